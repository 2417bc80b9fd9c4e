<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRADImage
    Inherits Telerik.WinControls.UI.RadForm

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
        Me.RadStatusStrip1 = New Telerik.WinControls.UI.RadStatusStrip()
        Me.ToolStripStatusLabelInfo1 = New Telerik.WinControls.UI.RadLabelElement()
        Me.ToolStripStatusLabelInfo2 = New Telerik.WinControls.UI.RadLabelElement()
        Me.CtlPPPImager1 = New TelviNix.CtlPPPImager()
        CType(Me.RadStatusStrip1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadStatusStrip1
        '
        Me.RadStatusStrip1.Items.AddRange(New Telerik.WinControls.RadItem() {Me.ToolStripStatusLabelInfo1, Me.ToolStripStatusLabelInfo2})
        Me.RadStatusStrip1.Location = New System.Drawing.Point(0, 298)
        Me.RadStatusStrip1.Name = "RadStatusStrip1"
        Me.RadStatusStrip1.Size = New System.Drawing.Size(435, 24)
        Me.RadStatusStrip1.TabIndex = 0
        Me.RadStatusStrip1.Text = "RadStatusStrip1"
        '
        'ToolStripStatusLabelInfo1
        '
        Me.ToolStripStatusLabelInfo1.AccessibleDescription = "RadLabelElement1"
        Me.ToolStripStatusLabelInfo1.AccessibleName = "RadLabelElement1"
        Me.ToolStripStatusLabelInfo1.Name = "ToolStripStatusLabelInfo1"
        Me.RadStatusStrip1.SetSpring(Me.ToolStripStatusLabelInfo1, False)
        Me.ToolStripStatusLabelInfo1.Text = "RadLabelElement1"
        Me.ToolStripStatusLabelInfo1.TextWrap = True
        Me.ToolStripStatusLabelInfo1.Visibility = Telerik.WinControls.ElementVisibility.Visible
        '
        'ToolStripStatusLabelInfo2
        '
        Me.ToolStripStatusLabelInfo2.AccessibleDescription = "RadLabelElement2"
        Me.ToolStripStatusLabelInfo2.AccessibleName = "RadLabelElement2"
        Me.ToolStripStatusLabelInfo2.Name = "ToolStripStatusLabelInfo2"
        Me.RadStatusStrip1.SetSpring(Me.ToolStripStatusLabelInfo2, False)
        Me.ToolStripStatusLabelInfo2.Text = "RadLabelElement2"
        Me.ToolStripStatusLabelInfo2.TextWrap = True
        Me.ToolStripStatusLabelInfo2.Visibility = Telerik.WinControls.ElementVisibility.Visible
        '
        'CtlPPPImager1
        '
        Me.CtlPPPImager1.ActiveEditingTool = TelviNix.CtlPPPImager.EditingToolType.ToolMoveRotateResize
        Me.CtlPPPImager1.AllowDrop = True
        Me.CtlPPPImager1.BackColor = System.Drawing.SystemColors.Control
        Me.CtlPPPImager1.ControlIsInFocus = True
        Me.CtlPPPImager1.Ctrl_Pressed = False
        Me.CtlPPPImager1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlPPPImager1.DPI = 72.0R
        Me.CtlPPPImager1.HScroll_Value = 0
        Me.CtlPPPImager1.Location = New System.Drawing.Point(0, 0)
        Me.CtlPPPImager1.Name = "CtlPPPImager1"
        Me.CtlPPPImager1.OptionalMouseMoveOrTransformAction = TelviNix.ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction
        Me.CtlPPPImager1.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = False
        Me.CtlPPPImager1.ScrollBarsVisible = True
        Me.CtlPPPImager1.Shift_Pressed = False
        Me.CtlPPPImager1.Size = New System.Drawing.Size(435, 298)
        Me.CtlPPPImager1.TabIndex = 1
        Me.CtlPPPImager1.ToolMoveRotateResizeTool_ExtraInterface = TelviNix.CtlPPPImager.ExtraVObjectInterfaceType.EditStyleInterface
        Me.CtlPPPImager1.Units = TelviNix.EnumUnitsName.Pixels
        Me.CtlPPPImager1.VScroll_Value = 0
        Me.CtlPPPImager1.XScroll = CType(0, Long)
        Me.CtlPPPImager1.YScroll = CType(0, Long)
        '
        'FrmImage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 322)
        Me.Controls.Add(Me.CtlPPPImager1)
        Me.Controls.Add(Me.RadStatusStrip1)
        Me.Name = "FrmImage"
        Me.RootElement.ApplyShapeToControl = True
        Me.Text = "FrmImage"
        CType(Me.RadStatusStrip1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RadStatusStrip1 As Telerik.WinControls.UI.RadStatusStrip
    Friend WithEvents ToolStripStatusLabelInfo1 As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents ToolStripStatusLabelInfo2 As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents CtlPPPImager1 As TelviNix.CtlPPPImager
End Class
