''' <summary>
''' What frmMain does for a user, behind the licence gate: the form is created directly, in a new
''' working folder that holds its database.
''' </summary>
Public Class MainFormTests
    Implements IDisposable

    ''' <summary>
    ''' Every form from OpenMainForm is collected here and disposed in Dispose, so no test leaves a
    ''' form open for the next.
    ''' </summary>
    Private ReadOnly OpenedForms As New List(Of Form)

    Public Sub New()
        ' xUnit builds a new instance for each test, so each test starts in its own empty folder
        ' with an empty database; "Database Count = 0" relies on it.
        UseNewWorkingFolder()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Opened As Form In OpenedForms
            Opened.Dispose()
        Next
    End Sub

    Private Function OpenMainForm() As frmMain
        Dim Form As New frmMain
        OpenedForms.Add(Form)
        ' Show raises Load, where the form fills in its version, serial number and database count.
        Form.Show()
        Return Form
    End Function

    ''' <summary>Enters the account number, leaves the box, and opens the image with Open.</summary>
    Private Sub OpenImage(ByVal Form As frmMain, ByVal Account As String, ByVal ImageFile As String)
        Form.txtNumber.Text = Account
        ' The account number is processed when the box loses focus, for example "5551234" becomes
        ' "0005551234".
        Fire(Form.txtNumber, "OnLostFocus")
        Form.OpenFileDialog1.InitialDirectory = IO.Path.GetDirectoryName(ImageFile)
        ' The timer must be armed before the click, because the Open dialog blocks cmdOpen until
        ' the timer's tick answers it.
        AnswerOpenDialogWith(ImageFile)
        Fire(Form.cmdOpen, "OnClick")
    End Sub

    ''' <summary>Opens the image for the account, enters the name when one is given, and clicks Store.</summary>
    Private Sub StoreSample(ByVal Form As frmMain, ByVal Account As String, ByVal Name As String, ByVal ImageFile As String)
        OpenImage(Form, Account, ImageFile)
        ' An empty name leaves the name box untouched, as for a second sample of a known account.
        If Name <> "" Then Form.txtMyName.Text = Name
        Fire(Form.cmdStore, "OnClick")
    End Sub

    <Fact>
    Public Sub LoadShowsVersionSerialNumberDatabaseCountAndTheLicencePanel()
        Dim Recognition As New IxsaTix.IxsaTix
        Dim Form As frmMain = OpenMainForm()
        Assert.EndsWith(Recognition.GetDLLVersion, Form.Text)
        Assert.Equal(Recognition.GetSerialNumber(), Form.lblDerivedSerialNumber.Text)
        Assert.True(Form.Panel1.Visible)
        Assert.Equal("Database Count = 0", Form.lblDatabaseRecords.Text)
    End Sub

    <Fact>
    Public Sub OpenShowsTheImageAndTheAccountsSampleCount()
        Dim Form As frmMain = OpenMainForm()
        Dim ImageA As String = DrawSignature(SignatureA)
        OpenImage(Form, "5551234", ImageA)
        Assert.NotNull(Form.PictureBox1.Image)
        ' Before any Store the account has no samples and Compare stays hidden; after one Store,
        ' reopening shows one sample and Compare appears.
        Assert.Equal("Number Sig Samples = 0", Form.lblNumberSigSamples.Text)
        Assert.False(Form.cmdCompare.Visible)
        Fire(Form.cmdStore, "OnClick")
        OpenImage(Form, "5551234", ImageA)
        Assert.Equal("Number Sig Samples = 1", Form.lblNumberSigSamples.Text)
        Assert.True(Form.cmdCompare.Visible)
    End Sub

    <Fact>
    Public Sub StoreKeepsEachAccountsSamplesAndNameAcrossARestart()
        Dim Form As frmMain = OpenMainForm()
        Dim ImageA As String = DrawSignature(SignatureA)
        Dim ImageA2 As String = DrawSignature(SignatureA2)
        StoreSample(Form, "5551234", "Ann Smith", ImageA)
        ' A successful Store empties the number box.
        Assert.Equal("", Form.txtNumber.Text)
        Assert.Equal("Database Count = 1", Form.lblDatabaseRecords.Text)
        StoreSample(Form, "777", "Bob Jones", DrawSignature(SignatureB))
        StoreSample(Form, "5551234", "", ImageA2)

        ' A second frmMain in the same working folder stands for a restart and reads the database
        ' written by the first.
        Dim Restarted As frmMain = OpenMainForm()
        Assert.Equal("Database Count = 3", Restarted.lblDatabaseRecords.Text)
        Restarted.txtNumber.Text = "5551234"
        Fire(Restarted.txtNumber, "OnLostFocus")
        Assert.Equal("0005551234", Restarted.txtNumber.Text)
        Assert.Equal("Ann Smith", Restarted.txtMyName.Text)
        ' 2L and 2 must match the boxed types these lookups return, because Assert.Equal compares
        ' the values as objects.
        Assert.Equal(2L, Lookup(Restarted, "GetLastSigNumber", Restarted.txtNumber.Text))
        Assert.Equal(2, Lookup(Restarted, "CountSigRecords", Restarted.txtNumber.Text))
        ' Record 2 is expected to hold the library's ES string of ImageA2, the account's second
        ' sample.
        Assert.Equal(New IxsaTix.IxsaTix().GetESString(ImageA2), Lookup(Restarted, "GetESRecord", 2))
    End Sub

    <Fact>
    Public Sub CompareScoresTheSameSignatureAboveADifferentOne()
        Dim Form As frmMain = OpenMainForm()
        Form.tbAccuracy.Value = 7
        ' OnScroll updates the accuracy text, which the score result below quotes as "Slightly
        ' High".
        Fire(Form.tbAccuracy, "OnScroll")
        Dim ImageA As String = DrawSignature(SignatureA)
        StoreSample(Form, "5551234", "Ann Smith", ImageA)
        StoreSample(Form, "5551234", "", DrawSignature(SignatureA2))
        StoreSample(Form, "777", "Bob Jones", DrawSignature(SignatureB))
        OpenImage(Form, "5551234", ImageA)
        Fire(Form.cmdCompare, "OnClick")
        ' There is one score per stored sample of the account, and Bob's sample is not scored.
        Assert.Equal(2, Form.lbScores.Items.Count)
        ' The same image as the first sample scores 100 %; the text must match exactly, spacing
        ' included.
        Assert.EndsWith("Based on 2 Samples, The Liklihood" & vbCrLf & "This Signature Is Genuine " & vbCrLf &
                        "With An  Accuracy = Slightly High Is 100 %", Form.lblScoreResults.Text)

        OpenImage(Form, "5551234", DrawSignature(SignatureB))
        Fire(Form.cmdCompare, "OnClick")
        ' Val reads the leading number of each score line, and the highest of them is taken.
        Dim Best As Integer = Form.lbScores.Items.Cast(Of String)().Max(Function(Score) CInt(Val(Score)))
        Assert.InRange(Best, 0, 80)
        ' The result line reports the best score, which for a different signature is at most 80.
        Assert.EndsWith("Accuracy = Slightly High Is " & Best & " %", Form.lblScoreResults.Text)
    End Sub

    <Fact>
    Public Sub TheAccuracySliderIsSavedAndRestoredAtTheNextStart()
        ' Resetting the settings makes the slider start at its default of 7.
        Global.PersonalSignatureRecognition.My.MySettings.Default.Reset()
        Dim Form As frmMain = OpenMainForm()
        Assert.Equal(7, Form.tbAccuracy.Value)
        Form.tbAccuracy.Value = 3
        Fire(Form.tbAccuracy, "OnScroll")
        Assert.Equal("Accuracy = Slightly Low", Form.lblAccuracy.Text)

        Dim Restarted As frmMain = OpenMainForm()
        ' The slider value and its label both come back from the saved settings.
        Assert.Equal(3, Restarted.tbAccuracy.Value)
        Assert.Equal("Accuracy = Slightly Low", Restarted.lblAccuracy.Text)
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheForm()
        Dim Form As frmMain = OpenMainForm()
        Form.txtNumber.Text = "5551234"
        Form.txtMyName.Text = "Ann Smith"
        Form.lbScores.Items.Add("96")
        Form.lblScoreResults.Text = "Based on 1 Sample"
        ' A 1 by 1 bitmap is enough to check that Clear removes the picture.
        Form.PictureBox1.Image = New Bitmap(1, 1)
        Fire(Form.cmdClear, "OnClick")
        Assert.Equal("", Form.txtNumber.Text)
        Assert.Equal("", Form.txtMyName.Text)
        Assert.Equal(0, Form.lbScores.Items.Count)
        Assert.Equal("", Form.lblScoreResults.Text)
        Assert.Null(Form.PictureBox1.Image)
    End Sub
End Class
