' Drives a modal dialog that edits the vectorial effects of the objects selected in a CtlPPPImager
' and records the result in that control's history. HookTo_PPPImageCtl sets up the pickers and
' snapshots the selected objects' effect properties as a script in l_HistoryPrevScript. It then
' binds l_RelatedEffectsClass to the active object's VObjEffects, switches on the requested effect
' and blocks in ShowDialog. OK adds two history entries, one built from the snapshot and one from
' an action command holding the current properties script. Cancel, or closing the form any other
' way, replays the snapshot onto the objects. l_BtnOKClicked is the shared flag that tells
' FormClosed which of these happened, and both buttons drop l_PPPImageCtl before hiding the form.
Partial Public Class DlgVectorialActions
    Inherits System.Windows.Forms.Form

    Private Sub DlgVectorialActions_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Both advanced group boxes follow the advanced tab page's width minus 5 pixels, so a tab
        ' page 400 wide gives boxes 395 wide.
        GBTransformationsAdvanced.Width = TabPageAdvanced.Width - 5
        GBAdvanced.Width = TabPageAdvanced.Width - 5
    End Sub

    Private Sub DlgVectorialActions_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' HookTo_PPPImageCtl resets this flag to False and BtnOK_Click sets it to True, so closing
        ' by any path other than OK reverts the objects through the cancel logic.
        If l_BtnOKClicked = False Then
            BtnCancel_Click(Nothing, Nothing)
        End If
        ' Runs on every close, whichever button was used; the Load handler reads the saved size
        ' and location back.
        SaveFormSizeAndLocation(Me)
    End Sub

    Private Sub DlgVectorialActions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFormSizeAndLocation(Me, True, True)
        Call ApplySkin(Me)

        ' FromArgb with alpha 255 over SystemColors.Control gives a fully opaque copy of the
        ' control colour, applied to the shadow tab and the effect group boxes below.
        Dim l_Color As Color = Color.FromArgb(255, SystemColors.Control)

        TabPageShadow.BackColor = l_Color
        GBForeStyle.BackColor = l_Color
        GBBackStyle.BackColor = l_Color
        GBAdvanced.BackColor = l_Color
        ' The advanced group boxes take GBForeStyle's width and sit at Left 1, Top -2, two pixels
        ' above their container's top edge; the Resize handler later sizes them from the tab page
        ' width instead.
        GBAdvanced.Width = GBForeStyle.Width
        GBAdvanced.Left = 1
        GBAdvanced.Top = -2
        GBTransformationsAdvanced.BackColor = l_Color
        GBTransformationsAdvanced.Width = GBForeStyle.Width
        GBTransformationsAdvanced.Left = 1
        GBTransformationsAdvanced.Top = -2

        GBShadowProps.BackColor = l_Color
        GBInnerShadowProps.BackColor = l_Color
        GBGlowProps.BackColor = l_Color
        GBInnerGlowProps.BackColor = l_Color
        GBOutlineProps.BackColor = l_Color
        GBInlineProps.BackColor = l_Color
        GBBevelProps.BackColor = l_Color
        GBPerspectiveProps.BackColor = l_Color
        GBEmbossProps.BackColor = l_Color
        GB3DProps.BackColor = l_Color
        GBPaintProps.BackColor = l_Color

        ' The density slider spans 0 to 100, with 100 as both its current and default value.
        CtlCombDensity.MinValue = 0
        CtlCombDensity.MaxValue = 100
        CtlCombDensity.Value = 100
        CtlCombDensity.DefaultValue = 100

        ' Each emboss slider is assigned its own value so its Value setter runs again with the
        ' current value, as ForceRefresfSolmeBexPopupCombSlider does for direct children.
        CtlEmbossMargins.Value = CtlEmbossMargins.Value
        CtlEmbossMarginsSmoothFactor.Value = CtlEmbossMarginsSmoothFactor.Value
        CtlEmbossContours.Value = CtlEmbossContours.Value
        CtlEmbossContoursSmoothFactor.Value = CtlEmbossContoursSmoothFactor.Value
        CtlEmbossContourONLevel.Value = CtlEmbossContourONLevel.Value
        CtlEmbossContourOFFLevel.Value = CtlEmbossContourOFFLevel.Value
    End Sub
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Dim l_HourGlass As ClsHourGlass = New ClsHourGlass
        ' Replays the snapshot taken in HookTo_PPPImageCtl onto the selected objects. Any
        ' exception is swallowed, including the one thrown when this runs after l_PPPImageCtl has
        ' already been set to Nothing.
        Try
            'Restore Original
            l_PPPImageCtl.RestoreSelectedObjectsVectorialEffectsPropertiesFromHistoryScript(l_HistoryPrevScript, True)
        Catch ex As Exception
        End Try

        ' Clearing the snapshot and the imager reference leaves nothing for a later cancel to
        ' replay; the next HookTo_PPPImageCtl call sets both again.
        l_HistoryPrevScript = ""
        l_PPPImageCtl = Nothing

        ' Hide keeps the form instance for reuse, and hiding a modal form ends the ShowDialog call
        ' that HookTo_PPPImageCtl is blocked in.
        Me.Hide()
    End Sub
    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        Dim l_HourGlass As ClsHourGlass = New ClsHourGlass

        ' The first history entry carries the script captured when the dialog opened, so history
        ' keeps the properties the objects had before any effect was changed.
        Dim l_CustomLastChangeAction As ClsHistoryCustomScript = New ClsHistoryCustomScript(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, l_HistoryPrevScript)

        ' Cleared only after the entry above has been built from it.
        l_HistoryPrevScript = ""

        l_PPPImageCtl.AddActionToHistory(HistoryAddActionType.CustomHistoryScript_B,
                              "Vectorial Effect(s) Added/Edit", l_CustomLastChangeAction, False)
        l_CustomLastChangeAction = Nothing

        ' Read now, after the user's edits, and wrapped in an action command of type
        ' CustomHistoryActionSctipt with DefAutoExecute mode, which is added as the second history
        ' entry after the snapshot entry.
        Dim l_NewScriptSet As String = l_PPPImageCtl.GetSelectedObjectsVectorialEffectsPropertiesScript(False)
        Dim l_BevelActionCommand As ClsActionCommand = New ClsActionCommand
        l_BevelActionCommand.SetActionCommand("AddOrEditVectorialEffects", "Add/Edit Vectorial Effects",
                                              GeneralActionTypes.CustomHistoryActionSctipt, l_NewScriptSet, ExecuteActionMode.DefAutoExecute, 115)
        l_NewScriptSet = ""

        l_PPPImageCtl.AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A,
                              "Vectorial Effect(s) Added/Edit", l_BevelActionCommand, False)
        l_BevelActionCommand = Nothing

        l_PPPImageCtl = Nothing
        ' Set before hiding so FormClosed sees that OK was used and skips the revert through
        ' BtnCancel_Click.
        l_BtnOKClicked = True

        Me.Hide()
    End Sub
    ''' <summary>
    ''' Runs the Value setter of each SolmeBexPopupCombSlider that is a direct child of l_Parent.
    ''' Sliders inside nested containers are not visited. l_Parent is late-bound, so it must expose
    ''' a Controls collection.
    ''' </summary>
    Private Sub ForceRefresfSolmeBexPopupCombSlider(ByRef l_Parent As Object)
        For Each l_Ctl As Control In l_Parent.Controls
            If TypeOf l_Ctl Is SolmeBexPopupCombSlider Then
                CType(l_Ctl, SolmeBexPopupCombSlider).Value = CType(l_Ctl, SolmeBexPopupCombSlider).Value
            End If
        Next
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControlEffects.SelectedIndexChanged
        ' SelectedTab is a single page, so at most one of these independent checks matches; tabs
        ' not listed, such as the back colour or contour curve pages, leave DefEffectToEdit as it
        ' was.
        If TabControlEffects.SelectedTab Is TabPageShadow Then
            DefEffectToEdit = VectorialEffectTypes.ShadowEffect
        End If

        If TabControlEffects.SelectedTab Is TabPageInnerShadow Then
            DefEffectToEdit = VectorialEffectTypes.InnerShadowEffect
        End If

        If TabControlEffects.SelectedTab Is TabPageGlow Then
            DefEffectToEdit = VectorialEffectTypes.GlowEffect
        End If

        If TabControlEffects.SelectedTab Is TabPageInnerGlow Then
            DefEffectToEdit = VectorialEffectTypes.InnerGlowEffect
        End If

        If TabControlEffects.SelectedTab Is TabPageBevel Then
            DefEffectToEdit = VectorialEffectTypes.d3DBevel
        End If
        If TabControlEffects.SelectedTab Is TabPageOutline Then
            DefEffectToEdit = VectorialEffectTypes.OutlineEffect
        End If
        If TabControlEffects.SelectedTab Is TabPageInline Then
            DefEffectToEdit = VectorialEffectTypes.InlineEffect
        End If

        If TabControlEffects.SelectedTab Is TabPagePerspective Then
            DefEffectToEdit = VectorialEffectTypes.Prespective
        End If
        If TabControlEffects.SelectedTab Is TabPageEmboss Then
            DefEffectToEdit = VectorialEffectTypes.Emboss
        End If
        If TabControlEffects.SelectedTab Is TabPageDeep3D Then
            DefEffectToEdit = VectorialEffectTypes.Depth3D
        End If

        If TabControlEffects.SelectedTab Is TabPagePaint Then
            DefEffectToEdit = VectorialEffectTypes.PaintEffect
        End If

    End Sub

    Public Sub HookTo_PPPImageCtl(ByRef l_PPPImgCtl As CtlPPPImager, ByVal EffectToEdit As VectorialEffectTypes, ByRef l_ForeStyle As Cls2010Styles, ByRef l_BackStyle As Cls2010Styles)
        ' Reset on every hook so an OK from an earlier session does not stop FormClosed from
        ' reverting this one.
        l_BtnOKClicked = False

        ' Both tab references are set before any early exit below, so they are assigned even when
        ' the dialog is not shown.
        l_BackStyleTab = TabPageBackColor
        l_ContourTab = TabPageContourCurve

        CtlCombinedForeStylePicker1.InitForeBackStyles(l_ForeStyle, l_BackStyle, True)
        CtlCombinedForeStylePicker1.InitContentsFolders(AppDataRoot & "\Creative Contents\Styles\Misc", AppDataRoot & "\Creative Contents\Gradients\Linear", AppDataRoot & "\Creative Contents\Patterns\Image Based")
        CtlCombinedBackStylePicker1.InitForeBackStyles(l_ForeStyle, l_BackStyle, True)
        CtlCombinedBackStylePicker1.InitContentsFolders(AppDataRoot & "\Creative Contents\Styles\Misc", AppDataRoot & "\Creative Contents\Gradients\Linear", AppDataRoot & "\Creative Contents\Patterns\Image Based")

        CtlColorSetTYPEPicker1.GradientColorSetBrowsePath = AppDataRoot & "\Color Sets\Misc"
        Try
            ' GetParentPath of the Color Sets\Misc path yields AppDataRoot\Color Sets as the
            ' browse root; if it throws, the root is left as it was.
            CtlColorSetTYPEPicker1.GradientColorSetBrowseRootPath = FileIO.FileSystem.GetParentPath(CtlColorSetTYPEPicker1.GradientColorSetBrowsePath)
        Catch ex As Exception

        End Try

        ' With no imager, or below with no active object, the method returns without showing the
        ' dialog, so the pickers are initialised but nothing is snapshotted or edited.
        If l_PPPImgCtl Is Nothing Then
            Exit Sub
        End If

        ControlHookMode = VectorialActionHookMode.HookToPPPImageCtl
        l_PPPImageCtl = l_PPPImgCtl

        If l_PPPImageCtl.ActiveVObjRef Is Nothing Then
            Exit Sub
        End If

        ' The handler is detached while the list is filled and index 0 is chosen, so populating
        ' the combo does not run CmbBlendMode_SelectedIndexChanged.
        RemoveHandler CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged
        FillBlendModeComboBoxForRasterActions(CmbBlendMode)
        CmbBlendMode.SelectedIndex = 0
        AddHandler CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged

        ' Snapshot taken before any control or effect is changed; BtnCancel_Click replays it and
        ' BtnOK_Click stores it in the first history entry.
        l_HistoryPrevScript = l_PPPImageCtl.GetSelectedObjectsVectorialEffectsPropertiesScript(False)
        ' Only the active object's VObjEffects is bound here, while the scripts are read from the
        ' selected objects.
        l_RelatedEffectsClass = l_PPPImageCtl.ActiveVObjRef.VObjEffects

        ' Controls are loaded from the effects before EnabledDefEffect may switch the requested
        ' effect on.
        LoadControlPropertiesFromVobjEffectsClass()

        DefEffectToEdit = EffectToEdit

        EnabledDefEffect()

        ' Blocks until a button or a close hides the form.
        Call Me.ShowDialog()
    End Sub
    Private Sub EnabledDefEffect()
        ' Without an effects object there is nothing to enable, and the checkbox handlers stay
        ' attached.
        If l_RelatedEffectsClass Is Nothing Then
            Exit Sub
        End If

        ' All eleven enable checkboxes lose their CheckedChanged handler while the requested one
        ' is ticked, so setting Checked here does not run ChkEffectEnabled_CheckedChanged; the
        ' same eleven are reattached after the Select.
        RemoveHandler ChkShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        RemoveHandler ChkInnerShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        RemoveHandler ChkGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        RemoveHandler ChkInnerGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        RemoveHandler ChkBevelEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        RemoveHandler ChkOutlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        RemoveHandler ChkInlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        RemoveHandler ChkPerspectiveEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        RemoveHandler ChkEmbossEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        RemoveHandler ChkDeep3DEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        RemoveHandler ChkPaintEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged

        ' Each case enables its effect in l_RelatedEffectsClass and calls UpdateEffects(False)
        ' only if it was off, so an effect that is already on is not reapplied; the checkbox is
        ' ticked either way. A DefEffectToEdit value with no case changes nothing.
        Select Case DefEffectToEdit
            Case VectorialEffectTypes.ShadowEffect
                If l_RelatedEffectsClass.Shadow_Enabled = False Then
                    l_RelatedEffectsClass.Shadow_Enabled = True
                    UpdateEffects(False)
                End If
                ChkShadowEnabled.Checked = True
            Case VectorialEffectTypes.InnerShadowEffect
                If l_RelatedEffectsClass.InnerShadow_Enabled = False Then
                    l_RelatedEffectsClass.InnerShadow_Enabled = True
                    UpdateEffects(False)
                End If
                ChkInnerShadowEnabled.Checked = True
            Case VectorialEffectTypes.GlowEffect
                If l_RelatedEffectsClass.Glow_Enabled = False Then
                    l_RelatedEffectsClass.Glow_Enabled = True
                    UpdateEffects(False)
                End If
                ChkGlowEnabled.Checked = True
            Case VectorialEffectTypes.InnerGlowEffect
                If l_RelatedEffectsClass.InnerGlow_Enabled = False Then
                    l_RelatedEffectsClass.InnerGlow_Enabled = True
                    UpdateEffects(False)
                End If
                ChkInnerGlowEnabled.Checked = True
            Case VectorialEffectTypes.d3DBevel
                If l_RelatedEffectsClass.d3D_Enabled = False Then
                    l_RelatedEffectsClass.d3D_Enabled = True
                    UpdateEffects(False)
                End If
                ChkBevelEnabled.Checked = True
            Case VectorialEffectTypes.OutlineEffect
                If l_RelatedEffectsClass.Outline_Enabled = False Then
                    l_RelatedEffectsClass.Outline_Enabled = True
                    UpdateEffects(False)
                End If
                ChkOutlineEnabled.Checked = True
            Case VectorialEffectTypes.InlineEffect
                If l_RelatedEffectsClass.Inline_Enabled = False Then
                    l_RelatedEffectsClass.Inline_Enabled = True
                    UpdateEffects(False)
                End If
                ChkInlineEnabled.Checked = True
            Case VectorialEffectTypes.Prespective
                If l_RelatedEffectsClass.Prespective_Enabled = False Then
                    l_RelatedEffectsClass.Prespective_Enabled = True
                    UpdateEffects(False)
                End If
                ChkPerspectiveEnabled.Checked = True
            Case VectorialEffectTypes.Emboss
                If l_RelatedEffectsClass.Emboss_Enabled = False Then
                    l_RelatedEffectsClass.Emboss_Enabled = True
                    UpdateEffects(False)
                End If
                ChkEmbossEnabled.Checked = True
            Case VectorialEffectTypes.Depth3D
                If l_RelatedEffectsClass.Deep3D_Enabled = False Then
                    l_RelatedEffectsClass.Deep3D_Enabled = True
                    UpdateEffects(False)
                End If
                ChkDeep3DEnabled.Checked = True
            Case VectorialEffectTypes.PaintEffect
                If l_RelatedEffectsClass.Paint_Enabled = False Then
                    l_RelatedEffectsClass.Paint_Enabled = True
                    UpdateEffects(False)
                End If
                ChkPaintEnabled.Checked = True
        End Select
        AddHandler ChkShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        AddHandler ChkInnerShadowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        AddHandler ChkGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        AddHandler ChkInnerGlowEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        AddHandler ChkBevelEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        AddHandler ChkOutlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        AddHandler ChkInlineEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        AddHandler ChkPerspectiveEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        AddHandler ChkEmbossEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        AddHandler ChkDeep3DEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged
        AddHandler ChkPaintEnabled.CheckedChanged, AddressOf ChkEffectEnabled_CheckedChanged


    End Sub


End Class
