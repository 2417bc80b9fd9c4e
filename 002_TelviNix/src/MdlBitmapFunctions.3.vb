' Writes bitmaps to disk in a format picked from the file extension, and applies raster effects,
' RGB lookup tables, a fade-to-gray and a convolution filter to a bitmap. Each effect routine has
' two paths: with no mask, Normal blending and opacity 255 it works on l_Bmp directly, otherwise
' it works on a copy and then composites that copy back onto l_Bmp through
' PosAlphaMaskBlt24_WithZoom using the mask, blend mode and opacity. When no mask is supplied on
' the composite path, a white 24bpp mask the size of the image is built and handed back through
' the ByRef l_Msk argument.
Imports System.Runtime.InteropServices
Imports TelviNix.Api_Functions_64
Partial Public Module MdlBitmapFunctions


    ''' <summary>
    ''' Chooses the encoder from the lowercased extension that MdlMain.GetFileExt returns;
    ''' JpegQualityLevel is used only for "jpg" and "jpeg".
    ''' </summary>
    Public Function SaveBitmapImage(ByRef l_Bitmap As Bitmap, OutputFilePath As String, Optional ByVal JpegQualityLevel As Long = 80)
        Select Case LCase(MdlMain.GetFileExt(OutputFilePath))
            Case "png"
                SaveBitmapAsPNG(l_Bitmap, OutputFilePath)
            Case "jpg", "jpeg"
                SaveBitmapAsJpeg(l_Bitmap, OutputFilePath, JpegQualityLevel)
            Case "bmp"
                SaveBitmapAsBMP(l_Bitmap, OutputFilePath)
            Case "gif"
                SaveBitmapAsGIF(l_Bitmap, OutputFilePath)
            Case "tiff", "tif"
                SaveBitmapAsTiff(l_Bitmap, OutputFilePath)
            Case "ico"
                SaveBitmapAsICO(l_Bitmap, OutputFilePath)
            Case "wmf"
                SaveBitmapAsWMF(l_Bitmap, OutputFilePath)
            Case "emf"
                SaveBitmapAsEMF(l_Bitmap, OutputFilePath)
            ' Any other extension, including "cur", is written as PNG data under the given path,
            ' so "photo.webp" ends up holding PNG bytes.
            Case Else
                SaveBitmapAsPNG(l_Bitmap, OutputFilePath)
        End Select
    End Function
    ''' <summary>
    ''' Saves through GetEncoderInfo's JPEG codec with exactly one encoder parameter, Quality, set
    ''' from QualityLevel after CInt (80 by default).
    ''' </summary>
    Public Function SaveBitmapAsJpeg(ByRef l_Bitmap As Bitmap, OutputFilePath As String, Optional ByVal QualityLevel As Long = 80)
        Dim myImageCodecInfo As Imaging.ImageCodecInfo
        Dim myEncoder As Imaging.Encoder
        Dim myEncoderParameter As Imaging.EncoderParameter
        Dim myEncoderParameters As Imaging.EncoderParameters

        myImageCodecInfo = GetEncoderInfo(Imaging.ImageFormat.Jpeg)

        myEncoderParameters = New Imaging.EncoderParameters(1)
        myEncoder = Imaging.Encoder.Quality
        myEncoderParameter = New Imaging.EncoderParameter(myEncoder, CInt(QualityLevel))
        myEncoderParameters.Param(0) = myEncoderParameter
        l_Bitmap.Save(OutputFilePath, myImageCodecInfo, myEncoderParameters)
    End Function

    ''' <summary>
    ''' These single-format savers hand the path and a fixed ImageFormat straight to Bitmap.Save; no
    ''' extension check is made here.
    ''' </summary>
    Public Function SaveBitmapAsTiff(ByRef l_Bitmap As Bitmap, OutputFilePath As String)
        l_Bitmap.Save(OutputFilePath, Imaging.ImageFormat.Tiff)
    End Function

    Public Function SaveBitmapAsPNG(ByRef l_Bitmap As Bitmap, OutputFilePath As String)
        l_Bitmap.Save(OutputFilePath, Imaging.ImageFormat.Png)
    End Function

    Public Function SaveBitmapAsBMP(ByRef l_Bitmap As Bitmap, OutputFilePath As String)
        l_Bitmap.Save(OutputFilePath, Imaging.ImageFormat.Bmp)
    End Function

    Public Function SaveBitmapAsGIF(ByRef l_Bitmap As Bitmap, OutputFilePath As String)
        l_Bitmap.Save(OutputFilePath, Imaging.ImageFormat.Gif)
    End Function

    Public Function SaveBitmapAsICO(ByRef l_Bitmap As Bitmap, OutputFilePath As String)
        l_Bitmap.Save(OutputFilePath, Imaging.ImageFormat.Icon)
    End Function

    Public Function SaveBitmapAsEMF(ByRef l_Bitmap As Bitmap, OutputFilePath As String)
        l_Bitmap.Save(OutputFilePath, Imaging.ImageFormat.Emf)
    End Function

    Public Function SaveBitmapAsWMF(ByRef l_Bitmap As Bitmap, OutputFilePath As String)
        l_Bitmap.Save(OutputFilePath, Imaging.ImageFormat.Wmf)
    End Function

    ''' <summary>
    ''' True only for the extensions png, gif, ico and cur (compared lowercased), so callers can
    ''' tell whether the target file keeps the mask.
    ''' </summary>
    Public Function IsFileFormatSupportMask(ByVal OutputFilePath As String) As Boolean

        If LCase(MdlMain.GetFileExt(OutputFilePath)) = "png" Or LCase(MdlMain.GetFileExt(OutputFilePath)) = "gif" Or LCase(MdlMain.GetFileExt(OutputFilePath)) = "ico" Or LCase(MdlMain.GetFileExt(OutputFilePath)) = "cur" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Applies one RasterActionType to l_Bmp; Msk_X and Msk_Y place the mask against the image and
    ''' may be negative, while Parm1..Parm6 and AdditionalAdvancedParams carry action-specific
    ''' values.
    ''' </summary>
    Private Function ApplyRasterEffectToBitmap_Old15102014(ByVal RasterAction As CtlPPPImager.RasterActionType, ByRef l_Bmp As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1, Optional ByVal Parm1 As Double = 0, Optional ByVal Parm2 As Double = 0, Optional ByVal Parm3 As Double = 0, Optional ByVal Parm4 As Double = 0, Optional ByVal Parm5 As Double = 0, Optional ByVal Parm6 As Double = 0, Optional ByVal AdditionalAdvancedParams As Object = Nothing, Optional ByVal ExtraModeParam1 As Double = 0, Optional ByVal ExtraModeParam2 As Double = 0, Optional ByVal ExtraModeParam3 As Double = 0, Optional ByVal ExtraHQParam As Double = 0)
        Dim BITMAP_FUNC_Class As New BelviVex.ClassBitmapFunctions1
        ' Direct path: with no mask, Normal blending and full opacity, l_Bmp is changed in place
        ' and no copy is made; an action with no matching Case leaves the bitmap unchanged.
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            Select Case RasterAction
                Case CtlPPPImager.RasterActionType.NegativeBitmap
                    BITMAP_FUNC_Class.NegativeBitmap(l_Bmp)
                Case CtlPPPImager.RasterActionType.GrayScale
                    BITMAP_FUNC_Class.GrayScale(l_Bmp)
                Case CtlPPPImager.RasterActionType.RGBtoBGR
                    BITMAP_FUNC_Class.RGBtoBGR(l_Bmp)
                Case CtlPPPImager.RasterActionType.HSL
                    BITMAP_FUNC_Class.ApplayHSL(l_Bmp, CInt(Parm1), CInt(Parm2), CInt(Parm3))
                Case CtlPPPImager.RasterActionType.ColorReplace
                    If TypeOf AdditionalAdvancedParams Is System.Drawing.Color Then
                        Dim NewRepColor As System.Drawing.Color
                        NewRepColor = CType(AdditionalAdvancedParams, Drawing.Color)
                        ' When AdditionalAdvancedParams holds a Color, its components become the
                        ' replacement colour, with ExtraModeParam1 passed through as the last
                        ' argument.
                        BITMAP_FUNC_Class.ColorAnuReplace(l_Bmp, CInt(Parm1), CInt(Parm2), CInt(Parm3), CInt(Parm4), CInt(Parm5), CInt(Parm6), CInt(NewRepColor.R), CInt(NewRepColor.B), CInt(NewRepColor.G), ExtraModeParam1)
                    Else
                        ' Without a Color, -999 is passed for all three replacement components
                        ' instead.
                        BITMAP_FUNC_Class.ColorAnuReplace(l_Bmp, CInt(Parm1), CInt(Parm2), CInt(Parm3), CInt(Parm4), CInt(Parm5), CInt(Parm6), -999, -999, -999, ExtraModeParam1)
                    End If
                Case CtlPPPImager.RasterActionType.RedEyeCustom_Filter
                    ' Red-eye: BMSK starts cleared and receives the filter's output from l_Bmp,
                    ' and BOutRadomEye is filled with the fixed colour ARGB(255,32,32,32).
                    Dim CLR_RedEye_RGBAlpha As Drawing.Color = Color.FromArgb(255, 32, 32, 32) 'Allways This Color
                    Dim BMSK As Drawing.Bitmap = New Drawing.Bitmap(l_Bmp.Width, l_Bmp.Height, l_Bmp.PixelFormat)
                    Dim BOutRadomEye As Drawing.Bitmap = New Drawing.Bitmap(l_Bmp.Width, l_Bmp.Height, l_Bmp.PixelFormat)
                    BCls(BMSK)
                    ClsBmp(BOutRadomEye, CLR_RedEye_RGBAlpha)
                    BITMAP_FUNC_Class.ApplayRedEyeFilterPPP2_Mak(l_Bmp, BMSK, CInt(Parm1), CInt(Parm2), CInt(Parm3), CInt(Parm4))
                    ' The mask is Gaussian-blurred with size 9 and then passed to
                    ' ApplyTmpAnuRlOpacityABS with -30, in that order, before it is used.
                    BlurGaussianFast(9, BMSK)
                    BITMAP_FUNC_Class.ApplyTmpAnuRlOpacityABS(BMSK, -30)
                    ' Composites the flat fill as source with BMSK as mask, using l_Bmp as both
                    ' destination and background over the full image size from origin 0,0.
                    BITMAP_FUNC_Class.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, BOutRadomEye, BMSK, 0, 0, BOutRadomEye.Width, BOutRadomEye.Height, 0, 0, 0, 0, 0, 0, 0)

                Case CtlPPPImager.RasterActionType.ClearBitmapArea
                    ' Nothing or an unrecognised object clears the bitmap; a Cls2010Styles
                    ' instance instead paints its style over the full width and height.
                    If AdditionalAdvancedParams Is Nothing Then
                        BITMAP_FUNC_Class.ClearBitmap(l_Bmp)
                    ElseIf TypeOf AdditionalAdvancedParams Is Cls2010Styles Then
                        CType(AdditionalAdvancedParams, Cls2010Styles).SetPosStyler_Style_To_Bitmap(l_Bmp, 0, 0, l_Bmp.Width, l_Bmp.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0.0, -1, -1)
                    Else
                        BITMAP_FUNC_Class.ClearBitmap(l_Bmp)
                    End If
                Case Else

            End Select
        Else
            ' Composite path: the effect runs on a clone so l_Bmp stays intact as the background
            ' for the masked, blended copy-back.
            Dim tmpParamBmap As Bitmap = l_Bmp.Clone
            Select Case RasterAction
                Case CtlPPPImager.RasterActionType.NegativeBitmap
                    BITMAP_FUNC_Class.NegativeBitmap(tmpParamBmap)
                Case CtlPPPImager.RasterActionType.GrayScale
                    BITMAP_FUNC_Class.GrayScale(tmpParamBmap)
                Case CtlPPPImager.RasterActionType.RGBtoBGR
                    BITMAP_FUNC_Class.RGBtoBGR(tmpParamBmap)
                Case CtlPPPImager.RasterActionType.HSL
                    BITMAP_FUNC_Class.ApplayHSL(tmpParamBmap, CInt(Parm1), CInt(Parm2), CInt(Parm3))
                Case CtlPPPImager.RasterActionType.RedEyeCustom_Filter
                    Dim CLR_RedEye_RGBAlpha As Drawing.Color = Color.FromArgb(255, 32, 32, 32) 'Allways This Color
                    Dim BMSK As Drawing.Bitmap = New Drawing.Bitmap(tmpParamBmap.Width, tmpParamBmap.Height, tmpParamBmap.PixelFormat)
                    Dim BOutRadomEye As Drawing.Bitmap = New Drawing.Bitmap(tmpParamBmap.Width, tmpParamBmap.Height, tmpParamBmap.PixelFormat)
                    BCls(BMSK)
                    ClsBmp(BOutRadomEye, CLR_RedEye_RGBAlpha)
                    BITMAP_FUNC_Class.ApplayRedEyeFilterPPP2_Mak(tmpParamBmap, BMSK, CInt(Parm1), CInt(Parm2), CInt(Parm3), CInt(Parm4))
                    BlurGaussianFast(9, BMSK)
                    BITMAP_FUNC_Class.ApplyTmpAnuRlOpacityABS(BMSK, -30)
                    BITMAP_FUNC_Class.PosAlphaMaskBlt24_WithZoom(tmpParamBmap, tmpParamBmap, BOutRadomEye, BMSK, 0, 0, BOutRadomEye.Width, BOutRadomEye.Height, 0, 0, 0, 0, 0, 0, 0)
                Case CtlPPPImager.RasterActionType.ColorReplace
                    If TypeOf AdditionalAdvancedParams Is System.Drawing.Color Then
                        Dim NewRepColor As System.Drawing.Color
                        NewRepColor = CType(AdditionalAdvancedParams, Drawing.Color)
                        BITMAP_FUNC_Class.ColorAnuReplace(tmpParamBmap, CInt(Parm1), CInt(Parm2), CInt(Parm3), CInt(Parm4), CInt(Parm5), CInt(Parm6), CInt(NewRepColor.R), CInt(NewRepColor.B), CInt(NewRepColor.G), ExtraModeParam1)
                    Else
                        BITMAP_FUNC_Class.ColorAnuReplace(tmpParamBmap, CInt(Parm1), CInt(Parm2), CInt(Parm3), CInt(Parm4), CInt(Parm5), CInt(Parm6), -999, -999, -999, ExtraModeParam1)
                    End If
                Case CtlPPPImager.RasterActionType.ClearBitmapArea
                    If AdditionalAdvancedParams Is Nothing Then
                        BITMAP_FUNC_Class.ClearBitmap(tmpParamBmap)
                    ElseIf TypeOf AdditionalAdvancedParams Is Cls2010Styles Then
                        CType(AdditionalAdvancedParams, Cls2010Styles).SetPosStyler_Style_To_Bitmap(tmpParamBmap, 0, 0, tmpParamBmap.Width, tmpParamBmap.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0.0, -1, -1)
                    Else
                        BITMAP_FUNC_Class.ClearBitmap(tmpParamBmap)
                    End If
                Case Else
            End Select
            ' A missing mask becomes an all-white 24bpp bitmap the size of the image; because
            ' l_Msk is ByRef, the caller's variable receives this new mask.
            If l_Msk Is Nothing Then
                l_Msk = New Drawing.Bitmap(tmpParamBmap.Width, tmpParamBmap.Height, Drawing.Imaging.PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If
            Dim SrcX As Long = 0
            Dim SrcY As Long = 0
            ' A negative mask offset is turned into a source offset: Msk_X = -20 gives SrcX = 20
            ' and Msk_X = 0, so the copy starts 20 pixels into the processed image while the mask
            ' is read from its left edge.
            If Msk_X < 0 Then SrcX = Math.Abs(Msk_X) : Msk_X = 0
            If Msk_Y < 0 Then SrcY = Math.Abs(Msk_Y) : Msk_Y = 0
            ' BlendMode is converted with GET_BlendModePOS24_API_VALUE and Opacity is passed
            ' unchanged; l_Bmp is both destination and background, so the blend is made against
            ' its current pixels.
            BITMAP_FUNC_Class.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, tmpParamBmap, l_Msk, SrcX, SrcY, tmpParamBmap.Width, tmpParamBmap.Height, SrcX, SrcY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)
            ' Only the temporary copy is released here; the mask, whether supplied or created,
            ' stays with the caller.
            tmpParamBmap.Dispose()
            tmpParamBmap = Nothing
        End If
        BITMAP_FUNC_Class = Nothing

    End Function

    ''' <summary>
    ''' Runs the optional grayscale, blur and HSL steps, then the three per-channel lookup tables,
    ''' then the optional after-LUT HSL step, on l_Bmp or on a copy that is composited back through
    ''' the mask.
    ''' </summary>
    Public Function ApplyRGBLutToBitmap_15102014(ByRef l_Bmp As Bitmap, ByRef Rlut() As Byte, ByRef Glut() As Byte, ByRef Blut() As Byte, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1, Optional ByVal ApplyGrayScaleBeforeLUT As Boolean = False, Optional ByVal ApplyBasicBlurBeforeLUT As Integer = 0, Optional ByVal ApplyGaussianBlurBeforeLUT As Integer = 0, Optional ByVal ApplyHueBeforeLUT As Integer = 0, Optional ByVal ApplySatBeforeLUT As Integer = 0, Optional ByVal ApplyLumBeforeLUT As Integer = 0, Optional ByVal ApplyHueAfterLUT As Integer = 0, Optional ByVal ApplySatAfterLUT As Integer = 0, Optional ByVal ApplyLumAfterLUT As Integer = 0) As RGBLut

        Dim BITMAP_FUNC_Class As New BelviVex.ClassBitmapFunctions1
        ' The native routine receives the address of element 0 of each table instead of the arrays
        ' themselves, so every table must have at least one element.
        Dim lpR As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(Rlut, 0)
        Dim lpG As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(Glut, 0)
        Dim lpB As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(Blut, 0)
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            If ApplyGrayScaleBeforeLUT = True Then BITMAP_FUNC_Class.GrayScale(l_Bmp)
            ' Both blur options go through BlurNormalFast with their own radius, and each runs
            ' only when its value is above zero.
            If ApplyBasicBlurBeforeLUT > 0 Then BlurNormalFast(l_Bmp, ApplyBasicBlurBeforeLUT)
            If ApplyGaussianBlurBeforeLUT > 0 Then BlurNormalFast(l_Bmp, ApplyGaussianBlurBeforeLUT)
            ' An HSL pass runs only if at least one of its hue, saturation or luminance values is
            ' non-zero, so all-zero settings cost nothing.
            If ApplyHueBeforeLUT <> 0 Or ApplySatBeforeLUT <> 0 Or ApplyLumBeforeLUT <> 0 Then BITMAP_FUNC_Class.ApplayHSL(l_Bmp, ApplyHueBeforeLUT, ApplySatBeforeLUT, ApplyLumBeforeLUT)
            ' The lookup tables are applied after every pre-LUT step, so they act on the
            ' grayscaled, blurred and HSL-adjusted pixels.
            BITMAP_FUNC_Class.ApplayRgb3Lut(l_Bmp, lpR, lpG, lpB)
            If ApplyHueAfterLUT <> 0 Or ApplySatAfterLUT <> 0 Or ApplyLumAfterLUT <> 0 Then BITMAP_FUNC_Class.ApplayHSL(l_Bmp, ApplyHueAfterLUT, ApplySatAfterLUT, ApplyLumAfterLUT)
            If ApplyHueBeforeLUT <> 0 Or ApplySatBeforeLUT <> 0 Or ApplyLumBeforeLUT <> 0 Then BITMAP_FUNC_Class.ApplayHSL(l_Bmp, ApplyHueBeforeLUT, ApplySatBeforeLUT, ApplyLumBeforeLUT)
        Else
            ' On the composite path the same steps run on a clone, and the mask, offsets, blend
            ' mode and opacity decide how the result lands on l_Bmp.
            Dim tmpParamBmap As Bitmap = l_Bmp.Clone
            If ApplyGrayScaleBeforeLUT = True Then BITMAP_FUNC_Class.GrayScale(tmpParamBmap)
            If ApplyBasicBlurBeforeLUT > 0 Then BlurNormalFast(tmpParamBmap, ApplyBasicBlurBeforeLUT)
            If ApplyGaussianBlurBeforeLUT > 0 Then BlurNormalFast(tmpParamBmap, ApplyGaussianBlurBeforeLUT)
            If ApplyHueBeforeLUT <> 0 Or ApplySatBeforeLUT <> 0 Or ApplyLumBeforeLUT <> 0 Then BITMAP_FUNC_Class.ApplayHSL(tmpParamBmap, ApplyHueBeforeLUT, ApplySatBeforeLUT, ApplyLumBeforeLUT)
            BITMAP_FUNC_Class.ApplayRgb3Lut(tmpParamBmap, lpR, lpG, lpB)
            If ApplyHueAfterLUT <> 0 Or ApplySatAfterLUT <> 0 Or ApplyLumAfterLUT <> 0 Then BITMAP_FUNC_Class.ApplayHSL(tmpParamBmap, ApplyHueAfterLUT, ApplySatAfterLUT, ApplyLumAfterLUT)

            If l_Msk Is Nothing Then
                l_Msk = New Drawing.Bitmap(tmpParamBmap.Width, tmpParamBmap.Height, Drawing.Imaging.PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If
            Dim SrcX As Long = 0
            Dim SrcY As Long = 0
            If Msk_X < 0 Then SrcX = Math.Abs(Msk_X) : Msk_X = 0
            If Msk_Y < 0 Then SrcY = Math.Abs(Msk_Y) : Msk_Y = 0
            BITMAP_FUNC_Class.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, tmpParamBmap, l_Msk, SrcX, SrcY, tmpParamBmap.Width, tmpParamBmap.Height, SrcX, SrcY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)
            tmpParamBmap.Dispose()
            tmpParamBmap = Nothing
        End If
        BITMAP_FUNC_Class = Nothing
        ' Returns an RGBLut whose three fields refer to the same arrays that were passed in, so
        ' the caller gets back the tables it used.
        Dim ret As RGBLut
        ret.RLUT_tbl = Rlut
        ret.GLUT_tbl = Glut
        ret.BLUT_tbl = Blut
        Return ret
    End Function


    ''' <summary>
    ''' Blends a grayscale, optionally posterized and contrast-adjusted copy of the image over the
    ''' original, with EffectLevel passed as the last argument to ApplyImageOverlay.
    ''' </summary>
    Public Function ApplyFadeToGray_15102014(ByRef l_Bmp As Bitmap, Optional ByVal EffectLevel As Integer = 128, Optional ByVal EffectIntensity As Integer = 50, Optional ByVal EffectTH As Integer = 8, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim BITMAP_FUNC_Class As New BelviVex.ClassBitmapFunctions1
        ' Inputs are clamped first: EffectLevel to 0..255, EffectIntensity to 0..100 and EffectTH
        ' to 1..8; for example EffectTH = 20 becomes 8.
        EffectLevel = LimitValue(EffectLevel, 0, 255)
        EffectIntensity = LimitValue(EffectIntensity, 0, 100)
        EffectTH = LimitValue(EffectTH, 1, 8)
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            ' make a gray image of l_Bmp
            Dim grayBuiltImage As Bitmap = l_Bmp.Clone
            ApplyGrayscale(grayBuiltImage)
            ' Posterizing runs only when EffectTH is below 8, using the same value for all three
            ' channels; 8 leaves the gray copy unposterized.
            If EffectTH < 8 Then
                ApplyPosterize(grayBuiltImage, EffectTH, EffectTH, EffectTH)
            End If

            ' Intensity is re-centred on 50: the default 50 gives 0 and skips the step, while 80
            ' gives 30, applied as brightness -30 and contrast 30.
            EffectIntensity = EffectIntensity - 50
            If EffectIntensity <> 0 Then
                ApplyBrightnessContrast(grayBuiltImage, -EffectIntensity, EffectIntensity)
            End If
            ' The gray copy is overlaid onto l_Bmp itself, with no mask and default position
            ' arguments.
            ApplyImageOverlay(l_Bmp, grayBuiltImage, Nothing, 0, 0, , , , , EffectLevel)

        Else
            ' Composite path: two clones are made, one turned gray and one that receives the
            ' overlay and is then composited onto l_Bmp through the mask.
            Dim tmpParamBmap As Bitmap = l_Bmp.Clone
            Dim grayBuiltImage As Bitmap = l_Bmp.Clone
            ApplyGrayscale(grayBuiltImage)
            If EffectTH < 8 Then
                ApplyPosterize(grayBuiltImage, EffectTH, EffectTH, EffectTH)
            End If

            EffectIntensity = EffectIntensity - 50
            If EffectIntensity <> 0 Then
                ApplyBrightnessContrast(grayBuiltImage, -EffectIntensity, EffectIntensity)
            End If
            ApplyImageOverlay(tmpParamBmap, grayBuiltImage, Nothing, 0, 0, , , , , EffectLevel)

            If l_Msk Is Nothing Then
                l_Msk = New Drawing.Bitmap(tmpParamBmap.Width, tmpParamBmap.Height, Drawing.Imaging.PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If
            Dim SrcX As Long = 0
            Dim SrcY As Long = 0
            If Msk_X < 0 Then SrcX = Math.Abs(Msk_X) : Msk_X = 0
            If Msk_Y < 0 Then SrcY = Math.Abs(Msk_Y) : Msk_Y = 0
            BITMAP_FUNC_Class.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, tmpParamBmap, l_Msk, SrcX, SrcY, tmpParamBmap.Width, tmpParamBmap.Height, SrcX, SrcY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)
            tmpParamBmap.Dispose()
            tmpParamBmap = Nothing
        End If
        BITMAP_FUNC_Class = Nothing
    End Function

    ''' <summary>
    ''' Runs the convolution kernel fmatrix of fw by fh, with k and bias, through AppalyFilter,
    ''' writing from l_Bmp into a second bitmap.
    ''' </summary>
    Public Function ApplyFilterToBitmap(ByRef l_Bmp As Bitmap, ByVal fw As Integer, ByVal fh As Integer, ByRef fmatrix As Single(), ByVal k As Single, ByVal bias As Single, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut


        Dim BITMAP_FUNC_Class As New BelviVex.ClassBitmapFunctions1
        ' The native filter receives the address of fmatrix element 0, so the array must hold the
        ' kernel values starting at index 0.
        Dim fmatrix_LUT As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(fmatrix, 0)
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            ' Filter output goes into a clone of l_Bmp, and the ByRef l_Bmp is then pointed at
            ' that clone, so the caller's variable ends up referring to a different Bitmap object.
            Dim tmpParamBmap As Bitmap = l_Bmp.Clone
            BITMAP_FUNC_Class.AppalyFilter(l_Bmp, tmpParamBmap, fw, fh, fmatrix_LUT, k, bias)
            l_Bmp = tmpParamBmap
        Else
            ' On the composite path the output target is a new bitmap with the same size and pixel
            ' format, and its filtered pixels are blended onto l_Bmp through the mask instead of
            ' replacing it.
            Dim tmpParamBmap As Bitmap = New Bitmap(l_Bmp.Width, l_Bmp.Height, l_Bmp.PixelFormat)
            BITMAP_FUNC_Class.AppalyFilter(l_Bmp, tmpParamBmap, fw, fh, fmatrix_LUT, k, bias)
            If l_Msk Is Nothing Then
                l_Msk = New Drawing.Bitmap(tmpParamBmap.Width, tmpParamBmap.Height, Drawing.Imaging.PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If
            Dim SrcX As Long = 0
            Dim SrcY As Long = 0
            If Msk_X < 0 Then SrcX = Math.Abs(Msk_X) : Msk_X = 0
            If Msk_Y < 0 Then SrcY = Math.Abs(Msk_Y) : Msk_Y = 0
            ' Same copy-back as the other effects: negative mask offsets have already moved into
            ' SrcX and SrcY, and the blend mode and opacity apply to the filtered image.
            BITMAP_FUNC_Class.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, tmpParamBmap, l_Msk, SrcX, SrcY, tmpParamBmap.Width, tmpParamBmap.Height, SrcX, SrcY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)
            tmpParamBmap.Dispose()
            tmpParamBmap = Nothing
        End If
        BITMAP_FUNC_Class = Nothing
    End Function

End Module
