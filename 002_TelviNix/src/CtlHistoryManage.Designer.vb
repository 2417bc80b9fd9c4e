<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlHistoryManage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtlHistoryManage))
        Me.LVHistory = New System.Windows.Forms.ListView()
        Me.ImgLstIcons1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBtnUndo = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnRedo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LVHistory
        '
        Me.LVHistory.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.LVHistory.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LVHistory.BackColor = System.Drawing.SystemColors.Control
        Me.LVHistory.HideSelection = False
        Me.LVHistory.Location = New System.Drawing.Point(3, 27)
        Me.LVHistory.MultiSelect = False
        Me.LVHistory.Name = "LVHistory"
        Me.LVHistory.Size = New System.Drawing.Size(408, 234)
        Me.LVHistory.TabIndex = 0
        Me.LVHistory.UseCompatibleStateImageBehavior = False
        '
        'ImgLstIcons1
        '
        Me.ImgLstIcons1.ImageStream = CType(resources.GetObject("ImgLstIcons1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstIcons1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstIcons1.Images.SetKeyName(0, "Misc")
        Me.ImgLstIcons1.Images.SetKeyName(1, "Start")
        Me.ImgLstIcons1.Images.SetKeyName(2, "Rotate")
        Me.ImgLstIcons1.Images.SetKeyName(3, "SelectArea")
        Me.ImgLstIcons1.Images.SetKeyName(4, "MoveResizeSelectedArea")
        Me.ImgLstIcons1.Images.SetKeyName(5, "MoveResizeObjects")
        Me.ImgLstIcons1.Images.SetKeyName(6, "SelectAllArea")
        Me.ImgLstIcons1.Images.SetKeyName(7, "SelectAreaInvert")
        Me.ImgLstIcons1.Images.SetKeyName(8, "SelectNoneArea")
        Me.ImgLstIcons1.Images.SetKeyName(9, "Ungroup")
        Me.ImgLstIcons1.Images.SetKeyName(10, "Group")
        Me.ImgLstIcons1.Images.SetKeyName(11, "Delete")
        Me.ImgLstIcons1.Images.SetKeyName(12, "Curves")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnUndo, Me.TSBtnRedo})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(414, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSBtnUndo
        '
        Me.TSBtnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnUndo.Enabled = False
        Me.TSBtnUndo.Image = CType(resources.GetObject("TSBtnUndo.Image"), System.Drawing.Image)
        Me.TSBtnUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnUndo.Name = "TSBtnUndo"
        Me.TSBtnUndo.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnUndo.Text = "ToolStripButton1"
        Me.TSBtnUndo.ToolTipText = "Undo"
        '
        'TSBtnRedo
        '
        Me.TSBtnRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnRedo.Enabled = False
        Me.TSBtnRedo.Image = CType(resources.GetObject("TSBtnRedo.Image"), System.Drawing.Image)
        Me.TSBtnRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnRedo.Name = "TSBtnRedo"
        Me.TSBtnRedo.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnRedo.Text = "Redo"
        '
        'CtlHistoryManage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.LVHistory)
        Me.DoubleBuffered = True
        Me.Name = "CtlHistoryManage"
        Me.Size = New System.Drawing.Size(414, 264)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LVHistory As System.Windows.Forms.ListView
    Friend WithEvents ImgLstIcons1 As System.Windows.Forms.ImageList
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBtnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnRedo As System.Windows.Forms.ToolStripButton

End Class
