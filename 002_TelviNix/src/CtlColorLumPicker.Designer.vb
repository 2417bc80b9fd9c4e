<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlColorLumPicker
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PicLum1 = New System.Windows.Forms.PictureBox()
        Me.PicSelector1 = New System.Windows.Forms.PictureBox()
        CType(Me.PicLum1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicSelector1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicLum1
        '
        Me.PicLum1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicLum1.Location = New System.Drawing.Point(0, 10)
        Me.PicLum1.Name = "PicLum1"
        Me.PicLum1.Size = New System.Drawing.Size(50, 208)
        Me.PicLum1.TabIndex = 0
        Me.PicLum1.TabStop = False
        '
        'PicSelector1
        '
        Me.PicSelector1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicSelector1.Image = My.Resources.Resources.TriArrow1
        Me.PicSelector1.Location = New System.Drawing.Point(51, 3)
        Me.PicSelector1.Name = "PicSelector1"
        Me.PicSelector1.Size = New System.Drawing.Size(8, 15)
        Me.PicSelector1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicSelector1.TabIndex = 1
        Me.PicSelector1.TabStop = False
        '
        'CtlColorLumPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PicLum1)
        Me.Controls.Add(Me.PicSelector1)
        Me.Name = "CtlColorLumPicker"
        Me.Size = New System.Drawing.Size(61, 228)
        CType(Me.PicLum1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicSelector1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PicLum1 As System.Windows.Forms.PictureBox
    Friend WithEvents PicSelector1 As System.Windows.Forms.PictureBox

End Class
