Namespace VelvaVan
''' <summary>
''' Shows and hides the balloon of a tray icon.
''' </summary>
Public Class Balloon

    Public Enum BalloonMessageTypes
        None = 0
        Info = 1
        Warning = 2
        [Error] = 3
    End Enum

    Private Const BALLOON_TIMEOUT As Integer = 10000

    Public Shared Sub DisplayBalloon(ByVal icon As NotifyIcon, ByVal title As String, ByVal text As String, ByVal type As BalloonMessageTypes)
        icon.ShowBalloonTip(BALLOON_TIMEOUT, title, text, CType(type, ToolTipIcon))
    End Sub

    ''' <summary>
    ''' A shown balloon goes away when its icon is shown anew. Not on Mono: there hiding the icon
    ''' takes it out of the tray, which may destroy the icon's window with its own, and the next
    ''' icon change then fails. Mono's balloon closes after its timeout or when the next is shown.
    ''' </summary>
    Public Shared Sub HideBalloon(ByVal icon As NotifyIcon)
        If icon.Visible AndAlso Type.GetType("Mono.Runtime") Is Nothing Then
            icon.Visible = False
            icon.Visible = True
        End If
    End Sub

End Class
End Namespace
