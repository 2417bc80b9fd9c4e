' Applies alpha-mask, mask-lock, flip and render-property changes to layer objects of the imager
' control, mostly as families of overloads. A convenience entry packs its arguments into an action
' command. A command overload records history and walks the selected objects, or falls back to the
' active object when none is selected. A per-object overload changes one object and can repaint
' the union of its old and new screen rectangles. When several objects change, their per-object
' repaint is turned off and their rectangles are merged, then repainted once, or the whole view is
' refreshed when l_CommonActionsFullViewRefreshMode is set; flips also mirror grouped objects
' about their group centre and, for all-layer flips, about the canvas centre.
Imports System.Threading
Imports TelviNix.MdlDeclare1
Imports TelviNix.MdlMain

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Builds an alpha mask from the current selected area for each selected object, or for the
    ''' active object when none is selected. With no selected area it does nothing, and the Function
    ''' returns its default False; otherwise it returns True.
    ''' </summary>
    Public Function SetObjectAlphaMaskCreateFromSelection(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        If SelectedArea Then

            Dim i As Integer = 0
            Dim l_Vobj As Cls2010VectorialObject
            Dim NewObjectRect As Rectangle
            Dim NewObjectRectUpdated As Boolean = False

            Dim n_HourGlass As New ClsHourGlass
            ' The history entry written before the change carries no command, and the one written
            ' at the end carries l_ActionCommand, so the change is recorded on both sides.
            If AddChangeToHistory Then
                AddActionToHistory(HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B, "Add/Edit Layer Alpha Mask", Nothing, False)
            End If
            ' When the command's parameter is True, the selection is inverted for the mask build
            ' and inverted back after the objects are processed, so the user's selection ends up
            ' as it was.
            If l_ActionCommand.PropertyChangeParms = True Then SelectionInvert(False, False)

            ' The selection mask is brought up to date before any object uses it to build its
            ' mask.
            RefreshSelectedAreaRealMask()
            If ObjectSelected Then
                Dim Temp As String
                Dim TempMpas As Bitmap
                ' GetNextSelectedObject advances i and returns False once the selected objects run
                ' out, so i must start at 0.
                Do While GetNextSelectedObject(i, l_Vobj)
                    'set object maks in style like that slected area
                    Temp = l_Vobj.GetVObjDataToString(False, False, False, MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, False, False)
                    ' Clears the selected area on the object's mask only (RunActionOnObjectMask),
                    ' giving a mask bitmap shaped by the selection.
                    ApplyRasterAction(l_Vobj, False, False, Nothing, RasterActionType.ClearBitmapArea, VObj_BlendMode.VObj_Blend_Normal, 255, False, 0, 0, 0, 0, 0, 0, Nothing, RasterActionMode.RunActionOnObjectMask, 0, 0, 0, 0)
                    ' The cleared mask is copied here, because restoring the object on the next
                    ' line overwrites hDC_PicMsk.
                    TempMpas = l_Vobj.hDC_PicMsk.Clone
                    ' Restoring from the saved string undoes the clear, so only the copied bitmap
                    ' carries the selection into the mask overload.
                    l_Vobj.SetVObjDataFromString(Temp, False, False)
                    l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
                    RasterizeObject(l_Vobj, False, True)
                    ' Called with RefreshView False; the merged rectangle of all processed objects
                    ' is repainted once after the loop instead.
                    SetObjectAlphaMaskCreateFromSelection(l_Vobj, TempMpas, False)
                    ' The first object seeds the dirty rectangle; each later one is merged into it
                    ' with the extra border from AdditionalFrameBorderToRefresh.
                    If NewObjectRectUpdated = False Then
                        NewObjectRectUpdated = True
                        NewObjectRect = l_Vobj.Get_bmScreenRect
                    Else
                        NewObjectRect = GetTotalRect(NewObjectRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                    End If
                Loop
                If RefreshView Then
                    If l_CommonActionsFullViewRefreshMode Then
                        RefresfALLViewRect(False, True, False, 1)
                    Else
                        ' The shown image is disposed and replaced by a fresh copy of
                        ' PicImgV_Image_Buffer, so the partial repaint starts from the buffer and
                        ' not from what was drawn before.
                        If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                        PicImgV.Image = Nothing
                        PicImgV.Image = PicImgV_Image_Buffer.Clone

                        ' Only the merged rectangle, clipped to the view, is redrawn.
                        RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(NewObjectRect), False, 0)

                    End If
                End If
            Else
                Dim Temp As String
                ' The active object goes through the same save, clear, copy, restore and rasterize
                ' steps as the selected objects above, but here the mask overload repaints it
                ' itself according to RefreshView.
                Temp = PPPImgActiveFrame_ActiveObject.GetVObjDataToString(False, False, False, MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, False, False)
                ApplyRasterAction(PPPImgActiveFrame_ActiveObject, False, False, Nothing, RasterActionType.ClearBitmapArea, VObj_BlendMode.VObj_Blend_Normal, 255, False, 0, 0, 0, 0, 0, 0, Nothing, RasterActionMode.RunActionOnObjectMask, 0, 0, 0, 0)
                Dim TempMpas As Bitmap
                TempMpas = PPPImgActiveFrame_ActiveObject.hDC_PicMsk.Clone
                PPPImgActiveFrame_ActiveObject.SetVObjDataFromString(Temp, False, False)
                PPPImgActiveFrame_ActiveObject.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
                RasterizeObject(PPPImgActiveFrame_ActiveObject, True, True)
                SetObjectAlphaMaskCreateFromSelection(PPPImgActiveFrame_ActiveObject, TempMpas, RefreshView)
            End If
            ' Undoes the inversion made before the objects were processed.
            If l_ActionCommand.PropertyChangeParms = True Then SelectionInvert(False, False)
            If AddChangeToHistory Then
                AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Add/Edit Layer Alpha Mask", l_ActionCommand, False)
            End If
            ' Tells the layers list to refresh its alpha-mask column.
            RaiseEvent LayersListUpadateSpecificPropery(SingleLayerPropertyType.LayerAlphaMaskEnable)
            Raise_ActiveObjectChanged()
            Return True
        End If
    End Function


    ''' <summary>
    ''' Inverts or removes one object's alpha mask, according to AlphaMaskChange; any other property
    ''' type changes nothing but can still repaint. Objects without an alpha mask are left
    ''' untouched.
    ''' </summary>
    Public Sub SetObjectAlphaMaskManipulation(ByRef l_Vobj As Cls2010VectorialObject, ByVal AlphaMaskChange As ClsChangeObjectPropertiesActionCommand.ObjectPropertyType, Optional ByVal RefreshView As Boolean = True)

        If l_Vobj.ObjectHaveAlphaMask = False Then Exit Sub
        Dim OldRect As Rectangle
        ' The rectangle is taken before the change, so the repaint also covers an area the object
        ' may no longer occupy.
        OldRect = l_Vobj.Get_bmScreenRect

        If AlphaMaskChange = ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SetObjectInvertAlphaMaskStyle Then
            ' Inverting toggles between two modes: Normal or GrayScale becomes GrayScaleInvert,
            ' and any other mode becomes GrayScale, so inverting twice from Normal ends at
            ' GrayScale.
            If l_Vobj.AlphaMaskStyle.StyleContentModes = Cls2010Styles.ContentModes.ModeNormal Or l_Vobj.AlphaMaskStyle.StyleContentModes = Cls2010Styles.ContentModes.ModeGrayScale Then
                l_Vobj.AlphaMaskStyle.StyleContentModes = Cls2010Styles.ContentModes.ModeGrayScaleInvert
            Else
                l_Vobj.AlphaMaskStyle.StyleContentModes = Cls2010Styles.ContentModes.ModeGrayScale
            End If
            ' The inner buffers are re-rendered, so the new mask mode shows in the object's image.
            l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        End If
        If AlphaMaskChange = ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SetObjectRemoveAlphaMaskStyle Then
            l_Vobj.RemoveAlphaMask()
            l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        End If

        If RefreshView Then
            Dim NewObjectRect As Rectangle
            NewObjectRect = l_Vobj.Get_bmScreenRect
            ' Repaints the union of the old and new rectangles plus the frame border, clipped to
            ' the view.
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(GetTotalRect(OldRect, NewObjectRect, AdditionalFrameBorderToRefresh)), False, 0)

        End If
    End Sub

    ''' <summary>
    ''' Applies the command's PropertyChangeType (invert or remove) to each selected object, or to
    ''' the active object, and then notifies the layers list; it always returns True.
    ''' </summary>
    Public Function SetObjectAlphaMaskManipulation(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim i As Integer = 0
        Dim l_Vobj As Cls2010VectorialObject
        Dim NewObjectRect As Rectangle
        Dim NewObjectRectUpdated As Boolean = False
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsAlphaMaskProperties_Changed_B, "Layer Alpha Mask Manipulated", Nothing, False)
        End If
        Dim n_HourGlass As New ClsHourGlass
        If ObjectSelected Then
            Do While GetNextSelectedObject(i, l_Vobj)

                ' Per-object repaint is off here; the merged rectangle is repainted once after the
                ' loop.
                SetObjectAlphaMaskManipulation(l_Vobj, l_ActionCommand.PropertyChangeType, False)
                If NewObjectRectUpdated = False Then
                    NewObjectRectUpdated = True
                    NewObjectRect = l_Vobj.Get_bmScreenRect
                Else
                    NewObjectRect = GetTotalRect(NewObjectRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            Loop
            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False, 1)
                Else
                    If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone

                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(NewObjectRect), False, 0)

                End If
            End If
        Else
            ' With no selection, only the active object changes, and it repaints itself when
            ' RefreshView is set.
            SetObjectAlphaMaskManipulation(PPPImgActiveFrame_ActiveObject, l_ActionCommand.PropertyChangeType, RefreshView)
        End If
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Layer Alpha Mask Manipulated", l_ActionCommand, False)
        End If

        RaiseEvent LayersListUpadateSpecificPropery(SingleLayerPropertyType.LayerAlphaMaskEnable)

        Return True
    End Function

    ''' <summary>
    ''' Wraps an invert request in a new action command, with a parameter of 0, and runs it through
    ''' SetObjectAlphaMaskManipulation.
    ''' </summary>
    Public Function SetObjectAlphaMaskInvert(Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand

        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SetObjectInvertAlphaMaskStyle, 0)

        SetObjectAlphaMaskInvert = SetObjectAlphaMaskManipulation(l_ActionCommand, RefreshView, AddChangeToHistory)

        l_ActionCommand = Nothing

    End Function
    ''' <summary>
    ''' Same as SetObjectAlphaMaskInvert but for removal, and it also raises the
    ''' active-object-changed notification afterwards.
    ''' </summary>
    Public Function SetObjectAlphaMaskRemove(Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand

        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SetObjectRemoveAlphaMaskStyle, 0)

        SetObjectAlphaMaskRemove = SetObjectAlphaMaskManipulation(l_ActionCommand, RefreshView, AddChangeToHistory)
        Raise_ActiveObjectChanged()
        l_ActionCommand = Nothing

    End Function

    ''' <summary>
    ''' Turns one object's alpha mask on or off; when the object is already in the requested state
    ''' it returns at once, with no re-render and no repaint.
    ''' </summary>
    Public Sub SetObjectAlphaMaskMode(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal AlphaMaskEnbaled As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        If l_Vobj.ObjectAlphaMaskEnabled = AlphaMaskEnbaled Then Exit Sub

        Dim OldRect As Rectangle
        OldRect = l_Vobj.Get_bmScreenRect

        l_Vobj.ObjectAlphaMaskEnabled = AlphaMaskEnbaled
        ' Re-rendering is needed because enabling the mask changes how the object is drawn.
        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        If RefreshView Then
            Dim NewObjectRect As Rectangle
            NewObjectRect = l_Vobj.Get_bmScreenRect
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(GetTotalRect(OldRect, NewObjectRect, AdditionalFrameBorderToRefresh)), False, 0)

        End If
    End Sub
    ''' <summary>
    ''' Stores the Boolean as the command parameter; the command overload reads it back from
    ''' PropertyChangeParms.
    ''' </summary>
    Public Function SetObjectAlphaMaskMode(Optional ByVal AlphaMaskEnbaled As Boolean = True, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerAlphaMaskEnable, AlphaMaskEnbaled)
        SetObjectAlphaMaskMode = SetObjectAlphaMaskMode(l_ActionCommand, RefreshView, AddChangeToHistory)
        l_ActionCommand = Nothing

    End Function

    ''' <summary>
    ''' Enables or disables the alpha mask on each selected object, or on the active object, using
    ''' PropertyChangeParms as the Boolean state.
    ''' </summary>
    Public Function SetObjectAlphaMaskMode(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim i As Integer = 0
        Dim l_Vobj As Cls2010VectorialObject
        Dim NewObjectRect As Rectangle
        Dim NewObjectRectUpdated As Boolean = False

        Dim l_AlphaMaskEnbaled As Boolean = l_ActionCommand.PropertyChangeParms
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Toggle Layer Alpha Mask", Nothing, False)
        End If

        If ObjectSelected Then
            Do While GetNextSelectedObject(i, l_Vobj)

                ' Objects already in the target state are skipped inside the per-object overload,
                ' but their rectangles are still merged into the repaint area.
                SetObjectAlphaMaskMode(l_Vobj, l_AlphaMaskEnbaled, False)
                If NewObjectRectUpdated = False Then
                    NewObjectRectUpdated = True
                    NewObjectRect = l_Vobj.Get_bmScreenRect
                Else
                    NewObjectRect = GetTotalRect(NewObjectRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            Loop
            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False, 1)
                Else
                    If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone

                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(NewObjectRect), False, 0)

                End If
            End If
        Else
            SetObjectAlphaMaskMode(PPPImgActiveFrame_ActiveObject, l_AlphaMaskEnbaled, RefreshView)
        End If
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Toggle Layer Alpha Mask", l_ActionCommand, False)
        End If

        RaiseEvent LayersListUpadateSpecificPropery(SingleLayerPropertyType.LayerAlphaMaskEnable)

        Return True
    End Function


    ''' <summary>
    ''' Sets one object's mask lock mode; unlike the other per-object setters it does not re-render
    ''' the object, only optionally repainting its area.
    ''' </summary>
    Public Sub SetObjectMaskLockMode(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal l_NewLockMaskValue As MaskLockOptions = MaskLockOptions.MaskIs_Unlocked, Optional ByVal RefreshView As Boolean = True)

        Dim OldRect As Rectangle
        OldRect = l_Vobj.Get_bmScreenRect

        l_Vobj.MaskLockMode = l_NewLockMaskValue

        If RefreshView Then
            Dim NewObjectRect As Rectangle
            NewObjectRect = l_Vobj.Get_bmScreenRect
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(GetTotalRect(OldRect, NewObjectRect, AdditionalFrameBorderToRefresh)), False, 0)

        End If
    End Sub
    ''' <summary>
    ''' Packs the lock value into an action command of type LayerMaskLockMode and runs it through
    ''' the command overload.
    ''' </summary>
    Public Function SetObjectMaskLockMode(Optional ByVal l_NewLockMaskValue As MaskLockOptions = MaskLockOptions.MaskIs_Unlocked, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        'call sample: SetObjectMasklockMode(1)

        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand

        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerMaskLockMode, l_NewLockMaskValue)

        SetObjectMaskLockMode = SetObjectMaskLockMode(l_ActionCommand, RefreshView, AddChangeToHistory)

        l_ActionCommand = Nothing

    End Function
    Public Function SetObjectMaskLockMode(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim i As Integer = 0
        Dim l_Vobj As Cls2010VectorialObject
        Dim NewObjectRect As Rectangle
        Dim NewObjectRectUpdated As Boolean = False

        ' PropertyChangeParms is converted with CInt before being stored as a MaskLockOptions
        ' value.
        Dim l_NewMaskLockMode As MaskLockOptions = CInt(l_ActionCommand.PropertyChangeParms)
        If AddChangeToHistory Then
            ' The history entry type marks these properties as needing no render.
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, "Toggle Layer Mask Lock Mode", Nothing, False)
        End If
        If ObjectSelected Then
            Do While GetNextSelectedObject(i, l_Vobj)

                SetObjectMaskLockMode(l_Vobj, l_NewMaskLockMode, False)
                If NewObjectRectUpdated = False Then
                    NewObjectRectUpdated = True
                    NewObjectRect = l_Vobj.Get_bmScreenRect
                Else
                    NewObjectRect = GetTotalRect(NewObjectRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            Loop
            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False, 1)
                Else
                    If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone

                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(NewObjectRect), False, 0)

                End If
            End If
        Else
            SetObjectMaskLockMode(PPPImgActiveFrame_ActiveObject, l_NewMaskLockMode, RefreshView)
        End If
        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Toggle Layer Mask Lock Mode", l_ActionCommand, False)
        End If

        ' Unlike the alpha-mask methods, this notifies the layers list about the mask-lock column.
        RaiseEvent LayersListUpadateSpecificPropery(SingleLayerPropertyType.LayerMaskLockMode)

        Return True
    End Function

    ''' <summary>
    ''' Flips one object in place and re-renders it; FlipMode values other than the three listed
    ''' fall back to a horizontal flip.
    ''' </summary>
    Public Sub FlipObject(ByRef l_Vobj As Cls2010VectorialObject, ByVal FlipAction As FlipMode, Optional ByVal RefreshView As Boolean = True)

        Dim OldRect As Rectangle
        OldRect = l_Vobj.Get_bmScreenRect
        Select Case FlipAction
            Case FlipMode.FilpH
                l_Vobj.FlipH()
            Case FlipMode.FlipV
                l_Vobj.FlipV()
            Case FlipMode.FlipHV
                l_Vobj.FlipBothHV()
            Case Else
                l_Vobj.FlipH()
        End Select
        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        If RefreshView Then
            Dim NewObjectRect As Rectangle
            NewObjectRect = l_Vobj.Get_bmScreenRect
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(GetTotalRect(OldRect, NewObjectRect, AdditionalFrameBorderToRefresh)), False, 0)
        End If
    End Sub

    ''' <summary>
    ''' Builds a ClsActionCommand from FlipAction and passes it to the command overload;
    ''' DefAutoExecute is first swapped for the mode GetDefFunExecMode returns.
    ''' </summary>
    Public Sub FlipObject(ByVal FlipAction As FlipMode, Optional ByVal FlipExecMode As ExecuteActionMode = ExecuteActionMode.DefAutoExecute, Optional ByVal AddSelectActionToHistory As Boolean = True)
        If FlipExecMode = ExecuteActionMode.DefAutoExecute Then FlipExecMode = GetDefFunExecMode()
        Dim l_Action As New ClsActionCommand
        ' FlipMode is stored as GeneralActionTypes and converted back with CType later, so the
        ' flip members of both enums are matched by numeric value.
        Dim Tempaction As GeneralActionTypes = FlipAction
        l_Action.SetActionCommand(FlipAction.ToString, FlipAction.ToString, Tempaction, FlipExecMode, 0)
        FlipObject(l_Action, AddSelectActionToHistory)
        l_Action = Nothing

    End Sub

    ''' <summary>
    ''' Flips selected objects, the active object, or every layer, depending on the execute mode;
    ''' objects in a selected group are flipped together about the group centre instead of alone.
    ''' </summary>
    Public Sub FlipObject(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True)
        Dim Index As Integer
        Dim ExecEffectMode As ExecuteActionMode = l_ActionCommand.ExecuteMode
        ' With a selected area and an auto or area mode, the area's content is floated first and
        ' the flip then treats it as the selected layers; if floating fails, nothing is flipped
        ' and no history is written.
        If (ExecEffectMode = ExecuteActionMode.DefAutoExecute Or ExecEffectMode = ExecuteActionMode.SelectedArea) AndAlso SelectedArea Then
            If FloatSelectedAreaContect(True, True) = False Then Exit Sub
            ExecEffectMode = ExecuteActionMode.SelectedLayres
        End If
        If AddSelectActionToHistory Then
            If AddSelectActionToHistory Then
                ' Written before any change, with the command attached; the matching entry is
                ' written after the view refresh.
                AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_B, "Flip Objects", l_ActionCommand, False)
            End If
        End If
        Dim j As Integer = 0
        Dim l_Vobj As Cls2010VectorialObject
        ' AddedGrops collects group IDs as a '~'-terminated list, for example "5~12~", each group
        ' listed once.
        Dim AddedGrops As String = ""
        Dim GroupRefrence As ClsGroupVObj
        Dim ObjectHaveGroup As Boolean
        If ExecEffectMode = ExecuteActionMode.DefAutoExecute Or ExecEffectMode = ExecuteActionMode.SelectedLayres Then

            If ObjectSelected Then
                Do While GetNextSelectedObject(j, l_Vobj)

                    ObjectHaveGroup = l_Vobj.RelatedGroupClassID <> 0
                    If ObjectHaveGroup Then
                        ' An object whose group is selected is not flipped alone; its group is
                        ' queued and flipped as a whole below. Objects of unselected groups fall
                        ' through and flip individually.
                        If PPPImgActiveFrame.GetGroupRef(l_Vobj.RelatedGroupClassID).Selected Then
                            Dim GroupClassID As String = CStr(l_Vobj.RelatedGroupClassID) & "~"
                            ' The '~' prefix keeps one ID from matching inside another: for "12~"
                            ' against "112~", InStr("~112~", "~12~") is 0, so group 12 is still
                            ' added.
                            If InStr("~" & AddedGrops, "~" & GroupClassID) = 0 Then
                                AddedGrops = AddedGrops & GroupClassID
                            End If
                            GoTo SkipFlip
                        End If
                    End If
                    FlipObject(l_Vobj, CType(l_ActionCommand.ActionType, FlipMode), False)
SkipFlip:
                Loop
                ' When groups were queued, the full refresh is left to the group pass below so the
                ' view is refreshed once.
                If AddedGrops = "" Then
                    RefresfALLViewRect(False, True, False, 1)
                End If
            Else
                ' With no selected object, only the active object is flipped, and it repaints its
                ' own area.
                FlipObject(PPPImgActiveFrame_ActiveObject, CType(l_ActionCommand.ActionType, FlipMode), True)
            End If
        Else

            ' Any other execute mode, including AllLayers, walks every layer from 1 to
            ' GetLayersCount: ungrouped layers flip in place and every group is queued, whether it
            ' is selected or not.
            For Index = 1 To PPPImgActiveFrame.GetLayersCount
                l_Vobj = PPPImgActiveFrame.GetLayerRef(Index)

                ObjectHaveGroup = l_Vobj.RelatedGroupClassID <> 0
                If ObjectHaveGroup Then
                    GroupRefrence = PPPImgActiveFrame.GetGroupRef(l_Vobj.RelatedGroupClassID)
                    Dim GroupClassID As String = CStr(l_Vobj.RelatedGroupClassID) & "~"
                    If InStr("~" & AddedGrops, "~" & GroupClassID) = 0 Then
                        AddedGrops = AddedGrops & GroupClassID
                    End If
                Else
                    FlipObject(l_Vobj, CType(l_ActionCommand.ActionType, FlipMode), False)
                End If

            Next
            If AddedGrops = "" Then RefresfALLViewRect(False, True, False, 1)

        End If
        If AddedGrops <> "" Then
            Dim GroupClassID() As String
            ' Each ID ends with '~', so Split leaves an empty last element; "5~9~" gives {"5",
            ' "9", ""}, which is why the loop stops at UBound - 1.
            GroupClassID = Split(AddedGrops, "~")
            ' A single-axis mirror reverses a group's rotation, so its angle becomes 360 - angle
            ' (30 becomes 330); FlipHV acts as a half turn and leaves the angle unchanged.
            Dim FlipAngle As Boolean = Not l_ActionCommand.ActionType = GeneralActionTypes.FlipHV
            Dim tCenter As Double
            Dim tCenter2 As Double
            Dim Index3 As Long
            For Index = 0 To UBound(GroupClassID) - 1
                GroupRefrence = PPPImgActiveFrame.GetGroupRef(GroupClassID(Index))

                If FlipAngle Then
                    GroupRefrence.Angle = 360 - GroupRefrence.Angle
                End If

                ' The group centre is read once, before its members move, and each member is
                ' mirrored about it as 2c - x: with c = 100, a member at x = 130 moves to 70.
                tCenter = GroupRefrence.xCenter
                tCenter2 = GroupRefrence.yCenter

                For Index3 = 1 To GroupRefrence.GroupObjectsCount
                    l_Vobj = GroupRefrence.GetGroupedObjectByIdx(Index3)
                    ' FlipHV mirrors both coordinates and applies the horizontal and vertical
                    ' flips one after the other to each member.
                    If l_ActionCommand.ActionType = GeneralActionTypes.FlipHV Then
                        l_Vobj.xCenter = tCenter - (l_Vobj.xCenter - tCenter)
                        FlipObject(l_Vobj, FlipMode.FilpH, False)
                        l_Vobj.yCenter = tCenter2 - (l_Vobj.yCenter - tCenter2)
                        FlipObject(l_Vobj, FlipMode.FlipV, False)

                    Else
                        If l_ActionCommand.ActionType = GeneralActionTypes.FilpH Then
                            l_Vobj.xCenter = tCenter - (l_Vobj.xCenter - tCenter)
                        End If
                        If l_ActionCommand.ActionType = GeneralActionTypes.FlipV Then
                            l_Vobj.yCenter = tCenter2 - (l_Vobj.yCenter - tCenter2)
                        End If
                        ' For a single-axis flip, only the matching coordinate is mirrored, and
                        ' the member is then flipped in place by the same mode.
                        FlipObject(l_Vobj, CType(l_ActionCommand.ActionType, FlipMode), False)
                    End If

                Next
            Next
            RefresfALLViewRect(False, True, False, 1)
        End If

        ' Runs after the in-place flips above and moves every layer and group across the canvas
        ' centre, so the whole picture is mirrored and not just each layer.
        If ExecEffectMode = ExecuteActionMode.AllLayers Then

            ' The centre keeps its half pixel: a width of 801 gives 400.5, so a layer that fills
            ' the canvas stays on it.
            Dim TempCenterX As Double = PPPImgActiveFrame.ImageRealWidth / 2
            Dim TempCenterY As Double = PPPImgActiveFrame.ImageRealHeight / 2
            For j = 1 To PPPImgActiveFrame.GetLayersCount
                l_Vobj = PPPImgActiveFrame.GetLayerRef(j)
                ObjectHaveGroup = l_Vobj.RelatedGroupClassID <> 0
                If ObjectHaveGroup = False Then
                    If l_ActionCommand.ActionType = GeneralActionTypes.FilpH Or l_ActionCommand.ActionType = GeneralActionTypes.FlipHV Then
                        ' An ungrouped layer's centre is mirrored as 2c - x; on a canvas 800 wide
                        ' (c = 400), a layer at x = 100 moves to 700.
                        l_Vobj.xCenter = TempCenterX - (l_Vobj.xCenter - TempCenterX)
                    End If
                    If l_ActionCommand.ActionType = GeneralActionTypes.FlipV Or l_ActionCommand.ActionType = GeneralActionTypes.FlipHV Then
                        l_Vobj.yCenter = TempCenterY - (l_Vobj.yCenter - TempCenterY)
                    End If

                End If
            Next
            Dim TotOffsetDelta As Integer
            Dim GroupRefrence2 As ClsGroupVObj
            ' Groups are moved as a block: the group centre is mirrored, and each member is
            ' shifted by the same delta so the group keeps its inner layout, which the group pass
            ' already flipped. With c = 400 and a group at 100 moving to 700, the delta is 600 and
            ' a member at 80 goes to 680.
            For j = 1 To PPPImgActiveFrame.GetGroupssCount
                GroupRefrence2 = PPPImgActiveFrame.GetGroupRefByIndex(j)
                If l_ActionCommand.ActionType = GeneralActionTypes.FilpH Or l_ActionCommand.ActionType = GeneralActionTypes.FlipHV Then
                    TotOffsetDelta = GroupRefrence2.xCenter
                    GroupRefrence2.xCenter = TempCenterX - (GroupRefrence2.xCenter - TempCenterX)
                    ' The delta is held in an Integer, so a fractional move of the group centre is
                    ' rounded before it is applied to the members.
                    TotOffsetDelta = GroupRefrence2.xCenter - TotOffsetDelta

                    For Index = 1 To GroupRefrence2.GroupObjectsCount
                        l_Vobj = GroupRefrence2.GetGroupedObjectByIdx(Index)
                        l_Vobj.xCenter = l_Vobj.xCenter + TotOffsetDelta
                    Next
                End If
                If l_ActionCommand.ActionType = GeneralActionTypes.FlipV Or l_ActionCommand.ActionType = GeneralActionTypes.FlipHV Then
                    TotOffsetDelta = GroupRefrence2.yCenter
                    GroupRefrence2.yCenter = TempCenterY - (GroupRefrence2.yCenter - TempCenterY)
                    TotOffsetDelta = GroupRefrence2.yCenter - TotOffsetDelta
                    For Index = 1 To GroupRefrence2.GroupObjectsCount
                        l_Vobj = GroupRefrence2.GetGroupedObjectByIdx(Index)
                        l_Vobj.yCenter = l_Vobj.yCenter + TotOffsetDelta
                    Next
                End If
            Next
            RefresfALLViewRect(False, True, False, 1)
        End If
        ' Forces the picture box to repaint at once, whichever branch ran.
        PicImgV.Refresh()
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Flip Objects", l_ActionCommand, False)
        End If
    End Sub

    ''' <summary>
    ''' Sets one render-related property on one object, re-renders it and optionally repaints its
    ''' area. NewPropertyValue is used only for Density and Feather; the sharp-feather and timing
    ''' cases take their value from the property chosen.
    ''' </summary>
    Public Sub SetObjectCommonProperties(ByRef l_Vobj As Cls2010VectorialObject, ByVal PropertyToChange As LineObjectProperyName, Optional ByVal NewPropertyValue As Long = 0, Optional ByVal RefreshView As Boolean = True)

        Dim OldRect As Rectangle
        OldRect = l_Vobj.Get_bmScreenRect

        Select Case PropertyToChange
            Case LineObjectProperyName.PropDensity
                l_Vobj.Density = NewPropertyValue
            Case LineObjectProperyName.PropFeather
                l_Vobj.Feather = NewPropertyValue
            Case LineObjectProperyName.PropNotSharpFeather
                ' Sharp feathering is a 0/1 flag, chosen by which property name was passed.
                l_Vobj.SharpFeather = 0
            Case LineObjectProperyName.PropSharpFeather
                l_Vobj.SharpFeather = 1


            ' These cases choose whether clippings, and below the alpha mask, are rendered before
            ' or after the object's effects.
            Case LineObjectProperyName.PropBlendClipingsOrder
                l_Vobj.RenderClipingsTiming = ObjectItemRenderTiming.RenderBeforeEffects
            Case LineObjectProperyName.PropBlendClipingsOrderAfter
                l_Vobj.RenderClipingsTiming = ObjectItemRenderTiming.RenderAfterEffects

            Case LineObjectProperyName.PropBlendAlphaMaskOrder
                l_Vobj.RenderAlphaMaskTiming = ObjectItemRenderTiming.RenderBeforeEffects
            Case LineObjectProperyName.PropBlendAlphaMaskOrderAfter
                l_Vobj.RenderAlphaMaskTiming = ObjectItemRenderTiming.RenderAfterEffects

        End Select
        ' Re-rendering happens for every property name, including ones that match no case.
        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)

        If RefreshView Then

            Dim NewObjectRect As Rectangle
            NewObjectRect = l_Vobj.Get_bmScreenRect
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(GetTotalRect(OldRect, NewObjectRect, AdditionalFrameBorderToRefresh)), False, 0)

        End If

    End Sub

    ''' <summary>
    ''' Converts the property name by value into an ObjectPropertyType command holding
    ''' NewPropertyValue and passes it to the command overload, which takes the history and refresh
    ''' flags.
    ''' </summary>
    Public Function SetObjectCommonProperties(ByVal PropertyToChange As LineObjectProperyName, Optional ByVal NewPropertyValue As Long = 0, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean
        Dim n_HourGlass As New ClsHourGlass

        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(CType(PropertyToChange, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType), NewPropertyValue)
        SetObjectCommonProperties = SetObjectCommonProperties(l_ActionCommand, RefreshView, AddChangeToHistory)
        l_ActionCommand = Nothing

    End Function

End Class
