' Records and replays undo/redo history for the image control's selection. Builder functions
' serialize the active object's key, the selected objects and the selected areas into a flat
' script of name/value items. Restore routines parse such a script back into a keyed collection
' and push the recorded values onto the live objects. Every script starts with a
' CreatePPPInfoStrHeader header and a HistoryScriptType item, then uses field names like
' "PPPSelectedObjectsClc.(n).Field" with n counting from 1, the same names the restore loops
' rebuild. Most restores apply data to each selected object, reselect the active object, grow one
' screen rectangle over every touched object, then repaint the whole view or only that rectangle.
Option Strict Off
Option Explicit On

Imports System.Web.HttpUtility
Imports System
Imports TelviNix.MdlMain
Imports TelviNix.MdlDeclare
Imports TelviNix.ClsPPPImageHolder
Imports TelviNix.Cls2010VectorialObject
Imports TelviNix.ClsGroupVObj
Imports TelviNix.ClsFillObjectStyle
Imports TelviNix.ClsOutLineObjectStyle
Imports TelviNix.ClsVectBitmapMaskStyle
Imports TelviNix.ClsVMsg
Imports TelviNix.ClsVTextMsg
Imports TelviNix.ClsTmpMemoryFPPP
Imports TelviNix.SolmeBexPictureBox
Imports TelviNix.Cls2010VectorialFrame
Imports TelviNix.ClsPPPHelper
Imports TelviNix.Cls2010VObjEffects
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices


Partial Public Class CtlPPPImager
    Inherits UserControl

    ' Data Strings Remake Lib

    Private Sub RestoreSelectedObjectsStylesAndEffectsFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        ' Restores fill style, shape outline style and effects for the selected objects and the
        ' active object from a parsed history script, re-renders each changed object, repaints the
        ' covered area and raises ActiveSelectedVObjOutlineStyleChanged.
        Dim TmpCollection As Collection
        Dim ActiveObjKEY As String
        Dim ItemsCount As Integer
        Dim ItemIndex As Integer
        Dim TmpY As Integer

        Dim is_FirstObjChecked As Boolean
        ' is_FirstObjChecked tells whether l_RectToRef already holds a real object's bounds; the
        ' first object seeds it directly, so the union never starts from the default empty
        ' Rectangle.
        is_FirstObjChecked = False
        ' Parsing fills TmpCollection with items keyed by field name, each exposing its text as
        ' FieldValue. Looking up a name the script lacks raises an error, so the script must carry
        ' every field read below.
        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, TmpCollection)
        ActiveObjKEY = TmpCollection("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        ' First Reading Selected Object's Data
        ItemsCount = TmpCollection("PPPSelectedObjectsClc.Count").FieldValue
        Dim l_RectToRef As Rectangle
        Dim ItemKey As String
        Dim l_VectObject As Cls2010VectorialObject
        ' A recorded count of 0 skips this loop entirely; the builders write 0 when no selection
        ' collection exists or when only the active object was recorded.
        If ItemsCount > 0 Then
            For TmpY = 1 To ItemsCount
                ItemKey = TmpCollection("PPPSelectedObjectsClc.(" & TmpY & ").VobjInnerCollection_KeyID").FieldValue
                ' Objects are found by their recorded key, not by layer position.
                l_VectObject = PPPImgActiveFrame.GetLayerRef(ItemKey)
                If Not is_FirstObjChecked Then
                    is_FirstObjChecked = True
                    l_RectToRef = l_VectObject.Get_bmScreenRect
                Else
                    ' With three selected objects, the first rectangle is copied as is and the
                    ' next two are merged in one at a time, each merge also passing
                    ' AdditionalFrameBorderToRefresh to GetTotalRect.
                    l_RectToRef = GetTotalRect(l_RectToRef, l_VectObject.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                l_VectObject.FillStyle.SetClassDataFromString(TmpCollection("PPPSelectedObjectsClc.(" & TmpY & ").FillStyle").FieldValue, True)
                ' An empty outline field leaves the current outline untouched. A non-empty field
                ' on an object that has no outline first gets a new Cls2010Styles so there is an
                ' instance to load into.
                If TmpCollection("PPPSelectedObjectsClc.(" & TmpY & ").ShapeOutlineStyle").FieldValue <> "" Then
                    If l_VectObject.ShapeOutlineStyle Is Nothing Then l_VectObject.ShapeOutlineStyle = New Cls2010Styles(True)
                    l_VectObject.ShapeOutlineStyle.SetClassDataFromString(TmpCollection("PPPSelectedObjectsClc.(" & TmpY & ").ShapeOutlineStyle").FieldValue, True)
                End If
                l_VectObject.VObjEffects.SetVObjEffectsDataFromString(TmpCollection("PPPSelectedObjectsClc.(" & TmpY & ").VObjEffects").FieldValue)
                ' Re-rendering after the style values change brings the object's inner buffers in
                ' line with the restored styles before the screen refresh below.
                l_VectObject.RenderObjectToInnerBuffers(VObj_RenderState.paint_AsUsual_W_PrevData, True, Nothing, False, False, False)
                l_VectObject = Nothing
            Next
        End If


        ' Second Reading Active Object's Data
        For ItemIndex = 1 To PPPImgActiveFrame.GetLayersCount
            ' Linear scan, because SetActiveObjectByIndex takes a layer index rather than a key.
            ' Only the first matching layer is used; if no layer carries the key, nothing is
            ' reselected and the rectangle is not widened.
            If PPPImgActiveFrame.GetLayerRef(ItemIndex).VobjInnerCollection_KeyID = ActiveObjKEY Then
                l_VectObject = SetActiveObjectByIndex(ItemIndex, False, True)
                If Not is_FirstObjChecked Then
                    is_FirstObjChecked = True
                    ' The active object's rectangle is added even when its properties are not
                    ' restored, so the reselected object is repainted as well.
                    l_RectToRef = PPPImgActiveFrame.GetLayerRef(ItemIndex).Get_bmScreenRect
                Else
                    l_RectToRef = GetTotalRect(l_RectToRef, PPPImgActiveFrame.GetLayerRef(ItemIndex).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' "No" means the script holds no separate data for the active object: builders
                ' write "No" when a selection exists and was recorded. In that case the object is
                ' only reselected.
                If TmpCollection("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue <> "Yes" Then Exit For
                l_VectObject.FillStyle.SetClassDataFromString(TmpCollection("PPPImgActiveFrame_ActiveObject.FillStyle").FieldValue, True)
                If TmpCollection("PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle").FieldValue <> "" Then
                    If l_VectObject.ShapeOutlineStyle Is Nothing Then
                        l_VectObject.ShapeOutlineStyle = New Cls2010Styles(True)
                    End If
                    l_VectObject.ShapeOutlineStyle.SetClassDataFromString(TmpCollection("PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle").FieldValue, True)
                End If

                l_VectObject.VObjEffects.SetVObjEffectsDataFromString(TmpCollection("PPPImgActiveFrame_ActiveObject.VObjEffects").FieldValue)
                ' Same re-render as in the selection loop, applied only when the active object's
                ' own data was restored.
                l_VectObject.RenderObjectToInnerBuffers(VObj_RenderState.paint_AsUsual_W_PrevData, True, Nothing, False, False, False)
                l_VectObject = Nothing
                Exit For
            End If
        Next
        TmpCollection = Nothing
        ' With RefreshScreen False nothing is repainted here, yet the event at the end is still
        ' raised.
        If RefreshScreen Then
            If l_HistoryFullViewRefreshMode Then
                ' Full-view mode redraws everything and ignores the collected rectangle.
                Me.RefresfALLViewRect(False, True, False, 1)
            Else
                ' The old image is disposed and cleared before a fresh clone of
                ' PicImgV_Image_Buffer replaces it. Only the union rectangle, clipped by
                ' LimitAnyRealRectToViewRect, is then repainted. If no object matched, l_RectToRef
                ' is still the empty Rectangle.
                If Not Me.PicImgV.Image Is Nothing Then Me.PicImgV.Image.Dispose()
                Me.PicImgV.Image = Nothing
                Me.PicImgV.Image = Me.PicImgV_Image_Buffer.Clone
                Me.RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_RectToRef), False, 0)
            End If
        End If
        ' Raised whether or not the screen was refreshed, and even when no object matched a
        ' recorded key.
        RaiseEvent ActiveSelectedVObjOutlineStyleChanged() ' Update ActiveObjVObjOutlineStyle Container
    End Sub

    ''' <summary>
    ''' Builds the script that RestoreSelectedObjectsVectBitmapMaskStyleFromHistoryScript reads: the
    ''' active object's key, a RestoreProperties flag, and the bitmap mask style text of the active
    ''' object, the selected objects, or both.
    ''' </summary>
    Private Function GetSelectedObjectsVectBitmapMaskStyleScript(Optional ByVal GetONLYActiveSelectedObject_FillStyleScript As Boolean = False) As String
        Dim ResultScript As String = ""
        ResultScript = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        ResultScript &= "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsFillStyleProperties" & HistoryInfoStringItemSplitter
        ResultScript = ResultScript & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
        ' Three cases. No selection gives "Yes" plus the active object's mask style. The flag set
        ' gives "Yes", and the check below writes count 0. A selection with the flag clear gives
        ' "No" plus every selected object's style. Because "Or" does not short-circuit,
        ' GetSelectedObjectsCount is always called.
        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject_FillStyleScript Then
            ResultScript &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter
            ResultScript = ResultScript & "PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter
        Else
            ResultScript &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If
        ' Count 0 is written both when the collection is missing and when only the active object
        ' is wanted, so the restore's selection loop runs zero times in either case.
        If Not PPPSelectedObjectsClc Is Nothing And Not GetONLYActiveSelectedObject_FillStyleScript Then
            ResultScript = ResultScript & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter
            If PPPSelectedObjectsClc.Count > 0 Then
                Dim ItemIndex As Integer
                Dim l_VectObject As Cls2010VectorialObject
                For ItemIndex = 1 To PPPSelectedObjectsClc.Count
                    l_VectObject = PPPSelectedObjectsClc(ItemIndex)
                    ResultScript = ResultScript & "PPPSelectedObjectsClc.(" & ItemIndex & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_VectObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    ' The field name embeds the 1-based position, which is exactly how the restore
                    ' loop rebuilds the name from TmpY.
                    ResultScript = ResultScript & "PPPSelectedObjectsClc.(" & ItemIndex & ").VectBitmapMaskStyle" & HistoryInfoStringValueSplitter & l_VectObject.VectBitmapMaskStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter
                Next
            End If
        Else
            ResultScript &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If
        Return ResultScript
    End Function

    ''' <summary>
    ''' Restores only VectBitmapMaskStyle, using the same two-pass order as the style restore:
    ''' selected objects first, then the active object. Unlike the style restore, it raises no
    ''' event.
    ''' </summary>
    Private Sub RestoreSelectedObjectsVectBitmapMaskStyleFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        Dim TmpCollection As Collection
        Dim ActiveObjKEY As String
        Dim ItemsCount As Integer
        Dim ItemIndex As Integer
        Dim TmpY As Integer

        Dim is_FirstObjChecked As Boolean
        is_FirstObjChecked = False
        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, TmpCollection)
        ActiveObjKEY = TmpCollection("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        ' First Reading Selected Object's Data
        ItemsCount = TmpCollection("PPPSelectedObjectsClc.Count").FieldValue
        Dim l_RectToRef As Rectangle
        Dim ItemKey As String
        Dim l_VectObject As Cls2010VectorialObject
        If ItemsCount > 0 Then
            For TmpY = 1 To ItemsCount
                ItemKey = TmpCollection("PPPSelectedObjectsClc.(" & TmpY & ").VobjInnerCollection_KeyID").FieldValue
                l_VectObject = PPPImgActiveFrame.GetLayerRef(ItemKey)
                If Not is_FirstObjChecked Then
                    is_FirstObjChecked = True
                    l_RectToRef = l_VectObject.Get_bmScreenRect
                Else
                    l_RectToRef = GetTotalRect(l_RectToRef, l_VectObject.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' The mask style is loaded into the existing instance; no empty-field check is
                ' made here, unlike the outline in the style restore.
                l_VectObject.VectBitmapMaskStyle.SetClassDataFromString(TmpCollection("PPPSelectedObjectsClc.(" & TmpY & ").VectBitmapMaskStyle").FieldValue, True)
                l_VectObject.RenderObjectToInnerBuffers(VObj_RenderState.paint_AsUsual_W_PrevData, True, Nothing, False, False, False)
                l_VectObject = Nothing
            Next
        End If

        ' Second Reading Active Object's Data
        For ItemIndex = 1 To PPPImgActiveFrame.GetLayersCount
            If PPPImgActiveFrame.GetLayerRef(ItemIndex).VobjInnerCollection_KeyID = ActiveObjKEY Then
                ' SetActiveObjectByIndex returns the reselected object, so restored data goes to
                ' the same instance that is now active.
                Dim l_ActiveVectObject As Cls2010VectorialObject = SetActiveObjectByIndex(ItemIndex, False, True)
                If Not is_FirstObjChecked Then
                    is_FirstObjChecked = True
                    l_RectToRef = PPPImgActiveFrame.GetLayerRef(ItemIndex).Get_bmScreenRect
                Else
                    l_RectToRef = GetTotalRect(l_RectToRef, PPPImgActiveFrame.GetLayerRef(ItemIndex).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' On "No" the loop exits right after reselection and rectangle growth, leaving the
                ' active object's mask style as it is.
                If TmpCollection("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue <> "Yes" Then Exit For
                l_ActiveVectObject.VectBitmapMaskStyle.SetClassDataFromString(TmpCollection("PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle").FieldValue, True)
                l_ActiveVectObject.RenderObjectToInnerBuffers(VObj_RenderState.paint_AsUsual_W_PrevData, True, Nothing, False, False, False)
                l_ActiveVectObject = Nothing
                Exit For
            End If
        Next
        TmpCollection = Nothing
        ' Same refresh choice as the style restore: full view, or buffer clone plus a clipped
        ' partial repaint.
        If RefreshScreen Then
            If l_HistoryFullViewRefreshMode Then
                Me.RefresfALLViewRect(False, True, False, 1)
            Else
                If Not Me.PicImgV.Image Is Nothing Then Me.PicImgV.Image.Dispose()
                Me.PicImgV.Image = Nothing
                Me.PicImgV.Image = Me.PicImgV_Image_Buffer.Clone
                Me.RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_RectToRef), False, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the active object's key plus each selected object's key and RelatedGroupClassID, for
    ''' RestoreBeforeAfterGroupScript. The result is a String returned as Object. No
    ''' RestoreProperties field is written, because the restore only reselects the active object.
    ''' </summary>
    Public Function Get_GroupSelectedObjects_BeforeAfterScript() As Object
        Dim ResultScript As String = ""
        ResultScript = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        ResultScript &= "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_ActiveAndSelectedStates" & HistoryInfoStringItemSplitter
        ResultScript = ResultScript & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
        If Not PPPSelectedObjectsClc Is Nothing Then
            ResultScript = ResultScript & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter
            If PPPSelectedObjectsClc.Count > 0 Then
                Dim ItemIndex As Integer
                Dim l_VectObject As Cls2010VectorialObject
                For ItemIndex = 1 To PPPSelectedObjectsClc.Count
                    l_VectObject = PPPSelectedObjectsClc(ItemIndex)
                    ResultScript = ResultScript & "PPPSelectedObjectsClc.(" & ItemIndex & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_VectObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    ' A RelatedGroupClassID of 0 is what the restore treats as "not in any group".
                    ResultScript = ResultScript & "PPPSelectedObjectsClc.(" & ItemIndex & ").RelatedGroupClassID" & HistoryInfoStringValueSplitter & l_VectObject.RelatedGroupClassID & HistoryInfoStringItemSplitter
                Next
            End If
        Else
            ResultScript &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If
        Return ResultScript
    End Function

    ''' <summary>
    ''' Puts each recorded object back into its recorded group: it is detached from its current
    ''' group, then joined to an existing group with the recorded id, or to a newly created one. The
    ''' active object is then reselected and the touched area repainted.
    ''' </summary>
    Private Sub RestoreBeforeAfterGroupScript(ByVal l_BeforeAfter_GroupScript As String, Optional ByVal RefreshScreen As Boolean = True)
        Dim TmpCollection As Collection
        Dim ActiveObjKEY As String
        Dim ItemsCount As Integer
        Dim ItemIndex As Integer
        Dim TmpY As Integer
        Dim is_FirstObjChecked As Boolean = False
        Dim l_RectToRef As Rectangle
        ' Collects objects that were in a group before detaching, keyed by ObjectKEY.
        Dim GroupedObjectsClc As New Collection

        PharsePPP_INFO_STRING(l_BeforeAfter_GroupScript, TmpCollection)
        ActiveObjKEY = TmpCollection("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        ItemsCount = TmpCollection("PPPSelectedObjectsClc.Count").FieldValue
        If ItemsCount > 0 Then
            Dim ItemKey As String
            Dim l_VectObject As Cls2010VectorialObject
            Dim l_GroupObj As ClsGroupVObj
            Dim l_GroupID As Long
            For TmpY = 1 To ItemsCount
                ItemKey = TmpCollection("PPPSelectedObjectsClc.(" & TmpY & ").VobjInnerCollection_KeyID").FieldValue
                l_VectObject = PPPImgActiveFrame.GetLayerRef(ItemKey)
                If Not is_FirstObjChecked Then
                    is_FirstObjChecked = True
                    l_RectToRef = l_VectObject.Get_bmScreenRect
                Else
                    l_RectToRef = GetTotalRect(l_RectToRef, l_VectObject.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
                If l_VectObject.RelatedGroupClassID <> 0 Then
                    GroupedObjectsClc.Add(l_VectObject, l_VectObject.ObjectKEY)
                End If
                ' Detaching first makes the recorded membership replace the current one rather
                ' than add to it.
                RemoveObjectFromGroup(l_VectObject)
                l_GroupID = TmpCollection("PPPSelectedObjectsClc.(" & TmpY & ").RelatedGroupClassID").FieldValue
                ' A recorded id of 0 leaves the object outside every group.
                If l_GroupID <> 0 Then
                    l_GroupObj = PPPImgActiveFrame.GetGroupRef(l_GroupID)
                    If Not l_GroupObj Is Nothing Then
                        l_GroupObj.AddObjectToGroup(l_VectObject)
                    Else
                        ' Example: three objects are recorded with id 7 and the frame has no group
                        ' 7. The first creates group 7 holding only itself and registers it; the
                        ' next two find it through GetGroupRef and join it. If CreateGroup returns
                        ' False, nothing is registered and the next object with id 7 tries again.
                        Dim NewGroupObjectsClc As New Collection
                        NewGroupObjectsClc.Add(l_VectObject)
                        l_GroupObj = New ClsGroupVObj
                        If l_GroupObj.CreateGroup(NewGroupObjectsClc, 1, l_GroupID) Then
                            PPPImgActiveFrame.AddGroupToCollection(l_GroupObj, True)
                        End If
                        NewGroupObjectsClc = Nothing
                    End If
                End If
                l_VectObject = Nothing
            Next
        End If

        ' Reselecting Active Object
        For ItemIndex = 1 To PPPImgActiveFrame.GetLayersCount
            If PPPImgActiveFrame.GetLayerRef(ItemIndex).VobjInnerCollection_KeyID = ActiveObjKEY Then
                ' Only the selection is restored here; the returned object is not used and no
                ' style data is applied.
                SetActiveObjectByIndex(ItemIndex, False, True)
                If Not is_FirstObjChecked Then
                    is_FirstObjChecked = True
                    l_RectToRef = PPPImgActiveFrame.GetLayerRef(ItemIndex).Get_bmScreenRect
                Else
                    l_RectToRef = GetTotalRect(l_RectToRef, PPPImgActiveFrame.GetLayerRef(ItemIndex).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
                Exit For
            End If
        Next
        TmpCollection = Nothing
        If RefreshScreen Then
            If l_HistoryFullViewRefreshMode Then
                Me.RefresfALLViewRect(False, True, False, 1)
            Else
                If Not Me.PicImgV.Image Is Nothing Then Me.PicImgV.Image.Dispose()
                Me.PicImgV.Image = Nothing
                Me.PicImgV.Image = Me.PicImgV_Image_Buffer.Clone
                Me.RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_RectToRef), False, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Snapshots each selected area as its key, its full data string with inner images in PNG
    ''' format, and its centre coordinates. A missing collection is recorded as count 0.
    ''' </summary>
    Private Function GetSelectedAreasScript(Optional ByVal GetONLYActiveSelectedObject_Script As Boolean = False) As String
        Dim ResultScript As String = ""
        ResultScript = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        ResultScript &= "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedAreasProperties" & HistoryInfoStringItemSplitter
        If Not PPPSelectedAreasClc Is Nothing Then
            ResultScript = ResultScript & "PPPSelectedAreasClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedAreasClc.Count & HistoryInfoStringItemSplitter
            If PPPSelectedAreasClc.Count > 0 Then
                Dim ItemIndex As Integer
                Dim l_VectObject As Cls2010VectorialObject
                For ItemIndex = 1 To PPPSelectedAreasClc.Count
                    l_VectObject = PPPSelectedAreasClc(ItemIndex)
                    ResultScript = ResultScript & "PPPSelectedAreasClc.(" & ItemIndex & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_VectObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    ResultScript = ResultScript & "PPPSelectedAreasClc.(" & ItemIndex & ").VObjDataString" & HistoryInfoStringValueSplitter & l_VectObject.GetVObjDataToString(False, True, True, MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True, False) & HistoryInfoStringItemSplitter
                    ' The centres are stored as separate fields and assigned after the data string
                    ' on restore.
                    ResultScript = ResultScript & "PPPSelectedAreasClc.(" & ItemIndex & ").xCenter" & HistoryInfoStringValueSplitter & l_VectObject.xCenter & HistoryInfoStringItemSplitter
                    ResultScript = ResultScript & "PPPSelectedAreasClc.(" & ItemIndex & ").yCenter" & HistoryInfoStringValueSplitter & l_VectObject.yCenter & HistoryInfoStringItemSplitter
                Next
            End If
        Else
            ResultScript &= "PPPSelectedAreasClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If
        Return ResultScript
    End Function

    ''' <summary>
    ''' Rebuilds the selected areas from a script. Existing areas are ungrouped and cleared first,
    ''' so the result holds exactly the recorded areas.
    ''' </summary>
    Private Sub RestoreSelectedAreasFromHistoryScript(ByVal l_SelectedAreasPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        If Not PPPSelectedAreasClc Is Nothing AndAlso PPPSelectedAreasClc.Count > 0 Then
            ' Ungrouping happens before Clear, while the collection still holds the areas to
            ' ungroup.
            UnGroupSelectedAreas()
            PPPSelectedAreasClc.Clear()
        End If
        Dim TmpCollection As Collection
        PharsePPP_INFO_STRING(l_SelectedAreasPropertiesScript, TmpCollection)
        Dim ItemsCount As Integer = TmpCollection("PPPSelectedAreasClc.Count").FieldValue
        If ItemsCount > 0 Then
            Dim ItemIndex As Integer
            Dim l_VectObject As Cls2010VectorialObject
            For ItemIndex = 1 To ItemsCount
                ' Fresh objects are built from the data string; the recorded key is not read, so
                ' no existing layer is reused.
                l_VectObject = New Cls2010VectorialObject(False)
                l_VectObject.SetVObjDataFromString(TmpCollection("PPPSelectedAreasClc.(" & ItemIndex & ").VObjDataString").FieldValue, False, False)
                ' Set after SetVObjDataFromString, so the recorded centres are the values that
                ' remain.
                l_VectObject.xCenter = TmpCollection("PPPSelectedAreasClc.(" & ItemIndex & ").xCenter").FieldValue
                l_VectObject.yCenter = TmpCollection("PPPSelectedAreasClc.(" & ItemIndex & ").yCenter").FieldValue
                PPPSelectedAreasClc.Add(l_VectObject)
                l_VectObject = Nothing
            Next
            ' The area group is built once, after every area has been added; it is skipped when
            ' the count is 0.
            CreateSelectAreaGroup()
        End If
        TmpCollection = Nothing
        If RefreshScreen Then
            ' Repainting is left to RefreshSelectAreaChange instead of the rectangle logic used by
            ' the other restores.
            RefreshSelectAreaChange(RefreshScreen)
        End If
    End Sub

    ''' <summary>
    ''' Records the full serialized data (inner images as PNG) of the active object and of each
    ''' selected object, under "GetVObjDataToString" field names.
    ''' </summary>
    Private Function GetSelectedObjects_FULLDATA_RenderNEEDPropertiesScript(Optional ByVal GetONLYActiveSelectedObject_Script As Boolean = False) As String
        Dim ResultScript As String = ""
        ResultScript = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        ResultScript &= "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter
        ResultScript = ResultScript & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
        ' Same three-way RestoreProperties choice as the mask-style builder: "Yes" with the active
        ' object's data when nothing is selected or the flag is set, otherwise "No".
        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject_Script Then
            ResultScript &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter
            ResultScript = ResultScript & "PPPImgActiveFrame_ActiveObject.GetVObjDataToString" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.GetVObjDataToString(False, False, True, MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True, False) & HistoryInfoStringItemSplitter
        Else
            ResultScript &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If
        ' Unlike the mask-style builder, the flag is not checked here. With a selection and the
        ' flag set, the script holds both the active object's data and every selected object's
        ' data.
        If Not PPPSelectedObjectsClc Is Nothing Then
            ResultScript = ResultScript & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter
            If PPPSelectedObjectsClc.Count > 0 Then
                Dim ItemIndex As Integer
                Dim l_VectObject As Cls2010VectorialObject
                For ItemIndex = 1 To PPPSelectedObjectsClc.Count
                    l_VectObject = PPPSelectedObjectsClc(ItemIndex)
                    ResultScript = ResultScript & "PPPSelectedObjectsClc.(" & ItemIndex & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_VectObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    ' Each selected object is written with the same argument set as the active
                    ' object, so both parts of the script carry the same kind of data.
                    ResultScript = ResultScript & "PPPSelectedObjectsClc.(" & ItemIndex & ").GetVObjDataToString" & HistoryInfoStringValueSplitter & l_VectObject.GetVObjDataToString(False, False, True, MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True, False) & HistoryInfoStringItemSplitter
                Next
            End If
        Else
            ResultScript &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If
        Return ResultScript
    End Function


End Class
