<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCombineFromRGB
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCombineFromRGB))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmbGCH = New System.Windows.Forms.ComboBox()
        Me.CmbBCH = New System.Windows.Forms.ComboBox()
        Me.CmbRCH = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PicOutputPrev = New System.Windows.Forms.PictureBox()
        Me.PicPrevB = New System.Windows.Forms.PictureBox()
        Me.PicPrevG = New System.Windows.Forms.PictureBox()
        Me.PicPrevR = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BtnHelp = New TelviNix.SolmeBexHelpBtn()
        Me.BtnCancel = New TelviNix.SolmeBexCancelBtn()
        Me.BtnOK = New TelviNix.SolmeBexOKBtn()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PicOutputPrev, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicPrevB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicPrevG, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicPrevR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CmbGCH)
        Me.GroupBox1.Controls.Add(Me.CmbBCH)
        Me.GroupBox1.Controls.Add(Me.CmbRCH)
        Me.GroupBox1.Location = New System.Drawing.Point(7, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(414, 165)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Color Channels"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(23, 109)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(33, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Blue:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 71)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Green:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Red:"
        '
        'CmbGCH
        '
        Me.CmbGCH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbGCH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbGCH.FormattingEnabled = True
        Me.CmbGCH.Location = New System.Drawing.Point(76, 68)
        Me.CmbGCH.Name = "CmbGCH"
        Me.CmbGCH.Size = New System.Drawing.Size(311, 21)
        Me.CmbGCH.TabIndex = 2
        '
        'CmbBCH
        '
        Me.CmbBCH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbBCH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbBCH.FormattingEnabled = True
        Me.CmbBCH.Location = New System.Drawing.Point(76, 106)
        Me.CmbBCH.Name = "CmbBCH"
        Me.CmbBCH.Size = New System.Drawing.Size(311, 21)
        Me.CmbBCH.TabIndex = 1
        '
        'CmbRCH
        '
        Me.CmbRCH.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbRCH.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbRCH.FormattingEnabled = True
        Me.CmbRCH.Location = New System.Drawing.Point(76, 30)
        Me.CmbRCH.Name = "CmbRCH"
        Me.CmbRCH.Size = New System.Drawing.Size(311, 21)
        Me.CmbRCH.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.PicOutputPrev)
        Me.GroupBox2.Controls.Add(Me.PicPrevB)
        Me.GroupBox2.Controls.Add(Me.PicPrevG)
        Me.GroupBox2.Controls.Add(Me.PicPrevR)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 175)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(414, 288)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Preview"
        '
        'PicOutputPrev
        '
        Me.PicOutputPrev.Location = New System.Drawing.Point(157, 168)
        Me.PicOutputPrev.Name = "PicOutputPrev"
        Me.PicOutputPrev.Size = New System.Drawing.Size(100, 100)
        Me.PicOutputPrev.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicOutputPrev.TabIndex = 3
        Me.PicOutputPrev.TabStop = False
        '
        'PicPrevB
        '
        Me.PicPrevB.Location = New System.Drawing.Point(288, 25)
        Me.PicPrevB.Name = "PicPrevB"
        Me.PicPrevB.Size = New System.Drawing.Size(100, 100)
        Me.PicPrevB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicPrevB.TabIndex = 2
        Me.PicPrevB.TabStop = False
        '
        'PicPrevG
        '
        Me.PicPrevG.Location = New System.Drawing.Point(157, 25)
        Me.PicPrevG.Name = "PicPrevG"
        Me.PicPrevG.Size = New System.Drawing.Size(100, 100)
        Me.PicPrevG.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicPrevG.TabIndex = 1
        Me.PicPrevG.TabStop = False
        '
        'PicPrevR
        '
        Me.PicPrevR.Location = New System.Drawing.Point(26, 25)
        Me.PicPrevR.Name = "PicPrevR"
        Me.PicPrevR.Size = New System.Drawing.Size(100, 100)
        Me.PicPrevR.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicPrevR.TabIndex = 0
        Me.PicPrevR.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(128, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 31)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "+"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(257, 62)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 31)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "+"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(188, 125)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 42)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "="
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Image = CType(resources.GetObject("BtnHelp.Image"), System.Drawing.Image)
        Me.BtnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHelp.Location = New System.Drawing.Point(505, 440)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(28, 24)
        Me.BtnHelp.TabIndex = 14
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Image = CType(resources.GetObject("BtnCancel.Image"), System.Drawing.Image)
        Me.BtnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCancel.Location = New System.Drawing.Point(429, 39)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.SetAsAcceptAutomatically = "True"
        Me.BtnCancel.Size = New System.Drawing.Size(104, 24)
        Me.BtnCancel.TabIndex = 13
        Me.BtnCancel.Text = "  Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Image = CType(resources.GetObject("BtnOK.Image"), System.Drawing.Image)
        Me.BtnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnOK.Location = New System.Drawing.Point(429, 9)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.SetAsAcceptAutomatically = "True"
        Me.BtnOK.Size = New System.Drawing.Size(104, 24)
        Me.BtnOK.TabIndex = 12
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'FrmCombineFromRGB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(540, 470)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmCombineFromRGB"
        Me.RootElement.ApplyShapeToControl = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "XC"
        Me.Text = "Combine from RGB"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PicOutputPrev, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicPrevB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicPrevG, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicPrevR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnHelp As TelviNix.SolmeBexHelpBtn
    Friend WithEvents BtnCancel As TelviNix.SolmeBexCancelBtn
    Friend WithEvents BtnOK As TelviNix.SolmeBexOKBtn
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CmbGCH As System.Windows.Forms.ComboBox
    Friend WithEvents CmbBCH As System.Windows.Forms.ComboBox
    Friend WithEvents CmbRCH As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PicPrevB As System.Windows.Forms.PictureBox
    Friend WithEvents PicPrevG As System.Windows.Forms.PictureBox
    Friend WithEvents PicPrevR As System.Windows.Forms.PictureBox
    Friend WithEvents PicOutputPrev As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
