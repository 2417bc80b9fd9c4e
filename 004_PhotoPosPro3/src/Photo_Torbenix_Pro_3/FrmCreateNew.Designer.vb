Imports Photo_Pos_Pro_3
Namespace Global.Photo_Torbenix_Pro_3
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCreateNew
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCreateNew))
        Me.GBDimensions = New System.Windows.Forms.GroupBox()
        Me.ChkPreserveAspectRatio = New System.Windows.Forms.CheckBox()
        Me.PicReplace = New System.Windows.Forms.PictureBox()
        Me.CtlHeVal = New TelviNix.ClsPosNumTBox()
        Me.CtlWiVal = New TelviNix.ClsPosNumTBox()
        Me.CtlUnitsCombo1 = New TelviNix.CtlUnitsCombo()
        Me.LblHe = New System.Windows.Forms.Label()
        Me.LblWi = New System.Windows.Forms.Label()
        Me.LblUnits = New System.Windows.Forms.Label()
        Me.ChkCreateAsVectorial = New System.Windows.Forms.CheckBox()
        Me.GBResolution = New System.Windows.Forms.GroupBox()
        Me.CtlDPIVal = New TelviNix.ClsPosNumTBox()
        Me.lBLResolution = New System.Windows.Forms.Label()
        Me.GBImageStyle = New System.Windows.Forms.GroupBox()
        Me.CtlCombinedPicker1 = New TelviNix.CtlCombinedPicker()
        Me.GBPreview = New System.Windows.Forms.GroupBox()
        Me.CtlStyleHolder1 = New TelviNix.CtlStyleHolder()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ChkLinkToStylePicker = New System.Windows.Forms.CheckBox()
        Me.CmbClipingsRenderTiming = New System.Windows.Forms.ComboBox()
        Me.CmbAlphaMaskRenderTiming = New System.Windows.Forms.ComboBox()
        Me.BtnHelp = New TelviNix.SolmeBexHelpBtn()
        Me.BtnCancel = New TelviNix.SolmeBexCancelBtn()
        Me.BtnOK = New TelviNix.SolmeBexOKBtn()
        Me.GBDimensions.SuspendLayout()
        CType(Me.PicReplace, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBResolution.SuspendLayout()
        Me.GBImageStyle.SuspendLayout()
        Me.GBPreview.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GBDimensions
        '
        Me.GBDimensions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBDimensions.Controls.Add(Me.ChkPreserveAspectRatio)
        Me.GBDimensions.Controls.Add(Me.PicReplace)
        Me.GBDimensions.Controls.Add(Me.CtlHeVal)
        Me.GBDimensions.Controls.Add(Me.CtlWiVal)
        Me.GBDimensions.Controls.Add(Me.CtlUnitsCombo1)
        Me.GBDimensions.Controls.Add(Me.LblHe)
        Me.GBDimensions.Controls.Add(Me.LblWi)
        Me.GBDimensions.Controls.Add(Me.LblUnits)
        Me.GBDimensions.Location = New System.Drawing.Point(9, 5)
        Me.GBDimensions.Name = "GBDimensions"
        Me.GBDimensions.Size = New System.Drawing.Size(217, 189)
        Me.GBDimensions.TabIndex = 2
        Me.GBDimensions.TabStop = False
        Me.GBDimensions.Text = "Dimensions"
        '
        'ChkPreserveAspectRatio
        '
        Me.ChkPreserveAspectRatio.Location = New System.Drawing.Point(16, 157)
        Me.ChkPreserveAspectRatio.Name = "ChkPreserveAspectRatio"
        Me.ChkPreserveAspectRatio.Size = New System.Drawing.Size(158, 17)
        Me.ChkPreserveAspectRatio.TabIndex = 3
        Me.ChkPreserveAspectRatio.Text = "Preserve Aspect Ratio"
        Me.ChkPreserveAspectRatio.UseVisualStyleBackColor = True
        '
        'PicReplace
        '
        Me.PicReplace.Image = My.Resources.Resources.ReplaceArrow_FrmNew
        Me.PicReplace.Location = New System.Drawing.Point(153, 49)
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
        Me.CtlHeVal.Location = New System.Drawing.Point(109, 66)
        Me.CtlHeVal.MaxValue = 5000.0!
        Me.CtlHeVal.MinValue = 1.0!
        Me.CtlHeVal.Name = "CtlHeVal"
        Me.CtlHeVal.Size = New System.Drawing.Size(89, 20)
        Me.CtlHeVal.TabIndex = 1
        Me.CtlHeVal.Text = "500"
        '
        'CtlWiVal
        '
        Me.CtlWiVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlWiVal.AutoSelectText = False
        Me.CtlWiVal.Location = New System.Drawing.Point(109, 27)
        Me.CtlWiVal.MaxValue = 5000.0!
        Me.CtlWiVal.MinValue = 1.0!
        Me.CtlWiVal.Name = "CtlWiVal"
        Me.CtlWiVal.Size = New System.Drawing.Size(89, 20)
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
        Me.CtlUnitsCombo1.Location = New System.Drawing.Point(109, 102)
        Me.CtlUnitsCombo1.Name = "CtlUnitsCombo1"
        Me.CtlUnitsCombo1.Size = New System.Drawing.Size(89, 21)
        Me.CtlUnitsCombo1.TabIndex = 2
        Me.CtlUnitsCombo1.WiInDefUnits = 1.0R
        Me.CtlUnitsCombo1.WiInPixels = 1.0R
        Me.CtlUnitsCombo1.WiInPixelsDBL = 1.0R
        '
        'LblHe
        '
        Me.LblHe.Image = My.Resources.Resources.Same_Size_Height
        Me.LblHe.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblHe.Location = New System.Drawing.Point(12, 66)
        Me.LblHe.Name = "LblHe"
        Me.LblHe.Size = New System.Drawing.Size(95, 18)
        Me.LblHe.TabIndex = 5
        Me.LblHe.Text = "Height"
        Me.LblHe.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblWi
        '
        Me.LblWi.Image = My.Resources.Resources.Same_Size_Width
        Me.LblWi.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblWi.Location = New System.Drawing.Point(12, 29)
        Me.LblWi.Name = "LblWi"
        Me.LblWi.Size = New System.Drawing.Size(94, 16)
        Me.LblWi.TabIndex = 4
        Me.LblWi.Text = "Width"
        Me.LblWi.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblUnits
        '
        Me.LblUnits.Image = My.Resources.Resources.Design
        Me.LblUnits.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblUnits.Location = New System.Drawing.Point(12, 102)
        Me.LblUnits.Name = "LblUnits"
        Me.LblUnits.Size = New System.Drawing.Size(94, 21)
        Me.LblUnits.TabIndex = 3
        Me.LblUnits.Text = "Units"
        Me.LblUnits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ChkCreateAsVectorial
        '
        Me.ChkCreateAsVectorial.Location = New System.Drawing.Point(20, 24)
        Me.ChkCreateAsVectorial.Name = "ChkCreateAsVectorial"
        Me.ChkCreateAsVectorial.Size = New System.Drawing.Size(121, 19)
        Me.ChkCreateAsVectorial.TabIndex = 6
        Me.ChkCreateAsVectorial.Text = "Create as Vectorial"
        Me.ChkCreateAsVectorial.UseVisualStyleBackColor = True
        '
        'GBResolution
        '
        Me.GBResolution.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBResolution.Controls.Add(Me.CtlDPIVal)
        Me.GBResolution.Controls.Add(Me.lBLResolution)
        Me.GBResolution.Location = New System.Drawing.Point(10, 200)
        Me.GBResolution.Name = "GBResolution"
        Me.GBResolution.Size = New System.Drawing.Size(217, 82)
        Me.GBResolution.TabIndex = 3
        Me.GBResolution.TabStop = False
        Me.GBResolution.Text = "Resolution"
        '
        'CtlDPIVal
        '
        Me.CtlDPIVal.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlDPIVal.AutoSelectText = False
        Me.CtlDPIVal.Location = New System.Drawing.Point(108, 33)
        Me.CtlDPIVal.MaxValue = 5000.0!
        Me.CtlDPIVal.MinValue = 1.0!
        Me.CtlDPIVal.Name = "CtlDPIVal"
        Me.CtlDPIVal.Size = New System.Drawing.Size(89, 20)
        Me.CtlDPIVal.TabIndex = 4
        Me.CtlDPIVal.Text = "72"
        '
        'lBLResolution
        '
        Me.lBLResolution.Image = My.Resources.Resources.Gridlines_None
        Me.lBLResolution.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lBLResolution.Location = New System.Drawing.Point(12, 33)
        Me.lBLResolution.Name = "lBLResolution"
        Me.lBLResolution.Size = New System.Drawing.Size(94, 20)
        Me.lBLResolution.TabIndex = 6
        Me.lBLResolution.Text = "DPI"
        Me.lBLResolution.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GBImageStyle
        '
        Me.GBImageStyle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBImageStyle.Controls.Add(Me.CtlCombinedPicker1)
        Me.GBImageStyle.Location = New System.Drawing.Point(10, 288)
        Me.GBImageStyle.Name = "GBImageStyle"
        Me.GBImageStyle.Size = New System.Drawing.Size(217, 96)
        Me.GBImageStyle.TabIndex = 4
        Me.GBImageStyle.TabStop = False
        Me.GBImageStyle.Text = "New Image Color/Style"
        '
        'CtlCombinedPicker1
        '
        Me.CtlCombinedPicker1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlCombinedPicker1.Location = New System.Drawing.Point(14, 24)
        Me.CtlCombinedPicker1.Name = "CtlCombinedPicker1"
        Me.CtlCombinedPicker1.Size = New System.Drawing.Size(197, 62)
        Me.CtlCombinedPicker1.TabIndex = 5
        '
        'GBPreview
        '
        Me.GBPreview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBPreview.Controls.Add(Me.CtlStyleHolder1)
        Me.GBPreview.Location = New System.Drawing.Point(240, 5)
        Me.GBPreview.Name = "GBPreview"
        Me.GBPreview.Size = New System.Drawing.Size(274, 277)
        Me.GBPreview.TabIndex = 20
        Me.GBPreview.TabStop = False
        Me.GBPreview.Text = "New Image Preview"
        '
        'CtlStyleHolder1
        '
        Me.CtlStyleHolder1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlStyleHolder1.Location = New System.Drawing.Point(20, 28)
        Me.CtlStyleHolder1.Name = "CtlStyleHolder1"
        Me.CtlStyleHolder1.Selected = False
        Me.CtlStyleHolder1.Size = New System.Drawing.Size(235, 228)
        Me.CtlStyleHolder1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.ChkLinkToStylePicker)
        Me.GroupBox1.Controls.Add(Me.CmbClipingsRenderTiming)
        Me.GroupBox1.Controls.Add(Me.CmbAlphaMaskRenderTiming)
        Me.GroupBox1.Controls.Add(Me.ChkCreateAsVectorial)
        Me.GroupBox1.Location = New System.Drawing.Point(240, 288)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(274, 96)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Advanced"
        '
        'ChkLinkToStylePicker
        '
        Me.ChkLinkToStylePicker.Location = New System.Drawing.Point(140, 24)
        Me.ChkLinkToStylePicker.Name = "ChkLinkToStylePicker"
        Me.ChkLinkToStylePicker.Size = New System.Drawing.Size(119, 19)
        Me.ChkLinkToStylePicker.TabIndex = 7
        Me.ChkLinkToStylePicker.Text = "Link to Style Picker"
        Me.ChkLinkToStylePicker.UseVisualStyleBackColor = True
        '
        'CmbClipingsRenderTiming
        '
        Me.CmbClipingsRenderTiming.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbClipingsRenderTiming.FormattingEnabled = True
        Me.CmbClipingsRenderTiming.Items.AddRange(New Object() {"Render Clippings Before Effects", "Render Clippings After Effects"})
        Me.CmbClipingsRenderTiming.Location = New System.Drawing.Point(20, 60)
        Me.CmbClipingsRenderTiming.Name = "CmbClipingsRenderTiming"
        Me.CmbClipingsRenderTiming.Size = New System.Drawing.Size(239, 21)
        Me.CmbClipingsRenderTiming.TabIndex = 8
        '
        'CmbAlphaMaskRenderTiming
        '
        Me.CmbAlphaMaskRenderTiming.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbAlphaMaskRenderTiming.FormattingEnabled = True
        Me.CmbAlphaMaskRenderTiming.Items.AddRange(New Object() {"Render Alpha Mask Before Effects", "Render Alpha Mask After Effects"})
        Me.CmbAlphaMaskRenderTiming.Location = New System.Drawing.Point(6, 87)
        Me.CmbAlphaMaskRenderTiming.Name = "CmbAlphaMaskRenderTiming"
        Me.CmbAlphaMaskRenderTiming.Size = New System.Drawing.Size(239, 21)
        Me.CmbAlphaMaskRenderTiming.TabIndex = 3
        Me.CmbAlphaMaskRenderTiming.Visible = False
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Image = CType(resources.GetObject("BtnHelp.Image"), System.Drawing.Image)
        Me.BtnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHelp.Location = New System.Drawing.Point(596, 360)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(28, 24)
        Me.BtnHelp.TabIndex = 11
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Image = CType(resources.GetObject("BtnCancel.Image"), System.Drawing.Image)
        Me.BtnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCancel.Location = New System.Drawing.Point(520, 41)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.SetAsAcceptAutomatically = "True"
        Me.BtnCancel.Size = New System.Drawing.Size(104, 24)
        Me.BtnCancel.TabIndex = 10
        Me.BtnCancel.Text = "  Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Image = CType(resources.GetObject("BtnOK.Image"), System.Drawing.Image)
        Me.BtnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnOK.Location = New System.Drawing.Point(520, 11)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.SetAsAcceptAutomatically = "True"
        Me.BtnOK.Size = New System.Drawing.Size(104, 24)
        Me.BtnOK.TabIndex = 9
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'FrmCreateNew
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(631, 392)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GBPreview)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GBImageStyle)
        Me.Controls.Add(Me.GBResolution)
        Me.Controls.Add(Me.GBDimensions)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(519, 386)
        Me.Name = "FrmCreateNew"
        Me.RootElement.ApplyShapeToControl = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "XC"
        Me.Text = "New Image"
        Me.GBDimensions.ResumeLayout(False)
        Me.GBDimensions.PerformLayout()
        CType(Me.PicReplace, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBResolution.ResumeLayout(False)
        Me.GBResolution.PerformLayout()
        Me.GBImageStyle.ResumeLayout(False)
        Me.GBPreview.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblUnits As System.Windows.Forms.Label
    Friend WithEvents LblHe As System.Windows.Forms.Label
    Friend WithEvents LblWi As System.Windows.Forms.Label
    Friend WithEvents GBDimensions As System.Windows.Forms.GroupBox
    Friend WithEvents GBResolution As System.Windows.Forms.GroupBox
    Friend WithEvents lBLResolution As System.Windows.Forms.Label
    Friend WithEvents CtlUnitsCombo1 As TelviNix.CtlUnitsCombo
    Friend WithEvents CtlHeVal As TelviNix.ClsPosNumTBox
    Friend WithEvents CtlWiVal As TelviNix.ClsPosNumTBox
    Friend WithEvents CtlDPIVal As TelviNix.ClsPosNumTBox
    Friend WithEvents GBImageStyle As System.Windows.Forms.GroupBox
    Friend WithEvents BtnHelp As TelviNix.SolmeBexHelpBtn
    Friend WithEvents BtnCancel As TelviNix.SolmeBexCancelBtn
    Friend WithEvents BtnOK As TelviNix.SolmeBexOKBtn
    Friend WithEvents GBPreview As System.Windows.Forms.GroupBox
    Friend WithEvents CtlCombinedPicker1 As TelviNix.CtlCombinedPicker
    Friend WithEvents CtlStyleHolder1 As TelviNix.CtlStyleHolder
    Friend WithEvents PicReplace As System.Windows.Forms.PictureBox
    Friend WithEvents ChkPreserveAspectRatio As System.Windows.Forms.CheckBox
    Friend WithEvents ChkCreateAsVectorial As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkLinkToStylePicker As System.Windows.Forms.CheckBox
    Friend WithEvents CmbClipingsRenderTiming As System.Windows.Forms.ComboBox
    Friend WithEvents CmbAlphaMaskRenderTiming As System.Windows.Forms.ComboBox
End Class
End Namespace
