' Renders a style's grayscale mask into a rectangle of a caller's bitmap: a base fill from the
' selected style type, then optional texture and hatch layers. Large regions may be drawn into a
' smaller working bitmap and stretched back, so every drawing step works in that bitmap's
' coordinates. One Cls2010GdiPlusDraw instance is pointed at the mask and then at each temporary
' layer, with the rotation and translation set up again each time. After the mask is complete, the
' class-level preview mask l_StylePrevImageMask is rebuilt from the finished region unless the
' caller passed that preview bitmap as the target.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports BelviVex

Partial Public Class Cls2010Styles
    Implements IDisposable

    '''''''''''************************************************************ MASK SECTION

    Public Sub SetPosStyler_Mask_To_Bitmap(ByRef l_Bitmap As Bitmap, x1 As Long, y1 As Long, W1 As Long, H1 As Long, Optional DrawOnlyGradMask As Boolean = False, Optional Mask_Ch_R As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional Mask_Ch_G As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional Mask_Ch_B As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional GradStretchMode As CGdiPDraw_GradStretchMode = CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, Optional DraftQuality As Boolean = False, Optional FlipH As Boolean = False, Optional FlipV As Boolean = False, Optional AngDeg As Double = 0, Optional InW As Double = -1, Optional InH As Double = -1, Optional BitmapResizeAlgorytihm As InterpolationMode = InterpolationMode.Default, Optional FastPreviewMode As Boolean = False)


        ' Drawing helper shared by every step. SetImageBitmap changes its target to the reduced
        ' mask, the caller's bitmap or a temporary layer.
        Dim GdiPMask As New Cls2010GdiPlusDraw
        ' The bitmap every base fill and layer merge writes to. It is either the reduced working
        ' bitmap or l_Bitmap itself.
        Dim l_StyleImageMask As Bitmap
        ' Allocated only when the region is reduced. It is released either by CopyReducedMaskBack
        ' on the early exits or by the cleanup at the end.
        Dim l_StyleImageMaskReduced As Bitmap
        ' Ratio of the original size to the reduced size. It is used to map preview coordinates
        ' back to full size, and it is left at 0 when nothing is reduced.
        Dim m_CurrScale As Double
        ' True when drawing goes into the reduced bitmap. In that case the result must be
        ' stretched back into l_Bitmap.
        Dim DrawOnPrevMask As Boolean

        ' DestW/DestH and SrcX/SrcY keep the original size and position of the region. After
        ' reduction they are the rectangle the reduced mask is stretched back into.
        Dim DestW As Long
        Dim DestH As Long
        Dim SrcX As Long
        Dim SrcY As Long


        ' Reduction happens when the resolution limit is enabled and either side exceeds
        ' MaxStyleResolution, or when fast preview is on and either side exceeds the fast-preview
        ' limit. Either condition alone is enough.
        If (LimitStyleResolution = True And (W1 > MaxStyleResolution Or H1 > MaxStyleResolution)) Or (FastPreviewMode = True And (W1 > MaxStyleFastPreviewModeResolution Or H1 > MaxStyleFastPreviewModeResolution)) Then

            ' The original geometry is saved before W1/H1/x1/y1 are overwritten with
            ' reduced-bitmap values.
            DestW = W1
            DestH = H1

            SrcX = x1
            SrcY = y1

            ' The reduced bitmap holds only this region, so drawing starts at its origin.
            x1 = 0
            y1 = 0

            ' Fast preview decides which limit is used, even when the reduction was triggered by
            ' LimitStyleResolution.
            If FastPreviewMode = True Then
                ' The longer side is clamped to the limit, and the other side is scaled by the
                ' same ratio to keep the aspect. For example, with a limit of 1000 a 4000x2000
                ' region gives W1 = 1000, m_CurrScale = 4.0 and H1 = 2000 / 4 = 500.
                If W1 > H1 Then
                    W1 = MaxStyleFastPreviewModeResolution
                    m_CurrScale = CDbl(DestW) / CDbl(W1)
                    ' The Double result is rounded when it is stored into the Long H1.
                    H1 = (DestH / m_CurrScale)
                Else
                    H1 = MaxStyleFastPreviewModeResolution
                    m_CurrScale = CDbl(DestH) / CDbl(H1)
                    W1 = (DestW / m_CurrScale)
                End If
            Else
                ' The same clamping as above, using MaxStyleResolution. When the sides are equal,
                ' the Else branch clamps the height.
                If W1 > H1 Then
                    W1 = MaxStyleResolution
                    m_CurrScale = CDbl(DestW) / CDbl(W1)
                    H1 = (DestH / m_CurrScale)
                Else
                    H1 = MaxStyleResolution
                    m_CurrScale = CDbl(DestH) / CDbl(H1)
                    W1 = (DestW / m_CurrScale)
                End If
            End If

            ' 24bpp is enough because the mask carries only gray levels in its color channels.
            l_StyleImageMaskReduced = New Bitmap(W1, H1, PixelFormat.Format24bppRgb)
            l_StyleImageMask = l_StyleImageMaskReduced

            ' From here on, all base drawing targets the reduced bitmap, not l_Bitmap.
            GdiPMask.SetImageBitmap(l_StyleImageMaskReduced)

            DrawOnPrevMask = True
        Else
            ' Without reduction, the style is drawn straight into the caller's bitmap at x1/y1.
            l_StyleImageMask = l_Bitmap
            GdiPMask.SetImageBitmap(l_Bitmap)

            DrawOnPrevMask = False
        End If


        ' Center of the region. Inner rectangles are centered on it so that rotation about the
        ' region keeps them in place.
        Dim OffsetXDest As Long = x1 + W1 / 2
        Dim OffsetYDest As Long = y1 + H1 / 2

        ' Top-left of the inner drawing rectangle, later applied as a translation.
        Dim OffsetXInterior As Long = 0
        Dim OffsetYInterior As Long = 0

        ' Copies of the working size. Pattern and texture offset percentages are taken from these.
        Dim l_W1 As Long = (W1)
        Dim l_H1 As Long = (H1)


        ' With no rotation and no explicit inner size (-1), the inner rectangle is the whole
        ' region. An explicit InW/InH is centered on the region instead.
        If AngDeg = 0 Or AngDeg = 360 Then
            If InW = -1 Or InH = -1 Then
                InW = l_W1
                InH = l_H1

                OffsetXInterior = x1
                OffsetYInterior = y1

            Else
                ' For example, a 400-wide region at x1 = 0 with InW = 300 gives a center of 200
                ' and an interior X of 50.
                OffsetXInterior = OffsetXDest - InW / 2
                OffsetYInterior = OffsetYDest - InH / 2
            End If

        Else
            ' With rotation and no explicit inner size, GetInnerBlockRectWH is called with the
            ' region size and angle, and InW/InH are read after the call.
            If InW = -1 Or InH = -1 Then GetInnerBlockRectWH(l_W1, l_H1, AngDeg, InW, InH)

            ' THE TRICK FOR BLOCK DRAWING (ADDED ROUNDED CORNERS)
            InW = (InW * 1.05) + 6
            ' Both sides grow by 5% plus 6 px, so an inner width of 200 becomes 200 * 1.05 + 6 =
            ' 216.
            InH = (InH * 1.05) + 6

            ' The enlarged rectangle stays centered, so it overhangs the region equally on each
            ' side.
            OffsetXInterior = OffsetXDest - InW / 2
            OffsetYInterior = OffsetYDest - InH / 2
        End If


        ' Draft and fast-preview drawing turn off smoothing and use nearest-neighbour sampling.
        ' Otherwise antialiasing is turned on only for rotated drawing, and the interpolation is
        ' the caller's choice, with Default replaced by Bilinear.
        If DraftQuality = True Or FastPreviewMode = True Then
            GdiPMask.SmoothMode = SmoothingMode.None
            GdiPMask.SetInterpolationMode(InterpolationMode.NearestNeighbor)
        Else
            If AngDeg <> 0 Then
                GdiPMask.SmoothMode = SmoothingMode.AntiAlias
            End If

            If BitmapResizeAlgorytihm = InterpolationMode.Default Then GdiPMask.SetInterpolationMode(InterpolationMode.Bilinear) Else GdiPMask.SetInterpolationMode(BitmapResizeAlgorytihm)
        End If

        ' Rotation and flips are set about the working region before the translation, so shapes
        ' drawn at the origin land rotated inside the region.
        GdiPMask.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, AngDeg, FlipH, FlipV)

        ' The angle is saved before being zeroed. The texture and hatch layers need it to rebuild
        ' the transform on their own bitmaps.
        Dim AngDegBK As Double = AngDeg
        AngDeg = 0

        ' After this translation, drawing at (0,0) lands at the inner rectangle's top-left, which
        ' is why the offsets are zeroed next.
        GdiPMask.GraphicsTranslateTransform(OffsetXInterior, OffsetYInterior)

        ' Kept so that later layers can repeat the same translation after their target bitmap
        ' changes.
        Dim TmpCustOffsetXBK As Long = OffsetXInterior
        Dim TmpCustOffsetYBK As Long = OffsetYInterior

        OffsetXInterior = 0
        OffsetYInterior = 0


        ' The base fill is chosen by the selected style type. Each branch writes gray levels,
        ' where brighter means more of the style shows.
        Select Case PosStyleType_SelectedStyle



            ' This returns early, so the texture, hatch and preview steps never run for a
            ' transparent fill. A reduced mask is first copied back to l_Bitmap.
            Case PosStyleType.PosStyleType_Transparent ' NO COLOR
                ' Fills the inner rectangle with black.
                GdiPMask.DrawRectangle(OffsetXInterior, OffsetYInterior, InW, InH, 1, Nothing, Color.FromArgb(255, 0, 0, 0), False, True, PenAlignment.Inset, DashStyle.Solid)
                If DrawOnPrevMask = True Then CopyReducedMaskBack(l_Bitmap, l_StyleImageMaskReduced, New Rectangle(x1, y1, W1, H1), New Rectangle(SrcX, SrcY, DestW, DestH), FastPreviewMode)
                Exit Sub

            ' All five gradient shapes call the same drawer with the
            ' ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image mode and the caller's
            ' channel settings. They differ in gradient mode, path source, colors and scaling.
            Case PosStyleType.PosStyleType_Custom_Gradient ' CUSTOM GRADIENT

                ' GradMode tells the drawer how colors spread: linear, along a shape, or radially
                ' from a center.
                Dim GradMode As CGdiPDraw_GradMode
                Dim GradStyleMode As PosStyleGradShapeMode

                ' PADDING
                Dim PadOpacity As Long = 255

                ' DRAW ONLY GRAD MASK WITH ALL COLOR = 255
                If DrawOnlyGradMask = True Then
                    ' With DrawOnlyGradMask the padding opacity is fixed at 255. Otherwise it
                    ' follows the object's alpha.
                    PadOpacity = 255
                Else
                    PadOpacity = PosStyleType_m_Alpha ' VOBJ Alpha
                End If

                GradStyleMode = PosStyleType_m_GradShape

                ' Which of the five gradient shapes is drawn, and therefore which GradMode and
                ' path arguments are passed.
                Select Case GradStyleMode

                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear ' LINEAR GRAD MODE
                        GradMode = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear
                        ' Linear uses the gradient shape path with no back color, the Auto
                        ' back-color mode, Full stretch, zero XY proportion and 100/100 scale. Its
                        ' settings do not come from the style's back-color, stretch or scale
                        ' fields.
                        GdiPMask.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, OffsetXInterior, OffsetYInterior, InW, InH, PosStyleType_GradRotateAngle, GradMode, Nothing, Nothing, Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto, 0, ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, PadOpacity, Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, 0, Grad_InvertColorOrder, False, "", "", 100, 100)

                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular ' CIRCULAR SHAPE GRAD MODE

                        GradMode = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape
                        ' Circular mode uses the built-in Geometric path with index 2 as the
                        ' gradient shape, plus the style's back color and opacity.
                        GdiPMask.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, MdlPaths.pathType.Geometric, 2, OffsetXInterior, OffsetYInterior, InW, InH, PosStyleType_GradRotateAngle, GradMode, Nothing, Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, PadOpacity, Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, False, "", "", GradScaleX, GradScaleY)

                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular ' RECTANGULAR SHAPE GRAD MODE

                        GradMode = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape
                        ' Rectangular mode is identical to circular except for Geometric path
                        ' index 0.
                        GdiPMask.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, MdlPaths.pathType.Geometric, 0, OffsetXInterior, OffsetYInterior, InW, InH, PosStyleType_GradRotateAngle, GradMode, Nothing, Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, PadOpacity, Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, False, "", "", GradScaleX, GradScaleY)

                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape ' CUSTOM GRADIENT

                        GradMode = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape
                        ' Custom shape mode uses the style's own gradient path. Passing True with
                        ' the two HQGdiP path strings hands those strings to the drawer.
                        GdiPMask.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, OffsetXInterior, OffsetYInterior, InW, InH, PosStyleType_GradRotateAngle, GradMode, Nothing, Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, PadOpacity, Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, True, HQGdiP_ShapePath_Str, HQGdiP_GradShapePath_Str, GradScaleX, GradScaleY)


                    Case PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial 'RADIAL SHAPE GRAD MODE


                        GradMode = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Radial
                        ' Radial is the only mode that passes a center color and
                        ' PosStyleType_GradCenterColor_Extent. It uses the radial path fields and
                        ' HQGdiP_GradRadialPath_Str.
                        GdiPMask.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradRadialPath_Lib, PosStyleType_GradRadialPath_Type, OffsetXInterior, OffsetYInterior, InW, InH, PosStyleType_GradRotateAngle, GradMode, Color.FromArgb(PosStyleType_GradCenterColor_Opacity, PosStyleType_GradCenterColor), Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, PosStyleType_GradCenterColor_Extent, ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, PadOpacity, Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, True, HQGdiP_ShapePath_Str, HQGdiP_GradRadialPath_Str, GradScaleX, GradScaleY)

                End Select

                ' When only the gradient mask is wanted, this returns before texture, hatch
                ' and preview, the same as the transparent case.
                If DrawOnlyGradMask = True Then ' Printing Mask
                    ' CopyReducedMaskBack disposes the reduced bitmap, so nothing after this may
                    ' touch it.
                    If DrawOnPrevMask = True Then CopyReducedMaskBack(l_Bitmap, l_StyleImageMaskReduced, New Rectangle(x1, y1, W1, H1), New Rectangle(SrcX, SrcY, DestW, DestH), FastPreviewMode)
                    Exit Sub
                End If

            ' Custom pattern: the pattern is tiled across the inner rectangle, or a plain fill is
            ' used when there is no usable image.
            Case PosStyleType.PosStyleType_Custom_Pattern  ' TEXTURE PATTERN

                If PosStyle_Pattern Is Nothing = False Then
                    If PosStyle_Pattern.lImage Is Nothing = False Then
                        If PosStyle_Pattern.lImage.Width > 0 And PosStyle_Pattern.lImage.Height > 0 Then

                            ' Only 32bpp ARGB patterns are converted into a mask. A pattern in any
                            ' other format gets a flat fill at the object's alpha level.
                            If PosStyle_Pattern.lImage.PixelFormat = PixelFormat.Format32bppArgb Then

                                ' A 24bpp copy the size of the pattern is filled from the
                                ' pattern's alpha by the helper, and that copy is tiled.
                                Dim BitmapToDraw As New Bitmap(PosStyle_Pattern.lImage.Width, PosStyle_Pattern.lImage.Height, PixelFormat.Format24bppRgb)
                                SetSrc32BitmapAlphaChannel_As_DesBitmap_CustomChannel(BitmapToDraw, PosStyle_Pattern.lImage, 0, 0, BitmapToDraw.Width, BitmapToDraw.Height, 0, 0, 0)


                                ' Offsets are percentages of the working size and scale is
                                ' ScaleX/100 * Scale. For example, an X offset of 25 on a 400 px
                                ' region shifts the tiles by 100 px, and ScaleX 50 with Scale 100
                                ' gives 50.
                                GdiPMask.Draw_Bitmap_AsPattern(BitmapToDraw, OffsetXInterior, OffsetYInterior, InW, InH, PosStyle_Pattern.lRotateAngle, WrapMode.Tile, PosStyle_Pattern.lFilpH, PosStyle_Pattern.lFlipV, (PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec * l_W1 / 100), (PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec * l_H1 / 100), (((PosStyle_Pattern.ScaleX / 100 * PosStyle_Pattern.Scale))), (((PosStyle_Pattern.ScaleY / 100 * PosStyle_Pattern.Scale))))


                                BitmapToDraw.Dispose()
                                BitmapToDraw = Nothing

                                ' Opacity is then applied to the whole mask bitmap with the
                                ' object's alpha, not only to the inner rectangle.
                                Dim ClsNetBmpFunct As New BelviVex.ClassBitmapFunctions1
                                ClsNetBmpFunct.ApplyTmpAnuRlOpacity(l_StyleImageMask, PosStyleType_m_Alpha)


                            Else


                                ' Gray level equal to the object's alpha. For example, alpha 128
                                ' paints RGB(128,128,128).
                                GdiPMask.DrawRectangle(OffsetXInterior, OffsetYInterior, InW, InH, 1, Nothing, Color.FromArgb(255, PosStyleType_m_Alpha, PosStyleType_m_Alpha, PosStyleType_m_Alpha), False, True, PenAlignment.Inset, DashStyle.Solid)

                            End If


                        Else
                            ' A missing or zero-size pattern image, or no pattern at all, gives a
                            ' fully white fill.
                            GdiPMask.DrawRectangle(OffsetXInterior, OffsetYInterior, InW, InH, 1, Nothing, Color.FromArgb(255, 255, 255, 255), False, True, PenAlignment.Inset, DashStyle.Solid)
                        End If
                    Else
                        GdiPMask.DrawRectangle(OffsetXInterior, OffsetYInterior, InW, InH, 1, Nothing, Color.FromArgb(255, 255, 255, 255), False, True, PenAlignment.Inset, DashStyle.Solid)
                    End If
                Else
                    GdiPMask.DrawRectangle(OffsetXInterior, OffsetYInterior, InW, InH, 1, Nothing, Color.FromArgb(255, 255, 255, 255), False, True, PenAlignment.Inset, DashStyle.Solid)
                End If


            ' Custom image: the scaled image and its cached mask are preferred over the originals.
            ' A cached mask is drawn directly, while an image without one has its mask derived
            ' from its 32bpp alpha.
            Case PosStyleType.PosStyleType_Custom_Image  ' CUSTOM TEXTURE IMAGE PATTERN

                ' AngDeg and the interior offsets are already zero at this point, so these calls
                ' pass zero rotation and zero translation along with the flips.
                GdiPMask.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, AngDeg, FlipH, FlipV)
                GdiPMask.GraphicsTranslateTransform(OffsetXInterior, OffsetYInterior)

                ' Refreshes StyleCustomImageScaled, which the next test depends on.
                ScaleStyleCustomImage(-1, -1, False)


                ' The unscaled sources are used only when no scaled image exists.
                If StyleCustomImageScaled Is Nothing Then

                    If StyleCustomImageMask Is Nothing Then
                        If StyleCustomImage Is Nothing Then

                            ' non esiste una texture di pattern da disegnare
                            GdiPMask.DrawRectangle(OffsetXInterior, OffsetYInterior, InW, InH, 1, Nothing, Color.FromArgb(255, PosStyleType_m_Alpha, PosStyleType_m_Alpha, PosStyleType_m_Alpha), False, True, PenAlignment.Inset, DashStyle.Solid)

                        Else

                            ' As with the pattern, only a 32bpp ARGB image yields a mask. Other
                            ' formats fall back to a flat fill at the alpha level.
                            If StyleCustomImage.PixelFormat = PixelFormat.Format32bppArgb Then

                                ' estraggo il canale alfa


                                Dim BitmapToDraw As New Bitmap(StyleCustomImage.Width, StyleCustomImage.Height, PixelFormat.Format24bppRgb)
                                SetSrc32BitmapAlphaChannel_As_DesBitmap_CustomChannel(BitmapToDraw, StyleCustomImage, 0, 0, BitmapToDraw.Width, BitmapToDraw.Height, 0, 0, 0)

                                ' The wrap mode decides how offset and scale are applied to the
                                ' derived mask.
                                Select Case StyleCustomImageWrapMode

                                    ' In the tiling modes, offsets are a percentage of the inner
                                    ' rectangle and the image's scale factors apply.
                                    Case WrapMode.Tile, WrapMode.TileFlipXY, WrapMode.TileFlipX, WrapMode.TileFlipY
                                        ' se sono in gruppi "tile" -> uso gli offset
                                        GdiPMask.Draw_Bitmap_AsPattern(BitmapToDraw, OffsetXInterior, OffsetYInterior, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV, ((StyleCustomImage_OffsetX_Prec * InW / 100)), ((StyleCustomImage_OffsetY_Prec * InH / 100)), ((((StyleCustomImageScaleX / 100 * StyleCustomImageScale)))), ((((StyleCustomImageScaleY / 100 * StyleCustomImageScale)))))

                                    ' se sono in gruppi "center", "outside", etc..., Il pattern lo ricalcolo rispetto alle dimensioni reali dell'immagine (non uso l'offset)

                                    Case 1000, 1001

                                        ' Wrap values 1000 and 1001 are outside the WrapMode
                                        ' enumeration. They are drawn with no angle, no offset and
                                        ' 100/100 scale.
                                        GdiPMask.Draw_Bitmap_AsPattern(BitmapToDraw, OffsetXInterior, OffsetYInterior, InW, InH, 0, StyleCustomImageWrapMode, FlipH, FlipV, 0, 0, 100, 100)

                                    Case Else

                                        ' In any other mode, offsets are a percentage of the
                                        ' derived bitmap's own size and the scale is fixed at 100.
                                        GdiPMask.Draw_Bitmap_AsPattern(BitmapToDraw, OffsetXInterior, OffsetYInterior, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV, ((StyleCustomImage_OffsetX_Prec * BitmapToDraw.Width / 100)), ((StyleCustomImage_OffsetY_Prec * BitmapToDraw.Height / 100)), 100, 100)

                                End Select

                                ' The derived mask is temporary and released right after drawing.
                                BitmapToDraw.Dispose()
                                BitmapToDraw = Nothing

                                Dim ClsNetBmpFunct As New BelviVex.ClassBitmapFunctions1
                                ' As in the pattern branch, the object's alpha is applied over the
                                ' whole mask afterwards.
                                ClsNetBmpFunct.ApplyTmpAnuRlOpacity(l_StyleImageMask, PosStyleType_m_Alpha)

                            Else

                                ' non esiste una texture di pattern da disegnare
                                GdiPMask.DrawRectangle(OffsetXInterior, OffsetYInterior, InW, InH, 1, Nothing, Color.FromArgb(255, PosStyleType_m_Alpha, PosStyleType_m_Alpha, PosStyleType_m_Alpha), False, True, PenAlignment.Inset, DashStyle.Solid)

                            End If

                        End If


                    Else

                        'esiste una Mask per la custom imgage -> uso direttamente quella per disegnare senza ricalcolarla

                        GdiPMask.Draw_Bitmap_AsPattern(StyleCustomImageMask, OffsetXInterior, OffsetYInterior, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV, ((StyleCustomImage_OffsetX_Prec * StyleCustomImageMask.Width / 100)), ((StyleCustomImage_OffsetY_Prec * StyleCustomImageMask.Height / 100)), 100, 100)

                        ' A cached mask is drawn without conversion but still receives the alpha
                        ' pass.
                        Dim ClsNetBmpFunct As New BelviVex.ClassBitmapFunctions1
                        ClsNetBmpFunct.ApplyTmpAnuRlOpacity(l_StyleImageMask, PosStyleType_m_Alpha)

                    End If


                Else

                    ' Scaled path: a cached scaled mask is used if present. Otherwise the mask is
                    ' derived from the scaled image's alpha, with the same rules as the unscaled
                    ' path.
                    If StyleCustomImageMaskScaled Is Nothing Then

                        If StyleCustomImageScaled Is Nothing Then

                            ' non esiste una texture di pattern da disegnare
                            GdiPMask.DrawRectangle(OffsetXInterior, OffsetYInterior, InW, InH, 1, Nothing, Color.FromArgb(255, PosStyleType_m_Alpha, PosStyleType_m_Alpha, PosStyleType_m_Alpha), False, True, PenAlignment.Inset, DashStyle.Solid)

                        Else

                            'estraggo il canale alfa

                            If StyleCustomImageScaled.PixelFormat = PixelFormat.Format32bppArgb Then

                                ' Same conversion as the unscaled path, but sized from the scaled
                                ' image.
                                Dim BitmapToDraw As New Bitmap(StyleCustomImageScaled.Width, StyleCustomImageScaled.Height, PixelFormat.Format24bppRgb)
                                SetSrc32BitmapAlphaChannel_As_DesBitmap_CustomChannel(BitmapToDraw, StyleCustomImageScaled, 0, 0, BitmapToDraw.Width, BitmapToDraw.Height, 0, 0, 0)


                                ' Same three wrap-mode groups as in the unscaled path.
                                Select Case StyleCustomImageWrapMode

                                    Case WrapMode.Tile, WrapMode.TileFlipXY, WrapMode.TileFlipX, WrapMode.TileFlipY
                                        ' se sono in gruppi "tile" -> uso gli offset
                                        GdiPMask.Draw_Bitmap_AsPattern(BitmapToDraw, OffsetXInterior, OffsetYInterior, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV, ((StyleCustomImage_OffsetX_Prec * InW / 100)), ((StyleCustomImage_OffsetY_Prec * InH / 100)), ((((StyleCustomImageScaleX / 100 * StyleCustomImageScale)))), ((((StyleCustomImageScaleY / 100 * StyleCustomImageScale)))))

                                    ' se sono in gruppi "center", "outside", etc..., Il pattern lo ricalcolo rispetto alle dimensioni reali dell'immagine (non uso l'offset)

                                    Case 1000, 1001

                                        ' Values 1000 and 1001 again use no angle, offset or
                                        ' scaling.
                                        GdiPMask.Draw_Bitmap_AsPattern(BitmapToDraw, OffsetXInterior, OffsetYInterior, InW, InH, 0, StyleCustomImageWrapMode, FlipH, FlipV, 0, 0, 100, 100)

                                    Case Else

                                        ' Offsets here follow the scaled bitmap's dimensions.
                                        GdiPMask.Draw_Bitmap_AsPattern(BitmapToDraw, OffsetXInterior, OffsetYInterior, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV, ((StyleCustomImage_OffsetX_Prec * BitmapToDraw.Width / 100)), ((StyleCustomImage_OffsetY_Prec * BitmapToDraw.Height / 100)), 100, 100)

                                End Select

                                ' Released as soon as it has been drawn.
                                BitmapToDraw.Dispose()
                                BitmapToDraw = Nothing

                                Dim ClsNetBmpFunct As New BelviVex.ClassBitmapFunctions1
                                ' Alpha pass over the whole mask.
                                ClsNetBmpFunct.ApplyTmpAnuRlOpacity(l_StyleImageMask, PosStyleType_m_Alpha)

                            Else

                                ' non esiste una texture di pattern da disegnare
                                GdiPMask.DrawRectangle(OffsetXInterior, OffsetYInterior, InW, InH, 1, Nothing, Color.FromArgb(255, PosStyleType_m_Alpha, PosStyleType_m_Alpha, PosStyleType_m_Alpha), False, True, PenAlignment.Inset, DashStyle.Solid)

                            End If

                        End If

                    Else

                        'esiste una Mask per la custom imgage -> uso direttamente quella per disegnare senza ricalcolarla

                        GdiPMask.Draw_Bitmap_AsPattern(StyleCustomImageMaskScaled, OffsetXInterior, OffsetYInterior, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV, ((StyleCustomImage_OffsetX_Prec * StyleCustomImageMask.Width / 100)), ((StyleCustomImage_OffsetY_Prec * StyleCustomImageMask.Height / 100)), 100, 100)

                        ' Draws the cached scaled mask, with offsets taken from
                        ' StyleCustomImageMask's dimensions, then applies the alpha pass.
                        Dim ClsNetBmpFunct As New BelviVex.ClassBitmapFunctions1
                        ClsNetBmpFunct.ApplyTmpAnuRlOpacity(l_StyleImageMask, PosStyleType_m_Alpha)

                    End If
                End If


            ' The default pattern type draws nothing here, so the mask keeps whatever the bitmap
            ' already held.
            Case PosStyleType.PosStyleType_Defualt_Pattern  ' TEXTURE PATTERN

            Case Else
                ' Any other style type gets a flat fill at the object's alpha gray level.
                GdiPMask.DrawRectangle(OffsetXInterior, OffsetYInterior, InW, InH, 1, Nothing, Color.FromArgb(255, PosStyleType_m_Alpha, PosStyleType_m_Alpha, PosStyleType_m_Alpha), False, True, PenAlignment.Inset, DashStyle.Solid)

        End Select

        ' Holds the optional texture or hatch layer. It is replaced between layers and disposed at
        ' the end.
        Dim l_TmpLayerMask As Bitmap

        ' LAYER TEXTURE APPLY OVER
        Select Case PosStyleType_UseTexture

            ' Only a custom texture adds a layer. The no-texture and default-texture cases leave
            ' the mask unchanged.
            Case PosStyleTexture.PosStyleTexture_CustomTexture
                If PosStyle_Texture Is Nothing = False Then
                    If PosStyle_Texture.lImage Is Nothing = False Then
                        ' Nothing is drawn for a texture without an image or with a zero-size
                        ' image.
                        If PosStyle_Texture.lImage.Width > 0 And PosStyle_Texture.lImage.Height > 0 Then

                            ' Guards against leaking an earlier layer if this block is reused.
                            If l_TmpLayerMask Is Nothing = False Then
                                l_TmpLayerMask.Dispose()
                                l_TmpLayerMask = Nothing
                            End If

                            ' The layer matches the mask's size and pixel format so
                            ' BitBltMultValue can combine them over the full area.
                            l_TmpLayerMask = New Bitmap(l_StyleImageMask.Width, l_StyleImageMask.Height, l_StyleImageMask.PixelFormat)
                            ' Changing the target bitmap means the rotation and translation must
                            ' be set again, using the saved angle and offsets.
                            GdiPMask.SetImageBitmap(l_TmpLayerMask)

                            GdiPMask.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, AngDegBK, FlipH, FlipV)
                            GdiPMask.GraphicsTranslateTransform(TmpCustOffsetXBK, TmpCustOffsetYBK)

                            ' A nonzero intensity or depth is applied to a clone, so the stored
                            ' texture image is not altered.
                            If PosStyle_Texture.lIntensity <> 0 Or PosStyle_Texture.lDepth <> 0 Then

                                Dim BmpLight As Bitmap = PosStyle_Texture.lImage.Clone
                                ' The clone's brightness and contrast are adjusted from the
                                ' texture's intensity and depth.
                                ApplyBrightnessContrast(BmpLight, PosStyle_Texture.lIntensity, PosStyle_Texture.lDepth, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)

                                ' Same offset and scale formula as the custom pattern, measured
                                ' against l_W1/l_H1.
                                GdiPMask.Draw_Bitmap_AsPattern(BmpLight, OffsetXInterior, OffsetYInterior, InW, InH, PosStyle_Texture.lRotateAngle, WrapMode.Tile, PosStyle_Texture.lFilpH, PosStyle_Texture.lFlipV, ((PosStyle_Texture.StyleCustomTexturePattern_OffsetX_Prec * l_W1 / 100)), ((PosStyle_Texture.StyleCustomTexturePattern_OffsetY_Prec * l_H1 / 100)), ((PosStyle_Texture.ScaleX / 100 * PosStyle_Texture.Scale)), ((PosStyle_Texture.ScaleY / 100 * PosStyle_Texture.Scale)))

                                BmpLight.Dispose()
                                BmpLight = Nothing

                            Else

                                ' With zero intensity and depth, the texture image is tiled as-is.
                                GdiPMask.Draw_Bitmap_AsPattern(PosStyle_Texture.lImage, OffsetXInterior, OffsetYInterior, InW, InH, PosStyle_Texture.lRotateAngle, WrapMode.Tile, PosStyle_Texture.lFilpH, PosStyle_Texture.lFlipV, ((PosStyle_Texture.StyleCustomTexturePattern_OffsetX_Prec * l_W1 / 100)), ((PosStyle_Texture.StyleCustomTexturePattern_OffsetY_Prec * l_H1 / 100)), ((PosStyle_Texture.ScaleX / 100 * PosStyle_Texture.Scale)), ((PosStyle_Texture.ScaleY / 100 * PosStyle_Texture.Scale)))

                            End If

                            ' NegativeBitmap is called on the layer when lNegative is 0.
                            If PosStyle_Texture.lNegative = 0 Then

                                Dim ClsNetBmpFunct As New BelviVex.ClassBitmapFunctions1
                                ClsNetBmpFunct.NegativeBitmap(l_TmpLayerMask, 0)

                            End If

                            ' The texture layer is merged into the mask across its whole size.
                            BitBltMultValue(l_StyleImageMask, l_TmpLayerMask, 0, 0, l_StyleImageMask.Width, l_StyleImageMask.Height, 0, 0, 0)

                        End If
                    End If
                End If


            Case PosStyleTexture.PosStyleTexture_NoTexture


            Case PosStyleTexture.PosStyleTexture_DefaultTexture


        End Select

        ' The grid hatch is a further layer drawn the same way as the texture and merged into the
        ' mask with BitBltMultValue.
        If UseGridHatch = True Then

            ' Releases the texture layer, if one was made, before reusing the variable.
            If l_TmpLayerMask Is Nothing = False Then
                l_TmpLayerMask.Dispose()
                l_TmpLayerMask = Nothing
            End If

            ' New layer, again matching the mask's size and format.
            l_TmpLayerMask = New Bitmap(l_StyleImageMask.Width, l_StyleImageMask.Height, l_StyleImageMask.PixelFormat)
            ' Each layer is a new target, so the saved rotation and translation are reapplied.
            GdiPMask.SetImageBitmap(l_TmpLayerMask)


            GdiPMask.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, AngDegBK, FlipH, FlipV)
            GdiPMask.GraphicsTranslateTransform(TmpCustOffsetXBK, TmpCustOffsetYBK)


            ' GridHatchInvert = 1 passes explicit fore and back colors. Any other value passes
            ' Nothing for both.
            If GridHatchInvert = 1 Then

                GdiPMask.DrawHatchStyleRectangle(OffsetXInterior, OffsetYInterior, InW, InH, GridHatchStyle, Color.FromArgb(&HFF000001), Color.FromArgb(&HFFFFFFFF), GridHatchAngle)

            Else

                GdiPMask.DrawHatchStyleRectangle(OffsetXInterior, OffsetYInterior, InW, InH, GridHatchStyle, Nothing, Nothing, GridHatchAngle)

            End If

            ' The hatch is combined into the mask over the full bitmap.
            BitBltMultValue(l_StyleImageMask, l_TmpLayerMask, 0, 0, l_StyleImageMask.Width, l_StyleImageMask.Height, 0, 0, 0)

        End If


        ' Stretches the reduced mask back to the original rectangle. Fast preview uses
        ' nearest-neighbour scaling and otherwise bilinear, as in CopyReducedMaskBack, but the
        ' reduced bitmap is disposed below rather than inside this block.
        If DrawOnPrevMask = True Then

            Dim GrPBmpRs As Graphics = Graphics.FromImage(l_Bitmap)

            ' The source is the working region of the reduced bitmap, which starts at 0,0 after
            ' reduction.
            Dim src_rt As New Rectangle
            src_rt.X = x1
            src_rt.Y = y1
            src_rt.Width = W1
            src_rt.Height = H1

            ' The destination is the original position and size saved before reduction.
            Dim dst_rt As New Rectangle
            dst_rt.X = SrcX
            dst_rt.Y = SrcY
            dst_rt.Width = DestW
            dst_rt.Height = DestH

            If FastPreviewMode = True Then
                GrPBmpRs.InterpolationMode = InterpolationMode.NearestNeighbor
            Else
                GrPBmpRs.InterpolationMode = InterpolationMode.Bilinear
            End If

            ' For example, a 1000x500 reduced mask is drawn into the original 4000x2000 area at
            ' SrcX, SrcY.
            GrPBmpRs.DrawImage(l_StyleImageMaskReduced, dst_rt, src_rt, GraphicsUnit.Pixel)
            GrPBmpRs.Dispose()

        End If



        ' Releases the working bitmaps. The mask now exists only in l_Bitmap.
        If Not l_StyleImageMaskReduced Is Nothing Then
            l_StyleImageMaskReduced.Dispose()
        End If
        l_StyleImageMaskReduced = Nothing

        If Not l_TmpLayerMask Is Nothing Then l_TmpLayerMask.Dispose()
        l_TmpLayerMask = Nothing

        ' Only the reference is dropped. No dispose is called on the helper here.
        GdiPMask = Nothing


        ' When the caller's target is the preview mask itself, it is not rebuilt, because it is
        ' the bitmap just drawn.
        If (l_Bitmap Is l_StylePrevImageMask) = False Then

            ' The preview is always recreated at PrevImageW x PrevImageH rather than resized.
            If l_StylePrevImageMask Is Nothing = False Then l_StylePrevImageMask.Dispose()
            l_StylePrevImageMask = Nothing

            l_StylePrevImageMask = New Bitmap(PrevImageW, PrevImageH, PixelFormat.Format24bppRgb)
            Dim GrPBmpRs As Graphics = Graphics.FromImage(l_StylePrevImageMask)
            ' After reduction, x1/y1 are 0 and InW/InH are in reduced units, so they are mapped
            ' back to l_Bitmap. For example, InW 500 with m_CurrScale 4 becomes 2000 at SrcX.
            If DrawOnPrevMask = True Then
                x1 = SrcX
                y1 = SrcY
                InW = InW * m_CurrScale
                InH = InH * m_CurrScale
            End If
            ' Copies the inner rectangle's area of l_Bitmap, stretched to fill the whole preview
            ' bitmap.
            GrPBmpRs.DrawImage(l_Bitmap, New Rectangle(0, 0, l_StylePrevImageMask.Width, l_StylePrevImageMask.Height), New Rectangle(x1, y1, InW, InH), GraphicsUnit.Pixel)
            GrPBmpRs.Dispose()

        End If

    End Sub

    ''' <summary>
    ''' Shared by the early exits. It stretches SrcRect of the reduced bitmap into DestRect of the
    ''' target, then disposes the reduced bitmap, so callers must not use it afterwards.
    ''' </summary>
    Private Sub CopyReducedMaskBack(l_Target As Bitmap, l_Reduced As Bitmap, SrcRect As Rectangle, DestRect As Rectangle, FastPreviewMode As Boolean)
        Using GrPBmpRs As Graphics = Graphics.FromImage(l_Target)
            ' Same sampling rule as the main path: nearest-neighbour for fast preview, bilinear
            ' otherwise.
            If FastPreviewMode = True Then GrPBmpRs.InterpolationMode = InterpolationMode.NearestNeighbor Else GrPBmpRs.InterpolationMode = InterpolationMode.Bilinear
            GrPBmpRs.DrawImage(l_Reduced, DestRect, SrcRect, GraphicsUnit.Pixel)
        End Using
        ' Disposal happens here, after the Using block has released the Graphics on the target.
        l_Reduced.Dispose()
    End Sub


End Class
