' Dialog that loads the log auto-save switch and period from user settings into its controls and,
' on OK, writes them back and saves them. Cancel leaves the settings untouched. The period is
' stored as the text Day, Week or Month.
Namespace VelvaVan
Public Class LogAutoSaveForm

    Private Sub InitLanguage()
        Me.Text = Languages.lngAutoSave.Title
        Me.chkBoxEnable.Text = Languages.lngBoxes.Enable
        Me.GroupBoxLog.Text = Languages.lngAutoSave.GroupTitle
        Me.radiobtnDay.Text = Languages.lngAutoSave.Day
        Me.radiobtnWeek.Text = Languages.lngAutoSave.Week
        Me.radiobtnMonth.Text = Languages.lngAutoSave.Month
        Me.btnOK.Text = Languages.lngButtons.ButtonOK
        Me.btnCancel.Text = Languages.lngButtons.ButtonCancel
    End Sub

    ''' <summary>
    ''' Keeps the choice in the user settings; the main window's tmrLogAutoSave writes the log.
    ''' The period starts now.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        My.Settings.LogAutoSave = chkBoxEnable.Checked
        ' Day is the fallback when neither Week nor Month is checked, matching the default chosen
        ' on load.
        My.Settings.LogAutoSavePeriod = If(radiobtnWeek.Checked, "Week", If(radiobtnMonth.Checked, "Month", "Day"))
        My.Settings.LogAutoSaveLast = Date.Now
        My.Settings.Save()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub LogAutoSaveForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitLanguage()
        chkBoxEnable.Checked = My.Settings.LogAutoSave
        ' Day is set first as the default, so it stays selected unless the stored text exactly
        ' matches Week or Month below.
        radiobtnDay.Checked = True
        radiobtnWeek.Checked = My.Settings.LogAutoSavePeriod = "Week"
        radiobtnMonth.Checked = My.Settings.LogAutoSavePeriod = "Month"
    End Sub
End Class
End Namespace
