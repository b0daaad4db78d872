Namespace VelvaVan
''' <summary>
''' Wraps a NotifyIcon, cycles through Icons on tmrFlick, and re-raises the icon's mouse events with
''' this wrapper as sender.
''' </summary>
Public Class TrayNotifier
    Implements IDisposable

#Region "Members"

    WithEvents tmrTimeOut As New Timer
    WithEvents tmrFlick As New Timer
    WithEvents TrayIcon As NotifyIcon

    Private Icons As New List(Of Icon)
    Private currentIndex As Integer = 0

#End Region

    Public Event Click(ByVal Sender As Object, ByVal e As EventArgs)
    Public Event DoubleClick(ByVal Sender As Object, ByVal e As EventArgs)
    Public Event MouseClick(ByVal Sender As Object, ByVal e As MouseEventArgs)
    Public Event MouseUp(ByVal Sender As Object, ByVal e As MouseEventArgs)

#Region "New"

    Public Sub New()
        ' 800 ms between animation frames unless given.
        Me.tmrFlick.Interval = 800
        Me.TrayIcon = New NotifyIcon
    End Sub

    ''' <summary>
    ''' The caller's NotifyIcon is used as is. Dispose disposes it too.
    ''' </summary>
    Public Sub New(ByRef Icon As NotifyIcon)
        Me.tmrFlick.Interval = 800
        Me.TrayIcon = Icon
    End Sub

    Public Sub New(ByVal AnimationInterval As Integer, ByRef Icon As NotifyIcon)
        Me.tmrFlick.Interval = AnimationInterval
        Me.TrayIcon = Icon
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Add icon to collection in sequence as they will appear in the Tray
    ''' </summary>
    Public Sub IconAdd(ByVal resource As Icon)
        Me.Icons.Add(resource)
    End Sub

    Public Sub StartBlink()
        Me.tmrFlick.Enabled = True
    End Sub

    Public Sub StartBlink(ByVal msgTimeOut As Integer, ByVal tipTitle As String, ByVal tipText As String, ByVal tipIcon As ToolTipIcon)
        StartBlink()
        Me.tmrTimeOut.Interval = msgTimeOut
        Me.tmrTimeOut.Enabled = True
        ' tmrTimeOut closes the balloon after msgTimeOut. ShowBalloonTip always passes the Info
        ' type to Balloon, whatever tipIcon is.
        ShowBalloonTip(msgTimeOut, tipTitle, tipText, tipIcon)
    End Sub

    Public Sub StopBlink()
        ' Puts back StaticIcon. If StaticIcon was never set, the icon becomes Nothing.
        Me.TrayIcon.Icon = StaticIcon
        Me.tmrFlick.Enabled = False
    End Sub

    Public Sub ShowBalloonTip(ByVal msgTimeOut As Integer, ByVal tipTitle As String, ByVal tipText As String, ByVal tipIcon As ToolTipIcon)
        ' Any open balloon is hidden first, so the new one replaces it.
        Balloon.HideBalloon(Me.TrayIcon)
        Balloon.DisplayBalloon(Me.TrayIcon, tipTitle, tipText, Balloon.BalloonMessageTypes.Info)
    End Sub

    Public Sub HideBalloonTip()
        Balloon.HideBalloon(Me.TrayIcon)
    End Sub

#End Region

#Region "Handlers"

    Private Sub tmrFlick_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrFlick.Tick
        ' Wraps back to index 0 after the last icon. Icons(0) needs at least one IconAdd before
        ' blinking starts, or the tick throws.
        If Me.currentIndex + 1 < Me.Icons.Count Then
            Me.currentIndex += 1
            Me.TrayIcon.Icon = Me.Icons(Me.currentIndex)
        Else
            Me.currentIndex = 0
            Me.TrayIcon.Icon = Me.Icons(Me.currentIndex)
        End If
    End Sub

    Private Sub tmrTimeOutTick_Handler(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrTimeOut.Tick
        ' One-shot: the first tick turns the timer off, then closes the balloon.
        Me.tmrTimeOut.Enabled = False
        HideBalloonTip()
    End Sub


    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Disposes TrayIcon even when it came from the caller through a constructor.
        If disposing Then
            Me.tmrFlick.Dispose()
            Me.tmrTimeOut.Dispose()
            Me.TrayIcon.Dispose()
        End If
    End Sub

    Public Overridable Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    'handles the click of the icon
    'redirect it to the proper 
    'handler
    Private Sub TrayIconOnClick_Handler(ByVal Sender As Object, ByVal e As EventArgs) Handles TrayIcon.Click
        RaiseEvent Click(Me, e)
    End Sub
    'handles the DoubleClick of the icon
    'redirect it to the proper 
    'handler
    Private Sub TrayIconOnDoubleClick_Handler(ByVal Sender As Object, ByVal e As EventArgs) Handles TrayIcon.DoubleClick
        RaiseEvent DoubleClick(Me, e)
    End Sub
    'handles the MouseClick of the icon
    'redirect it to the proper 
    'handler
    Private Sub TrayIconMouseClick_Handler(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles TrayIcon.MouseClick
        RaiseEvent MouseClick(Me, e)
    End Sub
    'handles the MouseUp of the icon
    'redirect it to the proper 
    'handler
    Private Sub TrayIconMouseUp_Handler(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles TrayIcon.MouseUp
        RaiseEvent MouseUp(Me, e)
    End Sub

#End Region

#Region "Properties"
    'Represents the animation interval of the Tray icon
    Public Property AnimationInterval() As Integer
        Get
            Return Me.tmrFlick.Interval

        End Get
        Set(ByVal value As Integer)
            Me.tmrFlick.Interval = value

        End Set
    End Property
    'Represents the context menu of the Tray icon
    Public Property ContextMenu() As ContextMenu
        Get
            Return Me.TrayIcon.ContextMenu

        End Get
        Set(ByVal value As ContextMenu)
            Me.TrayIcon.ContextMenu = value

        End Set
    End Property
    'Represents the Icon's visibility
    Public Property Visible() As Boolean
        Get
            Return Me.TrayIcon.Visible

        End Get
        Set(ByVal value As Boolean)
            Me.TrayIcon.Visible = value

        End Set
    End Property
    'This represents the Icon with whic the 
    'system tray will be coming up.
    Dim mStaticIcon As Icon
    Public Property StaticIcon() As Icon
        Get
            Return mStaticIcon

        End Get
        Set(ByVal value As Icon)
            mStaticIcon = value
            ' Shows the icon right away. While blinking, the next tick replaces it.
            Me.TrayIcon.Icon = mStaticIcon
        End Set
    End Property
    'This represents the name of the Tray Icon
    Public Property Text() As String
        Get
            Return Me.TrayIcon.Text

        End Get
        Set(ByVal value As String)
            Me.TrayIcon.Text = value

        End Set
    End Property
#End Region

End Class
End Namespace
