<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexBrowser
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SolmeBexBrowser))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBtnSmallThumbs = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnMediumThumbs = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnLargeThumbs = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnRefreshThumbs = New System.Windows.Forms.ToolStripButton()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.LblNavigate = New System.Windows.Forms.Label()
        Me.SolmeBexThumbMultiView1 = New TelviNix.SolmeBexThumbMultiView()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.TabControl1.ImageList = Me.ImageList1
        Me.TabControl1.ItemSize = New System.Drawing.Size(0, 18)
        Me.TabControl1.Location = New System.Drawing.Point(9, 5)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(472, 349)
        Me.TabControl1.TabIndex = 0
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Forward.png")
        Me.ImageList1.Images.SetKeyName(1, "Image-Fit To Image.png")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnSmallThumbs, Me.TSBtnMediumThumbs, Me.TSBtnLargeThumbs, Me.ToolStripSeparator1, Me.TSBtnRefreshThumbs})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 435)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(547, 31)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSBtnSmallThumbs
        '
        Me.TSBtnSmallThumbs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnSmallThumbs.Image = CType(resources.GetObject("TSBtnSmallThumbs.Image"), System.Drawing.Image)
        Me.TSBtnSmallThumbs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnSmallThumbs.Name = "TSBtnSmallThumbs"
        Me.TSBtnSmallThumbs.Size = New System.Drawing.Size(28, 28)
        Me.TSBtnSmallThumbs.Text = "Small Thumbnails"
        '
        'TSBtnMediumThumbs
        '
        Me.TSBtnMediumThumbs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnMediumThumbs.Image = CType(resources.GetObject("TSBtnMediumThumbs.Image"), System.Drawing.Image)
        Me.TSBtnMediumThumbs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnMediumThumbs.Name = "TSBtnMediumThumbs"
        Me.TSBtnMediumThumbs.Size = New System.Drawing.Size(28, 28)
        Me.TSBtnMediumThumbs.Text = "Medium Thumbnails"
        '
        'TSBtnLargeThumbs
        '
        Me.TSBtnLargeThumbs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnLargeThumbs.Image = CType(resources.GetObject("TSBtnLargeThumbs.Image"), System.Drawing.Image)
        Me.TSBtnLargeThumbs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnLargeThumbs.Name = "TSBtnLargeThumbs"
        Me.TSBtnLargeThumbs.Size = New System.Drawing.Size(28, 28)
        Me.TSBtnLargeThumbs.Text = "Large Thumbnails"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 31)
        '
        'TSBtnRefreshThumbs
        '
        Me.TSBtnRefreshThumbs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnRefreshThumbs.Image = CType(resources.GetObject("TSBtnRefreshThumbs.Image"), System.Drawing.Image)
        Me.TSBtnRefreshThumbs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnRefreshThumbs.Name = "TSBtnRefreshThumbs"
        Me.TSBtnRefreshThumbs.Size = New System.Drawing.Size(28, 28)
        Me.TSBtnRefreshThumbs.Text = "Refresh"
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(9, 360)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(105, 62)
        Me.WebBrowser1.TabIndex = 3
        Me.WebBrowser1.Visible = False
        '
        'LblNavigate
        '
        Me.LblNavigate.Font = New System.Drawing.Font("Microsoft Sans Serif", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LblNavigate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNavigate.Location = New System.Drawing.Point(169, 336)
        Me.LblNavigate.Name = "LblNavigate"
        Me.LblNavigate.Size = New System.Drawing.Size(356, 210)
        Me.LblNavigate.TabIndex = 4
        Me.LblNavigate.Text = "Navigating - Please Wait..."
        Me.LblNavigate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblNavigate.Visible = False
        '
        'SolmeBexThumbMultiView1
        '
        Me.SolmeBexThumbMultiView1.BackColor = System.Drawing.SystemColors.Control
        Me.SolmeBexThumbMultiView1.BGColor = System.Drawing.SystemColors.Control
        Me.SolmeBexThumbMultiView1.Location = New System.Drawing.Point(356, 336)
        Me.SolmeBexThumbMultiView1.Name = "SolmeBexThumbMultiView1"
        Me.SolmeBexThumbMultiView1.SelectedIndex = 0
        Me.SolmeBexThumbMultiView1.Size = New System.Drawing.Size(169, 77)
        Me.SolmeBexThumbMultiView1.TabIndex = 1
        '
        'SolmeBexTemplatesBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LblNavigate)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.SolmeBexThumbMultiView1)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "SolmeBexTemplatesBrowser"
        Me.Size = New System.Drawing.Size(547, 466)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents SolmeBexThumbMultiView1 As TelviNix.SolmeBexThumbMultiView
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBtnSmallThumbs As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnMediumThumbs As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnLargeThumbs As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnRefreshThumbs As System.Windows.Forms.ToolStripButton
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents LblNavigate As System.Windows.Forms.Label
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
