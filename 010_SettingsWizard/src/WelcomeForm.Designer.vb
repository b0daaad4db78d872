<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelcomeForm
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
        Me.lblLogo = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblLogo
        '
        Me.lblLogo.BackColor = System.Drawing.Color.Transparent
        Me.lblLogo.Image = My.Resources.Resources.Logo
        Me.lblLogo.Location = New System.Drawing.Point(159, 90)
        Me.lblLogo.Name = "lblLogo"
        Me.lblLogo.Size = New System.Drawing.Size(330, 140)
        Me.lblLogo.TabIndex = 7
        '
        'WelcomeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(497, 340)
        Me.Controls.Add(Me.lblLogo)
        Me.Name = "WelcomeForm"
        Me.Text = "IxveNor Settings Wizard"
        Me.Controls.SetChildIndex(Me.lblLogo, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblLogo As System.Windows.Forms.Label
End Class
