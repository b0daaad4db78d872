' Binds the settings window to its model. ActualUpdate copies a settings record into the controls,
' and the many change handlers switch the Apply button on. Apply checks the SIM PIN and the PBX
' rows before ApplyChanges builds a new record from the controls and hands it to
' mModel.SetNewSettings. The Apply button's enabled state is the shared flag for unapplied edits:
' OK reads it, and both ActualUpdate and Apply switch it off last. UpdateSettings defers a refresh
' while the window has the focus. Applying also creates or deletes a per-user startup shortcut and
' may reconnect the device.
#Region "Directives"
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Management
Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports System.Reflection
#End Region

Namespace VelvaVan
    Partial Public Class frmSettings
        Inherits System.Windows.Forms.Form
        Implements ISettingsView

#Region "Initialization"
        'init language
        Private Sub InitLanguage()
            ' Captions come from the lngSettings, lngButtons and lngBoxes string holders;
            ' frmSettings_Load calls this once, so captions change only when it is called again.
            Me.Text = lngSettings.Title
            btnOK.Text = lngButtons.ButtonOK
            btnCancel.Text = lngButtons.ButtonCancel
            btnApply.Text = lngButtons.ButtonApply

            pGSMSettings.Text = lngSettings.GeneralTitle
            lblSIMCardPIN.Text = lngSettings.GeneralSIMPIN

            bgAppSettings.Text = lngSettings.GeneralAppSettingsTitle
            cbAutoStart.Text = lngSettings.GeneralAutoStart
            cbUpdates.Text = lngSettings.GeneralAutoUpdate
            chHibernate.Text = lngSettings.GeneralHibernate

            gbGSMSettings.Text = lngSettings.GeneralPhoneSettingsTitle
            lblSIMCardPIN.Text = lngSettings.GeneralSIMPIN

            gbContactsSettings.Text = lngSettings.ContactSettings
            btnReorderContacts.Text = lngSettings.CompactContacts

            pConnection.Text = lngSettings.Connection
            rbAutodetect.Text = lngSettings.AutoDetectVelvaVan
            rbManualDetect.Text = lngSettings.ManualDeviceSettings
            btnSoundRefresh.Text = lngSettings.Refresh
            btnConnect.Text = lngSettings.Connect
            lblAudioDevice.Text = lngSettings.AudioDevice
            lblComPort.Text = lngSettings.ComPort

            chbAuthoAddToContacts.Text = lngSettings.GeneralAuthoAddContacts

            pSkypeToPhone.Text = lngSettings.SkypeToPhoneTitle
            lblForwardTo.Text = lngSettings.SkypeToPhoneForwardTo
            lblGSMNumberToForward.Text = lngSettings.SkypeToPhoneNumberToForward
            chbForewardDisable.Text = lngBoxes.Disable
            lblNumberOfRings.Text = lngSettings.SkypeToPhoneNumberOfRings
            chbMyPhoneIsSmart.Text = lngSettings.SkypeToPhoneSmartPhone
            ' The smart-phone checkbox and its separate label carry the same caption.
            lblMyPhoneIsSmart.Text = lngSettings.SkypeToPhoneSmartPhone

            rbPersonalMode.Text = lngSettings.PersonalMode
            rbPBXMode.Text = lngSettings.PBXMode
            btnPlusMessage.Text = lngSettings.SetMessage
            btnProMessage.Text = lngSettings.SetMessage
            lblPBXName.Text = lngSettings.Name
            lblPBXPhone.Text = lngSettings.Phone

            pPhoneToSkype.Text = lngSettings.PhoneToSkypeTitle
            rdRecieveAny.Text = lngSettings.PhoneToSkypeReceiveFromAny
            rdReceiveOnly.Text = lngSettings.PhoneToSkypeReceiveOnlyFrom
            btnAdd.Text = lngButtons.ButtonAdd
            btnEdit.Text = lngButtons.ButtonEdit
            btnDelete.Text = lngButtons.ButtonDelete
            lblMore.Text = lngSettings.PhoneToSkypeGetAvailable
            lblMoreAdd.Text = lngSettings.PhoneToSkypeGetAvailable
            chbRedirectOnlyTo.Text = lngSettings.PhoneToSkypeRedirectOnlyTo
            lblSkypeRedirect.Text = lngSettings.PhoneToSkypeNameToRedirect

            pWeb.Text = lngSettings.WebTitle
            lblWEBUserName.Text = lngSettings.WebUsername
            lblWEBPassword.Text = lngSettings.WebPassword
            rbUsingProxy.Text = lngSettings.UseProxy
            rbNotUsingProxy.Text = lngSettings.NotUseProxy
            lblHost.Text = lngSettings.Host
            lblPort.Text = lngSettings.Port
            lblPUserName.Text = lngSettings.PUserName
            lblPPassword.Text = lngSettings.PPassword
            cbDisableWeb.Text = lngBoxes.Disable

            pRemoteAccess.Text = lngSettings.RemoteAccess
            gbSMSAccessSettings.Text = lngSettings.SMSAccessSettings
            gbSkypeAccessSettings.Text = lngSettings.SkypeAccessSettings
            chbSMSAccesDisable.Text = lngBoxes.Disable
            chbSkypeAccesDisable.Text = lngBoxes.Disable
            lblSMSAccessSettings.Text = lngSettings.SMSAccessPassword
            lblSkypeAccessPIN.Text = lngSettings.SkypeAccessPIN
            lblSkypeAccessWord.Text = lngSettings.SkypeAccessReservedWord
        End Sub

        ''' <summary>
        ''' Accepts an empty PIN, read as no PIN, or exactly 4 to 8 ASCII digits: "1234" and
        ''' "12345678" pass, "123" and "12a4" fail.
        ''' </summary>
        Private Function IsPINVAlid(ByVal PIN As String) As Boolean
            If PIN = "" Then Return True
            Dim mPIN As New Regex("^[0-9]{4,8}$")
            Return mPIN.IsMatch(PIN)
        End Function

        Private Sub chbRedirectOnlyTo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbRedirectOnlyTo.CheckedChanged
            ' Flips the textbox's current enabled state on every check change rather than copying
            ' Checked, so it follows the checkbox by alternation.
            txtRedirectSkypeName.Enabled = Not txtRedirectSkypeName.Enabled
            btnApply.Enabled = True
        End Sub

        Private Sub rdRecieveAny_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdRecieveAny.Click
        End Sub

        Private Sub rdRecieveAny_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdRecieveAny.CheckedChanged
            ' Like the redirect checkbox handler, this flips the list panel's current enabled
            ' state on each change instead of reading Checked.
            panReceivePhoneList.Enabled = Not panReceivePhoneList.Enabled
            btnApply.Enabled = True
        End Sub

        Private Sub InitNumberOfRings()
            ' Item 0 is the direct-forward entry and items 1 to 6 read "2 rings" to "7 rings", so
            ' an item's index plus one equals its ring count, the mapping SetNumberOfRings and
            ' ApplyChanges both use.
            cbNumberOfRings.Items.Clear()
            cbNumberOfRings.Items.Add(lngSettings.SkypeToPhoneDirectForward)
            For i As Integer = 2 To 7
                cbNumberOfRings.Items.Add(i.ToString + " " + lngSettings.SkypeToPhoneRings)
            Next
        End Sub
        Private Sub SetNumberOfRings(ByVal n As Integer)
            ' Valid n is 1 to 7: 1 selects direct forward, 3 selects index 2, the "3 rings" entry;
            ' n of 0 gives index -1, which clears the selection.
            cbNumberOfRings.SelectedIndex = n - 1
        End Sub

        Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
            InitLanguage()
        End Sub

        ''' <summary>
        ''' Copies every field of a settings record into the controls and ends with Apply switched
        ''' off, because the writes here raise the change handlers that switch it on.
        ''' </summary>
        Private Sub ActualUpdate(ByVal setups As ProgramInits.mySetups)
            ' Clears the pending-redraw flag that UpdateSettings sets, since this call applies the
            ' record now.
            RedrawMySettings = False
            Dim i As Integer = 0
            txtSIMPIN.Text = setups.SIMPIN
            chbSMSAccesDisable.Checked = setups.SMSAccessDisable
            chbSkypeAccesDisable.Checked = setups.SkypeAccessDisable
            chbAuthoAddToContacts.Checked = setups.AuthoAddToContacts
            cbAutoStart.Checked = setups.AutoStart
            chHibernate.Checked = setups.Hibernate
            cbUpdates.Checked = setups.AutoUpdate
            rbAutodetect.Checked = Not setups.ManualConnect
            rbManualDetect.Checked = (setups.ManualConnect)
            ' Each device combo is refilled with only the saved value and that item selected,
            ' which ApplyChanges relies on when it reads SelectedItem.
            cbAudioDevices.Items.Clear()
            cbAudioDevices.Items.Add(setups.ManualConnectionAudioDevice)
            cbAudioDevices.SelectedIndex = 0
            cbSerialPorts.Items.Clear()
            cbSerialPorts.Items.Add(setups.ManualConnectionPort)
            cbSerialPorts.SelectedIndex = 0

            rbPersonalMode.Checked = setups.PersonalMode
            rbPBXMode.Checked = setups.PBXMode

            InitNumberOfRings()
            SetNumberOfRings(setups.RingsBeforeRedirect)

            txtForewardPhone.Text = setups.RedirectNumber
            chbForewardDisable.Checked = setups.SkypeToPhoneDisable
            chbMyPhoneIsSmart.Checked = setups.MyPhoneIsSmartPhone
            rdRecieveAny.Checked = setups.recieveCallsFromAny
            rdReceiveOnly.Checked = Not (setups.recieveCallsFromAny)
            lblMoreAdd.Visible = False
            lstReceivePhonesList.Items.Clear()
            ' Stops at the first entry equal to Nothing; with VB string comparison an empty string
            ' also counts, so the array needs an empty or Nothing slot after its last phone, which
            ' ApplyChanges' ReDim provides.
            While setups.receiveList(i) <> Nothing
                lstReceivePhonesList.Items.Add(setups.receiveList(i))
                i += 1
            End While
            ' Blanks all five PBX rows first so rows absent from ForwardList don't keep older
            ' values.
            ClearAllPBXNumbers()
            i = 0
            ' Entries are placed by their SpeedDial, not their position: an entry with SpeedDial 4
            ' fills tbPBXName4, tbPBXPhone4 and chbMyPhoneIsSmart4. The loop ends at the first
            ' entry without a Name.
            While (setups.ForwardList(i).Name IsNot Nothing)
                Dim currentSpeedDial As Integer = setups.ForwardList(i).SpeedDial
                If setups.ForwardList(i).Name IsNot Nothing Then
                    panelPBXMode.Controls("tbPBXName" + currentSpeedDial.ToString).Text = setups.ForwardList(i).Name
                    panelPBXMode.Controls("tbPBXPhone" + currentSpeedDial.ToString).Text = setups.ForwardList(i).Phone
                    CType(panelPBXMode.Controls("chbMyPhoneIsSmart" + currentSpeedDial.ToString), CheckBox).Checked = setups.ForwardList(i).SkypeToPhoneSmartPhone
                End If
                i += 1
            End While
            InitPBXFields()

            chbRedirectOnlyTo.Checked = setups.RedirectonlytoSkype
            txtRedirectSkypeName.Text = setups.redirectSkypeName
            ' The password box shows a fixed mask instead of the stored value; ApplyChanges treats
            ' that exact mask as an unchanged password.
            txtWEBPassword.Text = "********"
            txtWEBUserName.Text = setups.MyWEBPlainUserName
            txtHost.Text = setups.HostName
            txtPort.Text = setups.PortNumber
            txtPUserName.Text = setups.PUserName
            txtPPassword.Text = setups.PPassword
            rbUsingProxy.Checked = setups.UsingProxy
            cbDisableWeb.Checked = setups.DisableWeb

            txtSMSAccessPassword.Text = setups.SMSAccessPassword
            txtSkypeReservedWord.Text = setups.SkypeAccessReservedWord
            txtSkypeAccessPin.Text = setups.SkypeAccessPIN
            ClearAllPBXErrors()
            btnApply.Enabled = False
        End Sub

#End Region

#Region "code for ISettingsView"
        ''' <summary>
        ''' While the window has the focus, an incoming record is parked in SettingsToRedraw with
        ''' RedrawMySettings set instead of overwriting the user's edits. EnforceRedraw forces an
        ''' immediate update and is reset after one use.
        ''' </summary>
        Public Sub UpdateSettings(ByVal setups As ProgramInits.mySetups) _
        Implements ISettingsView.UpdateSettings
            If Me.ContainsFocus AndAlso Not EnforceRedraw Then
                RedrawMySettings = True
                SettingsToRedraw = setups
                Return
            End If
            EnforceRedraw = False
            ActualUpdate(setups)
        End Sub

        Public Sub DisplayError(ByVal customError As String) _
        Implements ISettingsView.DisplayError
            ' The web error label is shown on every call, but the window switches to the web tab
            ' only when the model reports errors.
            labelWebError.Text = customError
            labelWebError.Visible = True
            If mModel.HasErrors Then tabSettings.SelectedTab = pWeb
        End Sub

        Public Sub ChangeVersion(ByVal VersionCode As Integer) _
        Implements ISettingsView.ChangeVersion
            ' With bit 2 set, the settings saved in verSettingsCaretaker are restored unless
            ' personal mode is selected. Without it, the current settings are saved there first
            ' and the model is switched to personal, non-PBX mode.
            Select Case VersionCode And 2
                ' Codes with bit value 2 set, such as 2, 3 or 6, take this branch; the others, 0
                ' among them, fall to Case Else.
                Case 2
                    If Not rbPersonalMode.Checked Then mModel.SetMemento(verSettingsCaretaker.Memento)
                Case Else
                    verSettingsCaretaker.Memento = mModel.CreateMemento
                    mModel.Setups.PersonalMode = True
                    mModel.Setups.PBXMode = False
            End Select
            ' Reads the model's VersionMode, not the VersionCode argument; And 2 yields 0 or 2,
            ' which converts to False or True.
            panelPBXMode.Enabled = (mModel.VersionMode And 2)
            rbPBXMode.Enabled = (mModel.VersionMode And 2)
        End Sub

#End Region

#Region "Software menu system"
        Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
            Me.Close()
        End Sub

        Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
            ' An enabled Apply button means there are unapplied edits. They go through Apply's
            ' checks, and the window stays open while Apply is still on, that is, when a check
            ' failed.
            If btnApply.Enabled Then btnApply_Click(sender, e)
            If btnApply.Enabled Then Exit Sub
            Me.Close()
        End Sub

        ''' <summary>
        ''' Checks run in order and each failure exits before anything is saved: a bad SIM PIN sets
        ''' an error on its box, and PBX rows are checked only while the PBX panel is enabled.
        ''' </summary>
        Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
            If Not IsPINVAlid(txtSIMPIN.Text) Then
                epPIN.SetError(txtSIMPIN, lngInformation.InvalidPIN)
                Exit Sub
            Else
                epPIN.SetError(txtSIMPIN, "")
            End If
            If (panelPBXMode.Enabled) AndAlso Not (ValidatePBXPhones()) Then
                ' Keeps Apply on after a failed check, which is what stops btnOK_Click from
                ' closing the window.
                btnApply.Enabled = True
                Exit Sub
            End If
            ClearAllPBXErrors()
            ApplyChanges()
            ' Switched off after ApplyChanges because that method rewrites the password mask,
            ' whose TextChanged handler switches Apply back on.
            btnApply.Enabled = False
        End Sub

#End Region

#Region "Applying of settings"
        Private Sub ApplyChanges()
            ' tmpSetup ends up holding the model's current record, so fields this method doesn't
            ' set keep their values. The result goes back through mModel.SetNewSettings.
            Dim tmpSetup As New ProgramInits.mySetups
            tmpSetup = mModel.Setups

            Dim index As Integer
            Dim needReconnect As Boolean
            Dim numberOfRings As Integer

            ' A ring count is the combo index plus one; with nothing selected the index is -1 and
            ' the count becomes 0.
            numberOfRings = cbNumberOfRings.SelectedIndex + 1
            needReconnect = False

            ' This flag reaches MainForm.mSkype at once, apart from the settings record handed to
            ' the model.
            MainForm.mSkype.AuthoAddContacts = chbAuthoAddToContacts.Checked

            tmpSetup.SIMPIN = txtSIMPIN.Text
            tmpSetup.SMSAccessDisable = chbSMSAccesDisable.Checked
            tmpSetup.SkypeAccessDisable = chbSkypeAccesDisable.Checked
            tmpSetup.AuthoAddToContacts = chbAuthoAddToContacts.Checked
            tmpSetup.RedirectNumber = txtForewardPhone.Text
            tmpSetup.SMSAccessPassword = txtSMSAccessPassword.Text
            tmpSetup.SkypeAccessReservedWord = txtSkypeReservedWord.Text
            tmpSetup.SkypeAccessPIN = txtSkypeAccessPin.Text

            tmpSetup.RingsBeforeRedirect = numberOfRings
            tmpSetup.TimeStamp = String.Empty

            ' The web user name is encrypted with the resource public key only when it changed;
            ' the plain copy is kept beside it for the comparison on the next apply.
            If (tmpSetup.MyWEBPlainUserName <> txtWEBUserName.Text) Then
                tmpSetup.MyWEBPlainUserName = txtWEBUserName.Text
                tmpSetup.MyWEBUserName = ServiceEncryptor.EncryptData(txtWEBUserName.Text, New System.Text.UnicodeEncoding(), My.Resources.PublicKey)
            End If
            ' Any text other than the mask is taken as a new password. It is encrypted and the box
            ' is reset to the mask, so a second apply doesn't encrypt the mask text.
            If txtWEBPassword.Text <> "********" Then
                tmpSetup.MyWEBPassword = ServiceEncryptor.EncryptData(txtWEBPassword.Text, New System.Text.UnicodeEncoding(), My.Resources.PublicKey)
                txtWEBPassword.Text = "********"
            End If
            tmpSetup.HostName = txtHost.Text
            tmpSetup.PortNumber = txtPort.Text
            tmpSetup.PUserName = txtPUserName.Text
            tmpSetup.PPassword = txtPPassword.Text
            If rbUsingProxy.Checked Then tmpSetup.UsingProxy = True Else tmpSetup.UsingProxy = False
            tmpSetup.DisableWeb = cbDisableWeb.Checked
            tmpSetup.recieveCallsFromAny = rdRecieveAny.Checked
            tmpSetup.AutoStart = cbAutoStart.Checked
            tmpSetup.AutoUpdate = cbUpdates.Checked
            tmpSetup.Hibernate = chHibernate.Checked

            tmpSetup.RedirectonlytoSkype = chbRedirectOnlyTo.Checked
            tmpSetup.redirectSkypeName = txtRedirectSkypeName.Text
            tmpSetup.MyPhoneIsSmartPhone = chbMyPhoneIsSmart.Checked
            tmpSetup.SkypeToPhoneDisable = chbForewardDisable.Checked
            tmpSetup.PersonalMode = rbPersonalMode.Checked
            tmpSetup.PBXMode = rbPBXMode.Checked
            ' Must run before ManualConnect is overwritten below: a reconnect is needed only when
            ' the saved record had manual connection and the user now picked autodetect.
            If (rbAutodetect.Checked) AndAlso (tmpSetup.ManualConnect) Then

                needReconnect = True
            End If
            tmpSetup.ManualConnect = rbManualDetect.Checked
            ' Needs a selected item in each device combo, as ActualUpdate leaves them.
            tmpSetup.ManualConnectionAudioDevice = cbAudioDevices.SelectedItem.ToString
            tmpSetup.ManualConnectionPort = cbSerialPorts.SelectedItem.ToString
            index = 0
            ' ReDim to Count gives Count + 1 slots, so the last stays Nothing: three phones fill
            ' indexes 0 to 2, and index 3 ends the read loop in ActualUpdate.
            ReDim tmpSetup.receiveList(lstReceivePhonesList.Items.Count)
            For Each Phone As String In lstReceivePhonesList.Items
                tmpSetup.receiveList(index) = Phone
                index = index + 1
            Next
            If panelPBXMode.Enabled Then
                If Not ValidatePBXPhones() Then
                    Exit Sub
                End If
                Dim j As Integer = 0
                ' Six slots for at most five rows, so at least one entry keeps no Name and ends
                ' the read loop in ActualUpdate.
                ReDim tmpSetup.ForwardList(5)
                ' Rows are packed to the front while SpeedDial keeps the row number: if only rows
                ' 2 and 5 are complete, ForwardList(0) gets SpeedDial 2 and ForwardList(1)
                ' SpeedDial 5. A row missing its name or its phone is blanked instead of saved.
                For index = 1 To 5 Step 1
                    If (panelPBXMode.Controls("tbPBXName" + index.ToString).Text.Trim <> "") AndAlso (panelPBXMode.Controls("tbPBXPhone" + index.ToString).Text.Trim <> "") Then
                        tmpSetup.ForwardList(j).Name = panelPBXMode.Controls("tbPBXName" + index.ToString).Text
                        tmpSetup.ForwardList(j).Phone = panelPBXMode.Controls("tbPBXPhone" + index.ToString).Text
                        tmpSetup.ForwardList(j).SkypeToPhoneSmartPhone = CType(panelPBXMode.Controls("chbMyPhoneIsSmart" + index.ToString), CheckBox).Checked
                        tmpSetup.ForwardList(j).SpeedDial = index
                        j += 1
                    Else
                        panelPBXMode.Controls("tbPBXPhone" + index.ToString).Text = ""
                        panelPBXMode.Controls("tbPBXName" + index.ToString).Text = ""
                        CType(panelPBXMode.Controls("chbMyPhoneIsSmart" + index.ToString), CheckBox).Checked = False
                    End If
                Next
            Else
                ' With the PBX panel disabled, ForwardList stays as the model's record had it.
                ClearAllPBXErrors()
            End If
            mModel.SetNewSettings(tmpSetup)
            ' Runs after the model has the new record, and follows the checkbox rather than the
            ' record.
            ApplyStartWithWindows()
            ' Reconnect failures are shown in a message box with the exception text instead of
            ' being raised.
            If needReconnect Then
                Try
                    'make the new connection with new details
                    'connect to our device
                    MainForm.ConnectVelvavan(String.Empty, String.Empty)
                Catch ex As Exception
                    MessageBox.Show(ex.ToString)
                End Try
            End If
        End Sub
        Public Sub ApplyStartWithWindows()
            If cbAutoStart.Checked Then
                StartFromStartUp()
            Else
                RemoveFromStartUp()
            End If
        End Sub
        ''' <summary>
        ''' Builds the startup folder from the user's application data path and creates a shortcut
        ''' there to the running assembly, named after the product. Returns True after saving and
        ''' False if a step throws.
        ''' </summary>
        Public Function StartFromStartUp() As Boolean
            Dim Start(0 To 127) As Integer
            Dim Shortcut As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
            Dim i As Integer
            Dim j As Integer = 0
            For i = 1 To Len(Shortcut) Step 1
                If Mid$(Shortcut, i, 1) = "\" Then
                    Start(j) = i
                    j += 1
                End If
            Next
            Shortcut = Microsoft.VisualBasic.Strings.Left(Shortcut, Start(2)) + "Start Menu\Programs\Startup\"
            ' Off Windows the path holds no backslash: there the desktop's autostart folder stands
            ' for Startup, as the installer has it.
            If Start(2) = 0 Then Shortcut = IO.Directory.CreateDirectory(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "autostart")).FullName & "\"
            Try
                ' Uses the Windows Script Host object model through COM to write the .lnk file.
                Dim WshShell As New IWshRuntimeLibrary.WshShell
                ' Check if shortcut already exists
                If My.Computer.FileSystem.FileExists(Shortcut _
                  & Application.ProductName & ".lnk") Then
                    Exit Try
                End If
                Dim Startup As IWshRuntimeLibrary.IWshShortcut = _
                CType(WshShell.CreateShortcut(Shortcut & _
                      Application.ProductName & ".lnk"), _
                  IWshRuntimeLibrary.IWshShortcut)
                With Startup
                    ' The shortcut targets the executing assembly's file, starts in the
                    ' application folder and takes its icon from that file's first icon.
                    .TargetPath = System.Reflection.Assembly.GetExecutingAssembly.Location
                    .WindowStyle = 1
                    .Description = Application.ProductName & " " & _
                        Application.ProductVersion
                    .WorkingDirectory = Application.StartupPath
                    .IconLocation = _
                        System.Reflection.Assembly.GetExecutingAssembly.Location _
                        & ", 0"
                    .Save()
                End With
                Startup = Nothing
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Derives the same startup folder as StartFromStartUp and deletes the product's shortcut
        ''' if present. A missing shortcut still returns True, and only a failing delete returns
        ''' False. Off Windows this path doesn't create the autostart folder.
        ''' </summary>
        Public Function RemoveFromStartUp() As Boolean
            Dim Start(0 To 127) As Integer
            Dim Shortcut As String = My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData
            Dim i As Integer
            Dim j As Integer = 0
            For i = 1 To Len(Shortcut) Step 1
                If Mid$(Shortcut, i, 1) = "\" Then
                    Start(j) = i
                    j += 1
                End If
            Next
            Shortcut = Microsoft.VisualBasic.Strings.Left(Shortcut, Start(2)) + "Start Menu\Programs\Startup\"
            If Start(2) = 0 Then Shortcut = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "autostart") & "\"
            Try
                If My.Computer.FileSystem.FileExists(Shortcut & Application.ProductName & ".lnk") Then
                    My.Computer.FileSystem.DeleteFile(Shortcut & _
                        Application.ProductName & ".lnk")
                End If
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function
#End Region

#Region "Manipulating of NotReceived list"
        ''' <summary>
        ''' frmSettingsPhoneAdd is used through its default instance: IsAddFrom chooses add or edit
        ''' mode, and disposing it after the dialog closes makes the next use start from a fresh
        ''' instance.
        ''' </summary>
        Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
            frmSettingsPhoneAdd.IsAddFrom = True
            frmSettingsPhoneAdd.ShowDialog()
            frmSettingsPhoneAdd.Dispose()
        End Sub

        Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
            ' Edit needs a selected phone; without one the user gets a notice and no dialog opens.
            If lstReceivePhonesList.SelectedItem Is Nothing Then
                MessageBox.Show(lngInformation.NoPhoneSelected, lngInformation.InformationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            frmSettingsPhoneAdd.IsAddFrom = False
            frmSettingsPhoneAdd.ShowDialog()
            frmSettingsPhoneAdd.Dispose()
        End Sub

        Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
            If lstReceivePhonesList.SelectedItem Is Nothing Then
                MessageBox.Show(lngInformation.NoPhoneSelected, lngInformation.InformationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Removal counts as an edit, so Apply is switched on; the list reaches the settings
            ' only on the next apply.
            lstReceivePhonesList.Items.RemoveAt(lstReceivePhonesList.SelectedIndex)
            btnApply.Enabled = True
            lblMoreAdd.Visible = False
        End Sub
#End Region

#Region "Enabling Apply button"
        Private Sub txtSMSAccessPassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSMSAccessPassword.TextChanged
            btnApply.Enabled = True
        End Sub

        Private Sub txtSkypeAccessReservedWord_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSkypeReservedWord.TextChanged
            btnApply.Enabled = True
        End Sub

        Private Sub txtSkypeAccessPIN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSkypeAccessPin.TextChanged
            btnApply.Enabled = True
        End Sub

        Private Sub rdReceiveOnly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdReceiveOnly.CheckedChanged
            btnApply.Enabled = True
        End Sub

        Private Sub chbForewardDisable_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbForewardDisable.CheckedChanged
            ' Disabling forwarding greys out the panel of the mode now chosen and both mode
            ' buttons; clearing the box enables them again.
            If rbPBXMode.Checked Then
                panelPBXMode.Enabled = Not chbForewardDisable.Checked
            Else
                panelPersonalMode.Enabled = Not chbForewardDisable.Checked
            End If
            rbPBXMode.Enabled = Not chbForewardDisable.Checked
            rbPersonalMode.Enabled = Not chbForewardDisable.Checked
            btnApply.Enabled = True
        End Sub

        Private Sub txtForewardPhone_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtForewardPhone.TextChanged
            btnApply.Enabled = True
        End Sub

        Private Sub txtSIMPIN_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSIMPIN.TextChanged
            btnApply.Enabled = True
        End Sub

        ''' <summary>
        ''' One handler serves the personal-mode checkbox and the five PBX row checkboxes.
        ''' </summary>
        Private Sub chbMyPhoneIsSmart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chbMyPhoneIsSmart.CheckedChanged, chbMyPhoneIsSmart1.CheckedChanged, chbMyPhoneIsSmart2.CheckedChanged, chbMyPhoneIsSmart3.CheckedChanged, chbMyPhoneIsSmart4.CheckedChanged, chbMyPhoneIsSmart5.CheckedChanged
            btnApply.Enabled = True
        End Sub

        Private Sub lblMore_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblMore.LinkClicked
            ' Opens the page through the shell's default handler for the address.
            Process.Start("www.gateway-vendor.example")
        End Sub

        Private Sub lblMoreAdd_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblMoreAdd.LinkClicked
            Process.Start("www.gateway-vendor.example")
        End Sub

        Private Sub cbNumberOfRings_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbNumberOfRings.SelectedIndexChanged
            btnApply.Enabled = True
        End Sub

        Private Sub cbAutoStart_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbAutoStart.CheckedChanged
            btnApply.Enabled = True
        End Sub

        Private Sub txtWEBUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWEBUserName.TextChanged
            btnApply.Enabled = True
        End Sub

        Private Sub txtWEBPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWEBPassword.TextChanged
            btnApply.Enabled = True
        End Sub

        Private Sub chHibernate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chHibernate.CheckedChanged
            btnApply.Enabled = True
        End Sub

        ''' <summary>
        ''' Runs on both checking and unchecking and sets the panels the same way either time. PBX
        ''' errors are cleared because that panel is now disabled.
        ''' </summary>
        Private Sub rbPersonalMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPersonalMode.CheckedChanged
            btnApply.Enabled = True
            panelPersonalMode.Enabled = True
            panelPBXMode.Enabled = False
            ClearAllPBXErrors()
        End Sub

        ''' <summary>
        ''' Also runs on both checking and unchecking; the PBX panel is enabled whichever way it
        ''' fires.
        ''' </summary>
        Private Sub rbPBXMode_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPBXMode.CheckedChanged
            btnApply.Enabled = True
            panelPersonalMode.Enabled = False
            panelPBXMode.Enabled = True
        End Sub
#End Region


#Region "Validations"
        ''' <summary>
        ''' Has no Handles clause, so it fires only for controls attached to it with AddHandler.
        ''' </summary>
        Private Sub tb_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            btnApply.Enabled = True
        End Sub

        ''' <summary>
        ''' Accepts any run of plus signs followed by at least one ASCII digit: "+4412" and "0123"
        ''' pass, "12 34" and "+" fail.
        ''' </summary>
        Private Function IsPhoneValid(ByVal aPhone As String) As Boolean
            Dim phoneNumbers As Regex
            phoneNumbers = New Regex("^[+]*[0-9]+$")
            Return phoneNumbers.IsMatch(aPhone)
        End Function


        ''' <summary>
        ''' Finds each of the five PBX rows by control name, tbPBXName1 to tbPBXName5 and
        ''' tbPBXPhone1 to tbPBXPhone5, and clears the error icons epPhone shows beside them. The
        ''' rows must exist in panelPBXMode under these names.
        ''' </summary>
        Private Sub ClearAllPBXErrors()
            Dim index As Integer
            For index = 1 To 5 Step 1
                Dim phone As TextBox = panelPBXMode.Controls("tbPBXPhone" + index.ToString)
                Dim pbxName As TextBox = panelPBXMode.Controls("tbPBXName" + index.ToString)
                epPhone.SetError(pbxName, "")
                epPhone.SetError(phone, "")
                phone = Nothing
                pbxName = Nothing
            Next
        End Sub

        ''' <summary>
        ''' Empties the name, phone and smart-phone checkbox of all five PBX rows, leaving them for
        ''' ActualUpdate to refill by speed dial.
        ''' </summary>
        Private Sub ClearAllPBXNumbers()
            Dim index As Integer
            For index = 1 To 5 Step 1
                Dim phone As TextBox = panelPBXMode.Controls("tbPBXPhone" + index.ToString)
                Dim pbxName As TextBox = panelPBXMode.Controls("tbPBXName" + index.ToString)
                pbxName.Text = String.Empty
                phone.Text = String.Empty
                CType(panelPBXMode.Controls("chbMyPhoneIsSmart" + index.ToString), CheckBox).Checked = False
                phone = Nothing
                pbxName = Nothing
            Next
        End Sub
#End Region

    End Class
End Namespace
