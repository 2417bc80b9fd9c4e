' Lays out the control: a white picture box between anchored scroll bars, two hidden rulers, tool
' cursor image lists and timers, of which only TimerGlobal starts enabled.
Imports TelviNix.ClsPPPImageHolder.EnumPPPPaintStyle
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtlPPPImager))
        Me.VScrl1 = New System.Windows.Forms.VScrollBar()
        Me.HScrl1 = New System.Windows.Forms.HScrollBar()
        Me.ImgLstToosIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.ImgLstToosIcons2 = New System.Windows.Forms.ImageList(Me.components)
        Me.TimerAnimateSelectionArea = New System.Windows.Forms.Timer(Me.components)
        Me.TimerGlobal = New System.Windows.Forms.Timer(Me.components)
        Me.TimerAsyncStyleTransform = New System.Windows.Forms.Timer(Me.components)
        Me.TimerAsyncPointerScrollTool = New System.Windows.Forms.Timer(Me.components)
        Me.TimerAsyncResize = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRefreshGrid = New System.Windows.Forms.Timer(Me.components)
        Me.PicRulersX = New System.Windows.Forms.PictureBox()
        Me.PicRulersY = New System.Windows.Forms.PictureBox()
        Me.TimerRefreshRulers = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRtfTextUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRtfTextPreview = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRTFTextStartUp = New System.Windows.Forms.Timer(Me.components)
        Me.TimerTextOverPathUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.TimerRefreshAfterScroll = New System.Windows.Forms.Timer(Me.components)
        Me.PicImgV = New TelviNix.SolmeBexPictureBox()
        CType(Me.PicRulersX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicRulersY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicImgV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'VScrl1
        '
        Me.VScrl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VScrl1.Location = New System.Drawing.Point(299, 0)
        Me.VScrl1.Name = "VScrl1"
        Me.VScrl1.Size = New System.Drawing.Size(20, 253)
        Me.VScrl1.TabIndex = 2
        '
        'HScrl1
        '
        Me.HScrl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HScrl1.Location = New System.Drawing.Point(0, 252)
        Me.HScrl1.Name = "HScrl1"
        Me.HScrl1.Size = New System.Drawing.Size(300, 17)
        Me.HScrl1.TabIndex = 1
        '
        'ImgLstToosIcons
        '
        Me.ImgLstToosIcons.ImageStream = CType(resources.GetObject("ImgLstToosIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstToosIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstToosIcons.Images.SetKeyName(0, "GeneralCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(1, "ZoomCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(2, "Pan.png")
        Me.ImgLstToosIcons.Images.SetKeyName(3, "RotateCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(4, "SelectCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(5, "SelectAddCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(6, "SelectSubCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(7, "MagicWandCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(8, "MagicWandAddCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(9, "MagicWandSubCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(10, "FloodFillCursor.png")
        Me.ImgLstToosIcons.Images.SetKeyName(11, "Crop.png")
        Me.ImgLstToosIcons.Images.SetKeyName(12, "ColorSampler1.png")
        Me.ImgLstToosIcons.Images.SetKeyName(13, "GeoPaintBrush")
        Me.ImgLstToosIcons.Images.SetKeyName(14, "EraserCursor")
        '
        'ImgLstToosIcons2
        '
        Me.ImgLstToosIcons2.ImageStream = CType(resources.GetObject("ImgLstToosIcons2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgLstToosIcons2.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgLstToosIcons2.Images.SetKeyName(0, "MoveStyle2.png")
        '
        'TimerAnimateSelectionArea
        '
        Me.TimerAnimateSelectionArea.Interval = 250
        '
        'TimerGlobal
        '
        Me.TimerGlobal.Enabled = True
        '
        'TimerAsyncStyleTransform
        '
        Me.TimerAsyncStyleTransform.Interval = 50
        '
        'TimerAsyncPointerScrollTool
        '
        Me.TimerAsyncPointerScrollTool.Interval = 25
        '
        'TimerAsyncResize
        '
        Me.TimerAsyncResize.Interval = 200
        '
        'TimerRefreshGrid
        '
        Me.TimerRefreshGrid.Interval = 10
        '
        'PicRulersX
        '
        Me.PicRulersX.Location = New System.Drawing.Point(0, 0)
        Me.PicRulersX.Name = "PicRulersX"
        Me.PicRulersX.Size = New System.Drawing.Size(319, 22)
        Me.PicRulersX.TabIndex = 3
        Me.PicRulersX.TabStop = False
        Me.PicRulersX.Visible = False
        '
        'PicRulersY
        '
        Me.PicRulersY.Location = New System.Drawing.Point(0, 0)
        Me.PicRulersY.Name = "PicRulersY"
        Me.PicRulersY.Size = New System.Drawing.Size(29, 268)
        Me.PicRulersY.TabIndex = 4
        Me.PicRulersY.TabStop = False
        Me.PicRulersY.Visible = False
        '
        'TimerRefreshRulers
        '
        Me.TimerRefreshRulers.Interval = 10
        '
        'TimerRtfTextUpdate
        '
        Me.TimerRtfTextUpdate.Interval = 500
        '
        'TimerRtfTextPreview
        '
        Me.TimerRtfTextPreview.Interval = 500
        '
        'TimerTextOverPathUpdate
        '
        Me.TimerTextOverPathUpdate.Interval = 500
        '
        'TimerRefreshAfterScroll
        '
        Me.TimerRefreshAfterScroll.Interval = 200
        '
        'PicImgV
        '
        Me.PicImgV.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PicImgV.BackColor = System.Drawing.Color.White
        Me.PicImgV.Location = New System.Drawing.Point(58, 44)
        Me.PicImgV.Name = "PicImgV"
        Me.PicImgV.Size = New System.Drawing.Size(196, 159)
        Me.PicImgV.TabIndex = 0
        Me.PicImgV.TabStop = False
        '
        'CtlPPPImager
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.VScrl1)
        Me.Controls.Add(Me.HScrl1)
        Me.Controls.Add(Me.PicImgV)
        Me.Controls.Add(Me.PicRulersX)
        Me.Controls.Add(Me.PicRulersY)
        Me.DoubleBuffered = True
        Me.Name = "CtlPPPImager"
        Me.Size = New System.Drawing.Size(319, 269)
        CType(Me.PicRulersX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicRulersY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicImgV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


#Region "Class Variables Events and Properties"

    ''' <summary>
    ''' WithEvents lets this class handle the active frame's events through Handles clauses.
    ''' </summary>
    Private WithEvents PPPImgActiveFrame As ClsPPPImageHolder

#End Region

End Class
