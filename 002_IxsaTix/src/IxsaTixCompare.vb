Partial Public Class IxsaTix
    ''' <summary>
    ''' Sets the precision level (the program's accuracy slider) that the verdict code reads.
    ''' </summary>
    Public Sub SetPrecisionLevel(ByVal Level As Integer)
        MyPermanentPrecisionLevel = Level
    End Sub

    ''' <summary>
    ''' Turns a 456-character record from GetESString into the 1392-character master template.
    ''' </summary>
    Public Function GetMasterES22(ByVal ESRecord As String) As String
        Return DeriveLargeMaster22(ESRecord)
    End Function

    ''' <summary>
    ''' Scores a record against a master template at the precision level set by SetPrecisionLevel
    ''' and returns the score as text, or "Not Authorized" while the instance is not authorized.
    ''' </summary>
    Public Function CompareSignatures22(ByVal MasterTemplate As String, ByVal ESRecord As String) As String
        If Not Authorized Then Return "Not Authorized"
        MasterES = MasterTemplate
        SampleES = ESRecord
        Return ScoreSampleAgainstMaster()
    End Function

    ''' <summary>
    ''' Weighs each of the 57 features of the sample against the master template. A master block
    ''' (after a 24-character lead, 24 characters a feature) holds the 8-character value, then the
    ''' feature's weight, good tolerance, unsure tolerance and an unused column, 4 digits each; the
    ''' sample holds feature n at character 8(n - 1) + 1. The difference is a percentage of the
    ''' master value (0 when both are 0, 100 when only the master is 0). Within the good tolerance
    ''' the weight counts Good, else within the unsure tolerance Unsure, else Bad, and a Bad feature
    ''' with no unsure tolerance also adds its weight to GoodShowStoppers. GoodPercent,
    ''' UnsurePercent and BadPercent are each sum's share of the total weight; GoodPercent is
    ''' returned.
    ''' </summary>
    Private Function CompareTwoSignatures(ByVal Master As String, ByVal Sample As String) As Integer
        Dim GoodWeight, UnsureWeight, BadWeight As Integer
        GoodShowStoppers = 0
        For Feature As Integer = 1 To 57
            Dim BlockStart As Integer = 24 * Feature + 1
            Dim MasterValue As Double = Val(Mid(Master, BlockStart, 8))
            Dim SampleValue As Double = Val(Mid(Sample, 8 * (Feature - 1) + 1, 8))
            Dim Weight As Integer = CInt(Val(Mid(Master, BlockStart + 8, 4)))
            Dim GoodTolerance As Integer = CInt(Val(Mid(Master, BlockStart + 12, 4)))
            Dim UnsureTolerance As Integer = CInt(Val(Mid(Master, BlockStart + 16, 4)))
            Dim Difference As Double
            If MasterValue = 0 Then
                Difference = If(SampleValue = 0, 0, 100)
            Else
                Difference = Math.Abs(MasterValue - SampleValue) * 100 / Math.Abs(MasterValue)
            End If
            If Difference <= GoodTolerance Then
                GoodWeight = GoodWeight + Weight
            ElseIf Difference <= UnsureTolerance Then
                UnsureWeight = UnsureWeight + Weight
            Else
                BadWeight = BadWeight + Weight
                If UnsureTolerance = 0 Then GoodShowStoppers = GoodShowStoppers + Weight
            End If
        Next Feature
        Dim TotalWeight As Integer = GoodWeight + UnsureWeight + BadWeight
        GoodPercent = CInt(GoodWeight * 100 / TotalWeight)
        UnsurePercent = CInt(UnsureWeight * 100 / TotalWeight)
        BadPercent = CInt(BadWeight * 100 / TotalWeight)
        Return GoodPercent
    End Function

    Private Function ResetSystem() As String
        ResetVariables()
        Return ""
    End Function

    Private Function SetMasterOrSample(ByVal MasterOrSample As String) As String
        mSignatureType = MasterOrSample
        SignatureType = MasterOrSample
        Return SignatureType
    End Function

    ''' <summary>
    ''' The verdict wording ("MATCH", "UNSURE" or "NO MATCH") that the last SAMPLE left.
    ''' </summary>
    Private Function GetPercentMatch(ByVal Score As String) As String
        Return mPercentVerbage
    End Function
End Class
