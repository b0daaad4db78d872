' Enumerations for Skype online status, call status, call type and send result. Each member has an
' explicit integer starting at zero, so casts between these enums and Integer keep their values
' even if members are reordered.
Option Explicit On
Option Strict On


Namespace VelvaVan.Skype
    Public Enum SkypeOnlineStatus
        osOffline = 0
        osUnknown = 1
        osSkypeOut = 2
        osOnline = 3
        osSkypeMe = 4
        osAway = 5
        osNotAvaliable = 6
        osDoNotDisturb = 7
        osInvisible = 8
        osLoggedOut = 9
    End Enum

    Public Enum SkypeCallStatus
        scsRouting = 0
        scsRinging = 1
        scsInProgress = 2
        scsOnHold = 3
    End Enum

    Public Enum SkypeCallType
        sctMine = 0
        sctOut = 1
    End Enum

    Public Enum SkypeConSendResult
        scsrNoError = 0
        scsrSendFailed = 1
        scsrAPINotConnected = 2
    End Enum

End Namespace
