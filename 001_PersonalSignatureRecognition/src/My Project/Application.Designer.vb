Namespace My

    ''' <summary>
    ''' The Visual Basic application framework starts the program on the licence form, which shows
    ''' frmMain once the licence checks out.
    ''' </summary>
    Partial Friend Class MyApplication

        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.PersonalSignatureRecognition.frmCheckLicensevb
        End Sub
    End Class
End Namespace
