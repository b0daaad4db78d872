<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LanguageForm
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
        Me.cbLanguages = New System.Windows.Forms.ComboBox()
        Me.lblSelectLanguage = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cbLanguages
        '
        Me.cbLanguages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLanguages.FormattingEnabled = True
        Me.cbLanguages.Location = New System.Drawing.Point(203, 166)
        Me.cbLanguages.Name = "cbLanguages"
        Me.cbLanguages.Size = New System.Drawing.Size(209, 21)
        Me.cbLanguages.TabIndex = 6
        '
        'lblSelectLanguage
        '
        Me.lblSelectLanguage.AutoSize = True
        Me.lblSelectLanguage.BackColor = System.Drawing.Color.Transparent
        Me.lblSelectLanguage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblSelectLanguage.Location = New System.Drawing.Point(200, 137)
        Me.lblSelectLanguage.Name = "lblSelectLanguage"
        Me.lblSelectLanguage.Size = New System.Drawing.Size(103, 15)
        Me.lblSelectLanguage.TabIndex = 7
        Me.lblSelectLanguage.Text = "Select Language:"
        '
        'LanguageForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(497, 340)
        Me.Controls.Add(Me.lblSelectLanguage)
        Me.Controls.Add(Me.cbLanguages)
        Me.Name = "LanguageForm"
        Me.Text = "VelvaVan Settings Wizard!"
        Me.Controls.SetChildIndex(Me.cbLanguages, 0)
        Me.Controls.SetChildIndex(Me.lblSelectLanguage, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbLanguages As System.Windows.Forms.ComboBox
    Friend WithEvents lblSelectLanguage As System.Windows.Forms.Label
End Class
