Imports System.IO
Imports System.Windows.Forms
Imports SettingsWizard

' The forms and the wizard's singletons are shared: the tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The wizard's steps on a copy of the program's settings files.
''' </summary>
Public Class SettingsWizardTests

    ''' <summary>
    ''' Made once, on the class's first use, and shared by all its tests, so a value one test sets
    ''' is seen by the others.
    ''' </summary>
    Private Shared ReadOnly Settings As SettingsManager = LoadSettingsCopy()

    ''' <summary>
    ''' The wizard reads and writes XMLs/ of the current folder, as the program starts it there.
    ''' </summary>
    Private Shared Function LoadSettingsCopy() As SettingsManager
        ' The settings copy must be the current folder before Load, which reads XMLs/ by a
        ' relative path.
        Checkout.WorkInSettingsCopy()
        Dim manager As SettingsManager = SettingsManager.GetInstance()
        ' The language model is set and loaded before manager.Load.
        manager.LanguageModel = LanguageManager.GetInstance()
        manager.LanguageModel.Load("ENU")
        manager.Load()
        Return manager
    End Function

    Private Shared Function Shown(Of T As {WizardBaseForm, New})() As T
        Dim wizardStep As New T
        ' Show and DoEvents let the step's window come up first; the models are assigned
        ' afterwards, before any Next runs.
        wizardStep.Show()
        Application.DoEvents()
        wizardStep.SettingsModel = Settings
        wizardStep.LanguageModel = LanguageManager.GetInstance()
        Return wizardStep
    End Function

    Private Shared Function Find(ByVal form As Form, ByVal name As String) As Control
        ' Searches nested controls too and takes the first match; a missing name throws.
        Return form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>
    ''' Next of a step, as its button's click runs it.
    ''' </summary>
    Private Shared Sub ClickNext(ByVal wizardStep As WizardBaseForm)
        ' The private handler is invoked with the step as sender, as a click would call it.
        wizardStep.GetType().GetMethod("btnNext_Click", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(wizardStep, {wizardStep, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub LanguagesComeFromTheResourcesAndRelabel()
        ' The same singleton the steps get, so Load changes the texts every step shows.
        Dim languages As LanguageManager = LanguageManager.GetInstance()
        Dim names As New List(Of String)
        For Each language As LanguageManager.LanguageInfo In languages.SupportedLanguages
            names.Add(language.WindowsLanguageName & "=" & language.LanguageName)
        Next
        ' Sorted, so the check doesn't rely on the order in which the resources list the
        ' languages.
        names.Sort()
        Assert.Equal({"BGR=Български", "ENU=English"}, names.ToArray())
        ' DEU is not among the supported languages, so Load returns False.
        Assert.False(languages.Load("DEU"))
        Assert.True(languages.Load("BGR"))
        Assert.Equal("Напред >", languages.WButtons.Next)
        ' Going back to ENU keeps the English messages that the later tests compare.
        languages.Load("ENU")
        Assert.Equal("Next >", languages.WButtons.Next)
    End Sub

    <Fact>
    Public Sub PINMustBeTypedTwiceWithFourToEightDigits()
        Dim pinStep As Step1_PIN_Code = Shown(Of Step1_PIN_Code)()
        Find(pinStep, "txtSIMPIN1").Text = "1234"
        Find(pinStep, "txtSIMPIN2").Text = "1235"
        ClickNext(pinStep)
        ' Mismatched PINs are reported before their length is checked.
        Assert.Equal("The two PINs are not the same.", Find(pinStep, "lblErrorMsg").Text)
        Find(pinStep, "txtSIMPIN1").Text = "123"
        Find(pinStep, "txtSIMPIN2").Text = "123"
        ClickNext(pinStep)
        Assert.Equal("The PIN must have 4 to 8 digits.", Find(pinStep, "lblErrorMsg").Text)
        Find(pinStep, "txtSIMPIN1").Text = "12345678"
        Find(pinStep, "txtSIMPIN2").Text = "12345678"
        ClickNext(pinStep)
        ' A valid PIN empties the message, and Next stores it in the shared settings.
        Assert.Equal("", Find(pinStep, "lblErrorMsg").Text)
        Assert.Equal("12345678", Settings.SimPin)
        pinStep.Dispose()
    End Sub

    <Fact>
    Public Sub RedirectNumberIsDigitsAfterOptionalPlusSigns()
        Dim numberStep As Step2_Skype_to_Phone = Shown(Of Step2_Skype_to_Phone)()
        ' The space makes the number invalid; only digits after optional plus signs pass.
        Find(numberStep, "txtRedirectNumber").Text = "0888 123"
        ClickNext(numberStep)
        Assert.Equal("The number is not valid.", Find(numberStep, "lblErrorMsg").Text)
        Find(numberStep, "txtRedirectNumber").Text = "+359888123"
        ClickNext(numberStep)
        Assert.Equal("+359888123", Settings.RedirectNumber)
        numberStep.Dispose()
    End Sub

    <Fact>
    Public Sub SaveMergesIntoTheFilesTheProgramReads()
        Settings.SimPin = "4321"
        Settings.RedirectNumber = "+359777"
        Settings.RingsBeforeRedirect = 5
        Settings.ReceiveCallsFromAny = False
        Settings.ReceiveList = New List(Of String)({"+359111", "+359222"})
        Settings.Save()

        Dim setups As New Xml.XmlDocument
        setups.Load(Path.Combine("XMLs", "setupsXML.xml"))
        ' The XPath picks the Setups entry of UserID 1, the one that Save writes.
        Dim node As Xml.XmlNode = setups.SelectSingleNode("Root/Setups[UserID='1']")
        Assert.Equal("4321", node.SelectSingleNode("SIMPIN").InnerText)
        Assert.Equal("+359777", node.SelectSingleNode("RedirectNumber").InnerText)
        Assert.Equal("5", node.SelectSingleNode("RingsBeforeRedirect").InnerText)
        Assert.Equal("False", node.SelectSingleNode("ReceiveCallsFromAny").InnerText)
        ' Language and ModemSpeed are not set by this test; they are the values already in the
        ' file, which Save keeps while merging.
        Assert.Equal("1", node.SelectSingleNode("Language").InnerText)
        Assert.Equal("115200", node.SelectSingleNode("ModemSpeed").InnerText)
        Dim lists As New Xml.XmlDocument
        lists.Load(Path.Combine("XMLs", "receiveListsXML.xml"))
        ' Exactly two entries: the saved list replaces what the file held rather than adding to
        ' it.
        Assert.Equal(2, lists.SelectNodes("Root/ReceiveLists/ReceiveList").Count)
        Assert.Equal("+359222", lists.SelectNodes("Root/ReceiveLists/ReceiveList")(1).InnerText)
    End Sub

End Class
