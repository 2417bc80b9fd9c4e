' Selection-area operations on the active frame: lifting the selected pixels into a new floating
' object, cropping the board to the selection, testing whether the selection covers visible
' pixels, and rasterizing objects. Float and crop both begin with IsAreaContainsVisibleData, which
' refreshes the real selection mask (SelAreaMsk_RealMaskSizeLocation and
' SelAreaMsk_RealMaskBuffer); later steps read that mask to size bitmaps and compute offsets. Both
' remove the original content through DeleteOrClearSelectedArea and record history steps only when
' their history flag is set. Crop inverts the selection to clear everything outside it, inverts
' back, then shrinks the board to the mask's bounds.
Imports TelviNix.ClsPPPImageHolder
Imports TelviNix.ClsPPPImageLayer
Imports BelviVex
Imports TelviNix.ClsPPPImageViewer
Imports TelviNix.ClsActionCommand

Partial Public Class CtlPPPImager
    Inherits UserControl

    'mainframe container , it contains history layers ...etcetera


    ''' <summary>
    ''' Add a duplicate floated object for the selection content and delete the selection area content from where it was
    ''' </summary>
    Public Function FloatSelectedAreaContect(Optional ByVal SaveActionToHistory As Boolean = True, Optional ByVal ShowMsgAlerts As Boolean = True) As Boolean
        ' Every early exit below therefore returns False.
        FloatSelectedAreaContect = False

        If SelectedArea = False Then Exit Function

        ' Besides testing, this call refreshes the real selection mask; the message is optional,
        ' but the exit happens either way.
        If IsAreaContainsVisibleData() = False Then
            If ShowMsgAlerts Then MsgBox("No visible data was found on the selected layer(s) and/or selected area. Please make sure you selected the correct layer(s)/area")
            Exit Function
        End If

        '1) RUN COPY FUNCTION FIRST
        Dim AlphaMaskExist As Boolean = True

        ' Recomputed so the mask rectangle matches the current selection before it sizes the
        ' bitmaps and sets the object's position.
        RefreshSelectedAreaRealMask()

        ' The colour bitmap covers the selection's bounding rectangle in image coordinates, not
        ' the whole board.
        Dim ObjBMP As New Bitmap(SelAreaMsk_RealMaskSizeLocation.Width, SelAreaMsk_RealMaskSizeLocation.Height, Imaging.PixelFormat.Format24bppRgb)

        PPPImgActiveFrame.RenderImageIntoBitmap(ObjBMP, _
                                                SelAreaMsk_RealMaskSizeLocation.X, _
                                                SelAreaMsk_RealMaskSizeLocation.Y, _
                                                ObjBMP.Width, ObjBMP.Height, 1, False, False, AlphaMaskExist, False, "", 0)

        Dim ObjAlpha As New Bitmap(ObjBMP.Width, ObjBMP.Height, Imaging.PixelFormat.Format24bppRgb)

        ' Same render as above except for the seventh argument; the result becomes the floated
        ' object's alpha bitmap.
        PPPImgActiveFrame.RenderImageIntoBitmap(ObjAlpha, _
                                                SelAreaMsk_RealMaskSizeLocation.X, _
                                                SelAreaMsk_RealMaskSizeLocation.Y, _
                                                ObjBMP.Width, ObjBMP.Height, 1, False, True, AlphaMaskExist, False, "", 0)

        ' Combines the selection mask buffer into the alpha at the same origin; skipped when no
        ' mask buffer exists.
        If SelAreaMsk_RealMaskBuffer IsNot Nothing Then BitBltLowValue(ObjAlpha, SelAreaMsk_RealMaskBuffer, 0, 0, ObjAlpha.Width, ObjAlpha.Height, 0, 0, 0)
        ' Finds the bounds of the non-empty alpha. Example: a 200x100 selection at (50,40) whose
        ' content fills (10,5,80,60) trims both bitmaps to 80x60, and the object is later placed
        ' at (60,45).
        Dim rectBnd As Rectangle = (New ClassBitmapFunctions1).SelectionRectBoundDetect(ObjAlpha)
        If rectBnd.Width > 0 And rectBnd.Height > 0 Then
            ' Both bitmaps are cut with the same rectangle so colour and alpha stay pixel-aligned;
            ' each original is disposed only after its clone exists.
            Dim TrimBMP As Bitmap = ObjBMP.Clone(rectBnd, ObjBMP.PixelFormat)
            ObjBMP.Dispose()
            ObjBMP = TrimBMP
            Dim TrimAlpha As Bitmap = ObjAlpha.Clone(rectBnd, ObjAlpha.PixelFormat)
            ObjAlpha.Dispose()
            ObjAlpha = TrimAlpha
        End If

        '2) RUN DELETE FUNCTION NEXT
        Dim outlinestyle As New Cls2010Styles(True)
        ' Listeners may fill in the outline style before it is passed to the delete call.
        RaiseEvent OutlineStyleNeeded(outlinestyle)

        ' Removes the original pixels so the content exists only in the floated object; the
        ' history flag is passed through.
        DeleteOrClearSelectedArea(RasterActionMode.RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseRunOnBitmap, outlinestyle, False, False, False, SaveActionToHistory)

        outlinestyle = Nothing
        ' Called after each history-recording step (delete, deselect, add) whenever history is
        ' being saved.
        If SaveActionToHistory Then SetONautoRunLastHistoryAction("")
        ' 3) run the Create Floating Object Function
        'DuplicateSelected objectS ForFLoating
        SelectNoneArea(False, SaveActionToHistory)
        If SaveActionToHistory Then SetONautoRunLastHistoryAction("")


        Dim NewVobj As New Cls2010VectorialObject(False)
        Call NewVobj.CreateVecBitmap(ObjBMP, ObjAlpha, 0, 0, 100, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)
        ' Position is the mask origin plus the trim offset, so the object lands exactly where its
        ' pixels were cut from.
        NewVobj.bmScreenLeft = SelAreaMsk_RealMaskSizeLocation.X + rectBnd.X
        NewVobj.bmScreenTop = SelAreaMsk_RealMaskSizeLocation.Y + rectBnd.Y

        ' The lock mode comes from the control-wide setting for dragged or pasted floated objects.
        NewVobj.MaskLockMode = Switch_DargPastedFloatedObject_MaskLockMode

        AddObjectToImage(NewVobj, SaveActionToHistory, "Drag Selection Content", True, -1)
        If SaveActionToHistory Then SetONautoRunLastHistoryAction("")

        ObjBMP = Nothing
        ObjBMP = Nothing
        NewVobj = Nothing

        If SaveActionToHistory Then SetONautoRunLastHistoryAction("")

        ' Set to True only after delete, deselect and add have all run.
        FloatSelectedAreaContect = True

        ' Raised because SelectNoneArea changed the selection above.
        RaiseEvent SelectedAreaChanged()

    End Function


    ''' <summary>
    ''' Wraps the crop in a "CropSelection" action command so the history entry written at the end
    ''' can refer to it.
    ''' </summary>
    Public Sub CropSelectedArea(Optional ByVal RefreshView As Boolean = True, Optional ByVal AddToHistory As Boolean = True, Optional ByVal ShowAlerts As Boolean = True)
        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("CropSelection", "Crop Selection", GeneralActionTypes.SelectionCrop, ExecuteActionMode.DefAutoExecute, 0)

        CropSelectedArea_ViaAction(l_ActionCommand, RefreshView, AddToHistory, ShowAlerts)
        l_ActionCommand = Nothing
    End Sub

    ''' <summary>
    ''' Declared without a return type, so it returns Nothing, not False, on early exits and True on
    ''' success.
    ''' </summary>
    Public Function CropSelectedArea_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddSelectActionToHistory As Boolean = True,
                                               Optional ByVal ShowAlerts As Boolean = True)
        CropSelectedArea_ViaAction = Nothing

        If SelectedArea = False Then Exit Function

        ' When ShowAlerts is False the crop continues even if no visible data was found.
        If IsAreaContainsVisibleData() = False And ShowAlerts = True Then
            MsgBox("No visible data was found on the selected layer(s) and/or selected area. Please make sure you selected the correct layer(s)/area")
            Exit Function
        End If

        ' Answering No refreshes the view and leaves the image untouched; nothing has been changed
        ' or recorded yet.
        If ActiveFrameContainsVectorialObjects And ShowAlerts = True Then
            If MsgBox("The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?", vbYesNo) = vbNo Then
                RefresfALLViewRect(False, True, False, 1)
                Exit Function
            End If
        End If

        Dim HrGlass As New ClsHourGlass
        ' A full snapshot of all objects is taken before any change; the entry at the end records
        ' the completed command.
        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_AllImageObjectsFULLDATA_Changed_B, "Crop Selection", Nothing, False)
        RemoveEventHandlerToAllObjects()

        ' After inverting, the selection covers everything outside the original area, so the
        ' delete below clears exactly what the crop discards; the second inversion restores it.
        SelectionInvert(False, False)
        RefreshSelectedAreaRealMask()

        ' Sized ImageObjectsCount+1 and used 1-based, matching the object index loops.
        Dim SelVobjArr(ImageObjectsCount) As Boolean
        Dim ActObjIdx As Integer = GetActiveObjectIndex()
        ' With several objects, each one's selection state is saved and then all are selected so
        ' the clear reaches every object; the saved state is restored after the crop.
        If ImageObjectsCount > 1 Then
            For Idx As Integer = 1 To ImageObjectsCount
                SelVobjArr(Idx) = GetLayerVObjRef(Idx).Selected
            Next
            DeselectAllObjectsAndGroups(False, False, False)
            For Idx As Integer = 1 To ImageObjectsCount
                SelectObjectsByIndex(Idx, True, False, False, False, False)
            Next
        End If

        DeleteOrClearSelectedArea(RasterActionMode.RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseRunOnBitmap, Nothing, False, False, False, False)
        SelectionInvert(False, False)
        RefreshSelectedAreaRealMask()

        ' Every layer of the active frame is rasterized so its pixels can be shifted with the
        ' board.
        For idx As Integer = 1 To PPPImgActiveFrame.GetLayersCount
            PPPImgActiveFrame.GetLayerRef(idx).RasterizeObject(True, True, True, False, True)
        Next


        ' New size is the mask rectangle minus the empty margin of its buffer. Example: mask at
        ' (30,20), 100x80 buffer, bounds (10,5,60,40) gives a 60x40 board with content moved by
        ' (-40,-25).
        Dim BndRect As Rectangle = (New ClassBitmapFunctions1).SelectionRectBoundDetect(SelAreaMsk_RealMaskBuffer)
        PPPImgActiveFrame.AdjustBoardSize( _
            SelAreaMsk_RealMaskSizeLocation.Width - (SelAreaMsk_RealMaskBuffer.Width - BndRect.Width), _
            SelAreaMsk_RealMaskSizeLocation.Height - (SelAreaMsk_RealMaskBuffer.Height - BndRect.Height), _
            -SelAreaMsk_RealMaskSizeLocation.X - BndRect.X, _
            -SelAreaMsk_RealMaskSizeLocation.Y - BndRect.Y)
        ' The selection moves by the same offset so it stays over the cropped content.
        MoveSelectedAreaGroupCenterByXY(-SelAreaMsk_RealMaskSizeLocation.X - BndRect.X, _
                                        -SelAreaMsk_RealMaskSizeLocation.Y - BndRect.Y, False)


        If ImageObjectsCount > 1 Then
            DeselectAllObjectsAndGroups(False, False, False)
            For idx As Long = 1 To ImageObjectsCount
                If SelVobjArr(idx) Then SelectObjectsByIndex(idx, True, False, False, False, False)
            Next
            ' The active object saved before the crop is restored by index.
            SetActiveObjectByIndex(ActObjIdx, False, False)
        End If



        ' Callers running several edits in a row can skip the refit and list refresh.
        If RefreshView Then

            FitAndRefreshCtl(-1, -1, True)
            RefreshAllTexts()
            RaiseEvent FullyRefreshAllLayerList()

            AutoFit(True)
        End If

        ' Handlers removed before the bulk changes are reattached here, before the final history
        ' entry.
        AddEventHandlerToAllObjects()
        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Crop Selection", l_ActionCommand, False)


        CropSelectedArea_ViaAction = True

    End Function

    ''' <summary>
    ''' Changing the value redraws the view at once so the marks appear or vanish immediately.
    ''' </summary>
    Public Property HideSelectionAreaMarks() As Boolean
        Get
            Return HideSelectionMark
        End Get
        Set(ByVal value As Boolean)
            HideSelectionMark = value
            RefresfALLViewRect(False, True, False, 1)
        End Set
    End Property


    Public Function GetImageColorsCount() As Integer
        ' Colours are counted on the flattened view of the entire image, not on one layer.
        GetImageColorsCount = IEvGetImageColorCunt(GetEntireImageFlatView)
    End Function


    ''' <summary>
    ''' Refreshes the real selection mask as a side effect whenever a selection exists; the float
    ''' and crop routines rely on that.
    ''' </summary>
    Private Function IsAreaContainsVisibleData() As Boolean

        Dim i As Integer
        Dim W As New ClassBitmapFunctions1
        Dim VObjRef As Cls2010VectorialObject
        IsAreaContainsVisibleData = False

        If SelectedArea Then
            RefreshSelectedAreaRealMask()
            If PPPSelectedObjectsClc.Count > 0 Then
                For i = 1 To PPPSelectedObjectsClc.Count
                    VObjRef = PPPSelectedObjectsClc.Item(i)
                    ' Inclusive rectangle-overlap test; objects outside the selection or hidden
                    ' are skipped without probing their masks.
                    If VObjRef.Visible And VObjRef.bmScreenLeft <= SelAreaMsk_RealMaskSizeLocation.Right _
                        And VObjRef.bmScreenRight >= SelAreaMsk_RealMaskSizeLocation.Left _
                        And VObjRef.bmScreenTop <= SelAreaMsk_RealMaskSizeLocation.Bottom _
                        And VObjRef.bmScreenBottom >= SelAreaMsk_RealMaskSizeLocation.Top Then

                        ' Offsets and sizes are local to the object's mask. Example: an object
                        ' spanning x 100 to 150 and a selection spanning 80 to 140 give xL 0 and
                        ' nW 40.
                        Dim xL As Integer = IIf(SelAreaMsk_RealMaskSizeLocation.Left > VObjRef.bmScreenLeft, SelAreaMsk_RealMaskSizeLocation.Left - VObjRef.bmScreenLeft, 0)
                        Dim yT As Integer = IIf(SelAreaMsk_RealMaskSizeLocation.Top > VObjRef.bmScreenTop, SelAreaMsk_RealMaskSizeLocation.Top - VObjRef.bmScreenTop, 0)
                        Dim nW As Integer = IIf(SelAreaMsk_RealMaskSizeLocation.Right > VObjRef.bmScreenRight, VObjRef.bmScreenWidth, SelAreaMsk_RealMaskSizeLocation.Right - VObjRef.bmScreenLeft)
                        Dim nH As Integer = IIf(SelAreaMsk_RealMaskSizeLocation.Bottom > VObjRef.bmScreenBottom, VObjRef.bmScreenHeight, SelAreaMsk_RealMaskSizeLocation.Bottom - VObjRef.bmScreenTop)

                        ' Any active pixel in the probed part of one object is enough; the loop
                        ' stops at the first hit.
                        If W.IsAreaActive(VObjRef.hDC_PicMsk, xL, yT, nW, nH) > 0 Then
                            IsAreaContainsVisibleData = True : Exit For
                        End If

                    End If
                Next
            Else
                ' With no selected objects only the active object is tested, without checking its
                ' visibility or overlap with the selection first.
                VObjRef = ActiveVObjRef
                Dim xL As Integer = IIf(SelAreaMsk_RealMaskSizeLocation.Left > VObjRef.bmScreenLeft, SelAreaMsk_RealMaskSizeLocation.Left - VObjRef.bmScreenLeft, 0)
                Dim yT As Integer = IIf(SelAreaMsk_RealMaskSizeLocation.Top > VObjRef.bmScreenTop, SelAreaMsk_RealMaskSizeLocation.Top - VObjRef.bmScreenTop, 0)
                Dim nW As Integer = IIf(SelAreaMsk_RealMaskSizeLocation.Right > VObjRef.bmScreenRight, VObjRef.bmScreenWidth, SelAreaMsk_RealMaskSizeLocation.Right - VObjRef.bmScreenLeft)
                Dim nH As Integer = IIf(SelAreaMsk_RealMaskSizeLocation.Bottom > VObjRef.bmScreenBottom, VObjRef.bmScreenHeight, SelAreaMsk_RealMaskSizeLocation.Bottom - VObjRef.bmScreenTop)
                If W.IsAreaActive(VObjRef.hDC_PicMsk, xL, yT, nW, nH) > 0 Then
                    'make sure to check if the opacity value is visible
                    If W.IsAreaActive(VObjRef.hDC_PicMsk, 0, 0, VObjRef.bmScreenWidth, _
                       VObjRef.bmScreenHeight) > 0 Then IsAreaContainsVisibleData = True
                End If

            End If
        Else
            'check all the selected object(s) visibility
            If PPPSelectedObjectsClc.Count > 0 Then
                ' Without a selection area the whole mask of each visible selected object is
                ' probed, stopping at the first with active pixels.
                For i = 1 To PPPSelectedObjectsClc.Count
                    VObjRef = PPPSelectedObjectsClc.Item(i)
                    If VObjRef.Visible Then
                        If W.IsAreaActive(VObjRef.hDC_PicMsk, 0, 0, VObjRef.bmScreenWidth, _
                                          VObjRef.bmScreenHeight) > 0 Then
                            IsAreaContainsVisibleData = True
                            Exit For
                        End If
                    End If
                Next
            Else
                ' The active object counts only if it is visible and its whole mask has active
                ' pixels.
                VObjRef = ActiveVObjRef
                If VObjRef.Visible Then
                    If W.IsAreaActive(VObjRef.hDC_PicMsk, 0, 0, VObjRef.bmScreenWidth, _
                                      VObjRef.bmScreenHeight) > 0 Then IsAreaContainsVisibleData = True
                End If
            End If

        End If

        W = Nothing

    End Function

    Public Sub RasterizeObject(ByRef l_VObj As Cls2010VectorialObject, Optional ByVal RenderToInnerBuffersAfterRasterize As Boolean = True, Optional ByVal ForceRasterizeAnyway As Boolean = False)
        ' A Nothing reference is ignored; the last three flags passed on are fixed.
        If l_VObj IsNot Nothing Then l_VObj.RasterizeObject(RenderToInnerBuffersAfterRasterize, ForceRasterizeAnyway, False, False, True)
    End Sub
    ''' <summary>
    ''' Rasterizes each selected object in turn through RasterizeObject with the same two flags;
    ''' does nothing when no objects are selected.
    ''' </summary>
    Private Function RasterizeSelectedObjects(Optional ByVal RenderToInnerBuffersAfterRasterize As Boolean = True, Optional ByVal ForceRasterizeAnyway As Boolean = False)
        If GetSelectedObjectsCount() > 0 Then
            For idx As Integer = 1 To PPPSelectedObjectsClc.Count
                Dim l_VObj As Cls2010VectorialObject = PPPSelectedObjectsClc.Item(idx)
                RasterizeObject(l_VObj, RenderToInnerBuffersAfterRasterize, ForceRasterizeAnyway)
                l_VObj = Nothing
            Next
        End If
    End Function


End Class
