' Runs a dialog that previews and applies a raster effect on the image held by
' l_ActivePPPImageControlPoiner, with the action chosen by l_UserInterfaceRasterAction. Every
' slider, combo, checkbox, color, style and mask change ends in PreformRasterActionPreview. That
' method restarts TimerPreformPreview, so a burst of edits yields one preview; the tick then reads
' all the controls and passes them to ApplyRasterActionPreview. The noise-reduction custom filter
' first waits on a second timer, TimerSlowFunctionsRefresh, which then arms the preview timer.
' Layout helpers reshape the form per action by hiding sliders, resizing, or placing browser and
' editor controls over GBoxProperties. OK sends the same set of values to ApplyRasterAction and
' hides the form, while Cancel refreshes the view and hides it.
Partial Public Class DlgRasterActions1
    Inherits System.Windows.Forms.Form


#Region "U/I Code"

    Private Sub TimerSlowFunctionsRefresh_Tick(sender As Object, e As EventArgs) Handles TimerSlowFunctionsRefresh.Tick
        Dim l_ClsHourGlass As New ClsHourGlass
        ' The timer fires once per restart. Disabling it first keeps a long preview from being
        ' followed by repeated ticks.
        TimerSlowFunctionsRefresh.Enabled = False
        ' This only arms the regular preview timer, so the noise filter waits for both timers in
        ' turn before it renders.
        PreformRasterActionPreview()
    End Sub

    Private Sub ChkAutoProof_CheckedChanged(sender As System.Object, e As System.EventArgs)
        ' The tick checks this box before doing any work, so previews stop entirely while it is
        ' unchecked. Unchecking also refreshes the control's view without a preview.
        If Not ChkAutoProof.Checked Then
            l_ActivePPPImageControlPoiner.RefreshView(False)
        Else
            PreformRasterActionPreview()
        End If
    End Sub

    Private Sub CmbFuncMode_SelectedIndexChanged(sender As Object, e As EventArgs)
        ' Without the named premium feature, the combo is put back to its default index and no
        ' preview is scheduled.
        If Not l_ActivePPPImageControlPoiner.IsPremiumFeatureEnabled("FunctionModeRunOnMask") Then
            CmbFuncMode.SelectedIndex = DefCmbFuncMode_SelectedIndex
            Exit Sub
        End If
        PreformRasterActionPreview()
    End Sub

    Private Sub Chk_CheckedChanged(sender As System.Object, e As System.EventArgs)
        PreformRasterActionPreview()
    End Sub

    Private Sub CmbExtraMode_SelectedIndexChanged(sender As Object, e As EventArgs)
        PreformRasterActionPreview()
    End Sub

    Private Sub CommonColorPicker_UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color) _
    Handles CommonColorPicker.UserSelectedNewColor, CommonColorPicker.UserSelectedNewColor_DoubleClick
        ' For these three actions, sliders 1 to 3 hold the color's red, green and blue channels.
        ' For example, picking (200, 100, 50) sets them to 200, 100 and 50.
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Colorize _
                Or l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Metalize _
                Or l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Duotone Then
            CtlCombSilderParam1.Value = l_NewColor.R
            CtlCombSilderParam2.Value = l_NewColor.G
            CtlCombSilderParam3.Value = l_NewColor.B
        End If
        ' NeonLight keeps its color in sliders 4 to 6 rather than 1 to 3.
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.NeonLight Then
            CtlCombSilderParam4.Value = l_NewColor.R
            CtlCombSilderParam5.Value = l_NewColor.G
            CtlCombSilderParam6.Value = l_NewColor.B
        End If
        PreformRasterActionPreview()
    End Sub

    Private Sub CommonStylePicker_NewStyleSelected(ByRef l_NewStyle As Cls2010Styles) Handles _
        CommonStylePicker.NewStyleSelected
        ' Only the listed actions take the picked style as their special parameter. For any other
        ' action, AdditionalFunctionSpecialParms keeps whatever it already held.
        Select Case l_UserInterfaceRasterAction
            Case CtlPPPImager.RasterActionType.CustomColorReplace,
                 CtlPPPImager.RasterActionType.SepiaToningCustom,
                 CtlPPPImager.RasterActionType.ConversionToDoutone,
                 CtlPPPImager.RasterActionType.ConversionToColor1,
                 CtlPPPImager.RasterActionType.ReflectionCurves,
                 CtlPPPImager.RasterActionType.ColorCurves
                ' The field is cleared first, so CloneStyleTo receives Nothing as its ByRef target
                ' rather than the previously picked style.
                AdditionalFunctionSpecialParms = Nothing
                l_NewStyle.CloneStyleTo(AdditionalFunctionSpecialParms)
        End Select
        PreformRasterActionPreview()
    End Sub

    Private Sub PicColorReplaceSrc_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs)
        ' Clicking the source picture samples a color only when the action is ColorReplace.
        If l_UserInterfaceRasterAction <> CtlPPPImager.RasterActionType.ColorReplace Then Exit Sub
        Try
            ' Mouse coordinates are in control space. They match image pixels only when the image
            ' is drawn unscaled from the top-left corner. A missing image or a point outside the
            ' bitmap throws, and the catch below ignores it, so the click does nothing.
            CommonColorPicker.SelectedColor = CType(CType(sender, PictureBox).Image, Bitmap).GetPixel(e.X, e.Y)
            PreformRasterActionPreview()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FullCmbWaveMode(ByRef l_Cmb As System.Windows.Forms.ComboBox, Optional IncludeIdelMode As Boolean = True)
        ' Each entry is written as "label=value". The label is shown in the combo, and the value
        ' is later read back as a Double through ClsPPPComboItem.Value and passed on as a mode
        ' number.
        Dim l_WaveModeStr = Split("None=0,Sinus=1,Cosinus=2,Squared (1)=1000,Squared (2)=2000,Triangular=3000,Zig Zag=4000", ",")
        l_Cmb.Items.Clear()
        ' When IncludeIdelMode is False, the loop starts at index 1 and drops the first entry.
        ' Here that is "None=0", so the list then begins with Sinus (1).
        For i = CInt(IIf(IncludeIdelMode, 0, 1)) To UBound(l_WaveModeStr)
            Dim l_Wavemode() As String = Split(l_WaveModeStr(i), "=")
            Dim l_NewItem As New ClsPPPComboItem(l_Wavemode(0), l_Wavemode(1))
            l_Cmb.Items.Add(l_NewItem)
            l_NewItem = Nothing
        Next i
    End Sub

    Private Sub FillCmbLensMode(ByRef l_Cmb As System.Windows.Forms.ComboBox, Optional IncludeIdelMode As Boolean = True)
        ' The same "label=value" scheme is used here. With IncludeIdelMode False, only "Focal
        ' Radius" with value 1 remains.
        Dim l_WaveModeStr = Split("Entire Image=0,Focal Radius=1", ",")
        l_Cmb.Items.Clear()
        For i = CInt(IIf(IncludeIdelMode, 0, 1)) To UBound(l_WaveModeStr)
            Dim l_Wavemode() As String = Split(l_WaveModeStr(i), "=")
            Dim l_NewItem As New ClsPPPComboItem(l_Wavemode(0), l_Wavemode(1))
            l_Cmb.Items.Add(l_NewItem)
            l_NewItem = Nothing
        Next i
    End Sub

    Private Sub FillCmbInterpulationFilter(ByRef l_Cmb As System.Windows.Forms.ComboBox, Optional IncludeIdelMode As Boolean = True)
        Dim l_InterpulationFilter = Split("Nearest Neighbor=5,Low=1,High=2,Bilinear=3,Bicubic=4,HQ Bilinear=6,HQ Bicubic=7", ",")
        l_Cmb.Items.Clear()
        ' Starting at 1 drops the first entry, which here is "Nearest Neighbor=5" and not a
        ' zero-valued mode.
        For i = CInt(IIf(IncludeIdelMode, 0, 1)) To UBound(l_InterpulationFilter)
            Dim l_Wavemode() As String = Split(l_InterpulationFilter(i), "=")
            Dim l_NewItem As New ClsPPPComboItem(l_Wavemode(0), l_Wavemode(1))
            l_Cmb.Items.Add(l_NewItem)
            l_NewItem = Nothing
        Next i
    End Sub

    Private Sub FillCmbFilterQuality(ByRef l_Cmb As System.Windows.Forms.ComboBox, Optional IncludeIdelMode As Boolean = True)
        ' The labels run from 1 to 6, but the values they carry do not rise in the same order. For
        ' example, "2" carries 5 and "3" carries 3, so code should read Value and not rely on the
        ' index.
        Dim l_FilterQuality = Split("1 (Lowest)=-1,2=5,3=3,4=4,5=6,6 (Highest)=7", ",")
        l_Cmb.Items.Clear()
        For i = CInt(IIf(IncludeIdelMode, 0, 1)) To UBound(l_FilterQuality)
            Dim l_Wavemode() As String = Split(l_FilterQuality(i), "=")
            Dim l_NewItem As New ClsPPPComboItem(l_Wavemode(0), l_Wavemode(1))
            l_Cmb.Items.Add(l_NewItem)
            l_NewItem = Nothing
        Next i
    End Sub

    Private Sub SetOneParmsLayout(HeightOffset As Integer, Optional ByVal SetSlider1_Location As Boolean = True)
        CtlCombSilderParam2.Visible = False
        CtlCombSilderParam3.Visible = False
        If SetSlider1_Location Then
            ' Slider 1 moves into slider 2's slot, so the one visible slider takes that position.
            CtlCombSilderParam1.Top = CtlCombSilderParam2.Top
        End If
    End Sub

    Private Sub SetTwoParmsLayout()
        CtlCombSilderParam3.Visible = False
        ' This spaces two sliders at one third and two thirds of the group box, each centred on
        ' its line. With a box height of 300 and a slider height of 40, the tops come out at 80
        ' and 180.
        CtlCombSilderParam1.Top = CInt(GBoxProperties.Height / 3 - CtlCombSilderParam1.Height / 2)
        CtlCombSilderParam2.Top = CInt(2 * GBoxProperties.Height / 3 - CtlCombSilderParam2.Height / 2)
    End Sub

    Private Sub Set4ParmsLayout(HeightOffset As Integer)
        ' Each multi-parameter layout sets a fixed form height less HeightOffset and shows the
        ' extra sliders. It does not reposition them.
        Me.Height = 280 - HeightOffset
        CtlCombSilderParam4.Visible = True
    End Sub

    Private Sub Set5ParmsLayout(HeightOffset As Integer)
        Me.Height = 350 - HeightOffset
        CtlCombSilderParam4.Visible = True

        CtlCombSilderParam5.Visible = True
    End Sub

    Private Sub Set6ParmsLayout(HeightOffset As Integer)
        Me.Height = 350 - HeightOffset
        CtlCombSilderParam4.Visible = True

        CtlCombSilderParam5.Visible = True
        CtlCombSilderParam6.Visible = True
    End Sub


    Private Sub SetTransformations_4ParmsLayout(HeightOffset As Integer)
        Me.Height = 300 - HeightOffset
        CtlCombSilderParam4.Visible = True

        ' ChkHQ takes ChkLink's position, so the two boxes share one spot on the form.
        ChkHQ.Left = ChkLink.Left
        ChkHQ.Top = ChkLink.Top
        ChkHQ.Visible = True
        ' Index 2 needs at least three items in CmbFuncMode, or the assignment throws
        ' ArgumentOutOfRangeException. If the change handler is wired, the assignment also raises
        ' it.
        CmbFuncMode.SelectedIndex = 2
    End Sub

    Private Sub SetTransformations_5ParmsLayout(HeightOffset As Integer)
        Me.Height = 350 - HeightOffset
        CtlCombSilderParam4.Visible = True

        CtlCombSilderParam5.Visible = True
        ChkHQ.Left = ChkLink.Left
        ChkHQ.Top = ChkLink.Top
        ChkHQ.Visible = True
        CmbFuncMode.SelectedIndex = 2
    End Sub

    Private Sub SetTransformations_6ParmsLayout(HeightOffset As Integer)
        Me.Height = 380 - HeightOffset
        CtlCombSilderParam4.Visible = True

        CtlCombSilderParam5.Visible = True
        CtlCombSilderParam6.Visible = True
        ChkHQ.Left = ChkLink.Left
        ChkHQ.Top = ChkLink.Top
        ChkHQ.Visible = True
        ' All three transformation layouts end by forcing the same function mode, index 2.
        CmbFuncMode.SelectedIndex = 2
    End Sub


    Private Sub SetPPPConvolutionFilter_LayoutA1(HeightOffset As Integer)
        Me.Width = 650
        Me.Height = 500 - HeightOffset
        CtlCombSilderParam1.Visible = False
        CtlCombSilderParam2.Visible = False
        CtlCombSilderParam3.Visible = False
        ' In this variant the browser sits inside GBoxProperties with a 10-pixel side margin and a
        ' 20-pixel top margin. Anchoring on all four sides makes it follow the box when the box is
        ' resized.
        CtlFunctionsBrowser = New CtlCustomFunctionsBrowser
        CtlFunctionsBrowser.Left = 10
        CtlFunctionsBrowser.Top = 20
        CtlFunctionsBrowser.Width = GBoxProperties.Width - 20
        CtlFunctionsBrowser.Height = GBoxProperties.Height - 35
        CtlFunctionsBrowser.Anchor = CType(AnchorStyles.Left + AnchorStyles.Right +
            AnchorStyles.Top + AnchorStyles.Bottom, System.Windows.Forms.AnchorStyles)
        CtlFunctionsBrowser.Visible = True
        GBoxProperties.Controls.Add(CtlFunctionsBrowser)
    End Sub

    Private Sub SetPPPConvolutionFilter_Layout(HeightOffset As Integer)
        Me.Width = 650
        Me.Height = 500 - HeightOffset
        CtlCombSilderParam1.Visible = False
        CtlCombSilderParam2.Visible = False
        CtlCombSilderParam3.Visible = False
        ' Here the browser and the filter editor are both placed on the form itself, over the
        ' exact rectangle of GBoxProperties, and the group box is hidden. The editor starts
        ' hidden, so the browser is what shows first.
        CtlFunctionsBrowser = New CtlCustomFunctionsBrowser
        CtlFunctionsBrowser.Left = GBoxProperties.Left
        CtlFunctionsBrowser.Top = GBoxProperties.Top
        CtlFunctionsBrowser.Width = GBoxProperties.Width
        CtlFunctionsBrowser.Height = GBoxProperties.Height
        ' The browser copies the group box's anchor. ChkAdvanced_CheckedChanged later keeps the
        ' two in step.
        CtlFunctionsBrowser.Anchor = GBoxProperties.Anchor
        CtlFunctionsBrowser.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        CtlFunctionsBrowser.Visible = True
        Me.Controls.Add(CtlFunctionsBrowser)
        CtlFunctionFilterEditor = New CtlConvolutionFilterEditor
        CtlFunctionFilterEditor.Left = GBoxProperties.Left
        CtlFunctionFilterEditor.Top = GBoxProperties.Top
        CtlFunctionFilterEditor.Width = GBoxProperties.Width
        CtlFunctionFilterEditor.Height = GBoxProperties.Height
        CtlFunctionFilterEditor.Anchor = CType(AnchorStyles.Left + AnchorStyles.Right +
            AnchorStyles.Top + AnchorStyles.Bottom, AnchorStyles)
        CtlFunctionFilterEditor.Visible = False
        Me.Controls.Add(CtlFunctionFilterEditor)
        GBoxProperties.Visible = False
    End Sub

    Private Sub SetPPPColorsCurvesSets_Layout(HeightOffset As Integer)
        Me.Width = 500
        Me.Height = 500 - HeightOffset
        CtlCombSilderParam1.Visible = False
        CtlCombSilderParam2.Visible = False
        CtlCombSilderParam3.Visible = False

        CtlFunctionsBrowser = New CtlCustomFunctionsBrowser
        CtlFunctionsBrowser.Left = GBoxProperties.Left
        CtlFunctionsBrowser.Top = GBoxProperties.Top
        CtlFunctionsBrowser.Width = GBoxProperties.Width
        CtlFunctionsBrowser.Height = GBoxProperties.Height
        CtlFunctionsBrowser.Anchor = GBoxProperties.Anchor
        CtlFunctionsBrowser.BorderStyle = Windows.Forms.BorderStyle.FixedSingle
        CtlFunctionsBrowser.Visible = True
        Me.Controls.Add(CtlFunctionsBrowser)

        ' CurveSetGB takes the place of GBoxProperties. It starts hidden, while the functions
        ' browser over the same area is visible.
        CurveSetGB = New GroupBox
        CurveSetGB.Left = GBoxProperties.Left
        CurveSetGB.Top = GBoxProperties.Top
        CurveSetGB.Width = GBoxProperties.Width
        CurveSetGB.Height = GBoxProperties.Height
        CurveSetGB.Anchor = CType(AnchorStyles.Left + AnchorStyles.Right +
            AnchorStyles.Top + AnchorStyles.Bottom, System.Windows.Forms.AnchorStyles)
        CurveSetGB.Text = "Curves Set Properties"
        CurveSetGB.Visible = False

        CtlFunctionCurvesSetEditor = New CtlEditCurvesSet
        CtlFunctionCurvesSetEditor.Left = 10
        CtlFunctionCurvesSetEditor.Top = 20
        CtlFunctionCurvesSetEditor.Width = CurveSetGB.Width - 20
        CtlFunctionCurvesSetEditor.Height = CurveSetGB.Height - 30
        CtlFunctionCurvesSetEditor.Anchor = CType(AnchorStyles.Left + AnchorStyles.Right +
            AnchorStyles.Top + AnchorStyles.Bottom, System.Windows.Forms.AnchorStyles)
        CtlFunctionCurvesSetEditor.ShowEnableCurveSetBox = False
        CtlFunctionCurvesSetEditor.ShowLoadCurvesSetButton = False
        ' The property receives the string form of False.
        CtlFunctionCurvesSetEditor.SaveInputBoxModeMode = CStr(False)

        CtlFunctionCurvesSetEditor.Visible = True
        CurveSetGB.Controls.Add(CtlFunctionCurvesSetEditor)
        Me.Controls.Add(CurveSetGB)
        GBoxProperties.Visible = False
    End Sub

    Private Sub ChkLink_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Only checking the box copies slider 1 into sliders 2 and 3 and schedules a preview;
        ' unchecking leaves the values as they are.
        If ChkLink.Checked Then
            CtlCombSilderParam2.Value = CtlCombSilderParam1.Value
            CtlCombSilderParam3.Value = CtlCombSilderParam1.Value
            PreformRasterActionPreview()
        End If
    End Sub

    Private Sub CtlCombSilderParam_UserScrollsValues(ByVal l_NewSelectedValue As Single) Handles CtlCombSilderParam1.UserScrollsValues, CtlCombSilderParam2.UserScrollsValues, CtlCombSilderParam3.UserScrollsValues, CtlCombSilderParam4.UserScrollsValues, CtlCombSilderParam5.UserScrollsValues, CtlCombSilderParam6.UserScrollsValues
        ' During a live drag, the noise-reduction custom filter never links values, so each slider
        ' moves on its own.
        Select Case l_UserInterfaceRasterAction
            Case CtlPPPImager.RasterActionType.PPPNoiseReduction1Custom_Filter
                Exit Sub
        End Select
        ' With linking on, dragging any slider mirrors its value into all six sliders, including
        ' hidden ones.
        If Not ChkLink.Checked Then Exit Sub
        SetLinkedValues(l_NewSelectedValue)
    End Sub

    Private Sub CtlCombSilderParam_UserScrollsValuesStable(ByVal l_NewSelectedValue As Single) Handles CtlCombSilderParam1.UserScrollsValuesStable, CtlCombSilderParam2.UserScrollsValuesStable, CtlCombSilderParam3.UserScrollsValuesStable, CtlCombSilderParam4.UserScrollsValuesStable, CtlCombSilderParam5.UserScrollsValuesStable, CtlCombSilderParam6.UserScrollsValuesStable, CtlCombSilderOpacity.UserScrollsValuesStable
        ' When a value settles, the slow noise filter restarts its own timer and the other actions
        ' schedule a normal preview. Opacity is handled here as well.
        Select Case l_UserInterfaceRasterAction
            Case CtlPPPImager.RasterActionType.PPPNoiseReduction1Custom_Filter
                ' Disabling and then enabling restarts the countdown, so each new value delays the
                ' slow refresh again.
                TimerSlowFunctionsRefresh.Enabled = False
                TimerSlowFunctionsRefresh.Enabled = True
            Case Else
                PreformRasterActionPreview()
        End Select
    End Sub

    ''' <summary>
    ''' This sets all six sliders whether they are visible or not, narrowing the Double to Single.
    ''' </summary>
    Private Sub SetLinkedValues(ByVal l_Value As Double)
        CtlCombSilderParam1.Value = CSng(l_Value)
        CtlCombSilderParam2.Value = CSng(l_Value)
        CtlCombSilderParam3.Value = CSng(l_Value)
        CtlCombSilderParam4.Value = CSng(l_Value)
        CtlCombSilderParam5.Value = CSng(l_Value)
        CtlCombSilderParam6.Value = CSng(l_Value)
    End Sub

    Private Sub CtlCombSilderParam_UserSelectedNewValue(ByVal l_NewSelectedValue As Single) Handles CtlCombSilderParam1.UserSelectedNewValue, CtlCombSilderParam2.UserSelectedNewValue, CtlCombSilderParam3.UserSelectedNewValue, CtlCombSilderParam4.UserSelectedNewValue, CtlCombSilderParam5.UserSelectedNewValue, CtlCombSilderParam6.UserSelectedNewValue
        ' A committed value follows the same split as a settled drag. Linking is applied before
        ' scheduling, so the preview sees the mirrored values.
        Select Case l_UserInterfaceRasterAction
            Case CtlPPPImager.RasterActionType.PPPNoiseReduction1Custom_Filter
                TimerSlowFunctionsRefresh.Enabled = False
                TimerSlowFunctionsRefresh.Enabled = True
            Case Else
                If ChkLink.Checked Then
                    SetLinkedValues(l_NewSelectedValue)
                End If
                PreformRasterActionPreview()
        End Select
    End Sub

    Private Sub CtlCombSilderOpacity_UserSelectedNewValue(l_NewSelectedValue As Single) Handles CtlCombSilderOpacity.UserSelectedNewValue
        PreformRasterActionPreview()
    End Sub

    Private Sub CmbBlendMode_SelectedIndexChanged(sender As Object, e As EventArgs)
        PreformRasterActionPreview()
    End Sub

    Private Sub PreformRasterActionPreview()
        ' Disabling and re-enabling restarts the interval, so only the last of several quick calls
        ' reaches the tick. This is the single entry point that all preview triggers share.
        TimerPreformPreview.Enabled = False
        TimerPreformPreview.Enabled = True
    End Sub

    Private Sub TimerPreformPreview_Tick(sender As Object, e As EventArgs) Handles TimerPreformPreview.Tick
        ' Stopping the timer first makes each scheduling produce exactly one preview.
        TimerPreformPreview.Enabled = False
        If ChkAutoProof.Checked Then
            Dim l_HourG As New ClsHourGlass
            Dim l_SpecialParameter As Object
            ' ColorReplace takes the picker's color as its special parameter. Every other action
            ' takes the last cloned style, which may be Nothing.
            If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.ColorReplace Then
                l_SpecialParameter = CommonColorPicker.SelectedColor
            Else
                l_SpecialParameter = AdditionalFunctionSpecialParms
            End If
            Dim l_ModeNumber As Double = 0
            Dim l_FuncExtraParm1 As Double = 0
            Dim l_FuncExtraParm2 As Double = 0
            Dim l_Inverse As Double = 0
            Dim l_HQ As Double = 0

            ' An empty combo leaves the value at 0. A populated combo needs a selected item,
            ' because SelectedItem is cast and read directly.
            If CmbFuncMode.Items.Count > 0 Then l_ModeNumber = CType(CmbFuncMode.SelectedItem, ClsPPPComboItem).Value
            If CmbExtraMode1.Items.Count > 0 Then l_FuncExtraParm1 = CType(CmbExtraMode1.SelectedItem, ClsPPPComboItem).Value
            If CmbExtraMode2.Items.Count > 0 Then l_FuncExtraParm2 = CType(CmbExtraMode2.SelectedItem, ClsPPPComboItem).Value
            ' A hidden invert box counts as not inverted.
            If ChkInvert.Visible Then
                If ChkInvert.Checked Then
                    l_Inverse = 1
                Else
                    l_Inverse = 0
                End If
            End If
            ' In high-quality mode, the ClsHourGlass object is disposed and a fresh one is created
            ' before the heavy call.
            If ChkHQ.Checked Then
                l_HQ = 1
                If Not l_HourG Is Nothing Then
                    l_HourG.Dispose()
                    l_HourG = Nothing
                End If
                l_HourG = New ClsHourGlass
            End If
            Dim l_FuncParms As MdlBitmapFunctions.RGBLut
            ' The mask is passed only while ChkUseMaskStyle is checked. The preview call also gets
            ' AutoApplyResizeFactor_OnPreview, which the final apply in BtnOK_Click does not pass.
            ' The returned lookup tables are used below to draw the gamma graph.
            l_FuncParms = l_ActivePPPImageControlPoiner.ApplyRasterActionPreview(l_UserInterfaceRasterAction, False,
                                                                                 IIf(ChkUseMaskStyle.Checked, l_TextureOrMask, Nothing),
                                                                                 CType(CmbBlendMode.SelectedItem, ClsBlendModeItem).Value, True,
                                                                                 CInt(CtlCombSilderOpacity.Value), AutoApplyResizeFactor_OnPreview,
                                                                                 CtlCombSilderParam1.Value, CtlCombSilderParam2.Value, CtlCombSilderParam3.Value,
                                                                                 CtlCombSilderParam4.Value, CtlCombSilderParam5.Value, CtlCombSilderParam6.Value,
                                                                                 l_ModeNumber, l_SpecialParameter, l_FuncExtraParm1, l_FuncExtraParm2,
                                                                                 l_Inverse, l_HQ)
            ' Only Gamma uses the returned tables, to redraw its curve graph.
            If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Gamma Then
                DrawGammaGraph(l_FuncParms)
            End If
            If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Colorize Or
                    l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Metalize Or
                    l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Duotone Then
                ' This is the reverse of the picker handler: it syncs the picker to the slider
                ' values. Color.FromArgb throws if a slider value converts outside 0 to 255.
                CommonColorPicker.SelectedColor = Color.FromArgb(255, CInt(CtlCombSilderParam1.Value),
                                                                 CInt(CtlCombSilderParam2.Value),
                                                                 CInt(CtlCombSilderParam3.Value))
            End If
            If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.NeonLight Then
                CommonColorPicker.SelectedColor = Color.FromArgb(255, CInt(CtlCombSilderParam4.Value),
                                                                 CInt(CtlCombSilderParam5.Value),
                                                                 CInt(CtlCombSilderParam6.Value))
            End If
            If Not l_HourG Is Nothing Then
                l_HourG.Dispose()
                l_HourG = Nothing
            End If
        End If
    End Sub

    Private Sub ChkAdvanced_CheckedChanged(sender As Object, e As EventArgs)
        ' Bottom is dropped from the anchors while the form height changes. Otherwise the
        ' properties box and its overlays would stretch or shrink with the form instead of keeping
        ' their size.
        GBoxProperties.Anchor = CType(AnchorStyles.Left + AnchorStyles.Right +
                                      AnchorStyles.Top, System.Windows.Forms.AnchorStyles)
        If Not CtlFunctionsBrowser Is Nothing Then
            CtlFunctionsBrowser.Anchor = GBoxProperties.Anchor
        End If
        If Not CtlFunctionFilterEditor Is Nothing Then
            CtlFunctionFilterEditor.Anchor = GBoxProperties.Anchor
        End If
        If Not CurveSetGB Is Nothing Then
            CurveSetGB.Anchor = GBoxProperties.Anchor
        End If

        ' The choice is stored in a global, so the advanced setting outlives this dialog instance.
        Glbl_DlgRasterActions_AdvanceMode = ChkAdvanced.Checked
        If Glbl_DlgRasterActions_AdvanceMode Then
            Me.Height = BaseFormHeight
            PanelAdbavced.Visible = True
            PanelFuncMode.Visible = True
        Else
            ' Hiding the advanced panel shrinks the form by exactly that panel's height. For
            ' example, with BaseFormHeight 500 and a 120-pixel panel, the form becomes 380.
            Me.Height = BaseFormHeight - PanelAdbavced.Height
            PanelAdbavced.Visible = False
            PanelFuncMode.Visible = False
        End If


        ' Once the height is settled, all four anchors are restored, so later resizing by the user
        ' stretches the box again.
        GBoxProperties.Anchor = CType(AnchorStyles.Left + AnchorStyles.Right +
                                      AnchorStyles.Top + AnchorStyles.Bottom, System.Windows.Forms.AnchorStyles)
        If Not CtlFunctionsBrowser Is Nothing Then
            CtlFunctionsBrowser.Anchor = GBoxProperties.Anchor
        End If
        If Not CtlFunctionFilterEditor Is Nothing Then
            CtlFunctionFilterEditor.Anchor = GBoxProperties.Anchor
        End If
        If Not CurveSetGB Is Nothing Then
            CurveSetGB.Anchor = GBoxProperties.Anchor
        End If
    End Sub

    Private Sub CtlMaskStylePicker1_NewStyleSelected(ByRef l_NewStyle As Cls2010Styles) Handles CtlMaskStylePicker1.NewStyleSelected
        ' The handler is detached so that setting Checked does not trigger a second
        ' RenderMaskStyle, since it is called explicitly just after.
        RemoveHandler ChkUseMaskStyle.CheckedChanged, AddressOf ChkUseMaskStyle_CheckedChanged
        ChkUseMaskStyle.Checked = True
        AddHandler ChkUseMaskStyle.CheckedChanged, AddressOf ChkUseMaskStyle_CheckedChanged
        RenderMaskStyle()
    End Sub

    Private Sub CtlMaskStylePicker1_StyleChanged(sender As System.Object, e As System.EventArgs) Handles CtlMaskStylePicker1.StyleChanged
        RemoveHandler ChkUseMaskStyle.CheckedChanged, AddressOf ChkUseMaskStyle_CheckedChanged
        ChkUseMaskStyle.Checked = True
        AddHandler ChkUseMaskStyle.CheckedChanged, AddressOf ChkUseMaskStyle_CheckedChanged
        RenderMaskStyle()
    End Sub

    Private Sub ChkUseMaskStyle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        RenderMaskStyle()
    End Sub

    Private Sub ChkInvertMaskStyle_CheckedChanged(sender As Object, e As EventArgs)
        RenderMaskStyle()
    End Sub

    Public Sub RenderMaskStyle()
        If ChkInvertMaskStyle.Checked Then
            ' The content mode is written onto the picker's own active style before cloning, so
            ' the picker keeps the grayscale or inverted setting too.
            CtlMaskStylePicker1.ActiveStyle.StyleContentModes = Cls2010Styles.ContentModes.ModeGrayScaleInvert
        Else
            CtlMaskStylePicker1.ActiveStyle.StyleContentModes = Cls2010Styles.ContentModes.ModeGrayScale
        End If
        ' l_TextureOrMask is the copy that preview and apply pass as the mask while
        ' ChkUseMaskStyle is checked.
        CtlMaskStylePicker1.ActiveStyle.CloneStyleTo(l_TextureOrMask)
        PreformRasterActionPreview()
    End Sub


#Region "BTN OK/CANCEL"

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' Cancel applies nothing. It only refreshes the control's view and picture box, then hides
        ' the form.
        l_ActivePPPImageControlPoiner.RefreshView(False)
        l_ActivePPPImageControlPoiner.PicImgV.Refresh()
        Me.Hide()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' The flag is set before applying, and Hide (not Close) keeps the form and its state alive
        ' for whoever reads it. A preview still scheduled by the last change is dropped.
        l_BtnOK_Clicked = True
        TimerPreformPreview.Enabled = False
        Dim l_HourG As New ClsHourGlass
        Dim l_SpecialParameter As Object
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.ColorReplace Then
            l_SpecialParameter = CommonColorPicker.SelectedColor
        Else
            l_SpecialParameter = AdditionalFunctionSpecialParms
        End If
        Dim l_ModeNumber As Double = 0
        Dim l_FuncExtraParm1 As Double = 0
        Dim l_FuncExtraParm2 As Double = 0
        Dim l_FuncExtraParm3 As Double = 0
        Dim l_HQ As Double = 0
        ' These reads match the preview tick, so OK applies what the last preview showed.
        If CmbFuncMode.Items.Count > 0 Then l_ModeNumber = CType(CmbFuncMode.SelectedItem, ClsPPPComboItem).Value
        If CmbExtraMode1.Items.Count > 0 Then l_FuncExtraParm1 = CType(CmbExtraMode1.SelectedItem, ClsPPPComboItem).Value
        If CmbExtraMode2.Items.Count > 0 Then l_FuncExtraParm2 = CType(CmbExtraMode2.SelectedItem, ClsPPPComboItem).Value
        If ChkHQ.Checked Then l_HQ = 1
        ' As in the preview, a hidden invert box counts as not inverted.
        If ChkInvert.Visible AndAlso ChkInvert.Checked Then l_FuncExtraParm3 = 1
        ' The invert state goes in as the third extra parameter, as in the preview.
        l_ActivePPPImageControlPoiner.ApplyRasterAction(l_UserInterfaceRasterAction, True, Me.Text, False,
                                                        IIf(ChkUseMaskStyle.Checked, l_TextureOrMask, Nothing),
                                                        CType(CmbBlendMode.SelectedItem, ClsBlendModeItem).Value, False,
                                                        CInt(CtlCombSilderOpacity.Value), CtlCombSilderParam1.Value,
                                                        CtlCombSilderParam2.Value, CtlCombSilderParam3.Value, CtlCombSilderParam4.Value,
                                                        CtlCombSilderParam5.Value, CtlCombSilderParam6.Value, l_ModeNumber, l_SpecialParameter,
                                                        True, True, l_FuncExtraParm1, l_FuncExtraParm2, l_FuncExtraParm3, l_HQ)
        ' The form is hidden and not closed. l_BtnOK_Clicked was set before the apply, so it is
        ' already True by the time the dialog disappears.
        Me.Hide()
    End Sub


#End Region

    Private Sub DrawGammaGraph(ByRef GammaLUTtbl As MdlBitmapFunctions.RGBLut)
        ' The graph is drawn straight into the picture box's existing image, so
        ' GammaGraphPic.Image must already exist.
        Dim l_GraphGraphics = System.Drawing.Graphics.FromImage(GammaGraphPic.Image)
        l_GraphGraphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        l_GraphGraphics.FillRectangle(Brushes.Black, 0, 0, GammaGraphPic.Image.Width, GammaGraphPic.Image.Height)
        ' Grid lines fall at fifths of each side. For an image 200 wide, the step is 40, giving
        ' vertical lines at 40, 80, 120, 160 and 200.
        For i = CInt(GammaGraphPic.Image.Width / 5) To GammaGraphPic.Image.Width Step CInt(GammaGraphPic.Image.Width / 5)
            l_GraphGraphics.DrawLine(Pens.Gray, i, 0, i, GammaGraphPic.Image.Height)
        Next i
        For i = CInt(GammaGraphPic.Image.Height / 5) To GammaGraphPic.Image.Height Step CInt(GammaGraphPic.Image.Height / 5)
            l_GraphGraphics.DrawLine(Pens.Gray, 0, i, GammaGraphPic.Image.Width, i)
        Next i
        Dim l_Ystep = 5
        Dim l_RPen As New Pen(Color.FromArgb(192, 255, 0, 0), 2)
        Dim l_GPen As New Pen(Color.FromArgb(192, 0, 255, 0), 2)
        Dim l_BPen As New Pen(Color.FromArgb(192, 0, 0, 255), 2)
        ' Input levels are sampled every 5 steps from 5 to 255, which gives 51 segments per
        ' channel. This reads table indices 0 through 255.
        For i = l_Ystep To 255 Step l_Ystep
            ' The input level sets the vertical position, measured up from the bottom using the
            ' image width. The LUT output, scaled by the image height, sets the horizontal
            ' position. On a 255-pixel square image, input 128 with output 64 lands at x 64, y
            ' 127.
            Dim l_XfRom = CInt(GammaGraphPic.Image.Width - (i - l_Ystep) / 255 * GammaGraphPic.Image.Width)
            Dim l_Xto = CInt(GammaGraphPic.Image.Width - (i / 255 * GammaGraphPic.Image.Width))
            Dim l_YfRom As Integer
            Dim l_Yto As Integer


            l_YfRom = CInt((GammaLUTtbl.RLUT_tbl(i - l_Ystep) / 255 * GammaGraphPic.Image.Height))
            l_Yto = CInt((GammaLUTtbl.RLUT_tbl(i) / 255 * GammaGraphPic.Image.Height))
            ' The output value goes in the x argument and the input value in the y argument, which
            ' matches the axes computed above.
            l_GraphGraphics.DrawLine(l_RPen, l_YfRom, l_XfRom, l_Yto, l_Xto)
            l_YfRom = CInt((GammaLUTtbl.GLUT_tbl(i - l_Ystep) / 255 * GammaGraphPic.Image.Height))
            l_Yto = CInt((GammaLUTtbl.GLUT_tbl(i) / 255 * GammaGraphPic.Image.Height))
            l_GraphGraphics.DrawLine(l_GPen, l_YfRom, l_XfRom, l_Yto, l_Xto)
            l_YfRom = CInt((GammaLUTtbl.BLUT_tbl(i - l_Ystep) / 255 * GammaGraphPic.Image.Height))
            l_Yto = CInt((GammaLUTtbl.BLUT_tbl(i) / 255 * GammaGraphPic.Image.Height))
            l_GraphGraphics.DrawLine(l_BPen, l_YfRom, l_XfRom, l_Yto, l_Xto)

        Next i
        ' The pens and the Graphics object are disposed here because they are created on each
        ' call.
        l_RPen.Dispose()
        l_GPen.Dispose()
        l_BPen.Dispose()
        l_GraphGraphics.Dispose()
        ' Refresh repaints the picture box so the in-place changes to its image become visible.
        GammaGraphPic.Refresh()
    End Sub

#End Region

End Class
