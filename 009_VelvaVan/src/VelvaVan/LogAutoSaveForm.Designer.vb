Namespace VelvaVan
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogAutoSaveForm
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBoxLog = New System.Windows.Forms.GroupBox()
        Me.radiobtnMonth = New System.Windows.Forms.RadioButton()
        Me.radiobtnWeek = New System.Windows.Forms.RadioButton()
        Me.radiobtnDay = New System.Windows.Forms.RadioButton()
        Me.chkBoxEnable = New System.Windows.Forms.CheckBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.GroupBoxLog.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.GroupBoxLog)
        Me.Panel1.Controls.Add(Me.chkBoxEnable)
        Me.Panel1.Location = New System.Drawing.Point(3, 15)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(232, 184)
        Me.Panel1.TabIndex = 0
        '
        'GroupBoxLog
        '
        Me.GroupBoxLog.Controls.Add(Me.radiobtnMonth)
        Me.GroupBoxLog.Controls.Add(Me.radiobtnWeek)
        Me.GroupBoxLog.Controls.Add(Me.radiobtnDay)
        Me.GroupBoxLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.GroupBoxLog.Location = New System.Drawing.Point(9, 45)
        Me.GroupBoxLog.Name = "GroupBoxLog"
        Me.GroupBoxLog.Size = New System.Drawing.Size(202, 122)
        Me.GroupBoxLog.TabIndex = 1
        Me.GroupBoxLog.TabStop = False
        Me.GroupBoxLog.Text = "Save Log Every:"
        '
        'radiobtnMonth
        '
        Me.radiobtnMonth.AutoSize = True
        Me.radiobtnMonth.Location = New System.Drawing.Point(19, 90)
        Me.radiobtnMonth.Name = "radiobtnMonth"
        Me.radiobtnMonth.Size = New System.Drawing.Size(60, 19)
        Me.radiobtnMonth.TabIndex = 3
        Me.radiobtnMonth.TabStop = True
        Me.radiobtnMonth.Text = "Month"
        Me.radiobtnMonth.UseVisualStyleBackColor = True
        '
        'radiobtnWeek
        '
        Me.radiobtnWeek.AutoSize = True
        Me.radiobtnWeek.Location = New System.Drawing.Point(19, 62)
        Me.radiobtnWeek.Name = "radiobtnWeek"
        Me.radiobtnWeek.Size = New System.Drawing.Size(56, 19)
        Me.radiobtnWeek.TabIndex = 2
        Me.radiobtnWeek.TabStop = True
        Me.radiobtnWeek.Text = "Week"
        Me.radiobtnWeek.UseVisualStyleBackColor = True
        '
        'radiobtnDay
        '
        Me.radiobtnDay.AutoSize = True
        Me.radiobtnDay.Location = New System.Drawing.Point(19, 32)
        Me.radiobtnDay.Name = "radiobtnDay"
        Me.radiobtnDay.Size = New System.Drawing.Size(46, 19)
        Me.radiobtnDay.TabIndex = 2
        Me.radiobtnDay.TabStop = True
        Me.radiobtnDay.Text = "Day"
        Me.radiobtnDay.UseVisualStyleBackColor = True
        '
        'chkBoxEnable
        '
        Me.chkBoxEnable.AutoSize = True
        Me.chkBoxEnable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chkBoxEnable.Location = New System.Drawing.Point(21, 13)
        Me.chkBoxEnable.Name = "chkBoxEnable"
        Me.chkBoxEnable.Size = New System.Drawing.Size(65, 19)
        Me.chkBoxEnable.TabIndex = 0
        Me.chkBoxEnable.Text = "Enable"
        Me.chkBoxEnable.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(78, 218)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(70, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(161, 218)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'LogAutoSaveForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(241, 253)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "LogAutoSaveForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Auto Save Log"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBoxLog.ResumeLayout(False)
        Me.GroupBoxLog.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkBoxEnable As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxLog As System.Windows.Forms.GroupBox
    Friend WithEvents radiobtnMonth As System.Windows.Forms.RadioButton
    Friend WithEvents radiobtnWeek As System.Windows.Forms.RadioButton
    Friend WithEvents radiobtnDay As System.Windows.Forms.RadioButton
End Class
End Namespace
