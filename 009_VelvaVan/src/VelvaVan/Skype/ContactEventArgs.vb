Namespace VelvaVan.Skype
    Public Delegate Sub ContactEventHandler(ByVal Sender As Object, ByVal e As ContactEventArgs)
End Namespace
