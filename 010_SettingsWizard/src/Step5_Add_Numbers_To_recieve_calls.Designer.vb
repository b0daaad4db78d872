<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Step5_Add_Numbers_To_recieve_calls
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
        Me.panReceivePhoneList = New System.Windows.Forms.Panel
        Me.btnDelete = New System.Windows.Forms.Button
        Me.lstReceivePhonesList = New System.Windows.Forms.ListBox
        Me.btnAdd = New System.Windows.Forms.Button
        Me.txtAddNumber = New System.Windows.Forms.TextBox
        Me.lblErrorMsg = New System.Windows.Forms.Label
        Me.panReceivePhoneList.SuspendLayout()
        Me.SuspendLayout()
        '
        'panReceivePhoneList
        '
        Me.panReceivePhoneList.BackColor = System.Drawing.Color.Transparent
        Me.panReceivePhoneList.Controls.Add(Me.btnDelete)
        Me.panReceivePhoneList.Controls.Add(Me.lstReceivePhonesList)
        Me.panReceivePhoneList.Location = New System.Drawing.Point(176, 134)
        Me.panReceivePhoneList.Name = "panReceivePhoneList"
        Me.panReceivePhoneList.Size = New System.Drawing.Size(277, 130)
        Me.panReceivePhoneList.TabIndex = 10
        '
        'btnDelete
        '
        Me.btnDelete.FlatAppearance.BorderSize = 0
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDelete.Location = New System.Drawing.Point(205, 8)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(62, 21)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'lstReceivePhonesList
        '
        Me.lstReceivePhonesList.FormattingEnabled = True
        Me.lstReceivePhonesList.Location = New System.Drawing.Point(3, 5)
        Me.lstReceivePhonesList.Name = "lstReceivePhonesList"
        Me.lstReceivePhonesList.Size = New System.Drawing.Size(189, 121)
        Me.lstReceivePhonesList.TabIndex = 0
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.Transparent
        Me.btnAdd.FlatAppearance.BorderSize = 0
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdd.Location = New System.Drawing.Point(381, 85)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(62, 21)
        Me.btnAdd.TabIndex = 11
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'txtAddNumber
        '
        Me.txtAddNumber.Location = New System.Drawing.Point(179, 84)
        Me.txtAddNumber.MaxLength = 30
        Me.txtAddNumber.Name = "txtAddNumber"
        Me.txtAddNumber.Size = New System.Drawing.Size(185, 20)
        Me.txtAddNumber.TabIndex = 12
        '
        'lblErrorMsg
        '
        Me.lblErrorMsg.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorMsg.ForeColor = System.Drawing.Color.Red
        Me.lblErrorMsg.Location = New System.Drawing.Point(176, 107)
        Me.lblErrorMsg.Name = "lblErrorMsg"
        Me.lblErrorMsg.Size = New System.Drawing.Size(277, 20)
        Me.lblErrorMsg.TabIndex = 18
        Me.lblErrorMsg.Text = "error"
        Me.lblErrorMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblErrorMsg.Visible = False
        '
        'Step5_Add_Numbers_To_recieve_calls
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(497, 340)
        Me.Controls.Add(Me.lblErrorMsg)
        Me.Controls.Add(Me.txtAddNumber)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.panReceivePhoneList)
        Me.Name = "Step5_Add_Numbers_To_recieve_calls"
        Me.Text = "IxveNor Settings Wizard"
        Me.Controls.SetChildIndex(Me.panReceivePhoneList, 0)
        Me.Controls.SetChildIndex(Me.btnAdd, 0)
        Me.Controls.SetChildIndex(Me.txtAddNumber, 0)
        Me.Controls.SetChildIndex(Me.lblErrorMsg, 0)
        Me.panReceivePhoneList.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents panReceivePhoneList As System.Windows.Forms.Panel
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents lstReceivePhonesList As System.Windows.Forms.ListBox
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents txtAddNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblErrorMsg As System.Windows.Forms.Label
End Class
