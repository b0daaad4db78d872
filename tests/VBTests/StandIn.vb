Imports System.Diagnostics
Imports System.IO
Imports System.Net.Sockets

''' <summary>
''' Test helper: runs a stand-in of stubs/ on free ports for the test process (each named setting
''' gets one, here and in the stand-in), and sends control lines to the last.
''' </summary>
Public Class StandIn
    Implements IDisposable

    Private mProcess As Process
    Private mControlPort As Integer

    Public Sub New(ByVal program As String, ByVal standIn As String, ByVal ParamArray portSettings() As String)
        Dim start As New ProcessStartInfo(program, """" & Path.Combine(Checkout.Top(), "stubs", standIn) & """")
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        For Each setting As String In portSettings
            mControlPort = FreePort()
            Environment.SetEnvironmentVariable(setting, mControlPort.ToString())
            start.EnvironmentVariables(setting) = mControlPort.ToString()
        Next
        mProcess = Process.Start(start)
        mProcess.StandardOutput.ReadLine()
    End Sub

    Public Sub Control(ByVal line As String)
        Using client As New TcpClient("127.0.0.1", mControlPort)
            Dim data() As Byte = Text.Encoding.UTF8.GetBytes(line & vbLf)
            client.GetStream().Write(data, 0, data.Length)
        End Using
    End Sub

    ''' <summary>
    ''' Runs the message loop until the condition holds, for ten seconds (or as many as given) at
    ''' most.
    ''' </summary>
    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until condition() OrElse DateTime.Now > until
            Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return condition()
    End Function

    Private Shared Function FreePort() As Integer
        Dim listener As New TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Return port
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        mProcess.Kill()
        mProcess.WaitForExit()
    End Sub
End Class

''' <summary>
''' The Skype client stand-in (stubs/Skype/skype.py).
''' </summary>
Public Class SkypeStandIn
    Inherits StandIn

    Public Sub New()
        MyBase.New("python3", Path.Combine("Skype", "skype.py"), "VELVAVAN_SKYPE_PORT", "VELVAVAN_SKYPE_CONTROL_PORT")
    End Sub
End Class

''' <summary>
''' The GSM modem stand-in (stubs/Modem/modem.py), its port linked in a folder of its own.
''' </summary>
Public Class ModemStandIn
    Inherits StandIn

    Public Shared ReadOnly Port As String = PortInFolder()

    Public Sub New()
        MyBase.New("python3", Path.Combine("Modem", "modem.py"), "VELVAVAN_MODEM_CONTROL_PORT")
    End Sub

    Private Shared Function PortInFolder() As String
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "velvavan-modem-" & Process.GetCurrentProcess().Id)).FullName
        Dim modemPort As String = Path.Combine(folder, "ttyACM0")
        Environment.SetEnvironmentVariable("VELVAVAN_MODEM_PORT", modemPort)
        Return modemPort
    End Function
End Class

''' <summary>
''' The web account's stand-in (stubs/WebServices) on the port of the program's settings.
''' </summary>
Public Class WebServicesStandIn
    Inherits StandIn

    Public Sub New()
        MyBase.New("mono", Path.Combine("WebServices", "bin", "Debug", "net48", "WebServices.exe"))
    End Sub
End Class
