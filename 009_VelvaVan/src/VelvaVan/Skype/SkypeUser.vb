Namespace VelvaVan.Skype
    ''' <summary>
    ''' A contact as Skype reports it: USER handle FULLNAME / DISPLAYNAME / ONLINESTATUS / SPEEDDIAL.
    ''' SpeedDial is the text Skype keeps, empty for a contact without one.
    ''' </summary>
    Public Class SkypeUser
        Public Handle As String = String.Empty
        Public FullName As String = String.Empty
        Public DisplayName As String = String.Empty
        Public OnlineStatus As SkypeOnlineStatus = SkypeOnlineStatus.osOffline
        Public SpeedDial As String = String.Empty
    End Class

    ''' <summary>
    ''' The signed-in user: CURRENTUSERHANDLE and PROFILE FULLNAME, PSTN_BALANCE (in cents) and
    ''' PSTN_BALANCE_CURRENCY.
    ''' </summary>
    Public Class SkypeProfile
        Public Handle As String = String.Empty
        Public FullName As String = String.Empty
        Public PSTNBalance As Double
        Public PSTNBalanceCurrency As String = String.Empty
    End Class
End Namespace
