' Renders the currently selected fill style into one rectangle of a caller's bitmap, using a
' Cls2010GdiPlusDraw helper pointed at either that bitmap or a smaller temporary one. When a block
' is too large, under LimitStyleResolution or in fast preview, it is drawn at a capped size and
' then stretched back into place. Before any fill, the drawer's transform takes the block's
' rotation, its flips and the inner rectangle's origin, so each style case draws from (0,0).
' Afterwards the whole bitmap may be turned to grayscale, and a reduced copy of the drawn area is
' rebuilt in l_StylePrevImage.
Imports System.Drawing.Drawing2D

Partial Public Class Cls2010Styles
    Implements IDisposable

    ''' <summary>
    ''' Fills the block (x1, y1, W1, H1) of l_Bitmap with the style chosen by
    ''' PosStyleType_SelectedStyle. When both InW and InH are given (not -1), they size a fill area
    ''' centred in the block. Otherwise the fill area is the block itself, or for a rotated block a
    ''' size taken from GetInnerBlockRectWH. GradStretchMode reaches only the circular, rectangular,
    ''' shape and radial gradients. FlipH and FlipV act through the transform and are passed again
    ''' to the custom-image drawing calls.
    ''' </summary>
    Public Sub SetPosStyler_Style_To_Bitmap(ByRef l_Bitmap As Bitmap, x1 As Long, y1 As Long, W1 As Long, H1 As Long, Optional GradStretchMode As CGdiPDraw_GradStretchMode = CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, Optional DraftQuality As Boolean = False, Optional FlipH As Boolean = False, Optional FlipV As Boolean = False, Optional AngDeg As Double = 0, Optional InW As Double = -1, Optional InH As Double = -1, Optional BitmapResizeAlgorytihm As InterpolationMode = InterpolationMode.Default, Optional FastPreviewMode As Boolean = False)
        Dim DestImage As Bitmap, MasterRatio As Double, SrcW As Long, SrcH As Long, DestX As Long, DestY As Long
        Dim GdiP_EffectsDrawing As New Cls2010GdiPlusDraw
        ' Set only when drawing goes to the temporary bitmap; it later decides the stretch-back
        ' and which source rectangle the preview uses.
        Dim Needed_Redim As Boolean

        ' Either limit triggers the downscale, but whenever FastPreviewMode is set, the
        ' fast-preview cap is used even if only the general limit was exceeded. Example: W1 4000
        ' and H1 2000 with a cap of 1000 gives W1 1000, MasterRatio 4 and H1 500.
        If (LimitStyleResolution And (W1 > MaxStyleResolution Or H1 > MaxStyleResolution)) Or ((FastPreviewMode) And (W1 > MaxStyleFastPreviewModeResolution Or H1 > MaxStyleFastPreviewModeResolution)) Then
            ' The original block size and position are kept for placing the stretched result,
            ' while drawing inside the temporary bitmap starts at (0,0).
            SrcW = W1
            SrcH = H1
            DestX = x1
            DestY = y1

            x1 = 0
            y1 = 0

            If FastPreviewMode Then
                ' The longer side is set to the cap and the other side is divided by the same
                ' ratio, keeping the aspect; a square block takes the Else branch. Assigning the
                ' Double quotient to Long rounds it to a whole number.
                If W1 > H1 Then
                    W1 = MaxStyleFastPreviewModeResolution
                    MasterRatio = SrcW / W1
                    H1 = (SrcH / MasterRatio)
                Else
                    H1 = MaxStyleFastPreviewModeResolution
                    MasterRatio = SrcH / H1
                    W1 = SrcW / MasterRatio
                End If
            Else
                If W1 > H1 Then
                    W1 = MaxStyleResolution
                    MasterRatio = SrcW / W1
                    H1 = (SrcH / MasterRatio)
                Else
                    H1 = MaxStyleResolution
                    MasterRatio = SrcH / H1
                    W1 = SrcW / MasterRatio
                End If
            End If
            ' 32bpp with alpha, so pixels left undrawn stay transparent in the temporary render.
            DestImage = New Bitmap(W1, H1, Imaging.PixelFormat.Format32bppArgb)
            GdiP_EffectsDrawing.SetImageBitmap(DestImage)
            Needed_Redim = True
        Else
            GdiP_EffectsDrawing.SetImageBitmap(l_Bitmap)
        End If

        ' Block centre, used to centre an explicit or rotated inner rectangle. W1 / 2 is Double
        ' division rounded on assignment, so W1 101 at x1 0 gives 50, because VB rounds 50.5 to
        ' even.
        Dim x2 As Long = x1 + W1 / 2
        Dim y2 As Long = y1 + H1 / 2

        Dim InX As Long, InY As Long
        Dim XW As Long = W1
        Dim YH As Long = H1

        ' Only exactly 0 and 360 count as unrotated, and -1 in either InW or InH means no inner
        ' size was given.
        If AngDeg = 0 Or AngDeg = 360 Then
            If InW = -1 Or InH = -1 Then
                InW = XW
                InH = YH
                InX = x1
                InY = y1
            Else
                InX = x2 - InW / 2
                InY = y2 - InH / 2
            End If
        Else
            If InW = -1 Or InH = -1 Then GetInnerBlockRectWH(XW, YH, AngDeg, InW, InH)
            ' The rotated inner size, whether computed or given by the caller, grows by 5% plus 6
            ' pixels before centring; for example, 1000 by 600 becomes 1056 by 636.
            InW = InW * 1.05 + 6
            InH = InH * 1.05 + 6
            InX = x2 - InW / 2
            InY = y2 - InH / 2
        End If

        ' Draft and fast preview turn smoothing off and use nearest-neighbour sampling, whatever
        ' BitmapResizeAlgorytihm asks for.
        If DraftQuality Or FastPreviewMode Then
            GdiP_EffectsDrawing.SmoothMode = SmoothingMode.None
            GdiP_EffectsDrawing.SetInterpolationMode(Drawing2D.InterpolationMode.NearestNeighbor)
        Else
            ' When either inner side reaches 2000 pixels, the cheaper modes are chosen. An
            ' unrotated block leaves SmoothMode as the drawer already has it.
            Dim LimitSize As Integer = 2000
            If AngDeg <> 0 Then
                If InW < LimitSize And InH < LimitSize Then
                    GdiP_EffectsDrawing.SmoothMode = SmoothingMode.AntiAlias
                Else
                    GdiP_EffectsDrawing.SmoothMode = SmoothingMode.HighSpeed
                End If
            End If
            ' InterpolationMode.Default has the value 0, so only the default lets the size choose
            ' between bilinear and nearest neighbour; any other mode is passed through unchanged.
            If BitmapResizeAlgorytihm = 0 Then
                If InW < LimitSize And InH < LimitSize Then
                    GdiP_EffectsDrawing.SetInterpolationMode(Drawing2D.InterpolationMode.Bilinear)
                Else
                    GdiP_EffectsDrawing.SetInterpolationMode(Drawing2D.InterpolationMode.NearestNeighbor)
                End If
            Else
                GdiP_EffectsDrawing.SetInterpolationMode(BitmapResizeAlgorytihm)
            End If
        End If
        ' Rotation and flips go into the drawer's transform using the block's corners. AngDeg is
        ' then cleared and its value kept in AngDegBK, which only the custom-image case reads.
        GdiP_EffectsDrawing.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, AngDeg, FlipH, FlipV)
        Dim AngDegBK As Double = AngDeg
        AngDeg = 0
        ' Moving the origin to the inner rectangle's corner and zeroing InX and InY lets every
        ' style below draw at (0,0) with size InW by InH.
        GdiP_EffectsDrawing.GraphicsTranslateTransform(InX, InY)
        InX = 0
        InY = 0

        ' Unless the init-only flag is set, the fore and background colours are forced to opaque
        ' white and opaque black on every call. The gradient reset happens only when
        ' cTransFadeGrad_Clr1 holds exactly &HFFFFFFFE, and it builds a fade from the background
        ' colour to the same colour at alpha 0.
        If MdlMain.UseDefultsParmsOnlyForInitStyle = False Then
            PosStyleType_m_ForeColor = Color.FromArgb(255, 255, 255, 255)
            PosStyleType_m_BGColor = Color.FromArgb(255, 0, 0, 0)
            If cTransFadeGrad_Clr1.ToArgb = &HFFFFFFFE Then PosStyle_Gradient.Set2ColorsLinearGradients(PosStyleType_m_BGColor, Color.FromArgb(0, PosStyleType_m_BGColor))
        End If

        Select Case PosStyleType_SelectedStyle

            Case MdlPosStyler.PosStyleType.PosStyleType_SolidColor

                GdiP_EffectsDrawing.DrawRectangle(InX, InY, InW, InH, 1, Nothing, PosStyleType_m_SolidColor, False, True, PenAlignment.Inset, DashStyle.Solid)

            Case MdlPosStyler.PosStyleType.PosStyleType_ForeGroundColor

                GdiP_EffectsDrawing.DrawRectangle(InX, InY, InW, InH, 1, Nothing, PosStyleType_m_ForeColor, False, True, PenAlignment.Inset, DashStyle.Solid)

            Case MdlPosStyler.PosStyleType.PosStyleType_BackGroundColor

                GdiP_EffectsDrawing.DrawRectangle(InX, InY, InW, InH, 1, Nothing, PosStyleType_m_BGColor, False, True, PenAlignment.Inset, DashStyle.Solid)

            Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient

                ' The only branch here is Case Else, so every gradient colour setting goes on to
                ' the shape switch.
                Select Case PosStyleType_m_GradColors

                    Case Else

                        Select Case PosStyleType_m_GradShape

                            ' The linear case passes no back colour, a fixed full stretch, an XY
                            ' proportion of 0 and scales of 100. As a result, GradStretchMode,
                            ' Grad_XY_Prop, GradScaleX and GradScaleY don't affect it.
                            Case MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear

                                GdiP_EffectsDrawing.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, InX, InY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear, Nothing, Nothing, Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, MdlPosStyler.PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto, 0, ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, 255, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, 0, Grad_InvertColorOrder, False, "", "", 100, 100)

                            ' Circular and rectangular pass fixed Geometric path types, 2 and 0,
                            ' as the gradient path instead of PosStyleType_GradShapePath_*. Like
                            ' linear, they pass empty HQ path strings with the flag False.
                            Case MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular

                                GdiP_EffectsDrawing.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, MdlPaths.pathType.Geometric, 2, InX, InY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, Nothing, Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, 255, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, False, "", "", GradScaleX, GradScaleY)

                            Case MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular

                                GdiP_EffectsDrawing.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, MdlPaths.pathType.Geometric, 0, InX, InY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, Nothing, Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, 255, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, False, "", "", GradScaleX, GradScaleY)

                            ' Shape and radial are the only cases that pass True together with the
                            ' HQGdiP path strings, and radial alone supplies a centre colour and
                            ' its extent.
                            Case MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape

                                GdiP_EffectsDrawing.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, InX, InY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, Nothing, Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, 0, ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, 255, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, True, HQGdiP_ShapePath_Str, HQGdiP_GradShapePath_Str, GradScaleX, GradScaleY)

                            Case MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial

                                GdiP_EffectsDrawing.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradRadialPath_Lib, PosStyleType_GradRadialPath_Type, InX, InY, InW, InH, PosStyleType_GradRotateAngle, CGdiPDraw_GradMode.CGdiPDraw_GradMode_Radial, Color.FromArgb(PosStyleType_GradCenterColor_Opacity, PosStyleType_GradCenterColor), Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, PosStyleType_GradCenterColor_Extent, ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, 255, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder, True, HQGdiP_ShapePath_Str, HQGdiP_GradRadialPath_Str, GradScaleX, GradScaleY)

                        End Select

                End Select

            Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern

                ' A missing pattern, a missing image or an image with a zero side falls through to
                ' the opaque white fill at BlackFill. Once a pattern has been drawn, Exit Select
                ' skips that fill.
                If PosStyle_Pattern Is Nothing Then GoTo BlackFill

                If Not PosStyle_Pattern.lImage Is Nothing Then
                    If PosStyle_Pattern.lImage.Width > 0 And PosStyle_Pattern.lImage.Height > 0 Then

                        ' Intensity, depth or negative adjustments work on a clone, which is
                        ' disposed after drawing, so PosStyle_Pattern.lImage itself is left as
                        ' stored. With none of them set, the stored image is drawn directly.
                        If PosStyle_Pattern.lIntensity <> 0 Or PosStyle_Pattern.lDepth <> 0 Or PosStyle_Pattern.lNegative = -1 Then
                            Dim TempImage As Bitmap = CType(PosStyle_Pattern.lImage.Clone, Bitmap)
                            If PosStyle_Pattern.lIntensity <> 0 Or PosStyle_Pattern.lDepth <> 0 Then
                                Dim IntensityValXI As Integer = PosStyle_Pattern.lIntensity, DepthValXI As Integer = PosStyle_Pattern.lDepth
                                Dim DestImage2 As Bitmap = Nothing
                                MdlBitmapFunctions.ApplyBrightnessContrast(TempImage, IntensityValXI, DepthValXI, DestImage2, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
                            End If
                            If PosStyle_Pattern.lNegative = -1 Then
                                Dim BMPF As New BelviVex.ClassBitmapFunctions1
                                BMPF.NegativeBitmap(TempImage)
                            End If
                            ' Offsets are percentages of the block size XW by YH, so 25% of an 800
                            ' pixel block is 200. The scale is ScaleX or ScaleY as a percentage of
                            ' Scale, so ScaleX 50 with Scale 100 gives 50.
                            GdiP_EffectsDrawing.Draw_Bitmap_AsPattern(TempImage, InX, InY, InW, InH, PosStyle_Pattern.lRotateAngle, WrapMode.Tile, PosStyle_Pattern.lFilpH, PosStyle_Pattern.lFlipV, PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec * XW / 100, PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec * YH / 100, (PosStyle_Pattern.ScaleX / 100) * PosStyle_Pattern.Scale, (PosStyle_Pattern.ScaleY / 100) * PosStyle_Pattern.Scale)

                            TempImage.Dispose()
                            TempImage = Nothing
                        Else
                            GdiP_EffectsDrawing.Draw_Bitmap_AsPattern(PosStyle_Pattern.lImage, InX, InY, InW, InH, PosStyle_Pattern.lRotateAngle, WrapMode.Tile, PosStyle_Pattern.lFilpH, PosStyle_Pattern.lFlipV, PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec * XW / 100, PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec * YH / 100, (PosStyle_Pattern.ScaleX / 100) * PosStyle_Pattern.Scale, (PosStyle_Pattern.ScaleY / 100) * PosStyle_Pattern.Scale)
                        End If

                        Exit Select
                    End If
                End If

BlackFill:      GdiP_EffectsDrawing.DrawRectangle(InX, InY, InW, InH, 1, Nothing, Color.FromArgb(255, 255, 255, 255), False, True, PenAlignment.Inset, DashStyle.Solid)

            Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                ' InX and InY are already 0 here, so this translation adds no shift.
                GdiP_EffectsDrawing.GraphicsTranslateTransform(InX, InY)
                ' In the downscaled path, this receives the reduced W1 and H1.
                ScaleStyleCustomImage(W1, H1, DraftQuality)
                ' For turns that are multiples of 90 degrees, including 0 and negatives such as
                ' -90, smoothing is switched off.
                If AngDegBK Mod 90 = 0 Then GdiP_EffectsDrawing.SmoothMode = SmoothingMode.None

                ' Wrap modes 1000 and 1001 lie outside the WrapMode enumeration. For them the area
                ' is first filled with StyleCustomImageBackColor, and the image is then drawn with
                ' no angle, no offset and scales of 100.
                If StyleCustomImageWrapMode = 1000 Or StyleCustomImageWrapMode = 1001 Then GdiP_EffectsDrawing.DrawRectangle(0, 0, InW, InH, 1, Nothing, StyleCustomImageBackColor, False, True, PenAlignment.Inset, DashStyle.Solid)

                ' StyleCustomImageScaled, when present, takes precedence over StyleCustomImage; if
                ' neither exists, the area gets the opaque white fill.
                If StyleCustomImageScaled Is Nothing Then
                    If StyleCustomImage Is Nothing Then

                        GdiP_EffectsDrawing.DrawRectangle(InX, InY, InW, InH, 1, Nothing, Color.FromArgb(255, 255, 255, 255), False, True, PenAlignment.Inset, DashStyle.Solid)
                    Else

                        ' With Clamp and no scale, angle or offset, the image is simply stretched
                        ' to the block. Under Mono, libgdiplus's bilinear stretch rounds each value
                        ' down (a picture and its negative, stretched, add up to 254, not 255) and
                        ' blends the edge pixels of an enlarged image with the transparency beyond it.
                        If StyleCustomImageWrapMode = WrapMode.Clamp And StyleCustomImageScale = 100 And StyleCustomImageScaleX = 100 And StyleCustomImageScaleY = 100 And StyleCustomImageAngle = 0 And AutoOffsetPrec_X = 0 And AutoOffsetPrec_Y = 0 Then
                            GdiP_EffectsDrawing.Class_Related_Graphics.DrawImage(StyleCustomImage, 0, 0, CInt(InW), CInt(InH))
                        Else

                            ' Tile modes take offsets as a percentage of the inner size. Other
                            ' modes take them as a percentage of the source image, so 10% of a 500
                            ' pixel wide image is 50.
                            Select Case StyleCustomImageWrapMode

                                Case WrapMode.Tile, WrapMode.TileFlipX, WrapMode.TileFlipY, WrapMode.TileFlipXY

                                    GdiP_EffectsDrawing.Draw_Bitmap_AsPattern(StyleCustomImage, InX, InY, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV, StyleCustomImage_OffsetX_Prec * InW / 100, StyleCustomImage_OffsetY_Prec * InH / 100, (StyleCustomImageScaleX / 100) * StyleCustomImageScale, (StyleCustomImageScaleY / 100) * StyleCustomImageScale)

                                Case 1000, 1001

                                    GdiP_EffectsDrawing.Draw_Bitmap_AsPattern(StyleCustomImage, InX, InY, InW, InH, 0, StyleCustomImageWrapMode, FlipH, FlipV, 0, 0, 100, 100)

                                Case Else

                                    GdiP_EffectsDrawing.Draw_Bitmap_AsPattern(StyleCustomImage, InX, InY, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV, StyleCustomImage_OffsetX_Prec * StyleCustomImage.Width / 100, StyleCustomImage_OffsetY_Prec * StyleCustomImage.Height / 100, (StyleCustomImageScaleX / 100) * StyleCustomImageScale, (StyleCustomImageScaleY / 100) * StyleCustomImageScale)

                            End Select
                        End If
                    End If
                Else
                    Select Case StyleCustomImageWrapMode

                        Case WrapMode.Tile, WrapMode.TileFlipX, WrapMode.TileFlipY, WrapMode.TileFlipXY
                            GdiP_EffectsDrawing.Draw_Bitmap_AsPattern(StyleCustomImageScaled, InX, InY, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV, StyleCustomImage_OffsetX_Prec * InW / 100, StyleCustomImage_OffsetY_Prec * InH / 100, (StyleCustomImageScaleX / 100) * StyleCustomImageScale, (StyleCustomImageScaleY / 100) * StyleCustomImageScale)

                        Case 1000, 1001
                            GdiP_EffectsDrawing.Draw_Bitmap_AsPattern(StyleCustomImageScaled, InX, InY, InW, InH, 0, StyleCustomImageWrapMode, FlipH, FlipV, 0, 0, 100, 100)

                        Case Else
                            ' Even in this branch, offsets are measured on StyleCustomImage rather
                            ' than on the scaled copy.
                            GdiP_EffectsDrawing.Draw_Bitmap_AsPattern(StyleCustomImageScaled, InX, InY, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV, StyleCustomImage_OffsetX_Prec * StyleCustomImage.Width / 100, StyleCustomImage_OffsetY_Prec * StyleCustomImage.Height / 100, (StyleCustomImageScaleX / 100) * StyleCustomImageScale, (StyleCustomImageScaleY / 100) * StyleCustomImageScale)

                    End Select
                End If

            ' Nothing is drawn, so the block keeps its pixels. In the downscaled path the
            ' temporary bitmap stays fully transparent, and stretching it back changes nothing.
            Case MdlPosStyler.PosStyleType.PosStyleType_Transparent

                'Do nothing

        End Select

        ' Graphics.DrawImage takes the destination rectangle first. The temporary bitmap's
        ' (0,0,W1,H1) is therefore drawn into l_Bitmap at the original (DestX, DestY, SrcW, SrcH),
        ' whatever the variable names suggest.
        If Needed_Redim Then
            Dim DestImage2 As Graphics = Graphics.FromImage(l_Bitmap)
            Dim DestRect As New Rectangle, SrcRect As New Rectangle
            DestRect.X = x1
            DestRect.Y = y1
            DestRect.Width = W1
            DestRect.Height = H1
            SrcRect.X = DestX
            SrcRect.Y = DestY
            SrcRect.Width = SrcW
            SrcRect.Height = SrcH
            ' Fast preview enlarges with nearest neighbour, and every other mode uses bilinear.
            If FastPreviewMode Then
                DestImage2.InterpolationMode = InterpolationMode.NearestNeighbor
            Else
                DestImage2.InterpolationMode = InterpolationMode.Bilinear
            End If
            DestImage2.DrawImage(DestImage, SrcRect, DestRect, GraphicsUnit.Pixel)
            DestImage2.Dispose()
        End If

        GdiP_EffectsDrawing = Nothing
        ' Only the temporary bitmap is disposed here; l_Bitmap stays with the caller.
        If DestImage IsNot Nothing Then DestImage.Dispose()
        DestImage = Nothing

        ' Grayscale conversion covers the whole of l_Bitmap, not just the block. Both checks test
        ' the same setting, so at most one of them runs.
        If StyleContentModes = ContentModes.ModeGrayScale Then
            Dim BMPF As New BelviVex.ClassBitmapFunctions1
            BMPF.GrayScale(l_Bitmap)
        End If

        If StyleContentModes = ContentModes.ModeGrayScaleInvert Then
            Dim BMPF As New BelviVex.ClassBitmapFunctions1
            BMPF.GrayScaleInverted(l_Bitmap)
        End If

        ' Is and = share precedence and bind left to right, so this reads (l_Bitmap Is
        ' l_StylePrevImage) = False. The preview is rebuilt only when rendering went to another
        ' bitmap, since disposing it would otherwise destroy the target.
        If l_Bitmap Is l_StylePrevImage = False Then
            If Not l_StylePrevImage Is Nothing Then l_StylePrevImage.Dispose()
            l_StylePrevImage = Nothing
            l_StylePrevImage = New Bitmap(PrevImageW, PrevImageH, Imaging.PixelFormat.Format24bppRgb)
            Dim DestImage3 As Graphics = Graphics.FromImage(l_StylePrevImage)
            ' In the downscaled path, the source is the inner size scaled back by MasterRatio (for
            ' example 500 × 4 = 2000) at DestX, DestY; otherwise it is InW by InH at the block
            ' corner. The 24bpp preview keeps no alpha.
            DestImage3.DrawImage(l_Bitmap, New Rectangle(0, 0, l_StylePrevImage.Width, l_StylePrevImage.Height), If(Needed_Redim, New Rectangle(DestX, DestY, InW * MasterRatio, InH * MasterRatio), New Rectangle(x1, y1, InW, InH)), GraphicsUnit.Pixel)
            DestImage3.Dispose()
        End If
    End Sub

End Class
