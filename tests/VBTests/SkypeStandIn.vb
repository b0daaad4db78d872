Imports System.Diagnostics
Imports System.IO
Imports System.Net.Sockets

''' <summary>
''' Test helper: runs the Skype client stand-in (stubs/Skype/skype.py) on free ports for the
''' test process, and sends it control lines.
''' </summary>
Public Class SkypeStandIn
    Implements IDisposable

    Private mProcess As Process
    Private mControlPort As Integer

    Public Sub New()
        Dim top As String = Checkout.Top()
        Dim apiPort As Integer = FreePort()
        mControlPort = FreePort()
        Environment.SetEnvironmentVariable("VELVAVAN_SKYPE_PORT", apiPort.ToString())
        Dim start As New ProcessStartInfo("python3", """" & Path.Combine(top, "stubs", "Skype", "skype.py") & """")
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        start.EnvironmentVariables("VELVAVAN_SKYPE_PORT") = apiPort.ToString()
        start.EnvironmentVariables("VELVAVAN_SKYPE_CONTROL_PORT") = mControlPort.ToString()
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
    ''' Runs the message loop until the condition holds, for ten seconds at most.
    ''' </summary>
    Public Shared Function WaitFor(ByVal condition As Func(Of Boolean)) As Boolean
        Dim until As DateTime = DateTime.Now.AddSeconds(10)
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
    End Sub
End Class
