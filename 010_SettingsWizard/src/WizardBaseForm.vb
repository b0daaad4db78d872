''' <summary>
''' Base form for wizard steps, chained through the write-only NextStep and PrevStep links. These
''' links must be set before a step is first shown, because Load reads them to decide whether Back
''' and Next appear. Moving between steps hides the current form and shows its neighbour, so every
''' step instance stays alive. Each activation reruns LoadLanguage and then LoadSettings, which are
''' the hooks subclasses override. Closing any step ends the application.
''' </summary>
Public Class WizardBaseForm

    Private mSettingsModel As SettingsManager
    Private mLanguageModel As LanguageManager
    Private mPrevStep As WizardBaseForm = Nothing
    Private mNextStep As WizardBaseForm = Nothing

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Closing any step window ends the whole application, including the steps that are only
    ''' hidden.
    ''' </summary>
    Private Sub WizardBaseForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Application.Exit()
    End Sub

    Protected Overridable Sub WizardBaseForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Size = New Size(497, 340)
        Me.StartPosition = FormStartPosition.CenterScreen
        ' Button visibility is decided once, from the links present at first load; setting
        ' NextStep or PrevStep afterwards does not update it.
        Me.btnBack.Visible = Not (mPrevStep Is Nothing)
        Me.btnNext.Visible = Not (mNextStep Is Nothing)
        ' Skip starts hidden here; a subclass that wants it can show it in its LoadSettings
        ' override.
        Me.btnSkip.Visible = False
        ' The shared instances are fetched here, so LoadLanguage depends on Load having run before
        ' the first Activated event.
        mLanguageModel = LanguageManager.GetInstance
        mSettingsModel = SettingsManager.GetInstance
    End Sub

    Protected Overridable Sub WizardBaseForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' This runs on every activation, so a step's text and settings are refreshed each time it
        ' is shown again.
        Me.LoadLanguage()
        Me.LoadSettings()
    End Sub

    Protected Overridable Sub btnSkip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSkip.Click
        If (Me.mNextStep IsNot Nothing) Then
            Me.Hide()
            Me.mNextStep.Show()
        End If

    End Sub
    Protected Overridable Sub btnNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNext.Click

        If (Me.mNextStep IsNot Nothing) Then
            Me.Hide()
            Me.mNextStep.Show()
        End If

    End Sub

    Protected Overridable Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        If (Me.mPrevStep IsNot Nothing) Then
            Me.Hide()
            Me.mPrevStep.Show()
        End If
    End Sub

    Public Overridable Sub LoadLanguage()
        Me.btnBack.Text = mLanguageModel.WButtons.Back
        Me.btnNext.Text = mLanguageModel.WButtons.Next
        Me.btnSkip.Text = mLanguageModel.WButtons.Skip
    End Sub

    Public Overridable Sub LoadSettings()
    End Sub

    ''' <summary>
    ''' Jumps two steps ahead, for example from step A past B straight to C, without showing the
    ''' step in between.
    ''' </summary>
    Protected Overridable Sub SkipNextStep()
        If (Me.mNextStep.mNextStep IsNot Nothing) Then
            Me.Hide()
            Me.mNextStep.mNextStep.Show()
        End If
    End Sub

    Protected Overridable Sub SkipPrevStep()
        If (Me.mPrevStep.mPrevStep IsNot Nothing) Then
            Me.Hide()
            Me.mPrevStep.mPrevStep.Show()
        End If
    End Sub

    Public Property SettingsModel() As SettingsManager
        Get
            Return Me.mSettingsModel
        End Get
        Set(ByVal value As SettingsManager)
            Me.mSettingsModel = value
        End Set
    End Property


    Public Property LanguageModel() As LanguageManager
        Get
            Return Me.mLanguageModel
        End Get
        Set(ByVal value As LanguageManager)
            Me.mLanguageModel = value
        End Set
    End Property

    Public WriteOnly Property NextStep() As WizardBaseForm
        Set(ByVal value As WizardBaseForm)
            Me.mNextStep = value
        End Set
    End Property

    Public WriteOnly Property PrevStep() As WizardBaseForm
        Set(ByVal value As WizardBaseForm)
            Me.mPrevStep = value
        End Set
    End Property

End Class
