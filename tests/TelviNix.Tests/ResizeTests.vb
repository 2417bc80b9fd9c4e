Imports TelviNix

''' <summary>
''' Resize image: the sizes the resize dialog hands back reach CtlPPPImager.ResizeActiveFrame.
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
            l_Ctl.ResizeActiveFrame(l_Props, False, False)
            Assert.Equal(40, l_Ctl.ActiveFrameWidthPx)
            Assert.Equal(20, l_Ctl.ActiveFrameHeightPx)
        End Using
    End Sub

End Class
