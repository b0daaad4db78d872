' Connects Skype calls to the modem line and drives the main window's timers, buttons and menus
' around that link: the call history log, contact export, voice-mail list, online status, tray
' icon and window life cycle. Most timers are one-shot: each tick handler disables its own timer
' first, and the matching click or event handler starts it again. State is shared through form
' fields such as mSkype, mModem, Initiator, CallerID, ToolStripClose and myShown, so the order in
' which handlers set them matters. ExitApplication sets ToolStripClose before closing, because
' MainForm_FormClosing otherwise cancels the close and hides the window.
Imports VelvaVan.Skype

Namespace VelvaVan
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form


#Region "Write To File"

    ''' <summary>
    ''' Writes the whole listviewcontations to a file, in Text readable format
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub WriteToExportFileText()
        ' Any failure while writing shows the localized export error and logs the full exception,
        ' so a partial file may remain.
        Try
            Dim lvi As ListViewItem
            ' The path is relative, so the file lands in the current working directory, named
            ' after the Skype profile handle. It is overwritten each time because append is False.
            Using sw As New IO.StreamWriter(mSkype.Profile.Handle & "_contacts.scl", False, System.Text.Encoding.UTF8)
                For Each lvi In lviewContacts.Items
                    ' Rows with empty text in column 1 are skipped. Each written line holds four
                    ' fields, each ending in ";": column 1, column 0, an empty field, then the
                    ' item's Tag, for example "a;b;;t;".
                    If (lvi.SubItems(1).Text <> "") Then
                        sw.WriteLine(lvi.SubItems(1).Text + ";" + lvi.SubItems(0).Text + ";" + String.Empty + ";" + lvi.Tag + ";")
                        sw.Flush()
                    End If
                Next
            End Using
        Catch ex As Exception
            MessageBox.Show(lngErrors.ExportingContactsError, lngErrors.ErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ExeptionLogger(ex.ToString)
        End Try
    End Sub

#End Region

#Region "MyTimers"

    ''' <summary>
    ''' The waiting to redirect in case initiated by incoming Skype Call
    ''' </summary>
    ''' <param name="sender">Timer</param>
    ''' <param name="e">Tick event</param>
    ''' <remarks></remarks>
    Private Sub tmrWaitToRedirect_Tick(ByVal sender As System.Object, _
                                       ByVal e As System.EventArgs) _
                                       Handles tmrWaitToRedirect.Tick
        ' One-shot timer: it is disabled at once so that one ringing call leads to at most one
        ' redirect attempt.
        Tracer()
        Dim mycall As String = String.Empty
        tmrWaitToRedirect.Enabled = False
        ' The answered and identified flags start False for a smartphone and True otherwise. They
        ' are set before the ringing check, so they change even when no call is found.
        If MyInits.Setups.MyPhoneIsSmartPhone Then
            Call_Is_Identified = False
            Call_Is_Answered = False
        Else
            Call_Is_Identified = True
            Call_Is_Answered = True
        End If
        Try
            ' Only the first ringing call is handled. If the modem is busy or its SIM is not OK,
            ' that caller is rejected and nothing further happens. Otherwise the call is accepted
            ' and its handle is kept in mycall.
            Dim calls As SkypeManager.SkypeCall() = mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsRinging)
            If calls.Length = 0 Then
                Exit Sub
            End If
            For Each c As SkypeManager.SkypeCall In calls
                If mModem.State <> Modem.ModemState.Idle Or mModem.SIMState <> Modem.ModemSIMStatusEnum.OK Then
                    mSkype.CancelCall(c.PartnerHandle)
                    Exit Sub
                Else
                    mSkype.AcceptCall(c.PartnerHandle)
                    mycall = c.PartnerHandle
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' On any failure the call stays unanswered by this handler and no modem call is made.
            ExeptionLogger("Error Getting Active Calls..." & ex.Message)
            Exit Sub
        End Try
        ' Blocks the UI thread for COM_PORT_INTERVAL before the caller lookup and the modem dial.
        System.Threading.Thread.Sleep(MainForm.COM_PORT_INTERVAL)
        CallerID = 0
        txtBoxLog.AppendText(DateTime.Now & vbTab & "CALL from:" & mycall & vbNewLine)
        Try
            Dim msu As SkypeUser
            ' CallerID becomes the matching contact's SpeedDial. It stays 0 when the handle
            ' matches no contact or when reading the contacts throws.
            For Each msu In mSkype.skypeGetContacts
                If msu.Handle = mycall Then
                    CallerID = msu.SpeedDial
                    Exit For
                End If
            Next
        Catch ex As Exception
            CallerID = 0
        End Try
        txtBoxLog.AppendText(DateTime.Now & vbTab & "CALL from:" & mycall & vbNewLine)
        Try
            ' The caller gets a text message and the sound file. Any failure here is ignored so
            ' that the redirect below still happens.
            Dim Messagetext As String = readUserPlusMessage() & vbNewLine & vbNewLine
            Messagetext = Messagetext + Powered_by_VelvaVan_String
            mSkype.messageSend(mycall, Messagetext)
            mSkype.PlayFileToHandle(mycall, MyPath & "\Sounds\RumiVelvavan.wav")
        Catch
        End Try

        ' A protected call keeps its Initiator and is not dialled out. Otherwise the Initiator is
        ' marked as Skype and the configured redirect number is dialled.
        If Not Initiator = MyInitiators.ProtectedCall Then
            Initiator = MyInitiators.MySkype
            MakeAModemCall(MyInits.Setups.RedirectNumber)
        End If
    End Sub

    ''' <summary>
    ''' The time that is used for voice record when in Skype you send a Call to the Modem Phone Number.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmrVoiceRecord_Tick(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) _
                                    Handles tmrVoiceRecord.Tick
        ' One-shot: the recording time has elapsed, so all Skype calls are ended and the
        ' voice-mail list is reloaded to show the new file.
        tmrVoiceRecord.Enabled = False
        mSkype.FinishAllCalls()
        btnDeleteMessage.Enabled = True
        btnHearMessage.Enabled = True
        FillMessagesList(lviewMessages)
    End Sub

    Private Sub tmrIncomingCall_Tick(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) _
                                     Handles tmrIncomingCall.Tick
        ' Sends the DTMF tone "C" to the modem on every tick for as long as the timer runs.
        mModem.SendDTMF("C")
    End Sub

    ''' <summary>
    ''' Enables all buttons that need to be disabled while processing, if not already
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmrEnableBtnRefresh_Tick(ByVal sender As System.Object, _
                                         ByVal e As System.EventArgs) _
                                         Handles tmrEnableBtnRefresh.Tick
        ' Re-enables Update after the pause that btnUpdate_Click starts, so the contacts refresh
        ' cannot be triggered again while the list is filling.
        tmrEnableBtnRefresh.Enabled = False
        If btnUpdate.Enabled = False Then
            btnUpdate.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Enables all buttons that need to be disabled while processing, if not already
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tmrEnableBtnExport_Tick(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles tmrEnableBtnExport.Tick
        ' Re-enables Export after the pause that btnExport_Click starts.
        tmrEnableBtnExport.Enabled = False
        If btnExport.Enabled = False Then
            btnExport.Enabled = True
        End If
    End Sub

#End Region

#Region "My Button Events"

    Private Sub tmrStatusRefresh_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrStatusRefresh.Tick
        Tracer()
        Try
            ' While the user status is Online, Away or Not Available, each tick sends BTN_PRESSED
            ' to Skype. Any exception is treated as a lost Skype connection.
            If mSkype.skypeUserStatus = SkypeOnlineStatus.osOnline Or _
               mSkype.skypeUserStatus = SkypeOnlineStatus.osAway Or _
               mSkype.skypeUserStatus = SkypeOnlineStatus.osNotAvaliable Then
                mSkype.SendCommand("BTN_PRESSED")
            End If
        Catch
            ' On failure the UI shows offline, the Skype LED is switched off and this timer stops.
            ' It runs again only when Online is chosen from the menu.
            lblSkype.BackgroundImage = My.Resources.StatusOffline_16x16
            OfflineToolStripMenuItem.Enabled = False
            lblSkypeStatus.Text = "Not Connected"
            tmrStatusRefresh.Enabled = False
            lblSkype.Image = Nothing
            mModem.SetSkypeLEDOff()
        End Try
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        Tracer()
        btnUpdate.Enabled = False
        ' Both the list and ListViewDictionary are cleared before refilling, so rows and their
        ' dictionary entries are not duplicated. The button stays disabled until
        ' tmrEnableBtnRefresh fires.
        lviewContacts.Items.Clear()
        ListViewDictionary.Clear()
        FillUsersFromSkype(lviewContacts)
        tmrEnableBtnRefresh.Enabled = True
    End Sub

    Private Sub btnSaveLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSaveLog.Click
        Tracer()
        If SaveFileDialogLog.ShowDialog() = DialogResult.OK Then
            Try
                WriteLog(SaveFileDialogLog.FileName)
            Catch ex As Exception
                MessageBox.Show(lngErrors.SavingLogError, lngErrors.ErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes the log into the file, for History > Save and its auto save.
    ''' </summary>
    Private Sub WriteLog(ByVal fileName As String)
        ' Overwrites the target file with the whole log text in ASCII encoding. Callers handle
        ' exceptions: btnSaveLog_Click shows an error and tmrLogAutoSave_Tick logs it.
        Using sw As New IO.StreamWriter(fileName, False, System.Text.Encoding.ASCII)
            sw.Write(txtBoxLog.Text)
        End Using
    End Sub

    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        Tracer()
        txtBoxLog.Clear()
    End Sub

    Private Sub btnLoadLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadLog.Click
        Tracer()
        If OpenFileDialogLog.ShowDialog() = DialogResult.OK Then
            Dim line As String
            Try

                ' Loaded lines are appended after the current log text, which is not cleared. Each
                ' line is rewritten with Environment.NewLine.
                Using sr As IO.StreamReader = IO.File.OpenText(OpenFileDialogLog.FileName)
                    line = sr.ReadLine()
                    Do Until line Is Nothing
                        txtBoxLog.AppendText(line & Environment.NewLine)
                        line = sr.ReadLine()
                    Loop
                End Using

            Catch ex As Exception
                MessageBox.Show(lngErrors.LoadingLogError, lngErrors.ErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Writes the log to a file in the program's folder, as History > Save does, once the period
    ''' chosen in LogAutoSaveForm has passed since the last write.
    ''' </summary>
    Private Sub tmrLogAutoSave_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrLogAutoSave.Tick
        If Not My.Settings.LogAutoSave Then Exit Sub
        ' The due time is one day after the last save by default, seven days for "Week", and one
        ' calendar month for "Month". Any other period value falls back to one day. Example: a
        ' last save at 10:00 with "Week" becomes due at 10:00 seven days later.
        Dim due As Date = My.Settings.LogAutoSaveLast.AddDays(1)
        If My.Settings.LogAutoSavePeriod = "Week" Then due = My.Settings.LogAutoSaveLast.AddDays(7)
        If My.Settings.LogAutoSavePeriod = "Month" Then due = My.Settings.LogAutoSaveLast.AddMonths(1)
        If Date.Now < due Then Exit Sub
        Try
            ' Each save creates a new file stamped with the current date and time in the program
            ' folder. LogAutoSaveLast is updated only after a successful write, so a failed save
            ' is retried on the next tick.
            WriteLog(MyPath & "\Log_" & Date.Now.ToString("yyyyMMdd_HHmmss") & ".txt")
            My.Settings.LogAutoSaveLast = Date.Now
            My.Settings.Save()
        Catch ex As Exception
            ExeptionLogger(ex.ToString)
        End Try
    End Sub

    Private Sub btnAutoSaveLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoSaveLog.Click
        Tracer()
        ' Shown modally. Its choices are read through My.Settings on the next auto-save tick.
        LogAutoSaveForm.ShowDialog()
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Tracer()
        btnExport.Enabled = False

        Dim old_Satus As String
        old_Satus = lblSkypeStatus.Text()
        lblSkypeStatus.Text() = "Exporting ..."
        ' Repaints the form so that "Exporting ..." is visible before the two synchronous writes
        ' block the UI thread.
        Me.Refresh()
        ' The binary export runs before the text export. The old status text is restored after
        ' both have finished.
        WriteToExportFileBin()
        WriteToExportFileText()
        lblSkypeStatus.Text() = old_Satus

        tmrEnableBtnExport.Enabled = True
    End Sub

    Private Sub btnRedirect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRedirect.Click
        ' Stays disabled until HeadSet_Active enables it again.
        btnRedirect.Enabled = False
        Try
            ' Every call in progress gets the message and the sound. The first failure ends this
            ' loop silently, but the redirect dial below still runs.
            For Each mCall In mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsInProgress)
                Dim Messagetext As String = readUserPlusMessage() & vbNewLine & vbNewLine
                Messagetext = Messagetext + Powered_by_VelvaVan_String
                mSkype.messageSend(mCall.PartnerHandle, Messagetext)
                mSkype.PlayFileToHandle(mCall.PartnerHandle, MyPath & "\Sounds\RumiVelvavan.wav")
            Next
        Catch
        End Try
        ' The modem dial and the log entry happen even when no Skype call was in progress.
        Initiator = MyInitiators.MySkype
        MakeAModemCall(MyInits.Setups.RedirectNumber)
        txtBoxLog.AppendText(DateTime.Now & vbTab & "Skype CALL to: " & MyInits.Setups.RedirectNumber & vbNewLine)
    End Sub


    Private Sub btnHearMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHearMessage.Click
        If lviewMessages.SelectedItems.Count = 0 Then Exit Sub
        ' The list text is the file name without ".wav". Audio.Play returns at once and the sound
        ' plays in the background.
        My.Computer.Audio.Play(MyPath & "\VoiceMail\" & lviewMessages.SelectedItems(0).Text & ".wav")
        If Not lviewMessages.SelectedItems(0) Is Nothing Then
            ' The logged message number is the 1-based position of the selected row.
            Me.txtBoxLog.AppendText(DateTime.Now & vbTab & "Message No " & (lviewMessages.SelectedIndices(0) + 1).ToString() & " played" & vbNewLine)
        End If
    End Sub

    Private Sub btnDeleteMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteMessage.Click
        If lviewMessages.SelectedItems.Count = 0 Then Exit Sub
        ' The file is deleted before the row is removed. If the delete throws, the row stays.
        IO.File.Delete(MyPath & "\VoiceMail\" & lviewMessages.SelectedItems(0).Text + ".wav")
        If Not lviewMessages.SelectedItems(0) Is Nothing Then
            Me.txtBoxLog.AppendText(DateTime.Now & vbTab & "Message No " & (lviewMessages.SelectedIndices(0) + 1).ToString() & " deleted" & vbNewLine)
        End If

        lviewMessages.Items.Remove(lviewMessages.SelectedItems(0))
        ' With the list empty, both message buttons are disabled, matching FillMessagesList.
        If Me.lviewMessages.Items.Count = 0 Then
            Me.btnDeleteMessage.Enabled = False
            Me.btnHearMessage.Enabled = False
        End If
    End Sub

#End Region

#Region "My Menu Events"
    Private Sub OnlineToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OnlineToolStripMenuItem.Click
        Tracer()
        ' Only the Online choice starts the status timer. Away and Not Available stop it, while
        ' the other choices leave it as it is.
        tmrStatusRefresh.Enabled = True
        ChangeMyStatus(SkypeOnlineStatus.osOnline)
    End Sub

    Private Sub OfflineToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OfflineToolStripMenuItem.Click
        Tracer()
        ChangeMyStatus(SkypeOnlineStatus.osOffline)
    End Sub

    Private Sub SkypeMeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SkypeMeToolStripMenuItem.Click
        Tracer()
        ChangeMyStatus(SkypeOnlineStatus.osSkypeMe)
    End Sub

    Private Sub AwayToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AwayToolStripMenuItem.Click
        Tracer()
        tmrStatusRefresh.Enabled = False
        ChangeMyStatus(SkypeOnlineStatus.osAway)
    End Sub

    Private Sub NotAvailableToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles NotAvailableToolStripMenuItem.Click
        Tracer()
        tmrStatusRefresh.Enabled = False
        ChangeMyStatus(SkypeOnlineStatus.osNotAvaliable)
    End Sub

    Private Sub InvisibleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles InvisibleToolStripMenuItem.Click
        Tracer()
        ChangeMyStatus(SkypeOnlineStatus.osInvisible)
    End Sub

    Private Sub DoNotDisturbToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DoNotDisturbToolStripMenuItem.Click
        Tracer()
        ChangeMyStatus(SkypeOnlineStatus.osDoNotDisturb)
    End Sub

    Private Sub SettingsToolStripMenuItem1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SettingsToolStripMenuItem1.Click
        Tracer()
        frmSettings.ShowDialog()
    End Sub

    Private Sub WizardToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles WizardToolStripMenuItem.Click
        StartWizard()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click
        ExitApplication()
    End Sub

    Public Sub ExitApplication()
        Tracer()
        ' Set first so that MainForm_FormClosing lets the close through instead of hiding the
        ' window.
        ToolStripClose = True
        ' Order: save Skype state, switch off the modem LED and disconnect, dispose the tray icon,
        ' then close the form. End then ends the process.
        mSkype.Save()
        If Not mModem Is Nothing Then
            mModem.SetSkypeLEDOff()
            mModem.SilentDisconnect()
        End If
        If Not TrayIcon Is Nothing Then
            TrayIcon.Dispose()
        End If
        Me.Close()
        End
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutToolStripMenuItem.Click
        frmAbout.Show()
    End Sub

    Private Sub MenuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAbout.Click
        frmAbout.Show()
    End Sub

    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' The width is fixed at 368. Each panel sits 30 pixels above the bottom of the tab, and
        ' each list fills the space above its panel less 10 pixels.
        Me.Width = 368
        ' Example: a status strip at Y 500 and a tab at Y 25 give a tab height of 475. A 60-pixel
        ' panel then sits at 475 − 60 − 30 = 385, and a list at Y 10 gets a height of 385 − 10 −
        ' 10 = 365.
        Me.tabMain.Height = Me.StatusStrip1.Location.Y - Me.tabMain.Location.Y
        Me.panelContacts.Location = New Point(Me.panelContacts.Location.X, Me.tabMain.Height - Me.panelContacts.Height - 30)
        ' The history panel takes the contacts panel's X, so both stay aligned.
        Me.panelHistory.Location = New Point(Me.panelContacts.Location.X, Me.tabMain.Height - Me.panelHistory.Height - 30)
        Me.lviewContacts.Height = Me.panelContacts.Location.Y - Me.lviewContacts.Location.Y - 10
        Me.txtBoxLog.Height = Me.panelHistory.Location.Y - Me.txtBoxLog.Location.Y - 10
    End Sub

    Private Sub MainForm_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SizeChanged
        Tracer()
        ' On the first minimize after the window was shown, the tray icon appears. myShown is
        ' cleared so that this runs only once until it is set again.
        If myShown And Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            myShown = False
            ShowInTaskbar = True
            TrayIcon.Visible = True
        End If
    End Sub

    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Tracer()
        ' Closing from the window only hides it and minimizes it, unless ExitApplication started
        ' the close or Windows or Task Manager is ending the program.
        If ToolStripClose = False And _
           Not e.CloseReason() = CloseReason.WindowsShutDown And _
           Not e.CloseReason() = CloseReason.TaskManagerClosing Then
            e.Cancel = True
            Me.Hide()
            Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        End If
        ' Reset after every close attempt, so each later close has to set it again.
        ToolStripClose = False
    End Sub

    Private Sub MenuSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSettings.Click
        Tracer()
        frmSettings.ShowDialog()
    End Sub

#End Region

#Region "Various Functions"

    Private Sub DrawListViewLines(ByRef lv As ListView)
        Dim lvi As ListViewItem
        For Each lvi In lv.Items
            ' Alternating row colors: rows at even index are white and rows at odd index are
            ' Gainsboro.
            If lvi.Index Mod 2 = 0 Then
                lvi.BackColor = System.Drawing.Color.White
            Else
                lvi.BackColor = System.Drawing.Color.Gainsboro
            End If
        Next
    End Sub

    Private Sub ToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem1.Click
        ' Items 1 to 7 set RingsBeforeRedirect to their own number. One ring shows the
        ' direct-forward text and the redirect icon, while two or more show "N  rings" with the
        ' headset icon. The settings are read from mModel.Setups, changed, and handed back through
        ' SetNewSettings.
        lblRedirStatus.Text() = lngSettings.SkypeToPhoneDirectForward
        Dim my_Settings = mModel.Setups
        my_Settings.RingsBeforeRedirect = 1
        lblRedirect.Image = My.Resources.Redirect16x16
        mModel.SetNewSettings(my_Settings)
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        lblRedirStatus.Text() = "2  " + lngSettings.SkypeToPhoneRings
        Dim my_Settings = mModel.Setups
        my_Settings.RingsBeforeRedirect = 2
        lblRedirect.Image() = My.Resources.headset2
        mModel.SetNewSettings(my_Settings)
    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        lblRedirStatus.Text() = "3  " + lngSettings.SkypeToPhoneRings
        Dim my_Settings = mModel.Setups
        my_Settings.RingsBeforeRedirect = 3
        lblRedirect.Image() = My.Resources.headset2
        mModel.SetNewSettings(my_Settings)
    End Sub

    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        lblRedirStatus.Text() = "4  " + lngSettings.SkypeToPhoneRings
        Dim my_Settings = mModel.Setups
        my_Settings.RingsBeforeRedirect = 4
        lblRedirect.Image() = My.Resources.headset2
        mModel.SetNewSettings(my_Settings)
    End Sub

    Private Sub ToolStripMenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem5.Click
        lblRedirStatus.Text() = "5  " + lngSettings.SkypeToPhoneRings
        Dim my_Settings = mModel.Setups
        my_Settings.RingsBeforeRedirect = 5
        lblRedirect.Image() = My.Resources.headset2
        mModel.SetNewSettings(my_Settings)
    End Sub

    Private Sub ToolStripMenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click
        lblRedirStatus.Text() = "6  " + lngSettings.SkypeToPhoneRings
        Dim my_Settings = mModel.Setups
        my_Settings.RingsBeforeRedirect = 6
        lblRedirect.Image() = My.Resources.headset2

        mModel.SetNewSettings(my_Settings)

    End Sub

    Private Sub ToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem7.Click
        lblRedirStatus.Text() = "7  " + lngSettings.SkypeToPhoneRings
        Dim my_Settings = mModel.Setups
        my_Settings.RingsBeforeRedirect = 7
        lblRedirect.Image() = My.Resources.headset2
        mModel.SetNewSettings(my_Settings)
    End Sub

    Public Sub HeadSet_Active()
        btnRedirect.Enabled = True
        ' Shows the animated headset and allows a manual redirect.
        lblRedirect.Image() = My.Resources.headset_anime
    End Sub

    Public Sub HeadSet_Inactive()
        btnRedirect.Enabled = False
        Dim my_ring As Integer = MyInits.Setups.RingsBeforeRedirect
        ' Restores the icon the ring menu would show: the redirect icon for one ring, the headset
        ' for any other count.
        Select Case my_ring
            Case 1
                lblRedirect.Image = My.Resources.Redirect16x16
            Case Else
                lblRedirect.Image = My.Resources.headset2
        End Select
    End Sub

    Private Sub StartWizard()
        ' The window is minimized and the settings menu item disabled until the wizard exits.
        ' EnableSetting restores both.
        Me.WindowState() = FormWindowState.Minimized
        SettingsToolStripMenuItem.Enabled = False
        Try
            Dim t As Process = New Process
            ' Needed for Exited to be raised. Without it OnProcessExit never runs and the menu
            ' item stays disabled.
            t.EnableRaisingEvents = True
            AddHandler t.Exited, AddressOf OnProcessExit
            t.StartInfo.FileName = IO.Path.Combine(Application.StartupPath(), "SettingsWizard.exe")
            t.StartInfo.Arguments = "lang=" & Languages.CultureName
            ' With ErrorDialog False, a wizard that cannot be started shows no system dialog:
            ' Start throws and the Catch below takes over.
            t.StartInfo.ErrorDialog = False
            t.Start()
        Catch ex As Exception
            ' No wizard ran, so its exit does not come: the window and the menu item come back now.
            EnableSetting()
        End Try
    End Sub

    Private Sub OnProcessExit(ByVal sender As Object, _
         ByVal e As EventArgs)
        ' Exited is raised on a thread outside the UI, so the process is disposed here and the UI
        ' update is marshalled back with BeginInvoke.
        Dim t As Process = sender
        t.Dispose()
        t = Nothing
        Me.BeginInvoke(New SettingsInvokeDelegate(AddressOf EnableSetting))
    End Sub

    Private Sub EnableSetting()
        SettingsToolStripMenuItem.Enabled = True
        ' Local settings are read again before the redirect label is updated, so the label
        ' reflects the settings as they now stand.
        MyInits.ReadLocalSettings()
        WindowState() = FormWindowState.Normal
        If MyInits.Setups.RingsBeforeRedirect = 1 Then
            lblRedirStatus.Text() = lngSettings.SkypeToPhoneDirectForward
            lblRedirect.Image() = My.Resources.Redirect16x16
        Else
            lblRedirStatus.Text() = MyInits.Setups.RingsBeforeRedirect.ToString() & "  " + lngSettings.SkypeToPhoneRings
        End If
    End Sub

    Private Sub FillMessagesList(ByVal lst As ListView)
        ' A path like MyPath/VoiceMail/ is built before the null check on lst.
        Dim fileDir As New System.IO.DirectoryInfo(MyPath & "/VoiceMail/")
        If lst Is Nothing Then Exit Sub
        lst.Items.Clear()
        For Each myFile As IO.FileInfo In fileDir.GetFiles("*.wav")
            ' Removes everything from the last "." on. For example, "rec_123456.wav" becomes
            ' "rec_123456".
            Dim mName As String = myFile.Name.Remove(myFile.Name.LastIndexOf("."), (myFile.Name.Length - myFile.Name.LastIndexOf(".")))
            ' Only names of at least six characters with "_" as the sixth character from the end
            ' are listed. "rec_123456" qualifies and "message" does not.
            If mName.Length < 6 OrElse Not mName(mName.Length - 6) = "_" Then Continue For
            Dim myitem As ListViewItem = lst.Items.Add(mName)
            ' For hours 13 to 23 the hour number is written into the pattern itself, so 15:04:09
            ' shows as "15:04:09"; the others take "HH", so 00:04:09 shows as "00:04:09".
            If myFile.CreationTime.TimeOfDay.Hours Mod 24 > 12 Then
                myitem.SubItems.Add(Format(myFile.CreationTime, "yyyy.MM.dd " & myFile.CreationTime.Hour.ToString() + _
                ":mm:ss"))
            Else
                myitem.SubItems.Add(Format(myFile.CreationTime, "yyyy.MM.dd HH:mm:ss"))
            End If
        Next
        ' An empty list disables both message buttons. They are enabled again only by
        ' tmrVoiceRecord_Tick.
        If lst.Items.Count = 0 Then
            btnDeleteMessage.Enabled = False
            btnHearMessage.Enabled = False
        End If
        '' Using a simple bubble sort algorithm:
        For Each fileItem As ListViewItem In lst.Items
            ' Each pair is compared both ways and swapped when the first date text is greater. The
            ' result is descending order, newest first. For example, [1,3,2] ends as [3,2,1]. Only
            ' the texts of the first two columns move; the items stay where they are.
            For Each fileItem2 As ListViewItem In lst.Items
                If String.Compare(fileItem.SubItems(1).Text, fileItem2.SubItems(1).Text) > 0 Then
                    Dim tempText As String = fileItem.SubItems(0).Text
                    fileItem.SubItems(0).Text = fileItem2.SubItems(0).Text
                    fileItem2.SubItems(0).Text = tempText
                    tempText = fileItem.SubItems(1).Text
                    fileItem.SubItems(1).Text = fileItem2.SubItems(1).Text
                    fileItem2.SubItems(1).Text = tempText
                End If
            Next
        Next
    End Sub

    Private Sub TrayIcon_Click(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' A left click restores a hidden or minimized window. Any button then activates and
        ' focuses the form.
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If Not Me.Visible Then Me.Show()
            Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        End If

        Me.Activate()
        Me.Focus()

    End Sub

    Private Sub CreateTrayIcon()
        TrayIcon = New TrayNotifier
        ' Two icons are added: Online, then Offline. The icon stays hidden until the window is
        ' first minimized.
        TrayIcon.IconAdd(My.Resources.Online)
        TrayIcon.IconAdd(My.Resources.Offline)
        TrayIcon.Visible = False
    End Sub

    Private Sub SetStaticTrayIcon(ByVal tTitle As String, ByVal tText As String, ByVal iIcon As System.Drawing.Icon, ByVal tTipTime As Boolean)
        ' Any blinking is stopped and the old balloon replaced. The tooltip text is wrapped as
        ' "VelvaVan (text)".
        If TrayIcon Is Nothing Then Exit Sub
        With TrayIcon
            .Text = "VelvaVan (" & tText & ")"
            .StaticIcon = iIcon
            .HideBalloonTip()
            ' CInt of the Boolean gives 0 for False and -1 for True, and that value is passed as
            ' the balloon timeout.
            .ShowBalloonTip(CInt(tTipTime), tTitle, tText, System.Windows.Forms.ToolTipIcon.Warning)
            .StopBlink()
        End With
    End Sub

    Private Sub SetBlinkTrayIcon(ByVal tTitle As String, ByVal tText As String, ByVal iIcon As System.Drawing.Icon, ByVal bBlinkTime As Integer)
        With TrayIcon
            .Text = "VelvaVan (" & tText & ")"
            .StaticIcon = iIcon
            .HideBalloonTip()
            ' Starts blinking with the given time and a balloon titled "VelvaVan " plus the title.
            .StartBlink(bBlinkTime, "VelvaVan " & tTitle, tText, System.Windows.Forms.ToolTipIcon.Warning)
        End With
    End Sub

    Public Sub SetTrayText(ByVal tText As String, ByVal iIcon As System.Drawing.Icon)
        If TrayIcon Is Nothing Then Exit Sub
        With TrayIcon
            .Text = tText
            .StaticIcon = iIcon
        End With
    End Sub

#End Region

    ''' <summary>
    ''' Because we host so many components from so many sources we must interfere in the windows messages 
    ''' and prevent PC from Standby or Hibernate
    ''' </summary>
    ''' <param name="ex">the message</param>
    ''' <remarks></remarks>
    Protected Overrides Sub WndProc(ByRef ex As System.Windows.Forms.Message)

        ' When the Hibernate setting is off, a power broadcast with WParam 0 or 1 is answered with
        ' BROADCAST_QUERY_DENY and not passed to the base handler. Every other message goes to the
        ' base WndProc as usual.
        If Not MyInits.Setups.Hibernate And _
           ex.Msg = WM_POWERBROADCAST And _
           (ex.WParam = 1 Or ex.WParam = 0) Then
            ex.Result = New IntPtr(BROADCAST_QUERY_DENY)
        Else
            MyBase.WndProc(ex)
        End If
    End Sub

    Private Sub tmrWebsettings_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrWebsettings.Tick
        ' Web settings are checked on each tick unless DisableWeb is set.
        If mModel.Setups.DisableWeb Then Exit Sub
        MyInits.WebPopulationCheck()
    End Sub

    Private Sub tmrUpdateUserStatuses_Tick(ByVal sender As Object, ByVal ex As EventArgs) Handles tmrUpdateUserStatuses.Tick
        Dim myContacts As SkypeUser() = mSkype.skypeGetContacts
        Dim showstatus As String
        Dim statuses As New System.Text.StringBuilder(String.Empty)
        For Each u In myContacts
            If u Is Nothing Then Continue For
            ' Only contacts with a speed dial greater than 0 are reported, as "speedDial,status,"
            ' pairs. Statuses not listed map to "0", the same as offline.
            If u.SpeedDial > 0 Then
                Select Case u.OnlineStatus
                    Case SkypeOnlineStatus.osOffline : showstatus = "0"
                    Case SkypeOnlineStatus.osOnline : showstatus = "1"
                    Case SkypeOnlineStatus.osSkypeMe : showstatus = "2"
                    Case SkypeOnlineStatus.osAway : showstatus = "3"
                    Case SkypeOnlineStatus.osNotAvaliable : showstatus = "4"
                    Case SkypeOnlineStatus.osDoNotDisturb : showstatus = "5"
                    Case SkypeOnlineStatus.osSkypeOut : showstatus = "6"
                    Case Else : showstatus = "0"
                End Select
                statuses.Append(u.SpeedDial.ToString & "," & showstatus & ",")
            End If
        Next
        ' The trailing comma is cut before sending. Speed dial 3 online and 7 away give "3,1,7,3,"
        ' and then "3,1,7,3". Nothing is sent when no contact qualifies or when web use is
        ' disabled.
        If Not statuses.ToString = String.Empty AndAlso Not mModel.Setups.DisableWeb Then
            MyInits.UpdateWebStatuses(statuses.ToString.Remove(statuses.Length - 1, 1))
        End If
    End Sub

End Class
End Namespace
