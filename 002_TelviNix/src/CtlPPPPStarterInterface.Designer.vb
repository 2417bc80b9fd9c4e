Partial Class CtlPPPPStarterInterface
    Inherits System.Windows.Forms.UserControl

    'REQUIRED BY THE USER CONTROL DESIGNER
    'It can be modified using the Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtlPPPPStarterInterface))
    Me.RadCommandBarLeft = New Telerik.WinControls.UI.RadCommandBar()
    Me.CommandBarRowElement2 = New Telerik.WinControls.UI.CommandBarRowElement()
    Me.CommandBarStripLeft = New Telerik.WinControls.UI.CommandBarStripElement()
    Me.TSBtnAutoCorrections = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnCustomAdjustments = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnDeformations = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnColorEffects = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnPhotoEffects = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnOptics = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnMotion = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnMagical = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnMisc = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnFramesAndMore = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnNoise = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.PanelImg = New System.Windows.Forms.Panel()
    Me.BtnCancel = New System.Windows.Forms.Button()
    Me.BtnAccept = New System.Windows.Forms.Button()
    Me.RadPageView1 = New Telerik.WinControls.UI.RadPageView()
    Me.TimerSetFuncStack = New System.Windows.Forms.Timer(Me.components)
    Me.RadCommandBarTop = New Telerik.WinControls.UI.RadCommandBar()
    Me.CommandBarRowElement1 = New Telerik.WinControls.UI.CommandBarRowElement()
    Me.CommandBarStripTop = New Telerik.WinControls.UI.CommandBarStripElement()
    Me.TSBtnOpen = New Telerik.WinControls.UI.CommandBarButton()
    Me.TsBtnSave = New Telerik.WinControls.UI.CommandBarButton()
    Me.TSBtnSaveAs = New Telerik.WinControls.UI.CommandBarButton()
    Me.TSBtnPrint = New Telerik.WinControls.UI.CommandBarButton()
    Me.TSBtnSoftwareTheme = New Telerik.WinControls.UI.CommandBarDropDownButton()
    Me.TSMenuThemeClassic = New Telerik.WinControls.UI.RadMenuItem()
    Me.TSBtnThemeHighContrast = New Telerik.WinControls.UI.RadMenuItem()
    Me.TSBtnThemeSilver = New Telerik.WinControls.UI.RadMenuItem()
    Me.RadMenuSeparatorItem1 = New Telerik.WinControls.UI.RadMenuSeparatorItem()
    Me.TSBtnResetView = New Telerik.WinControls.UI.RadMenuItem()
    Me.CommandBarSeparator1 = New Telerik.WinControls.UI.CommandBarSeparator()
    Me.TSBtnUndo = New Telerik.WinControls.UI.CommandBarButton()
    Me.TSBtnRedo = New Telerik.WinControls.UI.CommandBarButton()
    Me.CommandBarSeparator2 = New Telerik.WinControls.UI.CommandBarSeparator()
    Me.TSBtnZoom = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnRotateAgainstClockwise = New Telerik.WinControls.UI.CommandBarButton()
    Me.TSBtnRotateClockwise = New Telerik.WinControls.UI.CommandBarButton()
    Me.TSBtnFlipH = New Telerik.WinControls.UI.CommandBarButton()
    Me.TSBtnFilpV = New Telerik.WinControls.UI.CommandBarButton()
    Me.TSBtnResize = New Telerik.WinControls.UI.CommandBarButton()
    Me.CommandBarSeparator5 = New Telerik.WinControls.UI.CommandBarSeparator()
    Me.TSBtnCrop = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnLeveler = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnCloneBrush = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnAntiRedEyeBrush = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.CommandBarSeparator3 = New Telerik.WinControls.UI.CommandBarSeparator()
    Me.TSBtnRectSelection = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSbtnCircSel = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnMagicWand = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnMagneticSelection = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnMagicSelBrush = New Telerik.WinControls.UI.CommandBarToggleButton()
    Me.TSBtnSelectionInvert = New Telerik.WinControls.UI.CommandBarButton()
    Me.TSBtnSelectNone = New Telerik.WinControls.UI.CommandBarButton()
    Me.CommandBarSeparator4 = New Telerik.WinControls.UI.CommandBarSeparator()
    Me.TSBtnDonate = New Telerik.WinControls.UI.CommandBarButton()
    Me.TSBtnPremiumSubscription = New Telerik.WinControls.UI.CommandBarButton()
    Me.TSBtnHelp = New Telerik.WinControls.UI.CommandBarButton()
    Me.TSBtnAbout = New Telerik.WinControls.UI.CommandBarButton()
    Me.CommandBarSeparator6 = New Telerik.WinControls.UI.CommandBarSeparator()
    Me.TSBtnSwitchToPROInterface = New Telerik.WinControls.UI.CommandBarButton()
    Me.RadStatusStrip1 = New Telerik.WinControls.UI.RadStatusStrip()
    Me.RadLabelElement2 = New Telerik.WinControls.UI.RadLabelElement()
    Me.RadLabelElement3 = New Telerik.WinControls.UI.RadLabelElement()
    Me.RadLabelElement1 = New Telerik.WinControls.UI.RadLabelElement()
    Me.CommandBarRowElement3 = New Telerik.WinControls.UI.CommandBarRowElement()
    CType(Me.RadCommandBarLeft, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.PanelImg.SuspendLayout()
    CType(Me.RadPageView1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.RadCommandBarTop, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.RadStatusStrip1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'RadCommandBarLeft
    '
    Me.RadCommandBarLeft.Dock = System.Windows.Forms.DockStyle.Left
    Me.RadCommandBarLeft.ImageScalingSize = New System.Drawing.Size(32, 32)
    Me.RadCommandBarLeft.Location = New System.Drawing.Point(0, 40)
    Me.RadCommandBarLeft.Name = "RadCommandBarLeft"
    Me.RadCommandBarLeft.Orientation = System.Windows.Forms.Orientation.Vertical
    Me.RadCommandBarLeft.Rows.AddRange(New Telerik.WinControls.UI.CommandBarRowElement() {Me.CommandBarRowElement2})
    Me.RadCommandBarLeft.Size = New System.Drawing.Size(112, 557)
    Me.RadCommandBarLeft.TabIndex = 2
    Me.RadCommandBarLeft.Text = "RadCommandBar2"
    '
    'CommandBarRowElement2
    '
    Me.CommandBarRowElement2.MinSize = New System.Drawing.Size(25, 25)
    Me.CommandBarRowElement2.Strips.AddRange(New Telerik.WinControls.UI.CommandBarStripElement() {Me.CommandBarStripLeft})
    Me.CommandBarRowElement2.Text = ""
    '
    'CommandBarStripLeft
    '
    Me.CommandBarStripLeft.DisplayName = "CommandBarStripElement2"
    Me.CommandBarStripLeft.GradientAngle = 5940.0!
    Me.CommandBarStripLeft.Grip.AngleTransform = 90.0!
    Me.CommandBarStripLeft.Items.AddRange(New Telerik.WinControls.UI.RadCommandBarBaseItem() {Me.TSBtnAutoCorrections, Me.TSBtnCustomAdjustments, Me.TSBtnDeformations, Me.TSBtnColorEffects, Me.TSBtnPhotoEffects, Me.TSBtnOptics, Me.TSBtnMotion, Me.TSBtnMagical, Me.TSBtnMisc, Me.TSBtnFramesAndMore, Me.TSBtnNoise})
    Me.CommandBarStripLeft.Name = "CommandBarStripElement2"
    Me.CommandBarStripLeft.OverflowButton.AngleTransform = 90.0!
    Me.CommandBarStripLeft.StretchHorizontally = False
    Me.CommandBarStripLeft.StretchVertically = False
    CType(Me.CommandBarStripLeft.GetChildAt(0), Telerik.WinControls.UI.RadCommandBarGrip).AngleTransform = 90.0!
    CType(Me.CommandBarStripLeft.GetChildAt(2), Telerik.WinControls.UI.RadCommandBarOverflowButton).AngleTransform = 90.0!
    '
    'TSBtnAutoCorrections
    '
    Me.TSBtnAutoCorrections.AccessibleDescription = "CommandBarToggleButton1"
    Me.TSBtnAutoCorrections.AccessibleName = "CommandBarToggleButton1"
    Me.TSBtnAutoCorrections.Alignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnAutoCorrections.DisplayName = "CommandBarToggleButton1"
    Me.TSBtnAutoCorrections.DrawText = True
    Me.TSBtnAutoCorrections.Image = CType(resources.GetObject("TSBtnAutoCorrections.Image"), System.Drawing.Image)
    Me.TSBtnAutoCorrections.Name = "TSBtnAutoCorrections"
    Me.TSBtnAutoCorrections.StretchHorizontally = False
    Me.TSBtnAutoCorrections.StretchVertically = False
    Me.TSBtnAutoCorrections.Text = "Auto Fix"
    Me.TSBtnAutoCorrections.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnAutoCorrections.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.TSBtnAutoCorrections.TextOrientation = System.Windows.Forms.Orientation.Horizontal
    Me.TSBtnAutoCorrections.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnCustomAdjustments
    '
    Me.TSBtnCustomAdjustments.AccessibleDescription = "CommandBarToggleButton2"
    Me.TSBtnCustomAdjustments.AccessibleName = "CommandBarToggleButton2"
    Me.TSBtnCustomAdjustments.Alignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnCustomAdjustments.DisplayName = "CommandBarToggleButton2"
    Me.TSBtnCustomAdjustments.DrawText = True
    Me.TSBtnCustomAdjustments.Image = CType(resources.GetObject("TSBtnCustomAdjustments.Image"), System.Drawing.Image)
    Me.TSBtnCustomAdjustments.Name = "TSBtnCustomAdjustments"
    Me.TSBtnCustomAdjustments.StretchHorizontally = False
    Me.TSBtnCustomAdjustments.StretchVertically = False
    Me.TSBtnCustomAdjustments.Text = "Adjustments"
    Me.TSBtnCustomAdjustments.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnCustomAdjustments.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.TSBtnCustomAdjustments.TextOrientation = System.Windows.Forms.Orientation.Horizontal
    Me.TSBtnCustomAdjustments.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnDeformations
    '
    Me.TSBtnDeformations.AccessibleDescription = "Deformations"
    Me.TSBtnDeformations.AccessibleName = "Deformations"
    Me.TSBtnDeformations.Alignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnDeformations.DisplayName = "CommandBarButton1"
    Me.TSBtnDeformations.DrawText = True
    Me.TSBtnDeformations.Image = CType(resources.GetObject("TSBtnDeformations.Image"), System.Drawing.Image)
    Me.TSBtnDeformations.Name = "TSBtnDeformations"
    Me.TSBtnDeformations.StretchHorizontally = False
    Me.TSBtnDeformations.StretchVertically = True
    Me.TSBtnDeformations.Text = "Deformations"
    Me.TSBtnDeformations.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnDeformations.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.TSBtnDeformations.TextOrientation = System.Windows.Forms.Orientation.Horizontal
    Me.TSBtnDeformations.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnColorEffects
    '
    Me.TSBtnColorEffects.AccessibleDescription = "Color Effects"
    Me.TSBtnColorEffects.AccessibleName = "Color Effects"
    Me.TSBtnColorEffects.Alignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnColorEffects.DisplayName = "CommandBarButton1"
    Me.TSBtnColorEffects.DrawText = True
    Me.TSBtnColorEffects.Image = CType(resources.GetObject("TSBtnColorEffects.Image"), System.Drawing.Image)
    Me.TSBtnColorEffects.Name = "TSBtnColorEffects"
    Me.TSBtnColorEffects.StretchHorizontally = False
    Me.TSBtnColorEffects.StretchVertically = True
    Me.TSBtnColorEffects.Text = "Color"
    Me.TSBtnColorEffects.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnColorEffects.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.TSBtnColorEffects.TextOrientation = System.Windows.Forms.Orientation.Horizontal
    Me.TSBtnColorEffects.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnPhotoEffects
    '
    Me.TSBtnPhotoEffects.AccessibleDescription = "CommandBarToggleButton3"
    Me.TSBtnPhotoEffects.AccessibleName = "CommandBarToggleButton3"
    Me.TSBtnPhotoEffects.Alignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnPhotoEffects.DisplayName = "CommandBarToggleButton3"
    Me.TSBtnPhotoEffects.DrawText = True
    Me.TSBtnPhotoEffects.Image = CType(resources.GetObject("TSBtnPhotoEffects.Image"), System.Drawing.Image)
    Me.TSBtnPhotoEffects.Name = "TSBtnPhotoEffects"
    Me.TSBtnPhotoEffects.StretchHorizontally = False
    Me.TSBtnPhotoEffects.StretchVertically = False
    Me.TSBtnPhotoEffects.Text = "Effects"
    Me.TSBtnPhotoEffects.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnPhotoEffects.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.TSBtnPhotoEffects.TextOrientation = System.Windows.Forms.Orientation.Horizontal
    Me.TSBtnPhotoEffects.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnOptics
    '
    Me.TSBtnOptics.AccessibleDescription = "Optics"
    Me.TSBtnOptics.AccessibleName = "Optics"
    Me.TSBtnOptics.Alignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnOptics.AutoSize = True
    Me.TSBtnOptics.DisplayName = "CommandBarButton1"
    Me.TSBtnOptics.DrawText = True
    Me.TSBtnOptics.Image = CType(resources.GetObject("TSBtnOptics.Image"), System.Drawing.Image)
    Me.TSBtnOptics.ImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
    Me.TSBtnOptics.Name = "TSBtnOptics"
    Me.TSBtnOptics.StretchHorizontally = False
    Me.TSBtnOptics.StretchVertically = False
    Me.TSBtnOptics.Text = "Optics"
    Me.TSBtnOptics.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnOptics.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.TSBtnOptics.TextOrientation = System.Windows.Forms.Orientation.Horizontal
    Me.TSBtnOptics.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnMotion
    '
    Me.TSBtnMotion.AccessibleDescription = "Motion"
    Me.TSBtnMotion.AccessibleName = "Motion"
    Me.TSBtnMotion.Alignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnMotion.AutoSize = True
    Me.TSBtnMotion.DisplayName = "CommandBarButton1"
    Me.TSBtnMotion.DrawText = True
    Me.TSBtnMotion.Image = CType(resources.GetObject("TSBtnMotion.Image"), System.Drawing.Image)
    Me.TSBtnMotion.ImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
    Me.TSBtnMotion.Name = "TSBtnMotion"
    Me.TSBtnMotion.StretchHorizontally = False
    Me.TSBtnMotion.StretchVertically = False
    Me.TSBtnMotion.Text = "Motion"
    Me.TSBtnMotion.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnMotion.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.TSBtnMotion.TextOrientation = System.Windows.Forms.Orientation.Horizontal
    Me.TSBtnMotion.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnMagical
    '
    Me.TSBtnMagical.AccessibleDescription = "Magical"
    Me.TSBtnMagical.AccessibleName = "Magical"
    Me.TSBtnMagical.Alignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnMagical.AutoSize = True
    Me.TSBtnMagical.DisplayName = "CommandBarButton1"
    Me.TSBtnMagical.DrawText = True
    Me.TSBtnMagical.Image = CType(resources.GetObject("TSBtnMagical.Image"), System.Drawing.Image)
    Me.TSBtnMagical.ImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
    Me.TSBtnMagical.Name = "TSBtnMagical"
    Me.TSBtnMagical.StretchHorizontally = False
    Me.TSBtnMagical.StretchVertically = False
    Me.TSBtnMagical.Text = "Magical"
    Me.TSBtnMagical.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnMagical.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.TSBtnMagical.TextOrientation = System.Windows.Forms.Orientation.Horizontal
    Me.TSBtnMagical.Visibility = Telerik.WinControls.ElementVisibility.Collapsed
    '
    'TSBtnMisc
    '
    Me.TSBtnMisc.AccessibleDescription = "Misc"
    Me.TSBtnMisc.AccessibleName = "Misc"
    Me.TSBtnMisc.Alignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnMisc.AutoSize = True
    Me.TSBtnMisc.DisplayName = "CommandBarButton1"
    Me.TSBtnMisc.DrawText = True
    Me.TSBtnMisc.Image = CType(resources.GetObject("TSBtnMisc.Image"), System.Drawing.Image)
    Me.TSBtnMisc.ImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
    Me.TSBtnMisc.Name = "TSBtnMisc"
    Me.TSBtnMisc.StretchHorizontally = False
    Me.TSBtnMisc.StretchVertically = False
    Me.TSBtnMisc.Text = "Misc"
    Me.TSBtnMisc.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnMisc.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.TSBtnMisc.TextOrientation = System.Windows.Forms.Orientation.Horizontal
    Me.TSBtnMisc.Visibility = Telerik.WinControls.ElementVisibility.Collapsed
    '
    'TSBtnFramesAndMore
    '
    Me.TSBtnFramesAndMore.AccessibleDescription = "CommandBarToggleButton4"
    Me.TSBtnFramesAndMore.AccessibleName = "CommandBarToggleButton4"
    Me.TSBtnFramesAndMore.Alignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnFramesAndMore.DisplayName = "CommandBarToggleButton4"
    Me.TSBtnFramesAndMore.DrawText = True
    Me.TSBtnFramesAndMore.Image = CType(resources.GetObject("TSBtnFramesAndMore.Image"), System.Drawing.Image)
    Me.TSBtnFramesAndMore.Name = "TSBtnFramesAndMore"
    Me.TSBtnFramesAndMore.StretchHorizontally = False
    Me.TSBtnFramesAndMore.StretchVertically = False
    Me.TSBtnFramesAndMore.Text = "Frames"
    Me.TSBtnFramesAndMore.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnFramesAndMore.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.TSBtnFramesAndMore.TextOrientation = System.Windows.Forms.Orientation.Horizontal
    Me.TSBtnFramesAndMore.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnNoise
    '
    Me.TSBtnNoise.AccessibleDescription = "Noise"
    Me.TSBtnNoise.AccessibleName = "Noise"
    Me.TSBtnNoise.Alignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnNoise.AutoSize = True
    Me.TSBtnNoise.DisplayName = "CommandBarButton1"
    Me.TSBtnNoise.DrawText = True
    Me.TSBtnNoise.Image = CType(resources.GetObject("TSBtnNoise.Image"), System.Drawing.Image)
    Me.TSBtnNoise.ImageAlignment = System.Drawing.ContentAlignment.MiddleCenter
    Me.TSBtnNoise.Name = "TSBtnNoise"
    Me.TSBtnNoise.StretchHorizontally = False
    Me.TSBtnNoise.StretchVertically = False
    Me.TSBtnNoise.Text = "Noise"
    Me.TSBtnNoise.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
    Me.TSBtnNoise.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.TSBtnNoise.TextOrientation = System.Windows.Forms.Orientation.Horizontal
    Me.TSBtnNoise.Visibility = Telerik.WinControls.ElementVisibility.Collapsed
    '
    'PanelImg
    '
    Me.PanelImg.Controls.Add(Me.BtnCancel)
    Me.PanelImg.Controls.Add(Me.BtnAccept)
    Me.PanelImg.Controls.Add(Me.RadPageView1)
    Me.PanelImg.Dock = System.Windows.Forms.DockStyle.Fill
    Me.PanelImg.Location = New System.Drawing.Point(112, 40)
    Me.PanelImg.Name = "PanelImg"
    Me.PanelImg.Size = New System.Drawing.Size(1209, 557)
    Me.PanelImg.TabIndex = 3
    '
    'BtnCancel
    '
    Me.BtnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
    Me.BtnCancel.Image = My.Resources.Resources.Delete_Red1
    Me.BtnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.BtnCancel.Location = New System.Drawing.Point(320, 82)
    Me.BtnCancel.Name = "BtnCancel"
    Me.BtnCancel.Size = New System.Drawing.Size(142, 46)
    Me.BtnCancel.TabIndex = 3
    Me.BtnCancel.Text = "&Cancel"
    Me.BtnCancel.UseVisualStyleBackColor = True
    Me.BtnCancel.Visible = False
    '
    'BtnAccept
    '
    Me.BtnAccept.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
    Me.BtnAccept.Image = My.Resources.Resources.Accept_Veldaria
    Me.BtnAccept.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
    Me.BtnAccept.Location = New System.Drawing.Point(320, 19)
    Me.BtnAccept.Name = "BtnAccept"
    Me.BtnAccept.Size = New System.Drawing.Size(142, 46)
    Me.BtnAccept.TabIndex = 2
    Me.BtnAccept.Text = "&Accept"
    Me.BtnAccept.UseVisualStyleBackColor = True
    Me.BtnAccept.Visible = False
    '
    'RadPageView1
    '
    Me.RadPageView1.Dock = System.Windows.Forms.DockStyle.Left
    Me.RadPageView1.Location = New System.Drawing.Point(0, 0)
    Me.RadPageView1.Name = "RadPageView1"
    Me.RadPageView1.Size = New System.Drawing.Size(300, 557)
    Me.RadPageView1.TabIndex = 1
    Me.RadPageView1.Text = "RadPageView1"
    Me.RadPageView1.ViewMode = Telerik.WinControls.UI.PageViewMode.Backstage
    Me.RadPageView1.Visible = False
    CType(Me.RadPageView1.GetChildAt(0).GetChildAt(0), Telerik.WinControls.UI.StripViewItemContainer).MinSize = New System.Drawing.Size(150, 0)
    '
    'TimerSetFuncStack
    '
    '
    'RadCommandBarTop
    '
    Me.RadCommandBarTop.Dock = System.Windows.Forms.DockStyle.Top
    Me.RadCommandBarTop.ImageScalingSize = New System.Drawing.Size(32, 32)
    Me.RadCommandBarTop.Location = New System.Drawing.Point(0, 0)
    Me.RadCommandBarTop.Name = "RadCommandBarTop"
    Me.RadCommandBarTop.Rows.AddRange(New Telerik.WinControls.UI.CommandBarRowElement() {Me.CommandBarRowElement1})
    Me.RadCommandBarTop.Size = New System.Drawing.Size(1321, 40)
    Me.RadCommandBarTop.TabIndex = 4
    Me.RadCommandBarTop.Text = "RadCommandBar1"
    '
    'CommandBarRowElement1
    '
    Me.CommandBarRowElement1.MinSize = New System.Drawing.Size(25, 25)
    Me.CommandBarRowElement1.Strips.AddRange(New Telerik.WinControls.UI.CommandBarStripElement() {Me.CommandBarStripTop})
    Me.CommandBarRowElement1.Text = ""
    '
    'CommandBarStripTop
    '
    Me.CommandBarStripTop.AutoSize = True
    Me.CommandBarStripTop.AutoSizeMode = Telerik.WinControls.RadAutoSizeMode.FitToAvailableSize
    Me.CommandBarStripTop.DisplayName = "CommandBarStripElement1"
    Me.CommandBarStripTop.Items.AddRange(New Telerik.WinControls.UI.RadCommandBarBaseItem() {Me.TSBtnOpen, Me.TsBtnSave, Me.TSBtnSaveAs, Me.TSBtnPrint, Me.TSBtnSoftwareTheme, Me.CommandBarSeparator1, Me.TSBtnUndo, Me.TSBtnRedo, Me.CommandBarSeparator2, Me.TSBtnZoom, Me.TSBtnRotateAgainstClockwise, Me.TSBtnRotateClockwise, Me.TSBtnFlipH, Me.TSBtnFilpV, Me.TSBtnResize, Me.CommandBarSeparator5, Me.TSBtnCrop, Me.TSBtnLeveler, Me.TSBtnCloneBrush, Me.TSBtnAntiRedEyeBrush, Me.CommandBarSeparator3, Me.TSBtnRectSelection, Me.TSbtnCircSel, Me.TSBtnMagicWand, Me.TSBtnMagneticSelection, Me.TSBtnMagicSelBrush, Me.TSBtnSelectionInvert, Me.TSBtnSelectNone, Me.CommandBarSeparator4, Me.TSBtnDonate, Me.TSBtnPremiumSubscription, Me.TSBtnHelp, Me.TSBtnAbout, Me.CommandBarSeparator6, Me.TSBtnSwitchToPROInterface})
    Me.CommandBarStripTop.Name = "CommandBarStripElement1"
    Me.CommandBarStripTop.StretchHorizontally = False
    '
    'TSBtnOpen
    '
    Me.TSBtnOpen.AccessibleDescription = "Open"
    Me.TSBtnOpen.AccessibleName = "Open"
    Me.TSBtnOpen.DisplayName = "CommandBarButton2"
    Me.TSBtnOpen.DrawText = False
    Me.TSBtnOpen.Image = CType(resources.GetObject("TSBtnOpen.Image"), System.Drawing.Image)
    Me.TSBtnOpen.Name = "TSBtnOpen"
    Me.TSBtnOpen.Text = "Open"
    Me.TSBtnOpen.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TsBtnSave
    '
    Me.TsBtnSave.AccessibleDescription = "Save"
    Me.TsBtnSave.AccessibleName = "Save"
    Me.TsBtnSave.DisplayName = "CommandBarButton3"
    Me.TsBtnSave.Image = CType(resources.GetObject("TsBtnSave.Image"), System.Drawing.Image)
    Me.TsBtnSave.Name = "TsBtnSave"
    Me.TsBtnSave.Text = "Save"
    Me.TsBtnSave.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnSaveAs
    '
    Me.TSBtnSaveAs.AccessibleDescription = "Save aS"
    Me.TSBtnSaveAs.AccessibleName = "Save aS"
    Me.TSBtnSaveAs.DisplayName = "CommandBarButton4"
    Me.TSBtnSaveAs.Image = CType(resources.GetObject("TSBtnSaveAs.Image"), System.Drawing.Image)
    Me.TSBtnSaveAs.Name = "TSBtnSaveAs"
    Me.TSBtnSaveAs.Text = "Save As"
    Me.TSBtnSaveAs.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnPrint
    '
    Me.TSBtnPrint.AccessibleDescription = "Print"
    Me.TSBtnPrint.AccessibleName = "Print"
    Me.TSBtnPrint.DisplayName = "CommandBarButton1"
    Me.TSBtnPrint.Image = CType(resources.GetObject("TSBtnPrint.Image"), System.Drawing.Image)
    Me.TSBtnPrint.Name = "TSBtnPrint"
    Me.TSBtnPrint.Text = "Print"
    Me.TSBtnPrint.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnSoftwareTheme
    '
    Me.TSBtnSoftwareTheme.AccessibleDescription = "Software T&heme (Color Scheme)"
    Me.TSBtnSoftwareTheme.AccessibleName = "Software T&heme (Color Scheme)"
    Me.TSBtnSoftwareTheme.DisplayName = "CommandBarDropDownButton1"
    Me.TSBtnSoftwareTheme.Image = CType(resources.GetObject("TSBtnSoftwareTheme.Image"), System.Drawing.Image)
    Me.TSBtnSoftwareTheme.Items.AddRange(New Telerik.WinControls.RadItem() {Me.TSMenuThemeClassic, Me.TSBtnThemeHighContrast, Me.TSBtnThemeSilver, Me.RadMenuSeparatorItem1, Me.TSBtnResetView})
    Me.TSBtnSoftwareTheme.Name = "TSBtnSoftwareTheme"
    Me.TSBtnSoftwareTheme.Text = "Software Theme (Color Scheme)"
    Me.TSBtnSoftwareTheme.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSMenuThemeClassic
    '
    Me.TSMenuThemeClassic.AccessibleDescription = "Classic (Similar to Photo Pos Pro 1.XX)"
    Me.TSMenuThemeClassic.AccessibleName = "Classic (Similar to Photo Pos Pro 1.XX)"
    Me.TSMenuThemeClassic.Name = "TSMenuThemeClassic"
    Me.TSMenuThemeClassic.Text = "Classic Color Scheme (Similar to Photo Pos Pro 1.XX)"
    Me.TSMenuThemeClassic.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnThemeHighContrast
    '
    Me.TSBtnThemeHighContrast.AccessibleDescription = "High Contrast Black"
    Me.TSBtnThemeHighContrast.AccessibleName = "High Contrast Black"
    Me.TSBtnThemeHighContrast.Name = "TSBtnThemeHighContrast"
    Me.TSBtnThemeHighContrast.Text = "High Contrast Color Scheme (Black)"
    Me.TSBtnThemeHighContrast.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnThemeSilver
    '
    Me.TSBtnThemeSilver.AccessibleDescription = "Silver"
    Me.TSBtnThemeSilver.AccessibleName = "Silver"
    Me.TSBtnThemeSilver.Name = "TSBtnThemeSilver"
    Me.TSBtnThemeSilver.Text = "Silver Color Scheme"
    Me.TSBtnThemeSilver.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'RadMenuSeparatorItem1
    '
    Me.RadMenuSeparatorItem1.AccessibleDescription = "RadMenuSeparatorItem1"
    Me.RadMenuSeparatorItem1.AccessibleName = "RadMenuSeparatorItem1"
    Me.RadMenuSeparatorItem1.Name = "RadMenuSeparatorItem1"
    Me.RadMenuSeparatorItem1.Text = "RadMenuSeparatorItem1"
    Me.RadMenuSeparatorItem1.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnResetView
    '
    Me.TSBtnResetView.AccessibleDescription = "Reset View"
    Me.TSBtnResetView.AccessibleName = "Reset View"
    Me.TSBtnResetView.Name = "TSBtnResetView"
    Me.TSBtnResetView.Text = "Reset View"
    Me.TSBtnResetView.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'CommandBarSeparator1
    '
    Me.CommandBarSeparator1.AccessibleDescription = "CommandBarSeparator1"
    Me.CommandBarSeparator1.AccessibleName = "CommandBarSeparator1"
    Me.CommandBarSeparator1.DisplayName = "CommandBarSeparator1"
    Me.CommandBarSeparator1.Name = "CommandBarSeparator1"
    Me.CommandBarSeparator1.Visibility = Telerik.WinControls.ElementVisibility.Visible
    Me.CommandBarSeparator1.VisibleInOverflowMenu = False
    '
    'TSBtnUndo
    '
    Me.TSBtnUndo.AccessibleDescription = "Undo"
    Me.TSBtnUndo.AccessibleName = "Undo"
    Me.TSBtnUndo.DisplayName = "CommandBarButton2"
    Me.TSBtnUndo.Image = CType(resources.GetObject("TSBtnUndo.Image"), System.Drawing.Image)
    Me.TSBtnUndo.Name = "TSBtnUndo"
    Me.TSBtnUndo.Text = "Undo"
    Me.TSBtnUndo.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnRedo
    '
    Me.TSBtnRedo.AccessibleDescription = "Redo"
    Me.TSBtnRedo.AccessibleName = "Redo"
    Me.TSBtnRedo.DisplayName = "CommandBarButton3"
    Me.TSBtnRedo.Image = CType(resources.GetObject("TSBtnRedo.Image"), System.Drawing.Image)
    Me.TSBtnRedo.Name = "TSBtnRedo"
    Me.TSBtnRedo.Text = "Redo"
    Me.TSBtnRedo.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'CommandBarSeparator2
    '
    Me.CommandBarSeparator2.AccessibleDescription = "CommandBarSeparator2"
    Me.CommandBarSeparator2.AccessibleName = "CommandBarSeparator2"
    Me.CommandBarSeparator2.DisplayName = "CommandBarSeparator2"
    Me.CommandBarSeparator2.Name = "CommandBarSeparator2"
    Me.CommandBarSeparator2.Visibility = Telerik.WinControls.ElementVisibility.Visible
    Me.CommandBarSeparator2.VisibleInOverflowMenu = False
    '
    'TSBtnZoom
    '
    Me.TSBtnZoom.AccessibleDescription = "Zoom"
    Me.TSBtnZoom.AccessibleName = "Zoom"
    Me.TSBtnZoom.DisplayName = "CommandBarToggleButton9"
    Me.TSBtnZoom.Image = CType(resources.GetObject("TSBtnZoom.Image"), System.Drawing.Image)
    Me.TSBtnZoom.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.TSBtnZoom.Name = "TSBtnZoom"
    Me.TSBtnZoom.Text = "Zoom"
    Me.TSBtnZoom.ToggleState = Telerik.WinControls.Enumerations.ToggleState.On
    Me.TSBtnZoom.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnRotateAgainstClockwise
    '
    Me.TSBtnRotateAgainstClockwise.AccessibleDescription = "Rotate Against Clockwise"
    Me.TSBtnRotateAgainstClockwise.AccessibleName = "Rotate Against Clockwise"
    Me.TSBtnRotateAgainstClockwise.DisplayName = "CommandBarButton1"
    Me.TSBtnRotateAgainstClockwise.Image = CType(resources.GetObject("TSBtnRotateAgainstClockwise.Image"), System.Drawing.Image)
    Me.TSBtnRotateAgainstClockwise.Name = "TSBtnRotateAgainstClockwise"
    Me.TSBtnRotateAgainstClockwise.Text = "Rotate Counter Clockwise"
    Me.TSBtnRotateAgainstClockwise.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnRotateClockwise
    '
    Me.TSBtnRotateClockwise.AccessibleDescription = "Rotate Clockwise"
    Me.TSBtnRotateClockwise.AccessibleName = "Rotate Clockwise"
    Me.TSBtnRotateClockwise.DisplayName = "CommandBarButton2"
    Me.TSBtnRotateClockwise.Image = CType(resources.GetObject("TSBtnRotateClockwise.Image"), System.Drawing.Image)
    Me.TSBtnRotateClockwise.Name = "TSBtnRotateClockwise"
    Me.TSBtnRotateClockwise.Text = "Rotate Clockwise"
    Me.TSBtnRotateClockwise.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnFlipH
    '
    Me.TSBtnFlipH.AccessibleDescription = "Flip Horizontal (Mirror)"
    Me.TSBtnFlipH.AccessibleName = "Flip Horizontal (Mirror)"
    Me.TSBtnFlipH.DisplayName = "CommandBarButton3"
    Me.TSBtnFlipH.Image = CType(resources.GetObject("TSBtnFlipH.Image"), System.Drawing.Image)
    Me.TSBtnFlipH.Name = "TSBtnFlipH"
    Me.TSBtnFlipH.Text = "Flip Horizontal (Mirror)"
    Me.TSBtnFlipH.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnFilpV
    '
    Me.TSBtnFilpV.AccessibleDescription = "Flip Vertical"
    Me.TSBtnFilpV.AccessibleName = "Flip Vertical"
    Me.TSBtnFilpV.DisplayName = "CommandBarButton4"
    Me.TSBtnFilpV.Image = CType(resources.GetObject("TSBtnFilpV.Image"), System.Drawing.Image)
    Me.TSBtnFilpV.Name = "TSBtnFilpV"
    Me.TSBtnFilpV.Text = "Flip Vertical"
    Me.TSBtnFilpV.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnResize
    '
    Me.TSBtnResize.AccessibleDescription = "Resize"
    Me.TSBtnResize.AccessibleName = "Resize"
    Me.TSBtnResize.DisplayName = "CommandBarButton1"
    Me.TSBtnResize.Image = CType(resources.GetObject("TSBtnResize.Image"), System.Drawing.Image)
    Me.TSBtnResize.Name = "TSBtnResize"
    Me.TSBtnResize.Text = "Resize"
    Me.TSBtnResize.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'CommandBarSeparator5
    '
    Me.CommandBarSeparator5.AccessibleDescription = "CommandBarSeparator5"
    Me.CommandBarSeparator5.AccessibleName = "CommandBarSeparator5"
    Me.CommandBarSeparator5.DisplayName = "CommandBarSeparator5"
    Me.CommandBarSeparator5.Name = "CommandBarSeparator5"
    Me.CommandBarSeparator5.Visibility = Telerik.WinControls.ElementVisibility.Visible
    Me.CommandBarSeparator5.VisibleInOverflowMenu = False
    '
    'TSBtnCrop
    '
    Me.TSBtnCrop.AccessibleDescription = "Crop"
    Me.TSBtnCrop.AccessibleName = "Crop"
    Me.TSBtnCrop.DisplayName = "CommandBarToggleButton9"
    Me.TSBtnCrop.Image = CType(resources.GetObject("TSBtnCrop.Image"), System.Drawing.Image)
    Me.TSBtnCrop.Name = "TSBtnCrop"
    Me.TSBtnCrop.Text = "Crop"
    Me.TSBtnCrop.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnLeveler
    '
    Me.TSBtnLeveler.AccessibleDescription = "Leveler"
    Me.TSBtnLeveler.AccessibleName = "Leveler"
    Me.TSBtnLeveler.DisplayName = "CommandBarToggleButton1"
    Me.TSBtnLeveler.Image = CType(resources.GetObject("TSBtnLeveler.Image"), System.Drawing.Image)
    Me.TSBtnLeveler.Name = "TSBtnLeveler"
    Me.TSBtnLeveler.Text = "Leveler"
    Me.TSBtnLeveler.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnCloneBrush
    '
    Me.TSBtnCloneBrush.AccessibleDescription = "Clone Brush"
    Me.TSBtnCloneBrush.AccessibleName = "Clone Brush"
    Me.TSBtnCloneBrush.DisplayName = "CommandBarToggleButton1"
    Me.TSBtnCloneBrush.Image = CType(resources.GetObject("TSBtnCloneBrush.Image"), System.Drawing.Image)
    Me.TSBtnCloneBrush.Name = "TSBtnCloneBrush"
    Me.TSBtnCloneBrush.Text = "Clone Brush"
    Me.TSBtnCloneBrush.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnAntiRedEyeBrush
    '
    Me.TSBtnAntiRedEyeBrush.AccessibleDescription = "Anti Red-Eye Brush"
    Me.TSBtnAntiRedEyeBrush.AccessibleName = "Anti Red-Eye Brush"
    Me.TSBtnAntiRedEyeBrush.DisplayName = "CommandBarToggleButton2"
    Me.TSBtnAntiRedEyeBrush.Image = CType(resources.GetObject("TSBtnAntiRedEyeBrush.Image"), System.Drawing.Image)
    Me.TSBtnAntiRedEyeBrush.Name = "TSBtnAntiRedEyeBrush"
    Me.TSBtnAntiRedEyeBrush.Text = "Anti Red-Eye Brush"
    Me.TSBtnAntiRedEyeBrush.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'CommandBarSeparator3
    '
    Me.CommandBarSeparator3.AccessibleDescription = "CommandBarSeparator3"
    Me.CommandBarSeparator3.AccessibleName = "CommandBarSeparator3"
    Me.CommandBarSeparator3.DisplayName = "CommandBarSeparator3"
    Me.CommandBarSeparator3.Name = "CommandBarSeparator3"
    Me.CommandBarSeparator3.Visibility = Telerik.WinControls.ElementVisibility.Visible
    Me.CommandBarSeparator3.VisibleInOverflowMenu = False
    '
    'TSBtnRectSelection
    '
    Me.TSBtnRectSelection.AccessibleDescription = "Rectangular Selection"
    Me.TSBtnRectSelection.AccessibleName = "Rectangular Selection"
    Me.TSBtnRectSelection.DisplayName = "CommandBarToggleButton1"
    Me.TSBtnRectSelection.Image = CType(resources.GetObject("TSBtnRectSelection.Image"), System.Drawing.Image)
    Me.TSBtnRectSelection.Name = "TSBtnRectSelection"
    Me.TSBtnRectSelection.Text = "Rectangular Selection"
    Me.TSBtnRectSelection.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSbtnCircSel
    '
    Me.TSbtnCircSel.AccessibleDescription = "Circular Selection"
    Me.TSbtnCircSel.AccessibleName = "Circular Selection"
    Me.TSbtnCircSel.DisplayName = "CommandBarToggleButton1"
    Me.TSbtnCircSel.Image = CType(resources.GetObject("TSbtnCircSel.Image"), System.Drawing.Image)
    Me.TSbtnCircSel.Name = "TSbtnCircSel"
    Me.TSbtnCircSel.Text = "Circular Selection"
    Me.TSbtnCircSel.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnMagicWand
    '
    Me.TSBtnMagicWand.AccessibleDescription = "Magic Wand"
    Me.TSBtnMagicWand.AccessibleName = "Magic Wand"
    Me.TSBtnMagicWand.DisplayName = "CommandBarToggleButton2"
    Me.TSBtnMagicWand.Image = CType(resources.GetObject("TSBtnMagicWand.Image"), System.Drawing.Image)
    Me.TSBtnMagicWand.Name = "TSBtnMagicWand"
    Me.TSBtnMagicWand.Text = "Magic Wand"
    Me.TSBtnMagicWand.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnMagneticSelection
    '
    Me.TSBtnMagneticSelection.AccessibleDescription = "Magnetic Selection"
    Me.TSBtnMagneticSelection.AccessibleName = "Magnetic Selection"
    Me.TSBtnMagneticSelection.DisplayName = "CommandBarToggleButton1"
    Me.TSBtnMagneticSelection.Image = CType(resources.GetObject("TSBtnMagneticSelection.Image"), System.Drawing.Image)
    Me.TSBtnMagneticSelection.ImageTransparentColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
    Me.TSBtnMagneticSelection.Name = "TSBtnMagneticSelection"
    Me.TSBtnMagneticSelection.Text = "Magnetic Selection"
    Me.TSBtnMagneticSelection.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnMagicSelBrush
    '
    Me.TSBtnMagicSelBrush.AccessibleDescription = "Magic Selection Brush"
    Me.TSBtnMagicSelBrush.AccessibleName = "Magic Selection Brush"
    Me.TSBtnMagicSelBrush.DisplayName = "CommandBarToggleButton3"
    Me.TSBtnMagicSelBrush.Image = CType(resources.GetObject("TSBtnMagicSelBrush.Image"), System.Drawing.Image)
    Me.TSBtnMagicSelBrush.Name = "TSBtnMagicSelBrush"
    Me.TSBtnMagicSelBrush.Text = "Magic Selection Brush"
    Me.TSBtnMagicSelBrush.Visibility = Telerik.WinControls.ElementVisibility.Collapsed
    '
    'TSBtnSelectionInvert
    '
    Me.TSBtnSelectionInvert.AccessibleDescription = "Selection Invert"
    Me.TSBtnSelectionInvert.AccessibleName = "Selection Invert"
    Me.TSBtnSelectionInvert.DisplayName = "CommandBarButton1"
    Me.TSBtnSelectionInvert.Image = CType(resources.GetObject("TSBtnSelectionInvert.Image"), System.Drawing.Image)
    Me.TSBtnSelectionInvert.Name = "TSBtnSelectionInvert"
    Me.TSBtnSelectionInvert.Text = "Selection Invert"
    Me.TSBtnSelectionInvert.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnSelectNone
    '
    Me.TSBtnSelectNone.AccessibleDescription = "Select None"
    Me.TSBtnSelectNone.AccessibleName = "Select None"
    Me.TSBtnSelectNone.DisplayName = "CommandBarButton2"
    Me.TSBtnSelectNone.Image = CType(resources.GetObject("TSBtnSelectNone.Image"), System.Drawing.Image)
    Me.TSBtnSelectNone.Name = "TSBtnSelectNone"
    Me.TSBtnSelectNone.Text = "Select None"
    Me.TSBtnSelectNone.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'CommandBarSeparator4
    '
    Me.CommandBarSeparator4.AccessibleDescription = "CommandBarSeparator4"
    Me.CommandBarSeparator4.AccessibleName = "CommandBarSeparator4"
    Me.CommandBarSeparator4.DisplayName = "CommandBarSeparator4"
    Me.CommandBarSeparator4.Name = "CommandBarSeparator4"
    Me.CommandBarSeparator4.Visibility = Telerik.WinControls.ElementVisibility.Visible
    Me.CommandBarSeparator4.VisibleInOverflowMenu = False
    '
    'TSBtnDonate
    '
    Me.TSBtnDonate.AccessibleDescription = "Help us make Photo Pos Pro the best free photo editor..."
    Me.TSBtnDonate.AccessibleName = "Help us make Photo Pos Pro the best free photo editor..."
    Me.TSBtnDonate.DisplayName = "CommandBarButton1"
    Me.TSBtnDonate.Image = CType(resources.GetObject("TSBtnDonate.Image"), System.Drawing.Image)
    Me.TSBtnDonate.Name = "TSBtnDonate"
    Me.TSBtnDonate.Text = "Help us make Photo Pos Pro the best free photo editor..."
    Me.TSBtnDonate.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnPremiumSubscription
    '
    Me.TSBtnPremiumSubscription.AccessibleDescription = "Premium Version..."
    Me.TSBtnPremiumSubscription.AccessibleName = "Premium Version..."
    Me.TSBtnPremiumSubscription.DisplayName = "CommandBarButton2"
    Me.TSBtnPremiumSubscription.Image = CType(resources.GetObject("TSBtnPremiumSubscription.Image"), System.Drawing.Image)
    Me.TSBtnPremiumSubscription.Name = "TSBtnPremiumSubscription"
    Me.TSBtnPremiumSubscription.Text = "Premium Version..."
    Me.TSBtnPremiumSubscription.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnHelp
    '
    Me.TSBtnHelp.AccessibleDescription = "Help"
    Me.TSBtnHelp.AccessibleName = "Help"
    Me.TSBtnHelp.DisplayName = "CommandBarButton1"
    Me.TSBtnHelp.Image = CType(resources.GetObject("TSBtnHelp.Image"), System.Drawing.Image)
    Me.TSBtnHelp.Name = "TSBtnHelp"
    Me.TSBtnHelp.Text = "Help"
    Me.TSBtnHelp.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'TSBtnAbout
    '
    Me.TSBtnAbout.AccessibleDescription = "About"
    Me.TSBtnAbout.AccessibleName = "About"
    Me.TSBtnAbout.DisplayName = "CommandBarButton2"
    Me.TSBtnAbout.Image = CType(resources.GetObject("TSBtnAbout.Image"), System.Drawing.Image)
    Me.TSBtnAbout.Name = "TSBtnAbout"
    Me.TSBtnAbout.Text = "About"
    Me.TSBtnAbout.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'CommandBarSeparator6
    '
    Me.CommandBarSeparator6.AccessibleDescription = "CommandBarSeparator6"
    Me.CommandBarSeparator6.AccessibleName = "CommandBarSeparator6"
    Me.CommandBarSeparator6.DisplayName = "CommandBarSeparator6"
    Me.CommandBarSeparator6.Name = "CommandBarSeparator6"
    Me.CommandBarSeparator6.Visibility = Telerik.WinControls.ElementVisibility.Visible
    Me.CommandBarSeparator6.VisibleInOverflowMenu = False
    '
    'TSBtnSwitchToPROInterface
    '
    Me.TSBtnSwitchToPROInterface.AccessibleDescription = "Switch to PRO Interface"
    Me.TSBtnSwitchToPROInterface.AccessibleName = "Switch to PRO Interface"
    Me.TSBtnSwitchToPROInterface.AutoSize = True
    Me.TSBtnSwitchToPROInterface.DisplayName = "CommandBarButton1"
    Me.TSBtnSwitchToPROInterface.DrawText = True
    Me.TSBtnSwitchToPROInterface.Image = CType(resources.GetObject("TSBtnSwitchToPROInterface.Image"), System.Drawing.Image)
    Me.TSBtnSwitchToPROInterface.Name = "TSBtnSwitchToPROInterface"
    Me.TSBtnSwitchToPROInterface.Text = "Switch to PRO Interface"
    Me.TSBtnSwitchToPROInterface.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.TSBtnSwitchToPROInterface.UseDefaultDisabledPaint = False
    Me.TSBtnSwitchToPROInterface.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'RadStatusStrip1
    '
    Me.RadStatusStrip1.Items.AddRange(New Telerik.WinControls.RadItem() {Me.RadLabelElement2, Me.RadLabelElement3, Me.RadLabelElement1})
    Me.RadStatusStrip1.Location = New System.Drawing.Point(0, 597)
    Me.RadStatusStrip1.Name = "RadStatusStrip1"
    Me.RadStatusStrip1.Size = New System.Drawing.Size(1321, 24)
    Me.RadStatusStrip1.TabIndex = 2
    Me.RadStatusStrip1.Text = "RadStatusStrip1"
    '
    'RadLabelElement2
    '
    Me.RadLabelElement2.AccessibleDescription = "RadLabelElement2"
    Me.RadLabelElement2.AccessibleName = "RadLabelElement2"
    Me.RadLabelElement2.Name = "RadLabelElement2"
    Me.RadStatusStrip1.SetSpring(Me.RadLabelElement2, False)
    Me.RadLabelElement2.Text = "RadLabelElement2"
    Me.RadLabelElement2.TextWrap = True
    Me.RadLabelElement2.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'RadLabelElement3
    '
    Me.RadLabelElement3.AccessibleDescription = "RadLabelElement3"
    Me.RadLabelElement3.AccessibleName = "RadLabelElement3"
    Me.RadLabelElement3.Name = "RadLabelElement3"
    Me.RadStatusStrip1.SetSpring(Me.RadLabelElement3, False)
    Me.RadLabelElement3.Text = "RadLabelElement3"
    Me.RadLabelElement3.TextWrap = True
    Me.RadLabelElement3.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'RadLabelElement1
    '
    Me.RadLabelElement1.AccessibleDescription = "RadLabelElement1"
    Me.RadLabelElement1.AccessibleName = "RadLabelElement1"
    Me.RadLabelElement1.Name = "RadLabelElement1"
    Me.RadStatusStrip1.SetSpring(Me.RadLabelElement1, False)
    Me.RadLabelElement1.Text = "RadLabelElement1"
    Me.RadLabelElement1.TextWrap = True
    Me.RadLabelElement1.Visibility = Telerik.WinControls.ElementVisibility.Visible
    '
    'CommandBarRowElement3
    '
    Me.CommandBarRowElement3.MinSize = New System.Drawing.Size(25, 25)
    Me.CommandBarRowElement3.Text = ""
    '
    'CtlPPPPStarterInterface
    '
    Me.AllowDrop = True
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.PanelImg)
    Me.Controls.Add(Me.RadCommandBarLeft)
    Me.Controls.Add(Me.RadCommandBarTop)
    Me.Controls.Add(Me.RadStatusStrip1)
    Me.Name = "CtlPPPPStarterInterface"
    Me.Size = New System.Drawing.Size(1321, 621)
    CType(Me.RadCommandBarLeft, System.ComponentModel.ISupportInitialize).EndInit()
    Me.PanelImg.ResumeLayout(False)
    CType(Me.RadPageView1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.RadCommandBarTop, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.RadStatusStrip1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub

End Class
