<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLogViewer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmLogViewer))
        Me.TxtLogInfo = New System.Windows.Forms.TextBox
        Me.BtnCopyToClipboard = New System.Windows.Forms.Button
        Me.BtnHelp = New TelviNix.SolmeBexHelpBtn
        Me.SuspendLayout()
        '
        'TxtLogInfo
        '
        Me.TxtLogInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtLogInfo.Location = New System.Drawing.Point(12, 12)
        Me.TxtLogInfo.Multiline = True
        Me.TxtLogInfo.Name = "TxtLogInfo"
        Me.TxtLogInfo.Size = New System.Drawing.Size(621, 423)
        Me.TxtLogInfo.TabIndex = 0
        '
        'BtnCopyToClipboard
        '
        Me.BtnCopyToClipboard.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.BtnCopyToClipboard.Location = New System.Drawing.Point(263, 444)
        Me.BtnCopyToClipboard.Name = "BtnCopyToClipboard"
        Me.BtnCopyToClipboard.Size = New System.Drawing.Size(125, 23)
        Me.BtnCopyToClipboard.TabIndex = 1
        Me.BtnCopyToClipboard.Text = "Copy to Clipboard"
        Me.BtnCopyToClipboard.UseVisualStyleBackColor = True
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Image = CType(resources.GetObject("BtnHelp.Image"), System.Drawing.Image)
        Me.BtnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHelp.Location = New System.Drawing.Point(605, 441)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(28, 24)
        Me.BtnHelp.TabIndex = 12
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'FrmLogViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(645, 474)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnCopyToClipboard)
        Me.Controls.Add(Me.TxtLogInfo)
        Me.Name = "FrmLogViewer"
        Me.Text = "FrmLogViewer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtLogInfo As System.Windows.Forms.TextBox
    Friend WithEvents BtnCopyToClipboard As System.Windows.Forms.Button
    Friend WithEvents BtnHelp As TelviNix.SolmeBexHelpBtn
End Class
