' Adjusts the shared score GlobalReturnCode by comparing each M-prefixed field with its S-prefixed
' partner, using either a relative difference such as |M-S|/M or a ratio S/M times ten rounded by
' CInt. The two DoubleCheckUnsureFeatures methods share the FeatureCheckDone flag: whichever runs
' first sets it, so the other one, or a repeat call, does nothing until ResetVariables clears it.
' DoubleCheckGoodFeatures has no such gate and only lowers the score to 67. SetAccountNumber pads
' an account string to sixteen characters into mAccountNumber, and GetDLLVersion returns a fixed
' string.
Partial Public Class IxsaTix

    ''' <summary>
    ''' Reads GlobalReturnCode first and only writes it back when the check fails, so a passing
    ''' check leaves the score untouched.
    ''' </summary>
    Private Sub DoubleCheckGoodFeatures()
        Dim DotRatio As Integer
        Dim InkRatio As Integer
        Dim ID1 As Integer
        Dim ID2 As Integer
        Dim ID3 As Integer
        Dim ID4 As Integer
        Dim ID5 As Integer
        Dim ID6 As Integer
        Dim ID7 As Integer
        Dim ID8 As Integer
        Dim ID9 As Integer


        Dim LastReturnCode As Integer
        LastReturnCode = GlobalReturnCode
        ' Each ratio is S/M times ten, rounded by CInt with ties going to the even number; a zero
        ' or negative M leaves that ratio at 0.
        If M44 > 0 Then

            DotRatio = CInt((S44 / M44) * 10)
        Else
        End If
        If M4 > 0 Then
            InkRatio = CInt((S4 / M4) * 10)
        End If
        If M5 > 0 Then
            ID1 = CInt((S5 / M5) * 10)
        End If
        If M10 > 0 Then
            ID2 = CInt((S10 / M10) * 10)
        End If
        If M11 > 0 Then
            ID3 = CInt((S11 / M11) * 10)
        End If
        If M17 > 0 Then
            ID4 = CInt((S17 / M17) * 10)
        End If
        If M18 > 0 Then
            ID5 = CInt((S18 / M18) * 10)
        End If

        If M23 > 0 Then
            ID6 = CInt((S23 / M23) * 10)
        End If

        If M26 > 0 Then
            ID7 = CInt((S26 / M26) * 10)
        End If

        If M6 > 0 Then
            ID8 = CInt((S6 / M6) * 10)
        End If
        If M34 > 0 Then
            ID9 = CInt((S34 / M34) * 10)
        End If

        ' ID6 and ID7 equal 10 only when S23/M23 or S26/M26 lies within about 0.95 to 1.05; for
        ' example, S23 = 98 and M23 = 100 give 9.8, which rounds to 10 and passes. If neither
        ' ratio passes, the score becomes 67.
        If ID6 = 10 Or ID7 = 10 Then

        Else
            LastReturnCode = 67

            GlobalReturnCode = LastReturnCode
        End If

    End Sub
    ''' <summary>
    ''' Adds bonuses for three groups of fields that agree within 20 percent and takes off a single
    ''' penalty if any group disagrees.
    ''' </summary>
    Private Sub DoubleCheckUnsureFeatures2()
        On Error GoTo ErrorTrap
        Dim era As Integer = 0


        Dim LastReturnCode As Integer
        LastReturnCode = GlobalReturnCode
        Dim mScoreBadMarks As Integer = 0
        Dim TempString As String
        TempString = ""
        mScoreBadMarks = 0


        ' Because FeatureCheckDone is set before any scoring, an error partway through still
        ' blocks later calls until ResetVariables runs.
        If FeatureCheckDone = True Then
            Exit Sub
        End If
        FeatureCheckDone = True
        era = 1
        If M2 > 0 And M12 > 0 And M16 > 0 Then
            ' A group is skipped entirely, earning neither a bonus nor a bad mark, unless every M
            ' in it is positive. For example, M2 = 100 and S2 = 85 give 0.15, which is under 0.2.
            If (Math.Abs(M2 - S2) / M2) < 0.2 And (Math.Abs(M12 - S12) / M12) < 0.2 And (Math.Abs(M16 - S16) / M16) < 0.2 Then
                LastReturnCode = LastReturnCode + 10
            Else
                mScoreBadMarks = mScoreBadMarks + 1
            End If
        End If

        If M18 > 0 And M31 > 0 And M32 > 0 Then
            If (Math.Abs(M18 - S18) / M18) < 0.2 And (Math.Abs(M31 - S31) / M31) < 0.2 And (Math.Abs(M32 - S32) / M32) < 0.2 Then
                LastReturnCode = LastReturnCode + 10
            Else
                mScoreBadMarks = mScoreBadMarks + 1
            End If

        End If

        If M50 > 0 Then
            If (Math.Abs(M50 - S50) / M50) < 0.2 Then
                LastReturnCode = LastReturnCode + 5
            Else
                mScoreBadMarks = mScoreBadMarks + 1
            End If
        End If


        ' The 10 comes off once however many groups fail. For example, 60 with the first and third
        ' groups passing and the second failing gives 60 + 10 + 5 - 10 = 65.
        If mScoreBadMarks >= 1 Then
            LastReturnCode = LastReturnCode - 10
        End If
        GlobalReturnCode = LastReturnCode
        Exit Sub

' GlobalReturnCode is written only just before the normal exit, so after an error it keeps its
' value from before the call.
ErrorTrap:
        MsgBox("LIne 18357 Error In Double Check Unsure Features2 was " + ErrorToString() + " Error was at era = " + era.ToString)
        Err().Clear()

        Exit Sub


    End Sub
    ''' <summary>
    ''' Builds a score from many feature comparisons and a count of bad marks, then settles it at a
    ''' fixed level of 30, 55 or 70, or keeps the computed score after further ratio checks.
    ''' </summary>
    Private Sub DoubleCheckUnsureFeatures()
        Dim ID1 As Integer
        Dim ID2 As Integer
        Dim ID3 As Integer
        Dim ID4 As Integer
        Dim ID5 As Integer
        Dim ID6 As Integer
        Dim ID7 As Integer
        Dim ID8 As Integer
        Dim ID9 As Integer
        Dim ID10 As Integer
        Dim ID11 As Integer

        On Error GoTo ErrorTrap
        Dim era As Integer = 0
        Dim LastReturnCode As Integer
        LastReturnCode = GlobalReturnCode
        Dim mScoreBadMarks As Integer = 0


        ' Each MsgBox in this method opens a modal dialog, so the method stops and waits for the
        ' user at every one of these points.
        MsgBox("Line 18334 Into Double Check Unsure Features With FeatureCheckDone = " & FeatureCheckDone.ToString)

        If FeatureCheckDone = True Then
            Exit Sub
        End If

        FeatureCheckDone = True
        era = 1

        ' A zero M44 leaves the ratio at 0, as the checks below do.
        PercentDifferenceMtoS = 0
        If M44 > 0 Then PercentDifferenceMtoS = CInt(((S44) / M44) * 10)
        MsgBox("Line 18342 PercentDifferenceMtoS = " & PercentDifferenceMtoS.ToString)

        ' A ratio above 40 needs S44 to be a little over four times M44, since CInt rounds 40.5
        ' down to 40.
        If PercentDifferenceMtoS > 40 Then
            LastReturnCode = LastReturnCode - 5
        End If
        era = 2
        If PercentDifferenceMtoS > 40 Then
            ' When M50 is less than 20 above S50, the 5 taken off just above is given back and
            ' ExceptionForInk is set. This method only ever sets the flag to True.
            If M50 - S50 < 20 Then
                ExceptionForInk = True
                LastReturnCode = LastReturnCode + 5
            End If
        End If
        MsgBox("LIne 18359 Exception For ink = " & ExceptionForInk.ToString)
        era = 4
        PercentDifferenceMtoS = CInt(((S44) / M44) * 10)
        If PercentDifferenceMtoS > 40 Then
            If M50 - S50 < 20 Then
                ExceptionForInk = True
            End If
        End If
        MsgBox("LIne 18376 Exception For ink = " & ExceptionForInk.ToString)
        If OverallLengthValue = True Then
            mScoreBadMarks = mScoreBadMarks + 1
            LastReturnCode = LastReturnCode - 10
        End If

        era = 5
        MsgBox("Line 18393 OverallLengthValue (If False adds 10) = " & OverallLengthValue.ToString & " Bad Marks = " & mScoreBadMarks.ToString)
        ' Both slant flags true gives -10 and a bad mark, exactly one true gives -5, and both
        ' false gives +3.
        If FirstSegmentSlantValue And SecondSegmentSlantValue = True Then
            LastReturnCode = LastReturnCode - 10
            mScoreBadMarks = mScoreBadMarks + 1
        End If

        If FirstSegmentSlantValue = True And SecondSegmentSlantValue = False Then
            LastReturnCode = LastReturnCode - 5
        End If
        If FirstSegmentSlantValue = False And SecondSegmentSlantValue = True Then
            LastReturnCode = LastReturnCode - 5
        End If
        If FirstSegmentSlantValue = False And SecondSegmentSlantValue = False Then

            LastReturnCode = LastReturnCode + 3

        End If
        MsgBox("Line 18413 FirstSegmentSlantValue = " & FirstSegmentSlantValue.ToString & " SecondSegmentSlantValue = " & SecondSegmentSlantValue.ToString)
        ' Both length flags true costs 10 but adds no bad mark.
        If FirstSegmentLengthValue = True And SecSegmentLengthValue = True Then
            If SecSegmentLengthValue = True Then
                LastReturnCode = LastReturnCode - 10
            End If
        End If
        era = 6
        MsgBox("Line 18434 FirstGementLengthValue = " & FirstSegmentLengthValue.ToString & " SecSegmentLengthValue = " & SecSegmentLengthValue.ToString)
        If FirstCharException = True And SecondCharException = True Then
            LastReturnCode = LastReturnCode - 10
            mScoreBadMarks = mScoreBadMarks + 1
        End If
        MsgBox("Line 18447 FirstCharException = " & FirstCharException.ToString & " SecondCharException = " & SecondCharException.ToString)
        era = 7

        If ExceptionForInk = True Then
            LastReturnCode = LastReturnCode + 2
        End If
        MsgBox("Line 18453 Exception For Ink = " & ExceptionForInk.ToString)


        'Verify Black Dot Counts
        era = 8
        If M44 > 0 Then

            ' A relative difference of at least 10 percent between M44 and S44 costs 3 and counts
            ' as a bad mark.
            If Math.Abs((M44 - S44) / M44) >= 0.1 Then
                LastReturnCode = LastReturnCode - 3
                mScoreBadMarks = mScoreBadMarks + 1
            End If
            '5/23/2018 new code
            Dim DotDifference As Single
            DotDifference = Math.Abs((M44 - S44) / M44)
            MsgBox("Line 18473 difference In # black dots % =" & DotDifference.ToString)

            '5/23/2018 end new code
            'DOTS S1 Vs S2

            Dim SDotFlag As Boolean = False
            Dim SDotFlagGood As Boolean = False
            If M1 > 0 And M2 > 0 Then

                ' The -10 and bad mark apply only when both M1 and M2 differ from S1 and S2 by
                ' more than 25 percent. One large difference alone changes nothing here.
                If Math.Abs((M1 - S1) / M1) > 0.25 Then

                    If Math.Abs((M2 - S2) / M2) > 0.25 Then
                        LastReturnCode = LastReturnCode - 10
                        SDotFlag = True
                        mScoreBadMarks = mScoreBadMarks + 1

                    End If
                End If
                MsgBox("Line 18485 S1 Dots > .25((M1 - S1) / M1) > 0.25  was " & SDotFlag.ToString)
                ' The +5 needs both differences under 25 percent. A difference of exactly 0.25
                ' earns neither this bonus nor the penalty above.
                If Math.Abs((M1 - S1) / M1) < 0.25 And Math.Abs((M2 - S2) / M2) < 0.25 Then
                    LastReturnCode = LastReturnCode + 5
                    SDotFlagGood = True

                End If
                MsgBox("Line 18485 ((M1 - S1) / M1) < 0.25  was " & SDotFlagGood.ToString)

            End If

            'Center of Mass
            'M17 and M18 capture the Center of mass of s1 or s2


            If M17 > 0 Then
                ' Both center-of-mass values off by more than 25 percent gives -10, and exactly
                ' one gives -5.
                If Math.Abs((M17 - S17) / M17) > 0.25 And Math.Abs((M18 - S18) / M18) > 0.25 Then
                    LastReturnCode = LastReturnCode - 10
                End If
                If Math.Abs((M17 - S17) / M17) > 0.25 And Math.Abs((M18 - S18) / M18) < 0.25 Then
                    LastReturnCode = LastReturnCode - 5
                End If
                If Math.Abs((M17 - S17) / M17) < 0.25 And Math.Abs((M18 - S18) / M18) > 0.25 Then
                    LastReturnCode = LastReturnCode - 5
                End If
                Dim SCOMOffset As Single

                SCOMOffset = Math.Abs((M17 - S17) / M17)
                MsgBox("Line Center Of Mass S1 Or S2 > .25 = " & SCOMOffset.ToString)


            End If

            'End Of Number Eight
        End If

        If Math.Abs(M50 - S50) > 100 Then
            LastReturnCode = LastReturnCode - 6
        End If

        MsgBox("Line 18530 M50-S50 = " & Math.Abs(M50 - S50).ToString & " Total Bad Marks = " & mScoreBadMarks.ToString)
        ' With more than four bad marks, a score from 61 to 74 drops to 55 (SKIP1 then keeps 55)
        ' and a score below 60 drops to 30. A score of exactly 60, or one of 75 or more, goes on
        ' to the checks below.
        If mScoreBadMarks > 4 Then
            If LastReturnCode > 60 And LastReturnCode < 75 Then
                LastReturnCode = 55


                GoTo SKIP1
            Else
                If LastReturnCode < 60 Then
                    LastReturnCode = 30
                    GlobalReturnCode = LastReturnCode
                    Exit Sub
                Else

                End If
            End If
        End If
        ' Any score above 90 is cut to 75, so a high score still has to pass the checks that
        ' follow.
        If LastReturnCode > 90 Then
            LastReturnCode = 75
        End If
        ' At 75 or more, any character-exception or slant flag sends the score to SKIP1. Otherwise
        ' the score stays only if S23/M23 or S26/M26 rounds to 10, and becomes 70 if neither does.
        If LastReturnCode >= 75 Then
            'We almost have a match
            If FirstCharException = True Then
                GoTo SKIP1
            End If
            If SecondCharException = True Then
                GoTo SKIP1
            End If
            If FirstSegmentSlantValue Then
                GoTo SKIP1
            End If
            If SecondSegmentSlantValue Then
                GoTo SKIP1
            End If
            'Must Also verify tops Just to Be sure 
            'A2 A3 A4 A5 A6 A7 A8 A9 A10
            If M44 > 0 Then

                ID1 = CInt((S44 / M44) * 10)
            Else
            End If
            If M4 > 0 Then
                ID2 = CInt((S4 / M4) * 10)
            End If
            If M5 > 0 Then
                ID3 = CInt((S5 / M5) * 10)
            End If
            If M10 > 0 Then
                ID4 = CInt((S10 / M10) * 10)
            End If
            If M11 > 0 Then
                ID5 = CInt((S11 / M11) * 10)
            End If
            If M17 > 0 Then
                ID6 = CInt((S17 / M17) * 10)
            End If
            If M18 > 0 Then
                ID7 = CInt((S18 / M18) * 10)
            End If

            If M23 > 0 Then
                ID8 = CInt((S23 / M23) * 10)
            End If

            If M26 > 0 Then
                ID9 = CInt((S26 / M26) * 10)
            End If

            If M6 > 0 Then
                ID10 = CInt((S6 / M6) * 10)
            End If
            If M34 > 0 Then
                ID11 = CInt((S34 / M34) * 10)
            End If

            ' ID8 and ID9 come from M23 and M26. The score computed above stays only when one of
            ' them is within about 5%.
            If ID8 = 10 Or ID9 = 10 Then

            Else
                LastReturnCode = 70

                GlobalReturnCode = LastReturnCode
                Exit Sub
            End If

            GlobalReturnCode = LastReturnCode
            Exit Sub
        End If

' A score above 70 goes on to the final ratio checks at SKIP2, and anything else becomes 55. A
' score of 71 to 74 reaches this label by falling through from above.
SKIP1:
        If LastReturnCode > 70 Then
            GoTo SKIP2

        End If
        LastReturnCode = 55
        GlobalReturnCode = LastReturnCode
        Exit Sub
SKIP2:

        Dim TempInt As Integer 'It"s important to reset whatever the last score is here
        TempInt = LastReturnCode


        ' The score is stored here before the checks below, so it stays in GlobalReturnCode when
        ' all of them pass and also if an error occurs after this point.
        GlobalReturnCode = TempInt
        If M44 > 0 Then

            ID1 = CInt((S44 / M44) * 10)
        Else
        End If
        If M4 > 0 Then
            ID2 = CInt((S4 / M4) * 10)
        End If
        If M7 > 0 Then
            ID3 = CInt((S7 / M7) * 10)
        End If
        If M10 > 0 Then
            If M10 = 0 Then M10 = 1
            'We don't have a Large T Top
        End If
        If M10 > 0 Then
            ID4 = CInt((S10 / M10) * 10)
        End If
        If M1 > 0 Then
            ID5 = CInt((S1 / M1) * 10)
        End If
        If M17 > 0 Then
            ID6 = CInt((S17 / M17) * 10)
        End If
        If M52 > 0 Then
            ID7 = CInt((S52 / M52) * 10)
        End If

        If M23 > 0 Then
            ID8 = CInt((S23 / M23) * 10)
        End If

        If M6 > 0 Then
            ID10 = CInt((S6 / M6) * 10)
        End If
        MsgBox("Line 18668 A1-a10 = " & ID1.ToString & ", " & ID2.ToString & ", " & ID3.ToString & ", " & ID4.ToString & ", " & ID5.ToString & ", " & ID6.ToString & ", " & ID7.ToString & ", " & ID8.ToString & ", " & ID9.ToString & ", " & ID10.ToString & ", ")

        ' ID1 from 8 to 12 means S44/M44 is about 0.75 to 1.25. A zero or negative M44 leaves ID1
        ' at 0, so the score becomes 55.
        If ID1 >= 8 And ID1 <= 12 Then

        Else
            LastReturnCode = 55
            GlobalReturnCode = LastReturnCode
            Exit Sub
        End If
        ' ID4 must lie from 4 to 20, so S10/M10 must be about 0.35 to 2.05. When M10 is not
        ' positive, ID4 stays 0 and the score becomes 55.
        If ID4 >= 4 And ID4 <= 20 Then

        Else
            LastReturnCode = 55
            GlobalReturnCode = LastReturnCode
            Exit Sub
        End If
        ' The score is kept only when S23/M23 rounds to 10.
        If ID8 = 10 Then

        Else
            LastReturnCode = 55
            GlobalReturnCode = LastReturnCode
            Exit Sub
        End If

        Exit Sub
' The method ends after the message without a Resume, so GlobalReturnCode holds whatever value it
' was last given before the error.
ErrorTrap:
        MsgBox("LIne 18701 Error In Double Check Unsure Features was " + ErrorToString() + " Error was at era = " + era.ToString)

    End Sub

    ''' <summary>
    ''' Clearing FeatureCheckDone is what lets either DoubleCheckUnsureFeatures method score again
    ''' on its next call.
    ''' </summary>
    Private Sub ResetVariables()
        'reset Variables
        ' The M and S values, GlobalReturnCode, the slant, length and character flags, and
        ' ExceptionForInk are not reset.
        FeatureCheckDone = False

        mPercentMatchUp = 0
        PercentMatchUp = 0
        CalculationDoneOnce = False
        MyIntValue = 0
        mSignatureType = ""
        SampleES = ""
        MasterES = ""
        sCumulativeProbability = ""
        mCumulativeProbability = 0.0#

        Probability = 0

    End Sub

    ''' <summary>
    ''' Reading the property with an argument stores the padded form in mAccountNumber but returns
    ''' only the trimmed input. Assigning stores the value in mAccountNumber as given, with no
    ''' trimming or padding.
    ''' </summary>
    Private Property SetAccountNumber(ByVal sNumber As String) As String
        Get
            mystrValue = sNumber
            mystrValue = Trim(mystrValue)
            ' Empty input gives "0000000000000001". Shorter input is left-padded with zeros, so
            ' "123" gives "0000000000000123". Input of 16 or more characters is kept whole.
            If mystrValue = "" Then
                mAccountNumber = "0000000000000001"
            ElseIf Len(mystrValue) < 16 Then
                mAccountNumber = Right("0000000000000000" & mystrValue, 16)
            Else
                mAccountNumber = mystrValue
            End If
            Return mystrValue
        End Get
        Set(ByVal value As String)
            mAccountNumber = value
        End Set
    End Property

    ''' <summary>
    ''' Each read writes the same fixed string into mstrversion and returns it, and assigning to the
    ''' property has no effect.
    ''' </summary>
    Public Property GetDLLVersion() As String
        Get
            mstrversion = "10-07-22    12:05"
            Return mstrversion
        End Get
        Set(ByVal value As String)
        End Set
    End Property

End Class
