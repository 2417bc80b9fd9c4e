' Builds layer effects for an image and its mask: drop and inner shadows, outer and inner glows,
' outline and inline contours, a stacked 3D depth, embossing and beveling, plus helpers that fill
' coordinate tables for geometric warps. Each effect takes the image TPic1 and its mask TPicMsk1.
' It builds a fill bitmap from a colour or a Cls2010Styles object, and derives an effect mask from
' TPicMsk1 through negate, edge-detect, blur, opacity and density routines. It then blends the
' fill into TPic1 through that mask with PosAlphaMaskBlt24_WithZoom. DropShadow, ApplyGlowEffect,
' ApplyOutlineContourEffect and Apply_Depth3DEffect also write the widened result back into
' TPicMsk1, while the inner, inline, emboss and bevel effects only read the mask. The SetMatrix*
' methods size two Single tables to the destination, pin them and pass raw pointers to a
' ClassBitmapFunctions1 routine; SetTransformMatrix has to size the tables first whenever the
' destination width changes.
Imports BelviVex

''' <summary>
''' The class declares no fields; every method creates its own ClassBitmapFunctions1 helper, so
''' calls share no state beyond the bitmaps and tables passed in.
''' </summary>
Public Class Cls2010EffectsGeoSpace1

    ''' <summary>
    ''' Paints the shadow fill into TPic1 through the converted mask, then turns TPic2 into a copy
    ''' of the mask, softens it and merges it into TPicMsk1 offset by (Xs, Ys), so TPicMsk1 is
    ''' returned widened by the shadow. TPic2 follows TPic1's size while the mask is drawn and
    ''' merged at its own size, so the two bitmaps are expected to match.
    ''' </summary>
    Sub DropShadow(ByRef TPic1 As Bitmap, ByRef TPicMsk1 As Bitmap, _
              ByVal Xs As Integer, ByVal Ys As Integer, _
              ByVal l_Shadow_Blur As Integer, ByVal l_Shadow_Opacity As Integer, _
              Optional ByVal l_Shadow_Color As System.Drawing.Color = Nothing, _
              Optional ByRef l_Shadow_StyleHolder As Cls2010Styles = Nothing, _
              Optional ByVal HighQuality As Boolean = False, _
               Optional ByVal Effect_BlendMode As VObj_BlendMode = _
            VObj_BlendMode.VObj_Blend_Normal, _
            Optional ByVal EffectDensity As Integer = 100, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing)
        Dim SBM As New ClassBitmapFunctions1()

        ' TPic2 first holds the fill at TPic1's size; after the fill has been blended it is reused
        ' as the buffer in which the shadow mask is shaped.
        Dim TPic2 As Bitmap = New Bitmap(TPic1.Width, TPic1.Height, Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(TPic2)
        ' An omitted Color is Nothing, which is Color.Empty; with neither a colour nor a style
        ' given, the shadow falls back to opaque black.
        If l_Shadow_Color = Nothing And l_Shadow_StyleHolder Is Nothing Then
            l_Shadow_Color = Color.FromArgb(255, 0, 0, 0)
        End If
        Dim MaskStyleBrush As Bitmap = Nothing
        ' The colour path runs whenever no style is given or the colour has a non-zero ARGB value,
        ' so a caller passing both a colour and a style gets the colour; the style is used only
        ' when the colour is left empty, whose ARGB is 0.
        If l_Shadow_StyleHolder Is Nothing Or l_Shadow_Color.ToArgb <> 0 Then
            Dim Br As New SolidBrush(l_Shadow_Color)
            g.FillRectangle(Br, 0, 0, TPic2.Width, TPic2.Height)
            Br.Dispose()
        Else
            ' The style is painted across the whole of TPic2, stretched to its full width and
            ' height.
            l_Shadow_StyleHolder.SetPosStyler_Style_To_Bitmap(TPic2, 0, 0, TPic2.Width, TPic2.Height, _
                                                 CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full _
                                                 )
            ' An opaque solid-colour style needs nothing more; any other style also gets a
            ' visibility map in MaskStyleBrush, built from the style's visible channel and merged
            ' into the shadow mask further down.
            If l_Shadow_StyleHolder.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor And _
                        l_Shadow_StyleHolder.PosStyleType_m_Alpha = 255 Then
            Else
                MaskStyleBrush = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, Imaging.PixelFormat.Format24bppRgb)
                l_Shadow_StyleHolder.SetPosStyler_Mask_To_Bitmap(MaskStyleBrush, 0, 0, MaskStyleBrush.Width, MaskStyleBrush.Height, , _
                                                    ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible)
            End If
        End If
        ' NegativeBitmap runs on TPicMsk1 before the blend and again right after it, so the blend
        ' sees the converted mask while the DrawImage below copies the mask in the form the caller
        ' passed, as long as two calls cancel each other.
        SBM.NegativeBitmap(TPicMsk1, 0)
        ' Blends the fill TPic2 into TPic1 at (0,0) over TPic1's full size, with TPic1 serving as
        ' both background and destination and the blend mode translated to the value the 24-bit
        ' routine expects.
        SBM.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TPic2, TPicMsk1, , , TPic1.Width, TPic1.Height, , , , , MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode))
        SBM.NegativeBitmap(TPicMsk1, 0)
        ' Drawing the full-size mask over TPic2 replaces the fill, so from here on TPic2 is a
        ' working copy of the mask that is shaped into the shadow without touching TPicMsk1.
        g.DrawImage(TPicMsk1, 0, 0, TPicMsk1.Width, TPicMsk1.Height)
        ' The Graphics object is released before the fast blit and filter routines start working
        ' on TPic2's pixels.
        g.Dispose()
        If MaskStyleBrush IsNot Nothing Then
            ' Merges the style's visibility map into the shadow copy with BitBltLowValueFast at
            ' (0,0) and full size, so the style's transparency carries into the shadow before
            ' opacity and blur.
            BitBltLowValueFast(TPic2, MaskStyleBrush, 0, 0, TPic2.Width, TPic2.Height, 0, 0)
        End If

        ' Opacity is applied only for positive values, and before the blur; zero or a negative
        ' value leaves the shadow copy as it is.
        If l_Shadow_Opacity > 0 Then SBM.ApplyTmpAnuRlOpacityABS(TPic2, l_Shadow_Opacity)
        If HighQuality = False Then
            ' The box-blur radius is one fifth of l_Shadow_Blur but at least 3: a blur of 20 gives
            ' 4, a blur of 10 gives 2 and is raised to 3. CInt rounds halves to even. Only the
            ' blue channel is processed, with black as the colour argument.
            MdlBitmapFunctions.BlurNormalFast(TPic2, IIf(CInt(l_Shadow_Blur / 5) > 3, CInt(l_Shadow_Blur / 5), 3), Color.Black, ChannelMask.Blue_Channel)
        Else
            ' The Gaussian radius is half of l_Shadow_Blur but at least 5: a blur of 15 gives
            ' CInt(7.5) = 8, and a blur of 6 gives 3 and is raised to 5.
            MdlBitmapFunctions.BlurGaussianFast(IIf(CInt(l_Shadow_Blur / 2) > 5, CInt(l_Shadow_Blur / 2), 5), TPic2, Color.Black, ChannelMask.Blue_Channel)
        End If


        If CountourCurvesSet IsNot Nothing Then
            ' The curve set is rendered onto the blurred shadow copy, so it acts on the softened
            ' values rather than on the hard-edged mask.
            CountourCurvesSet.RenderSet(TPic2, Nothing, CurveRenderMode.RenderAlways)
        End If
        '--------------------
        If EffectDensity < 100 Then
            ' Density maps 0..99 onto a reduction of 255 down to about 3. EffectDensity 50 gives
            ' 255 - 127.5 = 127.5, which the Int32 conversion rounds to even as 128; 99 gives
            ' 2.55, stored as 3. Densities of 100 or more skip the block entirely.
            Dim ApplyValue As Int32 = 255 - ((EffectDensity / 100) * 255)
            If ApplyValue > 2 Then
                If SBM.ApplyBrushDensity(TPic2, ApplyValue) > 0 Then
                End If
            End If
        End If
        '--------------------
        BitBltHighValueFast(TPicMsk1, TPic2, Xs, Ys, TPicMsk1.Width, TPicMsk1.Height)
        ' The BitBltHighValueFast merge just above, at (Xs, Ys), is the step that grows TPicMsk1
        ' by the shadow; TPic2 and MaskStyleBrush are freed only after it.
        If TPic2 IsNot Nothing Then
            TPic2.Dispose()
            TPic2 = Nothing
        End If
        If MaskStyleBrush IsNot Nothing Then
            MaskStyleBrush.Dispose()
            MaskStyleBrush = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Builds an inner-shadow mask in TPic3 from a shifted, converted copy of TPicMsk1 and blends
    ''' the fill into TPic1 through it. TPicMsk1 is only drawn from, so the mask keeps its shape.
    ''' Unlike DropShadow, the blend into TPic1 comes last, after every step on TPic3.
    ''' </summary>
    Public Sub DropInnerShadow(ByRef TPic1 As Bitmap, ByRef TPicMsk1 As System.Drawing.Bitmap, _
              ByVal Xs As Integer, ByVal Ys As Integer, _
              ByVal l_Shadow_Blur As Integer, ByVal l_Shadow_Opacity As Integer, _
              Optional ByVal l_Shadow_Color As System.Drawing.Color = Nothing, _
              Optional ByRef l_Shadow_StyleHolder As Cls2010Styles = Nothing, _
              Optional ByVal EffectIntensity As Integer = 0, _
              Optional ByVal HighQuality As Boolean = False, _
               Optional ByVal Effect_BlendMode As VObj_BlendMode = _
            VObj_BlendMode.VObj_Blend_Normal, _
            Optional ByVal EffectDensity As Integer = 100, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing)
        Dim SBM As New ClassBitmapFunctions1()
        ' TPic3 is sized to the mask, not to TPic1, and the mask is drawn into it shifted by (Xs,
        ' Ys); the strip the shift leaves uncovered keeps the new bitmap's initial pixels.
        Dim TPic3 As New Bitmap(TPicMsk1.Width, TPicMsk1.Height, Imaging.PixelFormat.Format24bppRgb)
        Dim GrPic3 As Graphics = Graphics.FromImage(TPic3)
        GrPic3.DrawImage(TPicMsk1, Xs, Ys, TPicMsk1.Width, TPicMsk1.Height)
        ' The conversion acts on the shifted copy rather than on the mask, which is why TPicMsk1
        ' comes back unchanged from this method.
        SBM.NegativeBitmap(TPic3, 0)
        ' Opacity runs before the blur, in the same order as DropShadow.
        If l_Shadow_Opacity > 0 Then SBM.ApplyTmpAnuRlOpacityABS(TPic3, l_Shadow_Opacity)
        If HighQuality = False Then
            ' The radius rules are the same as in DropShadow (one fifth with a minimum of 3, or
            ' half with a minimum of 5), but white is passed as the blur's colour argument here.
            MdlBitmapFunctions.BlurNormalFast(TPic3, IIf(CInt(l_Shadow_Blur / 5) > 3, CInt(l_Shadow_Blur / 5), 3), Color.White, ChannelMask.Blue_Channel)
        Else
            MdlBitmapFunctions.BlurGaussianFast(IIf(CInt(l_Shadow_Blur / 2) > 5, CInt(l_Shadow_Blur / 2), 5), TPic3, Color.White, ChannelMask.Blue_Channel)
        End If

        If CountourCurvesSet IsNot Nothing Then
            CountourCurvesSet.RenderSet(TPic3, Nothing, CurveRenderMode.RenderAlways)
        End If

        ' The fill layer is sized to TPic1 while TPic3 has the mask's size; the final blend spans
        ' TPic1's width and height, so both sizes are expected to match.
        Dim TPic2 As New Bitmap(TPic1.Width, TPic1.Height, Imaging.PixelFormat.Format24bppRgb)
        Dim g As Graphics = Graphics.FromImage(TPic2)
        ' With neither a colour nor a style given, the inner shadow defaults to opaque black, as
        ' in DropShadow.
        If l_Shadow_Color = Nothing And l_Shadow_StyleHolder Is Nothing Then
            l_Shadow_Color = Color.FromArgb(255, 0, 0, 0)
        End If
        ' This is the same colour-or-style choice as in DropShadow: a colour with a non-zero ARGB
        ' value wins over a style.
        If l_Shadow_StyleHolder Is Nothing Or l_Shadow_Color.ToArgb <> 0 Then
            Dim Br As New SolidBrush(l_Shadow_Color)
            g.FillRectangle(Br, 0, 0, TPic2.Width, TPic2.Height)
        Else
            l_Shadow_StyleHolder.SetPosStyler_Style_To_Bitmap(TPic2, 0, 0, TPic2.Width, TPic2.Height, _
                                                 CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full _
                                                 )
            If l_Shadow_StyleHolder.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor And _
                        l_Shadow_StyleHolder.PosStyleType_m_Alpha = 255 Then
            Else
                ' Here the style's visibility map is created, merged into TPic3 and disposed
                ' inside this branch, instead of being kept until the end of the method as the
                ' other effects do.
                Dim MaskStyleBrush As New Bitmap(TPicMsk1.Width, TPicMsk1.Height, Imaging.PixelFormat.Format24bppRgb)
                l_Shadow_StyleHolder.SetPosStyler_Mask_To_Bitmap(MaskStyleBrush, 0, 0, MaskStyleBrush.Width, MaskStyleBrush.Height, , _
                                                    ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible)
                ' Merges the visibility map into the inner-shadow mask over the mask's full width
                ' and height.
                BitBltLowValueFast(TPic3, MaskStyleBrush, 0, 0, TPicMsk1.Width, TPicMsk1.Height, 0, 0)
                If MaskStyleBrush IsNot Nothing Then MaskStyleBrush.Dispose()
                MaskStyleBrush = Nothing
            End If
        End If
        If EffectIntensity <> 0 Then
            ' EffectIntensity changes TPic1 before the shadow is blended in, so it acts on the
            ' existing image and not on the shadow colour.
            SBM.ApplyEffectIntensity(TPic1, EffectIntensity)
        End If
        '--------------------
        If EffectDensity < 100 Then
            ' Same density mapping as in DropShadow, here applied to the inner-shadow mask just
            ' before the blend.
            Dim ApplyValue As Int32 = 255 - ((EffectDensity / 100) * 255)
            If ApplyValue > 2 Then
                If SBM.ApplyBrushDensity(TPic3, ApplyValue) > 0 Then
                End If
            End If
        End If

        ' Blends the fill into TPic1 at (0,0) through TPic3, across TPic1's full width and height.
        SBM.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TPic2, TPic3, , , TPic1.Width, TPic1.Height, , , , , MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode))
        If TPic2 IsNot Nothing Then
            TPic2.Dispose()
            TPic2 = Nothing
        End If
        If TPic3 IsNot Nothing Then
            TPic3.Dispose()
            TPic3 = Nothing
        End If
    End Sub
    ''------------------------------------------------
    Public Sub ApplyGlowEffect(ByRef TPic1 As Bitmap, _
                             ByRef TPicMsk1 As Bitmap, _
                             ByVal GlowLevel As Integer, ByVal l_Golw_Blur As Integer, ByVal l_Golw_Opacity As Integer, _
                             Optional ByVal l_Golw_Color As Color = Nothing, _
                             Optional ByRef l_Golw_StyleHolder As Cls2010Styles = Nothing, _
                             Optional ByVal l_Quality As MdlBitmapFunctions.FilterQuality = _
                             MdlBitmapFunctions.FilterQuality.DrafQuality, _
                             Optional ByVal EffectAngle As Effects_Directions = Effects_Directions.EffectDirection_All, _
                             Optional ByVal DirectionRadiusSize As Double = -1, Optional ByVal EffectIntensity As Integer = 0, _
                             Optional ByVal InvertGlow As Boolean = False, _
                             Optional ByVal InvertGlowTH As Integer = 32, _
                              Optional ByVal Effect_BlendMode As VObj_BlendMode = _
            VObj_BlendMode.VObj_Blend_Normal, _
            Optional ByVal EffectDensity As Integer = 100, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional ByVal ThValue As Integer = 1, _
                          Optional ByVal l_EdgeFilterAlgorithm As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
        ' LowQualityThumb is False only for FilterQuality.LowestQuality and True for every other
        ' quality. The glow fills TPic1 through the converted mask first, then widens a copy of
        ' the mask by edge detection and blur, and merges it into TPicMsk1, optionally shifted
        ' toward EffectAngle.
        Dim LowQualityThumb As Boolean = IIf(l_Quality = MdlBitmapFunctions.FilterQuality.LowestQuality, False, True)
        Dim SBM As New ClassBitmapFunctions1
        ' TPic3 first holds the glow fill at TPic1's size; after the DrawImage below it becomes
        ' the working glow mask.
        Dim TPic3 As New Bitmap(TPic1.Width, TPic1.Height, Imaging.PixelFormat.Format24bppRgb)
        Dim gg As Graphics = Graphics.FromImage(TPic3)
        ' With no colour and no style, the glow defaults to the opaque ARGB colour (255, 128, 255,
        ' 255).
        If l_Golw_Color = Nothing And l_Golw_StyleHolder Is Nothing Then
            l_Golw_Color = Color.FromArgb(255, 128, 255, 255)
        End If
        Dim MaskStyleBrush As Bitmap = Nothing
        ' This is the same colour-or-style choice as in DropShadow; MaskStyleBrush lives for the
        ' whole method and is disposed at the end.
        If l_Golw_StyleHolder Is Nothing Or l_Golw_Color.ToArgb <> 0 Then
            Dim Br As New SolidBrush(l_Golw_Color)
            gg.FillRectangle(Br, 0, 0, TPic3.Width, TPic3.Height)
        Else
            l_Golw_StyleHolder.SetPosStyler_Style_To_Bitmap(TPic3, 0, 0, TPic3.Width, TPic3.Height, _
                                                 CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full)
            If l_Golw_StyleHolder.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor And _
                        l_Golw_StyleHolder.PosStyleType_m_Alpha = 255 Then
            Else
                MaskStyleBrush = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, Imaging.PixelFormat.Format24bppRgb)
                l_Golw_StyleHolder.SetPosStyler_Mask_To_Bitmap(MaskStyleBrush, 0, 0, MaskStyleBrush.Width, MaskStyleBrush.Height, , _
                                                    ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible)
            End If
        End If

        ' The mask is converted for the fill blend and converted back right after it, here with
        ' NegativeBitmap's one-argument form.
        SBM.NegativeBitmap(TPicMsk1)
        ' TPic1's colour is set here, before the mask is widened; after this line only TPicMsk1
        ' changes, apart from the optional EffectIntensity at the end.
        SBM.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TPic3, TPicMsk1, 0, 0, TPic1.Width, TPic1.Height, , , , , MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode))
        SBM.NegativeBitmap(TPicMsk1)
        ' Overwrites the fill in TPic3 with a full copy of the mask, which the following steps
        ' widen.
        gg.DrawImage(TPicMsk1, 0, 0, TPicMsk1.Width, TPicMsk1.Height)
        '*******************
        If LowQualityThumb = False Then
            ' Both branches make the same call, so quality reaches the edge detection only through
            ' l_Quality; GlowLevel, ThValue and l_EdgeFilterAlgorithm are passed straight through,
            ' with blue as the only channel processed.
            EdgeDetectFast(TPic3, GlowLevel, Color.Black, , ChannelMask.Blue_Channel, Nothing, ThValue, l_Quality, l_EdgeFilterAlgorithm)
        Else
            EdgeDetectFast(TPic3, GlowLevel, Color.Black, , ChannelMask.Blue_Channel, Nothing, ThValue, l_Quality, l_EdgeFilterAlgorithm)
        End If
        ' Merges the unchanged mask into the edge-detected copy with BitBltLowValueFast's
        ' counterpart BitBltHighValueFast, so the copy carries the shape as well as the detected
        ' edge into the blur.
        BitBltHighValueFast(TPic3, TPicMsk1, 0, 0, TPicMsk1.Width, TPicMsk1.Height)

        ' A blur of zero or less skips softening. At LowestQuality the box blur takes half the
        ' value (10 gives 5); every other quality uses the Gaussian with one and a half times the
        ' value (10 gives 15).
        If l_Golw_Blur > 0 Then
            If LowQualityThumb = False Then
                MdlBitmapFunctions.BlurNormalFast(TPic3, CInt(l_Golw_Blur / 2), Color.Black, ChannelMask.Blue_Channel)
            Else
                MdlBitmapFunctions.BlurGaussianFast(CInt(l_Golw_Blur * 1.5), TPic3, Color.Black, ChannelMask.Blue_Channel)
            End If
        End If
        If CountourCurvesSet IsNot Nothing Then
            CountourCurvesSet.RenderSet(TPic3, Nothing, CurveRenderMode.RenderAlways)
        End If
        ' The style's visibility map is merged after blur and curves, so it acts on the softened
        ' glow rather than on the hard edge.
        If MaskStyleBrush IsNot Nothing Then BitBltLowValueFast(TPic3, MaskStyleBrush, 0, 0, TPic3.Width, TPic3.Height, 0, 0)
        ' Opacity comes after the style map here, whereas DropShadow applies it before the blur.
        If l_Golw_Opacity > 0 Then SBM.ApplyTmpAnuRlOpacityABS(TPic3, l_Golw_Opacity)
        Dim Xn As Integer = 0
        Dim Yn As Integer = 0
        ' A directional glow shifts the final merge by (Xn, Yn). The enum's numeric value is read
        ' as degrees, the offset is -r·sin and -r·cos of it, and r is GlowLevel / 2 when
        ' DirectionRadiusSize is -1. For value 90 and GlowLevel 10, r = 5, Xn = -5 and Yn rounds
        ' to 0; for value 0, Xn = 0 and Yn = -5.
        If EffectAngle <> Effects_Directions.EffectDirection_All Then
            Dim rDirectionRadiusSize As Double
            Dim EffectAngleRad As Double = CDbl(EffectAngle) * Math.PI / 180
            If DirectionRadiusSize = -1 Then
                rDirectionRadiusSize = CDbl(GlowLevel / 2)
            Else
                rDirectionRadiusSize = DirectionRadiusSize
            End If
            ' Assigning the Double product to an Integer rounds it to the nearest whole pixel,
            ' with halves going to even.
            Xn = -rDirectionRadiusSize * Math.Sin(EffectAngleRad)
            Yn = -rDirectionRadiusSize * Math.Cos(EffectAngleRad)
        End If
        If InvertGlow Then
            ' InvertGlow passes the finished glow mask through NegativeActiveMaskArea, using
            ' InvertGlowTH (32 by default) as the threshold.
            SBM.NegativeActiveMaskArea(TPic3, 0, InvertGlowTH)
        End If
        If EffectDensity < 100 Then
            ' Same density mapping as in DropShadow, applied to the glow mask after inversion.
            Dim ApplyValue As Int32 = 255 - ((EffectDensity / 100) * 255)
            If ApplyValue > 2 Then
                If SBM.ApplyBrushDensity(TPic3, ApplyValue) > 0 Then

                End If
            End If
        End If
        ' This merge is where TPicMsk1 grows: the finished glow mask is combined into it at (Xn,
        ' Yn), or at (0,0) for EffectDirection_All.
        BitBltHighValueFast(TPicMsk1, TPic3, Xn, Yn, TPicMsk1.Width, TPicMsk1.Height)

        '*******************
        If EffectIntensity <> 0 Then
            ' EffectIntensity acts on TPic1 after its fill blend, so it changes the glow colour
            ' already laid down as well as the rest of the image.
            SBM.ApplyEffectIntensity(TPic1, EffectIntensity)
        End If
        If TPic3 IsNot Nothing Then
            TPic3.Dispose()
            TPic3 = Nothing
        End If
        If MaskStyleBrush IsNot Nothing Then
            MaskStyleBrush.Dispose()
            MaskStyleBrush = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Extrudes the shape. The mask is stamped repeatedly along a direction, optionally shrinking
    ''' toward the back, to widen TPicMsk1. TPic1 then receives one gradient-coloured layer per
    ''' step, from back to front. Finally the original image is blended back over the face through
    ''' an untouched copy of the mask. Positive ResizeFactor values are expected, since they set the
    ''' loop step.
    ''' </summary>
    Sub Apply_Depth3DEffect(ByRef TPic1 As Bitmap, _
                          ByRef TPicMsk1 As Bitmap, Optional ByRef Depth3DColorsGrd As Cls2010Gradient = Nothing, Optional ByVal DepthLevel As Integer = 10, Optional ByVal DepthAngGrad As Effects_Directions = Effects_Directions.EffectDirection_NW, Optional ByVal ResizeFactor As Single = 90, Optional ByVal DethSoften As Integer = 0, _
                          Optional ByVal DethSoftenGuassianFilter As Boolean = False)
        Dim G_Opacity As Integer = 255
        Dim SBM As New ClassBitmapFunctions1
        ' A supplied gradient goes through CloneGradTo into Grd1; without one, Grd1 is a
        ' two-colour linear gradient from (64, 64, 64) to white, both at full alpha.
        Dim Grd1 As New Cls2010Gradient
        If Depth3DColorsGrd Is Nothing Then
            Grd1.Set2ColorsLinearGradients(Color.FromArgb(255, 64, 64, 64), Color.FromArgb(255, 255, 255, 255))
        Else
            Depth3DColorsGrd.CloneGradTo(Grd1)
        End If
        ' TPic3 holds the mask as it was on entry; it is the stamp for every layer and the mask
        ' for the final face blend, while TPicMsk1 itself is widened.
        Dim TPic3 As Bitmap = TPicMsk1.Clone
        Dim TPic4 As Bitmap
        Dim TxF1 As Single
        Dim Tx, Ty As Integer
        Dim ResizeDelta As Single
        Dim GrDelta As Single

        ' AngleRad holds the sine and AngleRad2 the cosine of the direction, with its enum value
        ' read as degrees. Each layer is offset by GrDelta times these, and GrDelta is negative,
        ' so the back layers move opposite to (sin, cos).
        Dim AngleRad As Double = Math.Sin(Math.PI * DepthAngGrad / 180)
        Dim AngleRad2 As Double = Math.Cos(Math.PI * DepthAngGrad / 180)

        ' ResizeDelta is the loop step, capped at 1: ResizeFactor 90 gives a step of 0.9, while
        ' any value at or above 100 gives 1.
        ResizeDelta = ResizeFactor / 100
        If ResizeDelta > 1 Then ResizeDelta = 1
        ' The depth may be raised for resize factors below 100, by the linear rule in
        ' GetDepth3D_DepthLevel.
        DepthLevel = GetDepth3D_DepthLevel(DepthLevel, ResizeFactor)

        ' GrDelta runs from -DepthLevel up to 0. With DepthLevel 10 and step 0.9 it takes -10,
        ' -9.1, and so on to about -0.1, giving twelve layers; with step 1 it gives eleven layers,
        ' ending exactly at 0.
        For GrDelta = -DepthLevel To 0 Step ResizeDelta
            If ResizeFactor <> 100 Then
                ' Layer scale grows linearly from ResizeFactor at the back to 100 at the front:
                ' DepthLevel 10, ResizeFactor 90 and GrDelta -5 give 90 + 5 × (10 / 10) = 95.
                TxF1 = ResizeFactor + ((DepthLevel - Math.Abs(GrDelta)) * ((100 - ResizeFactor) / DepthLevel))
                ResizeBitmap(TPic3, TPic4, TxF1, Drawing2D.InterpolationMode.HighQualityBilinear)
                ' Centres the scaled layer and then shifts it: a 200-pixel mask scaled to 190
                ' gives (200 - 190) / 2 = 5, plus GrDelta times the sine, rounded to an Integer.
                Tx = ((TPic3.Width - TPic4.Width) / 2) + (GrDelta * AngleRad)
                Ty = ((TPic3.Height - TPic4.Height) / 2) + (GrDelta * AngleRad2)
                ' Each scaled layer is merged into TPicMsk1 with BitBltHighValueFast, so the mask
                ' accumulates every layer of the extrusion.
                BitBltHighValueFast(TPicMsk1, TPic4, Tx, Ty, TPic4.Width, TPic4.Height)
                TPic4.Dispose()
                TPic4 = Nothing
            Else
                ' Without resizing, the unscaled mask copy is merged at the plain directional
                ' offset on each step.
                BitBltHighValueFast(TPicMsk1, TPic3, GrDelta * AngleRad, GrDelta * AngleRad2, TPicMsk1.Width, TPicMsk1.Height)
            End If
        Next
        If ResizeFactor <> 100 Then
            TPic4 = Nothing
            ' Softening runs only when resizing. It uses radius 1 + 2 × DethSoften (DethSoften 2
            ' gives 5) on all channels, with the Gaussian or the box routine as
            ' DethSoftenGuassianFilter selects.
            If DethSoften > 0 Then
                If DethSoftenGuassianFilter Then
                    MdlBitmapFunctions.BlurGaussianFast(TPicMsk1, (1 + (DethSoften * 2)), 5, Nothing, ChannelMask.All_Channels)
                Else
                    MdlBitmapFunctions.BlurNormalFast(TPicMsk1, (1 + (DethSoften * 2)), Nothing, ChannelMask.All_Channels)
                End If
            End If
        End If

        ' TPicLy1 is one colour layer that is refilled on every step; TPic4Org keeps TPic1 as it
        ' was before any layer was added, so the face can be restored at the end.
        Dim TPicLy1 As New Bitmap(TPic1.Width, TPic1.Height, Imaging.PixelFormat.Format24bppRgb)
        Dim Gg2 As Graphics = Graphics.FromImage(TPicLy1)
        Dim TPic4Org As Bitmap = TPic1.Clone
        For GrDelta = -DepthLevel To 0 Step ResizeDelta
            If ResizeFactor <> 100 Then
                ' Exact equality holds only on the first pass, since GrDelta starts at
                ' -DepthLevel. That back layer uses a full-size copy passed to ClsBmp with white
                ' instead of a shrunk mask.
                If GrDelta = -DepthLevel Then
                    ResizeBitmap(TPic3, TPic4, 100, Drawing2D.InterpolationMode.Bilinear)
                    ClsBmp(TPic4, Color.FromArgb(255, 255, 255, 255))
                Else
                    ' This is the same scale formula as in the first loop, so each colour layer
                    ' lines up with the mask layer stamped at the same step.
                    TxF1 = ResizeFactor + ((DepthLevel - Math.Abs(GrDelta)) * ((100 - ResizeFactor) / DepthLevel))
                    ResizeBitmap(TPic3, TPic4, TxF1, Drawing2D.InterpolationMode.HighQualityBilinear)
                    If G_Opacity <> 0 And G_Opacity <> 255 Then
                        SBM.ApplyTmpAnuRlOpacityABS(TPic4, G_Opacity)
                    End If
                End If
                ' This is the same centring and directional shift as in the first loop, giving the
                ' same (Tx, Ty) for each step.
                Tx = ((TPic3.Width - TPic4.Width) / 2) + (GrDelta * AngleRad)
                Ty = ((TPic3.Height - TPic4.Height) / 2) + (GrDelta * AngleRad2)
                Dim PointColor As Long
                ' The gradient is sampled with position DepthLevel - |GrDelta| against a range of
                ' DepthLevel, which runs from 0 on the back layer to DepthLevel on the front one.
                Grd1.GetGradPointParms(DepthLevel, DepthLevel - Math.Abs(GrDelta), 0, 0, 0, 0, 0, PointColor, False)
                ' The Long returned through PointColor is narrowed with CInt and then read as an
                ' ARGB value.
                Dim l_BackColor As Color = Color.FromArgb(CInt(PointColor))
                Dim Br As New SolidBrush(l_BackColor)
                Gg2.FillRectangle(Br, 0, 0, TPicLy1.Width, TPicLy1.Height)
                Br = Nothing
                ' Blends the layer colour into TPic1 through the scaled mask, placed at (Tx, Ty)
                ' and covering only the scaled width and height.
                SBM.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TPicLy1, TPic4, Tx, Ty, TPic4.Width, TPic4.Height)
                TPic4.Dispose()
                TPic4 = Nothing
            Else
                Dim PointColor As Long
                Grd1.GetGradPointParms(DepthLevel, DepthLevel - Math.Abs(GrDelta), 0, 0, 0, 0, 0, PointColor, False)
                Dim l_BackColor As Color = Color.FromArgb(CInt(PointColor))
                Dim Br As New SolidBrush(l_BackColor)
                Gg2.FillRectangle(Br, 0, 0, TPicLy1.Width, TPicLy1.Height)
                Br = Nothing
                ' In the unscaled case the colour goes in through the entry-time mask copy at the
                ' directional offset, over the mask's full size.
                SBM.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TPicLy1, TPic3, GrDelta * AngleRad, GrDelta * AngleRad2, TPicMsk1.Width, TPicMsk1.Height)
            End If
        Next
        If ResizeFactor <> 100 Then
            TPic4 = Nothing
            ' After resized layers, all channels of TPic1 are box-blurred with a fixed radius of 5
            ' before the face is restored.
            MdlBitmapFunctions.BlurNormalFast(TPic1, 5, Nothing, ChannelMask.All_Channels)
        End If
        ' Blends the saved copy of TPic1 back at (0,0) through the entry-time mask, so the shape's
        ' face shows the original pixels over the coloured layers; no blend-mode argument is given
        ' here.
        SBM.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TPic4Org, TPic3, , , TPicMsk1.Width, TPicMsk1.Height, , , , , , )
        If TPic3 IsNot Nothing Then
            TPic3.Dispose()
        End If
        TPic3 = Nothing
        If TPicLy1 IsNot Nothing Then
            TPicLy1.Dispose()
        End If
        TPicLy1 = Nothing
        If TPic4Org IsNot Nothing Then
            TPic4Org.Dispose()
        End If
        TPic4Org = Nothing
    End Sub
    ' ---------------------------
    Public Function GetDepth3D_DepthLevel(ByVal Def_DepthLevel As Integer, ByVal ResizeFactor As Single) As Integer
        'This function is used to check the best depth level for the given Resize size.
        '**********
        If ResizeFactor < 100 Then
            ' For ResizeFactor below 100, a line sets a minimum depth: -0.1875 × ResizeFactor +
            ' 26.875. ResizeFactor 90 gives 10, so the default depth of 10 is kept; 80 gives
            ' 11.875, stored as 12; 50 gives 17.5, stored as 18 because the Integer conversion
            ' rounds halves to even. The result can only raise the level, not lower it.
            Dim M As Double = -0.1875
            Dim Y As Double = 26.875
            '**********
            Dim Mn = (M * ResizeFactor + Y)
            If Mn > Def_DepthLevel Then Def_DepthLevel = Mn
        End If
        ' A ResizeFactor of 100 or more returns Def_DepthLevel unchanged.
        Return Def_DepthLevel
    End Function
    ''' <summary>
    ''' Draws an outline around the shape. It fills TPic1 through the converted mask, then builds an
    ''' edge band from the mask in TPic4 and merges it into TPicMsk1, so the mask is returned
    ''' widened by the outline. An OutlineLevel of 3 or less and one above 3 take different
    ''' threshold and blur orders.
    ''' </summary>
    Public Sub ApplyOutlineContourEffect(ByRef TPic1 As Bitmap, _
                          ByRef TPicMsk1 As Bitmap, _
                          ByVal OutlineLevel As Integer, ByVal l_Outline_Opacity As Integer, _
                          Optional ByVal l_Outline_Color As Color = Nothing, _
                          Optional ByRef l_Outline_StyleHolder As Cls2010Styles = Nothing, _
                          Optional ByVal l_Quality As MdlBitmapFunctions.FilterQuality = _
                          MdlBitmapFunctions.FilterQuality.DrafQuality, _
                          Optional ByVal InvertOutline As Boolean = False, _
                           Optional ByVal Effect_BlendMode As VObj_BlendMode = _
            VObj_BlendMode.VObj_Blend_Normal, _
            Optional ByVal EffectDensity As Integer = 100, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional ByVal ThValue As Integer = 1, _
                          Optional ByVal l_EdgeFilterAlgorithm As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
        ' As in the glow, LowQualityThumb is False only for LowestQuality, so the True branches
        ' run for every other quality.
        Dim LowQualityThumb As Boolean = IIf(l_Quality = MdlBitmapFunctions.FilterQuality.LowestQuality, False, True)
        ' ApplyRim is the opacity threshold for the rim steps: with l_Outline_Opacity of 91 or
        ' more, the rim copy is scaled by opacity and the mask is cut down before the fill blend.
        Dim ApplyRim As Integer = 90
        Dim SBM As New ClassBitmapFunctions1
        Dim TPic4 As New Bitmap(TPic1.Width, TPic1.Height, Imaging.PixelFormat.Format24bppRgb)
        Dim GrPic4 As Graphics = Graphics.FromImage(TPic4)
        If l_Outline_Color = Nothing And l_Outline_StyleHolder Is Nothing Then
            l_Outline_Color = Color.FromArgb(255, 128, 255, 255)
        End If
        Dim MaskStyleBrush As Bitmap = Nothing
        If l_Outline_StyleHolder Is Nothing Or l_Outline_Color.ToArgb <> 0 Then
            Dim Br As New SolidBrush(l_Outline_Color)
            GrPic4.FillRectangle(Br, 0, 0, TPic4.Width, TPic4.Height)
        Else
            l_Outline_StyleHolder.SetPosStyler_Style_To_Bitmap(TPic4, 0, 0, TPic4.Width, TPic4.Height, _
                                                 CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, , )
            If l_Outline_StyleHolder.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor And _
                        l_Outline_StyleHolder.PosStyleType_m_Alpha = 255 Then
            Else
                MaskStyleBrush = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, Imaging.PixelFormat.Format24bppRgb)
                l_Outline_StyleHolder.SetPosStyler_Mask_To_Bitmap(MaskStyleBrush, 0, 0, MaskStyleBrush.Width, MaskStyleBrush.Height, , _
                                                    ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible)
            End If
        End If
        'Applay the countour lines on non-open levels
        If LowQualityThumb = True And CountourCurvesSet Is Nothing Then
            ' Runs outside LowestQuality when no curve set is given. A mask clone gets a fixed
            ' edge pass of 15 with the flag True and a box blur of 3, then opacity only above
            ' ApplyRim. It is merged into TPicMsk1 before the outline proper.
            Dim TPic5 As Bitmap = TPicMsk1.Clone
            EdgeDetectFast(TPic5, 15, Color.Black, True, ChannelMask.Blue_Channel, Nothing, 1, MdlBitmapFunctions.FilterQuality.LowestQuality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
            MdlBitmapFunctions.BlurNormalFast(TPic5, 3, Color.Black, ChannelMask.Blue_Channel)
            If l_Outline_Opacity > ApplyRim Then SBM.ApplyTmpAnuRlOpacityABS(TPic5, l_Outline_Opacity)
            BitBltHighValueFast(TPicMsk1, TPic5, 0, 0, TPicMsk1.Width, TPicMsk1.Height)
            If TPic5 IsNot Nothing Then TPic5.Dispose()
            TPic5 = Nothing
        End If
        ' Above ApplyRim (outside LowestQuality), the fill is blended through a converted clone,
        ' and TPicMsk1 is cut down with l_Outline_Opacity as the threshold. Otherwise the mask
        ' itself is converted for the blend and converted back.
        If LowQualityThumb = True And l_Outline_Opacity > ApplyRim Then
            Dim WorkingPic As Bitmap = TPicMsk1.Clone
            SBM.NegativeBitmap(WorkingPic)
            If l_Outline_Opacity > ApplyRim Then SBM.ApplayChannelCutDownTH(TPicMsk1, 0, l_Outline_Opacity)
            SBM.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TPic4, WorkingPic, 0, 0, TPic1.Width, TPic1.Height, , , , , MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode))
            If WorkingPic IsNot Nothing Then WorkingPic.Dispose()
            WorkingPic = Nothing
        Else
            SBM.NegativeBitmap(TPicMsk1)
            SBM.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TPic4, TPicMsk1, 0, 0, TPic1.Width, TPic1.Height, , , , , MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode))
            SBM.NegativeBitmap(TPicMsk1)
        End If
        ' With OutlineLevel 3 or less, the mask is auto-thresholded before it seeds TPic4; above
        ' 3, the unthresholded mask seeds TPic4 and the threshold follows. Either way TPicMsk1 is
        ' thresholded exactly once.
        If OutlineLevel <= 3 Then SBM.ApplayMaskChannelAutoTH(TPicMsk1, 0)
        ' Replaces the fill in TPic4 with the mask, from which the outline band is edge-detected.
        GrPic4.DrawImage(TPicMsk1, 0, 0, TPicMsk1.Width, TPicMsk1.Height)
        If OutlineLevel > 3 Then
            SBM.ApplayMaskChannelAutoTH(TPicMsk1, 0)
        End If
        ' Unlike in the glow, the curve set goes into the edge detection here rather than being
        ' rendered afterwards.
        EdgeDetectFast(TPic4, OutlineLevel, Color.Black, , ChannelMask.Blue_Channel, CountourCurvesSet, ThValue, l_Quality, l_EdgeFilterAlgorithm)
        ' For outlines thicker than 3 outside LowestQuality, the band and a clone of it are each
        ' box-blurred with radius 3, and the clone is added back with AddBitmaps.
        If LowQualityThumb = True AndAlso OutlineLevel > 3 Then
            Dim TPic5 As Bitmap = TPic4.Clone
            MdlBitmapFunctions.BlurNormalFast(TPic4, 3, Color.Black, ChannelMask.Blue_Channel)
            MdlBitmapFunctions.BlurNormalFast(TPic5, 3, Color.Black, ChannelMask.Blue_Channel)
            SBM.AddBitmaps(TPic4, TPic5)
            If TPic5 IsNot Nothing Then TPic5.Dispose()
            TPic5 = Nothing
        End If
        ' This opacity call takes the complement: opacity 200 passes 55 to ApplyTmpAnuRlOpacity,
        ' whereas the shadows pass their value directly to the ABS variant.
        If l_Outline_Opacity > 0 Then SBM.ApplyTmpAnuRlOpacity(TPic4, 255 - l_Outline_Opacity)
        ' The current mask is merged into the band first, and the band is merged back into
        ' TPicMsk1 later, so the returned mask covers both the shape and the outline.
        BitBltHighValueFast(TPic4, TPicMsk1, 0, 0, TPicMsk1.Width, TPicMsk1.Height)
        If MaskStyleBrush IsNot Nothing Then BitBltLowValueFast(TPic4, MaskStyleBrush, 0, 0, TPic4.Width, TPic4.Height)
        ' The inversion runs after the style map has been merged, so it also acts on that map's
        ' contribution to the band.
        If InvertOutline = True Then
            SBM.NegativeBitmap(TPic4, 0)
        End If
        '--------------------
        If EffectDensity < 100 Then
            Dim ApplyValue As Int32 = 255 - ((EffectDensity / 100) * 255)
            If ApplyValue > 2 Then
                If SBM.ApplyBrushDensity(TPic4, ApplyValue) > 0 Then
                End If
            End If
        End If
        ' This merge is what widens the caller's mask by the outline band.
        BitBltHighValueFast(TPicMsk1, TPic4, 0, 0, TPicMsk1.Width, TPicMsk1.Height)
        ' Thin outlines outside LowestQuality get a final box blur of 5 on all channels of
        ' TPicMsk1, followed by a cut-down at 85.
        If LowQualityThumb AndAlso OutlineLevel <= 3 Then
            MdlBitmapFunctions.BlurNormalFast(TPicMsk1, 5, Nothing, ChannelMask.All_Channels)
            SBM.ApplayChannelCutDownTH(TPicMsk1, 0, 85)
        End If

        If TPic4 IsNot Nothing Then
            TPic4.Dispose()
            TPic4 = Nothing
        End If
        If MaskStyleBrush IsNot Nothing Then
            MaskStyleBrush.Dispose()
            MaskStyleBrush = Nothing
        End If
    End Sub
    ' ---------------------------
    Public Sub ApplyInlineContourEffect(ByRef TPic1 As Bitmap, _
                                       ByRef TPicMsk1 As Bitmap, _
                                       ByVal InlineLevel As Integer, ByVal l_Inline_Opacity As Integer, _
                                       Optional ByVal l_Inline_Color As Color = Nothing, _
                                       Optional ByRef l_Inline_StyleHolder As Cls2010Styles = Nothing, _
                                       Optional ByVal l_Quality As MdlBitmapFunctions.FilterQuality = _
                                       MdlBitmapFunctions.FilterQuality.DrafQuality, _
                                       Optional ByVal Effect_BlendMode As VObj_BlendMode = _
            VObj_BlendMode.VObj_Blend_Normal, _
            Optional ByVal EffectDensity As Integer = 100, _
                                       Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional ByVal ThValue As Integer = 1, _
                          Optional ByVal l_EdgeFilterAlgorithm As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
        ' Draws a contour line inside the shape. TPicMsk1 is only cloned, so the mask comes back
        ' unchanged, and the only output is the fill blended into TPic1 through TPic3. As
        ' elsewhere, LowQualityThumb is False only for LowestQuality.
        Dim LowQualityThumb As Boolean = IIf(l_Quality = MdlBitmapFunctions.FilterQuality.LowestQuality, False, True)
        Dim SBM As New ClassBitmapFunctions1
        Dim inlinePic2 As New Bitmap(TPic1.Width, TPic1.Height, Imaging.PixelFormat.Format24bppRgb)
        Dim GrinlinePic2 As Graphics = Graphics.FromImage(inlinePic2)
        If l_Inline_Color = Nothing And l_Inline_StyleHolder Is Nothing Then
            l_Inline_Color = Color.FromArgb(255, 128, 255, 255)
        End If
        Dim MaskStyleBrush As Bitmap = Nothing
        If l_Inline_StyleHolder Is Nothing Or l_Inline_Color.ToArgb <> 0 Then
            Dim Br As New SolidBrush(l_Inline_Color)
            GrinlinePic2.FillRectangle(Br, 0, 0, inlinePic2.Width, inlinePic2.Height)
        Else
            l_Inline_StyleHolder.SetPosStyler_Style_To_Bitmap(inlinePic2, 0, 0, inlinePic2.Width, inlinePic2.Height, _
                                                 CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, , )
            If l_Inline_StyleHolder.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor And _
                        l_Inline_StyleHolder.PosStyleType_m_Alpha = 255 Then
            Else
                MaskStyleBrush = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, Imaging.PixelFormat.Format24bppRgb)
                l_Inline_StyleHolder.SetPosStyler_Mask_To_Bitmap(MaskStyleBrush, 0, 0, MaskStyleBrush.Width, MaskStyleBrush.Height, , _
                                                    ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible)
            End If
        End If
        ' The contour is edge-detected on a converted clone of the mask, with the curve set passed
        ' in, then cut down at 128 with the first optional argument left at its default.
        Dim TPic3 As Bitmap = TPicMsk1.Clone
        SBM.NegativeBitmap(TPic3)
        EdgeDetectFast(TPic3, InlineLevel, Color.Black, , ChannelMask.Blue_Channel, CountourCurvesSet, ThValue, l_Quality, l_EdgeFilterAlgorithm)
        SBM.ApplayChannelCutDownTH(TPic3, , 128)
        ' Outside LowestQuality, a second converted and auto-thresholded clone is merged into the
        ' contour. The result and a copy are each box-blurred with radius 5 and added together, as
        ' the outline does with radius 3.
        If LowQualityThumb = True Then
            Dim TPic4 As Bitmap = TPicMsk1.Clone
            SBM.NegativeBitmap(TPic4, 0)
            SBM.ApplayMaskChannelAutoTH(TPic4, 0)
            BitBltHighValueFast(TPic3, TPic4, 0, 0, TPicMsk1.Width, TPicMsk1.Height)
            If TPic4 IsNot Nothing Then TPic4.Dispose()
            TPic4 = Nothing
            Dim TPic5 As Bitmap = TPic3.Clone
            MdlBitmapFunctions.BlurNormalFast(TPic3, 5, Color.Black, ChannelMask.Blue_Channel)
            MdlBitmapFunctions.BlurNormalFast(TPic5, 5, Color.Black, ChannelMask.Blue_Channel)
            SBM.AddBitmaps(TPic3, TPic5)
            If TPic5 IsNot Nothing Then TPic5.Dispose()
            TPic5 = Nothing
        End If
        ' The style map is merged using inlinePic2's size, which is TPic1's, while TPic3 has the
        ' mask's size; the two sizes are expected to match.
        If MaskStyleBrush IsNot Nothing Then BitBltLowValueFast(TPic3, MaskStyleBrush, 0, 0, inlinePic2.Width, inlinePic2.Height)
        ' Complementary opacity as in the outline: l_Inline_Opacity 200 passes 55.
        If l_Inline_Opacity > 0 Then SBM.ApplyTmpAnuRlOpacity(TPic3, 255 - l_Inline_Opacity)
        '--------------------
        If EffectDensity < 100 Then
            Dim ApplyValue As Int32 = 255 - ((EffectDensity / 100) * 255)
            If ApplyValue > 2 Then
                If SBM.ApplyBrushDensity(TPic3, ApplyValue) > 0 Then
                End If
            End If
        End If

        ' Blends the fill through the finished contour at (0,0) over TPic1's full size, with the
        ' caller's blend mode.
        SBM.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, inlinePic2, TPic3, 0, 0, TPic1.Width, TPic1.Height, , , , , MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode))
        If TPic3 IsNot Nothing Then
            TPic3.Dispose()
        End If
        TPic3 = Nothing
        If inlinePic2 IsNot Nothing Then
            inlinePic2.Dispose()
            inlinePic2 = Nothing
        End If

        If MaskStyleBrush IsNot Nothing Then
            MaskStyleBrush.Dispose()
            MaskStyleBrush = Nothing
        End If
    End Sub
    ' ---------------------------
    Public Sub ApplyInnerGlowEffect(ByRef TPic1 As Bitmap, _
                                  ByRef TPicMsk1 As Bitmap, _
                                  ByVal InnerGlowLevel As Integer, ByVal InnerGlow_Opacity As Integer, Optional ByVal InnerGlow_Blur As Long = 9, Optional ByVal EffectIntensity As Long = 0, _
                                  Optional ByVal l_Inline_Color As Color = Nothing, _
                                  Optional ByRef l_Inline_StyleHolder As Cls2010Styles = Nothing, _
                                  Optional ByVal l_Quality As MdlBitmapFunctions.FilterQuality = _
                                  MdlBitmapFunctions.FilterQuality.DrafQuality, Optional ByVal EffectAngle As Effects_Directions = Effects_Directions.EffectDirection_All, _
                                  Optional ByVal DirectionRadiusSize As Double = -1, Optional ByVal InvertInnerGlow As Boolean = False, _
                                  Optional ByVal InnerLightLevel As Long = 50, Optional ByVal Effect_BlendMode As VObj_BlendMode = _
                                  VObj_BlendMode.VObj_Blend_Normal, Optional ByVal EffectDensity As Integer = 100, _
                                  Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional ByVal ThValue As Integer = 1, _
                          Optional ByVal l_EdgeFilterAlgorithm As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
        ' Adds a glow inside the shape; TPicMsk1 is only cloned. The glow mask comes from edge
        ' detection on a converted clone, merged with a second converted clone and blurred. It is
        ' then shaped by fixed and caller-set light steps before the fill is blended into TPic1 at
        ' an optional directional offset. LowQualityThumb is False only for LowestQuality.
        Dim LowQualityThumb As Boolean = IIf(l_Quality = MdlBitmapFunctions.FilterQuality.LowestQuality, False, True)
        Dim SBM As New ClassBitmapFunctions1
        Dim inlinePic2 As New Bitmap(TPic1.Width, TPic1.Height, Imaging.PixelFormat.Format24bppRgb)
        Dim GrinlinePic2 As Graphics = Graphics.FromImage(inlinePic2)
        If l_Inline_Color = Nothing And l_Inline_StyleHolder Is Nothing Then
            l_Inline_Color = Color.FromArgb(255, 128, 255, 255)
        End If
        Dim MaskStyleBrush As Bitmap = Nothing
        If l_Inline_StyleHolder Is Nothing Or l_Inline_Color.ToArgb <> 0 Then
            Dim Br As New SolidBrush(l_Inline_Color)
            GrinlinePic2.FillRectangle(Br, 0, 0, inlinePic2.Width, inlinePic2.Height)
        Else
            l_Inline_StyleHolder.SetPosStyler_Style_To_Bitmap(inlinePic2, 0, 0, inlinePic2.Width, inlinePic2.Height, _
                                                 CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, , )
            If l_Inline_StyleHolder.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor And _
                        l_Inline_StyleHolder.PosStyleType_m_Alpha = 255 Then
            Else
                MaskStyleBrush = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, Imaging.PixelFormat.Format24bppRgb)
                l_Inline_StyleHolder.SetPosStyler_Mask_To_Bitmap(MaskStyleBrush, 0, 0, MaskStyleBrush.Width, MaskStyleBrush.Height, , _
                                                    ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible)
            End If
        End If
        Dim TPic3 As Bitmap = TPicMsk1.Clone
        SBM.NegativeBitmap(TPic3)
        ' InnerGlowLevel drives the edge detection; the curve set is not passed here but rendered
        ' after the light steps.
        EdgeDetectFast(TPic3, InnerGlowLevel, Color.Black, , ChannelMask.Blue_Channel, Nothing, ThValue, l_Quality, l_EdgeFilterAlgorithm)
        Dim TPic4 As Bitmap = TPicMsk1.Clone
        SBM.NegativeBitmap(TPic4, 0)
        ' Merges a second converted clone into the detected edge before blurring, so the glow mask
        ' covers the converted mask area as well as the edge.
        BitBltHighValueFast(TPic3, TPic4, 0, 0, TPicMsk1.Width, TPicMsk1.Height)

        If TPic4 IsNot Nothing Then
            TPic4.Dispose()
        End If
        TPic4 = Nothing
        ' Outside LowestQuality the Gaussian routine takes InnerGlow_Blur unchanged, and at
        ' LowestQuality the box routine takes the same value, unlike the outer glow, which scales
        ' the blur for each routine.
        If LowQualityThumb = True Then
            MdlBitmapFunctions.BlurGaussianFast(InnerGlow_Blur, TPic3, Color.White, ChannelMask.Blue_Channel)
        Else
            MdlBitmapFunctions.BlurNormalFast(TPic3, InnerGlow_Blur, Color.White, ChannelMask.Blue_Channel)
        End If
        ' The inversion comes before the light steps, so those steps act on the inverted mask.
        If InvertInnerGlow = True Then
            SBM.NegativeBitmap(TPic3, 0)
        End If
        ' The fixed intensity of -25 always runs. InnerLightLevel is then passed negated to the
        ' ABS opacity routine, so the default of 50 passes -50.
        SBM.ApplyEffectIntensity(TPic3, -25)
        SBM.ApplyTmpAnuRlOpacityABS(TPic3, -InnerLightLevel)
        If CountourCurvesSet IsNot Nothing Then
            CountourCurvesSet.RenderSet(TPic3, Nothing, CurveRenderMode.RenderAlways)
        End If
        If MaskStyleBrush IsNot Nothing Then BitBltLowValueFast(TPic3, MaskStyleBrush, 0, 0, inlinePic2.Width, inlinePic2.Height)
        ' Complementary opacity: InnerGlow_Opacity 200 passes 55.
        If InnerGlow_Opacity > 0 Then SBM.ApplyTmpAnuRlOpacity(TPic3, 255 - InnerGlow_Opacity)
        Dim Xn As Integer = 0
        Dim Yn As Integer = 0
        ' The directional offset follows the outer glow's rule, with r defaulting to
        ' InnerGlowLevel / 2: for InnerGlowLevel 8 and enum value 0, Xn = 0 and Yn = -4.
        If EffectAngle <> Effects_Directions.EffectDirection_All Then
            Dim rDirectionRadiusSize As Double
            Dim EffectAngleRad = CDbl(EffectAngle) * Math.PI / 180
            If DirectionRadiusSize = -1 Then
                rDirectionRadiusSize = CDbl(InnerGlowLevel / 2)
            Else
                rDirectionRadiusSize = DirectionRadiusSize
            End If
            Xn = -rDirectionRadiusSize * Math.Sin(EffectAngleRad)
            Yn = -rDirectionRadiusSize * Math.Cos(EffectAngleRad)
        End If
        '--------------------
        If EffectDensity < 100 Then
            Dim ApplyValue As Int32 = 255 - ((EffectDensity / 100) * 255)
            If ApplyValue > 2 Then
                If SBM.ApplyBrushDensity(TPic3, ApplyValue) > 0 Then

                End If
            End If
        End If
        ' The offset moves where the glow mask lands in TPic1; the mask bitmap itself is not
        ' shifted.
        SBM.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, inlinePic2, TPic3, Xn, Yn, TPic1.Width, TPic1.Height, , , , , MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode))
        If TPic3 IsNot Nothing Then
            TPic3.Dispose()
        End If
        TPic3 = Nothing
        If EffectIntensity <> 0 Then
            ' EffectIntensity, a Long here, acts on TPic1 after the blend, so it changes the glow
            ' colour as well as the image.
            SBM.ApplyEffectIntensity(TPic1, EffectIntensity)
        End If
        If inlinePic2 IsNot Nothing Then
            inlinePic2.Dispose()
        End If
        inlinePic2 = Nothing
        If MaskStyleBrush IsNot Nothing Then
            MaskStyleBrush.Dispose()
            MaskStyleBrush = Nothing
        End If
    End Sub
    ' ---------------------------
    Public Sub ApplyEmbossEffect(ByRef TPic1 As Bitmap, _
                               ByRef TPicMsk1 As Bitmap, Optional ByVal EmbossEffectType As EmbossType = EmbossType.ClassicEmboss, Optional ByVal EmbossStyle As Cls2010Styles = Nothing, Optional ByVal EmbossLevel As Integer = 9, _
                               Optional ByVal EffectAngle As Single = 225, Optional ByVal EmbossLight As Integer = 0, Optional ByVal EmbossIntensity As Integer = 0, Optional ByVal EmbossCountours As Integer = 1, Optional ByVal EmbossCountoursThicknessONLevel As Integer = 5, Optional ByVal EmbossCountoursThicknessOFFLevel As Integer = 5, _
                               Optional ByVal EmbossOpacity As Integer = 0, Optional ByVal EmbossMargins As Integer = 0, Optional ByVal Effect_BlendMode As VObj_BlendMode = _
            VObj_BlendMode.VObj_Blend_Normal, _
            Optional ByVal EffectDensity As Integer = 100, Optional ByVal l_Quality As MdlBitmapFunctions.FilterQuality = _
                               MdlBitmapFunctions.FilterQuality.DrafQuality, Optional ByVal MarginSmoothFactor As Integer = 0, Optional ByVal CountoursSmoothFactor As Integer = 0, Optional ByVal InvertEbmoss As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional ByVal ThValue As Integer = 1 _
                                  , Optional ByVal l_EdgeFilterAlgorithm As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect, Optional ByVal CurveSetRenderTiming As Integer = 0)


        ' Builds a relief map in TPic3 from a mask clone, working on the blue channel only. The
        ' steps are optional alternating contour passes, a blur, optional margins and curves, then
        ' a directional convolution built from EffectAngle. The relief is limited by the mask and
        ' blended into TPic1 in one of three ways chosen by EmbossEffectType. TPicMsk1 is only
        ' read, and LowQualityThumb is False only for LowestQuality.
        Dim LowQualityThumb As Boolean = IIf(l_Quality = MdlBitmapFunctions.FilterQuality.LowestQuality, False, True)
        Dim SBM As New ClassBitmapFunctions1
        Dim Embossblur = EmbossLevel
        Dim TPic3 As Bitmap = TPicMsk1.Clone
        ' Opaque blue is the colour argument for the edge and blur passes, matching the blue-only
        ' channel mask used throughout the relief steps.
        Dim l_EmbossColor As Color = Color.FromArgb(255, 0, 0, 255)
        Dim BlueChannelOnly As MdlBitmapFunctions.ChannelMask = ChannelMask.Blue_Channel
        ' With more than one contour, odd passes use the ON thickness and even passes the OFF
        ' thickness, so 3 contours run ON, OFF, ON. A value of 1 or less skips the loop.
        If EmbossCountours > 1 Then
            For i = 1 To EmbossCountours
                ' Int(i / 2) differs from i / 2 exactly when i is odd.
                If Int(i / 2) <> i / 2 Then
                    EdgeDetectFast(TPic3, EmbossCountoursThicknessONLevel, l_EmbossColor, , BlueChannelOnly, , ThValue, l_Quality, l_EdgeFilterAlgorithm)
                Else
                    EdgeDetectFast(TPic3, EmbossCountoursThicknessOFFLevel, l_EmbossColor, , BlueChannelOnly, , ThValue, l_Quality, l_EdgeFilterAlgorithm)
                End If
                ' When CountoursSmoothFactor is positive, each contour pass is smoothed with a
                ' Gaussian of that radius, with black as the colour argument.
                If CountoursSmoothFactor > 0 Then MdlBitmapFunctions.BlurGaussianFast(CountoursSmoothFactor, TPic3, Color.Black, BlueChannelOnly)
            Next
        End If
        ' Outside LowestQuality the Gaussian takes EmbossLevel as is. At LowestQuality the box
        ' radius is Int(EmbossLevel / 3), at least 1: 9 gives 3, and 2 gives 0, which is raised to
        ' 1.
        If LowQualityThumb = True Then
            MdlBitmapFunctions.BlurGaussianFast(Embossblur, TPic3, l_EmbossColor, BlueChannelOnly)
        Else
            MdlBitmapFunctions.BlurNormalFast(TPic3, IIf(Int(Embossblur / 3) < 1, 1, Int(Embossblur / 3)), l_EmbossColor, BlueChannelOnly)
        End If
        ' Margins are edge-detected from a fresh mask clone with the flag True, converted, and
        ' merged into the relief with BitBltLowValueFast, then optionally smoothed by
        ' MarginSmoothFactor.
        If EmbossMargins > 0 Then
            Dim TPic5 As Bitmap = TPicMsk1.Clone
            EdgeDetectFast(TPic5, EmbossMargins, l_EmbossColor, True, BlueChannelOnly, , ThValue, l_Quality, l_EdgeFilterAlgorithm)
            SBM.NegativeBitmap(TPic5)
            BitBltLowValueFast(TPic3, TPic5, 0, 0, TPic5.Width, TPic5.Height)
            TPic5.Dispose()
            TPic5 = Nothing

            If MarginSmoothFactor > 0 Then
                MdlBitmapFunctions.BlurGaussianFast(MarginSmoothFactor, TPic3, Color.Black, BlueChannelOnly)
            End If
            ' A full garbage collection is forced after the margin bitmap has been disposed.
            GC.Collect()
        End If


        ' CurveSetRenderTiming 0 renders the curve set before the convolution and 1 renders it
        ' after; any other value skips the curve set.
        If CurveSetRenderTiming = 0 Then
            If CountourCurvesSet IsNot Nothing Then
                CountourCurvesSet.RenderSet(TPic3, Nothing, CurveRenderMode.RenderAlways)
            End If
        End If

        If InvertEbmoss = True Then
            SBM.NegativeBitmap(TPic3)
        End If
        If EmbossIntensity <> 0 Then
            SBM.ApplyEffectIntensity(TPic3, EmbossIntensity)
        End If

        ' l_Quality is compared by its numeric value: qualities above 1 get an extra box blur of 5
        ' before the convolution, and qualities above 2 get another one after it.
        If l_Quality > 1 Then
            MdlBitmapFunctions.BlurNormalFast(TPic3, 5, , BlueChannelOnly)
        End If
        ' Kernel size by quality is 3 for the two lowest, then 5, 7, 9 and 11; a value not listed
        ' keeps the initial 3.
        Dim BlendMatrix As Integer = 3
        Select Case l_Quality
            Case MdlBitmapFunctions.FilterQuality.LowestQuality
                BlendMatrix = 3
            Case MdlBitmapFunctions.FilterQuality.DrafQuality
                BlendMatrix = 3
            Case MdlBitmapFunctions.FilterQuality.LowQuality
                BlendMatrix = 5
            Case MdlBitmapFunctions.FilterQuality.MediumQuality
                BlendMatrix = 7
            Case MdlBitmapFunctions.FilterQuality.HighQuality
                BlendMatrix = 9
            Case MdlBitmapFunctions.FilterQuality.HighestQuality
                BlendMatrix = 11
        End Select
        ' Integer half of the size, which is the index of the middle row and column: 9 gives 4, 11
        ' gives 5.
        Dim Blend_d As Integer = Int(BlendMatrix / 2)
        ' Blendmatrix=3, Blend_d=1
        ' Blendmatrix=5, Blend_d=2
        ' Blendmatrix=7, Blend_d=3
        ' flatten matrix for filteration
        ' Create an array that will hold the convolution filter
        Dim BlendMatrix1() As Single
        ' The kernel is a flat row-major array of size × size Singles, all zero at the start. Only
        ' its four corners, the four edge midpoints and the centre are set below, so larger
        ' kernels place the same nine weights farther apart.
        ReDim BlendMatrix1((BlendMatrix * BlendMatrix) - 1)
        'Then initialize the array to zeroes:
        For X = 0 To UBound(BlendMatrix1)
            BlendMatrix1(X) = 0
        Next
        'presetConvolutionFilter 
        Dim EffectAngle_36 As Single
        Dim CellSingle As Single = 1 - 0
        ' EffectAngle_36 is the fraction through the current 45-degree sector: 240 gives 15 / 45 ≈
        ' 0.333, and any multiple of 45 gives 0.
        EffectAngle_36 = EffectAngle Mod 45
        EffectAngle_36 = EffectAngle_36 / 45
        ' Each 45-degree range sets the nine weights, and the fraction moves four of them
        ' gradually within the range. For the default 225 the fraction is 0, and the 3×3 kernel
        ' reads, by rows, -1 -1 -1 / 1 0 -1 / 1 1 1, which sums to 0.
        Select Case EffectAngle
            ' Index map: 0, Blend_d and size-1 are the top row's left, middle and right cells;
            ' Blend_d × size, plus Blend_d, and (Blend_d + 1) × size - 1 are the middle row's
            ' left, centre and right; (size-1) × size onward is the bottom row.
            Case 0 To 44
                BlendMatrix1(0) = 1 - EffectAngle_36
                BlendMatrix1(Blend_d) = 1
                BlendMatrix1(BlendMatrix - 1) = 1 + EffectAngle_36

                BlendMatrix1((Blend_d * BlendMatrix)) = 1
                BlendMatrix1((Blend_d * BlendMatrix) + Blend_d) = 0
                BlendMatrix1(((Blend_d + 1) * BlendMatrix) - 1) = -1

                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + 0)) = (-1 - EffectAngle_36)
                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + Blend_d)) = -1
                BlendMatrix1(BlendMatrix * BlendMatrix - 1) = (-1 + EffectAngle_36)
            Case 45 To 89
                BlendMatrix1(0) = (1)
                BlendMatrix1(Blend_d) = (1 - EffectAngle_36)
                BlendMatrix1(BlendMatrix - 1) = (1)

                BlendMatrix1((Blend_d * BlendMatrix)) = (-1 - EffectAngle_36)
                BlendMatrix1(Blend_d * BlendMatrix + Blend_d) = (0)
                BlendMatrix1(((Blend_d + 1) * BlendMatrix - 1)) = (1 + EffectAngle_36)

                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + 0)) = (-1)
                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + Blend_d)) = (-1 + EffectAngle_36)
                BlendMatrix1(BlendMatrix * BlendMatrix - 1) = (-1)
            Case 90 To 134
                BlendMatrix1(0) = (-1 - EffectAngle_36)
                BlendMatrix1(Blend_d) = (1)
                BlendMatrix1(BlendMatrix - 1) = (1 - EffectAngle_36)

                BlendMatrix1((Blend_d * BlendMatrix)) = (-1)
                BlendMatrix1(((Blend_d * BlendMatrix) + Blend_d)) = (0)
                BlendMatrix1(((Blend_d + 1) * BlendMatrix) - 1) = (1)

                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + 0)) = (-1 + EffectAngle_36)
                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + Blend_d)) = (-1)
                BlendMatrix1(BlendMatrix * BlendMatrix - 1) = (1 + EffectAngle_36)
            Case 135 To 179
                BlendMatrix1(0) = (-1)
                BlendMatrix1(Blend_d) = (-1 - EffectAngle_36)
                BlendMatrix1(BlendMatrix - 1) = (1)

                BlendMatrix1((Blend_d * BlendMatrix)) = (-1 + EffectAngle_36)
                BlendMatrix1(((Blend_d * BlendMatrix) + Blend_d)) = (0)
                BlendMatrix1(((Blend_d + 1) * BlendMatrix) - 1) = (1 - EffectAngle_36)

                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + 0)) = (-1)
                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + Blend_d)) = (1 + EffectAngle_36)
                BlendMatrix1(BlendMatrix * BlendMatrix - 1) = (1)
            Case 180 To 224
                BlendMatrix1(0) = (-1 + EffectAngle_36)
                BlendMatrix1(Blend_d) = (-1)
                BlendMatrix1(BlendMatrix - 1) = (-1 - EffectAngle_36)

                BlendMatrix1((Blend_d * BlendMatrix)) = (-1)
                BlendMatrix1(((Blend_d * BlendMatrix) + Blend_d)) = (0)
                BlendMatrix1(((Blend_d + 1) * BlendMatrix) - 1) = (1)

                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + 0)) = (1 + EffectAngle_36)
                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + Blend_d)) = (1)
                BlendMatrix1(BlendMatrix * BlendMatrix - 1) = (1 - EffectAngle_36)
            ' For 240, the top middle becomes -1 + 0.333 = -0.667, the middle left 1.333, the
            ' middle right -1.333 and the bottom middle 0.667; with the corners at -1, -1, 1 and
            ' 1, the sum stays 0.
            Case 225 To 269
                BlendMatrix1(0) = (-1)
                BlendMatrix1(Blend_d) = (-1 + EffectAngle_36)
                BlendMatrix1(BlendMatrix - 1) = (-1)

                BlendMatrix1((Blend_d * BlendMatrix)) = (1 + EffectAngle_36)
                BlendMatrix1(Blend_d * BlendMatrix + Blend_d) = (0)
                BlendMatrix1(((Blend_d + 1) * BlendMatrix) - 1) = (-1 - EffectAngle_36)

                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + 0)) = (1)
                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + Blend_d)) = (1 - EffectAngle_36)
                BlendMatrix1(BlendMatrix * BlendMatrix - 1) = (1)
            Case 270 To 314
                BlendMatrix1(0) = (1 + EffectAngle_36)
                BlendMatrix1(Blend_d) = (-1)
                BlendMatrix1(BlendMatrix - 1) = (-1 + EffectAngle_36)

                BlendMatrix1((Blend_d * BlendMatrix)) = (1)
                BlendMatrix1(((Blend_d * BlendMatrix) + Blend_d)) = (0)
                BlendMatrix1(((Blend_d + 1) * BlendMatrix) - 1) = (-1)

                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + 0)) = (1 - EffectAngle_36)
                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + Blend_d)) = (1)
                BlendMatrix1(BlendMatrix * BlendMatrix - 1) = (-1 - EffectAngle_36)
            ' This case also catches every angle of 360 or more; its top-left weight is
            ' CellSingle, which is 1.
            Case Is >= 315
                BlendMatrix1(0) = CellSingle
                BlendMatrix1(Blend_d) = 1 + EffectAngle_36
                BlendMatrix1(BlendMatrix - 1) = -1

                BlendMatrix1((Blend_d * BlendMatrix)) = 1 - EffectAngle_36
                BlendMatrix1((Blend_d * BlendMatrix) + Blend_d) = 0
                BlendMatrix1(((Blend_d + 1) * BlendMatrix) - 1) = -1 + EffectAngle_36

                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + 0)) = 1
                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + Blend_d)) = (-1 - EffectAngle_36)
                BlendMatrix1(BlendMatrix * BlendMatrix - 1) = -1
            ' Negative angles, and non-integer angles that fall between the listed ranges such as
            ' 44.5, reach Case Else, which uses the same weights as 0 To 44.
            Case Else
                BlendMatrix1(0) = (1 - EffectAngle_36)
                BlendMatrix1(Blend_d) = (1)
                BlendMatrix1(BlendMatrix - 1) = (1 + EffectAngle_36)

                BlendMatrix1((Blend_d * BlendMatrix)) = (1)
                BlendMatrix1(((Blend_d * BlendMatrix) + Blend_d)) = (0)
                BlendMatrix1(((Blend_d + 1) * BlendMatrix) - 1) = (-1)

                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + 0)) = (-1 - EffectAngle_36)
                BlendMatrix1(((BlendMatrix - 1) * BlendMatrix + Blend_d)) = (-1)
                BlendMatrix1(BlendMatrix * BlendMatrix - 1) = (-1 + EffectAngle_36)
        End Select

        Dim BlendDivisor As Single = 128 'Sum / Denominator multiplier, speeds up calculations.
        ' The kernel is pinned so its address stays fixed while AppalyFilter reads it through
        ' MatrixPointer; the Finally block releases the pin even if the filter throws.
        Dim MatrixHandle As Runtime.InteropServices.GCHandle = Runtime.InteropServices.GCHandle.Alloc(BlendMatrix1, Runtime.InteropServices.GCHandleType.Pinned)
        Dim MatrixPointer As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(BlendMatrix1, 0)
        ' TPic4 is a snapshot of TPic3 taken before filtering and passed alongside it to the
        ' filter, with the kernel size, the pointer and the divisor.
        Dim TPic4 As Bitmap = TPic3.Clone
        Try
            SBM.AppalyFilter(TPic4, TPic3, BlendMatrix, BlendMatrix, MatrixPointer, , BlendDivisor)
        Finally
            MatrixHandle.Free()
        End Try
        If TPic4 IsNot Nothing Then TPic4.Dispose()
        TPic4 = Nothing
        If l_Quality > 2 Then
            MdlBitmapFunctions.BlurNormalFast(TPic3, 5, , BlueChannelOnly)
        End If


        If CurveSetRenderTiming = 1 Then
            If CountourCurvesSet IsNot Nothing Then
                CountourCurvesSet.RenderSet(TPic3, Nothing, CurveRenderMode.RenderAlways)
            End If
        End If

        ' A non-zero EmbossLight goes to the ABS opacity routine with its own sign, after the
        ' convolution and the late curve pass.
        If EmbossLight <> 0 Then
            SBM.ApplyTmpAnuRlOpacityABS(TPic3, EmbossLight)
        End If
        ' Merges the untouched mask into the relief with BitBltLowValueFast over the mask's size,
        ' so the shape's mask limits the relief before any blend.
        BitBltLowValueFast(TPic3, TPicMsk1, 0, 0, TPicMsk1.Width, TPicMsk1.Height)
        ' TPicBL1 takes TPic3's size and pixel format, so it matches the relief for either role in
        ' the final blend.
        Dim TPicBL1 As New Bitmap(TPic3.Width, TPic3.Height, TPic3.PixelFormat)
        Dim MaskStyleBrush As Bitmap = Nothing
        ' SolidEmboss uses a flat grey layer: EmbossOpacity 55 gives 200 on all three channels.
        ' Density thins this layer, and the relief is copied from blue into green and red so it
        ' can act as the colour source.
        If EmbossEffectType = EmbossType.SolidEmboss Then
            Dim GTPicB1 As Graphics = Graphics.FromImage(TPicBL1)
            GTPicB1.FillRectangle(New SolidBrush(Color.FromArgb(255, 255 - EmbossOpacity, 255 - EmbossOpacity, 255 - EmbossOpacity)), 0, 0, TPicBL1.Width, TPicBL1.Height)
            If EffectDensity < 100 Then
                Dim ApplyValue As Int32 = 255 - ((EffectDensity / 100) * 255)
                If ApplyValue > 2 Then
                    If SBM.ApplyBrushDensity(TPicBL1, ApplyValue) > 0 Then
                    End If
                End If
            End If
            SBM.CopyBlueCHtoGreenAndRedCH(TPic3)
        Else
            ' Classic and style-overlay embosses take their fill from EmbossStyle. Without one, a
            ' local solid black style is created; because EmbossStyle is ByVal, the caller's
            ' variable stays Nothing.
            If EmbossStyle Is Nothing Then
                MdlMain.InstantSetSolidColorStyle(EmbossStyle, Color.FromArgb(255, 0, 0, 0))
            End If
            'work with transparency
            EmbossStyle.SetPosStyler_Style_To_Bitmap(TPicBL1, 0, 0, TPicBL1.Width, TPicBL1.Height, _
                                               CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full _
                                               )
            If EmbossStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor And _
                       EmbossStyle.PosStyleType_m_Alpha = 255 Then
            Else
                MaskStyleBrush = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, Imaging.PixelFormat.Format24bppRgb)
                EmbossStyle.SetPosStyler_Mask_To_Bitmap(MaskStyleBrush, 0, 0, MaskStyleBrush.Width, MaskStyleBrush.Height, , _
                                                    ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible)

            End If
            If MaskStyleBrush IsNot Nothing Then
                ' Same style-map merge as the other effects, with one extra trailing argument of 0
                ' passed to BitBltLowValueFast.
                BitBltLowValueFast(TPic3, MaskStyleBrush, 0, 0, MaskStyleBrush.Width, MaskStyleBrush.Height, 0, 0, 0)
            End If

            ' Complementary opacity: EmbossOpacity 200 passes 55 to the relief.
            If EmbossOpacity > 0 Then SBM.ApplyTmpAnuRlOpacity(TPic3, 255 - EmbossOpacity)

            If EffectDensity < 100 Then
                Dim ApplyValue As Int32 = 255 - ((EffectDensity / 100) * 255)
                If ApplyValue > 2 Then
                    If SBM.ApplyBrushDensity(TPic3, ApplyValue) > 0 Then
                    End If
                End If
            End If

        End If

        ' ClassicEmboss always blends with Multiply, whatever Effect_BlendMode is. SolidEmboss
        ' swaps the roles, with the relief as colour and the grey layer as mask.
        ' StyleOverlayEmboss uses the style as colour and the relief as mask with the caller's
        ' mode. Any other EmbossEffectType value blends nothing.
        Select Case EmbossEffectType
            Case EmbossType.ClassicEmboss
                SBM.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TPicBL1, TPic3, 0, 0, TPic1.Width, TPic1.Height, , , , , MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(VObj_BlendMode.VObj_Blend_Multiply))
            Case EmbossType.SolidEmboss
                SBM.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TPic3, TPicBL1, 0, 0, TPic1.Width, TPic1.Height, , , , , MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode))
            Case EmbossType.StyleOverlayEmboss
                SBM.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TPicBL1, TPic3, 0, 0, TPic1.Width, TPic1.Height, , , , , MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode))
        End Select
        If TPicBL1 IsNot Nothing Then
            TPicBL1.Dispose()
            TPicBL1 = Nothing
        End If
        If MaskStyleBrush IsNot Nothing Then
            MaskStyleBrush.Dispose()
            MaskStyleBrush = Nothing
        End If
        If TPic4 IsNot Nothing Then
            TPic4.Dispose()
            TPic4 = Nothing
        End If
        If TPic3 IsNot Nothing Then
            TPic3.Dispose()
            TPic3 = Nothing
        End If
        SBM = Nothing
    End Sub

    ''' <summary>
    ''' Bevels the inside of the shape. A converted, blurred clone of the mask serves as the bevel
    ''' mask, and the fore fill is blended into TPic1 through it at an offset toward EffectAngle.
    ''' For a directional bevel, the back fill is then blended through the same mask at the opposite
    ''' offset. TPicMsk1 is only read.
    ''' </summary>
    Sub ApplyBevelEffect(ByRef TPic1 As Bitmap, _
                     ByRef TPicMsk1 As Bitmap, _
                     ByVal InnerBevelLevel As Integer, ByVal InnerBevel_Opacity As Integer, Optional ByVal InnerBevel_Blur As Long = 9, _
                     Optional ByVal BevelEffectLight As Long = 0, _
                     Optional ByVal l_ForeColor As Color = Nothing, _
                     Optional ByRef l_ForeStyle As Cls2010Styles = Nothing, _
                     Optional ByVal l_BackColor As Color = Nothing, _
                     Optional ByRef l_BackStyle As Cls2010Styles = Nothing, _
                     Optional ByVal HighQuality As Boolean = False, _
                     Optional ByVal EffectAngle As Effects_Directions = Effects_Directions.EffectDirection_All, _
                     Optional ByVal DirectionRadiusSize As Double = -1, Optional ByVal InvertInnerBevel As Boolean = False, Optional ByVal InnerLightLevel As Long = 50, Optional ByVal Effect_BlendMode As VObj_BlendMode = _
                                  VObj_BlendMode.VObj_Blend_Normal, Optional ByVal UseSourceImageForBevelStyle As Boolean = False, Optional ByVal EffectDensity As Integer = 100, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing)


        Dim sbm As New ClassBitmapFunctions1

        ' Only the fore colour has a default; l_BackColor keeps Color.Empty when it is omitted.
        If l_ForeColor = Nothing And l_ForeStyle Is Nothing Then
            l_ForeColor = Color.FromArgb(255, 128, 255, 255)
        End If
        Dim TPic2 As Bitmap
        Dim g As Graphics
        Dim MaskStyleBrush As Bitmap = Nothing
        ' With UseSourceImageForBevelStyle, a clone of TPic1 is the fore layer, so the image's own
        ' pixels are blended back through the bevel mask at the offset, and no fore style map is
        ' built.
        If UseSourceImageForBevelStyle = False Then
            TPic2 = New Bitmap(TPic1.Width, TPic1.Height, Imaging.PixelFormat.Format24bppRgb)
            g = Graphics.FromImage(TPic2)
            If l_ForeStyle Is Nothing Or l_ForeColor.ToArgb <> 0 Then
                Dim Br As New SolidBrush(l_ForeColor)
                g.FillRectangle(Br, 0, 0, TPic2.Width, TPic2.Height)
            Else
                l_ForeStyle.SetPosStyler_Style_To_Bitmap(TPic2, 0, 0, TPic2.Width, TPic2.Height, _
                                                    CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full _
                                                    )
                If l_ForeStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor And _
                           l_ForeStyle.PosStyleType_m_Alpha = 255 Then
                Else
                    MaskStyleBrush = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, Imaging.PixelFormat.Format24bppRgb)
                    l_ForeStyle.SetPosStyler_Mask_To_Bitmap(MaskStyleBrush, 0, 0, MaskStyleBrush.Width, MaskStyleBrush.Height, , _
                                                       ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible)
                End If
            End If
        Else
            TPic2 = TPic1.Clone
        End If
        Dim BevelXn As Integer = 0
        Dim BevelYn As Integer = 0
        ' The offset follows the glow's rule, with r defaulting to InnerBevelLevel / 2:
        ' InnerBevelLevel 10 and enum value 90 give BevelXn = -5 and BevelYn = 0.
        If EffectAngle <> Effects_Directions.EffectDirection_All Then
            Dim rDirectionRadiusSize As Double
            Dim EffectAngleRad As Double = CDbl(EffectAngle) * Math.PI / 180
            If DirectionRadiusSize = -1 Then
                rDirectionRadiusSize = CDbl(InnerBevelLevel / 2)
            Else
                rDirectionRadiusSize = DirectionRadiusSize
            End If
            BevelXn = -rDirectionRadiusSize * Math.Sin(EffectAngleRad)
            BevelYn = -rDirectionRadiusSize * Math.Cos(EffectAngleRad)
        End If

        Dim InnerBevelSource As Bitmap = TPicMsk1.Clone

        ' The bevel mask starts as the converted clone, here with NegativeBitmap's one-argument
        ' form.
        sbm.NegativeBitmap(InnerBevelSource)
        ' HighQuality selects the Gaussian routine; both routines take InnerBevel_Blur, a Long,
        ' unchanged, with white as the colour argument.
        If HighQuality = True Then
            MdlBitmapFunctions.BlurGaussianFast(InnerBevel_Blur, InnerBevelSource, Color.White, ChannelMask.Blue_Channel)
        Else
            MdlBitmapFunctions.BlurNormalFast(InnerBevelSource, InnerBevel_Blur, Color.White, ChannelMask.Blue_Channel)
        End If

        ' A non-zero light value is applied twice, as ABS opacity with its own sign and as
        ' intensity with the opposite sign: 30 passes 30 and then -30.
        If BevelEffectLight <> 0 Then
            sbm.ApplyTmpAnuRlOpacityABS(InnerBevelSource, BevelEffectLight)
            sbm.ApplyEffectIntensity(InnerBevelSource, -BevelEffectLight)
        End If
        If CountourCurvesSet IsNot Nothing Then
            CountourCurvesSet.RenderSet(InnerBevelSource, Nothing, CurveRenderMode.RenderAlways)
        End If
        If MaskStyleBrush IsNot Nothing Then
            BitBltLowValueFast(InnerBevelSource, MaskStyleBrush, 0, 0, TPic2.Width, TPic2.Height, 0, 0)
        End If
        ' Complementary opacity: InnerBevel_Opacity 200 passes 55.
        If InnerBevel_Opacity > 0 Then sbm.ApplyTmpAnuRlOpacity(InnerBevelSource, 255 - InnerBevel_Opacity)
        '--------------------
        If EffectDensity < 100 Then
            Dim ApplyValue As Int32 = 255 - ((EffectDensity / 100) * 255)
            If ApplyValue > 2 Then
                If sbm.ApplyBrushDensity(InnerBevelSource, ApplyValue) > 0 Then
                End If
            End If
        End If
        ' First blend: the fore layer goes into TPic1 through the bevel mask at (BevelXn,
        ' BevelYn).
        sbm.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TPic2, InnerBevelSource, BevelXn, BevelYn, TPic1.Width, TPic1.Height, , , , , MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode))
        '--------------------
        If EffectAngle <> Effects_Directions.EffectDirection_All Then
            ' The fore layer, whether it was a fill or a clone of TPic1, is disposed and replaced
            ' by the back fill at TPic1's size.
            TPic2.Dispose()
            TPic2 = New Bitmap(TPic1.Width, TPic1.Height, Imaging.PixelFormat.Format24bppRgb)
            g = Graphics.FromImage(TPic2)
            ' If neither a back colour nor a back style is given, the brush is built from
            ' Color.Empty, whose ARGB is 0.
            If l_BackStyle Is Nothing Or l_BackColor.ToArgb <> 0 Then
                Dim Br As New SolidBrush(l_BackColor)
                g.FillRectangle(Br, 0, 0, TPic2.Width, TPic2.Height)
            Else
                l_BackStyle.SetPosStyler_Style_To_Bitmap(TPic2, 0, 0, TPic2.Width, TPic2.Height, _
                                                    CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full _
                                                    )
                ' A back style builds a fresh visibility map, replacing any fore-style map, which
                ' is disposed first.
                If MaskStyleBrush IsNot Nothing Then MaskStyleBrush.Dispose()
                MaskStyleBrush = New Bitmap(TPicMsk1.Width, TPicMsk1.Height, Imaging.PixelFormat.Format24bppRgb)
                l_BackStyle.SetPosStyler_Mask_To_Bitmap(MaskStyleBrush, 0, 0, MaskStyleBrush.Width, MaskStyleBrush.Height, , _
                                                       ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible)
            End If
            If EffectAngle <> Effects_Directions.EffectDirection_All Then
                ' The back pass turns the direction by 180 degrees, so value 90 becomes -90. A
                ' given DirectionRadiusSize is divided by 1.5, so 9 becomes 6; the default stays
                ' InnerBevelLevel / 2. For value 90 and radius 9, the back offset is Xn = -6 ×
                ' sin(-90°) = 6 and Yn = 0.
                EffectAngle -= 180
                Dim rDirectionRadiusSize As Double
                Dim EffectAngleRad As Double = CDbl(EffectAngle) * Math.PI / 180
                If DirectionRadiusSize = -1 Then
                    rDirectionRadiusSize = CDbl(InnerBevelLevel / 2)
                Else
                    DirectionRadiusSize = DirectionRadiusSize / 1.5
                    rDirectionRadiusSize = DirectionRadiusSize
                End If
                BevelXn = -rDirectionRadiusSize * Math.Sin(EffectAngleRad)
                BevelYn = -rDirectionRadiusSize * Math.Cos(EffectAngleRad)
            End If
            ' The same bevel mask is shifted the other way, so the fore and back fills land on
            ' opposite sides of the shape.
            sbm.PosAlphaMaskBlt24_WithZoom(TPic1, TPic1, TPic2, InnerBevelSource, BevelXn, BevelYn, TPic1.Width, TPic1.Height, , , , , MdlBitmapFunctions.GET_BlendModePOS24_API_VALUE(Effect_BlendMode))
        End If
        If InnerBevelSource IsNot Nothing Then
            InnerBevelSource.Dispose()
            InnerBevelSource = Nothing
        End If
        If TPic2 IsNot Nothing Then
            TPic2.Dispose()
            TPic2 = Nothing
        End If
        If MaskStyleBrush IsNot Nothing Then
            MaskStyleBrush.Dispose()
            MaskStyleBrush = Nothing
        End If
    End Sub
    '================================================================
    'New lens deflect matrix func
    '================================================================

    ''' <summary>
    ''' Pins both source-coordinate tables, so a native builder writes through addresses that
    ''' cannot move. FreeTables releases them.
    ''' </summary>
    Private Shared Function PinTables(ByVal TransformMatrix_xSrc(,) As Single, ByVal TransformMatrix_ySrc(,) As Single) As Runtime.InteropServices.GCHandle()
        Return New Runtime.InteropServices.GCHandle() {Runtime.InteropServices.GCHandle.Alloc(TransformMatrix_xSrc, Runtime.InteropServices.GCHandleType.Pinned), _
                                                       Runtime.InteropServices.GCHandle.Alloc(TransformMatrix_ySrc, Runtime.InteropServices.GCHandleType.Pinned)}
    End Function
    ''' <summary>
    ''' Accepts Nothing and skips unallocated handles, so it can run on an error path where pinning
    ''' never happened. Free acts on the loop's copy of each handle, so the array's entries still
    ''' report IsAllocated afterwards, and the same array must not be freed twice.
    ''' </summary>
    Private Shared Sub FreeTables(ByVal TableHandles() As Runtime.InteropServices.GCHandle)
        If TableHandles Is Nothing Then Exit Sub
        For Each TableHandle As Runtime.InteropServices.GCHandle In TableHandles
            If TableHandle.IsAllocated Then TableHandle.Free()
        Next
    End Sub

    ''' <summary>
    ''' Allocates fresh x and y tables of DesW × DesH Singles, discarding earlier contents, and has
    ''' Matrix_FillDefualtTransform write a starting transform through pinned pointers. Returns True
    ''' on success; an error jumps to ExitFunc, which frees any pins and returns False.
    ''' </summary>
    Public Function SetTransformMatrix(ByVal DesW As Integer, ByVal DesH As Integer, ByRef TransformMatrix_xSrc(,) As Single, ByRef TransformMatrix_ySrc(,) As Single) As Boolean
        'OK This function is used to create shared matrix values/picture source parm. This fixes the problem of consequence live picture change while using dynamic layers.
        On Error GoTo ExitFunc
        SetTransformMatrix = False
        ' ReDim without Preserve replaces the array, so a change of width is allowed here. Element
        ' (x, y) sits at x × DesH + y in memory: for DesW 4 and DesH 3 that is 12 Singles, with
        ' (1, 2) at offset 5.
        ReDim TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim TransformMatrix_ySrc(DesW - 1, DesH - 1)
        ' The tables are pinned before their addresses are taken, so the pointers stay valid while
        ' the fill routine writes through them.
        Dim TableHandles() As Runtime.InteropServices.GCHandle = PinTables(TransformMatrix_xSrc, TransformMatrix_ySrc)
        Dim MatrixPointer_xSrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim MatrixPointer_ySrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        Dim SBM As New ClassBitmapFunctions1

        SBM.Matrix_FillDefualtTransform(MatrixPointer_xSrc, MatrixPointer_ySrc, DesW, DesH)
        ' Pins are released before returning on the success path, and Return leaves the method
        ' before the ExitFunc label.
        FreeTables(TableHandles)
        Return True
ExitFunc:
        ' On error the function keeps the False set at the start; TableHandles is still Nothing if
        ' the error came before pinning, which FreeTables accepts.
        FreeTables(TableHandles)
    End Function
    ''' <summary>
    ''' Passes both tables, pinned, to Matrix_AddPerspectiveTransform together with the destination
    ''' and source sizes. The same resize, pin, call and unpin pattern repeats in every SetMatrix*
    ''' method below.
    ''' </summary>
    Public Sub SetMatrixPrespectiveTransform(ByVal SrcW As Integer, ByVal SrcH As Integer, ByVal DesW As Integer, ByVal DesH As Integer, ByRef TransformMatrix_xSrc(,) As Single, ByRef TransformMatrix_ySrc(,) As Single, ByVal PrespectiveX As Single, ByVal PrespectiveY As Single)

        ' ReDim Preserve keeps the values already in the tables, so the routine receives them.
        ' With existing tables only DesH, the last dimension, may change, because Preserve cannot
        ' resize the first dimension of a two-dimensional array; tables that are Nothing are
        ' simply created.
        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)
        Dim TableHandles() As Runtime.InteropServices.GCHandle = PinTables(TransformMatrix_xSrc, TransformMatrix_ySrc)
        Dim MatrixPointer_xSrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim MatrixPointer_ySrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        Dim SBM As New ClassBitmapFunctions1
        ' Both perspective amounts are passed negated: a PrespectiveX of 0.2 reaches the routine
        ' as -0.2.
        SBM.Matrix_AddPerspectiveTransform(MatrixPointer_xSrc, MatrixPointer_ySrc, DesW, DesH, SrcW, SrcH, -PrespectiveX, -PrespectiveY)
        FreeTables(TableHandles)

    End Sub
    ''' <summary>
    ''' Passes the swirl angle, offsets, ResizeFactor, RotateMode and HighQuality through unchanged
    ''' to Matrix_AddSwirlTransform.
    ''' </summary>
    Public Sub SetMatrixTransformSwirl(ByVal SrcW As Integer, ByVal SrcH As Integer, ByVal DesW As Integer, ByVal DesH As Integer, ByRef TransformMatrix_xSrc(,) As Single, ByRef TransformMatrix_ySrc(,) As Single, Optional ByVal AngleEffect As Single = 270, Optional ByVal OffX As Single = 0, Optional ByVal OffY As Single = 0, Optional ByVal ResizeFactor As Single = 1, Optional ByVal RotateMode As Integer = 0, Optional ByVal HighQuality As Integer = 0)

        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)
        Dim TableHandles() As Runtime.InteropServices.GCHandle = PinTables(TransformMatrix_xSrc, TransformMatrix_ySrc)
        Dim MatrixPointer_xSrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim MatrixPointer_ySrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        Dim SBM As New ClassBitmapFunctions1
        SBM.Matrix_AddSwirlTransform(MatrixPointer_xSrc, MatrixPointer_ySrc, DesW, DesH, SrcW, SrcH, AngleEffect, OffX, OffY, ResizeFactor, RotateMode, HighQuality)
        FreeTables(TableHandles)

    End Sub

    ''' <summary>
    ''' Same as the swirl method, plus TransformMode, WaveFreq and WaveAmplitude, all passed through
    ''' unchanged.
    ''' </summary>
    Public Sub SetMatrixTransformSwirlWAVE(ByVal SrcW As Integer, ByVal SrcH As Integer, ByVal DesW As Integer, ByVal DesH As Integer, ByRef TransformMatrix_xSrc(,) As Single, ByRef TransformMatrix_ySrc(,) As Single, Optional ByVal AngleEffect As Single = 270, Optional ByVal OffX As Single = 0, Optional ByVal OffY As Single = 0, Optional ByVal ResizeFactor As Single = 1, Optional ByVal RotateMode As Integer = 0, Optional ByVal TransformMode As Integer = 0, Optional ByVal WaveFreq As Double = 10, Optional ByVal WaveAmplitude As Double = 75, Optional ByVal HighQuality As Integer = 0)

        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)
        Dim TableHandles() As Runtime.InteropServices.GCHandle = PinTables(TransformMatrix_xSrc, TransformMatrix_ySrc)
        Dim MatrixPointer_xSrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim MatrixPointer_ySrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        Dim SBM As New ClassBitmapFunctions1
        SBM.Matrix_AddSwirlWAVETransform(MatrixPointer_xSrc, MatrixPointer_ySrc, DesW, DesH, SrcW, SrcH, AngleEffect, OffX, OffY, ResizeFactor, RotateMode, TransformMode, WaveFreq, WaveAmplitude, HighQuality)
        FreeTables(TableHandles)

    End Sub

    ''' <summary>
    ''' One WaveFreq and WaveAmplitude pair serves both axes here, while WaveModeX and WaveModeY are
    ''' set separately.
    ''' </summary>
    Sub SetMatrixTransformShearXY(ByVal SrcW As Integer, ByVal SrcH As Integer, ByVal DesW As Integer, ByVal DesH As Integer, ByRef TransformMatrix_xSrc(,) As Single, ByRef TransformMatrix_ySrc(,) As Single, Optional ByVal ShearXLevel As Single = 0, Optional ByVal ShearYLevel As Single = 0, _
                                Optional ByVal WaveModeX As CWaveMode = CWaveMode.Idle, _
                                Optional ByVal WaveModeY As CWaveMode = CWaveMode.Idle, _
                                Optional ByVal WaveFreq As Integer = 10, Optional ByVal WaveAmplitude As Integer = 10, Optional ByVal ResizeFactor As Single = 1)
        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)
        Dim TableHandles() As Runtime.InteropServices.GCHandle = PinTables(TransformMatrix_xSrc, TransformMatrix_ySrc)
        Dim MatrixPointer_xSrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim MatrixPointer_ySrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        Dim SBM As New ClassBitmapFunctions1
        ' ResizeFactor comes before the shear levels in this call, unlike its position in the
        ' method's own parameter list.
        SBM.Matrix_ShearXYTransform(MatrixPointer_xSrc, MatrixPointer_ySrc, DesW, DesH, SrcW, SrcH, ResizeFactor, ShearXLevel, ShearYLevel, WaveModeX, WaveFreq, WaveAmplitude, WaveModeY, WaveFreq, WaveAmplitude)
        FreeTables(TableHandles)
    End Sub

    ''' <summary>
    ''' Unlike the shear method, each axis gets its own frequency and amplitude pair.
    ''' </summary>
    Sub SetMatrixTransformWaveFlag(ByVal SrcW As Integer, ByVal SrcH As Integer, ByVal DesW As Integer, ByVal DesH As Integer, ByRef TransformMatrix_xSrc(,) As Single, ByRef TransformMatrix_ySrc(,) As Single, _
                                Optional ByVal WaveModeX As CWaveMode = CWaveMode.Idle, _
                                Optional ByVal WaveModeY As CWaveMode = CWaveMode.Idle, _
                                Optional ByVal WaveXFreq As Integer = 10, Optional ByVal WaveXAmplitude As Integer = 10, _
                                Optional ByVal WaveYFreq As Integer = 10, Optional ByVal WaveYAmplitude As Integer = 10, _
                                Optional ByVal ResizeFactor As Single = 1)
        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)
        Dim TableHandles() As Runtime.InteropServices.GCHandle = PinTables(TransformMatrix_xSrc, TransformMatrix_ySrc)
        Dim MatrixPointer_xSrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim MatrixPointer_ySrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        Dim SBM As New ClassBitmapFunctions1
        SBM.Matrix_WaveFlagTransform(MatrixPointer_xSrc, MatrixPointer_ySrc, DesW, DesH, SrcW, SrcH, ResizeFactor, WaveModeX, WaveXFreq, WaveXAmplitude, WaveModeY, WaveYFreq, WaveYAmplitude)
        FreeTables(TableHandles)
    End Sub

    ''' <summary>
    ''' Level, offsets and RadiusPre reach Matrix_TransformPinch unscaled.
    ''' </summary>
    Sub SetMatrixTransformPinch(ByVal SrcW As Integer, ByVal SrcH As Integer, ByVal DesW As Integer, ByVal DesH As Integer, ByRef TransformMatrix_xSrc(,) As Single, ByRef TransformMatrix_ySrc(,) As Single, _
                               Optional ByVal Level As Double = 50, Optional ByVal OffsetX As Integer = 0, Optional ByVal OffsetY As Integer = 0, Optional ByVal RadiusPre As Double = 100)

        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)
        Dim TableHandles() As Runtime.InteropServices.GCHandle = PinTables(TransformMatrix_xSrc, TransformMatrix_ySrc)
        Dim MatrixPointer_xSrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim MatrixPointer_ySrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)
        Dim SBM As New ClassBitmapFunctions1
        SBM.Matrix_TransformPinch(MatrixPointer_xSrc, MatrixPointer_ySrc, DesW, DesH, SrcW, SrcH, Level, OffsetX, OffsetY, RadiusPre)
        FreeTables(TableHandles)

    End Sub
    Sub SetMatrixTransformLens(ByVal SrcW As Integer, ByVal SrcH As Integer, ByVal DesW As Integer, ByVal DesH As Integer, ByRef TransformMatrix_xSrc(,) As Single, ByRef TransformMatrix_ySrc(,) As Single, _
                               Optional ByVal Level As Double = 50, Optional ByVal OffsetX As Integer = 0, Optional ByVal OffsetY As Integer = 0, Optional ByVal RadiusPre As Double = 100, Optional ByVal BgMode As Integer = 0)

        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)
        Dim TableHandles() As Runtime.InteropServices.GCHandle = PinTables(TransformMatrix_xSrc, TransformMatrix_ySrc)
        Dim MatrixPointer_xSrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim MatrixPointer_ySrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)
        Dim SBM As New ClassBitmapFunctions1

        ' Level is passed divided by 10, so the default of 50 arrives as 5; BgMode is passed
        ' through unchanged.
        SBM.Matrix_TransformLens(MatrixPointer_xSrc, MatrixPointer_ySrc, DesW, DesH, SrcW, SrcH, Level / 10, OffsetX, OffsetY, RadiusPre, BgMode)
        FreeTables(TableHandles)

    End Sub

    Sub SetMatrixTransformCelenderX(ByVal SrcW As Integer, ByVal SrcH As Integer, ByVal DesW As Integer, ByVal DesH As Integer, ByRef TransformMatrix_xSrc(,) As Single, ByRef TransformMatrix_ySrc(,) As Single, _
                               Optional ByVal Level As Double = 50, Optional ByVal OffsetX As Integer = 0, Optional ByVal RadiusPre As Double = 100)

        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)
        Dim TableHandles() As Runtime.InteropServices.GCHandle = PinTables(TransformMatrix_xSrc, TransformMatrix_ySrc)
        Dim MatrixPointer_xSrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim MatrixPointer_ySrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        Dim SBM As New ClassBitmapFunctions1
        ' Level is divided by 10 as in the lens, and only a horizontal offset is passed.
        SBM.Matrix_TransformCelenderX(MatrixPointer_xSrc, MatrixPointer_ySrc, DesW, DesH, SrcW, SrcH, Level / 10, OffsetX, RadiusPre)
        FreeTables(TableHandles)

    End Sub
    Sub SetMatrixTransformCelenderY(ByVal SrcW As Integer, ByVal SrcH As Integer, ByVal DesW As Integer, ByVal DesH As Integer, ByRef TransformMatrix_xSrc(,) As Single, ByRef TransformMatrix_ySrc(,) As Single, _
                                Optional ByVal Level As Double = 50, Optional ByVal OffsetY As Integer = 0, Optional ByVal RadiusPre As Double = 100)

        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)
        Dim TableHandles() As Runtime.InteropServices.GCHandle = PinTables(TransformMatrix_xSrc, TransformMatrix_ySrc)
        Dim MatrixPointer_xSrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim MatrixPointer_ySrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)
        Dim SBM As New ClassBitmapFunctions1
        ' This mirrors the X variant, passing only a vertical offset with Level divided by 10.
        SBM.Matrix_TransformCelenderY(MatrixPointer_xSrc, MatrixPointer_ySrc, DesW, DesH, SrcW, SrcH, Level / 10, OffsetY, RadiusPre)
        FreeTables(TableHandles)

    End Sub


    ''' <summary>
    ''' ResizeFactor defaults to 100 here, whereas the swirl and shear methods default it to 1; each
    ''' value goes straight to its own routine.
    ''' </summary>
    Sub SetMatrixTransformRandom(ByVal SrcW As Integer, ByVal SrcH As Integer, ByVal DesW As Integer, ByVal DesH As Integer, ByRef TransformMatrix_xSrc(,) As Single, ByRef TransformMatrix_ySrc(,) As Single, _
                                 Optional ByVal LevelXPre As Double = 5, Optional ByVal LevelYPre As Integer = 5, Optional ByVal ResizeFactor As Single = 100)

        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)
        Dim TableHandles() As Runtime.InteropServices.GCHandle = PinTables(TransformMatrix_xSrc, TransformMatrix_ySrc)
        Dim MatrixPointer_xSrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim MatrixPointer_ySrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        Dim SBM As New ClassBitmapFunctions1
        SBM.Matrix_TransformRandom(MatrixPointer_xSrc, MatrixPointer_ySrc, DesW, DesH, SrcW, SrcH, LevelXPre, LevelYPre, ResizeFactor)
        FreeTables(TableHandles)
    End Sub

    ''' <summary>
    ''' The offsets and ResizeFactor, which defaults to 100, go to Matrix_TransformOffset unchanged.
    ''' </summary>
    Sub SetMatrixTransformOffset(ByVal SrcW As Integer, ByVal SrcH As Integer, ByVal DesW As Integer, ByVal DesH As Integer, ByRef TransformMatrix_xSrc(,) As Single, ByRef TransformMatrix_ySrc(,) As Single, _
                                 Optional ByVal OffXPre As Double = 5, Optional ByVal OffYPre As Integer = 5, Optional ByVal ResizeFactor As Single = 100)

        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)
        Dim TableHandles() As Runtime.InteropServices.GCHandle = PinTables(TransformMatrix_xSrc, TransformMatrix_ySrc)
        Dim MatrixPointer_xSrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim MatrixPointer_ySrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        Dim SBM As New ClassBitmapFunctions1
        SBM.Matrix_TransformOffset(MatrixPointer_xSrc, MatrixPointer_ySrc, DesW, DesH, SrcW, SrcH, OffXPre, OffYPre, ResizeFactor)
        FreeTables(TableHandles)
    End Sub

    ''' <summary>
    ''' Takes only the source and destination sizes; the tables still have to satisfy the Preserve
    ''' rule described for the perspective method.
    ''' </summary>
    Sub SetMatrixTransformPolar(ByVal SrcW As Integer, ByVal SrcH As Integer, ByVal DesW As Integer, ByVal DesH As Integer, ByRef TransformMatrix_xSrc(,) As Single, ByRef TransformMatrix_ySrc(,) As Single)

        ReDim Preserve TransformMatrix_xSrc(DesW - 1, DesH - 1)
        ReDim Preserve TransformMatrix_ySrc(DesW - 1, DesH - 1)
        Dim TableHandles() As Runtime.InteropServices.GCHandle = PinTables(TransformMatrix_xSrc, TransformMatrix_ySrc)
        Dim MatrixPointer_xSrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
        Dim MatrixPointer_ySrc As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

        Dim SBM As New ClassBitmapFunctions1
        SBM.Matrix_TransformPolar(MatrixPointer_xSrc, MatrixPointer_ySrc, DesW, DesH, SrcW, SrcH)
        FreeTables(TableHandles)
    End Sub
End Class
