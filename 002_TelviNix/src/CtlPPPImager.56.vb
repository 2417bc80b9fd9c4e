' Builds and replays the text scripts that this control pushes onto its history stack for undo and
' restore. Each Get...Script function writes a header from CreatePPPInfoStrHeader, then key/value
' pairs joined with HistoryInfoStringValueSplitter and ended with HistoryInfoStringItemSplitter.
' Each Restore... sub parses such a string back into a Collection with PharsePPP_INFO_STRING,
' finds the target objects on PPPImgActiveFrame by their key IDs, applies the stored data and
' re-renders their inner buffers. The restorers then either refresh the whole view or re-clone
' PicImgV_Image_Buffer and repaint only the union of the touched objects' screen rectangles. The
' keys a getter writes must match, spelling included, the keys its restorer reads.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Diagnostics.FileVersionInfo
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Web

Partial Public Class CtlPPPImager
    Inherits UserControl

#Region "Declaration of variable"


    'Active objecct of active frame

    'Selected object control group - old slow way - depreated

    'Const used to join sctipt commands / functions to histor stack command list

    'Occoure when user wants to retrn / restore from TOP of hystory stack to selected object
    Private Sub RestoreSelectedObjects_FULLDATA_RenderNEEDPropertiesFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        ' Filled ByRef by PharsePPP_INFO_STRING; each item is fetched by its field name and read
        ' through FieldValue.
        Dim L_TempPPPInfoHolder As Collection
        Dim TheObjectKeyID As String
        Dim TargetedObjectsCounted As Integer

        Dim i As Integer

        Dim J As Integer
        Dim l_RefreshRectReal As Rectangle
        ' The first object found seeds l_RefreshRectReal; every later object is merged into it
        ' with GetTotalRect, widened by AdditionalFrameBorderToRefresh.
        Dim RefreshRectialSet As Boolean = False


        ' Parses the script into named fields; the Item lookups below rely on the exact keys the
        ' writer produced.
        MdlMain.PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, L_TempPPPInfoHolder)

        TheObjectKeyID = L_TempPPPInfoHolder.Item("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        ' When this count is 0 the loop is skipped and only the active object is handled below.
        TargetedObjectsCounted = L_TempPPPInfoHolder.Item("PPPSelectedObjectsClc.Count").FieldValue

        Dim l_tmpVobj As Cls2010VectorialObject
        Dim l_tmpVobjKEYID As String

        If TargetedObjectsCounted > 0 Then
            For J = 1 To TargetedObjectsCounted
                l_tmpVobjKEYID = L_TempPPPInfoHolder.Item("PPPSelectedObjectsClc.(" & J & ").VobjInnerCollection_KeyID").FieldValue
                ' The object is found by its stored key ID, not by its position in the selection.
                l_tmpVobj = PPPImgActiveFrame.GetLayerRef(l_tmpVobjKEYID)

                If RefreshRectialSet = False Then
                    RefreshRectialSet = True
                    ' The screen rect is read before the stored data is applied, so it covers
                    ' where the object is drawn at this moment.
                    l_RefreshRectReal = l_tmpVobj.Get_bmScreenRect

                Else
                    l_RefreshRectReal = MdlMain.GetTotalRect(l_RefreshRectReal, l_tmpVobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' Replaces the object's data with the stored string, then re-renders so its inner
                ' buffers match the restored data before any repaint.
                l_tmpVobj.SetVObjDataFromString(L_TempPPPInfoHolder.Item("PPPSelectedObjectsClc.(" & J & ").GetVObjDataToString").FieldValue, False, False)
                l_tmpVobj.RenderObjectToInnerBuffers()

                l_tmpVobj = Nothing
            Next
        End If

        'Active Object
        For i = 1 To PPPImgActiveFrame.GetLayersCount

            ' Linear search over the layers for the stored active key; the first match is used and
            ' the loop exits after it.
            If PPPImgActiveFrame.GetLayerRef(i).VobjInnerCollection_KeyID = TheObjectKeyID Then
                Dim l_FinalResultObject As Cls2010VectorialObject
                ' The object is made active again even when its properties are not restored, so
                ' undo also brings back which object was active.
                l_FinalResultObject = Me.SetActiveObjectByIndex(i, False, True)

                If RefreshRectialSet = False Then
                    RefreshRectialSet = True
                    l_RefreshRectReal = PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect

                Else
                    l_RefreshRectReal = MdlMain.GetTotalRect(l_RefreshRectReal, PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If


                ' Only the exact text "Yes" restores the data; any other value leaves the object
                ' as it is, though it has already been made active and added to the refresh rect.
                If L_TempPPPInfoHolder.Item("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue <> "Yes" Then
                    Exit For

                End If


                l_FinalResultObject.SetVObjDataFromString(L_TempPPPInfoHolder.Item("PPPImgActiveFrame_ActiveObject.GetVObjDataToString").FieldValue, False, False)
                l_FinalResultObject.RenderObjectToInnerBuffers()


                l_FinalResultObject = Nothing

                Exit For
            End If
        Next

        L_TempPPPInfoHolder = Nothing



        If RefreshScreen = True Then

            ' In full-view refresh mode the whole view is redrawn and the partial repaint below is
            ' skipped.
            If l_HistoryFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
                Exit Sub
            End If

            ' Disposes the currently shown image before it is replaced, so its bitmap is released
            ' rather than left for the garbage collector.
            If Not PicImgV.Image Is Nothing Then
                PicImgV.Image.Dispose()
            End If

            PicImgV.Image = Nothing

            ' Shows a clone, so later drawing on the displayed image does not alter
            ' PicImgV_Image_Buffer.
            PicImgV.Image = PicImgV_Image_Buffer.Clone

            ' Limits the merged rect to the visible view and repaints only that part.
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_RefreshRectReal), False)
        End If

    End Sub

    'Occoure when user wants to undo ... return / restore to last - RETURN TO LAST HISTORY item STAK IF ANY 
    Private Function GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript() As String
        Dim l_Result As String = ""


        ' Every history script starts with this header, and its HistoryScriptType value names the
        ' kind of restore needed.
        l_Result = MdlMain.CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)

        l_Result = l_Result & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_EntireObjects_FULLDATA_RenderNEEDPropertiesScript" & HistoryInfoStringItemSplitter
        l_Result = l_Result & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        ' Board width, height and DPI are stored so the restore can resize the board before object
        ' data is applied.
        l_Result = l_Result & "ActiveFrameWi" & HistoryInfoStringValueSplitter & ActiveFrameWidthPx & HistoryInfoStringItemSplitter
        l_Result = l_Result & "ActiveFrameHe" & HistoryInfoStringValueSplitter & ActiveFrameHeightPx & HistoryInfoStringItemSplitter

        l_Result = l_Result & "DPI" & HistoryInfoStringValueSplitter & DPI & HistoryInfoStringItemSplitter

        ' Without a selected area, zeros are written so the restore always finds both center keys.
        If SelectedArea = True Then
            l_Result = l_Result & "PPPSelectedAreas_Group.xCenter" & HistoryInfoStringValueSplitter & PPPSelectedAreas_Group.xCenter & HistoryInfoStringItemSplitter
            l_Result = l_Result & "PPPSelectedAreas_Group.yCenter" & HistoryInfoStringValueSplitter & PPPSelectedAreas_Group.yCenter & HistoryInfoStringItemSplitter

        Else
            l_Result = l_Result & "PPPSelectedAreas_Group.xCenter" & HistoryInfoStringValueSplitter & 0 & HistoryInfoStringItemSplitter
            l_Result = l_Result & "PPPSelectedAreas_Group.yCenter" & HistoryInfoStringValueSplitter & 0 & HistoryInfoStringItemSplitter

        End If
        ' ImageObjectsCount is stored first; the restore loops from 1 to it and reads the
        ' per-object keys indexed by the same i.
        l_Result = l_Result & "ImageObjectsCount" & HistoryInfoStringValueSplitter & ImageObjectsCount & HistoryInfoStringItemSplitter

        Dim i As Integer
        Dim l_RefObj As Cls2010VectorialObject

        If ImageObjectsCount > 0 Then

            For i = 1 To ImageObjectsCount
                ' Objects are numbered from 1, and the same index is embedded in the key names,
                ' e.g. "ImageObject.(3).GetVObjDataToString".
                l_RefObj = GetLayerVObjRef(i)

                l_Result = l_Result & "ImageObject.(" & i & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_RefObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                ' Stores each object's full data with its bitmap buffers compressed as PNG, so the
                ' script can be large with many objects.
                l_Result = l_Result & "ImageObject.(" & i & ").GetVObjDataToString" & HistoryInfoStringValueSplitter & l_RefObj.GetVObjDataToString(False, False, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG) & HistoryInfoStringItemSplitter

            Next

        End If


        Return l_Result

    End Function

    'Occoure when user wants to undo ... return / restore to last - RETURN TO LAST HISTORY item STAK IF ANY 
    Private Sub RestoreEntireObjects_FULLDATA_RenderNEEDPropertiesScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        Dim L_TempPPPInfoHolder As Collection

        Dim i As Integer
        Dim TotalImageObjectsCount As Integer

        Dim l_RefreshRectReal As Rectangle
        Dim RefreshRectialSet As Boolean = False


        ' Parses a script made by GetEntireObjects_FULLDATA_RenderNEEDPropertiesScript.
        MdlMain.PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, L_TempPPPInfoHolder)

        ' The board is resized to the stored size before any object data is applied.
        PPPImgActiveFrame.AdjustBoardSize(L_TempPPPInfoHolder.Item("ActiveFrameWi").FieldValue, L_TempPPPInfoHolder.Item("ActiveFrameHe").FieldValue)

        ' DPI and the count arrive as text and are converted on assignment.
        DPI = L_TempPPPInfoHolder.Item("DPI").FieldValue
        TotalImageObjectsCount = L_TempPPPInfoHolder.Item("ImageObjectsCount").FieldValue


        Dim l_tmpVobj As Cls2010VectorialObject
        Dim l_tmpVobjKEYID As String


        If TotalImageObjectsCount > 0 Then
            For i = 1 To TotalImageObjectsCount
                l_tmpVobjKEYID = L_TempPPPInfoHolder.Item("ImageObject.(" & i & ").VobjInnerCollection_KeyID").FieldValue

                ' Each object is found by key ID, so every stored key must still name a layer on
                ' the active frame.
                l_tmpVobj = PPPImgActiveFrame.GetLayerRef(l_tmpVobjKEYID)

                If RefreshRectialSet = False Then
                    RefreshRectialSet = True
                    l_RefreshRectReal = l_tmpVobj.Get_bmScreenRect

                Else
                    l_RefreshRectReal = MdlMain.GetTotalRect(l_RefreshRectReal, l_tmpVobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If


                ' Applies the stored full data, then re-renders the inner buffers to match it.
                l_tmpVobj.SetVObjDataFromString(L_TempPPPInfoHolder.Item("ImageObject.(" & i & ").GetVObjDataToString").FieldValue, False, False)
                l_tmpVobj.RenderObjectToInnerBuffers()

                l_tmpVobj = Nothing

            Next

        End If

        ' The stored centers are applied only while a selected area exists.
        If SelectedArea = True Then
            Dim l_PPPSelectedAreas_GroupLastXCenter As Single
            Dim l_PPPSelectedAreas_GroupLastYCenter As Single

            l_PPPSelectedAreas_GroupLastXCenter = L_TempPPPInfoHolder.Item("PPPSelectedAreas_Group.xCenter").FieldValue
            l_PPPSelectedAreas_GroupLastYCenter = L_TempPPPInfoHolder.Item("PPPSelectedAreas_Group.yCenter").FieldValue

            ' Moves the group by the negated difference. Example: current xCenter 120, stored 100
            ' gives -(120-100) = -20, which brings the center back to 100.
            Call MoveSelectedAreaGroupCenterByXY(-(PPPSelectedAreas_Group.xCenter - l_PPPSelectedAreas_GroupLastXCenter), -(PPPSelectedAreas_Group.yCenter - l_PPPSelectedAreas_GroupLastYCenter))


        End If

        L_TempPPPInfoHolder = Nothing


        ' Group members are refreshed after every object has its restored data, so the groups see
        ' the final state.
        Call RefreshAllAciveFrameGroupsMembers()

        If RefreshScreen = True Then
            ' This restore always refits and redraws the whole control rather than repainting a
            ' partial rect.
            FitAndRefreshCtl()

            RefreshAllTexts()
        End If

    End Sub

    ''' <summary>
    ''' Returns True only for a visible object that does not need rasterizing first and whose screen
    ''' bounds overlap ScreenAreaRect. Only in that case is ObjAreaRect, passed ByRef, set to the
    ''' overlap in the object's own bitmap coordinates; otherwise the caller's value is left
    ''' untouched.
    ''' </summary>
    Private Function GetObjectBitmapAreaToSave_Rect(ByRef l_VObj As Cls2010VectorialObject, ByVal ScreenAreaRect As Rectangle, ByRef ObjAreaRect As Rectangle) As Boolean
        Dim ObjIsInArea As Boolean = False

        If l_VObj.ObjectNeedRasterizeBeforeRasterChange = False And _
            l_VObj.Visible = True Then

            ' Overlap test with inclusive edges: the two rectangles touching at a single edge
            ' still count as overlapping.
            If l_VObj.bmScreenLeft <= ScreenAreaRect.Right And _
               l_VObj.bmScreenRight >= ScreenAreaRect.Left And _
               l_VObj.bmScreenTop <= ScreenAreaRect.Bottom And _
               l_VObj.bmScreenBottom >= ScreenAreaRect.Top Then

                ObjAreaRect = New Rectangle(0, 0, 0, 0)

                ObjAreaRect.Width = ScreenAreaRect.Width
                ObjAreaRect.Height = ScreenAreaRect.Height

                ' Shifts the screen area into object coordinates by subtracting the object's
                ' screen origin and its TotalSurfaceSecurityBorder.
                ObjAreaRect.X = ScreenAreaRect.X - l_VObj.bmScreenLeft - l_VObj.TotalSurfaceSecurityBorder
                ObjAreaRect.Y = ScreenAreaRect.Y - l_VObj.bmScreenTop - l_VObj.TotalSurfaceSecurityBorder

                ' Clips the area to the object. Example: area X 50, width 100, bmScreenLeft 80,
                ' border 5 gives X -35, so width becomes 65 and X 0. If bmScreenWidth is 40, the
                ' next check cuts the width to 40.
                If ObjAreaRect.X < 0 Then
                    ObjAreaRect.Width = ObjAreaRect.Width - Abs(ObjAreaRect.X)
                    ObjAreaRect.X = 0
                End If
                If ObjAreaRect.X + ObjAreaRect.Width > l_VObj.bmScreenWidth Then
                    ObjAreaRect.Width = l_VObj.bmScreenWidth - ObjAreaRect.X
                End If

                ' Same clipping on the vertical axis, first against the top edge and then against
                ' bmScreenHeight.
                If ObjAreaRect.Y < 0 Then
                    ObjAreaRect.Height = ObjAreaRect.Height - Abs(ObjAreaRect.Y)
                    ObjAreaRect.Y = 0
                End If
                If ObjAreaRect.Y + ObjAreaRect.Height > l_VObj.bmScreenHeight Then
                    ObjAreaRect.Height = l_VObj.bmScreenHeight - ObjAreaRect.Y
                End If

                ObjIsInArea = True

            End If

        End If

        Return ObjIsInArea

    End Function

    'Occoure when user wants to DRAW  new object with DRAFT current selected object settings 
    Private Function GetSelectedObjectsRasterizedScreenAreaScript(ByVal ScreenAreaRect As Rectangle, _
                                                                  Optional ByVal GetONLYActiveSelectedObject As Boolean = False, Optional ByVal SavePicArea As Boolean = True, Optional ByVal SaveMaskArea As Boolean = True) As String

        Dim l_Result As String = ""


        ' Builds the script that RestoreSelectedObjectsRasterizedScreenAreaStyleFromHistoryScript
        ' reads back.
        l_Result = MdlMain.CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)

        l_Result = l_Result & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsFillStyleProperties" & HistoryInfoStringItemSplitter

        l_Result = l_Result & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        Dim i As Integer
        Dim l_RefObj As Cls2010VectorialObject
        Dim l_ObjAreaRect As Rectangle

        'Immage object store first becouse counter compare used as test on affter if
        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject = True Then
            ' The active object's areas are stored only when nothing is selected or only the
            ' active object is requested; the restore reads "Yes" here to decide whether to apply
            ' them.
            l_Result = l_Result & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter

            ' The stored pixel areas cover only the part of the object inside ScreenAreaRect, as
            ' clipped by GetObjectBitmapAreaToSave_Rect.
            If GetObjectBitmapAreaToSave_Rect(PPPImgActiveFrame_ActiveObject, ScreenAreaRect, l_ObjAreaRect) = True Then

                If SavePicArea = True Then
                    l_Result = l_Result & "PPPImgActiveFrame_ActiveObject.FillStyle_Area" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FillStyle.GetCustomImageAreaStringData(l_ObjAreaRect) & HistoryInfoStringItemSplitter
                Else
                    ' An empty value is still written so that the key always exists for the
                    ' restore lookup.
                    l_Result = l_Result & "PPPImgActiveFrame_ActiveObject.FillStyle_Area" & HistoryInfoStringValueSplitter & "" & HistoryInfoStringItemSplitter

                End If

                ' The mask area is stored only when requested and when the object has a mask
                ' style.
                If SaveMaskArea = True And Not PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle Is Nothing Then
                    l_Result = l_Result & "PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle_Area" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle.GetCustomImageAreaStringData(l_ObjAreaRect) & HistoryInfoStringItemSplitter
                Else
                    l_Result = l_Result & "PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle_Area" & HistoryInfoStringValueSplitter & "" & HistoryInfoStringItemSplitter

                End If
            Else
                ' The object lies outside the area, so both keys are written empty.
                l_Result = l_Result & "PPPImgActiveFrame_ActiveObject.FillStyle_Area" & HistoryInfoStringValueSplitter & "" & HistoryInfoStringItemSplitter

                l_Result = l_Result & "PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle_Area" & HistoryInfoStringValueSplitter & "" & HistoryInfoStringItemSplitter

            End If
        Else
            ' "No" makes the restore only re-activate the object and skip its areas.
            l_Result = l_Result & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If


        ' Parsed as (PPPSelectedObjectsClc Is Nothing) = False, that is, the collection exists.
        If PPPSelectedObjectsClc Is Nothing = False And GetONLYActiveSelectedObject = False Then
            l_Result = l_Result & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter

            If PPPSelectedObjectsClc.Count > 0 Then

                For i = 1 To PPPSelectedObjectsClc.Count
                    ' The collection is 1-based, and i is written into each key so the restore
                    ' pairs the entries by the same index.
                    l_RefObj = PPPSelectedObjectsClc.Item(i)

                    l_Result = l_Result & "PPPSelectedObjectsClc.(" & i & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_RefObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    ' Every selected object always gets both area keys, filled or empty, depending
                    ' on overlap and the Save flags.
                    If GetObjectBitmapAreaToSave_Rect(l_RefObj, ScreenAreaRect, l_ObjAreaRect) = True Then
                        If SavePicArea = True Then
                            l_Result = l_Result & "PPPSelectedObjectsClc.(" & i & ").FillStyle_Area" & HistoryInfoStringValueSplitter & l_RefObj.FillStyle.GetCustomImageAreaStringData(l_ObjAreaRect) & HistoryInfoStringItemSplitter
                        Else
                            l_Result = l_Result & "PPPSelectedObjectsClc.(" & i & ").FillStyle_Area" & HistoryInfoStringValueSplitter & "" & HistoryInfoStringItemSplitter
                        End If

                        If SaveMaskArea = True And Not l_RefObj.VectBitmapMaskStyle Is Nothing Then
                            l_Result = l_Result & "PPPSelectedObjectsClc.(" & i & ").VectBitmapMaskStyle_Area" & HistoryInfoStringValueSplitter & l_RefObj.VectBitmapMaskStyle.GetCustomImageAreaStringData(l_ObjAreaRect) & HistoryInfoStringItemSplitter
                        Else
                            l_Result = l_Result & "PPPSelectedObjectsClc.(" & i & ").VectBitmapMaskStyle_Area" & HistoryInfoStringValueSplitter & "" & HistoryInfoStringItemSplitter
                        End If

                    Else
                        l_Result = l_Result & "PPPSelectedObjectsClc.(" & i & ").FillStyle_Area" & HistoryInfoStringValueSplitter & "" & HistoryInfoStringItemSplitter
                        l_Result = l_Result & "PPPSelectedObjectsClc.(" & i & ").VectBitmapMaskStyle_Area" & HistoryInfoStringValueSplitter & "" & HistoryInfoStringItemSplitter

                    End If

                Next
            End If

        Else
            ' A count of 0 makes the restore skip the selected-objects loop.
            l_Result = l_Result & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & 0 & HistoryInfoStringItemSplitter

        End If


        Return l_Result

    End Function

    'Occoure when user wants to DRAW  new object with DRAFT current selected object settings 
    Private Sub RestoreSelectedObjectsRasterizedScreenAreaStyleFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional ByVal RefreshScreen As Boolean = True)
        Dim L_TempPPPInfoHolder As Collection
        Dim TheObjectKeyID As String
        Dim TargetedObjectsCounted As Integer

        Dim i As Integer

        Dim J As Integer
        Dim l_RefreshRectReal As Rectangle
        Dim RefreshRectialSet As Boolean = False


        ' Parses a script made by GetSelectedObjectsRasterizedScreenAreaScript.
        MdlMain.PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, L_TempPPPInfoHolder)

        TheObjectKeyID = L_TempPPPInfoHolder.Item("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue
        TargetedObjectsCounted = L_TempPPPInfoHolder.Item("PPPSelectedObjectsClc.Count").FieldValue

        Dim l_tmpVobj As Cls2010VectorialObject
        Dim l_tmpVobjKEYID As String

        If TargetedObjectsCounted > 0 Then
            For J = 1 To TargetedObjectsCounted
                l_tmpVobjKEYID = L_TempPPPInfoHolder.Item("PPPSelectedObjectsClc.(" & J & ").VobjInnerCollection_KeyID").FieldValue
                ' Each object is found by key ID; the refresh rect is taken from its current
                ' screen position before restoring.
                l_tmpVobj = PPPImgActiveFrame.GetLayerRef(l_tmpVobjKEYID)

                If RefreshRectialSet = False Then
                    RefreshRectialSet = True
                    l_RefreshRectReal = l_tmpVobj.Get_bmScreenRect

                Else
                    l_RefreshRectReal = MdlMain.GetTotalRect(l_RefreshRectReal, l_tmpVobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' Writes the stored fill-style pixel area back into the object.
                l_tmpVobj.FillStyle.SetCustomImageAreaFromStringData(L_TempPPPInfoHolder.Item("PPPSelectedObjectsClc.(" & J & ").FillStyle_Area").FieldValue)
                ' The mask area is applied only if the object has a mask style now; otherwise the
                ' stored value is ignored.
                If Not l_tmpVobj.VectBitmapMaskStyle Is Nothing Then l_tmpVobj.VectBitmapMaskStyle.SetCustomImageAreaFromStringData(L_TempPPPInfoHolder.Item("PPPSelectedObjectsClc.(" & J & ").VectBitmapMaskStyle_Area").FieldValue)

                ' Re-renders so the restored pixel areas reach the object's inner buffers before
                ' the repaint.
                l_tmpVobj.RenderObjectToInnerBuffers()

                l_tmpVobj = Nothing
            Next
        End If

        'Active Object
        For i = 1 To PPPImgActiveFrame.GetLayersCount

            If PPPImgActiveFrame.GetLayerRef(i).VobjInnerCollection_KeyID = TheObjectKeyID Then
                Dim l_FinalResultObject As Cls2010VectorialObject
                ' Re-activates the stored active object whether or not its areas are restored
                ' below.
                l_FinalResultObject = Me.SetActiveObjectByIndex(i, False, True)

                If RefreshRectialSet = False Then
                    RefreshRectialSet = True
                    l_RefreshRectReal = PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect

                Else
                    l_RefreshRectReal = MdlMain.GetTotalRect(l_RefreshRectReal, PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If


                ' Only "Yes" lets the active object's fill and mask areas be applied.
                If L_TempPPPInfoHolder.Item("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue <> "Yes" Then
                    Exit For

                End If


                ' Applies the stored fill area, then the mask area if a mask style exists, then
                ' re-renders.
                l_FinalResultObject.FillStyle.SetCustomImageAreaFromStringData(L_TempPPPInfoHolder.Item("PPPImgActiveFrame_ActiveObject.FillStyle_Area").FieldValue)
                If Not l_FinalResultObject.VectBitmapMaskStyle Is Nothing Then l_FinalResultObject.VectBitmapMaskStyle.SetCustomImageAreaFromStringData(L_TempPPPInfoHolder.Item("PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle_Area").FieldValue)


                l_FinalResultObject.RenderObjectToInnerBuffers()


                l_FinalResultObject = Nothing

                Exit For
            End If
        Next

        L_TempPPPInfoHolder = Nothing



        If RefreshScreen = True Then

            ' Full-view mode redraws everything and returns; otherwise the displayed image is
            ' replaced by a clone of the buffer and only the merged rect, limited to the view, is
            ' repainted.
            If l_HistoryFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
                Exit Sub
            End If

            If Not PicImgV.Image Is Nothing Then
                PicImgV.Image.Dispose()
            End If

            PicImgV.Image = Nothing

            PicImgV.Image = PicImgV_Image_Buffer.Clone

            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_RefreshRectReal))
        End If

    End Sub

    Private Function GetAdjustBoardSizeAndResulotionScript(Optional ByVal IncludeFullBGLayerData As Boolean = False) As String
        Dim l_Result As String = ""

        ' Records the board size, DPI, each layer's key and center, and every group's data, with
        ' the full data of layer 1 added on request.
        l_Result = MdlMain.CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)

        ' The HistoryScriptType tag written here is
        ' "SCRIPT_SelectedObjectsNoRenderNeedProperties".
        l_Result = l_Result & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter

        l_Result = l_Result & "ActiveFrameWi" & HistoryInfoStringValueSplitter & ActiveFrameWidthPx & HistoryInfoStringItemSplitter
        l_Result = l_Result & "ActiveFrameHe" & HistoryInfoStringValueSplitter & ActiveFrameHeightPx & HistoryInfoStringItemSplitter

        l_Result = l_Result & "DPI" & HistoryInfoStringValueSplitter & DPI & HistoryInfoStringItemSplitter


        ' The layer count is stored before the per-layer keys, which are numbered 1 to that count
        ' in the same order as GetLayerRef(i).
        l_Result = l_Result & "PPPImageObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPImgActiveFrame.GetLayersCount & HistoryInfoStringItemSplitter

        Dim i As Integer
        Dim l_RefObj As Cls2010VectorialObject
        Dim l_PPPImgActiveFrameGroupRef As ClsGroupVObj

        For i = 1 To PPPImgActiveFrame.GetLayersCount
            l_RefObj = PPPImgActiveFrame.GetLayerRef(i)

            l_Result = l_Result & "PPPImageObjectsClc.(" & i & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_RefObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

            ' Only the centers are stored per layer, not their full data.
            l_Result = l_Result & "PPPImageObjectsClc.(" & i & ").xCenter" & HistoryInfoStringValueSplitter & l_RefObj.xCenter & HistoryInfoStringItemSplitter
            l_Result = l_Result & "PPPImageObjectsClc.(" & i & ").yCenter" & HistoryInfoStringValueSplitter & l_RefObj.yCenter & HistoryInfoStringItemSplitter
        Next

        ' Groups are stored by index, each with its key ID and the string from
        ' GetGroupDataToString.
        l_Result = l_Result & "Groups.Count" & HistoryInfoStringValueSplitter & PPPImgActiveFrame.GetGroupssCount & HistoryInfoStringItemSplitter

        For i = 1 To PPPImgActiveFrame.GetGroupssCount
            l_PPPImgActiveFrameGroupRef = PPPImgActiveFrame.GetGroupRefByIndex(i)

            l_Result = l_Result & "Group.(" & i & ").GroupInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_PPPImgActiveFrameGroupRef.GroupInnerCollection_KeyID & HistoryInfoStringItemSplitter
            l_Result = l_Result & "Group.(" & i & ").DataInfoStr" & HistoryInfoStringValueSplitter & l_PPPImgActiveFrameGroupRef.GetGroupDataToString() & HistoryInfoStringItemSplitter
            l_PPPImgActiveFrameGroupRef = Nothing
        Next


        ' The "Yes"/"No" flag is always written, so a reader can tell whether FullBGLayerDataStr
        ' is present.
        If IncludeFullBGLayerData = True Then
            l_Result = l_Result & "IncludeFullBGLayerData" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter

            ' The layer at index 1 is the one saved under FullBGLayerDataStr, with buffers
            ' included and compressed as PNG.
            l_RefObj = PPPImgActiveFrame.GetLayerRef(1)
            l_Result = l_Result & "FullBGLayerDataStr" & HistoryInfoStringValueSplitter & l_RefObj.GetVObjDataToString(IncludeBufferData:=True, VObjBitmapBuffersCompresstionFormat:=PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG) & HistoryInfoStringItemSplitter

        Else
            l_Result = l_Result & "IncludeFullBGLayerData" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter

        End If
        Return l_Result

    End Function

#End Region

End Class
