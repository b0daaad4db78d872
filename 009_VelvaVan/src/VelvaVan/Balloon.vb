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
    ''' A shown balloon goes away when its icon is shown anew.
    ''' </summary>
    Public Shared Sub HideBalloon(ByVal icon As NotifyIcon)
        If icon.Visible Then
            icon.Visible = False
            icon.Visible = True
        End If
    End Sub

End Class
End Namespace
