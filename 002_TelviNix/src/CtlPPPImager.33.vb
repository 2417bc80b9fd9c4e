' Works out which on-screen handle of the current selection lies under the mouse, and whether the
' mouse is over a paintable spot. Selected_ObjectsAndGroups_HotPoints_Test tries the crop frame,
' then loose selected objects, then selected groups and their members, then the selection area,
' and stops at the first hit. It turns the hit handle name into a value in the shared
' OptionalMouseMoveOrTransformAction field and sets a matching cursor on PicImgV. The hit frame's
' size, angle and centre go into the MouseInteractedInterface fields. MouseInsidePaintableArea
' combines an object hit test with the selection-area mask.
Imports System.Drawing.Graphics
Imports System.Math
Imports IEvolutionEnvironment
Imports VectorialDrawings

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    'VairableViewOfThe ImagenForFastProcessing

    Private Function Selected_ObjectsAndGroups_HotPoints_Test(ByVal View_Px As Int64, ByVal View_Py As Int64, Optional ByVal IncludeSelecteAreas As Boolean = True) As String
        ' L1 is the position value handed to GetNextSelectedObject on each pass of the selection
        ' loop.
        Dim L1 As Integer = 0
        ' Holds the IDs of selected groups met in the loop, each followed by "~", for example
        ' "12~34~".
        Dim SelectedGroupsTagStr As String = ""
        ' Set when the hit frame has a negative height or width; used later to mirror the handle
        ' direction before the cursor is chosen.
        Dim MouseSetedHandeHeMirror As Boolean = False
        Dim MouseSetedHandeWiMirror As Boolean = False
        ' Stays 0 for object and group hits; crop and selection-area hits set an offset that is
        ' added to the action value at the end.
        Dim Base_Flag As Integer = 0
        Const GroupInterfaceValue As Integer = +600000
        Const SelAreaInterfaceValue As Integer = +500000

        ' Starts as Nothing; VB's = treats Nothing as equal to "", so paths that never assign it
        ' read as "no hit".
        Dim FindedHotPoint$
        Dim mTmpObj As Cls2010VectorialObject
        Dim mTmpGroupObj As ClsGroupVObj

        ' The crop frame is tested before any selection, so its handles win over object handles
        ' lying beneath it.
        If (ActiveEditingTool = EditingToolType.ToolCrop Or ActiveEditingTool = EditingToolType.ToolLevelerCrop) _
            And VirtualCropRealRect IsNot Nothing Then

            FindedHotPoint = VObjInterface_HotPoints_Test(VirtualCropRealRect, View_Px, View_Py, False)
            If FindedHotPoint <> "" Then

                ' The "-crop" suffix lets the Select Case below map crop handles to the same
                ' actions as object handles.
                FindedHotPoint = FindedHotPoint & "-crop"
                If VirtualCropRealRect.Width < 0 Then MouseSetedHandeWiMirror = True
                If VirtualCropRealRect.Height < 0 Then MouseSetedHandeHeMirror = True
                MouseInteractedInterfaceWi = VirtualCropRealRect.Width
                MouseInteractedInterfaceHe = VirtualCropRealRect.Height
                MouseInteractedInterfaceAngle = VirtualCropRealRect.Angle
                MouseInteractedInterfaceAngleCenterX = VirtualCropRealRect.xCenter
                MouseInteractedInterfaceAngleCenterY = VirtualCropRealRect.yCenter
                ' A crop hit shifts the final action value by 600000, e.g. "P-3-3-crop" gives
                ' ResizeObjectSE + 600000.
                Base_Flag = GroupInterfaceValue
                GoTo FinishHotPoint

            End If

        End If

        If ObjectSelected Then

            ' Objects are visited in selection order and the first object with a handle under the
            ' mouse wins.
            While GetNextSelectedObject(L1, mTmpObj)

                If mTmpObj.RelatedGroupClassID = 0 Then

LookForHotPoints:
                    ' The fourth argument is True only when exactly one object is selected.
                    If PPPSelectedObjectsClc.Count = 1 Then

                        FindedHotPoint = VObjInterface_HotPoints_Test(mTmpObj, View_Px, View_Py, True)

                    Else

                        FindedHotPoint = VObjInterface_HotPoints_Test(mTmpObj, View_Px, View_Py, False)

                    End If

                    If FindedHotPoint <> "" Then

                        If mTmpObj.Width < 0 Then MouseSetedHandeWiMirror = True
                        If mTmpObj.Height < 0 Then MouseSetedHandeHeMirror = True
                        MouseInteractedInterfaceWi = mTmpObj.Width
                        MouseInteractedInterfaceHe = mTmpObj.Height
                        MouseInteractedInterfaceAngle = mTmpObj.Angle
                        MouseInteractedInterfaceAngleCenterX = mTmpObj.xCenter
                        MouseInteractedInterfaceAngleCenterY = mTmpObj.yCenter
                        ' Records which object was hit as a "name=value" key string, read from the
                        ' shared field.
                        OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey = "VobjInnerCollection_KeyID=" & mTmpObj.VobjInnerCollection_KeyID

                        GoTo FinishHotPoint

                    End If

                Else

                    ' An object whose group is selected is not tested on its own here; only its
                    ' group ID is noted, so the group frame is tried first further down.
                    If PPPImgActiveFrame.GetGroupRef(mTmpObj.RelatedGroupClassID).Selected Then

                        Dim mTmpSearchingCard As String = CStr(mTmpObj.RelatedGroupClassID) + "~"
                        ' Searching with a leading "~" matches whole IDs only: with "112~" stored,
                        ' searching "~12~" in "~112~" finds nothing, so group 12 is still added.
                        If InStr("~" & SelectedGroupsTagStr, "~" & mTmpSearchingCard) = 0 Then SelectedGroupsTagStr = SelectedGroupsTagStr + mTmpSearchingCard

                    Else

                        GoTo LookForHotPoints

                    End If

                End If

            End While

        End If

        If SelectedGroupsTagStr <> "" Then

            Dim SplitedGroups$() = Split(SelectedGroupsTagStr, "~")
            ' Split of "12~34~" gives "12", "34" and an empty last element, so the loop stops one
            ' short of UBound to skip it.
            For F2 As Int64 = 0 To UBound(SplitedGroups) - 1

                mTmpGroupObj = PPPImgActiveFrame.GetGroupRef(SplitedGroups(F2))

                ' The group's own frame is tested before any of its member objects.
                FindedHotPoint = VGroupInterface_HotPoints_Test(mTmpGroupObj, View_Px, View_Py)

                If FindedHotPoint <> "" Then

                    MouseInteractedInterfaceWi = mTmpGroupObj.Width
                    MouseInteractedInterfaceHe = mTmpGroupObj.Height
                    MouseInteractedInterfaceAngle = mTmpGroupObj.Angle
                    MouseInteractedInterfaceAngleCenterX = mTmpGroupObj.xCenter
                    MouseInteractedInterfaceAngleCenterY = mTmpGroupObj.yCenter
                    OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey = "GroupInnerCollection_KeyID=" & mTmpGroupObj.GroupInnerCollection_KeyID
                    ' Cleared so the lock check near the end does not apply an unrelated object's
                    ' lock to a group-frame hit.
                    mTmpObj = Nothing

                    If mTmpGroupObj.Width < 0 Then MouseSetedHandeWiMirror = True
                    If mTmpGroupObj.Height < 0 Then MouseSetedHandeHeMirror = True
                    GoTo FinishHotPoint

                Else

                    ' Grouped objects are indexed from 1 up to GroupObjectsCount inclusive.
                    For F2b As Int32 = +1 To mTmpGroupObj.GroupObjectsCount

                        mTmpObj = mTmpGroupObj.GetGroupedObjectByIdx(F2b)

                        FindedHotPoint = VObjInterface_HotPoints_Test(mTmpObj, View_Px, View_Py, False)
                        If FindedHotPoint <> "" Then

                            If mTmpObj.Width < 0 Then MouseSetedHandeWiMirror = True
                            If mTmpObj.Height < 0 Then MouseSetedHandeHeMirror = True
                            MouseInteractedInterfaceWi = mTmpObj.Width
                            MouseInteractedInterfaceHe = mTmpObj.Height
                            MouseInteractedInterfaceAngle = mTmpObj.Angle
                            MouseInteractedInterfaceAngleCenterX = mTmpObj.xCenter
                            MouseInteractedInterfaceAngleCenterY = mTmpObj.yCenter
                            OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey = "VobjInnerCollection_KeyID=" & mTmpObj.VobjInnerCollection_KeyID

                            GoTo FinishHotPoint

                        End If

                    Next

                End If

            Next

        End If

        ' The selection area is tested last, and only when the caller allows it through
        ' IncludeSelecteAreas.
        If SelectedArea And IncludeSelecteAreas Then
            If PPPSelectedAreas_Group IsNot Nothing Then


                FindedHotPoint = VGroupInterface_HotPoints_Test(PPPSelectedAreas_Group, View_Px, View_Py)

                If FindedHotPoint <> "" Then

                    MouseInteractedInterfaceWi = PPPSelectedAreas_Group.Width
                    MouseInteractedInterfaceHe = PPPSelectedAreas_Group.Height
                    MouseInteractedInterfaceAngle = PPPSelectedAreas_Group.Angle
                    MouseInteractedInterfaceAngleCenterX = PPPSelectedAreas_Group.xCenter
                    MouseInteractedInterfaceAngleCenterY = PPPSelectedAreas_Group.yCenter

                    If PPPSelectedAreas_Group.Width < 0 Then MouseSetedHandeWiMirror = True
                    If PPPSelectedAreas_Group.Height < 0 Then MouseSetedHandeHeMirror = True
                    ' No jump is needed here because FinishHotPoint follows right after this
                    ' block.
                    Base_Flag = SelAreaInterfaceValue
                    mTmpObj = Nothing

                End If

            End If
        End If
FinishHotPoint:

        Dim TargetCURSOR As System.Windows.Forms.Cursor = l_ActiveToolDefaultCursor
        ' -1 marks handles that get a fixed cursor; any other value is a handle direction in
        ' degrees that is later turned by the object angle to pick a resize cursor.
        Dim HotPointRotation As Int64 = -1

        If FindedHotPoint = "" Then

            OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction

        Else

            ' Handle names read P-column-row with 1-1 at top-left; the angle points from the
            ' centre to the handle, counter-clockwise from the right: 0 right, 90 up, 180 left,
            ' 270 down.
            Select Case FindedHotPoint

                Case "P-1-1", "P-1-1-crop"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNW
                    HotPointRotation = 135

                Case "P-2-1", "P-2-1-crop"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectUp
                    HotPointRotation = 90

                Case "P-3-1", "P-3-1-crop"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNE
                    HotPointRotation = 45

                Case "P-1-2", "P-1-2-crop"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectLeft
                    HotPointRotation = 180

                ' Line end points keep a fixed UpArrow cursor and are not rotated.
                Case "P-1-2-line"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.MoveLeftLineEdgePoint
                    TargetCURSOR = System.Windows.Forms.Cursors.UpArrow

                Case "P-2-2"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.MoveObject
                    TargetCURSOR = System.Windows.Forms.Cursors.SizeAll

                Case "P-2-2-line", "P-2-2-crop"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.MoveObject
                    TargetCURSOR = System.Windows.Forms.Cursors.SizeAll

                Case "P-3-2", "P-3-2-crop"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectRight
                    HotPointRotation = 0

                Case "P-3-2-line"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.MoveRightLineEdgePoint
                    TargetCURSOR = System.Windows.Forms.Cursors.UpArrow

                Case "P-1-3", "P-1-3-crop"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSW
                    HotPointRotation = 225

                Case "P-2-3", "P-2-3-crop"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectDown
                    HotPointRotation = 270

                Case "P-3-3", "P-3-3-crop"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSE
                    HotPointRotation = 315

                Case "P-rotate", "P-rotate-crop"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.RotateObject
                    TargetCURSOR = l_RotateCursor

                Case "P-rotate-1-1", "P-rotate-1-1-crop"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.RotateObjectTopLeft
                    TargetCURSOR = l_RotateCursor

                Case "P-rotate-2-1", "P-rotate-2-1-crop"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.RotateObjectTopRight
                    TargetCURSOR = l_RotateCursor

                Case "P-rotate-1-2", "P-rotate-1-2-crop"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.RotateObjectBottomLeft
                    TargetCURSOR = l_RotateCursor

                Case "P-rotate-2-2", "P-rotate-2-2-crop"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.RotateObjectBottomRight
                    TargetCURSOR = l_RotateCursor

                ' Object and group menu buttons share one action and ignore the object angle.
                Case "P-vobj-button", "P-group-button", "P-vobj-button-crop"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.MenuBtnStandard
                    TargetCURSOR = System.Windows.Forms.Cursors.UpArrow

                ' Thickness handles use direction 0, so their cursor follows the object's own
                ' angle.
                Case "ShapeOutlineThickness"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.Change_ShapeOutlineThickness
                    HotPointRotation = 0

                Case "CurveLineThickness"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.Change_CurveLineThickness
                    HotPointRotation = 0

                ' "es" names are style-transform handles; "ec" names further down are clip
                ' handles, which only have edge handles.
                Case "esP-1-1"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleXY
                    HotPointRotation = 135

                Case "esP-2-1"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleY
                    HotPointRotation = 90

                Case "esP-1-2"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleX
                    HotPointRotation = 180

                Case "esP-2-2"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_Move
                    TargetCURSOR = l_StyleTransform_MoveCursor

                Case "esP-rotate"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_Rotate
                    TargetCURSOR = l_StyleTransform_RotateCursor

                Case "esP-GradCenterPoint"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_MoveGradCenterPoint
                    TargetCURSOR = l_StyleTransform_MoveCursor

                Case "ecP-2-1"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ClipObjectUp
                    HotPointRotation = 90

                Case "ecP-1-2"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ClipObjectLeft
                    HotPointRotation = 180

                Case "ecP-3-2"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ClipObjectRight
                    HotPointRotation = 0

                Case "ecP-2-3"
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ClipObjectDown
                    HotPointRotation = 270

                Case Else

                    ' Curve points map to 100000 plus their number, e.g. "CurvePoint-7" gives
                    ' action value 100007 with an UpArrow cursor.
                    If InStr(FindedHotPoint, "CurvePoint-") > 0 Then

                        Dim SelCurveCode = Split(FindedHotPoint, "-")
                        If IsNumeric(SelCurveCode(1)) Then
                            OptionalMouseMoveOrTransformAction = CType(100000 + CInt(SelCurveCode(1)), ObjectResizeAndMoveModeEnum)
                            TargetCURSOR = System.Windows.Forms.Cursors.UpArrow
                        End If

                    End If

            End Select

        End If

        'here we will redirect the action
        If OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNW Or
            OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectUp Or
            OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNE Or
            OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectLeft Or _
            OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectRight Or
            OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSW Or
            OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectDown Or
            OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSE Or
            OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleXY Or
            OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleX Or
            OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.EditStyle_ScaleY Then


            ' Mirroring across width reflects the direction left to right: 45 becomes 135, 135
            ' becomes 45, 225 becomes 315, 315 becomes 225; 90 and 270 stay put.
            If MouseSetedHandeWiMirror Then

                If HotPointRotation < 180 Then

                    HotPointRotation = 180 - HotPointRotation

                End If

                If HotPointRotation > 180 Then

                    HotPointRotation = 360 - (HotPointRotation - 180)

                End If

            End If

            ' Mirroring across height reflects up and down: 135 becomes 225 and 0 becomes 360,
            ' which the wrap step below brings back to 0.
            If MouseSetedHandeHeMirror Then

                HotPointRotation = 360 - HotPointRotation

            End If

        End If

        'here we will find a new hotpoint rotation
        If HotPointRotation <> -1 Then


            ' Turns the handle direction by the hit frame's angle, e.g. an Up handle (90) on an
            ' object turned 30 degrees gives 120.
            HotPointRotation = CLng(HotPointRotation + MouseInteractedInterfaceAngle)

            ' Results at or above 337.5 are shifted down by 360, and results at or below -22.5
            ' are shifted up by 360. This happens once only, and CLng rounds halves to even.
            ' Example: a NW handle (135) on an object turned 240 degrees gives 375, then 15,
            ' so SizeWE.
            If HotPointRotation >= 360 / 16 * 15 Then
                HotPointRotation = CLng(HotPointRotation - 360)
            End If

            If HotPointRotation <= -(360 / 16 * 1) Then
                HotPointRotation = CLng(HotPointRotation + 360)
            End If

            ' Each cursor covers a 45 degree sector around 0, 45, 90 and so on; at shared bounds
            ' such as 22 the first matching case wins, so 120 gives SizeNWSE. A value still
            ' outside -22 to 338 matches no case and keeps the cursor chosen earlier.
            Select Case HotPointRotation
                Case -22 To 22
                    TargetCURSOR = System.Windows.Forms.Cursors.SizeWE
                Case 22 To 68
                    TargetCURSOR = System.Windows.Forms.Cursors.SizeNESW
                Case 68 To 112
                    TargetCURSOR = System.Windows.Forms.Cursors.SizeNS
                Case 112 To 158
                    TargetCURSOR = System.Windows.Forms.Cursors.SizeNWSE
                Case 158 To 202
                    TargetCURSOR = System.Windows.Forms.Cursors.SizeWE
                Case 202 To 248
                    TargetCURSOR = System.Windows.Forms.Cursors.SizeNESW
                Case 248 To 292
                    TargetCURSOR = System.Windows.Forms.Cursors.SizeNS
                Case 292 To 338
                    TargetCURSOR = System.Windows.Forms.Cursors.SizeNWSE
            End Select

        End If

        ' With the move tool and no handle hit, clicking inside a selected, unlocked object still
        ' offers a move.
        If l_ActiveEditingTool = EditingToolType.ToolMoveRotateResize Then
            If OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction Then

                Dim MouseClickNormalObjectDetectionVirtualMousePosition As ClsViewAdapter
                ' The adapter's view position is advanced by the mouse's view offset and its
                ' RealX/RealY are read as the point to test in real coordinates.
                ViewAdapter.ClonViewAdapterTo(MouseClickNormalObjectDetectionVirtualMousePosition)
                With MouseClickNormalObjectDetectionVirtualMousePosition

                    .ViewX = .ViewX + View_Px
                    .ViewY = .ViewY + View_Py

                    Dim AspRealX As Int64 = .RealX
                    Dim AspRealY As Int64 = .RealY

                    ' Two lookups at the same point: the first visible object there, and the
                    ' selected object there. Both must be above 0 to go on.
                    Dim DeactivStyleTransformFormMouseClickNormalObjectnFirstVisibleControlPointLayerNumber As Int64 = GetFirstVisibleObjectIndex_ViaRealCoards(AspRealX, AspRealY, True)
                    Dim DeactivStyleTransformFormMouseClickNormalObjectFirstVisibleSelectedMovableObjectLayerNumber As Int64 = GetSelectedObjectIndex_ViaRealCoards(AspRealX, AspRealY, True)

                    If DeactivStyleTransformFormMouseClickNormalObjectnFirstVisibleControlPointLayerNumber > 0 And
                        DeactivStyleTransformFormMouseClickNormalObjectFirstVisibleSelectedMovableObjectLayerNumber > 0 Then
                        ' Is compares references, so this holds only when the topmost visible
                        ' object under the pointer is itself that selected object.
                        If PPPImgActiveFrame.GetLayerRef(DeactivStyleTransformFormMouseClickNormalObjectnFirstVisibleControlPointLayerNumber) Is PPPSelectedObjectsClc(DeactivStyleTransformFormMouseClickNormalObjectFirstVisibleSelectedMovableObjectLayerNumber) Then
                            ' Objects locked against move, rotate and resize get no move action
                            ' here.
                            If PPPImgActiveFrame.GetLayerRef(DeactivStyleTransformFormMouseClickNormalObjectnFirstVisibleControlPointLayerNumber).ObjectLock <> Cls2010VectorialObject.VObj_Lock_Type.LockObject_MoveRotateResize Then

                                OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.MoveObject
                                TargetCURSOR = System.Windows.Forms.Cursors.SizeAll

                            End If
                        End If
                    End If

                End With

            End If
        End If

        ' mTmpObj holds the last object the loops examined. It is Nothing when the crop frame, a
        ' group frame or the selection area was hit, or no object was looked at.
        If Not mTmpObj Is Nothing Then
            ' A locked object keeps style, clip and curve-point handles, but loses every handle
            ' whose name starts with "P-" and both thickness handles.
            If mTmpObj.ObjectLock = Cls2010VectorialObject.VObj_Lock_Type.LockObject_MoveRotateResize Then
                If (Mid(FindedHotPoint, 1, 2) = "P-" Or
                    FindedHotPoint = "P-rotate" Or
                    InStr(FindedHotPoint, "P-rotate-") > 0 Or _
                    InStr(FindedHotPoint, "ShapeOutlineThickness") > 0 Or
                    InStr(FindedHotPoint, "CurveLineThickness") > 0) Then

                    ' This early exit leaves the cursor unchanged, adds no offset, and returns the
                    ' function's unset result, Nothing, which callers comparing with "" read as no
                    ' hit.
                    FindedHotPoint = ""
                    OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction
                    Exit Function

                End If
            End If
        End If

        ' The cursor is set only on this path, after all checks have passed.
        PicImgV.Cursor = TargetCURSOR
        ' Adds 0, 500000 or 600000 depending on whether an object, the selection area or the crop
        ' frame was hit.
        OptionalMouseMoveOrTransformAction += Base_Flag
        Selected_ObjectsAndGroups_HotPoints_Test = FindedHotPoint
    End Function

    ''' <summary>
    ''' Returns True when a paint action at the current mouse position should apply, using both the
    ''' real and the view mouse coordinates.
    ''' </summary>
    Private Function MouseInsidePaintableArea() As Boolean

        ' The geometric eraser uses the plain object test with False as its last argument; every
        ' other tool uses the lock-mode variant.
        If ActiveEditingTool = EditingToolType.ToolGeoEraser Then

            MouseInsidePaintableArea = GetIfPointIsOverAvtiveOrSelectedObject(MouseRealX, MouseRealY, False)

        Else

            MouseInsidePaintableArea = GetIfPointIsOverAvtiveOrSelectedObject_WithMackLockMode(MouseRealX, MouseRealY)

        End If

        ' Both operands of And are evaluated in VB, which does no harm here since neither has side
        ' effects.
        If SelectedArea And SelAreaMsk_ViewBuffer IsNot Nothing Then

            ' The mask's blue channel must exceed 32 (33 passes, 32 fails); the view position is
            ' bounded to the mask's edges first, so a pointer outside the control reads the
            ' nearest edge pixel.
            MouseInsidePaintableArea = MouseInsidePaintableArea And SelAreaMsk_ViewBuffer.GetPixel(LimitValue(Mouse_ViewX, 0, SelAreaMsk_ViewBuffer.Width - 1), LimitValue(Mouse_ViewY, 0, SelAreaMsk_ViewBuffer.Height - 1)).B > 32

        End If

    End Function

End Class
