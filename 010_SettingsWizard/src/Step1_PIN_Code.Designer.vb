<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step1_PIN_Code
    Inherits SettingsWizard.WizardBaseForm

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
        Me.txtSIMPIN2 = New System.Windows.Forms.TextBox()
        Me.txtSIMPIN1 = New System.Windows.Forms.TextBox()
        Me.lblPINConfirm = New System.Windows.Forms.Label()
        Me.lblSIMPIN = New System.Windows.Forms.Label()
        Me.lblErrorMsg = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'txtSIMPIN2
        '
        Me.txtSIMPIN2.Location = New System.Drawing.Point(297, 170)
        Me.txtSIMPIN2.Name = "txtSIMPIN2"
        Me.txtSIMPIN2.MaxLength = 8
        Me.txtSIMPIN2.PasswordChar = "*"c
        Me.txtSIMPIN2.Size = New System.Drawing.Size(88, 20)
        Me.txtSIMPIN2.TabIndex = 15
        '
        'txtSIMPIN1
        '
        Me.txtSIMPIN1.Location = New System.Drawing.Point(297, 135)
        Me.txtSIMPIN1.Name = "txtSIMPIN1"
        Me.txtSIMPIN1.MaxLength = 8
        Me.txtSIMPIN1.PasswordChar = "*"c
        Me.txtSIMPIN1.Size = New System.Drawing.Size(88, 20)
        Me.txtSIMPIN1.TabIndex = 14
        '
        'lblPINConfirm
        '
        Me.lblPINConfirm.AutoSize = True
        Me.lblPINConfirm.BackColor = System.Drawing.Color.Transparent
        Me.lblPINConfirm.Location = New System.Drawing.Point(200, 173)
        Me.lblPINConfirm.Name = "lblPINConfirm"
        Me.lblPINConfirm.Size = New System.Drawing.Size(91, 13)
        Me.lblPINConfirm.TabIndex = 13
        Me.lblPINConfirm.Text = "Confirm SIM PIN :"
        '
        'lblSIMPIN
        '
        Me.lblSIMPIN.AutoSize = True
        Me.lblSIMPIN.BackColor = System.Drawing.Color.Transparent
        Me.lblSIMPIN.Location = New System.Drawing.Point(210, 138)
        Me.lblSIMPIN.Name = "lblSIMPIN"
        Me.lblSIMPIN.Size = New System.Drawing.Size(81, 13)
        Me.lblSIMPIN.TabIndex = 12
        Me.lblSIMPIN.Text = "Enter SIM PIN :"
        '
        'lblErrorMsg
        '
        Me.lblErrorMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorMsg.ForeColor = System.Drawing.Color.Red
        Me.lblErrorMsg.Location = New System.Drawing.Point(176, 206)
        Me.lblErrorMsg.Name = "lblErrorMsg"
        Me.lblErrorMsg.Size = New System.Drawing.Size(247, 23)
        Me.lblErrorMsg.TabIndex = 16
        Me.lblErrorMsg.Text = "error"
        Me.lblErrorMsg.Visible = False
        '
        'Step1_PIN_Code
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(497, 340)
        Me.Controls.Add(Me.lblErrorMsg)
        Me.Controls.Add(Me.txtSIMPIN2)
        Me.Controls.Add(Me.txtSIMPIN1)
        Me.Controls.Add(Me.lblPINConfirm)
        Me.Controls.Add(Me.lblSIMPIN)
        Me.Name = "Step1_PIN_Code"
        Me.Text = "IxveNor Settings Wizard"
        Me.Controls.SetChildIndex(Me.lblSIMPIN, 0)
        Me.Controls.SetChildIndex(Me.lblPINConfirm, 0)
        Me.Controls.SetChildIndex(Me.txtSIMPIN1, 0)
        Me.Controls.SetChildIndex(Me.txtSIMPIN2, 0)
        Me.Controls.SetChildIndex(Me.lblErrorMsg, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSIMPIN2 As System.Windows.Forms.TextBox
    Friend WithEvents txtSIMPIN1 As System.Windows.Forms.TextBox
    Friend WithEvents lblPINConfirm As System.Windows.Forms.Label
    Friend WithEvents lblSIMPIN As System.Windows.Forms.Label
    Friend WithEvents lblErrorMsg As System.Windows.Forms.Label
End Class
