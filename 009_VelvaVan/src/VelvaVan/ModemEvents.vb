' Defines read-only event-argument objects that carry modem notifications from the sender to its
' handlers: call state with the caller's number, SMS state with body and sender, SIM status, error
' code, signal level and network operator name. Each class stores its values once in the
' constructor and only exposes getters, so handlers cannot change what the sender raised. The
' state types come from enums declared on Modem.
Option Strict Off
Option Explicit On

Namespace VelvaVan

Public Class ModemCallEventArg

    Inherits EventArgs

    Private mModemCallState As Modem.ModemCallStateEnum
    Private mIncommingNumber As String = String.Empty

    ''' <summary>
    ''' Use when no caller number applies; IncommingNumber then reads as an empty string rather than
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal ModemCallState As Modem.ModemCallStateEnum)

        mModemCallState = ModemCallState
        mIncommingNumber = String.Empty

    End Sub

    Public Sub New(ByVal ModemCallState As Modem.ModemCallStateEnum, ByVal IncommingNumber As String)

        mModemCallState = ModemCallState
        ' Stored as passed, so a Nothing argument replaces the empty-string default from the field
        ' initializer.
        mIncommingNumber = IncommingNumber

    End Sub


    Public ReadOnly Property ModemCallState() As Modem.ModemCallStateEnum

        Get

            ' Assigning to the property name sets the getter's return value, the VB equivalent of
            ' Return.
            ModemCallState = mModemCallState

        End Get

    End Property


    Public ReadOnly Property IncommingNumber() As String

        Get

            IncommingNumber = mIncommingNumber

        End Get

    End Property

End Class


Public Class ModemSMSEventArg

    Inherits EventArgs

    Private mModemSMSState As Modem.ModemSMSStateEnum
    Private mSMSBody As String = String.Empty
    Private mIncommingNumber As String = String.Empty

    ''' <summary>
    ''' Both strings are set empty, so handlers can test SMSBody and IncommingNumber against
    ''' String.Empty without a null check.
    ''' </summary>
    Public Sub New(ByVal ModemSMSState As Modem.ModemSMSStateEnum)

        mModemSMSState = ModemSMSState
        mSMSBody = String.Empty
        mIncommingNumber = String.Empty

    End Sub

    Public Sub New(ByVal ModemSMSState As Modem.ModemSMSStateEnum, ByVal SMSBody As String, ByVal IncommingNumber As String)

        mModemSMSState = ModemSMSState
        mSMSBody = SMSBody
        mIncommingNumber = IncommingNumber

    End Sub

    Public ReadOnly Property ModemSMSState() As Modem.ModemSMSStateEnum

        Get

            ModemSMSState = mModemSMSState

        End Get

    End Property

    Public ReadOnly Property SMSBody() As String

        Get

            SMSBody = mSMSBody

        End Get

    End Property

    Public ReadOnly Property IncommingNumber() As String

        Get

            IncommingNumber = mIncommingNumber

        End Get

    End Property


End Class

Public Class ModemSIMStatusEventArgs

    Inherits EventArgs

    ''' <summary>
    ''' Despite its name, this field holds the SIM status value that the ModemSIMStatus property
    ''' returns.
    ''' </summary>
    Private mModemPINStatus As Modem.ModemSIMStatusEnum

    Public Sub New(ByVal ModemSIMStatus As Modem.ModemSIMStatusEnum)

        mModemPINStatus = ModemSIMStatus

    End Sub

    Public ReadOnly Property ModemSIMStatus() As Modem.ModemSIMStatusEnum

        Get

            ModemSIMStatus = mModemPINStatus

        End Get

    End Property

End Class

Public Class ModemErrorEventArgs

    Inherits EventArgs

    Private mModemError As Modem.ModemErrorEnum

    Public Sub New(ByVal ModemError As Modem.ModemErrorEnum)

        mModemError = ModemError

    End Sub


    Public ReadOnly Property ModemError() As Modem.ModemErrorEnum

        Get

            ModemError = mModemError

        End Get

    End Property

End Class

Public Class ModemNetworkSignalChangedEventArgs
    Inherits EventArgs

    Private mSignal As Integer

    ''' <summary>
    ''' The value is kept as given; no range check or scaling happens here.
    ''' </summary>
    Public Sub New(ByVal Signal As Integer)

        mSignal = Signal

    End Sub

    Public ReadOnly Property Signal() As Integer

        Get

            Signal = mSignal

        End Get

    End Property

End Class

Public Class ModemNetworkOperatorChangedEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Unlike the string fields above, this one has no empty-string default, so it holds whatever
    ''' the constructor receives, including Nothing.
    ''' </summary>
    Private mMobileOperator As String

    Public Sub New(ByVal MobileOperator As String)

        mMobileOperator = MobileOperator

    End Sub

    Public ReadOnly Property MobileOperator() As String

        Get

            MobileOperator = mMobileOperator

        End Get

    End Property

End Class

End Namespace
