Namespace VelvaVan
''' <summary>
''' Asks for the new PIN after a PUK, typed twice: 4 to 8 digits, the same both times.
''' </summary>
Public Class frmPINNew

    ''' <summary>
    ''' The caller reads this after the dialog returns OK; it is the first box's text as typed, with
    ''' no trimming.
    ''' </summary>
    Public ReadOnly Property NewPIN() As String
        Get
            Return tbNewPIN.Text
        End Get
    End Property

    Private Sub frmPINNew_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = lngPinChange.Title
        lblNewPIN.Text = lngPinChange.PINNewMessage
        lblConfirmPIN.Text = lngPinChange.PINConfirmMessage
        btnOK.Text = lngButtons.ButtonOK
        btnCancel.Text = lngButtons.ButtonCancel
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' The format is checked first, so a mismatch with the confirmation is reported only once
        ' the first box holds 4 to 8 digits.
        If Not System.Text.RegularExpressions.Regex.IsMatch(tbNewPIN.Text.Trim, "^[0-9]{4,8}$") Then
            MessageBox.Show(lngInformation.InvalidPIN, lngInformation.InformationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf tbNewPIN.Text <> tbConfirmPIN.Text Then
            MessageBox.Show(lngInformation.PinsNotEqual, lngInformation.InformationTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            ' Setting DialogResult closes the modal dialog with OK; the other branches leave it
            ' open for another try.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub

End Class
End Namespace
