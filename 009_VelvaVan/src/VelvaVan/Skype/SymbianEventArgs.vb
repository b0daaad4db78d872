' Declares a delegate type for handlers that receive one message string.
Namespace VelvaVan.Skype
    Public Delegate Sub MessageEventHandler(ByVal Message As String)

End Namespace
