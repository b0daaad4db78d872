Option Strict Off
Option Explicit On

Imports System.IO.Ports

Namespace VelvaVan

''' <summary>
''' Carries one modem line without its CR or LF. ModemPort never posts an empty one.
''' </summary>
Public Class COMPortResponseEventArgs

    Inherits EventArgs

    Private mMessage As String

    Public Sub New(ByVal Message As String)

        mMessage = Message

    End Sub

    Public ReadOnly Property Message() As String

        Get

            Message = mMessage

        End Get

    End Property

End Class

Public Class ModemInfo

    Private _Port As String
    Private _IMEI As String

    Public Sub New(ByVal port As String, ByVal IMEI As String)
        _Port = port
        _IMEI = IMEI
    End Sub

    Public Property Port() As String
        Get
            Return _Port
        End Get
        Set(ByVal value As String)
            _Port = value
        End Set
    End Property

    Public Property IMEI() As String
        Get
            Return _IMEI
        End Get
        Set(ByVal value As String)
            _IMEI = value
        End Set
    End Property

End Class

Public Class ModemPort

    Private _serialPort As SerialPort
    Private mModems As New List(Of ModemInfo)
    Private ConnectedPort As String = String.Empty 'Holds connected port. If = vbNullString, no connected Port
    Private ModemData As New System.Text.StringBuilder
    Private Context As System.Threading.SynchronizationContext

    ''' <summary>
    ''' Mono never raises SerialPort.DataReceived, so there the open port is polled and what it
    ''' holds goes to the same handler, one poll at a time.
    ''' </summary>
    Private PollTimer As System.Threading.Timer
    Private Shared ReadOnly OnMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
    Private Sub PollPort(ByVal state As Object)
        Dim timer As System.Threading.Timer = CType(state, System.Threading.Timer)
        Try
            If _serialPort.IsOpen AndAlso _serialPort.BytesToRead > 0 Then SerialDataReceived(_serialPort, Nothing)
            timer.Change(50, System.Threading.Timeout.Infinite)
        Catch ex As Exception
        End Try
    End Sub

    'COMPortResponse Event
    Public Event COMPortResponse(ByVal Sender As Object, ByVal e As COMPortResponseEventArgs)
    Protected Sub OnCOMPortResponse(ByVal Message As String)

        'Raise the event
        RaiseEvent COMPortResponse(Me, New COMPortResponseEventArgs(Message))

    End Sub

    'COMPortDisconnected Event
    Public Event COMPortDisconnected As EventHandler
    Protected Sub OnCOMPortDisconnected()

        'Raise the event
        RaiseEvent COMPortDisconnected(Me, New EventArgs)

    End Sub
    Protected Sub COMPortEventWrapper(ByVal state As Object)
        Dim ModemResponse As String = CType(state, String)
        OnCOMPortResponse(ModemResponse)
    End Sub
    Protected Sub COMPortDisconnectedEventWrapper(ByVal state As Object)
        OnCOMPortDisconnected()
    End Sub


    ''' <summary>
    ''' Context must not end up Nothing, because disconnects and responses are posted to it. Either
    ''' pass a context or construct on a thread that has one, such as the Windows Forms UI thread.
    ''' </summary>
    Public Sub New(ByVal MainContext As System.Threading.SynchronizationContext)

        If Not (MainContext Is Nothing) Then
            Context = MainContext
        Else
            Context = System.Threading.SynchronizationContext.Current
        End If
    End Sub

    ''' <summary>
    ''' Clears the previous results and probes every serial port in turn. Returns True if at least
    ''' one modem answered with a known IMEI.
    ''' </summary>
    Public Function CheckForModems() As Boolean

        Dim IMEI As String = String.Empty

        mModems.Clear()

        Dim strPortName As String

        For Each strPortName In IO.Ports.SerialPort.GetPortNames

            If IsPortAModem(strPortName, IMEI) Then
                mModems.Add(New ModemInfo(strPortName, IMEI))
            End If

        Next

        Return mModems.Count > 0

    End Function

    Public Function CheckForModem(ByVal Port As String) As Boolean
        Dim IMEI As String = String.Empty

        mModems.Clear()


        If IsPortAModem(Port, IMEI) Then
            mModems.Add(New ModemInfo(Port, IMEI))
        End If

        Return mModems.Count > 0

    End Function

    ''' <summary>
    ''' Opens the port, asks for the IMEI and matches it against known prefixes. Any exception, such
    ''' as a port in use or missing, yields False. IMEI is reset first and is non-empty only on
    ''' success.
    ''' </summary>
    Private Function IsPortAModem(ByVal Port As String, ByRef IMEI As String) As Boolean

        IsPortAModem = False

        Dim j As Integer
        Dim mStr As String
        Dim th As String


        IMEI = String.Empty
        Try

            ' InitPort replaces _serialPort with a new instance. The Finally block disposes it, so
            ' after probing _serialPort refers to a disposed port until COMPortOpen.
            InitPort(_serialPort)
            _serialPort.PortName = Port

            Try

                With _serialPort

                    .Open()

                    'Turn off echo, so AT command is not echoed back. Otherwise, the modem's
                    ' response is "AT<cr>-MODEL NAME goes HERE<CR><LF>OK<CR><LF>"
                    .WriteLine("ATE0" & vbCr & vbLf)

                    'Sleep until ATE0 command response is received
                    System.Threading.Thread.Sleep(200)

                    'Clear the port's buffer
                    While True
                        Try
                            th = _serialPort.ReadLine
                        Catch ex As Exception

                            Exit While

                        End Try
                    End While

                    'Try to get the IMEI.
                    .WriteLine("AT+GSN" & vbCr & vbLf)

                    'Sleep until AT command response is received
                    System.Threading.Thread.Sleep(200)

                    'Process responses and wait until we time out
                    While True

                        Try

                            'Discard any other unwanted modem responses
                            mStr = _serialPort.ReadLine()

                            'Look for a known IMEI prefix
                            j = InStr(mStr, "35771300", CompareMethod.Binary)
                            If j > 0 Then
                                'Discard extraneous characters
                                IMEI = Mid(mStr, j, 15)

                                'Selected modem is known IMEI modem
                                Exit While

                            Else ' If answer was not a known IMEI Modem.

                                j = InStr(mStr, "35152501", CompareMethod.Binary)
                                If j > 0 Then
                                    'Discard extraneous characters
                                    IMEI = Mid(mStr, j, 15)

                                    'Selected modem is known IMEI modem
                                    Exit While

                                End If

                                j = InStr(mStr, "35357901", CompareMethod.Binary)
                                If j > 0 Then
                                    'Discard extraneous characters
                                    IMEI = Mid(mStr, j, 15)

                                    'Selected modem is known IMEI modem
                                    Exit While

                                End If

                                ' From this prefix on, a match does not leave the loop. Reading
                                ' continues until a ReadLine timeout, and a later matching line
                                ' replaces IMEI.
                                j = InStr(mStr, "35568901", CompareMethod.Binary)
                                If j > 0 Then
                                    'Discard extraneous characters
                                    IMEI = Mid(mStr, j, 15)

                                    'Selected modem is known IMEI modem

                                End If

                                j = InStr(mStr, "35826601", CompareMethod.Binary)
                                If j > 0 Then
                                    'Discard extraneous characters
                                    IMEI = Mid(mStr, j, 15)

                                    'Selected modem is known IMEI modem

                                End If

                                j = InStr(mStr, "35958501", CompareMethod.Binary)
                                If j > 0 Then
                                    'Discard extraneous characters
                                    IMEI = Mid(mStr, j, 15)

                                    'Selected modem is known IMEI modem

                                End If

                                j = InStr(mStr, "359586", CompareMethod.Binary)
                                If j > 0 Then
                                    'Discard extraneous characters
                                    IMEI = Mid(mStr, j, 15)

                                    'Selected modem is known IMEI modem

                                End If

                            End If

                        Catch ex As Exception

                            Exit While

                        End Try

                    End While

                    IsPortAModem = IMEI <> String.Empty

                End With

            Finally

                If Not _serialPort Is Nothing Then
                    _serialPort.Dispose()
                End If

            End Try


        Catch ex As IO.IOException

            IsPortAModem = False
        Catch ex As UnauthorizedAccessException
            IsPortAModem = False
        Catch ex As Exception

            IsPortAModem = False

        End Try

    End Function

    ''' <summary>
    ''' ByRef is needed because a new SerialPort is assigned to the caller's variable. Settings are
    ''' 115200 baud, 8N1, no handshake.
    ''' </summary>
    Private Sub InitPort(ByRef mSerialPort As SerialPort)

        mSerialPort = New SerialPort()

        '33600, 57600, 115200
        '38400, 76800,
        mSerialPort.BaudRate = 115200
        mSerialPort.Parity = Parity.None
        mSerialPort.DataBits = 8
        mSerialPort.StopBits = StopBits.One
        mSerialPort.Handshake = Handshake.None
        mSerialPort.RtsEnable = False

        mSerialPort.ReadTimeout = 300
        mSerialPort.WriteTimeout = 300

    End Sub

    Public Sub COMPortOpen()

        If mModems.Count > 0 Then

            ' Opens the first modem found by the last probe. Does nothing if none was found.
            COMPortOpen(mModems(0).Port)

        End If

    End Sub

    Public Sub COMPortOpen(ByVal Port As String)

        InitPort(_serialPort)

        _serialPort.PortName = Port

        'Try to close event handlers for port
        RemoveHandler _serialPort.DataReceived, AddressOf SerialDataReceived
        RemoveHandler _serialPort.ErrorReceived, AddressOf SerialErrorReceived

        ' ConnectedPort and the handlers are set only after Open succeeds. A failure is logged and
        ' not rethrown, and the previous ConnectedPort is kept.
        Try
            _serialPort.Open()


            'Store Port Information
            ConnectedPort = Port

            AddHandler _serialPort.DataReceived, AddressOf SerialDataReceived
            AddHandler _serialPort.ErrorReceived, AddressOf SerialErrorReceived
            If OnMono Then
                If PollTimer IsNot Nothing Then PollTimer.Dispose()
                PollTimer = New System.Threading.Timer(AddressOf PollPort)
                PollTimer.Change(50, System.Threading.Timeout.Infinite)
            End If

        Catch ex As Exception

            Console.WriteLine("Port: {0} Could not be opened!", Port)
            DebugLogger.ExeptionLogger(ex.ToString)

        End Try

    End Sub

    Public Sub COMPortReconnect()

        'Check if we can reconnect to the port to MOBITEX
        If ConnectedPort <> vbNullString Then
            COMPortOpen(ConnectedPort)
        End If

    End Sub

    Public Sub COMPortClose()

        If PollTimer IsNot Nothing Then PollTimer.Dispose() : PollTimer = Nothing
        If _serialPort IsNot Nothing Then

            'Remove our data and error event handlers.
            RemoveHandler _serialPort.DataReceived, AddressOf SerialDataReceived
            RemoveHandler _serialPort.ErrorReceived, AddressOf SerialErrorReceived

            ' Errors here are ignored because the port may already be gone after a device loss; the
            ' port is disposed either way.
            Try
                _serialPort.DiscardInBuffer()
                _serialPort.DiscardOutBuffer()
            Catch ex As Exception
            End Try
            Try
                _serialPort.Dispose()
            Catch ex As Exception
            End Try

        End If


    End Sub
    ''' <summary>
    ''' Called from the DataReceived thread or SendCommand. The disconnect event reaches subscribers
    ''' on the context's thread.
    ''' </summary>
    Private Sub COMPortCloseUnexpectedly()

        COMPortClose()

        'Raise the COM Port Disconnected Event in Main Thread
        Context.Post(AddressOf COMPortDisconnectedEventWrapper, Nothing)

        'Write to the log.
        DebugLogger.ExeptionLogger("" & vbCrLf & "Unexpected Close" & vbCrLf & "")

    End Sub

    Private Sub OnUnhandledException(ByVal Sender As Object, ByVal e As System.UnhandledExceptionEventArgs)

    End Sub

    ''' <summary>
    ''' True only means the write did not throw. No reply is awaited.
    ''' </summary>
    Public Function PortRespond() As Boolean

        PortRespond = False

        Try

            _serialPort.WriteLine("AT" & vbCr & vbLf)
            PortRespond = True

        Catch ex As Exception

            PortRespond = False
        End Try

    End Function

    Public Sub SendCommand(ByVal Command As String)

        Try


            If _serialPort IsNot Nothing AndAlso _serialPort.IsOpen Then

                ' WriteLine also appends the port's NewLine, LF by default, after the CR LF given
                ' here.
                _serialPort.WriteLine(Command & vbCr & vbLf)
                ' Gives the modem time before another command can be written. This blocks the
                ' calling thread for 200 ms.
                System.Threading.Thread.Sleep(200)


            End If

        Catch ex As IO.IOException
            DebugLogger.ExeptionLogger(ex.ToString)
            COMPortCloseUnexpectedly()
        Catch ex As UnauthorizedAccessException
            DebugLogger.ExeptionLogger(ex.ToString)
            COMPortCloseUnexpectedly()
        Catch ex As Exception
            DebugLogger.ExeptionLogger(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Reads whatever bytes have arrived and splits them into CR-terminated lines. Each non-empty
    ''' line becomes one COMPortResponse event.
    ''' </summary>
    Private Sub SerialDataReceived(ByVal Sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs)

        Dim sInput As String = String.Empty
        Dim iAsc As Integer
        Dim ScannedChar As Integer
        Dim LastProcessedChar As Integer

        'Read the next responses and fire Events
        Try

            Dim numBytes As Integer
            Dim byteBuffer() As Byte

            numBytes = _serialPort.BytesToRead
            ReDim byteBuffer(numBytes)
            numBytes = _serialPort.Read(byteBuffer, 0, numBytes)

            ' ASCII decoding turns bytes above 127 into "?".
            sInput = System.Text.Encoding.ASCII.GetString(byteBuffer, 0, numBytes)

        Catch ex As TimeoutException
            DebugLogger.ExeptionLogger(ex.ToString)
            COMPortCloseUnexpectedly()
            Exit Sub
        Catch ex As IO.IOException
            DebugLogger.ExeptionLogger(ex.ToString)
            COMPortCloseUnexpectedly()
            Exit Sub
        Catch ex As Exception
            DebugLogger.ExeptionLogger(ex.ToString)
            Exit Sub
        End Try


        ScannedChar = 0
        LastProcessedChar = 0
        iAsc = 0

        ' A chunk that begins with CR LF while no text is held, or with LF, resets the buffer. It
        ' also strips an LF whose CR arrived in the previous read, keeping it out of the next
        ' line. A CR LF after held text ends that text, and the loop below posts it as a line.
        If sInput.StartsWith(vbCr & vbLf) AndAlso ModemData.Length = 0 Then
            ModemData.Remove(0, ModemData.ToString.Length)
            ModemData.Append(sInput, 2, sInput.Length - 2)
        ElseIf sInput.StartsWith(vbLf) Then
            ModemData.Remove(0, ModemData.ToString.Length)
            ModemData.Append(sInput, 1, sInput.Length - 1)
        Else
            ModemData.Append(sInput)
        End If

        ' Only CR ends a line, and an LF right after it is skipped. Example: buffer "+CSQ: 1" plus
        ' input "5,99" & CR & LF gives the single line "+CSQ: 15,99". Empty lines are not posted.
        For iAsc = 0 To ModemData.ToString.Length - 1
            If ModemData(iAsc) = vbCr Then
                sInput = ModemData.ToString(LastProcessedChar, iAsc - LastProcessedChar)

                If sInput <> String.Empty Then
                    ' DataReceived runs on a thread-pool thread, so each line is posted to the
                    ' captured context rather than raised here.
                    Context.Post(AddressOf COMPortEventWrapper, sInput)
                End If

                If iAsc < ModemData.ToString.Length - 1 AndAlso ModemData(iAsc + 1) = vbLf Then
                    ScannedChar = iAsc + 2
                    LastProcessedChar = iAsc + 2
                    iAsc = iAsc + 1
                Else
                    ScannedChar = iAsc + 1

                    LastProcessedChar = iAsc + 1
                End If
            End If
        Next iAsc

        ' ScannedChar is the end of the last complete line. Text after it stays buffered for the
        ' next DataReceived call.
        ModemData = ModemData.Remove(0, ScannedChar)

    End Sub


    Private Sub SerialErrorReceived(ByVal Sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs)

        DebugLogger.ExeptionLogger(e.EventType.ToString)

    End Sub

    ''' <summary>
    ''' Returns the internal list itself, so changes made by callers affect COMPortOpen().
    ''' </summary>
    Public ReadOnly Property Modems() As List(Of ModemInfo)

        Get

            Return mModems

        End Get

    End Property

    ''' <summary>
    ''' The port last opened successfully. It keeps its value after the port is closed.
    ''' </summary>
    Public ReadOnly Property CurrentModemPort() As String

        Get

            CurrentModemPort = ConnectedPort

        End Get

    End Property

End Class

End Namespace
