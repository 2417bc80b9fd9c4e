<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CtlStyleHolder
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
        Me.PicStylePreview = New System.Windows.Forms.PictureBox()
        CType(Me.PicStylePreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicStylePreview
        '
        Me.PicStylePreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicStylePreview.Location = New System.Drawing.Point(0, 0)
        Me.PicStylePreview.Margin = New System.Windows.Forms.Padding(1)
        Me.PicStylePreview.Name = "PicStylePreview"
        Me.PicStylePreview.Size = New System.Drawing.Size(92, 86)
        Me.PicStylePreview.TabIndex = 0
        Me.PicStylePreview.TabStop = False
        '
        'CtlStyleHolder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PicStylePreview)
        Me.Name = "CtlStyleHolder"
        Me.Size = New System.Drawing.Size(92, 86)
        CType(Me.PicStylePreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PicStylePreview As System.Windows.Forms.PictureBox
End Class
