Namespace VelvaVan
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AudioDevForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AudioDevForm))
        Me.wec = New AxWAVEEXCONTROLLib.AxWaveExCtrl()
        CType(Me.wec, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'wec
        '
        Me.wec.Enabled = True
        Me.wec.Location = New System.Drawing.Point(12, 12)
        Me.wec.Name = "wec"
        Me.wec.OcxState = CType(resources.GetObject("wec.OcxState"), System.Windows.Forms.AxHost.State)
        Me.wec.Size = New System.Drawing.Size(32, 32)
        Me.wec.TabIndex = 34
        Me.wec.UseWaitCursor = True
        Me.wec.Visible = False
        '
        'AudioDevForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(171, 55)
        Me.Controls.Add(Me.wec)
        Me.Name = "AudioDevForm"
        Me.Text = "AudioDevForm"
        CType(Me.wec, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents wec As AxWAVEEXCONTROLLib.AxWaveExCtrl
End Class
End Namespace
