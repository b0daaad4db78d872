' Keeps three last-in-first-out histories of phone numbers: missed, received and dialed. Each add
' skips a number equal to the current top, so back-to-back repeats collapse into one entry.
' MoveMissedToReceived pops the newest missed number and passes it to AddReceivedCall. The Last
' properties also pop, so reading one removes that entry and lowers the matching count.
Namespace VelvaVan
Public Class CallRegister
    Private MissedStack As New Stack(Of String)
    Private ReceivedStack As New Stack(Of String)
    Private DialedStack As New Stack(Of String)
    ''' <summary>
    ''' After the push, a missed top equal to this number is popped too. For example, missed A, A
    ''' followed by MoveMissedToReceived leaves missed empty and received A.
    ''' </summary>
    Private Sub AddReceivedCall(ByVal Number As String)
        If ReceivedStack.Count > 0 Then
            If ReceivedStack.Peek = Number Then
                Exit Sub
            End If
        End If
        ReceivedStack.Push(Number)
        If MissedStack.Count > 0 Then
            If MissedStack.Peek = Number Then
                MissedStack.Pop()
            End If
        End If
    End Sub
    Public Sub AddMissedCall(ByVal Number As String)
        If MissedStack.Count > 0 Then
            If MissedStack.Peek = Number Then
                'Ignore call
                Exit Sub
            End If
        End If
        MissedStack.Push(Number)
    End Sub
    Public Sub AddDialed(ByVal Number As String)
        If DialedStack.Count > 0 Then
            If DialedStack.Peek = Number Then
                'Ignore call
                Exit Sub
            End If
        End If
        DialedStack.Push(Number)
    End Sub
    Public Sub MoveMissedToReceived()
        If MissedStack.Count > 0 Then
            AddReceivedCall(MissedStack.Pop())
        End If
    End Sub
    ''' <summary>
    ''' Each read pops, so successive reads walk from newest to oldest and shrink MissedCount.
    ''' Reading an empty history returns String.Empty.
    ''' </summary>
    Public ReadOnly Property LastMissed() As String
        Get
            If MissedStack.Count > 0 Then
                Return MissedStack.Pop
            End If
            Return String.Empty
        End Get
    End Property
    Public ReadOnly Property LastReceived() As String
        Get
            If ReceivedStack.Count > 0 Then
                Return ReceivedStack.Pop
            End If
            Return String.Empty
        End Get
    End Property
    Public ReadOnly Property LastDialed() As String
        Get
            If DialedStack.Count > 0 Then
                Return DialedStack.Pop
            End If
            Return String.Empty
        End Get
    End Property
    Public ReadOnly Property MissedCount() As Integer
        Get
            Return MissedStack.Count
        End Get
    End Property
    Public ReadOnly Property ReceivedCount() As Integer
        Get
            Return ReceivedStack.Count
        End Get
    End Property

    Public ReadOnly Property DialedCount() As Integer
        Get
            Return DialedStack.Count
        End Get
    End Property
End Class
End Namespace
