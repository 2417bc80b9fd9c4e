<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlVistaPreviewDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtlVistaPreviewDialog))
        Me.ShellComboBox1 = New Jam.Shell.ShellComboBox()
        Me.ShellControlConnector1 = New Jam.Shell.ShellControlConnector()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ShellTreeView1 = New Jam.Shell.ShellTreeView()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.shellView = New Jam.Shell.ShellListView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CtlJPEGQuality = New TelviNix.CtlCombSilder()
        Me.PanelPreviewBGColor = New System.Windows.Forms.Panel()
        Me.CmbPreviewBG = New System.Windows.Forms.ComboBox()
        Me.LblPreviewBG = New System.Windows.Forms.Label()
        Me.SolmeBexThubmInfo1 = New TelviNix.SolmeBexThubmInfo()
        Me.SolmeBexThubmView1 = New TelviNix.SolmeBexThubmView()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.LblFileName = New System.Windows.Forms.Label()
        Me.TextBoxFileName = New System.Windows.Forms.TextBox()
        Me.filterCombo = New System.Windows.Forms.ComboBox()
        Me.LblFilesType = New System.Windows.Forms.Label()
        Me.openButton = New System.Windows.Forms.Button()
        Me.cancelButton = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBtnGoBack = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnGoForward = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnGoUp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnCreateNewDirectory = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSMenuViewMode = New System.Windows.Forms.ToolStripDropDownButton()
        Me.MenuViewList = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuViewDetails = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuViewSamllIcons = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuViewLargeIcons = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuViewThumbnails = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.ShellComboBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.ShellTreeView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.shellView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.PanelPreviewBGColor.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ShellComboBox1
        '
        Me.ShellComboBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShellComboBox1.BackColor = System.Drawing.SystemColors.Control
        Me.ShellComboBox1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ShellComboBox1.ForeColor = System.Drawing.SystemColors.MenuText
        Me.ShellComboBox1.FormattingEnabled = True
        Me.ShellComboBox1.Location = New System.Drawing.Point(168, 3)
        Me.ShellComboBox1.Name = "ShellComboBox1"
        Me.ShellComboBox1.SelectedPath = ""
        Me.ShellComboBox1.ShellControlConnector = Me.ShellControlConnector1
        Me.ShellComboBox1.ShowFullPath = True
        Me.ShellComboBox1.ShowRecycleBin = False
        Me.ShellComboBox1.Size = New System.Drawing.Size(771, 22)
        Me.ShellComboBox1.TabIndex = 0
        Me.ShellComboBox1.Tag = ""
        '
        'ShellControlConnector1
        '
        Me.ShellControlConnector1.Enabled = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 28)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ShellTreeView1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(942, 409)
        Me.SplitContainer1.SplitterDistance = 222
        Me.SplitContainer1.TabIndex = 1
        Me.SplitContainer1.Tag = ""
        '
        'ShellTreeView1
        '
        Me.ShellTreeView1.ChangeDelay = 500
        Me.ShellTreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ShellTreeView1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.ShellTreeView1.Location = New System.Drawing.Point(0, 0)
        Me.ShellTreeView1.Name = "ShellTreeView1"
        Me.ShellTreeView1.RootedAt = Jam.Shell.ShellFolder.Desktop
        Me.ShellTreeView1.RootedAtFileSystemFolder = ""
        Me.ShellTreeView1.SelectedPath = ""
        Me.ShellTreeView1.ShellControlConnector = Me.ShellControlConnector1
        Me.ShellTreeView1.ShowColorCompressed = System.Drawing.Color.Empty
        Me.ShellTreeView1.ShowColorEncrypted = System.Drawing.Color.Empty
        Me.ShellTreeView1.ShowRecycleBin = False
        Me.ShellTreeView1.Size = New System.Drawing.Size(222, 409)
        Me.ShellTreeView1.Sorted = True
        Me.ShellTreeView1.SpecialFolder = CType(17, Jam.Shell.ShellFolder)
        Me.ShellTreeView1.TabIndex = 0
        Me.ShellTreeView1.Tag = ""
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.shellView)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupBox1)
        Me.SplitContainer2.Size = New System.Drawing.Size(716, 409)
        Me.SplitContainer2.SplitterDistance = 495
        Me.SplitContainer2.TabIndex = 0
        Me.SplitContainer2.Tag = ""
        '
        'shellView
        '
        Me.shellView.AutoSizeColumn = -1
        Me.shellView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.shellView.Filter = ""
        Me.shellView.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.shellView.IsDropTarget = False
        Me.shellView.Location = New System.Drawing.Point(0, 0)
        Me.shellView.Name = "shellView"
        Me.shellView.Path = "C:\Documents and Settings\Sample User\שולחן העבודה\"
        Me.shellView.ShellControlConnector = Me.ShellControlConnector1
        Me.shellView.ShowColorCompressed = System.Drawing.Color.Empty
        Me.shellView.ShowColorEncrypted = System.Drawing.Color.Empty
        Me.shellView.ShowHidden = False
        Me.shellView.ShowRecycleBin = False
        Me.shellView.Size = New System.Drawing.Size(495, 409)
        Me.shellView.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.shellView.SpecialFolder = CType(16, Jam.Shell.ShellFolder)
        Me.shellView.TabIndex = 0
        Me.shellView.Tag = ""
        Me.shellView.ThumbnailBorderColor = System.Drawing.Color.LightGray
        Me.shellView.Thumbnails = True
        Me.shellView.ThumbnailSize = New System.Drawing.Size(96, 96)
        Me.shellView.UseCompatibleStateImageBehavior = False
        Me.shellView.ViewState = Jam.Shell.ViewState.Thumbnails
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.CtlJPEGQuality)
        Me.GroupBox1.Controls.Add(Me.PanelPreviewBGColor)
        Me.GroupBox1.Controls.Add(Me.SolmeBexThubmInfo1)
        Me.GroupBox1.Controls.Add(Me.SolmeBexThubmView1)
        Me.GroupBox1.Controls.Add(Me.ShapeContainer1)
        Me.GroupBox1.Location = New System.Drawing.Point(3, -5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(211, 414)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Tag = ""
        '
        'CtlJPEGQuality
        '
        Me.CtlJPEGQuality.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlJPEGQuality.CaptionText = "Quality:"
        Me.CtlJPEGQuality.CaptionVisible = True
        Me.CtlJPEGQuality.CaptionWidth = 45
        Me.CtlJPEGQuality.IconImage = Nothing
        Me.CtlJPEGQuality.iconimagealign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CtlJPEGQuality.Location = New System.Drawing.Point(15, 382)
        Me.CtlJPEGQuality.MaxValue = 100
        Me.CtlJPEGQuality.MinValue = 10
        Me.CtlJPEGQuality.Name = "CtlJPEGQuality"
        Me.CtlJPEGQuality.ResetButtonVisible = True
        Me.CtlJPEGQuality.Size = New System.Drawing.Size(181, 21)
        Me.CtlJPEGQuality.TabIndex = 4
        Me.CtlJPEGQuality.TextBoxHeight = 20
        Me.CtlJPEGQuality.TextBoxReadOnly = False
        Me.CtlJPEGQuality.TextBoxVisible = True
        Me.CtlJPEGQuality.TextBoxWidth = 30
        Me.CtlJPEGQuality.TimerStableValueInterval = 500
        Me.CtlJPEGQuality.Value = 80.0!
        '
        'PanelPreviewBGColor
        '
        Me.PanelPreviewBGColor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelPreviewBGColor.Controls.Add(Me.CmbPreviewBG)
        Me.PanelPreviewBGColor.Controls.Add(Me.LblPreviewBG)
        Me.PanelPreviewBGColor.Location = New System.Drawing.Point(15, 230)
        Me.PanelPreviewBGColor.Name = "PanelPreviewBGColor"
        Me.PanelPreviewBGColor.Size = New System.Drawing.Size(181, 100)
        Me.PanelPreviewBGColor.TabIndex = 3
        Me.PanelPreviewBGColor.Tag = ""
        Me.PanelPreviewBGColor.Visible = False
        '
        'CmbPreviewBG
        '
        Me.CmbPreviewBG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPreviewBG.FormattingEnabled = True
        Me.CmbPreviewBG.Items.AddRange(New Object() {"Transparent", "White", "Black"})
        Me.CmbPreviewBG.Location = New System.Drawing.Point(8, 21)
        Me.CmbPreviewBG.Name = "CmbPreviewBG"
        Me.CmbPreviewBG.Size = New System.Drawing.Size(121, 21)
        Me.CmbPreviewBG.TabIndex = 1
        Me.CmbPreviewBG.Tag = ""
        '
        'LblPreviewBG
        '
        Me.LblPreviewBG.AutoSize = True
        Me.LblPreviewBG.Location = New System.Drawing.Point(5, 4)
        Me.LblPreviewBG.Name = "LblPreviewBG"
        Me.LblPreviewBG.Size = New System.Drawing.Size(106, 13)
        Me.LblPreviewBG.TabIndex = 0
        Me.LblPreviewBG.Tag = ""
        Me.LblPreviewBG.Text = "Preview Background"
        '
        'SolmeBexThubmInfo1
        '
        Me.SolmeBexThubmInfo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolmeBexThubmInfo1.Location = New System.Drawing.Point(12, 218)
        Me.SolmeBexThubmInfo1.Name = "SolmeBexThubmInfo1"
        Me.SolmeBexThubmInfo1.Size = New System.Drawing.Size(190, 152)
        Me.SolmeBexThubmInfo1.TabIndex = 2
        Me.SolmeBexThubmInfo1.Tag = ""
        '
        'SolmeBexThubmView1
        '
        Me.SolmeBexThubmView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolmeBexThubmView1.BackColor = System.Drawing.SystemColors.Control
        Me.SolmeBexThubmView1.BGColor = System.Drawing.SystemColors.Control
        Me.SolmeBexThubmView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SolmeBexThubmView1.Location = New System.Drawing.Point(15, 19)
        Me.SolmeBexThubmView1.Name = "SolmeBexThubmView1"
        Me.SolmeBexThubmView1.PrviewImageBmp = Nothing
        Me.SolmeBexThubmView1.Size = New System.Drawing.Size(181, 188)
        Me.SolmeBexThubmView1.TabIndex = 0
        Me.SolmeBexThubmView1.Tag = ""
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(3, 16)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(205, 395)
        Me.ShapeContainer1.TabIndex = 1
        Me.ShapeContainer1.TabStop = False
        '
        'RectangleShape1
        '
        Me.RectangleShape1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RectangleShape1.BackColor = System.Drawing.Color.Gray
        Me.RectangleShape1.BackStyle = Microsoft.VisualBasic.PowerPacks.BackStyle.Opaque
        Me.RectangleShape1.BorderColor = System.Drawing.Color.Silver
        Me.RectangleShape1.Location = New System.Drawing.Point(17, 7)
        Me.RectangleShape1.Name = "RectangleShape1"
        Me.RectangleShape1.Size = New System.Drawing.Size(165, 153)
        '
        'LblFileName
        '
        Me.LblFileName.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblFileName.AutoSize = True
        Me.LblFileName.Location = New System.Drawing.Point(39, 446)
        Me.LblFileName.Name = "LblFileName"
        Me.LblFileName.Size = New System.Drawing.Size(55, 13)
        Me.LblFileName.TabIndex = 2
        Me.LblFileName.Tag = ""
        Me.LblFileName.Text = "File name:"
        '
        'TextBoxFileName
        '
        Me.TextBoxFileName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxFileName.BackColor = System.Drawing.Color.Black
        Me.TextBoxFileName.ForeColor = System.Drawing.Color.White
        Me.TextBoxFileName.Location = New System.Drawing.Point(102, 443)
        Me.TextBoxFileName.Name = "TextBoxFileName"
        Me.TextBoxFileName.Size = New System.Drawing.Size(756, 20)
        Me.TextBoxFileName.TabIndex = 3
        Me.TextBoxFileName.Tag = ""
        '
        'filterCombo
        '
        Me.filterCombo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.filterCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.filterCombo.FormattingEnabled = True
        Me.filterCombo.Location = New System.Drawing.Point(102, 470)
        Me.filterCombo.Name = "filterCombo"
        Me.filterCombo.Size = New System.Drawing.Size(756, 21)
        Me.filterCombo.TabIndex = 4
        Me.filterCombo.Tag = ""
        '
        'LblFilesType
        '
        Me.LblFilesType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblFilesType.AutoSize = True
        Me.LblFilesType.Location = New System.Drawing.Point(28, 473)
        Me.LblFilesType.Name = "LblFilesType"
        Me.LblFilesType.Size = New System.Drawing.Size(66, 13)
        Me.LblFilesType.TabIndex = 5
        Me.LblFilesType.Tag = ""
        Me.LblFilesType.Text = "Files of type:"
        '
        'openButton
        '
        Me.openButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.openButton.Location = New System.Drawing.Point(864, 443)
        Me.openButton.Name = "openButton"
        Me.openButton.Size = New System.Drawing.Size(75, 23)
        Me.openButton.TabIndex = 6
        Me.openButton.Tag = ""
        Me.openButton.Text = "Open"
        Me.openButton.UseVisualStyleBackColor = True
        '
        'cancelButton
        '
        Me.cancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cancelButton.Location = New System.Drawing.Point(864, 470)
        Me.cancelButton.Name = "cancelButton"
        Me.cancelButton.Size = New System.Drawing.Size(75, 23)
        Me.cancelButton.TabIndex = 7
        Me.cancelButton.Tag = ""
        Me.cancelButton.Text = "Cancel"
        Me.cancelButton.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnGoBack, Me.TSBtnGoForward, Me.TSBtnGoUp, Me.ToolStripSeparator1, Me.TSBtnCreateNewDirectory, Me.ToolStripSeparator2, Me.TSMenuViewMode})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 1)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(165, 25)
        Me.ToolStrip1.TabIndex = 8
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSBtnGoBack
        '
        Me.TSBtnGoBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnGoBack.Image = CType(resources.GetObject("TSBtnGoBack.Image"), System.Drawing.Image)
        Me.TSBtnGoBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnGoBack.Name = "TSBtnGoBack"
        Me.TSBtnGoBack.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnGoBack.Tag = ""
        Me.TSBtnGoBack.Text = "Go Back"
        '
        'TSBtnGoForward
        '
        Me.TSBtnGoForward.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnGoForward.Image = CType(resources.GetObject("TSBtnGoForward.Image"), System.Drawing.Image)
        Me.TSBtnGoForward.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnGoForward.Name = "TSBtnGoForward"
        Me.TSBtnGoForward.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnGoForward.Tag = ""
        Me.TSBtnGoForward.Text = "Go Forward"
        '
        'TSBtnGoUp
        '
        Me.TSBtnGoUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnGoUp.Image = CType(resources.GetObject("TSBtnGoUp.Image"), System.Drawing.Image)
        Me.TSBtnGoUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnGoUp.Name = "TSBtnGoUp"
        Me.TSBtnGoUp.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnGoUp.Tag = ""
        Me.TSBtnGoUp.Text = "Go Up"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator1.Tag = ""
        '
        'TSBtnCreateNewDirectory
        '
        Me.TSBtnCreateNewDirectory.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnCreateNewDirectory.Image = CType(resources.GetObject("TSBtnCreateNewDirectory.Image"), System.Drawing.Image)
        Me.TSBtnCreateNewDirectory.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnCreateNewDirectory.Name = "TSBtnCreateNewDirectory"
        Me.TSBtnCreateNewDirectory.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnCreateNewDirectory.Tag = ""
        Me.TSBtnCreateNewDirectory.Text = "Create New Folder"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        Me.ToolStripSeparator2.Tag = ""
        '
        'TSMenuViewMode
        '
        Me.TSMenuViewMode.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSMenuViewMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuViewList, Me.MenuViewDetails, Me.MenuViewSamllIcons, Me.MenuViewLargeIcons, Me.MenuViewThumbnails})
        Me.TSMenuViewMode.Image = My.Resources.Resources.View_Details
        Me.TSMenuViewMode.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSMenuViewMode.Name = "TSMenuViewMode"
        Me.TSMenuViewMode.Size = New System.Drawing.Size(29, 22)
        Me.TSMenuViewMode.Tag = ""
        Me.TSMenuViewMode.Text = "ToolStripDropDownButton1"
        '
        'MenuViewList
        '
        Me.MenuViewList.Image = My.Resources.Resources.View_List
        Me.MenuViewList.Name = "MenuViewList"
        Me.MenuViewList.Size = New System.Drawing.Size(130, 22)
        Me.MenuViewList.Tag = ""
        Me.MenuViewList.Text = "List"
        '
        'MenuViewDetails
        '
        Me.MenuViewDetails.Image = My.Resources.Resources.View_Details
        Me.MenuViewDetails.Name = "MenuViewDetails"
        Me.MenuViewDetails.Size = New System.Drawing.Size(130, 22)
        Me.MenuViewDetails.Tag = ""
        Me.MenuViewDetails.Text = "Details"
        '
        'MenuViewSamllIcons
        '
        Me.MenuViewSamllIcons.Image = My.Resources.Resources.View_Small_Icons
        Me.MenuViewSamllIcons.Name = "MenuViewSamllIcons"
        Me.MenuViewSamllIcons.Size = New System.Drawing.Size(130, 22)
        Me.MenuViewSamllIcons.Tag = ""
        Me.MenuViewSamllIcons.Text = "Small Icons"
        '
        'MenuViewLargeIcons
        '
        Me.MenuViewLargeIcons.Image = My.Resources.Resources.View_Large_Icons
        Me.MenuViewLargeIcons.Name = "MenuViewLargeIcons"
        Me.MenuViewLargeIcons.Size = New System.Drawing.Size(130, 22)
        Me.MenuViewLargeIcons.Tag = ""
        Me.MenuViewLargeIcons.Text = "Large Icons"
        '
        'MenuViewThumbnails
        '
        Me.MenuViewThumbnails.Image = My.Resources.Resources.Image_Page_Curl1
        Me.MenuViewThumbnails.Name = "MenuViewThumbnails"
        Me.MenuViewThumbnails.Size = New System.Drawing.Size(130, 22)
        Me.MenuViewThumbnails.Tag = ""
        Me.MenuViewThumbnails.Text = "Thumbnails"
        '
        'CtlVistaPreviewDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.cancelButton)
        Me.Controls.Add(Me.openButton)
        Me.Controls.Add(Me.LblFilesType)
        Me.Controls.Add(Me.filterCombo)
        Me.Controls.Add(Me.TextBoxFileName)
        Me.Controls.Add(Me.LblFileName)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ShellComboBox1)
        Me.Name = "CtlVistaPreviewDialog"
        Me.Size = New System.Drawing.Size(942, 497)
        Me.Tag = ""
        CType(Me.ShellComboBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.ShellTreeView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.shellView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.PanelPreviewBGColor.ResumeLayout(False)
        Me.PanelPreviewBGColor.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ShellComboBox1 As Jam.Shell.ShellComboBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents shellView As Jam.Shell.ShellListView
    Friend WithEvents ShellControlConnector1 As Jam.Shell.ShellControlConnector
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelPreviewBGColor As System.Windows.Forms.Panel
    Friend WithEvents CmbPreviewBG As System.Windows.Forms.ComboBox
    Friend WithEvents LblPreviewBG As System.Windows.Forms.Label
    Friend WithEvents SolmeBexThubmInfo1 As TelviNix.SolmeBexThubmInfo
    Friend WithEvents SolmeBexThubmView1 As TelviNix.SolmeBexThubmView
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents RectangleShape1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents LblFileName As System.Windows.Forms.Label
    Friend WithEvents TextBoxFileName As System.Windows.Forms.TextBox
    Friend WithEvents filterCombo As System.Windows.Forms.ComboBox
    Friend WithEvents LblFilesType As System.Windows.Forms.Label
    Friend WithEvents openButton As System.Windows.Forms.Button
    Friend WithEvents cancelButton As System.Windows.Forms.Button
    Friend WithEvents ShellTreeView1 As Jam.Shell.ShellTreeView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBtnGoBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnGoForward As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnGoUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnCreateNewDirectory As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSMenuViewMode As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents MenuViewList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuViewDetails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuViewSamllIcons As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuViewLargeIcons As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuViewThumbnails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CtlJPEGQuality As TelviNix.CtlCombSilder

End Class
