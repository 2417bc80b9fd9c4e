' Turns a mouse press on the image view into the start of one interaction. The interaction is
' chosen by the active tool, the button pressed and any pending transform code left by an earlier
' hot-point test. The press first stores view and image-space coordinates in shared fields, which
' later move handling reads as drag baselines. A series of independent If blocks then runs in
' order, and a block can change CurrentMouseAction or the transform code that later blocks test.
' Painting tools finish by calling PicImgV_MouseMove directly, so the move logic also runs at the
' press point. UserInteractStarted is raised only when a transform actually began.
Option Explicit On
Imports System.Drawing.Drawing2D

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Events"
    ''' <summary>
    ''' The blocks below are not exclusive, so one press can pass through several of them. Their
    ''' order matters because a block may read the CurrentMouseAction or transform code that an
    ''' earlier block set. Everything after the left-button flag is skipped while the global color
    ''' sampler is active, so sampling a color never starts an edit.
    ''' </summary>
    Private Sub PicImgV_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles PicImgV.MouseDown
        Dim i As Long
        ' Focus is taken first so that keyboard input after the click goes to this control rather
        ' than to a sibling.
        Me.Focus()
        If e.Button = MouseButtons.Left Then
            ' This flag is set outside the sampler check, so it records a left press even while
            ' the color sampler is active.
            MouseLButtonISDown = True
        End If
        If Not Glbl_BlobalColorSamplerActive Then
            ' Selection animation and the text preview timer are paused for the whole interaction.
            ' The timer's previous Enabled value is saved first, so it can be put back as it was
            ' instead of always being switched on again.
            StopAndHideSelectionAnimationDuringUserInteract()
            TimerRtfTextPreview_MouseDownEnabledEnabled = TimerRtfTextPreview.Enabled
            TimerRtfTextPreview.Enabled = False
            ' These are press coordinates in view pixels. The last-move fields start at the same
            ' point, so the first drag delta is measured from the press.
            MouseDown_ViewX = e.X
            MouseDown_ViewY = e.Y
            Last_MouseMove_ViewX = MouseDown_ViewX
            Last_MouseMove_ViewY = MouseDown_ViewY
            ' SetMouseRealXY converts the view point to image coordinates and leaves them in
            ' MouseRealX and MouseRealY. The next lines copy them into the press, last-move and
            ' scroll-start baselines.
            SetMouseRealXY(e.X, e.Y)
            MouseDown_RealX = MouseRealX
            MouseDown_RealY = MouseRealY
            Last_MouseMove_RealX = MouseRealX
            Last_MouseMove_RealY = MouseRealY
            PointerScrollImage_RealXStart = MouseRealX
            PointerScrollImage_RealYStart = MouseRealY

            ' Codes strictly between 500000 and 600000 ask for the selected area's content to be
            ' floated before the transform. When FloatSelectedAreaContect succeeds, 500000 is
            ' subtracted to leave the plain transform code, so 500003 becomes 3. When it fails,
            ' the press is cancelled: the code is cleared, the action returns to idle, the
            ' animation is restored and the handler returns.
            If (OptionalMouseMoveOrTransformAction > 500000 And OptionalMouseMoveOrTransformAction < 600000) And (PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True) _
               And (e.Button = MouseButtons.Left) Then
                ' The tool's own transform mode is checked first. Only if it is not with-content
                ' does a tool in the selection group fall back to the shared selection transform
                ' mode. If neither asks for content, the code keeps its 500000 offset and nothing
                ' is floated.
                If l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_WITH_Content Then
                    If FloatSelectedAreaContect(True, True) = True Then
                        OptionalMouseMoveOrTransformAction = OptionalMouseMoveOrTransformAction - 500000
                    Else
                        OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction
                        CurrentMouseAction = MouseActionType.Action_Idle
                        RestoreSelectionAnimationAfterUserInteractFinished()
                        Exit Sub
                    End If
                ElseIf l_ActiveEditingToolGroupType = EditingToolGroupType.SelectAreaToolGroupType Then
                    If CommonSelectionToolsTransformMode = SelectedAreasTransformMode.TransformSelection_WITH_Content Then
                        If FloatSelectedAreaContect(True, True) = True Then
                            OptionalMouseMoveOrTransformAction = OptionalMouseMoveOrTransformAction - 500000
                        Else
                            OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction
                            CurrentMouseAction = MouseActionType.Action_Idle
                            RestoreSelectionAnimationAfterUserInteractFinished()
                            Exit Sub
                        End If
                    End If
                End If
            End If

            ' This block handles clicking on objects with the move tool while idle. Because And
            ' binds tighter than Or, the Ctrl or Shift requirement applies only when the pending
            ' code is MoveObject. With no pending code, a plain left press also reaches the hit
            ' test.
            If (l_ToolAllowsSelectingObjects = True) And (ActiveEditingTool = EditingToolType.ToolMoveRotateResize) And (e.Button = MouseButtons.Left) _
                  AndAlso (CurrentMouseAction = MouseActionType.Action_Idle) AndAlso ((OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction) Or (OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.MoveObject) _
                    And ((Control.ModifierKeys = Keys.Control Or Control.ModifierKeys = Keys.Shift))) _
                    Then
                ' The press point is hit-tested in image coordinates. A result above zero is the
                ' index of the first visible object hit. Zero or less means empty space, and all
                ' objects and groups are deselected.
                i = GetFirstVisibleObjectIndex_ViaRealCoards(MouseDown_RealX, MouseDown_RealY, True)
                If i > 0 Then
                    ' The second argument is True when Ctrl or Shift is held. After the view is
                    ' refreshed, the hot-point test runs again at the press point, so the handles
                    ' match the new selection before the transform block below checks the pending
                    ' code.
                    SelectObjectsByIndex(i, (Control.ModifierKeys = Keys.Control Or Control.ModifierKeys = Keys.Shift), True, True, True, True)
                    RefreshView(False)
                    Selected_ObjectsAndGroups_HotPoints_Test(e.X, e.Y, True)
                Else
                    DeselectAllObjectsAndGroups(True, True, True)
                End If
            End If

            ' A pending transform code on a left press, with the object interface drawn, starts a
            ' move, rotate, resize, style or point drag. The interface is hidden while that drag
            ' runs.
            If OptionalMouseMoveOrTransformAction <> ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction And (PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = True) _
                 And (e.Button = MouseButtons.Left) Then
                CurrentMouseAction = MouseActionType.Action_MoveRotateResize
                HideObjectInterfaceDuringInteraction = True

                ' The saved clean view in PicImgV_Image_Buffer is cloned back into the picture
                ' box, dropping overlays drawn since it was saved. The old image is disposed first
                ' to release its bitmap. A clone is assigned so the buffer itself stays available
                ' for later redraws.
                If PicImgV_Image_Buffer IsNot Nothing Then
                    If PicImgV.Image IsNot Nothing Then
                        PicImgV.Image.Dispose()
                    End If
                    PicImgV.Image = Nothing
                    PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Image)
                End If

                ' The angle is reset here so that any action, or any style type not matched below,
                ' leaves the interaction interface angle at 0.
                MouseStyleIntractInterfaceAngle = 0

                Select Case OptionalMouseMoveOrTransformAction
                    ' Plain object and selected-area moves need no extra press-time snapshot.
                    Case ObjectResizeAndMoveModeEnum.MoveObject, ObjectResizeAndMoveModeEnum.Move_SelectedArea_Object

                    Case ObjectResizeAndMoveModeEnum.EditStyle_Move, ObjectResizeAndMoveModeEnum.EditStyle_Rotate, ObjectResizeAndMoveModeEnum.EditStyle_ScaleXY, ObjectResizeAndMoveModeEnum.EditStyle_ScaleX, ObjectResizeAndMoveModeEnum.EditStyle_ScaleY, ObjectResizeAndMoveModeEnum.EditStyle_MoveGradCenterPoint

                        ' A style snapshot left over from an earlier drag is disposed before a new
                        ' one is taken.
                        If MouseDown_InteractFillStyle IsNot Nothing Then
                            MouseDown_InteractFillStyle.Dispose()
                        End If
                        MouseDown_InteractFillStyle = Nothing

                        Dim s() As String, TLayR As Cls2010VectorialObject

                        ' The related key has the form prefix=id. Only the
                        ' VobjInnerCollection_KeyID prefix is handled; any other prefix leaves the
                        ' style snapshot as Nothing and does nothing more.
                        s = Split(OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey, "=")

                        Select Case s(0)

                            Case "VobjInnerCollection_KeyID"

                                ' The object is looked up by its id and made active.
                                ' RecomendedObjectTransformStyleMode then decides which of its
                                ' styles (fill, outline or alpha mask) the drag will change.
                                TLayR = PPPImgActiveFrame.GetLayerRef(s(1))

                                SetActiveObject(TLayR, True, True)

                                MouseDown_Interact_StyleTransforMode = RecomendedObjectTransformStyleMode(TLayR)

                                ' For fill and outline, a history entry is added before the
                                ' snapshot, so undo returns to the pre-drag style. The alpha-mask
                                ' branch only takes the snapshot. Each snapshot goes into a new
                                ' Cls2010Styles through CloneStyleTo, which keeps the press-time
                                ' values apart from the object's own style reference.
                                Select Case MouseDown_Interact_StyleTransforMode
                                    Case StyleTransformMode.Transform_FillStyle
                                        AddActionToHistory(HistoryAddActionType.Object_ActiveObjectFillStyle_Changed_B, "Change Objects Style", Nothing,
                                               False)
                                        MouseDown_InteractFillStyle = New Cls2010Styles(True)
                                        TLayR.FillStyle.CloneStyleTo(MouseDown_InteractFillStyle)
                                    Case StyleTransformMode.Transform_ShapeOutlineStyle
                                        AddActionToHistory(HistoryAddActionType.Object_ActiveObjectOutlineStyle_Changed_B, "Change Objects Style", Nothing,
                                               False)
                                        MouseDown_InteractFillStyle = New Cls2010Styles(True)
                                        TLayR.ShapeOutlineStyle.CloneStyleTo(MouseDown_InteractFillStyle)
                                    Case StyleTransformMode.Transform_AlphaMaskStyle
                                        MouseDown_InteractFillStyle = New Cls2010Styles(True)
                                        TLayR.AlphaMaskStyle.CloneStyleTo(MouseDown_InteractFillStyle)
                                End Select

                                ' ScaleXY and MoveGradCenterPoint are not in this list, so they
                                ' keep the angle of 0 set earlier.
                                If OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_Move Or
                                   OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_Rotate Or
                                   OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleX Or
                                   OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleY Then

                                    ' The branch depends on the snapshot's style type, and
                                    ' the angle is read from the snapshot taken above.
                                    Select Case MouseDown_InteractFillStyle.PosStyleType_SelectedStyle
                                        ' For gradients, only the single-axis scales take the
                                        ' gradient's rotate angle; gradient move and rotate use 0.
                                        ' Patterns and custom images use their own rotation for
                                        ' all four listed actions.
                                        Case PosStyleType.PosStyleType_Custom_Gradient
                                            If OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleX Or OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleY Then
                                                MouseStyleIntractInterfaceAngle =
                                                    MouseDown_InteractFillStyle.PosStyleType_GradRotateAngle
                                            Else
                                                MouseStyleIntractInterfaceAngle = 0
                                            End If
                                        Case PosStyleType.PosStyleType_Custom_Pattern
                                            MouseStyleIntractInterfaceAngle =
                                                MouseDown_InteractFillStyle.PosStyle_Pattern.lRotateAngle
                                        Case PosStyleType.PosStyleType_Custom_Image
                                            MouseStyleIntractInterfaceAngle =
                                                MouseDown_InteractFillStyle.StyleCustomImageAngle
                                    End Select

                                End If

                        End Select

                    ' Codes from 100000 through 101000 address curve points. Subtracting 100000
                    ' gives the point index, so 100004 selects point 4. One history entry is added
                    ' before the edit, and the point's value at press time is kept as the drag
                    ' baseline.
                    Case 100000 To 101000

                        Dim s() As String, TLayR As Cls2010VectorialObject

                        s = Split(OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey, "=")

                        Select Case s(0)

                            Case "VobjInnerCollection_KeyID"

                                TLayR = PPPImgActiveFrame.GetLayerRef(s(1))

                                SetActiveObject(TLayR, True, True)
                                AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Curve Point Change", Nothing,
                                       False)
                                OuseDown_InteractCurvePointIDX = OptionalMouseMoveOrTransformAction - 100000
                                'One of the curve points
                                OuseDown_CurPValue =
                                    TLayR.GetCurvePointRealValue(OuseDown_InteractCurvePointIDX)
                        End Select

                    ' Thickness drags record the starting width. Shapes use ShapeOutlineW, and
                    ' curves use LineW passed through CInt, which rounds to the nearest integer,
                    ' so 2.6 is stored as 3. Other object types leave MouseDown_SCLineThickness
                    ' unchanged.
                    Case ObjectResizeAndMoveModeEnum.Change_ShapeOutlineThickness, ObjectResizeAndMoveModeEnum.Change_CurveLineThickness

                        Dim s() As String, TLayR As Cls2010VectorialObject

                        s = Split(OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey, "=")

                        Select Case s(0)

                            Case "VobjInnerCollection_KeyID"

                                TLayR = PPPImgActiveFrame.GetLayerRef(s(1))

                                SetActiveObject(TLayR, True, True)
                                AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Curve Point Change", Nothing,
                                       False)

                                If TLayR.ObjectType = SelectionObjectType.type_Shape Then
                                    MouseDown_SCLineThickness = TLayR.ShapeOutlineW
                                End If

                                If TLayR.ObjectType = SelectionObjectType.type_VectorialCurve Then
                                    MouseDown_SCLineThickness = CInt(TLayR.LineW)
                                End If

                        End Select
                End Select
            End If

            ' The standard selection drag starts from a fresh preview shape built from the tool's
            ' shape library, shape ID, antialias and angle settings.
            If (ActiveEditingTool = EditingToolType.ToolStandardAreaSelection) And (e.Button = MouseButtons.Left) _
                      Then
                CurrentMouseAction = MouseActionType.Action_StandardSelection
                SelPriviewObj = New Cls2010VectorialObject(False)
                SelPriviewObj.CreateVShape(100, 100, Tool_StandardSelection_Propetries.SelectionAntiAlias, 100, 0, 100, 100, 1, 0, Tool_StandardSelection_Propetries.SelectionShapeLib,
                                           CStr(Tool_StandardSelection_Propetries.SelectionShapeID), Nothing, Nothing, Tool_StandardSelection_Propetries.SelectionAngle,
                                           DashStyle.Solid, DashCap.Flat)
            End If

            If (ActiveEditingTool = EditingToolType.ToolFreeAreaSelection) And (e.Button = MouseButtons.Left) Then
                CurrentMouseAction = MouseActionType.Action_FreeAreaSelection
                ' The free-form path begins with the press point written as text "x,y," with a
                ' trailing comma, and later points can be appended in the same form. The point
                ' count becomes 1. For example, a press at image point (12, 40) gives "12,40,".
                CustomSelectedAreaTEMPViewPath_PointsCount = 0
                Tool_CustomAreaSelection_Propetries.SelectionPathPoints = CStr(MouseDown_RealX) & "," & CStr(MouseDown_RealY) & ","
                CustomSelectedAreaTEMPViewPath_PointsCount += 1
            End If

            ' Unlike the other selection tools, the polygon tool starts on any mouse button.
            If (ActiveEditingTool = EditingToolType.ToolPolygonAreaSelection) Then
                CurrentMouseAction = MouseActionType.Action_PolygonAreaSelection
            End If

            ' The selection brush is a solid white shape rendered into its inner buffers before
            ' any move handling uses it. The mask bitmap matches the image's real width and height
            ' and uses 24-bit RGB.
            If (ActiveEditingTool = EditingToolType.ToolBrushAreaSelection) And (e.Button = MouseButtons.Left) Then
                CurrentMouseAction = MouseActionType.Action_BrushAreaSelection
                Dim FillS As New Cls2010Styles(True)
                FillS.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                FillS.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
                VObjSelectionBrushBuffer = New Cls2010VectorialObject(False)
                VObjSelectionBrushBuffer.CreateVShape(Tool_SelectionBrush_Propetries.BrushWi, Tool_SelectionBrush_Propetries.BrushHe, Tool_SelectionBrush_Propetries.SelectionAntiAlias,
                                                      100, 0, 100, 100, 1, 2, Tool_SelectionBrush_Propetries.BrushShapeLib, CStr(Tool_SelectionBrush_Propetries.BrushShapeID), FillS, Nothing,
                                                      0, DashStyle.Solid, DashCap.Flat)
                VObjSelectionBrushBuffer.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
                SelMaskBrushBuffer = New System.Drawing.Bitmap(CInt(ViewAdapter.RealWidth), CInt(ViewAdapter.RealHeight), Imaging.PixelFormat.Format24bppRgb)

                ' The last view position is set to -1 so it differs from the press position when
                ' PicImgV_MouseMove is called directly. The move logic then acts on the press
                ' point itself.
                Last_MouseMove_ViewX = -1
                Last_MouseMove_ViewY = -1
                PicImgV_MouseMove(sender, e)
            End If

            If (ActiveEditingTool = EditingToolType.ToolMagicWandAreaSelection) And (e.Button = MouseButtons.Left) Then
                CurrentMouseAction = MouseActionType.Action_MagicWandSelection
            End If

            If ActiveEditingTool = EditingToolType.ToolSuperWandAreaSelection And (e.Button = MouseButtons.Left) Then
                CurrentMouseAction = MouseActionType.Action_SuperWandSelection
            End If


            ' Drawing tools start only from idle, so a press while a draw is already in progress
            ' does not replace DrawnObjPrev. The preview is created with default geometry, and the
            ' event then lets handlers apply the current tool properties to it.
            If ActiveEditingTool = EditingToolType.ToolLine And CurrentMouseAction = MouseActionType.Action_Idle Then
                CurrentMouseAction = MouseActionType.Action_ObjectDrwaing
                DrawLineState = DrawObjectState.DrawStarted
                DrawnObjPrev = New Cls2010VectorialObject(False)
                DrawnObjPrev.CreateVLine(0, 0, 200, 0, 10, 1, 100, 0, 0, 100, Drawing2D.LineCap.Flat, Drawing2D.LineCap.Flat, Drawing2D.DashStyle.Solid, Drawing2D.DashCap.Flat, Nothing)
                RaiseEvent LinePropertiesObjectdNeeded(DrawnObjPrev)
            End If


            If (ActiveEditingTool = EditingToolType.ToolCurve Or ActiveEditingTool = EditingToolType.ToolContLines _
                    Or ActiveEditingTool = EditingToolType.ToolCustomShape) _
                      And CurrentMouseAction = MouseActionType.Action_Idle _
                      Then
                CurrentMouseAction = MouseActionType.Action_ObjectDrwaing
                DrawCurveState = DrawObjectState.DrawStarted
                DrawnObjPrev = New Cls2010VectorialObject(False)
                ' One regular curve object serves curves, continuous lines and custom shapes, and
                ' custom shapes request closed-curve properties instead. For continuous lines, the
                ' tension is set to 0 after the event, so any value a handler set is overridden.
                DrawnObjPrev.CreateVRegularCurve("", 100, 100, 10, 1, 100, 0, 0, 100, Drawing2D.LineCap.Flat, Drawing2D.LineCap.Flat, Drawing2D.DashStyle.Solid,
                                                 Drawing2D.DashCap.Flat, Nothing)
                If ActiveEditingTool = EditingToolType.ToolCustomShape Then
                    RaiseEvent CurveClosePropertiesObjectdNeeded(DrawnObjPrev)
                Else
                    RaiseEvent CurvePropertiesObjectdNeeded(DrawnObjPrev)
                End If
                If (ActiveEditingTool = EditingToolType.ToolContLines) Then
                    DrawnObjPrev.CurveTensValue = 0
                End If
            End If

            If (ActiveEditingTool = EditingToolType.ToolShape) And CurrentMouseAction = MouseActionType.Action_Idle Then
                CurrentMouseAction = MouseActionType.Action_ObjectDrwaing
                DrawShapeState = DrawObjectState.DrawStarted
                DrawnObjPrev = New Cls2010VectorialObject(False)
                DrawnObjPrev.CreateVShape(100, 100, 1, 100, 0, 100, 100, 1, 0, 0, "0", Nothing, Nothing, 0,
                                          DashStyle.Solid, DashCap.Flat)
                RaiseEvent ShapePropertiesObjectdNeeded(DrawnObjPrev)
            End If

            If (ActiveEditingTool = EditingToolType.RegularText) And CurrentMouseAction = MouseActionType.Action_Idle Then
                ' A press inside the selected text object's interface rectangle creates no new
                ' text object.
                If IsPointInside_SELECTED_RTFTEXTVObjInterfaceRect(MouseRealX, MouseRealY) = False Then

                    CurrentMouseAction = MouseActionType.Action_ObjectDrwaing
                    DrawRTFTextState = DrawObjectState.Drawing
                    DrawnObjPrev = New Cls2010VectorialObject(False)
                    DrawnObjPrev.CreateVRftText(200, 200, "", 1, 100, 0, 100, Nothing, 0)
                    RaiseEvent RTFTextPropertiesObjectdNeeded(DrawnObjPrev)
                End If
            End If

            ' Text over a path follows the same pattern: an empty text object with default size,
            ' then an event to fill in its properties.
            If ActiveEditingTool = EditingToolType.TextOverPath And CurrentMouseAction = MouseActionType.Action_Idle Then
                CurrentMouseAction = MouseActionType.Action_ObjectDrwaing
                DrawTextOverPathState = DrawObjectState.Drawing
                DrawnObjPrev = New Cls2010VectorialObject(False)
                DrawnObjPrev.CreatevTextOverPath(250, 250, "", 1, 100, 0, 100, Nothing, 0)
                RaiseEvent TextOverPathPropertiesObjectdNeeded(DrawnObjPrev)
            End If


            ' Codes between 600000 and 700000 turn the move or resize action set just above into a
            ' crop. This test therefore depends on that block having already set
            ' Action_MoveRotateResize on this press.
            If (OptionalMouseMoveOrTransformAction > 600000 And OptionalMouseMoveOrTransformAction < 700000) And (CurrentMouseAction = MouseActionType.Action_MoveRotateResize) _
                        And (e.Button = MouseButtons.Left) Then
                CurrentMouseAction = MouseActionType.Action_Crop
                ' The view is fully redrawn and the marching ants refreshed before the picture is
                ' cloned into PicImgV_Image_Buffer. The crop rectangle is then drawn, and later
                ' redraws start from that saved buffer.
                RefresfALLViewRect(False, False, False, 1)
                RefreshSelAreaMarchingAnts(False)

                PicImgV_Image_Buffer = Nothing
                PicImgV_Image_Buffer = CType(PicImgV.Image.Clone, Bitmap)

                RefreshCropRectView(True)
                PicImgV.Refresh()
            End If


            ' The crop tool starts a new crop frame only from idle and only on a left press.
            If ActiveEditingTool = EditingToolType.ToolCrop And CurrentMouseAction = MouseActionType.Action_Idle And (e.Button = MouseButtons.Left) _
                    Then
                CurrentMouseAction = MouseActionType.Action_Crop
                DrawCropFrameState = DrawObjectState.DrawStarted

                RefresfALLViewRect(False, False, False, 1)
                RefreshSelAreaMarchingAnts(False)

                PicImgV_Image_Buffer = Nothing
                PicImgV_Image_Buffer = CType(PicImgV.Image.Clone, Bitmap)

                RefreshCropRectView(True)
                PicImgV.Refresh()
            End If


            ' The leveler takes the same clean snapshot as crop but draws no crop rectangle at
            ' press time.
            If ActiveEditingTool = EditingToolType.ToolLevelerCrop And CurrentMouseAction = MouseActionType.Action_Idle And (e.Button = MouseButtons.Left) _
                   Then
                CurrentMouseAction = MouseActionType.Action_Leveler
                DrawLevelerState = DrawObjectState.DrawStarted

                RefresfALLViewRect(False, False, False, 1)
                RefreshSelAreaMarchingAnts(False)

                PicImgV_Image_Buffer = Nothing
                PicImgV_Image_Buffer = CType(PicImgV.Image.Clone, Bitmap)

                PicImgV.Refresh()
            End If


            ' The paint brush checks a fixed sequence: the script-recording guard, optional layer
            ' picking, the vector-object check, then brush setup. Painting starts only if no
            ' selected object is vectorial.
            If (ActiveEditingTool = EditingToolType.ToolGeoPaintBrush) Then
                If CurrentlyRecordScript Then
                    ' Exit Sub leaves the handler after the animation was stopped and the preview
                    ' timer disabled above.
                    MsgBox("Currently command scripts does not supports brushes & erasers, you can use a replacement overlay/delete command instead, or stop the script recording and try again")
                    Exit Sub
                End If

                ' When DrawOnInputSource is 0, SelectFirstTouchedLayer picks the target layer
                ' before the vector check.
                If BrushToolProperties.DrawOnInputSource = 0 Then
                    SelectFirstTouchedLayer()
                End If

                If SelectedObjectsContainsVectorialObjects Then
                    ' Answering Yes rasterizes the objects but does not start painting on this
                    ' press, so the user has to press again. Answering No does nothing.
                    If MsgBox("The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?",
                              MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        RasterizeObjectsBeforePaint(True)
                    End If
                Else
                    ' The right button asks for the background brush and the left button for the
                    ' foreground brush. Event handlers fill BrushVObj.
                    If e.Button = MouseButtons.Right Then
                        RaiseEvent BackPaintBrushNeeded(BrushVObj)
                    Else
                        RaiseEvent ForePaintBrushNeeded(BrushVObj)
                    End If

                    ' For pattern painting, a new bitmap with the brush's size and pixel format
                    ' becomes the working picture buffer, and the mask is shared. Otherwise both
                    ' fields point to the brush's own buffers.
                    If BrushVObj.PatternPaint And BrushVObj.hDC_PicBfr IsNot Nothing And BrushVObj.hDC_PicMsk IsNot Nothing Then
                        CtlBrushPicBfr = New Bitmap(BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height, BrushVObj.hDC_PicBfr.PixelFormat)
                        CtlBrushMskBfr = BrushVObj.hDC_PicMsk
                    Else
                        CtlBrushPicBfr = BrushVObj.hDC_PicBfr
                        CtlBrushMskBfr = BrushVObj.hDC_PicMsk
                    End If

                    CurrentMouseAction = MouseActionType.Action_Painting


                    Last_MouseMove_RealX = -1
                    Last_MouseMove_RealY = -1
                    LastStrokeRealX = CInt(MouseRealX = -1)
                    LastStrokeRealY = CInt(MouseRealY = -1)

                    ' Unless cycling is continuous, each stroke restarts the dynamic cycle phase
                    ' and stroke count at 0. In continuous mode they carry over between strokes.
                    If BrushVObj.BrushDynamicProperties.ProperyCyclingContinuesMode = False Then
                        BrushVObj.BrushDynamicProperties.CurPaintCyclePhase = 0
                        BrushVObj.BrushDynamicProperties.DynamicStrokeCount = 0
                    End If

                    ' The history rectangle is reset for the new stroke and the selection mask
                    ' refreshed, both before the direct move call runs at the press point.
                    ResetBrushesSaveToHistoryRect()
                    RefreshSelectedAreaRealMask()

                    PicImgV_MouseMove(sender, e)
                End If
            End If


            ' The eraser uses the same guards, but its event fills EraserVObj, and painting starts
            ' only when both of its buffers exist.
            If (ActiveEditingTool = EditingToolType.ToolGeoEraser) Then
                If CurrentlyRecordScript Then
                    MsgBox("Currently command scripts does not supports brushes & erasers, you can use a replacement overlay/delete command instead, or stop the script recording and try again")
                    Exit Sub
                End If

                If EraserToolProperties.DrawOnInputSource = 0 Then
                    SelectFirstTouchedLayer()
                End If

                If SelectedObjectsContainsVectorialObjects Then
                    If MsgBox("The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?",
                              MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        RasterizeObjectsBeforePaint(True)
                    End If
                Else
                    RaiseEvent EraserBrushNeeded(EraserVObj)
                    If EraserVObj.hDC_PicBfr IsNot Nothing And EraserVObj.hDC_PicMsk IsNot Nothing Then
                        CtlBrushPicBfr = New Bitmap(EraserVObj.hDC_PicBfr.Width, EraserVObj.hDC_PicBfr.Height,
                                                    EraserVObj.hDC_PicBfr.PixelFormat)
                        CtlBrushMskBfr = EraserVObj.hDC_PicMsk

                        If e.Button = MouseButtons.Right Then
                            ' The working buffer is cleared to opaque white for the right button
                            ' and opaque black for the left button.
                            ClsBmp(CtlBrushPicBfr, Color.FromArgb(255, 255, 255, 255))
                        Else
                            ClsBmp(CtlBrushPicBfr, Color.FromArgb(255, 0, 0, 0))
                        End If

                        CurrentMouseAction = MouseActionType.Action_Painting

                        Last_MouseMove_RealX = -1
                        Last_MouseMove_RealY = -1
                        LastStrokeRealX = CInt(MouseRealX = -1)
                        LastStrokeRealY = CInt(MouseRealY = -1)

                        If EraserVObj.BrushDynamicProperties.ProperyCyclingContinuesMode = False Then
                            EraserVObj.BrushDynamicProperties.CurPaintCyclePhase = 0
                            EraserVObj.BrushDynamicProperties.DynamicStrokeCount = 0
                        End If

                        ResetBrushesSaveToHistoryRect()
                        RefreshSelectedAreaRealMask()

                        PicImgV_MouseMove(sender, e)
                    End If
                End If
            End If


            ' The magic eraser skips layer picking and builds its own solid brush shape, white for
            ' the right button and black for the left. Action_Painting is set before that shape is
            ' created.
            If (ActiveEditingTool = EditingToolType.ToolMagicEraser) Then
                If CurrentlyRecordScript Then
                    MsgBox("Currently command scripts does not supports brushes & erasers, you can use a replacement overlay/delete command instead, or stop the script recording and try again")
                    Exit Sub
                End If

                If SelectedObjectsContainsVectorialObjects Then
                    If MsgBox("The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?",
                              MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        RasterizeObjectsBeforePaint(True)
                    End If
                Else
                    CurrentMouseAction = MouseActionType.Action_Painting

                    Dim FillS As New Cls2010Styles(True)
                    FillS.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                    If e.Button = MouseButtons.Right Then
                        FillS.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
                    Else
                        FillS.PosStyleType_m_SolidColor = Color.FromArgb(255, 0, 0, 0)
                    End If

                    VObjSelectionBrushBuffer = New Cls2010VectorialObject(False)
                    VObjSelectionBrushBuffer.CreateVShape(Tool_MagicEraser_Propetries.BrushWi, Tool_MagicEraser_Propetries.BrushHe, Tool_MagicEraser_Propetries.SelectionAntiAlias,
                                                          100, 0, 100, 100, 1, 2, Tool_MagicEraser_Propetries.BrushShapeLib, CStr(Tool_MagicEraser_Propetries.BrushShapeID),
                                                          FillS, Nothing, 0, DashStyle.Solid, DashCap.Flat)
                    VObjSelectionBrushBuffer.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
                    Last_MouseMove_ViewX = -1
                    Last_MouseMove_ViewY = -1
                    ResetBrushesSaveToHistoryRect()
                    RefreshSelectedAreaRealMask()

                    PicImgV_MouseMove(sender, e)
                End If
            End If


            If (ActiveEditingTool = EditingToolType.ToolCloneBrush) Then
                If CurrentlyRecordScript Then
                    MsgBox("Currently command scripts does not supports brushes & erasers, you can use a replacement overlay/delete command instead, or stop the script recording and try again")
                    Exit Sub
                End If

                ' A right press records the clone source: this control, the press point and a
                ' layer list. The list starts with the active index and then adds every selected
                ' layer from 1 to the layer count, so active layer 2 with layers 2 and 3 selected
                ' gives ",2,2,3,". Offsets are zeroed so that the next left press measures them.
                If e.Button = MouseButtons.Right Then
                    Glbl_CloneBrushSrc.SrcImg = Me
                    Glbl_CloneBrushSrc.SrcLayersIDXs = "," & GetActiveObjectIndex() & ","
                    Glbl_CloneBrushSrc.SrcX = CInt(MouseRealX)
                    Glbl_CloneBrushSrc.SrcY = CInt(MouseRealY)
                    Glbl_CloneBrushSrc.DesOffX = 0
                    Glbl_CloneBrushSrc.DesOffY = 0
                    For LayerIdx As Integer = 1 To PPPImgActiveFrame.GetLayersCount
                        If PPPImgActiveFrame.GetLayerRef(LayerIdx).Selected = True Then
                            Glbl_CloneBrushSrc.SrcLayersIDXs = Glbl_CloneBrushSrc.SrcLayersIDXs & CStr(LayerIdx) & ","
                        End If
                    Next LayerIdx
                Else
                    ' With no source recorded yet, a left press only shows instructions.
                    If Glbl_CloneBrushSrc.SrcImg Is Nothing Then
                        MsgBox(
                            "Please select the clone source (the place to clone from) by right clicking with the mouse. Next, left clicking with the mouse will begin to clone from the point on the source image & layers marked with the right click")
                    Else
                        If BrushToolProperties.DrawOnInputSource = 0 Then
                            SelectFirstTouchedLayer()
                        End If

                        If SelectedObjectsContainsVectorialObjects Then
                            If MsgBox(
                                "The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?",
                                MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                RasterizeObjectsBeforePaint(True)
                            End If
                        Else
                            ' The offset is measured when both components are zero. With the
                            ' source at (100, 50) and a press at (160, 80), the offset becomes
                            ' (60, 30) and then stays fixed for later presses.
                            If Glbl_CloneBrushSrc.DesOffX = 0 And Glbl_CloneBrushSrc.DesOffY = 0 Then
                                Glbl_CloneBrushSrc.DesOffX = CInt(MouseDown_RealX - Glbl_CloneBrushSrc.SrcX)
                                Glbl_CloneBrushSrc.DesOffY = CInt(MouseDown_RealY - Glbl_CloneBrushSrc.SrcY)
                            End If

                            ' Painting starts only when the event leaves both a picture buffer and
                            ' a mask. The working picture buffer is always a new bitmap of the
                            ' same size and format.
                            RaiseEvent CloneBrushNeeded(BrushVObj)
                            If BrushVObj.hDC_PicBfr IsNot Nothing And BrushVObj.hDC_PicMsk IsNot Nothing Then
                                CtlBrushPicBfr = New Bitmap(BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height,
                                                            BrushVObj.hDC_PicBfr.PixelFormat)
                                CtlBrushMskBfr = BrushVObj.hDC_PicMsk


                                CurrentMouseAction = MouseActionType.Action_Painting

                                Last_MouseMove_RealX = -1
                                Last_MouseMove_RealY = -1
                                LastStrokeRealX = CInt(MouseRealX = -1)
                                LastStrokeRealY = CInt(MouseRealY = -1)

                                If BrushVObj.BrushDynamicProperties.ProperyCyclingContinuesMode = False Then
                                    BrushVObj.BrushDynamicProperties.CurPaintCyclePhase = 0
                                    BrushVObj.BrushDynamicProperties.DynamicStrokeCount = 0
                                End If

                                ResetBrushesSaveToHistoryRect()
                                RefreshSelectedAreaRealMask()

                                PicImgV_MouseMove(sender, e)
                            End If
                        End If
                    End If
                End If
            End If


            ' The recovery brush records its source in its own global, separate from the clone
            ' brush. Unlike the paint, eraser and clone branches, it leaves the dynamic-property
            ' cycle and the last-stroke values as they are.
            If (ActiveEditingTool = EditingToolType.ToolRecoveryBrush) Then
                If CurrentlyRecordScript Then
                    MsgBox("Currently command scripts does not supports brushes & erasers, you can use a replacement overlay/delete command instead, or stop the script recording and try again")
                    Exit Sub
                End If

                If e.Button = MouseButtons.Right Then
                    Glbl_RecoveryBrushSrc.SrcImg = Me
                    Glbl_RecoveryBrushSrc.SrcLayersIDXs = "," & GetActiveObjectIndex() & ","
                    Glbl_RecoveryBrushSrc.SrcX = CInt(MouseRealX)
                    Glbl_RecoveryBrushSrc.SrcY = CInt(MouseRealY)
                    Glbl_RecoveryBrushSrc.DesOffX = 0
                    Glbl_RecoveryBrushSrc.DesOffY = 0
                    For LayerIdx As Integer = 1 To PPPImgActiveFrame.GetLayersCount
                        If PPPImgActiveFrame.GetLayerRef(LayerIdx).Selected = True Then
                            Glbl_RecoveryBrushSrc.SrcLayersIDXs = Glbl_RecoveryBrushSrc.SrcLayersIDXs & CStr(LayerIdx) & ","
                        End If
                    Next LayerIdx
                Else
                    If Glbl_RecoveryBrushSrc.SrcImg Is Nothing Then
                        MsgBox(
                            "Please select the clone source (the place to clone from) by right clicking with the mouse. Next, left clicking with the mouse will begin to clone from the point on the source image & layers marked with the right click")
                    Else
                        If BrushToolProperties.DrawOnInputSource = 0 Then
                            SelectFirstTouchedLayer()
                        End If

                        If SelectedObjectsContainsVectorialObjects Then
                            If MsgBox(
                                "The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?",
                                MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                RasterizeObjectsBeforePaint(True)
                            End If
                        Else
                            RaiseEvent RecoveryBrushNeeded(BrushVObj)
                            If Not BrushVObj.hDC_PicBfr Is Nothing And Not BrushVObj.hDC_PicMsk Is Nothing Then
                                CtlBrushPicBfr = New Bitmap(BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height,
                                                            BrushVObj.hDC_PicBfr.PixelFormat)
                                CtlBrushMskBfr = BrushVObj.hDC_PicMsk
                                CurrentMouseAction = MouseActionType.Action_Painting

                                Last_MouseMove_RealX = -1
                                Last_MouseMove_RealY = -1

                                ResetBrushesSaveToHistoryRect()
                                RefreshSelectedAreaRealMask()

                                PicImgV_MouseMove(sender, e)
                            End If
                        End If
                    End If
                End If
            End If


            ' The magic recovery brush needs no right-click source. Apart from its own event, it
            ' follows the recovery brush steps.
            If ActiveEditingTool = EditingToolType.ToolMagicRecoveryBrush Then
                If CurrentlyRecordScript Then
                    MsgBox("Currently command scripts does not supports brushes & erasers, you can use a replacement overlay/delete command instead, or stop the script recording and try again")
                    Exit Sub
                End If

                If BrushToolProperties.DrawOnInputSource = 0 Then
                    SelectFirstTouchedLayer()
                End If

                If SelectedObjectsContainsVectorialObjects Then
                    If MsgBox("The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?",
                              MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        RasterizeObjectsBeforePaint(True)
                    End If
                Else
                    RaiseEvent MagicRecoveryBrushNeeded(BrushVObj)
                    If BrushVObj.hDC_PicBfr IsNot Nothing And BrushVObj.hDC_PicMsk IsNot Nothing Then
                        CtlBrushPicBfr = New Bitmap(BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height,
                                                    BrushVObj.hDC_PicBfr.PixelFormat)
                        CtlBrushMskBfr = BrushVObj.hDC_PicMsk
                        CurrentMouseAction = MouseActionType.Action_Painting

                        Last_MouseMove_RealX = -1
                        Last_MouseMove_RealY = -1

                        ResetBrushesSaveToHistoryRect()
                        RefreshSelectedAreaRealMask()

                        PicImgV_MouseMove(sender, e)
                    End If
                End If
            End If


            ' The facial recovery brush follows the same steps as the magic recovery brush and
            ' raises its own event.
            If ActiveEditingTool = EditingToolType.ToolFacialRecoveryBrush Then
                If CurrentlyRecordScript Then
                    MsgBox("Currently command scripts does not supports brushes & erasers, you can use a replacement overlay/delete command instead, or stop the script recording and try again")
                    Exit Sub
                End If

                If BrushToolProperties.DrawOnInputSource = 0 Then
                    SelectFirstTouchedLayer()
                End If

                If SelectedObjectsContainsVectorialObjects Then
                    If MsgBox("The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?",
                              MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        RasterizeObjectsBeforePaint(True)
                    End If
                Else
                    RaiseEvent FacialRecoveryBrushNeeded(BrushVObj)
                    If BrushVObj.hDC_PicBfr IsNot Nothing And BrushVObj.hDC_PicMsk IsNot Nothing Then
                        CtlBrushPicBfr = New Bitmap(BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height,
                                                    BrushVObj.hDC_PicBfr.PixelFormat)
                        CtlBrushMskBfr = BrushVObj.hDC_PicMsk
                        CurrentMouseAction = MouseActionType.Action_Painting
                        Last_MouseMove_RealX = -1
                        Last_MouseMove_RealY = -1
                        ResetBrushesSaveToHistoryRect()
                        RefreshSelectedAreaRealMask()

                        PicImgV_MouseMove(sender, e)
                    End If
                End If
            End If


            ' The refiner brush follows the same steps and requests its brush through
            ' RefineRecoveryBrushNeeded.
            If (ActiveEditingTool = EditingToolType.ToolRefinerBrush) Then
                If CurrentlyRecordScript Then
                    MsgBox("Currently command scripts does not supports brushes & erasers, you can use a replacement overlay/delete command instead, or stop the script recording and try again")
                    Exit Sub
                End If

                If BrushToolProperties.DrawOnInputSource = 0 Then
                    SelectFirstTouchedLayer()
                End If

                If SelectedObjectsContainsVectorialObjects Then
                    If MsgBox("The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?",
                              MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        RasterizeObjectsBeforePaint(True)
                    End If
                Else
                    RaiseEvent RefineRecoveryBrushNeeded(BrushVObj)
                    If BrushVObj.hDC_PicBfr IsNot Nothing And BrushVObj.hDC_PicMsk IsNot Nothing Then
                        CtlBrushPicBfr = New Bitmap(BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height,
                                                    BrushVObj.hDC_PicBfr.PixelFormat)
                        CtlBrushMskBfr = BrushVObj.hDC_PicMsk
                        CurrentMouseAction = MouseActionType.Action_Painting
                        Last_MouseMove_RealX = -1
                        Last_MouseMove_RealY = -1
                        ResetBrushesSaveToHistoryRect()
                        RefreshSelectedAreaRealMask()
                        PicImgV_MouseMove(sender, e)
                    End If
                End If
            End If


            ' With the move tool's scroll interface, the drag scrolls the image, measured from the
            ' scroll start point captured at the press.
            If (ActiveEditingTool = EditingToolType.ToolMoveRotateResize) AndAlso ToolMoveRotateResizeTool_ExtraInterface = ExtraVObjectInterfaceType.ScrollImage _
                      Then
                CurrentMouseAction = MouseActionType.Action_ImageScroll
            End If

            ' This event is raised only when a transform code is pending and some action actually
            ' started. The code passed is the value after any 500000 subtraction above.
            If OptionalMouseMoveOrTransformAction <> ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction And CurrentMouseAction <> MouseActionType.Action_Idle Then
                RaiseEvent UserInteractStarted(OptionalMouseMoveOrTransformAction)
            End If
        End If
    End Sub


#End Region

End Class
