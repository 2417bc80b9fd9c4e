' Drives CtlPPPImager as the resize and canvas dialogs do: each test creates a new 80 x 40 image,
' then changes its size by absolute pixels, by an added margin, by inches at the picture's own
' DPI, or by dragging a corner of the active layer, and checks the resulting sizes and edges.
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
            ' Half of the 80 x 40 source in each direction, so sizes and effect offsets should
            ' halve.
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
            ' The offsets are copied before the resize so they can be compared afterwards.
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
            ' In Expand mode 20 and 10 are added to the current size: 80 + 20 = 100 wide, 40 + 10
            ' = 50 high.
            l_Ctl.AdjustBoardSizeAndResolution(ImageSizingMode.Expand, EnumUnitsName.Pixels, 20, 10, PPPContentAlignment.TopLeft, 0, 0, 72, False, Nothing, False, False)
            Assert.Equal(100, l_Ctl.ActiveFrameWidthPx)
            Assert.Equal(50, l_Ctl.ActiveFrameHeightPx)
        End Using
    End Sub

    <Fact>
    Public Sub CanvasSizeInInchesWithoutADPIKeepsThePictureDPI()
        Using l_Ctl As New CtlPPPImager
            Assert.True(l_Ctl.CreateNewImage(New Bitmap(80, 40, Imaging.PixelFormat.Format24bppRgb)))
            Dim l_DPI As Double = l_Ctl.DPI
            ' A DPI of 0 leaves the picture's DPI in force, so 2 by 1 inches become 2 × DPI by DPI
            ' pixels, 144 by 72 at 72 DPI.
            l_Ctl.AdjustBoardSizeAndResolution(ImageSizingMode.ModeAbsolute, EnumUnitsName.Inches, 2, 1, PPPContentAlignment.TopLeft, 0, 0, 0, False, Nothing, False, False)
            Assert.Equal(CInt(2 * l_DPI), l_Ctl.ActiveFrameWidthPx)
            Assert.Equal(CInt(l_DPI), l_Ctl.ActiveFrameHeightPx)
        End Using
    End Sub

    <Fact>
    Public Sub CornerResizeWithoutAspectKeepsTheRightEdge()
        Using l_Ctl As New CtlPPPImager
            Assert.True(l_Ctl.CreateNewImage(New Bitmap(80, 40, Imaging.PixelFormat.Format24bppRgb)))
            Dim l_VObj As Cls2010VectorialObject = l_Ctl.ActiveVObjRef
            Dim l_Right As Double = l_VObj.x1 + l_VObj.Width
            ' Dragging the NW corner by 10 without keeping aspect shrinks the width from 80 to 70,
            ' so x1 must move right by 10 to hold the right edge.
            l_Ctl.ChangeObjectByWiHe_ByDelta(10, 0, False, ObjectResizeAndMoveModeEnum.ResizeObjectNW)
            Assert.Equal(70.0, l_VObj.Width)
            Assert.Equal(l_Right, l_VObj.x1 + l_VObj.Width)
            ' The SW corner, on the same left side, shrinks it by another 10, to 60, with the
            ' right edge still fixed.
            l_Ctl.ChangeObjectByWiHe_ByDelta(10, 0, False, ObjectResizeAndMoveModeEnum.ResizeObjectSW)
            Assert.Equal(60.0, l_VObj.Width)
            Assert.Equal(l_Right, l_VObj.x1 + l_VObj.Width)
        End Using
    End Sub

End Class
