<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlCombSilder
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
        Me.components = New System.ComponentModel.Container
        Me.TrackBar1 = New System.Windows.Forms.TrackBar
        Me.TimerStableValueSelected = New System.Windows.Forms.Timer(Me.components)
        Me.LblTitle = New System.Windows.Forms.Label
        Me.BtnReset = New System.Windows.Forms.Button
        Me.PicIcon1 = New System.Windows.Forms.PictureBox
        Me.ClsPosNumTBox1 = New TelviNix.ClsPosNumTBox
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicIcon1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TrackBar1
        '
        Me.TrackBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TrackBar1.AutoSize = False
        Me.TrackBar1.Location = New System.Drawing.Point(52, 0)
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(173, 21)
        Me.TrackBar1.TabIndex = 0
        '
        'TimerStableValueSelected
        '
        Me.TimerStableValueSelected.Interval = 500
        '
        'LblTitle
        '
        Me.LblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblTitle.Location = New System.Drawing.Point(21, -5)
        Me.LblTitle.Name = "LblTitle"
        Me.LblTitle.Size = New System.Drawing.Size(32, 20)
        Me.LblTitle.TabIndex = 3
        Me.LblTitle.Text = "LblTitle"
        Me.LblTitle.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'BtnReset
        '
        Me.BtnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnReset.FlatAppearance.BorderSize = 0
        Me.BtnReset.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnReset.Image = Global.TelviNix.My.Resources.Resources.Button_Blue_Back
        Me.BtnReset.Location = New System.Drawing.Point(253, 0)
        Me.BtnReset.Name = "BtnReset"
        Me.BtnReset.Size = New System.Drawing.Size(21, 21)
        Me.BtnReset.TabIndex = 2
        Me.BtnReset.UseVisualStyleBackColor = True
        '
        'PicIcon1
        '
        Me.PicIcon1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.PicIcon1.Location = New System.Drawing.Point(2, 2)
        Me.PicIcon1.Name = "PicIcon1"
        Me.PicIcon1.Size = New System.Drawing.Size(16, 16)
        Me.PicIcon1.TabIndex = 4
        Me.PicIcon1.TabStop = False
        '
        'ClsPosNumTBox1
        '
        Me.ClsPosNumTBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClsPosNumTBox1.AutoSelectText = True
        Me.ClsPosNumTBox1.Location = New System.Drawing.Point(223, 0)
        Me.ClsPosNumTBox1.MaxValue = 255
        Me.ClsPosNumTBox1.MinValue = 0
        Me.ClsPosNumTBox1.Name = "ClsPosNumTBox1"
        Me.ClsPosNumTBox1.Size = New System.Drawing.Size(30, 20)
        Me.ClsPosNumTBox1.TabIndex = 1
        Me.ClsPosNumTBox1.Text = "0"
        '
        'CtlCombSilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TrackBar1)
        Me.Controls.Add(Me.LblTitle)
        Me.Controls.Add(Me.ClsPosNumTBox1)
        Me.Controls.Add(Me.BtnReset)
        Me.Controls.Add(Me.PicIcon1)
        Me.Name = "CtlCombSilder"
        Me.Size = New System.Drawing.Size(275, 21)
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicIcon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents ClsPosNumTBox1 As ClsPosNumTBox
    Friend WithEvents TimerStableValueSelected As System.Windows.Forms.Timer
    Friend WithEvents BtnReset As System.Windows.Forms.Button
    Friend WithEvents LblTitle As System.Windows.Forms.Label
    Friend WithEvents PicIcon1 As System.Windows.Forms.PictureBox

End Class
