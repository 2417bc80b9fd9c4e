' Holds the copying, preview and property-routing part of the style class, which describes how an
' area is painted: solid colours, gradients, patterns, textures or custom images, with optional
' effects. CloneStyleTo resets a destination style and then copies only the field groups that
' belong to the selected style, plus the settings that hold for every style. GetStylePreview
' renders a colour bitmap and a mask bitmap and caches them. It crops both to the mask's detected
' bounds and returns a new ARGB bitmap whose alpha comes from the mask. The AutoContent and
' AutoOffset properties send one angle, scale or offset value to the gradient, image or pattern
' field, depending on PosStyleType_SelectedStyle, so callers can adjust content without knowing
' which style is active.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Drawing.Imaging
Imports TelviNix.MdlPosStyler
Imports System.Drawing.Drawing2D
Imports TelviNix.ClsCimgFunctions
Imports TelviNix.MdlBitmapFunctions


Partial Public Class Cls2010Styles
    Implements System.IDisposable
    ' The linear gradient, the shape whose stretch GradScale stores shifted.
    Private Const PosStyleType_GradSingle As PosStyleGradShapeMode = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear


    ''' <summary>
    ''' Writes the six path library and type backing fields directly instead of going through their
    ''' public properties. CloneStyleTo uses it to copy path settings and then copies the three
    ''' HQGdiP path strings separately.
    ''' </summary>
    Public Sub SetAllPathaValuesWithoutLoadPathStrings(ByVal s_PosStyleType_ShapePath_Lib As MdlPaths.pathType, ByVal s_PosStyleType_ShapePath_Type As Long, ByVal s_PosStyleType_GradShapePath_Lib As MdlPaths.pathType, ByVal s_PosStyleType_GradShapePath_Type As Long, ByVal s_PosStyleType_GradRadialPath_Lib As MdlPaths.pathType, ByVal s_PosStyleType_GradRadialPath_Type As Long)
        l_PosStyleType_ShapePath_Lib = s_PosStyleType_ShapePath_Lib
        l_PosStyleType_ShapePath_Type = s_PosStyleType_ShapePath_Type
        l_PosStyleType_GradShapePath_Lib = s_PosStyleType_GradShapePath_Lib
        l_PosStyleType_GradShapePath_Type = s_PosStyleType_GradShapePath_Type
        l_PosStyleType_GradRadialPath_Lib = s_PosStyleType_GradRadialPath_Lib
        l_PosStyleType_GradRadialPath_Type = s_PosStyleType_GradRadialPath_Type
    End Sub


    ''' <summary>
    ''' Picks the section separator tag used in serialized style text. Any version from 1 to 1.07
    ''' inclusive gets the long legacy tag. Every other value, including the default -1, gets the
    ''' short tag.
    ''' </summary>
    Public Function ClassInfoTagSplitter(Optional ByVal VObjVer As Double = -1) As String
        Select Case VObjVer
            Case 1 To 1.07
                ClassInfoTagSplitter = "<ClsStyles_Section>"
            Case Else
                ClassInfoTagSplitter = "<CS_S>"
        End Select
    End Function

    ''' <summary>
    ''' Picks the item-data separator by the same version rule as ClassInfoTagSplitter: long tag for
    ''' 1 to 1.07, short tag otherwise.
    ''' </summary>
    Public Function InfoSplitterTag(Optional ByVal VObjVer As Double = -1) As String
        Select Case VObjVer
            Case 1 To 1.07
                InfoSplitterTag = "<ClsStyles_ItemData>"
            Case Else
                InfoSplitterTag = "<CS_ID>"
        End Select
    End Function


    'this routine copies the current styles info to another styles class
    Public Sub CloneStyleTo(ByRef DesStylesCls As Cls2010Styles)
        'If this class is the same as destination it will not copy to itself;just returns and do nothing

        With Me
            ' Copying onto itself would reset this instance before reading its own fields, so the
            ' sub leaves early instead.
            If DesStylesCls Is Me Then Exit Sub
            ' DesStylesCls is ByRef, so when the caller passes Nothing, the caller's variable
            ' receives this newly created instance.
            If DesStylesCls Is Nothing Then DesStylesCls = New Cls2010Styles(True)

            'reset current class first
            DesStylesCls.ResetClass(False)

            'things that are global like global alpha,texture or offset and style current color,should be copied right away


            'copy things that are global and is valid for all styles(not an gradient,...),like texture
            DesStylesCls.PosStyleType_SelectedStyle = PosStyleType_SelectedStyle
            ' Texture use, resolution limit and alpha are copied for every selected style, not
            ' just for one style group.
            DesStylesCls.PosStyleType_UseTexture = PosStyleType_UseTexture
            DesStylesCls.LimitStyleResolution = LimitStyleResolution
            DesStylesCls.PosStyleType_m_Alpha = PosStyleType_m_Alpha


            ' Colour fields are copied only for the three plain colour styles. For any other style
            ' the destination keeps the values ResetClass gave it.
            If PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor Or PosStyleType_SelectedStyle = PosStyleType.PosStyleType_BackGroundColor Or PosStyleType_SelectedStyle = PosStyleType.PosStyleType_ForeGroundColor Then
                DesStylesCls.PosStyleType_m_BGColor = PosStyleType_m_BGColor
                DesStylesCls.PosStyleType_m_ForeColor = PosStyleType_m_ForeColor
                DesStylesCls.PosStyleType_m_SolidColor = PosStyleType_m_SolidColor
            End If


            ' Gradient stops are cloned into the destination's own gradient object. The scalar
            ' gradient settings follow further down under the same condition.
            If PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient Then
                Call PosStyle_Gradient.CloneGradTo(DesStylesCls.PosStyle_Gradient)
            End If

            If PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern Then
                Call PosStyle_Pattern.ClonePattenTextureTo(DesStylesCls.PosStyle_Pattern) 'copy textures
            End If

            ' The texture is cloned whatever style is selected, unlike the pattern, which is
            ' cloned only for the pattern style.
            Call PosStyle_Texture.ClonePattenTextureTo(DesStylesCls.PosStyle_Texture) ' always clone texture

            DesStylesCls.StyleContentModes = StyleContentModes

            ' Effects are copied only when style support is on. The buffer itself is cloned only
            ' when it exists and is enabled; otherwise only the enabled flag moves across.
            If PosStyle_EnableStyleSupport = True Then  'could we copy styles effects
                DesStylesCls.PosStyle_RelatedEffectsBuffer_Enabled = PosStyle_RelatedEffectsBuffer_Enabled
                If Not PosStyle_RelatedEffectsBuffer Is Nothing And PosStyle_RelatedEffectsBuffer_Enabled = True Then
                    Call PosStyle_RelatedEffectsBuffer.CloneTo(DesStylesCls.PosStyle_RelatedEffectsBuffer, False)
                End If
            End If



            ' All scalar gradient settings, the scale ratios and the shape path settings move
            ' together here, so a destination using a gradient never mixes copied and reset
            ' gradient values.
            If PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient Then
                DesStylesCls.c2ColorsGrad_Clr1 = c2ColorsGrad_Clr1
                DesStylesCls.c2ColorsGrad_Clr2 = c2ColorsGrad_Clr2
                DesStylesCls.c3ColorsGrad_Clr1 = c3ColorsGrad_Clr1
                DesStylesCls.c3ColorsGrad_Clr2 = c3ColorsGrad_Clr2
                DesStylesCls.c3ColorsGrad_Clr3 = c3ColorsGrad_Clr3
                DesStylesCls.cTransFadeGrad_Clr1 = cTransFadeGrad_Clr1
                DesStylesCls.Grad_ColorsStartPoint = Grad_ColorsStartPoint
                DesStylesCls.Grad_Cycles = Grad_Cycles
                DesStylesCls.Grad_StretchValue = Grad_StretchValue
                DesStylesCls.Grad_XY_Prop = Grad_XY_Prop
                DesStylesCls.PosStyleType_CustomGradFilePath = PosStyleType_CustomGradFilePath
                DesStylesCls.PosStyleType_GradBackColor = PosStyleType_GradBackColor
                DesStylesCls.PosStyleType_GradBackColor_Mode = PosStyleType_GradBackColor_Mode
                DesStylesCls.PosStyleType_GradBackColor_Opacity = PosStyleType_GradBackColor_Opacity
                DesStylesCls.PosStyleType_GradCenterColor = PosStyleType_GradCenterColor
                DesStylesCls.PosStyleType_GradCenterColor_Extent = PosStyleType_GradCenterColor_Extent
                DesStylesCls.PosStyleType_GradCenterColor_Opacity = PosStyleType_GradCenterColor_Opacity
                DesStylesCls.PosStyleType_GradRotateAngle = PosStyleType_GradRotateAngle
                DesStylesCls.PosStyleType_GradWrapMode = PosStyleType_GradWrapMode
                DesStylesCls.PosStyleType_GradXCenterPre = PosStyleType_GradXCenterPre
                DesStylesCls.PosStyleType_GradYCenterPre = PosStyleType_GradYCenterPre
                DesStylesCls.PosStyleType_m_GradColors = PosStyleType_m_GradColors
                DesStylesCls.PosStyleType_m_GradShape = PosStyleType_m_GradShape
                DesStylesCls.l_GradScaleRatioX = l_GradScaleRatioX
                DesStylesCls.l_GradScaleRatioY = l_GradScaleRatioY
                ' Path settings go through SetAllPathaValuesWithoutLoadPathStrings, and the three
                ' HQGdiP strings are assigned right after, so the destination gets both the types
                ' and the stored path text.
                DesStylesCls.SetAllPathaValuesWithoutLoadPathStrings(PosStyleType_ShapePath_Lib, PosStyleType_ShapePath_Type, _
                 PosStyleType_GradShapePath_Lib, PosStyleType_GradShapePath_Type, _
                 PosStyleType_GradRadialPath_Lib, PosStyleType_GradRadialPath_Type)
                DesStylesCls.HQGdiP_ShapePath_Str = HQGdiP_ShapePath_Str
                DesStylesCls.HQGdiP_GradShapePath_Str = HQGdiP_GradShapePath_Str
                DesStylesCls.HQGdiP_GradRadialPath_Str = HQGdiP_GradRadialPath_Str
                DesStylesCls.PosStyleType_TotalGradX_Offset_Prec = PosStyleType_TotalGradX_Offset_Prec
                DesStylesCls.PosStyleType_TotalGradY_Offset_Prec = PosStyleType_TotalGradY_Offset_Prec
                DesStylesCls.Grad_InvertColorOrder = Grad_InvertColorOrder
            End If

            'copy grid
            DesStylesCls.UseGridHatch = UseGridHatch
            ' Grid hatch settings are copied for every style.
            DesStylesCls.GridHatchStyle = GridHatchStyle
            DesStylesCls.GridHatchInvert = GridHatchInvert
            DesStylesCls.GridHatchAngle = GridHatchAngle

            'copy images
            If PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image Then
                ' The custom image and its mask are cloned rather than assigned, so the
                ' destination holds its own objects. A missing image or mask leaves the
                ' destination's reset value in place.
                If Not StyleCustomImage Is Nothing Then
                    DesStylesCls.StyleCustomImage = StyleCustomImage.Clone
                End If
                If Not StyleCustomImageMask Is Nothing Then DesStylesCls.StyleCustomImageMask = StyleCustomImageMask.Clone
                DesStylesCls.StyleCustomImageAngle = StyleCustomImageAngle
                DesStylesCls.StyleCustomImagePath = StyleCustomImagePath
                DesStylesCls.l_StyleCustomImageScale = l_StyleCustomImageScale
                DesStylesCls.l_StyleCustomImageScaleRatioX = l_StyleCustomImageScaleRatioX
                DesStylesCls.l_StyleCustomImageScaleRatioY = l_StyleCustomImageScaleRatioY
                DesStylesCls.StyleCustomImageWrapMode = StyleCustomImageWrapMode
                DesStylesCls.StyleCustomImage_OffsetX_Prec = StyleCustomImage_OffsetX_Prec
                DesStylesCls.StyleCustomImage_OffsetY_Prec = StyleCustomImage_OffsetY_Prec
                DesStylesCls.StyleCustomImageBackColor = StyleCustomImageBackColor
            End If

            ' The current style file name is copied last, whatever style is selected.
            DesStylesCls.l_CurrentStyleFileName = l_CurrentStyleFileName
        End With

    End Sub

    'for testing only.
    Public Sub TestClass(ByVal OutputFilePath As String)
        ' Renders the style into a 300 by 300 ARGB bitmap and the mask into a 24-bit bitmap. It
        ' then moves the mask into the first bitmap's alpha, saves the result to OutputFilePath
        ' and disposes both bitmaps.
        Dim m_TestBMP1 As Bitmap _
     = New Bitmap(300, 300, PixelFormat.Format32bppArgb)
        Dim m_TestBMP2 As Bitmap _
         = New Bitmap(300, 300, PixelFormat.Format24bppRgb)
        Call SetPosStyler_Style_To_Bitmap(m_TestBMP1, 0, 0, m_TestBMP1.Width, m_TestBMP1.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, InterpolationMode.Default, False)
        Call SetPosStyler_Mask_To_Bitmap(m_TestBMP2, 0, 0, m_TestBMP2.Width, m_TestBMP2.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, InterpolationMode.Default, False)
        ' The slow alpha copy is used here with the full mask size, so the saved file shows the
        ' style cut out by its own mask.
        Call SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(m_TestBMP1, m_TestBMP2, 0, 0, m_TestBMP2.Width, m_TestBMP2.Height, 0, 0, 0)
        Call m_TestBMP1.Save(OutputFilePath)
        Call m_TestBMP1.Dispose()
        m_TestBMP1 = Nothing
        Call m_TestBMP2.Dispose()
        m_TestBMP2 = Nothing
    End Sub

    'if detect a explicit color complex style it will tell user to draw with a stronger algorithm
    Public Function HighComplexityStyle() As Boolean
        ' Starts as True, so any style not matched below, such as pattern or image, counts as
        ' complex.
        HighComplexityStyle = True
        ' The plain colour styles and the transparent style always count as simple.
        If PosStyleType_SelectedStyle = PosStyleType.PosStyleType_BackGroundColor Or PosStyleType_SelectedStyle = PosStyleType.PosStyleType_ForeGroundColor _
         Or PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor Or PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Transparent Then
            HighComplexityStyle = False
        ElseIf PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient Then
            'a single shaped gradient with a low color count does not need the stronger version
            If PosStyleType_m_GradShape = PosStyleType_GradSingle _
            AndAlso (PosStyle_Gradient.GradColorCount() * Grad_Cycles) <= 5 Then
                ' Example: a linear gradient with 2 colours and 2 cycles gives 4, which is 5 or
                ' less, so it counts as simple. With 3 colours and 2 cycles it gives 6 and stays
                ' complex. Any non-linear gradient shape stays complex.
                HighComplexityStyle = False
            End If
        End If
    End Function

    ''' <summary>
    ''' Custom image scale, clamped to 1 through 1000 on write. The X and Y ratio properties below
    ''' use the same range.
    ''' </summary>
    Public Property StyleCustomImageScale() As Single
        Get
            StyleCustomImageScale = l_StyleCustomImageScale
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 1000 Then Value = 1000
            l_StyleCustomImageScale = Value
        End Set
    End Property

    Public Property StyleCustomImageScaleX() As Single
        Get
            StyleCustomImageScaleX = l_StyleCustomImageScaleRatioX
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 1000 Then Value = 1000
            l_StyleCustomImageScaleRatioX = Value
        End Set
    End Property
    Public Property StyleCustomImageScaleY() As Single
        Get
            StyleCustomImageScaleY = l_StyleCustomImageScaleRatioY
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 1000 Then Value = 1000
            l_StyleCustomImageScaleRatioY = Value
        End Set
    End Property
    ''' <summary>
    ''' For the linear shape the stored stretch is shifted by 101. Setting 150 stores 49 and reading
    ''' gives back 150. Setting 0 clamps to 1 and stores -100. Other shapes store the clamped value
    ''' as it is. Changing PosStyleType_m_GradShape after setting a scale changes what this getter
    ''' returns for the same stored stretch.
    ''' </summary>
    Public Property GradScale() As Single
        Get

            If PosStyleType_m_GradShape = PosStyleType_GradSingle Then
                GradScale = Grad_StretchValue + 101
            Else

                GradScale = Grad_StretchValue
            End If
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 1000 Then Value = 1000
            If PosStyleType_m_GradShape = PosStyleType_GradSingle Then
                Grad_StretchValue = Value - 101
            Else
                Grad_StretchValue = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gradient X ratio, clamped to 1 through 100, a smaller range than GradScale's 1 through 1000.
    ''' </summary>
    Public Property GradScaleX() As Single
        Get
            GradScaleX = l_GradScaleRatioX
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 100 Then Value = 100
            l_GradScaleRatioX = Value
        End Set
    End Property

    ''' <summary>
    ''' Gradient Y ratio with the same 1 through 100 clamp as GradScaleX.
    ''' </summary>
    Public Property GradScaleY() As Single
        Get
            GradScaleY = l_GradScaleRatioY
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 100 Then Value = 100
            l_GradScaleRatioY = Value
        End Set
    End Property


    ''' <summary>
    ''' Gradient centre X, clamped to -100 through 100. For example, 130 is stored as 100.
    ''' </summary>
    Public Property PosStyleType_GradXCenterPre() As Single
        Get
            PosStyleType_GradXCenterPre = l_PosStyleType_GradXCenterPre
        End Get
        Set(ByVal Value As Single)
            If Value < -100 Then Value = -100
            If Value > 100 Then Value = 100
            l_PosStyleType_GradXCenterPre = Value
        End Set
    End Property

    ''' <summary>
    ''' Gradient centre Y, clamped to -100 through 100 like the X centre.
    ''' </summary>
    Public Property PosStyleType_GradYCenterPre() As Single
        Get
            PosStyleType_GradYCenterPre = l_PosStyleType_GradYCenterPre
        End Get
        Set(ByVal Value As Single)
            If Value < -100 Then Value = -100
            If Value > 100 Then Value = 100
            l_PosStyleType_GradYCenterPre = Value
        End Set
    End Property

    ' this function generates a style preview bitmap and look it it in our l_StylePrevImage bitmap variable
    ' if the bitmap is not created already or the "ForcePreviewImageRefresh" is true.
    '                 RenderStylesEffectsToo enables the function to render the current finished vectorialobject in virtual styler effects buffer to the style preview too
    '                 and assign it to the current style preview image
    Public Function GetStylePreview(Optional ByVal ForcePreviewImageRefresh As Boolean = False, Optional ByVal RenderStylesEffectsToo As Boolean = False) As Bitmap
        ' Stays Nothing unless the effects branch below runs. The later checks use this to choose
        ' between effects output and direct rendering.
        Dim m_TestVObj As Cls2010VectorialObject
        Dim l_TempPrevImage As Bitmap
        ' The effects render runs only when an enabled effects buffer exists, the caller asks for
        ' it, and the cached preview is missing or a refresh is forced.
        If Not PosStyle_RelatedEffectsBuffer Is Nothing And PosStyle_RelatedEffectsBuffer_Enabled = True And RenderStylesEffectsToo = True Then
            If (l_StylePrevImage Is Nothing Or l_StylePrevImage Is Nothing Or ForcePreviewImageRefresh = True) Then
                m_TestVObj = New Cls2010VectorialObject(False)
                ' Builds a temporary vectorial object of the preview size that uses this style.
                ' The style's effects are then cloned into it and rendered into its inner picture
                ' and mask buffers.
                Call m_TestVObj.CreateVShape(1 * PrevImageW, 1 * PrevImageH, 1, 100, 0, 100, 100, 1, 2, 0, 15, Me, Nothing, 0, DashStyle.Solid, DashCap.Flat)
                PosStyle_RelatedEffectsBuffer.CloneTo(m_TestVObj.VObjEffects, False)
                Call m_TestVObj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
            End If
        End If

        ' Rebuilds the cached colour preview only when it is missing or a refresh is forced. The
        ' old bitmap is disposed before being replaced.
        If l_StylePrevImage Is Nothing Or ForcePreviewImageRefresh = True Then
            If Not l_StylePrevImage Is Nothing Then
                Call l_StylePrevImage.Dispose()
                l_StylePrevImage = Nothing
            End If

            If (Not m_TestVObj Is Nothing And RenderStylesEffectsToo = True) Then
                ' With effects rendered, the preview is a clone of the temporary object's picture
                ' buffer. Otherwise the style is drawn directly into a 24-bit bitmap sized
                ' PrevImageW by PrevImageH, where any size of 0 or less becomes 1.
                l_StylePrevImage = m_TestVObj.hDC_PicBfr.Clone
            Else
                l_StylePrevImage = New Bitmap(CInt(IIf(PrevImageW > 0, PrevImageW, 1)), CInt(IIf(PrevImageH > 0, PrevImageH, 1)), PixelFormat.Format24bppRgb)
                Call SetPosStyler_Style_To_Bitmap(l_StylePrevImage, 0, 0, l_StylePrevImage.Width, l_StylePrevImage.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, InterpolationMode.NearestNeighbor, True)
            End If

        End If
        ' The mask cache follows the same rebuild rule as the colour preview and comes from the
        ' same source, either the effects mask buffer or a direct mask render.
        If l_StylePrevImageMask Is Nothing Or ForcePreviewImageRefresh = True Then
            If Not l_StylePrevImageMask Is Nothing Then
                Call l_StylePrevImageMask.Dispose()
                l_StylePrevImageMask = Nothing
            End If
            If (Not m_TestVObj Is Nothing And RenderStylesEffectsToo = True) Then
                l_StylePrevImageMask = m_TestVObj.hDC_PicMsk.Clone
            Else
                l_StylePrevImageMask = New Bitmap(CInt(IIf(PrevImageW > 0, PrevImageW, 1)), CInt(IIf(PrevImageH > 0, PrevImageH, 1)), PixelFormat.Format24bppRgb)
                Call SetPosStyler_Mask_To_Bitmap(l_StylePrevImageMask, 0, 0, l_StylePrevImageMask.Width, l_StylePrevImageMask.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, InterpolationMode.NearestNeighbor, True)
            End If
        End If
        Dim l_BoundDetect As New BelviVex.ClassBitmapFunctions1
        Dim l_SelectionRect As Rectangle
        ' Detects a bounding rectangle on the mask. Both cached images are cropped to it so the
        ' colour image and the mask keep matching sizes.
        l_SelectionRect = l_BoundDetect.SelectionRectBoundDetect(l_StylePrevImageMask)

        ' Cropping runs on every call, including calls that reuse the cache. Each cropped clone
        ' replaces its cached bitmap, and the uncropped one is disposed. An empty rectangle leaves
        ' both images as they are.
        If l_SelectionRect.Width > 0 And l_SelectionRect.Height > 0 Then
            l_TempPrevImage = l_StylePrevImage
            l_StylePrevImage = l_TempPrevImage.Clone(l_SelectionRect, l_TempPrevImage.PixelFormat)
            l_TempPrevImage.Dispose()
            l_TempPrevImage = l_StylePrevImageMask
            l_StylePrevImageMask = l_TempPrevImage.Clone(l_SelectionRect, l_TempPrevImage.PixelFormat)
            l_TempPrevImage.Dispose()
        End If

        ' The returned bitmap is a fresh 32-bit ARGB copy with the mask written into its alpha.
        ' The cached 24-bit images stay with the class, and the caller owns the returned one.
        l_TempPrevImage = CloneBitmapArea(l_StylePrevImage, New Rectangle(0, 0, l_StylePrevImage.Width, l_StylePrevImage.Height), PixelFormat.Format32bppArgb)
        SetSrcBitmap_As_DesBitmap_AlphaChannel(l_TempPrevImage, l_StylePrevImageMask, 0, 0, l_StylePrevImage.Width, l_StylePrevImage.Height, 0, 0, 0)

        Return l_TempPrevImage
    End Function

    'gets an style from filename and returns a fast style preview image without loading the file content to class

    Public Function GetFileFastStylePreviewWithoutLoadStyleToClass(ByVal StyleFileName As String, ByRef pOutputBmp As System.Drawing.Bitmap, Optional ByVal OutWi As Int32 = -1, Optional ByVal OutHe As Int32 = -1) As Boolean

        ' Holds the whole style file as one string so the stored preview image text can be cut out
        ' by tag position.
        Dim FileConttxt As String
        Dim TagChkPos1 As Int32
        Dim TagChkPos2 As Int32
        Dim SubStr As String
        Dim l_ImageA As Bitmap
        Dim l_ImageB As Bitmap
        GetFileFastStylePreviewWithoutLoadStyleToClass = False ' initialize result
        ' Only files whose extension matches StyleFileExt or "grd", ignoring case, are read.
        ' Anything else returns False without touching the file.
        If (LCase(MdlMain.GetFileExt(StyleFileName)) = LCase(StyleFileExt) Or LCase(MdlMain.GetFileExt(StyleFileName)) = LCase("grd")) Then
            If IsFileExist(StyleFileName) = True Then
                ' File number 1 is opened in binary mode, and the buffer is filled with LOF spaces
                ' so FileGet reads the whole file in one call before the file is closed.
                FileOpen(1, StyleFileName, OpenMode.Binary)
                FileConttxt = Space(LOF(1))
                FileGet(1, FileConttxt)
                FileClose(1)
                ' Note that things must be loaded exactly as SAVED in style class
                'do not miss a single thing or it will result in trouble
                ' this routine here is exactly the magic code to match the saving procedure
                'here we just read the style file and fetch whatever we needed from it just very fast
                ' also note that deciding about the style preview output size is very tricky
                'recommended value is about 60,60,100,100
                'just try keep these proportions in preview,or you may end up being short in durable ram memory
                TagChkPos1 = InStr(FileConttxt, "l_StylePrevImage<CS_VS>")
                ' The preview text runs from just after "l_StylePrevImage<CS_VS>" to the next
                ' "<CS_IS>". Example: a tag found at 10 is 23 characters long, so the text starts
                ' at 33. If the end tag is at 50, Mid takes the 17 characters at positions 33
                ' through 49.
                If TagChkPos1 > 0 Then
                    TagChkPos1 = TagChkPos1 + Len("l_StylePrevImage<CS_VS>")
                    TagChkPos2 = InStr(TagChkPos1, FileConttxt, "<CS_IS>")
                    If TagChkPos2 > 0 Then
                        SubStr = Mid(FileConttxt, TagChkPos1, TagChkPos2 - TagChkPos1)
                        MdlMain.SetImageFromString(l_ImageA, SubStr, OutWi, OutHe)
                        ' Only when the caller passes a non-Nothing bitmap does the mask get read
                        ' and the output get built. Otherwise the decoded preview is disposed and
                        ' the function returns False.
                        If Not (pOutputBmp Is Nothing) Then
                            ' If this routine is called with an predecided certain size bitmap for preview output,then check the style for mask existence
                            ' also,in this mode,the preview and mask Bitmap sizes are the same format of source ,since they already filled with source
                            'while in other mode,recreate mask bitmap with its own size
                            TagChkPos1 = InStr(FileConttxt, "l_StylePrevImageMask<CS_VS>")
                            ' When the file has no mask entry, a blank 24-bit bitmap the size of
                            ' the preview is used as the mask instead.
                            If TagChkPos1 > 0 Then
                                TagChkPos1 = TagChkPos1 + Len("l_StylePrevImageMask<CS_VS>")
                                TagChkPos2 = InStr(TagChkPos1, FileConttxt, "<CS_IS>")
                                If TagChkPos2 > 0 Then
                                    SubStr = Mid(FileConttxt, TagChkPos1, TagChkPos2 - TagChkPos1)
                                    MdlMain.SetImageFromString(l_ImageB, SubStr, OutWi, OutHe)

                                End If
                            Else
                                l_ImageB = New Bitmap(l_ImageA.Width, l_ImageA.Height, PixelFormat.Format24bppRgb)
                            End If

                            ' Construct output picture
                            pOutputBmp = l_ImageA
                            Call SetSrcBitmap_As_DesBitmap_AlphaChannel(pOutputBmp, l_ImageB, 0, 0, pOutputBmp.Width, pOutputBmp.Height, 0, 0, 0)
                            'also release this pic
                            If Not l_ImageB Is Nothing Then l_ImageB.Dispose() : l_ImageB = Nothing
                            GetFileFastStylePreviewWithoutLoadStyleToClass = True
                        Else
                            If Not l_ImageA Is Nothing Then l_ImageA.Dispose() : l_ImageA = Nothing
                        End If

                    End If
                End If
            End If
        End If
    End Function

    'these properties are used to sync autocontent items
    Public Property AutoContentAngle() As Single
        Get
            ' The getter reads the angle of the active content kind. Any other style reports 0.
            Select Case PosStyleType_SelectedStyle
                Case PosStyleType.PosStyleType_Custom_Gradient
                    AutoContentAngle = PosStyleType_GradRotateAngle
                Case PosStyleType.PosStyleType_Custom_Image
                    AutoContentAngle = StyleCustomImageAngle
                Case PosStyleType.PosStyleType_Custom_Pattern
                    AutoContentAngle = PosStyle_Pattern.lRotateAngle
                Case Else
                    AutoContentAngle = 0

            End Select

            ' Normalizes into 0 to under 360. For example, -30 becomes 330 and 725 becomes 5,
            ' because VB Mod keeps the sign of the dividend.
            AutoContentAngle = AutoContentAngle Mod 360
            If AutoContentAngle < 0 Then AutoContentAngle = AutoContentAngle + 360
        End Get
        Set(ByVal Value As Single)
            ' The incoming angle is normalized the same way before storing, so gradient, image and
            ' pattern angles all hold values from 0 to under 360.
            Value = Value Mod 360
            If Value < 0 Then Value = Value + 360
            ' Styles other than gradient, image and pattern ignore the write, so setting an angle
            ' on a colour style has no effect.
            Select Case PosStyleType_SelectedStyle
                Case PosStyleType.PosStyleType_Custom_Gradient
                    PosStyleType_GradRotateAngle = Value
                Case PosStyleType.PosStyleType_Custom_Image
                    StyleCustomImageAngle = Value
                Case PosStyleType.PosStyleType_Custom_Pattern
                    PosStyle_Pattern.lRotateAngle = Value

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Gradient scale is read through GradScale, so a linear gradient reports the shifted value
    ''' from that property.
    ''' </summary>
    Public Property AutoContentScale() As Single
        Get
            Select Case PosStyleType_SelectedStyle
                Case PosStyleType.PosStyleType_Custom_Gradient
                    AutoContentScale = GradScale
                Case PosStyleType.PosStyleType_Custom_Image
                    AutoContentScale = StyleCustomImageScale
                Case PosStyleType.PosStyleType_Custom_Pattern
                    AutoContentScale = PosStyle_Pattern.Scale
                Case Else
                    AutoContentScale = 0

            End Select
        End Get
        Set(ByVal Value As Single)

            ' Writes go through each style's own scale property, so the gradient and image clamps
            ' apply here too. Other styles ignore the value.
            Select Case PosStyleType_SelectedStyle
                Case PosStyleType.PosStyleType_Custom_Gradient
                    GradScale = Value
                Case PosStyleType.PosStyleType_Custom_Image
                    StyleCustomImageScale = Value
                Case PosStyleType.PosStyleType_Custom_Pattern
                    PosStyle_Pattern.Scale = Value

            End Select
        End Set
    End Property
    ''' <summary>
    ''' Routes the X scale ratio the same way. For a gradient that means the 1 through 100 clamp of
    ''' GradScaleX.
    ''' </summary>
    Public Property AutoContentScaleX() As Single
        Get
            Select Case PosStyleType_SelectedStyle
                Case PosStyleType.PosStyleType_Custom_Gradient
                    AutoContentScaleX = GradScaleX
                Case PosStyleType.PosStyleType_Custom_Image
                    AutoContentScaleX = StyleCustomImageScaleX
                Case PosStyleType.PosStyleType_Custom_Pattern
                    AutoContentScaleX = PosStyle_Pattern.ScaleX
                Case Else
                    AutoContentScaleX = 0
            End Select
        End Get
        Set(ByVal Value As Single)
            ' Non-content styles drop the written value, while their getter reports 0.
            Select Case PosStyleType_SelectedStyle
                Case PosStyleType.PosStyleType_Custom_Gradient
                    GradScaleX = Value
                Case PosStyleType.PosStyleType_Custom_Image
                    StyleCustomImageScaleX = Value
                Case PosStyleType.PosStyleType_Custom_Pattern
                    PosStyle_Pattern.ScaleX = Value

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Routes the Y scale ratio like AutoContentScaleX, using GradScaleY for gradients and
    ''' StyleCustomImageScaleY for images.
    ''' </summary>
    Public Property AutoContentScaleY() As Single
        Get
            Select Case PosStyleType_SelectedStyle
                Case PosStyleType.PosStyleType_Custom_Gradient
                    AutoContentScaleY = GradScaleY
                Case PosStyleType.PosStyleType_Custom_Image
                    AutoContentScaleY = StyleCustomImageScaleY
                Case PosStyleType.PosStyleType_Custom_Pattern
                    AutoContentScaleY = PosStyle_Pattern.ScaleY
                Case Else
                    AutoContentScaleY = 0

            End Select
        End Get
        Set(ByVal Value As Single)
            ' Only the three content styles take the value. Any other style ignores it.
            Select Case PosStyleType_SelectedStyle
                Case PosStyleType.PosStyleType_Custom_Gradient
                    GradScaleY = Value
                Case PosStyleType.PosStyleType_Custom_Image
                    StyleCustomImageScaleY = Value
                Case PosStyleType.PosStyleType_Custom_Pattern
                    PosStyle_Pattern.ScaleY = Value

            End Select
        End Set
    End Property

    ''' <summary>
    ''' X offset of the active content. Unlike the angle and scale properties, no range or wrap is
    ''' applied here, so the value reaches the field unchanged.
    ''' </summary>
    Public Property AutoOffsetPrec_X() As Single
        Get
            Select Case PosStyleType_SelectedStyle
                Case PosStyleType.PosStyleType_Custom_Gradient
                    AutoOffsetPrec_X = PosStyleType_TotalGradX_Offset_Prec
                Case PosStyleType.PosStyleType_Custom_Image
                    AutoOffsetPrec_X = StyleCustomImage_OffsetX_Prec
                Case PosStyleType.PosStyleType_Custom_Pattern
                    AutoOffsetPrec_X = PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec
                Case Else
                    AutoOffsetPrec_X = 0
            End Select

        End Get
        Set(ByVal Value As Single)
            ' Gradient and image offsets are stored directly. The pattern offset goes through its
            ' own property, whose rules live in the pattern object.
            Select Case PosStyleType_SelectedStyle
                Case PosStyleType.PosStyleType_Custom_Gradient
                    PosStyleType_TotalGradX_Offset_Prec = Value
                Case PosStyleType.PosStyleType_Custom_Image
                    StyleCustomImage_OffsetX_Prec = Value
                Case PosStyleType.PosStyleType_Custom_Pattern
                    PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec = Value

            End Select
        End Set
    End Property

    ''' <summary>
    ''' Y offset counterpart of AutoOffsetPrec_X, with the same routing, a 0 getter result for other
    ''' styles, and no clamping here.
    ''' </summary>
    Public Property AutoOffsetPrec_Y() As Single
        Get
            Select Case PosStyleType_SelectedStyle
                Case PosStyleType.PosStyleType_Custom_Gradient
                    AutoOffsetPrec_Y = PosStyleType_TotalGradY_Offset_Prec
                Case PosStyleType.PosStyleType_Custom_Image
                    AutoOffsetPrec_Y = StyleCustomImage_OffsetY_Prec
                Case PosStyleType.PosStyleType_Custom_Pattern
                    AutoOffsetPrec_Y = PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec
                Case Else
                    AutoOffsetPrec_Y = 0
            End Select

        End Get
        Set(ByVal Value As Single)
            ' As with X, the offset is written only for gradient, image or pattern styles.
            Select Case PosStyleType_SelectedStyle
                Case PosStyleType.PosStyleType_Custom_Gradient
                    PosStyleType_TotalGradY_Offset_Prec = Value
                Case PosStyleType.PosStyleType_Custom_Image
                    StyleCustomImage_OffsetY_Prec = Value
                Case PosStyleType.PosStyleType_Custom_Pattern
                    PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec = Value

            End Select
        End Set
    End Property
End Class
