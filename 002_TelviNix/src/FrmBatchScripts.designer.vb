<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBatchScripts
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBatchScripts))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TSScriptsList = New System.Windows.Forms.ToolStrip()
        Me.TSBtnAddScriptFile = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnRemoveScriptFile = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnMoveUpScriptFile = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnMoveDownScriptFile = New System.Windows.Forms.ToolStripButton()
        Me.LBSctipts = New System.Windows.Forms.ListBox()
        Me.LVScripstList = New System.Windows.Forms.ListView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SplitPanelSettings = New System.Windows.Forms.SplitContainer()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TSImageFilesList = New System.Windows.Forms.ToolStrip()
        Me.TSBtnAddImageFiles = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnRemoveImageFiles = New System.Windows.Forms.ToolStripButton()
        Me.LVImageFilesList = New System.Windows.Forms.ListView()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ImgListScriptsList = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgListImagesList = New System.Windows.Forms.ImageList(Me.components)
        Me.GBOutput = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CmbOutputFormat = New System.Windows.Forms.ComboBox()
        Me.SolmeBexOutputPath = New TelviNix.SolmeBexPathSelect()
        Me.GBExecuteBatch = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PanelPreviewImage = New System.Windows.Forms.Panel()
        Me.LblStatus = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtErrLog = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.BtnCancel = New TelviNix.SolmeBexCancelBtn()
        Me.BtnHelp = New TelviNix.SolmeBexHelpBtn()
        Me.BtnOK = New TelviNix.SolmeBexOKBtn()
        Me.BtnStopBatch = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.TSScriptsList.SuspendLayout()
        CType(Me.SplitPanelSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitPanelSettings.Panel1.SuspendLayout()
        Me.SplitPanelSettings.Panel2.SuspendLayout()
        Me.SplitPanelSettings.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TSImageFilesList.SuspendLayout()
        Me.GBOutput.SuspendLayout()
        Me.GBExecuteBatch.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TSScriptsList)
        Me.GroupBox1.Controls.Add(Me.LBSctipts)
        Me.GroupBox1.Controls.Add(Me.LVScripstList)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(297, 723)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Command Script(s) List"
        '
        'TSScriptsList
        '
        Me.TSScriptsList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TSScriptsList.Dock = System.Windows.Forms.DockStyle.None
        Me.TSScriptsList.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TSScriptsList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnAddScriptFile, Me.TSBtnRemoveScriptFile, Me.ToolStripSeparator1, Me.TSBtnMoveUpScriptFile, Me.TSBtnMoveDownScriptFile})
        Me.TSScriptsList.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.TSScriptsList.Location = New System.Drawing.Point(249, 57)
        Me.TSScriptsList.Name = "TSScriptsList"
        Me.TSScriptsList.Size = New System.Drawing.Size(24, 100)
        Me.TSScriptsList.TabIndex = 2
        Me.TSScriptsList.Text = "ToolStrip1"
        '
        'TSBtnAddScriptFile
        '
        Me.TSBtnAddScriptFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnAddScriptFile.Image = CType(resources.GetObject("TSBtnAddScriptFile.Image"), System.Drawing.Image)
        Me.TSBtnAddScriptFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnAddScriptFile.Name = "TSBtnAddScriptFile"
        Me.TSBtnAddScriptFile.Size = New System.Drawing.Size(22, 20)
        Me.TSBtnAddScriptFile.Text = "Add Script(s) File"
        '
        'TSBtnRemoveScriptFile
        '
        Me.TSBtnRemoveScriptFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnRemoveScriptFile.Image = CType(resources.GetObject("TSBtnRemoveScriptFile.Image"), System.Drawing.Image)
        Me.TSBtnRemoveScriptFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnRemoveScriptFile.Name = "TSBtnRemoveScriptFile"
        Me.TSBtnRemoveScriptFile.Size = New System.Drawing.Size(22, 20)
        Me.TSBtnRemoveScriptFile.Text = "Remove Script File"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(22, 6)
        '
        'TSBtnMoveUpScriptFile
        '
        Me.TSBtnMoveUpScriptFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnMoveUpScriptFile.Image = CType(resources.GetObject("TSBtnMoveUpScriptFile.Image"), System.Drawing.Image)
        Me.TSBtnMoveUpScriptFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnMoveUpScriptFile.Name = "TSBtnMoveUpScriptFile"
        Me.TSBtnMoveUpScriptFile.Size = New System.Drawing.Size(22, 20)
        Me.TSBtnMoveUpScriptFile.Text = "Move Up"
        '
        'TSBtnMoveDownScriptFile
        '
        Me.TSBtnMoveDownScriptFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnMoveDownScriptFile.Image = CType(resources.GetObject("TSBtnMoveDownScriptFile.Image"), System.Drawing.Image)
        Me.TSBtnMoveDownScriptFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnMoveDownScriptFile.Name = "TSBtnMoveDownScriptFile"
        Me.TSBtnMoveDownScriptFile.Size = New System.Drawing.Size(22, 20)
        Me.TSBtnMoveDownScriptFile.Text = "Move Down"
        '
        'LBSctipts
        '
        Me.LBSctipts.FormattingEnabled = True
        Me.LBSctipts.Location = New System.Drawing.Point(303, 375)
        Me.LBSctipts.Name = "LBSctipts"
        Me.LBSctipts.Size = New System.Drawing.Size(921, 212)
        Me.LBSctipts.TabIndex = 3
        '
        'LVScripstList
        '
        Me.LVScripstList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVScripstList.Location = New System.Drawing.Point(13, 57)
        Me.LVScripstList.MultiSelect = False
        Me.LVScripstList.Name = "LVScripstList"
        Me.LVScripstList.Size = New System.Drawing.Size(236, 648)
        Me.LVScripstList.TabIndex = 1
        Me.LVScripstList.UseCompatibleStateImageBehavior = False
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(10, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(278, 33)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Add the script(s) you wish to apply to the image files to this list (you can use " & _
    "your own recorded or use pre made scripts)"
        '
        'SplitPanelSettings
        '
        Me.SplitPanelSettings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitPanelSettings.Location = New System.Drawing.Point(7, 74)
        Me.SplitPanelSettings.Name = "SplitPanelSettings"
        '
        'SplitPanelSettings.Panel1
        '
        Me.SplitPanelSettings.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitPanelSettings.Panel2
        '
        Me.SplitPanelSettings.Panel2.Controls.Add(Me.GroupBox2)
        Me.SplitPanelSettings.Size = New System.Drawing.Size(1159, 723)
        Me.SplitPanelSettings.SplitterDistance = 297
        Me.SplitPanelSettings.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TSImageFilesList)
        Me.GroupBox2.Controls.Add(Me.LVImageFilesList)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(858, 723)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Image Files List"
        '
        'TSImageFilesList
        '
        Me.TSImageFilesList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TSImageFilesList.Dock = System.Windows.Forms.DockStyle.None
        Me.TSImageFilesList.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TSImageFilesList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnAddImageFiles, Me.TSBtnRemoveImageFiles})
        Me.TSImageFilesList.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.TSImageFilesList.Location = New System.Drawing.Point(816, 56)
        Me.TSImageFilesList.Name = "TSImageFilesList"
        Me.TSImageFilesList.Size = New System.Drawing.Size(24, 48)
        Me.TSImageFilesList.TabIndex = 3
        Me.TSImageFilesList.Text = "ToolStrip1"
        '
        'TSBtnAddImageFiles
        '
        Me.TSBtnAddImageFiles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnAddImageFiles.Image = CType(resources.GetObject("TSBtnAddImageFiles.Image"), System.Drawing.Image)
        Me.TSBtnAddImageFiles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnAddImageFiles.Name = "TSBtnAddImageFiles"
        Me.TSBtnAddImageFiles.Size = New System.Drawing.Size(22, 20)
        Me.TSBtnAddImageFiles.Text = "Add Image File(s)"
        '
        'TSBtnRemoveImageFiles
        '
        Me.TSBtnRemoveImageFiles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnRemoveImageFiles.Image = CType(resources.GetObject("TSBtnRemoveImageFiles.Image"), System.Drawing.Image)
        Me.TSBtnRemoveImageFiles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnRemoveImageFiles.Name = "TSBtnRemoveImageFiles"
        Me.TSBtnRemoveImageFiles.Size = New System.Drawing.Size(22, 20)
        Me.TSBtnRemoveImageFiles.Text = "Remove Image File(s)"
        '
        'LVImageFilesList
        '
        Me.LVImageFilesList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVImageFilesList.Location = New System.Drawing.Point(14, 57)
        Me.LVImageFilesList.Name = "LVImageFilesList"
        Me.LVImageFilesList.Size = New System.Drawing.Size(802, 648)
        Me.LVImageFilesList.TabIndex = 2
        Me.LVImageFilesList.UseCompatibleStateImageBehavior = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Location = New System.Drawing.Point(11, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(279, 33)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Add the image files you wish to apply the script for to this list (You can direct" & _
    "ly drag files from Windows Explorer to this list or use the Add Files button)"
        '
        'ImgListScriptsList
        '
        Me.ImgListScriptsList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgListScriptsList.ImageSize = New System.Drawing.Size(100, 100)
        Me.ImgListScriptsList.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImgListImagesList
        '
        Me.ImgListImagesList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgListImagesList.ImageSize = New System.Drawing.Size(100, 100)
        Me.ImgListImagesList.TransparentColor = System.Drawing.Color.Transparent
        '
        'GBOutput
        '
        Me.GBOutput.Controls.Add(Me.Label4)
        Me.GBOutput.Controls.Add(Me.Label3)
        Me.GBOutput.Controls.Add(Me.CmbOutputFormat)
        Me.GBOutput.Controls.Add(Me.SolmeBexOutputPath)
        Me.GBOutput.Location = New System.Drawing.Point(7, 2)
        Me.GBOutput.Name = "GBOutput"
        Me.GBOutput.Size = New System.Drawing.Size(1157, 68)
        Me.GBOutput.TabIndex = 2
        Me.GBOutput.TabStop = False
        Me.GBOutput.Text = "Script Output Directory"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(495, 29)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Output File Format:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Output Directory:"
        '
        'CmbOutputFormat
        '
        Me.CmbOutputFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbOutputFormat.FormattingEnabled = True
        Me.CmbOutputFormat.Items.AddRange(New Object() {"Same as Input", "*.fpos (Photo Pos Pro Image)", "*.jpg (Jpeg Image)", "*.png (PNG Image)", "*.gif (Gif Image)", "*.tif (Tiff Image)", "*.bmp (Windows Bitmap Image)"})
        Me.CmbOutputFormat.Location = New System.Drawing.Point(593, 26)
        Me.CmbOutputFormat.Name = "CmbOutputFormat"
        Me.CmbOutputFormat.Size = New System.Drawing.Size(186, 21)
        Me.CmbOutputFormat.TabIndex = 1
        Me.CmbOutputFormat.Tag = ""
        '
        'SolmeBexOutputPath
        '
        Me.SolmeBexOutputPath.DirectSelect = True
        Me.SolmeBexOutputPath.Location = New System.Drawing.Point(103, 27)
        Me.SolmeBexOutputPath.Name = "SolmeBexOutputPath"
        Me.SolmeBexOutputPath.Path = "C:\"
        Me.SolmeBexOutputPath.SelectMode = TelviNix.SolmeBexPathSelect.PathSelectMode.DirectorySelect
        Me.SolmeBexOutputPath.Size = New System.Drawing.Size(366, 20)
        Me.SolmeBexOutputPath.TabIndex = 0
        '
        'GBExecuteBatch
        '
        Me.GBExecuteBatch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBExecuteBatch.Controls.Add(Me.GroupBox3)
        Me.GBExecuteBatch.Controls.Add(Me.LblStatus)
        Me.GBExecuteBatch.Controls.Add(Me.Label8)
        Me.GBExecuteBatch.Controls.Add(Me.TxtErrLog)
        Me.GBExecuteBatch.Controls.Add(Me.Label7)
        Me.GBExecuteBatch.Controls.Add(Me.Label6)
        Me.GBExecuteBatch.Controls.Add(Me.ProgressBar2)
        Me.GBExecuteBatch.Controls.Add(Me.Label5)
        Me.GBExecuteBatch.Controls.Add(Me.ProgressBar1)
        Me.GBExecuteBatch.Location = New System.Drawing.Point(226, 55)
        Me.GBExecuteBatch.Name = "GBExecuteBatch"
        Me.GBExecuteBatch.Size = New System.Drawing.Size(945, 488)
        Me.GBExecuteBatch.TabIndex = 32
        Me.GBExecuteBatch.TabStop = False
        Me.GBExecuteBatch.Text = "Executing Batch Script(s)"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PanelPreviewImage)
        Me.GroupBox3.Location = New System.Drawing.Point(110, 79)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(307, 228)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        '
        'PanelPreviewImage
        '
        Me.PanelPreviewImage.Location = New System.Drawing.Point(7, 12)
        Me.PanelPreviewImage.Name = "PanelPreviewImage"
        Me.PanelPreviewImage.Size = New System.Drawing.Size(291, 208)
        Me.PanelPreviewImage.TabIndex = 8
        '
        'LblStatus
        '
        Me.LblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblStatus.Location = New System.Drawing.Point(423, 86)
        Me.LblStatus.Name = "LblStatus"
        Me.LblStatus.Size = New System.Drawing.Size(499, 221)
        Me.LblStatus.TabIndex = 5
        Me.LblStatus.Text = "LblStatus"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(15, 317)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(64, 13)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Error(s) Log:"
        '
        'TxtErrLog
        '
        Me.TxtErrLog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtErrLog.Location = New System.Drawing.Point(110, 317)
        Me.TxtErrLog.Multiline = True
        Me.TxtErrLog.Name = "TxtErrLog"
        Me.TxtErrLog.ReadOnly = True
        Me.TxtErrLog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtErrLog.Size = New System.Drawing.Size(812, 146)
        Me.TxtErrLog.TabIndex = 6
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 86)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Status:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(15, 55)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Current Image:"
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar2.Location = New System.Drawing.Point(108, 52)
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(816, 21)
        Me.ProgressBar2.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(86, 13)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Over all process:"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(108, 24)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(816, 21)
        Me.ProgressBar1.TabIndex = 0
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Image = CType(resources.GetObject("BtnCancel.Image"), System.Drawing.Image)
        Me.BtnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCancel.Location = New System.Drawing.Point(1177, 37)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.SetAsAcceptAutomatically = "True"
        Me.BtnCancel.Size = New System.Drawing.Size(104, 24)
        Me.BtnCancel.TabIndex = 30
        Me.BtnCancel.Text = "  Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Image = CType(resources.GetObject("BtnHelp.Image"), System.Drawing.Image)
        Me.BtnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHelp.Location = New System.Drawing.Point(1253, 773)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(28, 24)
        Me.BtnHelp.TabIndex = 31
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Image = CType(resources.GetObject("BtnOK.Image"), System.Drawing.Image)
        Me.BtnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnOK.Location = New System.Drawing.Point(1177, 7)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.SetAsAcceptAutomatically = "True"
        Me.BtnOK.Size = New System.Drawing.Size(104, 24)
        Me.BtnOK.TabIndex = 29
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnStopBatch
        '
        Me.BtnStopBatch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnStopBatch.Image = CType(resources.GetObject("BtnStopBatch.Image"), System.Drawing.Image)
        Me.BtnStopBatch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnStopBatch.Location = New System.Drawing.Point(1177, 67)
        Me.BtnStopBatch.Name = "BtnStopBatch"
        Me.BtnStopBatch.Size = New System.Drawing.Size(104, 23)
        Me.BtnStopBatch.TabIndex = 33
        Me.BtnStopBatch.Text = "Stop"
        Me.BtnStopBatch.UseVisualStyleBackColor = True
        '
        'FrmBatchScripts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1288, 805)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnStopBatch)
        Me.Controls.Add(Me.GBExecuteBatch)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GBOutput)
        Me.Controls.Add(Me.SplitPanelSettings)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmBatchScripts"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "IC"
        Me.Text = "Batch & Script Operations"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TSScriptsList.ResumeLayout(False)
        Me.TSScriptsList.PerformLayout()
        Me.SplitPanelSettings.Panel1.ResumeLayout(False)
        Me.SplitPanelSettings.Panel2.ResumeLayout(False)
        CType(Me.SplitPanelSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitPanelSettings.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TSImageFilesList.ResumeLayout(False)
        Me.TSImageFilesList.PerformLayout()
        Me.GBOutput.ResumeLayout(False)
        Me.GBOutput.PerformLayout()
        Me.GBExecuteBatch.ResumeLayout(False)
        Me.GBExecuteBatch.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SplitPanelSettings As System.Windows.Forms.SplitContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LVScripstList As System.Windows.Forms.ListView
    Friend WithEvents ImgListScriptsList As System.Windows.Forms.ImageList
    Friend WithEvents TSScriptsList As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBtnAddScriptFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnRemoveScriptFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnMoveUpScriptFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnMoveDownScriptFile As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents LBSctipts As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LVImageFilesList As System.Windows.Forms.ListView
    Friend WithEvents ImgListImagesList As System.Windows.Forms.ImageList
    Friend WithEvents TSImageFilesList As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBtnAddImageFiles As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnRemoveImageFiles As System.Windows.Forms.ToolStripButton
    Friend WithEvents GBOutput As System.Windows.Forms.GroupBox
    Friend WithEvents SolmeBexOutputPath As TelviNix.SolmeBexPathSelect
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CmbOutputFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BtnCancel As TelviNix.SolmeBexCancelBtn
    Friend WithEvents BtnHelp As TelviNix.SolmeBexHelpBtn
    Friend WithEvents BtnOK As TelviNix.SolmeBexOKBtn
    Friend WithEvents GBExecuteBatch As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtErrLog As System.Windows.Forms.TextBox
    Friend WithEvents PanelPreviewImage As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnStopBatch As System.Windows.Forms.Button
End Class
