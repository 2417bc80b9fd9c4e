<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexAlignSelect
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SolmeBexAlignSelect))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ChkBottomRight = New System.Windows.Forms.RadioButton()
        Me.ChkBottomCenter = New System.Windows.Forms.RadioButton()
        Me.ChkBottomLeft = New System.Windows.Forms.RadioButton()
        Me.ChkMiddleRight = New System.Windows.Forms.RadioButton()
        Me.ChkMiddleCenter = New System.Windows.Forms.RadioButton()
        Me.ChkMiddleLeft = New System.Windows.Forms.RadioButton()
        Me.ChkTopRight = New System.Windows.Forms.RadioButton()
        Me.ChkTopCenter = New System.Windows.Forms.RadioButton()
        Me.ChkTopLeft = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 34.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.ChkBottomRight, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkBottomCenter, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkBottomLeft, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkMiddleRight, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkMiddleCenter, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkMiddleLeft, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkTopRight, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkTopCenter, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ChkTopLeft, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 34.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(90, 90)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'ChkBottomRight
        '
        Me.ChkBottomRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkBottomRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChkBottomRight.Image = CType(resources.GetObject("ChkBottomRight.Image"), System.Drawing.Image)
        Me.ChkBottomRight.Location = New System.Drawing.Point(60, 60)
        Me.ChkBottomRight.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkBottomRight.Name = "ChkBottomRight"
        Me.ChkBottomRight.Size = New System.Drawing.Size(29, 29)
        Me.ChkBottomRight.TabIndex = 8
        Me.ChkBottomRight.UseVisualStyleBackColor = True
        '
        'ChkBottomCenter
        '
        Me.ChkBottomCenter.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkBottomCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChkBottomCenter.Image = My.Resources.Resources.AlignBottomCenter1_Veldaria
        Me.ChkBottomCenter.Location = New System.Drawing.Point(30, 60)
        Me.ChkBottomCenter.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkBottomCenter.Name = "ChkBottomCenter"
        Me.ChkBottomCenter.Size = New System.Drawing.Size(28, 29)
        Me.ChkBottomCenter.TabIndex = 7
        Me.ChkBottomCenter.UseVisualStyleBackColor = True
        '
        'ChkBottomLeft
        '
        Me.ChkBottomLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkBottomLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChkBottomLeft.Image = My.Resources.Resources.AlignBottomLeft1_Veldaria
        Me.ChkBottomLeft.Location = New System.Drawing.Point(1, 60)
        Me.ChkBottomLeft.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkBottomLeft.Name = "ChkBottomLeft"
        Me.ChkBottomLeft.Size = New System.Drawing.Size(27, 29)
        Me.ChkBottomLeft.TabIndex = 6
        Me.ChkBottomLeft.UseVisualStyleBackColor = True
        '
        'ChkMiddleRight
        '
        Me.ChkMiddleRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkMiddleRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChkMiddleRight.Image = My.Resources.Resources.AlignMiddleRight1_Veldaria
        Me.ChkMiddleRight.Location = New System.Drawing.Point(60, 30)
        Me.ChkMiddleRight.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkMiddleRight.Name = "ChkMiddleRight"
        Me.ChkMiddleRight.Size = New System.Drawing.Size(29, 28)
        Me.ChkMiddleRight.TabIndex = 5
        Me.ChkMiddleRight.UseVisualStyleBackColor = True
        '
        'ChkMiddleCenter
        '
        Me.ChkMiddleCenter.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkMiddleCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChkMiddleCenter.Image = My.Resources.Resources.AlignMiddleCenter1_Veldaria
        Me.ChkMiddleCenter.Location = New System.Drawing.Point(30, 30)
        Me.ChkMiddleCenter.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkMiddleCenter.Name = "ChkMiddleCenter"
        Me.ChkMiddleCenter.Size = New System.Drawing.Size(28, 28)
        Me.ChkMiddleCenter.TabIndex = 4
        Me.ChkMiddleCenter.UseVisualStyleBackColor = True
        '
        'ChkMiddleLeft
        '
        Me.ChkMiddleLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkMiddleLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChkMiddleLeft.Image = My.Resources.Resources.AlignMiddleLeft1_Veldaria
        Me.ChkMiddleLeft.Location = New System.Drawing.Point(1, 30)
        Me.ChkMiddleLeft.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkMiddleLeft.Name = "ChkMiddleLeft"
        Me.ChkMiddleLeft.Size = New System.Drawing.Size(27, 28)
        Me.ChkMiddleLeft.TabIndex = 3
        Me.ChkMiddleLeft.UseVisualStyleBackColor = True
        '
        'ChkTopRight
        '
        Me.ChkTopRight.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkTopRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChkTopRight.Image = CType(resources.GetObject("ChkTopRight.Image"), System.Drawing.Image)
        Me.ChkTopRight.Location = New System.Drawing.Point(60, 1)
        Me.ChkTopRight.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkTopRight.Name = "ChkTopRight"
        Me.ChkTopRight.Size = New System.Drawing.Size(29, 27)
        Me.ChkTopRight.TabIndex = 2
        Me.ChkTopRight.UseVisualStyleBackColor = True
        '
        'ChkTopCenter
        '
        Me.ChkTopCenter.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkTopCenter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChkTopCenter.Image = CType(resources.GetObject("ChkTopCenter.Image"), System.Drawing.Image)
        Me.ChkTopCenter.Location = New System.Drawing.Point(30, 1)
        Me.ChkTopCenter.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkTopCenter.Name = "ChkTopCenter"
        Me.ChkTopCenter.Size = New System.Drawing.Size(28, 27)
        Me.ChkTopCenter.TabIndex = 1
        Me.ChkTopCenter.UseVisualStyleBackColor = True
        '
        'ChkTopLeft
        '
        Me.ChkTopLeft.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkTopLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChkTopLeft.Image = CType(resources.GetObject("ChkTopLeft.Image"), System.Drawing.Image)
        Me.ChkTopLeft.Location = New System.Drawing.Point(1, 1)
        Me.ChkTopLeft.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkTopLeft.Name = "ChkTopLeft"
        Me.ChkTopLeft.Size = New System.Drawing.Size(27, 27)
        Me.ChkTopLeft.TabIndex = 0
        Me.ChkTopLeft.UseVisualStyleBackColor = True
        '
        'SolmeBexAlignSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "SolmeBexAlignSelect"
        Me.Size = New System.Drawing.Size(90, 90)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents ChkBottomRight As RadioButton
    Friend WithEvents ChkBottomCenter As RadioButton
    Friend WithEvents ChkBottomLeft As RadioButton
    Friend WithEvents ChkMiddleRight As RadioButton
    Friend WithEvents ChkMiddleCenter As RadioButton
    Friend WithEvents ChkMiddleLeft As RadioButton
    Friend WithEvents ChkTopRight As RadioButton
    Friend WithEvents ChkTopCenter As RadioButton
    Friend WithEvents ChkTopLeft As RadioButton
End Class
