' Holds the state and constants for the application's main window, and decides at construction
' whether the window is built at all. The constructor first scans the command-line arguments. An
' argument of the form /u=code hands that code to msiexec for removal and ends the process;
' otherwise the designer controls are created. Several timers, the audio objects, the call
' register and the loading thread are created by field initializers, which run before the rest of
' the constructor body. Dispose releases the designer component container and then disposes the
' base form.
Imports System.Text
Imports VelvaVan.Interfaces
Imports VelvaVan.Skype
Imports System.Threading
Imports System.runtime.interopservices
Imports Microsoft.Win32
Imports System.Diagnostics
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports VelvaVan.VelvaVan.Data
Imports VelvaVan.Audio
Imports System.ComponentModel



Namespace VelvaVan

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form
    Implements ISettingsView


    Private Const COM_PORT_INTERVAL As Integer = 100, MIN_MIC_VOLUME As Integer = 10, MAX_MIC_VOLUME As Integer = 40
    Public Const BROADCAST_QUERY_DENY As Integer = &H424D5144
    Public Const WM_POWER As Int32 = &H48 '72
    ''' <summary>
    ''' Windows sends this message id to top-level windows on power events such as a suspend
    ''' request.
    ''' </summary>
    Public Const WM_POWERBROADCAST As Int32 = &H218 '536
    Public Const PWR_SUSPENDREQUEST As Integer = 1
    ''' <summary>
    ''' This index is passed to the Win32 window-long functions to read or replace the window
    ''' procedure.
    ''' </summary>
    Public Const GWL_WNDPROC As Integer = (-4)
    Public Const PWR_FAIL = (-1)
    ''' <summary>
    ''' Both tag strings begin with a line break, so they can be appended directly after existing
    ''' message text.
    ''' </summary>
    Public Const Powered_by_VelvaVanPBX_String As String = vbCrLf + "Powered by VelvaVan Pro - Skype PBX Service." & vbCrLf & "www.velvavan.com"
    Public Const Powered_by_VelvaVan_String As String = vbCrLf + "Powered by VelvaVan." & vbCrLf & "www.velvavan.com"
    Friend WithEvents IconMenu As ContextMenu

    Friend WithEvents MenuOpen As MenuItem
    Friend WithEvents MenuSettings As MenuItem
    Friend WithEvents MenuAbout As MenuItem
    Friend WithEvents MenuHelp As MenuItem
    Friend WithEvents MenuExit As MenuItem
    Dim myShown As Boolean
    Dim ToolStripClose As Boolean = False

    ''' <summary>
    ''' This value is taken once, when the form is constructed, from the process working directory,
    ''' which can differ from the folder holding the executable.
    ''' </summary>
    Dim MyPath As String = Environment.CurrentDirectory.ToString
    Dim ListViewDictionary As New Dictionary(Of String, ListViewItem)
    Dim ENABLE_DTMF_DECODING As Boolean = False

    Public Call_Is_Identified As Boolean = False
    Public Call_Is_Answered As Boolean = False
    Dim dtmf_flag As Boolean = False
    Dim AnswerFlag As Boolean = False

    Dim CallerID As Integer
    Dim CurrentUser As String
    Dim UserChanged As Boolean = False
    Private SKYPE_IS_HANDELED As Boolean = False
    Public mCall As SkypeManager.SkypeCall
    Public DTMFRecieved As Boolean = False
    Private RedirectPBXUserID As Integer = -1
    ''' <summary>
    ''' WithEvents lets handler methods attach to this timer's events through Handles clauses.
    ''' </summary>
    Private WithEvents PBXCommandTimeoutTimer As New MinTimer

    Private PlayMailFromGsm As Boolean = False
    Private CurrFileIndex As Integer = 0
    Private WithEvents ModemAutoRestartTimer As New MinTimer

    Private NetworkOperator As String = "Unknown"


    Private ProtectedPhone As String


    Private MyDTMF As String
    Private FailureFlag As Boolean = False

    Private ModemCallRegister As New CallRegister()

    ''' <summary>
    ''' This native routine in dec.dll takes a byte buffer and its length, writes a character back
    ''' through keyon and returns an Integer.
    ''' </summary>
    Declare Function decoder Lib "dec.dll" (ByVal buf As Byte(), ByVal bufSize As Integer, ByRef keyon As Char) As Integer

    ''' <summary>
    ''' VB array declarations give the upper bound, so this array holds 11 entries, indexes 0
    ''' through 10.
    ''' </summary>
    Private DynamicSpeedDials(10) As String


    Private myAudio As New Audio
    Private mySound As New Sound

    Private SortOrder As System.Collections.IComparer

    Public MyInits As New ProgramInits
    Public Initiator As MyInitiators
    Public CallType As ProtectedCallType


    Public SkypePIN As String = ""
    Private MyIdentify As Boolean
    Private CallTimeout As Integer = 1 ' Wait for Idintification

    Const WizardFile = "settingswizard.exe"

    ''' <summary>
    ''' The thread is created here but not started; a .NET Thread can be started only once, so
    ''' showing the loading form again would need a new Thread object.
    ''' </summary>
    Public thLoad As New System.Threading.Thread(AddressOf ShowLoadingForm)

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pbLevel7 As System.Windows.Forms.PictureBox
    Friend WithEvents pbLevel6 As System.Windows.Forms.PictureBox
    Friend WithEvents pbLevel5 As System.Windows.Forms.PictureBox
    Friend WithEvents pbLevel4 As System.Windows.Forms.PictureBox
    Friend WithEvents pbLevel3 As System.Windows.Forms.PictureBox
    Friend WithEvents pbLevel2 As System.Windows.Forms.PictureBox
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SoundWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents lblRedirStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ddbRedirect As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents lblRedirect As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrWebsettings As System.Windows.Forms.Timer
    Friend WithEvents ttNetworkInfo As System.Windows.Forms.ToolTip
    Friend WithEvents SettingsToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WizardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrUpdateUserStatuses As System.Windows.Forms.Timer
    Friend WithEvents btnUpdateWEBContacts As System.Windows.Forms.Button
    Friend WithEvents tabVoiceMessages As System.Windows.Forms.TabPage
    Friend WithEvents panelMessages As System.Windows.Forms.Panel
    Friend WithEvents btnDeleteMessage As System.Windows.Forms.Button
    Friend WithEvents btnHearMessage As System.Windows.Forms.Button
    Friend WithEvents lviewMessages As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents tmrVoiceRecord As System.Windows.Forms.Timer
    Friend WithEvents tmrIncomingCall As System.Windows.Forms.Timer
    Friend WithEvents tmrWaitForPIN As System.Windows.Forms.Timer
    Friend WithEvents tmrLogAutoSave As System.Windows.Forms.Timer

    Private mModel As ProgramInits
    Private History As HistoryManager
    Private Version As VersionManager

    Public Event CRCReceived As CRCReceivedEventHandler
    Public Event AnswerRecieved As AnswerRecievedEventHandler

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' These styles make the form paint double-buffered and entirely within WM_PAINT, which
        ' reduces flicker during redraws.
        Me.SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer, True)

        Dim arg As String
        Dim args() As String = Environment.GetCommandLineArgs()
        Dim productCode, systemFolder As String
        Dim startInfo As ProcessStartInfo

        For Each arg In args
            ' Only the text before the first equals sign is compared, and case is ignored: /U=code
            ' yields the key /u and the product code "code".
            If arg.Split("="c)(0).ToLower = "/u" Then
                productCode = arg.Split("="c)(1)
                systemFolder = Environment.GetFolderPath(Environment.SpecialFolder.System)
                ' Quotes are stripped from the code and one pair is added back, so /u=X runs
                ' msiexec.exe from the system folder with the arguments /x "X".
                startInfo = New ProcessStartInfo(IO.Path.Combine(systemFolder, "msiexec.exe"), "/x """ & productCode.Replace("""", "") & """")
                ' Process.Start returns without waiting for the uninstaller to finish.
                Process.Start(startInfo)
                ' Close and Exit are followed by End, which stops the process at once, so
                ' InitializeComponent is never reached on this path.
                Me.Close()
                Application.Exit()
                End
            End If
        Next

        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, so the container is released only
        ' then, and the Nothing check skips a container that was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's Dispose is called on both paths and disposes the form's own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
