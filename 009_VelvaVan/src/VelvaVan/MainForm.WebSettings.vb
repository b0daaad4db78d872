' Handles the settings side of the main form: it sends the phone's contact list to a web service,
' applies settings to the modem and the window title, and defines helper types. IComparer sorters
' order TreeNode and ListViewItem collections. MinTimer raises an event once every configured
' number of minutes. DeviceMonitor owns a hidden WindowsMessager form that registers for device
' notifications. That form's WndProc raises arrival and removal events, which DeviceMonitor
' re-raises as USBDeviceChanged with a USBDeviceChangedEventArgs holding the change type.
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Threading
Imports System.Media
Imports System.Management
Imports System.Runtime.InteropServices
Imports VelvaVan.mserverContactsWS

Namespace VelvaVan
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    Implements ISettingsView

#Region " Web Contacts "
    ''' <summary>
    ''' Builds one ContactListItem for each non-null contact from mSkype. CONTACTID counts up from 1
    ''' in enumeration order, and null entries don't use up an index, so contacts [A, Nothing, B]
    ''' get IDs 1 and 2.
    ''' </summary>
    Private Sub UpdateWEBContacts(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdateWEBContacts.Click
        Dim co As New List(Of mserverContactsWS.ContactListItem)
        Dim index As Integer = 0
        For Each usr As Skype.SkypeUser In Me.mSkype.skypeGetContacts
            If usr Is Nothing = False Then
                index += 1
                Dim c As New mserverContactsWS.ContactListItem
                c.CONTACTID = index
                c.DISPLAYNAME = usr.DisplayName
                c.FULLNAME = usr.FullName
                c.HANDLE = usr.Handle
                ' When SpeedDial is empty or not numeric, TryParse sets SPEEDDIAL to 0 instead of
                ' throwing.
                Integer.TryParse(usr.SpeedDial, c.SPEEDDIAL)
                co.Add(c)
                c = Nothing
            End If
        Next

        ' The list is always built, but it is only uploaded through MyInits when the web option
        ' isn't disabled.
        If mModel.Setups.DisableWeb = False Then
            Me.MyInits.UpdateWebContacts(co.ToArray)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' With OK fixed at 0, NoSIM, NoModem and NoNetwork take 1, 2 and 3 from their order.
    ''' </summary>
    Private Enum NetworkStatus
        OK = 0
        NoSIM
        NoModem
        NoNetwork
    End Enum


    Public Enum MyInitiators
        MyModem
        MySkype
        ProtectedCall
    End Enum
    Private Enum CallStatus
        Idle
        Routing
        Ringing
        InProgress
        Finished
    End Enum
    Public Enum ProtectedCallType
        SMS
        Skype
    End Enum
    ''' <summary>
    ''' Declaration order gives these members the values 0 through 8, so reordering or inserting
    ''' members would change the number each name maps to.
    ''' </summary>
    Public Enum enPowerBroadcastType
        PBT_APMQUERYSUSPEND = 0
        PBT_APMQUERYSTANDBY
        PBT_APMQUERYSUSPENDFAILED
        PBT_APMQUERYSTANDBYFAILED
        PBT_APMSUSPEND
        PBT_APMSTANDBY
        PBT_APMRESUMECRITICAL
        PBT_APMRESUMESUSPEND
        PBT_APMRESUMESTANDBY
    End Enum
    Public Structure UIUserInfo
        Public SpeedDial As String
        Public Name As String
        Public Image As Integer
    End Structure
    Public Delegate Sub SettingsInvokeDelegate()

    ''' <summary>
    ''' A RingsBeforeRedirect of 1 shows the direct-forward text and the redirect icon. Any other
    ''' value shows the ring count followed by two spaces and the rings text, so 3 shows "3  " and
    ''' then that text.
    ''' </summary>
    Public Sub UpdateSettings(ByVal setups As ProgramInits.mySetups) Implements ISettingsView.UpdateSettings
        Select Case setups.RingsBeforeRedirect
            Case 1
                Me.lblRedirStatus.Text = Languages.lngSettings.SkypeToPhoneDirectForward
                Me.lblRedirect.Image = My.Resources.Redirect16x16
            Case Else
                Me.lblRedirStatus.Text = MyInits.Setups.RingsBeforeRedirect.ToString & "  " & Languages.lngSettings.SkypeToPhoneRings
        End Select
        ' Modem settings are skipped when no modem object exists. The PIN is written only when it
        ' differs from the stored SIMPIN, so an unchanged PIN isn't reassigned.
        If mModem Is Nothing = False Then
            If mModem.PINCode <> mModel.Setups.SIMPIN Then mModem.PINCode = mModel.Setups.SIMPIN
            If mModel.Setups.ManualConnect = True Then
                mModem.ConnectionType = Modem.ModemConnectionTypeEnum.ManualDetect
            Else : mModem.ConnectionType = Modem.ModemConnectionTypeEnum.AutoDetect
            End If
        End If
    End Sub
    Public Sub DisplayError(ByVal customError As String) Implements ISettingsView.DisplayError

    End Sub
    ''' <summary>
    ''' Only bit value 2 of the code is tested. For example, 3 And 2 = 2 selects the Pro title,
    ''' while 1 And 2 = 0 selects Plus.
    ''' </summary>
    Public Sub ChangeVersion(ByVal VersionCode As Integer) Implements ISettingsView.ChangeVersion
        Select Case VersionCode And 2
            Case 2
                Me.Text = "VelvaVan ™  Pro"
            Case Else
                Me.Text = "VelvaVan ™  Plus"
        End Select
    End Sub

    ''' <summary>
    ''' mModel must be set before UpdateSettings or UpdateWEBContacts runs, because both read
    ''' mModel.Setups.
    ''' </summary>
    Public Sub SetModel(ByVal Model As VelvaVan.ProgramInits)
        mModel = Model
    End Sub

    ''' <summary>
    ''' Every tick ends all calls on mSkype, and the handler doesn't stop the timer, so it repeats
    ''' until something else disables it.
    ''' </summary>
    Private Sub tmrWaitForPIN_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrWaitForPIN.Tick
        mSkype.FinishAllCalls()

    End Sub

    Public Delegate Sub AnswerRecievedEventHandler(ByVal Answer As String)
    Public Delegate Sub CRCReceivedEventHandler(ByVal Number As Integer)
End Class

#Region " ListView Sorters "
''' <summary>
''' Passing the arguments to String.Compare in reverse order (y before x) sorts node text in
''' descending order. Any item that isn't a TreeNode makes the cast throw.
''' </summary>
Public Class DescSorter
    Implements IComparer
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim tx As System.Windows.Forms.TreeNode = CType(x, System.Windows.Forms.TreeNode)
        Dim ty As System.Windows.Forms.TreeNode = CType(y, System.Windows.Forms.TreeNode)
        Return String.Compare(ty.Text, tx.Text)
    End Function
End Class

Public Class AscSorter
    Implements IComparer
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim tx As System.Windows.Forms.TreeNode = CType(x, System.Windows.Forms.TreeNode)
        Dim ty As System.Windows.Forms.TreeNode = CType(y, System.Windows.Forms.TreeNode)
        ' Negating the swapped comparison gives the same sign as comparing x to y, so nodes end up
        ' in ascending text order.
        Return -1 * String.Compare(ty.Text, tx.Text)
    End Function
End Class

''' <summary>
''' Splits items into three groups by ImageIndex and orders them as: above 2 first, exactly 2 next,
''' below 2 last. For example, indices 3, 0 and 2 sort as 3, 2, 0. Items in the same group sort by
''' the text of their first subitem.
''' </summary>
Public Class AscSorterByImage
    Implements IComparer
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        Dim tx As System.Windows.Forms.ListViewItem = CType(x, System.Windows.Forms.ListViewItem)
        Dim ty As System.Windows.Forms.ListViewItem = CType(y, System.Windows.Forms.ListViewItem)
        Dim SkypeA, SkypeB As Boolean
        Dim PhoneA, PhoneB As Boolean
        SkypeA = (tx.ImageIndex > 2)
        SkypeB = (ty.ImageIndex > 2)
        PhoneA = (tx.ImageIndex < 2)
        PhoneB = (ty.ImageIndex < 2)
        If (SkypeA And SkypeB) Or (PhoneA And PhoneB) Then
            Return String.Compare(tx.SubItems(0).Text, ty.SubItems(0).Text)
        Else
            If tx.ImageIndex < 2 AndAlso ty.ImageIndex > 2 Then
                Return 1
            ElseIf tx.ImageIndex > 2 AndAlso ty.ImageIndex < 2 Then
                Return -1
            ElseIf (tx.ImageIndex = 2 And ty.ImageIndex < 2) Or (tx.ImageIndex > 2 And ty.ImageIndex = 2) Then
                Return -1
            ElseIf (tx.ImageIndex = 2 And ty.ImageIndex > 2) Or (tx.ImageIndex < 2 And ty.ImageIndex = 2) Then
                Return 1
            Else : Return String.Compare(tx.SubItems(0).Text, ty.SubItems(0).Text)
            End If
        End If
    End Function
End Class

#End Region

#Region " Redirection Timer "
''' <summary>
''' Counts down whole minutes. Interval is read in minutes, and MinutesTick fires each time the
''' count reaches zero, after which the count reloads from Interval. With Interval 5 the event fires
''' about every five minutes. With Interval 0 or less it fires on every tick.
''' </summary>
Public Class MinTimer
    Private MinutesLeft As Long
    Private WithEvents secTimer As New System.Windows.Forms.Timer
    Private TimerTickInterval As UInt16
    Public Interval As Long

    Public Event MinutesTick()

    Public Sub New()
        MinutesLeft = 0
    End Sub
    Private Sub MinuteTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles secTimer.Tick
        MinutesLeft -= 1
        If MinutesLeft <= 0 Then
            MinutesLeft = Interval
            RaiseEvent MinutesTick()
        End If

    End Sub
    Public Sub StartTimer()
        ' 59 * 1000 + 921 = 59921 ms, a tick just under one minute.
        secTimer.Interval = 59 * 1000 + 921
        ' Interval is copied at start, so a new Interval takes effect only at the next start or
        ' the next reload.
        MinutesLeft = Interval
        secTimer.Start()
        secTimer.Enabled = True
    End Sub
    ''' <summary>
    ''' MinutesLeft is left as it is here, but StartTimer reloads it, so a restart always begins a
    ''' full period.
    ''' </summary>
    Public Sub StopTimer()
        secTimer.Stop()
        secTimer.Enabled = False
    End Sub
End Class

#End Region


''' <summary>
''' Creating this object creates the hidden messager window, so device events arrive only while the
''' instance is alive.
''' </summary>
Public Class DeviceMonitor
    Private WithEvents MyMessager As New WindowsMessager


    Public Event USBDeviceChanged(ByVal Sender As Object, ByVal e As USBDeviceChangedEventArgs)
    Public Enum USBDeviceChangedEnum
        Arrived
        Removed
    End Enum

    Protected Sub OnUSBDeviceChanged(ByVal ChangeType As USBDeviceChangedEnum)
        RaiseEvent USBDeviceChanged(Me, New USBDeviceChangedEventArgs(ChangeType))
    End Sub
    Private Sub MyMessager_USBDeviceArrived(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyMessager.USBDeviceArrived
        Me.OnUSBDeviceChanged(USBDeviceChangedEnum.Arrived)
    End Sub
    Private Sub MyMessager_USBDeviceRemoved(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyMessager.USBDeviceRemoved
        Me.OnUSBDeviceChanged(USBDeviceChangedEnum.Removed)
    End Sub

    'Creates a Window lnd Listens for Windows Messages Indicating that a USB Device has been removed or Attached
    Private Class WindowsMessager
        Inherits Form

        Public Const DEVICE_NOTIFY_WINDOW_HANDLE As Integer = &H0
        Public Const DEVICE_NOTIFY_SERVICE_HANDLE As Integer = &H1
        Public Const DBT_DEVTYP_DEVICEINTERFACE As Integer = &H5
        Private Const DBT_DEVICEARRIVAL As Integer = &H8000
        Private Const DBT_DEVICEREMOVECOMPLETE As Integer = &H8004
        Private Const WM_DEVICECHANGE As Integer = &H219
        Private Const DRIVER_POWER_STATE_FAILURE As Integer = &H9F

        Private Shared GUID_IO_MEDIA_ARRIVAL As Guid = New Guid("d07433c0-a98e-11d2-917a-00a0c9068ff3")

        Private Declare Function RegisterDeviceNotification Lib "user32.DLL" Alias "RegisterDeviceNotification" (ByVal IntPtr As IntPtr, ByVal NotificationFilter As IntPtr, ByVal Flags As Integer) As IntPtr
        Private Declare Function UnregisterDeviceNotification Lib "user32.dll" Alias "UnregisterDeviceNotification" (ByVal Handle As IntPtr) As Boolean
        <DllImport("Kernel32", EntryPoint:="CloseHandle")> _
        Private Shared Function CloseHandle(ByVal handle As IntPtr) As Boolean
        End Function
        Private RegPtr As IntPtr
        Private ImDisposed As Boolean = False

        <StructLayout(LayoutKind.Sequential)> _
        Public Structure DEV_BROADCAST_DEVICEINTERFACE
            Public dbcc_size As Integer
            Public dbcc_devicetype As Integer
            Public dbcc_reserved As Integer
            Public dbcc_classguid As Guid
            Public dbcc_name As Short
        End Structure

        Public Event USBDeviceArrived As EventHandler
        Public Event USBDeviceRemoved As EventHandler

        Protected Sub OnUSBDeviceArrived()
            RaiseEvent USBDeviceArrived(Me, EventArgs.Empty)
        End Sub
        Protected Sub OnUSBDeviceRemoved()
            RaiseEvent USBDeviceRemoved(Me, EventArgs.Empty)
        End Sub
        Public Sub New()
            Dim DeviceInterface As DEV_BROADCAST_DEVICEINTERFACE
            Dim DeviceInterfacePtr As IntPtr
            Dim StructLen As Integer

            DeviceInterface = New DEV_BROADCAST_DEVICEINTERFACE
            ' dbcc_size must hold the marshalled byte size, not the managed size, for the filter
            ' to be accepted.
            StructLen = Marshal.SizeOf(DeviceInterface)
            DeviceInterface.dbcc_size = StructLen
            DeviceInterface.dbcc_devicetype = DBT_DEVTYP_DEVICEINTERFACE
            DeviceInterface.dbcc_reserved = 0
            DeviceInterface.dbcc_name = 0
            ' The class GUID in the filter decides which device-interface notifications are sent
            ' to this window.
            DeviceInterface.dbcc_classguid = GUID_IO_MEDIA_ARRIVAL

            'Unmanaged memory is allocated for the struct, then all is passed back as a reference by Marshall.StructureToPtr()
            DeviceInterfacePtr = Marshal.AllocHGlobal(StructLen)
            Marshal.StructureToPtr(DeviceInterface, DeviceInterfacePtr, True)

            ' Reading Me.Handle creates the window handle if needed, so notifications go to this
            ' form's WndProc. RegPtr is kept so Dispose can unregister it.
            RegPtr = RegisterDeviceNotification(Me.Handle, DeviceInterfacePtr, DEVICE_NOTIFY_WINDOW_HANDLE)
            ' The filter is copied by the call, so its memory is released at once.
            Marshal.FreeHGlobal(DeviceInterfacePtr)
        End Sub

        'Listens 4 USB Messages
        Protected Overrides Sub WndProc(ByRef m As Message)
            ' Default processing runs first. The events are then raised synchronously on the
            ' window's thread, so handlers must not block.
            MyBase.WndProc(m)
            ' Trap WM_DEVICECHANGE message
            If m.Msg = WM_DEVICECHANGE Then
                ' Check DBT_DEVICEARRIVAL or DBT_DEVICEREMOVECOMPLETE message
                Select Case m.WParam.ToInt32()
                    ' WParam carries the event code, and any code other than arrival or
                    ' remove-complete is ignored.
                    Case DBT_DEVICEARRIVAL
                        Me.OnUSBDeviceArrived()
                    Case DBT_DEVICEREMOVECOMPLETE
                        Me.OnUSBDeviceRemoved()
                End Select
            End If
        End Sub

        ''' <summary>
        ''' ImDisposed makes repeated Dispose calls do nothing. Base disposal sits in Finally so the
        ''' window is released even if unregistering throws, although a throw leaves ImDisposed
        ''' False.
        ''' </summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If Not ImDisposed Then
                Try
                    UnregisterDeviceNotification(RegPtr)
                    CloseHandle(RegPtr)
                    ImDisposed = True
                Finally
                    MyBase.Dispose(disposing)
                End Try
            End If
        End Sub
    End Class

End Class

''' <summary>
''' Carries the change type; it is set once in the constructor and exposed read-only.
''' </summary>
Public Class USBDeviceChangedEventArgs
    Inherits EventArgs

    Private mChangeType As DeviceMonitor.USBDeviceChangedEnum

    Public Sub New(ByVal ChangeType As DeviceMonitor.USBDeviceChangedEnum)
        mChangeType = ChangeType
    End Sub

    Public ReadOnly Property ChangeType() As DeviceMonitor.USBDeviceChangedEnum
        Get
            Return mChangeType
        End Get
    End Property


End Class

End Namespace
