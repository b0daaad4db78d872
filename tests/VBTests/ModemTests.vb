Imports System.Threading
Imports System.Windows.Forms
Imports VelvaVan

''' <summary>
''' Modem, with its port manager, against the GSM modem stand-in on a pseudo-terminal (opened
''' through the pty shim), connected manually to the stand-in's port.
''' </summary>
Public Class ModemTests
    Implements IClassFixture(Of ModemStandIn), IDisposable

    ''' <summary>
    ''' Shared by every test in the class through IClassFixture; Dispose puts it back into its plain
    ''' state after each test.
    ''' </summary>
    Private mStandIn As ModemStandIn
    Private mModem As Modem
    ''' <summary>
    ''' The event handlers append one line per event here, and the tests wait on its contents.
    ''' </summary>
    Private mSeen As New List(Of String)

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own Modem and an empty
    ''' mSeen with the same ModemStandIn.
    ''' </summary>
    Public Sub New(ByVal standIn As ModemStandIn)
        mStandIn = standIn
        ' Installed before New Modem, so the modem's events reach the handlers through
        ' ThreadContext and run on this thread while StandIn.WaitFor pumps messages.
        SynchronizationContext.SetSynchronizationContext(New ThreadContext())
        mModem = New Modem()
        AddHandler mModem.ModemError, Sub(sender, e) mSeen.Add("error " & e.ModemError.ToString())
        AddHandler mModem.ModemSIMStatus, Sub(sender, e) mSeen.Add("sim " & e.ModemSIMStatus.ToString())
        AddHandler mModem.ModemCall, Sub(sender, e) mSeen.Add("call " & e.ModemCallState.ToString() & " " & e.IncommingNumber)
        AddHandler mModem.ModemSMSReceived, Sub(sender, e) mSeen.Add("sms " & e.IncommingNumber & ": " & e.SMSBody)
    End Sub

    ''' <summary>
    ''' ManualDetect makes Connect use the given port; waiting for "sim OK" means the SIM was read
    ''' before the test goes on.
    ''' </summary>
    Private Sub Connect()
        mModem.ConnectionType = Modem.ModemConnectionTypeEnum.ManualDetect
        mModem.Connect(ModemStandIn.Port)
        Assert.True(StandIn.WaitFor(Function() mSeen.Contains("sim OK")))
    End Sub

    <Fact>
    Public Sub ConnectsAndReadsTheModemAndItsNetwork()
        ' Set before connecting, so the operator name is there when the modem reads its network.
        mStandIn.Control("OPERATOR Test Net")
        Connect()
        ' The operator and a Signal of 21 can come in after "sim OK", so this waits for them
        ' rather than asserting at once.
        Assert.True(StandIn.WaitFor(Function() mModem.MobileOperator = "Test Net" AndAlso mModem.Signal = 21))
        Assert.Equal("357713001234567", mModem.IMEI)
        Assert.Equal(Modem.ModemState.Idle, mModem.State)
        Assert.Contains("error NoError", mSeen)
    End Sub

    <Fact>
    Public Sub AsksForThePinBlocksOnTheThirdWrongOneAndIsReadyAfterThePuk()
        ' Connect() is not used here, since it waits for "sim OK" and a SIM asking for its PIN
        ' never gives that.
        mStandIn.Control("SIM PIN")
        mModem.Connect(ModemStandIn.Port)
        Assert.True(StandIn.WaitFor(Function() mModem.SIMState = Modem.ModemSIMStatusEnum.PINRequired))
        ' Three wrong PINs in a row make the SIM ask for the PUK.
        For Each wrong As String In {"1111", "2222", "3333"}
            mModem.EnterPIN(wrong)
        Next
        Assert.True(StandIn.WaitFor(Function() mModem.SIMState = Modem.ModemSIMStatusEnum.PUKRequired))
        ' The PUK comes with a new PIN, 4321, which the reconnect below must accept.
        mModem.EnterPUK("12345678", "4321")
        Assert.True(StandIn.WaitFor(Function() mModem.SIMState = Modem.ModemSIMStatusEnum.OK))
        ' SilentDisconnect lets the same Modem connect again to the same port.
        mModem.SilentDisconnect()
        mStandIn.Control("SIM PIN")
        mModem.Connect(ModemStandIn.Port)
        Assert.True(StandIn.WaitFor(Function() mModem.SIMState = Modem.ModemSIMStatusEnum.PINRequired))
        mModem.EnterPIN("4321")
        Assert.True(StandIn.WaitFor(Function() mModem.SIMState = Modem.ModemSIMStatusEnum.OK))
    End Sub

    <Fact>
    Public Sub AnswersACallThatRingsUntilTheCallerHangsUp()
        Connect()
        mStandIn.Control("RING +359888123456")
        Assert.True(StandIn.WaitFor(Function() mSeen.Contains("call Ringing +359888123456")))
        Assert.Equal("+359888123456", mModem.OtherPartNumber)
        ' AnswerACall sets the state at once, so it is checked without waiting.
        mModem.AnswerACall()
        Assert.Equal(Modem.ModemState.InProgress, mModem.State)
        mStandIn.Control("HANGUP")
        ' The trailing space is the empty number of an event that carries no caller.
        Assert.True(StandIn.WaitFor(Function() mSeen.Contains("call NoCarrier ")))
        Assert.Equal(Modem.ModemState.Idle, mModem.State)
    End Sub

    <Fact>
    Public Sub FollowsACallOutUntilItIsAnsweredOrBusy()
        Connect()
        mModem.MakeACall("0888123456")
        ' MakeACall sets Routing before it returns; Ringing comes only once the modem reports it.
        Assert.Equal(Modem.ModemState.Routing, mModem.State)
        Assert.True(StandIn.WaitFor(Function() mModem.State = Modem.ModemState.Ringing))
        mStandIn.Control("ANSWER")
        Assert.True(StandIn.WaitFor(Function() mSeen.Contains("call InProgress ")))
        Assert.Equal(Modem.ModemState.InProgress, mModem.State)
        ' The first call is ended before the second, so the BUSY answer is for a new call.
        mModem.EndACall()
        mModem.MakeACall("0888123456")
        mStandIn.Control("BUSY")
        Assert.True(StandIn.WaitFor(Function() mSeen.Contains("call Busy ")))
        Assert.Equal(Modem.ModemState.Idle, mModem.State)
    End Sub

    <Fact>
    Public Sub ReadsAnArrivingSms()
        Connect()
        mStandIn.Control("SMS +359888123456 secret;0888123456;alice.example")
        Assert.True(StandIn.WaitFor(Function() mSeen.Exists(Function(line) line.StartsWith("sms "))))
        ' The expected line has a space where the sender's "+" was, so the number reaches the
        ' event without its plus sign.
        Assert.Equal("sms  359888123456: secret;0888123456;alice.example", mSeen.Find(Function(line) line.StartsWith("sms ")))
    End Sub

    <Fact>
    Public Sub LosesTheModemWhenItIsPulledOutAndConnectsAgainWhenItIsBack()
        Connect()
        ' Cleared so that the "sim OK" awaited below can only come from the reconnect after PLUG.
        mSeen.Clear()
        mStandIn.Control("UNPLUG")
        Assert.True(StandIn.WaitFor(Function() mSeen.Contains("error ConnectionLost")))
        Assert.Equal(Modem.ModemState.Unplugged, mModem.State)
        mStandIn.Control("PLUG")
        Assert.True(StandIn.WaitFor(Function() mSeen.Contains("sim OK")))
        Assert.Equal(Modem.ModemState.Idle, mModem.State)
    End Sub

    ''' <summary>
    ''' Runs what is posted to it on the thread that made it, when that thread's message loop runs
    ''' (StandIn.WaitFor), as the program's window thread runs the modem's events. Mono's
    ''' WindowsFormsSynchronizationContext posts to the thread of the first one made.
    ''' </summary>
    Private Class ThreadContext
        Inherits SynchronizationContext

        Private mControl As New Control

        Public Sub New()
            ' BeginInvoke needs a window handle: CreateControl and reading Handle make one on this
            ' thread, the one that later pumps messages.
            mControl.CreateControl()
            Dim handle As IntPtr = mControl.Handle
        End Sub

        ''' <summary>
        ''' Only Post is overridden; Send keeps the base behaviour.
        ''' </summary>
        Public Overrides Sub Post(ByVal d As SendOrPostCallback, ByVal state As Object)
            mControl.BeginInvoke(d, state)
        End Sub
    End Class

    ''' <summary>
    ''' Puts the shared ModemStandIn back into its plain state (plugged, SIM ready, no call) for the
    ''' next test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        mModem.SilentDisconnect()
        mStandIn.Control("PLUG")
        mStandIn.Control("SIM READY")
        mStandIn.Control("HANGUP")
    End Sub

End Class

''' <summary>
''' Sound's mixer search and settings through the winmm mixer stand-in.
''' </summary>
Public Class SoundTests

    <Fact>
    Public Sub FindsTheUsbHeadsetAndSetsItsLines()
        Dim mixer As New Sound
        Dim name As String = Nothing
        ' Starts at -1 and name at Nothing, so the asserts show that the ByRef calls filled them
        ' in.
        Dim id As Integer = -1
        Assert.True(mixer.HasUSBAudion())
        mixer.GetUSBAudioName(name)
        mixer.GetUSBAudioID(id)
        Assert.Equal("C-Media USB Headphone Set", name)
        Assert.Equal(0, id)
        ' These calls have no asserts: the test needs only that they run without throwing.
        mixer.SetSound(True)
        mixer.SetVolume(70)
        mixer.SetMicVolume(50)
        ' With another device name the search finds nothing, so it matches by DeviceToSearch.
        mixer.DeviceToSearch = "Other Headset"
        Assert.False(mixer.HasUSBAudion())
    End Sub

End Class
