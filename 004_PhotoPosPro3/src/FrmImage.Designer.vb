<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmImage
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
        Me.components = New System.ComponentModel.Container()
        Me.RadStatusStrip1 = New Telerik.WinControls.UI.RadStatusStrip()
        Me.ToolStripStatusLabelInfo1 = New Telerik.WinControls.UI.RadLabelElement()
        Me.ToolStripStatusLabelInfo2 = New Telerik.WinControls.UI.RadLabelElement()
        Me.ToolStripStatusLabelInfo3 = New Telerik.WinControls.UI.RadLabelElement()
        Me.TimerOnLoadSettings = New System.Windows.Forms.Timer(Me.components)
        Me.SolmeBexBanner1 = New TelviNix.SolmeBexBanner()
        Me.CtlPPPImager1 = New TelviNix.CtlPPPImager()
        CType(Me.RadStatusStrip1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RadStatusStrip1
        '
        Me.RadStatusStrip1.Items.AddRange(New Telerik.WinControls.RadItem() {Me.ToolStripStatusLabelInfo1, Me.ToolStripStatusLabelInfo2, Me.ToolStripStatusLabelInfo3})
        Me.RadStatusStrip1.Location = New System.Drawing.Point(0, 399)
        Me.RadStatusStrip1.Name = "RadStatusStrip1"
        Me.RadStatusStrip1.Size = New System.Drawing.Size(552, 24)
        Me.RadStatusStrip1.TabIndex = 1
        Me.RadStatusStrip1.Text = "RadStatusStrip1"
        '
        'ToolStripStatusLabelInfo1
        '
        Me.ToolStripStatusLabelInfo1.AccessibleDescription = "RadLabelElement1"
        Me.ToolStripStatusLabelInfo1.AccessibleName = "RadLabelElement1"
        Me.ToolStripStatusLabelInfo1.ForeColor = System.Drawing.SystemColors.ControlText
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
        Me.ToolStripStatusLabelInfo2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripStatusLabelInfo2.Name = "ToolStripStatusLabelInfo2"
        Me.RadStatusStrip1.SetSpring(Me.ToolStripStatusLabelInfo2, False)
        Me.ToolStripStatusLabelInfo2.Text = "RadLabelElement2"
        Me.ToolStripStatusLabelInfo2.TextWrap = True
        Me.ToolStripStatusLabelInfo2.Visibility = Telerik.WinControls.ElementVisibility.Visible
        '
        'ToolStripStatusLabelInfo3
        '
        Me.ToolStripStatusLabelInfo3.AccessibleDescription = "RadLabelElement1"
        Me.ToolStripStatusLabelInfo3.AccessibleName = "RadLabelElement1"
        Me.ToolStripStatusLabelInfo3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripStatusLabelInfo3.Name = "ToolStripStatusLabelInfo3"
        Me.RadStatusStrip1.SetSpring(Me.ToolStripStatusLabelInfo3, False)
        Me.ToolStripStatusLabelInfo3.Text = "RadLabelElement1"
        Me.ToolStripStatusLabelInfo3.TextWrap = True
        Me.ToolStripStatusLabelInfo3.Visibility = Telerik.WinControls.ElementVisibility.Visible
        '
        'TimerOnLoadSettings
        '
        Me.TimerOnLoadSettings.Interval = 50
        '
        'SolmeBexBanner1
        '
        Me.SolmeBexBanner1.Location = New System.Drawing.Point(2, 2)
        Me.SolmeBexBanner1.Name = "SolmeBexBanner1"
        Me.SolmeBexBanner1.Size = New System.Drawing.Size(34, 26)
        Me.SolmeBexBanner1.TabIndex = 3
        Me.SolmeBexBanner1.Visible = False
        '
        'CtlPPPImager1
        '
        Me.CtlPPPImager1.ActiveEditingTool = TelviNix.CtlPPPImager.EditingToolType.ToolGeoEraser
        Me.CtlPPPImager1.AllowDrop = True
        Me.CtlPPPImager1.BackColor = System.Drawing.SystemColors.Control
        Me.CtlPPPImager1.CommonSelectionToolsTransformMode = TelviNix.CtlPPPImager.SelectedAreasTransformMode.TransformSelection_Without_Content
        Me.CtlPPPImager1.ControlIsInFocus = True
        Me.CtlPPPImager1.Ctrl_Pressed = False
        Me.CtlPPPImager1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlPPPImager1.DPI = 72.0R
        Me.CtlPPPImager1.HideSelectionAreaMarks = False
        Me.CtlPPPImager1.HScroll_Value = 0
        Me.CtlPPPImager1.ImageChangedSinceLastSave = False
        Me.CtlPPPImager1.Location = New System.Drawing.Point(0, 0)
        Me.CtlPPPImager1.Name = "CtlPPPImager1"
        Me.CtlPPPImager1.OptionalMouseMoveOrTransformAction = TelviNix.ObjectResizeAndMoveModeEnum.MoveObject
        Me.CtlPPPImager1.PPPImageFilePW = Nothing
        Me.CtlPPPImager1.PPPImgActiveFilePath = Nothing
        Me.CtlPPPImager1.PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = False
        Me.CtlPPPImager1.ScrollBarsVisible = True
        Me.CtlPPPImager1.Shift_Pressed = False
        Me.CtlPPPImager1.Size = New System.Drawing.Size(552, 399)
        Me.CtlPPPImager1.Switch_AxisLines = False
        Me.CtlPPPImager1.Switch_DrawLinesCuvesMode = TelviNix.CtlPPPImager.DrawToolMode.DrawAsVectorObject
        Me.CtlPPPImager1.Switch_DrawShapesMode = TelviNix.CtlPPPImager.DrawToolMode.DrawAsVectorObject
        Me.CtlPPPImager1.Switch_ShowBrushEraserShade = True
        Me.CtlPPPImager1.Switch_ShowGrid = False
        Me.CtlPPPImager1.Switch_ShowRulers = False
        Me.CtlPPPImager1.TabIndex = 2
        Me.CtlPPPImager1.ToolMoveRotateResizeTool_ExtraInterface = TelviNix.CtlPPPImager.ExtraVObjectInterfaceType.NoExtraInterface
        Me.CtlPPPImager1.Units = TelviNix.EnumUnitsName.Pixels
        Me.CtlPPPImager1.VScroll_Value = 0
        Me.CtlPPPImager1.XScroll = CType(0, Long)
        Me.CtlPPPImager1.YScroll = CType(0, Long)
        Me.CtlPPPImager1.Zoom = 100.0R
        '
        'FrmImage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(552, 423)
        Me.Controls.Add(Me.SolmeBexBanner1)
        Me.Controls.Add(Me.CtlPPPImager1)
        Me.Controls.Add(Me.RadStatusStrip1)
        Me.Name = "FrmImage"
        Me.RootElement.ApplyShapeToControl = True
        Me.Tag = "XC"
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
    Friend WithEvents TimerOnLoadSettings As System.Windows.Forms.Timer
    Friend WithEvents ToolStripStatusLabelInfo3 As Telerik.WinControls.UI.RadLabelElement
    Friend WithEvents SolmeBexBanner1 As TelviNix.SolmeBexBanner
End Class
