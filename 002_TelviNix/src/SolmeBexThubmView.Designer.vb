<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexThubmView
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
        PicPreview = New System.Windows.Forms.PictureBox()
        LblLoadInfo = New System.Windows.Forms.Label()
        LblPremiumContent = New System.Windows.Forms.Label()
        CType(PicPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' PicPreview
        ' 
        PicPreview.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        PicPreview.BackColor = System.Drawing.SystemColors.Control
        PicPreview.Location = New System.Drawing.Point(0, 0)
        PicPreview.Name = "PicPreview"
        PicPreview.Size = New System.Drawing.Size(227, 205)
        PicPreview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        PicPreview.TabIndex = 0
        PicPreview.TabStop = False
        ' 
        ' LblLoadInfo
        ' 
        LblLoadInfo.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        LblLoadInfo.BackColor = System.Drawing.Color.White
        LblLoadInfo.Font = New System.Drawing.Font("Arial", 15.75F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CByte(177))
        LblLoadInfo.ForeColor = System.Drawing.Color.Red
        LblLoadInfo.Location = New System.Drawing.Point(12, 14)
        LblLoadInfo.Name = "LblLoadInfo"
        LblLoadInfo.Size = New System.Drawing.Size(200, 175)
        LblLoadInfo.TabIndex = 1
        LblLoadInfo.Text = "LblLoadInfo"
        LblLoadInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        LblLoadInfo.Visible = False
        ' 
        ' LblPremiumContent
        ' 
        LblPremiumContent.BackColor = System.Drawing.SystemColors.Control
        LblPremiumContent.Dock = System.Windows.Forms.DockStyle.Top
        LblPremiumContent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(177))
        LblPremiumContent.Image = My.Resources.Resources.Execute
        LblPremiumContent.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        LblPremiumContent.Location = New System.Drawing.Point(0, 0)
        LblPremiumContent.Name = "LblPremiumContent"
        LblPremiumContent.Size = New System.Drawing.Size(227, 20)
        LblPremiumContent.TabIndex = 2
        LblPremiumContent.Text = "Premium Content"
        LblPremiumContent.TextAlign = System.Drawing.ContentAlignment.TopCenter
        LblPremiumContent.Visible = False
        ' 
        ' SolmeBexThubmView
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        BackColor = System.Drawing.SystemColors.Control
        Controls.Add(LblPremiumContent)
        Controls.Add(LblLoadInfo)
        Controls.Add(PicPreview)
        DoubleBuffered = True
        Name = "SolmeBexThubmView"
        Size = New System.Drawing.Size(227, 205)
        CType(PicPreview, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Friend WithEvents PicPreview As PictureBox
    Friend WithEvents LblLoadInfo As Label
    Friend WithEvents LblPremiumContent As Label
End Class
