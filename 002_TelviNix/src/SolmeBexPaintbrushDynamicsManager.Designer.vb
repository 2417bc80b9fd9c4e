<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexPaintbrushDynamicsManager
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SolmeBexPaintbrushDynamicsManager))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BtnResetProperty = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LstProperties = New System.Windows.Forms.CheckedListBox()
        Me.GBGraph = New System.Windows.Forms.GroupBox()
        Me.CtlPPPCurveEdit1 = New CtlPPPCurveEdit()
        Me.GBPropertySetting = New System.Windows.Forms.GroupBox()
        Me.CtlStrokeRandomChange = New TelviNix.CtlCombSilder()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CtlStrokeChange = New TelviNix.CtlCombSilder()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CmbApplyTo = New System.Windows.Forms.ComboBox()
        Me.LblApplyTo = New System.Windows.Forms.Label()
        Me.CmbCyclingMode = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CtlRandomChange = New TelviNix.CtlCombSilder()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CtlDistanceCycle = New TelviNix.CtlCombSilder()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LblIntervals = New System.Windows.Forms.Label()
        Me.CmbIntervalsMode = New System.Windows.Forms.ComboBox()
        Me.SolmeBexBrushIntervals = New TelviNix.SolmeBexPopupCombSlider()
        Me.ChkContinuesMode = New System.Windows.Forms.CheckBox()
        Me.ChkEnableBrushDynamics = New System.Windows.Forms.CheckBox()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GBGraph.SuspendLayout()
        Me.GBPropertySetting.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 61)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GBGraph)
        Me.SplitContainer1.Panel2.Controls.Add(Me.GBPropertySetting)
        Me.SplitContainer1.Size = New System.Drawing.Size(721, 501)
        Me.SplitContainer1.SplitterDistance = 210
        Me.SplitContainer1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BtnResetProperty)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.LstProperties)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(210, 501)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Dynamic Properties List"
        '
        'BtnResetProperty
        '
        Me.BtnResetProperty.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnResetProperty.Image = CType(resources.GetObject("BtnResetProperty.Image"), System.Drawing.Image)
        Me.BtnResetProperty.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnResetProperty.Location = New System.Drawing.Point(17, 469)
        Me.BtnResetProperty.Name = "BtnResetProperty"
        Me.BtnResetProperty.Size = New System.Drawing.Size(102, 24)
        Me.BtnResetProperty.TabIndex = 2
        Me.BtnResetProperty.Text = "Reset Property"
        Me.BtnResetProperty.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnResetProperty.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(166, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Dynamic Property Enable/Disable"
        '
        'LstProperties
        '
        Me.LstProperties.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.LstProperties.FormattingEnabled = True
        Me.LstProperties.Location = New System.Drawing.Point(17, 41)
        Me.LstProperties.Name = "LstProperties"
        Me.LstProperties.Size = New System.Drawing.Size(174, 409)
        Me.LstProperties.TabIndex = 0
        '
        'GBGraph
        '
        Me.GBGraph.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GBGraph.Controls.Add(Me.CtlPPPCurveEdit1)
        Me.GBGraph.Location = New System.Drawing.Point(1, 175)
        Me.GBGraph.Name = "GBGraph"
        Me.GBGraph.Size = New System.Drawing.Size(506, 326)
        Me.GBGraph.TabIndex = 0
        Me.GBGraph.TabStop = False
        Me.GBGraph.Text = "GroupBox4"
        '
        'CtlPPPCurveEdit1
        '
        Me.CtlPPPCurveEdit1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.CtlPPPCurveEdit1.Location = New System.Drawing.Point(9, 20)
        Me.CtlPPPCurveEdit1.Name = "CtlPPPCurveEdit1"
        Me.CtlPPPCurveEdit1.ShowBtnCurveName = False
        Me.CtlPPPCurveEdit1.ShowBtnInputCH = False
        Me.CtlPPPCurveEdit1.ShowBtnOutputCH = False
        Me.CtlPPPCurveEdit1.ShowMenuCurveRenderMode = False
        Me.CtlPPPCurveEdit1.Size = New System.Drawing.Size(489, 298)
        Me.CtlPPPCurveEdit1.TabIndex = 5
        '
        'GBPropertySetting
        '
        Me.GBPropertySetting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBPropertySetting.Controls.Add(Me.CtlStrokeRandomChange)
        Me.GBPropertySetting.Controls.Add(Me.Label5)
        Me.GBPropertySetting.Controls.Add(Me.CtlStrokeChange)
        Me.GBPropertySetting.Controls.Add(Me.Label6)
        Me.GBPropertySetting.Controls.Add(Me.CmbApplyTo)
        Me.GBPropertySetting.Controls.Add(Me.LblApplyTo)
        Me.GBPropertySetting.Controls.Add(Me.CmbCyclingMode)
        Me.GBPropertySetting.Controls.Add(Me.Label4)
        Me.GBPropertySetting.Controls.Add(Me.CtlRandomChange)
        Me.GBPropertySetting.Controls.Add(Me.Label3)
        Me.GBPropertySetting.Controls.Add(Me.CtlDistanceCycle)
        Me.GBPropertySetting.Controls.Add(Me.Label2)
        Me.GBPropertySetting.Location = New System.Drawing.Point(0, 0)
        Me.GBPropertySetting.Name = "GBPropertySetting"
        Me.GBPropertySetting.Size = New System.Drawing.Size(507, 172)
        Me.GBPropertySetting.TabIndex = 0
        Me.GBPropertySetting.TabStop = False
        Me.GBPropertySetting.Text = "Property Settings"
        '
        'CtlStrokeRandomChange
        '
        Me.CtlStrokeRandomChange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlStrokeRandomChange.CaptionText = "LblTitle"
        Me.CtlStrokeRandomChange.CaptionVisible = False
        Me.CtlStrokeRandomChange.CaptionWidth = 32
        Me.CtlStrokeRandomChange.IconImage = Nothing
        Me.CtlStrokeRandomChange.iconimagealign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CtlStrokeRandomChange.Location = New System.Drawing.Point(121, 134)
        Me.CtlStrokeRandomChange.MaxValue = 100.0!
        Me.CtlStrokeRandomChange.MinValue = 0.0!
        Me.CtlStrokeRandomChange.Name = "CtlStrokeRandomChange"
        Me.CtlStrokeRandomChange.ResetButtonVisible = False
        Me.CtlStrokeRandomChange.Size = New System.Drawing.Size(344, 21)
        Me.CtlStrokeRandomChange.TabIndex = 11
        Me.CtlStrokeRandomChange.TextBoxHeight = 20
        Me.CtlStrokeRandomChange.TextBoxReadOnly = False
        Me.CtlStrokeRandomChange.TextBoxVisible = True
        Me.CtlStrokeRandomChange.TextBoxWidth = 35
        Me.CtlStrokeRandomChange.TimerStableValueInterval = 500
        Me.CtlStrokeRandomChange.Value = 0.0!
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 137)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Random (%)/Stroke:"
        '
        'CtlStrokeChange
        '
        Me.CtlStrokeChange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlStrokeChange.CaptionText = "LblTitle"
        Me.CtlStrokeChange.CaptionVisible = False
        Me.CtlStrokeChange.CaptionWidth = 32
        Me.CtlStrokeChange.IconImage = Nothing
        Me.CtlStrokeChange.iconimagealign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CtlStrokeChange.Location = New System.Drawing.Point(121, 105)
        Me.CtlStrokeChange.MaxValue = 100.0!
        Me.CtlStrokeChange.MinValue = -100.0!
        Me.CtlStrokeChange.Name = "CtlStrokeChange"
        Me.CtlStrokeChange.ResetButtonVisible = False
        Me.CtlStrokeChange.Size = New System.Drawing.Size(344, 21)
        Me.CtlStrokeChange.TabIndex = 9
        Me.CtlStrokeChange.TextBoxHeight = 20
        Me.CtlStrokeChange.TextBoxReadOnly = False
        Me.CtlStrokeChange.TextBoxVisible = True
        Me.CtlStrokeChange.TextBoxWidth = 35
        Me.CtlStrokeChange.TimerStableValueInterval = 500
        Me.CtlStrokeChange.Value = 0.0!
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 107)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(98, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Stroke Change (%):"
        '
        'CmbApplyTo
        '
        Me.CmbApplyTo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbApplyTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbApplyTo.FormattingEnabled = True
        Me.CmbApplyTo.Items.AddRange(New Object() {"Run on Image + Mask", "Run on Image", "Run on Mask"})
        Me.CmbApplyTo.Location = New System.Drawing.Point(335, 19)
        Me.CmbApplyTo.Name = "CmbApplyTo"
        Me.CmbApplyTo.Size = New System.Drawing.Size(130, 21)
        Me.CmbApplyTo.TabIndex = 7
        '
        'LblApplyTo
        '
        Me.LblApplyTo.AutoSize = True
        Me.LblApplyTo.Location = New System.Drawing.Point(281, 24)
        Me.LblApplyTo.Name = "LblApplyTo"
        Me.LblApplyTo.Size = New System.Drawing.Size(48, 13)
        Me.LblApplyTo.TabIndex = 7
        Me.LblApplyTo.Text = "Apply to:"
        '
        'CmbCyclingMode
        '
        Me.CmbCyclingMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbCyclingMode.FormattingEnabled = True
        Me.CmbCyclingMode.Items.AddRange(New Object() {"None", "Periodic", "Ping Pong"})
        Me.CmbCyclingMode.Location = New System.Drawing.Point(127, 19)
        Me.CmbCyclingMode.Name = "CmbCyclingMode"
        Me.CmbCyclingMode.Size = New System.Drawing.Size(132, 21)
        Me.CmbCyclingMode.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Cycling Mode:"
        '
        'CtlRandomChange
        '
        Me.CtlRandomChange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlRandomChange.CaptionText = "LblTitle"
        Me.CtlRandomChange.CaptionVisible = False
        Me.CtlRandomChange.CaptionWidth = 32
        Me.CtlRandomChange.IconImage = Nothing
        Me.CtlRandomChange.iconimagealign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CtlRandomChange.Location = New System.Drawing.Point(121, 76)
        Me.CtlRandomChange.MaxValue = 100.0!
        Me.CtlRandomChange.MinValue = 0.0!
        Me.CtlRandomChange.Name = "CtlRandomChange"
        Me.CtlRandomChange.ResetButtonVisible = False
        Me.CtlRandomChange.Size = New System.Drawing.Size(344, 21)
        Me.CtlRandomChange.TabIndex = 4
        Me.CtlRandomChange.TextBoxHeight = 20
        Me.CtlRandomChange.TextBoxReadOnly = False
        Me.CtlRandomChange.TextBoxVisible = True
        Me.CtlRandomChange.TextBoxWidth = 35
        Me.CtlRandomChange.TimerStableValueInterval = 500
        Me.CtlRandomChange.Value = 0.0!
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(114, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Random (%)/Distance:"
        '
        'CtlDistanceCycle
        '
        Me.CtlDistanceCycle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlDistanceCycle.CaptionText = "LblTitle"
        Me.CtlDistanceCycle.CaptionVisible = False
        Me.CtlDistanceCycle.CaptionWidth = 32
        Me.CtlDistanceCycle.IconImage = Nothing
        Me.CtlDistanceCycle.iconimagealign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CtlDistanceCycle.Location = New System.Drawing.Point(121, 47)
        Me.CtlDistanceCycle.MaxValue = 5000.0!
        Me.CtlDistanceCycle.MinValue = 1.0!
        Me.CtlDistanceCycle.Name = "CtlDistanceCycle"
        Me.CtlDistanceCycle.ResetButtonVisible = False
        Me.CtlDistanceCycle.Size = New System.Drawing.Size(344, 21)
        Me.CtlDistanceCycle.TabIndex = 2
        Me.CtlDistanceCycle.TextBoxHeight = 20
        Me.CtlDistanceCycle.TextBoxReadOnly = False
        Me.CtlDistanceCycle.TextBoxVisible = True
        Me.CtlDistanceCycle.TextBoxWidth = 35
        Me.CtlDistanceCycle.TimerStableValueInterval = 500
        Me.CtlDistanceCycle.Value = 1000.0!
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(101, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Distance Cycle (px):"
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.LblIntervals)
        Me.GroupBox3.Controls.Add(Me.CmbIntervalsMode)
        Me.GroupBox3.Controls.Add(Me.SolmeBexBrushIntervals)
        Me.GroupBox3.Controls.Add(Me.ChkContinuesMode)
        Me.GroupBox3.Controls.Add(Me.ChkEnableBrushDynamics)
        Me.GroupBox3.Location = New System.Drawing.Point(0, 2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(721, 57)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "General"
        '
        'LblIntervals
        '
        Me.LblIntervals.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblIntervals.AutoSize = True
        Me.LblIntervals.Location = New System.Drawing.Point(441, 24)
        Me.LblIntervals.Name = "LblIntervals"
        Me.LblIntervals.Size = New System.Drawing.Size(50, 13)
        Me.LblIntervals.TabIndex = 10
        Me.LblIntervals.Text = "Intervals:"
        Me.LblIntervals.Visible = False
        '
        'CmbIntervalsMode
        '
        Me.CmbIntervalsMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbIntervalsMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbIntervalsMode.FormattingEnabled = True
        Me.CmbIntervalsMode.Items.AddRange(New Object() {"Auto Intervals", "Custom Intervals", "Minimum Interval"})
        Me.CmbIntervalsMode.Location = New System.Drawing.Point(497, 21)
        Me.CmbIntervalsMode.Name = "CmbIntervalsMode"
        Me.CmbIntervalsMode.Size = New System.Drawing.Size(130, 21)
        Me.CmbIntervalsMode.TabIndex = 9
        Me.CmbIntervalsMode.Visible = False
        '
        'SolmeBexBrushIntervals
        '
        Me.SolmeBexBrushIntervals.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolmeBexBrushIntervals.BorderDraw = True
        Me.SolmeBexBrushIntervals.ButtonOffset = 0
        Me.SolmeBexBrushIntervals.Caption = ""
        Me.SolmeBexBrushIntervals.ControlViewStyle = TelviNix.SolmeBexPopupCombSlider.ControlStyle.ShowTextBox_Always
        Me.SolmeBexBrushIntervals.DefaultValue = 0.0!
        Me.SolmeBexBrushIntervals.DropDownButtonImage = CType(resources.GetObject("SolmeBexBrushIntervals.DropDownButtonImage"), System.Drawing.Image)
        Me.SolmeBexBrushIntervals.Location = New System.Drawing.Point(629, 21)
        Me.SolmeBexBrushIntervals.MaxValue = 1000.0!
        Me.SolmeBexBrushIntervals.MinValue = 1.0!
        Me.SolmeBexBrushIntervals.Name = "SolmeBexBrushIntervals"
        Me.SolmeBexBrushIntervals.PopupPlacement = TelviNix.SolmeBexPopup.ePlacement.BottomLeft
        Me.SolmeBexBrushIntervals.PopupSliderCaption = "Intervals"
        Me.SolmeBexBrushIntervals.PopupSliderCaptionWidth = 60
        Me.SolmeBexBrushIntervals.PopUpSliderWidth = 275
        Me.SolmeBexBrushIntervals.ShowResetButton = True
        Me.SolmeBexBrushIntervals.Size = New System.Drawing.Size(72, 21)
        Me.SolmeBexBrushIntervals.StableValueTimeInterval = 500
        Me.SolmeBexBrushIntervals.TabIndex = 8
        Me.SolmeBexBrushIntervals.TextBoxWidth = 36
        Me.SolmeBexBrushIntervals.Value = 1000.0!
        Me.SolmeBexBrushIntervals.Visible = False
        '
        'ChkContinuesMode
        '
        Me.ChkContinuesMode.AutoSize = True
        Me.ChkContinuesMode.Location = New System.Drawing.Point(195, 25)
        Me.ChkContinuesMode.Name = "ChkContinuesMode"
        Me.ChkContinuesMode.Size = New System.Drawing.Size(103, 17)
        Me.ChkContinuesMode.TabIndex = 7
        Me.ChkContinuesMode.Text = "Continues Mode"
        Me.ChkContinuesMode.UseVisualStyleBackColor = True
        '
        'ChkEnableBrushDynamics
        '
        Me.ChkEnableBrushDynamics.AutoSize = True
        Me.ChkEnableBrushDynamics.Location = New System.Drawing.Point(23, 25)
        Me.ChkEnableBrushDynamics.Name = "ChkEnableBrushDynamics"
        Me.ChkEnableBrushDynamics.Size = New System.Drawing.Size(153, 17)
        Me.ChkEnableBrushDynamics.TabIndex = 0
        Me.ChkEnableBrushDynamics.Text = "Enable Dynamic Properties"
        Me.ChkEnableBrushDynamics.UseVisualStyleBackColor = True
        '
        'SolmeBexPaintbrushDynamicsManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "SolmeBexPaintbrushDynamicsManager"
        Me.Size = New System.Drawing.Size(721, 562)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GBGraph.ResumeLayout(False)
        Me.GBPropertySetting.ResumeLayout(False)
        Me.GBPropertySetting.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents LstProperties As CheckedListBox
    Friend WithEvents GBPropertySetting As GroupBox
    Friend WithEvents CtlDistanceCycle As CtlCombSilder
    Friend WithEvents Label2 As Label
    Friend WithEvents CtlRandomChange As CtlCombSilder
    Friend WithEvents Label3 As Label
    Friend WithEvents CtlPPPCurveEdit1 As CtlPPPCurveEdit
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents ChkEnableBrushDynamics As CheckBox
    Friend WithEvents GBGraph As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents CmbCyclingMode As ComboBox
    Friend WithEvents ChkContinuesMode As CheckBox
    Friend WithEvents CmbApplyTo As ComboBox
    Friend WithEvents LblApplyTo As Label
    Friend WithEvents LblIntervals As Label
    Friend WithEvents CmbIntervalsMode As ComboBox
    Friend WithEvents SolmeBexBrushIntervals As SolmeBexPopupCombSlider
    Friend WithEvents BtnResetProperty As Button
    Friend WithEvents CtlStrokeRandomChange As CtlCombSilder
    Friend WithEvents Label5 As Label
    Friend WithEvents CtlStrokeChange As CtlCombSilder
    Friend WithEvents Label6 As Label
End Class
