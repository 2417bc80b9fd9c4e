' Partial dialog class that ties a tab strip of vector effects to one shared set of editing
' controls. Reading DefEffectToEdit returns the effect whose tab is selected. Writing it selects
' that tab and loads that effect's settings from l_RelatedEffectsClass into the style pickers,
' density slider, blend mode combo and contour curve editor. While it loads, the picker and tab
' change handlers are detached so the loading itself does not fire them. The background style and
' contour tabs of TabControlCommon are taken out on each switch and put back only for the effects
' that use them.
Partial Public Class DlgVectorialActions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Get maps the selected tab back to an effect type. Set works the other way and pushes that
    ''' effect's stored values into the shared controls.
    ''' </summary>
    Public Property DefEffectToEdit As VectorialEffectTypes
        Get
            ' The If chain only assigns the implicit return variable. If no listed tab is
            ' selected, the getter returns the enum's default value.
            If TabControlEffects.SelectedTab Is TabPageShadow Then
                DefEffectToEdit = VectorialEffectTypes.ShadowEffect
            ElseIf TabControlEffects.SelectedTab Is TabPageInnerShadow Then
                DefEffectToEdit = VectorialEffectTypes.InnerShadowEffect
            ElseIf TabControlEffects.SelectedTab Is TabPageGlow Then
                DefEffectToEdit = VectorialEffectTypes.GlowEffect
            ElseIf TabControlEffects.SelectedTab Is TabPageInnerGlow Then
                DefEffectToEdit = VectorialEffectTypes.InnerGlowEffect
            ElseIf TabControlEffects.SelectedTab Is TabPageBevel Then
                DefEffectToEdit = VectorialEffectTypes.d3DBevel
            ElseIf TabControlEffects.SelectedTab Is TabPageOutline Then
                DefEffectToEdit = VectorialEffectTypes.OutlineEffect
            ElseIf TabControlEffects.SelectedTab Is TabPageInline Then
                DefEffectToEdit = VectorialEffectTypes.InlineEffect
            ElseIf TabControlEffects.SelectedTab Is TabPagePerspective Then
                DefEffectToEdit = VectorialEffectTypes.Prespective
            ElseIf TabControlEffects.SelectedTab Is TabPageEmboss Then
                DefEffectToEdit = VectorialEffectTypes.Emboss
            ElseIf TabControlEffects.SelectedTab Is TabPageDeep3D Then
                DefEffectToEdit = VectorialEffectTypes.Depth3D
            ElseIf TabControlEffects.SelectedTab Is TabPagePaint Then
                DefEffectToEdit = VectorialEffectTypes.PaintEffect
            End If
        End Get
        Set(value As VectorialEffectTypes)
            'Avoid triggering change as the control is already sync
            RemoveHandler CtlCombinedForeStylePicker1.SelectedStyleChanged, AddressOf CtlCombinedPicker1_SelectedStyleChanged
            RemoveHandler CtlCombinedBackStylePicker1.SelectedStyleChanged, AddressOf CtlCombinedPicker1_SelectedStyleChanged
            ' Setting SelectedTab in the Select below would otherwise raise
            ' TabControl1_SelectedIndexChanged while the controls are still half loaded.
            RemoveHandler TabControlEffects.SelectedIndexChanged, AddressOf TabControl1_SelectedIndexChanged
            ' Any exception from removing the pages is swallowed, so the rest of the setup still
            ' runs. Both pages stay alive as instances and are added back further down only for
            ' the effects that need them.
            Try
                TabControlCommon.TabPages.Remove(l_BackStyleTab) 'Remove bg style tab, do not distroy it
                TabControlCommon.TabPages.Remove(l_ContourTab) 'Remove cotour page,do not destroy it it this is controled by effect advanced interface
                l_RelatedContourControlCurves = Nothing 'Release previous conrtol
            Catch ex As Exception

            End Try
            ' These are the default visibilities for most effects. The Perspective and Depth3D
            ' cases override them.
            GBAdvanced.Visible = True
            GBTransformationsAdvanced.Visible = False
            CtlCombinedForeStylePicker1.Visible = True
            CtlColorSetTYPEPicker1.Visible = False

            ' Each case selects its tab and then loads that effect's fields. For example,
            ' GlowEffect loads Glow_StyleHolder into the fore picker and Glow_Density into
            ' CtlCombDensity, sets the blend combo to Glow_BlendMode, and appends the contour tab
            ' linked to Glow_ContourCurvesSet.
            Select Case value
                Case VectorialEffectTypes.ShadowEffect
                    TabControlEffects.SelectedTab = TabPageShadow
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.Shadow_StyleHolder, True)
                    CtlCombDensity.Value = l_RelatedEffectsClass.Shadow_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.Shadow_BlendMode)
                    EnableEffectContourCurve(l_RelatedEffectsClass.Shadow_ContourCurvesSet, l_RelatedEffectsClass.Shadow_ContourCurvesSet_Enabled)
                Case VectorialEffectTypes.InnerShadowEffect
                    TabControlEffects.SelectedTab = TabPageInnerShadow
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.InnerShadow_StyleHolder, True)
                    CtlCombDensity.Value = l_RelatedEffectsClass.InnerShadow_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.InnerShadow_BlendMode)
                    EnableEffectContourCurve(l_RelatedEffectsClass.InnerShadow_ContourCurvesSet, l_RelatedEffectsClass.InnerShadow_ContourCurvesSet_Enabled)
                Case VectorialEffectTypes.GlowEffect
                    TabControlEffects.SelectedTab = TabPageGlow
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.Glow_StyleHolder, True)
                    CtlCombDensity.Value = l_RelatedEffectsClass.Glow_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.Glow_BlendMode)
                    EnableEffectContourCurve(l_RelatedEffectsClass.Glow_ContourCurvesSet, l_RelatedEffectsClass.Glow_ContourCurvesSet_Enabled)
                Case VectorialEffectTypes.InnerGlowEffect
                    TabControlEffects.SelectedTab = TabPageInnerGlow
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.InnerGlow_StyleHolder, True)
                    CtlCombDensity.Value = l_RelatedEffectsClass.InnerGlow_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.InnerGlow_BlendMode)
                    EnableEffectContourCurve(l_RelatedEffectsClass.InnerGlow_ContourCurvesSet, l_RelatedEffectsClass.InnerGlow_ContourCurvesSet_Enabled)
                ' Bevel is the only case that also loads the background style picker. That is why
                ' the background style tab is brought back in this case alone.
                Case VectorialEffectTypes.d3DBevel
                    TabControlEffects.SelectedTab = TabPageBevel
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.d3D_BevelForeStyle, True)
                    CtlCombinedBackStylePicker1.InitCustomStyle(l_RelatedEffectsClass.d3D_BevelBackStyle, True)
                    CtlCombDensity.Value = l_RelatedEffectsClass.d3D_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.d3D_BlendMode)

                    Dim AdvPage As System.Windows.Forms.TabPage = TabPageAdvanced ' TabControls hides elements, so ensure advanced  tab goes last
                    ' Taking Advanced out and adding it again puts the background style tab just
                    ' ahead of it. The contour tab is then appended after both by
                    ' EnableEffectContourCurve.
                    TabControlCommon.TabPages.Remove(AdvPage)
                    TabControlCommon.TabPages.Add(l_BackStyleTab) 'Move background style tab to the advanced zone
                    TabControlCommon.TabPages.Add(AdvPage)
                    EnableEffectContourCurve(l_RelatedEffectsClass.d3D_ContourCurvesSet, l_RelatedEffectsClass.d3D_ContourCurvesSet_Enabled)
                Case VectorialEffectTypes.OutlineEffect
                    TabControlEffects.SelectedTab = TabPageOutline
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.Outline_StyleHolder, True)
                    CtlCombDensity.Value = l_RelatedEffectsClass.Outline_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.Outline_BlendMode)
                    EnableEffectContourCurve(l_RelatedEffectsClass.Outline_ContourCurvesSet, l_RelatedEffectsClass.Outline_ContourCurvesSet_Enabled)
                Case VectorialEffectTypes.InlineEffect
                    TabControlEffects.SelectedTab = TabPageInline
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.Inline_StyleHolder, True)
                    CtlCombDensity.Value = l_RelatedEffectsClass.Inline_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.Inline_BlendMode)
                    EnableEffectContourCurve(l_RelatedEffectsClass.Inline_ContourCurvesSet, l_RelatedEffectsClass.Inline_ContourCurvesSet_Enabled)
                ' Perspective sets no density, blend mode or contour. The contour tab stays
                ' removed and the transformation group takes the advanced group's place.
                Case VectorialEffectTypes.Prespective
                    TabControlEffects.SelectedTab = TabPagePerspective
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.TransforomObjectBGStyle, True)
                    GBAdvanced.Visible = False
                    GBTransformationsAdvanced.Visible = True
                Case VectorialEffectTypes.Emboss
                    TabControlEffects.SelectedTab = TabPageEmboss
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.Emboss_EmbossOverlayStyle, True)
                    CtlCombDensity.Value = l_RelatedEffectsClass.Emboss_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.Emboss_BlendMode)
                    EnableEffectContourCurve(l_RelatedEffectsClass.Ebmoss_ContourCurvesSet, l_RelatedEffectsClass.Ebmoss_ContourCurvesSet_Enabled)

                    ForceRefresfSolmeBexPopupCombSlider(GBEmbossProps) 'Update percent and shader object based on last panel press
                ' Depth3D edits a gradient colour set instead of a style. It swaps the fore picker
                ' for the colour set picker and leaves density, blend mode and contour untouched.
                Case VectorialEffectTypes.Depth3D
                    TabControlEffects.SelectedTab = TabPageDeep3D
                    CtlColorSetTYPEPicker1.HookGradientColorSet(l_RelatedEffectsClass.DeepD3_Depth3DColorsGrd)
                    CtlCombinedForeStylePicker1.Visible = False
                    CtlColorSetTYPEPicker1.Visible = True


                ' Paint never calls EnableEffectContourCurve. The contour tab therefore stays
                ' removed and l_RelatedContourControlCurves stays Nothing.
                Case VectorialEffectTypes.PaintEffect
                    TabControlEffects.SelectedTab = TabPagePaint
                    CtlCombinedForeStylePicker1.InitCustomStyle(l_RelatedEffectsClass.Paint_StyleHolder, True)
                    CtlCombDensity.Value = l_RelatedEffectsClass.Paint_Density
                    SetBlendModeComboValue(l_RelatedEffectsClass.Paint_BlendMode)
            End Select
            ' The handlers are attached again only after every control holds the new effect's
            ' values, so only later user edits reach them.
            AddHandler CtlCombinedForeStylePicker1.SelectedStyleChanged, AddressOf CtlCombinedPicker1_SelectedStyleChanged
            AddHandler CtlCombinedBackStylePicker1.SelectedStyleChanged, AddressOf CtlCombinedPicker1_SelectedStyleChanged
            AddHandler TabControlEffects.SelectedIndexChanged, AddressOf TabControl1_SelectedIndexChanged
        End Set
    End Property

    ''' <summary>
    ''' Selects the combo item whose ClsBlendModeItem.Value equals value, without raising
    ''' CmbBlendMode_SelectedIndexChanged. An empty combo is left alone.
    ''' </summary>
    Private Sub SetBlendModeComboValue(ByVal value As VObj_BlendMode)
        If CmbBlendMode.Items.Count > 0 Then
            ' When the current item already matches, nothing is reselected.
            If value = CType(CmbBlendMode.SelectedItem, ClsBlendModeItem).Value Then
            Else
                RemoveHandler CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged
                ' This is a linear search that stops at the first match. If three items are
                ' present and the third matches, the loop exits at I = 2 and sets SelectedIndex to
                ' 2. With no match, the selection stays as it was.
                For I As Integer = 0 To CmbBlendMode.Items.Count - 1
                    If CType(CmbBlendMode.Items(I), ClsBlendModeItem).Value = value Then
                        CmbBlendMode.SelectedIndex = I
                        Exit For
                    End If
                Next
                AddHandler CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged
            End If

        End If
    End Sub

    ''' <summary>
    ''' Shows the contour tab and links the curve editor to the given effect's curve set. The
    ''' enabled flag is passed through to the editor.
    ''' </summary>
    Private Sub EnableEffectContourCurve(ByRef l_ContourControlCurve As ClsPPPCurvesSet, ByVal CurveSetEnabled As Boolean)
        ' The tab is appended at the end. This relies on the property setter having removed it at
        ' the start of each switch.
        TabControlCommon.TabPages.Add(l_ContourTab) 'register contour action
        ' The field records the curve set now linked to the editor. The setter resets it to
        ' Nothing before the next effect is loaded.
        l_RelatedContourControlCurves = l_ContourControlCurve
        CtlEditCurvesSet1.LinkToPPPCurvesSet(l_RelatedContourControlCurves, False, False, CurveSetEnabled)
    End Sub

End Class
