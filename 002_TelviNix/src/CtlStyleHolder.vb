' Shows a style preview in the PicStylePreview picture box. Each setter creates the single
' Cls2010Styles buffer on first use, fills it from a string, a file or another style object, and
' then calls RefreshStylePreview. That method paints a background with Cls2010GdiPlusDraw, draws
' the buffer's preview into a new Image, and redraws the selection frame if one was shown.
' Selected draws that frame straight onto the Image. Clicks on the picture box are raised as the
' control's own Click and DoubleClick.
Partial Public Class CtlStyleHolder
    Public HighlightRectangleColor As System.Drawing.Color = System.Drawing.SystemColors.Highlight
    Private l_Selected As Boolean = False

    Private l_ControlStyleBuffer As Cls2010Styles
    Public Sub SetControlStyleFromString(ClsStylesStringData As String)
        If l_ControlStyleBuffer Is Nothing Then
            l_ControlStyleBuffer = New Cls2010Styles(True)
        End If
        l_ControlStyleBuffer.SetClassDataFromString(ClsStylesStringData, True)
        Call RefreshStylePreview()
    End Sub
    Public Sub SetControlStyle(l_StyleFilePath As String)
        ' If the file is missing, nothing happens: the buffer and the preview stay as they were.
        If FileIO.FileSystem.FileExists(l_StyleFilePath) = True Then
            If l_ControlStyleBuffer Is Nothing Then
                l_ControlStyleBuffer = New Cls2010Styles(True)
            End If
            l_ControlStyleBuffer.LoadStyleFromFile(l_StyleFilePath, True)
            Call RefreshStylePreview()
        End If
    End Sub
    Public Sub SetControlStyle(ByRef l_StyleClass As Cls2010Styles, Optional ReRenderStyle As Boolean = False)
        If l_ControlStyleBuffer Is Nothing Then
            l_ControlStyleBuffer = New Cls2010Styles(True)
        End If
        l_StyleClass.CloneStyleTo(l_ControlStyleBuffer)
        Call RefreshStylePreview(ReRenderStyle)
    End Sub
    ''' <summary>
    ''' Needs the buffer to exist, so one of the setters must have run first.
    ''' </summary>
    Public Sub RefreshStylePreview(Optional ReRenderStyle As Boolean = False)
        Dim SampleBmp As Bitmap
        Dim l_GDIDraw As New Cls2010GdiPlusDraw
        ' 32bpp: under Mono a double-buffered PictureBox paints nothing at all, not even its Image,
        ' over a 24bpp background image.
        SampleBmp = New Bitmap(PicStylePreview.Width, PicStylePreview.Height, Imaging.PixelFormat.Format32bppArgb)
        l_GDIDraw.SetImageBitmap(SampleBmp)
        l_GDIDraw.DrawTransparentBG_Bmp(0, 0, SampleBmp.Width, SampleBmp.Height, 1, 10, 10, Nothing, Nothing, 0, 0)
        Dim OldBackground As Image = PicStylePreview.BackgroundImage
        PicStylePreview.BackgroundImage = SampleBmp
        ' The old background is disposed only after the new one is assigned, so the box never
        ' holds a disposed image.
        If OldBackground IsNot Nothing Then OldBackground.Dispose()
        SampleBmp = Nothing

        SampleBmp = l_ControlStyleBuffer.GetStylePreview(ReRenderStyle, True)

        Dim OldImage As Image = PicStylePreview.Image
        PicStylePreview.Image = New Bitmap(PicStylePreview.Width, PicStylePreview.Height, Imaging.PixelFormat.Format32bppArgb)
        ' The same swap-then-dispose order applies to the foreground Image.
        If OldImage IsNot Nothing Then OldImage.Dispose()
        Dim NewG As Graphics
        NewG = Graphics.FromImage(PicStylePreview.Image)
        ' The preview is stretched to the box size, whatever size it was rendered at.
        NewG.DrawImage(SampleBmp, 0, 0, PicStylePreview.Width, PicStylePreview.Height)
        NewG.Dispose()
        PicStylePreview.Refresh()

        SampleBmp = Nothing
        ' The flag is cleared first because the Selected setter draws only on a False-to-True
        ' change; this puts the frame back on the new Image.
        If l_Selected Then
            l_Selected = False
            Selected = True
        End If
    End Sub
    Public Property Selected() As Boolean
        Get
            Return l_Selected
        End Get
        Set(value As Boolean)
            If l_Selected = False And value = True Then
                Dim NewG As Graphics
                NewG = Graphics.FromImage(PicStylePreview.Image)
                Using FramePen As New System.Drawing.Pen(HighlightRectangleColor, 2)
                    ' With a 2-pixel pen at offset 1, a 100x40 box gets a rectangle at 1,1 that is
                    ' 98 by 38.
                    NewG.DrawRectangle(FramePen, 1, 1, PicStylePreview.Width - 2, PicStylePreview.Height - 2)
                End Using
                NewG.Dispose()
                PicStylePreview.Refresh()
            ElseIf l_Selected = True And value = False Then
                ' The flag is cleared before the refresh so that RefreshStylePreview does not
                ' redraw the frame.
                l_Selected = False
                Call RefreshStylePreview()
            End If
            l_Selected = value
        End Set
    End Property
    Public Sub CloneHolderStyleTo(ByRef DesStyleClass As Cls2010Styles)
        ' The buffer is created only by the setters, so one of them must run before this.
        l_ControlStyleBuffer.CloneStyleTo(DesStyleClass)
    End Sub

    Private Sub PicStylePreview_Click(sender As Object, e As EventArgs) Handles PicStylePreview.Click
        Me.OnClick(e)
    End Sub

    Private Sub PicStylePreview_DoubleClick(sender As Object, e As EventArgs) Handles PicStylePreview.DoubleClick
        Me.OnDoubleClick(e)
    End Sub
End Class
