' Applies edits to the vectorial objects of the active frame (border clipping by a pointer delta,
' highlight, fill and outline style with effects, visibility, opacity, blend mode and alpha masks)
' and repaints only the screen area they touched. Most edits come in three layers. A convenience
' function packs its arguments into a ClsChangeObjectPropertiesActionCommand. A command overload
' writes a B history entry before the work and an A entry carrying the command after it. A
' per-object routine captures the object's screen rectangle, changes the object and combines the
' old and new rectangles for a partial refresh. The command overloads walk the selected objects
' with GetNextSelectedObject, passing RefreshView False so the view is repainted once from the
' accumulated rectangle; with nothing selected they fall back to PPPImgActiveFrame_ActiveObject.
' Option Strict Off lets the loosely typed PropertyChangeParms values flow straight into Boolean,
' Integer and enum locals.
Option Strict Off
Option Explicit On

Imports TelviNix.MdlMain
Imports Telerik.WinControls.UI

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Moves one clip border of the layer whose index is in PropertyChangeParms2 by the command's
    ''' delta, then optionally re-renders and repaints. The command carries every input:
    ''' NewSizeOrDelta holds the delta, NewSizeTransformAction picks the border, the two
    ''' NegativeWi/NegativeHe flags record the width and height signs of the source object, and
    ''' PropertyChangeParms doubles as a skip-render flag. A transform action other than the four
    ''' clip cases changes no border, but the render, refresh and history steps still run.
    ''' </summary>
    Public Sub ChangeObjectClippings_ByDelta(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True,
                                             Optional ByVal SaveActionToHistory As Boolean = False)
        Dim LayerIndex As Integer
        Dim DeltaX As Long
        Dim DeltaY As Long
        Dim KeepAspectRatio As Boolean
        Dim TransformAction As ObjectResizeAndMoveModeEnum
        Dim NegativeWidth As Boolean
        Dim NegativeHeight As Boolean
        Dim SkipRender As Boolean
        Dim l_Vobj As Cls2010VectorialObject
        Dim ClipObjBeforeRect As Rectangle
        Dim ClipObjAfterRect As Rectangle
        Dim ClipResultRect As Rectangle
        Dim SignX As Long
        Dim SignY As Long

        ' When history is wanted, a B entry is recorded before anything changes and the A entry
        ' holding the command itself is added at the very end, so the pair brackets the clip.
        If SaveActionToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Clip Object")
        End If

        LayerIndex = l_ActionCommand.PropertyChangeParms2
        DeltaX = l_ActionCommand.NewSizeOrDelta.X
        DeltaY = l_ActionCommand.NewSizeOrDelta.Y
        KeepAspectRatio = l_ActionCommand.NewSizeKeepAspectRatio
        TransformAction = l_ActionCommand.NewSizeTransformAction
        NegativeWidth = l_ActionCommand.NewSize_SrcObj_NegativeWi
        NegativeHeight = l_ActionCommand.NewSize_SrcObj_NegativeHe
        SkipRender = l_ActionCommand.PropertyChangeParms

        l_Vobj = PPPImgActiveFrame.GetLayerRef(LayerIndex)
        ' Captured before the border moves, so the repaint also covers the area the object
        ' occupied before it shrank.
        ClipObjBeforeRect = l_Vobj.Get_bmScreenRect

        SignX = 1
        SignY = 1

        ' SignX is 1 when the width sign recorded in the command agrees with the object's current
        ' width sign, else -1, so a delta measured against one orientation is turned around for a
        ' flipped object. Example: DeltaX 5, NegativeWidth False and Width -40 give SignX -1 and a
        ' signed DeltaX of -5.
        If (Not NegativeWidth And l_Vobj.Width >= 0) Or (NegativeWidth And l_Vobj.Width < 0) Then
            SignX = 1
        Else
            SignX = -1
        End If

        ' Same rule vertically: NegativeHeight True with a current Height of 30 gives SignY -1,
        ' while NegativeHeight True with Height -30 keeps SignY 1.
        If (Not NegativeHeight And l_Vobj.Height >= 0) Or (NegativeHeight And l_Vobj.Height < 0) Then
            SignY = 1
        Else
            SignY = -1
        End If

        ' The delta is signed once here, so each case below works with the corrected value.
        DeltaX = DeltaX * SignX
        DeltaY = DeltaY * SignY

        Select Case TransformAction
            ' Left and top borders add the signed delta while right and bottom subtract it: with a
            ' signed DeltaX of 5, Cliping_BorderLeftABS goes from 10 to 15, or
            ' Cliping_BorderRightABS from 10 to 5.
            Case ObjectResizeAndMoveModeEnum.ClipObjectLeft
                l_Vobj.BorderClipings.Cliping_BorderLeftABS = l_Vobj.BorderClipings.Cliping_BorderLeftABS + DeltaX
            Case ObjectResizeAndMoveModeEnum.ClipObjectRight
                l_Vobj.BorderClipings.Cliping_BorderRightABS = l_Vobj.BorderClipings.Cliping_BorderRightABS - DeltaX
            Case ObjectResizeAndMoveModeEnum.ClipObjectUp
                l_Vobj.BorderClipings.Cliping_BorderTopABS = l_Vobj.BorderClipings.Cliping_BorderTopABS + DeltaY
            Case ObjectResizeAndMoveModeEnum.ClipObjectDown
                l_Vobj.BorderClipings.Cliping_BorderBottomABS = l_Vobj.BorderClipings.Cliping_BorderBottomABS - DeltaY
        End Select

        ' With SkipRender set the inner buffers keep their previous content. The after-rectangle
        ' is still read below and the history entry is still written.
        If Not SkipRender Then
            l_Vobj.RenderObjectToInnerBuffers()
        End If

        If RefreshView Then
            ClipObjAfterRect = l_Vobj.Get_bmScreenRect
            ' GetTotalRect combines the before and after rectangles, passing
            ' AdditionalFrameBorderToRefresh. LimitAnyRealRectToViewRect then restricts the result
            ' to the view before the partial repaint.
            ClipResultRect = MdlMain.GetTotalRect(ClipObjBeforeRect, ClipObjAfterRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ClipResultRect))
        End If

        If SaveActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Clip Object", l_ActionCommand)
        End If
    End Sub

    ''' <summary>
    ''' Sets the highlight value and repaints the combined before/after screen rectangle. The early
    ''' exit skips both the assignment and the repaint when the value is already the requested one.
    ''' No history entry is written here.
    ''' </summary>
    Public Sub HighlightObject(ByRef l_Vobj As Cls2010VectorialObject, Highlighted As Long, Optional RefreshView As Boolean = True)
        If l_Vobj.HighlightObject = Highlighted Then Exit Sub
        Dim ClipObjBeforeRect As Rectangle
        Dim ClipObjAfterRect As Rectangle
        Dim ClipResultRect As Rectangle

        ClipObjBeforeRect = l_Vobj.Get_bmScreenRect

        l_Vobj.HighlightObject = Highlighted

        If RefreshView Then
            ClipObjAfterRect = l_Vobj.Get_bmScreenRect
            ClipResultRect = GetTotalRect(ClipObjBeforeRect, ClipObjAfterRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ClipResultRect))
        End If
    End Sub

    ''' <summary>
    ''' Copies l_NewStyle into the object's fill and/or outline style and returns True when it
    ''' reports a change. The path depends on whether the new style carries an effects buffer.
    ''' Without one, effects tied to the style being replaced are reset. With one, the buffer is
    ''' copied into VObjEffects and the style is also written to the companion style. The object is
    ''' re-rendered on every path, even when ActionResult stays False.
    ''' </summary>
    Public Function SetObjectStyle(ByRef l_Vobj As Cls2010VectorialObject, ByRef l_NewStyle As Cls2010Styles,
                                   SetNewStyleAs As CtlStylePicker.HookStyleMode, Optional RefreshView As Boolean = True) As Boolean

        Dim ClipObjBeforeRect As Rectangle
        Dim ClipObjAfterRect As Rectangle
        Dim ClipResultRect As Rectangle

        Dim ActionResult As Boolean

        ClipObjBeforeRect = l_Vobj.Get_bmScreenRect
        ActionResult = False

        ' The new style has no effects buffer, so effects are cleared only when the style being
        ' replaced had one.
        If l_NewStyle.PosStyle_RelatedEffectsBuffer Is Nothing Then
            Select Case SetNewStyleAs
                Case CtlStylePicker.HookStyleMode.HookToOutlineStyle

                    ' Outline mode resets effects whenever the current outline has a buffer, even
                    ' for objects that are not shapes. Such objects then get no outline copy and
                    ' ActionResult stays False.
                    If Not l_Vobj.ShapeOutlineStyle Is Nothing Then
                        If Not l_Vobj.ShapeOutlineStyle.PosStyle_RelatedEffectsBuffer Is Nothing Then
                            l_Vobj.VObjEffects.ResetAllEffects(True)
                        End If
                    End If

                    ' Outline styles are copied only for plain shapes or vectorial custom shapes.
                    If ((l_Vobj.ObjectType = SelectionObjectType.type_Shape) Or
                    (l_Vobj.ObjectType_Extended = SelectionObjectType_Extended.type_VectorialCustomShape)) Then
                        ' Identity test: when the object already holds this very instance, cloning
                        ' onto itself is skipped and no change is reported.
                        If Not l_Vobj.ShapeOutlineStyle Is l_NewStyle Then
                            l_NewStyle.CloneStyleTo(l_Vobj.ShapeOutlineStyle)
                            ActionResult = True
                        End If
                    End If
                Case Else
                    ' In fill mode, clearing the effects alone counts as a change, even if the
                    ' same instance is already the fill style.
                    If Not l_Vobj.FillStyle.PosStyle_RelatedEffectsBuffer Is Nothing Then
                        l_Vobj.VObjEffects.ResetAllEffects(True)
                        ActionResult = True
                    End If

                    If Not l_Vobj.FillStyle Is l_NewStyle Then
                        l_NewStyle.CloneStyleTo(l_Vobj.FillStyle)
                        ActionResult = True
                    End If
            End Select
        Else
            ' The new style carries effects. This branch reports True on every fill-mode call, but
            ' in outline mode only for shapes and custom shapes.
            Select Case SetNewStyleAs
                Case CtlStylePicker.HookStyleMode.HookToOutlineStyle
                    If ((l_Vobj.ObjectType = SelectionObjectType.type_Shape) Or
                    (l_Vobj.ObjectType_Extended = SelectionObjectType_Extended.type_VectorialCustomShape)) Then
                        If Not l_Vobj.ShapeOutlineStyle Is l_NewStyle Then
                            l_NewStyle.CloneStyleTo(l_Vobj.ShapeOutlineStyle)
                        End If
                        ' Outline mode here also overwrites FillStyle unconditionally and copies
                        ' the effects buffer into VObjEffects. This is why the command overload
                        ' signals the fill style after an outline change.
                        l_NewStyle.CloneStyleTo(l_Vobj.FillStyle)
                        l_NewStyle.PosStyle_RelatedEffectsBuffer.CloneTo(l_Vobj.VObjEffects, False)
                        ActionResult = True
                    End If
                Case Else
                    If Not l_Vobj.FillStyle Is l_NewStyle Then
                        l_NewStyle.CloneStyleTo(l_Vobj.FillStyle)
                    End If
                    ' In fill mode, shapes also receive the style as their outline, so fill and
                    ' outline end up as copies of the same style whenever effects travel with it.
                    If ((l_Vobj.ObjectType = SelectionObjectType.type_Shape) Or
                    (l_Vobj.ObjectType_Extended = SelectionObjectType_Extended.type_VectorialCustomShape)) Then
                        l_NewStyle.CloneStyleTo(l_Vobj.ShapeOutlineStyle)
                    End If
                    l_NewStyle.PosStyle_RelatedEffectsBuffer.CloneTo(l_Vobj.VObjEffects, False)
                    ActionResult = True
            End Select
        End If

        ' Rendering runs unconditionally, so the inner buffers reflect the new style before the
        ' after-rectangle is read.
        l_Vobj.RenderObjectToInnerBuffers()

        If RefreshView Then
            ClipObjAfterRect = l_Vobj.Get_bmScreenRect
            ClipResultRect = GetTotalRect(ClipObjBeforeRect, ClipObjAfterRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ClipResultRect))
        End If
        SetObjectStyle = ActionResult
    End Function
    ''' <summary>
    ''' Wraps the style, hook mode and linked-only flag into a new action command and runs the
    ''' command overload. RefreshView is passed second and the history flag third, matching that
    ''' overload's parameter order.
    ''' </summary>
    Public Function SetObjectStyle(ByRef l_NewStyle As Cls2010Styles, SetNewStyleAs As CtlStylePicker.HookStyleMode,
                                   Optional AddSetObjectStyleToHistory As Boolean = True, Optional SetStyleOnlyIfObjectIsLinkedToPicker As Boolean = True,
                                   Optional RefreshView As Boolean = True) As Boolean
        Dim l_ActionCommand As ClsChangeObjectPropertiesActionCommand
        l_ActionCommand = New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(l_NewStyle, SetNewStyleAs, SetStyleOnlyIfObjectIsLinkedToPicker)
        SetObjectStyle = SetObjectStyle(l_ActionCommand, RefreshView, AddSetObjectStyleToHistory)
        l_ActionCommand = Nothing
    End Function

    ''' <summary>
    ''' Applies the command's style to each selected object, or to the active object when none is
    ''' selected. It returns True if any per-object call reported a change. PropertyChangeParms
    ''' carries the hook mode and PropertyChangeParms2 the linked-to-picker restriction. The
    ''' function has no As clause, so under Option Strict Off it returns an Object holding that
    ''' Boolean.
    ''' </summary>
    Public Function SetObjectStyle(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand,
                                   Optional RefreshView As Boolean = True, Optional AddSetObjectStyleToHistory As Boolean = True)


        Dim l_Style As Cls2010Styles
        Dim SetNewStyleAs As CtlStylePicker.HookStyleMode

        Dim Object_Index As Integer
        Dim l_vObj As Cls2010VectorialObject
        Dim ActionResult As Boolean
        Dim ClipRectInitialized As Boolean
        Dim ClipResultRect As Rectangle
        Dim SetOnlyIfObjectLinkedToStylePicker As Boolean

        l_Style = l_ActionCommand.p_ReleatedActionStyle
        SetNewStyleAs = l_ActionCommand.PropertyChangeParms
        SetOnlyIfObjectLinkedToStylePicker = l_ActionCommand.PropertyChangeParms2

        ' A ClsHourGlass instance is created only when the style brings an enabled effects buffer.
        ' Its variable goes out of scope at End If.
        If ((l_Style.PosStyle_RelatedEffectsBuffer IsNot Nothing) And
            (l_Style.PosStyle_RelatedEffectsBuffer_Enabled)) Then
            Dim l_HourGlass As New ClsHourGlass
        End If

        ' B entry before any object changes. The A entry carrying the command is added after all
        ' objects are done.
        If AddSetObjectStyleToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsStylesAndEffects_Changed_B, "Change Objects Style")
        End If

        Object_Index = 0
        ClipRectInitialized = False
        ClipResultRect = Nothing
        ActionResult = False

        ' ObjectSelected decides between the selection loop and the single active object. In both
        ' paths, objects not linked to the style picker are skipped while the restriction is on.
        If ObjectSelected() Then
            ' Object_Index starts at 0 and is handed to GetNextSelectedObject on each pass. The
            ' loop ends when it returns False.
            Do Until GetNextSelectedObject(Object_Index, l_vObj) = False
                ' With the restriction off every object is styled; with it on, an object whose
                ' LinkVObjToStylePicker is False is skipped. Or-ing keeps ActionResult True once
                ' any object changed, and RefreshView False defers repainting until after the
                ' loop.
                If Not (SetOnlyIfObjectLinkedToStylePicker And Not l_vObj.LinkVObjToStylePicker) Then
                    ActionResult = ActionResult Or SetObjectStyle(l_vObj, l_Style, SetNewStyleAs, False)
                End If

                ' The accumulated rectangle grows for every selected object, including those
                ' skipped by the restriction. The first object seeds it, and later objects are
                ' combined into it.
                If Not ClipRectInitialized Then
                    ClipRectInitialized = True
                    ClipResultRect = l_vObj.Get_bmScreenRect()
                Else
                    'Instead of refresh the control with all object we get the total rect and refresh only the needed part 
                    ClipResultRect = GetTotalRect(ClipResultRect, l_vObj.Get_bmScreenRect,
                                                  AdditionalFrameBorderToRefresh)
                End If
            Loop
            If RefreshView Then
                ' l_CommonActionsFullViewRefreshMode selects a full repaint. Otherwise the
                ' displayed image is replaced by a fresh clone of PicImgV_Image_Buffer and only
                ' the accumulated rectangle is redrawn.
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False, 1)
                Else
                    If Not PicImgV.Image Is Nothing Then
                        ' The old bitmap is disposed before it is dropped, so its GDI+ resources
                        ' are released at once rather than at finalization.
                        PicImgV.Image.Dispose()
                    End If
                    PicImgV.Image = Nothing
                    PicImgV.Image = DirectCast(PicImgV_Image_Buffer.Clone, Bitmap)
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ClipResultRect))
                End If
            End If
        ElseIf Not (SetOnlyIfObjectLinkedToStylePicker And Not PPPImgActiveFrame_ActiveObject.LinkVObjToStylePicker) Then
            ' No selection: the active object is styled directly and repaints itself when
            ' RefreshView is set.
            ActionResult = ActionResult Or SetObjectStyle(PPPImgActiveFrame_ActiveObject, l_Style, SetNewStyleAs, RefreshView)
        End If

        ' The events cross over because, with effects, outline mode also rewrites FillStyle and
        ' fill mode also rewrites the outline of shapes. The companion style is therefore the one
        ' announced as changed.
        If (l_Style.PosStyle_RelatedEffectsBuffer IsNot Nothing) And l_Style.PosStyle_RelatedEffectsBuffer_Enabled Then
            If (SetNewStyleAs = CtlStylePicker.HookStyleMode.HookToOutlineStyle) And ActionResult Then
                RaiseEvent ActiveSelectedVObjFillStyleChanged()
            End If
            If (SetNewStyleAs = CtlStylePicker.HookStyleMode.HookToFillStyle) And ActionResult Then
                RaiseEvent ActiveSelectedVObjOutlineStyleChanged()
            End If
        End If

        If AddSetObjectStyleToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Change Objects Style", l_ActionCommand)
        End If

        ' These two events are raised on every call, whether or not any style changed.
        RaiseEvent VectorialEffectsChangedViaUserInterface()
        RaiseEvent CurvesPanelNeedsRefresh()
        SetObjectStyle = ActionResult
    End Function

#Region "Vobject Visibility"
    ''' <summary>
    ''' Sets Visible without re-rendering and repaints the combined before/after screen rectangle,
    ''' so an object that disappears still has its old area redrawn.
    ''' </summary>
    Public Sub SetObjectVisibility(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal LayerVisibility As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        Dim ClipObjAfterRect As Rectangle
        Dim ClipObjBeforeRect As Rectangle
        Dim ClipResultRect As Rectangle

        ClipObjBeforeRect = l_Vobj.Get_bmScreenRect

        l_Vobj.Visible = LayerVisibility


        If RefreshView Then
            ClipObjAfterRect = l_Vobj.Get_bmScreenRect
            ClipResultRect = GetTotalRect(ClipObjBeforeRect, ClipObjAfterRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ClipResultRect))
        End If
    End Sub
    ''' <summary>
    ''' Packs the visibility value into a LayerVisiblility command and delegates to the command
    ''' overload.
    ''' </summary>
    Public Function SetObjectVisibility(Optional ByVal LayerVisibility As Boolean = True, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_ActionCommand As ClsChangeObjectPropertiesActionCommand
        l_ActionCommand = New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerVisiblility, LayerVisibility)
        SetObjectVisibility = SetObjectVisibility(l_ActionCommand, RefreshView, AddChangeToHistory)
        l_ActionCommand = Nothing
    End Function
    ''' <summary>
    ''' Shows or hides each selected object or, with none selected, the active object. The B entry
    ''' uses the no-render history type, since only Visible changes. The result is always True.
    ''' </summary>
    Public Function SetObjectVisibility(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim Object_Index As Integer
        Dim l_vObj As Cls2010VectorialObject
        Dim ClipRectInitialized As Boolean
        Dim ClipResultRect As Rectangle
        Dim LayerVisibility As Boolean

        LayerVisibility = l_ActionCommand.PropertyChangeParms

        Object_Index = 0
        ClipRectInitialized = False
        ClipResultRect = Nothing
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, "Toggle Layer Visibility")
        End If
        If ObjectSelected() Then

            Do Until GetNextSelectedObject(Object_Index, l_vObj) = False
                ' RefreshView False here, so the single repaint after the loop covers all changed
                ' objects at once.
                SetObjectVisibility(l_vObj, LayerVisibility, False)
                If Not ClipRectInitialized Then
                    ClipRectInitialized = True
                    ClipResultRect = l_vObj.Get_bmScreenRect()
                Else
                    'Instead of refresh the control with all object we get the total rect and refresh only the needed part 
                    ClipResultRect = GetTotalRect(ClipResultRect, l_vObj.Get_bmScreenRect,
                                                  AdditionalFrameBorderToRefresh)
                End If
            Loop
            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False, 1)
                Else
                    If Not PicImgV.Image Is Nothing Then
                        PicImgV.Image.Dispose()
                    End If
                    PicImgV.Image = Nothing
                    PicImgV.Image = DirectCast(PicImgV_Image_Buffer.Clone, Bitmap)
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ClipResultRect))
                End If
            End If
        Else
            ' With no selection, the active object repaints its own area when RefreshView is set.
            SetObjectVisibility(PPPImgActiveFrame_ActiveObject, LayerVisibility, RefreshView)
        End If
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Toggle Layer Visibility", l_ActionCommand)
        End If

        ' The layers list is told to update only the visibility property, after the A history
        ' entry.
        RaiseEvent LayersListUpadateSpecificPropery(SingleLayerPropertyType.LayerVisiblility)

        SetObjectVisibility = True
    End Function
#End Region

#Region "Set Object Opacity"
    ''' <summary>
    ''' LimitValue keeps FillOpacity within 0 to 100, so 130 is stored as 100 and -5 as 0. No
    ''' re-render happens here; only the view area is repainted.
    ''' </summary>
    Public Sub SetObjectOpacity(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal NewOpacity As Integer = 100, Optional ByVal RefreshView As Boolean = True)
        Dim ClipObjAfterRect As Rectangle
        Dim ClipObjBeforeRect As Rectangle
        Dim ClipResultRect As Rectangle


        ClipObjBeforeRect = l_Vobj.Get_bmScreenRect
        l_Vobj.FillOpacity = LimitValue(NewOpacity, 0, 100)

        If RefreshView Then
            ClipObjAfterRect = l_Vobj.Get_bmScreenRect
            ClipResultRect = GetTotalRect(ClipObjBeforeRect, ClipObjAfterRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ClipResultRect))
        End If
    End Sub
    ''' <summary>
    ''' Packs the opacity into a LayerOpacity command and delegates to the command overload.
    ''' </summary>
    Public Function SetObjectOpacity(Optional ByVal NewOpacity As Integer = 100, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_ActionCommand As ClsChangeObjectPropertiesActionCommand
        l_ActionCommand = New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerOpacity, NewOpacity)
        SetObjectOpacity = SetObjectOpacity(l_ActionCommand, RefreshView, AddChangeToHistory)
        l_ActionCommand = Nothing
    End Function
    ''' <summary>
    ''' Sets the same opacity on each selected object, or on the active object when none is
    ''' selected. The value comes from PropertyChangeParms, and the result is always False.
    ''' </summary>
    Public Function SetObjectOpacity(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim Object_Index As Integer
        Dim l_vObj As Cls2010VectorialObject
        Dim ClipRectInitialized As Boolean
        Dim ClipResultRect As Rectangle
        Dim Opacity As Integer

        Opacity = l_ActionCommand.PropertyChangeParms

        Object_Index = 0
        ClipRectInitialized = False
        ClipResultRect = Nothing
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, "Opacity Change")
        End If
        If ObjectSelected() Then

            Do Until GetNextSelectedObject(Object_Index, l_vObj) = False
                ' Each object is clamped separately by the per-object routine, with its repaint
                ' deferred to after the loop.
                SetObjectOpacity(l_vObj, Opacity, False)
                If Not ClipRectInitialized Then
                    ClipRectInitialized = True
                    ClipResultRect = l_vObj.Get_bmScreenRect()
                Else
                    'Instead of refresh the control with all object we get the total rect and refresh only the needed part 
                    ClipResultRect = GetTotalRect(ClipResultRect, l_vObj.Get_bmScreenRect,
                                                  AdditionalFrameBorderToRefresh)
                End If
            Loop
            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False, 1)
                Else
                    If Not PicImgV.Image Is Nothing Then
                        PicImgV.Image.Dispose()
                    End If
                    PicImgV.Image = Nothing
                    PicImgV.Image = DirectCast(PicImgV_Image_Buffer.Clone, Bitmap)
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ClipResultRect))
                End If
            End If
        Else
            SetObjectOpacity(PPPImgActiveFrame_ActiveObject, Opacity, RefreshView)
        End If
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Opacity Change", l_ActionCommand)
        End If
        ' Only the opacity property of the layers list is asked to update.
        RaiseEvent LayersListUpadateSpecificPropery(SingleLayerPropertyType.LayerOpacity)

        SetObjectOpacity = False
    End Function
    ''' <summary>
    ''' Adds the delta to the current FillOpacity, holding the sum in a Long, then clamps it to
    ''' 0..100: 90 + 25 = 115 is stored as 100, and 10 - 30 = -20 as 0. Because of clamping,
    ''' applying +25 then -25 to 90 ends at 75, not 90.
    ''' </summary>
    Public Sub ChangeObjectOpacityByDelta(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal OpacityDelta As Integer = 0,
                                          Optional ByVal RefreshView As Boolean = True)
        Dim ClipObjAfterRect As Rectangle
        Dim ClipObjBeforeRect As Rectangle
        Dim ClipResultRect As Rectangle
        Dim NewOpaity As Long

        ClipObjBeforeRect = l_Vobj.Get_bmScreenRect
        NewOpaity = l_Vobj.FillOpacity + OpacityDelta
        l_Vobj.FillOpacity = LimitValue(NewOpaity, 0, 100)

        If RefreshView Then
            ClipObjAfterRect = l_Vobj.Get_bmScreenRect
            ClipResultRect = GetTotalRect(ClipObjBeforeRect, ClipObjAfterRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ClipResultRect))
        End If
    End Sub
    ''' <summary>
    ''' Packs the delta into a LayerOpacityByDelta command and delegates to the command overload.
    ''' </summary>
    Public Function ChangeObjectOpacityByDelta(Optional ByVal OpacityDelta As Integer = 0, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_ActionCommand As ClsChangeObjectPropertiesActionCommand
        l_ActionCommand = New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerOpacityByDelta, OpacityDelta)
        ChangeObjectOpacityByDelta = ChangeObjectOpacityByDelta(l_ActionCommand, RefreshView, AddChangeToHistory)
        l_ActionCommand = Nothing
    End Function
    ''' <summary>
    ''' Shifts the opacity of each selected object, or of the active object, by the command's delta.
    ''' Unlike the other command overloads, it raises the layer-list event before the A history
    ''' entry is written. The result is always False.
    ''' </summary>
    Public Function ChangeObjectOpacityByDelta(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim Object_Index As Integer
        Dim l_vObj As Cls2010VectorialObject
        Dim ClipRectInitialized As Boolean
        Dim ClipResultRect As Rectangle
        Dim OpacityDelta As Integer

        OpacityDelta = l_ActionCommand.PropertyChangeParms

        Object_Index = 0
        ClipRectInitialized = False
        ClipResultRect = Nothing
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, "Opacity Change")
        End If
        If ObjectSelected() Then

            Do Until GetNextSelectedObject(Object_Index, l_vObj) = False
                ' Each object keeps its own starting opacity, so after clamping the objects can
                ' end at different values.
                ChangeObjectOpacityByDelta(l_vObj, OpacityDelta, False)
                If Not ClipRectInitialized Then
                    ClipRectInitialized = True
                    ClipResultRect = l_vObj.Get_bmScreenRect()
                Else
                    'Instead of refresh the control with all object we get the total rect and refresh only the needed part 
                    ClipResultRect = GetTotalRect(ClipResultRect, l_vObj.Get_bmScreenRect,
                                                  AdditionalFrameBorderToRefresh)
                End If
            Loop
            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False, 1)
                Else
                    If Not PicImgV.Image Is Nothing Then
                        PicImgV.Image.Dispose()
                    End If
                    PicImgV.Image = Nothing
                    PicImgV.Image = DirectCast(PicImgV_Image_Buffer.Clone, Bitmap)
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ClipResultRect))
                End If
            End If
        Else
            ChangeObjectOpacityByDelta(PPPImgActiveFrame_ActiveObject, OpacityDelta, RefreshView)
        End If
        RaiseEvent LayersListUpadateSpecificPropery(SingleLayerPropertyType.LayerOpacity)
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Opacity Change", l_ActionCommand)
        End If
        ChangeObjectOpacityByDelta = False
    End Function
#End Region

#Region "Set Object BlendMode"
    ''' <summary>
    ''' Stores the blend mode without re-rendering and repaints the combined before/after screen
    ''' rectangle.
    ''' </summary>
    Public Sub SetObjectBlendMode(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal l_NewBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal RefreshView As Boolean = True)
        Dim ClipObjAfterRect As Rectangle
        Dim ClipObjBeforeRect As Rectangle
        Dim ClipResultRect As Rectangle

        ClipObjBeforeRect = l_Vobj.Get_bmScreenRect
        l_Vobj.BlendMode = l_NewBlendMode

        If RefreshView Then
            ClipObjAfterRect = l_Vobj.Get_bmScreenRect
            ClipResultRect = GetTotalRect(ClipObjBeforeRect, ClipObjAfterRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ClipResultRect))
        End If
    End Sub
    ''' <summary>
    ''' Packs the blend mode into a LayerBlendMode command and delegates to the command overload.
    ''' </summary>
    Public Function SetObjectBlendMode(Optional ByVal l_NewBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim l_ActionCommand As ClsChangeObjectPropertiesActionCommand
        l_ActionCommand = New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerBlendMode, l_NewBlendMode)
        SetObjectBlendMode = SetObjectBlendMode(l_ActionCommand, RefreshView, AddChangeToHistory)
        l_ActionCommand = Nothing
    End Function
    ''' <summary>
    ''' Sets the command's blend mode on each selected object, or on the active object when none is
    ''' selected. PropertyChangeParms is converted to VObj_BlendMode implicitly under Option Strict
    ''' Off. The result is always True.
    ''' </summary>
    Public Function SetObjectBlendMode(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim Object_Index As Integer
        Dim l_vObj As Cls2010VectorialObject
        Dim ClipRectInitialized As Boolean
        Dim ClipResultRect As Rectangle
        Dim BlendMode As VObj_BlendMode

        BlendMode = l_ActionCommand.PropertyChangeParms

        Object_Index = 0
        ClipRectInitialized = False
        ClipResultRect = Nothing
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, "Change Layer Blend Mode")
        End If
        If ObjectSelected() Then

            Do Until GetNextSelectedObject(Object_Index, l_vObj) = False
                SetObjectBlendMode(l_vObj, BlendMode, False)
                If Not ClipRectInitialized Then
                    ClipRectInitialized = True
                    ClipResultRect = l_vObj.Get_bmScreenRect()
                Else
                    'Instead of refresh the control with all object we get the total rect and refresh only the needed part 
                    ClipResultRect = GetTotalRect(ClipResultRect, l_vObj.Get_bmScreenRect,
                                                  AdditionalFrameBorderToRefresh)
                End If
            Loop
            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False, 1)
                Else
                    If Not PicImgV.Image Is Nothing Then
                        PicImgV.Image.Dispose()
                    End If
                    PicImgV.Image = Nothing
                    PicImgV.Image = DirectCast(PicImgV_Image_Buffer.Clone, Bitmap)
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ClipResultRect))
                End If
            End If
        Else
            SetObjectBlendMode(PPPImgActiveFrame_ActiveObject, BlendMode, RefreshView)
        End If
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Change Layer Blend Mode", l_ActionCommand)
        End If

        ' Only the blend-mode property of the layers list is asked to update.
        RaiseEvent LayersListUpadateSpecificPropery(SingleLayerPropertyType.LayerBlendMode)

        SetObjectBlendMode = True
    End Function
#End Region

#Region "Alphamask"
    ''' <summary>
    ''' Builds the alpha mask from the style and stores when it is applied in RenderAlphaMaskTiming,
    ''' then re-renders. Both are set before RenderObjectToInnerBuffers, so that render uses the new
    ''' mask. PreviewMode is passed as the sixth optional argument, with the others left at their
    ''' defaults.
    ''' </summary>
    Public Sub SetObjectAlphaMask(ByRef l_Vobj As Cls2010VectorialObject, ByRef l_AlphaMaskStyle As Cls2010Styles, MaskRenderTiming As ObjectItemRenderTiming,
                               Optional ByVal RefreshView As Boolean = True, Optional ByVal PreviewMode As Boolean = False)
        Dim ClipObjAfterRect As Rectangle
        Dim ClipObjBeforeRect As Rectangle
        Dim ClipResultRect As Rectangle

        ClipObjBeforeRect = l_Vobj.Get_bmScreenRect
        l_Vobj.CreateAlphaMask_FromStyle(l_AlphaMaskStyle)
        l_Vobj.RenderAlphaMaskTiming = MaskRenderTiming

        l_Vobj.RenderObjectToInnerBuffers(, , , , , PreviewMode)

        If RefreshView Then
            ClipObjAfterRect = l_Vobj.Get_bmScreenRect
            ClipResultRect = MdlMain.GetTotalRect(ClipObjBeforeRect, ClipObjAfterRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ClipResultRect))
        End If
    End Sub
    ''' <summary>
    ''' Packs the mask style and render timing into a command and delegates, passing PreviewMode
    ''' through.
    ''' </summary>
    Public Function SetObjectAlphaMask(ByRef l_AlphaMaskStyle As Cls2010Styles, MaskRenderTiming As ObjectItemRenderTiming,
                                       Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True, Optional ByVal PreviewMode As Boolean = False) As Boolean
        Dim l_ActionCommand As ClsChangeObjectPropertiesActionCommand
        l_ActionCommand = New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(l_AlphaMaskStyle, MaskRenderTiming)
        SetObjectAlphaMask = SetObjectAlphaMask(l_ActionCommand, RefreshView, AddChangeToHistory, PreviewMode)
        l_ActionCommand = Nothing
    End Function
    ''' <summary>
    ''' Applies one mask style and timing to each selected object, or to the active object when none
    ''' is selected. The timing comes from PropertyChangeParms and the style from
    ''' p_ReleatedActionStyle. The B entry uses the alpha-mask history type, and the result is
    ''' always True.
    ''' </summary>
    Public Function SetObjectAlphaMask(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True,
                                       Optional ByVal AddChangeToHistory As Boolean = True, Optional ByVal PreviewMode As Boolean = False) As Boolean
        Dim Object_Index As Integer
        Dim l_vObj As Cls2010VectorialObject
        Dim ClipRectInitialized As Boolean
        Dim ClipResultRect As Rectangle

        Dim MaskRenderTiming As ObjectItemRenderTiming
        Dim MaskStyle As Cls2010Styles
        MaskRenderTiming = l_ActionCommand.PropertyChangeParms
        MaskStyle = l_ActionCommand.p_ReleatedActionStyle

        Object_Index = 0
        ClipRectInitialized = False
        ClipResultRect = Nothing
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsAlphaMaskProperties_Changed_B, "Add/Edit Layer Alpha Mask")
        End If
        If ObjectSelected() Then

            Do Until GetNextSelectedObject(Object_Index, l_vObj) = False
                ' PreviewMode reaches each per-object render, while RefreshView False defers the
                ' repaint until after the loop.
                SetObjectAlphaMask(l_vObj, MaskStyle, MaskRenderTiming, False, PreviewMode)
                If Not ClipRectInitialized Then
                    ClipRectInitialized = True
                    ClipResultRect = l_vObj.Get_bmScreenRect()
                Else
                    'Instead of refresh the control with all object we get the total rect and refresh only the needed part 
                    ClipResultRect = GetTotalRect(ClipResultRect, l_vObj.Get_bmScreenRect,
                                                  AdditionalFrameBorderToRefresh)
                End If
            Loop
            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False, 1)
                Else
                    If Not PicImgV.Image Is Nothing Then
                        PicImgV.Image.Dispose()
                    End If
                    PicImgV.Image = Nothing
                    PicImgV.Image = DirectCast(PicImgV_Image_Buffer.Clone, Bitmap)
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ClipResultRect))
                End If
            End If
        Else
            SetObjectAlphaMask(PPPImgActiveFrame_ActiveObject, MaskStyle, MaskRenderTiming, RefreshView, PreviewMode)
        End If

        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Add/Edit Layer Alpha Mask", l_ActionCommand)
        End If
        ' Only the alpha-mask-enable property of the layers list is asked to update.
        RaiseEvent LayersListUpadateSpecificPropery(SingleLayerPropertyType.LayerAlphaMaskEnable)
        SetObjectAlphaMask = True
    End Function
    ''' <summary>
    ''' Only a non-Nothing bitmap creates a mask and triggers a re-render. With Nothing the object
    ''' is left unchanged, but the repaint still runs when RefreshView is set.
    ''' </summary>
    Public Sub SetObjectAlphaMaskCreateFromSelection(ByRef l_Vobj As Cls2010VectorialObject, ByRef l_MaskBitmap As Bitmap, Optional ByVal RefreshView As Boolean = True)
        Dim ClipObjAfterRect As Rectangle
        Dim ClipObjBeforeRect As Rectangle
        Dim ClipResultRect As Rectangle

        ClipObjBeforeRect = l_Vobj.Get_bmScreenRect

        If Not l_MaskBitmap Is Nothing Then
            l_Vobj.CreateAlphaMask_FromBitmap(l_MaskBitmap)
            l_Vobj.RenderObjectToInnerBuffers()
        End If

        If RefreshView Then
            ClipObjAfterRect = l_Vobj.Get_bmScreenRect
            ClipResultRect = MdlMain.GetTotalRect(ClipObjBeforeRect, ClipObjAfterRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ClipResultRect))
        End If
    End Sub

    ''' <summary>
    ''' When SelectedArea reports no selection, nothing is built and the function returns False, the
    ''' Boolean default. Otherwise ShowSelection is stored in a SetObjectAlphaMaskStyleFromSelection
    ''' command and the command overload does the work.
    ''' </summary>
    Public Function SetObjectAlphaMaskCreateFromSelection(Optional ByVal ShowSelection As Boolean = True, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        If SelectedArea() Then

            Dim l_ActionCommand As ClsChangeObjectPropertiesActionCommand
            l_ActionCommand = New ClsChangeObjectPropertiesActionCommand
            l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SetObjectAlphaMaskStyleFromSelection, ShowSelection)
            SetObjectAlphaMaskCreateFromSelection = SetObjectAlphaMaskCreateFromSelection(l_ActionCommand, RefreshView, AddChangeToHistory)
            l_ActionCommand = Nothing
        End If
    End Function
#End Region
End Class
