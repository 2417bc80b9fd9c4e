<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlStarterFunctionThumb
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
        Me.PicFunctionPrev = New System.Windows.Forms.PictureBox
        Me.LblFunctionInfo = New System.Windows.Forms.Label
        CType(Me.PicFunctionPrev, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicFunctionPrev
        '
        Me.PicFunctionPrev.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicFunctionPrev.Location = New System.Drawing.Point(2, 12)
        Me.PicFunctionPrev.Name = "PicFunctionPrev"
        Me.PicFunctionPrev.Size = New System.Drawing.Size(266, 155)
        Me.PicFunctionPrev.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PicFunctionPrev.TabIndex = 0
        Me.PicFunctionPrev.TabStop = False
        '
        'LblFunctionInfo
        '
        Me.LblFunctionInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblFunctionInfo.Location = New System.Drawing.Point(2, 171)
        Me.LblFunctionInfo.Name = "LblFunctionInfo"
        Me.LblFunctionInfo.Size = New System.Drawing.Size(266, 17)
        Me.LblFunctionInfo.TabIndex = 1
        Me.LblFunctionInfo.Text = "LblFunctionInfo"
        Me.LblFunctionInfo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CtlStarterFunctionThumb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LblFunctionInfo)
        Me.Controls.Add(Me.PicFunctionPrev)
        Me.Name = "CtlStarterFunctionThumb"
        Me.Size = New System.Drawing.Size(270, 192)
        CType(Me.PicFunctionPrev, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PicFunctionPrev As System.Windows.Forms.PictureBox
    Friend WithEvents LblFunctionInfo As System.Windows.Forms.Label

End Class
