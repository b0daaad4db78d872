Namespace VelvaVan
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSettings))
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.epPIN = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.epPhone = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.gbManualSettings = New System.Windows.Forms.GroupBox()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.btnDevRefresh = New System.Windows.Forms.Button()
        Me.lblComPort = New System.Windows.Forms.Label()
        Me.lblAudio = New System.Windows.Forms.Label()
        Me.cmbComPort = New System.Windows.Forms.ComboBox()
        Me.cmbAudioDevices = New System.Windows.Forms.ComboBox()
        Me.pWeb = New System.Windows.Forms.TabPage()
        Me.btnGetWebSettings = New System.Windows.Forms.Button()
        Me.panelProxy = New System.Windows.Forms.Panel()
        Me.txtPPassword = New System.Windows.Forms.TextBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.lblPUserName = New System.Windows.Forms.Label()
        Me.txtPUserName = New System.Windows.Forms.TextBox()
        Me.lblHost = New System.Windows.Forms.Label()
        Me.txtHost = New System.Windows.Forms.TextBox()
        Me.lblPPassword = New System.Windows.Forms.Label()
        Me.rbNotUsingProxy = New System.Windows.Forms.RadioButton()
        Me.rbUsingProxy = New System.Windows.Forms.RadioButton()
        Me.cbDisableWeb = New System.Windows.Forms.CheckBox()
        Me.labelWebError = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtWEBPassword = New System.Windows.Forms.TextBox()
        Me.txtWEBUserName = New System.Windows.Forms.TextBox()
        Me.lblWEBPassword = New System.Windows.Forms.Label()
        Me.lblWEBUserName = New System.Windows.Forms.Label()
        Me.pPhoneToSkype = New System.Windows.Forms.TabPage()
        Me.lblMoreAdd = New System.Windows.Forms.LinkLabel()
        Me.lblMore = New System.Windows.Forms.LinkLabel()
        Me.lblSkypeRedirect = New System.Windows.Forms.Label()
        Me.txtRedirectSkypeName = New System.Windows.Forms.TextBox()
        Me.chbRedirectOnlyTo = New System.Windows.Forms.CheckBox()
        Me.panReceivePhoneList = New System.Windows.Forms.Panel()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.lstReceivePhonesList = New System.Windows.Forms.ListBox()
        Me.rdReceiveOnly = New System.Windows.Forms.RadioButton()
        Me.rdRecieveAny = New System.Windows.Forms.RadioButton()
        Me.lblPhoneToSkypeForwarding = New System.Windows.Forms.Label()
        Me.pSkypeToPhone = New System.Windows.Forms.TabPage()
        Me.panelPBXMode = New System.Windows.Forms.Panel()
        Me.chbMyPhoneIsSmart5 = New System.Windows.Forms.CheckBox()
        Me.chbMyPhoneIsSmart4 = New System.Windows.Forms.CheckBox()
        Me.chbMyPhoneIsSmart3 = New System.Windows.Forms.CheckBox()
        Me.chbMyPhoneIsSmart2 = New System.Windows.Forms.CheckBox()
        Me.chbMyPhoneIsSmart1 = New System.Windows.Forms.CheckBox()
        Me.lblMyPhoneIsSmart = New System.Windows.Forms.Label()
        Me.btnProMessage = New System.Windows.Forms.Button()
        Me.lblPBXPhone = New System.Windows.Forms.Label()
        Me.lblPBXName = New System.Windows.Forms.Label()
        Me.lblPBX5 = New System.Windows.Forms.Label()
        Me.tbPBXPhone5 = New System.Windows.Forms.TextBox()
        Me.tbPBXName5 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbPBXPhone4 = New System.Windows.Forms.TextBox()
        Me.tbPBXName4 = New System.Windows.Forms.TextBox()
        Me.lblPBX3 = New System.Windows.Forms.Label()
        Me.tbPBXPhone3 = New System.Windows.Forms.TextBox()
        Me.tbPBXName3 = New System.Windows.Forms.TextBox()
        Me.lblPBX2 = New System.Windows.Forms.Label()
        Me.tbPBXPhone2 = New System.Windows.Forms.TextBox()
        Me.tbPBXName2 = New System.Windows.Forms.TextBox()
        Me.lblPBX1 = New System.Windows.Forms.Label()
        Me.tbPBXPhone1 = New System.Windows.Forms.TextBox()
        Me.tbPBXName1 = New System.Windows.Forms.TextBox()
        Me.panelPersonalMode = New System.Windows.Forms.Panel()
        Me.btnPlusMessage = New System.Windows.Forms.Button()
        Me.cbNumberOfRings = New System.Windows.Forms.ComboBox()
        Me.lblNumberOfRings = New System.Windows.Forms.Label()
        Me.lblGSMNumberToForward = New System.Windows.Forms.Label()
        Me.chbMyPhoneIsSmart = New System.Windows.Forms.CheckBox()
        Me.txtForewardPhone = New System.Windows.Forms.TextBox()
        Me.lblForwardTo = New System.Windows.Forms.Label()
        Me.rbPBXMode = New System.Windows.Forms.RadioButton()
        Me.rbPersonalMode = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chbForewardDisable = New System.Windows.Forms.CheckBox()
        Me.pGSMSettings = New System.Windows.Forms.TabPage()
        Me.gbContactsSettings = New System.Windows.Forms.GroupBox()
        Me.chbAuthoAddToContacts = New System.Windows.Forms.CheckBox()
        Me.btnReorderContacts = New System.Windows.Forms.Button()
        Me.gbGSMSettings = New System.Windows.Forms.GroupBox()
        Me.lblSIMCardPIN = New System.Windows.Forms.Label()
        Me.txtSIMPIN = New System.Windows.Forms.TextBox()
        Me.bgAppSettings = New System.Windows.Forms.GroupBox()
        Me.chHibernate = New System.Windows.Forms.CheckBox()
        Me.cbUpdates = New System.Windows.Forms.CheckBox()
        Me.cbAutoStart = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tabSettings = New System.Windows.Forms.TabControl()
        Me.pConnection = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.gbManualConnect = New System.Windows.Forms.GroupBox()
        Me.btnDeviceConnect = New System.Windows.Forms.Button()
        Me.btnSoundRefresh = New System.Windows.Forms.Button()
        Me.lblSerialPort = New System.Windows.Forms.Label()
        Me.lblAudioDevice = New System.Windows.Forms.Label()
        Me.cbSerialPorts = New System.Windows.Forms.ComboBox()
        Me.cbAudioDevices = New System.Windows.Forms.ComboBox()
        Me.rbManualDetect = New System.Windows.Forms.RadioButton()
        Me.rbAutodetect = New System.Windows.Forms.RadioButton()
        Me.pRemoteAccess = New System.Windows.Forms.TabPage()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.gbSkypeAccessSettings = New System.Windows.Forms.GroupBox()
        Me.chbSkypeAccesDisable = New System.Windows.Forms.CheckBox()
        Me.lblSkypeAccessPIN = New System.Windows.Forms.Label()
        Me.txtSkypeAccessPin = New System.Windows.Forms.TextBox()
        Me.lblSkypeAccessWord = New System.Windows.Forms.Label()
        Me.txtSkypeReservedWord = New System.Windows.Forms.TextBox()
        Me.gbSMSAccessSettings = New System.Windows.Forms.GroupBox()
        Me.chbSMSAccesDisable = New System.Windows.Forms.CheckBox()
        Me.lblSMSAccessSettings = New System.Windows.Forms.Label()
        Me.txtSMSAccessPassword = New System.Windows.Forms.TextBox()
        CType(Me.epPIN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.epPhone, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbManualSettings.SuspendLayout()
        Me.pWeb.SuspendLayout()
        Me.panelProxy.SuspendLayout()
        Me.pPhoneToSkype.SuspendLayout()
        Me.panReceivePhoneList.SuspendLayout()
        Me.pSkypeToPhone.SuspendLayout()
        Me.panelPBXMode.SuspendLayout()
        Me.panelPersonalMode.SuspendLayout()
        Me.pGSMSettings.SuspendLayout()
        Me.gbContactsSettings.SuspendLayout()
        Me.gbGSMSettings.SuspendLayout()
        Me.bgAppSettings.SuspendLayout()
        Me.tabSettings.SuspendLayout()
        Me.pConnection.SuspendLayout()
        Me.gbManualConnect.SuspendLayout()
        Me.pRemoteAccess.SuspendLayout()
        Me.gbSkypeAccessSettings.SuspendLayout()
        Me.gbSMSAccessSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(511, 452)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(109, 30)
        Me.btnApply.TabIndex = 38
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(393, 452)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(109, 30)
        Me.btnCancel.TabIndex = 39
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(274, 452)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(109, 30)
        Me.btnOK.TabIndex = 40
        Me.btnOK.Text = "Ok"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'epPIN
        '
        Me.epPIN.ContainerControl = Me
        '
        'epPhone
        '
        Me.epPhone.ContainerControl = Me
        '
        'gbManualSettings
        '
        Me.gbManualSettings.Controls.Add(Me.btnConnect)
        Me.gbManualSettings.Controls.Add(Me.btnDevRefresh)
        Me.gbManualSettings.Controls.Add(Me.lblComPort)
        Me.gbManualSettings.Controls.Add(Me.lblAudio)
        Me.gbManualSettings.Controls.Add(Me.cmbComPort)
        Me.gbManualSettings.Controls.Add(Me.cmbAudioDevices)
        Me.gbManualSettings.Location = New System.Drawing.Point(41, 134)
        Me.gbManualSettings.Name = "gbManualSettings"
        Me.gbManualSettings.Size = New System.Drawing.Size(425, 136)
        Me.gbManualSettings.TabIndex = 5
        Me.gbManualSettings.TabStop = False
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(324, 90)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(78, 25)
        Me.btnConnect.TabIndex = 5
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'btnDevRefresh
        '
        Me.btnDevRefresh.Location = New System.Drawing.Point(324, 49)
        Me.btnDevRefresh.Name = "btnDevRefresh"
        Me.btnDevRefresh.Size = New System.Drawing.Size(78, 25)
        Me.btnDevRefresh.TabIndex = 4
        Me.btnDevRefresh.Text = "Refresh"
        Me.btnDevRefresh.UseVisualStyleBackColor = True
        '
        'lblComPort
        '
        Me.lblComPort.AutoSize = True
        Me.lblComPort.Location = New System.Drawing.Point(44, 49)
        Me.lblComPort.Name = "lblComPort"
        Me.lblComPort.Size = New System.Drawing.Size(58, 13)
        Me.lblComPort.TabIndex = 3
        Me.lblComPort.Text = "Serial Port:"
        Me.lblComPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAudio
        '
        Me.lblAudio.AutoSize = True
        Me.lblAudio.Location = New System.Drawing.Point(28, 22)
        Me.lblAudio.Name = "lblAudio"
        Me.lblAudio.Size = New System.Drawing.Size(74, 13)
        Me.lblAudio.TabIndex = 2
        Me.lblAudio.Text = "Audio Device:"
        Me.lblAudio.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbComPort
        '
        Me.cmbComPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbComPort.FormattingEnabled = True
        Me.cmbComPort.Location = New System.Drawing.Point(108, 46)
        Me.cmbComPort.Name = "cmbComPort"
        Me.cmbComPort.Size = New System.Drawing.Size(83, 21)
        Me.cmbComPort.TabIndex = 1
        '
        'cmbAudioDevices
        '
        Me.cmbAudioDevices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAudioDevices.FormattingEnabled = True
        Me.cmbAudioDevices.Location = New System.Drawing.Point(108, 19)
        Me.cmbAudioDevices.Name = "cmbAudioDevices"
        Me.cmbAudioDevices.Size = New System.Drawing.Size(294, 21)
        Me.cmbAudioDevices.TabIndex = 0
        '
        'pWeb
        '
        Me.pWeb.Controls.Add(Me.btnGetWebSettings)
        Me.pWeb.Controls.Add(Me.panelProxy)
        Me.pWeb.Controls.Add(Me.rbNotUsingProxy)
        Me.pWeb.Controls.Add(Me.rbUsingProxy)
        Me.pWeb.Controls.Add(Me.cbDisableWeb)
        Me.pWeb.Controls.Add(Me.labelWebError)
        Me.pWeb.Controls.Add(Me.Label4)
        Me.pWeb.Controls.Add(Me.txtWEBPassword)
        Me.pWeb.Controls.Add(Me.txtWEBUserName)
        Me.pWeb.Controls.Add(Me.lblWEBPassword)
        Me.pWeb.Controls.Add(Me.lblWEBUserName)
        Me.pWeb.Location = New System.Drawing.Point(4, 22)
        Me.pWeb.Name = "pWeb"
        Me.pWeb.Padding = New System.Windows.Forms.Padding(3)
        Me.pWeb.Size = New System.Drawing.Size(609, 403)
        Me.pWeb.TabIndex = 4
        Me.pWeb.Text = "WEB Settings"
        Me.pWeb.UseVisualStyleBackColor = True
        '
        'btnGetWebSettings
        '
        Me.btnGetWebSettings.Location = New System.Drawing.Point(176, 148)
        Me.btnGetWebSettings.Name = "btnGetWebSettings"
        Me.btnGetWebSettings.Size = New System.Drawing.Size(80, 25)
        Me.btnGetWebSettings.TabIndex = 33
        Me.btnGetWebSettings.Text = "Get Settings"
        Me.btnGetWebSettings.UseVisualStyleBackColor = True
        '
        'panelProxy
        '
        Me.panelProxy.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelProxy.Controls.Add(Me.txtPPassword)
        Me.panelProxy.Controls.Add(Me.lblPort)
        Me.panelProxy.Controls.Add(Me.txtPort)
        Me.panelProxy.Controls.Add(Me.lblPUserName)
        Me.panelProxy.Controls.Add(Me.txtPUserName)
        Me.panelProxy.Controls.Add(Me.lblHost)
        Me.panelProxy.Controls.Add(Me.txtHost)
        Me.panelProxy.Controls.Add(Me.lblPPassword)
        Me.panelProxy.Location = New System.Drawing.Point(40, 228)
        Me.panelProxy.Name = "panelProxy"
        Me.panelProxy.Size = New System.Drawing.Size(548, 102)
        Me.panelProxy.TabIndex = 32
        '
        'txtPPassword
        '
        Me.txtPPassword.Location = New System.Drawing.Point(158, 68)
        Me.txtPPassword.Name = "txtPPassword"
        Me.txtPPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPPassword.Size = New System.Drawing.Size(373, 20)
        Me.txtPPassword.TabIndex = 30
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(439, 16)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(29, 13)
        Me.lblPort.TabIndex = 26
        Me.lblPort.Text = "Port:"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(474, 13)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(57, 20)
        Me.txtPort.TabIndex = 27
        '
        'lblPUserName
        '
        Me.lblPUserName.AutoSize = True
        Me.lblPUserName.Location = New System.Drawing.Point(86, 44)
        Me.lblPUserName.Name = "lblPUserName"
        Me.lblPUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPUserName.Size = New System.Drawing.Size(63, 13)
        Me.lblPUserName.TabIndex = 28
        Me.lblPUserName.Text = "User Name:"
        Me.lblPUserName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtPUserName
        '
        Me.txtPUserName.Location = New System.Drawing.Point(158, 41)
        Me.txtPUserName.Name = "txtPUserName"
        Me.txtPUserName.Size = New System.Drawing.Size(373, 20)
        Me.txtPUserName.TabIndex = 29
        '
        'lblHost
        '
        Me.lblHost.AutoSize = True
        Me.lblHost.Location = New System.Drawing.Point(117, 16)
        Me.lblHost.Name = "lblHost"
        Me.lblHost.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblHost.Size = New System.Drawing.Size(32, 13)
        Me.lblHost.TabIndex = 24
        Me.lblHost.Text = "Host:"
        Me.lblHost.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtHost
        '
        Me.txtHost.Location = New System.Drawing.Point(158, 13)
        Me.txtHost.Name = "txtHost"
        Me.txtHost.Size = New System.Drawing.Size(275, 20)
        Me.txtHost.TabIndex = 25
        '
        'lblPPassword
        '
        Me.lblPPassword.AutoSize = True
        Me.lblPPassword.Location = New System.Drawing.Point(93, 71)
        Me.lblPPassword.Name = "lblPPassword"
        Me.lblPPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPPassword.Size = New System.Drawing.Size(56, 13)
        Me.lblPPassword.TabIndex = 31
        Me.lblPPassword.Text = "Password:"
        Me.lblPPassword.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'rbNotUsingProxy
        '
        Me.rbNotUsingProxy.AutoSize = True
        Me.rbNotUsingProxy.Checked = True
        Me.rbNotUsingProxy.Location = New System.Drawing.Point(29, 180)
        Me.rbNotUsingProxy.Name = "rbNotUsingProxy"
        Me.rbNotUsingProxy.Size = New System.Drawing.Size(101, 17)
        Me.rbNotUsingProxy.TabIndex = 23
        Me.rbNotUsingProxy.TabStop = True
        Me.rbNotUsingProxy.Text = "Not Using Proxy"
        Me.rbNotUsingProxy.UseVisualStyleBackColor = True
        '
        'rbUsingProxy
        '
        Me.rbUsingProxy.AutoSize = True
        Me.rbUsingProxy.Location = New System.Drawing.Point(29, 203)
        Me.rbUsingProxy.Name = "rbUsingProxy"
        Me.rbUsingProxy.Size = New System.Drawing.Size(81, 17)
        Me.rbUsingProxy.TabIndex = 22
        Me.rbUsingProxy.Text = "Using Proxy"
        Me.rbUsingProxy.UseVisualStyleBackColor = True
        '
        'cbDisableWeb
        '
        Me.cbDisableWeb.AutoSize = True
        Me.cbDisableWeb.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.cbDisableWeb.Location = New System.Drawing.Point(29, 371)
        Me.cbDisableWeb.Name = "cbDisableWeb"
        Me.cbDisableWeb.Size = New System.Drawing.Size(74, 20)
        Me.cbDisableWeb.TabIndex = 21
        Me.cbDisableWeb.Text = "Disable"
        Me.cbDisableWeb.UseVisualStyleBackColor = True
        '
        'labelWebError
        '
        Me.labelWebError.AutoSize = True
        Me.labelWebError.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.labelWebError.ForeColor = System.Drawing.Color.Red
        Me.labelWebError.Location = New System.Drawing.Point(23, 343)
        Me.labelWebError.Name = "labelWebError"
        Me.labelWebError.Size = New System.Drawing.Size(97, 16)
        Me.labelWebError.TabIndex = 20
        Me.labelWebError.Text = "Error Message"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label4.Image = CType(resources.GetObject("Label4.Image"), System.Drawing.Image)
        Me.Label4.Location = New System.Drawing.Point(390, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(213, 146)
        Me.Label4.TabIndex = 19
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtWEBPassword
        '
        Me.txtWEBPassword.Location = New System.Drawing.Point(68, 119)
        Me.txtWEBPassword.Name = "txtWEBPassword"
        Me.txtWEBPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtWEBPassword.Size = New System.Drawing.Size(189, 20)
        Me.txtWEBPassword.TabIndex = 10
        '
        'txtWEBUserName
        '
        Me.txtWEBUserName.Location = New System.Drawing.Point(68, 73)
        Me.txtWEBUserName.Name = "txtWEBUserName"
        Me.txtWEBUserName.Size = New System.Drawing.Size(189, 20)
        Me.txtWEBUserName.TabIndex = 9
        '
        'lblWEBPassword
        '
        Me.lblWEBPassword.AutoSize = True
        Me.lblWEBPassword.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblWEBPassword.Location = New System.Drawing.Point(26, 100)
        Me.lblWEBPassword.Name = "lblWEBPassword"
        Me.lblWEBPassword.Size = New System.Drawing.Size(71, 16)
        Me.lblWEBPassword.TabIndex = 8
        Me.lblWEBPassword.Text = "Password:"
        Me.lblWEBPassword.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblWEBUserName
        '
        Me.lblWEBUserName.AutoSize = True
        Me.lblWEBUserName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblWEBUserName.Location = New System.Drawing.Point(26, 54)
        Me.lblWEBUserName.Name = "lblWEBUserName"
        Me.lblWEBUserName.Size = New System.Drawing.Size(80, 16)
        Me.lblWEBUserName.TabIndex = 7
        Me.lblWEBUserName.Text = "User Name:"
        Me.lblWEBUserName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'pPhoneToSkype
        '
        Me.pPhoneToSkype.Controls.Add(Me.lblMoreAdd)
        Me.pPhoneToSkype.Controls.Add(Me.lblMore)
        Me.pPhoneToSkype.Controls.Add(Me.lblSkypeRedirect)
        Me.pPhoneToSkype.Controls.Add(Me.txtRedirectSkypeName)
        Me.pPhoneToSkype.Controls.Add(Me.chbRedirectOnlyTo)
        Me.pPhoneToSkype.Controls.Add(Me.panReceivePhoneList)
        Me.pPhoneToSkype.Controls.Add(Me.rdReceiveOnly)
        Me.pPhoneToSkype.Controls.Add(Me.rdRecieveAny)
        Me.pPhoneToSkype.Controls.Add(Me.lblPhoneToSkypeForwarding)
        Me.pPhoneToSkype.Location = New System.Drawing.Point(4, 22)
        Me.pPhoneToSkype.Name = "pPhoneToSkype"
        Me.pPhoneToSkype.Size = New System.Drawing.Size(609, 403)
        Me.pPhoneToSkype.TabIndex = 2
        Me.pPhoneToSkype.Text = "Phone To Skype"
        Me.pPhoneToSkype.UseVisualStyleBackColor = True
        '
        'lblMoreAdd
        '
        Me.lblMoreAdd.AutoSize = True
        Me.lblMoreAdd.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblMoreAdd.Location = New System.Drawing.Point(443, 154)
        Me.lblMoreAdd.Name = "lblMoreAdd"
        Me.lblMoreAdd.Size = New System.Drawing.Size(73, 13)
        Me.lblMoreAdd.TabIndex = 14
        Me.lblMoreAdd.TabStop = True
        Me.lblMoreAdd.Text = "Get Avaliable!"
        '
        'lblMore
        '
        Me.lblMore.AutoSize = True
        Me.lblMore.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblMore.Location = New System.Drawing.Point(194, 94)
        Me.lblMore.Name = "lblMore"
        Me.lblMore.Size = New System.Drawing.Size(73, 13)
        Me.lblMore.TabIndex = 13
        Me.lblMore.TabStop = True
        Me.lblMore.Text = "Get Avaliable!"
        Me.lblMore.Visible = False
        '
        'lblSkypeRedirect
        '
        Me.lblSkypeRedirect.AutoSize = True
        Me.lblSkypeRedirect.Enabled = False
        Me.lblSkypeRedirect.Location = New System.Drawing.Point(410, 334)
        Me.lblSkypeRedirect.Name = "lblSkypeRedirect"
        Me.lblSkypeRedirect.Size = New System.Drawing.Size(134, 13)
        Me.lblSkypeRedirect.TabIndex = 12
        Me.lblSkypeRedirect.Text = "(Skype name to redirect to)"
        '
        'txtRedirectSkypeName
        '
        Me.txtRedirectSkypeName.Enabled = False
        Me.txtRedirectSkypeName.Location = New System.Drawing.Point(431, 311)
        Me.txtRedirectSkypeName.Name = "txtRedirectSkypeName"
        Me.txtRedirectSkypeName.Size = New System.Drawing.Size(131, 20)
        Me.txtRedirectSkypeName.TabIndex = 11
        '
        'chbRedirectOnlyTo
        '
        Me.chbRedirectOnlyTo.AutoSize = True
        Me.chbRedirectOnlyTo.Location = New System.Drawing.Point(413, 288)
        Me.chbRedirectOnlyTo.Name = "chbRedirectOnlyTo"
        Me.chbRedirectOnlyTo.Size = New System.Drawing.Size(103, 17)
        Me.chbRedirectOnlyTo.TabIndex = 10
        Me.chbRedirectOnlyTo.Text = "Redirect only to:"
        Me.chbRedirectOnlyTo.UseVisualStyleBackColor = True
        '
        'panReceivePhoneList
        '
        Me.panReceivePhoneList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panReceivePhoneList.Controls.Add(Me.btnDelete)
        Me.panReceivePhoneList.Controls.Add(Me.btnEdit)
        Me.panReceivePhoneList.Controls.Add(Me.btnAdd)
        Me.panReceivePhoneList.Controls.Add(Me.lstReceivePhonesList)
        Me.panReceivePhoneList.Location = New System.Drawing.Point(13, 138)
        Me.panReceivePhoneList.Name = "panReceivePhoneList"
        Me.panReceivePhoneList.Size = New System.Drawing.Size(381, 250)
        Me.panReceivePhoneList.TabIndex = 9
        '
        'btnDelete
        '
        Me.btnDelete.Location = New System.Drawing.Point(287, 72)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(86, 21)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnEdit
        '
        Me.btnEdit.Location = New System.Drawing.Point(287, 39)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(86, 21)
        Me.btnEdit.TabIndex = 2
        Me.btnEdit.Text = "Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(287, 7)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(86, 21)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'lstReceivePhonesList
        '
        Me.lstReceivePhonesList.FormattingEnabled = True
        Me.lstReceivePhonesList.Location = New System.Drawing.Point(3, 3)
        Me.lstReceivePhonesList.Name = "lstReceivePhonesList"
        Me.lstReceivePhonesList.Size = New System.Drawing.Size(263, 238)
        Me.lstReceivePhonesList.TabIndex = 0
        '
        'rdReceiveOnly
        '
        Me.rdReceiveOnly.AutoSize = True
        Me.rdReceiveOnly.Checked = True
        Me.rdReceiveOnly.Location = New System.Drawing.Point(13, 115)
        Me.rdReceiveOnly.Name = "rdReceiveOnly"
        Me.rdReceiveOnly.Size = New System.Drawing.Size(137, 17)
        Me.rdReceiveOnly.TabIndex = 8
        Me.rdReceiveOnly.TabStop = True
        Me.rdReceiveOnly.Text = "Receive calls only from:"
        Me.rdReceiveOnly.UseVisualStyleBackColor = True
        '
        'rdRecieveAny
        '
        Me.rdRecieveAny.AutoSize = True
        Me.rdRecieveAny.Location = New System.Drawing.Point(13, 92)
        Me.rdRecieveAny.Name = "rdRecieveAny"
        Me.rdRecieveAny.Size = New System.Drawing.Size(165, 17)
        Me.rdRecieveAny.TabIndex = 7
        Me.rdRecieveAny.Text = "Receive calls from any phone"
        Me.rdRecieveAny.UseVisualStyleBackColor = True
        '
        'lblPhoneToSkypeForwarding
        '
        Me.lblPhoneToSkypeForwarding.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPhoneToSkypeForwarding.Image = CType(resources.GetObject("lblPhoneToSkypeForwarding.Image"), System.Drawing.Image)
        Me.lblPhoneToSkypeForwarding.Location = New System.Drawing.Point(393, 6)
        Me.lblPhoneToSkypeForwarding.Name = "lblPhoneToSkypeForwarding"
        Me.lblPhoneToSkypeForwarding.Size = New System.Drawing.Size(213, 146)
        Me.lblPhoneToSkypeForwarding.TabIndex = 6
        '
        'pSkypeToPhone
        '
        Me.pSkypeToPhone.Controls.Add(Me.panelPBXMode)
        Me.pSkypeToPhone.Controls.Add(Me.panelPersonalMode)
        Me.pSkypeToPhone.Controls.Add(Me.rbPBXMode)
        Me.pSkypeToPhone.Controls.Add(Me.rbPersonalMode)
        Me.pSkypeToPhone.Controls.Add(Me.Label1)
        Me.pSkypeToPhone.Controls.Add(Me.chbForewardDisable)
        Me.pSkypeToPhone.Location = New System.Drawing.Point(4, 22)
        Me.pSkypeToPhone.Name = "pSkypeToPhone"
        Me.pSkypeToPhone.Padding = New System.Windows.Forms.Padding(3)
        Me.pSkypeToPhone.Size = New System.Drawing.Size(609, 403)
        Me.pSkypeToPhone.TabIndex = 1
        Me.pSkypeToPhone.Text = "Skype To Phone"
        Me.pSkypeToPhone.UseVisualStyleBackColor = True
        '
        'panelPBXMode
        '
        Me.panelPBXMode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelPBXMode.Controls.Add(Me.chbMyPhoneIsSmart5)
        Me.panelPBXMode.Controls.Add(Me.chbMyPhoneIsSmart4)
        Me.panelPBXMode.Controls.Add(Me.chbMyPhoneIsSmart3)
        Me.panelPBXMode.Controls.Add(Me.chbMyPhoneIsSmart2)
        Me.panelPBXMode.Controls.Add(Me.chbMyPhoneIsSmart1)
        Me.panelPBXMode.Controls.Add(Me.lblMyPhoneIsSmart)
        Me.panelPBXMode.Controls.Add(Me.btnProMessage)
        Me.panelPBXMode.Controls.Add(Me.lblPBXPhone)
        Me.panelPBXMode.Controls.Add(Me.lblPBXName)
        Me.panelPBXMode.Controls.Add(Me.lblPBX5)
        Me.panelPBXMode.Controls.Add(Me.tbPBXPhone5)
        Me.panelPBXMode.Controls.Add(Me.tbPBXName5)
        Me.panelPBXMode.Controls.Add(Me.Label2)
        Me.panelPBXMode.Controls.Add(Me.tbPBXPhone4)
        Me.panelPBXMode.Controls.Add(Me.tbPBXName4)
        Me.panelPBXMode.Controls.Add(Me.lblPBX3)
        Me.panelPBXMode.Controls.Add(Me.tbPBXPhone3)
        Me.panelPBXMode.Controls.Add(Me.tbPBXName3)
        Me.panelPBXMode.Controls.Add(Me.lblPBX2)
        Me.panelPBXMode.Controls.Add(Me.tbPBXPhone2)
        Me.panelPBXMode.Controls.Add(Me.tbPBXName2)
        Me.panelPBXMode.Controls.Add(Me.lblPBX1)
        Me.panelPBXMode.Controls.Add(Me.tbPBXPhone1)
        Me.panelPBXMode.Controls.Add(Me.tbPBXName1)
        Me.panelPBXMode.Location = New System.Drawing.Point(19, 206)
        Me.panelPBXMode.Name = "panelPBXMode"
        Me.panelPBXMode.Size = New System.Drawing.Size(574, 165)
        Me.panelPBXMode.TabIndex = 36
        '
        'chbMyPhoneIsSmart5
        '
        Me.chbMyPhoneIsSmart5.AutoSize = True
        Me.chbMyPhoneIsSmart5.Location = New System.Drawing.Point(442, 136)
        Me.chbMyPhoneIsSmart5.Name = "chbMyPhoneIsSmart5"
        Me.chbMyPhoneIsSmart5.Size = New System.Drawing.Size(15, 14)
        Me.chbMyPhoneIsSmart5.TabIndex = 60
        Me.chbMyPhoneIsSmart5.UseVisualStyleBackColor = True
        '
        'chbMyPhoneIsSmart4
        '
        Me.chbMyPhoneIsSmart4.AutoSize = True
        Me.chbMyPhoneIsSmart4.Location = New System.Drawing.Point(442, 111)
        Me.chbMyPhoneIsSmart4.Name = "chbMyPhoneIsSmart4"
        Me.chbMyPhoneIsSmart4.Size = New System.Drawing.Size(15, 14)
        Me.chbMyPhoneIsSmart4.TabIndex = 59
        Me.chbMyPhoneIsSmart4.UseVisualStyleBackColor = True
        '
        'chbMyPhoneIsSmart3
        '
        Me.chbMyPhoneIsSmart3.AutoSize = True
        Me.chbMyPhoneIsSmart3.Location = New System.Drawing.Point(442, 84)
        Me.chbMyPhoneIsSmart3.Name = "chbMyPhoneIsSmart3"
        Me.chbMyPhoneIsSmart3.Size = New System.Drawing.Size(15, 14)
        Me.chbMyPhoneIsSmart3.TabIndex = 58
        Me.chbMyPhoneIsSmart3.UseVisualStyleBackColor = True
        '
        'chbMyPhoneIsSmart2
        '
        Me.chbMyPhoneIsSmart2.AutoSize = True
        Me.chbMyPhoneIsSmart2.Location = New System.Drawing.Point(442, 58)
        Me.chbMyPhoneIsSmart2.Name = "chbMyPhoneIsSmart2"
        Me.chbMyPhoneIsSmart2.Size = New System.Drawing.Size(15, 14)
        Me.chbMyPhoneIsSmart2.TabIndex = 57
        Me.chbMyPhoneIsSmart2.UseVisualStyleBackColor = True
        '
        'chbMyPhoneIsSmart1
        '
        Me.chbMyPhoneIsSmart1.AutoSize = True
        Me.chbMyPhoneIsSmart1.Location = New System.Drawing.Point(442, 32)
        Me.chbMyPhoneIsSmart1.Name = "chbMyPhoneIsSmart1"
        Me.chbMyPhoneIsSmart1.Size = New System.Drawing.Size(15, 14)
        Me.chbMyPhoneIsSmart1.TabIndex = 56
        Me.chbMyPhoneIsSmart1.UseVisualStyleBackColor = True
        '
        'lblMyPhoneIsSmart
        '
        Me.lblMyPhoneIsSmart.AutoSize = True
        Me.lblMyPhoneIsSmart.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblMyPhoneIsSmart.Location = New System.Drawing.Point(424, 8)
        Me.lblMyPhoneIsSmart.MaximumSize = New System.Drawing.Size(137, 50)
        Me.lblMyPhoneIsSmart.Name = "lblMyPhoneIsSmart"
        Me.lblMyPhoneIsSmart.Size = New System.Drawing.Size(88, 13)
        Me.lblMyPhoneIsSmart.TabIndex = 54
        Me.lblMyPhoneIsSmart.Text = "I Use MobiSkype"
        '
        'btnProMessage
        '
        Me.btnProMessage.Location = New System.Drawing.Point(470, 127)
        Me.btnProMessage.Name = "btnProMessage"
        Me.btnProMessage.Size = New System.Drawing.Size(96, 31)
        Me.btnProMessage.TabIndex = 53
        Me.btnProMessage.Text = "Set Message"
        Me.btnProMessage.UseVisualStyleBackColor = True
        '
        'lblPBXPhone
        '
        Me.lblPBXPhone.AutoSize = True
        Me.lblPBXPhone.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPBXPhone.Location = New System.Drawing.Point(270, 6)
        Me.lblPBXPhone.Name = "lblPBXPhone"
        Me.lblPBXPhone.Size = New System.Drawing.Size(50, 16)
        Me.lblPBXPhone.TabIndex = 52
        Me.lblPBXPhone.Text = "Phone:"
        '
        'lblPBXName
        '
        Me.lblPBXName.AutoSize = True
        Me.lblPBXName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPBXName.Location = New System.Drawing.Point(31, 4)
        Me.lblPBXName.Name = "lblPBXName"
        Me.lblPBXName.Size = New System.Drawing.Size(48, 16)
        Me.lblPBXName.TabIndex = 51
        Me.lblPBXName.Text = "Name:"
        '
        'lblPBX5
        '
        Me.lblPBX5.AutoSize = True
        Me.lblPBX5.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPBX5.Location = New System.Drawing.Point(6, 133)
        Me.lblPBX5.Name = "lblPBX5"
        Me.lblPBX5.Size = New System.Drawing.Size(19, 16)
        Me.lblPBX5.TabIndex = 50
        Me.lblPBX5.Text = "5."
        Me.lblPBX5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbPBXPhone5
        '
        Me.tbPBXPhone5.Location = New System.Drawing.Point(273, 133)
        Me.tbPBXPhone5.Name = "tbPBXPhone5"
        Me.tbPBXPhone5.Size = New System.Drawing.Size(145, 20)
        Me.tbPBXPhone5.TabIndex = 49
        '
        'tbPBXName5
        '
        Me.tbPBXName5.Location = New System.Drawing.Point(31, 133)
        Me.tbPBXName5.Name = "tbPBXName5"
        Me.tbPBXName5.Size = New System.Drawing.Size(225, 20)
        Me.tbPBXName5.TabIndex = 48
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 107)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(19, 16)
        Me.Label2.TabIndex = 47
        Me.Label2.Text = "4."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbPBXPhone4
        '
        Me.tbPBXPhone4.Location = New System.Drawing.Point(273, 108)
        Me.tbPBXPhone4.Name = "tbPBXPhone4"
        Me.tbPBXPhone4.Size = New System.Drawing.Size(145, 20)
        Me.tbPBXPhone4.TabIndex = 46
        '
        'tbPBXName4
        '
        Me.tbPBXName4.Location = New System.Drawing.Point(31, 107)
        Me.tbPBXName4.Name = "tbPBXName4"
        Me.tbPBXName4.Size = New System.Drawing.Size(225, 20)
        Me.tbPBXName4.TabIndex = 45
        '
        'lblPBX3
        '
        Me.lblPBX3.AutoSize = True
        Me.lblPBX3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPBX3.Location = New System.Drawing.Point(6, 81)
        Me.lblPBX3.Name = "lblPBX3"
        Me.lblPBX3.Size = New System.Drawing.Size(19, 16)
        Me.lblPBX3.TabIndex = 44
        Me.lblPBX3.Text = "3."
        Me.lblPBX3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbPBXPhone3
        '
        Me.tbPBXPhone3.Location = New System.Drawing.Point(273, 81)
        Me.tbPBXPhone3.Name = "tbPBXPhone3"
        Me.tbPBXPhone3.Size = New System.Drawing.Size(145, 20)
        Me.tbPBXPhone3.TabIndex = 43
        '
        'tbPBXName3
        '
        Me.tbPBXName3.Location = New System.Drawing.Point(31, 81)
        Me.tbPBXName3.Name = "tbPBXName3"
        Me.tbPBXName3.Size = New System.Drawing.Size(225, 20)
        Me.tbPBXName3.TabIndex = 42
        '
        'lblPBX2
        '
        Me.lblPBX2.AutoSize = True
        Me.lblPBX2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPBX2.Location = New System.Drawing.Point(8, 53)
        Me.lblPBX2.Name = "lblPBX2"
        Me.lblPBX2.Size = New System.Drawing.Size(19, 16)
        Me.lblPBX2.TabIndex = 41
        Me.lblPBX2.Text = "2."
        Me.lblPBX2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbPBXPhone2
        '
        Me.tbPBXPhone2.Location = New System.Drawing.Point(273, 55)
        Me.tbPBXPhone2.Name = "tbPBXPhone2"
        Me.tbPBXPhone2.Size = New System.Drawing.Size(145, 20)
        Me.tbPBXPhone2.TabIndex = 40
        '
        'tbPBXName2
        '
        Me.tbPBXName2.Location = New System.Drawing.Point(31, 53)
        Me.tbPBXName2.Name = "tbPBXName2"
        Me.tbPBXName2.Size = New System.Drawing.Size(225, 20)
        Me.tbPBXName2.TabIndex = 39
        '
        'lblPBX1
        '
        Me.lblPBX1.AutoSize = True
        Me.lblPBX1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblPBX1.Location = New System.Drawing.Point(8, 27)
        Me.lblPBX1.Name = "lblPBX1"
        Me.lblPBX1.Size = New System.Drawing.Size(19, 16)
        Me.lblPBX1.TabIndex = 38
        Me.lblPBX1.Text = "1."
        Me.lblPBX1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbPBXPhone1
        '
        Me.tbPBXPhone1.Location = New System.Drawing.Point(273, 28)
        Me.tbPBXPhone1.Name = "tbPBXPhone1"
        Me.tbPBXPhone1.Size = New System.Drawing.Size(145, 20)
        Me.tbPBXPhone1.TabIndex = 37
        '
        'tbPBXName1
        '
        Me.tbPBXName1.Location = New System.Drawing.Point(31, 26)
        Me.tbPBXName1.Name = "tbPBXName1"
        Me.tbPBXName1.Size = New System.Drawing.Size(225, 20)
        Me.tbPBXName1.TabIndex = 36
        '
        'panelPersonalMode
        '
        Me.panelPersonalMode.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelPersonalMode.Controls.Add(Me.btnPlusMessage)
        Me.panelPersonalMode.Controls.Add(Me.cbNumberOfRings)
        Me.panelPersonalMode.Controls.Add(Me.lblNumberOfRings)
        Me.panelPersonalMode.Controls.Add(Me.lblGSMNumberToForward)
        Me.panelPersonalMode.Controls.Add(Me.chbMyPhoneIsSmart)
        Me.panelPersonalMode.Controls.Add(Me.txtForewardPhone)
        Me.panelPersonalMode.Controls.Add(Me.lblForwardTo)
        Me.panelPersonalMode.Location = New System.Drawing.Point(19, 27)
        Me.panelPersonalMode.Name = "panelPersonalMode"
        Me.panelPersonalMode.Size = New System.Drawing.Size(366, 140)
        Me.panelPersonalMode.TabIndex = 37
        '
        'btnPlusMessage
        '
        Me.btnPlusMessage.Location = New System.Drawing.Point(263, 102)
        Me.btnPlusMessage.Name = "btnPlusMessage"
        Me.btnPlusMessage.Size = New System.Drawing.Size(96, 31)
        Me.btnPlusMessage.TabIndex = 25
        Me.btnPlusMessage.Text = "Set Message"
        Me.btnPlusMessage.UseVisualStyleBackColor = True
        '
        'cbNumberOfRings
        '
        Me.cbNumberOfRings.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbNumberOfRings.FormattingEnabled = True
        Me.cbNumberOfRings.Location = New System.Drawing.Point(8, 86)
        Me.cbNumberOfRings.Name = "cbNumberOfRings"
        Me.cbNumberOfRings.Size = New System.Drawing.Size(172, 21)
        Me.cbNumberOfRings.TabIndex = 24
        '
        'lblNumberOfRings
        '
        Me.lblNumberOfRings.AutoSize = True
        Me.lblNumberOfRings.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblNumberOfRings.Location = New System.Drawing.Point(5, 67)
        Me.lblNumberOfRings.Name = "lblNumberOfRings"
        Me.lblNumberOfRings.Size = New System.Drawing.Size(90, 16)
        Me.lblNumberOfRings.TabIndex = 23
        Me.lblNumberOfRings.Text = "Forward After:"
        '
        'lblGSMNumberToForward
        '
        Me.lblGSMNumberToForward.AutoSize = True
        Me.lblGSMNumberToForward.Location = New System.Drawing.Point(29, 46)
        Me.lblGSMNumberToForward.Name = "lblGSMNumberToForward"
        Me.lblGSMNumberToForward.Size = New System.Drawing.Size(163, 13)
        Me.lblGSMNumberToForward.TabIndex = 22
        Me.lblGSMNumberToForward.Text = "(GSM Number to forward calls to)"
        '
        'chbMyPhoneIsSmart
        '
        Me.chbMyPhoneIsSmart.AutoSize = True
        Me.chbMyPhoneIsSmart.Location = New System.Drawing.Point(8, 116)
        Me.chbMyPhoneIsSmart.Name = "chbMyPhoneIsSmart"
        Me.chbMyPhoneIsSmart.Size = New System.Drawing.Size(107, 17)
        Me.chbMyPhoneIsSmart.TabIndex = 16
        Me.chbMyPhoneIsSmart.Text = "I Use MobiSkype"
        Me.chbMyPhoneIsSmart.UseVisualStyleBackColor = True
        '
        'txtForewardPhone
        '
        Me.txtForewardPhone.Location = New System.Drawing.Point(8, 23)
        Me.txtForewardPhone.Name = "txtForewardPhone"
        Me.txtForewardPhone.Size = New System.Drawing.Size(153, 20)
        Me.txtForewardPhone.TabIndex = 20
        Me.txtForewardPhone.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblForwardTo
        '
        Me.lblForwardTo.AutoSize = True
        Me.lblForwardTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblForwardTo.Location = New System.Drawing.Point(5, 3)
        Me.lblForwardTo.Name = "lblForwardTo"
        Me.lblForwardTo.Size = New System.Drawing.Size(74, 16)
        Me.lblForwardTo.TabIndex = 19
        Me.lblForwardTo.Text = "Forward to:"
        '
        'rbPBXMode
        '
        Me.rbPBXMode.AutoSize = True
        Me.rbPBXMode.Location = New System.Drawing.Point(19, 183)
        Me.rbPBXMode.Name = "rbPBXMode"
        Me.rbPBXMode.Size = New System.Drawing.Size(76, 17)
        Me.rbPBXMode.TabIndex = 20
        Me.rbPBXMode.Text = "PBX Mode"
        Me.rbPBXMode.UseVisualStyleBackColor = True
        '
        'rbPersonalMode
        '
        Me.rbPersonalMode.AutoSize = True
        Me.rbPersonalMode.Checked = True
        Me.rbPersonalMode.Location = New System.Drawing.Point(19, 7)
        Me.rbPersonalMode.Name = "rbPersonalMode"
        Me.rbPersonalMode.Size = New System.Drawing.Size(96, 17)
        Me.rbPersonalMode.TabIndex = 19
        Me.rbPersonalMode.TabStop = True
        Me.rbPersonalMode.Text = "Personal Mode"
        Me.rbPersonalMode.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.Location = New System.Drawing.Point(391, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(215, 146)
        Me.Label1.TabIndex = 17
        '
        'chbForewardDisable
        '
        Me.chbForewardDisable.AutoSize = True
        Me.chbForewardDisable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chbForewardDisable.Location = New System.Drawing.Point(22, 377)
        Me.chbForewardDisable.Name = "chbForewardDisable"
        Me.chbForewardDisable.Size = New System.Drawing.Size(68, 19)
        Me.chbForewardDisable.TabIndex = 21
        Me.chbForewardDisable.Text = "Disable"
        Me.chbForewardDisable.UseVisualStyleBackColor = True
        '
        'pGSMSettings
        '
        Me.pGSMSettings.Controls.Add(Me.gbContactsSettings)
        Me.pGSMSettings.Controls.Add(Me.gbGSMSettings)
        Me.pGSMSettings.Controls.Add(Me.bgAppSettings)
        Me.pGSMSettings.Controls.Add(Me.Label3)
        Me.pGSMSettings.Location = New System.Drawing.Point(4, 22)
        Me.pGSMSettings.Name = "pGSMSettings"
        Me.pGSMSettings.Padding = New System.Windows.Forms.Padding(3)
        Me.pGSMSettings.Size = New System.Drawing.Size(609, 403)
        Me.pGSMSettings.TabIndex = 0
        Me.pGSMSettings.Text = "General"
        Me.pGSMSettings.UseVisualStyleBackColor = True
        '
        'gbContactsSettings
        '
        Me.gbContactsSettings.Controls.Add(Me.chbAuthoAddToContacts)
        Me.gbContactsSettings.Controls.Add(Me.btnReorderContacts)
        Me.gbContactsSettings.Location = New System.Drawing.Point(9, 251)
        Me.gbContactsSettings.Name = "gbContactsSettings"
        Me.gbContactsSettings.Size = New System.Drawing.Size(361, 133)
        Me.gbContactsSettings.TabIndex = 23
        Me.gbContactsSettings.TabStop = False
        Me.gbContactsSettings.Text = "Contact Settings"
        '
        'chbAuthoAddToContacts
        '
        Me.chbAuthoAddToContacts.AutoSize = True
        Me.chbAuthoAddToContacts.Location = New System.Drawing.Point(14, 39)
        Me.chbAuthoAddToContacts.Name = "chbAuthoAddToContacts"
        Me.chbAuthoAddToContacts.Size = New System.Drawing.Size(177, 17)
        Me.chbAuthoAddToContacts.TabIndex = 23
        Me.chbAuthoAddToContacts.Text = "Add New contacts Authomaticly"
        Me.chbAuthoAddToContacts.UseVisualStyleBackColor = True
        '
        'btnReorderContacts
        '
        Me.btnReorderContacts.AutoSize = True
        Me.btnReorderContacts.Location = New System.Drawing.Point(16, 73)
        Me.btnReorderContacts.Name = "btnReorderContacts"
        Me.btnReorderContacts.Size = New System.Drawing.Size(175, 28)
        Me.btnReorderContacts.TabIndex = 0
        Me.btnReorderContacts.Text = "Compact Contacts"
        Me.btnReorderContacts.UseVisualStyleBackColor = True
        '
        'gbGSMSettings
        '
        Me.gbGSMSettings.Controls.Add(Me.lblSIMCardPIN)
        Me.gbGSMSettings.Controls.Add(Me.txtSIMPIN)
        Me.gbGSMSettings.Location = New System.Drawing.Point(9, 163)
        Me.gbGSMSettings.Name = "gbGSMSettings"
        Me.gbGSMSettings.Size = New System.Drawing.Size(361, 82)
        Me.gbGSMSettings.TabIndex = 22
        Me.gbGSMSettings.TabStop = False
        Me.gbGSMSettings.Text = "Phone Settings"
        '
        'lblSIMCardPIN
        '
        Me.lblSIMCardPIN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblSIMCardPIN.Location = New System.Drawing.Point(11, 27)
        Me.lblSIMCardPIN.Name = "lblSIMCardPIN"
        Me.lblSIMCardPIN.Size = New System.Drawing.Size(275, 19)
        Me.lblSIMCardPIN.TabIndex = 2
        Me.lblSIMCardPIN.Text = "SIM Card PIN code:"
        Me.lblSIMCardPIN.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSIMPIN
        '
        Me.txtSIMPIN.Location = New System.Drawing.Point(14, 49)
        Me.txtSIMPIN.MaxLength = 8
        Me.txtSIMPIN.Name = "txtSIMPIN"
        Me.txtSIMPIN.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSIMPIN.Size = New System.Drawing.Size(67, 20)
        Me.txtSIMPIN.TabIndex = 5
        '
        'bgAppSettings
        '
        Me.bgAppSettings.Controls.Add(Me.chHibernate)
        Me.bgAppSettings.Controls.Add(Me.cbUpdates)
        Me.bgAppSettings.Controls.Add(Me.cbAutoStart)
        Me.bgAppSettings.Location = New System.Drawing.Point(9, 28)
        Me.bgAppSettings.Name = "bgAppSettings"
        Me.bgAppSettings.Size = New System.Drawing.Size(361, 117)
        Me.bgAppSettings.TabIndex = 21
        Me.bgAppSettings.TabStop = False
        Me.bgAppSettings.Text = "Application Settings"
        '
        'chHibernate
        '
        Me.chHibernate.AutoSize = True
        Me.chHibernate.Location = New System.Drawing.Point(15, 89)
        Me.chHibernate.Name = "chHibernate"
        Me.chHibernate.Size = New System.Drawing.Size(103, 17)
        Me.chHibernate.TabIndex = 23
        Me.chHibernate.Text = "Allow Hibernate!"
        Me.chHibernate.UseVisualStyleBackColor = True
        '
        'cbUpdates
        '
        Me.cbUpdates.AutoSize = True
        Me.cbUpdates.Enabled = False
        Me.cbUpdates.Location = New System.Drawing.Point(15, 59)
        Me.cbUpdates.Name = "cbUpdates"
        Me.cbUpdates.Size = New System.Drawing.Size(136, 17)
        Me.cbUpdates.TabIndex = 22
        Me.cbUpdates.Text = "Turn Auto Updates On!"
        Me.cbUpdates.UseVisualStyleBackColor = True
        '
        'cbAutoStart
        '
        Me.cbAutoStart.AutoSize = True
        Me.cbAutoStart.Location = New System.Drawing.Point(15, 29)
        Me.cbAutoStart.Name = "cbAutoStart"
        Me.cbAutoStart.Size = New System.Drawing.Size(160, 17)
        Me.cbAutoStart.TabIndex = 20
        Me.cbAutoStart.Text = "Start When Windows Starts!"
        Me.cbAutoStart.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label3.Image = CType(resources.GetObject("Label3.Image"), System.Drawing.Image)
        Me.Label3.Location = New System.Drawing.Point(390, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(213, 146)
        Me.Label3.TabIndex = 19
        '
        'tabSettings
        '
        Me.tabSettings.Controls.Add(Me.pGSMSettings)
        Me.tabSettings.Controls.Add(Me.pConnection)
        Me.tabSettings.Controls.Add(Me.pSkypeToPhone)
        Me.tabSettings.Controls.Add(Me.pPhoneToSkype)
        Me.tabSettings.Controls.Add(Me.pWeb)
        Me.tabSettings.Controls.Add(Me.pRemoteAccess)
        Me.tabSettings.Location = New System.Drawing.Point(4, 12)
        Me.tabSettings.Multiline = True
        Me.tabSettings.Name = "tabSettings"
        Me.tabSettings.SelectedIndex = 0
        Me.tabSettings.Size = New System.Drawing.Size(617, 429)
        Me.tabSettings.TabIndex = 37
        '
        'pConnection
        '
        Me.pConnection.Controls.Add(Me.Label5)
        Me.pConnection.Controls.Add(Me.gbManualConnect)
        Me.pConnection.Controls.Add(Me.rbManualDetect)
        Me.pConnection.Controls.Add(Me.rbAutodetect)
        Me.pConnection.Location = New System.Drawing.Point(4, 22)
        Me.pConnection.Name = "pConnection"
        Me.pConnection.Size = New System.Drawing.Size(609, 403)
        Me.pConnection.TabIndex = 6
        Me.pConnection.Text = "Connection"
        Me.pConnection.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label5.Image = CType(resources.GetObject("Label5.Image"), System.Drawing.Image)
        Me.Label5.Location = New System.Drawing.Point(393, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(213, 146)
        Me.Label5.TabIndex = 20
        '
        'gbManualConnect
        '
        Me.gbManualConnect.Controls.Add(Me.btnDeviceConnect)
        Me.gbManualConnect.Controls.Add(Me.btnSoundRefresh)
        Me.gbManualConnect.Controls.Add(Me.lblSerialPort)
        Me.gbManualConnect.Controls.Add(Me.lblAudioDevice)
        Me.gbManualConnect.Controls.Add(Me.cbSerialPorts)
        Me.gbManualConnect.Controls.Add(Me.cbAudioDevices)
        Me.gbManualConnect.Location = New System.Drawing.Point(20, 181)
        Me.gbManualConnect.Name = "gbManualConnect"
        Me.gbManualConnect.Size = New System.Drawing.Size(572, 136)
        Me.gbManualConnect.TabIndex = 5
        Me.gbManualConnect.TabStop = False
        '
        'btnDeviceConnect
        '
        Me.btnDeviceConnect.Location = New System.Drawing.Point(488, 105)
        Me.btnDeviceConnect.Name = "btnDeviceConnect"
        Me.btnDeviceConnect.Size = New System.Drawing.Size(78, 25)
        Me.btnDeviceConnect.TabIndex = 5
        Me.btnDeviceConnect.Text = "Connect"
        Me.btnDeviceConnect.UseVisualStyleBackColor = True
        '
        'btnSoundRefresh
        '
        Me.btnSoundRefresh.Location = New System.Drawing.Point(13, 16)
        Me.btnSoundRefresh.Name = "btnSoundRefresh"
        Me.btnSoundRefresh.Size = New System.Drawing.Size(78, 23)
        Me.btnSoundRefresh.TabIndex = 4
        Me.btnSoundRefresh.Text = "Refresh"
        Me.btnSoundRefresh.UseVisualStyleBackColor = True
        '
        'lblSerialPort
        '
        Me.lblSerialPort.Location = New System.Drawing.Point(49, 86)
        Me.lblSerialPort.Name = "lblSerialPort"
        Me.lblSerialPort.Size = New System.Drawing.Size(217, 16)
        Me.lblSerialPort.TabIndex = 3
        Me.lblSerialPort.Text = "Serial Port:"
        Me.lblSerialPort.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAudioDevice
        '
        Me.lblAudioDevice.Location = New System.Drawing.Point(33, 59)
        Me.lblAudioDevice.Name = "lblAudioDevice"
        Me.lblAudioDevice.Size = New System.Drawing.Size(233, 16)
        Me.lblAudioDevice.TabIndex = 2
        Me.lblAudioDevice.Text = "Audio Device:"
        Me.lblAudioDevice.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cbSerialPorts
        '
        Me.cbSerialPorts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbSerialPorts.FormattingEnabled = True
        Me.cbSerialPorts.Location = New System.Drawing.Point(272, 86)
        Me.cbSerialPorts.Name = "cbSerialPorts"
        Me.cbSerialPorts.Size = New System.Drawing.Size(83, 21)
        Me.cbSerialPorts.TabIndex = 1
        '
        'cbAudioDevices
        '
        Me.cbAudioDevices.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAudioDevices.FormattingEnabled = True
        Me.cbAudioDevices.Location = New System.Drawing.Point(272, 59)
        Me.cbAudioDevices.Name = "cbAudioDevices"
        Me.cbAudioDevices.Size = New System.Drawing.Size(294, 21)
        Me.cbAudioDevices.Sorted = True
        Me.cbAudioDevices.TabIndex = 0
        '
        'rbManualDetect
        '
        Me.rbManualDetect.AutoSize = True
        Me.rbManualDetect.Location = New System.Drawing.Point(20, 158)
        Me.rbManualDetect.Name = "rbManualDetect"
        Me.rbManualDetect.Size = New System.Drawing.Size(138, 17)
        Me.rbManualDetect.TabIndex = 4
        Me.rbManualDetect.Text = "Manual Device Settings"
        Me.rbManualDetect.UseVisualStyleBackColor = True
        '
        'rbAutodetect
        '
        Me.rbAutodetect.AutoSize = True
        Me.rbAutodetect.Checked = True
        Me.rbAutodetect.Location = New System.Drawing.Point(20, 118)
        Me.rbAutodetect.Name = "rbAutodetect"
        Me.rbAutodetect.Size = New System.Drawing.Size(129, 17)
        Me.rbAutodetect.TabIndex = 3
        Me.rbAutodetect.TabStop = True
        Me.rbAutodetect.Text = "AutoDetect Velvavan"
        Me.rbAutodetect.UseVisualStyleBackColor = True
        '
        'pRemoteAccess
        '
        Me.pRemoteAccess.Controls.Add(Me.Label6)
        Me.pRemoteAccess.Controls.Add(Me.gbSkypeAccessSettings)
        Me.pRemoteAccess.Controls.Add(Me.gbSMSAccessSettings)
        Me.pRemoteAccess.Location = New System.Drawing.Point(4, 22)
        Me.pRemoteAccess.Name = "pRemoteAccess"
        Me.pRemoteAccess.Padding = New System.Windows.Forms.Padding(3)
        Me.pRemoteAccess.Size = New System.Drawing.Size(609, 403)
        Me.pRemoteAccess.TabIndex = 7
        Me.pRemoteAccess.Text = "Remote Access"
        Me.pRemoteAccess.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.Location = New System.Drawing.Point(393, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(213, 146)
        Me.Label6.TabIndex = 25
        '
        'gbSkypeAccessSettings
        '
        Me.gbSkypeAccessSettings.Controls.Add(Me.chbSkypeAccesDisable)
        Me.gbSkypeAccessSettings.Controls.Add(Me.lblSkypeAccessPIN)
        Me.gbSkypeAccessSettings.Controls.Add(Me.txtSkypeAccessPin)
        Me.gbSkypeAccessSettings.Controls.Add(Me.lblSkypeAccessWord)
        Me.gbSkypeAccessSettings.Controls.Add(Me.txtSkypeReservedWord)
        Me.gbSkypeAccessSettings.Location = New System.Drawing.Point(22, 235)
        Me.gbSkypeAccessSettings.Name = "gbSkypeAccessSettings"
        Me.gbSkypeAccessSettings.Size = New System.Drawing.Size(567, 108)
        Me.gbSkypeAccessSettings.TabIndex = 24
        Me.gbSkypeAccessSettings.TabStop = False
        Me.gbSkypeAccessSettings.Text = "Skype Access Settings"
        '
        'chbSkypeAccesDisable
        '
        Me.chbSkypeAccesDisable.AutoSize = True
        Me.chbSkypeAccesDisable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chbSkypeAccesDisable.Location = New System.Drawing.Point(481, 83)
        Me.chbSkypeAccesDisable.Name = "chbSkypeAccesDisable"
        Me.chbSkypeAccesDisable.Size = New System.Drawing.Size(68, 19)
        Me.chbSkypeAccesDisable.TabIndex = 22
        Me.chbSkypeAccesDisable.Text = "Disable"
        Me.chbSkypeAccesDisable.UseVisualStyleBackColor = True
        '
        'lblSkypeAccessPIN
        '
        Me.lblSkypeAccessPIN.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblSkypeAccessPIN.Location = New System.Drawing.Point(9, 60)
        Me.lblSkypeAccessPIN.Name = "lblSkypeAccessPIN"
        Me.lblSkypeAccessPIN.Size = New System.Drawing.Size(283, 20)
        Me.lblSkypeAccessPIN.TabIndex = 6
        Me.lblSkypeAccessPIN.Text = "Skype Access PIN:"
        Me.lblSkypeAccessPIN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSkypeAccessPin
        '
        Me.txtSkypeAccessPin.Location = New System.Drawing.Point(309, 60)
        Me.txtSkypeAccessPin.MaxLength = 24
        Me.txtSkypeAccessPin.Name = "txtSkypeAccessPin"
        Me.txtSkypeAccessPin.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSkypeAccessPin.Size = New System.Drawing.Size(118, 20)
        Me.txtSkypeAccessPin.TabIndex = 7
        Me.txtSkypeAccessPin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblSkypeAccessWord
        '
        Me.lblSkypeAccessWord.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblSkypeAccessWord.Location = New System.Drawing.Point(9, 29)
        Me.lblSkypeAccessWord.Name = "lblSkypeAccessWord"
        Me.lblSkypeAccessWord.Size = New System.Drawing.Size(283, 20)
        Me.lblSkypeAccessWord.TabIndex = 2
        Me.lblSkypeAccessWord.Text = "Skype Access Reserved Word:"
        Me.lblSkypeAccessWord.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSkypeReservedWord
        '
        Me.txtSkypeReservedWord.Location = New System.Drawing.Point(309, 29)
        Me.txtSkypeReservedWord.MaxLength = 24
        Me.txtSkypeReservedWord.Name = "txtSkypeReservedWord"
        Me.txtSkypeReservedWord.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSkypeReservedWord.Size = New System.Drawing.Size(118, 20)
        Me.txtSkypeReservedWord.TabIndex = 5
        Me.txtSkypeReservedWord.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'gbSMSAccessSettings
        '
        Me.gbSMSAccessSettings.Controls.Add(Me.chbSMSAccesDisable)
        Me.gbSMSAccessSettings.Controls.Add(Me.lblSMSAccessSettings)
        Me.gbSMSAccessSettings.Controls.Add(Me.txtSMSAccessPassword)
        Me.gbSMSAccessSettings.Location = New System.Drawing.Point(22, 147)
        Me.gbSMSAccessSettings.Name = "gbSMSAccessSettings"
        Me.gbSMSAccessSettings.Size = New System.Drawing.Size(567, 73)
        Me.gbSMSAccessSettings.TabIndex = 23
        Me.gbSMSAccessSettings.TabStop = False
        Me.gbSMSAccessSettings.Text = "SMS Access Settings"
        '
        'chbSMSAccesDisable
        '
        Me.chbSMSAccesDisable.AutoSize = True
        Me.chbSMSAccesDisable.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.chbSMSAccesDisable.Location = New System.Drawing.Point(481, 48)
        Me.chbSMSAccesDisable.Name = "chbSMSAccesDisable"
        Me.chbSMSAccesDisable.Size = New System.Drawing.Size(68, 19)
        Me.chbSMSAccesDisable.TabIndex = 22
        Me.chbSMSAccesDisable.Text = "Disable"
        Me.chbSMSAccesDisable.UseVisualStyleBackColor = True
        '
        'lblSMSAccessSettings
        '
        Me.lblSMSAccessSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.lblSMSAccessSettings.Location = New System.Drawing.Point(9, 29)
        Me.lblSMSAccessSettings.Name = "lblSMSAccessSettings"
        Me.lblSMSAccessSettings.Size = New System.Drawing.Size(283, 20)
        Me.lblSMSAccessSettings.TabIndex = 2
        Me.lblSMSAccessSettings.Text = "SMS Access Password:"
        Me.lblSMSAccessSettings.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSMSAccessPassword
        '
        Me.txtSMSAccessPassword.Location = New System.Drawing.Point(309, 29)
        Me.txtSMSAccessPassword.MaxLength = 24
        Me.txtSMSAccessPassword.Name = "txtSMSAccessPassword"
        Me.txtSMSAccessPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSMSAccessPassword.Size = New System.Drawing.Size(118, 20)
        Me.txtSMSAccessPassword.TabIndex = 5
        Me.txtSMSAccessPassword.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(626, 489)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.tabSettings)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmSettings"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Settings"
        CType(Me.epPIN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.epPhone, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbManualSettings.ResumeLayout(False)
        Me.gbManualSettings.PerformLayout()
        Me.pWeb.ResumeLayout(False)
        Me.pWeb.PerformLayout()
        Me.panelProxy.ResumeLayout(False)
        Me.panelProxy.PerformLayout()
        Me.pPhoneToSkype.ResumeLayout(False)
        Me.pPhoneToSkype.PerformLayout()
        Me.panReceivePhoneList.ResumeLayout(False)
        Me.pSkypeToPhone.ResumeLayout(False)
        Me.pSkypeToPhone.PerformLayout()
        Me.panelPBXMode.ResumeLayout(False)
        Me.panelPBXMode.PerformLayout()
        Me.panelPersonalMode.ResumeLayout(False)
        Me.panelPersonalMode.PerformLayout()
        Me.pGSMSettings.ResumeLayout(False)
        Me.gbContactsSettings.ResumeLayout(False)
        Me.gbContactsSettings.PerformLayout()
        Me.gbGSMSettings.ResumeLayout(False)
        Me.gbGSMSettings.PerformLayout()
        Me.bgAppSettings.ResumeLayout(False)
        Me.bgAppSettings.PerformLayout()
        Me.tabSettings.ResumeLayout(False)
        Me.pConnection.ResumeLayout(False)
        Me.pConnection.PerformLayout()
        Me.gbManualConnect.ResumeLayout(False)
        Me.pRemoteAccess.ResumeLayout(False)
        Me.gbSkypeAccessSettings.ResumeLayout(False)
        Me.gbSkypeAccessSettings.PerformLayout()
        Me.gbSMSAccessSettings.ResumeLayout(False)
        Me.gbSMSAccessSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
