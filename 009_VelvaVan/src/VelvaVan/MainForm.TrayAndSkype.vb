' Holds the form's tray notifier and Skype manager as WithEvents fields, so Handles clauses can
' bind their events.
Imports IWshRuntimeLibrary
Imports VelvaVan.Skype
Imports System.Threading
Imports System.Net.Mail


Namespace VelvaVan
Partial Public Class MainForm

    Inherits System.Windows.Forms.Form
    Implements ISettingsView

    ''' <summary>
    ''' Assigning a new object to either WithEvents field moves Handles-bound handlers off the old
    ''' object onto the new one.
    ''' </summary>
    Public WithEvents TrayIcon As TrayNotifier
    Public WithEvents mSkype As VelvaVan.Skype.SkypeManager



End Class
End Namespace
