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
    Public Sub GetESStringLeavesTheClipboardAlone()
        Clipboard.SetText("kept")
        Assert.Equal(456, Len(New IxsaTix.IxsaTix().GetESString(DrawSignature(SignatureA))))
        Assert.Equal("kept", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub ASecondImageOnTheSameInstanceGivesTheRecordOfANewInstance()
        ' The orange guide line is coloured marking, not ink, and is left out of the record.
        Dim OnAForm As String = DrawSignature(SignatureB, GuideLine:=True)
        Dim Recognition As New IxsaTix.IxsaTix
        Recognition.GetESString(DrawSignature(SignatureA))
        Assert.Equal(New IxsaTix.IxsaTix().GetESString(OnAForm), Recognition.GetESString(OnAForm))
    End Sub

    <Fact>
    Public Sub AFlatSignatureOnePixelHighGivesANumberInEveryField()
        Dim Flat As Point()() = {New Point() {New Point(20, 50), New Point(150, 50)}, New Point() {New Point(200, 50), New Point(350, 50)}}
        Assert.Matches("^[0-9.-]{456}$", New IxsaTix.IxsaTix().GetESString(DrawSignature(Flat, PenWidth:=1)))
    End Sub

    <Fact>
    Public Sub SegmentFieldsCountThreeStrokesAndAMissingBottomPoint()
        Dim Recognition As New IxsaTix.IxsaTix
        Dim ThreeStrokes As Point()() = {
            New Point() {New Point(10, 80), New Point(40, 10), New Point(70, 80)},
            New Point() {New Point(150, 70), New Point(180, 20), New Point(210, 60)},
            New Point() {New Point(300, 15), New Point(340, 75)}}
        ' Field 39 is the number of segments.
        Assert.Equal("00000003", Mid(Recognition.GetESString(DrawSignature(ThreeStrokes)), 305, 8))
        ' Field 25 is the second segment's inter-bottom span, 1 when no ink lies ten columns right
        ' of its lowest point, as at the end of A's second stroke.
        Assert.Equal("00000001", Mid(Recognition.GetESString(DrawSignature(SignatureA)), 193, 8))
    End Sub

    <Fact>
    Public Sub SegmentsThatBeginWithASolidBarHaveTheFirstZoneOfTheirCharacterInked()
        ' Field 26, the second segment's first character, gains bit 1 when its first zone, at the
        ' left edge, holds more than 50 dots over all its columns. A 16-pixel bar also puts the
        ' 192nd dot of the second segment in its first column.
        Dim FromTheEdge As Point()() = {
            New Point() {New Point(0, 80), New Point(10, 80), New Point(40, 10), New Point(70, 80), New Point(90, 40), New Point(120, 70)},
            SignatureA(1)}
        For Each BarWidth As Integer In {8, 16}
            Dim Record As String = New IxsaTix.IxsaTix().GetESString(DrawSignature(FromTheEdge, BarWidth:=BarWidth))
            Assert.Equal(1, CInt(Val(Mid(Record, 201, 8))) Mod 2)
        Next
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
