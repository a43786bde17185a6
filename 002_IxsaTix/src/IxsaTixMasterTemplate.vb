' Builds a long master string by pairing each 8-character block of the input with four 4-digit
' values from one FinalResults row. FinalResults is refreshed before use, and each input block i
' is paired with row i+1. Two helpers return a file's bytes, one as Base64 text and one as the
' decoded byte array.
Imports System.IO

Partial Public Class IxsaTix

    Private Function DeriveLargeMaster22(ByVal SmallMaster As String) As String
        Dim FieldBlock As String = "00000000"
        Dim SNum0 As String = "0000"
        Dim SL0 As Integer = 0
        Dim SNum1 As String = "0000"
        Dim SL1 As Integer = 0
        Dim SNum2 As String = "0000"
        Dim SL2 As Integer = 0
        Dim SNum3 As String = "0000"
        Dim SL3 As Integer = 0
        Dim LargeMaster As String = ""

        GetValuesForFinalResults()

        ' With a full 456-character input, the result is 24 + 57 × 24 = 1392 characters.
        LargeMaster = "000000000000000000000000" 'reset this to 00s each time
        For i As Integer = 0 To 56 'loops through each of the 57 elements (0 - 56)
            If i = 0 Then
                FieldBlock = Mid(SmallMaster, 1, 8)
            Else
                ' Mid gives a short or empty block once SmallMaster runs out, so inputs under 456
                ' characters yield blocks under 8.
                FieldBlock = Mid(SmallMaster, (i * 8) + 1, 8)
            End If

            ' Rows 1 to 57 are read, so FinalResults needs at least 58 rows.
            SL0 = FinalResults(i + 1, 0)
            ' Right keeps only the last four characters, so 7 becomes "0007" and 12345 becomes
            ' "2345".
            SNum0 = Right("0000" & SL0.ToString, 4)

            SL1 = FinalResults(i + 1, 1)
            SNum1 = Right("0000" & SL1.ToString, 4)

            SL2 = FinalResults(i + 1, 2)
            SNum2 = Right("0000" & SL2.ToString, 4)

            SL3 = FinalResults(i + 1, 3)
            SNum3 = Right("0000" & SL3.ToString, 4)

            LargeMaster = LargeMaster & FieldBlock & SNum0 & SNum1 & SNum2 & SNum3
        Next
        Return LargeMaster
    End Function

    Private Function ConvertFileToBase64(ByVal fileName As String) As String
        Return Convert.ToBase64String(File.ReadAllBytes(fileName))
    End Function

    Private Function ConvertFileToByte(ByRef MyFileName As String) As Byte()
        ' Encoding to Base64 and decoding again returns the file's bytes unchanged.
        Return Convert.FromBase64String(ConvertFileToBase64(MyFileName))
    End Function

End Class
