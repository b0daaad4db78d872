' Counts down 60 timer ticks on the Retry button, then closes with DialogResult.Retry. Clicking
' Retry earlier closes the same way.
Namespace VelvaVan
Public Class frmModemRestart
    Const MODEM_RETRY_TIME = 60
    Dim RetryCount As Integer = MODEM_RETRY_TIME


    Private Sub frmModemRestart_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        tmrRetry.Enabled = True
        btnRetry.Text = "Retry = " + RetryCount.ToString
    End Sub

    Private Sub tmrRetry_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRetry.Tick
        RetryCount = RetryCount - 1
        btnRetry.Text = "Retry = " + RetryCount.ToString
        ' The click handler turns the timer off, so the count stops at zero and never goes
        ' negative.
        If RetryCount = 0 Then
            btnRetry_Click(sender, EventArgs.Empty)
        End If
    End Sub

    Private Sub btnRetry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRetry.Click
        RetryCount = MODEM_RETRY_TIME
        tmrRetry.Enabled = False
        Me.DialogResult = Windows.Forms.DialogResult.Retry
        Me.Close()
    End Sub
End Class
End Namespace
