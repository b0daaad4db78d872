Namespace VelvaVan
''' <summary>
''' The one history of the program, shared by every form that asks for it.
''' </summary>
Public Class HistoryManager

    Private Shared mInstance As HistoryManager

    Private Sub New()
    End Sub

    Public Shared Function GetInstance() As HistoryManager
        If mInstance Is Nothing Then mInstance = New HistoryManager
        Return mInstance
    End Function

End Class
End Namespace
