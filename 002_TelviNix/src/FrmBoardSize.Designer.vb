<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBoardSize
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBoardSize))
        Me.GBDimensions = New System.Windows.Forms.GroupBox()
        Me.lBLResolution = New System.Windows.Forms.Label()
        Me.LblOutMode = New System.Windows.Forms.Label()
        Me.CmbChangeMode = New System.Windows.Forms.ComboBox()
        Me.ChkPreserveAspectRatio = New System.Windows.Forms.CheckBox()
        Me.PicReplace = New System.Windows.Forms.PictureBox()
        Me.LblHe = New System.Windows.Forms.Label()
        Me.LblWi = New System.Windows.Forms.Label()
        Me.LblUnits = New System.Windows.Forms.Label()
        Me.GBImageStyle = New System.Windows.Forms.GroupBox()
        Me.ChkBackgroundLayer = New System.Windows.Forms.CheckBox()
        Me.GBOffset = New System.Windows.Forms.GroupBox()
        Me.GBPreview = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PicPreview = New System.Windows.Forms.PictureBox()
        Me.BtnCancel = New TelviNix.SolmeBexCancelBtn()
        Me.CtlCombinedPicker1 = New TelviNix.CtlCombinedPicker()
        Me.BtnHelp = New TelviNix.SolmeBexHelpBtn()
        Me.BtnOK = New TelviNix.SolmeBexOKBtn()
        Me.CtlOffsetY = New TelviNix.CtlCombSilder()
        Me.CtlOffsetX = New TelviNix.CtlCombSilder()
        Me.SolmeBexAlignSelect1 = New TelviNix.SolmeBexAlignSelect()
        Me.CtlDPIVal = New TelviNix.ClsPosNumTBox()
        Me.CtlHeVal = New TelviNix.ClsPosNumTBox()
        Me.CtlWiVal = New TelviNix.ClsPosNumTBox()
        Me.CtlUnitsCombo1 = New TelviNix.CtlUnitsCombo()
        Me.GBDimensions.SuspendLayout()
        CType(Me.PicReplace, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBImageStyle.SuspendLayout()
        Me.GBOffset.SuspendLayout()
        Me.GBPreview.SuspendLayout()
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBDimensions
        '
        Me.GBDimensions.Controls.Add(Me.CtlDPIVal)
        Me.GBDimensions.Controls.Add(Me.lBLResolution)
        Me.GBDimensions.Controls.Add(Me.LblOutMode)
        Me.GBDimensions.Controls.Add(Me.CmbChangeMode)
        Me.GBDimensions.Controls.Add(Me.ChkPreserveAspectRatio)
        Me.GBDimensions.Controls.Add(Me.PicReplace)
        Me.GBDimensions.Controls.Add(Me.CtlHeVal)
        Me.GBDimensions.Controls.Add(Me.CtlWiVal)
        Me.GBDimensions.Controls.Add(Me.CtlUnitsCombo1)
        Me.GBDimensions.Controls.Add(Me.LblHe)
        Me.GBDimensions.Controls.Add(Me.LblWi)
        Me.GBDimensions.Controls.Add(Me.LblUnits)
        Me.GBDimensions.Location = New System.Drawing.Point(7, 5)
        Me.GBDimensions.Name = "GBDimensions"
        Me.GBDimensions.Size = New System.Drawing.Size(219, 232)
        Me.GBDimensions.TabIndex = 24
        Me.GBDimensions.TabStop = False
        Me.GBDimensions.Text = "New Canvas Dimensions"
        '
        'lBLResolution
        '
        Me.lBLResolution.Image = CType(resources.GetObject("lBLResolution.Image"), System.Drawing.Image)
        Me.lBLResolution.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lBLResolution.Location = New System.Drawing.Point(12, 132)
        Me.lBLResolution.Name = "lBLResolution"
        Me.lBLResolution.Size = New System.Drawing.Size(103, 20)
        Me.lBLResolution.TabIndex = 13
        Me.lBLResolution.Text = "DPI"
        Me.lBLResolution.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblOutMode
        '
        Me.LblOutMode.Image = My.Resources.Resources.Image_Page_Curl
        Me.LblOutMode.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblOutMode.Location = New System.Drawing.Point(12, 28)
        Me.LblOutMode.Name = "LblOutMode"
        Me.LblOutMode.Size = New System.Drawing.Size(102, 16)
        Me.LblOutMode.TabIndex = 11
        Me.LblOutMode.Text = "Change Mode"
        Me.LblOutMode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbChangeMode
        '
        Me.CmbChangeMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbChangeMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbChangeMode.FormattingEnabled = True
        Me.CmbChangeMode.Items.AddRange(New Object() {"Absolute", "Expand", "Contract", "Relative (%)"})
        Me.CmbChangeMode.Location = New System.Drawing.Point(118, 25)
        Me.CmbChangeMode.Name = "CmbChangeMode"
        Me.CmbChangeMode.Size = New System.Drawing.Size(82, 21)
        Me.CmbChangeMode.TabIndex = 10
        '
        'ChkPreserveAspectRatio
        '
        Me.ChkPreserveAspectRatio.Location = New System.Drawing.Point(15, 204)
        Me.ChkPreserveAspectRatio.Name = "ChkPreserveAspectRatio"
        Me.ChkPreserveAspectRatio.Size = New System.Drawing.Size(158, 17)
        Me.ChkPreserveAspectRatio.TabIndex = 3
        Me.ChkPreserveAspectRatio.Text = "Preserve Aspect Ratio"
        Me.ChkPreserveAspectRatio.UseVisualStyleBackColor = True
        '
        'PicReplace
        '
        Me.PicReplace.Image = My.Resources.Resources.ReplaceArrow_FrmNew
        Me.PicReplace.Location = New System.Drawing.Point(162, 81)
        Me.PicReplace.Name = "PicReplace"
        Me.PicReplace.Size = New System.Drawing.Size(9, 15)
        Me.PicReplace.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicReplace.TabIndex = 9
        Me.PicReplace.TabStop = False
        '
        'LblHe
        '
        Me.LblHe.Image = My.Resources.Resources.Same_Size_Height
        Me.LblHe.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblHe.Location = New System.Drawing.Point(12, 97)
        Me.LblHe.Name = "LblHe"
        Me.LblHe.Size = New System.Drawing.Size(103, 18)
        Me.LblHe.TabIndex = 5
        Me.LblHe.Text = "Height"
        Me.LblHe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblWi
        '
        Me.LblWi.Image = My.Resources.Resources.Same_Size_Width
        Me.LblWi.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblWi.Location = New System.Drawing.Point(12, 62)
        Me.LblWi.Name = "LblWi"
        Me.LblWi.Size = New System.Drawing.Size(102, 16)
        Me.LblWi.TabIndex = 4
        Me.LblWi.Text = "Width"
        Me.LblWi.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblUnits
        '
        Me.LblUnits.Image = My.Resources.Resources.Design
        Me.LblUnits.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblUnits.Location = New System.Drawing.Point(12, 167)
        Me.LblUnits.Name = "LblUnits"
        Me.LblUnits.Size = New System.Drawing.Size(102, 21)
        Me.LblUnits.TabIndex = 3
        Me.LblUnits.Text = "Units"
        Me.LblUnits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GBImageStyle
        '
        Me.GBImageStyle.Controls.Add(Me.ChkBackgroundLayer)
        Me.GBImageStyle.Controls.Add(Me.CtlCombinedPicker1)
        Me.GBImageStyle.Location = New System.Drawing.Point(7, 364)
        Me.GBImageStyle.Name = "GBImageStyle"
        Me.GBImageStyle.Size = New System.Drawing.Size(432, 91)
        Me.GBImageStyle.TabIndex = 26
        Me.GBImageStyle.TabStop = False
        Me.GBImageStyle.Text = "Background Layer Margins Style"
        '
        'ChkBackgroundLayer
        '
        Me.ChkBackgroundLayer.Location = New System.Drawing.Point(14, 20)
        Me.ChkBackgroundLayer.Name = "ChkBackgroundLayer"
        Me.ChkBackgroundLayer.Size = New System.Drawing.Size(158, 38)
        Me.ChkBackgroundLayer.TabIndex = 6
        Me.ChkBackgroundLayer.Text = "Expand Background Layer to Fit New Board Size"
        Me.ChkBackgroundLayer.UseVisualStyleBackColor = True
        '
        'GBOffset
        '
        Me.GBOffset.Controls.Add(Me.CtlOffsetY)
        Me.GBOffset.Controls.Add(Me.CtlOffsetX)
        Me.GBOffset.Controls.Add(Me.SolmeBexAlignSelect1)
        Me.GBOffset.Location = New System.Drawing.Point(7, 243)
        Me.GBOffset.Name = "GBOffset"
        Me.GBOffset.Size = New System.Drawing.Size(432, 115)
        Me.GBOffset.TabIndex = 27
        Me.GBOffset.TabStop = False
        Me.GBOffset.Text = "Reposition in  Canvas"
        '
        'GBPreview
        '
        Me.GBPreview.Controls.Add(Me.Label1)
        Me.GBPreview.Controls.Add(Me.PicPreview)
        Me.GBPreview.Location = New System.Drawing.Point(232, 5)
        Me.GBPreview.Name = "GBPreview"
        Me.GBPreview.Size = New System.Drawing.Size(207, 232)
        Me.GBPreview.TabIndex = 28
        Me.GBPreview.TabStop = False
        Me.GBPreview.Text = "Preview"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(6, 195)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(195, 29)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Drag the preview image to reposition it into the desired location in the canvas"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PicPreview
        '
        Me.PicPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicPreview.Cursor = System.Windows.Forms.Cursors.SizeAll
        Me.PicPreview.Location = New System.Drawing.Point(16, 25)
        Me.PicPreview.Name = "PicPreview"
        Me.PicPreview.Size = New System.Drawing.Size(176, 163)
        Me.PicPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicPreview.TabIndex = 0
        Me.PicPreview.TabStop = False
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Image = CType(resources.GetObject("BtnCancel.Image"), System.Drawing.Image)
        Me.BtnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCancel.Location = New System.Drawing.Point(448, 39)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.SetAsAcceptAutomatically = "True"
        Me.BtnCancel.Size = New System.Drawing.Size(81, 24)
        Me.BtnCancel.TabIndex = 30
        Me.BtnCancel.Text = "  Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'CtlCombinedPicker1
        '
        Me.CtlCombinedPicker1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlCombinedPicker1.Enabled = False
        Me.CtlCombinedPicker1.Location = New System.Drawing.Point(189, 21)
        Me.CtlCombinedPicker1.Name = "CtlCombinedPicker1"
        Me.CtlCombinedPicker1.Size = New System.Drawing.Size(218, 60)
        Me.CtlCombinedPicker1.TabIndex = 5
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Image = CType(resources.GetObject("BtnHelp.Image"), System.Drawing.Image)
        Me.BtnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHelp.Location = New System.Drawing.Point(501, 431)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(28, 24)
        Me.BtnHelp.TabIndex = 31
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Image = CType(resources.GetObject("BtnOK.Image"), System.Drawing.Image)
        Me.BtnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnOK.Location = New System.Drawing.Point(448, 9)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.SetAsAcceptAutomatically = "True"
        Me.BtnOK.Size = New System.Drawing.Size(81, 24)
        Me.BtnOK.TabIndex = 29
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'CtlOffsetY
        '
        Me.CtlOffsetY.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlOffsetY.CaptionText = "       Top"
        Me.CtlOffsetY.CaptionVisible = True
        Me.CtlOffsetY.CaptionWidth = 50
        Me.CtlOffsetY.IconImage = My.Resources.Resources.AlignTopCenter_Veldaria
        Me.CtlOffsetY.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlOffsetY.Location = New System.Drawing.Point(118, 67)
        Me.CtlOffsetY.MaxValue = 10000.0!
        Me.CtlOffsetY.MinValue = -10000.0!
        Me.CtlOffsetY.Name = "CtlOffsetY"
        Me.CtlOffsetY.ResetButtonVisible = False
        Me.CtlOffsetY.Size = New System.Drawing.Size(289, 21)
        Me.CtlOffsetY.TabIndex = 2
        Me.CtlOffsetY.TextBoxHeight = 20
        Me.CtlOffsetY.TextBoxReadOnly = False
        Me.CtlOffsetY.TextBoxVisible = True
        Me.CtlOffsetY.TextBoxWidth = 38
        Me.CtlOffsetY.TimerStableValueInterval = 500
        Me.CtlOffsetY.Value = 0!
        '
        'CtlOffsetX
        '
        Me.CtlOffsetX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlOffsetX.CaptionText = "       Left"
        Me.CtlOffsetX.CaptionVisible = True
        Me.CtlOffsetX.CaptionWidth = 50
        Me.CtlOffsetX.IconImage = My.Resources.Resources.AlignMiddleRight_Veldaria
        Me.CtlOffsetX.iconimagealign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CtlOffsetX.Location = New System.Drawing.Point(118, 34)
        Me.CtlOffsetX.MaxValue = 10000.0!
        Me.CtlOffsetX.MinValue = -10000.0!
        Me.CtlOffsetX.Name = "CtlOffsetX"
        Me.CtlOffsetX.ResetButtonVisible = False
        Me.CtlOffsetX.Size = New System.Drawing.Size(289, 21)
        Me.CtlOffsetX.TabIndex = 1
        Me.CtlOffsetX.TextBoxHeight = 20
        Me.CtlOffsetX.TextBoxReadOnly = False
        Me.CtlOffsetX.TextBoxVisible = True
        Me.CtlOffsetX.TextBoxWidth = 38
        Me.CtlOffsetX.TimerStableValueInterval = 500
        Me.CtlOffsetX.Value = 0!
        '
        'SolmeBexAlignSelect1
        '
        Me.SolmeBexAlignSelect1.AlignmentValue = TelviNix.MdlDeclare1.PPPContentAlignment.Custom
        Me.SolmeBexAlignSelect1.Location = New System.Drawing.Point(14, 20)
        Me.SolmeBexAlignSelect1.Name = "SolmeBexAlignSelect1"
        Me.SolmeBexAlignSelect1.Size = New System.Drawing.Size(85, 84)
        Me.SolmeBexAlignSelect1.TabIndex = 0
        '
        'CtlDPIVal
        '
        Me.CtlDPIVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlDPIVal.AutoSelectText = False
        Me.CtlDPIVal.Location = New System.Drawing.Point(118, 132)
        Me.CtlDPIVal.MaxValue = 5000.0!
        Me.CtlDPIVal.MinValue = 1.0!
        Me.CtlDPIVal.Name = "CtlDPIVal"
        Me.CtlDPIVal.Size = New System.Drawing.Size(54, 20)
        Me.CtlDPIVal.TabIndex = 12
        Me.CtlDPIVal.Text = "72"
        '
        'CtlHeVal
        '
        Me.CtlHeVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlHeVal.AutoSelectText = False
        Me.CtlHeVal.Location = New System.Drawing.Point(118, 97)
        Me.CtlHeVal.MaxValue = 10000.0!
        Me.CtlHeVal.MinValue = 1.0!
        Me.CtlHeVal.Name = "CtlHeVal"
        Me.CtlHeVal.Size = New System.Drawing.Size(82, 20)
        Me.CtlHeVal.TabIndex = 1
        Me.CtlHeVal.Text = "500"
        '
        'CtlWiVal
        '
        Me.CtlWiVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlWiVal.AutoSelectText = False
        Me.CtlWiVal.Location = New System.Drawing.Point(118, 60)
        Me.CtlWiVal.MaxValue = 10000.0!
        Me.CtlWiVal.MinValue = 1.0!
        Me.CtlWiVal.Name = "CtlWiVal"
        Me.CtlWiVal.Size = New System.Drawing.Size(82, 20)
        Me.CtlWiVal.TabIndex = 0
        Me.CtlWiVal.Text = "500"
        '
        'CtlUnitsCombo1
        '
        Me.CtlUnitsCombo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlUnitsCombo1.DPI = 1.0R
        Me.CtlUnitsCombo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CtlUnitsCombo1.FormattingEnabled = True
        Me.CtlUnitsCombo1.HeInDefUnits = 1.0R
        Me.CtlUnitsCombo1.HeInPixels = 1.0R
        Me.CtlUnitsCombo1.Items.AddRange(New Object() {"Pixels", "Inches", "Centimeters"})
        Me.CtlUnitsCombo1.Location = New System.Drawing.Point(118, 167)
        Me.CtlUnitsCombo1.Name = "CtlUnitsCombo1"
        Me.CtlUnitsCombo1.Size = New System.Drawing.Size(54, 21)
        Me.CtlUnitsCombo1.TabIndex = 2
        Me.CtlUnitsCombo1.WiInDefUnits = 1.0R
        Me.CtlUnitsCombo1.WiInPixels = 1.0R
        '
        'FrmBoardSize
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(536, 462)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.GBImageStyle)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GBPreview)
        Me.Controls.Add(Me.GBOffset)
        Me.Controls.Add(Me.GBDimensions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmBoardSize"
        Me.Tag = "IC"
        Me.Text = "Canvas Size & Resolution"
        Me.GBDimensions.ResumeLayout(False)
        Me.GBDimensions.PerformLayout()
        CType(Me.PicReplace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBImageStyle.ResumeLayout(False)
        Me.GBOffset.ResumeLayout(False)
        Me.GBPreview.ResumeLayout(False)
        CType(Me.PicPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBDimensions As System.Windows.Forms.GroupBox
    Friend WithEvents ChkPreserveAspectRatio As System.Windows.Forms.CheckBox
    Friend WithEvents PicReplace As System.Windows.Forms.PictureBox
    Friend WithEvents CtlHeVal As TelviNix.ClsPosNumTBox
    Friend WithEvents CtlUnitsCombo1 As TelviNix.CtlUnitsCombo
    Friend WithEvents LblHe As System.Windows.Forms.Label
    Friend WithEvents LblWi As System.Windows.Forms.Label
    Friend WithEvents LblUnits As System.Windows.Forms.Label
    Friend WithEvents CmbChangeMode As System.Windows.Forms.ComboBox
    Friend WithEvents LblOutMode As System.Windows.Forms.Label
    Friend WithEvents CtlDPIVal As TelviNix.ClsPosNumTBox
    Friend WithEvents lBLResolution As System.Windows.Forms.Label
    Friend WithEvents GBImageStyle As System.Windows.Forms.GroupBox
    Friend WithEvents CtlCombinedPicker1 As TelviNix.CtlCombinedPicker
    Friend WithEvents GBOffset As System.Windows.Forms.GroupBox
    Friend WithEvents SolmeBexAlignSelect1 As TelviNix.SolmeBexAlignSelect
    Friend WithEvents GBPreview As System.Windows.Forms.GroupBox
    Friend WithEvents PicPreview As System.Windows.Forms.PictureBox
    Friend WithEvents CtlOffsetY As TelviNix.CtlCombSilder
    Friend WithEvents CtlOffsetX As TelviNix.CtlCombSilder
    Friend WithEvents CtlWiVal As TelviNix.ClsPosNumTBox
    Friend WithEvents BtnCancel As TelviNix.SolmeBexCancelBtn
    Friend WithEvents BtnHelp As TelviNix.SolmeBexHelpBtn
    Friend WithEvents BtnOK As TelviNix.SolmeBexOKBtn
    Friend WithEvents ChkBackgroundLayer As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
