Namespace VelvaVan
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSettings
    Inherits System.Windows.Forms.Form
    Implements ISettingsView

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtSkypeReservedWord As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chbAuthoAddToContacts As System.Windows.Forms.CheckBox
    Friend WithEvents chbSkypeAccesDisable As System.Windows.Forms.CheckBox
    Friend WithEvents chbSMSAccesDisable As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' The constructor does not set this field, so it stays Nothing until assigned, and members
    ''' that read it must run only after that.
    ''' </summary>
    Private mModel As ProgramInits 'To access app settings, properties etc we use the mModel model
    ''' <summary>
    ''' Both redraw flags start False, so no redraw is pending when the form is created.
    ''' </summary>
    Private RedrawMySettings As Boolean = False
    ''' <summary>
    ''' There is no initializer, so this holds the default value of its type until something assigns
    ''' it.
    ''' </summary>
    Private SettingsToRedraw As ProgramInits.mySetups
    Private EnforceRedraw As Boolean = False
    ''' <summary>
    ''' This is created together with the form, so it is not Nothing in any member that runs after
    ''' construction, unless it is reassigned.
    ''' </summary>
    Private verSettingsCaretaker As New SettingsCaretaker()

    ''' <summary>
    ''' The control fields are declared without New and stay Nothing until assigned, so
    ''' InitializeComponent has to run before any other code in the form touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is False when Dispose is reached from the finalizer, where other managed
        ' objects may already have been finalized, so the container is released only on an
        ' explicit Dispose; components stays Nothing when the form never created one.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths, so the form's window handle and child controls are
        ' released even when there is no component container.
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
