' Renders a semi-transparent preview of a vectorial object, creates shape objects, and holds the
' object's geometry and appearance properties. Most setters store a local copy and then forward it
' to the sub-object for the current ObjectType: vShape, vRftText, vTextOverPath, vLine, vVecBitmap
' or vCurve. Lines differ: Width maps to line length, Height to line width, and Angle and the
' centre move the endpoints Xl1/Yl1/Xl2/Yl2. ObjectType and its sub-object must exist before these
' setters run, because a setter only forwards to the active type. Cloning goes through a string
' serialization of the object.
Imports TelviNix.ImageEffectFilters_2010
Imports TelviNix.CedrusBezier
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.IO.Compression
Imports TelviNix.VectorialTools_GDIpp
Imports System.Drawing.Imaging
Imports TelviNix.ClsMathExpr

Partial Public Class Cls2010VectorialObject
    Implements IDisposable

    ''' <summary>
    ''' Zoom is a percentage, so 100 draws at natural size. The method works out a zoomed box
    ''' centred on (xCtr, yCtr) and hands it to the active sub-object's preview renderer. Shapes and
    ''' lines get the box corners. Text, text-over-path, vectorial bitmaps and curves get the centre
    ''' and zoom, and size themselves.
    ''' </summary>
    Public Sub RenderObjectPreivewSemiTransToHDC(ByRef l_Bmp As Bitmap, xCtr As Double, yCtr As Double, Optional ByVal Zoom As Double = 100, Optional ByVal l_Opacity As Integer = 200, Optional l_Clr As Color = Nothing, Optional ByRef l_RelatedRTFeditor As RichTextBox = Nothing, Optional ShowTextCaret As Boolean = False)

        Dim x1, y1 As Long, x2, y2 As Long
        Dim ZoomedW, ZoomedH As Long, ZoomedOutLineW As Long
        Dim NewWidth As Long, NewHeight As Long
        Dim zoomX As Single, zoomY As Single

        ' CLng rounds half to even. For example, Width 101 at Zoom 50 gives 50.5, which becomes
        ' 50, not 51.
        ZoomedW = CLng(Width * (Zoom / 100))
        ZoomedH = CLng(Height * (Zoom / 100))
        NewWidth = CLng(bmScreenWidth * (Zoom / 100))
        NewHeight = CLng(bmScreenHeight * (Zoom / 100))
        ' Only the line branch uses the zoomed outline width; it is passed as the stroke width.
        ZoomedOutLineW = CLng(LineW * (Zoom / 100))

        zoomX = NewWidth / bmScreenWidth
        zoomY = NewHeight / bmScreenHeight

        If (l_BuffersAvailable And BufferMemory = vObjBufferMemoryConsts.Memory_Windows) Then
        End If

        If ObjectType = SelectionObjectType.type_Line Then  'LINES
            ' A line is first laid out as a horizontal segment of the zoomed length through the
            ' centre, then both ends are rotated about the centre by Angle. For example, xCtr 300
            ' with ZoomedW 100 gives ends at 250 and 350 on row yCtr before rotation.
            x1 = xCtr - ZoomedW / 2
            y1 = yCtr
            x2 = x1 + ZoomedW
            y2 = yCtr
            'apply angle if needed
            RotateSinglePoint(xCtr, yCtr, x1, y1, Angle, x1, y1)
            RotateSinglePoint(xCtr, yCtr, x2, y2, Angle, x2, y2)
        Else
            ' For other types the box is centred on the given point. For example, Width 200 and
            ' Height 80 at Zoom 50 with centre (300, 200) give (250, 180) to (350, 220).
            x1 = xCtr - ZoomedW / 2
            y1 = yCtr - ZoomedH / 2
            x2 = x1 + ZoomedW
            y2 = y1 + ZoomedH
        End If

        Dim l_SemiTransClr As Color
        Dim l_SemiTransOp As Long

        ' An empty colour argument falls back to the default preview blue, and the opacity is
        ' passed on unchanged, 200 by default.
        l_SemiTransClr = IIf(l_Clr = Nothing, Color.FromArgb(255, 64, 128, 255), l_Clr)
        l_SemiTransOp = l_Opacity

        ' Vectorial bitmaps get no tint colour or opacity. Layer bitmaps and any type not listed
        ' draw nothing into l_Bmp.
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
                vShape.RenderShapePreivewSemiTransTo_Bitmap(l_Bmp, x1, y1, x2, y2, l_SemiTransClr, l_SemiTransOp, Zoom)
            Case SelectionObjectType.type_RegularText
                vRftText.RenderRtfTextPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, Zoom, l_SemiTransClr, l_SemiTransOp, l_RelatedRTFeditor, ShowTextCaret)
            Case SelectionObjectType.type_TextOverPath
                vTextOverPath.RenderTextOverPathPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, Zoom, l_SemiTransClr, l_SemiTransOp)
            Case SelectionObjectType.type_Line
                vLine.RenderLinePreivewSemiTransTo_Bitmap(l_Bmp, x1, y1, x2, y2, l_SemiTransClr, l_SemiTransOp, ZoomedOutLineW)
            Case SelectionObjectType.type_VectorialBitmap
                vVecBitmap.RenderVectBitmapPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, Zoom)
            Case SelectionObjectType.type_VectorialCurve
                vCurve.RenderCurvePreivewSemiTrans_To_Bitmap(l_Bmp, xCtr, yCtr, Zoom, l_SemiTransClr, l_SemiTransOp)
            Case SelectionObjectType.type_LayerBitmap
        End Select

    End Sub

    ''' <summary>
    ''' This variant takes an integer zoom factor instead of a percentage. It scales from PicBfr's
    ''' size, and always uses the fixed preview blue at opacity 200. Curves are not drawn by this
    ''' variant.
    ''' </summary>
    Public Sub RenderObjectPreivewSemiTransToHDC_Old16082012(ByRef l_Bmp As Bitmap, xCtr As Long, yCtr As Long, Optional ByVal l_AbsZoom As Long = 1)

        Dim x1, y1 As Long, x2, y2 As Long
        Dim ZoomedW, ZoomedH As Long, ZoomedOutLineW As Long
        Dim NewWidth As Long, NewHeight As Long
        Dim zoomX As Single, zoomY As Single

        'Zoom only applies to X1,X2,Y1,Y2 and OutLineW
        If l_AbsZoom > 1 Then
            ZoomedW = Width * Abs(l_AbsZoom)
            ZoomedH = Height * Abs(l_AbsZoom)
            NewWidth = PicBfr.Width * Abs(l_AbsZoom)
            NewHeight = PicBfr.Height * Abs(l_AbsZoom)
            ZoomedOutLineW = LineW * Abs(l_AbsZoom)
        Else
            ZoomedW = Width / Abs(l_AbsZoom)
            ZoomedH = Height / Abs(l_AbsZoom)
            NewWidth = PicBfr.Width / Abs(l_AbsZoom)
            NewHeight = PicBfr.Height / Abs(l_AbsZoom)
            ZoomedOutLineW = LineW / Abs(l_AbsZoom)
        End If

        zoomX = NewWidth / (PicBfr.Width)
        zoomY = NewHeight / (PicBfr.Height)

        If (l_BuffersAvailable And BufferMemory = vObjBufferMemoryConsts.Memory_Windows) Then

        End If

        ' Box and line-end placement is worked out the same way as in the percentage-based method
        ' above.
        If ObjectType = SelectionObjectType.type_Line Then  'LINES
            x1 = xCtr - ZoomedW / 2
            y1 = yCtr
            x2 = x1 + ZoomedW
            y2 = yCtr
            'apply angle if needed
            RotateSinglePoint(xCtr, yCtr, x1, y1, Angle, x1, y1)
            RotateSinglePoint(xCtr, yCtr, x2, y2, Angle, x2, y2)
        Else
            x1 = xCtr - ZoomedW / 2
            y1 = yCtr - ZoomedH / 2
            x2 = x1 + ZoomedW
            y2 = y1 + ZoomedH
        End If

        Dim l_SemiTransClr As Color
        Dim l_SemiTransOp As Long

        l_SemiTransClr = Color.FromArgb(255, 64, 128, 255)
        l_SemiTransOp = 200

        Select Case ObjectType
            Case SelectionObjectType.type_Shape
                vShape.RenderShapePreivewSemiTransTo_Bitmap(l_Bmp, x1, y1, x2, y2, l_SemiTransClr, l_SemiTransOp, l_AbsZoom)
            Case SelectionObjectType.type_RegularText
                vRftText.RenderRtfTextPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, l_AbsZoom, l_SemiTransClr, l_SemiTransOp, Nothing)
            Case SelectionObjectType.type_TextOverPath
                vTextOverPath.RenderTextOverPathPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, l_AbsZoom, l_SemiTransClr, l_SemiTransOp)
            Case SelectionObjectType.type_Line
                vLine.RenderLinePreivewSemiTransTo_Bitmap(l_Bmp, x1, y1, x2, y2, l_SemiTransClr, l_SemiTransOp, ZoomedOutLineW)
            Case SelectionObjectType.type_VectorialBitmap
                vVecBitmap.RenderVectBitmapPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, l_AbsZoom)
            Case SelectionObjectType.type_LayerBitmap
        End Select

    End Sub

    ''' <summary>
    ''' ResetObject runs first, then ObjectType is set and vShape is created. This order matters:
    ''' the property setters below only forward to vShape once it exists and the type is Shape.
    ''' </summary>
    Public Sub CreateVShape(Optional ByVal Width As Long = 100, _
    Optional ByVal Height As Long = 100, _
    Optional ByVal AntiAlias As Long = 1, _
    Optional ByVal Density As Long = 100, _
    Optional ByVal Feather As Long = 0, _
    Optional ByVal FillOpacity As Long = 100, _
    Optional ByVal OutlineOpacity As Long = 100, _
    Optional ByVal OutlineWidth As Long = 1, _
    Optional ByVal DrawStyle As ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined, _
    Optional ByVal pShapeLibrary As pathType = pathType.Geometric, _
    Optional ByVal GlblShapeID As String = "0", _
    Optional ByRef lShapeFillStyle As Cls2010Styles = Nothing, _
    Optional ByRef lShapeOutlineStyle As Cls2010Styles = Nothing, _
    Optional ObjAngle As Double = 0, _
    Optional ByVal LineDashStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid, _
    Optional ByVal LineDashCap As Drawing2D.DashCap = Drawing2D.DashCap.Flat)

        ResetObject()
        ObjectType = SelectionObjectType.type_Shape

        vShape = New Cls2010ShapeVectorialObj

        Me.Width = Width
        Me.Height = Height
        ' Width and Height are set before ShapeOutlineW, because the outline-width setter clamps
        ' against the current size.
        Angle = ObjAngle
        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.FillOpacity = FillOpacity
        Me.ShapeOutlineOpc = OutlineOpacity
        Me.ShapeOutlineW = OutlineWidth
        ShapeDrawStyle = DrawStyle
        Me.LineDashStyle = LineDashStyle
        Me.LineDashCap = LineDashCap

        vShape.ShapeLibrary = pShapeLibrary

        ' Named shapes map to IDs 0 to 3. Any numeric string is used as the ID through Val, and
        ' any other text falls back to 0 (Rectangle).
        Select Case GlblShapeID

            Case "Rectangle"
                vShape.ShapeID = 0
            Case "Square"
                vShape.ShapeID = 1
            Case "Circle"
                vShape.ShapeID = 2
            Case "Ellipse"
                vShape.ShapeID = 3
            Case Else
                If IsNumeric(GlblShapeID) Then
                    vShape.ShapeID = Val(GlblShapeID)
                Else
                    vShape.ShapeID = 0
                End If

        End Select

        ' The style arguments are ByRef, so a missing style is created here and also handed back
        ' to the caller's variable.
        If lShapeFillStyle Is Nothing Then lShapeFillStyle = New Cls2010Styles(True)
        If lShapeOutlineStyle Is Nothing Then lShapeOutlineStyle = New Cls2010Styles(True)

        ' A style with an enabled effects buffer wins over the other style. The fill style is
        ' checked first. The winning style is copied to both fill and outline, and its effects
        ' buffer is cloned into VObjEffects. Otherwise each style is copied to its own slot and
        ' VObjEffects is left untouched.
        If lShapeFillStyle.PosStyle_RelatedEffectsBuffer_Enabled And Not lShapeFillStyle.PosStyle_RelatedEffectsBuffer Is Nothing Then

            lShapeFillStyle.CloneStyleTo(vShape.ShapeFillStyle)
            lShapeFillStyle.CloneStyleTo(vShape.ShapeOutlineStyle)
            lShapeFillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(VObjEffects, True)

        ElseIf lShapeOutlineStyle.PosStyle_RelatedEffectsBuffer_Enabled And Not lShapeOutlineStyle.PosStyle_RelatedEffectsBuffer Is Nothing Then

            lShapeOutlineStyle.CloneStyleTo(vShape.ShapeFillStyle)
            lShapeOutlineStyle.CloneStyleTo(vShape.ShapeOutlineStyle)
            lShapeOutlineStyle.PosStyle_RelatedEffectsBuffer.CloneTo(VObjEffects, True)

        Else

            lShapeFillStyle.CloneStyleTo(vShape.ShapeFillStyle)
            lShapeOutlineStyle.CloneStyleTo(vShape.ShapeOutlineStyle)

        End If

        ' The class-level style and library fields are read back from vShape after the copies, so
        ' both views agree.
        FillStyle = vShape.ShapeFillStyle
        ShapeOutlineStyle = vShape.ShapeOutlineStyle
        ShapeLibrary = vShape.ShapeLibrary
        ShapeID = vShape.ShapeID

    End Sub

    ''' <summary>
    ''' Shapes report the magnitude of vShape's own width, and other types the magnitude of Width.
    ''' The sign of Width is kept separately for WidthDir.
    ''' </summary>
    Public ReadOnly Property WidthObjActual As Double
        Get
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    WidthObjActual = Abs(vShape.Width)
                Case Else
                    WidthObjActual = Abs(Width)
            End Select

        End Get
    End Property

    Public ReadOnly Property WidthDir As Double
        Get
            ' Width is negative when the object is mirrored horizontally, so this returns -1. Zero
            ' cannot happen after the setter, which forces small magnitudes up to 1.
            If Width > 0 Then Return 1 Else Return -1
        End Get

    End Property

    ''' <summary>
    ''' Lines read their width from vLine, which the setter reaches only through LineLength. Every
    ''' other type reads the stored lWidth.
    ''' </summary>
    Public Property Width() As Double
        Get
            Select Case ObjectType
                Case SelectionObjectType.type_Line
                    Width = vLine.Width
                Case Else
                    Width = lWidth
            End Select
        End Get

        Set(value As Double)
            ' Only magnitudes below 1 are replaced, by 1. A negative width such as -40 is kept,
            ' which is how direction is stored. CLng then rounds to a whole pixel.
            If Abs(value) < 1 Then value = 1
            lWidth = CLng(value)

            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.Width = lWidth
                Case SelectionObjectType.type_RegularText
                    vRftText.Width = lWidth
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.Width = lWidth
                Case SelectionObjectType.type_Line
                    ' For a line, the object's width is its length.
                    LineLength = lWidth
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.Width = lWidth
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.Width = lWidth
            End Select

            'Border Extras
            BorderClipings.ParentObjWi = lWidth

        End Set
    End Property

    Public ReadOnly Property HeightObjActual As Double
        Get
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    HeightObjActual = Abs(vShape.Height)
                Case Else
                    HeightObjActual = Abs(Height)
            End Select

        End Get
    End Property

    Public ReadOnly Property HeighthDir As Double
        Get
            If Height > 0 Then Return 1 Else Return -1
        End Get

    End Property

    ''' <summary>
    ''' Height mirrors Width. For a line, however, the value is the stroke width LineW, assigned
    ''' before rounding.
    ''' </summary>
    Public Property Height() As Double
        Get
            Select Case ObjectType
                Case SelectionObjectType.type_Line
                    Height = vLine.Height
                Case Else
                    Height = lHeight
            End Select
        End Get
        Set(value As Double)
            If Abs(value) < 1 Then value = 1
            lHeight = CLng(value)
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.Height = lHeight
                Case SelectionObjectType.type_RegularText
                    vRftText.Height = lHeight
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.Height = lHeight
                Case SelectionObjectType.type_Line
                    LineW = value
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.Height = lHeight
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.Height = lHeight

            End Select

            'Border Extras
            BorderClipings.ParentObjHe = lHeight

        End Set
    End Property

    ''' <summary>
    ''' Returns the absolute width and height. When the object is rotated, the values come from
    ''' GetOuterBlockRectWH for the current Width, Height and Angle. Results come back only through
    ''' the ByRef arguments.
    ''' </summary>
    Public Function GetOutputWidthHeight(ByRef OutPutW As Double, ByRef OutPutH As Double)

        If Angle = 0 Then
            OutPutW = Abs(Width)
            OutPutH = Abs(Height)
        Else
            GetOuterBlockRectWH(Width, Height, Angle, OutPutW, OutPutH)
            OutPutW = Abs(OutPutW)
            OutPutH = Abs(OutPutH)
        End If

    End Function

    ''' <summary>
    ''' Lines read the angle from vLine. Every other type reads the stored lAngle.
    ''' </summary>
    Public Property Angle() As Double
        Get
            Select Case ObjectType
                Case SelectionObjectType.type_Line
                    Angle = vLine.Angle
                Case Else
                    Angle = lAngle
            End Select

        End Get
        Set(value As Double)
            'Round to .5 bestAngle Step
            Dim lLX1, lLY1, lLX2, lLY2 As Long
            Dim lLX1A, lLY1A, lLX2A, lLY2A As Long
            ' Int floors, so the angle snaps down to a 0.5-degree step. For example, 37.8 becomes
            ' 37.5 and -0.2 becomes -0.5.
            lAngle = Int(value / 0.5) * 0.5
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.Angle = lAngle
                Case SelectionObjectType.type_RegularText
                    vRftText.Angle = lAngle
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.Angle = lAngle
                Case SelectionObjectType.type_Line
                    Dim ModAngle As Double
                    ModAngle = vLine.Angle

                    ' The line's endpoints are first rotated back by vLine's current angle to undo
                    ' it, then rotated by the new angle. This makes the angle absolute rather than
                    ' adding to the previous rotation.
                    RotateSinglePoint(xCenter, yCenter, Xl1, Yl1, -ModAngle, lLX1, lLY1)
                    RotateSinglePoint(xCenter, yCenter, Xl2, Yl2, -ModAngle, lLX2, lLY2)

                    RotateSinglePoint(xCenter, yCenter, lLX1, lLY1, lAngle, lLX1A, lLY1A)
                    RotateSinglePoint(xCenter, yCenter, lLX2, lLY2, lAngle, lLX2A, lLY2A)

                    Xl1 = lLX1A : Yl1 = lLY1A
                    Xl2 = lLX2A : Yl2 = lLY2A

                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.Angle = lAngle
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.Angle = lAngle
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Moving the centre shifts a line's two endpoints by the same displacement, so the line
    ''' travels with its centre. Other types only store the centre.
    ''' </summary>
    Public Property xCenter As Double
        Get
            xCenter = l_xCenter
        End Get
        Set(value As Double)
            Dim lDisp As Long
            ' The displacement is held in a Long, so a fractional move is rounded before it is
            ' added to the endpoints.
            lDisp = value - l_xCenter
            l_xCenter = value
            If ObjectType = SelectionObjectType.type_Line Then
                vLine.Xl1 = vLine.Xl1 + lDisp
                vLine.Xl2 = vLine.Xl2 + lDisp
            End If
        End Set
    End Property

    Public Property yCenter As Double
        Get
            yCenter = l_yCenter
        End Get
        Set(value As Double)
            Dim lDisp As Long
            lDisp = value - l_yCenter
            l_yCenter = value
            If ObjectType = SelectionObjectType.type_Line Then
                vLine.Yl1 = vLine.Yl1 + lDisp
                vLine.Yl2 = vLine.Yl2 + lDisp
            End If
        End Set
    End Property

    ''' <summary>
    ''' x1 and y1 are derived from the centre and size, not stored. Setting x1 moves the centre and
    ''' keeps the width.
    ''' </summary>
    Public Property x1 As Double
        Get
            x1 = xCenter - Width / 2
        End Get
        Set(value As Double)
            xCenter = value + Width / 2
        End Set
    End Property

    Public Property y1 As Double
        Get
            y1 = yCenter - Height / 2
        End Get
        Set(value As Double)
            yCenter = value + Height / 2
        End Set
    End Property

    ''' <summary>
    ''' x2 and y2 are inclusive edges, hence the -1. For example, x1 75 with Width 50 gives x2 124,
    ''' and setting x2 back to 124 gives Width 50 again.
    ''' </summary>
    Public Property x2 As Double
        Get
            x2 = x1 + Width - 1
        End Get
        Set(value As Double)
            Width = value - x1 + 1
        End Set
    End Property

    Public Property y2 As Double
        Get
            y2 = y1 + Height - 1
        End Get
        Set(value As Double)
            Height = value - y1 + 1
        End Set
    End Property

    ''' <summary>
    ''' The value is always stored, even when the active type has no sub-object to receive it.
    ''' </summary>
    Public Property AntiAlias As Integer
        Get
            AntiAlias = l_AntiAlias
        End Get
        Set(value As Integer)
            l_AntiAlias = value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_RegularText
                    vRftText.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_Line
                    vLine.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.AntiAlias = l_AntiAlias
            End Select
        End Set
    End Property

    Public Property Density As Long
        Get
            Density = l_Density
        End Get
        Set(value As Long)
            l_Density = value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.Density = l_Density
                Case SelectionObjectType.type_RegularText
                    vRftText.Density = l_Density
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.Density = l_Density
                Case SelectionObjectType.type_Line
                    vLine.Density = l_Density
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.Density = l_Density
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.Density = l_Density
            End Select
        End Set
    End Property

    Public Property Feather As Long
        Get
            Feather = l_Feather
        End Get
        Set(value As Long)
            l_Feather = value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.Feather = l_Feather
                Case SelectionObjectType.type_RegularText
                    vRftText.Feather = l_Feather
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.Feather = l_Feather
                Case SelectionObjectType.type_Line
                    vLine.Feather = l_Feather
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.Feather = l_Feather
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.Feather = l_Feather
            End Select
        End Set
    End Property

    Public Property FillOpacity As Long
        Get
            FillOpacity = l_FillOpacity
        End Get
        Set(value As Long)
            l_FillOpacity = value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_RegularText
                    vRftText.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_Line
                    vLine.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.FillOpc = l_FillOpacity
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Only shapes and closed curves take a draw style. Open curves keep their own style.
    ''' </summary>
    Public Property ShapeDrawStyle() As ShapeDrawStyle
        Get
            ShapeDrawStyle = l_ShapeDrawStyle
        End Get
        Set(value As ShapeDrawStyle)
            l_ShapeDrawStyle = value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.DrawStyle = l_ShapeDrawStyle
                Case SelectionObjectType.type_VectorialCurve
                    If vCurve.ClosedCurve Then vCurve.DrawStyle = l_ShapeDrawStyle
            End Select
        End Set
    End Property

    Public Property ShapeOutlineW As Long
        Get
            ShapeOutlineW = l_ShapeOutlineW
        End Get
        Set(value As Long)
            ' Outline width is clamped to the range 1 to (half the larger side, minus 1). For
            ' example, Width 100 and Height 40 allow at most 49, so 80 becomes 49. The upper clamp
            ' runs last, so on an object whose larger side is 2 or less, it sets the value to 0 or
            ' lower.
            Dim lMaxPossibleW As Integer
            lMaxPossibleW = Max(Abs(Width / 2), Abs(Height / 2)) - 1
            If value < 1 Then value = 1
            If value > lMaxPossibleW Then value = lMaxPossibleW
            l_ShapeOutlineW = value
            ' Only a shape sub-object receives the outline width. Other types keep it stored here
            ' only.
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.OutlineW = l_ShapeOutlineW
            End Select
        End Set
    End Property

    Public Property ShapeOutlineOpc As Long
        Get
            ShapeOutlineOpc = l_ShapeOutlineOpc
        End Get
        Set(value As Long)
            l_ShapeOutlineOpc = value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.OutlineOpc = l_ShapeOutlineOpc
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The target is created when it is Nothing, and the ByRef argument hands it back to the
    ''' caller. Data is copied by serializing this object to a string and parsing that string into
    ''' the target, using PNG for embedded images.
    ''' </summary>
    Public Sub CloneTo_ViaString_Slow30122014(ByRef DesVectObj As Cls2010VectorialObject, Optional CloneBitmapBuffers As Boolean = True, Optional ByVal CloneObjectKEY As Boolean = True, Optional ByVal CloneObjectGroupKEY As Boolean = True, Optional ByVal CloneEffectsClass As Boolean = True)

        If DesVectObj Is Nothing Then DesVectObj = New Cls2010VectorialObject(False)

        DesVectObj.SetVObjDataFromString(Me.GetVObjDataToString(CloneBitmapBuffers, True, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, CloneEffectsClass, False), False, False)

        'If Buffers Are included
        If (DesVectObj.Buffered = vObjBufferConsts.Always_Buffer Or _
        DesVectObj.Buffered = vObjBufferConsts.Auto_Buffer) And _
        Me.BuffersAvailable Then
            If CloneBitmapBuffers Then DesVectObj.SetPicAndMskBuffersFromHDib(Me.hDC_PicBfr, Me.hDC_PicMsk)
        End If

        ' ObjectKEY and the group ID are copied only on request. Skipping them lets a clone live
        ' as a separate object outside the source's group.
        If CloneObjectKEY Then DesVectObj.ObjectKEY = ObjectKEY
        If CloneObjectGroupKEY Then DesVectObj.l_RelatedGroupClassID = Me.RelatedGroupClassID

    End Sub

End Class
