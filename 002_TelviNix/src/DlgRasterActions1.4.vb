' Builds and shows the single modal dialog used to set up a raster action on a CtlPPPImager.
' Actions that take no settings are instead applied at once, and no dialog opens.
' PreformRasterAction first detaches its change handlers and returns the shared sliders, check
' boxes, combo boxes, pickers and form size to a common baseline, so that whatever an earlier
' action left on this reused form is overwritten. A Select on the action then sets the title,
' slider captions, ranges and start values, calls a layout helper, fills the extra combo boxes and
' usually requests a first preview. The action and imager are kept in form fields for later code.
' After the Select it applies caption widths and icons, records BaseFormHeight, hides the advanced
' panels in simple mode, reattaches the handlers and shows the dialog owned by the imager's parent
' form. Option Strict Off is relied on to store Double results such as Width * 0.7 in Integer
' properties and to assign the Object returned by IIf to SelectedIndex.
Option Strict Off
Option Explicit On

Imports PhotoPosProControls.MdlPosStyler
Imports Telerik.WinControls.UI
Imports PhotoPosProControls.MdlPhotoPosPro
Imports PhotoPosProControls.MdlPosStyler.ClsAutoGradients
Imports PhotoPosProControls.MdlBitmapFunctions
Imports PhotoPosProControls.MdlPPPColorsCurvesSet
Imports PhotoPosProControls.AnimatedAssistantGuide.MdlStringMatching
Partial Public Class DlgRasterActions1
    Inherits System.Windows.Forms.Form
#Region "Raster Action Modal DlgboxHandl"

    '===================== Main Raster Action Modal Dlg Handler

    '================================================================================================
    '================================================================================================
    '================================================================================================
    Public Function PreformRasterAction(ByRef l_PPPImageControl As CtlPPPImager,
                                        ByVal ExecuteRasterAction As CtlPPPImager.RasterActionType,
                                        Optional ByRef l_CtlMaskStylePicker1 As CtlStylePicker = Nothing) As Boolean

        '================================================================================================
        '================================================================================================
        '================================================================================================
        RemoveHandler ChkAdvanced.CheckedChanged, AddressOf ChkAdvanced_CheckedChanged
        ' All change handlers are detached while the dialog is rebuilt. Setting SelectedIndex,
        ' Checked and slider values below then fires nothing. Removing them first also means that
        ' the AddHandler calls at the end leave exactly one subscription each, even when the
        ' dialog is reused for another action.
        RemoveHandler CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged
        ' Removing a handler that is not attached, as happens on the very first call, is a no-op
        ' in VB, so this list can run unconditionally on every call.
        RemoveHandler ChkLink.CheckedChanged, AddressOf ChkLink_CheckedChanged
        ' This method never sets ChkAutoProof itself. It is detached and reattached with the
        ' others so that each call still ends with exactly one subscription.
        RemoveHandler ChkAutoProof.CheckedChanged, AddressOf ChkAutoProof_CheckedChanged
        ' Several cases preset CmbFuncMode to index 1 or 2. With this handler detached, those
        ' preset choices do not run CmbFuncMode_SelectedIndexChanged during setup.
        RemoveHandler CmbFuncMode.SelectedIndexChanged, AddressOf CmbFuncMode_SelectedIndexChanged
        ' ChkHQ and ChkInvert share Chk_CheckedChanged. Each box holds its own subscription, so
        ' each must be removed separately; removing one leaves the other attached.
        RemoveHandler ChkHQ.CheckedChanged, AddressOf Chk_CheckedChanged
        ' The unchecking of ChkInvert in the reset below would otherwise reach Chk_CheckedChanged
        ' whenever the box was left checked by an earlier run.
        RemoveHandler ChkInvert.CheckedChanged, AddressOf Chk_CheckedChanged

        ' Both extra combo boxes share CmbExtraMode_SelectedIndexChanged. Cases call Items.Clear
        ' and set SelectedIndex on them many times during setup, and each of those would otherwise
        ' call the handler with a half-built list.
        RemoveHandler CmbExtraMode1.SelectedIndexChanged, AddressOf CmbExtraMode_SelectedIndexChanged
        ' The second combo's subscription is removed separately from the first's, matching the two
        ' AddHandler calls at the end.
        RemoveHandler CmbExtraMode2.SelectedIndexChanged, AddressOf CmbExtraMode_SelectedIndexChanged

        ' ChkUseMaskStyle is forced to unchecked below. Detaching first keeps that reset from
        ' running ChkUseMaskStyle_CheckedChanged.
        RemoveHandler ChkUseMaskStyle.CheckedChanged, AddressOf ChkUseMaskStyle_CheckedChanged
        ' This method never assigns ChkInvertMaskStyle.Checked, so the box keeps whatever state it
        ' had when the form was last shown.
        RemoveHandler ChkInvertMaskStyle.CheckedChanged, AddressOf ChkInvertMaskStyle_CheckedChanged

        '===============================================================================================
        l_BtnOK_Clicked = False

        ' A picker passed by the caller is reused, with whatever style it holds. Otherwise a fresh
        ' picker is created for this run.
        If l_CtlMaskStylePicker1 IsNot Nothing Then
            ' CtlStylePicker is a control, so this stores a reference to the caller's own picker.
            ' The size, position, folder paths and re-parenting into GBTexture below all act on
            ' that picker.
            CtlMaskStylePicker1 = l_CtlMaskStylePicker1
        Else
            ' A picker made here belongs to this call. The block after ShowDialog removes it from
            ' GBTexture and disposes it, because l_CtlMaskStylePicker1 is still Nothing then.
            CtlMaskStylePicker1 = New CtlStylePicker
        End If
        ' The picker is added to GBTexture on every call. It is placed at a fixed spot beside the
        ' other texture controls.
        GBTexture.Controls.Add(CtlMaskStylePicker1)

        ' The position and size are fixed pixel values: the picker spans x 73 to 145 and y 16 to
        ' 74 inside GBTexture, whatever size GBTexture has.
        CtlMaskStylePicker1.Left = 73
        CtlMaskStylePicker1.Top = 16
        CtlMaskStylePicker1.Width = 72
        CtlMaskStylePicker1.Height = 58


        ' The picker is switched to mask-style mode before its default folders are set.
        CtlMaskStylePicker1.InitControlAsMaskStylePicker()
        ' The three default folders are all under AppDataRoot, one each for gradient, pattern and
        ' miscellaneous mask styles.
        CtlMaskStylePicker1.DropDownDefGradientsDir = AppDataRoot & "\Creative Contents\Masks\Mask Styles\Gradient Masks"
        ' The pattern folder follows the same AppDataRoot layout as the gradient folder above.
        ' Only the last folder name differs.
        CtlMaskStylePicker1.DropDownDefPatternsDir = AppDataRoot & "\Creative Contents\Masks\Mask Styles\Pattern Masks"
        CtlMaskStylePicker1.DropDownDefStyleDir = AppDataRoot & "\Creative Contents\Masks\Mask Styles\Misc Masks"
        ' This keeps the picker above the designer controls it overlaps in GBTexture.
        CtlMaskStylePicker1.BringToFront()

        '===============================================================================================
        ChkAdvanced.ForeColor = BtnOK.ForeColor

        '================================================================================================
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
        ' This is the caption width applied to every slider after the Select. Cases change it to
        ' widen or narrow the labels, and any CaptionWidth they set directly is overwritten by it.
        Dim DefLabelWidth As Integer = 70
        '================================================================================================

        GBoxProperties.Visible = True
        ' The width is reset on every call because earlier runs may have changed it.
        Me.Width = 520
        ' Pickers and parameters from an earlier action are dropped. Only cases that need them
        ' create new ones. The check on CommonStylePicker after the Select relies on this reset.
        CommonStylePicker = Nothing
        ' CommonColorPicker is recreated only by ColorReplace, Colorize, NeonLight, Metalize and
        ' Duotone. Every other action leaves it Nothing after this reset.
        CommonColorPicker = Nothing
        ' AdditionalFunctionSpecialParms is used again in this method only by the Magical effects,
        ' as the target of CloneStyleTo on their style picker's ActiveStyle.
        AdditionalFunctionSpecialParms = Nothing

        ' Both are left empty unless the convolution-filter or curves layout creates them.
        CtlFunctionsBrowser = Nothing
        ' Clearing both references here means that, within this method, only the
        ' convolution-filter and curves cases go on to use CtlFunctionsBrowser, after their own
        ' layout call.
        CtlFunctionFilterEditor = Nothing

        '================================================================================================
        '================================================================================================
        '================================================================================================
        '================================================================================================
        FillBlendModeComboBoxForRasterActions(CmbBlendMode)
        ' The default blend mode is the first entry. The Magical effects select index 4 instead.
        CmbBlendMode.SelectedIndex = 0
        '================================================================================================
        '================================================================================================
        Dim itm As ClsPPPComboItem
        ' itm is reused later as a scratch variable by the Spin cases. itm2 and itm3 are used only
        ' to build the function-mode list.
        Dim itm2 As ClsPPPComboItem
        ' Three separate variables are used so that all three items exist before any of them is
        ' added to the combo box.
        Dim itm3 As ClsPPPComboItem
        ' The form may be shown many times. Without this Clear, each call would append another
        ' three items, and the indices the cases select would no longer be the three modes.
        CmbFuncMode.Items.Clear()
        ' The item order is fixed because cases pick by index, not by value. Index 0 is the image,
        ' 1 is the mask, and 2 is image and mask. Adding or reordering items here changes what
        ' every "CmbFuncMode.SelectedIndex = n" below selects.
        itm = New ClsPPPComboItem("Run on Image", RasterActionMode.RunActionOnObjectBitmap)
        ' Each item pairs its display text with a RasterActionMode value, so the mode can be read
        ' from the selected item as well as from its index.
        itm2 = New ClsPPPComboItem("Run on Mask", RasterActionMode.RunActionOnObjectMask)
        itm3 = New ClsPPPComboItem("Run on Image & Mask", RasterActionMode.RunActionOnObjectBitmapANDMask)

        ' The order of these three Add calls fixes the indices 0, 1 and 2 that the cases set and
        ' that DefCmbFuncMode_SelectedIndex records at the end.
        CmbFuncMode.Items.Add(itm)
        CmbFuncMode.Items.Add(itm2)
        CmbFuncMode.Items.Add(itm3)
        ' Running on the image is the default. Several cases move this to the mask or to both.
        CmbFuncMode.SelectedIndex = 0
        '================================================================================================
        CtlCombSilderParam1.Width = 347
        ' Sliders 1 to 6 share a width and left edge and are stacked 28 pixels apart, at tops 18,
        ' 46, 74, 102, 130 and 158. The layout helpers may move them.
        CtlCombSilderParam1.Left = 16
        ' Slider 1 sits at top 18, the first row of the stack. The later sliders add 28 each: 46,
        ' 74, 102, 130, 158.
        CtlCombSilderParam1.Top = 18
        ' Every slider starts at -255 to 255 with value 0. Cases that set only captions, such as
        ' BrightnessContrast, RGB, RGBabs and ColdWarm, keep this range and value.
        CtlCombSilderParam1.MinValue = -255
        CtlCombSilderParam1.MaxValue = 255
        ' The range is set before Value, so the 0 is assigned only after the range contains it. An
        ' earlier run can leave a range that excludes 0, such as 1000 to 40000 from the Kelvin
        ' temperature action.
        CtlCombSilderParam1.Value = 0
        ' Each case sets DefaultValue after its own Value, so the default always matches the
        ' per-action starting value.
        CtlCombSilderParam1.DefaultValue = 0

        ' Visible is forced on because ColdWarm hides sliders 1 and 3. Those settings would
        ' otherwise carry over into the next action shown on this form.
        CtlCombSilderParam1.Visible = True
        ' All sliders take the same delay from the image control, so every slider waits equally
        ' before the preview reacts.
        CtlCombSilderParam1.TimerStableValueInterval = l_PPPImageControl.Switch_RatserEffectsPreiveDelay
        '================================================================================================
        CtlCombSilderParam2.Width = 347
        CtlCombSilderParam2.Left = 16
        ' This is 18 + 28, the second row of the stack.
        CtlCombSilderParam2.Top = 46
        ' Slider 2 gets the same -255 to 255 baseline range as slider 1, and again before its
        ' value is set.
        CtlCombSilderParam2.MinValue = -255
        CtlCombSilderParam2.MaxValue = 255
        CtlCombSilderParam2.Value = 0
        CtlCombSilderParam2.DefaultValue = 0

        CtlCombSilderParam2.Visible = True
        CtlCombSilderParam2.TimerStableValueInterval = l_PPPImageControl.Switch_RatserEffectsPreiveDelay
        '================================================================================================
        CtlCombSilderParam3.Width = 347
        CtlCombSilderParam3.Left = 16
        ' This is 46 + 28, the third row.
        CtlCombSilderParam3.Top = 74
        CtlCombSilderParam3.MinValue = -255
        CtlCombSilderParam3.MaxValue = 255
        CtlCombSilderParam3.Value = 0
        CtlCombSilderParam3.DefaultValue = 0

        ' Sliders 1 to 3 are the ones the form shows by default. Cases that call no layout helper,
        ' such as Sepia or OilPaint, use exactly these three.
        CtlCombSilderParam3.Visible = True
        CtlCombSilderParam3.TimerStableValueInterval = l_PPPImageControl.Switch_RatserEffectsPreiveDelay
        '================================================================================================
        CtlCombSilderParam4.Width = 347
        CtlCombSilderParam4.Left = 16
        ' The fourth row is at 74 + 28. Actions that need it either call a four-, five- or
        ' six-slider layout helper or set Visible themselves, as Colorize does.
        CtlCombSilderParam4.Top = 102
        CtlCombSilderParam4.MinValue = -255
        CtlCombSilderParam4.MaxValue = 255
        CtlCombSilderParam4.Value = 0
        CtlCombSilderParam4.DefaultValue = 0

        ' Sliders 4 to 6 start hidden. A case shows them either through a layout helper or by
        ' setting Visible itself.
        CtlCombSilderParam4.Visible = False
        ' The preview delay is still set on hidden sliders, so they behave like the others as soon
        ' as a case shows them.
        CtlCombSilderParam4.TimerStableValueInterval = l_PPPImageControl.Switch_RatserEffectsPreiveDelay
        '================================================================================================
        CtlCombSilderParam5.Width = 347
        CtlCombSilderParam5.Left = 16
        ' This is the fifth row, 102 + 28.
        CtlCombSilderParam5.Top = 130
        CtlCombSilderParam5.MinValue = -255
        CtlCombSilderParam5.MaxValue = 255
        CtlCombSilderParam5.Value = 0
        CtlCombSilderParam5.DefaultValue = 0

        CtlCombSilderParam5.Visible = False
        CtlCombSilderParam5.TimerStableValueInterval = l_PPPImageControl.Switch_RatserEffectsPreiveDelay
        '================================================================================================
        CtlCombSilderParam6.Width = 347
        CtlCombSilderParam6.Left = 16
        ' This is the sixth and last row, 130 + 28.
        CtlCombSilderParam6.Top = 158
        CtlCombSilderParam6.MinValue = -255
        CtlCombSilderParam6.MaxValue = 255
        CtlCombSilderParam6.Value = 0
        CtlCombSilderParam6.DefaultValue = 0

        ' Sliders 5 and 6 are shown by the five- and six-slider helpers, or directly by NeonLight,
        ' Metalize, Duotone and the Magical effects.
        CtlCombSilderParam6.Visible = False
        CtlCombSilderParam6.TimerStableValueInterval = l_PPPImageControl.Switch_RatserEffectsPreiveDelay
        '================================================================================================
        CtlCombSilderOpacity.MinValue = 0
        ' Opacity runs 0 to 255 and starts at full, 255. NeonLight is the only case that lowers
        ' it, to 190.
        CtlCombSilderOpacity.MaxValue = 255
        CtlCombSilderOpacity.Value = 255
        CtlCombSilderOpacity.DefaultValue = 255

        ' No case hides the opacity slider, so it is visible for every action that reaches
        ' ShowDialog.
        CtlCombSilderOpacity.Visible = True
        CtlCombSilderOpacity.TimerStableValueInterval = l_PPPImageControl.Switch_RatserEffectsPreiveDelay

        '================================================================================================
        ChkLink.Visible = False
        ' The link, invert and high-quality boxes start hidden and unchecked. A case shows only
        ' the ones it uses.
        ChkLink.Checked = False

        ' Solarize, Metalize and RadialBlur are the cases that show the invert box.
        ChkInvert.Visible = False
        ChkInvert.Checked = False

        ' Random, Offset, both funny-mirror actions and PPPClassis_EdgeDetect show the
        ' high-quality box, each moving it onto the link box's position first.
        ChkHQ.Visible = False
        ChkHQ.Checked = False

        '================================================================================================
        ChkUseMaskStyle.Visible = True
        ' The mask-style option is shown for every action but starts off.
        ChkUseMaskStyle.Checked = False

        '================================================================================================
        TablePreviewLayout.Visible = False
        ' The two extra combo boxes and their labels start hidden. A case fills and shows them
        ' when it needs them.
        CmbExtraMode1.Visible = False
        ' The second extra combo is used by fewer cases than the first: SpinWave, ShearXY, the
        ' Wave/Flag group, ColorReplace, custom noise reduction and the classic edge filter.
        CmbExtraMode2.Visible = False

        ' Every case that shows a combo box below also sets and shows the matching label, so
        ' resetting the labels here keeps the two in step.
        LblExtraMode1.Visible = False
        LblExtraMode2.Visible = False
        '================================================================================================
        Dim AdvHight As Integer

        ' In advanced mode, the advanced and function-mode panels show and no height is taken off.
        ' Otherwise the panels hide and their height is removed from the form.
        If Glbl_DlgRasterActions_AdvanceMode Then
            ' ChkAdvanced is set to match Glbl_DlgRasterActions_AdvanceMode while its handler is
            ' detached. The box shows the stored mode without running ChkAdvanced_CheckedChanged.
            ChkAdvanced.Checked = True
            ' The panels are made visible here because the tail of an earlier simple-mode call may
            ' have hidden them, and that state stays with the form.
            PanelAdbavced.Visible = True
            PanelFuncMode.Visible = True
            AdvHight = 0
        Else
            ' In this branch the panels are not hidden yet. Hiding waits until after
            ' BaseFormHeight is taken, at the end of the method.
            ChkAdvanced.Checked = False
            ' AdvHight is the advanced panel height in simple mode and 0 in advanced mode. Every
            ' height below subtracts it.
            AdvHight = PanelAdbavced.Height
        End If

        ' The group box grows by the hidden panel's height, taking over the space the panel would
        ' use.
        GBoxProperties.Height = GBoxProperties.Height + AdvHight
        ' In Windows Forms the anchor distances are taken when Anchor is set. The extra AdvHight
        ' is therefore added to the box first, so that the margin recorded here already includes
        ' it. Resizing the form afterwards then grows or shrinks the box by the same amount.
        GBoxProperties.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

        ' The form height shrinks by AdvHight when the advanced panel is hidden. BaseFormHeight is
        ' later set to Me.Height + AdvHight, so it always holds the height with the panel shown.
        ' Say the panel is 60 high: in simple mode the form is 180 and BaseFormHeight is 240; in
        ' advanced mode both are 240. Cases that set their own height keep the same "- AdvHight"
        ' form so this sum stays right.
        Me.Height = 240 - AdvHight
        ' The Select below switches on this field. The imager is stored before any case calls
        ' PreformRasterActionPreview.
        l_UserInterfaceRasterAction = ExecuteRasterAction
        ' The same stored imager is used by the direct-apply branch of the Select and as the owner
        ' lookup for ShowDialog at the end.
        l_ActivePPPImageControlPoiner = l_PPPImageControl
        '================================================================================================
        AutoApplyResizeFactor_OnPreview.ResizeParam1 = False
        ' All six resize flags are cleared first. Parameter 1 is then flagged by Lens1/FishEye,
        ' Lens2, Sphere, both funny mirrors, IEMorphingFilter, Blur_Custom, Blur_Gaussian,
        ' PPPClassis_EdgeDetect, MotionBlur and WindBlur, and parameter 2 only by Sharp_Custom.
        AutoApplyResizeFactor_OnPreview.ResizeParam2 = False
        AutoApplyResizeFactor_OnPreview.ResizeParam3 = False
        AutoApplyResizeFactor_OnPreview.ResizeParam4 = False
        AutoApplyResizeFactor_OnPreview.ResizeParam5 = False
        AutoApplyResizeFactor_OnPreview.ResizeParam6 = False
        '================================================================================================
        Select Case l_UserInterfaceRasterAction
            '================================================================================================

            '================
            '=========================================================
            '=========================================================            
            Case CtlPPPImager.RasterActionType.AutoBrightness,
                 CtlPPPImager.RasterActionType.AutoContrast,
                 CtlPPPImager.RasterActionType.AutoCorrectDarkPicture,
                 CtlPPPImager.RasterActionType.AutoWhiteBalance,
                 CtlPPPImager.RasterActionType.GrayScale,
                 CtlPPPImager.RasterActionType.NegativeBitmap,
                 CtlPPPImager.RasterActionType.RGBtoBGR,
                 CtlPPPImager.RasterActionType.Sharp_Light,
                 CtlPPPImager.RasterActionType.Sharp_Medium,
                 CtlPPPImager.RasterActionType.Sharp_Extreme,
                 CtlPPPImager.RasterActionType.Sharp_AutoMacroEnhance,
                 CtlPPPImager.RasterActionType.Sharp_AutoColorEnhance,
                 CtlPPPImager.RasterActionType.Blur_Soften,
                 CtlPPPImager.RasterActionType.Blur_SoftenMore,
                 CtlPPPImager.RasterActionType.Blur_Light,
                 CtlPPPImager.RasterActionType.Blur_Medium,
                 CtlPPPImager.RasterActionType.Blur_Extreme,
                 CtlPPPImager.RasterActionType.RedEyeAuto_Filter,
                 CtlPPPImager.RasterActionType.PPPNoiseReduction1Auto_Filter,
                 CtlPPPImager.RasterActionType.PPPNoiseReduction1AutoSuper_Filter,
                 CtlPPPImager.RasterActionType.PPPNoiseReduction_ModerateMedian_Filter,
                 CtlPPPImager.RasterActionType.PPPNoiseReduction_ExtremeMedian_Filter,
                 CtlPPPImager.RasterActionType.HistogramView,
                 CtlPPPImager.RasterActionType.HistogramAutoEqualize,
                 CtlPPPImager.RasterActionType.IEAutoWhiteBalance,
                 CtlPPPImager.RasterActionType.IEWhiteBalanceGrayWorld,
                 CtlPPPImager.RasterActionType.IEAutoBlackWhiteBalance,
                 CtlPPPImager.RasterActionType.IEConvertToBWDithered
                '===========================================================================================
                ' These take no settings: they are applied at once, without the dialog.
                l_ActivePPPImageControlPoiner.ApplyRasterAction(l_UserInterfaceRasterAction, True, l_UserInterfaceRasterAction.ToString)
                ' Returning here skips the AddHandler block and ShowDialog, so the change handlers
                ' stay detached until the next call to this method reattaches them. The action
                ' name passed just above is the enum member's name, for example "GrayScale".
                Exit Function
                '=========================================================

            '================
            '=========================================================
            '========================================================= 
            '=========================================================
            Case CtlPPPImager.RasterActionType.IEConvertToCustomColorNum
                '================================
                Me.Text = "Customize Number of Colors"

                ' The caption text doubles as the ImageList1 key for the slider's icon after the
                ' Select. Renaming a caption therefore also changes which icon is found.
                CtlCombSilderParam1.CaptionText = "Level"
                CtlCombSilderParam1.MinValue = 2
                ' With a range of 2 to 1024, the starting 256 sits in the upper part of the range.
                CtlCombSilderParam1.MaxValue = 1024
                CtlCombSilderParam1.Value = 256
                ' DefaultValue is copied after Value so that resetting the slider returns to this
                ' action's starting value.
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                ' One slider is used. The helper is given the advanced-height offset so that the
                ' form stays consistent with AdvHight.
                SetOneParmsLayout(AdvHight, True)
                ' The preview is requested only after this case's slider and layout are in place.
                PreformRasterActionPreview()   '================================
                '=========================================================
            Case CtlPPPImager.RasterActionType.Spin_Transfrom
                '================================
                Me.Text = "Spin Transformation"

                ' The angle spans -720 to 720 and starts at 60.
                CtlCombSilderParam1.CaptionText = "Angle"
                CtlCombSilderParam1.MinValue = -720
                CtlCombSilderParam1.MaxValue = 720
                CtlCombSilderParam1.Value = 60
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                ' The two offsets span -100 to 100 and both start at 0.
                CtlCombSilderParam2.CaptionText = "Off.X"
                CtlCombSilderParam2.MinValue = -100
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 0
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Off.Y"
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                ' Resize spans 1 to 100 and starts at 10. Spin is the only case that shows it as
                ' slider 4; ShearXY and the Wave/Flag group use slider 5.
                CtlCombSilderParam4.CaptionText = "Resize"
                CtlCombSilderParam4.MinValue = 1
                CtlCombSilderParam4.MaxValue = 100
                CtlCombSilderParam4.Value = 10
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                ' This is the four-slider transform layout. Sliders 5 and 6 stay hidden.
                SetTransformations_4ParmsLayout(AdvHight)

                ' CmbExtraMode1 is shared by many cases, so every case that uses it clears it
                ' first. The list a previous action left would otherwise stay in front of the new
                ' items.
                CmbExtraMode1.Items.Clear()
                ' Item 0 carries a RasterActionMode value, while the step items below carry the
                ' count as a string, such as "5" for "Steps (5)". Code that reads the item value
                ' has to handle both kinds.
                itm = New ClsPPPComboItem("Continues", RasterActionMode.RunActionOnObjectBitmap)
                CmbExtraMode1.Items.Add(itm)
                ' Setting itm to Nothing only drops the local reference. The combo box keeps its
                ' own reference to the item just added.
                itm = Nothing

                ' There are eleven step counts after "Continues", so the list has twelve items,
                ' index 0 to 11. Index 0 is the continuous mode.
                Dim l_Tm() As String = Split("5,10,20,50,75,100,150,200,300,400,500", ",")
                ' Variables declared inside a Case block are scoped to that block in VB, so the
                ' SpinWave case can declare its own l_Tm and k without clashing with these.
                Dim k As Integer
                ' UBound of the eleven-element array is 10, so the loop runs eleven times and
                ' fills indices 1 to 11 after "Continues".
                For k = 0 To UBound(l_Tm)
                    ' For k = 4 this adds the text "Steps (75)" with the string value "75".
                    itm = New ClsPPPComboItem("Steps (" & l_Tm(k) & ")", l_Tm(k))
                    CmbExtraMode1.Items.Add(itm)
                    itm = Nothing
                Next k
                ' "Continues" is selected first.
                CmbExtraMode1.SelectedIndex = 0

                ' The combo box is shown only after it has been filled and given its starting
                ' index.
                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Effect Mode:"
                LblExtraMode1.Visible = True

                PreformRasterActionPreview() '================================
                '=========================================================
                '=========================================================
            Case CtlPPPImager.RasterActionType.SpinWave_Transfrom
                '================================
                Me.Text = "Spin Wave Transformation"

                ' Unlike Spin_Transfrom, which starts the angle at 60, the spin wave starts at 0
                ' within the same -720 to 720 range.
                CtlCombSilderParam1.CaptionText = "Angle"
                CtlCombSilderParam1.MinValue = -720
                CtlCombSilderParam1.MaxValue = 720
                CtlCombSilderParam1.Value = 0
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Off.X"
                CtlCombSilderParam2.MinValue = -100
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 0
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Off.Y"
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                CtlCombSilderParam4.CaptionText = "Resize"
                CtlCombSilderParam4.MinValue = 1
                CtlCombSilderParam4.MaxValue = 100
                CtlCombSilderParam4.Value = 10
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                ' Amplitude spans 1 to 300 and starts at 15. Frequency below spans 1 to 100 and
                ' starts at 10.
                CtlCombSilderParam5.CaptionText = "Amplitude"
                CtlCombSilderParam5.MinValue = 1
                CtlCombSilderParam5.MaxValue = 300
                CtlCombSilderParam5.Value = 15
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value

                CtlCombSilderParam6.CaptionText = "Frequency"
                CtlCombSilderParam6.MinValue = 1
                CtlCombSilderParam6.MaxValue = 100
                CtlCombSilderParam6.Value = 10
                CtlCombSilderParam6.DefaultValue = CtlCombSilderParam6.Value

                ' All six sliders are used here, so the six-slider transform layout replaces the
                ' four-slider one that Spin_Transfrom uses.
                SetTransformations_6ParmsLayout(AdvHight)

                CmbExtraMode1.Items.Clear()
                itm = New ClsPPPComboItem("Continues", RasterActionMode.RunActionOnObjectBitmap)
                CmbExtraMode1.Items.Add(itm)
                itm = Nothing

                ' This is the same step list as in Spin_Transfrom. Item 0 again holds an enum
                ' value and the rest hold strings.
                Dim l_Tm() As String = Split("5,10,20,50,75,100,150,200,300,400,500", ",")
                ' This k is a separate local from the one in the Spin_Transfrom block, because
                ' each Case block has its own scope.
                Dim k As Integer
                For k = 0 To UBound(l_Tm)
                    itm = New ClsPPPComboItem("Steps (" & l_Tm(k) & ")", l_Tm(k))
                    CmbExtraMode1.Items.Add(itm)
                    itm = Nothing
                Next k
                CmbExtraMode1.SelectedIndex = 0

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Effect Mode:"
                LblExtraMode1.Visible = True

                ' These values match the list indices: 0 is Regular, 1 is Fade In, 2 is Fade Out.
                CmbExtraMode2.Items.Clear()
                itm = New ClsPPPComboItem("Regular", 0)
                CmbExtraMode2.Items.Add(itm)
                itm = Nothing
                itm = New ClsPPPComboItem("Fade In", 1)
                CmbExtraMode2.Items.Add(itm)
                itm = Nothing
                itm = New ClsPPPComboItem("Fade Out", 2)
                CmbExtraMode2.Items.Add(itm)
                itm = Nothing
                ' "Regular" at index 0 is the starting effect type.
                CmbExtraMode2.SelectedIndex = 0

                CmbExtraMode2.Visible = True
                LblExtraMode2.Text = "Effect Type:"
                LblExtraMode2.Visible = True

                PreformRasterActionPreview() '================================
                '=========================================================
                '=========================================================
            Case CtlPPPImager.RasterActionType.ShearXY_Transform
                '================================
                Me.Text = "Shear X/Y Transformation"

                ' Both shear levels span -500 to 500. X starts at -50 and Y at 0.
                CtlCombSilderParam1.CaptionText = "Level X"
                CtlCombSilderParam1.MinValue = -500
                CtlCombSilderParam1.MaxValue = 500
                CtlCombSilderParam1.Value = -50
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Level Y"
                CtlCombSilderParam2.MinValue = -500
                CtlCombSilderParam2.MaxValue = 500
                CtlCombSilderParam2.Value = 0
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                ' Amplitude spans 1 to 100 and starts at 10. Frequency spans 1 to 100 and starts
                ' at 3.
                CtlCombSilderParam3.CaptionText = "Amplitude"
                CtlCombSilderParam3.MinValue = 1
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 10
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                CtlCombSilderParam4.CaptionText = "Frequency"
                CtlCombSilderParam4.MinValue = 1
                CtlCombSilderParam4.MaxValue = 100
                CtlCombSilderParam4.Value = 3
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                ' Resize starts at its maximum of 100 here, against 90 in the Wave/Flag group.
                CtlCombSilderParam5.CaptionText = "Resize"
                CtlCombSilderParam5.MinValue = 1
                CtlCombSilderParam5.MaxValue = 100
                CtlCombSilderParam5.Value = 100
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value

                ' Five sliders are used: two levels, then amplitude, frequency and resize.
                SetTransformations_5ParmsLayout(AdvHight)

                ' Here the wave lists are filled with True and start at index 0. The Wave/Flag
                ' group below fills them with False instead.
                FullCmbWaveMode(CmbExtraMode1, True)
                CmbExtraMode1.SelectedIndex = 0
                CmbExtraMode1.Visible = True
                ' The first extra combo is labelled for Y and the second for X.
                LblExtraMode1.Text = "Wave Y:"
                LblExtraMode1.Visible = True

                FullCmbWaveMode(CmbExtraMode2, True)
                CmbExtraMode2.SelectedIndex = 0
                CmbExtraMode2.Visible = True
                LblExtraMode2.Text = "Wave X:"
                LblExtraMode2.Visible = True

                PreformRasterActionPreview() '================================
                '=========================================================
                '=========================================================
            Case CtlPPPImager.RasterActionType.WaveFlag_Transform,
                 CtlPPPImager.RasterActionType.WaveTriangular_Transform,
                 CtlPPPImager.RasterActionType.WaveSquare_Transform,
                 CtlPPPImager.RasterActionType.WaveStep_Transform,
                 CtlPPPImager.RasterActionType.WaveZigzag_Transform,
                 CtlPPPImager.RasterActionType.UnderWater_Transform,
                 CtlPPPImager.RasterActionType.Stampe1_Transform,
                 CtlPPPImager.RasterActionType.Stampe2_Transform
                '================================
                '=======================================================================
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.WaveFlag_Transform Then
                    ' In this first chain only the title depends on the action. The sliders set up
                    ' next are common to all eight actions, and per-action values come after them.
                    Me.Text = "Wave/Flag Effect"
                End If
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.WaveTriangular_Transform Then
                    Me.Text = "Triangular Wave Effect"
                End If
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.WaveSquare_Transform Then
                    Me.Text = "Square Wave Effect"
                End If
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.WaveStep_Transform Then
                    Me.Text = "Step Wave Effect"
                End If
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.WaveZigzag_Transform Then
                    Me.Text = "Zigzag Effect"
                End If
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.UnderWater_Transform Then
                    Me.Text = "Under Water Effect"
                End If
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Stampe1_Transform Then
                    Me.Text = "Stamp (1) Effect"
                End If
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Stampe2_Transform Then
                    Me.Text = "Stamp (2) Effect"
                End If
                '=======================================================================
                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Amplitude X"
                ' The amplitude ranges start at 0, while both frequency ranges start at 1.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 5
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionText = "Frequency X"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 5
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                CtlCombSilderParam3.CaptionText = "Amplitude Y"
                ' Amplitude Y starts at 0, so by default only the X axis has amplitude. Under
                ' Water and the two Stamp effects raise it below by copying the X values.
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                '=======================================================================
                CtlCombSilderParam4.CaptionText = "Frequency Y"
                CtlCombSilderParam4.MinValue = 1
                CtlCombSilderParam4.MaxValue = 100
                CtlCombSilderParam4.Value = 5
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value
                '=======================================================================
                CtlCombSilderParam5.CaptionText = "Resize"
                CtlCombSilderParam5.MinValue = 1
                CtlCombSilderParam5.MaxValue = 100
                ' This group starts resize at 90, against 100 in ShearXY.
                CtlCombSilderParam5.Value = 90
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value
                '=======================================================================
                SetTransformations_5ParmsLayout(AdvHight)

                ' No SelectedIndex is set here. Each of the eight actions in this case picks its
                ' own index further down (0, 2, 3, 4 or 5). The list filled with False must
                ' therefore hold at least six entries.
                FullCmbWaveMode(CmbExtraMode1, False)
                ' The combo is shown here with no index chosen yet. Each action's block below sets
                ' it.
                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Wave Y:"
                LblExtraMode1.Visible = True

                FullCmbWaveMode(CmbExtraMode2, False)
                CmbExtraMode2.Visible = True
                LblExtraMode2.Text = "Wave X:"
                LblExtraMode2.Visible = True

                ' Each action in this case sets both wave indices and, for most, overrides some
                ' starting values. These blocks must cover every action listed in the Case.
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.WaveFlag_Transform Then
                    ' Wave/Flag keeps the X values set at the top of the case: amplitude 5 and
                    ' frequency 5, with Y amplitude 0.
                    CmbExtraMode1.SelectedIndex = 0
                    CmbExtraMode2.SelectedIndex = 0
                End If

                ' The triangular, square, step and zigzag actions use the same index on both axes
                ' and start the X frequency at 10.
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.WaveTriangular_Transform Then
                    CmbExtraMode1.SelectedIndex = 4
                    CmbExtraMode2.SelectedIndex = 4
                    ' This runs after DefaultValue was taken from 5 at the top of the case. The
                    ' slider therefore opens at 10 while its default stays 5. The same holds for
                    ' the other per-action overrides in this case.
                    CtlCombSilderParam2.Value = 10
                End If
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.WaveSquare_Transform Then
                    ' Square uses index 2 on both axes.
                    CmbExtraMode1.SelectedIndex = 2
                    CmbExtraMode2.SelectedIndex = 2
                    CtlCombSilderParam2.Value = 10
                End If
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.WaveStep_Transform Then
                    CmbExtraMode1.SelectedIndex = 3
                    CmbExtraMode2.SelectedIndex = 3
                    CtlCombSilderParam2.Value = 10
                End If
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.WaveZigzag_Transform Then
                    CmbExtraMode1.SelectedIndex = 5
                    CmbExtraMode2.SelectedIndex = 5
                    CtlCombSilderParam2.Value = 10
                End If
                ' Under Water uses index 0 on both axes with amplitude 5 and frequency 10.
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.UnderWater_Transform Then
                    CmbExtraMode1.SelectedIndex = 0
                    CmbExtraMode2.SelectedIndex = 0
                    ' Slider 1 already holds 5 from the top of the case, so only slider 2 really
                    ' changes here, from 5 to 10.
                    CtlCombSilderParam1.Value = 5
                    CtlCombSilderParam2.Value = 10

                    ' Sliders 3 and 4 copy the X amplitude and frequency just set, so both axes
                    ' start equal: amplitude 5 and frequency 10. Their DefaultValue was already
                    ' taken earlier in the case and does not follow.
                    CtlCombSilderParam3.Value = CtlCombSilderParam1.Value
                    CtlCombSilderParam4.Value = CtlCombSilderParam2.Value
                End If
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Stampe1_Transform Then
                    ' Stamp (1) uses index 2 on both axes, the same wave index as the square wave.
                    CmbExtraMode1.SelectedIndex = 2
                    CmbExtraMode2.SelectedIndex = 2
                    ' X gets amplitude 1 and frequency 90. DefaultValue for both sliders stays at
                    ' the 5 taken at the top of the case.
                    CtlCombSilderParam1.Value = 1
                    CtlCombSilderParam2.Value = 90

                    ' The Stamp effects select "Run on Mask", index 1, without firing the handler,
                    ' since the handlers are still detached.
                    CmbFuncMode.SelectedIndex = 1

                    ' Y copies the X starting values, here 1 and 90.
                    CtlCombSilderParam3.Value = CtlCombSilderParam1.Value
                    CtlCombSilderParam4.Value = CtlCombSilderParam2.Value
                End If
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Stampe2_Transform Then
                    ' Stamp (2) uses index 5 on both axes, the same wave index as the zigzag.
                    CmbExtraMode1.SelectedIndex = 5
                    CmbExtraMode2.SelectedIndex = 5
                    ' X starts at amplitude 2 and frequency 80. Both values are copied to the Y
                    ' sliders below.
                    CtlCombSilderParam1.Value = 2
                    CtlCombSilderParam2.Value = 80

                    ' Like Stamp (1), this preset runs on the mask and is set while the
                    ' function-mode handler is detached.
                    CmbFuncMode.SelectedIndex = 1

                    CtlCombSilderParam3.Value = CtlCombSilderParam1.Value
                    CtlCombSilderParam4.Value = CtlCombSilderParam2.Value
                End If

                PreformRasterActionPreview() '================================
                '=========================================================
                '=========================================================
            Case CtlPPPImager.RasterActionType.Pinch_Transform
                '================================
                Me.Text = "Pinch Effect"

                ' Level spans 1 to 500 and starts at 100. Radius spans 1 to 200 and starts at 100.
                ' Both centre offsets span -100 to 100 and start at 0.
                CtlCombSilderParam1.CaptionText = "Level"
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 500
                CtlCombSilderParam1.Value = 100
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Radius"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 200
                CtlCombSilderParam2.Value = 100
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Center X"
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                CtlCombSilderParam4.CaptionText = "Center Y"
                CtlCombSilderParam4.MinValue = -100
                CtlCombSilderParam4.MaxValue = 100
                CtlCombSilderParam4.Value = 0
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                ' Four sliders are used, so sliders 5 and 6 stay hidden from the reset above.
                SetTransformations_4ParmsLayout(AdvHight)

                PreformRasterActionPreview() '================================
                '=========================================================
                '=========================================================
            Case CtlPPPImager.RasterActionType.Random_Transform
                '================================
                Me.Text = "Random Transform"

                ' This width is set again from DefLabelWidth, which stays 70 for this action, once
                ' the Select has finished.
                CtlCombSilderParam1.CaptionWidth = 70
                CtlCombSilderParam1.CaptionText = "X Level"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 10
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                ' Y level mirrors X: 0 to 100, starting at 10.
                CtlCombSilderParam2.CaptionWidth = 70
                CtlCombSilderParam2.CaptionText = "Y Level"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 10
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                ' The high-quality box takes the place of the hidden link box.
                ChkHQ.Left = ChkLink.Left
                ChkHQ.Top = ChkLink.Top
                ChkHQ.Visible = True

                ' Index 2 runs the transform on the image and the mask together.
                CmbFuncMode.SelectedIndex = 2
                ' SetTwoParmsLayout takes no AdvHight argument, unlike the one-, four-, five- and
                ' six-slider helpers. The height that follows therefore subtracts AdvHight itself.
                SetTwoParmsLayout()
                ' This replaces the 240 - AdvHight set before the Select. Subtracting AdvHight
                ' keeps the relation with BaseFormHeight.
                Me.Height = 270 - AdvHight
                PreformRasterActionPreview() '================================
                '=========================================================                                
                '=========================================================
            Case CtlPPPImager.RasterActionType.Offset_Transform
                '================================
                Me.Text = "Offset Transform"

                CtlCombSilderParam1.CaptionWidth = 70
                CtlCombSilderParam1.CaptionText = "X Offset"
                CtlCombSilderParam1.MinValue = -100
                CtlCombSilderParam1.MaxValue = 100
                ' Both offsets start at -20 within -100 to 100.
                CtlCombSilderParam1.Value = -20
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionWidth = 70
                CtlCombSilderParam2.CaptionText = "Y Offset"
                CtlCombSilderParam2.MinValue = -100
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = -20
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                ChkHQ.Left = ChkLink.Left
                ChkHQ.Top = ChkLink.Top
                ChkHQ.Visible = True

                ' Like Random, Offset runs on the image and the mask together.
                CmbFuncMode.SelectedIndex = 2
                SetTwoParmsLayout()
                Me.Height = 270 - AdvHight
                PreformRasterActionPreview() '================================
                '=========================================================                                
                '=========================================================
            Case CtlPPPImager.RasterActionType.Lens1_Transform,
                 CtlPPPImager.RasterActionType.FishEye_Transform
                '================================
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Lens1_Transform Then
                    Me.Text = "Lens (1) Effect"
                End If

                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.FishEye_Transform Then
                    Me.Text = "Fish Eye Effect"
                End If

                ' Only the first parameter is flagged for resizing in the preview.
                AutoApplyResizeFactor_OnPreview.ResizeParam1 = True
                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Level"
                ' Lens and Fish Eye share sliders but differ in level range and start values. The
                ' default is taken once both branches have run.
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Lens1_Transform Then
                    CtlCombSilderParam1.MinValue = -500
                    CtlCombSilderParam1.MaxValue = 500
                    ' For Lens (1), the level spans -500 to 500 and starts at 50.
                    CtlCombSilderParam1.Value = 50
                End If
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.FishEye_Transform Then
                    ' For Fish Eye, the level spans 1 to 100 and starts at 20.
                    CtlCombSilderParam1.MinValue = 1
                    CtlCombSilderParam1.MaxValue = 100
                    CtlCombSilderParam1.Value = 20
                End If
                ' The default is copied after whichever branch set the value.
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionText = "Radius"
                ' Both actions share the 1 to 200 radius range. Only the start differs: 100 for
                ' Lens (1) and 150 for Fish Eye.
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 200
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Lens1_Transform Then
                    CtlCombSilderParam2.Value = 100
                End If
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.FishEye_Transform Then
                    CtlCombSilderParam2.Value = 150
                End If
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                CtlCombSilderParam3.CaptionText = "Center X"
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                '=======================================================================
                CtlCombSilderParam4.CaptionText = "Center Y"
                CtlCombSilderParam4.MinValue = -100
                CtlCombSilderParam4.MaxValue = 100
                CtlCombSilderParam4.Value = 0
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value
                '=======================================================================
                SetTransformations_4ParmsLayout(AdvHight)

                ' The area list is filled with True and starts at index 0.
                FillCmbLensMode(CmbExtraMode1, True)
                CmbExtraMode1.SelectedIndex = 0

                ' As in the other cases, the label is set and shown together with its combo box.
                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Area:"
                LblExtraMode1.Visible = True

                PreformRasterActionPreview() '================================
                '=========================================================
                '=========================================================
            Case CtlPPPImager.RasterActionType.Lens2_Transform
                '================================
                Me.Text = "Lens (2) Effect"

                ' Only the level slider is flagged for preview resizing.
                AutoApplyResizeFactor_OnPreview.ResizeParam1 = True
                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Level"
                ' For Lens (2), the level spans -500 to 500 and starts at 300.
                CtlCombSilderParam1.MinValue = -500
                CtlCombSilderParam1.MaxValue = 500
                CtlCombSilderParam1.Value = 300
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionText = "Radius"
                ' Radius starts at 90, the same as in the Sphere effect.
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 200
                CtlCombSilderParam2.Value = 90
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                CtlCombSilderParam3.CaptionText = "Center X"
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                '=======================================================================
                CtlCombSilderParam4.CaptionText = "Center Y"
                CtlCombSilderParam4.MinValue = -100
                CtlCombSilderParam4.MaxValue = 100
                CtlCombSilderParam4.Value = 0
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value
                '=======================================================================
                CtlCombSilderParam5.CaptionText = "Out Wi"
                ' Out Wi and Out He span 1 to 1000. Lens (2) starts both at 50, against 100 in
                ' Sphere.
                CtlCombSilderParam5.MinValue = 1
                CtlCombSilderParam5.MaxValue = 1000
                CtlCombSilderParam5.Value = 50
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value
                '=======================================================================
                CtlCombSilderParam6.CaptionText = "Out He"
                CtlCombSilderParam6.MinValue = 1
                CtlCombSilderParam6.MaxValue = 1000
                CtlCombSilderParam6.Value = 50
                CtlCombSilderParam6.DefaultValue = CtlCombSilderParam6.Value
                '=======================================================================
                SetTransformations_6ParmsLayout(AdvHight)

                PreformRasterActionPreview() '================================
                '=========================================================
                '=========================================================
            Case CtlPPPImager.RasterActionType.Sphere_Transform
                '================================
                Me.Text = "Sphere (2) Effect"

                ' Only the level slider is flagged for preview resizing.
                AutoApplyResizeFactor_OnPreview.ResizeParam1 = True
                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Level"
                CtlCombSilderParam1.MinValue = -500
                ' The level runs from -500 to 5000 and starts at 2000.
                CtlCombSilderParam1.MaxValue = 5000
                CtlCombSilderParam1.Value = 2000
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionText = "Radius"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 200
                CtlCombSilderParam2.Value = 90
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                CtlCombSilderParam3.CaptionText = "Center X"
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                '=======================================================================
                CtlCombSilderParam4.CaptionText = "Center Y"
                CtlCombSilderParam4.MinValue = -100
                CtlCombSilderParam4.MaxValue = 100
                CtlCombSilderParam4.Value = 0
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value
                '=======================================================================
                CtlCombSilderParam5.CaptionText = "Out Wi"
                ' Sphere starts both output sizes at 100 within 1 to 1000.
                CtlCombSilderParam5.MinValue = 1
                CtlCombSilderParam5.MaxValue = 1000
                CtlCombSilderParam5.Value = 100
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value
                '=======================================================================
                CtlCombSilderParam6.CaptionText = "Out He"
                CtlCombSilderParam6.MinValue = 1
                CtlCombSilderParam6.MaxValue = 1000
                CtlCombSilderParam6.Value = 100
                CtlCombSilderParam6.DefaultValue = CtlCombSilderParam6.Value
                '=======================================================================
                SetTransformations_6ParmsLayout(AdvHight)

                ' Sphere shares the area list with Lens (1) and Fish Eye. Lens (2) fills no extra
                ' combo, so CmbExtraMode1 stays hidden there.
                FillCmbLensMode(CmbExtraMode1, True)
                CmbExtraMode1.SelectedIndex = 0

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Area:"
                LblExtraMode1.Visible = True

                PreformRasterActionPreview() '================================
                '=========================================================
                '=========================================================
            Case CtlPPPImager.RasterActionType.CelenderX_Transform
                '================================
                Me.Text = "Thin/Fat Funny Mirror Effect"

                ' The funny-mirror cases call no layout helper. Sliders 1 to 3 stay visible and 4
                ' to 6 stay hidden from the setup above.
                AutoApplyResizeFactor_OnPreview.ResizeParam1 = True
                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Level"
                ' Level spans -1000 to 1000 and starts at 50.
                CtlCombSilderParam1.MinValue = -1000
                CtlCombSilderParam1.MaxValue = 1000
                ' A wider text box fits values up to four digits with a sign, such as -1000.
                CtlCombSilderParam1.TextBoxWidth = 40
                CtlCombSilderParam1.Value = 50
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionText = "Radius"
                ' Radius spans 1 to 500 and starts at 100.
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 500
                CtlCombSilderParam2.Value = 100
                CtlCombSilderParam2.TextBoxWidth = 40
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                CtlCombSilderParam3.CaptionText = "Center X"
                ' Center X spans -100 to 100 and starts at 0.
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.TextBoxWidth = 40
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                '=======================================================================

                ChkHQ.Left = ChkLink.Left
                ChkHQ.Top = ChkLink.Top
                ChkHQ.Visible = True

                ' Index 2 runs the effect on the image and the mask.
                CmbFuncMode.SelectedIndex = 2
                ' This overrides the default height, still less AdvHight.
                Me.Height = 270 - AdvHight
                PreformRasterActionPreview() '================================
                '=========================================================
                '=========================================================
            Case CtlPPPImager.RasterActionType.CelenderY_Transform
                '================================
                Me.Text = "Short/Tall Funny Mirror Effect"

                ' Only the level slider is flagged for preview resizing.
                AutoApplyResizeFactor_OnPreview.ResizeParam1 = True

                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Level"
                ' Short/Tall is set up like Thin/Fat, with a starting level of 20 and a Center Y
                ' slider in place of Center X.
                CtlCombSilderParam1.MinValue = -1000
                CtlCombSilderParam1.MaxValue = 1000
                CtlCombSilderParam1.TextBoxWidth = 40
                CtlCombSilderParam1.Value = 20
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionText = "Radius"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 500
                CtlCombSilderParam2.Value = 100
                CtlCombSilderParam2.TextBoxWidth = 40
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                CtlCombSilderParam3.CaptionText = "Center Y"
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.TextBoxWidth = 40
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                '=======================================================================

                ChkHQ.Left = ChkLink.Left
                ChkHQ.Top = ChkLink.Top
                ChkHQ.Visible = True

                ' Like Thin/Fat, this runs on the image and the mask together.
                CmbFuncMode.SelectedIndex = 2
                Me.Height = 270 - AdvHight

                PreformRasterActionPreview() '================================
                '=========================================================                                
                '=========================================================
            Case CtlPPPImager.RasterActionType.IEFilter_EdgeDetectShenCastan
                '================================
                Me.Text = "Shen Castan Edge Detect"

                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Level"
                ' No layout helper is called. The three default-visible sliders are used.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 99
                ' Level starts at its maximum, 99.
                CtlCombSilderParam1.Value = 99
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionText = "Threshold"
                ' Threshold spans 1 to 99 and starts at 90.
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 99
                CtlCombSilderParam2.Value = 90
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '==================================================================
                CtlCombSilderParam3.CaptionText = "Fractions"
                ' Fractions starts at 0, the bottom of its range.
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                '=======================================================================

                PreformRasterActionPreview() '================================
                '================================
                '=========================================================
            Case CtlPPPImager.RasterActionType.IEMorphingFilter
                '================================
                Me.Text = "Morphing Filter"

                ' Only the level slider is flagged for preview resizing.
                AutoApplyResizeFactor_OnPreview.ResizeParam1 = True
                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Level"
                ' Level spans 1 to 15 and starts at 3.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 15
                CtlCombSilderParam1.Value = 3
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                SetOneParmsLayout(AdvHight, True)
                ' Setting the height after SetOneParmsLayout makes 270 - AdvHight the height in
                ' force when BaseFormHeight is taken. It leaves room for the filter-type combo.
                Me.Height = 270 - AdvHight

                CmbExtraMode1.Items.Clear()
                ' itm4 is declared inside this Case block. Several later cases declare their own
                ' itm4 the same way without conflict.
                Dim itm4 As ClsPPPComboItem
                ' Each item carries an IEMorhpingFilterType value. Index 0 selects Minimum.
                itm4 = New ClsPPPComboItem("Minimum", IEMorhpingFilterType.Filter_Minimum)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Maximum", IEMorhpingFilterType.Filter_Maximum)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Opening", IEMorhpingFilterType.Filter_Opening)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Closing", IEMorhpingFilterType.Filter_Closing)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                ' Index 0 selects Minimum, the first item added.
                CmbExtraMode1.SelectedIndex = 0
                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Filter Type:"
                LblExtraMode1.Visible = True

                PreformRasterActionPreview() '================================
                '=========================================================                                
                '=========================================================

                '================
            Case CtlPPPImager.RasterActionType.IEFilter_MedianAuto
                '================================
                Exit Function
                '================================
                '=========================================================
            Case CtlPPPImager.RasterActionType.IEFilter_EdgeDetectSobel
                '================================
                Exit Function
                '================================
            Case CtlPPPImager.RasterActionType.CircularCoordinates
                ' Like the automatic actions above, this leaves the method before the layout tail
                ' and before ShowDialog, so no dialog opens.
                Exit Function

                '=========================================================
                '=========================================================
                '=========================================================
                '================================
            Case CtlPPPImager.RasterActionType.BrightnessContrast
                ' This case sets captions only and keeps the -255 to 255 range at 0. Like RGB,
                ' RGBabs, ColdWarm, HSL, HSV and ColorReplace, it starts no preview here.
                Me.Text = "Brightness/Contrast"

                ' Caption widths here are overwritten by DefLabelWidth after the Select.
                CtlCombSilderParam1.CaptionWidth = 70
                CtlCombSilderParam1.CaptionText = "Brightness"

                CtlCombSilderParam2.CaptionWidth = 70
                CtlCombSilderParam2.CaptionText = "Contrast"

                SetTwoParmsLayout()
            ' RGB keeps the baseline -255 to 255 range at 0 on all three sliders and calls no
            ' layout helper. Only the captions change.
            Case CtlPPPImager.RasterActionType.RGB
                Me.Text = "RGB (Red/Green/Blue) Channels"

                CtlCombSilderParam1.CaptionText = "Red"

                CtlCombSilderParam2.CaptionText = "Green"

                CtlCombSilderParam3.CaptionText = "Blue"

                ' Narrower captions are used for the short channel names.
                DefLabelWidth = 60
            ' RGBabs is set up exactly like RGB. Only the title differs.
            Case CtlPPPImager.RasterActionType.RGBabs
                Me.Text = "RGB Absolute (Red/Green/Blue) Channels"

                CtlCombSilderParam1.CaptionText = "Red"

                CtlCombSilderParam2.CaptionText = "Green"

                CtlCombSilderParam3.CaptionText = "Blue"

                DefLabelWidth = 60
            ' ColdWarm keeps the baseline range and value on its single visible slider.
            Case CtlPPPImager.RasterActionType.ColdWarm
                Me.Text = "Correct Cold/Warm Picture"

                ' Only the middle slider stays visible for the single cold/warm value.
                CtlCombSilderParam1.Visible = False
                CtlCombSilderParam3.Visible = False

                CtlCombSilderParam2.CaptionWidth = 70
                CtlCombSilderParam2.CaptionText = "Cold/Warm"

                '================================
            Case CtlPPPImager.RasterActionType.LogStretch
                ' The log factor spans 0 to 100 and starts at 46. Stretch spans 1 to 16 and starts
                ' at 8.
                Me.Text = "Logarthim Stretch"

                CtlCombSilderParam1.CaptionWidth = 70
                CtlCombSilderParam1.CaptionText = "Log Factor"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 46
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionWidth = 70
                CtlCombSilderParam2.CaptionText = "Stretch"
                ' Stretch spans 1 to 16 and starts at 8, both here and in ExpStretch.
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 16
                CtlCombSilderParam2.Value = 8
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                ' Two sliders are used, so the two-slider layout is applied before the preview.
                SetTwoParmsLayout()
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.ExpStretch
                Me.Text = "Exponential Stretch"

                CtlCombSilderParam1.CaptionWidth = 70
                CtlCombSilderParam1.CaptionText = "Exp Factor"
                ' The exponential factor is limited to 10 to 35 and starts at 22.
                CtlCombSilderParam1.MinValue = 10
                CtlCombSilderParam1.MaxValue = 35
                CtlCombSilderParam1.Value = 22
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionWidth = 70
                CtlCombSilderParam2.CaptionText = "Stretch"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 16
                CtlCombSilderParam2.Value = 8
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                SetTwoParmsLayout()
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.Gamma
                ' The gamma sliders hold ten times the gamma, as their captions show, so the
                ' starting 10 is a gamma of 1.
                Me.Text = "Gamma Correction"

                CtlCombSilderParam1.CaptionWidth = 70
                CtlCombSilderParam1.CaptionText = "Red (x10)"
                ' Given the x10 captions, a range of 1 to 50 stands for gamma 0.1 to 5.0 in steps
                ' of 0.1.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 50
                CtlCombSilderParam1.Value = 10
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                ' Width is an Integer, so with Option Strict Off the product is rounded. A slider
                ' of 347 becomes 242.9, stored as 243. This must run before the graph width below,
                ' which uses the narrowed slider.
                CtlCombSilderParam1.Width *= 0.7

                CtlCombSilderParam2.CaptionWidth = 70
                CtlCombSilderParam2.CaptionText = "Green (x10)"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 50
                CtlCombSilderParam2.Value = 10
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                CtlCombSilderParam2.Width *= 0.7

                CtlCombSilderParam3.CaptionWidth = 70
                CtlCombSilderParam3.CaptionText = "Blue (x10)"
                CtlCombSilderParam3.MinValue = 1
                CtlCombSilderParam3.MaxValue = 50
                CtlCombSilderParam3.Value = 10
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                CtlCombSilderParam3.Width *= 0.7

                ' The link box is shown and checked, so the three channels start linked.
                ChkLink.Visible = True
                ChkLink.Checked = True
                ' Gamma needs more height for the graph, still less AdvHight.
                Me.Height = 260 - AdvHight

                '==============================================
                GammaGraphPic.Width = 0.7 * (GBoxProperties.Width - CtlCombSilderParam1.Width)
                ' The graph box is square. For a group box of, say, 480 and a narrowed slider of
                ' 243, both sides are 0.7 × 237 = 165.9, stored as 166.
                GammaGraphPic.Height = GammaGraphPic.Width

                ' The graph box is added to the group box on each call for this action.
                GBoxProperties.Controls.Add(GammaGraphPic)
                ' The graph sits 10 pixels right of the narrowed slider: 16 + 243 + 10 = 269.
                GammaGraphPic.Left = CtlCombSilderParam1.Left + CtlCombSilderParam1.Width + 10
                ' Gamma calls no layout helper, so slider 1 is still at top 18 and the graph's top
                ' is 18 too.
                GammaGraphPic.Top = CtlCombSilderParam1.Top
                ' Anchored top-right, the graph keeps its distance from the right edge when the
                ' form width changes.
                GammaGraphPic.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                ' The blank 24-bit bitmap matches the box size, so drawing into it later needs no
                ' scaling.
                GammaGraphPic.Image = New Bitmap(GammaGraphPic.Width, GammaGraphPic.Height, Imaging.PixelFormat.Format24bppRgb)
                '==============================================

                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.HSL
                Me.Text = "HSL (Hue/Saturation/Luminosity)"

                ' HSL changes ranges but not Value, so each slider keeps the 0 from setup.
                CtlCombSilderParam1.CaptionText = "Hue"
                ' Hue spans -360 to 360 and the other two -255 to 255. Because Value is not set,
                ' the baseline 0 stays the start.
                CtlCombSilderParam1.MinValue = -360
                CtlCombSilderParam1.MaxValue = 360
                CtlCombSilderParam2.CaptionText = "Sat"
                CtlCombSilderParam2.MinValue = -255
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam3.CaptionText = "Lum"
                CtlCombSilderParam3.MinValue = -255
                CtlCombSilderParam3.MaxValue = 255
                ' The 55-pixel width is applied to all six sliders after the Select.
                DefLabelWidth = 55
            ' HSV uses a narrower hue range of -180 to 180 and -100 to 100 for the rest. The
            ' values stay at 0.
            Case CtlPPPImager.RasterActionType.HSV
                Me.Text = "HSV (Hue/Saturation/Value)"

                CtlCombSilderParam1.CaptionText = "Hue"
                ' HSV halves the hue range of HSL.
                CtlCombSilderParam1.MinValue = -180
                CtlCombSilderParam1.MaxValue = 180
                CtlCombSilderParam2.CaptionText = "Sat"
                CtlCombSilderParam2.MinValue = -100
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam3.CaptionText = "Value"
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                DefLabelWidth = 55
            Case CtlPPPImager.RasterActionType.ColorReplace
                ' ColorReplace builds part of its layout at run time: a source label and
                ' thumbnail, a destination label, and a colour picker.
                Me.Text = "Color Replace"
                ' The source label and thumbnail are created at run time for this action only.
                Dim Txt As New Label
                ' Txt and Pic are locals. After this case they are reachable through
                ' GBoxProperties.Controls, where the Names set below identify them.
                Dim Pic As New PictureBox

                Txt.Name = "LblColorReplaceSrc"
                Txt.Text = "Source Color"
                ' The label's font is an underlined copy of its current font.
                Txt.Font = New Font(Txt.Font, FontStyle.Underline)
                ' The label sits at 10, 20 with height 18, ending at 38, just above the thumbnail
                ' at top 44.
                Txt.Top = 20
                Txt.Left = 10
                Txt.Height = 18

                GBoxProperties.Controls.Add(Txt)
                Txt.Visible = True

                Pic.Name = "PicColorReplaceSrc"
                ' The thumbnail is made at size 200. The picture box takes the thumbnail's own
                ' size on the next lines, so the slider offset below depends on its actual height.
                Pic.Image = l_PPPImageControl.GetFlatFrameThumnail(200, True, False)

                ' The box matches the thumbnail exactly, so its height drives the layout offset
                ' below.
                Pic.Width = Pic.Image.Width
                Pic.Height = Pic.Image.Height
                ' The thumbnail's bottom is 44 + its height. A 200-pixel-high thumbnail ends at
                ' 244.
                Pic.Top = 44
                Pic.Left = 10
                Pic.BorderStyle = BorderStyle.FixedSingle

                ' The sampler cursor is made from an image in ImageList2 through its icon handle.
                Dim l_SamplerBmp As New Bitmap(ImageList2.Images("ColorSampler1.png"))
                ' The cursor is built from an icon handle that GetHicon creates from the bitmap.
                Pic.Cursor = New Cursor(l_SamplerBmp.GetHicon)
                ' The bitmap can be disposed straight away because the cursor was built from the
                ' separate icon handle, not from the bitmap itself.
                l_SamplerBmp.Dispose()




                GBoxProperties.Controls.Add(Pic)
                Pic.Visible = True
                ' Clicking the thumbnail is how the source colour is picked.
                AddHandler Pic.MouseDown, AddressOf PicColorReplaceSrc_MouseDown

                '===========================================================================================================================
                '===========================================================================================================================

                Dim LayTxtDestinationTop = Pic.Height + 80

                ' The destination label goes 10 pixels below the thumbnail. With the thumbnail at
                ' top 44 and 200 high, it lands at 254.
                Dim TxtDes As New Label
                TxtDes.Name = "LblColorReplaceDes"
                TxtDes.Text = "Destination Color"
                ' The destination label reuses the source label's font as its base.
                TxtDes.Font = New Font(Txt.Font, FontStyle.Underline)
                TxtDes.Top = Pic.Top + Pic.Height + 10
                TxtDes.Left = 10
                TxtDes.Height = 18

                GBoxProperties.Controls.Add(TxtDes)
                TxtDes.Visible = True

                '===========================================================================================================================

                CtlCombSilderParam1.CaptionText = "Hue"
                ' Hue and Sat use the same ranges as HSL. Lum here spans -100 to 100.
                CtlCombSilderParam1.MinValue = -360
                CtlCombSilderParam1.MaxValue = 360
                CtlCombSilderParam1.Value = 0
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Sat"
                CtlCombSilderParam2.MinValue = -255
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam2.Value = 0
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Lum"
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                ' Tolerance spans 0 to 360 and starts at 50.
                CtlCombSilderParam4.CaptionText = "Tolerance"
                CtlCombSilderParam4.MinValue = 0
                CtlCombSilderParam4.MaxValue = 360
                CtlCombSilderParam4.Value = 50
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                ' Edges spans 0 to 100 and starts at 50.
                CtlCombSilderParam5.CaptionText = "Edges"
                CtlCombSilderParam5.MinValue = 0
                CtlCombSilderParam5.MaxValue = 100
                CtlCombSilderParam5.Value = 50
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value


                ' The layout helper gets AdvHight less the space taken by the source thumbnail and
                ' its labels. For a 200-pixel thumbnail, that is AdvHight - 280.
                Set5ParmsLayout(AdvHight - LayTxtDestinationTop)

                ' Each slider moves down by LayTxtDestinationTop - 15 so that it sits under the
                ' "Destination Color" label. For a 200-pixel thumbnail, LayTxtDestinationTop is
                ' 280 and each slider drops 265 pixels.
                CtlCombSilderParam1.Top = CtlCombSilderParam1.Top + LayTxtDestinationTop - 15
                ' The same offset is added to all five sliders, so their 28-pixel spacing from the
                ' layout helper is kept.
                CtlCombSilderParam2.Top = CtlCombSilderParam2.Top + LayTxtDestinationTop - 15
                CtlCombSilderParam3.Top = CtlCombSilderParam3.Top + LayTxtDestinationTop - 15
                CtlCombSilderParam4.Top = CtlCombSilderParam4.Top + LayTxtDestinationTop - 15
                CtlCombSilderParam5.Top = CtlCombSilderParam5.Top + LayTxtDestinationTop - 15

                ' The destination colour picker sits 10 pixels right of the thumbnail, level with
                ' it.
                CommonColorPicker = New CtlPopUpColorPicker
                ' This picker has a fixed size of 70 x 60. The Colorize family sizes its picker
                ' from the narrowed slider instead.
                CommonColorPicker.Width = 70
                CommonColorPicker.Height = 60

                GBoxProperties.Controls.Add(CommonColorPicker)
                ' For a thumbnail 200 wide at left 10, the picker starts at x 220. Its top is 45,
                ' one pixel below the thumbnail's top.
                CommonColorPicker.Left = Pic.Left + Pic.Width + 10
                CommonColorPicker.Top = Pic.Top + 1
                CommonColorPicker.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                ' The destination colour starts as opaque white.
                CommonColorPicker.SelectedColor = Color.FromArgb(255, 255, 255, 255)

                '=========================================================================
                CmbExtraMode1.Items.Clear()
                ' Match-mode values are 0 for hue only and 1 for hue plus RGB.
                Dim itm4 As ClsPPPComboItem
                itm4 = New ClsPPPComboItem("Hue", 0)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Hue + RGB", 1)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                ' "Hue" at index 0 is the starting match mode.
                CmbExtraMode1.SelectedIndex = 0

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Match Mode"
                LblExtraMode1.Visible = True

                '=========================================================================
                CmbExtraMode2.Items.Clear()
                ' Change-mode values are 0 for percentage and 1 for absolute.
                itm4 = New ClsPPPComboItem("Percentage (%)", 0)
                CmbExtraMode2.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Absolute (+)", 1)
                CmbExtraMode2.Items.Add(itm4)
                itm4 = Nothing
                ' "Percentage (%)" at index 0 is the starting change mode.
                CmbExtraMode2.SelectedIndex = 0

                CmbExtraMode2.Visible = True
                LblExtraMode2.Text = "Color Change Mode"
                LblExtraMode2.Visible = True
                '=========================================================================

                '================================
            Case CtlPPPImager.RasterActionType.IEConvertToBWCustom
                ' The B/W mode list has seven items. The last, index 6, is selected.
                Me.Text = "Convert to B/W &Customize"

                ' Threshold spans 0 to 255 and starts mid-range at 128.
                CtlCombSilderParam1.CaptionText = "Threshold"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 255
                CtlCombSilderParam1.Value = 128
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                ' Window spans 2 to 20 and starts at its minimum.
                CtlCombSilderParam2.CaptionText = "Window"
                CtlCombSilderParam2.MinValue = 2
                CtlCombSilderParam2.MaxValue = 20
                CtlCombSilderParam2.Value = 2
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                SetTwoParmsLayout()

                CmbExtraMode1.Items.Clear()
                Dim itm4 As ClsPPPComboItem
                itm4 = New ClsPPPComboItem("Dithering Order", IEConvertToBWMode.ModeDitherOrdered)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Fine Order", IEConvertToBWMode.ModeFloydSteinberg)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Custom Threshold", IEConvertToBWMode.ModeThreshold)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Local Threshold", IEConvertToBWMode.ModeAutoLocalThreshold)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Local Mean", IEConvertToBWMode.ModeLocalMean)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Local Median", IEConvertToBWMode.ModeLocalMedian)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Local Min to Max", IEConvertToBWMode.ModeLocalMeanMinMax)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                ' Index 6 is "Local Min to Max", the last item added above.
                CmbExtraMode1.SelectedIndex = 6

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Mode:"
                LblExtraMode1.Visible = True

                PreformRasterActionPreview() '================================
                ' Here the height is set after the preview call. The other cases set it before.
                Me.Height = 270 - AdvHight
                '================================
            Case CtlPPPImager.RasterActionType.HistogramAdjustsSaturationAndLuminance
                Me.Text = "Adjusts Saturation & Luminance Histogram"

                ' Sat and Lum both span 0 to 100 and start at 25.
                CtlCombSilderParam1.CaptionText = "Sat"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 25
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Lum"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 25
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                SetTwoParmsLayout()
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.IEAdjustTemperature
                Me.Text = "Adjust (Kelvin) Temperature"

                CtlCombSilderParam1.CaptionText = "K.Temp"
                ' Temperature runs from 1000 to 40000 and starts at 10000.
                CtlCombSilderParam1.MinValue = 1000
                CtlCombSilderParam1.MaxValue = 40000
                CtlCombSilderParam1.Value = 10000
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                ' The single temperature slider uses the one-slider layout with the AdvHight
                ' offset.
                SetOneParmsLayout(AdvHight, True)
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.Solarize
                Me.Text = "Solarize"

                ' All three thresholds span the full 0 to 255 channel range.
                CtlCombSilderParam1.CaptionText = "Red T.H."
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 255
                CtlCombSilderParam1.Value = 128
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Green T.H."
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam2.Value = 128
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Blue T.H."
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 255
                CtlCombSilderParam3.Value = 128
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                ' The three thresholds start linked at 128.
                ChkLink.Visible = True
                ChkLink.Checked = True

                ' The invert box is shown in its designer position.
                ChkInvert.Visible = True

                ' Gamma and Posterize, which also show the link box, use the same 260 - AdvHight.
                Me.Height = 260 - AdvHight

                ' Wider captions fit the "T.H." labels.
                DefLabelWidth = 80
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.Colorize
                Me.Text = "Colarize"

                CtlCombSilderParam1.CaptionText = "Red"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 255
                CtlCombSilderParam1.Value = 64
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                ' Sliders narrow to 70% to leave room for the colour picker on the right.
                CtlCombSilderParam1.Width *= 0.7

                CtlCombSilderParam2.CaptionText = "Green"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam2.Value = 128
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                CtlCombSilderParam2.Width *= 0.7

                CtlCombSilderParam3.CaptionText = "Blue"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 255
                CtlCombSilderParam3.Value = 255
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                CtlCombSilderParam3.Width *= 0.7

                ' Colorize calls no layout helper, so it shows slider 4 itself after narrowing it.
                ' Intensity spans 0 to 100 and starts at 50.
                CtlCombSilderParam4.CaptionText = "Intensity"
                CtlCombSilderParam4.MinValue = 0
                CtlCombSilderParam4.MaxValue = 100
                CtlCombSilderParam4.Value = 50
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value
                CtlCombSilderParam4.Width *= 0.7
                CtlCombSilderParam4.Visible = True

                ' Four sliders and the picker need more height, still less AdvHight.
                Me.Height = 280 - AdvHight

                ' A new picker is created each time this case runs and is added to GBoxProperties.
                CommonColorPicker = New CtlPopUpColorPicker
                ' Like the gamma graph, the picker is sized from the space left beside the
                ' narrowed slider, so it must follow the Width *= 0.7 lines. Its height is 80% of
                ' its width; a width of 159 gives 127.
                CommonColorPicker.Width = 0.7 * (GBoxProperties.Width - CtlCombSilderParam1.Width)
                CommonColorPicker.Height = 0.8 * CommonColorPicker.Width


                GBoxProperties.Controls.Add(CommonColorPicker)
                ' The left edge is the narrowed slider's right edge plus 10: 16 + 243 + 10 = 269,
                ' the same spot as the gamma graph.
                CommonColorPicker.Left = CtlCombSilderParam1.Left + CtlCombSilderParam1.Width + 10
                ' The top is 2 below slider 1, which still sits at 18, so 20.
                CommonColorPicker.Top = CtlCombSilderParam1.Top + 2
                CommonColorPicker.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                ' Sliders 1 to 3 all run 0 to 255, so their values are valid colour components for
                ' Color.FromArgb. The picker opens at 64, 128, 255.
                CommonColorPicker.SelectedColor = Color.FromArgb(255, CtlCombSilderParam1.Value, CtlCombSilderParam2.Value, CtlCombSilderParam3.Value)

                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.NeonLight

                ' Six sliders are shown at 70% width with a colour picker beside them.
                Me.Text = "Neon Light Effect"

                ' Level spans 1 to 100 and starts at 20. Brightness spans 0 to 100 and starts at
                ' 70. Intensity spans 0 to 255 and starts at 128.
                CtlCombSilderParam1.CaptionText = "Level"
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 20
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                CtlCombSilderParam1.Width *= 0.7

                CtlCombSilderParam2.CaptionText = "Brightness"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 70
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                CtlCombSilderParam2.Width *= 0.7

                CtlCombSilderParam3.CaptionText = "Intensity"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 255
                CtlCombSilderParam3.Value = 128
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                CtlCombSilderParam3.Width *= 0.7

                ' Sliders 4 to 6 hold the neon colour and start at 64, 192 and 255. The picker
                ' below is seeded from these, not from sliders 1 to 3.
                CtlCombSilderParam4.CaptionText = "Red"
                CtlCombSilderParam4.MinValue = 0
                CtlCombSilderParam4.MaxValue = 255
                CtlCombSilderParam4.Value = 64
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value
                CtlCombSilderParam4.Width *= 0.7
                CtlCombSilderParam4.Visible = True

                CtlCombSilderParam5.CaptionText = "Green"
                CtlCombSilderParam5.MinValue = 0
                CtlCombSilderParam5.MaxValue = 255
                CtlCombSilderParam5.Value = 192
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value
                CtlCombSilderParam5.Width *= 0.7
                CtlCombSilderParam5.Visible = True

                CtlCombSilderParam6.CaptionText = "Blue"
                CtlCombSilderParam6.MinValue = 0
                CtlCombSilderParam6.MaxValue = 255
                CtlCombSilderParam6.Value = 255
                CtlCombSilderParam6.DefaultValue = CtlCombSilderParam6.Value
                CtlCombSilderParam6.Width *= 0.7
                CtlCombSilderParam6.Visible = True

                ' The opacity starts below full.
                CtlCombSilderOpacity.Value = 190

                ' This is the tallest colour layout: 330 less AdvHight.
                Me.Height = 280 + 50 - AdvHight

                CommonColorPicker = New CtlPopUpColorPicker
                CommonColorPicker.Width = 0.7 * (GBoxProperties.Width - CtlCombSilderParam1.Width)
                CommonColorPicker.Height = 0.8 * CommonColorPicker.Width


                GBoxProperties.Controls.Add(CommonColorPicker)
                CommonColorPicker.Left = CtlCombSilderParam1.Left + CtlCombSilderParam1.Width + 10
                CommonColorPicker.Top = CtlCombSilderParam1.Top + 2
                CommonColorPicker.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                ' The picker opens at 64, 192, 255 from sliders 4 to 6. Each runs 0 to 255, so
                ' Color.FromArgb accepts the values.
                CommonColorPicker.SelectedColor = Color.FromArgb(255, CtlCombSilderParam4.Value, CtlCombSilderParam5.Value, CtlCombSilderParam6.Value)

                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.Xolorize
                Me.Text = "Xolorize"

                CtlCombSilderParam1.CaptionText = "Level"
                ' Level spans 1 to 200 and starts at 100.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 200
                CtlCombSilderParam1.Value = 100
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                SetOneParmsLayout(AdvHight, True)
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.Posterize
                Me.Text = "Posterize"

                ' Posterize reuses the T.H. captions, but its sliders span 1 to 8 and start at 2.
                CtlCombSilderParam1.CaptionText = "Red T.H."
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 8
                CtlCombSilderParam1.Value = 2
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Green T.H."
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 8
                CtlCombSilderParam2.Value = 2
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Blue T.H."
                CtlCombSilderParam3.MinValue = 1
                CtlCombSilderParam3.MaxValue = 8
                CtlCombSilderParam3.Value = 2
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                ' The three channels start linked, as in Solarize and Gamma.
                ChkLink.Visible = True
                ChkLink.Checked = True

                Me.Height = 260 - AdvHight

                DefLabelWidth = 80
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.FadeToGray
                Me.Text = "Fade to Gray"

                ' Level spans 0 to 255 and starts at 200. Intensity spans 0 to 100 and starts at
                ' 50.
                CtlCombSilderParam1.CaptionText = "Level"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 255
                CtlCombSilderParam1.Value = 200
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Intensity"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 50
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                ' The Gray/BW threshold spans 1 to 8 and starts at its top, 8.
                CtlCombSilderParam3.CaptionText = "Gray/BW T.H."
                CtlCombSilderParam3.MinValue = 1
                CtlCombSilderParam3.MaxValue = 8
                CtlCombSilderParam3.Value = 8
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                ' Fade to Gray calls no layout helper and uses the three sliders that are visible
                ' by default.
                Me.Height = 260 - AdvHight

                DefLabelWidth = 80
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.BlackAndWhitePhotograph
                Me.Text = "Black & White Photograph"

                CtlCombSilderParam1.CaptionWidth = 70
                CtlCombSilderParam1.CaptionText = "Intensity"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 65
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                ' Bits.p.s spans 1 to 8 and starts at 5.
                CtlCombSilderParam2.CaptionText = "Bits.p.s"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 8
                CtlCombSilderParam2.Value = 5
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                SetTwoParmsLayout()
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.Metalize
                ' Five sliders are shown at 70% width with a picker, and the invert box is moved.
                Me.Text = "Metalize"

                CtlCombSilderParam1.CaptionText = "Red"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 255
                CtlCombSilderParam1.Value = 0
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                CtlCombSilderParam1.Width *= 0.7

                CtlCombSilderParam2.CaptionText = "Green"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam2.Value = 0
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                CtlCombSilderParam2.Width *= 0.7

                CtlCombSilderParam3.CaptionText = "Blue"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 255
                CtlCombSilderParam3.Value = 64
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                CtlCombSilderParam3.Width *= 0.7


                '===========================================
                CtlCombSilderParam4.CaptionText = "Level"
                ' Level spans 0 to 50 and starts at 5. T.H. below spans 0 to 255 and starts at
                ' 128.
                CtlCombSilderParam4.MinValue = 0
                CtlCombSilderParam4.MaxValue = 50
                CtlCombSilderParam4.Value = 5
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value
                CtlCombSilderParam4.Width *= 0.7

                CtlCombSilderParam5.CaptionText = "T.H."
                CtlCombSilderParam5.MinValue = 0
                CtlCombSilderParam5.MaxValue = 255
                CtlCombSilderParam5.Value = 128
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value
                CtlCombSilderParam5.Width *= 0.7

                ' Metalize calls no layout helper, so it shows sliders 4 and 5 itself.
                CtlCombSilderParam4.Visible = True
                CtlCombSilderParam5.Visible = True
                ' Invert takes the link box's horizontal position.
                ChkInvert.Left = ChkLink.Left
                ChkInvert.Visible = True

                ' The total height is 320 less AdvHight.
                Me.Height = 300 + 20 - AdvHight

                CommonColorPicker = New CtlPopUpColorPicker
                CommonColorPicker.Width = 0.7 * (GBoxProperties.Width - CtlCombSilderParam1.Width)
                CommonColorPicker.Height = 0.8 * CommonColorPicker.Width

                GBoxProperties.Controls.Add(CommonColorPicker)
                CommonColorPicker.Left = CtlCombSilderParam1.Left + CtlCombSilderParam1.Width + 10
                CommonColorPicker.Top = CtlCombSilderParam1.Top + 2
                CommonColorPicker.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                ' Sliders 1 to 3 run 0 to 255 here, so the starting colour 0, 0, 64 is a valid
                ' component set for Color.FromArgb.
                CommonColorPicker.SelectedColor = Color.FromArgb(255, CtlCombSilderParam1.Value, CtlCombSilderParam2.Value, CtlCombSilderParam3.Value)
                '===========================================


                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.Duotone
                ' This uses the same layout as Metalize without the invert box.
                Me.Text = "Duotone"

                CtlCombSilderParam1.CaptionText = "Red"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 255
                CtlCombSilderParam1.Value = 255
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                CtlCombSilderParam1.Width *= 0.7

                CtlCombSilderParam2.CaptionText = "Green"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam2.Value = 64
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                CtlCombSilderParam2.Width *= 0.7

                CtlCombSilderParam3.CaptionText = "Blue"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 255
                CtlCombSilderParam3.Value = 64
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                CtlCombSilderParam3.Width *= 0.7

                '=======================================================================
                CtlCombSilderParam4.CaptionText = "Sat"
                ' Here Sat and Lum span -255 to 255 and start at 50 and 30.
                CtlCombSilderParam4.MinValue = -255
                CtlCombSilderParam4.MaxValue = 255
                CtlCombSilderParam4.Value = 50
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value
                CtlCombSilderParam4.Width *= 0.7

                CtlCombSilderParam5.CaptionText = "Lum"
                CtlCombSilderParam5.MinValue = -255
                CtlCombSilderParam5.MaxValue = 255
                CtlCombSilderParam5.Value = 30
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value
                CtlCombSilderParam5.Width *= 0.7

                ' Like Metalize, Duotone shows sliders 4 and 5 itself instead of calling a layout
                ' helper.
                CtlCombSilderParam4.Visible = True
                CtlCombSilderParam5.Visible = True
                ' The total height is 300 less AdvHight.
                Me.Height = 300 - AdvHight

                CommonColorPicker = New CtlPopUpColorPicker
                CommonColorPicker.Width = 0.7 * (GBoxProperties.Width - CtlCombSilderParam1.Width)
                CommonColorPicker.Height = 0.8 * CommonColorPicker.Width

                GBoxProperties.Controls.Add(CommonColorPicker)
                CommonColorPicker.Left = CtlCombSilderParam1.Left + CtlCombSilderParam1.Width + 10
                CommonColorPicker.Top = CtlCombSilderParam1.Top + 2
                CommonColorPicker.Anchor = AnchorStyles.Top Or AnchorStyles.Right
                ' Sliders 1 to 3 run 0 to 255, so the picker starts at 255, 64, 64 without leaving
                ' the Color.FromArgb range.
                CommonColorPicker.SelectedColor = Color.FromArgb(255, CtlCombSilderParam1.Value, CtlCombSilderParam2.Value, CtlCombSilderParam3.Value)

                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.Sepia
                ' No layout helper is called. The three default-visible sliders are used.
                Me.Text = "Sepia"

                ' Tint spans 0 to 32 and starts at 16. Level spans 0 to 255 and starts at 26.
                ' Contrast spans -100 to 100 and starts at -25.
                CtlCombSilderParam1.CaptionText = "Tint"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 32
                CtlCombSilderParam1.Value = 16
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Level"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam2.Value = 26
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Contrast"
                CtlCombSilderParam3.MinValue = -100
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = -25
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value


                PreformRasterActionPreview() '================================
                '================================
                '================================
            Case CtlPPPImager.RasterActionType.MosiacPixelete
                ' Box sizes start at 5 by 5, with a minimum of 2.
                Me.Text = "Pixelate Effect"
                '=======================================================================
                CtlCombSilderParam1.CaptionWidth = 70
                CtlCombSilderParam1.CaptionText = "Box Width"
                CtlCombSilderParam1.MinValue = 2
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 5
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionWidth = 70
                CtlCombSilderParam2.CaptionText = "Box Height"
                CtlCombSilderParam2.MinValue = 2
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 5
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                FillCmbInterpulationFilter(CmbExtraMode1, True)
                ' SelectedIndex 2 needs FillCmbInterpulationFilter to have added at least three
                ' items. With a shorter list, the ComboBox throws on this assignment.
                CmbExtraMode1.SelectedIndex = 2

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Filter:"
                LblExtraMode1.Visible = True

                '=======================================================================
                SetTwoParmsLayout()
                Me.Height = 270 - AdvHight
                PreformRasterActionPreview() '================================

                '================================
            Case CtlPPPImager.RasterActionType.MosiacFromSrcImage
                Me.Text = "Mosiac Effect"
                '=======================================================================
                CtlCombSilderParam1.CaptionWidth = 70
                CtlCombSilderParam1.CaptionText = "Box Width"
                ' Mosiac differs from Pixelate only in its title and a starting box of 15 by 15.
                CtlCombSilderParam1.MinValue = 2
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 15
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionWidth = 70
                CtlCombSilderParam2.CaptionText = "Box Height"
                CtlCombSilderParam2.MinValue = 2
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 15
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                FillCmbInterpulationFilter(CmbExtraMode1, True)
                ' The same three-item requirement applies here as in Pixelate.
                CmbExtraMode1.SelectedIndex = 2

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Filter:"
                LblExtraMode1.Visible = True

                '=======================================================================
                SetTwoParmsLayout()
                Me.Height = 270 - AdvHight
                PreformRasterActionPreview() '================================

            ' Three default-visible sliders are used, with no layout helper.
            Case CtlPPPImager.RasterActionType.OilPaint
                Me.Text = "Paint"
                '=======================================================================
                CtlCombSilderParam1.CaptionWidth = 70
                CtlCombSilderParam1.CaptionText = "Box Width"
                ' Box width and height span 1 to 10 and start at 5. Radius spans 1 to 7 and also
                ' starts at 5.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 10
                CtlCombSilderParam1.Value = 5
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionWidth = 70
                CtlCombSilderParam2.CaptionText = "Box Height"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 10
                CtlCombSilderParam2.Value = 5
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                CtlCombSilderParam3.CaptionWidth = 70
                CtlCombSilderParam3.CaptionText = "Radius"
                CtlCombSilderParam3.MinValue = 1
                CtlCombSilderParam3.MaxValue = 7
                CtlCombSilderParam3.Value = 5
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                '=======================================================================


                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.BumpMap
                ' No layout helper is called. The filter-quality combo box is shown at index 0.
                Me.Text = "Bump Map"
                '=======================================================================
                CtlCombSilderParam1.CaptionWidth = 70
                CtlCombSilderParam1.CaptionText = "Level"
                ' Level spans 0 to 50 and starts at 1. Angle spans -360 to 360 and starts at 0.
                ' Light spans -255 to 255 and starts at 128.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 50
                CtlCombSilderParam1.Value = 1
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionWidth = 70
                CtlCombSilderParam2.CaptionText = "Angle"
                CtlCombSilderParam2.MinValue = -360
                CtlCombSilderParam2.MaxValue = 360
                CtlCombSilderParam2.Value = 0
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                CtlCombSilderParam3.CaptionWidth = 70
                CtlCombSilderParam3.CaptionText = "Light"
                CtlCombSilderParam3.MinValue = -255
                CtlCombSilderParam3.MaxValue = 255
                CtlCombSilderParam3.Value = 128
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                '=======================================================================
                FillCmbFilterQuality(CmbExtraMode1, True)
                CmbExtraMode1.SelectedIndex = 0

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Filter:"
                LblExtraMode1.Visible = True

                '=======================================================================
                Me.Height = 270 - AdvHight
                PreformRasterActionPreview() '================================

            ' All six magical effects share one layout and differ only in title, level, light and
            ' colour.
            Case CtlPPPImager.RasterActionType.Magical_Sparkels,
                     CtlPPPImager.RasterActionType.Magical_OnFire,
                     CtlPPPImager.RasterActionType.Magical_Stars,
                     CtlPPPImager.RasterActionType.Magical_StarDust,
                     CtlPPPImager.RasterActionType.Magical_Fireworks,
                     CtlPPPImager.RasterActionType.Magical_Bubbles
                ' This generic title is replaced on the next lines by the matching action.
                Me.Text = "Magical Effects"
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Sparkels Then Me.Text = "Sparkels"
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_OnFire Then Me.Text = "On Fire"
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Stars Then Me.Text = "Stars"
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_StarDust Then Me.Text = "Star Dust"
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Fireworks Then Me.Text = "Fireworks"
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Bubbles Then Me.Text = "Bubbles"
                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Level"
                ' All six Magical effects share the 1 to 500 level range.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 500
                ' The starting level depends on the action. The default is taken once all these
                ' lines have run.
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Sparkels Then CtlCombSilderParam1.Value = 10
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_OnFire Then CtlCombSilderParam1.Value = 100
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Stars Then CtlCombSilderParam1.Value = 100
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_StarDust Then CtlCombSilderParam1.Value = 200
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Fireworks Then CtlCombSilderParam1.Value = 25
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Bubbles Then CtlCombSilderParam1.Value = 100

                ' The default matches whichever per-action level was set above.
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                ' Narrowed sliders leave room for the style picker on the right.
                CtlCombSilderParam1.Width *= 0.7
                '=======================================================================
                CtlCombSilderParam2.CaptionText = "Light"
                CtlCombSilderParam2.MinValue = -255
                CtlCombSilderParam2.MaxValue = 255
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Sparkels Then CtlCombSilderParam2.Value = 50
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_OnFire Then CtlCombSilderParam2.Value = 0
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Stars Then CtlCombSilderParam2.Value = 50
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_StarDust Then CtlCombSilderParam2.Value = 50
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Fireworks Then CtlCombSilderParam2.Value = 50
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Bubbles Then CtlCombSilderParam2.Value = 0

                ' Light starts at 50 except for On Fire and Bubbles, which start at 0. The default
                ' is copied once, after whichever line matched.
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                CtlCombSilderParam2.Width *= 0.7
                '================================================================================
                CtlCombSilderParam3.CaptionText = "Intensity"
                ' Intensity spans -255 to 255 and starts at 10 for all six actions.
                CtlCombSilderParam3.MinValue = -255
                CtlCombSilderParam3.MaxValue = 255
                CtlCombSilderParam3.Value = 10
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                CtlCombSilderParam3.Width *= 0.7
                '================================================================================
                CtlCombSilderParam4.CaptionText = "Low TH"
                ' Low TH starts at 0 and High TH at 255, the two ends of their shared 0 to 255
                ' range.
                CtlCombSilderParam4.MinValue = 0
                CtlCombSilderParam4.MaxValue = 255
                CtlCombSilderParam4.Value = 0
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value
                CtlCombSilderParam4.Width *= 0.7
                CtlCombSilderParam4.Visible = True
                '================================================================================
                CtlCombSilderParam5.CaptionText = "High TH"
                CtlCombSilderParam5.MinValue = 0
                CtlCombSilderParam5.MaxValue = 255
                CtlCombSilderParam5.Value = 255
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value
                CtlCombSilderParam5.Width *= 0.7
                CtlCombSilderParam5.Visible = True
                '================================================================================
                CtlCombSilderParam6.CaptionText = "Edges"
                ' Edges spans -100 to 100 and starts at 0.
                CtlCombSilderParam6.MinValue = -100
                CtlCombSilderParam6.MaxValue = 100
                CtlCombSilderParam6.Value = 0
                CtlCombSilderParam6.DefaultValue = CtlCombSilderParam6.Value
                CtlCombSilderParam6.Width *= 0.7
                CtlCombSilderParam6.Visible = True
                '=====================================================================================
                '=====================================================================================
                Dim CurStyle As New Cls2010Styles(True)

                ' A solid-colour style carries the per-action starting colour.
                CurStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                ' Only one of these lines matches, so the style gets one colour per action.
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Sparkels Then CurStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 128, 128)
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_OnFire Then CurStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 128, 64)
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Stars Then CurStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 190)
                ' Stars and Star Dust share the same starting colour, 255, 255, 190.
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_StarDust Then CurStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 190)
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Fireworks Then CurStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 128, 128, 200)
                If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.Magical_Bubbles Then CurStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)

                ' The picker is sized from the narrowed slider, 70% of the space beside it and 80%
                ' as tall.
                CommonStylePicker = New CtlStylePicker
                CommonStylePicker.Width = 0.7 * (GBoxProperties.Width - CtlCombSilderParam1.Width)
                CommonStylePicker.Height = 0.8 * CommonStylePicker.Width

                GBoxProperties.Controls.Add(CommonStylePicker)
                ' The style picker is placed like the colour pickers: 10 right of the narrowed
                ' slider and 2 below its top.
                CommonStylePicker.Left = CtlCombSilderParam1.Left + CtlCombSilderParam1.Width + 10
                CommonStylePicker.Top = CtlCombSilderParam1.Top + 2
                CommonStylePicker.Anchor = AnchorStyles.Top Or AnchorStyles.Right

                ' The picker shows the starting style before the first preview.
                CurStyle.CloneStyleTo(CommonStylePicker.ActiveStyle)
                ' The preview is refreshed after CloneStyleTo has written the starting style into
                ' ActiveStyle.
                CommonStylePicker.RefreshStylePreview()

                ' The extra parameters get the same starting style as the picker.
                CommonStylePicker.ActiveStyle.CloneStyleTo(AdditionalFunctionSpecialParms)

                '=======================================================================
                Me.Height = 340 - AdvHight
                ' Magical effects start with blend mode index 4. The handler is detached, so no
                ' event fires.
                CmbBlendMode.SelectedIndex = 4
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.Sharp_Custom
                ' Here the second slider, harshness, is the one flagged for preview resizing.
                AutoApplyResizeFactor_OnPreview.ResizeParam2 = True
                Me.Text = "Sharpness"
                CtlCombSilderParam1.CaptionText = "Level"
                ' Level spans 1 to 100 and starts at 60. Harshness spans 1 to 30 and starts at 2.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 60
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Harshness"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 30
                CtlCombSilderParam2.Value = 2
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                SetTwoParmsLayout()
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.Sharp_UnsharpMask
                Me.Text = "Unsharp Mask"

                CtlCombSilderParam1.CaptionText = "Amount"
                ' Unsharp Mask, Super Sharp and Macro Enhance share the Amount, Radius and
                ' Threshold captions. Their start values are 60/60/10, 60/10/50 and 80/50/15.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 60
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Radius"
                ' Radius has a floor of 3 in all four sharpen cases that show it.
                CtlCombSilderParam2.MinValue = 3
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 60
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Threshold"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 10
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                ' No layout helper is called. Three sliders and the preview are used.
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.Sharp_SuperSharp
                Me.Text = "Super Sharp"

                CtlCombSilderParam1.CaptionText = "Amount"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 60
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Radius"
                CtlCombSilderParam2.MinValue = 3
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 10
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Threshold"
                CtlCombSilderParam3.MinValue = 0
                ' Super Sharp caps the threshold at 60 rather than 100.
                CtlCombSilderParam3.MaxValue = 60
                CtlCombSilderParam3.Value = 50
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.Sharp_MacroSharp
                Me.Text = "Macro Enhance"

                CtlCombSilderParam1.CaptionText = "Amount"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 80
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Radius"
                CtlCombSilderParam2.MinValue = 3
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 50
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Threshold"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 15
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.Sharp_ColorSharp
                Me.Text = "Color Enhance"
                ' Color Enhance uses Level in place of Amount, and saturation in place of the
                ' threshold: Sat spans 0 to 100 and starts at 15.
                CtlCombSilderParam1.CaptionText = "Level"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 80
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Radius"
                CtlCombSilderParam2.MinValue = 3
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 50
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Sat"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 100
                CtlCombSilderParam3.Value = 15
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.Blur_Custom
                ' The level slider is flagged for preview resizing.
                AutoApplyResizeFactor_OnPreview.ResizeParam1 = True
                Me.Text = "Custom Blur"
                CtlCombSilderParam1.CaptionText = "Level"
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 100
                ' Custom blur's level spans 1 to 100 and starts at 10. Gaussian below allows up to
                ' 500 and starts at 30.
                CtlCombSilderParam1.Value = 10
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                SetOneParmsLayout(AdvHight, True)
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.Blur_Gaussian
                AutoApplyResizeFactor_OnPreview.ResizeParam1 = True
                Me.Text = "Gaussian Blur"
                CtlCombSilderParam1.CaptionText = "Level"
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 500
                CtlCombSilderParam1.Value = 30
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                SetOneParmsLayout(AdvHight, True)
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.RedEyeCustom_Filter
                ' Four thresholds use the four-slider layout.
                Me.Text = "Red Eye Reduction"

                ' Level spans 0 to 100 and starts at 80. The tint threshold spans 0 to 50 and
                ' starts at 10. The sat and lum thresholds span 0 to 80 and start at 60.
                CtlCombSilderParam1.CaptionText = "Level"
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 100
                CtlCombSilderParam1.Value = 80
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Tint T.H."
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 50
                CtlCombSilderParam2.Value = 10
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Sat T.H."
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 80
                CtlCombSilderParam3.Value = 60
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                CtlCombSilderParam4.CaptionText = "Lum T.H."
                CtlCombSilderParam4.MinValue = 0
                CtlCombSilderParam4.MaxValue = 80
                CtlCombSilderParam4.Value = 60
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                Set4ParmsLayout(AdvHight)
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.PPPNoiseReduction1Custom_Filter
                Me.Text = "Custom Noise Reduction"

                ' The low and high thresholds both start at 20 within 0 to 255.
                CtlCombSilderParam1.CaptionText = "Low T.H."
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 255
                CtlCombSilderParam1.Value = 20
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                CtlCombSilderParam2.CaptionText = "High T.H."
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 255
                CtlCombSilderParam2.Value = 20
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Inner C.V."
                ' Inner and outer C.V. span 3 to 15. Inner starts at 5 and outer at its minimum,
                ' 3.
                CtlCombSilderParam3.MinValue = 3
                CtlCombSilderParam3.MaxValue = 15
                CtlCombSilderParam3.Value = 5
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                CtlCombSilderParam4.CaptionText = "Outer C.V."
                CtlCombSilderParam4.MinValue = 3
                CtlCombSilderParam4.MaxValue = 15
                CtlCombSilderParam4.Value = 3
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                ' The layout is given 45 less to fit the two extra combo boxes.
                Set4ParmsLayout(AdvHight - 45)

                '=========================================================================
                CmbExtraMode1.Items.Clear()
                ' The filter sizes are odd: 3, 5, 7 and 9.
                Dim l_Tm() As String = Split("3,5,7,9", ",")
                Dim k As Integer
                Dim itm4 As ClsPPPComboItem
                ' UBound is 3 for the four sizes, so items 0 to 3 are added.
                For k = 0 To UBound(l_Tm)
                    ' Text reads like "(5 x 5)". The value is the size as a string.
                    itm4 = New ClsPPPComboItem("(" & l_Tm(k) & " x " & l_Tm(k) & ")", l_Tm(k))
                    CmbExtraMode1.Items.Add(itm4)
                    itm4 = Nothing
                Next k
                ' Index 0 selects the 3 x 3 size.
                CmbExtraMode1.SelectedIndex = 0

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Filter Size:"
                LblExtraMode1.Visible = True
                '=========================================================================
                CmbExtraMode2.Items.Clear()
                ' Values come from PPPNoiseReduceAlgorithm. Index 0 is plain median.
                itm4 = New ClsPPPComboItem("Median", PPPNoiseReduceAlgorithm.DirectReduce_PPPMedian)
                CmbExtraMode2.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Masked Median", PPPNoiseReduceAlgorithm.DirectReduce_MaskedPPPMedian)
                CmbExtraMode2.Items.Add(itm4)
                itm4 = Nothing
                CmbExtraMode2.SelectedIndex = 0

                CmbExtraMode2.Visible = True
                LblExtraMode2.Text = "Filter Type:"
                LblExtraMode2.Visible = True
                '=========================================================================
                PreformRasterActionPreview() '================================

                '================================
            Case CtlPPPImager.RasterActionType.PPPClassis_EdgeDetect
                ' The level slider is flagged for preview resizing.
                Me.Text = "Edges Filter"
                AutoApplyResizeFactor_OnPreview.ResizeParam1 = True
                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Level"
                ' Level spans 1 to 500 and starts at 3.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 500
                CtlCombSilderParam1.Value = 3
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                SetOneParmsLayout(AdvHight, True)

                ' High quality takes the link box's place.
                ChkHQ.Left = ChkLink.Left
                ChkHQ.Top = ChkLink.Top
                ChkHQ.Visible = True

                ' Set after SetOneParmsLayout, this height is the one in force when BaseFormHeight
                ' is taken. It leaves room for both combo boxes.
                Me.Height = 270 - AdvHight
                '=========================================================================
                CmbExtraMode1.Items.Clear()

                Dim itm4 As ClsPPPComboItem
                ' The item value is a Boolean: False for outline, True for inline.
                itm4 = New ClsPPPComboItem("Outline", False)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Inline", True)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                ' Index 0 is "Outline", whose item value is False.
                CmbExtraMode1.SelectedIndex = 0

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Filter Mode:"
                LblExtraMode1.Visible = True
                '=========================================================================
                CmbExtraMode2.Items.Clear()

                ' Values come from PPPClassicEdgesDetectionMode, starting at all edges.
                itm4 = New ClsPPPComboItem("All Edges", PPPClassicEdgesDetectionMode.AllEdges)
                CmbExtraMode2.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Horizontal Edges", PPPClassicEdgesDetectionMode.HorizontalEdges)
                CmbExtraMode2.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Vertical Edges", PPPClassicEdgesDetectionMode.VerticalEdges)
                CmbExtraMode2.Items.Add(itm4)
                itm4 = Nothing
                CmbExtraMode2.SelectedIndex = 0

                CmbExtraMode2.Visible = True
                LblExtraMode2.Text = "Filter Type:"
                LblExtraMode2.Visible = True
                '=========================================================================
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.MotionBlur
                ' The level slider is flagged for preview resizing.
                AutoApplyResizeFactor_OnPreview.ResizeParam1 = True
                Me.Text = "Motion Blur"
                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Level"
                ' Level spans 1 to 50 and starts at 10. Frequency spans 1 to 100 and starts at 3.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 50
                CtlCombSilderParam1.Value = 10
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionText = "Frequency"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 3
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                CtlCombSilderParam3.CaptionText = "Angle"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 360
                ' No DefaultValue is set for this slider. It keeps the 0 given during setup, which
                ' equals the value here.
                CtlCombSilderParam3.Value = 0
                '=======================================================================
                CmbExtraMode1.Items.Clear()

                ' The intensity items are the numbers 1 to 10, with the same number as text and
                ' value.
                For k As Integer = 1 To 10
                    Dim itm4 As ClsPPPComboItem
                    itm4 = New ClsPPPComboItem(k, k)
                    CmbExtraMode1.Items.Add(itm4)
                    itm4 = Nothing
                Next

                ' Index 2 selects intensity 3.
                CmbExtraMode1.SelectedIndex = 2

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Intensity:"
                LblExtraMode1.Visible = True
                '=======================================================================
                Me.Height = 270 - AdvHight
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.WindBlur
                AutoApplyResizeFactor_OnPreview.ResizeParam1 = True
                Me.Text = "Wind Blur"
                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Level"
                ' Level spans 1 to 50 and starts at 20. Frequency starts at its minimum, 1.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 50
                CtlCombSilderParam1.Value = 20
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionText = "Frequency"
                CtlCombSilderParam2.MinValue = 1
                CtlCombSilderParam2.MaxValue = 100
                CtlCombSilderParam2.Value = 1
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                CtlCombSilderParam3.CaptionText = "Angle"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 360
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value

                ' Wind spans 0 to 255 and starts at 200, the same as the Wind slider in
                ' BlurEffect.
                CtlCombSilderParam4.CaptionText = "Wind"
                CtlCombSilderParam4.MinValue = 0
                CtlCombSilderParam4.MaxValue = 255
                CtlCombSilderParam4.Value = 200
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                ' The layout is given 25 less to fit the extra combo box.
                Set4ParmsLayout(AdvHight - 25)

                '=========================================================================
                CmbExtraMode1.Items.Clear()

                ' This is the same 1 to 10 intensity list as MotionBlur, again starting at index
                ' 2, intensity 3.
                For k As Integer = 1 To 10
                    Dim itm4 As ClsPPPComboItem
                    itm4 = New ClsPPPComboItem(k, k)
                    CmbExtraMode1.Items.Add(itm4)
                    itm4 = Nothing
                Next

                CmbExtraMode1.SelectedIndex = 2

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Intensity:"
                LblExtraMode1.Visible = True
                PreformRasterActionPreview() '================================
                '================================
                '================================
            Case CtlPPPImager.RasterActionType.ZoomBlur
                Me.Text = "Zoom Blur"
                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Level"
                ' Level spans 1 to 50 and starts at 15. Motion spans 0 to 50 and starts at 0.
                ' Angle spans 0 to 360 and starts at 0.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 50
                CtlCombSilderParam1.Value = 15
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionText = "Motion"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 50
                CtlCombSilderParam2.Value = 0
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                CtlCombSilderParam3.CaptionText = "Angle"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 360
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                '=======================================================================
                CtlCombSilderParam4.CaptionText = "Zoom"
                ' Zoom spans -200 to 200 and starts at 5.
                CtlCombSilderParam4.MinValue = -200
                CtlCombSilderParam4.MaxValue = 200
                CtlCombSilderParam4.Value = 5
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                ' The layout uses the same offset of 25 as Wind Blur, for the intensity combo.
                Set4ParmsLayout(AdvHight - 25)

                '=========================================================================
                CmbExtraMode1.Items.Clear()

                For k As Integer = 1 To 10
                    Dim itm4 As ClsPPPComboItem
                    itm4 = New ClsPPPComboItem(k, k)
                    CmbExtraMode1.Items.Add(itm4)
                    itm4 = Nothing
                Next

                CmbExtraMode1.SelectedIndex = 2

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Intensity:"
                LblExtraMode1.Visible = True
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.RadialBlur
                Me.Text = "Radial Blur"
                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Level"
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 50
                ' Radial Blur starts its level at 6. Rotation below spans -200 to 200 and starts
                ' at 15.
                CtlCombSilderParam1.Value = 6
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionText = "Motion"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 50
                CtlCombSilderParam2.Value = 0
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                CtlCombSilderParam3.CaptionText = "Angle"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 360
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                '=======================================================================
                CtlCombSilderParam4.CaptionText = "Rotation"
                CtlCombSilderParam4.MinValue = -200
                CtlCombSilderParam4.MaxValue = 200
                CtlCombSilderParam4.Value = 15
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value

                Set4ParmsLayout(AdvHight - 25)

                ' Invert takes the link box's horizontal position.
                ChkInvert.Left = ChkLink.Left
                ' Radial Blur is the only blur case that shows the invert box.
                ChkInvert.Visible = True
                '=========================================================================
                CmbExtraMode1.Items.Clear()

                For k As Integer = 1 To 10
                    Dim itm4 As ClsPPPComboItem
                    itm4 = New ClsPPPComboItem(k, k)
                    CmbExtraMode1.Items.Add(itm4)
                    itm4 = Nothing
                Next
                CmbExtraMode1.SelectedIndex = 2

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Intensity:"
                LblExtraMode1.Visible = True
                PreformRasterActionPreview() '================================

            ' Spiral Blur combines rotation and zoom on sliders 4 and 5, with five sliders in all.
            Case CtlPPPImager.RasterActionType.SpiralBlur
                Me.Text = "Spiral Blur"
                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Level"
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 50
                CtlCombSilderParam1.Value = 10
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionText = "Motion"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 50
                CtlCombSilderParam2.Value = 0
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                CtlCombSilderParam3.CaptionText = "Angle"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 360
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                '=======================================================================
                CtlCombSilderParam4.CaptionText = "Rotation"
                CtlCombSilderParam4.MinValue = -200
                CtlCombSilderParam4.MaxValue = 200
                CtlCombSilderParam4.Value = 15
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value
                '=======================================================================
                CtlCombSilderParam5.CaptionText = "Zoom"
                CtlCombSilderParam5.MinValue = -200
                CtlCombSilderParam5.MaxValue = 200
                CtlCombSilderParam5.Value = 10
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value

                ' Five sliders are laid out with 10 more than AdvHight.
                Set5ParmsLayout(AdvHight + 10)

                '=========================================================================
                CmbExtraMode1.Items.Clear()

                For k As Integer = 1 To 10
                    Dim itm4 As ClsPPPComboItem
                    itm4 = New ClsPPPComboItem(k, k)
                    CmbExtraMode1.Items.Add(itm4)
                    itm4 = Nothing
                Next
                CmbExtraMode1.SelectedIndex = 2

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Intensity:"
                LblExtraMode1.Visible = True
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.BlurEffect
                Me.Text = "Custom Motion Blur Effect"
                '=======================================================================
                CtlCombSilderParam1.CaptionText = "Level"
                ' BlurEffect uses all six sliders: level 10, motion 3, angle 45, rotation 1, zoom
                ' 5 and wind 200.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 50
                CtlCombSilderParam1.Value = 10
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value
                '=======================================================================
                CtlCombSilderParam2.CaptionText = "Motion"
                CtlCombSilderParam2.MinValue = 0
                CtlCombSilderParam2.MaxValue = 50
                CtlCombSilderParam2.Value = 3
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value
                '=======================================================================
                CtlCombSilderParam3.CaptionText = "Angle"
                CtlCombSilderParam3.MinValue = 0
                CtlCombSilderParam3.MaxValue = 360
                CtlCombSilderParam3.Value = 45
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                '=======================================================================
                CtlCombSilderParam4.CaptionText = "Rotation"
                CtlCombSilderParam4.MinValue = -200
                CtlCombSilderParam4.MaxValue = 200
                CtlCombSilderParam4.Value = 1
                CtlCombSilderParam4.DefaultValue = CtlCombSilderParam4.Value
                '=======================================================================
                CtlCombSilderParam5.CaptionText = "Zoom"
                CtlCombSilderParam5.MinValue = -200
                CtlCombSilderParam5.MaxValue = 200
                CtlCombSilderParam5.Value = 5
                CtlCombSilderParam5.DefaultValue = CtlCombSilderParam5.Value
                '=======================================================================
                CtlCombSilderParam6.CaptionText = "Wind"
                CtlCombSilderParam6.MinValue = 0
                CtlCombSilderParam6.MaxValue = 255
                CtlCombSilderParam6.Value = 200
                CtlCombSilderParam6.DefaultValue = CtlCombSilderParam6.Value

                ' Six sliders are laid out with 25 less, for the extra combo box.
                Set6ParmsLayout(AdvHight - 25)

                '=========================================================================
                CmbExtraMode1.Items.Clear()

                For k As Integer = 1 To 10
                    Dim itm4 As ClsPPPComboItem
                    itm4 = New ClsPPPComboItem(k, k)
                    CmbExtraMode1.Items.Add(itm4)
                    itm4 = Nothing
                Next

                CmbExtraMode1.SelectedIndex = 2

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Intensity:"
                LblExtraMode1.Visible = True
                PreformRasterActionPreview() '================================
                '================================
            Case CtlPPPImager.RasterActionType.PPPCustomConvlutionFilter
                Me.Text = "Custom Filters"
                ' CtlFunctionsBrowser was cleared at the top of the method and is used on the
                ' lines below. This layout call is where it must be set.
                SetPPPConvolutionFilter_Layout(AdvHight)

                ' l_Parent is the folder above AppFiltersPath and is used as the browse root.
                Dim l_Parent As String
                ' If the parent path cannot be read, l_Parent stays Nothing and is passed on
                ' unchanged to BrowseCustomFunctionDirectory.
                Try
                    l_Parent = FileIO.FileSystem.GetParentPath(AppFiltersPath)
                Catch ex As Exception
                End Try
                CtlFunctionsBrowser.EnableDownloadMore = True
                ' The link asks the router for the convolution-filter download page.
                CtlFunctionsBrowser.DownloadMoreLink = Glbl_ProductMainRouterURL & "?NavigatationID=DownlodMoreStuff&Param1=ConvlutionFilters"
                ' The browser gets a 120-pixel thumbnail of the flattened frame for its previews.
                CtlFunctionsBrowser.BrowseCustomFunctionDirectory(AppFiltersPath, l_Parent, SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.ThumbMultiView_GraphicFilterType_ConvFilters, l_PPPImageControl.GetFlatFrameThumnail(120, True, False), Nothing)

                ' Turning the timer off and on restarts its interval. This case calls no preview
                ' directly, so the first refresh comes from this timer.
                TimerFunctionBrowserPreviewRefresh.Enabled = False
                TimerFunctionBrowserPreviewRefresh.Enabled = True
                '================================
            Case CtlPPPImager.RasterActionType.PPPCustomRasterCurvesSet
                Me.Text = "Colors Curves"
                ' This layout must supply CtlFunctionsBrowser before it is used below.
                SetPPPColorsCurvesSets_Layout(AdvHight)

                ' l_Parent is declared again here. Each Case block has its own scope, so this is
                ' not the filters case's variable.
                Dim l_Parent As String
                Try
                    l_Parent = FileIO.FileSystem.GetParentPath(AppCurvesPath)
                Catch ex As Exception
                End Try
                CtlFunctionsBrowser.EnableDownloadMore = True
                CtlFunctionsBrowser.DownloadMoreLink = Glbl_ProductMainRouterURL & "?NavigatationID=DownlodMoreStuff&Param1=RasterCurvesSets"
                ' This is the same browse call as in the filters case, with AppCurvesPath and the
                ' colours-curves filter type.
                CtlFunctionsBrowser.BrowseCustomFunctionDirectory(AppCurvesPath, l_Parent, SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.ThumbMultiView_GraphicFilterType_ColorsCurvesSet, l_PPPImageControl.GetFlatFrameThumnail(120, True, False), Nothing)

                ' The timer is restarted here as well, so the curves preview also arrives on its
                ' tick rather than from a direct call.
                TimerFunctionBrowserPreviewRefresh.Enabled = False
                TimerFunctionBrowserPreviewRefresh.Enabled = True

            ' The four noise actions share this layout. The list index is chosen from the action.
            Case CtlPPPImager.RasterActionType.RndNoiseFilter,
                 CtlPPPImager.RasterActionType.RndNoise_Binary,
                 CtlPPPImager.RasterActionType.RndNoise_Uniform,
                 CtlPPPImager.RasterActionType.RndNoise_RGB

                ' All four noise actions share the "Add Noise" title. Only the starting filter
                ' type differs.
                Me.Text = "Add Noise"

                CtlCombSilderParam1.CaptionText = "Level"
                ' Level spans 1 to 255 and starts at 128.
                CtlCombSilderParam1.MinValue = 1
                CtlCombSilderParam1.MaxValue = 255
                CtlCombSilderParam1.Value = 128
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                SetOneParmsLayout(AdvHight, True)

                '=========================================================================
                CmbExtraMode1.Items.Clear()
                Dim itm4 As ClsPPPComboItem
                itm4 = New ClsPPPComboItem("Binary", 0)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("Uniform", 1)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing
                itm4 = New ClsPPPComboItem("RGB", 2)
                CmbExtraMode1.Items.Add(itm4)
                itm4 = Nothing

                ' The index is the action's distance from RndNoise_Binary. This relies on
                ' RndNoise_Binary, RndNoise_Uniform and RndNoise_RGB being consecutive enum values
                ' in the same order as the three items above. RndNoiseFilter must sort below
                ' RndNoise_Binary so that it falls through to 0. For example, RndNoise_RGB is
                ' RndNoise_Binary + 2, which selects index 2, "RGB".
                CmbExtraMode1.SelectedIndex = IIf(l_UserInterfaceRasterAction >= CtlPPPImager.RasterActionType.RndNoise_Binary, l_UserInterfaceRasterAction - CtlPPPImager.RasterActionType.RndNoise_Binary, 0)

                CmbExtraMode1.Visible = True
                LblExtraMode1.Text = "Filter Type:"
                LblExtraMode1.Visible = True
                '=========================================================================
                PreformRasterActionPreview() '================================
                '================================

            Case CtlPPPImager.RasterActionType.RetouchMask
                '================================
                Me.Text = "Retouch Mask"

                ' Contour and fill each span -15 to 15.
                CtlCombSilderParam1.CaptionText = "Soften"
                ' Soften spans 0 to 255 and starts at 10.
                CtlCombSilderParam1.MinValue = 0
                CtlCombSilderParam1.MaxValue = 255
                CtlCombSilderParam1.Value = 10
                CtlCombSilderParam1.DefaultValue = CtlCombSilderParam1.Value

                CtlCombSilderParam2.CaptionText = "Contour"
                CtlCombSilderParam2.MinValue = -15
                CtlCombSilderParam2.MaxValue = 15
                ' Contour starts at -3. Fill below starts at 0.
                CtlCombSilderParam2.Value = -3
                CtlCombSilderParam2.DefaultValue = CtlCombSilderParam2.Value

                CtlCombSilderParam3.CaptionText = "Fill"
                CtlCombSilderParam3.MinValue = -15
                CtlCombSilderParam3.MaxValue = 15
                CtlCombSilderParam3.Value = 0
                CtlCombSilderParam3.DefaultValue = CtlCombSilderParam3.Value
                ' Retouching runs on the mask, index 1.
                CmbFuncMode.SelectedIndex = 1
                PreformRasterActionPreview() '================================
                '================================
            Case Else
                '================================
                '=========================================================                                
                '=========================================================
        End Select
        '================================================================================================
        '================================================================================================
        '================================================================================================
        '================================================================================================
        '================================================================================================
        Try
            ' DefLabelWidth is applied to all six sliders after the Select. Any CaptionWidth set
            ' inside a case is replaced here: 70 by default, 60 for RGB, 55 for HSL and HSV, and
            ' 80 for Solarize, Posterize and Fade to Gray.
            CtlCombSilderParam1.CaptionWidth = DefLabelWidth
            ' If any line in this Try throws, control jumps to the empty Catch, and the later
            ' sliders keep their old widths, icons and captions.
            CtlCombSilderParam2.CaptionWidth = DefLabelWidth
            CtlCombSilderParam3.CaptionWidth = DefLabelWidth
            CtlCombSilderParam4.CaptionWidth = DefLabelWidth
            CtlCombSilderParam5.CaptionWidth = DefLabelWidth
            CtlCombSilderParam6.CaptionWidth = DefLabelWidth

            ' Icons sit at the left of each caption.
            CtlCombSilderParam1.iconimagealign = ContentAlignment.MiddleLeft
            CtlCombSilderParam2.iconimagealign = ContentAlignment.MiddleLeft
            CtlCombSilderParam3.iconimagealign = ContentAlignment.MiddleLeft
            CtlCombSilderParam4.iconimagealign = ContentAlignment.MiddleLeft
            CtlCombSilderParam5.iconimagealign = ContentAlignment.MiddleLeft
            CtlCombSilderParam6.iconimagealign = ContentAlignment.MiddleLeft


            ' The icon is looked up by the bare caption text, so this must happen before the two
            ' spaces are added. If ImageList1 has no image under that key, the lookup yields no
            ' image. The spaces keep the text clear of the icon, which is aligned middle-left.
            CtlCombSilderParam1.IconImage = ImageList1.Images.Item(CtlCombSilderParam1.CaptionText)
            CtlCombSilderParam1.CaptionText = "  " & CtlCombSilderParam1.CaptionText
            ' Each slider goes through the same pair: the icon is looked up by the caption, then
            ' the caption is padded. Hidden sliders go through it too.
            CtlCombSilderParam2.IconImage = ImageList1.Images.Item(CtlCombSilderParam2.CaptionText)
            CtlCombSilderParam2.CaptionText = "  " & CtlCombSilderParam2.CaptionText
            CtlCombSilderParam3.IconImage = ImageList1.Images.Item(CtlCombSilderParam3.CaptionText)
            CtlCombSilderParam3.CaptionText = "  " & CtlCombSilderParam3.CaptionText
            CtlCombSilderParam4.IconImage = ImageList1.Images.Item(CtlCombSilderParam4.CaptionText)
            CtlCombSilderParam4.CaptionText = "  " & CtlCombSilderParam4.CaptionText
            CtlCombSilderParam5.IconImage = ImageList1.Images.Item(CtlCombSilderParam5.CaptionText)
            CtlCombSilderParam5.CaptionText = "  " & CtlCombSilderParam5.CaptionText
            CtlCombSilderParam6.IconImage = ImageList1.Images.Item(CtlCombSilderParam6.CaptionText)
            CtlCombSilderParam6.CaptionText = "  " & CtlCombSilderParam6.CaptionText

        Catch ex As Exception
        End Try
        '================================================================================================
        '================================================================================================
        '================================================================================================
        '================================================================================================
        If CommonStylePicker IsNot Nothing Then

            ' These defaults apply only when a case created a style picker. Currently that is the
            ' Magical effects.
            CommonStylePicker.DropDownDefGradientsDir = AppDataRoot & "\Creative Contents\Gradients\Linear"
            ' Pattern and style folders sit beside the gradient folder under AppDataRoot\Creative
            ' Contents.
            CommonStylePicker.DropDownDefPatternsDir = AppDataRoot & "\Creative Contents\Patterns\Image Based"
            CommonStylePicker.DropDownDefStyleDir = AppDataRoot & "\Creative Contents\Styles\Misc"
            CommonStylePicker.GradientColorSetBrowsePath = AppDataRoot & "\Color Sets\Misc"
            Try
                ' If the parent path fails, the root path stays unset.
                CommonStylePicker.GradientColorSetBrowseRootPath = FileIO.FileSystem.GetParentPath(CommonStylePicker.GradientColorSetBrowsePath)
            Catch ex As Exception
            End Try
            ' Automatic popup placement is turned off for this picker.
            CommonStylePicker.AdvancedAutoPopuoLocation = False
        End If
        '================================================================================================
        '================================================================================================
        BaseFormHeight = Me.Height + AdvHight
        ' The panels hide only now that the form has its height: Mono lays out no hidden control,
        ' so a panel hidden while the form shrinks stays put and shows below the edge later.
        If AdvHight <> 0 Then PanelAdbavced.Visible = False : PanelFuncMode.Visible = False

        '================================================================================================
        '================================================================================================
        '================================================================================================
        AddHandler ChkAdvanced.CheckedChanged, AddressOf ChkAdvanced_CheckedChanged
        ' The handlers come back only after every case has set its own indices and checks. From
        ' here on, only user edits reach them. The Exit Function branches inside the Select return
        ' before this point.
        AddHandler CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged
        ' The handlers are reattached in the same order they were detached. Each AddHandler here
        ' pairs with one RemoveHandler at the top.
        AddHandler ChkLink.CheckedChanged, AddressOf ChkLink_CheckedChanged
        AddHandler ChkAutoProof.CheckedChanged, AddressOf ChkAutoProof_CheckedChanged
        AddHandler CmbFuncMode.SelectedIndexChanged, AddressOf CmbFuncMode_SelectedIndexChanged
        ' ChkHQ and ChkInvert again share Chk_CheckedChanged, each with its own subscription.
        AddHandler ChkHQ.CheckedChanged, AddressOf Chk_CheckedChanged
        AddHandler ChkInvert.CheckedChanged, AddressOf Chk_CheckedChanged

        AddHandler CmbExtraMode1.SelectedIndexChanged, AddressOf CmbExtraMode_SelectedIndexChanged
        AddHandler CmbExtraMode2.SelectedIndexChanged, AddressOf CmbExtraMode_SelectedIndexChanged

        AddHandler ChkUseMaskStyle.CheckedChanged, AddressOf ChkUseMaskStyle_CheckedChanged
        AddHandler ChkInvertMaskStyle.CheckedChanged, AddressOf ChkInvertMaskStyle_CheckedChanged

        ' This is read after the Select, so it keeps any per-action choice. That is 1 (mask) for
        ' the Stamp effects and RetouchMask, 2 (image and mask) for Random, Offset and the
        ' funny-mirror effects, and 0 otherwise.
        DefCmbFuncMode_SelectedIndex = CmbFuncMode.SelectedIndex
        '=========================================================================
        Me.ShowDialog(l_ActivePPPImageControlPoiner.ParentForm)

        ' After the dialog closes, a picker created here is removed from GBTexture.Controls and
        ' disposed. A picker passed in by the caller is not disposed here.
        If l_CtlMaskStylePicker1 Is Nothing AndAlso CtlMaskStylePicker1 IsNot Nothing Then
            ' The picker is removed before Dispose, so GBTexture no longer lists it when it is
            ' disposed.
            GBTexture.Controls.Remove(CtlMaskStylePicker1)
            CtlMaskStylePicker1.Dispose()
        End If
        ' The field is cleared whether the picker was created here or passed in. A passed-in
        ' picker is not removed from GBTexture here.
        CtlMaskStylePicker1 = Nothing

    End Function


#End Region
End Class
