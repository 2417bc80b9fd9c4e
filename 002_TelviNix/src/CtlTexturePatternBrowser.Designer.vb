<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlTexturePatternBrowser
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtlTexturePatternBrowser))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.TSBtnBack = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.TSBtnOpen = New System.Windows.Forms.ToolStripButton
        Me.TSBtnCreateNew = New System.Windows.Forms.ToolStripButton
        Me.TSBtnEdit = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.TSBtnShowTree = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.TSBtnSmallThumb = New System.Windows.Forms.ToolStripButton
        Me.TSBtnMediumThumb = New System.Windows.Forms.ToolStripButton
        Me.TSBtnLargeThumb = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.TSBtnRefresh = New System.Windows.Forms.ToolStripButton
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.ChkFlipV = New System.Windows.Forms.CheckBox
        Me.ChkFlipH = New System.Windows.Forms.CheckBox
        Me.ChkInvert = New System.Windows.Forms.CheckBox
        Me.TrackBar_OffY = New System.Windows.Forms.TrackBar
        Me.TrackBar_OffX = New System.Windows.Forms.TrackBar
        Me.TimerStablePreivewSelected = New System.Windows.Forms.Timer(Me.components)
        Me.CtlZoom = New TelviNix.SolmeBexPopupCombSlider
        Me.CtlDepth = New TelviNix.SolmeBexPopupCombSlider
        Me.Ctlintensity = New TelviNix.SolmeBexPopupCombSlider
        Me.CtlZoomY = New TelviNix.SolmeBexPopupCombSlider
        Me.CtlZoomX = New TelviNix.SolmeBexPopupCombSlider
        Me.CtlAngle = New TelviNix.SolmeBexPopupCombSlider
        Me.CtlPPPImager1 = New TelviNix.CtlPPPImager
        Me.ShellTreeView1 = New TelviNix.CtlGRTree
        Me.SolmeBexPathSelect1 = New TelviNix.SolmeBexPathSelect
        Me.SolmeBexThumbMultiView1 = New TelviNix.SolmeBexThumbMultiView
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.TrackBar_OffY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TrackBar_OffX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 3)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ShellTreeView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.SolmeBexPathSelect1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SolmeBexThumbMultiView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(388, 166)
        Me.SplitContainer1.SplitterDistance = 110
        Me.SplitContainer1.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnBack, Me.ToolStripSeparator3, Me.TSBtnOpen, Me.TSBtnCreateNew, Me.TSBtnEdit, Me.ToolStripSeparator4, Me.TSBtnShowTree, Me.ToolStripSeparator1, Me.TSBtnSmallThumb, Me.TSBtnMediumThumb, Me.TSBtnLargeThumb, Me.ToolStripSeparator2, Me.TSBtnRefresh})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(397, 27)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSBtnBack
        '
        Me.TSBtnBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnBack.Image = CType(resources.GetObject("TSBtnBack.Image"), System.Drawing.Image)
        Me.TSBtnBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnBack.Name = "TSBtnBack"
        Me.TSBtnBack.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnBack.Text = "Back"
        Me.TSBtnBack.Visible = False
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 27)
        Me.ToolStripSeparator3.Visible = False
        '
        'TSBtnOpen
        '
        Me.TSBtnOpen.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TSBtnOpen.Image = CType(resources.GetObject("TSBtnOpen.Image"), System.Drawing.Image)
        Me.TSBtnOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnOpen.Name = "TSBtnOpen"
        Me.TSBtnOpen.Size = New System.Drawing.Size(53, 24)
        Me.TSBtnOpen.Text = "Open"
        Me.TSBtnOpen.Visible = False
        '
        'TSBtnCreateNew
        '
        Me.TSBtnCreateNew.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TSBtnCreateNew.Image = CType(resources.GetObject("TSBtnCreateNew.Image"), System.Drawing.Image)
        Me.TSBtnCreateNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnCreateNew.Name = "TSBtnCreateNew"
        Me.TSBtnCreateNew.Size = New System.Drawing.Size(84, 24)
        Me.TSBtnCreateNew.Text = "Create New"
        Me.TSBtnCreateNew.Visible = False
        '
        'TSBtnEdit
        '
        Me.TSBtnEdit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TSBtnEdit.Image = CType(resources.GetObject("TSBtnEdit.Image"), System.Drawing.Image)
        Me.TSBtnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnEdit.Name = "TSBtnEdit"
        Me.TSBtnEdit.Size = New System.Drawing.Size(45, 24)
        Me.TSBtnEdit.Text = "Edit"
        Me.TSBtnEdit.Visible = False
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 27)
        Me.ToolStripSeparator4.Visible = False
        '
        'TSBtnShowTree
        '
        Me.TSBtnShowTree.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnShowTree.Image = CType(resources.GetObject("TSBtnShowTree.Image"), System.Drawing.Image)
        Me.TSBtnShowTree.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnShowTree.Name = "TSBtnShowTree"
        Me.TSBtnShowTree.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnShowTree.Text = "Browse"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 27)
        '
        'TSBtnSmallThumb
        '
        Me.TSBtnSmallThumb.Checked = True
        Me.TSBtnSmallThumb.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TSBtnSmallThumb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnSmallThumb.Image = CType(resources.GetObject("TSBtnSmallThumb.Image"), System.Drawing.Image)
        Me.TSBtnSmallThumb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnSmallThumb.Name = "TSBtnSmallThumb"
        Me.TSBtnSmallThumb.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnSmallThumb.Text = "Small Thumbnails"
        '
        'TSBtnMediumThumb
        '
        Me.TSBtnMediumThumb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnMediumThumb.Image = CType(resources.GetObject("TSBtnMediumThumb.Image"), System.Drawing.Image)
        Me.TSBtnMediumThumb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnMediumThumb.Name = "TSBtnMediumThumb"
        Me.TSBtnMediumThumb.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnMediumThumb.Text = "Medium Thumbnails"
        '
        'TSBtnLargeThumb
        '
        Me.TSBtnLargeThumb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnLargeThumb.Image = CType(resources.GetObject("TSBtnLargeThumb.Image"), System.Drawing.Image)
        Me.TSBtnLargeThumb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnLargeThumb.Name = "TSBtnLargeThumb"
        Me.TSBtnLargeThumb.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnLargeThumb.Text = "Large Thumbnails"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 27)
        '
        'TSBtnRefresh
        '
        Me.TSBtnRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnRefresh.Image = CType(resources.GetObject("TSBtnRefresh.Image"), System.Drawing.Image)
        Me.TSBtnRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnRefresh.Name = "TSBtnRefresh"
        Me.TSBtnRefresh.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnRefresh.Text = "Refresh"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 27)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.CtlZoom)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CtlDepth)
        Me.SplitContainer2.Panel1.Controls.Add(Me.Ctlintensity)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ChkFlipV)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ChkFlipH)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ChkInvert)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TrackBar_OffY)
        Me.SplitContainer2.Panel1.Controls.Add(Me.TrackBar_OffX)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CtlZoomY)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CtlZoomX)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CtlAngle)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CtlPPPImager1)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer1)
        Me.SplitContainer2.Size = New System.Drawing.Size(394, 328)
        Me.SplitContainer2.SplitterDistance = 152
        Me.SplitContainer2.TabIndex = 2
        '
        'ChkFlipV
        '
        Me.ChkFlipV.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkFlipV.Location = New System.Drawing.Point(278, 63)
        Me.ChkFlipV.Name = "ChkFlipV"
        Me.ChkFlipV.Size = New System.Drawing.Size(104, 16)
        Me.ChkFlipV.TabIndex = 34
        Me.ChkFlipV.Text = "Flip Vertical"
        Me.ChkFlipV.UseVisualStyleBackColor = True
        '
        'ChkFlipH
        '
        Me.ChkFlipH.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkFlipH.Location = New System.Drawing.Point(278, 41)
        Me.ChkFlipH.Name = "ChkFlipH"
        Me.ChkFlipH.Size = New System.Drawing.Size(104, 16)
        Me.ChkFlipH.TabIndex = 33
        Me.ChkFlipH.Text = "Flip Horizontal"
        Me.ChkFlipH.UseVisualStyleBackColor = True
        '
        'ChkInvert
        '
        Me.ChkInvert.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkInvert.Location = New System.Drawing.Point(278, 83)
        Me.ChkInvert.Name = "ChkInvert"
        Me.ChkInvert.Size = New System.Drawing.Size(104, 22)
        Me.ChkInvert.TabIndex = 32
        Me.ChkInvert.Text = "Invert Texture"
        Me.ChkInvert.UseVisualStyleBackColor = True
        '
        'TrackBar_OffY
        '
        Me.TrackBar_OffY.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TrackBar_OffY.AutoSize = False
        Me.TrackBar_OffY.LargeChange = 10
        Me.TrackBar_OffY.Location = New System.Drawing.Point(5, 13)
        Me.TrackBar_OffY.Maximum = 300
        Me.TrackBar_OffY.Minimum = -300
        Me.TrackBar_OffY.Name = "TrackBar_OffY"
        Me.TrackBar_OffY.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrackBar_OffY.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.TrackBar_OffY.RightToLeftLayout = True
        Me.TrackBar_OffY.Size = New System.Drawing.Size(20, 110)
        Me.TrackBar_OffY.SmallChange = 5
        Me.TrackBar_OffY.TabIndex = 31
        Me.TrackBar_OffY.TickFrequency = 30
        '
        'TrackBar_OffX
        '
        Me.TrackBar_OffX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TrackBar_OffX.AutoSize = False
        Me.TrackBar_OffX.LargeChange = 10
        Me.TrackBar_OffX.Location = New System.Drawing.Point(29, 126)
        Me.TrackBar_OffX.Maximum = 300
        Me.TrackBar_OffX.Minimum = -300
        Me.TrackBar_OffX.Name = "TrackBar_OffX"
        Me.TrackBar_OffX.Size = New System.Drawing.Size(110, 19)
        Me.TrackBar_OffX.SmallChange = 5
        Me.TrackBar_OffX.TabIndex = 30
        Me.TrackBar_OffX.TickFrequency = 30
        '
        'TimerStablePreivewSelected
        '
        '
        'CtlZoom
        '
        Me.CtlZoom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlZoom.BorderDraw = True
        Me.CtlZoom.ButtonOffset = 0
        Me.CtlZoom.Caption = "Zoom: "
        Me.CtlZoom.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlZoom.DefaultValue = 0.0!
        Me.CtlZoom.DropDownButtonImage = CType(resources.GetObject("CtlZoom.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlZoom.Location = New System.Drawing.Point(154, 13)
        Me.CtlZoom.MaxValue = 255.0!
        Me.CtlZoom.MinValue = 0.0!
        Me.CtlZoom.Name = "CtlZoom"
        Me.CtlZoom.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlZoom.PopupSliderCaption = ""
        Me.CtlZoom.PopupSliderCaptionWidth = 32
        Me.CtlZoom.PopUpSliderWidth = 182
        Me.CtlZoom.ShowResetButton = True
        Me.CtlZoom.Size = New System.Drawing.Size(107, 20)
        Me.CtlZoom.StableValueTimeInterval = 1
        Me.CtlZoom.TabIndex = 37
        Me.CtlZoom.TextBoxWidth = 25
        Me.CtlZoom.Value = 0.0!
        '
        'CtlDepth
        '
        Me.CtlDepth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlDepth.BorderDraw = True
        Me.CtlDepth.ButtonOffset = 0
        Me.CtlDepth.Caption = "Depth: "
        Me.CtlDepth.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlDepth.DefaultValue = 0.0!
        Me.CtlDepth.DropDownButtonImage = CType(resources.GetObject("CtlDepth.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlDepth.Location = New System.Drawing.Point(154, 109)
        Me.CtlDepth.MaxValue = 255.0!
        Me.CtlDepth.MinValue = 0.0!
        Me.CtlDepth.Name = "CtlDepth"
        Me.CtlDepth.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlDepth.PopupSliderCaption = ""
        Me.CtlDepth.PopupSliderCaptionWidth = 32
        Me.CtlDepth.PopUpSliderWidth = 182
        Me.CtlDepth.ShowResetButton = True
        Me.CtlDepth.Size = New System.Drawing.Size(107, 20)
        Me.CtlDepth.StableValueTimeInterval = 1
        Me.CtlDepth.TabIndex = 36
        Me.CtlDepth.TextBoxWidth = 25
        Me.CtlDepth.Value = 0.0!
        '
        'Ctlintensity
        '
        Me.Ctlintensity.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Ctlintensity.BorderDraw = True
        Me.Ctlintensity.ButtonOffset = 0
        Me.Ctlintensity.Caption = "Intensity: "
        Me.Ctlintensity.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.Ctlintensity.DefaultValue = 0.0!
        Me.Ctlintensity.DropDownButtonImage = CType(resources.GetObject("Ctlintensity.DropDownButtonImage"), System.Drawing.Image)
        Me.Ctlintensity.Location = New System.Drawing.Point(154, 85)
        Me.Ctlintensity.MaxValue = 255.0!
        Me.Ctlintensity.MinValue = 0.0!
        Me.Ctlintensity.Name = "Ctlintensity"
        Me.Ctlintensity.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.Ctlintensity.PopupSliderCaption = ""
        Me.Ctlintensity.PopupSliderCaptionWidth = 32
        Me.Ctlintensity.PopUpSliderWidth = 182
        Me.Ctlintensity.ShowResetButton = True
        Me.Ctlintensity.Size = New System.Drawing.Size(107, 20)
        Me.Ctlintensity.StableValueTimeInterval = 1
        Me.Ctlintensity.TabIndex = 35
        Me.Ctlintensity.TextBoxWidth = 25
        Me.Ctlintensity.Value = 0.0!
        '
        'CtlZoomY
        '
        Me.CtlZoomY.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlZoomY.BorderDraw = True
        Me.CtlZoomY.ButtonOffset = 0
        Me.CtlZoomY.Caption = "Scale Y: "
        Me.CtlZoomY.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlZoomY.DefaultValue = 0.0!
        Me.CtlZoomY.DropDownButtonImage = CType(resources.GetObject("CtlZoomY.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlZoomY.Location = New System.Drawing.Point(154, 61)
        Me.CtlZoomY.MaxValue = 255.0!
        Me.CtlZoomY.MinValue = 0.0!
        Me.CtlZoomY.Name = "CtlZoomY"
        Me.CtlZoomY.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlZoomY.PopupSliderCaption = ""
        Me.CtlZoomY.PopupSliderCaptionWidth = 32
        Me.CtlZoomY.PopUpSliderWidth = 182
        Me.CtlZoomY.ShowResetButton = True
        Me.CtlZoomY.Size = New System.Drawing.Size(107, 20)
        Me.CtlZoomY.StableValueTimeInterval = 1
        Me.CtlZoomY.TabIndex = 28
        Me.CtlZoomY.TextBoxWidth = 25
        Me.CtlZoomY.Value = 0.0!
        '
        'CtlZoomX
        '
        Me.CtlZoomX.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlZoomX.BorderDraw = True
        Me.CtlZoomX.ButtonOffset = 0
        Me.CtlZoomX.Caption = "Scale X: "
        Me.CtlZoomX.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlZoomX.DefaultValue = 0.0!
        Me.CtlZoomX.DropDownButtonImage = CType(resources.GetObject("CtlZoomX.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlZoomX.Location = New System.Drawing.Point(154, 37)
        Me.CtlZoomX.MaxValue = 255.0!
        Me.CtlZoomX.MinValue = 0.0!
        Me.CtlZoomX.Name = "CtlZoomX"
        Me.CtlZoomX.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlZoomX.PopupSliderCaption = ""
        Me.CtlZoomX.PopupSliderCaptionWidth = 32
        Me.CtlZoomX.PopUpSliderWidth = 182
        Me.CtlZoomX.ShowResetButton = True
        Me.CtlZoomX.Size = New System.Drawing.Size(107, 20)
        Me.CtlZoomX.StableValueTimeInterval = 1
        Me.CtlZoomX.TabIndex = 27
        Me.CtlZoomX.TextBoxWidth = 25
        Me.CtlZoomX.Value = 0.0!
        '
        'CtlAngle
        '
        Me.CtlAngle.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlAngle.BorderDraw = True
        Me.CtlAngle.ButtonOffset = 0
        Me.CtlAngle.Caption = "Angle: "
        Me.CtlAngle.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.CtlAngle.DefaultValue = 0.0!
        Me.CtlAngle.DropDownButtonImage = CType(resources.GetObject("CtlAngle.DropDownButtonImage"), System.Drawing.Image)
        Me.CtlAngle.Location = New System.Drawing.Point(275, 13)
        Me.CtlAngle.MaxValue = 255.0!
        Me.CtlAngle.MinValue = 0.0!
        Me.CtlAngle.Name = "CtlAngle"
        Me.CtlAngle.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.CtlAngle.PopupSliderCaption = ""
        Me.CtlAngle.PopupSliderCaptionWidth = 32
        Me.CtlAngle.PopUpSliderWidth = 182
        Me.CtlAngle.ShowResetButton = True
        Me.CtlAngle.Size = New System.Drawing.Size(107, 20)
        Me.CtlAngle.StableValueTimeInterval = 1
        Me.CtlAngle.TabIndex = 26
        Me.CtlAngle.TextBoxWidth = 25
        Me.CtlAngle.Value = 0.0!
        '
        'CtlPPPImager1
        '
        Me.CtlPPPImager1.ActiveEditingTool = TelviNix.CtlPPPImager.EditingToolType.ToolPointer
        Me.CtlPPPImager1.AllowDrop = True
        Me.CtlPPPImager1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPPPImager1.BackColor = System.Drawing.SystemColors.Control
        Me.CtlPPPImager1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtlPPPImager1.CommonSelectionToolsTransformMode = TelviNix.CtlPPPImager.SelectedAreasTransformMode.TransformSelection_Without_Content
        Me.CtlPPPImager1.ControlIsInFocus = True
        Me.CtlPPPImager1.Ctrl_Pressed = False
        Me.CtlPPPImager1.DPI = 72.0R
        Me.CtlPPPImager1.HScroll_Value = 0
        Me.CtlPPPImager1.ImageChangedSinceLastSave = False
        Me.CtlPPPImager1.Location = New System.Drawing.Point(29, 13)
        Me.CtlPPPImager1.Name = "CtlPPPImager1"
        Me.CtlPPPImager1.OptionalMouseMoveOrTransformAction = TelviNix.ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction
        Me.CtlPPPImager1.PPPImageFilePW = Nothing
        Me.CtlPPPImager1.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = False
        Me.CtlPPPImager1.ScrollBarsVisible = False
        Me.CtlPPPImager1.Shift_Pressed = False
        Me.CtlPPPImager1.Size = New System.Drawing.Size(110, 110)
        Me.CtlPPPImager1.Switch_AxisLines = False
        Me.CtlPPPImager1.Switch_DrawLinesCuvesMode = TelviNix.CtlPPPImager.DrawToolMode.DrawAsVectorObject
        Me.CtlPPPImager1.Switch_DrawShapesMode = TelviNix.CtlPPPImager.DrawToolMode.DrawAsVectorObject
        Me.CtlPPPImager1.Switch_ShowGrid = False
        Me.CtlPPPImager1.Switch_ShowRulers = False
        Me.CtlPPPImager1.TabIndex = 0
        Me.CtlPPPImager1.ToolMoveRotateResizeTool_ExtraInterface = TelviNix.CtlPPPImager.ExtraVObjectInterfaceType.NoExtraInterface
        Me.CtlPPPImager1.Units = EnumUnitsName.Pixels
        Me.CtlPPPImager1.VScroll_Value = 0
        Me.CtlPPPImager1.XScroll = 0
        Me.CtlPPPImager1.YScroll = 0
        Me.CtlPPPImager1.Zoom = 100
        '
        'ShellTreeView1
        '
        Me.ShellTreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShellTreeView1.Location = New System.Drawing.Point(0, 22)
        Me.ShellTreeView1.Name = "ShellTreeView1"
        Me.ShellTreeView1.RootFolder = ""
        Me.ShellTreeView1.SelectedFolder = "C:\Documents and Settings\Veldaria A\שולחן העבודה"
        Me.ShellTreeView1.Size = New System.Drawing.Size(110, 144)
        Me.ShellTreeView1.TabIndex = 2
        '
        'SolmeBexPathSelect1
        '
        Me.SolmeBexPathSelect1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolmeBexPathSelect1.DirectSelect = True
        Me.SolmeBexPathSelect1.Location = New System.Drawing.Point(0, 0)
        Me.SolmeBexPathSelect1.Name = "SolmeBexPathSelect1"
        Me.SolmeBexPathSelect1.Path = "C:\"
        Me.SolmeBexPathSelect1.SelectMode = TelviNix.SolmeBexPathSelect.PathSelectMode.DirectorySelect
        Me.SolmeBexPathSelect1.Size = New System.Drawing.Size(110, 25)
        Me.SolmeBexPathSelect1.TabIndex = 1
        '
        'SolmeBexThumbMultiView1
        '
        Me.SolmeBexThumbMultiView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolmeBexThumbMultiView1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.SolmeBexThumbMultiView1.BGColor = System.Drawing.SystemColors.ButtonFace
        Me.SolmeBexThumbMultiView1.ControlViewStyle = TelviNix.SolmeBexThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
        Me.SolmeBexThumbMultiView1.Location = New System.Drawing.Point(3, 3)
        Me.SolmeBexThumbMultiView1.Name = "SolmeBexThumbMultiView1"
        Me.SolmeBexThumbMultiView1.SelectedFile = ""
        Me.SolmeBexThumbMultiView1.SelectedIndex = 0
        Me.SolmeBexThumbMultiView1.Size = New System.Drawing.Size(268, 160)
        Me.SolmeBexThumbMultiView1.TabIndex = 0
        '
        'CtlTexturePatternBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "CtlTexturePatternBrowser"
        Me.Size = New System.Drawing.Size(397, 355)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.TrackBar_OffY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TrackBar_OffX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SolmeBexThumbMultiView1 As TelviNix.SolmeBexThumbMultiView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBtnOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnCreateNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents SolmeBexPathSelect1 As TelviNix.SolmeBexPathSelect
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnSmallThumb As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnMediumThumb As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnLargeThumb As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnShowTree As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents CtlPPPImager1 As TelviNix.CtlPPPImager
    Friend WithEvents CtlZoomY As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents CtlZoomX As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents CtlAngle As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents TrackBar_OffY As System.Windows.Forms.TrackBar
    Friend WithEvents TrackBar_OffX As System.Windows.Forms.TrackBar
    Friend WithEvents ChkFlipV As System.Windows.Forms.CheckBox
    Friend WithEvents ChkFlipH As System.Windows.Forms.CheckBox
    Friend WithEvents ChkInvert As System.Windows.Forms.CheckBox
    Friend WithEvents CtlDepth As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents Ctlintensity As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents TimerStablePreivewSelected As System.Windows.Forms.Timer
    Friend WithEvents ShellTreeView1 As TelviNix.CtlGRTree
    Friend WithEvents CtlZoom As TelviNix.SolmeBexPopupCombSlider

End Class
