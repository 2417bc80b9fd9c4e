<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNewLayerMask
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmNewLayerMask))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CtlStylePicker1 = New TelviNix.CtlStylePicker()
        Me.SolmeBexImageSelector1 = New TelviNix.SolmeBexImageSelector()
        Me.RadioButtonFromStyle = New System.Windows.Forms.RadioButton()
        Me.RadioButtonFromImage = New System.Windows.Forms.RadioButton()
        Me.RadioButtonHideAll = New System.Windows.Forms.RadioButton()
        Me.RadioButtonShowAll = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CmbAlphaMaskRenderTiming = New System.Windows.Forms.ComboBox()
        Me.TimerUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.BtnCancel = New TelviNix.SolmeBexCancelBtn()
        Me.BtnHelp = New TelviNix.SolmeBexHelpBtn()
        Me.BtnOK = New TelviNix.SolmeBexOKBtn()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.CtlStylePicker1)
        Me.GroupBox1.Controls.Add(Me.SolmeBexImageSelector1)
        Me.GroupBox1.Controls.Add(Me.RadioButtonFromStyle)
        Me.GroupBox1.Controls.Add(Me.RadioButtonFromImage)
        Me.GroupBox1.Controls.Add(Me.RadioButtonHideAll)
        Me.GroupBox1.Controls.Add(Me.RadioButtonShowAll)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(269, 169)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "New Mask Properties"
        '
        'CtlStylePicker1
        '
        Me.CtlStylePicker1.DropDownDefGradientsDir = Nothing
        Me.CtlStylePicker1.DropDownDefPatternsDir = Nothing
        Me.CtlStylePicker1.DropDownDefStyleDir = Nothing
        Me.CtlStylePicker1.GradientColorSetBrowsePath = Nothing
        Me.CtlStylePicker1.GradientColorSetBrowseRootPath = Nothing
        Me.CtlStylePicker1.Location = New System.Drawing.Point(148, 89)
        Me.CtlStylePicker1.Name = "CtlStylePicker1"
        Me.CtlStylePicker1.Size = New System.Drawing.Size(77, 61)
        Me.CtlStylePicker1.TabIndex = 8
        '
        'SolmeBexImageSelector1
        '
        Me.SolmeBexImageSelector1.Location = New System.Drawing.Point(146, 81)
        Me.SolmeBexImageSelector1.Name = "SolmeBexImageSelector1"
        Me.SolmeBexImageSelector1.Size = New System.Drawing.Size(60, 41)
        Me.SolmeBexImageSelector1.TabIndex = 7
        Me.SolmeBexImageSelector1.Visible = False
        '
        'RadioButtonFromStyle
        '
        Me.RadioButtonFromStyle.Location = New System.Drawing.Point(22, 119)
        Me.RadioButtonFromStyle.Name = "RadioButtonFromStyle"
        Me.RadioButtonFromStyle.Size = New System.Drawing.Size(144, 24)
        Me.RadioButtonFromStyle.TabIndex = 4
        Me.RadioButtonFromStyle.Tag = ""
        Me.RadioButtonFromStyle.Text = "Create From Style"
        Me.RadioButtonFromStyle.UseVisualStyleBackColor = True
        '
        'RadioButtonFromImage
        '
        Me.RadioButtonFromImage.Location = New System.Drawing.Point(22, 89)
        Me.RadioButtonFromImage.Name = "RadioButtonFromImage"
        Me.RadioButtonFromImage.Size = New System.Drawing.Size(144, 24)
        Me.RadioButtonFromImage.TabIndex = 2
        Me.RadioButtonFromImage.Tag = ""
        Me.RadioButtonFromImage.Text = "Create From Image"
        Me.RadioButtonFromImage.UseVisualStyleBackColor = True
        '
        'RadioButtonHideAll
        '
        Me.RadioButtonHideAll.Location = New System.Drawing.Point(22, 59)
        Me.RadioButtonHideAll.Name = "RadioButtonHideAll"
        Me.RadioButtonHideAll.Size = New System.Drawing.Size(144, 24)
        Me.RadioButtonHideAll.TabIndex = 1
        Me.RadioButtonHideAll.Tag = ""
        Me.RadioButtonHideAll.Text = "Hide All"
        Me.RadioButtonHideAll.UseVisualStyleBackColor = True
        '
        'RadioButtonShowAll
        '
        Me.RadioButtonShowAll.Checked = True
        Me.RadioButtonShowAll.Location = New System.Drawing.Point(22, 29)
        Me.RadioButtonShowAll.Name = "RadioButtonShowAll"
        Me.RadioButtonShowAll.Size = New System.Drawing.Size(144, 24)
        Me.RadioButtonShowAll.TabIndex = 0
        Me.RadioButtonShowAll.TabStop = True
        Me.RadioButtonShowAll.Tag = ""
        Me.RadioButtonShowAll.Text = "Show All"
        Me.RadioButtonShowAll.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.CmbAlphaMaskRenderTiming)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 179)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(269, 83)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Mask Render Mode"
        '
        'CmbAlphaMaskRenderTiming
        '
        Me.CmbAlphaMaskRenderTiming.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbAlphaMaskRenderTiming.FormattingEnabled = True
        Me.CmbAlphaMaskRenderTiming.Items.AddRange(New Object() {"Render Alpha Mask Before Effects", "Render Alpha Mask After Effects"})
        Me.CmbAlphaMaskRenderTiming.Location = New System.Drawing.Point(27, 34)
        Me.CmbAlphaMaskRenderTiming.Name = "CmbAlphaMaskRenderTiming"
        Me.CmbAlphaMaskRenderTiming.Size = New System.Drawing.Size(214, 21)
        Me.CmbAlphaMaskRenderTiming.TabIndex = 4
        '
        'TimerUpdate
        '
        Me.TimerUpdate.Interval = 200
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Image = CType(resources.GetObject("BtnCancel.Image"), System.Drawing.Image)
        Me.BtnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCancel.Location = New System.Drawing.Point(288, 39)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.SetAsAcceptAutomatically = "True"
        Me.BtnCancel.Size = New System.Drawing.Size(104, 24)
        Me.BtnCancel.TabIndex = 30
        Me.BtnCancel.Text = "  Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Image = CType(resources.GetObject("BtnHelp.Image"), System.Drawing.Image)
        Me.BtnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHelp.Location = New System.Drawing.Point(364, 239)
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
        Me.BtnOK.Location = New System.Drawing.Point(288, 9)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.SetAsAcceptAutomatically = "True"
        Me.BtnOK.Size = New System.Drawing.Size(104, 24)
        Me.BtnOK.TabIndex = 29
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'FrmNewLayerMask
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(401, 272)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmNewLayerMask"
        Me.Tag = "IC"
        Me.Text = "Create New Mask"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButtonFromStyle As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonFromImage As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonHideAll As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonShowAll As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CmbAlphaMaskRenderTiming As System.Windows.Forms.ComboBox
    Friend WithEvents BtnCancel As TelviNix.SolmeBexCancelBtn
    Friend WithEvents BtnHelp As TelviNix.SolmeBexHelpBtn
    Friend WithEvents BtnOK As TelviNix.SolmeBexOKBtn
    Friend WithEvents SolmeBexImageSelector1 As TelviNix.SolmeBexImageSelector
    Friend WithEvents CtlStylePicker1 As TelviNix.CtlStylePicker
    Friend WithEvents TimerUpdate As System.Windows.Forms.Timer
End Class
