Imports System.Reflection

''' <summary>
''' The licence gate. No valid key exists here: these tests see only refusals.
''' </summary>
Public Class LicenceTests
    ''' <summary>
    ''' The licence form is shown but never given a key, so it must stay open and no frmMain may
    ''' appear; its title ends with the library's version.
    ''' </summary>
    <Fact>
    Public Sub TheLicenceFormShowsVersionAndSerialNumberAndStaysWithoutALicence()
        Dim Recognition As New IxsaTix.IxsaTix
        Dim SerialNumber As String = Recognition.GetSerialNumber()
        ' The serial number from GetSerialNumber is always expected to be 16 characters long.
        Assert.Equal(16, Len(SerialNumber))
        Using Form As New frmCheckLicensevb
            Form.Show()
            Assert.EndsWith(Recognition.GetDLLVersion, Form.Text)
            Assert.Equal(SerialNumber, Form.lblDerivedSerialNumber.Text)
            Assert.True(Form.Visible)
            Assert.False(Application.OpenForms.OfType(Of frmMain)().Any())
        End Using
    End Sub

    ''' <summary>
    ''' Only refusals are checked, from both CompareValidLicenseKeys and CheckLicense, including a
    ''' key equal to the machine's own serial number.
    ''' </summary>
    <Fact>
    Public Sub WrongAndEmptyKeysAndTheSerialNumberItselfAreRefusedAndNothingIsSaved()
        Dim Recognition As New IxsaTix.IxsaTix
        Assert.Equal("NOT AUTHORIZED", Recognition.CompareValidLicenseKeys("0123456789ABCDEF"))
        Assert.Equal("NOT AUTHORIZED", Recognition.CompareValidLicenseKeys(""))
        Assert.Equal("NOT AUTHORIZED", Recognition.CheckLicense(Recognition.GetSerialNumber()))
        Assert.Equal("NOT AUTHORIZED", Recognition.CheckLicense(""))
        ' The library's settings class is reached through reflection, by its type name, and its
        ' shared Default instance is read.
        Dim SettingsType As Type = GetType(IxsaTix.IxsaTix).Assembly.GetType("IxsaTix.My.MySettings")
        Dim Settings As Object = SettingsType.GetProperty("Default", BindingFlags.Public Or BindingFlags.Static).GetValue(Nothing)
        ' MyLicense must still be empty after the refusals, so a refused key is never stored.
        Assert.Equal("", SettingsType.GetProperty("MyLicense").GetValue(Settings))
    End Sub
End Class
