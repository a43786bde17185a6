' Implements a signature enrolment and checking form over an Access database read through Jet
' OLEDB, with one row per sample in tblSigRec. An account number is entered and padded to ten
' digits when the box loses focus, and a picture file is chosen; cmdOpen_Click then reads the
' account's highest SigNumber into LastSignerNumber. Store inserts the chosen file's encoded
' string as SigNumber LastSignerNumber + 1. Compare scores the chosen file against samples 1 to N
' and reports the best score. The shared IxsaTix instance, FileNameInUse, LastSignerNumber and
' MyAccuracy carry state between handlers, so Open must run before Store or Compare.
Imports System.Data.OleDb
Public Class frmMain
    ''' <summary>
    ''' One library instance serves every handler, so the precision level set in cmdCompare_Click
    ''' stays on it between comparisons.
    ''' </summary>
    Public MySignatureRecognition As New IxsaTix.IxsaTix
    Private Sub cmdOpen_Click(sender As Object, e As EventArgs) Handles cmdOpen.Click
        cmdCompare.Visible = True
        lblScore.Visible = False
        lblScoreResults.Visible = True
        ' An empty account number stops here, before the dialog opens or any database read.
        If txtNumber.Text = "" Then
            MsgBox("Please Enter An Account Number (cell phone number)")
            txtNumber.Focus()
            Exit Sub
        End If
        Dim myOpenResult As Integer
        myOpenResult = OpenFileDialog1.ShowDialog
        ' On Cancel the previous picture and FileNameInUse stay, so later Store and Compare still
        ' use the earlier file.
        If myOpenResult = DialogResult.Cancel Then
        Else
            ' Image.FromFile keeps the file locked until the image is disposed, so the old image
            ' is released before the new one is loaded.
            PictureBox1.Image?.Dispose()
            PictureBox1.Image = Image.FromFile(OpenFileDialog1.FileName)
            FileNameInUse = OpenFileDialog1.FileName
        End If
        ' This runs even after a Cancel. The value decides whether Compare is offered, and
        ' StoreSignature numbers the next sample from it; for example, 3 samples on file means the
        ' next one stored gets SigNumber 4.
        LastSignerNumber = GetLastSigNumber(txtNumber.Text)
        If LastSignerNumber = 0 Then
            'You Must Enter Some Signature Samples
            cmdCompare.Visible = False
            lblScore.Visible = False
            lblScoreResults.Visible = False
        End If
        If LastSignerNumber > 0 Then
            ' tell us of the samples on file
            cmdCompare.Visible = True
            lblScoreResults.Visible = True
        End If
        lblScore.Visible = False
        lblNumberSigSamples.Text = "Number Sig Samples = " & LastSignerNumber.ToString
    End Sub
    ''' <summary>
    ''' Returns the account's highest SigNumber, or 0 when a Null is read. With no rows it falls
    ''' through to the current LastSigNumber.
    ''' </summary>
    Private Function GetLastSigNumber(ByVal AccountNumber As String) As Long
        Dim era As Integer = 0
        Dim strsql As String
        Dim cnxsig As OleDbConnection
        Dim MyLastSigNumber$ = "0"
        cnxsig = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=C:\SigRecDB\MySigRec.mdb; User ID=admin; Password =;")
        Try
            If cnxsig.State = ConnectionState.Closed Then cnxsig.Open()
            ' The DESC order puts the highest SigNumber first, so the loop returns on its first
            ' row.
            strsql = "SELECT (SigNumber) FROM tblSigRec WHERE [AccountNumber]=@AccountNumber order by SigNumber DESC"
            era = 12
            Dim cmdListDB As New OleDbCommand(strsql, cnxsig)
            ' The value bound is txtNumber.Text, the ten-digit padded form from
            ' txtNumber_LostFocus, not the AccountNumber argument.
            cmdListDB.Parameters.AddWithValue("@AccountNumber", txtNumber.Text)
            cmdListDB.ExecuteNonQuery()
            era = 13
            Dim readerListDB As OleDbDataReader = cmdListDB.ExecuteReader
            era = 14
            While readerListDB.Read
                If Not IsDBNull(readerListDB("SigNumber")) Then
                    MyLastSigNumber$ = readerListDB("SigNumber")
                Else
                    LastSigNumber = 0
                End If
                ' Left-padding to ten characters before Val turns a stored 3 into "0000000003" and
                ' then 3. A Null row leaves "0" and yields 0.
                Dim MyLastSigNumS$ = Microsoft.VisualBasic.Right(("0000000000" & MyLastSigNumber$), 10)
                Dim MyLastSigNum As Long = Val(MyLastSigNumS$)
                Return MyLastSigNum
            End While
            readerListDB.Close()
        Catch ex As Exception
            ' On any failure the message shows the last era step reached, and the function falls
            ' through to return LastSigNumber.
            MessageBox.Show("Cannot Return Sig Number at era = " & era.ToString & "   " & ex.Message)
            Err.Clear()
        Finally
            era = 10
            cnxsig.Close()
            cnxsig.Dispose()
        End Try
        Return LastSigNumber
    End Function
    ''' <summary>
    ''' Counts the sample rows for the account now in txtNumber. cmdCompare_Click uses this as the
    ''' upper bound of its SigNumber loop.
    ''' </summary>
    Private Function CountSigRecords(ByVal AccountNumber As String) As Integer
        Dim NoOfRecords As Integer
        Dim era As Integer = 0
        Dim cnxsigcount As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=C:\SigRecDB\MySigRec.mdb; User ID=admin; Password =;")
        ' The connection is opened before the Try, so an open failure reaches the caller without
        ' this message.
        If cnxsigcount.State = ConnectionState.Closed Then cnxsigcount.Open()
        Try
            Dim strsql As String = "Select COUNT(*) FROM tblSigRec WHERE [AccountNumber]=@AccountNumber "
            era = 12
            Dim cmdListDB As New OleDbCommand(strsql, cnxsigcount)
            cmdListDB.Parameters.AddWithValue("@AccountNumber", txtNumber.Text)
            cmdListDB.ExecuteNonQuery()
            era = 13
            Dim readerListDB As OleDbDataReader = cmdListDB.ExecuteReader
            era = 14
            While readerListDB.Read
                ' COUNT(*) yields a single row, so the loop assigns once.
                NoOfRecords = readerListDB(0)
            End While
            Return NoOfRecords
        Catch ex As Exception
            MessageBox.Show("Cannot Count Main Records    era = " & era.ToString & "   " & ex.Message)
            Err.Clear()
        Finally
            era = 10
            cnxsigcount.Close()
            cnxsigcount.Dispose()
        End Try
        ' Reached only after a caught error, and returns 0 because NoOfRecords was never set.
        Return NoOfRecords
    End Function
    ''' <summary>
    ''' Counts every row in tblSigRec and leaves the total in RecordCount. After a caught error it
    ''' returns whatever RecordCount held before.
    ''' </summary>
    Private Function CountRecords() As Long
        Dim era As Integer = 0
        Dim cnxsigcount As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=C:\SigRecDB\MySigRec.mdb; User ID=admin; Password =;")
        If cnxsigcount.State = ConnectionState.Closed Then cnxsigcount.Open()
        Try
            era = 10
            Dim strsql As String = "Select COUNT(*) FROM tblSigRec "
            era = 20
            Dim cmdListDB As New OleDbCommand(strsql, cnxsigcount)
            era = 30
            Dim readerListDB As OleDbDataReader = cmdListDB.ExecuteReader
            era = 101
            While readerListDB.Read
                RecordCount = readerListDB(0)
            End While
            Return RecordCount
        Catch ex As Exception
            MessageBox.Show("Cannot Count Main Records    era = " & era.ToString & "   " & ex.Message)
            Err.Clear()
        Finally
            era = 10
            cnxsigcount.Close()
            cnxsigcount.Dispose()
        End Try
        Return RecordCount
    End Function
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim MyVersion As String
        Dim MyNoOfRecords As Integer
        MyVersion = MySignatureRecognition.GetDLLVersion
        ' Creates the database folder if it is absent. The .mdb file itself is not created here.
        If Not System.IO.Directory.Exists("C:\SigRecDB") Then
            System.IO.Directory.CreateDirectory("C:\SigRecDB")
        End If
        lblDerivedSerialNumber.Text = MySignatureRecognition.GetSerialNumber
        Dim myLicenseResults As String
        ' Panel1 stays on screen until the library reports "AUTHORIZED"; cmdSubmit_Click is the
        ' other place that hides it.
        myLicenseResults = MySignatureRecognition.CheckLicense("")
        If myLicenseResults = "AUTHORIZED" Then
            Panel1.Visible = False
        Else
            Panel1.Show()
        End If


        ' The library version is appended to the window title.
        Me.Text = Me.Text & "        " & MyVersion


        MyNoOfRecords = CountRecords()
        lblDatabaseRecords.Text = "Database Count = " & MyNoOfRecords.ToString
        lblDatabaseRecords.Refresh()


        ' With no saved accuracy the setting's default, 7, is read.
        MyAccuracy = My.Settings("MyAccuracy")
        ' A setting outside the trackbar's Minimum to Maximum range would make this assignment
        ' throw.
        tbAccuracy.Value = MyAccuracy
        tbAccuracy.Refresh()
        ' Values 1 to 9 each get a label; any other value leaves the label text unchanged.
        Select Case MyAccuracy
            Case Is = 1
                lblAccuracy.Text = "Accuracy = Very Low"
            Case Is = 2
                lblAccuracy.Text = "Accuracy = Low"
            Case Is = 3
                lblAccuracy.Text = "Accuracy = Slightly Low"
            Case Is = 4
                lblAccuracy.Text = "Accuracy = Low to Moderate"
            Case Is = 5
                lblAccuracy.Text = "Accuracy = Moderate"
            Case Is = 6
                lblAccuracy.Text = "Accuracy = Moderate To High"
            Case Is = 7
                lblAccuracy.Text = "Accuracy = Slightly High"
            Case Is = 8
                lblAccuracy.Text = "Accuracy = High"
            Case Is = 9
                lblAccuracy.Text = "Accuracy = Very High"
        End Select
    End Sub
    ''' <summary>
    ''' End stops the process at once, without raising the form's closing events.
    ''' </summary>
    Private Sub cmdEnd_Click(sender As Object, e As EventArgs) Handles cmdEnd.Click
        End
    End Sub
    Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
        End
    End Sub
    ''' <summary>
    ''' The result depends only on FileNameInUse, the file last picked in cmdOpen_Click;
    ''' AccountNumber does not affect it.
    ''' </summary>
    Private Function GetMasterSignature(ByVal AccountNumber As String) As String
        'Returns Encrypted Signature
        Return MySignatureRecognition.GetESString(FileNameInUse)
    End Function
    Private Sub StoreSignature(ByVal AccountNumber As String)
        Dim era As Integer = 0
        Dim cnxAny As OleDbConnection
        Dim MySignature$ = ""
        Dim strsql As String
        ' Encoding happens before the Try, so an exception from the library is not caught by the
        ' OleDbException handler below.
        Dim ESRecord$ = MySignatureRecognition.GetESString(FileNameInUse)
        cnxAny = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=C:\SigRecDB\MySigRec.mdb; User ID=admin; Password =;")
        Try
            If cnxAny.State = ConnectionState.Closed Then cnxAny.Open()
            ' Relies on cmdOpen_Click having set LastSignerNumber for this same account. It is not
            ' advanced here, so the next number comes from a fresh cmdOpen_Click.
            Dim MySigNum As Long = LastSignerNumber + 1
            strsql = "INSERT INTO tblSigRec ([AccountNumber],[SigNumber],[Name],[Signature],[ESRecord] ) VALUES (@AccountNumber, @SigNumber, @Name,@Signature,@ESRecord) "
            Dim cmdStoreSig As New OleDbCommand(strsql, cnxAny)
            era = 170
            ' Pads to ten digits so that it matches the padded text used by the lookups: "5551234"
            ' becomes "0005551234".
            Dim MyAccountNumber$ = Microsoft.VisualBasic.Right(("0000000000" & Trim(txtNumber.Text)), 10)
            cmdStoreSig.Parameters.AddWithValue("@AccountNumber", MyAccountNumber$)
            cmdStoreSig.Parameters.AddWithValue("@SigNumber", MySigNum)
            cmdStoreSig.Parameters.AddWithValue("@Name", Trim(txtMyName.Text))
            ' The Signature column is stored as an empty string; only ESRecord holds the encoded
            ' sample.
            cmdStoreSig.Parameters.AddWithValue("@Signature", MySignature$)
            cmdStoreSig.Parameters.AddWithValue("@ESRecord", ESRecord$)
            era = 5001
            cmdStoreSig.ExecuteNonQuery()
            era = 5001
        Catch ex As OleDbException
            MessageBox.Show("Cannot post Sig   era = " & era.ToString & "   " & ErrorToString(), "Update Sig ", MessageBoxButtons.OK)
            Err.Clear()
        Finally
            cnxAny.Close()
            cnxAny.Dispose()
        End Try
        ' The form is reset after an attempt whether or not the insert succeeded, and the total
        ' count is then refreshed.
        ClearData()
        Dim MyNoOfRecords As Integer
        MyNoOfRecords = CountRecords()
        lblDatabaseRecords.Text = "Database Count = " & MyNoOfRecords.ToString
        lblDatabaseRecords.Refresh()
    End Sub
    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        ClearData()
        txtNumber.Focus()
    End Sub
    ''' <summary>
    ''' Resets the inputs, results and pictures. FileNameInUse and LastSignerNumber keep their
    ''' values.
    ''' </summary>
    Private Sub ClearData()
        lbScores.Items.Clear()
        lblScore.Visible = False
        lblScoreResults.Text = ""
        lblScoreResults.Refresh()
        txtMyName.Text = ""
        cmdCompare.Visible = True
        lblScoreResults.Visible = True
        lblNumberSigSamples.Text = "Number Sig Samples "
        lblNumberSigSamples.Refresh()
        txtNumber.Text = ""
        PictureBox1.Image = Nothing
        PictureBox2.Image = Nothing
    End Sub
    Private Sub tbAccuracy_Scroll(sender As Object, e As EventArgs) Handles tbAccuracy.Scroll
        ' The value is saved straight away so it persists across runs, then read back into
        ' MyAccuracy, which cmdCompare_Click passes to the library.
        My.Settings("MyAccuracy") = tbAccuracy.Value
        MyAccuracy = My.Settings("MyAccuracy")
        My.Settings.Save()
        tbAccuracy.Value = MyAccuracy
        tbAccuracy.Refresh()
        ' Uses the same 1 to 9 label mapping as frmMain_Load.
        Select Case MyAccuracy
            Case Is = 1
                lblAccuracy.Text = "Accuracy = Very Low"
            Case Is = 2
                lblAccuracy.Text = "Accuracy = Low"
            Case Is = 3
                lblAccuracy.Text = "Accuracy = Slightly Low"
            Case Is = 4
                lblAccuracy.Text = "Accuracy = Low to Moderate"
            Case Is = 5
                lblAccuracy.Text = "Accuracy = Moderate"
            Case Is = 6
                lblAccuracy.Text = "Accuracy = Moderate To High"
            Case Is = 7
                lblAccuracy.Text = "Accuracy = Slightly High"
            Case Is = 8
                lblAccuracy.Text = "Accuracy = High"
            Case Is = 9
                lblAccuracy.Text = "Accuracy = Very High"
        End Select
    End Sub
    Private Sub cmdStore_Click(sender As Object, e As EventArgs) Handles cmdStore.Click
        StoreSignature(txtNumber.Text)
        ' StoreSignature has already refreshed the count label. This call only updates
        ' RecordCount, and its return value is not used.
        CountRecords()
    End Sub
    ''' <summary>
    ''' Returns the first Name longer than two characters among the account's rows. If none
    ''' qualifies, it returns the last value read, or "" when there are no rows. The query has no
    ''' ORDER BY, so "first" follows the database's row order.
    ''' </summary>
    Private Function FindName(ByVal AccountNumber As String) As String
        Dim era As Integer = 0
        Dim strsql As String
        Dim cnxsig As OleDbConnection
        Dim myLastName$ = ""
        cnxsig = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=C:\SigRecDB\MySigRec.mdb; User ID=admin; Password =;")
        Try
            If cnxsig.State = ConnectionState.Closed Then cnxsig.Open()
            strsql = "SELECT (Name) FROM tblSigRec WHERE [AccountNumber]=@AccountNumber "
            era = 12
            Dim cmdListDB As New OleDbCommand(strsql, cnxsig)
            cmdListDB.Parameters.AddWithValue("@AccountNumber", txtNumber.Text)
            cmdListDB.ExecuteNonQuery()
            era = 13
            Dim readerListDB As OleDbDataReader = cmdListDB.ExecuteReader
            era = 14
            While readerListDB.Read
                If Not IsDBNull(readerListDB("Name")) Then
                    myLastName$ = CStr(readerListDB("Name"))
                Else
                    myLastName$ = ""
                End If
                ' The early return closes the reader and connection itself; the Finally block
                ' still runs afterwards.
                If Len(myLastName$) > 2 Then
                    readerListDB.Close()
                    cnxsig.Close()
                    cnxsig.Dispose()
                    Return myLastName$
                End If
            End While
            readerListDB.Close()
            Return myLastName$
        Catch ex As Exception
            MessageBox.Show("Cannot Return Sig Number at era = " & era.ToString & "   " & ex.Message)
            Err.Clear()
        Finally
            era = 10
            cnxsig.Close()
            cnxsig.Dispose()
        End Try
        Return myLastName$
    End Function
    Private Sub txtNumber_LostFocus(sender As Object, e As EventArgs) Handles txtNumber.LostFocus
        ' Padding here makes every later lookup match stored account numbers: "5551234" becomes
        ' "0005551234". Input longer than ten characters keeps only its last ten.
        txtNumber.Text = Microsoft.VisualBasic.Right(("0000000000" & Trim(txtNumber.Text)), 10)
        txtMyName.Text = FindName(txtNumber.Text)
    End Sub
    ''' <summary>
    ''' Fetches the encoded sample with SigNumber Index for the current account. It returns "" when
    ''' the row is missing or its value is Null.
    ''' </summary>
    Private Function GetESRecord(ByVal Index As Integer) As String
        Dim era As Integer = 0
        Dim strsql As String
        Dim cnxsig As OleDbConnection
        Dim myESRecord$ = ""
        cnxsig = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0; Data Source=C:\SigRecDB\MySigRec.mdb; User ID=admin; Password =;")
        Try
            If cnxsig.State = ConnectionState.Closed Then cnxsig.Open()
            ' OleDb binds parameters by position, so the @ESRecord placeholder takes the value
            ' added below under the name @SigNumber.
            strsql = "SELECT (ESRecord) FROM tblSigRec WHERE ([AccountNumber]=@AccountNumber) and SigNumber = @ESRecord "
            era = 12
            Dim cmdListDB As New OleDbCommand(strsql, cnxsig)
            cmdListDB.Parameters.AddWithValue("@AccountNumber", txtNumber.Text)
            cmdListDB.Parameters.AddWithValue("@SigNumber", Index)
            cmdListDB.ExecuteNonQuery()
            era = 13
            Dim readerListDB As OleDbDataReader = cmdListDB.ExecuteReader
            era = 14
            While readerListDB.Read
                If Not IsDBNull(readerListDB("ESRecord")) Then
                    myESRecord$ = CStr(readerListDB("ESRecord"))
                Else
                    myESRecord$ = ""
                End If
                ' Values of two characters or fewer do not end the loop, so a later row can still
                ' be returned.
                If Len(myESRecord$) > 2 Then
                    readerListDB.Close()
                    cnxsig.Close()
                    cnxsig.Dispose()
                    Return myESRecord$
                End If
            End While
            readerListDB.Close()
            Return myESRecord$
        Catch ex As Exception
            MessageBox.Show("Cannot Return Signature B64 String at era = " & era.ToString & "   " & ex.Message)
            Err.Clear()
        Finally
            era = 10
            cnxsig.Close()
            cnxsig.Dispose()
        End Try
        Return myESRecord$
    End Function
    Private Sub cmdCompare_Click(sender As Object, e As EventArgs) Handles cmdCompare.Click
        Dim MyCompareResults As String
        Dim MyScore$ = "0"
        Dim MyCompareScoreStr$
        Dim MasterTemplate$ = ""
        Dim ESRecord$ = ""
        Dim NumberOfSigs As Integer = 0
        Dim MaxScore As Integer = 0
        'Count records 
        NumberOfSigs = CountSigRecords(txtNumber.Text)
        lbScores.Items.Clear()
        lblScore.Visible = True
        lblScore.Refresh()
        ' The precision level must be set before the master template is built and compared.
        MySignatureRecognition.SetPrecisionLevel(MyAccuracy)
        Dim MySignature$
        MySignature$ = GetMasterSignature(txtNumber.Text)
        ' The template comes from the currently loaded file, not from the database.
        MasterTemplate$ = MySignatureRecognition.GetMasterES22(MySignature$)
        Dim MyCompareScoreInt As Integer
        For CompareIndex As Integer = 1 To NumberOfSigs
            ESRecord = GetESRecord(CompareIndex)
            MyCompareResults = MySignatureRecognition.CompareSignatures22(MasterTemplate$, ESRecord)
            ' A "Not Authorized" result ends the program immediately.
            If Trim(MyCompareResults) = "Not Authorized" Then
                MsgBox("IxsaTix Requires Valid License Key")
                End
            End If
            ' The list shows the last three characters of the result, while Val below reads its
            ' leading numeric part.
            MyCompareScoreStr$ = Microsoft.VisualBasic.Right(MyCompareResults, 3)
            lbScores.Items.Add(MyCompareScoreStr$)
            lblScore.Refresh()
            MyCompareScoreInt = Val(MyCompareResults)
            ' Because MaxScore starts at 0, scores below 0 never replace it; an equal score takes
            ' the Else branch and is assigned again.
            If MyCompareScoreInt < MaxScore Then
            Else
                MaxScore = MyCompareScoreInt
            End If
        Next
        MyScore$ = "0"
        If lbScores.Items.Count > 0 Then
            ' With no samples, MyScore stays "0".
            MyScore$ = MaxScore
        End If
        Dim MyAccuracyNumber As Integer = MyAccuracy * 10
        Dim MyAccuracyNumberS As String = MyAccuracyNumber.ToString
        Dim MyAccuracyDescription As String
        ' The string is compared as a number against each Case: accuracy 7 gives "70", which
        ' matches 70.
        Select Case MyAccuracyNumberS
            Case Is = 10
                MyAccuracyDescription = "Accuracy = Very Low"
            Case Is = 20
                MyAccuracyDescription = "Accuracy = Low"
            Case Is = 30
                MyAccuracyDescription = "Accuracy = Slightly Low"
            Case Is = 40
                MyAccuracyDescription = "Accuracy = Low to Moderate"
            Case Is = 50
                MyAccuracyDescription = "Accuracy = Moderate"
            Case Is = 60
                MyAccuracyDescription = "Accuracy = Moderate To High"
            Case Is = 70
                MyAccuracyDescription = "Accuracy = Slightly High"
            Case Is = 80
                MyAccuracyDescription = "Accuracy = High"
            Case Is = 90
                MyAccuracyDescription = "Accuracy = Very High"
            Case Is = 0
                MyAccuracyDescription = "Accuracy = Very Low"
            Case Else
                MyAccuracyDescription = "Accuracy = Unknown"
        End Select
        ' Only the wording differs: "Sample" for exactly one sample, "Samples" otherwise.
        If NumberOfSigs = 1 Then
            lblScoreResults.Text = "Based on " & NumberOfSigs.ToString & " Sample, The Liklihood" & vbCrLf & "This Signature Is Genuine " & vbCrLf & "With An  " & MyAccuracyDescription & " Is " & MyScore$ & " %"
        Else
            lblScoreResults.Text = "Based on " & NumberOfSigs.ToString & " Samples, The Liklihood" & vbCrLf & "This Signature Is Genuine " & vbCrLf & "With An  " & MyAccuracyDescription & " Is " & MyScore$ & " %"
        End If
        lblScoreResults.Refresh()
        lblScore.Visible = False
    End Sub
    Private Sub cmdSubmit_Click(sender As Object, e As EventArgs) Handles cmdSubmit.Click
        Dim MyLicenseResults As String
        ' Any result other than "AUTHORIZED" once trimmed ends the program.
        MyLicenseResults = MySignatureRecognition.CompareValidLicenseKeys(txtLicenseKey.Text)
        If Trim(MyLicenseResults) = "AUTHORIZED" Then
            Panel1.Visible = False
        Else
            MsgBox("Not Authorized")
            End
        End If
    End Sub
End Class
