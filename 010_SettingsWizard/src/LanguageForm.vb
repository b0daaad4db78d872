''' <summary>
''' Wizard step for choosing the interface language. LoadSettings lists the supported language names
''' in combo-box order and preselects the current one by index. Next reloads the language model only
''' when that index changed, then lets the base handler advance.
''' </summary>
Public Class LanguageForm

    Public Overrides Sub LoadLanguage()
        MyBase.LoadLanguage()
        lblTitle.Text = LanguageModel.WStepLanguageSelect.Base.Title
        lblInfo.Text = LanguageModel.WStepLanguageSelect.Base.Info
        lblSelectLanguage.Text = LanguageModel.WStepLanguageSelect.SelectLanguage

    End Sub

    Public Overrides Sub LoadSettings()
        cbLanguages.Items.Clear()
        For Each supportedLanguage As LanguageManager.LanguageInfo In LanguageModel.SupportedLanguages
            cbLanguages.Items.Add(supportedLanguage.LanguageName)
        Next
        ' The combo index doubles as the language index, so the items must stay in
        ' SupportedLanguages order.
        cbLanguages.SelectedIndex = LanguageModel.SelectedLanguage
    End Sub

    Protected Overrides Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' reload language if the user changed it
        If cbLanguages.SelectedIndex <> LanguageModel.SelectedLanguage Then
            LanguageModel.Load(cbLanguages.SelectedIndex)
        End If
        MyBase.btnNext_Click(sender, e)
    End Sub
End Class
