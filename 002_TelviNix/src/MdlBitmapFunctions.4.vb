' Applies raster filters to a GDI+ Bitmap either in place or through a mask, a blend mode and an
' opacity. Every public filter follows one pattern. When there is no mask, the blend is normal and
' opacity is 255, the filter runs straight on the caller's bitmap. Otherwise it runs on a clone, a
' white 24-bit mask is created if none was given, and
' ClassBitmapFunctions1.PosAlphaMaskBlt24_WithZoom combines the clone back into the original. Most
' public methods are thin wrappers that pack their arguments into the numbered parameters of a
' shared dispatcher.
Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports VB = Microsoft.VisualBasic
Imports Telerik.WinControls
Imports System.Xml.Serialization
Imports BelviVex
Imports System.Runtime.InteropServices

Partial Module MdlBitmapFunctions



    ''' <summary>
    ''' Blurs l_Bmp with BlurNormalFast. BlurLevel is clamped to 1..1000 and passed on plus 2, so
    ''' the filter receives 3..1002. For example, 0 becomes 1 and then 3. l_Bmp is the bitmap that
    ''' changes. A new mask made here is stored in the caller's l_Msk through ByRef, so a later call
    ''' with the same variable finds a mask and takes the blended path even at normal blend and full
    ''' opacity.
    ''' </summary>
    Public Function ApplyRasterBlur(ByRef l_Bmp As Bitmap, ByVal BlurLevel As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim MBlur As Bitmap

        Dim QualCtl As New BelviVex.ClassBitmapFunctions1
        If BlurLevel < 1 Then BlurLevel = 1
        If BlurLevel > 1000 Then BlurLevel = 1000


        ' The fast path needs all three conditions together. A mask, a non-normal blend mode or
        ' opacity below 255 each forces the copy-and-blend path.
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            BlurNormalFast(l_Bmp, BlurLevel + 2, Nothing, ChannelMask.All_Channels)
        Else
            ' The blur works on a copy, so the original pixels stay available as the base that the
            ' blurred copy is blended onto.
            MBlur = l_Bmp.Clone
            BlurNormalFast(MBlur, BlurLevel + 2, Nothing, ChannelMask.All_Channels)
            If l_Msk Is Nothing Then
                ' A default mask is all white and matches the clone's size, so the mask covers the
                ' whole image and only the blend mode and opacity limit the effect.
                l_Msk = New Bitmap(MBlur.Width, MBlur.Height, Imaging.PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If
            Dim MVX As Long = 0
            Dim MVY As Long = 0

            ' A negative mask offset is turned around. The mask starts at its own column 0, and
            ' the bitmap is entered that many columns in instead. For example, Msk_X = -20 gives
            ' MVX = 20 and Msk_X = 0. A positive offset is passed unchanged as the mask start,
            ' with MVX left at 0. The Y offset is handled the same way.
            If Msk_X < 0 Then
                MVX = Math.Abs(Msk_X)
                Msk_X = 0
            End If
            If Msk_Y < 0 Then
                MVY = Math.Abs(Msk_Y)
                Msk_Y = 0
            End If
            ' l_Bmp is passed as both destination and base, and the filtered clone as the overlay.
            ' MVX and MVY mark where the blend starts in both bitmaps. The VObj_BlendMode is
            ' converted to the helper's numeric code by GET_BlendModePOS24_API_VALUE.
            QualCtl.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, MBlur, l_Msk, MVX, MVY, MBlur.Width, MBlur.Height, MVX, MVY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)

            ' The clone is needed only for the blend, so it is disposed once the result is in
            ' l_Bmp.
            MBlur.Dispose()
            MBlur = Nothing
        End If

        QualCtl = Nothing

    End Function

    ''' <summary>
    ''' Same flow as ApplyRasterBlur, but with a Gaussian blur. BlurLevel is clamped to
    ''' 1..1000 and passed on plus 2.
    ''' </summary>
    Public Function ApplyRasterGaussian(ByRef l_Bmp As Bitmap, ByVal BlurLevel As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim MBlur As Bitmap

        Dim QualCtl As New BelviVex.ClassBitmapFunctions1
        If BlurLevel < 1 Then BlurLevel = 1
        If BlurLevel > 1000 Then BlurLevel = 1000


        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            ' BlurGaussianFast takes the level first and the bitmap second, the reverse of
            ' BlurNormalFast's argument order.
            BlurGaussianFast(BlurLevel + 2, l_Bmp, Nothing, ChannelMask.All_Channels)
        Else
            MBlur = l_Bmp.Clone
            BlurGaussianFast(BlurLevel + 2, MBlur, Nothing, ChannelMask.All_Channels)
            If l_Msk Is Nothing Then
                l_Msk = New Bitmap(MBlur.Width, MBlur.Height, Imaging.PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If
            Dim MVX As Long = 0
            Dim MVY As Long = 0

            If Msk_X < 0 Then
                MVX = Math.Abs(Msk_X)
                Msk_X = 0
            End If
            If Msk_Y < 0 Then
                MVY = Math.Abs(Msk_Y)
                Msk_Y = 0
            End If
            QualCtl.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, MBlur, l_Msk, MVX, MVY, MBlur.Width, MBlur.Height, MVX, MVY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)

            MBlur.Dispose()
            MBlur = Nothing
        End If

        QualCtl = Nothing

    End Function

    ''' <summary>
    ''' Sharpens l_Bmp in place, or blends a sharpened copy through the mask, as in
    ''' ApplyRasterBlur.
    ''' </summary>
    Public Function ApplyRasterSharp_Standard(ByRef l_Bmp As Bitmap, ByVal SharpLevel As Integer, Optional ByVal Harshness As Integer = 2, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim MSh As Bitmap
        ' ShWidth = Harshness * 2 + 1 is always odd. The default Harshness of 2 gives 5, and the
        ' 1..30 range given to LimitValue gives 3..61.
        Dim ShWidth As Integer

        ' SharpLevel and Harshness are run through LimitValue before use, with bounds 1..100 and
        ' 1..30.
        LimitValue(SharpLevel, 1, 100)
        LimitValue(Harshness, 1, 30)
        ShWidth = Harshness * 2 + 1


        ' With SharpLevel in 1..100, the reversed value runs from 101 (weakest request) down to 2
        ' (strongest). For example, 80 becomes 22.
        SharpLevel = 102 - SharpLevel   ' Function required a reverse value for quality

        Dim QualCtl As New BelviVex.ClassBitmapFunctions1

        ' Sharpening in place is used only with no mask, normal blend and full opacity. Any other
        ' combination sharpens a clone and blends it back.
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            SharpNormalFast(l_Bmp, SharpLevel, ShWidth, Nothing)
        Else
            MSh = l_Bmp.Clone
            SharpNormalFast(MSh, SharpLevel, ShWidth, Nothing)

            ' A mask created here replaces the caller's Nothing through ByRef, as in
            ' ApplyRasterBlur.
            If l_Msk Is Nothing Then
                l_Msk = New Bitmap(MSh.Width, MSh.Height, Imaging.PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If
            Dim MVX As Long = 0
            Dim MVY As Long = 0

            If Msk_X < 0 Then
                MVX = Math.Abs(Msk_X)
                Msk_X = 0
            End If
            If Msk_Y < 0 Then
                MVY = Math.Abs(Msk_Y)
                Msk_Y = 0
            End If
            QualCtl.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, MSh, l_Msk, MVX, MVY, MSh.Width, MSh.Height, MVX, MVY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)

            MSh.Dispose()
            MSh = Nothing
        End If

        QualCtl = Nothing
    End Function

    ''' <summary>
    ''' Runs one of four sharpening algorithms chosen by SpecialSharpAlgorithm, with the same
    ''' in-place or masked-blend choice as the other filters. Level, FilterSize and FilterTH are not
    ''' clamped here and go to the chosen algorithm as given.
    ''' </summary>
    Public Function ApplyRasterSharp_Special(ByRef l_Bmp As Bitmap, Optional ByVal SpecialSharpAlgorithm As SharpSpecialAlgorithm = SharpSpecialAlgorithm.UnSharpMask, Optional ByVal Level As Integer = 60, Optional ByVal FilterSize As Integer = 60, Optional ByVal FilterTH As Integer = 10, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim MSh As Bitmap

        Dim QualCtl As New BelviVex.ClassBitmapFunctions1
        Dim rLevel As Integer

        ' Only UnsharpMask receives the reversed level. SuperSharp, MacroSharp and ColorSharp get
        ' Level unchanged. With the default Level of 60, UnsharpMask sees 42 and the others see
        ' 60.
        rLevel = 102 - Level ' Function required a reverse value for quality

        ' An algorithm value matching none of the four cases leaves l_Bmp untouched here. On the
        ' blended path the unchanged clone is still blended back.
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            Select Case SpecialSharpAlgorithm
                Case SharpSpecialAlgorithm.UnSharpMask
                    UnsharpMask(l_Bmp, rLevel, FilterSize, FilterTH)
                Case SharpSpecialAlgorithm.SuperSharp
                    SuperSharp(l_Bmp, Level, FilterSize, FilterTH)
                Case SharpSpecialAlgorithm.MacroSharp
                    MacroSharp(l_Bmp, Level, FilterSize, FilterTH)
                Case SharpSpecialAlgorithm.ColorSharp
                    ColorSharp(l_Bmp, Level, FilterSize, FilterTH)
            End Select
        Else
            ' The two Select blocks must stay in step. An algorithm added to one path also needs
            ' adding to the other.
            MSh = l_Bmp.Clone
            Select Case SpecialSharpAlgorithm
                Case SharpSpecialAlgorithm.UnSharpMask
                    UnsharpMask(MSh, rLevel, FilterSize, FilterTH)
                Case SharpSpecialAlgorithm.SuperSharp
                    SuperSharp(MSh, Level, FilterSize, FilterTH)
                Case SharpSpecialAlgorithm.MacroSharp
                    MacroSharp(MSh, Level, FilterSize, FilterTH)
                Case SharpSpecialAlgorithm.ColorSharp
                    ColorSharp(MSh, Level, FilterSize, FilterTH)
            End Select

            If l_Msk Is Nothing Then
                l_Msk = New Bitmap(MSh.Width, MSh.Height, Imaging.PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If
            Dim MVX As Long = 0
            Dim MVY As Long = 0

            If Msk_X < 0 Then
                MVX = Math.Abs(Msk_X)
                Msk_X = 0
            End If
            If Msk_Y < 0 Then
                MVY = Math.Abs(Msk_Y)
                Msk_Y = 0
            End If
            QualCtl.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, MSh, l_Msk, MVX, MVY, MSh.Width, MSh.Height, MVX, MVY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)

            MSh.Dispose()
            MSh = Nothing
        End If

        QualCtl = Nothing
    End Function

    ''' <summary>
    ''' Resamples l_Bmp through two Single matrices that Matrix_RenderToOutputBMP reads by address,
    ''' one for x and one for y. The result is either written straight into l_Bmp or blended back
    ''' through the mask like the filters above.
    ''' </summary>
    Private Function RenderTransformMatrix_15102014(ByRef l_Bmp As Bitmap, ByRef TransformMatrix_xSrc As Single(,), ByRef TransformMatrix_ySrc As Single(,), Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1, Optional ByVal TransformationHighQualityEnabled As Integer = 0)

        Dim MBl As Bitmap

        Dim QualCtl = New BelviVex.ClassBitmapFunctions1
        Dim xSrcPtr As IntPtr
        Dim ySrcPtr As IntPtr

        ' UnsafeAddrOfPinnedArrayElement returns the address of element (0,0) without pinning. The
        ' arrays must stay pinned, so the garbage collector cannot move them, until
        ' Matrix_RenderToOutputBMP returns.
        xSrcPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        ySrcPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        ' On the direct path the source pixels are first copied to MBl. The render then reads from
        ' the copy and writes into l_Bmp, and never reads pixels it has already overwritten.
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            ' l_Bmp is cleared with BCls before rendering, so any target pixel the matrices leave
            ' unwritten keeps the cleared value rather than the old image.
            MBl = l_Bmp.Clone
            BCls(l_Bmp)
            QualCtl.Matrix_RenderToOutputBMP(MBl, l_Bmp, xSrcPtr, ySrcPtr, l_Bmp.Width, l_Bmp.Height, TransformationHighQualityEnabled)
            MBl.Dispose()
            MBl = Nothing
        Else
            ' On the blended path the roles swap. l_Bmp stays the untouched source, and a cleared
            ' clone receives the render before being blended onto l_Bmp through the mask.
            Dim ResultBitmap As Bitmap = l_Bmp.Clone
            BCls(ResultBitmap)
            QualCtl.Matrix_RenderToOutputBMP(l_Bmp, ResultBitmap, xSrcPtr, ySrcPtr, l_Bmp.Width, l_Bmp.Height, TransformationHighQualityEnabled)
            If l_Msk Is Nothing Then
                l_Msk = New Bitmap(ResultBitmap.Width, ResultBitmap.Height, Imaging.PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If
            Dim MVX As Long = 0
            Dim MVY As Long = 0

            If Msk_X < 0 Then
                MVX = Math.Abs(Msk_X)
                Msk_X = 0
            End If
            If Msk_Y < 0 Then
                MVY = Math.Abs(Msk_Y)
                Msk_Y = 0
            End If
            QualCtl.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, ResultBitmap, l_Msk, MVX, MVY, ResultBitmap.Width, ResultBitmap.Height, MVX, MVY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)
            ResultBitmap.Dispose()
            ResultBitmap = Nothing
        End If

        QualCtl = Nothing
    End Function

    ''' <summary>
    ''' Runs a single action chosen by RasterAction from MdlIEvolutionRelateds1 or
    ''' ClassBitmapFunctions1. Parm1 to Parm6 carry the action's numeric arguments as Doubles, and
    ''' the wrappers below fill them in order. Under Option Strict Off, enum and Integer arguments
    ''' convert implicitly to Double on the way in and back again at each call. Actions not listed
    ''' in the Select do nothing.
    ''' </summary>
    Private Function ApplyIERelatedRasterEffectToBitmap_15102014(ByVal RasterAction As CtlPPPImager.RasterActionType, ByRef l_Bmp As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1, Optional ByVal Parm1 As Double = 0, Optional ByVal Parm2 As Double = 0, Optional ByVal Parm3 As Double = 0, Optional ByVal Parm4 As Double = 0, Optional ByVal Parm5 As Double = 0, Optional ByVal Parm6 As Double = 0, Optional ByVal AdditionalAdvancedParams As Object = Nothing)

        Dim MBl As Bitmap

        Dim QualCtl = New BelviVex.ClassBitmapFunctions1

        ' Both branches hold the same list of actions, one acting on l_Bmp and one on the clone
        ' MBl. A new action needs a case in each, or it will run only in one mode.
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            Select Case RasterAction
                ' ----------
                Case CtlPPPImager.RasterActionType.HSV
                    MdlIEvolutionRelateds1.ApplyIEvHSV(l_Bmp, Parm1, Parm2, Parm3)
                ' ----------
                Case CtlPPPImager.RasterActionType.HistogramView
                    MdlIEvolutionRelateds1.ApplyIEvHistogram(l_Bmp)
                ' ----------
                Case CtlPPPImager.RasterActionType.HistogramAutoEqualize
                    MdlIEvolutionRelateds1.ApplyIEvHistogramAutoEqualize(l_Bmp)
                Case CtlPPPImager.RasterActionType.HistogramAdjustsSaturationAndLuminance
                    MdlIEvolutionRelateds1.ApplyIEvHistogramLumSat(l_Bmp, Parm1, Parm2)
                ' ----------
                Case CtlPPPImager.RasterActionType.IEAdjustTemperature
                    MdlIEvolutionRelateds1.ApplyIEvAdjustTemperature(l_Bmp, Parm1)
                Case CtlPPPImager.RasterActionType.IEAutoWhiteBalance
                    MdlIEvolutionRelateds1.ApplyIEvAutoWhiteBalance(l_Bmp)
                Case CtlPPPImager.RasterActionType.IEWhiteBalanceGrayWorld
                    MdlIEvolutionRelateds1.ApplyIEvWhiteBalanceGrayWorld(l_Bmp)
                Case CtlPPPImager.RasterActionType.IEAutoBlackWhiteBalance
                    MdlIEvolutionRelateds1.ApplyIEvAutoBlackWhiteBalance(l_Bmp)
                ' ----------
                Case CtlPPPImager.RasterActionType.IEConvertToBWCustom
                    MdlIEvolutionRelateds1.ApplyIEvAutoConvertToBW(l_Bmp, Parm1, Parm2, Parm3)
                Case CtlPPPImager.RasterActionType.IEConvertToCustomColorNum
                    MdlIEvolutionRelateds1.ApplyIEvCustomColorNumber(l_Bmp, Parm1)
                Case CtlPPPImager.RasterActionType.RedEyeAuto_Filter
                    MdlIEvolutionRelateds1.IEvAutoRedEyeReduction(l_Bmp)
                ' ClearBitmapArea uses AdditionalAdvancedParams only when it is a Cls2010Styles,
                ' and then paints that style over the whole bitmap with full gradient stretch.
                ' With Nothing or any other type, the bitmap is cleared with ClearBitmap instead.
                Case CtlPPPImager.RasterActionType.ClearBitmapArea
                    If AdditionalAdvancedParams Is Nothing Then
                        QualCtl.ClearBitmap(l_Bmp)
                    Else
                        If TypeOf AdditionalAdvancedParams Is Cls2010Styles Then
                            CType(AdditionalAdvancedParams, Cls2010Styles).SetPosStyler_Style_To_Bitmap(l_Bmp, 0, 0, l_Bmp.Width, l_Bmp.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, InterpolationMode.Default, False)
                        Else
                            QualCtl.ClearBitmap(l_Bmp)
                        End If
                    End If

                Case CtlPPPImager.RasterActionType.IEFilter_MedianAuto
                    MdlIEvolutionRelateds1.IEvMedianAuto(l_Bmp)
                Case CtlPPPImager.RasterActionType.IEFilter_EdgeDetectShenCastan
                    ' Parm5 carries the hysteresis flag as a number. IEShenCastan sends 1 or 0,
                    ' and any non-zero value turns back into True here.
                    MdlIEvolutionRelateds1.IEvShenCastan(l_Bmp, Parm1, Parm2, Parm3, Parm4, Parm5 <> 0)
                Case CtlPPPImager.RasterActionType.IEFilter_EdgeDetectSobel
                    MdlIEvolutionRelateds1.IEvSobelEdgeDetect(l_Bmp)
                Case CtlPPPImager.RasterActionType.IEMorphingFilter
                    MdlIEvolutionRelateds1.IEvMorhpingFilter(l_Bmp, Parm1, Parm2)
            End Select
        Else
            ' The masked path runs the same actions on a clone, then blends it back as in
            ' ApplyRasterBlur.
            MBl = l_Bmp.Clone
            Select Case RasterAction
                ' ----------
                Case CtlPPPImager.RasterActionType.HSV
                    MdlIEvolutionRelateds1.ApplyIEvHSV(MBl, Parm1, Parm2, Parm3)
                ' ----------
                Case CtlPPPImager.RasterActionType.HistogramView
                    MdlIEvolutionRelateds1.ApplyIEvHistogram(MBl)
                ' ----------
                Case CtlPPPImager.RasterActionType.HistogramAutoEqualize
                    MdlIEvolutionRelateds1.ApplyIEvHistogramAutoEqualize(MBl)
                Case CtlPPPImager.RasterActionType.HistogramAdjustsSaturationAndLuminance
                    MdlIEvolutionRelateds1.ApplyIEvHistogramLumSat(MBl, Parm1, Parm2)
                ' ----------
                Case CtlPPPImager.RasterActionType.IEAdjustTemperature
                    MdlIEvolutionRelateds1.ApplyIEvAdjustTemperature(MBl, Parm1)
                Case CtlPPPImager.RasterActionType.IEAutoWhiteBalance
                    MdlIEvolutionRelateds1.ApplyIEvAutoWhiteBalance(MBl)
                Case CtlPPPImager.RasterActionType.IEWhiteBalanceGrayWorld
                    MdlIEvolutionRelateds1.ApplyIEvWhiteBalanceGrayWorld(MBl)
                Case CtlPPPImager.RasterActionType.IEAutoBlackWhiteBalance
                    MdlIEvolutionRelateds1.ApplyIEvAutoBlackWhiteBalance(MBl)
                ' ----------
                Case CtlPPPImager.RasterActionType.IEConvertToBWCustom
                    MdlIEvolutionRelateds1.ApplyIEvAutoConvertToBW(MBl, Parm1, Parm2, Parm3)
                Case CtlPPPImager.RasterActionType.IEConvertToCustomColorNum
                    MdlIEvolutionRelateds1.ApplyIEvCustomColorNumber(MBl, Parm1)
                Case CtlPPPImager.RasterActionType.RedEyeAuto_Filter
                    MdlIEvolutionRelateds1.IEvAutoRedEyeReduction(MBl)
                Case CtlPPPImager.RasterActionType.ClearBitmapArea
                    If AdditionalAdvancedParams Is Nothing Then
                        QualCtl.ClearBitmap(MBl)
                    Else
                        If TypeOf AdditionalAdvancedParams Is Cls2010Styles Then
                            CType(AdditionalAdvancedParams, Cls2010Styles).SetPosStyler_Style_To_Bitmap(MBl, 0, 0, MBl.Width, MBl.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, InterpolationMode.Default, False)
                        Else
                            QualCtl.ClearBitmap(MBl)
                        End If
                    End If
                Case CtlPPPImager.RasterActionType.IEFilter_MedianAuto
                    MdlIEvolutionRelateds1.IEvMedianAuto(MBl)
                Case CtlPPPImager.RasterActionType.IEFilter_EdgeDetectShenCastan
                    MdlIEvolutionRelateds1.IEvShenCastan(MBl, Parm1, Parm2, Parm3, Parm4, Parm5 <> 0)
                Case CtlPPPImager.RasterActionType.IEFilter_EdgeDetectSobel
                    MdlIEvolutionRelateds1.IEvSobelEdgeDetect(MBl)
                Case CtlPPPImager.RasterActionType.IEMorphingFilter
                    MdlIEvolutionRelateds1.IEvMorhpingFilter(MBl, Parm1, Parm2)
            End Select

            ' A missing mask becomes a white 24-bit bitmap stored in the caller's l_Msk variable,
            ' as with the other filters.
            If l_Msk Is Nothing Then
                l_Msk = New Bitmap(MBl.Width, MBl.Height, Imaging.PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If
            Dim MVX As Long = 0
            Dim MVY As Long = 0

            If Msk_X < 0 Then
                MVX = Math.Abs(Msk_X)
                Msk_X = 0
            End If
            If Msk_Y < 0 Then
                MVY = Math.Abs(Msk_Y)
                Msk_Y = 0
            End If
            QualCtl.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, MBl, l_Msk, MVX, MVY, MBl.Width, MBl.Height, MVX, MVY, Msk_X, Msk_Y, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)

            MBl.Dispose()
            MBl = Nothing
        End If

        QualCtl = Nothing

    End Function

    ' The IEvolution actions as CtlPPPImager's dispatcher calls them: through the mask, blend
    ' mode and opacity of ApplyIERelatedRasterEffectToBitmap_15102014.
    Public Sub ApplyIEAutoWhiteBalance(ByRef l_Bmp As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyIERelatedRasterEffectToBitmap_15102014(CtlPPPImager.RasterActionType.IEAutoWhiteBalance, l_Bmp, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub
    Public Sub ApplyIEWhiteBalanceGrayWorld(ByRef l_Bmp As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyIERelatedRasterEffectToBitmap_15102014(CtlPPPImager.RasterActionType.IEWhiteBalanceGrayWorld, l_Bmp, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub
    Public Sub ApplyIEAutoBlackWhiteBalance(ByRef l_Bmp As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyIERelatedRasterEffectToBitmap_15102014(CtlPPPImager.RasterActionType.IEAutoBlackWhiteBalance, l_Bmp, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub
    Public Sub ApplyIEHSV(ByRef l_Bmp As Bitmap, ByVal Hue As Integer, ByVal Sat As Integer, ByVal lValue As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ' Hue, Sat and lValue travel as Parm1, Parm2 and Parm3 in that order. The dispatcher hands
        ' them to ApplyIEvHSV in the same order.
        ApplyIERelatedRasterEffectToBitmap_15102014(CtlPPPImager.RasterActionType.HSV, l_Bmp, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, Hue, Sat, lValue)
    End Sub
    Public Sub ApplyIEAdjustTemperature(ByRef l_Bmp As Bitmap, ByVal KelvinTemperature As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyIERelatedRasterEffectToBitmap_15102014(CtlPPPImager.RasterActionType.IEAdjustTemperature, l_Bmp, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, KelvinTemperature)
    End Sub
    Public Sub ApplyIEAutoConvertToBW(ByRef l_Bmp As Bitmap, ByVal DitherMode As IEConvertToBWMode, ByVal CustomTH As Integer, ByVal WinSize As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ' DitherMode, CustomTH and WinSize fill Parm1 to Parm3, so the enum value crosses the
        ' dispatcher as a Double.
        ApplyIERelatedRasterEffectToBitmap_15102014(CtlPPPImager.RasterActionType.IEConvertToBWCustom, l_Bmp, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, DitherMode, CustomTH, WinSize)
    End Sub
    Public Sub ApplyIECustomColorNumber(ByRef l_Bmp As Bitmap, ByVal NewColorNumber As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyIERelatedRasterEffectToBitmap_15102014(CtlPPPImager.RasterActionType.IEConvertToCustomColorNum, l_Bmp, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, NewColorNumber)
    End Sub
    Public Sub ApplyIEHistogramView(ByRef l_Bmp As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyIERelatedRasterEffectToBitmap_15102014(CtlPPPImager.RasterActionType.HistogramView, l_Bmp, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub
    Public Sub ApplyIEHistogramAutoEqualize(ByRef l_Bmp As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyIERelatedRasterEffectToBitmap_15102014(CtlPPPImager.RasterActionType.HistogramAutoEqualize, l_Bmp, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub
    Public Sub ApplyIEHistogramAdjustsSaturationAndLuminance(ByRef l_Bmp As Bitmap, ByVal Sat As Double, ByVal Lum As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyIERelatedRasterEffectToBitmap_15102014(CtlPPPImager.RasterActionType.HistogramAdjustsSaturationAndLuminance, l_Bmp, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, Sat, Lum)
    End Sub
    Public Sub IEMedianAuto(ByRef l_Bmp As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyIERelatedRasterEffectToBitmap_15102014(CtlPPPImager.RasterActionType.IEFilter_MedianAuto, l_Bmp, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub
    Public Sub IEShenCastan(ByRef l_Bmp As Bitmap, ByVal ratio As Double, ByVal smooth As Double, ByVal windowSize As Integer, ByVal thinFactor As Integer, ByVal doHysteresis As Boolean, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ' doHysteresis becomes 1 or 0 in Parm5, and the dispatcher turns it back into a Boolean
        ' with Parm5 <> 0.
        ApplyIERelatedRasterEffectToBitmap_15102014(CtlPPPImager.RasterActionType.IEFilter_EdgeDetectShenCastan, l_Bmp, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, ratio, smooth, windowSize, thinFactor, IIf(doHysteresis, 1, 0))
    End Sub
    Public Sub IESobelEdgeDetect(ByRef l_Bmp As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyIERelatedRasterEffectToBitmap_15102014(CtlPPPImager.RasterActionType.IEFilter_EdgeDetectSobel, l_Bmp, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub
    Public Sub IEMorhpingFilter(ByRef l_Bmp As Bitmap, ByVal FilterType As IEMorhpingFilterType, ByVal FilterSize As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyIERelatedRasterEffectToBitmap_15102014(CtlPPPImager.RasterActionType.IEMorphingFilter, l_Bmp, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, FilterType, FilterSize)
    End Sub

    ''' <summary>
    ''' Reduces noise in l_Bmp in place with one of four algorithms, without the mask, blend or
    ''' opacity parameters. WindowsSize, MinTH and HighTH are used only by the two PPPMedian
    ''' variants, and InnerContour and OuterContour only by the masked one. Each temporary clone is
    ''' disposed inside its own case.
    ''' </summary>
    Private Function ReduceNoise(ByRef l_Bmp As Bitmap, Optional ByVal ReduceAlgorithm As PPPNoiseReduceAlgorithm = PPPNoiseReduceAlgorithm.DirectReduce_PPPMedian, Optional ByVal WindowsSize As Integer = 3, Optional ByVal MinTH As Integer = 255, Optional ByVal HighTH As Integer = 255, Optional ByVal InnerContour As Integer = 5, Optional ByVal OuterContour As Integer = 3)

        Dim QualCtl = New BelviVex.ClassBitmapFunctions1
        Dim Tmp As Bitmap
        Dim EdgeTmp As Bitmap
        Dim BlTmp As Bitmap
        Dim BlTmp2 As Bitmap

        Select Case ReduceAlgorithm
            ' Auto1 uses fixed settings and ignores the optional parameters. It takes a grayscale
            ' edge map of size 5 and a copy of that map blurred at level 7, and adds the two into
            ' Tmp as a mask.
            Case PPPNoiseReduceAlgorithm.DirectReduce_Auto1
                Tmp = l_Bmp.Clone
                QualCtl.GrayScale(Tmp)
                EdgeDetectFast(Tmp, 5, Nothing, True, , Nothing, 1, FilterQuality.LowestQuality, EdgeDetectFilterAlgorithm.AutoSelect)
                BlTmp = Tmp.Clone
                BlurNormalFast(BlTmp, 7, Nothing, ChannelMask.All_Channels)
                QualCtl.AddBitmaps(Tmp, BlTmp)
                EdgeTmp = l_Bmp.Clone
                ' The thresholded median reads l_Bmp and writes into EdgeTmp, with a 5 by 5 window
                ' and thresholds 40 and 40. l_Bmp is left unchanged until the blend below.
                QualCtl.AppalyMedianFilterWithTH(l_Bmp, EdgeTmp, 5, 5, 40, 40)
                ' The median-filtered copy is blended onto l_Bmp with the edge-derived Tmp in the
                ' mask position. How much filtered result shows at each pixel therefore follows
                ' the edge map.
                QualCtl.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, EdgeTmp, Tmp, 0, 0, l_Bmp.Width, l_Bmp.Height, 0, 0, 0, 0, 0, 0, 0)
                Tmp.Dispose()
                BlTmp.Dispose()
                EdgeTmp.Dispose()
            ' AutoSuper1 applies a size-1 opening filter to a clone, then a 3 by 3 median from
            ' that clone back into l_Bmp. The parameters are ignored here too.
            Case PPPNoiseReduceAlgorithm.DirectReduce_AutoSuper1
                Tmp = l_Bmp.Clone
                MdlIEvolutionRelateds1.IEvMorhpingFilter(Tmp, IEMorhpingFilterType.Filter_Opening, 1)
                QualCtl.AppalyMedianFilter(Tmp, l_Bmp, 3, 3)
                Tmp.Dispose()

            ' The median reads the clone Tmp and writes into l_Bmp, so the filter never reads
            ' pixels it has already replaced.
            Case PPPNoiseReduceAlgorithm.DirectReduce_PPPMedian
                Tmp = l_Bmp.Clone
                ' Both thresholds must be 255 to get the plain median. A call with MinTH 30 and
                ' HighTH 255, for example, still takes the thresholded variant.
                If MinTH = 255 And HighTH = 255 Then    ' Invalid MIN TH & HighTH - ignore min-high th
                    QualCtl.AppalyMedianFilter(Tmp, l_Bmp, WindowsSize, WindowsSize)
                Else
                    QualCtl.AppalyMedianFilterWithTH(Tmp, l_Bmp, WindowsSize, WindowsSize, MinTH, HighTH)
                End If
                Tmp.Dispose()
            ' MaskedPPPMedian builds its mask from two grayscale edge maps. InnerContour sets the
            ' size of one map, made with the inline flag True, and OuterContour the other, made
            ' with it False. The two are added into Tmp.
            Case PPPNoiseReduceAlgorithm.DirectReduce_MaskedPPPMedian
                Tmp = l_Bmp.Clone
                QualCtl.GrayScale(Tmp)
                EdgeDetectFast(Tmp, InnerContour, Nothing, True, , Nothing, 1, FilterQuality.LowestQuality, EdgeDetectFilterAlgorithm.AutoSelect)
                BlTmp = l_Bmp.Clone
                QualCtl.GrayScale(BlTmp)
                EdgeDetectFast(BlTmp, OuterContour, Nothing, False, , Nothing, 1, FilterQuality.LowestQuality, EdgeDetectFilterAlgorithm.AutoSelect)
                QualCtl.AddBitmaps(Tmp, BlTmp)

                ' The filtered pixels go into the clone BlTmp2, and l_Bmp stays the source. The
                ' blend below then uses the summed edge map to decide how much filtered result
                ' shows at each pixel.
                BlTmp2 = l_Bmp.Clone
                If MinTH = 255 And HighTH = 255 Then
                    ' Invalid MIN TH & HighTH - ignore min-high th
                    QualCtl.AppalyMedianFilter(l_Bmp, BlTmp2, WindowsSize, WindowsSize)
                Else
                    QualCtl.AppalyMedianFilterWithTH(l_Bmp, BlTmp2, WindowsSize, WindowsSize, MinTH, HighTH)
                End If
                QualCtl.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, BlTmp2, Tmp, 0, 0, l_Bmp.Width, l_Bmp.Height, 0, 0, 0, 0, 0, 0, 0)
                Tmp.Dispose()
                BlTmp.Dispose()
                BlTmp2.Dispose()
            ' Any other algorithm value leaves l_Bmp unchanged.
            Case Else
                ' No filters applied
        End Select

        QualCtl = Nothing
    End Function

    ''' <summary>
    ''' Runs an edge filter on l_Bmp chosen by DMode. All edges go through EdgeDetectFast with
    ''' automatic algorithm choice and the given quality. Horizontal edges go through
    ''' EdgeDetectHORIZONTALFast, and vertical edges reuse that same horizontal filter on a rotated
    ''' image. l_FQuality affects only the AllEdges mode.
    ''' </summary>
    Public Function PPPCassicEdgesDetection(ByRef l_Bmp As Bitmap, Optional ByVal DMode As PPPClassicEdgesDetectionMode = PPPClassicEdgesDetectionMode.AllEdges, Optional ByVal FilterSize As Integer = 3, Optional ByVal InlineContour As Boolean = False, Optional ByVal l_FQuality As FilterQuality = FilterQuality.LowestQuality)
        Select Case DMode
            Case PPPClassicEdgesDetectionMode.AllEdges
                EdgeDetectFast(l_Bmp, FilterSize, Nothing, InlineContour, , Nothing, 1, l_FQuality, EdgeDetectFilterAlgorithm.AutoSelect)
            Case PPPClassicEdgesDetectionMode.HorizontalEdges
                EdgeDetectHORIZONTALFast(l_Bmp, FilterSize, Nothing, InlineContour)
            Case PPPClassicEdgesDetectionMode.VerticalEdges
                ' After a 90-degree rotation, vertical edges lie horizontally. For non-square
                ' bitmaps, width and height swap until the rotation back. Each turn works on a
                ' clone: Mono's libgdiplus corrupts its heap turning a 24-bit bitmap that a
                ' Graphics has drawn into, which a clone of it is not.
                l_Bmp = l_Bmp.Clone
                l_Bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                EdgeDetectHORIZONTALFast(l_Bmp, FilterSize, Nothing, InlineContour)
                ' Because l_Bmp is ByRef and reassigned to clones, the vertical mode leaves the
                ' caller's variable pointing at a new Bitmap. Any other reference to the original
                ' bitmap still sees the unfiltered image.
                l_Bmp = l_Bmp.Clone
                l_Bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
        End Select
    End Function

    ''' <summary>
    ''' Applies a mosaic (pixelation) effect through the shared raster-effect dispatcher with the
    ''' usual mask, blend mode and opacity handling. The defaults give 10 by 10 cells with
    ''' nearest-neighbour interpolation.
    ''' </summary>
    Public Sub ApplyMosiacPixeleteEffect(ByRef l_Pic As Bitmap, Optional mWi As Integer = 10, Optional mHe As Integer = 10, Optional l_InterpulationMode As InterpolationMode = InterpolationMode.NearestNeighbor, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1, Optional ByVal HighQualityMode As Boolean = False, Optional ByVal InvertEffect As Integer = 0)

        ' mWi and mHe fill the first two numeric parameter slots and are followed by four zeros.
        ' The interpolation mode is passed further along, after the Nothing argument.
        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.MosiacPixelete, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, mWi, mHe, 0, 0, 0, 0, Nothing, l_InterpulationMode, 0, 0, 0)
    End Sub
End Module
