' Adjusts GDI+ bitmaps in place, and every public entry point carries an optional mask, mask
' offset, blend mode and opacity. The noise, classic edge and blur entry points only forward their
' settings to ApplyRasterEffectToBitmap. The private BlurEffects draws transformed, weighted
' copies of an image back onto it. The tone and colour routines each build three 256-entry byte
' tables, one per channel, and pass them to ApplyRGBLutToBitmap. That method pins the tables for
' the ClassBitmapFunctions1 routines and then either rewrites the bitmap directly or processes a
' mask-sized copy and composites it back through the mask; the Function variants return the tables
' they used as an RGBLut.
Imports BelviVex
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports Telerik.WinControls.UI

Partial Public Module MdlBitmapFunctions



    ''' <summary>
    ''' Adds noise by forwarding to ApplyRasterEffectToBitmap with the Noise_Add action. NoiseLevel
    ''' and NoiseMode fill the first two effect-specific slots after AsbZoom, so their order must
    ''' match that method's positional parameters.
    ''' </summary>
    Sub ApplyAddNoise(ByRef l_Pic As Bitmap, _
                      Optional ByVal NoiseLevel As Integer = 128, _
                      Optional ByVal NoiseMode As NoiseType = NoiseType.Noise_Uniform, _
                      Optional ByRef l_Msk As Bitmap = Nothing, _
                      Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                      Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                      Optional ByVal Opacity As Long = 255, _
                      Optional ByVal AsbZoom As Integer = 1)

        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.Noise_Add, _
                                  l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, _
                                  NoiseLevel, NoiseMode)

    End Sub

    ''' <summary>
    ''' Forwards classic edge detection to ApplyRasterEffectToBitmap. HighQualityMode becomes a
    ''' FilterQuality value, and the five empty argument slots keep DMode and InlineContour in the
    ''' positions the callee reads for this action.
    ''' </summary>
    Sub ApplyPPPClassicEdgeDetect(ByRef l_Pic As Bitmap, _
                            Optional ByVal DMode As PPPClassicEdgesDetectionMode = PPPClassicEdgesDetectionMode.AllEdges, _
                            Optional ByVal FilterSize As Integer = 3, _
                            Optional ByVal InlineContour As Boolean = False, _
                            Optional ByRef l_Msk As Bitmap = Nothing, _
                            Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                            Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                            Optional ByVal Opacity As Long = 255, _
                            Optional ByVal AsbZoom As Integer = 1, Optional ByVal HighQualityMode As Boolean = False)

        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.PPPClassis_EdgeDetect,
                                  l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom,
                                  FilterSize, IIf(HighQualityMode, FilterQuality.HighQuality, FilterQuality.LowestQuality),
                                  , , , , ,
                                  DMode, InlineContour)


    End Sub

    ''' <summary>
    ''' Forwards the blur settings to ApplyRasterEffectToBitmap by position. OpacityFactor and
    ''' InvertEffect each sit after an empty slot, and HighQualityMode is passed as 1 or 0, so
    ''' reordering any argument here changes which setting the callee receives.
    ''' </summary>
    Sub ApplyBlurEffects(ByRef l_Pic As Bitmap, _
                         Optional ByVal EffectLevel As Integer = 10, _
                         Optional ByVal MotionSteps As Integer = 3, _
                         Optional ByVal OpacityFactor As Integer = 3, _
                         Optional ByVal MotionAngle As Integer = 0, _
                         Optional ByVal MotionRotationSteps As Double = 0.0, _
                         Optional ByVal MotionResizeStepsPre As Double = 0.0, _
                         Optional ByVal MaskNoiseLevel As Integer = 0, _
                         Optional ByRef l_Msk As Bitmap = Nothing, _
                         Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                         Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                         Optional ByVal Opacity As Long = 255, _
                         Optional ByVal AsbZoom As Integer = 1, Optional ByVal HighQualityMode As Boolean = False, _
                         Optional ByVal InvertEffect As Integer = 0)

        ApplyRasterEffectToBitmap(CtlPPPImager.RasterActionType.BlurEffect, _
                                  l_Pic, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, _
                                  EffectLevel, MotionSteps, MotionAngle, MotionRotationSteps, _
                                  MotionResizeStepsPre, MaskNoiseLevel, , OpacityFactor, , _
                                  InvertEffect, IIf(HighQualityMode, 1, 0))


    End Sub
    ''' <summary>
    ''' The motion family in place: MotionSteps copies of l_Bmp, each moved EffectLevel / MotionSteps
    ''' pixels further along MotionAngle, turned MotionRotationSteps degrees and scaled
    ''' MotionResizeStepsPre percent more about the centre, are averaged over it. OpacityFactor 3
    ''' weighs every copy alike; higher values fade the far copies. MaskNoiseLevel (0-100) lets each
    ''' row keep a random part of the original, which streaks the result like wind. InvertEffect
    ''' runs the movement the other way.
    ''' </summary>
    Private Sub BlurEffects(ByRef l_Bmp As Bitmap, ByVal EffectLevel As Double, ByVal MotionSteps As Integer, ByVal OpacityFactor As Double, ByVal MotionAngle As Double,
                            ByVal MotionRotationSteps As Double, ByVal MotionResizeStepsPre As Double, ByVal MaskNoiseLevel As Double, ByVal InvertEffect As Boolean, ByVal HighQualityMode As Boolean)
        ' Clamping to one guarantees that at least one shifted copy is drawn and keeps the step
        ' divisor in the offset nonzero.
        If MotionSteps < 1 Then MotionSteps = 1
        ' A single sign flips the offset, rotation and resize together, so an inverted run traces
        ' the same path backwards.
        Dim l_Dir As Integer = IIf(InvertEffect, -1, 1)
        ' Copies are drawn from this snapshot rather than from l_Bmp, so the source stays
        ' unchanged while the accumulator is built and l_Bmp is overwritten only once, at the end.
        Dim l_Src As Bitmap = New Bitmap(l_Bmp)
        Dim l_Acc As New Bitmap(l_Bmp.Width, l_Bmp.Height, Imaging.PixelFormat.Format32bppArgb)
        Using g As Graphics = Graphics.FromImage(l_Acc)
            g.InterpolationMode = IIf(HighQualityMode, Drawing2D.InterpolationMode.HighQualityBilinear, Drawing2D.InterpolationMode.Bilinear)
            ' The unshifted image is laid down at full strength first, which is why the running
            ' weight sum starts at 1.
            g.DrawImage(l_Src, 0, 0, l_Src.Width, l_Src.Height)
            Dim l_WeightSum As Double = 1
            For i As Integer = 1 To MotionSteps
                ' With OpacityFactor at or below 3, every weight is 1. Above 3 the weight falls
                ' with the step number; for example, OpacityFactor 6 gives weights 1, 1/2 and 1/3
                ' for steps 1 to 3.
                Dim l_Weight As Double = 1 / (1 + (i - 1) * Math.Max(OpacityFactor - 3, 0) / 3)
                l_WeightSum += l_Weight
                ' The transform is rebuilt for each step because the offset, angle and scale are
                ' computed from i and do not build on the previous step.
                g.ResetTransform()
                ' GDI+ prepends each of these calls by default, so a point is first moved so the
                ' image centre sits at the origin, then scaled, rotated, offset along the motion
                ' and moved back. Rotation and scale therefore pivot on the centre.
                g.TranslateTransform(l_Src.Width / 2, l_Src.Height / 2)
                ' The y term is negated because bitmap y grows downward, so an angle of 90 moves
                ' copies up. For example, EffectLevel 10, MotionSteps 2 and angle 0 place the
                ' copies 5 and 10 pixels to the right.
                g.TranslateTransform(l_Dir * EffectLevel * i / MotionSteps * Math.Cos(MotionAngle * Math.PI / 180), -l_Dir * EffectLevel * i / MotionSteps * Math.Sin(MotionAngle * Math.PI / 180))
                g.RotateTransform(l_Dir * MotionRotationSteps * i)
                ' The floor of 0.01 stops a large inverted resize from reaching a zero or negative
                ' scale. For example, 5 percent at step 2 scales by 1.10, or by 0.90 when
                ' inverted.
                Dim l_Scale As Single = Math.Max(0.01, 1 + l_Dir * MotionResizeStepsPre * i / 100)
                g.ScaleTransform(l_Scale, l_Scale)
                g.TranslateTransform(-l_Src.Width / 2, -l_Src.Height / 2)
                Dim l_Attr As New Imaging.ImageAttributes
                ' Drawing each copy with alpha weight / running sum over the accumulated image
                ' keeps a weighted average. With all weights 1 the alphas are 1/2, 1/3 and 1/4, so
                ' the base and three copies each end up contributing one quarter.
                l_Attr.SetColorMatrix(New Imaging.ColorMatrix With {.Matrix33 = CSng(l_Weight / l_WeightSum)})
                g.DrawImage(l_Src, New Rectangle(0, 0, l_Src.Width, l_Src.Height), 0, 0, l_Src.Width, l_Src.Height, GraphicsUnit.Pixel, l_Attr)
            Next
            If MaskNoiseLevel > 0 Then
                ' Row strips are drawn without a transform, so each row of the original lands back
                ' on its own row.
                g.ResetTransform()
                ' Seeding from the bitmap size makes the streak pattern repeat for images of the
                ' same size on every run.
                Dim l_Rnd As New Random(l_Bmp.Width * 7919 + l_Bmp.Height)
                For y As Integer = 0 To l_Src.Height - 1
                    Dim l_Attr As New Imaging.ImageAttributes
                    ' Each row gets a random alpha between 0 and MaskNoiseLevel / 100, and levels
                    ' above 100 count as 100.
                    l_Attr.SetColorMatrix(New Imaging.ColorMatrix With {.Matrix33 = CSng(l_Rnd.NextDouble * Math.Min(MaskNoiseLevel, 100) / 100)})
                    g.DrawImage(l_Src, New Rectangle(0, y, l_Src.Width, 1), 0, y, l_Src.Width, 1, GraphicsUnit.Pixel, l_Attr)
                Next
            End If
        End Using
        Using g As Graphics = Graphics.FromImage(l_Bmp)
            ' SourceCopy replaces the target pixels, alpha included, instead of blending the
            ' result over the old image.
            g.CompositingMode = Drawing2D.CompositingMode.SourceCopy
            g.DrawImage(l_Acc, 0, 0, l_Bmp.Width, l_Bmp.Height)
        End Using
        ' Both working bitmaps are released only after the result has been copied back into l_Bmp.
        l_Acc.Dispose()
        l_Src.Dispose()
    End Sub

    ''' <summary>
    ''' Carries the three channel tables back to the caller. The fields refer to the same arrays
    ''' that were passed in, not to copies.
    ''' </summary>
    Public Structure RGBLut
        Dim RLUT_tbl() As Byte
        Dim GLUT_tbl() As Byte
        Dim BLUT_tbl() As Byte
    End Structure

    Function ApplyRGBLutToBitmap(ByRef l_Bmp As Bitmap, _
                                 ByRef Rlut() As Byte, ByRef Glut() As Byte, ByRef Blut() As Byte, _
                                 Optional ByRef l_Msk As Bitmap = Nothing, _
                                 Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                                 Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                 Optional ByVal Opacity As Long = 255, _
                                 Optional ByVal AsbZoom As Integer = 1, _
                                 Optional ByVal ApplyGrayScaleBeforeLUT As Boolean = False, _
                                 Optional ByVal ApplyBasicBlurBeforeLUT As Integer = 0, _
                                 Optional ByVal ApplyGaussianBlurBeforeLUT As Integer = 0, _
                                 Optional ByVal ApplyHueBeforeLUT As Integer = 0, _
                                 Optional ByVal ApplySatBeforeLUT As Integer = 0, _
                                 Optional ByVal ApplyLumBeforeLUT As Integer = 0, _
                                 Optional ByVal ApplyHueAfterLUT As Integer = 0, _
                                 Optional ByVal ApplySatAfterLUT As Integer = 0, _
                                 Optional ByVal ApplyLumAfterLUT As Integer = 0) As RGBLut
        Dim CF As New BelviVex.ClassBitmapFunctions1
        Dim po24LocPtr As IntPtr
        Dim p24LocPtr As IntPtr
        Dim p24LocPtrB As IntPtr
        Dim l_bmp3 As Bitmap
        Dim l_bmp_X As Long = 0
        Dim l_bmp_Y As Long = 0

        ' The tables are pinned so the garbage collector cannot move them while the routines read
        ' them through raw pointers. The handles are freed after either branch finishes.
        Dim hRlut As GCHandle = GCHandle.Alloc(Rlut, GCHandleType.Pinned)
        Dim hGlut As GCHandle = GCHandle.Alloc(Glut, GCHandleType.Pinned)
        Dim hBlut As GCHandle = GCHandle.Alloc(Blut, GCHandleType.Pinned)
        po24LocPtr = hRlut.AddrOfPinnedObject()
        p24LocPtr = hGlut.AddrOfPinnedObject()
        p24LocPtrB = hBlut.AddrOfPinnedObject()

        ' The direct path is taken only when there is no mask, normal blending and full opacity,
        ' since the result then needs no compositing. The steps run in a fixed order: grayscale,
        ' the two blurs, HSL before, the lookup tables, then HSL after.
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            'direct description

            If ApplyGrayScaleBeforeLUT Then
                CF.GrayScale(l_Bmp)

            End If

            If ApplyBasicBlurBeforeLUT > 0 Then
                BlurNormalFast(l_Bmp, ApplyBasicBlurBeforeLUT)

            End If

            ' Both blur options call BlurNormalFast, so setting both blurs the image twice, once
            ' with each radius.
            If ApplyGaussianBlurBeforeLUT > 0 Then
                BlurNormalFast(l_Bmp, ApplyGaussianBlurBeforeLUT)

            End If

            ' The HSL pass runs only if at least one of the three amounts is nonzero.
            If ApplyHueBeforeLUT <> 0 Or ApplySatBeforeLUT <> 0 Or ApplyLumBeforeLUT <> 0 Then
                CF.ApplayHSL(l_Bmp, ApplyHueBeforeLUT, ApplySatBeforeLUT, ApplyLumBeforeLUT)

            End If

            ' Every caller in this module passes 256-entry tables, one entry per 8-bit channel
            ' value.
            CF.ApplayRgb3Lut(l_Bmp, po24LocPtr, p24LocPtr, p24LocPtrB)

            If ApplyHueAfterLUT <> 0 Or ApplySatAfterLUT <> 0 Or ApplyLumAfterLUT <> 0 Then
                CF.ApplayHSL(l_Bmp, ApplyHueAfterLUT, ApplySatAfterLUT, ApplyLumAfterLUT)

            End If

        Else
            'using alphamask
            l_bmp_X = 0
            l_bmp_Y = 0

            ' Without a mask, a white 24-bit mask the size of the image is created for the masked
            ' path. Because l_Msk is ByRef, the caller's variable now holds this new bitmap.
            If l_Msk Is Nothing Then
                l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)

            End If

            ' The working copy takes the mask's size, not the image's, and keeps the image's pixel
            ' format.
            l_bmp3 = New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)

            Dim l_Gfx As Graphics = Graphics.FromImage(l_bmp3)

            ' The image region copied into the working bitmap starts at (-Msk_X, -Msk_Y); for
            ' example, Msk_X = -20 and Msk_Y = -5 copy from (20, 5). The same offsets are passed
            ' to the blit at the end.
            l_bmp_X = -Msk_X
            l_bmp_Y = -Msk_Y

            l_Gfx.DrawImage(l_Bmp,
                        New Rectangle(0, 0, l_bmp3.Width, l_bmp3.Height),
                        New Rectangle(l_bmp_X, l_bmp_Y, l_bmp3.Width, l_bmp3.Height),
                        GraphicsUnit.Pixel)
            l_Gfx.Dispose()

            ' These are the same steps as the direct path, applied to the copy instead of the
            ' image.
            If ApplyGrayScaleBeforeLUT Then
                CF.GrayScale(l_bmp3)

            End If

            If ApplyBasicBlurBeforeLUT > 0 Then
                BlurNormalFast(l_bmp3, ApplyBasicBlurBeforeLUT)

            End If

            If ApplyGaussianBlurBeforeLUT > 0 Then
                BlurNormalFast(l_bmp3, ApplyGaussianBlurBeforeLUT)

            End If

            If ApplyHueBeforeLUT <> 0 Or ApplySatBeforeLUT <> 0 Or ApplyLumBeforeLUT <> 0 Then
                CF.ApplayHSL(l_bmp3, ApplyHueBeforeLUT, ApplySatBeforeLUT, ApplyLumBeforeLUT)

            End If

            CF.ApplayRgb3Lut(l_bmp3, po24LocPtr, p24LocPtr, p24LocPtrB)

            If ApplyHueAfterLUT <> 0 Or ApplySatAfterLUT <> 0 Or ApplyLumAfterLUT <> 0 Then
                CF.ApplayHSL(l_bmp3, ApplyHueAfterLUT, ApplySatAfterLUT, ApplyLumAfterLUT)

            End If

            ' Composites the processed copy back into l_Bmp through l_Msk, using the blend mode
            ' translated by GET_BlendModePOS24_API_VALUE and the given Opacity. l_Bmp is passed as
            ' both of the first two arguments.
            CF.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, l_bmp3, l_Msk, l_bmp_X, l_bmp_Y, l_bmp3.Width, l_bmp3.Height, 0, 0, 0, 0, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, Opacity, 0)

            l_bmp3.Dispose()

            l_bmp3 = Nothing

        End If

        hRlut.Free()
        hGlut.Free()
        hBlut.Free()
        CF = Nothing
        ' The returned structure holds references to the caller's own table arrays.
        With ApplyRGBLutToBitmap
            .RLUT_tbl = Rlut
            .GLUT_tbl = Glut
            .BLUT_tbl = Blut

        End With


    End Function

    ''' <summary>
    ''' Builds one table and uses it for all three channels, so grey stays neutral. Brightness is
    ''' applied before contrast, and contrast works on the brightened values.
    ''' </summary>
    Function ApplyBrightnessContrast(ByRef l_Pic As Bitmap, ByVal BrightnessLevel As Integer, _
                                     ByVal ContrastLevel As Integer, _
                                     Optional ByRef l_Msk As Bitmap = Nothing, _
                                     Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                                     Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                     Optional ByVal Opacity As Long = 255, _
                                     Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim p24lut(255) As Byte
        Dim lCol As Integer
        Dim Value As Integer
        Dim OSZK As Integer = 50


        BrightnessLevel = LimitValue(BrightnessLevel, -255, 255)

        ContrastLevel = LimitValue(ContrastLevel, -255, 255)

        'Helligkeits und Kontrastanpassung

        For lCol = 0 To 255

            ' Brightness is a plain offset; for example, level 40 maps 10 to 50 and 230 to 255
            ' after clamping.
            Value = lCol + BrightnessLevel

            If Value >= 0 And Value <= 255 Then
                p24lut(lCol) = CInt(Value)

            Else
                If Value < 0 Then
                    p24lut(lCol) = 0

                End If

                If Value > 255 Then
                    p24lut(lCol) = 255

                End If

            End If

        Next

        For lCol = 0 To 255

            If ContrastLevel >= 0 Then
                ' Contrast scales the distance from 128 by ContrastLevel / 50 + 1, so level 50
                ' maps 100 to 72. A negative level divides instead, so -50 maps 100 to 114. Value
                ' is an Integer, so fractional results are rounded on assignment.
                Value = (p24lut(lCol) - 128) * (ContrastLevel / OSZK + 1) + 128

            End If

            If ContrastLevel < 0 Then
                Value = (p24lut(lCol) - 128) / (Math.Abs(ContrastLevel) / OSZK + 1) + 128

            End If

            If Value >= 0 And Value <= 255 Then
                p24lut(lCol) = CInt(Value)

            Else
                If Value < 0 Then
                    p24lut(lCol) = 0

                End If

                If Value > 255 Then
                    p24lut(lCol) = 255

                End If

            End If

        Next

        Return ApplyRGBLutToBitmap(l_Pic, p24lut, p24lut, p24lut,
                            l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)


    End Function


    Sub ApplyAutoBrightness(ByRef l_Pic As Bitmap, _
                            Optional ByRef l_Msk As Bitmap = Nothing, _
                            Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                            Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                            Optional ByVal Opacity As Long = 255, _
                            Optional ByVal AsbZoom As Integer = 1)

        Dim ColDis(255) As Byte

        For i = 0 To 255

            ' The gain 1 + 4.5 / (i / 7 + 1) is largest in the shadows and shrinks towards the
            ' highlights. For example, 7 maps to 23 and 70 to 99, and inputs from 225 up reach the
            ' 255 clamp.
            Dim lVal As Double = (1.0 + (4.5 / ((i / 7) + 1))) * i
            If lVal > 255 Then
                lVal = 255

            End If

            ColDis(i) = lVal

            ColDis(i) = lVal

            ColDis(i) = lVal  'flaues blau

        Next


        ' The same curve is used for all three channels, and the returned tables are discarded.
        ApplyRGBLutToBitmap(l_Pic, ColDis, ColDis, ColDis, _
                            l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Sub

    Sub ApplyAutoContrast(ByRef l_Pic As Bitmap, _
                              Optional ByRef l_Msk As Bitmap = Nothing, _
                              Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                              Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                              Optional ByVal Opacity As Long = 255, _
                              Optional ByVal AsbZoom As Integer = 1)

        Dim p24lut(255) As Byte
        Dim lcol As Integer

        Dim lBright As Integer = 20
        Dim lContrast As Integer = 235

        For lcol = 0 To lBright - 1

            p24lut(lcol) = 0

        Next

        ' Linearly stretches inputs 20 to 235 onto 0 to 255 with slope 255 / 215; for example, 50
        ' maps to 36 and 235 to 255. Inputs below 20 become 0 and inputs above 235 become 255.
        For lcol = lBright To lContrast

            p24lut(lcol) = ((lcol - lBright) * (255 / (lContrast - lBright)))

        Next

        For lcol = lContrast + 1 To 255

            p24lut(lcol) = 255

        Next

        ApplyRGBLutToBitmap(l_Pic, p24lut, p24lut, p24lut,
                           l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Sub

    Sub ApplyAutoCorrectDarkPicture(ByRef l_Pic As Bitmap, _
                              Optional ByRef l_Msk As Bitmap = Nothing, _
                              Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                              Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                              Optional ByVal Opacity As Long = 255, _
                              Optional ByVal AsbZoom As Integer = 1)

        Dim p24lut(255) As Byte
        Dim p24lut_G(255) As Byte
        Dim p24lut_B(255) As Byte
        Dim lcol As Integer
        Dim ColDis(255) As Byte

        ' The first table uses the same shadow-lifting curve as ApplyAutoBrightness, with
        ' identical values for all three channels.
        For i = 0 To 255

            Dim lVal As Double = (1.0 + (4.5 / ((i / 7) + 1))) * i
            If lVal > 255 Then
                lVal = 255

            End If

            ColDis(i) = lVal

            p24lut_G(i) = lVal

            p24lut_B(i) = lVal  'flaues blau

        Next

        ' The second table stretches 0 to 190 onto 0 to 255 and adds 15, so 0 maps to 15, 100 to
        ' 149, and 190 reaches 270 before the clamp to 255. With lBright at 0, the loop that
        ' zeroes entries below it runs no iterations.
        Dim lBright As Integer = 0
        Dim lContrast As Integer = 190
        Dim RK_Bright As Integer = 15

        For lcol = 0 To lBright - 1

            p24lut(lcol) = 0

        Next

        For lcol = lBright To lContrast

            Dim lVal As Double = ((lcol - lBright) * (255 / (lContrast - lBright))) + _
                    RK_Bright

            If lVal > 255 Then
                lVal = 255

            End If

            If lVal < 0 Then
                lVal = 0

            End If

            p24lut(lcol) = lVal

        Next

        For lcol = lContrast + 1 To 255

            p24lut(lcol) = 255

        Next

        ' Two passes run in order, the curve first and then the stretch. Because l_Msk is ByRef
        ' throughout, a mask created by the first call is the one the second call receives.
        ApplyRGBLutToBitmap(l_Pic, ColDis, p24lut_G, p24lut_B,
                           l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

        ApplyRGBLutToBitmap(l_Pic, p24lut, p24lut, p24lut,
                           l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Sub

    Sub ApplyAutoWhiteBalance(ByRef l_Pic As Bitmap, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, _
                          Optional ByVal AsbZoom As Integer = 1)

        Dim lClr As Color

        ' Asks GetAutoWhiteBalancePointRef for a reference colour as an ARGB integer, then
        ' balances the image against that colour.
        lClr = Color.FromArgb(New BelviVex.ClassBitmapFunctions1().GetAutoWhiteBalancePointRef(l_Pic, lClr))

        ApplyManualWhiteBalance(l_Pic, lClr,
                              l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Sub

    Function ApplyManualWhiteBalance(ByRef l_Pic As Bitmap, ByVal lClr As Color, _
                          Optional ByRef l_Msk As Bitmap = Nothing, _
                          Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                          Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                          Optional ByVal Opacity As Long = 255, _
                          Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim p24lut(255) As Byte
        Dim p24lut_G(255) As Byte
        Dim p24lut_B(255) As Byte
        Dim lcol As Integer

        Dim lFactorR As Double
        Dim lFactorG As Double
        Dim lFactorB As Double
        Dim lValue1 As Double
        Dim lValue2 As Double
        Dim lValue3 As Double

        For lcol = 0 To 255

            ' Each channel is scaled so the reference colour's value for that channel maps to 255.
            ' For example, with a reference of (200, 220, 250), red 100 maps to 128 and red 200 to
            ' 255. A zero channel in lClr gives NaN at entry 0, which fails both checks and stays
            ' 0, and +Infinity elsewhere, which clamps to 255.
            lFactorR = lcol / lClr.R * 255.0
            lFactorG = lcol / lClr.G * 255.0
            lFactorB = lcol / lClr.B * 255.0

            lValue1 = lFactorR
            lValue2 = lFactorG
            lValue3 = lFactorB

            If lValue1 >= 0 And lValue1 <= 255 Then
                p24lut(lcol) = CInt(lValue1)

            Else
                If lValue1 < 0 Then
                    p24lut(lcol) = 0

                End If

                If lValue1 > 255 Then
                    p24lut(lcol) = 255

                End If

            End If

            If lValue2 >= 0 And lValue2 <= 255 Then
                p24lut_G(lcol) = CInt(lValue2)

            Else
                If lValue2 < 0 Then
                    p24lut_G(lcol) = 0

                End If

                If lValue2 > 255 Then
                    p24lut_G(lcol) = 255

                End If

            End If

            If lValue3 >= 0 And lValue3 <= 255 Then
                p24lut_B(lcol) = CInt(lValue3)

            Else
                If lValue3 < 0 Then
                    p24lut_B(lcol) = 0

                End If

                If lValue3 > 255 Then
                    p24lut_B(lcol) = 255

                End If

            End If

        Next

        Return ApplyRGBLutToBitmap(l_Pic, p24lut, p24lut_G, p24lut_B,
                                 l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Function


    Public Function ApplyRGB(ByRef l_Pic As Bitmap, ByVal RVal As Integer, _
                             ByVal GVal As Integer, ByVal BVal As Integer, _
                             Optional ByRef l_Msk As Bitmap = Nothing, _
                             Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                             Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                             Optional ByVal Opacity As Long = 255, _
                             Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim p24lut(255) As Byte
        Dim p24lut_G(255) As Byte
        Dim p24lut_B(255) As Byte

        RVal = LimitValue(RVal, -255, 255)
        GVal = LimitValue(GVal, -255, 255)
        BVal = LimitValue(BVal, -255, 255)

        Dim lFactorR As Double
        Dim lFactorG As Double
        Dim lFactorB As Double
        Dim lValue1 As Double
        Dim lValue2 As Double
        Dim lValue3 As Double

        For lcol = 0 To 255

            ' Applies a proportional gain of lcol * (1 + V / 255). For example, RVal 51 maps 200
            ' to 240 and 250 to 255 after clamping, while -255 makes every entry 0.
            lFactorR = lcol + ((RVal * lcol) / 255)
            lFactorG = lcol + ((GVal * lcol) / 255)
            lFactorB = lcol + ((BVal * lcol) / 255)

            lValue1 = lFactorR
            lValue2 = lFactorG
            lValue3 = lFactorB

            If lValue1 >= 0 And lValue1 <= 255 Then
                p24lut(lcol) = CInt(lValue1)

            Else
                If lValue1 < 0 Then
                    p24lut(lcol) = 0

                End If

                If lValue1 > 255 Then
                    p24lut(lcol) = 255

                End If

            End If

            If lValue2 >= 0 And lValue2 <= 255 Then
                p24lut_G(lcol) = CInt(lValue2)

            Else
                If lValue2 < 0 Then
                    p24lut_G(lcol) = 0

                End If

                If lValue2 > 255 Then
                    p24lut_G(lcol) = 255

                End If

            End If

            If lValue3 >= 0 And lValue3 <= 255 Then
                p24lut_B(lcol) = CInt(lValue3)

            Else
                If lValue3 < 0 Then
                    p24lut_B(lcol) = 0

                End If

                If lValue3 > 255 Then
                    p24lut_B(lcol) = 255

                End If

            End If

        Next

        Return ApplyRGBLutToBitmap(l_Pic, p24lut, p24lut_G, p24lut_B,
                             l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Function

    Public Function ApplyRGBabs(ByRef l_Pic As Bitmap, ByVal RVal As Integer, _
                             ByVal GVal As Integer, ByVal BVal As Integer, _
                             Optional ByRef l_Msk As Bitmap = Nothing, _
                             Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                             Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                             Optional ByVal Opacity As Long = 255, _
                             Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim p24lut(255) As Byte
        Dim p24lut_G(255) As Byte
        Dim p24lut_B(255) As Byte

        RVal = LimitValue(RVal, -255, 255)
        GVal = LimitValue(GVal, -255, 255)
        BVal = LimitValue(BVal, -255, 255)

        Dim lFactorR As Double
        Dim lFactorG As Double
        Dim lFactorB As Double
        Dim lValue1 As Double
        Dim lValue2 As Double
        Dim lValue3 As Double

        For lcol = 0 To 255

            ' Adds a fixed offset; for example, +30 maps 0 to 30 and 240 to 255. Unlike ApplyRGB,
            ' this lifts pure black too.
            lFactorR = lcol + RVal
            lFactorG = lcol + GVal
            lFactorB = lcol + BVal

            lValue1 = lFactorR
            lValue2 = lFactorG
            lValue3 = lFactorB

            If lValue1 >= 0 And lValue1 <= 255 Then
                p24lut(lcol) = CInt(lValue1)

            Else
                If lValue1 < 0 Then
                    p24lut(lcol) = 0

                End If

                If lValue1 > 255 Then
                    p24lut(lcol) = 255

                End If

            End If

            If lValue2 >= 0 And lValue2 <= 255 Then
                p24lut_G(lcol) = CInt(lValue2)

            Else
                If lValue2 < 0 Then
                    p24lut_G(lcol) = 0

                End If

                If lValue2 > 255 Then
                    p24lut_G(lcol) = 255

                End If

            End If

            If lValue3 >= 0 And lValue3 <= 255 Then
                p24lut_B(lcol) = CInt(lValue3)

            Else
                If lValue3 < 0 Then
                    p24lut_B(lcol) = 0

                End If

                If lValue3 > 255 Then
                    p24lut_B(lcol) = 255

                End If

            End If

        Next

        Return ApplyRGBLutToBitmap(l_Pic, p24lut, p24lut_G, p24lut_B,
                           l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Function

    Function ApplyColdWarm(ByRef l_Pic As Bitmap, _
                           ByVal CWLevel As Integer, _
                           Optional ByRef l_Msk As Bitmap = Nothing, _
                           Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                           Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                           Optional ByVal Opacity As Long = 255, _
                           Optional ByVal AsbZoom As Integer = 1) As RGBLut

        CWLevel = LimitValue(CWLevel, -100, 100)

        ' A positive level raises red and lowers blue through ApplyRGB's proportional gain, and a
        ' negative level does the reverse, while green is untouched. For example, level 50 maps
        ' red 200 to 239 and blue 200 to 161.
        Return ApplyRGB(l_Pic, CWLevel, 0, -CWLevel, _
                             l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)


    End Function
    Public Function ApplyLogStretch(ByRef l_Pic As Bitmap, _
                                    ByVal Factor As Integer, _
                                    ByVal Streach As Double, _
                                    Optional ByRef l_Msk As Bitmap = Nothing, _
                                    Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                                    Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                    Optional ByVal Opacity As Long = 255, _
                                    Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim p24lut(255) As Byte
        Dim Value As Long

        Factor = LimitValue(Factor, 0, 100)
        Streach = LimitValue(Streach, 1, 16)

        'Logarithmic stretching

        For lCol = 0 To 255

            ' Streach divides the input before the logarithm, and Value is a Long, so the result
            ' is rounded. For example, Factor 100 with Streach 4 maps 10 to 125, Factor 46 with
            ' Streach 1 maps 255 to 255, and Factor 0 makes every entry 0.
            Value = Factor * Math.Log((lCol / Streach) + 1)

            If Value >= 0 And Value <= 255 Then
                p24lut(lCol) = CInt(Value)

            Else
                If Value < 0 Then
                    p24lut(lCol) = 0

                End If

                If Value > 255 Then
                    p24lut(lCol) = 255

                End If

            End If

        Next

        Return ApplyRGBLutToBitmap(l_Pic, p24lut, p24lut, p24lut,
                          l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Function

    Public Function ApplyExpStretch(ByRef l_Pic As Bitmap, ByVal Factor As Double, _
                                    ByVal Streach As Double, _
                                    Optional ByRef l_Msk As Bitmap = Nothing, _
                                    Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                                    Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                    Optional ByVal Opacity As Long = 255, _
                                    Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim p24lut(255) As Byte
        Dim Value As Long

        Factor = LimitValue(Factor, 10, 35)
        Streach = LimitValue(Streach, 1, 16)
        ' After clamping, Factor becomes an exponent rate between 0.010 and 0.035.
        Factor = Factor / 1000

        'exponentiell stretching

        For lCol = 0 To 255

            ' This curve darkens the low and middle inputs most. For example, Factor 20 with
            ' Streach 1 maps 100 to 6 and 255 to 163, while Factor 35 pushes 255 past 7000 before
            ' the clamp.
            Value = Streach * (Math.E ^ (lCol * Factor) - 1)

            If Value >= 0 And Value <= 255 Then
                p24lut(lCol) = CInt(Value)

            Else
                If Value < 0 Then
                    p24lut(lCol) = 0

                End If

                If Value > 255 Then
                    p24lut(lCol) = 255

                End If

            End If

        Next


        Return ApplyRGBLutToBitmap(l_Pic, p24lut, p24lut, p24lut,
                                l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)

    End Function

    Public Function ApplyGamma(ByRef l_Pic As Bitmap, ByVal gammaRVal As Double, _
                               ByVal gammaGVal As Double, ByVal gammaBVal As Double, _
                               Optional ByRef l_Msk As Bitmap = Nothing, _
                               Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, _
                               Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                               Optional ByVal Opacity As Long = 255, _
                               Optional ByVal AsbZoom As Integer = 1) As RGBLut

        Dim p24lut(255) As Byte
        Dim p24lut_G(255) As Byte
        Dim p24lut_B(255) As Byte

        ' After division by 10, each clamped value gives an exponent of 0.1 to 5.0, and a value of
        ' 10 leaves its channel unchanged.
        gammaRVal = LimitValue(gammaRVal, 1, 50)
        gammaGVal = LimitValue(gammaGVal, 1, 50)
        gammaBVal = LimitValue(gammaBVal, 1, 50)

        Dim lFactorR As Double
        Dim lFactorG As Double
        Dim lFactorB As Double
        Dim lValue1 As Double
        Dim lValue2 As Double
        Dim lValue3 As Double

        Dim lFactor1 As Double
        Dim lFactor2 As Double
        Dim lFactor3 As Double


        ' Multiplying by 255 / 255^(1/g) keeps entry 0 at 0 and entry 255 at 255, so the table
        ' needs no clamping. For example, a value of 20 (exponent 2) maps 64 to 128.
        lFactor1 = 255 / (255 ^ (1 / (gammaRVal / 10)))
        lFactor2 = 255 / (255 ^ (1 / (gammaGVal / 10)))
        lFactor3 = 255 / (255 ^ (1 / (gammaBVal / 10)))

        For lcol = 0 To 255

            lFactorR = (lcol ^ (1 / (gammaRVal / 10))) * lFactor1
            lFactorG = (lcol ^ (1 / (gammaGVal / 10))) * lFactor2
            lFactorB = (lcol ^ (1 / (gammaBVal / 10))) * lFactor3

            lValue1 = lFactorR
            lValue2 = lFactorG
            lValue3 = lFactorB

            p24lut(lcol) = CInt(lValue1)
            p24lut_G(lcol) = CInt(lValue2)
            p24lut_B(lcol) = CInt(lValue3)

        Next


        Return ApplyRGBLutToBitmap(l_Pic, p24lut, p24lut_G, p24lut_B,
                          l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)


    End Function


End Module
