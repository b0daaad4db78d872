Imports System.IO
Imports VelvaVan

''' <summary>
''' The program's settings model and version check against the web account's stand-in, reached
''' through the program's settings (127.0.0.1:8090), on a copy of the program's settings files.
''' The account is velvavan / secret; its name and password go encrypted as the settings window
''' encrypts them.
''' </summary>
Public Class WebSettingsTests
    Implements IClassFixture(Of WebServicesStandIn), ISettingsView

    ''' <summary>
    ''' The test class is itself the view given to AddObserver, so these lists collect what the
    ''' model reports through DisplayError and ChangeVersion.
    ''' </summary>
    Private mErrors As New List(Of String)
    Private mVersions As New List(Of Integer)

    ''' <summary>
    ''' The public key is read from the program's own resources, and the text is encrypted in UTF-16
    ''' (UnicodeEncoding). Stored credentials therefore have the same form as those the settings
    ''' window writes.
    ''' </summary>
    Private Shared Function Encrypted(ByVal text As String) As String
        Dim publicKey As String = New Resources.ResourceManager("VelvaVan.Resources", GetType(ServiceEncryptor).Assembly).GetString("PublicKey")
        Return ServiceEncryptor.EncryptData(text, New Text.UnicodeEncoding(), publicKey)
    End Function

    ''' <summary>
    ''' Each model works in the settings copy, reads its files, turns the web on and logs in as
    ''' velvavan with the given password.
    ''' </summary>
    Private Function Model(ByVal password As String) As ProgramInits
        Checkout.WorkInSettingsCopy()
        Dim inits As New ProgramInits
        inits.AddObserver(Me)
        inits.ReadLocalSettings()
        inits.Setups.DisableWeb = False
        inits.Setups.MyWEBUserName = Encrypted("velvavan")
        inits.Setups.MyWEBPassword = Encrypted(password)
        Return inits
    End Function

    ''' <summary>
    ''' The program uploads its own settings with a receive list; the same account on a computer
    ''' whose files are older takes them down into its files.
    ''' </summary>
    <Fact>
    Public Sub NewerSettingsOfTheAccountComeDownIntoTheFiles()
        ' The file texts are saved before the upload and written back after it. The second model
        ' then sees older files, as another computer with the same account would.
        Dim folder As String = Path.Combine(Checkout.WorkInSettingsCopy(), "XMLs")
        Dim setupsFile As String = Path.Combine(folder, "setupsXML.xml")
        Dim receiveFile As String = Path.Combine(folder, "receiveListsXML.xml")
        Dim setupsBefore As String = File.ReadAllText(setupsFile)
        Dim receiveBefore As String = File.ReadAllText(receiveFile)
        Dim uploader As ProgramInits = Model("secret")
        Dim sent As ProgramInits.mySetups = uploader.Setups
        sent.RedirectNumber = "+359555"
        sent.RingsBeforeRedirect = 6
        ' The Nothing after the two numbers is left in the receive list.
        sent.receiveList = {"+359111", "+359222", Nothing}
        uploader.SetNewSettings(sent)
        ' The upload counts as done once the model's TimeStamp differs from the one it sent.
        Assert.True(StandIn.WaitFor(Function() uploader.Setups.TimeStamp <> sent.TimeStamp))
        File.WriteAllText(setupsFile, setupsBefore)
        File.WriteAllText(receiveFile, receiveBefore)

        Dim inits As ProgramInits = Model("secret")
        ' Setting the local stamp one day before the uploaded one, in sortable "s" form, makes the
        ' account's copy the newer one, so the check takes it down.
        inits.Setups.TimeStamp = DateTime.Parse(uploader.Setups.TimeStamp).AddDays(-1).ToString("s")
        mErrors.Clear()
        inits.WebPopulationCheck()
        Assert.True(StandIn.WaitFor(Function() File.ReadAllText(setupsFile).Contains("<RedirectNumber>+359555</RedirectNumber>")))
        Assert.True(StandIn.WaitFor(Function() File.ReadAllText(receiveFile).Contains("<ReceiveList>+359222</ReceiveList>")))
        Assert.Equal(6, inits.Setups.RingsBeforeRedirect)
        ' A successful download ends by reporting an empty string as the error.
        Assert.Equal("", mErrors(mErrors.Count - 1))

        mErrors.Clear()
        ' Only the local value changes here, not the stamp. The check then reports an error, and
        ' the value is still not overwritten after two seconds.
        inits.Setups.RedirectNumber = "+359000"
        inits.WebPopulationCheck()
        Assert.True(StandIn.WaitFor(Function() mErrors.Count > 0))
        Assert.False(StandIn.WaitFor(Function() inits.Setups.RedirectNumber <> "+359000", 2))
    End Sub

    <Fact>
    Public Sub SettingsSetAreSentToTheAccount()
        Dim inits As ProgramInits = Model("secret")
        Dim changed As ProgramInits.mySetups = inits.Setups
        changed.RedirectNumber = "+359444"
        inits.SetNewSettings(changed)
        Dim kept As String = Path.Combine(Checkout.Top(), "stubs", "WebServices", "bin", "Debug", "net48", "site", "App_Data", "settings.xml")
        Assert.True(StandIn.WaitFor(Function() File.Exists(kept) AndAlso File.ReadAllText(kept).Contains("+359444")))
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsShownToTheViews()
        Model("not the password").WebPopulationCheck()
        Assert.True(StandIn.WaitFor(Function() mErrors.Contains("Wrong username or password!")))
    End Sub

    <Fact>
    Public Sub TheLicenceIsRefusedAndTheFourthRefusalFallsBackToModeOne()
        Dim inits As ProgramInits = Model("secret")
        inits.Setups.ModemIMEI = "357713001234567"
        inits.VersionMode = 2
        Dim version As New VersionManager
        version.Model = inits
        ' A condition that is never true makes WaitFor pump the message loop for one fixed second.
        ' Three refusals leave mode 2 in place.
        For refusal As Integer = 1 To 3
            version.GetVersionMode()
            StandIn.WaitFor(Function() False, 1)
            Assert.Equal(2, inits.VersionMode)
        Next
        version.GetVersionMode()
        ' The fourth refusal drops the mode to 1. The view saw 2 and then 1.
        Assert.True(StandIn.WaitFor(Function() inits.VersionMode = 1))
        Assert.Equal({2, 1}, mVersions.ToArray())
    End Sub

    ''' <summary>
    ''' Settings pushed to the view are not checked by these tests.
    ''' </summary>
    Public Sub UpdateSettings(ByVal setups As ProgramInits.mySetups) Implements ISettingsView.UpdateSettings
    End Sub

    Public Sub DisplayError(ByVal customError As String) Implements ISettingsView.DisplayError
        mErrors.Add(customError)
    End Sub

    Public Sub ChangeVersion(ByVal VersionCode As Integer) Implements ISettingsView.ChangeVersion
        mVersions.Add(VersionCode)
    End Sub

End Class
