' Connects the effect controls on this dialog to the image control that holds the active vector
' object. Each effect check box turns its effect on or off through
' ChkEffectEnabled_CheckedChanged. UpdateEffects pushes the current control values for the single
' effect named by DefEffectToEdit, and UpdateTransformationsCommon pushes the shared fore style
' and the content and mask flags. All three do something only when ControlHookMode is
' HookToPPPImageCtl and l_PPPImageCtl has a non-null ActiveVObjRef; otherwise they return without
' touching anything. UpdateEffects also marks the matching check box as checked without letting
' that change run the toggle handler.
Partial Public Class DlgVectorialActions
    Inherits System.Windows.Forms.Form

#Region " Component Hooking and Linking"
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Chooses where edits are sent. Every method in this part tests only for HookToPPPImageCtl, so
    ''' in HookToVobjEffectsClass mode they all do nothing.
    ''' </summary>
    Private Enum VectorialActionHookMode
        HookToPPPImageCtl = 0
        HookToVobjEffectsClass = 1
    End Enum
#Enable Warning BC42105 ' Function doesn't return a value on all code paths


#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    ''' <summary>
    ''' Starts False each time the dialog is constructed.
    ''' </summary>
    Private l_BtnOKClicked As Boolean = False


#End Region

    Public Sub New()
        ' The ClsHourGlass instance is disposed right after InitializeComponent, so whatever it
        ' sets up lasts only while the form's controls are built.
        Dim lPPPProgressControl As New ClsHourGlass
        InitializeComponent()
        lPPPProgressControl.Dispose()
    End Sub

    ''' <summary>
    ''' Maps the sending check box to its VectorialEffectTypes value and passes the box's new
    ''' checked state, so one handler serves all eleven boxes. Only the branch whose box is the
    ''' sender runs, and any other sender does nothing. sender.checked is read late-bound because
    ''' sender is typed Object.
    ''' </summary>
    Private Sub ChkEffectEnabled_CheckedChanged(sender As Object, e As EventArgs)
        ' Guard: with no active vector object, or in the other hook mode, the toggle is ignored
        ' and nothing is sent.
        If Me.ControlHookMode = VectorialActionHookMode.HookToPPPImageCtl AndAlso l_PPPImageCtl.ActiveVObjRef IsNot Nothing Then
            If sender Is ChkShadowEnabled Then
                l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.ShadowEffect, sender.checked, False, False)
            End If
            If sender Is ChkInnerShadowEnabled Then
                l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.InnerShadowEffect, sender.checked, False, False)
            End If
            If sender Is ChkGlowEnabled Then
                l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.GlowEffect, sender.checked, False, False)
            End If
            If sender Is ChkInnerGlowEnabled Then
                l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.InnerGlowEffect, sender.checked, False, False)
            End If
            If sender Is ChkBevelEnabled Then
                l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.d3DBevel, sender.checked, False, False)
            End If
            If sender Is ChkOutlineEnabled Then
                l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.OutlineEffect, sender.checked, False, False)
            End If
            If sender Is ChkInlineEnabled Then
                l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.InlineEffect, sender.checked, False, False)
            End If
            If sender Is ChkPerspectiveEnabled Then
                l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.Prespective, sender.checked, False, False)
            End If
            If sender Is ChkEmbossEnabled Then
                l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.Emboss, sender.checked, False, False)
            End If
            If sender Is ChkDeep3DEnabled Then
                l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.Depth3D, sender.checked, False, False)
            End If
            If sender Is ChkPaintEnabled Then
                l_PPPImageCtl.EnableVectorialEffect(VectorialEffectTypes.PaintEffect, sender.checked, False, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the fore style and the two transform flags for content and mask to the active object.
    ''' AddEffectsToHistory is passed on unchanged as the first argument.
    ''' </summary>
    Private Sub UpdateTransformationsCommon(Optional ByVal AddEffectsToHistory As Boolean = False)

        If Me.ControlHookMode = VectorialActionHookMode.HookToPPPImageCtl AndAlso l_PPPImageCtl.ActiveVObjRef IsNot Nothing Then
            l_PPPImageCtl.SetTransformationsCommon(AddEffectsToHistory, CtlCombinedForeStylePicker1.SelectedStyle, ChkTransforomObjectContent.Checked, ChkTransforomObjectMask.Checked)
        End If

    End Sub

    ''' <summary>
    ''' Reads the curves-set switch once and hands the same flag and set to every effect that takes
    ''' them. Only the effect in DefEffectToEdit is updated. A value with no matching Case sends
    ''' nothing, although the ClsHourGlass is still created and disposed.
    ''' </summary>
    Private Sub UpdateEffects(Optional ByVal AddEffectsToHistory As Boolean = False)
        Dim EnableCurvesSet As Boolean = CtlEditCurvesSet1.EnableCurvesSet
        Dim g_CurvesSet As ClsPPPCurvesSet

        ' IIf evaluates both branches, so GetControlCurveSetReference is called even when the
        ' curves set is disabled. In that case the result is dropped and Nothing is passed
        ' instead.
        g_CurvesSet = IIf(EnableCurvesSet, CtlEditCurvesSet1.GetControlCurveSetReference, Nothing)

        ' Same guard as the toggle handler, so the control values are read and sent only when
        ' there is an active object to receive them.
        If Me.ControlHookMode = VectorialActionHookMode.HookToPPPImageCtl AndAlso l_PPPImageCtl.ActiveVObjRef IsNot Nothing Then
            ' Its lifetime brackets the whole Select, and it is disposed only after the chosen Set
            ' call returns.
            Dim lPPPProgressControl As New ClsHourGlass
            Select Case Me.DefEffectToEdit
                Case VectorialEffectTypes.ShadowEffect

                    ' Setting Checked to True below would raise CheckedChanged and call
                    ' EnableVectorialEffect a second time. Detaching the handler first, and
                    ' reattaching it afterwards, marks the box as enabled without that extra call.
                    ' Every Case follows this same remove, set, check, re-add order.
                    RemoveHandler ChkShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                    ' The angle is mirrored as 360 minus the dial value. For example, a dial at 45
                    ' sends 315, and a dial at 0 sends 360.
                    l_PPPImageCtl.SetShadow(CtlCombinedForeStylePicker1.SelectedStyle, CtlShadowLevel.Value, 360 - CtlShadowAngle.AngleValue, CtlShadowBlur.Value, CtlShadowOpacity.Value, ChkShadowHQ.Checked, AddEffectsToHistory, GetSelectedBlendMode(), CtlCombDensity.Value, EnableCurvesSet, g_CurvesSet)
                    ChkShadowEnabled.Checked = True
                    AddHandler ChkShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

                Case VectorialEffectTypes.InnerShadowEffect
                    RemoveHandler ChkInnerShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                    ' Inner shadow mirrors around 180 instead of 360. For example, a dial at 45
                    ' sends 135. It also takes an intensity value that the outer shadow does not.
                    l_PPPImageCtl.SetInnerShadow(CtlCombinedForeStylePicker1.SelectedStyle, CtlInnerShadowLevel.Value, 180 - CtlInnerShadowAngle.AngleValue, CtlInnerShadowBlur.Value, CtlInnerShadowOpacity.Value, CtlInnerShadowIntensity.Value, ChkInnerShadowHQ.Checked, AddEffectsToHistory, GetSelectedBlendMode(), CtlCombDensity.Value, EnableCurvesSet, g_CurvesSet)
                    ChkInnerShadowEnabled.Checked = True
                    AddHandler ChkInnerShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                Case VectorialEffectTypes.GlowEffect
                    RemoveHandler ChkGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                    ' When all directions is checked the angle is sent as -1; otherwise it is the
                    ' dial value minus 90, so a dial at 90 sends 0. The invert check box is passed
                    ' as the integer 1 or 0, and the argument after the angle is always -1.
                    l_PPPImageCtl.SetGlow(CtlCombinedForeStylePicker1.SelectedStyle, CtlGlowLevel.Value, IIf(ChkGlowAllDirections.Checked, -1, CtlGlowAngle.AngleValue - 90), -1, CtlGlowBlur.Value, CtlGlowOpacity.Value, CtlGlowQuality.SelectedFilterQuality, CtlGlowIntensity.Value, IIf(ChkInvertGlow.Checked, 1, 0), CtlInvertGlowTH.Value, AddEffectsToHistory, GetSelectedBlendMode(), CtlCombDensity.Value, EnableCurvesSet, g_CurvesSet, CtlGlowTens.Value, CtlGlowEdgeType.SelectedEdgeType)
                    ChkGlowEnabled.Checked = True
                    AddHandler ChkGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                Case VectorialEffectTypes.InnerGlowEffect
                    RemoveHandler ChkInnerGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                    ' Uses the same angle and invert encoding as the glow case, but passes
                    ' CtlInnerGlowInnerLight where glow passes its invert threshold.
                    l_PPPImageCtl.SetInnerGlow(CtlCombinedForeStylePicker1.SelectedStyle, CtlInnerGlowLevel.Value, IIf(ChkInnerGlowAllDirections.Checked, -1, CtlInnerGlowAngle.AngleValue - 90), -1, CtlInnerGlowBlur.Value, CtlInnerGlowOpacity.Value, CtlInnerGlowQuality.SelectedFilterQuality, CtlInnerGlowIntensity.Value, IIf(ChkInvertInnerGlow.Checked, 1, 0), CtlInnerGlowInnerLight.Value, AddEffectsToHistory, GetSelectedBlendMode(), CtlCombDensity.Value, EnableCurvesSet, g_CurvesSet, CtlInnerGlowTens.Value, CtlInnerGlowEdgeType.SelectedEdgeType)
                    ChkInnerGlowEnabled.Checked = True
                    AddHandler ChkInnerGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                Case VectorialEffectTypes.d3DBevel
                    RemoveHandler ChkBevelEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                    ' Bevel is the only Case that passes both the fore and back style pickers. The
                    ' bevel type is the combo box's SelectedIndex, which is -1 when no item is
                    ' selected.
                    l_PPPImageCtl.Setd3DBevelAdvanced(CtlCombinedForeStylePicker1.SelectedStyle, CtlCombinedBackStylePicker1.SelectedStyle, CtlBevelLevel.Value, CtlBevelSlope.Value, CtlBevelLight.Value, CtlBevelAngle.AngleValue, CmbBevelType.SelectedIndex, AddEffectsToHistory, GetSelectedBlendMode(), CtlCombDensity.Value, ChkBevelHQ.Checked, EnableCurvesSet, g_CurvesSet)
                    ChkBevelEnabled.Checked = True
                    AddHandler ChkBevelEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                Case VectorialEffectTypes.OutlineEffect
                    RemoveHandler ChkOutlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                    ' Outline and inline take the same argument list: style, level, opacity,
                    ' quality, history, blend, density, curves, tension and edge type.
                    l_PPPImageCtl.SetOutline(CtlCombinedForeStylePicker1.SelectedStyle, CtlOutlineLevel.Value, CtlOutlineOpacity.Value, CtlOutlineQuality.SelectedFilterQuality, AddEffectsToHistory, GetSelectedBlendMode(), CtlCombDensity.Value, EnableCurvesSet, g_CurvesSet, CtlOutlineTens.Value, CtlOutineEdgeType.SelectedEdgeType)
                    ChkOutlineEnabled.Checked = True
                    AddHandler ChkOutlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                Case VectorialEffectTypes.InlineEffect
                    RemoveHandler ChkInlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                    l_PPPImageCtl.SetInline(CtlCombinedForeStylePicker1.SelectedStyle, CtlInlineLevel.Value, CtlInlineOpacity.Value, CtlInlineQuality.SelectedFilterQuality, AddEffectsToHistory, GetSelectedBlendMode(), CtlCombDensity.Value, EnableCurvesSet, g_CurvesSet, CtlInlineTens.Value, CtlInlineEdgeType.SelectedEdgeType)
                    ChkInlineEnabled.Checked = True
                    AddHandler ChkInlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                Case VectorialEffectTypes.Prespective
                    RemoveHandler ChkPerspectiveEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                    ' Perspective sends only the width, height, HQ flag and history flag. No
                    ' style, blend mode, density or curves set is passed.
                    l_PPPImageCtl.SetPrespective(CtlPerspectiveWidth.Value, CtlPerspectiveHeight.Value, ChkPerspectiveHQ.Checked, AddEffectsToHistory)
                    ChkPerspectiveEnabled.Checked = True
                    AddHandler ChkPerspectiveEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                Case VectorialEffectTypes.Emboss
                    RemoveHandler ChkEmbossEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                    ' Unlike the other Set calls, emboss takes the history flag first. Its angle
                    ' is mirrored as 360 minus the dial value, like the shadow. Both combo boxes
                    ' are passed by SelectedIndex.
                    l_PPPImageCtl.SetEmboss(AddEffectsToHistory, CmbEmbossType.SelectedIndex, CtlCombinedForeStylePicker1.SelectedStyle, CtlEmbossLevel.Value, 360 - CtlEmbossAngle.AngleValue, CtlEmbossLight.Value, CtlEmbossIntensity.Value, CtlEmbossContours.Value, CtlEmbossContourONLevel.Value, CtlEmbossContourOFFLevel.Value, CtlEmbossOpacity.Value, CtlEmbossMargins.Value, GetSelectedBlendMode(), CtlCombDensity.Value, CtlEmbossQuality.SelectedFilterQuality, ChkEmbossRenderWithOutline.Checked, CtlEmbossMarginsSmoothFactor.Value, CtlEmbossContoursSmoothFactor.Value, ChkEmbossInvert.Checked, EnableCurvesSet, g_CurvesSet, CtlEmbossTens.Value, CtlEmbossEdgeType.SelectedEdgeType, CmbEmbossCurveSetRenderTiming.SelectedIndex)
                    ChkEmbossEnabled.Checked = True
                    AddHandler ChkEmbossEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                Case VectorialEffectTypes.Depth3D
                    RemoveHandler ChkDeep3DEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                    ' Depth3D takes its colour from CtlColorSetTYPEPicker1 rather than the fore
                    ' style picker. Its angle is the dial value minus 90, and it sends no blend
                    ' mode or curves set.
                    l_PPPImageCtl.SetDepth3D(CtlColorSetTYPEPicker1.RelatedHookedSytle, CtlDeep3DLevel.Value, CtlDeep3DAngle.AngleValue - 90, Ctl3DFactor.Value, CtlSmoothLevel.Value, ChkDeep3DGaussianBlur.Checked, AddEffectsToHistory)
                    ChkDeep3DEnabled.Checked = True
                    AddHandler ChkDeep3DEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                Case VectorialEffectTypes.PaintEffect
                    RemoveHandler ChkPaintEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
                    ' Paint passes a blend mode and density but no curves set, so the set computed
                    ' above goes unused on this path.
                    l_PPPImageCtl.SetPaint(CtlCombinedForeStylePicker1.SelectedStyle, CtlPaintOpacity.Value, AddEffectsToHistory, GetSelectedBlendMode(), CtlCombDensity.Value)
                    ChkPaintEnabled.Checked = True
                    AddHandler ChkPaintEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
            End Select
            lPPPProgressControl.Dispose()
            ' Clears the reference once the hourglass has been disposed.
            lPPPProgressControl = Nothing
        End If
    End Sub

End Class
