Imports System.IO
Imports System.Windows.Forms
Imports VelvaVan

''' <summary>
''' The program's settings model and settings window on a copy of the program's settings files.
''' </summary>
Public Class SettingsTests

    ''' <summary>
    ''' The model after the languages, as MainForm_Load reads them: the window's texts come from
    ''' them (Languages is the program's own module).
    ''' </summary>
    Private Shared Function Model() As ProgramInits
        ' The settings copy becomes the current folder first, so the relative XMLs/ paths resolve
        ' inside it.
        Checkout.WorkInSettingsCopy()
        ' Reached through reflection, since the test calls the Languages module through its name.
        GetType(ProgramInits).Assembly.GetType("VelvaVan.Languages").GetMethod("InitLanguages").Invoke(Nothing, Nothing)
        Dim inits As New ProgramInits
        inits.ReadLocalSettings()
        Return inits
    End Function

    <Fact>
    Public Sub SettingsSetAreWrittenAndReadBackAtTheNextStart()
        Dim inits As ProgramInits = Model()
        Dim changed As ProgramInits.mySetups = inits.Setups
        changed.DisableWeb = True
        changed.RedirectNumber = "+359123"
        changed.RingsBeforeRedirect = 5
        changed.receiveList = {"+359777", "+359888"}
        Dim office As New ProgramInits.ForwardListItem
        office.Name = "Sales & Support"
        office.Phone = "+359444"
        office.SpeedDial = 2
        changed.ForwardList = {office}
        ' SetNewSettings writes the model to the XML files that Model() reads back below.
        inits.SetNewSettings(changed)
        ' The language is switched between two saves: neither writer puts back what the other wrote.
        Dim switchLanguage As Reflection.MethodInfo = GetType(ProgramInits).Assembly.GetType("VelvaVan.Languages").GetMethod("ChangeCurrentLanguage")
        ' ChangeCurrentLanguage writes the language setting between the two SetNewSettings calls.
        switchLanguage.Invoke(Nothing, {2})

        Dim again As ProgramInits = Model()
        Assert.Equal("+359123", again.Setups.RedirectNumber)
        Assert.Equal(5, again.Setups.RingsBeforeRedirect)
        ' receiveList comes back with one more element, Nothing, after the two numbers.
        Assert.Equal({"+359777", "+359888", Nothing}, again.Setups.receiveList)
        ' The "&" in the name shows that it survives being written to XML and read back.
        Assert.Equal("Sales & Support", again.Setups.ForwardList(0).Name)
        Assert.Equal("+359444", again.Setups.ForwardList(0).Phone)
        changed.DisableWeb = False
        inits.SetNewSettings(changed)
        Assert.Contains("<Language>2</Language>", File.ReadAllText(Path.Combine("XMLs", "setupsXML.xml")))
        ' Restores language 1 for later tests that use the same settings copy.
        switchLanguage.Invoke(Nothing, {1})
    End Sub

    <Fact>
    Public Sub ALowerVersionForcesPersonalModeAndTheFullOneGivesPbxModeBack()
        Dim inits As ProgramInits = Model()
        inits.Setups.PersonalMode = False
        inits.Setups.PBXMode = True
        Using settings As New frmSettings
            settings.SetModel(inits)
            settings.UpdateSettings(inits.Setups)
            ' ChangeVersion(1) forces PersonalMode and drops PBXMode; version 2 brings PBXMode
            ' back, and version 0 again forces PersonalMode.
            settings.ChangeVersion(1)
            Assert.True(inits.Setups.PersonalMode)
            Assert.False(inits.Setups.PBXMode)
            settings.ChangeVersion(2)
            Assert.False(inits.Setups.PersonalMode)
            Assert.True(inits.Setups.PBXMode)
            settings.ChangeVersion(0)
            Assert.True(inits.Setups.PersonalMode)
        End Using
    End Sub

    <Fact>
    Public Sub OkWithAWrongPinKeepsTheWindowOpenAndSavesNothing()
        Dim inits As ProgramInits = Model()
        Checkout.MainWindow().mSkype = New VelvaVan.Skype.SkypeManager
        Using settings As New frmSettings
            settings.SetModel(inits)
            settings.UpdateSettings(inits.Setups)
            ' Shown, so Visible after OK tells whether the window closed.
            settings.Show()
            ' "12a" has a letter, so the PIN check must refuse it.
            settings.Controls.Find("txtSIMPIN", True)(0).Text = "12a"
            GetType(frmSettings).GetMethod("btnOK_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(settings, {Nothing, EventArgs.Empty})
            Assert.NotEqual("12a", inits.Setups.SIMPIN)
            Assert.True(settings.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub StartingWithTheSystemMakesAndRemovesTheShortcut()
        ' The shortcut is expected under ApplicationData's autostart folder with the product name,
        ' and holds a TargetPath= line.
        Dim shortcut As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "autostart", Application.ProductName & ".lnk")
        Using settings As New frmSettings
            Assert.True(settings.StartFromStartUp())
            Assert.Contains("TargetPath=" & GetType(frmSettings).Assembly.Location, File.ReadAllText(shortcut))
            Assert.True(settings.RemoveFromStartUp())
            Assert.False(File.Exists(shortcut))
        End Using
    End Sub

End Class
