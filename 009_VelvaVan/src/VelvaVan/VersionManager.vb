' Keeps mModel.VersionMode in step with a version web service by polling it on a MinTimer whose
' interval is randomly set between 30 and 59. A reply with no error code sets the mode, a reply of
' version 0 ends the application, and repeated error codes make the mode fall back to 1. If
' reading a reply throws, polling moves to a Timer that retries on each tick and forces mode 1
' once its count runs out, until a good reply switches back to the MinTimer. Model must be set
' before Start, since every request reads mModel.Setups.
Imports VelvaVan.mserverVersionWS


Namespace VelvaVan
Public Class VersionManager
    Private versionWS As New VersionWebService

    Private WithEvents tmrEmergencyVersionTimer As New Timer
    Private EmergencyTimeOuts As Integer = 0
    Private VersionTimeOuts As Byte = 3

    Private WithEvents VersionMinuteTimer As New MinTimer

    'This variable will hold a reference to the 
    'PROGRAMINITS class
    Private mModel As ProgramInits

    Public Sub GetVersionMode()
        Try
            ' The handler is detached again in GetVersionModeCompleted, so each request has its
            ' own subscription.
            AddHandler versionWS.GetVersionCompleted, AddressOf GetVersionModeCompleted
            versionWS.GetVersionAsync(mModel.Setups.ModemIMEI)

        Catch wsError As System.Web.Services.Protocols.SoapException
            'version is set to 1 by default
            mModel.VersionMode = 1
            Exit Sub
        End Try

    End Sub
    Protected Sub GetVersionModeCompleted(ByVal Sender As Object, ByVal args As GetVersionCompletedEventArgs)
        RemoveHandler versionWS.GetVersionCompleted, AddressOf GetVersionModeCompleted

        Dim tmp As Integer = mModel.VersionMode
        Try
            If args.Result.ErrorCode <> SettingsErrors.NO_ERROR Then
                ' With VersionTimeOuts at 3, the fourth error reply in a row sets mode 1, and
                ' every later error reply does the same until a good reply resets the count.
                If VersionTimeOuts > 0 Then
                    VersionTimeOuts -= 1
                Else
                    mModel.VersionMode = 1
                End If
            Else
                If args.Result.Version = 0 Then
                    'that's bad news 
                    MainForm.ExitApplication()
                Else
                    StopEmergencyTimer()
                    mModel.VersionMode = args.Result.Version
                    VersionTimeOuts = 3
                End If
            End If
        Catch ex As System.Exception
            ' Only the first failure starts the emergency timer, and starting it stops the minute
            ' timer, so polling moves over to the emergency timer.
            If tmrEmergencyVersionTimer.Enabled = False Then
                StartEmergencyTimer()

            End If
        End Try

    End Sub
#Region "Timers"
    Private Sub tmrEmergencyVersionTimer_Tick(ByVal Sender As Object, ByVal e As EventArgs) Handles tmrEmergencyVersionTimer.Tick
        ' Once EmergencyTimeOuts reaches 0, each tick sets mode 1 before it retries.
        If EmergencyTimeOuts > 0 Then
            EmergencyTimeOuts -= 1
            Console.WriteLine("Emergency Timeouts: {0}", EmergencyTimeOuts)
        Else
            mModel.VersionMode = 1
        End If
        GetVersionMode()
    End Sub

    Private Sub StartEmergencyTimer()
        VersionMinuteTimer.StopTimer()
        tmrEmergencyVersionTimer.Start()
    End Sub

    Private Sub StopEmergencyTimer()
        tmrEmergencyVersionTimer.Stop()
        VersionMinuteTimer.StartTimer()
    End Sub

    Private Sub EmergencyTimerRenew()
        ' The emergency interval in milliseconds is the minute timer's interval times 1000, so an
        ' interval of 45 gives 45000 ms.
        tmrEmergencyVersionTimer.Interval = CInt(VersionMinuteTimer.Interval * 1000L)

        ' With VersionTimeOuts at 3 this allows 135 emergency ticks before mode 1 is forced; at 1
        ' it allows 45.
        EmergencyTimeOuts = VersionTimeOuts * 45
    End Sub

    Private Sub VersionTimerRenew()
        VersionMinuteTimer.StopTimer()
        Randomize()
        ' Rnd returns a value in [0, 1), so Int yields a whole number from 30 to 59.
        VersionMinuteTimer.Interval = CInt(Int(30 + (Rnd() * 30)))
        EmergencyTimerRenew()
        VersionMinuteTimer.StartTimer()
    End Sub

    Private Sub VersionTimer_Tick() Handles VersionMinuteTimer.MinutesTick
        VersionTimerRenew()
        GetVersionMode()
    End Sub

#End Region

    Sub New()

    End Sub


    'This method initializes
    'the timers and start
    'the loop
    Public Sub Start()
        'randomly sets a Verion Check Timeout
        VersionTimerRenew()


    End Sub
#Region "Properties"

    Public Property Model() As ProgramInits
        Get
            Return mModel
        End Get
        Set(ByVal value As ProgramInits)
            mModel = value
        End Set
    End Property

#End Region

End Class
End Namespace
