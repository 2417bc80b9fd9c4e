' Records and replays undo-history scripts for the fill, mask, outline and effect styles of the
' selected vector objects and the active object of the imager control. Each Get function turns the
' current styles into key/value text. The text starts with a header from
' MdlMain.CreatePPPInfoStrHeader, puts HistoryInfoStringValueSplitter between each key and its
' value, and ends each item with HistoryInfoStringItemSplitter. Each Restore sub parses such a
' text with MdlMain.PharsePPP_INFO_STRING and writes the stored styles back onto the objects found
' by key id in PPPImgActiveFrame. It then re-renders those objects, makes the recorded active
' object active again, refreshes the screen area they cover and raises a change event. Key names
' are shared as literal text between the Get and Restore routines, so a key renamed on one side is
' no longer found by the other.
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl


#Region "PPP Events"


#End Region


#Region "PPP Variables"
  'New version imager

#End Region

#Region "PPP IMAGER Tasks"

#Region "Object Fill Style Script"

    ''' <summary>
    ''' Applies a fill-style script to the listed selected objects and to the recorded active
    ''' object, then redraws. Only the key id, count, RestoreProperties and FillStyle keys are read,
    ''' so a script built by GetSelectedObjectsFillANDMaskStyleScript also serves here and its mask
    ''' values are simply ignored. RefreshScreen = False skips the redraw, but the change event is
    ''' still raised.
    ''' </summary>
    Private Sub RestoreSelectedObjectsFillStyleFromHistoryScript(l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional RefreshScreen As Boolean = True)


        Dim ob As Collection

        ' The parser fills ob as a collection keyed by the script's key names, and each item's
        ' FieldValue holds the text stored after the value splitter for that key.
        MdlMain.PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, ob)

        Dim ActiveObjKeyID As String
        ' The active object's key id is read up front because the layer scan below compares every
        ' layer against it.
        ActiveObjKeyID = ob("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue

        Dim CountSelectedObjs As Integer
        ' The count is stored as text and converted to Integer on assignment; a script whose count
        ' is "0" skips the selected-object loop entirely.
        CountSelectedObjs = ob("PPPSelectedObjectsClc.Count").FieldValue


        Dim ix As Integer

        Dim VectorObj As Cls2010VectorialObject
        Dim VObjKeyID As String
        Dim rct As Rectangle
        ' RefCtlRECT tells whether rct already holds a rectangle. The first object's screen
        ' rectangle is taken as is, and each later one is merged into it with GetTotalRect and
        ' AdditionalFrameBorderToRefresh. If no object is reached at all, rct keeps the default
        ' empty Rectangle.
        Dim RefCtlRECT As Boolean
        RefCtlRECT = False
        If CountSelectedObjs > 0 Then
            For ix = 1 To CountSelectedObjs
                ' Indices run from 1, matching the numbering used when the script was written; the
                ' second object's id, for example, sits under the key
                ' "PPPSelectedObjectsClc.(2).VobjInnerCollection_KeyID".
                VObjKeyID = ob("PPPSelectedObjectsClc.(" & ix & ").VobjInnerCollection_KeyID").FieldValue

                ' Objects are located by their stored key id, not by their position in the layer
                ' list.
                VectorObj = PPPImgActiveFrame.GetLayerRef(VObjKeyID)

                If RefCtlRECT = False Then
                    RefCtlRECT = True
                    rct = VectorObj.Get_bmScreenRect
                Else
                    rct = MdlMain.GetTotalRect(rct, VectorObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' Scripts from GetSelectedObjectsFillANDMaskStyleScript and
                ' GetSelectedObjectsStylesAndEffectsScript write a FillStyle key for every
                ' selected index, so this lookup finds a value for each ix up to the stored count.
                VectorObj.FillStyle.SetClassDataFromString(ob("PPPSelectedObjectsClc.(" & ix & ").FillStyle").FieldValue(), True)


                ' Re-rendering into the object's inner buffers makes the restored fill part of the
                ' object's own drawing before the view is refreshed below.
                VectorObj.RenderObjectToInnerBuffers(Nothing, True, Nothing, False, False, False)

                VectorObj = Nothing

            Next
        End If

        Dim LayerIndex As Integer, ACO As Cls2010VectorialObject

        ' The active object is found by scanning every layer from 1 to GetLayersCount and
        ' comparing key ids; the loop leaves at the first match.
        For LayerIndex = 1 To PPPImgActiveFrame.GetLayersCount
            If PPPImgActiveFrame.GetLayerRef(LayerIndex).VobjInnerCollection_KeyID = ActiveObjKeyID Then
                ' SetActiveObjectByIndex is called, and the layer's rectangle is merged into rct,
                ' even when RestoreProperties is "No". The recorded active object is therefore
                ' reinstated whether or not its own style was stored.
                ACO = SetActiveObjectByIndex(LayerIndex, False, True)
                If RefCtlRECT = False Then
                    RefCtlRECT = True
                    rct = PPPImgActiveFrame.GetLayerRef(LayerIndex).Get_bmScreenRect
                Else
                    rct = MdlMain.GetTotalRect(rct, PPPImgActiveFrame.GetLayerRef(LayerIndex).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' The Get functions write "Yes" only when there was no selection or only the
                ' active object was requested; otherwise no active-object style keys exist in the
                ' script, and the loop ends here before trying to read them.
                If Not ob("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue = "Yes" Then Exit For
                ACO.FillStyle.SetClassDataFromString(ob("PPPImgActiveFrame_ActiveObject.FillStyle").FieldValue(), True)
                ACO.RenderObjectToInnerBuffers(Nothing, True, Nothing, False, False, False)

                ACO = Nothing
                Exit For
            End If

        Next


        ob = Nothing


        If RefreshScreen = True Then


            ' l_HistoryFullViewRefreshMode chooses between repainting the whole view and
            ' repainting only the merged rectangle of the objects touched above.
            If MdlMain.l_HistoryFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
            Else

                ' The shown bitmap is disposed and replaced with a new clone of
                ' PicImgV_Image_Buffer before the limited rectangle is refreshed, so the control's
                ' image and the buffer are separate objects.
                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone()


                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(rct), False, 0)

            End If


        End If

        ' Raised on every call, including when RefreshScreen is False.
        RaiseEvent ActiveSelectedVObjFillStyleChanged()

    End Sub

    ''' <summary>
    ''' Builds the history script for fill and mask styles. With no selection, or when the flag is
    ''' True, the active object's styles are written with RestoreProperties "Yes"; otherwise it is
    ''' marked "No". The selected objects are written only when the collection exists and the flag
    ''' is False, or else the count is "0". Example: with two selected objects and the flag False,
    ''' the text holds header, type, active key id, RestoreProperties=No, Count=2, then key id,
    ''' FillStyle and VectBitmapMaskStyle for (1) and then for (2).
    ''' </summary>
    Private Function GetSelectedObjectsFillANDMaskStyleScript(Optional GetONLYActiveSelectedObject_FillStyleScript As Boolean = False) As String
        Dim StrUtf As String = ""
        Dim ix As Integer
        Dim CO As Cls2010VectorialObject

        StrUtf = MdlMain.CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        StrUtf = StrUtf & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsFillStyleProperties" & HistoryInfoStringItemSplitter
        ' The active object's key id is written unconditionally, since each restore routine needs
        ' it to find and reactivate that object even when its styles are not stored.
        StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject_FillStyleScript = True Then
            StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter

            StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.FillStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FillStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter

            If PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle IsNot Nothing Then
                StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter
            Else
                ' A missing mask style is stored as an empty value, so the key is still present in
                ' the script.
                StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
            End If

        Else
            StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter

        End If

        ' And does not short-circuit, but both operands are plain tests, so a Nothing collection
        ' is only compared and never dereferenced here.
        If PPPSelectedObjectsClc IsNot Nothing And GetONLYActiveSelectedObject_FillStyleScript = False Then
            StrUtf = StrUtf & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter
            If PPPSelectedObjectsClc.Count > 0 Then
                For ix = 1 To PPPSelectedObjectsClc.Count
                    ' Items are read with 1-based indices, and the same index is embedded in each
                    ' key so that the restore loop can walk from 1 to the stored count.
                    CO = PPPSelectedObjectsClc.Item(ix)
                    StrUtf = StrUtf & "PPPSelectedObjectsClc.(" & ix & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & CO.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    StrUtf = StrUtf & "PPPSelectedObjectsClc.(" & ix & ").FillStyle" & HistoryInfoStringValueSplitter & CO.FillStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter
                    If CO.VectBitmapMaskStyle IsNot Nothing Then
                        StrUtf = StrUtf & "PPPSelectedObjectsClc.(" & ix & ").VectBitmapMaskStyle" & HistoryInfoStringValueSplitter & CO.VectBitmapMaskStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter
                    Else
                        StrUtf = StrUtf & "PPPSelectedObjectsClc.(" & ix & ").VectBitmapMaskStyle" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
                    End If

                Next

            End If

        Else
            ' Writing "0" keeps the Count key present, so the restore routines can still read it
            ' and skip their selected-object loop.
            StrUtf = StrUtf & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter

        End If

        GetSelectedObjectsFillANDMaskStyleScript = StrUtf

    End Function

    ''' <summary>
    ''' Follows the same order as the fill-only restore: selected objects first, then reactivation
    ''' of the recorded active object, then the redraw and the event. It also restores the mask
    ''' style, but only on objects whose live VectBitmapMaskStyle is not Nothing.
    ''' </summary>
    Private Sub RestoreSelectedObjectsFillANDMaskStyleFromHistoryScript(l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional RefreshScreen As Boolean = True)


        Dim ob As Collection

        MdlMain.PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, ob)

        Dim ActiveObjKeyID As String
        ActiveObjKeyID = ob("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue

        Dim CountSelectedObjs As Integer
        CountSelectedObjs = ob("PPPSelectedObjectsClc.Count").FieldValue


        Dim ix As Integer

        Dim VectorObj As Cls2010VectorialObject
        Dim VObjKeyID As String
        Dim rct As Rectangle
        Dim RefCtlRECT As Boolean
        RefCtlRECT = False
        If CountSelectedObjs > 0 Then
            For ix = 1 To CountSelectedObjs
                VObjKeyID = ob("PPPSelectedObjectsClc.(" & ix & ").VobjInnerCollection_KeyID").FieldValue

                VectorObj = PPPImgActiveFrame.GetLayerRef(VObjKeyID)

                If RefCtlRECT = False Then
                    RefCtlRECT = True
                    rct = VectorObj.Get_bmScreenRect
                Else
                    rct = MdlMain.GetTotalRect(rct, VectorObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                VectorObj.FillStyle.SetClassDataFromString(ob("PPPSelectedObjectsClc.(" & ix & ").FillStyle").FieldValue(), True)
                ' The mask key is read for every listed object that has a mask style, so a script
                ' without it fails here.
                If VectorObj.VectBitmapMaskStyle IsNot Nothing Then VectorObj.VectBitmapMaskStyle.SetClassDataFromString(ob("PPPSelectedObjectsClc.(" & ix & ").VectBitmapMaskStyle").FieldValue(), True)

                VectorObj.RenderObjectToInnerBuffers(Nothing, True, Nothing, False, False, False)

                VectorObj = Nothing

            Next
        End If

        Dim LayerIndex As Integer, ACO As Cls2010VectorialObject

        For LayerIndex = 1 To PPPImgActiveFrame.GetLayersCount
            If PPPImgActiveFrame.GetLayerRef(LayerIndex).VobjInnerCollection_KeyID = ActiveObjKeyID Then
                ' The recorded active object is reactivated and its rectangle merged here
                ' regardless of the RestoreProperties value read on the next lines.
                ACO = SetActiveObjectByIndex(LayerIndex, False, True)
                If RefCtlRECT = False Then
                    RefCtlRECT = True
                    rct = PPPImgActiveFrame.GetLayerRef(LayerIndex).Get_bmScreenRect
                Else
                    rct = MdlMain.GetTotalRect(rct, PPPImgActiveFrame.GetLayerRef(LayerIndex).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                If Not ob("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue = "Yes" Then Exit For
                ACO.FillStyle.SetClassDataFromString(ob("PPPImgActiveFrame_ActiveObject.FillStyle").FieldValue(), True)
                ' The active object's mask key is read only when RestoreProperties was "Yes" and
                ' the object currently has a mask style.
                If ACO.VectBitmapMaskStyle IsNot Nothing Then ACO.VectBitmapMaskStyle.SetClassDataFromString(ob("PPPImgActiveFrame_ActiveObject.VectBitmapMaskStyle").FieldValue(), True)

                ACO.RenderObjectToInnerBuffers(Nothing, True, Nothing, False, False, False)

                ACO = Nothing
                Exit For
            End If

        Next

        ob = Nothing

        If RefreshScreen = True Then
            If MdlMain.l_HistoryFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
            Else

                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone()
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(rct), False, 0)

            End If


        End If

        ' The fill-style change event is raised here too, so listeners hear of a combined fill and
        ' mask restore through the same event as a fill-only one.
        RaiseEvent ActiveSelectedVObjFillStyleChanged()

    End Sub
#End Region

#Region "Object Outline Style Script"

    ''' <summary>
    ''' Builds the outline-style history script with the same layout, Yes/No rule and Count rule as
    ''' the fill and mask script. Per object it stores only ShapeOutlineStyle, and an object without
    ''' one gets an empty value under the key.
    ''' </summary>
    Private Function GetSelectedObjectsOutlineStyleScript(Optional GetONLYActiveSelectedObject_OutlineStyleScript As Boolean = False) As String
        Dim StrUtf As String = ""
        Dim ix As Integer
        Dim CO As Cls2010VectorialObject

        StrUtf = MdlMain.CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        StrUtf = StrUtf & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsOutlineStyleProperties" & HistoryInfoStringItemSplitter
        StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject_OutlineStyleScript = True Then
            StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter
            If PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle IsNot Nothing Then
                StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter
            Else
                StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
            End If
        Else
            StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter

        End If

        If PPPSelectedObjectsClc IsNot Nothing And GetONLYActiveSelectedObject_OutlineStyleScript = False Then
            StrUtf = StrUtf & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter
            If PPPSelectedObjectsClc.Count > 0 Then
                For ix = 1 To PPPSelectedObjectsClc.Count
                    CO = PPPSelectedObjectsClc.Item(ix)
                    StrUtf = StrUtf & "PPPSelectedObjectsClc.(" & ix & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & CO.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    If CO.ShapeOutlineStyle IsNot Nothing Then
                        StrUtf = StrUtf & "PPPSelectedObjectsClc.(" & ix & ").ShapeOutlineStyle" & HistoryInfoStringValueSplitter & CO.ShapeOutlineStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter
                    Else
                        StrUtf = StrUtf & "PPPSelectedObjectsClc.(" & ix & ").ShapeOutlineStyle" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
                    End If
                Next

            End If

        Else
            StrUtf = StrUtf & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter

        End If

        GetSelectedObjectsOutlineStyleScript = StrUtf

    End Function

    ''' <summary>
    ''' Restores outline styles from a script made by GetSelectedObjectsOutlineStyleScript. It runs
    ''' in the same order as the fill restores: selected objects, then the recorded active object,
    ''' then the optional redraw and ActiveSelectedVObjOutlineStyleChanged.
    ''' </summary>
    Private Sub RestoreSelectedObjectsOutlineStyleFromHistoryScript(l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional RefreshScreen As Boolean = True)


        Dim ob As Collection

        MdlMain.PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, ob)

        Dim ActiveObjKeyID As String
        ActiveObjKeyID = ob("PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID").FieldValue

        Dim CountSelectedObjs As Integer
        CountSelectedObjs = ob("PPPSelectedObjectsClc.Count").FieldValue


        Dim ix As Integer

        Dim VectorObj As Cls2010VectorialObject
        Dim VObjKeyID As String
        Dim rct As Rectangle
        Dim RefCtlRECT As Boolean
        RefCtlRECT = False
        If CountSelectedObjs > 0 Then
            For ix = 1 To CountSelectedObjs
                VObjKeyID = ob("PPPSelectedObjectsClc.(" & ix & ").VobjInnerCollection_KeyID").FieldValue

                VectorObj = PPPImgActiveFrame.GetLayerRef(VObjKeyID)

                If RefCtlRECT = False Then
                    RefCtlRECT = True
                    rct = VectorObj.Get_bmScreenRect
                Else
                    rct = MdlMain.GetTotalRect(rct, VectorObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                ' A selected object without an outline style first gets a new Cls2010Styles(True),
                ' so the stored text, empty or not, has an object to be applied to.
                If VectorObj.ShapeOutlineStyle Is Nothing Then VectorObj.ShapeOutlineStyle = New Cls2010Styles(True)

                VectorObj.ShapeOutlineStyle.SetClassDataFromString(ob("PPPSelectedObjectsClc.(" & ix & ").ShapeOutlineStyle").FieldValue(), True)


                VectorObj.RenderObjectToInnerBuffers(Nothing, True, Nothing, False, False, False)

                VectorObj = Nothing

            Next
        End If

        Dim LayerIndex As Integer, ACO As Cls2010VectorialObject

        For LayerIndex = 1 To PPPImgActiveFrame.GetLayersCount
            If PPPImgActiveFrame.GetLayerRef(LayerIndex).VobjInnerCollection_KeyID = ActiveObjKeyID Then
                ACO = SetActiveObjectByIndex(LayerIndex, False, True)
                If RefCtlRECT = False Then
                    RefCtlRECT = True
                    rct = PPPImgActiveFrame.GetLayerRef(LayerIndex).Get_bmScreenRect
                Else
                    rct = MdlMain.GetTotalRect(rct, PPPImgActiveFrame.GetLayerRef(LayerIndex).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

                If Not ob("PPPImgActiveFrame_ActiveObject.RestoreProperties").FieldValue = "Yes" Then Exit For
                ACO.ShapeOutlineStyle.SetClassDataFromString(ob("PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle").FieldValue(), True)
                ACO.RenderObjectToInnerBuffers(Nothing, True, Nothing, False, False, False)

                ACO = Nothing
                Exit For
            End If

        Next

        ob = Nothing

        If RefreshScreen = True Then
            If MdlMain.l_HistoryFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
            Else

                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone()


                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(rct), False, 0)

            End If


        End If

        ' Raised whether or not the screen was refreshed.
        RaiseEvent ActiveSelectedVObjOutlineStyleChanged()

    End Sub
#End Region


#Region "Object Styles AND EFFECTS STYLE Script (FILLSTYLE, OUTLINESTYLE, EFFECTS)"

    ''' <summary>
    ''' Builds a combined script holding fill style, outline style and effects for the active object
    ''' or for each selected object, using the same Yes/No rule and Count rule as the other Get
    ''' functions.
    ''' </summary>
    Private Function GetSelectedObjectsStylesAndEffectsScript(Optional GetONLYActiveSelectedObject_StylesAndEffectsScript As Boolean = False) As String
        Dim StrUtf As String = ""
        Dim ix As Integer
        Dim CO As Cls2010VectorialObject

        StrUtf = MdlMain.CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        StrUtf = StrUtf & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsOutlineStyleProperties" & HistoryInfoStringItemSplitter
        StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

        If GetSelectedObjectsCount() = 0 Or GetONLYActiveSelectedObject_StylesAndEffectsScript = True Then
            StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "Yes" & HistoryInfoStringItemSplitter

            StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.FillStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.FillStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter

            If PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle IsNot Nothing Then
                StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter
            Else
                StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.ShapeOutlineStyle" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
            End If


            ' Effects are serialised through VObjEffects.GetVObjEffectsDataToString(False, False)
            ' rather than the GetClassDataToString call used for the styles.
            StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.VObjEffects" & HistoryInfoStringValueSplitter & PPPImgActiveFrame_ActiveObject.VObjEffects.GetVObjEffectsDataToString(False, False) & HistoryInfoStringItemSplitter
        Else
            StrUtf = StrUtf & "PPPImgActiveFrame_ActiveObject.RestoreProperties" & HistoryInfoStringValueSplitter & "No" & HistoryInfoStringItemSplitter

        End If

        If PPPSelectedObjectsClc IsNot Nothing And GetONLYActiveSelectedObject_StylesAndEffectsScript = False Then
            StrUtf = StrUtf & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPSelectedObjectsClc.Count & HistoryInfoStringItemSplitter
            If PPPSelectedObjectsClc.Count > 0 Then
                For ix = 1 To PPPSelectedObjectsClc.Count
                    CO = PPPSelectedObjectsClc.Item(ix)
                    StrUtf = StrUtf & "PPPSelectedObjectsClc.(" & ix & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & CO.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter
                    StrUtf = StrUtf & "PPPSelectedObjectsClc.(" & ix & ").FillStyle" & HistoryInfoStringValueSplitter & CO.FillStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter
                    If CO.ShapeOutlineStyle IsNot Nothing Then
                        StrUtf = StrUtf & "PPPSelectedObjectsClc.(" & ix & ").ShapeOutlineStyle" & HistoryInfoStringValueSplitter & CO.ShapeOutlineStyle.GetClassDataToString(False, True, False, False, False) & HistoryInfoStringItemSplitter
                    Else
                        StrUtf = StrUtf & "PPPSelectedObjectsClc.(" & ix & ").ShapeOutlineStyle" & HistoryInfoStringValueSplitter & HistoryInfoStringItemSplitter
                    End If

                    ' Per object, the keys come in the order key id, FillStyle, ShapeOutlineStyle,
                    ' VObjEffects, all under the same (ix) index.
                    StrUtf = StrUtf & "PPPSelectedObjectsClc.(" & ix & ").VObjEffects" & HistoryInfoStringValueSplitter & CO.VObjEffects.GetVObjEffectsDataToString(False, False) & HistoryInfoStringItemSplitter
                Next

            End If

        Else
            ' As in the other Get functions, the Count key is always present, written as "0" when
            ' no selected objects are recorded.
            StrUtf = StrUtf & "PPPSelectedObjectsClc.Count" & HistoryInfoStringValueSplitter & "0" & HistoryInfoStringItemSplitter

        End If

        GetSelectedObjectsStylesAndEffectsScript = StrUtf

    End Function


#End Region





#End Region

End Class
