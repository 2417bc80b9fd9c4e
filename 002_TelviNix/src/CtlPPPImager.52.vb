' Captures the active frame's layer and group state as flat key/value history strings and applies
' such strings back onto the existing objects, in three pairs of capture and restore methods. Each
' capture method starts from MdlMain.CreatePPPInfoStrHeader and appends "name" +
' HistoryInfoStringValueSplitter + value + HistoryInfoStringItemSplitter entries, and the matching
' restore method parses them with MdlMain.PharsePPP_INFO_STRING into a Collection keyed by those
' names. Per-object entries carry a 1-based index in the name, such as
' "PPPImageObjectsClc.(3).Width", but restore locates each object by its stored key ID, not by
' that index. Restore methods only change objects that already exist; they create and remove
' nothing. The layer pairs redraw through FitAndRefreshCtl, while the effects pair can redraw only
' the affected screen area.
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "REDO /UNDO HISTORY DATA ACTIONS  "
    ''' <summary>
    ''' Builds the snapshot of every layer's geometry, outline, curve-point and alpha-mask
    ''' properties plus every group's data, so that applying it later needs the layers re-rendered;
    ''' the optional flag is not read here.
    ''' </summary>
    Private Function GetEntireImageObjectsRenderNEEDPropertiesScript(Optional ByVal GetONLYActiveSelectedObject_Script As Boolean = False) As String
        Dim l_Script As String = ""
        '###################################################
        '###################################################
        '###################################################
        l_Script = MdlMain.CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        ' The type tag written here is the same text that
        ' GetEntireImageObjectsNoRenderNeedPropertiesScript writes, so the tag alone does not tell
        ' these two scripts apart.
        l_Script &= "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter
        '===================================================
        l_Script &= "ActiveFrameWi" & HistoryInfoStringValueSplitter & ActiveFrameWidthPx & HistoryInfoStringItemSplitter
        l_Script &= "ActiveFrameHe" & HistoryInfoStringValueSplitter & ActiveFrameHeightPx & HistoryInfoStringItemSplitter
        l_Script &= "DPI" & HistoryInfoStringValueSplitter & DPI & HistoryInfoStringItemSplitter

        ' The count is written before the indexed entries because restore reads it to know how
        ' many "PPPImageObjectsClc.(i)" names to look up; a count of 0 gives a script with no
        ' layer entries.
        l_Script &= "PPPImageObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPImgActiveFrame.GetLayersCount & HistoryInfoStringItemSplitter
        Dim i As Integer
        Dim l_VectObj As Cls2010VectorialObject
        Dim l_GroupVObj As ClsGroupVObj
        For i = 1 To PPPImgActiveFrame.GetLayersCount
            l_VectObj = PPPImgActiveFrame.GetLayerRef(i)
            ' The key ID is what restore uses to find the layer again, so entries still reach the
            ' right object if layer order has changed since the capture.
            l_Script &= "PPPImageObjectsClc.(" & i & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_VectObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
            l_Script &= "PPPImageObjectsClc.(" & i & ").Width" & HistoryInfoStringValueSplitter & l_VectObj.Width & HistoryInfoStringItemSplitter
            l_Script &= "PPPImageObjectsClc.(" & i & ").Height" & HistoryInfoStringValueSplitter & l_VectObj.Height & HistoryInfoStringItemSplitter
            l_Script &= "PPPImageObjectsClc.(" & i & ").xCenter" & HistoryInfoStringValueSplitter & l_VectObj.xCenter & HistoryInfoStringItemSplitter
            l_Script &= "PPPImageObjectsClc.(" & i & ").yCenter" & HistoryInfoStringValueSplitter & l_VectObj.yCenter & HistoryInfoStringItemSplitter
            l_Script &= "PPPImageObjectsClc.(" & i & ").Angle" & HistoryInfoStringValueSplitter & l_VectObj.Angle & HistoryInfoStringItemSplitter
            ' Clipping data is nested as its own string through GetClassDataToString and is read
            ' back with the matching SetClassDataFromString.
            l_Script &= "PPPImageObjectsClc.(" & i & ").BorderClipings" & HistoryInfoStringValueSplitter & l_VectObj.BorderClipings.GetClassDataToString & HistoryInfoStringItemSplitter
            l_Script &= "PPPImageObjectsClc.(" & i & ").CurveObjPointsString" & HistoryInfoStringValueSplitter & l_VectObj.CurveObjPointsString & HistoryInfoStringItemSplitter
            l_Script &= "PPPImageObjectsClc.(" & i & ").LineW" & HistoryInfoStringValueSplitter & l_VectObj.LineW & HistoryInfoStringItemSplitter
            l_Script &= "PPPImageObjectsClc.(" & i & ").ShapeOutlineW" & HistoryInfoStringValueSplitter & l_VectObj.ShapeOutlineW & HistoryInfoStringItemSplitter
            ' Boolean.ToString writes "True" or "False", which the restore side assigns back to
            ' the Boolean property through implicit conversion.
            l_Script &= "PPPImageObjectsClc.(" & i & ").ObjectAlphaMaskEnabled" & HistoryInfoStringValueSplitter & l_VectObj.ObjectAlphaMaskEnabled.ToString & HistoryInfoStringItemSplitter


        Next
        ' Each group is stored as its key plus one data string from GetGroupDataToString, restored
        ' later with SetClassDataFromString.
        l_Script &= "Groups.Count" & HistoryInfoStringValueSplitter & PPPImgActiveFrame.GetGroupssCount & HistoryInfoStringItemSplitter
        For i = 1 To PPPImgActiveFrame.GetGroupssCount
            l_GroupVObj = PPPImgActiveFrame.GetGroupRefByIndex(i)
            l_Script &= "Group.(" & i & ").GroupInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_GroupVObj.GroupInnerCollection_KeyID & HistoryInfoStringItemSplitter
            l_Script &= "Group.(" & i & ").DataInfoStr" & HistoryInfoStringValueSplitter & l_GroupVObj.GetGroupDataToString & HistoryInfoStringItemSplitter
            l_GroupVObj = Nothing

        Next

        GetEntireImageObjectsRenderNEEDPropertiesScript = l_Script
    End Function
    ''' <summary>
    ''' Applies a script from GetEntireImageObjectsRenderNEEDPropertiesScript: resizes the board,
    ''' sets DPI, writes each stored layer's properties back and re-renders it, then restores group
    ''' data.
    ''' </summary>
    Private Sub RestoreEntireImageObjectsRenderNEEDPropertiesFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String,
                                                                               Optional ByVal RefreshScreen As Boolean = True)
        Dim l_HistoryVarsClc As Collection
        Dim i As Integer


        Dim l_TotalRefreshRect As Rectangle
        Dim l_IsFirstRect As Boolean = False
        ' Parsing fills l_HistoryVarsClc with items keyed by entry name; every later Item lookup
        ' throws if its name is absent, so the script must come from the matching capture method.
        Call MdlMain.PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_HistoryVarsClc)
        Dim l_LayersCountChange As Integer = l_HistoryVarsClc.Item("PPPImageObjectsClc.Count").FieldValue
        Dim j As Integer

        ' The board is resized first so the restored object positions and sizes are applied
        ' against the captured frame dimensions.
        Call PPPImgActiveFrame.AdjustBoardSize(l_HistoryVarsClc.Item("ActiveFrameWi").FieldValue, l_HistoryVarsClc.Item("ActiveFrameHe").FieldValue, 0, 0)
        '###############################



        DPI = l_HistoryVarsClc.Item("DPI").FieldValue


        If l_LayersCountChange > 0 Then
            Dim l_VectObj_Key As String
            Dim l_VectObj As Cls2010VectorialObject
            For i = 1 To l_LayersCountChange
                ' For i = 2, the name "PPPImageObjectsClc.(2).VobjInnerCollection_KeyID" yields
                ' the stored key, and GetLayerRef is then called with that key string rather than
                ' with the index.
                l_VectObj_Key = l_HistoryVarsClc.Item("PPPImageObjectsClc.(" & i & ").VobjInnerCollection_KeyID").FieldValue
                l_VectObj = PPPImgActiveFrame.GetLayerRef(l_VectObj_Key)
                ' The screen rectangle is read before the properties change, so the accumulated
                ' area covers where each object was; the first object seeds it and later ones are
                ' merged with GetTotalRect.
                If l_IsFirstRect = False Then
                    l_IsFirstRect = True
                    l_TotalRefreshRect = l_VectObj.Get_bmScreenRect
                Else
                    l_TotalRefreshRect = MdlMain.GetTotalRect(l_TotalRefreshRect, l_VectObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' Size, centre and angle are all set before rendering, so the single render below
                ' sees the complete restored geometry.
                l_VectObj.Width = l_HistoryVarsClc.Item("PPPImageObjectsClc.(" & i & ").Width").FieldValue
                l_VectObj.Height = l_HistoryVarsClc.Item("PPPImageObjectsClc.(" & i & ").Height").FieldValue
                l_VectObj.xCenter = l_HistoryVarsClc.Item("PPPImageObjectsClc.(" & i & ").xCenter").FieldValue
                l_VectObj.yCenter = l_HistoryVarsClc.Item("PPPImageObjectsClc.(" & i & ").yCenter").FieldValue
                l_VectObj.Angle = l_HistoryVarsClc.Item("PPPImageObjectsClc.(" & i & ").Angle").FieldValue
                l_VectObj.BorderClipings.SetClassDataFromString(l_HistoryVarsClc.Item("PPPImageObjectsClc.(" & i & ").BorderClipings").FieldValue)

                l_VectObj.CurveObjPointsString = l_HistoryVarsClc.Item("PPPImageObjectsClc.(" & i & ").CurveObjPointsString").FieldValue
                l_VectObj.LineW = l_HistoryVarsClc.Item("PPPImageObjectsClc.(" & i & ").LineW").FieldValue
                l_VectObj.ShapeOutlineW = l_HistoryVarsClc.Item("PPPImageObjectsClc.(" & i & ").ShapeOutlineW").FieldValue
                l_VectObj.ObjectAlphaMaskEnabled = l_HistoryVarsClc.Item("PPPImageObjectsClc.(" & i & ").ObjectAlphaMaskEnabled").FieldValue

                ' Width, height, angle, clipping, curve points and line widths change the drawn
                ' pixels, so the object's inner buffers are rebuilt here in the selected-active
                ' state.
                l_VectObj.RenderObjectToInnerBuffers(VObj_RenderState.SELECTED_ACTIVE, True, Nothing, False, False, False)
                l_VectObj = Nothing
            Next
        End If


        Dim l_GroupsCountChange As Long = l_HistoryVarsClc.Item("Groups.Count").FieldValue
        If l_GroupsCountChange > 0 Then

            For j = 1 To l_GroupsCountChange
                Dim l_GroupVObj As ClsGroupVObj
                Dim l_GroupVObj_Key As String = l_HistoryVarsClc.Item("Group.(" & j & ").GroupInnerCollection_KeyID").FieldValue
                ' A group whose key no longer exists is skipped by the Nothing check instead of
                ' failing the whole restore.
                l_GroupVObj = PPPImgActiveFrame.GetGroupRef(l_GroupVObj_Key)
                If Not l_GroupVObj Is Nothing Then


                    l_GroupVObj.SetClassDataFromString(l_HistoryVarsClc.Item("Group.(" & j & ").DataInfoStr").FieldValue, True, True)
                End If
                l_GroupVObj = Nothing

            Next

        End If

        '###############################


        l_HistoryVarsClc = Nothing
        ' With RefreshScreen False, the data is restored but the view and texts are left as they
        ' were, for callers that redraw afterwards.
        If RefreshScreen = True Then
            Call FitAndRefreshCtl(-1, -1, True)
            Call RefreshAllTexts()
        End If


    End Sub
    ''' <summary>
    ''' Same layout as the render-need capture above, but per layer it stores only the key and
    ''' centre point, besides frame size, DPI and all group data.
    ''' </summary>
    Private Function GetEntireImageObjectsNoRenderNeedPropertiesScript(Optional ByVal GetONLYActiveSelectedObject_Script As Boolean = False) As String
        Dim l_Script As String = ""
        '###################################################
        '###################################################
        '###################################################
        l_Script = MdlMain.CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        l_Script &= "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter
        '===================================================
        l_Script &= "ActiveFrameWi" & HistoryInfoStringValueSplitter & ActiveFrameWidthPx & HistoryInfoStringItemSplitter
        l_Script &= "ActiveFrameHe" & HistoryInfoStringValueSplitter & ActiveFrameHeightPx & HistoryInfoStringItemSplitter
        l_Script &= "DPI" & HistoryInfoStringValueSplitter & DPI & HistoryInfoStringItemSplitter

        l_Script &= "PPPImageObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPImgActiveFrame.GetLayersCount & HistoryInfoStringItemSplitter
        Dim i As Integer
        Dim l_VectObj As Cls2010VectorialObject
        Dim l_GroupVObj As ClsGroupVObj
        For i = 1 To PPPImgActiveFrame.GetLayersCount
            l_VectObj = PPPImgActiveFrame.GetLayerRef(i)
            l_Script &= "PPPImageObjectsClc.(" & i & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_VectObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
            ' Only the centre is captured because a move changes placement, not the object's
            ' rendered content.
            l_Script &= "PPPImageObjectsClc.(" & i & ").xCenter" & HistoryInfoStringValueSplitter & l_VectObj.xCenter & HistoryInfoStringItemSplitter
            l_Script &= "PPPImageObjectsClc.(" & i & ").yCenter" & HistoryInfoStringValueSplitter & l_VectObj.yCenter & HistoryInfoStringItemSplitter
        Next
        l_Script &= "Groups.Count" & HistoryInfoStringValueSplitter & PPPImgActiveFrame.GetGroupssCount & HistoryInfoStringItemSplitter
        For i = 1 To PPPImgActiveFrame.GetGroupssCount
            l_GroupVObj = PPPImgActiveFrame.GetGroupRefByIndex(i)
            l_Script &= "Group.(" & i & ").GroupInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_GroupVObj.GroupInnerCollection_KeyID & HistoryInfoStringItemSplitter
            l_Script &= "Group.(" & i & ").DataInfoStr" & HistoryInfoStringValueSplitter & l_GroupVObj.GetGroupDataToString & HistoryInfoStringItemSplitter
            l_GroupVObj = Nothing

        Next

        GetEntireImageObjectsNoRenderNeedPropertiesScript = l_Script
    End Function
    ''' <summary>
    ''' Applies a script from GetEntireImageObjectsNoRenderNeedPropertiesScript; it also reads the
    ''' frame size, DPI and group entries, so a script of the other layer kind is accepted here as
    ''' well.
    ''' </summary>
    Private Sub RestoreEntireImageObjectsNoRenderNeedPropertiesFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String,
                                                                                 Optional ByVal RefreshScreen As Boolean = True)
        Dim l_HistoryVarsClc As Collection
        Dim i As Integer


        Dim l_TotalRefreshRect As Rectangle
        Dim l_IsFirstRect As Boolean = False
        Call MdlMain.PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_HistoryVarsClc)
        Dim l_LayersCountChange As Integer = l_HistoryVarsClc.Item("PPPImageObjectsClc.Count").FieldValue
        Dim j As Integer

        Call PPPImgActiveFrame.AdjustBoardSize(l_HistoryVarsClc.Item("ActiveFrameWi").FieldValue, l_HistoryVarsClc.Item("ActiveFrameHe").FieldValue, 0, 0)
        '###############################


        DPI = l_HistoryVarsClc.Item("DPI").FieldValue


        If l_LayersCountChange > 0 Then
            Dim l_VectObj_Key As String
            Dim l_VectObj As Cls2010VectorialObject
            For i = 1 To l_LayersCountChange
                l_VectObj_Key = l_HistoryVarsClc.Item("PPPImageObjectsClc.(" & i & ").VobjInnerCollection_KeyID").FieldValue
                l_VectObj = PPPImgActiveFrame.GetLayerRef(l_VectObj_Key)
                If l_IsFirstRect = False Then
                    l_IsFirstRect = True
                    l_TotalRefreshRect = l_VectObj.Get_bmScreenRect
                Else
                    l_TotalRefreshRect = MdlMain.GetTotalRect(l_TotalRefreshRect, l_VectObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' Only the position is restored, with no RenderObjectToInnerBuffers call, unlike
                ' the render-need variant; the view update comes from FitAndRefreshCtl below.
                l_VectObj.xCenter = l_HistoryVarsClc.Item("PPPImageObjectsClc.(" & i & ").xCenter").FieldValue
                l_VectObj.yCenter = l_HistoryVarsClc.Item("PPPImageObjectsClc.(" & i & ").yCenter").FieldValue
                l_VectObj = Nothing
            Next
        End If


        Dim l_GroupsCountChange As Long = l_HistoryVarsClc.Item("Groups.Count").FieldValue
        If l_GroupsCountChange > 0 Then

            For j = 1 To l_GroupsCountChange
                Dim l_GroupVObj As ClsGroupVObj
                Dim l_GroupVObj_Key As String = l_HistoryVarsClc.Item("Group.(" & j & ").GroupInnerCollection_KeyID").FieldValue
                l_GroupVObj = PPPImgActiveFrame.GetGroupRef(l_GroupVObj_Key)
                If Not l_GroupVObj Is Nothing Then
                    l_GroupVObj.SetClassDataFromString(l_HistoryVarsClc.Item("Group.(" & j & ").DataInfoStr").FieldValue, True, True)
                End If
                l_GroupVObj = Nothing

            Next

        End If

        '###############################


        l_HistoryVarsClc = Nothing
        If RefreshScreen = True Then
            Call FitAndRefreshCtl(-1, -1, True)
            Call RefreshAllTexts()
        End If


    End Sub
    ''' <summary>
    ''' Captures vectorial effects for the current selection, plus the active object's key and, in
    ''' some cases, its own effects.
    ''' </summary>
    Public Function GetSelectedObjectsVectorialEffectsPropertiesScript(Optional ByVal GetONLYActiveSelectedObject_Script As Boolean = False) As String
        Dim l_Script As String = ""
        '###################################################
        '###################################################
        '###################################################
        l_Script = MdlMain.CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        l_Script &= "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsVectorialEffectsProperties" & HistoryInfoStringItemSplitter
        '===================================================
        l_Script &= "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        ' Example: with no selection, or with GetONLYActiveSelectedObject_Script True,
        ' RestoreProperties is "Yes" and the active object's effects are stored; with two selected
        ' objects and the flag False it is "No" and only the selected entries carry effects. Or
        ' evaluates both operands.
        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject_Script = True Then
            l_Script &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter
            l_Script &= "PPPImgActiveFrame_ActiveObject.VObjEffects" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VObjEffects.GetVObjEffectsDataToString(True, False) & HistoryInfoStringItemSplitter
        Else
            l_Script &= "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If

        ' A Nothing selection collection is written as a count of "0", so restore always finds the
        ' count entry.
        If IsNothing(PPPSelectedObjectsClc) = False Then
            l_Script &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter
            If PPPSelectedObjectsClc.Count > 0 Then
                Dim i As Integer
                Dim l_VectObj As Cls2010VectorialObject
                For i = 1 To PPPSelectedObjectsClc.Count
                    l_VectObj = PPPSelectedObjectsClc.Item(i)
                    l_Script &= "PPPSelectedObjectsClc.(" & i & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & l_VectObj.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    l_Script &= "PPPSelectedObjectsClc.(" & i & ").VObjEffects" & HistoryInfoStringValueSplitter & l_VectObj.VObjEffects.GetVObjEffectsDataToString(True, False) & HistoryInfoStringItemSplitter

                Next
            End If
        Else
            l_Script &= "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If
        GetSelectedObjectsVectorialEffectsPropertiesScript = l_Script
    End Function
    ''' <summary>
    ''' Restores effects on each stored selected object, makes the stored active object active
    ''' again, optionally restores its own effects, then redraws either the full view or only the
    ''' affected area.
    ''' </summary>
    Public Sub RestoreSelectedObjectsVectorialEffectsPropertiesFromHistoryScript(ByVal l_SelectedObjectsNoRenderNeedPropertiesScript As String,
                                                                                 Optional ByVal RefreshScreen As Boolean = True)
        Dim l_HistoryVarsClc As Collection


        Call MdlMain.PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_HistoryVarsClc)

        Dim l_ActiveObjKey As String
        Dim l_SelectedObjectsCount As Integer
        Dim i As Integer
        Dim j As Integer
        ' The active key is always present because the capture side writes it unconditionally.
        l_ActiveObjKey = l_HistoryVarsClc.Item("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue

        Dim l_TotalRefreshRect As Rectangle
        Dim l_IsFirstRect As Boolean = False

        l_SelectedObjectsCount = l_HistoryVarsClc.Item("PPPSelectedObjectsClc.Count").FieldValue
        If l_SelectedObjectsCount > 0 Then
            Dim l_VectObj_Key As String
            Dim l_VectObj As Cls2010VectorialObject

            ' Each selected object is found by key, its old screen rectangle is merged into the
            ' refresh area, and then its effects are replaced and its buffers re-rendered.
            For i = 1 To l_SelectedObjectsCount

                l_VectObj_Key = l_HistoryVarsClc.Item("PPPSelectedObjectsClc.(" & i & ").VobjInnerCollection_KeyID").FieldValue
                l_VectObj = PPPImgActiveFrame.GetLayerRef(l_VectObj_Key)
                If l_IsFirstRect = False Then
                    l_IsFirstRect = True
                    l_TotalRefreshRect = l_VectObj.Get_bmScreenRect
                Else
                    l_TotalRefreshRect = MdlMain.GetTotalRect(l_TotalRefreshRect, l_VectObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                l_VectObj.VObjEffects.SetVObjEffectsDataFromString(l_HistoryVarsClc.Item("PPPSelectedObjectsClc.(" & i & ").VObjEffects").FieldValue)

                l_VectObj.RenderObjectToInnerBuffers(VObj_RenderState.SELECTED_ACTIVE, True, Nothing, False, False, False)
                l_VectObj = Nothing
            Next
        End If

        ' Scans all layers for the one whose key matches the stored active key; when none matches,
        ' no layer is made active and its effects are not touched.
        Dim l_ActiveobjectLayerCount As Long = PPPImgActiveFrame.GetLayersCount
        Dim l_TargetActiveLayer As Cls2010VectorialObject
        For j = 1 To l_ActiveobjectLayerCount
            If PPPImgActiveFrame.GetLayerRef(j).VobjInnerCollection_KeyID = l_ActiveObjKey Then
                ' The matching layer is made active before the RestoreProperties check, so
                ' activity is restored even when its effects were not captured.
                l_TargetActiveLayer = SetActiveObjectByIndex(j, False, True)

                If l_IsFirstRect = False Then
                    l_IsFirstRect = True
                    l_TotalRefreshRect = PPPImgActiveFrame.GetLayerRef(j).Get_bmScreenRect
                Else
                    l_TotalRefreshRect = MdlMain.GetTotalRect(l_TotalRefreshRect, PPPImgActiveFrame.GetLayerRef(j).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' "No" means the active object's effects were not captured, because a selection
                ' existed at capture time, so only activation and the refresh area apply.
                If l_HistoryVarsClc.Item("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue <> "Yes" Then
                    Exit For
                End If

                ' Only reached for "Yes": the active object's own effects string is applied and it
                ' is re-rendered, then the scan ends.
                l_TargetActiveLayer.VObjEffects.SetVObjEffectsDataFromString(l_HistoryVarsClc.Item("PPPImgActiveFrame_ActiveObject.VObjEffects").FieldValue)

                l_TargetActiveLayer.RenderObjectToInnerBuffers(VObj_RenderState.SELECTED_ACTIVE, True, Nothing, False, False, False)
                l_TargetActiveLayer = Nothing
                Exit For
            End If
        Next

        l_HistoryVarsClc = Nothing
        If RefreshScreen = True Then
            ' The shared l_HistoryFullViewRefreshMode flag chooses between redrawing the whole
            ' view and redrawing only the merged rectangle.
            If MdlMain.l_HistoryFullViewRefreshMode = True Then
                Call Me.RefresfALLViewRect(False, True, False, 1)

            Else
                ' The displayed image is disposed before it is replaced, so its resources are
                ' released rather than left to garbage collection.
                If PicImgV.Image Is Nothing = False Then
                    PicImgV.Image.Dispose()
                End If
                PicImgV.Image = Nothing
                ' The view is reset to a copy of the buffer image, so the partial redraw below
                ' works on a fresh copy and not on the buffer itself.
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                ' The merged rectangle is clipped to the view first; if no object contributed, it
                ' is still the empty default Rectangle.
                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_TotalRefreshRect), False, 0)
            End If
        End If
        ' This event is raised even when RefreshScreen is False, so listeners update after every
        ' effects restore.
        RaiseEvent CurvesPanelNeedsRefresh()

    End Sub

#End Region
End Class
