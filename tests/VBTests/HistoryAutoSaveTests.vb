Imports System.IO
Imports System.Reflection
Imports VelvaVan

''' <summary>
''' History > Auto Save: the main window's timer writes the log into the program's folder once the
''' chosen period has passed since the last write.
''' </summary>
Public Class HistoryAutoSaveTests

    <Fact>
    Public Sub WritesTheLogOnlyOnceTheWeekHasPassed()
        Dim main As MainForm = Checkout.MainWindow()
        ' My.MySettings.Default is one shared instance, so these values outlive the test; the Save
        ' at the end stores LogAutoSave False so later starts don't auto-save.
        Dim settings As Object = GetType(MainForm).Assembly.GetType("My.MySettings").GetProperty("Default").GetValue(Nothing)
        Dim setting As Action(Of String, Object) = Sub(name, value) settings.GetType().GetProperty(name).SetValue(settings, value)
        ' MyPath is the folder the timer writes Log_*.txt files into, read from the window itself
        ' so the test looks where the program writes.
        Dim folder As String = CStr(GetType(MainForm).GetField("MyPath", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(main))
        Dim tick As Action = Sub() GetType(MainForm).GetMethod("tmrLogAutoSave_Tick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main, {Nothing, EventArgs.Empty})
        main.Controls.Find("txtBoxLog", True)(0).Text = "CALL from number: 0888123456"
        setting("LogAutoSave", True)
        setting("LogAutoSavePeriod", "Week")

        ' Three days is less than the Week period, so the tick must write nothing.
        setting("LogAutoSaveLast", Date.Now.AddDays(-3))
        tick()
        Assert.Empty(Directory.GetFiles(folder, "Log_*.txt"))
        ' Eight days is past the week, so this tick writes the log text to one file.
        setting("LogAutoSaveLast", Date.Now.AddDays(-8))
        tick()
        Dim written() As String = Directory.GetFiles(folder, "Log_*.txt")
        Assert.Equal("CALL from number: 0888123456", File.ReadAllText(Assert.Single(written)))
        ' This tick comes with no time passed since the write, so the folder must still hold only
        ' one log file.
        tick()
        Assert.Single(Directory.GetFiles(folder, "Log_*.txt"))
        setting("LogAutoSave", False)
        settings.GetType().GetMethod("Save").Invoke(settings, Nothing)
    End Sub

End Class
