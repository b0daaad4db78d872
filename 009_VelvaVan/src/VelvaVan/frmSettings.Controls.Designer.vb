Namespace VelvaVan
Partial Class frmSettings
    Inherits System.Windows.Forms.Form
    Implements ISettingsView

    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents epPIN As System.Windows.Forms.ErrorProvider
    Friend WithEvents epPhone As System.Windows.Forms.ErrorProvider
    Friend WithEvents gbManualSettings As System.Windows.Forms.GroupBox
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents btnDevRefresh As System.Windows.Forms.Button
    Friend WithEvents lblComPort As System.Windows.Forms.Label
    Friend WithEvents lblAudio As System.Windows.Forms.Label
    Friend WithEvents cmbComPort As System.Windows.Forms.ComboBox
    Friend WithEvents cmbAudioDevices As System.Windows.Forms.ComboBox
    Friend WithEvents tabSettings As System.Windows.Forms.TabControl
    Friend WithEvents pGSMSettings As System.Windows.Forms.TabPage
    Friend WithEvents gbGSMSettings As System.Windows.Forms.GroupBox
    Friend WithEvents lblSIMCardPIN As System.Windows.Forms.Label
    Friend WithEvents txtSIMPIN As System.Windows.Forms.TextBox
    Friend WithEvents bgAppSettings As System.Windows.Forms.GroupBox
    Friend WithEvents chHibernate As System.Windows.Forms.CheckBox
    Friend WithEvents cbUpdates As System.Windows.Forms.CheckBox
    Friend WithEvents cbAutoStart As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pSkypeToPhone As System.Windows.Forms.TabPage
    Friend WithEvents panelPersonalMode As System.Windows.Forms.Panel
    Friend WithEvents btnPlusMessage As System.Windows.Forms.Button
    Friend WithEvents cbNumberOfRings As System.Windows.Forms.ComboBox
    Friend WithEvents lblNumberOfRings As System.Windows.Forms.Label
    Friend WithEvents lblGSMNumberToForward As System.Windows.Forms.Label
    Friend WithEvents chbMyPhoneIsSmart As System.Windows.Forms.CheckBox
    Friend WithEvents chbForewardDisable As System.Windows.Forms.CheckBox
    Friend WithEvents txtForewardPhone As System.Windows.Forms.TextBox
    Friend WithEvents lblForwardTo As System.Windows.Forms.Label
    Friend WithEvents panelPBXMode As System.Windows.Forms.Panel
    Friend WithEvents chbMyPhoneIsSmart5 As System.Windows.Forms.CheckBox
    Friend WithEvents chbMyPhoneIsSmart4 As System.Windows.Forms.CheckBox
    Friend WithEvents chbMyPhoneIsSmart3 As System.Windows.Forms.CheckBox
    Friend WithEvents chbMyPhoneIsSmart2 As System.Windows.Forms.CheckBox
    Friend WithEvents chbMyPhoneIsSmart1 As System.Windows.Forms.CheckBox
    Friend WithEvents lblMyPhoneIsSmart As System.Windows.Forms.Label
    Friend WithEvents btnProMessage As System.Windows.Forms.Button
    Friend WithEvents lblPBXPhone As System.Windows.Forms.Label
    Friend WithEvents lblPBXName As System.Windows.Forms.Label
    Friend WithEvents lblPBX5 As System.Windows.Forms.Label
    Friend WithEvents tbPBXPhone5 As System.Windows.Forms.TextBox
    Friend WithEvents tbPBXName5 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tbPBXPhone4 As System.Windows.Forms.TextBox
    Friend WithEvents tbPBXName4 As System.Windows.Forms.TextBox
    Friend WithEvents lblPBX3 As System.Windows.Forms.Label
    Friend WithEvents tbPBXPhone3 As System.Windows.Forms.TextBox
    Friend WithEvents tbPBXName3 As System.Windows.Forms.TextBox
    Friend WithEvents lblPBX2 As System.Windows.Forms.Label
    Friend WithEvents tbPBXPhone2 As System.Windows.Forms.TextBox
    Friend WithEvents tbPBXName2 As System.Windows.Forms.TextBox
    Friend WithEvents lblPBX1 As System.Windows.Forms.Label
    Friend WithEvents tbPBXPhone1 As System.Windows.Forms.TextBox
    Friend WithEvents tbPBXName1 As System.Windows.Forms.TextBox
    Friend WithEvents rbPBXMode As System.Windows.Forms.RadioButton
    Friend WithEvents rbPersonalMode As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
End Namespace
