Imports System.Diagnostics
Imports System.IO
Imports VelvaVan

''' <summary>
''' The program's web-service proxies against the web account's stand-in, with the account name
''' and password encrypted as the settings window encrypts them.
''' </summary>
Public Class WebAccountTests

    Private Shared Function Encrypted(ByVal text As String) As String
        Dim publicKey As String = New Resources.ResourceManager("VelvaVan.Resources", GetType(ServiceEncryptor).Assembly).GetString("PublicKey")
        Return ServiceEncryptor.EncryptData(text, New Text.UnicodeEncoding(), publicKey)
    End Function

    <Fact>
    Public Sub SettingsGoUpAndComeBackAndTheLicenceIsRefused()
        Dim top As String = Checkout.Top()
        Dim port As Integer = New Random().Next(20000, 30000)
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(top, "stubs", "WebServices", "bin", "Debug", "net48", "WebServices.exe") & """ " & port)
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        Using service As Process = Process.Start(start)
            service.StandardOutput.ReadLine()
            Dim url As String = "http://127.0.0.1:" & port & "/"
            Try
                Dim version As New mserverVersionWS.VersionWebService()
                version.Url = url & "VersionWebService.asmx"
                Assert.Equal(mserverVersionWS.SettingsErrors.NOT_ACTIVATED, version.GetVersion("351234567890123").ErrorCode)

                Dim settings As New mserverSettingsWS.SettingsWebService()
                settings.Url = url & "SettingsWebService.asmx"
                settings.AuthSOAPHeaderValue = New mserverSettingsWS.AuthSOAPHeader()
                settings.AuthSOAPHeaderValue.Username = Encrypted("velvavan")
                settings.AuthSOAPHeaderValue.Password = Encrypted("not the password")
                Assert.Equal(mserverSettingsWS.SettingsErrors.WRONG_USER_PASS, settings.GetTimeStamp().ErrorCode)

                settings.AuthSOAPHeaderValue.Password = Encrypted("secret")
                Dim sent As New mserverSettingsWS.WebSettingsItem()
                sent.SIMPIN = "4321"
                sent.RedirectNumber = "+359888"
                sent.RingsBeforeRedirect = 4
                sent.ReceiveList = {"+359111"}
                sent.ForwardList = {}
                Dim stamp As String = settings.UpdateWebSettings(sent).TimeStamp
                Assert.Equal(stamp, settings.GetTimeStamp().TimeStamp)
                Dim kept As Data.DataSet = settings.PopulateWebSettings().dsSettings
                Assert.Equal("+359888", kept.Tables("Settings").Rows(0)("REDIRECTNUMBER"))
                Assert.Equal(4, kept.Tables("Settings").Rows(0)("RINGSBEFOREREDIRECT"))
                Assert.Equal("+359111", kept.Tables("ReceiveList").Rows(0)("PHONENUMBER"))
            Finally
                service.Kill()
            End Try
        End Using
    End Sub

End Class
