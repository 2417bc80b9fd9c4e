<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexBanner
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
        Me.components = New System.ComponentModel.Container()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.LblAdInfo1 = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.PicClose = New System.Windows.Forms.PictureBox()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowser1.Location = New System.Drawing.Point(1, 1)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(534, 224)
        Me.WebBrowser1.TabIndex = 0
        '
        'LblAdInfo1
        '
        Me.LblAdInfo1.AutoSize = True
        Me.LblAdInfo1.BackColor = System.Drawing.Color.White
        Me.LblAdInfo1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblAdInfo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LblAdInfo1.ForeColor = System.Drawing.Color.Blue
        Me.LblAdInfo1.Location = New System.Drawing.Point(17, 2)
        Me.LblAdInfo1.Name = "LblAdInfo1"
        Me.LblAdInfo1.Size = New System.Drawing.Size(111, 13)
        Me.LblAdInfo1.TabIndex = 2
        Me.LblAdInfo1.Text = "Why am I seeing this?"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'PicClose
        '
        Me.PicClose.BackColor = System.Drawing.Color.White
        Me.PicClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicClose.Image = My.Resources.Resources.Error_Veldaria2
        Me.PicClose.Location = New System.Drawing.Point(3, 3)
        Me.PicClose.Name = "PicClose"
        Me.PicClose.Size = New System.Drawing.Size(12, 12)
        Me.PicClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicClose.TabIndex = 3
        Me.PicClose.TabStop = False
        '
        'SolmeBexBanner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PicClose)
        Me.Controls.Add(Me.LblAdInfo1)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Name = "SolmeBexBanner"
        Me.Size = New System.Drawing.Size(536, 226)
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents LblAdInfo1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents PicClose As System.Windows.Forms.PictureBox

End Class
