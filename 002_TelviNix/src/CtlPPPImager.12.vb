' Crops the active frame to a crop rectangle, manages which editing tool is active and what that
' tool allows, and handles double-clicks on the picture box. The raster crop warns the user
' (optional), records history, and cuts each layer's mask to the crop frame's rendered mask. It
' then rotates every object and the crop frame by minus the crop angle so the crop becomes
' axis-aligned, and resizes the board to it. The vectorial crop runs the same rotate-and-resize
' steps without the checks or masking. The ActiveEditingTool setter resets the shared tool flags,
' sets a cursor and flags for the chosen tool, and maps the tool's group to the kind of object the
' mouse interacts with. RasterDrawingToolIsActive both answers a query and clears those same flags
' when it returns True.
Option Strict Off
Option Explicit On

Imports TelviNix.EvoDrawEngine
Imports TelviNix.EvoPaintEngine
Imports TelviNix.EvoMathLib
Imports BelviVex
Imports System.Math
Imports Microsoft.VisualBasic
Imports GarreRaEvolutionMathLib.HWSNewMthEvolMath


Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "ClsActionCommand_Crop"
    ''' <summary>
    ''' Raster crop: checks, full-data history snapshot, per-layer masking, un-rotation, then board
    ''' resize. With ShowAlerts False both checks are skipped and the crop always proceeds, so
    ''' silent callers must make sure visible data exists themselves. When AddSelectActionToHistory
    ''' is True, history is written twice with the same "Crop Image" label: a full-data snapshot
    ''' before any layer changes, and an action-command entry after the board is resized.
    ''' </summary>
    Private Sub ApplyCrop(ByRef l_ActionCommand As ClsCropActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True, Optional ByVal ShowAlerts As Boolean = True)
        If Me.IsAreaContainsVisibleData = False And ShowAlerts = True Then
            MsgBox("No visible data was found on the selected layer(s) and/or selected area. Please make sure you selected the correct layer(s)/area")
            Exit Sub
        End If
        ' Asking No re-renders the view and leaves before any history entry is added, so a
        ' declined crop leaves nothing to undo.
        If Me.ActiveFrameContainsVectorialObjects = True And ShowAlerts = True Then
            Dim MsgAnswer = MsgBox("The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?", MsgBoxStyle.YesNo)
            If MsgAnswer = MsgBoxResult.No Then
                RefresfALLViewRect(False, True, False, 1)
                Exit Sub
            End If
        End If
        Dim HrGlss_1 As New ClsHourGlass
        Dim l_CropActionFrameProperties As Cls2010VectorialObject = Nothing
        ' The full-data snapshot must come before the loop below, because the loop rewrites every
        ' layer's mask and undo needs the state from before.
        If AddSelectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_AllImageObjectsFULLDATA_Changed_B, "Crop Image", False, False)
        ' Later steps rotate and read this local frame object, not p_CropFrameProperties. The
        ' command object itself goes to history unchanged at the end.
        l_ActionCommand.p_CropFrameProperties.CloneTo(l_CropActionFrameProperties, False, False, False, False)
        l_CropActionFrameProperties.AntiAlias = Drawing2D.SmoothingMode.Default
        ' Renders the crop frame so that its hDC_PicMsk holds the crop shape used as the mask
        ' source for every layer. Anti-aliasing is set to Default just before this call, so the
        ' mask is drawn with that smoothing mode.
        l_CropActionFrameProperties.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        Dim BitOp1 As New ClassBitmapFunctions1
        Dim LayerIndex As Integer
        Dim ActiveLayer As Cls2010VectorialObject
        ' Layers are addressed from 1 to GetLayersCount. A frame with no layers skips the loop and
        ' is only rotated and resized.
        For LayerIndex = 1 To PPPImgActiveFrame.GetLayersCount
            ActiveLayer = PPPImgActiveFrame.GetLayerRef(LayerIndex)
            ' The layer is rasterized before its mask is edited, so vector layers have a bitmap
            ' mask to combine with. The second call after the blits rasterizes again with the
            ' changed mask.
            ActiveLayer.RasterizeObject(True, True, True, False, True)
            ' The temporary mask matches the layer's own screen size, so the crop mask is laid out
            ' in layer coordinates before it is combined.
            Dim TempLayerMask As New Bitmap(ActiveLayer.bmScreenWidth, ActiveLayer.bmScreenHeight, Imaging.PixelFormat.Format24bppRgb)
            BitOp1.ClearBitmap(TempLayerMask)
            ' The crop mask is placed at its offset from the layer's top-left corner. For example,
            ' crop left 150 and layer left 100 give a destination x of 50. CShort throws an
            ' OverflowException for any offset or size outside -32768..32767.
            BitOp1.BitBltHighValueForChannel(TempLayerMask, l_CropActionFrameProperties.hDC_PicMsk, CShort(l_CropActionFrameProperties.bmScreenLeft - ActiveLayer.bmScreenLeft), CShort(l_CropActionFrameProperties.bmScreenTop - ActiveLayer.bmScreenTop), CShort(l_CropActionFrameProperties.bmScreenWidth), CShort(l_CropActionFrameProperties.bmScreenHeight), CShort(0), CShort(0), 0)
            ' Combines the positioned crop mask into the layer's own mask over the full layer
            ' size, starting at 0,0.
            BitOp1.BitBltLowValueForChannel(ActiveLayer.hDC_PicMsk, TempLayerMask, 0, 0, TempLayerMask.Width, TempLayerMask.Height, 0, 0, 0)
            TempLayerMask.Dispose()
            ActiveLayer.RasterizeObject(True, True, True, False, True)
            'Change Layer Mask
        Next LayerIndex
        BitOp1 = Nothing
        ' Rotating all objects by minus the crop angle around the crop centre turns the tilted
        ' crop rectangle into an axis-aligned one. The crop frame clone is then rotated by the
        ' same amount so that its x1, y1, Width and Height describe the rectangle in that
        ' un-rotated space.
        RotatedAllObjectsAroundCustomAxis(-l_CropActionFrameProperties.Angle, l_CropActionFrameProperties.xCenter, l_CropActionFrameProperties.yCenter, False, False)
        ' The angle is captured before RotateObjectByAngle runs on the frame, so the test below
        ' uses the pre-rotation angle whatever that call does to Angle.
        Dim RotationAngle As Double = -l_CropActionFrameProperties.Angle
        RotateObjectByAngle(l_CropActionFrameProperties, -l_CropActionFrameProperties.Angle, False)
        ' A rotated crop whose width and height are both above 4 is inset by 2 on every side. For
        ' example, Width 200, Height 100, x1 30, y1 40 gives AdjustBoardSize(196, 96, -32, -42).
        ' An unrotated or very small crop uses the exact rectangle: 200, 100, -30, -40.
        If RotationAngle <> 0 AndAlso (l_CropActionFrameProperties.Width - 4 > 0 And l_CropActionFrameProperties.Height - 4 > 0) Then
            PPPImgActiveFrame.AdjustBoardSize(l_CropActionFrameProperties.Width - 4, l_CropActionFrameProperties.Height - 4, -l_CropActionFrameProperties.x1 - 2, -l_CropActionFrameProperties.y1 - 2)
        Else
            PPPImgActiveFrame.AdjustBoardSize(l_CropActionFrameProperties.Width, l_CropActionFrameProperties.Height, -l_CropActionFrameProperties.x1, -l_CropActionFrameProperties.y1)
        End If
        ' Clears the stored crop rectangle, because it no longer matches the resized board.
        VirtualCropRealRect = Nothing
        ' When RefreshView is False the caller must refresh the display, texts and layer list
        ' itself.
        If RefreshView Then
            FitAndRefreshCtl(-1, -1, True)
            Me.RefreshAllTexts()
            RaiseEvent FullyRefreshAllLayerList()
            Me.AutoFit(True)
        End If
        If AddSelectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Crop Image", l_ActionCommand, False)
    End Sub
    ''' <summary>
    ''' Vectorial crop: no visibility or vector warnings, no layer masking and no 2-pixel inset.
    ''' Only the board is re-framed after un-rotating everything by the crop angle. Its opening
    ''' history entry is Object_CropImage_B rather than a full-data snapshot. Its refresh does not
    ''' raise FullyRefreshAllLayerList.
    ''' </summary>
    Private Sub ApplyCropPPP3_Vectorial(ByRef l_ActionCommand As ClsCropActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        If AddSelectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_CropImage_B, "Crop Image", False, False)
        Dim HrGlss_1 As New ClsHourGlass
        Dim l_CropActionFrameProperties As Cls2010VectorialObject = Nothing
        ' The clone is rotated in place below, which leaves the command's own crop frame untouched
        ' for the history entry.
        l_ActionCommand.p_CropFrameProperties.CloneTo(l_CropActionFrameProperties, False, False, False, False)
        RotatedAllObjectsAroundCustomAxis(-l_CropActionFrameProperties.Angle, l_CropActionFrameProperties.xCenter, l_CropActionFrameProperties.yCenter, False, False)
        RotateObjectByAngle(l_CropActionFrameProperties, -l_CropActionFrameProperties.Angle, False)
        ' Offsets are the negated corner of the un-rotated frame. For example, x1 30 and y1 40
        ' shift content by -30, -40 so the crop corner lands at the board origin.
        PPPImgActiveFrame.AdjustBoardSize(l_CropActionFrameProperties.Width, l_CropActionFrameProperties.Height, -l_CropActionFrameProperties.x1, -l_CropActionFrameProperties.y1)
        VirtualCropRealRect = Nothing
        If RefreshView Then
            FitAndRefreshCtl(-1, -1, True)
            Me.RefreshAllTexts()
            Me.AutoFit(True)
        End If
        If AddSelectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Crop Image", l_ActionCommand, False)
    End Sub
#End Region 'ClsActionCommand_Crop

#Region "Active Editing Tool"
    ''' <summary>
    ''' Lets other code raise ActiveEditingToolChanged from outside; the setter below also raises it
    ''' through here.
    ''' </summary>
    Public Sub Raise_ActiveEditingToolChanged()
        RaiseEvent ActiveEditingToolChanged()
    End Sub
    Public Sub Raise_ActiveObjectChanged()
        RaiseEvent ActiveObjectChanged()
    End Sub

    ''' <summary>
    ''' Setting the tool rebuilds every tool-dependent flag, the cursor and the interacted-object
    ''' type. Assigning the same tool again still runs the full reset and refresh.
    ''' </summary>
    Public Property ActiveEditingTool() As EditingToolType
        Get
            ActiveEditingTool = l_ActiveEditingTool
        End Get
        Set(ByVal Value As EditingToolType)
            ' Each flag is reset to its most restrictive value first, and each Case sets only what
            ' differs. A tool whose Case leaves out a flag keeps the reset value; for example,
            ' Flood Fill keeps the transform mode at NoTransformAllowed.
            l_ActiveEditingTool = Value
            l_ActiveEditingToolGroupType = EditingToolGroupType.OtherToolGroupType
            l_ToolMoveRotateResizeTool_ExtraInterface = ExtraVObjectInterfaceType.NoExtraInterface
            PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = False
            l_ToolAllowsSelectingObjects = False
            l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.NoTransformAllowed
            Select Case l_ActiveEditingTool
                Case EditingToolType.ToolPointer
                    ' Pointer keeps every reset flag and the Other group, so it interacts with
                    ' vectorial objects through the Case Else of the group mapping below.
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = Cursors.Default
                Case EditingToolType.ToolZoom
                    ' Zoom shows the move/resize/rotate interface and can transform selections
                    ' without content, but it cannot select objects and stays in the Other group.
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("ZoomCursor.png"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    NewBitmap.Dispose()
                    PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                Case EditingToolType.ToolMoveRotateResize
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = Cursors.Default
                    PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    l_ToolAllowsSelectingObjects = True
                    l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_WITH_Content
                    l_ActiveEditingToolGroupType = EditingToolGroupType.ObjectDeformationType
                ' All four area-selection tools share one cursor family, chosen by the standard
                ' selection mode: add, subtract, or the plain cursor for any other mode.
                Case EditingToolType.ToolStandardAreaSelection, EditingToolType.ToolPolygonAreaSelection, EditingToolType.ToolFreeAreaSelection, EditingToolType.ToolBrushAreaSelection
                    Dim NewBitmap As Bitmap
                    Select Case Tool_StandardSelection_Propetries.SelectionMode
                        Case SelectAreaMode.AddToCurrentSelection
                            NewBitmap = New Bitmap(ImgLstToosIcons.Images("SelectAddCursor.png"))
                        Case SelectAreaMode.SubFromCurrentSelection
                            NewBitmap = New Bitmap(ImgLstToosIcons.Images("SelectSubCursor.png"))
                        Case Else
                            NewBitmap = New Bitmap(ImgLstToosIcons.Images("SelectCursor.png"))
                    End Select
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    l_ToolAllowsSelectingObjects = True
                    l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    l_ActiveEditingToolGroupType = EditingToolGroupType.SelectAreaToolGroupType
                ' Magic wand picks its cursor from the wand selection mode. Unlike the
                ' area-selection tools it does not allow selecting objects, but it still falls in
                ' the selection group.
                Case EditingToolType.ToolMagicWandAreaSelection
                    Dim NewBitmap As Bitmap
                    Select Case Tool_MagicWandSelection_Propetries.WandSelectionMode
                        Case SelectAreaMode.AddToCurrentSelection
                            NewBitmap = New Bitmap(ImgLstToosIcons.Images("MagicWandAddCursor.png"))
                        Case SelectAreaMode.SubFromCurrentSelection
                            NewBitmap = New Bitmap(ImgLstToosIcons.Images("MagicWandSubCursor.png"))
                        Case Else
                            NewBitmap = New Bitmap(ImgLstToosIcons.Images("MagicWandCursor.png"))
                    End Select
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    l_ToolAllowsSelectingObjects = False
                    l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    l_ActiveEditingToolGroupType = EditingToolGroupType.SelectAreaToolGroupType
                ' Super wand reads the same magic-wand properties and uses the same cursors and
                ' flags as the magic wand.
                Case EditingToolType.ToolSuperWandAreaSelection
                    Dim NewBitmap As Bitmap
                    Select Case Tool_MagicWandSelection_Propetries.WandSelectionMode
                        Case SelectAreaMode.AddToCurrentSelection
                            NewBitmap = New Bitmap(ImgLstToosIcons.Images("MagicWandAddCursor.png"))
                        Case SelectAreaMode.SubFromCurrentSelection
                            NewBitmap = New Bitmap(ImgLstToosIcons.Images("MagicWandSubCursor.png"))
                        Case Else
                            NewBitmap = New Bitmap(ImgLstToosIcons.Images("MagicWandCursor.png"))
                    End Select
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    l_ToolAllowsSelectingObjects = False
                    l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    l_ActiveEditingToolGroupType = EditingToolGroupType.SelectAreaToolGroupType
                Case EditingToolType.ToolLine
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    l_ToolAllowsSelectingObjects = True
                    l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                Case EditingToolType.ToolContLines
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    l_ToolAllowsSelectingObjects = True
                    l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                Case EditingToolType.ToolCurve
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    l_ToolAllowsSelectingObjects = True
                    l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                Case EditingToolType.ToolShape
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    l_ToolAllowsSelectingObjects = True
                    l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                Case EditingToolType.ToolCustomShape
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    l_ToolAllowsSelectingObjects = True
                    l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                ' Fill tools leave the transform mode and the move/resize/rotate interface at
                ' their reset values (no transform, interface off).
                Case EditingToolType.ToolFloodFill
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("FloodFillCursor.png"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    l_ToolAllowsSelectingObjects = False
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                Case EditingToolType.ToolMagicFill
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("FloodFillCursor.png"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    l_ToolAllowsSelectingObjects = False
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                ' Both crop tools use the crop group, which routes mouse interaction to the crop
                ' rectangle.
                Case EditingToolType.ToolCrop
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("Crop.png"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    l_ToolAllowsSelectingObjects = True
                    l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    l_ActiveEditingToolGroupType = EditingToolGroupType.CropToolType
                Case EditingToolType.ToolLevelerCrop
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    l_ToolAllowsSelectingObjects = True
                    l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    l_ActiveEditingToolGroupType = EditingToolGroupType.CropToolType
                    ' Only the leveler crop clears the existing crop rectangle when it is
                    ' selected; the plain crop tool keeps it.
                    ClearCropRect()
                ' Color sampler sets no group, so it maps to vectorial objects through Case Else
                ' while disallowing object selection.
                Case EditingToolType.ToolColorSampler
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("ColorSampler1.png"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    l_ToolAllowsSelectingObjects = False
                    l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                Case EditingToolType.RegularText
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    l_ToolAllowsSelectingObjects = True
                    l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                Case EditingToolType.TextOverPath
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("GeneralCursor.png"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True
                    l_ToolAllowsSelectingObjects = True
                    l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType

                ' Every brush and eraser case only sets a cursor, disallows object selection and
                ' joins the drawing group. The reset leaves the interface hidden and transforms
                ' disallowed.
                Case EditingToolType.ToolGeoPaintBrush
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("GeoPaintBrush"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    l_ToolAllowsSelectingObjects = False
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                Case EditingToolType.ToolCloneBrush
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("GeoPaintBrush"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    l_ToolAllowsSelectingObjects = False
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                Case EditingToolType.ToolRecoveryBrush
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("GeoPaintBrush"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    l_ToolAllowsSelectingObjects = False
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                Case EditingToolType.ToolMagicRecoveryBrush
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("GeoPaintBrush"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    l_ToolAllowsSelectingObjects = False
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                Case EditingToolType.ToolFacialRecoveryBrush
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("GeoPaintBrush"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    l_ToolAllowsSelectingObjects = False
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                Case EditingToolType.ToolGeoEraser
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("EraserCursor"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    l_ToolAllowsSelectingObjects = False
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                Case EditingToolType.ToolMagicEraser
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("EraserCursor"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    l_ToolAllowsSelectingObjects = False
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
                Case EditingToolType.ToolRefinerBrush
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("GeoPaintBrush"))
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    l_ToolAllowsSelectingObjects = False
                    l_ActiveEditingToolGroupType = EditingToolGroupType.DrawingToolType
            End Select
            ' Maps the tool's group to what mouse actions act on. Drawing tools, the Other group
            ' (pointer, zoom, color sampler) and any unlisted group all act on vectorial objects.
            Select Case l_ActiveEditingToolGroupType
                Case EditingToolGroupType.DrawingToolType
                    ActiveIntractedObject = InteractObjectType.VectorialObjects
                Case EditingToolGroupType.SelectAreaToolGroupType
                    ActiveIntractedObject = InteractObjectType.SelectedArea
                Case EditingToolGroupType.CropToolType
                    ActiveIntractedObject = InteractObjectType.CropRect
                Case Else
                    ActiveIntractedObject = InteractObjectType.VectorialObjects
            End Select
            ' Steps after the Select Case run for every tool. The active-object text is cleared,
            ' the new cursor is applied to the picture box, and the interface is redrawn without
            ' re-rendering the image. Lost-focus then got-focus handling runs in that order, and
            ' finally listeners are notified.
            Me.RefreshActiveObjectText(Nothing, "", False, Nothing, Nothing, Nothing)
            PicImgV.Cursor = l_ActiveToolDefaultCursor
            RefreshObjectInterface_WitoutRefreshImage(True)
            ActiveObject_LostFocus_ChangedPropertiesSet()
            ActiveObject_GotFocus_ChangedPropertiesSet()
            Raise_ActiveEditingToolChanged()
        End Set

    End Property

    ''' <summary>
    ''' Only ScrollImage changes anything beyond the stored value: it installs a pan cursor resized
    ''' with 75 and bilinear interpolation. Other values keep the current cursor and only redraw the
    ''' interface.
    ''' </summary>
    Public Property ToolMoveRotateResizeTool_ExtraInterface() As ExtraVObjectInterfaceType
        Get
            ToolMoveRotateResizeTool_ExtraInterface = l_ToolMoveRotateResizeTool_ExtraInterface
        End Get
        Set(ByVal Value As ExtraVObjectInterfaceType)
            l_ToolMoveRotateResizeTool_ExtraInterface = Value
            Select Case l_ToolMoveRotateResizeTool_ExtraInterface
                Case ExtraVObjectInterfaceType.ScrollImage
                    Dim NewBitmap As Bitmap = New Bitmap(ImgLstToosIcons.Images("Pan.png"))
                    ResizeBitmap(NewBitmap, 75, System.Drawing.Drawing2D.InterpolationMode.Bilinear)
                    l_ActiveToolDefaultCursor = Nothing
                    l_ActiveToolDefaultCursor = New Cursor(NewBitmap.GetHicon)
                    NewBitmap.Dispose()
                    PicImgV.Cursor = l_ActiveToolDefaultCursor
            End Select
            RefreshObjectInterface_WitoutRefreshImage(True)
        End Set
    End Property
    ''' <summary>
    ''' Stores the transform mode shared by the selection tools and redraws the object interface so
    ''' it shows at once.
    ''' </summary>
    Public Property CommonSelectionToolsTransformMode() As SelectedAreasTransformMode
        Get
            CommonSelectionToolsTransformMode = l_CommonSelectionToolsTransformMode
        End Get
        Set(ByVal Value As SelectedAreasTransformMode)
            l_CommonSelectionToolsTransformMode = Value
            RefreshObjectInterface_WitoutRefreshImage(True)
        End Set
    End Property
    ''' <summary>
    ''' True for line, curve, continuous-line, shape and custom-shape tools when they draw directly
    ''' on the layer, for both fill tools, and for every brush. Shape tests Switch_DrawShapesMode;
    ''' the other four, custom shape included, test Switch_DrawLinesCuvesMode. When True it also
    ''' hides the move/resize/rotate interface and disallows selection and transforms, so calling it
    ''' changes tool state.
    ''' </summary>
    Public Function RasterDrawingToolIsActive() As Boolean
        If _
        ((l_ActiveEditingTool = EditingToolType.ToolShape) And (Switch_DrawShapesMode = DrawToolMode.DrawObjectDirectlyOnLayer)) Or _
        ((l_ActiveEditingTool = EditingToolType.ToolLine) And (Switch_DrawLinesCuvesMode = DrawToolMode.DrawObjectDirectlyOnLayer)) Or _
        ((l_ActiveEditingTool = EditingToolType.ToolCurve) And (Switch_DrawLinesCuvesMode = DrawToolMode.DrawObjectDirectlyOnLayer)) Or _
        ((l_ActiveEditingTool = EditingToolType.ToolContLines) And (Switch_DrawLinesCuvesMode = DrawToolMode.DrawObjectDirectlyOnLayer)) Or _
        ((l_ActiveEditingTool = EditingToolType.ToolCustomShape And (Switch_DrawLinesCuvesMode = DrawToolMode.DrawObjectDirectlyOnLayer))) Or _
        (l_ActiveEditingTool = EditingToolType.ToolFloodFill) Or _
        (l_ActiveEditingTool = EditingToolType.ToolMagicFill) Or _
        (IsBrushToolActive()) Then
            RasterDrawingToolIsActive = True
            ' These resets repeat part of the ActiveEditingTool setter's reset, so a
            ' direct-to-layer tool shows no transform handles even if the setter enabled them.
            l_ToolMoveRotateResizeTool_ExtraInterface = ExtraVObjectInterfaceType.NoExtraInterface
            PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = False
            l_ToolAllowsSelectingObjects = False
            l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.NoTransformAllowed
        Else
            RasterDrawingToolIsActive = False
        End If
    End Function
    ''' <summary>
    ''' True for the paint, clone, recovery, magic-recovery, facial-recovery and refiner brushes and
    ''' for both erasers; RasterDrawingToolIsActive also relies on this list.
    ''' </summary>
    Public Function IsBrushToolActive() As Boolean
        If _
        (l_ActiveEditingTool = EditingToolType.ToolGeoPaintBrush) Or _
        (l_ActiveEditingTool = EditingToolType.ToolCloneBrush) Or _
        (l_ActiveEditingTool = EditingToolType.ToolRecoveryBrush) Or _
        (l_ActiveEditingTool = EditingToolType.ToolMagicRecoveryBrush) Or _
        (l_ActiveEditingTool = EditingToolType.ToolMagicRecoveryBrush) Or _
        (l_ActiveEditingTool = EditingToolType.ToolFacialRecoveryBrush) Or _
        (l_ActiveEditingTool = EditingToolType.ToolRefinerBrush) Or _
        (l_ActiveEditingTool = EditingToolType.ToolGeoEraser) Or _
        (l_ActiveEditingTool = EditingToolType.ToolMagicEraser) Then
            IsBrushToolActive = True
        Else
            IsBrushToolActive = False
        End If
    End Function
#End Region 'Active Editing Tool

#Region "Cursor Management"
    Private Sub PicImgV_GotFocus(sender As Object, e As System.EventArgs) Handles PicImgV.GotFocus

    End Sub

    Private Sub PicImgV_LostFocus(sender As Object, e As System.EventArgs) Handles PicImgV.LostFocus

    End Sub

#End Region 'Cursor Management

#Region "MouseEvents"



    ''' <summary>
    ''' While a polygon selection is in progress, a double-click only sets the flag that closes the
    ''' polygon; tool switching is not considered. Otherwise, for tools that support double-click,
    ''' the parent is asked to auto-select a tool. If every selected object is a vectorial bitmap,
    ''' its bitmap style is then loaded from a file.
    ''' </summary>
    Private Sub PicImgV_DoubleClick(sender As Object, e As System.EventArgs) Handles PicImgV.DoubleClick
        If Me.InPolygonSelection = True Then
            Me.ClosePolygonSelection_Via_DblClick = True
        Else
            If ToolSupportsDoubleClick() = True Then
                RaiseEvent RequestParentToolbarsAutoSelectTool()
                If Me.DoesAllSelectedObjectAreFromTheSameType = SelectionObjectType_Extended.type_VectorialBitmap Then Me.SetObjectStyleBitmap_FromFile(True)
            End If
        End If
    End Sub

#End Region 'MouseEvents


End Class
