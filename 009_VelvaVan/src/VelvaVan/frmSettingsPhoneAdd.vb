' Shows a small dialog that adds a phone to, or edits the selected phone in,
' frmSettings.lstReceivePhonesList. IsAddFrom must be set before the dialog loads, because Load
' uses it to pick captions and to prefill the box for editing. On OK, the number is checked by a
' regular expression before it is written to the list and Apply is enabled on the settings form.
Namespace VelvaVan
Public Class UpdatePhone
    Public PrevPhone As String
    Public NewPhone As String
End Class

Public Class frmSettingsPhoneAdd

    ''' <summary>
    ''' True adds a new entry and False edits the selected one. In edit mode an item must be
    ''' selected, or Load and OK throw on SelectedItem.
    ''' </summary>
    Public IsAddFrom As Boolean

    ''' <summary>
    ''' Holds the previous and new text of the last edit made through this dialog.
    ''' </summary>
    Private PhoneToUpdate As New UpdatePhone

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub InitLanguage()

        If IsAddFrom Then
            Me.Text = Languages.lngPhoneAdd.Title
            lblPhone.Text = Languages.lngPhoneAdd.Message
        Else
            Me.Text = Languages.lngPhoneEdit.Title
            lblPhone.Text = Languages.lngPhoneEdit.Message
        End If

        btnOK.Text = Languages.lngButtons.ButtonOK
        btnCancel.Text = Languages.lngButtons.ButtonCancel


    End Sub

    Private Function IsPhoneValid(ByVal aPhone As String) As Boolean
        ' Allows plus signs only at the start and requires at least one digit, so "+4412" and
        ' "++12" pass, while "12 34" and an empty string fail.
        Dim myRegExp As New System.Text.RegularExpressions.Regex("^[+]*[0-9]+$")
        Return myRegExp.IsMatch(aPhone)
    End Function

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If IsPhoneValid(txtboxPhone.Text) = False Then
            epPhone.SetError(txtboxPhone, Languages.lngInformation.InvalidPhone)
            Exit Sub
        Else
            epPhone.SetError(txtboxPhone, "")
            If IsAddFrom Then
                frmSettings.lstReceivePhonesList.Items.Add(txtboxPhone.Text)
            Else
                PhoneToUpdate.PrevPhone = frmSettings.lstReceivePhonesList.SelectedItem.ToString
                PhoneToUpdate.NewPhone = txtboxPhone.Text

                ' Replacing the item at its index keeps the edited number in the same list
                ' position.
                frmSettings.lstReceivePhonesList.Items(frmSettings.lstReceivePhonesList.SelectedIndex) = txtboxPhone.Text
            End If
            frmSettings.btnApply.Enabled = True
        End If

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub frmSettingsPhoneAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        InitLanguage()

        If IsAddFrom = False Then
            txtboxPhone.Text = frmSettings.lstReceivePhonesList.SelectedItem.ToString

        End If

    End Sub

End Class
End Namespace
