' Wizard step for the redirect phone number. The box is prefilled from the settings model, and
' Next stores the number and advances only when the text passes the pattern check.
Imports System.Text.RegularExpressions

Public Class Step2_Skype_to_Phone

    Public Overrides Sub LoadLanguage()
        MyBase.LoadLanguage()
        lblTitle.Text = LanguageModel.WStepSkypeToPhone.Base.Title
        lblInfo.Text = LanguageModel.WStepSkypeToPhone.Base.Info
        lblRedirectPhone.Text = LanguageModel.WStepSkypeToPhone.ForwardNumber

    End Sub

    Public Overrides Sub LoadSettings()
        txtRedirectNumber.Text = SettingsModel.RedirectNumber
    End Sub

    Protected Overrides Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' validates the phone number. Can be combination of numbers and optional leading + signs only.
        Dim NumberRegExpression As New Regex("^[+]*[0-9]+$")
        ' "+441234" and "++12" pass; "", "+" and "12 34" fail, because at least one digit is
        ' required and no spaces are allowed.
        If NumberRegExpression.IsMatch(txtRedirectNumber.Text) = False Then
            lblErrorMsg.Text = LanguageModel.WErrors.NumberInvalid
            lblErrorMsg.Visible = True
            Exit Sub
        Else
            lblErrorMsg.Text = ""
            lblErrorMsg.Visible = False
        End If
        SettingsModel.RedirectNumber = txtRedirectNumber.Text
        MyBase.btnNext_Click(sender, e)
    End Sub
End Class
