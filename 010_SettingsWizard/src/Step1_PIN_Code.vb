' Wizard step for the SIM PIN. Both text boxes are prefilled with the stored PIN. Next accepts the
' entry only when both boxes match and the value is empty or 4 to 8 digits, then stores it in the
' settings model and advances.
Imports System.Text.RegularExpressions

Public Class Step1_PIN_Code

    Public Overrides Sub LoadSettings()
        txtSIMPIN1.Text = SettingsModel.SimPin
        txtSIMPIN2.Text = SettingsModel.SimPin
        ' Skip is shown here, so this step can be passed without entering a PIN.
        btnSkip.Visible = True
    End Sub

    Public Overrides Sub LoadLanguage()
        MyBase.LoadLanguage()
        lblTitle.Text = LanguageModel.WStepPinCode.Base.Title
        lblInfo.Text = LanguageModel.WStepPinCode.Base.Info
        lblSIMPIN.Text = LanguageModel.WStepPinCode.PINEnter
        lblPINConfirm.Text = LanguageModel.WStepPinCode.PINConfirm

    End Sub

    Protected Overrides Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        ' Test if both entries match
        If Not txtSIMPIN2.Text = txtSIMPIN1.Text Then
            lblErrorMsg.Text = LanguageModel.WErrors.PINNotConfirmed
            lblErrorMsg.Visible = True
            Exit Sub
        End If

        ' if the PIN is incorrect. 4-8 digits only.
        Dim PinRegExpression As New Regex("^[0-9]{4,8}$")
        ' "123" fails the pattern and is not empty, so it is rejected; an empty entry bypasses the
        ' pattern and is saved as an empty PIN.
        If PinRegExpression.IsMatch(txtSIMPIN2.Text) = False And txtSIMPIN2.Text <> "" Then
            lblErrorMsg.Text = LanguageModel.WErrors.PINInvalid
            lblErrorMsg.Visible = True
            Exit Sub
        Else
            lblErrorMsg.Text = String.Empty
            lblErrorMsg.Visible = False
        End If

        ' Saves the data to the settings class after validating.
        SettingsModel.SimPin = txtSIMPIN1.Text()

        ' go to next form
        MyBase.btnNext_Click(sender, e)
    End Sub
End Class
