' Keeps the control's undo and redo history in HistoryClc as pairs of items: a change is expected
' to be recorded with a _B action before it and the matching _A action after it, so the before
' item sits at an odd index and the after item at the next even one. MoneHistory is the shared
' cursor into that collection. It is even when the last pair is complete, and only then is the
' toolbar updated and HistoryListAddNewAction raised. RestoreFromHistory moves the cursor a pair
' at a time and replays the stored before or after state, following AutoRunNextUndoRedoAction
' flags to undo or redo several pairs as one step. SetONautoRunLastHistoryAction sets those flags
' on the last complete pair, which chains it to the pair recorded after it.
Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging
Imports System.Math
Imports IEvolution2.clsActionCommand.CstEnum
Imports IEvolution2.clsDoFii
Imports IEvolution2.clsImageRoutinesVB
Imports IEvolution2.DataProcessingVB
Imports IEvolution2.MathRoutinVB
Imports IEvolution2.modDeclarations
Imports IEvolution2.modGeneral
Imports TelviNix.ClsFilesBuffer


Partial Public Class CtlPPPImager
    Inherits UserControl

    ''' <summary>
    ''' Flags both items of the last complete pair, so undoing the next pair also undoes this one,
    ''' and redoing this one also redoes the next. RestoreFromHistory reads these flags through its
    ''' MoneHistory - 2 and MoneHistory checks. Nothing happens when the cursor is odd, meaning a
    ''' before item has no after item yet, or when no pair exists. Example: with MoneHistory = 4,
    ''' items 3 and 4 are flagged and AddtionalActionText is appended to both of their descriptions.
    ''' </summary>
    Public Sub SetONautoRunLastHistoryAction(Optional ByVal AddtionalActionText As String = "")
        If MoneHistory Mod 2 = 0 Then
            ' An even value above 1 is at least 2, so index MoneHistory - 1 is never below 1.
            If MoneHistory > 1 Then
                HistoryClc.Item(MoneHistory - 1).AutoRunNextUndoRedoAction = True
                HistoryClc.Item(MoneHistory).AutoRunNextUndoRedoAction = True
                If AddtionalActionText <> "" Then
                    DirectCast(HistoryClc.Item(MoneHistory - 1), ClsHistoryItem).Description =
                        DirectCast(HistoryClc.Item(MoneHistory - 1), ClsHistoryItem).Description & AddtionalActionText
                    DirectCast(HistoryClc.Item(MoneHistory), ClsHistoryItem).Description =
                        DirectCast(HistoryClc.Item(MoneHistory), ClsHistoryItem).Description & AddtionalActionText
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records one half of a before/after pair. It builds a ClsHistoryItem whose restore script
    ''' captures the state chosen by AddAction and appends it at the cursor. Most B and A values
    ''' call the same script builder, so each half captures the state at the moment it is called.
    ''' FuncParameters is read only by the custom rasterized area, board size, action command and
    ''' custom script cases.
    ''' </summary>
    Public Sub AddActionToHistory(ByVal AddAction As HistoryAddActionType,
                                  Optional ByVal ActionDescription As String = "",
                                  Optional ByVal FuncParameters As Object = Nothing,
                                  Optional ByVal l_AutoRunNextUndoRedoAction As Boolean = False)
        Dim oItm As ClsHistoryItem

        ' Any recorded action marks the image as changed since the last save, including a before
        ' half.
        l_ImageChangedSinceLastSave = True

        ' After an undo the cursor rests on the before item of the undone pair, at an odd index.
        ' Stepping back one makes the increment below land on that same odd slot, so the new
        ' before item replaces the undone pair instead of landing on an even index. Example:
        ' cursor 4, undo moves it to 3, and a new add sets it to 2 and then 3. After a redo the
        ' cursor is already even and is left alone.
        If LastHistoryRestoreAction = HistoryInterfaceAction.History_Undo Then
            LastHistoryRestoreAction = HistoryInterfaceAction.History_Idle
            If MoneHistory > 0 Then
                MoneHistory -= 1
            Else
                MoneHistory = 0
            End If
        End If

        MoneHistory += 1
        RemoveItemsFromHistory(MoneHistory, -1, True)

        oItm = New ClsHistoryItem
        oItm.FileBufferInstane = Cur_CtlPPPImagerClass_InstaneID
        ' There is no Case Else, so an AddAction value not listed here adds an item without
        ' calling Add_Action_ScriptActionBeforeOrAfterChange.
        Select Case AddAction
            ' The DoNothing pairs store fixed text as their script instead of captured state.
            Case HistoryAddActionType.Object_DoNothing_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange("Object_DoNothing_B", AddAction, ActionDescription)
            Case HistoryAddActionType.Object_DoNothing_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange("Object_DoNothing_A", AddAction, ActionDescription)

            Case HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsNoRenderNeedPropertiesScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsNoRenderNeedPropertiesScript(), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRenderNEEDPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRenderNEEDPropertiesScript(False), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(
                    GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(
                    GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript(False), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_AllImageObjectsFULLDATA_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(
                    GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_AllImageObjectsFULLDATA_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(
                    GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript(), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsVectorialEffectsPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsVectorialEffectsPropertiesScript(False), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_SelectedObjectsAlphaMaskProperties_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsAlphaMaskPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsAlphaMaskProperties_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsAlphaMaskPropertiesScript(False), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsFillStyleScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsFillStyleScript(False), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_SelectedObjectsFillANDMaskStyle_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsFillANDMaskStyleScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsFillANDMaskStyle_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsFillANDMaskStyleScript(False), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_SelectedObjectsOutlineStyle_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsOutlineStyleScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsOutlineStyle_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsOutlineStyleScript(False), AddAction, ActionDescription)


            Case HistoryAddActionType.Object_SelectedObjectsVectBitmapMaskStyle_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsVectBitmapMaskStyleScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsVectBitmapMaskStyle_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsVectBitmapMaskStyleScript(False), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_SelectedObjectsStylesAndEffects_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsStylesAndEffectsScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_SelectedObjectsStylesAndEffects_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsStylesAndEffectsScript(False), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_RasterizedArea_Changed_B
                ' Captures the area given by SelAreaMsk_RealMaskSizeLocation. The custom variant
                ' below takes its area from FuncParameters, which must convert to a Rectangle or
                ' CType throws.
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRasterizedScreenAreaScript(SelAreaMsk_RealMaskSizeLocation, False, True, True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_RasterizedArea_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRasterizedScreenAreaScript(SelAreaMsk_RealMaskSizeLocation, False, True, True), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_CustomRasterizedArea_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRasterizedScreenAreaScript(CType(FuncParameters, Rectangle), False, True, True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_CustomRasterizedArea_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsRasterizedScreenAreaScript(CType(FuncParameters, Rectangle), False, True, True), AddAction, ActionDescription)

            ' The active-object variants reuse the selected-object builders, passing True where
            ' the selected-object cases pass False.
            Case HistoryAddActionType.Object_ActiveObjectFillStyle_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsFillStyleScript(True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_ActiveObjectFillStyle_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsFillStyleScript(True), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_ActiveObjectOutlineStyle_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsOutlineStyleScript(True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_ActiveObjectOutlineStyle_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedObjectsOutlineStyleScript(True), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_ActiveSelectedObjs_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetCurrentActiveAndSelectedStatesScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_ActiveSelectedObjs_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetCurrentActiveAndSelectedStatesScript(), AddAction, ActionDescription)

            ' Deletion is the one pair whose halves use different builders, one run before the
            ' objects are removed and one after.
            Case HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetDeletedObjectsBeforeScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetDeletedObjectsAfterScript(), AddAction, ActionDescription)

            ' Curve point changes and RTF text changes both capture through the render-need
            ' builder with True.
            Case HistoryAddActionType.Object_CurveObjectPointsChanged_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(
                    GetSelectedObjectsRenderNEEDPropertiesScript(True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_CurveObjectPointsChanged_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(
                    GetSelectedObjectsRenderNEEDPropertiesScript(True), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_RTFTextChange_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(
                    GetSelectedObjectsRenderNEEDPropertiesScript(True), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_RTFTextChange_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(
                    GetSelectedObjectsRenderNEEDPropertiesScript(True), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_BeforeGrouping_Change_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(
                    Get_GroupSelectedObjects_BeforeAfterScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_BeforeGrouping_Change_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(
                    Get_GroupSelectedObjects_BeforeAfterScript(), AddAction, ActionDescription)


            Case HistoryAddActionType.SelectedAreas_Change_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedAreasScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.SelectedAreas_Change_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetSelectedAreasScript(False), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_EntireImageObjectsRenderNEEDProperties_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetEntireImageObjectsRenderNEEDPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_EntireImageObjectsRenderNEEDProperties_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetEntireImageObjectsRenderNEEDPropertiesScript(False), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_EntireImageObjectsNoRenderNeedProperties_Changed_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetEntireImageObjectsNoRenderNeedPropertiesScript(False), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_EntireImageObjectsNoRenderNeedProperties_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetEntireImageObjectsNoRenderNeedPropertiesScript(False), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_AdjustBoardSizeAndResulotion_Changed_B
                ' FuncParameters goes through CBool here, so Nothing yields False.
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetAdjustBoardSizeAndResulotionScript(CBool(FuncParameters)), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_AdjustBoardSizeAndResulotion_Changed_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetAdjustBoardSizeAndResulotionScript(CBool(FuncParameters)), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_CropImage_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetAdjustCropScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_CropImage_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetAdjustCropScript(), AddAction, ActionDescription)

            Case HistoryAddActionType.Object_LayersOrder_B
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetLayersOrderScript(), AddAction, ActionDescription)
            Case HistoryAddActionType.Object_LayersOrder_A
                oItm.Add_Action_ScriptActionBeforeOrAfterChange(GetLayersOrderScript(), AddAction, ActionDescription)


            Case HistoryAddActionType.ObjectChangedByActionCommand_Change_B
                ' The ClsActionCommand object itself is stored instead of a script string, and
                ' RestoreFromHistory replays these items through PharseActionCommand. Any other
                ' parameter type raises error -1006002 before the item reaches HistoryClc.
                If TypeOf FuncParameters Is ClsActionCommand Then
                    oItm.Add_Action_ScriptActionBeforeOrAfterChange(FuncParameters, AddAction, ActionDescription)
                Else
                    Err.Raise(-1006002, , "Invalid function parameters")
                End If
            Case HistoryAddActionType.ObjectChangedByActionCommand_Change_A
                If TypeOf FuncParameters Is ClsActionCommand Then
                    oItm.Add_Action_ScriptActionBeforeOrAfterChange(FuncParameters, AddAction, ActionDescription)
                Else
                    Err.Raise(-1006002, , "Invalid function parameters")
                End If

            Case HistoryAddActionType.CustomHistoryScript_A
                ' A custom script supplies both the command text and the history action type. The
                ' stored action therefore comes from Script_HistoryAction, not from AddAction.
                If TypeOf FuncParameters Is ClsHistoryCustomScript Then
                    With DirectCast(FuncParameters, ClsHistoryCustomScript)
                        oItm.Add_Action_ScriptActionBeforeOrAfterChange(.Script_CommandString, .Script_HistoryAction, ActionDescription)
                    End With
                Else
                    Err.Raise(-1006002, , "Invalid function parameters")
                End If

            Case HistoryAddActionType.CustomHistoryScript_B
                If TypeOf FuncParameters Is ClsHistoryCustomScript Then
                    With DirectCast(FuncParameters, ClsHistoryCustomScript)
                        oItm.Add_Action_ScriptActionBeforeOrAfterChange(.Script_CommandString, .Script_HistoryAction, ActionDescription)
                    End With
                Else
                    Err.Raise(-1006002, , "Invalid function parameters")
                End If


        End Select

        HistoryClc.Add(oItm, oItm.Key)


        ' The flag goes on the item just added. RestoreFromHistory reads it from a pair's before
        ' item on undo and from its after item on redo.
        HistoryClc.Item(MoneHistory).AutoRunNextUndoRedoAction = l_AutoRunNextUndoRedoAction

        oItm = Nothing
        ' Trimming runs only on an even cursor, so a pair is never split. Example: with
        ' MaxHistorySteps = 10, the eleventh pair brings the cursor to 22, which is above 20. The
        ' removal is then called with 1 and 2, and the cursor drops to 20 to match.
        If MoneHistory Mod 2 = 0 Then
            If (MoneHistory > (MaxHistorySteps * 2)) Then
                RemoveItemsFromHistory(1, 2, True)
                MoneHistory -= 2
            End If
        End If

        ' Only a completed pair enables the toolbar and notifies listeners, so one list entry
        ' appears per pair, labelled with the after call's description.
        If MoneHistory Mod 2 = 0 Then
            Call TbrHistoryEnable()
            RaiseEvent HistoryListAddNewAction(ActionDescription, "")
        End If

        ' Forces a full collection on every call, including before halves.
        Call GC.Collect()
    End Sub


    ''' <summary>
    ''' Moves the cursor one pair back or forward and replays the stored state: on undo it lands on
    ''' the pair's before item, on redo on its after item. Example: from cursor 4, undo goes to 3
    ''' and applies item 3, and another undo goes to 1. Redo from 1 then goes to 2, and redo from 2
    ''' goes to 4.
    ''' </summary>
    Private Sub RestoreFromHistory(ByVal l_RestoreAction As HistoryInterfaceAction, Optional ByVal RefreshView As Boolean = True)
        Dim l_AutoRunNextUndoRedoAction As Boolean, l_DrawOperationCalled As Boolean, nHourGlass As ClsHourGlass
        Dim l_ItemHistoryAction As HistoryAddActionType

        ' A cursor of 1 or less leaves no earlier pair to undo. That happens with an empty history
        ' or once the first pair is already undone.
        If MoneHistory <= 1 And l_RestoreAction = HistoryInterfaceAction.History_Undo Then
            Exit Sub
        End If
        ' A cursor at or past the last item leaves nothing to redo.
        If MoneHistory >= HistoryClc.Count And l_RestoreAction = HistoryInterfaceAction.History_Redo Then
            Exit Sub
        End If

        If l_RestoreAction = HistoryInterfaceAction.History_Redo Then
            ' From an even cursor (an after item) the next after item is two ahead. From an odd
            ' cursor, left there by an undo, it is one ahead.
            If MoneHistory Mod 2 = 0 Then
                MoneHistory += 2
            Else
                MoneHistory += 1
            End If
        End If

        If l_RestoreAction = HistoryInterfaceAction.History_Undo Then
            ' From an even cursor the current pair's before item is one back. From an odd cursor,
            ' already on a before item, the previous pair's before item is two back.
            If MoneHistory Mod 2 = 0 Then
                MoneHistory -= 1
            Else
                MoneHistory -= 2
            End If
        End If

        ' Chaining is decided before the restore runs. On undo, MoneHistory - 2 is the previous
        ' pair's before item, and if it is flagged that pair is undone too. On redo, the
        ' just-redone pair's after item is read, but only when another pair follows it. Example:
        ' pair 1 flagged and cursor 4; undo goes to 3, reads item 1 and recurses to undo pair 1.
        l_AutoRunNextUndoRedoAction = False
        If l_RestoreAction = HistoryInterfaceAction.History_Undo Then
            If MoneHistory - 2 >= 1 Then
                l_AutoRunNextUndoRedoAction = CType(HistoryClc.Item(MoneHistory - 2).AutoRunNextUndoRedoAction, Boolean)
            End If
        ElseIf l_RestoreAction = HistoryInterfaceAction.History_Redo Then
            If MoneHistory + 2 <= HistoryClc.Count Then
                l_AutoRunNextUndoRedoAction = CType(HistoryClc.Item(MoneHistory).AutoRunNextUndoRedoAction, Boolean)
            End If
        End If

        ' Stored so the next AddActionToHistory knows whether the cursor sits on a before item
        ' left by an undo.
        LastHistoryRestoreAction = l_RestoreAction

        nHourGlass = New ClsHourGlass


        With DirectCast(HistoryClc.Item(MoneHistory), ClsHistoryItem)
            l_DrawOperationCalled = False
            ' While a chain continues no redraw is requested. Only the last restore in a chain may
            ' draw, and only when RefreshView is True.
            If l_AutoRunNextUndoRedoAction = False Then
                l_DrawOperationCalled = RefreshView
            End If

            ' The item's own stored action, not the undo or redo direction, picks how the item is
            ' replayed.
            l_ItemHistoryAction = CType(HistoryClc.Item(MoneHistory).ItemHistoryAction, HistoryAddActionType)

            Select Case l_ItemHistoryAction


                ' Action-command items are re-run as commands, and every other action value
                ' replays its restore script.
                Case HistoryAddActionType.ObjectChangedByActionCommand_Change_B
                    Call PharseActionCommand(.GetRestoreActionCommand(), False, "", l_DrawOperationCalled)

                Case HistoryAddActionType.ObjectChangedByActionCommand_Change_A
                    Call PharseActionCommand(.GetRestoreActionCommand(), False, "", l_DrawOperationCalled)

                Case Else
                    Call RestoreFromHistoryPharseScript(l_ItemHistoryAction, .GetRestoreActionScript(), l_DrawOperationCalled)

            End Select
        End With

        If l_AutoRunNextUndoRedoAction Then
            ' The recursive call passes RefreshView on, so the last step of a chain redraws only
            ' when the caller asked for a refresh.
            Call RestoreFromHistory(l_RestoreAction, RefreshView)
        Else
            ' The selected-area refresh and the toolbar update run once, at the end of a chain.
            Call RefreshSelectAreaChange(RefreshView)
            Call TbrHistoryEnable()
        End If

        ' Raised at every level of a chain, so once for each pair restored.
        RaiseEvent HistoryLocationChanged()

    End Sub

End Class
