Imports System.IO

Namespace VelvaVan
''' <summary>
''' Edits a message text the program sends to callers, kept in a file of the program's folder:
''' plus.msg for personal mode (frmPlusMessage), pbx.msg for PBX mode (frmPBXMessage).
''' </summary>
Public Class MessageFileForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Relative names such as plus.msg are resolved by File against the process's current
    ''' directory.
    ''' </summary>
    Private mFileName As String
    Private WithEvents txtMessage As New TextBox
    Private WithEvents btnOK As New Button
    Private btnCancel As New Button

    Public Sub New(ByVal FileName As String)
        mFileName = FileName
        Me.Text = lngSettings.SetMessage
        Me.ClientSize = New Size(360, 200)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        txtMessage.Multiline = True
        txtMessage.SetBounds(12, 12, 336, 140)
        btnOK.SetBounds(192, 163, 75, 25)
        btnOK.Text = lngButtons.ButtonOK
        btnCancel.SetBounds(273, 163, 75, 25)
        btnCancel.Text = lngButtons.ButtonCancel
        ' Setting DialogResult on the button closes a modal dialog without saving, and
        ' CancelButton lets Esc do the same.
        btnCancel.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {txtMessage, btnOK, btnCancel})
    End Sub

    Private Sub MessageFileForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A missing file shows an empty box, and the first OK then creates it.
        txtMessage.Text = If(File.Exists(mFileName), File.ReadAllText(mFileName), String.Empty)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Replaces the whole file. If writing throws, the next line is not reached and no OK
        ' result is set.
        File.WriteAllText(mFileName, txtMessage.Text)
        ' This is set only after a successful write. It closes the modal dialog and reports OK to
        ' the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class

Public Class frmPlusMessage
    Inherits MessageFileForm

    Public Sub New()
        ' The two subclasses differ only in the file name, and all editing behaviour comes from
        ' MessageFileForm.
        MyBase.New("plus.msg")
    End Sub
End Class

Public Class frmPBXMessage
    Inherits MessageFileForm

    Public Sub New()
        MyBase.New("pbx.msg")
    End Sub
End Class
End Namespace
