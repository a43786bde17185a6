' Builds a text map of the BArray grid for the clipboard and, for signature comparison, checks a
' sample's volume against the last master's before splitting a lone segment into two. The master
' volume is kept between calls, so a MASTER call must come before the SAMPLE it is weighed
' against. Segment bounds, volume and segment count move through FeatureArray as strings read back
' with Val.
Imports System.Math


Partial Public Class IxsaTix


#Region "Neural Network Localized Sub-Class"

#Region "Private Method Subroutines"

    Private Sub NewSegmentCalculator()

        Dim DotsMapString As String = ""
        Dim II As Integer = 0
        Dim jj As Integer = 0
        Dim BlackDotCount As Integer = 0

        DotsMap.Initialize()


        ' Map rows follow jj (1 to 256) and columns follow II (1 to 64), so DotsMap holds BArray
        ' transposed, and a line break closes each jj row.
        For jj = 1 To 256
            For II = 1 To 64

                If BArray(II, jj) = 1 Then
                    DotsMap(jj, II) = "1"
                    DotsMapString = DotsMapString & DotsMap(jj, II)
                    BlackDotCount += 1
                Else
                    DotsMap(jj, II) = "0"
                End If
            Next
            DotsMapString = DotsMapString & vbCrLf
        Next

        ' Once both loops finish, II reads 65 and jj reads 257, one past their last values.
        MsgBox("Line 27635 Black Dot Count = " & BlackDotCount.ToString() _
               & vbCrLf & "II = " & II.ToString() & " jj = " & jj.ToString())

        DotsMapString = "Dots Map String For " & mSignatureType & vbCrLf & DotsMapString

        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(DotsMapString)

        MsgBox("Line 27632 DotsMapString  mSignatureType " & mSignatureType & " Is On clipboard")

        ' The segment count is set to zero after the map reaches the clipboard.
        FeatureArray(39) = "0"

    End Sub


    Private Sub AdjustForOneSegment()

        ' purpose of this subroutine is to make a single segment an entire mask for purposes of comparison

        Dim Seg1Start As Integer = Val(FeatureArray(13))
        Dim Seg1Stop As Integer = Val(FeatureArray(14))
        Dim Seg2Start As Integer = Val(FeatureArray(15))
        Dim Seg2Stop As Integer = Val(FeatureArray(16))
        Dim NumberSegments As Integer = Val(FeatureArray(39))

        Dim MasterSigVolume As Integer = Val(FeatureArray(3))
        Dim SampleVolume As Integer
        ' Kept from the MASTER call, so that a later SAMPLE is weighed against it.
        Static MasterVolume As Integer

        Dim SampleVSMasterPercent As Integer
        Dim MasterVSSamplePercent As Integer

        If mSignatureType = "MASTER" Then MasterVolume = MasterSigVolume
        If mSignatureType = "SAMPLE" Then SampleVolume = MasterSigVolume

        ' With a master volume of 200 and a sample of 140, the difference of 60 is 30% of the
        ' master and about 43% of the sample, so the second check exceeds 30 and the split is
        ' skipped.
        If mSignatureType = "SAMPLE" Then
            If MasterVolume > 0 Then
                SampleVSMasterPercent = CInt((Abs(MasterVolume - SampleVolume)) / MasterVolume * 100)
            Else
                ' A zero volume yields 1 percent instead of dividing by zero, so that check
                ' passes.
                SampleVSMasterPercent = 1
            End If

            If SampleVolume > 0 Then
                MasterVSSamplePercent = CInt(Abs(MasterVolume - SampleVolume) / SampleVolume * 100)
            Else
                MasterVSSamplePercent = 1
            End If

            If SampleVSMasterPercent > 30 Then Exit Sub
            If MasterVSSamplePercent > 30 Then Exit Sub
        End If

        ' A zero Seg2Start marks a lone segment, and only then are the bounds rewritten.
        If Seg2Start = 0 Then
            ' CInt rounds halves to even, so a Seg1Stop of 101 gives 50.5, then 50, and segment 2
            ' starts at 51. The split halves Seg1Stop itself, not the span from Seg1Start, and
            ' segment 2 ends where segment 1 ended.
            Seg2Stop = Seg1Stop
            Seg1Stop = CInt(Seg1Stop / 2)
            Seg2Start = Seg1Stop + 1
            NumberSegments = 2
            ' A SAMPLE rejected above keeps its original bounds and count.
            FeatureArray(14) = Seg1Stop.ToString()
            FeatureArray(15) = Seg2Start.ToString()
            FeatureArray(16) = Seg2Stop.ToString()
            FeatureArray(39) = NumberSegments.ToString()
        End If

    End Sub

#End Region

#Region "Private Method Functions"

    Private Function GetNumberOfSamples(ByVal MyAlgorithmNumber As String) As String

        Dim NumberOfSamples As String

        Return NumberOfSamples

    End Function

    Private Function GetPrecisionLevel() As Integer

        Dim PrecisionLevel As Integer

        Return PrecisionLevel

    End Function

#End Region

#End Region

End Class
