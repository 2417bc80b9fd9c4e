<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlPPPGradPreview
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
        Me.PicGradPrev1 = New System.Windows.Forms.PictureBox()
        CType(Me.PicGradPrev1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicGradPrev1
        '
        Me.PicGradPrev1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PicGradPrev1.Location = New System.Drawing.Point(0, 0)
        Me.PicGradPrev1.Name = "PicGradPrev1"
        Me.PicGradPrev1.Size = New System.Drawing.Size(237, 43)
        Me.PicGradPrev1.TabIndex = 0
        Me.PicGradPrev1.TabStop = False
        '
        'CtlPPPGradPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PicGradPrev1)
        Me.Name = "CtlPPPGradPreview"
        Me.Size = New System.Drawing.Size(237, 43)
        CType(Me.PicGradPrev1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PicGradPrev1 As System.Windows.Forms.PictureBox

End Class
