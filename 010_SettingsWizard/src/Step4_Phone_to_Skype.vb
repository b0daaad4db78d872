''' <summary>
''' Wizard step asking whether calls are accepted from any phone or only from listed numbers, kept
''' in SettingsModel.ReceiveCallsFromAny. The two radio buttons are always set as opposites of that
''' flag.
''' </summary>
Public Class Step4_Phone_to_Skype

    Public Overrides Sub LoadLanguage()
        MyBase.LoadLanguage()
        lblTitle.Text = LanguageModel.WStepPhoneToSkype.Base.Title
        lblInfo.Text = LanguageModel.WStepPhoneToSkype.Base.Info
        rdReceiveAny.Text = LanguageModel.WStepPhoneToSkype.ReceiveAny
        rdReceiveOnly.Text = LanguageModel.WStepPhoneToSkype.ReceiveOnly
    End Sub

    Public Overrides Sub LoadSettings()
        rdReceiveAny.Checked = SettingsModel.ReceiveCallsFromAny
        rdReceiveOnly.Checked = Not SettingsModel.ReceiveCallsFromAny
    End Sub

    Protected Overrides Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs)
        SettingsModel.ReceiveCallsFromAny = rdReceiveAny.Checked

        ' Accepting any caller skips the following step instead of the normal Next, and
        ' Step6_Final's Back checks the same flag.
        If SettingsModel.ReceiveCallsFromAny Then
            SkipNextStep()
        Else
            MyBase.btnNext_Click(sender, e)
        End If
    End Sub

End Class
