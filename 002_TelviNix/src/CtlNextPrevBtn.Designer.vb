<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlNextPrevBtn
    Inherits System.Windows.Forms.UserControl

    'UserControl Überschreibungen löscht die Komponentenliste.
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

    'Wird vom Windows Form Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim CustomObjEffects1 As New Cls2010VObjEffects
        Dim Cls2010Styles1 As New Cls2010Styles(True)
        Dim Cls2010Styles2 As New Cls2010Styles(True)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.SolmeBexShape1 = New TelviNix.SolmeBexShape()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label1.Location = New System.Drawing.Point(4, -3)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(207, 43)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Next"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.SolmeBexShape1)
        Me.SplitContainer1.Panel1MinSize = 1
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel2MinSize = 1
        Me.SplitContainer1.Size = New System.Drawing.Size(216, 234)
        Me.SplitContainer1.SplitterDistance = 200
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 2
        '
        'SolmeBexShape1
        '
        Me.SolmeBexShape1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolmeBexShape1.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
        CustomObjEffects1.d3D_Enabled = False
        CustomObjEffects1.Glow_Enabled = False
        CustomObjEffects1.Inline_Enabled = False
        CustomObjEffects1.InnerGlow_Enabled = False
        CustomObjEffects1.InnerShadow_Enabled = False
        CustomObjEffects1.Outline_Enabled = False
        CustomObjEffects1.Shadow_Enabled = False
        Me.SolmeBexShape1.Effects = CustomObjEffects1
        Cls2010Styles1.GradScale = 100.0!
        Cls2010Styles1.GradScaleX = 100.0!
        Cls2010Styles1.GradScaleY = 100.0!
        Cls2010Styles1.PosStyleType_GradRadialPath_Lib = TelviNix.MdlPaths.pathType.Geometric
        Cls2010Styles1.PosStyleType_GradRadialPath_Type = 4
        Cls2010Styles1.PosStyleType_GradShapePath_Lib = TelviNix.MdlPaths.pathType.Stars
        Cls2010Styles1.PosStyleType_GradShapePath_Type = CType(15, Long)
        Cls2010Styles1.PosStyleType_GradXCenterPre = 0.0!
        Cls2010Styles1.PosStyleType_GradYCenterPre = 0.0!
        Cls2010Styles1.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
        Cls2010Styles1.PosStyleType_ShapePath_Lib = TelviNix.MdlPaths.pathType.Geometric
        Cls2010Styles1.PosStyleType_ShapePath_Type = 0
        Cls2010Styles1.PosStyleType_TotalGradX_Offset_Prec = 0.0!
        Cls2010Styles1.PosStyleType_TotalGradY_Offset_Prec = 0.0!
        Cls2010Styles1.StyleCustomImage_OffsetX_Prec = 0.0!
        Cls2010Styles1.StyleCustomImage_OffsetY_Prec = 0.0!
        Cls2010Styles1.StyleCustomImageScale = 100.0!
        Cls2010Styles1.StyleCustomImageScaleX = 100.0!
        Cls2010Styles1.StyleCustomImageScaleY = 100.0!
        Me.SolmeBexShape1.FillStyle = Cls2010Styles1
        Me.SolmeBexShape1.Location = New System.Drawing.Point(-2, -3)
        Me.SolmeBexShape1.Margin = New System.Windows.Forms.Padding(0)
        Me.SolmeBexShape1.Name = "SolmeBexShape1"
        Cls2010Styles2.GradScale = 100.0!
        Cls2010Styles2.GradScaleX = 100.0!
        Cls2010Styles2.GradScaleY = 100.0!
        Cls2010Styles2.PosStyleType_GradRadialPath_Lib = TelviNix.MdlPaths.pathType.Geometric
        Cls2010Styles2.PosStyleType_GradRadialPath_Type = 4
        Cls2010Styles2.PosStyleType_GradShapePath_Lib = TelviNix.MdlPaths.pathType.Stars
        Cls2010Styles2.PosStyleType_GradShapePath_Type = CType(15, Long)
        Cls2010Styles2.PosStyleType_GradXCenterPre = 0.0!
        Cls2010Styles2.PosStyleType_GradYCenterPre = 0.0!
        Cls2010Styles2.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
        Cls2010Styles2.PosStyleType_ShapePath_Lib = TelviNix.MdlPaths.pathType.Geometric
        Cls2010Styles2.PosStyleType_ShapePath_Type = 0
        Cls2010Styles2.PosStyleType_TotalGradX_Offset_Prec = 0.0!
        Cls2010Styles2.PosStyleType_TotalGradY_Offset_Prec = 0.0!
        Cls2010Styles2.StyleCustomImage_OffsetX_Prec = 0.0!
        Cls2010Styles2.StyleCustomImage_OffsetY_Prec = 0.0!
        Cls2010Styles2.StyleCustomImageScale = 100.0!
        Cls2010Styles2.StyleCustomImageScaleX = 100.0!
        Cls2010Styles2.StyleCustomImageScaleY = 100.0!
        Me.SolmeBexShape1.OutlineStyle = Cls2010Styles2
        Me.SolmeBexShape1.OutlineWidth = 1
        Me.SolmeBexShape1.ShapeID = 3
        Me.SolmeBexShape1.ShapeLibrary = TelviNix.MdlPaths.pathType.Geometric
        Me.SolmeBexShape1.Size = New System.Drawing.Size(220, 204)
        Me.SolmeBexShape1.TabIndex = 0
        '
        'CtlNextPrevBtn
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "CtlNextPrevBtn"
        Me.Size = New System.Drawing.Size(216, 234)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SolmeBexShape1 As SolmeBexShape
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer

End Class
