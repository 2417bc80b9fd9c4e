' Runs pixel effects such as negative, grayscale, channel swap, HSL shift, colour replace,
' red-eye, noise, blur, clearing and mosaic on GDI+ bitmaps, in place. Each public Apply routine
' turns its own arguments into the generic Parm1..Parm6, ExtraModeParam and
' AdditionalAdvancedParams slots and calls ApplyRasterEffectToBitmap. That routine runs the effect
' straight on the bitmap when there is no mask, the blend is Normal and opacity is 255. Otherwise
' it runs the effect on a copy cut out under the mask and blends that copy back through
' PosAlphaMaskBlt24_WithZoom. The two mosaic effects are computed locally by PPPPixeleteAnMosiac.
Imports System.Drawing.Drawing2D
Imports Basic_PhenomenaBAS.Utilities
Imports TelviNix.MdlCgdiDrawings

Partial Public Module MdlBitmapFunctions


    ''' <summary>
    ''' Width and height go in as Parm1 and Parm2 and the interpolation mode as ExtraModeParam1, the
    ''' slots the MosiacFromSrcImage case reads; HighQualityMode and InvertEffect are not forwarded.
    ''' </summary>
    Public Sub ApplyMosiacFromSrcImageEffect(ByRef l_Pic As Bitmap, Optional mWi As Integer = 10, Optional mHe As Integer = 10, Optional l_InterpulationMode As Drawing2D.InterpolationMode = InterpolationMode.NearestNeighbor, Optional ByRef l_Msk As Bitmap = Nothing, Optional Msk_X As Long = 0, Optional Msk_Y As Long = 0, Optional BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional Opacity As Long = 255, Optional AsbZoom As Integer = 1, Optional HighQualityMode As Boolean = False, Optional InvertEffect As Integer = 0)
        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.MosiacFromSrcImage, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, mWi, mHe, 0, 0, 0, 0, Nothing, l_InterpulationMode, 0, 0, 0)
    End Sub
    ''' <summary>
    ''' Selects how PPPPixeleteAnMosiac rebuilds the image from its tiles: flat blocks or scattered
    ''' thumbnails.
    ''' </summary>
    Public Enum PPPMosiacMode
        Pixelete = 0
        FromSrcImage = 1
    End Enum
    ''' <summary>
    ''' Both modes first shrink the bitmap to one pixel per mWi by mHe tile, using the given
    ''' interpolation mode to average each tile, then redraw l_Bmp in place; the function sets no
    ''' return value.
    ''' </summary>
    Public Function PPPPixeleteAnMosiac(ByRef l_Bmp As Bitmap, Optional mWi As Integer = 10, Optional mHe As Integer = 10, Optional l_InterpulationMode As Drawing2D.InterpolationMode = InterpolationMode.NearestNeighbor, Optional MosiacMode As PPPMosiacMode = PPPMosiacMode.Pixelete)
        ' Integer division keeps whole tiles only: a width of 105 with mWi 10 gives ReX 10, and a
        ' bitmap narrower than one tile gives 0.
        Dim ReX As Integer = Int(l_Bmp.Width / mWi)
        Dim ReY As Integer = Int(l_Bmp.Height / mHe)
        ' A zero tile count is raised to 1, so Pixelete on a tiny bitmap turns it into one flat
        ' colour instead of throwing on a zero-sized bitmap.
        Dim l_TmpRedX As New Bitmap(If(ReX > 0, ReX, 1), If(ReY > 0, ReY, 1), l_Bmp.PixelFormat)
        Dim gr_Dest As Graphics = Graphics.FromImage(l_TmpRedX)
        gr_Dest.InterpolationMode = l_InterpulationMode
        gr_Dest.DrawImage(l_Bmp, 0, 0, l_TmpRedX.Width, l_TmpRedX.Height)
        Dim grB_Dest As Graphics = Graphics.FromImage(l_Bmp)

        Select Case MosiacMode

            Case PPPMosiacMode.Pixelete

                ' Nearest neighbour stretches each reduced pixel back out to a hard-edged block of
                ' about mWi by mHe, with no blending between blocks.
                grB_Dest.InterpolationMode = InterpolationMode.NearestNeighbor
                grB_Dest.DrawImage(l_TmpRedX, 0, 0, l_Bmp.Width, l_Bmp.Height)

            Case PPPMosiacMode.FromSrcImage

                ' Seeds Rnd, so tile jitter differs on each call.
                Randomize()

                ' Every tile uses this one thumbnail of the whole image, resized to a single tile
                ' with bicubic filtering.
                Dim l_Mosiacker As New Bitmap(mWi, mHe, l_Bmp.PixelFormat)
                Dim gr_Mosiacker As Graphics = Graphics.FromImage(l_Mosiacker)
                gr_Mosiacker.InterpolationMode = InterpolationMode.HighQualityBicubic
                gr_Mosiacker.DrawImage(l_Bmp, 0, 0, l_Mosiacker.Width, l_Mosiacker.Height)
                Dim x As Integer
                Dim y As Integer
                Dim cVal As Color
                Dim rX As Single
                Dim rY As Single
                ' The loops visit only the ReX by ReY whole tiles; a remainder strip at the right
                ' or bottom only gets whatever overhang neighbouring tiles happen to spill into
                ' it.
                For y = 0 To ReY - 1
                    For x = 0 To ReX - 1
                        ' Each tile grows by a random 0 to just under one tile size and is centred
                        ' on its cell, so tiles overlap and stack in drawing order.
                        rX = mWi * Rnd()
                        rY = mHe * Rnd()
                        ' The tint colour is read from l_Bmp while it is being redrawn, at the
                        ' tile centre; with mWi 10 and x 2 that is pixel column 25.
                        cVal = l_Bmp.GetPixel(x * mWi + (0.5 * mWi), y * mHe + (0.5 * mHe))
                        ' Example: mWi 10, x 2 and rX 6 draw the thumbnail from column 17 with
                        ' width 16, covering columns 17 to 32.
                        grB_Dest.DrawImage(l_Mosiacker, CInt(x * mWi - (rX / 2)), CInt(y * mHe - (rY / 2)), CInt(mWi + rX), CInt(mHe + rY))
                        ' Alpha 128 lays the sampled colour over the thumbnail at half strength,
                        ' so each tile takes on the local colour of the image.
                        Using br_Tint As New SolidBrush(Color.FromArgb(128, cVal))
                            grB_Dest.FillRectangle(br_Tint, CInt(x * mWi - (rX / 2)), CInt(y * mHe - (rY / 2)), CInt(mWi + rX), CInt(mHe + rY))
                        End Using

                    Next x
                Next y
                gr_Mosiacker.Dispose()
                If Not l_Mosiacker Is Nothing Then l_Mosiacker.Dispose() : l_Mosiacker = Nothing

        End Select

        gr_Dest.Dispose()
        grB_Dest.Dispose()
        If Not l_TmpRedX Is Nothing Then l_TmpRedX.Dispose() : l_TmpRedX = Nothing
    End Function
    ''' <summary>
    ''' Turns the blend enum into the code PosAlphaMaskBlt24_WithZoom takes: values up to 2 pass
    ''' unchanged and higher ones are shifted up by 2, so 3 becomes 5.
    ''' </summary>
    Public Function GET_BlendModePOS24_API_VALUE(BlendMode As VObj_BlendMode) As Long
        If BlendMode <= 2 Then
            GET_BlendModePOS24_API_VALUE = BlendMode
        Else
            GET_BlendModePOS24_API_VALUE = BlendMode + 2
        End If
    End Function
    ''' <summary>
    ''' Parameter meaning depends on RasterAction; the wrappers below show which slot each effect
    ''' reads. The effect list appears twice, once on l_Bmp for the direct path and once on the
    ''' mask-sized copy, so a new action must be added to both Select blocks.
    ''' </summary>
    Private Function ApplyRasterEffectToBitmap(RasterAction As CtlPPPImager.RasterActionType, ByRef l_Bmp As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional Msk_X As Long = 0, Optional Msk_Y As Long = 0, Optional BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional Opacity As Long = 255, Optional AsbZoom As Integer = 1, Optional Parm1 As Double = 0, Optional Parm2 As Double = 0, Optional Parm3 As Double = 0, Optional Parm4 As Double = 0, Optional Parm5 As Double = 0, Optional Parm6 As Double = 0, Optional AdditionalAdvancedParams As Object = Nothing, Optional ExtraModeParam1 As Double = 0, Optional ExtraModeParam2 As Double = 0, Optional ExtraModeParam3 As Double = 0, Optional ExtraHQParam As Double = 0)
        Dim ocls As New BelviVex.ClassBitmapFunctions1

        ' The direct path applies only when all three hold; any mask, non-Normal blend or opacity
        ' below 255 sends the call through the copy-and-blend path below.
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            Select Case RasterAction

                Case CtlPPPImager.RasterActionType.NegativeBitmap
                    ocls.NegativeBitmap(l_Bmp)

                Case CtlPPPImager.RasterActionType.GrayScale
                    ocls.GrayScale(l_Bmp)

                Case CtlPPPImager.RasterActionType.RGBtoBGR
                    ocls.RGBtoBGR(l_Bmp)

                Case CtlPPPImager.RasterActionType.HSL
                    ocls.ApplayHSLabs(l_Bmp, Parm1, Parm2, Parm3)

                Case CtlPPPImager.RasterActionType.ColorReplace

                    ' A Color in AdditionalAdvancedParams supplies its channels as the source
                    ' colour; otherwise -999 is passed for all three, as ApplyColorReplace does
                    ' when HSLSourceRange is 0.
                    If TypeOf AdditionalAdvancedParams Is Color Then
                        Dim cSourceColor As Color = AdditionalAdvancedParams
                        ocls.ColorAnuReplace(l_Bmp, Parm1, Parm2, Parm3, Parm4, Parm5, Parm6, cSourceColor.R, cSourceColor.B, cSourceColor.G, ExtraModeParam1)
                    Else
                        ocls.ColorAnuReplace(l_Bmp, Parm1, Parm2, Parm3, Parm4, Parm5, Parm6, -999, -999, -999, ExtraModeParam1)
                    End If

                Case CtlPPPImager.RasterActionType.RedEyeCustom_Filter

                    ' Dark grey layer that gets painted onto the bitmap wherever the red-eye pass
                    ' marks pixels in l_ReturnMask.
                    Dim RedEyecolor As Color = Color.FromArgb(255, 32, 32, 32)
                    Dim l_ReturnMask As New Bitmap(l_Bmp.Width, l_Bmp.Height, l_Bmp.PixelFormat)
                    Dim l_SrcMsk As New Bitmap(l_Bmp.Width, l_Bmp.Height, l_Bmp.PixelFormat)
                    BCls(l_ReturnMask)
                    ClsBmp(l_SrcMsk, RedEyecolor)
                    ' Parm1..Parm3 carry the hue, saturation and luminance thresholds and Parm4
                    ' the reduction amount, in the order ApplyRedEyeReduction supplies them.
                    ocls.ApplayRedEyeFilterPPP2_Mak(l_Bmp, l_ReturnMask, Parm1, Parm2, Parm3, CInt(Parm4))
                    ' Blurring the mask before the opacity step gives the painted areas soft edges
                    ' instead of hard pixel borders.
                    BlurGaussianFast(9, l_ReturnMask)
                    ocls.ApplyTmpAnuRlOpacityABS(l_ReturnMask, -30)
                    ocls.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, l_SrcMsk, l_ReturnMask, 0, 0, l_SrcMsk.Width, l_SrcMsk.Height)
                    If Not l_ReturnMask Is Nothing Then l_ReturnMask.Dispose() : l_ReturnMask = Nothing
                    If Not l_SrcMsk Is Nothing Then l_SrcMsk.Dispose() : l_SrcMsk = Nothing


                Case CtlPPPImager.RasterActionType.PPPNoiseReduction1Custom_Filter

                    ReduceNoise(l_Bmp, ExtraModeParam1, Parm1, Parm2, Parm3)

                Case CtlPPPImager.RasterActionType.PPPClassis_EdgeDetect

                    ' ExtraModeParam2 works as a flag: any nonzero value passes True.
                    PPPCassicEdgesDetection(l_Bmp, ExtraModeParam1, Parm1, ExtraModeParam2 <> 0, Parm2)

                Case CtlPPPImager.RasterActionType.BlurEffect

                    ' The last two arguments are True only when their parameter is exactly 1; any
                    ' other value, 2 included, gives False.
                    BlurEffects(l_Bmp, Parm1, Parm2, ExtraModeParam1, Parm3, Parm4, Parm5, Parm6, IIf(ExtraModeParam3 = 1, True, False), IIf(ExtraHQParam = 1, True, False))

                Case CtlPPPImager.RasterActionType.ClearBitmapArea

                    ' With no style, or an object that is not a Cls2010Styles, the bitmap is
                    ' cleared; a style is instead painted over the full bitmap area.
                    If AdditionalAdvancedParams Is Nothing Then
                        ocls.ClearBitmap(l_Bmp)
                    Else

                        If TypeOf AdditionalAdvancedParams Is Cls2010Styles Then

                            Dim l_Style As Cls2010Styles = AdditionalAdvancedParams
                            l_Style.SetPosStyler_Style_To_Bitmap(l_Bmp, 0, 0, l_Bmp.Width, l_Bmp.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False)

                        Else
                            ocls.ClearBitmap(l_Bmp)
                        End If
                    End If

                Case CtlPPPImager.RasterActionType.MosiacPixelete
                    ' ExtraModeParam1 holds an InterpolationMode carried as a Double and is
                    ' converted back when passed.
                    PPPPixeleteAnMosiac(l_Bmp, Parm1, Parm2, ExtraModeParam1, PPPMosiacMode.Pixelete)

                Case CtlPPPImager.RasterActionType.MosiacFromSrcImage
                    PPPPixeleteAnMosiac(l_Bmp, Parm1, Parm2, ExtraModeParam1, PPPMosiacMode.FromSrcImage)


                Case CtlPPPImager.RasterActionType.Noise_Add
                    ' Parm2 selects the noise kind; values other than 0, 1 or 2 add nothing. Kind
                    ' 2 scales the amount by 50, so Parm1 of 2 passes 100.
                    Select Case Parm2
                        Case 0 : ocls.GenerateBinaryNoise(l_Bmp, Parm1)
                        Case 1 : ocls.GenerateUniformNoise(l_Bmp, Parm1)
                        Case 2 : ocls.GenerateEffectsMaskNoise(l_Bmp, Parm1 * 50)
                    End Select

            End Select


            ' Skips the mask setup and final blend, since the effect already changed l_Bmp.
            GoTo 100
        End If
        Dim M_Lx As Long = 0
        Dim M_Ty As Long = 0
        ' Without a mask an all-white 24-bit mask the size of the bitmap is used, so the blend and
        ' opacity still apply everywhere. Since l_Msk is ByRef, a variable the caller passed as
        ' Nothing receives this bitmap, and it is not disposed here.
        If l_Msk Is Nothing Then
            l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, Drawing.Imaging.PixelFormat.Format24bppRgb)
            ClsBmp(l_Msk, Color.White)
        End If
        ' The working copy takes the mask's size, not the bitmap's, so the effect touches only the
        ' area the mask covers.
        Dim l_CloneSrcBmp As New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)
        Dim gr_Msk As Graphics = Graphics.FromImage(l_CloneSrcBmp)
        M_Lx = -Msk_X
        M_Ty = -Msk_Y

        ' Copies l_Bmp from source point (-Msk_X, -Msk_Y); with Msk_X 20 the source starts at x
        ' -20, so the copy's first 20 columns lie outside l_Bmp and stay empty.
        gr_Msk.DrawImage(l_Bmp, New Rectangle(0, 0, l_CloneSrcBmp.Width, l_CloneSrcBmp.Height), New Rectangle(M_Lx, M_Ty, l_CloneSrcBmp.Width, l_CloneSrcBmp.Height), GraphicsUnit.Pixel)
        gr_Msk.Dispose()

        Select Case RasterAction

            Case CtlPPPImager.RasterActionType.NegativeBitmap
                ocls.NegativeBitmap(l_CloneSrcBmp)

            Case CtlPPPImager.RasterActionType.GrayScale
                ocls.GrayScale(l_CloneSrcBmp)

            Case CtlPPPImager.RasterActionType.RGBtoBGR
                ocls.RGBtoBGR(l_CloneSrcBmp)

            Case CtlPPPImager.RasterActionType.HSL
                ocls.ApplayHSLabs(l_CloneSrcBmp, Parm1, Parm2, Parm3)

            Case CtlPPPImager.RasterActionType.ColorReplace

                If TypeOf AdditionalAdvancedParams Is Color Then
                    Dim cSourceColor As Color = AdditionalAdvancedParams
                    ocls.ColorAnuReplace(l_CloneSrcBmp, Parm1, Parm2, Parm3, Parm4, Parm5, Parm6, cSourceColor.R, cSourceColor.B, cSourceColor.G, ExtraModeParam1)
                Else
                    ocls.ColorAnuReplace(l_CloneSrcBmp, Parm1, Parm2, Parm3, Parm4, Parm5, Parm6, -999, -999, -999, ExtraModeParam1)
                End If

            Case CtlPPPImager.RasterActionType.RedEyeCustom_Filter

                Dim RedEyecolor As Color = Color.FromArgb(255, 32, 32, 32)
                Dim l_ReturnMask As New Bitmap(l_CloneSrcBmp.Width, l_CloneSrcBmp.Height, l_CloneSrcBmp.PixelFormat)
                Dim l_SrcMsk As New Bitmap(l_CloneSrcBmp.Width, l_CloneSrcBmp.Height, l_CloneSrcBmp.PixelFormat)
                BCls(l_ReturnMask)
                ClsBmp(l_SrcMsk, RedEyecolor)
                ocls.ApplayRedEyeFilterPPP2_Mak(l_CloneSrcBmp, l_ReturnMask, Parm1, Parm2, Parm3, CInt(Parm4))
                BlurGaussianFast(9, l_ReturnMask)
                ocls.ApplyTmpAnuRlOpacityABS(l_ReturnMask, -30)
                ocls.PosAlphaMaskBlt24_WithZoom(l_CloneSrcBmp, l_CloneSrcBmp, l_SrcMsk, l_ReturnMask, 0, 0, l_SrcMsk.Width, l_SrcMsk.Height)
                If Not l_ReturnMask Is Nothing Then l_ReturnMask.Dispose() : l_ReturnMask = Nothing
                If Not l_SrcMsk Is Nothing Then l_SrcMsk.Dispose() : l_SrcMsk = Nothing

            Case CtlPPPImager.RasterActionType.PPPNoiseReduction1Custom_Filter

                ReduceNoise(l_CloneSrcBmp, ExtraModeParam1, Parm1, Parm2, Parm3)

            Case CtlPPPImager.RasterActionType.PPPClassis_EdgeDetect

                PPPCassicEdgesDetection(l_CloneSrcBmp, ExtraModeParam1, Parm1, ExtraModeParam2 <> 0, Parm2)

            Case CtlPPPImager.RasterActionType.BlurEffect

                BlurEffects(l_CloneSrcBmp, Parm1, Parm2, ExtraModeParam1, Parm3, Parm4, Parm5, Parm6, IIf(ExtraModeParam3 = 1, True, False), IIf(ExtraHQParam = 1, True, False))

            Case CtlPPPImager.RasterActionType.ClearBitmapArea

                If AdditionalAdvancedParams Is Nothing Then
                    ocls.ClearBitmap(l_CloneSrcBmp)
                Else

                    If TypeOf AdditionalAdvancedParams Is Cls2010Styles Then

                        Dim l_Style As Cls2010Styles = AdditionalAdvancedParams
                        l_Style.SetPosStyler_Style_To_Bitmap(l_CloneSrcBmp, 0, 0, l_CloneSrcBmp.Width, l_CloneSrcBmp.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False)

                    Else
                        ocls.ClearBitmap(l_CloneSrcBmp)
                    End If
                End If

            Case CtlPPPImager.RasterActionType.MosiacPixelete
                PPPPixeleteAnMosiac(l_CloneSrcBmp, Parm1, Parm2, ExtraModeParam1, PPPMosiacMode.Pixelete)
            Case CtlPPPImager.RasterActionType.MosiacFromSrcImage
                PPPPixeleteAnMosiac(l_CloneSrcBmp, Parm1, Parm2, ExtraModeParam1, PPPMosiacMode.FromSrcImage)

            Case CtlPPPImager.RasterActionType.Noise_Add
                Select Case Parm2
                    Case 0 : ocls.GenerateBinaryNoise(l_CloneSrcBmp, Parm1)
                    Case 1 : ocls.GenerateUniformNoise(l_CloneSrcBmp, Parm1)
                    Case 2 : ocls.GenerateEffectsMaskNoise(l_CloneSrcBmp, Parm1 * 50)
                End Select

        End Select


        ' Blends the processed copy back onto l_Bmp through l_Msk at the same offset, with the
        ' mapped blend code and Opacity. Offset and copy size go through CShort, so values outside
        ' -32768 to 32767 throw an OverflowException.
        ocls.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, l_CloneSrcBmp, l_Msk, CShort(M_Lx), CShort(M_Ty), CShort(l_CloneSrcBmp.Width), CShort(l_CloneSrcBmp.Height), 0, 0, 0, 0, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity)
        l_CloneSrcBmp.Dispose()
        l_CloneSrcBmp = Nothing
100:    ocls = Nothing
    End Function

    ''' <summary>
    ''' Runs the negative effect, which takes no parameters, through ApplyRasterEffectToBitmap with
    ''' the caller's mask, blend and opacity.
    ''' </summary>
    Public Sub ApplyNegative(ByRef l_Pic As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional Msk_X As Long = 0, Optional Msk_Y As Long = 0, Optional BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional Opacity As Long = 255, Optional AsbZoom As Integer = 1)
        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.NegativeBitmap, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub
    Public Sub ApplyGrayscale(ByRef l_Pic As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional Msk_X As Long = 0, Optional Msk_Y As Long = 0, Optional BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional Opacity As Long = 255, Optional AsbZoom As Integer = 1)
        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.GrayScale, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub
    Public Sub ApplyRGBtoBGR(ByRef l_Pic As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional Msk_X As Long = 0, Optional Msk_Y As Long = 0, Optional BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional Opacity As Long = 255, Optional AsbZoom As Integer = 1)
        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.RGBtoBGR, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub
    ''' <summary>
    ''' LimitValue is given -360 to 360 for hue and -255 to 255 for saturation and luminance before
    ''' they become Parm1..Parm3.
    ''' </summary>
    Public Sub ApplyHSL(ByRef l_Pic As Bitmap, Hue As Long, Sat As Long, Lum As Long, Optional ByRef l_Msk As Bitmap = Nothing, Optional Msk_X As Long = 0, Optional Msk_Y As Long = 0, Optional BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional Opacity As Long = 255, Optional AsbZoom As Integer = 1)
        Hue = LimitValue(Hue, -360, 360)
        Sat = LimitValue(Sat, -255, 255)
        Lum = LimitValue(Lum, -255, 255)
        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.HSL, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, Hue, Sat, Lum)
    End Sub
    ''' <summary>
    ''' Blend is fixed at Normal and opacity at 255, so only a mask decides whether clearing goes
    ''' through the copy-and-blend path; the optional style rides in AdditionalAdvancedParams.
    ''' </summary>
    Public Sub ClearBitmap(ByRef l_Pic As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional Msk_X As Long = 0, Optional Msk_Y As Long = 0, Optional AsbZoom As Integer = 1, Optional l_BGStyle As Cls2010Styles = Nothing)
        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.ClearBitmapArea, l_Pic, l_Msk, Msk_X, Msk_Y, VObj_BlendMode.VObj_Blend_Normal, 255, AsbZoom, 0, 0, 0, 0, 0, 0, l_BGStyle)
    End Sub


    Public Sub ApplyColorReplace(ByRef l_Pic As Bitmap, pHue As Long, pSat As Long, pLum As Long, pTolerance As Long, pEdge As Long, pRGB As Color, HSLSourceRange As Integer, HSLtype As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional Msk_X As Long = 0, Optional Msk_Y As Long = 0, Optional BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional Opacity As Long = 255, Optional AsbZoom As Integer = 1)

        ' The picked colour's hue is sent as Parm4, ahead of tolerance and edge in Parm5 and
        ' Parm6.
        Dim pSourceHue As Double = GetPointHue(pRGB.R, pRGB.G, pRGB.B, True)

        ' When HSLSourceRange is 0 the colour itself is left out, so the replace step gets -999
        ' sentinels instead of RGB channels; HSLtype travels as ExtraModeParam1 in both branches.
        If HSLSourceRange = 0 Then
            ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.ColorReplace, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, pHue, pSat, pLum, pSourceHue, pTolerance, pEdge, , HSLtype)
        Else
            ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.ColorReplace, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, pHue, pSat, pLum, pSourceHue, pTolerance, pEdge, pRGB, HSLtype)
        End If

    End Sub
    ''' <summary>
    ''' Each threshold is kept inside its range before the call: reduction 0 to 99, hue 0 to 50,
    ''' saturation and luminance 0 to 80. The reduction ends up as Parm4, after the three
    ''' thresholds.
    ''' </summary>
    Public Sub ApplyRedEyeReduction(ByRef l_Pic As Bitmap, Reduction As Long, HueTH As Long, SatTH As Long, LumTH As Long, Optional ByRef l_Msk As Bitmap = Nothing, Optional Msk_X As Long = 0, Optional Msk_Y As Long = 0, Optional BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional Opacity As Long = 255, Optional AsbZoom As Integer = 1)
        Reduction = LimitValue(Reduction, 0, 99)
        HueTH = LimitValue(HueTH, 0, 50)
        SatTH = LimitValue(SatTH, 0, 80)
        LumTH = LimitValue(LumTH, 0, 80)

        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.RedEyeCustom_Filter, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, HueTH, SatTH, LumTH, Reduction)

    End Sub
    ''' <summary>
    ''' The algorithm goes in ExtraModeParam1 and the window size and two thresholds in
    ''' Parm1..Parm3, which are the values the noise-reduction case passes to ReduceNoise.
    ''' </summary>
    Public Sub ApplyPPPNoiseReduction(ByRef l_Pic As Bitmap, Optional ReduceAlgorithm As PPPNoiseReduceAlgorithm = PPPNoiseReduceAlgorithm.DirectReduce_PPPMedian, Optional WindowsSize As Integer = 3, Optional MinTH As Integer = 255, Optional HighTH As Integer = 255, Optional InnerContour As Integer = 5, Optional OuterContour As Integer = 3, Optional ByRef l_Msk As Bitmap = Nothing, Optional Msk_X As Long = 0, Optional Msk_Y As Long = 0, Optional BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional Opacity As Long = 255, Optional AsbZoom As Integer = 1)

        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.PPPNoiseReduction1Custom_Filter, l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, WindowsSize, MinTH, HighTH, InnerContour, OuterContour, 0, Nothing, ReduceAlgorithm)

    End Sub

End Module
