<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step6_Final
    Inherits WizardBaseForm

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
        Me.lblErrorMsg = New System.Windows.Forms.Label
        Me.lblFinalMessage = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblErrorMsg
        '
        Me.lblErrorMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorMsg.ForeColor = System.Drawing.Color.Red
        Me.lblErrorMsg.Location = New System.Drawing.Point(231, 243)
        Me.lblErrorMsg.Name = "lblErrorMsg"
        Me.lblErrorMsg.Size = New System.Drawing.Size(225, 20)
        Me.lblErrorMsg.TabIndex = 19
        Me.lblErrorMsg.Text = "error"
        Me.lblErrorMsg.Visible = False
        '
        'lblFinalMessage
        '
        Me.lblFinalMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblFinalMessage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblFinalMessage.Location = New System.Drawing.Point(174, 103)
        Me.lblFinalMessage.Name = "lblFinalMessage"
        Me.lblFinalMessage.Size = New System.Drawing.Size(316, 122)
        Me.lblFinalMessage.TabIndex = 20
        Me.lblFinalMessage.Text = "Final Message"
        Me.lblFinalMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Step6_Final
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(497, 340)
        Me.Controls.Add(Me.lblFinalMessage)
        Me.Controls.Add(Me.lblErrorMsg)
        Me.Name = "Step6_Final"
        Me.Text = "IxveNor Settings Wizard"
        Me.Controls.SetChildIndex(Me.lblErrorMsg, 0)
        Me.Controls.SetChildIndex(Me.lblFinalMessage, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblErrorMsg As System.Windows.Forms.Label
    Friend WithEvents lblFinalMessage As System.Windows.Forms.Label
End Class
