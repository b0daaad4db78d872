' Drives a GSM modem over a serial port with AT commands and turns its text replies into events.
' Commands go out through the ModemPort held in mPortManager. Every reply comes back through
' mPortManager_COMPortResponse, which matches known result codes, updates the shared call, SIM,
' signal and operator fields, and raises the matching event. Connect must run first:
' InitiateConnection finds and opens the port, runs InitModem and starts a poll timer of about ten
' seconds. That timer asks for signal and operator, and now and then sends a six-digit challenge
' whose +CMS reply must arrive within three seconds. USB changes and port loss either reconnect or
' close the link, depending on whether mState is Unplugged.
Imports System.IO.Ports
Imports System.Management
Imports System.Threading
Imports System.Text.RegularExpressions

Namespace VelvaVan
Public Class Modem

    ''' <summary>
    ''' Captured once in New and handed to ModemPort. Falls back to a plain SynchronizationContext
    ''' when the creating thread has none.
    ''' </summary>
    Private Context As SynchronizationContext

    Private WithEvents mPortManager As ModemPort
    Private WithEvents USBMonitor As DeviceMonitor

    ''' <summary>
    ''' Unplugged is set only by Disconnect and SilentDisconnect, and it is the only state that lets
    ''' a USB arrival reconnect. Routing follows dialing, Ringing follows RING or a +CLCC alerting
    ''' status, and InProgress follows answering or a +CLCC active status.
    ''' </summary>
    Enum ModemState
        Unplugged
        Routing
        Ringing
        Idle
        InProgress
    End Enum

    ''' <summary>
    ''' Starts as Idle rather than Unplugged, so a USB arrival before the first Connect call does
    ''' not open any port.
    ''' </summary>
    Private mState As ModemState = ModemState.Idle

    Enum ModemConnectionTypeEnum
        AutoDetect
        ManualDetect
    End Enum

    ''' <summary>
    ''' On a USB arrival, AutoDetect rescans every port, while ManualDetect reopens mManualPort,
    ''' which is set by Connect(Port).
    ''' </summary>
    Private mConnectionType As ModemConnectionTypeEnum = ModemConnectionTypeEnum.AutoDetect

    Enum ModemSIMStatusEnum
        OK
        PINRequired
        PUKRequired
        NoSIM
    End Enum

    Private mSIMState As ModemSIMStatusEnum = ModemSIMStatusEnum.NoSIM

    Enum ModemCallTypeEnum
        Incomming
        Outgoing
    End Enum

    Enum ModemCallStateEnum
        InProgress
        Ringing
        Busy
        NoCarrier
    End Enum

    Private mCallType As ModemCallTypeEnum
    ''' <summary>
    ''' When not empty, this is sent with AT+CPIN= during InitModem, before the SIM state is
    ''' queried.
    ''' </summary>
    Private mPINCode As String = String.Empty
    ''' <summary>
    ''' Last accepted AT+CSQ value. OnModemNetworkSignalChanged compares against it so that events
    ''' fire only on a change.
    ''' </summary>
    Private mSignal As Integer = 0
    Private mMobileOperator As String = String.Empty
    Private mManualPort As String = String.Empty
    Private mOtherPartNumber As String = String.Empty

    Private WithEvents tmrNetworkSignalTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Polls AT+CLCC every 397 ms while an outgoing call is being set up. It is started by
    ''' MakeACall and stopped by an active +CLCC, NO CARRIER or BUSY.
    ''' </summary>
    Private WithEvents tmrLineObserverTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Fires once, 3 s after SecuritySendReq, to count a missing challenge reply as a failure.
    ''' </summary>
    Private WithEvents tmrSecurityTimeout As System.Windows.Forms.Timer

    Private CRC As New SecurityCRC
    ''' <summary>
    ''' Six random digits of the current challenge in indexes 0 to 5. They are sent by
    ''' SecuritySendReq and checked against the reply by SecurityCheck.
    ''' </summary>
    Private CRCNumbers(6) As Byte
    ''' <summary>
    ''' False only between sending a challenge and its reply or timeout. The timeout handler uses it
    ''' to tell whether a reply arrived.
    ''' </summary>
    Private CRCValidated As Boolean = True
    ''' <summary>
    ''' Failures tolerated before ModemError is raised. It counts down 3, 2, 1, 0, so the fourth
    ''' consecutive failure raises SecurityError, and each later failure raises it again until a
    ''' valid reply resets it to 3.
    ''' </summary>
    Private UnAuthorizedResponds As Integer = 3
    ''' <summary>
    ''' Poll ticks left before the next challenge. Starting at 1 makes the very first tick send one.
    ''' </summary>
    Private SecurityReq As Integer = 1

    Public Delegate Sub ModemSMSEventHandler(ByVal Sender As Object, ByVal e As ModemSMSEventArg)

    Event ModemCall(ByVal Sender As Object, ByVal e As ModemCallEventArg)
    Event ModemSMSReceived As ModemSMSEventHandler
    Event ModemSIMStatus(ByVal Sender As Object, ByVal e As ModemSIMStatusEventArgs)
    Event ModemError(ByVal Sender As Object, ByVal e As ModemErrorEventArgs)
    Event ModemNetworkSignalChanged(ByVal Sender As Object, ByVal e As ModemNetworkSignalChangedEventArgs)
    Event ModemNetworkOperatorChanged(ByVal Sender As Object, ByVal e As ModemNetworkOperatorChangedEventArgs)

    Sub New()

        Context = SynchronizationContext.Current

        If Context Is Nothing Then
            Context = New SynchronizationContext
        End If

        mPortManager = New ModemPort(Context)
        USBMonitor = New DeviceMonitor

        tmrNetworkSignalTimer = New System.Windows.Forms.Timer
        tmrSecurityTimeout = New System.Windows.Forms.Timer

        tmrLineObserverTimer = New System.Windows.Forms.Timer
        ' Roughly 0.4 s between AT+CLCC polls. The other two timers get their intervals when they
        ' are started.
        tmrLineObserverTimer.Interval = 397

    End Sub

    '---------------------------------------------

    Protected Overloads Sub OnModemCall(ByVal mModemState As ModemCallStateEnum)
        RaiseEvent ModemCall(Me, New ModemCallEventArg(mModemState))
    End Sub

    Protected Overloads Sub OnModemCall(ByVal mModemState As ModemCallStateEnum, ByVal Number As String)
        RaiseEvent ModemCall(Me, New ModemCallEventArg(mModemState, Number))
    End Sub

    Enum ModemSMSStateEnum
        Reading
        Read
        Unread
    End Enum

    Protected Overloads Sub OnModemSMS(ByVal mModemSMSState As ModemSMSStateEnum, ByVal mModemSMSBody As String)
        Dim output As String = ""

        ' DecodeSMSBody joins fields with Chr(160). For a received SMS they are type, sender,
        ' timestamp, body, plus an empty field after the trailing separator.
        Dim result() As String = mModemSMSBody.Split(Chr(160))

        ' A failed decode or the fallback text yields fewer than four fields, so nothing is logged
        ' or raised.
        If result.Length < 4 Then Exit Sub

        DebugLogger.SMSLogger(vbCrLf & vbCrLf & result(2) & vbCrLf & result(0) & "   From: " & result(1) & vbCrLf & vbCrLf & result(3) & vbCrLf & "-----" & vbCrLf & vbCrLf)

        RaiseEvent ModemSMSReceived(Me, New ModemSMSEventArg(mModemSMSState, result(3), result(1)))
    End Sub

    Protected Overloads Sub OnModemSIMStatus(ByVal mModemSIMState As ModemSIMStatusEnum)
        RaiseEvent ModemSIMStatus(Me, New ModemSIMStatusEventArgs(mModemSIMState))
    End Sub

    Enum ModemErrorEnum
        NoError
        SecurityError
        ConnectionLost
    End Enum

    Protected Overloads Sub OnModemError(ByVal mModemError As ModemErrorEnum)
        RaiseEvent ModemError(Me, New ModemErrorEventArgs(mModemError))
    End Sub

    Protected Overloads Sub OnModemNetworkSignalChanged(ByVal Signal As Integer)
        ' A CSQ value of 99 means "not known or not detectable" in the AT standard, so it never
        ' replaces the stored value. Repeating the current value raises nothing.
        If Signal <> mSignal And Signal <> 99 Then
            mSignal = Signal

            RaiseEvent ModemNetworkSignalChanged(Me, New ModemNetworkSignalChangedEventArgs(Signal))
        End If
    End Sub

    Protected Overloads Sub OnModemNetworkOperatorChanged(ByVal MobileOperator As String)
        ' Only a change raises the event. Disconnect passes "No Operator", so the next real
        ' operator name always triggers it.
        If mMobileOperator <> MobileOperator Then
            mMobileOperator = MobileOperator

            RaiseEvent ModemNetworkOperatorChanged(Me, New ModemNetworkOperatorChangedEventArgs(MobileOperator))
        End If
    End Sub

    '----------------------------------------------

    Private Sub mPortManager_COMPortResponse(ByVal Sender As Object, ByVal e As COMPortResponseEventArgs) Handles mPortManager.COMPortResponse

        Dim Answer As String = e.Message

        ' This branch is tested first, so any reply containing "+CMS: " followed by digits is
        ' taken as the challenge answer, and the ElseIf chain below never sees it.
        If InStr(Answer, "+CMS: ") > 0 Then

            Dim r As Match
            Dim regex As String = "\+CMS: (?<errno>\d+)(.*)"
            Dim re As Regex = New Regex(regex)

            r = re.Match(Answer)

            DebugLogger.SecurityLogger(CRCNumbers, 0, Answer)

            If r.Success Then

                tmrSecurityTimeout.Stop()

                ' For "+CMS: 4711" the errno group is "4711", which becomes 4711 and is checked
                ' against CRCNumbers.
                Dim errorCode As Integer = Integer.Parse(r.Groups.Item("errno").Value)

                SecurityCheck(errorCode)
            End If

        ElseIf InStr(Answer, "RING") > 0 Then

            ' RING only marks the state. The caller's number arrives later in +CLIP, which is
            ' handled only while mState is Ringing.
            mCallType = ModemCallTypeEnum.Incomming
            mState = ModemState.Ringing

        ElseIf InStr(Answer, "+CMTI") > 0 Then

            MainForm.txtBoxLog.AppendText("SMS Received!")
            ' The message index follows the storage name and its comma: +CMTI: "SM",3 gives 3.
            Dim SMS_id As String = Trim(Answer.Substring(Answer.LastIndexOf(",") + 1))
            RequestForSMSBody(SMS_id)

        ElseIf InStr(Answer, "+CLIP: ") > 0 And mState = ModemState.Ringing Then

            ' Keeps the text between the first two double quotes: +CLIP: "123",129 gives 123.
            Dim HoldNmbr As String = Answer.Remove(0, Answer.IndexOf(ChrW(34)) + 1)
            HoldNmbr = HoldNmbr.Remove(HoldNmbr.IndexOf(ChrW(34)))

            mOtherPartNumber = HoldNmbr

            OnModemCall(ModemCallStateEnum.Ringing, HoldNmbr)

            'http://www.activexperts.com/serial-port-component/tutorials/atcommands/

        Else

            ' InStr is 1-based, so Substring(p + 6) starts just after the seven characters "+CPIN:
            ' ". For "+CPIN: READY", p is 1 and Substring(7) is "READY".
            If InStr(Answer, "+CPIN:") > 0 Then

                Dim SIMAnswer As String = Answer.Substring(InStr(Answer, "+CPIN: ") + 6)

                If SIMAnswer.StartsWith("READY") Then

                    mSIMState = ModemSIMStatusEnum.OK

                    OnModemSIMStatus(ModemSIMStatusEnum.OK)
                    Exit Sub

                ElseIf SIMAnswer.StartsWith("SIM PIN") Then

                    mSIMState = ModemSIMStatusEnum.PINRequired

                    OnModemSIMStatus(ModemSIMStatusEnum.PINRequired)
                    Exit Sub

                ElseIf SIMAnswer.StartsWith("SIM PUK") Then

                    mSIMState = ModemSIMStatusEnum.PUKRequired

                    OnModemSIMStatus(ModemSIMStatusEnum.PUKRequired)
                    Exit Sub

                End If

            End If

            ' Eleven characters past "+CLCC" lands on the third field, the call status. In "+CLCC:
            ' 1,0,3,0,0" it picks "3" (alerting); "0" means active. This assumes a single-digit
            ' call index and direction.
            If InStr(Answer, "+CLCC") > 0 Then

                Dim temp As String = Mid$(Answer, InStr(Answer, "+CLCC") + 11, 1)

                If temp = "0" Then

                    mState = ModemState.InProgress
                    OnModemCall(ModemCallStateEnum.InProgress)
                    tmrLineObserverTimer.Stop()

                ElseIf temp = "3" Then

                    mState = ModemState.Ringing

                End If

            ElseIf InStr(Answer, "CARRIER") > 0 Then

                ' Also matches "NO CARRIER", the usual reply when a call ends or cannot connect.
                tmrLineObserverTimer.Stop()
                mState = ModemState.Idle
                mOtherPartNumber = String.Empty
                OnModemCall(ModemCallStateEnum.NoCarrier)

            ElseIf InStr(Answer, "BUSY") > 0 Then

                tmrLineObserverTimer.Stop()
                mState = ModemState.Idle
                mOtherPartNumber = String.Empty
                OnModemCall(ModemCallStateEnum.Busy)

            ElseIf Left(Answer, 5) = "+CSQ:" Then

                ' Takes three characters after "+CSQ:". For "+CSQ: 17,99" that is " 17", which
                ' trims to 17.
                OnModemNetworkSignalChanged(CType(Trim(Mid$(Answer, 6, 3)), Integer))

            Else

                ' Requires mode 0 followed by further fields, so a bare "+COPS: 0" with no
                ' operator name is ignored.
                If InStr(Answer, "+COPS: 0") > 0 And InStr(Answer, "+COPS: 0,") > 0 Then

                    OnModemNetworkOperatorChanged(GetOperator(Answer))

                End If

                ' In the AT standard, CME error 10 means the SIM is not inserted.
                If Trim(Answer) = "+CME ERROR: 10" Then

                    mSIMState = ModemSIMStatusEnum.NoSIM

                    OnModemSIMStatus(ModemSIMStatusEnum.NoSIM)

                End If

                ' Every reply not matched above goes through the PDU decoder, which is run twice.
                ' Only a decoded SMS-DELIVER contains "SMS_RECEIVED" and is raised; EMS_RECEIVED
                ' text does not contain that substring.
                If InStr(DecodeSMSBody(Answer), "SMS_RECEIVED") > 0 Then

                    OnModemSMS(ModemSMSStateEnum.Read, DecodeSMSBody(Answer))

                End If

            End If

        End If
    End Sub

    Private Sub mPortManager_COMPortDisconnected(ByVal Sender As Object, ByVal e As EventArgs) Handles mPortManager.COMPortDisconnected

        ' Disconnect and SilentDisconnect set Unplugged before closing the port, so a deliberate
        ' close does not trigger a reconnect.
        If mState <> ModemState.Unplugged Then
            mPortManager.COMPortReconnect()
        End If

    End Sub

    Private Sub USBMonitor_USBDeviceChanged(ByVal Sender As Object, ByVal e As USBDeviceChangedEventArgs) Handles USBMonitor.USBDeviceChanged

        USBMonitorWrapper(e)

    End Sub

    Private Sub USBMonitorWrapper(ByVal state As Object)

        Dim args As USBDeviceChangedEventArgs = CType(state, USBDeviceChangedEventArgs)

        ' Arrival reconnects only a modem that was unplugged. Any other device change just probes
        ' the current port.
        If args.ChangeType = DeviceMonitor.USBDeviceChangedEnum.Arrived Then

            If mState = ModemState.Unplugged Then

                Select Case mConnectionType

                    Case ModemConnectionTypeEnum.AutoDetect : Connect()

                    Case ModemConnectionTypeEnum.ManualDetect

                        If mManualPort <> String.Empty Then InitiateConnection(mManualPort)

                End Select

            End If

        Else
            ModemCheck()
        End If

    End Sub

    Private Sub ModemCheck()
        If mState <> ModemState.Unplugged Then
            ' If the open port no longer answers, Disconnect marks the modem unplugged and raises
            ' ConnectionLost.
            If mPortManager.PortRespond() = False Then
                Console.WriteLine("Cable UnPlugged!")
                Disconnect()
            End If
        End If
    End Sub

    Private Sub tmrNetworkSignalTimer_Tick(ByVal Sender As Object, ByVal e As EventArgs) Handles tmrNetworkSignalTimer.Tick

        RequestSignalCheck()

        ' Each tick sends AT+CSQ, then either a challenge or an operator query, never both.
        SecurityReq -= 1

        If SecurityReq = 0 Then

            Randomize()
            ' Rnd returns 0 up to just under 1, so the next challenge comes 10 to 40 ticks later,
            ' about 100 to 400 s at the default 9973 ms interval.
            SecurityReq = CInt(10 + Rnd() * 30)

            ' Blocks the UI thread briefly between the CSQ command and the challenge.
            Thread.Sleep(200)
            SecuritySendReq()

        Else

            RequestForOperator()

        End If

    End Sub

    Private Sub tmrLineObserverTimer_Tick(ByVal Sender As Object, ByVal e As EventArgs) Handles tmrLineObserverTimer.Tick

        RequestLineStateCheck()

    End Sub

    Private Sub RequestLineStateCheck()

        mPortManager.SendCommand("AT+CLCC")

    End Sub

    Private Sub RequestForOperator()

        mPortManager.SendCommand("AT+COPS?")

    End Sub

    Private Sub RequestForSMSBody(ByVal SMS_ID As String)
        ' The read is queued before the delete, so the message is fetched before its storage slot
        ' is freed.
        mPortManager.SendCommand("AT+CMGR=" & SMS_ID)
        mPortManager.SendCommand("AT+CMGD=" & SMS_ID)
    End Sub

    Private Function DecodeSMSBody(ByVal txtPDU As String) As String

        ' If decoding throws, this stays Nothing, and InStr treats Nothing as empty, so the caller
        ' sees no "SMS_RECEIVED".
        Dim returnDecoded As String
        Try

            Dim Message As String = Nothing
            Dim PDU As String = txtPDU.Replace(vbCrLf, "")
            ' The decoder receives the whole reply with line breaks removed, so the PDU must be
            ' the only text left in it.
            Dim SMStype As VelvaVan.SMS.Decoder.SMSBase.SMSType = VelvaVan.SMS.Decoder.SMSBase.GetSMSType(PDU)

            Message &= SMStype.ToString() & Chr(160)
            Select Case SMStype

                Case VelvaVan.SMS.Decoder.SMSBase.SMSType.EMS_RECEIVED
                    Dim super As New VelvaVan.SMS.Decoder.EMS_RECEIVED(PDU)

                    Message &= " " & super.SrcAddressValue & Chr(160) & " " & super.TP_SCTS.ToString() & Chr(160)

                    If super.TP_DCS = 0 Then
                        ' The header takes 8*(UDHL+1) bits, which is that many bits divided by 7
                        ' in septets. For UDL 160 and UDHL 5, 160 - 48/7 ≈ 153.14, which converts
                        ' to 153 septets of text. VB's "/" is floating-point and CType rounds.
                        Message &= (VelvaVan.SMS.Decoder.SMSBase.Decode7Bit(super.TP_UD, CType(super.TP_UDL - 8 * (1 + super.TP_UDHL) / 7, Integer))) & Chr(160)
                    Else
                        Message &= (VelvaVan.SMS.Decoder.SMSBase.DecodeUnicode(super.TP_UD)) & Chr(160)
                    End If
                Case VelvaVan.SMS.Decoder.SMSBase.SMSType.EMS_SUBMIT
                    Dim super As New VelvaVan.SMS.Decoder.EMS_SUBMIT(PDU)
                    Message &= " " & super.DesAddressValue & Chr(160)
                    If super.TP_DCS = 0 Then
                        Message &= (VelvaVan.SMS.Decoder.SMSBase.Decode7Bit(super.TP_UD, CType(super.TP_UDL - 8 * (1 + super.TP_UDHL) / 7, Integer))) & Chr(160)
                    Else
                        Message &= (VelvaVan.SMS.Decoder.SMSBase.DecodeUnicode(super.TP_UD)) & Chr(160)
                    End If

                Case VelvaVan.SMS.Decoder.SMSBase.SMSType.SMS_RECEIVED
                    Dim super As New VelvaVan.SMS.Decoder.SMS_RECEIVED(PDU)
                    Message &= " " & super.SrcAddressValue & Chr(160) & " " & super.TP_SCTS.ToString() & Chr(160)
                    If super.TP_DCS = 0 Then
                        Message &= (VelvaVan.SMS.Decoder.SMSBase.Decode7Bit(super.TP_UD, CType(super.TP_UDL, Integer))) & Chr(160)
                    Else
                        Message &= (VelvaVan.SMS.Decoder.SMSBase.DecodeUnicode(super.TP_UD)) & Chr(160)
                    End If

                Case VelvaVan.SMS.Decoder.SMSBase.SMSType.SMS_SUBMIT
                    Dim super As New VelvaVan.SMS.Decoder.SMS_SUBMIT(PDU)
                    Message &= " " & super.DesAddressValue & Chr(160)
                    If super.TP_DCS = 0 Then
                        Message &= (VelvaVan.SMS.Decoder.SMSBase.Decode7Bit(super.TP_UD, CType(super.TP_UDL, Integer))) & Chr(160)
                    Else
                        Message &= (VelvaVan.SMS.Decoder.SMSBase.DecodeUnicode(super.TP_UD)) & Chr(160)
                    End If

                Case VelvaVan.SMS.Decoder.SMSBase.SMSType.SMS_STATUS_REPORT
                    Dim super As New VelvaVan.SMS.Decoder.SMS_STATUS_REPORT(PDU)
                    ' Status reports use spaces and line breaks instead of Chr(160), so OnModemSMS
                    ' would not find four fields in them.
                    Message &= "Send time:" & super.TP_SCTS.ToString() & "  Receive time:" & super.TP_DP.ToString() & "   ->:" & super.Status.ToString() & vbCrLf & vbCrLf
                    If super.TP_DCS = 0 Then
                        Message &= (VelvaVan.SMS.Decoder.SMSBase.Decode7Bit(super.TP_UD, CType(super.TP_UDL, Integer))) & Chr(160)
                    Else
                        Message &= (VelvaVan.SMS.Decoder.SMSBase.DecodeUnicode(super.TP_UD)) & Chr(160)
                    End If

                Case Else
                    ' Replaces the type name already appended, so the result has no Chr(160)
                    ' separators.
                    Message = "Sorry, maybe it is a wrong PDU Code"
            End Select
            returnDecoded = Message
        Catch ex As Exception

        End Try
        Return returnDecoded
    End Function

    Private Function GetOperator(ByVal answer As String) As String

        Dim Pos As Integer
        Dim tmp() As String
        ' Pos is 1-based, so Substring(Pos) drops everything through the "+". Splitting on quotes
        ' takes the first quoted field: +COPS: 0,0,"Net" gives Net. With no quotes, or if the
        ' lookup throws, "Unknown" is returned.
        Pos = InStr(answer, "+COPS: ", CompareMethod.Text)
        GetOperator = "Unknown"
        Try
            answer = answer.Substring(Pos)
            tmp = answer.Split(ChrW(34))
            If tmp.Length > 1 Then
                GetOperator = tmp(1)
            End If
        Catch
        End Try

    End Function

    Private Sub InitModem()

        mPortManager.SendCommand("AT") 'We wait to see is the port alive

        If mPINCode <> String.Empty Then EnterPIN(mPINCode) 'If there is a preset PIN then use that

        ' The DoEvents and Sleep pairs give the reply handler time to process each query before
        ' the next command goes out.
        Application.DoEvents()
        Thread.Sleep(100)

        RequestForPIN() 'We wait for the SIM card state

        Application.DoEvents()
        Thread.Sleep(100)

        RequestForOperator() 'We wait for the operator name to be set

        Application.DoEvents()
        Thread.Sleep(100)

        RequestSignalCheck() 'We wait for the Noice level to be set

        Application.DoEvents()
        Thread.Sleep(100)

        'Now we set up the modem

        mPortManager.SendCommand("ATE0") 'Echo OFF

        ' Turns on caller identification, which the +CLIP branch of the reply handler depends on.
        mPortManager.SendCommand("AT+CLIP=1") 'This model, we give the other side's number
        mPortManager.SendCommand("AT+CHFA=0") 'This model, we use this to route the audio

        mPortManager.SendCommand("AT+CMIC=0,8") 'Microphone gain
        mPortManager.SendCommand("AT+CLVL=90") 'Volume
        mPortManager.SendCommand("AT+ECHO=0,20,4,0") 'Decrease of Echo

        mPortManager.SendCommand("AT+SIDET=128") 'sidetone
        mPortManager.SendCommand("AT+SIDET=128") 'sidetone

        SwitchToHeadset()

    End Sub

    Private Sub InitiateConnection(ByVal Port As String)

        ' Always closes first, so reconnecting to the same or a different port starts clean.
        mPortManager.COMPortClose()

        'We look for the modem on the right port
        Select Case Port
            ' An empty port name scans all ports; otherwise only the named port is probed.
            Case Is = String.Empty
                mPortManager.CheckForModems()
            Case Else
                mPortManager.CheckForModem(Port)
        End Select

        ' Finding no modem is treated like a lost link: the state becomes Unplugged and
        ' ConnectionLost is raised.
        If mPortManager.Modems.Count < 1 Then
            Disconnect()
            Exit Sub
        End If

        mPortManager.COMPortOpen()

        If mPortManager.CurrentModemPort <> String.Empty Then

            mState = ModemState.Idle

            InitModem()

            ' About 10 s between signal and operator polls; SignalRefreshInterval can change it
            ' later.
            tmrNetworkSignalTimer.Interval = 9973
            tmrNetworkSignalTimer.Start()

            ' NoError tells listeners the link is up, pairing with the ConnectionLost raised by
            ' Disconnect.
            OnModemError(ModemErrorEnum.NoError)
        Else
            Disconnect()
        End If

    End Sub

    '----------------------------------------------

    Sub RequestSignalCheck()
        mPortManager.SendCommand("AT+CSQ")
    End Sub

    Sub SwitchToHeadset()
        mPortManager.SendCommand("AT+GOI")
    End Sub

    Sub SwitchToGSM()
        mPortManager.SendCommand("AT+FMI")
    End Sub

    Sub Connect()
        InitiateConnection(String.Empty)
    End Sub

    Sub Connect(ByVal Port As String)
        mManualPort = Port
        InitiateConnection(Port)
    End Sub

    Sub Disconnect()

        ' Set before closing so that mPortManager_COMPortDisconnected does not try to reconnect.
        mState = ModemState.Unplugged

        tmrNetworkSignalTimer.Stop()

        mPortManager.COMPortClose()

        OnModemError(ModemErrorEnum.ConnectionLost)
        ' Reports a weak signal of 1, which raises the event whenever the stored value differs.
        OnModemNetworkSignalChanged(1)
        OnModemNetworkOperatorChanged("No Operator")

    End Sub

    ''' <summary>
    ''' Same shutdown as Disconnect, but raises no events and keeps the last signal and operator
    ''' values.
    ''' </summary>
    Sub SilentDisconnect()
        mState = ModemState.Unplugged
        tmrNetworkSignalTimer.Stop()
        mPortManager.COMPortClose()
    End Sub

    Sub RequestForPIN()
        mPortManager.SendCommand("AT+CPIN?")
    End Sub

    Sub EnterPIN(ByVal PIN As String)
        mPortManager.SendCommand("AT+CPIN=" & PIN)
        Thread.Sleep(200) 'It needs to wait because... I do not know why
        ' The +CPIN reply is parsed in the reply handler, which updates SIMState and raises
        ' ModemSIMStatus.
        RequestForPIN()
    End Sub

    Sub EnterPUK(ByVal PUK As String, ByVal PIN As String)
        mPortManager.SendCommand("AT+CPIN=" & PUK & "," & PIN)
        Thread.Sleep(200)
        RequestForPIN()
    End Sub

    Sub MakeACall(ByVal Number As String)
        ' Polling starts before dialing so that the alerting and active states are picked up from
        ' +CLCC.
        tmrLineObserverTimer.Start()
        mOtherPartNumber = Number
        mPortManager.SendCommand("ATD " & Number & ";")
        mState = ModemState.Routing
        mCallType = ModemCallTypeEnum.Outgoing
    End Sub

    Sub EndACall()
        mPortManager.SendCommand("ATH")
        mOtherPartNumber = String.Empty
        mState = ModemState.Idle
    End Sub

    Sub AnswerACall()
        mPortManager.SendCommand("ATA") 'Answer
        mState = ModemState.InProgress
    End Sub

    ''' <summary>
    ''' Spells the number digit by digit between A tones. For 305 the loop appends "3," and "0,",
    ''' leaves iLoop at 3 and then appends "5", sending AT+VTS="A,3,0,5,A". For one digit such as 7
    ''' the loop does not run and iLoop stays 1.
    ''' </summary>
    Public Sub SendInfo(ByVal InfoNumber As UInt16)

        Dim iLoop As Integer
        Dim InfoNumberString As New System.Text.StringBuilder

        System.Threading.Thread.Sleep(200)

        For iLoop = 1 To Len(InfoNumber.ToString) - 1
            InfoNumberString.Append(Mid$(InfoNumber.ToString, iLoop, 1) & ",")
        Next

        InfoNumberString.Append(Mid$(InfoNumber.ToString, iLoop, 1))
        mPortManager.SendCommand("AT+VTS=" & Chr(34) & "A," & InfoNumberString.ToString & ",A" & Chr(34))

    End Sub

    Sub SendDTMF(ByVal c As Char)
        mPortManager.SendCommand("AT+VTS=" & Chr(34) & c.ToString & Chr(34))
    End Sub

    Sub SendDTMF(ByVal s As String)
        mPortManager.SendCommand("AT+VTS=" & Chr(34) & s & Chr(34))
    End Sub

    Sub SetSkypeLEDOn()
        mPortManager.SendCommand("AT+GMM")
    End Sub

    Sub SetSkypeLEDOff()
        mPortManager.SendCommand("AT+GMR")
    End Sub

    '----------------------------------------------

    Private Sub SecuritySendReq()

        ' Cleared before sending, so a reply or timeout can tell this challenge is pending. For
        ' digits 3,1,4,1,5,9 the command becomes AT+FMM=31,41,59.
        CRCValidated = False

        Using rng As New System.Security.Cryptography.RNGCryptoServiceProvider
            Dim randomByte(0) As Byte
            ' Generate 6 numbers and pass it to CRC generator later
            For i As Integer = 0 To 5
                rng.GetBytes(randomByte)
                ' Mod 10 reduces each random byte to a single decimal digit 0 to 9.
                CRCNumbers(i) = CByte(randomByte(0) Mod 10)
            Next
        End Using

        ' The reply normally arrives as +CMS: n and reaches SecurityCheck before this timer stops
        ' itself.
        tmrSecurityTimeout.Interval = 3000 'Time to wait for the answer, 3 sec
        tmrSecurityTimeout.Start()

        ' Send 6 number to the modem
        mPortManager.SendCommand("AT+FMM=" & CRCNumbers(0).ToString & CRCNumbers(1).ToString &
                                 "," & CRCNumbers(2).ToString & CRCNumbers(3).ToString &
                                 "," & CRCNumbers(4).ToString & CRCNumbers(5).ToString)
    End Sub

    Private Sub SecurityCheck(ByVal Result As Integer)
        Try

            tmrSecurityTimeout.Stop()

            ' The reply number is validated against the six challenge digits by SecurityCRC.
            If Not CRC.validateCRC(CRCNumbers, CType(Result, Integer)) Then
                ' Wait for a few more rounds. Maybe the controller is busy during boot-up.
                If UnAuthorizedResponds Then
                    ' A nonzero counter counts as True, so failures are only logged until the
                    ' counter reaches 0.
                    UnAuthorizedResponds -= 1
                    DebugLogger.SecurityLogger(CRCNumbers, CType(Result, Integer), "Incorrect CRC!")

                Else
                    OnModemError(ModemErrorEnum.SecurityError)

                End If
            Else
                ' Any valid reply restores the full allowance of three failures.
                UnAuthorizedResponds = 3

            End If

        Catch ex As Exception

        Finally
            CRCValidated = True
        End Try

    End Sub

    Private Sub tmrSecurityTimeout_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrSecurityTimeout.Tick
        Try
            tmrSecurityTimeout.Stop()

            ' Still False means no +CMS reply came within 3 s, and that counts as a failure just
            ' like a bad reply.
            If Not CRCValidated Then
                ' Wait for a few more rounds. Maybe the controller is busy during boot-up.
                If UnAuthorizedResponds Then
                    UnAuthorizedResponds -= 1
                    DebugLogger.SecurityLogger(CRCNumbers, -1, "TimeOut!")

                Else
                    OnModemError(ModemErrorEnum.SecurityError)

                End If
            End If

        Catch ex As Exception

        Finally
            CRCValidated = True
        End Try

    End Sub

    Public ReadOnly Property State() As ModemState
        Get
            Return mState
        End Get
    End Property

    Public ReadOnly Property SIMState() As ModemSIMStatusEnum
        Get
            Return mSIMState
        End Get
    End Property

    Public ReadOnly Property MobileOperator() As String
        Get
            Return mMobileOperator
        End Get
    End Property

    Public ReadOnly Property Signal() As Integer
        Get
            Return mSignal
        End Get
    End Property

    Public ReadOnly Property CallType() As ModemCallTypeEnum
        Get
            Return mCallType
        End Get
    End Property

    Public Property SignalRefreshInterval() As Integer
        Get
            Return tmrNetworkSignalTimer.Interval
        End Get
        Set(ByVal value As Integer)
            ' Any value below 32767 is used as is, and larger values fall back to 4990 ms. Setting
            ' the interval restarts the timer, even if it was stopped.
            If value < 32767 Then
                tmrNetworkSignalTimer.Interval = value
            Else
                tmrNetworkSignalTimer.Interval = 4990
            End If

            tmrNetworkSignalTimer.Stop()
            tmrNetworkSignalTimer.Start()
        End Set
    End Property

    Public ReadOnly Property Modems() As List(Of ModemInfo)
        Get
            ' Returns an empty list rather than Nothing when there is no port manager.
            If mPortManager IsNot Nothing Then
                Return mPortManager.Modems
            End If
            Return New List(Of ModemInfo)
        End Get
    End Property

    Public Property PINCode() As String
        Get
            Return mPINCode
        End Get
        Set(ByVal value As String)
            mPINCode = value
        End Set
    End Property

    Public Property ConnectionType() As ModemConnectionTypeEnum
        Get
            Return mConnectionType
        End Get
        Set(ByVal value As ModemConnectionTypeEnum)
            mConnectionType = value
        End Set
    End Property

    Public ReadOnly Property OtherPartNumber() As String
        Get
            Return mOtherPartNumber
        End Get
    End Property

    Public ReadOnly Property IMEI() As String
        Get
            ' Reports the IMEI of the first modem found by the last scan, or an empty string when
            ' none was found.
            If mPortManager IsNot Nothing AndAlso mPortManager.Modems.Count > 0 Then
                Return mPortManager.Modems.Item(0).IMEI
            End If
            Return String.Empty
        End Get
    End Property

End Class
End Namespace
