<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSelectSoftwareTheme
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
        Me.GBMain = New System.Windows.Forms.GroupBox()
        Me.RDSilverTheme = New System.Windows.Forms.RadioButton()
        Me.RDBlackTheme = New System.Windows.Forms.RadioButton()
        Me.RDClassicTheme = New System.Windows.Forms.RadioButton()
        Me.LblInfo1 = New System.Windows.Forms.Label()
        Me.BtnNext = New System.Windows.Forms.Button()
        Me.LblInfo2 = New System.Windows.Forms.Label()
        Me.GBMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBMain
        '
        Me.GBMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBMain.Controls.Add(Me.RDSilverTheme)
        Me.GBMain.Controls.Add(Me.RDBlackTheme)
        Me.GBMain.Controls.Add(Me.RDClassicTheme)
        Me.GBMain.Controls.Add(Me.LblInfo1)
        Me.GBMain.Location = New System.Drawing.Point(8, 3)
        Me.GBMain.Name = "GBMain"
        Me.GBMain.Size = New System.Drawing.Size(978, 379)
        Me.GBMain.TabIndex = 0
        Me.GBMain.TabStop = False
        '
        'RDSilverTheme
        '
        Me.RDSilverTheme.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RDSilverTheme.Appearance = System.Windows.Forms.Appearance.Button
        Me.RDSilverTheme.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.RDSilverTheme.Image = My.Resources.ScreenShotSilverGray_300
        Me.RDSilverTheme.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.RDSilverTheme.Location = New System.Drawing.Point(653, 57)
        Me.RDSilverTheme.Name = "RDSilverTheme"
        Me.RDSilverTheme.Size = New System.Drawing.Size(315, 312)
        Me.RDSilverTheme.TabIndex = 8
        Me.RDSilverTheme.Text = vbCrLf & "Silver Color Scheme"
        Me.RDSilverTheme.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RDSilverTheme.UseVisualStyleBackColor = True
        '
        'RDBlackTheme
        '
        Me.RDBlackTheme.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.RDBlackTheme.Appearance = System.Windows.Forms.Appearance.Button
        Me.RDBlackTheme.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.RDBlackTheme.Image = My.Resources.ScreenShotBlack_300
        Me.RDBlackTheme.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.RDBlackTheme.Location = New System.Drawing.Point(334, 57)
        Me.RDBlackTheme.Name = "RDBlackTheme"
        Me.RDBlackTheme.Size = New System.Drawing.Size(315, 312)
        Me.RDBlackTheme.TabIndex = 7
        Me.RDBlackTheme.Text = vbCrLf & "High Contrast Color Scheme"
        Me.RDBlackTheme.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RDBlackTheme.UseVisualStyleBackColor = True
        '
        'RDClassicTheme
        '
        Me.RDClassicTheme.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RDClassicTheme.Appearance = System.Windows.Forms.Appearance.Button
        Me.RDClassicTheme.Checked = True
        Me.RDClassicTheme.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.RDClassicTheme.Image = My.Resources.ScreenShotWhite_300
        Me.RDClassicTheme.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.RDClassicTheme.Location = New System.Drawing.Point(15, 57)
        Me.RDClassicTheme.Name = "RDClassicTheme"
        Me.RDClassicTheme.Size = New System.Drawing.Size(315, 312)
        Me.RDClassicTheme.TabIndex = 6
        Me.RDClassicTheme.TabStop = True
        Me.RDClassicTheme.Text = "Classic (Bright) Color Scheme" & vbCrLf & "Similar to Photo Pos Pro 1.XX"
        Me.RDClassicTheme.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RDClassicTheme.UseVisualStyleBackColor = True
        '
        'LblInfo1
        '
        Me.LblInfo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblInfo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LblInfo1.Location = New System.Drawing.Point(15, 16)
        Me.LblInfo1.Name = "LblInfo1"
        Me.LblInfo1.Size = New System.Drawing.Size(943, 23)
        Me.LblInfo1.TabIndex = 5
        Me.LblInfo1.Text = "Please select the desired software color scheme (Theme)"
        Me.LblInfo1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BtnNext
        '
        Me.BtnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.BtnNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnNext.Location = New System.Drawing.Point(884, 389)
        Me.BtnNext.Name = "BtnNext"
        Me.BtnNext.Size = New System.Drawing.Size(102, 33)
        Me.BtnNext.TabIndex = 5
        Me.BtnNext.Text = "Next >>>"
        Me.BtnNext.UseVisualStyleBackColor = True
        '
        'LblInfo2
        '
        Me.LblInfo2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblInfo2.AutoSize = True
        Me.LblInfo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LblInfo2.Location = New System.Drawing.Point(7, 395)
        Me.LblInfo2.Name = "LblInfo2"
        Me.LblInfo2.Size = New System.Drawing.Size(637, 17)
        Me.LblInfo2.TabIndex = 6
        Me.LblInfo2.Text = "You can always change the software color scheme (theme) using the View -> Softwar" & _
            "e Theme menu"
        '
        'FrmSelectSoftwareTheme
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(994, 428)
        Me.ControlBox = False
        Me.Controls.Add(Me.LblInfo2)
        Me.Controls.Add(Me.BtnNext)
        Me.Controls.Add(Me.GBMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FrmSelectSoftwareTheme"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "IC"
        Me.Text = "Color Scheme (Theme) Select"
        Me.GBMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GBMain As System.Windows.Forms.GroupBox
    Friend WithEvents BtnNext As System.Windows.Forms.Button
    Friend WithEvents LblInfo2 As System.Windows.Forms.Label
    Friend WithEvents LblInfo1 As System.Windows.Forms.Label
    Friend WithEvents RDSilverTheme As System.Windows.Forms.RadioButton
    Friend WithEvents RDBlackTheme As System.Windows.Forms.RadioButton
    Friend WithEvents RDClassicTheme As System.Windows.Forms.RadioButton

End Class
