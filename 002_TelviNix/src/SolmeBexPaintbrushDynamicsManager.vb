' Edits the dynamic properties of a paint brush, or of a dynamic properties set on its own,
' through a checked property list and a settings panel. Either entry method stores its target in
' the fields and fills the list. Selecting the first item then drives RefreshSelectedProperty,
' which copies the selected property's values into the controls. Control events write back into
' that same property object, found by the list's selected index, and the value controls call
' AutoEnableDynamics, which switches the property and the whole set on and redraws the panel. The
' check box, combo box and list-check handlers are attached only inside RefreshSelectedProperty,
' so they stay inactive until the first property has been shown.
Imports IEvolution2.IEvolutionBase

Public Class SolmeBexPaintbrushDynamicsManager
#Region "Paintbrush"
    Dim l_InEditBrush As ClsPaintBrush

#End Region

    ''' <summary>
    ''' The set being edited; SelectedDynamicProperty and most handlers go through it, so an entry
    ''' method must have set it before any control event fires.
    ''' </summary>
    Dim l_InEditSet As ClsPaintBrushDynamicPropertiesSet
    Dim EditBrushMode As Boolean = False
    ''' <summary>
    ''' Shows the interval controls because only a brush carries interval settings; a null brush, or
    ''' a brush without a set, is ignored and the editor keeps its previous target.
    ''' </summary>
    Public Sub EditBrushDynamicPropertiesSet(ByRef l_PaintBrush As ClsPaintBrush)
        If l_PaintBrush IsNot Nothing Then
            If l_PaintBrush.BrushDynamicProperties IsNot Nothing Then
                LblIntervals.Visible = True
                CmbIntervalsMode.Visible = True
                SolmeBexBrushIntervals.Visible = True
                EditBrushMode = True
                ' Keeping the brush lets RefreshSelectedProperty and the interval handlers read
                ' and write its interval mode and value.
                l_InEditBrush = l_PaintBrush
                l_InEditSet = l_PaintBrush.BrushDynamicProperties
                ResetControlView()
            End If
        End If
    End Sub


    ''' <summary>
    ''' A set alone has no brush, so the interval controls of an earlier brush are hidden and
    ''' the brush is let go.
    ''' </summary>
    Public Sub EditDynamicPropertiesSet(ByRef l_PropertiesSet As ClsPaintBrushDynamicPropertiesSet)
        If l_PropertiesSet IsNot Nothing Then
            LblIntervals.Visible = False
            CmbIntervalsMode.Visible = False
            SolmeBexBrushIntervals.Visible = False
            EditBrushMode = False
            l_InEditBrush = Nothing
            l_InEditSet = l_PropertiesSet
            ResetControlView()
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds the list with one checked or unchecked entry per property, in collection order, so
    ''' list row i matches collection item i + 1. A missing or empty property collection leaves the
    ''' list as it was.
    ''' </summary>
    Private Sub ResetControlView()
        If l_InEditSet IsNot Nothing Then
            If l_InEditSet.DynamicProperties IsNot Nothing Then
                If l_InEditSet.DynamicProperties.Count > 0 Then
                    LstProperties.Items.Clear()
                    For i = 1 To l_InEditSet.DynamicProperties.Count
                        Dim P As ClsPaintBrushDynamicProperty = l_InEditSet.DynamicProperties.Item(i)
                        LstProperties.Items.Add(P.DynamicProperyName, P.PropertyEnabled)
                        P = Nothing
                    Next
                    ' Clear left no selection, so setting index 0 always raises
                    ' SelectedIndexChanged, which fills the settings panel for the first property.
                    LstProperties.SelectedIndex = 0
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Converts the list's 0-based index to the collection's 1-based one; for example, the third
    ''' row (index 2) gives Item(3). With no selection (index -1), the function returns Nothing.
    ''' </summary>
    Private Function SelectedDynamicProperty() As ClsPaintBrushDynamicProperty
        If LstProperties.SelectedIndex >= 0 Then
            Return l_InEditSet.DynamicProperties.Item(LstProperties.SelectedIndex + 1)
        End If
    End Function


    Private Sub LstProperties_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LstProperties.SelectedIndexChanged
        RefreshSelectedProperty()
    End Sub
    ''' <summary>
    ''' Any new state other than Unchecked, Indeterminate included, enables the property, and it is
    ''' written to the selected property.
    ''' </summary>
    Private Sub LstProperties_ItemCheck(sender As Object, e As ItemCheckEventArgs)
        If LstProperties.SelectedIndex >= 0 Then
            SelectedDynamicProperty.PropertyEnabled = IIf(e.NewValue = CheckState.Unchecked, False, True)
        End If
    End Sub
    ''' <summary>
    ''' Handlers are detached while values are pushed into the controls, so setting a control
    ''' neither writes the same value back nor calls AutoEnableDynamics, which would recurse into
    ''' this method. Removing a handler that is not attached, as on the first call, does nothing.
    ''' With RefreshCurve False, the curve editor stays hooked as it is.
    ''' </summary>
    Private Sub RefreshSelectedProperty(Optional RefreshCurve As Boolean = True)
        RemoveHandler ChkEnableBrushDynamics.CheckedChanged, AddressOf ChkEnableBrushDynamics_CheckedChanged
        RemoveHandler ChkContinuesMode.CheckedChanged, AddressOf ChkContinuesMode_CheckedChanged
        RemoveHandler CmbIntervalsMode.SelectedIndexChanged, AddressOf CmbIntervalsMode_SelectedIndexChanged
        RemoveHandler LstProperties.ItemCheck, AddressOf LstProperties_ItemCheck
        RemoveHandler CmbCyclingMode.SelectedIndexChanged, AddressOf CmbCyclingMode_SelectedIndexChanged
        RemoveHandler CmbApplyTo.SelectedIndexChanged, AddressOf CmbApplyTo_SelectedIndexChanged

        ' For example, a property named Size gives "Size Property Settings:".
        GBPropertySetting.Text = Replace("~ Property Settings:", "~", SelectedDynamicProperty.DynamicProperyName)
        ChkEnableBrushDynamics.Checked = l_InEditSet.DynamicsEnabled
        ChkContinuesMode.Checked = l_InEditSet.ProperyCyclingContinuesMode
        ' Interval mode and value exist only on a brush, so in set-only mode these hidden controls
        ' are not updated.
        If l_InEditBrush IsNot Nothing Then
            CmbIntervalsMode.SelectedIndex = l_InEditBrush.BrushIntervalMode
            SolmeBexBrushIntervals.Value = l_InEditBrush.BrushIntervals
        End If
        ' Interval mode index 0 disables the interval value; any higher index enables it.
        SolmeBexBrushIntervals.Enabled = IIf(CmbIntervalsMode.SelectedIndex > 0, True, False)
        CmbCyclingMode.SelectedIndex = SelectedDynamicProperty.ProperyCyclingMode
        CmbApplyTo.SelectedIndex = SelectedDynamicProperty.ApplyDynamicMode
        CtlDistanceCycle.Value = SelectedDynamicProperty.DistanceCycle
        CtlRandomChange.Value = SelectedDynamicProperty.PropertyRandomCahnge
        CtlStrokeChange.Value = SelectedDynamicProperty.StrokeChangePre
        CtlStrokeRandomChange.Value = SelectedDynamicProperty.StrokeRandomChangePre
        If RefreshCurve Then
            CtlPPPCurveEdit1.HookToPPPCustomCurve(SelectedDynamicProperty.pCurve, True)
        End If
        ' Both tildes are replaced, so Size gives "Size Dynamic Change (Size/Distance)".
        GBGraph.Text = Replace("~ Dynamic Change (~/Distance)", "~", SelectedDynamicProperty.DynamicProperyName)
        ' Syncs the list check, which AutoEnableDynamics may have just turned on; ItemCheck is
        ' detached here, so this does not write back.
        LstProperties.SetItemChecked(LstProperties.SelectedIndex, SelectedDynamicProperty.PropertyEnabled)
        LblApplyTo.Visible = SelectedDynamicProperty.Enable_ApplyDynamicMode
        CmbApplyTo.Visible = SelectedDynamicProperty.Enable_ApplyDynamicMode

        AddHandler CmbApplyTo.SelectedIndexChanged, AddressOf CmbApplyTo_SelectedIndexChanged
        AddHandler ChkContinuesMode.CheckedChanged, AddressOf ChkContinuesMode_CheckedChanged
        AddHandler CmbIntervalsMode.SelectedIndexChanged, AddressOf CmbIntervalsMode_SelectedIndexChanged
        AddHandler CmbCyclingMode.SelectedIndexChanged, AddressOf CmbCyclingMode_SelectedIndexChanged
        AddHandler LstProperties.ItemCheck, AddressOf LstProperties_ItemCheck
        AddHandler ChkEnableBrushDynamics.CheckedChanged, AddressOf ChkEnableBrushDynamics_CheckedChanged
    End Sub

    Private Sub ChkEnableBrushDynamics_CheckedChanged(sender As Object, e As EventArgs)
        l_InEditSet.DynamicsEnabled = ChkEnableBrushDynamics.Checked
    End Sub
    Private Sub ChkContinuesMode_CheckedChanged(sender As Object, e As EventArgs)
        l_InEditSet.ProperyCyclingContinuesMode = ChkContinuesMode.Checked
    End Sub
    ''' <summary>
    ''' l_InEditBrush is set only in brush mode, the only mode in which the interval controls are
    ''' shown.
    ''' </summary>
    Private Sub CmbIntervalsMode_SelectedIndexChanged(sender As Object, e As EventArgs)
        l_InEditBrush.BrushIntervalMode = CmbIntervalsMode.SelectedIndex
        SolmeBexBrushIntervals.Enabled = IIf(CmbIntervalsMode.SelectedIndex > 0, True, False)
    End Sub
    Private Sub SolmeBexBrushIntervals_PopupNewValueSelected(l_NewValue As Single) Handles SolmeBexBrushIntervals.PopupNewValueSelected
        l_InEditBrush.BrushIntervals = l_NewValue
    End Sub

    Private Sub CmbCyclingMode_SelectedIndexChanged(sender As Object, e As EventArgs)
        SelectedDynamicProperty.ProperyCyclingMode = CmbCyclingMode.SelectedIndex
        AutoEnableDynamics()
    End Sub
    Private Sub CmbApplyTo_SelectedIndexChanged(sender As Object, e As EventArgs)
        SelectedDynamicProperty.ApplyDynamicMode = CmbApplyTo.SelectedIndex
        AutoEnableDynamics()
    End Sub


    ''' <summary>
    ''' A stable curve update copies the edited curve into the selected property's curve without
    ''' auto-enabling, while the end of a point move below also enables dynamics.
    ''' </summary>
    Private Sub CtlPPPCurveEdit1_CurveUpdatedStable(ByRef ChangedCurve As ClsPPPCustomCurve) Handles CtlPPPCurveEdit1.CurveUpdatedStable
        ChangedCurve.CloneTo(SelectedDynamicProperty.pCurve)
    End Sub
    Private Sub CtlPPPCurveEdit1_CurvePointMoveEnded2(ByRef ChangedCurve As ClsPPPCustomCurve) Handles CtlPPPCurveEdit1.CurvePointMoveEnded2
        ChangedCurve.CloneTo(SelectedDynamicProperty.pCurve)
        AutoEnableDynamics()
    End Sub

    ''' <summary>
    ''' The end of a drag and a newly selected value both commit to the same field, so either way of
    ''' changing the control is saved. The same pairing repeats for the random, stroke and
    ''' stroke-random controls.
    ''' </summary>
    Private Sub CtlDistanceCycle_ScrollEnded(EndValue As Single) Handles CtlDistanceCycle.ScrollEnded
        SelectedDynamicProperty.DistanceCycle = EndValue
        AutoEnableDynamics()
    End Sub
    Private Sub CtlDistanceCycle_UserSelectedNewValue(l_NewSelectedValue As Single) Handles CtlDistanceCycle.UserSelectedNewValue
        SelectedDynamicProperty.DistanceCycle = l_NewSelectedValue
        AutoEnableDynamics()
    End Sub


    Private Sub CtlRandomChange_ScrollEnded(EndValue As Single) Handles CtlRandomChange.ScrollEnded
        SelectedDynamicProperty.PropertyRandomCahnge = EndValue
        AutoEnableDynamics()
    End Sub
    Private Sub CtlRandomChangeUserSelectedNewValue(l_NewSelectedValue As Single) Handles CtlRandomChange.UserSelectedNewValue
        SelectedDynamicProperty.PropertyRandomCahnge = l_NewSelectedValue
        AutoEnableDynamics()
    End Sub

    Private Sub CtlStrokeChange_ScrollEnded(EndValue As Single) Handles CtlStrokeChange.ScrollEnded
        SelectedDynamicProperty.StrokeChangePre = EndValue
        AutoEnableDynamics()
    End Sub
    Private Sub CtlStrokeChangeUserSelectedNewValue(l_NewSelectedValue As Single) Handles CtlStrokeChange.UserSelectedNewValue
        SelectedDynamicProperty.StrokeChangePre = l_NewSelectedValue
        AutoEnableDynamics()
    End Sub

    Private Sub CtlStrokeRandomChange_ScrollEnded(EndValue As Single) Handles CtlStrokeRandomChange.ScrollEnded
        SelectedDynamicProperty.StrokeRandomChangePre = EndValue
        AutoEnableDynamics()
    End Sub
    Private Sub CtlStrokeRandomChangeUserSelectedNewValue(l_NewSelectedValue As Single) Handles CtlStrokeRandomChange.UserSelectedNewValue
        SelectedDynamicProperty.StrokeRandomChangePre = l_NewSelectedValue
        AutoEnableDynamics()
    End Sub

    ''' <summary>
    ''' Any value change turns the edited property and the whole set on. It then refreshes the panel
    ''' without re-hooking the curve editor, so the list check and enable box show the new state.
    ''' </summary>
    Private Sub AutoEnableDynamics()
        SelectedDynamicProperty.PropertyEnabled = True
        l_InEditSet.DynamicsEnabled = True
        RefreshSelectedProperty(False)
    End Sub

    ''' <summary>
    ''' Reset takes defaults from a freshly constructed set and copies its property at the same
    ''' position into the selected one. This relies on a new set listing its properties in the same
    ''' order as the edited one.
    ''' </summary>
    Private Sub BtnResetProperty_Click(sender As Object, e As EventArgs) Handles BtnResetProperty.Click
        If MsgBox("Are you sure you want to reset?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Dim W As ClsPaintBrushDynamicProperty = SelectedDynamicProperty()
            Dim l_DYSet As New ClsPaintBrushDynamicPropertiesSet()
            l_DYSet.DynamicProperties.Item(LstProperties.SelectedIndex + 1).CloneTo(W)
            ' A full refresh, curve included, so the editor shows the reset curve.
            RefreshSelectedProperty()
        End If
    End Sub
End Class
