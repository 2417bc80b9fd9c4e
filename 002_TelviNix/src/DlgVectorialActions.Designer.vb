Partial Class DlgVectorialActions
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TelviNix.DlgVectorialActions))
        Me.TabControlEffects = New System.Windows.Forms.TabControl()
        Me.TabPageShadow = New System.Windows.Forms.TabPage()
        Me.GBShadowProps = New System.Windows.Forms.GroupBox()
        Me.ChkShadowEnabled = New System.Windows.Forms.CheckBox()
        Me.ChkShadowHQ = New System.Windows.Forms.CheckBox()
        Me.CtlShadowOpacity = New TelviNix.CtlCombSilder()
        Me.CtlShadowBlur = New TelviNix.CtlCombSilder()
        Me.CtlShadowLevel = New TelviNix.CtlCombSilder()
        Me.CtlShadowAngle = New TelviNix.SolmeBexMultiAnglePicker()
        Me.TabPageInnerShadow = New System.Windows.Forms.TabPage()
        Me.GBInnerShadowProps = New System.Windows.Forms.GroupBox()
        Me.ChkInnerShadowEnabled = New System.Windows.Forms.CheckBox()
        Me.CtlInnerShadowIntensity = New TelviNix.CtlCombSilder()
        Me.ChkInnerShadowHQ = New System.Windows.Forms.CheckBox()
        Me.CtlInnerShadowOpacity = New TelviNix.CtlCombSilder()
        Me.CtlInnerShadowBlur = New TelviNix.CtlCombSilder()
        Me.CtlInnerShadowLevel = New TelviNix.CtlCombSilder()
        Me.CtlInnerShadowAngle = New TelviNix.SolmeBexMultiAnglePicker()
        Me.TabPageGlow = New System.Windows.Forms.TabPage()
        Me.GBGlowProps = New System.Windows.Forms.GroupBox()
        Me.CtlGlowQuality = New TelviNix.SolmeBexEdgeFilterQuality()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CtlGlowEdgeType = New TelviNix.SolmeBexEdgeFilterContourMode()
        Me.CtlGlowTens = New TelviNix.CtlCombSilder()
        Me.ChkGlowEnabled = New System.Windows.Forms.CheckBox()
        Me.ChkInvertGlow = New System.Windows.Forms.CheckBox()
        Me.CtlInvertGlowTH = New TelviNix.CtlCombSilder()
        Me.ChkGlowAllDirections = New System.Windows.Forms.CheckBox()
        Me.CtlGlowIntensity = New TelviNix.CtlCombSilder()
        Me.CtlGlowOpacity = New TelviNix.CtlCombSilder()
        Me.CtlGlowBlur = New TelviNix.CtlCombSilder()
        Me.CtlGlowLevel = New TelviNix.CtlCombSilder()
        Me.CtlGlowAngle = New TelviNix.SolmeBexMultiAnglePicker()
        Me.TabPageInnerGlow = New System.Windows.Forms.TabPage()
        Me.GBInnerGlowProps = New System.Windows.Forms.GroupBox()
        Me.CtlInnerGlowQuality = New TelviNix.SolmeBexEdgeFilterQuality()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CtlInnerGlowEdgeType = New TelviNix.SolmeBexEdgeFilterContourMode()
        Me.CtlInnerGlowTens = New TelviNix.CtlCombSilder()
        Me.ChkInnerGlowEnabled = New System.Windows.Forms.CheckBox()
        Me.ChkInvertInnerGlow = New System.Windows.Forms.CheckBox()
        Me.CtlInnerGlowInnerLight = New TelviNix.CtlCombSilder()
        Me.ChkInnerGlowAllDirections = New System.Windows.Forms.CheckBox()
        Me.CtlInnerGlowIntensity = New TelviNix.CtlCombSilder()
        Me.CtlInnerGlowOpacity = New TelviNix.CtlCombSilder()
        Me.CtlInnerGlowBlur = New TelviNix.CtlCombSilder()
        Me.CtlInnerGlowLevel = New TelviNix.CtlCombSilder()
        Me.CtlInnerGlowAngle = New TelviNix.SolmeBexMultiAnglePicker()
        Me.TabPageBevel = New System.Windows.Forms.TabPage()
        Me.GBBevelProps = New System.Windows.Forms.GroupBox()
        Me.CmbBevelType = New System.Windows.Forms.ComboBox()
        Me.CtlBevelLight = New TelviNix.CtlCombSilder()
        Me.CtlBevelSlope = New TelviNix.CtlCombSilder()
        Me.ChkBevelEnabled = New System.Windows.Forms.CheckBox()
        Me.ChkBevelHQ = New System.Windows.Forms.CheckBox()
        Me.CtlBevelLevel = New TelviNix.CtlCombSilder()
        Me.CtlBevelAngle = New TelviNix.SolmeBexMultiAnglePicker()
        Me.LblBevelType = New System.Windows.Forms.Label()
        Me.TabPageOutline = New System.Windows.Forms.TabPage()
        Me.GBOutlineProps = New System.Windows.Forms.GroupBox()
        Me.LblOutlineEdgeType = New System.Windows.Forms.Label()
        Me.CtlOutineEdgeType = New TelviNix.SolmeBexEdgeFilterContourMode()
        Me.CtlOutlineQuality = New TelviNix.SolmeBexEdgeFilterQuality()
        Me.CtlOutlineTens = New TelviNix.CtlCombSilder()
        Me.ChkOutlineEnabled = New System.Windows.Forms.CheckBox()
        Me.CtlOutlineOpacity = New TelviNix.CtlCombSilder()
        Me.CtlOutlineLevel = New TelviNix.CtlCombSilder()
        Me.TabPageInline = New System.Windows.Forms.TabPage()
        Me.GBInlineProps = New System.Windows.Forms.GroupBox()
        Me.CtlInlineQuality = New TelviNix.SolmeBexEdgeFilterQuality()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CtlInlineEdgeType = New TelviNix.SolmeBexEdgeFilterContourMode()
        Me.CtlInlineTens = New TelviNix.CtlCombSilder()
        Me.ChkInlineEnabled = New System.Windows.Forms.CheckBox()
        Me.CtlInlineOpacity = New TelviNix.CtlCombSilder()
        Me.CtlInlineLevel = New TelviNix.CtlCombSilder()
        Me.TabPagePerspective = New System.Windows.Forms.TabPage()
        Me.GBPerspectiveProps = New System.Windows.Forms.GroupBox()
        Me.CtlPerspectiveScale = New TelviNix.CtlCombSilder()
        Me.ChkPerspectiveEnabled = New System.Windows.Forms.CheckBox()
        Me.ChkPerspectiveHQ = New System.Windows.Forms.CheckBox()
        Me.CtlPerspectiveHeight = New TelviNix.CtlCombSilder()
        Me.CtlPerspectiveWidth = New TelviNix.CtlCombSilder()
        Me.TabPageEmboss = New System.Windows.Forms.TabPage()
        Me.GBEmbossProps = New System.Windows.Forms.GroupBox()
        Me.CtlEmbossEdgeType = New TelviNix.SolmeBexEdgeFilterContourMode()
        Me.CmbEmbossCurveSetRenderTiming = New System.Windows.Forms.ComboBox()
        Me.CtlEmbossTens = New TelviNix.CtlCombSilder()
        Me.CmbEmbossType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CtlEmbossMargins = New TelviNix.SolmeBexPopupCombSlider()
        Me.CtlEmbossMarginsSmoothFactor = New TelviNix.SolmeBexPopupCombSlider()
        Me.CtlEmbossContoursSmoothFactor = New TelviNix.SolmeBexPopupCombSlider()
        Me.CtlEmbossContourOFFLevel = New TelviNix.SolmeBexPopupCombSlider()
        Me.CtlEmbossContourONLevel = New TelviNix.SolmeBexPopupCombSlider()
        Me.CtlEmbossContours = New TelviNix.SolmeBexPopupCombSlider()
        Me.ChkEmbossEnabled = New System.Windows.Forms.CheckBox()
        Me.CtlEmbossLight = New TelviNix.CtlCombSilder()
        Me.CtlEmbossIntensity = New TelviNix.CtlCombSilder()
        Me.CtlEmbossOpacity = New TelviNix.CtlCombSilder()
        Me.CtlEmbossLevel = New TelviNix.CtlCombSilder()
        Me.CtlEmbossAngle = New TelviNix.SolmeBexMultiAnglePicker()
        Me.ChkEmbossRenderWithOutline = New System.Windows.Forms.CheckBox()
        Me.CtlEmbossQuality = New TelviNix.SolmeBexEdgeFilterQuality()
        Me.ChkEmbossInvert = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabPageDeep3D = New System.Windows.Forms.TabPage()
        Me.GB3DProps = New System.Windows.Forms.GroupBox()
        Me.ChkDeep3DEnabled = New System.Windows.Forms.CheckBox()
        Me.ChkDeep3DGaussianBlur = New System.Windows.Forms.CheckBox()
        Me.CtlSmoothLevel = New TelviNix.CtlCombSilder()
        Me.Ctl3DFactor = New TelviNix.CtlCombSilder()
        Me.CtlDeep3DLevel = New TelviNix.CtlCombSilder()
        Me.CtlDeep3DAngle = New TelviNix.SolmeBexMultiAnglePicker()
        Me.TabPagePaint = New System.Windows.Forms.TabPage()
        Me.GBPaintProps = New System.Windows.Forms.GroupBox()
        Me.ChkPaintEnabled = New System.Windows.Forms.CheckBox()
        Me.CtlPaintOpacity = New TelviNix.CtlCombSilder()
        Me.GBAdvanced = New System.Windows.Forms.GroupBox()
        Me.CtlCombDensity = New TelviNix.CtlCombSilder()
        Me.CmbBlendMode = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GBForeStyle = New System.Windows.Forms.GroupBox()
        Me.CtlColorSetTYPEPicker1 = New TelviNix.CtlColorSetTYPEPicker()
        Me.CtlCombinedForeStylePicker1 = New TelviNix.CtlCombinedPicker()
        Me.TabControlCommon = New System.Windows.Forms.TabControl()
        Me.TabPageForeColor = New System.Windows.Forms.TabPage()
        Me.TabPageBackColor = New System.Windows.Forms.TabPage()
        Me.GBBackStyle = New System.Windows.Forms.GroupBox()
        Me.CtlCombinedBackStylePicker1 = New TelviNix.CtlCombinedPicker()
        Me.TabPageAdvanced = New System.Windows.Forms.TabPage()
        Me.GBTransformationsAdvanced = New System.Windows.Forms.GroupBox()
        Me.ChkTransforomObjectMask = New System.Windows.Forms.CheckBox()
        Me.ChkTransforomObjectContent = New System.Windows.Forms.CheckBox()
        Me.TabPageContourCurve = New System.Windows.Forms.TabPage()
        Me.CtlEditCurvesSet1 = New TelviNix.CtlEditCurvesSet()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.BtnOK = New TelviNix.SolmeBexOKBtn()
        Me.BtnCancel = New TelviNix.SolmeBexCancelBtn()
        Me.BtnHelp = New TelviNix.SolmeBexHelpBtn()
        Me.TabControlEffects.SuspendLayout()
        Me.TabPageShadow.SuspendLayout()
        Me.GBShadowProps.SuspendLayout()
        Me.TabPageInnerShadow.SuspendLayout()
        Me.GBInnerShadowProps.SuspendLayout()
        Me.TabPageGlow.SuspendLayout()
        Me.GBGlowProps.SuspendLayout()
        Me.TabPageInnerGlow.SuspendLayout()
        Me.GBInnerGlowProps.SuspendLayout()
        Me.TabPageBevel.SuspendLayout()
        Me.GBBevelProps.SuspendLayout()
        Me.TabPageOutline.SuspendLayout()
        Me.GBOutlineProps.SuspendLayout()
        Me.TabPageInline.SuspendLayout()
        Me.GBInlineProps.SuspendLayout()
        Me.TabPagePerspective.SuspendLayout()
        Me.GBPerspectiveProps.SuspendLayout()
        Me.TabPageEmboss.SuspendLayout()
        Me.GBEmbossProps.SuspendLayout()
        Me.TabPageDeep3D.SuspendLayout()
        Me.GB3DProps.SuspendLayout()
        Me.TabPagePaint.SuspendLayout()
        Me.GBPaintProps.SuspendLayout()
        Me.GBAdvanced.SuspendLayout()
        Me.GBForeStyle.SuspendLayout()
        Me.TabControlCommon.SuspendLayout()
        Me.TabPageForeColor.SuspendLayout()
        Me.TabPageBackColor.SuspendLayout()
        Me.GBBackStyle.SuspendLayout()
        Me.TabPageAdvanced.SuspendLayout()
        Me.GBTransformationsAdvanced.SuspendLayout()
        Me.TabPageContourCurve.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControlEffects
        '
        Me.TabControlEffects.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlEffects.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControlEffects.Controls.Add(Me.TabPageShadow)
        Me.TabControlEffects.Controls.Add(Me.TabPageInnerShadow)
        Me.TabControlEffects.Controls.Add(Me.TabPageGlow)
        Me.TabControlEffects.Controls.Add(Me.TabPageInnerGlow)
        Me.TabControlEffects.Controls.Add(Me.TabPageBevel)
        Me.TabControlEffects.Controls.Add(Me.TabPageOutline)
        Me.TabControlEffects.Controls.Add(Me.TabPageInline)
        Me.TabControlEffects.Controls.Add(Me.TabPagePerspective)
        Me.TabControlEffects.Controls.Add(Me.TabPageEmboss)
        Me.TabControlEffects.Controls.Add(Me.TabPageDeep3D)
        Me.TabControlEffects.Controls.Add(Me.TabPagePaint)
        Me.TabControlEffects.Location = New System.Drawing.Point(0, 0)
        Me.TabControlEffects.Name = "TabControlEffects"
        Me.TabControlEffects.SelectedIndex = 0
        Me.TabControlEffects.Size = New System.Drawing.Size(355, 380)
        Me.TabControlEffects.TabIndex = 0
        '
        'TabPageShadow
        '
        Me.TabPageShadow.Controls.Add(Me.GBShadowProps)
        Me.TabPageShadow.Location = New System.Drawing.Point(4, 25)
        Me.TabPageShadow.Name = "TabPageShadow"
        Me.TabPageShadow.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageShadow.Size = New System.Drawing.Size(347, 351)
        Me.TabPageShadow.TabIndex = 0
        Me.TabPageShadow.Tag = ""
        Me.TabPageShadow.Text = "Shadow"
        Me.TabPageShadow.UseVisualStyleBackColor = True
        '
        'GBShadowProps
        '
        Me.GBShadowProps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBShadowProps.Controls.Add(Me.ChkShadowEnabled)
        Me.GBShadowProps.Controls.Add(Me.ChkShadowHQ)
        Me.GBShadowProps.Controls.Add(Me.CtlShadowOpacity)
        Me.GBShadowProps.Controls.Add(Me.CtlShadowBlur)
        Me.GBShadowProps.Controls.Add(Me.CtlShadowLevel)
        Me.GBShadowProps.Controls.Add(Me.CtlShadowAngle)
        Me.GBShadowProps.Location = New System.Drawing.Point(1, -2)
        Me.GBShadowProps.Name = "GBShadowProps"
        Me.GBShadowProps.Size = New System.Drawing.Size(343, 342)
        Me.GBShadowProps.TabIndex = 0
        Me.GBShadowProps.TabStop = False
        Me.GBShadowProps.Text = "Shadow Properties"
        '
        'ChkShadowEnabled
        '
        Me.ChkShadowEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkShadowEnabled.Location = New System.Drawing.Point(233, 312)
        Me.ChkShadowEnabled.Name = "ChkShadowEnabled"
        Me.ChkShadowEnabled.Size = New System.Drawing.Size(104, 24)
        Me.ChkShadowEnabled.TabIndex = 5
        Me.ChkShadowEnabled.Text = "Effect Enabled"
        Me.ChkShadowEnabled.UseVisualStyleBackColor = True
        '
        'ChkShadowHQ
        '
        Me.ChkShadowHQ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkShadowHQ.Location = New System.Drawing.Point(13, 314)
        Me.ChkShadowHQ.Name = "ChkShadowHQ"
        Me.ChkShadowHQ.Size = New System.Drawing.Size(104, 24)
        Me.ChkShadowHQ.TabIndex = 4
        Me.ChkShadowHQ.Text = "High Quality"
        Me.ChkShadowHQ.UseVisualStyleBackColor = True
        '
        'CtlShadowOpacity
        '
        Me.CtlShadowOpacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlShadowOpacity.CaptionText = "         Opacity"
        Me.CtlShadowOpacity.CaptionVisible = True
        Me.CtlShadowOpacity.CaptionWidth = 75
        Me.CtlShadowOpacity.IconImage = My.Resources.Resources.Transparency1
        Me.CtlShadowOpacity.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlShadowOpacity.Location = New System.Drawing.Point(9, 106)
        Me.CtlShadowOpacity.MaxValue = 255.0!
        Me.CtlShadowOpacity.MinValue = 0!
        Me.CtlShadowOpacity.Name = "CtlShadowOpacity"
        Me.CtlShadowOpacity.ResetButtonVisible = True
        Me.CtlShadowOpacity.Size = New System.Drawing.Size(292, 21)
        Me.CtlShadowOpacity.TabIndex = 3
        Me.CtlShadowOpacity.TextBoxHeight = 20
        Me.CtlShadowOpacity.TextBoxReadOnly = False
        Me.CtlShadowOpacity.TextBoxVisible = True
        Me.CtlShadowOpacity.TextBoxWidth = 30
        Me.CtlShadowOpacity.TimerStableValueInterval = 500
        Me.CtlShadowOpacity.Value = 0!
        '
        'CtlShadowBlur
        '
        Me.CtlShadowBlur.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlShadowBlur.CaptionText = "         Blur"
        Me.CtlShadowBlur.CaptionVisible = True
        Me.CtlShadowBlur.CaptionWidth = 75
        Me.CtlShadowBlur.IconImage = My.Resources.Resources.Blur
        Me.CtlShadowBlur.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlShadowBlur.Location = New System.Drawing.Point(9, 79)
        Me.CtlShadowBlur.MaxValue = 255.0!
        Me.CtlShadowBlur.MinValue = 0!
        Me.CtlShadowBlur.Name = "CtlShadowBlur"
        Me.CtlShadowBlur.ResetButtonVisible = True
        Me.CtlShadowBlur.Size = New System.Drawing.Size(292, 21)
        Me.CtlShadowBlur.TabIndex = 2
        Me.CtlShadowBlur.TextBoxHeight = 20
        Me.CtlShadowBlur.TextBoxReadOnly = False
        Me.CtlShadowBlur.TextBoxVisible = True
        Me.CtlShadowBlur.TextBoxWidth = 30
        Me.CtlShadowBlur.TimerStableValueInterval = 500
        Me.CtlShadowBlur.Value = 0!
        '
        'CtlShadowLevel
        '
        Me.CtlShadowLevel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlShadowLevel.CaptionText = "         Level"
        Me.CtlShadowLevel.CaptionVisible = True
        Me.CtlShadowLevel.CaptionWidth = 75
        Me.CtlShadowLevel.IconImage = My.Resources.Resources.Gridlines_Toggle
        Me.CtlShadowLevel.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlShadowLevel.Location = New System.Drawing.Point(9, 52)
        Me.CtlShadowLevel.MaxValue = 255.0!
        Me.CtlShadowLevel.MinValue = 0!
        Me.CtlShadowLevel.Name = "CtlShadowLevel"
        Me.CtlShadowLevel.ResetButtonVisible = True
        Me.CtlShadowLevel.Size = New System.Drawing.Size(292, 21)
        Me.CtlShadowLevel.TabIndex = 1
        Me.CtlShadowLevel.TextBoxHeight = 20
        Me.CtlShadowLevel.TextBoxReadOnly = False
        Me.CtlShadowLevel.TextBoxVisible = True
        Me.CtlShadowLevel.TextBoxWidth = 30
        Me.CtlShadowLevel.TimerStableValueInterval = 500
        Me.CtlShadowLevel.Value = 0!
        '
        'CtlShadowAngle
        '
        Me.CtlShadowAngle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlShadowAngle.AngleValue = 0
        Me.CtlShadowAngle.CaptionWidth = 75
        Me.CtlShadowAngle.DefualtValueValue = 0
        Me.CtlShadowAngle.Location = New System.Drawing.Point(6, 19)
        Me.CtlShadowAngle.Name = "CtlShadowAngle"
        Me.CtlShadowAngle.Size = New System.Drawing.Size(331, 32)
        Me.CtlShadowAngle.TabIndex = 0
        '
        'TabPageInnerShadow
        '
        Me.TabPageInnerShadow.Controls.Add(Me.GBInnerShadowProps)
        Me.TabPageInnerShadow.Location = New System.Drawing.Point(4, 25)
        Me.TabPageInnerShadow.Name = "TabPageInnerShadow"
        Me.TabPageInnerShadow.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageInnerShadow.Size = New System.Drawing.Size(347, 351)
        Me.TabPageInnerShadow.TabIndex = 1
        Me.TabPageInnerShadow.Tag = ""
        Me.TabPageInnerShadow.Text = "Inner Shadow"
        Me.TabPageInnerShadow.UseVisualStyleBackColor = True
        '
        'GBInnerShadowProps
        '
        Me.GBInnerShadowProps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBInnerShadowProps.Controls.Add(Me.ChkInnerShadowEnabled)
        Me.GBInnerShadowProps.Controls.Add(Me.CtlInnerShadowIntensity)
        Me.GBInnerShadowProps.Controls.Add(Me.ChkInnerShadowHQ)
        Me.GBInnerShadowProps.Controls.Add(Me.CtlInnerShadowOpacity)
        Me.GBInnerShadowProps.Controls.Add(Me.CtlInnerShadowBlur)
        Me.GBInnerShadowProps.Controls.Add(Me.CtlInnerShadowLevel)
        Me.GBInnerShadowProps.Controls.Add(Me.CtlInnerShadowAngle)
        Me.GBInnerShadowProps.Location = New System.Drawing.Point(1, -2)
        Me.GBInnerShadowProps.Name = "GBInnerShadowProps"
        Me.GBInnerShadowProps.Size = New System.Drawing.Size(343, 342)
        Me.GBInnerShadowProps.TabIndex = 1
        Me.GBInnerShadowProps.TabStop = False
        Me.GBInnerShadowProps.Text = "Inner Shadow Properties"
        '
        'ChkInnerShadowEnabled
        '
        Me.ChkInnerShadowEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkInnerShadowEnabled.Location = New System.Drawing.Point(233, 312)
        Me.ChkInnerShadowEnabled.Name = "ChkInnerShadowEnabled"
        Me.ChkInnerShadowEnabled.Size = New System.Drawing.Size(104, 24)
        Me.ChkInnerShadowEnabled.TabIndex = 6
        Me.ChkInnerShadowEnabled.Text = "Effect Enabled"
        Me.ChkInnerShadowEnabled.UseVisualStyleBackColor = True
        '
        'CtlInnerShadowIntensity
        '
        Me.CtlInnerShadowIntensity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInnerShadowIntensity.CaptionText = "         Intense"
        Me.CtlInnerShadowIntensity.CaptionVisible = True
        Me.CtlInnerShadowIntensity.CaptionWidth = 75
        Me.CtlInnerShadowIntensity.IconImage = My.Resources.Resources.Image_New1
        Me.CtlInnerShadowIntensity.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlInnerShadowIntensity.Location = New System.Drawing.Point(9, 134)
        Me.CtlInnerShadowIntensity.MaxValue = 100.0!
        Me.CtlInnerShadowIntensity.MinValue = 0!
        Me.CtlInnerShadowIntensity.Name = "CtlInnerShadowIntensity"
        Me.CtlInnerShadowIntensity.ResetButtonVisible = True
        Me.CtlInnerShadowIntensity.Size = New System.Drawing.Size(292, 21)
        Me.CtlInnerShadowIntensity.TabIndex = 5
        Me.CtlInnerShadowIntensity.TextBoxHeight = 20
        Me.CtlInnerShadowIntensity.TextBoxReadOnly = False
        Me.CtlInnerShadowIntensity.TextBoxVisible = True
        Me.CtlInnerShadowIntensity.TextBoxWidth = 30
        Me.CtlInnerShadowIntensity.TimerStableValueInterval = 500
        Me.CtlInnerShadowIntensity.Value = 0!
        '
        'ChkInnerShadowHQ
        '
        Me.ChkInnerShadowHQ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkInnerShadowHQ.Location = New System.Drawing.Point(13, 312)
        Me.ChkInnerShadowHQ.Name = "ChkInnerShadowHQ"
        Me.ChkInnerShadowHQ.Size = New System.Drawing.Size(104, 24)
        Me.ChkInnerShadowHQ.TabIndex = 4
        Me.ChkInnerShadowHQ.Text = "High Quality"
        Me.ChkInnerShadowHQ.UseVisualStyleBackColor = True
        '
        'CtlInnerShadowOpacity
        '
        Me.CtlInnerShadowOpacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInnerShadowOpacity.CaptionText = "         Opacity"
        Me.CtlInnerShadowOpacity.CaptionVisible = True
        Me.CtlInnerShadowOpacity.CaptionWidth = 75
        Me.CtlInnerShadowOpacity.IconImage = My.Resources.Resources.Transparency1
        Me.CtlInnerShadowOpacity.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlInnerShadowOpacity.Location = New System.Drawing.Point(9, 106)
        Me.CtlInnerShadowOpacity.MaxValue = 255.0!
        Me.CtlInnerShadowOpacity.MinValue = 0!
        Me.CtlInnerShadowOpacity.Name = "CtlInnerShadowOpacity"
        Me.CtlInnerShadowOpacity.ResetButtonVisible = True
        Me.CtlInnerShadowOpacity.Size = New System.Drawing.Size(292, 21)
        Me.CtlInnerShadowOpacity.TabIndex = 3
        Me.CtlInnerShadowOpacity.TextBoxHeight = 20
        Me.CtlInnerShadowOpacity.TextBoxReadOnly = False
        Me.CtlInnerShadowOpacity.TextBoxVisible = True
        Me.CtlInnerShadowOpacity.TextBoxWidth = 30
        Me.CtlInnerShadowOpacity.TimerStableValueInterval = 500
        Me.CtlInnerShadowOpacity.Value = 0!
        '
        'CtlInnerShadowBlur
        '
        Me.CtlInnerShadowBlur.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInnerShadowBlur.CaptionText = "         Blur"
        Me.CtlInnerShadowBlur.CaptionVisible = True
        Me.CtlInnerShadowBlur.CaptionWidth = 75
        Me.CtlInnerShadowBlur.IconImage = My.Resources.Resources.Blur
        Me.CtlInnerShadowBlur.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlInnerShadowBlur.Location = New System.Drawing.Point(9, 79)
        Me.CtlInnerShadowBlur.MaxValue = 255.0!
        Me.CtlInnerShadowBlur.MinValue = 0!
        Me.CtlInnerShadowBlur.Name = "CtlInnerShadowBlur"
        Me.CtlInnerShadowBlur.ResetButtonVisible = True
        Me.CtlInnerShadowBlur.Size = New System.Drawing.Size(292, 21)
        Me.CtlInnerShadowBlur.TabIndex = 2
        Me.CtlInnerShadowBlur.TextBoxHeight = 20
        Me.CtlInnerShadowBlur.TextBoxReadOnly = False
        Me.CtlInnerShadowBlur.TextBoxVisible = True
        Me.CtlInnerShadowBlur.TextBoxWidth = 30
        Me.CtlInnerShadowBlur.TimerStableValueInterval = 500
        Me.CtlInnerShadowBlur.Value = 0!
        '
        'CtlInnerShadowLevel
        '
        Me.CtlInnerShadowLevel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInnerShadowLevel.CaptionText = "         Level"
        Me.CtlInnerShadowLevel.CaptionVisible = True
        Me.CtlInnerShadowLevel.CaptionWidth = 75
        Me.CtlInnerShadowLevel.IconImage = My.Resources.Resources.Gridlines_Toggle
        Me.CtlInnerShadowLevel.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlInnerShadowLevel.Location = New System.Drawing.Point(9, 52)
        Me.CtlInnerShadowLevel.MaxValue = 255.0!
        Me.CtlInnerShadowLevel.MinValue = 0!
        Me.CtlInnerShadowLevel.Name = "CtlInnerShadowLevel"
        Me.CtlInnerShadowLevel.ResetButtonVisible = True
        Me.CtlInnerShadowLevel.Size = New System.Drawing.Size(292, 21)
        Me.CtlInnerShadowLevel.TabIndex = 1
        Me.CtlInnerShadowLevel.TextBoxHeight = 20
        Me.CtlInnerShadowLevel.TextBoxReadOnly = False
        Me.CtlInnerShadowLevel.TextBoxVisible = True
        Me.CtlInnerShadowLevel.TextBoxWidth = 30
        Me.CtlInnerShadowLevel.TimerStableValueInterval = 500
        Me.CtlInnerShadowLevel.Value = 0!
        '
        'CtlInnerShadowAngle
        '
        Me.CtlInnerShadowAngle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInnerShadowAngle.AngleValue = 0
        Me.CtlInnerShadowAngle.CaptionWidth = 75
        Me.CtlInnerShadowAngle.DefualtValueValue = 0
        Me.CtlInnerShadowAngle.Location = New System.Drawing.Point(6, 19)
        Me.CtlInnerShadowAngle.Name = "CtlInnerShadowAngle"
        Me.CtlInnerShadowAngle.Size = New System.Drawing.Size(331, 32)
        Me.CtlInnerShadowAngle.TabIndex = 0
        '
        'TabPageGlow
        '
        Me.TabPageGlow.Controls.Add(Me.GBGlowProps)
        Me.TabPageGlow.Location = New System.Drawing.Point(4, 25)
        Me.TabPageGlow.Name = "TabPageGlow"
        Me.TabPageGlow.Size = New System.Drawing.Size(347, 351)
        Me.TabPageGlow.TabIndex = 2
        Me.TabPageGlow.Text = "Glow"
        Me.TabPageGlow.UseVisualStyleBackColor = True
        '
        'GBGlowProps
        '
        Me.GBGlowProps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBGlowProps.Controls.Add(Me.CtlGlowQuality)
        Me.GBGlowProps.Controls.Add(Me.Label4)
        Me.GBGlowProps.Controls.Add(Me.CtlGlowEdgeType)
        Me.GBGlowProps.Controls.Add(Me.CtlGlowTens)
        Me.GBGlowProps.Controls.Add(Me.ChkGlowEnabled)
        Me.GBGlowProps.Controls.Add(Me.ChkInvertGlow)
        Me.GBGlowProps.Controls.Add(Me.CtlInvertGlowTH)
        Me.GBGlowProps.Controls.Add(Me.ChkGlowAllDirections)
        Me.GBGlowProps.Controls.Add(Me.CtlGlowIntensity)
        Me.GBGlowProps.Controls.Add(Me.CtlGlowOpacity)
        Me.GBGlowProps.Controls.Add(Me.CtlGlowBlur)
        Me.GBGlowProps.Controls.Add(Me.CtlGlowLevel)
        Me.GBGlowProps.Controls.Add(Me.CtlGlowAngle)
        Me.GBGlowProps.Location = New System.Drawing.Point(1, -2)
        Me.GBGlowProps.Name = "GBGlowProps"
        Me.GBGlowProps.Size = New System.Drawing.Size(343, 342)
        Me.GBGlowProps.TabIndex = 2
        Me.GBGlowProps.TabStop = False
        Me.GBGlowProps.Text = "Glow Properties"
        '
        'CtlGlowQuality
        '
        Me.CtlGlowQuality.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlGlowQuality.Location = New System.Drawing.Point(6, 312)
        Me.CtlGlowQuality.Name = "CtlGlowQuality"
        Me.CtlGlowQuality.SelectedFilterQuality = TelviNix.MdlBitmapFunctions.FilterQuality.LowestQuality
        Me.CtlGlowQuality.Size = New System.Drawing.Size(164, 21)
        Me.CtlGlowQuality.TabIndex = 15
        '
        'Label4
        '
        Me.Label4.Image = My.Resources.Resources.Pen_Tool
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Location = New System.Drawing.Point(9, 217)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 23)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "              Edge T."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CtlGlowEdgeType
        '
        Me.CtlGlowEdgeType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlGlowEdgeType.Location = New System.Drawing.Point(105, 220)
        Me.CtlGlowEdgeType.Name = "CtlGlowEdgeType"
        Me.CtlGlowEdgeType.SelectedEdgeType = TelviNix.MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
        Me.CtlGlowEdgeType.Size = New System.Drawing.Size(139, 21)
        Me.CtlGlowEdgeType.TabIndex = 13
        '
        'CtlGlowTens
        '
        Me.CtlGlowTens.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlGlowTens.CaptionText = "         Tens"
        Me.CtlGlowTens.CaptionVisible = True
        Me.CtlGlowTens.CaptionWidth = 75
        Me.CtlGlowTens.IconImage = My.Resources.Resources.Warp
        Me.CtlGlowTens.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlGlowTens.Location = New System.Drawing.Point(9, 161)
        Me.CtlGlowTens.MaxValue = 255.0!
        Me.CtlGlowTens.MinValue = 1!
        Me.CtlGlowTens.Name = "CtlGlowTens"
        Me.CtlGlowTens.ResetButtonVisible = True
        Me.CtlGlowTens.Size = New System.Drawing.Size(259, 21)
        Me.CtlGlowTens.TabIndex = 10
        Me.CtlGlowTens.TextBoxHeight = 20
        Me.CtlGlowTens.TextBoxReadOnly = False
        Me.CtlGlowTens.TextBoxVisible = True
        Me.CtlGlowTens.TextBoxWidth = 30
        Me.CtlGlowTens.TimerStableValueInterval = 500
        Me.CtlGlowTens.Value = 1!
        '
        'ChkGlowEnabled
        '
        Me.ChkGlowEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkGlowEnabled.Location = New System.Drawing.Point(233, 312)
        Me.ChkGlowEnabled.Name = "ChkGlowEnabled"
        Me.ChkGlowEnabled.Size = New System.Drawing.Size(104, 24)
        Me.ChkGlowEnabled.TabIndex = 9
        Me.ChkGlowEnabled.Text = "Effect Enabled"
        Me.ChkGlowEnabled.UseVisualStyleBackColor = True
        '
        'ChkInvertGlow
        '
        Me.ChkInvertGlow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkInvertGlow.Location = New System.Drawing.Point(272, 188)
        Me.ChkInvertGlow.Name = "ChkInvertGlow"
        Me.ChkInvertGlow.Size = New System.Drawing.Size(54, 24)
        Me.ChkInvertGlow.TabIndex = 8
        Me.ChkInvertGlow.Text = "Invert"
        Me.ChkInvertGlow.UseVisualStyleBackColor = True
        '
        'CtlInvertGlowTH
        '
        Me.CtlInvertGlowTH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInvertGlowTH.CaptionText = "         Invert"
        Me.CtlInvertGlowTH.CaptionVisible = True
        Me.CtlInvertGlowTH.CaptionWidth = 75
        Me.CtlInvertGlowTH.IconImage = My.Resources.Resources.Image_Negative
        Me.CtlInvertGlowTH.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlInvertGlowTH.Location = New System.Drawing.Point(9, 188)
        Me.CtlInvertGlowTH.MaxValue = 255.0!
        Me.CtlInvertGlowTH.MinValue = 0!
        Me.CtlInvertGlowTH.Name = "CtlInvertGlowTH"
        Me.CtlInvertGlowTH.ResetButtonVisible = True
        Me.CtlInvertGlowTH.Size = New System.Drawing.Size(259, 21)
        Me.CtlInvertGlowTH.TabIndex = 7
        Me.CtlInvertGlowTH.TextBoxHeight = 20
        Me.CtlInvertGlowTH.TextBoxReadOnly = False
        Me.CtlInvertGlowTH.TextBoxVisible = True
        Me.CtlInvertGlowTH.TextBoxWidth = 30
        Me.CtlInvertGlowTH.TimerStableValueInterval = 500
        Me.CtlInvertGlowTH.Value = 0!
        '
        'ChkGlowAllDirections
        '
        Me.ChkGlowAllDirections.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkGlowAllDirections.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkGlowAllDirections.FlatAppearance.BorderSize = 0
        Me.ChkGlowAllDirections.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkGlowAllDirections.Image = My.Resources.Resources.Brightness1
        Me.ChkGlowAllDirections.Location = New System.Drawing.Point(306, 20)
        Me.ChkGlowAllDirections.Name = "ChkGlowAllDirections"
        Me.ChkGlowAllDirections.Size = New System.Drawing.Size(26, 26)
        Me.ChkGlowAllDirections.TabIndex = 6
        Me.ChkGlowAllDirections.UseVisualStyleBackColor = True
        '
        'CtlGlowIntensity
        '
        Me.CtlGlowIntensity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlGlowIntensity.CaptionText = "         Intense"
        Me.CtlGlowIntensity.CaptionVisible = True
        Me.CtlGlowIntensity.CaptionWidth = 75
        Me.CtlGlowIntensity.IconImage = My.Resources.Resources.Image_New1
        Me.CtlGlowIntensity.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlGlowIntensity.Location = New System.Drawing.Point(9, 134)
        Me.CtlGlowIntensity.MaxValue = 100.0!
        Me.CtlGlowIntensity.MinValue = 0!
        Me.CtlGlowIntensity.Name = "CtlGlowIntensity"
        Me.CtlGlowIntensity.ResetButtonVisible = True
        Me.CtlGlowIntensity.Size = New System.Drawing.Size(259, 21)
        Me.CtlGlowIntensity.TabIndex = 5
        Me.CtlGlowIntensity.TextBoxHeight = 20
        Me.CtlGlowIntensity.TextBoxReadOnly = False
        Me.CtlGlowIntensity.TextBoxVisible = True
        Me.CtlGlowIntensity.TextBoxWidth = 30
        Me.CtlGlowIntensity.TimerStableValueInterval = 500
        Me.CtlGlowIntensity.Value = 0!
        '
        'CtlGlowOpacity
        '
        Me.CtlGlowOpacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlGlowOpacity.CaptionText = "         Opacity"
        Me.CtlGlowOpacity.CaptionVisible = True
        Me.CtlGlowOpacity.CaptionWidth = 75
        Me.CtlGlowOpacity.IconImage = My.Resources.Resources.Transparency1
        Me.CtlGlowOpacity.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlGlowOpacity.Location = New System.Drawing.Point(9, 106)
        Me.CtlGlowOpacity.MaxValue = 255.0!
        Me.CtlGlowOpacity.MinValue = 0!
        Me.CtlGlowOpacity.Name = "CtlGlowOpacity"
        Me.CtlGlowOpacity.ResetButtonVisible = True
        Me.CtlGlowOpacity.Size = New System.Drawing.Size(259, 21)
        Me.CtlGlowOpacity.TabIndex = 3
        Me.CtlGlowOpacity.TextBoxHeight = 20
        Me.CtlGlowOpacity.TextBoxReadOnly = False
        Me.CtlGlowOpacity.TextBoxVisible = True
        Me.CtlGlowOpacity.TextBoxWidth = 30
        Me.CtlGlowOpacity.TimerStableValueInterval = 500
        Me.CtlGlowOpacity.Value = 0!
        '
        'CtlGlowBlur
        '
        Me.CtlGlowBlur.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlGlowBlur.CaptionText = "         Blur"
        Me.CtlGlowBlur.CaptionVisible = True
        Me.CtlGlowBlur.CaptionWidth = 75
        Me.CtlGlowBlur.IconImage = My.Resources.Resources.Blur
        Me.CtlGlowBlur.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlGlowBlur.Location = New System.Drawing.Point(9, 79)
        Me.CtlGlowBlur.MaxValue = 255.0!
        Me.CtlGlowBlur.MinValue = 0!
        Me.CtlGlowBlur.Name = "CtlGlowBlur"
        Me.CtlGlowBlur.ResetButtonVisible = True
        Me.CtlGlowBlur.Size = New System.Drawing.Size(259, 21)
        Me.CtlGlowBlur.TabIndex = 2
        Me.CtlGlowBlur.TextBoxHeight = 20
        Me.CtlGlowBlur.TextBoxReadOnly = False
        Me.CtlGlowBlur.TextBoxVisible = True
        Me.CtlGlowBlur.TextBoxWidth = 30
        Me.CtlGlowBlur.TimerStableValueInterval = 500
        Me.CtlGlowBlur.Value = 0!
        '
        'CtlGlowLevel
        '
        Me.CtlGlowLevel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlGlowLevel.CaptionText = "         Level"
        Me.CtlGlowLevel.CaptionVisible = True
        Me.CtlGlowLevel.CaptionWidth = 75
        Me.CtlGlowLevel.IconImage = My.Resources.Resources.Gridlines_Toggle
        Me.CtlGlowLevel.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlGlowLevel.Location = New System.Drawing.Point(9, 52)
        Me.CtlGlowLevel.MaxValue = 255.0!
        Me.CtlGlowLevel.MinValue = 0!
        Me.CtlGlowLevel.Name = "CtlGlowLevel"
        Me.CtlGlowLevel.ResetButtonVisible = True
        Me.CtlGlowLevel.Size = New System.Drawing.Size(259, 21)
        Me.CtlGlowLevel.TabIndex = 1
        Me.CtlGlowLevel.TextBoxHeight = 20
        Me.CtlGlowLevel.TextBoxReadOnly = False
        Me.CtlGlowLevel.TextBoxVisible = True
        Me.CtlGlowLevel.TextBoxWidth = 30
        Me.CtlGlowLevel.TimerStableValueInterval = 500
        Me.CtlGlowLevel.Value = 0!
        '
        'CtlGlowAngle
        '
        Me.CtlGlowAngle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlGlowAngle.AngleValue = 0
        Me.CtlGlowAngle.CaptionWidth = 75
        Me.CtlGlowAngle.DefualtValueValue = 0
        Me.CtlGlowAngle.Location = New System.Drawing.Point(6, 19)
        Me.CtlGlowAngle.Name = "CtlGlowAngle"
        Me.CtlGlowAngle.Size = New System.Drawing.Size(298, 32)
        Me.CtlGlowAngle.TabIndex = 0
        '
        'TabPageInnerGlow
        '
        Me.TabPageInnerGlow.Controls.Add(Me.GBInnerGlowProps)
        Me.TabPageInnerGlow.Location = New System.Drawing.Point(4, 25)
        Me.TabPageInnerGlow.Name = "TabPageInnerGlow"
        Me.TabPageInnerGlow.Size = New System.Drawing.Size(347, 351)
        Me.TabPageInnerGlow.TabIndex = 3
        Me.TabPageInnerGlow.Text = "Inner Glow"
        Me.TabPageInnerGlow.UseVisualStyleBackColor = True
        '
        'GBInnerGlowProps
        '
        Me.GBInnerGlowProps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBInnerGlowProps.Controls.Add(Me.CtlInnerGlowQuality)
        Me.GBInnerGlowProps.Controls.Add(Me.Label5)
        Me.GBInnerGlowProps.Controls.Add(Me.CtlInnerGlowEdgeType)
        Me.GBInnerGlowProps.Controls.Add(Me.CtlInnerGlowTens)
        Me.GBInnerGlowProps.Controls.Add(Me.ChkInnerGlowEnabled)
        Me.GBInnerGlowProps.Controls.Add(Me.ChkInvertInnerGlow)
        Me.GBInnerGlowProps.Controls.Add(Me.CtlInnerGlowInnerLight)
        Me.GBInnerGlowProps.Controls.Add(Me.ChkInnerGlowAllDirections)
        Me.GBInnerGlowProps.Controls.Add(Me.CtlInnerGlowIntensity)
        Me.GBInnerGlowProps.Controls.Add(Me.CtlInnerGlowOpacity)
        Me.GBInnerGlowProps.Controls.Add(Me.CtlInnerGlowBlur)
        Me.GBInnerGlowProps.Controls.Add(Me.CtlInnerGlowLevel)
        Me.GBInnerGlowProps.Controls.Add(Me.CtlInnerGlowAngle)
        Me.GBInnerGlowProps.Location = New System.Drawing.Point(1, -2)
        Me.GBInnerGlowProps.Name = "GBInnerGlowProps"
        Me.GBInnerGlowProps.Size = New System.Drawing.Size(343, 342)
        Me.GBInnerGlowProps.TabIndex = 3
        Me.GBInnerGlowProps.TabStop = False
        Me.GBInnerGlowProps.Text = "Inner Glow Properties"
        '
        'CtlInnerGlowQuality
        '
        Me.CtlInnerGlowQuality.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlInnerGlowQuality.Location = New System.Drawing.Point(6, 312)
        Me.CtlInnerGlowQuality.Name = "CtlInnerGlowQuality"
        Me.CtlInnerGlowQuality.SelectedFilterQuality = TelviNix.MdlBitmapFunctions.FilterQuality.LowestQuality
        Me.CtlInnerGlowQuality.Size = New System.Drawing.Size(164, 21)
        Me.CtlInnerGlowQuality.TabIndex = 17
        '
        'Label5
        '
        Me.Label5.Image = My.Resources.Resources.Pen_Tool
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Location = New System.Drawing.Point(9, 217)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 23)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "              Edge T."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CtlInnerGlowEdgeType
        '
        Me.CtlInnerGlowEdgeType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInnerGlowEdgeType.Location = New System.Drawing.Point(105, 220)
        Me.CtlInnerGlowEdgeType.Name = "CtlInnerGlowEdgeType"
        Me.CtlInnerGlowEdgeType.SelectedEdgeType = TelviNix.MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
        Me.CtlInnerGlowEdgeType.Size = New System.Drawing.Size(139, 21)
        Me.CtlInnerGlowEdgeType.TabIndex = 15
        '
        'CtlInnerGlowTens
        '
        Me.CtlInnerGlowTens.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInnerGlowTens.CaptionText = "         Tens"
        Me.CtlInnerGlowTens.CaptionVisible = True
        Me.CtlInnerGlowTens.CaptionWidth = 75
        Me.CtlInnerGlowTens.IconImage = My.Resources.Resources.Warp
        Me.CtlInnerGlowTens.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlInnerGlowTens.Location = New System.Drawing.Point(9, 162)
        Me.CtlInnerGlowTens.MaxValue = 255.0!
        Me.CtlInnerGlowTens.MinValue = 1!
        Me.CtlInnerGlowTens.Name = "CtlInnerGlowTens"
        Me.CtlInnerGlowTens.ResetButtonVisible = True
        Me.CtlInnerGlowTens.Size = New System.Drawing.Size(259, 21)
        Me.CtlInnerGlowTens.TabIndex = 11
        Me.CtlInnerGlowTens.TextBoxHeight = 20
        Me.CtlInnerGlowTens.TextBoxReadOnly = False
        Me.CtlInnerGlowTens.TextBoxVisible = True
        Me.CtlInnerGlowTens.TextBoxWidth = 30
        Me.CtlInnerGlowTens.TimerStableValueInterval = 500
        Me.CtlInnerGlowTens.Value = 1!
        '
        'ChkInnerGlowEnabled
        '
        Me.ChkInnerGlowEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkInnerGlowEnabled.Location = New System.Drawing.Point(233, 312)
        Me.ChkInnerGlowEnabled.Name = "ChkInnerGlowEnabled"
        Me.ChkInnerGlowEnabled.Size = New System.Drawing.Size(104, 24)
        Me.ChkInnerGlowEnabled.TabIndex = 9
        Me.ChkInnerGlowEnabled.Text = "Effect Enabled"
        Me.ChkInnerGlowEnabled.UseVisualStyleBackColor = True
        '
        'ChkInvertInnerGlow
        '
        Me.ChkInvertInnerGlow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkInvertInnerGlow.Location = New System.Drawing.Point(272, 189)
        Me.ChkInvertInnerGlow.Name = "ChkInvertInnerGlow"
        Me.ChkInvertInnerGlow.Size = New System.Drawing.Size(54, 24)
        Me.ChkInvertInnerGlow.TabIndex = 8
        Me.ChkInvertInnerGlow.Text = "Invert"
        Me.ChkInvertInnerGlow.UseVisualStyleBackColor = True
        '
        'CtlInnerGlowInnerLight
        '
        Me.CtlInnerGlowInnerLight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInnerGlowInnerLight.CaptionText = "         Light"
        Me.CtlInnerGlowInnerLight.CaptionVisible = True
        Me.CtlInnerGlowInnerLight.CaptionWidth = 75
        Me.CtlInnerGlowInnerLight.IconImage = My.Resources.Resources.Brightness2
        Me.CtlInnerGlowInnerLight.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlInnerGlowInnerLight.Location = New System.Drawing.Point(9, 79)
        Me.CtlInnerGlowInnerLight.MaxValue = 255.0!
        Me.CtlInnerGlowInnerLight.MinValue = 0!
        Me.CtlInnerGlowInnerLight.Name = "CtlInnerGlowInnerLight"
        Me.CtlInnerGlowInnerLight.ResetButtonVisible = True
        Me.CtlInnerGlowInnerLight.Size = New System.Drawing.Size(259, 21)
        Me.CtlInnerGlowInnerLight.TabIndex = 7
        Me.CtlInnerGlowInnerLight.TextBoxHeight = 20
        Me.CtlInnerGlowInnerLight.TextBoxReadOnly = False
        Me.CtlInnerGlowInnerLight.TextBoxVisible = True
        Me.CtlInnerGlowInnerLight.TextBoxWidth = 30
        Me.CtlInnerGlowInnerLight.TimerStableValueInterval = 500
        Me.CtlInnerGlowInnerLight.Value = 0!
        '
        'ChkInnerGlowAllDirections
        '
        Me.ChkInnerGlowAllDirections.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkInnerGlowAllDirections.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkInnerGlowAllDirections.FlatAppearance.BorderSize = 0
        Me.ChkInnerGlowAllDirections.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkInnerGlowAllDirections.Image = My.Resources.Resources.Brightness1
        Me.ChkInnerGlowAllDirections.Location = New System.Drawing.Point(306, 20)
        Me.ChkInnerGlowAllDirections.Name = "ChkInnerGlowAllDirections"
        Me.ChkInnerGlowAllDirections.Size = New System.Drawing.Size(26, 26)
        Me.ChkInnerGlowAllDirections.TabIndex = 6
        Me.ChkInnerGlowAllDirections.UseVisualStyleBackColor = True
        '
        'CtlInnerGlowIntensity
        '
        Me.CtlInnerGlowIntensity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInnerGlowIntensity.CaptionText = "         Intense"
        Me.CtlInnerGlowIntensity.CaptionVisible = True
        Me.CtlInnerGlowIntensity.CaptionWidth = 75
        Me.CtlInnerGlowIntensity.IconImage = My.Resources.Resources.Image_New1
        Me.CtlInnerGlowIntensity.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlInnerGlowIntensity.Location = New System.Drawing.Point(9, 189)
        Me.CtlInnerGlowIntensity.MaxValue = 100.0!
        Me.CtlInnerGlowIntensity.MinValue = 0!
        Me.CtlInnerGlowIntensity.Name = "CtlInnerGlowIntensity"
        Me.CtlInnerGlowIntensity.ResetButtonVisible = True
        Me.CtlInnerGlowIntensity.Size = New System.Drawing.Size(259, 21)
        Me.CtlInnerGlowIntensity.TabIndex = 5
        Me.CtlInnerGlowIntensity.TextBoxHeight = 20
        Me.CtlInnerGlowIntensity.TextBoxReadOnly = False
        Me.CtlInnerGlowIntensity.TextBoxVisible = True
        Me.CtlInnerGlowIntensity.TextBoxWidth = 30
        Me.CtlInnerGlowIntensity.TimerStableValueInterval = 500
        Me.CtlInnerGlowIntensity.Value = 0!
        '
        'CtlInnerGlowOpacity
        '
        Me.CtlInnerGlowOpacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInnerGlowOpacity.CaptionText = "         Opacity"
        Me.CtlInnerGlowOpacity.CaptionVisible = True
        Me.CtlInnerGlowOpacity.CaptionWidth = 75
        Me.CtlInnerGlowOpacity.IconImage = My.Resources.Resources.Transparency1
        Me.CtlInnerGlowOpacity.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlInnerGlowOpacity.Location = New System.Drawing.Point(9, 134)
        Me.CtlInnerGlowOpacity.MaxValue = 255.0!
        Me.CtlInnerGlowOpacity.MinValue = 0!
        Me.CtlInnerGlowOpacity.Name = "CtlInnerGlowOpacity"
        Me.CtlInnerGlowOpacity.ResetButtonVisible = True
        Me.CtlInnerGlowOpacity.Size = New System.Drawing.Size(259, 21)
        Me.CtlInnerGlowOpacity.TabIndex = 3
        Me.CtlInnerGlowOpacity.TextBoxHeight = 20
        Me.CtlInnerGlowOpacity.TextBoxReadOnly = False
        Me.CtlInnerGlowOpacity.TextBoxVisible = True
        Me.CtlInnerGlowOpacity.TextBoxWidth = 30
        Me.CtlInnerGlowOpacity.TimerStableValueInterval = 500
        Me.CtlInnerGlowOpacity.Value = 0!
        '
        'CtlInnerGlowBlur
        '
        Me.CtlInnerGlowBlur.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInnerGlowBlur.CaptionText = "         Blur"
        Me.CtlInnerGlowBlur.CaptionVisible = True
        Me.CtlInnerGlowBlur.CaptionWidth = 75
        Me.CtlInnerGlowBlur.IconImage = My.Resources.Resources.Blur
        Me.CtlInnerGlowBlur.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlInnerGlowBlur.Location = New System.Drawing.Point(9, 106)
        Me.CtlInnerGlowBlur.MaxValue = 255.0!
        Me.CtlInnerGlowBlur.MinValue = 0!
        Me.CtlInnerGlowBlur.Name = "CtlInnerGlowBlur"
        Me.CtlInnerGlowBlur.ResetButtonVisible = True
        Me.CtlInnerGlowBlur.Size = New System.Drawing.Size(259, 21)
        Me.CtlInnerGlowBlur.TabIndex = 2
        Me.CtlInnerGlowBlur.TextBoxHeight = 20
        Me.CtlInnerGlowBlur.TextBoxReadOnly = False
        Me.CtlInnerGlowBlur.TextBoxVisible = True
        Me.CtlInnerGlowBlur.TextBoxWidth = 30
        Me.CtlInnerGlowBlur.TimerStableValueInterval = 500
        Me.CtlInnerGlowBlur.Value = 0!
        '
        'CtlInnerGlowLevel
        '
        Me.CtlInnerGlowLevel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInnerGlowLevel.CaptionText = "         Level"
        Me.CtlInnerGlowLevel.CaptionVisible = True
        Me.CtlInnerGlowLevel.CaptionWidth = 75
        Me.CtlInnerGlowLevel.IconImage = My.Resources.Resources.Gridlines_Toggle
        Me.CtlInnerGlowLevel.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlInnerGlowLevel.Location = New System.Drawing.Point(9, 52)
        Me.CtlInnerGlowLevel.MaxValue = 255.0!
        Me.CtlInnerGlowLevel.MinValue = 0!
        Me.CtlInnerGlowLevel.Name = "CtlInnerGlowLevel"
        Me.CtlInnerGlowLevel.ResetButtonVisible = True
        Me.CtlInnerGlowLevel.Size = New System.Drawing.Size(259, 21)
        Me.CtlInnerGlowLevel.TabIndex = 1
        Me.CtlInnerGlowLevel.TextBoxHeight = 20
        Me.CtlInnerGlowLevel.TextBoxReadOnly = False
        Me.CtlInnerGlowLevel.TextBoxVisible = True
        Me.CtlInnerGlowLevel.TextBoxWidth = 30
        Me.CtlInnerGlowLevel.TimerStableValueInterval = 500
        Me.CtlInnerGlowLevel.Value = 0!
        '
        'CtlInnerGlowAngle
        '
        Me.CtlInnerGlowAngle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInnerGlowAngle.AngleValue = 0
        Me.CtlInnerGlowAngle.CaptionWidth = 75
        Me.CtlInnerGlowAngle.DefualtValueValue = 0
        Me.CtlInnerGlowAngle.Location = New System.Drawing.Point(6, 19)
        Me.CtlInnerGlowAngle.Name = "CtlInnerGlowAngle"
        Me.CtlInnerGlowAngle.Size = New System.Drawing.Size(298, 32)
        Me.CtlInnerGlowAngle.TabIndex = 0
        '
        'TabPageBevel
        '
        Me.TabPageBevel.Controls.Add(Me.GBBevelProps)
        Me.TabPageBevel.Location = New System.Drawing.Point(4, 25)
        Me.TabPageBevel.Name = "TabPageBevel"
        Me.TabPageBevel.Size = New System.Drawing.Size(347, 351)
        Me.TabPageBevel.TabIndex = 4
        Me.TabPageBevel.Text = "Bevel"
        Me.TabPageBevel.UseVisualStyleBackColor = True
        '
        'GBBevelProps
        '
        Me.GBBevelProps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBBevelProps.Controls.Add(Me.CmbBevelType)
        Me.GBBevelProps.Controls.Add(Me.CtlBevelLight)
        Me.GBBevelProps.Controls.Add(Me.CtlBevelSlope)
        Me.GBBevelProps.Controls.Add(Me.ChkBevelEnabled)
        Me.GBBevelProps.Controls.Add(Me.ChkBevelHQ)
        Me.GBBevelProps.Controls.Add(Me.CtlBevelLevel)
        Me.GBBevelProps.Controls.Add(Me.CtlBevelAngle)
        Me.GBBevelProps.Controls.Add(Me.LblBevelType)
        Me.GBBevelProps.Location = New System.Drawing.Point(1, -2)
        Me.GBBevelProps.Name = "GBBevelProps"
        Me.GBBevelProps.Size = New System.Drawing.Size(343, 342)
        Me.GBBevelProps.TabIndex = 2
        Me.GBBevelProps.TabStop = False
        Me.GBBevelProps.Text = "Bevel"
        '
        'CmbBevelType
        '
        Me.CmbBevelType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbBevelType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBevelType.FormattingEnabled = True
        Me.CmbBevelType.Items.AddRange(New Object() {"Two Shades Bevel", "One Shade Bevel", "Classic Bevel"})
        Me.CmbBevelType.Location = New System.Drawing.Point(89, 137)
        Me.CmbBevelType.Name = "CmbBevelType"
        Me.CmbBevelType.Size = New System.Drawing.Size(189, 21)
        Me.CmbBevelType.TabIndex = 10
        '
        'CtlBevelLight
        '
        Me.CtlBevelLight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlBevelLight.CaptionText = "         Light"
        Me.CtlBevelLight.CaptionVisible = True
        Me.CtlBevelLight.CaptionWidth = 75
        Me.CtlBevelLight.IconImage = My.Resources.Resources.Brightness2
        Me.CtlBevelLight.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlBevelLight.Location = New System.Drawing.Point(9, 79)
        Me.CtlBevelLight.MaxValue = 255.0!
        Me.CtlBevelLight.MinValue = 0!
        Me.CtlBevelLight.Name = "CtlBevelLight"
        Me.CtlBevelLight.ResetButtonVisible = True
        Me.CtlBevelLight.Size = New System.Drawing.Size(292, 21)
        Me.CtlBevelLight.TabIndex = 9
        Me.CtlBevelLight.TextBoxHeight = 20
        Me.CtlBevelLight.TextBoxReadOnly = False
        Me.CtlBevelLight.TextBoxVisible = True
        Me.CtlBevelLight.TextBoxWidth = 30
        Me.CtlBevelLight.TimerStableValueInterval = 500
        Me.CtlBevelLight.Value = 0!
        '
        'CtlBevelSlope
        '
        Me.CtlBevelSlope.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlBevelSlope.CaptionText = "         Slope"
        Me.CtlBevelSlope.CaptionVisible = True
        Me.CtlBevelSlope.CaptionWidth = 75
        Me.CtlBevelSlope.IconImage = My.Resources.Resources.Sharpen
        Me.CtlBevelSlope.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlBevelSlope.Location = New System.Drawing.Point(9, 106)
        Me.CtlBevelSlope.MaxValue = 255.0!
        Me.CtlBevelSlope.MinValue = 0!
        Me.CtlBevelSlope.Name = "CtlBevelSlope"
        Me.CtlBevelSlope.ResetButtonVisible = True
        Me.CtlBevelSlope.Size = New System.Drawing.Size(292, 21)
        Me.CtlBevelSlope.TabIndex = 8
        Me.CtlBevelSlope.TextBoxHeight = 20
        Me.CtlBevelSlope.TextBoxReadOnly = False
        Me.CtlBevelSlope.TextBoxVisible = True
        Me.CtlBevelSlope.TextBoxWidth = 30
        Me.CtlBevelSlope.TimerStableValueInterval = 500
        Me.CtlBevelSlope.Value = 0!
        '
        'ChkBevelEnabled
        '
        Me.ChkBevelEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkBevelEnabled.Location = New System.Drawing.Point(233, 312)
        Me.ChkBevelEnabled.Name = "ChkBevelEnabled"
        Me.ChkBevelEnabled.Size = New System.Drawing.Size(104, 24)
        Me.ChkBevelEnabled.TabIndex = 6
        Me.ChkBevelEnabled.Text = "Effect Enabled"
        Me.ChkBevelEnabled.UseVisualStyleBackColor = True
        '
        'ChkBevelHQ
        '
        Me.ChkBevelHQ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkBevelHQ.Location = New System.Drawing.Point(13, 312)
        Me.ChkBevelHQ.Name = "ChkBevelHQ"
        Me.ChkBevelHQ.Size = New System.Drawing.Size(104, 24)
        Me.ChkBevelHQ.TabIndex = 4
        Me.ChkBevelHQ.Text = "High Quality"
        Me.ChkBevelHQ.UseVisualStyleBackColor = True
        '
        'CtlBevelLevel
        '
        Me.CtlBevelLevel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlBevelLevel.CaptionText = "         Level"
        Me.CtlBevelLevel.CaptionVisible = True
        Me.CtlBevelLevel.CaptionWidth = 75
        Me.CtlBevelLevel.IconImage = My.Resources.Resources.Gridlines_Toggle
        Me.CtlBevelLevel.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlBevelLevel.Location = New System.Drawing.Point(9, 52)
        Me.CtlBevelLevel.MaxValue = 255.0!
        Me.CtlBevelLevel.MinValue = 0!
        Me.CtlBevelLevel.Name = "CtlBevelLevel"
        Me.CtlBevelLevel.ResetButtonVisible = True
        Me.CtlBevelLevel.Size = New System.Drawing.Size(292, 21)
        Me.CtlBevelLevel.TabIndex = 1
        Me.CtlBevelLevel.TextBoxHeight = 20
        Me.CtlBevelLevel.TextBoxReadOnly = False
        Me.CtlBevelLevel.TextBoxVisible = True
        Me.CtlBevelLevel.TextBoxWidth = 30
        Me.CtlBevelLevel.TimerStableValueInterval = 500
        Me.CtlBevelLevel.Value = 0!
        '
        'CtlBevelAngle
        '
        Me.CtlBevelAngle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlBevelAngle.AngleValue = 0
        Me.CtlBevelAngle.CaptionWidth = 75
        Me.CtlBevelAngle.DefualtValueValue = 0
        Me.CtlBevelAngle.Location = New System.Drawing.Point(6, 19)
        Me.CtlBevelAngle.Name = "CtlBevelAngle"
        Me.CtlBevelAngle.Size = New System.Drawing.Size(331, 32)
        Me.CtlBevelAngle.TabIndex = 0
        '
        'LblBevelType
        '
        Me.LblBevelType.Image = My.Resources.Resources.Bevel
        Me.LblBevelType.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblBevelType.Location = New System.Drawing.Point(10, 137)
        Me.LblBevelType.Name = "LblBevelType"
        Me.LblBevelType.Size = New System.Drawing.Size(73, 21)
        Me.LblBevelType.TabIndex = 11
        Me.LblBevelType.Text = "         Type"
        Me.LblBevelType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPageOutline
        '
        Me.TabPageOutline.Controls.Add(Me.GBOutlineProps)
        Me.TabPageOutline.Location = New System.Drawing.Point(4, 25)
        Me.TabPageOutline.Name = "TabPageOutline"
        Me.TabPageOutline.Size = New System.Drawing.Size(347, 351)
        Me.TabPageOutline.TabIndex = 5
        Me.TabPageOutline.Text = "Outline"
        Me.TabPageOutline.UseVisualStyleBackColor = True
        '
        'GBOutlineProps
        '
        Me.GBOutlineProps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBOutlineProps.Controls.Add(Me.LblOutlineEdgeType)
        Me.GBOutlineProps.Controls.Add(Me.CtlOutineEdgeType)
        Me.GBOutlineProps.Controls.Add(Me.CtlOutlineQuality)
        Me.GBOutlineProps.Controls.Add(Me.CtlOutlineTens)
        Me.GBOutlineProps.Controls.Add(Me.ChkOutlineEnabled)
        Me.GBOutlineProps.Controls.Add(Me.CtlOutlineOpacity)
        Me.GBOutlineProps.Controls.Add(Me.CtlOutlineLevel)
        Me.GBOutlineProps.Location = New System.Drawing.Point(1, -2)
        Me.GBOutlineProps.Name = "GBOutlineProps"
        Me.GBOutlineProps.Size = New System.Drawing.Size(343, 342)
        Me.GBOutlineProps.TabIndex = 1
        Me.GBOutlineProps.TabStop = False
        Me.GBOutlineProps.Text = "Outline Properties"
        '
        'LblOutlineEdgeType
        '
        Me.LblOutlineEdgeType.Image = My.Resources.Resources.Pen_Tool
        Me.LblOutlineEdgeType.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblOutlineEdgeType.Location = New System.Drawing.Point(9, 106)
        Me.LblOutlineEdgeType.Name = "LblOutlineEdgeType"
        Me.LblOutlineEdgeType.Size = New System.Drawing.Size(105, 23)
        Me.LblOutlineEdgeType.TabIndex = 9
        Me.LblOutlineEdgeType.Text = "              Edge Type"
        Me.LblOutlineEdgeType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CtlOutineEdgeType
        '
        Me.CtlOutineEdgeType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlOutineEdgeType.Location = New System.Drawing.Point(121, 110)
        Me.CtlOutineEdgeType.Name = "CtlOutineEdgeType"
        Me.CtlOutineEdgeType.SelectedEdgeType = TelviNix.MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
        Me.CtlOutineEdgeType.Size = New System.Drawing.Size(146, 21)
        Me.CtlOutineEdgeType.TabIndex = 8
        '
        'CtlOutlineQuality
        '
        Me.CtlOutlineQuality.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlOutlineQuality.Location = New System.Drawing.Point(6, 312)
        Me.CtlOutlineQuality.Name = "CtlOutlineQuality"
        Me.CtlOutlineQuality.SelectedFilterQuality = TelviNix.MdlBitmapFunctions.FilterQuality.LowestQuality
        Me.CtlOutlineQuality.Size = New System.Drawing.Size(164, 21)
        Me.CtlOutlineQuality.TabIndex = 7
        '
        'CtlOutlineTens
        '
        Me.CtlOutlineTens.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlOutlineTens.CaptionText = "         Tens"
        Me.CtlOutlineTens.CaptionVisible = True
        Me.CtlOutlineTens.CaptionWidth = 90
        Me.CtlOutlineTens.IconImage = My.Resources.Resources.Warp
        Me.CtlOutlineTens.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlOutlineTens.Location = New System.Drawing.Point(8, 78)
        Me.CtlOutlineTens.MaxValue = 255.0!
        Me.CtlOutlineTens.MinValue = 1!
        Me.CtlOutlineTens.Name = "CtlOutlineTens"
        Me.CtlOutlineTens.ResetButtonVisible = True
        Me.CtlOutlineTens.Size = New System.Drawing.Size(315, 21)
        Me.CtlOutlineTens.TabIndex = 6
        Me.CtlOutlineTens.TextBoxHeight = 20
        Me.CtlOutlineTens.TextBoxReadOnly = False
        Me.CtlOutlineTens.TextBoxVisible = True
        Me.CtlOutlineTens.TextBoxWidth = 30
        Me.CtlOutlineTens.TimerStableValueInterval = 500
        Me.CtlOutlineTens.Value = 1!
        '
        'ChkOutlineEnabled
        '
        Me.ChkOutlineEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkOutlineEnabled.Location = New System.Drawing.Point(233, 312)
        Me.ChkOutlineEnabled.Name = "ChkOutlineEnabled"
        Me.ChkOutlineEnabled.Size = New System.Drawing.Size(104, 24)
        Me.ChkOutlineEnabled.TabIndex = 5
        Me.ChkOutlineEnabled.Text = "Effect Enabled"
        Me.ChkOutlineEnabled.UseVisualStyleBackColor = True
        '
        'CtlOutlineOpacity
        '
        Me.CtlOutlineOpacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlOutlineOpacity.CaptionText = "         Opacity"
        Me.CtlOutlineOpacity.CaptionVisible = True
        Me.CtlOutlineOpacity.CaptionWidth = 90
        Me.CtlOutlineOpacity.IconImage = My.Resources.Resources.Transparency1
        Me.CtlOutlineOpacity.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlOutlineOpacity.Location = New System.Drawing.Point(9, 51)
        Me.CtlOutlineOpacity.MaxValue = 255.0!
        Me.CtlOutlineOpacity.MinValue = 0!
        Me.CtlOutlineOpacity.Name = "CtlOutlineOpacity"
        Me.CtlOutlineOpacity.ResetButtonVisible = True
        Me.CtlOutlineOpacity.Size = New System.Drawing.Size(315, 21)
        Me.CtlOutlineOpacity.TabIndex = 3
        Me.CtlOutlineOpacity.TextBoxHeight = 20
        Me.CtlOutlineOpacity.TextBoxReadOnly = False
        Me.CtlOutlineOpacity.TextBoxVisible = True
        Me.CtlOutlineOpacity.TextBoxWidth = 30
        Me.CtlOutlineOpacity.TimerStableValueInterval = 500
        Me.CtlOutlineOpacity.Value = 0!
        '
        'CtlOutlineLevel
        '
        Me.CtlOutlineLevel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlOutlineLevel.CaptionText = "         Thickness"
        Me.CtlOutlineLevel.CaptionVisible = True
        Me.CtlOutlineLevel.CaptionWidth = 90
        Me.CtlOutlineLevel.IconImage = My.Resources.Resources.Line_Weight
        Me.CtlOutlineLevel.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlOutlineLevel.Location = New System.Drawing.Point(9, 24)
        Me.CtlOutlineLevel.MaxValue = 255.0!
        Me.CtlOutlineLevel.MinValue = 0!
        Me.CtlOutlineLevel.Name = "CtlOutlineLevel"
        Me.CtlOutlineLevel.ResetButtonVisible = True
        Me.CtlOutlineLevel.Size = New System.Drawing.Size(315, 21)
        Me.CtlOutlineLevel.TabIndex = 1
        Me.CtlOutlineLevel.TextBoxHeight = 20
        Me.CtlOutlineLevel.TextBoxReadOnly = False
        Me.CtlOutlineLevel.TextBoxVisible = True
        Me.CtlOutlineLevel.TextBoxWidth = 30
        Me.CtlOutlineLevel.TimerStableValueInterval = 500
        Me.CtlOutlineLevel.Value = 0!
        '
        'TabPageInline
        '
        Me.TabPageInline.Controls.Add(Me.GBInlineProps)
        Me.TabPageInline.Location = New System.Drawing.Point(4, 25)
        Me.TabPageInline.Name = "TabPageInline"
        Me.TabPageInline.Size = New System.Drawing.Size(347, 351)
        Me.TabPageInline.TabIndex = 6
        Me.TabPageInline.Text = "Inline"
        Me.TabPageInline.UseVisualStyleBackColor = True
        '
        'GBInlineProps
        '
        Me.GBInlineProps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBInlineProps.Controls.Add(Me.CtlInlineQuality)
        Me.GBInlineProps.Controls.Add(Me.Label3)
        Me.GBInlineProps.Controls.Add(Me.CtlInlineEdgeType)
        Me.GBInlineProps.Controls.Add(Me.CtlInlineTens)
        Me.GBInlineProps.Controls.Add(Me.ChkInlineEnabled)
        Me.GBInlineProps.Controls.Add(Me.CtlInlineOpacity)
        Me.GBInlineProps.Controls.Add(Me.CtlInlineLevel)
        Me.GBInlineProps.Location = New System.Drawing.Point(1, -2)
        Me.GBInlineProps.Name = "GBInlineProps"
        Me.GBInlineProps.Size = New System.Drawing.Size(343, 342)
        Me.GBInlineProps.TabIndex = 2
        Me.GBInlineProps.TabStop = False
        Me.GBInlineProps.Text = "Inline Properties"
        '
        'CtlInlineQuality
        '
        Me.CtlInlineQuality.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlInlineQuality.Location = New System.Drawing.Point(6, 312)
        Me.CtlInlineQuality.Name = "CtlInlineQuality"
        Me.CtlInlineQuality.SelectedFilterQuality = TelviNix.MdlBitmapFunctions.FilterQuality.LowestQuality
        Me.CtlInlineQuality.Size = New System.Drawing.Size(164, 21)
        Me.CtlInlineQuality.TabIndex = 12
        '
        'Label3
        '
        Me.Label3.Image = My.Resources.Resources.Pen_Tool
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Location = New System.Drawing.Point(9, 106)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 23)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "              Edge Type"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CtlInlineEdgeType
        '
        Me.CtlInlineEdgeType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInlineEdgeType.Location = New System.Drawing.Point(121, 110)
        Me.CtlInlineEdgeType.Name = "CtlInlineEdgeType"
        Me.CtlInlineEdgeType.SelectedEdgeType = TelviNix.MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
        Me.CtlInlineEdgeType.Size = New System.Drawing.Size(146, 21)
        Me.CtlInlineEdgeType.TabIndex = 10
        '
        'CtlInlineTens
        '
        Me.CtlInlineTens.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInlineTens.CaptionText = "         Tens"
        Me.CtlInlineTens.CaptionVisible = True
        Me.CtlInlineTens.CaptionWidth = 90
        Me.CtlInlineTens.IconImage = My.Resources.Resources.Warp
        Me.CtlInlineTens.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlInlineTens.Location = New System.Drawing.Point(8, 78)
        Me.CtlInlineTens.MaxValue = 255.0!
        Me.CtlInlineTens.MinValue = 1!
        Me.CtlInlineTens.Name = "CtlInlineTens"
        Me.CtlInlineTens.ResetButtonVisible = True
        Me.CtlInlineTens.Size = New System.Drawing.Size(315, 21)
        Me.CtlInlineTens.TabIndex = 7
        Me.CtlInlineTens.TextBoxHeight = 20
        Me.CtlInlineTens.TextBoxReadOnly = False
        Me.CtlInlineTens.TextBoxVisible = True
        Me.CtlInlineTens.TextBoxWidth = 30
        Me.CtlInlineTens.TimerStableValueInterval = 500
        Me.CtlInlineTens.Value = 1!
        '
        'ChkInlineEnabled
        '
        Me.ChkInlineEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkInlineEnabled.Location = New System.Drawing.Point(233, 312)
        Me.ChkInlineEnabled.Name = "ChkInlineEnabled"
        Me.ChkInlineEnabled.Size = New System.Drawing.Size(104, 24)
        Me.ChkInlineEnabled.TabIndex = 5
        Me.ChkInlineEnabled.Text = "Effect Enabled"
        Me.ChkInlineEnabled.UseVisualStyleBackColor = True
        '
        'CtlInlineOpacity
        '
        Me.CtlInlineOpacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInlineOpacity.CaptionText = "         Opacity"
        Me.CtlInlineOpacity.CaptionVisible = True
        Me.CtlInlineOpacity.CaptionWidth = 90
        Me.CtlInlineOpacity.IconImage = My.Resources.Resources.Transparency1
        Me.CtlInlineOpacity.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlInlineOpacity.Location = New System.Drawing.Point(9, 51)
        Me.CtlInlineOpacity.MaxValue = 255.0!
        Me.CtlInlineOpacity.MinValue = 0!
        Me.CtlInlineOpacity.Name = "CtlInlineOpacity"
        Me.CtlInlineOpacity.ResetButtonVisible = True
        Me.CtlInlineOpacity.Size = New System.Drawing.Size(315, 21)
        Me.CtlInlineOpacity.TabIndex = 3
        Me.CtlInlineOpacity.TextBoxHeight = 20
        Me.CtlInlineOpacity.TextBoxReadOnly = False
        Me.CtlInlineOpacity.TextBoxVisible = True
        Me.CtlInlineOpacity.TextBoxWidth = 30
        Me.CtlInlineOpacity.TimerStableValueInterval = 500
        Me.CtlInlineOpacity.Value = 0!
        '
        'CtlInlineLevel
        '
        Me.CtlInlineLevel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlInlineLevel.CaptionText = "         Thickness"
        Me.CtlInlineLevel.CaptionVisible = True
        Me.CtlInlineLevel.CaptionWidth = 90
        Me.CtlInlineLevel.IconImage = My.Resources.Resources.Line_Weight
        Me.CtlInlineLevel.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlInlineLevel.Location = New System.Drawing.Point(9, 24)
        Me.CtlInlineLevel.MaxValue = 255.0!
        Me.CtlInlineLevel.MinValue = 0!
        Me.CtlInlineLevel.Name = "CtlInlineLevel"
        Me.CtlInlineLevel.ResetButtonVisible = True
        Me.CtlInlineLevel.Size = New System.Drawing.Size(315, 21)
        Me.CtlInlineLevel.TabIndex = 1
        Me.CtlInlineLevel.TextBoxHeight = 20
        Me.CtlInlineLevel.TextBoxReadOnly = False
        Me.CtlInlineLevel.TextBoxVisible = True
        Me.CtlInlineLevel.TextBoxWidth = 30
        Me.CtlInlineLevel.TimerStableValueInterval = 500
        Me.CtlInlineLevel.Value = 0!
        '
        'TabPagePerspective
        '
        Me.TabPagePerspective.Controls.Add(Me.GBPerspectiveProps)
        Me.TabPagePerspective.Location = New System.Drawing.Point(4, 25)
        Me.TabPagePerspective.Name = "TabPagePerspective"
        Me.TabPagePerspective.Size = New System.Drawing.Size(347, 351)
        Me.TabPagePerspective.TabIndex = 8
        Me.TabPagePerspective.Text = "Perspective"
        Me.TabPagePerspective.UseVisualStyleBackColor = True
        '
        'GBPerspectiveProps
        '
        Me.GBPerspectiveProps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBPerspectiveProps.Controls.Add(Me.CtlPerspectiveScale)
        Me.GBPerspectiveProps.Controls.Add(Me.ChkPerspectiveEnabled)
        Me.GBPerspectiveProps.Controls.Add(Me.ChkPerspectiveHQ)
        Me.GBPerspectiveProps.Controls.Add(Me.CtlPerspectiveHeight)
        Me.GBPerspectiveProps.Controls.Add(Me.CtlPerspectiveWidth)
        Me.GBPerspectiveProps.Location = New System.Drawing.Point(1, -2)
        Me.GBPerspectiveProps.Name = "GBPerspectiveProps"
        Me.GBPerspectiveProps.Size = New System.Drawing.Size(343, 342)
        Me.GBPerspectiveProps.TabIndex = 3
        Me.GBPerspectiveProps.TabStop = False
        Me.GBPerspectiveProps.Text = "Perspective Properties"
        '
        'CtlPerspectiveScale
        '
        Me.CtlPerspectiveScale.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPerspectiveScale.CaptionText = "         Scale (%)"
        Me.CtlPerspectiveScale.CaptionVisible = True
        Me.CtlPerspectiveScale.CaptionWidth = 90
        Me.CtlPerspectiveScale.IconImage = My.Resources.Resources.Image_Compress1
        Me.CtlPerspectiveScale.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlPerspectiveScale.Location = New System.Drawing.Point(9, 78)
        Me.CtlPerspectiveScale.MaxValue = 100.0!
        Me.CtlPerspectiveScale.MinValue = 5!
        Me.CtlPerspectiveScale.Name = "CtlPerspectiveScale"
        Me.CtlPerspectiveScale.ResetButtonVisible = True
        Me.CtlPerspectiveScale.Size = New System.Drawing.Size(315, 21)
        Me.CtlPerspectiveScale.TabIndex = 6
        Me.CtlPerspectiveScale.TextBoxHeight = 20
        Me.CtlPerspectiveScale.TextBoxReadOnly = False
        Me.CtlPerspectiveScale.TextBoxVisible = True
        Me.CtlPerspectiveScale.TextBoxWidth = 30
        Me.CtlPerspectiveScale.TimerStableValueInterval = 500
        Me.CtlPerspectiveScale.Value = 100.0!
        Me.CtlPerspectiveScale.Visible = False
        '
        'ChkPerspectiveEnabled
        '
        Me.ChkPerspectiveEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkPerspectiveEnabled.Location = New System.Drawing.Point(233, 312)
        Me.ChkPerspectiveEnabled.Name = "ChkPerspectiveEnabled"
        Me.ChkPerspectiveEnabled.Size = New System.Drawing.Size(104, 24)
        Me.ChkPerspectiveEnabled.TabIndex = 5
        Me.ChkPerspectiveEnabled.Text = "Effect Enabled"
        Me.ChkPerspectiveEnabled.UseVisualStyleBackColor = True
        '
        'ChkPerspectiveHQ
        '
        Me.ChkPerspectiveHQ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkPerspectiveHQ.Location = New System.Drawing.Point(13, 312)
        Me.ChkPerspectiveHQ.Name = "ChkPerspectiveHQ"
        Me.ChkPerspectiveHQ.Size = New System.Drawing.Size(104, 24)
        Me.ChkPerspectiveHQ.TabIndex = 4
        Me.ChkPerspectiveHQ.Text = "High Quality"
        Me.ChkPerspectiveHQ.UseVisualStyleBackColor = True
        '
        'CtlPerspectiveHeight
        '
        Me.CtlPerspectiveHeight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPerspectiveHeight.CaptionText = "         Height (%)"
        Me.CtlPerspectiveHeight.CaptionVisible = True
        Me.CtlPerspectiveHeight.CaptionWidth = 90
        Me.CtlPerspectiveHeight.IconImage = My.Resources.Resources.Same_Size_Height
        Me.CtlPerspectiveHeight.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlPerspectiveHeight.Location = New System.Drawing.Point(9, 51)
        Me.CtlPerspectiveHeight.MaxValue = 50.0!
        Me.CtlPerspectiveHeight.MinValue = -50.0!
        Me.CtlPerspectiveHeight.Name = "CtlPerspectiveHeight"
        Me.CtlPerspectiveHeight.ResetButtonVisible = True
        Me.CtlPerspectiveHeight.Size = New System.Drawing.Size(315, 21)
        Me.CtlPerspectiveHeight.TabIndex = 3
        Me.CtlPerspectiveHeight.TextBoxHeight = 20
        Me.CtlPerspectiveHeight.TextBoxReadOnly = False
        Me.CtlPerspectiveHeight.TextBoxVisible = True
        Me.CtlPerspectiveHeight.TextBoxWidth = 30
        Me.CtlPerspectiveHeight.TimerStableValueInterval = 500
        Me.CtlPerspectiveHeight.Value = 0!
        '
        'CtlPerspectiveWidth
        '
        Me.CtlPerspectiveWidth.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPerspectiveWidth.CaptionText = "         Width (%)"
        Me.CtlPerspectiveWidth.CaptionVisible = True
        Me.CtlPerspectiveWidth.CaptionWidth = 90
        Me.CtlPerspectiveWidth.IconImage = My.Resources.Resources.Same_Size_Width
        Me.CtlPerspectiveWidth.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlPerspectiveWidth.Location = New System.Drawing.Point(9, 24)
        Me.CtlPerspectiveWidth.MaxValue = 50.0!
        Me.CtlPerspectiveWidth.MinValue = -50.0!
        Me.CtlPerspectiveWidth.Name = "CtlPerspectiveWidth"
        Me.CtlPerspectiveWidth.ResetButtonVisible = True
        Me.CtlPerspectiveWidth.Size = New System.Drawing.Size(315, 21)
        Me.CtlPerspectiveWidth.TabIndex = 1
        Me.CtlPerspectiveWidth.TextBoxHeight = 20
        Me.CtlPerspectiveWidth.TextBoxReadOnly = False
        Me.CtlPerspectiveWidth.TextBoxVisible = True
        Me.CtlPerspectiveWidth.TextBoxWidth = 30
        Me.CtlPerspectiveWidth.TimerStableValueInterval = 500
        Me.CtlPerspectiveWidth.Value = 0!
        '
        'TabPageEmboss
        '
        Me.TabPageEmboss.Controls.Add(Me.GBEmbossProps)
        Me.TabPageEmboss.Location = New System.Drawing.Point(4, 25)
        Me.TabPageEmboss.Name = "TabPageEmboss"
        Me.TabPageEmboss.Size = New System.Drawing.Size(347, 351)
        Me.TabPageEmboss.TabIndex = 7
        Me.TabPageEmboss.Text = "Emboss"
        Me.TabPageEmboss.UseVisualStyleBackColor = True
        '
        'GBEmbossProps
        '
        Me.GBEmbossProps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBEmbossProps.Controls.Add(Me.CtlEmbossEdgeType)
        Me.GBEmbossProps.Controls.Add(Me.CmbEmbossCurveSetRenderTiming)
        Me.GBEmbossProps.Controls.Add(Me.CtlEmbossTens)
        Me.GBEmbossProps.Controls.Add(Me.CmbEmbossType)
        Me.GBEmbossProps.Controls.Add(Me.Label2)
        Me.GBEmbossProps.Controls.Add(Me.CtlEmbossMargins)
        Me.GBEmbossProps.Controls.Add(Me.CtlEmbossMarginsSmoothFactor)
        Me.GBEmbossProps.Controls.Add(Me.CtlEmbossContoursSmoothFactor)
        Me.GBEmbossProps.Controls.Add(Me.CtlEmbossContourOFFLevel)
        Me.GBEmbossProps.Controls.Add(Me.CtlEmbossContourONLevel)
        Me.GBEmbossProps.Controls.Add(Me.CtlEmbossContours)
        Me.GBEmbossProps.Controls.Add(Me.ChkEmbossEnabled)
        Me.GBEmbossProps.Controls.Add(Me.CtlEmbossLight)
        Me.GBEmbossProps.Controls.Add(Me.CtlEmbossIntensity)
        Me.GBEmbossProps.Controls.Add(Me.CtlEmbossOpacity)
        Me.GBEmbossProps.Controls.Add(Me.CtlEmbossLevel)
        Me.GBEmbossProps.Controls.Add(Me.CtlEmbossAngle)
        Me.GBEmbossProps.Controls.Add(Me.ChkEmbossRenderWithOutline)
        Me.GBEmbossProps.Controls.Add(Me.CtlEmbossQuality)
        Me.GBEmbossProps.Controls.Add(Me.ChkEmbossInvert)
        Me.GBEmbossProps.Controls.Add(Me.Label7)
        Me.GBEmbossProps.Controls.Add(Me.Label6)
        Me.GBEmbossProps.Location = New System.Drawing.Point(1, -2)
        Me.GBEmbossProps.Name = "GBEmbossProps"
        Me.GBEmbossProps.Size = New System.Drawing.Size(343, 350)
        Me.GBEmbossProps.TabIndex = 4
        Me.GBEmbossProps.TabStop = False
        Me.GBEmbossProps.Text = "Emboss Properties"
        '
        'CtlEmbossEdgeType
        '
        Me.CtlEmbossEdgeType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlEmbossEdgeType.Location = New System.Drawing.Point(216, 292)
        Me.CtlEmbossEdgeType.Name = "CtlEmbossEdgeType"
        Me.CtlEmbossEdgeType.SelectedEdgeType = TelviNix.MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
        Me.CtlEmbossEdgeType.Size = New System.Drawing.Size(121, 21)
        Me.CtlEmbossEdgeType.TabIndex = 24
        '
        'CmbEmbossCurveSetRenderTiming
        '
        Me.CmbEmbossCurveSetRenderTiming.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbEmbossCurveSetRenderTiming.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbEmbossCurveSetRenderTiming.FormattingEnabled = True
        Me.CmbEmbossCurveSetRenderTiming.Items.AddRange(New Object() {"Contour Curve", "Intensity Curve"})
        Me.CmbEmbossCurveSetRenderTiming.Location = New System.Drawing.Point(216, 264)
        Me.CmbEmbossCurveSetRenderTiming.Name = "CmbEmbossCurveSetRenderTiming"
        Me.CmbEmbossCurveSetRenderTiming.Size = New System.Drawing.Size(121, 21)
        Me.CmbEmbossCurveSetRenderTiming.TabIndex = 23
        '
        'CtlEmbossTens
        '
        Me.CtlEmbossTens.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlEmbossTens.CaptionText = "         Tens"
        Me.CtlEmbossTens.CaptionVisible = True
        Me.CtlEmbossTens.CaptionWidth = 75
        Me.CtlEmbossTens.IconImage = My.Resources.Resources.Warp
        Me.CtlEmbossTens.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlEmbossTens.Location = New System.Drawing.Point(9, 159)
        Me.CtlEmbossTens.MaxValue = 255.0!
        Me.CtlEmbossTens.MinValue = 1!
        Me.CtlEmbossTens.Name = "CtlEmbossTens"
        Me.CtlEmbossTens.ResetButtonVisible = True
        Me.CtlEmbossTens.Size = New System.Drawing.Size(292, 21)
        Me.CtlEmbossTens.TabIndex = 21
        Me.CtlEmbossTens.TextBoxHeight = 20
        Me.CtlEmbossTens.TextBoxReadOnly = False
        Me.CtlEmbossTens.TextBoxVisible = True
        Me.CtlEmbossTens.TextBoxWidth = 30
        Me.CtlEmbossTens.TimerStableValueInterval = 500
        Me.CtlEmbossTens.Value = 1!
        '
        'CmbEmbossType
        '
        Me.CmbEmbossType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbEmbossType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbEmbossType.FormattingEnabled = True
        Me.CmbEmbossType.Items.AddRange(New Object() {"Style Overlay Emboss", "Solid Emboss", "Classic Emboss"})
        Me.CmbEmbossType.Location = New System.Drawing.Point(55, 264)
        Me.CmbEmbossType.Name = "CmbEmbossType"
        Me.CmbEmbossType.Size = New System.Drawing.Size(115, 21)
        Me.CmbEmbossType.TabIndex = 18
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(7, 260)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 23)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Type"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CtlEmbossMargins
        '
        Me.CtlEmbossMargins.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlEmbossMargins.BorderDraw = True
        Me.CtlEmbossMargins.ButtonOffset = 0
        Me.CtlEmbossMargins.Caption = "Margins"
        Me.CtlEmbossMargins.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlEmbossMargins.DefaultValue = 0.0!
        Me.CtlEmbossMargins.DropDownButtonImage = CType(resources.GetObject("CtlEmbossMargins.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlEmbossMargins.Location = New System.Drawing.Point(10, 190)
        Me.CtlEmbossMargins.MaxValue = 255.0!
        Me.CtlEmbossMargins.MinValue = 0!
        Me.CtlEmbossMargins.Name = "CtlEmbossMargins"
        Me.CtlEmbossMargins.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlEmbossMargins.PopupSliderCaption = ""
        Me.CtlEmbossMargins.PopupSliderCaptionWidth = 32
        Me.CtlEmbossMargins.PopUpSliderWidth = 275
        Me.CtlEmbossMargins.ShowResetButton = True
        Me.CtlEmbossMargins.Size = New System.Drawing.Size(133, 18)
        Me.CtlEmbossMargins.StableValueTimeInterval = 500
        Me.CtlEmbossMargins.TabIndex = 16
        Me.CtlEmbossMargins.TextBoxWidth = 25
        Me.CtlEmbossMargins.Value = 0!
        '
        'CtlEmbossMarginsSmoothFactor
        '
        Me.CtlEmbossMarginsSmoothFactor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlEmbossMarginsSmoothFactor.BorderDraw = True
        Me.CtlEmbossMarginsSmoothFactor.ButtonOffset = 0
        Me.CtlEmbossMarginsSmoothFactor.Caption = "Margins Smooth"
        Me.CtlEmbossMarginsSmoothFactor.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlEmbossMarginsSmoothFactor.DefaultValue = 0.0!
        Me.CtlEmbossMarginsSmoothFactor.DropDownButtonImage = CType(resources.GetObject("CtlEmbossMarginsSmoothFactor.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlEmbossMarginsSmoothFactor.Location = New System.Drawing.Point(158, 190)
        Me.CtlEmbossMarginsSmoothFactor.MaxValue = 100.0!
        Me.CtlEmbossMarginsSmoothFactor.MinValue = 0!
        Me.CtlEmbossMarginsSmoothFactor.Name = "CtlEmbossMarginsSmoothFactor"
        Me.CtlEmbossMarginsSmoothFactor.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlEmbossMarginsSmoothFactor.PopupSliderCaption = ""
        Me.CtlEmbossMarginsSmoothFactor.PopupSliderCaptionWidth = 32
        Me.CtlEmbossMarginsSmoothFactor.PopUpSliderWidth = 275
        Me.CtlEmbossMarginsSmoothFactor.ShowResetButton = True
        Me.CtlEmbossMarginsSmoothFactor.Size = New System.Drawing.Size(133, 18)
        Me.CtlEmbossMarginsSmoothFactor.StableValueTimeInterval = 500
        Me.CtlEmbossMarginsSmoothFactor.TabIndex = 15
        Me.CtlEmbossMarginsSmoothFactor.TextBoxWidth = 25
        Me.CtlEmbossMarginsSmoothFactor.Value = 0!
        '
        'CtlEmbossContoursSmoothFactor
        '
        Me.CtlEmbossContoursSmoothFactor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlEmbossContoursSmoothFactor.BorderDraw = True
        Me.CtlEmbossContoursSmoothFactor.ButtonOffset = 0
        Me.CtlEmbossContoursSmoothFactor.Caption = "Edges Smooth"
        Me.CtlEmbossContoursSmoothFactor.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlEmbossContoursSmoothFactor.DefaultValue = 0.0!
        Me.CtlEmbossContoursSmoothFactor.DropDownButtonImage = CType(resources.GetObject("CtlEmbossContoursSmoothFactor.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlEmbossContoursSmoothFactor.Location = New System.Drawing.Point(10, 238)
        Me.CtlEmbossContoursSmoothFactor.MaxValue = 100.0!
        Me.CtlEmbossContoursSmoothFactor.MinValue = 0!
        Me.CtlEmbossContoursSmoothFactor.Name = "CtlEmbossContoursSmoothFactor"
        Me.CtlEmbossContoursSmoothFactor.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlEmbossContoursSmoothFactor.PopupSliderCaption = ""
        Me.CtlEmbossContoursSmoothFactor.PopupSliderCaptionWidth = 32
        Me.CtlEmbossContoursSmoothFactor.PopUpSliderWidth = 275
        Me.CtlEmbossContoursSmoothFactor.ShowResetButton = True
        Me.CtlEmbossContoursSmoothFactor.Size = New System.Drawing.Size(133, 18)
        Me.CtlEmbossContoursSmoothFactor.StableValueTimeInterval = 500
        Me.CtlEmbossContoursSmoothFactor.TabIndex = 14
        Me.CtlEmbossContoursSmoothFactor.TextBoxWidth = 25
        Me.CtlEmbossContoursSmoothFactor.Value = 0!
        '
        'CtlEmbossContourOFFLevel
        '
        Me.CtlEmbossContourOFFLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlEmbossContourOFFLevel.BorderDraw = True
        Me.CtlEmbossContourOFFLevel.ButtonOffset = 0
        Me.CtlEmbossContourOFFLevel.Caption = "Edge Off"
        Me.CtlEmbossContourOFFLevel.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlEmbossContourOFFLevel.DefaultValue = 0.0!
        Me.CtlEmbossContourOFFLevel.DropDownButtonImage = CType(resources.GetObject("CtlEmbossContourOFFLevel.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlEmbossContourOFFLevel.Location = New System.Drawing.Point(158, 238)
        Me.CtlEmbossContourOFFLevel.MaxValue = 100.0!
        Me.CtlEmbossContourOFFLevel.MinValue = 1!
        Me.CtlEmbossContourOFFLevel.Name = "CtlEmbossContourOFFLevel"
        Me.CtlEmbossContourOFFLevel.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlEmbossContourOFFLevel.PopupSliderCaption = ""
        Me.CtlEmbossContourOFFLevel.PopupSliderCaptionWidth = 32
        Me.CtlEmbossContourOFFLevel.PopUpSliderWidth = 275
        Me.CtlEmbossContourOFFLevel.ShowResetButton = True
        Me.CtlEmbossContourOFFLevel.Size = New System.Drawing.Size(133, 18)
        Me.CtlEmbossContourOFFLevel.StableValueTimeInterval = 500
        Me.CtlEmbossContourOFFLevel.TabIndex = 13
        Me.CtlEmbossContourOFFLevel.TextBoxWidth = 25
        Me.CtlEmbossContourOFFLevel.Value = 5!
        '
        'CtlEmbossContourONLevel
        '
        Me.CtlEmbossContourONLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlEmbossContourONLevel.BorderDraw = True
        Me.CtlEmbossContourONLevel.ButtonOffset = 0
        Me.CtlEmbossContourONLevel.Caption = "Edge On"
        Me.CtlEmbossContourONLevel.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlEmbossContourONLevel.DefaultValue = 0.0!
        Me.CtlEmbossContourONLevel.DropDownButtonImage = CType(resources.GetObject("CtlEmbossContourONLevel.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlEmbossContourONLevel.Location = New System.Drawing.Point(158, 214)
        Me.CtlEmbossContourONLevel.MaxValue = 100.0!
        Me.CtlEmbossContourONLevel.MinValue = 1!
        Me.CtlEmbossContourONLevel.Name = "CtlEmbossContourONLevel"
        Me.CtlEmbossContourONLevel.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlEmbossContourONLevel.PopupSliderCaption = ""
        Me.CtlEmbossContourONLevel.PopupSliderCaptionWidth = 32
        Me.CtlEmbossContourONLevel.PopUpSliderWidth = 275
        Me.CtlEmbossContourONLevel.ShowResetButton = True
        Me.CtlEmbossContourONLevel.Size = New System.Drawing.Size(133, 18)
        Me.CtlEmbossContourONLevel.StableValueTimeInterval = 500
        Me.CtlEmbossContourONLevel.TabIndex = 12
        Me.CtlEmbossContourONLevel.TextBoxWidth = 25
        Me.CtlEmbossContourONLevel.Value = 5!
        '
        'CtlEmbossContours
        '
        Me.CtlEmbossContours.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CtlEmbossContours.BorderDraw = True
        Me.CtlEmbossContours.ButtonOffset = 0
        Me.CtlEmbossContours.Caption = "Edges Count"
        Me.CtlEmbossContours.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlEmbossContours.DefaultValue = 0.0!
        Me.CtlEmbossContours.DropDownButtonImage = CType(resources.GetObject("CtlEmbossContours.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlEmbossContours.Location = New System.Drawing.Point(10, 214)
        Me.CtlEmbossContours.MaxValue = 20.0!
        Me.CtlEmbossContours.MinValue = 1!
        Me.CtlEmbossContours.Name = "CtlEmbossContours"
        Me.CtlEmbossContours.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlEmbossContours.PopupSliderCaption = ""
        Me.CtlEmbossContours.PopupSliderCaptionWidth = 32
        Me.CtlEmbossContours.PopUpSliderWidth = 275
        Me.CtlEmbossContours.ShowResetButton = True
        Me.CtlEmbossContours.Size = New System.Drawing.Size(133, 18)
        Me.CtlEmbossContours.StableValueTimeInterval = 500
        Me.CtlEmbossContours.TabIndex = 11
        Me.CtlEmbossContours.TextBoxWidth = 25
        Me.CtlEmbossContours.Value = 1!
        '
        'ChkEmbossEnabled
        '
        Me.ChkEmbossEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkEmbossEnabled.Location = New System.Drawing.Point(233, 320)
        Me.ChkEmbossEnabled.Name = "ChkEmbossEnabled"
        Me.ChkEmbossEnabled.Size = New System.Drawing.Size(99, 21)
        Me.ChkEmbossEnabled.TabIndex = 9
        Me.ChkEmbossEnabled.Text = "Effect Enabled"
        Me.ChkEmbossEnabled.UseVisualStyleBackColor = True
        '
        'CtlEmbossLight
        '
        Me.CtlEmbossLight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlEmbossLight.CaptionText = "         Light"
        Me.CtlEmbossLight.CaptionVisible = True
        Me.CtlEmbossLight.CaptionWidth = 75
        Me.CtlEmbossLight.IconImage = My.Resources.Resources.Brightness2
        Me.CtlEmbossLight.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlEmbossLight.Location = New System.Drawing.Point(9, 76)
        Me.CtlEmbossLight.MaxValue = 255.0!
        Me.CtlEmbossLight.MinValue = 0!
        Me.CtlEmbossLight.Name = "CtlEmbossLight"
        Me.CtlEmbossLight.ResetButtonVisible = True
        Me.CtlEmbossLight.Size = New System.Drawing.Size(292, 21)
        Me.CtlEmbossLight.TabIndex = 7
        Me.CtlEmbossLight.TextBoxHeight = 20
        Me.CtlEmbossLight.TextBoxReadOnly = False
        Me.CtlEmbossLight.TextBoxVisible = True
        Me.CtlEmbossLight.TextBoxWidth = 30
        Me.CtlEmbossLight.TimerStableValueInterval = 500
        Me.CtlEmbossLight.Value = 0!
        '
        'CtlEmbossIntensity
        '
        Me.CtlEmbossIntensity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlEmbossIntensity.CaptionText = "         Intense"
        Me.CtlEmbossIntensity.CaptionVisible = True
        Me.CtlEmbossIntensity.CaptionWidth = 75
        Me.CtlEmbossIntensity.IconImage = My.Resources.Resources.Image_New1
        Me.CtlEmbossIntensity.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlEmbossIntensity.Location = New System.Drawing.Point(9, 103)
        Me.CtlEmbossIntensity.MaxValue = 255.0!
        Me.CtlEmbossIntensity.MinValue = 0!
        Me.CtlEmbossIntensity.Name = "CtlEmbossIntensity"
        Me.CtlEmbossIntensity.ResetButtonVisible = True
        Me.CtlEmbossIntensity.Size = New System.Drawing.Size(292, 21)
        Me.CtlEmbossIntensity.TabIndex = 5
        Me.CtlEmbossIntensity.TextBoxHeight = 20
        Me.CtlEmbossIntensity.TextBoxReadOnly = False
        Me.CtlEmbossIntensity.TextBoxVisible = True
        Me.CtlEmbossIntensity.TextBoxWidth = 30
        Me.CtlEmbossIntensity.TimerStableValueInterval = 500
        Me.CtlEmbossIntensity.Value = 0!
        '
        'CtlEmbossOpacity
        '
        Me.CtlEmbossOpacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlEmbossOpacity.CaptionText = "         Opacity"
        Me.CtlEmbossOpacity.CaptionVisible = True
        Me.CtlEmbossOpacity.CaptionWidth = 75
        Me.CtlEmbossOpacity.IconImage = My.Resources.Resources.Transparency1
        Me.CtlEmbossOpacity.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlEmbossOpacity.Location = New System.Drawing.Point(9, 131)
        Me.CtlEmbossOpacity.MaxValue = 255.0!
        Me.CtlEmbossOpacity.MinValue = 0!
        Me.CtlEmbossOpacity.Name = "CtlEmbossOpacity"
        Me.CtlEmbossOpacity.ResetButtonVisible = True
        Me.CtlEmbossOpacity.Size = New System.Drawing.Size(292, 21)
        Me.CtlEmbossOpacity.TabIndex = 3
        Me.CtlEmbossOpacity.TextBoxHeight = 20
        Me.CtlEmbossOpacity.TextBoxReadOnly = False
        Me.CtlEmbossOpacity.TextBoxVisible = True
        Me.CtlEmbossOpacity.TextBoxWidth = 30
        Me.CtlEmbossOpacity.TimerStableValueInterval = 500
        Me.CtlEmbossOpacity.Value = 0!
        '
        'CtlEmbossLevel
        '
        Me.CtlEmbossLevel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlEmbossLevel.CaptionText = "         Level"
        Me.CtlEmbossLevel.CaptionVisible = True
        Me.CtlEmbossLevel.CaptionWidth = 75
        Me.CtlEmbossLevel.IconImage = My.Resources.Resources.Gridlines_Toggle
        Me.CtlEmbossLevel.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlEmbossLevel.Location = New System.Drawing.Point(9, 49)
        Me.CtlEmbossLevel.MaxValue = 255.0!
        Me.CtlEmbossLevel.MinValue = 0!
        Me.CtlEmbossLevel.Name = "CtlEmbossLevel"
        Me.CtlEmbossLevel.ResetButtonVisible = True
        Me.CtlEmbossLevel.Size = New System.Drawing.Size(292, 21)
        Me.CtlEmbossLevel.TabIndex = 1
        Me.CtlEmbossLevel.TextBoxHeight = 20
        Me.CtlEmbossLevel.TextBoxReadOnly = False
        Me.CtlEmbossLevel.TextBoxVisible = True
        Me.CtlEmbossLevel.TextBoxWidth = 30
        Me.CtlEmbossLevel.TimerStableValueInterval = 500
        Me.CtlEmbossLevel.Value = 0!
        '
        'CtlEmbossAngle
        '
        Me.CtlEmbossAngle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlEmbossAngle.AngleValue = 0
        Me.CtlEmbossAngle.CaptionWidth = 75
        Me.CtlEmbossAngle.DefualtValueValue = 0
        Me.CtlEmbossAngle.Location = New System.Drawing.Point(6, 16)
        Me.CtlEmbossAngle.Name = "CtlEmbossAngle"
        Me.CtlEmbossAngle.Size = New System.Drawing.Size(331, 32)
        Me.CtlEmbossAngle.TabIndex = 0
        '
        'ChkEmbossRenderWithOutline
        '
        Me.ChkEmbossRenderWithOutline.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkEmbossRenderWithOutline.AutoSize = True
        Me.ChkEmbossRenderWithOutline.Location = New System.Drawing.Point(307, 95)
        Me.ChkEmbossRenderWithOutline.Name = "ChkEmbossRenderWithOutline"
        Me.ChkEmbossRenderWithOutline.Size = New System.Drawing.Size(91, 17)
        Me.ChkEmbossRenderWithOutline.TabIndex = 19
        Me.ChkEmbossRenderWithOutline.Text = "Inclue Outline"
        Me.ChkEmbossRenderWithOutline.UseVisualStyleBackColor = True
        Me.ChkEmbossRenderWithOutline.Visible = False
        '
        'CtlEmbossQuality
        '
        Me.CtlEmbossQuality.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlEmbossQuality.Location = New System.Drawing.Point(6, 292)
        Me.CtlEmbossQuality.Name = "CtlEmbossQuality"
        Me.CtlEmbossQuality.SelectedFilterQuality = TelviNix.MdlBitmapFunctions.FilterQuality.LowestQuality
        Me.CtlEmbossQuality.Size = New System.Drawing.Size(164, 21)
        Me.CtlEmbossQuality.TabIndex = 22
        '
        'ChkEmbossInvert
        '
        Me.ChkEmbossInvert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkEmbossInvert.Location = New System.Drawing.Point(13, 320)
        Me.ChkEmbossInvert.Name = "ChkEmbossInvert"
        Me.ChkEmbossInvert.Size = New System.Drawing.Size(56, 24)
        Me.ChkEmbossInvert.TabIndex = 20
        Me.ChkEmbossInvert.Text = "Invert"
        Me.ChkEmbossInvert.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Location = New System.Drawing.Point(177, 290)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(37, 23)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "Edges"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(177, 262)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 23)
        Me.Label6.TabIndex = 25
        Me.Label6.Text = "Curve"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPageDeep3D
        '
        Me.TabPageDeep3D.Controls.Add(Me.GB3DProps)
        Me.TabPageDeep3D.Location = New System.Drawing.Point(4, 25)
        Me.TabPageDeep3D.Name = "TabPageDeep3D"
        Me.TabPageDeep3D.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDeep3D.Size = New System.Drawing.Size(347, 351)
        Me.TabPageDeep3D.TabIndex = 9
        Me.TabPageDeep3D.Text = "Deep 3D"
        Me.TabPageDeep3D.UseVisualStyleBackColor = True
        '
        'GB3DProps
        '
        Me.GB3DProps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GB3DProps.Controls.Add(Me.ChkDeep3DEnabled)
        Me.GB3DProps.Controls.Add(Me.ChkDeep3DGaussianBlur)
        Me.GB3DProps.Controls.Add(Me.CtlSmoothLevel)
        Me.GB3DProps.Controls.Add(Me.Ctl3DFactor)
        Me.GB3DProps.Controls.Add(Me.CtlDeep3DLevel)
        Me.GB3DProps.Controls.Add(Me.CtlDeep3DAngle)
        Me.GB3DProps.Location = New System.Drawing.Point(1, -2)
        Me.GB3DProps.Name = "GB3DProps"
        Me.GB3DProps.Size = New System.Drawing.Size(343, 342)
        Me.GB3DProps.TabIndex = 3
        Me.GB3DProps.TabStop = False
        Me.GB3DProps.Text = "3D Properties"
        '
        'ChkDeep3DEnabled
        '
        Me.ChkDeep3DEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkDeep3DEnabled.Location = New System.Drawing.Point(233, 312)
        Me.ChkDeep3DEnabled.Name = "ChkDeep3DEnabled"
        Me.ChkDeep3DEnabled.Size = New System.Drawing.Size(104, 24)
        Me.ChkDeep3DEnabled.TabIndex = 9
        Me.ChkDeep3DEnabled.Text = "Effect Enabled"
        Me.ChkDeep3DEnabled.UseVisualStyleBackColor = True
        '
        'ChkDeep3DGaussianBlur
        '
        Me.ChkDeep3DGaussianBlur.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkDeep3DGaussianBlur.Location = New System.Drawing.Point(13, 312)
        Me.ChkDeep3DGaussianBlur.Name = "ChkDeep3DGaussianBlur"
        Me.ChkDeep3DGaussianBlur.Size = New System.Drawing.Size(104, 24)
        Me.ChkDeep3DGaussianBlur.TabIndex = 4
        Me.ChkDeep3DGaussianBlur.Text = "Gaussian Blur"
        Me.ChkDeep3DGaussianBlur.UseVisualStyleBackColor = True
        '
        'CtlSmoothLevel
        '
        Me.CtlSmoothLevel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlSmoothLevel.CaptionText = "         Soften"
        Me.CtlSmoothLevel.CaptionVisible = True
        Me.CtlSmoothLevel.CaptionWidth = 85
        Me.CtlSmoothLevel.IconImage = My.Resources.Resources.Soften1
        Me.CtlSmoothLevel.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlSmoothLevel.Location = New System.Drawing.Point(9, 106)
        Me.CtlSmoothLevel.MaxValue = 20.0!
        Me.CtlSmoothLevel.MinValue = 0!
        Me.CtlSmoothLevel.Name = "CtlSmoothLevel"
        Me.CtlSmoothLevel.ResetButtonVisible = True
        Me.CtlSmoothLevel.Size = New System.Drawing.Size(292, 21)
        Me.CtlSmoothLevel.TabIndex = 3
        Me.CtlSmoothLevel.TextBoxHeight = 20
        Me.CtlSmoothLevel.TextBoxReadOnly = False
        Me.CtlSmoothLevel.TextBoxVisible = True
        Me.CtlSmoothLevel.TextBoxWidth = 30
        Me.CtlSmoothLevel.TimerStableValueInterval = 500
        Me.CtlSmoothLevel.Value = 0!
        '
        'Ctl3DFactor
        '
        Me.Ctl3DFactor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ctl3DFactor.CaptionText = "         3D Factor"
        Me.Ctl3DFactor.CaptionVisible = True
        Me.Ctl3DFactor.CaptionWidth = 85
        Me.Ctl3DFactor.IconImage = My.Resources.Resources.Object_3D
        Me.Ctl3DFactor.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Ctl3DFactor.Location = New System.Drawing.Point(9, 79)
        Me.Ctl3DFactor.MaxValue = 100.0!
        Me.Ctl3DFactor.MinValue = 10!
        Me.Ctl3DFactor.Name = "Ctl3DFactor"
        Me.Ctl3DFactor.ResetButtonVisible = True
        Me.Ctl3DFactor.Size = New System.Drawing.Size(292, 21)
        Me.Ctl3DFactor.TabIndex = 2
        Me.Ctl3DFactor.TextBoxHeight = 20
        Me.Ctl3DFactor.TextBoxReadOnly = False
        Me.Ctl3DFactor.TextBoxVisible = True
        Me.Ctl3DFactor.TextBoxWidth = 30
        Me.Ctl3DFactor.TimerStableValueInterval = 500
        Me.Ctl3DFactor.Value = 0!
        '
        'CtlDeep3DLevel
        '
        Me.CtlDeep3DLevel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlDeep3DLevel.CaptionText = "         Level"
        Me.CtlDeep3DLevel.CaptionVisible = True
        Me.CtlDeep3DLevel.CaptionWidth = 85
        Me.CtlDeep3DLevel.IconImage = My.Resources.Resources.Gridlines_Toggle
        Me.CtlDeep3DLevel.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlDeep3DLevel.Location = New System.Drawing.Point(9, 52)
        Me.CtlDeep3DLevel.MaxValue = 50.0!
        Me.CtlDeep3DLevel.MinValue = 0!
        Me.CtlDeep3DLevel.Name = "CtlDeep3DLevel"
        Me.CtlDeep3DLevel.ResetButtonVisible = True
        Me.CtlDeep3DLevel.Size = New System.Drawing.Size(292, 21)
        Me.CtlDeep3DLevel.TabIndex = 1
        Me.CtlDeep3DLevel.TextBoxHeight = 20
        Me.CtlDeep3DLevel.TextBoxReadOnly = False
        Me.CtlDeep3DLevel.TextBoxVisible = True
        Me.CtlDeep3DLevel.TextBoxWidth = 30
        Me.CtlDeep3DLevel.TimerStableValueInterval = 500
        Me.CtlDeep3DLevel.Value = 0!
        '
        'CtlDeep3DAngle
        '
        Me.CtlDeep3DAngle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlDeep3DAngle.AngleValue = 0
        Me.CtlDeep3DAngle.CaptionWidth = 85
        Me.CtlDeep3DAngle.DefualtValueValue = 0
        Me.CtlDeep3DAngle.Location = New System.Drawing.Point(6, 19)
        Me.CtlDeep3DAngle.Name = "CtlDeep3DAngle"
        Me.CtlDeep3DAngle.Size = New System.Drawing.Size(331, 32)
        Me.CtlDeep3DAngle.TabIndex = 0
        '
        'TabPagePaint
        '
        Me.TabPagePaint.Controls.Add(Me.GBPaintProps)
        Me.TabPagePaint.Location = New System.Drawing.Point(4, 25)
        Me.TabPagePaint.Name = "TabPagePaint"
        Me.TabPagePaint.Size = New System.Drawing.Size(347, 351)
        Me.TabPagePaint.TabIndex = 10
        Me.TabPagePaint.Text = "Paint"
        Me.TabPagePaint.UseVisualStyleBackColor = True
        '
        'GBPaintProps
        '
        Me.GBPaintProps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBPaintProps.Controls.Add(Me.ChkPaintEnabled)
        Me.GBPaintProps.Controls.Add(Me.CtlPaintOpacity)
        Me.GBPaintProps.Location = New System.Drawing.Point(1, -2)
        Me.GBPaintProps.Name = "GBPaintProps"
        Me.GBPaintProps.Size = New System.Drawing.Size(343, 342)
        Me.GBPaintProps.TabIndex = 3
        Me.GBPaintProps.TabStop = False
        Me.GBPaintProps.Text = "Inline Properties"
        '
        'ChkPaintEnabled
        '
        Me.ChkPaintEnabled.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkPaintEnabled.Location = New System.Drawing.Point(233, 312)
        Me.ChkPaintEnabled.Name = "ChkPaintEnabled"
        Me.ChkPaintEnabled.Size = New System.Drawing.Size(104, 24)
        Me.ChkPaintEnabled.TabIndex = 5
        Me.ChkPaintEnabled.Text = "Effect Enabled"
        Me.ChkPaintEnabled.UseVisualStyleBackColor = True
        '
        'CtlPaintOpacity
        '
        Me.CtlPaintOpacity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPaintOpacity.CaptionText = "         Opacity"
        Me.CtlPaintOpacity.CaptionVisible = True
        Me.CtlPaintOpacity.CaptionWidth = 90
        Me.CtlPaintOpacity.IconImage = My.Resources.Resources.Transparency1
        Me.CtlPaintOpacity.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlPaintOpacity.Location = New System.Drawing.Point(9, 24)
        Me.CtlPaintOpacity.MaxValue = 255.0!
        Me.CtlPaintOpacity.MinValue = 0!
        Me.CtlPaintOpacity.Name = "CtlPaintOpacity"
        Me.CtlPaintOpacity.ResetButtonVisible = True
        Me.CtlPaintOpacity.Size = New System.Drawing.Size(315, 21)
        Me.CtlPaintOpacity.TabIndex = 3
        Me.CtlPaintOpacity.TextBoxHeight = 20
        Me.CtlPaintOpacity.TextBoxReadOnly = False
        Me.CtlPaintOpacity.TextBoxVisible = True
        Me.CtlPaintOpacity.TextBoxWidth = 30
        Me.CtlPaintOpacity.TimerStableValueInterval = 500
        Me.CtlPaintOpacity.Value = 0!
        '
        'GBAdvanced
        '
        Me.GBAdvanced.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBAdvanced.Controls.Add(Me.CtlCombDensity)
        Me.GBAdvanced.Controls.Add(Me.CmbBlendMode)
        Me.GBAdvanced.Controls.Add(Me.Label1)
        Me.GBAdvanced.Location = New System.Drawing.Point(0, -2)
        Me.GBAdvanced.Name = "GBAdvanced"
        Me.GBAdvanced.Size = New System.Drawing.Size(347, 267)
        Me.GBAdvanced.TabIndex = 2
        Me.GBAdvanced.TabStop = False
        '
        'CtlCombDensity
        '
        Me.CtlCombDensity.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlCombDensity.CaptionText = "        Density"
        Me.CtlCombDensity.CaptionVisible = True
        Me.CtlCombDensity.CaptionWidth = 72
        Me.CtlCombDensity.IconImage = My.Resources.Resources.Gridlines_Horizontal
        Me.CtlCombDensity.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlCombDensity.Location = New System.Drawing.Point(9, 53)
        Me.CtlCombDensity.MaxValue = 100.0!
        Me.CtlCombDensity.MinValue = 0!
        Me.CtlCombDensity.Name = "CtlCombDensity"
        Me.CtlCombDensity.ResetButtonVisible = True
        Me.CtlCombDensity.Size = New System.Drawing.Size(323, 21)
        Me.CtlCombDensity.TabIndex = 8
        Me.CtlCombDensity.TextBoxHeight = 20
        Me.CtlCombDensity.TextBoxReadOnly = False
        Me.CtlCombDensity.TextBoxVisible = True
        Me.CtlCombDensity.TextBoxWidth = 30
        Me.CtlCombDensity.TimerStableValueInterval = 500
        Me.CtlCombDensity.Value = 0!
        '
        'CmbBlendMode
        '
        Me.CmbBlendMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbBlendMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBlendMode.FormattingEnabled = True
        Me.CmbBlendMode.Location = New System.Drawing.Point(106, 19)
        Me.CmbBlendMode.Name = "CmbBlendMode"
        Me.CmbBlendMode.Size = New System.Drawing.Size(226, 21)
        Me.CmbBlendMode.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Image = My.Resources.Resources.Color_Replace
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(11, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 18)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "       Blend Mode"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GBForeStyle
        '
        Me.GBForeStyle.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBForeStyle.Controls.Add(Me.CtlColorSetTYPEPicker1)
        Me.GBForeStyle.Controls.Add(Me.CtlCombinedForeStylePicker1)
        Me.GBForeStyle.Location = New System.Drawing.Point(1, -2)
        Me.GBForeStyle.Name = "GBForeStyle"
        Me.GBForeStyle.Size = New System.Drawing.Size(343, 267)
        Me.GBForeStyle.TabIndex = 1
        Me.GBForeStyle.TabStop = False
        '
        'CtlColorSetTYPEPicker1
        '
        Me.CtlColorSetTYPEPicker1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlColorSetTYPEPicker1.GradientColorSetBrowsePath = Nothing
        Me.CtlColorSetTYPEPicker1.GradientColorSetBrowseRootPath = Nothing
        Me.CtlColorSetTYPEPicker1.Location = New System.Drawing.Point(29, 107)
        Me.CtlColorSetTYPEPicker1.Name = "CtlColorSetTYPEPicker1"
        Me.CtlColorSetTYPEPicker1.Size = New System.Drawing.Size(298, 63)
        Me.CtlColorSetTYPEPicker1.TabIndex = 1
        Me.CtlColorSetTYPEPicker1.Visible = False
        '
        'CtlCombinedForeStylePicker1
        '
        Me.CtlCombinedForeStylePicker1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlCombinedForeStylePicker1.Location = New System.Drawing.Point(13, 19)
        Me.CtlCombinedForeStylePicker1.Name = "CtlCombinedForeStylePicker1"
        Me.CtlCombinedForeStylePicker1.Size = New System.Drawing.Size(310, 63)
        Me.CtlCombinedForeStylePicker1.TabIndex = 0
        Me.CtlCombinedForeStylePicker1.Visible = False
        '
        'TabControlCommon
        '
        Me.TabControlCommon.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlCommon.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.TabControlCommon.Controls.Add(Me.TabPageForeColor)
        Me.TabControlCommon.Controls.Add(Me.TabPageBackColor)
        Me.TabControlCommon.Controls.Add(Me.TabPageAdvanced)
        Me.TabControlCommon.Controls.Add(Me.TabPageContourCurve)
        Me.TabControlCommon.Location = New System.Drawing.Point(0, 0)
        Me.TabControlCommon.Name = "TabControlCommon"
        Me.TabControlCommon.SelectedIndex = 0
        Me.TabControlCommon.Size = New System.Drawing.Size(355, 295)
        Me.TabControlCommon.TabIndex = 20
        '
        'TabPageForeColor
        '
        Me.TabPageForeColor.Controls.Add(Me.GBForeStyle)
        Me.TabPageForeColor.Location = New System.Drawing.Point(4, 25)
        Me.TabPageForeColor.Name = "TabPageForeColor"
        Me.TabPageForeColor.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageForeColor.Size = New System.Drawing.Size(347, 266)
        Me.TabPageForeColor.TabIndex = 0
        Me.TabPageForeColor.Text = "Color/Style"
        Me.TabPageForeColor.UseVisualStyleBackColor = True
        '
        'TabPageBackColor
        '
        Me.TabPageBackColor.Controls.Add(Me.GBBackStyle)
        Me.TabPageBackColor.Location = New System.Drawing.Point(4, 25)
        Me.TabPageBackColor.Name = "TabPageBackColor"
        Me.TabPageBackColor.Size = New System.Drawing.Size(347, 266)
        Me.TabPageBackColor.TabIndex = 2
        Me.TabPageBackColor.Text = "Back Color/Style"
        Me.TabPageBackColor.UseVisualStyleBackColor = True
        '
        'GBBackStyle
        '
        Me.GBBackStyle.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBBackStyle.Controls.Add(Me.CtlCombinedBackStylePicker1)
        Me.GBBackStyle.Location = New System.Drawing.Point(1, -2)
        Me.GBBackStyle.Name = "GBBackStyle"
        Me.GBBackStyle.Size = New System.Drawing.Size(343, 267)
        Me.GBBackStyle.TabIndex = 2
        Me.GBBackStyle.TabStop = False
        '
        'CtlCombinedBackStylePicker1
        '
        Me.CtlCombinedBackStylePicker1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlCombinedBackStylePicker1.Location = New System.Drawing.Point(13, 19)
        Me.CtlCombinedBackStylePicker1.Name = "CtlCombinedBackStylePicker1"
        Me.CtlCombinedBackStylePicker1.Size = New System.Drawing.Size(310, 63)
        Me.CtlCombinedBackStylePicker1.TabIndex = 0
        '
        'TabPageAdvanced
        '
        Me.TabPageAdvanced.Controls.Add(Me.GBTransformationsAdvanced)
        Me.TabPageAdvanced.Controls.Add(Me.GBAdvanced)
        Me.TabPageAdvanced.Location = New System.Drawing.Point(4, 25)
        Me.TabPageAdvanced.Name = "TabPageAdvanced"
        Me.TabPageAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageAdvanced.Size = New System.Drawing.Size(347, 266)
        Me.TabPageAdvanced.TabIndex = 1
        Me.TabPageAdvanced.Text = "Advanced"
        Me.TabPageAdvanced.UseVisualStyleBackColor = True
        '
        'GBTransformationsAdvanced
        '
        Me.GBTransformationsAdvanced.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBTransformationsAdvanced.Controls.Add(Me.ChkTransforomObjectMask)
        Me.GBTransformationsAdvanced.Controls.Add(Me.ChkTransforomObjectContent)
        Me.GBTransformationsAdvanced.Location = New System.Drawing.Point(1, -2)
        Me.GBTransformationsAdvanced.Name = "GBTransformationsAdvanced"
        Me.GBTransformationsAdvanced.Size = New System.Drawing.Size(173, 267)
        Me.GBTransformationsAdvanced.TabIndex = 3
        Me.GBTransformationsAdvanced.TabStop = False
        '
        'ChkTransforomObjectMask
        '
        Me.ChkTransforomObjectMask.Location = New System.Drawing.Point(16, 46)
        Me.ChkTransforomObjectMask.Name = "ChkTransforomObjectMask"
        Me.ChkTransforomObjectMask.Size = New System.Drawing.Size(155, 21)
        Me.ChkTransforomObjectMask.TabIndex = 1
        Me.ChkTransforomObjectMask.Text = "Transform Object Mask"
        Me.ChkTransforomObjectMask.UseVisualStyleBackColor = True
        '
        'ChkTransforomObjectContent
        '
        Me.ChkTransforomObjectContent.Location = New System.Drawing.Point(16, 19)
        Me.ChkTransforomObjectContent.Name = "ChkTransforomObjectContent"
        Me.ChkTransforomObjectContent.Size = New System.Drawing.Size(155, 21)
        Me.ChkTransforomObjectContent.TabIndex = 0
        Me.ChkTransforomObjectContent.Text = "Transform Object Content"
        Me.ChkTransforomObjectContent.UseVisualStyleBackColor = True
        '
        'TabPageContourCurve
        '
        Me.TabPageContourCurve.Controls.Add(Me.CtlEditCurvesSet1)
        Me.TabPageContourCurve.Location = New System.Drawing.Point(4, 25)
        Me.TabPageContourCurve.Name = "TabPageContourCurve"
        Me.TabPageContourCurve.Size = New System.Drawing.Size(347, 266)
        Me.TabPageContourCurve.TabIndex = 3
        Me.TabPageContourCurve.Text = "Control Curves"
        Me.TabPageContourCurve.UseVisualStyleBackColor = True
        '
        'CtlEditCurvesSet1
        '
        Me.CtlEditCurvesSet1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlEditCurvesSet1.EnableCurvesSet = False
        Me.CtlEditCurvesSet1.GraphSplitterValue = 65
        Me.CtlEditCurvesSet1.Location = New System.Drawing.Point(0, 0)
        Me.CtlEditCurvesSet1.Name = "CtlEditCurvesSet1"
        Me.CtlEditCurvesSet1.SaveInputBoxModeMode = "True"
        Me.CtlEditCurvesSet1.ShowBackCancelButton = False
        Me.CtlEditCurvesSet1.ShowBtnCurveName = True
        Me.CtlEditCurvesSet1.ShowBtnInputCH = False
        Me.CtlEditCurvesSet1.ShowBtnOutputCH = False
        Me.CtlEditCurvesSet1.ShowEnableCurveSetBox = True
        Me.CtlEditCurvesSet1.ShowLoadCurvesSetButton = False
        Me.CtlEditCurvesSet1.ShowMenuCurveRenderMode = False
        Me.CtlEditCurvesSet1.ShowSaveCurvesSetButton = False
        Me.CtlEditCurvesSet1.Size = New System.Drawing.Size(347, 266)
        Me.CtlEditCurvesSet1.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TabControlEffects)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControlCommon)
        Me.SplitContainer1.Size = New System.Drawing.Size(355, 670)
        Me.SplitContainer1.SplitterDistance = 374
        Me.SplitContainer1.TabIndex = 21
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Image = CType(resources.GetObject("BtnOK.Image"), System.Drawing.Image)
        Me.BtnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnOK.Location = New System.Drawing.Point(6, 676)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.SetAsAcceptAutomatically = "True"
        Me.BtnOK.Size = New System.Drawing.Size(103, 24)
        Me.BtnOK.TabIndex = 17
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Image = CType(resources.GetObject("BtnCancel.Image"), System.Drawing.Image)
        Me.BtnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCancel.Location = New System.Drawing.Point(240, 676)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.SetAsAcceptAutomatically = "True"
        Me.BtnCancel.Size = New System.Drawing.Size(72, 24)
        Me.BtnCancel.TabIndex = 18
        Me.BtnCancel.Text = "  Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Image = CType(resources.GetObject("BtnHelp.Image"), System.Drawing.Image)
        Me.BtnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHelp.Location = New System.Drawing.Point(315, 676)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(28, 24)
        Me.BtnHelp.TabIndex = 19
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'DlgVectorialActions
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(355, 705)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgVectorialActions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "IC"
        Me.Text = "Vectorial Effects"
        Me.TabControlEffects.ResumeLayout(False)
        Me.TabPageShadow.ResumeLayout(False)
        Me.GBShadowProps.ResumeLayout(False)
        Me.TabPageInnerShadow.ResumeLayout(False)
        Me.GBInnerShadowProps.ResumeLayout(False)
        Me.TabPageGlow.ResumeLayout(False)
        Me.GBGlowProps.ResumeLayout(False)
        Me.TabPageInnerGlow.ResumeLayout(False)
        Me.GBInnerGlowProps.ResumeLayout(False)
        Me.TabPageBevel.ResumeLayout(False)
        Me.GBBevelProps.ResumeLayout(False)
        Me.TabPageOutline.ResumeLayout(False)
        Me.GBOutlineProps.ResumeLayout(False)
        Me.TabPageInline.ResumeLayout(False)
        Me.GBInlineProps.ResumeLayout(False)
        Me.TabPagePerspective.ResumeLayout(False)
        Me.GBPerspectiveProps.ResumeLayout(False)
        Me.TabPageEmboss.ResumeLayout(False)
        Me.GBEmbossProps.ResumeLayout(False)
        Me.GBEmbossProps.PerformLayout()
        Me.TabPageDeep3D.ResumeLayout(False)
        Me.GB3DProps.ResumeLayout(False)
        Me.TabPagePaint.ResumeLayout(False)
        Me.GBPaintProps.ResumeLayout(False)
        Me.GBAdvanced.ResumeLayout(False)
        Me.GBForeStyle.ResumeLayout(False)
        Me.TabControlCommon.ResumeLayout(False)
        Me.TabPageForeColor.ResumeLayout(False)
        Me.TabPageBackColor.ResumeLayout(False)
        Me.GBBackStyle.ResumeLayout(False)
        Me.TabPageAdvanced.ResumeLayout(False)
        Me.GBTransformationsAdvanced.ResumeLayout(False)
        Me.TabPageContourCurve.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
