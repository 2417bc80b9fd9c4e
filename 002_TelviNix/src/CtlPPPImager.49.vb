' Keeps the control's undo/redo history: it sends a stored history script to the restore routine
' for its action type, trims entries from the history collection, and reports Undo/Redo
' availability and labels to the host through events. HistoryClc is indexed from 1 here, and
' entries are treated as pairs whose first member sits at an odd position. The current position
' MoneHistory is shared by the trimming and button routines, so RemoveLastHistoryAction adjusts it
' around its calls to them. Selection state is written as a script of name/value pairs by one
' function and read back by its counterpart, so field names must match on both sides.
#Region "Imports"
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Math
Imports Shell32
Imports Microsoft.VisualBasic
#End Region
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Local Variable Declerations"

#Region "Local Scroll and Screen Variables"
#End Region 'Local Scroll and Screen Variables

#Region "Local Miscellanious Variables"
#End Region 'Local Miscellanious Variables


#End Region 'Local Variable Declerations

#Region "Local History Structure"

    ''' <summary>
    ''' Each action type has a _B and an _A member, and most pairs share one restore routine because
    ''' the script itself carries the state to apply. Deletion is the only pair split between two
    ''' routines. A value that matches no Case, like 0 or Object_DoNothing_A, does nothing.
    ''' </summary>
    Private Sub RestoreFromHistoryPharseScript(ByVal HistoryAction As HistoryAddActionType, _
                                               ByVal HistoryRestoreScript As String, _
                                               ByVal HistoryRefreshScreen As Boolean)
        Select Case HistoryAction
            Case 0, HistoryAddActionType.Object_DoNothing_A

            ''''' SCRIPT'S PHARSING - BEGUIN
            Case HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_A
                RestoreSelectedObjectsNoRenderNeedPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_A
                RestoreSelectedObjectsRenderNEEDPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B, HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_A
                RestoreSelectedObjects_FULLDATA_RenderNEEDPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_EntireImageObjectsRenderNEEDProperties_Changed_B, HistoryAddActionType.Object_EntireImageObjectsRenderNEEDProperties_Changed_A
                RestoreEntireImageObjectsRenderNEEDPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_EntireImageObjectsNoRenderNeedProperties_Changed_B, HistoryAddActionType.Object_EntireImageObjectsNoRenderNeedProperties_Changed_A
                RestoreEntireImageObjectsNoRenderNeedPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_AllImageObjectsFULLDATA_Changed_B, HistoryAddActionType.Object_AllImageObjectsFULLDATA_Changed_A
                RestoreEntireObjects_FULLDATA_RenderNEEDPropertiesScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A
                RestoreSelectedObjectsVectorialEffectsPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_SelectedObjectsAlphaMaskProperties_Changed_B, HistoryAddActionType.Object_SelectedObjectsAlphaMaskProperties_Changed_A
                RestoreSelectedObjectsAlphaMaskPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_B, HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_A
                RestoreSelectedObjectsFillStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_SelectedObjectsFillANDMaskStyle_Changed_B, HistoryAddActionType.Object_SelectedObjectsFillANDMaskStyle_Changed_A
                RestoreSelectedObjectsFillANDMaskStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_ActiveObjectFillStyle_Changed_B, HistoryAddActionType.Object_ActiveObjectFillStyle_Changed_A
                RestoreSelectedObjectsFillStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_ActiveObjectOutlineStyle_Changed_B, HistoryAddActionType.Object_ActiveObjectOutlineStyle_Changed_A
                RestoreSelectedObjectsOutlineStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_SelectedObjectsOutlineStyle_Changed_B, HistoryAddActionType.Object_SelectedObjectsOutlineStyle_Changed_A
                RestoreSelectedObjectsOutlineStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_SelectedObjectsVectBitmapMaskStyle_Changed_B, HistoryAddActionType.Object_SelectedObjectsVectBitmapMaskStyle_Changed_A
                RestoreSelectedObjectsVectBitmapMaskStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_SelectedObjectsStylesAndEffects_Changed_B, HistoryAddActionType.Object_SelectedObjectsStylesAndEffects_Changed_A
                RestoreSelectedObjectsStylesAndEffectsFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_ActiveSelectedObjs_Changed_B, HistoryAddActionType.Object_ActiveSelectedObjs_Changed_A
                RestoreActiveAndSelectedStatesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_RasterizedArea_Changed_B, HistoryAddActionType.Object_RasterizedArea_Changed_A
                RestoreSelectedObjectsRasterizedScreenAreaStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_CustomRasterizedArea_Changed_B, HistoryAddActionType.Object_CustomRasterizedArea_Changed_A
                RestoreSelectedObjectsRasterizedScreenAreaStyleFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_BeforeGrouping_Change_B, HistoryAddActionType.Object_BeforeGrouping_Change_A
                RestoreBeforeAfterGroupScript(HistoryRestoreScript, HistoryRefreshScreen)
            ' The two deletion members go to different routines, because the before and after
            ' states of a delete need different work to rebuild.
            Case HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_B
                RestoreDeletedObjectsBeforeFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A
                RestoreDeletedObjectsAfterFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            ' Curve point edits and RTF text changes both reuse the render-needing property
            ' restore rather than having their own routine.
            Case HistoryAddActionType.Object_CurveObjectPointsChanged_Changed_B, HistoryAddActionType.Object_CurveObjectPointsChanged_Changed_A
                RestoreSelectedObjectsRenderNEEDPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.SelectedAreas_Change_B, HistoryAddActionType.SelectedAreas_Change_A
                RestoreSelectedAreasFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_RTFTextChange_Changed_B, HistoryAddActionType.Object_RTFTextChange_Changed_A
                RestoreSelectedObjectsRenderNEEDPropertiesFromHistoryScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_AdjustBoardSizeAndResulotion_Changed_B, HistoryAddActionType.Object_AdjustBoardSizeAndResulotion_Changed_A
                RestoreAdjustBoardSizeAndResulotionScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_CropImage_B, HistoryAddActionType.Object_CropImage_A
                RestoreCropScript(HistoryRestoreScript, HistoryRefreshScreen)
            Case HistoryAddActionType.Object_LayersOrder_B, HistoryAddActionType.Object_LayersOrder_A
                RestoreLayersOrderScript(HistoryRestoreScript, HistoryRefreshScreen)
        End Select

    End Sub

    ''' <summary>
    ''' Removes a run of history entries and disposes each one. With the defaults it removes
    ''' everything from RemoveFromIndex to the end; with an explicit RemoveToIndex below the start
    ''' it walks backwards.
    ''' </summary>
    Private Sub RemoveItemsFromHistory(ByVal RemoveFromIndex As Long, Optional ByVal RemoveToIndex As Long = -1, Optional ByVal AutoRemoveActionPairs As Boolean = True)
        On Error GoTo HistoryAddItemError
        Dim ii As Integer
        Dim l_HistItem As ClsHistoryItem
        Dim KyArr(1000) As Object
        Dim KyStP As Integer
        Dim l_RemovedItem As ClsHistoryItem

        ' An out-of-range start exits before the error label, so in that case no refresh event is
        ' raised and GC.Collect is not run.
        If RemoveFromIndex < 1 Or RemoveFromIndex > HistoryClc.Count Then Exit Sub

        ' An even start is moved back one so the whole pair goes. Example:
        ' RemoveItemsFromHistory(6) on 9 entries starts at 5 and removes 5 through 9.
        If AutoRemoveActionPairs = True Then
            If RemoveFromIndex Mod 2 = 0 Then
                RemoveFromIndex -= 1
            End If
        End If

        ' Both branches use the same ascending step; only an explicit end below the start flips it
        ' to -1.
        Select Case RemoveToIndex
            Case -1
                KyStP = 1
                RemoveToIndex = HistoryClc.Count
            Case Else
                KyStP = 1
                If RemoveToIndex < RemoveFromIndex Then
                    KyStP = -1
                End If
        End Select

        ' All keys are read before any removal, because removing by position would shift every
        ' later entry down and make the remaining indices point at the wrong items.
        For ii = RemoveFromIndex To RemoveToIndex Step KyStP
            l_HistItem = HistoryClc.Item(ii)
            KyArr(ii) = l_HistItem.Key
            l_HistItem = Nothing
        Next ii

        ' Removal goes by the saved key, so positions changing during the loop do not matter.
        For ii = RemoveFromIndex To RemoveToIndex Step KyStP
            l_RemovedItem = HistoryClc.Item(KyArr(ii))
            HistoryClc.Remove(KyArr(ii))
            l_RemovedItem.Dispose()
            l_RemovedItem = Nothing
        Next ii


        ' The host is told to rebuild its history list only when every removal succeeded.
        RaiseEvent HistoryListNeedFullRefresh()

' Execution falls through into this label on success as well, so GC.Collect runs after any removal
' attempt, including one that failed part way.
HistoryAddItemError:
        GC.Collect()
    End Sub

    ''' <summary>
    ''' Drops the newest action pair and everything after it, then refreshes the Undo/Redo buttons.
    ''' It does nothing while MoneHistory is 1 or less.
    ''' </summary>
    Private Sub RemoveLastHistoryAction()
        If MoneHistory > 1 Then
            '' remmber picture refresh is handled from the main buttons processing!!!! <2 places>
            If MoneHistory Mod 2 = 0 Then
                MoneHistory -= 1
            Else
                MoneHistory -= 2
            End If
            ' Marks the last history operation as an undo for code that reads
            ' LastHistoryRestoreAction later.
            LastHistoryRestoreAction = HistoryInterfaceAction.History_Undo
            RemoveItemsFromHistory(MoneHistory)
            ' The buttons are computed with the position one lower than where it is left. Example:
            ' with MoneHistory 3 and two entries left, they are computed at 2, so the Undo label
            ' comes from entry 1 and Redo is off.
            MoneHistory -= 1
            TbrHistoryEnable()
            MoneHistory += 1
            '' remmber picture refresh is handled from the main buttons processing!!!! <2 places>
        End If
    End Sub

    ''' <summary>
    ''' Builds the Undo/Redo enabled flags and captions from MoneHistory and HistoryClc, then raises
    ''' RefreshUndoRedoButtons. Any error jumps past the RaiseEvent, so the host's buttons keep
    ''' their previous state.
    ''' </summary>
    Private Sub TbrHistoryEnable()
        On Error GoTo TbrHistoryEnableError
        Dim UndoBtn As Boolean
        Dim RedoBtn As Boolean
        Dim UndoTxt As String
        Dim RedoTxt As String
        Dim l_UndoItem As ClsHistoryItem
        Dim l_RedoItem As ClsHistoryItem
        UndoBtn = False
        RedoBtn = False
        UndoTxt = "Can't Undo"
        RedoTxt = "Can't Redo"
        ' The even and odd branches read the same neighbours, MoneHistory-1 for Undo and
        ' MoneHistory+1 for Redo. Example: position 4 of 6 takes the Undo caption from entry 3 and
        ' the Redo caption from entry 5.
        If MoneHistory > 0 And MoneHistory <= HistoryClc.Count Then
            If MoneHistory Mod 2 = 0 Then
                If MoneHistory - 1 > 0 Then
                    l_UndoItem = HistoryClc.Item(CLng((MoneHistory - 1)))
                    UndoTxt = "Undo " & l_UndoItem.Description
                End If
                If MoneHistory + 1 <= HistoryClc.Count Then
                    l_RedoItem = HistoryClc.Item(CLng((MoneHistory + 1)))
                    RedoTxt = "Redo " & l_RedoItem.Description
                End If
            Else
                If MoneHistory - 1 > 0 Then
                    l_UndoItem = HistoryClc.Item(CLng((MoneHistory - 1)))
                    UndoTxt = "Undo " & l_UndoItem.Description
                End If
                If MoneHistory + 1 <= HistoryClc.Count Then
                    l_RedoItem = HistoryClc.Item(CLng((MoneHistory + 1)))
                    RedoTxt = "Redo " & l_RedoItem.Description
                End If
            End If

        End If
        ' Undo is also enabled during a polygon selection, even at the first history position,
        ' while its caption stays "Can't Undo" when there is no earlier entry.
        If MoneHistory > 1 Or InPolygonSelection = True Then
            UndoBtn = True
        Else
            UndoBtn = False
        End If

        ' Redo is on whenever the position is below the entry count.
        If MoneHistory < HistoryClc.Count Then
            RedoBtn = True
        Else
            RedoBtn = False
        End If
        l_UndoItem = Nothing
        l_RedoItem = Nothing

        RaiseEvent RefreshUndoRedoButtons(UndoBtn, RedoBtn, UndoTxt, RedoTxt)


TbrHistoryEnableError:
    End Sub

    ''' <summary>
    ''' Public way for the host to ask for the button state again without changing any history.
    ''' </summary>
    Public Sub FireEvent_RefreshUndoRedoButtons()
        TbrHistoryEnable()
    End Sub

#Region "Active Objects"

    ''' <summary>
    ''' Captures the active object and the selected objects as their VobjInnerCollection_KeyID
    ''' values in a history script. The restore routine below reads the same field names back, so
    ''' renaming one side breaks the other.
    ''' </summary>
    Private Function GetCurrentActiveAndSelectedStatesScript() As String
        Dim TmpStr As String = ""
        ' The script starts with a header built from the same splitters used for every field that
        ' follows.
        TmpStr = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        TmpStr = TmpStr & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_ActiveAndSelectedStates" & HistoryInfoStringItemSplitter
        TmpStr = TmpStr & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
        ' Each selected key is numbered from 1 in its field name. With two objects selected, the
        ' fields are "PPPSelectedObjectsClc.(1).VobjInnerCollection_KeyID" and "...(2)...".
        If Not PPPSelectedObjectsClc Is Nothing Then
            TmpStr = TmpStr & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter

            If PPPSelectedObjectsClc.Count > 0 Then
                For I As Integer = 1 To PPPSelectedObjectsClc.Count
                    Dim l_SelObj As Cls2010VectorialObject = PPPSelectedObjectsClc.Item(I)
                    TmpStr = TmpStr & "PPPSelectedObjectsClc.(" & I & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_SelObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                Next
            End If
        Else
            ' A missing selection collection is written as a count of "0", so the reader always
            ' finds the count field.
            TmpStr = TmpStr & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If

        Return TmpStr
    End Function

    ''' <summary>
    ''' Rebuilds the selection and the active object from a script made by
    ''' GetCurrentActiveAndSelectedStatesScript. Objects are matched by key, not by layer index, so
    ''' a key with no matching layer is skipped without error.
    ''' </summary>
    Private Sub RestoreActiveAndSelectedStatesFromHistoryScript(ByVal l_SelectedStatesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        Dim SavedProperties As Collection
        Dim l_PPPImgActiveFrame_ActiveObject As String
        Dim l_PPPSelectedObjectsClcCount As Integer

        MdlMain.PharsePPP_INFO_STRING(l_SelectedStatesScript, SavedProperties)
        l_PPPImgActiveFrame_ActiveObject = SavedProperties("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        l_PPPSelectedObjectsClcCount = SavedProperties("PPPSelectedObjectsClc.Count").FieldValue

        ' Everything is deselected first so that the saved selection replaces the current one
        ' rather than adding to it.
        DeselectAllObjectsAndGroups(False, False, True)

        Dim SelectedBounds As Rectangle
        Dim FirstOne As Boolean = False

        ' Each saved key is found by a linear scan of all layers, so the cost grows with the
        ' selection size times the layer count. The scan does not stop at a match, so every layer
        ' carrying that key is selected.
        If l_PPPSelectedObjectsClcCount > 0 Then
            For s As Integer = 1 To l_PPPSelectedObjectsClcCount
                Dim k As String = SavedProperties("PPPSelectedObjectsClc.(" & s & ").VobjInnerCollection_KeyID").FieldValue
                ' SelectedBounds collects the union of the affected screen rectangles, padded by
                ' AdditionalFrameBorderToRefresh, so only that area needs repainting.
                For kp As Integer = 1 To PPPImgActiveFrame.GetLayersCount
                    If (PPPImgActiveFrame.GetLayerRef(kp).VobjInnerCollection_KeyID = k) Then
                        SelectObjectsByIndex(kp, True, False, False, False, True)
                        If FirstOne = False Then
                            FirstOne = True
                            SelectedBounds = PPPImgActiveFrame.GetLayerRef(kp).Get_bmScreenRect
                        Else
                            SelectedBounds = GetTotalRect(SelectedBounds, PPPImgActiveFrame.GetLayerRef(kp).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                        End If
                    End If
                Next
            Next
        End If

        ' Only the first layer whose key matches the saved active key is made active. Its
        ' rectangle is added to the bounds even when no selected object matched.
        For I As Integer = 1 To PPPImgActiveFrame.GetLayersCount
            If (PPPImgActiveFrame.GetLayerRef(I).VobjInnerCollection_KeyID = l_PPPImgActiveFrame_ActiveObject) Then
                SetActiveObjectByIndex(I, False, True)
                If FirstOne = False Then
                    FirstOne = True
                    SelectedBounds = PPPImgActiveFrame.GetLayerRef(I).Get_bmScreenRect
                Else
                    SelectedBounds = GetTotalRect(SelectedBounds, PPPImgActiveFrame.GetLayerRef(I).Get_bmScreenRect, AdditionalFrameBorderToRefresh)

                End If
                Exit For
            End If
        Next
        SavedProperties = Nothing

        ' Full-view mode repaints everything. Otherwise the shown image is replaced by a fresh
        ' clone of the buffer, and only the collected bounds, clipped to the view, are redrawn. If
        ' no key matched, the bounds remain an empty Rectangle.
        If RefreshScreen = True Then
            If l_HistoryFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
            Else
                ' The previous image is disposed before being replaced, so its drawing resources
                ' are freed rather than left for collection.
                If Not PicImgV.Image Is Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone()
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(SelectedBounds), False, 0)
            End If
        End If

    End Sub

#End Region 'Active Objects

#End Region 'Local History Structure

End Class
