' Records and replays undo/redo history for the drawing control's objects as delimited key/value
' scripts. Each Get…Script function writes a header from CreatePPPInfoStrHeader, a
' HistoryScriptType tag, the active object's key ID, and either the active object's own values or
' a RestoreProperties=No marker. It then writes one group of entries per selected object, keyed
' "PPPSelectedObjectsClc.(n).Field" with n counting from 1. The matching Restore… subs parse that
' text with PharsePPP_INFO_STRING, locate objects by key ID, apply or rebuild them, grow one
' screen rectangle over everything touched, and then repaint either that rectangle or the whole
' view.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Web
Imports System.IO
Imports System.Drawing.Drawing2D
Imports TelviNix.ClsPPPFunctionsClass
Imports FileHelper

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ' =======================================================================================================================
    ' ===================================   Private Enums, Subs and Fuctions    =============================================
    ' =======================================================================================================================
    '______________________________________________________________________________/'
    '*****************Here are the Active and selected object properties which are*/
    '*****************outside the scope of the history rendered propeties*************/
    ' ***************************SelectedObjectsAlphaMaskProperties******************/


    '_______________________________________________________________________________________________________'
    ' ***************************SelectedObjectsAlphaMaskProperties******************/
    Public Function GetSelectedObjectsAlphaMaskPropertiesScript(Optional ByVal GetONLYActiveSelectedObject_Script As Boolean = False) As String
        ' Snapshots alpha-mask state into a history script. Each item is name, value splitter,
        ' value, item splitter. With two selected objects the text holds Count=2, then five fields
        ' for object (1), then five for object (2). The restore sub reads these back by the same
        ' names, so any key renamed here must also change there.
        Dim RetWriteScript As String, l_Counter As Integer
        Dim tmpVObj As Cls2010VectorialObject

        RetWriteScript = ""
        ' The script starts with a fresh header, so the empty assignment above it has no effect on
        ' the result.
        RetWriteScript = CreatePPPInfoStrHeader("HistoryScriptData", 1.0#, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        RetWriteScript = RetWriteScript & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsAlphaMaskProperties" & HistoryInfoStringItemSplitter


        ' The active object's key is written in every case because the restore sub always searches
        ' for the active object by this ID, even when its properties are not restored.
        RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
        ' The active object's own mask values are stored only when nothing is selected or the
        ' caller asks for the active object alone. Otherwise RestoreProperties is "No", which
        ' makes the restore sub leave it unchanged after reactivating it. With the flag set, the
        ' selected objects below are still written.
        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject_Script Then '  only active object= the last selected one
            RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter
            RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.ObjectHaveAlphaMask" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ObjectHaveAlphaMask & HistoryInfoStringItemSplitter
            RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.ObjectAlphaMaskEnabled" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ObjectAlphaMaskEnabled & HistoryInfoStringItemSplitter
            ' The enum is stored as its integer value and assigned straight back to
            ' RenderAlphaMaskTiming on restore.
            RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.RenderAlphaMaskTiming" & HistoryInfoStringValueSplitter & CInt(PPPImgActiveFrame_ActiveObject.RenderAlphaMaskTiming) & HistoryInfoStringItemSplitter
            ' A style is serialized only when the object reports a mask and actually holds a style
            ' object. An empty value here tells the restore sub to remove the mask instead of
            ' rebuilding one.
            If PPPImgActiveFrame_ActiveObject.ObjectHaveAlphaMask And PPPImgActiveFrame_ActiveObject.AlphaMaskStyle IsNot Nothing Then
                RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.AlphaMaskStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.AlphaMaskStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter
            Else
                RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.AlphaMaskStyle" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
            End If
        Else
            RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If

        ' With no selection collection at all, Count is still written as "0", so the restore sub
        ' can always look up this key and skip its per-object loop.
        If PPPSelectedObjectsClc IsNot Nothing Then
            RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter
            If PPPSelectedObjectsClc.Count > 0 Then
                ' The collection is walked from 1, and that index becomes part of every key.
                ' Restore loops 1 to Count with the same numbering, so the two sides pair up by
                ' position.
                For l_Counter = 1 To PPPSelectedObjectsClc.Count
                    tmpVObj = PPPSelectedObjectsClc.Item(l_Counter)
                    RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.(" & l_Counter & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & tmpVObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.(" & l_Counter & ").ObjectHaveAlphaMask" & HistoryInfoStringValueSplitter & tmpVObj.ObjectHaveAlphaMask & HistoryInfoStringItemSplitter
                    RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.(" & l_Counter & ").ObjectAlphaMaskEnabled" & HistoryInfoStringValueSplitter & tmpVObj.ObjectAlphaMaskEnabled & HistoryInfoStringItemSplitter
                    RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.(" & l_Counter & ").RenderAlphaMaskTiming" & HistoryInfoStringValueSplitter & CInt(tmpVObj.RenderAlphaMaskTiming) & HistoryInfoStringItemSplitter
                    ' This is the same rule as for the active object: a missing style or a false
                    ' mask flag produces an empty style value, which restore turns into
                    ' RemoveAlphaMask.
                    If tmpVObj.ObjectHaveAlphaMask And tmpVObj.AlphaMaskStyle IsNot Nothing Then
                        RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.(" & l_Counter & ").AlphaMaskStyle" & HistoryInfoStringValueSplitter & tmpVObj.AlphaMaskStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter
                    Else
                        RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.(" & l_Counter & ").AlphaMaskStyle" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
                    End If
                Next l_Counter
            End If
        Else
            RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If

        ' The returned string is plain text. No object references are held, so the script stays
        ' valid after the objects themselves change.
        GetSelectedObjectsAlphaMaskPropertiesScript = RetWriteScript
    End Function
    '_______________________________________________________________________________________________________'
    '  purpose: This function refers to functions which are used by the history class
    '  no render
    Public Sub RestoreSelectedObjectsAlphaMaskPropertiesFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        ' Applies an alpha-mask script made by GetSelectedObjectsAlphaMaskPropertiesScript. It
        ' touches only objects that already exist in the active frame, found by key ID, and
        ' nothing is re-rendered to the screen until the end. Every selected entry is restored
        ' before the active object is reactivated.
        Dim l_RetCollection As Collection
        Dim l_ActiveObjID As String, l_TotalSelectedObjects As Integer, l_Counter As Integer
        Dim bFirstRectFrame As Boolean
        Dim UseThisLayerID As String
        Dim l_EditedTotalRect, UseThisLayerRenderRect As Rectangle
        Dim tmpVobj As Cls2010VectorialObject
        Dim tmpStyle As Cls2010Styles
        Dim indexCnt As Integer
        bFirstRectFrame = False

        ' Parsing fills l_RetCollection with items addressable by the exact field names written by
        ' the Get function. A key missing from the script fails at the lookup that names it.
        MdlMain.PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_RetCollection)

        l_ActiveObjID = l_RetCollection("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        ' Count is read even when zero because the Get side always writes it.
        l_TotalSelectedObjects = l_RetCollection("PPPSelectedObjectsClc.Count").FieldValue

        If l_TotalSelectedObjects > 0 Then
            For l_Counter = 1 To l_TotalSelectedObjects
                UseThisLayerID = l_RetCollection("PPPSelectedObjectsClc.(" & l_Counter & ").VobjInnerCollection_KeyID").FieldValue
                ' The layer is looked up by its stored key ID rather than by index, so a change in
                ' z-order since the snapshot does not matter.
                tmpVobj = PPPImgActiveFrame.GetLayerRef(UseThisLayerID)
                '____________________________________________'
                UseThisLayerRenderRect = tmpVobj.Get_bmScreenRect()
                '____________________________________________'
                If bFirstRectFrame = False Then
                    '_____________________________
                    bFirstRectFrame = True
                    ' The first rectangle seeds the union, and each later one is merged through
                    ' GetTotalRect with the extra refresh border. With one object, the area is
                    ' just that object's bounds.
                    l_EditedTotalRect = UseThisLayerRenderRect
                    '_____________________________
                Else  'if we have painted before, unite the areas
                    '_____________________________
                    l_EditedTotalRect = GetTotalRect(l_EditedTotalRect, UseThisLayerRenderRect, AdditionalFrameBorderToRefresh)
                    '_____________________________
                End If
                '________________________________________________'
                If l_RetCollection("PPPSelectedObjectsClc.(" & l_Counter & ").ObjectHaveAlphaMask").FieldValue = True And l_RetCollection("PPPSelectedObjectsClc.(" & l_Counter & ").AlphaMaskStyle").FieldValue <> "" Then
                    ' A new style object is built from the stored text, and the mask is recreated
                    ' from it. The reference is dropped right after, so the mask is built from it
                    ' rather than sharing a style object with the history.
                    tmpStyle = New Cls2010Styles(True)
                    tmpStyle.SetClassDataFromString((l_RetCollection("PPPSelectedObjectsClc.(" & l_Counter & ").AlphaMaskStyle").FieldValue), False)
                    tmpVobj.CreateAlphaMask_FromStyle(tmpStyle)
                    tmpStyle = Nothing
                Else
                    ' Removing covers both "no mask" and "mask flag set but no style stored",
                    ' which mirrors how the Get side wrote an empty style.
                    tmpVobj.RemoveAlphaMask()
                End If
                '________________________________________________'
                tmpVobj.ObjectAlphaMaskEnabled = l_RetCollection("PPPSelectedObjectsClc.(" & l_Counter & ").ObjectAlphaMaskEnabled").FieldValue
                ' Under Option Strict Off these text field values convert at run time to the
                ' Boolean and enum types of the properties. The values must stay in the forms the
                ' Get side produced.
                tmpVobj.RenderAlphaMaskTiming = l_RetCollection("PPPSelectedObjectsClc.(" & l_Counter & ").RenderAlphaMaskTiming").FieldValue
                ' The inner buffers are rebuilt after all mask fields are set, so the cached image
                ' reflects the new mask and timing together.
                tmpVobj.RenderObjectToInnerBuffers()
                tmpVobj = Nothing
            Next l_Counter
        End If
        'file settings
        For indexCnt = 1 To PPPImgActiveFrame.GetLayersCount
            ' The active object is found by scanning layers in index order for its key ID. If no
            ' layer matches, the active object is not changed.
            If PPPImgActiveFrame.GetLayerRef(indexCnt).VobjInnerCollection_KeyID = l_ActiveObjID Then
                ' Activation happens even when RestoreProperties is "No", which keeps the original
                ' active object active after undo. Its rectangle is also added before that check.
                tmpVobj = SetActiveObjectByIndex(indexCnt, False, False)
                '____________________________________________'
                If bFirstRectFrame = False Then
                    '_____________________________
                    bFirstRectFrame = True
                    l_EditedTotalRect = PPPImgActiveFrame.GetLayerRef(indexCnt).Get_bmScreenRect()
                    '_____________________________
                Else  'if we have painted before, unite the areas
                    '_____________________________
                    l_EditedTotalRect = GetTotalRect(l_EditedTotalRect, PPPImgActiveFrame.GetLayerRef(indexCnt).Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                    '_____________________________
                End If
                '________________________________________________'
                If l_RetCollection("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue <> "Yes" Then Exit For
                ' This block runs only when the script carried the active object's own values,
                ' meaning nothing was selected or the active-only flag was set.
                If l_RetCollection("PPPImgActiveFrame_ActiveObject.ObjectHaveAlphaMask").FieldValue = True And l_RetCollection("PPPImgActiveFrame_ActiveObject.AlphaMaskStyle").FieldValue <> "" Then
                    tmpStyle = New Cls2010Styles(True)
                    tmpStyle.SetClassDataFromString((l_RetCollection("PPPImgActiveFrame_ActiveObject.AlphaMaskStyle").FieldValue), False)
                    tmpVobj.CreateAlphaMask_FromStyle(tmpStyle)
                    tmpStyle = Nothing
                Else
                    tmpVobj.RemoveAlphaMask()
                End If
                '________________________________________________'
                tmpVobj.ObjectAlphaMaskEnabled = l_RetCollection("PPPImgActiveFrame_ActiveObject.ObjectAlphaMaskEnabled").FieldValue
                tmpVobj.RenderAlphaMaskTiming = l_RetCollection("PPPImgActiveFrame_ActiveObject.RenderAlphaMaskTiming").FieldValue
                tmpVobj.RenderObjectToInnerBuffers()
                tmpVobj = Nothing
                ' At most one layer is handled, because key IDs are matched once and the loop ends
                ' here.
                Exit For
            End If
        Next
        l_RetCollection = Nothing
        ' With RefreshScreen False the caller is expected to repaint. The mask-changed event below
        ' still fires.
        If RefreshScreen Then
            ' Full-view mode redraws everything. Otherwise the displayed image is replaced with a
            ' clone of the back buffer, and only the merged rectangle, clipped to the view, is
            ' redrawn. If nothing matched, the rectangle is the default empty one.
            If l_HistoryFullViewRefreshMode Then
                RefresfALLViewRect(False, True, False, 1)
            Else
                If PicImgV.Image IsNot Nothing Then
                    ' The old displayed image is disposed before being replaced, so its bitmap is
                    ' not left waiting for finalization.
                    PicImgV.Image.Dispose()
                End If
                PicImgV.Image = Nothing
                PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_EditedTotalRect), False, 0)
            End If
        End If
        ' This fires after every restore, whatever was changed and whether or not the screen was
        ' refreshed.
        RaiseEvent ActiveObjectMaskChanged()
    End Sub
    '______________________________________________________________________________/'
    '*****************Here are the Active and selected object properties which are*/
    '*****************outside the scope of the history rendered propeties*************/
    ' ***************************DeletedObjectsIncludingActiveDeletedObjectsBefore
    Private Function GetDeletedObjectsBeforeScript() As String
        ' Snapshots everything needed to undo a deletion. It stores the frame's full key order,
        ' the active key ID, and, for each object about to be deleted, its complete serialized
        ' data plus its group ID. The active object's data is included only when nothing is
        ' selected, since otherwise it is assumed to be among the selected entries.
        Dim RetWriteScript As String, l_Counter As Integer
        Dim tmpVObj As Cls2010VectorialObject

        RetWriteScript = ""
        RetWriteScript = CreatePPPInfoStrHeader("HistoryScriptData", 1.0#, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        RetWriteScript = RetWriteScript & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_DeletedObjectsBefore" & HistoryInfoStringItemSplitter

        ' The key order of the whole collection is saved so that restore can put the recreated
        ' objects back at their original z-positions.
        RetWriteScript = RetWriteScript & "InnerCollectionObjectsOrder" & HistoryInfoStringValueSplitter & PPPImgActiveFrame.GetObjectsCollectionKeysStr & HistoryInfoStringItemSplitter
        RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        If GetSelectedObjectsCount() = 0 Then
            RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter
            ' The whole object is serialized with the PNG inner compression format, so bitmap
            ' content survives inside the text script.
            RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.ObjDataString" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.GetVObjDataToString(False, False, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True, False) & HistoryInfoStringItemSplitter
            ' The group ID is stored so that restore can put the object back into its group. Zero
            ' means no group.
            RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.RelatedGroupClassID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.RelatedGroupClassID & HistoryInfoStringItemSplitter
        Else
            RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If
        ' This follows the same Count convention as the alpha-mask script: a missing collection
        ' still writes "0".
        If PPPSelectedObjectsClc IsNot Nothing Then
            RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter
            If PPPSelectedObjectsClc.Count > 0 Then
                For l_Counter = 1 To PPPSelectedObjectsClc.Count
                    tmpVObj = PPPSelectedObjectsClc.Item(l_Counter)
                    RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.(" & l_Counter & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & tmpVObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.(" & l_Counter & ").RelatedGroupClassID" & HistoryInfoStringValueSplitter & tmpVObj.RelatedGroupClassID & HistoryInfoStringItemSplitter
                    ' Each selected object carries its full data string, which makes this script
                    ' much larger than the property-only scripts.
                    RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.(" & l_Counter & ").ObjDataString" & HistoryInfoStringValueSplitter & tmpVObj.GetVObjDataToString(False, False, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True, False) & HistoryInfoStringItemSplitter
                Next l_Counter
            End If
        Else
            RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If

        GetDeletedObjectsBeforeScript = RetWriteScript
    End Function
    ''' <summary>
    ''' The redo script is the current active/selected state script with its type tag swapped.
    ''' Replace changes every occurrence of the tag text, not only the HistoryScriptType value.
    ''' </summary>
    Private Function GetDeletedObjectsAfterScript() As String
        Dim RetWriteScript As String
        RetWriteScript = GetCurrentActiveAndSelectedStatesScript()

        RetWriteScript = Replace(RetWriteScript, "SCRIPT_ActiveAndSelectedStates", "SCRIPT_DeletedObjectsAfter")
        GetDeletedObjectsAfterScript = RetWriteScript
    End Function
    ' purpose of this restore is to set the new properties
    Private Sub RestoreDeletedObjectsBeforeFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        ' Undoes a deletion by rebuilding objects from their stored data strings. Rebuilt objects
        ' are appended to the frame and regrouped, then reordered to the saved key sequence. The
        ' previous selection and active object are then set again by key ID. Reordering must come
        ' after all objects are added, and selection must come after reordering, because selection
        ' uses indices.
        Dim l_RetCollection As Collection
        Dim l_ActiveObjID As String, l_TotalSelectedObjects As Integer, l_Counter As Integer
        Dim bFirstRectFrame As Boolean
        Dim UseThisLayerID As String
        Dim l_EditedTotalRect, UseThisLayerRenderRect As Rectangle
        Dim tmpVobj As Cls2010VectorialObject
        Dim tmpGroup As ClsGroupVObj
        Dim RelatedGroupClassID As Long
        Dim indexCnt As Integer

        bFirstRectFrame = False

        MdlMain.PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_RetCollection)

        l_ActiveObjID = l_RetCollection("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        l_TotalSelectedObjects = l_RetCollection("PPPSelectedObjectsClc.Count").FieldValue

        If l_TotalSelectedObjects > 0 Then
            For l_Counter = 1 To l_TotalSelectedObjects
                UseThisLayerID = l_RetCollection("PPPSelectedObjectsClc.(" & l_Counter & ").VobjInnerCollection_KeyID").FieldValue
                '_______________________________'
                tmpVobj = New Cls2010VectorialObject(False)
                '_______________________________'
                'NOTE: this will change from alpha object properties 
                '_______________________________'
                UseThisLayerRenderRect = tmpVobj.Get_bmScreenRect()
                ' This rectangle comes from a freshly constructed object before its data is
                ' loaded, as the NOTE above says.
                If bFirstRectFrame = False Then
                    '_____________________________
                    bFirstRectFrame = True
                    l_EditedTotalRect = UseThisLayerRenderRect
                    '_____________________________
                Else  'if we have painted before, unite the areas
                    '_____________________________
                    l_EditedTotalRect = GetTotalRect(l_EditedTotalRect, UseThisLayerRenderRect, AdditionalFrameBorderToRefresh)
                    '_____________________________
                End If
                ' Loading the stored string restores the object's full state, including its key
                ' ID, which later selection and reordering rely on.
                tmpVobj.SetVObjDataFromString((l_RetCollection("PPPSelectedObjectsClc.(" & l_Counter & ").ObjDataString").FieldValue), True, False)
                tmpVobj.RenderObjectToInnerBuffers()
                ' The object is appended at the end of the frame with -1 as the position argument.
                ' Its real position is set afterward by ArrangeCollectionFromKesyStr.
                AddObjectToActiveFrameCollection(tmpVobj, False, False, -1)
                'we need to re add the Related group class ID object to this group
                RelatedGroupClassID = l_RetCollection("PPPSelectedObjectsClc.(" & l_Counter & ").RelatedGroupClassID").FieldValue
                ' When the stored group ID is nonzero, the object rejoins that group. If no group
                ' with that ID exists any more, a one-member group is created under the same ID
                ' and added to the frame, so later restored members find it through GetGroupRef.
                If RelatedGroupClassID <> 0 Then 'check if it is defined
                    tmpGroup = PPPImgActiveFrame.GetGroupRef(RelatedGroupClassID)
                    If tmpGroup IsNot Nothing Then
                        tmpGroup.AddObjectToGroup(tmpVobj)
                    Else 'create a group
                        Dim TmpCollection As Collection
                        TmpCollection = New Collection
                        TmpCollection.Add(tmpVobj)
                        tmpGroup = New ClsGroupVObj
                        ' The group is added to the frame only if CreateGroup reports success.
                        ' Otherwise the object stays ungrouped.
                        if tmpGroup.CreateGroup(TmpCollection,1,RelatedGroupClassID) then
                            PPPImgActiveFrame.AddGroupToCollection(tmpGroup,true)
                        End if
                        TmpCollection = nothing
                    End If
                End If
                tmpVobj = Nothing
            Next l_Counter
        End If
        'file settings
        If l_RetCollection("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue = "Yes" Then
            '_____________________________
            tmpVobj = New Cls2010VectorialObject(False)
            '_____________________________
            tmpVobj.SetVObjDataFromString((l_RetCollection("PPPImgActiveFrame_ActiveObject.ObjDataString").FieldValue), True, False)
            tmpVobj.RenderObjectToInnerBuffers()
            AddObjectToActiveFrameCollection(tmpVobj, False, False, -1)
            'we need to re add the Related group class ID object to this group
            RelatedGroupClassID = l_RetCollection("PPPImgActiveFrame_ActiveObject.RelatedGroupClassID").FieldValue
            ' The active object is regrouped by the same rule as the selected objects.
            If RelatedGroupClassID <> 0 Then 'check if it is defined
                tmpGroup = PPPImgActiveFrame.GetGroupRef(RelatedGroupClassID)
                If tmpGroup IsNot Nothing Then
                    tmpGroup.AddObjectToGroup(tmpVobj)
                Else 'create a group
                    Dim TmpCollection As Collection
                    TmpCollection = New Collection
                    TmpCollection.Add(tmpVobj)
                    tmpGroup = New ClsGroupVObj
                    if tmpGroup.CreateGroup(TmpCollection,1,RelatedGroupClassID) then
                        PPPImgActiveFrame.AddGroupToCollection(tmpGroup, True)
                    End if
                    TmpCollection = nothing
                End If
            End If
            '_____________________________
            If bFirstRectFrame = False Then
                '_____________________________
                bFirstRectFrame = True
                ' Unlike the selected objects, the active object's rectangle is taken after its
                ' data is loaded.
                l_EditedTotalRect = tmpVobj.Get_bmScreenRect()
                '_____________________________
            Else  'if we have painted before, unite the areas
                '_____________________________
                l_EditedTotalRect = GetTotalRect(l_EditedTotalRect, tmpVobj.Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                '_____________________________
            End If
            tmpVobj = Nothing
        End If
        '_____________________________'
        'finish up'
        PPPImgActiveFrame.ArrangeCollectionFromKesyStr(l_RetCollection("InnerCollectionObjectsOrder").FieldValue)
        ' All selection is cleared before re-selecting, so the final selection matches the script
        ' exactly and not the state at the time of undo.
        DeselectAllObjectsAndGroups(False, False, True)
        'now set selection

        Dim UseThisLayerClassKey As String
        Dim UseThisIndex As Integer
        ' Each saved key is matched against every layer. Matching objects are selected again and
        ' their bounds are added to the repaint area. Because z-order was restored first, the
        ' indices passed here are the final ones.
        If l_TotalSelectedObjects > 0 Then
            For l_Counter = 1 To l_TotalSelectedObjects
                UseThisLayerClassKey = l_RetCollection("PPPSelectedObjectsClc.(" & l_Counter & ").VobjInnerCollection_KeyID").FieldValue
                '______________________________________'
                For UseThisIndex = 1 To PPPImgActiveFrame.GetLayersCount
                    '______________________________________'
                    If PPPImgActiveFrame.GetLayerRef(UseThisIndex).VobjInnerCollection_KeyID = UseThisLayerClassKey Then
                        ' Only the first argument is the index. The remaining flags are passed as
                        ' they stand to SelectObjectsByIndex.
                        SelectObjectsByIndex(UseThisIndex, True, False, False, False, True)
                        '____________________________________________'
                        If bFirstRectFrame = False Then
                            '_____________________________
                            bFirstRectFrame = True
                            l_EditedTotalRect = PPPImgActiveFrame.GetLayerRef(UseThisIndex).Get_bmScreenRect()
                            '_____________________________
                        Else  'if we have painted before, unite the areas
                            '_____________________________
                            l_EditedTotalRect = GetTotalRect(l_EditedTotalRect, PPPImgActiveFrame.GetLayerRef(UseThisIndex).Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                            '_____________________________
                        End If
                    End If
                Next
                '______________________________________'
            Next l_Counter
        End If
        For indexCnt = 1 To PPPImgActiveFrame.GetLayersCount
            If PPPImgActiveFrame.GetLayerRef(indexCnt).VobjInnerCollection_KeyID = l_ActiveObjID Then
                ' This reactivates the saved active object after selection is rebuilt, so
                ' activation is not undone by the selection calls.
                SetActiveObjectByIndex(indexCnt, False, True)
                '____________________________________________'
                If bFirstRectFrame = False Then
                    '_____________________________
                    bFirstRectFrame = True
                    l_EditedTotalRect = PPPImgActiveFrame.GetLayerRef(indexCnt).Get_bmScreenRect()
                    '_____________________________
                Else  'if we have painted before, unite the areas
                    '_____________________________
                    l_EditedTotalRect = GetTotalRect(l_EditedTotalRect, PPPImgActiveFrame.GetLayerRef(indexCnt).Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                    '_____________________________
                End If
                '_______________'
                Exit For
            End If
        Next
        '_______________'
        l_RetCollection = Nothing
        ' The repaint follows the same rule as the alpha-mask restore: either a full view refresh
        ' or a buffer clone plus a partial refresh of the clipped merged rectangle.
        If RefreshScreen Then
            If l_HistoryFullViewRefreshMode Then
                RefresfALLViewRect(False, True, False, 1)
            Else
                If PicImgV.Image IsNot Nothing Then
                    PicImgV.Image.Dispose()
                End If
                PicImgV.Image = Nothing
                PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_EditedTotalRect), False, 0)
            End If
        End If
        ' Both count events fire after the screen update, because the number of objects and the
        ' selection have both changed.
        RaiseEvent TotalObjectsCountChanged(PPPImgActiveFrame.GetLayersCount)
        RaiseEvent SelectedObjectsCountChanged(SelectedObjectsCount)
    End Sub
    ' purpose of this restore is to set the new properties
    Private Sub RestoreDeletedObjectsAfterFromHistoryScript(ByVal l_SelectedStatesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        ' Redo of a deletion reads nothing from the script. It deletes whatever is currently
        ' active and selected, which is the state that the undo restore left behind.
        DeleteActiveAndSelectedObjects(False, RefreshScreen)
    End Sub
    '_____________________________________________________________________________________________________________________________________'
    Private Function GetSelectedObjectsFillStyleScript(Optional ByVal GetONLYActiveSelectedObject_FillStyleScript As Boolean = False) As String
        ' Builds a fill-style history script in the same layout as the alpha-mask script, but with
        ' a single FillStyle value per object.
        Dim RetWriteScript As String, l_Counter As Integer
        Dim tmpVObj As Cls2010VectorialObject

        RetWriteScript = ""
        RetWriteScript = CreatePPPInfoStrHeader("HistoryScriptData", 1.0#, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        RetWriteScript = RetWriteScript & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsFillStyleProperties" & HistoryInfoStringItemSplitter

        RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
        ' The active object's fill style is stored when nothing is selected or when only the
        ' active object is requested.
        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject_FillStyleScript Then
            RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter
            ' FillStyle is serialized directly, with no Nothing check, so every object written
            ' here must have a fill style.
            RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.FillStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FillStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter
        Else
            RetWriteScript = RetWriteScript & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If

        ' Unlike the alpha-mask script, the active-only flag also suppresses the selected entries.
        ' Count is then written as "0", and a restore reads back only the active object.
        If PPPSelectedObjectsClc IsNot Nothing And GetONLYActiveSelectedObject_FillStyleScript = False Then
            RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter
            If PPPSelectedObjectsClc.Count > 0 Then
                For l_Counter = 1 To PPPSelectedObjectsClc.Count
                    tmpVObj = PPPSelectedObjectsClc.Item(l_Counter)
                    RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.(" & l_Counter & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & tmpVObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.(" & l_Counter & ").FillStyle" & HistoryInfoStringValueSplitter & tmpVObj.FillStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter
                Next l_Counter
            End If
        Else
            ' Reached when there is no collection or when only the active object was requested. In
            ' both cases the selected list is recorded as empty.
            RetWriteScript = RetWriteScript & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If

        GetSelectedObjectsFillStyleScript = RetWriteScript
    End Function

End Class
