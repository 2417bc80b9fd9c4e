<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlColorSetTYPEPicker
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
    Me.BtnSelect = New System.Windows.Forms.Button()
    Me.Pic1 = New System.Windows.Forms.PictureBox()
    CType(Me.Pic1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'BtnSelect
    '
    Me.BtnSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.BtnSelect.FlatAppearance.BorderSize = 0
    Me.BtnSelect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.BtnSelect.Image = My.Resources.Resources.ArrowDown1
    Me.BtnSelect.Location = New System.Drawing.Point(38, 23)
    Me.BtnSelect.Name = "BtnSelect"
    Me.BtnSelect.Size = New System.Drawing.Size(16, 18)
    Me.BtnSelect.TabIndex = 7
    Me.BtnSelect.UseVisualStyleBackColor = True
    '
    'Pic1
    '
    Me.Pic1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Pic1.Location = New System.Drawing.Point(2, 0)
    Me.Pic1.Name = "Pic1"
    Me.Pic1.Size = New System.Drawing.Size(35, 41)
    Me.Pic1.TabIndex = 6
    Me.Pic1.TabStop = False
    '
    'CtlColorSetTYPEPicker
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.BtnSelect)
    Me.Controls.Add(Me.Pic1)
    Me.Name = "CtlColorSetTYPEPicker"
    Me.Size = New System.Drawing.Size(56, 41)
    CType(Me.Pic1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

  Friend WithEvents BtnSelect As System.Windows.Forms.Button
  Friend WithEvents Pic1 As System.Windows.Forms.PictureBox
End Class
