<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCreateTemplateBasedImage
    Inherits Telerik.WinControls.UI.RadForm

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCreateTemplateBasedImage))
        Me.TimerStartBrowse = New System.Windows.Forms.Timer(Me.components)
        Me.LblStagesInfo = New System.Windows.Forms.LinkLabel()
        Me.PanelPreview = New System.Windows.Forms.Panel()
        Me.GBPreview = New System.Windows.Forms.GroupBox()
        Me.LblInfo1 = New System.Windows.Forms.Label()
        Me.LblTitle1 = New System.Windows.Forms.Label()
        Me.SolmeBexThubmView1 = New TelviNix.SolmeBexThubmView()
        Me.GBResolution = New System.Windows.Forms.GroupBox()
        Me.CtlDPIVal = New TelviNix.ClsPosNumTBox()
        Me.lBLResolution = New System.Windows.Forms.Label()
        Me.GBDimensions = New System.Windows.Forms.GroupBox()
        Me.ChkPreserveAspectRatio = New System.Windows.Forms.CheckBox()
        Me.CtlHeVal = New TelviNix.ClsPosNumTBox()
        Me.CtlWiVal = New TelviNix.ClsPosNumTBox()
        Me.CtlUnitsCombo1 = New TelviNix.CtlUnitsCombo()
        Me.LblHe = New System.Windows.Forms.Label()
        Me.LblWi = New System.Windows.Forms.Label()
        Me.LblUnits = New System.Windows.Forms.Label()
        Me.PanelLoadInfo = New System.Windows.Forms.Panel()
        Me.BtnHelp = New TelviNix.SolmeBexHelpBtn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PBLoading = New System.Windows.Forms.ProgressBar()
        Me.LblLoadInfo = New System.Windows.Forms.Label()
        Me.SolmeBexBrowser1 = New TelviNix.SolmeBexBrowser()
        Me.CtlStageTitle1 = New TelviNix.CtlStageTitle()
        Me.BtnPrev = New TelviNix.CtlNextPrevBtn()
        Me.BtnNext = New TelviNix.CtlNextPrevBtn()
        Me.ChkAutoSelectMovingTool = New System.Windows.Forms.CheckBox()
        Me.PanelPreview.SuspendLayout()
        Me.GBPreview.SuspendLayout()
        Me.GBResolution.SuspendLayout()
        Me.GBDimensions.SuspendLayout()
        Me.PanelLoadInfo.SuspendLayout()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TimerStartBrowse
        '
        Me.TimerStartBrowse.Interval = 50
        '
        'LblStagesInfo
        '
        Me.LblStagesInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblStagesInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LblStagesInfo.ForeColor = System.Drawing.Color.White
        Me.LblStagesInfo.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LblStagesInfo.Location = New System.Drawing.Point(110, 57)
        Me.LblStagesInfo.Name = "LblStagesInfo"
        Me.LblStagesInfo.Size = New System.Drawing.Size(572, 17)
        Me.LblStagesInfo.TabIndex = 10
        Me.LblStagesInfo.TabStop = True
        Me.LblStagesInfo.Text = "LblStagesInfo"
        Me.LblStagesInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PanelPreview
        '
        Me.PanelPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelPreview.Controls.Add(Me.GBPreview)
        Me.PanelPreview.Controls.Add(Me.GBResolution)
        Me.PanelPreview.Controls.Add(Me.GBDimensions)
        Me.PanelPreview.Location = New System.Drawing.Point(16, 94)
        Me.PanelPreview.Name = "PanelPreview"
        Me.PanelPreview.Size = New System.Drawing.Size(686, 475)
        Me.PanelPreview.TabIndex = 11
        Me.PanelPreview.Visible = False
        '
        'GBPreview
        '
        Me.GBPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBPreview.Controls.Add(Me.ChkAutoSelectMovingTool)
        Me.GBPreview.Controls.Add(Me.LblInfo1)
        Me.GBPreview.Controls.Add(Me.LblTitle1)
        Me.GBPreview.Controls.Add(Me.SolmeBexThubmView1)
        Me.GBPreview.Location = New System.Drawing.Point(3, 118)
        Me.GBPreview.Name = "GBPreview"
        Me.GBPreview.Size = New System.Drawing.Size(680, 354)
        Me.GBPreview.TabIndex = 6
        Me.GBPreview.TabStop = False
        Me.GBPreview.Text = "New Image Preview"
        '
        'LblInfo1
        '
        Me.LblInfo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblInfo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LblInfo1.Location = New System.Drawing.Point(21, 265)
        Me.LblInfo1.Name = "LblInfo1"
        Me.LblInfo1.Size = New System.Drawing.Size(642, 84)
        Me.LblInfo1.TabIndex = 2
        Me.LblInfo1.Text = resources.GetString("LblInfo1.Text")
        '
        'LblTitle1
        '
        Me.LblTitle1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTitle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LblTitle1.Location = New System.Drawing.Point(21, 242)
        Me.LblTitle1.Name = "LblTitle1"
        Me.LblTitle1.Size = New System.Drawing.Size(630, 18)
        Me.LblTitle1.TabIndex = 1
        Me.LblTitle1.Text = "Using and adjusting the template:"
        '
        'SolmeBexThubmView1
        '
        Me.SolmeBexThubmView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolmeBexThubmView1.BackColor = System.Drawing.SystemColors.Control
        Me.SolmeBexThubmView1.BGColor = System.Drawing.SystemColors.Control
        Me.SolmeBexThubmView1.Location = New System.Drawing.Point(215, 27)
        Me.SolmeBexThubmView1.Name = "SolmeBexThubmView1"
        Me.SolmeBexThubmView1.PrviewImageBmp = Nothing
        Me.SolmeBexThubmView1.Size = New System.Drawing.Size(250, 188)
        Me.SolmeBexThubmView1.TabIndex = 0
        '
        'GBResolution
        '
        Me.GBResolution.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBResolution.Controls.Add(Me.CtlDPIVal)
        Me.GBResolution.Controls.Add(Me.lBLResolution)
        Me.GBResolution.Location = New System.Drawing.Point(470, 7)
        Me.GBResolution.Name = "GBResolution"
        Me.GBResolution.Size = New System.Drawing.Size(213, 108)
        Me.GBResolution.TabIndex = 5
        Me.GBResolution.TabStop = False
        Me.GBResolution.Text = "Resolution"
        '
        'CtlDPIVal
        '
        Me.CtlDPIVal.AutoSelectText = False
        Me.CtlDPIVal.Location = New System.Drawing.Point(120, 29)
        Me.CtlDPIVal.MaxValue = 5000.0!
        Me.CtlDPIVal.MinValue = 1.0!
        Me.CtlDPIVal.Name = "CtlDPIVal"
        Me.CtlDPIVal.Size = New System.Drawing.Size(63, 20)
        Me.CtlDPIVal.TabIndex = 8
        Me.CtlDPIVal.Text = "72"
        '
        'lBLResolution
        '
        Me.lBLResolution.Image = My.Resources.Resources.Gridlines_None
        Me.lBLResolution.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lBLResolution.Location = New System.Drawing.Point(26, 29)
        Me.lBLResolution.Name = "lBLResolution"
        Me.lBLResolution.Size = New System.Drawing.Size(94, 20)
        Me.lBLResolution.TabIndex = 9
        Me.lBLResolution.Text = "DPI"
        Me.lBLResolution.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GBDimensions
        '
        Me.GBDimensions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBDimensions.Controls.Add(Me.ChkPreserveAspectRatio)
        Me.GBDimensions.Controls.Add(Me.CtlHeVal)
        Me.GBDimensions.Controls.Add(Me.CtlWiVal)
        Me.GBDimensions.Controls.Add(Me.CtlUnitsCombo1)
        Me.GBDimensions.Controls.Add(Me.LblHe)
        Me.GBDimensions.Controls.Add(Me.LblWi)
        Me.GBDimensions.Controls.Add(Me.LblUnits)
        Me.GBDimensions.Location = New System.Drawing.Point(3, 7)
        Me.GBDimensions.Name = "GBDimensions"
        Me.GBDimensions.Size = New System.Drawing.Size(456, 108)
        Me.GBDimensions.TabIndex = 4
        Me.GBDimensions.TabStop = False
        Me.GBDimensions.Text = "Dimensions"
        '
        'ChkPreserveAspectRatio
        '
        Me.ChkPreserveAspectRatio.Checked = True
        Me.ChkPreserveAspectRatio.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkPreserveAspectRatio.Location = New System.Drawing.Point(231, 71)
        Me.ChkPreserveAspectRatio.Name = "ChkPreserveAspectRatio"
        Me.ChkPreserveAspectRatio.Size = New System.Drawing.Size(158, 17)
        Me.ChkPreserveAspectRatio.TabIndex = 12
        Me.ChkPreserveAspectRatio.Text = "Preserve Aspect Ratio"
        Me.ChkPreserveAspectRatio.UseVisualStyleBackColor = True
        '
        'CtlHeVal
        '
        Me.CtlHeVal.AutoSelectText = False
        Me.CtlHeVal.Location = New System.Drawing.Point(118, 68)
        Me.CtlHeVal.MaxValue = 5000.0!
        Me.CtlHeVal.MinValue = 1.0!
        Me.CtlHeVal.Name = "CtlHeVal"
        Me.CtlHeVal.Size = New System.Drawing.Size(71, 20)
        Me.CtlHeVal.TabIndex = 8
        Me.CtlHeVal.Text = "500"
        '
        'CtlWiVal
        '
        Me.CtlWiVal.AutoSelectText = False
        Me.CtlWiVal.Location = New System.Drawing.Point(118, 29)
        Me.CtlWiVal.MaxValue = 5000.0!
        Me.CtlWiVal.MinValue = 1.0!
        Me.CtlWiVal.Name = "CtlWiVal"
        Me.CtlWiVal.Size = New System.Drawing.Size(71, 20)
        Me.CtlWiVal.TabIndex = 7
        Me.CtlWiVal.Text = "500"
        '
        'CtlUnitsCombo1
        '
        Me.CtlUnitsCombo1.DPI = 1.0R
        Me.CtlUnitsCombo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CtlUnitsCombo1.FormattingEnabled = True
        Me.CtlUnitsCombo1.HeInDefUnits = 1.0R
        Me.CtlUnitsCombo1.HeInPixels = 1.0R
        Me.CtlUnitsCombo1.Items.AddRange(New Object() {"Pixels", "Inches", "Centimeters"})
        Me.CtlUnitsCombo1.Location = New System.Drawing.Point(324, 28)
        Me.CtlUnitsCombo1.Name = "CtlUnitsCombo1"
        Me.CtlUnitsCombo1.Size = New System.Drawing.Size(105, 21)
        Me.CtlUnitsCombo1.TabIndex = 6
        Me.CtlUnitsCombo1.WiInDefUnits = 1.0R
        Me.CtlUnitsCombo1.WiInPixels = 1.0R
        '
        'LblHe
        '
        Me.LblHe.Image = My.Resources.Resources.Same_Size_Height
        Me.LblHe.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblHe.Location = New System.Drawing.Point(20, 68)
        Me.LblHe.Name = "LblHe"
        Me.LblHe.Size = New System.Drawing.Size(95, 20)
        Me.LblHe.TabIndex = 11
        Me.LblHe.Text = "Height"
        Me.LblHe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblWi
        '
        Me.LblWi.Image = My.Resources.Resources.Same_Size_Width
        Me.LblWi.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblWi.Location = New System.Drawing.Point(21, 28)
        Me.LblWi.Name = "LblWi"
        Me.LblWi.Size = New System.Drawing.Size(94, 21)
        Me.LblWi.TabIndex = 10
        Me.LblWi.Text = "Width"
        Me.LblWi.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblUnits
        '
        Me.LblUnits.Image = My.Resources.Resources.Design
        Me.LblUnits.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblUnits.Location = New System.Drawing.Point(228, 26)
        Me.LblUnits.Name = "LblUnits"
        Me.LblUnits.Size = New System.Drawing.Size(94, 22)
        Me.LblUnits.TabIndex = 9
        Me.LblUnits.Text = "Units"
        Me.LblUnits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PanelLoadInfo
        '
        Me.PanelLoadInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelLoadInfo.Controls.Add(Me.Label1)
        Me.PanelLoadInfo.Controls.Add(Me.Label2)
        Me.PanelLoadInfo.Controls.Add(Me.PBLoading)
        Me.PanelLoadInfo.Controls.Add(Me.LblLoadInfo)
        Me.PanelLoadInfo.Location = New System.Drawing.Point(118, 12)
        Me.PanelLoadInfo.Name = "PanelLoadInfo"
        Me.PanelLoadInfo.Size = New System.Drawing.Size(668, 482)
        Me.PanelLoadInfo.TabIndex = 12
        Me.PanelLoadInfo.Visible = False
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Image = CType(resources.GetObject("BtnHelp.Image"), System.Drawing.Image)
        Me.BtnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHelp.Location = New System.Drawing.Point(502, 21)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(28, 24)
        Me.BtnHelp.TabIndex = 13
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 382)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(642, 84)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label2.Location = New System.Drawing.Point(21, 359)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(630, 18)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Using and adjusting the template:"
        '
        'PBLoading
        '
        Me.PBLoading.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PBLoading.Location = New System.Drawing.Point(40, 229)
        Me.PBLoading.Name = "PBLoading"
        Me.PBLoading.Size = New System.Drawing.Size(589, 29)
        Me.PBLoading.TabIndex = 1
        '
        'LblLoadInfo
        '
        Me.LblLoadInfo.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LblLoadInfo.AutoSize = True
        Me.LblLoadInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 50.0!, System.Drawing.FontStyle.Bold)
        Me.LblLoadInfo.Location = New System.Drawing.Point(65, 113)
        Me.LblLoadInfo.Name = "LblLoadInfo"
        Me.LblLoadInfo.Size = New System.Drawing.Size(553, 76)
        Me.LblLoadInfo.TabIndex = 0
        Me.LblLoadInfo.Text = "L O A D I NG . . ."
        '
        'SolmeBexBrowser1
        '
        Me.SolmeBexBrowser1.ActiveDir = ""
        Me.SolmeBexBrowser1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolmeBexBrowser1.BackColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SolmeBexBrowser1.BGColor = System.Drawing.Color.FromArgb(CType(CType(191, Byte), Integer), CType(CType(219, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.SolmeBexBrowser1.Location = New System.Drawing.Point(4, 77)
        Me.SolmeBexBrowser1.Name = "SolmeBexBrowser1"
        Me.SolmeBexBrowser1.SelectedIndex = -1
        Me.SolmeBexBrowser1.Size = New System.Drawing.Size(782, 489)
        Me.SolmeBexBrowser1.TabIndex = 3
        Me.SolmeBexBrowser1.TabStyleAppearance = System.Windows.Forms.TabAppearance.Normal
        Me.SolmeBexBrowser1.ViewThumbSize = TelviNix.FixedThumbSize.Thumb_Medium
        '
        'CtlStageTitle1
        '
        Me.CtlStageTitle1.ActiveStage = 1
        Me.CtlStageTitle1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.CtlStageTitle1.DrawWidth = 4
        Me.CtlStageTitle1.Location = New System.Drawing.Point(297, 7)
        Me.CtlStageTitle1.Name = "CtlStageTitle1"
        Me.CtlStageTitle1.Size = New System.Drawing.Size(199, 47)
        Me.CtlStageTitle1.Stages = 3
        Me.CtlStageTitle1.TabIndex = 2
        '
        'BtnPrev
        '
        Me.BtnPrev.ButtonMouseDownColor = System.Drawing.SystemColors.MenuHighlight
        Me.BtnPrev.ButtonMouseOverColor = System.Drawing.SystemColors.Highlight
        Me.BtnPrev.ButtonNormalColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.BtnPrev.ButtonType = TelviNix.CtlNextPrevBtn_ButtonType.ButtonType_Back
        Me.BtnPrev.Location = New System.Drawing.Point(4, 7)
        Me.BtnPrev.Name = "BtnPrev"
        Me.BtnPrev.Size = New System.Drawing.Size(53, 73)
        Me.BtnPrev.TabIndex = 1
        Me.BtnPrev.TextFontSize = 10.0!
        '
        'BtnNext
        '
        Me.BtnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnNext.ButtonMouseDownColor = System.Drawing.SystemColors.MenuHighlight
        Me.BtnNext.ButtonMouseOverColor = System.Drawing.SystemColors.Highlight
        Me.BtnNext.ButtonNormalColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.BtnNext.ButtonType = TelviNix.CtlNextPrevBtn_ButtonType.ButtonType_Next
        Me.BtnNext.Location = New System.Drawing.Point(733, 7)
        Me.BtnNext.Name = "BtnNext"
        Me.BtnNext.Size = New System.Drawing.Size(53, 73)
        Me.BtnNext.TabIndex = 0
        Me.BtnNext.TextFontSize = 10.0!
        '
        'ChkAutoSelectMovingTool
        '
        Me.ChkAutoSelectMovingTool.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkAutoSelectMovingTool.AutoSize = True
        Me.ChkAutoSelectMovingTool.Checked = True
        Me.ChkAutoSelectMovingTool.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkAutoSelectMovingTool.Location = New System.Drawing.Point(23, 329)
        Me.ChkAutoSelectMovingTool.Name = "ChkAutoSelectMovingTool"
        Me.ChkAutoSelectMovingTool.Size = New System.Drawing.Size(250, 17)
        Me.ChkAutoSelectMovingTool.TabIndex = 3
        Me.ChkAutoSelectMovingTool.Text = "Automatically select the moving tool when done"
        Me.ChkAutoSelectMovingTool.UseVisualStyleBackColor = True
        '
        'FrmCreateTemplateBasedImage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 570)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.PanelPreview)
        Me.Controls.Add(Me.LblStagesInfo)
        Me.Controls.Add(Me.SolmeBexBrowser1)
        Me.Controls.Add(Me.CtlStageTitle1)
        Me.Controls.Add(Me.BtnPrev)
        Me.Controls.Add(Me.BtnNext)
        Me.Controls.Add(Me.PanelLoadInfo)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCreateTemplateBasedImage"
        Me.RootElement.ApplyShapeToControl = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "XC"
        Me.Text = "Create New Template Based Image"
        Me.PanelPreview.ResumeLayout(False)
        Me.GBPreview.ResumeLayout(False)
        Me.GBPreview.PerformLayout()
        Me.GBResolution.ResumeLayout(False)
        Me.GBResolution.PerformLayout()
        Me.GBDimensions.ResumeLayout(False)
        Me.GBDimensions.PerformLayout()
        Me.PanelLoadInfo.ResumeLayout(False)
        Me.PanelLoadInfo.PerformLayout()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnNext As TelviNix.CtlNextPrevBtn
    Friend WithEvents BtnPrev As TelviNix.CtlNextPrevBtn
    Friend WithEvents CtlStageTitle1 As TelviNix.CtlStageTitle
    Friend WithEvents SolmeBexBrowser1 As TelviNix.SolmeBexBrowser
    Friend WithEvents TimerStartBrowse As System.Windows.Forms.Timer
    Friend WithEvents LblStagesInfo As System.Windows.Forms.LinkLabel
    Friend WithEvents PanelPreview As System.Windows.Forms.Panel
    Friend WithEvents GBResolution As System.Windows.Forms.GroupBox
    Friend WithEvents CtlDPIVal As TelviNix.ClsPosNumTBox
    Friend WithEvents GBDimensions As System.Windows.Forms.GroupBox
    Friend WithEvents CtlHeVal As TelviNix.ClsPosNumTBox
    Friend WithEvents CtlWiVal As TelviNix.ClsPosNumTBox
    Friend WithEvents CtlUnitsCombo1 As TelviNix.CtlUnitsCombo
    Friend WithEvents GBPreview As System.Windows.Forms.GroupBox
    Friend WithEvents SolmeBexThubmView1 As TelviNix.SolmeBexThubmView
    Friend WithEvents LblTitle1 As System.Windows.Forms.Label
    Friend WithEvents LblInfo1 As System.Windows.Forms.Label
    Friend WithEvents LblHe As System.Windows.Forms.Label
    Friend WithEvents LblWi As System.Windows.Forms.Label
    Friend WithEvents LblUnits As System.Windows.Forms.Label
    Friend WithEvents lBLResolution As System.Windows.Forms.Label
    Friend WithEvents ChkPreserveAspectRatio As System.Windows.Forms.CheckBox
    Friend WithEvents PanelLoadInfo As System.Windows.Forms.Panel
    Friend WithEvents PBLoading As System.Windows.Forms.ProgressBar
    Friend WithEvents LblLoadInfo As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BtnHelp As TelviNix.SolmeBexHelpBtn
    Friend WithEvents ChkAutoSelectMovingTool As System.Windows.Forms.CheckBox
End Class
