' Manages the control's selection. It builds selection masks from the selected-area objects. It
' turns action commands (expand or contract, contour, anti-alias, feather, content or transparency
' pick) into a new single mask object. It also keeps the on-screen marching-ants outline and the
' transform grips in step with the selection. Two mask buffers are shared state:
' SelAreaMsk_RealMaskBuffer, at image scale with its rectangle SelAreaMsk_RealMaskSizeLocation, is
' rebuilt by RefreshSelectedAreaRealMask; SelAreaMsk_ViewBuffer, at view scale, is rebuilt by
' RefreshViewSelectedAreaBitmap. Selection changes go through AddAreaToSelectedAreas, which edits
' PPPSelectedAreasClc between UnGroupSelectedAreas and CreateSelectAreaGroup and records
' before/after history. A timer drives AnimanteSelArea, and in the view mask a blue value above
' zero marks a selected pixel.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Net.Sockets
Imports System.Drawing.Imaging
Imports ShellBrowser.ShellBrowser

Imports System.Windows.Forms
Imports FileDlgExtenders
Imports System.Runtime.InteropServices
Imports System.Math


Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl



    ''' <summary>
    ''' Replaces the whole selection with one mask object derived from the current mask according to
    ''' ActionType, using ActionExtraDBLParm1 as the amount. An empty result clears the selection
    ''' instead of adding an object.
    ''' </summary>
    Public Sub SelectionContractExpandFeatherCountor_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddSelectActionToHistory As Boolean = True)

        Dim l_SelectionBitmap As Bitmap
        Dim l_Graphics As Graphics
        Dim lx_SelAreaBitmap As Bitmap
        Dim lx_Boolean As Boolean
        Dim lx_bitblt_bigger As Bitmap
        Dim lx_PaddedBitmap As Bitmap
        Dim l_ClassBitmapFunctions1 As New BelviVex.ClassBitmapFunctions1
        Dim RectSizeLocation As Rectangle
        Dim l_ClsVobjFeatherExpandContract As Cls2010VectorialObject
        Dim l_Corners_Style_ExpandContract As Cls2010Styles
        Dim l_FillIn_Style_ExpandContract As Cls2010Styles


        ' The real mask must be current before it is copied onto the padded canvas below.
        RefreshSelectedAreaRealMask()

        ' The canvas is the frame size plus the amount on every side, so growth near the frame
        ' border is not clipped. For example, an 800x600 frame with amount 10 gives 820x620, while
        ' a negative amount shrinks the canvas by the same rule.
        l_SelectionBitmap = New Bitmap(ActiveFrameWidthPx + CInt(l_ActionCommand.ActionExtraDBLParm1 * 2), ActiveFrameHeightPx + CInt(l_ActionCommand.ActionExtraDBLParm1 * 2), PixelFormat.Format24bppRgb)
        l_Graphics = Graphics.FromImage(l_SelectionBitmap)


        ' Content and transparency picks start from an empty canvas because they are rebuilt from
        ' the frame image, not from the existing mask.
        If (l_ActionCommand.ActionType = GeneralActionTypes.SelectionTransArea) Or (l_ActionCommand.ActionType = GeneralActionTypes.SelectionContentArea) Then
        Else
            ' The mask is placed at its frame position shifted by the padding, so frame pixel
            ' (x,y) lands at (x+amount, y+amount).
            l_Graphics.DrawImage(SelAreaMsk_RealMaskBuffer, SelAreaMsk_RealMaskSizeLocation.X + CInt(l_ActionCommand.ActionExtraDBLParm1), SelAreaMsk_RealMaskSizeLocation.Y + CInt(l_ActionCommand.ActionExtraDBLParm1))
        End If
        l_Graphics.Dispose()


        Select Case l_ActionCommand.ActionType
            Case GeneralActionTypes.SelectionExpandExtract
                lx_SelAreaBitmap = l_SelectionBitmap.Clone
                ' The sign of the amount is passed as a separate flag and only its magnitude as
                ' the edge width.
                lx_Boolean = IIf(l_ActionCommand.ActionExtraDBLParm1 < 0, True, False)
                EdgeDetectFast(lx_SelAreaBitmap, Abs(l_ActionCommand.ActionExtraDBLParm1), Nothing, lx_Boolean, 0, Nothing, 1, MdlBitmapFunctions.FilterQuality.LowestQuality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
                ' A positive amount merges the detected edge band into the mask through the
                ' high-value blit; a negative amount inverts the band first and merges it through
                ' the low-value blit.
                If l_ActionCommand.ActionExtraDBLParm1 > 0 Then
                    BitBltBlueChHighValueFast(l_SelectionBitmap, lx_SelAreaBitmap)
                Else
                    l_ClassBitmapFunctions1.NegativeBitmap(lx_SelAreaBitmap, 0)
                    BitBltBlueChLowValueFast(l_SelectionBitmap, lx_SelAreaBitmap)
                End If
                ' The clone is only a working copy for the edge band and is released once merged.
                lx_SelAreaBitmap.Dispose()

            Case GeneralActionTypes.SelectionFindCountor

                lx_Boolean = IIf(l_ActionCommand.ActionExtraDBLParm1 < 0, True, False)
                ' Contour replaces the mask itself with the edge-detection output instead of
                ' merging a band into it.
                EdgeDetectFast(l_SelectionBitmap, Abs(l_ActionCommand.ActionExtraDBLParm1), Nothing, lx_Boolean, 0, Nothing, 1, MdlBitmapFunctions.FilterQuality.LowestQuality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)

            Case GeneralActionTypes.SelectionAntiAlias
                lx_bitblt_bigger = l_SelectionBitmap.Clone
                ' The blurred copy is merged back through the low-value blit, softening the mask
                ' edge.
                BlurGaussianFast(lx_bitblt_bigger, 3, 5, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)
                BitBltBlueChLowValueFast(l_SelectionBitmap, lx_bitblt_bigger)
                lx_bitblt_bigger.Dispose()
            Case GeneralActionTypes.SelectionContentArea
                ' Renders the active frame at scale 1 into the top-left of the canvas; the padding
                ' band keeps the canvas's initial content.
                PPPImgActiveFrame.RenderImageIntoBitmap(l_SelectionBitmap, 0, 0, ActiveFrameWidthPx, ActiveFrameHeightPx, 1, False, True, True, False, "", 0)
            Case GeneralActionTypes.SelectionTransArea
                PPPImgActiveFrame.RenderImageIntoBitmap(l_SelectionBitmap, 0, 0, ActiveFrameWidthPx, ActiveFrameHeightPx, 1, False, True, True, False, "", 0)
                ' The transparency area is the negative of the same rendering used for the content
                ' area.
                l_ClassBitmapFunctions1.NegativeBitmap(l_SelectionBitmap)
        End Select

        ' The bounding box of the selected pixels on the canvas; a zero width or height means
        ' nothing remains selected.
        RectSizeLocation = l_ClassBitmapFunctions1.SelectionRectBoundDetect(l_SelectionBitmap)

        If (RectSizeLocation.Width > 0) And (RectSizeLocation.Height > 0) Then
            lx_PaddedBitmap = l_SelectionBitmap
            ' Cropping to the box makes the new object cover only the selected region; the padded
            ' canvas is disposed only after the crop has been cloned from it.
            l_SelectionBitmap = l_SelectionBitmap.Clone(RectSizeLocation, l_SelectionBitmap.PixelFormat)
            lx_PaddedBitmap.Dispose()
        Else

            ' With nothing selected, the selection is cleared through SelectNoneArea and the
            ' description of the history item that call just added is replaced.
            l_SelectionBitmap.Dispose()
            SelectNoneArea(RefreshView, AddSelectActionToHistory)
            ReSetLastUndoRedoHistoryItemDesctiprion("Selection Invert")
            Exit Sub
        End If

        l_ClassBitmapFunctions1 = Nothing


        ' The corner style is solid white, while the fill style carries the cropped mask as a
        ' clamped custom image so it is not tiled past the object's edges.
        l_Corners_Style_ExpandContract = New Cls2010Styles(True)
        l_Corners_Style_ExpandContract.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        l_Corners_Style_ExpandContract.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)


        l_FillIn_Style_ExpandContract = New Cls2010Styles(True)
        l_FillIn_Style_ExpandContract.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
        l_FillIn_Style_ExpandContract.StyleCustomImage = l_SelectionBitmap
        l_FillIn_Style_ExpandContract.StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp

        l_ClsVobjFeatherExpandContract = New Cls2010VectorialObject(False)
        l_ClsVobjFeatherExpandContract.CreateVecBitmap(l_Corners_Style_ExpandContract, l_FillIn_Style_ExpandContract, l_SelectionBitmap.Width, l_SelectionBitmap.Height, 0, 0, 0)
        ' Subtracting the padding turns canvas coordinates back into frame coordinates; with
        ' amount 10 and a box at X=15, bmScreenLeft becomes 5.
        l_ClsVobjFeatherExpandContract.bmScreenLeft = RectSizeLocation.X - CInt(l_ActionCommand.ActionExtraDBLParm1)
        l_ClsVobjFeatherExpandContract.bmScreenTop = RectSizeLocation.Y - CInt(l_ActionCommand.ActionExtraDBLParm1)


        ' Feather keeps the mask shape and instead sets the object's Feather from the amount.
        Select Case l_ActionCommand.ActionType
            Case GeneralActionTypes.SelectionFeather
                l_ClsVobjFeatherExpandContract.Feather = l_ActionCommand.ActionExtraDBLParm1
        End Select

        ' The "before" entry must be recorded before the collection changes; the "after" entry
        ' carries the action command so it can be replayed.
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Selection Manipulate", Nothing, False)
        End If

        ' History is switched off here because this method records its own pair around the call.
        AddAreaToSelectedAreas(l_ClsVobjFeatherExpandContract, SelectAreaMode.StartNewSelection, False, False, RefreshView)


        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Selection Manipulate", l_ActionCommand, False)
        End If


    End Sub
    ''' <summary>
    ''' Opens the selection command form only when a selection exists, handing it this control and
    ''' the requested command.
    ''' </summary>
    Public Sub RunSelectionCommandViaUserInterface(ByVal l_SelectionCommand As SelecionCommandInterfaceType)

        If SelectedArea Then
            Dim f As New FrmSelectionCommands
            f.SetSelectionCommand(Me, l_SelectionCommand)

        End If
    End Sub
    ''' <summary>
    ''' Steps run in this order: merge if needed, record "before" history, ungroup, edit
    ''' PPPSelectedAreasClc by SelectMode, refresh the view, regroup, record "after" history, raise
    ''' SelectedAreaChanged. With SelectNone the object may be Nothing.
    ''' </summary>
    Private Sub AddAreaToSelectedAreas(ByRef l_SelectedAreaObj As Cls2010VectorialObject, _
    Optional ByVal SelectMode As SelectAreaMode = SelectAreaMode.StartNewSelection, _
    Optional ByVal ForceFlatSelectionAreaGroup As Boolean = False, _
    Optional ByVal AddSelectActionToHistory As Boolean = True, _
    Optional ByVal RefreshView As Boolean = True)

        ' When adding or subtracting an area whose Angle differs from the group's, the existing
        ' areas are first merged into one mask object; new or cleared selections skip this because
        ' the old areas are discarded.
        If ForceFlatSelectionAreaGroup Then
            FlatSelectionAreaGroup()
        Else
            If l_SelectedAreaObj IsNot Nothing Then
                If (l_SelectedAreaObj.Angle = PPPSelectedAreas_Group.Angle) = False And SelectMode <> SelectAreaMode.StartNewSelection And SelectMode <> SelectAreaMode.SelectNone Then
                    FlatSelectionAreaGroup()
                End If
            End If
        End If

        If AddSelectActionToHistory Then
            If SelectMode = SelectAreaMode.SelectNone Then
                AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select None", Nothing, False)
            Else
                AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select Area", Nothing, False)
            End If
        End If

        ' The incoming area is switched to automatic buffering before it joins the collection.
        If l_SelectedAreaObj IsNot Nothing Then
            l_SelectedAreaObj.Buffered = Cls2010VectorialObject.vObjBufferConsts.Auto_Buffer
        End If

        ' The group must be dissolved before the collection is edited, and it is rebuilt by
        ' CreateSelectAreaGroup afterwards.
        UnGroupSelectedAreas()
        Select Case SelectMode
            Case SelectAreaMode.AddToCurrentSelection
                PPPSelectedAreasClc.Add(l_SelectedAreaObj)
            Case SelectAreaMode.SubFromCurrentSelection
                ' A subtracting area is stored like an added one, but only when there is already a
                ' selection to subtract from; otherwise it is dropped.
                If PPPSelectedAreasClc.Count > 0 Then PPPSelectedAreasClc.Add(l_SelectedAreaObj)
            Case SelectAreaMode.SelectNone
                PPPSelectedAreasClc.Clear()
            ' StartNewSelection and any unlisted mode replace the whole collection with the given
            ' area.
            Case Else
                PPPSelectedAreasClc.Clear()
                PPPSelectedAreasClc.Add(l_SelectedAreaObj)
        End Select

        RefreshSelectAreaChange(RefreshView)
        CreateSelectAreaGroup()

        If AddSelectActionToHistory Then
            If SelectMode = SelectAreaMode.SelectNone Then
                AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_A, "Select None", Nothing, False)
            Else
                AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_A, "Select Area", Nothing, False)
            End If
        End If

        RaiseEvent SelectedAreaChanged()


    End Sub
    ''' <summary>
    ''' With areas present, it works only when RefreshView is set. It re-renders the view mask,
    ''' restores the view image, draws the ants and starts the animation timer. With no areas, it
    ''' always stops the timer and drops both masks, repainting only when RefreshView is set.
    ''' </summary>
    Private Sub RefreshSelectAreaChange(Optional ByVal RefreshView As Boolean = True)

        If PPPSelectedAreasClc.Count > 0 Then
            If RefreshView = True Then

                RefreshViewSelectedAreaBitmap()


                If RefreshView = True Then
                    If PicImgV_Image_Buffer IsNot Nothing Then
                        ' The old image is disposed and replaced by a clone of the clean buffer,
                        ' so ants and grips are drawn onto a fresh copy rather than over the
                        ' previous drawing.
                        If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                        PicImgV.Image = Nothing
                        PicImgV.Image = PicImgV_Image_Buffer.Clone
                        Draw_SelectedVObjs_MoveResizeRotateInterface()
                    Else
                        RefresfALLViewRect(False, True, False, 1)
                    End If
                End If

                RefreshSelAreaMarchingAnts(RefreshView)

                PicImgV.Refresh()
                TimerAnimateSelectionArea.Enabled = True

            End If 'If RefreshView = True Then

        Else ' No Objeto selecionado
            TimerAnimateSelectionArea.Enabled = False
            ' With both masks set to Nothing, RefreshSelAreaMarchingAnts and AnimanteSelArea skip
            ' drawing because they test the view mask first.
            SelAreaMsk_ViewBuffer = Nothing
            SelAreaMsk_RealMaskBuffer = Nothing
            If RefreshView Then
                If PicImgV_Image_Buffer IsNot Nothing Then
                    If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                    Draw_SelectedVObjs_MoveResizeRotateInterface()
                Else
                    RefresfALLViewRect(RefreshView, True, False, 1)
                End If
                PicImgV.Refresh()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Collapses all selection areas into one object that paints the current real mask, replacing
    ''' the collection and rebuilding the group. It does nothing when the mask is missing or has
    ''' zero size, and by default it records its own before/after history pair.
    ''' </summary>
    Private Sub FlatSelectionAreaGroup(Optional ByVal AddSelectActionToHistory As Boolean = True)

        Dim TmpVobject As Cls2010VectorialObject
        Dim l_Corners_Style_FlatSel As Cls2010Styles
        Dim l_FillIn_Style_FlatSel As Cls2010Styles


        'DEVO REFRESH AQUI A SELECTION MASK REAL
        RefreshSelectedAreaRealMask()

        If SelAreaMsk_RealMaskBuffer IsNot Nothing Then
            If (SelAreaMsk_RealMaskBuffer.Width > 0) And (SelAreaMsk_RealMaskBuffer.Height > 0) Then
                If AddSelectActionToHistory Then
                    AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select Area", Nothing, False)
                End If

                l_Corners_Style_FlatSel = New Cls2010Styles(True)
                l_Corners_Style_FlatSel.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
                l_Corners_Style_FlatSel.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)

                l_FillIn_Style_FlatSel = New Cls2010Styles(True)
                l_FillIn_Style_FlatSel.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                l_FillIn_Style_FlatSel.StyleCustomImage = SelAreaMsk_RealMaskBuffer
                l_FillIn_Style_FlatSel.StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp

                TmpVobject = New Cls2010VectorialObject(False)
                TmpVobject.CreateVecBitmap(l_Corners_Style_FlatSel, l_FillIn_Style_FlatSel, SelAreaMsk_RealMaskBuffer.Width, SelAreaMsk_RealMaskBuffer.Height, 0, 0, 0)


                ' The object's TotalSurfaceSecurityBorder is taken off the mask origin; a mask at
                ' (40,30) with a border of 2 gives (38,28).
                TmpVobject.bmScreenLeft = 0 - TmpVobject.TotalSurfaceSecurityBorder + SelAreaMsk_RealMaskSizeLocation.X
                TmpVobject.bmScreenTop = 0 - TmpVobject.TotalSurfaceSecurityBorder + SelAreaMsk_RealMaskSizeLocation.Y
                ' Ungrouping must happen before the collection is cleared, and regrouping after
                ' the new object is added.
                UnGroupSelectedAreas()


                PPPSelectedAreasClc.Clear()
                PPPSelectedAreasClc.Add(TmpVobject)
                CreateSelectAreaGroup()

                l_FillIn_Style_FlatSel = Nothing
                l_Corners_Style_FlatSel = Nothing
                TmpVobject = Nothing

                If AddSelectActionToHistory Then
                    AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_A, "Select Area", Nothing, False)
                End If

            End If
        End If
    End Sub
    ''' <summary>
    ''' Each tick advances and redraws the selection animation.
    ''' </summary>
    Private Sub TimerAnimateSelectionArea_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerAnimateSelectionArea.Tick
        AnimanteSelArea()

    End Sub

    ''' <summary>
    ''' Runs only while the control has focus. It advances the ants phase and redraws the ants. It
    ''' then shows the transform grips when the mouse enters the selection and removes them once the
    ''' mouse leaves the group's bounds plus a margin.
    ''' PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle keeps the grips from being redrawn on
    ''' every tick.
    ''' </summary>
    Private Sub AnimanteSelArea(Optional ByVal ForceDrawMoveRotateResizeInterface As Boolean = False, Optional ByVal UpdateAnimationCycle As Boolean = True)

        Dim l_OuterBlockRect_Width As Double
        Dim l_OuterBlockRect_Height As Double

        If ControlIsInFocus Then
            If UpdateAnimationCycle Then
                ' The phase steps through 0, 2, 4, 6: from 6, adding 2 gives 8, which exceeds 6
                ' and resets to 0. The check also runs when the phase is not advanced.
                SelCycleStartPoint = SelCycleStartPoint + 2
            End If

            If SelCycleStartPoint > 6 Then SelCycleStartPoint = 0

            RefreshSelAreaMarchingAnts(True)

            If PPPSelectedAreas_Group_SuccessfulyCreated = True And SelAreaMsk_ViewBuffer IsNot Nothing Then 'TratamentoErrosActualizacao
                Dim l_ColorAux As Color
                ' The mouse position is clamped to the view mask so GetPixel stays in range; a
                ' blue value above zero means the mouse is over a selected pixel.
                l_ColorAux = SelAreaMsk_ViewBuffer.GetPixel(LimitValue(Mouse_ViewX, 0, (SelAreaMsk_ViewBuffer.Width - 1)), LimitValue(Mouse_ViewY, 0, (SelAreaMsk_ViewBuffer.Height - 1)))
                ' Grips are drawn only when the tool permits transforming, the mouse is over the
                ' selection and they are not already shown, unless drawing is forced.
                If (l_ToolAllowsTransformSelectedAreas <> SelectedAreasTransformMode.TransformSelection_Canot_TransformSelection) And (l_ColorAux.B > 0) And ((PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle = False) Or (ForceDrawMoveRotateResizeInterface = True)) Then
                    ' For selection tools, the shared CommonSelectionToolsTransformMode decides
                    ' whether content moves with the selection; other tools use their own
                    ' l_ToolAllowsTransformSelectedAreas.
                    If l_ActiveEditingToolGroupType = EditingToolGroupType.SelectAreaToolGroupType Then
                        Select Case CommonSelectionToolsTransformMode
                            Case SelectedAreasTransformMode.TransformSelection_Without_Content
                                Draw_VObjGroup_MoveResizeRotateInterface(PPPSelectedAreas_Group, GroupMoveRotateResize_Interface_DrawMode.ModeSelectedArea)
                            Case SelectedAreasTransformMode.TransformSelection_WITH_Content
                                Draw_VObjGroup_MoveResizeRotateInterface(PPPSelectedAreas_Group, GroupMoveRotateResize_Interface_DrawMode.ModeSelectedAreaContentTransform)
                        End Select
                    Else
                        Select Case l_ToolAllowsTransformSelectedAreas
                            Case SelectedAreasTransformMode.TransformSelection_Without_Content
                                Draw_VObjGroup_MoveResizeRotateInterface(PPPSelectedAreas_Group, GroupMoveRotateResize_Interface_DrawMode.ModeSelectedArea)
                            Case SelectedAreasTransformMode.TransformSelection_WITH_Content
                                Draw_VObjGroup_MoveResizeRotateInterface(PPPSelectedAreas_Group, GroupMoveRotateResize_Interface_DrawMode.ModeSelectedAreaContentTransform)
                        End Select
                    End If
                    PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle = True
                Else
                    If PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle Then

                        Dim l_MinExtraSizeForGripsInterface As Integer
                        ' Converts the grips' screen reach into image pixels;
                        ' InterfaceRotateLineSize 20 at zoom 200 gives (20+10)/2 = 15. Assigning
                        ' to an Integer rounds any fraction.
                        l_MinExtraSizeForGripsInterface = (InterfaceRotateLineSize + 10) / (ViewAdapter.Zoom / 100)

                        ' The test box is the rotated group's axis-aligned bounds, centred on the
                        ' group and widened by the margin on every side, so the grips stay while
                        ' the mouse is on them.
                        GetOuterBlockRectWH(Abs(PPPSelectedAreas_Group.Width), Abs(PPPSelectedAreas_Group.Height), PPPSelectedAreas_Group.Angle, l_OuterBlockRect_Width, l_OuterBlockRect_Height)
                        If Not IsPointInSquare(PPPSelectedAreas_Group.xCenter - (l_OuterBlockRect_Width / 2) - l_MinExtraSizeForGripsInterface, PPPSelectedAreas_Group.yCenter - (l_OuterBlockRect_Height / 2) - l_MinExtraSizeForGripsInterface, l_OuterBlockRect_Width + (2 * l_MinExtraSizeForGripsInterface), l_OuterBlockRect_Height + (2 * l_MinExtraSizeForGripsInterface), MouseRealX, MouseRealY) Then
                            PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle = False

                            ' Crop tools, or a missing buffer, force a full view redraw instead of
                            ' restoring the buffered image.
                            If (PicImgV_Image_Buffer IsNot Nothing) And (ActiveEditingTool <> EditingToolType.ToolCrop) And (ActiveEditingTool <> EditingToolType.ToolLevelerCrop) Then
                                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                                PicImgV.Image = Nothing
                                PicImgV.Image = PicImgV_Image_Buffer.Clone
                                Draw_SelectedVObjs_MoveResizeRotateInterface()
                            Else
                                RefresfALLViewRect(False, True, False, 1)
                            End If
                            RefreshSelAreaMarchingAnts(True)
                        End If

                    End If

                End If

                ' The grid is redrawn on every focused tick while the group and view mask exist.
                RefreshGrid(True)

            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws the ants from the view mask onto PicImgV.Image unless hidden. The mask is re-rendered
    ''' first when the visible real rectangle differs from the one recorded in
    ''' SelAreaMsk_ViewRendererAdapter at the last render.
    ''' </summary>
    Private Sub RefreshSelAreaMarchingAnts(Optional ByVal Refresh_PicImgV As Boolean = True)

        Dim lPI As BelviVex.ClassBitmapFunctions1

        If SelAreaMsk_ViewBuffer IsNot Nothing Then
            If HideSelectionMark = False Then
                If (SelAreaMsk_ViewRendererAdapter.RealX <> ViewAdapter.RealX) Or (SelAreaMsk_ViewRendererAdapter.RealY <> ViewAdapter.RealY) Or _
                    (SelAreaMsk_ViewRendererAdapter.RealWidth <> ViewAdapter.RealWidth) Or (SelAreaMsk_ViewRendererAdapter.RealHeight <> ViewAdapter.RealHeight) Then
                    RefreshViewSelectedAreaBitmap()
                End If

                Dim L_LinePxTop As Long, L_LinePxRight As Long, L_LinePxBottom As Long, L_LinePxLeft As Long
                L_LinePxTop = 0
                L_LinePxRight = 0
                L_LinePxBottom = 0
                L_LinePxLeft = 0

                ' Each flag becomes 1 when the visible region reaches the start or end of the
                ' frame on that axis. SelectionDetect receives the flags along with the ants
                ' colours and phase.
                If ViewAdapter.ViewX = 0 Then L_LinePxTop = 1
                If (ViewAdapter.RealX + ViewAdapter.RealWidth) >= (ActiveFrameWidthPx + Min(ViewAdapter.Abs_Zoom, 0)) Then L_LinePxRight = 1
                If ViewAdapter.ViewY = 0 Then L_LinePxLeft = 1
                If (ViewAdapter.RealY + ViewAdapter.RealHeight) >= (ActiveFrameHeightPx + Min(ViewAdapter.Abs_Zoom, 0)) Then L_LinePxBottom = 1

                lPI = New BelviVex.ClassBitmapFunctions1

                Try
                    ' If the view mask and the displayed image differ in size, the mask is rebuilt
                    ' and no ants are drawn this time. Any exception from drawing is discarded.
                    If SelAreaMsk_ViewBuffer.Size = PicImgV.Image.Size Then
                        ' Parenthesised arguments are passed as temporary copies, so
                        ' SelectionDetect cannot change these fields through ByRef parameters.
                        lPI.SelectionDetect((SelAreaMsk_ViewBuffer), PicImgV.Image, (SelClr1), (SelClr2), (SelCycleStartPoint), (L_LinePxRight), (L_LinePxTop), (L_LinePxLeft), (L_LinePxBottom))
                    Else
                        RefreshViewSelectedAreaBitmap()
                    End If
                Catch ex As Exception
                End Try
                lPI = Nothing

                If Refresh_PicImgV Then PicImgV.Refresh()

            End If
        End If

    End Sub

    ''' <summary>
    ''' Renders the selection for the visible real rectangle at Abs_Zoom into a MapBuffer-sized
    ''' bitmap. It then stretches that bitmap to the view size in a new bitmap matching
    ''' PicImgV.Image, so mask pixels line up with the display.
    ''' </summary>
    Private Sub RefreshViewSelectedAreaBitmap()

        FitViewAdapterToPicImgV()


        Dim SelAreaMsk_ViewBuffer_AUX As New Bitmap(CInt(ViewAdapter.MapBufferWidth), CInt(ViewAdapter.MapBufferHeight), PixelFormat.Format24bppRgb)
        RenderViewSelectedArea(SelAreaMsk_ViewBuffer_AUX, ViewAdapter.RealX, ViewAdapter.RealY, ViewAdapter.RealWidth, ViewAdapter.RealHeight, ViewAdapter.Abs_Zoom)

        If SelAreaMsk_ViewBuffer IsNot Nothing Then SelAreaMsk_ViewBuffer.Dispose()
        SelAreaMsk_ViewBuffer = New Bitmap(PicImgV.Image.Width, PicImgV.Image.Height, PixelFormat.Format24bppRgb)

        Dim SelAreaMsk_ViewBuffer_GraphicObj As Graphics = Graphics.FromImage(SelAreaMsk_ViewBuffer)
        Dim SourceRectangle As RectangleF
        Dim DestinationRectangle As RectangleF
        ' When enlarging, starting the source half a pixel up and left stops GDI+ scaling from
        ' shifting the enlarged mask pixels by half a pixel at the edges.
        If ViewAdapter.Abs_Zoom > 1 Then
            SourceRectangle.X = -0.5
            SourceRectangle.Y = -0.5
        Else
            SourceRectangle.X = 0
            SourceRectangle.Y = 0
        End If

        SourceRectangle.Width = ViewAdapter.MapBufferWidth
        SourceRectangle.Height = ViewAdapter.MapBufferHeight

        DestinationRectangle.X = 0
        DestinationRectangle.Y = 0
        DestinationRectangle.Width = ViewAdapter.ViewWidth
        DestinationRectangle.Height = ViewAdapter.ViewHeight

        ' Bilinear blends mask pixels when reducing; nearest-neighbour keeps hard mask edges when
        ' enlarging.
        If ViewAdapter.Zoom < 100 Then
            SelAreaMsk_ViewBuffer_GraphicObj.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Bilinear
        Else
            SelAreaMsk_ViewBuffer_GraphicObj.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor
        End If
        SelAreaMsk_ViewBuffer_GraphicObj.DrawImage(SelAreaMsk_ViewBuffer_AUX, DestinationRectangle, SourceRectangle, GraphicsUnit.Pixel)
        SelAreaMsk_ViewBuffer_GraphicObj.Dispose()
        SelAreaMsk_ViewBuffer_AUX.Dispose()

        ' Recording the adapter lets RefreshSelAreaMarchingAnts detect a stale mask. Clearing the
        ' flag lets AnimanteSelArea draw the grips again on the next tick.
        ViewAdapter.ClonViewAdapterTo(SelAreaMsk_ViewRendererAdapter)
        PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle = False

    End Sub
    ''' <summary>
    ''' Renders the union of all selection areas at scale 1 into SelAreaMsk_RealMaskBuffer. It
    ''' covers only their combined bounding box plus a margin, which is stored in
    ''' SelAreaMsk_RealMaskSizeLocation. When the collection is Nothing or empty, both keep their
    ''' previous values.
    ''' </summary>
    Public Sub RefreshSelectedAreaRealMask()

        Dim TmpVobject As Cls2010VectorialObject

        Dim L_Min_X As Integer
        Dim L_Min_Y As Integer
        Dim L_Max_X As Integer
        Dim L_Max_Y As Integer
        Dim SecurityBffWidth As Integer

        If PPPSelectedAreasClc Is Nothing = False Then

            If PPPSelectedAreasClc.Count > 0 Then


                ' The minimum starts at the frame size and the maximum at zero, so one pass over
                ' the 1-based collection finds the bounds.
                L_Min_X = ActiveFrameWidthPx
                L_Min_Y = ActiveFrameHeightPx
                L_Max_X = 0
                L_Max_Y = 0

                Dim i As Integer
                Dim L As Integer = PPPSelectedAreasClc.Count
                For i = 1 To L
                    TmpVobject = PPPSelectedAreasClc(i)

                    If TmpVobject.bmScreenLeft < L_Min_X Then L_Min_X = TmpVobject.bmScreenLeft
                    If TmpVobject.bmScreenTop < L_Min_Y Then L_Min_Y = TmpVobject.bmScreenTop
                    If TmpVobject.bmScreenLeft + TmpVobject.bmScreenWidth > L_Max_X Then L_Max_X = TmpVobject.bmScreenLeft + TmpVobject.bmScreenWidth
                    If TmpVobject.bmScreenTop + TmpVobject.bmScreenHeight > L_Max_Y Then L_Max_Y = TmpVobject.bmScreenTop + TmpVobject.bmScreenHeight


                    TmpVobject = Nothing
                Next


                ' With one area at left 100 and width 200, min is 100 and max is 300, giving X =
                ' 95 and width = 300-100+1+5 = 206. X is clamped at 0, and the width never exceeds
                ' the frame width.
                SecurityBffWidth = 5
                SelAreaMsk_RealMaskSizeLocation.X = Max(L_Min_X - SecurityBffWidth, 0)
                SelAreaMsk_RealMaskSizeLocation.Y = Max(L_Min_Y - SecurityBffWidth, 0)
                SelAreaMsk_RealMaskSizeLocation.Width = Min((L_Max_X - L_Min_X + 1) + SecurityBffWidth, ActiveFrameWidthPx)
                SelAreaMsk_RealMaskSizeLocation.Height = Min((L_Max_Y - L_Min_Y + 1) + SecurityBffWidth, ActiveFrameHeightPx)

                ' The old buffer reference is dropped so the render starts without it.
                SelAreaMsk_RealMaskBuffer = Nothing
                RenderViewSelectedArea(SelAreaMsk_RealMaskBuffer, SelAreaMsk_RealMaskSizeLocation.X, SelAreaMsk_RealMaskSizeLocation.Y, SelAreaMsk_RealMaskSizeLocation.Width, SelAreaMsk_RealMaskSizeLocation.Height, 1)

            End If
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the mask first and returns a clone owned by the caller, or Nothing when no mask
    ''' exists.
    ''' </summary>
    Public Overloads Function GetCopy_SelAreaMsk_RealMaskBuffer() As Bitmap
        Dim tmp_SelAreaMsk_RealMaskBuffer As Bitmap
        RefreshSelectedAreaRealMask()
        If SelAreaMsk_RealMaskBuffer IsNot Nothing Then
            tmp_SelAreaMsk_RealMaskBuffer = SelAreaMsk_RealMaskBuffer.Clone
        End If
        Return tmp_SelAreaMsk_RealMaskBuffer
    End Function
    ''' <summary>
    ''' Returns the rectangle as of the last mask refresh without refreshing it; as a structure, the
    ''' result is an independent copy.
    ''' </summary>
    Public Overloads Function GetCopy_SelAreaMskRealRect() As Rectangle
        Dim tmp_SelAreaMsk_RealMaskSizeLocation As Rectangle
        tmp_SelAreaMsk_RealMaskSizeLocation = SelAreaMsk_RealMaskSizeLocation
        Return tmp_SelAreaMsk_RealMaskSizeLocation
    End Function

    ''' <summary>
    ''' Builds a full-frame 24bpp bitmap with only the mask rectangle drawn at its frame position,
    ''' so it aligns pixel for pixel with the frame. Returns Nothing when no mask exists.
    ''' </summary>
    Public Overloads Function GetCopy_SelAreaMsk_RealMaskBuffer_ToUseAsAlphaMask() As Bitmap


        Dim tmp_SelAreaMsk_RealMaskBuffer As Bitmap

        RefreshSelectedAreaRealMask()

        If SelAreaMsk_RealMaskBuffer IsNot Nothing Then


            tmp_SelAreaMsk_RealMaskBuffer = New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, PixelFormat.Format24bppRgb)
            Dim tmp_SelAreaMsk_RealMaskBuffer_Graphics As Graphics = Graphics.FromImage(tmp_SelAreaMsk_RealMaskBuffer)


            Dim tmp_MaskClone As Bitmap = SelAreaMsk_RealMaskBuffer.Clone
            tmp_SelAreaMsk_RealMaskBuffer_Graphics.DrawImage(tmp_MaskClone, SelAreaMsk_RealMaskSizeLocation.X, SelAreaMsk_RealMaskSizeLocation.Y)
            tmp_MaskClone.Dispose()
            tmp_SelAreaMsk_RealMaskBuffer_Graphics.Dispose()


        End If

        Return tmp_SelAreaMsk_RealMaskBuffer

    End Function

    ''' <summary>
    ''' Reads the view mask pixel under the mouse, where blue above zero means over the selection,
    ''' and returns False when no view mask exists. Unlike in AnimanteSelArea, the coordinates are
    ''' not clamped, so Mouse_ViewX and Mouse_ViewY must lie inside the mask or GetPixel throws.
    ''' </summary>
    Private Function IsMouseOverSelectedArea() As Boolean


        Dim MouseOverSelectedArea As Boolean
        MouseOverSelectedArea = False

        If SelAreaMsk_ViewBuffer IsNot Nothing Then
            If SelAreaMsk_ViewBuffer.GetPixel((Mouse_ViewX), (Mouse_ViewY)).B > 0 Then
                MouseOverSelectedArea = True
            End If
        End If

        Return MouseOverSelectedArea

    End Function

End Class
