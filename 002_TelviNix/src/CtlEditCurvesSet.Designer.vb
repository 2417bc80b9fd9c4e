<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlEditCurvesSet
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtlEditCurvesSet))
        Me.CurvesCheckedListBox = New System.Windows.Forms.CheckedListBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ChkEnableCurvesSet = New System.Windows.Forms.CheckBox()
        Me.LblCurvesList = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBtnCancel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnSave = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnLoad = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnAddNewCurve = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnDeleteCurve = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnMoveUp = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnMoveDown = New System.Windows.Forms.ToolStripButton()
        Me.TimerCurveSetChangedStable = New System.Windows.Forms.Timer(Me.components)
        Me.CtlPPPCurveEdit1 = New TelviNix.CtlPPPCurveEdit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CurvesCheckedListBox
        '
        Me.CurvesCheckedListBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CurvesCheckedListBox.FormattingEnabled = True
        Me.CurvesCheckedListBox.Location = New System.Drawing.Point(94, 28)
        Me.CurvesCheckedListBox.Name = "CurvesCheckedListBox"
        Me.CurvesCheckedListBox.Size = New System.Drawing.Size(203, 34)
        Me.CurvesCheckedListBox.TabIndex = 0
        Me.CurvesCheckedListBox.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.ChkEnableCurvesSet)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblCurvesList)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ToolStrip1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CurvesCheckedListBox)
        Me.SplitContainer1.Panel1MinSize = 65
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.CtlPPPCurveEdit1)
        Me.SplitContainer1.Size = New System.Drawing.Size(300, 310)
        Me.SplitContainer1.SplitterDistance = 65
        Me.SplitContainer1.TabIndex = 3
        '
        'ChkEnableCurvesSet
        '
        Me.ChkEnableCurvesSet.AutoSize = True
        Me.ChkEnableCurvesSet.Location = New System.Drawing.Point(7, 31)
        Me.ChkEnableCurvesSet.Name = "ChkEnableCurvesSet"
        Me.ChkEnableCurvesSet.Size = New System.Drawing.Size(15, 14)
        Me.ChkEnableCurvesSet.TabIndex = 23
        Me.ChkEnableCurvesSet.UseVisualStyleBackColor = True
        Me.ChkEnableCurvesSet.Visible = False
        '
        'LblCurvesList
        '
        Me.LblCurvesList.AutoSize = True
        Me.LblCurvesList.Location = New System.Drawing.Point(21, 30)
        Me.LblCurvesList.Name = "LblCurvesList"
        Me.LblCurvesList.Size = New System.Drawing.Size(62, 13)
        Me.LblCurvesList.TabIndex = 22
        Me.LblCurvesList.Text = "Curves List:"
        Me.LblCurvesList.Visible = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnCancel, Me.ToolStripSeparator1, Me.TSBtnSave, Me.TSBtnLoad, Me.ToolStripSeparator2, Me.TSBtnAddNewCurve, Me.TSBtnDeleteCurve, Me.TSBtnMoveUp, Me.TSBtnMoveDown})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(300, 25)
        Me.ToolStrip1.TabIndex = 21
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSBtnCancel
        '
        Me.TSBtnCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnCancel.Image = CType(resources.GetObject("TSBtnCancel.Image"), System.Drawing.Image)
        Me.TSBtnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnCancel.Name = "TSBtnCancel"
        Me.TSBtnCancel.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnCancel.Text = "Cancel"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'TSBtnSave
        '
        Me.TSBtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnSave.Image = CType(resources.GetObject("TSBtnSave.Image"), System.Drawing.Image)
        Me.TSBtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnSave.Name = "TSBtnSave"
        Me.TSBtnSave.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnSave.Text = "Save Curves Set"
        '
        'TSBtnLoad
        '
        Me.TSBtnLoad.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnLoad.Image = My.Resources.Resources.Open
        Me.TSBtnLoad.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnLoad.Name = "TSBtnLoad"
        Me.TSBtnLoad.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnLoad.Text = "Open Curves Set"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'TSBtnAddNewCurve
        '
        Me.TSBtnAddNewCurve.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnAddNewCurve.Image = My.Resources.Resources.Curve_Add_Veldaria2
        Me.TSBtnAddNewCurve.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnAddNewCurve.Name = "TSBtnAddNewCurve"
        Me.TSBtnAddNewCurve.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnAddNewCurve.Text = "Add New Curve"
        '
        'TSBtnDeleteCurve
        '
        Me.TSBtnDeleteCurve.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnDeleteCurve.Image = CType(resources.GetObject("TSBtnDeleteCurve.Image"), System.Drawing.Image)
        Me.TSBtnDeleteCurve.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnDeleteCurve.Name = "TSBtnDeleteCurve"
        Me.TSBtnDeleteCurve.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnDeleteCurve.Text = "Delete Selected Curve"
        '
        'TSBtnMoveUp
        '
        Me.TSBtnMoveUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnMoveUp.Image = My.Resources.Resources.MoveLayerUp_Veldaria
        Me.TSBtnMoveUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnMoveUp.Name = "TSBtnMoveUp"
        Me.TSBtnMoveUp.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnMoveUp.Text = "Move Curve Up"
        '
        'TSBtnMoveDown
        '
        Me.TSBtnMoveDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnMoveDown.Image = My.Resources.Resources.MoveLayerDown_Veldaria
        Me.TSBtnMoveDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnMoveDown.Name = "TSBtnMoveDown"
        Me.TSBtnMoveDown.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnMoveDown.Text = "Move Curve Down"
        '
        'TimerCurveSetChangedStable
        '
        Me.TimerCurveSetChangedStable.Interval = 500
        '
        'CtlPPPCurveEdit1
        '
        Me.CtlPPPCurveEdit1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPPPCurveEdit1.Location = New System.Drawing.Point(0, 0)
        Me.CtlPPPCurveEdit1.Name = "CtlPPPCurveEdit1"
        Me.CtlPPPCurveEdit1.ShowBtnCurveName = True
        Me.CtlPPPCurveEdit1.ShowBtnInputCH = True
        Me.CtlPPPCurveEdit1.ShowBtnOutputCH = True
        Me.CtlPPPCurveEdit1.ShowMenuCurveRenderMode = True
        Me.CtlPPPCurveEdit1.Size = New System.Drawing.Size(297, 238)
        Me.CtlPPPCurveEdit1.TabIndex = 0
        '
        'CtlEditCurvesSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "CtlEditCurvesSet"
        Me.Size = New System.Drawing.Size(300, 310)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CtlPPPCurveEdit1 As CtlPPPCurveEdit
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents CurvesCheckedListBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents TimerCurveSetChangedStable As System.Windows.Forms.Timer
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnLoad As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnMoveUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnMoveDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnAddNewCurve As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnDeleteCurve As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents LblCurvesList As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ChkEnableCurvesSet As System.Windows.Forms.CheckBox
End Class
