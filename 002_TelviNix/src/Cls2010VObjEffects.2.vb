' Restores an effects object to its default state in one call: every effect group has its enable
' flag reset, its style and contour-curve objects replaced, and its numeric, quality and blend
' settings set back to fixed starting values. The method belongs to a partial class, so it writes
' fields and calls helpers such as SetSolidColorStyle and Clear_TransformMatrix_Memory that are
' declared in the class's other parts or in the imported modules. Groups are handled one after
' another and do not read each other's values. Inside a group, each style holder is created before
' it is filled with a color.
Imports TelviNix.MdlBitmapFunctions

Imports TelviNix.MdlPosStyler

Partial Public Class Cls2010VObjEffects
    Implements IDisposable

#Region "Reset"

    ''' <summary>
    ''' The method overwrites rather than merges: every style and curve object is replaced by a new
    ''' instance, so references a caller held to the old objects are no longer the ones this object
    ''' uses.
    ''' </summary>
    Public Sub ResetGeoEffects1()

        ' Each effect group starts by switching itself off, so after a reset no effect is active
        ' until a caller enables one. Only the effects-wide curve set at the end is left enabled.
        Shadow_Enabled = False
        Shadow_StyleHolder = New Cls2010Styles(False)
        ' Color.FromArgb(255, 0, 0, 0) is opaque black: alpha 255 with zero red, green and blue.
        SetSolidColorStyle(Shadow_StyleHolder, Color.FromArgb(255, 0, 0, 0))
        ' The separate color field is cleared to Nothing, so after the reset the solid color
        ' exists only in the style holder filled just above.
        Shadow_Color = Nothing
        Shadow_OffsetX = 6
        Shadow_OffsetY = 6
        Shadow_Level = 30
        Shadow_Blur = 25
        Shadow_Opacity = 30
        Shadow_HighQuality = False
        Shadow_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        Shadow_Density = 100
        ' Every effect gets its own new curves set built from the same arguments, so editing one
        ' effect's contour does not change another's. The enable flag below is True even though
        ' the effect itself is off.
        Shadow_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.PPPCommonCurveTypesAll, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, 0.5F, False, Nothing)
        Shadow_ContourCurvesSet_Enabled = True


        ' Inner shadow follows the shadow pattern but takes a direction value where the outer
        ' shadow takes X and Y offsets of 6.
        InnerShadow_Enabled = False
        InnerShadow_StyleHolder = New Cls2010Styles(False)
        SetSolidColorStyle(InnerShadow_StyleHolder, Color.FromArgb(255, 0, 0, 0))
        InnerShadow_Color = Nothing
        InnerShadow_Level = 5
        InnerShadow_Opacity = 20
        InnerShadow_Blur = 60
        InnerShadow_Intensity = 50
        InnerShadow_Direction = Effects_Directions.EffectDirection_SE
        InnerShadow_HighQuality = False
        InnerShadow_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        InnerShadow_Density = 100
        InnerShadow_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.PPPCommonCurveTypesAll, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, 0.5F, False, Nothing)
        InnerShadow_ContourCurvesSet_Enabled = True


        ' Glow and inner glow both default to the same opaque color, red 128 with full green and
        ' blue. They also both start at the lowest filter quality, with automatic edge-detection
        ' selection.
        Glow_Enabled = False
        Glow_StyleHolder = New Cls2010Styles(False)
        SetSolidColorStyle(Glow_StyleHolder, Color.FromArgb(255, 128, 255, 255))
        Glow_Color = Nothing
        Glow_Level = 15
        Glow_Opacity = 20
        Glow_Blur = 20
        Glow_Intensity = 50
        Glow_Direction = Effects_Directions.EffectDirection_All
        Glow_DirectionRadiusSize = -1
        Glow_InvertGlow = 0
        Glow_InvertGlowTH = 32
        ' Shadow_HighQuality and InnerShadow_HighQuality take Boolean False, but the glow quality
        ' is set from the FilterQuality enumeration.
        Glow_HighQuality = MdlBitmapFunctions.FilterQuality.LowestQuality
        Glow_EdgeFilterMode = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
        Glow_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        Glow_Density = 100
        Glow_CountorTens = 1
        Glow_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.PPPCommonCurveTypesAll, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, 0.5F, False, Nothing)
        Glow_ContourCurvesSet_Enabled = True

        InnerGlow_Enabled = False
        InnerGlow_StyleHolder = New Cls2010Styles(False)
        SetSolidColorStyle(InnerGlow_StyleHolder, Color.FromArgb(255, 128, 255, 255))
        InnerGlow_Color = Nothing
        InnerGlow_Level = 5
        InnerGlow_InnerLightLevel = 50
        InnerGlow_Opacity = 20
        InnerGlow_Blur = 5
        InnerGlow_Intensity = 50
        InnerGlow_Direction = Effects_Directions.EffectDirection_All
        InnerGlow_DirectionRadiusSize = -1
        InnerGlow_InvertGlow = 0
        InnerGlow_HighQuality = MdlBitmapFunctions.FilterQuality.LowestQuality
        InnerGlow_EdgeFilterMode = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
        InnerGlow_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        InnerGlow_Density = 100
        InnerGlow_CountorTens = 1
        InnerGlow_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.PPPCommonCurveTypesAll, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, 0.5F, False, Nothing)
        InnerGlow_ContourCurvesSet_Enabled = True

        ' Outline and inline both start at level 2 and opacity 0. They differ in default color,
        ' (0, 128, 255) for outline and (128, 0, 255) for inline. Outline's quality is stored in
        ' an Antialias field rather than in a HighQuality field.
        Outline_Enabled = False
        Outline_StyleHolder = New Cls2010Styles(False)
        SetSolidColorStyle(Outline_StyleHolder, Color.FromArgb(255, 0, 128, 255))
        Outline_Color = Nothing
        Outline_Level = 2
        Outline_Opacity = 0
        Outline_Antialias = MdlBitmapFunctions.FilterQuality.LowestQuality
        Outline_EdgeFilterMode = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
        Outline_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        Outline_Density = 100
        Outline_CountorTens = 1
        Outline_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.PPPCommonCurveTypesAll, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, 0.5F, False, Nothing)
        Outline_ContourCurvesSet_Enabled = True

        Inline_Enabled = False
        Inline_StyleHolder = New Cls2010Styles(False)
        SetSolidColorStyle(Inline_StyleHolder, Color.FromArgb(255, 128, 0, 255))
        Inline_Color = Nothing
        Inline_Level = 2
        Inline_Opacity = 0
        Inline_HighQuality = MdlBitmapFunctions.FilterQuality.LowestQuality
        Inline_EdgeFilterMode = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
        Inline_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        Inline_Density = 100
        Inline_CountorTens = 1
        Inline_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.PPPCommonCurveTypesAll, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, 0.5F, False, Nothing)
        Inline_ContourCurvesSet_Enabled = True

        d3D_Enabled = False
        d3D_Level = 20
        d3D_Light = 200
        d3D_Angle = 45
        d3D_Quality = 0
        d3D_Antialias = 0
        d3D_BevelType = d3DBevelTypes.Bevel3D_TwoShades
        ' The bevel uses two style holders: the back one is opaque black and the fore one opaque
        ' white. The separate bevel color fields are cleared afterwards.
        d3D_BevelBackStyle = New Cls2010Styles(False)
        SetSolidColorStyle(d3D_BevelBackStyle, Color.FromArgb(255, 0, 0, 0))
        d3D_BevelForeStyle = New Cls2010Styles(False)
        SetSolidColorStyle(d3D_BevelForeStyle, Color.FromArgb(255, 255, 255, 255))
        d3D_BevelBackColor = Nothing
        d3D_BevelForeColor = Nothing
        d3D_SloopFactor = 5
        ' This is the only quality setting in the reset that starts as True; every other quality
        ' or antialias value is False, 0 or the lowest FilterQuality.
        d3d_BevelHighQuality = True
        d3D_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        d3D_Density = 100
        d3D_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.PPPCommonCurveTypesAll, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, 0.5F, False, Nothing)
        d3D_ContourCurvesSet_Enabled = True


        ' Perspective has no style or curves object. Its width and height parameters start with
        ' opposite signs, 15 and -15, at a scale of 100.
        Prespective_Enabled = False
        Prespective_ParmWi = 15
        Prespective_ParmHe = -15
        Prespective_ParmScale = 100
        Prespective_HighQuality = 0

        Deep3D_Enabled = False
        ' The depth colors are a two-color custom gradient rather than a solid style, so the
        ' holder's fields are set directly instead of through SetSolidColorStyle.
        DeepD3_Depth3DColorsGrd = New Cls2010Styles(False)
        DeepD3_Depth3DColorsGrd.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        DeepD3_Depth3DColorsGrd.PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
        DeepD3_Depth3DColorsGrd.c2ColorsGrad_Clr1 = Color.FromArgb(255, 92, 92, 92)
        DeepD3_Depth3DColorsGrd.c2ColorsGrad_Clr2 = Color.FromArgb(255, 222, 222, 222)
        ' RefreshGrads runs after both gradient colors are assigned, so whatever it derives uses
        ' the final pair: dark grey (92, 92, 92) to light grey (222, 222, 222).
        DeepD3_Depth3DColorsGrd.RefreshGrads()

        Deep3D_DepthLevel = 10
        Deep3D_DepthAngGrad = Effects_Directions.EffectDirection_NW
        Deep3D_ResizeFactor = 100
        Deep3D_DethSoften = 0
        Deep3D_DethSoftenGuassianFilter = False


        ' Emboss defaults to the style-overlay type, and its overlay style is opaque black.
        Emboss_Enabled = False

        Emboss_EffectType = EmbossType.StyleOverlayEmboss

        Emboss_EmbossOverlayStyle = New Cls2010Styles(False)
        SetSolidColorStyle(Emboss_EmbossOverlayStyle, Color.FromArgb(255, 0, 0, 0))
        Emboss_SlopeLevel = 9
        Emboss_Angle = 225
        Emboss_Light = 0
        Emboss_Intensity = 128
        Emboss_CountoursCount = 1
        Emboss_CountoursThicknessONLevel = 5
        Emboss_CountoursThicknessOFFLevel = 5
        Emboss_Opacity = 0
        Emboss_Margins = 0
        Emboss_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        Emboss_Density = 100
        Emboss_HighQuality = MdlBitmapFunctions.FilterQuality.LowestQuality
        Emboss_EdgeFilterMode = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
        Emboss_RenderIncludeOutline = False
        Emboss_MarginSmoothFactor = 0
        Emboss_CountourSmoothFactor = 0


        Ebmoss_Invert = False
        Emboss_CountorTens = 1
        Ebmoss_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.PPPCommonCurveTypesAll, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, 0.5F, False, Nothing)
        Ebmoss_ContourCurvesSet_Enabled = True

        Emboss_CurveSetRenderTiming = 0

        ' Paint's style holder is the only one left exactly as the constructor produced it: no
        ' solid color or gradient is applied to it here.
        Paint_Enabled = False
        Paint_StyleHolder = New Cls2010Styles(False)
        Paint_Opacity = 0
        Paint_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        Paint_Density = 100

        ' Contour has neither a style holder nor a color. It starts with Contour_Inset False and
        ' with Gaussian smoothing off.
        Contour_Enabled = False
        Contour_Level = 2
        Contour_Inset = False
        Contour_Antialias = MdlBitmapFunctions.FilterQuality.LowestQuality
        Contour_EdgeFilterMode = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
        Contour_SmoothLevel = 0
        Contour_SmoothGussianMode = False
        Contour_BlendMode = VObj_BlendMode.VObj_Blend_Normal
        Contour_Density = 100
        Contour_CountorTens = 1
        Contour_ContourCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.PPPCommonCurveTypesAll, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, PPPCustomCurveChannel.PPPCustomCurveChannelBGR, 0.5F, False, Nothing)
        Contour_ContourCurvesSet_Enabled = True

        ' Stored transform-matrix data is cleared along with the enable flag, so a reset discards
        ' the matrix state as well as switching the transform off.
        Clear_TransformMatrix_Memory()
        TransformMatrix_Enable = False
        TransforomObjectContent = True
        TransforomObjectMask = True


        ' The transform background style is opaque white, (255, 255, 255) at full alpha.
        TransforomObjectBGStyle = New Cls2010Styles(False)
        SetSolidColorStyle(TransforomObjectBGStyle, Color.FromArgb(255, 255, 255, 255))

        ' The effects-wide curves set is left enabled, unlike the effect groups above. Its
        ' constructor gets 0 for both channel arguments, where each per-effect curve set gets
        ' PPPCustomCurveChannelBGR.
        CurvesSet_Enabled = True
        EffectsCurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.PPPCommonCurveTypesAll, 0, 0, 0.5F, False, Nothing)
    End Sub

#End Region

End Class
