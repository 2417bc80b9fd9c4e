' Restores the selected objects, the active object and the groups of the active frame from a
' history script, then repaints the affected part of the view. The script is parsed into a keyed
' collection. Each stored selected object is found by key, given its saved geometry, line, shape,
' text and render settings, and re-rendered. Its screen rectangle before and after is folded into
' one union rectangle. The active object is then re-selected by key and may also be restored,
' groups reload their saved data strings, and the screen is redrawn either in full or only inside
' that union. Option Strict Off lets the untyped FieldValue results be assigned to typed
' properties and compared with strings without explicit casts.
Option Strict Off
Option Explicit On

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region " Private Functions "

    Private Sub RestoreSelectedObjectsRenderNEEDPropertiesFromHistoryScript(l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional RefreshScreen As Boolean = True)
        Dim DataCol As Collection
        ' DataCol is declared without New, so every later DataCol.Item lookup depends on this call
        ' having assigned the parsed collection to it.
        Call PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, DataCol)


        ' This is the key of the object that was active when the snapshot was taken. It is matched
        ' later against every layer's VobjInnerCollection_KeyID, not used as an index.
        Dim PPPImgActiveFrame_ActiveObject_KeyID As String = DataCol.Item("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue

        ' Stored objects are numbered from 1 to this count inside their keys; for example, the
        ' third object's width is under "PPPSelectedObjectsClc.(3).Width". A count of 0 skips the
        ' whole restore loop.
        Dim MObjCnt As Integer = CInt(DataCol.Item("PPPSelectedObjectsClc.Count").FieldValue)
        ' This flag is shared by the selected-object loop and the active-object block, so
        ' whichever runs first seeds TotalRect and every later rectangle is unioned into it.
        Dim IsOneRefeshed As Boolean = False
        Dim iloop1, iloop2 As Integer
        Dim TotalRect As Rectangle
        If MObjCnt > 0 Then
            Dim S1 As String
            'SECOND LOOP USED MOSTLY FOR LINKED OBJECTS (MASKS, BACKGROUNDS, ETC.)
            Dim l_VectObj2 As Cls2010VectorialObject
            For iloop2 = 1 To MObjCnt
                ' With iloop2 = 2, this reads
                ' "PPPSelectedObjectsClc.(2).VobjInnerCollection_KeyID". The object is found by
                ' its key, so it does not matter where the layer now sits in the stack.
                S1 = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").VobjInnerCollection_KeyID").FieldValue
                l_VectObj2 = PPPImgActiveFrame.GetLayerRef(S1)
                ' The first object seeds TotalRect, and each later one is unioned into it. The
                ' rectangle is taken before the properties change and again after rendering, so
                ' the redraw covers where the objects were before and after the undo.
                If Not IsOneRefeshed Then
                    IsOneRefeshed = True
                    TotalRect = l_VectObj2.Get_bmScreenRect()
                Else
                    TotalRect = GetTotalRect(TotalRect, l_VectObj2.Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                End If

                With l_VectObj2
                    ' 'UI MAY BE SLOW CONCERNING ANGLE BUFFER REFRESH HERE ONLY FOPR THE AFFECTED OBJECTS
                    .Width = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").Width").FieldValue
                    .Height = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").Height").FieldValue
                    .xCenter = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").xCenter").FieldValue
                    .yCenter = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").yCenter").FieldValue
                    .Angle = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").Angle").FieldValue

                    ' The border clippings are rebuilt from their own stored data string as a
                    ' whole, not field by field like the other properties.
                    Call .BorderClipings.SetClassDataFromString(DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").BorderClipings").FieldValue)
                    .CurveObjPointsString = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").CurveObjPointsString").FieldValue

                    .LineW = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").LineW").FieldValue


                    .LineSCap = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").LineSCap").FieldValue
                    .LineECap = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").LineECap").FieldValue

                    .LineBOTHDashStyleAndCap = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").LineBOTHDashStyleAndCap").FieldValue
                    .LineJoinMode = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").LineJoinMode").FieldValue

                    .ShapeOutlineW = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").ShapeOutlineW").FieldValue
                    .ShapeLibrary = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").ShapeLibrary").FieldValue
                    .ShapeID = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").ShapeID").FieldValue

                    .ShapeDrawStyle = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").ShapeDrawStyle").FieldValue


                    .ObjectAlphaMaskEnabled = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").ObjectAlphaMaskEnabled").FieldValue

                    .RtfText = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").RtfText").FieldValue
                    .AntiAlias = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").AntiAlias").FieldValue
                    .TextPath = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").TextPath").FieldValue
                    .TextOverPath_Path = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").TextOverPath_Path").FieldValue

                    Dim FONT_TTF2 As StdFont
                    ' The font is rebuilt into a local StdFont and then assigned in one step. The
                    ' family comes from the ".Name.Name" key because Name holds a FontFamily whose
                    ' own Name is the family string.
                    FONT_TTF2.Style = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").FontTextOverPath.Style").FieldValue
                    FONT_TTF2.Size = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").FontTextOverPath.Size").FieldValue
                    FONT_TTF2.Name = New System.Drawing.FontFamily(CStr(DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").FontTextOverPath.Name.Name").FieldValue))
                    .FontTextOverPath = FONT_TTF2

                    .PathInsetPre = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").PathInsetPre").FieldValue
                    .PathTensPre = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").PathTensPre").FieldValue

                    .RenderClipingsTiming = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").RenderClipingsTiming").FieldValue
                    .RenderAlphaMaskTiming = DataCol.Item("PPPSelectedObjectsClc.(" & CStr(iloop2) & ").RenderAlphaMaskTiming").FieldValue


                    ' The object is rendered only after every property above is set, so its inner
                    ' buffers reflect the restored state. This must come before Get_bmScreenRect
                    ' on the next line, or the "after" rectangle would still use the old geometry.
                    .RenderObjectToInnerBuffers(VObj_RenderState.Passive, True, Nothing, False, False, False)
                    ' For example, an object that spanned X 10 to 60 before the undo and spans X
                    ' 100 to 150 after it leaves TotalRect covering at least X 10 to 150, so both
                    ' the old and the new position are redrawn.
                    TotalRect = GetTotalRect(TotalRect, .Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                End With

                l_VectObj2 = Nothing
            Next 'iloop2
        End If


        ' Layers are scanned by index because SetActiveObjectByIndex takes a position, while the
        ' snapshot stores only a key.
        For iloop1 = 1 To PPPImgActiveFrame.GetLayersCount
            If PPPImgActiveFrame.GetLayerRef(iloop1).VobjInnerCollection_KeyID = PPPImgActiveFrame_ActiveObject_KeyID Then
                ' The properties below are assigned to the object returned by
                ' SetActiveObjectByIndex, not to a separate reference.
                With SetActiveObjectByIndex(iloop1, False, True)

                    ' When no selected objects were stored, the active object's current rectangle
                    ' becomes the first value of TotalRect here.
                    If Not IsOneRefeshed Then
                        IsOneRefeshed = True
                        TotalRect = PPPImgActiveFrame.GetLayerRef(iloop1).Get_bmScreenRect()
                    Else
                        TotalRect = GetTotalRect(TotalRect, PPPImgActiveFrame.GetLayerRef(iloop1).Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                    End If

                    ' Unless the stored flag is exactly "Yes", the object is only re-selected and
                    ' its rectangle added to the refresh area. Its properties stay as they are and
                    ' it is not re-rendered.
                    If Not DataCol.Item("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue = "Yes" Then
                        Exit For
                    End If

                    .Width = DataCol.Item("PPPImgActiveFrame_ActiveObject.Width").FieldValue
                    .Height = DataCol.Item("PPPImgActiveFrame_ActiveObject.Height").FieldValue
                    .xCenter = DataCol.Item("PPPImgActiveFrame_ActiveObject.xCenter").FieldValue
                    .yCenter = DataCol.Item("PPPImgActiveFrame_ActiveObject.yCenter").FieldValue
                    .Angle = DataCol.Item("PPPImgActiveFrame_ActiveObject.Angle").FieldValue

                    Call .BorderClipings.SetClassDataFromString(DataCol.Item("PPPImgActiveFrame_ActiveObject.BorderClipings").FieldValue)
                    .CurveObjPointsString = DataCol.Item("PPPImgActiveFrame_ActiveObject.CurveObjPointsString").FieldValue

                    .LineW = DataCol.Item("PPPImgActiveFrame_ActiveObject.LineW").FieldValue


                    ' The cap values are converted with CInt explicitly here, while the
                    ' selected-object loop assigns the same fields without a cast.
                    .LineSCap = CInt(DataCol.Item("PPPImgActiveFrame_ActiveObject.LineSCap").FieldValue)
                    .LineECap = CInt(DataCol.Item("PPPImgActiveFrame_ActiveObject.LineECap").FieldValue)

                    .LineBOTHDashStyleAndCap = DataCol.Item("PPPImgActiveFrame_ActiveObject.LineBOTHDashStyleAndCap").FieldValue
                    .LineJoinMode = DataCol.Item("PPPImgActiveFrame_ActiveObject.LineJoinMode").FieldValue

                    .ShapeOutlineW = DataCol.Item("PPPImgActiveFrame_ActiveObject.ShapeOutlineW").FieldValue
                    .ShapeLibrary = DataCol.Item("PPPImgActiveFrame_ActiveObject.ShapeLibrary").FieldValue
                    .ShapeID = DataCol.Item("PPPImgActiveFrame_ActiveObject.ShapeID").FieldValue

                    .ShapeDrawStyle = CInt(DataCol.Item("PPPImgActiveFrame_ActiveObject.ShapeDrawStyle").FieldValue)


                    .ObjectAlphaMaskEnabled = DataCol.Item("PPPImgActiveFrame_ActiveObject.ObjectAlphaMaskEnabled").FieldValue

                    .RtfText = DataCol.Item("PPPImgActiveFrame_ActiveObject.RtfText").FieldValue
                    .AntiAlias = DataCol.Item("PPPImgActiveFrame_ActiveObject.AntiAlias").FieldValue
                    .TextPath = DataCol.Item("PPPImgActiveFrame_ActiveObject.TextPath").FieldValue
                    .TextOverPath_Path = DataCol.Item("PPPImgActiveFrame_ActiveObject.TextOverPath_Path").FieldValue

                    Dim FONT_TTF2 As StdFont
                    FONT_TTF2.Style = DataCol.Item("PPPImgActiveFrame_ActiveObject.FontTextOverPath.Style").FieldValue
                    FONT_TTF2.Size = DataCol.Item("PPPImgActiveFrame_ActiveObject.FontTextOverPath.Size").FieldValue
                    FONT_TTF2.Name = New System.Drawing.FontFamily(CStr(DataCol.Item("PPPImgActiveFrame_ActiveObject.FontTextOverPath.Name.Name").FieldValue))
                    .FontTextOverPath = FONT_TTF2

                    .PathInsetPre = DataCol.Item("PPPImgActiveFrame_ActiveObject.PathInsetPre").FieldValue
                    .PathTensPre = DataCol.Item("PPPImgActiveFrame_ActiveObject.PathTensPre").FieldValue

                    .RenderClipingsTiming = DataCol.Item("PPPImgActiveFrame_ActiveObject.RenderClipingsTiming").FieldValue
                    .RenderAlphaMaskTiming = DataCol.Item("PPPImgActiveFrame_ActiveObject.RenderAlphaMaskTiming").FieldValue


                    .RenderObjectToInnerBuffers(VObj_RenderState.Passive, True, Nothing, False, False, False)
                    ' As in the selected-object loop, the rectangle after rendering is unioned in,
                    ' so both the old and the new extent of the active object are repainted.
                    TotalRect = GetTotalRect(TotalRect, .Get_bmScreenRect(), AdditionalFrameBorderToRefresh)

                End With
                ' Only the first layer whose key matches is handled, and the remaining layers are
                ' not examined.
                Exit For
            End If
        Next

        ' The count is stored under "Groups.Count", while each entry is stored under the singular
        ' "Group.(n)" prefix.
        Dim GroupsN As Long = CLng(DataCol.Item("Groups.Count").FieldValue)
        If GroupsN > 0 Then
            Dim GKey As String
            Dim l_Group As ClsGroupVObj
            For iloop1 = 1 To CInt(GroupsN)
                GKey = DataCol.Item("Group.(" & CStr(iloop1) & ").GroupInnerCollection_KeyID").FieldValue
                l_Group = PPPImgActiveFrame.GetGroupRef(GKey)
                ' A group whose key no longer exists in the frame is skipped, and the loop moves
                ' on to the next stored group.
                If Not l_Group Is Nothing Then
                    l_Group.SetClassDataFromString(DataCol.Item("Group.(" & CStr(iloop1) & ").DataInfoStr").FieldValue, True, True)
                End If
                l_Group = Nothing
            Next
        End If

        DataCol = Nothing

        ' With RefreshScreen False, objects, groups and buffers are updated but nothing is
        ' repainted, and TotalRect is discarded.
        If RefreshScreen Then
            If l_HistoryFullViewRefreshMode = True Then
                ' In full-view mode the whole view is refreshed and the accumulated TotalRect is
                ' not used.
                Call RefresfALLViewRect(False, True, False, 1)
            Else
                ' The displayed image is disposed before it is replaced so its GDI resources are
                ' released rather than left for finalization.
                If Not PicImgV.Image Is Nothing Then
                    PicImgV.Image.Dispose()
                End If
                PicImgV.Image = Nothing

                ' The displayed image becomes a separate copy of the buffer, so later drawing on
                ' it does not change PicImgV_Image_Buffer itself.
                PicImgV.Image = PicImgV_Image_Buffer.Clone()


                ' Only the union of the object areas, clipped to the view, is redrawn. If no
                ' object was found, TotalRect is still the default empty Rectangle.
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRect), False, 0)
            End If
        End If

    End Sub
#End Region

End Class
