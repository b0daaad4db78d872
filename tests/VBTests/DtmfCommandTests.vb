Imports System.Reflection
Imports VelvaVan

''' <summary>
''' The GSM caller's keypad commands (Skype_Call) on the program's main window, with its settings
''' model on a copy of the settings files. The Skype manager is not attached, so what it would
''' send is dropped; the window's log and the settings tell what was done.
''' </summary>
Public Class DtmfCommandTests

    <Fact>
    Public Sub KeypadCommandsSetTheStatusAndTheSmartphoneAndDialNumbers()
        Dim main As MainForm = Checkout.MainWindow()
        Dim inits As New ProgramInits
        inits.ReadLocalSettings()
        inits.Setups.DisableWeb = True
        main.SetModel(inits)
        main.mSkype = New Skype.SkypeManager
        Dim log As Windows.Forms.Control = main.Controls.Find("txtBoxLog", True)(0)
        Dim keyed As Action(Of String) = Sub(keys) GetType(MainForm).GetMethod("Skype_Call", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main, {keys})

        keyed("045#")
        Assert.Contains("Online status changed to: DoNotDisturb", log.Text)
        keyed("061#")
        Assert.True(inits.Setups.MyPhoneIsSmartPhone)
        keyed("060#")
        Assert.False(inits.Setups.MyPhoneIsSmartPhone)
        keyed("0044123456#")
        Assert.Contains("Place CALL to: 0044123456", log.Text)

        ' "06" takes over the one call in progress: one missed entry becomes received.
        Dim skypeSays As Action(Of String) = Sub(line) GetType(Skype.SkypeManager).GetMethod("SkypeRespondManager", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main.mSkype, {line})
        skypeSays("CALL 1001 STATUS ROUTING")
        skypeSays("CALL 1001 STATUS INPROGRESS")
        Dim calls As CallRegister = CType(GetType(MainForm).GetField("ModemCallRegister", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main), CallRegister)
        calls.AddMissedCall("alice.example")
        calls.AddMissedCall("bob.example")
        keyed("06#")
        Assert.Equal(1, calls.MissedCount)
        Assert.Equal(1, calls.ReceivedCount)

        ' A command that fails, "02" with no call digits, dials nothing.
        keyed("02#")
        Assert.Equal(0, calls.DialedCount)
    End Sub

    <Fact>
    Public Sub SmsWithThePasswordCallsTheSkypeNameItGivesOrTheSender()
        Dim main As MainForm = Checkout.MainWindow()
        main.MyInits.ReadLocalSettings()
        main.MyInits.Setups.SMSAccessDisable = False
        main.MyInits.Setups.SMSAccessPassword = "secret"
        main.mSkype = New Skype.SkypeManager
        Dim initiator As MainForm.MyInitiators = main.Initiator
        Dim placed As Queue(Of String) = CType(GetType(Skype.SkypeManager).GetField("skypeUsersQueue", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main.mSkype), Queue(Of String))
        Dim sms As Action(Of String) = Sub(body) GetType(MainForm).GetMethod("mModem_ModemSMS", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main, {Nothing, New ModemSMSEventArg(Modem.ModemSMSStateEnum.Unread, body, "+359888123456")})

        sms("secret;0888123456;alice.example")
        Assert.Equal("alice.example", placed.Dequeue())
        sms("secret;0888123456;")
        Assert.Equal("00+359888123456", placed.Dequeue())
        sms("secret")
        Assert.Empty(placed)
        main.MyInits.Setups.SMSAccessDisable = True
        main.Initiator = initiator
    End Sub

End Class
