' Pastes vectorial objects from a serialized data string, transfers style properties between
' objects, and copies the active object, the selected objects or a selected area to the clipboard
' and the global copy helper. Pasting runs a string through PharsePPP_INFO_STRING into a keyed
' collection, rebuilds each object into the active frame, regroups objects that shared a group ID,
' then selects them and shifts them to the visible view area. Copying measures the selection
' bounds, renders the active frame into an image bitmap and a mask bitmap, trims both to the
' detected content, and stores them in Glbl_CopyHelpBuffer. Most methods share the selection state
' (SelectedObjectsCount, PPPSelectedObjectsClc) and fall back to ActiveVObjRef when nothing is
' selected.
Imports System.Drawing.Drawing2D

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl
#Region "General Defined Privates"

#End Region

#Region "Public data loading/saving routines"
    ''' <summary>
    ''' Rebuilds objects from the command's data string into the active frame. It returns at once
    ''' when AddFromDataString is False or the string is empty. Both sides of the Or test are
    ''' evaluated.
    ''' </summary>
    Public Sub AddObjectsToImage_From_ActiveOrSelectedObjectsDataString(ByRef l_ActionCommand As ClsAddObjectToImageActionCommand,
                                                                     Optional ByVal RefreshView As Boolean = True,
                                                                     Optional ByVal AlignToVisibleViewArea As Boolean = True,
                                                                     Optional ByVal SelectAddedObjects As Boolean = True,
                                                                     Optional AddToHistory As Boolean = False)
        If l_ActionCommand.AddFromDataString = False Or l_ActionCommand.ObjectsDataString = "" Then Exit Sub

        ' Existing objects are deselected first, so the later selection, and the move that follows
        ' it, cover only the pasted objects.
        If SelectedObjectsCount > 0 Then DeselectAllObjectsAndGroups(AddToHistory, RefreshView, True)

        Dim PropertiesDataStr As String
        Dim TmpColl As Collection
        Dim StrPastedVObjData As String
        PropertiesDataStr = l_ActionCommand.ObjectsDataString

        ' The parsed collection is keyed by field name. It must contain "ObjectsCount" and one
        ' "ObjData-N" entry for each N from 1 to that count.
        PharsePPP_INFO_STRING(PropertiesDataStr, TmpColl)

        Dim NewVObj As Cls2010VectorialObject
        Dim ii As Integer
        Dim ItemsCount As Integer
        ' These sentinels collect the smallest left and top of the pasted objects. For example,
        ' objects at left 40 and 15 leave 15. With a count of zero they stay at 1000000, but
        ' nothing is selected then, so no move happens.
        Dim MinSelectionObjectsLeft As Integer = 1000000
        Dim MinSelectionObjectsTop As Integer = 1000000
        Dim PastedObjects As New Collection

        ItemsCount = TmpColl("ObjectsCount").FieldValue
        For ii = 1 To ItemsCount
            '-
            '- created new vectorial object data and merge
            '-
            NewVObj = New Cls2010VectorialObject(False)
            StrPastedVObjData = TmpColl("ObjData-" & CStr(ii)).FieldValue
            ' The object's state comes entirely from its own substring. The key is then replaced
            ' with one from GeneratePasteObjectKey before the object joins the active frame
            ' collection.
            NewVObj.SetVObjDataFromString(StrPastedVObjData, False, True)
            NewVObj.VobjInnerCollection_KeyID = GeneratePasteObjectKey()
            AddObjectToActiveFrameCollection(NewVObj, False, True, -1)
            '----
            If NewVObj.bmScreenLeft < MinSelectionObjectsLeft Then MinSelectionObjectsLeft = NewVObj.bmScreenLeft
            If NewVObj.bmScreenTop < MinSelectionObjectsTop Then MinSelectionObjectsTop = NewVObj.bmScreenTop
            PastedObjects.Add(NewVObj)
            NewVObj = Nothing
        Next ii


        '-- Create Groups for Shapes contained groups
        Dim VObjGroupsList = From t In PastedObjects Where t.RelatedGroupClassID <> 0 Group t By RelatedGroupClassID = t.RelatedGroupClassID Into d = Group Select RelatedGroupClassID

        ' The query yields each distinct nonzero RelatedGroupClassID among the pasted objects.
        ' Objects with 0 stay ungrouped. For IDs 7, 7, 0 and 9, two new groups are built: one from
        ' the two objects with 7 and one from the single object with 9.
        If VObjGroupsList.Count > 0 Then
            For Each GroupItem In VObjGroupsList
                Dim CurrentObjects = From t In PastedObjects Where t.RelatedGroupClassID = GroupItem Select t
                If CurrentObjects.Count > 0 Then
                    Dim NewGroupColl As New Collection
                    Dim NewGroup As ClsGroupVObj

                    For Each CrntGrpItem As Cls2010VectorialObject In CurrentObjects
                        ' Each member is released from its previous group before it is added to
                        ' the new group's collection.
                        CrntGrpItem.ReleaseObjectFromGroup()
                        NewGroupColl.Add(CrntGrpItem)
                    Next

                    NewGroup = New ClsGroupVObj
                    NewGroup.CreateGroup(NewGroupColl, 2, 0)
                    ' The new group gets a freshly generated paste key before it is added to the
                    ' active frame.
                    NewGroup.GroupInnerCollection_KeyID = GeneratePasteGroupKey()

                    PPPImgActiveFrame.AddGroupToCollection(NewGroup, False)

                    NewGroup = Nothing
                    NewGroupColl = Nothing
                End If
                CurrentObjects = Nothing
            Next
        End If
        '-----

        If SelectAddedObjects And PastedObjects.Count > 0 Then
            ' Each pasted object is found again by its index in the active frame and added to the
            ' selection. The Collection is 1-based.
            For ii = 1 To PastedObjects.Count
                Dim CrntVObj As Cls2010VectorialObject
                CrntVObj = PastedObjects(ii)
                SelectObjectsByIndex(PPPImgActiveFrame.GetObjectIndex(CrntVObj), True, False, False, False, True)
                CrntVObj = Nothing
            Next
        End If
        '----------------

        PastedObjects = Nothing

        ' The move shifts the selection so that its leftmost and topmost edges land on the view
        ' origin. For example, a minimum left of 500 with RealX 120 gives dX 380, and the objects
        ' move by -380 so that the left edge sits at 120. When SelectAddedObjects is False nothing
        ' is selected, so nothing moves.
        If AlignToVisibleViewArea Then
            Dim dX As Integer = MinSelectionObjectsLeft - ViewAdapter.RealX
            Dim dY As Integer = MinSelectionObjectsTop - ViewAdapter.RealY
            If SelectedObjectsCount > 0 Then MoveObjectCenterByXY(-dX, -dY, False, True)
        End If


        ' Two history entries are pushed in this order, both labelled "Add Object(s)". Only the
        ' second carries the action command.
        If AddToHistory Then AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A, "Add Object(s)", Nothing, False)
        If AddToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Add Object(s)", l_ActionCommand, False)
        If RefreshView Then RefresfALLViewRect(False, True, False, 1)

    End Sub

    ''' <summary>
    ''' Delegates to PPPVObjPropertiesHandler for the active object. PropertiesOption chooses which
    ''' property set goes into the string.
    ''' </summary>
    Private Function GetActiveObjectPropertiesDataString(Optional ByVal PropertiesOption As CopyObjectPropertiesMode = CopyObjectPropertiesMode.CopyObjectPropertiesAll) As String
        Return PPPVObjPropertiesHandler.GetObjectPropertiesDataString(Me.ActiveVObjRef, PropertiesOption, False)
    End Function


    ''' <summary>
    ''' Applies a properties string through PPPVObjPropertiesHandler to every selected object, or to
    ''' the active object alone when the selection is empty. An empty string returns before any
    ''' change.
    ''' </summary>
    Public Sub SetObjectsProperties_From_ActiveObjectPropertiesDataString(ByVal PasteVObjStr As String, Optional ByVal RefreshView As Boolean = True)
        If PasteVObjStr = "" Then Exit Sub
        Dim TmpColl As Collection
        PharsePPP_INFO_STRING(PasteVObjStr, TmpColl)

        If SelectedObjectsCount > 0 Then
            Dim SelectedObjectsIDX As Integer
            Dim CrntProcObj As Cls2010VectorialObject
            ' PPPSelectedObjectsClc is indexed from 1 to SelectedObjectsCount.
            For SelectedObjectsIDX = 1 To SelectedObjectsCount
                CrntProcObj = PPPSelectedObjectsClc(SelectedObjectsIDX)
                PPPVObjPropertiesHandler.SetObjectsProperties_From_ObjectPropertiesDataString(CrntProcObj, PasteVObjStr)
                CrntProcObj = Nothing
            Next

        Else
            Dim ActiveObjectRef As Cls2010VectorialObject = ActiveVObjRef
            PPPVObjPropertiesHandler.SetObjectsProperties_From_ObjectPropertiesDataString(ActiveObjectRef, PasteVObjStr)
            ActiveObjectRef = Nothing
        End If

        If RefreshView Then RefresfALLViewRect(False, True, False, 1)
    End Sub

    ''' <summary>
    ''' Builds a header followed by name/value pairs: each name and value are joined by
    ''' PPPMiscValueItemSplitter, and each pair ends with PPPMiscInfoItemSplitter. All four fields
    ''' are always written, left empty when not copied. Option All fills fill, outline and effects.
    ''' Style fills only fill and outline. Effects fills only effects. ShapeDrawStyle is written for
    ''' every option as long as the object has an outline style.
    ''' </summary>
    Private Function GetActiveObjectPropertiesDataString_Old29122014(Optional ByVal PropertiesOption As CopyObjectPropertiesMode = CopyObjectPropertiesMode.CopyObjectPropertiesAll) As String
        Dim CopyString As String
        CopyString = CreatePPPInfoStrHeader("PPPMiscDataScript", 1, PPPMiscInfoItemSplitter, PPPMiscValueItemSplitter) _
                   & "PPPMiscScriptType" & PPPMiscValueItemSplitter & "GetActiveObjectPropertiesDataString" & PPPMiscInfoItemSplitter

        Dim ShapeDrawStyleStr As String = ""
        Dim FillStyleInnerStr As String = ""
        Dim ShapeOutlineStyleInnerStr As String = ""
        Dim ObjectEffectsStr As String = ""
        If ActiveVObjRef.ShapeOutlineStyle IsNot Nothing Then ShapeDrawStyleStr = CInt(ActiveVObjRef.ShapeDrawStyle)
        If ((PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesAll) Or (PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesStyle)) And ActiveVObjRef.FillStyle IsNot Nothing Then FillStyleInnerStr = ActiveVObjRef.FillStyle.GetClassDataToString(False, False, False, False, False)
        If ((PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesAll) Or (PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesStyle)) And ActiveVObjRef.ShapeOutlineStyle IsNot Nothing Then ShapeOutlineStyleInnerStr = ActiveVObjRef.ShapeOutlineStyle.GetClassDataToString(False, False, False, False, False)
        If ((PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesAll) Or (PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesEffects)) And ActiveVObjRef.VObjEffects IsNot Nothing Then ObjectEffectsStr = ActiveVObjRef.VObjEffects.GetVObjEffectsDataToString(False, False)

        CopyString = CopyString & "ShapeDrawStyle" & PPPMiscValueItemSplitter & ShapeDrawStyleStr & PPPMiscInfoItemSplitter _
                   & "ObjFillStyle" & PPPMiscValueItemSplitter & FillStyleInnerStr & PPPMiscInfoItemSplitter _
                   & "ObjShapeOutlineStyle" & PPPMiscValueItemSplitter & ShapeOutlineStyleInnerStr & PPPMiscInfoItemSplitter _
                   & "ObjEffects" & PPPMiscValueItemSplitter & ObjectEffectsStr & PPPMiscInfoItemSplitter

        Return CopyString
    End Function

    ''' <summary>
    ''' Reads the four fields written by the matching builder and applies them to each selected
    ''' object, or to the active object when nothing is selected. An empty fill, outline or effects
    ''' field leaves that property unchanged. An empty ShapeDrawStyle resets the style to Filled.
    ''' </summary>
    Public Sub SetObjectsProperties_From_ActiveObjectPropertiesDataString_Old29122014(ByVal PasteVObjStr As String, Optional ByVal RefreshView As Boolean = True, Optional ByVal MergeMode As Boolean = False)

        If PasteVObjStr = "" Then Exit Sub
        Dim TmpColl As Collection
        PharsePPP_INFO_STRING(PasteVObjStr, TmpColl)

        If SelectedObjectsCount > 0 Then
            Dim SelectedObjectsIDX As Integer
            Dim CrntProcObj As Cls2010VectorialObject
            For SelectedObjectsIDX = 1 To SelectedObjectsCount
                CrntProcObj = PPPSelectedObjectsClc(SelectedObjectsIDX)
                If TmpColl("ObjFillStyle").FieldValue <> "" Then
                    If CrntProcObj.FillStyle IsNot Nothing Then CrntProcObj.FillStyle.SetClassDataFromString(TmpColl("ObjFillStyle").FieldValue, True)
                End If

                If TmpColl("ObjShapeOutlineStyle").FieldValue <> "" Then
                    If CrntProcObj.ShapeOutlineStyle IsNot Nothing Then CrntProcObj.ShapeOutlineStyle.SetClassDataFromString(TmpColl("ObjShapeOutlineStyle").FieldValue, True)
                End If

                If TmpColl("ObjEffects").FieldValue <> "" Then
                    If CrntProcObj.VObjEffects IsNot Nothing Then CrntProcObj.VObjEffects.SetVObjEffectsDataFromString(TmpColl("ObjEffects").FieldValue)
                End If

                If TmpColl("ShapeDrawStyle").FieldValue <> "" Then
                    CrntProcObj.ShapeDrawStyle = CInt(TmpColl("ShapeDrawStyle").FieldValue)
                Else
                    CrntProcObj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled
                End If

                ' Re-renders the object's inner bitmap buffers so the changed styles appear when
                ' the view is refreshed.
                CrntProcObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_BmRender, True, Nothing, False, False, False)
                CrntProcObj = Nothing
            Next

        Else
            Dim ActiveObjectRef As Cls2010VectorialObject = ActiveVObjRef
            If TmpColl("ObjFillStyle").FieldValue <> "" Then
                If ActiveObjectRef.FillStyle IsNot Nothing Then ActiveObjectRef.FillStyle.SetClassDataFromString(TmpColl("ObjFillStyle").FieldValue, True)
            End If

            If TmpColl("ObjShapeOutlineStyle").FieldValue <> "" Then
                If ActiveObjectRef.ShapeOutlineStyle IsNot Nothing Then ActiveObjectRef.ShapeOutlineStyle.SetClassDataFromString(TmpColl("ObjShapeOutlineStyle").FieldValue, True)
            End If

            If TmpColl("ObjEffects").FieldValue <> "" Then
                If ActiveObjectRef.VObjEffects IsNot Nothing Then ActiveObjectRef.VObjEffects.SetVObjEffectsDataFromString(TmpColl("ObjEffects").FieldValue)
            End If

            If TmpColl("ShapeDrawStyle").FieldValue <> "" Then
                ActiveObjectRef.ShapeDrawStyle = CInt(TmpColl("ShapeDrawStyle").FieldValue)
            Else
                ActiveObjectRef.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled
            End If

            ActiveObjectRef.RenderObjectToInnerBuffers(VObj_RenderState.VObj_BmRender, True, Nothing, False, False, False)
            ActiveObjectRef = Nothing
        End If


        If RefreshView Then RefresfALLViewRect(False, True, False, 1)

    End Sub
#End Region

    ''' <summary>
    ''' Returns the bounding rectangle, in bmScreen coordinates, of all selected objects, or of the
    ''' active object when nothing is selected. For example, objects spanning (10,20)-(50,60) and
    ''' (30,5)-(90,40) give X 10, Y 5, Width 80 and Height 55.
    ''' </summary>
    Private Function GetActiveOrSelectedBound_bmRect() As Rectangle

        Dim t_ObjectBounds_MinLeft As Integer = 1000000
        Dim t_ObjectBounds_MinTop As Integer = 1000000
        Dim t_ObjectBounds_MaxRight As Integer = -1000000
        Dim t_ObjectBounds_MaxBottom As Integer = -1000000

        If SelectedObjectsCount > 0 Then
            Dim SelectedObjectsIDX As Integer
            Dim CrntProcObj As Cls2010VectorialObject
            For SelectedObjectsIDX = 1 To SelectedObjectsCount
                CrntProcObj = PPPSelectedObjectsClc(SelectedObjectsIDX)
                If CrntProcObj.bmScreenLeft < t_ObjectBounds_MinLeft Then t_ObjectBounds_MinLeft = CrntProcObj.bmScreenLeft
                If CrntProcObj.bmScreenTop < t_ObjectBounds_MinTop Then t_ObjectBounds_MinTop = CrntProcObj.bmScreenTop
                If CrntProcObj.bmScreenRight > t_ObjectBounds_MaxRight Then t_ObjectBounds_MaxRight = CrntProcObj.bmScreenRight
                If CrntProcObj.bmScreenBottom > t_ObjectBounds_MaxBottom Then t_ObjectBounds_MaxBottom = CrntProcObj.bmScreenBottom
                CrntProcObj = Nothing
            Next


        Else
            t_ObjectBounds_MinLeft = ActiveVObjRef.bmScreenLeft
            t_ObjectBounds_MinTop = ActiveVObjRef.bmScreenTop
            t_ObjectBounds_MaxRight = ActiveVObjRef.bmScreenRight
            t_ObjectBounds_MaxBottom = ActiveVObjRef.bmScreenBottom
        End If

        ' The function's implicit return variable is a Rectangle structure that starts at its
        ' default, so setting its fields one by one builds the result.
        GetActiveOrSelectedBound_bmRect.X = t_ObjectBounds_MinLeft
        GetActiveOrSelectedBound_bmRect.Y = t_ObjectBounds_MinTop
        GetActiveOrSelectedBound_bmRect.Width = t_ObjectBounds_MaxRight - t_ObjectBounds_MinLeft
        GetActiveOrSelectedBound_bmRect.Height = t_ObjectBounds_MaxBottom - t_ObjectBounds_MinTop
    End Function


#Region "...general project properties "
#End Region
#Region "active project/Page functions"
#End Region
#Region "Copy/paste Actions"
    ''' <summary>
    ''' Refuses to copy, with a message, when the selection or area shows no visible data. Otherwise
    ''' it wraps the copy in an action command. History is recorded only when l_RecordActions is
    ''' set; the IIf result is converted to Boolean.
    ''' </summary>
    Public Sub Copy(Optional AddSelectActionToHistory As Boolean = True)
        If Not IsAreaContainsVisibleData() Then
            MsgBox("No visible data was found on the selected layer(s) and/or selected area. " & _
                   "Please make sure you selected the correct layer(s)/area")
            Exit Sub
        End If

        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("Copy", "Copy", GeneralActionTypes.Copy, ExecuteActionMode.DefAutoExecute, 0)
        Copy_ViaAction(l_ActionCommand, IIf(l_RecordActions, AddSelectActionToHistory, False))
        l_ActionCommand = Nothing

    End Sub
    ''' <summary>
    ''' Takes one of three paths: copying whole objects with their data string, copying only the
    ''' on-canvas pixels of objects, or copying a selected area through its mask. It does nothing
    ''' when there is no active frame. A history entry is added before and after the copy.
    ''' </summary>
    Public Sub Copy_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional AddSelectActionToHistory As Boolean = True)
        If PPPImgActiveFrame Is Nothing Then Exit Sub

        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_DoNothing_B, "Copy", Nothing, False)

        If Not SelectedArea Then
            Dim bmRect As Rectangle = GetActiveOrSelectedBound_bmRect()
            Dim CopyWholeObject As Boolean = True
            ' A 10-pixel tolerance counts near-canvas objects as inside. For example, on an
            ' 800-pixel-wide frame a rectangle from X -5 to Right 805 copies without asking.
            If (bmRect.X >= -10) And (bmRect.Y >= -10) And (bmRect.Right <= ActiveFrameWidthPx + 10) And _
                (bmRect.Bottom <= ActiveFrameHeightPx + 10) Then
                CopyWholeObject = True
            Else
                If MsgBox("Some of the selected layer(s) exceeds the canvas. Do you wish to fully copy the selected layer(s)?" & vbNewLine & vbNewLine &
                          "* To fully copy the selected layer(s) press Yes. To copy only the visible area Press No", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    CopyWholeObject = False
                Else
                    CopyWholeObject = True
                End If
            End If

            If CopyWholeObject Then
                Dim CmpImgBuffer As Bitmap
                ' The frame is rendered twice over the same rectangle. The second call differs in
                ' one flag and produces the mask bitmap that is stored alongside the image.
                CmpImgBuffer = New Bitmap(bmRect.Width, bmRect.Height, Imaging.PixelFormat.Format24bppRgb)
                PPPImgActiveFrame.RenderImageIntoBitmap(CmpImgBuffer, bmRect.X, bmRect.Y, CmpImgBuffer.Width, CmpImgBuffer.Height, 1, False, False, True, False, "", 0)
                Dim PosMskBuffer As Bitmap
                PosMskBuffer = New Bitmap(bmRect.Width, bmRect.Height, Imaging.PixelFormat.Format24bppRgb)
                PPPImgActiveFrame.RenderImageIntoBitmap(PosMskBuffer, bmRect.X, bmRect.Y, CmpImgBuffer.Width, CmpImgBuffer.Height, 1, False, True, True, False, "", 0)
                SetClipboardImage(CmpImgBuffer)

                ' The helper keeps the objects' data string together with both bitmaps, while the
                ' system clipboard receives only the image.
                Dim ObjDataStr As String = GetActiveOrSelectedObjectsDataString(False, False, "Transparent", False)
                Glbl_CopyHelpBuffer = Nothing
                Glbl_CopyHelpBuffer = New ClsClipboardCopyHelper
                Glbl_CopyHelpBuffer.SetData(ObjDataStr, CmpImgBuffer, PosMskBuffer, CopyHelperDataType.ObjectDataString)

            Else
                Glbl_CopyHelpBuffer = Nothing
                Dim CmpImgBuffer As Bitmap
                ' The whole frame is rendered so that pixels outside the canvas are dropped. Both
                ' bitmaps are then cropped to the content bounds found in the mask.
                CmpImgBuffer = New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, Imaging.PixelFormat.Format24bppRgb)
                PPPImgActiveFrame.RenderImageIntoBitmap(CmpImgBuffer, 0, 0, CmpImgBuffer.Width, CmpImgBuffer.Height, 1, False, False, True, False, "", 0)
                Dim PosMskBuffer As Bitmap
                PosMskBuffer = New Bitmap(CmpImgBuffer.Width, CmpImgBuffer.Height, Imaging.PixelFormat.Format24bppRgb)
                PPPImgActiveFrame.RenderImageIntoBitmap(PosMskBuffer, 0, 0, CmpImgBuffer.Width, CmpImgBuffer.Height, 1, False, True, True, False, "", 0)

                Dim bmpCrtaUtilObj As New BelviVex.ClassBitmapFunctions1
                Dim SelectionRect As Rectangle
                SelectionRect = bmpCrtaUtilObj.SelectionRectBoundDetect(PosMskBuffer)

                ' Clone returns new bitmaps, so the full-size originals are disposed once cropped.
                ' When no content is detected, the uncropped buffers are kept.
                If SelectionRect.Width > 0 And SelectionRect.Height > 0 Then
                    Dim OldImgBuffer As Bitmap = CmpImgBuffer
                    Dim OldMskBuffer As Bitmap = PosMskBuffer
                    CmpImgBuffer = CmpImgBuffer.Clone(SelectionRect, CmpImgBuffer.PixelFormat)
                    PosMskBuffer = PosMskBuffer.Clone(SelectionRect, PosMskBuffer.PixelFormat)
                    OldImgBuffer.Dispose()
                    OldMskBuffer.Dispose()
                End If

                Glbl_CopyHelpBuffer = Nothing
                Glbl_CopyHelpBuffer = New ClsClipboardCopyHelper
                ' This overload stores only the mask and the image, with no object data string.
                Glbl_CopyHelpBuffer.SetData(PosMskBuffer, CmpImgBuffer)
                SetClipboardImage(CmpImgBuffer)

            End If

        Else
            Glbl_CopyHelpBuffer = Nothing
            '=================================================================
            '"Selected Area" - Mask Copy
            '=================================================================
            RefreshSelectedAreaRealMask()

            ' Buffers are sized and placed from SelAreaMsk_RealMaskSizeLocation, which the
            ' preceding mask refresh updates for the current selection.
            Dim CmpImgBuffer As Bitmap
            CmpImgBuffer = New Bitmap(SelAreaMsk_RealMaskSizeLocation.Width, SelAreaMsk_RealMaskSizeLocation.Height, Imaging.PixelFormat.Format24bppRgb)
            PPPImgActiveFrame.RenderImageIntoBitmap(CmpImgBuffer, SelAreaMsk_RealMaskSizeLocation.X, SelAreaMsk_RealMaskSizeLocation.Y, CmpImgBuffer.Width, CmpImgBuffer.Height, 1, False, False, True, False, "", 0)
            Dim PosMskBuffer As Bitmap
            PosMskBuffer = New Bitmap(CmpImgBuffer.Width, CmpImgBuffer.Height, Imaging.PixelFormat.Format24bppRgb)
            PPPImgActiveFrame.RenderImageIntoBitmap(PosMskBuffer, SelAreaMsk_RealMaskSizeLocation.X, SelAreaMsk_RealMaskSizeLocation.Y, CmpImgBuffer.Width, CmpImgBuffer.Height, 1, False, True, True, False, "", 0)
            ' When a selection-area mask buffer exists, it is combined into the rendered mask, so
            ' the content bounds and the stored mask follow the selected area.
            If SelAreaMsk_RealMaskBuffer IsNot Nothing Then BitBltLowValue(PosMskBuffer, SelAreaMsk_RealMaskBuffer, 0, 0, PosMskBuffer.Width, PosMskBuffer.Height, 0, 0, 0)

            Dim bmpCrtaUtilObj As New BelviVex.ClassBitmapFunctions1
            Dim SelectionRect As Rectangle
            SelectionRect = bmpCrtaUtilObj.SelectionRectBoundDetect(PosMskBuffer)


            ' This step crops both bitmaps to the detected content and disposes the uncropped
            ' originals, the same way as the clipped-object path.
            If SelectionRect.Width > 0 And SelectionRect.Height > 0 Then
                Dim OldImgBuffer As Bitmap = CmpImgBuffer
                Dim OldMskBuffer As Bitmap = PosMskBuffer
                CmpImgBuffer = CmpImgBuffer.Clone(SelectionRect, CmpImgBuffer.PixelFormat)
                PosMskBuffer = PosMskBuffer.Clone(SelectionRect, PosMskBuffer.PixelFormat)
                OldImgBuffer.Dispose()
                OldMskBuffer.Dispose()
            End If


            Glbl_CopyHelpBuffer = Nothing
            Glbl_CopyHelpBuffer = New ClsClipboardCopyHelper
            Glbl_CopyHelpBuffer.SetData(PosMskBuffer, CmpImgBuffer)

            SetClipboardImage(CmpImgBuffer)
            '------------------------------------------------------------------

        End If

        ' Closes the pair begun at the start of the copy by recording the action command.
        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Copy", l_ActionCommand, False)
    End Sub

    ''' <summary>
    ''' Builds a "Copy Merged" action command and hands it to CopyMerged_ViaAction. Unlike Copy, it
    ''' does not first check for visible data.
    ''' </summary>
    Public Sub CopyMerged(Optional AddSelectActionToHistory As Boolean = True)
        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("Copy Merged", "Copy Merged", GeneralActionTypes.CopyMergedLayes, ExecuteActionMode.DefAutoExecute, 0)
        CopyMerged_ViaAction(l_ActionCommand, IIf(l_RecordActions, AddSelectActionToHistory, False))
        l_ActionCommand = Nothing
    End Sub

#End Region

End Class
