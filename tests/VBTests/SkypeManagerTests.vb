Imports VelvaVan.Skype

''' <summary>
''' SkypeManager with its window messenger against the Skype client stand-in, through the native
''' window-message stand-in.
''' </summary>
Public Class SkypeManagerTests
    Implements IClassFixture(Of SkypeStandIn)

    Private mSkype As SkypeStandIn

    ''' <summary>
    ''' xUnit hands in one SkypeStandIn for the whole class.
    ''' </summary>
    Public Sub New(ByVal skype As SkypeStandIn)
        mSkype = skype
    End Sub

    <Fact>
    Public Sub AttachesLoadsProfileAndContactsFollowsCallsChatAndStatusAndReconnects()
        Dim manager As New SkypeManager
        Dim fills As Integer = 0
        Dim statuses As New List(Of String)
        Dim seen As New List(Of String)
        ' Counts contact loads: 1 after the first attach, 2 after reattaching following LOGOUT.
        AddHandler manager.skypeContactsLoaded, Sub() fills += 1
        AddHandler manager.skypeAPIConnectionStatus, Sub(status) statuses.Add(status)
        AddHandler manager.skypeIncommingCall, Sub(handle) seen.Add("ringing " & handle)
        AddHandler manager.skypeCallInProgress, Sub(handle) seen.Add("in progress " & handle)
        AddHandler manager.skypeCallEnded, Sub(handle) seen.Add("ended " & handle)
        AddHandler manager.ChatMessageRead, Sub(message) seen.Add("chat " & message.PartnerHandle & ": " & message.Body)

        manager.Connect()
        Assert.True(StandIn.WaitFor(Function() fills = 1))
        Assert.Equal("velvavan.user", manager.Profile.Handle)
        Assert.Equal(1000.0, manager.Profile.PSTNBalance)
        Dim contactHandles As New List(Of String)
        For Each contact As SkypeUser In manager.skypeGetContacts
            contactHandles.Add(contact.Handle & "=" & contact.SpeedDial)
        Next
        ' Speed dials run from 101 upward in the order of the listed contacts.
        Assert.Equal({"alice.example=101", "bob.example=102", "carol.example=103", "echo123=104"}, contactHandles.ToArray())

        mSkype.Control("RING bob.example")
        Assert.True(StandIn.WaitFor(Function() seen.Count = 1))
        mSkype.Control("ANSWER bob.example")
        Assert.True(StandIn.WaitFor(Function() seen.Count = 2))
        Assert.Equal(1, manager.skypeGetActiveCallsNumber)
        Assert.Equal("bob.example", manager("bob.example").PartnerHandle)
        mSkype.Control("HANGUP bob.example")
        Assert.True(StandIn.WaitFor(Function() seen.Count = 3))
        ' After the hang-up the call entry for bob.example stays, with Id -1.
        Assert.Equal(-1, manager("bob.example").Id)

        mSkype.Control("CHAT alice.example call me at home")
        Assert.True(StandIn.WaitFor(Function() seen.Count = 4))
        Assert.Equal({"ringing bob.example", "in progress bob.example", "ended bob.example", "chat alice.example: call me at home"}, seen.ToArray())

        manager.skypeSetOnlineStatus(SkypeOnlineStatus.osAway)
        Assert.True(StandIn.WaitFor(Function() manager.skypeUserStatus = SkypeOnlineStatus.osAway))
        ' No contact has speed dial 109, so PlaceCall returns an empty string and places nothing.
        Assert.Equal("", manager.PlaceCall(109))
        Assert.Equal("carol.example", manager.PlaceCall(103))
        ' The Id becomes positive once the client reports the new call.
        Assert.True(StandIn.WaitFor(Function() manager("carol.example").Id > 0))
        mSkype.Control("ANSWER carol.example")
        Assert.True(StandIn.WaitFor(Function() seen.Count = 5))
        Assert.Equal("in progress carol.example", seen(4))
        mSkype.Control("HANGUP carol.example")
        ' A call placed in the client itself gets its partner's handle too.
        mSkype.Control("CALL alice.example")
        Assert.True(StandIn.WaitFor(Function() manager("alice.example").Id > 0))
        mSkype.Control("HANGUP alice.example")

        ' LOGOUT drops the connection, and the manager goes through authorization again on its
        ' own.
        mSkype.Control("LOGOUT")
        Assert.True(StandIn.WaitFor(Function() fills = 2))
        Assert.Equal({"PENDING_AUTHORIZATION", "CONNECTED", "CONNECTION LOST", "PENDING_AUTHORIZATION", "CONNECTED"}, statuses.ToArray())
        ' Still 4 contacts after the reload, so a second fill doesn't add duplicates.
        Assert.Equal(4, manager.skypeGetContacts.Length)
    End Sub

End Class
