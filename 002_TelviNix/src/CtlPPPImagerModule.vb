' Saves and restores, as a name/value history script, the properties of the selected vectorial
' objects that can change without re-rendering them, along with the active object and the groups
' those objects belong to. GetSelectedObjectsNoRenderNeedPropertiesScript writes items as "name,
' value splitter, value, item splitter".
' RestoreSelectedObjectsNoRenderNeedPropertiesFromHistoryScript parses that string back and looks
' each value up by the same names. The two methods must therefore stay in step: every key the
' restore side reads has to be written by the builder. After restoring, the control redraws the
' area that changed and raises ActiveObjectChanged.
Partial Public Class CtlPPPImager
    Inherits UserControl

#Region "PPPImage Module"

    Private Function GetSelectedObjectsNoRenderNeedPropertiesScript() As String
        Dim l_result As String = "", clc1 As Cls2010VectorialObject
        ' The header records which item and value splitters the rest of the string uses, and the
        ' type tag marks the string as this kind of script.
        l_result = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        l_result = l_result & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter

        'save active object information
        l_result = l_result & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
        ' With an empty selection, the active object's own properties are stored and
        ' RestoreProperties is "Yes". Otherwise only its key is kept and RestoreProperties is
        ' "No", so a restore reactivates it without touching its properties.
        If GetSelectedObjectsCount() = 0 Then
            l_result = l_result & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter
            l_result = l_result & "PPPImgActiveFrame_ActiveObject.xCenter" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.xCenter & HistoryInfoStringItemSplitter
            l_result = l_result & "PPPImgActiveFrame_ActiveObject.yCenter" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.yCenter & HistoryInfoStringItemSplitter
            l_result = l_result & "PPPImgActiveFrame_ActiveObject.FillOpacity" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FillOpacity & HistoryInfoStringItemSplitter
            l_result = l_result & "PPPImgActiveFrame_ActiveObject.Visible" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.Visible.ToString() & HistoryInfoStringItemSplitter
            l_result = l_result & "PPPImgActiveFrame_ActiveObject.MaskLockMode" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.MaskLockMode & HistoryInfoStringItemSplitter
            l_result = l_result & "PPPImgActiveFrame_ActiveObject.BlendMode" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.BlendMode & HistoryInfoStringItemSplitter
            l_result = l_result & "PPPImgActiveFrame_ActiveObject.LinkVObjToStylePicker" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.LinkVObjToStylePicker & HistoryInfoStringItemSplitter
        Else
            l_result = l_result & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter
        End If

        'save selected collection info
        If Not (PPPSelectedObjectsClc Is Nothing) Then
            ' The count is written before the items because the restore side reads it first to
            ' know how many indexed entries to fetch.
            l_result = l_result & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter
            If PPPSelectedObjectsClc.Count > 0 Then
                ' Keys carry the 1-based position. For example, the second selected object's x
                ' position is stored under "PPPSelectedObjectsClc.(2).xCenter", and the restore
                ' loop rebuilds the same names from the saved count.
                For i = 1 To PPPSelectedObjectsClc.Count
                    clc1 = PPPSelectedObjectsClc.Item(i)

                    l_result = l_result & "PPPSelectedObjectsClc" & ".(" & i & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & clc1.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    l_result = l_result & "PPPSelectedObjectsClc" & ".(" & i & ").xCenter" & HistoryInfoStringValueSplitter & clc1.xCenter & HistoryInfoStringItemSplitter
                    l_result = l_result & "PPPSelectedObjectsClc" & ".(" & i & ").yCenter" & HistoryInfoStringValueSplitter & clc1.yCenter & HistoryInfoStringItemSplitter

                    l_result = l_result & "PPPSelectedObjectsClc" & ".(" & i & ").FillOpacity" & HistoryInfoStringValueSplitter & clc1.FillOpacity & HistoryInfoStringItemSplitter
                    ' Visible is written through ToString, giving "True" or "False", and the
                    ' restore assignment converts that text back to Boolean.
                    l_result = l_result & "PPPSelectedObjectsClc" & ".(" & i & ").Visible" & HistoryInfoStringValueSplitter & clc1.Visible.ToString & HistoryInfoStringItemSplitter
                    l_result = l_result & "PPPSelectedObjectsClc" & ".(" & i & ").MaskLockMode" & HistoryInfoStringValueSplitter & clc1.MaskLockMode & HistoryInfoStringItemSplitter
                    l_result = l_result & "PPPSelectedObjectsClc" & ".(" & i & ").BlendMode" & HistoryInfoStringValueSplitter & clc1.BlendMode & HistoryInfoStringItemSplitter
                    l_result = l_result & "PPPSelectedObjectsClc" & ".(" & i & ").LinkVObjToStylePicker" & HistoryInfoStringValueSplitter & clc1.LinkVObjToStylePicker & HistoryInfoStringItemSplitter
                Next i
            End If
        Else
            ' A Nothing collection still writes a count of "0", so the restore side always finds
            ' this key.
            l_result = l_result & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter
        End If

        'save groups info
        Dim groups = From t In If(PPPSelectedObjectsClc, New Collection)
                   Where t.RelatedGroupClassID <> 0
                   Group By RelatedGroupClassID = t.RelatedGroupClassID Into GroupItems = Group
                   Select RelatedGroupClassID

        ' The query yields each distinct non-zero RelatedGroupClassID among the selected objects.
        ' For example, three objects with group IDs 7, 7 and 0 give one entry, 7, so
        ' "Groups.Count" is 1. Count runs the query, and the For Each below enumerates it again.
        l_result = l_result & "Groups.Count" & HistoryInfoStringValueSplitter & groups.Count & HistoryInfoStringItemSplitter
        If groups.Count > 0 Then
            Dim gr_cntr As Integer = 0
            Dim gr As ClsGroupVObj
            For Each groupr In groups
                gr_cntr = gr_cntr + 1
                ' The whole group state from GetGroupDataToString is stored as one value, and the
                ' restore side hands it back to SetClassDataFromString.
                gr = PPPImgActiveFrame.GetGroupRef(groupr)
                l_result = l_result & "Group.(" & gr_cntr & ").GroupClassID" & HistoryInfoStringValueSplitter & gr.GroupClassID & HistoryInfoStringItemSplitter
                l_result = l_result & "Group.(" & gr_cntr & ").DataInfoStr" & HistoryInfoStringValueSplitter & gr.GetGroupDataToString() & HistoryInfoStringItemSplitter
                gr = Nothing
            Next
        End If

        GetSelectedObjectsNoRenderNeedPropertiesScript = l_result
    End Function
    ''' <summary>
    ''' Reapplies a script from GetSelectedObjectsNoRenderNeedPropertiesScript in a set order: first
    ''' each saved object, then the active object, then group data. Along the way it collects the
    ''' screen area to redraw.
    ''' </summary>
    Private Sub RestoreSelectedObjectsNoRenderNeedPropertiesFromHistoryScript(l_SelectedObjectsNoRenderNeedPropertiesScript As String, _
                                                          Optional ByVal RefreshScreen As Boolean = True)
        Dim HistoryInfoCollection As Collection = Nothing
        ' Parsing fills HistoryInfoCollection keyed by item name. Each lookup below must use
        ' exactly the name the builder wrote, because a Collection lookup on an absent key throws.
        PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, HistoryInfoCollection)

        'restore active object info
        Dim l_ActiveObjectKeyID As String = HistoryInfoCollection("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue


        ' This saved count, not the current selection, decides how many per-object entries are
        ' read.
        Dim l_Selected_Object_Count As Integer = HistoryInfoCollection("PPPSelectedObjectsClc.Count").FieldValue

        Dim ChangefullRect As Rectangle
        Dim HasChange As Boolean = False
        If l_Selected_Object_Count > 0 Then
            Dim clc1 As Cls2010VectorialObject
            Dim sclcKeyString As String

            For i = 1 To l_Selected_Object_Count
                sclcKeyString = HistoryInfoCollection("PPPSelectedObjectsClc" & ".(" & i & ").VobjInnerCollection_KeyID").FieldValue
                ' Each object is found through its stored key string, not through the loop index
                ' i.
                clc1 = PPPImgActiveFrame.GetLayerRef(sclcKeyString)

                ' The first screen rect seeds the redraw area, and later rects are merged into it
                ' with an extra border. Each rect is read both before and after the object's
                ' properties are restored.
                If (HasChange = False) Then
                    HasChange = True
                    ChangefullRect = clc1.Get_bmScreenRect
                Else
                    ChangefullRect = GetTotalRect(ChangefullRect, clc1.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                clc1.xCenter = HistoryInfoCollection("PPPSelectedObjectsClc" & ".(" & i & ").xCenter").FieldValue
                clc1.yCenter = HistoryInfoCollection("PPPSelectedObjectsClc" & ".(" & i & ").yCenter").FieldValue
                clc1.FillOpacity = HistoryInfoCollection("PPPSelectedObjectsClc" & ".(" & i & ").FillOpacity").FieldValue
                clc1.Visible = HistoryInfoCollection("PPPSelectedObjectsClc" & ".(" & i & ").Visible").FieldValue
                clc1.MaskLockMode = HistoryInfoCollection("PPPSelectedObjectsClc" & ".(" & i & ").MaskLockMode").FieldValue
                clc1.BlendMode = HistoryInfoCollection("PPPSelectedObjectsClc" & ".(" & i & ").BlendMode").FieldValue
                clc1.LinkVObjToStylePicker = HistoryInfoCollection("PPPSelectedObjectsClc" & ".(" & i & ").LinkVObjToStylePicker").FieldValue
                ChangefullRect = GetTotalRect(ChangefullRect, clc1.Get_bmScreenRect, AdditionalFrameBorderToRefresh)

                clc1 = Nothing
            Next i
        End If

        ' Searches the frame's layers by index for the one whose key matches the saved active key.
        ' The first match is made active through SetActiveObjectByIndex, and the loop exits. If no
        ' layer matches, the active object is left as it is and no active-object properties are
        ' restored.
        For i As Integer = 1 To PPPImgActiveFrame.GetLayersCount
            If (PPPImgActiveFrame.GetLayerRef(i).VobjInnerCollection_KeyID = l_ActiveObjectKeyID) Then
                Dim ActiveObj As Cls2010VectorialObject = SetActiveObjectByIndex(i, False, True)
                If (HasChange = False) Then
                    HasChange = True
                    ChangefullRect = PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect
                Else
                    ChangefullRect = GetTotalRect(ChangefullRect, PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
                ' This value is "Yes" only when nothing was selected at save time, so properties
                ' are never applied twice to an object that the selection loop already restored.
                If (HistoryInfoCollection("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue = "Yes") Then
                    ActiveObj.xCenter = HistoryInfoCollection("PPPImgActiveFrame_ActiveObject.xCenter").FieldValue
                    ActiveObj.yCenter = HistoryInfoCollection("PPPImgActiveFrame_ActiveObject.yCenter").FieldValue
                    ActiveObj.FillOpacity = HistoryInfoCollection("PPPImgActiveFrame_ActiveObject.FillOpacity").FieldValue
                    ActiveObj.Visible = HistoryInfoCollection("PPPImgActiveFrame_ActiveObject.Visible").FieldValue
                    ActiveObj.MaskLockMode = HistoryInfoCollection("PPPImgActiveFrame_ActiveObject.MaskLockMode").FieldValue
                    ActiveObj.BlendMode = HistoryInfoCollection("PPPImgActiveFrame_ActiveObject.BlendMode").FieldValue
                    ActiveObj.LinkVObjToStylePicker = HistoryInfoCollection("PPPImgActiveFrame_ActiveObject.LinkVObjToStylePicker").FieldValue
                    ChangefullRect = GetTotalRect(ChangefullRect, ActiveObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                    ActiveObj = Nothing
                End If
                Exit For
            End If
        Next i

        'restore groups info
        Dim l_groups_Count As Long = HistoryInfoCollection("Groups.Count").FieldValue
        If l_groups_Count > 0 Then
            Dim gr As ClsGroupVObj
            Dim grKey As Long
            ' Group data is applied after the objects. A group ID that GetGroupRef no longer
            ' resolves is skipped without error.
            For i As Integer = 1 To l_groups_Count
                grKey = HistoryInfoCollection("Group.(" & i & ").GroupClassID").FieldValue
                gr = PPPImgActiveFrame.GetGroupRef(grKey)
                If Not (gr Is Nothing) Then

                    gr.SetClassDataFromString(HistoryInfoCollection("Group.(" & i & ").DataInfoStr").FieldValue, False, False)
                End If
                gr = Nothing
            Next i
        End If

        HistoryInfoCollection = Nothing
        ' With RefreshScreen False nothing is redrawn here, but ActiveObjectChanged is still
        ' raised at the end.
        If RefreshScreen = True Then
            ' Full-view mode redraws everything and ignores ChangefullRect.
            If l_HistoryFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
            Else
                ' The partial path throws away the displayed image, starts again from a clone of
                ' PicImgV_Image_Buffer, and redraws only the collected rectangle, clipped to the
                ' view. If neither loop touched an object, ChangefullRect still holds its default
                ' empty Rectangle.
                If Not PicImgV.Image Is Nothing Then
                    PicImgV.Image.Dispose()
                End If
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone()
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ChangefullRect), False, 0)
            End If
        End If
        ' The event is raised on every call, whether or not an active object was found or the
        ' screen was refreshed.
        RaiseEvent ActiveObjectChanged()
    End Sub

#End Region

End Class
