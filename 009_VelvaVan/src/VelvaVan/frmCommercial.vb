' Closes this dialog when its OK button is clicked; it holds no other logic.
Imports System.Windows.Forms

Namespace VelvaVan
Public Class frmCommercial

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
End Namespace
