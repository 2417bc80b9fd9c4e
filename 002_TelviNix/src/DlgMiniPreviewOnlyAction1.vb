''' <summary>
''' Dialog that previews a rotation of a CtlPPPImager's content and applies it when OK is pressed.
''' ExecuteAction fills the scope combo, builds a thumbnail-sized buffer through RefreshBuffer,
''' draws the first preview and then shows the form modally. Changing the scope rebuilds the buffer
''' and the preview, while the angle picker and the preset radio buttons only redraw the preview
''' from the existing buffer. PrevBfr is the state shared by these paths. ExecuteAction must run
''' first, because the other members read l_RelatedPPPImage and PrevBfr.
''' </summary>
Public Class DlgMiniPreviewOnlyAction1
    Private l_RelatedPPPImage As CtlPPPImager
    Private l_ActionType As MiniPreviewOnlyActionType
    Private l_ExecuteMode As RenderPreviewImageMode

    Private PrevBfr As Bitmap
    Public Sub ExecuteAction(ByRef RelatedPPPImage As CtlPPPImager, ByVal ActionType As MiniPreviewOnlyActionType, ByVal ExecuteMode As RenderPreviewImageMode)
        If RelatedPPPImage Is Nothing Then Exit Sub
        l_RelatedPPPImage = RelatedPPPImage
        CmbFuncMode.Items.Clear()
        ' "Selected Area" is offered only when it is the requested mode or the image has a
        ' selection. Otherwise the combo has just two items, and index 2 cannot be chosen.
        If ExecuteMode <> RenderPreviewImageMode.ModeSelectedArea And Not RelatedPPPImage.SelectedArea Then
            CmbFuncMode.Items.Add("Selected Layers and Objects")
            CmbFuncMode.Items.Add("EntireImage (Canvas)")

        Else
            CmbFuncMode.Items.Add("Selected Layers and Objects")
            CmbFuncMode.Items.Add("EntireImage (Canvas)")
            CmbFuncMode.Items.Add("Selected Area")
        End If
        l_ExecuteMode = ExecuteMode
        ' Item order in the combo must match this index mapping and the reverse mapping in
        ' RefreshBuffer.
        Select Case l_ExecuteMode
            Case RenderPreviewImageMode.ModeSelectedLayers
                CmbFuncMode.SelectedIndex = 0
            Case RenderPreviewImageMode.ModeEntireImage
                CmbFuncMode.SelectedIndex = 1
            Case RenderPreviewImageMode.ModeSelectedArea
                CmbFuncMode.SelectedIndex = 2
        End Select
        ' The buffer must exist before the rotate preview, because RotetedImagePreview exits
        ' silently while PrevBfr is Nothing.
        RefreshBuffer()
        l_ActionType = ActionType
        Select Case l_ActionType
            Case MiniPreviewOnlyActionType.MiniPrevAction_Rotate
                GBRotate.Visible = True
                Me.Text = "Rotate"
                RotetedImagePreview(SolmeBexMultiAnglePicker1.AngleValue)
        End Select
        ' Removing the handler before adding it keeps repeated ExecuteAction calls on the same
        ' form from stacking further subscriptions.
        RemoveHandler CmbFuncMode.SelectedIndexChanged, AddressOf CmbFuncMode_SelectedIndexChanged
        AddHandler CmbFuncMode.SelectedIndexChanged, AddressOf CmbFuncMode_SelectedIndexChanged
        Me.ShowDialog()
    End Sub
    Private Sub CmbFuncMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbFuncMode.SelectedIndexChanged
        RefreshBuffer()
        RefreshPreview()
    End Sub
    Private Sub RefreshBuffer()
        Select Case CmbFuncMode.SelectedIndex
            Case 0
                l_ExecuteMode = RenderPreviewImageMode.ModeSelectedLayers
            Case 1
                l_ExecuteMode = RenderPreviewImageMode.ModeEntireImage
            Case 2
                l_ExecuteMode = RenderPreviewImageMode.ModeSelectedArea
        End Select
        ' The old buffer is disposed before being replaced, so switching scope repeatedly does not
        ' leave bitmaps undisposed.
        If PrevBfr IsNot Nothing Then PrevBfr.Dispose()
        PrevBfr = l_RelatedPPPImage.GetPreviewBitmap(l_ExecuteMode, False, -1, -1)
        If PrevBfr IsNot Nothing Then
            ' The full-size bitmap is reduced into PicPrev1.Image and then discarded. A clone of
            ' the thumbnail becomes the buffer, so later previews rotate only a small image.
            ' Because it is a clone, overwriting PicPrev1.Image with a preview does not alter the
            ' buffer.
            MdlBitmapFunctions.ResizeBitmap_ForThumb(PrevBfr, PicPrev1.Image, PicPrev1.Width, PicPrev1.Height, System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic)
            PrevBfr.Dispose()
            PrevBfr = Nothing
            PrevBfr = PicPrev1.Image.Clone()
        End If
    End Sub
    Public Sub RefreshPreview()
        Select Case l_ActionType
            Case MiniPreviewOnlyActionType.MiniPrevAction_Rotate
                RotetedImagePreview(SolmeBexMultiAnglePicker1.AngleValue)
        End Select
    End Sub

    Private Sub SolmeBexMultiAnglePicker1_UserSelectedNewAngle(ByVal NewAngleValue As Single) Handles SolmeBexMultiAnglePicker1.UserSelectedNewAngle
        RefreshPreview()
    End Sub

    Private Sub RDRotatr180cw_CheckedChanged(sender As Object, e As EventArgs) Handles RDRotatr180cw.CheckedChanged
        SolmeBexMultiAnglePicker1.AngleValue = 180
        RefreshPreview()
    End Sub
    Private Sub RDRotatr90cw_CheckedChanged(sender As Object, e As EventArgs) Handles RDRotatr90cw.CheckedChanged
        SolmeBexMultiAnglePicker1.AngleValue = 90
        RefreshPreview()
    End Sub

    Private Sub RDRotatr90acw_CheckedChanged(sender As Object, e As EventArgs) Handles RDRotatr90acw.CheckedChanged
        ' Presets write the picker angle directly, using negative values for anticlockwise turns,
        ' and then redraw.
        SolmeBexMultiAnglePicker1.AngleValue = -90
        RefreshPreview()
    End Sub

    Private Sub RDRotatr180acw_CheckedChanged(sender As Object, e As EventArgs) Handles RDRotatr180acw.CheckedChanged
        SolmeBexMultiAnglePicker1.AngleValue = -180
        RefreshPreview()
    End Sub


    Private Sub RotetedImagePreview(ByVal NewAngleValue As Single)
        If PrevBfr Is Nothing Then Exit Sub
        Dim rW As Double
        Dim rH As Double
        ' The rotation applied is 360 minus the picker value. For example, a picker value of 90
        ' becomes a 270-degree transform. rW and rH give the output bitmap size so that the
        ' rotated buffer fits.
        MdlMain.GetOuterBlockRectWH(PrevBfr.Width, PrevBfr.Height, 360 - NewAngleValue, rW, rH)
        Dim T_Bmp As New Bitmap(CInt(rW), CInt(rH), Imaging.PixelFormat.Format24bppRgb)
        Dim GD As New Cls2010GdiPlusDraw
        GD.SetImageBitmap(T_Bmp)
        ' The background is painted before the image, so corners left uncovered by the rotation
        ' are filled.
        GD.DrawTransparentBG_Bmp(0, 0, T_Bmp.Width, T_Bmp.Height, 1, 15, 15, Nothing, Nothing, 0, 0)
        Dim grDraw As Graphics = Graphics.FromImage(T_Bmp)
        ' The transforms are appended in order. They move the buffer's centre to the origin,
        ' rotate it, then move it to the new bitmap's centre. A 100x50 buffer shifts by -50,-25
        ' before rotating, then by rW/2,rH/2.
        grDraw.TranslateTransform(-(PrevBfr.Width) / 2, -(PrevBfr.Height) / 2, Drawing2D.MatrixOrder.Append)
        grDraw.RotateTransform(360 - NewAngleValue, Drawing2D.MatrixOrder.Append)
        grDraw.TranslateTransform(rW / 2, rH / 2, Drawing2D.MatrixOrder.Append)
        grDraw.DrawImage(PrevBfr, 0, 0)
        grDraw.Dispose()

        MdlBitmapFunctions.ResizeBitmap_ForThumb(T_Bmp, PicPrev1.Image, PicPrev1.Width, PicPrev1.Height, System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic)
        T_Bmp.Dispose()
    End Sub
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Select Case l_ActionType
            Case MiniPreviewOnlyActionType.MiniPrevAction_Rotate
                ' The real image is rotated by the picker value itself, using the scope last
                ' chosen in the combo.
                l_RelatedPPPImage.RotateByAngle(SolmeBexMultiAnglePicker1.AngleValue, l_ExecuteMode, True)
        End Select
        ' The form is hidden rather than closed, which ends ShowDialog and leaves the instance
        ' available for reuse.
        Me.Hide()
    End Sub

End Class
