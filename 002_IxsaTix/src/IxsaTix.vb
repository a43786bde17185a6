' Holds the working state of IxsaTix as class-level fields: integers, flags and strings for master
' and sample values, scores, percentages and counters, plus fixed-size arrays for dot maps,
' feature lists and results. No method is declared here, and each initializer runs once when an
' instance is constructed. A value left in a field therefore stays in place for the next use of
' the same object unless code assigns it again. The Shared fields are the exception, since they
' span all instances. Many declarations come in master and sample pairs of the same type and size,
' such as MasterDFArray and SampleDFArray or MasterDRArray and SampleDRArray.
Partial Public Class IxsaTix
    ''' <summary>
    ''' A class-level Dim is Private, yet every partial file of IxsaTix reads and writes these
    ''' fields directly. Renaming or retyping one affects all of those files.
    ''' </summary>
    Dim iPrecision As Integer
    Dim PrecisionLevel As Integer
    Dim MyPermanentPrecisionLevel As Integer
    ''' <summary>
    ''' AlphaLow, BetaHigh and CharacterThreshold are ordinary instance fields with starting values
    ''' of 62, 75 and 50. Any code in the class can overwrite them, and the new value lasts for the
    ''' rest of that object's life.
    ''' </summary>
    Dim AlphaLow As Integer = 62
    Dim BetaHigh As Integer = 75
    Dim MyRegisID As String = ""
    Dim BinaryS1Master As Integer = 0
    Dim BinaryS2Master As Integer = 0
    Dim BinaryS1Sample As Integer = 0
    Dim BinaryS2Sample As Integer = 0

    Dim S2MasterValue As String = ""
    Dim S2SampleValue As String = ""



    Dim CharClassS1StartCol As Integer = 0
    Dim CharClassS1StartTop As Integer = 0
    Dim CharClassS1EndCol As Integer = 0
    Dim CharClassS2StartCol As Integer = 0
    Dim CharClassS2EndCol As Integer = 0
    Dim SlantMatchScore34 As Integer = 0
    Dim SlantMatchScore54 As Integer = 0
    Dim SlantComboScore As Integer = 0
    Dim MasterS1Slant As Integer = 0
    Dim SampleS1Slant As Integer = 0
    Dim MasterS2Slant As Integer = 0
    Dim SampleS2Slant As Integer = 0
    Dim SegmentNumber As Integer = 0
    Dim StartOfSegmentOne As Integer = 0
    Dim EndOfSegmentOne As Integer = 0
    Dim EndOfSegmentTwo As Integer = 0
    Dim StartOfSegmentTwo As Integer = 0


    Dim MasterS1FirstCharBinary As Integer = 0
    Dim SampleS1FirstCharBinary As Integer = 0
    Dim MasterS2FirstCharBinary As Integer = 0
    Dim SampleS2FirstCharBinary As Integer = 0
    Dim CharacterMatchScore As Integer = 0
    Dim SlantMatchScore As Integer = 0
    Dim CharacterThreshold As Integer = 50
    Dim NewListr As String = ""
    Dim NewListr2 As String = ""
    Dim DecListr As String = ""
    Dim DecListr2 As String = ""
    Dim Listr As String = ""
    Dim Listr2 As String = ""

    Dim NewSegOneListr As String = ""
    Dim NewSegTwoListr As String = ""

    Dim GoodShowStoppers As Integer

    ''' <summary>
    ''' The bounds are upper bounds, so the array holds 61 rows by 5 columns, indexed 0..60 and
    ''' 0..4. DataArray below uses the same 0..60 row range.
    ''' </summary>
    Dim FinalResults As Integer(,) = New Integer(60, 4) {}
    Dim GoodPercent As Integer
    Dim BadPercent As Integer
    Dim UnsurePercent As Integer
    Dim AbsolutePercentVerbage As String
    Dim AbsoluteConfidence As Integer
    ''' <summary>
    ''' Shared fields belong to the type, not to an instance. Every IxsaTix object and every
    ''' thread sees one value, and a comparison that sets this leaves it set for the next one.
    ''' </summary>
    Dim Shared TodayDateDiff As Long
    Dim Shared SignerIsSame As Boolean
    ''' <summary>
    ''' This field has no initializer, so it starts as Nothing rather than an empty string. VB's =
    ''' operator and Len treat Nothing like "", but calling a String member such as Length on it
    ''' throws NullReferenceException. The same holds for every other String field here that lacks
    ''' an = "" clause.
    ''' </summary>
    Dim NoZeroString As String

    Dim iUse_AIState As Integer
    Dim MyConnectionString As String
    ''' <summary>
    ''' These two fields are Shared, unlike MyConnectionString and UserID. A value stored through
    ''' one instance stays visible to every other instance after the first is gone.
    ''' </summary>
    Dim Shared SavedConnectionString As String
    Dim Shared SavedUserID As String

    Dim SavedNewString As String = ""


    Dim MyDebugState As String = ""
    Dim DebugState As Boolean = False
    Dim iMyDebugState As Integer = 0

    Dim ResultsOfComare2 As String = ""

    Dim OverAllStaticAndDynamicResults As String = ""


    Dim BadMarks As Integer = 0

    Dim FirstSegmentCharacterTypeValue As Boolean = False
    Dim SecondSegmentCharacterTypeValue As Boolean = False
    Dim FirstSegmentInnerTopValue As Boolean = False
    Dim SecondSegmentInnerTopValue As Boolean = False

    Dim SampleDynamicSegments As Integer = 0
    Dim MasterGoodFeatures As Integer = 0
    Dim MasterBadFeatures As Integer = 0
    Dim MasterShowStoppers As Integer = 0

    Dim SaveStaticPercent As String
    Dim SaveStaticVerbage As String

    Dim ComboStringToPost As String = ""
    Dim StorageFile As String = ""
    Dim NewStringToPost As String = ""
    ''' <summary>
    ''' The field starts as eight zero characters, so Val or CInt on it gives 0 until a count is
    ''' written.
    ''' </summary>
    Dim sNumbSamples As String = "00000000"

    ''' <summary>
    ''' The value is the two-character string "10", not a number, so comparisons against it are text
    ''' comparisons.
    ''' </summary>
    Dim AlgorithmPrefix As String = "10"

    Dim STATICCalculation As Boolean = True

    Dim UserID As String = ""
    Dim AIActive As Boolean = False
    Dim DoubleReverseActive As Boolean = False
    Dim DynamicSelected As Boolean = False

    Dim AICalculate As Boolean = False
    Dim AlgorithmType As String = ""
    Dim AIRange As Integer = 0
    Dim AIHIgh As Integer = 0
    Dim AILow As Integer = 0
    Dim AIPercentDifference As Integer = 0

    ''' <summary>
    ''' AIStatic has 121 slots (0..120), the same as FeatureArray. AIDynamic has 161 slots (0..160).
    ''' </summary>
    Dim AIStatic As String() = New String(120) {}
    Dim AIDynamic As String() = New String(160) {}

    Dim RSTxt As String = ""
    Dim StringToPost As String = ""
    Dim TotalPossible As Integer = 0
    Dim SigPadSize As Integer = 0
    Dim MasterCRCount As Integer = 0
    Dim SampleCRCount As Integer = 0
    ''' <summary>
    ''' The four overall height and width fields start at 1 rather than 0, so a width-to-height
    ''' ratio computed before real sizes are stored comes out as 1 / 1 = 1.
    ''' </summary>
    Dim MasterOverallSignatureHeight As Integer = 1
    Dim MasterOverallSignatureWidth As Integer = 1
    Dim SampleOverallSignatureHeight As Integer = 1
    Dim SampleOverallSignatureWidth As Integer = 1
    Dim CRCount As Integer = 0
    Dim FeatureString As String = ""
    Dim DotArea As Long

    Dim MaxiSizer As Integer = 1

    Dim ActualHeightSeg1 As Integer = 0
    Dim ActualHeightSeg2 As Integer = 0
    Dim ActualHeightSeg3 As Integer = 0
    Dim ActualHeightSeg4 As Integer = 0
    Dim ActualHeightSeg5 As Integer = 0

    Dim ActualWidthSeg1 As Integer = 0
    Dim ActualWidthSeg2 As Integer = 0
    Dim ActualWidthSeg3 As Integer = 0
    Dim ActualWidthSeg4 As Integer = 0
    Dim ActualWidthSeg5 As Integer = 0
    Dim OverallSignatureHeight As Integer = 0
    Dim OverallSignatureWidth As Integer = 0

    Dim CumPointSegOne As Integer = 0

    Dim MyRCType As String = "0"
    Dim MasterDynamicSegments As Integer = 0
    Dim TESTER As Boolean = False

    Dim EnhancedIBString As String = ""

    'changed to take into the multi pixels for each
    Dim NumberOfDotLines As Integer = 1

    Dim NumberOfDotCols As Integer = 1

    Dim TotalActiveDotSpaces As Long = 1
    ''' <summary>
    ''' Because the field is a Single, 0.35 is stored at single precision, about 0.3499999940.
    ''' Compared with the Double literal 0.35, it is promoted to Double and tests unequal.
    ''' </summary>
    Dim percentplusminus As Single = 0.35

    Dim GoodFeatures As Integer = 0
    Dim BadFeatures As Integer = 0

    Dim mCumulativeDynamicProbability As Single = 0.0
    Dim XDotsInIB As Integer = 0

    Dim DynamicFeaturesMatched As Integer = 0
    Dim DynamicMatchScore As Integer = 0

    Dim SampleDElectronicSignatureString As String = ""
    Dim DynamicMasterESData As String = ""
    Dim DynamicSampleESData As String = ""
    Dim SampleDynamicESData As String = ""


    Dim InterimSampleES As String = ""
    Dim DESData As String = ""

    Dim DynamicMasterES As String = ""
    Dim DynamicSampleES As String = ""
    Dim DynamicESData As String = ""
    Dim mDElectronicSignatureString As String = ""
    Dim NEWString As String = ""

    Dim MasterTopazImageBinarizer As String = ""
    Dim SampleTopazImageBinarizer As String = ""

    Dim MasterFeatureList As String = ""
    Dim SampleFeatureList As String = ""

    Dim MyDynamicString As String = ""
    Dim MyDynamicString1 As String = ""


    Dim FormatResults As String = "OLD"

    Dim ResultsOfCompare As String = ""

    Dim II As Integer = 1

    Dim FeatureCheckDone As Boolean = False

    Dim PercentDifferenceMtoS As Integer = 0


    Dim OverallLengthValue As Boolean = False
    ''' <summary>
    ''' These four fields have no As clause, and field declarations do not infer a type. Each is
    ''' therefore an Object holding a boxed False, and using one in an If or assigning it to a
    ''' Boolean goes through a runtime conversion.
    ''' </summary>
    Dim SecSegmentLengthValue = False
    Dim FirstCharException = False
    Dim SecondCharException = False
    Dim ExceptionForInk = False

    Dim FirstSegmentLengthValue As Boolean = False
    Dim SecondSegmentSlantValue As Boolean = False
    Dim FirstSegmentSlantValue As Boolean = False


    Dim SegmentOverlapError As Boolean = False
    Dim ZeroCounterException As Boolean = False
    Dim OnesCounterException As Boolean = False


    Dim GlobalReturnCode As Integer = 0

    Dim CountSegmentDotsM As Integer = 0
    Dim CountSegmentDotsS As Integer = 0
    Dim CountSegmentDots As Integer = 0

    Dim ZeroCounterS As Integer = 0
    Dim OnesCounterS As Integer = 0
    Dim ZeroCounterM As Integer = 0
    Dim OnesCounterM As Integer = 0


    Dim ZeroCounter As Integer = 0
    Dim OnesCounter As Integer = 0


    Dim mystrValue1 As String


    Dim Probability As Integer
    Dim MyIntValue As Integer
    Dim PercentMatchUp As Integer

    Dim MASTERFormat As String = ""
    Dim SAMPLEFormat As String = ""

    Dim sCumulativeProbability As String
    Dim mCumulativeProbability As Single
    Dim CumulativeProbability As Single

    Dim LeftTopY As Integer
    Dim LeftTopX As Integer
    Dim S1BottomY As Integer
    Dim XPosAtEndY As Integer

    Dim mGoodFeatures As Integer

    Dim mElectronicSignatureString As String

    Dim StartRowNumber As Integer
    Dim EndRowNumber As Integer

    Dim StartColNumber As Integer

    Dim EndColNumber As Integer

    Dim SlantNumber As Integer

    Dim FeatureArray As String() = New String(120) {}

    ''' <summary>
    ''' ColsMap has 258 entries (0..257) and RowsMap has 66 (0..65). The same two bounds recur as
    ''' the dimensions of DotsMap, BArray, CArray, DArray and the DR arrays.
    ''' </summary>
    Dim ColsMap As Integer() = New Integer(257) {}

    Dim RowSum As Integer = 0


    Dim RowsMap As Integer() = New Integer(65) {}
    Dim Rowsmap1 As Integer() = New Integer(65) {}

    Dim RowsMap2 As Integer() = New Integer(65) {}

    ''' <summary>
    ''' The first bound matches ColsMap and the second matches RowsMap, giving 258 × 66 = 17,028
    ''' string cells, each starting as Nothing. BArray, CArray and DArray use the reverse order,
    ''' (0..65, 0..257).
    ''' </summary>
    Dim DotsMap As String(,) = New String(257, 65) {}

    ''' <summary>
    ''' The array is 66 × 34 = 2,244 characters, and its first bound matches RowsMap. Elements start
    ''' as ChrW(0), not a space.
    ''' </summary>
    Dim AArray As Char(,) = New Char(65, 33) {}

    ''' <summary>
    ''' BArray, CArray and DArray are each 17,028 integers, zero-filled at construction only.
    ''' Nothing here clears them between uses of the same instance.
    ''' </summary>
    Dim BArray As Integer(,) = New Integer(65, 257) {}

    Dim CArray As Integer(,) = New Integer(65, 257) {}

    Dim DArray As Integer(,) = New Integer(65, 257) {}

    ''' <summary>
    ''' WorkingArray and ElectronicSignatureArray both hold 391 integers (0..390).
    ''' WorkingArrayString holds only 76 strings (0..75).
    ''' </summary>
    Dim WorkingArray As Integer() = New Integer(390) {}

    Dim ElectronicSignatureArray As Integer() = New Integer(390) {}


    Dim WorkingArrayString As String() = New String(75) {}

    Dim DataArray As String(,) = New String(60, 12) {}

    Dim ImageArrayString As String

    Dim ImageMemoryStream As String

    Dim mystrValue As String

    Dim mAccountNumber As String

    Dim mstrversion As String


    Dim CheckAuthDone As String

    Dim Authorized As Boolean = False

    Dim mSignatureType As String

    Dim SignatureType As String
    Dim SampleES As String
    Dim MasterES As String

    Dim ESDataX As String

    Dim CalculationDoneOnce As Boolean

    Dim M1 As Integer
    Dim M2 As Integer
    Dim M3 As Integer

    Dim M4 As Integer
    Dim M5 As Integer
    Dim M6 As Integer
    Dim M7 As Integer
    Dim M8 As Integer
    Dim M9 As Integer
    Dim M10 As Integer
    Dim M11 As Integer
    Dim M12 As Integer
    Dim M13 As Integer
    Dim M14 As Integer
    Dim M15 As Integer
    Dim M16 As Integer
    Dim M17 As Integer

    Dim S1 As Integer
    Dim S2 As Integer
    Dim S3 As Integer

    Dim S4 As Integer
    Dim S5 As Integer
    Dim S6 As Integer
    Dim S7 As Integer
    Dim S8 As Integer
    Dim S9 As Integer
    Dim S10 As Integer
    Dim S11 As Integer
    Dim S12 As Integer
    Dim S13 As Integer
    Dim S14 As Integer
    Dim S15 As Integer
    Dim S16 As Integer
    Dim S17 As Integer

    ''' <summary>
    ''' The master fields M1 to M56 and sample fields S1 to S56 pair by number and skip the same
    ''' numbers in both sets. After 34, the missing numbers are 35, 38, 40 to 42, 45 to 49, 51, 53
    ''' and 55.
    ''' </summary>
    Dim M18 As Integer
    Dim M19 As Integer
    Dim M20 As Integer
    Dim M21 As Integer
    Dim M22 As Integer
    Dim M23 As Integer
    Dim M24 As Integer
    Dim M25 As Integer
    Dim M26 As Integer
    Dim M27 As Integer
    Dim M28 As Integer
    Dim M29 As Integer
    Dim M30 As Integer
    Dim M31 As Integer
    Dim M32 As Integer
    Dim M33 As Integer
    Dim M34 As Integer
    Dim M36 As Integer
    Dim M37 As Integer
    Dim M39 As Integer
    Dim M43 As Integer
    Dim M44 As Integer
    Dim M50 As Integer
    Dim M52 As Integer
    Dim M54 As Integer
    Dim M56 As Integer

    Dim S18 As Integer
    Dim S19 As Integer
    Dim S20 As Integer
    Dim S21 As Integer
    Dim S22 As Integer
    Dim S23 As Integer
    Dim S24 As Integer
    Dim S25 As Integer
    Dim S26 As Integer
    Dim S27 As Integer
    Dim S28 As Integer
    Dim S29 As Integer
    Dim S30 As Integer
    Dim S31 As Integer
    Dim S32 As Integer
    Dim S33 As Integer
    Dim S34 As Integer
    Dim S36 As Integer
    Dim S37 As Integer
    Dim S39 As Integer
    Dim S43 As Integer
    Dim S44 As Integer
    Dim S50 As Integer
    Dim S52 As Integer
    Dim S54 As Integer
    Dim S56 As Integer


    Dim mConfidence As String


    Dim mPercentMatchUp As Integer

    Dim mPercentVerbage As String
    Dim iConfidence As Integer

    Dim StatusString As String = ""
    Dim iPause As Integer = 0
    Dim DFArray As String() = New String(110) {}
    ''' <summary>
    ''' Suffix and iSuffix share the 0..10 range, holding one string and one integer per index.
    ''' </summary>
    Dim Suffix As String() = New String(10) {}
    Dim iSuffix As Integer() = New Integer(10) {}

    Dim RealDotCount As Long = 0
    Dim FirstBlockData As String = ""
    Dim SecondBlockData As String = ""

    Dim ThirdBlockData As String = ""

    Dim FourthBlockData As String = ""
    Dim FifthBlockData As String = ""
    Dim ConvertedPointCounterFive As Integer

    Dim OLDFormat As Boolean = False
    Dim ConvertedPointCounterThree As Integer = 0

    Dim ConvertedPointCounterFour As Integer = 0
    Dim NumberOfCRLF As Integer = 0

    Dim SampleSig As String
    Dim FileNamer As String
    Dim OldSig As String = ""
    Dim NEWSig As String = ""
    Dim SelectedFileName As String
    Dim J As Integer
    Dim TestChar As String
    ''' <summary>
    ''' The array is 3001 × 3001 = 9,006,001 string references, allocated by every New IxsaTix. In a
    ''' 64-bit process the reference slots alone take about 72 MB before any string is stored.
    ''' </summary>
    Dim DBArray As String(,) = New String(3000, 3000) {}

    ''' <summary>
    ''' DRArray, MasterDRArray and SampleDRArray have the same 258 × 66 shape as DotsMap.
    ''' </summary>
    Dim DRArray As String(,) = New String(257, 65) {}

    Dim MasterDRArray As String(,) = New String(257, 65) {}
    Dim SampleDRArray As String(,) = New String(257, 65) {}
    ''' <summary>
    ''' DAArray, DAArrayX and DAArrayY each have 3002 slots (0..3001), one more than each dimension
    ''' of DBArray.
    ''' </summary>
    Dim DAArray As String() = New String(3001) {}
    Dim DAArrayX As String() = New String(3001) {}
    Dim DAArrayY As String() = New String(3001) {}


    ''' <summary>
    ''' The master and sample feature arrays match DFArray's 111 slots (0..110).
    ''' </summary>
    Dim MasterDFArray As String() = New String(110) {}
    Dim SampleDFArray As String() = New String(110) {}

    Dim DeltaOneValues As String

    Dim ConvertedDeltaOneValues As String
    Dim DeltaTwoValues As String
    Dim DeltaFourValues As String

    Dim DeltaFiveValues As String

    Dim ConvertedDeltaTwoValues As String
    Dim DeltaThreeValues As String

    Dim ConvertedDeltaThreeValues As String

    Dim numbSegments As Integer
    Dim RealHeight As Integer
    Dim RealWidth As Integer

    Dim ConvertedPointsCounter As Integer = 0

    ''' <summary>
    ''' There are six per-segment converted counters here, against five ActualHeightSeg fields, five
    ''' ActualWidthSeg fields and five block-data strings.
    ''' </summary>
    Dim SegOneConvertedCounter As Integer = 0
    Dim SegTwoConvertedCounter As Integer = 0

    Dim SegThreeConvertedCounter As Integer = 0

    Dim SegFourConvertedCounter As Integer = 0
    Dim SegFiveConvertedCounter As Integer = 0
    Dim SegSixConvertedCounter As Integer = 0

    Dim FirstHeader As String = ""

    Dim SecondHeader As String = ""

    Dim ThirdHeader As String = ""
    Dim Fourthheader As String = ""

    Dim FifthHeader As String = ""

    Dim MasterTopazSigString As String = ""
    Dim SampleTopazSigString As String = ""

    Dim FeaturesUsed As Integer = 0

    ''' <summary>
    ''' ShowStoppers, MasterShowStoppers and GoodShowStoppers are three separate fields. Setting one
    ''' leaves the others unchanged.
    ''' </summary>
    Dim ShowStoppers As Integer = 0

    Dim MixedFormat As Integer = 0

End Class
