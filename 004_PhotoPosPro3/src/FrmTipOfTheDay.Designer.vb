<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTipOfTheDay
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
        Me.ChkShowTipsOnStartUo = New System.Windows.Forms.CheckBox()
        Me.BtnPrevTip = New System.Windows.Forms.Button()
        Me.BtnNextTip = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.SuspendLayout()
        '
        'ChkShowTipsOnStartUo
        '
        Me.ChkShowTipsOnStartUo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkShowTipsOnStartUo.AutoSize = True
        Me.ChkShowTipsOnStartUo.Checked = True
        Me.ChkShowTipsOnStartUo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkShowTipsOnStartUo.Location = New System.Drawing.Point(8, 646)
        Me.ChkShowTipsOnStartUo.Name = "ChkShowTipsOnStartUo"
        Me.ChkShowTipsOnStartUo.Size = New System.Drawing.Size(128, 17)
        Me.ChkShowTipsOnStartUo.TabIndex = 0
        Me.ChkShowTipsOnStartUo.Text = "Show Tips on Startup"
        Me.ChkShowTipsOnStartUo.UseVisualStyleBackColor = True
        Me.ChkShowTipsOnStartUo.Visible = False
        '
        'BtnPrevTip
        '
        Me.BtnPrevTip.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnPrevTip.Image = My.Resources.Resources.Back
        Me.BtnPrevTip.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnPrevTip.Location = New System.Drawing.Point(8, 613)
        Me.BtnPrevTip.Name = "BtnPrevTip"
        Me.BtnPrevTip.Padding = New System.Windows.Forms.Padding(3)
        Me.BtnPrevTip.Size = New System.Drawing.Size(114, 27)
        Me.BtnPrevTip.TabIndex = 1
        Me.BtnPrevTip.Text = "   Previous Tip"
        Me.BtnPrevTip.UseVisualStyleBackColor = True
        '
        'BtnNextTip
        '
        Me.BtnNextTip.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnNextTip.Image = My.Resources.Resources.Forward
        Me.BtnNextTip.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnNextTip.Location = New System.Drawing.Point(128, 613)
        Me.BtnNextTip.Name = "BtnNextTip"
        Me.BtnNextTip.Padding = New System.Windows.Forms.Padding(3)
        Me.BtnNextTip.Size = New System.Drawing.Size(114, 27)
        Me.BtnNextTip.TabIndex = 2
        Me.BtnNextTip.Text = "Next Tip"
        Me.BtnNextTip.UseVisualStyleBackColor = True
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnClose.Image = My.Resources.Resources.Repeat
        Me.BtnClose.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnClose.Location = New System.Drawing.Point(668, 613)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Padding = New System.Windows.Forms.Padding(3)
        Me.BtnClose.Size = New System.Drawing.Size(114, 27)
        Me.BtnClose.TabIndex = 3
        Me.BtnClose.Text = "Close"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowser1.Location = New System.Drawing.Point(8, 10)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScrollBarsEnabled = False
        Me.WebBrowser1.Size = New System.Drawing.Size(774, 595)
        Me.WebBrowser1.TabIndex = 4
        '
        'FrmTipOfTheDay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnClose
        Me.ClientSize = New System.Drawing.Size(794, 668)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.BtnNextTip)
        Me.Controls.Add(Me.BtnPrevTip)
        Me.Controls.Add(Me.ChkShowTipsOnStartUo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTipOfTheDay"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "IC"
        Me.Text = "Tip of the day"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ChkShowTipsOnStartUo As System.Windows.Forms.CheckBox
    Friend WithEvents BtnPrevTip As System.Windows.Forms.Button
    Friend WithEvents BtnNextTip As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
End Class
