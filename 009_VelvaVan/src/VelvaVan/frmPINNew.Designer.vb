Namespace VelvaVan
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPINNew
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblNewPIN = New System.Windows.Forms.Label()
        Me.tbNewPIN = New System.Windows.Forms.TextBox()
        Me.lblConfirmPIN = New System.Windows.Forms.Label()
        Me.tbConfirmPIN = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblNewPIN
        '
        Me.lblNewPIN.Location = New System.Drawing.Point(12, 12)
        Me.lblNewPIN.Name = "lblNewPIN"
        Me.lblNewPIN.Size = New System.Drawing.Size(236, 20)
        Me.lblNewPIN.TabIndex = 0
        '
        'tbNewPIN
        '
        Me.tbNewPIN.Location = New System.Drawing.Point(12, 36)
        Me.tbNewPIN.Name = "tbNewPIN"
        Me.tbNewPIN.Size = New System.Drawing.Size(236, 20)
        Me.tbNewPIN.TabIndex = 1
        Me.tbNewPIN.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbNewPIN.MaxLength = 8
        '
        'lblConfirmPIN
        '
        Me.lblConfirmPIN.Location = New System.Drawing.Point(12, 64)
        Me.lblConfirmPIN.Name = "lblConfirmPIN"
        Me.lblConfirmPIN.Size = New System.Drawing.Size(236, 20)
        Me.lblConfirmPIN.TabIndex = 2
        '
        'tbConfirmPIN
        '
        Me.tbConfirmPIN.Location = New System.Drawing.Point(12, 88)
        Me.tbConfirmPIN.Name = "tbConfirmPIN"
        Me.tbConfirmPIN.Size = New System.Drawing.Size(236, 20)
        Me.tbConfirmPIN.TabIndex = 3
        Me.tbConfirmPIN.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbConfirmPIN.MaxLength = 8
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(92, 122)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 25)
        Me.btnOK.TabIndex = 4
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(173, 122)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 25)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.Controls.Add(Me.lblNewPIN)
        Me.Controls.Add(Me.tbNewPIN)
        Me.Controls.Add(Me.lblConfirmPIN)
        Me.Controls.Add(Me.tbConfirmPIN)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(260, 159)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPINNew"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNewPIN As System.Windows.Forms.Label
    Friend WithEvents tbNewPIN As System.Windows.Forms.TextBox
    Friend WithEvents lblConfirmPIN As System.Windows.Forms.Label
    Friend WithEvents tbConfirmPIN As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

End Class
End Namespace
