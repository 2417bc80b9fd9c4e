<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlPPPGradEdit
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
        Me.TimerRefreshGradView = New System.Windows.Forms.Timer(Me.components)
        Me.TimerSetActivePoint = New System.Windows.Forms.Timer(Me.components)
        Me.CtlPPPGradPreview2 = New TelviNix.CtlPPPGradPreview()
        Me.TimerRefreshGradEditPoints = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'TimerRefreshGradView
        '
        Me.TimerRefreshGradView.Interval = 20
        '
        'TimerSetActivePoint
        '
        Me.TimerSetActivePoint.Interval = 50
        '
        'CtlPPPGradPreview2
        '
        Me.CtlPPPGradPreview2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtlPPPGradPreview2.Location = New System.Drawing.Point(8, 7)
        Me.CtlPPPGradPreview2.Name = "CtlPPPGradPreview2"
        Me.CtlPPPGradPreview2.Size = New System.Drawing.Size(389, 76)
        Me.CtlPPPGradPreview2.TabIndex = 3
        '
        'TimerRefreshGradEditPoints
        '
        '
        'CtlPPPGradEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CtlPPPGradPreview2)
        Me.Name = "CtlPPPGradEdit"
        Me.Size = New System.Drawing.Size(405, 90)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtlPPPGradPreview2 As TelviNix.CtlPPPGradPreview
    Friend WithEvents TimerRefreshGradView As System.Windows.Forms.Timer
    Friend WithEvents TimerSetActivePoint As System.Windows.Forms.Timer
    Friend WithEvents TimerRefreshGradEditPoints As System.Windows.Forms.Timer

End Class
