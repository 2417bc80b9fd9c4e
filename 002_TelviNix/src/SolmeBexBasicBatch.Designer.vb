<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexBasicBatch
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SolmeBexBasicBatch))
        Me.GBOutput = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CmbOutputFormat = New System.Windows.Forms.ComboBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GBFilesList = New System.Windows.Forms.GroupBox()
        Me.LVImageFilesList = New System.Windows.Forms.ListView()
        Me.GBParams = New System.Windows.Forms.GroupBox()
        Me.ImgListImagesList = New System.Windows.Forms.ImageList(Me.components)
        Me.GBExecuteBatch = New System.Windows.Forms.GroupBox()
        Me.BtnStopBatch = New System.Windows.Forms.Button()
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
        Me.SolmeBexOutputPath = New TelviNix.SolmeBexPathSelect()
        Me.GBOutput.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GBFilesList.SuspendLayout()
        Me.GBExecuteBatch.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBOutput
        '
        Me.GBOutput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBOutput.Controls.Add(Me.Label4)
        Me.GBOutput.Controls.Add(Me.Label3)
        Me.GBOutput.Controls.Add(Me.CmbOutputFormat)
        Me.GBOutput.Controls.Add(Me.SolmeBexOutputPath)
        Me.GBOutput.Location = New System.Drawing.Point(3, 513)
        Me.GBOutput.Name = "GBOutput"
        Me.GBOutput.Size = New System.Drawing.Size(895, 68)
        Me.GBOutput.TabIndex = 4
        Me.GBOutput.TabStop = False
        Me.GBOutput.Text = "Step 3 - Select Output Directory && File Format (The folder and file format for s" & _
            "aving the resized photos)"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.Location = New System.Drawing.Point(594, 29)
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
        Me.CmbOutputFormat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbOutputFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbOutputFormat.FormattingEnabled = True
        Me.CmbOutputFormat.Items.AddRange(New Object() {"Same as Input", "*.fpos (Photo Pos Pro Image)", "*.jpg (Jpeg Image)", "*.png (PNG Image)", "*.gif (Gif Image)", "*.tif (Tiff Image)", "*.bmp (Windows Bitmap Image)"})
        Me.CmbOutputFormat.Location = New System.Drawing.Point(692, 26)
        Me.CmbOutputFormat.Name = "CmbOutputFormat"
        Me.CmbOutputFormat.Size = New System.Drawing.Size(186, 21)
        Me.CmbOutputFormat.TabIndex = 1
        Me.CmbOutputFormat.Tag = ""
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(29, 277)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GBFilesList)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GBParams)
        Me.SplitContainer1.Size = New System.Drawing.Size(678, 504)
        Me.SplitContainer1.SplitterDistance = 437
        Me.SplitContainer1.SplitterWidth = 6
        Me.SplitContainer1.TabIndex = 5
        '
        'GBFilesList
        '
        Me.GBFilesList.Controls.Add(Me.LVImageFilesList)
        Me.GBFilesList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GBFilesList.Location = New System.Drawing.Point(0, 0)
        Me.GBFilesList.Name = "GBFilesList"
        Me.GBFilesList.Size = New System.Drawing.Size(437, 504)
        Me.GBFilesList.TabIndex = 0
        Me.GBFilesList.TabStop = False
        Me.GBFilesList.Text = "Step 1 - Select The Files You Wish to Resize"
        '
        'LVImageFilesList
        '
        Me.LVImageFilesList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVImageFilesList.Location = New System.Drawing.Point(15, 22)
        Me.LVImageFilesList.Name = "LVImageFilesList"
        Me.LVImageFilesList.Size = New System.Drawing.Size(405, 468)
        Me.LVImageFilesList.TabIndex = 3
        Me.LVImageFilesList.UseCompatibleStateImageBehavior = False
        '
        'GBParams
        '
        Me.GBParams.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GBParams.Location = New System.Drawing.Point(0, 0)
        Me.GBParams.Name = "GBParams"
        Me.GBParams.Size = New System.Drawing.Size(235, 504)
        Me.GBParams.TabIndex = 0
        Me.GBParams.TabStop = False
        Me.GBParams.Text = "Setp 2 - Select The Desired Resize Options"
        '
        'ImgListImagesList
        '
        Me.ImgListImagesList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImgListImagesList.ImageSize = New System.Drawing.Size(100, 100)
        Me.ImgListImagesList.TransparentColor = System.Drawing.Color.Transparent
        '
        'GBExecuteBatch
        '
        Me.GBExecuteBatch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBExecuteBatch.Controls.Add(Me.BtnStopBatch)
        Me.GBExecuteBatch.Controls.Add(Me.GroupBox3)
        Me.GBExecuteBatch.Controls.Add(Me.LblStatus)
        Me.GBExecuteBatch.Controls.Add(Me.Label8)
        Me.GBExecuteBatch.Controls.Add(Me.TxtErrLog)
        Me.GBExecuteBatch.Controls.Add(Me.Label7)
        Me.GBExecuteBatch.Controls.Add(Me.Label6)
        Me.GBExecuteBatch.Controls.Add(Me.ProgressBar2)
        Me.GBExecuteBatch.Controls.Add(Me.Label5)
        Me.GBExecuteBatch.Controls.Add(Me.ProgressBar1)
        Me.GBExecuteBatch.Location = New System.Drawing.Point(29, 19)
        Me.GBExecuteBatch.Name = "GBExecuteBatch"
        Me.GBExecuteBatch.Size = New System.Drawing.Size(867, 488)
        Me.GBExecuteBatch.TabIndex = 33
        Me.GBExecuteBatch.TabStop = False
        Me.GBExecuteBatch.Text = "Executing Batch Script(s)"
        Me.GBExecuteBatch.Visible = False
        '
        'BtnStopBatch
        '
        Me.BtnStopBatch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnStopBatch.Image = CType(resources.GetObject("BtnStopBatch.Image"), System.Drawing.Image)
        Me.BtnStopBatch.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnStopBatch.Location = New System.Drawing.Point(742, 86)
        Me.BtnStopBatch.Name = "BtnStopBatch"
        Me.BtnStopBatch.Size = New System.Drawing.Size(104, 23)
        Me.BtnStopBatch.TabIndex = 34
        Me.BtnStopBatch.Text = "Stop"
        Me.BtnStopBatch.UseVisualStyleBackColor = True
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
        Me.LblStatus.Size = New System.Drawing.Size(421, 221)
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
        Me.TxtErrLog.Size = New System.Drawing.Size(734, 146)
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
        Me.ProgressBar2.Size = New System.Drawing.Size(738, 21)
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
        Me.ProgressBar1.Size = New System.Drawing.Size(738, 21)
        Me.ProgressBar1.TabIndex = 0
        '
        'SolmeBexOutputPath
        '
        Me.SolmeBexOutputPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolmeBexOutputPath.DirectSelect = True
        Me.SolmeBexOutputPath.Location = New System.Drawing.Point(103, 27)
        Me.SolmeBexOutputPath.Name = "SolmeBexOutputPath"
        Me.SolmeBexOutputPath.Path = "C:\"
        Me.SolmeBexOutputPath.SelectMode = TelviNix.SolmeBexPathSelect.PathSelectMode.DirectorySelect
        Me.SolmeBexOutputPath.Size = New System.Drawing.Size(468, 20)
        Me.SolmeBexOutputPath.TabIndex = 0
        '
        'SolmeBexBasicBatch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GBExecuteBatch)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.GBOutput)
        Me.Name = "SolmeBexBasicBatch"
        Me.Size = New System.Drawing.Size(901, 584)
        Me.GBOutput.ResumeLayout(False)
        Me.GBOutput.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GBFilesList.ResumeLayout(False)
        Me.GBExecuteBatch.ResumeLayout(False)
        Me.GBExecuteBatch.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBOutput As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CmbOutputFormat As System.Windows.Forms.ComboBox
    Friend WithEvents SolmeBexOutputPath As TelviNix.SolmeBexPathSelect
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GBFilesList As System.Windows.Forms.GroupBox
    Friend WithEvents GBParams As System.Windows.Forms.GroupBox
    Friend WithEvents ImgListImagesList As System.Windows.Forms.ImageList
    Friend WithEvents LVImageFilesList As System.Windows.Forms.ListView
    Friend WithEvents GBExecuteBatch As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PanelPreviewImage As System.Windows.Forms.Panel
    Friend WithEvents LblStatus As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TxtErrLog As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents BtnStopBatch As System.Windows.Forms.Button

End Class
