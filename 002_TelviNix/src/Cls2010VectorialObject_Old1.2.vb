' Builds and edits one vector drawing object that can be a shape, rich text, text on a path, a
' vector bitmap or a line, with ObjectType choosing which. Most properties keep their own copy of
' a value in a private field and then forward it to whichever sub-object (vShape, vRftText,
' vTextOverPath, vVecBitmap or vLine) matches ObjectType. Because of this, a creation method must
' set ObjectType and build the sub-object before it assigns any property. CreateVShape and
' CreateVLine are such creation methods. CloneTo rebuilds another object by calling the matching
' creation method on it, then copies position, metadata, HTML attributes, buffer files and any
' attached caption. Lines differ from the other kinds: their geometry lives in two endpoints, and
' the center, angle, width and height properties are translated to and from those endpoints.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Math

Partial Public Class Cls2010VectorialObject_Old1
    ''' <summary>
    ''' Makes this object a shape and applies every argument through the public properties.
    ''' GlblShapeID takes either one of four names or a numeric string. The two style arguments are
    ''' ByRef, so a caller that passes Nothing gets back the default style created here.
    ''' </summary>
    Public Sub CreateVShape( _
                             Optional ByVal Width As Long = 100, _
                             Optional ByVal Height As Long = 100, _
                             Optional ByVal AntiAlias As Long = 1, _
                             Optional ByVal Density As Long = 100, _
                             Optional ByVal Feather As Long = 0, _
                             Optional ByVal FillOpacity As Long = 100, _
                             Optional ByVal OutlineOpacity As Long = 100, _
                             Optional ByVal OutlineWidth As Long = 1, _
                             Optional ByVal DrawStyle As ShapeDrawStyle = TelviNix.ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined, _
                             Optional ByVal ShapeLibrary As pathType = pathType.Geometric, _
                             Optional ByVal GlblShapeID As String = "0", _
                             Optional ByRef lShapeFillStyle As Cls2010Styles = Nothing, _
                             Optional ByRef lShapeOutlineStyle As Cls2010Styles = Nothing, _
                             Optional ByVal ObjAngle As Double = 0, _
                             Optional ByVal LineDashStyle As DashStyle = DashStyle.Solid, _
                             Optional ByVal LineDashCap As DashCap = DashCap.Flat _
                             )
        ResetObject()
        ' ObjectType and vShape must be set before the property assignments below. Each setter
        ' forwards its value only to the sub-object that matches ObjectType, so values assigned
        ' earlier would stay only in the local fields.
        ObjectType = SelectionObjectType.type_Shape
        vShape = New Cls2010ShapeVectorialObj

        ' The Width and Height setters clamp any value whose magnitude is below 1 to 1, so 0 or
        ' 0.4 gives a 1-unit side. Negative values of magnitude 1 or more pass through unchanged.
        Me.Width = Width
        Me.Height = Height
        ' The Angle setter snaps this value down to a multiple of 0.5, so 12.3 is stored as 12.0.
        Me.Angle = ObjAngle
        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.FillOpacity = FillOpacity
        ' Outline opacity and outline width reach vShape only because ObjectType is already
        ' type_Shape.
        Me.ShapeOutlineOpc = OutlineOpacity
        Me.ShapeOutlineW = OutlineWidth
        Me.ShapeDrawStyle = DrawStyle
        ' For a shape, the LineDashStyle setter writes the outline dash style of vShape.
        Me.LineDashStyle = LineDashStyle
        Me.LineDashCap = LineDashCap

        vShape.ShapeLibrary = ShapeLibrary

        ' Maps GlblShapeID to a numeric index. The four names give 0 to 3, and a numeric string is
        ' converted with Val, so "7" gives 7 and the default "0" gives 0. Any other text falls
        ' back to 0, the same index as "Rectangle".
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

        ' The style parameters are ByRef, so the default style created here for a Nothing argument
        ' is also handed back to the caller's variable.
        If lShapeFillStyle Is Nothing Then lShapeFillStyle = New Cls2010Styles(True)
        If lShapeOutlineStyle Is Nothing Then lShapeOutlineStyle = New Cls2010Styles(True)

        ' The caller's styles go to CloneStyleTo with the shape's own style objects as the target.
        ' FillStyle and ShapeOutlineStyle are then pointed at those shape-held objects, not at the
        ' arguments.
        lShapeFillStyle.CloneStyleTo(vShape.ShapeFillStyle)
        lShapeOutlineStyle.CloneStyleTo(vShape.ShapeOutlineStyle)

        FillStyle = vShape.ShapeFillStyle
        ShapeOutlineStyle = vShape.ShapeOutlineStyle
    End Sub
    ''' <summary>
    ''' Unsigned width. For shapes it reads the width stored in vShape; for every other kind it is
    ''' the magnitude of Width.
    ''' </summary>
    Public ReadOnly Property WidthObjActual() As Double
        Get
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    WidthObjActual = Abs(vShape.Width)
                Case Else
                    WidthObjActual = Abs(Width)
            End Select
        End Get
    End Property
    ''' <summary>
    ''' For lines, the getter reads the line object's width and the setter changes LineLength, so on
    ''' a line Width acts as the length. For the other kinds the value is kept in lWidth and copied
    ''' to the active sub-object.
    ''' </summary>
    Public Property Width() As Double
        Get
            Width = If(ObjectType = SelectionObjectType.type_Line, vLine.Width, lWidth)
        End Get
        Set(ByVal value As Double)
            ' Values strictly between -1 and 1 become 1, so -0.5 gives 1 while -3 stays -3. A zero
            ' size can never be stored.
            If Abs(value) < 1 Then value = 1

            lWidth = value

            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.Width = lWidth
                Case SelectionObjectType.type_RegularText
                    vRftText.Width = lWidth
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.Width = lWidth
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.Width = lWidth
                Case SelectionObjectType.type_Line
                    ' For a line, the clamped width becomes the line length.
                    LineLength = lWidth
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Same as WidthObjActual, for the vertical size.
    ''' </summary>
    Public ReadOnly Property HeightObjActual() As Double
        Get
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    HeightObjActual = Abs(vShape.Height)
                Case Else
                    HeightObjActual = Abs(Height)
            End Select
        End Get
    End Property
    ''' <summary>
    ''' For lines, the getter reads the line object's height while the setter drives LineW, the
    ''' stroke thickness. The other kinds behave as Width does.
    ''' </summary>
    Public Property Height() As Double
        Get
            Height = If(ObjectType = SelectionObjectType.type_Line, vLine.Height, lHeight)
        End Get
        Set(ByVal value As Double)
            If Abs(value) < 1 Then value = 1

            lHeight = value

            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.Height = lHeight
                Case SelectionObjectType.type_RegularText
                    vRftText.Height = lHeight
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.Height = lHeight
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.Height = lHeight
                Case SelectionObjectType.type_Line
                    ' For a line, the clamped height becomes the stroke thickness.
                    LineW = value
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Results come back through the two ByRef arguments, not as the function value. When
    ''' unrotated, they are just the magnitudes of Width and Height. When rotated,
    ''' GetOuterBlockRectWH receives the width, height and angle, and its two outputs are then made
    ''' non-negative.
    ''' </summary>
    Public Function GetOutputWidthHeight(ByRef OutPutW As Double, ByRef OutPutH As Double)
        If Angle = 0 Then
            OutPutW = Abs(Width)
            OutPutH = Abs(Height)
        Else
            Call GetOuterBlockRectWH(Width, Height, Angle, OutPutW, OutPutH)
            OutPutW = Abs(OutPutW)
            OutPutH = Abs(OutPutH)
        End If
    End Function
    ''' <summary>
    ''' Lines keep their angle in the line object, so the getter reads vLine.Angle and the setter
    ''' moves the endpoints. The other kinds store the snapped angle in lAngle and copy it to their
    ''' sub-object.
    ''' </summary>
    Public Property Angle() As Double
        Get
            Angle = If(ObjectType = SelectionObjectType.type_Line, vLine.Angle, lAngle)
        End Get
        Set(ByVal value As Double)
            ' Int floors toward negative infinity, so the value is snapped down to a 0.5 step. For
            ' example, 37.8 gives Int(75.6)*0.5 = 37.5, and -1.2 gives Int(-2.4)*0.5 = -1.5.
            lAngle = Int(value / 0.5) * 0.5

            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.Angle = lAngle
                Case SelectionObjectType.type_RegularText
                    vRftText.Angle = lAngle
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.Angle = lAngle
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.Angle = lAngle
                Case SelectionObjectType.type_Line
                    Dim LOrigAngle As Double
                    Dim X1Rt As Long, Y1Rt As Long, X2Rt As Long, Y2Rt As Long
                    Dim X1RtRRel As Long, Y1RtRRel As Long, X2RtRRel As Long, Y2RtRRel As Long
                    ' The previous angle comes from vLine, while lAngle already holds the new
                    ' snapped value. The endpoints are rotated about the center in two stages:
                    ' first back by the old angle, then forward by the new one. Each stage stores
                    ' its points in Long variables, so coordinates are rounded to whole units
                    ' twice.
                    LOrigAngle = vLine.Angle

                    Call RotateSinglePoint(xCenter, yCenter, Xl1, Yl1, -LOrigAngle, X1Rt, Y1Rt, 0, False)
                    Call RotateSinglePoint(xCenter, yCenter, Xl2, Yl2, -LOrigAngle, X2Rt, Y2Rt, 0, False)
                    Call RotateSinglePoint(xCenter, yCenter, X1Rt, Y1Rt, lAngle, X1RtRRel, Y1RtRRel, 0, False)
                    Call RotateSinglePoint(xCenter, yCenter, X2Rt, Y2Rt, lAngle, X2RtRRel, Y2RtRRel, 0, False)

                    ' Writing through the Xl1 to Yl2 properties, rather than into vLine directly,
                    ' also recomputes the stored center after each endpoint.
                    Xl1 = X1RtRRel
                    Yl1 = Y1RtRRel
                    Xl2 = X2RtRRel
                    Yl2 = Y2RtRRel
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Horizontal center. For a line, both endpoints are shifted by the same amount so the line
    ''' moves with its center. For the other kinds only the field changes.
    ''' </summary>
    Public Property xCenter() As Double
        Get
            xCenter = l_xCenter
        End Get
        Set(ByVal value As Double)
            Dim DifX As Long

            ' DifX is a Long, so the shift applied to the endpoints is a whole number: moving the
            ' center from 10 to 13 shifts both endpoints by 3. The endpoints are written straight
            ' into vLine, so the center just stored isn't recomputed from them.
            DifX = value - l_xCenter
            l_xCenter = value

            If ObjectType = SelectionObjectType.type_Line Then
                vLine.Xl1 = vLine.Xl1 + DifX
                vLine.Xl2 = vLine.Xl2 + DifX
            End If
        End Set
    End Property
    ''' <summary>
    ''' Vertical counterpart of xCenter, with the same endpoint shift for lines.
    ''' </summary>
    Public Property yCenter() As Double
        Get
            yCenter = l_yCenter
        End Get
        Set(ByVal value As Double)
            Dim DifY As Long

            DifY = value - l_yCenter
            l_yCenter = value
            If ObjectType = SelectionObjectType.type_Line Then
                vLine.Yl1 = vLine.Yl1 + DifY
                vLine.Yl2 = vLine.Yl2 + DifY
            End If
        End Set
    End Property
    ''' <summary>
    ''' Left edge, derived from the center and width: with xCenter 150 and Width 100, x1 is 100.
    ''' Setting it moves the center and keeps the width, so the whole box shifts.
    ''' </summary>
    Public Property x1() As Double
        Get
            x1 = xCenter - Width / 2
        End Get
        Set(ByVal value As Double)
            xCenter = value + Width / 2
        End Set
    End Property
    ''' <summary>
    ''' Top edge, derived the same way from yCenter and Height.
    ''' </summary>
    Public Property y1() As Double
        Get
            y1 = yCenter - Height / 2
        End Get
        Set(ByVal value As Double)
            yCenter = value + Height / 2
        End Set
    End Property
    ''' <summary>
    ''' The right edge is inclusive, hence the -1: with x1 100 and Width 100, x2 is 199. Setting x2
    ''' changes Width to value - x1 + 1 while the center stays put, so x1 moves too. Setting x2 to
    ''' 249 gives Width 150, and x1 then reads 150 - 75 = 75.
    ''' </summary>
    Public Property x2() As Double
        Get
            x2 = x1 + Width - 1
        End Get
        Set(ByVal value As Double)
            Width = value - x1 + 1
        End Set
    End Property
    ''' <summary>
    ''' Inclusive bottom edge. Setting it resizes Height around the fixed vertical center, as x2
    ''' does for Width.
    ''' </summary>
    Public Property y2() As Double
        Get
            y2 = y1 + Height - 1
        End Get
        Set(ByVal value As Double)
            Height = value - y1 + 1
        End Set
    End Property
    ''' <summary>
    ''' Stores the value and forwards it to whichever of the five sub-objects is active. Density,
    ''' Feather and FillOpacity follow the same store-then-forward pattern.
    ''' </summary>
    Public Property AntiAlias() As Integer
        Get
            AntiAlias = l_AntiAlias
        End Get
        Set(ByVal value As Integer)
            l_AntiAlias = value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_RegularText
                    vRftText.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.AntiAlias = l_AntiAlias
                Case SelectionObjectType.type_Line
                    vLine.AntiAlias = l_AntiAlias
            End Select
        End Set
    End Property
    Public Property Density() As Long
        Get
            Density = l_Density
        End Get
        Set(ByVal value As Long)
            l_Density = value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.Density = l_Density
                Case SelectionObjectType.type_RegularText
                    vRftText.Density = l_Density
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.Density = l_Density
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.Density = l_Density
                Case SelectionObjectType.type_Line
                    vLine.Density = l_Density
            End Select
        End Set
    End Property
    Public Property Feather() As Long
        Get
            Feather = l_Feather
        End Get
        Set(ByVal value As Long)
            l_Feather = value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.Feather = l_Feather
                Case SelectionObjectType.type_RegularText
                    vRftText.Feather = l_Feather
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.Feather = l_Feather
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.Feather = l_Feather
                Case SelectionObjectType.type_Line
                    vLine.Feather = l_Feather
            End Select
        End Set
    End Property
    ''' <summary>
    ''' The value is forwarded under the name FillOpc, for lines as well as the other kinds.
    ''' </summary>
    Public Property FillOpacity() As Long
        Get
            FillOpacity = l_FillOpacity
        End Get
        Set(ByVal value As Long)
            l_FillOpacity = value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_RegularText
                    vRftText.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.FillOpc = l_FillOpacity
                Case SelectionObjectType.type_Line
                    vLine.FillOpc = l_FillOpacity
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Only shapes receive the draw style. For lines and every other kind the value stays in
    ''' l_ShapeDrawStyle alone.
    ''' </summary>
    Public Property ShapeDrawStyle() As ShapeDrawStyle
        Get
            ShapeDrawStyle = l_ShapeDrawStyle
        End Get
        Set(ByVal value As ShapeDrawStyle)
            l_ShapeDrawStyle = value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.DrawStyle = l_ShapeDrawStyle
                Case SelectionObjectType.type_Line
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Outline width follows the same shape-only rule as ShapeDrawStyle and reaches
    ''' vShape.OutlineW.
    ''' </summary>
    Public Property ShapeOutlineW() As Long
        Get
            ShapeOutlineW = l_ShapeOutlineW
        End Get
        Set(ByVal value As Long)
            l_ShapeOutlineW = value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.OutlineW = l_ShapeOutlineW
                Case SelectionObjectType.type_Line
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Outline opacity likewise reaches only vShape.OutlineOpc.
    ''' </summary>
    Public Property ShapeOutlineOpc() As Long
        Get
            ShapeOutlineOpc = l_ShapeOutlineOpc
        End Get
        Set(ByVal value As Long)
            l_ShapeOutlineOpc = value
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.OutlineOpc = l_ShapeOutlineOpc
                Case SelectionObjectType.type_Line
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Copies this object into DesVectObj, creating one when it is Nothing; because the parameter
    ''' is ByRef, the caller receives it. The matching creation method is called on the destination
    ''' with this object's current values. CloneBitmapBuffers and CloneObjectKEY decide whether
    ''' bitmap buffers and ObjectKEY are carried over.
    ''' </summary>
    Public Sub CloneTo(ByRef DesVectObj As Cls2010VectorialObject, Optional ByVal CloneBitmapBuffers As Boolean = True, Optional ByVal CloneObjectKEY As Boolean = True)
        If DesVectObj Is Nothing Then DesVectObj = New Cls2010VectorialObject(False)
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
                ' After creation, the center and both corners are copied, then the stored path
                ' string.
                Call DesVectObj.CreateVShape( _
                                                Width, _
                                                Height, AntiAlias, _
                                                Density, _
                                                Feather, _
                                                FillOpacity, _
                                                ShapeOutlineOpc, _
                                                ShapeOutlineW, _
                                                ShapeDrawStyle, _
                                                ShapeLibrary, _
                                                ShapeID, _
                                                FillStyle, _
                                                ShapeOutlineStyle, _
                                                Angle, _
                                                LineDashStyle, _
                                                LineDashCap)
                DesVectObj.xCenter = xCenter
                DesVectObj.yCenter = yCenter
                DesVectObj.x1 = x1
                DesVectObj.y1 = y1
                DesVectObj.x2 = x2
                DesVectObj.y2 = y2
                DesVectObj.ShapeHQGdiPPathStr = ShapeHQGdiPPathStr
            ' Rich text passes its RTF source to creation, and NegativeText and position are
            ' copied afterwards.
            Case SelectionObjectType.type_RegularText
                Call DesVectObj.CreateVRftText( _
                                                    Width, _
                                                    Height, _
                                                    RtfText, _
                                                    AntiAlias, _
                                                    Density, _
                                                    Feather, _
                                                    FillOpacity, _
                                                    FillStyle, _
                                                    Angle)
                DesVectObj.NegativeText = NegativeText
                DesVectObj.xCenter = xCenter
                DesVectObj.yCenter = yCenter
                DesVectObj.x1 = x1
                DesVectObj.y1 = y1
                DesVectObj.x2 = x2
                DesVectObj.y2 = y2
            ' Text on a path also copies its path-layout settings: whether angles follow the path,
            ' reversal, base and incremental angles, start point, path length, the
            ' automatic-length options, and the path itself.
            Case SelectionObjectType.type_TextOverPath
                Call DesVectObj.CreatevTextOverPath( _
                                                     Width, _
                                                     Height, _
                                                     TextPath, _
                                                     AntiAlias, _
                                                     Density, _
                                                     Feather, _
                                                     FillOpacity, _
                                                     FillStyle, _
                                                     Angle)
                DesVectObj.NegativeText = NegativeText
                DesVectObj.xCenter = xCenter
                DesVectObj.yCenter = yCenter
                DesVectObj.x1 = x1
                DesVectObj.y1 = y1
                DesVectObj.x2 = x2
                DesVectObj.y2 = y2
                DesVectObj.AngleFollowPath = AngleFollowPath
                DesVectObj.ReversePath = ReversePath
                DesVectObj.BaseAngle = BaseAngle
                DesVectObj.AngleIncrement = AngleIncrement
                DesVectObj.StartPointPre = StartPointPre
                DesVectObj.TextPathLengthPre = TextPathLengthPre
                DesVectObj.AutoPathLength = AutoPathLength
                DesVectObj.AutoPathLenCharsDensity = AutoPathLenCharsDensity
                DesVectObj.AutoPathLenFixedSpace = AutoPathLenFixedSpace
                DesVectObj.TextOverPath_Path = TextOverPath_Path
            ' Lines are rebuilt from their endpoints and LineW, so no center or corner copy
            ' follows; only the gradient flip flags are added.
            Case SelectionObjectType.type_Line
                Call DesVectObj.CreateVLine( _
                                             Xl1, Yl1, _
                                             Xl2, Yl2, _
                                             LineW, _
                                             AntiAlias, _
                                             Density, _
                                             Feather, _
                                             SharpFeather, _
                                             FillOpacity, _
                                             LineSCap, _
                                             LineECap, _
                                             LineDashStyle, _
                                             LineDashCap, _
                                             FillStyle)
                DesVectObj.LineGradFlipH = LineGradFlipH
                DesVectObj.LineGradFlipV = LineGradFlipV
            Case SelectionObjectType.type_VectorialBitmap
                ' A vector bitmap is rebuilt from its picture and mask pointers with size, opacity
                ' and angle. The seven numeric arguments after the angle are passed as 0, with
                ' clamp as the warp mode.
                Call DesVectObj.CreateVecBitmap(VecBitmap_Pic_Pointer, VecBitmap_Mask_Pointer, Width, Height, FillOpacity, Angle, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)
                DesVectObj.xCenter = xCenter
                DesVectObj.yCenter = yCenter
                DesVectObj.x1 = x1
                DesVectObj.y1 = y1
                DesVectObj.x2 = x2
                DesVectObj.y2 = y2
        End Select

        ' The settings below apply to every kind: auto-style options and colors, metadata text,
        ' HTML export attributes, visibility, blend mode and buffering.
        DesVectObj.AutoStyleByMouseButton = AutoStyleByMouseButton
        DesVectObj.AutoStyleButtonIndex = AutoStyleButtonIndex
        DesVectObj.AutoStyleMode = AutoStyleMode
        DesVectObj.l_AutoStyleLeftColor = l_AutoStyleLeftColor
        DesVectObj.l_AutoStyleRightColor = l_AutoStyleRightColor
        DesVectObj.SharpFeather = SharpFeather

        DesVectObj.ObjectName = ObjectName
        DesVectObj.ObjectDescription = ObjectDescription
        DesVectObj.ObjectCommets = ObjectCommets
        DesVectObj.ObjectCopyrights = ObjectCopyrights
        DesVectObj.ObjectAuthor = ObjectAuthor
        DesVectObj.ObjectNotes1 = ObjectNotes1
        DesVectObj.ObjectNotes2 = ObjectNotes2
        DesVectObj.ObjectNotes3 = ObjectNotes3

        DesVectObj.HTML_Attr_ALT = HTML_Attr_ALT
        DesVectObj.HTML_Attr_LinkToURL = HTML_Attr_LinkToURL
        DesVectObj.HTML_Attr_ID = HTML_Attr_ID
        DesVectObj.HTML_Attr_Style = HTML_Attr_Style
        DesVectObj.HTML_Attr_Class = HTML_Attr_Class
        DesVectObj.HTML_Action_OnMouseOver = HTML_Action_OnMouseOver
        DesVectObj.HTML_Attr_OnMouseOver = HTML_Attr_OnMouseOver
        DesVectObj.HTML_Attr_OnClick = HTML_Attr_OnClick
        DesVectObj.HTML_Attr_OnMouseOut = HTML_Attr_OnMouseOut
        DesVectObj.HTML_Attr_OnMouseUp = HTML_Attr_OnMouseUp
        DesVectObj.HTML_Action_OnMouseDown = HTML_Action_OnMouseDown
        DesVectObj.HTML_Attr_OnMouseDown = HTML_Attr_OnMouseDown
        DesVectObj.HTML_Attr_OtherObjAttrs = HTML_Attr_OtherObjAttrs
        DesVectObj.PrevBGclr1 = PrevBGclr1
        DesVectObj.PrevBGclr2 = PrevBGclr2

        DesVectObj.Visible = Visible

        DesVectObj.BlendMode = BlendMode
        DesVectObj.EffectsSecurityBorder = EffectsSecurityBorder

        DesVectObj.Buffered = Buffered
        DesVectObj.BufferMemory = BufferMemory

        ' ObjectKEY is copied only on request, so the destination keeps its own key when
        ' CloneObjectKEY is False.
        If CloneObjectKEY Then DesVectObj.ObjectKEY = ObjectKEY

        ' On-disk buffer files are copied only when they exist, to the file names the destination
        ' reports.
        If IsFileExist(ObjectMemory_Pic_BufferFileName) Then
            FileCopy(ObjectMemory_Pic_BufferFileName, DesVectObj.ObjectMemory_Pic_BufferFileName)
        End If
        If IsFileExist(ObjectMemory_Msk_BufferFileName) Then
            FileCopy(ObjectMemory_Msk_BufferFileName, DesVectObj.ObjectMemory_Msk_BufferFileName)
        End If
        ' In-memory buffers are copied only when all three conditions hold: the destination's
        ' Buffered mode is Always_Buffer or Auto_Buffer, this object reports BuffersAvailable, and
        ' CloneBitmapBuffers is True. The extra parentheses pass both handles by value, so the
        ' call can't change this object's fields.
        If (DesVectObj.Buffered = Cls2010VectorialObject.vObjBufferConsts.Always_Buffer Or DesVectObj.Buffered = Cls2010VectorialObject.vObjBufferConsts.Auto_Buffer) And BuffersAvailable Then
            If CloneBitmapBuffers = True Then DesVectObj.SetPicAndMskBuffersFromHDib((hDC_PicBfr), (hDC_PicMsk))
        End If
        ' For an attached caption, AttachCaptionVObj(True) is called on the destination before
        ' this caption's CloneTo writes into DesVectObj.CaptionAttachedVObj.
        If Not CaptionAttachedVObj Is Nothing Then
            DesVectObj.AttachCaptionVObj(True)
            CaptionAttachedVObj.CloneTo(DesVectObj.CaptionAttachedVObj, False, False, True, True)
        End If
    End Sub
    ''' <summary>
    ''' Reads and writes go to vShape only when it exists. Without a shape, the getter returns the
    ''' enum's zero value and the setter does nothing.
    ''' </summary>
    Public Property ShapeLibrary() As pathType
        Get
            If Not vShape Is Nothing Then ShapeLibrary = vShape.ShapeLibrary
        End Get
        Set(ByVal value As pathType)
            If Not vShape Is Nothing Then vShape.ShapeLibrary = value
        End Set
    End Property
    ''' <summary>
    ''' Without a shape this returns 0, the same index CreateVShape uses for "Rectangle" and for
    ''' unknown names.
    ''' </summary>
    Public Property ShapeID() As Long
        Get
            If Not vShape Is Nothing Then ShapeID = vShape.ShapeID
        End Get
        Set(ByVal value As Long)
            If Not vShape Is Nothing Then vShape.ShapeID = value
        End Set
    End Property

    ' * * *  * * *    *  *   *   *    *      *      *
    '************************************************
    ' HERE INITIALIZED Vector Line OBJECT
    '************************************************
    '************************************************

    Public Sub CreateVLine( _
                            Optional ByVal Xl1 As Long = 0, _
                            Optional ByVal Yl1 As Long = 0, _
                            Optional ByVal Xl2 As Long = 200, _
                            Optional ByVal Yl2 As Long = 0, _
                            Optional ByVal LineW As Long = 10, _
                            Optional ByVal AntiAlias As Long = 1, _
                            Optional ByVal Density As Long = 100, _
                            Optional ByVal Feather As Long = 0, _
                            Optional ByVal SharpFeather As Long = 0, _
                            Optional ByVal FillOpacity As Long = 100, _
                            Optional ByVal LineSCap As LineCap = LineCap.Flat, _
                            Optional ByVal LineECap As LineCap = LineCap.Flat, _
                            Optional ByVal LineDashStyle As DashStyle = DashStyle.Solid, _
                            Optional ByVal LineDashCap As DashCap = DashCap.Flat, _
                            Optional ByRef lLineFillStyle As Cls2010Styles = Nothing)

        ' Makes this object a line. ObjectType and vLine must be set before the assignments below,
        ' because every line property acts only when ObjectType is type_Line and vLine exists; any
        ' value assigned earlier would be dropped.
        ResetObject()
        ObjectType = SelectionObjectType.type_Line
        vLine = New Cls2010LineVectorialObj

        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.SharpFeather = SharpFeather
        Me.FillOpacity = FillOpacity
        ' Each endpoint assignment recomputes the stored center from the two current endpoints, so
        ' the center is final only after Yl2. With the defaults (0,0)-(200,0) it ends at (100,0),
        ' since 0 + (200 - 0)/2 = 100.
        Me.Xl1 = Xl1
        Me.Yl1 = Yl1
        Me.Xl2 = Xl2
        Me.Yl2 = Yl2
        ' LineW is the stroke thickness, which the Height setter also targets for lines.
        Me.LineW = LineW
        Me.LineSCap = LineSCap
        Me.LineECap = LineECap
        Me.LineDashStyle = LineDashStyle
        Me.LineDashCap = LineDashCap

        ' As in CreateVShape, a Nothing style is replaced by a new default that the caller
        ' receives through ByRef. FillStyle then points at the line's own style object.
        If lLineFillStyle Is Nothing Then lLineFillStyle = New Cls2010Styles(True)
        lLineFillStyle.CloneStyleTo(vLine.LineFillStyle)

        FillStyle = vLine.LineFillStyle
    End Sub
    ''' <summary>
    ''' Endpoint accessors act only on an active line; otherwise the getter returns 0 and the setter
    ''' ignores the value. The center goes straight into l_xCenter rather than through xCenter,
    ''' because that setter would shift both endpoints again.
    ''' </summary>
    Public Property Xl1() As Double
        Get
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then Xl1 = vLine.Xl1
        End Get
        Set(ByVal value As Double)
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                vLine.Xl1 = value
                l_xCenter = vLine.Xl1 + (vLine.Xl2 - vLine.Xl1) / 2
            End If
        End Set
    End Property
    ''' <summary>
    ''' Vertical counterpart of Xl1; it refreshes l_yCenter from both y endpoints.
    ''' </summary>
    Public Property Yl1() As Double
        Get
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then Yl1 = vLine.Yl1
        End Get
        Set(ByVal value As Double)
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                vLine.Yl1 = value
                l_yCenter = vLine.Yl1 + (vLine.Yl2 - vLine.Yl1) / 2
            End If
        End Set
    End Property
    ''' <summary>
    ''' Second x endpoint; it recomputes l_xCenter the same way as Xl1.
    ''' </summary>
    Public Property Xl2() As Double
        Get
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then Xl2 = vLine.Xl2
        End Get
        Set(ByVal value As Double)
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                vLine.Xl2 = value
                l_xCenter = vLine.Xl1 + (vLine.Xl2 - vLine.Xl1) / 2
            End If
        End Set
    End Property
    ''' <summary>
    ''' Second y endpoint; it recomputes l_yCenter the same way as Yl1.
    ''' </summary>
    Public Property Yl2() As Double
        Get
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then Yl2 = vLine.Yl2
        End Get
        Set(ByVal value As Double)
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                vLine.Yl2 = value
                l_yCenter = vLine.Yl1 + (vLine.Yl2 - vLine.Yl1) / 2
            End If
        End Set
    End Property
    ''' <summary>
    ''' Stroke thickness of the line. The getter returns 0 when this object isn't a line.
    ''' </summary>
    Public Property LineW() As Double
        Get
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then LineW = vLine.LineW
        End Get
        Set(ByVal value As Double)
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then vLine.LineW = value
        End Set
    End Property
    ''' <summary>
    ''' After the line object takes the new length, its endpoints are read back and written through
    ''' the Xl1 to Yl2 properties, so the stored center is recomputed from them.
    ''' </summary>
    Public Property LineLength() As Double
        Get
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then LineLength = vLine.LineLength
        End Get
        Set(ByVal value As Double)
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then
                vLine.LineLength = value
                Me.Xl1 = vLine.Xl1
                Me.Yl1 = vLine.Yl1
                Me.Xl2 = vLine.Xl2
                Me.Yl2 = vLine.Yl2
            End If
        End Set
    End Property
    ''' <summary>
    ''' Start cap, effective only on an active line.
    ''' </summary>
    Public Property LineSCap() As LineCap
        Get
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then LineSCap = vLine.LineSCap
        End Get
        Set(ByVal value As LineCap)
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then vLine.LineSCap = value
        End Set
    End Property
    ''' <summary>
    ''' End cap, effective only on an active line.
    ''' </summary>
    Public Property LineECap() As LineCap
        Get
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then LineECap = vLine.LineECap
        End Get
        Set(ByVal value As LineCap)
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then vLine.LineECap = value
        End Set
    End Property
    ''' <summary>
    ''' Shared by lines and shapes: a line uses it for its stroke, a shape for its outline. For the
    ''' other kinds, the getter returns DashStyle.Solid, the enum's zero value, and the setter does
    ''' nothing.
    ''' </summary>
    Public Property LineDashStyle() As DashStyle
        Get
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then LineDashStyle = vLine.LineDashStyle
            If ObjectType = SelectionObjectType.type_Shape And Not vShape Is Nothing Then LineDashStyle = vShape.OutlineDashStyle
        End Get
        Set(ByVal value As DashStyle)
            If ObjectType = SelectionObjectType.type_Line And Not vLine Is Nothing Then vLine.LineDashStyle = value
            If ObjectType = SelectionObjectType.type_Shape And Not vShape Is Nothing Then vShape.OutlineDashStyle = value
        End Set
    End Property
End Class
