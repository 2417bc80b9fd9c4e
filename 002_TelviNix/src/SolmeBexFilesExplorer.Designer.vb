<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexFilesExplorer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SolmeBexFilesExplorer))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBtnOpenStyle = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnShowTree = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnSmallThumb = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnMediumThumb = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnLargeThumb = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnRefresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnDelete = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.BtnGetFromServer = New System.Windows.Forms.Button()
        Me.ShellTreeView1 = New TelviNix.CtlGRTree()
        Me.SolmeBexPathSelect1 = New TelviNix.SolmeBexPathSelect()
        Me.TreeViewPPPCloudDir = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SolmeBexThumbMultiView1 = New TelviNix.SolmeBexThumbMultiView()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnOpenStyle, Me.ToolStripSeparator4, Me.TSBtnShowTree, Me.ToolStripSeparator1, Me.TSBtnSmallThumb, Me.TSBtnMediumThumb, Me.TSBtnLargeThumb, Me.ToolStripSeparator2, Me.TSBtnRefresh, Me.ToolStripSeparator3, Me.TSBtnDelete})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(504, 27)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSBtnOpenStyle
        '
        Me.TSBtnOpenStyle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TSBtnOpenStyle.Image = My.Resources.Resources.Download
        Me.TSBtnOpenStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnOpenStyle.Name = "TSBtnOpenStyle"
        Me.TSBtnOpenStyle.Size = New System.Drawing.Size(81, 24)
        Me.TSBtnOpenStyle.Text = "Download"
        Me.TSBtnOpenStyle.ToolTipText = "Open Style"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 27)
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
        Me.TSBtnSmallThumb.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnSmallThumb.Image = CType(resources.GetObject("TSBtnSmallThumb.Image"), System.Drawing.Image)
        Me.TSBtnSmallThumb.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnSmallThumb.Name = "TSBtnSmallThumb"
        Me.TSBtnSmallThumb.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnSmallThumb.Text = "Small Thumbnails"
        '
        'TSBtnMediumThumb
        '
        Me.TSBtnMediumThumb.Checked = True
        Me.TSBtnMediumThumb.CheckState = System.Windows.Forms.CheckState.Checked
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
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 27)
        '
        'TSBtnDelete
        '
        Me.TSBtnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnDelete.Image = CType(resources.GetObject("TSBtnDelete.Image"), System.Drawing.Image)
        Me.TSBtnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnDelete.Name = "TSBtnDelete"
        Me.TSBtnDelete.Size = New System.Drawing.Size(23, 24)
        Me.TSBtnDelete.Text = "Delete"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 30)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnGetFromServer)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ShellTreeView1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.SolmeBexPathSelect1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeViewPPPCloudDir)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SolmeBexThumbMultiView1)
        Me.SplitContainer1.Size = New System.Drawing.Size(504, 258)
        Me.SplitContainer1.SplitterDistance = 150
        Me.SplitContainer1.TabIndex = 2
        '
        'BtnGetFromServer
        '
        Me.BtnGetFromServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnGetFromServer.FlatAppearance.BorderSize = 0
        Me.BtnGetFromServer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnGetFromServer.Image = My.Resources.Resources.Cloud
        Me.BtnGetFromServer.Location = New System.Drawing.Point(125, -2)
        Me.BtnGetFromServer.Name = "BtnGetFromServer"
        Me.BtnGetFromServer.Size = New System.Drawing.Size(25, 23)
        Me.BtnGetFromServer.TabIndex = 4
        Me.BtnGetFromServer.UseVisualStyleBackColor = True
        '
        'ShellTreeView1
        '
        Me.ShellTreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShellTreeView1.Location = New System.Drawing.Point(0, 22)
        Me.ShellTreeView1.Name = "ShellTreeView1"
        Me.ShellTreeView1.RootFolder = ""
        Me.ShellTreeView1.SelectedFolder = ""
        Me.ShellTreeView1.Size = New System.Drawing.Size(147, 233)
        Me.ShellTreeView1.TabIndex = 3
        Me.ShellTreeView1.Visible = False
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
        Me.SolmeBexPathSelect1.Size = New System.Drawing.Size(125, 21)
        Me.SolmeBexPathSelect1.TabIndex = 1
        '
        'TreeViewPPPCloudDir
        '
        Me.TreeViewPPPCloudDir.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TreeViewPPPCloudDir.ImageKey = "Folder-Closed.png"
        Me.TreeViewPPPCloudDir.ImageList = Me.ImageList1
        Me.TreeViewPPPCloudDir.Location = New System.Drawing.Point(0, 22)
        Me.TreeViewPPPCloudDir.Name = "TreeViewPPPCloudDir"
        Me.TreeViewPPPCloudDir.SelectedImageIndex = 0
        Me.TreeViewPPPCloudDir.Size = New System.Drawing.Size(147, 233)
        Me.TreeViewPPPCloudDir.TabIndex = 5
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Folder-Closed.png")
        Me.ImageList1.Images.SetKeyName(1, "Folder-Open.png")
        Me.ImageList1.Images.SetKeyName(2, "Cloud.png")
        Me.ImageList1.Images.SetKeyName(3, "Download.png")
        '
        'SolmeBexThumbMultiView1
        '
        Me.SolmeBexThumbMultiView1.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.SolmeBexThumbMultiView1.BGColor = System.Drawing.SystemColors.ButtonFace
        Me.SolmeBexThumbMultiView1.ControlViewStyle = TelviNix.SolmeBexThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
        Me.SolmeBexThumbMultiView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SolmeBexThumbMultiView1.DownloadMoreLink = "http://www.editor-downloads.example/FreeEditor_v3/cgi-bin/MainRouter1.aspx?NavigatationID=DownlodMoreStuff"
        Me.SolmeBexThumbMultiView1.EnableDownloadMore = True
        Me.SolmeBexThumbMultiView1.Location = New System.Drawing.Point(0, 0)
        Me.SolmeBexThumbMultiView1.Name = "SolmeBexThumbMultiView1"
        Me.SolmeBexThumbMultiView1.SelectedFile = ""
        Me.SolmeBexThumbMultiView1.SelectedIndex = 0
        Me.SolmeBexThumbMultiView1.Size = New System.Drawing.Size(350, 258)
        Me.SolmeBexThumbMultiView1.TabIndex = 0
        '
        'SolmeBexFilesExplorer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "SolmeBexFilesExplorer"
        Me.Size = New System.Drawing.Size(504, 288)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBtnOpenStyle As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnShowTree As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnSmallThumb As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnMediumThumb As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnLargeThumb As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SolmeBexPathSelect1 As TelviNix.SolmeBexPathSelect
    Friend WithEvents SolmeBexThumbMultiView1 As TelviNix.SolmeBexThumbMultiView
    Friend WithEvents ShellTreeView1 As TelviNix.CtlGRTree
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents BtnGetFromServer As System.Windows.Forms.Button
    Friend WithEvents TreeViewPPPCloudDir As System.Windows.Forms.TreeView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList

End Class
