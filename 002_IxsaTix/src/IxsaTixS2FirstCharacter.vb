' Computes a numeric signature for the first character of the second segment by counting set cells
' of the bit matrix DArray inside ten rectangular zones. The zones are laid out from the segment's
' column range and from the character height in FeatureArray. Each zone whose count exceeds
' CharacterThreshold appends its digit to a signature string, and that string is then folded into
' a ten-bit integer in which digit 1 is bit 0 and digit 0 is bit 9. The method reads shared class
' state (CharClassS2StartCol, CharClassS2EndCol, FeatureArray, DArray, CharacterThreshold), so
' these must be filled before it is called. It leaves its result in SampleS2FirstCharBinary,
' S2SampleValue and NewListr2 and also returns it as text, while an On Error handler reports the
' last StepCode and loop indexes.
Partial Public Class IxsaTix

    ''' <summary>
    ''' The result is the decimal text of the ten-bit zone value, for example "13" when zones 1, 3
    ''' and 4 pass.
    ''' </summary>
    Private Function CalculateS2FirstCharacter() As String

        'Procedure: Evaluates the Feature Array and the bit matrix of the First Character of the second Segment
        'Purpose: Develop the Second Level Signature of the First Character of the second Segment
        'Approach:
        '         The character is divided into ten overlapping rectangles
        '            Each rectangle with more bits than the Character Threshold adds its digit to the signature
        '            The signature string is then converted to a binary value

        On Error GoTo CalculateS2FirstCharacterErr
        ' SignatureType is fixed to "SAMPLE" here, so the sample branches further down decide
        ' which fields receive the value.
        SignatureType = "SAMPLE"
        S2MasterValue = ""
        S2SampleValue = ""


        'Set to the start and end columns of the First Character of the first and the second Segment 
        Dim FirstCharacterColumnStart As Integer
        Dim FirstCharacterColumnEnd As Integer
        Dim CharacterStartCol As Integer
        Dim CharacterEndCol As Integer

        FirstCharacterColumnStart = CharClassS1StartCol
        FirstCharacterColumnEnd = CharClassS1EndCol
        ' CharacterStartCol and CharacterEndCol drive the zone layout: every zone starts from
        ' CharacterStartCol, and the span between the two caps the zone width.
        CharacterStartCol = CharClassS2StartCol
        CharacterEndCol = CharClassS2EndCol

        'End of Code to set Start and End Columns
        'Variables to count every bit in a character segment
        Dim I As Integer
        Dim J As Integer
        Dim CharacterBitCount As Integer
        CharacterBitCount = 0
        ' Tallies set cells in rows 1 to 63 of every column of the segment, both ends included.
        For J = CharacterStartCol To CharacterEndCol
            For I = 1 To 63
                If DArray(I, J) = 1 Then
                    CharacterBitCount = CharacterBitCount + 1
                End If
            Next I
        Next J

        'Declare the Local Variables
        Dim DecimalString As String
        Dim N As Integer
        Dim CharacterWidth As Integer
        Dim CharacterHeight As Integer
        Dim BitCount As Integer
        Dim StepCode As Integer
        Dim StartCol As Integer
        Dim EndCol As Integer
        Dim LCount As Integer
        Dim BooleanMatrix() As Integer
        Dim CountMatrix() As Integer
        Dim Height As Integer
        Dim AlteredPrz As Double
        Dim AlteredPrzWidth As Integer
        Dim AlteredPrzHeight As Integer
        Dim Left1 As Integer
        Dim Left2 As Integer
        Dim Left3 As Integer
        Dim Left4 As Integer
        Dim Left5 As Integer
        Dim Left6 As Integer
        Dim Left7 As Integer
        Dim Left8 As Integer
        Dim Left9 As Integer
        Dim Left10 As Integer
        Dim Right1 As Integer
        Dim Right2 As Integer
        Dim Right3 As Integer
        Dim Right4 As Integer
        Dim Right5 As Integer
        Dim Right6 As Integer
        Dim Right7 As Integer
        Dim Right8 As Integer
        Dim Right9 As Integer
        Dim Right10 As Integer
        Dim Top1 As Integer
        Dim Top2 As Integer
        Dim Top3 As Integer
        Dim Top4 As Integer
        Dim Top5 As Integer
        Dim Top6 As Integer
        Dim Top7 As Integer
        Dim Top8 As Integer
        Dim Top9 As Integer
        Dim Top10 As Integer
        Dim Bottom1 As Integer
        Dim Bottom2 As Integer
        Dim Bottom3 As Integer
        Dim Bottom4 As Integer
        Dim Bottom5 As Integer
        Dim Bottom6 As Integer
        Dim Bottom7 As Integer
        Dim Bottom8 As Integer
        Dim Bottom9 As Integer
        Dim Bottom10 As Integer
        Dim Area1 As Integer
        Dim ColorValue As String
        Dim DecCharVal As Integer
        Dim DecStrng As String

        DecimalString = ""
        Listr2 = ""
        ' Zones are evaluated only when FeatureArray(39) is at least 2; otherwise DecimalString
        ' stays empty and falls through to the "0" default below. Val returns 0 for non-numeric
        ' text, which also skips the zones.
        If Val(FeatureArray(39)) >= 2 Then
            N = 0
            If N < 1 Then
                N = 1
            End If
            ' FeatureArray holds text parsed with Val; of these two values only the height (index
            ' 22) shapes the zones.
            CharacterWidth = CInt(Val(FeatureArray(21)))
            CharacterHeight = CInt(Val(FeatureArray(22)))
            BitCount = 0
            StepCode = 0
            StartCol = 0
            EndCol = 0
            LCount = 0
            ReDim BooleanMatrix(257)
            ReDim CountMatrix(66)
            ' StepCode records how far the method got, so the error message can report the last
            ' step reached.
            StepCode = 1
            For I = 0 To 256
                BooleanMatrix(I) = 0
            Next I
            BitCount = 0
            StepCode = 2
            StepCode = 21
            StepCode = 3
            Height = CharacterHeight
            ' Zone width is three quarters of the height, capped at the segment's column span,
            ' divided by three and floored at 7 columns. Example: height 40 with columns 10 to 30
            ' gives 30, capped to 20; Int(20/3) = 6 is then raised to 7.
            AlteredPrz = Int(Height * 3 / 4)
            If AlteredPrz > CharacterEndCol - CharacterStartCol Then
                AlteredPrz = CharacterEndCol - CharacterStartCol
            End If
            StartCol = CharacterStartCol
            AlteredPrzWidth = CInt(Int(AlteredPrz / 3))
            If AlteredPrzWidth < 7 Then
                AlteredPrzWidth = 7
            End If
            ' Zone height is a quarter of the character height with a floor of 8 rows; a height of
            ' 40 gives 10.
            AlteredPrzHeight = CInt(Int(Height / 4))
            If AlteredPrzHeight < 8 Then
                AlteredPrzHeight = 8
            End If

            'Set the Boundaries of the Zones
            Left1 = StartCol
            Left2 = Left1 + AlteredPrzWidth
            Left3 = Left2 + AlteredPrzWidth
            Left4 = StartCol
            ' Only zone 4 gets a minimum of 2 on its left edge, right edge, top row and bottom
            ' row; the other zones have no such floor.
            If Left4 < 2 Then
                Left4 = 2
            End If
            Left5 = Left4 + AlteredPrzWidth
            Left6 = Left5 + AlteredPrzWidth
            Left7 = StartCol
            Left8 = Left1 + AlteredPrzWidth
            Left9 = Left2 + AlteredPrzWidth
            Left10 = StartCol
            Right1 = Left1 + AlteredPrzWidth
            Right2 = Right1 + AlteredPrzWidth
            Right3 = Right2 + AlteredPrzWidth
            Right4 = Left1 + AlteredPrzWidth
            If Right4 < 2 Then
                Right4 = 2
            End If
            Right5 = Right4 + AlteredPrzWidth
            Right6 = Right5 + AlteredPrzWidth
            Right7 = Left1 + AlteredPrzWidth
            Right8 = Right7 + AlteredPrzWidth
            Right9 = Right8 + AlteredPrzWidth
            Right10 = Left1 + AlteredPrzWidth
            Top1 = Height
            Top2 = Height
            Top3 = Height
            ' Rows count down from Height in steps of AlteredPrzHeight. For a short character both
            ' zone 4 rows can land on 2 (height 10 and step 8 give 2 and -6, raised to 2), and the
            ' Top4 <> Bottom4 test below then skips the zone.
            Top4 = Height - AlteredPrzHeight
            If Top4 < 2 Then
                Top4 = 2
            End If
            Top5 = Height - AlteredPrzHeight
            Top6 = Height - AlteredPrzHeight
            Top7 = Height - (AlteredPrzHeight + AlteredPrzHeight)
            Top8 = Height - (AlteredPrzHeight + AlteredPrzHeight)
            Top9 = Height - (AlteredPrzHeight + AlteredPrzHeight)
            Top10 = Height - (AlteredPrzHeight + AlteredPrzHeight + AlteredPrzHeight)
            Bottom1 = Height - AlteredPrzHeight
            Bottom2 = Height - AlteredPrzHeight
            Bottom3 = Height - AlteredPrzHeight
            Bottom4 = Height - (AlteredPrzHeight + AlteredPrzHeight)
            If Bottom4 < 2 Then
                Bottom4 = 2
            End If
            Bottom5 = Height - (AlteredPrzHeight + AlteredPrzHeight)
            Bottom6 = Height - (AlteredPrzHeight + AlteredPrzHeight)
            Bottom7 = Height - (AlteredPrzHeight + AlteredPrzHeight + AlteredPrzHeight)
            Bottom8 = Height - (AlteredPrzHeight + AlteredPrzHeight + AlteredPrzHeight)
            Bottom9 = Height - (AlteredPrzHeight + AlteredPrzHeight + AlteredPrzHeight)
            ' Zone 10's bottom row is floored at 1; with height 40 and step 10 it would be 0 and
            ' is raised to 1.
            Bottom10 = Height - (AlteredPrzHeight + AlteredPrzHeight + AlteredPrzHeight + AlteredPrzHeight)
            If Bottom10 < 1 Then
                Bottom10 = 1
            End If
            StepCode = 4
            StepCode = 5
            If AlteredPrz < 22 Then
                AlteredPrz = 22
            End If
            Area1 = (Right1 - Left1) * (Top1 - Bottom1)
            ColorValue = ""
            ColorValue = ""
            StepCode = 51
            BitCount = 0
            Listr2 = ""
            BitCount = 0
            ColorValue = ""
            StepCode = 53
            DecimalString = ""

            'Zone 1
            If Top1 < 0 Then
                Top1 = 0
            End If
            If Bottom1 < 0 Then
                Bottom1 = 0
            End If
            If Right1 > 255 Then
                Right1 = 255
            End If
            If Left1 > 255 Then
                Left1 = 255
            End If
            ' Columns run left to right and rows run from Top down to Bottom with Step -1; if Top
            ' is below Bottom, the inner loop runs no times and the zone counts nothing.
            For J = Left1 To Right1
                For I = Top1 To Bottom1 Step -1
                    If DArray(I, J) = 1 Then
                        BitCount = BitCount + 1
                    End If
                Next I
            Next J
            ' The count must be strictly greater than CharacterThreshold; a count equal to it
            ' leaves the digit out.
            If BitCount > CharacterThreshold Then
                DecimalString = DecimalString + "1"
            End If
            ' BitCount must be reset between zones, because each zone accumulates across all its
            ' columns.
            BitCount = 0
            StepCode = 54

            'Zone 2
            If Top2 < 0 Then
                Top2 = 0
            End If
            If Bottom2 < 0 Then
                Bottom2 = 0
            End If
            If Right2 > 255 Then
                Right2 = 255
            End If
            If Left2 > 255 Then
                Left2 = 255
            End If
            For J = Left2 To Right2
                For I = Top2 To Bottom2 Step -1
                    If DArray(I, J) = 1 Then
                        BitCount = BitCount + 1
                    End If
                Next I
            Next J
            If BitCount > CharacterThreshold Then
                DecimalString = DecimalString + "2"
            End If
            BitCount = 0
            StepCode = 55

            'Zone 3
            If Top3 < 0 Then
                Top3 = 1
            End If
            If Bottom3 < 0 Then
                Bottom3 = 1
            End If
            If Right3 > 255 Then
                Right3 = 255
            End If
            If Left3 > 255 Then
                Left3 = 255
            End If
            For J = Left3 To Right3
                For I = Top3 To Bottom3 Step -1
                    If DArray(I, J) = 1 Then
                        BitCount = BitCount + 1
                    End If
                Next I
            Next J
            If BitCount > CharacterThreshold Then
                DecimalString = DecimalString + "3"
            End If
            BitCount = 0
            StepCode = 56

            'Zone 4
            If Top4 < 0 Then
                Top4 = 0
            End If
            If Bottom4 < 0 Then
                Bottom4 = 0
            End If
            If Right4 > 255 Then
                Right4 = 255
            End If
            If Left4 > 255 Then
                Left4 = 255
            End If
            ' Zone 4 is scanned only when its top and bottom rows differ, which excludes the case
            ' where both were floored to 2 above; in that case it adds nothing.
            If Top4 <> Bottom4 Then
                For J = Left4 To Right4
                    For I = Top4 To Bottom4 Step -1
                        If DArray(I, J) = 1 Then
                            BitCount = BitCount + 1
                        End If
                    Next I
                Next J
            End If
            If BitCount > CharacterThreshold Then
                DecimalString = DecimalString + "4"
            End If
            BitCount = 0
            StepCode = 57

            'Zone 5
            If Top5 < 0 Then
                Top5 = 0
            End If
            If Bottom5 < 0 Then
                Bottom5 = 0
            End If
            ' Zone 5 likewise skips the scan when its top and bottom rows are equal, and its
            ' column clamps apply only when it is scanned.
            If Top5 <> Bottom5 Then
                If Right5 > 255 Then
                    Right5 = 255
                End If
                If Left5 > 255 Then
                    Left5 = 255
                End If
                For J = Left5 To Right5
                    For I = Top5 To Bottom5 Step -1
                        If DArray(I, J) = 1 Then
                            BitCount = BitCount + 1
                        End If
                    Next I
                Next J
            End If
            If BitCount > CharacterThreshold Then
                DecimalString = DecimalString + "5"
            End If
            BitCount = 0
            StepCode = 58

            'Zone 6
            If Top6 < 0 Then
                Top6 = 0
            End If
            If Bottom6 < 0 Then
                Bottom6 = 0
            End If
            If Right6 > 255 Then
                Right6 = 255
            End If
            If Left6 > 255 Then
                Left6 = 255
            End If
            For J = Left6 To Right6
                For I = Top6 To Bottom6 Step -1
                    If DArray(I, J) = 1 Then
                        BitCount = BitCount + 1
                    End If
                Next I
            Next J
            If BitCount > CharacterThreshold Then
                DecimalString = DecimalString + "6"
            End If
            BitCount = 0
            StepCode = 59

            'Zone 7
            If Top7 < 0 Then
                Top7 = 0
            End If
            If Bottom7 < 0 Then
                Bottom7 = 0
            End If
            If Right7 > 255 Then
                Right7 = 255
            End If
            If Left7 > 255 Then
                Left7 = 255
            End If
            For J = Left7 To Right7
                For I = Top7 To Bottom7 Step -1
                    If DArray(I, J) = 1 Then
                        BitCount = BitCount + 1
                    End If
                Next I
            Next J
            StepCode = 510
            If BitCount > CharacterThreshold Then
                DecimalString = DecimalString + "7"
            End If
            BitCount = 0
            StepCode = 511

            'Zone 8
            If Top8 < 0 Then
                Top8 = 0
            End If
            If Bottom8 < 0 Then
                Bottom8 = 0
            End If
            If Right8 > 255 Then
                Right8 = 255
            End If
            If Left8 > 255 Then
                Left8 = 255
            End If
            For J = Left8 To Right8
                For I = Top8 To Bottom8 Step -1
                    If DArray(I, J) = 1 Then
                        BitCount = BitCount + 1
                    End If
                Next I
            Next J
            StepCode = 512
            If BitCount > CharacterThreshold Then
                DecimalString = DecimalString + "8"
            End If
            BitCount = 0
            StepCode = 513

            'Zone 9
            If Top9 < 0 Then
                Top9 = 0
            End If
            If Bottom9 < 0 Then
                Bottom9 = 0
            End If
            If Right9 > 255 Then
                Right9 = 255
            End If
            If Left9 > 255 Then
                Left9 = 255
            End If
            For J = Left9 To Right9
                For I = Top9 To Bottom9 Step -1
                    If DArray(I, J) = 1 Then
                        BitCount = BitCount + 1
                    End If
                Next I
            Next J
            StepCode = 514
            If BitCount > CharacterThreshold Then
                DecimalString = DecimalString + "9"
            End If
            BitCount = 0
            StepCode = 515

            'Zone 10
            If Top10 < 0 Then
                Top10 = 0
            End If
            If Bottom10 < 0 Then
                Bottom10 = 0
            End If
            If Right10 > 255 Then
                Right10 = 255
            End If
            If Left10 > 255 Then
                Left10 = 255
            End If
            For J = Left10 To Right10
                For I = Top10 To Bottom10 Step -1
                    If DArray(I, J) = 1 Then
                        BitCount = BitCount + 1
                    End If
                Next I
            Next J
            StepCode = 516
            ' Digits are appended in zone order, so a character passing every zone yields
            ' "1234567890".
            If BitCount > CharacterThreshold Then
                DecimalString = DecimalString + "0"
            End If
        End If

        ' An empty signature becomes "0", which the conversion below scores as 512, the same value
        ' that zone 10 alone would give.
        If DecimalString = "" Then
            DecimalString = "0"
        End If
        StepCode = 517
        ' Left-pads to exactly ten characters. The string never holds more than ten digits, so
        ' none is cut, and the padding spaces match no Case below and add nothing.
        DecimalString = Right("          " + DecimalString, 10)
        DecListr = ""
        DecCharVal = 0
        DecStrng = ""
        StepCode = 518

        'Convert the signature string to its binary value
        If SignatureType = "MASTER" Then
            For I = 1 To 10
                DecStrng = Mid(DecimalString, I, 1)
                StepCode = 519
                Select Case DecStrng
                    Case "1"
                        DecCharVal = DecCharVal + 1
                    Case "2"
                        DecCharVal = DecCharVal + 2
                    Case "3"
                        DecCharVal = DecCharVal + 4
                    Case "4"
                        DecCharVal = DecCharVal + 8
                    Case "5"
                        DecCharVal = DecCharVal + 16
                    Case "6"
                        DecCharVal = DecCharVal + 32
                    Case "7"
                        DecCharVal = DecCharVal + 64
                    Case "8"
                        DecCharVal = DecCharVal + 128
                    Case "9"
                        DecCharVal = DecCharVal + 256
                    Case "0"
                        DecCharVal = DecCharVal + 512
                End Select
            Next I
            MasterS2FirstCharBinary = DecCharVal
        End If
        ' The sample branch performs the same digit-to-bit sum and stores it in
        ' SampleS2FirstCharBinary.
        If SignatureType = "SAMPLE" Then
            For I = 1 To 10
                DecStrng = Mid(DecimalString, I, 1)
                StepCode = 519
                Select Case DecStrng
                    Case "1"
                        DecCharVal = DecCharVal + 1
                    Case "2"
                        DecCharVal = DecCharVal + 2
                    Case "3"
                        DecCharVal = DecCharVal + 4
                    Case "4"
                        DecCharVal = DecCharVal + 8
                    Case "5"
                        DecCharVal = DecCharVal + 16
                    Case "6"
                        DecCharVal = DecCharVal + 32
                    Case "7"
                        DecCharVal = DecCharVal + 64
                    Case "8"
                        DecCharVal = DecCharVal + 128
                    Case "9"
                        DecCharVal = DecCharVal + 256
                    Case "0"
                        DecCharVal = DecCharVal + 512
                End Select
            Next I
            SampleS2FirstCharBinary = DecCharVal
        End If
        StepCode = 520
        If SignatureType = "MASTER" Then
            MasterS2FirstCharBinary = CInt(DecCharVal.ToString())
            NewListr2 = MasterS2FirstCharBinary.ToString()
            S2MasterValue = MasterS2FirstCharBinary.ToString()
            Return MasterS2FirstCharBinary.ToString()
        End If
        If SignatureType = "SAMPLE" Then
            ' The value is round-tripped through its string form, then the same decimal text is
            ' copied into NewListr2 and S2SampleValue and returned.
            SampleS2FirstCharBinary = CInt(DecCharVal.ToString())
            NewListr2 = SampleS2FirstCharBinary.ToString()
            S2SampleValue = SampleS2FirstCharBinary.ToString()
            ' Assigning the function name and then calling Exit Function returns the text, so on
            ' this path control never reaches the labels below.
            CalculateS2FirstCharacter = SampleS2FirstCharBinary.ToString()
            Exit Function
        End If

' Wrap_Up and OutofCalculateS2FirstCharacter mark the normal exit, which is reached only when
' SignatureType matches neither branch.
Wrap_Up:
OutofCalculateS2FirstCharacter:      'Exit procedure if reached as statement

        Exit Function
CalculateS2FirstCharacterErr:    'Exit procedure if reached as error
        MsgBox("Line 20347 Error In Second Segment was " + ErrorToString() + " Era = " + StepCode.ToString() + "   I = " + I.ToString() + " J = " + J.ToString() + vbCrLf + "Z4WStart = " + Left4.ToString() + "   Z4End = " + Right4.ToString() + "  Z4HTop = " + Top4.ToString() + "  Z4HBottom = " + Bottom4.ToString())
        ' After Err.Clear the function ends without assigning a result, so the caller receives
        ' Nothing instead of a signature.
        Err.Clear()
        On Error Resume Next
    End Function
End Class
