''' <summary>
''' Keeps a layers panel in step with one hooked image control: a stacked list of per-layer line
''' controls, a curves editor, an effects panel and a misc panel for clipping and alpha mask
''' settings. HookToPPPImgCtl stores that control, and its events (active object, selection, object
''' count, render and refresh requests) drive RefreshLayersListView, RefreshObjectLineView,
''' UpdateMiscPanel and the curves link. User actions on layer lines, toolbar buttons, the curves
''' editor and the mask style picker flow back as calls on the hooked control, often bracketed by
''' history entries, or are raised as this control's own events for the host to carry out. Layer
''' lines are found again by a control name built from each layer's inner collection key. Many
''' handlers check that a control is hooked first, but the list refresh routines, the timer tick and
''' UpdateMiscPanel dereference it and its active object directly, so they expect a hooked control
''' with an active object.
''' </summary>
Public Class CtlLayersManage

    ''' <summary>
    ''' Preview flags saved by the deferred refresh request and read by the timer tick; the tick
    ''' sets both back to True after each pass.
    ''' </summary>
    Private Timer_RefreshPrevImage As Boolean = True
    Private Timer_RefreshPrevMask As Boolean = True
    ''' <summary>
    ''' Last opacity value seen during a slider drag, so each change applies only the difference:
    ''' start 40, then 55 gives +15, then 50 gives -5.
    ''' </summary>
    Dim StartOpacity As Integer

    ''' <summary>
    ''' Nothing while unhooked; declared WithEvents so the Handles clauses below follow whichever
    ''' image control is currently hooked.
    ''' </summary>
    Private WithEvents l_ActiveLayersPPPImgCtl As CtlPPPImager

    ''' <summary>
    ''' Remembered splitter distance for the layers list; it is reapplied on every resize through
    ''' LayersListSplitterValue.
    ''' </summary>
    Private l_LayersListSplitterValue As Integer = 122

    Public Event CreateNewLayerFromImageFileClicked()
    Public Event CreateFromImageStockClicked()
    Public Event CreateLayerNewEmptyLayerClicked()
    Public Event CreateNewLayerCustomizedClicked()
    Public Event CreateLayerMaskButtonClicked()
    Public Event DeleteLayerMaskButtonClicked()
    Public Event EditEffect(ByVal l_Effect As VectorialEffectTypes)
    Public Event ObjectCommonPropertiesChanged(ByVal PropertyChange As ClsChangeObjectPropertiesActionCommand.ObjectPropertyType)

    ''' <summary>
    ''' The alpha mask style picker is built here rather than in the designer; its directory
    ''' properties start as Nothing and receive real paths in the Load handler.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Assigning this field, which the Handles clauses below use, connects its StyleChanged and
        ' NewStyleSelected events to SetNewAlphaMask.
        CtlAlphaMaskStylePicker1 = New CtlStylePicker
        GBAlphaMaskMisc1.Controls.Add(CtlAlphaMaskStylePicker1)

        CtlAlphaMaskStylePicker1.DropDownDefGradientsDir = Nothing
        CtlAlphaMaskStylePicker1.DropDownDefPatternsDir = Nothing
        CtlAlphaMaskStylePicker1.DropDownDefStyleDir = Nothing
        CtlAlphaMaskStylePicker1.GradientColorSetBrowsePath = Nothing
        CtlAlphaMaskStylePicker1.GradientColorSetBrowseRootPath = Nothing
        CtlAlphaMaskStylePicker1.Location = New System.Drawing.Point(18, 66)
        CtlAlphaMaskStylePicker1.Name = "CtlAlphaMaskStylePicker1"
        CtlAlphaMaskStylePicker1.Size = New System.Drawing.Size(76, 58)
        CtlAlphaMaskStylePicker1.TabIndex = 10

    End Sub

    ''' <summary>
    ''' Sets the group colors, then prepares the picker as a mask picker before pointing its
    ''' drop-down folders at the mask style folders under AppDataRoot.
    ''' </summary>
    Private Sub CtlLayersManage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ChkLinkToStylePicker.ForeColor = SystemColors.ControlText
        GBLayerMisc1.ForeColor = SystemColors.ControlText
        GBAlphaMaskMisc1.ForeColor = SystemColors.ControlText

        ' Initialization runs first, then the drop-down folders are assigned, so the paths are set
        ' on a picker already in mask mode.
        CtlAlphaMaskStylePicker1.InitControlAsMaskStylePicker()

        CtlAlphaMaskStylePicker1.DropDownDefGradientsDir = AppDataRoot & "\Creative Contents\Masks\Mask Styles\Gradient Masks"
        CtlAlphaMaskStylePicker1.DropDownDefPatternsDir = AppDataRoot & "\Creative Contents\Masks\Mask Styles\Pattern Masks"
        CtlAlphaMaskStylePicker1.DropDownDefStyleDir = AppDataRoot & "\Creative Contents\Masks\Mask Styles\Misc Masks"

    End Sub

    ''' <summary>
    ''' Reapplying the stored distance keeps the layers list splitter where the user left it when
    ''' the control is resized.
    ''' </summary>
    Private Sub CtlLayersManage_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        LayersListSplitterValue = l_LayersListSplitterValue
    End Sub

    ''' <summary>
    ''' Passing Nothing unhooks: every layer line is disposed, the curves editor is disabled and the
    ''' field is cleared. Otherwise the control is stored, the list is rebuilt, and the effects
    ''' panel, curves editor and misc panel are bound to its active object.
    ''' </summary>
    Public Sub HookToPPPImgCtl(ByRef pPPPImgCtl As CtlPPPImager)
        If pPPPImgCtl Is Nothing Then
            ' Counts down because disposing a child removes it from the Controls collection, which
            ' would make a forward loop skip entries.
            For l_CtlIndex As Integer = Me.PanleLayersList.Controls.Count - 1 To 0 Step -1
                Me.PanleLayersList.Controls(l_CtlIndex).Dispose()
            Next l_CtlIndex
            Me.PanleLayersList.Controls.Clear()

            Me.CtlEditCurvesSet1.DisableControl()

            l_ActiveLayersPPPImgCtl = Nothing
        Else
            ' Stored before RefreshLayersListView because that method reads the layers through
            ' this field.
            l_ActiveLayersPPPImgCtl = pPPPImgCtl
            Call RefreshLayersListView()

            Me.CtlEffectsPanel1.HookToPPPImgCtl(pPPPImgCtl)
            Me.CtlEditCurvesSet1.LinkToPPPCurvesSet(pPPPImgCtl.ActiveVObjRef.VObjEffects.EffectsCurvesSet, False, False, _
                                             pPPPImgCtl.ActiveVObjRef.VObjEffects.CurvesSet_Enabled)
            UpdateMiscPanel()
        End If
    End Sub

    ''' <summary>
    ''' Reuses the existing line controls: the pool grows or shrinks to the layer count, then every
    ''' line is refilled. Layer I (1-based) is shown by the control at index RowCount - I, so with 3
    ''' layers, layer 3 sits at index 0 at the top and layer 1 at index 2.
    ''' </summary>
    Public Sub RefreshLayersListView()
        Dim l_ActiveFrame As ClsPPPImageHolder
        Dim I, RowCount, TCount As Integer
        Dim NewPPPLine As CtlSingleLayerLine

        l_ActiveLayersPPPImgCtl.GetActiveFrame(l_ActiveFrame)
        If Not l_ActiveFrame Is Nothing Then
            ' With no layers the existing lines are left untouched and nothing is refilled.
            If l_ActiveFrame.GetLayersCount = 0 Then Exit Sub

            If l_ActiveFrame.GetLayersCount <> PanleLayersList.Controls.Count Then
                If l_ActiveFrame.GetLayersCount > PanleLayersList.Controls.Count Then
                    TCount = l_ActiveFrame.GetLayersCount - PanleLayersList.Controls.Count
                    For I = 1 To TCount
                        NewPPPLine = New CtlSingleLayerLine
                        NewPPPLine.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                        NewPPPLine.Left = 4
                        ' 4 px margin on each side gives the 8; another 16 px is kept free when
                        ' the vertical scrollbar is showing.
                        If PanleLayersList.VerticalScroll.Visible = True Then
                            NewPPPLine.Width = PanleLayersList.Width - 8 - 16
                        Else
                            NewPPPLine.Width = PanleLayersList.Width - 8
                        End If

                        ' New lines stay hidden until the fill loop below has filled them and made
                        ' them visible.
                        NewPPPLine.Visible = False
                        PanleLayersList.Controls.Add(NewPPPLine)

                        NewPPPLine = Nothing
                    Next I

                    ' TCount is reused for the row height of the first control, and every line is
                    ' restacked at 5 + index * height; with height 40 the tops are 5, 45, 85. This
                    ' assumes all lines share one height.
                    TCount = PanleLayersList.Controls(0).Height
                    For I = 0 To PanleLayersList.Controls.Count - 1
                        PanleLayersList.Controls(I).Top = 5 + I * TCount
                    Next I
                Else
                    ' Surplus lines are taken from the end of the collection and disposed one by
                    ' one.
                    TCount = PanleLayersList.Controls.Count - l_ActiveFrame.GetLayersCount
                    For I = 1 To TCount
                        Dim l_RemovedLine As Control = PanleLayersList.Controls(PanleLayersList.Controls.Count - 1)
                        PanleLayersList.Controls.Remove(l_RemovedLine)
                        l_RemovedLine.Dispose()
                    Next I
                End If

            End If

            RowCount = l_ActiveFrame.GetLayersCount
            For I = 1 To RowCount
                Dim l_LayerVObj As Cls2010VectorialObject = l_ActiveLayersPPPImgCtl.GetLayerVObjRef(I)
                Dim l_SinglePPPLine = CType(PanleLayersList.Controls(RowCount - I), CtlSingleLayerLine)

                ' Lines are reused across refreshes, so every handler is removed before being
                ' added again; this leaves one subscription per event per line instead of one more
                ' after each refresh.
                RemoveHandler l_SinglePPPLine.LayerActivated, AddressOf CtlSingleLayerLine_LayerActivated
                RemoveHandler l_SinglePPPLine.GroupButtonClicked, AddressOf CtlSingleLayerLine_GroupButtonClicked

                RemoveHandler l_SinglePPPLine.Opacity_ChangeStarted, AddressOf CtlSingleLayerLine_Opacity_ChangeStarted
                RemoveHandler l_SinglePPPLine.Opacity_Changing, AddressOf CtlSingleLayerLine_Opacity_Changing
                RemoveHandler l_SinglePPPLine.Opacity_ChangeEnded, AddressOf CtlSingleLayerLine_Opacity_ChangeEnded

                RemoveHandler l_SinglePPPLine.Opacity_SetNewValue, AddressOf CtlSingleLayerLine_Opacity_SetNewValue

                RemoveHandler l_SinglePPPLine.LayerVisiblityChanged, AddressOf CtlSingleLayerLine_LayerVisiblityChanged
                RemoveHandler l_SinglePPPLine.LayerMaskLockModeChanged, AddressOf CtlSingleLayerLine_LayerMaskLockModeChanged
                RemoveHandler l_SinglePPPLine.LayerAlphaMaskEnabledChanged, AddressOf CtlSingleLayerLine_LayerAlphaMaskEnabledChanged
                RemoveHandler l_SinglePPPLine.LayerBlendModeChanged, AddressOf CtlSingleLayerLine_LayerBlendModeChanged

                ' Both True flags also refresh the layer image and mask previews, as
                ' RefreshObjectLineView names them.
                l_SinglePPPLine.FillLineInfo(l_LayerVObj, Me.l_ActiveLayersPPPImgCtl, True, True)

                ' This name is the key by which RefreshObjectLineView,
                ' UpdateLayersListSpecificPropery and EnsureActiveLayerLineVisibility find a
                ' layer's line.
                l_SinglePPPLine.Name = "Ctl_" & l_LayerVObj.VobjInnerCollection_KeyID

                AddHandler l_SinglePPPLine.LayerActivated, AddressOf CtlSingleLayerLine_LayerActivated
                AddHandler l_SinglePPPLine.GroupButtonClicked, AddressOf CtlSingleLayerLine_GroupButtonClicked

                AddHandler l_SinglePPPLine.Opacity_ChangeStarted, AddressOf CtlSingleLayerLine_Opacity_ChangeStarted
                AddHandler l_SinglePPPLine.Opacity_Changing, AddressOf CtlSingleLayerLine_Opacity_Changing
                AddHandler l_SinglePPPLine.Opacity_ChangeEnded, AddressOf CtlSingleLayerLine_Opacity_ChangeEnded

                AddHandler l_SinglePPPLine.Opacity_SetNewValue, AddressOf CtlSingleLayerLine_Opacity_SetNewValue

                AddHandler l_SinglePPPLine.LayerVisiblityChanged, AddressOf CtlSingleLayerLine_LayerVisiblityChanged
                AddHandler l_SinglePPPLine.LayerMaskLockModeChanged, AddressOf CtlSingleLayerLine_LayerMaskLockModeChanged
                AddHandler l_SinglePPPLine.LayerAlphaMaskEnabledChanged, AddressOf CtlSingleLayerLine_LayerAlphaMaskEnabledChanged
                AddHandler l_SinglePPPLine.LayerBlendModeChanged, AddressOf CtlSingleLayerLine_LayerBlendModeChanged

                If l_SinglePPPLine.Visible = False Then l_SinglePPPLine.Visible = True

                l_SinglePPPLine = Nothing
                l_LayerVObj = Nothing
            Next I

            'Now make sure that the active object is visible.
            'the problem is that the active object can be hided

            l_ActiveFrame = Nothing
            ' Runs after all lines are filled and named so the active layer's line can be found by
            ' name.
            Call EnsureActiveLayerLineVisibility()

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list from scratch: the panel is hidden, all lines are removed, and a new line
    ''' is created and wired for each layer, top layer first, with tops accumulated from each line's
    ''' height.
    ''' </summary>
    Public Sub RefreshLayersListView_SRC19082014()
        Dim l_ActiveFrame As ClsPPPImageHolder

        Dim I As Integer

        Dim NewPPPLine As CtlSingleLayerLine

        Dim StartTopValue As Long
        Dim StartWidthValue As Long

        PanleLayersList.Visible = False
        PanleLayersList.Controls.Clear()

        l_ActiveLayersPPPImgCtl.GetActiveFrame(l_ActiveFrame)
        StartTopValue = 5
        ' Walking down from the top layer adds the highest layer first, so it ends up at control
        ' index 0.
        For I = l_ActiveFrame.GetLayersCount To 1 Step -1
            Dim l_LayerVObj As Cls2010VectorialObject = l_ActiveLayersPPPImgCtl.GetLayerVObjRef(I)

            NewPPPLine = New CtlSingleLayerLine
            NewPPPLine.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            NewPPPLine.Left = 4

            ' Width is taken from the panel only for the first line; each later line copies the
            ' width of the line added before it.
            If I = l_ActiveFrame.GetLayersCount Then
                StartWidthValue = PanleLayersList.Width - 8
            End If

            NewPPPLine.Width = StartWidthValue
            NewPPPLine.Top = StartTopValue

            NewPPPLine.FillLineInfo(l_LayerVObj, Me.l_ActiveLayersPPPImgCtl, True, True)

            NewPPPLine.Name = "Ctl_" & l_LayerVObj.VobjInnerCollection_KeyID

            StartTopValue += NewPPPLine.Height

            PanleLayersList.Controls.Add(NewPPPLine)

            StartWidthValue = NewPPPLine.Width

            AddHandler NewPPPLine.LayerActivated, AddressOf CtlSingleLayerLine_LayerActivated
            AddHandler NewPPPLine.GroupButtonClicked, AddressOf CtlSingleLayerLine_GroupButtonClicked

            AddHandler NewPPPLine.Opacity_ChangeStarted, AddressOf CtlSingleLayerLine_Opacity_ChangeStarted
            AddHandler NewPPPLine.Opacity_Changing, AddressOf CtlSingleLayerLine_Opacity_Changing
            AddHandler NewPPPLine.Opacity_ChangeEnded, AddressOf CtlSingleLayerLine_Opacity_ChangeEnded

            AddHandler NewPPPLine.Opacity_SetNewValue, AddressOf CtlSingleLayerLine_Opacity_SetNewValue

            AddHandler NewPPPLine.LayerVisiblityChanged, AddressOf CtlSingleLayerLine_LayerVisiblityChanged
            AddHandler NewPPPLine.LayerMaskLockModeChanged, AddressOf CtlSingleLayerLine_LayerMaskLockModeChanged
            AddHandler NewPPPLine.LayerAlphaMaskEnabledChanged, AddressOf CtlSingleLayerLine_LayerAlphaMaskEnabledChanged
            AddHandler NewPPPLine.LayerBlendModeChanged, AddressOf CtlSingleLayerLine_LayerBlendModeChanged

            NewPPPLine = Nothing
            l_LayerVObj = Nothing
        Next I

        l_ActiveFrame = Nothing
        PanleLayersList.Visible = True

        Call EnsureActiveLayerLineVisibility()
    End Sub

    ''' <summary>
    ''' Finds the layer's line by name and refills it with the chosen preview refreshes. Any
    ''' exception during lookup or cast ends the call quietly, and a layer without a line is skipped
    ''' because the keyed lookup then returns Nothing.
    ''' </summary>
    Public Sub RefreshObjectLineView(ByRef l_VObj As Cls2010VectorialObject, Optional ByVal RefreshLayerImage As Boolean = True, Optional ByVal RefreshLayerMask As Boolean = True)
        Dim l_SingleLineCtl As CtlSingleLayerLine = Nothing
        Try
            l_SingleLineCtl = CType(PanleLayersList.Controls.Item("Ctl_" & l_VObj.VobjInnerCollection_KeyID), CtlSingleLayerLine)
        Catch ex As Exception
            Exit Sub
        End Try
        If Not l_SingleLineCtl Is Nothing Then
            l_SingleLineCtl.FillLineInfo(l_VObj, Me.l_ActiveLayersPPPImgCtl, RefreshLayerImage, RefreshLayerMask)
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the curves editor to the active object's curves set and enabled state whenever the
    ''' image control asks for it.
    ''' </summary>
    Private Sub l_ActiveLayersPPPImgCtl_CurvesPanelNeedsRefresh() Handles l_ActiveLayersPPPImgCtl.CurvesPanelNeedsRefresh
        Me.CtlEditCurvesSet1.LinkToPPPCurvesSet(l_ActiveLayersPPPImgCtl.ActiveVObjRef.VObjEffects.EffectsCurvesSet, False, False, _
                                         l_ActiveLayersPPPImgCtl.ActiveVObjRef.VObjEffects.CurvesSet_Enabled)

    End Sub

    ''' <summary>
    ''' A new active object needs both the curves editor and the misc panel rebound to it.
    ''' </summary>
    Private Sub l_ActiveLayersPPPImgCtl_ActiveObjectChanged() Handles l_ActiveLayersPPPImgCtl.ActiveObjectChanged
        Me.CtlEditCurvesSet1.LinkToPPPCurvesSet(l_ActiveLayersPPPImgCtl.ActiveVObjRef.VObjEffects.EffectsCurvesSet, False, False, _
                                         l_ActiveLayersPPPImgCtl.ActiveVObjRef.VObjEffects.CurvesSet_Enabled)

        Call UpdateMiscPanel()
    End Sub

    ''' <summary>
    ''' Only the misc panel depends on the active object's mask.
    ''' </summary>
    Private Sub l_ActiveLayersPPPImgCtl_ActiveObjectMaskChanged() Handles l_ActiveLayersPPPImgCtl.ActiveObjectMaskChanged
        Call UpdateMiscPanel()
    End Sub

    ''' <summary>
    ''' Selection changes rebind the curves editor but leave the misc panel as it is.
    ''' </summary>
    Private Sub l_ActiveLayersPPPImgCtl_SelectedAreaChanged() Handles l_ActiveLayersPPPImgCtl.SelectedAreaChanged
        Me.CtlEditCurvesSet1.LinkToPPPCurvesSet(l_ActiveLayersPPPImgCtl.ActiveVObjRef.VObjEffects.EffectsCurvesSet, False, False, _
                                         l_ActiveLayersPPPImgCtl.ActiveVObjRef.VObjEffects.CurvesSet_Enabled)
    End Sub

    ''' <summary>
    ''' Both this and the object count change take the full rebuild path, which also adds or removes
    ''' line controls.
    ''' </summary>
    Private Sub l_ActiveLayersPPPImgCtl_FullyRefreshAllLayerList() Handles l_ActiveLayersPPPImgCtl.FullyRefreshAllLayerList
        Call RefreshLayersListView()
    End Sub

    Private Sub l_ActiveLayersPPPImgCtl_TotalObjectsCountChanged() Handles l_ActiveLayersPPPImgCtl.TotalObjectsCountChanged
        Call RefreshLayersListView()
    End Sub

    ''' <summary>
    ''' A render changes the layer's look, so both previews are refreshed.
    ''' </summary>
    Private Sub l_ActiveLayersPPPImgCtl_ObjectWasRender(ByRef l_RenderedObject As Cls2010VectorialObject) Handles l_ActiveLayersPPPImgCtl.ObjectWasRender
        RefreshObjectLineView(l_RenderedObject, True, True)
    End Sub

    ''' <summary>
    ''' Info changes refresh only the line's text and state, skipping the image and mask previews.
    ''' </summary>
    Private Sub l_ActiveLayersPPPImgCtl_ObjectInfoChanged(ByRef l_RenderedObject As Cls2010VectorialObject) Handles l_ActiveLayersPPPImgCtl.ObjectInfoChanged
        RefreshObjectLineView(l_RenderedObject, False, False)
    End Sub

    ''' <summary>
    ''' Only records the flags and starts the timer, so several requests before the next tick
    ''' collapse into one pass that uses the flags of the latest request.
    ''' </summary>
    Private Sub l_ActiveLayersPPPImgCtl_RefreshAllLayersProperties(ByVal RefreshLayerImage As Boolean, ByVal RefreshLayerMask As Boolean) Handles l_ActiveLayersPPPImgCtl.RefreshAllLayersProperties
        Timer_RefreshPrevImage = RefreshLayerImage
        Timer_RefreshPrevMask = RefreshLayerMask
        Timer_RefreshAllLayersProperties.Enabled = True
    End Sub

    ''' <summary>
    ''' The timer is stopped first, so each burst of requests gives one pass; the pass walks the
    ''' layers from the top down, refreshes each line, then scrolls to the active line and updates
    ''' the effects panel.
    ''' </summary>
    Private Sub Timer_RefreshAllLayersProperties_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_RefreshAllLayersProperties.Tick
        Dim l_ActiveFrame As ClsPPPImageHolder

        Dim I As Long

        Timer_RefreshAllLayersProperties.Enabled = False

        l_ActiveLayersPPPImgCtl.GetActiveFrame(l_ActiveFrame)
        For I = l_ActiveFrame.GetLayersCount To 1 Step -1
            Dim l_LayerVObj As Cls2010VectorialObject = l_ActiveLayersPPPImgCtl.GetLayerVObjRef(I)
            RefreshObjectLineView(l_LayerVObj, Timer_RefreshPrevImage, Timer_RefreshPrevMask)
            l_LayerVObj = Nothing
        Next I

        l_ActiveFrame = Nothing

        Call EnsureActiveLayerLineVisibility()
        Call UpdateEffectsPanel()

        ' Resetting to True makes a pass that starts the timer without new flags refresh both
        ' previews.
        Timer_RefreshPrevImage = True
        Timer_RefreshPrevMask = True

    End Sub

    Public Sub UpdateEffectsPanel()
        Me.CtlEffectsPanel1.UpdatePanelControls()
    End Sub

    ''' <summary>
    ''' Combo handlers are detached while values load, so setting SelectedIndex here does not raise
    ''' ObjectCommonPropertiesChanged back to the host; they are reattached at the end.
    ''' </summary>
    Public Sub UpdateMiscPanel()
        RemoveHandler CmbClipingsRenderTiming.SelectedIndexChanged, AddressOf CmbClipingsRenderTiming_SelectedIndexChanged
        RemoveHandler CmbAlphaMaskRenderTiming.SelectedIndexChanged, AddressOf CmbAlphaMaskRenderTiming_SelectedIndexChanged

        LblLayerType.Text = "Type: " & l_ActiveLayersPPPImgCtl.ActiveVObjRef.ObjectType_Extended_ViewName

        ChkLinkToStylePicker.Checked = l_ActiveLayersPPPImgCtl.ActiveVObjRef.LinkVObjToStylePicker

        ' The stored timing is used directly as the combo index; the handlers below map index 0
        ' and 1 to the two timing choices.
        CmbClipingsRenderTiming.SelectedIndex = l_ActiveLayersPPPImgCtl.ActiveVObjRef.RenderClipingsTiming
        ' Mask settings are shown only when the object has an alpha mask and a mask style;
        ' otherwise the no-mask labels replace them.
        If l_ActiveLayersPPPImgCtl.ActiveVObjRef.ObjectHaveAlphaMask = True And Not l_ActiveLayersPPPImgCtl.ActiveVObjRef.AlphaMaskStyle Is Nothing Then

            CmbAlphaMaskRenderTiming.SelectedIndex = l_ActiveLayersPPPImgCtl.ActiveVObjRef.RenderAlphaMaskTiming
            ' The object's style is cloned into the picker's active style, then the preview is
            ' redrawn to show it.
            l_ActiveLayersPPPImgCtl.ActiveVObjRef.AlphaMaskStyle.CloneStyleTo(CtlAlphaMaskStylePicker1.ActiveStyle)
            CtlAlphaMaskStylePicker1.RefreshStylePreview()

            Me.LblLayerHasNoMask.Visible = False
            Me.LblCreateNewLayerMask.Visible = False
            CmbAlphaMaskRenderTiming.Visible = True
            CtlAlphaMaskStylePicker1.Visible = True
        Else
            Me.LblLayerHasNoMask.Visible = True
            Me.LblCreateNewLayerMask.Visible = True
            CmbAlphaMaskRenderTiming.Visible = False
            CtlAlphaMaskStylePicker1.Visible = False
        End If

        AddHandler CmbClipingsRenderTiming.SelectedIndexChanged, AddressOf CmbClipingsRenderTiming_SelectedIndexChanged
        AddHandler CmbAlphaMaskRenderTiming.SelectedIndexChanged, AddressOf CmbAlphaMaskRenderTiming_SelectedIndexChanged
    End Sub

    Private Sub l_ActiveLayersPPPImgCtl_LayersListUpadateSpecificPropery(ByVal ProperyToUpdate As SingleLayerPropertyType) Handles l_ActiveLayersPPPImgCtl.LayersListUpadateSpecificPropery
        Call UpdateLayersListSpecificPropery(ProperyToUpdate)
    End Sub

    ''' <summary>
    ''' Bound to Click rather than CheckedChanged, so the programmatic Checked assignment in
    ''' UpdateMiscPanel does not push the value back to the image control.
    ''' </summary>
    Private Sub ChkLinkToStylePicker_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkLinkToStylePicker.Click
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            l_ActiveLayersPPPImgCtl.SetObjectsLinkToStylePicker(ChkLinkToStylePicker.Checked, True)
        End If
    End Sub

    ''' <summary>
    ''' If the active object has no line yet, nothing is scrolled or focused.
    ''' </summary>
    Private Sub EnsureActiveLayerLineVisibility()
        Dim CurLinkCntrol As System.Windows.Forms.Control = PanleLayersList.Controls.Item("Ctl_" & l_ActiveLayersPPPImgCtl.ActiveVObjRef.VobjInnerCollection_KeyID)
        If Not CurLinkCntrol Is Nothing Then
            PanleLayersList.ScrollControlIntoView(CurLinkCntrol)
            CurLinkCntrol.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Maps a line back to its layer through the key the line holds, looked up in the active frame.
    ''' </summary>
    Private Function GetLayerLine_RelatedPPPImageObj(ByRef l_LayerLineCtl As CtlSingleLayerLine) As Cls2010VectorialObject
        Dim l_ActiveFrame As ClsPPPImageHolder

        l_ActiveLayersPPPImgCtl.GetActiveFrame(l_ActiveFrame)
        GetLayerLine_RelatedPPPImageObj = l_ActiveFrame.GetLayerRef(l_LayerLineCtl.Related_VObjInnerClcKey)
        l_ActiveFrame = Nothing
    End Function

    Public Sub RestoreFocus()

    End Sub

    ''' <summary>
    ''' Updates one property on every line without refilling it. Lines are found by name, and the
    ''' empty Catch skips any layer whose line is missing or whose update throws, so one bad line
    ''' does not stop the rest.
    ''' </summary>
    Public Sub UpdateLayersListSpecificPropery(ByVal ProperyToUpdate As SingleLayerPropertyType)
        Dim l_ActiveFrame As ClsPPPImageHolder

        Dim I As Integer

        l_ActiveLayersPPPImgCtl.GetActiveFrame(l_ActiveFrame)
        For I = l_ActiveFrame.GetLayersCount To 1 Step -1

            With l_ActiveLayersPPPImgCtl.GetLayerVObjRef(I)
                Dim l_SinglePPPLine As CtlSingleLayerLine = Nothing

                Try
                    l_SinglePPPLine = CType(PanleLayersList.Controls.Item("Ctl_" & .VobjInnerCollection_KeyID), CtlSingleLayerLine)

                    Select Case ProperyToUpdate
                        Case SingleLayerPropertyType.LayerName
                            ' A name change refills the line's info with both preview refreshes
                            ' turned off.
                            l_SinglePPPLine.FillLineInfo(l_ActiveLayersPPPImgCtl.GetLayerVObjRef(I), Me.l_ActiveLayersPPPImgCtl, False, False)

                        Case SingleLayerPropertyType.LayerOpacity
                            l_SinglePPPLine.Opacity = .FillOpacity

                        Case SingleLayerPropertyType.LayerVisiblility
                            l_SinglePPPLine.LayerIsVisible = .Visible

                        Case SingleLayerPropertyType.LayerMaskLockMode
                            l_SinglePPPLine.LayerMaskLockMode = .MaskLockMode

                        Case SingleLayerPropertyType.LayerAlphaMaskEnable
                            l_SinglePPPLine.AlphaMaskEnabled = .ObjectAlphaMaskEnabled

                        Case SingleLayerPropertyType.LayerBlendMode
                            l_SinglePPPLine.LayerBlendMode = .BlendMode
                    End Select

                Catch ex As Exception

                End Try

                l_SinglePPPLine = Nothing

            End With
        Next I

        l_ActiveFrame = Nothing
    End Sub

    ''' <summary>
    ''' Selection follows a click on a layer line; the extra-selection flag is True only when Ctrl
    ''' alone or Shift alone is held, since each comparison is made before the Or.
    ''' </summary>
    Private Sub CtlSingleLayerLine_LayerActivated(ByRef l_LayerLineCtl As CtlSingleLayerLine)
        Dim l_ActiveFrame As ClsPPPImageHolder

        'Select the right frame
        l_ActiveLayersPPPImgCtl.GetActiveFrame(l_ActiveFrame)
        ' With nothing selected, the current active object is selected first, so it belongs to the
        ' selection before the clicked layer is selected.
        If l_ActiveLayersPPPImgCtl.SelectedObjectsCount = 0 Then
            l_ActiveLayersPPPImgCtl.SelectObjectsByIndex(l_ActiveFrame.GetObjectIndex(l_ActiveLayersPPPImgCtl.ActiveVObjRef), ModifierKeys = Keys.Control Or ModifierKeys = Keys.Shift, True, True, True, True)
        End If


        l_ActiveLayersPPPImgCtl.SelectObjectsByIndex(l_ActiveFrame.GetObjectIndex(GetLayerLine_RelatedPPPImageObj(l_LayerLineCtl)), ModifierKeys = Keys.Control Or ModifierKeys = Keys.Shift, True, True, True, True)

        ' Only a layer that ends up selected after the click becomes the active object.
        If GetLayerLine_RelatedPPPImageObj(l_LayerLineCtl).Selected Then
            l_ActiveLayersPPPImgCtl.SetActiveObject(GetLayerLine_RelatedPPPImageObj(l_LayerLineCtl), True, True)

        End If

        l_ActiveLayersPPPImgCtl.RefreshView(True)

        l_ActiveFrame = Nothing

    End Sub

    ''' <summary>
    ''' Clears any selection, makes the line's layer the active object, redraws the view, then
    ''' queues a deferred refresh of every line without image or mask previews.
    ''' </summary>
    Private Sub CtlSingleLayerLine_GroupButtonClicked(ByRef l_LayerLineCtl As CtlSingleLayerLine)
        Dim l_ActiveFrame As ClsPPPImageHolder

        'Select the right frame
        l_ActiveLayersPPPImgCtl.GetActiveFrame(l_ActiveFrame)

        If l_ActiveLayersPPPImgCtl.SelectedObjectsCount > 0 Then l_ActiveLayersPPPImgCtl.DeselectAllObjectsAndGroups(True, False, True)
        l_ActiveLayersPPPImgCtl.SetActiveObject(GetLayerLine_RelatedPPPImageObj(l_LayerLineCtl), True, True)

        l_ActiveLayersPPPImgCtl.RefreshView(True)

        l_ActiveLayersPPPImgCtl_RefreshAllLayersProperties(False, False)
    End Sub

#Region "Opacity Slider Change"
    ''' <summary>
    ''' An opacity drag is bracketed in history: a B entry with no command at the start and an A
    ''' entry carrying the final value at the end, while the steps in between apply only deltas.
    ''' </summary>
    Private Sub CtlSingleLayerLine_Opacity_ChangeStarted(ByVal l_StartOpacityValue As Integer)
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            StartOpacity = l_StartOpacityValue
            l_ActiveLayersPPPImgCtl.AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, "Opacity Change", Nothing, False)
        End If
    End Sub

    Private Sub CtlSingleLayerLine_Opacity_Changing(ByVal l_CurOpacityValue As Integer)
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            ' The delta is taken against the previous value and StartOpacity is then moved
            ' forward, so each step applies only its own change.
            l_ActiveLayersPPPImgCtl.ChangeObjectOpacityByDelta(l_CurOpacityValue - StartOpacity, True, False)
            StartOpacity = l_CurOpacityValue
        End If
    End Sub

    Private Sub CtlSingleLayerLine_Opacity_ChangeEnded(ByVal l_EndOpacityValue As Integer)
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand

            ' The action command carries the final opacity value, with no intermediate values.
            l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerOpacity, l_EndOpacityValue)
            l_ActiveLayersPPPImgCtl.AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Opacity Change", l_ActionCommand, False)

            l_ActionCommand = Nothing
        End If
    End Sub

#End Region
    ''' <summary>
    ''' A direct value set, outside a drag, goes to the image control in one call.
    ''' </summary>
    Private Sub CtlSingleLayerLine_Opacity_SetNewValue(ByVal l_NewOpacityValue As Integer)
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then l_ActiveLayersPPPImgCtl.SetObjectOpacity(l_NewOpacityValue, True, True)
    End Sub

    ''' <summary>
    ''' Each line setting below is forwarded to the image control with the same pair of True flags.
    ''' </summary>
    Private Sub CtlSingleLayerLine_LayerVisiblityChanged(ByVal l_NewVisibilityValue As Boolean)
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then l_ActiveLayersPPPImgCtl.SetObjectVisibility(l_NewVisibilityValue, True, True)
    End Sub

    Private Sub CtlSingleLayerLine_LayerMaskLockModeChanged(ByVal l_NewLockMaskValue As MaskLockOptions)
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then l_ActiveLayersPPPImgCtl.SetObjectMaskLockMode(l_NewLockMaskValue, True, True)
    End Sub

    Private Sub CtlSingleLayerLine_LayerAlphaMaskEnabledChanged(ByVal l_AlphaMaskEnabledValue As Boolean)
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then l_ActiveLayersPPPImgCtl.SetObjectAlphaMaskMode(l_AlphaMaskEnabledValue, True, True)
    End Sub
    Private Sub CtlSingleLayerLine_LayerBlendModeChanged(ByVal l_NewBlendMode As VObj_BlendMode)
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then l_ActiveLayersPPPImgCtl.SetObjectBlendMode(l_NewBlendMode, True, True)
    End Sub


    ''' <summary>
    ''' Group is enabled when at least one group is selected; Ungroup is enabled for two or more
    ''' ungrouped objects, two or more groups, or exactly one of each.
    ''' </summary>
    Private Sub RefreshToolbarButtons()
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            If l_ActiveLayersPPPImgCtl.SelectedGroupsCount > 0 Then
                TSBtnGroupObjects.Enabled = True
            Else
                TSBtnGroupObjects.Enabled = False
            End If

            If l_ActiveLayersPPPImgCtl.NoneGropuedSelectedObjectsCount > 1 Or
                        l_ActiveLayersPPPImgCtl.SelectedGroupsCount > 1 Or
                        (l_ActiveLayersPPPImgCtl.NoneGropuedSelectedObjectsCount = 1 And l_ActiveLayersPPPImgCtl.SelectedGroupsCount = 1) Then

                TSBtnUngroupObjects.Enabled = True
            Else
                TSBtnUngroupObjects.Enabled = False
            End If

        End If
    End Sub

    ''' <summary>
    ''' Any exception from deleting is shown in a message box and the list is left as it was.
    ''' </summary>
    Private Sub TSBtnDeleteLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnDeleteLayer.Click
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            Try
                l_ActiveLayersPPPImgCtl.DeleteActiveAndSelectedObjects(True, True)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If
    End Sub

    Private Sub TSBtnCloneLayer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnCloneLayer.Click
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            l_ActiveLayersPPPImgCtl.CloneLayer(True, True)
        End If
    End Sub

    ''' <summary>
    ''' The new-layer menu items only raise events while a control is hooked; the host creates the
    ''' layer.
    ''' </summary>
    Private Sub MenuNewLayerFromImageFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuNewLayerFromImageFileToolStripMenuItem.Click
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            RaiseEvent CreateNewLayerFromImageFileClicked()
        End If
    End Sub

    Private Sub MenuNewLayerFromImageStockToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuNewLayerFromImageStockToolStripMenuItem.Click
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            RaiseEvent CreateFromImageStockClicked()
        End If
    End Sub

    Private Sub MenuNewLayerNewEmptyLayerToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuNewLayerNewEmptyLayerToolStripMenuItem.Click
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            RaiseEvent CreateLayerNewEmptyLayerClicked()
        End If
    End Sub

    Private Sub MenuNewLayerCustomizedToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuNewLayerCustomizedToolStripMenuItem.Click
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            RaiseEvent CreateNewLayerCustomizedClicked()
        End If
    End Sub

    ''' <summary>
    ''' This label and the toolbar button raise the same event, with no hook check.
    ''' </summary>
    Private Sub LblCreateNewLayerMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblCreateNewLayerMask.Click
        RaiseEvent CreateLayerMaskButtonClicked()
    End Sub

    Private Sub TSBtnAddAlphaMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnAddAlphaMask.Click
        RaiseEvent CreateLayerMaskButtonClicked()
    End Sub

    Private Sub TSBtnDelLayerMask_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnDelLayerMask.Click
        RaiseEvent DeleteLayerMaskButtonClicked()
    End Sub

    Private Sub TSBtnGroupObjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnGroupObjects.Click
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            l_ActiveLayersPPPImgCtl.GroupSelectedObjects(True, True)
        End If
    End Sub

    Private Sub TSBtnUngroupObjects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnUngroupObjects.Click
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            l_ActiveLayersPPPImgCtl.UnGroupSelectedObjects(True, True)
        End If
    End Sub

    ''' <summary>
    ''' The four move buttons map to the four ChangeLayerPositionAction values on the hooked
    ''' control.
    ''' </summary>
    Private Sub TSBtnMoveToTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMoveToTop.Click
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            l_ActiveLayersPPPImgCtl.ChangeObjectPotision(ChangeLayerPositionAction.MoveToTop, True, True)
        End If
    End Sub
    Private Sub TSBtnMoveUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMoveUp.Click
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            l_ActiveLayersPPPImgCtl.ChangeObjectPotision(ChangeLayerPositionAction.MoveUp, True, True)
        End If
    End Sub

    Private Sub TSBtnMoveDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMoveDown.Click
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            l_ActiveLayersPPPImgCtl.ChangeObjectPotision(ChangeLayerPositionAction.MoveDown, True, True)
        End If
    End Sub

    Private Sub TSBtnMoveToBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMoveToBottom.Click
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            l_ActiveLayersPPPImgCtl.ChangeObjectPotision(ChangeLayerPositionAction.MoveBottom, True, True)
        End If
    End Sub

    Private Sub CtlEffectsPanel1_EditEffectBtnClicked(ByVal l_EffectToEdit As VectorialEffectTypes) Handles CtlEffectsPanel1.EditEffectBtnClicked
        RaiseEvent EditEffect(l_EffectToEdit)
    End Sub

    ''' <summary>
    ''' A curve point drag starts with a B history entry without a command, paired with the A entry
    ''' added when the drag ends.
    ''' </summary>
    Private Sub CtlEditCurvesSet1_CurveSetPointMoveStarted() Handles CtlEditCurvesSet1.CurveSetPointMoveStarted
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            l_ActiveLayersPPPImgCtl.AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("Edit Object Curves", "~", "Curves"), Nothing, False)
        End If
    End Sub

    Private Sub CtlEditCurvesSet1_CurveSetPointMoveEnded() Handles CtlEditCurvesSet1.CurveSetPointMoveEnded
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then

            ' The selected objects' vectorial effects properties are captured as a script after
            ' the drag and stored in the A entry as a custom history action script.
            Dim l_Script As String = l_ActiveLayersPPPImgCtl.GetSelectedObjectsVectorialEffectsPropertiesScript(False)
            Dim l_ActionCommand As New ClsActionCommand

            l_ActionCommand.SetActionCommand("CurveSetPointMove", Replace("Edit Object Curves", "~", "Curves"), GeneralActionTypes.CustomHistoryActionSctipt, l_Script, ExecuteActionMode.DefAutoExecute, 115)
            l_Script = ""

            l_ActiveLayersPPPImgCtl.AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, Replace("Edit Object Curves", "~", "Curves"), l_ActionCommand, False)

            l_ActionCommand = Nothing
        End If
    End Sub

    ''' <summary>
    ''' During a drag the curve is applied with False; a completed change below passes True.
    ''' </summary>
    Private Sub CtlEditCurvesSet1_CurveSetPointMoving(ByRef l_CurveSet As ClsPPPCurvesSet) Handles CtlEditCurvesSet1.CurveSetPointMoving
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            l_ActiveLayersPPPImgCtl.SetAddVectorialCurve(l_CurveSet, False)
        End If
    End Sub

    Private Sub CtlEditCurvesSet1_CurveSetChanged(ByRef l_CurveSet As ClsPPPCurvesSet) Handles CtlEditCurvesSet1.CurveSetChanged
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            l_ActiveLayersPPPImgCtl.SetAddVectorialCurve(l_CurveSet, True)
        End If
    End Sub

    Private Sub CtlEditCurvesSet1_CurvesSetEnabledChanged(ByVal CurvesSetEnable As Boolean) Handles CtlEditCurvesSet1.CurvesSetEnabledChanged
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            l_ActiveLayersPPPImgCtl.EnableVectorialEffect(VectorialEffectTypes.Curves, CurvesSetEnable, False, True)
        End If
    End Sub

    ''' <summary>
    ''' On OK a fresh curves set with default settings is created, filled from the chosen .pcrvs
    ''' file and applied; the ByRef argument lets the caller see it. Any failure sets the argument
    ''' to Nothing, and the folder is remembered only after success.
    ''' </summary>
    Private Sub CtlEditCurvesSet1_BtnLoadClicked(ByRef l_EditedCurveSet As ClsPPPCurvesSet) Handles CtlEditCurvesSet1.BtnLoadClicked
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            Dim l_OFD As New OpenFileDialog

            l_OFD.Filter = FilterMsg_CurvesSet & "|*.pcrvs"
            l_OFD.InitialDirectory = AppLayerVectorialCurvesPath
            l_OFD.Title = DialogTitle_OpenCurvesSet

            If l_OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    l_EditedCurveSet = New ClsPPPCurvesSet("Custom Curves Set", _
                                                              "Default Curve", _
                                                              PPPCommonCurveTypes.CustomCurve, _
                                                              PPPCustomCurveChannel.RGB_Channel, _
                                                              PPPCustomCurveChannel.RGB_Channel, _
                                                              0.5F, _
                                                              True, _
                                                              Nothing)
                    l_EditedCurveSet.LoadCurvesSet(l_OFD.FileName)

                    l_ActiveLayersPPPImgCtl.SetAddVectorialCurve(l_EditedCurveSet, True)
                    AppLayerVectorialCurvesPath = FileIO.FileSystem.GetParentPath(l_OFD.FileName)
                Catch ex As Exception
                    l_EditedCurveSet = Nothing
                End Try
            End If
        End If
    End Sub

    Private Sub CtlEditCurvesSet1_BtnSaveClicked(ByRef l_EditedCurveSet As ClsPPPCurvesSet) Handles CtlEditCurvesSet1.BtnSaveClicked
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            Dim l_OFD As New SaveFileDialog

            l_OFD.Filter = FilterMsg_CurvesSet & "|*.pcrvs"
            l_OFD.InitialDirectory = AppLayerVectorialCurvesPath
            l_OFD.Title = DialogTitle_SaveCurvesSet
            l_OFD.OverwritePrompt = True

            If l_OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
                Try
                    ' The set is named after the file without its extension: if GetFileExt gives
                    ' "pcrvs" for "Warm.pcrvs", the length is 10 - 5 - 1 = 4, which keeps "Warm".
                    l_EditedCurveSet.CurvesSetName = Mid(FileIO.FileSystem.GetName(l_OFD.FileName), 1, Len(FileIO.FileSystem.GetName(l_OFD.FileName)) - Len(GetFileExt(FileIO.FileSystem.GetName(l_OFD.FileName))) - 1)
                    ' Any exception from saving is shown to the user, and the folder is remembered only
                    ' after a successful save.
                    l_EditedCurveSet.SaveCurveSet(l_OFD.FileName)
                    AppLayerVectorialCurvesPath = FileIO.FileSystem.GetParentPath(l_OFD.FileName)
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passes the graph splitter position straight through to the curves editor.
    ''' </summary>
    Public Property GraphSplitterValue() As Integer
        Get
            Return Me.CtlEditCurvesSet1.GraphSplitterValue
        End Get
        Set(ByVal Value As Integer)
            Me.CtlEditCurvesSet1.GraphSplitterValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the value first, then applies it with SplitterMoved detached, so the
    ''' programmatic move does not write back; if applying throws, the stored value is kept for the
    ''' next resize.
    ''' </summary>
    Public Property LayersListSplitterValue() As Integer
        Get
            Return l_LayersListSplitterValue
        End Get
        Set(ByVal Value As Integer)
            l_LayersListSplitterValue = Value
            Try
                RemoveHandler SplitContainer1.SplitterMoved, AddressOf SplitContainer1_SplitterMoved
                SplitContainer1.SplitterDistance = l_LayersListSplitterValue
                AddHandler SplitContainer1.SplitterMoved, AddressOf SplitContainer1_SplitterMoved
            Catch ex As Exception

            End Try

        End Set
    End Property

    ''' <summary>
    ''' Both mouse-up and SplitterMoved record the distance the user chose, so the next resize
    ''' restores it.
    ''' </summary>
    Private Sub SplitContainer1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitContainer1.MouseUp
        l_LayersListSplitterValue = SplitContainer1.SplitterDistance
    End Sub

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
        l_LayersListSplitterValue = SplitContainer1.SplitterDistance
    End Sub

#Region "Objects Tabs Resize"
    ''' <summary>
    ''' The curves editor fills its tab apart from 25 px at the bottom.
    ''' </summary>
    Private Sub TabPage1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage1.Resize
        CtlEditCurvesSet1.Left = 0
        CtlEditCurvesSet1.Top = 0
        CtlEditCurvesSet1.Width = TabPage1.Width
        CtlEditCurvesSet1.Height = TabPage1.Height - 25
    End Sub

    ''' <summary>
    ''' The effects panel has a fixed width of 285; on a tab 400 high it is 375 high, but at 285 or
    ''' less it stays 260 high.
    ''' </summary>
    Private Sub TabPage2_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage2.Resize
        Me.CtlEffectsPanel1.Left = 0
        Me.CtlEffectsPanel1.Top = 2
        Me.CtlEffectsPanel1.Width = 285
        If TabPage2.Height > 285 Then
            Me.CtlEffectsPanel1.Height = TabPage2.Height - 25
        Else
            Me.CtlEffectsPanel1.Height = 260
        End If

    End Sub

    ''' <summary>
    ''' The misc group is 115 high at top 2, and the mask group starts 2 px below it at 119; on a
    ''' tab 300 high it gets 300 - 115 - 28 = 157, and never less than 10.
    ''' </summary>
    Private Sub TabPage3_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage3.Resize

        GBLayerMisc1.Left = 0
        GBLayerMisc1.Top = 2
        GBLayerMisc1.Width = TabPage3.Width
        GBLayerMisc1.Height = 115

        GBAlphaMaskMisc1.Left = 0
        GBAlphaMaskMisc1.Top = GBLayerMisc1.Height + GBLayerMisc1.Top + 2
        GBAlphaMaskMisc1.Width = TabPage3.Width
        GBAlphaMaskMisc1.Height = Math.Max(TabPage3.Height - GBLayerMisc1.Height - 28, 10)
    End Sub
#End Region

#Region "Misc - Properties"
    ''' <summary>
    ''' Index 0 means effects render before clipping and 1 after; any other index, such as -1,
    ''' raises nothing, and the host applies the change.
    ''' </summary>
    Private Sub CmbClipingsRenderTiming_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Select Case CmbClipingsRenderTiming.SelectedIndex
            Case 0
                RaiseEvent ObjectCommonPropertiesChanged(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SetLayerEffectsRenderTiming_RenderBeforeClip)

            Case 1
                RaiseEvent ObjectCommonPropertiesChanged(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SetLayerEffectsRenderTiming_RenderAfterClip)
        End Select


    End Sub

    ''' <summary>
    ''' Index 0 renders the alpha mask before effects and 1 after; other indices raise nothing.
    ''' </summary>
    Private Sub CmbAlphaMaskRenderTiming_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Select Case CmbAlphaMaskRenderTiming.SelectedIndex
            Case 0
                RaiseEvent ObjectCommonPropertiesChanged(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SetAlphaMaskRenderTiming_RenderBeforeEffects)

            Case 1
                RaiseEvent ObjectCommonPropertiesChanged(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SetAlphaMaskRenderTiming_RenderAfterEffects)
        End Select

    End Sub

    ''' <summary>
    ''' A changed style and a newly selected style are applied the same way.
    ''' </summary>
    Private Sub CtlAlphaMaskStylePicker1_StyleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlAlphaMaskStylePicker1.StyleChanged
        SetNewAlphaMask()
    End Sub

    Private Sub CtlAlphaMaskStylePicker1_NewStyleSelected(ByRef l_NewStyle As Cls2010Styles) Handles CtlAlphaMaskStylePicker1.NewStyleSelected
        SetNewAlphaMask()
    End Sub

    ''' <summary>
    ''' Applies the picker's active style as the object's alpha mask, using the timing combo index
    ''' cast to ObjectItemRenderTiming, then redraws the view; the hourglass object lives only for
    ''' the length of the call.
    ''' </summary>
    Private Sub SetNewAlphaMask()
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            Dim Hourg As ClsHourGlass
            Hourg = New ClsHourGlass

            l_ActiveLayersPPPImgCtl.SetObjectAlphaMask(CtlAlphaMaskStylePicker1.ActiveStyle, CType(CmbAlphaMaskRenderTiming.SelectedIndex, ObjectItemRenderTiming), True, True, False)
            Me.l_ActiveLayersPPPImgCtl.RefreshView(False)
            Hourg = Nothing
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Layer info editing is left to the hooked control.
    ''' </summary>
    Private Sub TSBtnItemInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnItemInfo.Click
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            l_ActiveLayersPPPImgCtl.EditActiveLayerInfo()
        End If
    End Sub

    ''' <summary>
    ''' Merging is done by the hooked control for the selected layers, with the same pair of True
    ''' flags as the other toolbar actions.
    ''' </summary>
    Private Sub TSBtnMergeLayers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMergeLayers.Click
        If Not l_ActiveLayersPPPImgCtl Is Nothing Then
            l_ActiveLayersPPPImgCtl.MergeAndFlatSelectedLayers(True, True)
        End If
    End Sub


    ''' <summary>
    ''' Maps straight onto collapsing the splitter's second panel, and reading it returns that
    ''' collapsed state.
    ''' </summary>
    Public Property HideCurvesEffectAndMiscPanels() As Boolean
        Get
            Return Me.SplitContainer1.Panel2Collapsed
        End Get
        Set(ByVal Value As Boolean)
            Me.SplitContainer1.Panel2Collapsed = Value
        End Set
    End Property
End Class
