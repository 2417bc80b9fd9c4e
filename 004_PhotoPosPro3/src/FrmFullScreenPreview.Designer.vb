<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFullScreenPreview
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
        Me.components = New System.ComponentModel.Container()
        Me.TimerLoadImage = New System.Windows.Forms.Timer(Me.components)
        Me.CtlPPPImager1 = New TelviNix.CtlPPPImager()
        Me.SuspendLayout()
        '
        'TimerLoadImage
        '
        Me.TimerLoadImage.Interval = 200
        '
        'CtlPPPImager1
        '
        Me.CtlPPPImager1.ActiveEditingTool = TelviNix.CtlPPPImager.EditingToolType.ToolPointer
        Me.CtlPPPImager1.AllowDrop = True
        Me.CtlPPPImager1.BackColor = System.Drawing.SystemColors.Control
        Me.CtlPPPImager1.ControlIsInFocus = True
        Me.CtlPPPImager1.Ctrl_Pressed = False
        Me.CtlPPPImager1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlPPPImager1.DPI = 1.0R
        Me.CtlPPPImager1.HScroll_Value = 0
        Me.CtlPPPImager1.Location = New System.Drawing.Point(0, 0)
        Me.CtlPPPImager1.Name = "CtlPPPImager1"
        Me.CtlPPPImager1.OptionalMouseMoveOrTransformAction = TelviNix.ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction
        Me.CtlPPPImager1.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = False
        Me.CtlPPPImager1.ScrollBarsVisible = True
        Me.CtlPPPImager1.Shift_Pressed = False
        Me.CtlPPPImager1.Size = New System.Drawing.Size(292, 266)
        Me.CtlPPPImager1.TabIndex = 0
        Me.CtlPPPImager1.ToolMoveRotateResizeTool_ExtraInterface = TelviNix.CtlPPPImager.ExtraVObjectInterfaceType.NoExtraInterface
        Me.CtlPPPImager1.Units = TelviNix.EnumUnitsName.Pixels
        Me.CtlPPPImager1.VScroll_Value = 0
        Me.CtlPPPImager1.XScroll = CType(0, Long)
        Me.CtlPPPImager1.YScroll = CType(0, Long)
        Me.CtlPPPImager1.Zoom = 100.0R
        '
        'FrmFullScreenPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.CtlPPPImager1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.Name = "FrmFullScreenPreview"
        Me.Text = "FrmFullScreenPreview"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtlPPPImager1 As TelviNix.CtlPPPImager
    Friend WithEvents TimerLoadImage As System.Windows.Forms.Timer
End Class
