Namespace VelvaVan.Skype
    Public Delegate Sub ContactEventHandler(ByVal Sender As Object, ByVal e As ContactEventArgs)

    ''' <summary>
    ''' Carries the contact that was added, changed or removed.
    ''' </summary>
    Public Class ContactEventArgs
        Inherits EventArgs

        Public mContactDetails As SkypeUser

        Public Sub New(ByVal ContactDetails As SkypeUser)
            mContactDetails = ContactDetails
        End Sub
    End Class
End Namespace
