' Applies one chosen raster effect or filter to a bitmap on the control by routing a single action
' code to the matching Apply* or IE* routine. The caller's generic numeric slots (Param1-6,
' ExtraModeParam1-3, ExtraHQParam) are mapped to that routine's own arguments, sometimes scaled,
' fixed or reordered along the way. Some actions run several routines in a row on the same bitmap.
' Apart from the two soften presets, which pass fixed opacities, every call gets the same mask,
' destination offsets, blend mode and opacity, and a subsampling of 1. Only some branches return
' the lookup table that their routine produces.
Imports TelviNix.Cls2010VectorialObject
Imports TelviNix.Cls2010Styles
Imports TelviNix.MdlBitmapFunctions

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The meaning of each ParamN slot depends on RasterAction, so the same caller value can be a
    ''' strength, a size or a percentage. ExtraModeParam1-3 mostly carry mode selectors or flags,
    ''' and ExtraHQParam is forwarded as a quality value. AdditionalAdvancedParams holds an object
    ''' whose type the individual branches check. The result is assigned only in the
    ''' BrightnessContrast, RGB, RGBabs, ColdWarm, LogStretch, ExpStretch, Gamma, Colorize,
    ''' Xolorize, Posterize, FadeToGray, Metalize, Duotone, BlackAndWhitePhotograph, Sepia and
    ''' NeonLight branches; every other branch leaves the function's default value.
    ''' </summary>
    Function ApplyRasterAction(ByRef l_Pic As Bitmap, _
                              Optional ByRef l_Msk As Bitmap = Nothing, _
                              Optional ByVal xDes As Long = 0, _
                              Optional ByVal yDes As Long = 0, _
                              Optional ByVal RasterAction As RasterActionType = RasterActionType.RGB, _
                              Optional ByVal OutputBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                              Optional ByVal OutputOpacity As Integer = 255, _
                              Optional PreviewMode As Boolean = False, _
                              Optional Param1 As Double = 0, _
                              Optional Param2 As Double = 0, _
                              Optional Param3 As Double = 0, _
                              Optional Param4 As Double = 0, _
                              Optional Param5 As Double = 0, _
                              Optional Param6 As Double = 0, _
                              Optional ByVal AdditionalAdvancedParams As Object = Nothing, _
                              Optional ByVal ExtraModeParam1 As Double = 0, _
                              Optional ByVal ExtraModeParam2 As Double = 0, _
                              Optional ByVal ExtraModeParam3 As Double = 0, _
                              Optional ByVal ExtraHQParam As Double = 0) _
                              As RGBLut
        ' With no bitmap there is nothing to process, so the function returns its default value
        ' before any routine runs.
        If l_Pic Is Nothing Then Exit Function
        ' Nothing below changes this value, so every routine receives a subsampling of 1.
        Dim l_Subsampling As Integer = 1
        Select Case RasterAction
            Case RasterActionType.BrightnessContrast
                ' Param1 and Param2 are forwarded unchanged, and the routine's return value
                ' becomes this function's result.
                ApplyRasterAction = ApplyBrightnessContrast(l_Pic, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.AutoBrightness
                ' The four automatic corrections take no caller parameters, only the common mask,
                ' offset, blend and opacity arguments.
                ApplyAutoBrightness(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.AutoContrast
                ApplyAutoContrast(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.AutoCorrectDarkPicture
                ApplyAutoCorrectDarkPicture(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            ' Both the plain and the IE white-balance variants take no numeric parameters, so the
            ' action code alone selects the algorithm.
            Case RasterActionType.AutoWhiteBalance
                ApplyAutoWhiteBalance(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.IEAutoWhiteBalance
                ApplyIEAutoWhiteBalance(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.IEWhiteBalanceGrayWorld
                ApplyIEWhiteBalanceGrayWorld(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.IEAutoBlackWhiteBalance
                ApplyIEAutoBlackWhiteBalance(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.RGB
                ' The three channel values go through unchanged; RGB and RGBabs differ only in
                ' which routine receives them.
                ApplyRasterAction = ApplyRGB(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, _
                                        OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.RGBabs
                ApplyRasterAction = ApplyRGBabs(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, _
                                       OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.ColdWarm
                ' Only Param2 is forwarded here, and Param1 is not passed.
                ApplyRasterAction = _
                    ApplyColdWarm(l_Pic, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.LogStretch
                ApplyRasterAction = _
                    ApplyLogStretch(l_Pic, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.ExpStretch
                ApplyRasterAction = _
                    ApplyExpStretch(l_Pic, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Gamma
                ' Gamma is the only stretch-style action that takes three parameters; LogStretch
                ' and ExpStretch take two each.
                ApplyRasterAction = _
                    ApplyGamma(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.GrayScale
                ApplyGrayscale(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.NegativeBitmap
                ApplyNegative(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.HSL
                ApplyHSL(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.HSV
                ' The HSV action goes to the IE-prefixed routine, while HSL uses the plain one,
                ' though both take the same three slots.
                ApplyIEHSV(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.ColorReplace
                ' The replacement colour comes from AdditionalAdvancedParams. A Nothing value
                ' converts to the default Color, and any object that is not a Color raises
                ' InvalidCastException.
                ApplyColorReplace(l_Pic, Param1, Param2, Param3, Param4, Param5, _
                                  CType(AdditionalAdvancedParams, System.Drawing.Color), _
                                  ExtraModeParam1, ExtraModeParam2, _
                                  l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.IEAdjustTemperature
                ApplyIEAdjustTemperature(l_Pic, Param1, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.IEConvertToBWDithered
                ' The dithered and Floyd-Steinberg presets pass 0 for both numeric arguments, and
                ' the threshold preset passes 128.
                ApplyIEAutoConvertToBW(l_Pic, IEConvertToBWMode.ModeDitherOrdered, 0, 0, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.IEConvertToBWFloydSteinberg
                ApplyIEAutoConvertToBW(l_Pic, IEConvertToBWMode.ModeFloydSteinberg, 0, 0, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.IEConvertToBWAutoTH
                ApplyIEAutoConvertToBW(l_Pic, IEConvertToBWMode.ModeThreshold, 128, 0, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.IEConvertToBWCustom
                ' In the custom conversion, ExtraModeParam1 becomes the conversion mode through
                ' implicit conversion, and Param1 and Param2 fill the two slots that the presets
                ' hard-code.
                ApplyIEAutoConvertToBW(l_Pic, ExtraModeParam1, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.IEConvertToCustomColorNum
                ' Param1 is forwarded as the single value for the custom colour-number conversion.
                ApplyIECustomColorNumber(l_Pic, Param1, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.HistogramView
                ApplyIEHistogramView(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.HistogramAutoEqualize
                ApplyIEHistogramAutoEqualize(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.HistogramAdjustsSaturationAndLuminance
                ' Of the three histogram actions, only this one takes caller values (Param1 and
                ' Param2).
                ApplyIEHistogramAdjustsSaturationAndLuminance(l_Pic, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)


            Case RasterActionType.Solarize
                ' The flag is True only when ExtraModeParam3 is exactly 1; a value such as 2 gives
                ' False. Metalize below treats any nonzero value as True.
                ApplySolarize(l_Pic, Param1, Param2, Param3, IIf(ExtraModeParam3 = 1, True, False), _
                              l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Colorize
                ' The fourth value is shifted down by 50 before forwarding, so a Param4 of 50
                ' arrives as 0 and 80 arrives as 30.
                ApplyRasterAction = ApplyColorize(l_Pic, Param1, Param2, Param3, Param4 - 50, _
                                                  l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Xolorize
                ApplyRasterAction = ApplyXolorize(l_Pic, Param1, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Posterize
                ApplyRasterAction = ApplyPosterize(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.FadeToGray
                ApplyRasterAction = ApplyFadeToGray(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Metalize
                ' Here the boolean is True for any nonzero ExtraModeParam3, which differs from the
                ' Solarize test above.
                ApplyRasterAction = ApplyMetalize(l_Pic, Param1, Param2, Param3, Param4, Param5, IIf(ExtraModeParam3 = 0, False, True), l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.RGBtoBGR
                ApplyRGBtoBGR(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.Duotone
                ' A fixed 0 is inserted as the fourth argument, so the caller's Param4 and Param5
                ' move to the fifth and sixth positions.
                ApplyRasterAction = ApplyDuotone(l_Pic, Param1, Param2, Param3, 0, Param4, _
                                                     Param5, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, _
                                                 l_Subsampling)
            Case RasterActionType.BlackAndWhitePhotograph
                ' Reuses the FadeToGray routine with 255 fixed in its first slot, shifting the
                ' caller's Param1 and Param2 into the second and third slots.
                ApplyRasterAction = ApplyFadeToGray(l_Pic, 255, Param1, Param2, l_Msk, _
                xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Sepia
                ApplyRasterAction = ApplySepia(l_Pic, Param1, Param2, Param3, l_Msk, xDes, yDes, _
                                               OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.PPPCustomRasterCurvesSet
                ' The TypeOf guard means a missing or differently typed object makes this action
                ' do nothing, rather than failing on the cast.
                If TypeOf (AdditionalAdvancedParams) Is ClsPPPCurvesSet Then
                    Apply_ClsPPPCurvesSetFilter_ToImage(l_Pic, AdditionalAdvancedParams, l_Msk, _
                                                        xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
                End If

            Case RasterActionType.NeonLight
                ' The NeonLight chain runs five steps in a fixed order on the same bitmap. The
                ' steps are: a threshold at 128, a Gaussian of Param1 + 5, a solarize with Param3
                ' in all three slots, brightness of Param2 with 0 contrast, and a colorize from
                ' Param4-6 with a fixed 20. Each step gets the same blend mode and opacity, so
                ' blending is applied once per step. Only the final colorize supplies the return
                ' value.
                ApplyIEAutoConvertToBW(l_Pic, IEConvertToBWMode.ModeThreshold, 128, 0, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
                ' The +5 keeps this blur size at least 5 above the caller's value; a Param1 of 0
                ' gives 5.
                ApplyRasterGaussian(l_Pic, Param1 + 5, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
                ApplySolarize(l_Pic, Param3, Param3, Param3, False, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
                ApplyBrightnessContrast(l_Pic, Param2, 0, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
                ApplyRasterAction = ApplyColorize(l_Pic, Param4, Param5, Param6, 20, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.MosiacPixelete
                ' Both mosaic variants pass the same slot layout and fix the last two arguments to
                ' False and 0.
                ApplyMosiacPixeleteEffect(l_Pic, Param1, Param2, ExtraModeParam1, _
                                   l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, _
                                   l_Subsampling, False, 0)
            Case RasterActionType.MosiacFromSrcImage

                ApplyMosiacFromSrcImageEffect(l_Pic, Param1, Param2, ExtraModeParam1, _
                                   l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, _
                                   l_Subsampling, False, 0)

            Case RasterActionType.OilPaint
                Dim MiniConvFlt As New ClsConvolutionFilter("", 5, 5, 0, 34, 0, 1)
                Dim xx As Integer
                Dim yy As Integer
                For yy = 0 To 4
                    For xx = 0 To 4
                        MiniConvFlt.SetMatrixValue(xx, yy, 1)
                    Next
                Next
                MiniConvFlt.SetMatrixValue(2, 2, 10)
                ' The oil-paint look comes from three routines in a row: a random transform from
                ' Param1 and Param2, then a median noise reduction whose strength is Param3, then
                ' a standard sharpen fixed at 85 and 3.
                ApplyRandomTransform(l_Pic, Param1, Param2, 100, 0, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
                ApplyPPPNoiseReduction(l_Pic, PPPNoiseReduceAlgorithm.DirectReduce_PPPMedian, Param3, 255, 255, 5, 3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
                ApplyRasterSharp_Standard(l_Pic, 85, 3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)


            Case RasterActionType.BumpMap
                ApplyBumpMapEffect(l_Pic, Param1, Param2, Param3, ExtraModeParam1, _
                                   l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.Magical_Sparkels, RasterActionType.Magical_OnFire, RasterActionType.Magical_Stars, _
                RasterActionType.Magical_StarDust, RasterActionType.Magical_Fireworks, RasterActionType.Magical_Bubbles
                If TypeOf (AdditionalAdvancedParams) Is Cls2010Styles Then
                    ' RasterAction - 1230 passes the difference between the action's enum value
                    ' and 1230 as the callee's effect selector, so the six Magical_* actions share
                    ' one routine. The styles object is passed only when it really is a
                    ' Cls2010Styles; otherwise Nothing is sent in its place.
                    ApplyMagicalEffect(l_Pic, AdditionalAdvancedParams, Param1, Param2, Param3, _
                                                       Param4, Param5, Param6, RasterAction - 1230, l_Msk, xDes, yDes, _
                                                       OutputBlendMode, OutputOpacity, l_Subsampling)
                Else
                    ApplyMagicalEffect(l_Pic, Nothing, Param1, Param2, Param3, _
                                                       Param4, Param5, Param6, RasterAction - 1230, l_Msk, xDes, yDes, _
                                                       OutputBlendMode, OutputOpacity, l_Subsampling)
                End If

            Case RasterActionType.Noise_Add, RasterActionType.NoiseBinary_Add, RasterActionType.NoiseUniform_Add, RasterActionType.NoiseRGB_Add
                ' Param1 and ExtraModeParam1 reach one routine for all four noise actions, and the
                ' action code itself is not forwarded. Exit Function here has the same effect as
                ' leaving the Select, because no code follows it.
                ApplyAddNoise(l_Pic, Param1, ExtraModeParam1, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
                Exit Function

            Case RasterActionType.Blur_Soften
                ' Both soften presets use a size of 3 and replace the caller's opacity with a
                ' fixed 90 or 200, so OutputOpacity has no effect on them.
                ApplyRasterBlur(l_Pic, 3, l_Msk, xDes, yDes, OutputBlendMode, 90, l_Subsampling)

            Case RasterActionType.Blur_SoftenMore
                ApplyRasterBlur(l_Pic, 3, l_Msk, xDes, yDes, OutputBlendMode, 200, l_Subsampling)

            Case RasterActionType.Blur_Light
                ' The preset blur sizes are 5, 9 and 15, and Blur_Custom takes its size from
                ' Param1.
                ApplyRasterBlur(l_Pic, 5, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Blur_Medium
                ApplyRasterBlur(l_Pic, 9, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Blur_Extreme
                ApplyRasterBlur(l_Pic, 15, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Blur_Custom
                ApplyRasterBlur(l_Pic, Param1, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Blur_Gaussian
                ApplyRasterGaussian(l_Pic, Param1, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.Sharp_Light
                ' The sharpen presets vary only the first value (30, 60, 80) with a fixed 2;
                ' Sharp_Custom supplies both values from Param1 and Param2.
                ApplyRasterSharp_Standard(l_Pic, 30, 2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Sharp_Medium
                ApplyRasterSharp_Standard(l_Pic, 60, 2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Sharp_Extreme
                ApplyRasterSharp_Standard(l_Pic, 80, 2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Sharp_Custom
                ApplyRasterSharp_Standard(l_Pic, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Sharp_UnsharpMask
                ApplyRasterSharp_Special(l_Pic, SharpSpecialAlgorithm.UnSharpMask, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Sharp_SuperSharp
                ApplyRasterSharp_Special(l_Pic, SharpSpecialAlgorithm.SuperSharp, Param1, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Sharp_MacroSharp
                ' Param1 is read as a percentage and rescaled to 0-255; for example, 80 becomes 80
                ' / 100 * 255 = 204. The auto-enhance presets below use the same 204 with fixed
                ' second and third values.
                ApplyRasterSharp_Special(l_Pic, SharpSpecialAlgorithm.MacroSharp, Param1 / 100 * 255, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Sharp_AutoMacroEnhance
                ApplyRasterSharp_Special(l_Pic, SharpSpecialAlgorithm.MacroSharp, 80 / 100 * 255, 80, 10, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Sharp_ColorSharp
                ApplyRasterSharp_Special(l_Pic, SharpSpecialAlgorithm.ColorSharp, Param1 / 100 * 255, Param2, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Sharp_AutoColorEnhance
                ApplyRasterSharp_Special(l_Pic, SharpSpecialAlgorithm.ColorSharp, 80 / 100 * 255, 50, 30, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)


            Case RasterActionType.Spin_Transfrom
                ' The centre is given as percentages of the image, so with a 400-pixel-wide image
                ' a Param2 of 50 gives x = 200. (Param4 + 9) / 10 maps 1 to 1.0 and 11 to 2.0.
                ApplySpinTransform(l_Pic, Param1, Param2 / 100 * l_Pic.Width, Param3 / 100 * l_Pic.Height, (Param4 + 9) / 10, _
                                   ExtraModeParam1, ExtraHQParam, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.SpinWave_Transfrom
                ' This uses the same centre and factor mapping as the spin above, plus two mode
                ' values, Param6 unchanged, and Param5 scaled by 10 (3 becomes 30).
                ApplySpinWAVETransform(l_Pic, Param1, Param2 / 100 * l_Pic.Width, Param3 / 100 * l_Pic.Height, (Param4 + 9) / 10, _
                                       ExtraModeParam1, ExtraModeParam2, Param6, Param5 * 10, ExtraHQParam, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)


            Case RasterActionType.ShearXY_Transform
                ' Param3 is divided by 3 before forwarding, and Param4 and Param5 are reordered
                ' around it.
                ApplyShearXYTransform(l_Pic, Param1, Param2, ExtraModeParam1, ExtraModeParam2, Param4, Param3 / 3, Param5, ExtraHQParam, _
                                      l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.WaveFlag_Transform, RasterActionType.WaveTriangular_Transform, RasterActionType.WaveSquare_Transform, RasterActionType.WaveStep_Transform, RasterActionType.WaveZigzag_Transform _
            , RasterActionType.UnderWater_Transform, RasterActionType.Stampe1_Transform, RasterActionType.Stampe2_Transform
                ' The eight wave-style actions share one routine and the action code is not
                ' forwarded, so any difference between them has to come from the mode values and
                ' parameters the caller sets. Param4 and Param2 arrive divided by 3; for example,
                ' 9 becomes 3.
                ApplyWaveFlagTransform(l_Pic, ExtraModeParam1, ExtraModeParam2, _
                                       Param4 / 3, Param3, Param2 / 3, Param1, Param5, ExtraHQParam, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.Pinch_Transform
                ' The first argument is always negative for non-negative Param1; a Param1 of 3
                ' gives -(50 + 30) = -80.
                ApplyPinchTransform(l_Pic, -(50 + Param1 * 10), Param2, Param3, Param4, ExtraHQParam, _
                                   l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Random_Transform
                ' Random and Offset transforms both fix their third argument at 100 and pass
                ' ExtraHQParam where the oil-paint chain passes 0.
                ApplyRandomTransform(l_Pic, Param1, Param2, 100, ExtraHQParam, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Offset_Transform
                ApplyOffsetTransform(l_Pic, Param1, Param2, 100, ExtraHQParam, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Lens1_Transform
                ApplyLensTransform(l_Pic, Param1, Param2, Param3, Param4, ExtraModeParam1, ExtraHQParam, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.FishEye_Transform
                ' FishEye reuses the lens routine with Param1 multiplied by 1000, so a Param1 of 2
                ' arrives as 2000; every other argument matches Lens1.
                ApplyLensTransform(l_Pic, Param1 * 1000, Param2, Param3, Param4, ExtraModeParam1, ExtraHQParam, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Lens2_Transform
                ApplyLens2Transform(l_Pic, Param1, Param2, Param3, Param4, Param5, Param6, ExtraHQParam, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.CelenderX_Transform
                ApplyCelenderXTransform(l_Pic, Param1, Param2, Param3, ExtraHQParam, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.CelenderY_Transform
                ApplyCelenderYTransform(l_Pic, Param1, Param2, Param3, ExtraHQParam, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.Sphere_Transform
                ApplySphereTransform(l_Pic, Param1, Param2, Param3, Param4, Param5, Param6, ExtraModeParam1, ExtraHQParam, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.CircularCoordinates
                ApplyPolarTransform(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.RedEyeAuto_Filter
                ' The automatic red-eye preset fixes all four values at 80, 10, 60 and 60, which
                ' the custom variant takes from Param1-4.
                ApplyRedEyeReduction(l_Pic, 80, 10, 60, 60, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.RedEyeCustom_Filter
                ApplyRedEyeReduction(l_Pic, Param1, Param2, Param3, Param4, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.PPPNoiseReduction1Auto_Filter
                ' The noise-reduction presets share the trailing values 255, 255, 5 and 3. They
                ' differ in algorithm and in the strength slot, where the moderate median uses 3
                ' and the extreme median uses 5.
                ApplyPPPNoiseReduction(l_Pic, PPPNoiseReduceAlgorithm.DirectReduce_Auto1, 3, 255, 255, 5, 3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.PPPNoiseReduction1AutoSuper_Filter
                ApplyPPPNoiseReduction(l_Pic, PPPNoiseReduceAlgorithm.DirectReduce_AutoSuper1, 3, 255, 255, 5, 3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.PPPNoiseReduction_ModerateMedian_Filter
                ApplyPPPNoiseReduction(l_Pic, PPPNoiseReduceAlgorithm.DirectReduce_PPPMedian, 3, 255, 255, 5, 3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.PPPNoiseReduction_ExtremeMedian_Filter
                ApplyPPPNoiseReduction(l_Pic, PPPNoiseReduceAlgorithm.DirectReduce_PPPMedian, 5, 255, 255, 5, 3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.PPPNoiseReduction1Custom_Filter
                ' The custom variant fills every slot from the caller: ExtraModeParam2 selects the
                ' algorithm and ExtraModeParam1 the strength, while Param1-4 replace the preset
                ' values 255, 255, 5 and 3.
                ApplyPPPNoiseReduction(l_Pic, ExtraModeParam2, ExtraModeParam1, Param1, Param2, Param3, Param4, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.PPPClassis_EdgeDetect
                ' 1 + Param1 * 2 gives odd sizes for whole-number Param1 (2 gives 5). Nonzero
                ' ExtraModeParam1 and ExtraHQParam become True.
                ApplyPPPClassicEdgeDetect(l_Pic, CType(ExtraModeParam2, PPPClassicEdgesDetectionMode), 1 + Param1 * 2, ExtraModeParam1 <> 0, _
                                            l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling, ExtraHQParam <> 0)
            Case RasterActionType.MotionBlur
                ' All six blur kinds use one routine, and which angle and amount slots are filled
                ' decides the kind. Radial puts Param4 / 6 in the sixth slot and Zoom in the
                ' seventh, Spiral fills both, and Wind passes Param4 in the eighth; for example, a
                ' Param4 of 12 arrives as 2.
                ApplyBlurEffects(l_Pic, Param1, Param2, ExtraModeParam1, Param3, 0, 0, 0, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling, ExtraHQParam <> 0, 0)
            Case RasterActionType.WindBlur
                ApplyBlurEffects(l_Pic, Param1, Param2, ExtraModeParam1, Param3, 0, 0, Param4, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling, ExtraHQParam <> 0, 0)
            Case RasterActionType.ZoomBlur

                ApplyBlurEffects(l_Pic, Param1, Param2, ExtraModeParam1, Param3, 0, Param4 / 6, 0, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling, ExtraHQParam <> 0, ExtraModeParam3)
            Case RasterActionType.RadialBlur
                ' Radial inverts the last value (1 - ExtraModeParam3), so 0 becomes 1 and 1
                ' becomes 0. Zoom, Spiral and BlurEffect pass ExtraModeParam3 as it is.
                ApplyBlurEffects(l_Pic, Param1, Param2, ExtraModeParam1, Param3, Param4 / 6, 0, 0, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling, ExtraHQParam <> 0, 1 - ExtraModeParam3)
            Case RasterActionType.SpiralBlur
                ApplyBlurEffects(l_Pic, Param1, Param2, ExtraModeParam1, Param3, Param4 / 6, Param5 / 6, 0, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling, ExtraHQParam <> 0, ExtraModeParam3)

            Case RasterActionType.BlurEffect
                ApplyBlurEffects(l_Pic, Param1, Param2, ExtraModeParam1, Param3, Param4 / 6, Param5 / 6, Param6, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling, ExtraHQParam <> 0, ExtraModeParam3)

            Case RasterActionType.PPPCustomConvlutionFilter
                ' As with the curves set, a custom convolution runs only when the object really is
                ' a ClsConvolutionFilter.
                If TypeOf (AdditionalAdvancedParams) Is ClsConvolutionFilter Then
                    Apply_ClsConvolutionFilter_ToImage(l_Pic, AdditionalAdvancedParams, l_Msk, _
                                                        xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
                End If
            Case RasterActionType.RetouchMask
                ' Each step runs only when its value is nonzero, in the order blur, then dilate or
                ' erode, then close or open. The sign picks the filter and the magnitude is the
                ' size, so a Param2 of -3 runs Filter_Minimum with 3.
                If Param1 > 0 Then ApplyRasterGaussian(l_Pic, Param1, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
                If Param2 > 0 Then IEMorhpingFilter(l_Pic, IEMorhpingFilterType.Filter_Maximum, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
                If Param2 < 0 Then IEMorhpingFilter(l_Pic, IEMorhpingFilterType.Filter_Minimum, -Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
                If Param3 > 0 Then IEMorhpingFilter(l_Pic, IEMorhpingFilterType.Filter_Closing, Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
                If Param3 < 0 Then IEMorhpingFilter(l_Pic, IEMorhpingFilterType.Filter_Opening, -Param3, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.IEFilter_MedianAuto
                IEMedianAuto(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.IEFilter_EdgeDetectShenCastan
                ' Param1 and Param2 are percentages turned into fractions (50 becomes 0.5); 7 and
                ' True are fixed for this detector.
                IEShenCastan(l_Pic, Param1 / 100, Param2 / 100, 7, Param3, True, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.IEFilter_EdgeDetectSobel
                IESobelEdgeDetect(l_Pic, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
            Case RasterActionType.IEMorphingFilter
                ' ExtraModeParam1 selects the morphing filter type through implicit conversion,
                ' and Param1 gives its size.
                IEMorhpingFilter(l_Pic, ExtraModeParam1, Param1, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)

            Case RasterActionType.ClearBitmapArea
                If TypeOf (AdditionalAdvancedParams) Is Cls2010Styles Then
                    ' ClearBitmap takes neither blend mode nor opacity. The styles argument is
                    ' passed only when the object has the matching type, and Nothing otherwise.
                    ClearBitmap(l_Pic, l_Msk, xDes, yDes, l_Subsampling, CType(AdditionalAdvancedParams, Cls2010Styles))
                Else
                    ClearBitmap(l_Pic, l_Msk, xDes, yDes, l_Subsampling, Nothing)
                End If

            Case RasterActionType.ObjectOverlay
                If TypeOf (AdditionalAdvancedParams) Is Cls2010VectorialObject Then
                    Dim Bmp As Bitmap
                    Dim MskBmp As Bitmap
                    ' Bmp and MskBmp are declared without values and handed to these getters;
                    ' whatever they hold afterwards is what the overlay receives, with Param1 and
                    ' Param2 forwarded unchanged.
                    CType(AdditionalAdvancedParams, Cls2010VectorialObject).Get_PicBfr_Pointer(Bmp)
                    CType(AdditionalAdvancedParams, Cls2010VectorialObject).Get_MskBfr_Pointer(MskBmp)
                    ApplyImageOverlay(l_Pic, Bmp, MskBmp, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
                End If

            Case RasterActionType.ObjectMASKOverlay
                If TypeOf (AdditionalAdvancedParams) Is Cls2010VectorialObject Then
                    Dim MskBmp As Bitmap
                    CType(AdditionalAdvancedParams, Cls2010VectorialObject).Get_MskBfr_Pointer(MskBmp)

                    ' The object's mask must not be Nothing here, because calling Clone on Nothing
                    ' raises NullReferenceException. The clone is used as the overlay picture
                    ' while the original mask stays as its mask, so both arguments hold the same
                    ' pixels.
                    Dim Bmp As Bitmap = CType(MskBmp.Clone, Bitmap)
                    ApplyImageOverlay(l_Pic, Bmp, MskBmp, Param1, Param2, l_Msk, xDes, yDes, OutputBlendMode, OutputOpacity, l_Subsampling)
                    ' Only the clone made here is disposed; MskBmp came from the object and is
                    ' left untouched.
                    Bmp.Dispose()
                End If

        End Select
    End Function

End Class
