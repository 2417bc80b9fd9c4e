' Gives one façade over several kinds of drawable object, so callers can set line styling,
' feathering, borders, position and text settings without checking what kind the object is. Each
' member tests ObjectType and forwards to the matching inner object (vLine, vCurve, vShape,
' vRftText, vTextOverPath or vVecBitmap); a kind it does not handle gets the type's default value
' or is ignored. Text-over-path settings are also kept in l_ fields, which are pushed to
' vTextOverPath only when it exists. The two Create subs reset the object, set ObjectType and
' build the inner object before calling any forwarding setter, because those setters do nothing
' until the inner object is there.
Imports TelviNix.Cls2010TextOverPathVectorialObj
Imports TelviNix.Cls2010ShapeVectorialObj
Imports TelviNix.Cls2010ImageVectorialObj
Imports TelviNix.SelectionObjectType
Imports System.Drawing.Drawing2D

Partial Public Class Cls2010VectorialObject

    Implements IDisposable

#Region "common properties"
#End Region


#Region "lines and curve properties"
    ''' <summary>
    ''' The getter starts at Nothing, which for this enum is 0 (LineCap.Flat). Only lines and curves
    ''' carry an end cap, so a shape or text object reads Flat and the setter ignores it. The
    ''' Nothing checks also cover an ObjectType whose inner object has not been built yet.
    ''' </summary>
    Public Property LineECap As System.Drawing.Drawing2D.LineCap
        Get
            LineECap = Nothing
            If Me.ObjectType = type_Line And Not vLine Is Nothing Then LineECap = vLine.LineECap
            If Me.ObjectType = type_VectorialCurve And Not vCurve Is Nothing Then LineECap = vCurve.CurveECap
        End Get
        Set(value As System.Drawing.Drawing2D.LineCap)
            If Me.ObjectType = type_Line And Not vLine Is Nothing Then vLine.LineECap = value
            If Me.ObjectType = type_VectorialCurve And Not vCurve Is Nothing Then vCurve.CurveECap = value
        End Set
    End Property

    ''' <summary>
    ''' The style is forwarded to the line, the shape outline or the curve, whichever matches
    ''' ObjectType. Any other kind reads 0 (DashStyle.Solid) and the setter has no effect on it.
    ''' </summary>
    Public Property LineDashStyle As Drawing2D.DashStyle
        Get
            LineDashStyle = Nothing
            If Me.ObjectType = type_Line And Not vLine Is Nothing Then LineDashStyle = vLine.LineDashStyle
            If Me.ObjectType = type_Shape And Not vShape Is Nothing Then LineDashStyle = vShape.OutlineDashStyle
            If Me.ObjectType = type_VectorialCurve And Not vCurve Is Nothing Then LineDashStyle = vCurve.CurveDashStyle
        End Get
        Set(value As Drawing2D.DashStyle)
            If Me.ObjectType = type_Line And Not vLine Is Nothing Then vLine.LineDashStyle = value
            If Me.ObjectType = type_Shape And Not vShape Is Nothing Then vShape.OutlineDashStyle = value
            If Me.ObjectType = type_VectorialCurve And Not vCurve Is Nothing Then vCurve.CurveDashStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same routing as LineDashStyle. An unsupported kind reads 0, which is
    ''' DashCap.Flat.
    ''' </summary>
    Public Property LineDashCap As Drawing2D.DashCap
        Get
            LineDashCap = Nothing
            If Me.ObjectType = type_Line And Not vLine Is Nothing Then LineDashCap = vLine.LineDashCap
            If Me.ObjectType = type_Shape And Not vShape Is Nothing Then LineDashCap = vShape.OutlineDashCap
            If Me.ObjectType = type_VectorialCurve And Not vCurve Is Nothing Then LineDashCap = vCurve.CurveDashCap
        End Get
        Set(value As Drawing2D.DashCap)
            If Me.ObjectType = type_Line And Not vLine Is Nothing Then vLine.LineDashCap = value
            If Me.ObjectType = type_Shape And Not vShape Is Nothing Then vShape.OutlineDashCap = value
            If Me.ObjectType = type_VectorialCurve And Not vCurve Is Nothing Then vCurve.CurveDashCap = value
        End Set
    End Property


    ''' <summary>
    ''' Packs dash style and dash cap into one integer. The style gives a base value (Solid 0, Dash
    ''' 1, Dot 4, DashDot 7, DashDotDot 10) and the cap adds an offset (Flat +0, Round +1, Triangle
    ''' +2), so valid codes run from 0 to 12. For example, DashDot with a Round cap gives 7 + 1 = 8.
    ''' </summary>
    Public Property LineBOTHDashStyleAndCap() As Int32
        Get
            ' 26/03/2012 - Evolution 2010
            ' BOTH STYLE AND CAP

            LineBOTHDashStyleAndCap = 0
            ' Any style not listed here, such as DashStyle.Custom, leaves the code at 0, so it
            ' reads the same as Solid.
            Select Case LineDashStyle
                Case Drawing2D.DashStyle.Solid
                    LineBOTHDashStyleAndCap = 0
                Case Drawing2D.DashStyle.Dash
                    LineBOTHDashStyleAndCap = 1
                Case Drawing2D.DashStyle.Dot
                    LineBOTHDashStyleAndCap = 4
                Case Drawing2D.DashStyle.DashDot
                    LineBOTHDashStyleAndCap = 7
                Case Drawing2D.DashStyle.DashDotDot
                    LineBOTHDashStyleAndCap = 10
            End Select

            ' Solid has no cap variants, so 0 is returned at once whatever the cap is. This keeps
            ' the code at 0 instead of letting it become 1 or 2, which would decode as Dash.
            If LineBOTHDashStyleAndCap = 0 Then Exit Property

            ' The getter treats a cap value of 0 or 1 as flat and adds nothing for it.
            Select Case LineDashCap
                Case 0, 1
                    'flat
                Case Drawing2D.DashCap.Round
                    LineBOTHDashStyleAndCap = LineBOTHDashStyleAndCap + 1
                Case Drawing2D.DashCap.Triangle
                    LineBOTHDashStyleAndCap = LineBOTHDashStyleAndCap + 2
            End Select

        End Get
        Set(value As Int32)
            ' 26/03/2012 - Evolution 2010

            LineDashStyle = Drawing2D.DashStyle.Solid

            ' Decodes the style from the base range the code falls in. For example, 8 falls in the
            ' range 7 to 9 and gives DashDot. Any value of 10 or more gives DashDotDot. A negative
            ' value matches no branch and stays Solid from the assignment above.
            If value = 0 Then
                LineDashStyle = DashStyle.Solid
            ElseIf value >= 1 And value < 4 Then
                LineDashStyle = DashStyle.Dash
            ElseIf value >= 4 And value < 7 Then
                LineDashStyle = DashStyle.Dot
            ElseIf value >= 7 And value < 10 Then
                LineDashStyle = DashStyle.DashDot
            ElseIf value >= 10 Then
                LineDashStyle = DashStyle.DashDotDot
            End If

            ' The cap is reset to Flat before decoding, so code 0, a zero offset or an offset that
            ' matches no case all end with a flat cap.
            LineDashCap = DashCap.Flat
            If value = 0 Then Exit Property
            ' Subtracting the range base leaves the cap offset, for example 8 - 7 = 1. A value
            ' above 12 leaves an offset above 2 (13 - 10 = 3), which matches no case below, so the
            ' cap stays Flat.
            If value >= 1 And value < 4 Then
                value = value - 1
            ElseIf value >= 4 And value < 7 Then
                value = value - 4
            ElseIf value >= 7 And value < 10 Then
                value = value - 7
            ElseIf value >= 10 Then
                value = value - 10
            End If

            If value = 0 Then Exit Property
            ' Offset 1 gives Round and offset 2 gives Triangle, the reverse of the +1 and +2 added
            ' by the getter.
            Select Case value
                Case 0
                    LineDashCap = DashCap.Flat
                Case 1
                    LineDashCap = DashCap.Round
                Case 2
                    LineDashCap = DashCap.Triangle
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Only curves and shapes carry a join mode; lines do not. Any other kind reads 0, which is
    ''' LineJoin.Miter.
    ''' </summary>
    Public Property LineJoinMode As LineJoin
        Get
            LineJoinMode = Nothing
            If Me.ObjectType = type_VectorialCurve And Not vCurve Is Nothing Then LineJoinMode = vCurve.CurveJoinLinesMode
            If Me.ObjectType = type_Shape And Not vShape Is Nothing Then LineJoinMode = vShape.OutLinesJoinCornersMode
        End Get
        Set(value As LineJoin)
            If Me.ObjectType = type_VectorialCurve And Not vCurve Is Nothing Then vCurve.CurveJoinLinesMode = value
            If Me.ObjectType = type_Shape And Not vShape Is Nothing Then vShape.OutLinesJoinCornersMode = value
        End Set
    End Property
#End Region


#Region "vectorial bitmap properties"

#End Region

#Region "features available for all vectorial objects"
    ''' <summary>
    ''' The getter returns the cached l_SharpFeather for every kind of object. The setter always
    ''' updates that cache and forwards it only for regular text, text over path and lines; shapes
    ''' and bitmaps just keep the cached value. Unlike the properties above, the forwarding has no
    ''' Nothing check, so the inner object for those three kinds must already exist.
    ''' </summary>
    Public Property SharpFeather As Int64
        Get
            SharpFeather = l_SharpFeather
        End Get
        Set(value As Int64)
            l_SharpFeather = value
            Select Case Me.ObjectType
                Case type_RegularText
                    vRftText.SharpTextFeather = l_SharpFeather

                Case type_TextOverPath
                    vTextOverPath.SharpTextFeather = l_SharpFeather

                Case type_Line
                    vLine.SharpLineFeather = l_SharpFeather

                Case type_Shape, type_LayerBitmap, type_VectorialBitmap

            End Select

        End Set
    End Property


    ''' <summary>
    ''' Returns the line's border for line objects and 0 for every other kind, shapes included.
    ''' </summary>
    Public Function SurfaceSecurityBorder_OLD27122012() As Int64
        ' only for vector objects !!
        SurfaceSecurityBorder_OLD27122012 = 0
        Select Case Me.ObjectType
            Case type_Line
                With vLine
                    SurfaceSecurityBorder_OLD27122012 = vLine.SurfaceSecurityBorder
                End With
            Case type_Shape
        End Select

    End Function

    ''' <summary>
    ''' Reads the border from whichever inner object matches ObjectType, and returns 0 for kinds not
    ''' listed, such as a layer bitmap. There is no Nothing check, so the matching inner object must
    ''' exist before this is called.
    ''' </summary>
    Function TotalSurfaceSecurityBorder() As Int64
        TotalSurfaceSecurityBorder = 0
        Select Case ObjectType
            Case type_Shape
                TotalSurfaceSecurityBorder = vShape.SurfaceSecurityBorder

            Case type_Line
                TotalSurfaceSecurityBorder = vLine.SurfaceSecurityBorder

            Case type_VectorialBitmap
                TotalSurfaceSecurityBorder = vVecBitmap.SurfaceSecurityBorder

            Case type_RegularText
                TotalSurfaceSecurityBorder = vRftText.SurfaceSecurityBorder

            Case type_TextOverPath
                TotalSurfaceSecurityBorder = vTextOverPath.SurfaceSecurityBorder

            Case type_VectorialCurve
                TotalSurfaceSecurityBorder = vCurve.SurfaceSecurityBorder
        End Select

    End Function

#End Region

#Region "lines features"
    ''' <summary>
    ''' Returns the width from the line object, or 0 when the object is not a line.
    ''' </summary>
    Public Function LineBlockRectW() As Int64
        ' only for vector objects !!
        LineBlockRectW = 0
        Select Case Me.ObjectType
            Case type_Line
                With vLine
                    LineBlockRectW = vLine.LineBlockRectW
                End With
            Case type_Shape
        End Select
    End Function

    ''' <summary>
    ''' Returns the height from the line object, or 0 when the object is not a line.
    ''' </summary>
    Public Function LineBlockRectH() As Int64
        ' only for vector objects !!
        LineBlockRectH = 0
        Select Case Me.ObjectType
            Case type_Line
                With vLine
                    LineBlockRectH = vLine.LineBlockRectH
                End With
            Case type_Shape
        End Select
    End Function

#End Region

#Region "common features, reserved to vectorial objects"
    ''' <summary>
    ''' Moves the object so that the top-left of its bounding area lands on (pLeft, pTop).
    ''' </summary>
    Public Sub SetObjPotision(ByVal pLeft As Int64, ByVal pTop As Int64)
        Dim LineLeft As Int64
        Dim LineTop As Int64

        Dim LineXOffset As Double
        Dim LineYOffset As Double

        Dim lWidth As Double
        Dim lHeight As Double

        ' *********************************************
        ' CORREZIONE DEL 28/03/2012
        ' TOP AND LEFT VALORI NON CORRETTI NEL CASO dell'oggetto LINEA !!!!
        ' *********************************************

        Select Case Me.ObjectType
            ' A line has no stored center, so both endpoints move by the same offset, which keeps
            ' the line's length and direction. For example, endpoints (10,50) and (40,20) with a
            ' target of (100,100) give minimum corner (10,20) and offset (90,80), so the endpoints
            ' become (100,130) and (130,100).
            Case type_Line
                LineLeft = FindMin(Xl1, Xl2)
                LineTop = FindMin(Yl1, Yl2)

                LineXOffset = pLeft - LineLeft
                LineYOffset = pTop - LineTop

                Xl1 = Xl1 + LineXOffset
                Yl1 = Yl1 + LineYOffset
                Xl2 = Xl2 + LineXOffset
                Yl2 = Yl2 + LineYOffset
            ' Every other kind is positioned by its center, so half the output size is added to
            ' the requested corner. For example, a width of 200 at left 50 gives xCenter 150.
            Case Else
                Call GetOutputWidthHeight(lWidth, lHeight)
                xCenter = pLeft + lWidth / 2
                yCenter = pTop + lHeight / 2
        End Select
    End Sub

    ' GRADIENTS 
    ' GRADIENTS FILL MODE
    Public Property LineGradFlipH As Boolean
        Get
            ' Reads vLine with no type or Nothing check, so this is valid only on a line whose
            ' vLine exists. The same holds for the setter and for LineGradFlipV.
            LineGradFlipH = vLine.GradFlipH

        End Get
        Set(value As Boolean)
            vLine.GradFlipH = value


        End Set
    End Property

    Public Property LineGradFlipV As Boolean
        Get
            LineGradFlipV = vLine.GradFlipV
        End Get
        Set(value As Boolean)
            vLine.GradFlipV = value


        End Set
    End Property

#End Region

#Region "vectorial regular text object: commands"
    ''' <summary>
    ''' Turns this object into a regular text object. The order matters: ResetObject runs first,
    ''' then ObjectType and vRftText are set, so that RtfText and the style steps below act on the
    ''' new text object.
    ''' </summary>
    Public Sub CreateVRftText(Optional ByVal Width As Int64 = 200, Optional ByVal Height As Int64 = 200, Optional ByVal Rtf_Text As String = "", Optional ByVal AntiAlias As Int64 = 1, Optional ByVal Density As Int64 = 100, Optional ByVal Feather As Int64 = 0, Optional ByVal FillOpacity As Int64 = 100, Optional ByRef lTextFillStyle As Cls2010Styles = Nothing, Optional ObjAngle As Double = 0.0#)

        Call ResetObject()

        Me.ObjectType = type_RegularText
        vRftText = New Cls2010RtfTextVectorialObj

        ' Size, angle, antialiasing, density, feather and opacity are set through this object's
        ' own properties.
        Me.Width = Width
        Me.Height = Height

        Me.Angle = ObjAngle

        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.FillOpacity = FillOpacity

        ' The RtfText setter stores the text in l_TextRtf and passes it on to vRftText, which now
        ' exists.
        RtfText = Rtf_Text

        '28/04/2016
        If lTextFillStyle Is Nothing Then lTextFillStyle = New Cls2010Styles(True)
        ' lTextFillStyle is ByRef, so a style created here when the caller passed none is also
        ' handed back to the caller's variable. CloneStyleTo is given the text object's fill style
        ' as its target.
        lTextFillStyle.CloneStyleTo(vRftText.RtfTextFillStyle)

        '08/03/2017: effects
        If lTextFillStyle.PosStyle_RelatedEffectsBuffer_Enabled AndAlso Not lTextFillStyle.PosStyle_RelatedEffectsBuffer Is Nothing Then lTextFillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(VObjEffects, True)

        ' The object's FillStyle is set from the text object's fill style, so both refer to the
        ' same style object.
        Me.FillStyle = vRftText.RtfTextFillStyle

    End Sub

    ''' <summary>
    ''' The getter returns Nothing when no text object exists, even if l_TextRtf still holds an
    ''' earlier value.
    ''' </summary>
    Public Property RtfText As String
        Get
            RtfText = Nothing
            If Not vRftText Is Nothing Then RtfText = l_TextRtf
        End Get
        Set(value As String)
            l_TextRtf = value
            If Not vRftText Is Nothing Then vRftText.Rtf_Text = value
        End Set
    End Property

    ''' <summary>
    ''' There is no Nothing check here or in vRftText_DrawRectH, so vRftText must exist before
    ''' either is read.
    ''' </summary>
    Public ReadOnly Property vRftText_DrawRectW As Int32
        Get
           Return vRftText.DrawRectW
        End Get
    End Property

    Public ReadOnly Property vRftText_DrawRectH As Int32
        Get
            Return vRftText.DrawRectH
        End Get
    End Property
#End Region

#Region "text over path: specific properties"
    ''' <summary>
    ''' Only regular text and text over path carry this setting. Other kinds read 0, and the setter
    ''' ignores them. The inner object matching ObjectType must exist.
    ''' </summary>
    Public Property NegativeText As Int64
        Get
            NegativeText = Nothing
            Select Case Me.ObjectType
                Case type_RegularText
                    NegativeText = vRftText.NegativeText
                Case type_TextOverPath
                    NegativeText = vTextOverPath.NegativeText
            End Select
        End Get
        Set(value As Int64)
            Select Case Me.ObjectType
                Case type_RegularText
                    vRftText.NegativeText = value
                Case type_TextOverPath
                    vTextOverPath.NegativeText = value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' This and the following text-over-path properties share one pattern. The setter always stores
    ''' the value in its l_ field and forwards it only when vTextOverPath exists. The getter returns
    ''' the default value (Nothing, 0 or 0.0) while vTextOverPath is Nothing, so a value set before
    ''' creation stays hidden.
    ''' </summary>
    Public Property TextPath As String
        Get
            TextPath = Nothing
            If Not vTextOverPath Is Nothing Then TextPath = l_TextPath
        End Get
        Set(value As String)
            l_TextPath = value
            If Not vTextOverPath Is Nothing Then vTextOverPath.Text = l_TextPath
        End Set
    End Property

    Public Property AngleFollowPath As Int32
        Get
            AngleFollowPath = Nothing
            If Not vTextOverPath Is Nothing Then AngleFollowPath = l_AngleFollowPath
        End Get
        Set(value As Int32)
            l_AngleFollowPath = value
            If Not vTextOverPath Is Nothing Then vTextOverPath.AngleFollowPath = l_AngleFollowPath
        End Set
    End Property

    Public Property ReversePath As Int32
        Get
            ReversePath = Nothing
            If Not vTextOverPath Is Nothing Then ReversePath = l_ReversePath
        End Get
        Set(value As Int32)
            l_ReversePath = value
            If Not vTextOverPath Is Nothing Then vTextOverPath.ReversePath = l_ReversePath
        End Set
    End Property

    Public Property BaseAngle As Int64
        Get
            BaseAngle = Nothing
            If Not vTextOverPath Is Nothing Then BaseAngle = l_BaseAngle
        End Get
        Set(value As Int64)
            l_BaseAngle = value
            If Not vTextOverPath Is Nothing Then vTextOverPath.BaseAngle = l_BaseAngle
        End Set
    End Property

    Public Property AngleIncrement As Int64
        Get
            AngleIncrement = Nothing
            If Not vTextOverPath Is Nothing Then AngleIncrement = l_AngleIncrement
        End Get
        Set(value As Int64)
            l_AngleIncrement = value
            If Not vTextOverPath Is Nothing Then vTextOverPath.AngleIncrement = l_AngleIncrement
        End Set
    End Property

    Public Property StartPointPre As Int64
        Get
            StartPointPre = Nothing
            If Not vTextOverPath Is Nothing Then StartPointPre = l_StartPointPre
        End Get
        Set(value As Int64)
            l_StartPointPre = value
            If Not vTextOverPath Is Nothing Then vTextOverPath.StartPointPre = l_StartPointPre

        End Set
    End Property

    Public Property TextPathLengthPre As Int64
        Get
            TextPathLengthPre = Nothing
            If Not vTextOverPath Is Nothing Then TextPathLengthPre = l_TextPathLengthPre
        End Get
        Set(value As Int64)
            l_TextPathLengthPre = value
            If Not vTextOverPath Is Nothing Then vTextOverPath.TextPathLengthPre = l_TextPathLengthPre

        End Set
    End Property

    Public Property AutoPathLength As Int64
        Get
            AutoPathLength = Nothing
            If Not vTextOverPath Is Nothing Then AutoPathLength = l_AutoPathLength
        End Get
        Set(value As Int64)
            l_AutoPathLength = value
            If Not vTextOverPath Is Nothing Then vTextOverPath.AutoPathLength = l_AutoPathLength
        End Set
    End Property

    Public Property AutoPathLenCharsDensity As Single
        Get
            AutoPathLenCharsDensity = Nothing
            If Not vTextOverPath Is Nothing Then AutoPathLenCharsDensity = l_AutoPathLenCharsDensity
        End Get
        Set(value As Single)
            l_AutoPathLenCharsDensity = value
            If Not vTextOverPath Is Nothing Then vTextOverPath.AutoPathLenCharsDensity = l_AutoPathLenCharsDensity
        End Set
    End Property

    Public Property AutoPathLenFixedSpace As Single
        Get
            AutoPathLenFixedSpace = Nothing
            If Not vTextOverPath Is Nothing Then AutoPathLenFixedSpace = l_AutoPathLenFixedSpace
        End Get
        Set(value As Single)
            l_AutoPathLenFixedSpace = value
            If Not vTextOverPath Is Nothing Then vTextOverPath.AutoPathLenFixedSpace = l_AutoPathLenFixedSpace
        End Set
    End Property

    Public Property PathInsetPre As Single
        Get
            PathInsetPre = Nothing
            If Not vTextOverPath Is Nothing Then PathInsetPre = l_PathInsetPre
        End Get
        Set(value As Single)
            l_PathInsetPre = value
            If Not vTextOverPath Is Nothing Then vTextOverPath.InsetPre = l_PathInsetPre
        End Set
    End Property

    Public Property PathTensPre As Single
        Get
            PathTensPre = Nothing
            If Not vTextOverPath Is Nothing Then PathTensPre = l_PathTensPre
        End Get
        Set(value As Single)
            l_PathTensPre = value
            If Not vTextOverPath Is Nothing Then vTextOverPath.PathTensPre = l_PathTensPre
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when no text-over-path object exists; otherwise it asks that object for the
    ''' name of l_PathID.
    ''' </summary>
    Public Function TextOverPath_GetPathFriendlyNameForView(ByVal l_PathID As Cls2010TextOverPathVectorialObj.TextOverPath_PathType) As String
        TextOverPath_GetPathFriendlyNameForView = Nothing
        If Not vTextOverPath Is Nothing Then TextOverPath_GetPathFriendlyNameForView = vTextOverPath.GetPathFriendlyNameForView(l_PathID)
    End Function

    ''' <summary>
    ''' Unlike the other cached properties, the getter returns l_TextOverPath_Path even when
    ''' vTextOverPath is Nothing.
    ''' </summary>
    Public Property TextOverPath_Path As Cls2010TextOverPathVectorialObj.TextOverPath_PathType
        Get
             TextOverPath_Path = l_TextOverPath_Path
        End Get
        Set(value As Cls2010TextOverPathVectorialObj.TextOverPath_PathType)
            l_TextOverPath_Path = value

            If Not vTextOverPath Is Nothing Then vTextOverPath.pathType = l_TextOverPath_Path

        End Set
    End Property

    ''' <summary>
    ''' The font is not cached. Reads and writes go straight to vTextOverPath, so without it the
    ''' getter returns Nothing and the setter has no effect.
    ''' </summary>
    Public Property FontTextOverPath As MdlDeclare1.StdFont
        Get
            FontTextOverPath = Nothing
            If Not vTextOverPath Is Nothing Then FontTextOverPath = vTextOverPath.Font
        End Get
        Set(value As MdlDeclare1.StdFont)
            If Not vTextOverPath Is Nothing Then vTextOverPath.Font = value
        End Set
    End Property

    ''' <summary>
    ''' Builds a text-over-path object in the same order as CreateVRftText. After that it copies the
    ''' new inner object's settings into the cached l_ fields.
    ''' </summary>
    Public Sub CreatevTextOverPath(Optional ByVal Width As Int64 = 250, Optional ByVal Height As Int64 = 250, Optional ByVal TextPath As String = "", _
        Optional ByVal AntiAlias As Int64 = 1, Optional ByVal Density As Int64 = 100, Optional ByVal Feather As Int64 = 0, Optional ByVal FillOpacity As Int64 = 100, Optional ByRef lTextFillStyle As Cls2010Styles = Nothing, Optional ObjAngle As Double = 0.0#)

        Call ResetObject()

        Me.ObjectType = type_TextOverPath
        vTextOverPath = New Cls2010TextOverPathVectorialObj

        Me.Width = Width
        Me.Height = Height

        Me.Angle = ObjAngle

        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.FillOpacity = FillOpacity

        ' Inside this sub the plain name TextPath means the parameter, so Me. is needed to reach
        ' the property that caches the text and forwards it.
        Me.TextPath = TextPath
        ' Each default is read from the new vTextOverPath and written back through the matching
        ' property. This replaces any l_ values left from before with the new object's defaults,
        ' and it sends each one back to the same object.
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

        Me.PathInsetPre = vTextOverPath.InsetPre
        Me.PathTensPre = vTextOverPath.PathTensPre

        '28/04/2016
        If lTextFillStyle Is Nothing Then lTextFillStyle = New Cls2010Styles(True)
        ' This uses the same style handling as CreateVRftText. A style created when none was
        ' passed goes back to the caller through ByRef, and CloneStyleTo targets the text fill
        ' style of vTextOverPath.
        lTextFillStyle.CloneStyleTo(vTextOverPath.TextFillStyle)

        '08/03/2017: effects
        If lTextFillStyle.PosStyle_RelatedEffectsBuffer_Enabled AndAlso Not lTextFillStyle.PosStyle_RelatedEffectsBuffer Is Nothing Then lTextFillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(VObjEffects, True)
        ' FillStyle is set only after the effects step, so the object shares the text-over-path
        ' fill style instance.
        Me.FillStyle = vTextOverPath.TextFillStyle
    End Sub
#End Region

End Class
