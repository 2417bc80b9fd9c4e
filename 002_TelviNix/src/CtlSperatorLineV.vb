Public Class CtlSperatorLineV

    Private Sub CtlSperatorLineV_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Two one-pixel columns, dark then light, form the divider; the picture box stretches the
        ' bitmap to fill the control.
        Dim l_Bmp As New Bitmap(2, Height, Imaging.PixelFormat.Format24bppRgb)
        Dim l_Canvas As Graphics = Graphics.FromImage(l_Bmp)
        l_Canvas.DrawLine(New Pen(SystemColors.ControlDark), 0, 0, 0, Height)
        l_Canvas.DrawLine(New Pen(SystemColors.ControlLight), 1, 0, 1, Height)
        PictureBox1.Image = l_Bmp
    End Sub
End Class
