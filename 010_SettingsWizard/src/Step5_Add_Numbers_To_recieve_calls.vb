' Wizard step that edits SettingsModel.ReceiveList, the numbers calls are accepted from, through a
' list box that mirrors it entry for entry. LoadSettings refills the list box from the settings
' and offers the redirect number in the textbox when it is not yet listed. Add validates the
' number and appends it to both lists, and Delete removes the selection from both. Next refuses to
' advance while the list is empty.
Imports System.Text.RegularExpressions

Partial Public Class Step5_Add_Numbers_To_recieve_calls

    ''' <summary>
    ''' Holds the redirect number that LoadSettings last placed in the textbox, so a later reload
    ''' can tell that auto-filled text apart from what the user typed.
    ''' </summary>
    Private TemporaryGenerated As String = String.Empty

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overrides Sub LoadLanguage()
        MyBase.LoadLanguage()
        lblTitle.Text = LanguageModel.WStepReceiveList.Base.Title
        lblInfo.Text = LanguageModel.WStepReceiveList.Base.Info
        btnAdd.Text = LanguageModel.WButtons.Add
        btnDelete.Text = LanguageModel.WButtons.Delete
    End Sub

    Public Overrides Sub LoadSettings()
        lstReceivePhonesList.Items.Clear()
        Dim found As Boolean = False

        ' The loop also notes whether the redirect number is already among the listed numbers.
        For i As Integer = 0 To SettingsModel.ReceiveList.Count - 1
            If SettingsModel.ReceiveList(i) = SettingsModel.RedirectNumber Then
                found = True
            End If
            lstReceivePhonesList.Items.Add(SettingsModel.ReceiveList.Item(i))
        Next

        'If redirectnumber not found in list, put it in the textbox
        If Not found AndAlso (txtAddNumber.Text = String.Empty OrElse txtAddNumber.Text = TemporaryGenerated) Then
            txtAddNumber.Text = SettingsModel.RedirectNumber
            TemporaryGenerated = SettingsModel.RedirectNumber
        ElseIf txtAddNumber.Text = TemporaryGenerated Then
            TemporaryGenerated = String.Empty
            txtAddNumber.Clear()
        End If
    End Sub

    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click
        If txtAddNumber.Text = "" Then
            Exit Sub
        End If

        ' The pattern accepts optional leading plus signs followed by digits only: "+4412" and
        ' "0123" pass, while "12 34" and "12-34" fail.
        Dim NumberRegExpression As New Regex("^[+]*[0-9]+$")
        If Not NumberRegExpression.IsMatch(txtAddNumber.Text) Then ' input not valid
            lblErrorMsg.Text = LanguageModel.WErrors.NumberInvalid
            lblErrorMsg.Visible = True
            Exit Sub
        End If
        lblErrorMsg.Text = ""
        lblErrorMsg.Visible = False

        If SettingsModel.ReceiveList.Count > 0 Then
            ' A placeholder entry at the front is dropped from both lists when the first real
            ' number is added, which keeps the list box and settings in the same order.
            If SettingsModel.ReceiveList(0).ToLower() = LanguageModel.WOther.YourPhone Then
                SettingsModel.ReceiveList.Remove(LanguageModel.WOther.YourPhone)
                lstReceivePhonesList.Items.Remove(lstReceivePhonesList.Items(0))
            End If
        End If
        lstReceivePhonesList.Items.Add(txtAddNumber.Text)
        SettingsModel.ReceiveList.Add(txtAddNumber.Text)
        txtAddNumber.Text = ""
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If lstReceivePhonesList.SelectedItem = Nothing Then
            Exit Sub
        End If
        SettingsModel.ReceiveList.Remove(lstReceivePhonesList.SelectedItem.ToString)
        lstReceivePhonesList.Items.Remove(lstReceivePhonesList.SelectedItem)
    End Sub

    Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If lstReceivePhonesList.SelectedItem = Nothing Then
            Exit Sub
        End If
        txtAddNumber.Text = lstReceivePhonesList.SelectedItem.ToString
        lstReceivePhonesList.Items.Remove(lstReceivePhonesList.SelectedItem)
    End Sub

    Protected Overrides Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' An empty list keeps the user on this step and shows an error message instead.
        If SettingsModel.ReceiveList.Count = 0 Then
            lblErrorMsg.Text = LanguageModel.WErrors.NumberEmpty
            lblErrorMsg.Visible = True
        Else
            lblErrorMsg.Text = String.Empty
            MyBase.btnNext_Click(sender, e)
        End If
    End Sub

    Protected Overrides Sub WizardBaseForm_Load(ByVal sender As Object, ByVal e As EventArgs)
        MyBase.WizardBaseForm_Load(sender, e)
    End Sub
End Class
