' Keeps the effects dialog's controls in step with the effect settings held in
' l_RelatedEffectsClass. LoadControlPropertiesFromVobjEffectsClass copies each effect group into
' the sliders, angle pickers, check boxes and combo boxes, and turns some stored directions into
' picker angles along the way. The handlers that follow respond to user edits by calling
' UpdateEffects(False), or UpdateTransformationsCommon(False) for the transform flags and the
' background style. Loading needs l_RelatedEffectsClass to be set first, and it detaches the check
' box and combo box handlers around each assignment so that filling the form does not call those
' handlers.
Imports System.Drawing.Bitmap
Imports SolroRel
Imports System.Management
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
Imports ShellBrowser

Partial Public Class DlgVectorialActions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads l_RelatedEffectsClass throughout, so that field must not be Nothing when this runs.
    ''' Each group follows one pattern: assign the stored value, then give the control its default
    ''' constant. For check boxes and combo boxes, the CheckedChanged or SelectedIndexChanged
    ''' handler is removed first and added back right after the assignment. Each AddHandler must
    ''' name the same AddressOf target that was removed, or later user clicks on that control would
    ''' no longer reach its update handler.
    ''' </summary>
    Private Sub LoadControlPropertiesFromVobjEffectsClass()
        'Set the angle to be Shadow Angle
        CtlShadowAngle.AngleValue = l_RelatedEffectsClass.ShadowAngle
        ' The shadow angle is copied as stored, with no conversion. The inner shadow, glow, inner
        ' glow, bevel and deep 3D angles below are converted instead.
        CtlShadowAngle.DefualtValueValue = 315
        ' Math.Round uses the .NET default of rounding half to even, so a stored level of 2.5
        ' shows as 2 and 3.5 shows as 4.
        CtlShadowLevel.Value = Math.Round(l_RelatedEffectsClass.ShadowLevel)
        CtlShadowLevel.DefaultValue = 5
        CtlShadowBlur.Value = l_RelatedEffectsClass.Shadow_Blur
        CtlShadowBlur.DefaultValue = 25
        CtlShadowOpacity.Value = l_RelatedEffectsClass.Shadow_Opacity
        CtlShadowOpacity.DefaultValue = 30
        ' ChkShadowEnabled shares ChkEffectEnabled_CheckedChanged with the enabled boxes of the
        ' other groups. That same handler is therefore removed and re-added once for every group
        ' in this method.
        RemoveHandler ChkShadowHQ.CheckedChanged, AddressOf ChkShadowHQ_CheckedChanged
        ChkShadowHQ.Checked = l_RelatedEffectsClass.Shadow_HighQuality
        AddHandler ChkShadowHQ.CheckedChanged, AddressOf ChkShadowHQ_CheckedChanged
        RemoveHandler ChkShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkShadowEnabled.Checked = l_RelatedEffectsClass.Shadow_Enabled
        AddHandler ChkShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        ' The stored direction is mirrored as 180 minus the direction. A direction of 45 gives
        ' 135, and -135 gives 315. If the value is fractional, Convert.ToInt32 rounds to the
        ' nearest whole number with ties to even, so 44.5 gives 135.5, which becomes 136.
        CtlInnerShadowAngle.AngleValue = Convert.ToInt32(180 - l_RelatedEffectsClass.InnerShadow_Direction)
        CtlInnerShadowAngle.DefualtValueValue = 315
        CtlInnerShadowLevel.Value = l_RelatedEffectsClass.InnerShadow_Level
        CtlInnerShadowLevel.DefaultValue = 5
        CtlInnerShadowBlur.Value = l_RelatedEffectsClass.InnerShadow_Blur
        CtlInnerShadowBlur.DefaultValue = 10
        CtlInnerShadowOpacity.Value = l_RelatedEffectsClass.InnerShadow_Opacity
        CtlInnerShadowOpacity.DefaultValue = 30
        CtlInnerShadowIntensity.Value = l_RelatedEffectsClass.InnerShadow_Intensity
        CtlInnerShadowIntensity.DefaultValue = 50
        RemoveHandler ChkInnerShadowHQ.CheckedChanged, AddressOf ChkInnerShadowHQ_CheckedChanged
        ChkInnerShadowHQ.Checked = l_RelatedEffectsClass.InnerShadow_HighQuality
        AddHandler ChkInnerShadowHQ.CheckedChanged, AddressOf ChkInnerShadowHQ_CheckedChanged
        RemoveHandler ChkInnerShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkInnerShadowEnabled.Checked = l_RelatedEffectsClass.InnerShadow_Enabled
        AddHandler ChkInnerShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        ' All three glow boxes are detached together for the whole glow block. They are
        ' re-attached only after the enabled box is set at the end, so the all-directions, invert
        ' and enabled assignments here raise none of their handlers.
        RemoveHandler ChkGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        RemoveHandler ChkGlowAllDirections.CheckedChanged, AddressOf ChkGlow_CheckedChanged
        RemoveHandler ChkInvertGlow.CheckedChanged, AddressOf ChkGlow_CheckedChanged
        ' When the stored direction is the all-directions value, the picker shows 360 instead of a
        ' converted angle. Otherwise it receives the stored direction minus 90, so 135 becomes 45
        ' and 0 becomes -90.
        If l_RelatedEffectsClass.Glow_Direction = Effects_Directions.EffectDirection_All Then
            ChkGlowAllDirections.Checked = True
            CtlGlowAngle.AngleValue = 360
            CtlGlowAngle.DefualtValueValue = 315
        Else
            ChkGlowAllDirections.Checked = False
            CtlGlowAngle.AngleValue = Convert.ToInt32(l_RelatedEffectsClass.Glow_Direction - 90)
            CtlGlowAngle.DefualtValueValue = 315
        End If
        CtlGlowLevel.Value = l_RelatedEffectsClass.Glow_Level
        CtlGlowLevel.DefaultValue = 15
        CtlGlowBlur.Value = l_RelatedEffectsClass.Glow_Blur
        CtlGlowBlur.DefaultValue = 20
        CtlGlowOpacity.Value = l_RelatedEffectsClass.Glow_Opacity
        CtlGlowOpacity.DefaultValue = 20

        CtlGlowIntensity.Value = l_RelatedEffectsClass.Glow_Intensity
        CtlGlowIntensity.DefaultValue = 50
        ' Only a stored value of exactly 1 counts as inverted; 0 or any other value leaves the box
        ' clear. The threshold slider is enabled to match the box, which is the same rule
        ' ChkGlow_CheckedChanged applies when the user toggles it later.
        If l_RelatedEffectsClass.Glow_InvertGlow = 1 Then
            ChkInvertGlow.Checked = True
            CtlInvertGlowTH.Enabled = True
        Else
            ChkInvertGlow.Checked = False
            CtlInvertGlowTH.Enabled = False
        End If
        ' The threshold is loaded even when its slider is disabled. The control therefore already
        ' holds the stored value if inversion is switched on later.
        CtlInvertGlowTH.Value = l_RelatedEffectsClass.Glow_InvertGlowTH
        CtlInvertGlowTH.DefaultValue = 32
        CtlGlowTens.Value = l_RelatedEffectsClass.Glow_CountorTens
        CtlGlowEdgeType.SelectedEdgeType = l_RelatedEffectsClass.Glow_EdgeFilterMode
        CtlGlowQuality.SelectedFilterQuality = l_RelatedEffectsClass.Glow_HighQuality
        ChkGlowEnabled.Checked = l_RelatedEffectsClass.Glow_Enabled
        AddHandler ChkGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        AddHandler ChkGlowAllDirections.CheckedChanged, AddressOf ChkGlow_CheckedChanged
        AddHandler ChkInvertGlow.CheckedChanged, AddressOf ChkGlow_CheckedChanged

        ' Inner glow repeats the glow pattern. Its three handlers are detached for the block,
        ' all-directions shows 360, and otherwise the angle is the direction minus 90 (for example
        ' 180 becomes 90). Invert is checked only for a stored 1, and there is no threshold slider
        ' to enable.
        RemoveHandler ChkInnerGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        RemoveHandler ChkInnerGlowAllDirections.CheckedChanged, AddressOf ChkInnerGlow_CheckedChanged
        RemoveHandler ChkInvertInnerGlow.CheckedChanged, AddressOf ChkInnerGlow_CheckedChanged
        If l_RelatedEffectsClass.InnerGlow_Direction = Effects_Directions.EffectDirection_All Then
            ChkInnerGlowAllDirections.Checked = True
            CtlInnerGlowAngle.AngleValue = 360
            CtlInnerGlowAngle.DefualtValueValue = 315
        Else
            ChkInnerGlowAllDirections.Checked = False
            CtlInnerGlowAngle.AngleValue = Convert.ToInt32(l_RelatedEffectsClass.InnerGlow_Direction - 90)
            CtlInnerGlowAngle.DefualtValueValue = 315
        End If
        CtlInnerGlowLevel.Value = l_RelatedEffectsClass.InnerGlow_Level
        CtlInnerGlowLevel.DefaultValue = 5
        CtlInnerGlowInnerLight.Value = l_RelatedEffectsClass.InnerGlow_InnerLightLevel
        CtlInnerGlowInnerLight.DefaultValue = 50
        CtlInnerGlowBlur.Value = l_RelatedEffectsClass.InnerGlow_Blur
        CtlInnerGlowBlur.DefaultValue = 5
        CtlInnerGlowOpacity.Value = l_RelatedEffectsClass.InnerGlow_Opacity
        CtlInnerGlowOpacity.DefaultValue = 20
        CtlInnerGlowIntensity.Value = l_RelatedEffectsClass.InnerGlow_Intensity
        CtlInnerGlowIntensity.DefaultValue = 50
        If l_RelatedEffectsClass.InnerGlow_InvertGlow = 1 Then
            ChkInvertInnerGlow.Checked = True
        Else
            ChkInvertInnerGlow.Checked = False
        End If
        CtlInnerGlowTens.Value = l_RelatedEffectsClass.InnerGlow_CountorTens
        CtlInnerGlowEdgeType.SelectedEdgeType = l_RelatedEffectsClass.InnerGlow_EdgeFilterMode
        CtlInnerGlowQuality.SelectedFilterQuality = l_RelatedEffectsClass.InnerGlow_HighQuality
        ChkInnerGlowEnabled.Checked = l_RelatedEffectsClass.InnerGlow_Enabled
        AddHandler ChkInnerGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        AddHandler ChkInnerGlowAllDirections.CheckedChanged, AddressOf ChkInnerGlow_CheckedChanged
        AddHandler ChkInvertInnerGlow.CheckedChanged, AddressOf ChkInnerGlow_CheckedChanged

        ' The bevel angle uses the same mirroring as the inner shadow, 180 minus the stored angle,
        ' so 30 shows as 150 and 225 shows as -45.
        CtlBevelAngle.AngleValue = Convert.ToInt32(180 - l_RelatedEffectsClass.d3D_Angle)
        CtlBevelAngle.DefualtValueValue = 315
        CtlBevelLevel.Value = l_RelatedEffectsClass.d3D_Level
        CtlBevelLevel.DefaultValue = 20
        CtlBevelLight.Value = l_RelatedEffectsClass.d3D_Light
        CtlBevelLight.DefaultValue = 200
        CtlBevelSlope.Value = l_RelatedEffectsClass.d3D_SloopFactor
        CtlBevelSlope.DefaultValue = 5
        RemoveHandler CmbBevelType.SelectedIndexChanged, AddressOf CmbBevelType_SelectedIndexChanged
        ' SelectedIndex must lie between -1 and the item count minus one. A stored bevel type
        ' outside that range makes the combo box throw ArgumentOutOfRangeException.
        CmbBevelType.SelectedIndex = l_RelatedEffectsClass.d3D_BevelType
        AddHandler CmbBevelType.SelectedIndexChanged, AddressOf CmbBevelType_SelectedIndexChanged
        RemoveHandler ChkBevelHQ.CheckedChanged, AddressOf ChkBevelHQ_CheckedChanged
        ChkBevelHQ.Checked = l_RelatedEffectsClass.d3d_BevelHighQuality
        AddHandler ChkBevelHQ.CheckedChanged, AddressOf ChkBevelHQ_CheckedChanged
        RemoveHandler ChkBevelEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkBevelEnabled.Checked = l_RelatedEffectsClass.d3D_Enabled
        AddHandler ChkBevelEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        ' Outline and inline have no angle picker. Only their enabled boxes are detached, while
        ' level, opacity, edge type, quality and tens are assigned directly.
        CtlOutlineLevel.Value = l_RelatedEffectsClass.Outline_Level
        CtlOutlineLevel.DefaultValue = 2
        CtlOutlineOpacity.Value = l_RelatedEffectsClass.Outline_Opacity
        CtlOutlineOpacity.DefaultValue = 0
        CtlOutineEdgeType.SelectedEdgeType = l_RelatedEffectsClass.Outline_EdgeFilterMode
        CtlOutlineQuality.SelectedFilterQuality = l_RelatedEffectsClass.Outline_Antialias
        RemoveHandler ChkOutlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkOutlineEnabled.Checked = l_RelatedEffectsClass.Outline_Enabled
        AddHandler ChkOutlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        CtlOutlineTens.Value = l_RelatedEffectsClass.Outline_CountorTens

        CtlInlineLevel.Value = l_RelatedEffectsClass.Inline_Level
        CtlInlineLevel.DefaultValue = 2
        CtlInlineOpacity.Value = l_RelatedEffectsClass.Inline_Opacity
        CtlInlineOpacity.DefaultValue = 0
        CtlInlineEdgeType.SelectedEdgeType = l_RelatedEffectsClass.Inline_EdgeFilterMode
        CtlInlineQuality.SelectedFilterQuality = l_RelatedEffectsClass.Inline_HighQuality
        RemoveHandler ChkInlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkInlineEnabled.Checked = l_RelatedEffectsClass.Inline_Enabled
        AddHandler ChkInlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        CtlInlineTens.Value = l_RelatedEffectsClass.Inline_CountorTens

        ' The perspective width and height defaults have opposite signs, 15 and -15, and the scale
        ' defaults to 100.
        CtlPerspectiveWidth.Value = l_RelatedEffectsClass.Prespective_ParmWi
        CtlPerspectiveWidth.DefaultValue = 15
        CtlPerspectiveHeight.Value = l_RelatedEffectsClass.Prespective_ParmHe
        CtlPerspectiveHeight.DefaultValue = -15
        CtlPerspectiveScale.Value = l_RelatedEffectsClass.Prespective_ParmScale
        CtlPerspectiveScale.DefaultValue = 100
        RemoveHandler ChkPerspectiveHQ.CheckedChanged, AddressOf ChkPerspectiveHQ_CheckedChanged
        ' This high quality flag is tested for exactly 1 rather than assigned directly like the
        ' other HQ boxes. Any other stored value leaves the box clear.
        If l_RelatedEffectsClass.Prespective_HighQuality = 1 Then
            ChkPerspectiveHQ.Checked = True
        Else
            ChkPerspectiveHQ.Checked = False
        End If
        AddHandler ChkPerspectiveHQ.CheckedChanged, AddressOf ChkPerspectiveHQ_CheckedChanged
        RemoveHandler ChkPerspectiveEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkPerspectiveEnabled.Checked = l_RelatedEffectsClass.Prespective_Enabled
        AddHandler ChkPerspectiveEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        ' The emboss angle is copied unchanged, and its default is 135 rather than the 315 used by
        ' the other pickers.
        CtlEmbossAngle.AngleValue = l_RelatedEffectsClass.Emboss_Angle
        CtlEmbossAngle.DefualtValueValue = 135
        CtlEmbossLevel.Value = l_RelatedEffectsClass.Emboss_SlopeLevel
        CtlEmbossLevel.DefaultValue = 9
        CtlEmbossLight.Value = l_RelatedEffectsClass.Emboss_Light
        CtlEmbossLight.DefaultValue = 0
        CtlEmbossIntensity.Value = l_RelatedEffectsClass.Emboss_Intensity
        CtlEmbossIntensity.DefaultValue = 128
        CtlEmbossOpacity.Value = l_RelatedEffectsClass.Emboss_Opacity
        CtlEmbossOpacity.DefaultValue = 0
        RemoveHandler CmbEmbossType.SelectedIndexChanged, AddressOf CmbEmbossType_SelectedIndexChanged
        ' The same index range rule as the bevel type combo applies: the stored emboss type must
        ' be -1 or a valid item index.
        CmbEmbossType.SelectedIndex = l_RelatedEffectsClass.Emboss_EffectType
        AddHandler CmbEmbossType.SelectedIndexChanged, AddressOf CmbEmbossType_SelectedIndexChanged
        RemoveHandler ChkEmbossInvert.CheckedChanged, AddressOf ChkEmbossMisc_CheckedChanged
        ChkEmbossInvert.Checked = l_RelatedEffectsClass.Ebmoss_Invert
        AddHandler ChkEmbossInvert.CheckedChanged, AddressOf ChkEmbossMisc_CheckedChanged

        ' The margin and contour controls in this block report edits through
        ' PopupNewValueSelected, which CtlEmbossPopups_PopupNewValueSelected handles. They are
        ' assigned here without detaching anything.
        CtlEmbossMargins.Value = l_RelatedEffectsClass.Emboss_Margins
        CtlEmbossMargins.DefaultValue = 0
        CtlEmbossMarginsSmoothFactor.Value = l_RelatedEffectsClass.Emboss_MarginSmoothFactor
        CtlEmbossMarginsSmoothFactor.DefaultValue = 0
        CtlEmbossContours.Value = l_RelatedEffectsClass.Emboss_CountoursCount
        CtlEmbossContours.DefaultValue = 1
        CtlEmbossContoursSmoothFactor.Value = l_RelatedEffectsClass.Emboss_CountourSmoothFactor
        CtlEmbossContoursSmoothFactor.DefaultValue = 0
        CtlEmbossContourONLevel.Value = l_RelatedEffectsClass.Emboss_CountoursThicknessONLevel
        CtlEmbossContourONLevel.DefaultValue = 5
        CtlEmbossContourOFFLevel.Value = l_RelatedEffectsClass.Emboss_CountoursThicknessOFFLevel
        CtlEmbossContourOFFLevel.DefaultValue = 5
        CtlEmbossEdgeType.SelectedEdgeType = l_RelatedEffectsClass.Emboss_EdgeFilterMode
        CtlEmbossTens.Value = l_RelatedEffectsClass.Emboss_CountorTens

        ' The render timing combo is wired to CmbEmbossType_SelectedIndexChanged, the same handler
        ' the emboss type combo uses, so that is the handler removed and re-added here. The stored
        ' index follows the same range rule.
        RemoveHandler CmbEmbossCurveSetRenderTiming.SelectedIndexChanged, AddressOf CmbEmbossType_SelectedIndexChanged
        CmbEmbossCurveSetRenderTiming.SelectedIndex = l_RelatedEffectsClass.Emboss_CurveSetRenderTiming
        AddHandler CmbEmbossCurveSetRenderTiming.SelectedIndexChanged, AddressOf CmbEmbossType_SelectedIndexChanged

        CtlEmbossQuality.SelectedFilterQuality = l_RelatedEffectsClass.Emboss_HighQuality
        RemoveHandler ChkEmbossRenderWithOutline.CheckedChanged, AddressOf ChkEmbossMisc_CheckedChanged
        ChkEmbossRenderWithOutline.Checked = l_RelatedEffectsClass.Emboss_RenderIncludeOutline
        AddHandler ChkEmbossRenderWithOutline.CheckedChanged, AddressOf ChkEmbossMisc_CheckedChanged
        RemoveHandler ChkEmbossEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkEmbossEnabled.Checked = l_RelatedEffectsClass.Emboss_Enabled
        AddHandler ChkEmbossEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        ' Deep 3D uses the opposite offset from glow: the picker angle is the stored angle plus
        ' 90, so -45 shows as 45 and 225 shows as 315.
        CtlDeep3DAngle.AngleValue = Convert.ToInt32(l_RelatedEffectsClass.Deep3D_DepthAngGrad + 90)
        CtlDeep3DAngle.DefualtValueValue = 315
        CtlDeep3DLevel.Value = l_RelatedEffectsClass.Deep3D_DepthLevel
        CtlDeep3DLevel.DefaultValue = 10
        Ctl3DFactor.Value = l_RelatedEffectsClass.Deep3D_ResizeFactor
        Ctl3DFactor.DefaultValue = 90
        CtlSmoothLevel.Value = l_RelatedEffectsClass.Deep3D_DethSoften
        CtlSmoothLevel.DefaultValue = 0
        RemoveHandler ChkDeep3DGaussianBlur.CheckedChanged, AddressOf ChkDeep3D_CheckedChanged
        ChkDeep3DGaussianBlur.Checked = l_RelatedEffectsClass.Deep3D_DethSoftenGuassianFilter
        AddHandler ChkDeep3DGaussianBlur.CheckedChanged, AddressOf ChkDeep3D_CheckedChanged
        RemoveHandler ChkDeep3DEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkDeep3DEnabled.Checked = l_RelatedEffectsClass.Deep3D_Enabled
        AddHandler ChkDeep3DEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        ' Paint has only an opacity slider and an enabled box.
        CtlPaintOpacity.Value = l_RelatedEffectsClass.Paint_Opacity
        CtlPaintOpacity.DefaultValue = 0
        RemoveHandler ChkPaintEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        ChkPaintEnabled.Checked = l_RelatedEffectsClass.Paint_Enabled
        AddHandler ChkPaintEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        ' Both transform boxes are detached together because they share
        ' ChkTransforomCommon_CheckedChanged. That handler calls UpdateTransformationsCommon
        ' rather than UpdateEffects.
        RemoveHandler ChkTransforomObjectContent.CheckedChanged, AddressOf ChkTransforomCommon_CheckedChanged
        RemoveHandler ChkTransforomObjectMask.CheckedChanged, AddressOf ChkTransforomCommon_CheckedChanged
        ChkTransforomObjectContent.Checked = l_RelatedEffectsClass.TransforomObjectContent
        ChkTransforomObjectMask.Checked = l_RelatedEffectsClass.TransforomObjectMask
        AddHandler ChkTransforomObjectContent.CheckedChanged, AddressOf ChkTransforomCommon_CheckedChanged
        AddHandler ChkTransforomObjectMask.CheckedChanged, AddressOf ChkTransforomCommon_CheckedChanged


    End Sub

    ''' <summary>
    ''' The Single argument is ignored. One signature serves the slider new-value and scroll-end
    ''' events as well as the angle picker event, and each of them simply calls
    ''' UpdateEffects(False). The same holds for the other PropertiesChanged handlers below.
    ''' </summary>
    Private Sub ShadowPropertiesChanged(ByVal NewAngleValue As System.Single) Handles _
         CtlShadowLevel.UserSelectedNewValue, CtlShadowLevel.ScrollEnded, CtlShadowBlur.UserSelectedNewValue, CtlShadowBlur.ScrollEnded, _
         CtlShadowOpacity.UserSelectedNewValue, CtlShadowOpacity.ScrollEnded, CtlShadowAngle.UserSelectedNewAngle


        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' There is no Handles clause. LoadControlPropertiesFromVobjEffectsClass removes this handler
    ''' and adds it back around its own assignment to the box.
    ''' </summary>
    Private Sub ChkShadowHQ_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects(False)
    End Sub
    Private Sub InnerShadowPropertiesChanged(ByVal NewAngleValue As System.Single) Handles _
         CtlInnerShadowLevel.UserSelectedNewValue, CtlInnerShadowLevel.ScrollEnded, CtlInnerShadowBlur.UserSelectedNewValue, CtlInnerShadowBlur.ScrollEnded, _
         CtlInnerShadowOpacity.UserSelectedNewValue, CtlInnerShadowOpacity.ScrollEnded, CtlInnerShadowAngle.UserSelectedNewAngle, _
         CtlInnerShadowIntensity.UserSelectedNewValue, CtlInnerShadowIntensity.ScrollEnded
        UpdateEffects(False)
    End Sub
    Private Sub ChkInnerShadowHQ_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' Choosing an explicit angle clears the all-directions box. That box's handler is detached
    ''' first, because otherwise clearing it would raise ChkGlow_CheckedChanged and call
    ''' UpdateEffects a second time for the same edit.
    ''' </summary>
    Private Sub GlowPropertiesDirectionChanged(ByVal NewAngleValue As System.Single) Handles CtlGlowAngle.UserSelectedNewAngle
        RemoveHandler ChkGlowAllDirections.CheckedChanged, AddressOf ChkGlow_CheckedChanged
        ChkGlowAllDirections.Checked = False
        AddHandler ChkGlowAllDirections.CheckedChanged, AddressOf ChkGlow_CheckedChanged
        UpdateEffects(False)
    End Sub

    Private Sub GlowPropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlGlowBlur.UserSelectedNewValue, _
        CtlGlowBlur.ScrollEnded, CtlGlowLevel.UserSelectedNewValue, CtlGlowLevel.ScrollEnded, _
        CtlGlowOpacity.UserSelectedNewValue, CtlGlowOpacity.ScrollEnded, CtlGlowTens.UserSelectedNewValue, CtlGlowTens.ScrollEnded, _
        CtlGlowIntensity.UserSelectedNewValue, CtlGlowIntensity.ScrollEnded, CtlInvertGlowTH.UserSelectedNewValue, CtlInvertGlowTH.ScrollEnded


        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' Shared by the glow all-directions and invert boxes. Only the invert box changes the
    ''' threshold slider's Enabled state, which keeps it in line with the rule used when loading.
    ''' </summary>
    Private Sub ChkGlow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender Is ChkInvertGlow Then CtlInvertGlowTH.Enabled = ChkInvertGlow.Checked
        UpdateEffects(False)
    End Sub


    ''' <summary>
    ''' The quality and edge type pickers raise typed events. The new value is ignored here, and
    ''' UpdateEffects(False) is called.
    ''' </summary>
    Private Sub CtlGlowQuality_QualityValueChanged(ByVal l_NewValue As MdlBitmapFunctions.FilterQuality) Handles CtlGlowQuality.QualityValueChanged
        UpdateEffects(False)
    End Sub

    Private Sub CtlGlowEdgeType_EdgeValueChanged(ByVal l_NewValue As MdlBitmapFunctions.EdgeDetectFilterAlgorithm) Handles CtlGlowEdgeType.EdgeValueChanged
        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' Works like the glow direction handler. It clears the inner glow all-directions box with that
    ''' box's handler detached, so one angle edit leads to a single UpdateEffects call.
    ''' </summary>
    Private Sub InnerGlowPropertiesDirectionChanged(ByVal NewAngleValue As System.Single) Handles CtlInnerGlowAngle.UserSelectedNewAngle
        RemoveHandler ChkInnerGlowAllDirections.CheckedChanged, AddressOf ChkInnerGlow_CheckedChanged
        ChkInnerGlowAllDirections.Checked = False
        AddHandler ChkInnerGlowAllDirections.CheckedChanged, AddressOf ChkInnerGlow_CheckedChanged
        UpdateEffects(False)
    End Sub

    Private Sub InnerGlowPropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlInnerGlowInnerLight.UserSelectedNewValue, CtlInnerGlowInnerLight.ScrollEnded, _
        CtlInnerGlowBlur.UserSelectedNewValue, CtlInnerGlowBlur.ScrollEnded, CtlInnerGlowLevel.UserSelectedNewValue, CtlInnerGlowLevel.ScrollEnded, _
        CtlInnerGlowOpacity.UserSelectedNewValue, CtlInnerGlowOpacity.ScrollEnded, CtlInnerGlowTens.UserSelectedNewValue, CtlInnerGlowTens.ScrollEnded, _
        CtlInnerGlowIntensity.UserSelectedNewValue, CtlInnerGlowIntensity.ScrollEnded
        UpdateEffects(False)
    End Sub

    Private Sub ChkInnerGlow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects(False)
    End Sub

    Private Sub CtlInnerGlowQuality_QualityValueChanged(ByVal l_NewValue As MdlBitmapFunctions.FilterQuality) Handles CtlInnerGlowQuality.QualityValueChanged
        UpdateEffects(False)
    End Sub

    Private Sub CtlInnerGlowEdgeType_EdgeValueChanged(ByVal l_NewValue As MdlBitmapFunctions.EdgeDetectFilterAlgorithm) Handles CtlInnerGlowEdgeType.EdgeValueChanged
        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' Bevel has no all-directions box, so an angle change only calls UpdateEffects.
    ''' </summary>
    Private Sub BevelPropertiesDirectionChanged(ByVal NewAngleValue As System.Single) Handles CtlBevelAngle.UserSelectedNewAngle

        UpdateEffects(False)
    End Sub

    Private Sub BevelPropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlBevelLevel.UserSelectedNewValue, CtlBevelLevel.ScrollEnded, _
        CtlBevelLight.UserSelectedNewValue, CtlBevelLight.ScrollEnded, CtlBevelSlope.UserSelectedNewValue, CtlBevelSlope.ScrollEnded

        UpdateEffects(False)
    End Sub

    Private Sub ChkBevelHQ_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects(False)
    End Sub


    ''' <summary>
    ''' Attached by AddHandler during loading, and detached while SelectedIndex is set from the
    ''' stored bevel type.
    ''' </summary>
    Private Sub CmbBevelType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects(False)
    End Sub

    Private Sub OutlinePropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlOutlineLevel.UserSelectedNewValue, CtlOutlineLevel.ScrollEnded, CtlOutlineOpacity.UserSelectedNewValue, CtlOutlineOpacity.ScrollEnded, _
         CtlOutlineTens.UserSelectedNewValue, CtlOutlineTens.ScrollEnded
        UpdateEffects(False)
    End Sub

    Private Sub ChkOutline_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects(False)
    End Sub


    Private Sub CtlOutlineQuality_QualityValueChanged(ByVal l_NewValue As MdlBitmapFunctions.FilterQuality) Handles CtlOutlineQuality.QualityValueChanged
        UpdateEffects(False)
    End Sub

    Private Sub CtlOutineEdgeType_EdgeValueChanged(ByVal l_NewValue As MdlBitmapFunctions.EdgeDetectFilterAlgorithm) Handles CtlOutineEdgeType.EdgeValueChanged
        UpdateEffects(False)
    End Sub

    Private Sub InlinePropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlInlineLevel.UserSelectedNewValue, CtlInlineLevel.ScrollEnded, CtlInlineOpacity.UserSelectedNewValue, CtlInlineOpacity.ScrollEnded
        UpdateEffects(False)
    End Sub

    Private Sub ChkInline_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects(False)
    End Sub


    Private Sub CtlInlineQuality_QualityValueChanged(ByVal l_NewValue As MdlBitmapFunctions.FilterQuality) Handles CtlInlineQuality.QualityValueChanged
        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' Reacts to edge type changes from CtlInlineEdgeType.
    ''' </summary>
    Private Sub SolmeBexEdgeFilterContourMode1_EdgeValueChanged(ByVal l_NewValue As MdlBitmapFunctions.EdgeDetectFilterAlgorithm) Handles CtlInlineEdgeType.EdgeValueChanged
        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' The three perspective sliders share this handler for both their new-value and scroll-end
    ''' events.
    ''' </summary>
    Private Sub PerspectivePropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlPerspectiveHeight.UserSelectedNewValue, CtlPerspectiveHeight.ScrollEnded, _
        CtlPerspectiveWidth.UserSelectedNewValue, CtlPerspectiveWidth.ScrollEnded, CtlPerspectiveScale.UserSelectedNewValue, CtlPerspectiveScale.ScrollEnded
        UpdateEffects(False)
    End Sub
    Private Sub ChkPerspectiveHQ_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects(False)
    End Sub

    Private Sub EmbossPropertiesDirectionChanged(ByVal NewAngleValue As System.Single) Handles CtlEmbossAngle.UserSelectedNewAngle
        UpdateEffects(False)
    End Sub

    Private Sub EmbossPropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlEmbossLight.UserSelectedNewValue, CtlEmbossLight.ScrollEnded, _
        CtlEmbossLevel.UserSelectedNewValue, CtlEmbossLevel.ScrollEnded, CtlEmbossOpacity.UserSelectedNewValue, CtlEmbossOpacity.ScrollEnded, _
        CtlEmbossIntensity.UserSelectedNewValue, CtlEmbossIntensity.ScrollEnded, CtlEmbossTens.UserSelectedNewValue, CtlEmbossTens.ScrollEnded
        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' The emboss margin and contour controls report through a popup selection event rather than
    ''' value and scroll-end events, and all six share this handler.
    ''' </summary>
    Private Sub CtlEmbossPopups_PopupNewValueSelected(ByVal l_NewValue As System.Single) Handles CtlEmbossContours.PopupNewValueSelected, _
            CtlEmbossContourONLevel.PopupNewValueSelected, CtlEmbossContourOFFLevel.PopupNewValueSelected, _
            CtlEmbossContoursSmoothFactor.PopupNewValueSelected, CtlEmbossMargins.PopupNewValueSelected, _
            CtlEmbossMarginsSmoothFactor.PopupNewValueSelected
        UpdateEffects(False)
    End Sub

    Private Sub ChkEmboss_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' During loading this handler is also attached to CmbEmbossCurveSetRenderTiming, so selection
    ''' changes in both combos arrive here.
    ''' </summary>
    Private Sub CmbEmbossType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' Shared by the emboss invert and render-with-outline boxes, both of which are attached during
    ''' loading.
    ''' </summary>
    Private Sub ChkEmbossMisc_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects(False)
    End Sub

    Private Sub CtlEmbossQuality_QualityValueChanged(ByVal l_NewValue As MdlBitmapFunctions.FilterQuality) Handles CtlEmbossQuality.QualityValueChanged
        UpdateEffects(False)
    End Sub

    Private Sub CtlEmbossEdgeType_EdgeValueChanged(ByVal l_NewValue As MdlBitmapFunctions.EdgeDetectFilterAlgorithm) Handles CtlEmbossEdgeType.EdgeValueChanged
        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' The deep 3D sliders and the angle picker share this handler. No angle conversion happens
    ''' here; it only calls UpdateEffects(False).
    ''' </summary>
    Private Sub Deep3DPropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlSmoothLevel.UserSelectedNewValue, CtlSmoothLevel.ScrollEnded, _
        Ctl3DFactor.UserSelectedNewValue, Ctl3DFactor.ScrollEnded, CtlDeep3DLevel.UserSelectedNewValue, CtlDeep3DLevel.ScrollEnded, CtlDeep3DAngle.UserSelectedNewAngle
        UpdateEffects(False)
    End Sub


    Private Sub ChkDeep3D_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects(False)
    End Sub

    Private Sub PaintPropertiesChanged(ByVal NewAngleValue As System.Single) Handles CtlPaintOpacity.UserSelectedNewValue, CtlPaintOpacity.ScrollEnded
        UpdateEffects(False)
    End Sub


    ''' <summary>
    ''' The transform boxes go to UpdateTransformationsCommon instead of UpdateEffects.
    ''' </summary>
    Private Sub ChkTransforomCommon_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateTransformationsCommon(False)
    End Sub

    ''' <summary>
    ''' Compares, by reference with Is, the picker's current style against the effects object's
    ''' background style. When they are the same object the change goes to
    ''' UpdateTransformationsCommon, otherwise to UpdateEffects. The l_NewStyle argument is not
    ''' read; the decision uses CtlCombinedForeStylePicker1.SelectedStyle.
    ''' </summary>
    Private Sub CtlCombinedPicker1_SelectedStyleChanged(ByRef l_NewStyle As Cls2010Styles)
        If CtlCombinedForeStylePicker1.SelectedStyle Is l_RelatedEffectsClass.TransforomObjectBGStyle Then
            UpdateTransformationsCommon(False)
        Else
            UpdateEffects(False)
        End If
    End Sub


    Private Sub CmbBlendMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' The density slider's scroll-end and new-value events both call UpdateEffects(False).
    ''' </summary>
    Private Sub CtlCombDensity_UserSelectedNewValue(ByVal l_NewSelectedValue As Single) Handles CtlCombDensity.ScrollEnded, CtlCombDensity.UserSelectedNewValue
        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' A change to the gradient color set takes no arguments and only calls UpdateEffects(False).
    ''' </summary>
    Private Sub CtlColorSetTYPEPicker1_GradientColorSet_Changed() Handles CtlColorSetTYPEPicker1.GradientColorSet_Changed
        UpdateEffects(False)
    End Sub

    ''' <summary>
    ''' With an empty list nothing is assigned, so the function returns the default value of
    ''' VObj_BlendMode. When items are present, SelectedItem must be a ClsBlendModeItem and not
    ''' Nothing, because it is cast with CType and its Value is read.
    ''' </summary>
    Private Function GetSelectedBlendMode() As VObj_BlendMode

        If CmbBlendMode.Items.Count > 0 Then
            GetSelectedBlendMode = CType(CmbBlendMode.SelectedItem, ClsBlendModeItem).Value
        End If
    End Function

    ''' <summary>
    ''' Handles both completed curve changes and point moves in progress. It only calls
    ''' UpdateEffects once l_RelatedContourControlCurves has been set; until then, edits in the
    ''' curve editor cause no update.
    ''' </summary>
    Private Sub CtlEditCurvesSet1_CurveSetChanged(ByRef l_CurveSet As ClsPPPCurvesSet) Handles CtlEditCurvesSet1.CurveSetChanged, _
        CtlEditCurvesSet1.CurveSetPointMoving
        If l_RelatedContourControlCurves IsNot Nothing Then
            UpdateEffects(False)
        End If
    End Sub

    ''' <summary>
    ''' Unlike the curve change handler, this one does not check l_RelatedContourControlCurves, so
    ''' toggling the curves set always calls UpdateEffects.
    ''' </summary>
    Private Sub CtlEditCurvesSet1_CurvesSetEnabledChanged(ByVal CurvesSetEnable As Boolean) Handles CtlEditCurvesSet1.CurvesSetEnabledChanged
        UpdateEffects(False)
    End Sub
End Class
