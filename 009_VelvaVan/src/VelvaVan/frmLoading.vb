' On load, moves the picture to the top-left corner and sizes the form to it.
Namespace VelvaVan
Public Class frmLoading

    Private Sub frmLoading_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.pbLoading.Location = New Point(0, 0)
        Me.Size = pbLoading.Size
    End Sub
End Class
End Namespace
