<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexPopupVectorPathSelect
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
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.ChkSelect = New System.Windows.Forms.CheckBox()
        Me.BtnSelect = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(-15, -15)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(81, 17)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'ChkSelect
        '
        Me.ChkSelect.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkSelect.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkSelect.Image = My.Resources.Resources.Shape_Symetric
        Me.ChkSelect.Location = New System.Drawing.Point(0, 0)
        Me.ChkSelect.Name = "ChkSelect"
        Me.ChkSelect.Size = New System.Drawing.Size(31, 27)
        Me.ChkSelect.TabIndex = 1
        Me.ChkSelect.UseVisualStyleBackColor = True
        '
        'BtnSelect
        '
        Me.BtnSelect.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSelect.FlatAppearance.BorderSize = 0
        Me.BtnSelect.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSelect.Image = My.Resources.Resources.Shape_Symetric
        Me.BtnSelect.Location = New System.Drawing.Point(27, 15)
        Me.BtnSelect.Name = "BtnSelect"
        Me.BtnSelect.Size = New System.Drawing.Size(26, 23)
        Me.BtnSelect.TabIndex = 2
        Me.BtnSelect.UseVisualStyleBackColor = True
        '
        'SolmeBexPopupVectorPathSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BtnSelect)
        Me.Controls.Add(Me.ChkSelect)
        Me.Controls.Add(Me.CheckBox1)
        Me.Name = "SolmeBexPopupVectorPathSelect"
        Me.Size = New System.Drawing.Size(56, 41)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ChkSelect As System.Windows.Forms.CheckBox
    Friend WithEvents BtnSelect As System.Windows.Forms.Button
End Class
