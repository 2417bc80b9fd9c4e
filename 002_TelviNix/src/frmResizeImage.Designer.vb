<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmResizeImage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmResizeImage))
        Me.GBDimensions = New System.Windows.Forms.GroupBox
        Me.CtlDPIVal = New ClsPosNumTBox
        Me.lBLResolution = New System.Windows.Forms.Label
        Me.LblOutMode = New System.Windows.Forms.Label
        Me.CmbChangeMode = New System.Windows.Forms.ComboBox
        Me.ChkPreserveAspectRatio = New System.Windows.Forms.CheckBox
        Me.PicReplace = New System.Windows.Forms.PictureBox
        Me.CtlHeVal = New ClsPosNumTBox
        Me.CtlWiVal = New ClsPosNumTBox
        Me.CtlUnitsCombo1 = New CtlUnitsCombo
        Me.LblHe = New System.Windows.Forms.Label
        Me.LblWi = New System.Windows.Forms.Label
        Me.LblUnits = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PanelAdvanced1 = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.CmbResizeAlgorithm = New System.Windows.Forms.ComboBox
        Me.ChkResizeVectorialRelateds = New System.Windows.Forms.CheckBox
        Me.ChkResizeEffectsLevel = New System.Windows.Forms.CheckBox
        Me.ChkResizeFonts = New System.Windows.Forms.CheckBox
        Me.CmbResizeType = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.BtnCancel = New SolmeBexCancelBtn
        Me.BtnHelp = New SolmeBexHelpBtn
        Me.BtnOK = New SolmeBexOKBtn
        Me.GBDimensions.SuspendLayout()
        CType(Me.PicReplace, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.PanelAdvanced1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBDimensions
        '
        Me.GBDimensions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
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
        Me.GBDimensions.Size = New System.Drawing.Size(278, 234)
        Me.GBDimensions.TabIndex = 24
        Me.GBDimensions.TabStop = False
        Me.GBDimensions.Text = "New Image Dimensions"
        '
        'CtlDPIVal
        '
        Me.CtlDPIVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlDPIVal.AutoSelectText = False
        Me.CtlDPIVal.Location = New System.Drawing.Point(128, 132)
        Me.CtlDPIVal.MaxValue = 5000.0!
        Me.CtlDPIVal.MinValue = 1.0!
        Me.CtlDPIVal.Name = "CtlDPIVal"
        Me.CtlDPIVal.Size = New System.Drawing.Size(103, 20)
        Me.CtlDPIVal.TabIndex = 12
        Me.CtlDPIVal.Text = "72"
        '
        'lBLResolution
        '
        Me.lBLResolution.Image = CType(resources.GetObject("lBLResolution.Image"), System.Drawing.Image)
        Me.lBLResolution.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lBLResolution.Location = New System.Drawing.Point(12, 132)
        Me.lBLResolution.Name = "lBLResolution"
        Me.lBLResolution.Size = New System.Drawing.Size(111, 20)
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
        Me.LblOutMode.Size = New System.Drawing.Size(110, 16)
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
        Me.CmbChangeMode.Location = New System.Drawing.Point(128, 25)
        Me.CmbChangeMode.Name = "CmbChangeMode"
        Me.CmbChangeMode.Size = New System.Drawing.Size(131, 21)
        Me.CmbChangeMode.TabIndex = 10
        '
        'ChkPreserveAspectRatio
        '
        Me.ChkPreserveAspectRatio.Location = New System.Drawing.Point(15, 204)
        Me.ChkPreserveAspectRatio.Name = "ChkPreserveAspectRatio"
        Me.ChkPreserveAspectRatio.Size = New System.Drawing.Size(243, 17)
        Me.ChkPreserveAspectRatio.TabIndex = 3
        Me.ChkPreserveAspectRatio.Text = "Preserve Aspect Ratio (Preserve Proportions)"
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
        'CtlHeVal
        '
        Me.CtlHeVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlHeVal.AutoSelectText = False
        Me.CtlHeVal.Location = New System.Drawing.Point(128, 97)
        Me.CtlHeVal.MaxValue = 10000.0!
        Me.CtlHeVal.MinValue = 1.0!
        Me.CtlHeVal.Name = "CtlHeVal"
        Me.CtlHeVal.Size = New System.Drawing.Size(131, 20)
        Me.CtlHeVal.TabIndex = 1
        Me.CtlHeVal.Text = "500"
        '
        'CtlWiVal
        '
        Me.CtlWiVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlWiVal.AutoSelectText = False
        Me.CtlWiVal.Location = New System.Drawing.Point(128, 60)
        Me.CtlWiVal.MaxValue = 10000.0!
        Me.CtlWiVal.MinValue = 1.0!
        Me.CtlWiVal.Name = "CtlWiVal"
        Me.CtlWiVal.Size = New System.Drawing.Size(131, 20)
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
        Me.CtlUnitsCombo1.HeInPixelsDBL = 1.0R
        Me.CtlUnitsCombo1.Items.AddRange(New Object() {"Pixels", "Inches", "Centimeters"})
        Me.CtlUnitsCombo1.Location = New System.Drawing.Point(128, 167)
        Me.CtlUnitsCombo1.Name = "CtlUnitsCombo1"
        Me.CtlUnitsCombo1.Size = New System.Drawing.Size(103, 21)
        Me.CtlUnitsCombo1.TabIndex = 2
        Me.CtlUnitsCombo1.WiInDefUnits = 1.0R
        Me.CtlUnitsCombo1.WiInPixels = 1.0R
        Me.CtlUnitsCombo1.WiInPixelsDBL = 1.0R
        '
        'LblHe
        '
        Me.LblHe.Image = My.Resources.Resources.Same_Size_Height
        Me.LblHe.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblHe.Location = New System.Drawing.Point(12, 97)
        Me.LblHe.Name = "LblHe"
        Me.LblHe.Size = New System.Drawing.Size(111, 18)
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
        Me.LblWi.Size = New System.Drawing.Size(110, 16)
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
        Me.LblUnits.Size = New System.Drawing.Size(110, 21)
        Me.LblUnits.TabIndex = 3
        Me.LblUnits.Text = "Units"
        Me.LblUnits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.PanelAdvanced1)
        Me.GroupBox1.Controls.Add(Me.CmbResizeType)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 242)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(278, 215)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Advanced Resize Properties"
        '
        'PanelAdvanced1
        '
        Me.PanelAdvanced1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelAdvanced1.Controls.Add(Me.Label1)
        Me.PanelAdvanced1.Controls.Add(Me.CmbResizeAlgorithm)
        Me.PanelAdvanced1.Controls.Add(Me.ChkResizeVectorialRelateds)
        Me.PanelAdvanced1.Controls.Add(Me.ChkResizeEffectsLevel)
        Me.PanelAdvanced1.Controls.Add(Me.ChkResizeFonts)
        Me.PanelAdvanced1.Location = New System.Drawing.Point(10, 61)
        Me.PanelAdvanced1.Name = "PanelAdvanced1"
        Me.PanelAdvanced1.Size = New System.Drawing.Size(266, 144)
        Me.PanelAdvanced1.TabIndex = 19
        '
        'Label1
        '
        Me.Label1.Image = My.Resources.Resources.Auto_Thumbnail1
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.Location = New System.Drawing.Point(3, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Bitmap Resize"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CmbResizeAlgorithm
        '
        Me.CmbResizeAlgorithm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbResizeAlgorithm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbResizeAlgorithm.FormattingEnabled = True
        Me.CmbResizeAlgorithm.Location = New System.Drawing.Point(119, 4)
        Me.CmbResizeAlgorithm.Name = "CmbResizeAlgorithm"
        Me.CmbResizeAlgorithm.Size = New System.Drawing.Size(130, 21)
        Me.CmbResizeAlgorithm.TabIndex = 13
        '
        'ChkResizeVectorialRelateds
        '
        Me.ChkResizeVectorialRelateds.Location = New System.Drawing.Point(6, 49)
        Me.ChkResizeVectorialRelateds.Name = "ChkResizeVectorialRelateds"
        Me.ChkResizeVectorialRelateds.Size = New System.Drawing.Size(183, 17)
        Me.ChkResizeVectorialRelateds.TabIndex = 14
        Me.ChkResizeVectorialRelateds.Text = "Resize Vectorial Relateds"
        Me.ChkResizeVectorialRelateds.UseVisualStyleBackColor = True
        '
        'ChkResizeEffectsLevel
        '
        Me.ChkResizeEffectsLevel.Location = New System.Drawing.Point(6, 116)
        Me.ChkResizeEffectsLevel.Name = "ChkResizeEffectsLevel"
        Me.ChkResizeEffectsLevel.Size = New System.Drawing.Size(192, 17)
        Me.ChkResizeEffectsLevel.TabIndex = 16
        Me.ChkResizeEffectsLevel.Text = "Resize Vectorial Effects Level"
        Me.ChkResizeEffectsLevel.UseVisualStyleBackColor = True
        '
        'ChkResizeFonts
        '
        Me.ChkResizeFonts.Location = New System.Drawing.Point(6, 83)
        Me.ChkResizeFonts.Name = "ChkResizeFonts"
        Me.ChkResizeFonts.Size = New System.Drawing.Size(192, 17)
        Me.ChkResizeFonts.TabIndex = 15
        Me.ChkResizeFonts.Text = "Resize Text Blocks Fonts"
        Me.ChkResizeFonts.UseVisualStyleBackColor = True
        '
        'CmbResizeType
        '
        Me.CmbResizeType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbResizeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbResizeType.FormattingEnabled = True
        Me.CmbResizeType.Location = New System.Drawing.Point(128, 29)
        Me.CmbResizeType.Name = "CmbResizeType"
        Me.CmbResizeType.Size = New System.Drawing.Size(130, 21)
        Me.CmbResizeType.TabIndex = 18
        '
        'Label2
        '
        Me.Label2.Image = My.Resources.Resources.Align_Bottom
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label2.Location = New System.Drawing.Point(12, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 16)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Reszie Type"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Image = CType(resources.GetObject("BtnCancel.Image"), System.Drawing.Image)
        Me.BtnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCancel.Location = New System.Drawing.Point(298, 39)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.SetAsAcceptAutomatically = "True"
        Me.BtnCancel.Size = New System.Drawing.Size(81, 24)
        Me.BtnCancel.TabIndex = 30
        Me.BtnCancel.Text = "  Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Image = CType(resources.GetObject("BtnHelp.Image"), System.Drawing.Image)
        Me.BtnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHelp.Location = New System.Drawing.Point(351, 433)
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
        Me.BtnOK.Location = New System.Drawing.Point(298, 9)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.SetAsAcceptAutomatically = "True"
        Me.BtnOK.Size = New System.Drawing.Size(81, 24)
        Me.BtnOK.TabIndex = 29
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'FrmResizeImage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(386, 464)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GBDimensions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmResizeImage"
        Me.Tag = "IC"
        Me.Text = "Resize Image"
        Me.GBDimensions.ResumeLayout(False)
        Me.GBDimensions.PerformLayout()
        CType(Me.PicReplace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.PanelAdvanced1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GBDimensions As System.Windows.Forms.GroupBox
    Friend WithEvents ChkPreserveAspectRatio As System.Windows.Forms.CheckBox
    Friend WithEvents PicReplace As System.Windows.Forms.PictureBox
    Friend WithEvents CtlHeVal As ClsPosNumTBox
    Friend WithEvents CtlUnitsCombo1 As CtlUnitsCombo
    Friend WithEvents LblHe As System.Windows.Forms.Label
    Friend WithEvents LblWi As System.Windows.Forms.Label
    Friend WithEvents LblUnits As System.Windows.Forms.Label
    Friend WithEvents CmbChangeMode As System.Windows.Forms.ComboBox
    Friend WithEvents LblOutMode As System.Windows.Forms.Label
    Friend WithEvents CtlDPIVal As ClsPosNumTBox
    Friend WithEvents lBLResolution As System.Windows.Forms.Label
    Friend WithEvents CtlWiVal As ClsPosNumTBox
    Friend WithEvents BtnCancel As SolmeBexCancelBtn
    Friend WithEvents BtnHelp As SolmeBexHelpBtn
    Friend WithEvents BtnOK As SolmeBexOKBtn
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmbResizeAlgorithm As System.Windows.Forms.ComboBox
    Friend WithEvents ChkResizeEffectsLevel As System.Windows.Forms.CheckBox
    Friend WithEvents ChkResizeFonts As System.Windows.Forms.CheckBox
    Friend WithEvents ChkResizeVectorialRelateds As System.Windows.Forms.CheckBox
    Friend WithEvents CmbResizeType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PanelAdvanced1 As System.Windows.Forms.Panel
End Class
