' Applies property and effect changes to vectorial objects on the imaging control: line, curve and
' shape styling, plus toggling and configuring effects such as shadows. Most operations come in
' layers: a public entry point, often wrapped in an action command, iterates the selected objects
' with GetNextSelectedObject, or falls back to the active frame object when nothing is selected,
' and calls a per-object overload. The per-object overload changes fields, re-renders the object's
' inner buffers and optionally repaints. The batch layer suppresses per-object repaint, merges
' each object's screen rectangle into one union, repaints once, and brackets the change with two
' AddActionToHistory calls, one before and one after.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public Class CtlPPPImager
Inherits System.Windows.Forms.UserControl

#Region "Set properties(Line,shape and curves)"
    ''' <summary>
    ''' Batch entry for a common property change driven by an action command. Each selected object
    ''' goes through the per-object overload with refresh off, and their screen rectangles are
    ''' merged, so the view is repainted once for the whole selection rather than once per object.
    ''' With no selection, only PPPImgActiveFrame_ActiveObject is changed, and the caller's
    ''' RefreshView is passed through so that overload repaints itself. The result is True on every
    ''' path.
    ''' </summary>
    Public Function SetObjectCommonProperties(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_RelatedObjectIndex As Integer = 0
        Dim l_Vobj As Cls2010VectorialObject

        ' The flag marks whether the union already has a first rectangle. The first object's
        ' rectangle is taken as is, because there is nothing yet to merge it with.
        Dim l_FullRefreshRect_IsSet As Boolean = False
        Dim l_FullRefreshRect As Rectangle
        Dim l_Object_Refresh_Rect As Rectangle

        Dim PropertyToChange As VObj_BlendMode = l_ActionCommand.PropertyChangeType
        Dim NewPropertyValue As VObj_BlendMode = l_ActionCommand.PropertyChangeParms


        ' This history call runs before any object changes and carries no command. The matching
        ' call at the end, after the changes, stores the command itself.
        If AddChangeToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Object Property Change", Nothing, False)

        'SET PROPERTY
        If ObjectSelected = True Then

            'process every selected object
            Do While Me.GetNextSelectedObject(l_RelatedObjectIndex, l_Vobj) = True

                Call SetObjectCommonProperties(l_Vobj, PropertyToChange, NewPropertyValue, False)


                'calculate refresh rect
                If l_FullRefreshRect_IsSet = False Then
                    l_FullRefreshRect_IsSet = True
                    l_FullRefreshRect = l_Vobj.Get_bmScreenRect
                Else
                    l_Object_Refresh_Rect = l_Vobj.Get_bmScreenRect
                    ' Rectangles are widened by AdditionalFrameBorderToRefresh as they are merged.
                    ' For example, objects at X 10 to 50 and X 40 to 120 give one region spanning
                    ' X 10 to 120 plus the border.
                    l_FullRefreshRect = GetTotalRect(l_FullRefreshRect, l_Object_Refresh_Rect, AdditionalFrameBorderToRefresh)
                End If
            Loop

            'call refresh?
            If RefreshView = True Then
                ' In full refresh mode the whole view is redrawn and the merged rectangle goes
                ' unused.
                If l_CommonActionsFullViewRefreshMode Then
                    Call RefresfALLViewRect(False, True, False, 1)
                Else
                    'partial renfresh? 
                    'can we?!!!
                    If (Me.PicImgV.Image Is Nothing) = False Then Call PicImgV.Image.Dispose()
                    ' The displayed image is disposed and detached before a fresh clone of
                    ' PicImgV_Image_Buffer is assigned. Without the Dispose, each change would
                    ' leave the previous bitmap's GDI memory allocated until finalization. Setting
                    ' it to Nothing first keeps the control from holding the disposed image.
                    Me.PicImgV.Image = Nothing

                    Me.PicImgV.Image = Me.PicImgV_Image_Buffer.Clone

                    ' Only the merged region, clipped to the visible view, is repainted onto the
                    ' fresh copy of the buffer.
                    Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_FullRefreshRect), False, 0)
                End If
            End If
        Else
            'only Active FRAME OBJECT any TYPE(probably text frame/Picture/vectorial) 
            Call SetObjectCommonProperties(PPPImgActiveFrame_ActiveObject, PropertyToChange, NewPropertyValue, RefreshView)
        End If
        '//////


        'ADD CHANGE TO HISTORY
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Object Property Change", l_ActionCommand, False)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Per-object line change. Lines and vectorial curves accept every line property. Shapes accept
    ''' only thickness, combined dash style and cap, and closed curve draw style. Any other object
    ''' type, or a shape with another property, is left untouched and nothing is rendered or
    ''' repainted.
    ''' </summary>
    Public Sub SetObjectLineProperties(ByRef l_Vobj As Cls2010VectorialObject, ByVal PropertyToChange As LineObjectProperyName, ByVal NewPropertyValue As Long, Optional ByVal RefreshView As Boolean = True)

        If l_Vobj.ObjectType = SelectionObjectType.type_Line Or _
           l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve OrElse _
           (l_Vobj.ObjectType = SelectionObjectType.type_Shape And _
           (PropertyToChange = LineObjectProperyName.LineThickness Or _
            PropertyToChange = LineObjectProperyName.LineBOTHDashStyleAndCap Or _
            PropertyToChange = LineObjectProperyName.LineClosedCurveDrawStyle)) Then


            ' The screen rectangle is captured before the change so the repaint covers the old
            ' extent as well as the new one. For example, if thickness drops from 10 to 2, the
            ' pixels under the old, wider stroke must still be redrawn.
            Dim l_Rect1 As Rectangle = l_Vobj.Get_bmScreenRect

            Select Case PropertyToChange
                Case LineObjectProperyName.LineThickness
                    ' Shapes keep their stroke width in ShapeOutlineW, while lines and curves use
                    ' LineW. One thickness request therefore reaches the right field for either
                    ' kind of object.
                    If l_Vobj.ObjectType = SelectionObjectType.type_Shape Then
                        l_Vobj.ShapeOutlineW = NewPropertyValue
                    Else
                        l_Vobj.LineW = NewPropertyValue
                    End If

                    ' Only a thickness change refreshes the active object's text.
                    Call RefreshActiveObjectText(l_Vobj, "Selected Object(s)", False, Nothing, Nothing, Nothing)

                Case LineObjectProperyName.LineStartCap
                    l_Vobj.LineSCap = NewPropertyValue

                Case LineObjectProperyName.LineEndCap
                    l_Vobj.LineECap = NewPropertyValue

                Case LineObjectProperyName.LineDashStyle
                    l_Vobj.LineDashStyle = NewPropertyValue

                Case LineObjectProperyName.LineDashCap
                    l_Vobj.LineDashCap = NewPropertyValue

                Case LineObjectProperyName.LineBOTHDashStyleAndCap
                    l_Vobj.LineBOTHDashStyleAndCap = NewPropertyValue

                Case LineObjectProperyName.LineAntiAliasOFF
                    l_Vobj.AntiAlias = 0

                Case LineObjectProperyName.LineAntiAliasON
                    l_Vobj.AntiAlias = 1

                ' Adding or removing a control point only changes the count on curves. A line that
                ' reaches this case is left unchanged but is still re-rendered below.
                Case LineObjectProperyName.LineCurveAddControlPoint
                    If l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve Then
                        l_Vobj.CurvePointsCount = l_Vobj.CurvePointsCount + 1
                    End If

                Case LineObjectProperyName.LineCurveRemoveControlPoint
                    If l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve Then
                        l_Vobj.CurvePointsCount = l_Vobj.CurvePointsCount - 1
                    End If

                Case LineObjectProperyName.LineCurveTensValue
                    If l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve Then
                        l_Vobj.CurveTensValue = NewPropertyValue
                    End If

                Case LineObjectProperyName.LineJoinMode
                    If l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve Then
                        l_Vobj.LineJoinMode = NewPropertyValue
                    End If

                Case LineObjectProperyName.LineClosedCurveDrawStyle
                    ' The draw style applies to a curve only when it is closed. Shapes always
                    ' accept it, so an open curve ignores this property.
                    If (l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve And l_Vobj.ClosedCurve = True) Or _
                       l_Vobj.ObjectType = SelectionObjectType.type_Shape Then
                        l_Vobj.ShapeDrawStyle = NewPropertyValue
                    End If


            End Select

            ' Re-rendering the inner buffers is what makes Get_bmScreenRect report the new extent.
            ' That is why the second rectangle is read only after this call.
            Call l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)


            'texture changement to refresh?
            If RefreshView = True Then
                ' The old and new rectangles are merged and clipped to the view, so both the
                ' vacated area and the newly covered area are repainted.
                Dim l_Rect2 As Rectangle = l_Vobj.Get_bmScreenRect
                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(GetTotalRect(l_Rect1, l_Rect2, AdditionalFrameBorderToRefresh)), False, 0)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Convenience entry that packs the property and value into a new change command and runs the
    ''' command-based overload. The CType converts by the enum's numeric value, so each
    ''' LineObjectProperyName value must line up with the matching ObjectPropertyType value. The
    ''' command overload later reads it back as a LineObjectProperyName.
    ''' </summary>
    Public Function SetObjectLineProperties(ByVal PropertyToChange As LineObjectProperyName, ByVal NewPropertyValue As Long, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_Hourglass As New ClsHourGlass

        Dim l_ObjectActionCommand As New ClsChangeObjectPropertiesActionCommand
        ' The value is passed as Long here but read back into an Integer by the command overload.
        ' It must therefore fit the Integer range, or the implicit narrowing raises an overflow.
        l_ObjectActionCommand.SetActionCommand(CType(PropertyToChange, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType), NewPropertyValue)

        'Apply to basic set properties
        SetObjectLineProperties = SetObjectLineProperties(l_ObjectActionCommand, RefreshView, AddChangeToHistory)

        l_ObjectActionCommand = Nothing

    End Function

    ''' <summary>
    ''' Same batch pattern as SetObjectCommonProperties, but for line and curve properties. The
    ''' command passed in is the one recorded in the closing history entry.
    ''' </summary>
    Public Function SetObjectLineProperties(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_RelatedObjectIndex As Integer = 0
        Dim l_Vobj As Cls2010VectorialObject

        Dim l_FullRefreshRect_IsSet As Boolean = False
        Dim l_FullRefreshRect As Rectangle
        Dim l_Object_Refresh_Rect As Rectangle

        Dim PropertyToChange As LineObjectProperyName = l_ActionCommand.PropertyChangeType
        Dim NewPropertyValue As Integer = l_ActionCommand.PropertyChangeParms

        If AddChangeToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Line(s)/Curve Property Change", Nothing, False)

        'SET PROPERTY
        If ObjectSelected = True Then

            'process every selected object
            Do While Me.GetNextSelectedObject(l_RelatedObjectIndex, l_Vobj) = True

                ' Refresh is off per object so the single merged repaint below does the drawing.
                Call SetObjectLineProperties(l_Vobj, PropertyToChange, NewPropertyValue, False)


                'calculate refresh rect
                If l_FullRefreshRect_IsSet = False Then
                    l_FullRefreshRect_IsSet = True
                    l_FullRefreshRect = l_Vobj.Get_bmScreenRect
                Else
                    l_Object_Refresh_Rect = l_Vobj.Get_bmScreenRect
                    l_FullRefreshRect = GetTotalRect(l_FullRefreshRect, l_Object_Refresh_Rect, AdditionalFrameBorderToRefresh)
                End If
            Loop

            'call refresh?
            If RefreshView = True Then
                If l_CommonActionsFullViewRefreshMode Then
                    Call RefresfALLViewRect(False, True, False, 1)
                Else
                    'partial renfresh? 
                    'can we?!!!
                    If (Me.PicImgV.Image Is Nothing) = False Then Call PicImgV.Image.Dispose()
                    Me.PicImgV.Image = Nothing

                    Me.PicImgV.Image = Me.PicImgV_Image_Buffer.Clone

                    Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_FullRefreshRect), False, 0)
                End If
            End If
        Else
            'only Active FRAME OBJECT any TYPE(probably text frame/Picture/vectorial) 

            Call SetObjectLineProperties(PPPImgActiveFrame_ActiveObject, PropertyToChange, NewPropertyValue, RefreshView)

        End If


        'ADD CHANGE TO HISTORY
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Line(s)/Curve Property Change", l_ActionCommand, False)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Curve settings share the line property enum and the line code path. The per-object filter
    ''' and the curve-only checks there decide which curve options take effect.
    ''' </summary>
    Public Function SetObjectCurveProperties(ByVal PropertyToChange As LineObjectProperyName, ByVal NewPropertyValue As Long, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        'all curve properties/options are stored as line properties

        SetObjectCurveProperties = SetObjectLineProperties(PropertyToChange, NewPropertyValue, RefreshView, AddChangeToHistory)

    End Function

    ''' <summary>
    ''' Per-object shape change, mirroring the line filter. Shapes accept every shape property.
    ''' Lines and curves accept only draw style, outline thickness, and combined dash style and cap.
    ''' Anything else is ignored with no render or repaint.
    ''' </summary>
    Public Sub SetObjectShapeProperties(ByRef l_Vobj As Cls2010VectorialObject, ByVal PropertyToChange As ShapeObjectProperyName, ByVal NewPropertyValue1 As Long, ByVal NewPropertyValue2 As Long, Optional ByVal RefreshView As Boolean = True)

        If l_Vobj.ObjectType = SelectionObjectType.type_Shape OrElse _
           ((l_Vobj.ObjectType = SelectionObjectType.type_Line Or l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve) And _
           (PropertyToChange = ShapeObjectProperyName.ShapeDrawStyle Or _
           PropertyToChange = ShapeObjectProperyName.ShapeOutlineThickness Or _
           PropertyToChange = ShapeObjectProperyName.ShapeBOTHDashStyleAndCap)) Then

            'IMAGE REFRESH PARAMETERS CHANGED 
            Dim l_Rect1 As Rectangle = l_Vobj.Get_bmScreenRect

            Select Case PropertyToChange
                ' This is the only property that uses both values: the first selects the library
                ' and the second the shape ID within it.
                Case ShapeObjectProperyName.ShapePathAndLib
                    l_Vobj.ShapeLibrary = NewPropertyValue1
                    l_Vobj.ShapeID = NewPropertyValue2

                Case ShapeObjectProperyName.ShapeDrawStyle
                    l_Vobj.ShapeDrawStyle = NewPropertyValue1

                Case ShapeObjectProperyName.ShapeOutlineThickness
                    ' Outline thickness is routed by object type, the same way as the line
                    ' thickness case. Lines and curves write LineW, and shapes write
                    ' ShapeOutlineW.
                    If l_Vobj.ObjectType = SelectionObjectType.type_Line Or l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve Then
                        l_Vobj.LineW = NewPropertyValue1
                    Else
                        l_Vobj.ShapeOutlineW = NewPropertyValue1
                    End If

                Case ShapeObjectProperyName.ShapeOutlineJoinCornersMode
                    ' Shapes keep their corner join mode in the same LineJoinMode field that
                    ' curves use.
                    l_Vobj.LineJoinMode = NewPropertyValue1

                Case ShapeObjectProperyName.ShapeBOTHDashStyleAndCap
                    l_Vobj.LineBOTHDashStyleAndCap = NewPropertyValue1

                Case ShapeObjectProperyName.ShapeAntiAliasOFF
                    l_Vobj.AntiAlias = 0

                Case ShapeObjectProperyName.ShapeAntiAliasON
                    l_Vobj.AntiAlias = 1
            End Select

            ' The object is re-rendered before the new rectangle is read, so the repaint reflects
            ' the updated extent.
            Call l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)


            'texture changement to refresh?
            If RefreshView = True Then
                Dim l_Rect2 As Rectangle = l_Vobj.Get_bmScreenRect
                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(GetTotalRect(l_Rect1, l_Rect2, AdditionalFrameBorderToRefresh)), False, 0)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Two-value counterpart of the line wrapper. Both values are stored in the command, and the
    ''' second becomes PropertyChangeParms2, which is used only by the path and library change.
    ''' </summary>
    Public Function SetObjectShapeProperties(ByVal PropertyToChange As ShapeObjectProperyName, ByVal NewPropertyValue1 As Long, ByVal NewPropertyValue2 As Long, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_Hourglass As New ClsHourGlass

        Dim l_ObjectActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ObjectActionCommand.SetActionCommand(CType(PropertyToChange, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType), NewPropertyValue1, NewPropertyValue2)

        'Apply to basic set properties
        SetObjectShapeProperties = SetObjectShapeProperties(l_ObjectActionCommand, RefreshView, AddChangeToHistory)

        l_ObjectActionCommand = Nothing
    End Function

    ''' <summary>
    ''' Batch shape change: the same selection loop, merged repaint and before and after history
    ''' pattern as the line and common variants. Both command parameters are passed to every
    ''' selected object.
    ''' </summary>
    Public Function SetObjectShapeProperties(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_RelatedObjectIndex As Integer = 0
        Dim l_Vobj As Cls2010VectorialObject

        Dim l_FullRefreshRect_IsSet As Boolean = False
        Dim l_FullRefreshRect As Rectangle
        Dim l_Object_Refresh_Rect As Rectangle

        Dim PropertyToChange As ShapeObjectProperyName = l_ActionCommand.PropertyChangeType
        Dim NewPropertyValue1 As Integer = l_ActionCommand.PropertyChangeParms
        Dim NewPropertyValue2 As Integer = l_ActionCommand.PropertyChangeParms2

        If AddChangeToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Shape(s) Property Change", Nothing, False)

        'SET PROPERTY
        If ObjectSelected = True Then
            'process every selected object
            Do While Me.GetNextSelectedObject(l_RelatedObjectIndex, l_Vobj) = True

                Call SetObjectShapeProperties(l_Vobj, PropertyToChange, NewPropertyValue1, NewPropertyValue2, False)

                'calculate refresh rect
                If l_FullRefreshRect_IsSet = False Then
                    l_FullRefreshRect_IsSet = True
                    l_FullRefreshRect = l_Vobj.Get_bmScreenRect
                Else
                    l_Object_Refresh_Rect = l_Vobj.Get_bmScreenRect
                    l_FullRefreshRect = GetTotalRect(l_FullRefreshRect, l_Object_Refresh_Rect, AdditionalFrameBorderToRefresh)
                End If
            Loop

            'call refresh?
            If RefreshView = True Then
                If l_CommonActionsFullViewRefreshMode Then
                    Call RefresfALLViewRect(False, True, False, 1)
                Else
                    'partial renfresh? 
                    'can we?!!!
                    If (Me.PicImgV.Image Is Nothing) = False Then Call PicImgV.Image.Dispose()
                    Me.PicImgV.Image = Nothing

                    Me.PicImgV.Image = Me.PicImgV_Image_Buffer.Clone

                    Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_FullRefreshRect), False, 0)

                End If
            End If
        Else
            'only Active FRAME OBJECT any TYPE(probably text frame/Picture/vectorial) 

            Call SetObjectShapeProperties(PPPImgActiveFrame_ActiveObject, PropertyToChange, NewPropertyValue1, NewPropertyValue2, RefreshView)
        End If

        'ADD CHANGE TO HISTORY
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Shape(s) Property Change", l_ActionCommand, False)
        End If

        Return True
    End Function
#End Region

#Region "Vectorial Effects"
    ''' <summary>
    ''' Opens the vectorial effects dialog for one effect type. The preview timer is switched off
    ''' first. A dialog the caller already loaded is reused, otherwise a new one is created. Because
    ''' the styles are ByRef, default styles created here when none were passed become visible to
    ''' the caller afterwards.
    ''' </summary>
    Public Sub ApplyVectorialActionViaUserInterface(ByVal l_EffectType As VectorialEffectTypes, Optional ByRef ForeStyle As Cls2010Styles = Nothing, Optional ByRef BackStyle As Cls2010Styles = Nothing, Optional ByRef l_PreLoadedVecEffectsDlg As DlgVectorialActions = Nothing)
        TimerRtfTextPreview.Enabled = False
        Dim l_VectorialActionDlg As DlgVectorialActions
        ' The local reference is cleared afterwards only for a dialog created here. A preloaded
        ' dialog stays owned by the caller.
        If l_PreLoadedVecEffectsDlg Is Nothing = True Then l_VectorialActionDlg = New DlgVectorialActions Else l_VectorialActionDlg = l_PreLoadedVecEffectsDlg

        If ForeStyle Is Nothing Then ForeStyle = New Cls2010Styles(True)
        If BackStyle Is Nothing Then BackStyle = New Cls2010Styles(True)

        Call l_VectorialActionDlg.HookTo_PPPImageCtl(Me, l_EffectType, ForeStyle, BackStyle)

        If l_PreLoadedVecEffectsDlg Is Nothing = True Then l_VectorialActionDlg = Nothing

        ' After the dialog call returns, listeners are notified and the active object's property
        ' state is refreshed.
        RaiseEvent VectorialEffectsChangedViaUserInterface()
        Call ActiveObject_GotFocus_ChangedPropertiesSet()

    End Sub

    ''' <summary>
    ''' Gives the display name used in history labels. Emboss and PaintEffect have no case here, so
    ''' they fall to "Other Vectorial".
    ''' </summary>
    Public Function GetEffectNameString(ByVal l_EffectType As VectorialEffectTypes) As String
        Select Case l_EffectType
            Case VectorialEffectTypes.ShadowEffect
                Return "Shadow"

            Case VectorialEffectTypes.InnerShadowEffect
                Return "Inner Shadow"

            Case VectorialEffectTypes.GlowEffect
                Return "Glow"

            Case VectorialEffectTypes.InnerGlowEffect
                Return "Inner Glow"

            Case VectorialEffectTypes.OutlineEffect
                Return "Outline"

            Case VectorialEffectTypes.InlineEffect
                Return "Inline"

            Case VectorialEffectTypes.Prespective
                Return "Prespective"

            Case VectorialEffectTypes.d3DBevel
                Return "Bevel"

            Case VectorialEffectTypes.Depth3D
                Return "3D"

            Case VectorialEffectTypes.Curves
                Return "Curves Set"

            Case Else
                Return "Other Vectorial"

        End Select
    End Function

    ''' <summary>
    ''' Per-object effect switch. Despite the parameter name, EnableEffect decides whether the
    ''' effect is turned on or off. ClearEffectSyle drops the style holder only for shadow, inner
    ''' shadow, glow, inner glow, outline and inline. The other effects ignore it.
    ''' </summary>
    Public Sub EnableVectorialEffect(ByRef l_Vobj As Cls2010VectorialObject, ByVal EffectNameToRemove As VectorialEffectTypes, Optional ByVal EnableEffect As Boolean = True, Optional ByVal ClearEffectSyle As Boolean = False, Optional ByVal RefreshView As Boolean = True)
        Dim l_Rect1 As Rectangle = l_Vobj.Get_bmScreenRect

        ' The rectangle before the change is taken on entry, and the one after the change once the
        ' object is re-rendered. Their union is what gets repainted.
        Dim l_Rect2 As Rectangle
        Dim l_TotalRect As Rectangle

        Select Case EffectNameToRemove
            Case VectorialEffectTypes.ShadowEffect
                l_Vobj.VObjEffects.Shadow_Enabled = EnableEffect
                If ClearEffectSyle Then l_Vobj.VObjEffects.Shadow_StyleHolder = Nothing

            Case VectorialEffectTypes.InnerShadowEffect
                l_Vobj.VObjEffects.InnerShadow_Enabled = EnableEffect
                If ClearEffectSyle Then l_Vobj.VObjEffects.InnerShadow_StyleHolder = Nothing

            Case VectorialEffectTypes.GlowEffect
                l_Vobj.VObjEffects.Glow_Enabled = EnableEffect
                If ClearEffectSyle Then l_Vobj.VObjEffects.Glow_StyleHolder = Nothing

            Case VectorialEffectTypes.InnerGlowEffect
                l_Vobj.VObjEffects.InnerGlow_Enabled = EnableEffect
                If ClearEffectSyle Then l_Vobj.VObjEffects.InnerGlow_StyleHolder = Nothing

            Case VectorialEffectTypes.OutlineEffect
                l_Vobj.VObjEffects.Outline_Enabled = EnableEffect
                If ClearEffectSyle Then l_Vobj.VObjEffects.Outline_StyleHolder = Nothing

            Case VectorialEffectTypes.InlineEffect
                l_Vobj.VObjEffects.Inline_Enabled = EnableEffect
                If ClearEffectSyle Then l_Vobj.VObjEffects.Inline_StyleHolder = Nothing

            Case VectorialEffectTypes.Prespective
                l_Vobj.VObjEffects.Prespective_Enabled = EnableEffect

            Case VectorialEffectTypes.d3DBevel
                l_Vobj.VObjEffects.d3D_Enabled = EnableEffect

            Case VectorialEffectTypes.Depth3D
                l_Vobj.VObjEffects.Deep3D_Enabled = EnableEffect

            Case VectorialEffectTypes.Emboss
                l_Vobj.VObjEffects.Emboss_Enabled = EnableEffect

            Case VectorialEffectTypes.PaintEffect
                l_Vobj.VObjEffects.Paint_Enabled = EnableEffect

            Case VectorialEffectTypes.Curves
                l_Vobj.VObjEffects.CurvesSet_Enabled = EnableEffect

            Case Else
                ' An unrecognised effect type leaves without rendering or repainting, so the
                ' object and the view stay as they were.
                Return

        End Select

        Call l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)

        l_Rect2 = l_Vobj.Get_bmScreenRect
        If RefreshView = True Then
            l_TotalRect = GetTotalRect(l_Rect1, l_Rect2, AdditionalFrameBorderToRefresh)
            Call RefresfPartOfViewRect_ViaRealCoards(l_TotalRect, False, 0)
        End If
    End Sub

    ''' <summary>
    ''' Batch effect switch. It runs only when no area is selected, or when
    ''' FloatSelectedAreaContect(True, True) returns True. Otherwise nothing changes and nothing is
    ''' recorded in history. Unlike the property setters, there is no RefreshView option: the
    ''' selection path always repaints.
    ''' </summary>
    Public Sub EnableVectorialEffect(ByVal EffectNameToRemove As VectorialEffectTypes, Optional ByVal EnableEffect As Boolean = True, Optional ByVal ClearEffectSyle As Boolean = False, Optional ByVal AddEffectActionToHistory As Boolean = True)
        If SelectedArea = False OrElse FloatSelectedAreaContect(True, True) = True Then

            ' The label is built by substituting the effect name. For example, ShadowEffect gives
            ' "Toggle Shadow Effect", and Emboss gives "Toggle Other Vectorial Effect".
            If AddEffectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("Toggle ~ Effect", "~", GetEffectNameString(EffectNameToRemove)), Nothing, False)
            Dim l_XMLString As String

            Dim l_RelatedObjectIndex As Integer = 0
            Dim l_Vobj As Cls2010VectorialObject

            Dim l_FullRefreshRect_IsSet As Boolean = False
            Dim l_FullRefreshRect As Rectangle
            Dim l_Object_Refresh_Rect As Rectangle

            'SET PROPERTY
            If ObjectSelected = True Then
                'process every selected object
                Do While Me.GetNextSelectedObject(l_RelatedObjectIndex, l_Vobj) = True

                    Call EnableVectorialEffect(l_Vobj, EffectNameToRemove, EnableEffect, ClearEffectSyle, False)


                    'calculate refresh rect
                    If l_FullRefreshRect_IsSet = False Then
                        l_FullRefreshRect_IsSet = True
                        l_FullRefreshRect = l_Vobj.Get_bmScreenRect
                    Else
                        l_Object_Refresh_Rect = l_Vobj.Get_bmScreenRect
                        l_FullRefreshRect = GetTotalRect(l_FullRefreshRect, l_Object_Refresh_Rect, AdditionalFrameBorderToRefresh)
                    End If
                Loop

                If l_CommonActionsFullViewRefreshMode Then
                    Call RefresfALLViewRect(False, True, False, 1)
                Else
                    'partial renfresh? 
                    'can we?!!!
                    If (Me.PicImgV.Image Is Nothing) = False Then Call PicImgV.Image.Dispose()
                    Me.PicImgV.Image = Nothing

                    Me.PicImgV.Image = Me.PicImgV_Image_Buffer.Clone

                    Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_FullRefreshRect), False, 0)

                End If
            Else
                ' With no selection, the active frame object is switched with refresh on, so it
                ' repaints itself.
                Call EnableVectorialEffect(PPPImgActiveFrame_ActiveObject, EffectNameToRemove, EnableEffect, ClearEffectSyle, True)
            End If

            If AddEffectActionToHistory = True Then
                ' The closing history entry stores a script of the selected objects' effect
                ' properties, taken after the change, inside a generic action command. The
                ' effect-specific property command used by the setters above is not used here.
                l_XMLString = GetSelectedObjectsVectorialEffectsPropertiesScript(False)

                Dim l_ActionCommand As New ClsActionCommand
                l_ActionCommand.SetActionCommand("EnableVectorialEffect", Replace("Toggle ~ Effect", "~", GetEffectNameString(EffectNameToRemove)), GeneralActionTypes.CustomHistoryActionSctipt, l_XMLString, ExecuteActionMode.DefAutoExecute, 115)

                l_XMLString = ""

                AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, Replace("Toggle ~ Effect", "~", GetEffectNameString(EffectNameToRemove)), l_ActionCommand, False)

                l_ActionCommand = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Enables the drop shadow on one object and overwrites every shadow setting from the
    ''' arguments. A style, when given, takes priority over a plain colour. RefreshView False
    ''' updates only the object's buffers, leaving the view for the caller to repaint.
    ''' </summary>
    Private Sub ExcuteDropShadow(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal ShadowColor As Color = Nothing, Optional ByRef ShadowStyle As Cls2010Styles = Nothing, Optional ByVal ShadowLevel As Long = 5, Optional ByVal ShadowAngledDeg As Long = 45, Optional ByVal ShadowBlur As Long = 25, Optional ByVal ShadowOpacity As Long = 30, Optional ByVal HighQuality As Boolean = False, Optional ByVal RefreshView As Boolean = True, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal EffectDensity As Integer = 100, Optional ByVal ContourCurvesSet_Enabled As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing)
        'BOS: parameter allow to run this function but without refresh the view ONLY buffers



        Dim l_Rect1 As Rectangle = l_Vobj.Get_bmScreenRect

        l_Vobj.VObjEffects.Shadow_Enabled = True

        l_Vobj.VObjEffects.ShadowLevel = ShadowLevel
        l_Vobj.VObjEffects.ShadowAngle = ShadowAngledDeg

        l_Vobj.VObjEffects.Shadow_Blur = ShadowBlur
        l_Vobj.VObjEffects.Shadow_Opacity = ShadowOpacity

        l_Vobj.VObjEffects.Shadow_HighQuality = HighQuality

        l_Vobj.VObjEffects.Shadow_BlendMode = Effect_BlendMode
        l_Vobj.VObjEffects.Shadow_Density = EffectDensity

        l_Vobj.VObjEffects.Shadow_ContourCurvesSet_Enabled = ContourCurvesSet_Enabled
        ' The contour curve set is copied only when it is enabled and supplied. Otherwise the
        ' object's existing set is left as is, and only the enabled flag changes.
        If ContourCurvesSet_Enabled = True And (CountourCurvesSet Is Nothing) = False Then
            Call CountourCurvesSet.CloneTo(l_Vobj.VObjEffects.Shadow_ContourCurvesSet)
        End If

        ' A supplied style is copied into a newly created holder through CloneStyleTo, rather than
        ' storing the caller's object. The plain colour is then set to fully transparent, so the
        ' style alone defines the shadow's look.
        If (ShadowStyle Is Nothing) = False Then
            l_Vobj.VObjEffects.Shadow_StyleHolder = Nothing
            l_Vobj.VObjEffects.Shadow_StyleHolder = New Cls2010Styles(False)
            ShadowStyle.CloneStyleTo(l_Vobj.VObjEffects.Shadow_StyleHolder)
            l_Vobj.VObjEffects.Shadow_Color = Color.FromArgb(0)
        Else
            l_Vobj.VObjEffects.Shadow_StyleHolder = Nothing
            ' A Color parameter left at Nothing is Color.Empty. An explicitly passed Color.Empty
            ' is therefore also replaced by opaque black.
            If ShadowColor = Nothing Then ShadowColor = Color.FromArgb(255, 0, 0, 0)
            l_Vobj.VObjEffects.Shadow_Color = ShadowColor
        End If

        ' The object is re-rendered before the second rectangle is read, because the shadow's
        ' level, angle and blur can enlarge the object's screen extent.
        Call l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)

        'partial renfresh? 
        'can we?!!!
        Dim l_Rect2 As Rectangle = l_Vobj.Get_bmScreenRect

        If RefreshView = True Then
            Call RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(l_Rect1, l_Rect2, AdditionalFrameBorderToRefresh), False, 0)
        End If

    End Sub

    ''' <summary>
    ''' Public colour-only shadow entry. It always passes no style, so the colour branch of
    ''' ExcuteDropShadow is taken and any existing shadow style on the object is cleared.
    ''' </summary>
    Public Sub SetShadow(ByRef l_Vobj As Cls2010VectorialObject, ByVal ShadowColor As Color, Optional ByVal ShadowLevel As Long = 5, Optional ByVal ShadowAngledDeg As Long = 45, Optional ByVal ShadowBlur As Long = 25, Optional ByVal ShadowOpacity As Long = 30, Optional ByVal HighQuality As Boolean = False, Optional ByVal RefreshView As Boolean = True, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal EffectDensity As Integer = 100, Optional ByVal ContourCurvesSet_Enabled As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing)

        Call ExcuteDropShadow(l_Vobj, ShadowColor, Nothing, ShadowLevel, ShadowAngledDeg, ShadowBlur, ShadowOpacity, HighQuality, RefreshView, Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet)


    End Sub

#End Region

End Class
