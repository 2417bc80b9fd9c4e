<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexBasicBatchResizeParams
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmbResizeType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RDResizeModeInPercents = New System.Windows.Forms.RadioButton()
        Me.RDResizeModeAbsolute = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtDesWi = New System.Windows.Forms.TextBox()
        Me.TxtDesHe = New System.Windows.Forms.TextBox()
        Me.CmbResizeAlgorithm = New System.Windows.Forms.ComboBox()
        Me.LblWiResizeMode = New System.Windows.Forms.Label()
        Me.LblHeResizeMode = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Image = My.Resources.Resources.Image_Compress1
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label1.Location = New System.Drawing.Point(17, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Resize Type:"
        '
        'CmbResizeType
        '
        Me.CmbResizeType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbResizeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbResizeType.FormattingEnabled = True
        Me.CmbResizeType.Items.AddRange(New Object() {"Set Width (Auto set aspect ratio for Height)", "Set Height (Auto set aspect ratio for Width)", "Set Both Width & Height (Ignore aspect ratio)"})
        Me.CmbResizeType.Location = New System.Drawing.Point(129, 13)
        Me.CmbResizeType.Name = "CmbResizeType"
        Me.CmbResizeType.Size = New System.Drawing.Size(227, 21)
        Me.CmbResizeType.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Image = My.Resources.Resources.Image_Tick1
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label2.Location = New System.Drawing.Point(14, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 24)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Resize Mode:"
        '
        'RDResizeModeInPercents
        '
        Me.RDResizeModeInPercents.AutoSize = True
        Me.RDResizeModeInPercents.Checked = True
        Me.RDResizeModeInPercents.Location = New System.Drawing.Point(129, 54)
        Me.RDResizeModeInPercents.Name = "RDResizeModeInPercents"
        Me.RDResizeModeInPercents.Size = New System.Drawing.Size(144, 17)
        Me.RDResizeModeInPercents.TabIndex = 3
        Me.RDResizeModeInPercents.TabStop = True
        Me.RDResizeModeInPercents.Text = "Relative - In Percents (%)"
        Me.RDResizeModeInPercents.UseVisualStyleBackColor = True
        '
        'RDResizeModeAbsolute
        '
        Me.RDResizeModeAbsolute.AutoSize = True
        Me.RDResizeModeAbsolute.Location = New System.Drawing.Point(129, 87)
        Me.RDResizeModeAbsolute.Name = "RDResizeModeAbsolute"
        Me.RDResizeModeAbsolute.Size = New System.Drawing.Size(114, 17)
        Me.RDResizeModeAbsolute.TabIndex = 4
        Me.RDResizeModeAbsolute.Text = "Absolute - In Pixels"
        Me.RDResizeModeAbsolute.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Image = My.Resources.Resources.Same_Size_Width
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label3.Location = New System.Drawing.Point(14, 122)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 24)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "New Width:"
        '
        'Label4
        '
        Me.Label4.Image = My.Resources.Resources.Same_Size_Height
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label4.Location = New System.Drawing.Point(14, 160)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(106, 24)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "New Height:"
        '
        'Label5
        '
        Me.Label5.Image = My.Resources.Resources.Auto_Thumbnail1
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label5.Location = New System.Drawing.Point(14, 198)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(106, 24)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Resize Algorithm:"
        '
        'TxtDesWi
        '
        Me.TxtDesWi.Location = New System.Drawing.Point(129, 122)
        Me.TxtDesWi.Name = "TxtDesWi"
        Me.TxtDesWi.Size = New System.Drawing.Size(83, 20)
        Me.TxtDesWi.TabIndex = 8
        '
        'TxtDesHe
        '
        Me.TxtDesHe.Location = New System.Drawing.Point(129, 160)
        Me.TxtDesHe.Name = "TxtDesHe"
        Me.TxtDesHe.Size = New System.Drawing.Size(83, 20)
        Me.TxtDesHe.TabIndex = 9
        '
        'CmbResizeAlgorithm
        '
        Me.CmbResizeAlgorithm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbResizeAlgorithm.FormattingEnabled = True
        Me.CmbResizeAlgorithm.Location = New System.Drawing.Point(129, 198)
        Me.CmbResizeAlgorithm.Name = "CmbResizeAlgorithm"
        Me.CmbResizeAlgorithm.Size = New System.Drawing.Size(182, 21)
        Me.CmbResizeAlgorithm.TabIndex = 14
        '
        'LblWiResizeMode
        '
        Me.LblWiResizeMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblWiResizeMode.Location = New System.Drawing.Point(218, 125)
        Me.LblWiResizeMode.Name = "LblWiResizeMode"
        Me.LblWiResizeMode.Size = New System.Drawing.Size(138, 13)
        Me.LblWiResizeMode.TabIndex = 15
        Me.LblWiResizeMode.Text = "LblWiResizeMode"
        '
        'LblHeResizeMode
        '
        Me.LblHeResizeMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblHeResizeMode.Location = New System.Drawing.Point(218, 163)
        Me.LblHeResizeMode.Name = "LblHeResizeMode"
        Me.LblHeResizeMode.Size = New System.Drawing.Size(139, 13)
        Me.LblHeResizeMode.TabIndex = 16
        Me.LblHeResizeMode.Text = "LblHeResizeMode"
        '
        'SolmeBexBasicBatchResizeParams
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LblHeResizeMode)
        Me.Controls.Add(Me.LblWiResizeMode)
        Me.Controls.Add(Me.CmbResizeAlgorithm)
        Me.Controls.Add(Me.TxtDesHe)
        Me.Controls.Add(Me.TxtDesWi)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.RDResizeModeAbsolute)
        Me.Controls.Add(Me.RDResizeModeInPercents)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CmbResizeType)
        Me.Controls.Add(Me.Label1)
        Me.Name = "SolmeBexBasicBatchResizeParams"
        Me.Size = New System.Drawing.Size(372, 246)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmbResizeType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RDResizeModeInPercents As System.Windows.Forms.RadioButton
    Friend WithEvents RDResizeModeAbsolute As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TxtDesWi As System.Windows.Forms.TextBox
    Friend WithEvents TxtDesHe As System.Windows.Forms.TextBox
    Friend WithEvents CmbResizeAlgorithm As System.Windows.Forms.ComboBox
    Friend WithEvents LblWiResizeMode As System.Windows.Forms.Label
    Friend WithEvents LblHeResizeMode As System.Windows.Forms.Label

End Class
