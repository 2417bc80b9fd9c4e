<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlStyleEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtlStyleEditor))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBtnNewStyle = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnLoadStyle = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnSaveStyle = New System.Windows.Forms.ToolStripDropDownButton()
        Me.SaveStyleEffectsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveStyleOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveObjectEffectsOnlyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnCopyStyle = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnPasteStyle = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnDownloadMoreStyles = New System.Windows.Forms.ToolStripButton()
        Me.TrackBar_OffX = New System.Windows.Forms.TrackBar()
        Me.TrackBar_OffY = New System.Windows.Forms.TrackBar()
        Me.TimerStyleChanged = New System.Windows.Forms.Timer(Me.components)
        Me.PanelSolidColor = New System.Windows.Forms.Panel()
        Me.LblSolidColor = New System.Windows.Forms.Label()
        Me.CtlColorPicker_SolidColor = New TelviNix.CtlPopUpColorPicker()
        Me.PanelGradientsMain = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnGradientPathSelect = New System.Windows.Forms.Button()
        Me.SolmeBexPopupVectorPathSelect1 = New TelviNix.SolmeBexPopupVectorPathSelect()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CtlColorSetTYPEPicker1 = New TelviNix.CtlColorSetTYPEPicker()
        Me.CmbWarpMode = New System.Windows.Forms.ComboBox()
        Me.LblGradWarpMode = New System.Windows.Forms.Label()
        Me.PanelCommon1 = New System.Windows.Forms.Panel()
        Me.CtlGradCycles = New TelviNix.SolmeBexPopupCombSlider()
        Me.CtlAngle = New TelviNix.SolmeBexPopupCombSlider()
        Me.CtlZoom = New TelviNix.SolmeBexPopupCombSlider()
        Me.CtlZoomX = New TelviNix.SolmeBexPopupCombSlider()
        Me.CtlZoomY = New TelviNix.SolmeBexPopupCombSlider()
        Me.CtlOpacity = New TelviNix.SolmeBexPopupCombSlider()
        Me.PanelCommon2 = New System.Windows.Forms.Panel()
        Me.CtlGradColorRotation = New TelviNix.SolmeBexPopupCombSlider()
        Me.CtlGradCenterX = New TelviNix.SolmeBexPopupCombSlider()
        Me.CtlGradCenterY = New TelviNix.SolmeBexPopupCombSlider()
        Me.PanelCommon3 = New System.Windows.Forms.Panel()
        Me.CtlBGColorPicker1 = New TelviNix.CtlPopUpColorPicker()
        Me.ChkAutoGradBG = New System.Windows.Forms.CheckBox()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.PanelCommon4 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CtlRadialGradCenterPicker1 = New TelviNix.CtlPopUpColorPicker()
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.RectangleShape2 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.PanelCustomPattern = New System.Windows.Forms.Panel()
        Me.CtlPopupPatternSelector1 = New TelviNix.CtlPopupTextureSelector()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PanelCustomImage = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CtlColorPickerCustomImage = New TelviNix.CtlPopUpColorPicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CmbCustomImageWrapMode = New System.Windows.Forms.ComboBox()
        Me.SolmeBexImageSelector1 = New TelviNix.SolmeBexImageSelector()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PanelMasks = New System.Windows.Forms.Panel()
        Me.SolmeBexHatchStyleCombo1 = New TelviNix.SolmeBexHatchStyleCombo()
        Me.CtlGridAngle = New TelviNix.SolmeBexPopupCombSlider()
        Me.ChkGridInvert = New System.Windows.Forms.CheckBox()
        Me.CtlPopupTextureSelector1 = New TelviNix.CtlPopupTextureSelector()
        Me.CtlStyleTypePopupSelector1 = New TelviNix.CtlStyleTypePopupSelector()
        Me.CtlPPPImager1 = New TelviNix.CtlPPPImager()
        Me.ChkInversColorsOrder = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.TrackBar_OffX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_OffY, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelSolidColor.SuspendLayout()
        Me.PanelGradientsMain.SuspendLayout()
        Me.PanelCommon1.SuspendLayout()
        Me.PanelCommon2.SuspendLayout()
        Me.PanelCommon3.SuspendLayout()
        Me.PanelCommon4.SuspendLayout()
        Me.PanelCustomPattern.SuspendLayout()
        Me.PanelCustomImage.SuspendLayout()
        Me.PanelMasks.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnNewStyle, Me.TSBtnLoadStyle, Me.TSBtnSaveStyle, Me.ToolStripSeparator2, Me.TSBtnCopyStyle, Me.TSBtnPasteStyle, Me.ToolStripSeparator1, Me.TSBtnDownloadMoreStyles})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(308, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSBtnNewStyle
        '
        Me.TSBtnNewStyle.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TSBtnNewStyle.Image = My.Resources.Resources._New
        Me.TSBtnNewStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnNewStyle.Name = "TSBtnNewStyle"
        Me.TSBtnNewStyle.Size = New System.Drawing.Size(48, 22)
        Me.TSBtnNewStyle.Text = "New"
        Me.TSBtnNewStyle.ToolTipText = "Create New Style"
        '
        'TSBtnLoadStyle
        '
        Me.TSBtnLoadStyle.Image = CType(resources.GetObject("TSBtnLoadStyle.Image"), System.Drawing.Image)
        Me.TSBtnLoadStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnLoadStyle.Name = "TSBtnLoadStyle"
        Me.TSBtnLoadStyle.Size = New System.Drawing.Size(53, 22)
        Me.TSBtnLoadStyle.Text = "Open"
        Me.TSBtnLoadStyle.ToolTipText = "Open Style"
        '
        'TSBtnSaveStyle
        '
        Me.TSBtnSaveStyle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnSaveStyle.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveStyleEffectsToolStripMenuItem, Me.SaveStyleOnlyToolStripMenuItem, Me.SaveObjectEffectsOnlyToolStripMenuItem})
        Me.TSBtnSaveStyle.Image = CType(resources.GetObject("TSBtnSaveStyle.Image"), System.Drawing.Image)
        Me.TSBtnSaveStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnSaveStyle.Name = "TSBtnSaveStyle"
        Me.TSBtnSaveStyle.Size = New System.Drawing.Size(29, 22)
        Me.TSBtnSaveStyle.Text = "Save"
        Me.TSBtnSaveStyle.ToolTipText = "Save Style"
        '
        'SaveStyleEffectsToolStripMenuItem
        '
        Me.SaveStyleEffectsToolStripMenuItem.Name = "SaveStyleEffectsToolStripMenuItem"
        Me.SaveStyleEffectsToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.SaveStyleEffectsToolStripMenuItem.Text = "Save Style && Effects..."
        '
        'SaveStyleOnlyToolStripMenuItem
        '
        Me.SaveStyleOnlyToolStripMenuItem.Name = "SaveStyleOnlyToolStripMenuItem"
        Me.SaveStyleOnlyToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.SaveStyleOnlyToolStripMenuItem.Text = "Save Style Only..."
        '
        'SaveObjectEffectsOnlyToolStripMenuItem
        '
        Me.SaveObjectEffectsOnlyToolStripMenuItem.Name = "SaveObjectEffectsOnlyToolStripMenuItem"
        Me.SaveObjectEffectsOnlyToolStripMenuItem.Size = New System.Drawing.Size(184, 22)
        Me.SaveObjectEffectsOnlyToolStripMenuItem.Text = "Save Effects Only..."
        Me.SaveObjectEffectsOnlyToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'TSBtnCopyStyle
        '
        Me.TSBtnCopyStyle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnCopyStyle.Image = My.Resources.Resources.Copy
        Me.TSBtnCopyStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnCopyStyle.Name = "TSBtnCopyStyle"
        Me.TSBtnCopyStyle.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnCopyStyle.ToolTipText = "Copy Style"
        '
        'TSBtnPasteStyle
        '
        Me.TSBtnPasteStyle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnPasteStyle.Image = My.Resources.Resources.Paste
        Me.TSBtnPasteStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnPasteStyle.Name = "TSBtnPasteStyle"
        Me.TSBtnPasteStyle.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnPasteStyle.ToolTipText = "Paste Style"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'TSBtnDownloadMoreStyles
        '
        Me.TSBtnDownloadMoreStyles.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TSBtnDownloadMoreStyles.Image = CType(resources.GetObject("TSBtnDownloadMoreStyles.Image"), System.Drawing.Image)
        Me.TSBtnDownloadMoreStyles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnDownloadMoreStyles.Name = "TSBtnDownloadMoreStyles"
        Me.TSBtnDownloadMoreStyles.Size = New System.Drawing.Size(71, 22)
        Me.TSBtnDownloadMoreStyles.Text = "Get More"
        Me.TSBtnDownloadMoreStyles.ToolTipText = "Download More Styles"
        '
        'TrackBar_OffX
        '
        Me.TrackBar_OffX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar_OffX.AutoSize = False
        Me.TrackBar_OffX.LargeChange = 10
        Me.TrackBar_OffX.Location = New System.Drawing.Point(198, 132)
        Me.TrackBar_OffX.Maximum = 300
        Me.TrackBar_OffX.Minimum = -300
        Me.TrackBar_OffX.Name = "TrackBar_OffX"
        Me.TrackBar_OffX.Size = New System.Drawing.Size(107, 19)
        Me.TrackBar_OffX.SmallChange = 5
        Me.TrackBar_OffX.TabIndex = 28
        Me.TrackBar_OffX.TickFrequency = 30
        '
        'TrackBar_OffY
        '
        Me.TrackBar_OffY.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar_OffY.AutoSize = False
        Me.TrackBar_OffY.LargeChange = 10
        Me.TrackBar_OffY.Location = New System.Drawing.Point(172, 28)
        Me.TrackBar_OffY.Maximum = 300
        Me.TrackBar_OffY.Minimum = -300
        Me.TrackBar_OffY.Name = "TrackBar_OffY"
        Me.TrackBar_OffY.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrackBar_OffY.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TrackBar_OffY.RightToLeftLayout = True
        Me.TrackBar_OffY.Size = New System.Drawing.Size(20, 100)
        Me.TrackBar_OffY.SmallChange = 5
        Me.TrackBar_OffY.TabIndex = 29
        Me.TrackBar_OffY.TickFrequency = 30
        '
        'TimerStyleChanged
        '
        Me.TimerStyleChanged.Interval = 500
        '
        'PanelSolidColor
        '
        Me.PanelSolidColor.Controls.Add(Me.LblSolidColor)
        Me.PanelSolidColor.Controls.Add(Me.CtlColorPicker_SolidColor)
        Me.PanelSolidColor.Location = New System.Drawing.Point(156, 238)
        Me.PanelSolidColor.Name = "PanelSolidColor"
        Me.PanelSolidColor.Size = New System.Drawing.Size(162, 52)
        Me.PanelSolidColor.TabIndex = 31
        '
        'LblSolidColor
        '
        Me.LblSolidColor.Location = New System.Drawing.Point(4, 17)
        Me.LblSolidColor.Name = "LblSolidColor"
        Me.LblSolidColor.Size = New System.Drawing.Size(59, 11)
        Me.LblSolidColor.TabIndex = 1
        Me.LblSolidColor.Text = "Solid Color"
        '
        'CtlColorPicker_SolidColor
        '
        Me.CtlColorPicker_SolidColor.EnableOpacity = False
        Me.CtlColorPicker_SolidColor.Location = New System.Drawing.Point(85, 1)
        Me.CtlColorPicker_SolidColor.Name = "CtlColorPicker_SolidColor"
        Me.CtlColorPicker_SolidColor.SelectedColor = System.Drawing.Color.Black
        Me.CtlColorPicker_SolidColor.Size = New System.Drawing.Size(60, 36)
        Me.CtlColorPicker_SolidColor.TabIndex = 0
        '
        'PanelGradientsMain
        '
        Me.PanelGradientsMain.Controls.Add(Me.Label1)
        Me.PanelGradientsMain.Controls.Add(Me.BtnGradientPathSelect)
        Me.PanelGradientsMain.Controls.Add(Me.SolmeBexPopupVectorPathSelect1)
        Me.PanelGradientsMain.Controls.Add(Me.Label2)
        Me.PanelGradientsMain.Controls.Add(Me.CtlColorSetTYPEPicker1)
        Me.PanelGradientsMain.Location = New System.Drawing.Point(162, 31)
        Me.PanelGradientsMain.Name = "PanelGradientsMain"
        Me.PanelGradientsMain.Size = New System.Drawing.Size(155, 93)
        Me.PanelGradientsMain.TabIndex = 32
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 35)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Color Set"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnGradientPathSelect
        '
        Me.BtnGradientPathSelect.FlatAppearance.BorderSize = 0
        Me.BtnGradientPathSelect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnGradientPathSelect.Image = My.Resources.Resources.ArrowDown1
        Me.BtnGradientPathSelect.Location = New System.Drawing.Point(125, 63)
        Me.BtnGradientPathSelect.Name = "BtnGradientPathSelect"
        Me.BtnGradientPathSelect.Size = New System.Drawing.Size(16, 18)
        Me.BtnGradientPathSelect.TabIndex = 6
        Me.BtnGradientPathSelect.UseVisualStyleBackColor = True
        '
        'SolmeBexPopupVectorPathSelect1
        '
        Me.SolmeBexPopupVectorPathSelect1.BtnPrevImageWiHe = 16
        Me.SolmeBexPopupVectorPathSelect1.BtnSelect_Checked = "False"
        Me.SolmeBexPopupVectorPathSelect1.BtnSelect_CheckedBool = False
        Me.SolmeBexPopupVectorPathSelect1.CurSelectedPath_ID = 0
        Me.SolmeBexPopupVectorPathSelect1.CurSelectedPath_Library = TelviNix.MdlPaths.pathType.Geometric
        Me.SolmeBexPopupVectorPathSelect1.GradientPathSetStyle = Nothing
        Me.SolmeBexPopupVectorPathSelect1.Location = New System.Drawing.Point(84, 46)
        Me.SolmeBexPopupVectorPathSelect1.Name = "SolmeBexPopupVectorPathSelect1"
        Me.SolmeBexPopupVectorPathSelect1.PopupType = TelviNix.SolmeBexPopupVectorPathSelect.PopUpSelectPath_Mode.Mode_SelectGradientPath
        Me.SolmeBexPopupVectorPathSelect1.Size = New System.Drawing.Size(40, 35)
        Me.SolmeBexPopupVectorPathSelect1.TabIndex = 5
        Me.SolmeBexPopupVectorPathSelect1.Tag = "IC"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(2, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(76, 41)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Type/Shape"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CtlColorSetTYPEPicker1
        '
        Me.CtlColorSetTYPEPicker1.GradientColorSetBrowsePath = Nothing
        Me.CtlColorSetTYPEPicker1.GradientColorSetBrowseRootPath = Nothing
        Me.CtlColorSetTYPEPicker1.Location = New System.Drawing.Point(83, 0)
        Me.CtlColorSetTYPEPicker1.Name = "CtlColorSetTYPEPicker1"
        Me.CtlColorSetTYPEPicker1.Size = New System.Drawing.Size(60, 35)
        Me.CtlColorSetTYPEPicker1.TabIndex = 3
        '
        'CmbWarpMode
        '
        Me.CmbWarpMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbWarpMode.FormattingEnabled = True
        Me.CmbWarpMode.Location = New System.Drawing.Point(50, 0)
        Me.CmbWarpMode.Name = "CmbWarpMode"
        Me.CmbWarpMode.Size = New System.Drawing.Size(91, 21)
        Me.CmbWarpMode.TabIndex = 9
        '
        'LblGradWarpMode
        '
        Me.LblGradWarpMode.Location = New System.Drawing.Point(0, 3)
        Me.LblGradWarpMode.Name = "LblGradWarpMode"
        Me.LblGradWarpMode.Size = New System.Drawing.Size(43, 14)
        Me.LblGradWarpMode.TabIndex = 8
        Me.LblGradWarpMode.Text = "Wrap"
        '
        'PanelCommon1
        '
        Me.PanelCommon1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelCommon1.Controls.Add(Me.CtlGradCycles)
        Me.PanelCommon1.Controls.Add(Me.CtlAngle)
        Me.PanelCommon1.Controls.Add(Me.CtlZoom)
        Me.PanelCommon1.Controls.Add(Me.CtlZoomX)
        Me.PanelCommon1.Controls.Add(Me.CtlZoomY)
        Me.PanelCommon1.Controls.Add(Me.CtlOpacity)
        Me.PanelCommon1.Location = New System.Drawing.Point(166, 212)
        Me.PanelCommon1.Name = "PanelCommon1"
        Me.PanelCommon1.Size = New System.Drawing.Size(138, 99)
        Me.PanelCommon1.TabIndex = 33
        '
        'CtlGradCycles
        '
        Me.CtlGradCycles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlGradCycles.BorderDraw = True
        Me.CtlGradCycles.ButtonOffset = 0
        Me.CtlGradCycles.Caption = "Color Cycles: "
        Me.CtlGradCycles.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlGradCycles.DefaultValue = 0.0!
        Me.CtlGradCycles.DropDownButtonImage = CType(resources.GetObject("CtlGradCycles.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlGradCycles.Location = New System.Drawing.Point(12, 0)
        Me.CtlGradCycles.MaxValue = 255.0!
        Me.CtlGradCycles.MinValue = 0.0!
        Me.CtlGradCycles.Name = "CtlGradCycles"
        Me.CtlGradCycles.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlGradCycles.PopupSliderCaption = ""
        Me.CtlGradCycles.PopupSliderCaptionWidth = 32
        Me.CtlGradCycles.PopUpSliderWidth = 182
        Me.CtlGradCycles.ShowResetButton = True
        Me.CtlGradCycles.Size = New System.Drawing.Size(126, 20)
        Me.CtlGradCycles.StableValueTimeInterval = 1
        Me.CtlGradCycles.TabIndex = 27
        Me.CtlGradCycles.TextBoxWidth = 30
        Me.CtlGradCycles.Value = 0.0!
        '
        'CtlAngle
        '
        Me.CtlAngle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlAngle.BorderDraw = True
        Me.CtlAngle.ButtonOffset = 0
        Me.CtlAngle.Caption = "Angle: "
        Me.CtlAngle.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlAngle.DefaultValue = 0.0!
        Me.CtlAngle.DropDownButtonImage = CType(resources.GetObject("CtlAngle.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlAngle.Location = New System.Drawing.Point(12, 78)
        Me.CtlAngle.MaxValue = 360.0!
        Me.CtlAngle.MinValue = -360.0!
        Me.CtlAngle.Name = "CtlAngle"
        Me.CtlAngle.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlAngle.PopupSliderCaption = ""
        Me.CtlAngle.PopupSliderCaptionWidth = 32
        Me.CtlAngle.PopUpSliderWidth = 182
        Me.CtlAngle.ShowResetButton = True
        Me.CtlAngle.Size = New System.Drawing.Size(126, 20)
        Me.CtlAngle.StableValueTimeInterval = 1
        Me.CtlAngle.TabIndex = 23
        Me.CtlAngle.TextBoxWidth = 30
        Me.CtlAngle.Value = 0.0!
        '
        'CtlZoom
        '
        Me.CtlZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlZoom.BorderDraw = True
        Me.CtlZoom.ButtonOffset = 0
        Me.CtlZoom.Caption = "Zoom: "
        Me.CtlZoom.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlZoom.DefaultValue = 0.0!
        Me.CtlZoom.DropDownButtonImage = CType(resources.GetObject("CtlZoom.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlZoom.Location = New System.Drawing.Point(12, 52)
        Me.CtlZoom.MaxValue = 255.0!
        Me.CtlZoom.MinValue = 0.0!
        Me.CtlZoom.Name = "CtlZoom"
        Me.CtlZoom.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlZoom.PopupSliderCaption = ""
        Me.CtlZoom.PopupSliderCaptionWidth = 32
        Me.CtlZoom.PopUpSliderWidth = 182
        Me.CtlZoom.ShowResetButton = True
        Me.CtlZoom.Size = New System.Drawing.Size(126, 20)
        Me.CtlZoom.StableValueTimeInterval = 1
        Me.CtlZoom.TabIndex = 26
        Me.CtlZoom.TextBoxWidth = 30
        Me.CtlZoom.Value = 0.0!
        '
        'CtlZoomX
        '
        Me.CtlZoomX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlZoomX.BorderDraw = True
        Me.CtlZoomX.ButtonOffset = 0
        Me.CtlZoomX.Caption = "H:"
        Me.CtlZoomX.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlZoomX.DefaultValue = 0.0!
        Me.CtlZoomX.DropDownButtonImage = CType(resources.GetObject("CtlZoomX.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlZoomX.Location = New System.Drawing.Point(12, 26)
        Me.CtlZoomX.MaxValue = 255.0!
        Me.CtlZoomX.MinValue = 0.0!
        Me.CtlZoomX.Name = "CtlZoomX"
        Me.CtlZoomX.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlZoomX.PopupSliderCaption = ""
        Me.CtlZoomX.PopupSliderCaptionWidth = 32
        Me.CtlZoomX.PopUpSliderWidth = 182
        Me.CtlZoomX.ShowResetButton = True
        Me.CtlZoomX.Size = New System.Drawing.Size(60, 20)
        Me.CtlZoomX.StableValueTimeInterval = 1
        Me.CtlZoomX.TabIndex = 24
        Me.CtlZoomX.TextBoxWidth = 20
        Me.CtlZoomX.Value = 0.0!
        '
        'CtlZoomY
        '
        Me.CtlZoomY.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlZoomY.BorderDraw = True
        Me.CtlZoomY.ButtonOffset = 0
        Me.CtlZoomY.Caption = "V:"
        Me.CtlZoomY.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlZoomY.DefaultValue = 0.0!
        Me.CtlZoomY.DropDownButtonImage = CType(resources.GetObject("CtlZoomY.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlZoomY.Location = New System.Drawing.Point(78, 26)
        Me.CtlZoomY.MaxValue = 255.0!
        Me.CtlZoomY.MinValue = 0.0!
        Me.CtlZoomY.Name = "CtlZoomY"
        Me.CtlZoomY.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlZoomY.PopupSliderCaption = ""
        Me.CtlZoomY.PopupSliderCaptionWidth = 32
        Me.CtlZoomY.PopUpSliderWidth = 182
        Me.CtlZoomY.ShowResetButton = True
        Me.CtlZoomY.Size = New System.Drawing.Size(60, 20)
        Me.CtlZoomY.StableValueTimeInterval = 1
        Me.CtlZoomY.TabIndex = 25
        Me.CtlZoomY.TextBoxWidth = 20
        Me.CtlZoomY.Value = 0.0!
        '
        'CtlOpacity
        '
        Me.CtlOpacity.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlOpacity.BorderDraw = True
        Me.CtlOpacity.ButtonOffset = 0
        Me.CtlOpacity.Caption = "Opacity: "
        Me.CtlOpacity.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlOpacity.DefaultValue = 0.0!
        Me.CtlOpacity.DropDownButtonImage = CType(resources.GetObject("CtlOpacity.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlOpacity.Location = New System.Drawing.Point(-43, 23)
        Me.CtlOpacity.MaxValue = 255.0!
        Me.CtlOpacity.MinValue = 0.0!
        Me.CtlOpacity.Name = "CtlOpacity"
        Me.CtlOpacity.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlOpacity.PopupSliderCaption = ""
        Me.CtlOpacity.PopupSliderCaptionWidth = 32
        Me.CtlOpacity.PopUpSliderWidth = 182
        Me.CtlOpacity.ShowResetButton = True
        Me.CtlOpacity.Size = New System.Drawing.Size(129, 20)
        Me.CtlOpacity.StableValueTimeInterval = 1
        Me.CtlOpacity.TabIndex = 22
        Me.CtlOpacity.TextBoxWidth = 36
        Me.CtlOpacity.Value = 0.0!
        Me.CtlOpacity.Visible = False
        '
        'PanelCommon2
        '
        Me.PanelCommon2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelCommon2.Controls.Add(Me.CtlGradColorRotation)
        Me.PanelCommon2.Controls.Add(Me.CtlGradCenterX)
        Me.PanelCommon2.Controls.Add(Me.CtlGradCenterY)
        Me.PanelCommon2.Controls.Add(Me.LblGradWarpMode)
        Me.PanelCommon2.Controls.Add(Me.CmbWarpMode)
        Me.PanelCommon2.Location = New System.Drawing.Point(7, 238)
        Me.PanelCommon2.Name = "PanelCommon2"
        Me.PanelCommon2.Size = New System.Drawing.Size(143, 77)
        Me.PanelCommon2.TabIndex = 34
        '
        'CtlGradColorRotation
        '
        Me.CtlGradColorRotation.BorderDraw = True
        Me.CtlGradColorRotation.ButtonOffset = 0
        Me.CtlGradColorRotation.Caption = "Color Rotation: "
        Me.CtlGradColorRotation.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlGradColorRotation.DefaultValue = 0.0!
        Me.CtlGradColorRotation.DropDownButtonImage = CType(resources.GetObject("CtlGradColorRotation.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlGradColorRotation.Location = New System.Drawing.Point(3, 26)
        Me.CtlGradColorRotation.MaxValue = 360.0!
        Me.CtlGradColorRotation.MinValue = -360.0!
        Me.CtlGradColorRotation.Name = "CtlGradColorRotation"
        Me.CtlGradColorRotation.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlGradColorRotation.PopupSliderCaption = ""
        Me.CtlGradColorRotation.PopupSliderCaptionWidth = 32
        Me.CtlGradColorRotation.PopUpSliderWidth = 182
        Me.CtlGradColorRotation.ShowResetButton = True
        Me.CtlGradColorRotation.Size = New System.Drawing.Size(138, 20)
        Me.CtlGradColorRotation.StableValueTimeInterval = 1
        Me.CtlGradColorRotation.TabIndex = 35
        Me.CtlGradColorRotation.TextBoxWidth = 36
        Me.CtlGradColorRotation.Value = 0.0!
        '
        'CtlGradCenterX
        '
        Me.CtlGradCenterX.BorderDraw = True
        Me.CtlGradCenterX.ButtonOffset = 0
        Me.CtlGradCenterX.Caption = "X: "
        Me.CtlGradCenterX.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlGradCenterX.DefaultValue = 0.0!
        Me.CtlGradCenterX.DropDownButtonImage = CType(resources.GetObject("CtlGradCenterX.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlGradCenterX.Location = New System.Drawing.Point(3, 52)
        Me.CtlGradCenterX.MaxValue = 255.0!
        Me.CtlGradCenterX.MinValue = -255.0!
        Me.CtlGradCenterX.Name = "CtlGradCenterX"
        Me.CtlGradCenterX.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlGradCenterX.PopupSliderCaption = ""
        Me.CtlGradCenterX.PopupSliderCaptionWidth = 32
        Me.CtlGradCenterX.PopUpSliderWidth = 182
        Me.CtlGradCenterX.ShowResetButton = True
        Me.CtlGradCenterX.Size = New System.Drawing.Size(66, 20)
        Me.CtlGradCenterX.StableValueTimeInterval = 1
        Me.CtlGradCenterX.TabIndex = 26
        Me.CtlGradCenterX.TextBoxWidth = 25
        Me.CtlGradCenterX.Value = 0.0!
        '
        'CtlGradCenterY
        '
        Me.CtlGradCenterY.BorderDraw = True
        Me.CtlGradCenterY.ButtonOffset = 0
        Me.CtlGradCenterY.Caption = "Y: "
        Me.CtlGradCenterY.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlGradCenterY.DefaultValue = 0.0!
        Me.CtlGradCenterY.DropDownButtonImage = CType(resources.GetObject("CtlGradCenterY.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlGradCenterY.Location = New System.Drawing.Point(75, 52)
        Me.CtlGradCenterY.MaxValue = 255.0!
        Me.CtlGradCenterY.MinValue = -255.0!
        Me.CtlGradCenterY.Name = "CtlGradCenterY"
        Me.CtlGradCenterY.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlGradCenterY.PopupSliderCaption = ""
        Me.CtlGradCenterY.PopupSliderCaptionWidth = 32
        Me.CtlGradCenterY.PopUpSliderWidth = 182
        Me.CtlGradCenterY.ShowResetButton = True
        Me.CtlGradCenterY.Size = New System.Drawing.Size(66, 20)
        Me.CtlGradCenterY.StableValueTimeInterval = 1
        Me.CtlGradCenterY.TabIndex = 25
        Me.CtlGradCenterY.TextBoxWidth = 25
        Me.CtlGradCenterY.Value = 0.0!
        '
        'PanelCommon3
        '
        Me.PanelCommon3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelCommon3.Controls.Add(Me.CtlBGColorPicker1)
        Me.PanelCommon3.Controls.Add(Me.ChkAutoGradBG)
        Me.PanelCommon3.Controls.Add(Me.ShapeContainer1)
        Me.PanelCommon3.Location = New System.Drawing.Point(169, 185)
        Me.PanelCommon3.Name = "PanelCommon3"
        Me.PanelCommon3.Size = New System.Drawing.Size(135, 27)
        Me.PanelCommon3.TabIndex = 35
        '
        'CtlBGColorPicker1
        '
        Me.CtlBGColorPicker1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlBGColorPicker1.EnableOpacity = True
        Me.CtlBGColorPicker1.Location = New System.Drawing.Point(87, 1)
        Me.CtlBGColorPicker1.Name = "CtlBGColorPicker1"
        Me.CtlBGColorPicker1.SelectedColor = System.Drawing.Color.Black
        Me.CtlBGColorPicker1.Size = New System.Drawing.Size(47, 19)
        Me.CtlBGColorPicker1.TabIndex = 30
        '
        'ChkAutoGradBG
        '
        Me.ChkAutoGradBG.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkAutoGradBG.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkAutoGradBG.Location = New System.Drawing.Point(14, 1)
        Me.ChkAutoGradBG.Name = "ChkAutoGradBG"
        Me.ChkAutoGradBG.Size = New System.Drawing.Size(83, 19)
        Me.ChkAutoGradBG.TabIndex = 29
        Me.ChkAutoGradBG.Text = "Auto B.G."
        Me.ChkAutoGradBG.UseVisualStyleBackColor = True
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(135, 27)
        Me.ShapeContainer1.TabIndex = 31
        Me.ShapeContainer1.TabStop = False
        '
        'RectangleShape1
        '
        Me.RectangleShape1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RectangleShape1.BorderColor = System.Drawing.Color.Black
        Me.RectangleShape1.Location = New System.Drawing.Point(9, 0)
        Me.RectangleShape1.Name = "RectangleShape1"
        Me.RectangleShape1.Size = New System.Drawing.Size(125, 20)
        '
        'PanelCommon4
        '
        Me.PanelCommon4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelCommon4.Controls.Add(Me.Label3)
        Me.PanelCommon4.Controls.Add(Me.CtlRadialGradCenterPicker1)
        Me.PanelCommon4.Controls.Add(Me.ShapeContainer2)
        Me.PanelCommon4.Location = New System.Drawing.Point(169, 158)
        Me.PanelCommon4.Name = "PanelCommon4"
        Me.PanelCommon4.Size = New System.Drawing.Size(135, 27)
        Me.PanelCommon4.TabIndex = 36
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 13)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Center Color"
        '
        'CtlRadialGradCenterPicker1
        '
        Me.CtlRadialGradCenterPicker1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlRadialGradCenterPicker1.EnableOpacity = True
        Me.CtlRadialGradCenterPicker1.Location = New System.Drawing.Point(87, 1)
        Me.CtlRadialGradCenterPicker1.Name = "CtlRadialGradCenterPicker1"
        Me.CtlRadialGradCenterPicker1.SelectedColor = System.Drawing.Color.Black
        Me.CtlRadialGradCenterPicker1.Size = New System.Drawing.Size(47, 19)
        Me.CtlRadialGradCenterPicker1.TabIndex = 30
        '
        'ShapeContainer2
        '
        Me.ShapeContainer2.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer2.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape2})
        Me.ShapeContainer2.Size = New System.Drawing.Size(135, 27)
        Me.ShapeContainer2.TabIndex = 31
        Me.ShapeContainer2.TabStop = False
        '
        'RectangleShape2
        '
        Me.RectangleShape2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RectangleShape2.BorderColor = System.Drawing.Color.Black
        Me.RectangleShape2.Location = New System.Drawing.Point(9, 0)
        Me.RectangleShape2.Name = "RectangleShape1"
        Me.RectangleShape2.Size = New System.Drawing.Size(125, 20)
        '
        'PanelCustomPattern
        '
        Me.PanelCustomPattern.Controls.Add(Me.CtlPopupPatternSelector1)
        Me.PanelCustomPattern.Controls.Add(Me.Label4)
        Me.PanelCustomPattern.Location = New System.Drawing.Point(4, 90)
        Me.PanelCustomPattern.Name = "PanelCustomPattern"
        Me.PanelCustomPattern.Size = New System.Drawing.Size(152, 41)
        Me.PanelCustomPattern.TabIndex = 37
        '
        'CtlPopupPatternSelector1
        '
        Me.CtlPopupPatternSelector1.Caption = "Use Texture"
        Me.CtlPopupPatternSelector1.CurrentBrowsePath = Nothing
        Me.CtlPopupPatternSelector1.Location = New System.Drawing.Point(86, 0)
        Me.CtlPopupPatternSelector1.Name = "CtlPopupPatternSelector1"
        Me.CtlPopupPatternSelector1.ShowUseTextureCheckbox = False
        Me.CtlPopupPatternSelector1.Size = New System.Drawing.Size(56, 35)
        Me.CtlPopupPatternSelector1.SplitterDistance = 31
        Me.CtlPopupPatternSelector1.TabIndex = 2
        Me.CtlPopupPatternSelector1.UseTexture_Checked = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(4, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(59, 11)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Pattern"
        '
        'PanelCustomImage
        '
        Me.PanelCustomImage.Controls.Add(Me.Label7)
        Me.PanelCustomImage.Controls.Add(Me.CtlColorPickerCustomImage)
        Me.PanelCustomImage.Controls.Add(Me.Label6)
        Me.PanelCustomImage.Controls.Add(Me.CmbCustomImageWrapMode)
        Me.PanelCustomImage.Controls.Add(Me.SolmeBexImageSelector1)
        Me.PanelCustomImage.Controls.Add(Me.Label5)
        Me.PanelCustomImage.Location = New System.Drawing.Point(17, 137)
        Me.PanelCustomImage.Name = "PanelCustomImage"
        Me.PanelCustomImage.Size = New System.Drawing.Size(152, 115)
        Me.PanelCustomImage.TabIndex = 38
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(4, 58)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(59, 11)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "BG.Color"
        '
        'CtlColorPickerCustomImage
        '
        Me.CtlColorPickerCustomImage.EnableOpacity = False
        Me.CtlColorPickerCustomImage.Location = New System.Drawing.Point(87, 47)
        Me.CtlColorPickerCustomImage.Name = "CtlColorPickerCustomImage"
        Me.CtlColorPickerCustomImage.SelectedColor = System.Drawing.Color.Black
        Me.CtlColorPickerCustomImage.Size = New System.Drawing.Size(60, 36)
        Me.CtlColorPickerCustomImage.TabIndex = 12
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(4, 91)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(43, 14)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Wrap"
        '
        'CmbCustomImageWrapMode
        '
        Me.CmbCustomImageWrapMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCustomImageWrapMode.FormattingEnabled = True
        Me.CmbCustomImageWrapMode.Location = New System.Drawing.Point(54, 88)
        Me.CmbCustomImageWrapMode.Name = "CmbCustomImageWrapMode"
        Me.CmbCustomImageWrapMode.Size = New System.Drawing.Size(91, 21)
        Me.CmbCustomImageWrapMode.TabIndex = 11
        '
        'SolmeBexImageSelector1
        '
        Me.SolmeBexImageSelector1.Location = New System.Drawing.Point(85, 1)
        Me.SolmeBexImageSelector1.Name = "SolmeBexImageSelector1"
        Me.SolmeBexImageSelector1.Size = New System.Drawing.Size(60, 41)
        Me.SolmeBexImageSelector1.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(4, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 18)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Cutom Image"
        '
        'PanelMasks
        '
        Me.PanelMasks.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PanelMasks.Controls.Add(Me.SolmeBexHatchStyleCombo1)
        Me.PanelMasks.Controls.Add(Me.CtlGridAngle)
        Me.PanelMasks.Controls.Add(Me.ChkGridInvert)
        Me.PanelMasks.Controls.Add(Me.CtlPopupTextureSelector1)
        Me.PanelMasks.Location = New System.Drawing.Point(154, 296)
        Me.PanelMasks.Name = "PanelMasks"
        Me.PanelMasks.Size = New System.Drawing.Size(145, 62)
        Me.PanelMasks.TabIndex = 39
        '
        'SolmeBexHatchStyleCombo1
        '
        Me.SolmeBexHatchStyleCombo1.FormattingEnabled = True
        Me.SolmeBexHatchStyleCombo1.Location = New System.Drawing.Point(72, 40)
        Me.SolmeBexHatchStyleCombo1.Name = "SolmeBexHatchStyleCombo1"
        Me.SolmeBexHatchStyleCombo1.Size = New System.Drawing.Size(71, 21)
        Me.SolmeBexHatchStyleCombo1.TabIndex = 35
        '
        'CtlGridAngle
        '
        Me.CtlGridAngle.BorderDraw = True
        Me.CtlGridAngle.ButtonOffset = 0
        Me.CtlGridAngle.Caption = ""
        Me.CtlGridAngle.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlGridAngle.DefaultValue = 0.0!
        Me.CtlGridAngle.DropDownButtonImage = CType(resources.GetObject("CtlGridAngle.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlGridAngle.Location = New System.Drawing.Point(19, 40)
        Me.CtlGridAngle.MaxValue = 360.0!
        Me.CtlGridAngle.MinValue = 0.0!
        Me.CtlGridAngle.Name = "CtlGridAngle"
        Me.CtlGridAngle.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlGridAngle.PopupSliderCaption = "Grid Angle"
        Me.CtlGridAngle.PopupSliderCaptionWidth = 60
        Me.CtlGridAngle.PopUpSliderWidth = 220
        Me.CtlGridAngle.ShowResetButton = True
        Me.CtlGridAngle.Size = New System.Drawing.Size(51, 22)
        Me.CtlGridAngle.StableValueTimeInterval = 1
        Me.CtlGridAngle.TabIndex = 34
        Me.CtlGridAngle.TextBoxWidth = 22
        Me.CtlGridAngle.Value = 360.0!
        '
        'ChkGridInvert
        '
        Me.ChkGridInvert.AutoSize = True
        Me.ChkGridInvert.Location = New System.Drawing.Point(3, 44)
        Me.ChkGridInvert.Name = "ChkGridInvert"
        Me.ChkGridInvert.Size = New System.Drawing.Size(15, 14)
        Me.ChkGridInvert.TabIndex = 33
        Me.ChkGridInvert.UseVisualStyleBackColor = True
        '
        'CtlPopupTextureSelector1
        '
        Me.CtlPopupTextureSelector1.Caption = "Texture"
        Me.CtlPopupTextureSelector1.CurrentBrowsePath = Nothing
        Me.CtlPopupTextureSelector1.Location = New System.Drawing.Point(0, 0)
        Me.CtlPopupTextureSelector1.Name = "CtlPopupTextureSelector1"
        Me.CtlPopupTextureSelector1.ShowUseTextureCheckbox = True
        Me.CtlPopupTextureSelector1.Size = New System.Drawing.Size(140, 35)
        Me.CtlPopupTextureSelector1.SplitterDistance = 78
        Me.CtlPopupTextureSelector1.TabIndex = 30
        Me.CtlPopupTextureSelector1.UseTexture_Checked = False
        '
        'CtlStyleTypePopupSelector1
        '
        Me.CtlStyleTypePopupSelector1.Caption = " Style Type"
        Me.CtlStyleTypePopupSelector1.Location = New System.Drawing.Point(4, 28)
        Me.CtlStyleTypePopupSelector1.Name = "CtlStyleTypePopupSelector1"
        Me.CtlStyleTypePopupSelector1.SelectedStyleType = TelviNix.MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        Me.CtlStyleTypePopupSelector1.Size = New System.Drawing.Size(147, 45)
        Me.CtlStyleTypePopupSelector1.SplitterDistance = 76
        Me.CtlStyleTypePopupSelector1.TabIndex = 27
        '
        'CtlPPPImager1
        '
        Me.CtlPPPImager1.ActiveEditingTool = TelviNix.CtlPPPImager.EditingToolType.ToolPointer
        Me.CtlPPPImager1.AllowDrop = True
        Me.CtlPPPImager1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPPPImager1.BackColor = System.Drawing.SystemColors.Control
        Me.CtlPPPImager1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtlPPPImager1.CommonSelectionToolsTransformMode = TelviNix.CtlPPPImager.SelectedAreasTransformMode.TransformSelection_Without_Content
        Me.CtlPPPImager1.ControlIsInFocus = True
        Me.CtlPPPImager1.Ctrl_Pressed = False
        Me.CtlPPPImager1.DPI = 72.0R
        Me.CtlPPPImager1.HideSelectionAreaMarks = False
        Me.CtlPPPImager1.HScroll_Value = 0
        Me.CtlPPPImager1.ImageChangedSinceLastSave = False
        Me.CtlPPPImager1.Location = New System.Drawing.Point(198, 28)
        Me.CtlPPPImager1.Name = "CtlPPPImager1"
        Me.CtlPPPImager1.OptionalMouseMoveOrTransformAction = TelviNix.ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction
        Me.CtlPPPImager1.PPPImageFilePW = Nothing
        Me.CtlPPPImager1.PPPImgActiveFilePath = Nothing
        Me.CtlPPPImager1.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = False
        Me.CtlPPPImager1.ScrollBarsVisible = False
        Me.CtlPPPImager1.Shift_Pressed = False
        Me.CtlPPPImager1.Size = New System.Drawing.Size(107, 100)
        Me.CtlPPPImager1.Switch_AxisLines = False
        Me.CtlPPPImager1.Switch_DrawLinesCuvesMode = TelviNix.CtlPPPImager.DrawToolMode.DrawAsVectorObject
        Me.CtlPPPImager1.Switch_DrawShapesMode = TelviNix.CtlPPPImager.DrawToolMode.DrawAsVectorObject
        Me.CtlPPPImager1.Switch_ShowBrushEraserShade = True
        Me.CtlPPPImager1.Switch_ShowGrid = False
        Me.CtlPPPImager1.Switch_ShowRulers = False
        Me.CtlPPPImager1.TabIndex = 0
        Me.CtlPPPImager1.ToolMoveRotateResizeTool_ExtraInterface = TelviNix.CtlPPPImager.ExtraVObjectInterfaceType.NoExtraInterface
        Me.CtlPPPImager1.Units = TelviNix.EnumUnitsName.Pixels
        Me.CtlPPPImager1.VScroll_Value = 0
        Me.CtlPPPImager1.XScroll = CType(0, Long)
        Me.CtlPPPImager1.YScroll = CType(0, Long)
        Me.CtlPPPImager1.Zoom = 100.0R
        '
        'ChkInversColorsOrder
        '
        Me.ChkInversColorsOrder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkInversColorsOrder.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkInversColorsOrder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkInversColorsOrder.Image = My.Resources.Resources.Color_Replace1
        Me.ChkInversColorsOrder.Location = New System.Drawing.Point(175, 130)
        Me.ChkInversColorsOrder.Name = "ChkInversColorsOrder"
        Me.ChkInversColorsOrder.Size = New System.Drawing.Size(19, 17)
        Me.ChkInversColorsOrder.TabIndex = 7
        Me.ChkInversColorsOrder.UseVisualStyleBackColor = True
        '
        'CtlStyleEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelSolidColor)
        Me.Controls.Add(Me.PanelCommon1)
        Me.Controls.Add(Me.PanelGradientsMain)
        Me.Controls.Add(Me.PanelMasks)
        Me.Controls.Add(Me.PanelCustomImage)
        Me.Controls.Add(Me.PanelCustomPattern)
        Me.Controls.Add(Me.PanelCommon4)
        Me.Controls.Add(Me.PanelCommon3)
        Me.Controls.Add(Me.PanelCommon2)
        Me.Controls.Add(Me.ChkInversColorsOrder)
        Me.Controls.Add(Me.TrackBar_OffY)
        Me.Controls.Add(Me.TrackBar_OffX)
        Me.Controls.Add(Me.CtlStyleTypePopupSelector1)
        Me.Controls.Add(Me.CtlPPPImager1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "CtlStyleEditor"
        Me.Size = New System.Drawing.Size(308, 315)
        Me.Tag = "IC"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.TrackBar_OffX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_OffY, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelSolidColor.ResumeLayout(False)
        Me.PanelGradientsMain.ResumeLayout(False)
        Me.PanelCommon1.ResumeLayout(False)
        Me.PanelCommon2.ResumeLayout(False)
        Me.PanelCommon3.ResumeLayout(False)
        Me.PanelCommon4.ResumeLayout(False)
        Me.PanelCommon4.PerformLayout()
        Me.PanelCustomPattern.ResumeLayout(False)
        Me.PanelCustomImage.ResumeLayout(False)
        Me.PanelMasks.ResumeLayout(False)
        Me.PanelMasks.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBtnNewStyle As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnLoadStyle As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnDownloadMoreStyles As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CtlPPPImager1 As TelviNix.CtlPPPImager
    Friend WithEvents CtlOpacity As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents CtlAngle As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents CtlZoomX As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents CtlZoomY As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents CtlZoom As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents CtlStyleTypePopupSelector1 As TelviNix.CtlStyleTypePopupSelector
    Friend WithEvents TrackBar_OffX As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar_OffY As System.Windows.Forms.TrackBar
    Friend WithEvents TimerStyleChanged As System.Windows.Forms.Timer
    Friend WithEvents CtlPopupTextureSelector1 As TelviNix.CtlPopupTextureSelector
    Friend WithEvents PanelSolidColor As System.Windows.Forms.Panel
    Friend WithEvents CtlColorPicker_SolidColor As TelviNix.CtlPopUpColorPicker
    Friend WithEvents LblSolidColor As System.Windows.Forms.Label
    Friend WithEvents PanelGradientsMain As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CtlColorSetTYPEPicker1 As TelviNix.CtlColorSetTYPEPicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SolmeBexPopupVectorPathSelect1 As TelviNix.SolmeBexPopupVectorPathSelect
    Friend WithEvents BtnGradientPathSelect As System.Windows.Forms.Button
    Friend WithEvents PanelCommon1 As System.Windows.Forms.Panel
    Friend WithEvents ChkInversColorsOrder As System.Windows.Forms.CheckBox
    Friend WithEvents CmbWarpMode As System.Windows.Forms.ComboBox
    Friend WithEvents LblGradWarpMode As System.Windows.Forms.Label
    Friend WithEvents PanelCommon2 As System.Windows.Forms.Panel
    Friend WithEvents CtlGradCenterX As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents CtlGradCenterY As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents CtlGradColorRotation As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents CtlGradCycles As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents PanelCommon3 As System.Windows.Forms.Panel
    Friend WithEvents ChkAutoGradBG As System.Windows.Forms.CheckBox
    Friend WithEvents CtlBGColorPicker1 As TelviNix.CtlPopUpColorPicker
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents RectangleShape1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents PanelCommon4 As System.Windows.Forms.Panel
    Friend WithEvents CtlRadialGradCenterPicker1 As TelviNix.CtlPopUpColorPicker
    Friend WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents RectangleShape2 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PanelCustomPattern As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CtlPopupPatternSelector1 As TelviNix.CtlPopupTextureSelector
    Friend WithEvents TSBtnSaveStyle As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents SaveStyleEffectsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveStyleOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveObjectEffectsOnlyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelCustomImage As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents SolmeBexImageSelector1 As TelviNix.SolmeBexImageSelector
    Friend WithEvents PanelMasks As System.Windows.Forms.Panel
    Friend WithEvents ChkGridInvert As System.Windows.Forms.CheckBox
    Friend WithEvents CtlGridAngle As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents SolmeBexHatchStyleCombo1 As TelviNix.SolmeBexHatchStyleCombo
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CtlColorPickerCustomImage As TelviNix.CtlPopUpColorPicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmbCustomImageWrapMode As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnCopyStyle As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnPasteStyle As System.Windows.Forms.ToolStripButton
End Class
