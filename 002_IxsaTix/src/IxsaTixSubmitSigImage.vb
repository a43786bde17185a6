' Turns a signature image into a set of numeric features and then either stores them as a master
' template or scores them against one. SubmitSigImage decodes the bytes and stretches the picture
' onto a 256 by 64 grid. It marks untinted non-white pixels as dots, removes stray dots and shifts
' the ink to the left edge. It then splits the column profile into a first and a second segment,
' and their columns, heights, densities and slopes fill the text array FeatureArray. After
' AssignFeaturesToWorkingArray, a master's result goes through DeriveLargeMaster22 into MasterES
' and is returned, while a sample's goes into SampleES and ScoreSampleAgainstMaster scores it
' against whatever MasterES holds at that moment. Both methods pass data through class fields
' (DArray, ColsMap, the row maps, FeatureArray and the score counters), so each call overwrites
' what the previous one left there.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Drawing
Partial Public Class IxsaTix
    ''' <summary>
    ''' Takes encoded image bytes in any format Image.FromStream can read. It returns the derived
    ''' master string for a MASTER, the score text from ScoreSampleAgainstMaster for a SAMPLE, and
    ''' the current mPercentMatchUp as text for any other type. The return path is chosen by
    ''' mSignatureType near the end, while the character and override steps in the middle test
    ''' SignatureType. A runtime error anywhere jumps to errHandler, and the function then returns
    ''' Nothing.
    ''' </summary>
    Private Function SubmitSigImage(ByVal byteArrayIn As Byte()) As String
        On Error GoTo errHandler
        Dim buffer As Byte() = byteArrayIn
        Dim bufferLen As Integer = byteArrayIn.Length
        ' loopvar is a progress marker. Each stage stores its own number in it, so the message
        ' shown by errHandler tells how far the method got. At a few points it briefly holds a
        ' count instead, such as the dots found or the total dots.
        Dim loopvar As Integer = 0
        Dim kk As Integer = 0
        Dim mySecondSegIndicator As String = "None"
        loopvar = 300
        Dim iCounter As Integer
        Dim MySignatureString As String = ""
        loopvar = 301
        Dim mBase64Sig As String = ""
        loopvar = 302
        Dim i As Integer
        Dim j As Integer
        ' Local grid indexed (row, column), with rows 1 to 64 and columns 1 to 256 in use; it
        ' receives the cleaned dots shifted so the first inked column becomes column 1. Row 0 and
        ' column 0 are never written. A loop that starts at column 0 because a segment boundary is
        ' missing therefore reads only zeros.
        Dim ThumbPrintArray(65, 257) As Integer
        loopvar = 303
        ' Every call sets Authorized and resets the working precision level from
        ' MyPermanentPrecisionLevel; ScoreSampleAgainstMaster resets the level again before
        ' choosing its thresholds.
        Authorized = True
        loopvar = 1
        PrecisionLevel = MyPermanentPrecisionLevel

        ' Image.FromStream decodes the bytes. A buffer that is not a readable image raises an
        ' error, which ends in errHandler.
        Using str As New MemoryStream(buffer)
            loopvar = 2
            Dim img As Image = Image.FromStream(str)
            Dim c As Single = 1
            loopvar = 3
            Dim w As Integer = 0
            Dim h As Integer = 0
            w = img.Width
            h = img.Height
            Dim bmp As New Bitmap(img)
            ' The working canvas is always 256 columns by 64 rows, whatever the input size, so
            ' every later loop can use fixed bounds.
            Dim bmpOut As New Bitmap(256, 64)

            loopvar = 4
            Dim gOut As Graphics = Graphics.FromImage(bmpOut)
            ' Stretches the whole decoded image into the canvas without keeping its aspect ratio.
            ' A 600 by 200 input is squeezed to roughly 0.43 of its width and a third of its
            ' height, so every feature below describes the same fixed-size shape.
            gOut.DrawImage(bmp, 0, 0, bmpOut.Width + 1, bmpOut.Height + 1)
            loopvar = 5
            img.Dispose()
            ' From here img refers to the 256 by 64 canvas, so the width and height read next are
            ' 256 and 64.
            img = DirectCast(bmpOut, Image)
            loopvar = 6
            Dim zz As String = ""
            loopvar = 7
            Dim imgTmpWi As Integer = img.Width
            Dim imgTmpHt As Integer = img.Height
            loopvar = 8
            Dim imgRatio As Integer = CInt(CDbl(imgTmpWi) / CDbl(imgTmpHt))
            loopvar = 9
            Dim bmpOut2 As New Bitmap(img)
            loopvar = 100
            ' The canvas is copied and drawn back onto itself with the same stretch. The copy, the
            ' graphics object and the first bitmap are then disposed, and bmpOut2 is pointed at
            ' bmpOut so the pixel scan reads the canvas itself.
            gOut.DrawImage(bmpOut2, 0, 0, bmpOut.Width + 1, bmpOut.Height + 1)
            gOut.Dispose()
            bmp.Dispose()
            bmpOut2.Dispose()
            bmpOut2 = bmpOut
            loopvar = 300
            Dim WidthCtr As Integer
            Dim HeightCtr As Integer
            loopvar = 1000
            For i = 1 To 64
                loopvar = 301
                For j = 1 To 256
                    loopvar = 302
                    ThumbPrintArray(i, j) = 0
                Next j
                loopvar = 303
            Next i
            Dim DotsCounted As Integer = 0
            Dim cc As Color
            Dim rtn As Byte
            Dim gtn As Byte
            Dim btn As Byte
            zz = ""
            Dim ctrc As Integer = 0
            Dim rtwo As Single
            Dim XPos As Integer
            Dim YPos As Integer
            Dim CountPixelsSearched As Integer = 0
            Dim CountPixelsNotBackground As Integer = 0
            Dim CountTotalPixels As Integer = 0
            ' DArray is cleared first, so nothing from an earlier image stays in cells that the
            ' loop below does not write.
            Array.Clear(DArray, 0, DArray.Length)
            ' WidthCtr walks the 64 rows and HeightCtr the 256 columns, because GetPixel takes x
            ' first and then y. DArray is therefore indexed (row, column) like ThumbPrintArray.
            For WidthCtr = 0 To 63 '64 is correct dimension
                For HeightCtr = 0 To 255
                    loopvar = 400
                    cc = bmpOut2.GetPixel(HeightCtr, WidthCtr)
                    CountTotalPixels += 1
                    ' Each value is the channel's distance from white: 0 for 255 and 255 for 0.
                    ' Math.Abs returns an Integer between 0 and 255, which fits the Byte
                    ' variables.
                    rtn = Math.Abs(cc.R - 255)
                    gtn = Math.Abs(cc.G - 255)
                    btn = Math.Abs(cc.B - 255)

                    ' Each channel is scored by its distance from 255. A pixel with one channel
                    ' strictly closest to white goes to a tint branch, and its DArray cell stays
                    ' clear. For example (255,250,250) takes the red branch. A
                    ' pure blue stroke (0,0,255) takes the blue branch, so it never becomes a dot.
                    If rtn < gtn AndAlso rtn < btn Then
                        cc = Color.Red
                    ElseIf gtn < rtn AndAlso gtn < btn Then
                        cc = Color.Green
                    ElseIf btn < rtn AndAlso btn < gtn Then
                        cc = Color.Blue
                    Else
                        ' Reached only when no single channel is strictly nearest to white, that
                        ' is when the two nearest channels tie. Any non-white pixel of that kind
                        ' counts as ink. That covers black (0,0,0), every grey, and also a
                        ' yellowish (200,200,100), whose red and green distances tie at 55 ahead
                        ' of blue's 155.
                        If rtn <> 0 Or btn <> 0 Or gtn <> 0 Then
                            ' Ink in row 0 or column 0 is dropped: it is not marked, not counted
                            ' and adds no character to the text picture, so ctrc falls behind the
                            ' pixel count from then on.
                            If HeightCtr > 0 AndAlso WidthCtr > 0 Then
                                loopvar = 401
                                DotsCounted = DotsCounted + 1
                                DArray(WidthCtr, HeightCtr) = 1
                                XPos = WidthCtr
                                YPos = HeightCtr
                                ' zz and ctrc build a text picture of the grid, x for ink and .
                                ' for white, and each later stage reuses and overwrites it. Only
                                ' characters actually appended advance ctrc, and a line break
                                ' follows every 256th one.
                                zz = Trim(zz) & Trim("x")
                                ctrc = ctrc + 1
                                CountPixelsSearched += 1
                            End If
                        Else
                            ' Pure white, with every channel at 255. The cell is cleared
                            ' explicitly, and CountPixelsNotBackground is incremented for each of
                            ' these white pixels.
                            loopvar = 403
                            DArray(WidthCtr, HeightCtr) = 0
                            zz = Trim(zz) & Trim(".")
                            ctrc = ctrc + 1
                            CountPixelsNotBackground += 1
                        End If
                    End If
                    loopvar = 404
                    rtwo = ctrc Mod 256
                    If rtwo = 0 Then zz = zz & vbNewLine
                Next HeightCtr
                loopvar = 405
            Next WidthCtr
            ' bmpOut2 refers to this same bitmap, so the canvas is released only after the scan
            ' has finished reading it.
            bmpOut.Dispose()

            '   Now Remove Horizontal stray dots by eliminating each single dot that does not have a dot above or below it.
            For j = 3 To 255
                For i = 0 To 63
                    ' DArray(i, j) is (row, column), so this test looks at the cells to the left
                    ' and right in the same row. A dot whose two row neighbours are both clear is
                    ' removed, and columns 0 to 2 are never tested. Removing an isolated dot
                    ' cannot isolate another one, since its neighbours were already clear, so the
                    ' left-to-right order does not change the result.
                    If DArray(i, j) = 1 Then
                        If DArray(i, j + 1) = 0 Then
                            If DArray(i, j - 1) = 0 Then
                                DArray(i, j) = 0
                            End If
                        End If
                    End If
                Next i
            Next j
            Dim CountAbove As Integer = 0
            ' For each dot, CountAbove counts the dots in the same column from its own row down to
            ' row 63, itself included, and the dot is cleared when that count is below 2. Rows are
            ' visited top to bottom, so in every column from 3 on the lowest dot is always
            ' cleared, and a lone dot goes too. Example: dots at rows 10, 11 and 12 give counts 3,
            ' 2 and 1, leaving rows 10 and 11.
            For j = 3 To 255
                For i = 0 To 63
                    If DArray(i, j) = 1 Then
                        CountAbove = 0
                        For kk = i To 63
                            If DArray(kk, j) = 1 Then CountAbove = CountAbove + 1
                        Next kk
                        If CountAbove < 2 Then DArray(i, j) = 0
                    End If
                Next i
            Next j
            Dim ColumnCount As Integer = 0
            ColumnCount = 0
            ' Builds a per-column dot count of DArray for columns 0 to 255, and in the first 60
            ' columns a count of exactly 1 is set to 0. These counts are cleared further down, and
            ' ColsMap is rebuilt from ThumbPrintArray before any segment test reads it.
            For j = 0 To 255
                For i = 0 To 63
                    If DArray(i, j) = 1 Then
                        ColumnCount += 1
                    End If
                Next i
                ColsMap(j) = ColumnCount
                If j < 60 Then
                    If ColsMap(j) = 1 Then ColsMap(j) = 0
                End If
                ColumnCount = 0
            Next j

            zz = ""
            ' Redraws the text picture from the cleaned grid. ctrc keeps counting from the first
            ' picture, so line breaks fall wherever the running total crosses a multiple of 256.
            For WidthCtr = 0 To 63 '64 is correct dimension
                For HeightCtr = 0 To 255
                    If DArray(WidthCtr, HeightCtr) = 1 Then
                        zz = Trim(zz) & Trim("x")
                        ctrc = ctrc + 1
                    Else
                        loopvar = 403
                        If DArray(WidthCtr, HeightCtr) = 0 Then
                            zz = Trim(zz) & Trim(".")
                            ctrc = ctrc + 1
                        End If
                    End If
                    loopvar = 404
                    rtwo = ctrc Mod 256
                    If rtwo = 0 Then zz = zz & vbNewLine
                Next HeightCtr
                loopvar = 405
            Next WidthCtr
            loopvar = DotsCounted

            loopvar = 406
            ' Resets the grid, ColsMap and the three row maps before the copy. The maps are class
            ' fields, so without this step a previous image's counts would stay in any cell the
            ' loops below do not write.
            For i = 1 To 64 '64 is correct dimension
                For j = 1 To 255
                    ThumbPrintArray(i, j) = 0
                    ColsMap(j) = 0
                Next j
                RowsMap(i) = 0
                Rowsmap1(i) = 0
                RowsMap2(i) = 0
            Next i
            Dim FirstDotColumn As Integer
            i = 1
            ColumnCount = 0

            ' Finds the first column, counting from 1, that has a dot in rows 1 to 64. ColumnCount
            ' is not reset per column, but the search stops at the first nonzero total. With no
            ' dots at all the loop ends without a hit, FirstDotColumn keeps its default of 0 and
            ' the grid stays empty.
            For j = 1 To 255
                For i = 1 To 64
                    If DArray(i, j) = 1 Then ColumnCount = ColumnCount + 1
                Next i

                If ColumnCount > 0 Then
                    FirstDotColumn = j
                    Exit For
                End If
            Next j

            zz = "Left edge = " & j.ToString
            kk = 1
            ' Shifts the ink left so the first inked column lands in column 1, with kk as the
            ' target column. kk stops rising once it reaches 255 minus FirstDotColumn, so the last
            ' source columns share one target column. Example: FirstDotColumn 20 maps columns 20
            ' to 254 onto 1 to 235, and column 255 is also written into column 235.
            For j = FirstDotColumn To 255
                For i = 1 To 64
                    If DArray(i, j) = 1 Then ThumbPrintArray(i, kk) = 1
                Next i
                If kk < 255 - FirstDotColumn Then kk = kk + 1
            Next j
            zz = ""
            rtwo = 0

            ctrc = 0
            For j = 0 To 256
                ColsMap(j) = 0
            Next j
            Dim iTotalDots As Integer = 0
            ' Builds another text picture, this time column by column: j walks the columns and i
            ' the 64 rows, so each 256-character line holds four columns. iTotalDots counts every
            ' dot in the shifted grid and later becomes FeatureArray(44).
            For j = 1 To 256
                For i = 1 To 64
                    If ThumbPrintArray(i, j) = 1 Then
                        zz = Trim(zz) & Trim("x")
                        ctrc = ctrc + 1
                        iTotalDots = iTotalDots + 1
                        If ThumbPrintArray(i, j) = 1 Then ColumnCount = ColumnCount + 1
                    Else
                        zz = Trim(zz) & Trim(".")
                        ctrc = ctrc + 1
                    End If
                    loopvar = 404
                    rtwo = ctrc Mod 256
                    If rtwo = 0 Then zz = zz & vbNewLine
                Next i
                loopvar = 405
            Next j
            loopvar = iTotalDots
            For j = 1 To 256
                ColsMap(j) = 0
            Next j
            ColumnCount = 0
            ' ColsMap(j) becomes the number of dots in column j of the shifted grid, for columns 1
            ' to 256. Every segment boundary below is read from this profile, where 0 marks an
            ' empty column.
            For j = 1 To 256
                For i = 1 To 64
                    If ThumbPrintArray(i, j) = 1 Then ColumnCount = ColumnCount + 1
                Next i
                ColsMap(j) = ColumnCount
                ColumnCount = 0
            Next j
            zz = ""
            ' Text table of the profile with six columns per line, starting at column 1 and ending
            ' at column 252.
            For kk = 1 To 250 Step 6
                zz = zz & "Column " & kk.ToString & "  " & ColsMap(kk).ToString & "," & ColsMap(kk + 1).ToString & "," & ColsMap(kk + 2).ToString & "," & ColsMap(kk + 3).ToString & "," & ColsMap(kk + 4).ToString & "," & ColsMap(kk + 5).ToString & "," & vbNewLine
            Next kk

            If iMyDebugState = 1 Then
                DebugState = True
            End If
            Dim CResults As String = ""
            For kk = 1 To 256
                CResults = CResults & ColsMap(kk).ToString & ","
                If kk Mod 64 = 0 Then CResults = CResults & vbNewLine
            Next kk
            'BEGIN DATA GATHERING
            LeftTopY = 0
            ' Resets the shared position fields and then every FeatureArray slot from 1 to 120 to
            ' "0". FeatureArray holds text, so later steps parse numbers back out with Int or Val,
            ' and any slot not written below stays "0".
            LeftTopX = 0
            S1BottomY = 0
            XPosAtEndY = 0
            For kk = 1 To 120
                FeatureArray(kk) = "0"
            Next kk
            ' Slot 44 is the total dot count of the shifted grid. The half-way searches further
            ' down use half of this value as their target.
            FeatureArray(44) = iTotalDots.ToString

            ColumnCount = 0
            Dim S3Start As Integer = 0

            ' Slot 13 is fixed at 1 because the shift placed the first inked column there.
            FeatureArray(13) = "1"
            ' Segment 1 ends at the first column with no dots, so a single empty column is enough
            ' to close it. Example: ink in columns 1 to 39 with column 40 empty gives
            ' FeatureArray(14) = "40". If no column from 1 to 256 is empty, slot 14 stays "0".
            For kk = 1 To 256
                If ColsMap(kk) = 0 Then
                    FeatureArray(14) = kk.ToString
                    Exit For
                End If
            Next kk

            ' Slot 50 first holds the last column that has any dot, found by scanning from the
            ' right, and it stays "0" on an empty grid. It is copied to slot 52 and later
            ' replaced.
            For kk = 256 To 1 Step -1
                If ColsMap(kk) >= 1 Then
                    FeatureArray(50) = kk.ToString
                    Exit For
                End If
            Next kk

            ' Segment 2 starts at the first inked column after the end of segment 1. Continuing
            ' the example, empty columns 40 to 44 followed by ink at 45 give FeatureArray(15) =
            ' "45". Int accepts the text because Option Strict is off.
            S3Start = Int(FeatureArray(14)) + 1
            For kk = S3Start To 256
                If ColsMap(kk) >= 1 Then
                    FeatureArray(15) = kk.ToString
                    Exit For
                End If
            Next kk
            S3Start = Int(FeatureArray(15))
            S3Start = S3Start + 1

            ' Segment 2 ends at the first of two empty columns in a row, so a one-column gap
            ' inside it is skipped. Example: a single empty column at 80 is passed over, and empty
            ' columns 120 and 121 give FeatureArray(16) = "120". With no such pair, slot 16 stays
            ' "0".
            For kk = S3Start To 256
                If ColsMap(kk) = 0 Then
                    If ColsMap(kk + 1) = 0 Then
                        FeatureArray(16) = kk.ToString
                        Exit For
                    End If
                End If
            Next kk

            ' These three tests run in order and the later one wins: "1" overrides "3", which
            ' overrides "2". Example: 14 = 40, 15 = 45, 16 = 120 and 50 = 200 first give "2"
            ' because 120 > 45, then "3" because ink lies past column 120.
            If Int(FeatureArray(16)) > Int(FeatureArray(15)) Then
                FeatureArray(39) = "2"
                mySecondSegIndicator = "Next 5"
            End If
            If Int(FeatureArray(16)) < Int(FeatureArray(50)) Then
                FeatureArray(39) = "3"
                mySecondSegIndicator = "Next4"
            End If
            If Int(FeatureArray(50)) - Int(FeatureArray(14)) < 3 Then
                FeatureArray(39) = "1"
                mySecondSegIndicator = "Next 6"
            End If

            ' Runs after the segment columns and slot 39 are set. Every feature below reads slots
            ' 14, 15 and 16 only after this call.
            AdjustForOneSegment()
            loopvar = 441

            'Build a String containing the columnar values
            loopvar = 4411
            Dim TTstr As String = ""
            loopvar = 442
            For kk = 1 To 255
                If kk Mod 5 = 0 Then
                    TTstr = TTstr & ",  " & ColsMap(kk).ToString & vbNewLine
                Else
                    TTstr = TTstr & ", " & ColsMap(kk).ToString
                End If
            Next kk
            loopvar = 445
            FeatureArray(17) = "1"

            S3Start = Int(FeatureArray(14))
            Dim TotalDots As Integer = 0

            ' Slot 1 is the dot count of segment 1: every row, columns 1 up to the end column in
            ' slot 14, that empty column included. With slot 14 at "0" the inner loop never runs
            ' and the count is 0.
            For i = 1 To 64
                For j = 1 To S3Start
                    If ThumbPrintArray(i, j) = 1 Then
                        TotalDots = TotalDots + 1
                    End If
                Next j
                loopvar = 405
            Next i
            FeatureArray(1) = TotalDots.ToString
            FeatureArray(51) = "1"
            ' Slot 52 keeps the last inked column before slot 50 is overwritten with the column
            ' after segment 2. The empty-column count below reads this copy.
            S3Start = Val(FeatureArray(50))
            FeatureArray(52) = S3Start.ToString 'Limiting the Median Height to First Seg Ending

            Dim TotalDots2 As Integer = 0
            Dim S3Column As Integer = 0
            ' Slot 2 is the dot count of segment 2, columns from slot 15 to slot 16 inclusive.
            ' When no second segment was found both bounds are 0, the loop reads only the
            ' never-written column 0, and the count is 0.
            S3Start = Int(FeatureArray(15))
            S3Column = Int(FeatureArray(16))
            For i = 1 To 64
                For j = S3Start To S3Column
                    If ThumbPrintArray(i, j) = 1 Then
                        TotalDots2 = TotalDots2 + 1
                    End If
                Next j
                loopvar = 405
            Next i

            FeatureArray(2) = TotalDots2.ToString
            S3Start = 0
            S3Column = 0
            ' Segment 1 starts at column 1, so its end column also serves as its width.
            S3Start = Int(FeatureArray(14))
            FeatureArray(4) = S3Start.ToString 'Len Seg 1
            S3Start = 0
            S3Column = 0
            S3Start = Int(FeatureArray(15))
            S3Column = Int(FeatureArray(16))
            ' Width of segment 2 as end minus start, for example 120 - 45 = 75. It is 0 when no
            ' end was found after the start.
            If S3Column > S3Start Then
                FeatureArray(5) = (S3Column - S3Start).ToString 'Len Seg 2 plus Inter-Segment
            Else
                FeatureArray(5) = "0"
            End If

            S3Start = 0
            S3Column = 0
            S3Start = Int(FeatureArray(4))
            S3Column = Int(FeatureArray(5))
            ' Int applies only to the sum and / is floating division, so the half can keep a
            ' fraction. Widths 40 and 75 store "57.5", written with the current culture's decimal
            ' separator.
            FeatureArray(12) = (Int(S3Start + S3Column) / 2).ToString    ' Approx. Average Height

            S3Start = 0
            S3Column = 0
            S3Start = CInt("1")
            If S3Column < 1 Then S3Column = 1
            S3Column = Int(FeatureArray(16))
            If S3Column < 1 Then S3Column = 1
            ' Slot 32 is half of (end of segment 2 minus 1), truncated, and at least 1. Example:
            ' an end of 120 gives Int(119 / 2) = 59. A missing end is first raised to 1, which
            ' gives 0 and then the floor value "1".
            If Int((S3Column - S3Start) / 2) < 1 Then
                FeatureArray(32) = CStr(1)
            Else
                FeatureArray(32) = Int((S3Column - S3Start) / 2).ToString
            End If
            'Find number of columns that have no long-dots or short-dots.
            S3Start = 0
            S3Column = 0
            Dim ctrHere As Integer = 0
            S3Start = 1
            S3Column = Int(FeatureArray(52))
            ' Slot 38 counts the empty columns from 1 to the last inked column kept in slot 52,
            ' which are the gaps inside the signature. Example: if the only empty columns are 40
            ' to 44 and 120 to 124 and the last ink is at 200, slot 38 is "10".
            For kk = S3Start To S3Column
                If ColsMap(kk) = 0 Then
                    ctrHere = ctrHere + 1
                End If
            Next kk
            FeatureArray(38) = ctrHere.ToString

            S3Start = 0
            S3Column = 0
            Dim TotalNumberOfDots As Integer = 0
            Dim TotalNumberOfPixels As Integer = 0
            ' Slot 48 is the ink percentage of the left half of the span up to the end of segment
            ' 2. Int(slot 16) / 2 is floating division stored into an Integer, so an odd end is
            ' rounded to even: 121 gives 60. Example: an end of 120 gives 60 columns and 3840
            ' cells, and 960 dots give Int(96000 / 3840) = 25.
            S3Column = Int(FeatureArray(16)) / 2
            For i = 1 To 64
                For j = 1 To S3Column
                    If ThumbPrintArray(i, j) = 1 Then
                        TotalNumberOfDots = TotalNumberOfDots + 1
                    End If
                Next j
            Next i
            TotalNumberOfPixels = S3Column * 64
            TotalNumberOfDots = TotalNumberOfDots * 100
            ' Both floors keep the division defined and nonzero. With no second segment the span
            ' is 0 columns, so the cell count becomes 1 and the dot total 1, and slot 48 reads
            ' "1".
            If TotalNumberOfPixels < 2 Then TotalNumberOfPixels = 1
            If TotalNumberOfDots < 1 Then TotalNumberOfDots = 1
            FeatureArray(48) = Int(TotalNumberOfDots / TotalNumberOfPixels).ToString

            S3Start = 0
            S3Start = Int(FeatureArray(16)) + 1
            ' Slot 50 is reused. From here on it holds the column just after segment 2, no longer
            ' the last inked column.
            FeatureArray(50) = S3Start.ToString
            'Generate third segment information
            S3Start = 0
            S3Column = 0
            TotalNumberOfDots = 0
            TotalNumberOfPixels = 0

            ' Slot 45 is the ink percentage of segment 2. Example: columns 45 to 120 give 75 × 64
            ' = 4800 cells, and 1200 dots give Int(120000 / 4800) = 25. Without a second segment
            ' the area is forced to 1 and only the empty column 0 is counted, so the result is 0.
            S3Start = Int(FeatureArray(15))
            S3Column = Int(FeatureArray(16))
            For i = 1 To 64
                For j = S3Start To S3Column
                    If ThumbPrintArray(i, j) = 1 Then
                        TotalNumberOfDots = TotalNumberOfDots + 1
                    End If
                Next j
            Next i

            If S3Column > S3Start Then
                TotalNumberOfPixels = Int(S3Column - S3Start) * 64
            Else
                TotalNumberOfPixels = 1
            End If

            TotalNumberOfDots = TotalNumberOfDots * 100

            FeatureArray(45) = Int(TotalNumberOfDots / TotalNumberOfPixels).ToString

            S3Start = 0
            S3Column = 0

            ' Slot 57 adds half the width of segment 1 to half the width of segment 2. Each width
            ' is first raised to at least 2 and each half is truncated. Example: widths 40 and 75
            ' give 20 + 37 = 57, and a missing segment 2 counts as width 2 and adds 1.
            S3Start = Int(FeatureArray(14))
            If Int(FeatureArray(16)) - Int(FeatureArray(15)) > 0 Then
                S3Column = Int(FeatureArray(16)) - Int(FeatureArray(15))
            End If
            If S3Column < 2 Then S3Column = 2
            If S3Start < 2 Then S3Start = 2
            FeatureArray(57) = (Int(S3Start / 2) + Int(S3Column / 2)).ToString

            RowSum = 0
            ' RowsMap(i) is the dot count of row i across the whole grid. RowSum is a class field
            ' used as a scratch counter, so it is reset after each row and again before each later
            ' profile.
            For i = 1 To 64
                For j = 1 To 256
                    If ThumbPrintArray(i, j) = 1 Then
                        RowSum = RowSum + 1
                    End If
                Next j
                RowsMap(i) = RowSum
                RowSum = 0
            Next i
            Dim TempStr As String = ""
            loopvar = 555
            For i = 1 To 64
                TempStr = TempStr & RowsMap(i).ToString & vbNewLine
            Next i
            loopvar = 5551
            zz = ""
            zz = TempStr
            loopvar = 5552
            RowSum = 0
            TempStr = ""
            zz = ""
            loopvar = 5553

            ' Rowsmap1 is the row profile of segment 1 only, columns 1 to slot 14. With slot 14 at
            ' "0" every entry is 0.
            For i = 1 To 64
                For j = 1 To Int(FeatureArray(14))
                    If ThumbPrintArray(i, j) = 1 Then
                        RowSum = RowSum + 1
                    End If
                    loopvar = 5554
                Next j
                If i < 65 Then Rowsmap1(i) = RowSum
                loopvar = 5555
                RowSum = 0
            Next i

            TempStr = ""
            loopvar = 5556
            For i = 1 To 64
                TempStr = TempStr & Rowsmap1(i).ToString & vbNewLine
            Next i
            zz = ""
            loopvar = 5557
            zz = TempStr
            RowSum = 0
            TempStr = ""
            zz = ""
            loopvar = 5558
            ' RowsMap2 is the row profile of segment 2, columns slot 15 to slot 16. Without a
            ' second segment it reads only the empty column 0 and stays all 0.
            For i = 1 To 64
                For j = Int(FeatureArray(15)) To Int(FeatureArray(16))
                    If ThumbPrintArray(i, j) = 1 Then
                        RowSum = RowSum + 1
                    End If
                Next j
                loopvar = 5559
                RowsMap2(i) = RowSum
                RowSum = 0
            Next i
            TempStr = ""
            For i = 1 To 64
                TempStr = TempStr & RowsMap2(i).ToString & vbNewLine
            Next i
            zz = ""
            zz = TempStr
            loopvar = 55510
            S3Start = 0
            ' Slots 19 and 20 are the top and bottom inked rows of segment 1, and slots 21 and 22
            ' those of segment 2. Each profile is scanned from row 1 down and from row 64 up, and
            ' a segment with no ink gets 0 for both. Example: segment 1 ink in rows 12 to 50 gives
            ' 12 and 50.
            For i = 1 To 64
                If Rowsmap1(i) > 0 Then
                    S3Start = i
                    loopvar = 55511
                    Exit For
                End If
            Next i
            loopvar = 55512
            FeatureArray(19) = S3Start.ToString
            S3Start = 0
            S3Column = 0

            loopvar = 55513
            For i = 1 To 64
                If RowsMap2(i) > 0 Then
                    S3Start = i
                    Exit For
                End If
            Next i
            loopvar = 55514
            FeatureArray(21) = S3Start.ToString

            S3Start = 0
            S3Column = 0

            loopvar = 55515
            For i = 64 To 1 Step -1
                If Rowsmap1(i) > 0 Then
                    S3Start = i
                    loopvar = 55516
                    Exit For
                End If
            Next i
            loopvar = 55517
            FeatureArray(20) = S3Start.ToString
            S3Start = 0
            S3Column = 0
            For i = 64 To 1 Step -1
                If RowsMap2(i) > 0 Then
                    S3Start = i
                    loopvar = 55518
                    Exit For
                End If
            Next i
            loopvar = 55519
            FeatureArray(22) = S3Start.ToString
            'Calculate S1 Height
            S3Start = 0
            S3Column = 0
            loopvar = 55520
            ' Each height is bottom row minus top row, so ink in rows 12 to 50 gives 38 and a
            ' single-row segment gives 0.
            S3Start = Int(FeatureArray(19))
            S3Column = Int(FeatureArray(20))
            FeatureArray(7) = (S3Column - S3Start).ToString
            'Calculate S2 Height
            S3Start = 0
            S3Column = 0
            S3Start = Int(FeatureArray(21))
            S3Column = Int(FeatureArray(22))
            FeatureArray(8) = (S3Column - S3Start).ToString
            'Find Inter-letter Bottom
            loopvar = 55521
            ' Finds the top inked row of the whole grid, and slot 46 stores 64 minus that row.
            ' Example: top ink in row 12 gives 52. If no row has ink, the loop falls through and
            ' S3Start still holds slot 21 from the step above, which is 0 on an empty grid, so
            ' slot 46 becomes 64.
            For i = 1 To 64
                If RowsMap(i) > 0 Then
                    S3Start = i
                    GoTo FoundFirstRow
                End If
            Next i
            loopvar = 55522
FoundFirstRow:
            Dim bottomV As Integer = Int(64 - S3Start)
            FeatureArray(46) = bottomV.ToString

            bottomV = 0
            RowSum = 0
            loopvar = 55523
            ' Slot 9 is the truncated mean of the two segment heights: 38 and 30 give 34.
            bottomV = Int((Int(FeatureArray(7)) + Int(FeatureArray(8))) / 2)
            FeatureArray(9) = bottomV.ToString
            S3Start = 0
            S3Column = 0
            Dim TotalNumberOfSegments As Integer = 0
            RowSum = 0
            loopvar = 55524
            For i = 1 To 64
                If Rowsmap1(i) > 0 Then
                    RowSum = RowSum + Rowsmap1(i)
                End If
            Next i
            ' Slot 27 is segment 1's ink in thousandths of its column band, that is its dots times
            ' 1000 over slot 14 × 64 cells. Example: an end column of 40 gives 2560 cells, and 640
            ' dots give 250.
            S3Start = RowSum
            S3Column = Int(Int(FeatureArray(14)) * 64)
            FeatureArray(27) = Int(Int(S3Start * 1000) / S3Column).ToString
            loopvar = 55525
            S3Start = 0
            S3Column = 0
            TotalNumberOfSegments = 0
            RowSum = 0
            For i = 1 To 64
                If RowsMap2(i) > 0 Then
                    RowSum = RowSum + RowsMap2(i)
                End If
            Next i
            loopvar = 55526
            S3Start = RowSum
            ' Slot 28 is the same density for segment 2, over (end - start) × 64 cells, with the
            ' cell count raised to at least 1. Example: columns 45 to 120 give 4800 cells, and
            ' 1200 dots give 250.
            S3Column = (Int(FeatureArray(16)) - Int(FeatureArray(15))) * 64
            If S3Column < 1 Then S3Column = 1
            FeatureArray(28) = Int(Int(S3Start * 1000) / S3Column).ToString
            'Calculate highest and lowest value of the subsegments of S1.
            loopvar = 55527
            StartRowNumber = 0
            EndRowNumber = 0
            StartColNumber = 0
            EndColNumber = 0

            ' Sets up a search for the cell where the running dot count first reaches half of all
            ' dots. StartRowNumber and EndRowNumber hold column bounds, and StartColNumber and
            ' EndColNumber hold row bounds. FeatureArray(39) = 2 compares text with a number,
            ' which Option Strict Off evaluates numerically. Type 2 searches to the end of segment
            ' 2, type 3 to column 256, and any other type to the end of segment 1.
            Dim FirstSegFinishBy As Integer = Int(Int(FeatureArray(44)) / 2)
            StartRowNumber = Int(FeatureArray(13))
            If FeatureArray(39) = 2 Then
                EndRowNumber = Int(FeatureArray(16))
            Else
                EndRowNumber = Int(FeatureArray(14))
            End If

            If FeatureArray(39) = 3 Then
                EndRowNumber = 256
            End If

            loopvar = 55528
            StartColNumber = Int(FeatureArray(19))
            EndColNumber = Int(FeatureArray(20))

            RowSum = 0
            ' Cells are visited row by row from the top row of segment 1 to its bottom row, left
            ' to right within each row. The jump leaves i and j on the cell that reached the
            ' target. If the target is never reached, both loops finish and i and j hold one past
            ' their end bounds. Slots 3 and 31 store the column and row times 10. Example:
            ' reaching 500 at row 30, column 57 gives "570" and "300".
            For i = StartColNumber To EndColNumber
                For j = StartRowNumber To EndRowNumber
                    If ThumbPrintArray(i, j) = 1 Then
                        RowSum = RowSum + 1
                    End If
                    ' With fewer than 2 dots in the grid the target is 0, so the first visited
                    ' cell already meets it.
                    If RowSum >= FirstSegFinishBy Then GoTo HiLoSubExit
                Next j
            Next i

HiLoSubExit:
            loopvar = 55529
            FeatureArray(3) = (j * 10).ToString
            FeatureArray(31) = (i * 10).ToString
            loopvar = 55530

            StartRowNumber = 0
            EndRowNumber = 0
            StartColNumber = 0
            EndColNumber = 0
            FirstSegFinishBy = 0

            ' Same search confined to segment 1: the target is half of slot 1, over columns 1 to
            ' slot 14 and rows slot 19 to slot 20. Slots 17 and 18 receive the column and row
            ' times 10, replacing the "1" set earlier in slot 17.
            FirstSegFinishBy = Int(Int(FeatureArray(1)) / 2)
            StartRowNumber = Int(FeatureArray(13))
            EndRowNumber = Int(FeatureArray(14))
            StartColNumber = Int(FeatureArray(19))
            EndColNumber = Int(FeatureArray(20))

            RowSum = 0
            loopvar = 55531
            For i = StartColNumber To EndColNumber
                For j = StartRowNumber To EndRowNumber
                    If ThumbPrintArray(i, j) = 1 Then
                        RowSum = RowSum + 1
                    End If
                    If RowSum >= FirstSegFinishBy Then GoTo HiLoSubExit1
                Next j
            Next i

HiLoSubExit1:
            loopvar = 55532
            FeatureArray(17) = (j * 10).ToString
            FeatureArray(18) = (i * 10).ToString
            S3Start = 0
            S3Column = 0
            S3Start = CInt("1")
            ' 64 minus slot 46 gives back the top inked row of the whole grid. Slot 33 is
            ' therefore half the drop from there to the bottom of segment 1, truncated. Example:
            ' top row 12 and bottom row 50 give 19.
            S3Start = 64 - Int(FeatureArray(46))
            S3Column = Int(FeatureArray(20))
            FeatureArray(33) = Int((S3Column - S3Start) / 2).ToString
            loopvar = 55533
            S3Start = 0
            S3Column = 0
            S3Start = FeatureArray(13)
            S3Column = FeatureArray(14)
            Dim TopRow As Integer = Int(FeatureArray(19))
            Dim BottomRow As Integer = Int(FeatureArray(20))

            loopvar = 55534
            Dim GapColumns As Integer
            ' Slot 10 is the gap between the segments, start of segment 2 minus end of segment 1,
            ' and 0 when segment 2 does not start later. Example: 45 - 40 = 5.
            If Int(FeatureArray(15)) > Int(FeatureArray(14)) Then
                GapColumns = Int(FeatureArray(15)) - Int(FeatureArray(14))
            Else
                GapColumns = 0
            End If
            FeatureArray(10) = GapColumns.ToString
            loopvar = 55535
            Dim TrailColumns As Integer
            ' Slot 11 counts the columns after segment 2 up to 255. A missing end of 0 gives 255.
            If Int(FeatureArray(16)) < 255 Then
                TrailColumns = 255 - Int(FeatureArray(16))
            Else
                TrailColumns = 0
            End If

            FeatureArray(11) = TrailColumns.ToString
            S3Start = 0
            S3Column = 0
            ' Slots 29 and 30 are width over height times 100 for each segment, truncated, with a
            ' height of 0 raised to 1. Example: width 40 and height 38 give Int(4000 / 38) = 105,
            ' and a flat segment of width 40 gives 4000.
            S3Start = Int(FeatureArray(4))
            S3Column = Int(FeatureArray(7))
            If S3Column < 1 Then S3Column = 1
            FeatureArray(29) = Int(S3Start * 100 / S3Column).ToString
            loopvar = 55536
            S3Start = 0
            S3Column = 0
            S3Start = Int(FeatureArray(5))
            S3Column = Int(FeatureArray(8))
            If S3Column < 1 Then S3Column = 1
            FeatureArray(30) = Int(S3Start * 100 / S3Column).ToString
            S3Start = 0
            S3Column = 0
            ' Slot 41 takes the taller segment's height. The segment 2 height is raised to at
            ' least 1 before the comparison, so equal heights go to segment 1 and two flat
            ' segments give "1". The value may be replaced near the end of the method.
            S3Start = Int(FeatureArray(20)) - Int(FeatureArray(19))
            S3Column = Int(FeatureArray(22)) - Int(FeatureArray(21))
            If S3Column < 1 Then S3Column = 1
            If S3Start >= S3Column Then FeatureArray(41) = S3Start.ToString
            If S3Column > S3Start Then FeatureArray(41) = S3Column.ToString
            loopvar = 55537
            S3Start = 0
            S3Column = 0
            TotalNumberOfDots = 0
            TotalNumberOfPixels = 0
            S3Start = 1
            S3Column = 256
            ' Slots 40 and 42 are the ink in the upper rows 1 to 32 and the lower rows 32 to 64,
            ' in thousandths. Row 32 is counted in both halves, and the cell count is fixed at 255
            ' × 64 = 16320 for each. Example: 1632 dots in the upper rows give 100.
            For i = 1 To 32
                For j = S3Start To S3Column
                    If ThumbPrintArray(i, j) = 1 Then
                        TotalNumberOfDots = TotalNumberOfDots + 1
                    End If
                Next j
            Next i
            If S3Column > S3Start Then
                TotalNumberOfPixels = Int(S3Column - S3Start) * 64
            Else
                TotalNumberOfPixels = 1
            End If
            TotalNumberOfDots = TotalNumberOfDots * 1000
            FeatureArray(40) = Int(TotalNumberOfDots / TotalNumberOfPixels).ToString
            S3Start = 0
            S3Column = 0
            TotalNumberOfDots = 0
            TotalNumberOfPixels = 0
            S3Start = 1
            S3Column = 256
            loopvar = 55539
            For i = 32 To 64
                For j = S3Start To S3Column
                    If ThumbPrintArray(i, j) = 1 Then
                        TotalNumberOfDots = TotalNumberOfDots + 1
                    End If
                Next j
            Next i
            If S3Column > S3Start Then
                TotalNumberOfPixels = Int(S3Column - S3Start) * 64
            Else
                TotalNumberOfPixels = 1
            End If
            TotalNumberOfDots = TotalNumberOfDots * 1000
            FeatureArray(42) = Int(TotalNumberOfDots / TotalNumberOfPixels).ToString

            S3Start = 0
            S3Column = 0
            loopvar = 55540
            ' Slot 43 is the lowest row that has any dot, searched from row 64 upward. It is 0
            ' when the grid is empty.
            For i = 64 To 1 Step -1
                For j = 1 To 256
                    If ThumbPrintArray(i, j) = 1 Then
                        S3Column = i
                        GoTo LastBit
                    End If
                Next j
            Next i
LastBit:
            FeatureArray(43) = S3Column.ToString
            Dim TotalSoFar As Integer = 0
            Dim LeftMostPoint As Integer = 0
            Dim WhereRowStartsYY As Integer = 0
            Dim WhereRowEndsYY As Integer = 0
            Dim ParallelogramSlope1 As Integer = 0
            loopvar = 55542
            Dim SavedLeftMostPoint As Integer = 0
            TotalSoFar = 0

            'Detect the first erect character--the split that separates Name A from Name B.
            For i = 1 To 64
                ' LeftMostPoint becomes the column of the 192nd dot met when reading the grid row
                ' by row from the top. With 191 dots or fewer it stays 0. The floor of 5 keeps the
                ' two-column probe below at column 4 or higher.
                For j = 1 To 256
                    If ThumbPrintArray(i, j) > 0 Then TotalSoFar = TotalSoFar + 1
                    If TotalSoFar > 191 Then
                        LeftMostPoint = j
                        GoTo LoopExit4
                    End If
                Next j
            Next i
LoopExit4:
            If LeftMostPoint < 5 Then LeftMostPoint = 5

            loopvar = 55543
            ' WhereRowStartsYY is the top inked row within the first three columns, and
            ' WhereRowEndsYY is the top inked row in the two columns ending at LeftMostPoint; both
            ' stay 0 when nothing is found. All three values are reset further down, and only
            ' LeftMostPoint is carried over through SavedLeftMostPoint.
            For i = 1 To 64
                For j = 1 To 3
                    If ThumbPrintArray(i, j) > 0 Then
                        WhereRowStartsYY = i
                        GoTo LoopExit5
                    End If
                Next j
            Next i
LoopExit5:
            For i = 1 To 64
                For j = LeftMostPoint - 1 To LeftMostPoint
                    If ThumbPrintArray(i, j) > 0 Then
                        WhereRowEndsYY = i
                        GoTo LoopExit6
                    End If
                Next j
            Next i
LoopExit6:
            loopvar = 55544
            ' Slot 23 and, for a MASTER or SAMPLE, slot 26 get the results of the two character
            ' routines. Both slots are written again later in this method: first with
            ' NewSegOneListr and the per-type binary fields, and finally with NewListr and
            ' NewListr2.
            NewListr = CalculateS1FirstCharacter()
            FeatureArray(23) = NewListr
            If SignatureType = "MASTER" Then
                Dim MasterS23 As String
                MasterS23 = CalculateS2FirstCharacter()
                FeatureArray(26) = MasterS23
            End If
            If SignatureType = "SAMPLE" Then
                Dim SampleS23 As String
                SampleS23 = CalculateS2FirstCharacter()
                FeatureArray(26) = SampleS23
            End If
            loopvar = 55545
            Dim MyCounterSeg1Slant As Integer = 0
            Dim MyCounterSeg2Slant As Integer = 0
            Dim MyCounterWholeSigSlant As Integer = 0
            ' The whole-signature slant is the sum of the two segment counters taken before any
            ' adjustment. Example: counters 1 and 3 give 4. The rule below that turns a counter of
            ' 1 into 0 leaves that 4 unchanged while slot 54 becomes 0.
            MyCounterSeg1Slant = BuildSeg1SlantValues()
            FeatureArray(54) = MyCounterSeg1Slant.ToString
            loopvar = 55546
            MyCounterSeg2Slant = BuildSeg2SlantValues()
            loopvar = 55547
            FeatureArray(34) = MyCounterSeg2Slant.ToString
            loopvar = 55548
            MyCounterWholeSigSlant = MyCounterSeg1Slant + MyCounterSeg2Slant
            loopvar = 55549
            FeatureArray(6) = MyCounterWholeSigSlant.ToString
            loopvar = 55576
            ' Blank character results become "0", any slant counter of exactly 1 is treated as 0,
            ' and the character results are cut to their first 8 characters.
            If NewListr = "" Then NewListr = "0"
            If NewListr2 = "" Then NewListr2 = "0"
            If MyCounterSeg1Slant = 1 Then MyCounterSeg1Slant = 0
            If MyCounterSeg2Slant = 1 Then MyCounterSeg2Slant = 0
            If MyCounterWholeSigSlant = 1 Then MyCounterWholeSigSlant = 0
            loopvar = 55577
            loopvar = 55590
            loopvar = 55591
            loopvar = 55578
            If Len(NewListr) > 8 Then NewListr = Left(NewListr, 8)
            loopvar = 55579
            If Len(NewListr2) > 8 Then NewListr2 = Left(NewListr2, 8)

            loopvar = 55580
            ' Per-type override of slots 23 and 26 with the binary character fields, after which
            ' the slant slots are rewritten with the adjusted counters.
            If SignatureType = "MASTER" Then
                FeatureArray(23) = NewSegOneListr.ToString
                loopvar = 55550
                FeatureArray(26) = MasterS2FirstCharBinary.ToString
            End If
            If SignatureType = "SAMPLE" Then
                FeatureArray(23) = NewSegOneListr.ToString
                loopvar = 55550
                FeatureArray(26) = SampleS2FirstCharBinary.ToString
            End If
            loopvar = 55551
            FeatureArray(6) = MyCounterWholeSigSlant.ToString
            loopvar = 55552
            FeatureArray(54) = MyCounterSeg1Slant.ToString
            loopvar = 55553
            FeatureArray(34) = MyCounterSeg2Slant.ToString
            loopvar = 55547
            S3Start = 0
            S3Column = 0
            'Robust Signature Classifications
            TotalSoFar = 0
            SavedLeftMostPoint = LeftMostPoint
            LeftMostPoint = 0
            WhereRowStartsYY = 0
            WhereRowEndsYY = 0
            ParallelogramSlope1 = 0
            ' Repeats the slope measurement starting at segment 2. The 192nd dot is counted from
            ' column slot 15 rightward in each row, and the start row is the top ink in the four
            ' columns from slot 15. LeftMostPoint is then set back to the segment 1 value, so the
            ' end row is probed at the same columns as the first measurement.
            S3Start = Val(FeatureArray(15))
            For i = 1 To 64
                For j = S3Start To 256
                    If ThumbPrintArray(i, j) > 0 Then TotalSoFar = TotalSoFar + 1
                    If TotalSoFar > 191 Then
                        LeftMostPoint = j
                        GoTo LoopExit7
                    End If
                Next j
            Next i
LoopExit7:
            loopvar = 55548
            S3Column = S3Start + 3

            For i = 1 To 64
                For j = S3Start To S3Column
                    If ThumbPrintArray(i, j) > 0 Then
                        WhereRowStartsYY = i
                        GoTo LoopExit8
                    End If
                Next j
            Next i
LoopExit8:
            LeftMostPoint = SavedLeftMostPoint
            For i = 1 To 64
                For j = LeftMostPoint - 1 To LeftMostPoint
                    If ThumbPrintArray(i, j) > 0 Then
                        WhereRowEndsYY = i
                        GoTo LoopExit9
                    End If
                Next j
            Next i
LoopExit9:
            ' The slope is the row difference over the column distance, in thousandths, rounded
            ' down by Int. A negative difference is shifted by 500 and made positive: -6 rows over
            ' 30 columns gives -200, then 700, while +6 rows gives 200. The value put in slot 34
            ' here is replaced by the segment 2 slant counter a few steps below.
            Dim RThree As Integer = WhereRowStartsYY - WhereRowEndsYY
            Dim TotalWidth As Integer = Math.Abs(LeftMostPoint - S3Start)
            ParallelogramSlope1 = CInt(Int((RThree * 1000) / TotalWidth))
            If RThree < 0 Then
                ParallelogramSlope1 = ParallelogramSlope1 - 500
                ParallelogramSlope1 = Math.Abs(ParallelogramSlope1)
                FeatureArray(34) = ParallelogramSlope1.ToString
            Else
                FeatureArray(34) = ParallelogramSlope1.ToString
            End If
            Dim LeftMostPoint2 As Integer = 0
            Dim WhereRowStartsYY2 As Integer = 0
            Dim WhereRowEndsYY2 As Integer = 0
            Dim ParallelogramSlope2 As Integer = 0
            Dim SegTwoEndRow As Integer = 0
            Dim SegTwoStartRow As Integer = 0
            Dim SegTwoLeftMost As Integer = 0
            ' A second slope for segment 2 uses its own 192nd-dot column, floored at 5. It divides
            ' by that column's absolute position rather than by its distance from the segment
            ' start, and its results are kept in the SegTwo locals.
            S3Start = Val(FeatureArray(15))
            TotalSoFar = 0
            For i = 1 To 64
                For j = S3Start To 256
                    If ThumbPrintArray(i, j) > 0 Then TotalSoFar = TotalSoFar + 1
                    If TotalSoFar > 191 Then
                        LeftMostPoint2 = j
                        GoTo LoopExit10
                    End If
                Next j
            Next i
LoopExit10:
            If LeftMostPoint2 < 5 Then LeftMostPoint2 = 5

            For i = 1 To 64
                For j = S3Start To 3 + S3Start
                    If ThumbPrintArray(i, j) > 0 Then
                        WhereRowStartsYY2 = i
                        GoTo LoopExit11
                    End If
                Next j
            Next i
LoopExit11:
            For i = 1 To 64
                For j = LeftMostPoint2 - 1 To LeftMostPoint2
                    If ThumbPrintArray(i, j) > 0 Then
                        WhereRowEndsYY2 = i
                        GoTo LoopExit12
                    End If
                Next j
            Next i
LoopExit12:
            Dim LTwo As Integer = WhereRowStartsYY2 - WhereRowEndsYY2
            Dim TotalWidth2 As Integer = Math.Abs(LeftMostPoint2)
            ParallelogramSlope2 = CInt(Int((LTwo * 1000) / TotalWidth2))
            SegTwoEndRow = WhereRowEndsYY2
            SegTwoStartRow = WhereRowStartsYY2
            SegTwoLeftMost = LeftMostPoint2

            ' Final values for slots 23, 26, 6, 54 and 34: the raw character results, with blanks
            ' turned into "0" and cut to 8 characters, and the adjusted slant counters. They
            ' replace every earlier write to these slots, including the parallelogram slope.
            FeatureArray(23) = NewListr
            FeatureArray(26) = NewListr2

            FeatureArray(6) = CStr(MyCounterWholeSigSlant)
            FeatureArray(54) = CStr(MyCounterSeg1Slant)
            FeatureArray(34) = CStr(MyCounterSeg2Slant)

            FeatureArray(6) = CStr(MyCounterWholeSigSlant)
            FeatureArray(54) = CStr(MyCounterSeg1Slant)
            FeatureArray(34) = CStr(MyCounterSeg2Slant)

            Dim ValueSeg1Slant As Integer = 0
            Dim ValueSeg2Slant As Integer = 0
            ValueSeg1Slant = CInt(Val(FeatureArray(54)))
            ValueSeg2Slant = CInt(Val(FeatureArray(34)))
            S3Start = 0
            S3Column = 0
            Dim FirstTopCol As Integer = 0
            Dim Seg1End As Integer = CInt(Int(Val(FeatureArray(14))))
            Dim TopRowA As Integer = 0
            Dim TopColA As Integer = 0
            Dim TopRowB As Integer = 0
            Dim TopColB As Integer = 0
            ' Slot 36 measures the top of segment 1. It finds the first inked cell reading rows
            ' from the top and columns from the left, then the first ink at least 10 columns to
            ' its right, searching from that same row downward. Slot 36 is the column distance
            ' between the two, or 1 when there is no second cell. Example: a top cell at column 12
            ' and the next at column 30 give 18.
            For i = 1 To 64
                For j = 1 To Seg1End
                    If ThumbPrintArray(i, j) > 0 Then
                        TopRowA = i
                        TopColA = j
                        GoTo FoundTop1
                    End If
                Next j
            Next i
FoundTop1:
            FirstTopCol = TopColA
            For i = TopRowA To 64
                For j = TopColA + 10 To Seg1End
                    If ThumbPrintArray(i, j) > 0 Then
                        TopRowB = i
                        TopColB = j
                        GoTo FoundTop2
                    End If
                Next j
            Next i
FoundTop2:
            If TopColB > 0 Then
                S3Column = TopColB - TopColA
            Else
                S3Column = 1
            End If
            FeatureArray(36) = S3Column.ToString
            S3Start = 0
            S3Column = 0
            Dim Seg2End As Integer = CInt(Int(Val(FeatureArray(16))))
            TopRowA = 0
            TopColA = 0
            TopRowB = 0
            TopColB = 0
            ' Slot 37 repeats the measurement for columns from the end of segment 1 to the end of
            ' segment 2. This range starts at slot 14, the empty column that closed segment 1.
            For i = 1 To 64
                For j = Seg1End To Seg2End
                    If ThumbPrintArray(i, j) > 0 Then
                        TopRowA = i
                        TopColA = j
                        GoTo FoundTop3
                    End If
                Next j
            Next i
FoundTop3:
            For i = TopRowA To 64
                For j = TopColA + 10 To Seg2End
                    If ThumbPrintArray(i, j) > 0 Then
                        TopRowB = i
                        TopColB = j
                        GoTo FoundTop4
                    End If
                Next j
            Next i
FoundTop4:
            If TopColB > 0 Then
                S3Column = TopColB - TopColA
            Else
                S3Column = 1
            End If
            FeatureArray(37) = S3Column.ToString
            Dim DotCount As Integer = 0
            S3Start = 0
            S3Column = 0
            ' Slot 47 is the column of the dot at which the row-by-row count reaches half of all
            ' dots. Only inked cells are tested, so an empty grid leaves it at 0, and a grid with
            ' one dot (half of 1 is 0) stops at that dot.
            Dim HalfDots As Integer = CInt(Int(Val(FeatureArray(44)) / 2))
            For i = 1 To 64
                For j = 1 To 256
                    If ThumbPrintArray(i, j) > 0 Then
                        DotCount = DotCount + 1
                        If DotCount >= HalfDots Then
                            S3Start = j
                            GoTo FoundCenter
                        End If
                    End If
                Next j
            Next i
FoundCenter:
            FeatureArray(47) = Int(S3Start).ToString
            S3Start = 0
            S3Column = 0
            ' Slot 55 is the same truncated mean of the two heights as slot 9.
            S3Start = CInt(Val(FeatureArray(7)))
            S3Column = CInt(Val(FeatureArray(8)))
            FeatureArray(55) = Int((S3Start + S3Column) / 2).ToString
            ' Slot 35 is segment 1's height as a percentage of that mean height, truncated, with a
            ' mean of 0 raised to 1. Example: height 38 over mean 34 gives 111.
            S3Start = CInt(Int(Val(FeatureArray(20))) - Int(Val(FeatureArray(19))))
            S3Column = CInt(Int(Val(FeatureArray(9))))
            If S3Column < 1 Then S3Column = 1
            FeatureArray(35) = Int(S3Start * 100 / S3Column).ToString
            ' Slot 53 is the column of segment 1's top cell found above.
            FeatureArray(53) = FirstTopCol.ToString
            S3Column = 0
            ' Slot 49 is the leftmost column of the lowest inked row, or 0 when the grid is empty.
            For i = 64 To 1 Step -1
                For j = 1 To 256
                    If ThumbPrintArray(i, j) > 0 Then
                        S3Column = j
                        GoTo FoundLastRowCol
                    End If
                Next j
            Next i
FoundLastRowCol:
            FeatureArray(49) = S3Column.ToString
            Dim VoidColumns As Integer = 0
            Dim ColumnDots As Integer = 0
            StartRowNumber = 0
            EndRowNumber = 0
            StartColNumber = 0
            EndColNumber = 0
            StartRowNumber = Int(FeatureArray(13))
            EndRowNumber = Int(FeatureArray(14))
            StartColNumber = Int(FeatureArray(19))
            EndColNumber = Int(FeatureArray(20))
            RowSum = 0
            ' Slot 56 counts the rows of segment 1, from its top row to its bottom row, that have
            ' no dot within columns slot 13 to slot 14; here i walks rows and j walks columns.
            ' Example: rows 12 to 50, with rows 30 and 31 empty in columns 1 to 40, give 2.
            For i = StartColNumber To EndColNumber
                For j = StartRowNumber To EndRowNumber
                    If ThumbPrintArray(i, j) > 0 Then
                        ColumnDots = ColumnDots + 1
                    End If
                Next j
                If ColumnDots > 0 Then
                    ColumnDots = 0
                Else
                    ColumnDots = 0
                    VoidColumns = VoidColumns + 1
                End If
            Next i
            FeatureArray(56) = VoidColumns.ToString
            S3Start = 0
            S3Column = 0
            Seg1End = CInt(Int(Val(FeatureArray(14))))
            Dim BottomRowA As Integer = 0
            Dim BottomColA As Integer = 0
            Dim BottomRowB As Integer = 0
            Dim BottomColB As Integer = 0
            ' Slots 24 and 25 mirror the top measurements from the bottom. The first cell is the
            ' last inked cell met reading rows upward from 64, leftmost in that row. The second is
            ' the first ink at least 10 columns to its right, searching from that row upward. The
            ' distance is stored, or 1 when no second cell is found.
            For i = 64 To 1 Step -1
                For j = 1 To Seg1End
                    If ThumbPrintArray(i, j) > 0 Then
                        BottomRowA = i
                        BottomColA = j
                        GoTo FoundBottom1
                    End If
                Next j
            Next i
FoundBottom1:
            For i = BottomRowA To 1 Step -1
                For j = BottomColA + 10 To Seg1End
                    If ThumbPrintArray(i, j) > 0 Then
                        BottomRowB = i
                        BottomColB = j
                        GoTo FoundBottom2
                    End If
                Next j
            Next i
FoundBottom2:
            If BottomColB > 0 Then
                S3Column = BottomColB - BottomColA
            Else
                S3Column = 1
            End If
            FeatureArray(24) = S3Column.ToString
            S3Start = 0
            S3Column = 0
            Dim Seg2EndB As Integer = CInt(Int(Val(FeatureArray(16))))
            BottomRowA = 0
            BottomColA = 0
            BottomRowB = 0
            BottomColB = 0
            For i = 64 To 1 Step -1
                ' For segment 2 the bottom search spans the end of segment 1 to Seg2End, which
                ' holds the same slot 16 value as Seg2EndB.
                For j = Seg1End To Seg2End
                    If ThumbPrintArray(i, j) > 0 Then
                        BottomRowA = i
                        BottomColA = j
                        GoTo FoundBottom3
                    End If
                Next j
            Next i
FoundBottom3:
            For i = BottomRowA To 1 Step -1
                For j = BottomColA + 10 To Seg2End
                    If ThumbPrintArray(i, j) > 0 Then
                        BottomRowB = i
                        BottomColB = j
                        GoTo FoundBottom4
                    End If
                Next j
            Next i
FoundBottom4:
            If BottomColB > 0 Then
                S3Column = BottomColB - BottomColA
            Else
                S3Column = 1
            End If
            FeatureArray(25) = S3Column.ToString
            ' Slot 41 is replaced by segment 1's row span when the taller height was under 10.
            ' That changes the value only when segment 2 was the taller one: heights 5 and 8 give
            ' 8, which becomes 5.
            Dim HeightSpan As Integer = Math.Abs(Int(FeatureArray(19)) - Int(FeatureArray(20)))
            If Int(FeatureArray(41)) < 10 Then
                FeatureArray(41) = HeightSpan.ToString
            End If
            zz = ""
            ' Builds a labelled text summary of selected slots in zz. It is discarded when zz is
            ' reassigned just below.
            zz = "S1 dots = " & FeatureArray(1) & vbNewLine & "S2 dots = " & FeatureArray(2) & vbNewLine & "S1 Start X = " & FeatureArray(13) & vbNewLine & "S1 End X = " & FeatureArray(14) & vbNewLine
            zz = zz & "Bottom Half Density = " & FeatureArray(42) & vbNewLine & "Height of Lowest Point = " & FeatureArray(43) & vbNewLine & "S1 Slant = " & FeatureArray(54) & vbNewLine
            zz = zz & "Overall Slant = " & FeatureArray(6) & vbNewLine & "S2 Slant = " & FeatureArray(34) & vbNewLine & "S1 InterTop = " & FeatureArray(36) & vbNewLine & "S2 InterTop = " & FeatureArray(37) & vbNewLine
            zz = zz & "Vertical Center Row = " & FeatureArray(47) & vbNewLine & "Average Height = " & FeatureArray(55) & vbNewLine & "FLHR = " & FeatureArray(35) & vbNewLine
            zz = zz & "First Top Protrusion = " & FeatureArray(53) & vbNewLine & "First Bottom Protrusion = " & FeatureArray(49) & vbNewLine & "Number Of Horizontal Voids = " & FeatureArray(56) & vbNewLine
            zz = zz & "S1 Inter Bottom = " & FeatureArray(24) & vbNewLine & "S2 Inter Bottom = " & FeatureArray(25) & vbNewLine & "S1 Character Class = " & FeatureArray(23) & vbNewLine & "S2 Character Class = " & FeatureArray(26) & vbNewLine
            loopvar = 5580
            ' ESDataX is read only after AssignFeaturesToWorkingArray has run on the finished
            ' FeatureArray.
            AssignFeaturesToWorkingArray()
            zz = ""
            zz = ESDataX
            loopvar = 559
            mystrValue = ESDataX
            ' A MASTER result goes through DeriveLargeMaster22 into MasterES and is returned by
            ' the lines after this If. A SAMPLE keeps the working string unchanged.
            If mSignatureType = "MASTER" Then
                MasterES = DeriveLargeMaster22(mystrValue)
            Else
                loopvar = 5591
                ' A sample keeps the working string as it is in SampleES; only a master goes
                ' through DeriveLargeMaster22.
                If mSignatureType = "SAMPLE" Then
                    mAccountNumber = ""
                    SampleES = mystrValue
                End If
                Dim MasterLen As Integer = Len(MasterES)
                Dim SampleLen As Integer = Len(SampleES)
                ' For a SAMPLE, the stored master string and the new sample string are copied into
                ' locals for the per-feature records. bUseAI can only switch AIActive on here,
                ' never off.
                If mSignatureType = "SAMPLE" Then
                    mAccountNumber = ""
                    MySignatureString = MasterES
                    mBase64Sig = SampleES
                    If bUseAI Then AIActive = True
                    If AIActive Then
                        loopvar = 560
                        If mSignatureType = "SAMPLE" Then
                            loopvar = 56001
                            MasterLen = Len(MySignatureString)
                            SampleLen = Len(mBase64Sig)
                            ' Right keeps the last 8 characters of the space-padded text, so short
                            ' IDs are right-aligned and longer ones lose their leading characters.
                            ' Inside the loop this value is replaced by SavedUserID.
                            Dim UserIDToPost As String = Right("        " & UserID, 8)
                            Dim MasterSegment As String = ""
                            Dim SampleSegment As String = ""
                            Dim SignerFlag As String = ""
                            Dim NumberOfSamples As Integer = 0
                            Dim DateDiffStr As String = ""
                            Dim RecordCode As String = "00000100"
                            Dim AdjustedPercent As String = ""
                            Dim MasterOffset As Integer = 0
                            Dim SampleOffset As Integer = 0
                            Dim FeatureNumber As Integer = 0
                            Dim FeatureNumberStr As String = ""
                            Dim DiffRatioStr As String = ""
                            ' Threshold in percent: RSTxt is read with Val and scaled by 100, so
                            ' "0.25" gives 25.
                            Dim ThresholdStr As String = (Val(RSTxt) * 100).ToString
                            Dim DiffPercent As Integer = 0
                            Dim DiffRatio As Integer = 0
                            ' DateDiffStr is first padded to 8 digits from the previous
                            ' TodayDateDiff. Inside the loop it is replaced by the refreshed day
                            ' count without padding.
                            DateDiffStr = Right("00000000" & TodayDateDiff.ToString, 8)
                            StringToPost = ""
                            If SignerIsSame Then
                                SignerFlag = "0000000Y"
                            Else
                                SignerFlag = "0000000N"
                            End If
                            Dim SampleCode As String = "00001001"
                            If mSignatureType = "SAMPLE" Then
                                loopvar = 5601
                                ' The sample count text is parsed, truncated and left-padded with
                                ' zeros to 8 characters, so "3" becomes "00000003".
                                sNumbSamples = GetNumberOfSamples(SampleCode)
                                loopvar = 56011
                                NumberOfSamples = CInt(Int(Val(sNumbSamples)))
                                loopvar = 56012
                                sNumbSamples = Right("00000000" & Trim(NumberOfSamples.ToString), 8)
                                loopvar = 56013
                            End If
                            ' TodayDateDiff becomes the number of whole days from a fixed base
                            ' date to now, with partial days dropped. DaysSpan is declared Object,
                            ' so Days is resolved at run time on the TimeSpan.
                            Dim BaseDate As DateTime = DateTime.Parse("01/01/2022")
                            Dim CurrentDate As DateTime = DateTime.Now
                            Dim DaysSpan As Object = CurrentDate - BaseDate
                            Dim DaysStr As String = CStr(DaysSpan.Days)
                            TodayDateDiff = CLng(Val(DaysStr))
                            loopvar = 56014
                            ' ClearDataArray and GetValuesForFinalResults run once, before the 57
                            ' feature records are built and posted.
                            ClearDataArray()
                            GetValuesForFinalResults()
                            For iCounter = 1 To 57
                                FeatureNumber = iCounter
                                FeatureNumberStr = Right("00000000" & Trim(FeatureNumber.ToString), 8)
                                ' MasterOffset grows by 24 before it is used, so feature n reads
                                ' the 8 characters starting at position 24n + 1 of the master
                                ' string (Mid is 1-based); feature 1 reads positions 25 to 32. The
                                ' sample string is read in consecutive 8-character fields, with
                                ' feature n starting at position 8(n - 1) + 1.
                                MasterOffset = MasterOffset + 24
                                MasterSegment = Mid(MySignatureString, MasterOffset + 1, 8)
                                SampleOffset = (iCounter - 1) * 8 + 1
                                SampleSegment = Mid(mBase64Sig, SampleOffset, 8)
                                ' DiffRatio is the relative difference as a plain ratio, rounded
                                ' by CInt to a whole number. Master 200 and sample 150 give 0.25
                                ' and hence 0, while 100 and 260 give 1.6 and hence 2. It is
                                ' capped at 80, and a master value of 0 or less gives 1.
                                If Val(MasterSegment) > 0 Then
                                    DiffRatio = CInt(Math.Abs((Val(MasterSegment) - Val(SampleSegment)) / Val(MasterSegment)))
                                    DiffRatio = Int(DiffRatio)
                                    If DiffRatio > 80 Then DiffRatio = 80
                                Else
                                    DiffRatio = 1
                                End If
                                DiffRatioStr = Right("00000000" & DiffRatio.ToString, 8)
                                DateDiffStr = TodayDateDiff.ToString
                                RecordCode = RecordCode
                                ThresholdStr = CStr(Val(RSTxt) * 100)
                                ThresholdStr = Right("00000000" & ThresholdStr, 8)
                                ' DiffPercent is the same difference in percent, rounded and
                                ' capped at 80, so 200 and 150 give 25. A master value of 0 or
                                ' less gives 0.
                                If Val(MasterSegment) > 0 Then
                                    DiffPercent = CInt(Math.Abs(Val(MasterSegment) - Val(SampleSegment)) * 100 / Val(MasterSegment))
                                    If DiffPercent > 80 Then DiffPercent = 80
                                Else
                                    DiffPercent = 0
                                End If
                                ' AdjustedPercent keeps DiffPercent when the exact percentage is
                                ' within the threshold. Above the threshold, 3 is taken off, and a
                                ' DiffPercent of 3 or less becomes "0". With a threshold of 15,
                                ' 200 against 180 is 10 percent and is stored as "00000010", while
                                ' 200 against 150 is 25 percent and is stored as "00000022". Val
                                ' reads the zero-padded threshold back as 15, and a capped value
                                ' is written as "80" without padding.
                                If Val(MasterSegment) > 0 Then
                                    If Math.Abs(Val(MasterSegment) - Val(SampleSegment)) / Val(MasterSegment) * 100 <= Val(ThresholdStr) Then
                                        AdjustedPercent = Right("00000000" & DiffPercent.ToString, 8)
                                        If CDbl(AdjustedPercent) > 80 Then AdjustedPercent = "80"
                                    Else
                                        If DiffPercent > 3 Then
                                            AdjustedPercent = Right("00000000" & (DiffPercent - 3).ToString, 8)
                                            If CDbl(AdjustedPercent) > 80 Then AdjustedPercent = "80"
                                        Else
                                            AdjustedPercent = CStr(0)
                                        End If
                                    End If
                                Else
                                    AdjustedPercent = CStr(0)
                                End If
                                ' The posted user field comes from SavedUserID, with a fixed
                                ' 8-character fallback when it is blank.
                                UserIDToPost = SavedUserID
                                If UserIDToPost = "" Then UserIDToPost = Right("00000000Bob", 8)
                                loopvar = 561
                                ' One record per feature, with ten comma-separated fields in this
                                ' order: feature number, user, master field, sample field, ratio,
                                ' signer flag, sample count, day count, threshold and adjusted
                                ' percent. PostTheString also receives the feature index.
                                StringToPost = FeatureNumberStr & "," & UserIDToPost & "," & MasterSegment & "," & SampleSegment & "," & DiffRatioStr & "," & SignerFlag & "," & sNumbSamples & "," & DateDiffStr & "," & ThresholdStr & "," & AdjustedPercent
                                loopvar = 5611
                                PostTheString(StringToPost, iCounter)
                                loopvar = 562
                            Next iCounter
                            loopvar = 563
                            loopvar = 565
                        End If
                    End If
                    loopvar = 6060
                    ' Every SAMPLE is scored here, whether or not the records were posted. The
                    ' score text is the return value, and the verdict fields are set as side
                    ' effects.
                    SubmitSigImage = ScoreSampleAgainstMaster()
                    Exit Function
                End If
                ' Reached for any type other than MASTER or SAMPLE. Nothing new is scored, and the
                ' score left in mPercentMatchUp by an earlier call is returned.
                SubmitSigImage = CStr(mPercentMatchUp)
                Exit Function
            End If
            zz = ""
            zz = MasterES
            ' MASTER path: returns MasterES as produced by DeriveLargeMaster22.
            SubmitSigImage = zz
        End Using
        Exit Function
' Any runtime error in the method ends here. The message shows the signature type, the loopvar
' progress marker, kk and the error text. The error is then cleared, and the function returns
' Nothing because its result was never assigned.
errHandler:
        MsgBox("Line 27117 ERROR encountered for " & SignatureType & " at " & loopvar.ToString & " kk = " & kk.ToString & " was " & ErrorToString(), MsgBoxStyle.OkOnly)
        Err.Clear()
    End Function

    ''' <summary>
    ''' Scores SampleES against the master template in MasterES at the precision level set by
    ''' SetPrecisionLevel and returns the score as text; the verdict is left in mPercentVerbage.
    ''' SubmitSigImage and CompareSignatures22 both score through here.
    ''' </summary>
    Private Function ScoreSampleAgainstMaster() As String
        ' CompareTwoSignatures compares the two stored strings, and its score goes to
        ' GlobalReturnCode. DoubleCheckValues runs next, and GoodPercent, BadPercent,
        ' UnsurePercent and GoodShowStoppers are read as they stand after these two calls.
        Dim MatchScore As Integer = CompareTwoSignatures(MasterES, SampleES)
        GlobalReturnCode = MatchScore
        DoubleCheckValues()
        mPercentMatchUp = MatchScore
        ' Replaces the CompareTwoSignatures score with Good's share of Good + Bad +
        ' Unsure, rounded half to even by CInt. Example: 50, 20 and 10 give 62.5,
        ' stored as 62. A total of zero makes this line raise an error, which goes back
        ' to the caller (errHandler in SubmitSigImage).
        mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
        ' The level always comes from MyPermanentPrecisionLevel, whatever PrecisionLevel held on
        ' entry. Levels 1 to 10 have their own bands, with AlphaLow = 7 × level + 3 and BetaHigh =
        ' AlphaLow + 15, and any other level uses the level 10 bands.
        PrecisionLevel = MyPermanentPrecisionLevel
        Select Case PrecisionLevel
            ' Each level runs the same five tests in order, and the first test that applies
            ' returns. At level 10 the score is Good's share of the three counts, while the lower
            ' levels count Unsure together with Good in the first and last tests.
            Case 10
                AlphaLow = 73
                BetaHigh = 88
                ' Clear match: Good outweighs Bad and Unsure together and exceeds BetaHigh.
                ' mConfidence takes iConfidence, AbsoluteConfidence is Good's share of Good + Bad
                ' alone, and the returned score is the share computed before the Select. Example:
                ' 90, 5 and 5 return 90 with an AbsoluteConfidence of 94.
                If GoodPercent >= BadPercent + UnsurePercent And GoodPercent > BetaHigh Then
                    mPercentVerbage = "MATCH"
                    mConfidence = iConfidence.ToString
                    AbsoluteConfidence = CInt(Int(GoodPercent * 100 / (GoodPercent + BadPercent)))
                    If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                    AbsolutePercentVerbage = "MATCH"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                ' Bad at least equal to Good means NO MATCH, and AbsoluteConfidence is Bad's
                ' share, never below 10. Example: 30, 50 and 20 give a score of 30 and an
                ' AbsoluteConfidence of 50.
                If BadPercent >= GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "NO MATCH"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                    AbsolutePercentVerbage = "NO MATCH"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                ' Unsure above Good, with Bad below Good, means UNSURE, and AbsoluteConfidence is
                ' Unsure's share. Example: 40, 20 and 45 give a score of 38 and a confidence of
                ' 42.
                If UnsurePercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                ' Bad and Unsure together outweigh Good, although neither does alone. The larger
                ' of the two decides, and a tie between them gives UNSURE. Example: 40, 35 and 25
                ' give NO MATCH with a score of 40 and a confidence of 35.
                If UnsurePercent + BadPercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    If BadPercent > UnsurePercent Then
                        mPercentVerbage = "NO MATCH"
                        mConfidence = CStr(mPercentMatchUp)
                        AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                        If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                        AbsolutePercentVerbage = "NO MATCH"
                        ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                        Exit Function
                    End If
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                ' Here Good outweighs Bad and Unsure together but is at most BetaHigh. The share
                ' is banded: up to AlphaLow is NO MATCH, above AlphaLow and below BetaHigh is
                ' UNSURE, and from BetaHigh up is MATCH. Example: 60, 20 and 10 give 67, which is
                ' NO MATCH at this level.
                mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                ' GoodShowStoppers divided by the total, rounded, is taken off GoodPercent itself,
                ' so the lowered value stays in the field after return. The score is then
                ' recomputed over the smaller total and banded again. Example: 180 show stoppers
                ' with 60, 20 and 10 remove 2, giving 5800 / 88, which rounds to 66.
                Dim ShowStopperShare As Integer = CInt(GoodShowStoppers / (GoodPercent + BadPercent + UnsurePercent))
                GoodPercent = GoodPercent - ShowStopperShare
                mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                AbsolutePercentVerbage = mPercentVerbage
                ' Both confidences are the banded score, capped at 100.
                mConfidence = CStr(mPercentMatchUp)
                AbsoluteConfidence = mPercentMatchUp
                If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                Exit Function
            ' Level 9 uses the bands 66 and 81. Like levels 1 to 8, it differs from level 10 in
            ' two places: the clear-match score is the raw sum Good + Unsure rather than a share,
            ' and the final banding uses the share of Good + Unsure. Example of a clear match: 85,
            ' 5 and 10 return 95 with an AbsoluteConfidence of 95.
            Case 9
                AlphaLow = 66
                BetaHigh = 81
                If GoodPercent >= BadPercent + UnsurePercent And GoodPercent > BetaHigh Then
                    mPercentVerbage = "MATCH"
                    mConfidence = iConfidence.ToString
                    AbsoluteConfidence = CInt(Int((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                    AbsolutePercentVerbage = "MATCH"
                    ' mPercentMatchUp here is Good + Unsure as they stand, not a share of the
                    ' total.
                    mPercentMatchUp = GoodPercent + UnsurePercent
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If BadPercent >= GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "NO MATCH"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                    AbsolutePercentVerbage = "NO MATCH"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent + BadPercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    If BadPercent > UnsurePercent Then
                        mPercentVerbage = "NO MATCH"
                        mConfidence = CStr(mPercentMatchUp)
                        AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                        If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                        AbsolutePercentVerbage = "NO MATCH"
                        ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                        Exit Function
                    End If
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                ' The final banding at level 9 counts Unsure with Good: 60, 20 and 10 give 70 ×
                ' 100 / 90, which rounds to 78 and is UNSURE between 66 and 81.
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                ' Only GoodPercent is reduced, and Unsure still counts toward the recomputed
                ' score. With 180 show stoppers the example loses 2, giving 68 × 100 / 88, which
                ' rounds to 77 and is still UNSURE.
                Dim ShowStopperShare As Integer = CInt(GoodShowStoppers / (GoodPercent + BadPercent + UnsurePercent))
                GoodPercent = GoodPercent - ShowStopperShare
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                AbsolutePercentVerbage = mPercentVerbage
                mConfidence = CStr(mPercentMatchUp)
                AbsoluteConfidence = mPercentMatchUp
                If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                Exit Function
            ' Level 8: NO MATCH up to 59, UNSURE from 60 to 73, MATCH from 74. Example: 70, 20 and
            ' 10 miss the clear match because 70 does not exceed 74, and then score 80, which is
            ' MATCH.
            Case 8
                AlphaLow = 59
                BetaHigh = 74
                If GoodPercent >= BadPercent + UnsurePercent And GoodPercent > BetaHigh Then
                    mPercentVerbage = "MATCH"
                    mConfidence = iConfidence.ToString
                    AbsoluteConfidence = CInt(Int((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                    AbsolutePercentVerbage = "MATCH"
                    mPercentMatchUp = GoodPercent + UnsurePercent
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If BadPercent >= GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "NO MATCH"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                    AbsolutePercentVerbage = "NO MATCH"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent + BadPercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    If BadPercent > UnsurePercent Then
                        mPercentVerbage = "NO MATCH"
                        mConfidence = CStr(mPercentMatchUp)
                        AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                        If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                        AbsolutePercentVerbage = "NO MATCH"
                        ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                        Exit Function
                    End If
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                ' With 300 show stoppers over a total of 100, 3 comes off Good, and (67 + 10) ×
                ' 100 / 97 rounds to 79, still MATCH.
                Dim ShowStopperShare As Integer = CInt(GoodShowStoppers / (GoodPercent + BadPercent + UnsurePercent))
                GoodPercent = GoodPercent - ShowStopperShare
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                AbsolutePercentVerbage = mPercentVerbage
                mConfidence = CStr(mPercentMatchUp)
                AbsoluteConfidence = mPercentMatchUp
                If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                Exit Function
            ' Level 7: NO MATCH up to 52, UNSURE from 53 to 66, MATCH from 67. Example: 55, 30 and
            ' 15 fail the clear match because 55 does not exceed 67, pass none of the middle
            ' tests, and score 70, which is MATCH.
            Case 7
                AlphaLow = 52
                BetaHigh = 67
                If GoodPercent >= BadPercent + UnsurePercent And GoodPercent > BetaHigh Then
                    mPercentVerbage = "MATCH"
                    mConfidence = iConfidence.ToString
                    AbsoluteConfidence = CInt(Int((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                    AbsolutePercentVerbage = "MATCH"
                    mPercentMatchUp = GoodPercent + UnsurePercent
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                ' Equal Good and Bad fall here: 40, 40 and 20 give NO MATCH with a score of 40 and
                ' a confidence of 40.
                If BadPercent >= GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "NO MATCH"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                    AbsolutePercentVerbage = "NO MATCH"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent + BadPercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    If BadPercent > UnsurePercent Then
                        mPercentVerbage = "NO MATCH"
                        mConfidence = CStr(mPercentMatchUp)
                        AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                        If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                        AbsolutePercentVerbage = "NO MATCH"
                        ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                        Exit Function
                    End If
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                Dim ShowStopperShare As Integer = CInt(GoodShowStoppers / (GoodPercent + BadPercent + UnsurePercent))
                GoodPercent = GoodPercent - ShowStopperShare
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                AbsolutePercentVerbage = mPercentVerbage
                mConfidence = CStr(mPercentMatchUp)
                AbsoluteConfidence = mPercentMatchUp
                If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                Exit Function
            ' Level 6: NO MATCH up to 45, UNSURE from 46 to 59, MATCH from 60. A clear match needs
            ' Good above 60: 65, 20 and 10 return 75 with an AbsoluteConfidence of Int(7500 / 95)
            ' = 78.
            Case 6
                AlphaLow = 45
                BetaHigh = 60
                If GoodPercent >= BadPercent + UnsurePercent And GoodPercent > BetaHigh Then
                    mPercentVerbage = "MATCH"
                    mConfidence = iConfidence.ToString
                    AbsoluteConfidence = CInt(Int((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                    AbsolutePercentVerbage = "MATCH"
                    mPercentMatchUp = GoodPercent + UnsurePercent
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If BadPercent >= GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "NO MATCH"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                    AbsolutePercentVerbage = "NO MATCH"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                ' This test only sees cases where Bad is below Good. 30, 10 and 50 give UNSURE
                ' with a score of 33 and a confidence of 55.
                If UnsurePercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent + BadPercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    If BadPercent > UnsurePercent Then
                        mPercentVerbage = "NO MATCH"
                        mConfidence = CStr(mPercentMatchUp)
                        AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                        If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                        AbsolutePercentVerbage = "NO MATCH"
                        ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                        Exit Function
                    End If
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                Dim ShowStopperShare As Integer = CInt(GoodShowStoppers / (GoodPercent + BadPercent + UnsurePercent))
                GoodPercent = GoodPercent - ShowStopperShare
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                AbsolutePercentVerbage = mPercentVerbage
                mConfidence = CStr(mPercentMatchUp)
                AbsoluteConfidence = mPercentMatchUp
                If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                Exit Function
            ' Level 5: NO MATCH up to 38, UNSURE from 39 to 52, MATCH from 53. Example: 50, 10 and
            ' 5 miss the clear match because 50 does not exceed 53, and the final share of 55 ×
            ' 100 / 65 rounds to 85, which is MATCH.
            Case 5
                AlphaLow = 38
                BetaHigh = 53
                If GoodPercent >= BadPercent + UnsurePercent And GoodPercent > BetaHigh Then
                    mPercentVerbage = "MATCH"
                    mConfidence = iConfidence.ToString
                    AbsoluteConfidence = CInt(Int((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                    AbsolutePercentVerbage = "MATCH"
                    mPercentMatchUp = GoodPercent + UnsurePercent
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If BadPercent >= GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "NO MATCH"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                    AbsolutePercentVerbage = "NO MATCH"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                ' Example at this level: 45, 30 and 25 reach this test, and since 30 is above 25
                ' the result is NO MATCH with a score of 45 and a confidence of 30.
                If UnsurePercent + BadPercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    If BadPercent > UnsurePercent Then
                        mPercentVerbage = "NO MATCH"
                        mConfidence = CStr(mPercentMatchUp)
                        AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                        If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                        AbsolutePercentVerbage = "NO MATCH"
                        ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                        Exit Function
                    End If
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                Dim ShowStopperShare As Integer = CInt(GoodShowStoppers / (GoodPercent + BadPercent + UnsurePercent))
                GoodPercent = GoodPercent - ShowStopperShare
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                AbsolutePercentVerbage = mPercentVerbage
                mConfidence = CStr(mPercentMatchUp)
                AbsoluteConfidence = mPercentMatchUp
                If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                Exit Function
            ' Level 4: NO MATCH up to 31, UNSURE from 32 to 45, MATCH from 46. Example: 48, 12 and
            ' 6 are a clear match, since 48 is at least 18 and above 46, and return the raw 54
            ' with a confidence of Int(5400 / 66) = 81.
            Case 4
                AlphaLow = 31
                BetaHigh = 46
                If GoodPercent >= BadPercent + UnsurePercent And GoodPercent > BetaHigh Then
                    mPercentVerbage = "MATCH"
                    mConfidence = iConfidence.ToString
                    AbsoluteConfidence = CInt(Int((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                    AbsolutePercentVerbage = "MATCH"
                    mPercentMatchUp = GoodPercent + UnsurePercent
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If BadPercent >= GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "NO MATCH"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                    AbsolutePercentVerbage = "NO MATCH"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                ' Example at this level: 40, 30 and 30 tie Bad and Unsure, so the result is UNSURE
                ' with a score of 40 and a confidence of 30.
                If UnsurePercent + BadPercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    If BadPercent > UnsurePercent Then
                        mPercentVerbage = "NO MATCH"
                        mConfidence = CStr(mPercentMatchUp)
                        AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                        If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                        AbsolutePercentVerbage = "NO MATCH"
                        ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                        Exit Function
                    End If
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                Dim ShowStopperShare As Integer = CInt(GoodShowStoppers / (GoodPercent + BadPercent + UnsurePercent))
                GoodPercent = GoodPercent - ShowStopperShare
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                AbsolutePercentVerbage = mPercentVerbage
                mConfidence = CStr(mPercentMatchUp)
                AbsoluteConfidence = mPercentMatchUp
                If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                Exit Function
            ' Level 3: NO MATCH up to 24, UNSURE from 25 to 38, MATCH from 39. Example: 38, 12 and
            ' 10 miss the clear match because 38 does not exceed 39, and score 48 × 100 / 60 = 80,
            ' which is MATCH.
            Case 3
                AlphaLow = 24
                BetaHigh = 39
                If GoodPercent >= BadPercent + UnsurePercent And GoodPercent > BetaHigh Then
                    mPercentVerbage = "MATCH"
                    mConfidence = iConfidence.ToString
                    AbsoluteConfidence = CInt(Int((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                    AbsolutePercentVerbage = "MATCH"
                    mPercentMatchUp = GoodPercent + UnsurePercent
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If BadPercent >= GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "NO MATCH"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                    AbsolutePercentVerbage = "NO MATCH"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent + BadPercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    If BadPercent > UnsurePercent Then
                        mPercentVerbage = "NO MATCH"
                        mConfidence = CStr(mPercentMatchUp)
                        AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                        If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                        AbsolutePercentVerbage = "NO MATCH"
                        ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                        Exit Function
                    End If
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                ' With 600 show stoppers over a total of 60, 10 comes off Good in that example,
                ' leaving 38 × 100 / 50 = 76, still MATCH.
                Dim ShowStopperShare As Integer = CInt(GoodShowStoppers / (GoodPercent + BadPercent + UnsurePercent))
                GoodPercent = GoodPercent - ShowStopperShare
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                AbsolutePercentVerbage = mPercentVerbage
                mConfidence = CStr(mPercentMatchUp)
                AbsoluteConfidence = mPercentMatchUp
                If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                Exit Function
            ' Level 2: NO MATCH up to 17, UNSURE from 18 to 31, MATCH from 32. Example: 33, 40 and
            ' 27 give NO MATCH, because Bad is at least Good, with a score of 33 and a confidence
            ' of 40.
            Case 2
                AlphaLow = 17
                BetaHigh = 32
                If GoodPercent >= BadPercent + UnsurePercent And GoodPercent > BetaHigh Then
                    mPercentVerbage = "MATCH"
                    mConfidence = iConfidence.ToString
                    AbsoluteConfidence = CInt(Int((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                    AbsolutePercentVerbage = "MATCH"
                    mPercentMatchUp = GoodPercent + UnsurePercent
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If BadPercent >= GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "NO MATCH"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                    AbsolutePercentVerbage = "NO MATCH"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent + BadPercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    If BadPercent > UnsurePercent Then
                        mPercentVerbage = "NO MATCH"
                        mConfidence = CStr(mPercentMatchUp)
                        AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                        If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                        AbsolutePercentVerbage = "NO MATCH"
                        ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                        Exit Function
                    End If
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                ' Good is at least Bad + Unsure whenever this line runs. For non-negative counts
                ' with a positive total, the share of Good + Unsure is therefore at least 50,
                ' above this level's MATCH start of 32, until the show-stopper deduction lowers
                ' GoodPercent.
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                Dim ShowStopperShare As Integer = CInt(GoodShowStoppers / (GoodPercent + BadPercent + UnsurePercent))
                GoodPercent = GoodPercent - ShowStopperShare
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                AbsolutePercentVerbage = mPercentVerbage
                mConfidence = CStr(mPercentMatchUp)
                AbsoluteConfidence = mPercentMatchUp
                If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                Exit Function
            ' Level 1: NO MATCH up to 10, UNSURE from 11 to 24, MATCH from 25. Example: 20, 10 and
            ' 30 fail the first two tests and give UNSURE with a score of 33 and a confidence of
            ' 50.
            Case 1
                AlphaLow = 10
                BetaHigh = 25
                If GoodPercent >= BadPercent + UnsurePercent And GoodPercent > BetaHigh Then
                    mPercentVerbage = "MATCH"
                    mConfidence = iConfidence.ToString
                    AbsoluteConfidence = CInt(Int((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                    AbsolutePercentVerbage = "MATCH"
                    mPercentMatchUp = GoodPercent + UnsurePercent
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If BadPercent >= GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "NO MATCH"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                    AbsolutePercentVerbage = "NO MATCH"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent + BadPercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    If BadPercent > UnsurePercent Then
                        mPercentVerbage = "NO MATCH"
                        mConfidence = CStr(mPercentMatchUp)
                        AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                        If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                        AbsolutePercentVerbage = "NO MATCH"
                        ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                        Exit Function
                    End If
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                ' As at level 2, the share before this deduction is at least 50 for non-negative
                ' counts, so only the lowered GoodPercent can bring a level 1 result below MATCH.
                Dim ShowStopperShare As Integer = CInt(GoodShowStoppers / (GoodPercent + BadPercent + UnsurePercent))
                GoodPercent = GoodPercent - ShowStopperShare
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                AbsolutePercentVerbage = mPercentVerbage
                mConfidence = CStr(mPercentMatchUp)
                AbsoluteConfidence = mPercentMatchUp
                If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                Exit Function
            ' Any level outside 1 to 10 uses the level 10 bands and the level 10 clear-match rule:
            ' Good's share of Good + Bad, with the score left as computed before the Select. Like
            ' the lower levels, it counts Unsure with Good in the two-against-one test and in the
            ' final banding.
            Case Else
                AlphaLow = 73
                BetaHigh = 88
                If GoodPercent >= BadPercent + UnsurePercent And GoodPercent > BetaHigh Then
                    mPercentVerbage = "MATCH"
                    mConfidence = iConfidence.ToString
                    AbsoluteConfidence = CInt(Int(GoodPercent * 100 / (GoodPercent + BadPercent)))
                    If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                    AbsolutePercentVerbage = "MATCH"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If BadPercent >= GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "NO MATCH"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                    AbsolutePercentVerbage = "NO MATCH"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent > GoodPercent Then
                    mPercentMatchUp = CInt(GoodPercent * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                If UnsurePercent + BadPercent > GoodPercent Then
                    ' Unlike level 10, this branch scores Unsure together with Good, so 40, 35 and
                    ' 25 give 65 rather than 40.
                    mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                    If BadPercent > UnsurePercent Then
                        mPercentVerbage = "NO MATCH"
                        mConfidence = CStr(mPercentMatchUp)
                        AbsoluteConfidence = CInt(Int(BadPercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                        If AbsoluteConfidence < 10 Then AbsoluteConfidence = 10
                        AbsolutePercentVerbage = "NO MATCH"
                        ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                        Exit Function
                    End If
                    mPercentVerbage = "UNSURE"
                    mConfidence = CStr(mPercentMatchUp)
                    AbsoluteConfidence = CInt(Int(UnsurePercent * 100 / (GoodPercent + BadPercent + UnsurePercent)))
                    AbsolutePercentVerbage = "UNSURE"
                    ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                    Exit Function
                End If
                ' Final banding: 70, 20 and 10 give a share of 80 for Good + Unsure, which is
                ' UNSURE between 73 and 88.
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                Dim ShowStopperShare As Integer = CInt(GoodShowStoppers / (GoodPercent + BadPercent + UnsurePercent))
                GoodPercent = GoodPercent - ShowStopperShare
                mPercentMatchUp = CInt((GoodPercent + UnsurePercent) * 100 / (GoodPercent + BadPercent + UnsurePercent))
                If mPercentMatchUp <= AlphaLow Then mPercentVerbage = "NO MATCH"
                If mPercentMatchUp > AlphaLow And mPercentMatchUp < BetaHigh Then mPercentVerbage = "UNSURE"
                If mPercentMatchUp >= BetaHigh Then mPercentVerbage = "MATCH"
                AbsolutePercentVerbage = mPercentVerbage
                mConfidence = CStr(mPercentMatchUp)
                AbsoluteConfidence = mPercentMatchUp
                If AbsoluteConfidence > 100 Then AbsoluteConfidence = 100
                ScoreSampleAgainstMaster = CStr(mPercentMatchUp)
                Exit Function
        End Select
    End Function

End Class
