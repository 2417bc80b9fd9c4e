<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlLayersManage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtlLayersManage))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBtnNewLayer = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnCloneLayer = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnDeleteLayer = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnItemInfo = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnMergeLayers = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnAddAlphaMask = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnDelLayerMask = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnGroupObjects = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnUngroupObjects = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnMoveToBottom = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnMoveDown = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnMoveUp = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnMoveToTop = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnNewLayer1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.MenuNewLayerFromImageFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNewLayerFromImageStockToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNewLayerNewEmptyLayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuNewLayerCustomizedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.Timer_RefreshAllLayersProperties = New System.Windows.Forms.Timer(Me.components)
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.PanleLayersList = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CtlEditCurvesSet1 = New TelviNix.CtlEditCurvesSet()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.CtlEffectsPanel1 = New TelviNix.CtlEffectsPanel()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GBAlphaMaskMisc1 = New System.Windows.Forms.GroupBox()
        Me.LblCreateNewLayerMask = New System.Windows.Forms.Label()
        Me.LblLayerHasNoMask = New System.Windows.Forms.Label()
        Me.CmbAlphaMaskRenderTiming = New System.Windows.Forms.ComboBox()
        Me.GBLayerMisc1 = New System.Windows.Forms.GroupBox()
        Me.LblLayerType = New System.Windows.Forms.Label()
        Me.ChkLinkToStylePicker = New System.Windows.Forms.CheckBox()
        Me.CmbClipingsRenderTiming = New System.Windows.Forms.ComboBox()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GBAlphaMaskMisc1.SuspendLayout()
        Me.GBLayerMisc1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnNewLayer1, Me.TSBtnNewLayer, Me.TSBtnCloneLayer, Me.TSBtnDeleteLayer, Me.TSBtnItemInfo, Me.TSBtnMergeLayers, Me.ToolStripSeparator2, Me.TSBtnAddAlphaMask, Me.TSBtnDelLayerMask, Me.ToolStripSeparator1, Me.TSBtnGroupObjects, Me.TSBtnUngroupObjects, Me.ToolStripSeparator3, Me.TSBtnMoveToBottom, Me.TSBtnMoveDown, Me.TSBtnMoveUp, Me.TSBtnMoveToTop})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(428, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSBtnNewLayer
        '
        Me.TSBtnNewLayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnNewLayer.Image = CType(resources.GetObject("TSBtnNewLayer.Image"), System.Drawing.Image)
        Me.TSBtnNewLayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnNewLayer.Name = "TSBtnNewLayer"
        Me.TSBtnNewLayer.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnNewLayer.Text = "New Layer"
        Me.TSBtnNewLayer.Visible = False
        '
        'TSBtnCloneLayer
        '
        Me.TSBtnCloneLayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnCloneLayer.Image = CType(resources.GetObject("TSBtnCloneLayer.Image"), System.Drawing.Image)
        Me.TSBtnCloneLayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnCloneLayer.Name = "TSBtnCloneLayer"
        Me.TSBtnCloneLayer.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnCloneLayer.Text = "Clone Layer(s)"
        '
        'TSBtnDeleteLayer
        '
        Me.TSBtnDeleteLayer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnDeleteLayer.Image = CType(resources.GetObject("TSBtnDeleteLayer.Image"), System.Drawing.Image)
        Me.TSBtnDeleteLayer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnDeleteLayer.Name = "TSBtnDeleteLayer"
        Me.TSBtnDeleteLayer.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnDeleteLayer.Text = "Delete Layer(s)"
        '
        'TSBtnItemInfo
        '
        Me.TSBtnItemInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnItemInfo.Image = CType(resources.GetObject("TSBtnItemInfo.Image"), System.Drawing.Image)
        Me.TSBtnItemInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnItemInfo.Name = "TSBtnItemInfo"
        Me.TSBtnItemInfo.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnItemInfo.Text = "Item Info..."
        '
        'TSBtnMergeLayers
        '
        Me.TSBtnMergeLayers.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnMergeLayers.Image = CType(resources.GetObject("TSBtnMergeLayers.Image"), System.Drawing.Image)
        Me.TSBtnMergeLayers.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnMergeLayers.Name = "TSBtnMergeLayers"
        Me.TSBtnMergeLayers.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnMergeLayers.Text = "Merge/Flat Layer(s)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'TSBtnAddAlphaMask
        '
        Me.TSBtnAddAlphaMask.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnAddAlphaMask.Image = CType(resources.GetObject("TSBtnAddAlphaMask.Image"), System.Drawing.Image)
        Me.TSBtnAddAlphaMask.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnAddAlphaMask.Name = "TSBtnAddAlphaMask"
        Me.TSBtnAddAlphaMask.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnAddAlphaMask.Text = "Add Mask to Layer(s)"
        '
        'TSBtnDelLayerMask
        '
        Me.TSBtnDelLayerMask.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnDelLayerMask.Image = CType(resources.GetObject("TSBtnDelLayerMask.Image"), System.Drawing.Image)
        Me.TSBtnDelLayerMask.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnDelLayerMask.Name = "TSBtnDelLayerMask"
        Me.TSBtnDelLayerMask.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnDelLayerMask.Text = "Delete Layer(s) Mask"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'TSBtnGroupObjects
        '
        Me.TSBtnGroupObjects.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnGroupObjects.Image = CType(resources.GetObject("TSBtnGroupObjects.Image"), System.Drawing.Image)
        Me.TSBtnGroupObjects.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnGroupObjects.Name = "TSBtnGroupObjects"
        Me.TSBtnGroupObjects.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnGroupObjects.Text = "Group Selected Layers and Objects"
        '
        'TSBtnUngroupObjects
        '
        Me.TSBtnUngroupObjects.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnUngroupObjects.Image = CType(resources.GetObject("TSBtnUngroupObjects.Image"), System.Drawing.Image)
        Me.TSBtnUngroupObjects.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnUngroupObjects.Name = "TSBtnUngroupObjects"
        Me.TSBtnUngroupObjects.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnUngroupObjects.Text = "Ungroup Selected Layers and Objects"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'TSBtnMoveToBottom
        '
        Me.TSBtnMoveToBottom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnMoveToBottom.Image = CType(resources.GetObject("TSBtnMoveToBottom.Image"), System.Drawing.Image)
        Me.TSBtnMoveToBottom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnMoveToBottom.Name = "TSBtnMoveToBottom"
        Me.TSBtnMoveToBottom.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnMoveToBottom.Text = "Move Bottom"
        '
        'TSBtnMoveDown
        '
        Me.TSBtnMoveDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnMoveDown.Image = CType(resources.GetObject("TSBtnMoveDown.Image"), System.Drawing.Image)
        Me.TSBtnMoveDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnMoveDown.Name = "TSBtnMoveDown"
        Me.TSBtnMoveDown.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnMoveDown.Text = "Move Down"
        '
        'TSBtnMoveUp
        '
        Me.TSBtnMoveUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnMoveUp.Image = CType(resources.GetObject("TSBtnMoveUp.Image"), System.Drawing.Image)
        Me.TSBtnMoveUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnMoveUp.Name = "TSBtnMoveUp"
        Me.TSBtnMoveUp.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnMoveUp.Text = "Move Up"
        Me.TSBtnMoveUp.ToolTipText = "Move Up"
        '
        'TSBtnMoveToTop
        '
        Me.TSBtnMoveToTop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnMoveToTop.Image = CType(resources.GetObject("TSBtnMoveToTop.Image"), System.Drawing.Image)
        Me.TSBtnMoveToTop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnMoveToTop.Name = "TSBtnMoveToTop"
        Me.TSBtnMoveToTop.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnMoveToTop.Text = "Move Top"
        '
        'TSBtnNewLayer1
        '
        Me.TSBtnNewLayer1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnNewLayer1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuNewLayerFromImageFileToolStripMenuItem, Me.MenuNewLayerFromImageStockToolStripMenuItem, Me.MenuNewLayerNewEmptyLayerToolStripMenuItem, Me.MenuNewLayerCustomizedToolStripMenuItem})
        Me.TSBtnNewLayer1.Image = CType(My.Resources.Resources._New, System.Drawing.Image)
        Me.TSBtnNewLayer1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnNewLayer1.Name = "TSBtnNewLayer1"
        Me.TSBtnNewLayer1.Size = New System.Drawing.Size(29, 22)
        Me.TSBtnNewLayer1.Text = "New Layer"
        '
        'MenuNewLayerFromImageFileToolStripMenuItem
        '
        Me.MenuNewLayerFromImageFileToolStripMenuItem.Name = "MenuNewLayerFromImageFileToolStripMenuItem"
        Me.MenuNewLayerFromImageFileToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.MenuNewLayerFromImageFileToolStripMenuItem.Text = "From Image File..."
        '
        'MenuNewLayerFromImageStockToolStripMenuItem
        '
        Me.MenuNewLayerFromImageStockToolStripMenuItem.Name = "MenuNewLayerFromImageStockToolStripMenuItem"
        Me.MenuNewLayerFromImageStockToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.MenuNewLayerFromImageStockToolStripMenuItem.Text = "From Free Image Stock..."
        '
        'MenuNewLayerNewEmptyLayerToolStripMenuItem
        '
        Me.MenuNewLayerNewEmptyLayerToolStripMenuItem.Name = "MenuNewLayerNewEmptyLayerToolStripMenuItem"
        Me.MenuNewLayerNewEmptyLayerToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.MenuNewLayerNewEmptyLayerToolStripMenuItem.Text = "New Empty Layer"
        '
        'MenuNewLayerCustomizedToolStripMenuItem
        '
        Me.MenuNewLayerCustomizedToolStripMenuItem.Name = "MenuNewLayerCustomizedToolStripMenuItem"
        Me.MenuNewLayerCustomizedToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.MenuNewLayerCustomizedToolStripMenuItem.Text = "Custom..."
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Properties")
        Me.ImageList1.Images.SetKeyName(1, "Effects")
        Me.ImageList1.Images.SetKeyName(2, "Curves")
        '
        'Timer_RefreshAllLayersProperties
        '
        Me.Timer_RefreshAllLayersProperties.Interval = 10
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.PanleLayersList)
        Me.SplitContainer1.Panel1MinSize = 50
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabControl1)
        Me.SplitContainer1.Panel2MinSize = 50
        Me.SplitContainer1.Size = New System.Drawing.Size(428, 332)
        Me.SplitContainer1.SplitterDistance = 122
        Me.SplitContainer1.TabIndex = 2
        '
        'PanleLayersList
        '
        Me.PanleLayersList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanleLayersList.AutoScroll = True
        Me.PanleLayersList.Location = New System.Drawing.Point(3, 3)
        Me.PanleLayersList.Name = "PanleLayersList"
        Me.PanleLayersList.Size = New System.Drawing.Size(422, 114)
        Me.PanleLayersList.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(428, 206)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.CtlEditCurvesSet1)
        Me.TabPage1.ImageKey = "Curves"
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(420, 179)
        Me.TabPage1.TabIndex = 2
        Me.TabPage1.Text = "Curves"
        '
        'CtlEditCurvesSet1
        '
        Me.CtlEditCurvesSet1.EnableCurvesSet = False
        Me.CtlEditCurvesSet1.GraphSplitterValue = 65
        Me.CtlEditCurvesSet1.Location = New System.Drawing.Point(0, 0)
        Me.CtlEditCurvesSet1.Name = "CtlEditCurvesSet1"
        Me.CtlEditCurvesSet1.SaveInputBoxModeMode = "True"
        Me.CtlEditCurvesSet1.ShowBackCancelButton = False
        Me.CtlEditCurvesSet1.ShowBtnCurveName = True
        Me.CtlEditCurvesSet1.ShowBtnInputCH = True
        Me.CtlEditCurvesSet1.ShowBtnOutputCH = True
        Me.CtlEditCurvesSet1.ShowEnableCurveSetBox = True
        Me.CtlEditCurvesSet1.ShowLoadCurvesSetButton = True
        Me.CtlEditCurvesSet1.ShowMenuCurveRenderMode = True
        Me.CtlEditCurvesSet1.ShowSaveCurvesSetButton = True
        Me.CtlEditCurvesSet1.Size = New System.Drawing.Size(396, 163)
        Me.CtlEditCurvesSet1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.AutoScroll = True
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.CtlEffectsPanel1)
        Me.TabPage2.ImageKey = "Effects"
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(420, 179)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Effects"
        '
        'CtlEffectsPanel1
        '
        Me.CtlEffectsPanel1.AutoScroll = True
        Me.CtlEffectsPanel1.Bevel_Enabled = False
        Me.CtlEffectsPanel1.ChkInnerShadow_Enabled = False
        Me.CtlEffectsPanel1.ChkOutline_Enabled = False
        Me.CtlEffectsPanel1.Deep3D_Enabled = False
        Me.CtlEffectsPanel1.Emboos_Enabled = False
        Me.CtlEffectsPanel1.Glow_Enabled = False
        Me.CtlEffectsPanel1.Inline_Enabled = False
        Me.CtlEffectsPanel1.InnerGlow_Enabled = False
        Me.CtlEffectsPanel1.Location = New System.Drawing.Point(3, 3)
        Me.CtlEffectsPanel1.Name = "CtlEffectsPanel1"
        Me.CtlEffectsPanel1.Paint_Enabled = False
        Me.CtlEffectsPanel1.Perspective_Enabled = False
        Me.CtlEffectsPanel1.Shadow_Enabled = False
        Me.CtlEffectsPanel1.Size = New System.Drawing.Size(203, 83)
        Me.CtlEffectsPanel1.TabIndex = 1
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GBAlphaMaskMisc1)
        Me.TabPage3.Controls.Add(Me.GBLayerMisc1)
        Me.TabPage3.ImageKey = "Properties"
        Me.TabPage3.Location = New System.Drawing.Point(4, 23)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(420, 179)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "Misc."
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GBAlphaMaskMisc1
        '
        Me.GBAlphaMaskMisc1.Controls.Add(Me.LblCreateNewLayerMask)
        Me.GBAlphaMaskMisc1.Controls.Add(Me.LblLayerHasNoMask)
        Me.GBAlphaMaskMisc1.Controls.Add(Me.CmbAlphaMaskRenderTiming)
        Me.GBAlphaMaskMisc1.Location = New System.Drawing.Point(20, 14)
        Me.GBAlphaMaskMisc1.Name = "GBAlphaMaskMisc1"
        Me.GBAlphaMaskMisc1.Size = New System.Drawing.Size(269, 142)
        Me.GBAlphaMaskMisc1.TabIndex = 1
        Me.GBAlphaMaskMisc1.TabStop = False
        Me.GBAlphaMaskMisc1.Text = "Alpha Mask"
        '
        'LblCreateNewLayerMask
        '
        Me.LblCreateNewLayerMask.AutoSize = True
        Me.LblCreateNewLayerMask.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblCreateNewLayerMask.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LblCreateNewLayerMask.ForeColor = System.Drawing.Color.Blue
        Me.LblCreateNewLayerMask.Location = New System.Drawing.Point(15, 52)
        Me.LblCreateNewLayerMask.Name = "LblCreateNewLayerMask"
        Me.LblCreateNewLayerMask.Size = New System.Drawing.Size(187, 17)
        Me.LblCreateNewLayerMask.TabIndex = 12
        Me.LblCreateNewLayerMask.Text = "Click to create new mask"
        '
        'LblLayerHasNoMask
        '
        Me.LblLayerHasNoMask.AutoSize = True
        Me.LblLayerHasNoMask.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LblLayerHasNoMask.Location = New System.Drawing.Point(15, 27)
        Me.LblLayerHasNoMask.Name = "LblLayerHasNoMask"
        Me.LblLayerHasNoMask.Size = New System.Drawing.Size(145, 17)
        Me.LblLayerHasNoMask.TabIndex = 11
        Me.LblLayerHasNoMask.Text = "Layer has no mask"
        '
        'CmbAlphaMaskRenderTiming
        '
        Me.CmbAlphaMaskRenderTiming.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbAlphaMaskRenderTiming.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbAlphaMaskRenderTiming.FormattingEnabled = True
        Me.CmbAlphaMaskRenderTiming.Items.AddRange(New Object() {"Render Alpha Mask Before Effects", "Render Alpha Mask After Effects"})
        Me.CmbAlphaMaskRenderTiming.Location = New System.Drawing.Point(18, 32)
        Me.CmbAlphaMaskRenderTiming.Name = "CmbAlphaMaskRenderTiming"
        Me.CmbAlphaMaskRenderTiming.Size = New System.Drawing.Size(230, 21)
        Me.CmbAlphaMaskRenderTiming.TabIndex = 9
        '
        'GBLayerMisc1
        '
        Me.GBLayerMisc1.Controls.Add(Me.LblLayerType)
        Me.GBLayerMisc1.Controls.Add(Me.ChkLinkToStylePicker)
        Me.GBLayerMisc1.Controls.Add(Me.CmbClipingsRenderTiming)
        Me.GBLayerMisc1.Location = New System.Drawing.Point(20, 61)
        Me.GBLayerMisc1.Name = "GBLayerMisc1"
        Me.GBLayerMisc1.Size = New System.Drawing.Size(152, 109)
        Me.GBLayerMisc1.TabIndex = 0
        Me.GBLayerMisc1.TabStop = False
        Me.GBLayerMisc1.Text = "Layer"
        '
        'LblLayerType
        '
        Me.LblLayerType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblLayerType.Location = New System.Drawing.Point(18, 23)
        Me.LblLayerType.Name = "LblLayerType"
        Me.LblLayerType.Size = New System.Drawing.Size(113, 13)
        Me.LblLayerType.TabIndex = 12
        Me.LblLayerType.Text = "LblLayerType"
        '
        'ChkLinkToStylePicker
        '
        Me.ChkLinkToStylePicker.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkLinkToStylePicker.Location = New System.Drawing.Point(20, 45)
        Me.ChkLinkToStylePicker.Name = "ChkLinkToStylePicker"
        Me.ChkLinkToStylePicker.Size = New System.Drawing.Size(119, 19)
        Me.ChkLinkToStylePicker.TabIndex = 10
        Me.ChkLinkToStylePicker.Text = "Link to Style Picker"
        Me.ChkLinkToStylePicker.UseVisualStyleBackColor = True
        '
        'CmbClipingsRenderTiming
        '
        Me.CmbClipingsRenderTiming.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbClipingsRenderTiming.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbClipingsRenderTiming.FormattingEnabled = True
        Me.CmbClipingsRenderTiming.Items.AddRange(New Object() {"Render Clippings Before Effects", "Render Clippings After Effects"})
        Me.CmbClipingsRenderTiming.Location = New System.Drawing.Point(18, 74)
        Me.CmbClipingsRenderTiming.Name = "CmbClipingsRenderTiming"
        Me.CmbClipingsRenderTiming.Size = New System.Drawing.Size(113, 21)
        Me.CmbClipingsRenderTiming.TabIndex = 11
        '
        'CtlLayersManage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.MinimumSize = New System.Drawing.Size(50, 100)
        Me.Name = "CtlLayersManage"
        Me.Size = New System.Drawing.Size(428, 357)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.GBAlphaMaskMisc1.ResumeLayout(False)
        Me.GBAlphaMaskMisc1.PerformLayout()
        Me.GBLayerMisc1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PanleLayersList As System.Windows.Forms.Panel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBtnNewLayer As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnCloneLayer As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnDeleteLayer As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnItemInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnMergeLayers As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Timer_RefreshAllLayersProperties As System.Windows.Forms.Timer
    Friend WithEvents TSBtnMoveToBottom As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnMoveDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnMoveUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnMoveToTop As System.Windows.Forms.ToolStripButton
    Friend WithEvents CtlEditCurvesSet1 As TelviNix.CtlEditCurvesSet
    Friend WithEvents CtlEffectsPanel1 As TelviNix.CtlEffectsPanel
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GBLayerMisc1 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkLinkToStylePicker As System.Windows.Forms.CheckBox
    Friend WithEvents CmbClipingsRenderTiming As System.Windows.Forms.ComboBox
    Friend WithEvents CmbAlphaMaskRenderTiming As System.Windows.Forms.ComboBox
    Friend WithEvents GBAlphaMaskMisc1 As System.Windows.Forms.GroupBox
    Friend WithEvents LblLayerType As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnAddAlphaMask As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnDelLayerMask As System.Windows.Forms.ToolStripButton
    Friend WithEvents LblCreateNewLayerMask As System.Windows.Forms.Label
    Friend WithEvents LblLayerHasNoMask As System.Windows.Forms.Label
    Friend WithEvents TSBtnGroupObjects As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnUngroupObjects As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnNewLayer1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MenuNewLayerFromImageFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuNewLayerFromImageStockToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuNewLayerNewEmptyLayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuNewLayerCustomizedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CtlAlphaMaskStylePicker1 As TelviNix.CtlStylePicker

End Class
