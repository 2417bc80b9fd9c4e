Imports TelviNix

''' <summary>
''' Resize image and canvas size, as their dialogs hand the sizes to CtlPPPImager.
''' </summary>
Public Class ResizeTests

    <Fact>
    Public Sub ResizeActiveFrameTakesTheDialogSizes()
        Using l_Ctl As New CtlPPPImager
            Dim l_Bmp As New Bitmap(80, 40, Imaging.PixelFormat.Format24bppRgb)
            Assert.True(l_Ctl.CreateNewImage(l_Bmp))
            Dim l_Props As ImageSizingProperties
            l_Props.SizingMode = ImageSizingMode.ModeAbsolute
            l_Props.Units = EnumUnitsName.Pixels
            l_Props.DesWi = 40
            l_Props.DesHe = 20
            l_Props.DesDPI = 72
            l_Props.SrcWiPx = 80
            l_Props.SrcHePx = 40
            l_Props.ResizeType = RenderPreviewImageMode.ModeEntireImage
            l_Props.ResizeBitmapAlgorithm = Drawing2D.InterpolationMode.NearestNeighbor
            l_Props.ResizeEffectsLevel = True
            l_Ctl.SetShadow(l_Ctl.ActiveVObjRef, Color.Black, 30, 90)
            Dim l_Effects As Cls2010VObjEffects = l_Ctl.ActiveVObjRef.VObjEffects
            Dim l_Shadow As New Point(l_Effects.Shadow_OffsetX, l_Effects.Shadow_OffsetY)
            l_Ctl.ResizeActiveFrame(l_Props, False, False)
            Assert.Equal(40, l_Ctl.ActiveFrameWidthPx)
            Assert.Equal(20, l_Ctl.ActiveFrameHeightPx)
            ' A raster algorithm resamples the layer's own bitmap
            Assert.Equal(New Size(40, 20), l_Ctl.ActiveVObjRef.VecBitmap_Pic_Pointer.Size)
            ' and the effects' levels (the shadow's offset) are halved with it
            Assert.Equal(New Point(l_Shadow.X \ 2, l_Shadow.Y \ 2), New Point(l_Effects.Shadow_OffsetX, l_Effects.Shadow_OffsetY))
        End Using
    End Sub

    <Fact>
    Public Sub CanvasExpandAddsToTheBoardSize()
        Using l_Ctl As New CtlPPPImager
            Dim l_Bmp As New Bitmap(80, 40, Imaging.PixelFormat.Format24bppRgb)
            Assert.True(l_Ctl.CreateNewImage(l_Bmp))
            l_Ctl.AdjustBoardSizeAndResolution(ImageSizingMode.Expand, EnumUnitsName.Pixels, 20, 10, PPPContentAlignment.TopLeft, 0, 0, 72, False, Nothing, False, False)
            Assert.Equal(100, l_Ctl.ActiveFrameWidthPx)
            Assert.Equal(50, l_Ctl.ActiveFrameHeightPx)
        End Using
    End Sub

End Class
