' Runs an object's bitmap and its mask through a user-ordered chain of image effects.
' RenderEffectsChain walks RenderSequnceClc and sends each entry to a Cls2010EffectsGeoSpace1 or
' ClassBitmapFunctions1 routine, with arguments drawn from this class's per-effect settings
' fields. Each effect reads the pixels the previous one left in lPic and lMsk, so the sequence
' order decides the final look. The perspective step also keeps a cached transformation matrix and
' its size in the TransformMatrix_* fields, rebuilding it only when needed.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Math
Imports BelviVex.ClassBitmapFunctions1
Imports FileDlgExtenders.CommonDialog
Imports System.Runtime.InteropServices

Partial Public Class Cls2010VObjEffects
    Implements IDisposable
    '''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Drop Shadow
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Inner Shadow
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Glow
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Inner Glow
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Outline
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Inline
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '3D Bevel
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '3D Deep Display
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Embose
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Paint
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    'Transformation
    '*******************************************************************************************************************************************
    '               RenderEffectChain -  medoda magica
    '*******************************************************************************************************************************************
    ''' <summary>
    ''' Applies every enabled effect in the order held by RenderSequnceClc, each one working on the
    ''' output of the one before. lPic and lMsk are changed in place. The result is True once an
    ''' enabled effect has run, except that the Curves step sets it to whatever RenderSet returns.
    ''' </summary>
    Public Function RenderEffectsChain(ByRef lPic As Bitmap, ByRef lMsk As Bitmap) As Boolean
        ' Starts as False, so an empty sequence, or one where every effect is disabled, returns
        ' False.
        RenderEffectsChain = False
        Dim mClsEfx As Cls2010EffectsGeoSpace1
        ' A single effects instance serves every step of the loop.
        mClsEfx = New Cls2010EffectsGeoSpace1
        Dim X As Int32
        ' Items are read from index 1 through Count. An effect type listed twice is applied twice,
        ' on top of its own earlier output.
        For X = 1 To RenderSequnceClc.Count
            ' Every item must be a ClsVObjEffectsRenderSeqData; any other type makes CType throw.
            Select Case CType(RenderSequnceClc.Item(X), ClsVObjEffectsRenderSeqData).Value
                Case VectorialEffectTypes.InnerGlowEffect
                    If InnerGlow_Enabled Then
                        ' Intensity is shifted by 50, so a setting of 50 passes 0. A nonzero
                        ' InvertGlow becomes True. IIf evaluates both branches and passes the
                        ' curves set only while its enabled flag is on, otherwise Nothing.
                        mClsEfx.ApplyInnerGlowEffect(lPic, lMsk, InnerGlow_Level, InnerGlow_Opacity, InnerGlow_Blur, InnerGlow_Intensity - 50, InnerGlow_Color, InnerGlow_StyleHolder, InnerGlow_HighQuality, InnerGlow_Direction, InnerGlow_DirectionRadiusSize, (InnerGlow_InvertGlow <> 0), InnerGlow_InnerLightLevel, InnerGlow_BlendMode, InnerGlow_Density, IIf(InnerGlow_ContourCurvesSet_Enabled, InnerGlow_ContourCurvesSet, Nothing), InnerGlow_CountorTens, InnerGlow_EdgeFilterMode)
                        RenderEffectsChain = True
                    End If
                Case VectorialEffectTypes.InlineEffect
                    If Inline_Enabled Then
                        ' The contour curves set is passed only while
                        ' Inline_ContourCurvesSet_Enabled is on; otherwise Nothing is passed.
                        mClsEfx.ApplyInlineContourEffect(lPic, lMsk, Inline_Level, Inline_Opacity, Inline_Color, Inline_StyleHolder, Inline_HighQuality, Inline_BlendMode, Inline_Density, IIf(Inline_ContourCurvesSet_Enabled, Inline_ContourCurvesSet, Nothing), Inline_CountorTens, Inline_EdgeFilterMode)
                        RenderEffectsChain = True
                    End If
                Case VectorialEffectTypes.d3DBevel
                    If d3D_Enabled Then
                        Select Case d3D_BevelType
                            Case d3DBevelTypes.Bevel3D_TwoShades
                                Dim SloopF As Double
                                ' Slope factor example: Level 10 and SloopFactor 5 give 10 / 5 /
                                ' (0.5 + 0.5) = 2. SloopFactor 0 gives Level / 5 / 0.5, which is
                                ' Level × 0.4.
                                SloopF = d3D_Level / 5 / (d3D_SloopFactor / 10 + 0.5)
                                ' Two-shade bevel: the fore and back color/style pairs are both
                                ' used, the light is shifted by 200, and the angle is offset by
                                ' 180.
                                mClsEfx.ApplyBevelEffect(lPic, lMsk, d3D_Level, 64, d3D_Level, d3D_Light - 200, d3D_BevelForeColor, d3D_BevelForeStyle, d3D_BevelBackColor, d3D_BevelBackStyle, d3d_BevelHighQuality, d3D_Angle + 180, SloopF, False, 50, d3D_BlendMode, False, d3D_Density, IIf(d3D_ContourCurvesSet_Enabled, d3D_ContourCurvesSet, Nothing))
                            Case d3DBevelTypes.Bevel3D_OneShade
                                ' One-shade bevel: only the back color and style are passed. The
                                ' second pair is Nothing, and -1 is passed for both angle and
                                ' slope.
                                mClsEfx.ApplyBevelEffect(lPic, lMsk, d3D_Level, 0, d3D_Level, d3D_Light - 200, d3D_BevelBackColor, d3D_BevelBackStyle, Nothing, Nothing, d3d_BevelHighQuality, -1, -1, False, 50, d3D_BlendMode, False, d3D_Density, IIf(d3D_ContourCurvesSet_Enabled, d3D_ContourCurvesSet, Nothing))
                            Case d3DBevelTypes.Bevel3D_VB6Original
                                Dim SloopF As Double
                                SloopF = d3D_Level / 5 / (d3D_SloopFactor / 10 + 0.5)
                                Dim efV As New BelviVex.ClassBitmapFunctions1
                                ' Brightness is changed before the bevel runs, by d3D_Light − 255,
                                ' so a Light of 255 passes 0.
                                efV.ApplyBrightness(lPic, d3D_Light - 255) 'add a "gamma" level (it is similar)
                                ' Unlike the other bevel types, this one passes a fixed -25 light,
                                ' blend mode 4 and True instead of the user's light and blend
                                ' mode.
                                mClsEfx.ApplyBevelEffect(lPic, lMsk, d3D_Level, 0, d3D_Level, -25, d3D_BevelForeColor, d3D_BevelForeStyle, d3D_BevelBackColor, d3D_BevelBackStyle, d3d_BevelHighQuality, d3D_Angle + 180, SloopF, False, 50, 4, True, d3D_Density, IIf(d3D_ContourCurvesSet_Enabled, d3D_ContourCurvesSet, Nothing))
                        End Select
                        ' Set even when d3D_BevelType matches none of the three cases and nothing
                        ' was drawn.
                        RenderEffectsChain = True
                    End If
                Case VectorialEffectTypes.InnerShadowEffect
                    If InnerShadow_Enabled Then
                        Dim lPos As PointF
                        ' Converts the distance (Level) and Direction into an X/Y offset from the
                        ' origin. CInt then rounds each coordinate to the nearest integer, with
                        ' halves going to the even value.
                        lPos = ConvertPolarToCartesian(InnerShadow_Level, InnerShadow_Direction, 0, 0)
                        ' Intensity is centred by subtracting 50, as in the glow steps.
                        mClsEfx.DropInnerShadow(lPic, lMsk, CInt(lPos.X), CInt(lPos.Y), InnerShadow_Blur, InnerShadow_Opacity, InnerShadow_Color, InnerShadow_StyleHolder, InnerShadow_Intensity - 50, InnerShadow_HighQuality, InnerShadow_BlendMode, InnerShadow_Density, IIf(InnerShadow_ContourCurvesSet_Enabled, InnerShadow_ContourCurvesSet, Nothing))
                        RenderEffectsChain = True
                    End If
                Case VectorialEffectTypes.OutlineEffect
                    If Outline_Enabled Then
                        ' False is passed in place of a high-quality flag; Outline_Antialias
                        ' supplies the flag just before it.
                        mClsEfx.ApplyOutlineContourEffect(lPic, lMsk, Outline_Level, Outline_Opacity, Outline_Color, Outline_StyleHolder, Outline_Antialias, False, Outline_BlendMode, Outline_Density, IIf(Outline_ContourCurvesSet_Enabled, Outline_ContourCurvesSet, Nothing), Outline_CountorTens, Outline_EdgeFilterMode)
                        RenderEffectsChain = True
                    End If
                Case VectorialEffectTypes.Emboss
                    If Emboss_Enabled Then
                        ' Intensity is centred on 128 here, not 50, so a setting of 128 passes 0.
                        mClsEfx.ApplyEmbossEffect(lPic, lMsk, Emboss_EffectType, Emboss_EmbossOverlayStyle, Emboss_SlopeLevel, Emboss_Angle, Emboss_Light, Emboss_Intensity - 128, Emboss_CountoursCount, Emboss_CountoursThicknessONLevel, Emboss_CountoursThicknessOFFLevel, Emboss_Opacity, Emboss_Margins, Emboss_BlendMode, Emboss_Density, Emboss_HighQuality, Emboss_MarginSmoothFactor, Emboss_CountourSmoothFactor, Ebmoss_Invert, IIf(Ebmoss_ContourCurvesSet_Enabled, Ebmoss_ContourCurvesSet, Nothing), Emboss_CountorTens, Emboss_EdgeFilterMode, Emboss_CurveSetRenderTiming)
                        RenderEffectsChain = True
                    End If
                Case VectorialEffectTypes.GlowEffect
                    If Glow_Enabled Then
                        mClsEfx.ApplyGlowEffect(lPic, lMsk, Glow_Level, Glow_Blur, Glow_Opacity, Glow_Color, Glow_StyleHolder, Glow_HighQuality, Glow_Direction, Glow_DirectionRadiusSize, Glow_Intensity - 50, Glow_InvertGlow <> 0, Glow_InvertGlowTH, Glow_BlendMode, Glow_Density, IIf(Glow_ContourCurvesSet_Enabled, Glow_ContourCurvesSet, Nothing), Glow_CountorTens, Glow_EdgeFilterMode)
                        RenderEffectsChain = True
                    End If
                Case VectorialEffectTypes.Depth3D
                    If Deep3D_Enabled Then
                        ' Depth level and soften amount are rounded to integers with CInt before
                        ' the call.
                        mClsEfx.Apply_Depth3DEffect(lPic, lMsk, DeepD3_Depth3DColorsGrd.PosStyle_Gradient, CInt(Deep3D_DepthLevel), Deep3D_DepthAngGrad, Deep3D_ResizeFactor, CInt(Deep3D_DethSoften), Deep3D_DethSoftenGuassianFilter)
                        RenderEffectsChain = True
                    End If
                Case VectorialEffectTypes.ShadowEffect
                    If Shadow_Enabled Then
                        ' The offset is taken directly from Shadow_OffsetX/Y, unlike the inner
                        ' shadow, whose offset is built from polar settings.
                        mClsEfx.DropShadow(lPic, lMsk, Shadow_OffsetX, Shadow_OffsetY, Shadow_Blur, Shadow_Opacity, Shadow_Color, Shadow_StyleHolder, Shadow_HighQuality, Shadow_BlendMode, Shadow_Density, IIf(Shadow_ContourCurvesSet_Enabled, Shadow_ContourCurvesSet, Nothing))
                        RenderEffectsChain = True
                    End If
                Case VectorialEffectTypes.PaintEffect
                    If Paint_Enabled Then
                        Dim mPic3 As Bitmap
                        Dim mMmskVVobjCache As Bitmap
                        ' Paint effect: the style is rendered into a full-size 24bpp bitmap, and
                        ' its mask into a second one. The style is then blended onto lPic through
                        ' that mask.
                        mPic3 = New Bitmap(lPic.Width, lPic.Height, PixelFormat.Format24bppRgb)
                        mMmskVVobjCache = New Bitmap(lMsk.Width, lMsk.Height, PixelFormat.Format24bppRgb)
                        Paint_StyleHolder.SetPosStyler_Style_To_Bitmap(mPic3, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default, False)
                        Paint_StyleHolder.SetPosStyler_Mask_To_Bitmap(mMmskVVobjCache, 0, 0, lPic.Width, lPic.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default, False)
                        Dim mClsB As BelviVex.ClassBitmapFunctions1
                        mClsB = New BelviVex.ClassBitmapFunctions1
                        If Paint_Density < 100 Then
                            Dim T As Int32
                            ' Density is a percentage mapped to a reduction. For example, 80 gives
                            ' 255 − 0.8 × 255 = 51. Density 100 or more skips this block, and
                            ' results of 2 or less are not applied.
                            T = 255 - Paint_Density / 100 * 255
                            If T > 2 Then mClsB.ApplyBrushDensity(mMmskVVobjCache, T)
                        End If
                        ' lPic is both destination and background. Opacity is passed inverted, so
                        ' an opacity of 255 passes 0.
                        mClsB.PosAlphaMaskBlt24_WithZoom(lPic, lPic, mPic3, mMmskVVobjCache, 0, 0, lPic.Width, lPic.Height, 0, 0, 0, 0, GET_BlendModePOS24_API_VALUE(Paint_BlendMode), 0, 0, 255 - Paint_Opacity, 0)
                        mClsB = Nothing
                        ' The two temporary bitmaps are disposed as soon as the blend is done.
                        If Not mPic3 Is Nothing Then
                            mPic3.Dispose()
                            mPic3 = Nothing
                        End If
                        If Not mMmskVVobjCache Is Nothing Then
                            mMmskVVobjCache.Dispose()
                            mMmskVVobjCache = Nothing
                        End If
                        RenderEffectsChain = True
                    End If
                ' Contour entries have no body; they leave both bitmaps and the result unchanged.
                Case VectorialEffectTypes.CountourEffect
                Case VectorialEffectTypes.Curves
                    If CurvesSet_Enabled = True Then
                        ' Assigns RenderSet's return value directly, so this step can turn an
                        ' earlier True back to False.
                        RenderEffectsChain = EffectsCurvesSet.RenderSet(lPic, lMsk, CurveRenderMode.RenderOnActiveLayer)
                    End If
                Case VectorialEffectTypes.Prespective
                    If TransformationEffectsEnabled = True Then
                        ' The result is True whenever transformations are enabled, even if no
                        ' matrix render follows.
                        RenderEffectsChain = True
                        ' Builds the matrix when none is active or a refresh was requested.
                        If TransformMatrix_Enable = False Or TransformMatrix_RefreshNextRender = True Then GenerateTransformationMatrix(lPic.Width, lPic.Height)
                        If TransformMatrix_Enable = True Then
                            ' Rebuilds a cached matrix when its stored size no longer matches the
                            ' bitmap.
                            If (lPic.Width <> TransformMatrix_Wi Or lPic.Height <> TransformMatrix_He) Then GenerateTransformationMatrix(lPic.Width, lPic.Height)
                        End If
                        ' Renders only when the matrix exists and its size equals the bitmap, so a
                        ' failed rebuild skips the transform.
                        If TransformMatrix_Enable = True And lPic.Width = TransformMatrix_Wi And lPic.Height = TransformMatrix_He Then
                            Dim efX As IntPtr
                            ' Addresses of the first elements of the source coordinate arrays are
                            ' passed to the native matrix render.
                            efX = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
                            Dim efy As IntPtr
                            efy = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)
                            Dim clsB As New BelviVex.ClassBitmapFunctions1
                            If TransforomObjectContent = True Then
                                Dim tB As Bitmap
                                ' The content is cloned so the render reads the untouched pixels
                                ' while it writes the remapped result into lPic.
                                tB = lPic.Clone
                                clsB.Matrix_RenderToOutputBMP(tB, lPic, efX, efy, lPic.Width, lPic.Height, CInt(TransformationHighQualityEnabled))
                                If Not tB Is Nothing Then tB.Dispose()
                                tB = Nothing
                            End If
                            If TransforomObjectMask = True Then
                                Dim tBM As Bitmap
                                tBM = lMsk.Clone
                                ' BCls is called on lMsk only after cloning, so the clone still
                                ' holds the original mask used as the render source.
                                BCls(lMsk)
                                ' TransformationHighQualityEnabled is converted implicitly here,
                                ' because Option Strict is Off.
                                clsB.Matrix_RenderToOutputBMP(tBM, lMsk, efX, efy, lPic.Width, lPic.Height, TransformationHighQualityEnabled)
                                If Not tBM Is Nothing Then tBM.Dispose()
                                tBM = Nothing
                            ElseIf TransforomObjectContent = True And (TransforomObjectBGStyle Is Nothing) = False Then
                                Dim TmpB2 As Bitmap
                                TmpB2 = New Bitmap(lMsk.Width, lMsk.Height, lMsk.PixelFormat)
                                BCls(TmpB2)
                                ' The mask is transformed into TmpB2 and then inverted, so the
                                ' style is blended only where the transformed shape does not
                                ' cover.
                                clsB.Matrix_RenderToOutputBMP(lMsk, TmpB2, efX, efy, lPic.Width, lPic.Height, TransformationHighQualityEnabled)
                                clsB.NegativeBitmap(TmpB2)
                                Dim mPicStyled As Bitmap
                                mPicStyled = New Bitmap(lPic.Width, lPic.Height, lPic.PixelFormat)
                                TransforomObjectBGStyle.SetPosStyler_Style_To_Bitmap(mPicStyled, 0, 0, mPicStyled.Width, mPicStyled.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default, False)
                                clsB.PosAlphaMaskBlt24(lPic, lPic, mPicStyled, TmpB2, 0, 0, mPicStyled.Width, mPicStyled.Height, 0, 0, 0, 0, 0, 0, 0)
                                If Not TmpB2 Is Nothing Then
                                    TmpB2.Dispose()
                                    TmpB2 = Nothing
                                End If
                                If Not mPicStyled Is Nothing Then
                                    mPicStyled.Dispose()
                                    mPicStyled = Nothing
                                End If
                            End If
                            ' Releases the helper; the coordinate arrays stay cached in the
                            ' TransformMatrix fields for later renders.
                            clsB = Nothing
                        End If
                    End If
                ' Unrecognized sequence values are skipped without changing the result.
                Case Else
                    'nothing
            End Select
        Next
    End Function
End Class
