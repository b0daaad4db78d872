Imports System.Threading
Imports System.IO
Imports VelvaVan.Skype

Namespace VelvaVan
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    Implements ISettingsView

#Region "MaterSkypeManagement"

#Region "Skype Message Handling"


    Private Sub Skype_Messages_Me(ByVal message As SkypeManager.SkypeChatMessage) Handles mSkype.ChatMessageRead

        DebugLogger.Tracer()

        ' While a protected call is being set up, every incoming chat message is ignored, so a
        ' second reserved-word request cannot overwrite ProtectedPhone or the pending PIN state.
        If Initiator = MyInitiators.ProtectedCall Then Exit Sub

        If message.Body.Length = 0 Then Exit Sub

        ' A PBX menu choice is only taken from chat when PBX mode is on and at least one Skype
        ' call is active, and the body must be exactly one digit from 0 to 9. For "0", PBXModeCMD
        ' computes index -1, which throws and is swallowed there, so it does nothing.
        If MyInits.Setups.PBXMode And mSkype.skypeGetActiveCallsNumber > 0 Then
            If message.Body.ToString = "1" Or message.Body.ToString = "2" Or message.Body.ToString = "3" Or message.Body.ToString = "4" Or message.Body.ToString = "5" Or message.Body.ToString = "6" Or message.Body.ToString = "7" Or message.Body.ToString = "8" Or message.Body.ToString = "9" Or message.Body.ToString = "0" Then
                'PBX MODE!!!!
                PBXModeCMD(message.Body.ToString)

            End If

        End If

        'Check for CallBack CMD!
        If Trim(MyInits.Setups.SkypeAccessReservedWord) = "" Then Exit Sub

        ' InStr is 1-based and returns 0 when the reserved word is absent, so any other chat text
        ' stops here. The word may appear anywhere in the body, not only at its start.
        Dim StartPos As Integer = InStr(message.Body, MyInits.Setups.SkypeAccessReservedWord)

        If StartPos = 0 Then Exit Sub

        'CallBack System Disabled
        If MyInits.Setups.SkypeAccessDisable Then
            Me.txtBoxLog.AppendText("Skype Remote Access DISABLED!")
            mSkype.messageSend(message.PartnerHandle, "Skype Remote Access DISABLED!")
            Exit Sub
        End If


        'ProtectedPhone Requested!
        Dim PStart As Integer = StartPos + MyInits.Setups.SkypeAccessReservedWord.Length
        ' Everything after the reserved word becomes the number to dial. Example: body
        ' "callme+123" with reserved word "callme" gives StartPos 1 and PStart 7, and Right takes
        ' 10 - 7 + 1 = 4 characters, "+123". Leading spaces after the word are kept.
        ProtectedPhone = Strings.Right(message.Body, Len(message.Body) - PStart + 1)

        Try
            ' The PIN is cleared before the callback so a PIN left from an earlier request cannot
            ' satisfy MakeSkypeProtectedCall. Setting Initiator here also makes PBXModeCMD skip
            ' its routing for the rest of this call.
            SkypePIN = "" ' Reset the pin
            Initiator = MyInitiators.ProtectedCall
            CallType = ProtectedCallType.Skype

            mSkype.messageSend(message.PartnerHandle, "Protected Call:  Initiated!" & vbNewLine & "--------------------------------------" & vbNewLine & _
                                                      "User:          " & message.PartnerHandle & vbNewLine & _
                                                      "Password:      OK!" & vbNewLine & _
                                                      "Phone to dial: " & ProtectedPhone & vbNewLine & _
                                                      "---------------------------------------" & vbNewLine & _
                                                      "Please, as you receive Skype CallBack, enter your pin!")
            ' The sender is called back on Skype, and the PIN is then expected from that callback,
            ' as the chat message asks.
            mSkype.PlaceCall(message.PartnerHandle)
        Catch ex As Exception
            DebugLogger.ExeptionLogger("Error Sending Message...")
        End Try
    End Sub

    Public Sub MakeSkypeProtectedCall()
        ' Dials the stored ProtectedPhone only when the collected PIN equals the configured one,
        ' and stops the PIN wait timer first so it cannot fire during the modem call. If the PIN
        ' does not match, nothing happens.
        If SkypePIN = MyInits.Setups.SkypeAccessPIN Then
            tmrWaitForPIN.Enabled = False
            MakeAModemCall(ProtectedPhone)
        End If
    End Sub

#End Region

    Private Sub ChangeMyStatus(ByVal aStatus As SkypeOnlineStatus)
        Try
            mSkype.skypeSetOnlineStatus(aStatus)
        Catch ex As Exception
            DebugLogger.ExeptionLogger("Error Changing Status..." & ex.Message)
        End Try
    End Sub


    Private Sub ChangeMySkypeOutCredit(ByVal SkypeOut As Double) Handles mSkype.skypeOutCreditChanged
        ' The credit arrives in hundredths and is shown with two decimals, so 1234 becomes
        ' "12.34". A zero balance formats as "0.00" and is then blanked instead of shown.
        lblSkypeOut.Text = String.Format("{0,2:F}", SkypeOut / 100)
        If lblSkypeOut.Text = "0.00" Then lblSkypeOut.Text = ""

    End Sub

#End Region

#Region "Skype Status Change Handling"
    Private Sub SoundWorkerPlay(ByVal filename As String)
        ' The window handle is passed along as an integer with the file name, so the playback code
        ' gets both in one argument object.
        Dim La As New AudioParams
        La.FileName = filename
        La.Handler = Me.Handle.ToInt32

        ' Cancellation support must be on before CancelAsync is called, or the worker raises
        ' InvalidOperationException.
        SoundWorker.WorkerSupportsCancellation = True

        Try
            ' CancelAsync only requests a stop. If the worker is still busy, RunWorkerAsync
            ' throws, the empty catch swallows it, and the new sound is not played.
            SoundWorkerStop()
            SoundWorker.RunWorkerAsync(La)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SoundWorkerStop()
        Try
            If SoundWorker.IsBusy Then
                SoundWorker.CancelAsync()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SoundWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles SoundWorker.DoWork
        Dim audioHandler As New Audio

        Try
            ' Playback runs on the worker thread. The worker and its event args are attached to
            ' the parameters so the audio code can reach them while playing.
            Dim Arg As AudioParams = CType(e.Argument, AudioParams)
            Arg.worker = CType(sender, System.ComponentModel.BackgroundWorker)
            Arg.e = e
            audioHandler.PlaySound(Arg)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SoundWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles SoundWorker.RunWorkerCompleted
        ' FailureFlag is checked only after the sound has finished, so a failure prompt plays in
        ' full before DTMF "1" is sent and the modem call is ended. The flag is cleared on every
        ' completion, so it acts only once.
        If FailureFlag Then
            mModem.SendDTMF("1")
            EndModemCall()
        End If

        FailureFlag = False

    End Sub

    Private Sub my_skype_StatusChanged(ByVal status As SkypeOnlineStatus) Handles mSkype.skypeOnlineStatusChanged

        DebugLogger.Tracer()

        ' All status menu items are re-enabled first, and each case below then disables only the
        ' item for the new status, so the menu never offers the state already in effect.
        OnlineToolStripMenuItem.Enabled = True
        OfflineToolStripMenuItem.Enabled = True
        SkypeMeToolStripMenuItem.Enabled = True
        AwayToolStripMenuItem.Enabled = True
        DoNotDisturbToolStripMenuItem.Enabled = True
        InvisibleToolStripMenuItem.Enabled = True
        NotAvailableToolStripMenuItem.Enabled = True

        Select Case status
            Case SkypeOnlineStatus.osOnline
                lblSkype.BackgroundImage = My.Resources.StatusOnline_16x16
                lblSkypeStatus.Text = "Online"
                OnlineToolStripMenuItem.Enabled = False
                ' The modem LED is switched only when a modem object exists. Every state except
                ' Offline counts as on.
                If Not (mModem Is Nothing) Then mModem.SetSkypeLEDOn()
                SoundWorkerPlay("Sounds/OnLine.wav")
                ' Every status except Offline keeps the periodic status refresh running. Going
                ' offline stops it.
                tmrStatusRefresh.Enabled = True

            Case SkypeOnlineStatus.osOffline
                lblSkype.BackgroundImage = My.Resources.StatusOffline_16x16
                OfflineToolStripMenuItem.Enabled = False
                lblSkypeStatus.Text = "Offline"
                If Not (mModem Is Nothing) Then mModem.SetSkypeLEDOff()
                SoundWorkerPlay("Sounds/Offline.wav")
                tmrStatusRefresh.Enabled = False

            Case SkypeOnlineStatus.osSkypeMe
                lblSkype.BackgroundImage = My.Resources.StatusSkypeMe_16x16
                lblSkypeStatus.Text = "Skype Me"
                SkypeMeToolStripMenuItem.Enabled = False
                If Not (mModem Is Nothing) Then mModem.SetSkypeLEDOn()
                SoundWorkerPlay("Sounds/SkypeMe.wav")
                tmrStatusRefresh.Enabled = True

            Case SkypeOnlineStatus.osAway
                lblSkype.BackgroundImage = My.Resources.StatusAway_16x16
                lblSkypeStatus.Text = "Away"
                AwayToolStripMenuItem.Enabled = False
                If Not (mModem Is Nothing) Then mModem.SetSkypeLEDOn()
                SoundWorkerPlay("Sounds/Away.wav")
                tmrStatusRefresh.Enabled = True

            Case SkypeOnlineStatus.osNotAvaliable
                lblSkype.BackgroundImage = My.Resources.StatusNotAvailable_16x16
                lblSkypeStatus.Text = "Not Available"
                NotAvailableToolStripMenuItem.Enabled = False
                If Not (mModem Is Nothing) Then mModem.SetSkypeLEDOn()
                SoundWorkerPlay("Sounds/NotAvailable.wav")
                tmrStatusRefresh.Enabled = True

            Case SkypeOnlineStatus.osDoNotDisturb
                lblSkype.BackgroundImage = My.Resources.StatusDoNotDisturb_16x16
                lblSkypeStatus.Text = "Do Not Disturb"
                DoNotDisturbToolStripMenuItem.Enabled = False
                If Not (mModem Is Nothing) Then mModem.SetSkypeLEDOn()
                SoundWorkerPlay("Sounds/DND.wav")
                tmrStatusRefresh.Enabled = True
                tmrStatusRefresh.Enabled = True

            Case SkypeOnlineStatus.osInvisible
                lblSkype.BackgroundImage = My.Resources.StatusInvisible_16x16
                lblSkypeStatus.Text = "Invisible"
                InvisibleToolStripMenuItem.Enabled = False
                If Not (mModem Is Nothing) Then mModem.SetSkypeLEDOn()
                SoundWorkerPlay("Sounds/Invisible.wav")
                tmrStatusRefresh.Enabled = True
        End Select

    End Sub

    Private Sub RefreshCurrentUserStatus(ByVal MyStatus As String)
        ' Handles raw status strings rather than the enum. ONLINE only updates the text and LED.
        ' LOGGEDOUT and any other value show the offline image and disable the Offline menu item,
        ' but only LOGGEDOUT turns the LED off.
        Select Case MyStatus
            Case "ONLINE"
                lblSkypeStatus.Text = "Online"
                mModem.SetSkypeLEDOn()
            Case "LOGGEDOUT"
                lblSkype.BackgroundImage = My.Resources.StatusOffline_16x16
                OfflineToolStripMenuItem.Enabled = False
                mModem.SetSkypeLEDOff()
                lblSkypeStatus.Text = "Logged Out"
            Case Else
                lblSkype.BackgroundImage = My.Resources.StatusOffline_16x16
                OfflineToolStripMenuItem.Enabled = False
                lblSkypeStatus.Text = "Unknown"
        End Select
    End Sub
#End Region

#Region "Skype: PBX Calls Handling"

    Private Sub NotifyPBXUser()


        Dim i As Integer
        Dim PBX_MSG As String
        Dim UserName As String = String.Empty
        Dim callerHandle As String = String.Empty

        Try
            ' The ringing list is fetched twice, once to check for an empty list and again to
            ' loop. Only the first ringing call is answered, and its partner becomes the recipient
            ' of the menu.
            If mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsRinging).Length = 0 Then
                Exit Sub
            End If

            For Each aCall As SkypeManager.SkypeCall In mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsRinging)
                mSkype.AcceptCall(aCall.PartnerHandle)
                callerHandle = aCall.PartnerHandle
                Exit For
            Next

            mSkype.SetMicInput()

            ' The menu is sent only if answering actually produced a call in progress. If no call
            ' is in progress, the method returns without sending it.
            If mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsInProgress).Length = 0 Then
                Exit Sub
            End If

        Catch ex As Exception
            DebugLogger.ExeptionLogger("Error Getting Active Calls..." & ex.Message)
            Exit Sub
        End Try


        PBX_MSG = readUserPBXMessage() & vbNewLine
        ' Menu numbers are the array index plus one, matching the CInt(DTMF) - 1 lookup in
        ' PBXModeCMD. Entries without a name are skipped but still use up their number, so the
        ' shown numbers can have gaps. A leading "!" is hidden from the caller: "!Office" at index
        ' 0 shows as "[1] - Office".
        For i = 0 To MyInits.Setups.ForwardList.Length - 1
            If Not MyInits.Setups.ForwardList(i).Name Is Nothing Then
                Dim SpeedDial As Integer = MyInits.Setups.ForwardList(i).SpeedDial

                UserName = MyInits.Setups.ForwardList(i).Name
                If UserName.StartsWith("!") Then UserName = UserName.Remove(0, 1)

                PBX_MSG = PBX_MSG & "[" & CStr(i + 1).ToString & "] - " & UserName & " " & vbNewLine
            End If
        Next
        PBX_MSG = PBX_MSG & Powered_by_VelvaVanPBX_String
        mSkype.messageSend(callerHandle, PBX_MSG)
        mSkype.PlayFileToHandle(callerHandle, MyPath & "\Sounds\RumiPBX.wav")
        Me.btnRedirect.Enabled = True

        ' Starts the countdown for automatic handling. PBXModeCMD stops it as soon as any digit
        ' arrives.
        PBXCommandTimeoutTimer.StartTimer()

        Try

        Catch
        End Try
    End Sub

    Private Function readUserPBXMessage() As String
        Try
            Dim readFile As StreamReader

            ' The relative file name is resolved against the process working directory. A missing
            ' or unreadable file makes the function return an empty string, so the menu then
            ' starts with a blank line.
            readFile = New StreamReader("pbx.msg")

            Dim s As String = readFile.ReadToEnd()

            readFile.Close()

            Return s

        Catch ex As Exception

        End Try
        Return String.Empty
    End Function

    Private Function readUserPlusMessage() As String
        Try
            Dim readFile As StreamReader

            ' Same pattern as readUserPBXMessage: any exception while opening or reading plus.msg
            ' yields an empty string.
            readFile = New StreamReader("plus.msg")

            Dim s As String = readFile.ReadToEnd()

            readFile.Close()

            Return s

        Catch ex As Exception
        End Try

        Return String.Empty
    End Function

    Public Sub PBXModeCMD(ByVal DTMF As String)
        ' The timeout timer is stopped before any validation, so even a digit that is rejected
        ' below cancels the pending automatic redirect.
        PBXCommandTimeoutTimer.StopTimer()
        ' Routing needs PBX mode on, a modem that is not already in a call, and a SIM whose status
        ' is OK.
        If Not MyInits.Setups.PBXMode Or mModem.State = Modem.ModemState.InProgress Or mModem.SIMState <> Modem.ModemSIMStatusEnum.OK Then Exit Sub

        Try
            ' A digit whose entry has no phone, or that falls outside ForwardList (such as "0"),
            ' ends here. DTMFRecieved is set only for a usable choice.
            If MyInits.Setups.ForwardList(CInt(DTMF) - 1).Phone = "" Then Exit Sub
            DTMFRecieved = True
        Catch ex As Exception
            Exit Sub
        End Try

        Dim callerHandle As String = String.Empty
        ' During a protected call the digit is accepted but not routed, because that flow dials
        ' its own number.
        If Initiator <> MyInitiators.ProtectedCall Then
            'One CAll user is connected!
            Try
                If mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsInProgress).Length = 0 Then
                    Exit Sub
                End If

                ' The first in-progress call is taken as the caller to redirect.
                For Each aCall As SkypeManager.SkypeCall In mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsInProgress)
                    mSkype.AcceptCall(aCall.PartnerHandle)
                    callerHandle = aCall.PartnerHandle
                    Exit For
                Next

                'Mark call as identified only if user chose SkypeOut number
                If MyInits.Setups.ForwardList(CInt(DTMF) - 1).SkypeToPhoneSmartPhone Then
                    Call_Is_Identified = False
                    Call_Is_Answered = False
                Else
                    Call_Is_Identified = True
                    Call_Is_Answered = True
                End If


                'FIND and set CallERID
                Try
                    Dim Contacts As SkypeUser() = mSkype.skypeGetContacts
                    Dim contact As SkypeUser

                    ' CallerID becomes the speed dial of the contact whose handle matches the
                    ' caller. If no contact matches, CallerID keeps its previous value, and if the
                    ' contact lookup throws it is set to 0.
                    For Each contact In Contacts

                        If contact.Handle = callerHandle Then
                            CallerID = contact.SpeedDial
                            Exit For
                        End If

                    Next

                Catch ex As Exception
                    CallerID = 0
                End Try


                ' Initiator is switched to MySkype before dialing. RedirectPBXUserID stores the
                ' zero-based ForwardList index, so digit 3 stores 2.
                Initiator = MyInitiators.MySkype
                RedirectPBXUserID = CInt(DTMF) - 1
                MakeAModemCall(MyInits.Setups.ForwardList(CInt(DTMF) - 1).Phone)
                mSkype.PlayFileToHandle(callerHandle, MyPath & "\Sounds\RumiVelvavan.wav")
                txtBoxLog.AppendText(Date.Now & vbTab & "PBX CALL to: " & MyInits.Setups.ForwardList(CInt(DTMF) - 1).Name & vbNewLine)

                ' The modem is switched to GSM only after the call has been placed and the notice
                ' has been played to the Skype caller.
                mModem.SwitchToGSM()

            Catch ex As Exception
                DebugLogger.ExeptionLogger("Error Getting Active Calls..." & ex.Message)
            End Try
            Try

                mySound.SetVolume(70)
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub PBXCommandTimeoutTimer_tick() Handles PBXCommandTimeoutTimer.MinutesTick

        ' Stopping the timer at once makes the handler run a single time per countdown.
        PBXCommandTimeoutTimer.StopTimer()

        Dim callerHandle As String = String.Empty

        If mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsInProgress).Length = 0 Then
            Exit Sub
        End If

        For Each aCall As SkypeManager.SkypeCall In mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsInProgress)
            callerHandle = aCall.PartnerHandle
            Exit For
        Next


        mSkype.messageSend(callerHandle, "Starting automatic PBX Service handling...")

        Dim i As Integer
        ' The first entry whose name starts with "!" is the automatic target. Its number is passed
        ' as index plus one, exactly as a caller would key it, so it goes through the same checks
        ' in PBXModeCMD.
        For i = 0 To mModel.Setups.ForwardList.Length - 1
            If Not (mModel.Setups.ForwardList(i).Name Is Nothing) Then
                If mModel.Setups.ForwardList(i).Name.StartsWith("!") Then
                    mSkype.messageSend(callerHandle, "Redirecting to " & mModel.Setups.ForwardList(i).Name.Remove(0, 1))
                    PBXModeCMD(CStr(i + 1))
                    Exit Sub
                End If
            End If
        Next

        'timeout expired...!
        mSkype.messageSend(callerHandle, "PBX Service timeout expired!" & vbNewLine & "You will be disconnected!")
        ' Reached only when no entry is marked with "!". All calls are then ended, not just the
        ' caller's.
        mSkype.FinishAllCalls()
    End Sub


#End Region

#Region "Users Contact List"

    Public Sub AddContact(ByRef lv As ListView, ByVal user As VelvaVan.Skype.SkypeUser)
        Dim item As ListViewItem

        ' The visible text falls back from DisplayName to FullName to Handle, the same order
        ' UserInfoChanged_Handler uses when it updates an item.
        If user.DisplayName <> "" Then
            item = lv.Items.Add(user.DisplayName)
        Else
            If user.FullName <> "" Then
                item = lv.Items.Add(user.FullName)
            Else
                item = lv.Items.Add(user.Handle)
            End If
        End If

        ' The online status value is used directly as an image index, so the list view's image
        ' list has to follow the status order.
        item.ImageIndex = user.OnlineStatus
        ' Set Item's Balloon Description
        item.ToolTipText = item.Text & " (" & user.Handle & ")"
        item.SubItems.Add(user.SpeedDial)
        ' The handle is kept both in Tag and as the dictionary key. That key is how the change and
        ' removal handlers find the item later.
        item.Tag = user.Handle
        ListViewDictionary.Add(user.Handle, item)
    End Sub

    Private Sub FillDetails() Handles mSkype.skypeProfileLoaded
        RefreshUserDetails()
    End Sub

    Private Sub FillContacts() Handles mSkype.skypeContactsLoaded
        ' Once contacts are loaded, the periodic status update starts, and the list is re-sorted
        ' by image (that is, by status) and redrawn.
        tmrUpdateUserStatuses.Enabled = True

        Dim SorterByImage As New AscSorterByImage
        lviewContacts.ListViewItemSorter = SorterByImage
        lviewContacts.Sort()
        DrawListViewLines(lviewContacts)
    End Sub

    Public Sub FillUsersFromSkype(ByRef lv As ListView)
        Try
            Dim cs As SkypeUser()
            cs = mSkype.skypeGetContacts
            Dim contact As SkypeUser

            ' Each contact goes through AddContact. Any exception, including one in the middle of
            ' the list, leaves the items added so far and skips the sort.
            For Each contact In cs
                AddContact(lv, contact)
            Next
            Dim SorterByImage As New AscSorterByImage
            lv.ListViewItemSorter = SorterByImage
            lv.Sort()
            DrawListViewLines(lv)
        Catch ex As Exception
        End Try
    End Sub


    Private Sub UserInfoChanged_Handler(ByVal info As SkypeUser) Handles mSkype.skypeUserInfoChanged
        If ListViewDictionary.ContainsKey(info.Handle) Then
            ' The item is held as Object, so ImageIndex and SubItems are resolved at run time.
            ' Subitem 1 holds the speed dial that AddContact added.
            Dim item As Object = ListViewDictionary.Item(info.Handle)
            item.ImageIndex = info.OnlineStatus
            If Not (info.DisplayName = "") Then
                item.SubItems(0).Text = info.DisplayName
            ElseIf Not (info.FullName = "") Then
                item.SubItems(0).Text = info.FullName
            Else
                item.SubItems(0).Text = info.Handle
            End If
            item.SubItems(1).Text = info.SpeedDial

            'or Just replace image and icon!
            Dim SorterByImage As New AscSorterByImage
            lviewContacts.ListViewItemSorter = SorterByImage

            lviewContacts.Sort()
            DrawListViewLines(lviewContacts)
        Else
            ' An unknown handle is added as a new item, but unlike UserAdded_Handler this branch
            ' does not re-sort or redraw.
            AddContact(lviewContacts, info)
        End If
    End Sub

    Private Sub UserRemoved_Handler(ByVal handle As String) Handles mSkype.skypeUserRemoved
        If ListViewDictionary.ContainsKey(handle) Then
            ' The item is removed from both the list view and the dictionary so the two stay in
            ' step for later lookups.
            lviewContacts.Items.Remove(ListViewDictionary.Item(handle))
            ListViewDictionary.Remove(handle)
            Dim SorterByImage As New AscSorterByImage
            lviewContacts.ListViewItemSorter = SorterByImage
            lviewContacts.Sort()
            DrawListViewLines(lviewContacts)
        End If
    End Sub

    Private Sub UserAdded_Handler(ByVal info As SkypeUser) Handles mSkype.skypeUserAdded

        If Not ListViewDictionary.ContainsKey(info.Handle) Then
            AddContact(lviewContacts, info)
            Dim SorterByImage As New AscSorterByImage
            lviewContacts.ListViewItemSorter = SorterByImage
            lviewContacts.Sort()
            DrawListViewLines(lviewContacts)
        End If
    End Sub

#End Region

    Private Sub RefreshUserDetails()
        DebugLogger.Tracer()

        Try
            Dim myProf As SkypeProfile = mSkype.Profile

            ' UserChanged is true only when the profile handle differs from the last one seen.
            ' CurrentUser is then updated so the next call compares against the new handle.
            If CurrentUser <> myProf.Handle Then
                UserChanged = True
                CurrentUser = myProf.Handle
            Else
                UserChanged = False
            End If

            If myProf.FullName <> "" Then
                Me.txtMyName.Text = myProf.FullName
            Else
                Me.txtMyName.Text = myProf.Handle
            End If

            ' Same display as ChangeMySkypeOutCredit: the balance is in hundredths, and a zero
            ' balance shows blank.
            lblSkypeOut.Text = String.Format("{0,2:F}", myProf.PSTNBalance / 100)
            If lblSkypeOut.Text = "0.00" Then lblSkypeOut.Text = ""

            lblCurrency.Text = myProf.PSTNBalanceCurrency

        Catch ex As Exception
            DebugLogger.ExeptionLogger(ex.ToString)
        End Try
    End Sub


#Region "Various Utils"

    Private Sub WriteToExportFileBin()

        ' The file is named after the profile handle in the working directory, and FileMode.Create
        ' overwrites any earlier export.
        Dim myStream As New System.IO.FileStream(mSkype.Profile.Handle & "_contacts_bin.scl", IO.FileMode.Create)

        Dim binW As BinaryWriter

        Try

            binW = New BinaryWriter(myStream, System.Text.Encoding.UTF8)

            Using binW

                ' Each record is one byte of speed dial, one byte of name length, then the UTF-8
                ' name bytes. For example, speed dial "12" with name "Ann" writes 12, 3, and then
                ' three bytes. Items with no speed dial are skipped.
                For Each item As ListViewItem In lviewContacts.Items
                    If item.SubItems(1).Text = "" Then
                        Continue For
                    End If
                    Dim val As Byte
                    ' A speed dial that is not a number from 0 to 255 fails TryParse and is
                    ' written as 0.
                    Byte.TryParse(item.SubItems(1).Text, val)
                    binW.Write(val)

                    Dim bytesName() As Byte = System.Text.Encoding.UTF8.GetBytes(item.SubItems(0).Text)

                    ' This conversion is checked, so a name longer than 255 UTF-8 bytes throws
                    ' OverflowException. That ends the export with the error box, and the records
                    ' already flushed are kept.
                    binW.Write(CType(bytesName.Length, Byte))
                    binW.Write(bytesName)
                    binW.Flush()

                Next

            End Using

        Catch ex As Exception
            MessageBox.Show(Languages.lngErrors.ExportingContactsError, Languages.lngErrors.ErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)

            DebugLogger.ExeptionLogger(ex.ToString)

        End Try

    End Sub

#End Region

End Class
End Namespace
