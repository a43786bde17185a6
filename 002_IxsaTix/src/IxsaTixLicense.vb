Imports System.Security.Cryptography
Imports System.Text

Partial Public Class IxsaTix
    ''' <summary>
    ''' This machine's 16-character serial number, a number derived from its name and left-padded
    ''' with zeros as SetAccountNumber pads.
    ''' </summary>
    Public Function GetSerialNumber() As String
        Dim MachineNumber As Long = 0
        For Each NameChar As Char In Environment.MachineName
            MachineNumber = (MachineNumber * 31 + AscW(NameChar)) Mod 1000000000000000L
        Next
        Dim TrimmedNumber As String = SetAccountNumber(MachineNumber.ToString())
        Return mAccountNumber
    End Function

    ''' <summary>
    ''' Checks a key, or the saved licence when the key is "", against this machine's serial
    ''' number. Sets Authorized and saves nothing.
    ''' </summary>
    Public Function CheckLicense(ByVal LicenseKey As String) As String
        If LicenseKey = "" Then LicenseKey = My.Settings("MyLicense")
        Authorized = KeyBelongsToThisMachine(LicenseKey)
        Return If(Authorized, "AUTHORIZED", "NOT AUTHORIZED")
    End Function

    ''' <summary>
    ''' Checks an entered key; a key that belongs to this machine is saved as the licence.
    ''' </summary>
    Public Function CompareValidLicenseKeys(ByVal LicenseKey As String) As String
        Authorized = KeyBelongsToThisMachine(LicenseKey)
        If Not Authorized Then Return "NOT AUTHORIZED"
        My.Settings("MyLicense") = LicenseKey
        My.Settings.Save()
        Return "AUTHORIZED"
    End Function

    ''' <summary>
    ''' A key belongs to a serial number when it equals the first 16 hexadecimal digits, upper
    ''' case, of the SHA-256 digest of the serial number's text.
    ''' </summary>
    Private Function KeyBelongsToThisMachine(ByVal LicenseKey As String) As Boolean
        Using Hasher As SHA256 = SHA256.Create()
            Dim Digest() As Byte = Hasher.ComputeHash(Encoding.UTF8.GetBytes(GetSerialNumber()))
            Return LicenseKey = Left(BitConverter.ToString(Digest).Replace("-", ""), 16)
        End Using
    End Function
End Class
