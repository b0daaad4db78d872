Imports System.Windows.Forms
Imports System.Globalization

REM! After StartUp object is created set the Application 's main form in project properties.

''' <summary>
''' Entry point: picks the UI language, loads the settings, then chains the wizard forms and shows
''' the first one as the main form.
''' </summary>
Public Class StartUpObject
    ''' <summary>
    ''' The main entry point for the application
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main(ByVal cmdArgs() As String)
        Dim Settings = SettingsWizard.SettingsManager.GetInstance()
        ' The language must be loaded and given to Settings before Settings.Load, because Load's
        ' error messages take their text from it.
        Dim LanguageModel = SettingsWizard.LanguageManager.GetInstance()
        Dim WizardSteps = New List(Of WizardBaseForm)

        ' defines what language to use. Command line switch "lang=" overrides
        ' the device preferences
        Dim CurrentCulture = New CultureInfo("en-us")
        ' check if user requested an explicit language through a command line switch
        If cmdArgs.Length > 0 AndAlso cmdArgs(0).StartsWith("lang=") Then
            Try
                ' Substring(5) drops "lang=", so "lang=de-DE" gives "de-DE". An unknown name
                ' throws an ArgumentException and leaves en-us in place.
                CurrentCulture = New CultureInfo(cmdArgs(0).Substring(5))
            Catch ex As ArgumentException
                ' just ignore command line switches we do not understand
            End Try
        End If
        ' Loads the LanguageModel from the language file corresponding to the current culture
        If Not LanguageModel.Load(CurrentCulture.ThreeLetterWindowsLanguageName) Then
            ' the current culture is not supported by the settings wizard. 
            ' Use ENU as the default language.
            LanguageModel.Load("ENU")
        End If

        ' give a reference to the language model to the singleton of SettingsManager
        Settings.LanguageModel = LanguageModel
        ' loads the settings from the XML file
        Settings.Load()

        ' define a new flow of steps
        SetWizardSteps(WizardSteps, Settings)

        ' Runs the main application with the first step as its main form
        Application.Run(WizardSteps.Item(0))
    End Sub

    ''' <summary>
    ''' The order of the Add calls is the order the user walks through. Each step is a form's
    ''' default instance, so there is one shared object per step.
    ''' </summary>
    Private Shared Sub SetWizardSteps(ByVal StepList As List(Of WizardBaseForm), ByVal Settings As SettingsManager)
        ' Add the steps in the order they should occur, with the first step at position 0
        StepList.Add(LanguageForm)
        StepList.Add(WelcomeForm)
        StepList.Add(Step1_PIN_Code)
        StepList.Add(Step2_Skype_to_Phone)
        StepList.Add(Step3_Forward_after)
        StepList.Add(Step4_Phone_to_Skype)
        StepList.Add(Step5_Add_Numbers_To_recieve_calls)
        StepList.Add(Step6_Final)

        ' iterate over the step and connect each one to the next
        ' the first step has no previous step, in it's PrevStep is null
        If StepList.Count Then
            ' The two ends have no neighbour on one side. The loop below links every pair in
            ' between.
            StepList.Item(0).PrevStep = Nothing
            StepList.Item(StepList.Count - 1).NextStep = Nothing
        End If
        ' Starting at 1 keeps i - 1 valid. With a single step the loop does not run.
        For i As Integer = 1 To StepList.Count - 1
            StepList.Item(i - 1).NextStep = StepList.Item(i)
            StepList.Item(i).PrevStep = StepList.Item(i - 1)
        Next i
    End Sub
End Class
