''' <summary>
''' First wizard step; it sets its title and info text from the shared language data and keeps Skip
''' hidden.
''' </summary>
Public Class WelcomeForm
    Inherits SettingsWizard.WizardBaseForm

    Public Overloads Overrides Sub LoadLanguage()
        MyBase.LoadLanguage()
        Me.lblTitle.Text = LanguageModel.WStepWelcome.Base.Title
        Me.lblInfo.Text = LanguageModel.WStepWelcome.Base.Info
    End Sub

    Public Overloads Overrides Sub LoadSettings()
        Me.btnSkip.Visible = False
    End Sub
End Class
