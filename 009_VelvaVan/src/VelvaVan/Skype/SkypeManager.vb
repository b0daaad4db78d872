' Drives the Skype desktop client through its Windows-message API and turns its text replies into
' call, chat, status and contact events. Commands go out through SendCommand to a window class
' that wraps each string in WM_COPYDATA. Replies come back through that window's WndProc into
' SkypeRespondManager, which matches them by prefix and regex, updates the call and chat
' dictionaries and raises the public events. Profile and contact replies are passed to
' ProfileManager and ContactManager through private events wired in the constructor. A five-second
' timer pings the client and reconnects when three pings go unanswered. Handles dialed from here
' wait in a queue until a ROUTING reply gives them a call id.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Text.RegularExpressions



Namespace VelvaVan.Skype
Public Class SkypeManager


    ''' <summary>
    ''' Handles dialed through PlaceCall or JoinToConference, kept in dialing order. Each ROUTING
    ''' reply takes the oldest one as that call's partner, so the queue must hold one entry per
    ''' expected outgoing call.
    ''' </summary>
    Private skypeUsersQueue As Queue(Of String)
    ''' <summary>
    ''' Known calls keyed by the call id Skype assigns. SkypeCall is a structure, so an entry read
    ''' from here is a copy and must be stored back after any change. Entries leave only when a
    ''' terminal status reply arrives.
    ''' </summary>
    Private skypeActiveCallsHash As Dictionary(Of Int32, SkypeCall)
    Private skypeMasterCallID As Int32  'ID of the call with  conference
    Private skypeJoiningConference As Boolean  'New Call is in progress, will be placed in confrerence
    ''' <summary>
    ''' Raised on ROUTING and PARTNER_HANDLE replies and reset to 0 only by FinishAllCalls.
    ''' AcceptCall, JoinToConference and the INPROGRESS and hold handlers do nothing while it is 0.
    ''' </summary>
    Private skypeCallsNumber As Int32
    Private ActiveCalls() As SkypeCall
    ''' <summary>
    ''' Chat messages still being assembled, keyed by message id string. An entry lives from its
    ''' RECEIVED reply until its PARTNER_HANDLE reply completes it.
    ''' </summary>
    Private skypeChatHash As Dictionary(Of String, SkypeChatMessage)


    ''' <summary>
    ''' Last status reported by Skype. A change event fires only when a USERSTATUS reply differs
    ''' from it.
    ''' </summary>
    Private skypeCurrentStatus As SkypeOnlineStatus
    Private WithEvents mContactManager As ContactManager
    ''' <summary>
    ''' Read when a USER reply is handed to ContactManager and when a call partner becomes known, to
    ''' decide whether to ask for the caller's buddy status.
    ''' </summary>
    Public AuthoAddContacts As Boolean
    Private WithEvents mProfileManager As ProfileManager
    Private skypeAudioIn As String
    Private skypeAudioOut As String
    'Current Skype API connection status

    Private logFile As System.IO.StreamWriter
    Private WithEvents Communicator As SkypeWindowMessager

    Private WithEvents tmrAPIConnectionTimeOut As System.Windows.Forms.Timer
    'Skype API connection TimeOut Timer
    Private PingToLost As Byte
    ''' <summary>
    ''' Set to Connected only between a successful attach and a lost-connection decision. It keeps
    ''' repeated attach messages from resending PROTOCOL 2 and keeps the loss from being reported
    ''' twice.
    ''' </summary>
    Private APIStatus As skypeAPIStatus

    ''' <summary>
    ''' Creates the messenger, the timer and the managers, and hands the profile and contacts
    ''' replies to the managers. No call is the conference master yet (-1).
    ''' </summary>
    Public Sub New()
        skypeUsersQueue = New Queue(Of String)
        skypeActiveCallsHash = New Dictionary(Of Int32, SkypeCall)
        skypeChatHash = New Dictionary(Of String, SkypeChatMessage)
        skypeMasterCallID = -1
        APIStatus = skypeAPIStatus.NoConnection
        Communicator = New SkypeWindowMessager()
        tmrAPIConnectionTimeOut = New System.Windows.Forms.Timer()
        ' One tick every 5 seconds, the time unit of the ping watchdog.
        tmrAPIConnectionTimeOut.Interval = 5000
        mProfileManager = New ProfileManager(Communicator)
        mContactManager = New ContactManager(Communicator)
        AddHandler ProfileMessage, AddressOf mProfileManager.ReadProfile
        AddHandler ContactListMessage, AddressOf mContactManager.ReadContactList
        ' The lambda reads AuthoAddContacts when each reply arrives, so later changes to the flag
        ' take effect without rewiring.
        AddHandler ContactsMessage, Sub(message As String) mContactManager.ReadContact(message, AuthoAddContacts)
        ' Every raw reply is also handed to RespondHandler for the log.
        AddHandler skypeRespond, AddressOf RespondHandler
    End Sub


    ''' <summary>
    ''' Starts the attach handshake. The attach result arrives later as a window message, so the
    ''' timer is started here to retry each tick until SkypeConnectedHandler refills PingToLost. The
    ''' status and profile requests are dropped by the messager if no Skype window handle is known
    ''' yet.
    ''' </summary>
    Public Function Connect() As Boolean
        Communicator.Connect()
        tmrAPIConnectionTimeOut.Enabled = True
        Console.WriteLine("API Connection Timeout Started! (Connect)")
        SendCommand("GET USERSTATUS")
        mProfileManager.GetProfile()
    End Function

    Public Sub Disconnect()
        Communicator.Disconnect()
    End Sub
    ''' <summary>
    ''' Every outgoing command passes here, so it is logged before it reaches the window messager.
    ''' The send result is discarded.
    ''' </summary>
    Public Sub SendCommand(ByVal command As String)
        WriteToLog("->API: " & command)
        Communicator.SendCommand(command)
    End Sub

    ''' <summary>
    ''' Re-raises the messager's attach status text (CONNECTED, PENDING_AUTHORIZATION,
    ''' NOT_AVAILABLE, ATTACH_REFUSED) as this class's event.
    ''' </summary>
    Private Sub APIConnectionStatus(ByVal status As String) Handles Communicator.skypeAPIConnectionStatus
        RaiseEvent skypeAPIConnectionStatus(status)
    End Sub

    Private Sub tmrAPIConnectionTimeOutTick_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrAPIConnectionTimeOut.Tick
        'Skype API connection Timeout Timer Tick Hendler
        'Each connection delay, it sends PING command to Skype API, to check, if the API is connected or not

        Console.WriteLine("API Connection tick Ping to Lost: {0}", PingToLost)
        ' Worked sequence: after attach PingToLost is 3, so ticks at 5, 10 and 15 s send PING and
        ' count down 3, 2, 1 to 0. Any PONG in between refills it to 3. If none arrives, the tick
        ' at 20 s takes the else branch. Checking before the decrement keeps the Byte from going
        ' below 0.
        If PingToLost > 0 Then
            SendCommand("PING")
            PingToLost = PingToLost - 1
        Else
            ' Only a connected state raises the lost event. Repeated failing reconnect ticks, or a
            ' loss already reported by CONNSTATUS LOGGEDOUT, add nothing more.
            If APIStatus = skypeAPIStatus.Connected Then
                APIStatus = skypeAPIStatus.NoConnection
                RaiseEvent skypeAPIConnectionStatus("CONNECTION LOST")
            End If

            ' Forgetting Skype's window handle and broadcasting discovery again restarts the
            ' handshake. The timer stays on, so this repeats each tick until an attach succeeds.
            Disconnect()
            Connect()

        End If

    End Sub


    Private Sub SkypeConnectedHandler() Handles Communicator.SkypeConnected

        'this part of code is executed when WM_SKYPECONTROLAPI_ATTACH_SUCCES message is received 
        'this part should initialize the communication with skype
        'and send commands to the skype

        If APIStatus <> skypeAPIStatus.Connected Then
            APIStatus = skypeAPIStatus.Connected
            ' A fresh ping budget for the watchdog. PROTOCOL 2 goes out once per connection
            ' because the status check above ignores repeated attach messages.
            PingToLost = 3
            SendCommand("PROTOCOL 2")
        End If


    End Sub
    Public Sub Save()
        mContactManager.Save()
    End Sub
    ''' <summary>
    ''' Takes one handle or a comma-separated list. Each trimmed handle is queued in order for the
    ''' ROUTING replies, while the original string is sent unchanged. For example, "user1, user2"
    ''' queues user1 and user2 and sends CALL user1, user2. Split replaces the 17-slot array, so the
    ''' list length is not limited by it.
    ''' </summary>
    Public Sub PlaceCall(ByVal handle As String)
        Dim i As Int32
        Dim [handles](16) As String
        [handles] = handle.Split(","c)
        For i = 0 To [handles].Length - 1
            [handles](i) = [handles](i).Trim()
            skypeUsersQueue.Enqueue([handles](i))
        Next
        SendCommand("CALL " & handle)

    End Sub

    ''' <summary>
    ''' Looks up the handle for a speed-dial number. An empty handle dials nothing, and the handle
    ''' is returned either way so the caller can tell.
    ''' </summary>
    Public Function PlaceCall(ByVal SpeedDial As Int32) As String
        Dim handle As String = mContactManager.GetHandle(SpeedDial)
        If handle <> String.Empty Then
            PlaceCall(handle)
        End If
        Return handle
    End Function

    ''' <summary>
    ''' Answers the call from this handle by setting it INPROGRESS. Nothing is sent while any known
    ''' call is already in progress. If several calls share the handle, the last one in the snapshot
    ''' wins, because CallID is overwritten on each match.
    ''' </summary>
    Public Sub AcceptCall(ByVal handle As String)
        If skypeCallsNumber = 0 Then Exit Sub

        Dim currentCallID As Int32
        Dim currentCall As SkypeCall

        'This method is used for accepting incomming call

        Dim CallID As Int32 = -1
        Dim keys(16) As Int32

        ' The keys are copied into a 17-slot array so the loop works on a snapshot. Slots beyond
        ' the key count stay 0 and are dropped by the ContainsKey check, and more than 17 keys
        ' make CopyTo throw. The other loops in this class use the same snapshot.
        skypeActiveCallsHash.Keys.CopyTo(keys, 0)

        For Each currentCallID In keys
            If skypeActiveCallsHash.ContainsKey(currentCallID) Then
                currentCall = skypeActiveCallsHash(currentCallID)
                If currentCall.Status = SkypeCallStatus.scsInProgress Then
                    Exit Sub
                End If
                If currentCall.PartnerHandle = handle Then CallID = currentCall.Id
            End If
        Next


        ' -1 means no matching call, so nothing is sent.
        If Not CallID = -1 Then
            SendCommand("SET CALL " & CallID.ToString & " STATUS INPROGRESS")
        End If
    End Sub

    ''' <summary>
    ''' Puts the first call with this handle on hold. The local record changes only when Skype's
    ''' ONHOLD or LOCALHOLD reply arrives.
    ''' </summary>
    Public Sub HoldCall(ByVal handle As String)

        Dim CallID As Integer
        Dim currentCallID As Int32
        Dim currentCall As SkypeCall

        Dim keys(16) As Int32
        skypeActiveCallsHash.Keys.CopyTo(keys, 0)

        For Each currentCallID In keys
            If skypeActiveCallsHash.ContainsKey(currentCallID) Then
                currentCall = skypeActiveCallsHash(currentCallID)

                If currentCall.PartnerHandle = handle Then
                    CallID = currentCall.Id
                    HoldCallByID(CallID)
                    Exit For
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' For the first call with this handle, the call's input becomes the named file. The path is
    ''' wrapped in double quotes, so it may contain spaces. An unknown handle sends nothing.
    ''' </summary>
    Public Sub PlayFileToHandle(ByVal handle As String, ByVal FileName As String)

        Dim CallID As Integer

        Dim currentCallID As Int32
        Dim currentCall As SkypeCall
        Dim keys(16) As Int32
        skypeActiveCallsHash.Keys.CopyTo(keys, 0)

        For Each currentCallID In keys
            If skypeActiveCallsHash.ContainsKey(currentCallID) Then
                currentCall = skypeActiveCallsHash(currentCallID)

                If currentCall.PartnerHandle = handle Then
                    CallID = currentCall.Id

                    SendCommand("ALTER CALL " & currentCall.Id.ToString & " SET_INPUT FILE=""" & FileName & """")
                    Exit For
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' For the first call with this handle, the call's output goes to the named file instead of a
    ''' sound card. An unknown handle sends nothing.
    ''' </summary>
    Public Sub WriteFileFromHandle(ByVal handle As String, ByVal FileName As String)

        Dim CallID As Integer

        Dim currentCallID As Int32
        Dim currentCall As SkypeCall
        Dim keys(16) As Int32
        skypeActiveCallsHash.Keys.CopyTo(keys, 0)

        For Each currentCallID In keys
            If skypeActiveCallsHash.ContainsKey(currentCallID) Then
                currentCall = skypeActiveCallsHash(currentCallID)

                If currentCall.PartnerHandle = handle Then
                    CallID = currentCall.Id
                    SendCommand("ALTER CALL " & currentCall.Id.ToString & " SET_OUTPUT FILE=""" & FileName & """")
                    Exit For
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Switches every known call's input back to the default sound card. An exception from the
    ''' snapshot or a send is caught here and ends the loop.
    ''' </summary>
    Public Sub SetMicInput()
        Dim keys(16) As Int32
        Dim id As Int32
        skypeActiveCallsHash.Keys.CopyTo(keys, 0)
        Try
            For Each id In keys
                If skypeActiveCallsHash.ContainsKey(id) Then
                    SetMicInputByID(id)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
    Public Sub SetMicInputByID(ByVal id As Int32)
        SendCommand("ALTER CALL " & id.ToString & " SET_INPUT SOUNDCARD=""default""")
    End Sub
    ''' <summary>
    ''' Switches every known call's output back to the default sound card. Exceptions end the loop,
    ''' as in SetMicInput.
    ''' </summary>
    Public Sub SetSBOutput()
        Dim keys(16) As Int32
        Dim id As Int32
        skypeActiveCallsHash.Keys.CopyTo(keys, 0)
        Try
            For Each id In keys
                If skypeActiveCallsHash.ContainsKey(id) Then
                    SetSBOutputByID(id)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub


    Public Sub SetSBOutputByID(ByVal id As Int32)
        SendCommand("ALTER CALL " & id.ToString & " SET_OUTPUT SOUNDCARD=""default""")

    End Sub

    Private Sub HoldCallByID(ByVal Id As Int32)
        SendCommand("SET CALL " & Id.ToString & " STATUS ONHOLD")
    End Sub

    ''' <summary>
    ''' Ends the first call with this handle by setting it FINISHED. The entry is removed later,
    ''' when the FINISHED reply reaches the terminal-status handler.
    ''' </summary>
    Public Sub CancelCall(ByVal skypeHandle As String)
        Dim CallID As Integer
        Dim currentCallID As Int32
        Dim currentCall As SkypeCall
        Dim keys(16) As Int32
        skypeActiveCallsHash.Keys.CopyTo(keys, 0)

        For Each currentCallID In keys
            If skypeActiveCallsHash.ContainsKey(currentCallID) Then
                currentCall = skypeActiveCallsHash(currentCallID)
                If currentCall.PartnerHandle = skypeHandle Then
                    CallID = currentCall.Id
                    CancelCallByID(CallID)
                    Exit For
                End If
            End If
        Next

    End Sub
    Private Sub CancelCallByID(ByVal id As Int32)
        SendCommand("SET CALL " & id.ToString() & " STATUS FINISHED")
    End Sub

    ''' <summary>
    ''' Asks Skype to finish every known call, then resets the counter and master id at once without
    ''' waiting for the replies. The dictionary entries are removed as the FINISHED replies arrive.
    ''' </summary>
    Public Sub FinishAllCalls()
        Dim keys(16) As Int32
        Dim id As Int32
        skypeActiveCallsHash.Keys.CopyTo(keys, 0)
        Try
            For Each id In keys
                If skypeActiveCallsHash.ContainsKey(id) Then
                    CancelCallByID(id)
                End If
            Next
        Catch ex As Exception
        End Try
        skypeCallsNumber = 0
        skypeMasterCallID = -1
    End Sub

    ''' <summary>
    ''' Adds a party to the current calls. It needs at least one counted call and does nothing if a
    ''' call with this handle already exists. It holds every known call, then dials with
    ''' skypeJoiningConference set. The join is sent from the ROUTING handler through
    ''' SendJoinConference as soon as the new call id appears, not on INPROGRESS.
    ''' </summary>
    Public Sub JoinToConference(ByVal skypeHandle As String)
        Dim keys(16) As Int32
        Dim ID As Int32

        If skypeCallsNumber = 0 Then Exit Sub

        'Concept
        'first place new call
        'When the call is in progress (status INPROGRESS),
        'Send to the API command "SET CALL id JOIN_CONFERENCE mastercallid"

        'First: check if the handle is not in connfernce yet
        skypeActiveCallsHash.Keys.CopyTo(keys, 0)

        'Exit if we have call to this number
        Dim currentCallID As Int32
        Dim currentCall As SkypeCall
        For Each currentCallID In keys
            If skypeActiveCallsHash.ContainsKey(currentCallID) Then
                currentCall = skypeActiveCallsHash(currentCallID)
                If currentCall.PartnerHandle = skypeHandle Then Exit Sub
            End If
        Next

        For Each ID In keys
            If skypeActiveCallsHash.ContainsKey(ID) Then
                SendCommand("SET CALL " & ID.ToString & " STATUS ONHOLD")
            End If
        Next

        'Then Start Call.            
        skypeJoiningConference = True
        skypeUsersQueue.Enqueue(skypeHandle)
        SendCommand("CALL " & skypeHandle)

    End Sub

    ''' <summary>
    ''' Used after the master call ends. Picks the first in-progress call in the snapshot as the new
    ''' master, or -1 when none is in progress or the snapshot fails.
    ''' </summary>
    Private Sub FindMasterCall()
        Dim keys(16) As Int32
        Dim currentCallID As Int32
        Dim currentCall As SkypeCall

        'Concept:  Find first call with INPROGRESS status and set it to masterSkypeID
        skypeActiveCallsHash.Keys.CopyTo(keys, 0)
        Try
            For Each currentCallID In keys
                If skypeActiveCallsHash.ContainsKey(currentCallID) Then
                    currentCall = skypeActiveCallsHash(currentCallID)
                    If currentCall.Status = SkypeCallStatus.scsInProgress Then
                        skypeMasterCallID = currentCall.Id
                        Exit Sub
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
        skypeMasterCallID = -1


    End Sub

    ''' <summary>
    ''' The joining flag is cleared first, so only the one call that triggered it is joined. With no
    ''' master the join is skipped, but held calls are still resumed.
    ''' </summary>
    Private Sub SendJoinConference(ByVal skypeCallID As Int32)
        skypeJoiningConference = False
        If Not skypeMasterCallID = -1 Then
            SendCommand("SET CALL " & skypeCallID.ToString & " JOIN_CONFERENCE " & skypeMasterCallID.ToString)
        End If
        UnholdAllCalls()
    End Sub

    ''' <summary>
    ''' Resumes each call whose recorded status is on hold. A call whose hold reply has not arrived
    ''' yet still carries its earlier status and is skipped.
    ''' </summary>
    Private Sub UnholdAllCalls()
        Dim currentCallID As Int32
        Dim currentCall As SkypeCall

        Dim keys(16) As Int32
        skypeActiveCallsHash.Keys.CopyTo(keys, 0)

        For Each currentCallID In keys
            If skypeActiveCallsHash.ContainsKey(currentCallID) Then
                currentCall = skypeActiveCallsHash(currentCallID)
                If currentCall.Status = SkypeCallStatus.scsOnHold Then
                    SendCommand("SET CALL " & currentCallID.ToString & " STATUS INPROGRESS")
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' The text is appended after the handle as is. An empty handle sends nothing.
    ''' </summary>
    Public Sub messageSend(ByVal handle As String, ByVal message As String)
        If handle <> String.Empty Then
            SendCommand("MESSAGE " & handle & " " & message)
        End If
    End Sub


    Public Sub skypeSetOnlineStatus(ByVal status As SkypeOnlineStatus)

        ' Substring(2) drops the two-letter enum prefix, so osAway is logged as Away.
        MainForm.txtBoxLog.AppendText(DateTime.Now.ToString & vbTab & "Online status changed to: " & status.ToString().Substring(2) & vbCrLf)

        Select Case (status)
            Case SkypeOnlineStatus.osOffline
                SendCommand("SET USERSTATUS OFFLINE")
            Case SkypeOnlineStatus.osOnline
                SendCommand("SET USERSTATUS ONLINE")
            Case SkypeOnlineStatus.osSkypeMe
                SendCommand("SET USERSTATUS SKYPEME")
            Case SkypeOnlineStatus.osAway
                SendCommand("SET USERSTATUS AWAY")
            Case SkypeOnlineStatus.osNotAvaliable
                SendCommand("SET USERSTATUS NA")
            Case SkypeOnlineStatus.osDoNotDisturb
                SendCommand("SET USERSTATUS DND")
            Case SkypeOnlineStatus.osInvisible
                SendCommand("SET USERSTATUS INVISIBLE")
            ' Any other value, such as osUnknown, sends nothing.
            Case Else

        End Select

    End Sub


    ''' <summary>
    ''' Once the profile is loaded, the watchdog is stopped with a full budget while ContactManager
    ''' fills the contact list for the loaded handle. ContactsLoaded restarts it.
    ''' </summary>
    Private Sub mProfileManager_ProfileLoaded(ByVal Sender As Object, ByVal e As EventArgs) Handles mProfileManager.ProfileLoaded
        PingToLost = 3
        tmrAPIConnectionTimeOut.Enabled = False

        Console.WriteLine("API Connection Timeout Stoped! (Profile)")

        RaiseEvent skypeProfileLoaded()
        mContactManager.CurrentHandle = mProfileManager.Profile.Handle
        mContactManager.StartFill()

    End Sub
    Private Sub mProfileManager_SkypeOutCreditChanged(ByVal Sender As Object, ByVal e As EventArgs) Handles mProfileManager.SkypeOutCreditChanged
        Console.WriteLine("SkypeOut Credit value CHANGED!")
        ' Forwards the new PSTN balance from the loaded profile.
        RaiseEvent skypeOutCreditChanged(mProfileManager.Profile.PSTNBalance)

    End Sub

    Private Sub mContactManager_OnContactAdded(ByVal Sender As Object, ByVal e As ContactEventArgs) Handles mContactManager.ContactAdded
        ' Contact manager events are re-raised with the contact details, or only the handle when a
        ' contact is removed.
        RaiseEvent skypeUserAdded(e.mContactDetails)
    End Sub
    Private Sub mContactManager_OnContactChanged(ByVal Sender As Object, ByVal e As ContactEventArgs) Handles mContactManager.ContactChanged
        RaiseEvent skypeUserInfoChanged(e.mContactDetails)
    End Sub

    Private Sub mContactManager_OnContactRemoved(ByVal Sender As Object, ByVal e As ContactEventArgs) Handles mContactManager.ContactRemoved
        RaiseEvent skypeUserRemoved(e.mContactDetails.Handle)
    End Sub
    Private Sub mContactManager_OnContactsLoaded(ByVal Sender As Object, ByVal e As EventArgs) Handles mContactManager.ContactsLoaded
        RaiseEvent skypeContactsLoaded()
        ' Contacts have finished loading, so the ping watchdog resumes.
        tmrAPIConnectionTimeOut.Enabled = True
        Console.WriteLine("API Connection Timeout Started!")
    End Sub

    Public Sub CompactContacts()
        mContactManager.CompactContacts()
    End Sub
    ''' <summary>
    ''' Same effect as setting the public AuthoAddContacts field or the AuthoAddContactsInList
    ''' property.
    ''' </summary>
    Public Sub AuthoAddContactsChanged(ByVal e As Boolean)
        AuthoAddContacts = e
    End Sub


    Public WriteOnly Property AudioIn() As String
        Set(ByVal value As String)
            'when set is executed, value will have the value from the right side of the assignment
            skypeAudioIn = value
            ' The device name is stored and sent to Skype at once. There is no getter.
            SendCommand("SET AUDIO_IN " & skypeAudioIn)

        End Set
    End Property
    Public WriteOnly Property AudioOut() As String
        Set(ByVal value As String)
            'when set is executed, value will have the value from the right side of the assignment
            skypeAudioOut = value
            ' Same pattern for the output device.
            SendCommand("SET AUDIO_OUT " & skypeAudioOut)
        End Set
    End Property

    ''' <summary>
    ''' Dispatcher for every reply text. skypeRespond fires first, so each reply is logged whatever
    ''' follows. CALL and MESSAGE replies are tried pattern by pattern, and each handled case exits.
    ''' The final If/ElseIf chain routes profile, contact and logged-out replies.
    ''' </summary>
    Private Sub SkypeRespondManager(ByVal message As String) Handles Communicator.InnerMessage
        RaiseEvent skypeRespond(message)

        ' The PONG reply only refills the ping budget and is not parsed further.
        If message = "PONG" Then
            PingToLost = 3
            Exit Sub
        End If
        'CALL
        If message.StartsWith("CALL ") Then
            Dim match As Match
            Dim pattern As String


            ' ROUTING is the first reply for a call placed from here, so it gives the call its id.
            ' The partner is the oldest queued handle. With an empty queue it stays empty until a
            ' PARTNER_HANDLE reply fills it.
            pattern = "CALL (?<call_ID>[0-9]+) STATUS ROUTING"
            match = Regex.Match(message, pattern)
            If match.Success Then

                Dim skypeCall As New SkypeCall
                skypeCall.Id = Int32.Parse(match.Groups("call_ID").ToString)

                If skypeUsersQueue.Count > 0 Then
                    skypeCall.PartnerHandle = skypeUsersQueue.Dequeue.ToString
                Else
                    skypeCall.PartnerHandle = String.Empty
                End If
                skypeCall.Status = SkypeCallStatus.scsRouting
                skypeCall.Type = SkypeCallType.sctMine


                If Not skypeActiveCallsHash.ContainsKey(skypeCall.Id) Then

                    skypeActiveCallsHash.Add(skypeCall.Id, skypeCall)
                    skypeCallsNumber += 1

                    ' The first call seen becomes the conference master when none is set.
                    If skypeMasterCallID = -1 Then skypeMasterCallID = skypeCall.Id

                    ' A pending JoinToConference joins this new call to the master straight away.
                    If skypeJoiningConference Then
                        SendJoinConference(skypeCall.Id)
                        Exit Sub


                    End If
                End If
                Exit Sub
            End If

            ' For calls this program placed (sctMine), the handle is already known. Other calls,
            ' and one placed in the client itself (its handle still empty), are identified when
            ' the PARTNER_HANDLE reply arrives.
            pattern = "CALL (?<call_ID>[0-9]+) STATUS RINGING"
            match = Regex.Match(message, pattern)
            If match.Success Then
                Dim currentCallID As Int32
                Dim currentCall As SkypeCall
                currentCallID = Int32.Parse(match.Groups("call_ID").ToString)
                If skypeActiveCallsHash.ContainsKey(currentCallID) Then
                    currentCall = skypeActiveCallsHash(currentCallID)
                    'Impidiendo que se muestre en el loguin,
                    'el partner handle de la skype del PC donde esta el ejecutable...
                    If currentCall.Type = SkypeCallType.sctMine AndAlso currentCall.PartnerHandle <> String.Empty Then Exit Sub
                End If
                SendCommand("GET CALL " & currentCallID.ToString & " PARTNER_HANDLE")
                Exit Sub

            End If

            ' An unknown id was not placed from here, so it is recorded as an sctOut call that is
            ' ringing. A known id with an empty handle gets the handle, and the copy is stored
            ' back. A known call that already has a handle is left alone. In both recorded cases
            ' the counter rises and skypeIncommingCall fires.
            pattern = "CALL (?<call_ID>[0-9]+) PARTNER_HANDLE (?<partner_handle>.*)"
            match = Regex.Match(message, pattern)
            If match.Success Then
                Dim skypeCall As New SkypeCall
                skypeCall.Id = Int32.Parse(match.Groups("call_ID").ToString)
                skypeCall.PartnerHandle = match.Groups("partner_handle").ToString
                skypeCall.Status = SkypeCallStatus.scsRinging
                skypeCall.Type = SkypeCallType.sctOut

                If Not skypeActiveCallsHash.ContainsKey(skypeCall.Id) Then
                    skypeActiveCallsHash.Add(skypeCall.Id, skypeCall)
                Else
                    skypeCall = skypeActiveCallsHash(skypeCall.Id)
                    If Not skypeCall.PartnerHandle.Length = 0 Then Exit Sub

                    skypeCall.PartnerHandle = match.Groups("partner_handle").ToString
                    skypeCall.Type = SkypeCallType.sctMine

                    skypeActiveCallsHash(skypeCall.Id) = skypeCall
                End If
                skypeCallsNumber += 1
                RaiseEvent skypeIncommingCall(skypeCall.PartnerHandle)

                ' The BUDDYSTATUS reply starts with USER and reaches ContactManager.ReadContact
                ' together with this flag.
                If AuthoAddContacts Then SendCommand("GET USER " & skypeCall.PartnerHandle & " BUDDYSTATUS")

                Exit Sub

            End If

            pattern = "CALL (?<call_ID>[0-9]+) STATUS INPROGRESS"
            match = Regex.Match(message, pattern)
            If match.Success Then

                Dim CallID As Int32
                Dim currentCall As SkypeCall
                'When somebody answers a call (nomatter - incoming or outgoing), the status changes to INPROGRESS.   
                If skypeCallsNumber = 0 Then Exit Sub

                ' TryParse leaves CallID at 0 on failure. The regex admits only digits, so a
                ' failure means an id too large for Int32.
                Int32.TryParse(match.Groups("call_ID").ToString, CallID)
                If skypeActiveCallsHash.ContainsKey(CallID) Then
                    currentCall = skypeActiveCallsHash(CallID)
                    currentCall.Status = SkypeCallStatus.scsInProgress
                    ' Stored back because the structure was changed as a copy.
                    skypeActiveCallsHash(CallID) = currentCall
                    ' An answered call becomes master if none is set, for example after
                    ' FinishAllCalls cleared it.
                    If skypeMasterCallID = -1 Then skypeMasterCallID = currentCall.Id
                    RaiseEvent skypeCallInProgress(currentCall.PartnerHandle)
                End If
                Exit Sub
            End If
            'Mira si la llamada acaba
            pattern = "CALL (?<call_ID>[0-9]+) STATUS (REFUSED|FINISHED|BUSY|MISSED|CANCELLED|FAILED)"
            match = Regex.Match(message, pattern)
            If match.Success Then
                Dim CallID As Int32
                Dim currentCall As SkypeCall
                Int32.TryParse(match.Groups("call_ID").ToString, CallID)
                If skypeActiveCallsHash.ContainsKey(CallID) Then
                    currentCall = skypeActiveCallsHash(CallID)
                    skypeActiveCallsHash.Remove(CallID)
                    If skypeMasterCallID = currentCall.Id Then
                        FindMasterCall()

                    End If
                    RaiseEvent skypeCallEnded(currentCall.PartnerHandle)
                    ' A FAILED call is also marked SEEN. Its FAILUREREASON reply is handled
                    ' separately below.
                    If message.EndsWith("FAILED") Then
                        SendCommand("SET CALL " & match.Groups("call_ID").ToString & " SEEN")
                    End If
                    Exit Sub
                End If
                Exit Sub
            End If
            ' Remote and local hold are both recorded as scsOnHold, which UnholdAllCalls later
            ' resumes.
            pattern = "CALL (?<call_ID>[0-9]+) STATUS (ONHOLD|LOCALHOLD)"
            match = Regex.Match(message, pattern)
            If match.Success Then

                If skypeCallsNumber = 0 Then Exit Sub
                Dim CallID As Int32
                Dim currentCall As SkypeCall

                Int32.TryParse(match.Groups("call_ID").ToString, CallID)

                If skypeActiveCallsHash.ContainsKey(CallID) Then
                    currentCall = skypeActiveCallsHash(CallID)
                    currentCall.Status = SkypeCallStatus.scsOnHold
                    skypeActiveCallsHash(CallID) = currentCall

                End If
                Exit Sub

            End If
            'CALL 109 DTMF 5 
            pattern = "CALL (?<call_ID>[0-9]+) DTMF (?<DTMF>[0-9\*#]+)"
            match = Regex.Match(message, pattern)
            If match.Success Then
                If MainForm.DTMFRecieved = False Then

                    If MainForm.Initiator = MainForm.MyInitiators.ProtectedCall And MainForm.CallType = MainForm.ProtectedCallType.Skype Then

                        MainForm.SkypePIN = MainForm.SkypePIN + match.Groups("DTMF").ToString

                        If match.Groups("DTMF").ToString = "*" Then
                            MainForm.SkypePIN = ""
                        End If

                        'call method makeProtectedCall
                        MainForm.MakeSkypeProtectedCall()


                    Else
                        MainForm.PBXModeCMD(match.Groups("DTMF").ToString)
                    End If

                    Exit Sub

                End If

            End If

            ' Held calls are resumed, which undoes the holds JoinToConference places before
            ' dialing. The numeric reason is reported as FAILUREREASON n.
            pattern = "CALL (?<call_ID>[0-9]+) FAILUREREASON (?<fail_reason>[0-9]+)"
            match = Regex.Match(message, pattern)
            If match.Success Then

                UnholdAllCalls()

                RaiseEvent skypeCallFailure("FAILUREREASON " & match.Groups("fail_reason").ToString)

            End If


        End If

        'MESSAGES                
        If message.StartsWith("MESSAGE ") Then

            Dim match As Match
            Dim pattern As String

            ' Chat replies arrive in three steps. RECEIVED creates an entry and asks for BODY,
            ' BODY asks for PARTNER_HANDLE, and PARTNER_HANDLE completes and removes the entry. A
            ' second RECEIVED for an id still pending makes Dictionary.Add throw.
            pattern = "MESSAGE (?<call_ID>[0-9]+) STATUS RECEIVED"
            match = Regex.Match(message, pattern)
            If match.Success Then
                Dim skypeChatMessage As New SkypeChatMessage
                skypeChatMessage.Id = match.Groups("call_ID").ToString
                skypeChatHash.Add(skypeChatMessage.Id, skypeChatMessage)
                SendCommand("GET MESSAGE " & skypeChatMessage.Id.ToString & " BODY")

                Exit Sub
            End If

            pattern = "MESSAGE (?<call_ID>[0-9]+) BODY (?<body>.*)"
            match = Regex.Match(message, pattern)
            If match.Success Then
                ' BODY and PARTNER_HANDLE replies for ids not started by RECEIVED are ignored.
                If Not skypeChatHash.ContainsKey(match.Groups("call_ID").ToString) Then Exit Sub

                Dim skypeChatMessage As SkypeChatMessage
                skypeChatMessage = skypeChatHash(match.Groups("call_ID").ToString)
                ' Split with a limit of 4 keeps everything after the third space, so the body
                ' keeps its own spaces: MESSAGE 12 BODY hi there gives hi there.
                skypeChatMessage.Body = Split(message, " ", 4, CompareMethod.Text)(3)
                skypeChatHash(skypeChatMessage.Id) = skypeChatMessage

                SendCommand("GET MESSAGE " & skypeChatMessage.Id.ToString & " PARTNER_HANDLE")
                Exit Sub
            End If

            pattern = "MESSAGE (?<call_ID>[0-9]+) PARTNER_HANDLE (?<handle>.*)"
            match = Regex.Match(message, pattern)
            If match.Success Then
                If Not skypeChatHash.ContainsKey(match.Groups("call_ID").ToString) Then Exit Sub

                Dim skypeChatMessage As SkypeChatMessage

                skypeChatMessage = skypeChatHash(match.Groups("call_ID").ToString)
                skypeChatMessage.PartnerHandle = match.Groups("handle").ToString
                ' Removed before the event is raised, so the dictionary holds only unfinished
                ' messages.
                skypeChatHash.Remove(skypeChatMessage.Id)
                RaiseEvent ChatMessageRead(skypeChatMessage)
                Exit Sub
            End If
        End If

        'Online Status
        If message.StartsWith("USERSTATUS ") Then
            Dim pattern As String
            Dim match As Match
            Dim status As String
            Dim newStatus As SkypeOnlineStatus

            ' LOGGEDOUT matches the pattern, but no branch below assigns it, so newStatus keeps
            ' the enumeration's default value.
            pattern = "USERSTATUS (?<status>UNKNOWN|OFFLINE|ONLINE|SKYPEME|AWAY|NA|DND|INVISIBLE|LOGGEDOUT)"
            match = Regex.Match(message, pattern)
            If match.Success Then

                status = CStr(match.Groups("status").ToString)
                If status = "UNKNOWN" Then
                    newStatus = SkypeOnlineStatus.osUnknown
                ElseIf status = "OFFLINE" Then
                    newStatus = SkypeOnlineStatus.osOffline
                ElseIf status = "ONLINE" Then
                    newStatus = SkypeOnlineStatus.osOnline
                ElseIf status = "SKYPEME" Then
                    newStatus = SkypeOnlineStatus.osSkypeMe
                ElseIf status = "AWAY" Then
                    newStatus = SkypeOnlineStatus.osAway
                ElseIf status = "NA" Then
                    newStatus = SkypeOnlineStatus.osNotAvaliable
                ElseIf status = "DND" Then
                    newStatus = SkypeOnlineStatus.osDoNotDisturb
                ElseIf status = "INVISIBLE" Then
                    newStatus = SkypeOnlineStatus.osInvisible

                End If
                If Not skypeCurrentStatus = newStatus Then
                    skypeCurrentStatus = newStatus
                    RaiseEvent skypeOnlineStatusChanged(newStatus)
                End If
            End If
        End If

        ' USERS and USER differ at the fifth character, so a USERS reply never reaches the USER
        ' branch.
        If message.StartsWith("PROFILE ") Or message.StartsWith("CURRENTUSERHANDLE ") Then
            RaiseEvent ProfileMessage(message)
        ElseIf message.StartsWith("USERS ") Then
            RaiseEvent ContactListMessage(message)
        ElseIf message.StartsWith("USER ") Then
            RaiseEvent ContactsMessage(message)

        ElseIf InStr(message, "CONNSTATUS LOGGEDOUT") > 0 Then
            ' A logged-out client is marked lost at once, and PingToLost is set to 0. The next
            ' timer tick therefore reconnects without raising the lost event again.
            APIStatus = skypeAPIStatus.NoConnection
            skypeCurrentStatus = SkypeOnlineStatus.osOffline
            PingToLost = 0
            RaiseEvent skypeAPIConnectionStatus("CONNECTION LOST")
        End If

    End Sub

    ''' <summary>
    ''' Default property, so the manager can be indexed by handle. Returns the first call with that
    ''' handle in the snapshot. With no match, a new SkypeCall with its other fields at their
    ''' defaults is returned through the property name.
    ''' </summary>
    Default Public ReadOnly Property skypeGetCallByHandle(ByVal handle As String) As SkypeCall
        Get
            'Returns Active call by handle. If there is No active call with such handle, it return SkypeCall with Id = -1

            Dim currentCallID As Int32
            Dim currentCall As SkypeCall

            Dim keys(16) As Int32
            skypeActiveCallsHash.Keys.CopyTo(keys, 0)
            For Each currentCallID In keys
                If skypeActiveCallsHash.ContainsKey(currentCallID) Then
                    currentCall = skypeActiveCallsHash(currentCallID)
                    If currentCall.PartnerHandle = handle Then Return currentCall
                End If
            Next

            'there is no any active call with such handle
            skypeGetCallByHandle = New SkypeCall
            skypeGetCallByHandle.Id = -1

        End Get
    End Property

    ''' <summary>
    ''' Counts calls that are in progress from the dictionary, so unlike skypeCallsNumber it falls
    ''' when calls end or are held.
    ''' </summary>
    Public ReadOnly Property skypeGetActiveCallsNumber() As Int32
        Get
            'Returns number of callse which is IN PROGRASS

            Dim currentCallID As Int32
            Dim currentCall As SkypeCall

            Dim counter As Int32 = 0
            Dim keys(16) As Int32
            skypeActiveCallsHash.Keys.CopyTo(keys, 0)

            For Each currentCallID In keys
                If skypeActiveCallsHash.ContainsKey(currentCallID) Then
                    currentCall = skypeActiveCallsHash(currentCallID)
                    If currentCall.Status = SkypeCallStatus.scsInProgress Then counter = counter + 1
                End If
            Next
            Return counter
        End Get

    End Property

    ''' <summary>
    ''' Returns only the calls with that status, in snapshot order; Length is their number.
    ''' </summary>
    Public ReadOnly Property skypeGetCallsByStatus(ByVal status As SkypeCallStatus) As SkypeCall()

        Get
            'Returns array of calles with status = parameter "Status"


            Dim currentCallID As Int32
            Dim currentCall As SkypeCall

            Dim keys(16) As Int32
            ' Matches fill this 17-slot array from index 0.
            Dim actCalls(16) As SkypeCall

            skypeActiveCallsHash.Keys.CopyTo(keys, 0)

            Dim i As Int32 = 0
            For Each currentCallID In keys
                If skypeActiveCallsHash.ContainsKey(currentCallID) Then

                    currentCall = skypeActiveCallsHash(currentCallID)
                    If currentCall.Status = status Then
                        actCalls(i) = currentCall
                        i = i + 1
                    End If
                End If
            Next
            ' Trims to the match count: two matches give indices 0 and 1, and none gives ReDim to
            ' -1, an empty array.
            ReDim Preserve actCalls(i - 1)
            Return actCalls
        End Get

    End Property

    Public ReadOnly Property skypeGetContacts() As SkypeUser()
        Get
            Return mContactManager.SkypeContacts
        End Get
    End Property

    Public ReadOnly Property Profile() As SkypeProfile
        Get
            Return mProfileManager.Profile
        End Get
    End Property

    Public ReadOnly Property skypeUserStatus() As SkypeOnlineStatus
        Get
            Return skypeCurrentStatus
        End Get
    End Property

    Public WriteOnly Property AuthoAddContactsInList() As Boolean
        Set(ByVal value As Boolean)
            AuthoAddContacts = value
        End Set
    End Property

#Region "Logger Methods"
    ''' <summary>
    ''' Handler for skypeRespond, wired in the constructor. Replies get a prefix just as SendCommand
    ''' prefixes commands.
    ''' </summary>
    Private Sub RespondHandler(ByVal message As String)
        WriteToLog("<-Skype: " & message)
    End Sub
    Private Sub WriteToLog(ByVal message As String)
    End Sub
#End Region

#Region "Windows message manager"

    ''' <summary>
    ''' Window that carries the API traffic. Its handle identifies this program to Skype in the
    ''' discovery broadcast and in each WM_COPYDATA, and its WndProc receives the attach result and
    ''' the replies. It stores Skype's window handle once attached. The managers are given this
    ''' object in the constructor.
    ''' </summary>
    Private Class SkypeWindowMessager
        Inherits System.Windows.Forms.Form
        Implements ICommunicator

#Region "Form message handling"

#Region "NATIVE Consts"
        ''' <summary>
        ''' Attach results that Skype places in lParam of the registered attach message.
        ''' </summary>
        Private Const SKYPECONTROLAPI_ATTACH_SUCCESS As Int32 = 0
        Private Const SKYPECONTROLAPI_ATTACH_PENDING_AUTHORIZATION As Int32 = 1
        Private Const SKYPECONTROLAPI_ATTACH_REFUSED As Int32 = 2
        Private Const SKYPECONTROLAPI_ATTACH_NOT_AVAILABLE As Int32 = 3

        ''' <summary>
        ''' HWND_BROADCAST delivers to every top-level window, which is how discovery reaches the
        ''' client.
        ''' </summary>
        Private Const HWND_BROADCAST As Integer = 65535
        Private Const WM_COPYDATA As Integer = 74
        ''' <summary>
        ''' A SendMessage result of 0 counts as failure, and messages handled here return 1.
        ''' </summary>
        Private Const WM_FAILURE As Int32 = 0
        Private Const WM_SUCCESS As Int32 = 1
#End Region


#Region "NATIVE IMPORTS"
        ''' <summary>
        ''' RegisterWindowMessage returns the same id for the same name in every process, so both
        ''' sides agree on the discovery and attach message numbers.
        ''' </summary>
        Private Declare Auto Function RegisterWindowMessage Lib "user32.dll" (ByVal lpString As String) As Int32

        Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hwnd As Int32, ByVal uMsg As Int32, _
        ByVal wParam As Int32, ByRef lParam As COPYDATASTRUCT) As Int32

#End Region

#Region "STRUCTS"
        ''' <summary>
        ''' Layout of the Win32 COPYDATASTRUCT: cbData is the byte count of the buffer at lpData.
        ''' </summary>
        Private Structure COPYDATASTRUCT
            Public dwData As IntPtr
            Public cbData As Int32
            Public lpData As IntPtr

        End Structure
#End Region

#Region "CONSTS"

        Const skypeControlAPIDiscover As String = "skypeControlAPIDiscover"
        Const skypeControlAPIAttach As String = "skypeControlAPIAttach"
#End Region

        ''' <summary>
        ''' Skype's window handle from a successful attach. 0 means not attached, and SendCommand
        ''' refuses to send then.
        ''' </summary>
        Private skypeHandler As Int32 = 0
        Private WM_SKYPECONTROLAPIDISCOVER As Int32 = 0
        Private WM_SKYPECONTROLAPIATTACH As Int32 = 0

#Region "EVENTS"
        Public Event SkypeConnected()
        Public Event InnerMessage(ByVal message As String)
        Public Event skypeAPIConnectionStatus(ByVal Status As String)
#End Region

#Region "Window Methods"

        ''' <summary>
        ''' Registers both message ids, forgets any previous Skype window, and broadcasts discovery
        ''' with this window's handle in wParam, so the client answers here with the attach message.
        ''' The result only tells whether the broadcast was accepted. The attach arrives later in
        ''' WndProc.
        ''' </summary>
        Public Function Connect() As Boolean
            Dim lResult As Int32 = 0

            Dim lpString As String = String.Empty
            lpString = ""

            WM_SKYPECONTROLAPIDISCOVER = RegisterWindowMessage(skypeControlAPIDiscover)
            WM_SKYPECONTROLAPIATTACH = RegisterWindowMessage(skypeControlAPIAttach)

            skypeHandler = 0

            Dim pLocal As IntPtr
            pLocal = Marshal.StringToHGlobalAnsi(lpString)
            Dim cds As New COPYDATASTRUCT
            cds.dwData = IntPtr.Zero
            cds.cbData = lpString.Length()
            cds.lpData = pLocal

            lResult = SendMessage(HWND_BROADCAST, WM_SKYPECONTROLAPIDISCOVER, Me.Handle.ToInt32(), cds)
            Marshal.FreeHGlobal(pLocal)
            If lResult = WM_FAILURE Then
                Return False
            Else
                Return True
            End If

        End Function

        ''' <summary>
        ''' Only forgets Skype's window handle. Commands then get scsrAPINotConnected until a new
        ''' attach.
        ''' </summary>
        Public Sub Disconnect()
            skypeHandler = 0

        End Sub

        ''' <summary>
        ''' Sends one command as UTF-8 with a terminating zero byte counted in cbData: PING is 4
        ''' bytes plus the terminator, so cbData is 5. A zero SendMessage result is reported as
        ''' scsrSendFailed.
        ''' </summary>
        Public Function SendCommand(ByVal command As String) As SkypeConSendResult

            Dim lResult As Int32 = 0

            If command <> String.Empty Then
                Dim bytes() As Byte = System.Text.Encoding.UTF8.GetBytes(command)
                Dim pLocal As IntPtr
                pLocal = Marshal.AllocHGlobal(bytes.Length + 1)
                Marshal.Copy(bytes, 0, pLocal, bytes.Length)
                Marshal.WriteByte(pLocal, bytes.Length, 0)
                Dim cds As New COPYDATASTRUCT
                cds.dwData = IntPtr.Zero
                cds.cbData = bytes.Length + 1
                cds.lpData = pLocal

                ' The single-line If runs both statements, so the buffer is freed before the early
                ' return.
                If skypeHandler = 0 Then Marshal.FreeHGlobal(pLocal) : Return SkypeConSendResult.scsrAPINotConnected
                ' Send the message
                lResult = SendMessage(skypeHandler, WM_COPYDATA, Me.Handle.ToInt32, cds)
                ' SendMessage returns only after Skype has handled the copy, so the buffer can be
                ' freed now.
                Marshal.FreeHGlobal(pLocal)
                If lResult = 0 Then
                    Return SkypeConSendResult.scsrSendFailed
                End If
                Return SkypeConSendResult.scsrNoError
            End If
        End Function

#End Region


        ''' <summary>
        ''' Handles the attach, discovery and copy-data messages and passes every other message to
        ''' the base form.
        ''' </summary>
        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
            Dim cds As COPYDATASTRUCT
            Dim bytes As Byte()
            Dim text As String

            Select Case m.Msg
                Case WM_SKYPECONTROLAPIATTACH

                    Select Case m.LParam.ToInt32()

                        Case SKYPECONTROLAPI_ATTACH_SUCCESS
                            ' A success with a zero wParam names no window to talk to, so it is
                            ' ignored.
                            If m.WParam.ToInt32() <> 0 Then
                                skypeHandler = m.WParam.ToInt32()
                                RaiseEvent SkypeConnected()
                                RaiseEvent skypeAPIConnectionStatus("CONNECTED")
                                Exit Select
                            End If


                        Case SKYPECONTROLAPI_ATTACH_PENDING_AUTHORIZATION


                            RaiseEvent skypeAPIConnectionStatus("PENDING_AUTHORIZATION")


                            Exit Select




                        Case SKYPECONTROLAPI_ATTACH_NOT_AVAILABLE

                            RaiseEvent skypeAPIConnectionStatus("NOT_AVAILABLE")
                            Exit Select

                        Case SKYPECONTROLAPI_ATTACH_REFUSED
                            RaiseEvent skypeAPIConnectionStatus("ATTACH_REFUSED")
                            Exit Select

                        Case Else
                    End Select
                    ' The attach message is answered as handled whatever its status.
                    m.Result = WM_SUCCESS

                Case WM_SKYPECONTROLAPIDISCOVER
                    m.Result = WM_SUCCESS

                Case WM_COPYDATA
                    text = String.Empty

                    cds = New COPYDATASTRUCT()
                    cds = CType(Marshal.PtrToStructure(m.LParam, GetType(COPYDATASTRUCT)), COPYDATASTRUCT)

                    ' The buffer has one spare slot. cbData bytes are copied and all but the last
                    ' are decoded, dropping the zero terminator: PONG arrives with cbData 5 and
                    ' decodes 4 bytes.
                    bytes = New Byte(cds.cbData) {}
                    Dim utf8 As System.Text.Encoding = New System.Text.UTF8Encoding()

                    Marshal.Copy(cds.lpData, bytes, 0, cds.cbData)
                    text = System.Text.Encoding.UTF8.GetString(bytes, 0, cds.cbData - 1)
                    m.Result = WM_SUCCESS

                    'Valid event handler--notify the handler of the skype answer
                    RaiseEvent InnerMessage(text)

                Case Else
                    MyBase.WndProc(m)

            End Select

        End Sub

#End Region

#Region "Implementing ICommunicator interface"
        ''' <summary>
        ''' Implements ICommunicator.Send through SendCommand, dropping the result.
        ''' </summary>
        Public Sub Send(ByVal Message As String) Implements ICommunicator.Send
            SendCommand(Message)
        End Sub
#End Region

    End Class
#End Region

#Region "Managers events"
    Public Event skypeAPIConnectionStatus(ByVal message As String)
    ''' <summary>
    ''' Raised with every raw reply before it is parsed.
    ''' </summary>
    Public Event skypeRespond(ByVal message As String)
    Public Event skypeCallFailure(ByVal FailMessage As String)
    Public Event skypeIncommingCall(ByVal Handle As String)
    Public Event skypeCallInProgress(ByVal handle As String)
    Public Event skypeCallEnded(ByVal handle As String)
    Public Event skypeOnlineStatusChanged(ByVal status As SkypeOnlineStatus)
    Public Event skypeUserInfoChanged(ByVal userInfo As SkypeUser)
    Public Event skypeUserRemoved(ByVal handle As String)
    Public Event skypeUserAdded(ByVal info As SkypeUser)
    Public Event skypeContactsLoaded()
    Public Event skypeProfileLoaded()
    Public Event skypeOutCreditChanged(ByVal SkypeOutCredit As Double)
    Public Event ChatMessageRead(ByVal message As SkypeChatMessage)
#End Region

#Region "Private events"

    Private Event ReadyToJoinConference()
    Private Event ContactsRead(ByVal cList As String)
    Private Event UserInfoRead(ByVal handle As String)
    ''' <summary>
    ''' Raised by the reply dispatcher and handled by the managers through the handlers added in the
    ''' constructor.
    ''' </summary>
    Private Event ContactsMessage As MessageEventHandler
    Private Event ContactListMessage As MessageEventHandler
    Private Event ProfileMessage As MessageEventHandler

#End Region

#Region "Types declaration"
    ''' <summary>
    ''' A value type: copies read from the call dictionary must be assigned back for changes to
    ''' stick.
    ''' </summary>
    Public Structure SkypeCall
        Public Id As Int32
        Public PartnerHandle As String
        Public ConfId As Int32
        Public Status As SkypeCallStatus
        Public Type As SkypeCallType
    End Structure

    ''' <summary>
    ''' Also a value type, filled in over three replies while stored in the chat dictionary.
    ''' </summary>
    Public Structure SkypeChatMessage
        Public Id As String
        Public PartnerHandle As String
        Public Body As String
    End Structure

    Private Enum skypeCommandInitiator
        Skype
        API
    End Enum

    Public Enum skypeAPIStatus
        Connected
        NoConnection
    End Enum

#End Region
End Class
End Namespace
