''' <summary>
''' Last wizard step: it shows the confirmation text and hides Skip, and on Finish it saves the
''' settings and exits the application.
''' </summary>
Public Class Step6_Final

    Public Overrides Sub LoadLanguage()
        MyBase.LoadLanguage()
        lblTitle.Text = LanguageModel.WStepConfirmation.Base.Title
        lblInfo.Text = LanguageModel.WStepConfirmation.Base.Info
        lblFinalMessage.Text = LanguageModel.WStepConfirmation.FinalConfirmation
        btnNext.Text = LanguageModel.WButtons.Finish
    End Sub
    Public Overrides Sub LoadSettings()
        btnSkip.Visible = False
        lblInfo.Visible = False
        lblErrorMsg.Visible = False
        btnNext.Visible = True
    End Sub

    Protected Overrides Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Save runs before Application.Exit so the collected settings are written before the
        ' wizard closes.
        SettingsModel.Save()
        Application.Exit()
    End Sub

    Protected Overrides Sub btnBack_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Mirrors Step4_Phone_to_Skype: when any caller is accepted, the step skipped going
        ' forward is also skipped going back.
        If SettingsModel.ReceiveCallsFromAny Then
            SkipPrevStep()
        Else
            MyBase.btnBack_Click(sender, e)
        End If
    End Sub
End Class
