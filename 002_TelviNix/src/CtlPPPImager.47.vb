' Implements the control's copy, cut, paste, delete and undo/redo commands on the active frame.
' Each public command builds a ClsActionCommand and passes it to its _ViaAction twin. The twin
' does the work and, when history is on, usually writes a history entry before the change and an
' ObjectChangedByActionCommand_Change_A entry carrying the command after it. Copy paths put a
' bitmap on the system clipboard and store a matching ClsClipboardCopyHelper in
' Glbl_CopyHelpBuffer. Paste paths read the clipboard bitmap back and ask that helper for the mask
' or data string it holds, falling back to a plain bitmap or text object when it yields none.
' Pasted objects get a fresh key, are added to the active frame and selected at the view's real
' coordinates, then are scaled down if they outgrow the frame.
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports IEvolution2
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class CtlPPPImager

    Inherits System.Windows.Forms.UserControl



#Region "Paste Actions  "

#Region "Copy Actions Section "


    ''' <summary>
    ''' Copies what the active frame renders, not a single object: either the whole frame or only
    ''' the selected area. It is rendered once as color and once as a mask (the True argument), and
    ''' both are cropped to the mask's bounds. With two or more selected objects, only the selection
    ''' is drawn. Nothing happens without an active frame.
    ''' </summary>
    Sub CopyMerged_ViaAction(ByRef l_ActionCommand As ClsActionCommand, _
                       Optional ByVal AddSelectActionToHistory As Boolean = True)

        If (PPPImgActiveFrame Is Nothing) = False Then
            '*****************************************************
            '*****************************************************
            If AddSelectActionToHistory = True Then
                ' Opens the history pair; the closing entry at the end carries the action command
                ' so the copy can be recorded or replayed.
                AddActionToHistory(HistoryAddActionType.Object_DoNothing_B, "Copy")
            End If
            '*****************************************************
            '*****************************************************
            Glbl_CopyHelpBuffer = Nothing

            Dim DrawonlySelection As Boolean = False
            ' Only two or more selected objects switch rendering to the selection; a single
            ' selected object still renders with the whole frame.
            If Me.SelectedObjectsCount > 1 Then DrawonlySelection = True

            If Me.SelectedArea = False Then

                ' Frame-sized 24-bit bitmap rendered at scale 1 from origin 0,0.
                Dim MergedBmp As New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                PPPImgActiveFrame.RenderImageIntoBitmap(MergedBmp, 0, 0, MergedBmp.Width, MergedBmp.Height, 1, False, , DrawonlySelection)

                ' Same render with the mask flag set; the helper keeps this mask, while the
                ' clipboard itself only receives the color bitmap.
                Dim MergedBmpMsk As New Bitmap(MergedBmp.Width, MergedBmp.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                PPPImgActiveFrame.RenderImageIntoBitmap(MergedBmpMsk, 0, 0, MergedBmp.Width, MergedBmp.Height, 1, False, True, DrawonlySelection)

                If DrawonlySelection = True Then
                    ' Crops both bitmaps to the bounding box found in the mask. An empty box keeps
                    ' the full frame-sized pair. The clones are taken before the originals are
                    ' disposed, because the crop reads from them.
                    Dim SelRect As Rectangle = New BelviVex.ClassBitmapFunctions1().SelectionRectBoundDetect(MergedBmpMsk)
                    If SelRect.Width > 0 And SelRect.Height > 0 Then
                        Dim FullBmp As Bitmap = MergedBmp, FullBmpMsk As Bitmap = MergedBmpMsk
                        MergedBmp = MergedBmp.Clone(SelRect, MergedBmp.PixelFormat)
                        MergedBmpMsk = MergedBmpMsk.Clone(SelRect, MergedBmpMsk.PixelFormat)
                        FullBmp.Dispose() : FullBmpMsk.Dispose()
                    End If
                End If

                ' The helper pairs mask and color so a later paste that hands back this clipboard
                ' bitmap can recover its mask.
                Glbl_CopyHelpBuffer = Nothing : Glbl_CopyHelpBuffer = New ClsClipboardCopyHelper
                Glbl_CopyHelpBuffer.SetData(MergedBmpMsk, MergedBmp)
                SetClipboardImage(MergedBmp)

            Else
                ' Updates SelAreaMsk_RealMaskSizeLocation and SelAreaMsk_RealMaskBuffer, which
                ' size and position the renders below.
                RefreshSelectedAreaRealMask()


                ' Color render of just the area's bounding rectangle, read from the frame at that
                ' rectangle's X and Y.
                Dim Rect_RealMaskColor As New Bitmap(SelAreaMsk_RealMaskSizeLocation.Width, SelAreaMsk_RealMaskSizeLocation.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                PPPImgActiveFrame.RenderImageIntoBitmap(Rect_RealMaskColor, _
                                            SelAreaMsk_RealMaskSizeLocation.X, _
                                            SelAreaMsk_RealMaskSizeLocation.Y, _
                                            Rect_RealMaskColor.Width, _
                                            Rect_RealMaskColor.Height, , , , DrawonlySelection)

                Dim Rect_RealMaskBitmap As New Bitmap(Rect_RealMaskColor.Width, Rect_RealMaskColor.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                PPPImgActiveFrame.RenderImageIntoBitmap(Rect_RealMaskBitmap, _
                                SelAreaMsk_RealMaskSizeLocation.X, _
                                SelAreaMsk_RealMaskSizeLocation.Y, _
                                Rect_RealMaskColor.Width, _
                                Rect_RealMaskColor.Height, , , True, DrawonlySelection)

                ' When a real mask buffer exists, it is combined into the rendered mask with
                ' BitBltLowValue at 0,0, so the area's shape, not only its rectangle, shapes the
                ' copied mask.
                If (SelAreaMsk_RealMaskBuffer Is Nothing) = False Then
                    BitBltLowValue(Rect_RealMaskBitmap, SelAreaMsk_RealMaskBuffer, 0, 0, Rect_RealMaskBitmap.Width, Rect_RealMaskBitmap.Height)
                End If

                ' Same crop as the whole-frame branch. For example, a 300x200 area whose mask has
                ' content only in a 100x50 box yields 100x50 color and mask bitmaps.
                Dim SelRect As Rectangle = New BelviVex.ClassBitmapFunctions1().SelectionRectBoundDetect(Rect_RealMaskBitmap)
                If SelRect.Width > 0 And SelRect.Height > 0 Then
                    Dim FullColor As Bitmap = Rect_RealMaskColor, FullMask As Bitmap = Rect_RealMaskBitmap
                    Rect_RealMaskColor = Rect_RealMaskColor.Clone(SelRect, Rect_RealMaskColor.PixelFormat)
                    Rect_RealMaskBitmap = Rect_RealMaskBitmap.Clone(SelRect, Rect_RealMaskBitmap.PixelFormat)
                    FullColor.Dispose() : FullMask.Dispose()
                End If

                Glbl_CopyHelpBuffer = Nothing : Glbl_CopyHelpBuffer = New ClsClipboardCopyHelper
                Glbl_CopyHelpBuffer.SetData(Rect_RealMaskBitmap, Rect_RealMaskColor)
                SetClipboardImage(Rect_RealMaskColor)

            End If
            '*****************************************************
            '*****************************************************
            If AddSelectActionToHistory = True Then
                ' Closing half of the history pair opened at the start.
                AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Copy", l_ActionCommand)
            End If
            '*****************************************************
            '*****************************************************
        End If


    End Sub

    ''' <summary>
    ''' The chosen copy mode travels as the command's action type, cast to GeneralActionTypes here
    ''' and back to CopyObjectPropertiesMode in CopyProperties_ViaAction. History is written only
    ''' while actions are being recorded.
    ''' </summary>
    Sub CopyProperties(Optional ByVal PropertiesCopyOption As CopyObjectPropertiesMode = CopyObjectPropertiesMode.CopyObjectPropertiesAll, _
                     Optional ByVal AddSelectActionToHistory As Boolean = True)
        Dim l_ActionCommand As New ClsActionCommand()
        l_ActionCommand.SetActionCommand("Copy Properties", "Copy Properties", CType(PropertiesCopyOption, GeneralActionTypes), ExecuteActionMode.DefAutoExecute, 0)
        CopyProperties_ViaAction(l_ActionCommand, IIf(l_RecordActions = True, AddSelectActionToHistory, False))
        l_ActionCommand = Nothing
    End Sub
    ''' <summary>
    ''' Puts the active object's picture buffer on the clipboard and stores its properties string in
    ''' the helper as ObjectPropertiesString. Only PasteObjectPropertiesStyle_ViaAction acts on that
    ''' type. PasteIntoCurrentImage_ViaAction has no case for it, so it pastes the bitmap as a plain
    ''' image.
    ''' </summary>
    Sub CopyProperties_ViaAction(ByRef l_ActionCommand As ClsActionCommand, _
                        Optional ByVal AddSelectActionToHistory As Boolean = True)

        If (PPPImgActiveFrame Is Nothing) = False Then
            '*****************************************************
            '*****************************************************
            If AddSelectActionToHistory = True Then
                AddActionToHistory(HistoryAddActionType.Object_DoNothing_B, "Copy")
            End If
            '*****************************************************
            '*****************************************************
            Call GetActiveOrSelectedBound_bmRect()

            Dim TmpBuffBmp As Bitmap
            ' Cloned so the clipboard and helper get their own bitmap instead of the object's
            ' buffer.
            If (ActiveVObjRef Is Nothing) = False AndAlso (ActiveVObjRef.hDib_PicBfr Is Nothing) = False Then
                TmpBuffBmp = ActiveVObjRef.hDib_PicBfr.Clone
            Else
                ' With no active buffer, a 1x1 bitmap still gives the clipboard a bitmap, which
                ' the properties paste requires before it consults the helper.
                TmpBuffBmp = New Bitmap(1, 1, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            End If
            SetClipboardImage(TmpBuffBmp)

            ' Reads back the mode that CopyProperties stored as the command's action type.
            Dim ObjCopyData As String = GetActiveObjectPropertiesDataString(CType(l_ActionCommand.ActionType, CopyObjectPropertiesMode))
            Glbl_CopyHelpBuffer = Nothing
            Glbl_CopyHelpBuffer = New ClsClipboardCopyHelper
            ' The helper receives the same bitmap that went to the clipboard; on paste, the
            ' clipboard bitmap is passed back to GetObjectStringData.
            Glbl_CopyHelpBuffer.SetData(ObjCopyData, TmpBuffBmp, CopyHelperDataType.ObjectPropertiesString)

            '*****************************************************
            '*****************************************************
            If AddSelectActionToHistory = True Then
                AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Copy", l_ActionCommand)
            End If
            '*****************************************************
            '*****************************************************
        End If


    End Sub


#End Region

#Region "Cut Actions Section  "

    ''' <summary>
    ''' Copy(True) followed by the default delete. After each step, the two newest history items are
    ''' renamed so both pairs read "Cut" in the history list.
    ''' </summary>
    Sub Cut()
        Me.Copy(True)
        ReSetLastUndoRedoHistoryItemDesctiprion("Cut")

        ' Clears the selected area or deletes the selected objects, whichever
        ' PreformDefualtDeleteAction chooses.
        PreformDefualtDeleteAction()
        ReSetLastUndoRedoHistoryItemDesctiprion("Cut")

    End Sub


#End Region
#End Region

#Region "Paste Actions  "

    ''' <summary>
    ''' Probes Pated_VobjInnerCollectionKey-1, -2 and so on, and returns the first key for which
    ''' GetLayerRef throws; here an exception is the not-found signal. For example, if keys 1 and 2
    ''' exist, the third probe throws and "...-3" is returned.
    ''' </summary>
    Private Function GeneratePasteObjectKey() As String
        ' The counter restarts at 1 on every call, so each paste walks past every key already in
        ' use.
        Dim newCurAddedCounter As Integer = 0
        Do
            newCurAddedCounter += 1
            Dim KeyID As String = "Pated_VobjInnerCollectionKey-" & newCurAddedCounter
            Try
                PPPImgActiveFrame.GetLayerRef(KeyID)
            Catch ex As Exception 'Not found
                Return KeyID
            End Try
        Loop
    End Function
    ''' <summary>
    ''' Same probing as GeneratePasteObjectKey, against group keys. GetGroupRef answers Nothing
    ''' for a free key.
    ''' </summary>
    Private Function GeneratePasteGroupKey() As String
        Dim newCurAddedCounter As Integer = 0
        Do
            newCurAddedCounter += 1
            Dim KeyID As String = "Pated_GroupInnerCollectionKey-" & newCurAddedCounter
            Try
                ' Either a Nothing result or an exception counts as a free key.
                If PPPImgActiveFrame.GetGroupRef(KeyID) Is Nothing Then Return KeyID
            Catch ex As Exception 'Not found
                Return KeyID
            End Try
        Loop
    End Function

    ''' <summary>
    ''' Wraps the paste in a PasteIntoCurrentImage action command. The fill style is used only when
    ''' the clipboard holds text.
    ''' </summary>
    Sub PasteIntoCurrentImage(Optional ByRef l_DefFillStyle As Cls2010Styles = Nothing, Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        Dim l_ActionCommand As New ClsActionCommand()
        l_ActionCommand.SetActionCommand("Paste Into Current Image", "Paste Into Current Image", GeneralActionTypes.PasteIntoCurrentImage, ExecuteActionMode.DefAutoExecute, 0)
        PasteIntoCurrentImage_ViaAction(l_ActionCommand, l_DefFillStyle, SavePasteActionToHistory, RefreshView)
        l_ActionCommand = Nothing
    End Sub

    ''' <summary>
    ''' Turns clipboard content into a new object. A bitmap is first offered to the helper: an
    ''' object data string re-adds the copied objects, and a mask rebuilds a masked bitmap object.
    ''' Anything else, or a helper that yields nothing, becomes a plain bitmap object. Text or RTF
    ''' becomes a 200x200 text object. The active object is then scaled to fit the frame, and
    ''' history is written after the paste.
    ''' </summary>
    Sub PasteIntoCurrentImage_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByRef l_DefFillStyle As Cls2010Styles = Nothing, Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        '******************************************
        '******************************************
        Dim iData As IDataObject
        iData = GetClipboardData()

        If iData.GetDataPresent(DataFormats.Bitmap) Then

            Dim IncomingBmp As Bitmap = iData.GetData(DataFormats.Bitmap)
            Dim PasteDone As Boolean = False

            ' Without a helper, every clipboard bitmap takes the plain-bitmap path below.
            If (Glbl_CopyHelpBuffer Is Nothing) = False Then

                Dim ObjDataStr As String = ""
                Dim PastedBitmap As Bitmap = Nothing

                Dim HelperStoredDataType As CopyHelperDataType = Glbl_CopyHelpBuffer.HelperStoredDataType
                Select Case HelperStoredDataType
                    Case CopyHelperDataType.ObjectDataString
                        ObjDataStr = Glbl_CopyHelpBuffer.GetObjectStringData(IncomingBmp)
                        ' An empty string means the helper gave nothing for this bitmap; PasteDone
                        ' stays False and the plain path runs.
                        If ObjDataStr <> "" Then

                            AddObjectsToImage_From_ActiveOrSelectedObjectsDataString(ObjDataStr, RefreshView)
                            PasteDone = True
                            Exit Select

                        End If

                    Case CopyHelperDataType.HelpMaskBitmap
                        ' A Nothing mask likewise leaves PasteDone False, so the plain path runs.
                        PastedBitmap = Glbl_CopyHelpBuffer.GetMaskData(IncomingBmp)
                        If (PastedBitmap Is Nothing) = False Then
                            If Me.SelectedObjectsCount > 0 Then
                                DeselectAllObjectsAndGroups()
                            End If

                            Dim TmpVObj As New Cls2010VectorialObject(False)
                            ' Color comes from the clipboard bitmap and shape from the helper's
                            ' mask.
                            TmpVObj.CreateVecBitmap(IncomingBmp, PastedBitmap)
                            ' Every paste path in this method positions the new object at
                            ' ViewAdapter's RealX and RealY.
                            TmpVObj.bmScreenLeft = ViewAdapter.RealX
                            TmpVObj.bmScreenTop = ViewAdapter.RealY

                            TmpVObj.VobjInnerCollection_KeyID = GeneratePasteObjectKey()
                            ' Pasted bitmap objects take their mask lock mode from
                            ' Switch_DargPastedFloatedObject_MaskLockMode; the text path does not
                            ' set one.
                            TmpVObj.MaskLockMode = Switch_DargPastedFloatedObject_MaskLockMode

                            AddObjectToActiveFrameCollection(TmpVObj)
                            ' GetObjectIndex finds the object just added so that it becomes the
                            ' selection.
                            SelectObjectsByIndex(PPPImgActiveFrame.GetObjectIndex(TmpVObj))

                            Dim ObjRect As Rectangle = TmpVObj.Get_bmScreenRect()
                            ' Only the part of the object's rectangle inside the view is
                            ' repainted.
                            If RefreshView = True Then Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ObjRect))

                            PastedBitmap = Nothing
                            TmpVObj = Nothing
                            PasteDone = True
                            Exit Select
                        End If
                End Select
            End If

            ' Plain-bitmap fallback. Instead of a helper mask, the object is built from the
            ' clipboard bitmap with an opaque white solid-color style.
            If PasteDone = False Then
                If Me.SelectedObjectsCount > 0 Then
                    DeselectAllObjectsAndGroups()
                End If

                Dim TmpVObj As New Cls2010VectorialObject(False)
                Dim TmpStmpVObjStyle As New Cls2010Styles(True)
                TmpStmpVObjStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                TmpStmpVObjStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
                TmpVObj.CreateVecBitmap(IncomingBmp, TmpStmpVObjStyle)

                TmpVObj.bmScreenLeft = ViewAdapter.RealX
                TmpVObj.bmScreenTop = ViewAdapter.RealY

                TmpVObj.VobjInnerCollection_KeyID = GeneratePasteObjectKey()
                TmpVObj.MaskLockMode = Switch_DargPastedFloatedObject_MaskLockMode

                AddObjectToActiveFrameCollection(TmpVObj)
                SelectObjectsByIndex(PPPImgActiveFrame.GetObjectIndex(TmpVObj))

                Dim ObjRect As Rectangle = TmpVObj.Get_bmScreenRect()
                If RefreshView = True Then Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ObjRect))

                TmpStmpVObjStyle = Nothing
                TmpVObj = Nothing
            End If

            ' The clipboard bitmap is disposed once both bitmap paths are finished with it.
            IncomingBmp.Dispose()
            IncomingBmp = Nothing

        ElseIf iData.GetDataPresent(DataFormats.Text) Or iData.GetDataPresent(DataFormats.Rtf) Then
            If Me.SelectedObjectsCount > 0 Then
                DeselectAllObjectsAndGroups()
            End If

            Dim TmpVObj As New Cls2010VectorialObject(False)
            ' When both formats are present, both calls run on the same object, with RTF last. The
            ' size 200x200 and the other numeric arguments are fixed.
            If iData.GetDataPresent(DataFormats.Text) Then TmpVObj.CreateVRftText(200, 200, iData.GetData(DataFormats.Text), 1, 100, 0, 100, l_DefFillStyle)
            If iData.GetDataPresent(DataFormats.Rtf) Then TmpVObj.CreateVRftText(200, 200, iData.GetData(DataFormats.Rtf), 1, 100, 0, 100, l_DefFillStyle)

            TmpVObj.bmScreenLeft = ViewAdapter.RealX
            TmpVObj.bmScreenTop = ViewAdapter.RealY

            ' Text objects get a key but no mask lock mode.
            TmpVObj.VobjInnerCollection_KeyID = GeneratePasteObjectKey()

            AddObjectToActiveFrameCollection(TmpVObj)
            SelectObjectsByIndex(PPPImgActiveFrame.GetObjectIndex(TmpVObj))

            Dim ObjRect As Rectangle = TmpVObj.Get_bmScreenRect()
            If RefreshView = True Then Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ObjRect))

            TmpVObj = Nothing
        End If

        'CHK IF IT IS GREATER THAN FRAME SIZE !
        Dim TmpsVectObj As Cls2010VectorialObject = Me.PPPImgActiveFrame_ActiveObject
        Dim ScaleObjdown As Boolean = False

        ' Width is checked first and scaled to 90% of the frame width, keeping the aspect ratio.
        ' For example, a 2000x1000 object in a 1000x800 frame becomes 900x450. A 1000x4000 object
        ' passes this check, and the height check makes it 180x720.
        If (TmpsVectObj Is Nothing) = False AndAlso TmpsVectObj.Width > PPPImgActiveFrame.ImageRealWidth Then
            Dim NewWidthDef_RealScale As Double = PPPImgActiveFrame.ImageRealWidth * 0.9
            Dim NewHeightDef_RealScale As Double = (NewWidthDef_RealScale / TmpsVectObj.Width) * TmpsVectObj.Height
            TmpsVectObj.Width = NewWidthDef_RealScale
            TmpsVectObj.Height = NewHeightDef_RealScale
            ScaleObjdown = True
        End If

        If (TmpsVectObj Is Nothing) = False AndAlso TmpsVectObj.Height > PPPImgActiveFrame.ImageRealHeight Then
            Dim NewHeightDef_RealScale As Double = PPPImgActiveFrame.ImageRealHeight * 0.9
            Dim NewWidthDef_RealScale As Double = (NewHeightDef_RealScale / TmpsVectObj.Height) * TmpsVectObj.Width
            TmpsVectObj.Width = NewWidthDef_RealScale
            TmpsVectObj.Height = NewHeightDef_RealScale
            ScaleObjdown = True
        End If

        If ScaleObjdown = True Then
            ' A scaled object is re-rendered and moved to 0,0 before its rectangle is repainted.
            TmpsVectObj.RenderObjectToInnerBuffers(VObj_RenderState.Render_HDIB_Bitmap_Processed_Only)
            TmpsVectObj.x1 = 0 : TmpsVectObj.y1 = 0

            Dim ObjRect As Rectangle = TmpsVectObj.Get_bmScreenRect()
            If RefreshView = True Then Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(ObjRect))
        End If
        'CHK IF IT IS GREATER THAN FRAME SIZE !

        If SavePasteActionToHistory = True Then
            ' Both history entries are written after the paste is done. The first is an
            ' Object_ActiveSelectedObjs_Deleted_A entry. The second carries the command when
            ' recording; otherwise it is an Object_ActiveSelectedObjs_Deleted_B entry.
            AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A, "Paste")
        End If

        '*****************************************************
        '*****************************************************
        If SavePasteActionToHistory = True Then
            If l_RecordActions = True Then
                AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Paste", l_ActionCommand)
            Else
                AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_B, "Paste")
            End If
        End If
        '*****************************************************
        '*****************************************************

        '******************************************
        '******************************************
    End Sub


    ''' <summary>
    ''' Wraps PasteAsNewOutlinedSelection_ViaAction in its action command.
    ''' </summary>
    Sub PasteAsNewOutlinedSelection(Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        Dim l_ActionCommand As New ClsActionCommand()
        l_ActionCommand.SetActionCommand("Paste as New Outlined Selection", "Paste as New Outlined Selection", GeneralActionTypes.PasteAsNewOutlineSelection, ExecuteActionMode.DefAutoExecute, 0)
        PasteAsNewOutlinedSelection_ViaAction(l_ActionCommand, SavePasteActionToHistory, RefreshView)
        l_ActionCommand = Nothing
    End Sub


    ''' <summary>
    ''' Turns a helper mask into a new selected area instead of an object. A white fill plus the
    ''' mask as a clamped custom image form a bitmap object of the mask's size.
    ''' AddAreaToSelectedAreas uses that object to start a new selection at the view's real
    ''' coordinates. Without a helper, or when it gives no mask, nothing changes and no history is
    ''' written.
    ''' </summary>
    Sub PasteAsNewOutlinedSelection_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        '******************************************
        '******************************************
        Dim iData As IDataObject
        Dim StartNewSelection As SelectAreaMode = SelectAreaMode.StartNewSelection

        iData = GetClipboardData()

        If iData.GetDataPresent(DataFormats.Bitmap) Then

            If iData.GetDataPresent(DataFormats.Bitmap) Then
                If (Glbl_CopyHelpBuffer Is Nothing) = False Then

                    Dim ImgFromClip As Bitmap = iData.GetData(DataFormats.Bitmap)
                    Dim MaskBmpData As Bitmap = Glbl_CopyHelpBuffer.GetMaskData(ImgFromClip)

                    If (MaskBmpData Is Nothing) = False Then
                        ' The opening history entry is written only once a mask exists, so a paste
                        ' that yields nothing leaves no half pair.
                        If SavePasteActionToHistory = True Then AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Paste as New Area Selection")

                        Dim DefFillStyle As New Cls2010Styles(True)
                        DefFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                        DefFillStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)

                        Dim DefMskStyle As New Cls2010Styles(True)
                        DefMskStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
                        ' Cloned so the style holds its own copy of the mask.
                        DefMskStyle.StyleCustomImage = MaskBmpData.Clone
                        ' Clamp stops the mask image from tiling past its edges.
                        DefMskStyle.StyleCustomImageWrapMode = WrapMode.Clamp

                        Dim TmpVobj As New Cls2010VectorialObject(False)
                        TmpVobj.CreateVecBitmap(DefFillStyle, DefMskStyle, MaskBmpData.Width, MaskBmpData.Height)

                        TmpVobj.bmScreenLeft = ViewAdapter.RealX
                        TmpVobj.bmScreenTop = ViewAdapter.RealY

                        AddAreaToSelectedAreas(TmpVobj, StartNewSelection, , , RefreshView)

                        If SavePasteActionToHistory = True Then
                            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Paste as New Area Selection", l_ActionCommand)
                        End If
                    End If
                    ' The clipboard bitmap is disposed whether or not a mask was found.
                    ImgFromClip.Dispose()
                End If
            End If
        End If

    End Sub
    Sub PasteIntoCurrentSelectedArea(Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        Dim l_ActionCommand As New ClsActionCommand()
        l_ActionCommand.SetActionCommand("Paste Into Current Selected Area", "Paste Into Current Selected Area", GeneralActionTypes.PasteIntoCurrentSelection, ExecuteActionMode.DefAutoExecute, 0)
        PasteIntoCurrentSelectedArea_ViaAction(l_ActionCommand, SavePasteActionToHistory, RefreshView)
        l_ActionCommand = Nothing
    End Sub

    ''' <summary>
    ''' Fills the current selected area with the clipboard image. The image is the fill and the
    ''' area's real mask is the shape, and the new object takes the mask's real rectangle. It runs
    ''' only when the clipboard has a bitmap and an area is selected, and it never consults the
    ''' helper. The area is deselected at the end.
    ''' </summary>
    Sub PasteIntoCurrentSelectedArea_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        '******************************************
        '******************************************
        Dim iData As IDataObject

        iData = GetClipboardData()

        If iData.GetDataPresent(DataFormats.Bitmap) And SelectedArea = True Then

            If iData.GetDataPresent(DataFormats.Bitmap) Then

                    Dim ImgFromClip As Bitmap = iData.GetData(DataFormats.Bitmap)

                    If SavePasteActionToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A, "Paste Into Current Selected Area")

                    Dim DefFillStyle As New Cls2010Styles(True)
                    DefFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
                    ' The style keeps a clone, so the clipboard bitmap can be disposed
                    ' immediately.
                    DefFillStyle.StyleCustomImage = ImgFromClip.Clone
                    ImgFromClip.Dispose()
                    ' With Clamp, an image smaller than the area is not tiled across it.
                    DefFillStyle.StyleCustomImageWrapMode = WrapMode.Clamp

                    ' Must run before SelAreaMsk_RealMaskBuffer and
                    ' SelAreaMsk_RealMaskSizeLocation are read below.
                    Call RefreshSelectedAreaRealMask()
                    Dim DefMskStyle As New Cls2010Styles(True)
                    DefMskStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
                    DefMskStyle.StyleCustomImage = SelAreaMsk_RealMaskBuffer.Clone
                    DefMskStyle.StyleCustomImageWrapMode = WrapMode.Clamp

                    Dim TmpVobj As New Cls2010VectorialObject(False)
                    ' Size and position come from the refreshed mask rectangle. For example, an
                    ' area bounded at 40,60 with size 120x80 gives a 120x80 object at 40,60.
                    TmpVobj.CreateVecBitmap(DefFillStyle, DefMskStyle, SelAreaMsk_RealMaskSizeLocation.Width, SelAreaMsk_RealMaskSizeLocation.Height)
                    TmpVobj.bmScreenLeft = SelAreaMsk_RealMaskSizeLocation.X
                    TmpVobj.bmScreenTop = SelAreaMsk_RealMaskSizeLocation.Y

                    ' No history of its own: the paste's own pair above and below makes the undo step, which
                    ' deletes the pasted object again.
                    AddObjectToImage(TmpVobj, False, , RefreshView)

                    If SavePasteActionToHistory = True Then
                        AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Paste Into Current Selected Area", l_ActionCommand)
                        SetONautoRunLastHistoryAction("")
                    End If
                    ' Passes the history flag along, so dropping the area selection can be
                    ' recorded as well.
                    SelectNoneArea(RefreshView, SavePasteActionToHistory)
            End If
        End If
    End Sub

    Sub PasteObjectProperties(Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        Dim l_ActionCommand As New ClsActionCommand()
        l_ActionCommand.SetActionCommand("Paste Object Properties", "Paste Object Properties", GeneralActionTypes.PasteObjectProperties, ExecuteActionMode.DefAutoExecute, 0)
        PasteObjectPropertiesStyle_ViaAction(l_ActionCommand, SavePasteActionToHistory, RefreshView)
        l_ActionCommand = Nothing
    End Sub

    ''' <summary>
    ''' Applies a copied properties string to the selected objects. It needs a clipboard bitmap and
    ''' a helper holding ObjectPropertiesString data. History brackets the change with a full-data
    ''' entry before it and the command entry after it. ActiveObjectChanged is raised only when a
    ''' string was applied.
    ''' </summary>
    Sub PasteObjectPropertiesStyle_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal SavePasteActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        '******************************************
        '******************************************
        Dim iData As IDataObject

        iData = GetClipboardData()

        ' Text or RTF alone pass this test but do nothing, because only the bitmap branch below
        ' acts.
        If (iData.GetDataPresent(DataFormats.Bitmap) = True) Or _
            (iData.GetDataPresent(DataFormats.Text) = True) Or _
            (iData.GetDataPresent(DataFormats.Rtf) = True) Then

            If iData.GetDataPresent(DataFormats.Bitmap) = True Then
                Dim IncomingBmp As Bitmap = iData.GetData(DataFormats.Bitmap)

                If (Glbl_CopyHelpBuffer Is Nothing) = False Then
                    Dim HelperStoredDataType As CopyHelperDataType = Glbl_CopyHelpBuffer.HelperStoredDataType
                    Select Case HelperStoredDataType
                        Case CopyHelperDataType.ObjectPropertiesString
                            Dim ObjDataStr As String = Glbl_CopyHelpBuffer.GetObjectStringData(IncomingBmp)

                            ' An empty string means the helper gave no data for this bitmap, so
                            ' nothing is changed or recorded.
                            If (ObjDataStr <> "") Then
                                If (SavePasteActionToHistory = True) Then
                                    AddActionToHistory(HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B, "Paste Object Properties", l_ActionCommand)
                                    SetONautoRunLastHistoryAction("")
                                End If
                                SetObjectsProperties_From_ActiveObjectPropertiesDataString(ObjDataStr, RefreshView)
                                If (SavePasteActionToHistory = True) Then
                                    AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Paste Object Properties", l_ActionCommand)
                                    SetONautoRunLastHistoryAction("")
                                End If

                                RaiseEvent ActiveObjectChanged()
                            End If

                    End Select
                End If
            End If
        End If
    End Sub

#End Region

#Region "Default Delete Section"

    ''' <summary>
    ''' Chooses the delete for the current state. A selected area is cleared with an outline style
    ''' supplied through the OutlineStyleNeeded event. Otherwise the selected objects are deleted;
    ''' with the flag set, though, a single selected curve that has an active point loses only that
    ''' point. Any exception is shown in a message box instead of being thrown.
    ''' </summary>
    Sub PreformDefualtDeleteAction(Optional ByVal DeleteActiveCurvePointIfPossible As Boolean = False)
        Try
            If Me.SelectedArea = True Then
                Dim l_Styles As New Cls2010Styles(True)

                ' Handlers may fill l_Styles; with no handler it keeps the defaults from its
                ' constructor.
                RaiseEvent OutlineStyleNeeded(l_Styles)

                Me.DeleteOrClearSelectedArea(RasterActionMode.RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseRunOnBitmap, l_Styles)
                l_Styles = Nothing
            Else
                If Me.SelectedObjectsCount = 1 Then
                    ' And is not short-circuiting, so all three parts are evaluated whatever the
                    ' flag's value.
                    If DeleteActiveCurvePointIfPossible = True And Me.ActiveVObjRef.ObjectType = SelectionObjectType.type_VectorialCurve And Me.ActiveVObjRef.ActiveCurvePointIndex <> -1 Then
                        Me.DeleteActiveCurvePoint()
                    Else
                        Me.DeleteActiveAndSelectedObjects()
                    End If
                Else
                    Me.DeleteActiveAndSelectedObjects()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the active point index in the command's numeric parameter, so a replay deletes the
    ''' recorded index rather than whichever point is active then.
    ''' </summary>
    Sub DeleteActiveCurvePoint(Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        Dim l_ActionCommand As New ClsActionCommand()
        l_ActionCommand.SetActionCommand("DeleteCurveActivePoint", "Delete Curve Active Point", GeneralActionTypes.DeleteCurveActivePoint, ExecuteActionMode.DefAutoExecute, ActiveVObjRef.ActiveCurvePointIndex)
        DeleteActiveCurvePoint_ViaAction(l_ActionCommand, AddSelectActionToHistory, RefreshView)
        l_ActionCommand = Nothing
    End Sub
    ''' <summary>
    ''' Deletes the point named by the command and re-renders the object's processed bitmap so the
    ''' change shows. It then repaints the object's rectangle and raises RefeshParentToolbars.
    ''' </summary>
    Sub DeleteActiveCurvePoint_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        If AddSelectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B, "Delete Curve Active Control Point")
        End If

        ' The index travels as a Double parameter and is converted back with CInt.
        ActiveVObjRef.DeleteCurvePoint(CInt(l_ActionCommand.ActionExtraDBLParm1))
        ActiveVObjRef.RenderObjectToInnerBuffers(VObj_RenderState.Render_HDIB_Bitmap_Processed_Only)

        If RefreshView = True Then Call RefresfPartOfViewRect_RefreshObjectRect(ActiveVObjRef)

        If AddSelectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Delete Curve Active Control Point", l_ActionCommand)
        End If
        RaiseEvent RefeshParentToolbars()
    End Sub
#End Region

#Region "Line Style Modifing"

#End Region

#Region "Advanced Objects Having Same Properties Selection Functions "
    ''' <summary>
    ''' Returns type_Nothing unless there is an active object and it is selected.
    ''' </summary>
    Function GetActiveSelectedObjectType() As SelectionObjectType
        Dim out As SelectionObjectType = SelectionObjectType.type_Nothing
        If (Me.ActiveVObjRef Is Nothing) = False Then
            If Me.ActiveVObjRef.Selected = True Then
                out = Me.ActiveVObjRef.ObjectType
            End If
        End If
        Return out
    End Function

    Function UpdateObjectTypeProperties(ByRef l_NewObjProperties As Cls2010VectorialObject, ByVal l_UpdateObjectType As SelectionObjectType)

        Select Case l_UpdateObjectType

        End Select
    End Function
#End Region

#Region "History Support "

    ''' <summary>
    ''' Hands back the live history collection itself, so changes made through l_HistClc affect this
    ''' control's history.
    ''' </summary>
    Sub GetHistoryClcRef(ByRef l_HistClc As VB.Collection)
        l_HistClc = HistoryClc
    End Sub

    Function GetMoneHistoryCount() As Integer
        Return CInt(MoneHistory)
    End Function

    ''' <summary>
    ''' Outside polygon selection, this undoes one history step. When recording is on and the step
    ''' would go before StartRecordHistoryIdx, the user is asked first: declining aborts, and
    ''' accepting ends the recording and raises ScriptRecordStoppedBytUndo. Inside polygon
    ''' selection, it instead steps back one saved point list.
    ''' </summary>
    Sub HistoryUndo(Optional ByVal RefreshView As Boolean = True)
        If Me.InPolygonSelection = False Then

            If Me.l_RecordActions = True Then
                ' MoneHistory - 2 is the position after undoing one two-item step. For example, at
                ' 12 with recording started at 11, 10 < 11 triggers the prompt.
                If (MoneHistory - 2) < Me.StartRecordHistoryIdx Then
                    If MsgBox("Undo to point before the record started will cancel the record. Do you want to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                        Exit Sub
                    Else
                        Me.EndRecordScript()
                        RaiseEvent ScriptRecordStoppedBytUndo()
                    End If
                End If
            End If

            RestoreFromHistory(HistoryInterfaceAction.History_Undo, RefreshView)
        Else
            If (Me.TmpPrevPoligonPoints Is Nothing) = False Then
                If Me.TmpPrevPoligonPointsCounter > 0 Then
                    ' Restores the newest saved point list and shrinks the array by one. For
                    ' example, with a counter of 3, entry 2 is restored, the counter becomes 2 and
                    ' the array keeps indices 0 to 2.
                    Me.Tool_CustomAreaSelection_Propetries.SelectionPathPoints = Me.TmpPrevPoligonPoints(Me.TmpPrevPoligonPointsCounter - 1)
                    Me.TmpPrevPoligonPointsCounter -= 1
                    ReDim Preserve Me.TmpPrevPoligonPoints(Me.TmpPrevPoligonPointsCounter)
                    Call Me.RefreshView(False)

                    ' Replays a mouse move at the last known view position so the move handler
                    ' redraws with the restored points.
                    Dim NewEventMsg As New MouseEventArgs(MouseButtons.None, 0, CInt(Me.Mouse_ViewX), CInt(Me.Mouse_ViewY), 0)
                    PicImgV_MouseMove(PicImgV, NewEventMsg)
                End If
            End If
        End If
    End Sub

    Sub HistoryRedo(Optional ByVal RefreshView As Boolean = True)
        ' Redo is ignored during polygon selection.
        If Me.InPolygonSelection = False Then
            RestoreFromHistory(HistoryInterfaceAction.History_Redo, RefreshView)
        End If
    End Sub

    ''' <summary>
    ''' Renames the newest two history items, the two halves of the last action; with fewer than two
    ''' items, nothing changes. HistoryClc is a VB Collection, so it is 1-based and Count indexes
    ''' the newest item.
    ''' </summary>
    Private Sub ReSetLastUndoRedoHistoryItemDesctiprion(ByVal NewDesctiprion As String)
        If HistoryClc.Count >= 2 Then
            CType(HistoryClc.Item(HistoryClc.Count), ClsHistoryItem).Description = NewDesctiprion
            CType(HistoryClc.Item(HistoryClc.Count - 1), ClsHistoryItem).Description = NewDesctiprion

            TbrHistoryEnable()
        End If
    End Sub

#End Region

End Class
