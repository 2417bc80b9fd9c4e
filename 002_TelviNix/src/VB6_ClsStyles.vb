' Holds one fill style (its colors, gradient, pattern, texture, hatch and custom-image settings)
' and turns it into pixels or into text. SetPosStyler_Style_To_Bitmap paints the style's colors,
' and SetPosStyler_Mask_To_Bitmap paints a grayscale mask for the same rectangle with the same
' geometry steps; SaveStylePrevImage and FlattenStyle call both and use both results.
' GetClassDataToString and SetClassDataFromString write and read a tag-separated text format whose
' sections and item positions must stay in step, with images appended after a fixed-length header;
' the file methods wrap these two. The PosStyleType_SelectedStyle getter and the six path setters
' have side effects that every renderer and the serializer rely on, and ResetClass sets the
' defaults that loading builds on.
Imports TelviNix.MdlPaths.pathType
Imports TelviNix.MdlPosStyler.PosStyleType
Imports TelviNix.MdlPosStyler.PosStyleGradShapeMode
Imports TelviNix.MdlPosStyler.PosStyleGradColorsType
Imports TelviNix.MdlPosStyler.PosStyleTexture
Imports TelviNix.MdlPosStyler.PosStyleGradBackColorMode
Imports System.Drawing.Drawing2D
Imports TelviNix.MdlPaths

''' <summary>
''' One fill style with its gradient, pattern and texture objects and the settings of each style
''' type, plus code to render the style and its mask and to save and load them as text.
''' </summary>
Public Class VB6_ClsStyles
    ''' <summary>
    ''' The texture and the pattern share one type. ResetClass(False) replaces all three objects
    ''' with new ones, and every load calls it, so a reference taken before a full reset or a load
    ''' points to a discarded object.
    ''' </summary>
    Public PosStyle_Texture As Cls2010PatternTexture
    Public PosStyle_Pattern As Cls2010PatternTexture
    Public PosStyle_Gradient As Cls2010Gradient

    ''' <summary>
    ''' Only PosStyleTexture_CustomTexture changes anything: the mask renderer multiplies an
    ''' inverted texture into the mask, and the serializer embeds the texture image. NoTexture and
    ''' DefaultTexture draw nothing extra, and DefaultTexture also stops SaveStylePrevImage from
    ''' writing a preview.
    ''' </summary>
    Public PosStyleType_UseTexture As PosStyleTexture

    ''' <summary>
    ''' This is the raw selected style, kept apart from the property so that foreground and
    ''' background choices survive. The property getter reports both of them as SolidColor.
    ''' </summary>
    Private l_PosStyleType_SelectedStyle As PosStyleType

    Public PosStyleType_m_BGColor As Color
    Public PosStyleType_m_ForeColor As Color
    Public PosStyleType_m_SolidColor As Color
    ''' <summary>
    ''' Style opacity as a 0 to 255 value; a full reset sets it to 255. The mask renderer uses it as
    ''' the gray level for flat styles, as the gradient mask alpha, and through CByte for custom
    ''' images, so a value outside that range makes those calls fail.
    ''' </summary>
    Public PosStyleType_m_Alpha As Long

    ''' <summary>
    ''' GradColors decides which color fields RefreshGrads copies into PosStyle_Gradient. GradShape
    ''' picks one of the five gradient branches in both renderers; any other value draws nothing for
    ''' a gradient style.
    ''' </summary>
    Public PosStyleType_m_GradColors As PosStyleGradColorsType
    Public PosStyleType_m_GradShape As PosStyleGradShapeMode

    ' these values are used to converte old pattern style to the new style
    Private l_PosStyleType_ShapePath_Lib As pathType
    Private l_PosStyleType_ShapePath_Type As Long

    ''' <summary>
    ''' Each lib and type pair is exposed through a property whose setter rebuilds the matching
    ''' HQGdiP string. SetClassDataFromString and SetAllPathaValuesWithoutLoadPathStrings write
    ''' these fields directly so that no rebuild happens.
    ''' </summary>
    Private l_PosStyleType_GradShapePath_Lib As pathType
    Private l_PosStyleType_GradShapePath_Type As Long

    Private l_PosStyleType_GradRadialPath_Lib As pathType
    Private l_PosStyleType_GradRadialPath_Type As Long

    ''' <summary>
    ''' Path strings handed to the Shape and Radial render calls next to the lib and type values.
    ''' They are written through ConvPath and, for data from version 1.07, read back through
    ''' DeConvPath. When a string is empty after a load, it is rebuilt from its lib and type.
    ''' </summary>
    Public HQGdiP_ShapePath_Str As String
    Public HQGdiP_GradShapePath_Str As String
    Public HQGdiP_GradRadialPath_Str As String

    ''' <summary>
    ''' Gradient center and offset values. They are passed unchanged to every gradient draw call in
    ''' both renderers and are stored as Singles at indexes 14 to 17 of section 1.
    ''' </summary>
    Public PosStyleType_GradXCenterPre As Single
    Public PosStyleType_GradYCenterPre As Single
    Public PosStyleType_TotalGradX_Offset_Prec As Single
    Public PosStyleType_TotalGradY_Offset_Prec As Single

    ''' <summary>
    ''' Rotation and wrap mode reach every gradient branch. PosStyleType_CustomGradFilePath is only
    ''' stored and loaded, at index 20; the gradient's own path travels as
    ''' PosStyle_Gradient.GradFilePath in section 2.
    ''' </summary>
    Public PosStyleType_GradRotateAngle As Single
    Public PosStyleType_GradWrapMode As WrapMode
    Public PosStyleType_CustomGradFilePath As String

    ' 2 colors gradients values
    Public c2ColorsGrad_Clr1 As Color
    ''' <summary>
    ''' These color fields reach the drawing only when RefreshGrads copies them into
    ''' PosStyle_Gradient, which ResetClass does. Setting them alone leaves the current gradient
    ''' unchanged.
    ''' </summary>
    Public c2ColorsGrad_Clr2 As Color

    ' 3 colors gradients values
    Public c3ColorsGrad_Clr1 As Color
    Public c3ColorsGrad_Clr2 As Color
    Public c3ColorsGrad_Clr3 As Color

    ' trans fade grad values
    Public cTransFadeGrad_Clr1 As Color

    ' radial gradients values
    Public PosStyleType_GradCenterColor As Color
    ''' <summary>
    ''' Opacity values become the alpha in Color.FromArgb(opacity, color), so they must stay within
    ''' 0 to 255. The back color opacity is used in the circular, rectangular, shape and radial
    ''' branches; the center color, its opacity and the extent are used only by the radial branch.
    ''' </summary>
    Public PosStyleType_GradCenterColor_Opacity As Long
    Public PosStyleType_GradCenterColor_Extent As Long
    Public PosStyleType_GradBackColor As Color
    Public PosStyleType_GradBackColor_Opacity As Long

    ''' <summary>
    ''' The back color mode reaches every non-linear gradient branch; the linear branch always
    ''' passes PosStyleGradBackColorMode_Auto instead.
    ''' </summary>
    Public PosStyleType_GradBackColor_Mode As PosStyleGradBackColorMode

    ''' <summary>
    ''' Gradient controls shared by all branches. Grad_InvertColorOrder is passed as the test
    ''' "&lt;&gt; 0", so any nonzero value inverts. The linear branch passes 0 in place of
    ''' Grad_XY_Prop.
    ''' </summary>
    Public Grad_Cycles As Long
    Public Grad_ColorsStartPoint As Long
    Public Grad_StretchValue As Long
    Public Grad_XY_Prop As Single
    Public Grad_InvertColorOrder As Long

    ''' <summary>
    ''' Custom image offsets, also reused for the custom pattern. For a pattern they scale with the
    ''' target size; for a custom image they scale with the unscaled image size, as the two draw
    ''' calls show.
    ''' </summary>
    Public StyleCustomImage_OffsetX_Prec As Single
    Public StyleCustomImage_OffsetY_Prec As Single

    ''' <summary>
    ''' The constructor sets these to True and 1000. MaxStyleResolution only decides when the
    ''' renderers shrink. The shrunken longer side is the literal 1000 in both renderers, so
    ''' changing MaxStyleResolution alone changes the threshold but not the working size.
    ''' </summary>
    Private LimitStyleResolution As Boolean
    Private MaxStyleResolution As Long
    Public Optional_Owner_Name_For_Debug As String

    ''' <summary>
    ''' Paints the style's colors into the W1 x H1 rectangle at x1,y1 of l_Bitmap. Rotation, flips
    ''' and an optional inner size are folded into one transform, the selected style picks a single
    ''' draw call, and a shrunken working bitmap, if one was used, is stretched back at the end.
    ''' SetPosStyler_Mask_To_Bitmap repeats the same geometry steps so that style and mask line up.
    ''' </summary>
    Public Sub SetPosStyler_Style_To_Bitmap(ByRef l_Bitmap As Bitmap, _
        ByVal x1 As Long, ByVal y1 As Long, ByVal W1 As Long, ByVal H1 As Long, _
        Optional ByVal GradStretchMode As CGdiPDraw_GradStretchMode = CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, _
        Optional ByVal DraftQuality As Boolean = False, _
        Optional ByVal FlipH As Boolean = False, Optional ByVal FlipV As Boolean = False, _
        Optional ByVal AngDeg As Double = 0, Optional ByVal InW As Double = -1, Optional ByVal InH As Double = -1)

        ' A new drawing helper is made for each call. Every draw below goes through it, onto
        ' whichever bitmap was last given to SetImageBitmap.
        Dim GdiPDraw As New Cls2010GdiPlusDraw
        Dim DesBitTmp As System.Drawing.Bitmap
        Dim DesBmp As System.Drawing.Bitmap
        Dim ResizeRatio As Double
        Dim Tx1 As Long, Ty1 As Long
        Dim Bx1 As Long, By1 As Long, Bx2 As Long, By2 As Long
        Dim ResizeBackNow As Boolean

        ' Large targets are drawn into a smaller temporary bitmap and scaled back up at the end.
        ' The longer side becomes 1000 pixels and the other side keeps the ratio, e.g. 4000x2000
        ' gives ratio 4 and a 1000x500 bitmap. x1 and y1 become 0 because drawing now starts at
        ' the temporary bitmap's corner.
        If LimitStyleResolution Then
            ' Either side over the threshold triggers shrinking. Bx1, By1, Bx2 and By2 keep the
            ' original rectangle for the final copy back; x1, y1, W1 and H1 then describe the
            ' working bitmap.
            If W1 > MaxStyleResolution Or H1 > MaxStyleResolution Then
                Bx2 = W1
                By2 = H1
                Bx1 = x1
                By1 = y1
                x1 = 0
                y1 = 0
                ' A square goes to the Else branch: 1500x1500 gives H1 1000, ratio 1.5 and W1
                ' 1000. Non-integer results round when stored in a Long; for example, 3000x1001
                ' gives ratio 3 and H1 334, rounded from 333.67.
                If W1 > H1 Then
                    W1 = 1000
                    ResizeRatio = Bx2 / W1
                    H1 = By2 / ResizeRatio
                Else
                    H1 = 1000
                    ResizeRatio = By2 / H1
                    W1 = Bx2 / ResizeRatio
                End If
                ' The working bitmap has no alpha channel, so the copied-back result is opaque
                ' over the whole target rectangle.
                DesBmp = New Bitmap(W1, H1, Imaging.PixelFormat.Format24bppRgb)
                DesBitTmp = DesBmp
                GdiPDraw.SetImageBitmap(DesBmp)
                ResizeBackNow = True
            Else
                DesBitTmp = l_Bitmap
                GdiPDraw.SetImageBitmap(l_Bitmap)
                ResizeBackNow = False
            End If
        Else
            DesBitTmp = l_Bitmap
            GdiPDraw.SetImageBitmap(l_Bitmap)
            ResizeBackNow = False
        End If

        Dim OriginalCenterX As Long, OriginalCenterY As Long
        Dim newW As Long, newH As Long
        ' Centers are stored as Long, so halves round to the even number. With x1 at 0, W1 101
        ' gives 50 from 50.5, and W1 103 gives 52 from 51.5.
        OriginalCenterX = x1 + W1 / 2
        OriginalCenterY = y1 + H1 / 2
        newW = W1
        newH = H1

        ' With no rotation and no inner size, the fill covers the target rectangle; a given inner
        ' size is centered on it instead.
        If (AngDeg = 0) Or (AngDeg = 360) Then
            ' InW and InH use -1 to mean "not given". If either is -1, both are replaced by the
            ' target size and drawing starts at the target corner. A given size is centered: on a
            ' 200x100 target at 0,0, an inner size of 100x50 starts at 50,25.
            If (InW = -1) Or (InH = -1) Then
                InW = newW
                InH = newH
                Tx1 = x1
                Ty1 = y1
            Else
                Tx1 = OriginalCenterX - InW / 2
                Ty1 = OriginalCenterY - InH / 2
            End If
        Else
            ' With rotation and no inner size, InW and InH are passed to
            ' MdlMain.GetInnerBlockRectWH together with the target size and the angle, and the
            ' values they then hold receive the margin below. A given inner size receives the same
            ' margin.
            If (InW = -1) Or (InH = -1) Then MdlMain.GetInnerBlockRectWH(newW, newH, AngDeg, InW, InH)
            ' The inner block is enlarged by 5% plus 6 pixels so the rotated fill still covers the
            ' corners, e.g. 200x100 becomes 216x111.
            InW = InW * 1.05 + 6 'Safe Area
            InH = InH * 1.05 + 6
            Tx1 = OriginalCenterX - InW / 2
            Ty1 = OriginalCenterY - InH / 2
        End If

        ' Draft mode uses no smoothing and nearest-neighbor scaling; otherwise anti-aliasing and
        ' bilinear scaling are used. The mask renderer sets only its draft branch.
        If DraftQuality Then
            GdiPDraw.SmoothMode = SmoothingMode.None
            GdiPDraw.SetInterpolationMode(InterpolationMode.NearestNeighbor)
        Else
            GdiPDraw.SmoothMode = SmoothingMode.AntiAlias
            GdiPDraw.SetInterpolationMode(InterpolationMode.Bilinear)
        End If

        ' Rotation, flip and offset are applied once, to the graphics transform. AngDeg, Tx1 and
        ' Ty1 are then zeroed, so every draw call below works in local coordinates starting at
        ' 0,0.
        GdiPDraw.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, AngDeg, FlipH, FlipV)
        Dim Angx As Double
        Angx = AngDeg : AngDeg = 0
        GdiPDraw.GraphicsTranslateTransform(Tx1, Ty1)
        Tx1 = 0
        Ty1 = 0

        ' When UseDefultsParmsOnlyForInitStyle is False, foreground and background are forced to
        ' white and black before drawing. For this one cTransFadeGrad_Clr1 value, the gradient is
        ' rebuilt as a fade from the background color to the same color at alpha 0.
        If UseDefultsParmsOnlyForInitStyle = False Then
            PosStyleType_m_ForeColor = Color.FromArgb(255, 255, 255, 255)
            PosStyleType_m_BGColor = Color.FromArgb(255, 0, 0, 0)
            If cTransFadeGrad_Clr1.ToArgb = -2 Then
                PosStyle_Gradient.Set2ColorsLinearGradients(PosStyleType_m_BGColor, Color.FromArgb(0, PosStyleType_m_BGColor))
            End If
        End If

        ' The property getter runs here. With the defaults forced just above, a foreground style
        ' reads as SolidColor and copies white into PosStyleType_m_SolidColor; a background style
        ' copies black.
        Select Case PosStyleType_SelectedStyle
            ' Foreground and background styles also end up in this case, because the getter
            ' reports them as SolidColor with their color already copied.
            Case PosStyleType_SolidColor
                GdiPDraw.DrawRectangle(Tx1, Ty1, InW, InH, 1, , PosStyleType_m_SolidColor, False, True)
            Case PosStyleType_ForeGroundColor
                GdiPDraw.DrawRectangle(Tx1, Ty1, InW, InH, 1, , PosStyleType_m_ForeColor, False, True)
            Case PosStyleType_BackGroundColor
                GdiPDraw.DrawRectangle(Tx1, Ty1, InW, InH, 1, , PosStyleType_m_BGColor, False, True)
            Case PosStyleType_Custom_Gradient
                ' Every gradient branch passes the same gradient object and the same center,
                ' offset, cycle and stretch values. The branches differ in gradient mode, second
                ' path, back color, and whether the HQGdiP path strings are added.
                Select Case PosStyleType_m_GradShape
                    ' Linear draws with the gradient shape path, no back color, the Auto back
                    ' mode, Full stretch and an XY proportion of 0. The GradStretchMode argument
                    ' and Grad_XY_Prop therefore have no effect here.
                    Case PosStyleGradShapeMode_GradMode_Linear
                        GdiPDraw.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, _
                            PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, _
                            Tx1, Ty1, InW, InH, PosStyleType_GradRotateAngle, _
                            CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear, , , Grad_Cycles, Grad_ColorsStartPoint, _
                            PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, _
                            PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, _
                            False, True, Grad_StretchValue, PosStyleType_GradWrapMode, _
                            PosStyleGradBackColorMode_Auto, , ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, , _
                            ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                            ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, _
                            0, Grad_InvertColorOrder <> 0)

                    ' Circular and rectangular use a fixed Geometric path as their second path in
                    ' place of the stored gradient path, so PosStyleType_GradShapePath_Lib and its
                    ' Type do not affect them. Both honor GradStretchMode, Grad_XY_Prop and the
                    ' back color settings.
                    Case PosStyleGradShapeMode_GradMode_Circular
                        GdiPDraw.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, _
                            PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, _
                            pathType.Geometric, 2, _
                            Tx1, Ty1, InW, InH, PosStyleType_GradRotateAngle, _
                            CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, , Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), _
                            Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, _
                            PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, _
                            False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, , _
                            ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, , _
                            ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                            ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder <> 0)

                    Case PosStyleGradShapeMode_GradMode_Rectangular
                        GdiPDraw.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, _
                            PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, _
                            pathType.Geometric, 0, _
                            Tx1, Ty1, InW, InH, PosStyleType_GradRotateAngle, _
                            CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, , Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), _
                            Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, _
                            PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, _
                            False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, , _
                            ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, , _
                            ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                            ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder <> 0)

                    ' Shape mode is the first of two branches that also pass True together with
                    ' the HQGdiP strings for the fill shape and the gradient shape.
                    Case PosStyleGradShapeMode_GradMode_Shape
                        GdiPDraw.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, _
                            PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, _
                            Tx1, Ty1, InW, InH, PosStyleType_GradRotateAngle, _
                            CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, , Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), _
                            Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, _
                            PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, _
                            False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, , _
                            ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, , _
                            ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                            ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder <> 0, True, _
                            HQGdiP_ShapePath_Str, HQGdiP_GradShapePath_Str)

                    ' Radial adds the center color with its opacity and the center extent. It
                    ' pairs the fill shape string with the radial path string instead of the
                    ' gradient shape string.
                    Case PosStyleGradShapeMode_GradMode_Radial
                        GdiPDraw.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, _
                            PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradRadialPath_Lib, PosStyleType_GradRadialPath_Type, _
                            Tx1, Ty1, InW, InH, PosStyleType_GradRotateAngle, _
                            CGdiPDraw_GradMode.CGdiPDraw_GradMode_Radial, Color.FromArgb(PosStyleType_GradCenterColor_Opacity, PosStyleType_GradCenterColor), Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), _
                            Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, _
                            PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, _
                            False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, PosStyleType_GradCenterColor_Extent, _
                            ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image, , _
                            ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
                            ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder <> 0, True, _
                            HQGdiP_ShapePath_Str, HQGdiP_GradRadialPath_Str)
                End Select

            ' Whether the pattern object, its image or the image size is missing, the fallback is
            ' the same opaque white fill.
            Case PosStyleType_Custom_Pattern
                If PosStyle_Pattern Is Nothing Then
                    GdiPDraw.DrawRectangle(Tx1, Ty1, InW, InH, 1, , Color.FromArgb(255, 255, 255, 255), False, True)
                Else
                    If PosStyle_Pattern.lImage IsNot Nothing Then
                        If (PosStyle_Pattern.lImage.Width > 0 And PosStyle_Pattern.lImage.Height > 0) Then
                            ' Pattern offsets are percentages of the target size, e.g. 10 on a
                            ' 500-pixel width shifts the pattern by 50 pixels.
                            GdiPDraw.Draw_Bitmap_AsPattern(PosStyle_Pattern.lImage, Tx1, Ty1, InW, InH, PosStyle_Pattern.lRotateAngle, WrapMode.Tile, False, False, StyleCustomImage_OffsetX_Prec * newW / 100, StyleCustomImage_OffsetY_Prec * newH / 100)
                        Else
                            GdiPDraw.DrawRectangle(Tx1, Ty1, InW, InH, 1, , Color.FromArgb(255, 255, 255, 255), False, True)
                        End If
                    Else
                        GdiPDraw.DrawRectangle(Tx1, Ty1, InW, InH, 1, , Color.FromArgb(255, 255, 255, 255), False, True)
                    End If
                End If

            ' The angle and offset passed here are the values reset to 0 above, so the transform
            ' set earlier carries the real rotation and position. ScaleStyleCustomImage rebuilds
            ' the scaled copy on every render.
            Case PosStyleType_Custom_Image
                GdiPDraw.RotateFlipOnCustomAxis(Tx1, Ty1, Tx1 + W1, Ty1 + H1, AngDeg, FlipH, FlipV)
                GdiPDraw.GraphicsTranslateTransform(Tx1, Ty1)
                ScaleStyleCustomImage()
                ' Angx keeps the angle from before the reset, so smoothing is turned off only for
                ' right-angle rotations.
                If Angx Mod 90 = 0 Then GdiPDraw.SmoothMode = SmoothingMode.None
                If StyleCustomImageScaled Is Nothing Then
                    ' Offsets are percentages of the unscaled image size, even when the scaled
                    ' copy is drawn.
                    GdiPDraw.Draw_Bitmap_AsPattern(StyleCustomImage, Tx1, Ty1, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV, StyleCustomImage_OffsetX_Prec * StyleCustomImage.Width / 100, StyleCustomImage_OffsetY_Prec * StyleCustomImage.Height / 100)
                Else
                    GdiPDraw.Draw_Bitmap_AsPattern(StyleCustomImageScaled, Tx1, Ty1, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV, StyleCustomImage_OffsetX_Prec * StyleCustomImage.Width / 100, StyleCustomImage_OffsetY_Prec * StyleCustomImage.Height / 100)
                End If

            ' Nothing is drawn, so the target rectangle keeps its previous pixels unless a
            ' shrunken working bitmap is copied over it below.
            Case PosStyleType_Transparent
                'Do Nothing.
        End Select

        ' Copy back: the working bitmap is stretched onto the original rectangle with bilinear
        ' scaling. SrcImgRct holds that original area and is the destination in DrawImage;
        ' DesImgRct covers the whole working bitmap and is the source. A 1000x500 render for a
        ' 4000x2000 area at 100,50 fills from 100,50 to 4100,2050.
        If ResizeBackNow Then
            Dim Graphs As Graphics

            Graphs = Graphics.FromImage(l_Bitmap)
            '_____________________________________________________________________
            Dim DesImgRct As System.Drawing.Rectangle
            Dim SrcImgRct As System.Drawing.Rectangle
            DesImgRct.X = x1 : DesImgRct.Y = y1
            DesImgRct.Width = W1 : DesImgRct.Height = H1
            SrcImgRct.X = Bx1 : SrcImgRct.Y = By1
            SrcImgRct.Width = Bx2 : SrcImgRct.Height = By2
            Graphs.InterpolationMode = InterpolationMode.Bilinear
            '______________________________________________________________________
            Graphs.DrawImage(DesBmp, SrcImgRct, DesImgRct, GraphicsUnit.Pixel)

            Graphs.Dispose()
            DesBmp.Dispose()
        End If
        ' The helper is released by dropping its reference. In the shrink case, DesBmp has already
        ' been disposed above.
        GdiPDraw = Nothing
        DesBmp = Nothing
    End Sub

    ''' <summary>
    ''' Paints a grayscale mask with the same geometry as SetPosStyler_Style_To_Bitmap: black for a
    ''' transparent style, and otherwise a gray level that follows the style's opacity. The selected
    ''' style sets the base mask. A custom texture and then the grid hatch are each drawn on an
    ''' overlay bitmap and multiplied in, unless a transparent style or a gradient-only mask jumps
    ''' straight to the copy back.
    ''' </summary>
    Public Sub SetPosStyler_Mask_To_Bitmap(ByRef l_Bitmap As Bitmap, _
        ByVal x1 As Long, ByVal y1 As Long, ByVal W1 As Long, ByVal H1 As Long, _
        Optional ByVal DrawOnlyGradMask As Boolean = False, _
        Optional ByVal Mask_Ch_R As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
        Optional ByVal Mask_Ch_G As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
        Optional ByVal Mask_Ch_B As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, _
        Optional ByVal GradStretchMode As CGdiPDraw_GradStretchMode = CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, _
        Optional ByVal DraftQuality As Boolean = False, _
        Optional ByVal FlipH As Boolean = False, Optional ByVal FlipV As Boolean = False, _
        Optional ByVal AngDeg As Double = 0, Optional ByVal InW As Double = -1, Optional ByVal InH As Double = -1)

        Dim GdiPDraw As New Cls2010GdiPlusDraw
        Dim DesBitTmp As System.Drawing.Bitmap
        Dim DesBmp As System.Drawing.Bitmap
        Dim ResizeRatio As Double
        Dim Tx1 As Long, Ty1 As Long
        Dim Bx1 As Long, By1 As Long, Bx2 As Long, By2 As Long
        Dim ResizeBackNow As Boolean
        Dim AlphaChosed As Long
        If LimitStyleResolution Then
            If W1 > MaxStyleResolution Or H1 > MaxStyleResolution Then
                Bx2 = W1
                By2 = H1
                Bx1 = x1
                By1 = y1
                x1 = 0
                y1 = 0
                If W1 > H1 Then
                    W1 = 1000
                    ResizeRatio = Bx2 / W1
                    H1 = By2 / ResizeRatio
                Else
                    H1 = 1000
                    ResizeRatio = By2 / H1
                    W1 = Bx2 / ResizeRatio
                End If
                DesBmp = New Bitmap(W1, H1, Imaging.PixelFormat.Format24bppRgb)
                DesBitTmp = DesBmp
                GdiPDraw.SetImageBitmap(DesBmp)
                ResizeBackNow = True
            Else
                DesBitTmp = l_Bitmap
                GdiPDraw.SetImageBitmap(l_Bitmap)
                ResizeBackNow = False
            End If
        Else
            DesBitTmp = l_Bitmap
            GdiPDraw.SetImageBitmap(l_Bitmap)
            ResizeBackNow = False
        End If

        Dim OriginalCenterX As Long, OriginalCenterY As Long
        Dim newW As Long, newH As Long
        OriginalCenterX = x1 + W1 / 2
        OriginalCenterY = y1 + H1 / 2
        newW = W1
        newH = H1

        If (AngDeg = 0) Or (AngDeg = 360) Then
            If (InW = -1) Or (InH = -1) Then
                InW = newW
                InH = newH
                Tx1 = x1
                Ty1 = y1
            Else
                Tx1 = OriginalCenterX - InW / 2
                Ty1 = OriginalCenterY - InH / 2
            End If
        Else
            If (InW = -1) Or (InH = -1) Then MdlMain.GetInnerBlockRectWH(newW, newH, AngDeg, InW, InH)
            InW = InW * 1.05 + 6 'Safe Area
            InH = InH * 1.05 + 6
            Tx1 = OriginalCenterX - InW / 2
            Ty1 = OriginalCenterY - InH / 2
        End If
        ' Only the draft case sets smoothing here; otherwise the helper keeps its own default.
        ' Interpolation is not set in this method.
        If DraftQuality Then GdiPDraw.SmoothMode = SmoothingMode.HighSpeed
        GdiPDraw.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, AngDeg, FlipH, FlipV)
        Dim Angx As Double
        Angx = AngDeg : AngDeg = 0
        GdiPDraw.GraphicsTranslateTransform(Tx1, Ty1)
        ' Tx01 and Ty01 keep the translation from before it is zeroed, because the texture and
        ' hatch overlays get a fresh transform and need it again.
        Dim Tx01 As Long, Ty01 As Long
        Tx01 = Tx1 : Ty01 = Ty1
        Tx1 = 0
        Ty1 = 0
        ' The getter's side effect applies here too. Solid, foreground, background and pattern
        ' styles all fall to Case Else and produce a flat gray mask.
        Select Case PosStyleType_SelectedStyle

            ' A transparent style gives a black mask and skips the texture and hatch steps.
            Case PosStyleType_Transparent
                GdiPDraw.DrawRectangle(Tx1, Ty1, InW, InH, 1, , Color.FromArgb(255, 0, 0, 0), False, True)
                GoTo CopyBack
            Case PosStyleType_Custom_Gradient
                ' With DrawOnlyGradMask, the gradient is masked at full opacity and texture and
                ' hatch are skipped. Otherwise the style alpha is used.
                If DrawOnlyGradMask = True Then
                    AlphaChosed = 255
                Else
                    AlphaChosed = PosStyleType_m_Alpha
                End If
                Select Case PosStyleType_m_GradShape
                    Case PosStyleGradShapeMode_GradMode_Linear
                        GdiPDraw.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, _
                            PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, _
                            Tx1, Ty1, InW, InH, PosStyleType_GradRotateAngle, _
                            CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear, , , Grad_Cycles, Grad_ColorsStartPoint, _
                            PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, _
                            PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, _
                            False, True, Grad_StretchValue, PosStyleType_GradWrapMode, _
                            PosStyleGradBackColorMode_Auto, , ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, AlphaChosed, _
                            Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, _
                            0, Grad_InvertColorOrder <> 0)

                    Case PosStyleGradShapeMode_GradMode_Circular
                        GdiPDraw.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, _
                            PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, _
                            pathType.Geometric, 2, _
                            Tx1, Ty1, InW, InH, PosStyleType_GradRotateAngle, _
                            CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, , Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), _
                            Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, _
                            PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, _
                            False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, , _
                            ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, AlphaChosed, _
                            Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder <> 0)
                    Case PosStyleGradShapeMode_GradMode_Rectangular
                        GdiPDraw.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, _
                            PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, _
                            pathType.Geometric, 0, _
                            Tx1, Ty1, InW, InH, PosStyleType_GradRotateAngle, _
                            CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, , Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), _
                            Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, _
                            PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, _
                            False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, , _
                            ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, AlphaChosed, _
                            Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder <> 0)

                    Case PosStyleGradShapeMode_GradMode_Shape
                        GdiPDraw.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, _
                            PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, _
                            Tx1, Ty1, InW, InH, PosStyleType_GradRotateAngle, _
                            CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, , Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), _
                            Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, _
                            PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, _
                            False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, , _
                            ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, AlphaChosed, _
                            Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder <> 0, True, _
                            HQGdiP_ShapePath_Str, HQGdiP_GradShapePath_Str)

                    Case PosStyleGradShapeMode_GradMode_Radial
                        GdiPDraw.DrawShapeWithCustomPathGradientFromPredefinedObjects(PosStyle_Gradient, _
                            PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, PosStyleType_GradRadialPath_Lib, PosStyleType_GradRadialPath_Type, _
                            Tx1, Ty1, InW, InH, PosStyleType_GradRotateAngle, _
                            CGdiPDraw_GradMode.CGdiPDraw_GradMode_Radial, Color.FromArgb(PosStyleType_GradCenterColor_Opacity, PosStyleType_GradCenterColor), Color.FromArgb(PosStyleType_GradBackColor_Opacity, PosStyleType_GradBackColor), _
                            Grad_Cycles, Grad_ColorsStartPoint, PosStyleType_GradXCenterPre, PosStyleType_GradYCenterPre, _
                            PosStyleType_TotalGradX_Offset_Prec, PosStyleType_TotalGradY_Offset_Prec, _
                            False, True, Grad_StretchValue, PosStyleType_GradWrapMode, PosStyleType_GradBackColor_Mode, PosStyleType_GradCenterColor_Extent, _
                            ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image, AlphaChosed, _
                            Mask_Ch_R, Mask_Ch_G, Mask_Ch_B, GradStretchMode, Grad_XY_Prop, Grad_InvertColorOrder <> 0, True, _
                            HQGdiP_ShapePath_Str, HQGdiP_GradRadialPath_Str)
                End Select
                ' DrawOnlyGradMask skips texture and hatch only for a gradient style; for any
                ' other style the flag has no effect.
                If DrawOnlyGradMask = True Then
                    GoTo CopyBack
                End If
            ' The mask source is StyleCustomImageMask or its scaled copy, chosen by whether a
            ' scaled image copy exists. The axis uses x1 and y1, with the angle already reset to
            ' 0.
            Case PosStyleType_Custom_Image
                GdiPDraw.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, AngDeg, FlipH, FlipV)
                GdiPDraw.GraphicsTranslateTransform(Tx1, Ty1)
                ScaleStyleCustomImage()
                If StyleCustomImageScaled Is Nothing Then
                    ' Offsets are percentages of the unscaled mask size. This matches the style
                    ' renderer, which uses the unscaled image size.
                    GdiPDraw.Draw_Bitmap_AsPattern(StyleCustomImageMask, Tx1, Ty1, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV, StyleCustomImage_OffsetX_Prec * StyleCustomImageMask.Width / 100, StyleCustomImage_OffsetY_Prec * StyleCustomImageMask.Height / 100)
                Else
                    GdiPDraw.Draw_Bitmap_AsPattern(StyleCustomImageMaskScaled, Tx1, Ty1, InW, InH, StyleCustomImageAngle, StyleCustomImageWrapMode, FlipH, FlipV, StyleCustomImage_OffsetX_Prec * StyleCustomImageMask.Width / 100, StyleCustomImage_OffsetY_Prec * StyleCustomImageMask.Height / 100)

                End If
                ' The style alpha is applied to the whole custom-image mask; CByte requires it to
                ' be between 0 and 255.
                MdlBitmapFunctions.CommonBitmapFunctions(DesBitTmp, MdlBitmapFunctions.CommonBitmapFunctionName.ApplyTmpAnuRlOpacity, CByte(PosStyleType_m_Alpha))

            Case Else
                ' Every other style gives a flat gray mask whose level equals the alpha, e.g.
                ' alpha 128 gives gray 128.
                GdiPDraw.DrawRectangle(Tx1, Ty1, InW, InH, 1, , Color.FromArgb(255, PosStyleType_m_Alpha, PosStyleType_m_Alpha, PosStyleType_m_Alpha), False, True)
        End Select

        ' Overlay bitmaps match the working bitmap's size and pixel format, so the multiply covers
        ' every pixel of DesBitTmp, the bitmap the mask was drawn into.
        Dim OverlayBmp As System.Drawing.Bitmap
        Select Case PosStyleType_UseTexture
            Case PosStyleTexture_CustomTexture
                If Not (PosStyle_Texture Is Nothing) Then
                    If Not (PosStyle_Texture.lImage Is Nothing) Then
                        If (PosStyle_Texture.lImage.Width > 0 And PosStyle_Texture.lImage.Height > 0) Then
                            ' The texture is drawn into its own bitmap of the same size, so the
                            ' rotation and offset saved before zeroing (Angx, Tx01, Ty01) are
                            ' applied again here. The texture is then inverted and multiplied into
                            ' the mask.
                            OverlayBmp = New System.Drawing.Bitmap(DesBitTmp.Width, DesBitTmp.Height, DesBitTmp.PixelFormat)
                            GdiPDraw.SetImageBitmap(OverlayBmp)
                            GdiPDraw.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, Angx, FlipH, FlipV)
                            GdiPDraw.GraphicsTranslateTransform(Tx01, Ty01)
                            GdiPDraw.Draw_Bitmap_AsPattern(PosStyle_Texture.lImage, Tx1, Ty1, InW, InH, PosStyle_Texture.lRotateAngle, WrapMode.Tile)
                            ' Because the overlay is inverted before the multiply, bright texture
                            ' areas darken the mask and dark areas leave it nearly as it was.
                            MdlBitmapFunctions.CommonBitmapFunctions(OverlayBmp, MdlBitmapFunctions.CommonBitmapFunctionName.Negative, 0)
                            MdlBitmapMemoryBltFunctions.BitBltMultValue(DesBitTmp, OverlayBmp, 0, 0, DesBitTmp.Width, DesBitTmp.Height, 0, 0, 0)
                        End If
                    End If
                End If

            Case PosStyleTexture_NoTexture
                'Do Nothing.
            Case PosStyleTexture_DefaultTexture
                'Do Nothing.
        End Select
        ' The hatch works like the texture: it is drawn on a fresh overlay with the saved rotation
        ' and offset, then multiplied into the mask, but without inversion. It runs after the
        ' texture step, so both can apply to the same mask.
        If UseGridHatch = True Then

            OverlayBmp = New System.Drawing.Bitmap(DesBitTmp.Width, DesBitTmp.Height, DesBitTmp.PixelFormat)
            GdiPDraw.SetImageBitmap(OverlayBmp)
            GdiPDraw.RotateFlipOnCustomAxis(x1, y1, x1 + W1, y1 + H1, Angx, FlipH, FlipV)
            GdiPDraw.GraphicsTranslateTransform(Tx01, Ty01)
            ' GridHatchInvert = 1 passes explicit hatch colors; any other value uses the defaults
            ' of DrawHatchStyleRectangle.
            If GridHatchInvert = 1 Then
                GdiPDraw.DrawHatchStyleRectangle(Tx1, Ty1, InW, InH, GridHatchStyle, Color.FromArgb(&HFF000001), Color.FromArgb(&HFFFFFFFF), GridHatchAngle)
            Else
                GdiPDraw.DrawHatchStyleRectangle(Tx1, Ty1, InW, InH, GridHatchStyle, , , GridHatchAngle)
            End If
            MdlBitmapMemoryBltFunctions.BitBltMultValue(DesBitTmp, OverlayBmp, 0, 0, DesBitTmp.Width, DesBitTmp.Height, 0, 0, 0)
        End If
' Transparent styles and gradient-only masks jump here. Every path ends with the same copy back as
' in the style renderer.
CopyBack:

        If ResizeBackNow Then
            Dim Graphs As Graphics

            Graphs = Graphics.FromImage(l_Bitmap)
            '_____________________________________________________________________
            Dim DesImgRct As System.Drawing.Rectangle
            Dim SrcImgRct As System.Drawing.Rectangle
            DesImgRct.X = x1 : DesImgRct.Y = y1
            DesImgRct.Width = W1 : DesImgRct.Height = H1
            SrcImgRct.X = Bx1 : SrcImgRct.Y = By1
            SrcImgRct.Width = Bx2 : SrcImgRct.Height = By2
            Graphs.InterpolationMode = InterpolationMode.Bilinear
            '______________________________________________________________________
            Graphs.DrawImage(DesBmp, SrcImgRct, DesImgRct, GraphicsUnit.Pixel)

            Graphs.Dispose()
            DesBmp.Dispose()
        End If
        DesBmp = Nothing
        GdiPDraw = Nothing
        If OverlayBmp IsNot Nothing Then OverlayBmp.Dispose()
        OverlayBmp = Nothing
    End Sub

    ''' <summary>
    ''' Starts from a full default style and limits rendering to 1000 pixels on the longer side.
    ''' </summary>
    Public Sub New()
        ' Comftability starts at 0. ResetClass(False) builds the sub-objects and defaults, and it
        ' also raises NewStyleLoaded from inside the constructor.
        Comftability = 0
        ResetClass(False)
        LimitStyleResolution = True
        MaxStyleResolution = 1000
    End Sub

    ''' <summary>
    ''' Serializes the style to text. A header section with the class name and version comes first,
    ''' then sections 1 to 7, joined by ClassInfoTagSplitter, with items joined by InfoSplitterTag.
    ''' Both are called without a version, so the short 1.08 tags are used. When NeedSaveBitmaps is
    ''' True, the text is padded to a fixed length and the images are appended after it.
    ''' SetClassDataFromString reads every section by index.
    ''' </summary>
    Public Function GetClassDataToString(Optional CompressStyleBitmaps_to_JPEG As Boolean = False) As String
        On Error GoTo hError
        Dim AnyClassVersion As Double
        ' The version written into the header. It also selects the header size, and it must be one
        ' of the version texts SetClassDataFromString accepts.
        AnyClassVersion = 1.08

        GetClassDataToString = ""
        'General Information_________________________________________________
        GetClassDataToString = "PPP_ClsStyles_Data" & InfoSplitterTag & "V" & AnyClassVersion.ToString("0.00", System.Globalization.CultureInfo.InvariantCulture) & ClassInfoTagSplitter

        ' The fields of section 1 are read back by position (indexes 0 to 40), so their order must
        ' match SetClassDataFromString.
        GetClassDataToString = GetClassDataToString & CInt(PosStyleType_UseTexture) & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & CInt(PosStyleType_SelectedStyle) & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_m_BGColor.ToArgb & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_m_ForeColor.ToArgb & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_m_SolidColor.ToArgb & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_m_Alpha & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & CInt(PosStyleType_m_GradColors) & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & CInt(PosStyleType_m_GradShape) & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & CInt(PosStyleType_ShapePath_Lib) & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_ShapePath_Type & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & CInt(PosStyleType_GradShapePath_Lib) & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_GradShapePath_Type & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & CInt(PosStyleType_GradRadialPath_Lib) & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_GradRadialPath_Type & InfoSplitterTag
        ' Single values go through default string conversion and are read back with CSng, so both
        ' sides use the current culture's number format.
        GetClassDataToString = GetClassDataToString & PosStyleType_GradXCenterPre & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_GradYCenterPre & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_TotalGradX_Offset_Prec & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_TotalGradY_Offset_Prec & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_GradRotateAngle & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & CInt(PosStyleType_GradWrapMode) & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_CustomGradFilePath & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & c2ColorsGrad_Clr1.ToArgb & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & c2ColorsGrad_Clr2.ToArgb & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & c3ColorsGrad_Clr1.ToArgb & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & c3ColorsGrad_Clr2.ToArgb & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & c3ColorsGrad_Clr3.ToArgb & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & cTransFadeGrad_Clr1.ToArgb & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_GradCenterColor.ToArgb & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_GradCenterColor_Opacity & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_GradCenterColor_Extent & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_GradBackColor.ToArgb & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyleType_GradBackColor_Opacity & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & CInt(PosStyleType_GradBackColor_Mode) & InfoSplitterTag

        GetClassDataToString = GetClassDataToString & Grad_Cycles & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & Grad_ColorsStartPoint & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & Grad_StretchValue & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & Grad_XY_Prop & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & Grad_InvertColorOrder & InfoSplitterTag

        ' Path strings pass through ConvPath, which DeConvPath reverses on load. This is the last
        ' item of section 1, so it has no trailing item tag.
        GetClassDataToString = GetClassDataToString & ConvPath(HQGdiP_ShapePath_Str) & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & ConvPath(HQGdiP_GradShapePath_Str) & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & ConvPath(HQGdiP_GradRadialPath_Str)

        GetClassDataToString = GetClassDataToString & ClassInfoTagSplitter

        'Gradient data_____________________________________________________________________________________
        GetClassDataToString = GetClassDataToString & PosStyle_Gradient.GradFilePath & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyle_Gradient.GetGradientString_OLDVB6

        GetClassDataToString = GetClassDataToString & ClassInfoTagSplitter

        'Texture Data_____________________________________________________________________________________
        GetClassDataToString = GetClassDataToString & PosStyle_Texture.lFilpH & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyle_Texture.lFlipV & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyle_Texture.lGrayScale & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyle_Texture.Get_lImageFilePath_InnerString & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyle_Texture.LName & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyle_Texture.lNegative & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyle_Texture.lResizeRetio & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyle_Texture.lRotateAngle

        GetClassDataToString = GetClassDataToString & ClassInfoTagSplitter

        'Pattern Data_____________________________________________________________________________________
        GetClassDataToString = GetClassDataToString & PosStyle_Pattern.lFilpH & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyle_Pattern.lFlipV & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyle_Pattern.lGrayScale & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyle_Pattern.Get_lImageFilePath_InnerString & InfoSplitterTag

        GetClassDataToString = GetClassDataToString & PosStyle_Pattern.LName & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyle_Pattern.lNegative & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyle_Pattern.lResizeRetio & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & PosStyle_Pattern.lRotateAngle

        GetClassDataToString = GetClassDataToString & ClassInfoTagSplitter

        ' Section 5 is read only for versions from 1.01. It holds the hatch flag as True or False,
        ' the hatch style number, the angle and the invert value.
        GetClassDataToString = GetClassDataToString & UseGridHatch & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & CInt(GridHatchStyle) & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & GridHatchAngle & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & GridHatchInvert & InfoSplitterTag

        GetClassDataToString = GetClassDataToString & ClassInfoTagSplitter

        ' Section 6 holds the custom image path, scale, angle, wrap mode and the X and Y offsets.
        ' Every item, the last one included, is followed by an item tag. The loader reads indexes
        ' 0 to 5, the wrap mode only from 1.02 and the offsets only from 1.03.
        GetClassDataToString = GetClassDataToString & StyleCustomImagePath & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & StyleCustomImageScale & InfoSplitterTag

        GetClassDataToString = GetClassDataToString & StyleCustomImageAngle & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & CInt(StyleCustomImageWrapMode) & InfoSplitterTag

        GetClassDataToString = GetClassDataToString & StyleCustomImage_OffsetX_Prec & InfoSplitterTag
        GetClassDataToString = GetClassDataToString & StyleCustomImage_OffsetY_Prec & InfoSplitterTag

        GetClassDataToString = GetClassDataToString & ClassInfoTagSplitter

        ' Section 7 starts with NeedSaveBitmaps as True or False. The loader takes False to mean
        ' images come from file paths, and True to mean embedded image text follows the header.
        GetClassDataToString = GetClassDataToString & NeedSaveBitmaps & InfoSplitterTag
        Dim No_of_NulSpaces As Long
        Dim FileCompresstionFormat As MdlDeclare1.PPP_InnerFileCompresstionFormat
        FileCompresstionFormat = MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
        ' Without embedded images, the string ends after this item, with no padding and no end
        ' tag.
        If NeedSaveBitmaps Then
            No_of_NulSpaces = ConstHeaderFileSize(AnyClassVersion)
            ' The text part is padded with spaces, or cut, to exactly ConstHeaderFileSize
            ' characters (15360 for 1.08). This keeps the embedded images at a fixed start
            ' position; any header text beyond that length is lost.
            GetClassDataToString = Mid(GetClassDataToString & EndOfDataTag & Space(No_of_NulSpaces), 1, No_of_NulSpaces)

            ' AnyClassVersion is 1.08 here, so this branch always runs.
            If AnyClassVersion >= 1.05 Then 'old
                If CompressStyleBitmaps_to_JPEG = True Then
                    FileCompresstionFormat = MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
                Else
                    FileCompresstionFormat = MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
                End If
                ' The format value is the first item after the header; the loader also accepts
                ' "PNG" and "JPG" in this place.
                GetClassDataToString = GetClassDataToString & FileCompresstionFormat & InfoSplitterTag
                Select Case FileCompresstionFormat
                    Case MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
                        ' Images are written in a fixed order: the pattern image, or the custom
                        ' image followed by its mask, then the texture image. The loader reads
                        ' them back by counting in the same order.
                        Select Case PosStyleType_SelectedStyle
                            Case PosStyleType.PosStyleType_Custom_Pattern
                                If Not (PosStyle_Pattern.lImage Is Nothing) Then
                                    GetClassDataToString = GetClassDataToString & Get_Bitmap_ImagePNGString(PosStyle_Pattern.lImage) & InfoSplitterTag
                                Else
                                    ' A missing pattern image still writes an empty item, which
                                    ' keeps the image count in step; the loader skips empty
                                    ' pattern items.
                                    GetClassDataToString = GetClassDataToString & InfoSplitterTag
                                End If
                            Case PosStyleType.PosStyleType_Custom_Image
                                GetClassDataToString = GetClassDataToString & Get_Bitmap_ImagePNGString(StyleCustomImage) & InfoSplitterTag
                                GetClassDataToString = GetClassDataToString & Get_Bitmap_ImagePNGString(StyleCustomImageMask) & InfoSplitterTag
                        End Select
                        ' The texture image is written only when custom texture is on and its
                        ' image exists.
                        If PosStyleType_UseTexture = PosStyleTexture_CustomTexture Then
                            If PosStyle_Texture.lImage IsNot Nothing Then
                                GetClassDataToString = GetClassDataToString & Get_Bitmap_ImagePNGString(PosStyle_Texture.lImage) & InfoSplitterTag
                            End If
                        End If
                    Case MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
                        Select Case PosStyleType_SelectedStyle
                            Case PosStyleType.PosStyleType_Custom_Pattern
                                If Not (PosStyle_Pattern.lImage Is Nothing) Then
                                    ' JPEG quality is 85 for pattern and texture, 70 for the
                                    ' custom image and 90 for its mask.
                                    GetClassDataToString = GetClassDataToString & Get_Bitmap_ImageJpegString(PosStyle_Pattern.lImage, , , 85) & InfoSplitterTag
                                Else
                                    GetClassDataToString = GetClassDataToString & InfoSplitterTag
                                End If
                            Case PosStyleType.PosStyleType_Custom_Image
                                GetClassDataToString = GetClassDataToString & Get_Bitmap_ImageJpegString(StyleCustomImage, , , 70) & InfoSplitterTag
                                GetClassDataToString = GetClassDataToString & Get_Bitmap_ImageJpegString(StyleCustomImageMask, , , 90) & InfoSplitterTag
                        End Select
                        If PosStyleType_UseTexture = PosStyleTexture_CustomTexture Then
                            If PosStyle_Texture.lImage IsNot Nothing Then
                                GetClassDataToString = GetClassDataToString & Get_Bitmap_ImageJpegString(PosStyle_Texture.lImage, , , 85) & InfoSplitterTag
                            End If
                        End If
                End Select
            Else ' nodata 1.04-
                Comftability = -1 'did not save data. it is big.
            End If
        End If
        Exit Function

' Any error jumps here, and the function returns an empty string.
hError:
        GetClassDataToString = ""
    End Function

    ''' <summary>
    ''' Restores the style from text made by GetClassDataToString, for versions 1.00 to 1.08. The
    ''' class is reset, section 1 is read by index, and later sections are read only when the stored
    ''' version has them. On success it can write a preview and then raises NewStyleLoaded. An
    ''' unknown header returns False with the style untouched, while an error after the reset leaves
    ''' a partly loaded style.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStylesStringData As String, Optional ByVal SaveStylePrevImageFileName As String = "") As Boolean
        On Error GoTo hError
        SetClassDataFromString = False
        ' An empty string or a single space counts as no data and returns False.
        If (ClsStylesStringData = "") Or (ClsStylesStringData = " ") Then Exit Function

        Dim strData, strInfo
        Dim tI As Long
        Dim AnyClassVersion As Double
        ' The version is read from the string itself and decides which tags split it.
        ' TotalRetioGrad below is taken separately, from the header text.
        AnyClassVersion = GetPPPAnyItemVersion(ClsStylesStringData)

        ' Splitting uses the tags of the stored version: long tags for 1.00 to 1.07, short ones
        ' from 1.08.
        strData = Split(ClsStylesStringData, ClassInfoTagSplitter(AnyClassVersion)) 'call init, Sections and Version

        ' strData(0) is the header section: strInfo(0) is the class name, and strInfo(1) is the
        ' version text with its leading V.
        strInfo = Split(strData(0), InfoSplitterTag(AnyClassVersion)) 'classType, class Version
        Dim TotalRetioGrad As Double
        ' Only the listed exact version texts are accepted. Anything else, such as "V1.09" or a
        ' different class name, returns False without touching the current style.
        If (strInfo(0) = "PPP_ClsStyles_Data") And _
            ((strInfo(1) = "V1.00") Or (strInfo(1) = "V1.01") Or (strInfo(1) = "V1.02") Or (strInfo(1) = "V1.03") Or (strInfo(1) = "V1.04") Or (strInfo(1) = "V1.05") Or (strInfo(1) = "V1.06") Or (strInfo(1) = "V1.07") Or (strInfo(1) = "V1.08")) Then

            ' This is the numeric version, e.g. "V1.05" gives 1.05. Later sections are read only
            ' when it is high enough.
            TotalRetioGrad = Val(Mid(strInfo(1), 2))

            Dim strInfo01
            ' The class is fully reset first, so fields missing from older versions keep their
            ' defaults.
            ResetClass()
            'Init Section and pen info
            strInfo01 = Split(strData(1), InfoSplitterTag(AnyClassVersion))
            ' These indexes must match the write order in GetClassDataToString. The style was
            ' stored as the getter's value, so a foreground or background style saved earlier
            ' comes back as SolidColor, with its color in PosStyleType_m_SolidColor.
            PosStyleType_UseTexture = CInt(strInfo01(0))
            PosStyleType_SelectedStyle = CInt(strInfo01(1))
            ' Colors round-trip through ToArgb and FromArgb as signed 32-bit ARGB values; for
            ' example, opaque white is stored as -1.
            PosStyleType_m_BGColor = Color.FromArgb(CInt(strInfo01(2)))
            PosStyleType_m_ForeColor = Color.FromArgb(CInt(strInfo01(3)))
            PosStyleType_m_SolidColor = Color.FromArgb(CInt(strInfo01(4)))
            PosStyleType_m_Alpha = CLng(strInfo01(5))
            PosStyleType_m_GradColors = CInt(strInfo01(6))
            PosStyleType_m_GradShape = CInt(strInfo01(7))

            ' The backing fields are set directly, so no path is built while lib and type are only
            ' half loaded. Paths are rebuilt further down, and only where no stored path string
            ' exists.
            l_PosStyleType_ShapePath_Lib = CInt(strInfo01(8))
            l_PosStyleType_ShapePath_Type = CLng(strInfo01(9))

            l_PosStyleType_GradShapePath_Lib = CInt(strInfo01(10))
            l_PosStyleType_GradShapePath_Type = CLng(strInfo01(11))

            l_PosStyleType_GradRadialPath_Lib = CInt(strInfo01(12))
            l_PosStyleType_GradRadialPath_Type = CLng(strInfo01(13))

            PosStyleType_GradXCenterPre = CSng(strInfo01(14))
            PosStyleType_GradYCenterPre = CSng(strInfo01(15))
            PosStyleType_TotalGradX_Offset_Prec = CSng(strInfo01(16))
            PosStyleType_TotalGradY_Offset_Prec = CSng(strInfo01(17))
            PosStyleType_GradRotateAngle = CSng(strInfo01(18))
            PosStyleType_GradWrapMode = CInt(strInfo01(19))
            PosStyleType_CustomGradFilePath = strInfo01(20)
            c2ColorsGrad_Clr1 = Color.FromArgb(CInt(strInfo01(21)))
            c2ColorsGrad_Clr2 = Color.FromArgb(CInt(strInfo01(22)))

            c3ColorsGrad_Clr1 = Color.FromArgb(CInt(strInfo01(23)))
            c3ColorsGrad_Clr2 = Color.FromArgb(CInt(strInfo01(24)))
            c3ColorsGrad_Clr3 = Color.FromArgb(CInt(strInfo01(25)))

            cTransFadeGrad_Clr1 = Color.FromArgb(CInt(strInfo01(26)))

            PosStyleType_GradCenterColor = Color.FromArgb(CInt(strInfo01(27)))
            PosStyleType_GradCenterColor_Opacity = CLng(strInfo01(28))
            PosStyleType_GradCenterColor_Extent = CLng(strInfo01(29))
            PosStyleType_GradBackColor = Color.FromArgb(CInt(strInfo01(30)))
            PosStyleType_GradBackColor_Opacity = CLng(strInfo01(31))
            PosStyleType_GradBackColor_Mode = CInt(strInfo01(32))

            Grad_Cycles = CLng(strInfo01(33))
            Grad_ColorsStartPoint = CLng(strInfo01(34))
            Grad_StretchValue = CLng(strInfo01(35))
            Grad_XY_Prop = CSng(strInfo01(36))
            Grad_InvertColorOrder = CLng(strInfo01(37))

            ' Path strings exist from 1.07. For older data, the three strings are cleared so that
            ' the checks below rebuild them.
            If TotalRetioGrad >= 1.07 Then
                HQGdiP_ShapePath_Str = DeConvPath(strInfo01(38))
                HQGdiP_GradShapePath_Str = DeConvPath(strInfo01(39))
                HQGdiP_GradRadialPath_Str = DeConvPath(strInfo01(40))
            Else
                HQGdiP_ShapePath_Str = ""
                HQGdiP_GradShapePath_Str = ""
                HQGdiP_GradRadialPath_Str = ""
            End If

            If HQGdiP_ShapePath_Str = "" Then
                ' Assigning the property to itself runs its setter, which calls
                ' MdlPaths.CreatePath for the loaded lib and type. This rebuilds the path string
                ' when the data held none, as with versions before 1.07 or an empty entry.
                PosStyleType_ShapePath_Type = PosStyleType_ShapePath_Type
            End If
            If HQGdiP_GradShapePath_Str = "" Then
                PosStyleType_GradShapePath_Type = PosStyleType_GradShapePath_Type
            End If
            If HQGdiP_GradRadialPath_Str = "" Then
                PosStyleType_GradRadialPath_Type = PosStyleType_GradRadialPath_Type
            End If

            Dim strInfo02
            strInfo02 = Split(strData(2), InfoSplitterTag(AnyClassVersion))
            ' The gradient object is restored from its stored string, and RefreshGrads is not
            ' called, so the loaded gradient stands even if the 2-color or 3-color fields describe
            ' another one.
            PosStyle_Gradient.GradFilePath = strInfo02(0)
            PosStyle_Gradient.SetGradientFromString_OLDVB6(strInfo02(1))
            '____________________________________________________________________________________________________________
            Dim strInfo03
            strInfo03 = Split(strData(3), InfoSplitterTag(AnyClassVersion))
            PosStyle_Texture.lFilpH = CLng(strInfo03(0))
            PosStyle_Texture.lFlipV = CLng(strInfo03(1))
            PosStyle_Texture.lGrayScale = CLng(strInfo03(2))
            ' lImageFilePath is only assigned here. The image itself comes from the file or from
            ' embedded data, depending on the steps that follow.
            PosStyle_Texture.lImageFilePath = (strInfo03(3))
            PosStyle_Texture.LName = (strInfo03(4))
            PosStyle_Texture.lNegative = CLng(strInfo03(5))
            PosStyle_Texture.lResizeRetio = CLng(strInfo03(6))
            PosStyle_Texture.lRotateAngle = CLng(strInfo03(7))
            ' Only version 1.00 loads the texture and pattern images from their file paths at this
            ' point.
            If strInfo(1) = "V1.00" Then PosStyle_Texture.LoadClsImageFile()
            '____________________________________________________________________________________________________________
            Dim strInfo04
            strInfo04 = Split(strData(4), InfoSplitterTag(AnyClassVersion))
            PosStyle_Pattern.lFilpH = CLng(strInfo04(0))
            PosStyle_Pattern.lFlipV = CLng(strInfo04(1))
            PosStyle_Pattern.lGrayScale = CLng(strInfo04(2))
            PosStyle_Pattern.lImageFilePath = (strInfo04(3))
            PosStyle_Pattern.LName = (strInfo04(4))
            PosStyle_Pattern.lNegative = CLng(strInfo04(5))
            PosStyle_Pattern.lResizeRetio = CLng(strInfo04(6))
            PosStyle_Pattern.lRotateAngle = CLng(strInfo04(7))
            If strInfo(1) = "V1.00" Then PosStyle_Pattern.LoadClsImageFile()
            '____________________________________________________________________________________________________________
            If TotalRetioGrad >= 1.01 Then
                Dim Strinfo05
                Strinfo05 = Split(strData(5), InfoSplitterTag(AnyClassVersion))
                UseGridHatch = CBool(Strinfo05(0))
                GridHatchStyle = CInt(Strinfo05(1))
                GridHatchAngle = CSng(Strinfo05(2))
                GridHatchInvert = CLng(Strinfo05(3))
                '____________________________________________________________________________________________________________
                Dim Strinfo06
                Strinfo06 = Split(strData(6), InfoSplitterTag(AnyClassVersion))
                StyleCustomImagePath = CStr(Strinfo06(0))
                StyleCustomImageScale = CSng(Strinfo06(1))
                StyleCustomImageAngle = CSng(Strinfo06(2))
                ' Wrap mode exists from 1.02 and the offsets from 1.03; older data keeps the reset
                ' values, Tile and 0.
                If TotalRetioGrad >= 1.02 Then StyleCustomImageWrapMode = CInt(Strinfo06(3))
                If TotalRetioGrad >= 1.03 Then StyleCustomImage_OffsetX_Prec = CSng(Strinfo06(4))
                If TotalRetioGrad >= 1.03 Then StyleCustomImage_OffsetY_Prec = CSng(Strinfo06(5))
                Dim Strinfo07
                Strinfo07 = Split(strData(7), InfoSplitterTag(AnyClassVersion))
                ' means the style will save a custom image
                Dim InNeedSavedData As Boolean
                ' CBool reads the "True" or "False" text written by the serializer.
                InNeedSavedData = CBool(Strinfo07(0))
                ' Without embedded images, the texture, pattern and custom image are reloaded from
                ' their stored file paths. A custom image path that no longer exists leaves the
                ' current image in place.
                If InNeedSavedData = False Then
                    PosStyle_Texture.LoadClsImageFile()
                    PosStyle_Pattern.LoadClsImageFile()

                    If Not StyleCustomImagePath = "" Then
                        If (IsFileExist(StyleCustomImagePath)) Then
                            StyleCustomImage = Nothing
                            StyleCustomImage = New Bitmap(StyleCustomImagePath)
                        End If
                        If TotalRetioGrad >= 1.04 Then
                            If IsFileExist(StyleCustomImageMaskPath) Then
                                StyleCustomImageMask = Nothing
                                StyleCustomImageMask = New Bitmap(StyleCustomImageMaskPath)
                            End If
                        End If
                    End If
                End If
                ' Embedded images are found by position, not by tag: everything after the
                ' fixed-size header of the stored version is split into items.
                If InNeedSavedData = True Then
                    ' if class's version => 1.05
                    ' then we can load bitmapfrom an string. save capaziry for loading bitmap from file
                    ' but this function is not supported for v1.05-
                    Dim PictureStartPointData As String, FileCompresstionFormat
                    ' Embedded images start right after the fixed-size header: at character 15361
                    ' from version 1.06, and at 51201 before it.
                    PictureStartPointData = Mid(ClsStylesStringData, ConstHeaderFileSize(TotalRetioGrad) + 1)
                    ' Embedded image data older than 1.05 is not read. Comftability is set to -1,
                    ' and the images keep their reset state.
                    If TotalRetioGrad >= 1.05 Then
                        ' Item 0 is the compression format and the images follow from item 1; tI
                        ' advances once per image read.
                        FileCompresstionFormat = Split(PictureStartPointData, InfoSplitterTag(AnyClassVersion))
                        ' Item 0 is compared against the enum value and the format texts. The PNG
                        ' and JPEG branches read images in the same way, in the same order.
                        Select Case FileCompresstionFormat(0) 'this is compresstion format in string
                            Case MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, "PNG"

                                ' compresstion with png.
                                ' restore the datadepent on style type.
                                ' do not restore the data type we dont need.
                                Select Case PosStyleType_SelectedStyle
                                    Case PosStyleType_Custom_Pattern
                                        tI = tI + 1
                                        ' Pattern image text is applied only when it is not empty,
                                        ' which matches the empty item the serializer writes for a
                                        ' missing pattern image. The custom image and its mask are
                                        ' always applied.
                                        If FileCompresstionFormat(tI) <> "" Then MdlMain.SetImageFromString(PosStyle_Pattern.lImage, FileCompresstionFormat(tI))
                                    Case PosStyleType_Custom_Image
                                        tI = tI + 1
                                        MdlMain.SetImageFromString(StyleCustomImage, FileCompresstionFormat(tI))

                                        tI = tI + 1
                                        MdlMain.SetImageFromString(StyleCustomImageMask, FileCompresstionFormat(tI))
                                End Select
                                ' The texture item is read whenever custom texture is on, as the
                                ' next item after any style images.
                                If PosStyleType_UseTexture = PosStyleTexture_CustomTexture Then
                                    tI = tI + 1
                                    MdlMain.SetImageFromString(PosStyle_Texture.lImage, FileCompresstionFormat(tI))
                                End If
                            Case MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG, "JPG"

                                ' restore the datadepent on style type.
                                ' do not restore the data type we dont need.
                                Select Case PosStyleType_SelectedStyle
                                    Case PosStyleType_Custom_Pattern
                                        tI = tI + 1
                                        If FileCompresstionFormat(tI) <> "" Then MdlMain.SetImageFromString(PosStyle_Pattern.lImage, FileCompresstionFormat(tI))
                                    Case PosStyleType_Custom_Image
                                        tI = tI + 1
                                        MdlMain.SetImageFromString(StyleCustomImage, FileCompresstionFormat(tI))

                                        tI = tI + 1
                                        MdlMain.SetImageFromString(StyleCustomImageMask, FileCompresstionFormat(tI))
                                End Select
                                If PosStyleType_UseTexture = PosStyleTexture_CustomTexture Then
                                    tI = tI + 1
                                    MdlMain.SetImageFromString(PosStyle_Texture.lImage, FileCompresstionFormat(tI))
                                End If

                        End Select
                    Else
                        Comftability = -1
                    End If
                End If
            End If
            ' Success is reported once parsing is done; data from older versions, which skips
            ' later sections, also counts as success.
            SetClassDataFromString = True
            ' The preview is written after loading, so it shows the restored style.
            If SaveStylePrevImageFileName <> "" Then SaveStylePrevImage(SaveStylePrevImageFileName)
            RaiseEvent NewStyleLoaded()
        End If
        Exit Function
' Any failing step ends loading here, and the function returns False.
hError:
        SetClassDataFromString = False
    End Function

    ''' <summary>
    ''' Writes the style to a .pstl file and, by default, a PNG preview next to it. It returns False
    ''' when serialization gives an empty string. This function has no error handler of its own, so
    ''' file errors propagate to the caller.
    ''' </summary>
    Public Function SaveStyleToFile(ByVal StyleFileName As String, Optional AutoSaveStylePrevImage As Boolean = True) As Boolean
        SaveStyleToFile = False
        ' The extension is appended whenever it is not pstl, e.g. "a.png" becomes "a.png.pstl".
        If LCase(GetFileExt(StyleFileName)) <> LCase(StyleFileExt) Then
            StyleFileName = StyleFileName & "." & StyleFileExt
        End If
        Dim DataFileString As String
        Dim StylePrevImageFileName As String

        ' False keeps embedded images in PNG form.
        DataFileString = GetClassDataToString(False)
        ' An empty result means the serializer hit an error; no file is opened in that case.
        If DataFileString = "" Then Exit Function
        ' File number 1 is used directly. The whole serialized string is written in one call, and
        ' LoadStyleFromFile reads it back as one string of the file's length.
        FileOpen(1, StyleFileName, OpenMode.Binary)
        FilePut(1, DataFileString)
        FileClose(1)
        SaveStyleToFile = True
        If AutoSaveStylePrevImage Then
            ' The preview name comes from the final file name; for example, "a.pstl" gives
            ' "a.pstl_PrevImage_.png".
            StylePrevImageFileName = GetStylePrevImageFileName(StyleFileName)
            SaveStylePrevImage(StylePrevImageFileName)
        End If

    End Function

    ''' <summary>
    ''' Loads a .pstl style or imports a .grd gradient, matching the extension without regard to
    ''' case. Other extensions and missing files return False. The whole file is read as one string
    ''' before the type is decided.
    ''' </summary>
    Public Function LoadStyleFromFile(ByVal StyleFileName As String, Optional AutoSaveStylePrevImage As Boolean = True) As Boolean
        Dim DataFileString As String
        Dim StylePrevImageFileName As String
        LoadStyleFromFile = False
        If (LCase(GetFileExt(StyleFileName)) = LCase(StyleFileExt)) Or (LCase(GetFileExt(StyleFileName)) = LCase("grd")) Then
            If IsFileExist(StyleFileName) Then

                FileOpen(1, StyleFileName, OpenMode.Binary)
                ' The buffer is sized to the file length, so FileGet reads the whole file into it.
                DataFileString = Space(LOF(1))
                FileGet(1, DataFileString)
                FileClose(1)
                ' When a .pstl file has no preview image beside it, the style is loaded and the
                ' preview is written in the same step.
                If AutoSaveStylePrevImage Then
                    If LCase(GetFileExt(StyleFileName)) <> "grd" Then
                        StylePrevImageFileName = GetStylePrevImageFileName(StyleFileName)
                        If Not IsFileExist(StylePrevImageFileName) Then
                            LoadStyleFromFile = SetClassDataFromString(DataFileString, StylePrevImageFileName)
                            Exit Function
                        End If
                    End If
                End If
                ' .grd files are imported as plain gradients, not parsed as style data.
                If LCase(GetFileExt(StyleFileName)) = "grd" Then
                    LoadStyleFromFile = SetClassDataFromBasicGradientFile(StyleFileName)
                Else
                    LoadStyleFromFile = SetClassDataFromString(DataFileString)
                End If
            End If
        End If
    End Function

    Public ReadOnly Property StyleFileExt() As String
        Get
            StyleFileExt = "pstl"
        End Get
    End Property

    ''' <summary>
    ''' ResetOnlyGrad True keeps the sub-objects, the colors, texture, hatch and custom image. Only
    ''' the gradient settings and path strings are reset.
    ''' </summary>
    Public Sub ResetClass(Optional ResetOnlyGrad As Boolean = False) 'This can be used to reset the class or initializecont propertyes to the class values
        ' The end tag is set on every reset, partial ones included, because the serializer appends
        ' it before the padding.
        EndOfDataTag = "<ClsStyles_EndOfData>"
        If ResetOnlyGrad = False Then
            ' A full reset turns image embedding back on. Loading a style resets it too, since
            ' SetClassDataFromString calls ResetClass.
            SaveAllBitmapsToFile = True
            PosStyle_Texture = Nothing
            PosStyle_Pattern = Nothing
            PosStyle_Gradient = Nothing

            PosStyle_Texture = New Cls2010PatternTexture
            PosStyle_Pattern = New Cls2010PatternTexture
            PosStyle_Gradient = New Cls2010Gradient

            ' Transparent with no texture is the starting point, so a fresh style draws nothing in
            ' color and masks to black.
            PosStyleType_SelectedStyle = PosStyleType_Transparent
            PosStyleType_UseTexture = PosStyleTexture_NoTexture

            StyleCustomImage_OffsetX_Prec = 0
            StyleCustomImage_OffsetY_Prec = 0

            PosStyleType_m_ForeColor = Color.FromArgb(255, 255, 255, 255) 'vbWhite
            PosStyleType_m_BGColor = Color.FromArgb(255, 0, 0, 0) 'vbBlack
            PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255) 'vbWhite

            PosStyleType_m_Alpha = &HFF

            UseGridHatch = False
            GridHatchStyle = HatchStyle.DiagonalCross
            GridHatchInvert = 0
            GridHatchAngle = 0

            ' A 10x10 transparent placeholder, so the custom-image code always has a bitmap to
            ' read.
            StyleCustomImage = Nothing
            StyleCustomImage = New Bitmap(10, 10, Imaging.PixelFormat.Format32bppArgb)

            StyleCustomImagePath = ""
            StyleCustomImageAngle = 0
            ' Scale 100 means ScaleStyleCustomImage makes no scaled copy and the renderers use the
            ' original image.
            StyleCustomImageScale = 100
            StyleCustomImageWrapMode = WrapMode.Tile

        End If

        ' The path strings are cleared before the path properties are set, because each setter
        ' rebuilds its string through MdlPaths.CreatePath.
        HQGdiP_ShapePath_Str = ""
        HQGdiP_GradShapePath_Str = ""
        HQGdiP_GradRadialPath_Str = ""

        PosStyleType_m_GradColors = PosStyleGradColorsType_2ColorsGrad
        PosStyleType_m_GradShape = PosStyleGradShapeMode_GradMode_Linear
        ' Each of these six assignments goes through a property setter and rebuilds a path string
        ' from the current lib and type. A rebuild done before its partner is assigned uses the
        ' partner's old value; only the final pair counts.
        PosStyleType_ShapePath_Lib = pathType.Geometric

        PosStyleType_ShapePath_Type = 0
        PosStyleType_GradShapePath_Lib = pathType.Stars
        PosStyleType_GradShapePath_Type = 15
        PosStyleType_GradRadialPath_Lib = Geometric
        PosStyleType_GradRadialPath_Type = 4

        PosStyleType_GradXCenterPre = 0
        PosStyleType_GradYCenterPre = 0


        PosStyleType_TotalGradX_Offset_Prec = 0
        PosStyleType_TotalGradY_Offset_Prec = 0

        PosStyleType_GradRotateAngle = 0
        PosStyleType_GradWrapMode = WrapMode.Tile

        c2ColorsGrad_Clr1 = Color.FromArgb(255, 255, 0, 0)
        c2ColorsGrad_Clr2 = Color.FromArgb(255, 0, 0, 255)

        c3ColorsGrad_Clr1 = Color.FromArgb(255, 255, 0, 0)
        c3ColorsGrad_Clr2 = Color.FromArgb(255, 0, 255, 0)
        c3ColorsGrad_Clr3 = Color.FromArgb(255, 0, 0, 255)

        cTransFadeGrad_Clr1 = Color.FromArgb(255, 255, 0, 255)

        PosStyleType_GradCenterColor = Color.FromArgb(255, 255, 255, 255)
        PosStyleType_GradCenterColor_Opacity = 255
        PosStyleType_GradCenterColor_Extent = 0

        PosStyleType_GradBackColor = Color.FromArgb(255, 255, 255, 255)
        PosStyleType_GradBackColor_Opacity = 255
        PosStyleType_GradBackColor_Mode = PosStyleGradBackColorMode_Auto

        PosStyleType_CustomGradFilePath = ""

        ' One cycle, starting at 0, with no stretch and normal color order.
        Grad_Cycles = 1
        Grad_ColorsStartPoint = 0
        Grad_StretchValue = 0
        Grad_XY_Prop = 0
        Grad_InvertColorOrder = 0
        ' The gradient is rebuilt from the default 2-color fields, a red-to-blue pair.
        RefreshGrads()
        ' Raised on both partial and full resets, including the one at the start of every load.
        RaiseEvent NewStyleLoaded()
    End Sub

    ''' <summary>
    ''' Rebuilds PosStyle_Gradient from the 2- or 3-color fields. For the fade and custom color
    ''' types the gradient object is left as it is.
    ''' </summary>
    Public Sub RefreshGrads()
        Select Case PosStyleType_m_GradColors
            Case PosStyleGradColorsType_2ColorsGrad
                PosStyle_Gradient.Set2ColorsLinearGradients(c2ColorsGrad_Clr1, c2ColorsGrad_Clr2)
            Case PosStyleGradColorsType_3ColorsGrad
                PosStyle_Gradient.Set3ColorsLinearGradients(c3ColorsGrad_Clr1, c3ColorsGrad_Clr2, c3ColorsGrad_Clr3)
            ' These empty branches leave the gradient as it was loaded from a string or a file.
            Case PosStyleGradColorsType_FadeTransGrad
            Case Else
        End Select
    End Sub


    ''' <summary>
    ''' Renders a preview of the style over a transparency background and saves it as an image file.
    ''' The skip test reads l_PosStyleType_SelectedStyle for the foreground and background cases,
    ''' because the property getter reports both as SolidColor.
    ''' </summary>
    Public Sub SaveStylePrevImage(ByVal PrevStyleImageFileName As String)
        ' No preview is written for foreground, background, default pattern or default texture
        ' styles.
        If l_PosStyleType_SelectedStyle = PosStyleType.PosStyleType_BackGroundColor Or _
           l_PosStyleType_SelectedStyle = PosStyleType.PosStyleType_ForeGroundColor Or _
           PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Defualt_Pattern Or _
           PosStyleType_UseTexture = PosStyleTexture_DefaultTexture Then Exit Sub
        Dim tDIB As System.Drawing.Bitmap
        Dim tDIBStyle As System.Drawing.Bitmap
        Dim tDIBStyleMask As System.Drawing.Bitmap
        Dim PrevImgW As Long, PrevImgH As Long
        ' The preview is always 350x350 pixels, whatever size the style is later drawn at.
        PrevImgW = 350 : PrevImgH = 350

        tDIB = New Bitmap(PrevImgW, PrevImgH, Imaging.PixelFormat.Format24bppRgb)
        tDIBStyle = New Bitmap(PrevImgW, PrevImgH, Imaging.PixelFormat.Format32bppArgb)
        tDIBStyleMask = New Bitmap(PrevImgW, PrevImgH, Imaging.PixelFormat.Format24bppRgb)

        Dim GdiPDraw As New Cls2010GdiPlusDraw
        GdiPDraw.SetImageBitmap(tDIB)
        ' The transparency background is painted first so that transparent parts of the style show
        ' it through.
        GdiPDraw.DrawTransparentBG_Bmp(0, 0, tDIB.Width, tDIB.Height)
        ' Style and mask are both drawn in draft quality. The mask then becomes the alpha channel
        ' of the style image, which is drawn over the transparency background.
        SetPosStyler_Style_To_Bitmap(tDIBStyle, 0, 0, tDIBStyle.Width, tDIBStyle.Height, , True)

        SetPosStyler_Mask_To_Bitmap(tDIBStyleMask, 0, 0, tDIBStyleMask.Width, tDIBStyleMask.Height, , , , , , True)

        MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel(tDIBStyle, tDIBStyleMask, 0, 0, tDIBStyle.Width, tDIBStyle.Height)

        Dim Graphs As Graphics
        Graphs = Graphics.FromImage(tDIB)
        Graphs.DrawImage(tDIBStyle, 0, 0)
        Graphs.Dispose()
        ' The image format follows the file extension; GetStylePrevImageFileName always gives
        ' .png.
        tDIB.Save(PrevStyleImageFileName, GetImageFormatFromFileExtension(PrevStyleImageFileName))
        ' All three bitmaps are disposed after the save.
        tDIB.Dispose()
        tDIBStyle.Dispose()
        tDIBStyleMask.Dispose()
        tDIB = Nothing
        tDIBStyle = Nothing
        tDIBStyleMask = Nothing
    End Sub

    ''' <summary>
    ''' The suffix is appended to the full name, extension included. LoadStyleFromFile uses the same
    ''' name to decide whether a preview already exists.
    ''' </summary>
    Public Function GetStylePrevImageFileName(ByVal StyleFileName As String) As String
        GetStylePrevImageFileName = StyleFileName & "_PrevImage_.png"
    End Function


    ''' <summary>
    ''' Imports a plain gradient file as a linear custom-color gradient style. On Error Resume Next
    ''' lets every step continue, so Err is cleared just before LoadGradient and checked right after
    ''' it. A failed load returns False with the style already reset.
    ''' </summary>
    Public Function SetClassDataFromBasicGradientFile(ByVal GradientFile As String, Optional ByVal SaveStylePrevImageFileName As String = "") As Boolean
        On Error Resume Next
        SetClassDataFromBasicGradientFile = False
        If (GradientFile = "") Or (Not IsFileExist(GradientFile)) Then Exit Function
        ResetClass()
        Err.Clear()
        PosStyle_Gradient.LoadGradient(GradientFile)
        If Err.Number <> 0 Then Exit Function
        ' CustomColors keeps RefreshGrads from overwriting the loaded gradient.
        PosStyleType_SelectedStyle = PosStyleType_Custom_Gradient
        PosStyleType_m_GradColors = PosStyleGradColorsType_CustomColors
        PosStyleType_m_GradShape = PosStyleGradShapeMode_GradMode_Linear
        SetClassDataFromBasicGradientFile = True
        If SaveStylePrevImageFileName <> "" Then SaveStylePrevImage(SaveStylePrevImageFileName)
        RaiseEvent NewStyleLoaded()
    End Function


    ''' <summary>
    ''' Raised by ResetClass, by a successful SetClassDataFromString and by a successful gradient
    ''' import.
    ''' </summary>
    Public Event NewStyleLoaded()

    Private EndOfDataTag As String

    ''' <summary>
    ''' When False, NeedSaveBitmaps returns False and no images are embedded. A full reset sets it
    ''' to True.
    ''' </summary>
    Public SaveAllBitmapsToFile As Boolean

    ''' <summary>
    ''' Hatch settings are used only by the mask renderer and are stored in section 5. A
    ''' GridHatchInvert of 1 is the only value that selects explicit colors.
    ''' </summary>
    Public UseGridHatch As Boolean
    Public GridHatchStyle As System.Drawing.Drawing2D.HatchStyle
    Public GridHatchInvert As Long
    Public GridHatchAngle As Single

    ''' <summary>
    ''' Sources for the Custom_Image style. FlattenStyle and loading replace them. ResetClass(False)
    ''' sets the image to a placeholder and leaves the mask as it is.
    ''' </summary>
    Public StyleCustomImage As Bitmap
    Public StyleCustomImageMask As System.Drawing.Bitmap
    ''' <summary>
    ''' Scaled copies made by ScaleStyleCustomImage. A Nothing image copy tells both renderers to
    ''' use the originals.
    ''' </summary>
    Private StyleCustomImageScaled As Bitmap
    Private StyleCustomImageMaskScaled As Bitmap

    Public StyleCustomImagePath As String
    Public StyleCustomImageAngle As Single
    Public StyleCustomImageScale As Single
    ''' <summary>
    ''' Set to -1 where embedded images are neither written nor read, and to 0 by the constructor.
    ''' </summary>
    Private Comftability As Long 'if we do not want to save the custom bitmaps to file, i am using this variable.
    Public StyleCustomImageWrapMode As WrapMode

    ''' <summary>
    ''' Builds the scaled copies of the custom image and its mask that both renderers draw from, and
    ''' clears them when no scaling is wanted.
    ''' </summary>
    Public Sub ScaleStyleCustomImage()
        StyleCustomImageScaled = Nothing
        ' Scale 100 or Clamp mode needs no scaled copy, and the render code then uses
        ' StyleCustomImage. Otherwise the copy's size is the percentage of the original, e.g.
        ' 400x300 at scale 50 gives 200x150.
        If StyleCustomImageScale = 100 Or StyleCustomImageWrapMode = WrapMode.Clamp Then
            StyleCustomImageScaled = Nothing
            Exit Sub
        End If
        StyleCustomImageScaled = Nothing
        ' Each side is passed through FindMax with 2 before the bitmap is created. The copy is
        ' 32-bit ARGB, so the image's transparency survives.
        StyleCustomImageScaled = New System.Drawing.Bitmap(FindMax(StyleCustomImage.Width * (StyleCustomImageScale / 100), 2), FindMax(StyleCustomImage.Height * (StyleCustomImageScale / 100), 2), Imaging.PixelFormat.Format32bppArgb)
        Dim Graphs As Graphics
        Graphs = Graphics.FromImage(StyleCustomImageScaled)
        Dim DesImgRct As Rectangle, SrcImgRct As Rectangle
        DesImgRct.X = 0 : DesImgRct.Y = 0
        DesImgRct.Width = StyleCustomImageScaled.Width : DesImgRct.Height = StyleCustomImageScaled.Height
        SrcImgRct.X = 0 : SrcImgRct.Y = 0
        SrcImgRct.Width = StyleCustomImage.Width : SrcImgRct.Height = StyleCustomImage.Height
        Graphs.InterpolationMode = InterpolationMode.Bilinear
        Graphs.DrawImage(StyleCustomImage, DesImgRct, SrcImgRct, GraphicsUnit.Pixel)
        Graphs.Dispose()
        StyleCustomImageMaskScaled = Nothing
        ' The mask copy takes the image copy's size, not a size derived from the mask; for
        ' example, an 800x600 mask beside a 400x300 image at scale 50 becomes 200x150. A missing
        ' mask leaves StyleCustomImageMaskScaled as Nothing.
        If StyleCustomImageMask IsNot Nothing Then
            StyleCustomImageMaskScaled = New System.Drawing.Bitmap(DesImgRct.Width, DesImgRct.Height, Imaging.PixelFormat.Format32bppArgb)
            Graphs = Graphics.FromImage(StyleCustomImageMaskScaled)
            SrcImgRct.Width = StyleCustomImageMask.Width : SrcImgRct.Height = StyleCustomImageMask.Height
            Graphs.InterpolationMode = InterpolationMode.Bilinear
            Graphs.DrawImage(StyleCustomImageMask, DesImgRct, SrcImgRct, GraphicsUnit.Pixel)
            Graphs.Dispose()
        End If
    End Sub

    Public Function NeedSaveBitmaps() As Boolean
        ' Images are embedded only when SaveAllBitmapsToFile is set and the style uses a custom
        ' image, a custom pattern or a custom texture.
        If (SaveAllBitmapsToFile = True) And ((PosStyleType_SelectedStyle = PosStyleType_Custom_Image) Or (PosStyleType_SelectedStyle = PosStyleType_Custom_Pattern) Or (PosStyleType_UseTexture = PosStyleTexture_CustomTexture)) Then
            NeedSaveBitmaps = True
        Else
            NeedSaveBitmaps = False
        End If
    End Function

    ''' <summary>
    ''' This is the size in characters of the padded text header: 51200 before version 1.06, and
    ''' 15360 from 1.06 on.
    ''' </summary>
    Public Function ConstHeaderFileSize(Optional ByVal StyleDataVersion As Double = 1)
        ' With no argument the version is 1, which gives the older 51200 size. The serializer
        ' passes 1.08 and the loader the stored version; for example, 1.05 gives 51200 and 1.07
        ' gives 15360.
        ConstHeaderFileSize = 50L * 1024
        If StyleDataVersion >= 1.06 Then ConstHeaderFileSize = 15L * 1024
    End Function

    ''' <summary>
    ''' Renders the current style and its mask at Wi x He and stores them as the custom image and
    ''' mask, then switches to Custom_Image with Clamp, scale 100 and angle 0. Without
    ''' ForceModeClamp, a style already in Clamp mode or already Custom_Image is left unchanged;
    ''' with it, only Clamp mode stops it.
    ''' </summary>
    Public Sub FlattenStyle(ByVal Wi As Long, ByVal He As Long, Optional ByVal ForceModeClamp As Boolean = False)
        Dim b0 As Bitmap
        If ForceModeClamp = False Then
            If StyleCustomImageWrapMode = WrapMode.Clamp Then Exit Sub
            If PosStyleType_SelectedStyle = PosStyleType_Custom_Image Then Exit Sub
        Else
            If StyleCustomImageWrapMode = WrapMode.Clamp Then Exit Sub
        End If
        ' Both renders run at full quality. The style switch happens only after both, so the mask
        ' is drawn from the original style, not from the flattened image.
        b0 = New System.Drawing.Bitmap(Wi, He, Imaging.PixelFormat.Format24bppRgb)
        SetPosStyler_Style_To_Bitmap(b0, 0, 0, b0.Width, b0.Height, , False)

        StyleCustomImage = Nothing
        StyleCustomImage = New System.Drawing.Bitmap(Wi, He, Imaging.PixelFormat.Format24bppRgb)
        Dim Graphs As Graphics
        Graphs = Graphics.FromImage(StyleCustomImage)
        Graphs.DrawImage(b0, 0, 0)
        Graphs.Dispose()

        ' The mask is drawn into the same bitmap after the style has been copied out of it.
        SetPosStyler_Mask_To_Bitmap(b0, 0, 0, b0.Width, b0.Height, , , , , , False)
        StyleCustomImageMask = Nothing
        StyleCustomImageMask = New System.Drawing.Bitmap(Wi, He, Imaging.PixelFormat.Format24bppRgb)
        Graphs = Graphics.FromImage(StyleCustomImageMask)
        Graphs.DrawImage(b0, 0, 0)
        Graphs.Dispose()

        ' From here on the style draws from the stored bitmaps. Clamp mode also stops
        ' ScaleStyleCustomImage from building scaled copies.
        PosStyleType_SelectedStyle = PosStyleType_Custom_Image
        ' The flattened image has no file behind it, so the path is cleared.
        StyleCustomImagePath = ""
        StyleCustomImageWrapMode = WrapMode.Clamp
        StyleCustomImageScale = 100
        StyleCustomImageAngle = 0
        b0.Dispose()
        b0 = Nothing
    End Sub

    Public Property PosStyleType_SelectedStyle() As PosStyleType
        Get
            ' Reading this property has a side effect. A foreground or background style is
            ' reported as SolidColor, and its color is copied into PosStyleType_m_SolidColor, so
            ' every caller sees a solid color, including the renderers and the serializer.
            Select Case l_PosStyleType_SelectedStyle 'track if solidcolor we will use the above
                Case PosStyleType_ForeGroundColor
                    PosStyleType_SelectedStyle = PosStyleType_SolidColor
                    PosStyleType_m_SolidColor = PosStyleType_m_ForeColor
                Case PosStyleType_BackGroundColor
                    PosStyleType_SelectedStyle = PosStyleType_SolidColor
                    PosStyleType_m_SolidColor = PosStyleType_m_BGColor
                Case Else
                    PosStyleType_SelectedStyle = l_PosStyleType_SelectedStyle
            End Select
        End Get
        Set(ByVal PSTSTY As PosStyleType)
            ' The setter stores the raw value with no mapping, so foreground and background stay
            ' distinguishable through the backing field.
            l_PosStyleType_SelectedStyle = PSTSTY
        End Set
    End Property

    ''' <summary>
    ''' The mask path is the image path with "~Mask" put in front of the whole string; for example,
    ''' "pics\a.png" gives "~Maskpics\a.png", and an empty image path gives "~Mask". It is read only
    ''' when loading data from version 1.04 on that has no embedded images.
    ''' </summary>
    Public ReadOnly Property StyleCustomImageMaskPath() As String
        Get
            StyleCustomImageMaskPath = "~Mask" & StyleCustomImagePath
        End Get
    End Property

    ''' <summary>
    ''' The getters return the backing fields directly; only the setters rebuild path strings.
    ''' </summary>
    Public Property PosStyleType_ShapePath_Lib() As pathType
        Get
            PosStyleType_ShapePath_Lib = l_PosStyleType_ShapePath_Lib
        End Get
        Set(ByVal PSTSTY As pathType)
            ' Each path setter stores the value and rebuilds the matching HQGdiP path string from
            ' the current lib and type.
            l_PosStyleType_ShapePath_Lib = PSTSTY
            MdlPaths.CreatePath(, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, HQGdiP_ShapePath_Str, True, , , True)
        End Set
    End Property

    Public Property PosStyleType_ShapePath_Type() As Long
        Get
            PosStyleType_ShapePath_Type = l_PosStyleType_ShapePath_Type
        End Get
        Set(ByVal PSTSTY As Long)
            l_PosStyleType_ShapePath_Type = PSTSTY
            MdlPaths.CreatePath(, PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, HQGdiP_ShapePath_Str, True, , , True)
        End Set
    End Property

    Public Property PosStyleType_GradShapePath_Lib() As pathType
        Get
            PosStyleType_GradShapePath_Lib = l_PosStyleType_GradShapePath_Lib
        End Get
        Set(ByVal PSTSTY As pathType)
            l_PosStyleType_GradShapePath_Lib = PSTSTY
            MdlPaths.CreatePath(, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, HQGdiP_GradShapePath_Str, True, , , True)
        End Set
    End Property

    Public Property PosStyleType_GradShapePath_Type() As Long
        Get
            PosStyleType_GradShapePath_Type = l_PosStyleType_GradShapePath_Type
        End Get
        Set(ByVal PSTSTY As Long)
            l_PosStyleType_GradShapePath_Type = PSTSTY
            MdlPaths.CreatePath(, PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, HQGdiP_GradShapePath_Str, True, , , True)
        End Set
    End Property

    Public Property PosStyleType_GradRadialPath_Lib() As pathType
        Get
            PosStyleType_GradRadialPath_Lib = l_PosStyleType_GradRadialPath_Lib
        End Get
        Set(ByVal PSTSTY As pathType)
            l_PosStyleType_GradRadialPath_Lib = PSTSTY
            MdlPaths.CreatePath(, PosStyleType_GradRadialPath_Lib, PosStyleType_GradRadialPath_Type, HQGdiP_GradRadialPath_Str, True, , , True)
        End Set
    End Property

    Public Property PosStyleType_GradRadialPath_Type() As Long
        Get
            PosStyleType_GradRadialPath_Type = l_PosStyleType_GradRadialPath_Type
        End Get
        Set(ByVal PSTSTY As Long)
            l_PosStyleType_GradRadialPath_Type = PSTSTY
            MdlPaths.CreatePath(, PosStyleType_GradRadialPath_Lib, PosStyleType_GradRadialPath_Type, HQGdiP_GradRadialPath_Str, True, , , True)
        End Set
    End Property

    ''' <summary>
    ''' Sets all lib and type values without rebuilding any path string; the HQGdiP strings keep
    ''' their current content.
    ''' </summary>
    Public Sub SetAllPathaValuesWithoutLoadPathStrings(ByVal s_PosStyleType_ShapePath_Lib As MdlPaths.pathType, ByVal s_PosStyleType_ShapePath_Type As Long, ByVal s_PosStyleType_GradShapePath_Lib As MdlPaths.pathType, ByVal s_PosStyleType_GradShapePath_Type As Long, ByVal s_PosStyleType_GradRadialPath_Lib As MdlPaths.pathType, ByVal s_PosStyleType_GradRadialPath_Type As Long)

        ' After this, lib and type may disagree with the HQGdiP strings. The Shape and Radial
        ' render calls receive both, and saving stores both.
        l_PosStyleType_ShapePath_Lib = s_PosStyleType_ShapePath_Lib
        l_PosStyleType_ShapePath_Type = s_PosStyleType_ShapePath_Type

        l_PosStyleType_GradShapePath_Lib = s_PosStyleType_GradShapePath_Lib
        l_PosStyleType_GradShapePath_Type = s_PosStyleType_GradShapePath_Type

        l_PosStyleType_GradRadialPath_Lib = s_PosStyleType_GradRadialPath_Lib
        l_PosStyleType_GradRadialPath_Type = s_PosStyleType_GradRadialPath_Type
    End Sub


    ''' <summary>
    ''' Versions 1.00 to 1.07 use the long tags. Any other value, including the default -1 and 1.08,
    ''' gives the short tags.
    ''' </summary>
    Public Function ClassInfoTagSplitter(Optional ByVal VObjVer As Double = -1) As String
        ' The ranges are Doubles: any version from 1.0 through 1.07 gets the long section tag, so
        ' 1.05 splits on "<ClsStyles_Section>", while 1.08 and the default -1 give "<CS_S>".
        Select Case VObjVer
            Case 1.0 To 1.07
                '1.00 to 1.07 orginalle
                ClassInfoTagSplitter = "<ClsStyles_Section>"
            Case Else
                '1.08 naii
                ClassInfoTagSplitter = "<CS_S>"
        End Select
    End Function

    Public Function InfoSplitterTag(Optional ByVal VObjVer As Double = -1) As String
        ' Uses the same version ranges as ClassInfoTagSplitter, so the section tag and the item
        ' tag always come from the same set.
        Select Case VObjVer
            Case 1.0 To 1.07
                '1.00 to 1.07 orginall
                InfoSplitterTag = "<ClsStyles_ItemData>"
            Case Else
                '1.08 naii
                InfoSplitterTag = "<CS_ID>"
        End Select
    End Function
End Class
