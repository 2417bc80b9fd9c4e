' Wraps one vector drawing object whose behaviour depends on ObjectType, forwarding style and
' layout properties to whichever child object (vLine, vShape, vRftText or vTextOverPath) matches
' that type. Many text properties keep a cached l_ field alongside the child, so getters return
' the cached value while setters update both copies. The two Create methods must run first: they
' reset the object, set ObjectType, build the child, and then assign properties, because most
' setters only forward when the child already exists. Position and size helpers return 0 or take a
' fallback path for types they do not handle.
Partial Public Class Cls2010VectorialObject_Old1

    Public Property LineDashCap() As System.Drawing.Drawing2D.DashCap
        Get
            ' The default of 0 is DashCap.Flat, which is returned when the type is neither line
            ' nor shape or the child is missing.
            LineDashCap = 0
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then LineDashCap = vLine.LineDashCap
            ' For shapes the value maps to the outline's dash cap rather than a line cap.
            If ObjectType = SelectionObjectType.type_Shape And vShape IsNot Nothing Then LineDashCap = vShape.OutlineDashCap
        End Get
        Set(value As System.Drawing.Drawing2D.DashCap)
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then vLine.LineDashCap = value
            If ObjectType = SelectionObjectType.type_Shape And vShape IsNot Nothing Then vShape.OutlineDashCap = value
        End Set
    End Property

    Public Property SharpFeather() As Long
        Get
            SharpFeather = l_SharpFeather
        End Get
        Set(ByVal Value As Long)
            ' The value is cached for every type, but it is pushed to a child only for line,
            ' regular text and text-over-path objects.
            l_SharpFeather = Value
            Select Case ObjectType
                Case SelectionObjectType.type_Line : vLine.SharpLineFeather = l_SharpFeather
                Case SelectionObjectType.type_RegularText : vRftText.SharpTextFeather = l_SharpFeather
                Case SelectionObjectType.type_TextOverPath : vTextOverPath.SharpTextFeather = l_SharpFeather
            End Select
        End Set
    End Property

    Function SurfaceSecurityBorder() As Long
        ' Only line objects report a border; every other type gets 0.
        SurfaceSecurityBorder = 0
        Select Case ObjectType
            Case SelectionObjectType.type_Line : SurfaceSecurityBorder = vLine.SurfaceSecurityBorder
        End Select
    End Function

    Function LineBlockRectW() As Long
        ' Returns the line child's block width for line objects and 0 otherwise; LineBlockRectH
        ' follows the same rule.
        LineBlockRectW = 0
        Select Case ObjectType
            Case SelectionObjectType.type_Line : LineBlockRectW = vLine.LineBlockRectW()
        End Select
    End Function

    Function LineBlockRectH() As Long
        LineBlockRectH = 0
        Select Case ObjectType
            Case SelectionObjectType.type_Line : LineBlockRectH = vLine.LineBlockRectH()
        End Select
    End Function

    ''' <summary>
    ''' Moves the object so its top-left corner lands at (pLeft, pTop) without changing its size.
    ''' </summary>
    Sub SetObjPotision(pLeft As Long, pTop As Long)
        ' A line is positioned by its endpoints, so both are shifted by the gap between the
        ' requested corner and the current minimum corner. For example, Xl1=10, Xl2=30 and
        ' pLeft=50 give dx=40, so X becomes 50 and 70.
        If ObjectType = SelectionObjectType.type_Line Then
            Dim ObjL As Long = FindMin(Xl1, Xl2)
            Dim ObjT As Long = FindMin(Yl1, Yl2)
            Dim dx As Double = pLeft - ObjL
            Dim dy As Double = pTop - ObjT
            Xl1 += dx
            Yl1 += dy
            Xl2 += dx
            Yl2 += dy
        Else
            ' Other types are placed by their centre, so half the output size is added to the
            ' corner. For example, pLeft=100 and w=40 give xCenter=120.
            Dim w As Double
            Dim h As Double
            Me.GetOutputWidthHeight(w, h)
            Me.xCenter = pLeft + (w / 2)
            Me.yCenter = pTop + (h / 2)
        End If
    End Sub

    Property LineGradFlipH() As Boolean
        Get
            ' Passes straight through to vLine without checking ObjectType, so it relies on a line
            ' child existing; LineGradFlipV works the same way.
            LineGradFlipH = vLine.GradFlipH
        End Get
        Set(ByVal Value As Boolean)
            vLine.GradFlipH = Value
        End Set
    End Property

    Property LineGradFlipV() As Boolean
        Get
            LineGradFlipV = vLine.GradFlipV
        End Get
        Set(ByVal Value As Boolean)
            vLine.GradFlipV = Value
        End Set
    End Property

    Sub CreateVRftText(Optional Width As Long = 200, Optional Height As Long = 200, Optional Rtf_Text As String = "",
            Optional AntiAlias As Long = 1, Optional Density As Long = 100, Optional Feather As Long = 0, Optional FillOpacity As Long = 100,
            Optional ByRef lTextFillStyle As Cls2010Styles = Nothing, Optional ObjAngle As Double = 0)
        ' The reset comes first so that no state from a previous type survives. ObjectType and the
        ' new child are set before the properties below because the RtfText and style setters only
        ' reach the child once it exists.
        Me.ResetObject()
        Me.ObjectType = SelectionObjectType.type_RegularText
        vRftText = New Cls2010RtfTextVectorialObj
        Me.Width = Width
        Me.Height = Height
        Me.Angle = ObjAngle
        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.FillOpacity = FillOpacity
        Me.RtfText = Rtf_Text
        ' When no style is supplied, a new default style is created; because the parameter is
        ' ByRef, a caller variable holding Nothing receives that new instance.
        If lTextFillStyle Is Nothing = True Then lTextFillStyle = New Cls2010Styles(True)
        ' The caller's style is copied into the child's own style object, and FillStyle then
        ' points at the child's copy, so later edits to the caller's style do not affect this
        ' text.
        lTextFillStyle.CloneStyleTo(vRftText.RtfTextFillStyle)
        Me.FillStyle = vRftText.RtfTextFillStyle

    End Sub

    Property RtfText As String
        Get
            RtfText = vbNullString
            ' Returns the cached l_TextRtf rather than reading back from the child, and gives an
            ' empty string when no text child exists.
            If vRftText IsNot Nothing Then RtfText = l_TextRtf
        End Get
        Set(ByVal Value As String)
            l_TextRtf = Value
            If vRftText IsNot Nothing Then vRftText.Rtf_Text = Value
        End Set
    End Property

    Property NegativeText() As Long
        Get
            ' Types other than the two text kinds assign nothing, so the getter returns Long's
            ' default of 0.
            Select Case ObjectType
                Case SelectionObjectType.type_RegularText : NegativeText = vRftText.NegativeText
                Case SelectionObjectType.type_TextOverPath : NegativeText = vTextOverPath.NegativeText
            End Select
        End Get
        Set(ByVal Value As Long)
            Select Case ObjectType
                Case SelectionObjectType.type_RegularText : vRftText.NegativeText = Value
                Case SelectionObjectType.type_TextOverPath : vTextOverPath.NegativeText = Value
            End Select
        End Set
    End Property

    Property TextPath As String
        Get
            TextPath = vbNullString
            ' The cached text is returned only while a text-over-path child exists, matching the
            ' RtfText pattern.
            If vTextOverPath IsNot Nothing Then TextPath = l_TextPath
        End Get
        Set(ByVal Value As String)
            l_TextPath = Value
            If vTextOverPath IsNot Nothing Then vTextOverPath.Text = l_TextPath
        End Set
    End Property

    Property AngleFollowPath() As Integer
        Get
            ' The same cache-and-forward pattern holds for every text-over-path setting from here
            ' to AutoPathLenFixedSpace: the setter always caches and forwards only if
            ' vTextOverPath exists, and the getter uses the vbNullString fallback when there is no
            ' child.
            AngleFollowPath = vbNullString
            If vTextOverPath IsNot Nothing Then AngleFollowPath = l_AngleFollowPath
        End Get
        Set(ByVal Value As Integer)
            l_AngleFollowPath = Value
            If vTextOverPath IsNot Nothing Then vTextOverPath.AngleFollowPath = l_AngleFollowPath
        End Set
    End Property

    Property ReversePath() As Integer
        Get
            ReversePath = vbNullString
            If vTextOverPath IsNot Nothing Then ReversePath = l_ReversePath
        End Get
        Set(ByVal Value As Integer)
            l_ReversePath = Value
            If vTextOverPath IsNot Nothing Then vTextOverPath.ReversePath = l_ReversePath
        End Set
    End Property

    Property BaseAngle() As Long
        Get
            BaseAngle = vbNullString
            If vTextOverPath IsNot Nothing Then BaseAngle = l_BaseAngle
        End Get
        Set(ByVal Value As Long)
            l_BaseAngle = Value
            If vTextOverPath IsNot Nothing Then vTextOverPath.BaseAngle = l_BaseAngle
        End Set
    End Property

    Property AngleIncrement() As Long
        Get
            AngleIncrement = vbNullString
            If vTextOverPath IsNot Nothing Then AngleIncrement = l_AngleIncrement
        End Get
        Set(ByVal Value As Long)
            l_AngleIncrement = Value
            If vTextOverPath IsNot Nothing Then vTextOverPath.AngleIncrement = l_AngleIncrement
        End Set
    End Property

    Property StartPointPre() As Long
        Get
            StartPointPre = vbNullString
            If vTextOverPath IsNot Nothing Then StartPointPre = l_StartPointPre
        End Get
        Set(ByVal Value As Long)
            l_StartPointPre = Value
            If vTextOverPath IsNot Nothing Then vTextOverPath.StartPointPre = l_StartPointPre
        End Set
    End Property

    Property TextPathLengthPre() As Long
        Get
            TextPathLengthPre = vbNullString
            If vTextOverPath IsNot Nothing Then TextPathLengthPre = l_TextPathLengthPre
        End Get
        Set(ByVal Value As Long)
            l_TextPathLengthPre = Value
            If vTextOverPath IsNot Nothing Then vTextOverPath.TextPathLengthPre = l_TextPathLengthPre
        End Set
    End Property

    Property AutoPathLength() As Long
        Get
            AutoPathLength = vbNullString
            If vTextOverPath IsNot Nothing Then AutoPathLength = l_AutoPathLength
        End Get
        Set(ByVal Value As Long)
            l_AutoPathLength = Value
            If vTextOverPath IsNot Nothing Then vTextOverPath.AutoPathLength = l_AutoPathLength
        End Set
    End Property

    Property AutoPathLenCharsDensity() As Single
        Get
            AutoPathLenCharsDensity = vbNullString
            If vTextOverPath IsNot Nothing Then AutoPathLenCharsDensity = l_AutoPathLenCharsDensity
        End Get
        Set(ByVal Value As Single)
            l_AutoPathLenCharsDensity = Value
            If vTextOverPath IsNot Nothing Then vTextOverPath.AutoPathLenCharsDensity = l_AutoPathLenCharsDensity
        End Set
    End Property

    Property AutoPathLenFixedSpace() As Single
        Get
            AutoPathLenFixedSpace = vbNullString
            If vTextOverPath IsNot Nothing Then AutoPathLenFixedSpace = l_AutoPathLenFixedSpace
        End Get
        Set(ByVal Value As Single)
            l_AutoPathLenFixedSpace = Value
            If vTextOverPath IsNot Nothing Then vTextOverPath.AutoPathLenFixedSpace = l_AutoPathLenFixedSpace
        End Set
    End Property

    Property TextOverPath_Path() As Cls2010TextOverPathVectorialObj.TextOverPath_PathType
        Get
            ' Unlike its neighbours, this getter returns the cached path type even when no
            ' text-over-path child exists.
            TextOverPath_Path = l_TextOverPath_Path
        End Get
        Set(ByVal Value As Cls2010TextOverPathVectorialObj.TextOverPath_PathType)
            l_TextOverPath_Path = Value
            If vTextOverPath IsNot Nothing Then vTextOverPath.pathType = l_TextOverPath_Path
        End Set
    End Property

    Property FontTextOverPath() As MdlDeclare1.StdFont
        Get
            ' No cached copy is kept, so the font is read from and written to vTextOverPath
            ' directly, which must already have been created.
            FontTextOverPath = vTextOverPath.Font
        End Get
        Set(ByVal Value As MdlDeclare1.StdFont)
            vTextOverPath.Font = Value
        End Set
    End Property


    Sub CreatevTextOverPath(Optional Width As Long = 250, Optional Height As Long = 250, Optional TextPath As String = "",
        Optional AntiAlias As Long = 1, Optional Density As Long = 100, Optional Feather As Long = 0, Optional FillOpacity As Long = 100,
        Optional ByRef lTextFillStyle As Cls2010Styles = Nothing, Optional ObjAngle As Double = 0)
        Me.ResetObject()
        Me.ObjectType = SelectionObjectType.type_TextOverPath
        ' The child is built before the property assignments below so that each setter can forward
        ' its value to it.
        vTextOverPath = New Cls2010TextOverPathVectorialObj
        Me.Width = Width
        Me.Height = Height
        Me.Angle = ObjAngle
        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.FillOpacity = FillOpacity
        Me.TextPath = TextPath
        ' These lines read the defaults of the new child and assign them back through the setters.
        ' That seeds the cached l_ fields, which the getters return, so they start equal to the
        ' child's own values.
        Me.AngleFollowPath = vTextOverPath.AngleFollowPath
        Me.ReversePath = vTextOverPath.ReversePath
        Me.BaseAngle = vTextOverPath.BaseAngle
        Me.AngleIncrement = vTextOverPath.AngleIncrement
        Me.StartPointPre = vTextOverPath.StartPointPre
        Me.TextPathLengthPre = vTextOverPath.TextPathLengthPre
        Me.AutoPathLength = vTextOverPath.AutoPathLength
        Me.AutoPathLenCharsDensity = vTextOverPath.AutoPathLenCharsDensity
        Me.AutoPathLenFixedSpace = vTextOverPath.AutoPathLenFixedSpace
        Me.TextOverPath_Path = vTextOverPath.pathType
        If lTextFillStyle Is Nothing = True Then lTextFillStyle = New Cls2010Styles(True)
        ' As with regular text, the style is cloned into the child and FillStyle then refers to
        ' the child's copy.
        lTextFillStyle.CloneStyleTo(vTextOverPath.TextFillStyle)
        Me.FillStyle = vTextOverPath.TextFillStyle
    End Sub

End Class
