Partial Public Class IxsaTix
    ''' <summary>
    ''' Segment-1 twin of CalculateS2FirstCharacter: the same ten overlapping zones over DArray,
    ''' taken over columns CharClassS1StartCol to CharClassS1EndCol with the height from
    ''' FeatureArray(20). Each zone with more dots than CharacterThreshold adds its bit (zone n adds
    ''' 2 ^ (n - 1), zone 10 adds 512); no zone at all also gives 512. Runs when FeatureArray(39) is
    ''' 1 or more. The value goes to MasterS1FirstCharBinary or SampleS1FirstCharBinary by
    ''' SignatureType and to NewSegOneListr, and is returned as text.
    ''' </summary>
    Private Function CalculateS1FirstCharacter() As String
        Dim DecCharVal As Integer = 0
        If Val(FeatureArray(39)) >= 1 Then
            Dim StartCol As Integer = CharClassS1StartCol
            Dim Height As Integer = CInt(Val(FeatureArray(20)))
            Dim AlteredPrz As Double = Int(Height * 3 / 4)
            If AlteredPrz > CharClassS1EndCol - StartCol Then
                AlteredPrz = CharClassS1EndCol - StartCol
            End If
            Dim AlteredPrzWidth As Integer = CInt(Int(AlteredPrz / 3))
            If AlteredPrzWidth < 7 Then AlteredPrzWidth = 7
            Dim AlteredPrzHeight As Integer = CInt(Int(Height / 4))
            If AlteredPrzHeight < 8 Then AlteredPrzHeight = 8
            For Zone As Integer = 1 To 10
                ' Zones 1 to 3 lie in the top band, 4 to 6 in the second, 7 to 9 in the third and
                ' zone 10 in the fourth, each band one zone height lower.
                Dim Band As Integer = (Zone - 1) \ 3
                Dim Place As Integer = (Zone - 1) Mod 3
                Dim LeftCol As Integer = StartCol + Place * AlteredPrzWidth
                Dim RightCol As Integer = LeftCol + AlteredPrzWidth
                Dim TopRow As Integer = Height - Band * AlteredPrzHeight
                Dim BottomRow As Integer = TopRow - AlteredPrzHeight
                ' The second band's columns start from column 2 at the least, and zone 4 alone
                ' floors its rows at 2.
                If Band = 1 Then
                    LeftCol = Math.Max(StartCol, 2) + Place * AlteredPrzWidth
                    RightCol = Math.Max(StartCol + AlteredPrzWidth, 2) + Place * AlteredPrzWidth
                End If
                If Zone = 4 Then
                    If TopRow < 2 Then TopRow = 2
                    If BottomRow < 2 Then BottomRow = 2
                End If
                If Zone = 10 And BottomRow < 1 Then BottomRow = 1
                ' Rows below 0 are raised to 0, or to 1 in zone 3; columns are capped at 255.
                If TopRow < 0 Then TopRow = If(Zone = 3, 1, 0)
                If BottomRow < 0 Then BottomRow = If(Zone = 3, 1, 0)
                If RightCol > 255 Then RightCol = 255
                If LeftCol > 255 Then LeftCol = 255
                Dim BitCount As Integer = 0
                ' Zones 4 and 5 are skipped when their top and bottom rows meet.
                If Not ((Zone = 4 Or Zone = 5) And TopRow = BottomRow) Then
                    For J As Integer = LeftCol To RightCol
                        For I As Integer = TopRow To BottomRow Step -1
                            If DArray(I, J) = 1 Then
                                BitCount = BitCount + 1
                            End If
                        Next I
                    Next J
                End If
                If BitCount > CharacterThreshold Then
                    DecCharVal = DecCharVal + CInt(2 ^ (Zone - 1))
                End If
            Next Zone
        End If
        If DecCharVal = 0 Then DecCharVal = 512
        If SignatureType = "MASTER" Then
            MasterS1FirstCharBinary = DecCharVal
        Else
            SampleS1FirstCharBinary = DecCharVal
        End If
        NewSegOneListr = DecCharVal.ToString()
        Return NewSegOneListr
    End Function

    ''' <summary>
    ''' Slant count of segment 1 (columns FeatureArray(13) to (14)); see CountForwardSlantSteps.
    ''' </summary>
    Private Function BuildSeg1SlantValues() As Integer
        Return CountForwardSlantSteps(CInt(Val(FeatureArray(13))), CInt(Val(FeatureArray(14))))
    End Function

    ''' <summary>
    ''' Slant count of segment 2 (columns FeatureArray(15) to (16)); see CountForwardSlantSteps.
    ''' </summary>
    Private Function BuildSeg2SlantValues() As Integer
        Return CountForwardSlantSteps(CInt(Val(FeatureArray(15))), CInt(Val(FeatureArray(16))))
    End Function

    ''' <summary>
    ''' Counts the DArray dots in the columns from FirstCol to LastCol whose lower-left neighbour
    ''' (row + 1, column - 1) is also a dot, that is, forward-leaning stroke steps. An empty
    ''' segment gives 0.
    ''' </summary>
    Private Function CountForwardSlantSteps(ByVal FirstCol As Integer, ByVal LastCol As Integer) As Integer
        Dim SlantCount As Integer = 0
        For Col As Integer = Math.Max(FirstCol, 1) To LastCol
            For Row As Integer = 1 To 64
                If DArray(Row, Col) = 1 And DArray(Row + 1, Col - 1) = 1 Then
                    SlantCount = SlantCount + 1
                End If
            Next Row
        Next Col
        Return SlantCount
    End Function

    ''' <summary>
    ''' Fills WorkingArrayString(1 to 57) from FeatureArray, each field left-padded with zeros to 8
    ''' characters as GetESString builds its record, and sets ESDataX to the 456-character record.
    ''' </summary>
    Private Sub AssignFeaturesToWorkingArray()
        ESDataX = ""
        For Feature As Integer = 1 To 57
            WorkingArrayString(Feature) = Right("00000000" & FeatureArray(Feature), 8)
            ESDataX = ESDataX & WorkingArrayString(Feature)
        Next Feature
    End Sub

    Private Sub ClearDataArray()
        Array.Clear(DataArray, 0, DataArray.Length)
    End Sub

    ''' <summary>
    ''' Puts the ten comma-separated fields of PostLine into DataArray(Row, 0 to 9).
    ''' </summary>
    Private Sub PostTheString(ByVal PostLine As String, ByVal Row As Integer)
        Dim Fields() As String = Split(PostLine, ",")
        For Field As Integer = 0 To 9
            DataArray(Row, Field) = Fields(Field)
        Next Field
    End Sub
End Class
