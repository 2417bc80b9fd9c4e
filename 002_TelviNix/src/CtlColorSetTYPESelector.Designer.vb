<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlColorSetTYPESelector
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtlColorSetTYPESelector))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Grd2Clr2 = New TelviNix.CtlPopUpColorPicker()
        Me.Grd2Clr1 = New TelviNix.CtlPopUpColorPicker()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.RD2ColorsSet = New System.Windows.Forms.RadioButton()
        Me.RD3ColorsSet = New System.Windows.Forms.RadioButton()
        Me.RDTransparentFade = New System.Windows.Forms.RadioButton()
        Me.RDCustomColorSet = New System.Windows.Forms.RadioButton()
        Me.Grd3Clr1 = New TelviNix.CtlPopUpColorPicker()
        Me.Grd3Clr2 = New TelviNix.CtlPopUpColorPicker()
        Me.Grd3Clr3 = New TelviNix.CtlPopUpColorPicker()
        Me.GrdFadeClr1 = New TelviNix.CtlPopUpColorPicker()
        Me.CtlColorSetPicker1 = New TelviNix.CtlColorSetPicker()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TimerColorSetTypeChangedStable = New System.Windows.Forms.Timer(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 15.95852!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 28.09885!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.64754!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.64754!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 18.64754!))
        Me.TableLayoutPanel1.Controls.Add(Me.Grd2Clr2, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Grd2Clr1, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox4, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.RD2ColorsSet, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.RD3ColorsSet, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.RDTransparentFade, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.RDCustomColorSet, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Grd3Clr1, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Grd3Clr2, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Grd3Clr3, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.GrdFadeClr1, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.CtlColorSetPicker1, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(254, 109)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Grd2Clr2
        '
        Me.Grd2Clr2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grd2Clr2.Location = New System.Drawing.Point(161, 3)
        Me.Grd2Clr2.Name = "Grd2Clr2"
        Me.Grd2Clr2.SelectedColor = System.Drawing.Color.Black
        Me.Grd2Clr2.Size = New System.Drawing.Size(41, 21)
        Me.Grd2Clr2.TabIndex = 23
        Me.Grd2Clr2.Visible = False
        '
        'Grd2Clr1
        '
        Me.Grd2Clr1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grd2Clr1.Location = New System.Drawing.Point(114, 3)
        Me.Grd2Clr1.Name = "Grd2Clr1"
        Me.Grd2Clr1.SelectedColor = System.Drawing.Color.Black
        Me.Grd2Clr1.Size = New System.Drawing.Size(41, 21)
        Me.Grd2Clr1.TabIndex = 21
        Me.Grd2Clr1.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = Global.TelviNix.My.Resources.Resources.Gradient3Colors
        Me.PictureBox2.Location = New System.Drawing.Point(3, 30)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(33, 21)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = Global.TelviNix.My.Resources.Resources.GradientTransFade1
        Me.PictureBox3.Location = New System.Drawing.Point(3, 57)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(33, 21)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 2
        Me.PictureBox3.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = Global.TelviNix.My.Resources.Resources.Color_Pattern
        Me.PictureBox4.Location = New System.Drawing.Point(3, 84)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(33, 22)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox4.TabIndex = 3
        Me.PictureBox4.TabStop = False
        '
        'RD2ColorsSet
        '
        Me.RD2ColorsSet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RD2ColorsSet.Location = New System.Drawing.Point(43, 3)
        Me.RD2ColorsSet.Name = "RD2ColorsSet"
        Me.RD2ColorsSet.Size = New System.Drawing.Size(65, 21)
        Me.RD2ColorsSet.TabIndex = 10
        Me.RD2ColorsSet.Text = "2 Colors"
        Me.RD2ColorsSet.UseVisualStyleBackColor = True
        '
        'RD3ColorsSet
        '
        Me.RD3ColorsSet.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RD3ColorsSet.Location = New System.Drawing.Point(43, 30)
        Me.RD3ColorsSet.Name = "RD3ColorsSet"
        Me.RD3ColorsSet.Size = New System.Drawing.Size(65, 21)
        Me.RD3ColorsSet.TabIndex = 11
        Me.RD3ColorsSet.Text = "3 Colors"
        Me.RD3ColorsSet.UseVisualStyleBackColor = True
        '
        'RDTransparentFade
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.RDTransparentFade, 2)
        Me.RDTransparentFade.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RDTransparentFade.Location = New System.Drawing.Point(43, 57)
        Me.RDTransparentFade.Name = "RDTransparentFade"
        Me.RDTransparentFade.Size = New System.Drawing.Size(112, 21)
        Me.RDTransparentFade.TabIndex = 12
        Me.RDTransparentFade.Text = "Transparent Fade"
        Me.RDTransparentFade.UseVisualStyleBackColor = True
        '
        'RDCustomColorSet
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.RDCustomColorSet, 2)
        Me.RDCustomColorSet.Location = New System.Drawing.Point(43, 84)
        Me.RDCustomColorSet.Name = "RDCustomColorSet"
        Me.RDCustomColorSet.Size = New System.Drawing.Size(112, 22)
        Me.RDCustomColorSet.TabIndex = 13
        Me.RDCustomColorSet.Text = "Custom/Complex"
        Me.RDCustomColorSet.UseVisualStyleBackColor = True
        '
        'Grd3Clr1
        '
        Me.Grd3Clr1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grd3Clr1.Location = New System.Drawing.Point(114, 30)
        Me.Grd3Clr1.Name = "Grd3Clr1"
        Me.Grd3Clr1.SelectedColor = System.Drawing.Color.Black
        Me.Grd3Clr1.Size = New System.Drawing.Size(41, 21)
        Me.Grd3Clr1.TabIndex = 16
        Me.Grd3Clr1.Visible = False
        '
        'Grd3Clr2
        '
        Me.Grd3Clr2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grd3Clr2.Location = New System.Drawing.Point(161, 30)
        Me.Grd3Clr2.Name = "Grd3Clr2"
        Me.Grd3Clr2.SelectedColor = System.Drawing.Color.Black
        Me.Grd3Clr2.Size = New System.Drawing.Size(41, 21)
        Me.Grd3Clr2.TabIndex = 17
        Me.Grd3Clr2.Visible = False
        '
        'Grd3Clr3
        '
        Me.Grd3Clr3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Grd3Clr3.Location = New System.Drawing.Point(208, 30)
        Me.Grd3Clr3.Name = "Grd3Clr3"
        Me.Grd3Clr3.SelectedColor = System.Drawing.Color.Black
        Me.Grd3Clr3.Size = New System.Drawing.Size(43, 21)
        Me.Grd3Clr3.TabIndex = 18
        Me.Grd3Clr3.Visible = False
        '
        'GrdFadeClr1
        '
        Me.GrdFadeClr1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GrdFadeClr1.Location = New System.Drawing.Point(161, 57)
        Me.GrdFadeClr1.Name = "GrdFadeClr1"
        Me.GrdFadeClr1.SelectedColor = System.Drawing.Color.Black
        Me.GrdFadeClr1.Size = New System.Drawing.Size(41, 21)
        Me.GrdFadeClr1.TabIndex = 22
        Me.GrdFadeClr1.Visible = False
        '
        'CtlColorSetPicker1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.CtlColorSetPicker1, 2)
        Me.CtlColorSetPicker1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlColorSetPicker1.Location = New System.Drawing.Point(161, 84)
        Me.CtlColorSetPicker1.Name = "CtlColorSetPicker1"
        Me.CtlColorSetPicker1.Size = New System.Drawing.Size(90, 22)
        Me.CtlColorSetPicker1.TabIndex = 24
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(33, 21)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'CtlColorSetTYPESelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "CtlColorSetTYPESelector"
        Me.Size = New System.Drawing.Size(254, 109)
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents PictureBox4 As PictureBox
    Friend WithEvents RD2ColorsSet As RadioButton
    Friend WithEvents RD3ColorsSet As RadioButton
    Friend WithEvents RDTransparentFade As RadioButton
    Friend WithEvents RDCustomColorSet As RadioButton
    Friend WithEvents Grd3Clr1 As TelviNix.CtlPopUpColorPicker
    Friend WithEvents Grd3Clr2 As TelviNix.CtlPopUpColorPicker
    Friend WithEvents Grd3Clr3 As TelviNix.CtlPopUpColorPicker
    Friend WithEvents Grd2Clr1 As TelviNix.CtlPopUpColorPicker
    Friend WithEvents GrdFadeClr1 As TelviNix.CtlPopUpColorPicker
    Friend WithEvents Grd2Clr2 As TelviNix.CtlPopUpColorPicker
    Friend WithEvents CtlColorSetPicker1 As TelviNix.CtlColorSetPicker
    Friend WithEvents TimerColorSetTypeChangedStable As Timer
End Class
