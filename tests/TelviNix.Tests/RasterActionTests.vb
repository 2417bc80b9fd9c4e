' Applies raster effects through CtlPPPImager.ApplyRasterAction and checks pixels at known spots.
' EdgeBitmap builds a sharp vertical edge between columns 19 and 20, and Apply runs one action on
' a new control that is disposed afterwards. One test calls the LUT function directly with an
' identity table instead.
Imports TelviNix

''' <summary>
''' The raster effects as the editor applies them: CtlPPPImager.ApplyRasterAction on a bitmap.
''' </summary>
Public Class RasterActionTests

    ''' <summary>40 x 20, left half of Color.FromArgb(LeftValue...), right half of RightValue.</summary>
    Private Shared Function EdgeBitmap(ByVal LeftValue As Integer, ByVal RightValue As Integer) As Bitmap
        Dim l_Bmp As New Bitmap(40, 20, Imaging.PixelFormat.Format24bppRgb)
        For y As Integer = 0 To 19
            For x As Integer = 0 To 39
                ' Columns 0 to 19 get LeftValue and columns 20 to 39 RightValue, so the edge lies
                ' between x = 19 and x = 20.
                Dim v As Integer = IIf(x < 20, LeftValue, RightValue)
                l_Bmp.SetPixel(x, y, Color.FromArgb(v, v, v))
            Next
        Next
        Return l_Bmp
    End Function

    Private Shared Sub Apply(ByRef l_Bmp As Bitmap, ByVal Action As CtlPPPImager.RasterActionType, Optional ByVal Param1 As Double = 0, Optional ByVal Param2 As Double = 0)
        Using l_Ctl As New CtlPPPImager
            l_Ctl.ApplyRasterAction(l_Bmp, Nothing, 0, 0, Action, VObj_BlendMode.VObj_Blend_Normal, 255, False, Param1, Param2)
        End Using
    End Sub

    <Fact>
    Public Sub GaussianBlurSoftensAnEdge()
        Dim l_Bmp As Bitmap = EdgeBitmap(0, 255)
        Apply(l_Bmp, CtlPPPImager.RasterActionType.Blur_Gaussian, 3)
        Assert.InRange(CInt(l_Bmp.GetPixel(19, 10).R), 1, 254)
        Assert.InRange(CInt(l_Bmp.GetPixel(20, 10).R), 1, 254)
        ' Column 0, nineteen pixels from the edge, must still be exactly 0.
        Assert.Equal(0, CInt(l_Bmp.GetPixel(0, 10).R))
    End Sub

    <Fact>
    Public Sub SharpenRaisesTheContrastAtAnEdge()
        Dim l_Bmp As Bitmap = EdgeBitmap(100, 150)
        Apply(l_Bmp, CtlPPPImager.RasterActionType.Sharp_Extreme)
        ' Sharpening overshoots on both sides: the dark column left of the edge drops below 100
        ' and the bright column right of it rises above 150.
        Assert.True(l_Bmp.GetPixel(19, 10).R < 100)
        Assert.True(l_Bmp.GetPixel(20, 10).R > 150)
    End Sub

    <Fact>
    Public Sub NegativeInvertsEachChannel()
        Dim l_Bmp As New Bitmap(4, 4, Imaging.PixelFormat.Format24bppRgb)
        l_Bmp.SetPixel(1, 1, Color.FromArgb(10, 20, 30))
        Apply(l_Bmp, CtlPPPImager.RasterActionType.NegativeBitmap)
        ' Each channel becomes 255 minus its value: 245, 235 and 225.
        Assert.Equal(Color.FromArgb(245, 235, 225).ToArgb, l_Bmp.GetPixel(1, 1).ToArgb)
    End Sub

    <Fact>
    Public Sub IEGrayWorldWhiteBalanceRemovesAColourCast()
        Dim l_Bmp As New Bitmap(10, 4, Imaging.PixelFormat.Format24bppRgb)
        For x As Integer = 0 To 9
            For y As Integer = 0 To 3
                ' Red is exactly twice green and blue in every pixel, (140, 70, 70) at x = 5, with
                ' averages of 130 for red and 65 for green and blue.
                l_Bmp.SetPixel(x, y, Color.FromArgb(40 + x * 20, 20 + x * 10, 20 + x * 10))
            Next
        Next
        Apply(l_Bmp, CtlPPPImager.RasterActionType.IEWhiteBalanceGrayWorld)
        Dim c As Color = l_Bmp.GetPixel(5, 1)
        Assert.InRange(CInt(c.R) - c.G, -2, 2)
        ' Green and blue start equal everywhere, so a balance that treats them alike keeps them
        ' equal.
        Assert.Equal(c.G, c.B)
    End Sub

    <Fact>
    Public Sub GaussianBlurAtLevelEightReachesPastTheNextPixel()
        Dim l_Bmp As Bitmap = EdgeBitmap(0, 255)
        Apply(l_Bmp, CtlPPPImager.RasterActionType.Blur_Gaussian, 8)
        ' Column 22 is the third bright column past the edge; at level 8 the blur must darken it
        ' below 255.
        Assert.True(l_Bmp.GetPixel(22, 10).R < 255)
    End Sub

    <Fact>
    Public Sub LutWithOnlyAGaussianBlurBeforeItSoftensAnEdge()
        Dim l_Bmp As Bitmap = EdgeBitmap(0, 255)
        Dim l_Lut(255) As Byte
        For i As Integer = 0 To 255
            ' An identity table maps every value to itself, so any change at the edge comes from
            ' the blur alone.
            l_Lut(i) = i
        Next
        MdlBitmapFunctions.ApplyRGBLutToBitmap_15102014(l_Bmp, l_Lut, l_Lut, l_Lut, ApplyGaussianBlurBeforeLUT:=3)
        Assert.InRange(CInt(l_Bmp.GetPixel(20, 10).R), 1, 254)
    End Sub

End Class
