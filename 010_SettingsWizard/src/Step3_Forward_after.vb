''' <summary>
''' Wizard step for how many rings pass before a call is forwarded, stored as
''' SettingsModel.RingsBeforeRedirect. LoadSettings builds the choices and selects the saved count,
''' and Next writes the choice back before the base class moves on.
''' </summary>
Public Class Step3_Forward_after

    Public Overrides Sub LoadLanguage()
        MyBase.LoadLanguage()
        lblTitle.Text = LanguageModel.WStepForwardAfter.Base.Title
        lblInfo.Text = LanguageModel.WStepForwardAfter.Base.Info
        lblNumberOfRings.Text = LanguageModel.WStepForwardAfter.ForwardAfter
    End Sub

    Public Overrides Sub LoadSettings()
        cbNumberOfRings.Items.Clear()


        cbNumberOfRings.Items.Add(LanguageModel.WOther.DirectForward)
        For i As Integer = 2 To 7
            cbNumberOfRings.Items.Add(i.ToString() & " " & LanguageModel.WOther.Rings)
        Next
        ' The item index is the ring count minus one: 1 selects direct forward at index 0, and 4
        ' selects "4 Rings" at index 3. Any value outside 1..7 selects index 6, which is 7 rings.
        If SettingsModel.RingsBeforeRedirect > 0 AndAlso SettingsModel.RingsBeforeRedirect <= 7 Then
            cbNumberOfRings.SelectedIndex = SettingsModel.RingsBeforeRedirect - 1
        Else
            cbNumberOfRings.SelectedIndex = 6
        End If
    End Sub

    Protected Overrides Sub btnNext_Click(ByVal sender As Object, ByVal e As EventArgs)
        SettingsModel.RingsBeforeRedirect = cbNumberOfRings.SelectedIndex + 1
        MyBase.btnNext_Click(sender, e)

    End Sub
End Class
