' Shows a borderless, centered about screen drawn from the about resource image, with the
' application's major.minor.build version painted onto it. The image is pushed to a layered window
' through UpdateLayeredWindow, so per-pixel alpha gives a shaped, see-through background. The same
' bitmap also becomes BackgroundImage. Any click, key release or loss of focus closes the form.
Namespace VelvaVan
Public Class frmAbout
    Public Sub New()

        StartPosition = FormStartPosition.CenterScreen
        FormBorderStyle = Windows.Forms.FormBorderStyle.None
        ShowInTaskbar = False
        ' Matching the resource size lets the layered bitmap cover the window exactly.
        Me.Size = New Size(My.Resources.about.Width, My.Resources.about.Height)


    End Sub


    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim MyBitmap As New Bitmap(My.Resources.about.Width, My.Resources.about.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            Dim g As Graphics = Graphics.FromImage(MyBitmap)
            g.DrawImage(My.Resources.about, 0, 0)
            ' Version 1.2.345 draws as "Ver. 1.2.345.c" at pixel 205,267 of the bitmap.
            g.DrawString("Ver. " + My.Application.Info.Version.Major.ToString + "." + My.Application.Info.Version.Minor.ToString + "." + My.Application.Info.Version.Build.ToString + ".c", New Font("Tahoma", 10, FontStyle.Bold), New SolidBrush(Color.FromArgb(31, 40, 44)), 205, 267)
            g.Dispose()
            SetBitmap(MyBitmap)
            ' Mono paints the form over what the layered window shows: the form shows the bitmap.
            Me.BackgroundImage = MyBitmap
        Catch ex As Exception
            ExeptionLogger(ex.Message)
        End Try
    End Sub

#Region "Algorithm for transparent background and no Border"


    Public Sub SetBitmap(bitmap As Bitmap)
        SetBitmap(bitmap, 255)
    End Sub

    Public Sub SetBitmap(bitmap As Bitmap, opacity As Byte)
        ' SourceConstantAlpha with the SRC_ALPHA blend needs per-pixel alpha, so any other pixel
        ' format is rejected before any GDI handle is made.
        If bitmap.PixelFormat <> Imaging.PixelFormat.Format32bppArgb Then
            Throw New ApplicationException("The bitmap must be 32ppp with alpha-channel.")
        End If

        Dim screenDc = Win32.GetDC(IntPtr.Zero)
        Dim memDc = Win32.CreateCompatibleDC(screenDc)
        Dim hBitmap = IntPtr.Zero
        Dim oldBitmap = IntPtr.Zero

        Try
            hBitmap = bitmap.GetHbitmap(Color.FromArgb(0))
            ' The previous selection is kept so the Finally block can restore it before deleting
            ' hBitmap.
            oldBitmap = Win32.SelectObject(memDc, hBitmap)

            Dim size As New Win32.Size(bitmap.Width, bitmap.Height)
            Dim pointSource As New Win32.Point(0, 0)
            ' Passing the form's current Left and Top keeps the window where it is while its
            ' contents change.
            Dim topPos As New Win32.Point(Left, Top)
            Dim blend As New Win32.BLENDFUNCTION()

            blend.BlendOp = Win32.AC.SRC_OVER
            blend.BlendFlags = 0
            blend.SourceConstantAlpha = opacity
            blend.AlphaFormat = Win32.AC.SRC_ALPHA

            Win32.UpdateLayeredWindow(Handle, screenDc, topPos, size, memDc, pointSource, 0, blend, Win32.ULW.Alpha)
        Finally
            ' Runs on every path, so the screen DC, the GDI bitmap and the memory DC are freed
            ' even when a call above throws.
            Win32.ReleaseDC(IntPtr.Zero, screenDc)
            If hBitmap <> IntPtr.Zero Then
                Win32.SelectObject(memDc, oldBitmap)
                Win32.DeleteObject(hBitmap)
            End If
            Win32.DeleteDC(memDc)
        End Try
    End Sub

    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' 524288 is WS_EX_LAYERED, which UpdateLayeredWindow requires on the target window.
            cp.ExStyle = (cp.ExStyle Or 524288I)
            Return cp
        End Get
    End Property

#End Region

    Private Sub frmAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Close()
    End Sub

    Private Sub frmAbout_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        Me.Close()
    End Sub

    Private Sub pbAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pbAbout.Click
        Me.Close()
    End Sub

    Private Sub frmAbout_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Me.Close()
    End Sub
End Class
End Namespace
