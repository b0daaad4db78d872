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
    End Sub

End Class
