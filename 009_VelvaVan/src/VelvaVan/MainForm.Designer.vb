Namespace VelvaVan
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.IconMenu = New System.Windows.Forms.ContextMenu
        Me.MenuOpen = New System.Windows.Forms.MenuItem
        Me.MenuSettings = New System.Windows.Forms.MenuItem
        Me.MenuAbout = New System.Windows.Forms.MenuItem
        Me.MenuHelp = New System.Windows.Forms.MenuItem
        Me.MenuExit = New System.Windows.Forms.MenuItem
        Me.tmrReadCommPort = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SettingsToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.WizardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LanguagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ilImages = New System.Windows.Forms.ImageList(Me.components)
        Me.PortsList = New System.Windows.Forms.CheckedListBox
        Me.SaveFileDialogLog = New System.Windows.Forms.SaveFileDialog
        Me.OpenFileDialogLog = New System.Windows.Forms.OpenFileDialog
        Me.tmrWaitToRedirect = New System.Windows.Forms.Timer(Me.components)
        Me.tabMain = New System.Windows.Forms.TabControl
        Me.tabContacts = New System.Windows.Forms.TabPage
        Me.panelContacts = New System.Windows.Forms.Panel
        Me.btnUpdateWEBContacts = New System.Windows.Forms.Button
        Me.btnExport = New System.Windows.Forms.Button
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.lviewContacts = New System.Windows.Forms.ListView
        Me.Contact = New System.Windows.Forms.ColumnHeader
        Me.SpeedDial = New System.Windows.Forms.ColumnHeader("(none)")
        Me.PhoneToneDecoder = New AxTONEDECODERLib.AxPhoneToneDecoder
        Me.WaveExCtrl = New AxWAVEEXCONTROLLib.AxWaveExCtrl
        Me.tabLog = New System.Windows.Forms.TabPage
        Me.panelHistory = New System.Windows.Forms.Panel
        Me.btnAutoSaveLog = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnLoadLog = New System.Windows.Forms.Button
        Me.btnSaveLog = New System.Windows.Forms.Button
        Me.txtBoxLog = New System.Windows.Forms.TextBox
        Me.tabVoiceMessages = New System.Windows.Forms.TabPage
        Me.panelMessages = New System.Windows.Forms.Panel
        Me.btnDeleteMessage = New System.Windows.Forms.Button
        Me.btnHearMessage = New System.Windows.Forms.Button
        Me.lviewMessages = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader("(none)")
        Me.ilPhones = New System.Windows.Forms.ImageList(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblSkype = New System.Windows.Forms.ToolStripStatusLabel
        Me.ddbSkypeStatus = New System.Windows.Forms.ToolStripDropDownButton
        Me.DoNotDisturbToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InvisibleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NotAvailableToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AwayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SkypeMeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OfflineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OnlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.lblSkypeStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.lblRedirect = New System.Windows.Forms.ToolStripStatusLabel
        Me.ddbRedirect = New System.Windows.Forms.ToolStripDropDownButton
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
        Me.lblRedirStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.tmrStatusRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblCurrency = New System.Windows.Forms.Label
        Me.lblSkypeOut = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtMyName = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.tmrEnableBtnRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.tmrEnableBtnExport = New System.Windows.Forms.Timer(Me.components)
        Me.ContactsWorker = New System.ComponentModel.BackgroundWorker
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.pbLevel0 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.pbLevel8 = New System.Windows.Forms.PictureBox
        Me.pbLevel7 = New System.Windows.Forms.PictureBox
        Me.pbLevel6 = New System.Windows.Forms.PictureBox
        Me.pbLevel5 = New System.Windows.Forms.PictureBox
        Me.pbLevel4 = New System.Windows.Forms.PictureBox
        Me.pbLevel3 = New System.Windows.Forms.PictureBox
        Me.pbLevel2 = New System.Windows.Forms.PictureBox
        Me.pbLevel1 = New System.Windows.Forms.PictureBox
        Me.SoundWorker = New System.ComponentModel.BackgroundWorker
        Me.btnRedirect = New System.Windows.Forms.Button
        Me.lblGSMStateSleep = New System.Windows.Forms.Label
        Me.lblGSMStateRing = New System.Windows.Forms.Label
        Me.tmrWebsettings = New System.Windows.Forms.Timer(Me.components)
        Me.ttNetworkInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrUpdateUserStatuses = New System.Windows.Forms.Timer(Me.components)
        Me.tmrVoiceRecord = New System.Windows.Forms.Timer(Me.components)
        Me.tmrIncomingCall = New System.Windows.Forms.Timer(Me.components)
        Me.tmrWaitForPIN = New System.Windows.Forms.Timer(Me.components)
        Me.tmrLogAutoSave = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.tabMain.SuspendLayout()
        Me.tabContacts.SuspendLayout()
        Me.panelContacts.SuspendLayout()
        CType(Me.PhoneToneDecoder, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WaveExCtrl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabLog.SuspendLayout()
        Me.panelHistory.SuspendLayout()
        Me.tabVoiceMessages.SuspendLayout()
        Me.panelMessages.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pbLevel0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLevel8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLevel7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLevel6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLevel5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLevel4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLevel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLevel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbLevel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'IconMenu
        '
        Me.IconMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuOpen, Me.MenuSettings, Me.MenuAbout, Me.MenuHelp, Me.MenuExit})
        '
        'MenuOpen
        '
        Me.MenuOpen.Index = 0
        Me.MenuOpen.Text = "Open"
        '
        'MenuSettings
        '
        Me.MenuSettings.Index = 1
        Me.MenuSettings.Text = "Settings"
        '
        'MenuAbout
        '
        Me.MenuAbout.Index = 2
        Me.MenuAbout.Text = "About"
        '
        'MenuHelp
        '
        Me.MenuHelp.Index = 3
        Me.MenuHelp.Text = "Help"
        '
        'MenuExit
        '
        Me.MenuExit.Index = 4
        Me.MenuExit.Text = "Exit"
        '
        'tmrReadCommPort
        '
        Me.tmrReadCommPort.Interval = 997
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.MenuStrip1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.LanguagesToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(360, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(103, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SettingsToolStripMenuItem1, Me.WizardToolStripMenuItem})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.SettingsToolStripMenuItem.Text = "&Tools"
        '
        'SettingsToolStripMenuItem1
        '
        Me.SettingsToolStripMenuItem1.Name = "SettingsToolStripMenuItem1"
        Me.SettingsToolStripMenuItem1.Size = New System.Drawing.Size(160, 22)
        Me.SettingsToolStripMenuItem1.Text = "&Settings"
        '
        'WizardToolStripMenuItem
        '
        Me.WizardToolStripMenuItem.Name = "WizardToolStripMenuItem"
        Me.WizardToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.WizardToolStripMenuItem.Text = "Settings &Wizard"
        '
        'LanguagesToolStripMenuItem
        '
        Me.LanguagesToolStripMenuItem.CheckOnClick = True
        Me.LanguagesToolStripMenuItem.Name = "LanguagesToolStripMenuItem"
        Me.LanguagesToolStripMenuItem.Size = New System.Drawing.Size(71, 20)
        Me.LanguagesToolStripMenuItem.Text = "&Languages"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(114, 22)
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'ilImages
        '
        Me.ilImages.ImageStream = CType(resources.GetObject("ilImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilImages.TransparentColor = System.Drawing.Color.Transparent
        Me.ilImages.Images.SetKeyName(0, "")
        Me.ilImages.Images.SetKeyName(1, "")
        Me.ilImages.Images.SetKeyName(2, "")
        Me.ilImages.Images.SetKeyName(3, "")
        Me.ilImages.Images.SetKeyName(4, "")
        Me.ilImages.Images.SetKeyName(5, "")
        Me.ilImages.Images.SetKeyName(6, "")
        Me.ilImages.Images.SetKeyName(7, "")
        Me.ilImages.Images.SetKeyName(8, "")
        Me.ilImages.Images.SetKeyName(9, "")
        Me.ilImages.Images.SetKeyName(10, "")
        '
        'PortsList
        '
        Me.PortsList.AccessibleDescription = "Checked ListBox to display the 4 main COM ports."
        Me.PortsList.AccessibleName = "ComPorts CheckedListBox"
        Me.PortsList.Enabled = False
        Me.PortsList.FormattingEnabled = True
        Me.PortsList.Location = New System.Drawing.Point(52, 139)
        Me.PortsList.Name = "PortsList"
        Me.PortsList.Size = New System.Drawing.Size(150, 199)
        Me.PortsList.TabIndex = 36
        Me.PortsList.TabStop = False
        Me.PortsList.Visible = False
        '
        'SaveFileDialogLog
        '
        Me.SaveFileDialogLog.Filter = "Log Files (*.log)|*.log"
        '
        'OpenFileDialogLog
        '
        Me.OpenFileDialogLog.Filter = "Log Files (*.log)|*.log"
        '
        'tabMain
        '
        Me.tabMain.Controls.Add(Me.tabContacts)
        Me.tabMain.Controls.Add(Me.tabLog)
        Me.tabMain.Controls.Add(Me.tabVoiceMessages)
        Me.tabMain.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.tabMain.Location = New System.Drawing.Point(0, 67)
        Me.tabMain.Multiline = True
        Me.tabMain.Name = "tabMain"
        Me.tabMain.SelectedIndex = 0
        Me.tabMain.Size = New System.Drawing.Size(309, 602)
        Me.tabMain.TabIndex = 48
        '
        'tabContacts
        '
        Me.tabContacts.Controls.Add(Me.panelContacts)
        Me.tabContacts.Controls.Add(Me.lviewContacts)
        Me.tabContacts.Controls.Add(Me.PhoneToneDecoder)
        Me.tabContacts.Controls.Add(Me.WaveExCtrl)
        Me.tabContacts.Location = New System.Drawing.Point(4, 22)
        Me.tabContacts.Name = "tabContacts"
        Me.tabContacts.Padding = New System.Windows.Forms.Padding(3)
        Me.tabContacts.Size = New System.Drawing.Size(301, 576)
        Me.tabContacts.TabIndex = 0
        Me.tabContacts.Text = "Contacts"
        Me.tabContacts.UseVisualStyleBackColor = True
        '
        'panelContacts
        '
        Me.panelContacts.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelContacts.Controls.Add(Me.btnUpdateWEBContacts)
        Me.panelContacts.Controls.Add(Me.btnExport)
        Me.panelContacts.Controls.Add(Me.btnUpdate)
        Me.panelContacts.Location = New System.Drawing.Point(2, 514)
        Me.panelContacts.Name = "panelContacts"
        Me.panelContacts.Size = New System.Drawing.Size(295, 58)
        Me.panelContacts.TabIndex = 49
        '
        'btnUpdateWEBContacts
        '
        Me.btnUpdateWEBContacts.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnUpdateWEBContacts.FlatAppearance.BorderSize = 0
        Me.btnUpdateWEBContacts.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUpdateWEBContacts.Image = CType(resources.GetObject("btnUpdateWEBContacts.Image"), System.Drawing.Image)
        Me.btnUpdateWEBContacts.Location = New System.Drawing.Point(159, -2)
        Me.btnUpdateWEBContacts.Name = "btnUpdateWEBContacts"
        Me.btnUpdateWEBContacts.Size = New System.Drawing.Size(80, 65)
        Me.btnUpdateWEBContacts.TabIndex = 69
        Me.btnUpdateWEBContacts.Text = "WEB Contacts"
        Me.btnUpdateWEBContacts.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUpdateWEBContacts.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnUpdateWEBContacts.UseVisualStyleBackColor = False
        '
        'btnExport
        '
        Me.btnExport.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnExport.FlatAppearance.BorderSize = 0
        Me.btnExport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExport.Image = CType(resources.GetObject("btnExport.Image"), System.Drawing.Image)
        Me.btnExport.Location = New System.Drawing.Point(93, -2)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(60, 65)
        Me.btnExport.TabIndex = 68
        Me.btnExport.Text = "Export"
        Me.btnExport.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnExport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnExport.UseVisualStyleBackColor = False
        '
        'btnUpdate
        '
        Me.btnUpdate.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnUpdate.FlatAppearance.BorderSize = 0
        Me.btnUpdate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUpdate.Image = CType(resources.GetObject("btnUpdate.Image"), System.Drawing.Image)
        Me.btnUpdate.Location = New System.Drawing.Point(27, 1)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(60, 60)
        Me.btnUpdate.TabIndex = 67
        Me.btnUpdate.Text = "Refresh"
        Me.btnUpdate.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnUpdate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnUpdate.UseVisualStyleBackColor = False
        '
        'lviewContacts
        '
        Me.lviewContacts.AutoArrange = False
        Me.lviewContacts.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Contact, Me.SpeedDial})
        Me.lviewContacts.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lviewContacts.FullRowSelect = True
        Me.lviewContacts.GridLines = True
        Me.lviewContacts.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lviewContacts.Location = New System.Drawing.Point(3, 3)
        Me.lviewContacts.MultiSelect = False
        Me.lviewContacts.Name = "lviewContacts"
        Me.lviewContacts.ShowGroups = False
        Me.lviewContacts.ShowItemToolTips = True
        Me.lviewContacts.Size = New System.Drawing.Size(295, 505)
        Me.lviewContacts.SmallImageList = Me.ilImages
        Me.lviewContacts.TabIndex = 48
        Me.lviewContacts.UseCompatibleStateImageBehavior = False
        Me.lviewContacts.View = System.Windows.Forms.View.Details
        '
        'Contact
        '
        Me.Contact.Text = "Skype Contact"
        Me.Contact.Width = 225
        '
        'SpeedDial
        '
        Me.SpeedDial.Text = "Speed Dial"
        Me.SpeedDial.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.SpeedDial.Width = 65
        '
        'PhoneToneDecoder
        '
        Me.PhoneToneDecoder.AllowDrop = True
        Me.PhoneToneDecoder.Enabled = True
        Me.PhoneToneDecoder.Location = New System.Drawing.Point(231, 530)
        Me.PhoneToneDecoder.Name = "PhoneToneDecoder"
        Me.PhoneToneDecoder.OcxState = CType(resources.GetObject("PhoneToneDecoder.OcxState"), System.Windows.Forms.AxHost.State)
        Me.PhoneToneDecoder.Size = New System.Drawing.Size(32, 32)
        Me.PhoneToneDecoder.TabIndex = 31
        Me.PhoneToneDecoder.Visible = False
        '
        'WaveExCtrl
        '
        Me.WaveExCtrl.Enabled = True
        Me.WaveExCtrl.Location = New System.Drawing.Point(238, 514)
        Me.WaveExCtrl.Name = "WaveExCtrl"
        Me.WaveExCtrl.OcxState = CType(resources.GetObject("WaveExCtrl.OcxState"), System.Windows.Forms.AxHost.State)
        Me.WaveExCtrl.Size = New System.Drawing.Size(32, 32)
        Me.WaveExCtrl.TabIndex = 32
        Me.WaveExCtrl.Visible = False
        '
        'tabLog
        '
        Me.tabLog.Controls.Add(Me.panelHistory)
        Me.tabLog.Controls.Add(Me.txtBoxLog)
        Me.tabLog.Location = New System.Drawing.Point(4, 22)
        Me.tabLog.Name = "tabLog"
        Me.tabLog.Padding = New System.Windows.Forms.Padding(3)
        Me.tabLog.Size = New System.Drawing.Size(301, 576)
        Me.tabLog.TabIndex = 1
        Me.tabLog.Text = "History"
        Me.tabLog.UseVisualStyleBackColor = True
        '
        'panelHistory
        '
        Me.panelHistory.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelHistory.Controls.Add(Me.btnAutoSaveLog)
        Me.panelHistory.Controls.Add(Me.btnClear)
        Me.panelHistory.Controls.Add(Me.btnLoadLog)
        Me.panelHistory.Controls.Add(Me.btnSaveLog)
        Me.panelHistory.Location = New System.Drawing.Point(3, 517)
        Me.panelHistory.Name = "panelHistory"
        Me.panelHistory.Size = New System.Drawing.Size(295, 60)
        Me.panelHistory.TabIndex = 39
        '
        'btnAutoSaveLog
        '
        Me.btnAutoSaveLog.FlatAppearance.BorderSize = 0
        Me.btnAutoSaveLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAutoSaveLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnAutoSaveLog.Image = Global.My.Resources.Resources.Save_As
        Me.btnAutoSaveLog.Location = New System.Drawing.Point(140, 3)
        Me.btnAutoSaveLog.Name = "btnAutoSaveLog"
        Me.btnAutoSaveLog.Size = New System.Drawing.Size(80, 60)
        Me.btnAutoSaveLog.TabIndex = 54
        Me.btnAutoSaveLog.Text = "Auto Save"
        Me.btnAutoSaveLog.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnAutoSaveLog.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnAutoSaveLog.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.FlatAppearance.BorderSize = 0
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClear.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnClear.Image = Global.My.Resources.Resources.Delete
        Me.btnClear.Location = New System.Drawing.Point(230, 3)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(60, 60)
        Me.btnClear.TabIndex = 53
        Me.btnClear.Text = "Clear"
        Me.btnClear.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnClear.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnLoadLog
        '
        Me.btnLoadLog.FlatAppearance.BorderSize = 0
        Me.btnLoadLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLoadLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnLoadLog.Image = Global.My.Resources.Resources.Open
        Me.btnLoadLog.Location = New System.Drawing.Point(10, 3)
        Me.btnLoadLog.Name = "btnLoadLog"
        Me.btnLoadLog.Size = New System.Drawing.Size(60, 60)
        Me.btnLoadLog.TabIndex = 52
        Me.btnLoadLog.TabStop = False
        Me.btnLoadLog.Text = "Load"
        Me.btnLoadLog.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnLoadLog.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnLoadLog.UseVisualStyleBackColor = True
        '
        'btnSaveLog
        '
        Me.btnSaveLog.FlatAppearance.BorderSize = 0
        Me.btnSaveLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnSaveLog.Image = Global.My.Resources.Resources.Save
        Me.btnSaveLog.Location = New System.Drawing.Point(80, 3)
        Me.btnSaveLog.Name = "btnSaveLog"
        Me.btnSaveLog.Size = New System.Drawing.Size(60, 60)
        Me.btnSaveLog.TabIndex = 51
        Me.btnSaveLog.Text = "Save"
        Me.btnSaveLog.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnSaveLog.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnSaveLog.UseVisualStyleBackColor = True
        '
        'txtBoxLog
        '
        Me.txtBoxLog.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtBoxLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtBoxLog.Location = New System.Drawing.Point(3, 3)
        Me.txtBoxLog.Multiline = True
        Me.txtBoxLog.Name = "txtBoxLog"
        Me.txtBoxLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtBoxLog.Size = New System.Drawing.Size(295, 513)
        Me.txtBoxLog.TabIndex = 38
        '
        'tabVoiceMessages
        '
        Me.tabVoiceMessages.Controls.Add(Me.panelMessages)
        Me.tabVoiceMessages.Controls.Add(Me.lviewMessages)
        Me.tabVoiceMessages.Location = New System.Drawing.Point(4, 22)
        Me.tabVoiceMessages.Name = "tabVoiceMessages"
        Me.tabVoiceMessages.Padding = New System.Windows.Forms.Padding(3)
        Me.tabVoiceMessages.Size = New System.Drawing.Size(301, 576)
        Me.tabVoiceMessages.TabIndex = 2
        Me.tabVoiceMessages.Text = "VoiceMessages"
        Me.tabVoiceMessages.UseVisualStyleBackColor = True
        '
        'panelMessages
        '
        Me.panelMessages.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.panelMessages.Controls.Add(Me.btnDeleteMessage)
        Me.panelMessages.Controls.Add(Me.btnHearMessage)
        Me.panelMessages.Location = New System.Drawing.Point(2, 515)
        Me.panelMessages.Name = "panelMessages"
        Me.panelMessages.Size = New System.Drawing.Size(295, 58)
        Me.panelMessages.TabIndex = 51
        '
        'btnDeleteMessage
        '
        Me.btnDeleteMessage.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnDeleteMessage.FlatAppearance.BorderSize = 0
        Me.btnDeleteMessage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDeleteMessage.Image = CType(resources.GetObject("btnDeleteMessage.Image"), System.Drawing.Image)
        Me.btnDeleteMessage.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDeleteMessage.Location = New System.Drawing.Point(136, -1)
        Me.btnDeleteMessage.Name = "btnDeleteMessage"
        Me.btnDeleteMessage.Size = New System.Drawing.Size(69, 60)
        Me.btnDeleteMessage.TabIndex = 68
        Me.btnDeleteMessage.Text = "Delete"
        Me.btnDeleteMessage.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnDeleteMessage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnDeleteMessage.UseVisualStyleBackColor = False
        '
        'btnHearMessage
        '
        Me.btnHearMessage.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnHearMessage.FlatAppearance.BorderSize = 0
        Me.btnHearMessage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHearMessage.ForeColor = System.Drawing.Color.Black
        Me.btnHearMessage.Image = CType(resources.GetObject("btnHearMessage.Image"), System.Drawing.Image)
        Me.btnHearMessage.Location = New System.Drawing.Point(58, 2)
        Me.btnHearMessage.Name = "btnHearMessage"
        Me.btnHearMessage.Size = New System.Drawing.Size(72, 60)
        Me.btnHearMessage.TabIndex = 67
        Me.btnHearMessage.Text = "Play"
        Me.btnHearMessage.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.btnHearMessage.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnHearMessage.UseVisualStyleBackColor = False
        '
        'lviewMessages
        '
        Me.lviewMessages.AutoArrange = False
        Me.lviewMessages.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lviewMessages.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lviewMessages.FullRowSelect = True
        Me.lviewMessages.GridLines = True
        Me.lviewMessages.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lviewMessages.HideSelection = False
        Me.lviewMessages.Location = New System.Drawing.Point(3, 4)
        Me.lviewMessages.MultiSelect = False
        Me.lviewMessages.Name = "lviewMessages"
        Me.lviewMessages.ShowGroups = False
        Me.lviewMessages.ShowItemToolTips = True
        Me.lviewMessages.Size = New System.Drawing.Size(295, 505)
        Me.lviewMessages.SmallImageList = Me.ilImages
        Me.lviewMessages.TabIndex = 50
        Me.lviewMessages.UseCompatibleStateImageBehavior = False
        Me.lviewMessages.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Message"
        Me.ColumnHeader1.Width = 225
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Date"
        Me.ColumnHeader2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader2.Width = 65
        '
        'ilPhones
        '
        Me.ilPhones.ImageStream = CType(resources.GetObject("ilPhones.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilPhones.TransparentColor = System.Drawing.Color.Transparent
        Me.ilPhones.Images.SetKeyName(0, "mobile_ring.gif")
        Me.ilPhones.Images.SetKeyName(1, "mobile_sleep.gif")
        '
        'StatusStrip1
        '
        Me.StatusStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.lblSkype, Me.ddbSkypeStatus, Me.lblSkypeStatus, Me.lblRedirect, Me.ddbRedirect, Me.lblRedirStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 671)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(360, 22)
        Me.StatusStrip1.TabIndex = 62
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(10, 17)
        Me.ToolStripStatusLabel1.Text = " "
        '
        'lblSkype
        '
        Me.lblSkype.AutoSize = False
        Me.lblSkype.BackgroundImage = Global.My.Resources.Resources.StatusOffline_16x16
        Me.lblSkype.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.lblSkype.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.lblSkype.Name = "lblSkype"
        Me.lblSkype.Size = New System.Drawing.Size(20, 17)
        Me.lblSkype.Text = "   "
        '
        'ddbSkypeStatus
        '
        Me.ddbSkypeStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ddbSkypeStatus.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DoNotDisturbToolStripMenuItem, Me.InvisibleToolStripMenuItem, Me.NotAvailableToolStripMenuItem, Me.AwayToolStripMenuItem, Me.SkypeMeToolStripMenuItem, Me.OfflineToolStripMenuItem, Me.OnlineToolStripMenuItem})
        Me.ddbSkypeStatus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ddbSkypeStatus.Name = "ddbSkypeStatus"
        Me.ddbSkypeStatus.Size = New System.Drawing.Size(13, 20)
        '
        'DoNotDisturbToolStripMenuItem
        '
        Me.DoNotDisturbToolStripMenuItem.Image = CType(resources.GetObject("DoNotDisturbToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DoNotDisturbToolStripMenuItem.Name = "DoNotDisturbToolStripMenuItem"
        Me.DoNotDisturbToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.DoNotDisturbToolStripMenuItem.Text = "Do Not Disturb"
        '
        'InvisibleToolStripMenuItem
        '
        Me.InvisibleToolStripMenuItem.Image = CType(resources.GetObject("InvisibleToolStripMenuItem.Image"), System.Drawing.Image)
        Me.InvisibleToolStripMenuItem.Name = "InvisibleToolStripMenuItem"
        Me.InvisibleToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.InvisibleToolStripMenuItem.Text = "Invisible"
        '
        'NotAvailableToolStripMenuItem
        '
        Me.NotAvailableToolStripMenuItem.Image = CType(resources.GetObject("NotAvailableToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NotAvailableToolStripMenuItem.Name = "NotAvailableToolStripMenuItem"
        Me.NotAvailableToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.NotAvailableToolStripMenuItem.Text = "Not Available"
        '
        'AwayToolStripMenuItem
        '
        Me.AwayToolStripMenuItem.Image = CType(resources.GetObject("AwayToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AwayToolStripMenuItem.Name = "AwayToolStripMenuItem"
        Me.AwayToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.AwayToolStripMenuItem.Text = "Away"
        '
        'SkypeMeToolStripMenuItem
        '
        Me.SkypeMeToolStripMenuItem.Image = CType(resources.GetObject("SkypeMeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SkypeMeToolStripMenuItem.Name = "SkypeMeToolStripMenuItem"
        Me.SkypeMeToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.SkypeMeToolStripMenuItem.Text = "Skype Me"
        '
        'OfflineToolStripMenuItem
        '
        Me.OfflineToolStripMenuItem.Image = CType(resources.GetObject("OfflineToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OfflineToolStripMenuItem.Name = "OfflineToolStripMenuItem"
        Me.OfflineToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.OfflineToolStripMenuItem.Text = "Offline"
        '
        'OnlineToolStripMenuItem
        '
        Me.OnlineToolStripMenuItem.Image = CType(resources.GetObject("OnlineToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OnlineToolStripMenuItem.Name = "OnlineToolStripMenuItem"
        Me.OnlineToolStripMenuItem.Size = New System.Drawing.Size(155, 22)
        Me.OnlineToolStripMenuItem.Text = "Online"
        '
        'lblSkypeStatus
        '
        Me.lblSkypeStatus.AutoSize = False
        Me.lblSkypeStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblSkypeStatus.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblSkypeStatus.ForeColor = System.Drawing.Color.Black
        Me.lblSkypeStatus.Name = "lblSkypeStatus"
        Me.lblSkypeStatus.Size = New System.Drawing.Size(80, 17)
        Me.lblSkypeStatus.Text = "Offline..."
        Me.lblSkypeStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRedirect
        '
        Me.lblRedirect.AutoSize = False
        Me.lblRedirect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.lblRedirect.Image = Global.My.Resources.Resources.headset1
        Me.lblRedirect.Name = "lblRedirect"
        Me.lblRedirect.Size = New System.Drawing.Size(20, 17)
        Me.lblRedirect.Text = " "
        '
        'ddbRedirect
        '
        Me.ddbRedirect.AutoSize = False
        Me.ddbRedirect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ddbRedirect.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem7, Me.ToolStripMenuItem6, Me.ToolStripMenuItem5, Me.ToolStripMenuItem4, Me.ToolStripMenuItem3, Me.ToolStripMenuItem2, Me.ToolStripMenuItem1})
        Me.ddbRedirect.Image = CType(resources.GetObject("ddbRedirect.Image"), System.Drawing.Image)
        Me.ddbRedirect.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ddbRedirect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ddbRedirect.Name = "ddbRedirect"
        Me.ddbRedirect.Size = New System.Drawing.Size(13, 20)
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Image = CType(resources.GetObject("ToolStripMenuItem7.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(91, 22)
        Me.ToolStripMenuItem7.Text = "7"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Image = CType(resources.GetObject("ToolStripMenuItem6.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(91, 22)
        Me.ToolStripMenuItem6.Text = "6"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Image = CType(resources.GetObject("ToolStripMenuItem5.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(91, 22)
        Me.ToolStripMenuItem5.Text = "5"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Image = CType(resources.GetObject("ToolStripMenuItem4.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(91, 22)
        Me.ToolStripMenuItem4.Text = "4"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Image = CType(resources.GetObject("ToolStripMenuItem3.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(91, 22)
        Me.ToolStripMenuItem3.Text = "3"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Image = CType(resources.GetObject("ToolStripMenuItem2.Image"), System.Drawing.Image)
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(91, 22)
        Me.ToolStripMenuItem2.Text = "2"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Image = Global.My.Resources.Resources.Redirect16x16
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(91, 22)
        Me.ToolStripMenuItem1.Text = "1"
        '
        'lblRedirStatus
        '
        Me.lblRedirStatus.Name = "lblRedirStatus"
        Me.lblRedirStatus.Size = New System.Drawing.Size(104, 17)
        Me.lblRedirStatus.Text = "Direct Forwarding..."
        '
        'tmrStatusRefresh
        '
        Me.tmrStatusRefresh.Interval = 60000
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblCurrency)
        Me.Panel2.Controls.Add(Me.lblSkypeOut)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.txtMyName)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Location = New System.Drawing.Point(6, 25)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(351, 30)
        Me.Panel2.TabIndex = 69
        '
        'lblCurrency
        '
        Me.lblCurrency.BackColor = System.Drawing.Color.White
        Me.lblCurrency.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblCurrency.Image = CType(resources.GetObject("lblCurrency.Image"), System.Drawing.Image)
        Me.lblCurrency.Location = New System.Drawing.Point(299, 0)
        Me.lblCurrency.Name = "lblCurrency"
        Me.lblCurrency.Size = New System.Drawing.Size(40, 30)
        Me.lblCurrency.TabIndex = 73
        Me.lblCurrency.Text = "EUR"
        Me.lblCurrency.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSkypeOut
        '
        Me.lblSkypeOut.BackColor = System.Drawing.Color.White
        Me.lblSkypeOut.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblSkypeOut.Image = CType(resources.GetObject("lblSkypeOut.Image"), System.Drawing.Image)
        Me.lblSkypeOut.Location = New System.Drawing.Point(249, 0)
        Me.lblSkypeOut.Name = "lblSkypeOut"
        Me.lblSkypeOut.Size = New System.Drawing.Size(52, 30)
        Me.lblSkypeOut.TabIndex = 72
        Me.lblSkypeOut.Text = "0.00"
        Me.lblSkypeOut.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.Location = New System.Drawing.Point(336, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(20, 30)
        Me.Label2.TabIndex = 71
        '
        'txtMyName
        '
        Me.txtMyName.BackColor = System.Drawing.Color.White
        Me.txtMyName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.txtMyName.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.txtMyName.Image = CType(resources.GetObject("txtMyName.Image"), System.Drawing.Image)
        Me.txtMyName.Location = New System.Drawing.Point(14, 0)
        Me.txtMyName.Name = "txtMyName"
        Me.txtMyName.Size = New System.Drawing.Size(238, 30)
        Me.txtMyName.TabIndex = 70
        Me.txtMyName.Text = "Skype"
        Me.txtMyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.Location = New System.Drawing.Point(-4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(20, 30)
        Me.Label1.TabIndex = 69
        '
        'tmrEnableBtnRefresh
        '
        Me.tmrEnableBtnRefresh.Interval = 3000
        '
        'tmrEnableBtnExport
        '
        Me.tmrEnableBtnExport.Interval = 3000
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.pbLevel0)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.pbLevel8)
        Me.Panel1.Controls.Add(Me.pbLevel7)
        Me.Panel1.Controls.Add(Me.pbLevel6)
        Me.Panel1.Controls.Add(Me.pbLevel5)
        Me.Panel1.Controls.Add(Me.pbLevel4)
        Me.Panel1.Controls.Add(Me.pbLevel3)
        Me.Panel1.Controls.Add(Me.pbLevel2)
        Me.Panel1.Controls.Add(Me.pbLevel1)
        Me.Panel1.Location = New System.Drawing.Point(315, 161)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(45, 103)
        Me.Panel1.TabIndex = 71
        '
        'pbLevel0
        '
        Me.pbLevel0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbLevel0.Location = New System.Drawing.Point(0, 0)
        Me.pbLevel0.Name = "pbLevel0"
        Me.pbLevel0.Size = New System.Drawing.Size(45, 103)
        Me.pbLevel0.TabIndex = 9
        Me.pbLevel0.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(45, 103)
        Me.PictureBox1.TabIndex = 8
        Me.PictureBox1.TabStop = False
        '
        'pbLevel8
        '
        Me.pbLevel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbLevel8.Image = CType(resources.GetObject("pbLevel8.Image"), System.Drawing.Image)
        Me.pbLevel8.Location = New System.Drawing.Point(0, 0)
        Me.pbLevel8.Name = "pbLevel8"
        Me.pbLevel8.Size = New System.Drawing.Size(45, 103)
        Me.pbLevel8.TabIndex = 7
        Me.pbLevel8.TabStop = False
        '
        'pbLevel7
        '
        Me.pbLevel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbLevel7.Image = CType(resources.GetObject("pbLevel7.Image"), System.Drawing.Image)
        Me.pbLevel7.Location = New System.Drawing.Point(0, 0)
        Me.pbLevel7.Name = "pbLevel7"
        Me.pbLevel7.Size = New System.Drawing.Size(45, 103)
        Me.pbLevel7.TabIndex = 6
        Me.pbLevel7.TabStop = False
        '
        'pbLevel6
        '
        Me.pbLevel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbLevel6.Image = CType(resources.GetObject("pbLevel6.Image"), System.Drawing.Image)
        Me.pbLevel6.Location = New System.Drawing.Point(0, 0)
        Me.pbLevel6.Name = "pbLevel6"
        Me.pbLevel6.Size = New System.Drawing.Size(45, 103)
        Me.pbLevel6.TabIndex = 5
        Me.pbLevel6.TabStop = False
        '
        'pbLevel5
        '
        Me.pbLevel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbLevel5.Image = CType(resources.GetObject("pbLevel5.Image"), System.Drawing.Image)
        Me.pbLevel5.Location = New System.Drawing.Point(0, 0)
        Me.pbLevel5.Name = "pbLevel5"
        Me.pbLevel5.Size = New System.Drawing.Size(45, 103)
        Me.pbLevel5.TabIndex = 4
        Me.pbLevel5.TabStop = False
        '
        'pbLevel4
        '
        Me.pbLevel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbLevel4.Image = CType(resources.GetObject("pbLevel4.Image"), System.Drawing.Image)
        Me.pbLevel4.Location = New System.Drawing.Point(0, 0)
        Me.pbLevel4.Name = "pbLevel4"
        Me.pbLevel4.Size = New System.Drawing.Size(45, 103)
        Me.pbLevel4.TabIndex = 3
        Me.pbLevel4.TabStop = False
        '
        'pbLevel3
        '
        Me.pbLevel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbLevel3.Image = CType(resources.GetObject("pbLevel3.Image"), System.Drawing.Image)
        Me.pbLevel3.Location = New System.Drawing.Point(0, 0)
        Me.pbLevel3.Name = "pbLevel3"
        Me.pbLevel3.Size = New System.Drawing.Size(45, 103)
        Me.pbLevel3.TabIndex = 2
        Me.pbLevel3.TabStop = False
        '
        'pbLevel2
        '
        Me.pbLevel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbLevel2.Image = CType(resources.GetObject("pbLevel2.Image"), System.Drawing.Image)
        Me.pbLevel2.Location = New System.Drawing.Point(0, 0)
        Me.pbLevel2.Name = "pbLevel2"
        Me.pbLevel2.Size = New System.Drawing.Size(45, 103)
        Me.pbLevel2.TabIndex = 1
        Me.pbLevel2.TabStop = False
        '
        'pbLevel1
        '
        Me.pbLevel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbLevel1.Image = CType(resources.GetObject("pbLevel1.Image"), System.Drawing.Image)
        Me.pbLevel1.Location = New System.Drawing.Point(0, 0)
        Me.pbLevel1.Name = "pbLevel1"
        Me.pbLevel1.Size = New System.Drawing.Size(45, 103)
        Me.pbLevel1.TabIndex = 0
        Me.pbLevel1.TabStop = False
        '
        'SoundWorker
        '
        Me.SoundWorker.WorkerSupportsCancellation = True
        '
        'btnRedirect
        '
        Me.btnRedirect.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnRedirect.Enabled = False
        Me.btnRedirect.FlatAppearance.BorderSize = 0
        Me.btnRedirect.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.btnRedirect.Image = CType(resources.GetObject("btnRedirect.Image"), System.Drawing.Image)
        Me.btnRedirect.Location = New System.Drawing.Point(314, 318)
        Me.btnRedirect.Name = "btnRedirect"
        Me.btnRedirect.Size = New System.Drawing.Size(45, 82)
        Me.btnRedirect.TabIndex = 70
        Me.btnRedirect.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.btnRedirect.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnRedirect.UseVisualStyleBackColor = False
        '
        'lblGSMStateSleep
        '
        Me.lblGSMStateSleep.Image = CType(resources.GetObject("lblGSMStateSleep.Image"), System.Drawing.Image)
        Me.lblGSMStateSleep.Location = New System.Drawing.Point(314, 57)
        Me.lblGSMStateSleep.Name = "lblGSMStateSleep"
        Me.lblGSMStateSleep.Size = New System.Drawing.Size(46, 98)
        Me.lblGSMStateSleep.TabIndex = 57
        '
        'lblGSMStateRing
        '
        Me.lblGSMStateRing.Image = CType(resources.GetObject("lblGSMStateRing.Image"), System.Drawing.Image)
        Me.lblGSMStateRing.Location = New System.Drawing.Point(314, 57)
        Me.lblGSMStateRing.Name = "lblGSMStateRing"
        Me.lblGSMStateRing.Size = New System.Drawing.Size(46, 98)
        Me.lblGSMStateRing.TabIndex = 58
        '
        'tmrWebsettings
        '
        Me.tmrWebsettings.Interval = 17123
        '
        'tmrUpdateUserStatuses
        '
        Me.tmrUpdateUserStatuses.Interval = 33343
        '
        'tmrWaitForPIN
        '
        Me.tmrWaitForPIN.Interval = 30000
        '
        'tmrLogAutoSave
        '
        Me.tmrLogAutoSave.Enabled = True
        Me.tmrLogAutoSave.Interval = 60000
        '
        'MainForm
        '
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(360, 693)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnRedirect)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.tabMain)
        Me.Controls.Add(Me.PortsList)
        Me.Controls.Add(Me.lblGSMStateSleep)
        Me.Controls.Add(Me.lblGSMStateRing)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(368, 1024)
        Me.MinimumSize = New System.Drawing.Size(368, 480)
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "VelvaVan ™"
        Me.TransparencyKey = System.Drawing.Color.Magenta
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.tabMain.ResumeLayout(False)
        Me.tabContacts.ResumeLayout(False)
        Me.panelContacts.ResumeLayout(False)
        CType(Me.PhoneToneDecoder, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WaveExCtrl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLog.ResumeLayout(False)
        Me.tabLog.PerformLayout()
        Me.panelHistory.ResumeLayout(False)
        Me.tabVoiceMessages.ResumeLayout(False)
        Me.panelMessages.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        CType(Me.pbLevel0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLevel8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLevel7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLevel6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLevel5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLevel4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLevel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLevel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbLevel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
