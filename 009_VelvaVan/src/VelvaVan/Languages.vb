' Loads the program's display text from an XML list of languages and applies the one whose ID
' matches the Language value stored in a settings XML file. It fills MainForm and frmCommercial
' captions plus a set of public structure fields that hold the text for other dialogs.
' InitLanguages must run first: it loads langXml, builds one menu item per language tagged with
' its ID, then calls LoadLanguage. LoadLanguage reads the current ID, marks that menu item, and
' passes the matching language node to ChangeComponentsNames. A click on a language item saves the
' new ID to the settings file and then calls LoadLanguage again, which reads that ID back from the
' file.
Namespace VelvaVan
Module Languages
    ''' <summary>
    ''' Taken from the CultureName element of the matched language node; if no node matches the
    ''' current ID it keeps its previous value, which is Nothing before the first successful load.
    ''' </summary>
    Public CultureName As String
    ''' <summary>
    ''' Set only by GetCurrentLanguage; if the settings value cannot be read it keeps its previous
    ''' value, which is 0 at first start.
    ''' </summary>
    Private CurrentLanguageID As Integer

    ''' <summary>
    ''' Loaded once in InitLanguages and only read afterwards; until then it is empty, so
    ''' LoadLanguage finds no language nodes and changes no text.
    ''' </summary>
    Public langXml As New Xml.XmlDocument
    ''' <summary>
    ''' Reloaded from disk by both GetCurrentLanguage and ChangeCurrentLanguage, so it reflects the
    ''' file and not an in-memory edit.
    ''' </summary>
    Public setupsXml As New Xml.XmlDocument

    ''' <summary>
    ''' Captured once, from the process working directory at the moment the module is first touched;
    ''' all XML paths hang off it, and a later change of the working directory is not followed.
    ''' </summary>
    Private MyPath As String = System.Environment.CurrentDirectory.ToString
    ''' <summary>
    ''' Filled by ChangeComponentsNames. Because structures are value types, code that copies
    ''' lngButtons into a local variable keeps the old text after a language change, while reading
    ''' the module field always gets the current text.
    ''' </summary>
    Structure ButtonsLanguages
        Dim ButtonOK As String
        Dim ButtonCancel As String
        Dim ButtonApply As String
        Dim ButtonAdd As String
        Dim ButtonEdit As String
        Dim ButtonDelete As String
    End Structure

    Structure BoxesLanguage
        Dim Enable As String
        Dim Disable As String
    End Structure

    ''' <summary>
    ''' Both fields are assigned member by member in place, so a single language load updates them
    ''' without replacing the structure.
    ''' </summary>
    Public lngButtons As ButtonsLanguages
    Public lngBoxes As BoxesLanguage

    ''' <summary>
    ''' Title is filled from the PopupSettings element, the same element that also supplies two menu
    ''' captions on MainForm.
    ''' </summary>
    Structure SettingLanguage
        Dim Title As String
        Dim GeneralTitle As String
        Dim GeneralAppSettingsTitle As String
        Dim GeneralAutoStart As String
        Dim GeneralAutoUpdate As String
        Dim GeneralHibernate As String
        Dim GeneralPhoneSettingsTitle As String
        Dim GeneralSIMPIN As String
        Dim GeneralAuthoAddContacts As String
        Dim ContactSettings As String
        Dim CompactContacts As String
        Dim SkypeToPhoneTitle As String
        Dim SkypeToPhoneForwardTo As String
        Dim SkypeToPhoneNumberToForward As String
        Dim SkypeToPhoneNumberOfRings As String
        Dim SkypeToPhoneRings As String
        Dim SkypeToPhoneDirectForward As String
        Dim SkypeToPhoneSmartPhone As String
        Dim PBXMode As String
        Dim PersonalMode As String
        Dim SetMessage As String
        Dim Name As String
        Dim Phone As String
        Dim PhoneToSkypeTitle As String
        Dim PhoneToSkypeReceiveFromAny As String
        Dim PhoneToSkypeReceiveOnlyFrom As String
        Dim PhoneToSkypeGetAvailable As String
        Dim PhoneToSkypeRedirectOnlyTo As String
        Dim PhoneToSkypeNameToRedirect As String
        Dim WebTitle As String
        Dim WebUsername As String
        Dim WebPassword As String
        Dim UseProxy As String
        Dim NotUseProxy As String
        Dim Host As String
        Dim Port As String
        Dim PUserName As String
        Dim PPassword As String
        Dim RemoteAccess As String
        Dim SMSAccessSettings As String
        Dim SMSAccessPassword As String
        Dim SkypeAccessSettings As String
        Dim SkypeAccessReservedWord As String
        Dim SkypeAccessPIN As String
        Dim Connection As String
        Dim AutoDetectVelvaVan As String
        Dim ManualDeviceSettings As String
        Dim Refresh As String
        Dim Connect As String
        Dim AudioDevice As String
        Dim ComPort As String
    End Structure
    Structure AutoSaveLanguage
        Dim Title As String
        Dim GroupTitle As String
        Dim Day As String
        Dim Week As String
        Dim Month As String
    End Structure
    Structure PhoneAddEditLanguage
        Dim Title As String
        Dim Message As String
    End Structure
    Structure PINPUKEnterLanguage
        Dim Title As String
        Dim Message As String
    End Structure
    Structure PINChangeLanguage
        Dim Title As String
        Dim PINNewMessage As String
        Dim PINConfirmMessage As String
    End Structure
    ''' <summary>
    ''' Add and Edit share one structure shape but read different elements (SettingsPhoneAdd* and
    ''' SettingsPhoneEdit*).
    ''' </summary>
    Public lngSettings As SettingLanguage
    Public lngPhoneAdd As PhoneAddEditLanguage
    Public lngPhoneEdit As PhoneAddEditLanguage
    Public lngAutoSave As AutoSaveLanguage

    ''' <summary>
    ''' PIN entry and PUK entry share one shape; each is filled from its own EnterPIN* or EnterPUK*
    ''' elements.
    ''' </summary>
    Public lngPinEnter As PINPUKEnterLanguage
    Public lngPUKEnter As PINPUKEnterLanguage
    Public lngPinChange As PINChangeLanguage

    ''' <summary>
    ''' The Text* members are filled from TrayText* elements and the Balloon* members from
    ''' TrayBalloon* elements.
    ''' </summary>
    Structure TrayMessagesLanguage
        Dim TextConnected As String
        Dim TextNoModem As String
        Dim TextNoNetwork As String
        Dim TextNoSIM As String

        Dim BalloonTitleInfo As String
        Dim BalloonTitleWarning As String

        Dim BalloonTextConnected As String
        Dim BalloonTextNoModem As String
        Dim BalloonTextNoNetwork As String
        Dim BalloonTextNoSIM As String
    End Structure

    Public lngTrayMessages As TrayMessagesLanguage

    ''' <summary>
    ''' Each member maps to an element whose name starts with Error, except ErrorTitle, which keeps
    ''' the same name.
    ''' </summary>
    Structure ErrorsLanguage
        Dim ErrorTitle As String
        ' Database errors
        Dim NoDatabase As String
        ' Skype errors
        Dim NoSkype As String
        Dim SkypeNotLogged As String
        Dim StartError As String
        ' Log Errors
        Dim SavingLogError As String
        Dim LoadingLogError As String
        ' Exporting contacts
        Dim ExportingContactsError As String
        ' Phone error
        Dim PhoneAddError As String
        Dim PhoneEditError As String
        Dim PhoneDeleteError As String
    End Structure
    Structure WarningsLanguage
        Dim WarningTitle As String
    End Structure
    ''' <summary>
    ''' Filled from the Info* elements; PinsNotEqual comes from InfoPINsNotMatch.
    ''' </summary>
    Structure InformationLanguage
        Dim InformationTitle As String
        Dim NoPhoneSelected As String
        Dim InvalidPhone As String
        Dim InvalidPIN As String
        Dim InvalidPUK As String
        Dim PinsNotEqual As String
    End Structure

    Public lngErrors As ErrorsLanguage
    Public lngWarnings As WarningsLanguage
    Public lngInformation As InformationLanguage

    ''' <summary>
    ''' Ends the program after a fatal setup failure. The message text is fixed English, so it can
    ''' be shown even when no language data has loaded. End stops the process immediately, so
    ''' nothing after a call to this method ever runs.
    ''' </summary>
    Public Sub ResetData()
        ' A Nothing value means no load thread object exists, so there is nothing to abort.
        If Not (MainForm.thLoad Is Nothing) Then
            MainForm.thLoad.Abort()
        End If
        MessageBox.Show("Application update requires major changes of its system information! VelvaVan will be Closed!" & System.Environment.NewLine & "WARNING! Please update your settings after a next start!", "VelvaVan Error!", MessageBoxButtons.OK)

        ' End skips the form's normal closing, so the tray icon is disposed here by hand;
        ' otherwise it can stay visible in the notification area after the process is gone.
        If Not (MainForm.TrayIcon Is Nothing) Then
            MainForm.TrayIcon.Dispose()
        End If
        End

    End Sub
    ''' <summary>
    ''' The Load call sits outside the Try, so a missing or malformed settings file throws to the
    ''' caller. Inside the Try, a missing Language element raises a null reference and non-numeric
    ''' text raises a cast error; either one only shows a message and leaves CurrentLanguageID
    ''' unchanged. For example, the text "3" gives ID 3.
    ''' </summary>
    Private Sub GetCurrentLanguage()
        setupsXml.Load(MyPath & "\XMLs\setupsXML.xml")
        Try
            CurrentLanguageID = CInt(setupsXml.SelectSingleNode("Root/Setups/Language").InnerText)
        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

    End Sub

    ' This function makes all initialization of languages.
    ' It read existing languages and add them into menu
    Public Sub InitLanguages()
        ' Get existing languages from XML
        langXml.Load(MyPath & "\XMLs\languagesXML.xml")
        ' The languages file is loaded above this Try, so a missing or unreadable file throws out
        ' of InitLanguages without reaching ResetData.
        Try
            ' Items are appended without clearing the dropdown first, so calling InitLanguages
            ' twice lists every language twice.
            For Each xLang As Xml.XmlNode In langXml.SelectNodes("Root/Language")

                ' Create dynamic menu items
                Dim mnuItem As ToolStripMenuItem
                ' Adding by text returns a ToolStripItem; in a menu dropdown that item is a
                ' ToolStripMenuItem, and the cast depends on that.
                mnuItem = CType(MainForm.LanguagesToolStripMenuItem.DropDownItems.Add(xLang.SelectSingleNode("LangName").InnerText), ToolStripMenuItem)
                ' Tag holds the ID as a string. LoadLanguage and LanguageClick compare it with the
                ' integer CurrentLanguageID through late binding, which converts the text to a
                ' number, so the Tag "2" equals 2.
                mnuItem.Tag = xLang.SelectSingleNode("ID").InnerText
                AddHandler mnuItem.Click, AddressOf LanguageClick
                ' The current language's item is disabled by LoadLanguage and LanguageClick, so
                ' CheckOnClick can never toggle that item off.
                mnuItem.CheckOnClick = True

            Next
        Catch ex As Exception

            ' A language node without a LangName or ID element fails here; the program then shows
            ' the message and closes through ResetData.
            MessageBox.Show(ex.Message)
            ' Control never returns from ResetData, so the LoadLanguage call below is not reached
            ' after a failure.
            ResetData()
        End Try


        ' Load Current Language (from XML)
        LoadLanguage()
    End Sub
    ' This procedure loads current language data from XML
    Public Sub LoadLanguage()
        ' Reads the saved ID from disk on every call; that is how LanguageClick's saved choice
        ' reaches this method.
        GetCurrentLanguage()
        ' Show Current language as checked in menu
        For Each mnuItem As ToolStripMenuItem In MainForm.LanguagesToolStripMenuItem.DropDownItems
            ' If the saved ID matches no language item, no item is checked or disabled.
            If mnuItem.Tag = CurrentLanguageID Then
                mnuItem.Checked = True
                mnuItem.Enabled = False
                Exit For
            End If
        Next
        ' Load language XML
        Dim xmlLang As New Xml.XmlDocument

        ' Any exception here is swallowed with no message. A missing element stops
        ' ChangeComponentsNames partway, so the text assigned before it is in the new language,
        ' and the rest keeps its old value (Nothing on the first load).
        Try
            ' The loop scans every node without stopping at the first match, so when two nodes
            ' share an ID, both are applied and the later one wins.
            For Each xLang As Xml.XmlNode In langXml.SelectNodes("Root/Language")
                If CInt(xLang.SelectSingleNode("ID").InnerText) = CurrentLanguageID Then
                    ' Get current CultureName
                    CultureName = xLang.SelectSingleNode("CultureName").InnerText
                    ' Change all components with current language data
                    ChangeComponentsNames(xLang)
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Every element read here must exist in the language node. SelectSingleNode returns Nothing
    ''' for a missing element, and the following InnerText then throws, which ends the update at
    ''' that point. The order matters at the end: the ring-count captions use lngSettings values
    ''' that are assigned earlier in this method.
    ''' </summary>
    Private Sub ChangeComponentsNames(ByRef nodeLang As Xml.XmlNode)
        ' Change TabPages text - MainForm
        MainForm.tabContacts.Text = nodeLang.SelectSingleNode("Contacts").InnerText

        ' These are the buttons on the Contacts tab; their element names start with C, and the
        ' History tab buttons use H.
        MainForm.btnUpdate.Text = nodeLang.SelectSingleNode("CRefresh").InnerText
        MainForm.btnExport.Text = nodeLang.SelectSingleNode("CExport").InnerText
        MainForm.btnUpdateWEBContacts.Text = nodeLang.SelectSingleNode("CWeb").InnerText

        MainForm.tabLog.Text = nodeLang.SelectSingleNode("History").InnerText
        MainForm.tabVoiceMessages.Text = nodeLang.SelectSingleNode("VoiceMessages").InnerText
        MainForm.btnHearMessage.Text = nodeLang.SelectSingleNode("VPlay").InnerText
        MainForm.btnDeleteMessage.Text = nodeLang.SelectSingleNode("VDelete").InnerText

        MainForm.btnLoadLog.Text = nodeLang.SelectSingleNode("HLoad").InnerText
        MainForm.btnSaveLog.Text = nodeLang.SelectSingleNode("HSave").InnerText
        MainForm.btnAutoSaveLog.Text = nodeLang.SelectSingleNode("HAutoSave").InnerText
        MainForm.btnClear.Text = nodeLang.SelectSingleNode("HClear").InnerText

        MainForm.FileToolStripMenuItem.Text = nodeLang.SelectSingleNode("File").InnerText
        MainForm.ExitToolStripMenuItem.Text = nodeLang.SelectSingleNode("FExit").InnerText
        MainForm.SettingsToolStripMenuItem.Text = nodeLang.SelectSingleNode("Settings").InnerText
        ' PopupSettings is read three times: here, for lngSettings.Title, and for the tray menu's
        ' MenuSettings.
        MainForm.SettingsToolStripMenuItem1.Text = nodeLang.SelectSingleNode("PopupSettings").InnerText
        MainForm.WizardToolStripMenuItem.Text = nodeLang.SelectSingleNode("SettingsWizard").InnerText

        ' Change Buttons text
        lngButtons.ButtonOK = nodeLang.SelectSingleNode("ButtonOK").InnerText
        lngButtons.ButtonApply = nodeLang.SelectSingleNode("ButtonApply").InnerText
        lngButtons.ButtonCancel = nodeLang.SelectSingleNode("ButtonCancel").InnerText
        lngButtons.ButtonAdd = nodeLang.SelectSingleNode("ButtonAdd").InnerText
        lngButtons.ButtonEdit = nodeLang.SelectSingleNode("ButtonEdit").InnerText
        lngButtons.ButtonDelete = nodeLang.SelectSingleNode("ButtonDelete").InnerText
        ' Change Boxes text
        lngBoxes.Disable = nodeLang.SelectSingleNode("BoxDisable").InnerText
        lngBoxes.Enable = nodeLang.SelectSingleNode("BoxEnable").InnerText
        '----
        ' Settings form
        '-----
        lngSettings.Title = nodeLang.SelectSingleNode("PopupSettings").InnerText
        ' General tab
        lngSettings.GeneralTitle = nodeLang.SelectSingleNode("SGeneral").InnerText
        lngSettings.GeneralAppSettingsTitle = nodeLang.SelectSingleNode("SGeneralAppSettings").InnerText
        lngSettings.GeneralAutoStart = nodeLang.SelectSingleNode("SGeneralAutoStart").InnerText
        ' Element names do not always match the field names. Here the element is
        ' SGeneralAutoUpdates, and the mapping exists only in this method.
        lngSettings.GeneralAutoUpdate = nodeLang.SelectSingleNode("SGeneralAutoUpdates").InnerText
        lngSettings.GeneralHibernate = nodeLang.SelectSingleNode("SGeneralHibernate").InnerText
        lngSettings.GeneralPhoneSettingsTitle = nodeLang.SelectSingleNode("SGeneralPhoneSettings").InnerText
        lngSettings.GeneralSIMPIN = nodeLang.SelectSingleNode("SGeneralSIMPin").InnerText
        lngSettings.GeneralAuthoAddContacts = nodeLang.SelectSingleNode("SGeneralAuthoAddContacts").InnerText


        ' Contacts tab
        lngSettings.CompactContacts = nodeLang.SelectSingleNode("CompactContacts").InnerText
        lngSettings.ContactSettings = nodeLang.SelectSingleNode("ContactSettings").InnerText

        lngSettings.Connection = nodeLang.SelectSingleNode("Connection").InnerText
        lngSettings.AutoDetectVelvaVan = nodeLang.SelectSingleNode("AutoDetectVelvaVan").InnerText
        lngSettings.ManualDeviceSettings = nodeLang.SelectSingleNode("ManualDeviceSettings").InnerText
        lngSettings.Refresh = nodeLang.SelectSingleNode("Refresh").InnerText
        lngSettings.AudioDevice = nodeLang.SelectSingleNode("AudioDevice").InnerText
        lngSettings.ComPort = nodeLang.SelectSingleNode("ComPort").InnerText
        lngSettings.Connect = nodeLang.SelectSingleNode("Connect").InnerText

        ' Skype to phone
        lngSettings.SkypeToPhoneTitle = nodeLang.SelectSingleNode("SSkypeToPhone").InnerText
        lngSettings.SkypeToPhoneForwardTo = nodeLang.SelectSingleNode("SS2PForwardTo").InnerText
        lngSettings.SkypeToPhoneNumberToForward = nodeLang.SelectSingleNode("SSkypeToPhoneForward").InnerText
        lngSettings.SkypeToPhoneNumberOfRings = nodeLang.SelectSingleNode("SNumberOfRings").InnerText
        ' The SRing text is reused further down as the suffix for every ring-count caption and for
        ' the redirect status label.
        lngSettings.SkypeToPhoneRings = nodeLang.SelectSingleNode("SRing").InnerText
        lngSettings.SkypeToPhoneSmartPhone = nodeLang.SelectSingleNode("SSmartPhone").InnerText
        ' This text labels the one-ring case, both in the menu and in lblRedirStatus.
        lngSettings.SkypeToPhoneDirectForward = nodeLang.SelectSingleNode("SDirectForward").InnerText
        lngSettings.PBXMode = nodeLang.SelectSingleNode("SPBXMode").InnerText
        lngSettings.PersonalMode = nodeLang.SelectSingleNode("SPersonalMode").InnerText

        lngSettings.Name = nodeLang.SelectSingleNode("SName").InnerText
        lngSettings.Phone = nodeLang.SelectSingleNode("SPhone").InnerText
        lngSettings.SetMessage = nodeLang.SelectSingleNode("SSetMessage").InnerText

        ' Phone to Skype
        lngSettings.PhoneToSkypeTitle = nodeLang.SelectSingleNode("SPhone2Skype").InnerText
        lngSettings.PhoneToSkypeReceiveFromAny = nodeLang.SelectSingleNode("SP2SReceiveFromAny").InnerText
        lngSettings.PhoneToSkypeReceiveOnlyFrom = nodeLang.SelectSingleNode("SP2SReceiveOnlyFrom").InnerText
        lngSettings.PhoneToSkypeGetAvailable = nodeLang.SelectSingleNode("SP2SGetAvailable").InnerText
        lngSettings.PhoneToSkypeRedirectOnlyTo = nodeLang.SelectSingleNode("SP2SRedirectOnlyTo").InnerText
        lngSettings.PhoneToSkypeNameToRedirect = nodeLang.SelectSingleNode("SP2SSkypeNameToRedirect").InnerText

        lngPhoneAdd.Title = nodeLang.SelectSingleNode("SettingsPhoneAddTitle").InnerText
        lngPhoneAdd.Message = nodeLang.SelectSingleNode("SettingsPhoneAddText").InnerText

        lngPhoneEdit.Title = nodeLang.SelectSingleNode("SettingsPhoneEditTitle").InnerText
        lngPhoneEdit.Message = nodeLang.SelectSingleNode("SettingsPhoneEditText").InnerText

        ' WEB Contacts
        lngSettings.WebTitle = nodeLang.SelectSingleNode("SWebTitle").InnerText
        lngSettings.WebUsername = nodeLang.SelectSingleNode("SWebUsername").InnerText
        lngSettings.WebPassword = nodeLang.SelectSingleNode("SWebPassword").InnerText
        lngSettings.UseProxy = nodeLang.SelectSingleNode("UseProxy").InnerText
        lngSettings.NotUseProxy = nodeLang.SelectSingleNode("NotUseProxy").InnerText
        ' The proxy host and port come from the HostName and PortNum elements.
        lngSettings.Host = nodeLang.SelectSingleNode("HostName").InnerText
        lngSettings.Port = nodeLang.SelectSingleNode("PortNum").InnerText
        lngSettings.PUserName = nodeLang.SelectSingleNode("PUserName").InnerText
        lngSettings.PPassword = nodeLang.SelectSingleNode("PPassword").InnerText

        lngSettings.RemoteAccess = nodeLang.SelectSingleNode("RemoteAccess").InnerText
        lngSettings.SMSAccessSettings = nodeLang.SelectSingleNode("SMSAccessSettings").InnerText
        lngSettings.SMSAccessPassword = nodeLang.SelectSingleNode("SMSAccessPassword").InnerText
        lngSettings.SkypeAccessSettings = nodeLang.SelectSingleNode("SkypeAccessSettings").InnerText
        lngSettings.SkypeAccessReservedWord = nodeLang.SelectSingleNode("SkypeAccessReservedWord").InnerText
        lngSettings.SkypeAccessPIN = nodeLang.SelectSingleNode("SkypeAccessPIN").InnerText

        ' AutoSave
        lngAutoSave.Title = nodeLang.SelectSingleNode("HAutoSaveTitle").InnerText
        lngAutoSave.GroupTitle = nodeLang.SelectSingleNode("HAutoSaveGroupTitle").InnerText
        lngAutoSave.Day = nodeLang.SelectSingleNode("HAutoSaveDay").InnerText
        lngAutoSave.Week = nodeLang.SelectSingleNode("HAutoSaveWeek").InnerText
        lngAutoSave.Month = nodeLang.SelectSingleNode("HAutoSaveMonth").InnerText

        '----
        ' PIN/PUK Enter language
        '-----
        lngPinEnter.Title = nodeLang.SelectSingleNode("EnterPINTitle").InnerText
        lngPinEnter.Message = nodeLang.SelectSingleNode("EnterPINMessage").InnerText

        lngPUKEnter.Title = nodeLang.SelectSingleNode("EnterPUKTitle").InnerText
        lngPUKEnter.Message = nodeLang.SelectSingleNode("EnterPUKMessage").InnerText

        ' PIN change needs three strings: the title, the prompt for the new PIN and the prompt to
        ' confirm it.
        lngPinChange.Title = nodeLang.SelectSingleNode("ChangePINTitle").InnerText
        lngPinChange.PINNewMessage = nodeLang.SelectSingleNode("ChangePINNew").InnerText
        lngPinChange.PINConfirmMessage = nodeLang.SelectSingleNode("ChangePINConfirm").InnerText

        ' Tray Icon Messages
        lngTrayMessages.TextConnected = nodeLang.SelectSingleNode("TrayTextConnected").InnerText
        lngTrayMessages.TextNoModem = nodeLang.SelectSingleNode("TrayTextNoModem").InnerText
        lngTrayMessages.TextNoNetwork = nodeLang.SelectSingleNode("TrayTextNoNetwork").InnerText
        lngTrayMessages.TextNoSIM = nodeLang.SelectSingleNode("TrayTextNoSIM").InnerText

        lngTrayMessages.BalloonTitleInfo = nodeLang.SelectSingleNode("TrayBalloonTitleInfo").InnerText
        lngTrayMessages.BalloonTitleWarning = nodeLang.SelectSingleNode("TrayBalloonTitleWarning").InnerText

        lngTrayMessages.BalloonTextConnected = nodeLang.SelectSingleNode("TrayBalloonConnected").InnerText
        lngTrayMessages.BalloonTextNoModem = nodeLang.SelectSingleNode("TrayBalloonNoModem").InnerText
        lngTrayMessages.BalloonTextNoNetwork = nodeLang.SelectSingleNode("TrayBalloonNoNetwork").InnerText
        lngTrayMessages.BalloonTextNoSIM = nodeLang.SelectSingleNode("TrayBalloonNoSIM").InnerText

        '---
        ' Error Language
        '---
        lngErrors.ErrorTitle = nodeLang.SelectSingleNode("ErrorTitle").InnerText

        lngErrors.NoDatabase = nodeLang.SelectSingleNode("ErrorNoDatabase").InnerText
        lngErrors.NoSkype = nodeLang.SelectSingleNode("ErrorNoSkype").InnerText
        lngErrors.SkypeNotLogged = nodeLang.SelectSingleNode("ErrorSkypeNotLogged").InnerText
        lngErrors.StartError = nodeLang.SelectSingleNode("ErrorVelvavanStart").InnerText

        lngErrors.SavingLogError = nodeLang.SelectSingleNode("ErrorSavingLog").InnerText
        lngErrors.LoadingLogError = nodeLang.SelectSingleNode("ErrorLoadingLog").InnerText

        lngErrors.ExportingContactsError = nodeLang.SelectSingleNode("ErrorExportingContacts").InnerText

        lngErrors.PhoneAddError = nodeLang.SelectSingleNode("ErrorAddingPhone").InnerText
        lngErrors.PhoneEditError = nodeLang.SelectSingleNode("ErrorEditingPhone").InnerText
        lngErrors.PhoneDeleteError = nodeLang.SelectSingleNode("ErrorDeletingPhone").InnerText

        '---
        ' Informational Language
        '---
        lngInformation.InformationTitle = nodeLang.SelectSingleNode("InfoTitle").InnerText
        lngInformation.NoPhoneSelected = nodeLang.SelectSingleNode("InfoNoPhoneSelected").InnerText
        lngInformation.InvalidPhone = nodeLang.SelectSingleNode("InfoInvalidPhone").InnerText
        lngInformation.PinsNotEqual = nodeLang.SelectSingleNode("InfoPINsNotMatch").InnerText
        lngInformation.InvalidPIN = nodeLang.SelectSingleNode("InfoInvalidPIN").InnerText
        lngInformation.InvalidPUK = nodeLang.SelectSingleNode("InfoInvalidPUK").InnerText

        ' MainForm TrayIcon popup menu
        MainForm.LanguagesToolStripMenuItem.Text = nodeLang.SelectSingleNode("Languages").InnerText
        MainForm.HelpToolStripMenuItem.Text = nodeLang.SelectSingleNode("Help").InnerText
        MainForm.AboutToolStripMenuItem.Text = nodeLang.SelectSingleNode("About").InnerText
        MainForm.MenuOpen.Text = nodeLang.SelectSingleNode("PopupOpen").InnerText
        MainForm.MenuSettings.Text = nodeLang.SelectSingleNode("PopupSettings").InnerText
        MainForm.MenuAbout.Text = nodeLang.SelectSingleNode("PopupAbout").InnerText
        MainForm.MenuHelp.Text = nodeLang.SelectSingleNode("PopupHelp").InnerText
        MainForm.MenuExit.Text = nodeLang.SelectSingleNode("PopupExit").InnerText

        ' frmCommercial
        frmCommercial.Text = nodeLang.SelectSingleNode("CommercialTitle").InnerText
        ' Used as a type name, frmCommercial refers to the project's default form instance, so
        ' only that instance gets these texts; a separately created instance would not.
        frmCommercial.lblCommInfo.Text = nodeLang.SelectSingleNode("CommercialText").InnerText
        frmCommercial.btnOK.Text = nodeLang.SelectSingleNode("CommercialButton").InnerText
        ' Language for Skype to Phone Redirecting
        MainForm.ToolStripMenuItem1.Text = lngSettings.SkypeToPhoneDirectForward
        ' The counts 2 to 7 are literal and joined with two spaces. For example, with SRing =
        ' "rings" this item reads "2  rings".
        MainForm.ToolStripMenuItem2.Text = "2  " + lngSettings.SkypeToPhoneRings
        MainForm.ToolStripMenuItem3.Text = "3  " + lngSettings.SkypeToPhoneRings
        MainForm.ToolStripMenuItem4.Text = "4  " + lngSettings.SkypeToPhoneRings
        MainForm.ToolStripMenuItem5.Text = "5  " + lngSettings.SkypeToPhoneRings
        MainForm.ToolStripMenuItem6.Text = "6  " + lngSettings.SkypeToPhoneRings
        MainForm.ToolStripMenuItem7.Text = "7  " + lngSettings.SkypeToPhoneRings

        Dim num As Integer
        ' The ring count comes from the loaded setups, not from the language XML, so the status
        ' label is rebuilt on every language load.
        num = MainForm.MyInits.Setups.RingsBeforeRedirect

        ' A count of 1 shows the direct-forward text. Any other value, including 0 or values above
        ' 7, takes the else branch, so 4 gives "4  rings", in the same format as the menu items.
        If num = 1 Then
            MainForm.lblRedirStatus.Text = lngSettings.SkypeToPhoneDirectForward
        Else
            MainForm.lblRedirStatus.Text = MainForm.MyInits.Setups.RingsBeforeRedirect.ToString + "  " + lngSettings.SkypeToPhoneRings
        End If
    End Sub

    ' Change Current language (will be persisted in XML)
    ' Allows user to change language just by calling it with appropriate LanguageID
    Public Sub ChangeCurrentLanguage(ByVal LanguageID As Integer)

        ' Writes into the element's first child, its text node, so the Language element must
        ' already hold a value; an empty element has no child and this line throws. The file is
        ' loaded first, so the settings saved since the start are kept.
        setupsXml.Load(MyPath & "\XMLs\setupsXML.xml")
        ' The ID is written as plain text, so 3 becomes "3", which GetCurrentLanguage later reads
        ' back with CInt. Nothing here checks that the ID exists in the languages file.
        setupsXml.SelectSingleNode("/Root/Setups/Language").FirstChild.Value = LanguageID.ToString
        ' Save builds the path with Path.Combine while Load concatenates it, but both resolve to
        ' the same file under MyPath.
        setupsXml.Save(IO.Path.Combine(MyPath, "XMLs", "setupsXML.xml"))
    End Sub

    ' This click handler for menu items (languages) will
    ' handle Current menu checking 
    ' and change Current language, when user clicks on menu item
    Public Sub LanguageClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim mnuItem As ToolStripMenuItem
        ' This handler is attached only to the language items created in InitLanguages, so the
        ' sender is always one of them.
        mnuItem = CType(sender, ToolStripMenuItem)
        ' This is the same late-bound comparison of the string Tag with the integer ID. Clicking
        ' the current language does nothing, and that item is disabled anyway.
        If mnuItem.Tag <> CurrentLanguageID Then
            ' Clears and re-enables every item first, so only the clicked item ends up checked and
            ' disabled.
            For Each mnu As ToolStripMenuItem In MainForm.LanguagesToolStripMenuItem.DropDownItems
                mnu.Checked = False
                mnu.Enabled = True
            Next
            mnuItem.Checked = True
            mnuItem.Enabled = False

            ' The save has to happen before LoadLanguage, because LoadLanguage takes the ID from
            ' the file and not from this argument. If the save throws, the exception leaves this
            ' handler with the menu already showing the new choice while the text stays in the old
            ' language.
            ChangeCurrentLanguage(Integer.Parse(mnuItem.Tag.ToString))
            ' Re-applies every caption and structure field for the new language. LoadLanguage
            ' checks the same item again, which is already checked.
            LoadLanguage()
        End If

    End Sub

End Module
End Namespace
