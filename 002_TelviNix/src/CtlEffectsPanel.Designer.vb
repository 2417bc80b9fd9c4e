<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlEffectsPanel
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
        Me.GBEffectsToggle = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ChkShadow = New System.Windows.Forms.CheckBox()
        Me.ChkInnerShadow = New System.Windows.Forms.CheckBox()
        Me.ChkGlow = New System.Windows.Forms.CheckBox()
        Me.ChkInnerGlow = New System.Windows.Forms.CheckBox()
        Me.ChkBevel = New System.Windows.Forms.CheckBox()
        Me.ChkInline = New System.Windows.Forms.CheckBox()
        Me.ChkOutline = New System.Windows.Forms.CheckBox()
        Me.ChkDeep3D = New System.Windows.Forms.CheckBox()
        Me.ChkPerspective = New System.Windows.Forms.CheckBox()
        Me.BtnShadow = New System.Windows.Forms.Button()
        Me.BtnInnerShadow = New System.Windows.Forms.Button()
        Me.BtnGlow = New System.Windows.Forms.Button()
        Me.BtnInnerGlow = New System.Windows.Forms.Button()
        Me.BtnBevel = New System.Windows.Forms.Button()
        Me.BtnInline = New System.Windows.Forms.Button()
        Me.BtnOutline = New System.Windows.Forms.Button()
        Me.BtnDeep3D = New System.Windows.Forms.Button()
        Me.BtnPerspective = New System.Windows.Forms.Button()
        Me.ChkEmboss = New System.Windows.Forms.CheckBox()
        Me.BtnEmboss = New System.Windows.Forms.Button()
        Me.GBEffectsAdvanced = New System.Windows.Forms.GroupBox()
        Me.BtnMoveEffectDown = New System.Windows.Forms.Button()
        Me.BtnMoveEffectUp = New System.Windows.Forms.Button()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TimerRenderEffectsSequenceChange = New System.Windows.Forms.Timer(Me.components)
        Me.ChkPaint = New System.Windows.Forms.CheckBox()
        Me.BtnPaint = New System.Windows.Forms.Button()
        Me.GBEffectsToggle.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GBEffectsAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBEffectsToggle
        '
        Me.GBEffectsToggle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBEffectsToggle.Controls.Add(Me.TableLayoutPanel1)
        Me.GBEffectsToggle.Location = New System.Drawing.Point(2, -4)
        Me.GBEffectsToggle.Name = "GBEffectsToggle"
        Me.GBEffectsToggle.Size = New System.Drawing.Size(281, 162)
        Me.GBEffectsToggle.TabIndex = 0
        Me.GBEffectsToggle.TabStop = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 36.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 36.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 9.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ChkPaint, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkShadow, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkInnerShadow, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkGlow, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkInnerGlow, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkBevel, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkInline, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkOutline, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkDeep3D, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkPerspective, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnShadow, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnInnerShadow, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnGlow, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnInnerGlow, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnBevel, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnInline, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnOutline, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnDeep3D, 4, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnPerspective, 4, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkEmboss, 3, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnEmboss, 4, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnPaint, 1, 5)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(7, 13)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(267, 143)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'ChkShadow
        '
        Me.ChkShadow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkShadow.Location = New System.Drawing.Point(0, 0)
        Me.ChkShadow.Margin = New System.Windows.Forms.Padding(0)
        Me.ChkShadow.Name = "ChkShadow"
        Me.ChkShadow.Size = New System.Drawing.Size(96, 16)
        Me.ChkShadow.TabIndex = 0
        Me.ChkShadow.Text = "Shadow"
        Me.ChkShadow.UseVisualStyleBackColor = True
        '
        'ChkInnerShadow
        '
        Me.ChkInnerShadow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkInnerShadow.Location = New System.Drawing.Point(0, 23)
        Me.ChkInnerShadow.Margin = New System.Windows.Forms.Padding(0)
        Me.ChkInnerShadow.Name = "ChkInnerShadow"
        Me.ChkInnerShadow.Size = New System.Drawing.Size(96, 16)
        Me.ChkInnerShadow.TabIndex = 1
        Me.ChkInnerShadow.Text = "Inner Shadow"
        Me.ChkInnerShadow.UseVisualStyleBackColor = True
        '
        'ChkGlow
        '
        Me.ChkGlow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkGlow.Location = New System.Drawing.Point(0, 46)
        Me.ChkGlow.Margin = New System.Windows.Forms.Padding(0)
        Me.ChkGlow.Name = "ChkGlow"
        Me.ChkGlow.Size = New System.Drawing.Size(96, 16)
        Me.ChkGlow.TabIndex = 2
        Me.ChkGlow.Text = "Glow"
        Me.ChkGlow.UseVisualStyleBackColor = True
        '
        'ChkInnerGlow
        '
        Me.ChkInnerGlow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkInnerGlow.Location = New System.Drawing.Point(0, 69)
        Me.ChkInnerGlow.Margin = New System.Windows.Forms.Padding(0)
        Me.ChkInnerGlow.Name = "ChkInnerGlow"
        Me.ChkInnerGlow.Size = New System.Drawing.Size(96, 16)
        Me.ChkInnerGlow.TabIndex = 3
        Me.ChkInnerGlow.Text = "Inner Glow"
        Me.ChkInnerGlow.UseVisualStyleBackColor = True
        '
        'ChkBevel
        '
        Me.ChkBevel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkBevel.Location = New System.Drawing.Point(0, 92)
        Me.ChkBevel.Margin = New System.Windows.Forms.Padding(0)
        Me.ChkBevel.Name = "ChkBevel"
        Me.ChkBevel.Size = New System.Drawing.Size(96, 16)
        Me.ChkBevel.TabIndex = 4
        Me.ChkBevel.Text = "Bevel"
        Me.ChkBevel.UseVisualStyleBackColor = True
        '
        'ChkInline
        '
        Me.ChkInline.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkInline.Location = New System.Drawing.Point(146, 0)
        Me.ChkInline.Margin = New System.Windows.Forms.Padding(0)
        Me.ChkInline.Name = "ChkInline"
        Me.ChkInline.Size = New System.Drawing.Size(96, 16)
        Me.ChkInline.TabIndex = 5
        Me.ChkInline.Text = "Inline"
        Me.ChkInline.UseVisualStyleBackColor = True
        '
        'ChkOutline
        '
        Me.ChkOutline.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkOutline.Location = New System.Drawing.Point(146, 23)
        Me.ChkOutline.Margin = New System.Windows.Forms.Padding(0)
        Me.ChkOutline.Name = "ChkOutline"
        Me.ChkOutline.Size = New System.Drawing.Size(96, 16)
        Me.ChkOutline.TabIndex = 6
        Me.ChkOutline.Text = "Outline"
        Me.ChkOutline.UseVisualStyleBackColor = True
        '
        'ChkDeep3D
        '
        Me.ChkDeep3D.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkDeep3D.Location = New System.Drawing.Point(146, 46)
        Me.ChkDeep3D.Margin = New System.Windows.Forms.Padding(0)
        Me.ChkDeep3D.Name = "ChkDeep3D"
        Me.ChkDeep3D.Size = New System.Drawing.Size(96, 16)
        Me.ChkDeep3D.TabIndex = 7
        Me.ChkDeep3D.Text = "3D"
        Me.ChkDeep3D.UseVisualStyleBackColor = True
        '
        'ChkPerspective
        '
        Me.ChkPerspective.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkPerspective.Location = New System.Drawing.Point(146, 69)
        Me.ChkPerspective.Margin = New System.Windows.Forms.Padding(0)
        Me.ChkPerspective.Name = "ChkPerspective"
        Me.ChkPerspective.Size = New System.Drawing.Size(96, 16)
        Me.ChkPerspective.TabIndex = 8
        Me.ChkPerspective.Text = "Perspective"
        Me.ChkPerspective.UseVisualStyleBackColor = True
        '
        'BtnShadow
        '
        Me.BtnShadow.Enabled = False
        Me.BtnShadow.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnShadow.Location = New System.Drawing.Point(96, 0)
        Me.BtnShadow.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnShadow.Name = "BtnShadow"
        Me.BtnShadow.Size = New System.Drawing.Size(20, 20)
        Me.BtnShadow.TabIndex = 9
        Me.BtnShadow.Text = "…"
        Me.BtnShadow.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnShadow.UseVisualStyleBackColor = True
        '
        'BtnInnerShadow
        '
        Me.BtnInnerShadow.Enabled = False
        Me.BtnInnerShadow.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnInnerShadow.Location = New System.Drawing.Point(96, 23)
        Me.BtnInnerShadow.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnInnerShadow.Name = "BtnInnerShadow"
        Me.BtnInnerShadow.Size = New System.Drawing.Size(20, 20)
        Me.BtnInnerShadow.TabIndex = 10
        Me.BtnInnerShadow.Text = "…"
        Me.BtnInnerShadow.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnInnerShadow.UseVisualStyleBackColor = True
        '
        'BtnGlow
        '
        Me.BtnGlow.Enabled = False
        Me.BtnGlow.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnGlow.Location = New System.Drawing.Point(96, 46)
        Me.BtnGlow.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnGlow.Name = "BtnGlow"
        Me.BtnGlow.Size = New System.Drawing.Size(20, 20)
        Me.BtnGlow.TabIndex = 11
        Me.BtnGlow.Text = "…"
        Me.BtnGlow.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnGlow.UseVisualStyleBackColor = True
        '
        'BtnInnerGlow
        '
        Me.BtnInnerGlow.Enabled = False
        Me.BtnInnerGlow.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnInnerGlow.Location = New System.Drawing.Point(96, 69)
        Me.BtnInnerGlow.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnInnerGlow.Name = "BtnInnerGlow"
        Me.BtnInnerGlow.Size = New System.Drawing.Size(20, 20)
        Me.BtnInnerGlow.TabIndex = 12
        Me.BtnInnerGlow.Text = "…"
        Me.BtnInnerGlow.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnInnerGlow.UseVisualStyleBackColor = True
        '
        'BtnBevel
        '
        Me.BtnBevel.Enabled = False
        Me.BtnBevel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnBevel.Location = New System.Drawing.Point(96, 92)
        Me.BtnBevel.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnBevel.Name = "BtnBevel"
        Me.BtnBevel.Size = New System.Drawing.Size(20, 20)
        Me.BtnBevel.TabIndex = 13
        Me.BtnBevel.Text = "…"
        Me.BtnBevel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnBevel.UseVisualStyleBackColor = True
        '
        'BtnInline
        '
        Me.BtnInline.Enabled = False
        Me.BtnInline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnInline.Location = New System.Drawing.Point(242, 0)
        Me.BtnInline.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnInline.Name = "BtnInline"
        Me.BtnInline.Size = New System.Drawing.Size(20, 20)
        Me.BtnInline.TabIndex = 14
        Me.BtnInline.Text = "…"
        Me.BtnInline.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnInline.UseVisualStyleBackColor = True
        '
        'BtnOutline
        '
        Me.BtnOutline.Enabled = False
        Me.BtnOutline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOutline.Location = New System.Drawing.Point(242, 23)
        Me.BtnOutline.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnOutline.Name = "BtnOutline"
        Me.BtnOutline.Size = New System.Drawing.Size(20, 20)
        Me.BtnOutline.TabIndex = 15
        Me.BtnOutline.Text = "…"
        Me.BtnOutline.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnOutline.UseVisualStyleBackColor = True
        '
        'BtnDeep3D
        '
        Me.BtnDeep3D.Enabled = False
        Me.BtnDeep3D.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDeep3D.Location = New System.Drawing.Point(242, 46)
        Me.BtnDeep3D.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnDeep3D.Name = "BtnDeep3D"
        Me.BtnDeep3D.Size = New System.Drawing.Size(20, 20)
        Me.BtnDeep3D.TabIndex = 16
        Me.BtnDeep3D.Text = "…"
        Me.BtnDeep3D.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnDeep3D.UseVisualStyleBackColor = True
        '
        'BtnPerspective
        '
        Me.BtnPerspective.Enabled = False
        Me.BtnPerspective.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnPerspective.Location = New System.Drawing.Point(242, 69)
        Me.BtnPerspective.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnPerspective.Name = "BtnPerspective"
        Me.BtnPerspective.Size = New System.Drawing.Size(20, 20)
        Me.BtnPerspective.TabIndex = 17
        Me.BtnPerspective.Text = "…"
        Me.BtnPerspective.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnPerspective.UseVisualStyleBackColor = True
        '
        'ChkEmboss
        '
        Me.ChkEmboss.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkEmboss.Location = New System.Drawing.Point(146, 92)
        Me.ChkEmboss.Margin = New System.Windows.Forms.Padding(0)
        Me.ChkEmboss.Name = "ChkEmboss"
        Me.ChkEmboss.Size = New System.Drawing.Size(96, 16)
        Me.ChkEmboss.TabIndex = 18
        Me.ChkEmboss.Text = "Emboss"
        Me.ChkEmboss.UseVisualStyleBackColor = True
        '
        'BtnEmboss
        '
        Me.BtnEmboss.Enabled = False
        Me.BtnEmboss.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnEmboss.Location = New System.Drawing.Point(242, 92)
        Me.BtnEmboss.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnEmboss.Name = "BtnEmboss"
        Me.BtnEmboss.Size = New System.Drawing.Size(20, 20)
        Me.BtnEmboss.TabIndex = 19
        Me.BtnEmboss.Text = "…"
        Me.BtnEmboss.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnEmboss.UseVisualStyleBackColor = True
        '
        'GBEffectsAdvanced
        '
        Me.GBEffectsAdvanced.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBEffectsAdvanced.Controls.Add(Me.BtnMoveEffectDown)
        Me.GBEffectsAdvanced.Controls.Add(Me.BtnMoveEffectUp)
        Me.GBEffectsAdvanced.Controls.Add(Me.ListBox1)
        Me.GBEffectsAdvanced.Controls.Add(Me.Label1)
        Me.GBEffectsAdvanced.Location = New System.Drawing.Point(3, 158)
        Me.GBEffectsAdvanced.Name = "GBEffectsAdvanced"
        Me.GBEffectsAdvanced.Size = New System.Drawing.Size(281, 169)
        Me.GBEffectsAdvanced.TabIndex = 1
        Me.GBEffectsAdvanced.TabStop = False
        '
        'BtnMoveEffectDown
        '
        Me.BtnMoveEffectDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnMoveEffectDown.Image = My.Resources.Resources.MoveLayerDown_Veldaria
        Me.BtnMoveEffectDown.Location = New System.Drawing.Point(249, 34)
        Me.BtnMoveEffectDown.Name = "BtnMoveEffectDown"
        Me.BtnMoveEffectDown.Size = New System.Drawing.Size(20, 20)
        Me.BtnMoveEffectDown.TabIndex = 3
        Me.BtnMoveEffectDown.UseVisualStyleBackColor = True
        '
        'BtnMoveEffectUp
        '
        Me.BtnMoveEffectUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnMoveEffectUp.Image = My.Resources.Resources.MoveLayerUp_Veldaria
        Me.BtnMoveEffectUp.Location = New System.Drawing.Point(249, 15)
        Me.BtnMoveEffectUp.Name = "BtnMoveEffectUp"
        Me.BtnMoveEffectUp.Size = New System.Drawing.Size(20, 20)
        Me.BtnMoveEffectUp.TabIndex = 2
        Me.BtnMoveEffectUp.UseVisualStyleBackColor = True
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(83, 16)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(166, 134)
        Me.ListBox1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 36)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Rendering Sequence"
        '
        'TimerRenderEffectsSequenceChange
        '
        Me.TimerRenderEffectsSequenceChange.Interval = 500
        '
        'ChkPaint
        '
        Me.ChkPaint.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkPaint.Location = New System.Drawing.Point(0, 115)
        Me.ChkPaint.Margin = New System.Windows.Forms.Padding(0)
        Me.ChkPaint.Name = "ChkPaint"
        Me.ChkPaint.Size = New System.Drawing.Size(96, 16)
        Me.ChkPaint.TabIndex = 20
        Me.ChkPaint.Text = "Paint"
        Me.ChkPaint.UseVisualStyleBackColor = True
        '
        'BtnPaint
        '
        Me.BtnPaint.Enabled = False
        Me.BtnPaint.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnPaint.Location = New System.Drawing.Point(96, 115)
        Me.BtnPaint.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnPaint.Name = "BtnPaint"
        Me.BtnPaint.Size = New System.Drawing.Size(20, 20)
        Me.BtnPaint.TabIndex = 21
        Me.BtnPaint.Text = "…"
        Me.BtnPaint.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.BtnPaint.UseVisualStyleBackColor = True
        '
        'CtlEffectsPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GBEffectsAdvanced)
        Me.Controls.Add(Me.GBEffectsToggle)
        Me.Name = "CtlEffectsPanel"
        Me.Size = New System.Drawing.Size(285, 330)
        Me.GBEffectsToggle.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GBEffectsAdvanced.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GBEffectsToggle As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ChkShadow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkInnerShadow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkGlow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkInnerGlow As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBevel As System.Windows.Forms.CheckBox
    Friend WithEvents ChkInline As System.Windows.Forms.CheckBox
    Friend WithEvents ChkOutline As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDeep3D As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPerspective As System.Windows.Forms.CheckBox
    Friend WithEvents BtnShadow As System.Windows.Forms.Button
    Friend WithEvents BtnInnerShadow As System.Windows.Forms.Button
    Friend WithEvents BtnGlow As System.Windows.Forms.Button
    Friend WithEvents BtnInnerGlow As System.Windows.Forms.Button
    Friend WithEvents BtnBevel As System.Windows.Forms.Button
    Friend WithEvents BtnInline As System.Windows.Forms.Button
    Friend WithEvents BtnOutline As System.Windows.Forms.Button
    Friend WithEvents BtnDeep3D As System.Windows.Forms.Button
    Friend WithEvents BtnPerspective As System.Windows.Forms.Button
    Friend WithEvents ChkEmboss As System.Windows.Forms.CheckBox
    Friend WithEvents BtnEmboss As System.Windows.Forms.Button
    Friend WithEvents GBEffectsAdvanced As System.Windows.Forms.GroupBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnMoveEffectDown As System.Windows.Forms.Button
    Friend WithEvents BtnMoveEffectUp As System.Windows.Forms.Button
    Friend WithEvents TimerRenderEffectsSequenceChange As System.Windows.Forms.Timer
    Friend WithEvents ChkPaint As CheckBox
    Friend WithEvents BtnPaint As Button
End Class
