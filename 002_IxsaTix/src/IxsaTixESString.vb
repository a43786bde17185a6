' Turns a signature image file into a fixed-width text record of 57 features. GetESString decodes
' the image and scales it onto a 256 by 64 canvas. It marks ink pixels in DArray and removes stray
' pixels, then shifts the ink into HTemp so the first inked column becomes column 1. From HTemp it
' builds column counts in ColsMap and row counts in RowsMap, Rowsmap1 and RowsMap2, and splits the
' ink at empty columns into a first segment S1 and a second segment S2. It writes widths, heights,
' densities, centre points, gaps and slants as text into FeatureArray, then pads or cuts each
' field to eight characters and joins them in index order.
Imports System.IO
Imports System.Math
Imports System.Drawing

Partial Public Class IxsaTix
    ''' <summary>
    ''' Returns the 456-character record, or Nothing after an error, which is shown in a message
    ''' box. Before any image work it sets SignatureType to "SAMPLE" and Authorized to True. It
    ''' fills the class-level DArray, ColsMap, RowsMap, Rowsmap1, RowsMap2 and FeatureArray, which
    ''' two calls on the same instance share.
    ''' </summary>
    Public Function GetESString(MyFileName As String) As String
        '------------------------------------------------------------------------------------------
        'Function Purpose:  This function creates the canonical signature from a signature image.
        '                   It returns this data as a string of fixed width fields.
        'Parameters:        MyFileName          Calling function sends file name of signature image be used to
        '                                           create the canonical signature comparison string, which is
        '                                           returned to the calling function.
        'Revision History:  5/26/2004           Written
        '------------------------------------------------------------------------------------------
        On Error GoTo CatchError
        Dim file() As Byte = ConvertFileToByte(MyFileName)  ' Convert signature to byte pointer
        ' LineNumber is a progress marker, not a source position: each stage stores a code in it,
        ' and at two points a dot count. The error handler reports its last value together with
        ' kk.
        Dim LineNumber As Integer = 0
        Dim kk As Integer = 0
        Dim Ending3 As String = "None"
        LineNumber = 300
        LineNumber = 301
        LineNumber = 302
        Dim YY, XX As Integer
        ' HTemp holds the shifted ink grid that every feature below reads. Its bounds are rows 0
        ' to 65 and columns 0 to 257, but only rows 1 to 64 and columns 1 to 256 are ever written,
        ' so a loop starting at row or column 0 reads zeros there.
        Dim HTemp(65, 257) As Integer
        LineNumber = 303
        SignatureType = "SAMPLE"
        Authorized = True
        LineNumber = 1
        Using ms As New MemoryStream(file)                ' Create a memory stream from the file pointer
            LineNumber = 2
            Dim oImage As Image = Bitmap.FromStream(ms) ' Create an image from the memory stream
            LineNumber = 3
            Dim OldWidth As Integer = 0
            Dim OldHeight As Integer = 0
            OldWidth = oImage.Width                         ' Gather the original width
            OldHeight = oImage.Height                       ' Gather the original height
            Dim oBmp As New Bitmap(oImage)                  ' Put image into bitmap
            ' Whatever the size of the input, the signature is rescaled to a fixed 256 by 64
            ' canvas, which is why every later loop can use 64 and 256 as image bounds.
            Dim pBmp As New Bitmap(256, 64)                 ' Create a bitmap for the new signature
            Dim oGraphic As Graphics
            LineNumber = 4
            oGraphic = Graphics.FromImage(pBmp)             ' Set the graphic to the Image area
            ' The target rectangle is 257 by 65, one pixel past the canvas on the right and
            ' bottom, so the scaled content runs past the last column and row instead of stopping
            ' short of them.
            oGraphic.DrawImage(oBmp, 0, 0, pBmp.Width + 1, pBmp.Height + 1)   ' Place the old image in the new framework
            LineNumber = 5
            oImage.Dispose()
            oImage = pBmp                                   ' Point the oImage to the new bitmap that has a consistent height and width.
            LineNumber = 6
            Dim MyString As String = ""
            LineNumber = 7
            Dim OldImageWidth As Integer = oImage.Width             ' Get current width
            Dim OldImageHeight As Integer = oImage.Height           ' Get current height
            LineNumber = 8
            ' With the canvas fixed at 256 by 64 this evaluates to 4.
            Dim ImageRatio As Integer = CInt(OldImageWidth / OldImageHeight)   ' New format, width stretched (X of signature / Y of signature.
            LineNumber = 9
            Dim SignatureBitmap As New Bitmap(oImage)              ' Used for orange line removal code
            LineNumber = 100
            ' The copy is drawn back onto pBmp at the same scaled size.
            oGraphic.DrawImage(SignatureBitmap, 0, 0, pBmp.Width + 1, pBmp.Height + 1)   ' Put image into temp bitmap
            oGraphic.Dispose()
            oBmp.Dispose()
            SignatureBitmap.Dispose()
            ' From here SignatureBitmap refers to pBmp itself. The pixel scan therefore reads the
            ' 256 by 64 canvas, and disposing pBmp after the scan releases that same bitmap.
            SignatureBitmap = pBmp
            LineNumber = 300
            Dim PixelY, PixelX As Integer
            Dim ImageWidth As Integer = SignatureBitmap.Width          ' Get width of current signature
            Dim ImageHeight As Integer = SignatureBitmap.Height        ' Get height of current signature
            Dim tagcolor As Color
            LineNumber = 1000
            For YY = 1 To 64                                ' Set misc array to zero.  This array will be used 
                LineNumber = 301
                For XX = 1 To 256                           ' to store a cross point code that will be used 
                    LineNumber = 302
                    HTemp(YY, XX) = 0                       ' to determine features, S2 features, end points, etc.
                Next XX
                LineNumber = 303
            Next YY
            Dim DotCount As Integer = 0
            Dim tagr, tagg, tagb As Byte
            Dim Holder As String = "."                      ' Options "." For bmp or "[X]" for HTML
            MyString = ""
            Dim ComboText As Integer = 0
            Dim MyRed As Single
            Dim YY1, XX1 As Integer
            Dim PTR As Integer = 0                             ' Used with start record to denote 'XXX' pointers in a given column if 2 or more
            Dim InterStroke As Integer = 0
            Dim TotalDots As Integer = 0
            ' DArray is cleared first, so nothing from an earlier image stays in cells that this
            ' pass does not write.
            Array.Clear(DArray, 0, DArray.Length)
            ' The scan walks the canvas row by row, left to right, and stores results in DArray
            ' indexed (row, column).
            For PixelY = 0 To ImageHeight - 1               ' Find a splash of light orange to turn off blue boundries of signature
                For PixelX = 0 To ImageWidth - 1
                    LineNumber = 400
                    tagcolor = SignatureBitmap.GetPixel(PixelX, PixelY)
                    TotalDots = TotalDots + 1
                    ' Each shortfall runs from 0 for a full channel to 255 for an empty one.
                    ' Orange (255,165,0) gives shortfalls 0, 90 and 255, so red is strictly
                    ' brightest and the pixel counts as marking. Black (0,0,0) gives 255 for all
                    ' three, so no channel wins and the pixel counts as ink.
                    tagr = Abs(tagcolor.R - 255)
                    tagg = Abs(tagcolor.G - 255)
                    tagb = Abs(tagcolor.B - 255)
                    ' Each channel's shortfall from 255 is compared. A pixel with one strictly
                    ' brightest channel is treated as coloured marking and recorded as neither ink
                    ' nor white, and its DArray cell stays clear. Only pixels without a strictly
                    ' brightest channel reach the ink/white test. Any shortfall then makes ink, so
                    ' (200,200,200) and (255,255,0) count as ink, and only (255,255,255) counts as
                    ' white.
                    If tagr < tagg And tagr < tagb Then
                        tagcolor = Color.Red
                    Else
                        If tagg < tagr And tagg < tagb Then
                            tagcolor = Color.Green
                        Else
                            If tagb < tagr And tagb < tagg Then
                                tagcolor = Color.Blue
                            Else
                                If tagr <> 0 Or tagb <> 0 Or tagg <> 0 Then
                                    ' Ink in row 0 or column 0 is skipped, so those DArray cells
                                    ' stay clear.
                                    If PixelX > 0 Then
                                        If PixelY > 0 Then
                                            LineNumber = 401
                                            DotCount = DotCount + 1
                                            DArray(PixelY, PixelX) = 1
                                            ' XX1 receives the row and YY1 the column of the
                                            ' latest ink pixel.
                                            XX1 = PixelY
                                            YY1 = PixelX
                                            MyString = Trim(MyString) & Trim("x")
                                            ComboText = ComboText + 1
                                            PTR = PTR + 1
                                        End If
                                    End If
                                Else
                                    LineNumber = 403    ' White
                                    DArray(PixelY, PixelX) = 0
                                    MyString = Trim(MyString) & Trim(Holder)
                                    ComboText = ComboText + 1
                                    InterStroke = InterStroke + 1
                                End If
                            End If
                        End If
                    End If
                    LineNumber = 404
                    ' ComboText counts characters appended, not pixels visited, so a line break
                    ' falls after every 256th character. Coloured pixels and ink in row 0 or
                    ' column 0 append nothing, which moves later breaks away from the ends of
                    ' image rows.
                    MyRed = ComboText Mod 256
                    If MyRed = 0 Then                                   ' At end of each line, insert a crlf to force the display software to wrap to next line.
                        MyString = MyString & vbCrLf
                    End If
                Next PixelX
                LineNumber = 405
            Next PixelY
            pBmp.Dispose()
            ' A pixel is removed when both its left and right neighbours are empty. A
            ' one-pixel-wide vertical line therefore vanishes, while any horizontal run of two or
            ' more pixels survives. Clearing a pixel never changes a later test, because a cleared
            ' pixel's right neighbour was already empty. Columns 0 to 2 are not examined.
            For XX = 3 To 255                           ' Clean up routine to remove orphans or single vertical lines
                For YY = 0 To 63
                    If DArray(YY, XX) = 1 Then
                        If DArray(YY, XX + 1) = 0 Then
                            If DArray(YY, XX - 1) = 0 Then
                                DArray(YY, XX) = 0
                            End If
                        End If
                    End If
                Next YY
            Next XX
            Dim DotVertCount As Integer = 0
            ' The count runs from the current row down to row 63 and includes the pixel itself, so
            ' a pixel is cleared only when no ink lies below it in its column. In effect the
            ' lowest ink pixel of each column from 3 to 255 is removed. A column with ink in rows
            ' 10, 11 and 40 keeps rows 10 and 11, and a column holding one pixel becomes empty.
            For XX = 3 To 255                           ' Cleanup orthogonal error pixels
                For YY = 0 To 63
                    If DArray(YY, XX) = 1 Then
                        DotVertCount = 0
                        For kk = YY To 63
                            If DArray(kk, XX) = 1 Then
                                DotVertCount = DotVertCount + 1
                            End If
                        Next kk
                        If DotVertCount < 2 Then
                            DArray(YY, XX) = 0
                        End If
                    End If
                Next YY
            Next XX
            Dim DotiBottom As Integer = 0
            ' Stores per-column totals over DArray; in the first 60 columns a total of exactly 1
            ' is stored as 0. ColsMap is cleared and rebuilt from HTemp before any feature reads
            ' it.
            For XX = 0 To 255           ' Process to remove vertical stubs that are caused by scanning errors
                For YY = 0 To 63
                    If DArray(YY, XX) = 1 Then
                        DotiBottom = DotiBottom + 1
                    End If
                Next YY
                ColsMap(XX) = DotiBottom
                If XX < 60 Then                         ' Look for single value cells and obvious stubs.
                    If ColsMap(XX) = 1 Then
                        ColsMap(XX) = 0
                    End If
                End If
                DotiBottom = 0
            Next XX
            MyString = ""
            ' The text rendering is rebuilt from the cleaned DArray. ComboText carries on from the
            ' first scan instead of restarting at 0, so unless the first scan appended a multiple
            ' of 256 characters, the breaks fall in the middle of rows.
            For PixelY = 0 To ImageHeight - 1       ' encoding the characters into a string here
                For PixelX = 0 To ImageWidth - 1        'CRITERIA = > BLACK TEXT = > X
                    If DArray(PixelY, PixelX) = 1 Then  'CRITERIA = < WHITE = > .
                        MyString = Trim(MyString) & Trim("x")
                        ComboText = ComboText + 1
                    Else
                        LineNumber = 403
                        If DArray(PixelY, PixelX) = 0 Then
                            MyString = Trim(MyString) & Trim(Holder)
                            ComboText = ComboText + 1
                        End If
                    End If
                    LineNumber = 404
                    MyRed = ComboText Mod 256
                    If MyRed = 0 Then
                        MyString = MyString & vbCrLf            ' Add line feed if end of line occured
                    End If
                Next PixelX
                LineNumber = 405
            Next PixelY
            ' What we have is a string that contains all the data that the current signature possesses.
            LineNumber = DotCount
            'Need to also find the starting column of the signature.
            LineNumber = 406
            ' Rows 1 to 64 and columns 1 to 255 of the work arrays are zeroed before HTemp is
            ' refilled from DArray.
            For YY = 1 To 64                            ' Clear the work arrays
                For XX = 1 To 255
                    HTemp(YY, XX) = 0
                    ColsMap(XX) = 0
                Next XX
                RowsMap(YY) = 0
                Rowsmap1(YY) = 0
                RowsMap2(YY) = 0
            Next YY
            Dim IX As Integer
            YY = 1
            Dim j1 As Integer = 0
            XX = 1
            ' The first column from 1 to 255 with any ink in rows 1 to 64 becomes IX. Because j1
            ' is checked after each column and the loop stops as soon as it rises above 0, that
            ' column is the first inked one. The pixel scan never sets row 64 or column 0, so
            ' neither can supply ink here. On an image with no ink IX stays 0.
            For XX = 1 To 255       ' Find Left Edge of Image
                For YY = 1 To 64
                    If DArray(YY, XX) = 1 Then
                        j1 = j1 + 1
                    End If
                Next YY
                If j1 > 0 Then
                    IX = XX
                    Exit For
                End If
            Next XX
            ' After Exit For, XX equals IX. With no ink the loop runs to the end and XX is 256.
            MyString = "Left edge = " & XX.ToString
            kk = 1
            ' Columns IX to 255 are copied left so the first inked column lands at HTemp column 1.
            ' kk stops growing at 255 - IX, so the last two source columns merge into that column.
            ' With IX = 10, columns 10 to 253 go to 1 to 244, and columns 254 and 255 both go to
            ' 245. Only ink is copied; the rest of HTemp stays 0 from the clearing.
            For XX = IX To 255                  ' transfer data to new array
                For YY = 1 To 64                ' pulling the columns forward to start at 1 and not 'X'
                    If DArray(YY, XX) = 1 Then
                        HTemp(YY, kk) = 1
                    End If
                Next YY
                If kk < 255 - IX Then
                    kk = kk + 1
                End If
            Next XX
            'Count blocks in HTEMP here, then clean up
            MyString = ""
            MyRed = 0
            ComboText = 0
            For XX = 0 To 256
                ColsMap(XX) = 0
            Next XX
            Dim CleanDotCount As Integer = 0
            ' The scan goes column by column, so each group of 256 characters covers four columns
            ' of 64 rows. CleanDotCount ends as the total ink in HTemp after cleaning and
            ' shifting, and becomes field 44.
            For XX = 1 To 256
                For YY = 1 To 64
                    If HTemp(YY, XX) = 1 Then
                        MyString = Trim(MyString) & Trim("x")
                        ComboText = ComboText + 1
                        CleanDotCount = CleanDotCount + 1
                        If HTemp(YY, XX) = 1 Then
                            j1 = j1 + 1
                        End If
                    Else
                        MyString = Trim(MyString) & Trim(Holder)
                        ComboText = ComboText + 1
                    End If
                    LineNumber = 404
                    MyRed = ComboText Mod 256
                    If MyRed = 0 Then
                        MyString = MyString & vbCrLf            ' Add line feed if end of line occured
                    End If
                Next YY
                LineNumber = 405
            Next XX
            LineNumber = CleanDotCount
            For XX = 1 To 256
                ColsMap(XX) = 0
            Next XX
            j1 = 0
            ' ColsMap(XX) now holds the ink count of HTemp column XX for columns 1 to 256, and the
            ' segment boundaries below are all found from these counts.
            For XX = 1 To 256
                For YY = 1 To 64
                    If HTemp(YY, XX) = 1 Then
                        j1 = j1 + 1
                    End If
                Next YY
                ColsMap(XX) = j1
                j1 = 0
            Next XX
            MyString = ""
            ' Builds a comma-separated dump of ColsMap, six values per text line; MyS1 below holds
            ' the same counts at 64 per line.
            For kk = 1 To 250 Step 6
                MyString = MyString & ColsMap(kk).ToString & "," & ColsMap(kk + 1).ToString & "," & ColsMap(kk + 2).ToString & "," & ColsMap(kk + 3).ToString & "," & ColsMap(kk + 4).ToString & "," & ColsMap(kk + 5).ToString & "," & vbCrLf
            Next kk
            If iMyDebugState = 1 Then DebugState = True
            If DebugState = True Then
            End If
            Dim MyS1 As String = ""
            ' write the cols and rows here to see if ok
            For kk = 1 To 256
                MyS1 = MyS1 & ColsMap(kk).ToString & ","
                If kk Mod 64 = 0 Then MyS1 = MyS1 & vbCrLf
            Next kk
            Dim MyS2 As String = MyS1
            LeftTopY = 0
            LeftTopX = 0
            S1BottomY = 0
            XPosAtEndY = 0
            ' Every field from 1 to 120 starts as "0", so a field whose search finds nothing keeps
            ' "0". For example, field 14 stays "0" when all 256 columns hold ink. Fields are kept
            ' as text and read back through Int or Val when used in arithmetic.
            For kk = 1 To 120
                FeatureArray(kk) = "0"
            Next kk
            FeatureArray(44) = CleanDotCount.ToString
            Dim RightXPos As Integer = 0
            ' Field 13 is the S1 start column, always 1 because the ink was shifted to start
            ' there.
            FeatureArray(13) = "1"
            ' Field 14, the S1 end, is the first column with no ink. It is therefore the empty
            ' column just after the first segment, not that segment's last inked column.
            For kk = 1 To 256
                If ColsMap(kk) = 0 Then
                    FeatureArray(14) = kk.ToString
                    Exit For
                End If
            Next kk
            ' Field 50 here is the rightmost inked column. It is copied to field 52 below and
            ' later overwritten with the S2 end plus one.
            For kk = 256 To 1 Step -1
                If ColsMap(kk) >= 1 Then
                    FeatureArray(50) = kk.ToString
                    Exit For
                End If
            Next kk
            ' Field 15, the S2 start, is the first inked column after the S1 end. If field 14 is
            ' "0", the search begins at column 1.
            RightXPos = Int(FeatureArray(14)) + 1
            For kk = RightXPos To 256
                If ColsMap(kk) >= 1 Then
                    FeatureArray(15) = kk.ToString
                    Exit For
                End If
            Next
            RightXPos = Int(FeatureArray(15))
            RightXPos = RightXPos + 1
            ' Field 16, the S2 end, is the first column past the S2 start that is empty together
            ' with the next column, so a single empty column inside S2 does not end it. Example:
            ' ink in columns 1 to 30, 32 to 49 and 51 to 70, with 71 and 72 empty, gives field 14
            ' = 31, field 15 = 32 and field 16 = 71.
            For kk = RightXPos To 256
                If ColsMap(kk) = 0 Then
                    If ColsMap(kk + 1) = 0 Then
                        FeatureArray(16) = kk.ToString
                        Exit For
                    End If
                End If
            Next
            ' The three tests run in order and the last one that holds wins. "2" is set whenever an
            ' S2 end was found past the S2 start, and "3" overrides it when ink lies past the S2
            ' end. "1" overrides both when the last ink column is fewer than 3 columns past the S1
            ' end. If no test holds, the field stays "0".
            If Int(FeatureArray(16)) > Int(FeatureArray(15)) Then FeatureArray(39) = "2" : Ending3 = "Next 5"
            If Int(FeatureArray(16)) < Int(FeatureArray(50)) Then FeatureArray(39) = "3" : Ending3 = "Next4"
            If Int(FeatureArray(50)) - Int(FeatureArray(14)) < 3 Then FeatureArray(39) = "1" : Ending3 = "Next 6"
            LineNumber = 441
            Dim NewS1 As String
            Dim ColDivisor As Integer
            LineNumber = 4411
            NewS1 = ""
            LineNumber = 442
            For kk = 1 To 255
                If kk Mod 5 = 0 Then
                    NewS1 = NewS1 & ",  " & ColsMap(kk).ToString & vbCrLf
                Else
                    NewS1 = NewS1 & ", " & ColsMap(kk).ToString
                End If
            Next
            LineNumber = 445
            FeatureArray(17) = "1"
            ColDivisor = Int(FeatureArray(14))
            PTR = 0                             ' Used with start record to denote 'XXX' pointers in a given column if 2 or more
            ' Field 1 counts S1 ink over columns 1 to field 14. It equals the sum of Rowsmap1
            ' computed later, since both cover the same columns and rows.
            For YY = 1 To 64
                For XX = 1 To ColDivisor
                    If HTemp(YY, XX) = 1 Then
                        PTR = PTR + 1
                    Else
                    End If
                Next XX
                LineNumber = 405
            Next YY
            FeatureArray(1) = PTR.ToString

            ' Field 51 is fixed at "1", and field 52 keeps the rightmost inked column found above.
            FeatureArray(51) = "1"
            ColDivisor = Val(FeatureArray(50))                      ' Move to S2 Starting point
            FeatureArray(52) = ColDivisor.ToString
            Dim PTR2 As Integer
            Dim ColDivisor2 As Integer

            PTR2 = 0                                            ' Count the number of dots in s2 here for reporting purposes
            ColDivisor2 = 0
            ColDivisor = Int(FeatureArray(15))
            ColDivisor2 = Int(FeatureArray(16))
            ' Field 2 counts S2 ink from the S2 start to the S2 end column inclusive. When field
            ' 15 is "0" the range starts at HTemp column 0, which never holds ink.
            For YY = 1 To 64
                For XX = ColDivisor To ColDivisor2
                    If HTemp(YY, XX) = 1 Then
                        PTR2 = PTR2 + 1
                    Else
                    End If
                Next XX
                LineNumber = 405
            Next YY
            FeatureArray(2) = PTR2.ToString

            ColDivisor = 0                                          ' Pick up the starting and ending X positions here
            ColDivisor2 = 0
            ' Field 4 is the S1 width, equal to field 14 because S1 starts at column 1. Field 5 is
            ' the S2 width, field 16 minus field 15, or "0" when that is not positive; in the
            ' example 71 - 32 = 39.
            ColDivisor = Int(FeatureArray(14))
            FeatureArray(4) = ColDivisor.ToString
            ColDivisor = 0
            ColDivisor2 = 0
            ColDivisor = Int(FeatureArray(15))                      ' Here is the second start.
            ColDivisor2 = Int(FeatureArray(16))
            If ColDivisor2 > ColDivisor Then
                FeatureArray(5) = (ColDivisor2 - ColDivisor).ToString
            Else : FeatureArray(5) = "0"
            End If

            ColDivisor = 0
            ColDivisor2 = 0
            ColDivisor = Int(FeatureArray(4))
            ColDivisor2 = Int(FeatureArray(5))
            ' The average of the two widths uses floating division, so it can keep a fractional
            ' part. Widths 31 and 39 give 35, while 31 and 40 give 35.5, whose text keeps the
            ' fractional digit into the record.
            FeatureArray(12) = ((Int(ColDivisor + ColDivisor2)) / 2).ToString       ' Pick up the overall average width
            ColDivisor = 0
            ColDivisor2 = 0
            ' Field 32 is half the distance from column 1 to the S2 end, rounded down and at least
            ' 1. An S2 end of 71 gives Int(70 / 2) = 35, and an S2 end of 0 or 1 gives 1.
            ColDivisor = Int("1")
            If ColDivisor2 < 1 Then ColDivisor2 = 1
            ColDivisor2 = Int(FeatureArray(16))
            If ColDivisor2 < 1 Then ColDivisor2 = 1
            If Int((ColDivisor2 - ColDivisor) / 2) < 1 Then
                FeatureArray(32) = 1
            Else
                FeatureArray(32) = Int((ColDivisor2 - ColDivisor) / 2).ToString
            End If
            ColDivisor = 0
            ColDivisor2 = 0
            Dim CommentCounter As Integer = 0
            ' Field 38 counts empty columns from column 1 to the rightmost inked column held in
            ' field 52, including the S1 end column and any gaps. With ink in every column from 1
            ' to 120 except 31 and 50, it is 2.
            ColDivisor = 1
            ColDivisor2 = Int(FeatureArray(52))
            For kk = ColDivisor To ColDivisor2
                If ColsMap(kk) = 0 Then
                    CommentCounter = CommentCounter + 1
                End If
            Next kk
            FeatureArray(38) = CommentCounter.ToString      ' Pick up the number of voids here

            ColDivisor = 0
            ColDivisor2 = 0
            '*******************************************
            Dim MyAbove As Integer
            Dim MyTotal As Integer
            Dim DotCountAbove As Integer = 0
            Dim RowCountTotal As Integer = 0
            ' Assigning Int(field 16) / 2 to an Integer rounds half to even: an S2 end of 71 gives
            ' 35.5, stored as 36, and 69 gives 34.5, stored as 34. Field 48 is the floored ink
            ' percentage of columns 1 to that point. For example, 460 dots over 36 columns of 64
            ' cells gives 46000 / 2304 = 19.96, written as 19. With no columns, the minimums make
            ' it 1 / 1, written as "1".
            ColDivisor2 = Int(FeatureArray(16)) / 2
            For YY = 1 To 64
                For XX = 1 To ColDivisor2
                    If HTemp(YY, XX) = 1 Then
                        DotCountAbove = DotCountAbove + 1
                    End If
                Next XX
            Next YY
            RowCountTotal = ColDivisor2 * 64
            DotCountAbove = DotCountAbove * 100
            If RowCountTotal < 2 Then RowCountTotal = 1
            If DotCountAbove < 1 Then DotCountAbove = 1
            FeatureArray(48) = Int(DotCountAbove / RowCountTotal).ToString

            ColDivisor = 0
            ' From here field 50 holds the S2 end plus one in place of the rightmost inked column;
            ' field 52 keeps the earlier value.
            ColDivisor = Int(FeatureArray(16)) + 1          ' S2 start and end position
            FeatureArray(50) = ColDivisor.ToString
            ColDivisor = 0
            ColDivisor2 = 0

            Dim RowCount As Integer = 0
            Dim CurrentPointer As Integer = 0
            ColDivisor = Int(FeatureArray(15))
            ColDivisor2 = Int(FeatureArray(16))
            ' Field 45 is the floored S2 ink percentage. The cell count uses field 16 minus field
            ' 15 as the width, while the dot count includes both end columns. When the width is
            ' not positive the divisor is 1, so the field holds the count times 100.
            For YY = 1 To 64
                For XX = ColDivisor To ColDivisor2
                    If HTemp(YY, XX) = 1 Then
                        RowCount = RowCount + 1
                    End If
                Next XX
            Next YY
            If ColDivisor2 > ColDivisor Then
                CurrentPointer = Int(ColDivisor2 - ColDivisor) * 64
            Else : CurrentPointer = 1
            End If
            RowCount = RowCount * 100
            FeatureArray(45) = Int(RowCount / CurrentPointer).ToString

            ColDivisor = 0                                      'Width segment for S1 and S2 here (X)
            ColDivisor2 = 0
            ' Field 57 adds half the S1 width and half the S2 width, each rounded down after
            ' raising it to at least 2. Widths 31 and 39 give 15 + 19 = 34, and a missing S2 width
            ' still adds 1.
            ColDivisor = Int(FeatureArray(14))
            If Int(FeatureArray(16)) - Int(FeatureArray(15)) > 0 Then
                ColDivisor2 = Int(FeatureArray(16)) - Int(FeatureArray(15))
            Else
            End If
            If ColDivisor2 < 2 Then ColDivisor2 = 2
            If ColDivisor < 2 Then ColDivisor = 2
            FeatureArray(57) = (Int(ColDivisor / 2) + Int(ColDivisor2 / 2)).ToString

            '************************************************** Record Processing here
            Dim RowsEncoding As String
            RowSum = 0
            ' RowsMap(YY) is the ink count of row YY across all columns. The text version built
            ' next is kept only in MyString, which is cleared right after.
            For YY = 1 To 64                                ' Row encoding here
                For XX = 1 To 256
                    If HTemp(YY, XX) = 1 Then
                        RowSum = RowSum + 1
                    End If
                Next XX
                RowsMap(YY) = RowSum
                RowSum = 0
            Next YY
            RowsEncoding = ""
            LineNumber = 555
            For YY = 1 To 64
                RowsEncoding = RowsEncoding & RowsMap(YY).ToString & vbCrLf
            Next YY
            LineNumber = 5551
            MyString = ""           ' This code builds the rows dataset
            MyString = RowsEncoding
            LineNumber = 5552                   ' FOR 1ST S1 LETTER ONLY
            RowSum = 0
            RowsEncoding = ""
            MyString = ""

            LineNumber = 5553
            ' Rowsmap1 limits the row counts to S1 columns 1 to field 14. When field 14 is "0" the
            ' inner loop does not run and every entry is 0.
            For YY = 1 To 64                                ' trim down to S1 first character only
                For XX = 1 To Int(FeatureArray(14))
                    If HTemp(YY, XX) = 1 Then
                        RowSum = RowSum + 1
                    End If
                    LineNumber = 5554
                Next XX
                If YY < 65 Then
                    Rowsmap1(YY) = RowSum
                End If
                LineNumber = 5555
                RowSum = 0
            Next YY
            RowsEncoding = ""
            LineNumber = 5556
            For YY = 1 To 64
                RowsEncoding = RowsEncoding & Rowsmap1(YY).ToString & vbCrLf
            Next YY
            MyString = ""
            LineNumber = 5557
            MyString = RowsEncoding
            RowSum = 0
            RowsEncoding = ""
            MyString = ""
            LineNumber = 5558

            ' RowsMap2 limits the row counts to the S2 columns, field 15 to field 16 inclusive.
            For YY = 1 To 64                                ' Do a for loop to encode the S2 first character only here
                For XX = Int(FeatureArray(15)) To Int(FeatureArray(16))
                    If HTemp(YY, XX) = 1 Then
                        RowSum = RowSum + 1
                    End If
                Next XX
                LineNumber = 5559
                RowsMap2(YY) = RowSum
                RowSum = 0
            Next YY
            RowsEncoding = ""
            For YY = 1 To 64
                RowsEncoding = RowsEncoding & RowsMap2(YY).ToString & vbCrLf
            Next YY
            MyString = ""
            MyString = RowsEncoding

            LineNumber = 55510              ' End of S1 column assessment section of code.
            'Determine Starting Char pos y1

            DotCount = 0
            ' Fields 19 and 20 are the first and last rows with S1 ink, and fields 21 and 22 the
            ' same for S2. A segment with no ink leaves both of its fields at 0.
            For YY = 1 To 64                   ' Find the top of S1 from the row map

                If Rowsmap1(YY) > 0 Then
                    DotCount = YY
                    LineNumber = 55511
                    Exit For
                End If
            Next YY

            LineNumber = 55512
            FeatureArray(19) = DotCount.ToString
            Dim DotS1S2 As Integer
            DotCount = 0
            DotS1S2 = 0
            'Determine Starting Char pos X1
            LineNumber = 55513
            For YY = 1 To 64            ' Find the top of S2 from the row map
                If RowsMap2(YY) > 0 Then
                    DotCount = YY
                    Exit For
                End If
            Next YY
            LineNumber = 55514
            FeatureArray(21) = DotCount.ToString
            DotCount = 0
            DotS1S2 = 0
            LineNumber = 55515
            'Determine Ending char pos Y1
            For YY = 64 To 1 Step -1        ' Find the Bottom Edge of S1 from the row map
                If Rowsmap1(YY) > 0 Then
                    DotCount = YY
                    LineNumber = 55516
                    Exit For
                End If
            Next YY
            LineNumber = 55517

            FeatureArray(20) = DotCount.ToString
            DotCount = 0
            DotS1S2 = 0
            For YY = 64 To 1 Step -1    ' Find the bottom edge of S2 from the row map

                If RowsMap2(YY) > 0 Then
                    DotCount = YY
                    LineNumber = 55518
                    Exit For
                End If
            Next YY
            LineNumber = 55519
            FeatureArray(22) = DotCount.ToString
            DotCount = 0
            DotS1S2 = 0
            LineNumber = 55520
            ' Each height is last row minus first row, one less than the number of rows spanned:
            ' S1 ink in rows 10 to 40 gives field 7 = 30.
            DotCount = Int(FeatureArray(19))        '   Find the S1 height
            DotS1S2 = Int(FeatureArray(20))
            FeatureArray(7) = (DotS1S2 - DotCount).ToString

            DotCount = 0
            DotS1S2 = 0
            DotCount = Int(FeatureArray(21))        '   Find the S2 height
            DotS1S2 = Int(FeatureArray(22))
            FeatureArray(8) = (DotS1S2 - DotCount).ToString
            LineNumber = 55521
            ' DotCount still holds field 21 at this point. If no row has ink, field 21 is also 0,
            ' so field 46 becomes 64. Otherwise field 46 is 64 minus the top inked row; a top row
            ' of 12 gives 52.
            For YY = 1 To 64        '       Find the highest point that the S1/S2 signature
                If RowsMap(YY) > 0 Then
                    DotCount = YY
                    Exit For
                End If
            Next YY
            LineNumber = 55522
            CommentCounter = Int(64 - DotCount)
            FeatureArray(46) = CommentCounter.ToString
            CommentCounter = 0
            RowSum = 0
            ' **********************************************
            LineNumber = 55523
            ' Field 9 is the mean of the S1 and S2 heights, rounded down: 30 and 25 give 27.
            CommentCounter = Int((Int(FeatureArray(7)) + Int(FeatureArray(8))) / 2)  ' Average height of S1/S2 
            FeatureArray(9) = CommentCounter.ToString
            Dim SlantFactor1 As Integer
            DotCount = 0
            DotS1S2 = 0
            SlantFactor1 = 0
            RowSum = 0
            LineNumber = 55524
            ' Field 27 is S1 ink per thousand cells of the S1 columns, and its row sum equals
            ' field 1. With 400 dots and field 14 = 31 it is 400000 / 1984 = 201.6, written as
            ' 201.
            For YY = 1 To 64
                If Rowsmap1(YY) > 0 Then
                    RowSum = RowSum + (Rowsmap1(YY))
                End If
            Next YY
            DotCount = RowSum
            DotS1S2 = Int(Int(FeatureArray(14)) * 64)
            FeatureArray(27) = Int((Int(DotCount * 1000)) / DotS1S2).ToString
            'Repeat for S2 here    *********************************************
            ' Check for divide error for low or empty cells
            LineNumber = 55525
            DotCount = 0
            DotS1S2 = 0
            SlantFactor1 = 0
            RowSum = 0
            ' Field 28 does the same for S2 over (field 16 - field 15) * 64 cells, with the
            ' divisor raised to at least 1.
            For YY = 1 To 64
                If RowsMap2(YY) > 0 Then
                    RowSum = RowSum + (RowsMap2(YY))
                End If
            Next YY
            LineNumber = 55526
            DotCount = RowSum
            DotS1S2 = (Int(FeatureArray(16)) - Int(FeatureArray(15))) * 64
            If DotS1S2 < 1 Then
                DotS1S2 = 1
            End If
            FeatureArray(28) = Int((Int(DotCount * 1000)) / DotS1S2).ToString
            ' ********************************************** Centers of Mass Segments
            LineNumber = 55527
            Dim SlantFactor2 As Integer
            ' In this search and the next, StartRowNumber and EndRowNumber bound the columns, and
            ' StartColNumber and EndColNumber bound the rows. The column range ends at the S2 end
            ' when field 39 is "2", at 256 when it is "3", and otherwise at the S1 end. The rows
            ' are always the S1 rows from field 19 to field 20.
            StartRowNumber = 0
            EndRowNumber = 0
            StartColNumber = 0
            EndColNumber = 0
            SlantFactor2 = Int(Int(FeatureArray(44)) / 2)
            StartRowNumber = Int(FeatureArray(13))
            If FeatureArray(39) = 2 Then
                EndRowNumber = Int(FeatureArray(16))
            Else
                EndRowNumber = Int(FeatureArray(14))
            End If
            If FeatureArray(39) = 3 Then EndRowNumber = 256
            LineNumber = 55528
            StartColNumber = Int(FeatureArray(19))
            EndColNumber = Int(FeatureArray(20))
            RowSum = 0
            ' Ink is counted row by row, left to right, until the count reaches half the total ink
            ' in field 44; XX and YY then hold that pixel's column and row. If the target is never
            ' reached, both loops finish and leave XX and YY one past their end values. If field
            ' 44 is 0 or 1, the target is 0 and the first cell scanned is taken.
            For YY = StartColNumber To EndColNumber                      ' scan horizontal lines here for s1
                For XX = StartRowNumber To EndRowNumber
                    If HTemp(YY, XX) = 1 Then
                        RowSum = RowSum + 1
                    End If
                    If RowSum >= SlantFactor2 Then Exit For
                    'Grab the bottom then the top of the S1 portion of the signature
                Next XX
                If RowSum >= SlantFactor2 Then Exit For
            Next YY
            LineNumber = 55529
            ' Both positions are stored times ten, so column 17 and row 25 become 170 and 250.
            FeatureArray(3) = (XX * 10).ToString
            FeatureArray(31) = (YY * 10).ToString
            LineNumber = 55530
            StartRowNumber = 0
            EndRowNumber = 0
            StartColNumber = 0
            EndColNumber = 0
            SlantFactor2 = 0
            ' Repeats the search over S1 columns 1 to field 14 only, with half the S1 ink in field
            ' 1 as the target. Its result replaces the "1" stored in field 17 earlier.
            SlantFactor2 = Int(Int(FeatureArray(1)) / 2)
            StartRowNumber = Int(FeatureArray(13))
            EndRowNumber = Int(FeatureArray(14))
            StartColNumber = Int(FeatureArray(19))
            EndColNumber = Int(FeatureArray(20))
            RowSum = 0
            'Find the center of the upstroke for S1(Y)****************************
            LineNumber = 55531
            For YY = StartColNumber To EndColNumber ' scan horizontal lines here for s1
                For XX = StartRowNumber To EndRowNumber
                    If HTemp(YY, XX) = 1 Then
                        RowSum = RowSum + 1
                    End If
                    If RowSum >= SlantFactor2 Then Exit For
                    'Grab the first total black for S1
                Next XX
                If RowSum >= SlantFactor2 Then Exit For
            Next YY
            LineNumber = 55532
            FeatureArray(17) = (XX * 10).ToString
            FeatureArray(18) = (YY * 10).ToString
            DotCount = 0
            DotS1S2 = 0
            DotCount = "1"
            ' 64 minus field 46 gives back the top inked row of the whole signature. Field 33 is
            ' therefore half the distance from that row to the S1 bottom, rounded down: top 12 and
            ' S1 bottom 40 give 14.
            DotCount = 64 - Int(FeatureArray(46))
            DotS1S2 = Int(FeatureArray(20))
            FeatureArray(33) = Int((DotS1S2 - DotCount) / 2).ToString
            LineNumber = 55533
            DotCount = 0
            DotS1S2 = 0
            DotCount = FeatureArray(13)
            DotS1S2 = FeatureArray(14)
            Dim DS1 As Integer = Int(FeatureArray(19))
            Dim DS2 As Integer = Int(FeatureArray(20))
            LineNumber = 55534
            ' Field 10 is the gap from the S1 end column to the S2 start, or 0 when S2 does not
            ' start later. Because field 14 is itself the first empty column, one empty column
            ' between the segments gives 1.
            If Int(FeatureArray(15)) > Int(FeatureArray(14)) Then
                InterStroke = Int(FeatureArray(15)) - Int(FeatureArray(14))
            Else
                InterStroke = 0
            End If
            FeatureArray(10) = InterStroke.ToString
            LineNumber = 55535
            Dim InterBottom As Integer
            ' Field 11 is the number of columns from the S2 end to column 255, or 0 when the S2
            ' end is 255 or more.
            If Int(FeatureArray(16)) < 255 Then
                InterBottom = 255 - Int(FeatureArray(16))
            Else
                InterBottom = 0
            End If
            FeatureArray(11) = InterBottom.ToString
            DotCount = 0
            DotS1S2 = 0
            ' Fields 29 and 30 are width over height as a floored percentage, with the height
            ' raised to at least 1. An S1 width of 31 and height of 30 give 3100 / 30 = 103.
            DotCount = Int(FeatureArray(4))
            DotS1S2 = Int(FeatureArray(7))          ' S1 height from before
            If DotS1S2 < 1 Then DotS1S2 = 1
            FeatureArray(29) = (Int((DotCount * 100) / DotS1S2)).ToString
            LineNumber = 55536
            DotCount = 0
            DotS1S2 = 0
            DotCount = Int(FeatureArray(5))
            DotS1S2 = Int(FeatureArray(8))
            If DotS1S2 < 1 Then DotS1S2 = 1
            FeatureArray(30) = (Int((DotCount * 100) / DotS1S2)).ToString
            DotCount = 0
            DotS1S2 = 0

            ' Field 41 takes the larger of the S1 and S2 heights, counting the S2 height as at
            ' least 1. It may be replaced near the end when it is below 10.
            DotCount = (Int(FeatureArray(20)) - Int(FeatureArray(19)))
            DotS1S2 = (Int(FeatureArray(22)) - Int(FeatureArray(21)))
            If DotS1S2 < 1 Then DotS1S2 = 1

            If DotCount >= DotS1S2 Then
                FeatureArray(41) = DotCount.ToString
            End If
            If DotS1S2 > DotCount Then
                FeatureArray(41) = DotS1S2.ToString
            End If
            ' Do top half and bottom half density here
            LineNumber = 55537
            Dim DotSum As Integer
            DotCount = 0                        ' Get the top half density here.
            DotS1S2 = 0
            DotSum = 0
            SlantFactor1 = 0
            DotCount = 1
            DotS1S2 = 256
            ' Measures top-half density per thousand over rows 1 to 32 and all 256 columns. The
            ' divisor is (256 - 1) * 64 = 16320, so 1632 dots give 100.
            For YY = 1 To 32
                For XX = DotCount To DotS1S2
                    If HTemp(YY, XX) = 1 Then
                        DotSum = DotSum + 1
                    End If
                Next XX
            Next YY
            If DotS1S2 > DotCount Then
                SlantFactor1 = Int(DotS1S2 - DotCount) * 64
            Else : SlantFactor1 = 1
            End If
            DotSum = DotSum * 1000
            FeatureArray(40) = (Int(DotSum / SlantFactor1)).ToString

            DotCount = 0
            DotS1S2 = 0
            DotSum = 0
            SlantFactor1 = 0
            DotCount = 1
            DotS1S2 = 256
            LineNumber = 55539
            ' The bottom half covers rows 32 to 64, so row 32 counts in both halves; the divisor
            ' is again 16320.
            For YY = 32 To 64
                For XX = DotCount To DotS1S2
                    If HTemp(YY, XX) = 1 Then
                        DotSum = DotSum + 1
                    End If
                Next XX
            Next YY
            If DotS1S2 > DotCount Then
                SlantFactor1 = Int(DotS1S2 - DotCount) * 64
            Else : SlantFactor1 = 1
            End If
            DotSum = DotSum * 1000

            FeatureArray(42) = (Int(DotSum / SlantFactor1)).ToString
            DotCount = 0
            DotS1S2 = 0
            LineNumber = 55540
            ' Field 43 is the lowest row holding any ink, or 0 on an empty grid.
            For YY = 64 To 1 Step -1
                For XX = 1 To 256
                    If HTemp(YY, XX) = 1 Then
                        DotS1S2 = YY
                        Exit For
                    End If
                Next XX
                If DotS1S2 > 0 Then Exit For
            Next YY

            FeatureArray(43) = DotS1S2.ToString

            Dim SlantFactor3, SlantFactor5, SlantFactor6, SlantFactor7, SlantFactor8, SlantV As Integer
            Dim SignatureOffset1, SignatureOffset2, YY6 As Integer
            SlantFactor1 = 0
            SlantFactor6 = 0
            SlantFactor7 = 0
            SlantFactor8 = 0
            SlantV = 0
            SlantFactor3 = 800
            MyAbove = 0
            MyTotal = 0
            SignatureOffset1 = 0
            SignatureOffset2 = 0
            LineNumber = 55542
            SlantFactor5 = 0
            DotS1S2 = 0
            YY6 = 0
            SlantFactor1 = 0
            ' SlantFactor6 is the column of the 192nd ink pixel in row-by-row order. With 191 dots
            ' or fewer it stays 0 and is then raised to 5.
            For YY = 1 To 64
                For XX = 1 To 256
                    If HTemp(YY, XX) > 0 Then SlantFactor1 = SlantFactor1 + 1
                    If SlantFactor1 > CInt(191) Then
                        SlantFactor6 = XX
                        Exit For
                    End If
                Next XX
                If SlantFactor1 > CInt(191) Then Exit For
            Next YY
            If SlantFactor6 < 5 Then SlantFactor6 = 5
            LineNumber = 55543
            ' SlantFactor7 is the first row with ink in columns 1 to 3, and SlantFactor8 the first
            ' row with ink in the two columns ending at SlantFactor6. Either stays 0 when nothing
            ' is found. SlantFactor6 is kept for the S2 slant further down.
            For YY = 1 To 64            ' Find Speed up X for S1 here to calculate speed line for second part of the segment.
                For XX = 1 To 3
                    If HTemp(YY, XX) > 0 Then
                        SlantFactor7 = YY
                        Exit For
                    End If
                Next XX
                If SlantFactor7 > 0 Then Exit For
            Next YY
            For YY = 1 To 64            ' Find speed line for S1 here
                For XX = SlantFactor6 - 1 To SlantFactor6
                    If HTemp(YY, XX) > 0 Then
                        SlantFactor8 = YY
                        Exit For
                    End If
                Next XX
                If SlantFactor8 > 0 Then Exit For
            Next YY
            LineNumber = 55544
            Dim MasterFirst2, SampleFirst2 As String
            ' NewListr is stored in field 23 here, but the field is assigned again further down.
            ' The value that reaches the record is NewListr after it has been cut to 8 characters.
            NewListr = CalculateS1FirstCharacter()
            FeatureArray(23) = NewListr
            ' Both branches store the same call's result in field 26; which one runs depends on
            ' SignatureType, which was set to "SAMPLE" at the start.
            If SignatureType = "MASTER" Then
                MasterFirst2 = CalculateS2FirstCharacter()
                FeatureArray(26) = MasterFirst2
            End If
            If SignatureType = "SAMPLE" Then
                SampleFirst2 = CalculateS2FirstCharacter()
                FeatureArray(26) = SampleFirst2
            End If
            LineNumber = 55545
            Dim SlantL As Integer = 0
            Dim SlantS As Integer = 0
            Dim SlantT As Integer = 0
            ' SlantL and SlantS come from the two segment slant builders, and SlantT is their sum,
            ' taken before the mapping below.
            SlantL = BuildSeg1SlantValues()
            FeatureArray(54) = SlantL.ToString
            LineNumber = 55546
            SlantS = BuildSeg2SlantValues()
            LineNumber = 55547
            FeatureArray(34) = SlantS.ToString
            LineNumber = 55548
            SlantT = SlantL + SlantS
            LineNumber = 55549
            FeatureArray(6) = SlantT.ToString
            LineNumber = 55576
            If NewListr = "" Then NewListr = "0"
            If NewListr2 = "" Then NewListr2 = "0"
            ' A slant of exactly 1 is recorded as 0. SlantT was summed before this, so SlantL = 1
            ' and SlantS = 3 give SlantT = 4 while SlantL is stored as 0; a SlantT of 1 itself
            ' becomes 0.
            If SlantL = 1 Then SlantL = 0
            If SlantS = 1 Then SlantS = 0
            If SlantT = 1 Then SlantT = 0
            LineNumber = 55577
            LineNumber = 55590
            LineNumber = 55591
            LineNumber = 55578
            ' Left keeps the first 8 characters so the value fits one record field; the padding
            ' step would otherwise keep the last 8 instead.
            If Len(NewListr) > 8 Then NewListr = Left(NewListr, 8)
            LineNumber = 55579
            If Len(NewListr2) > 8 Then NewListr2 = Left(NewListr2, 8)
            LineNumber = 55580
            ' These assignments are replaced further down by NewListr and NewListr2, which are
            ' what fields 23 and 26 finally hold.
            If SignatureType = "MASTER" Then
                FeatureArray(23) = NewSegOneListr.ToString
                LineNumber = 55550
                FeatureArray(26) = MasterS2FirstCharBinary.ToString
            End If
            If SignatureType = "SAMPLE" Then
                FeatureArray(23) = NewSegOneListr.ToString
                LineNumber = 55550
                FeatureArray(26) = SampleS2FirstCharBinary.ToString
            End If
            LineNumber = 55551
            ' Fields 6, 54 and 34 are rewritten with the values after the 1-to-0 mapping.
            FeatureArray(6) = SlantT.ToString
            LineNumber = 55552
            FeatureArray(54) = SlantL.ToString
            LineNumber = 55553
            FeatureArray(34) = SlantS.ToString

            LineNumber = 55547
            ' Calculate the slant for S2 here
            ColDivisor = 0                  ' set temp variables to zero
            ColDivisor2 = 0
            DotCount = 0
            ' DotS1S2 keeps the S1 column of the 192nd dot so it can be put back into SlantFactor6
            ' after the S2 count below.
            DotS1S2 = SlantFactor6    ' Save the original starting position of the top protrusion
            SlantFactor6 = 0
            SlantFactor7 = 0
            SlantFactor8 = 0
            SlantV = 0
            ColDivisor = Val(FeatureArray(15))
            ' Starting at the S2 start column in each row, this finds the column of the 192nd ink
            ' pixel, though that value is replaced by the saved S1 column before use. SlantFactor7
            ' is then the first row with ink in the four columns from the S2 start.
            For YY = 1 To 64
                For XX = ColDivisor To 256
                    If HTemp(YY, XX) > 0 Then DotCount = DotCount + 1      ' ADD ONE TO COUNTER
                    If DotCount > CInt(191) Then SlantFactor6 = XX : Exit For
                Next XX
                If DotCount > CInt(191) Then Exit For
            Next YY
            LineNumber = 55548
            ColDivisor2 = ColDivisor + 3
            For YY = 1 To 64
                For XX = ColDivisor To ColDivisor2
                    If HTemp(YY, XX) > 0 Then SlantFactor7 = YY : Exit For
                Next XX
                If SlantFactor7 > 0 Then Exit For
            Next YY


            SlantFactor6 = DotS1S2

            ' SlantFactor8 is found again, as the first row with ink in the two columns ending at
            ' the restored S1 column.
            For YY = 1 To 64
                For XX = SlantFactor6 - 1 To SlantFactor6
                    If HTemp(YY, XX) > 0 Then SlantFactor8 = YY : Exit For
                Next XX
                If SlantFactor8 > 0 Then Exit For
            Next YY

            ' The slant is the row difference over the column distance, times 1000. Rows 20 and 12
            ' over columns 40 and 32 give 8 * 1000 / 8 = 1000.
            DotCount = SlantFactor7 - SlantFactor8
            ' If the saved column equals the S2 start, the base is taken as 1.
            ColDivisor = Math.Abs(SlantFactor6 - ColDivisor)        ' Get the base of the small rectangle here
            If ColDivisor < 1 Then ColDivisor = 1

            SlantV = Int((DotCount * 1000) / ColDivisor)

            ' A negative rise is mapped to its distance from -500. Rows 12 and 20 over the same
            ' columns give -1000, then -1500, stored as 1500. Field 34 is assigned again from
            ' SlantS further down, and that later value is what reaches the record.
            If DotCount < 0 Then            '   Need to invert the slant factor here
                SlantV = SlantV - 500
                SlantV = Math.Abs(SlantV)
                FeatureArray(34) = SlantV.ToString
            Else
                FeatureArray(34) = SlantV.ToString
            End If
            ' Second slant formula
            Dim SlantX, SlantY, SlantZ As Integer
            Dim SlantA1, SlantA2, SlantA3, SlantA4, SlantA5, SlantA6, SlantA7, SlantA8, SlantA9, SlantA10 As Integer
            SlantX = 0
            SlantA1 = 0
            SlantA2 = 0
            SlantA3 = 0
            SlantA4 = 0
            SlantY = 800
            SlantA5 = 0
            SlantA6 = 0
            SlantA7 = 0
            SlantA8 = 0
            SlantA9 = 0
            SlantZ = 0
            SlantA10 = 0
            ' The SlantA variables repeat the S2 measurements. SlantA1 is the column of the 192nd
            ' ink pixel from the S2 start, at least 5. SlantA2 is the first inked row in the four
            ' columns from the S2 start, and SlantA3 the first inked row in the two columns ending
            ' at SlantA1. SlantA4 divides the rise times 1000 by SlantA1 itself.
            ColDivisor = Val(FeatureArray(15))
            DotCount = 0
            For YY = 1 To 64
                For XX = ColDivisor To 256
                    If HTemp(YY, XX) > 0 Then DotCount = DotCount + 1
                    If DotCount > CInt(191) Then SlantA1 = XX : Exit For
                Next XX
                If DotCount > CInt(191) Then Exit For
            Next YY
            If SlantA1 < 5 Then SlantA1 = 5
            For YY = 1 To 64
                For XX = ColDivisor To 3 + ColDivisor
                    If HTemp(YY, XX) > 0 Then SlantA2 = YY : Exit For
                Next XX
                If SlantA2 > 0 Then Exit For
            Next YY

            For YY = 1 To 64
                For XX = SlantA1 - 1 To SlantA1
                    If HTemp(YY, XX) > 0 Then SlantA3 = YY : Exit For
                Next XX
                If SlantA3 > 0 Then Exit For
            Next YY
            DotCount = SlantA2 - SlantA3
            ColDivisor = Math.Abs(SlantA1)        ' Get the base of the small rectangle here
            SlantA4 = Int((DotCount * 1000) / ColDivisor)

            SlantA5 = SlantA3
            SlantA6 = SlantA2
            SlantA9 = SlantA1

            ' These are the values for fields 23, 26, 6, 54 and 34 that reach the record; the
            ' Integer slants are converted to text on assignment.
            FeatureArray(23) = NewListr
            FeatureArray(26) = NewListr2
            FeatureArray(6) = SlantT
            FeatureArray(54) = SlantL
            FeatureArray(34) = SlantS
            FeatureArray(6) = SlantT
            FeatureArray(54) = SlantL
            FeatureArray(34) = SlantS

            Dim S1SlantVal, S2SlantVal As Integer
            S1SlantVal = 0
            S2SlantVal = 0
            S1SlantVal = Val(FeatureArray(54))
            S2SlantVal = Val(FeatureArray(34))

            ' S1 inter top
            ColDivisor = 0
            ColDivisor2 = 0
            Dim TopProtrusion As Integer = 0
            Dim S1EndX As Integer = Int(Val(FeatureArray(14)))
            Dim TopY1 As Integer = 0
            Dim TopX1 As Integer = 0
            Dim TopY2 As Integer = 0
            Dim TopX2 As Integer = 0
            ' The first S1 ink pixel in row-by-row order gives TopY1 and TopX1. From that row
            ' downward, the first pixel at least 10 columns further right, still within S1, gives
            ' TopX2. Field 36 is TopX2 - TopX1, or 1 when no such pixel exists; a top pixel at
            ' column 5 with the next one at column 18 gives 13.
            For YY = 1 To 64
                For XX = 1 To S1EndX
                    If HTemp(YY, XX) > 0 Then
                        TopY1 = YY
                        TopX1 = XX
                        Exit For
                    End If
                Next XX
                If TopX1 > 0 Then Exit For
            Next YY
            ' TopProtrusion keeps the column of the first S1 pixel for field 53.
            TopProtrusion = TopX1
            For YY = TopY1 To 64
                For XX = TopX1 + 10 To S1EndX
                    If HTemp(YY, XX) > 0 Then
                        TopY2 = YY
                        TopX2 = XX
                        Exit For
                    End If
                Next XX
                If TopX2 > 0 Then Exit For
            Next YY
            If TopX2 > 0 Then
                ColDivisor2 = TopX2 - TopX1
            Else
                ColDivisor2 = 1
            End If
            FeatureArray(36) = ColDivisor2.ToString

            ' S2 inter top
            ColDivisor = 0
            ColDivisor2 = 0
            Dim S2EndX As Integer = Int(Val(FeatureArray(16)))
            TopY1 = 0
            TopX1 = 0
            TopY2 = 0
            TopX2 = 0
            ' Repeats the top measurement over the columns from the S1 end to the S2 end, giving
            ' field 37.
            For YY = 1 To 64
                For XX = S1EndX To S2EndX
                    If HTemp(YY, XX) > 0 Then
                        TopY1 = YY
                        TopX1 = XX
                        Exit For
                    End If
                Next XX
                If TopX1 > 0 Then Exit For
            Next YY
            For YY = TopY1 To 64
                For XX = TopX1 + 10 To S2EndX
                    If HTemp(YY, XX) > 0 Then
                        TopY2 = YY
                        TopX2 = XX
                        Exit For
                    End If
                Next XX
                If TopX2 > 0 Then Exit For
            Next YY
            If TopX2 > 0 Then
                ColDivisor2 = TopX2 - TopX1
            Else
                ColDivisor2 = 1
            End If
            FeatureArray(37) = ColDivisor2.ToString

            ' Vertical center row
            Dim DotRun As Integer = 0
            ColDivisor = 0
            ColDivisor2 = 0
            Dim HalfDots As Integer = Int(Val(FeatureArray(44)) / 2)
            ' Field 47 is the column of the pixel where the running row-by-row ink count reaches
            ' half of field 44, or 0 on an empty grid.
            For YY = 1 To 64
                For XX = 1 To 256
                    If HTemp(YY, XX) > 0 Then
                        DotRun = DotRun + 1
                        If DotRun >= HalfDots Then
                            ColDivisor = XX
                            Exit For
                        End If
                    End If
                Next XX
                If ColDivisor > 0 Then Exit For
            Next YY
            FeatureArray(47) = Int(ColDivisor).ToString
            ColDivisor = 0
            ColDivisor2 = 0
            ColDivisor = Val(FeatureArray(7))
            ColDivisor2 = Val(FeatureArray(8))
            ' Field 55 uses the same formula as field 9.
            FeatureArray(55) = Int((ColDivisor + ColDivisor2) / 2).ToString      ' Average height
            ColDivisor = Int(Val(FeatureArray(20))) - Int(Val(FeatureArray(19)))
            ColDivisor2 = Int(Val(FeatureArray(9)))
            If ColDivisor2 < 1 Then ColDivisor2 = 1
            ' Field 35 is the S1 height as a floored percentage of the average height. Heights 30
            ' and 20 average 25, giving 3000 / 25 = 120.
            FeatureArray(35) = Int((ColDivisor * 100) / ColDivisor2).ToString    ' FLHR
            FeatureArray(53) = TopProtrusion.ToString

            ColDivisor2 = 0                         ' First bottom protrusion
            ' Field 49 is the leftmost column in the lowest inked row.
            For YY = 64 To 1 Step -1
                For XX = 1 To 256
                    If HTemp(YY, XX) > 0 Then
                        ColDivisor2 = XX
                        Exit For
                    End If
                Next XX
                If ColDivisor2 > 0 Then Exit For
            Next YY
            FeatureArray(49) = ColDivisor2.ToString

            Dim HorizontalVoids As Integer = 0      ' Number of horizontal voids
            Dim RowDots As Integer = 0
            StartRowNumber = 0
            EndRowNumber = 0
            StartColNumber = 0
            EndColNumber = 0
            StartRowNumber = Int(FeatureArray(13))
            EndRowNumber = Int(FeatureArray(14))
            StartColNumber = Int(FeatureArray(19))
            EndColNumber = Int(FeatureArray(20))
            RowSum = 0
            ' Field 56 counts the rows between the S1 top and bottom that have no ink in columns 1
            ' to the S1 end. Two strokes separated by a blank row give at least 1.
            For YY = StartColNumber To EndColNumber
                For XX = StartRowNumber To EndRowNumber
                    If HTemp(YY, XX) > 0 Then
                        RowDots = RowDots + 1
                    Else
                    End If
                Next XX
                If RowDots > 0 Then
                    RowDots = 0
                Else
                    RowDots = 0
                    HorizontalVoids = HorizontalVoids + 1
                End If
            Next YY
            FeatureArray(56) = HorizontalVoids.ToString

            ' S1 inter bottom
            ColDivisor = 0
            ColDivisor2 = 0
            S1EndX = Int(Val(FeatureArray(14)))
            Dim BottomY1 As Integer = 0
            Dim BottomX1 As Integer = 0
            Dim BottomY2 As Integer = 0
            Dim BottomX2 As Integer = 0
            ' Mirrors the S1 top measurement: it takes the lowest S1 row and its leftmost pixel,
            ' then moves upward to the first pixel at least 10 columns further right. Field 24 is
            ' the column difference, or 1 when none is found.
            For YY = 64 To 1 Step -1
                For XX = 1 To S1EndX
                    If HTemp(YY, XX) > 0 Then
                        BottomY1 = YY
                        BottomX1 = XX
                        Exit For
                    End If
                Next XX
                If BottomX1 > 0 Then Exit For
            Next YY
            For YY = BottomY1 To 1 Step -1
                For XX = BottomX1 + 10 To S1EndX
                    If HTemp(YY, XX) > 0 Then
                        BottomY2 = YY
                        BottomX2 = XX
                        Exit For
                    End If
                Next XX
                If BottomX2 > 0 Then Exit For
            Next YY
            If BottomX2 > 0 Then
                ColDivisor2 = BottomX2 - BottomX1
            Else
                ColDivisor2 = 1
            End If
            FeatureArray(24) = ColDivisor2.ToString

            ' S2 inter bottom
            ColDivisor = 0
            ColDivisor2 = 0
            Dim S2EndX2 As Integer = Int(Val(FeatureArray(16)))
            BottomY1 = 0
            BottomX1 = 0
            BottomY2 = 0
            BottomX2 = 0
            ' Repeats the bottom measurement over the columns from the S1 end to the S2 end,
            ' giving field 25.
            For YY = 64 To 1 Step -1
                For XX = S1EndX To S2EndX
                    If HTemp(YY, XX) > 0 Then
                        BottomY1 = YY
                        BottomX1 = XX
                        Exit For
                    End If
                Next XX
                If BottomX1 > 0 Then Exit For
            Next YY
            For YY = BottomY1 To 1 Step -1
                For XX = BottomX1 + 10 To S2EndX
                    If HTemp(YY, XX) > 0 Then
                        BottomY2 = YY
                        BottomX2 = XX
                        Exit For
                    End If
                Next XX
                If BottomX2 > 0 Then Exit For
            Next YY
            If BottomX2 > 0 Then
                ColDivisor2 = BottomX2 - BottomX1
            Else
                ColDivisor2 = 1
            End If
            FeatureArray(25) = ColDivisor2.ToString

            Dim MostRight As Integer
            ' MostRight is the S1 height again, and it replaces field 41 when the larger height is
            ' below 10.
            MostRight = Abs(Int(FeatureArray(19)) - Int(FeatureArray(20)))
            If Int(FeatureArray(41)) < 10 Then FeatureArray(41) = MostRight.ToString            ' Get overall height
            MyString = ""
            ' Each field is prefixed with eight zeros and its last 8 characters are kept. So "35"
            ' becomes "00000035", "-5" becomes "000000-5", and a 9-character value loses its first
            ' character. Field n starts at character (n - 1) * 8 + 1, so field 14 occupies
            ' characters 105 to 112.
            MyString = Right("00000000" & FeatureArray(1), 8) & Right("00000000" & FeatureArray(2), 8)
            MyString = MyString & Right("00000000" & FeatureArray(3), 8) & Right("00000000" & FeatureArray(4), 8)
            MyString = MyString & Right("00000000" & FeatureArray(5), 8) & Right("00000000" & FeatureArray(6), 8)
            MyString = MyString & Right("00000000" & FeatureArray(7), 8) & Right("00000000" & FeatureArray(8), 8)
            MyString = MyString & Right("00000000" & FeatureArray(9), 8) & Right("00000000" & FeatureArray(10), 8)
            MyString = MyString & Right("00000000" & FeatureArray(11), 8) & Right("00000000" & FeatureArray(12), 8)
            MyString = MyString & Right("00000000" & FeatureArray(13), 8) & Right("00000000" & FeatureArray(14), 8)
            MyString = MyString & Right("00000000" & FeatureArray(15), 8) & Right("00000000" & FeatureArray(16), 8)
            MyString = MyString & Right("00000000" & FeatureArray(17), 8) & Right("00000000" & FeatureArray(18), 8)
            MyString = MyString & Right("00000000" & FeatureArray(19), 8) & Right("00000000" & FeatureArray(20), 8)
            MyString = MyString & Right("00000000" & FeatureArray(21), 8) & Right("00000000" & FeatureArray(22), 8)
            MyString = MyString & Right("00000000" & FeatureArray(23), 8) & Right("00000000" & FeatureArray(24), 8)
            MyString = MyString & Right("00000000" & FeatureArray(25), 8) & Right("00000000" & FeatureArray(26), 8)
            MyString = MyString & Right("00000000" & FeatureArray(27), 8) & Right("00000000" & FeatureArray(28), 8)
            MyString = MyString & Right("00000000" & FeatureArray(29), 8) & Right("00000000" & FeatureArray(30), 8)
            MyString = MyString & Right("00000000" & FeatureArray(31), 8) & Right("00000000" & FeatureArray(32), 8)
            MyString = MyString & Right("00000000" & FeatureArray(33), 8) & Right("00000000" & FeatureArray(34), 8)
            MyString = MyString & Right("00000000" & FeatureArray(35), 8) & Right("00000000" & FeatureArray(36), 8)
            MyString = MyString & Right("00000000" & FeatureArray(37), 8) & Right("00000000" & FeatureArray(38), 8)
            MyString = MyString & Right("00000000" & FeatureArray(39), 8) & Right("00000000" & FeatureArray(40), 8)
            MyString = MyString & Right("00000000" & FeatureArray(41), 8) & Right("00000000" & FeatureArray(42), 8)
            MyString = MyString & Right("00000000" & FeatureArray(43), 8) & Right("00000000" & FeatureArray(44), 8)
            MyString = MyString & Right("00000000" & FeatureArray(45), 8) & Right("00000000" & FeatureArray(46), 8)
            MyString = MyString & Right("00000000" & FeatureArray(47), 8) & Right("00000000" & FeatureArray(48), 8)
            MyString = MyString & Right("00000000" & FeatureArray(49), 8) & Right("00000000" & FeatureArray(50), 8)
            MyString = MyString & Right("00000000" & FeatureArray(51), 8) & Right("00000000" & FeatureArray(52), 8)
            MyString = MyString & Right("00000000" & FeatureArray(53), 8) & Right("00000000" & FeatureArray(54), 8)
            MyString = MyString & Right("00000000" & FeatureArray(55), 8) & Right("00000000" & FeatureArray(56), 8)
            MyString = MyString & Right("00000000" & FeatureArray(57), 8)

            ' The result is assigned inside the Using block, and End Using disposes the memory
            ' stream before the function returns.
            GetESString = MyString
        End Using
        Exit Function
CatchError:
        ' The message shows SignatureType, the last progress code in LineNumber, the current kk
        ' and the error text. Err.Clear then resets the error state before the function exits.
        MsgBox("Line 27117 ERROR encountered for " & SignatureType & " at " & LineNumber.ToString & " kk = " & kk.ToString & " was " & ErrorToString())
        Call Err.Clear()
        Exit Function
    End Function
End Class
