' Turns keypad tones heard on the phone line into call actions, and reacts to Skype call and
' connection events for the form. PhoneToneDecoder_OnDTMF collects digits in MyDTMF until "#" and
' then passes the buffer to Skype_Call. Skype_Call reads a short code as a command (voicemail,
' conference, status, redial, speed dial) and anything else as a number to dial. The Skype event
' handlers share form state such as Initiator, CallType, CurrFileIndex and several timers:
' incoming calls are logged as missed, rejected, redirected or sent to voicemail. Call start, end
' and failure then reset that state, stop the timers and release the modem.
Imports VelvaVan.Skype.SkypeManager
Imports VelvaVan.Skype


Namespace VelvaVan
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Runs once per decoded tone and works from the last character of ReceivedDTMFs. While
    ''' ENABLE_DTMF_DECODING is on, "A" and "B" are handshake tones and are never buffered. "B" also
    ''' turns decoding off, so later tones take the plain buffering branch at the bottom.
    ''' </summary>
    Private Sub PhoneToneDecoder_OnDTMF(ByVal sender As System.Object, ByVal e As AxTONEDECODERLib._IPhoneToneDecoderEvents_OnDTMFEvent) Handles PhoneToneDecoder.OnDTMF
        If ENABLE_DTMF_DECODING Then
            If PhoneToneDecoder.ReceivedDTMFs.Substring(PhoneToneDecoder.ReceivedDTMFs.Length - 1, 1) = "A" Then
                If Not Call_Is_Identified Then
                    SendSymbianIndentification()
                End If
            Else
                ' "B" marks the call as answered, so the entry that SkypeIncomingCallHandler
                ' logged as missed is moved to the received list.
                If PhoneToneDecoder.ReceivedDTMFs.Substring(PhoneToneDecoder.ReceivedDTMFs.Length - 1, 1) = "B" Then
                    ENABLE_DTMF_DECODING = False
                    ModemCallRegister.MoveMissedToReceived()
                    Call_Is_Answered = True
                    mSkype.SetMicInput()
                Else

                    If Initiator = MyInitiators.MyModem Then
                        ' Forwarding alternates while a call is in progress: one event sends its
                        ' digit to the first in-progress call and sets dtmf_flag, and the next
                        ' event only clears it. The flag is also cleared whenever no call is in
                        ' progress.
                        If mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsInProgress).Length > 0 And Not dtmf_flag Then
                            Dim cCall As SkypeCall = mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsInProgress)(0)
                            mSkype.SendCommand("SET CALL " & cCall.Id.ToString & " DTMF " & PhoneToneDecoder.ReceivedDTMFs.Chars(PhoneToneDecoder.ReceivedDTMFs.Length - 1))
                            dtmf_flag = True
                        Else
                            dtmf_flag = False
                        End If
                    End If
                    ' The digit is appended before the "*" test, so "*" empties the buffer
                    ' including itself. For example, "12*3" leaves "3".
                    MyDTMF = MyDTMF & PhoneToneDecoder.ReceivedDTMFs.Substring(PhoneToneDecoder.ReceivedDTMFs.Length - 1, 1)
                    If PhoneToneDecoder.ReceivedDTMFs.EndsWith("*") Then MyDTMF = ""
                    ' MyDTMF still ends in "#" when passed on; Skype_Call strips that last
                    ' character. Nothing here resets the buffer after "#".
                    If PhoneToneDecoder.ReceivedDTMFs.EndsWith("#") And Not mModel.Setups.RedirectonlytoSkype Then
                        If mModem.State = Modem.ModemState.InProgress Then
                            Select Case Initiator
                                Case MyInitiators.MyModem
                                    Skype_Call(MyDTMF)
                                ' When the call came from Skype, only the "06" codes are accepted
                                ' from the keypad.
                                Case MyInitiators.MySkype
                                    If MyDTMF.StartsWith("06") Then
                                        Skype_Call(MyDTMF)
                                    End If
                            End Select
                        End If
                    End If
                End If
            End If
        Else
            MyDTMF = MyDTMF & PhoneToneDecoder.ReceivedDTMFs.Substring(PhoneToneDecoder.ReceivedDTMFs.Length - 1, 1)
            If PhoneToneDecoder.ReceivedDTMFs.EndsWith("*") Then MyDTMF = ""
            ' With decoding off, this branch reads MyInits.Setups, while the branch above reads
            ' mModel.Setups.
            If PhoneToneDecoder.ReceivedDTMFs.EndsWith("#") And Not MyInits.Setups.RedirectonlytoSkype Then
                If mModem.State = Modem.ModemState.InProgress Then
                    ' The length check counts the "#", so 0, 8, 5, # gives "085#", which has
                    ' length 4. Skype_Call then stores speed dial 5.
                    If (MyDTMF.StartsWith("08") AndAlso MyDTMF.Length = 4) OrElse MyDTMF.StartsWith("06") Then Skype_Call(MyDTMF)
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Only "CONNECTION LOST" has any effect; the other listed statuses match empty cases and are
    ''' ignored.
    ''' </summary>
    Public Sub SkypeAPIConnectTimeout_Handler(ByVal message As String) Handles mSkype.skypeAPIConnectionStatus
        Select Case message
            Case "ATTACH_SUCCESS"
            Case "NOT_AVAILABLE"
            Case "PENDING_AUTHORIZATION"
            Case "ATTACH_REFUSED"
            Case "CONNECTION LOST"
                ' Clears the contacts, account labels and status display, and stops both refresh
                ' timers, so nothing polls the lost connection.
                lviewContacts.Items.Clear()
                ListViewDictionary.Clear()
                txtMyName.Text = String.Empty
                lblCurrency.Text = String.Empty
                lblSkypeOut.Text = String.Empty
                lblSkype.BackgroundImage = My.Resources.StatusOffline_16x16
                OfflineToolStripMenuItem.Enabled = False
                lblSkypeStatus.Text = "Not Connected"
                tmrStatusRefresh.Enabled = False
                lblSkype.Image = Nothing
                mModem.SetSkypeLEDOff()
                tmrUpdateUserStatuses.Enabled = False
        End Select
    End Sub

    ''' <summary>
    ''' The view and ListViewDictionary are emptied together before the manager compacts its
    ''' contacts, so they start out empty rather than holding earlier entries.
    ''' </summary>
    Public Sub CompactContacts()
        lviewContacts.Items.Clear()
        ListViewDictionary.Clear()
        mSkype.CompactContacts()
    End Sub

    Private Sub Skype_Call(ByVal DTMF As String)
        DebugLogger.Tracer()
        ' Drops the trailing "#" that PhoneToneDecoder_OnDTMF leaves on the buffer.
        DTMF = Strings.Left(DTMF, Len(DTMF) - 1)
        Dim IsCommand As Boolean = False
        ' Strings of fewer than six digits are checked for command codes. Longer strings go
        ' straight to number dialling below.
        If Len(DTMF) < 6 Then
            Dim TypeGuess As String = Strings.Left(DTMF, 2)
            Try
                Select Case TypeGuess
                    ' "00" does nothing here and falls through to the integer dial at the end. For
                    ' example, "0012" parses to 12 and places a call to 12.
                    Case "00"
                    Case "01"
                        ' PlayMailFromGsm is set for every "01" code; SkypeIncomingCallHandler
                        ' checks it to decide whether to arm tmrIncomingCall while the modem is
                        ' busy.
                        PlayMailFromGsm = True
                        Select Case Strings.Left(DTMF, 3)
                            Case "010"
                                ' Stops the 2000 ms timer armed by SkypeIncomingCallHandler. The
                                ' first ringing call is accepted only when its type is sctOut.
                                tmrIncomingCall.Enabled = False
                                Try
                                    If mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsRinging).Length = 0 Then Exit Sub
                                    If mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsRinging)(0).Type = SkypeCallType.sctOut Then
                                        For Each cCall As SkypeCall In mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsRinging)
                                            txtBoxLog.AppendText(Date.Now & vbTab & "Voice mail exited to answer a call ..." & vbNewLine)
                                            mSkype.AcceptCall(cCall.PartnerHandle)
                                            Exit For
                                        Next
                                    End If
                                Catch ex As Exception
                                    DebugLogger.ExeptionLogger("Error Getting Active Calls..." & ex.Message)
                                End Try
                            Case "011"
                                ' Steps forward through lviewMessages. At the last message it
                                ' plays the VoiceMail.wav prompt instead, and the index stays
                                ' where it is.
                                If CurrFileIndex < lviewMessages.Items.Count - 1 Then
                                    CurrFileIndex = CurrFileIndex + 1
                                    SoundWorkerPlay(MyPath & "\VoiceMail\" & lviewMessages.Items.Item(CurrFileIndex).Text & ".wav")
                                    txtBoxLog.AppendText(Date.Now & vbTab & "Message No " & (CurrFileIndex + 1).ToString & " played" & vbNewLine)
                                Else
                                    SoundWorkerPlay(MyPath & "\Sounds\VoiceMail.wav")
                                End If

                            Case "012"
                                Try
                                    ' Replays the message at CurrFileIndex. If that fails, for
                                    ' example because the list is empty, the prompt is played
                                    ' directly through My.Computer.Audio rather than
                                    ' SoundWorkerPlay.
                                    SoundWorkerPlay(MyPath & "\VoiceMail\" & lviewMessages.Items.Item(CurrFileIndex).Text & ".wav")
                                    txtBoxLog.AppendText(Date.Now & vbTab & "Message No " & (CurrFileIndex + 1).ToString & " played" & vbNewLine)
                                Catch ex As Exception
                                    My.Computer.Audio.Play(MyPath & "\Sounds\VoiceMail.wav")
                                End Try

                            Case "013"
                                ' Steps back. At index 0 only the prompt plays.
                                If CurrFileIndex > 0 Then
                                    CurrFileIndex = CurrFileIndex - 1
                                    SoundWorkerPlay(MyPath & "\VoiceMail\" & lviewMessages.Items.Item(CurrFileIndex).Text & ".wav")
                                    txtBoxLog.AppendText(Date.Now & vbTab & "Message No " & (CurrFileIndex + 1).ToString & " played" & vbNewLine)
                                Else
                                    My.Computer.Audio.Play(MyPath & "\Sounds\VoiceMail.wav")
                                End If

                            Case "015"
                                If lviewMessages.Items.Count > 0 Then
                                    ' Deletes both the wav file and its list entry, then moves the
                                    ' index back one. With three messages and index 2, the index
                                    ' becomes 1. Deleting index 0 leaves it at 0, which now points
                                    ' to the next message. Once the list is empty, both message
                                    ' buttons are disabled.
                                    System.IO.File.Delete(MyPath & "\VoiceMail\" & lviewMessages.Items.Item(CurrFileIndex).Text & ".wav")
                                    lviewMessages.Items.Remove(lviewMessages.Items.Item(CurrFileIndex))
                                    txtBoxLog.AppendText(Date.Now.ToString & vbTab & "Message No " & (CurrFileIndex + 1).ToString & " deleted" & vbNewLine)
                                    If CurrFileIndex > 0 Then
                                        CurrFileIndex = CurrFileIndex - 1
                                    ElseIf lviewMessages.Items.Count = 0 Then
                                        btnHearMessage.Enabled = False
                                        btnDeleteMessage.Enabled = False
                                    End If
                                Else
                                    SoundWorkerPlay(MyPath & "\Sounds\VoiceMail.wav")
                                    btnHearMessage.Enabled = False
                                    btnDeleteMessage.Enabled = False
                                End If
                        End Select
                        Exit Sub
                    Case "02"
                        ' Everything after the two-digit code is the number, so "0212" joins 12. A
                        ' non-numeric or empty remainder throws and is caught below.
                        SkypeConfJoin(CInt(DTMF.Substring(2)))
                        Exit Sub
                    Case "03"
                        SkypeConfExclude(CInt(DTMF.Substring(2)))
                        Exit Sub
                    Case "04"
                        ' The third digit picks the online status; "047" to "049" match no case
                        ' and change nothing.
                        Select Case Strings.Left(DTMF, 3)
                            Case "040"
                                mSkype.skypeSetOnlineStatus(SkypeOnlineStatus.osOffline)
                            Case "041"
                                mSkype.skypeSetOnlineStatus(SkypeOnlineStatus.osOnline)
                            Case "042"
                                mSkype.skypeSetOnlineStatus(SkypeOnlineStatus.osSkypeMe)
                            Case "043"
                                mSkype.skypeSetOnlineStatus(SkypeOnlineStatus.osAway)
                            Case "044"
                                mSkype.skypeSetOnlineStatus(SkypeOnlineStatus.osNotAvaliable)
                            Case "045"
                                mSkype.skypeSetOnlineStatus(SkypeOnlineStatus.osDoNotDisturb)
                            Case "046"
                                mSkype.skypeSetOnlineStatus(SkypeOnlineStatus.osInvisible)
                        End Select
                        Exit Sub
                    Case "05"
                        UpdateWEBContacts(Nothing, Nothing)
                        Exit Sub
                    Case "06"
                        ' "060" and "061" turn the smartphone flag off and on. In PBX mode the
                        ' flag belongs to the forwarding entry at RedirectPBXUserID and is skipped
                        ' when that is -1; otherwise MyPhoneIsSmartPhone is changed. The edited
                        ' setups are applied through SetNewSettings.
                        Select Case Strings.Left(DTMF, 3)
                            Case "060"
                                Dim newsetups As New ProgramInits.mySetups
                                newsetups = mModel.Setups
                                If mModel.Setups.PBXMode Then
                                    If RedirectPBXUserID <> -1 Then
                                        newsetups.ForwardList(RedirectPBXUserID).SkypeToPhoneSmartPhone = False
                                    End If
                                Else
                                    newsetups.MyPhoneIsSmartPhone = False
                                End If
                                mModel.SetNewSettings(newsetups)
                            Case "061"
                                Dim newsetups As New ProgramInits.mySetups
                                newsetups = mModel.Setups
                                If mModel.Setups.PBXMode Then
                                    If RedirectPBXUserID <> -1 Then
                                        newsetups.ForwardList(RedirectPBXUserID).SkypeToPhoneSmartPhone = True
                                    End If
                                Else
                                    newsetups.MyPhoneIsSmartPhone = True
                                End If
                                mModel.SetNewSettings(newsetups)
                            ' A bare "06" (keyed "06#") has only two characters, so Left returns
                            ' "06". It does the same answer handling as the "B" tone, for each
                            ' call in progress.
                            Case "06"
                                For Each Call_ In mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsInProgress)
                                    mCall = Call_
                                    ModemCallRegister.MoveMissedToReceived()
                                    mSkype.SetMicInput()
                                Next
                        End Select
                        Exit Sub
                    Case "07"
                        ' "071", "072" and "073" redial the last missed, received and dialled
                        ' entry. "070" does nothing.
                        Select Case Strings.Left(DTMF, 3)
                            Case "070"
                            Case "071"
                                SkypeDial_MissedCall()
                            Case "072"
                                SkypeDial_ReceivedCall()
                            Case "073"
                                SkypeDial_DialedCall()
                        End Select
                        Exit Sub
                    Case "08"
                        ' The last digit is the slot, so "085" stores the current caller in speed
                        ' dial 5.
                        Add_SpeedDial(CInt(Strings.Right(DTMF, 1)))
                        Exit Sub
                    Case "09"
                        Dial_SpeedDial(Strings.Right(DTMF, 1))
                        Exit Sub
                    Case Else
                        ' Any other code starting with "0" is dropped. Otherwise the string is
                        ' marked as a number. An empty string, left when only "#" was keyed, also
                        ' ends up here and stops at the empty check below.
                        If Strings.Left(TypeGuess, 1) = "0" Then Exit Sub
                        IsCommand = True
                End Select
            Catch ex As Exception
                ' A command that fails, such as "02" with no call digits, is not dialled.
                Exit Sub
            End Try
            If DTMF = "" Then Exit Sub
        Else
            Dim Nullflag As Boolean = False
            ' Len is evaluated once, and each pass removes one leading zero, so every leading zero
            ' goes. Any number that had them is redialled with exactly "00" in front. For example,
            ' "044123456" becomes "0044123456", and "0044123456" stays the same.
            For i As Integer = 1 To Len(DTMF)
                If Strings.Left(DTMF, 1) = "0" And Not IsCommand Then
                    DTMF = Strings.Right(DTMF, Len(DTMF) - 1)
                    Nullflag = True
                End If
            Next
            If Nullflag Then
                DTMF = "00" & DTMF
                mSkype.PlaceCall(DTMF)
                txtBoxLog.AppendText(Date.Now & vbTab & "Place CALL to: " & DTMF & vbNewLine)
                Exit Sub
            End If
        End If
        Try
            Dim Dialed As Integer
            ' Numbers without leading zeros are dialled as an Int32. A value above 2147483647,
            ' such as "9999999999", fails TryParse, and nothing is dialled or logged.
            If Integer.TryParse(DTMF, Dialed) Then
                Dim addy As String = mSkype.PlaceCall(Dialed)
                txtBoxLog.AppendText(Date.Now & vbTab & "Place CALL to: " & addy & vbNewLine)
                ModemCallRegister.AddDialed(DTMF)
            End If
        Catch ex As Exception
            DebugLogger.ExeptionLogger("Error Placing Call..." & ex.Message)
        End Try
    End Sub

    Private Sub Add_SpeedDial(ByVal SD As Integer)

        ' Uses the partner handle of the first in-progress call; with no call in progress, no slot
        ' is written.
        If mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsInProgress).Length = 0 Then Exit Sub
        Dim myCallHandle As String
        For Each Call_ In mSkype.skypeGetCallsByStatus(SkypeCallStatus.scsInProgress)
            myCallHandle = Call_.PartnerHandle
            Exit For
        Next
        ' The slot is indexed straight by the digit, so it must lie within DynamicSpeedDials. An
        ' out-of-range slot throws to the caller.
        DynamicSpeedDials(SD) = myCallHandle.ToString
        txtBoxLog.AppendText(vbNewLine & "Added FlashDial: " & vbNewLine & SD.ToString & "  --->  " & myCallHandle.ToString & vbNewLine)
    End Sub
    Private Sub Dial_SpeedDial(ByVal speedDial As String)
        Dim SD As Integer
        ' A non-numeric digit is ignored. A failed call to the stored handle is only logged, and
        ' in that case nothing is added to the dialled register.
        Try
            SD = CInt(speedDial)
        Catch ex As Exception
            Exit Sub
        End Try
        Try
            mSkype.PlaceCall(DynamicSpeedDials(SD))
            ModemCallRegister.AddDialed(DynamicSpeedDials(SD))
        Catch ex As Exception
            DebugLogger.ExeptionLogger("Error Placing Call..." & ex.Message)
        End Try
    End Sub

    Private Sub Announce_MissedCalls()
        Dim voice As New SpeechLib.SpVoice
        Dim voiceToken As New SpeechLib.SpObjectToken
        Try
            ' Speech goes to the wave device held by WaveExCtrl, so it is heard on the phone line.
            ' Rate 3 is on the SAPI scale from -10 to 10.
            voice.AudioOutput = WaveExCtrl.WaveInDevice
            voice.Rate = 3
            ' SVSFPurgeBeforeSpeak discards any queued speech, so the empty call clears the queue
            ' and the second call replaces anything still pending.
            voice.Speak("".ToString, SpeechLib.SpeechVoiceSpeakFlags.SVSFPurgeBeforeSpeak)
            voice.Speak("You have, " + ModemCallRegister.MissedCount.ToString + ",missed calls.", SpeechLib.SpeechVoiceSpeakFlags.SVSFPurgeBeforeSpeak)
        Catch ex As Exception
            txtBoxLog.AppendText(ex.ToString)
        End Try
    End Sub

    Private Sub SkypeDial_MissedCall()
        ' When the register is empty, no call is placed. Instead "A,A,A" is sent as tones through
        ' the modem; the received and dialled redials do the same.
        If ModemCallRegister.MissedCount = 0 Then
            mModem.SendDTMF("A,A,A")
            Exit Sub
        End If
        Dim Missed As String = ModemCallRegister.LastMissed
        txtBoxLog.AppendText(Date.Now & vbTab & "Place CALL to:" & Missed & vbNewLine)
        Try
            mSkype.PlaceCall(Missed)
            ModemCallRegister.AddDialed(Missed)
        Catch ex As Exception
            DebugLogger.ExeptionLogger("Error Placing Call..." & ex.Message)
        End Try
    End Sub
    Private Sub SkypeDial_ReceivedCall()
        If ModemCallRegister.ReceivedCount = 0 Then
            mModem.SendDTMF("A,A,A")
            Exit Sub
        End If
        Dim Received As String = ModemCallRegister.LastReceived
        txtBoxLog.AppendText(Date.Now & vbTab & "Place CALL to:" & Received & vbNewLine)
        Try
            mSkype.PlaceCall(Received)
            ModemCallRegister.AddDialed(Received)
        Catch ex As Exception
            DebugLogger.ExeptionLogger("Error Placing Call..." & ex.Message)
        End Try
    End Sub
    Private Sub SkypeDial_DialedCall()
        If ModemCallRegister.DialedCount = 0 Then
            mModem.SendDTMF("A,A,A")
            Exit Sub
        End If
        Dim Dialed As String = ModemCallRegister.LastDialed
        txtBoxLog.AppendText(Date.Now & vbTab & "Place CALL to:" & Dialed & vbNewLine)
        Try
            ' Unlike the missed and received redials, this one does not call AddDialed after
            ' placing the call.
            mSkype.PlaceCall(Dialed)
        Catch ex As Exception
            DebugLogger.ExeptionLogger("Error Placing Call..." & ex.Message)
        End Try
    End Sub
    Private Sub SkypeConfJoin(ByVal speedDial As Integer)
        mSkype.JoinToConference(speedDial)
    End Sub
    Private Sub SkypeConfExclude(ByVal speedDial As Integer)
        ' A call joined by "02" holds the speed dial it was placed to; others hold the handle.
        mSkype.CancelCall(speedDial)
        ' Every contact whose SpeedDial text equals the number is cut, so 12 matches "12".
        For Each contact As SkypeUser In mSkype.skypeGetContacts
            If contact.SpeedDial = speedDial.ToString Then mSkype.CancelCall(contact.Handle)
        Next
    End Sub

    Private Sub SkypeIncomingCallHandler(ByVal skypeHandle As String) Handles mSkype.skypeIncommingCall
        ' Every incoming call is logged as missed first. The "B" tone and the "06" code move it to
        ' received once it is answered.
        ModemCallRegister.AddMissedCall(skypeHandle)
        Dim call_ As SkypeManager.SkypeCall = mSkype(skypeHandle)

        ' And binds tighter than Or, so the call is cancelled when another call is active and this
        ' one is not sctMine, or whenever SkypeToPhoneDisable is set.
        If mSkype.skypeGetActiveCallsNumber > 0 And call_.Type <> SkypeCallType.sctMine Or MyInits.Setups.SkypeToPhoneDisable Then
            mSkype.CancelCall(skypeHandle)
            Exit Sub
        End If

        If MyInits.Setups.PBXMode Then
            NotifyPBXUser()
        Else
            If MyInits.Setups.SkypeToPhoneDisable Then Exit Sub
            ' The redirect delay allows 3000 ms per ring minus 1000 ms, so 3 rings give 8000 ms
            ' and 1 ring gives 2000 ms.
            tmrWaitToRedirect.Interval = MyInits.Setups.RingsBeforeRedirect * 3000 - 1000
            If mModem.State = Modem.ModemState.Idle Then
                HeadSet_Active()
                If call_.Id <> -1 And call_.Type <> SkypeCallType.sctMine Then
                    ' In Do Not Disturb the call is answered into voicemail. The greeting plays,
                    ' the handler waits 15520 ms, and then recording starts to a file named after
                    ' the handle and the time. tmrVoiceRecord ends the recording after 60000 ms.
                    If mSkype.skypeUserStatus = SkypeOnlineStatus.osDoNotDisturb Then
                        mSkype.AcceptCall(skypeHandle)
                        mSkype.PlayFileToHandle(skypeHandle, MyPath & "\Sounds\Message.wav")
                        Threading.Thread.Sleep(15520)
                        mSkype.WriteFileFromHandle(skypeHandle, MyPath & "\VoiceMail\" & skypeHandle & "-" & Format(Date.Now, "yyyy_MM_dd_hh_mm_ss") & ".wav")
                        tmrVoiceRecord.Interval = 60000
                        tmrVoiceRecord.Enabled = True
                    Else
                        tmrWaitToRedirect.Enabled = True
                    End If
                End If
            Else
                ' While the modem line is busy, only a voicemail session ("01" codes) arms the
                ' 2000 ms timer; the "010" code stops it again.
                If PlayMailFromGsm = True Then
                    tmrIncomingCall.Interval = 2000
                    tmrIncomingCall.Enabled = True
                End If
            End If
        End If
    End Sub
    Private Sub SkypeCallStarted(ByVal partnerHandle As String) Handles mSkype.skypeCallInProgress
        ' For SMS protected calls, the modem dials ProtectedPhone and the handler returns at once,
        ' leaving the redirect timer as it is. For the other protected type, tmrWaitForPIN starts
        ' and the handler goes on.
        If Initiator = MainForm.MyInitiators.ProtectedCall Then
            If CallType = MainForm.ProtectedCallType.SMS Then
                MakeAModemCall(ProtectedPhone)
                txtBoxLog.AppendText(Date.Now & vbTab & "SMS Protected CALL to: " & ProtectedPhone & vbNewLine)
                Exit Sub
            Else
                tmrWaitForPIN.Enabled = True
                txtBoxLog.AppendText(Date.Now & vbTab & "Skype Protected CALL to: " & ProtectedPhone & vbNewLine)
            End If
        End If
        If Initiator = MyInitiators.MyModem Then SoundWorkerStop()
        ' Stops the ring-count timer armed by SkypeIncomingCallHandler now that the call is in
        ' progress.
        If Not MyInits.Setups.SkypeToPhoneDisable Then tmrWaitToRedirect.Enabled = False
    End Sub
    Private Sub SkypeCallEndedHandler(ByVal partnerHandle As String) Handles mSkype.skypeCallEnded
        tmrVoiceRecord.Enabled = False
        btnDeleteMessage.Enabled = True
        btnHearMessage.Enabled = True
        ' Reloads lviewMessages so that a recording just made appears, and re-enables the message
        ' buttons even if the list is empty.
        FillMessagesList(lviewMessages)
        ' Only when the last call ends are Initiator and CallType reset to their Skype defaults,
        ' which PhoneToneDecoder_OnDTMF and SkypeCallStarted test. While SoundWorker is still
        ' busy, the modem call is left up.
        If mSkype.skypeGetActiveCallsNumber = 0 Then
            If btnRedirect.Enabled = True Then btnRedirect.Enabled = False
            tmrWaitToRedirect.Enabled = False
            Initiator = MyInitiators.MySkype
            CallType = ProtectedCallType.Skype
            HeadSet_Inactive()
            If Not SoundWorker.IsBusy Then EndModemCall()
        End If
    End Sub
    Private Sub SkypeCallFailHandler(ByVal message As String) Handles mSkype.skypeCallFailure
        ' InStr is a substring test, so "FAILUREREASON 2" also matches a reason such as 21. More
        ' than one sound can start for a single message.
        If InStr(message, "FAILUREREASON") > 0 Then
            If InStr(message, "No valid pstn subscription") > 0 Then SoundWorkerPlay("Sounds/SkypeOut.wav") : FailureFlag = True
            If InStr(message, "FAILUREREASON 2") > 0 Then SoundWorkerPlay("Sounds/UserNotFound.wav") : FailureFlag = True
            If InStr(message, "FAILUREREASON 3") > 0 Then SoundWorkerPlay("Sounds/UserNotOnline.wav") : FailureFlag = True
            If InStr(message, "FAILUREREASON 8") > 0 Then SoundWorkerPlay("Sounds/ProblemWithSoundDevice.wav") : FailureFlag = True
            ' A press and release of NO is sent for every message with a failure reason, whether
            ' or not a sound was matched.
            mSkype.SendCommand("BTN_PRESSED NO")
            mSkype.SendCommand("BTN_RELEASED NO")
        End If
    End Sub

End Class
End Namespace
