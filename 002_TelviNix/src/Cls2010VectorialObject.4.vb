' Copies one vectorial drawing object into another and builds line and curve objects, forwarding
' geometry and style values to whichever engine object (vShape, vLine or vCurve) matches the
' current ObjectType. CloneTo rebuilds the destination through the Create routine for the source's
' type, then copies shared metadata, HTML attributes, buffers, effects, any attached caption,
' styles and thumbnails. Each Create routine shown here calls ResetObject, then sets ObjectType
' and a new engine before assigning properties. The order matters because the line and curve
' property setters forward a value only when ObjectType matches and the engine exists. The line
' endpoint setters keep the cached center fields at the segment midpoint.
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports Ransen.PosNetIp

Partial Public Class Cls2010VectorialObject
    Implements IDisposable

    ''' <summary>
    ''' Clones This object to a Destination PSP object
    ''' </summary>
    ''' <param name="DesVectObj">Destination PSP object</param>
    Public Sub CloneTo(ByRef DesVectObj As Cls2010VectorialObject, Optional ByVal CloneBitmapBuffers As Boolean = True, _
                                                                   Optional ByVal CloneObjectKEY As Boolean = True, _
                                                                   Optional ByVal CloneObjectGroupKEY As Boolean = True, _
                                                                   Optional ByVal CloneEffectsClass As Boolean = True)

        ' DesVectObj is ByRef, so when the caller passes Nothing, the newly built object is handed
        ' back through the caller's variable.
        If DesVectObj Is Nothing Then
            DesVectObj = New Cls2010VectorialObject(False)
        End If

        ' Each branch rebuilds the destination through its own Create routine and then copies the
        ' corner and center values, because those routines take only a size. A source type with no
        ' branch here skips this step, and only the shared properties after End Select are copied.
        Select Case Me.ObjectType

            Case SelectionObjectType.type_Shape
                ' CLng rounds the Double size to the nearest whole number, and an exact .5 goes to
                ' the even neighbour. For example, 100.6 becomes 101 and 100.5 becomes 100.
                DesVectObj.CreateVShape(CLng(Me.Width), CLng(Me.Height), Me.AntiAlias, Me.Density, Me.Feather, Me.FillOpacity, Me.ShapeOutlineOpc, _
                                        Me.ShapeOutlineW, Me.ShapeDrawStyle, Me.ShapeLibrary, Me.ShapeID, Me.FillStyle, Me.ShapeOutlineStyle, Me.Angle, Me.LineDashStyle, Me.LineDashCap)
                DesVectObj.xCenter = Me.xCenter
                DesVectObj.yCenter = Me.yCenter
                DesVectObj.x1 = Me.x1
                DesVectObj.y1 = Me.y1
                DesVectObj.x2 = Me.x2
                DesVectObj.y2 = Me.y2

                ' The high-quality path string is copied after creation so that it replaces
                ' whatever CreateVShape left in the destination.
                DesVectObj.ShapeHQGdiPPathStr = Me.ShapeHQGdiPPathStr


            Case SelectionObjectType.type_RegularText
                DesVectObj.CreateVRftText(CLng(Me.Width), CLng(Me.Height), Me.RtfText, Me.AntiAlias, Me.Density, Me.Feather, Me.FillOpacity, Me.FillStyle, Me.Angle)
                DesVectObj.NegativeText = Me.NegativeText
                DesVectObj.xCenter = Me.xCenter
                DesVectObj.yCenter = Me.yCenter
                DesVectObj.x1 = Me.x1
                DesVectObj.y1 = Me.y1
                DesVectObj.x2 = Me.x2
                DesVectObj.y2 = Me.y2

            Case SelectionObjectType.type_TextOverPath
                DesVectObj.CreatevTextOverPath(CLng(Me.Width), CLng(Me.Height), Me.TextPath, Me.AntiAlias, Me.Density, Me.Feather, Me.FillOpacity, Me.FillStyle, Me.Angle)
                DesVectObj.NegativeText = Me.NegativeText
                DesVectObj.xCenter = Me.xCenter
                DesVectObj.yCenter = Me.yCenter
                DesVectObj.x1 = Me.x1
                DesVectObj.y1 = Me.y1
                DesVectObj.x2 = Me.x2
                DesVectObj.y2 = Me.y2

                ' The text-over-path layout values (angles, direction, start point, path length,
                ' spacing, inset and tension) are not passed to CreatevTextOverPath, so they are
                ' copied one by one here.
                DesVectObj.AngleFollowPath = Me.AngleFollowPath
                DesVectObj.ReversePath = Me.ReversePath
                DesVectObj.BaseAngle = Me.BaseAngle
                DesVectObj.AngleIncrement = Me.AngleIncrement
                DesVectObj.StartPointPre = Me.StartPointPre
                DesVectObj.TextPathLengthPre = Me.TextPathLengthPre
                DesVectObj.AutoPathLength = Me.AutoPathLength
                DesVectObj.AutoPathLenCharsDensity = Me.AutoPathLenCharsDensity
                DesVectObj.AutoPathLenFixedSpace = Me.AutoPathLenFixedSpace

                DesVectObj.TextOverPath_Path = Me.TextOverPath_Path
                DesVectObj.FontTextOverPath = Me.FontTextOverPath
                DesVectObj.PathInsetPre = Me.PathInsetPre
                DesVectObj.PathTensPre = Me.PathTensPre

            Case SelectionObjectType.type_Line
                ' No center or corners are copied for lines, because CreateVLine sets the four
                ' endpoints through the Xl1..Yl2 properties and those setters derive the center.
                DesVectObj.CreateVLine(CLng(Me.Xl1), CLng(Me.Yl1), CLng(Me.Xl2), CLng(Me.Yl2), CLng(Me.LineW), Me.AntiAlias, Me.Density, Me.Feather, Me.SharpFeather, Me.FillOpacity, Me.LineSCap, Me.LineECap, Me.LineDashStyle, Me.LineDashCap, Me.FillStyle)
                DesVectObj.LineGradFlipH = Me.LineGradFlipH
                DesVectObj.LineGradFlipV = Me.LineGradFlipV

            Case SelectionObjectType.type_VectorialBitmap
                ' Antialias and feather are read from the source's vVecBitmap engine, and sharp
                ' feather from the backing field l_SharpFeather, rather than from this object's
                ' own properties.
                DesVectObj.CreateVecBitmap(Me.FillStyle, Me.VectBitmapMaskStyle, Me.Width, Me.Height, Me.vVecBitmap.AntiAlias, Me.vVecBitmap.Feather, Me.l_SharpFeather)
                DesVectObj.xCenter = Me.xCenter
                DesVectObj.yCenter = Me.yCenter
                DesVectObj.x1 = Me.x1
                DesVectObj.y1 = Me.y1
                DesVectObj.x2 = Me.x2
                DesVectObj.y2 = Me.y2

            Case SelectionObjectType.type_VectorialCurve
                ' ClosedCurve picks the builder. Only the closed form also receives
                ' ShapeOutlineStyle, which CreateVClosedCurve uses as its second style.
                If Me.ClosedCurve = True Then 'Closed curve
                    DesVectObj.CreateVClosedCurve(Me.CurveObjPointsString, Me.Width, Me.Height, CLng(Me.LineW), Me.AntiAlias, Me.Density, Me.Feather, Me.SharpFeather, Me.FillOpacity, Me.LineSCap, Me.LineECap, Me.LineDashStyle, Me.LineDashCap, Me.FillStyle, Me.ShapeOutlineStyle)
                Else 'Regular curve
                    DesVectObj.CreateVRegularCurve(Me.CurveObjPointsString, Me.Width, Me.Height, CLng(Me.LineW), Me.AntiAlias, Me.Density, Me.Feather, Me.SharpFeather, Me.FillOpacity, Me.LineSCap, Me.LineECap, Me.LineDashStyle, Me.LineDashCap, Me.FillStyle)
                End If
                DesVectObj.xCenter = Me.xCenter
                DesVectObj.yCenter = Me.yCenter
                DesVectObj.x1 = Me.x1
                DesVectObj.y1 = Me.y1
                DesVectObj.x2 = Me.x2
                DesVectObj.y2 = Me.y2

                ' Tension, join mode and the active point index are not builder parameters, so
                ' they are copied after the curve exists.
                DesVectObj.CurveTensValue = Me.CurveTensValue
                DesVectObj.LineJoinMode = Me.LineJoinMode
                DesVectObj.ActiveCurvePointIndex = Me.ActiveCurvePointIndex
        End Select

        ' Everything from here to the end runs for every object type, after the type-specific
        ' rebuild.
        DesVectObj.ShapeDrawStyle = Me.ShapeDrawStyle

        DesVectObj.AutoStyleByMouseButton = Me.AutoStyleByMouseButton
        DesVectObj.AutoStyleButtonIndex = Me.AutoStyleButtonIndex
        DesVectObj.AutoStyleMode = Me.AutoStyleMode
        DesVectObj.l_AutoStyleLeftColor = Me.l_AutoStyleLeftColor
        DesVectObj.l_AutoStyleRightColor = Me.l_AutoStyleRightColor

        DesVectObj.SharpFeather = Me.SharpFeather

        DesVectObj.ObjectName = Me.ObjectName
        DesVectObj.ObjectDescription = Me.ObjectDescription
        DesVectObj.ObjectCommets = Me.ObjectCommets
        DesVectObj.ObjectCopyrights = Me.ObjectCopyrights
        DesVectObj.ObjectAuthor = Me.ObjectAuthor
        DesVectObj.ObjectNotes1 = Me.ObjectNotes1
        DesVectObj.ObjectNotes2 = Me.ObjectNotes2
        DesVectObj.ObjectNotes3 = Me.ObjectNotes3

        DesVectObj.HTML_Attr_ALT = Me.HTML_Attr_ALT
        DesVectObj.HTML_Attr_LinkToURL = Me.HTML_Attr_LinkToURL
        DesVectObj.HTML_Attr_ID = Me.HTML_Attr_ID
        DesVectObj.HTML_Attr_Style = Me.HTML_Attr_Style
        DesVectObj.HTML_Attr_Class = Me.HTML_Attr_Class
        DesVectObj.HTML_Action_OnMouseOver = Me.HTML_Action_OnMouseOver
        DesVectObj.HTML_Attr_OnMouseOver = Me.HTML_Attr_OnMouseOver
        DesVectObj.HTML_Attr_OnClick = Me.HTML_Attr_OnClick
        DesVectObj.HTML_Attr_OnMouseOut = Me.HTML_Attr_OnMouseOut
        DesVectObj.HTML_Attr_OnMouseUp = Me.HTML_Attr_OnMouseUp
        DesVectObj.HTML_Action_OnMouseDown = Me.HTML_Action_OnMouseDown
        DesVectObj.HTML_Attr_OnMouseDown = Me.HTML_Attr_OnMouseDown
        DesVectObj.HTML_Attr_OtherObjAttrs = Me.HTML_Attr_OtherObjAttrs

        DesVectObj.PrevBGclr1 = Me.PrevBGclr1
        DesVectObj.PrevBGclr2 = Me.PrevBGclr2

        DesVectObj.Visible = Me.Visible
        DesVectObj.BlendMode = Me.BlendMode
        DesVectObj.EffectsSecurityBorder = Me.EffectsSecurityBorder
        DesVectObj.Buffered = Me.Buffered
        DesVectObj.BufferMemory = Me.BufferMemory

        'Copies Key values
        If CloneObjectKEY = True Then
            ' When CloneObjectKEY is False, the destination keeps whatever key it already had.
            DesVectObj.ObjectKEY = Me.ObjectKEY
        End If

        If CloneObjectGroupKEY = True Then
            ' The group id is written to the backing field l_RelatedGroupClassID instead of
            ' through a property.
            DesVectObj.l_RelatedGroupClassID = Me.RelatedGroupClassID
        End If

        'Copies mem-buffers
        If IsFileExist(Me.ObjectMemory_Pic_BufferFileName()) = True Then FileCopy(Me.ObjectMemory_Pic_BufferFileName(), DesVectObj.ObjectMemory_Pic_BufferFileName())
        ' Each disk buffer is copied only when the source file exists. The target name comes from
        ' the destination's own naming method, so the two objects keep separate files.
        If IsFileExist(Me.ObjectMemory_Msk_BufferFileName()) = True Then FileCopy(Me.ObjectMemory_Msk_BufferFileName(), DesVectObj.ObjectMemory_Msk_BufferFileName())

        ' The in-memory picture and mask buffers are copied only when all of these hold: the
        ' destination is set to Always_Buffer or Auto_Buffer, the source reports buffers
        ' available, and CloneBitmapBuffers is True.
        If ((DesVectObj.Buffered = vObjBufferConsts.Always_Buffer) Or (DesVectObj.Buffered = vObjBufferConsts.Auto_Buffer)) And Me.BuffersAvailable = True Then
            If CloneBitmapBuffers = True Then
                DesVectObj.SetPicAndMskBuffersFromHDib(Me.hDC_PicBfr, Me.hDC_PicMsk)
            End If
        End If


        If CloneEffectsClass = True Then
            ' The source effects are cloned onto the destination's VObjEffects only when
            ' CloneEffectsClass is True.
            Me.VObjEffects.CloneTo(DesVectObj.VObjEffects, True)
        End If

        If (Me.CaptionAttachedVObj IsNot Nothing) Then
            ' A caption is first created on the destination and then filled by a recursive
            ' CloneTo. That call copies the group key and effects but not the bitmap buffers or
            ' the object key.
            DesVectObj.AttachCaptionVObj(True)
            Me.CaptionAttachedVObj.CloneTo(DesVectObj.CaptionAttachedVObj, False, False, True, True)
        End If
        DesVectObj.LinkVObjToStylePicker = Me.LinkVObjToStylePicker

        DesVectObj.RenderAlphaMaskTiming = Me.RenderAlphaMaskTiming
        DesVectObj.RenderClipingsTiming = Me.RenderClipingsTiming

        ' LineJoinMode and ClosedCurve are copied again for every type, so a non-curve destination
        ' also ends up with the source's values.
        DesVectObj.LineJoinMode = Me.LineJoinMode
        DesVectObj.ClosedCurve = Me.ClosedCurve
        DesVectObj.ExtraMargins = Me.ExtraMargins

        ' Border clipping and background style are cloned through their own helpers instead of
        ' being assigned.
        Me.BorderClipings.Clone(DesVectObj.BorderClipings)
        Me.BackStyle.CloneStyleTo(DesVectObj.BackStyle)

        DesVectObj.ObjectLock = Me.ObjectLock
        DesVectObj.MaskLockMode = Me.MaskLockMode

        ' The alpha-mask flags are written straight to the backing fields. The mask style is
        ' cloned only when the source has one.
        DesVectObj.l_ObjectHaveAlphaMask = Me.ObjectHaveAlphaMask
        DesVectObj.l_ObjectAlphaMaskEnabled = Me.ObjectAlphaMaskEnabled
        If Me.AlphaMaskStyle IsNot Nothing Then Me.AlphaMaskStyle.CloneStyleTo(DesVectObj.AlphaMaskStyle)
        ' Each thumbnail is copied with Bitmap.Clone, so the two objects hold separate Bitmap
        ' instances. When the source thumbnail is Nothing, the destination keeps its own.
        If Me.PreviewImageThumb IsNot Nothing Then DesVectObj.PreviewImageThumb = CType(Me.PreviewImageThumb.Clone, Global.System.Drawing.Bitmap)
        If Me.PreviewAlphaMaskThumb IsNot Nothing Then DesVectObj.PreviewAlphaMaskThumb = CType(Me.PreviewAlphaMaskThumb.Clone, Global.System.Drawing.Bitmap)

        DesVectObj.Tag1 = Me.Tag1
        DesVectObj.Tag2 = Me.Tag2
        DesVectObj.Tag3 = Me.Tag3
    End Sub

    ''' <summary>
    ''' The setter always stores the value in l_ShapeLibrary and forwards it to vShape only when a
    ''' shape engine exists.
    ''' </summary>
    Property ShapeLibrary() As pathType
        Get
            Return l_ShapeLibrary
        End Get
        Set(ByVal Value As pathType)
            l_ShapeLibrary = Value
            If vShape IsNot Nothing Then vShape.ShapeLibrary = l_ShapeLibrary
        End Set
    End Property

    ''' <summary>
    ''' Works like ShapeLibrary: the id is kept in l_ShapeID even when vShape is Nothing, and passed
    ''' on to the engine when there is one.
    ''' </summary>
    Property ShapeID() As Long
        Get
            Return l_ShapeID
        End Get
        Set(ByVal Value As Long)
            l_ShapeID = Value
            If vShape IsNot Nothing Then vShape.ShapeID = l_ShapeID
        End Set
    End Property

    '====================================================================================================
    'VECTORIAL CURVE OBJECT:
    '====================================================================================================

    ''' <summary>
    ''' Choose the type of curve you whish to create: closed/opened on the CurveObjPointsString variable
    ''' </summary>
    Sub CreateVRegularCurve(Optional ByVal CurveObjPointsString As String = "",
                            Optional ByVal CurveBlockWi As Double = 100, Optional ByVal CurveBlockHe As Double = 100,
                            Optional ByVal CurveW As Long = 10, Optional ByVal AntiAlias As Long = 1, Optional ByVal Density As Long = 100,
                            Optional ByVal Feather As Long = 0, Optional ByVal SharpFeather As Long = 0, Optional ByVal FillOpacity As Long = 100,
                            Optional ByVal CurveSCap As LineCap = LineCap.Flat, Optional ByVal CurveECap As LineCap = LineCap.Flat,
                            Optional ByVal CurveDashStyle As DashStyle = DashStyle.Solid, Optional ByVal CurveDashCap As DashCap = DashCap.Flat, _
                            Optional ByRef lCurveFillStyle As Cls2010Styles = Nothing)

        'Creates a New VectorialCurve object
        ResetObject() 'Initializes all the variables

        'Object type and object engine
        ObjectType = SelectionObjectType.type_VectorialCurve 'Object Type

        ' The engine must exist and ObjectType must be set before the property assignments below.
        ' Otherwise the curve setters (LineW, LineSCap and others) would find no vCurve and drop
        ' the values.
        vCurve = New Cls2010CurveVectorialObj 'New CurveVectorialObj object

        'Object properties and variables
        Me.Width = CurveBlockWi
        ' Width and Height are stored as given (100 by 100 by default), with no rounding here.
        Me.Height = CurveBlockHe
        Me.CurveObjPointsString = CurveObjPointsString
        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.SharpFeather = SharpFeather
        Me.FillOpacity = FillOpacity

        Me.LineW = CurveW
        Me.LineSCap = CurveSCap
        Me.LineECap = CurveECap
        Me.LineDashStyle = CurveDashStyle
        Me.LineDashCap = CurveDashCap

        ' A missing fill style is replaced by a new default Cls2010Styles(True). Because the
        ' parameter is ByRef, the caller's variable receives that new object.
        If lCurveFillStyle Is Nothing Then lCurveFillStyle = New Cls2010Styles(True)
        ' The style is copied into the engine's CurveFillStyle, so later changes to the caller's
        ' style object do not reach the curve.
        lCurveFillStyle.CloneStyleTo(Me.vCurve.CurveFillStyle)
        ' AndAlso checks the enabled flag first and reads the buffer only if the flag is set. The
        ' buffer's effects are copied only when the flag is on and a buffer exists.
        If (lCurveFillStyle.PosStyle_RelatedEffectsBuffer_Enabled = True) AndAlso (lCurveFillStyle.PosStyle_RelatedEffectsBuffer IsNot Nothing) Then lCurveFillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(Me.VObjEffects, True)
        ' FillStyle is set from the engine's copy, not from the caller's style object.
        Me.FillStyle = vCurve.CurveFillStyle

    End Sub

    ''' <summary>
    ''' Choose the type of curve you whish to create: closed/opened on the CurveObjPointsString variable
    ''' </summary>
    Sub CreateVClosedCurve(Optional ByVal CurveObjPointsString As String = "",
                           Optional ByVal CurveBlockWi As Double = 100, Optional ByVal CurveBlockHe As Double = 100,
                           Optional ByVal CurveW As Long = 10, Optional ByVal AntiAlias As Long = 1, Optional ByVal Density As Long = 100,
                           Optional ByVal Feather As Long = 0, Optional ByVal SharpFeather As Long = 0, Optional ByVal FillOpacity As Long = 100,
                           Optional ByVal CurveSCap As LineCap = LineCap.Flat, Optional ByVal CurveECap As LineCap = LineCap.Flat,
                           Optional ByVal CurveDashStyle As DashStyle = DashStyle.Solid, Optional ByVal CurveDashCap As DashCap = DashCap.Flat, _
                           Optional ByRef lCurveFillStyle As Cls2010Styles = Nothing, _
                           Optional ByRef lCurveOutlineStyle As Cls2010Styles = Nothing)

        ResetObject() 'Initializes all the variables

        'Object type and object engine
        ObjectType = SelectionObjectType.type_VectorialCurve  'Object Type

        vCurve = New Cls2010CurveVectorialObj 'New CurveVectorialObj object
        ' ClosedCurve is set before the properties, so the closed state is in place while the rest
        ' of the setup runs.
        ClosedCurve = True

        'Object properties and variables
        Me.Width = CurveBlockWi
        Me.Height = CurveBlockHe
        Me.CurveObjPointsString = CurveObjPointsString
        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.SharpFeather = SharpFeather
        Me.FillOpacity = FillOpacity
        Me.LineW = CurveW
        Me.LineSCap = CurveSCap
        Me.LineECap = CurveECap
        Me.LineDashStyle = CurveDashStyle
        Me.LineDashCap = CurveDashCap

        ' Both styles get defaults when missing. As ByRef parameters, the caller's variables
        ' receive the new objects.
        If lCurveFillStyle Is Nothing Then lCurveFillStyle = New Cls2010Styles(True)
        If lCurveOutlineStyle Is Nothing Then lCurveOutlineStyle = New Cls2010Styles(True)

        ' The fill style's effects buffer wins over the outline's. When either one has an enabled,
        ' non-null buffer, that single style feeds both the closed-path fill and the outline, and
        ' its effects go to VObjEffects. Here And evaluates both sides, unlike AndAlso.
        If (lCurveFillStyle.PosStyle_RelatedEffectsBuffer_Enabled And lCurveFillStyle.PosStyle_RelatedEffectsBuffer IsNot Nothing) Then
            lCurveFillStyle.CloneStyleTo(vCurve.CurveClosedPathFillStyle)
            lCurveFillStyle.CloneStyleTo(vCurve.CurveFillStyle)
            lCurveFillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(VObjEffects, True)

        ElseIf (lCurveOutlineStyle.PosStyle_RelatedEffectsBuffer_Enabled And lCurveOutlineStyle.PosStyle_RelatedEffectsBuffer IsNot Nothing) Then
            lCurveOutlineStyle.CloneStyleTo(vCurve.CurveClosedPathFillStyle)
            lCurveOutlineStyle.CloneStyleTo(vCurve.CurveFillStyle)
            lCurveOutlineStyle.PosStyle_RelatedEffectsBuffer.CloneTo(VObjEffects, True)

        Else
            ' With no effects buffer on either style, the fill goes to the closed-path fill and
            ' the outline goes to CurveFillStyle, and no effects are copied.
            lCurveFillStyle.CloneStyleTo(vCurve.CurveClosedPathFillStyle)
            lCurveOutlineStyle.CloneStyleTo(vCurve.CurveFillStyle)
        End If

        ' For a closed curve, CurveClosedPathFillStyle supplies FillStyle and CurveFillStyle
        ' supplies ShapeOutlineStyle. So CurveFillStyle acts as the outline here, while for an
        ' open curve it acts as the fill.
        Me.FillStyle = vCurve.CurveClosedPathFillStyle
        Me.ShapeOutlineStyle = vCurve.CurveFillStyle
    End Sub

    ''' <summary>
    ''' First click to create the PolygonBased Curve
    ''' </summary>
    Sub CreateVPolygonBasedClosedCurve(Optional ByVal PolygonCornersCount As Integer = 6,
                                       Optional ByVal CurveBlockWi As Double = 100, Optional ByVal CurveBlockHe As Double = 100,
                                       Optional ByVal CurveW As Long = 10, Optional ByVal AntiAlias As Long = 1, Optional ByVal Density As Long = 100,
                                       Optional ByVal Feather As Long = 0, Optional ByVal SharpFeather As Long = 0, Optional ByVal FillOpacity As Long = 100,
                                       Optional ByVal CurveSCap As LineCap = LineCap.Flat, Optional ByVal CurveECap As LineCap = LineCap.Flat,
                                       Optional ByVal CurveDashStyle As DashStyle = DashStyle.Solid, Optional ByVal CurveDashCap As DashCap = DashCap.Flat, _
                                       Optional ByRef lCurveFillStyle As Cls2010Styles = Nothing)

        ResetObject() 'Initializes all the variables

        'Object type and object engine
        Me.ObjectType = SelectionObjectType.type_VectorialCurve 'Object Type

        ' As in the other builders, the engine is created before the setters run so that they have
        ' a target.
        Me.vCurve = New Cls2010CurveVectorialObj 'New CurveVectorialObj object

        'Object properties and variables
        Me.Width = CurveBlockWi
        Me.Height = CurveBlockHe
        Me.CurveObjPointsString = CurveObjPointsString
        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.SharpFeather = SharpFeather
        Me.FillOpacity = FillOpacity
        Me.LineW = CurveW
        Me.LineSCap = CurveSCap
        Me.LineECap = CurveECap
        Me.LineDashStyle = CurveDashStyle
        Me.LineDashCap = CurveDashCap

        ' The polygon points are produced by the engine from PolygonCornersCount (6 by default)
        ' after the size and pen settings have been applied.
        vCurve.CreatePolydonBasedClosedCurve(PolygonCornersCount)

        ' A missing style gets the same default and ByRef handling as in CreateVRegularCurve.
        If lCurveFillStyle Is Nothing Then lCurveFillStyle = New Cls2010Styles(True)
        lCurveFillStyle.CloneStyleTo(vCurve.CurveFillStyle)
        If (lCurveFillStyle.PosStyle_RelatedEffectsBuffer_Enabled = True) AndAlso (lCurveFillStyle.PosStyle_RelatedEffectsBuffer IsNot Nothing) Then lCurveFillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(Me.VObjEffects, True)
        Me.FillStyle = vCurve.CurveFillStyle
    End Sub

    '====================================================================================================
    'VECTORIAL LINE OBJECT:
    '====================================================================================================
    ''' <summary>
    ''' Create a New VectorialLine Object
    ''' </summary>
    Sub CreateVLine(Optional ByVal Xl1 As Long = 0, Optional ByVal Yl1 As Long = 0,
                    Optional ByVal Xl2 As Long = 200, Optional ByVal Yl2 As Long = 0,
                    Optional ByVal LineW As Long = 10, Optional ByVal AntiAlias As Long = 1, Optional ByVal Density As Long = 100,
                    Optional ByVal Feather As Long = 0, Optional ByVal SharpFeather As Long = 0, Optional ByVal FillOpacity As Long = 100,
                    Optional ByVal LineSCap As LineCap = LineCap.Flat, Optional ByVal LineECap As LineCap = LineCap.Flat,
                    Optional ByVal LineDashStyle As DashStyle = DashStyle.Solid, Optional ByVal LineDashCap As DashCap = DashCap.Flat, _
                    Optional ByRef lLineFillStyle As Cls2010Styles = Nothing)

        'Creates a New VectorialLine object
        ResetObject() 'Initializes all the variables

        'Object type and object engine
        ObjectType = SelectionObjectType.type_Line 'Object Type

        ' vLine must exist and ObjectType must be type_Line before the endpoint and pen setters
        ' run, because every line setter checks both.
        vLine = New Cls2010LineVectorialObj 'New LineVectorialObject object

        'Object properties and variables
        Me.AntiAlias = AntiAlias
        Me.Density = Density
        Me.Feather = Feather
        Me.SharpFeather = SharpFeather
        Me.FillOpacity = FillOpacity

        ' Each endpoint setter recomputes the center from the engine's current values. After all
        ' four are set, the center is the midpoint; with the defaults (0,0)-(200,0) it is (100,0).
        Me.Xl1 = Xl1
        Me.Yl1 = Yl1
        Me.Xl2 = Xl2
        Me.Yl2 = Yl2

        Me.LineW = LineW
        Me.LineSCap = LineSCap
        Me.LineECap = LineECap
        Me.LineDashStyle = LineDashStyle
        Me.LineDashCap = LineDashCap

        ' A missing line style gets a new default, which the caller's ByRef variable receives.
        If lLineFillStyle Is Nothing Then lLineFillStyle = New Cls2010Styles(True)
        lLineFillStyle.CloneStyleTo(Me.vLine.LineFillStyle)
        ' The style's effects buffer is cloned into VObjEffects only when it is enabled and
        ' present.
        If (lLineFillStyle.PosStyle_RelatedEffectsBuffer_Enabled = True) AndAlso (lLineFillStyle.PosStyle_RelatedEffectsBuffer IsNot Nothing) Then lLineFillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(Me.VObjEffects, True)
        Me.FillStyle = vLine.LineFillStyle
    End Sub

    ''' <summary>
    ''' For a non-line object, or with no line engine, the getter reaches End Get without a Return
    ''' and yields the Double default, 0.
    ''' </summary>
    Property Xl1() As Double

        Get
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then
                Return vLine.Xl1
            End If
        End Get
        Set(ByVal Value As Double)
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then
                vLine.Xl1 = Value
                ' The setter stores the value in the engine, then moves the cached x center to the
                ' midpoint. For example, with Xl1 set to 50 and Xl2 at 250, the center is 50 +
                ' (250 - 50) / 2 = 150.
                l_xCenter = vLine.Xl1 + (vLine.Xl2 - vLine.Xl1) / 2
            End If

        End Set
    End Property

    Property Yl1() As Double

        Get
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then
                Return vLine.Yl1
            End If
        End Get
        Set(ByVal Value As Double)
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then
                vLine.Yl1 = Value
                ' The y center is the vertical midpoint. For example, Yl1 = 10 and Yl2 = 30 give
                ' 10 + 20 / 2 = 20.
                l_yCenter = vLine.Yl1 + (vLine.Yl2 - vLine.Yl1) / 2
            End If
        End Set
    End Property

    Property Xl2() As Double

        Get
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then
                Return vLine.Xl2
            End If
        End Get
        Set(ByVal Value As Double)
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then
                vLine.Xl2 = Value
                ' Changing either end moves the same x center, so the center follows whichever
                ' endpoint was set last.
                l_xCenter = vLine.Xl1 + (vLine.Xl2 - vLine.Xl1) / 2
            End If
        End Set
    End Property

    Property Yl2() As Double

        Get
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then
                Return vLine.Yl2
            End If
        End Get
        Set(ByVal Value As Double)
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then
                vLine.Yl2 = Value
                ' This uses the same midpoint rule as Yl1. The setter does nothing for non-line
                ' objects.
                l_yCenter = vLine.Yl1 + (vLine.Yl2 - vLine.Yl1) / 2
            End If
        End Set
    End Property

    ''' <summary>
    ''' The width is forwarded to the line engine or to the curve's CurveLineW, depending on
    ''' ObjectType. For any other type the getter returns 0 and the setter does nothing.
    ''' </summary>
    Property LineW() As Double

        Get
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then  'Vectorial Line
                Return vLine.LineW
            End If
            If ObjectType = SelectionObjectType.type_VectorialCurve And vCurve IsNot Nothing Then  'Vectorial Curve
                Return vCurve.CurveLineW
            End If
        End Get
        Set(ByVal Value As Double)
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then  'Vectorial Line
                vLine.LineW = Value
            End If
            If ObjectType = SelectionObjectType.type_VectorialCurve And vCurve IsNot Nothing Then  'Vectorial Curve
                vCurve.CurveLineW = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The length is defined only for line objects; any other object reads 0.
    ''' </summary>
    Property LineLength() As Double

        Get
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then
                Return vLine.LineLength
            End If
        End Get
        Set(ByVal Value As Double)
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then
                ' The engine adjusts its endpoints to the new length. Passing the engine's
                ' endpoints back through the Xl1..Yl2 setters recomputes l_xCenter and l_yCenter
                ' from them.
                vLine.LineLength = Value
                Xl1 = vLine.Xl1
                Yl1 = vLine.Yl1
                Xl2 = vLine.Xl2
                Yl2 = vLine.Yl2
            End If
        End Set

    End Property

    ''' <summary>
    ''' The start cap goes to vLine.LineSCap for lines and to vCurve.CurveSCap for curves. For other
    ''' types the getter returns the enum's zero value, and a set is ignored.
    ''' </summary>
    Property LineSCap() As Drawing2D.LineCap

        Get
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then  'Vectorial Line
                Return vLine.LineSCap
            End If
            If ObjectType = SelectionObjectType.type_VectorialCurve And vCurve IsNot Nothing Then  'Vectorial Curve
                Return vCurve.CurveSCap
            End If
        End Get
        Set(ByVal Value As Drawing2D.LineCap)
            If ObjectType = SelectionObjectType.type_Line And vLine IsNot Nothing Then  'Vectorial Line
                vLine.LineSCap = Value
            End If
            If ObjectType = SelectionObjectType.type_VectorialCurve And vCurve IsNot Nothing Then  'Vectorial Curve
                vCurve.CurveSCap = Value
            End If

        End Set
    End Property

End Class
