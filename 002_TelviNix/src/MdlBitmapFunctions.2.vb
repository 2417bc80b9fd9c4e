' Edge detection, sharpening and resizing helpers for System.Drawing bitmaps; each takes the
' bitmap ByRef and many replace the caller's reference with a new bitmap. EdgeDetectFast may
' upscale the image through ResizeBitmap, dispatches to a Gaussian, box-blur or Laplacian routine,
' then scales the result back. The blur-based routines subtract a blurred copy from the original
' and threshold each channel through ClassBitmapFunctions1. The kernel-based routines copy the
' image into a padded temporary bitmap so the kernel has border pixels, filter it, then crop back
' to the original size. The sharpening variants chain blur, subtraction, tone adjustments and a
' masked blend.
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Drawing.Drawing2D

Partial Public Module MdlBitmapFunctions


#Region "Edge Detection"


    ''' <summary>
    ''' Runs edge detection with an optional upscale-filter-downscale pass, routing to one of three
    ''' implementations by algorithm, filter size and whether a contour curve is supplied.
    ''' </summary>
    Public Sub EdgeDetectFast(ByRef l_Pic As Bitmap,
                              Optional FilterSize As Integer = 3,
                              Optional BorderColor As Color = Nothing,
                              Optional InlineCountor As Boolean = False,
                              Optional ByVal FilterChannelMask As ChannelMask = ChannelMask.All_Channels,
                              Optional ByRef ContourControlCurve As ClsPPPCurvesSet = Nothing,
                              Optional ThValue As Integer = 1,
                              Optional ByVal l_FQuality As FilterQuality = FilterQuality.LowestQuality,
                              Optional ByVal l_FilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect)

        ' Only LowestQuality and DrafQuality skip the upscale; every other quality level enlarges
        ' the image before filtering.
        Dim UpSizeBitmap As Boolean = IIf(l_FQuality = FilterQuality.LowestQuality Or l_FQuality = FilterQuality.DrafQuality, False, True)
        Dim UpSizeFactor As Single = 1.0
        If UpSizeBitmap = True Then
            ' Picks the upscale factor from the image diagonal, so smaller images are enlarged
            ' more. For example, 400x300 has a diagonal of 500, which gives 2.0, and 1000x1000 has
            ' a diagonal of about 1414, which gives 1.5.
            Dim hPic = CInt(Sqrt((l_Pic.Width ^ 2) + (l_Pic.Height ^ 2)))
            If hPic < 708 Then
                UpSizeFactor = 2.0
            ElseIf hPic < 1415 Then
                UpSizeFactor = 1.5
            Else
                UpSizeFactor = 1.25
            End If
            ' The FilterQuality value is cast numerically to an InterpolationMode, so the
            ' interpolation used is whatever mode shares that number.
            ResizeBitmap(l_Pic, 100 * UpSizeFactor, CType(l_FQuality, System.Drawing.Drawing2D.InterpolationMode))
        End If
        ' Scales the kernel to match the enlarged image. The Single product is assigned back to an
        ' Integer with round-half-to-even, so 5 * 1.5 = 7.5 becomes 8.
        FilterSize *= UpSizeFactor

        Select Case l_FilterAlgorithm
            Case EdgeDetectFilterAlgorithm.AutoSelect
LABSelectMode:
                ' The Gaussian route is taken for kernels larger than 10 or whenever a contour
                ' curve must be applied, because only the blur-based routines accept a curve.
                If FilterSize > 10 Or ContourControlCurve IsNot Nothing Then 'Need a Better Gausssian based Edge Detect
                    EdgeDetectFast_GaussianBased(l_Pic, FilterSize, BorderColor, InlineCountor, FilterChannelMask, ContourControlCurve, ThValue)
                Else 'For small filter size gusiian met is more slower than Lapalacian based
                    EdgeDetectFast_LapalacianBased(l_Pic, FilterSize, BorderColor, InlineCountor, FilterChannelMask)
                End If
            Case EdgeDetectFilterAlgorithm.Laplacian
                ' The Laplacian routine has no curve parameter, so a supplied curve jumps back to
                ' the AutoSelect test, which then picks the Gaussian route because the curve is
                ' not Nothing.
                If ContourControlCurve IsNot Nothing Then GoTo LABSelectMode
                EdgeDetectFast_LapalacianBased(l_Pic, FilterSize, BorderColor, InlineCountor, FilterChannelMask)
            Case EdgeDetectFilterAlgorithm.BoxBlur
                EdgeDetectFast_BlurBased(l_Pic, FilterSize, BorderColor, InlineCountor, FilterChannelMask, ContourControlCurve, ThValue)
            Case EdgeDetectFilterAlgorithm.Gussian
                EdgeDetectFast_GaussianBased(l_Pic, FilterSize, BorderColor, InlineCountor, FilterChannelMask, ContourControlCurve, ThValue)
        End Select

        ' Shrinks by the reciprocal percentage, for example 50% after a 2.0 upscale, to return the
        ' image to roughly its original size.
        If UpSizeBitmap = True Then
            ResizeBitmap(l_Pic, 100 / UpSizeFactor, CType(l_FQuality, System.Drawing.Drawing2D.InterpolationMode))
        End If
    End Sub

    ''' <summary>
    ''' Detects edges as the difference between the original and a Gaussian-blurred copy, then
    ''' thresholds the difference per channel.
    ''' </summary>
    Public Sub EdgeDetectFast_GaussianBased(ByRef l_Pic As Bitmap,
                              Optional FilterSize As Integer = 3,
                              Optional BorderColor As Color = Nothing,
                              Optional InlineCountor As Boolean = False,
                              Optional ByVal FilterChannelMask As ChannelMask = ChannelMask.All_Channels,
                              Optional ByRef ContourControlCurve As ClsPPPCurvesSet = Nothing,
                              Optional ThValue As Integer = 1)


        ' Keeps an unblurred copy, because the blur below overwrites l_Pic.
        Dim imgBak As Bitmap = l_Pic.Clone

        ' The blur radius is 2.5 times the filter size, so the default of 3 asks for a radius of
        ' 7.5.
        BlurGaussianFast(FilterSize * 2.5, l_Pic, BorderColor, FilterChannelMask)

        'Add Cur Curver Contour Control
        If ContourControlCurve IsNot Nothing Then
            ' The curve is applied to the blurred layer, so it changes the contour strength before
            ' the subtraction.
            ContourControlCurve.RenderSet(l_Pic, Nothing, CurveRenderMode.RenderAlways)
        End If

        Dim fCls = New BelviVex.ClassBitmapFunctions1
        ' In inline mode the blurred image is subtracted from the original and imgBak becomes the
        ' result. Otherwise the original is subtracted from the blurred image in place. In both
        ' cases the output is read from the first argument.
        If InlineCountor = True Then
            fCls.SubBitmaps(imgBak, l_Pic)
            l_Pic = imgBak
        Else
            fCls.SubBitmaps(l_Pic, imgBak)
        End If

        ' For all channels, channels 0, 1 and 2 are thresholded one after another with the same
        ' ThValue. For any other mask, the mask value itself is passed as the channel argument.
        If FilterChannelMask = ChannelMask.All_Channels Then
            fCls.ApplayMaskChannelCustomTH(l_Pic, 0, ThValue)
            fCls.ApplayMaskChannelCustomTH(l_Pic, 1, ThValue)
            fCls.ApplayMaskChannelCustomTH(l_Pic, 2, ThValue)
        Else
            fCls.ApplayMaskChannelCustomTH(l_Pic, FilterChannelMask, ThValue)
        End If
        fCls = Nothing
    End Sub


    ''' <summary>
    ''' Same subtract-and-threshold pipeline as the Gaussian variant, but uses a box blur at the
    ''' unscaled FilterSize.
    ''' </summary>
    Public Sub EdgeDetectFast_BlurBased(ByRef l_Pic As Bitmap,
                            Optional FilterSize As Integer = 3,
                            Optional BorderColor As Color = Nothing,
                            Optional InlineCountor As Boolean = False,
                            Optional ByVal FilterChannelMask As ChannelMask = ChannelMask.All_Channels,
                            Optional ByRef ContourControlCurve As ClsPPPCurvesSet = Nothing,
                            Optional ThValue As Integer = 1)

        Dim imgBak As Bitmap = l_Pic.Clone

        BlurNormalFast(l_Pic, FilterSize, BorderColor, FilterChannelMask)

        'Add Cur Curver Contour Control
        If ContourControlCurve IsNot Nothing Then
            ContourControlCurve.RenderSet(l_Pic, Nothing, CurveRenderMode.RenderAlways)
        End If

        Dim fCls = New BelviVex.ClassBitmapFunctions1
        If InlineCountor = True Then
            fCls.SubBitmaps(imgBak, l_Pic)
            l_Pic = imgBak
        Else
            fCls.SubBitmaps(l_Pic, imgBak)
        End If

        If FilterChannelMask = ChannelMask.All_Channels Then
            fCls.ApplayMaskChannelCustomTH(l_Pic, 0, ThValue)
            fCls.ApplayMaskChannelCustomTH(l_Pic, 1, ThValue)
            fCls.ApplayMaskChannelCustomTH(l_Pic, 2, ThValue)
        Else
            fCls.ApplayMaskChannelCustomTH(l_Pic, FilterChannelMask, ThValue)
        End If
        fCls = Nothing
    End Sub

    'Apply Edge Detect Lapalacian based on 3x3 matrix
    Public Sub EdgeDetectFast_LapalacianBased(ByRef l_Pic As Bitmap,
                                             Optional FilterSize As Integer = 3,
                                             Optional BorderColor As Color = Nothing,
                                             Optional InlineCountor As Boolean = False,
                                         Optional ByVal FilterChannelMask As ChannelMask = ChannelMask.All_Channels)

        ' Saves the original size and pixel format, because l_Pic is replaced by a new bitmap at
        ' the end.
        Dim iOPWi As Long = l_Pic.Width
        Dim iOPHe As Long = l_Pic.Height
        Dim iOPPixelFormat As Imaging.PixelFormat = l_Pic.PixelFormat


        ' Rounds even sizes up to the next odd size and leaves odd sizes unchanged: 4 becomes 5, 6
        ' becomes 7, and 3 stays 3.
        FilterSize = Int(FilterSize / 2) * 2 + 1 'converts to closest  2 * x + 1 number like  3, 5, 7...
        ' Sizes of 1 or less are raised to the minimum 3x3 kernel.
        If FilterSize < 3 Then FilterSize = 3

        Dim fCls As New BelviVex.ClassBitmapFunctions1

        ' Pads FilterSize pixels on every side so the kernel can read beyond the image edge. For
        ' example, 100x80 with size 3 becomes 106x86.
        Dim tmpBmp As New Bitmap(l_Pic.Width + (FilterSize * 2), l_Pic.Height + (FilterSize * 2), l_Pic.PixelFormat)


        Dim g As Graphics = Graphics.FromImage(tmpBmp)
        ' A default (empty) Color means no border color was given. The whole image is then
        ' stretched over the padded canvas with nearest neighbour, so the border approximates the
        ' edge pixels instead of a flat fill.
        If BorderColor = Nothing Then
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            g.DrawImage(l_Pic, 0, 0, tmpBmp.Width, tmpBmp.Height)
        Else
            Dim Brush As New SolidBrush(BorderColor)
            g.FillRectangle(Brush, 0, 0, tmpBmp.Width, tmpBmp.Height)
        End If
        ' Draws the unscaled original into the centre, over whatever border was painted.
        g.DrawImage(l_Pic, FilterSize, FilterSize, l_Pic.Width, l_Pic.Height)

        ' The trailing 1 or 0 passes the InlineCountor choice as a numeric flag. The channel mask
        ' is forwarded only when it is not all channels.
        If FilterChannelMask = ChannelMask.All_Channels Then
            If InlineCountor = True Then
                fCls.FastEdgeDetectImage(tmpBmp, 0, 0, tmpBmp.Width, tmpBmp.Height, FilterSize, 1)
            Else
                fCls.FastEdgeDetectImage(tmpBmp, 0, 0, tmpBmp.Width, tmpBmp.Height, FilterSize, 0)
            End If
        Else
            If InlineCountor = True Then
                fCls.FastEdgeDetectImage(tmpBmp, 0, 0, tmpBmp.Width, tmpBmp.Height, FilterSize, 1, FilterChannelMask)
            Else
                fCls.FastEdgeDetectImage(tmpBmp, 0, 0, tmpBmp.Width, tmpBmp.Height, FilterSize, 0, FilterChannelMask)
            End If
        End If

        ' Creates a fresh bitmap at the saved size and format to receive the cropped result.
        l_Pic = New Bitmap(iOPWi, iOPHe, iOPPixelFormat)
        Dim g2 As Graphics = Graphics.FromImage(l_Pic)

        ' Drawing at a negative offset of FilterSize shifts the padding outside the canvas, so
        ' only the filtered original area remains.
        g2.DrawImage(tmpBmp, 0 - FilterSize, 0 - FilterSize, tmpBmp.Width, tmpBmp.Height)

        'Dispose the Drawing Tools to clear their resources 
        If tmpBmp IsNot Nothing Then tmpBmp.Dispose() : tmpBmp = Nothing
    End Sub

    ''' <summary>
    ''' Horizontal-only edge detection using the same pad, filter and crop sequence as the Laplacian
    ''' routine.
    ''' </summary>
    Public Sub EdgeDetectHORIZONTALFast(ByRef l_Pic As Bitmap,
                                        Optional FilterSize As Integer = 3,
                                       Optional BorderColor As Color = Nothing,
                                       Optional InlineCountor As Boolean = False)

        Dim iOPWi As Long = l_Pic.Width
        Dim iOPHe As Long = l_Pic.Height
        Dim iOPPixelFormat As Imaging.PixelFormat = l_Pic.PixelFormat

        ' Unlike the Laplacian routine, there is no minimum here, so 0 or 1 becomes a size of 1.
        FilterSize = Int(FilterSize / 2) * 2 + 1 'converts to closest  2 * x + 1 number like  3, 5, 7...

        Dim fCls As New BelviVex.ClassBitmapFunctions1

        Dim tmpBmp As New Bitmap(l_Pic.Width + (FilterSize * 2), l_Pic.Height + (FilterSize * 2), l_Pic.PixelFormat)


        Dim g As Graphics = Graphics.FromImage(tmpBmp)
        If BorderColor = Nothing Then
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            g.DrawImage(l_Pic, 0, 0, tmpBmp.Width, tmpBmp.Height)
        Else
            Dim Brush As New SolidBrush(BorderColor)
            g.FillRectangle(Brush, 0, 0, tmpBmp.Width, tmpBmp.Height)
        End If
        g.DrawImage(l_Pic, FilterSize, FilterSize, l_Pic.Width, l_Pic.Height)

        If InlineCountor = True Then
            fCls.FastEdgeDetectImage_Horizontal(tmpBmp, 0, 0, tmpBmp.Width, tmpBmp.Height, FilterSize, 1)
        Else
            fCls.FastEdgeDetectImage_Horizontal(tmpBmp, 0, 0, tmpBmp.Width, tmpBmp.Height, FilterSize, 0)
        End If

        l_Pic = New Bitmap(iOPWi, iOPHe, iOPPixelFormat)
        Dim g2 As Graphics = Graphics.FromImage(l_Pic)

        g2.DrawImage(tmpBmp, 0 - FilterSize, 0 - FilterSize, tmpBmp.Width, tmpBmp.Height)

        'Dispose the Drawing Tools to clear their resources 
        If tmpBmp IsNot Nothing Then tmpBmp.Dispose() : tmpBmp = Nothing

    End Sub

    ''' <summary>
    ''' Sharpens with a kernel over a padded copy, then crops back to the original size and format.
    ''' </summary>
    Public Sub SharpNormalFast(ByRef l_Pic As Bitmap,
                                      Optional SharpLevel As Integer = 10,
                                      Optional FilterSize As Integer = 7,
                                      Optional BorderColor As Color = Nothing)

        Dim iOPWi As Long = l_Pic.Width
        Dim iOPHe As Long = l_Pic.Height
        Dim iOPPixelFormat As Imaging.PixelFormat = l_Pic.PixelFormat


        ' Only even sizes are bumped by one, so the default 7 stays 7 and 8 becomes 9.
        If FilterSize Mod 2 = 0 Then FilterSize += 1

        Dim fCls As New BelviVex.ClassBitmapFunctions1

        Dim tmpBmp As New Bitmap(l_Pic.Width + (FilterSize * 2), l_Pic.Height + (FilterSize * 2), l_Pic.PixelFormat)


        Dim g As Graphics = Graphics.FromImage(tmpBmp)
        If BorderColor = Nothing Then
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            g.DrawImage(l_Pic, 0, 0, tmpBmp.Width, tmpBmp.Height)
        Else
            Dim Brush As New SolidBrush(BorderColor)
            g.FillRectangle(Brush, 0, 0, tmpBmp.Width, tmpBmp.Height)
        End If
        g.DrawImage(l_Pic, FilterSize, FilterSize, l_Pic.Width, l_Pic.Height)

        ' Filters the whole padded bitmap. SharpLevel is passed through as the strength.
        fCls.FastSharpImage(tmpBmp, 0, 0, tmpBmp.Width, tmpBmp.Height, FilterSize, SharpLevel)

        l_Pic = New Bitmap(iOPWi, iOPHe, iOPPixelFormat)
        Dim g2 As Graphics = Graphics.FromImage(l_Pic)
        g2.DrawImage(tmpBmp, 0 - FilterSize, 0 - FilterSize, tmpBmp.Width, tmpBmp.Height)

        'Dispose the Drawing Tools to clear their resources 
        If tmpBmp IsNot Nothing Then tmpBmp.Dispose() : tmpBmp = Nothing
    End Sub

    ''' <summary>
    ''' Sharpens by blending a sharpened copy back into the image, guided by a high-frequency layer
    ''' (the original minus its blur).
    ''' </summary>
    Public Sub UnsharpMask(ByRef l_Pic As Bitmap,
                       Optional AmountLevel As Integer = 128,
                       Optional FilterRadius As Integer = 15,
                       Optional FilterTH As Integer = 128) '0 to 255

        Dim fCls As New BelviVex.ClassBitmapFunctions1
        ' Adjusts contrast by FilterTH on l_Pic itself first, so every derived layer below starts
        ' from the adjusted image.
        ApplyBrightnessContrast(l_Pic, 0, FilterTH, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
        Dim iBlurPic As Bitmap = l_Pic.Clone
        BlurNormalFast(iBlurPic, FilterRadius, Nothing, ChannelMask.All_Channels)
        Dim iInvBlurPic As Bitmap = l_Pic.Clone
        ' Subtracting the blurred copy leaves the detail layer in iInvBlurPic.
        fCls.SubBitmaps(iInvBlurPic, iBlurPic)

        iBlurPic = l_Pic.Clone
        ' Derives the sharpen kernel from the radius. The default 15 gives Int(1.5) + 3 = 4, which
        ' SharpNormalFast then raises to the odd size 5.
        SharpNormalFast(iBlurPic, AmountLevel, Int(FilterRadius / 10) + 3)
        ' Passes l_Pic, the sharpened copy and the detail layer to one blend call in Normal mode,
        ' writing the result into l_Pic.
        fCls.PosAlphaMaskBlt24_WithZoom(l_Pic, l_Pic, iBlurPic, iInvBlurPic, 0, 0, l_Pic.Width, l_Pic.Height, 0, 0, 0, 0, GET_BlendModePOS24_API_VALUE(VObj_BlendMode.VObj_Blend_Normal), 1, 0, 255, 0)

        iBlurPic.Dispose() : iBlurPic = Nothing
        iInvBlurPic.Dispose() : iInvBlurPic = Nothing
    End Sub

    ''' <summary>
    ''' Sharpens by subtracting a darkened, inverted blur from the image, with contrast reduced
    ''' according to AmountLevel.
    ''' </summary>
    Public Sub SuperSharp(ByRef l_Pic As Bitmap,
                           Optional AmountLevel As Integer = 100,
                           Optional FilterRadius As Integer = 30,
                                Optional FilterTH As Integer = 150) '0 to 255

        Dim fCls As New BelviVex.ClassBitmapFunctions1

        ' Apply simple blur to create a soft or gaussian blurred layer
        Dim iBlurPic As Bitmap = l_Pic.Clone
        BlurNormalFast(iBlurPic, FilterRadius, Nothing, ChannelMask.All_Channels)
        ' Inverts the blurred layer so that the later subtraction acts on the complement of the
        ' smoothed image.
        fCls.NegativeBitmap(iBlurPic)

        'Reducing Contorns Amount'
        ApplyBrightnessContrast(iBlurPic, 0, (0 - AmountLevel) / 100 * 128, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)


        ' FilterTH is treated as a percentage of 255 in brightness. The default 150 gives -382.5,
        ' a drop larger than the full channel range.
        ApplyBrightnessContrast(iBlurPic, (0 - FilterTH) / 100 * 255, 0, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
        ' Select threshold to compare target image to the blurred layer

        fCls.SubBitmaps(l_Pic, iBlurPic)

        iBlurPic.Dispose() : iBlurPic = Nothing
    End Sub

    ''' <summary>
    ''' Adds a high-frequency layer back onto a darkened copy of the image, scaled by AmountLevel.
    ''' </summary>
    Public Sub MacroSharp(ByRef l_Pic As Bitmap,
                           Optional AmountLevel As Integer = 255,
                           Optional FilterRadius As Integer = 30,
                           Optional FilterTH As Integer = 150) '0 to 255

        Dim fCls As New BelviVex.ClassBitmapFunctions1
        Dim iBlurPic As Bitmap = l_Pic.Clone
        BlurNormalFast(iBlurPic, FilterRadius, Nothing, ChannelMask.All_Channels)
        Dim iInvBlurPic As Bitmap = l_Pic.Clone
        ' The original minus its blur gives the detail layer. The blurred copy is disposed
        ' straight after, since only the difference is needed.
        fCls.SubBitmaps(iInvBlurPic, iBlurPic)
        iBlurPic.Dispose() : iBlurPic = Nothing
        ' Lowers brightness by FilterTH before the additive blend, so the added detail brightens
        ' from a darker base; the default lowers it by 150.
        ApplyBrightnessContrast(l_Pic, 0 - FilterTH, 0, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)

        ' Uses Add mode with AmountLevel as the strength value, blending l_Pic onto itself
        ' together with the detail layer.
        fCls.PosAlphaMaskBlt24_WithZoom(l_Pic, l_Pic, l_Pic, iInvBlurPic, 0, 0, l_Pic.Width, l_Pic.Height, 0, 0, 0, 0, GET_BlendModePOS24_API_VALUE(VObj_BlendMode.VObj_Blend_Add), 1, 0, AmountLevel, 0)
    End Sub

    ''' <summary>
    ''' Like MacroSharp, but first shifts color with HSL and brightness/contrast, then blends with
    ''' the Lighter mode.
    ''' </summary>
    Public Sub ColorSharp(ByRef l_Pic As Bitmap,
                           Optional AmountLevel As Integer = 255,
                           Optional FilterRadius As Integer = 30,
                           Optional FilterTH As Integer = 150) '0 to 255

        Dim fCls As New BelviVex.ClassBitmapFunctions1
        Dim iBlurPic As Bitmap = l_Pic.Clone
        BlurNormalFast(iBlurPic, FilterRadius, Nothing, ChannelMask.All_Channels)
        Dim iInvBlurPic As Bitmap = l_Pic.Clone
        fCls.SubBitmaps(iInvBlurPic, iBlurPic)
        iBlurPic.Dispose() : iBlurPic = Nothing

        ' FilterTH drives both the second HSL argument and, divided by 10, a negative third
        ' argument: the default 150 gives 150 and -15.
        ApplyHSL(l_Pic, 0, FilterTH, 0 - (FilterTH / 10), Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
        ' With the default 150, brightness drops by 75 and contrast rises by 15.
        ApplyBrightnessContrast(l_Pic, 0 - (FilterTH / 2), FilterTH / 10, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)

        fCls.PosAlphaMaskBlt24_WithZoom(l_Pic, l_Pic, l_Pic, iInvBlurPic, 0, 0, l_Pic.Width, l_Pic.Height, 0, 0, 0, 0, GET_BlendModePOS24_API_VALUE(VObj_BlendMode.VObj_Blend_Lighter), 1, 0, AmountLevel, 0)
    End Sub
#End Region

#Region "Resize"

    ''' <summary>
    ''' Resizes by a percentage into a new destination bitmap with the source's pixel format.
    ''' </summary>
    Public Sub ResizeBitmap(ByRef SrcBitmap As Bitmap, ByRef DesBmp As Bitmap, ByVal ResizePreRatio As Single, Optional ByVal ResizeInterpolationMode As System.Drawing.Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.Bilinear)


        ' At exactly 100% the destination is a plain clone and no drawing takes place.
        If ResizePreRatio = 100 Then DesBmp = SrcBitmap.Clone : Exit Sub

        Dim wi As Integer
        Dim he As Integer
        ' The Single products are rounded into Integers. For example, 640x480 at 50 gives 320x240.
        wi = SrcBitmap.Width * (ResizePreRatio / 100)
        he = SrcBitmap.Height * (ResizePreRatio / 100)

        ' Clamps to at least 1 pixel, so a tiny ratio such as 0.1% of 640 (0.64) still yields a
        ' valid bitmap.
        wi = Math.Max(wi, 1)
        he = Math.Max(he, 1)

        ' Any existing destination is disposed first, so DesBmp must not be the same object as
        ' SrcBitmap.
        If DesBmp IsNot Nothing Then DesBmp.Dispose() : DesBmp = Nothing


        DesBmp = New Bitmap(wi, he, SrcBitmap.PixelFormat)

        Dim HQSucces As Boolean = False
        Dim g As Graphics = Graphics.FromImage(DesBmp)
        g.InterpolationMode = ResizeInterpolationMode

        ' Tries the requested interpolation first. If drawing throws, it switches to nearest
        ' neighbour and retries once. A second failure is swallowed and leaves the destination
        ' blank.
        Try
            g.DrawImage(SrcBitmap, 0, 0, DesBmp.Width, DesBmp.Height)
            HQSucces = True
        Catch ex As Exception
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        End Try

        If HQSucces = False Then
            Try
                g.DrawImage(SrcBitmap, 0, 0, DesBmp.Width, DesBmp.Height)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' In-place form: the caller's reference is replaced by the resized bitmap, and nothing happens
    ''' at 100%.
    ''' </summary>
    Public Sub ResizeBitmap(ByRef SrcDesBitmap As Bitmap, ByVal ResizePreRatio As Single, Optional ByVal ResizeInterpolationMode As System.Drawing.Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.Bilinear)
        If ResizePreRatio = 100 Then Exit Sub
        Dim DesImg As Bitmap
        ' DesImg starts as Nothing, so the worker has no earlier destination to dispose.
        ResizeBitmap(SrcDesBitmap, DesImg, ResizePreRatio, ResizeInterpolationMode)
        SrcDesBitmap = DesImg
    End Sub

    ''' <summary>
    ''' Same as ResizeBitmap, but width and height take separate percentages.
    ''' </summary>
    Public Sub ResizeBitmap2(ByRef SrcBitmap As Bitmap, ByRef DesBmp As Bitmap, ByVal WiResizePreRatio As Single, ByVal HeResizePreRatio As Single, Optional ByVal ResizeInterpolationMode As System.Drawing.Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.Bilinear)

        ' The clone shortcut applies only when both percentages are exactly 100.
        If WiResizePreRatio = 100 And HeResizePreRatio = 100 Then DesBmp = SrcBitmap.Clone : Exit Sub

        Dim wi As Integer
        Dim he As Integer
        wi = SrcBitmap.Width * (WiResizePreRatio / 100)
        he = SrcBitmap.Height * (HeResizePreRatio / 100)

        wi = Math.Max(wi, 1)
        he = Math.Max(he, 1)

        If DesBmp IsNot Nothing Then DesBmp.Dispose() : DesBmp = Nothing


        DesBmp = New Bitmap(wi, he, SrcBitmap.PixelFormat)

        Dim HQSucces As Boolean = False
        Dim g As Graphics = Graphics.FromImage(DesBmp)
        g.InterpolationMode = ResizeInterpolationMode

        Try
            g.DrawImage(SrcBitmap, 0, 0, DesBmp.Width, DesBmp.Height)
            HQSucces = True
        Catch ex As Exception
            g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        End Try

        If HQSucces = False Then
            Try
                g.DrawImage(SrcBitmap, 0, 0, DesBmp.Width, DesBmp.Height)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' In-place form that also disposes the old source once the resized copy exists.
    ''' </summary>
    Public Sub ResizeBitmap2(ByRef SrcDesBitmap As Bitmap, ByVal WiResizePreRatio As Single, ByVal HeResizePreRatio As Single, Optional ByVal ResizeInterpolationMode As System.Drawing.Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.Bilinear)
        If WiResizePreRatio = 100 And HeResizePreRatio = 100 Then Exit Sub
        Dim DesImg As Bitmap
        ResizeBitmap2(SrcDesBitmap, DesImg, WiResizePreRatio, HeResizePreRatio, ResizeInterpolationMode)
        If SrcDesBitmap IsNot Nothing Then SrcDesBitmap.Dispose() : SrcDesBitmap = Nothing
        SrcDesBitmap = DesImg 'clini old Bitmap with setting new ON
    End Sub
    ''' <summary>
    ''' Fits the source inside OutWi x OutHe while keeping its aspect ratio, and never enlarges.
    ''' </summary>
    Public Sub ResizeBitmap_ForThumb(ByRef SrcBitmap As Bitmap, ByRef DesBmp As Bitmap, ByVal OutWi As Integer, ByVal OutHe As Integer, Optional ByVal ResizeInterpolationMode As Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear)

        Dim wi As Integer = SrcBitmap.Width
        Dim he As Integer = SrcBitmap.Height

        ' Width is fitted first, then height. For example, 300x900 into 200x200 becomes 200x600
        ' and then 67x200. For 1600x1200, only the width step applies, giving 200x150.
        If wi > OutWi Then
            Dim ResizePreRatio As Double = wi / OutWi
            wi = OutWi
            he = he / ResizePreRatio
        End If

        If he > OutHe Then
            Dim ResizePreRatio As Double = he / OutHe
            he = OutHe
            wi = wi / ResizePreRatio
        End If

        If DesBmp IsNot Nothing Then DesBmp.Dispose() : DesBmp = Nothing

        DesBmp = New Bitmap(wi, he, SrcBitmap.PixelFormat)
        ' Forces the destination to 24bpp RGB whenever the source format differs, so the drawn
        ' thumbnail has no alpha.
        If DesBmp.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then DesBmp = CloneBitmapArea(DesBmp, New Rectangle(0, 0, DesBmp.Width, DesBmp.Height), Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(DesBmp)
        g.InterpolationMode = ResizeInterpolationMode
        g.DrawImage(SrcBitmap, 0, 0, DesBmp.Width, DesBmp.Height)

    End Sub
#End Region

#Region "Generic Approch To Resize with PosNet Engin"
    ''' <summary>
    ''' Copies the source into a new bitmap at the requested size, defaulting to the source size and
    ''' optionally fitting its aspect ratio.
    ''' </summary>
    Public Sub CloneBitmapUsingGraphics(ByRef SrcBmp As Bitmap, ByRef DesBmp As Bitmap, Optional DesWi As Integer = -1, Optional DesHe As Integer = -1, Optional AutoFit As Boolean = False, Optional ByVal CloneQuality As InterpolationMode = InterpolationMode.Bilinear)

        ' Any size below 1, including the default -1, falls back to the source dimension.
        If DesWi < 1 Then DesWi = SrcBmp.Width
        If DesHe < 1 Then DesHe = SrcBmp.Height

        ' Fits to width first and clamps to height if needed. For example, 800x400 into 300x300
        ' gives 300x150, and into 300x100 gives 200x100. The source can be enlarged.
        If AutoFit = True Then
            Dim SrcRatio As Double = SrcBmp.Width / SrcBmp.Height

            Dim hDesHe As Integer = DesHe
            DesHe = DesWi / SrcRatio
            If DesHe > hDesHe Then
                DesHe = hDesHe
                DesWi = DesHe * SrcRatio
            End If
        End If

        ' Disposes any earlier destination before it is replaced.
        If DesBmp IsNot Nothing Then DesBmp.Dispose()
        DesBmp = Nothing

        DesBmp = New Bitmap(DesWi, DesHe, SrcBmp.PixelFormat)
        Dim g As Graphics = Graphics.FromImage(DesBmp)
        g.InterpolationMode = CloneQuality
        g.DrawImage(SrcBmp, 0, 0, DesBmp.Width, DesBmp.Height)

    End Sub
#End Region

    'Find encoder type (GIF, JPG...)
    Private Function GetEncoderInfo(ByVal format As System.Drawing.Imaging.ImageFormat) As System.Drawing.Imaging.ImageCodecInfo
        ' Searches the installed encoders linearly for one whose FormatID equals the format's
        ' Guid, returning Nothing if there is no match.
        Dim j As Integer
        Dim encoders() As System.Drawing.Imaging.ImageCodecInfo
        encoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
        For j = 0 To encoders.Length - 1
            If encoders(j).FormatID = format.Guid Then
                Return encoders(j)
            End If
        Next j
        Return Nothing

    End Function

End Module
