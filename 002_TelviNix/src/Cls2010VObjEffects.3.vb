' Runs an object's enabled effects over a picture bitmap and its mask, both changed in place, in a
' fixed order: inner glow, inline contour, bevel, inner shadow, emboss, outline, glow, depth, drop
' shadow, curves, and finally a perspective transform. Each effect is one call on a fresh
' Cls2010EffectsGeoSpace1 fed from this class's settings fields. The perspective step relies on
' per-pixel source coordinate arrays held in fields and built by GenerateTransformationMatrix.
' They are rebuilt when flagged or when the picture size changes, and shrunk again whenever
' perspective is found off. Reading TransformationEffectsEnabled has that shrinking side effect,
' so where it is read matters.
Imports System.Drawing.Drawing2D
Imports BelviVex
Imports BelviVex.ClassBitmapFunctions1
Imports System.Runtime.InteropServices


Partial Public Class Cls2010VObjEffects
    Implements IDisposable







    ''' <summary>
    ''' Returns True when at least one effect block ran and False when nothing was enabled. Every
    ''' call works on the output of the ones before it, so moving a block changes the result; for
    ''' example, moving the shadow ahead of the glow would hand the glow call a picture that is
    ''' already shadowed.
    ''' </summary>
    Public Function RenderEffectsChain_14112014(ByRef lPic As Bitmap, ByRef lMsk As Bitmap) As Boolean

        Dim RenderedSetBitMap As Boolean = False
        Dim GeoSpace As New Cls2010EffectsGeoSpace1

        If InnerGlow_Enabled Then
            ' Intensity is shifted down by 50 before the call, so a stored 50 reaches the effect
            ' as 0 and a stored 80 as 30. Any non-zero InnerGlow_InvertGlow counts as True. The
            ' trailing Nothing, factor 1 and automatic edge detection are passed the same way in
            ' the other contour calls.
            GeoSpace.ApplyInnerGlowEffect(lPic, lMsk, InnerGlow_Level, InnerGlow_Opacity, _
                                          InnerGlow_Blur, _
                                          InnerGlow_Intensity - 50, _
                                         InnerGlow_Color, _
                                         InnerGlow_StyleHolder, _
                                         InnerGlow_HighQuality, _
                                     InnerGlow_Direction, InnerGlow_DirectionRadiusSize, InnerGlow_InvertGlow <> 0, InnerGlow_InnerLightLevel, InnerGlow_BlendMode, _
                                     InnerGlow_Density, Nothing, 1, EdgeDetectFilterAlgorithm.AutoSelect)

            RenderedSetBitMap = True
        End If

        If Inline_Enabled Then
            GeoSpace.ApplyInlineContourEffect(lPic, lMsk, _
                                             Inline_Level, Inline_Opacity, _
                                             Inline_Color, _
                                             Inline_StyleHolder, _
                                             Inline_HighQuality, Inline_BlendMode, Inline_Density, _
                                             Nothing, 1, EdgeDetectFilterAlgorithm.AutoSelect)


            RenderedSetBitMap = True
        End If

        If d3D_Enabled Then
            Dim d3DbevF As Double
            ' A bevel type not listed here draws nothing, yet the flag below is still set.
            Select Case d3D_BevelType
                Case d3DBevelTypes.Bevel3D_TwoShades
                    ' Worked example: level 10 and slope 5 give (10/5)/(0.5+0.5)=2, while slope 0
                    ' gives 2/0.5=4, so a lower slope factor yields a larger value.
                    d3DbevF = (d3D_Level / 5) / ((d3D_SloopFactor / 10) + 0.5)

                    Const BevShadeLevel As Integer = 64

                    ' Light is shifted down by 200 and the angle is increased by 180; shade level
                    ' 64 is fixed for this type.
                    GeoSpace.ApplyBevelEffect(lPic, lMsk, d3D_Level, BevShadeLevel, _
                                d3D_Level, _
                                d3D_Light - 200, _
                                d3D_BevelForeColor, _
                                d3D_BevelForeStyle, _
                                d3D_BevelBackColor, _
                                d3D_BevelBackStyle, _
                                d3d_BevelHighQuality, d3D_Angle + 180, d3DbevF, False, 50, d3D_BlendMode, False, _
                                d3D_Density, Nothing)

                Case d3DBevelTypes.Bevel3D_OneShade
                    ' Only the back colour and style are used, passed in the first colour slots.
                    ' The second pair is Nothing, the shade level is 0, and -1 is given for both
                    ' angle and factor.
                    GeoSpace.ApplyBevelEffect(lPic, lMsk, d3D_Level, 0, _
                                d3D_Level, _
                                d3D_Light - 200, _
                                d3D_BevelBackColor, _
                                d3D_BevelBackStyle, _
                                Nothing, _
                                Nothing, _
                                d3d_BevelHighQuality, -1, -1, False, 50, d3D_BlendMode, _
                                       False, d3D_Density, Nothing)
                Case d3DBevelTypes.Bevel3D_VB6Original
                    d3DbevF = (d3D_Level / 5) / ((d3D_SloopFactor / 10) + 0.5)

                    Dim VBBumCls As New BelviVex.ClassBitmapFunctions1
                    ' Brightness is changed before bevelling: a light of 255 gives a shift of 0
                    ' and 200 gives -55. The bevel call then uses a fixed light of -25 and blend
                    ' mode 4 instead of the user settings.
                    VBBumCls.ApplyBrightness(lPic, d3D_Light - 255)

                    GeoSpace.ApplyBevelEffect(lPic, lMsk, d3D_Level, 0, _
                                d3D_Level, _
                                -25, _
                                d3D_BevelForeColor, _
                                d3D_BevelForeStyle, _
                                d3D_BevelBackColor, _
                                d3D_BevelBackStyle, _
                                d3d_BevelHighQuality, d3D_Angle + 180, d3DbevF, False, 50, 4, True, _
                                d3D_Density, Nothing)
            End Select

            RenderedSetBitMap = True

        End If


        If InnerShadow_Enabled Then

            'Direction
            Dim DirPt = MdlMain.ConvertPolarToCartesian(InnerShadow_Level, InnerShadow_Direction, 0, 0)

            ' DirPt is derived from the level and direction settings and supplies the X and Y
            ' shadow offsets, unlike the drop shadow below, which takes Shadow_OffsetX/Y directly.
            GeoSpace.DropInnerShadow(lPic, lMsk, DirPt.X, DirPt.Y, _
                    InnerShadow_Blur, InnerShadow_Opacity, InnerShadow_Color, _
                    InnerShadow_StyleHolder, InnerShadow_Intensity - 50, InnerShadow_HighQuality, InnerShadow_BlendMode, InnerShadow_Density, Nothing)


            RenderedSetBitMap = True
        End If

        ' Emboss runs either here, before the outline, or after it, never both. Which one depends
        ' on Emboss_RenderIncludeOutline. Both paths pass the intensity shifted by 128.
        If Emboss_Enabled And Emboss_RenderIncludeOutline = False Then

            GeoSpace.ApplyEmbossEffect(lPic, lMsk, Emboss_EffectType, _
                                       Emboss_EmbossOverlayStyle, Emboss_SlopeLevel, Emboss_Angle, _
                                       Emboss_Light, Emboss_Intensity - 128, Emboss_CountoursCount, Emboss_CountoursThicknessONLevel, Emboss_CountoursThicknessOFFLevel, Emboss_Opacity, _
                                      Emboss_Margins, Emboss_BlendMode, Emboss_Density, Emboss_HighQuality, Emboss_MarginSmoothFactor, Emboss_CountourSmoothFactor, Ebmoss_Invert, Nothing, 1, EdgeDetectFilterAlgorithm.AutoSelect, 0)


            RenderedSetBitMap = True
        End If

        ' Sits between the two emboss blocks, so an emboss run after it works on pixels the
        ' outline has already drawn.
        If Outline_Enabled Then
            GeoSpace.ApplyOutlineContourEffect(lPic, lMsk, Outline_Level, Outline_Opacity, _
                                               Outline_Color, _
                                               Outline_StyleHolder, _
                                               Outline_Antialias, _
                                               False, Outline_BlendMode, Outline_Density, _
                                               Nothing, 1, EdgeDetectFilterAlgorithm.AutoSelect)


            RenderedSetBitMap = True
        End If

        If Emboss_Enabled And Emboss_RenderIncludeOutline Then

            GeoSpace.ApplyEmbossEffect(lPic, lMsk, Emboss_EffectType, _
                                       Emboss_EmbossOverlayStyle, Emboss_SlopeLevel, Emboss_Angle, _
                                       Emboss_Light, Emboss_Intensity - 128, Emboss_CountoursCount, Emboss_CountoursThicknessONLevel, Emboss_CountoursThicknessOFFLevel, Emboss_Opacity, _
                                       Emboss_Margins, Emboss_BlendMode, Emboss_Density, Emboss_HighQuality, Emboss_MarginSmoothFactor, Emboss_CountourSmoothFactor, Ebmoss_Invert, Nothing, 1, EdgeDetectFilterAlgorithm.AutoSelect, 0)


            RenderedSetBitMap = True
        End If

        If Glow_Enabled Then
            ' Intensity is shifted by 50 as for the inner glow, and any non-zero Glow_InvertGlow
            ' counts as True.
            GeoSpace.ApplyGlowEffect(lPic, lMsk, Glow_Level, Glow_Blur, _
                                    Glow_Opacity, Glow_Color, _
                                    Glow_StyleHolder, Glow_HighQuality, Glow_Direction, _
                                    Glow_DirectionRadiusSize, Glow_Intensity - 50, _
                                    Glow_InvertGlow <> 0, Glow_InvertGlowTH, _
                                    Glow_BlendMode, Glow_Density, _
                                    Nothing, 1, EdgeDetectFilterAlgorithm.AutoSelect)

            RenderedSetBitMap = True
        End If

        If Deep3D_Enabled Then
            ' Only the gradient of the colour set is passed; this call takes no opacity, blend
            ' mode or density.
            GeoSpace.Apply_Depth3DEffect(lPic, lMsk, DeepD3_Depth3DColorsGrd.PosStyle_Gradient, _
                                         Deep3D_DepthLevel, Deep3D_DepthAngGrad, Deep3D_ResizeFactor, Deep3D_DethSoften, Deep3D_DethSoftenGuassianFilter)
            RenderedSetBitMap = True
        End If

        If Shadow_Enabled Then
            GeoSpace.DropShadow(lPic, lMsk, Shadow_OffsetX, Shadow_OffsetY, _
               Shadow_Blur, Shadow_Opacity, _
               Shadow_Color, Shadow_StyleHolder, _
               Shadow_HighQuality, Shadow_BlendMode, Shadow_Density, Nothing)
            RenderedSetBitMap = True
        End If

        If CurvesSet_Enabled Then

            ' Curves come after every per-pixel effect above and before the transform, so they act
            ' on the combined result.
            EffectsCurvesSet.RenderSet(lPic, lMsk, CurveRenderMode.RenderOnActiveLayer)

            RenderedSetBitMap = True

        End If

        If TransformationEffectsEnabled Then
            ' The flag is set as soon as transformation is on, even if the matrix cannot be built
            ' and the block below is skipped.
            RenderedSetBitMap = True

            ' Not TransformMatrix_Enable covers both a first run and an earlier failed build, so a
            ' build that fails is tried again on every render.
            If (Not TransformMatrix_Enable) Or TransformMatrix_RefreshNextRender Then
                GenerateTransformationMatrix(lPic.Width, lPic.Height)
            End If

            If TransformMatrix_Enable Then
                ' Example: a matrix built for 200x100 with a picture now 300x100 triggers a
                ' rebuild for the new size.
                If lPic.Width <> TransformMatrix_Wi Or lPic.Height <> TransformMatrix_He Then
                    GenerateTransformationMatrix(lPic.Width, lPic.Height)
                End If
            End If

            ' Checked again because GenerateTransformationMatrix can leave TransformMatrix_Enable
            ' False, in which case the picture stays untransformed.
            If TransformMatrix_Enable AndAlso lPic.Width = TransformMatrix_Wi AndAlso lPic.Height = TransformMatrix_He Then

                ' The render routine takes raw addresses of element 0 of each source-coordinate
                ' array, with width and height passed separately to give their extent.
                Dim ptrTr As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_xSrc, 0)
                Dim ptrTy As IntPtr = Marshal.UnsafeAddrOfPinnedArrayElement(TransformMatrix_ySrc, 0)

                Dim TranFunctionV As New BelviVex.ClassBitmapFunctions1


                If TransforomObjectContent Then
                    ' The clone is the source and lPic the destination, so the routine never reads
                    ' pixels it has already overwritten.
                    Dim CalcBitmap As Bitmap = lPic.Clone
                    TranFunctionV.Matrix_RenderToOutputBMP(CalcBitmap, lPic, ptrTr, ptrTy, lPic.Width, lPic.Height, TransformationHighQualityEnabled)
                    If (CalcBitmap IsNot Nothing) Then CalcBitmap.Dispose()
                    CalcBitmap = Nothing
                End If


                If TransforomObjectMask Then
                    ' The mask follows the same pattern: the clone is the source, and lMsk goes
                    ' through BCls before it receives the transformed pixels.
                    Dim CalcBitmapMsk As Bitmap = lMsk.Clone
                    BCls(lMsk)

                    TranFunctionV.Matrix_RenderToOutputBMP(CalcBitmapMsk, lMsk, ptrTr, ptrTy, lPic.Width, lPic.Height, TransformationHighQualityEnabled)
                    If (CalcBitmapMsk IsNot Nothing) Then CalcBitmapMsk.Dispose()
                    CalcBitmapMsk = Nothing

                ElseIf TransforomObjectContent And TransforomObjectBGStyle IsNot Nothing Then
                    ' Transformed mask
                    Dim CalcTrMskBMP As New Bitmap(lMsk.Width, lMsk.Height, lMsk.PixelFormat)

                    ' When only the content moves and a background style exists, the mask is
                    ' transformed into a separate bitmap and inverted, and lMsk itself is left
                    ' unchanged.
                    BCls(CalcTrMskBMP)
                    TranFunctionV.Matrix_RenderToOutputBMP(lMsk, CalcTrMskBMP, ptrTr, ptrTy, lPic.Width, lPic.Height, TransformationHighQualityEnabled)

                    TranFunctionV.NegativeBitmap(CalcTrMskBMP)

                    Dim nBGActiveLayerOver As New Bitmap(lPic.Width, lPic.Height, lPic.PixelFormat)

                    ' Fills a new picture-sized bitmap with the background style, stretched over
                    ' the whole area.
                    TransforomObjectBGStyle.SetPosStyler_Style_To_Bitmap(nBGActiveLayerOver, 0, 0, nBGActiveLayerOver.Width, nBGActiveLayerOver.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, _
                                              False, False, 0, -1, -1, InterpolationMode.Default, False)

                    ' lPic is passed in both of the first two slots, the style bitmap third and
                    ' the inverted transformed mask fourth, over the full picture size with all
                    ' offsets zero.
                    TranFunctionV.PosAlphaMaskBlt24(lPic, lPic, nBGActiveLayerOver, CalcTrMskBMP, 0, 0, nBGActiveLayerOver.Width, nBGActiveLayerOver.Height, 0, 0, 0, 0, 0, 0, 0)

                    ' Both temporary bitmaps are disposed here; lPic and lMsk remain with the
                    ' caller.
                    CalcTrMskBMP.Dispose()
                    CalcTrMskBMP = Nothing
                    nBGActiveLayerOver.Dispose()
                    nBGActiveLayerOver = Nothing

                End If

                TranFunctionV = Nothing

            End If

        End If

        GeoSpace = Nothing

        Return RenderedSetBitMap

    End Function

    ''' <summary>
    ''' Records TransformMatrix_Wi/He before building, so the size check in
    ''' RenderEffectsChain_14112014 compares against the size the arrays were built for. Nothing is
    ''' built when transformation is off, and reading that property then also shrinks the arrays.
    ''' </summary>
    Public Sub GenerateTransformationMatrix(Matrix_Wi As Long, Matrix_He As Long)

        Dim GeoSpace As New Cls2010EffectsGeoSpace1

        If Me.TransformationEffectsEnabled Then
            TransformMatrix_RefreshNextRender = False
            TransformMatrix_Wi = Matrix_Wi
            TransformMatrix_He = Matrix_He


            ' SetTransformMatrix fills the coordinate arrays for this size, and its result decides
            ' whether the matrix is usable. The perspective step then adjusts the same arrays,
            ' using the same size as both source and target.
            TransformMatrix_Enable = GeoSpace.SetTransformMatrix(TransformMatrix_Wi, TransformMatrix_He, TransformMatrix_xSrc, TransformMatrix_ySrc)

            If TransformMatrix_Enable Then
                If Me.Prespective_Enabled Then
                    GeoSpace.SetMatrixPrespectiveTransform(TransformMatrix_Wi, TransformMatrix_He, TransformMatrix_Wi, TransformMatrix_He, _
                   TransformMatrix_xSrc, TransformMatrix_ySrc, Prespective_ParmWi, Prespective_ParmHe)
                End If

            Else

                ' After a failed build the arrays are shrunk so no stale coordinates from an
                ' earlier size remain.
                Clear_TransformMatrix_Memory()

            End If

        End If

        GeoSpace = Nothing
    End Sub

    ''' <summary>
    ''' ReDim (1,1) makes 2x2 arrays (indices 0 and 1 on each axis) and discards the size-dependent
    ''' coordinates; TransformMatrix_Wi/He keep their old values.
    ''' </summary>
    Private Function Clear_TransformMatrix_Memory()
        ReDim TransformMatrix_xSrc(1, 1)
        ReDim TransformMatrix_ySrc(1, 1)
    End Function
    ''' <summary>
    ''' True only when perspective is on. Otherwise every read shrinks the matrix arrays and sets
    ''' TransformMatrix_Enable False, so the next enabled render rebuilds them.
    ''' </summary>
    Public ReadOnly Property TransformationEffectsEnabled As Boolean
        Get
            If Prespective_Enabled Then
                Return True
            Else
                Clear_TransformMatrix_Memory()
                TransformationEffectsEnabled = False
                TransformMatrix_Enable = False
            End If
        End Get
    End Property

    Public ReadOnly Property TransformationHighQualityEnabled As Long
        Get

            ' Any positive Prespective_HighQuality maps to 1, and zero or less maps to 0; this is
            ' the quality value passed to each matrix render.
            If Me.Prespective_HighQuality > 0 Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property

End Class
