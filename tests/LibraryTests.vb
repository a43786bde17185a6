''' <summary>
''' The library's record, master template and scoring, called as frmMain calls them.
''' </summary>
Public Class LibraryTests
    <Fact>
    Public Sub GetESStringGivesTheSameRecordForTheSameImageAndAnotherForAnotherSignature()
        Dim Recognition As New IxsaTix.IxsaTix
        Dim ImageA As String = DrawSignature(SignatureA)
        Dim RecordA As String = Recognition.GetESString(ImageA)
        Assert.Equal(456, Len(RecordA))
        Assert.Equal(RecordA, Recognition.GetESString(ImageA))
        Assert.NotEqual(RecordA, Recognition.GetESString(DrawSignature(SignatureB)))
    End Sub

    <Fact>
    Public Sub GetMasterES22CarriesEachValueOfTheRecordInItsBlock()
        Dim Recognition As New IxsaTix.IxsaTix
        Dim Record As String = Recognition.GetESString(DrawSignature(SignatureA))
        Dim Master As String = Recognition.GetMasterES22(Record)
        Assert.Equal(1392, Len(Master))
        For Feature As Integer = 1 To 57
            Assert.Equal(Mid(Record, 8 * Feature - 7, 8), Mid(Master, 24 * Feature + 1, 8))
        Next
    End Sub

    <Fact>
    Public Sub CompareSignatures22RefusesAnInstanceThatIsNotAuthorized()
        Dim Recognition As New IxsaTix.IxsaTix
        Assert.Equal("Not Authorized", Recognition.CompareSignatures22(New String("0"c, 1392), New String("0"c, 456)))
    End Sub

    <Fact>
    Public Sub ThePrecisionLevelChangesTheScoreOfTheSamePair()
        Dim Recognition As New IxsaTix.IxsaTix
        Dim Master As String = Recognition.GetMasterES22(Recognition.GetESString(DrawSignature(SignatureA)))
        Dim Sample As String = Recognition.GetESString(DrawSignature(SignatureA2))
        Recognition.SetPrecisionLevel(10)
        Dim StrictScore As Integer = CInt(Val(Recognition.CompareSignatures22(Master, Sample)))
        Recognition.SetPrecisionLevel(9)
        Dim LooserScore As Integer = CInt(Val(Recognition.CompareSignatures22(Master, Sample)))
        ' Level 10 counts Good alone; levels 9 to 1 count Unsure with Good.
        Assert.True(LooserScore > StrictScore, LooserScore & " should exceed " & StrictScore)
    End Sub

    <Fact>
    Public Sub AFeatureCountsAgainstTheScoreWhenOnlyTheMasterIsZero()
        Dim Recognition As New IxsaTix.IxsaTix
        Recognition.GetESString(DrawSignature(SignatureA))
        Recognition.SetPrecisionLevel(7)
        Dim Record As String = "00000000" & String.Concat(Enumerable.Repeat("00000040", 56))
        Dim Master As String = Recognition.GetMasterES22(Record)
        Assert.Equal("100", Recognition.CompareSignatures22(Master, Record))
        ' Feature 1 is 0 in both: still a full match. Only the sample has a value: it counts Bad.
        Dim Different As String = "00000040" & Mid(Record, 9)
        Assert.True(Val(Recognition.CompareSignatures22(Master, Different)) < 100)
    End Sub
End Class
