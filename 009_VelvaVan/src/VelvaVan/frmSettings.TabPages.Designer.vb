Namespace VelvaVan
Partial Class frmSettings
    Inherits System.Windows.Forms.Form

    Friend WithEvents pPhoneToSkype As System.Windows.Forms.TabPage
    Friend WithEvents lblMoreAdd As System.Windows.Forms.LinkLabel
    Friend WithEvents lblMore As System.Windows.Forms.LinkLabel
    Friend WithEvents lblSkypeRedirect As System.Windows.Forms.Label
    Friend WithEvents txtRedirectSkypeName As System.Windows.Forms.TextBox
    Friend WithEvents chbRedirectOnlyTo As System.Windows.Forms.CheckBox
    Friend WithEvents panReceivePhoneList As System.Windows.Forms.Panel
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lstReceivePhonesList As System.Windows.Forms.ListBox
    Friend WithEvents rdReceiveOnly As System.Windows.Forms.RadioButton
    Friend WithEvents rdRecieveAny As System.Windows.Forms.RadioButton
    Friend WithEvents lblPhoneToSkypeForwarding As System.Windows.Forms.Label
    Friend WithEvents pWeb As System.Windows.Forms.TabPage
    Friend WithEvents panelProxy As System.Windows.Forms.Panel
    Friend WithEvents txtPPassword As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents lblPUserName As System.Windows.Forms.Label
    Friend WithEvents txtPUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblHost As System.Windows.Forms.Label
    Friend WithEvents txtHost As System.Windows.Forms.TextBox
    Friend WithEvents lblPPassword As System.Windows.Forms.Label
    Friend WithEvents rbNotUsingProxy As System.Windows.Forms.RadioButton
    Friend WithEvents rbUsingProxy As System.Windows.Forms.RadioButton
    Friend WithEvents cbDisableWeb As System.Windows.Forms.CheckBox
    Friend WithEvents labelWebError As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtWEBPassword As System.Windows.Forms.TextBox
    Friend WithEvents txtWEBUserName As System.Windows.Forms.TextBox
    Friend WithEvents lblWEBPassword As System.Windows.Forms.Label
    Friend WithEvents lblWEBUserName As System.Windows.Forms.Label
    Friend WithEvents pConnection As System.Windows.Forms.TabPage
    Friend WithEvents gbManualConnect As System.Windows.Forms.GroupBox
    Friend WithEvents btnDeviceConnect As System.Windows.Forms.Button
    Friend WithEvents btnSoundRefresh As System.Windows.Forms.Button
    Friend WithEvents lblSerialPort As System.Windows.Forms.Label
    Friend WithEvents lblAudioDevice As System.Windows.Forms.Label
    Friend WithEvents cbSerialPorts As System.Windows.Forms.ComboBox
    Friend WithEvents cbAudioDevices As System.Windows.Forms.ComboBox
    Friend WithEvents rbManualDetect As System.Windows.Forms.RadioButton
    Friend WithEvents rbAutodetect As System.Windows.Forms.RadioButton
    Friend WithEvents btnGetWebSettings As System.Windows.Forms.Button
    Friend WithEvents gbContactsSettings As System.Windows.Forms.GroupBox
    Friend WithEvents btnReorderContacts As System.Windows.Forms.Button
    Friend WithEvents pRemoteAccess As System.Windows.Forms.TabPage
    Friend WithEvents gbSMSAccessSettings As System.Windows.Forms.GroupBox
    Friend WithEvents lblSMSAccessSettings As System.Windows.Forms.Label
    Friend WithEvents txtSMSAccessPassword As System.Windows.Forms.TextBox
    Friend WithEvents gbSkypeAccessSettings As System.Windows.Forms.GroupBox
    Friend WithEvents lblSkypeAccessPIN As System.Windows.Forms.Label
    Friend WithEvents txtSkypeAccessPin As System.Windows.Forms.TextBox
    Friend WithEvents lblSkypeAccessWord As System.Windows.Forms.Label
End Class
End Namespace
