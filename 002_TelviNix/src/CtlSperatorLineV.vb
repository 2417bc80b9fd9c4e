''' <summary>
''' Redraws a two-pixel-wide vertical groove on every resize, a dark line beside a light one, into a
''' new bitmap at least one pixel tall that is shown in PictureBox1.
''' </summary>
Public Class CtlSperatorLineV

    Private Sub CtlSperatorLineV_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dim l_Bmp As New Bitmap(2, Math.Max(1, Height), Imaging.PixelFormat.Format24bppRgb)
        Using l_Canvas As Graphics = Graphics.FromImage(l_Bmp), l_DarkPen As New Pen(SystemColors.ControlDark), l_LightPen As New Pen(SystemColors.ControlLight)
            l_Canvas.DrawLine(l_DarkPen, 0, 0, 0, Height)
            l_Canvas.DrawLine(l_LightPen, 1, 0, 1, Height)
        End Using
        Dim l_OldImage As Image = PictureBox1.Image
        PictureBox1.Image = l_Bmp
        ' Disposing only after the swap means PictureBox1 never holds a disposed image.
        If l_OldImage IsNot Nothing Then l_OldImage.Dispose()
    End Sub
End Class
