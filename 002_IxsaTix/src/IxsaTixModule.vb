' Holds helper routines for comparing a master and a sample image given as byte arrays, plus
' switches and fixed tables the comparison reads. CompareSignatures is the main path: it resets
' the system, submits the master and then the sample through SetMasterOrSample and SubmitSigImage,
' and turns the returned score into a label and a percentage using AlphaLow and BetaHigh. The
' other members read or write state held on the class: TurnOnUse_AI and TurnOnDebug set bUseAI and
' DebugState, IsSignerTheSame sets SignerIsSame from a text file, GetValuesForFinalResults fills
' FinalResults, and DoubleCheckValues adds bonus points to GlobalReturnCode from paired M and S
' values. HexConvert turns up to four hex characters into an integer.
Partial Public Class IxsaTix
    ''' <summary>
    ''' Set by TurnOnUse_AI; being Shared, one value covers every IxsaTix instance in the process
    ''' rather than one per object.
    ''' </summary>
    Private Shared bUseAI As Boolean

    ''' <summary>
    ''' Reads the first four characters as hex digits, worth 4096, 256, 16 and 1 in that order, and
    ''' adds them up.
    ''' </summary>
    Private Function HexConvert(ByVal HexIn As String) As Int32

        '2/23/18 Quick re-write to handle hex in with hexOut as an integer
        Dim TestDec As Int32
        Dim strHexIn As String
        Dim Hfirst As String
        Dim FirstC, SecondC, ThirdC, FourthC As String

        strHexIn = UCase(HexIn)

        Hfirst = Mid(strHexIn, 1, 2)
        ' Mid past the end of the string gives an empty string, which Val reads as 0, so short
        ' input is filled from the left: "1A" becomes 1A00, that is 4096 + 2560 = 6656, not 26.
        ' Characters after the fourth are ignored.
        FirstC = Mid(strHexIn, 1, 1)
        SecondC = Mid(strHexIn, 2, 1)
        ThirdC = Mid(strHexIn, 3, 1)
        FourthC = Mid(strHexIn, 4, 1)

        TestDec = CInt("&H" & Hfirst)

        ' The input is upper-cased above, so "1a2f" reads as "1A2F". A to F are mapped, a digit is
        ' left as is, and any other character makes Val return 0 for that position.
        Select Case FirstC
            Case "A"
                ' The variables are Strings, so a letter is replaced by the text "10" to "15", and
                ' Val turns that back into a number in the sum below.
                FirstC = 10
            Case "B"
                FirstC = 11
            Case "C"
                FirstC = 12
            Case "D"
                FirstC = 13
            Case "E"
                FirstC = 14
            Case "F"
                FirstC = 15
            Case Else

        End Select

        Select Case SecondC
            Case "A"
                SecondC = 10
            Case "B"
                SecondC = 11
            Case "C"
                SecondC = 12
            Case "D"
                SecondC = 13
            Case "E"
                SecondC = 14
            Case "F"
                SecondC = 15
            Case Else

        End Select

        Select Case ThirdC
            Case "A"
                ThirdC = 10
            Case "B"
                ThirdC = 11
            Case "C"
                ThirdC = 12
            Case "D"
                ThirdC = 13
            Case "E"
                ThirdC = 14
            Case "F"
                ThirdC = 15
            Case Else

        End Select

        Select Case FourthC
            Case "A"
                FourthC = 10
            Case "B"
                FourthC = 11
            Case "C"
                FourthC = 12
            Case "D"
                FourthC = 13
            Case "E"
                FourthC = 14
            Case "F"
                FourthC = 15
            Case Else

        End Select

        ' For "1A2F": 1*4096 + 10*256 + 2*16 + 15 = 6703. The largest input, "FFFF", gives 65535,
        ' well inside Int32.
        HexConvert = (Val(FirstC) * &H1000) + (Val(SecondC) * &H100) + (Val(ThirdC) * &H10) + (Val(FourthC) * &H1)

    End Function

    Private Sub PlotNEWSignature()

        'OK we have a template that is the results of the Sample or Master signature turned into an array. 
        'Now this array is the final component of the NEW MASTER or SAMPLE signature that will be compared against 
        'and can be stored and than pulled in over and over.


    End Sub

    ''' <summary>
    ''' Reads a 0 or 1 from the first line of a text file, copies it into SignerIsSame and returns
    ''' the same number.
    ''' </summary>
    Private Function IsSignerTheSame() As Integer

        Dim SR2 As System.IO.StreamReader
        Dim sResults As String
        Dim iResults As Integer

        On Error GoTo Problem
        ' A fixed absolute path; if the file is missing or cannot be opened the jump goes straight
        ' to Problem.
        SR2 = My.Computer.FileSystem.OpenTextFileReader("C:\SigRecDebugState\iMyMatchState.txt")

        sResults = SR2.ReadLine()
        ' Val reads the leading number and skips leading spaces, so " 1" counts as 1, while text
        ' with no leading number such as "yes" gives 0 and is taken as a different signer.
        iResults = Val(sResults)
        SR2.Close()

        If iResults = 1 Then
            SignerIsSame = True
            IsSignerTheSame = 1
            Exit Function
        End If


        If iResults = 0 Then
            SignerIsSame = False
            IsSignerTheSame = 0
            Exit Function
        End If
        ' Any other number, such as 2, leaves SignerIsSame as it was and returns the Integer
        ' default of 0, the same as a "not the same" answer.
        Exit Function

' After the message the function still returns 0 and SignerIsSame keeps its earlier value, so a
' caller cannot tell a read failure from a 0 in the file.
Problem:
        MsgBox("Line 18449 Error was " & ErrorToString)
        Err.Clear()
        Exit Function

    End Function

    ''' <summary>
    ''' A value of 1 turns bUseAI on and 0 turns it off; the returned text tells which path ran.
    ''' </summary>
    Private Function TurnOnUse_AI(ByVal value As Integer) As String

        On Error GoTo BadEnd
        Dim Era As Integer
        Era = 0

        iUse_AIState = Trim(value)

        'This function disables the Use of the AI unit.
        Era = 1
        If iUse_AIState = 1 Then
            Era = 2
            bUseAI = True
            Era = 3
        End If

        Era = 4
        If iUse_AIState = 0 Then
            Era = 6
            bUseAI = False
            Era = 7

            ' "7" is returned only for the switch-off case, so a caller can tell it apart from the
            ' "1" below.
            TurnOnUse_AI = "7"
            Exit Function
        End If


        ' Reached for 1 and for any other value, such as 5; in the latter case bUseAI keeps its
        ' previous setting but "1" is still returned.
        TurnOnUse_AI = "1"
        Exit Function

BadEnd:
        Err.Clear()
        ' "99" means an error was raised before a normal return; bUseAI may already have been
        ' changed when that happens.
        TurnOnUse_AI = "99"
        Exit Function


    End Function

    ''' <summary>
    ''' A value of 1 sets DebugState on and 0 sets it off; other values leave it unchanged.
    ''' </summary>
    Private Function TurnOnDebug(ByVal value As Integer) As String

        On Error GoTo BadEnd
        Dim Era As Integer
        Era = 0

        iMyDebugState = Trim(value)

        'This function disables Extended Debugging.
        Era = 1
        If iMyDebugState = 1 Then
            Era = 2
            DebugState = True
            Era = 3
        End If

        Era = 4
        If iMyDebugState = 0 Then
            Era = 6
            DebugState = False
            Era = 7
        End If


        ' Returned for 0, 1 and any other value alike, so unlike TurnOnUse_AI this result does not
        ' show whether debugging was switched off.
        TurnOnDebug = "1"
        Exit Function

BadEnd:
        Err.Clear()
        TurnOnDebug = "99"
        Exit Function


    End Function

    ''' <summary>
    ''' Writes a fixed table of four values for each of rows 1 to 57; the fourth column is always 0,
    ''' and row 0 is not written here.
    ''' </summary>
    Private Sub GetValuesForFinalResults()

        ' FinalResults must already be sized to at least 58 rows and 4 columns, otherwise the
        ' first out-of-range row raises an IndexOutOfRangeException.
        FinalResults(1, 0) = 140
        FinalResults(1, 1) = 24
        FinalResults(1, 2) = 0
        FinalResults(1, 3) = 0

        FinalResults(2, 0) = 137
        FinalResults(2, 1) = 24
        FinalResults(2, 2) = 80
        FinalResults(2, 3) = 0

        FinalResults(3, 0) = 75
        FinalResults(3, 1) = 80
        FinalResults(3, 2) = 0
        FinalResults(3, 3) = 0

        FinalResults(4, 0) = 130
        FinalResults(4, 1) = 28
        FinalResults(4, 2) = 80
        FinalResults(4, 3) = 0

        FinalResults(5, 0) = 129
        FinalResults(5, 1) = 24
        FinalResults(5, 2) = 80
        FinalResults(5, 3) = 0

        FinalResults(6, 0) = 86
        FinalResults(6, 1) = 56
        FinalResults(6, 2) = 0
        FinalResults(6, 3) = 0

        FinalResults(7, 0) = 192
        FinalResults(7, 1) = 4
        FinalResults(7, 2) = 4
        FinalResults(7, 3) = 0

        FinalResults(8, 0) = 184
        FinalResults(8, 1) = 4
        FinalResults(8, 2) = 4
        FinalResults(8, 3) = 0

        FinalResults(9, 0) = 191
        FinalResults(9, 1) = 4
        FinalResults(9, 2) = 4
        FinalResults(9, 3) = 0

        FinalResults(10, 0) = 50
        FinalResults(10, 1) = 4
        FinalResults(10, 2) = 48
        FinalResults(10, 3) = 0

        FinalResults(11, 0) = 150
        FinalResults(11, 1) = 24
        FinalResults(11, 2) = 24
        FinalResults(11, 3) = 0

        FinalResults(12, 0) = 129
        FinalResults(12, 1) = 24
        FinalResults(12, 2) = 80
        FinalResults(12, 3) = 0

        FinalResults(13, 0) = 50
        FinalResults(13, 1) = 4
        FinalResults(13, 2) = 0
        FinalResults(13, 3) = 0

        FinalResults(14, 0) = 130
        FinalResults(14, 1) = 24
        FinalResults(14, 2) = 80
        FinalResults(14, 3) = 0

        FinalResults(15, 0) = 180
        FinalResults(15, 1) = 4
        FinalResults(15, 2) = 80
        FinalResults(15, 3) = 0

        FinalResults(16, 0) = 139
        FinalResults(16, 1) = 24
        FinalResults(16, 2) = 80
        FinalResults(16, 3) = 0

        FinalResults(17, 0) = 77
        FinalResults(17, 1) = 60
        FinalResults(17, 2) = 60
        FinalResults(17, 3) = 0

        FinalResults(18, 0) = 155
        FinalResults(18, 1) = 20
        FinalResults(18, 2) = 40
        FinalResults(18, 3) = 0

        FinalResults(19, 0) = 50
        FinalResults(19, 1) = 4
        FinalResults(19, 2) = 80
        FinalResults(19, 3) = 0

        FinalResults(20, 0) = 50
        FinalResults(20, 1) = 4
        FinalResults(20, 2) = 0
        FinalResults(20, 3) = 0

        FinalResults(21, 0) = 50
        FinalResults(21, 1) = 4
        FinalResults(21, 2) = 80
        FinalResults(21, 3) = 0

        FinalResults(22, 0) = 193
        FinalResults(22, 1) = 4
        FinalResults(22, 2) = 4
        FinalResults(22, 3) = 0

        FinalResults(23, 0) = 163
        FinalResults(23, 1) = 4
        FinalResults(23, 2) = 40
        FinalResults(23, 3) = 0

        FinalResults(24, 0) = 112
        FinalResults(24, 1) = 20
        FinalResults(24, 2) = 80
        FinalResults(24, 3) = 0

        FinalResults(25, 0) = 50
        FinalResults(25, 1) = 4
        FinalResults(25, 2) = 80
        FinalResults(25, 3) = 0

        FinalResults(26, 0) = 109
        FinalResults(26, 1) = 4
        FinalResults(26, 2) = 80
        FinalResults(26, 3) = 0

        FinalResults(27, 0) = 156
        FinalResults(27, 1) = 16
        FinalResults(27, 2) = 32
        FinalResults(27, 3) = 0

        FinalResults(28, 0) = 154
        FinalResults(28, 1) = 32
        FinalResults(28, 2) = 32
        FinalResults(28, 3) = 0

        FinalResults(29, 0) = 130
        FinalResults(29, 1) = 28
        FinalResults(29, 2) = 0
        FinalResults(29, 3) = 0

        FinalResults(30, 0) = 132
        FinalResults(30, 1) = 32
        FinalResults(30, 2) = 0
        FinalResults(30, 3) = 0

        FinalResults(31, 0) = 153
        FinalResults(31, 1) = 20
        FinalResults(31, 2) = 32
        FinalResults(31, 3) = 0

        FinalResults(32, 0) = 138
        FinalResults(32, 1) = 20
        FinalResults(32, 2) = 56
        FinalResults(32, 3) = 0

        FinalResults(33, 0) = 195
        FinalResults(33, 1) = 4
        FinalResults(33, 2) = 0
        FinalResults(33, 3) = 0

        FinalResults(34, 0) = 86
        FinalResults(34, 1) = 20
        FinalResults(34, 2) = 0
        FinalResults(34, 3) = 0

        FinalResults(35, 0) = 191
        FinalResults(35, 1) = 4
        FinalResults(35, 2) = 5
        FinalResults(35, 3) = 0

        FinalResults(36, 0) = 137
        FinalResults(36, 1) = 4
        FinalResults(36, 2) = 44
        FinalResults(36, 3) = 0

        FinalResults(37, 0) = 104
        FinalResults(37, 1) = 60
        FinalResults(37, 2) = 60
        FinalResults(37, 3) = 0

        FinalResults(38, 0) = 174
        FinalResults(38, 1) = 4
        FinalResults(38, 2) = 5
        FinalResults(38, 3) = 0

        FinalResults(39, 0) = 185
        FinalResults(39, 1) = 4
        FinalResults(39, 2) = 5
        FinalResults(39, 3) = 0

        FinalResults(40, 0) = 15
        FinalResults(40, 1) = 56
        FinalResults(40, 2) = 60
        FinalResults(40, 3) = 0

        FinalResults(41, 0) = 197
        FinalResults(41, 1) = 4
        FinalResults(41, 2) = 5
        FinalResults(41, 3) = 0

        FinalResults(42, 0) = 131
        FinalResults(42, 1) = 36
        FinalResults(42, 2) = 75
        FinalResults(42, 3) = 0

        FinalResults(43, 0) = 50
        FinalResults(43, 1) = 5
        FinalResults(43, 2) = 0
        FinalResults(43, 3) = 0

        FinalResults(44, 0) = 155
        FinalResults(44, 1) = 24
        FinalResults(44, 2) = 24
        FinalResults(44, 3) = 0

        FinalResults(45, 0) = 153
        FinalResults(45, 1) = 16
        FinalResults(45, 2) = 16
        FinalResults(45, 3) = 0

        FinalResults(46, 0) = 198
        FinalResults(46, 1) = 4
        FinalResults(46, 2) = 4
        FinalResults(46, 3) = 0

        FinalResults(47, 0) = 75
        FinalResults(47, 1) = 24
        FinalResults(47, 2) = 0
        FinalResults(47, 3) = 0

        FinalResults(48, 0) = 155
        FinalResults(48, 1) = 44
        FinalResults(48, 2) = 44
        FinalResults(48, 3) = 0

        FinalResults(49, 0) = 115
        FinalResults(49, 1) = 4
        FinalResults(49, 2) = 80
        FinalResults(49, 3) = 0

        FinalResults(50, 0) = 139
        FinalResults(50, 1) = 24
        FinalResults(50, 2) = 80
        FinalResults(50, 3) = 0

        FinalResults(51, 0) = 50
        FinalResults(51, 1) = 4
        FinalResults(51, 2) = 0
        FinalResults(51, 3) = 0

        FinalResults(52, 0) = 146
        FinalResults(52, 1) = 22
        FinalResults(52, 2) = 80
        FinalResults(52, 3) = 0

        FinalResults(53, 0) = 101
        FinalResults(53, 1) = 28
        FinalResults(53, 2) = 0
        FinalResults(53, 3) = 0

        FinalResults(54, 0) = 86
        FinalResults(54, 1) = 8
        FinalResults(54, 2) = 0
        FinalResults(54, 3) = 0

        FinalResults(55, 0) = 191
        FinalResults(55, 1) = 4
        FinalResults(55, 2) = 4
        FinalResults(55, 3) = 0

        FinalResults(56, 0) = 50
        FinalResults(56, 1) = 4
        FinalResults(56, 2) = 80
        FinalResults(56, 3) = 0

        FinalResults(57, 0) = 129
        FinalResults(57, 1) = 24
        FinalResults(57, 2) = 80
        FinalResults(57, 3) = 0

    End Sub

    ''' <summary>
    ''' Scores a master image against a sample image and returns text of the form label, two spaces,
    ''' and a whole-number percent, such as "MATCH  100".
    ''' </summary>
    Private Function CompareSignatures(MBArray() As Byte, SBArray() As Byte) As String
        On Error GoTo BadEnd

        Dim Era As Integer
        Era = 0

        ' Arrays are reference types, so these names point at the caller's own arrays rather than
        ' at copies.
        Dim AAccArray() As Byte = MBArray
        Dim ABccArray() As Byte = SBArray

        Dim ALenM As Integer = MBArray.Length
        Dim ALenS As Integer = SBArray.Length

        ' Authorized is set from whether the license setting holds any text; an empty value gives
        ' False.
        Dim aaa As String = My.Settings("MyLicense")
        If aaa = "" Then
            'The setting is not present.
            Authorized = False
        Else
            Authorized = True
        End If

        Era = 201


        DoubleReverseActive = False
        STATICCalculation = True

        Dim ReturnCode As String
        ReturnCode = "99"


        'We no longer use the match diameter so slammed in an empty string
        Dim MatchDiameter As String
        MatchDiameter = ""

        Dim ResultsString As String
        ResultsString = ""

        Dim TemplateDump As String
        TemplateDump = ""

        Dim dummy As String

        Dim ResetString As String
        ' Called before either submission, so each comparison starts from whatever state
        ' ResetSystem establishes rather than from the previous call's data.
        ResetString = ResetSystem()

        Dim UseAIString As String
        UseAIString = "True"


        Dim MasterSampleString As String
        ' The order matters: the mode is switched to MASTER before the first image is submitted
        ' and to SAMPLE before the second.
        MasterSampleString = SetMasterOrSample("MASTER")

        Dim tempStringDouble As String
        tempStringDouble = ""

        Era = 1
        PrecisionLevel = MyPermanentPrecisionLevel

        ' This return code is overwritten by the sample submission below; only the second call's
        ' value is scored.
        ReturnCode = SubmitSigImage(AAccArray)
        Era = 2

        MasterSampleString = SetMasterOrSample("SAMPLE")

        Era = 3
        ReturnCode = SubmitSigImage(ABccArray)

        Era = 4

        ' Scores above 100 are clamped to "100"; text that Val cannot read counts as 0 and falls
        ' into NO MATCH below.
        If Val(ReturnCode) > 100 Then ReturnCode = "100"

        Era = 5
        Dim TotalScoreString As String
        TotalScoreString = ReturnCode
        PrecisionLevel = MyPermanentPrecisionLevel

        Era = 6
        Dim ResultString As String
        ResultString = GetPercentMatch(ReturnCode)

        Dim MatchDiamOK As String
        Era = 7
        MatchDiamOK = MatchDiameter
        dummy = ReturnCode

        Era = 8

        ' Each test checks the clamped score against BetaHigh and AlphaLow, and a later test
        ' replaces the label set by an earlier one. Every score meets at least one of the three
        ' conditions, so whatever GetPercentMatch returned is always replaced.
        If Val(ReturnCode) >= BetaHigh Then ResultString = "MATCH"
        If Val(ReturnCode) >= AlphaLow And Val(ReturnCode) < BetaHigh Then ResultString = "UNSURE"
        If Val(ReturnCode) < AlphaLow Then ResultString = "NO MATCH"

        Dim dd As Integer

        Dim cc As Single
        ' Every branch, Case Else included, runs the same arithmetic, so the percent does not
        ' currently depend on PrecisionLevel.
        Select Case PrecisionLevel
            Case 10
                ' cc is the score divided by BetaHigh. A MATCH gives cc*100, an UNSURE gives
                ' cc*BetaHigh (about the score itself) and a NO MATCH gives cc*AlphaLow, each
                ' capped at 100. With BetaHigh 80 and AlphaLow 60: score 90 gives 112.5, capped to
                ' 100; score 70 gives 70; score 30 gives 0.375*60 = 22.5, which the Integer
                ' assignment rounds to even, 22.
                cc = Val(dummy) / BetaHigh
                dd = cc * 100
                If ResultString = "MATCH" Then
                    dd = cc * 100
                    If dd > 100 Then dd = 100
                End If

                If ResultString = "UNSURE" Then
                    dd = cc * BetaHigh
                    If dd > 100 Then dd = 100
                End If


                If ResultString = "NO MATCH" Then
                    dd = cc * AlphaLow
                    If dd > 100 Then dd = 100
                End If
            Case 9
                cc = Val(dummy) / BetaHigh
                dd = cc * 100
                If ResultString = "MATCH" Then
                    dd = cc * 100
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "UNSURE" Then
                    dd = cc * BetaHigh
                    If dd > 100 Then dd = 100
                End If

                If ResultString = "NO MATCH" Then
                    dd = cc * AlphaLow
                    If dd > 100 Then dd = 100
                End If
            Case 8
                cc = Val(dummy) / BetaHigh
                dd = cc * 100
                If ResultString = "MATCH" Then
                    dd = cc * 100
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "UNSURE" Then
                    dd = cc * BetaHigh
                    If dd > 100 Then dd = 100
                End If

                If ResultString = "NO MATCH" Then
                    dd = cc * AlphaLow
                    If dd > 100 Then dd = 100
                End If
            Case 7
                cc = Val(dummy) / BetaHigh
                dd = cc * 100
                If ResultString = "MATCH" Then
                    dd = cc * 100
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "UNSURE" Then
                    dd = cc * BetaHigh
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "NO MATCH" Then
                    dd = cc * AlphaLow
                    If dd > 100 Then dd = 100
                End If
            Case 6
                cc = Val(dummy) / BetaHigh
                dd = cc * 100
                If ResultString = "MATCH" Then
                    dd = cc * 100
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "UNSURE" Then
                    dd = cc * BetaHigh
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "NO MATCH" Then
                    dd = cc * AlphaLow
                    If dd > 100 Then dd = 100
                End If
            Case 5
                cc = Val(dummy) / BetaHigh
                dd = cc * 100
                If ResultString = "MATCH" Then
                    dd = cc * 100
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "UNSURE" Then
                    dd = cc * BetaHigh
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "NO MATCH" Then
                    dd = cc * AlphaLow
                    If dd > 100 Then dd = 100
                End If
            Case 4
                cc = Val(dummy) / BetaHigh
                dd = cc * 100
                If ResultString = "MATCH" Then
                    dd = cc * 100
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "UNSURE" Then
                    dd = cc * BetaHigh
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "NO MATCH" Then
                    dd = cc * AlphaLow
                    If dd > 100 Then dd = 100
                End If
            Case 3
                cc = Val(dummy) / BetaHigh
                dd = cc * 100
                If ResultString = "MATCH" Then
                    dd = cc * 100
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "UNSURE" Then
                    dd = cc * BetaHigh
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "NO MATCH" Then
                    dd = cc * AlphaLow
                    If dd > 100 Then dd = 100
                End If
            Case 2
                cc = Val(dummy) / BetaHigh
                dd = cc * 100
                If ResultString = "MATCH" Then
                    dd = cc * 100
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "UNSURE" Then
                    dd = cc * BetaHigh
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "NO MATCH" Then
                    dd = cc * AlphaLow
                    If dd > 100 Then dd = 100
                End If
            Case 1
                cc = Val(dummy) / BetaHigh
                dd = cc * 100
                If ResultString = "MATCH" Then
                    dd = cc * 100
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "UNSURE" Then
                    dd = cc * BetaHigh
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "NO MATCH" Then
                    dd = cc * AlphaLow
                    If dd > 100 Then dd = 100
                End If
            Case Else
                cc = Val(dummy) / BetaHigh
                dd = cc * 100
                If ResultString = "MATCH" Then
                    dd = cc * 100
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "UNSURE" Then
                    dd = cc * BetaHigh
                    If dd > 100 Then dd = 100
                End If
                If ResultString = "NO MATCH" Then
                    dd = cc * AlphaLow
                    If dd > 100 Then dd = 100
                End If

        End Select


        ' dd is an Integer, so the percent text never has a decimal part.
        dummy = dd.ToString

        Era = 12

        CompareSignatures = ResultString & "  " & dummy

        Exit Function
' The message shows Era, the last step reached, and the function then returns Nothing instead of a
' result string.
BadEnd:
        MsgBox("Line 19957 Error was " & ErrorToString & " Era was = " & Era.ToString)

        Err.Clear()
        Exit Function


    End Function

    ''' <summary>
    ''' Adds bonus points to GlobalReturnCode when paired M and S values agree; it only adds and
    ''' never resets, so calling it twice for one comparison counts the bonuses twice.
    ''' </summary>
    Private Sub DoubleCheckValues()

        Dim c As Integer

        'Look for only the verticals here.
        c = Math.Abs(M14 - M13) - Math.Abs(S14 - S13)
        ' Only spans within 15 of each other, either way, earn the +4.
        If Math.Abs(c) < 15 Then GlobalReturnCode = GlobalReturnCode + 4


        'Look for minors
        If M10 < 10 And S10 < 10 Then
            ' Both values must be below 10 and differ by less than 5: M10 3 with S10 7 earns 2
            ' points, while M10 3 with S10 8 earns none.
            If Math.Abs(M10 - S10) < 5 Then GlobalReturnCode = GlobalReturnCode + 2
        End If

        If M21 < 10 And S21 < 10 Then
            If Math.Abs(M21 - S21) < 5 Then GlobalReturnCode = GlobalReturnCode + 2
        End If


        ' All four pairs must each be within 0.15; a single pair outside that gives no points, and
        ' when all four pass, 30 are added. With the other checks the total added in one call is
        ' at most 4 + 2 + 2 + 30 = 38.
        If Math.Abs(M18 - S18) <= 0.15 And Math.Abs(M43 - S43) <= 0.15 And Math.Abs(M56 - S56) <= 0.15 And Math.Abs(M39 - S39) <= 0.15 Then GlobalReturnCode = GlobalReturnCode + 30

        Exit Sub

    End Sub

End Class
