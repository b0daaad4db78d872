Namespace VelvaVan
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents tmrReadCommPort As System.Windows.Forms.Timer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ilImages As System.Windows.Forms.ImageList
    Friend WithEvents PhoneToneDecoder As AxTONEDECODERLib.AxPhoneToneDecoder
    Friend WithEvents WaveExCtrl As AxWAVEEXCONTROLLib.AxWaveExCtrl
    Friend WithEvents SettingsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PortsList As System.Windows.Forms.CheckedListBox
    Friend WithEvents SaveFileDialogLog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenFileDialogLog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tmrWaitToRedirect As System.Windows.Forms.Timer

    Friend WithEvents tabMain As System.Windows.Forms.TabControl
    Friend WithEvents tabContacts As System.Windows.Forms.TabPage
    Friend WithEvents tabLog As System.Windows.Forms.TabPage
    Friend WithEvents lviewContacts As System.Windows.Forms.ListView
    Friend WithEvents Contact As System.Windows.Forms.ColumnHeader
    Friend WithEvents SpeedDial As System.Windows.Forms.ColumnHeader
    Friend WithEvents txtBoxLog As System.Windows.Forms.TextBox
    Friend WithEvents lblGSMStateSleep As System.Windows.Forms.Label
    Friend WithEvents ilPhones As System.Windows.Forms.ImageList
    Friend WithEvents lblGSMStateRing As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lblSkype As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ddbSkypeStatus As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents DoNotDisturbToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InvisibleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotAvailableToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AwayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SkypeMeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OfflineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OnlineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblSkypeStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents panelHistory As System.Windows.Forms.Panel
    Friend WithEvents btnAutoSaveLog As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnLoadLog As System.Windows.Forms.Button
    Friend WithEvents btnSaveLog As System.Windows.Forms.Button
    Friend WithEvents LanguagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrStatusRefresh As System.Windows.Forms.Timer
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txtMyName As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblCurrency As System.Windows.Forms.Label
    Friend WithEvents lblSkypeOut As System.Windows.Forms.Label
    Friend WithEvents panelContacts As System.Windows.Forms.Panel
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents tmrEnableBtnRefresh As System.Windows.Forms.Timer
    Friend WithEvents tmrEnableBtnExport As System.Windows.Forms.Timer
    Friend WithEvents ContactsWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents btnRedirect As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pbLevel1 As System.Windows.Forms.PictureBox
    Friend WithEvents pbLevel0 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents pbLevel8 As System.Windows.Forms.PictureBox
End Class
End Namespace
