' Shows the IxsaTix version in the title and the derived serial number, then opens frmMain when a
' license check with an empty key returns "AUTHORIZED"; otherwise the user submits a key, and a
' rejected key ends the program.
Imports IxsaTix

Public Class frmCheckLicensevb
  Public MySignatureRecognition As New IxsaTix.IxsaTix

  Private Sub frmCheckLicensevb_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Dim SystemOutput As String
    Dim LicenseStatus As String

    SystemOutput = MySignatureRecognition.GetDLLVersion
    Me.Text = Me.Text & "            IxsaTix Version =    " & SystemOutput
    ' The branch below tests this empty-key result.
    LicenseStatus = MySignatureRecognition.CheckLicense("")
    lblDerivedSerialNumber.Text = MySignatureRecognition.GetSerialNumber()
    lblDerivedSerialNumber.Refresh()
    SystemOutput = MySignatureRecognition.CheckLicense(lblDerivedSerialNumber.Text)
      If LicenseStatus = "AUTHORIZED" Then
        frmMain.Show()
        Me.Hide()

      Else
    End If
  End Sub

  Private Sub cmdExit_Click(sender As Object, e As EventArgs) Handles cmdExit.Click
    End

  End Sub

  Private Sub cmdSubmit_Click(sender As Object, e As EventArgs) Handles cmdSubmit.Click
    Dim sReturnMessage As String


    sReturnMessage = MySignatureRecognition.CompareValidLicenseKeys(txtLicenseKey.Text)

    ' Trim lets spaces around the returned message still match "AUTHORIZED".
    If Trim(sReturnMessage) = "AUTHORIZED" Then
      frmMain.Show()
    Else
      MsgBox("Not Authorized")
      End
    End If


  End Sub
End Class
