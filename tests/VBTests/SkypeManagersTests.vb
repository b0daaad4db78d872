Imports VelvaVan
Imports VelvaVan.Skype

''' <summary>
''' The profile and contacts replies, as SkypeManager hands them to its managers.
''' </summary>
Public Class SkypeManagersTests

    ''' <summary>
    ''' Stands in for the Skype link: each command a manager sends is kept in order, so the tests
    ''' can compare the exact command sequence.
    ''' </summary>
    Private Class RecordingCommunicator
        Implements ICommunicator
        Public Sent As New List(Of String)
        Public Sub Send(ByVal Message As String) Implements ICommunicator.Send
            Sent.Add(Message)
        End Sub
    End Class

    <Fact>
    Public Sub ContactsAreFilledAndFreeOnesGetTheNextSpeedDial()
        Dim skype As New RecordingCommunicator
        Dim contacts As New ContactManager(skype)
        Dim added As New List(Of String)
        Dim loaded As Integer = 0
        ' The handlers record handles in the order ContactAdded fires and count how often
        ' ContactsLoaded is raised.
        AddHandler contacts.ContactAdded, Sub(sender, e) added.Add(e.mContactDetails.Handle)
        AddHandler contacts.ContactsLoaded, Sub(sender, e) loaded += 1

        contacts.StartFill()
        ' The list reply is split at ", " into handles, and for each handle in list order the
        ' manager asks for four attributes, after the opening SEARCH FRIENDS.
        contacts.ReadContactList("USERS alice, bob")
        Assert.Equal({"SEARCH FRIENDS", "GET USER alice FULLNAME", "GET USER alice DISPLAYNAME", "GET USER alice ONLINESTATUS", "GET USER alice SPEEDDIAL",
                      "GET USER bob FULLNAME", "GET USER bob DISPLAYNAME", "GET USER bob ONLINESTATUS", "GET USER bob SPEEDDIAL"}, skype.Sent.ToArray())
        skype.Sent.Clear()
        ' These are every reply except bob's SPEEDDIAL, so the fill is still one attribute short.
        ' Alice's DISPLAYNAME reply carries no value but still counts as answered.
        For Each reply As String In {"USER alice FULLNAME Alice Smith", "USER alice DISPLAYNAME", "USER alice ONLINESTATUS AWAY", "USER alice SPEEDDIAL 105",
                                     "USER bob FULLNAME Bob", "USER bob DISPLAYNAME Bobby", "USER bob ONLINESTATUS ONLINE"}
            contacts.ReadContact(reply, False)
        Next
        ' ContactsLoaded is held back until the last awaited attribute of the last contact
        ' arrives.
        Assert.Equal(0, loaded)
        ' Bob's speed dial comes back empty. Alice already holds 105, so the manager gives bob 106
        ' and sends it to Skype, and only then reports the list as loaded.
        contacts.ReadContact("USER bob SPEEDDIAL", False)

        Assert.Equal({"alice", "bob"}, added.ToArray())
        Assert.Equal(1, loaded)
        Assert.Equal({"SET USER bob SPEEDDIAL 106"}, skype.Sent.ToArray())
        Dim alice As SkypeUser = contacts.SkypeContacts(0)
        Assert.Equal("Alice Smith", alice.FullName)
        Assert.Equal(SkypeOnlineStatus.osAway, alice.OnlineStatus)
        ' GetHandle maps a speed dial back to its handle. The unassigned 107 gives an empty string
        ' rather than an error.
        Assert.Equal("bob", contacts.GetHandle(106))
        Assert.Equal("", contacts.GetHandle(107))

        ' Numbers already marked in the list count as used.
        Dim used As New BitArray(200)
        ' With 100 and 104 marked, the expected answer is 105 and not 101, so the gaps below the
        ' highest marked number are not reused.
        used(100) = True
        used(104) = True
        Assert.Equal(105, New AscendingAssign(used).NextFree())
    End Sub

    <Fact>
    Public Sub BuddyStatusAddsRemovesAndAutoAdds()
        Dim skype As New RecordingCommunicator
        Dim contacts As New ContactManager(skype)
        Dim removed As New List(Of String)
        AddHandler contacts.ContactRemoved, Sub(sender, e) removed.Add(e.mContactDetails.Handle)
        contacts.StartFill()
        contacts.ReadContactList("USERS alice")
        For Each reply As String In {"USER alice FULLNAME A", "USER alice DISPLAYNAME", "USER alice ONLINESTATUS ONLINE", "USER alice SPEEDDIAL 100"}
            contacts.ReadContact(reply, False)
        Next
        skype.Sent.Clear()

        ' Carol is not in the list. With the second argument False, her BUDDYSTATUS 2 is only
        ' read. With True, the same status is sent back to Skype as a SET command.
        contacts.ReadContact("USER carol BUDDYSTATUS 2", False)
        Assert.Empty(skype.Sent)
        contacts.ReadContact("USER carol BUDDYSTATUS 2", True)
        Assert.Equal({"SET USER carol BUDDYSTATUS 2"}, skype.Sent.ToArray())

        ' A BUDDYSTATUS 1 for a known contact raises ContactRemoved. The contact's slot is left as
        ' Nothing, so SkypeContacts keeps its length instead of shrinking.
        contacts.ReadContact("USER alice BUDDYSTATUS 1", False)
        Assert.Equal({"alice"}, removed.ToArray())
        Assert.Equal({Nothing}, contacts.SkypeContacts)
    End Sub

    <Fact>
    Public Sub CompactContactsRenumbersFromTheFirstFreeSpeedDial()
        Dim skype As New RecordingCommunicator
        Dim contacts As New ContactManager(skype)
        contacts.StartFill()
        contacts.ReadContactList("USERS a, b")
        For Each reply As String In {"USER a FULLNAME", "USER a DISPLAYNAME", "USER a ONLINESTATUS OFFLINE", "USER a SPEEDDIAL 140",
                                     "USER b FULLNAME", "USER b DISPLAYNAME", "USER b ONLINESTATUS OFFLINE", "USER b SPEEDDIAL 120"}
            contacts.ReadContact(reply, False)
        Next
        skype.Sent.Clear()
        ' a holds 140 and b holds 120, yet a gets 100 and b gets 101: numbers are handed out in
        ' list order, not in order of the old speed dials.
        contacts.CompactContacts()
        Assert.Equal({"SET USER a SPEEDDIAL 100", "SET USER b SPEEDDIAL 101"}, skype.Sent.ToArray())
    End Sub

    <Fact>
    Public Sub ProfileLoadsOnceAndThenReportsCreditChanges()
        Dim skype As New RecordingCommunicator
        Dim profiles As New ProfileManager(skype)
        Dim loaded As Integer = 0, creditChanges As Integer = 0
        AddHandler profiles.ProfileLoaded, Sub(sender, e) loaded += 1
        AddHandler profiles.SkypeOutCreditChanged, Sub(sender, e) creditChanges += 1

        ' GetProfile only sends requests; the profile fills as ReadProfile is fed the replies.
        profiles.GetProfile()
        Assert.Equal({"GET CURRENTUSERHANDLE", "GET PROFILE FULLNAME", "GET PROFILE PSTN_BALANCE", "GET PROFILE PSTN_BALANCE_CURRENCY"}, skype.Sent.ToArray())
        profiles.ReadProfile("CURRENTUSERHANDLE echo123")
        profiles.ReadProfile("PROFILE FULLNAME Echo Test")
        profiles.ReadProfile("PROFILE PSTN_BALANCE 1250")
        ' ProfileLoaded waits for the currency, the last of the four replies.
        Assert.Equal(0, loaded)
        profiles.ReadProfile("PROFILE PSTN_BALANCE_CURRENCY EUR")
        Assert.Equal(1, loaded)
        Assert.Equal(0, creditChanges)

        ' After the first load, a new balance raises SkypeOutCreditChanged and not ProfileLoaded
        ' again. The text 1000 is read into the balance as the number 1000.0.
        profiles.ReadProfile("PROFILE PSTN_BALANCE 1000")
        Assert.Equal(1, loaded)
        Assert.Equal(1, creditChanges)
        Assert.Equal("echo123", profiles.Profile.Handle)
        Assert.Equal("Echo Test", profiles.Profile.FullName)
        Assert.Equal(1000.0, profiles.Profile.PSTNBalance)
        Assert.Equal("EUR", profiles.Profile.PSTNBalanceCurrency)
    End Sub

End Class
