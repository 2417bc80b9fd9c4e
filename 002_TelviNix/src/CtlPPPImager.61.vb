' Ends a mouse gesture on the picture view. The release point is stored in view and frame
' coordinates, the press and release points are clamped to the frame, and CurrentMouseAction picks
' how the gesture finishes. The finishing step may be a selection of some kind, a crop or leveler
' frame, a drawn object, committed paint, a move, rotate or resize with history, or a click tool
' such as zoom, fill or color sampling. FinishPolygonSelectionStep, FinishObjectDrawing and
' FinishMoveRotateResize hold the longer cases. They read the same shared fields (MouseDown_Real*,
' MouseUp_Real*, OptionalMouseMoveOrTransformAction and others) that the mouse-down and mouse-move
' handlers filled. While a polygon selection stays open, the end-of-interaction event, the grid
' refresh and the selection animation are held back.
Option Explicit On
Imports System.Drawing.Drawing2D

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Events"
    ''' <summary>
    ''' Finishes on release what PicImgV_MouseDown began and PicImgV_MouseMove drew for the active
    ''' tool, then returns the control to idle. CtlPPPImager_KeyUp also calls it with the right
    ''' button to close a polygon selection.
    ''' </summary>
    Private Sub PicImgV_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles PicImgV.MouseUp
        ' The left-button flag is cleared before the sampler check, so a release while the global
        ' color sampler is active still ends the press. That release then returns without storing
        ' the point and without calling ResetMouseActions.
        If e.Button = MouseButtons.Left Then MouseLButtonISDown = False
        If Glbl_BlobalColorSamplerActive Then Exit Sub
        MouseUp_ViewX = e.X
        MouseUp_ViewY = e.Y
        ' SetMouseRealXY sets MouseRealX and MouseRealY, which are copied at once into the release
        ' fields. FinishMoveRotateResize later reads MouseRealX/Y again as this same release
        ' point.
        SetMouseRealXY(e.X, e.Y)
        MouseUp_RealX = MouseRealX
        MouseUp_RealY = MouseRealY
        ' Releases the capture the polygon rubber band takes in PicImgV_MouseMove.
        PicImgV.Capture = False
        ' The transform code is copied to a local so that UserInteractEnded, after the Select,
        ' reports the value it had at release.
        Dim l_InteractAction As ObjectResizeAndMoveModeEnum = OptionalMouseMoveOrTransformAction
        ' Selection tools only select when no transform handle was grabbed at mouse-down. A drag
        ' that started on a handle is finished as a transform instead.
        Dim l_NoTransform As Boolean = (OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction)

        ' Start and end of the drag, clamped to the frame as the previews clamp them.
        Dim l_X1 As Integer = LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx), l_Y1 As Integer = LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx)
        ' With an 800-pixel-wide frame, a release at real X 950 gives l_X2 = 800, and a press at
        ' -15 gives l_X1 = 0.
        Dim l_X2 As Integer = LimitValue(MouseUp_RealX, 0, ActiveFrameWidthPx), l_Y2 As Integer = LimitValue(MouseUp_RealY, 0, ActiveFrameHeightPx)

        Select Case CurrentMouseAction
            Case MouseActionType.Action_MoveRotateResize
                FinishMoveRotateResize(e)

            Case MouseActionType.Action_StandardSelection
                ' Width and height must both be nonzero, so a plain click or a purely horizontal
                ' or vertical drag selects nothing. Example: a drag from (100,50) to (40,120)
                ' selects the area at left 40, top 50, size 60 x 70.
                If l_NoTransform And l_X1 <> l_X2 And l_Y1 <> l_Y2 Then
                    With Tool_StandardSelection_Propetries
                        SelectShapedArea(Math.Min(l_X1, l_X2), Math.Min(l_Y1, l_Y2), Math.Abs(l_X2 - l_X1), Math.Abs(l_Y2 - l_Y1), .SelectionShapeLib, .SelectionShapeID,
                                         .SelectionAntiAlias, .SelectionShapeFeatherLevel, .SelectionSharpFeather, .SelectionAngle, .SelectionMode)
                    End With
                End If
                ' The preview is dropped in every case, including a drag too thin to select.
                SelPriviewObj = Nothing

            Case MouseActionType.Action_FreeAreaSelection
                If l_NoTransform Then
                    SelectCustomFreeArea(Tool_CustomAreaSelection_Propetries, Tool_CustomAreaSelection_Propetries.SelectionMode)
                    ' The collected freehand path and the temporary view point count are cleared,
                    ' so the next drag starts from an empty path.
                    Tool_CustomAreaSelection_Propetries.SelectionPathPoints = ""
                    CustomSelectedAreaTEMPViewPath_PointsCount = 0
                End If

            Case MouseActionType.Action_PolygonAreaSelection
                If l_NoTransform Then FinishPolygonSelectionStep(e)

            Case MouseActionType.Action_BrushAreaSelection
                If l_NoTransform And SelMaskBrushBuffer IsNot Nothing Then
                    With Tool_SelectionBrush_Propetries
                        Dim l_Style As New Cls2010Styles(True)
                        l_Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                        ' Subtracting paints the mask black. Every other selection mode paints it
                        ' white.
                        l_Style.PosStyleType_m_SolidColor = IIf(.SelectionMode = SelectAreaMode.SubFromCurrentSelection, Color.Black, Color.White)
                        Dim l_Area As New Cls2010VectorialObject(False)
                        l_Area.CreateVecBitmap(l_Style, SelMaskBrushBuffer, SelMaskBrushBuffer.Width, SelMaskBrushBuffer.Height, 100, .SelectionAngle, 0, 0, 0, 0,
                                               .SelectionAntiAlias, .SelectionFeatherLevel, .SelectionSharpFeather, StyleWarpMode.WM_Clamp)
                        ' The mask object is placed at the real position of the current view,
                        ' ViewAdapter.RealX/RealY.
                        l_Area.x1 = ViewAdapter.RealX
                        l_Area.y1 = ViewAdapter.RealY
                        AddAreaToSelectedAreas(l_Area, .SelectionMode)
                    End With
                End If
                ' Both brush buffers are released on every brush release, even when nothing was
                ' added to the selection.
                SelMaskBrushBuffer = Nothing
                VObjSelectionBrushBuffer = Nothing

            Case MouseActionType.Action_MagicWandSelection, MouseActionType.Action_SuperWandSelection
                If l_NoTransform Then
                    ' Both wand tools share one path, and the current action picks the property
                    ' set. The wand uses the unclamped release point, not the press point.
                    Dim l_Wand As MagicWandSelectionToolProperties = IIf(CurrentMouseAction = MouseActionType.Action_MagicWandSelection, Tool_MagicWandSelection_Propetries, Tool_SuperWandSelection_Propetries)
                    With l_Wand
                        MagicWand_SelectArea(MouseUp_RealX, MouseUp_RealY, .WandMatchMode, .WandTolerance, .WandAntiAlias, .WandFeatherLevel, .WandSharpFeather, .WandSelectAreaBy,
                                             .WandSelectMethod, .WandCloseHolesTreshHold, .WandSelectionMode, .WandSelectContourOnly)
                    End With
                End If

            Case MouseActionType.Action_Crop
                ' The frame drawn by the drag (or moved by its handles) stays for Enter to apply.
                DrawCropFrameState = DrawObjectState.DrawEnded
                RefreshView()

            Case MouseActionType.Action_Leveler
                ' The drawn line gives the angle the picture is turned by; the crop frame that
                ' fits that angle waits for Enter.
                DrawLevelerState = DrawObjectState.DrawEnded
                ' A click without movement sets no angle and leaves the crop frame as it was, but
                ' the view is still refreshed.
                If MouseUp_ViewX <> MouseDown_ViewX Or MouseUp_ViewY <> MouseDown_ViewY Then
                    Dim l_Angle As Double = FindAngleDeg(MouseUp_ViewX - MouseDown_ViewX, MouseUp_ViewY - MouseDown_ViewY)
                    ' The angle is folded so that a line drawn in either direction gives the same
                    ' tilt. An angle of 300 becomes -60, 190 becomes 10, and 45 stays 45.
                    If l_Angle > 270 Then l_Angle -= 360 Else If l_Angle > 90 Then l_Angle -= 180
                    CreateAngleBasedCropRect(l_Angle)
                End If
                RefreshView()

            Case MouseActionType.Action_ObjectDrwaing
                ' The clamped press and release points are passed, so drawn objects never start
                ' outside the frame.
                FinishObjectDrawing(l_X1, l_Y1, l_X2, l_Y2)

            Case MouseActionType.Action_Painting
                ' The brush buffer is dropped after the paint is handed to EmbedPaintIntoLayer.
                EmbedPaintIntoLayer(True)
                VObjSelectionBrushBuffer = Nothing

            ' Click tools act on release, at the unclamped release point.
            Case MouseActionType.Action_Idle
                ' Tools that act on the click alone.
                Select Case ActiveEditingTool
                    Case EditingToolType.ToolZoom
                        ' The left button zooms in and the right button zooms out at the release
                        ' point. Other buttons do nothing.
                        If e.Button = MouseButtons.Left Then ZoomIn(MouseUp_RealX, MouseUp_RealY)
                        If e.Button = MouseButtons.Right Then ZoomOut(MouseUp_RealX, MouseUp_RealY)
                    Case EditingToolType.ToolFloodFill, EditingToolType.ToolMagicFill
                        If e.Button = MouseButtons.Left Then
                            Dim l_FillObj As Cls2010VectorialObject = Nothing
                            ' A handler may set l_FillObj. If it stays Nothing, FloodFillPaintArea
                            ' receives Nothing as the style.
                            RaiseEvent FloodOrMagicFillObjectdNeeded(l_FillObj)
                            Dim l_FillStyle As Cls2010Styles = If(l_FillObj Is Nothing, Nothing, l_FillObj.FillStyle)
                            ' Flood fill and magic fill share MagicWandSelectionToolProperties.
                            ' The active tool picks which set is read.
                            Dim l_Fill As MagicWandSelectionToolProperties = IIf(ActiveEditingTool = EditingToolType.ToolFloodFill, Tool_FloodFill_Propetries, Tool_MagicFill_Propetries)
                            With l_Fill
                                FloodFillPaintArea(MouseUp_RealX, MouseUp_RealY, .WandMatchMode, .WandTolerance, .WandAntiAlias, .WandFeatherLevel, .WandSharpFeather, .WandSelectAreaBy,
                                                   .WandSelectMethod, .WandCloseHolesTreshHold, .WandSelectContourOnly, l_FillStyle, .FillOpacity, .FillDensity, .FillBlendMode, .FillAsContinuesPattren)
                            End With
                        End If
                    Case EditingToolType.ToolColorSampler
                        ' The second argument is True for a right-button pick, so the listener can
                        ' tell the two buttons apart.
                        RaiseEvent ColorSamplerPicked(SampleColorAt(MouseUp_RealX, MouseUp_RealY, Tool_Sampler_Properties.Tool_SamplerCommon_SampleAllLayers, Tool_Sampler_Properties.Tool_SamplerCommon_SampleWithAlphaChannel),
                                                      e.Button = MouseButtons.Right)
                End Select
        End Select

        ' A left release in polygon mode sets InPolygonSelection. Until the polygon closes,
        ' releases skip the event, the grid refresh and the selection animation restore.
        If Not InPolygonSelection Then
            ' UserInteractEnded is raised only when a transform handle was grabbed and a real
            ' action, not idle, was running.
            If l_InteractAction <> ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction And CurrentMouseAction <> MouseActionType.Action_Idle Then
                RaiseEvent UserInteractEnded(l_InteractAction)
            End If
            If Switch_ShowGrid = True Then
                CurrentMouseAction = MouseActionType.MouseUp
                RefreshGrid(True)
            End If
            RestoreSelectionAnimationAfterUserInteractFinished()
        End If
        ' This reset runs after every release that passes the sampler check, including each point
        ' added to an open polygon.
        ResetMouseActions()
    End Sub
#End Region

    ''' <summary>
    ''' A left release adds the point (with the edge points the magnetic mode found on the way) to
    ''' the polygon and keeps the path before it for undo. A right release, Enter or Escape, or a
    ''' double-click closes the polygon into a selection.
    ''' </summary>
    Private Sub FinishPolygonSelectionStep(ByVal e As MouseEventArgs)
        ' The double-click flag is cleared first, so the next release does not close a polygon
        ' again.
        If e.Button = MouseButtons.Right Or ClosePolygonSelection_Via_DblClick Then
            ClosePolygonSelection_Via_DblClick = False
            ' Closing when no point has been added does nothing more.
            If InPolygonSelection Then
                InPolygonSelection = False
                ' The collected path becomes the selection. The path and the per-point undo list
                ' are then emptied.
                SelectCustomFreeArea(Tool_CustomAreaSelection_Propetries, Tool_CustomAreaSelection_Propetries.SelectionMode)
                Tool_CustomAreaSelection_Propetries.SelectionPathPoints = ""
                TmpPrevPoligonPoints = Nothing
                TmpPrevPoligonPointsCounter = 0
                RefreshView()
            End If
        ElseIf e.Button = MouseButtons.Left Then
            ' The undo list grows by one per click and holds the path as it was before each point.
            ' Example: starting from an empty path, clicks at (10,20) and (30,40) leave entries ""
            ' and "10,20,", with the path "10,20,30,40,".
            ReDim Preserve TmpPrevPoligonPoints(TmpPrevPoligonPointsCounter)
            TmpPrevPoligonPoints(TmpPrevPoligonPointsCounter) = Tool_CustomAreaSelection_Propetries.SelectionPathPoints
            TmpPrevPoligonPointsCounter += 1
            ' Points are stored as "x,y," pairs. Edge points collected since the last click go in
            ' before the clicked point.
            Tool_CustomAreaSelection_Propetries.SelectionPathPoints &= TmpMagicDetectPoints & MouseUp_RealX & "," & MouseUp_RealY & ","
            ' The edge points are cleared so they are not added again with the next click.
            TmpMagicDetectPoints = ""
            ' Any other button, such as the middle one, changes nothing here.
            InPolygonSelection = True
        End If
    End Sub

    ''' <summary>
    ''' Turns the preview object of the line, curve, shape or text tool into a real object drawn
    ''' over the dragged rectangle.
    ''' </summary>
    Private Sub FinishObjectDrawing(ByVal l_X1 As Integer, ByVal l_Y1 As Integer, ByVal l_X2 As Integer, ByVal l_Y2 As Integer)
        ' Without a preview object nothing is drawn and the tool's draw state is left unchanged.
        If DrawnObjPrev Is Nothing Then Exit Sub
        Dim l_Left As Integer = Math.Min(l_X1, l_X2), l_Top As Integer = Math.Min(l_Y1, l_Y2)
        Dim l_Wi As Integer = Math.Abs(l_X2 - l_X1), l_He As Integer = Math.Abs(l_Y2 - l_Y1)
        Select Case ActiveEditingTool
            Case EditingToolType.ToolLine
                ' A line needs only one nonzero extent, so horizontal and vertical lines are
                ' drawn. The unsorted ends keep the drag's direction: a drag from (50,90) to
                ' (50,10) runs upward.
                If l_Wi > 0 Or l_He > 0 Then DrawVectorialLine(DrawnObjPrev, l_X1, l_Y1, l_X2, l_Y2, DrawnObjPrev.FillStyle, l_Switch_DrawLinesCuvesMode)
                DrawLineState = DrawObjectState.DrawEnded
            Case EditingToolType.ToolCurve, EditingToolType.ToolContLines, EditingToolType.ToolCustomShape
                ' Curves need both extents. Their box is inclusive, so a left of 10 and a width of
                ' 5 give a right edge of 14.
                If l_Wi > 0 And l_He > 0 Then
                    DrawVectorialCurve(DrawnObjPrev, l_Left, l_Top, l_Left + l_Wi - 1, l_Top + l_He - 1, DrawnObjPrev.FillStyle, ActiveEditingTool = EditingToolType.ToolContLines,
                                       ActiveEditingTool = EditingToolType.ToolCustomShape, DrawnObjPrev.ShapeOutlineStyle, l_Switch_DrawLinesCuvesMode)
                End If
                DrawCurveState = DrawObjectState.DrawEnded
            Case EditingToolType.ToolShape
                If l_Wi > 0 And l_He > 0 Then
                    ' Shapes 1 and 3 of the geometric library are drawn square, as their preview.
                    If DrawnObjPrev.ShapeLibrary = pathType.Geometric And (DrawnObjPrev.ShapeID = 1 Or DrawnObjPrev.ShapeID = 3) Then
                        ' The side is 0.707 times the diagonal. Example: a 30 x 40 drag has a
                        ' diagonal of 50, giving 35.35, which the Integer stores as 35 for both
                        ' sides.
                        l_Wi = 0.707 * Math.Sqrt(l_Wi ^ 2 + l_He ^ 2) : l_He = l_Wi
                    End If
                    ' The shape is anchored at the top-left corner of the drag, not at the press
                    ' point.
                    DrawVectorialShape(DrawnObjPrev, l_Left, l_Top, l_Wi, l_He, DrawnObjPrev.FillStyle, DrawnObjPrev.ShapeOutlineStyle, l_Switch_DrawShapesMode)
                End If
                DrawShapeState = DrawObjectState.DrawEnded
            Case EditingToolType.RegularText
                ' A click without a drag gets the default text box around the click.
                DrawVectorialRTFText(DrawnObjPrev, l_X1, l_Y1, l_X2 - l_X1, l_Y2 - l_Y1, DrawnObjPrev.FillStyle)
                DrawRTFTextState = DrawObjectState.DrawEnded
            Case EditingToolType.TextOverPath
                DrawVectorialTextOverPath(DrawnObjPrev, l_X1, l_Y1, l_X2 - l_X1, l_Y2 - l_Y1, DrawnObjPrev.FillStyle)
                DrawTextOverPathState = DrawObjectState.DrawEnded
        End Select
        ' The preview is dropped for every tool, including tools that no case here handles.
        DrawnObjPrev = Nothing
    End Sub

    ''' <summary>
    ''' Applies, with history, the move, resize, rotation, clipping, line-end, style, curve-point or
    ''' thickness change that PicImgV_MouseMove showed as a preview, on the objects or on the
    ''' selected area.
    ''' </summary>
    Private Sub FinishMoveRotateResize(ByVal e As MouseEventArgs)
        ' Codes above 500000 belong to the selected-area group and codes below belong to objects.
        Dim l_Code As ObjectResizeAndMoveModeEnum = OptionalMouseMoveOrTransformAction
        ' Crop handles (600000..700000) already moved the crop frame while dragging.
        If l_Code = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction Or l_Code > 600000 Then
            HideObjectInterfaceDuringInteraction = False
            RefreshView()
            Exit Sub
        End If
        ' Moves were applied step by step without history: they are taken back and done again
        ' once, so one undo step covers the whole drag.
        Dim l_MovedX As Double = Last_MouseMove_RealX - MouseDown_RealX, l_MovedY As Double = Last_MouseMove_RealY - MouseDown_RealY

        ' The key has the form "kind=id". The kind chooses between a single object and a group,
        ' and the id looks it up in the active frame.
        Dim l_Key() As String = Split(OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey, "=")
        ' A copy of the view adapter is used, so its real centre and size can be replaced by the
        ' target's without moving the live view.
        Dim l_View As New ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(l_View)
        Dim l_VObj As Cls2010VectorialObject = Nothing
        If l_Code > 500000 Then
            ' Selected-area handles are only finished here when the tool transforms the selection
            ' without its content. Otherwise the method returns at once.
            If l_ToolAllowsTransformSelectedAreas <> SelectedAreasTransformMode.TransformSelection_Without_Content Then Exit Sub
            l_View.RealX = PPPSelectedAreas_Group.xCenter : l_View.RealY = PPPSelectedAreas_Group.yCenter
            l_View.RealWidth = PPPSelectedAreas_Group.Width : l_View.RealHeight = PPPSelectedAreas_Group.Height
        ElseIf l_Key(0) = "VobjInnerCollection_KeyID" Then
            l_VObj = PPPImgActiveFrame.GetLayerRef(l_Key(1))
            l_View.RealX = l_VObj.xCenter : l_View.RealY = l_VObj.yCenter
            l_View.RealWidth = l_VObj.Width : l_View.RealHeight = l_VObj.Height
        ElseIf l_Key(0) = "GroupInnerCollection_KeyID" Then
            Dim l_Group As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(l_Key(1))
            l_View.RealX = l_Group.xCenter : l_View.RealY = l_Group.yCenter
            l_View.RealWidth = l_Group.Width : l_View.RealHeight = l_Group.Height
        End If
        ' The target's view position is taken relative to ViewAdapter's view origin before the
        ' cursor angle is measured from it.
        l_View.ViewX = l_View.ViewX - ViewAdapter.ViewX
        l_View.ViewY = l_View.ViewY - ViewAdapter.ViewY
        ' A negative width or height marks a flipped target. A horizontal flip turns the measured
        ' angle by -180.
        Dim l_FlipH As Boolean = l_View.RealWidth < 0, l_FlipV As Boolean = l_View.RealHeight < 0
        ' Cursor angle and the drag measured along the object's own axes, as the preview has them.
        Dim l_Angle As Double = FindAngleDeg(e.X - l_View.ViewX, e.Y - l_View.ViewY) - MouseInteractedInterfaceAngle + IIf(l_FlipH, -180, 0)
        ' The handle's own angle from the centre is removed. Example: a handle at 45 degrees
        ' released with the cursor at 75 degrees gives a rotation of 30.
        Dim l_HandleAngle As Double = l_Angle - GetNoneVisibleRotatePointAngle(l_Code, l_View.RealWidth, l_View.RealHeight)
        Dim l_UpX As Long, l_UpY As Long, l_DownX As Long, l_DownY As Long
        ' The current MouseRealX/Y is the release point set at the start of PicImgV_MouseUp. Both
        ' rotated points come back as Long and their difference is stored as Integer.
        RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, MouseRealX, MouseRealY, -MouseInteractedInterfaceAngle - MouseStyleIntractInterfaceAngle, l_UpX, l_UpY)
        RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, MouseDown_RealX, MouseDown_RealY, -MouseInteractedInterfaceAngle - MouseStyleIntractInterfaceAngle, l_DownX, l_DownY)
        Dim l_DX As Integer = l_UpX - l_DownX, l_DY As Integer = l_UpY - l_DownY

        Select Case l_Code
            Case ObjectResizeAndMoveModeEnum.MoveObject
                ' A drag that ended where it began records no history step.
                If l_MovedX <> 0 Or l_MovedY <> 0 Then
                    MoveObjectCenterByXY(-l_MovedX, -l_MovedY, False, False)
                    MoveObjectCenterByXY(l_MovedX, l_MovedY, True)
                End If
            Case ObjectResizeAndMoveModeEnum.ScaleObjectBottomLeft, ObjectResizeAndMoveModeEnum.ScaleObjectBottomMiddle, ObjectResizeAndMoveModeEnum.ScaleObjectBottomRight, ObjectResizeAndMoveModeEnum.ScaleObjectLeftMiddle, ObjectResizeAndMoveModeEnum.ScaleObjectRightMiddle, ObjectResizeAndMoveModeEnum.ScaleObjectTopLeft, ObjectResizeAndMoveModeEnum.ScaleObjectTopMiddle, ObjectResizeAndMoveModeEnum.ScaleObjectTopRight
                ' The handle code tells the resize which edge or corner follows the drag.
                ChangeObjectByWiHe_ByDelta(l_DX, l_DY, True, l_Code, l_FlipH, l_FlipV, True)
            Case ObjectResizeAndMoveModeEnum.RotateObjectBottomLeft, ObjectResizeAndMoveModeEnum.RotateObjectBottomMiddle, ObjectResizeAndMoveModeEnum.RotateObjectBottomRight, ObjectResizeAndMoveModeEnum.RotateObjectLeftMiddle, ObjectResizeAndMoveModeEnum.RotateObjectTopLeft
                RotateObjectByAngle(l_HandleAngle, True)
            Case ObjectResizeAndMoveModeEnum.EditLine_Lx1y1ScaleX2Y2
                ' The first line handle puts the drag into the first pair of deltas and the second
                ' handle into the second pair. Both measure the drag in frame coordinates, without
                ' the axis rotation the other handles use.
                ChangeLine_X1Y1_X2Y2_By(PPPImgActiveFrame_ActiveObject, MouseRealX - MouseDown_RealX, MouseRealY - MouseDown_RealY, 0, 0, True, True)
            Case ObjectResizeAndMoveModeEnum.EditLine_Lx1y1ScaleX1Y1
                ChangeLine_X1Y1_X2Y2_By(PPPImgActiveFrame_ActiveObject, 0, 0, MouseRealX - MouseDown_RealX, MouseRealY - MouseDown_RealY, True, True)
            Case ObjectResizeAndMoveModeEnum.ClipObjectLeft, ObjectResizeAndMoveModeEnum.ClipObjectRight, ObjectResizeAndMoveModeEnum.ClipObjectUp, ObjectResizeAndMoveModeEnum.ClipObjectDown
                ' Clip and style cases need l_VObj, which is only set when the key names a single
                ' object. With a group key they do nothing.
                If l_VObj IsNot Nothing Then ChangeObjectClippings_ByDelta(PPPImgActiveFrame.GetObjectIndex(l_VObj), l_DX, l_DY, l_Code, False, True, False, l_FlipH, l_FlipV, True)
            Case ObjectResizeAndMoveModeEnum.EditStyle_Move
                ' Each style case fills a different slot of TransformVObjStyle: the move delta,
                ' the rotation angle, the scale deltas, or the gradient-centre delta. The style
                ' rotation uses the cursor angle, not the handle angle.
                If l_VObj IsNot Nothing Then TransformVObjStyle(l_VObj, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, l_DX, l_DY, 0, 0, 0, 0, 0, 0, False)
            Case ObjectResizeAndMoveModeEnum.EditStyle_Rotate
                If l_VObj IsNot Nothing Then TransformVObjStyle(l_VObj, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, 0, 0, l_Angle, 0, 0, 0, 0, 0, False)
            Case ObjectResizeAndMoveModeEnum.EditStyle_ScaleXY
                If l_VObj IsNot Nothing Then TransformVObjStyle(l_VObj, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, 0, 0, 0, l_DX, 0, 0, 0, 0, False)
            Case ObjectResizeAndMoveModeEnum.EditStyle_ScaleX
                If l_VObj IsNot Nothing Then TransformVObjStyle(l_VObj, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, 0, 0, 0, 0, l_DX, 0, 0, 0, False)
            Case ObjectResizeAndMoveModeEnum.EditStyle_ScaleY
                If l_VObj IsNot Nothing Then TransformVObjStyle(l_VObj, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, 0, 0, 0, 0, 0, l_DY, 0, 0, False)
            Case ObjectResizeAndMoveModeEnum.EditStyle_MoveGradCenterPoint
                If l_VObj IsNot Nothing Then TransformVObjStyle(l_VObj, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, 0, 0, 0, 0, 0, 0, l_DX, l_DY, False)
            Case ObjectResizeAndMoveModeEnum.EditCurevPoint_MoveX1Y1 To ObjectResizeAndMoveModeEnum.EditCurevPoint_MoveLeftX2Y2Ter, ObjectResizeAndMoveModeEnum.Change_ShapeOutlineThickness, ObjectResizeAndMoveModeEnum.Change_CurveLineThickness
                ' The drag already set the point or the thickness; the object is rendered with it,
                ' and the "after" entry closes the one the mouse-down recorded.
                If l_VObj IsNot Nothing Then
                    l_VObj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
                    AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_A, "Curve Point Change", Nothing, False)
                End If
            Case ObjectResizeAndMoveModeEnum.Move_SelectedArea_Object
                If l_MovedX <> 0 Or l_MovedY <> 0 Then
                    ' This follows the object move: it is taken back without history and redone
                    ' once with it.
                    MoveSelectedAreaGroupCenterByXY(-l_MovedX, -l_MovedY, False)
                    MoveSelectedAreaGroupCenterByXY(l_MovedX, l_MovedY, True)
                End If
            Case ObjectResizeAndMoveModeEnum.Scale_SelectedArea_ObjectBottomLeft To ObjectResizeAndMoveModeEnum.Scale_SelectedArea_ObjectTopRight
                ' The selected-area handle code is passed less 500000.
                ChangeSelectedAreaGrouByWiHe_ByDelta(l_DX, l_DY, True, l_Code - 500000, l_FlipH, l_FlipV, True)
            Case ObjectResizeAndMoveModeEnum.Rotate_SelecteAread_ObjectBottomLeft To ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectTopLeft
                RotateSelectedAreaGroupByAngle(l_HandleAngle, True)
        End Select

        HideObjectInterfaceDuringInteraction = False
        RefreshView()
        ' The property event is raised only for object codes, and only while an active object
        ' exists.
        If l_Code < 500000 And PPPImgActiveFrame_ActiveObject IsNot Nothing Then
            RaiseEvent ObjectsPropertiesChangedViaObjectInterface_MouseUp(PPPImgActiveFrame_ActiveObject.ObjectType)
        End If
    End Sub

End Class
