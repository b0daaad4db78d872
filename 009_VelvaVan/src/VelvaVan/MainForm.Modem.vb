Imports System.Threading
Imports VelvaVan
Imports VelvaVan.Skype

Namespace VelvaVan
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    Implements ISettingsView

    ''' <summary>
    ''' Connects the form to the GSM modem and reacts to its events: signal, operator, errors, SIM
    ''' state, call state and SMS. A ringing modem call goes through ModemRingingHandler to either
    ''' AnswerModemCall or EndModemCall. Answering starts recording, may play a greeting and
    ''' redirect to Skype, and then calls ModemInProgressHandler, which turns DTMF decoding on for
    ''' the keypad handler. EndModemCall hangs up and resets the per-call state that the keypad
    ''' handlers share (MyDTMF, RedirectPBXUserID, CurrFileIndex, PlayMailFromGsm and others).
    ''' MainForm_Load runs once: it attaches Skype and then calls ConnectVelvavan, which connects
    ''' the modem and sets up the recorder and tone decoder through InitDecoders, or arms a restart
    ''' timer when no modem is plugged in.
    ''' </summary>
    Private WithEvents mModem As Modem


    'Dialing Calls
    'Variables to let VELVAVAN to understand what to do !!!!!!!!!!!!!!!!!!!!!!


    'Indicates who initiates PHYSICAL connection : Skype/Sms , MobiGsm - call, SMs, MyCicSkype - call, PC SMS
    'Indicates handling of call (this variable has nothing to do with WHO - Skype, Modem, CicSkype,PC) 


    Private Sub mModem_ModemNetworkSignalChanged(ByVal Sender As System.Object, ByVal e As ModemNetworkSignalChangedEventArgs) Handles mModem.ModemNetworkSignalChanged
        GSMSignal(e.Signal)
        ' A signal of 0 also switches the tray icon and text to the no-network message. Any other
        ' value only moves the signal bars.
        If e.Signal = 0 Then
            SetStaticTrayIcon("VelvaVan (" & Languages.lngTrayMessages.BalloonTitleInfo & ")", Languages.lngTrayMessages.TextNoNetwork, My.Resources.Resources.Online, True)
            SetTrayText("VelvaVan (" & Languages.lngTrayMessages.TextNoNetwork & ")", My.Resources.Resources.Online)
        End If
    End Sub
    Private Sub mModem_ModemNetworkOperatorChanged( _
    ByVal Sender As System.Object, ByVal e As ModemNetworkOperatorChangedEventArgs) Handles mModem.ModemNetworkOperatorChanged
        ' Stored before GSMSignal runs, because ChangeToolTip reads NetworkOperator when it builds
        ' the tooltip text.
        NetworkOperator = e.MobileOperator
        GSMSignal(mModem.Signal)
    End Sub
    Private Sub mModem_ModemError( _
    ByVal Sender As System.Object, ByVal e As ModemErrorEventArgs) Handles mModem.ModemError
        Select Case e.ModemError
            Case Modem.ModemErrorEnum.NoError
                ' Without an OK SIM, a NoError event changes nothing. With one, the tray shows
                ' connected, the Skype LED follows the Skype status, and the modem IMEI goes into
                ' the settings.
                If mModem.SIMState = Modem.ModemSIMStatusEnum.OK Then
                    SetStaticTrayIcon("VelvaVan (" & Languages.lngTrayMessages.TextConnected & ")", Languages.lngTrayMessages.BalloonTextConnected, My.Resources.Resources.Online, False)
                    SetTrayText("VelvaVan (" & Languages.lngTrayMessages.TextConnected & ")", My.Resources.Resources.Online)
                    Call mModem_SkypeLEDDetect()
                    mModel.Setups.ModemIMEI = mModem.IMEI
                    mModel.VersionMode = 1
                    Version.GetVersionMode()
                End If

            Case Modem.ModemErrorEnum.SecurityError
                MessageBox.Show("Unautorized usage!!!")
                Me.Close()
            Case Modem.ModemErrorEnum.ConnectionLost
                SetStaticTrayIcon("VelvaVan (" & Languages.lngTrayMessages.BalloonTitleWarning & ")", Languages.lngTrayMessages.BalloonTextNoModem, My.Resources.Resources.Offline, True)
                SetTrayText("VelvaVan (" & Languages.lngTrayMessages.TextNoModem & ")", My.Resources.Resources.Offline)
                mModel.VersionMode = 1
            Case Else
        End Select
    End Sub
    Private Sub mModem_SkypeLEDDetect()
        ' Returns when there is no Skype manager yet, leaving the LED as it is. Only offline and
        ' logged out turn it off; every other status, including away or invisible, turns it on.
        If mSkype Is Nothing Then Return
        Select Case mSkype.skypeUserStatus
            Case SkypeOnlineStatus.osOffline, SkypeOnlineStatus.osLoggedOut
                mModem.SetSkypeLEDOff()
            Case Else
                mModem.SetSkypeLEDOn()
        End Select
    End Sub
    Private Sub mModem_ModemSIMStatus( _
    ByVal Sender As System.Object, ByVal e As ModemSIMStatusEventArgs) Handles mModem.ModemSIMStatus
        Select Case e.ModemSIMStatus
            Case Modem.ModemSIMStatusEnum.NoSIM
                SetBlinkTrayIcon(Languages.lngTrayMessages.BalloonTitleWarning, Languages.lngTrayMessages.BalloonTextNoSIM, My.Resources.Resources.Online, 4000)
                SetTrayText("VelvaVan (" & Languages.lngTrayMessages.TextNoSIM & ")", My.Resources.Resources.Online)
            Case Modem.ModemSIMStatusEnum.OK
                ' The settings are rewritten, and the tray set to connected, only when the modem's
                ' PIN differs from the stored one, for example right after a new PIN was entered.
                If mModel.Setups.SIMPIN <> mModem.PINCode Then
                    Dim existSetups As New ProgramInits.mySetups
                    existSetups = mModel.Setups
                    existSetups.SIMPIN = mModem.PINCode
                    mModel.SetNewSettings(existSetups)
                    SetStaticTrayIcon("VelvaVan (" & Languages.lngTrayMessages.TextConnected & ")", Languages.lngTrayMessages.BalloonTextConnected, My.Resources.Resources.Online, False)
                    SetTrayText("VelvaVan (" & Languages.lngTrayMessages.TextConnected & ")", My.Resources.Resources.Online)
                End If

            Case Modem.ModemSIMStatusEnum.PINRequired
                ModemPINRequiredHandler()
            Case Modem.ModemSIMStatusEnum.PUKRequired
                ModemPUKRequiredHandler()

        End Select

    End Sub
    Private Sub mModem_ModemCall(ByVal Sender As System.Object, ByVal e As ModemCallEventArg) Handles mModem.ModemCall


        ' Busy and NoCarrier are handled alike: both end the modem call and every Skype call.
        Select Case e.ModemCallState
            Case Modem.ModemCallStateEnum.Ringing
                ModemRingingHandler(e.IncommingNumber)
            Case Modem.ModemCallStateEnum.InProgress
                ModemInProgressHandler()
            Case Modem.ModemCallStateEnum.Busy
                ModemNoCarrierHandler()
            Case Modem.ModemCallStateEnum.NoCarrier
                ModemNoCarrierHandler()
        End Select

    End Sub
    Private Sub mModem_ModemSMS( _
         ByVal Sender As System.Object, ByVal e As ModemSMSEventArg) Handles mModem.ModemSMSReceived
        txtBoxLog.AppendText("Message Received: " & e.SMSBody)
        If MyInits.Setups.SMSAccessDisable Then
            txtBoxLog.AppendText("SMS Remote Access DISABLED!")
            Return
        End If
        ' The password may appear anywhere in the body, and only the text from its first
        ' occurrence is used. For example, with password "pw", the body "hi pw;0044123;bob" gives
        ' "pw;0044123;bob".
        If InStr(e.SMSBody, MyInits.Setups.SMSAccessPassword) = 0 Then Exit Sub 'No password entered
        Dim PasswordAndPhone As String = e.SMSBody.Substring(InStr(e.SMSBody, MyInits.Setups.SMSAccessPassword) - 1)
        ' That example splits into PassWrd "pw", ProtectedPhone "0044123" and the Skype name
        ' "bob". A body of "pwx;123" gives "pwx", which fails the check further down.
        Dim ArrayPasswordAndPhone() As String = PasswordAndPhone.Split(";")
        If ArrayPasswordAndPhone.Length < 2 Then Exit Sub 'No phone after the password
        Dim PassWrd As String = ArrayPasswordAndPhone(0)
        ' ProtectedPhone is set here even when the password check below fails.
        ProtectedPhone = ArrayPasswordAndPhone(1) 'Stores Phone from message, that we have to call
        Dim ProtectedSkypeName As String
        If ArrayPasswordAndPhone.Length > 2 AndAlso ArrayPasswordAndPhone(2) <> "" Then
            ProtectedSkypeName = ArrayPasswordAndPhone(2)

        Else
            ' Without a third field, the sender's own number is called over Skype with "00" in
            ' front, e.g. "4412345" becomes "004412345".
            ProtectedSkypeName = "00" & Trim(e.IncommingNumber)

        End If
        Try
            If PassWrd = Me.MyInits.Setups.SMSAccessPassword Then 'If password is OK
                ' These are set before the call is placed because SkypeCallStarted reads them when
                ' the Skype call goes into progress, and then dials ProtectedPhone through the
                ' modem.
                Initiator = MyInitiators.ProtectedCall
                CallType = ProtectedCallType.SMS
                mSkype.PlaceCall(ProtectedSkypeName)
            End If
        Catch ex As Exception
            DebugLogger.ExeptionLogger("Error Sending Message...")
        End Try

    End Sub
    Private Sub ModemRingingHandler(ByVal IncommingNumber As String)

        Call SetGSMPictureInProgress()
        mModem.SwitchToGSM()
        Call HeadSet_Inactive()
        txtBoxLog.AppendText(Date.Now & vbTab & "CALL from number: " & IncommingNumber & vbNewLine)
        MyIdentify = False
        Dim i As Integer = 0
        Dim Find As Boolean = False
        'Check if incomming number is in receiving list

        If mModel.Setups.recieveCallsFromAny = False Then
            ' The list is read until its first Nothing entry. A caller is accepted when its number
            ' contains any entry, so "+44123456" matches the entry "123".
            While mModel.Setups.receiveList(i) <> Nothing
                If InStr(IncommingNumber, mModel.Setups.receiveList(i)) Then
                    Find = True
                End If
                i = i + 1
            End While
        Else
            Find = True
        End If
        If Find = True Then
            AnswerModemCall()
        Else
            ' Callers not on the list are hung up at once, with no greeting or recording.
            EndModemCall()
            txtBoxLog.AppendText(Date.Now & vbTab & "Unauthorized CALL!" & vbNewLine)
        End If
    End Sub
    Private Sub ModemInProgressHandler()

        ' On a Skype-initiated call, a phone that is not a smartphone counts as answered at once.
        ' For a smartphone, the keypad handler waits for the "B" tone instead.
        If Initiator = MyInitiators.MySkype Then
            If (mModel.Setups.PersonalMode = True AndAlso mModel.Setups.MyPhoneIsSmartPhone = False) Or _
                (mModel.Setups.PBXMode = True AndAlso mModel.Setups.ForwardList(RedirectPBXUserID).SkypeToPhoneSmartPhone = False) Then
                ModemCallRegister.MoveMissedToReceived()
                mSkype.SetMicInput()
            End If
        End If
        MyIdentify = True
        ' Decoding stays off only for an already-answered call that the modem did not initiate.
        If Call_Is_Answered = False Or Initiator = MyInitiators.MyModem Then
            ENABLE_DTMF_DECODING = True
        Else
            ENABLE_DTMF_DECODING = False
        End If
    End Sub

    Private Sub ModemNoCarrierHandler()
        ' Errors from ending the calls are swallowed, so the finish line is always logged.
        Try
            Call EndModemCall()
            mSkype.FinishAllCalls()
        Catch ex As Exception

        End Try
        txtBoxLog.AppendText(Date.Now & vbTab & "CALL Finished" & vbNewLine)
    End Sub

    Private Sub ModemPINRequiredHandler()

        frmPIN.IsPINRequest = True
        ' Cancelling the dialog disposes the tray icon and ends the process. An empty PIN is
        ' neither sent nor stored, and the dialog is not shown again here.
        If frmPIN.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim enterdPin = frmPIN.tbPIN.Text.Trim
            If enterdPin <> String.Empty Then
                mModem.EnterPIN(enterdPin)
                mModem.PINCode = enterdPin
            End If
        Else
            If Not TrayIcon Is Nothing Then TrayIcon.Dispose()
            Me.Close()
            Environment.Exit(0)
        End If
    End Sub
    Private Sub ModemPUKRequiredHandler()
        frmPIN.IsPINRequest = False
        If frmPIN.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim enterdPUK = frmPIN.tbPIN.Text.Trim
            If enterdPUK <> String.Empty Then
                If frmPINNew.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim enterdNewPin = frmPINNew.NewPIN.Trim
                    If enterdNewPin <> String.Empty Then
                        mModem.EnterPUK(enterdPUK, frmPINNew.NewPIN)
                        mModem.PINCode = enterdNewPin
                        Dim existSetups As New ProgramInits.mySetups

                        ' The new PIN is saved to the settings so that the next OK SIM status
                        ' finds it equal and leaves the settings alone.
                        existSetups = mModel.Setups
                        existSetups.SIMPIN = enterdNewPin
                        mModel.SetNewSettings(existSetups)
                    End If
                End If
            End If
        Else
            If Not TrayIcon Is Nothing Then TrayIcon.Dispose()
            Me.Close()
            Environment.Exit(0)
        End If

    End Sub
    Private Sub AnswerModemCall()
        ' Set first so that the keypad handler and SkypeCallStarted treat this call as
        ' modem-initiated.
        Initiator = MyInitiators.MyModem
        Thread.Sleep(500)
        ' Recording feeds the tone decoder, whose source InitDecoders sets to the wave control, so
        ' it starts before the call is answered.
        Call recordStart()
        mModem.AnswerACall()

        txtBoxLog.AppendText(Date.Now & vbTab & "CALL in Progress..." & vbNewLine)
        ' This path is relative to the working directory.
        If System.IO.File.Exists("Sounds/greeting.wav") Then SoundWorkerPlay("Sounds/greeting.wav")
        If (mModel.Setups.RedirectonlytoSkype = True) Then
            txtBoxLog.AppendText(Date.Now & vbTab & "Place CALL to:" & mModel.Setups.redirectSkypeName & vbNewLine)
            Try
                ' A failed redirect is ignored; the modem call stays answered.
                mSkype.PlaceCall(Trim(mModel.Setups.redirectSkypeName))
            Catch ex As Exception
            End Try
        End If
        ' Called directly, so decoding is set up without waiting for the modem to report
        ' InProgress.
        ModemInProgressHandler()
    End Sub
    Private Sub EndModemCall()
        ' The order is: hang up, stop recording, switch the audio back to the headset, stop any
        ' sound, and then reset the shared call state for the next call.
        mModem.EndACall()
        Call recordStop()

        mModem.SwitchToHeadset()

        SetGSMPictureIdle() 'change gsm state image 
        SoundWorkerStop()
        Call HeadSet_Inactive()
        MyDTMF = "" 'Flush Mydtmf Tones at the end of the call to be prepared for next call.
        ' -1 means no PBX user is selected, which is how the keypad commands read it.
        RedirectPBXUserID = -1
        MyIdentify = False
        DTMFRecieved = False
        CurrFileIndex = 0
        PlayMailFromGsm = False
        tmrIncomingCall.Enabled = False
    End Sub
    ''' <summary>
    ''' Used for SMS-protected calls once their Skype leg is in progress. It records the same way as
    ''' an answered call.
    ''' </summary>
    Private Sub MakeAModemCall(ByVal PhoneNumber As String)
        mModem.SwitchToGSM()
        Call recordStart()
        mModem.MakeACall(PhoneNumber)
        SetGSMPictureInProgress()
        Call HeadSet_Inactive()
        txtBoxLog.AppendText(Date.Now & vbTab & "Skype CALL to: " & PhoneNumber & vbNewLine)
    End Sub
    Private Sub ModemAutoRestartTimer_Tick() Handles ModemAutoRestartTimer.MinutesTick
        ' The timer fires once. Reconnecting happens only if the modem is still unplugged, and
        ' this handler does not re-arm the timer.
        ModemAutoRestartTimer.StopTimer()
        If mModem.State = Modem.ModemState.Unplugged Then mModem.Connect()
    End Sub

    ' Set the GSM state picture
    Private Sub SetGSMPictureInProgress()
        lblGSMStateSleep.Visible = False
        lblGSMStateRing.Visible = True
    End Sub
    Private Sub SetGSMPictureIdle()
        lblGSMStateSleep.Visible = True
        lblGSMStateRing.Visible = False
    End Sub

    Private Sub MenuOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuOpen.Click
        DebugLogger.Tracer()
        Me.WindowState = FormWindowState.Normal
        Me.ShowInTaskbar = True
        myShown = True
        Me.TrayIcon.Visible = True
        Me.Visible = True


    End Sub

    Private Sub MenuExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles MenuExit.Click
        ExitApplication()
    End Sub

    Private Sub ChangeToolTip(ByRef control As Control, ByVal value As Integer)

        ' The signal value is taken out of 32. For example, 16 gives "50%" and 31 gives "96.88%".
        ttNetworkInfo.SetToolTip(control, "Operator: " & NetworkOperator & vbNewLine & "Coverage: " & ((value / 32) * 100).ToString("#.##") & "%")
        ttNetworkInfo.Active = True
    End Sub
    Private Sub GSMSignal(ByVal Value As Integer)
        DebugLogger.Tracer()
        ' The checks are not exclusive, so each higher level is brought in front of the lower ones
        ' and the highest match ends on top. For example, 12 shows pbLevel3, and 2 to 5 show
        ' pbLevel1.
        If Value < 2 Then
            pbLevel0.BringToFront()
            ttNetworkInfo.Active = False 'Used To disable tooltip
        End If
        If Value >= 2 Then
            pbLevel1.BringToFront()
            ChangeToolTip(pbLevel1, Value)
        End If
        If Value > 5 Then
            pbLevel2.BringToFront()
            ChangeToolTip(pbLevel2, Value)
        End If
        If Value > 10 Then
            pbLevel3.BringToFront()
            ChangeToolTip(pbLevel3, Value)
        End If
        If Value > 15 Then
            pbLevel4.BringToFront()
            ChangeToolTip(pbLevel4, Value)
        End If
        If Value > 20 Then
            pbLevel5.BringToFront()
            ChangeToolTip(pbLevel5, Value)
        End If
        If Value > 25 Then
            pbLevel6.BringToFront()
            ChangeToolTip(pbLevel6, Value)
        End If
        If Value > 27 Then
            pbLevel7.BringToFront()
            ChangeToolTip(pbLevel7, Value)
        End If
        If Value > 30 Then
            pbLevel8.BringToFront()
            ChangeToolTip(pbLevel8, Value)
        End If

    End Sub

    Private Function DetectSkype() As Boolean
        Dim Processes() As Process = Process.GetProcesses
        For i As Integer = 0 To Processes.Length - 1
            ' Only an exact process name match counts, ignoring case.
            If UCase(Processes(i).ProcessName) = UCase("Skype") Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Sub UnhandledExceptionHandler(ByVal sender As Object, _
    ByVal e As System.Threading.ThreadExceptionEventArgs)


        ' The exception is only logged with its stack trace, and the application keeps running.
        DebugLogger.ExeptionLogger(e.Exception.Message & Environment.NewLine _
                                   & "Stack Trace" & e.Exception.StackTrace)
    End Sub

    ''' <summary>
    ''' MainForm_Load aborts this thread when it is done; the splash window is closed then too. It
    ''' runs its own message loop: a dialog would be modal to the main form too on Mono.
    ''' </summary>
    Private Sub ShowLoadingForm()
        Dim splash As frmLoading = frmLoading
        Try
            Application.Run(splash)
        Finally
            splash.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns False without configuring anything when the USB audio device is not found;
    ''' ConnectVelvavan then disconnects the modem.
    ''' </summary>
    Private Function InitDecoders(ByVal AudioDeviceName As String) As Boolean
        Me.WaveExCtrl.RecordStop()
        Me.mySound.DeviceToSearch = AudioDeviceName
        If mySound.HasUSBAudion = True Then
            Call Me.InitSound()
        Else
            Return False
        End If
        Me.WaveExCtrl.RecordFormat.FormatIndex = WAVEEXCONTROLLib.WAVEFORMAT_INDEX.WF_PCM_44kHz8BitMono
        Me.WaveExCtrl.RecordBufferLength = 2048

        With Me.PhoneToneDecoder

            ' Only DTMF is monitored. Tones and gaps shorter than the two minimums set below are
            ' not reported.
            .MonitorCallerID = False
            .MonitorTTY = False
            .MonitorCustomTone = False
            .MonitorDTMF = True
            .MonitorMF = False

            .MonitorSAME = False


            .DTMFParams.minDuration = 100
            .DTMFParams.minIntervalDuration = 75

        End With
        Me.PhoneToneDecoder.Source = Me.WaveExCtrl.ControlInterface
        InitSkypeSound()

        ' The LED is set from the status label text, since the Skype manager may not be reachable
        ' here.
        If Me.lblSkypeStatus.Text <> "Offline" And Me.lblSkypeStatus.Text <> "Not Connected" Then
            Me.mModem.SetSkypeLEDOn()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Skype's input and output both go to the same USB audio device. Nothing happens before the
    ''' Skype manager exists.
    ''' </summary>
    Public Sub InitSkypeSound()
        If Me.mSkype Is Nothing Then

            Return
        End If

        Dim DeviceName As String = String.Empty

        Me.mySound.GetUSBAudioName(DeviceName)
        Me.mSkype.AudioIn = DeviceName
        Me.mSkype.AudioOut = DeviceName
    End Sub

    Private Sub MainForm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' When no modem was ever created, there is nothing to turn off or disconnect.
        If mModem Is Nothing Then
            Return
        End If
        Me.mModem.SetSkypeLEDOff()
        Me.mModem.SilentDisconnect()
    End Sub
    Public Sub ConnectVelvavan(ByVal Port As String, ByVal AudioDevice As String)

        ' An existing modem is disconnected and reused, not replaced.
        If mModem IsNot Nothing Then
            mModem.Disconnect()
        Else
            mModem = New Modem()
        End If

        mModem.PINCode = mModel.Setups.SIMPIN

        If mModel.Setups.ManualConnect = True Then
            mModem.ConnectionType = Modem.ModemConnectionTypeEnum.ManualDetect
            mModem.Connect(Port)

        Else
            mModem.ConnectionType = Modem.ModemConnectionTypeEnum.AutoDetect
            mModem.Connect()

        End If

        ' Only manual mode passes the configured audio device on to InitDecoders.
        If mModem.State <> Modem.ModemState.Unplugged Then
            Dim DeviceName As String = String.Empty
            If mModel.Setups.ManualConnect = True Then
                DeviceName = AudioDevice
            End If
            If Not InitDecoders(DeviceName) Then
                mModem.Disconnect()

            End If

        Else
            ' When no modem is plugged in, the restart timer is armed with an interval of 5. Its
            ' tick handler connects again if the modem is still unplugged.
            ModemAutoRestartTimer.Interval = 5L
            ModemAutoRestartTimer.StartTimer()

        End If
        ' This reads mSkype, so it must already exist; MainForm_Load creates it before calling
        ' here.
        If mSkype.skypeUserStatus <> SkypeOnlineStatus.osOffline AndAlso mSkype.skypeUserStatus <> SkypeOnlineStatus.osLoggedOut Then
            mModem.SetSkypeLEDOn()
        Else
            mModem.SetSkypeLEDOff()
        End If

    End Sub
    Private Sub MainForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        DebugLogger.Tracer()
        ' Mono raises Load again each time the handle is made anew; the program loads once, when
        ' the splash thread starts.
        If Me.thLoad.ThreadState <> Threading.ThreadState.Unstarted Then Exit Sub

        ' Unhandled UI-thread exceptions go to the logger instead of ending the program.
        AddHandler Application.ThreadException, AddressOf Me.UnhandledExceptionHandler
        Application.VisualStyleState = VisualStyles.VisualStyleState.NoneEnabled

        Me.thLoad.IsBackground = True
        Me.thLoad.Start()


        Try
            Languages.InitLanguages()
            ' Both this form and the settings form are registered as observers and given the model
            ' before the local settings are read.
            MyInits.AddObserver(frmSettings)
            frmSettings.SetModel(MyInits)
            MyInits.AddObserver(Me)
            Me.SetModel(MyInits)
            MyInits.ReadLocalSettings()
            Me.History = HistoryManager.GetInstance()
            Me.Version = New VersionManager()
            Me.Version.Model = MyInits
            Me.Version.Start()
            CreateTrayIcon()
            ' Without a running Skype process, the splash is stopped, an error is shown, and End
            ' terminates the program.
            If Not DetectSkype() Then
                Me.thLoad.Abort()
                MessageBox.Show(Languages.lngErrors.NoSkype, Languages.lngErrors.ErrorTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If
            mSkype = New SkypeManager()
            mSkype.AuthoAddContacts = MyInits.Setups.AuthoAddToContacts
            mSkype.Connect()
            mSkype.SendCommand("BTN_PRESSED") 'to fix issue in QT window
            ConnectVelvavan(mModel.Setups.ManualConnectionPort, mModel.Setups.ManualConnectionAudioDevice)
            SkypeConfig.SkypeSettings()
            Me.InitSkypeSound()
            FillMessagesList(Me.lviewMessages)
        Catch ex As Exception
            DebugLogger.ExeptionLogger("Loading Exception " & ex.ToString)
            Me.thLoad.Abort()
            MessageBox.Show("Error Starting VelvaVan!", "VelvaVan Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        Finally
            ' The splash thread is aborted on every path, including the error paths that already
            ' aborted it.
            Me.thLoad.Abort()
        End Try

        ' Collects the generation that the splash thread object sits in once it is no longer
        ' needed.
        GC.Collect(GC.GetGeneration(Me.thLoad))

        ' One ring shows the direct-forward text and the redirect image; any other count shows the
        ' number of rings. MainForm_Activated repeats this.
        Select Case mModel.Setups.RingsBeforeRedirect
            Case 1
                lblRedirStatus.Text = Languages.lngSettings.SkypeToPhoneDirectForward
                lblRedirect.Image = My.Resources.Resources.Redirect16x16
            Case Else
                lblRedirStatus.Text = MyInits.Setups.RingsBeforeRedirect.ToString() + "  " + Languages.lngSettings.SkypeToPhoneRings
        End Select

        Me.tmrWebsettings.Enabled = True
        txtBoxLog.AppendText(Date.Now & vbTab & "Application started!" & vbNewLine)
        Me.myShown = True
        Application.VisualStyleState = VisualStyles.VisualStyleState.NoneEnabled


        ' Hidden once Load has ended: a window hidden during Load is shown when Load returns.
        ' ShowInTaskbar is left True, as SizeChanged sets it back at once: on Mono each change
        ' makes the window anew, and the new one shows neither its menus nor, at first, its tabs.
        Me.BeginInvoke(New MethodInvoker(Sub()
                                             Me.Hide()
                                             Me.WindowState = FormWindowState.Minimized
                                         End Sub))
        Me.TrayIcon.Visible = True
        Me.TrayIcon.ContextMenu = Me.IconMenu
        AddHandler Me.TrayIcon.MouseUp, AddressOf Me.TrayIcon_Click
        AddHandler Me.TrayIcon.DoubleClick, AddressOf Me.MenuOpen_Click
        ' The PBX command timeout timer gets an interval of 2.
        Me.PBXCommandTimeoutTimer.Interval = 2L
    End Sub
    ' Refresh the rings before redirect text
    Private Sub MainForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The same as in MainForm_Load, so the label follows settings changed while the window was
        ' inactive.
        Select Case MyInits.Setups.RingsBeforeRedirect
            Case 1
                lblRedirStatus.Text = Languages.lngSettings.SkypeToPhoneDirectForward
                lblRedirect.Image = My.Resources.Resources.Redirect16x16
            Case Else
                lblRedirStatus.Text = MyInits.Setups.RingsBeforeRedirect.ToString() + "  " + Languages.lngSettings.SkypeToPhoneRings
        End Select
    End Sub

    Private Sub recordStop()


        Me.WaveExCtrl.RecordStop()

    End Sub
    Private Sub recordStart()
        ' The sound device is set up again before every recording. Stopping first makes an already
        ' running recording start anew.
        Call InitSound()
        Me.WaveExCtrl.RecordStop()
        Me.WaveExCtrl.Record()

    End Sub
    Public Sub InitSound()
        ' Each failure is only logged, so a call goes on even when the sound setup fails. The
        ' volume is set to 70.
        Try
            mySound.HasUSBAudion()
            mySound.GetUSBAudioID(Me.WaveExCtrl.WaveInDeviceID)
            mySound.SetSound(True)
            mySound.SetVolume(70)
        Catch ex As Exception
            DebugLogger.ExeptionLogger(ex.Message)
        End Try
    End Sub

    Private Sub SendSymbianIndentification()

        ' The keypad handler calls this on an "A" tone while the call is not yet identified. It
        ' sends CallerID back through the modem.
        mModem.SendInfo(CallerID)

    End Sub




End Class


End Namespace
