Namespace VelvaVan
''' <summary>
''' Asks for the SIM's PIN, or for its PUK when IsPINRequest is False. A PIN has 4 to 8 digits and
''' a PUK 8; the dialog stays open on anything else.
''' </summary>
Public Class frmPIN

    Public IsPINRequest As Boolean = True

    Private Sub frmPIN_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim texts As PINPUKEnterLanguage = If(IsPINRequest, lngPinEnter, lngPUKEnter)
        Me.Text = texts.Title
        lblMessage.Text = texts.Message
        btnOK.Text = lngButtons.ButtonOK
        btnCancel.Text = lngButtons.ButtonCancel
        tbPIN.Text = String.Empty
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim pattern As String = If(IsPINRequest, "^[0-9]{4,8}$", "^[0-9]{8}$")
        If Not System.Text.RegularExpressions.Regex.IsMatch(tbPIN.Text.Trim, pattern) Then
            MessageBox.Show(If(IsPINRequest, lngInformation.InvalidPIN, lngInformation.InvalidPUK), lngInformation.InformationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
End Namespace
