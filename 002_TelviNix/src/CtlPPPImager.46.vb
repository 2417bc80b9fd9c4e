' Turns action command objects into edits on the image control and serialises objects for pasting.
' PharseActionCommand takes any command, picks a branch by its runtime type and, for property
' changes, by PropertyChangeType and PropertyChangeMode, then calls one handler. Commands that are
' only a plain ClsActionCommand go on to ApplyGeneralAction, which switches on ActionType. Object
' insertion wraps the object in a ClsAddObjectToImageActionCommand, so direct calls and replayed
' commands share one path. GetActiveOrSelectedObjectsDataString builds the key/value script that
' AddObjectsToImage_From_ActiveOrSelectedObjectsDataString reads back through a data-string add
' command.
Imports System.Drawing.Imaging
Imports System.Web

Partial Public Class CtlPPPImager
    Inherits UserControl

    ''' <summary>
    ''' Central dispatcher for all command kinds. The TypeOf tests run in order and the first match
    ''' wins, so the base ClsActionCommand test must stay last: every more specific command class
    ''' also passes it. AddSelectActionToHistory and RefreshView are forwarded to most handlers.
    ''' ActionHistoryDescription only reaches the raster, object-add and general paths.
    ''' </summary>
    Public Sub PharseActionCommand(ByRef CommandActionClass As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = False, Optional ByVal ActionHistoryDescription As String = "", Optional ByVal RefreshView As Boolean = True)

        If TypeOf CommandActionClass Is ClsRasterActionCommand Then
            ' Raster commands are the only ones that get the positional True flag here. The
            ' skipped optional argument keeps its default.
            ApplyRasterAction(CommandActionClass, AddSelectActionToHistory, ActionHistoryDescription, True, , RefreshView)
        ElseIf TypeOf CommandActionClass Is ClsSetActiveObjectActionCommand Then
            SetActiveObjectByIndex(CommandActionClass, AddSelectActionToHistory)
        ElseIf TypeOf CommandActionClass Is ClsSelectObjectActionCommand Then

            ' The select-object command picks its handler by ActionSelectMode. Only the index mode
            ' calls a handler.
            Select Case CType(CommandActionClass, ClsSelectObjectActionCommand).ActionSelectMode
                Case ClsSelectObjectActionCommand.SelectObjectMode.SelectObjectViaIndex
                    SelectObjectsByIndex(CommandActionClass, AddSelectActionToHistory)
                Case ClsSelectObjectActionCommand.SelectObjectMode.SelectObjectViaXY
            End Select
            ' Unlike the other branches, this branch does the redraw itself instead of passing
            ' RefreshView to the handler. It calls RefresfALLViewRect with its second argument set
            ' to True.
            If RefreshView = True Then
                RefresfALLViewRect(, True)
            End If

        ElseIf TypeOf CommandActionClass Is ClsChangeObjectPropertiesActionCommand Then
            ' Property changes are routed first by which property (PropertyChangeType) and then,
            ' for geometric properties, by PropertyChangeMode.
            Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeType
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectSize
                    Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeMode
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.ChangeByAbsoluteValue
                            ' The size, location and angle handlers take no RefreshView argument,
                            ' so any redraw after them is up to the handler itself.
                            ChangeObjectByWiHe_ByDelta(CommandActionClass, AddSelectActionToHistory)
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.ChangeByDeltaValue
                    End Select
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectLocation
                    Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeMode
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.ChangeByAbsoluteValue
                            MoveObjectCenterByXY(CommandActionClass, AddSelectActionToHistory)
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.ChangeByDeltaValue
                    End Select
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectAngle
                    Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeMode
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.ChangeByAbsoluteValue
                            RotateObjectByAngle(CommandActionClass, AddSelectActionToHistory)
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.ChangeByDeltaValue
                    End Select
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.GroupObject
                    ' From here on, most property handlers receive RefreshView and the history
                    ' flag in the order (command, RefreshView, AddSelectActionToHistory). This
                    ' differs from the geometric handlers above, which take (command, history).
                    GroupSelectedObjects(CommandActionClass, RefreshView, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.UnGroupObject
                    UnGroupSelectedObjects(CommandActionClass, RefreshView, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerVisiblility
                    SetObjectVisibility(CommandActionClass, RefreshView, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerMaskLockMode
                    SetObjectMaskLockMode(CommandActionClass, RefreshView, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerAlphaMaskEnable
                    SetObjectAlphaMaskMode(CommandActionClass, RefreshView, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerBlendMode
                    SetObjectBlendMode(CommandActionClass, RefreshView, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerOpacity
                    SetObjectOpacity(CommandActionClass, RefreshView, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerOpacityByDelta
                    ChangeObjectOpacityByDelta(CommandActionClass, RefreshView, AddSelectActionToHistory)
                ' Besides LayerDensity, any raw property-type value from 120 to 122 or from 250 to
                ' 253 is also sent to the shared common-properties handler.
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LayerDensity, 120 To 122, 250 To 253
                    SetObjectCommonProperties(CommandActionClass, RefreshView, AddSelectActionToHistory)

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SelectedAreaAngle
                    Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeMode

                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.ChangeByAbsoluteValue
                            RotateSelectedAreaGroupByAngle(CommandActionClass, AddSelectActionToHistory)
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.ChangeByDeltaValue
                    End Select
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SelectedAreaSize
                    Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeMode
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.ChangeByAbsoluteValue
                            ChangeSelectedAreaGrouByWiHe_ByDelta(CommandActionClass, AddSelectActionToHistory)
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.ChangeByDeltaValue
                    End Select
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SelectedAreaLocation
                    Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeMode
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.ChangeByAbsoluteValue
                            MoveSelectedAreaGroupCenterByXY(CommandActionClass, AddSelectActionToHistory)

                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.ChangeByDeltaValue
                    End Select

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SetObjectStyle
                    SetObjectStyle(CommandActionClass, RefreshView, AddSelectActionToHistory)

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SetObjectAlphaMaskStyle
                    SetObjectAlphaMask(CommandActionClass, RefreshView, AddSelectActionToHistory)
                    ' ActiveObjectMaskChanged is raised after each of the four mask operations,
                    ' whatever the handler did, so listeners can refresh their mask display.
                    RaiseEvent ActiveObjectMaskChanged()

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SetObjectAlphaMaskStyleFromSelection
                    SetObjectAlphaMaskCreateFromSelection(CommandActionClass, RefreshView, AddSelectActionToHistory)
                    RaiseEvent ActiveObjectMaskChanged()
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SetObjectInvertAlphaMaskStyle
                    ' The invert and remove operations take no command argument; they act on the
                    ' current active object's mask.
                    SetObjectAlphaMaskInvert(RefreshView, AddSelectActionToHistory)
                    RaiseEvent ActiveObjectMaskChanged()
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SetObjectRemoveAlphaMaskStyle
                    SetObjectAlphaMaskRemove(RefreshView, AddSelectActionToHistory)
                    RaiseEvent ActiveObjectMaskChanged()
                ' Line settings are matched both by named members and by the raw value ranges 2000
                ' to 2006 and 2100 to 2101. All of them go to one handler that reads the detail
                ' from the command.
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LineClosedCurveDrawStyle, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LineAntiAliasoff, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.LineAntiAliasON, 2000 To 2006, 2100 To 2101
                    SetObjectLineProperties(CommandActionClass, RefreshView, AddSelectActionToHistory)

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectClipings
                    Select Case CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeMode
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.ChangeByAbsoluteValue
                            ChangeObjectClippings_ByDelta(CommandActionClass, RefreshView, AddSelectActionToHistory)
                        Case ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.ChangeByDeltaValue
                    End Select
                ' All shape outline, dash, path-library, draw-style and anti-alias changes share
                ' one handler, which reads the specific change from the command.
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ShapeOutlineThickness, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ShapeOutlineJoinCornersMode, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ShapeBOTHDashStyleAndCap, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ShapePathAndLib,
                     ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ShapeDrawStyle, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ShapeAntiAliasOFF, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ShapeAntiAliasON
                    SetObjectShapeProperties(CommandActionClass, RefreshView, AddSelectActionToHistory)

                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectLinkToStylePicker
                    ' The style-picker link gets no RefreshView argument.
                    SetObjectsLinkToStylePicker(CommandActionClass, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.RTFChangeText
                    SetRTFtext(CommandActionClass, RefreshView, AddSelectActionToHistory)
                    ' After new RTF text is applied, text editing on the object is turned on again
                    ' so the user can keep typing.
                    EnableRtfTextEditingAfterSelectingObject()
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.RTFTextAliasOFF, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.RTFTextAliasON
                    SetObjectRTFTextProperties(CommandActionClass, RefreshView, AddSelectActionToHistory)
                Case ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextChange, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextShapeChanged, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextBold,
                     ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextItalic, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextUnderLine, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextStrikeout, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathFontFamilyName, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathFontSize,
                     ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathInsetPre, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTensPre, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextAntiAliasOFF, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextAntiAliasON
                    ' Every text-over-path setting goes through one handler. Only a text change
                    ' (checked next) turns path-text editing back on. Font, style, inset and
                    ' anti-alias changes leave the editing state as it is.
                    SetObjectTextOverPathProperties(CommandActionClass, RefreshView, AddSelectActionToHistory)
                    If CType(CommandActionClass, ClsChangeObjectPropertiesActionCommand).PropertyChangeType = ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.PathTextChange Then
                        EnableTextOverPathEdit()
                    End If


            End Select
        ElseIf TypeOf CommandActionClass Is ClsSelectShapedAreaAction Then
            SelectShapedArea(CommandActionClass, AddSelectActionToHistory)
        ElseIf TypeOf CommandActionClass Is ClsSelectFreeAreaAction Then
            SelectCustomFreeArea(CommandActionClass, AddSelectActionToHistory)
        ElseIf TypeOf CommandActionClass Is ClsSelectBitmapBasedAreaAction Then
            SelecBitmapBasedArea(CommandActionClass, AddSelectActionToHistory)

        ElseIf TypeOf CommandActionClass Is ClsMagicWandSelectAreaAction Then
            MagicWand_SelectArea(CommandActionClass, AddSelectActionToHistory)
        ElseIf TypeOf CommandActionClass Is ClsAddObjectToImageActionCommand Then

            ' AddFromDataString chooses the source. False adds the single object held in the
            ' command. True rebuilds objects from a serialised script, always aligned to the
            ' visible view and selected after adding. The history description is not passed on in
            ' the data-string case.
            If CType(CommandActionClass, ClsAddObjectToImageActionCommand).AddFromDataString = False Then
                AddObjectToImage_ViaAction(CommandActionClass, AddSelectActionToHistory, ActionHistoryDescription, RefreshView)
            Else
                AddObjectsToImage_From_ActiveOrSelectedObjectsDataString(CommandActionClass, RefreshView, True, True, AddSelectActionToHistory)
            End If

        ElseIf TypeOf CommandActionClass Is ClsCanvasActionCommand Then
            ' Only the two canvas modes listed are handled; any other CanvasAction value falls
            ' through without effect.
            Select Case CType(CommandActionClass, ClsCanvasActionCommand).CanvasAction
                Case CanvasActionCommandMode.AdjustBoardSizeAndResolution
                    AdjustBoardSizeAndResolution(CommandActionClass, AddSelectActionToHistory, RefreshView)
                Case CanvasActionCommandMode.ResizeImage
                    ResizeActiveFrame(CommandActionClass, AddSelectActionToHistory, RefreshView)
            End Select
        ElseIf TypeOf CommandActionClass Is ClsCropActionCommand Then
            ' The crop handler is called with a fixed True as its last argument.
            ApplyCrop(CommandActionClass, AddSelectActionToHistory, RefreshView, True)
        ElseIf TypeOf CommandActionClass Is ClsActionCommand Then
            ' Reached only by commands whose runtime type is exactly ClsActionCommand or a
            ' subclass not tested above.
            ApplyGeneralAction(CommandActionClass, AddSelectActionToHistory, ActionHistoryDescription, RefreshView)

        End If
    End Sub

    ''' <summary>
    ''' Handles commands that carry no special data class: the operation is picked by ActionType.
    ''' Extra values travel in ActionExtraDBLParm1, ActionScriptString and ExecuteMode. Several
    ''' handlers here take RefreshView before the history flag, so argument order differs from case
    ''' to case.
    ''' </summary>
    Public Sub ApplyGeneralAction(ByRef CommandActionClass As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = False, Optional ByVal ActionHistoryDescription As String = "", Optional ByVal RefreshView As Boolean = True)
        Select Case CommandActionClass.ActionType
            Case GeneralActionTypes.DeleteSelectedOrActiveObjects
                DeleteActiveAndSelectedObjects(AddSelectActionToHistory, RefreshView)
            Case GeneralActionTypes.MergeLayers
                MergeAndFlatSelectedLayers(AddSelectActionToHistory, RefreshView)
            Case GeneralActionTypes.Copy
                Copy(AddSelectActionToHistory)
            Case GeneralActionTypes.CopyMergedLayes
                CopyMerged(AddSelectActionToHistory)

            Case GeneralActionTypes.PasteIntoCurrentImage
                Dim l_PasteFillStyle As Cls2010Styles
                ' The fill style for the paste comes from whoever handles FillStyleNeeded. The
                ' local starts as Nothing and is passed to PasteIntoCurrentImage as it stands
                ' after the event.
                RaiseEvent FillStyleNeeded(l_PasteFillStyle)
                PasteIntoCurrentImage(l_PasteFillStyle, AddSelectActionToHistory, RefreshView)

            Case GeneralActionTypes.PasteAsNewOutlineSelection
                PasteAsNewOutlinedSelection(AddSelectActionToHistory, RefreshView)
            Case GeneralActionTypes.PasteIntoCurrentSelection
                PasteIntoCurrentSelectedArea(AddSelectActionToHistory, RefreshView)
            Case GeneralActionTypes.PasteObjectProperties
                PasteObjectProperties(AddSelectActionToHistory, RefreshView)
            Case GeneralActionTypes.SelectAllArea
                SelectAllArea(AddSelectActionToHistory, RefreshView)
            Case GeneralActionTypes.SelectNoneArea
                SelectNoneArea(RefreshView, AddSelectActionToHistory)
            Case GeneralActionTypes.SelectionInvert
                SelectionInvert(RefreshView, AddSelectActionToHistory)
            Case GeneralActionTypes.SelectionCrop
                CropSelectedArea(RefreshView, AddSelectActionToHistory)
            Case GeneralActionTypes.SelectionContentArea, GeneralActionTypes.SelectionTransArea
            Case GeneralActionTypes.SelectionExpandExtract, GeneralActionTypes.SelectionFindCountor, GeneralActionTypes.SelectionFeather, GeneralActionTypes.SelectionAntiAlias
                ' One handler serves all four selection-edge operations. It is told which one
                ' through ActionType, and ActionExtraDBLParm1 carries its amount.
                SelectionContractExpandFeatherCountor(RefreshView, CommandActionClass.ActionType, CommandActionClass.ActionExtraDBLParm1, AddSelectActionToHistory)

            Case GeneralActionTypes.FilpH, GeneralActionTypes.FlipV, GeneralActionTypes.FlipHV
                ' ActionType is cast straight to FlipMode, so the numeric values of FilpH, FlipV
                ' and FlipHV in GeneralActionTypes must equal the matching FlipMode values.
                FlipObject(CType(CommandActionClass.ActionType, FlipMode), CommandActionClass.ExecuteMode, AddSelectActionToHistory)
            Case GeneralActionTypes.CloneLayer
                CloneLayer(AddSelectActionToHistory, RefreshView)
            Case GeneralActionTypes.Rotate
                RotateByAngle(CommandActionClass, AddSelectActionToHistory)
            Case GeneralActionTypes.DeleteCurveActivePoint
                DeleteActiveCurvePoint_ViaAction(CommandActionClass, AddSelectActionToHistory, RefreshView)
            Case GeneralActionTypes.ObjectPotisionChange
                ChangeObjectPotision(CommandActionClass, AddSelectActionToHistory, RefreshView)
            Case GeneralActionTypes.CustomHistoryActionSctipt
                ' Replays a stored history script. ActionExtraDBLParm1 is passed as the first
                ' argument and no history flag is passed, so the replay itself is not recorded.
                RestoreFromHistoryPharseScript(CommandActionClass.ActionExtraDBLParm1, CommandActionClass.ActionScriptString, RefreshView)

        End Select
    End Sub
    ''' <summary>
    ''' Convenience entry for code that holds an object rather than a command. It builds an add
    ''' command around the object and insert position, then reuses the command path.
    ''' AddObjectAfterIndex -1 is the default passed on to the frame insert, and history is on by
    ''' default.
    ''' </summary>
    Public Sub AddObjectToImage(ByRef l_VObjToAdd As Cls2010VectorialObject, Optional ByVal AddToHistory As Boolean = True, Optional ByVal AddToHistoryDescription As String = "", Optional ByVal RefreshView As Boolean = True, Optional ByVal AddObjectAfterIndex As Integer = -1)
        Dim l_ActionCommand As New ClsAddObjectToImageActionCommand
        l_ActionCommand.SetActionCommand(l_VObjToAdd, AddObjectAfterIndex)
        AddObjectToImage_ViaAction(l_ActionCommand, AddToHistory, AddToHistoryDescription, RefreshView)
        l_ActionCommand = Nothing

    End Sub
    ''' <summary>
    ''' Inserts the command's object into the active frame and selects it. Any existing selection is
    ''' cleared first so that only the new object ends up selected. With AddToHistory, history gets
    ''' a deselect entry, a pre-insert entry and a final entry that carries the command itself.
    ''' </summary>
    Public Sub AddObjectToImage_ViaAction(ByRef l_ActionCommand As ClsAddObjectToImageActionCommand, Optional ByVal AddToHistory As Boolean = True, Optional ByVal AddToHistoryDescription As String = "", Optional ByVal RefreshView As Boolean = True)
        If SelectedObjectsCount > 0 Then
            ' When AddToHistory is set, the deselect records its own history entry.
            ' SetONautoRunLastHistoryAction is called straight after it, before the add's entries
            ' are written.
            DeselectAllObjectsAndGroups(AddToHistory, False, True)
            If AddToHistory Then
                SetONautoRunLastHistoryAction()
            End If
        End If
        If AddToHistory Then
            ' This entry is written before the insert and carries no command. The matching entry
            ' after the insert carries the command.
            AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A, AddToHistoryDescription, , False)
        End If
        Dim l_VectorialObject As New Cls2010VectorialObject(False)
        ' The frame receives a fresh clone, not the command's object. The object now in the frame
        ' and the one the command holds (and later hands to history) are therefore separate
        ' instances.
        l_ActionCommand.GetAddedObject.CloneTo(l_VectorialObject, True, False, False, True)
        AddObjectToActiveFrameCollection(l_VectorialObject, True, True, l_ActionCommand.AddObjectAfterIndex)
        ' The index is looked up after the insert because AddObjectAfterIndex decides where the
        ' object lands. The select writes no history of its own, so the two entries above and
        ' below stay one undo step.
        SelectObjectsByIndex(PPPImgActiveFrame.GetObjectIndex(l_VectorialObject), , , , False, True)
        If AddToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, AddToHistoryDescription, l_ActionCommand, False)
        End If
        If RefreshView Then
            ' Me is needed because the RefreshView parameter hides the RefreshView method of the
            ' same name.
            Me.RefreshView()
        End If
    End Sub
    ''' <summary>
    ''' Serialises objects as a PPPMiscDataScript: a header, the script type, one "ObjData-N" entry
    ''' per object numbered from 1, an "ObjectsCount" entry and an optional preview. With a
    ''' selection, the objects are the selected ones; otherwise the single active object is used.
    ''' With no active frame, the function reaches its end and returns Nothing.
    ''' </summary>
    Private Function GetActiveOrSelectedObjectsDataString(Optional ByVal OrderBySelectedOrder As Boolean = False, Optional ByVal IncludePreivewImage As Boolean = False, Optional ByVal PreivewImageBG As String = "Transparent", Optional ByVal CompressForTemplate As Boolean = False) As String
        If PPPImgActiveFrame IsNot Nothing Then
            Dim l_GeneratedSriptStr As String
            l_GeneratedSriptStr = ""
            l_GeneratedSriptStr = CreatePPPInfoStrHeader("PPPMiscDataScript", 1.0, PPPMiscInfoItemSplitter, PPPMiscValueItemSplitter)
            l_GeneratedSriptStr = l_GeneratedSriptStr & "PPPMiscScriptType" & PPPMiscValueItemSplitter & "ActiveOrSelectedObjectsDataString" & PPPMiscInfoItemSplitter
            Dim l_Index As Integer
            l_Index = 0

            If SelectedObjectsCount > 0 Then
                If OrderBySelectedOrder = False Then
                    Dim i As Integer
                    ' Layer order: the loop walks every layer from 1 and numbers only the selected
                    ' ones. Example: with five layers where 2 and 4 are selected, layer 2 becomes
                    ' ObjData-1, layer 4 becomes ObjData-2, and ObjectsCount is 2.
                    For i = 1 To PPPImgActiveFrame.GetLayersCount
                        With PPPImgActiveFrame.GetLayerRef(i)
                            If .Selected = True Then
                                l_Index = l_Index + 1
                                l_GeneratedSriptStr = l_GeneratedSriptStr & "ObjData-" & CStr(l_Index) & PPPMiscValueItemSplitter & .GetVObjDataToString(False, False, True, MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True, CompressForTemplate) & PPPMiscInfoItemSplitter

                            End If
                        End With
                    Next
                    l_GeneratedSriptStr = l_GeneratedSriptStr & "ObjectsCount" & PPPMiscValueItemSplitter & CStr(l_Index) & PPPMiscInfoItemSplitter
                Else
                    Dim i As Integer
                    ' Selection order: entries follow PPPSelectedObjectsClc. If layer 4 sits first
                    ' in that collection and layer 2 second, layer 4 becomes ObjData-1.
                    For i = 1 To SelectedObjectsCount
                        With CType(PPPSelectedObjectsClc.Item(i), Cls2010VectorialObject)
                            l_GeneratedSriptStr = l_GeneratedSriptStr & "ObjData-" & CStr(i) & PPPMiscValueItemSplitter & .GetVObjDataToString(False, False, True, MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True, CompressForTemplate) & PPPMiscInfoItemSplitter

                        End With

                    Next
                    l_GeneratedSriptStr = l_GeneratedSriptStr & "ObjectsCount" & PPPMiscValueItemSplitter & CStr(SelectedObjectsCount) & PPPMiscInfoItemSplitter
                End If

            Else
                ' Without a selection the active object is written as ObjData-1 and ObjectsCount
                ' is 1.
                l_Index = l_Index + 1
                Dim l_VObj As Cls2010VectorialObject
                l_VObj = ActiveVObjRef
                l_GeneratedSriptStr = l_GeneratedSriptStr & "ObjData-" & CStr(l_Index) & PPPMiscValueItemSplitter & l_VObj.GetVObjDataToString(False, False, True, MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True, CompressForTemplate) & PPPMiscInfoItemSplitter
                l_GeneratedSriptStr = l_GeneratedSriptStr & "ObjectsCount" & PPPMiscValueItemSplitter & CStr(l_Index) & PPPMiscInfoItemSplitter

            End If
            If IncludePreivewImage = True Then
                Dim l_TempBitmap As Bitmap
                ' The preview renders only the selected layers. If no bitmap comes back, both
                ' PreivewImage and PreivewImageBG are left out.
                l_TempBitmap = GetPreviewBitmap(RenderPreviewImageMode.ModeSelectedLayers, True)
                If l_TempBitmap IsNot Nothing Then
                    l_GeneratedSriptStr = l_GeneratedSriptStr & "PreivewImage" & PPPMiscValueItemSplitter & Get_Bitmap_ImagePNGString(l_TempBitmap) & PPPMiscInfoItemSplitter
                    ' The background value is written as given, "Transparent" by default, for the
                    ' reader to use when showing the preview.
                    l_GeneratedSriptStr = l_GeneratedSriptStr & "PreivewImageBG" & PPPMiscValueItemSplitter & PreivewImageBG & PPPMiscInfoItemSplitter
                    ' The bitmap is disposed once its PNG string has been added, since it is
                    ' needed only for encoding.
                    l_TempBitmap.Dispose()
                End If
            End If

            Return l_GeneratedSriptStr

        End If
    End Function
    ''' <summary>
    ''' String entry point: wraps the script in an add command with insert index -1 and runs the
    ''' command overload. Unlike AddObjectToImage, history is off by default here.
    ''' </summary>
    Public Sub AddObjectsToImage_From_ActiveOrSelectedObjectsDataString(ByVal PasteVObjStr As String, Optional ByVal RefreshView As Boolean = True, Optional ByVal AlignToVisibleViewArea As Boolean = True, Optional ByVal SelectAddedObjects As Boolean = True, Optional ByVal AddToHistory As Boolean = False)
        Dim tmpActionCommand As New ClsAddObjectToImageActionCommand
        tmpActionCommand.SetActionCommand(PasteVObjStr, -1)
        AddObjectsToImage_From_ActiveOrSelectedObjectsDataString(tmpActionCommand, RefreshView, AlignToVisibleViewArea, SelectAddedObjects, AddToHistory)
        tmpActionCommand = Nothing

    End Sub

End Class
