<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlPPPGraph
    Inherits System.Windows.Forms.UserControl

    'CtlPPPGraph overrides dispose to clean up the component list.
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
        Me.LblAxisX = New System.Windows.Forms.Label()
        Me.LblTitle = New System.Windows.Forms.Label()
        Me.TimerCurveChangedStable = New System.Windows.Forms.Timer(Me.components)
        Me.LblCoards = New System.Windows.Forms.Label()
        Me.PicGraph = New System.Windows.Forms.PictureBox()
        Me.LblAxisY = New PPPVerticalLabel()
        CType(Me.PicGraph, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblAxisX
        '
        Me.LblAxisX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblAxisX.Location = New System.Drawing.Point(49, 215)
        Me.LblAxisX.Name = "LblAxisX"
        Me.LblAxisX.Size = New System.Drawing.Size(247, 20)
        Me.LblAxisX.TabIndex = 0
        Me.LblAxisX.Text = "X Axis"
        Me.LblAxisX.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LblTitle
        '
        Me.LblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LblTitle.Location = New System.Drawing.Point(52, 5)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(257, 16)
        Me.LblTitle.TabIndex = 3
        Me.LblTitle.Text = "Graph Title"
        Me.LblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TimerCurveChangedStable
        '
        Me.TimerCurveChangedStable.Interval = 300
        '
        'LblCoards
        '
        Me.LblCoards.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblCoards.AutoSize = True
        Me.LblCoards.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LblCoards.Location = New System.Drawing.Point(3, 215)
        Me.LblCoards.Name = "LblCoards"
        Me.LblCoards.Size = New System.Drawing.Size(63, 13)
        Me.LblCoards.TabIndex = 4
        Me.LblCoards.Text = "LblCoards"
        '
        'PicGraph
        '
        Me.PicGraph.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PicGraph.BackColor = System.Drawing.SystemColors.Control
        Me.PicGraph.Location = New System.Drawing.Point(31, 26)
        Me.PicGraph.Name = "PicGraph"
        Me.PicGraph.Size = New System.Drawing.Size(281, 181)
        Me.PicGraph.TabIndex = 2
        Me.PicGraph.TabStop = False
        '
        'LblAxisY
        '
        Me.LblAxisY.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblAxisY.Location = New System.Drawing.Point(3, 38)
        Me.LblAxisY.Name = "LblAxisY"
        Me.LblAxisY.Size = New System.Drawing.Size(22, 155)
        Me.LblAxisY.TabIndex = 1
        Me.LblAxisY.TabStop = False
        Me.LblAxisY.Tag = ""
        '
        'CtlPPPGraph
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LblCoards)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.PicGraph)
        Me.Controls.Add(Me.LblAxisY)
        Me.Controls.Add(Me.LblAxisX)
        Me.Name = "CtlPPPGraph"
        Me.Size = New System.Drawing.Size(312, 233)
        CType(Me.PicGraph, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LblAxisX As System.Windows.Forms.Label
    Friend WithEvents PicGraph As System.Windows.Forms.PictureBox
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents TimerCurveChangedStable As System.Windows.Forms.Timer
    Friend WithEvents LblCoards As System.Windows.Forms.Label
    Friend WithEvents LblAxisY As PPPVerticalLabel

End Class
