Imports System.Drawing.Text
Imports SkinSoft.VisualStyler
Imports System.Drawing.Drawing2D
Imports BelviVex
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports TelviNix.SolmeBexPictureBox
Imports TelviNix.Cls2010VectorialImageFrame
Imports TelviNix.Cls2010VectorialObject
Imports TelviNix.Cls2010GdiPlusDraw
Imports TelviNix.MelmeRixFilters
Imports TelviNix.MdlPosNameSpace
Imports TelviNix.ClsImageLayer
Imports TelviNix.MdlVObjRelateds1
Imports TelviNix.MdlPaths
Imports TelviNix.MdlBitmapFunctions
Imports TelviNix.MdlObjectStyle
Imports TelviNix.MdlGrdEffectsPreview
Imports TelviNix.MdlTextFunctions
Imports TelviNix.MdlIEvolutionRelateds1
Imports TelviNix.MdlShapeRelateds
Imports TelviNix.ClsPaintBrush
Imports TelviNix.MdlBitmapMemoryBltFunctions

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Nothing is returned; every effect goes through fields, PicImgV.Image, the ruler controls and
    ''' raised events. The conditions use VB's And and Or, which evaluate every operand, so each
    ''' part of a test runs even when an earlier part already settles the result.
    ''' </summary>
    Private Sub PicImgV_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicImgV.MouseMove
        Dim i As Integer
        ' Both point arrays start as Nothing on each call and grow by ReDim Preserve, one element
        ' per coordinate pair, so they hold only the points built during this event.
        Dim Tmp_SelectedAreaPoints() As Point
        Dim CustomSelectedAreaPoints() As Point
        ' This must run first. MouseRealX and MouseRealY are derived here from the control
        ' coordinates and feed almost every later test and delta. They are compared with
        ' Last_MouseMove_RealX/Y, which still hold the previous event's values at this point.
        SetMouseRealXY(e.X, e.Y)
        ' Making PicImgV the active control on every move keeps keyboard focus on the view while
        ' the pointer is over it.
        Me.ActiveControl = PicImgV
        ' Hover feedback runs only while no drag is in progress and no polygon selection is open.
        ' Raster tools get a cursor that reflects the paintable area; otherwise the selection
        ' handles are hit-tested.
        If CurrentMouseAction = MouseActionType.Action_Idle And Not (InPolygonSelection) Then
            If RasterDrawingToolIsActive() = True Then
                ' The result is kept in the field l_MouseInsidePaintableArea rather than in a
                ' local, so the value stays available after this handler returns.
                l_MouseInsidePaintableArea = MouseInsidePaintableArea()
                If l_MouseInsidePaintableArea = True Then
                    PicImgV.Cursor = l_ActiveToolDefaultCursor
                Else
                    PicImgV.Cursor = Cursors.No
                End If
            ElseIf CurrentMouseAction = MouseActionType.Action_Idle And Not (InPolygonSelection) And (PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface Or PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle) Then
                Selected_ObjectsAndGroups_HotPoints_Test(e.X, e.Y, PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle)
            End If

        End If
        ' Object transform preview. It runs only for the listed actions, and only when a transform
        ' mode is set, the pointer moved in image space since the last event, the mode lies below
        ' 500000 and the object interface is currently drawn. Higher mode values belong to the
        ' selected-area and crop bands handled further down.
        If (CurrentMouseAction = MouseActionType.Action_MoveRotateResize Or (CurrentMouseAction = MouseActionType.Action_StandardSelection Or _
          (CurrentMouseAction = MouseActionType.Action_PolygonAreaSelection And Not (InPolygonSelection)) Or CurrentMouseAction = MouseActionType.Action_FreeAreaSelection Or _
          CurrentMouseAction = MouseActionType.Action_BrushAreaSelection Or CurrentMouseAction = MouseActionType.Action_MagicWandSelection Or CurrentMouseAction = MouseActionType.Action_SuperWandSelection)) And (OptionalMouseMoveOrTransformAction <> ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction) And Not (Last_MouseMove_RealX = MouseRealX And Last_MouseMove_RealY = MouseRealY) And OptionalMouseMoveOrTransformAction <> ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction And OptionalMouseMoveOrTransformAction < 500000 And PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface Then
            Dim Tmp_CurActiveVObjOrGroupView As New ClsViewAdapter
            Dim Tmp_ActiveObjCurrentWidth As Double, Tmp_ActiveObjCurrentHeight As Double
            Dim Tmp_CurrentInteractiveObjectAngle As Double = 0
            Dim Tmp_ActiveObjCurrentIsFlippedHor As Boolean = False, Tmp_ActiveObjCurrentIsFlippedVer As Boolean = False
            ' A move accumulates one small step per event. Every other mode in the Case Else is
            ' recomputed from the press point on each event.
            Select Case OptionalMouseMoveOrTransformAction
                Case ObjectResizeAndMoveModeEnum.MoveObject
                    ' Example: the pointer at 120,80 after 117,82 on the last event moves the
                    ' object centre by 3,-2. The False argument is passed through to
                    ' MoveObjectCenterByXY unchanged.
                    MoveObjectCenterByXY((MouseRealX - Last_MouseMove_RealX), (MouseRealY - Last_MouseMove_RealY), False)
                    ' ActiveIntractedObject is set to VectorialObjects on every move step, not
                    ' only on the first one.
                    ActiveIntractedObject = InteractObjectType.VectorialObjects

                    ' The active-object text is rebuilt after the centre has changed.
                    RefreshActiveObjectText()
                Case Else
                    ' OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey holds a kind and a
                    ' key joined by "=". Element 0 chooses between a single object and a group,
                    ' and element 1 is the key handed to GetLayerRef or GetGroupRef. For example,
                    ' "GroupInnerCollection_KeyID=7" splits into "GroupInnerCollection_KeyID" and
                    ' "7". A kind matching neither Case leaves the scratch adapter as freshly
                    ' constructed and both flip flags False.
                    Dim Tmp_MoveAndResizeSplitedObjOrGroupKey() As String = Split(OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey, "=")
                    Select Case Tmp_MoveAndResizeSplitedObjOrGroupKey(0)
                        Case "VobjInnerCollection_KeyID"
                            Dim Tmp_VObjRefPnt2 As Cls2010VectorialObject = PPPImgActiveFrame.GetLayerRef(Tmp_MoveAndResizeSplitedObjOrGroupKey(1))
                            ' The scratch adapter takes a copy of ViewAdapter's settings; setting
                            ' its Real fields and then reading its View fields gives the object's
                            ' position in the view, while ViewAdapter's own Real fields stay
                            ' untouched.
                            ViewAdapter.ClonViewAdapterTo(Tmp_CurActiveVObjOrGroupView)
                            Tmp_CurActiveVObjOrGroupView.RealX = Tmp_VObjRefPnt2.xCenter
                            Tmp_CurActiveVObjOrGroupView.RealY = Tmp_VObjRefPnt2.yCenter
                            Tmp_CurActiveVObjOrGroupView.RealWidth = Tmp_VObjRefPnt2.Width
                            Tmp_CurActiveVObjOrGroupView.RealHeight = Tmp_VObjRefPnt2.Height
                            ' Subtracting the live adapter's ViewX/ViewY turns the copy's view
                            ' coordinates into pixels relative to PicImgV, the same frame as e.X
                            ' and e.Y. The same subtraction follows every Real-to-View conversion
                            ' in this method.
                            Tmp_CurActiveVObjOrGroupView.ViewX = Tmp_CurActiveVObjOrGroupView.ViewX - ViewAdapter.ViewX
                            Tmp_CurActiveVObjOrGroupView.ViewY = Tmp_CurActiveVObjOrGroupView.ViewY - ViewAdapter.ViewY
                            ' A negative width marks a horizontally flipped object: the flip flag
                            ' is set and -180 is added to the cursor angle computed below. A
                            ' negative height only sets the vertical flag and leaves the angle
                            ' alone.
                            If Tmp_VObjRefPnt2.Width < 0 Then Tmp_CurrentInteractiveObjectAngle = -180 : Tmp_ActiveObjCurrentIsFlippedHor = True Else Tmp_CurrentInteractiveObjectAngle = 0 : Tmp_ActiveObjCurrentIsFlippedHor = False
                            If Tmp_VObjRefPnt2.Height < 0 Then Tmp_ActiveObjCurrentIsFlippedVer = True Else Tmp_ActiveObjCurrentIsFlippedVer = False
                        ' Groups take the same path as single objects, reading centre, size and
                        ' flip state from the ClsGroupVObj instead.
                        Case "GroupInnerCollection_KeyID"
                            Dim Tmp_GroupRefPnt As ClsGroupVObj = PPPImgActiveFrame.GetGroupRef(Tmp_MoveAndResizeSplitedObjOrGroupKey(1))
                            ViewAdapter.ClonViewAdapterTo(Tmp_CurActiveVObjOrGroupView)
                            Tmp_CurActiveVObjOrGroupView.RealX = Tmp_GroupRefPnt.xCenter
                            Tmp_CurActiveVObjOrGroupView.RealY = Tmp_GroupRefPnt.yCenter
                            Tmp_CurActiveVObjOrGroupView.RealWidth = Tmp_GroupRefPnt.Width
                            Tmp_CurActiveVObjOrGroupView.RealHeight = Tmp_GroupRefPnt.Height
                            Tmp_CurActiveVObjOrGroupView.ViewX = Tmp_CurActiveVObjOrGroupView.ViewX - ViewAdapter.ViewX
                            Tmp_CurActiveVObjOrGroupView.ViewY = Tmp_CurActiveVObjOrGroupView.ViewY - ViewAdapter.ViewY
                            If Tmp_GroupRefPnt.Width < 0 Then Tmp_CurrentInteractiveObjectAngle = -180 : Tmp_ActiveObjCurrentIsFlippedHor = True Else Tmp_CurrentInteractiveObjectAngle = 0 : Tmp_ActiveObjCurrentIsFlippedHor = False
                            If Tmp_GroupRefPnt.Height < 0 Then Tmp_ActiveObjCurrentIsFlippedVer = True Else Tmp_ActiveObjCurrentIsFlippedVer = False
                    End Select
                    Dim X_New_Rot As Double, Y_New_Rot As Double
                    ' This is the angle of the pointer around the object's view centre, minus
                    ' MouseInteractedInterfaceAngle, plus the -180 flip correction. The rotation
                    ' modes below use it as the basis for the new object angle.
                    Dim Tmp_CurrentViewAngle As Double = FindAngleDeg(e.X - Tmp_CurActiveVObjOrGroupView.ViewX, e.Y - Tmp_CurActiveVObjOrGroupView.ViewY) - MouseInteractedInterfaceAngle + Tmp_CurrentInteractiveObjectAngle
                    Dim RealAngle_X0Rel As Double = MouseRealX, RealAngle_Y0Rel As Double = MouseRealY
                    ' Both the current pointer and the press point are rotated about the
                    ' interaction centre by the negated sum of the interface and style angles,
                    ' which expresses them in the object's unrotated axes. The difference between
                    ' the two gives the delta along the object's own width and height.
                    RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, RealAngle_X0Rel, RealAngle_Y0Rel, -MouseInteractedInterfaceAngle - MouseStyleIntractInterfaceAngle, X_New_Rot, Y_New_Rot)
                    ' Int floors toward negative infinity, so -4.5 becomes -5. Both points are
                    ' floored the same way before they are subtracted.
                    Dim Tmp_InteractedObjectXAngleNewWMouse As Double = Int(X_New_Rot), Tmp_InteractedObjectYAngleNewWMouse As Double = Int(Y_New_Rot)
                    RealAngle_X0Rel = MouseDown_RealX : RealAngle_Y0Rel = MouseDown_RealY
                    RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, RealAngle_X0Rel, RealAngle_Y0Rel, -MouseInteractedInterfaceAngle - MouseStyleIntractInterfaceAngle, X_New_Rot, Y_New_Rot)
                    Dim Tmp_InteractedObjectXAngleNew_Centred As Double = Int(X_New_Rot), Tmp_InteractedObjectYAngleNew_Centred As Double = Int(Y_New_Rot)

                    ' When both angles are 0 the rotation leaves the points as they are: a press
                    ' at 100,100 with the pointer at 112,95 gives a delta of 12,-5. The delta is
                    ' measured from the press point, not from the previous event, so each call
                    ' receives the whole offset of the drag so far.
                    Dim Tmp_MouseMoveDeltaX As Double = Tmp_InteractedObjectXAngleNewWMouse - Tmp_InteractedObjectXAngleNew_Centred, Tmp_MouseMoveDeltaY As Double = Tmp_InteractedObjectYAngleNewWMouse - Tmp_InteractedObjectYAngleNew_Centred

                    Select Case OptionalMouseMoveOrTransformAction

                        ' All eight scale handles go to one method, which receives the handle mode
                        ' and the flip flags along with the delta; the True argument is passed
                        ' unchanged.
                        Case ObjectResizeAndMoveModeEnum.ScaleObjectBottomLeft, ObjectResizeAndMoveModeEnum.ScaleObjectBottomMiddle, ObjectResizeAndMoveModeEnum.ScaleObjectBottomRight, ObjectResizeAndMoveModeEnum.ScaleObjectLeftMiddle, ObjectResizeAndMoveModeEnum.ScaleObjectRightMiddle, ObjectResizeAndMoveModeEnum.ScaleObjectTopLeft, ObjectResizeAndMoveModeEnum.ScaleObjectTopMiddle, ObjectResizeAndMoveModeEnum.ScaleObjectTopRight
                            ChangeObjectByWiHe_ByDelta_PreviewForMouseMoveEvent(Tmp_MouseMoveDeltaX, Tmp_MouseMoveDeltaY, True, OptionalMouseMoveOrTransformAction, Tmp_ActiveObjCurrentIsFlippedHor, Tmp_ActiveObjCurrentIsFlippedVer)
                        Case ObjectResizeAndMoveModeEnum.RotateObjectBottomLeft, ObjectResizeAndMoveModeEnum.RotateObjectBottomMiddle, ObjectResizeAndMoveModeEnum.RotateObjectBottomRight, ObjectResizeAndMoveModeEnum.RotateObjectLeftMiddle, ObjectResizeAndMoveModeEnum.RotateObjectTopLeft
                            ' The rotation passed on is the cursor angle minus the angle that
                            ' GetNoneVisibleRotatePointAngle returns for this handle and the
                            ' object's real width and height.
                            RotateObjectByAngle_PreviewForMouseMoveEvent(Tmp_CurrentViewAngle - GetNoneVisibleRotatePointAngle(OptionalMouseMoveOrTransformAction, Tmp_CurActiveVObjOrGroupView.RealWidth, Tmp_CurActiveVObjOrGroupView.RealHeight))
                        ' These modes, NoResizeOrMoveAction among them, produce no preview in this
                        ' Select. The object-only Select below may still act on them.
                        Case ObjectResizeAndMoveModeEnum.RotateObjectRightMiddle, ObjectResizeAndMoveModeEnum.RotateObjectTopMiddle, ObjectResizeAndMoveModeEnum.RotateObjectTopRight, ObjectResizeAndMoveModeEnum.StrechObjectMiddleOrRotate, ObjectResizeAndMoveModeEnum.StrechObjectOnMiddleX, ObjectResizeAndMoveModeEnum.StrechObjectOnMiddleY, ObjectResizeAndMoveModeEnum.StrechObjectTopMiddle, ObjectResizeAndMoveModeEnum.StrechObjectTopRightter, ObjectResizeAndMoveModeEnum.StrechObjectTopRightterCenter2, ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction
                            ' Nothing
                        Case ObjectResizeAndMoveModeEnum.EditLine_Lx1y1ScaleX2Y2
                            ' Endpoint drags pass the offset since the press into one pair of
                            ' arguments and zeros into the other. The ScaleX2Y2 mode fills the
                            ' first pair and the ScaleX1Y1 mode fills the second.
                            ChangeLine_X1Y1_X2Y2_By_PreviewForMouseMoveEvent(PPPImgActiveFrame_ActiveObject, (MouseRealX - MouseDown_RealX), (MouseRealY - MouseDown_RealY), 0, 0)
                        Case ObjectResizeAndMoveModeEnum.EditLine_Lx1y1ScaleX1Y1
                            ChangeLine_X1Y1_X2Y2_By_PreviewForMouseMoveEvent(PPPImgActiveFrame_ActiveObject, 0, 0, (MouseRealX - MouseDown_RealX), (MouseRealY - MouseDown_RealY))
                    End Select
                    ' This second dispatch is for single objects only; group keys skip it, so
                    ' clipping, style, curve-point and thickness edits apply to one object at a
                    ' time. The object is fetched again by key because the reference from the
                    ' first Select is scoped to its Case block.
                    If Tmp_MoveAndResizeSplitedObjOrGroupKey(0) = "VobjInnerCollection_KeyID" Then
                        If PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface Then
                            Dim Tmp_VObjRefPnt As Cls2010VectorialObject = PPPImgActiveFrame.GetLayerRef(Tmp_MoveAndResizeSplitedObjOrGroupKey(1))
                            ' ChangeObjectClippings_ByDelta takes the object's index in the frame,
                            ' not the reference.
                            Dim ActiveVObjIDX As Integer = PPPImgActiveFrame.GetObjectIndex(Tmp_VObjRefPnt)
                            Select Case OptionalMouseMoveOrTransformAction
                                Case ObjectResizeAndMoveModeEnum.ClipObjectLeft, ObjectResizeAndMoveModeEnum.ClipObjectRight, ObjectResizeAndMoveModeEnum.ClipObjectUp, ObjectResizeAndMoveModeEnum.ClipObjectDown
                                    ' The four clipping values are saved before the preview call
                                    ' and written back after the interface is redrawn. A mouse
                                    ' move therefore shows the clipped result without leaving the
                                    ' new clipping stored on the object. The local names pair X
                                    ' with top and bottom and Y with left and right, and each
                                    ' value is restored to the property it came from.
                                    Dim Tmp_VObjClipX1 As Double = Tmp_VObjRefPnt.BorderClipings.Cliping_BorderTopABS, Tmp_VObjClipX2 As Double = Tmp_VObjRefPnt.BorderClipings.Cliping_BorderBottomABS, Tmp_VObjClipY1 As Double = Tmp_VObjRefPnt.BorderClipings.Cliping_BorderLeftABS, Tmp_VObjClipY2 As Double = Tmp_VObjRefPnt.BorderClipings.Cliping_BorderRightABS
                                    ChangeObjectClippings_ByDelta(ActiveVObjIDX, Tmp_MouseMoveDeltaX, Tmp_MouseMoveDeltaY, OptionalMouseMoveOrTransformAction, False, False, True, Tmp_ActiveObjCurrentIsFlippedHor = True, Tmp_ActiveObjCurrentIsFlippedVer = True)
                                    ' HideObjectInterfaceDuringInteraction is cleared before the
                                    ' interface redraw that shows the clipped preview.
                                    HideObjectInterfaceDuringInteraction = False
                                    RefreshObjectInterface_WitoutRefreshImage(True)
                                    Tmp_VObjRefPnt.BorderClipings.Cliping_BorderTopABS = Tmp_VObjClipX1
                                    Tmp_VObjRefPnt.BorderClipings.Cliping_BorderBottomABS = Tmp_VObjClipX2
                                    Tmp_VObjRefPnt.BorderClipings.Cliping_BorderLeftABS = Tmp_VObjClipY1
                                    Tmp_VObjRefPnt.BorderClipings.Cliping_BorderRightABS = Tmp_VObjClipY2
                                Case ObjectResizeAndMoveModeEnum.EditStyle_Move
                                    ' Each style mode fills one slot of the same argument
                                    ' list, in this order: move X and Y, angle, scale XY,
                                    ' scale X, scale Y, gradient centre X and Y. Rotation passes the
                                    ' absolute cursor angle; the other modes pass offsets from
                                    ' the press point.
                                    TransformVObjStyle(Tmp_VObjRefPnt, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, Tmp_MouseMoveDeltaX, Tmp_MouseMoveDeltaY, 0, 0, 0, 0, 0, 0, True)
                                Case ObjectResizeAndMoveModeEnum.EditStyle_Rotate
                                    TransformVObjStyle(Tmp_VObjRefPnt, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, 0, 0, Tmp_CurrentViewAngle, 0, 0, 0, 0, 0, True)
                                Case ObjectResizeAndMoveModeEnum.EditStyle_ScaleXY
                                    TransformVObjStyle(Tmp_VObjRefPnt, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, 0, 0, 0, Tmp_MouseMoveDeltaX, 0, 0, 0, 0, True)
                                Case ObjectResizeAndMoveModeEnum.EditStyle_ScaleX
                                    TransformVObjStyle(Tmp_VObjRefPnt, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, 0, 0, 0, 0, Tmp_MouseMoveDeltaX, 0, 0, 0, True)
                                Case ObjectResizeAndMoveModeEnum.EditStyle_ScaleY
                                    TransformVObjStyle(Tmp_VObjRefPnt, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, 0, 0, 0, 0, 0, Tmp_MouseMoveDeltaY, 0, 0, True)
                                Case ObjectResizeAndMoveModeEnum.EditStyle_MoveGradCenterPoint
                                    TransformVObjStyle(Tmp_VObjRefPnt, MouseDown_Interact_StyleTransforMode, MouseDown_InteractFillStyle, 0, 0, 0, 0, 0, 0, Tmp_MouseMoveDeltaX, Tmp_MouseMoveDeltaY, True)
                                ' The To range takes every curve-point mode whose enum value lies
                                ' between the two bounds, so a mode placed inside that span is
                                ' handled here as well.
                                Case ObjectResizeAndMoveModeEnum.EditCurevPoint_MoveX1Y1 To ObjectResizeAndMoveModeEnum.EditCurevPoint_MoveLeftX2Y2Ter
                                    Dim Tmp_NewPointVVal As PointF
                                    ' The new point is the value held in OuseDown_CurPValue plus
                                    ' the offset since the press; a stored 50,60 with a delta of
                                    ' 5,-3 gives 55,57. Because the delta already covers the whole
                                    ' drag, adding it to the stored value rather than to the
                                    ' current one keeps it from compounding on each event.
                                    Tmp_NewPointVVal.X = OuseDown_CurPValue.X + Tmp_MouseMoveDeltaX
                                    Tmp_NewPointVVal.Y = OuseDown_CurPValue.Y + Tmp_MouseMoveDeltaY
                                    Tmp_VObjRefPnt.SetCurvePointRealValue(OuseDown_InteractCurvePointIDX, Tmp_NewPointVVal)
                                    ' The scratch adapter is copied from ViewAdapter again because
                                    ' the first Select already loaded it with the object's earlier
                                    ' geometry. The fresh copy then takes the object's updated
                                    ' centre and size.
                                    ViewAdapter.ClonViewAdapterTo(Tmp_CurActiveVObjOrGroupView)
                                    ' The displayed image is disposed before it is replaced, so
                                    ' each move does not leave an undisposed bitmap behind. It is
                                    ' rebuilt from a clone of PicImgV_Image_Buffer, which keeps
                                    ' the buffer untouched as the clean base for the next event.
                                    ' The same three steps recur in most blocks below.
                                    If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                                    PicImgV.Image = Nothing
                                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                                    Tmp_CurActiveVObjOrGroupView.RealX = Tmp_VObjRefPnt.xCenter
                                    Tmp_CurActiveVObjOrGroupView.RealY = Tmp_VObjRefPnt.yCenter
                                    Tmp_CurActiveVObjOrGroupView.RealWidth = Tmp_VObjRefPnt.Width
                                    Tmp_CurActiveVObjOrGroupView.RealHeight = Tmp_VObjRefPnt.Height
                                    Tmp_CurActiveVObjOrGroupView.ViewX = Tmp_CurActiveVObjOrGroupView.ViewX - ViewAdapter.ViewX
                                    Tmp_CurActiveVObjOrGroupView.ViewY = Tmp_CurActiveVObjOrGroupView.ViewY - ViewAdapter.ViewY
                                    ' The object draws its own semi-transparent preview straight
                                    ' into the new view image at its view centre, using the copy's
                                    ' Zoom. PicImgV.Refresh then shows the result.
                                    Tmp_VObjRefPnt.RenderObjectPreivewSemiTransToHDC(PicImgV.Image, Tmp_CurActiveVObjOrGroupView.ViewX, Tmp_CurActiveVObjOrGroupView.ViewY, Tmp_CurActiveVObjOrGroupView.Zoom, 200)
                                    PicImgV.Refresh()
                                Case ObjectResizeAndMoveModeEnum.Change_ShapeOutlineThickness, ObjectResizeAndMoveModeEnum.Change_CurveLineThickness
                                    ' Thickness follows the horizontal offset in the object's
                                    ' axes, reversed by the sign of the width. With a stored
                                    ' thickness of 6 and a delta of 4, an object of positive width
                                    ' gets 2 and a flipped one gets 10. Shapes change
                                    ' ShapeOutlineW and vectorial curves change LineW; other
                                    ' object types keep their values but are still redrawn.
                                    If Tmp_VObjRefPnt.ObjectType = SelectionObjectType.type_Shape Then Tmp_VObjRefPnt.ShapeOutlineW = (MouseDown_SCLineThickness - Tmp_MouseMoveDeltaX * (Tmp_VObjRefPnt.Width / Math.Abs(Tmp_VObjRefPnt.Width)))
                                    If Tmp_VObjRefPnt.ObjectType = SelectionObjectType.type_VectorialCurve Then Tmp_VObjRefPnt.LineW = (MouseDown_SCLineThickness - Tmp_MouseMoveDeltaX * (Tmp_VObjRefPnt.Width / Math.Abs(Tmp_VObjRefPnt.Width)))
                                    ViewAdapter.ClonViewAdapterTo(Tmp_CurActiveVObjOrGroupView)
                                    If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                                    PicImgV.Image = Nothing
                                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                                    Tmp_CurActiveVObjOrGroupView.RealX = Tmp_VObjRefPnt.xCenter
                                    Tmp_CurActiveVObjOrGroupView.RealY = Tmp_VObjRefPnt.yCenter
                                    Tmp_CurActiveVObjOrGroupView.RealWidth = Tmp_VObjRefPnt.Width
                                    Tmp_CurActiveVObjOrGroupView.RealHeight = Tmp_VObjRefPnt.Height
                                    Tmp_CurActiveVObjOrGroupView.ViewX = Tmp_CurActiveVObjOrGroupView.ViewX - ViewAdapter.ViewX
                                    Tmp_CurActiveVObjOrGroupView.ViewY = Tmp_CurActiveVObjOrGroupView.ViewY - ViewAdapter.ViewY
                                    Tmp_VObjRefPnt.RenderObjectPreivewSemiTransToHDC(PicImgV.Image, Tmp_CurActiveVObjOrGroupView.ViewX, Tmp_CurActiveVObjOrGroupView.ViewY, Tmp_CurActiveVObjOrGroupView.Zoom, 200)
                                    PicImgV.Refresh()
                            End Select
                        End If
                    End If
            End Select
        End If

        ' Rectangle selection preview, drawn only when no handle mode is active and the pointer
        ' differs from the press point on both axes. Because the axis tests are joined by And, a
        ' drag that stays on the press row or column leaves the previous preview in place.
        If CurrentMouseAction = MouseActionType.Action_StandardSelection And OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction And (MouseDown_RealX <> MouseRealX And MouseDown_RealY <> MouseRealY) Then
            If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
            PicImgV.Image = Nothing
            PicImgV.Image = PicImgV_Image_Buffer.Clone
            ' While the pointer is outside the view, each move event steps the scroll value by 10
            ' toward it. Dragging beyond an edge therefore scrolls once for every move event
            ' received there. The same nudging appears in the free and polygon selection blocks.
            If e.X < 0 Then
                HScroll_Value = HScroll_Value - 10
            ElseIf e.X > ViewAdapter.ViewWidth Then
                HScroll_Value = HScroll_Value + 10
            End If
            If e.Y < 0 Then
                VScroll_Value = VScroll_Value - 10
            ElseIf e.Y > ViewAdapter.ViewHeight Then
                VScroll_Value = VScroll_Value + 10
            End If
            ' Both corners are held inside the frame through LimitValue with bounds 0 and the
            ' frame width or height. Width and height stay signed, so a drag up or to the left
            ' gives negative values.
            Dim Tmp_VRX1 As Integer = LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx), Tmp_VRY1 As Integer = LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx), Tmp_VRX2 As Integer = LimitValue(MouseRealX, 0, ActiveFrameWidthPx), Tmp_VRY2 As Integer = LimitValue(MouseRealY, 0, ActiveFrameHeightPx)
            Dim Tmp_CurActiveVObjOrGroupView As ClsViewAdapter
            ViewAdapter.ClonViewAdapterTo(Tmp_CurActiveVObjOrGroupView)
            Tmp_CurActiveVObjOrGroupView.RealX = Tmp_VRX1
            Tmp_CurActiveVObjOrGroupView.RealY = Tmp_VRY1
            Tmp_CurActiveVObjOrGroupView.RealWidth = Tmp_VRX2 - Tmp_VRX1
            Tmp_CurActiveVObjOrGroupView.RealHeight = Tmp_VRY2 - Tmp_VRY1
            ' For geometric selection shapes 1 and 3, both sides are replaced by 0.707 times the
            ' drag diagonal, each keeping its own sign, so the two sides come out equal in length.
            If Tool_StandardSelection_Propetries.SelectionShapeLib = MdlPaths.pathType.Geometric And (Tool_StandardSelection_Propetries.SelectionShapeID = 1 Or Tool_StandardSelection_Propetries.SelectionShapeID = 3) Then
                ' Example: a 60 by 80 drag has a diagonal of 100. 0.707 times that is 70.7, which
                ' the Long stores as 71, and both sides become 71, or -71 on an axis where the
                ' drag went negative.
                Dim Tmp_ShapeModSize As Long = 0.707 * Math.Sqrt(Tmp_CurActiveVObjOrGroupView.RealWidth ^ 2 + Tmp_CurActiveVObjOrGroupView.RealHeight ^ 2)
                ' A zero side divides zero by zero. Any exception from that is discarded; if it
                ' comes from the width assignment, the height assignment is skipped, and any side
                ' not yet assigned keeps its drag value.
                Try
                    Tmp_CurActiveVObjOrGroupView.RealWidth = ((Tmp_ShapeModSize) * Math.Abs(Tmp_CurActiveVObjOrGroupView.RealWidth)) / Tmp_CurActiveVObjOrGroupView.RealWidth
                    Tmp_CurActiveVObjOrGroupView.RealHeight = ((Tmp_ShapeModSize) * Math.Abs(Tmp_CurActiveVObjOrGroupView.RealHeight)) / Tmp_CurActiveVObjOrGroupView.RealHeight
                Catch ex As Exception

                End Try
            End If
            Tmp_CurActiveVObjOrGroupView.ViewX = Tmp_CurActiveVObjOrGroupView.ViewX - ViewAdapter.ViewX
            Tmp_CurActiveVObjOrGroupView.ViewY = Tmp_CurActiveVObjOrGroupView.ViewY - ViewAdapter.ViewY
            ' The preview object is placed in view pixels, so it is rendered with zoom 100 at its
            ' own centre rather than through the adapter's zoom.
            SelPriviewObj.Width = Tmp_CurActiveVObjOrGroupView.ViewWidth
            SelPriviewObj.Height = Tmp_CurActiveVObjOrGroupView.ViewHeight
            SelPriviewObj.x1 = Tmp_CurActiveVObjOrGroupView.ViewX
            SelPriviewObj.y1 = Tmp_CurActiveVObjOrGroupView.ViewY
            SelPriviewObj.RenderObjectPreivewSemiTransToHDC(PicImgV.Image, SelPriviewObj.xCenter, SelPriviewObj.yCenter, 100, 200)
            PicImgV.Refresh()
            RefreshActiveObjectText(SelPriviewObj, "Selected Area", True)
        End If

        ' Freehand selection adds a point on every move whose control position changed on either
        ' axis (Or). The rectangle selection above needs both axes to change.
        If CurrentMouseAction = MouseActionType.Action_FreeAreaSelection And OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction And (Last_MouseMove_ViewX <> e.X Or Last_MouseMove_ViewY <> e.Y) Then
            If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
            PicImgV.Image = Nothing
            PicImgV.Image = PicImgV_Image_Buffer.Clone
            Dim Tmp_CurActiveVObjOrGroupView As New ClsViewAdapter
            ViewAdapter.ClonViewAdapterTo(Tmp_CurActiveVObjOrGroupView)
            ' In magic-detect mode the pointer position is not stored directly. MagicDetect is
            ' given the control coordinates, and the values it leaves in the arrays become the
            ' path point.
            If Tool_CustomAreaSelection_Propetries.SelectionMagicDetectMode = True Then
                Dim MagicDetector As New ClassBitmapFunctions1
                Dim X_ptrs(0) As Integer, Y_ptrs(0) As Integer
                X_ptrs(0) = e.X : Y_ptrs(0) = e.Y
                ' The two one-element arrays are pinned so their addresses stay fixed while
                ' MagicDetect works through them. The handles are freed in Finally even when the
                ' call throws, because an allocated pinned handle keeps its array pinned.
                Dim X_hnd As GCHandle = GCHandle.Alloc(X_ptrs, GCHandleType.Pinned), Y_hnd As GCHandle = GCHandle.Alloc(Y_ptrs, GCHandleType.Pinned)
                Try
                    MagicDetector.MagicDetect(PicImgV.Image, X_hnd.AddrOfPinnedObject(), Y_hnd.AddrOfPinnedObject(), Tool_CustomAreaSelection_Propetries.SelectionMagicDetectWinSize, Tool_CustomAreaSelection_Propetries.SelectionMagicDetectMinTH)
                Finally
                    X_hnd.Free() : Y_hnd.Free()
                End Try
                ' The detected control pixel is shifted back by the live adapter's offset. The
                ' copy's Real fields are then read as the image-space point to append.
                Tmp_CurActiveVObjOrGroupView.ViewX = X_ptrs(0) : Tmp_CurActiveVObjOrGroupView.ViewY = Y_ptrs(0)

                Tmp_CurActiveVObjOrGroupView.ViewX = Tmp_CurActiveVObjOrGroupView.ViewX + ViewAdapter.ViewX
                Tmp_CurActiveVObjOrGroupView.ViewY = Tmp_CurActiveVObjOrGroupView.ViewY + ViewAdapter.ViewY
                ' SelectionPathPoints is a flat "x,y,x,y," string with a comma after every pair,
                ' including the last one; the parsing loops in this method rely on that trailing
                ' comma.
                Tool_CustomAreaSelection_Propetries.SelectionPathPoints = Tool_CustomAreaSelection_Propetries.SelectionPathPoints & Tmp_CurActiveVObjOrGroupView.RealX & "," & Tmp_CurActiveVObjOrGroupView.RealY & ","
            Else
                Tool_CustomAreaSelection_Propetries.SelectionPathPoints = Tool_CustomAreaSelection_Propetries.SelectionPathPoints & MouseRealX & "," & MouseRealY & ","
            End If

            ' The outline is drawn only once the counter is above 1. This block increases that
            ' counter on every pass, so the first passes only append points.
            If CustomSelectedAreaTEMPViewPath_PointsCount > 1 Then
                If e.X < 0 Then
                    HScroll_Value = HScroll_Value - 10
                ElseIf e.X > ViewAdapter.ViewWidth Then
                    HScroll_Value = HScroll_Value + 10
                End If
                If e.Y < 0 Then
                    VScroll_Value = VScroll_Value - 10
                ElseIf e.Y > ViewAdapter.ViewHeight Then
                    VScroll_Value = VScroll_Value + 10
                End If
                ' Splitting on the trailing comma leaves one empty element at the end, which the
                ' loop bound of UBound - 1 with Step 2 skips. For example, "10,20,30,40," gives
                ' five elements with UBound 4, and the pairs start at 0 and 2.
                Dim BufferCetPath() As String = Split(Tool_CustomAreaSelection_Propetries.SelectionPathPoints, ",")
                Dim CreatedPointsCNT As Integer = 0
                For i = 0 To UBound(BufferCetPath) - 1 Step 2
                    ' Each stored image point is converted to control pixels through the scratch
                    ' adapter and collected for DrawLines.
                    Tmp_CurActiveVObjOrGroupView.RealX = CLng(BufferCetPath(i))
                    Tmp_CurActiveVObjOrGroupView.RealY = CLng(BufferCetPath(i + 1))
                    Tmp_CurActiveVObjOrGroupView.ViewX = Tmp_CurActiveVObjOrGroupView.ViewX - ViewAdapter.ViewX
                    Tmp_CurActiveVObjOrGroupView.ViewY = Tmp_CurActiveVObjOrGroupView.ViewY - ViewAdapter.ViewY
                    ReDim Preserve CustomSelectedAreaPoints(CreatedPointsCNT)
                    CustomSelectedAreaPoints(CreatedPointsCNT).X = Tmp_CurActiveVObjOrGroupView.ViewX
                    CustomSelectedAreaPoints(CreatedPointsCNT).Y = Tmp_CurActiveVObjOrGroupView.ViewY
                    CreatedPointsCNT = CreatedPointsCNT + 1
                Next
                Dim g As Graphics = Graphics.FromImage(PicImgV.Image)
                ' The magic-detect outline is drawn antialiased with a 1.5 px pen and the plain
                ' outline with a 1 px pen, both in the same translucent blue.
                If Tool_CustomAreaSelection_Propetries.SelectionMagicDetectMode = True Then
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    g.DrawLines(New Pen(Color.FromArgb(200, 64, 128, 255), 1.5), CustomSelectedAreaPoints)
                Else
                    g.DrawLines(New Pen(Color.FromArgb(200, 64, 128, 255), 1), CustomSelectedAreaPoints)
                End If
                PicImgV.Refresh()
            End If
            ' The counter is increased after the draw check, so the check sees the count from
            ' before this pass.
            CustomSelectedAreaTEMPViewPath_PointsCount = CustomSelectedAreaTEMPViewPath_PointsCount + 1
            Tmp_CurActiveVObjOrGroupView = Nothing
        End If

        ' Polygon selection preview while the polygon is open and no handle mode is active. The
        ' stored path is drawn together with a rubber-band segment from its last point to the
        ' pointer; in magic mode that segment is passed through MagicDetect.
        If InPolygonSelection And OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction Then
            ' SetCapture keeps mouse messages coming to PicImgV while the pointer is outside it.
            ' The handle is converted to Int64 in a 64-bit process because IntPtr.ToInt32 throws
            ' OverflowException when the value does not fit in 32 bits.
            If Environment.Is64BitProcess Then
                SetCapture(PicImgV.Handle.ToInt64)
            Else
                SetCapture(PicImgV.Handle.ToInt32)
            End If
            ' Unlike most blocks, this one skips the restore when no buffer exists and keeps
            ' whatever image is already shown.
            If PicImgV_Image_Buffer IsNot Nothing Then
                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
            End If
            Dim Tmp_CurActiveVObjOrGroupView As New ClsViewAdapter
            ViewAdapter.ClonViewAdapterTo(Tmp_CurActiveVObjOrGroupView)
            If e.X < 0 Then
                HScroll_Value = HScroll_Value - 10
            ElseIf e.X > ViewAdapter.ViewWidth Then
                HScroll_Value = HScroll_Value + 10
            End If
            If e.Y < 0 Then
                VScroll_Value = VScroll_Value - 10
            ElseIf e.Y > ViewAdapter.ViewHeight Then
                VScroll_Value = VScroll_Value + 10
            End If
            ' The detected segment is rebuilt from scratch on every move. It only feeds the
            ' preview and is not appended to SelectionPathPoints in this handler.
            TmpMagicDetectPoints = ""
            ' The segment starts at MouseUp_RealX/Y unless the path already holds a pair, in which
            ' case its last pair is used instead.
            Dim MagicDetectEndRealX As Long = MouseUp_RealX, MagicDetectEndRealY As Long = MouseUp_RealY
            If Tool_CustomAreaSelection_Propetries.SelectionMagicDetectMode Then
                Dim Tmp_Points() As String = Split(Tool_CustomAreaSelection_Propetries.SelectionPathPoints, ",")
                ' At least one pair is needed. "10,20," splits into three elements with UBound 2,
                ' and the last pair sits at indexes UBound - 2 and UBound - 1; for "10,20,30,40,"
                ' that pair is 30,40. A parse failure is discarded and the MouseUp values remain.
                If UBound(Tmp_Points) >= 2 Then
                    Try
                        MagicDetectEndRealX = CLng(Tmp_Points(UBound(Tmp_Points) - 2)) : MagicDetectEndRealY = CLng(Tmp_Points(UBound(Tmp_Points) - 1))
                    Catch ex As Exception

                    End Try
                End If
                Dim TmpYorgLayerCtlProp As New ClsViewAdapter
                ViewAdapter.ClonViewAdapterTo(TmpYorgLayerCtlProp)

                Dim MagicDetector As New ClassBitmapFunctions1
                Dim X_ptrs(0) As Integer, Y_ptrs(0) As Integer
                ' The number of scan positions is the image-space distance from the segment start
                ' to the pointer, rounded to Integer. A distance of 1 or less skips scanning
                ' entirely.
                Dim DetectionValuesCount As Integer = Math.Sqrt((MouseRealX - MagicDetectEndRealX) ^ 2 + (MouseRealY - MagicDetectEndRealY) ^ 2), DetectionTmpValuesCount As Integer = DetectionValuesCount
                If DetectionValuesCount > 1 Then
                    ' The steps are per unit of that distance. From 100,100 to 130,140 the
                    ' distance is 50 and the steps are 0.6 and 0.8; outside dynamic mode, i = 10
                    ' samples 106,108 and i = 50 reaches the pointer.
                    Dim Dx_Step As Double = (MouseRealX - MagicDetectEndRealX) / DetectionValuesCount, Dy_Step As Double = (MouseRealY - MagicDetectEndRealY) / DetectionValuesCount
                    Dim Dx_PenMagicStep As Double = 5, SelectionMagicDetectScanSetpsCurPos As Long, SelectionMagicDetectScanSetpsTmpPos As Long
                    Dim ptrTmpOptionalRealX As Integer, ptrTmpOptionalRealY As Integer
                    ' i advances by SelectionMagicDetectScanSetps, so with a value of 5 and a
                    ' distance of 50 the samples fall at i = 0, 5 and so on up to 50, eleven in
                    ' all.
                    For i = 0 To DetectionValuesCount Step Tool_CustomAreaSelection_Propetries.SelectionMagicDetectScanSetps
                        ' In dynamic polygon mode, each sample after the first lies 5 units
                        ' (Dx_PenMagicStep) along the current direction from the point saved at
                        ' the previous redirect, instead of i steps from the start.
                        If Tool_CustomAreaSelection_Propetries.SelectionMagicDetectDynamicPolygonMode And i > 0 Then
                            SelectionMagicDetectScanSetpsCurPos = CLng(ptrTmpOptionalRealX + Dx_Step * Dx_PenMagicStep) : SelectionMagicDetectScanSetpsTmpPos = CLng(ptrTmpOptionalRealY + Dy_Step * Dx_PenMagicStep)
                        Else
                            SelectionMagicDetectScanSetpsCurPos = CLng(MagicDetectEndRealX + Dx_Step * i) : SelectionMagicDetectScanSetpsTmpPos = CLng(MagicDetectEndRealY + Dy_Step * i)
                        End If
                        TmpYorgLayerCtlProp.RealX = SelectionMagicDetectScanSetpsCurPos : TmpYorgLayerCtlProp.RealY = SelectionMagicDetectScanSetpsTmpPos

                        ' Sample positions are converted to control pixels because MagicDetect is
                        ' given the displayed image PicImgV.Image.
                        TmpYorgLayerCtlProp.ViewX = TmpYorgLayerCtlProp.ViewX - ViewAdapter.ViewX
                        TmpYorgLayerCtlProp.ViewY = TmpYorgLayerCtlProp.ViewY - ViewAdapter.ViewY


                        X_ptrs(0) = TmpYorgLayerCtlProp.ViewX : Y_ptrs(0) = TmpYorgLayerCtlProp.ViewY

                        ' Samples outside the control are skipped, so only visible pixels reach
                        ' MagicDetect and off-screen stretches of the segment add no points.
                        If X_ptrs(0) >= 0 And Y_ptrs(0) >= 0 And X_ptrs(0) < PicImgV.Width And Y_ptrs(0) < PicImgV.Height Then
                            Dim X_hnd As GCHandle = GCHandle.Alloc(X_ptrs, GCHandleType.Pinned), Y_hnd As GCHandle = GCHandle.Alloc(Y_ptrs, GCHandleType.Pinned)
                            Dim X_ptr As IntPtr = X_hnd.AddrOfPinnedObject()
                            Dim Y_ptr As IntPtr = Y_hnd.AddrOfPinnedObject()
                            Try
                                MagicDetector.MagicDetect(PicImgV.Image, X_ptr, Y_ptr, Tool_CustomAreaSelection_Propetries.SelectionMagicDetectWinSize, Tool_CustomAreaSelection_Propetries.SelectionMagicDetectMinTH)
                            Finally
                                X_hnd.Free() : Y_hnd.Free()
                            End Try
                            If X_ptr <> X_ptrs(0) Or Y_ptr <> Y_ptrs(0) Then
                                ' The adjusted control pixel is offset back by the live adapter's
                                ' view position. The resulting image-space pair is appended to
                                ' TmpMagicDetectPoints in the same "x,y," form as the path.
                                TmpYorgLayerCtlProp.ViewX = X_ptrs(0) : TmpYorgLayerCtlProp.ViewY = Y_ptrs(0)
                                TmpYorgLayerCtlProp.ViewX = TmpYorgLayerCtlProp.ViewX + ViewAdapter.ViewX
                                TmpYorgLayerCtlProp.ViewY = TmpYorgLayerCtlProp.ViewY + ViewAdapter.ViewY

                                TmpMagicDetectPoints = TmpMagicDetectPoints & TmpYorgLayerCtlProp.RealX & "," & TmpYorgLayerCtlProp.RealY & ","
                            End If
                        End If
                        ' Redirection applies while i is more than 10 units (twice
                        ' Dx_PenMagicStep) short of the distance, or at every sample when the
                        ' distance itself is under 10. With a distance of 30 it applies for i
                        ' below 20 and then stops, so the last stretch keeps its direction.
                        If Tool_CustomAreaSelection_Propetries.SelectionMagicDetectDynamicPolygonMode And (i < (DetectionValuesCount - (Dx_PenMagicStep * 2)) Or DetectionValuesCount < (Dx_PenMagicStep * 2)) Then
                            'Double Point
                            DetectionTmpValuesCount = Math.Sqrt((MouseRealX - TmpYorgLayerCtlProp.RealX) ^ 2 + (MouseRealY - TmpYorgLayerCtlProp.RealY) ^ 2)
                            ' The direction is recomputed from the latest sample toward the
                            ' pointer and scaled to one unit of distance. A zero distance leaves
                            ' the previous start and steps in place, so no division by zero
                            ' occurs.
                            If DetectionTmpValuesCount > 0 Then ptrTmpOptionalRealX = TmpYorgLayerCtlProp.RealX : ptrTmpOptionalRealY = TmpYorgLayerCtlProp.RealY : Dx_Step = (MouseRealX - TmpYorgLayerCtlProp.RealX) / DetectionTmpValuesCount : Dy_Step = (MouseRealY - TmpYorgLayerCtlProp.RealY) / DetectionTmpValuesCount
                        End If
                    Next i
                End If
                TmpYorgLayerCtlProp = Nothing
                MagicDetector = Nothing
                ' With a smoothing factor of 3 or more, the detected points are parsed into PointF
                ' values, smoothed in place, and written back rounded with CInt.
                If Tool_CustomAreaSelection_Propetries.SelectionMagicDetectSmoothFactor >= 3 Then
                    Dim X_ptr_Smoth() As PointF
                    Dim MagicSmothPoints() As String = Split(TmpMagicDetectPoints, ",")
                    ' More than two elements means at least one pair plus the trailing empty
                    ' element.
                    If MagicSmothPoints.Length > 2 Then
                        Dim TempSmoothPtrVar As Integer = 0
                        For i = 0 To UBound(MagicSmothPoints) - 1 Step 2
                            ReDim Preserve X_ptr_Smoth(TempSmoothPtrVar)
                            X_ptr_Smoth(TempSmoothPtrVar).X = CSng(MagicSmothPoints(i))
                            X_ptr_Smoth(TempSmoothPtrVar).Y = CSng(MagicSmothPoints(i + 1))
                            TempSmoothPtrVar = TempSmoothPtrVar + 1
                        Next i
                        ' Smoothing needs more points than the factor. With a factor of 5 the
                        ' array must reach UBound 6, which is seven points; shorter runs are
                        ' written back without smoothing.
                        If UBound(X_ptr_Smoth) > Tool_CustomAreaSelection_Propetries.SelectionMagicDetectSmoothFactor Then
                            Call Smooth2DVectorArray_NoneCircular(X_ptr_Smoth, Tool_CustomAreaSelection_Propetries.SelectionMagicDetectSmoothFactor)
                        End If
                        TmpMagicDetectPoints = ""
                        For i = 0 To UBound(X_ptr_Smoth)
                            TmpMagicDetectPoints = TmpMagicDetectPoints & CInt(X_ptr_Smoth(i).X) & "," & CInt(X_ptr_Smoth(i).Y) & ","
                        Next i
                    End If
                End If
            End If
            ' The preview polyline is built from the stored path, then the detected segment, then
            ' the pointer itself, all joined into one string with the usual trailing comma. The
            ' last drawn point therefore always equals the pointer.
            Dim Tmp_Points2() As String = Split(Tool_CustomAreaSelection_Propetries.SelectionPathPoints & TmpMagicDetectPoints & MouseRealX & "," & MouseRealY & ",", ",")
            Dim CreatedPointsCNT As Integer = 0
            For i = 0 To UBound(Tmp_Points2) - 1 Step 2
                Tmp_CurActiveVObjOrGroupView.RealX = CLng(Tmp_Points2(i))
                Tmp_CurActiveVObjOrGroupView.RealY = CLng(Tmp_Points2(i + 1))
                Tmp_CurActiveVObjOrGroupView.ViewX = Tmp_CurActiveVObjOrGroupView.ViewX - ViewAdapter.ViewX
                Tmp_CurActiveVObjOrGroupView.ViewY = Tmp_CurActiveVObjOrGroupView.ViewY - ViewAdapter.ViewY
                ReDim Preserve Tmp_SelectedAreaPoints(CreatedPointsCNT)
                Tmp_SelectedAreaPoints(CreatedPointsCNT).X = Tmp_CurActiveVObjOrGroupView.ViewX
                Tmp_SelectedAreaPoints(CreatedPointsCNT).Y = Tmp_CurActiveVObjOrGroupView.ViewY
                CreatedPointsCNT = CreatedPointsCNT + 1
            Next
            ' DrawLines needs at least two points. A path with no stored pairs and no detected
            ' points yields only the pointer, and nothing is drawn.
            If Tmp_SelectedAreaPoints.Length > 1 Then
                Dim g As Graphics = Graphics.FromImage(PicImgV.Image)
                If Tool_CustomAreaSelection_Propetries.SelectionMagicDetectMode Then
                    g.SmoothingMode = SmoothingMode.AntiAlias
                    g.DrawLines(New Pen(Color.FromArgb(200, 64, 128, 255), 2), Tmp_SelectedAreaPoints)

                    ' Red markers go on the segment's two ends: the pointer's end of the polyline,
                    ' and the start taken from the path or from the MouseUp values.
                    Dim Tmp_EndViewX_ForMagicDetect As Integer = Tmp_SelectedAreaPoints(UBound(Tmp_SelectedAreaPoints)).X, Tmp_EndViewY_ForMagicDetect As Integer = Tmp_SelectedAreaPoints(UBound(Tmp_SelectedAreaPoints)).Y
                    Tmp_CurActiveVObjOrGroupView.RealX = MagicDetectEndRealX : Tmp_CurActiveVObjOrGroupView.RealY = MagicDetectEndRealY
                    Tmp_CurActiveVObjOrGroupView.ViewX = Tmp_CurActiveVObjOrGroupView.ViewX - ViewAdapter.ViewX
                    Tmp_CurActiveVObjOrGroupView.ViewY = Tmp_CurActiveVObjOrGroupView.ViewY - ViewAdapter.ViewY
                    Dim Tmp_StartViewX_ForMagicDetect As Integer = Tmp_CurActiveVObjOrGroupView.ViewX, Tmp_StartViewY_ForMagicDetect As Integer = Tmp_CurActiveVObjOrGroupView.ViewY
                    g.FillEllipse(Brushes.Red, Tmp_EndViewX_ForMagicDetect - 2, Tmp_EndViewY_ForMagicDetect - 2, 4, 4)
                    g.FillEllipse(Brushes.Red, Tmp_StartViewX_ForMagicDetect - 2, Tmp_StartViewY_ForMagicDetect - 2, 4, 4)

                    ' Each entry of TmpPrevPoligonPoints is a separate "x,y," string. The last
                    ' pair of each gets a darker red dot, found with the same last-pair indexing
                    ' as above.
                    If TmpPrevPoligonPointsCounter > 0 Then
                        For i = 0 To (TmpPrevPoligonPointsCounter - 1)
                            Dim Tmp_PPointsPoints() As String = Split(TmpPrevPoligonPoints(i), ",")
                            If UBound(Tmp_PPointsPoints) >= 2 Then
                                Tmp_CurActiveVObjOrGroupView.RealX = CLng(Tmp_PPointsPoints(UBound(Tmp_PPointsPoints) - 2)) : Tmp_CurActiveVObjOrGroupView.RealY = CLng(Tmp_PPointsPoints(UBound(Tmp_PPointsPoints) - 1))
                                Tmp_CurActiveVObjOrGroupView.ViewX = Tmp_CurActiveVObjOrGroupView.ViewX - ViewAdapter.ViewX
                                Tmp_CurActiveVObjOrGroupView.ViewY = Tmp_CurActiveVObjOrGroupView.ViewY - ViewAdapter.ViewY
                                Dim Tmp_Eingpo_X_ForMagicDetect As Integer = Tmp_CurActiveVObjOrGroupView.ViewX, Tmp_Eingpo_Y_ForMagicDetect As Integer = Tmp_CurActiveVObjOrGroupView.ViewY
                                g.FillEllipse(New SolidBrush(Color.FromArgb(255, 192, 0, 0)), Tmp_Eingpo_X_ForMagicDetect - 2, Tmp_Eingpo_Y_ForMagicDetect - 2, 4, 4)
                            End If
                        Next
                    End If
                Else
                    g.DrawLines(New Pen(Color.FromArgb(200, 64, 128, 255), 1), Tmp_SelectedAreaPoints)
                End If
                PicImgV.Refresh()
            End If
        End If

        ' Selection brush: each move stamps the brush into SelMaskBrushBuffer and redraws the view
        ' tinted through that buffer. Nothing happens unless the pointer's view position differs
        ' from the last event's.
        If ActiveEditingTool = EditingToolType.ToolBrushAreaSelection And OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction And CurrentMouseAction = MouseActionType.Action_BrushAreaSelection Then
            If (Last_MouseMove_ViewX <> Mouse_ViewX Or Last_MouseMove_ViewY <> Mouse_ViewY) Then
                ' Green is the default tint; the two contour modes below switch it to blue or
                ' magenta.
                Dim BrushTintColor As Color = Color.FromArgb(255, 0, 255, 0)
                Dim MagicDetector As New ClassBitmapFunctions1
                If Tool_SelectionBrush_Propetries.BrushMagicMode = True Then
                    Dim MagicLocationPoint As Point
                    ' All three work bitmaps share the brush buffer's size and pixel format. TMP_2
                    ' and TMP_3 are cloned from TMP_1 before anything is rendered into it.
                    Dim TmpBrushBMP_BufferPic_TMP_1 As New Bitmap(VObjSelectionBrushBuffer.hDC_PicBfr.Width, VObjSelectionBrushBuffer.hDC_PicBfr.Height, VObjSelectionBrushBuffer.hDC_PicBfr.PixelFormat)
                    Dim TmpBrushBMP_BufferPic_TMP_2 As Bitmap = TmpBrushBMP_BufferPic_TMP_1.Clone, TmpBrushBMP_BufferMsk_TMP_3 As Bitmap = TmpBrushBMP_BufferPic_TMP_1.Clone
                    ' The image under the brush, centred on the pointer, is rendered into TMP_1.
                    ' The call with the extra True argument fills TMP_3 from the same area.
                    PPPImgActiveFrame.RenderImageIntoBitmap(TmpBrushBMP_BufferPic_TMP_1, MouseRealX - VObjSelectionBrushBuffer.hDC_PicBfr.Width / 2, MouseRealY - VObjSelectionBrushBuffer.hDC_PicBfr.Height / 2, VObjSelectionBrushBuffer.hDC_PicBfr.Width, VObjSelectionBrushBuffer.hDC_PicBfr.Height, 1, True)
                    PPPImgActiveFrame.RenderImageIntoBitmap(TmpBrushBMP_BufferMsk_TMP_3, MouseRealX - VObjSelectionBrushBuffer.hDC_PicBfr.Width / 2, MouseRealY - VObjSelectionBrushBuffer.hDC_PicBfr.Height / 2, VObjSelectionBrushBuffer.hDC_PicBfr.Width, VObjSelectionBrushBuffer.hDC_PicBfr.Height, 1, True, True)
                    ' The blur radius and the contrast value both come from a tenth of the
                    ' tolerance, converted to Integer. A tolerance of 40 gives 4 for both; 10
                    ' gives a contrast value of 1 and no blur, since blurring needs a tolerance of
                    ' at least 15. The radius never goes below 3 and the contrast value never
                    ' above 64.
                    Dim TmpRadius_Blur_02 As Integer = Tool_SelectionBrush_Propetries.BrushMagicTolerance / 10
                    If TmpRadius_Blur_02 < 3 Then TmpRadius_Blur_02 = 3
                    If Tool_SelectionBrush_Propetries.BrushMagicTolerance >= 15 Then Call BlurNormalFast(TmpBrushBMP_BufferPic_TMP_1, TmpRadius_Blur_02)
                    Dim TmpIEvolution_MagicBrush_ThresHold As Integer = Tool_SelectionBrush_Propetries.BrushMagicTolerance / 10
                    If TmpIEvolution_MagicBrush_ThresHold > 64 Then TmpIEvolution_MagicBrush_ThresHold = 64
                    ApplyBrightnessContrast(TmpBrushBMP_BufferPic_TMP_1, 0, TmpIEvolution_MagicBrush_ThresHold)
                    ' The pixel at the brush centre, after blur and contrast, is the reference
                    ' colour passed to the wand.
                    Dim BkColor_PntC As Color = TmpBrushBMP_BufferPic_TMP_1.GetPixel(VObjSelectionBrushBuffer.hDC_PicBfr.Width / 2, VObjSelectionBrushBuffer.hDC_PicBfr.Height / 2)

                    ' TMP_2 receives the wand result seeded at the brush centre, using the
                    ' tolerance and the reference colour's three channels.
                    MagicDetector.MagicWandSelectBrightnessLMask_RelativeTol_RGB(TmpBrushBMP_BufferPic_TMP_2, TmpBrushBMP_BufferPic_TMP_1, TmpBrushBMP_BufferMsk_TMP_3, VObjSelectionBrushBuffer.hDC_PicBfr.Width / 2, VObjSelectionBrushBuffer.hDC_PicBfr.Height / 2, Tool_SelectionBrush_Propetries.BrushMagicTolerance, BkColor_PntC.R, BkColor_PntC.G, BkColor_PntC.B)

                    ' ApplyIEvMagicWand returns a bitmap and sets MagicLocationPoint through its
                    ' argument. BitBltHighValue merges that bitmap into TMP_2 at that point, and
                    ' the bitmap is then disposed.
                    Dim Tmp_IEvMagicWand_Bmp1 As Bitmap = ApplyIEvMagicWand(VObjSelectionBrushBuffer.hDC_PicBfr.Width / 2, VObjSelectionBrushBuffer.hDC_PicBfr.Height / 2, TmpBrushBMP_BufferPic_TMP_1, MagicLocationPoint, CLng(Tool_SelectionBrush_Propetries.BrushMagicTolerance / 3), True)

                    MagicDetector.BitBltHighValue(TmpBrushBMP_BufferPic_TMP_2, Tmp_IEvMagicWand_Bmp1, MagicLocationPoint.X, MagicLocationPoint.Y, Tmp_IEvMagicWand_Bmp1.Width, Tmp_IEvMagicWand_Bmp1.Height)
                    Tmp_IEvMagicWand_Bmp1.Dispose() : Tmp_IEvMagicWand_Bmp1 = Nothing

                    ' For the three contour modes, TMP_2 is redone in four steps. A copy of it
                    ' gets a black one-pixel frame, TMP_2 is cleared, a pass seeded at corner 0,0
                    ' of the framed copy refills it, and the result is inverted.
                    If Tool_SelectionBrush_Propetries.BrushMagicType = MagicBrushType.SelectObjectViaCountor_FromInside Or Tool_SelectionBrush_Propetries.BrushMagicType = MagicBrushType.SelectObjectViaCountor_FromOutside Or Tool_SelectionBrush_Propetries.BrushMagicType = MagicBrushType.DirectAreaSelect Then
                        Dim TmpMagicDetect_TmpPic As Bitmap = TmpBrushBMP_BufferPic_TMP_2.Clone
                        Dim Tmp_TMP_g1 As Graphics = Graphics.FromImage(TmpMagicDetect_TmpPic)
                        Tmp_TMP_g1.DrawRectangle(Pens.Black, 0, 0, TmpMagicDetect_TmpPic.Width - 1, TmpMagicDetect_TmpPic.Height - 1)
                        MagicDetector.ClearBitmap(TmpBrushBMP_BufferPic_TMP_2)

                        MagicDetector.MagicWandSelectBrightnessLMask(TmpBrushBMP_BufferPic_TMP_2, TmpMagicDetect_TmpPic, TmpBrushBMP_BufferMsk_TMP_3, 0, 0)
                        TmpMagicDetect_TmpPic.Dispose() : TmpMagicDetect_TmpPic = Nothing

                        MagicDetector.NegativeBitmap(TmpBrushBMP_BufferPic_TMP_2)
                    End If


                    ' With a maximum-filter size above 0, the filter runs over TMP_2 and TMP_3.
                    ' Otherwise TMP_3 is disposed and replaced by a copy of TMP_2.
                    If Tool_SelectionBrush_Propetries.MaxFilterWiHe > 0 Then
                        MagicDetector.AppalyMaximunFilter(TmpBrushBMP_BufferPic_TMP_2, TmpBrushBMP_BufferMsk_TMP_3, Tool_SelectionBrush_Propetries.MaxFilterWiHe, Tool_SelectionBrush_Propetries.MaxFilterWiHe)
                    Else
                        TmpBrushBMP_BufferMsk_TMP_3.Dispose()
                        TmpBrushBMP_BufferMsk_TMP_3 = TmpBrushBMP_BufferPic_TMP_2.Clone
                    End If

                    ' The selection mask is combined with the brush mask hDC_PicMsk before
                    ' stamping.
                    BitBltBlueChLowValueFast(TmpBrushBMP_BufferMsk_TMP_3, VObjSelectionBrushBuffer.hDC_PicMsk)
                    ' The stamp lands at the brush's top-left corner relative to the view's image
                    ' origin. With a 40 px brush at MouseRealX 300 and ViewAdapter.RealX 100, x is
                    ' 300 - 20 - 100 = 180.
                    MagicDetector.PosAlphaMaskBlt24_WithZoom(SelMaskBrushBuffer, SelMaskBrushBuffer, VObjSelectionBrushBuffer.hDC_PicBfr, TmpBrushBMP_BufferMsk_TMP_3, MouseRealX - (VObjSelectionBrushBuffer.hDC_PicBfr.Width / 2) - ViewAdapter.RealX, MouseRealY - (VObjSelectionBrushBuffer.hDC_PicBfr.Height / 2) - ViewAdapter.RealY, VObjSelectionBrushBuffer.hDC_PicBfr.Width, VObjSelectionBrushBuffer.hDC_PicBfr.Height, 0, 0, 0, 0)
                    TmpBrushBMP_BufferPic_TMP_1.Dispose() : TmpBrushBMP_BufferPic_TMP_2.Dispose() : TmpBrushBMP_BufferMsk_TMP_3.Dispose()

                    Select Case Tool_SelectionBrush_Propetries.BrushMagicType
                        Case MagicBrushType.SelectObjectViaCountor_FromOutside
                            BrushTintColor = Color.FromArgb(255, 0, 0, 255)
                        Case MagicBrushType.SelectObjectViaCountor_FromInside
                            BrushTintColor = Color.FromArgb(255, 255, 0, 255)
                    End Select
                Else
                    ' Without magic mode, the plain brush picture and mask are stamped at the same
                    ' position.
                    MagicDetector.PosAlphaMaskBlt24_WithZoom(SelMaskBrushBuffer, SelMaskBrushBuffer, VObjSelectionBrushBuffer.hDC_PicBfr, VObjSelectionBrushBuffer.hDC_PicMsk, MouseRealX - (VObjSelectionBrushBuffer.hDC_PicBfr.Width / 2) - ViewAdapter.RealX, MouseRealY - (VObjSelectionBrushBuffer.hDC_PicBfr.Height / 2) - ViewAdapter.RealY, VObjSelectionBrushBuffer.hDC_PicBfr.Width, VObjSelectionBrushBuffer.hDC_PicBfr.Height, 0, 0, 0, 0)
                End If

                ' SelMaskBrushBuffer is stretched to the view size with nearest-neighbour
                ' sampling, which keeps hard pixel edges at high zoom. A view-sized bitmap filled
                ' with the tint colour is then blended through it over a fresh copy of the buffer
                ' image.
                Dim TmpBrushBMP_BufferPic_TMP As New Bitmap(ViewAdapter.ViewWidth, ViewAdapter.ViewHeight, PixelFormat.Format24bppRgb), TmpBrushBMP_BufferMsk_TMP As New Bitmap(ViewAdapter.ViewWidth, ViewAdapter.ViewHeight, PixelFormat.Format24bppRgb)
                ClsBmp(TmpBrushBMP_BufferMsk_TMP, BrushTintColor)
                Dim Tmp_g2 As Graphics = Graphics.FromImage(TmpBrushBMP_BufferPic_TMP)
                Dim Tmp_srcRect As Rectangle = New Rectangle(0, 0, SelMaskBrushBuffer.Width, SelMaskBrushBuffer.Height)
                Dim Tmp_desRect As Rectangle = New Rectangle(0, 0, TmpBrushBMP_BufferPic_TMP.Width, TmpBrushBMP_BufferPic_TMP.Height)
                Tmp_g2.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor
                Tmp_g2.DrawImage(SelMaskBrushBuffer, Tmp_desRect, Tmp_srcRect, GraphicsUnit.Pixel)
                Dim TmpBrushBMP_BufferMsk As Bitmap = TmpBrushBMP_BufferPic_TMP
                If PicImgV_Image_Buffer IsNot Nothing Then
                    If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                    ' When Abs_Zoom is above 0, the blend is offset by half of it on both axes;
                    ' otherwise the offset is 0. A zoom value of 4 gives 2.
                    MagicDetector.PosAlphaMaskBlt24_WithZoom(PicImgV.Image, PicImgV_Image_Buffer, TmpBrushBMP_BufferMsk_TMP, TmpBrushBMP_BufferMsk, IIf(ViewAdapter.Abs_Zoom > 0, ViewAdapter.Abs_Zoom / 2, 0), IIf(ViewAdapter.Abs_Zoom > 0, ViewAdapter.Abs_Zoom / 2, 0), PicImgV_Image_Buffer.Width, PicImgV_Image_Buffer.Height, 0, 0, 0, 0, 0, 0, 0, 128)
                    PicImgV.Refresh()
                End If
                MagicDetector = Nothing
                Tmp_g2.Dispose() : TmpBrushBMP_BufferPic_TMP.Dispose() : TmpBrushBMP_BufferMsk_TMP.Dispose()
            End If
        End If


        ' Selected-area transforms use the mode band above 500000 and below 600000. They preview
        ' changes to PPPSelectedAreas_Group when the tool's mode is
        ' TransformSelection_Without_Content.
        If (OptionalMouseMoveOrTransformAction > 500000 And OptionalMouseMoveOrTransformAction < 600000) And (CurrentMouseAction = MouseActionType.Action_MoveRotateResize Or CurrentMouseAction = MouseActionType.Action_StandardSelection Or CurrentMouseAction = MouseActionType.Action_PolygonAreaSelection Or CurrentMouseAction = MouseActionType.Action_FreeAreaSelection Or CurrentMouseAction = MouseActionType.Action_BrushAreaSelection Or CurrentMouseAction = MouseActionType.Action_MagicWandSelection Or CurrentMouseAction = MouseActionType.Action_SuperWandSelection) Then
            Select Case l_ToolAllowsTransformSelectedAreas
                Case SelectedAreasTransformMode.TransformSelection_Without_Content
                    Dim Tmp_CurActiveVObjOrGroupView As New ClsViewAdapter
                    Dim Tmp_ActiveObjCurrentWidth As Double, Tmp_ActiveObjCurrentHeight As Double
                    Dim Tmp_CurrentInteractiveObjectAngle As Double = 0
                    Dim Tmp_ActiveObjCurrentIsFlippedHor As Boolean = False, Tmp_ActiveObjCurrentIsFlippedVer As Boolean = False
                    Select Case OptionalMouseMoveOrTransformAction
                        Case ObjectResizeAndMoveModeEnum.Move_SelectedArea_Object
                            ' As with objects, a move uses the step since the previous event.
                            MoveSelectedAreaGroupCenterByXY_PreviewForMouseMoveEvent((MouseRealX - Last_MouseMove_RealX), (MouseRealY - Last_MouseMove_RealY))
                        Case Else
                            ' The rest mirrors the object path: centre, size and flip state come
                            ' from the group, then the pointer and the press point are both
                            ' rotated into the group's axes.
                            Dim Tmp_VObjRefPnt As ClsGroupVObj = PPPSelectedAreas_Group
                            ViewAdapter.ClonViewAdapterTo(Tmp_CurActiveVObjOrGroupView)
                            Tmp_CurActiveVObjOrGroupView.RealX = Tmp_VObjRefPnt.xCenter
                            Tmp_CurActiveVObjOrGroupView.RealY = Tmp_VObjRefPnt.yCenter
                            Tmp_CurActiveVObjOrGroupView.RealWidth = Tmp_VObjRefPnt.Width
                            Tmp_CurActiveVObjOrGroupView.RealHeight = Tmp_VObjRefPnt.Height
                            Tmp_CurActiveVObjOrGroupView.ViewX = Tmp_CurActiveVObjOrGroupView.ViewX - ViewAdapter.ViewX
                            Tmp_CurActiveVObjOrGroupView.ViewY = Tmp_CurActiveVObjOrGroupView.ViewY - ViewAdapter.ViewY
                            If Tmp_VObjRefPnt.Width < 0 Then Tmp_CurrentInteractiveObjectAngle = -180 : Tmp_ActiveObjCurrentIsFlippedHor = True Else Tmp_CurrentInteractiveObjectAngle = 0 : Tmp_ActiveObjCurrentIsFlippedHor = False
                            If Tmp_VObjRefPnt.Height < 0 Then Tmp_ActiveObjCurrentIsFlippedVer = True Else Tmp_ActiveObjCurrentIsFlippedVer = False
                            Dim X_New_Rot As Double, Y_New_Rot As Double
                            Dim Tmp_CurrentViewAngle As Double = FindAngleDeg(e.X - Tmp_CurActiveVObjOrGroupView.ViewX, e.Y - Tmp_CurActiveVObjOrGroupView.ViewY) - MouseInteractedInterfaceAngle + Tmp_CurrentInteractiveObjectAngle
                            Dim RealAngle_X0Rel As Double = MouseRealX, RealAngle_Y0Rel As Double = MouseRealY
                            RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, RealAngle_X0Rel, RealAngle_Y0Rel, -MouseInteractedInterfaceAngle - MouseStyleIntractInterfaceAngle, X_New_Rot, Y_New_Rot)
                            Dim Tmp_InteractedObjectXAngleNewWMouse As Double = Int(X_New_Rot), Tmp_InteractedObjectYAngleNewWMouse As Double = Int(Y_New_Rot)
                            RealAngle_X0Rel = MouseDown_RealX : RealAngle_Y0Rel = MouseDown_RealY
                            RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, RealAngle_X0Rel, RealAngle_Y0Rel, -MouseInteractedInterfaceAngle - MouseStyleIntractInterfaceAngle, X_New_Rot, Y_New_Rot)
                            Dim Tmp_InteractedObjectXAngleNew_Centred As Double = Int(X_New_Rot), Tmp_InteractedObjectYAngleNew_Centred As Double = Int(Y_New_Rot)

                            Dim Tmp_MouseMoveDeltaX As Double = Tmp_InteractedObjectXAngleNewWMouse - Tmp_InteractedObjectXAngleNew_Centred, Tmp_MouseMoveDeltaY As Double = Tmp_InteractedObjectYAngleNewWMouse - Tmp_InteractedObjectYAngleNew_Centred
                            Select Case OptionalMouseMoveOrTransformAction
                                Case ObjectResizeAndMoveModeEnum.Scale_SelectedArea_ObjectBottomLeft To ObjectResizeAndMoveModeEnum.Scale_SelectedArea_ObjectTopRight
                                    ' The mode is passed as its value less 500000, the offset that
                                    ' places selected-area modes in their own band, along with the
                                    ' offset since the press and the flip flags.
                                    ChangeSelectedAreaGrouByWiHe_ByDelta_PreviewForMouseMoveEvent(Tmp_MouseMoveDeltaX, Tmp_MouseMoveDeltaY, True, OptionalMouseMoveOrTransformAction - 500000, Tmp_ActiveObjCurrentIsFlippedHor, Tmp_ActiveObjCurrentIsFlippedVer)
                                Case ObjectResizeAndMoveModeEnum.Rotate_SelecteAread_ObjectBottomLeft To ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectTopLeft
                                    ' The rotation passed on is the cursor angle less
                                    ' GetNoneVisibleRotatePointAngle for that handle and the
                                    ' group's size.
                                    RotateSelectedAreaGroupByAngle_PreviewForMouseMoveEvent(Tmp_CurrentViewAngle - GetNoneVisibleRotatePointAngle(OptionalMouseMoveOrTransformAction, Tmp_CurActiveVObjOrGroupView.RealWidth, Tmp_CurActiveVObjOrGroupView.RealHeight))
                            End Select
                    End Select
                Case SelectedAreasTransformMode.TransformSelection_WITH_Content
            End Select
        End If
        ' Crop frame edits use the mode band above 600000 and below 700000 and act directly on
        ' VirtualCropRealRect.
        If OptionalMouseMoveOrTransformAction > 600000 And OptionalMouseMoveOrTransformAction < 700000 And CurrentMouseAction = MouseActionType.Action_Crop Then
            Select Case OptionalMouseMoveOrTransformAction
                Case ObjectResizeAndMoveModeEnum.Move_CropArea_Object
                    ' While the frame is unrotated, it is pushed back inside the image after
                    ' moving and keeps its size. In an 800 px wide frame, a 200 px crop moved to
                    ' x1 = 650 is set back to 600, and one moved to -15 is set to 0.
                    MoveObjectCenterByXY(VirtualCropRealRect, (MouseRealX - Last_MouseMove_RealX), (MouseRealY - Last_MouseMove_RealY))
                    If VirtualCropRealRect.Angle = 0 Then
                        If VirtualCropRealRect.x1 < 0 Then VirtualCropRealRect.x1 = 0
                        If VirtualCropRealRect.y1 < 0 Then VirtualCropRealRect.y1 = 0
                        If VirtualCropRealRect.x1 + VirtualCropRealRect.Width > ActiveFrameWidthPx Then VirtualCropRealRect.x1 = ActiveFrameWidthPx - VirtualCropRealRect.Width
                        If VirtualCropRealRect.y1 + VirtualCropRealRect.Height > ActiveFrameHeightPx Then VirtualCropRealRect.y1 = ActiveFrameHeightPx - VirtualCropRealRect.Height
                    End If
                Case Else
                    Dim Tmp_CurActiveVObjOrGroupView As New ClsViewAdapter
                    Dim Tmp_CurrentInteractiveObjectAngle As Double = 0
                    Dim Tmp_ActiveObjCurrentIsFlippedHor As Boolean = False, Tmp_ActiveObjCurrentIsFlippedVer As Boolean = False
                    ' Tmp_VObjRefPnt refers to VirtualCropRealRect itself, so every change below
                    ' alters the crop frame directly.
                    Dim Tmp_VObjRefPnt As Cls2010VectorialObject = VirtualCropRealRect
                    ViewAdapter.ClonViewAdapterTo(Tmp_CurActiveVObjOrGroupView)
                    Tmp_CurActiveVObjOrGroupView.RealX = Tmp_VObjRefPnt.xCenter
                    Tmp_CurActiveVObjOrGroupView.RealY = Tmp_VObjRefPnt.yCenter
                    Tmp_CurActiveVObjOrGroupView.RealWidth = Tmp_VObjRefPnt.Width
                    Tmp_CurActiveVObjOrGroupView.RealHeight = Tmp_VObjRefPnt.Height
                    Tmp_CurActiveVObjOrGroupView.ViewX = Tmp_CurActiveVObjOrGroupView.ViewX - ViewAdapter.ViewX
                    Tmp_CurActiveVObjOrGroupView.ViewY = Tmp_CurActiveVObjOrGroupView.ViewY - ViewAdapter.ViewY
                    If Tmp_VObjRefPnt.Width < 0 Then Tmp_CurrentInteractiveObjectAngle = -180 : Tmp_ActiveObjCurrentIsFlippedHor = True Else Tmp_CurrentInteractiveObjectAngle = 0 : Tmp_ActiveObjCurrentIsFlippedHor = False
                    If Tmp_VObjRefPnt.Height < 0 Then Tmp_ActiveObjCurrentIsFlippedVer = True Else Tmp_ActiveObjCurrentIsFlippedVer = False
                    Dim X_New_Rot As Double, Y_New_Rot As Double
                    Dim Tmp_CurrentViewAngle As Double = FindAngleDeg(e.X - Tmp_CurActiveVObjOrGroupView.ViewX, e.Y - Tmp_CurActiveVObjOrGroupView.ViewY) - MouseInteractedInterfaceAngle + Tmp_CurrentInteractiveObjectAngle
                    Dim RealAngle_X0Rel As Double = MouseRealX, RealAngle_Y0Rel As Double = MouseRealY
                    RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, RealAngle_X0Rel, RealAngle_Y0Rel, -MouseInteractedInterfaceAngle - MouseStyleIntractInterfaceAngle, X_New_Rot, Y_New_Rot)
                    Dim Tmp_InteractedObjectXAngleNewWMouse As Double = Int(X_New_Rot), Tmp_InteractedObjectYAngleNewWMouse As Double = Int(Y_New_Rot)
                    RealAngle_X0Rel = MouseDown_RealX : RealAngle_Y0Rel = MouseDown_RealY
                    RotateSinglePoint(MouseInteractedInterfaceAngleCenterX, MouseInteractedInterfaceAngleCenterY, RealAngle_X0Rel, RealAngle_Y0Rel, -MouseInteractedInterfaceAngle - MouseStyleIntractInterfaceAngle, X_New_Rot, Y_New_Rot)
                    Dim Tmp_InteractedObjectXAngleNew_Centred As Double = Int(X_New_Rot), Tmp_InteractedObjectYAngleNew_Centred As Double = Int(Y_New_Rot)

                    Dim Tmp_MouseMoveDeltaX As Double = Tmp_InteractedObjectXAngleNewWMouse - Tmp_InteractedObjectXAngleNew_Centred, Tmp_MouseMoveDeltaY As Double = Tmp_InteractedObjectYAngleNewWMouse - Tmp_InteractedObjectYAngleNew_Centred

                    Select Case OptionalMouseMoveOrTransformAction

                        Case ObjectResizeAndMoveModeEnum.Crop_RealSize_ObjectBottomLeft To ObjectResizeAndMoveModeEnum.Crop_RealSize_ObjectTopRight
                            ' The frame is first reset to the size saved in
                            ' MouseInteractedInterfaceWi/He and to the interaction centre. The
                            ' offset since the press is therefore applied once to the original
                            ' geometry rather than piling up across events.
                            Tmp_VObjRefPnt.Width = MouseInteractedInterfaceWi
                            Tmp_VObjRefPnt.Height = MouseInteractedInterfaceHe
                            Tmp_VObjRefPnt.xCenter = MouseInteractedInterfaceAngleCenterX
                            Tmp_VObjRefPnt.yCenter = MouseInteractedInterfaceAngleCenterY
                            ' The mode is passed to ChangeObjectByWiHe_ByDelta as its value less
                            ' 600000, together with the flip flags.
                            ChangeObjectByWiHe_ByDelta(Tmp_VObjRefPnt, Tmp_MouseMoveDeltaX, Tmp_MouseMoveDeltaY, OptionalMouseMoveOrTransformAction - 600000, True, False, True, Tmp_ActiveObjCurrentIsFlippedHor, Tmp_ActiveObjCurrentIsFlippedVer)
                            Dim Tmp_VrX1m As Long, Tmp_VrY1m As Long, Tmp_VrWm As Long, Tmp_VrHm As Long

                            ' A negative width or height is normalised: x1 shifts by the width and
                            ' the width becomes positive. For example, x1 300 with width -120
                            ' becomes x1 180 with width 120.
                            If Tmp_VObjRefPnt.Width > 0 Then
                                Tmp_VrX1m = Tmp_VObjRefPnt.x1 : Tmp_VrWm = Tmp_VObjRefPnt.Width
                            Else
                                Tmp_VrX1m = Tmp_VObjRefPnt.x1 + Tmp_VObjRefPnt.Width : Tmp_VrWm = Math.Abs(Tmp_VObjRefPnt.Width)
                            End If

                            If Tmp_VObjRefPnt.Height > 0 Then
                                Tmp_VrY1m = Tmp_VObjRefPnt.y1 : Tmp_VrHm = Tmp_VObjRefPnt.Height
                            Else
                                Tmp_VrY1m = Tmp_VObjRefPnt.y1 + Tmp_VObjRefPnt.Height : Tmp_VrHm = Math.Abs(Tmp_VObjRefPnt.Height)
                            End If

                            Tmp_VObjRefPnt.Width = Tmp_VrWm : Tmp_VObjRefPnt.Height = Tmp_VrHm
                            Tmp_VObjRefPnt.x1 = Tmp_VrX1m : Tmp_VObjRefPnt.y1 = Tmp_VrY1m
                        Case ObjectResizeAndMoveModeEnum.Rotate_Crop_ObjectBottomLeft To ObjectResizeAndMoveModeEnum.Rotate_Crop_ObjectTopLeft
                            ' Crop rotation sets an absolute angle: the cursor angle less the
                            ' handle's offset, with MouseInteractedInterfaceAngle added back
                            ' because the cursor angle had it subtracted.
                            RotateObjectToAngle(Tmp_VObjRefPnt, (Tmp_CurrentViewAngle - GetNoneVisibleRotatePointAngle(OptionalMouseMoveOrTransformAction, Tmp_CurActiveVObjOrGroupView.RealWidth, Tmp_CurActiveVObjOrGroupView.RealHeight)) + MouseInteractedInterfaceAngle)
                    End Select
                    ' For an unrotated frame, each edge that passes the image border is trimmed
                    ' rather than shifted. x1 = -30 with width 200 becomes x1 0 with width 170. In
                    ' an 800 px image, x1 700 with width 150 keeps x1 and becomes width 100.
                    If VirtualCropRealRect.Angle = 0 Then
                        Dim x_bfr As Double = VirtualCropRealRect.x1, y_bfr As Double = VirtualCropRealRect.y1
                        If VirtualCropRealRect.x1 < 0 Then VirtualCropRealRect.Width = VirtualCropRealRect.Width + x_bfr : VirtualCropRealRect.x1 = 0
                        If VirtualCropRealRect.y1 < 0 Then VirtualCropRealRect.Height = VirtualCropRealRect.Height + y_bfr : VirtualCropRealRect.y1 = 0
                        x_bfr = VirtualCropRealRect.x1 : y_bfr = VirtualCropRealRect.y1
                        If VirtualCropRealRect.x1 + VirtualCropRealRect.Width > ActiveFrameWidthPx Then VirtualCropRealRect.Width = ActiveFrameWidthPx - VirtualCropRealRect.x1 : VirtualCropRealRect.x1 = x_bfr
                        If VirtualCropRealRect.y1 + VirtualCropRealRect.Height > ActiveFrameHeightPx Then VirtualCropRealRect.Height = ActiveFrameHeightPx - VirtualCropRealRect.y1 : VirtualCropRealRect.y1 = y_bfr
                    End If

            End Select

            ' The image is restored only when a buffer exists; RefreshCropRectView and Refresh
            ' then update the display.
            If PicImgV_Image_Buffer IsNot Nothing Then
                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
            End If
            RefreshCropRectView(True)

            PicImgV.Refresh()

            RefreshActiveObjectText(VirtualCropRealRect, "Crop Frame")
        End If

        ' Drawing a new crop frame. Each move rebuilds the frame from the press point and the
        ' pointer, both clamped to the image, and sets the state to Drawing so later events keep
        ' taking this path.
        If ActiveEditingTool = EditingToolType.ToolCrop And (DrawCropFrameState = DrawObjectState.DrawStarted Or DrawCropFrameState = DrawObjectState.Drawing) And CurrentMouseAction = MouseActionType.Action_Crop Then
            DrawCropFrameState = DrawObjectState.Drawing
            Dim Tmp_VRX1 As Integer = LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx), Tmp_VRY1 As Integer = LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx), Tmp_VRX2 As Integer = LimitValue(MouseRealX, 0, ActiveFrameWidthPx), Tmp_VRY2 As Integer = LimitValue(MouseRealY, 0, ActiveFrameHeightPx)
            Dim Tmp_CurActiveVObjOrGroupView As ClsViewAdapter
            ViewAdapter.ClonViewAdapterTo(Tmp_CurActiveVObjOrGroupView)
            Tmp_CurActiveVObjOrGroupView.RealX = Tmp_VRX1
            Tmp_CurActiveVObjOrGroupView.RealY = Tmp_VRY1
            Tmp_CurActiveVObjOrGroupView.RealWidth = Tmp_VRX2 - Tmp_VRX1
            Tmp_CurActiveVObjOrGroupView.RealHeight = Tmp_VRY2 - Tmp_VRY1
            Dim Tmp_VrX1m As Long, Tmp_VrY1m As Long, Tmp_VrWm As Long, Tmp_VrHm As Long

            ' The signed size is normalised before CreateCropRect. A press at 300,200 with the
            ' pointer at 100,250 gives x1 100, width 200, y1 200 and height 50.
            If Tmp_CurActiveVObjOrGroupView.RealWidth > 0 Then
                Tmp_VrX1m = Tmp_CurActiveVObjOrGroupView.RealX : Tmp_VrWm = Tmp_CurActiveVObjOrGroupView.RealWidth
            Else
                Tmp_VrX1m = Tmp_CurActiveVObjOrGroupView.RealX + Tmp_CurActiveVObjOrGroupView.RealWidth : Tmp_VrWm = Math.Abs(Tmp_CurActiveVObjOrGroupView.RealWidth)

            End If

            If Tmp_CurActiveVObjOrGroupView.RealHeight > 0 Then
                Tmp_VrY1m = Tmp_CurActiveVObjOrGroupView.RealY : Tmp_VrHm = Tmp_CurActiveVObjOrGroupView.RealHeight
            Else
                Tmp_VrY1m = Tmp_CurActiveVObjOrGroupView.RealY + Tmp_CurActiveVObjOrGroupView.RealHeight : Tmp_VrHm = Math.Abs(Tmp_CurActiveVObjOrGroupView.RealHeight)
            End If
            CreateCropRect(Tmp_VrX1m, Tmp_VrY1m, Tmp_VrWm, Tmp_VrHm)

            If PicImgV_Image_Buffer IsNot Nothing Then
                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
            End If
            RefreshCropRectView(True)

            PicImgV.Refresh()

            RefreshActiveObjectText(VirtualCropRealRect, "Crop Frame")
        End If

        '------------- LEVELER CROP TOOL -------------
        If ActiveEditingTool = EditingToolType.ToolLevelerCrop And (DrawLevelerState = DrawObjectState.DrawStarted Or DrawLevelerState = DrawObjectState.Drawing) And CurrentMouseAction = MouseActionType.Action_Leveler Then
            ' Leveler: draws a two-tone guide from the press point to the pointer, labelled with
            ' its angle.
            DrawLevelerState = DrawObjectState.Drawing
            If PicImgV_Image_Buffer IsNot Nothing Then
                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
            End If
            Dim g As Graphics = Graphics.FromImage(PicImgV.Image)
            ' The black 2 px pen is drawn first and the white dashed pen over it, so the gaps
            ' between the white dashes show black. Round anchors are set only on the white pen.
            Dim DashPen As New Pen(Brushes.Black, 2)
            Dim BgBrushPen As New Pen(Brushes.White, 2)
            g.SmoothingMode = SmoothingMode.AntiAlias
            BgBrushPen.DashStyle = DashStyle.Dash
            BgBrushPen.DashCap = DashCap.Flat
            BgBrushPen.StartCap = LineCap.RoundAnchor
            BgBrushPen.EndCap = LineCap.RoundAnchor
            g.DrawLine(DashPen, MouseDown_ViewX, MouseDown_ViewY, e.X, e.Y)
            g.DrawLine(BgBrushPen, MouseDown_ViewX, MouseDown_ViewY, e.X, e.Y)
            ' The angle is computed from view-pixel offsets and shown with one decimal place
            ' followed by a degree sign.
            Dim TmpAngle As Double = FindAngleDeg(e.X - MouseDown_ViewX, e.Y - MouseDown_ViewY)
            Dim AngleFont As New Font("Arial", 8)
            ' The label is drawn twice, with the black copy one pixel up and to the left of the
            ' white one, so it reads as white text with a dark edge.
            g.DrawString(Format(TmpAngle, "0.0") & "°", AngleFont, Brushes.Black, New Point(MouseDown_ViewX - 8, MouseDown_ViewY + 6))
            g.DrawString(Format(TmpAngle, "0.0") & "°", AngleFont, Brushes.White, New Point(MouseDown_ViewX - 7, MouseDown_ViewY + 7))
            AngleFont.Dispose() : DashPen.Dispose() : BgBrushPen.Dispose() : g.Dispose()
            RefreshCropRectView(True)
            PicImgV.Refresh()
        End If

        '------------- LINE INTERACTIVE-------------
        If ActiveEditingTool = EditingToolType.ToolLine And (DrawLineState = DrawObjectState.DrawStarted Or DrawLineState = DrawObjectState.Drawing) And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing Then
            ' Line tool: DrawnObjPrev is positioned in view pixels from the clamped press and
            ' pointer positions and rendered over a fresh view copy.
            DrawLineState = DrawObjectState.Drawing
            Dim Tmp_VRX1 As Integer = LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx), Tmp_VRY1 As Integer = LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx), Tmp_VRX2 As Integer = LimitValue(MouseRealX, 0, ActiveFrameWidthPx), Tmp_VRY2 As Integer = LimitValue(MouseRealY, 0, ActiveFrameHeightPx)
            Dim TmpLineviewCtlProp As ClsViewAdapter
            ViewAdapter.ClonViewAdapterTo(TmpLineviewCtlProp)
            TmpLineviewCtlProp.RealX = Tmp_VRX1
            TmpLineviewCtlProp.RealY = Tmp_VRY1
            TmpLineviewCtlProp.RealWidth = Tmp_VRX2 - Tmp_VRX1
            TmpLineviewCtlProp.RealHeight = Tmp_VRY2 - Tmp_VRY1


            TmpLineviewCtlProp.ViewX = TmpLineviewCtlProp.ViewX - ViewAdapter.ViewX
            TmpLineviewCtlProp.ViewY = TmpLineviewCtlProp.ViewY - ViewAdapter.ViewY


            If Not DrawnObjPrev Is Nothing Then
                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                Dim Tmp_OrgLineWi_VPrev As Double = DrawnObjPrev.LineW
                ' The preview width is scaled by the zoom percentage with a minimum of 1, then
                ' restored after rendering, so the stored width is unaffected. A width of 3 shows
                ' as 1.5 at zoom 50 and as 1 at zoom 20.
                DrawnObjPrev.LineW = Math.Max(1, DrawnObjPrev.LineW * (TmpLineviewCtlProp.Zoom / 100))


                ' The second endpoint is the first endpoint plus the view width and height.
                DrawnObjPrev.Xl2 = TmpLineviewCtlProp.ViewX + TmpLineviewCtlProp.ViewWidth
                DrawnObjPrev.Yl2 = TmpLineviewCtlProp.ViewY + TmpLineviewCtlProp.ViewHeight

                DrawnObjPrev.Xl1 = TmpLineviewCtlProp.ViewX
                DrawnObjPrev.Yl1 = TmpLineviewCtlProp.ViewY
                DrawnObjPrev.RenderObjectPreivewSemiTransToHDC(PicImgV.Image, DrawnObjPrev.xCenter, DrawnObjPrev.yCenter, 100, 200)
                DrawnObjPrev.LineW = Tmp_OrgLineWi_VPrev
                PicImgV.Refresh()
                RefreshActiveObjectText(DrawnObjPrev, "Selected Object(s)", True)
            End If
        End If

        '------------- CURVE INTERACTIVE-------------
        If ((ActiveEditingTool = EditingToolType.ToolCurve Or ActiveEditingTool = EditingToolType.ToolContLines) Or ActiveEditingTool = EditingToolType.ToolCustomShape) And (DrawCurveState = DrawObjectState.DrawStarted Or DrawCurveState = DrawObjectState.Drawing) And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing Then
            ' The same preview applies to curves, continuous lines and custom shapes.
            ' DrawnObjPrev's box is placed at the clamped drag rectangle in view pixels.
            DrawCurveState = DrawObjectState.Drawing
            Dim Tmp_VRX1 As Integer = LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx), Tmp_VRY1 As Integer = LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx), Tmp_VRX2 As Integer = LimitValue(MouseRealX, 0, ActiveFrameWidthPx), Tmp_VRY2 As Integer = LimitValue(MouseRealY, 0, ActiveFrameHeightPx)
            Dim TmpCurveviewCtlProp As ClsViewAdapter
            ViewAdapter.ClonViewAdapterTo(TmpCurveviewCtlProp)
            TmpCurveviewCtlProp.RealX = Tmp_VRX1
            TmpCurveviewCtlProp.RealY = Tmp_VRY1
            TmpCurveviewCtlProp.RealWidth = Tmp_VRX2 - Tmp_VRX1
            TmpCurveviewCtlProp.RealHeight = Tmp_VRY2 - Tmp_VRY1

            TmpCurveviewCtlProp.ViewX = TmpCurveviewCtlProp.ViewX - ViewAdapter.ViewX
            TmpCurveviewCtlProp.ViewY = TmpCurveviewCtlProp.ViewY - ViewAdapter.ViewY

            If Not DrawnObjPrev Is Nothing Then
                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                Dim Tmp_OrgLineWi_VPrev As Double = DrawnObjPrev.LineW
                ' LineW is scaled for the preview in the same way as for lines and restored
                ' afterwards.
                DrawnObjPrev.LineW = Math.Max(1, DrawnObjPrev.LineW * (TmpCurveviewCtlProp.Zoom / 100))

                DrawnObjPrev.Width = TmpCurveviewCtlProp.ViewWidth
                DrawnObjPrev.Height = TmpCurveviewCtlProp.ViewHeight
                DrawnObjPrev.x1 = TmpCurveviewCtlProp.ViewX
                DrawnObjPrev.y1 = TmpCurveviewCtlProp.ViewY


                DrawnObjPrev.RenderObjectPreivewSemiTransToHDC(PicImgV.Image, DrawnObjPrev.xCenter, DrawnObjPrev.yCenter, 100, 200)
                DrawnObjPrev.LineW = Tmp_OrgLineWi_VPrev
                PicImgV.Refresh()

                RefreshActiveObjectText(DrawnObjPrev, "Selected Object(s)", True)
            End If
        End If

        '------------- SHAPE INTERACTIVE-------------
        If ActiveEditingTool = EditingToolType.ToolShape And (DrawShapeState = DrawObjectState.DrawStarted Or DrawShapeState = DrawObjectState.Drawing) And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing Then
            ' Shapes use the same preview but do not scale the line width.
            DrawShapeState = DrawObjectState.Drawing
            Dim Tmp_VRX1 As Integer = LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx), Tmp_VRY1 As Integer = LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx), Tmp_VRX2 As Integer = LimitValue(MouseRealX, 0, ActiveFrameWidthPx), Tmp_VRY2 As Integer = LimitValue(MouseRealY, 0, ActiveFrameHeightPx)
            Dim TmpShapeviewCtlProp As ClsViewAdapter
            ViewAdapter.ClonViewAdapterTo(TmpShapeviewCtlProp)
            TmpShapeviewCtlProp.RealX = Tmp_VRX1
            TmpShapeviewCtlProp.RealY = Tmp_VRY1
            TmpShapeviewCtlProp.RealWidth = Tmp_VRX2 - Tmp_VRX1
            TmpShapeviewCtlProp.RealHeight = Tmp_VRY2 - Tmp_VRY1

            ' DrawnObjPrev is tested with AndAlso first because the shape checks read its
            ' properties. Geometric shapes 1 and 3 get equal sides, 0.707 times the drag diagonal,
            ' exactly as in the rectangle selection.
            If DrawnObjPrev IsNot Nothing AndAlso (DrawnObjPrev.ShapeLibrary = pathType.Geometric And (DrawnObjPrev.ShapeID = 1 Or DrawnObjPrev.ShapeID = 3)) Then
                Dim Tmp_ShapeModSize As Long = 0.707 * Math.Sqrt(TmpShapeviewCtlProp.RealWidth ^ 2 + TmpShapeviewCtlProp.RealHeight ^ 2)
                Try
                    TmpShapeviewCtlProp.RealWidth = ((Tmp_ShapeModSize) * Math.Abs(TmpShapeviewCtlProp.RealWidth)) / TmpShapeviewCtlProp.RealWidth
                    TmpShapeviewCtlProp.RealHeight = ((Tmp_ShapeModSize) * Math.Abs(TmpShapeviewCtlProp.RealHeight)) / TmpShapeviewCtlProp.RealHeight
                Catch ex As Exception

                End Try
            End If

            TmpShapeviewCtlProp.ViewX = TmpShapeviewCtlProp.ViewX - ViewAdapter.ViewX
            TmpShapeviewCtlProp.ViewY = TmpShapeviewCtlProp.ViewY - ViewAdapter.ViewY

            If Not DrawnObjPrev Is Nothing Then
                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone

                DrawnObjPrev.Width = TmpShapeviewCtlProp.ViewWidth
                DrawnObjPrev.Height = TmpShapeviewCtlProp.ViewHeight
                DrawnObjPrev.x1 = TmpShapeviewCtlProp.ViewX
                DrawnObjPrev.y1 = TmpShapeviewCtlProp.ViewY

                DrawnObjPrev.RenderObjectPreivewSemiTransToHDC(PicImgV.Image, DrawnObjPrev.xCenter, DrawnObjPrev.yCenter, 100, 200)

                PicImgV.Refresh()
                RefreshActiveObjectText(DrawnObjPrev, "Selected Object(s)", True)

            End If

        End If

        '------------- TEXT AREA INTERACTIVE-------------
        If ActiveEditingTool = EditingToolType.RegularText And (DrawRTFTextState = DrawObjectState.DrawStarted Or DrawRTFTextState = DrawObjectState.Drawing) And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing Then
            ' Text areas preview as a box from the clamped drag rectangle, in the same way as
            ' shapes.
            DrawRTFTextState = DrawObjectState.Drawing
            Dim Tmp_VRX1 As Integer = LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx), Tmp_VRY1 As Integer = LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx), Tmp_VRX2 As Integer = LimitValue(MouseRealX, 0, ActiveFrameWidthPx), Tmp_VRY2 As Integer = LimitValue(MouseRealY, 0, ActiveFrameHeightPx)
            Dim TmpTextAreaviewCtlProp As ClsViewAdapter
            ViewAdapter.ClonViewAdapterTo(TmpTextAreaviewCtlProp)
            TmpTextAreaviewCtlProp.RealX = Tmp_VRX1
            TmpTextAreaviewCtlProp.RealY = Tmp_VRY1
            TmpTextAreaviewCtlProp.RealWidth = Tmp_VRX2 - Tmp_VRX1
            TmpTextAreaviewCtlProp.RealHeight = Tmp_VRY2 - Tmp_VRY1

            TmpTextAreaviewCtlProp.ViewX = TmpTextAreaviewCtlProp.ViewX - ViewAdapter.ViewX
            TmpTextAreaviewCtlProp.ViewY = TmpTextAreaviewCtlProp.ViewY - ViewAdapter.ViewY

            If Not DrawnObjPrev Is Nothing Then
                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone

                DrawnObjPrev.Width = TmpTextAreaviewCtlProp.ViewWidth
                DrawnObjPrev.Height = TmpTextAreaviewCtlProp.ViewHeight
                DrawnObjPrev.x1 = TmpTextAreaviewCtlProp.ViewX
                DrawnObjPrev.y1 = TmpTextAreaviewCtlProp.ViewY

                DrawnObjPrev.RenderObjectPreivewSemiTransToHDC(PicImgV.Image, DrawnObjPrev.xCenter, DrawnObjPrev.yCenter, 100, 200)

                PicImgV.Refresh()
                RefreshActiveObjectText(DrawnObjPrev, "Selected Object(s)", True)

            End If

        End If

        '------------- TEXT OVER PATH INTERACTIVE-------------
        If ActiveEditingTool = EditingToolType.TextOverPath And (DrawTextOverPathState = DrawObjectState.DrawStarted Or DrawTextOverPathState = DrawObjectState.Drawing) And CurrentMouseAction = MouseActionType.Action_ObjectDrwaing Then
            ' Text over path uses the same box preview.
            DrawTextOverPathState = DrawObjectState.Drawing
            Dim Tmp_VRX1 As Integer = LimitValue(MouseDown_RealX, 0, ActiveFrameWidthPx), Tmp_VRY1 As Integer = LimitValue(MouseDown_RealY, 0, ActiveFrameHeightPx), Tmp_VRX2 As Integer = LimitValue(MouseRealX, 0, ActiveFrameWidthPx), Tmp_VRY2 As Integer = LimitValue(MouseRealY, 0, ActiveFrameHeightPx)
            Dim TmpTextOverPathviewCtlProp As ClsViewAdapter
            ViewAdapter.ClonViewAdapterTo(TmpTextOverPathviewCtlProp)
            TmpTextOverPathviewCtlProp.RealX = Tmp_VRX1
            TmpTextOverPathviewCtlProp.RealY = Tmp_VRY1
            TmpTextOverPathviewCtlProp.RealWidth = Tmp_VRX2 - Tmp_VRX1
            TmpTextOverPathviewCtlProp.RealHeight = Tmp_VRY2 - Tmp_VRY1

            TmpTextOverPathviewCtlProp.ViewX = TmpTextOverPathviewCtlProp.ViewX - ViewAdapter.ViewX
            TmpTextOverPathviewCtlProp.ViewY = TmpTextOverPathviewCtlProp.ViewY - ViewAdapter.ViewY

            If Not DrawnObjPrev Is Nothing Then
                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone

                DrawnObjPrev.Width = TmpTextOverPathviewCtlProp.ViewWidth
                DrawnObjPrev.Height = TmpTextOverPathviewCtlProp.ViewHeight
                DrawnObjPrev.x1 = TmpTextOverPathviewCtlProp.ViewX
                DrawnObjPrev.y1 = TmpTextOverPathviewCtlProp.ViewY

                DrawnObjPrev.RenderObjectPreivewSemiTransToHDC(PicImgV.Image, DrawnObjPrev.xCenter, DrawnObjPrev.yCenter, 100, 200)

                PicImgV.Refresh()
                RefreshActiveObjectText(DrawnObjPrev, "Selected Object(s)", True)

            End If

        End If


        ' Hand scrolling: the target centre is the view centre plus the distance the pointer has
        ' moved back from the start. With a start of 500, the pointer at 480, ViewAdapter.RealX
        ' 100 and RealWidth 400, the x target is 20 + 100 + 200 = 320.
        If ActiveEditingTool = EditingToolType.ToolImageScroll And ToolMoveRotateResizeTool_ExtraInterface = ExtraVObjectInterfaceType.ScrollImage And CurrentMouseAction = MouseActionType.Action_ImageScroll Then
            Dim Tmp_X_Sc_R As Long = (PointerScrollImage_RealXStart - MouseRealX), Tmp_Y_Sc_R As Long = (PointerScrollImage_RealYStart - MouseRealY)
            Tmp_X_Sc_R = Tmp_X_Sc_R + ViewAdapter.RealX + (ViewAdapter.RealWidth / 2)
            Tmp_Y_Sc_R = Tmp_Y_Sc_R + ViewAdapter.RealY + (ViewAdapter.RealHeight / 2)
            PointerScrollImage_RealXAsyncRefresh = Tmp_X_Sc_R
            PointerScrollImage_RealYAsyncRefresh = Tmp_Y_Sc_R
            ' The target is stored in the AsyncRefresh fields and TimerAsyncPointerScrollTool is
            ' enabled; this handler does not scroll the view itself.
            TimerAsyncPointerScrollTool.Enabled = True

            ' When the target lies within half a view of the image edge, the start is moved to the
            ' pointer, so later offsets are measured from this position.
            If Tmp_X_Sc_R < ViewAdapter.RealWidth / 2 Or Tmp_X_Sc_R > ActiveFrameWidthPx - (ViewAdapter.RealWidth / 2) Then
                PointerScrollImage_RealXStart = MouseRealX
            End If

            If Tmp_Y_Sc_R < ViewAdapter.RealHeight / 2 Or Tmp_Y_Sc_R > ActiveFrameHeightPx - (ViewAdapter.RealHeight / 2) Then
                PointerScrollImage_RealYStart = MouseRealY
            End If

        End If

        '-- -- --COLOR SAMPLER TOOL---
        If ActiveEditingTool = EditingToolType.ToolColorSampler And CurrentMouseAction = MouseActionType.Action_Idle Then
            ' Colour sampler, while idle: outlines the sample area around the pointer and raises
            ' ColorSamplerPreview with the sampled colour.
            Dim TmpViewAdapter As ClsViewAdapter
            ViewAdapter.ClonViewAdapterTo(TmpViewAdapter)
            ' The area is centred on the pointer when the sample buffer is wider than 1 px. A 5 px
            ' buffer at MouseRealX 40 starts at 37.5, which the Long stores as 38. A 1 px buffer
            ' starts at the pointer itself.
            Dim X_0R As Long = MouseRealX - IIf(ColorSamplerBmpBuffer.Width > 1, ColorSamplerBmpBuffer.Width / 2, 0)
            Dim Y_0R As Long = MouseRealY - IIf(ColorSamplerBmpBuffer.Height > 1, ColorSamplerBmpBuffer.Height / 2, 0)
            TmpViewAdapter.RealX = X_0R : TmpViewAdapter.RealY = Y_0R
            TmpViewAdapter.RealWidth = ColorSamplerBmpBuffer.Width : TmpViewAdapter.RealHeight = ColorSamplerBmpBuffer.Height
            TmpViewAdapter.ViewX = TmpViewAdapter.ViewX - ViewAdapter.ViewX : TmpViewAdapter.ViewY = TmpViewAdapter.ViewY - ViewAdapter.ViewY
            RefreshObjectInterface_WitoutRefreshImage(True)
            ' The outline is skipped when the area is under 3 view pixels on a side. Otherwise it
            ' is drawn black, then white dashed over it.
            If TmpViewAdapter.ViewWidth >= 3 And TmpViewAdapter.ViewHeight >= 3 Then
                Dim DrawTintColorRect As New Cls2010GdiPlusDraw
                DrawTintColorRect.SetImageBitmap(PicImgV.Image)
                DrawTintColorRect.DrawRectangle(TmpViewAdapter.ViewX, TmpViewAdapter.ViewY, TmpViewAdapter.ViewWidth, TmpViewAdapter.ViewHeight, 1, Color.Black, Nothing, True)
                DrawTintColorRect.DrawRectangle(TmpViewAdapter.ViewX, TmpViewAdapter.ViewY, TmpViewAdapter.ViewWidth, TmpViewAdapter.ViewHeight, 1, Color.White, Nothing, True, , , DashStyle.Dash)
            End If
            ' SampleColorAt reads the image-space point using the tool's all-layers and alpha
            ' options.
            Dim Sampled_Clr As Color = Me.SampleColorAt(MouseRealX, MouseRealY, Tool_Sampler_Properties.Tool_SamplerCommon_SampleAllLayers, Tool_Sampler_Properties.Tool_SamplerCommon_SampleWithAlphaChannel)
            RaiseEvent ColorSamplerPreview(Sampled_Clr)
        End If

        '--- PAINT BRUSHES LAYER SHADE EFFECT ---
        If (ActiveEditingTool = EditingToolType.ToolGeoPaintBrush Or ActiveEditingTool = EditingToolType.ToolGeoEraser Or ActiveEditingTool = EditingToolType.ToolMagicEraser Or ActiveEditingTool = EditingToolType.ToolCloneBrush Or ActiveEditingTool = EditingToolType.ToolRefinerBrush) And CurrentMouseAction = MouseActionType.Action_Idle Then
            ' Brush outline: while idle and with the shade switch on, the brush mask is
            ' XOR-blended over the view at the pointer.
            If l_Switch_ShowBrushEraserShade = True Then
                Dim BrushToToolList As ClsPaintBrush
                Select Case ActiveEditingTool
                    Case EditingToolType.ToolGeoPaintBrush
                        ' The brush is requested from the host through an event, and the handler
                        ' fills BrushToToolList. The magic eraser raises no event, so for it the
                        ' variable stays Nothing and nothing is drawn.
                        RaiseEvent ForePaintBrushNeeded(BrushToToolList)
                    Case EditingToolType.ToolCloneBrush
                        RaiseEvent CloneBrushNeeded(BrushToToolList)
                    Case EditingToolType.ToolRefinerBrush
                        RaiseEvent RefineRecoveryBrushNeeded(BrushToToolList)
                    Case EditingToolType.ToolGeoEraser
                        RaiseEvent EraserBrushNeeded(BrushToToolList)
                End Select

                If Not BrushToToolList Is Nothing Then
                    Dim TmpViewAdapter As ClsViewAdapter
                    ViewAdapter.ClonViewAdapterTo(TmpViewAdapter)
                    ' The brush's screen size is centred on the pointer in image space and
                    ' converted to a view rectangle.
                    TmpViewAdapter.RealX = MouseRealX - (BrushToToolList.bmScreenWidth / 2) : TmpViewAdapter.RealY = MouseRealY - (BrushToToolList.bmScreenHeight / 2)
                    TmpViewAdapter.RealWidth = BrushToToolList.bmScreenWidth : TmpViewAdapter.RealHeight = BrushToToolList.bmScreenHeight

                    TmpViewAdapter.ViewX = TmpViewAdapter.ViewX - ViewAdapter.ViewX : TmpViewAdapter.ViewY = TmpViewAdapter.ViewY - ViewAdapter.ViewY

                    ' The mask is stretched bilinearly to the view size. Without a mask, the
                    ' bitmap stays as created.
                    Dim BGBufferBmp As New Bitmap(TmpViewAdapter.ViewWidth, TmpViewAdapter.ViewHeight, PixelFormat.Format24bppRgb)
                    Dim Tmp_g1 As Graphics

                    Tmp_g1 = Graphics.FromImage(BGBufferBmp)
                    If BrushToToolList.hDIB_PicMsk IsNot Nothing Then
                        Tmp_g1.InterpolationMode = InterpolationMode.Bilinear
                        Tmp_g1.DrawImage(BrushToToolList.hDIB_PicMsk, 0, 0, BGBufferBmp.Width, BGBufferBmp.Height)
                    End If

                    If PicImgV_Image_Buffer IsNot Nothing Then
                        If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                        PicImgV.Image = Nothing
                        PicImgV.Image = PicImgV_Image_Buffer.Clone
                    End If

                    Dim EraserShadeBuffer As Bitmap

                    EraserShadeBuffer = New Bitmap(BGBufferBmp.Width, BGBufferBmp.Height, BGBufferBmp.PixelFormat)

                    ' The XOR blend mode is looked up and passed to the blit together with an
                    ' all-white source, so white is XOR-blended through the brush mask.
                    Dim TmpBlendMode_VBuff As Long = GET_BlendModePOS24_API_VALUE(VObj_BlendMode.VObj_Blend_Xor)

                    ClsBmp(EraserShadeBuffer, Color.FromArgb(255, 255, 255, 255))

                    Dim MagicDetector2 As New ClassBitmapFunctions1
                    ' Above zoom 1, the blit is nudged by Zoom/200 on both axes; at zoom 400 that
                    ' is 2 px. Coordinates are narrowed with CShort, which throws for values
                    ' outside -32768 to 32767.
                    MagicDetector2.PosAlphaMaskBlt24_WithZoom(PicImgV.Image, PicImgV.Image, EraserShadeBuffer, BGBufferBmp, CShort(TmpViewAdapter.ViewX + IIf(ViewAdapter.Abs_Zoom <= 1, 0, ViewAdapter.Zoom / 200)), CShort(TmpViewAdapter.ViewY + IIf(ViewAdapter.Abs_Zoom <= 1, 0, ViewAdapter.Zoom / 200)), TmpViewAdapter.ViewWidth, TmpViewAdapter.ViewHeight, 0, 0, 0, 0, TmpBlendMode_VBuff, 0, 0, 192)
                    PicImgV.Refresh()


                    If Not EraserShadeBuffer Is Nothing Then EraserShadeBuffer.Dispose() : EraserShadeBuffer = Nothing
                    If Not BGBufferBmp Is Nothing Then BGBufferBmp.Dispose() : BGBufferBmp = Nothing
                End If
                BrushToToolList = Nothing
            End If
        End If

        '--- PAINT BRUSH TOOL---
        If ActiveEditingTool = EditingToolType.ToolGeoPaintBrush And CurrentMouseAction = MouseActionType.Action_Painting Then
            ' Paint brush stroke. In MinimumInterval mode, a sample is painted only when the
            ' pointer is more than BrushIntervals from the last painted point. With an interval of
            ' 10, moving from 0,0 to 6,8 (distance 10) paints nothing, while 9,12 (distance 15)
            ' paints.
            Dim PaintThisStrokeSample As Boolean = False
            If BrushVObj.BrushIntervalMode = PaintBrushIntervalsMode.MinimumInterval Then
                If Math.Sqrt(((LastStrokeRealX - MouseRealX) ^ 2) + ((LastStrokeRealY - MouseRealY) ^ 2)) > BrushVObj.BrushIntervals Then
                    PaintThisStrokeSample = True
                End If
            Else
                PaintThisStrokeSample = True
            End If
            ' In the other modes, every move that changes the image position paints a sample.
            If (Last_MouseMove_RealX <> MouseRealX Or Last_MouseMove_RealY <> MouseRealY) And (PaintThisStrokeSample = True Or BrushVObj.BrushIntervalMode = PaintBrushIntervalsMode.ContinuesPaint) Then
                Dim InBrushPic As Bitmap, InBrushMsk As Bitmap
                ' With dynamics on, the shared buffers are cloned so RenderBrushDynamics alters
                ' only the copies. The cycle phase grows by the distance moved since the last
                ' event, except when the last position is the -1 marker.
                If BrushVObj.BrushDynamicProperties.DynamicsEnabled = True Then
                    InBrushPic = CType(CtlBrushPicBfr.Clone, Bitmap)
                    InBrushMsk = CType(CtlBrushMskBfr.Clone, Bitmap)
                    BrushVObj.RenderBrushDynamics(InBrushPic, InBrushMsk)
                    If Last_MouseMove_RealX <> -1 And Last_MouseMove_RealY <> -1 Then
                        BrushVObj.BrushDynamicProperties.CurPaintCyclePhase = BrushVObj.BrushDynamicProperties.CurPaintCyclePhase + Math.Sqrt(((MouseRealX - Last_MouseMove_RealX) ^ 2) + ((MouseRealY - Last_MouseMove_RealY) ^ 2))
                    End If
                Else
                    InBrushPic = CtlBrushPicBfr : InBrushMsk = CtlBrushMskBfr
                End If
                Dim XPaintStart_Px As Integer = MouseRealX, YPaintStart_Px As Integer = MouseRealY
                ' The stroke runs from the last painted point to the pointer. On the first event
                ' (last position -1) or in MinimumInterval mode, start and end are both the
                ' pointer.
                Dim XPaintEnd_Px As Integer = IIf(Last_MouseMove_RealX = -1 Or BrushVObj.BrushIntervalMode = PaintBrushIntervalsMode.MinimumInterval, MouseRealX, LastStrokeRealX), YPaintEnd_Px As Integer = IIf(Last_MouseMove_RealY = -1 Or BrushVObj.BrushIntervalMode = PaintBrushIntervalsMode.MinimumInterval, MouseRealY, LastStrokeRealY)

                Select Case BrushToolProperties.DrawOnInputSource
                    Case BurhSorceInputMode.SelectAndDrawOnFirstVisibleLayer
                        ' Only the first-visible-layer mode shifts both ends by half the brush to
                        ' its top-left corner; the other modes pass centre positions.
                        XPaintStart_Px = XPaintStart_Px - (BrushVObj.hDC_PicBfr.Width / 2) : YPaintStart_Px = YPaintStart_Px - (BrushVObj.hDC_PicBfr.Height / 2)
                        XPaintEnd_Px = XPaintEnd_Px - (BrushVObj.hDC_PicBfr.Width / 2) : YPaintEnd_Px = YPaintEnd_Px - (BrushVObj.hDC_PicBfr.Height / 2)
                        Dim Tmp_VobjLayer As Cls2010VectorialObject = ActiveVObjRef
                        PaintBrushPreformPaintStrokes(Tmp_VobjLayer, InBrushPic, InBrushMsk, XPaintStart_Px, YPaintStart_Px, XPaintEnd_Px, YPaintEnd_Px, BrushVObj.BlendMode, 0, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing), BrushVObj.BrushIntervals)

                    Case BurhSorceInputMode.DrawOnSelectedsLayerAlternate
                        PaintBrushPreformPaintStrokes(InBrushPic, InBrushMsk, XPaintStart_Px, YPaintStart_Px, XPaintEnd_Px, YPaintEnd_Px, BrushVObj.BlendMode, True, 0, False, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing), BrushVObj.BrushIntervals)

                    Case BurhSorceInputMode.DrawOnSelectedLayerWithCopy
                        PaintBrushPreformPaintStrokes(InBrushPic, InBrushMsk, XPaintStart_Px, YPaintStart_Px, XPaintEnd_Px, YPaintEnd_Px, BrushVObj.BlendMode, True, 0, True, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing), BrushVObj.BrushIntervals)

                End Select

                ' Copies made for dynamics are disposed after painting, but the shared
                ' CtlBrushPicBfr and CtlBrushMskBfr never are. Each bitmap is therefore compared
                ' with its shared buffer by reference first.
                If Not InBrushPic Is Nothing Then
                    UpdateBrushesSaveToHistoryRect(InBrushPic.Width, InBrushPic.Height)
                    If InBrushPic IsNot CtlBrushPicBfr Then InBrushPic.Dispose()
                End If
                If InBrushMsk IsNot Nothing AndAlso InBrushMsk IsNot CtlBrushMskBfr Then InBrushMsk.Dispose()
                ' The last painted point is updated only when a sample was painted, so the
                ' interval test measures from the last stroke, not from the last event.
                LastStrokeRealX = MouseRealX : LastStrokeRealY = MouseRealY
            End If

        End If

        '--- ERASER TOOL ---
        If ActiveEditingTool = EditingToolType.ToolGeoEraser And CurrentMouseAction = MouseActionType.Action_Painting Then
            Dim PaintThisStrokeSample As Boolean = False
            If EraserVObj.BrushIntervalMode = PaintBrushIntervalsMode.MinimumInterval Then
                If Math.Sqrt(((LastStrokeRealX - MouseRealX) ^ 2) + ((LastStrokeRealY - MouseRealY) ^ 2)) > EraserVObj.BrushIntervals Then
                    PaintThisStrokeSample = True
                End If
            Else
                PaintThisStrokeSample = True
            End If
            If (Last_MouseMove_RealX <> MouseRealX Or Last_MouseMove_RealY <> MouseRealY) And (PaintThisStrokeSample = True Or EraserVObj.BrushIntervalMode = PaintBrushIntervalsMode.ContinuesPaint) Then
                Dim InBrushPic As Bitmap, InBrushMsk As Bitmap
                If EraserVObj.BrushDynamicProperties.DynamicsEnabled = True Then
                    InBrushPic = CType(CtlBrushPicBfr.Clone, Bitmap)
                    InBrushMsk = CType(CtlBrushMskBfr.Clone, Bitmap)
                    EraserVObj.RenderBrushDynamics(InBrushPic, InBrushMsk)
                    If Last_MouseMove_RealX <> -1 And Last_MouseMove_RealY <> -1 Then
                        EraserVObj.BrushDynamicProperties.CurPaintCyclePhase = EraserVObj.BrushDynamicProperties.CurPaintCyclePhase + Math.Sqrt(((MouseRealX - Last_MouseMove_RealX) ^ 2) + ((MouseRealY - Last_MouseMove_RealY) ^ 2))
                    End If
                Else
                    InBrushPic = CtlBrushPicBfr : InBrushMsk = CtlBrushMskBfr
                End If
                Dim XPaintStart_Px As Integer = MouseRealX, YPaintStart_Px As Integer = MouseRealY
                Dim XPaintEnd_Px As Integer = IIf(Last_MouseMove_RealX = -1 Or EraserVObj.BrushIntervalMode = PaintBrushIntervalsMode.MinimumInterval, MouseRealX, LastStrokeRealX), YPaintEnd_Px As Integer = IIf(Last_MouseMove_RealY = -1 Or EraserVObj.BrushIntervalMode = PaintBrushIntervalsMode.MinimumInterval, MouseRealY, LastStrokeRealY)

                Select Case EraserToolProperties.DrawOnInputSource
                    Case BurhSorceInputMode.SelectAndDrawOnFirstVisibleLayer
                        XPaintStart_Px = XPaintStart_Px - (EraserVObj.hDC_PicBfr.Width / 2) : YPaintStart_Px = YPaintStart_Px - (EraserVObj.hDC_PicBfr.Height / 2)
                        XPaintEnd_Px = XPaintEnd_Px - (EraserVObj.hDC_PicBfr.Width / 2) : YPaintEnd_Px = YPaintEnd_Px - (EraserVObj.hDC_PicBfr.Height / 2)
                        Dim Tmp_VobjLayer As Cls2010VectorialObject = ActiveVObjRef
                        PaintBrushPreformPaintStrokes(Tmp_VobjLayer, InBrushPic, InBrushMsk, XPaintStart_Px, YPaintStart_Px, XPaintEnd_Px, YPaintEnd_Px, EraserVObj.BlendMode, 1, True, EraserVObj.FillOpacity, IIf(EraserVObj.RenderCanvasTexture = True, EraserVObj.CanavasGdiPTextureBrush, Nothing), EraserVObj.BrushIntervals)

                    Case BurhSorceInputMode.DrawOnSelectedsLayerAlternate
                        PaintBrushPreformPaintStrokes(InBrushPic, InBrushMsk, MouseRealX, MouseRealY, XPaintEnd_Px, YPaintEnd_Px, EraserVObj.BlendMode, True, 1, False, True, EraserVObj.FillOpacity, IIf(EraserVObj.RenderCanvasTexture = True, EraserVObj.CanavasGdiPTextureBrush, Nothing), EraserVObj.BrushIntervals)

                    Case BurhSorceInputMode.DrawOnSelectedLayerWithCopy
                        PaintBrushPreformPaintStrokes(InBrushPic, InBrushMsk, MouseRealX, MouseRealY, XPaintEnd_Px, YPaintEnd_Px, EraserVObj.BlendMode, True, 1, True, True, EraserVObj.FillOpacity, IIf(EraserVObj.RenderCanvasTexture = True, EraserVObj.CanavasGdiPTextureBrush, Nothing), EraserVObj.BrushIntervals)

                End Select
                UpdateBrushesSaveToHistoryRect(CtlBrushPicBfr.Width, CtlBrushPicBfr.Height)
                LastStrokeRealX = MouseRealX : LastStrokeRealY = MouseRealY
            End If

        End If


        '--- MAGIC ERASER ---
        If ActiveEditingTool = EditingToolType.ToolMagicEraser And CurrentMouseAction = MouseActionType.Action_Painting Then
            ' Magic eraser: each move in view space builds a mask from the colours under the
            ' brush, as the selection brush does, and paints the brush buffer through that mask
            ' with mode 1.
            If Not (Last_MouseMove_ViewX = Mouse_ViewX) Or Not (Last_MouseMove_ViewY = Mouse_ViewY) Then
                Dim MagicDetector As New ClassBitmapFunctions1
                Dim MagicLocationPoint As Point

                Dim TmpBrushBMP_BufferPic_TMP_1 As New Bitmap(VObjSelectionBrushBuffer.hDC_PicBfr.Width, VObjSelectionBrushBuffer.hDC_PicBfr.Height, VObjSelectionBrushBuffer.hDC_PicBfr.PixelFormat)
                Dim TmpBrushBMP_BufferPic_TMP_2 As Bitmap = TmpBrushBMP_BufferPic_TMP_1.Clone, TmpBrushBMP_BufferMsk_TMP_3 As Bitmap = TmpBrushBMP_BufferPic_TMP_1.Clone
                ' This render passes more flags than the selection brush does, and TMP_3 is filled
                ' with white instead of being rendered.
                PPPImgActiveFrame.RenderImageIntoBitmap(TmpBrushBMP_BufferPic_TMP_1, MouseRealX - VObjSelectionBrushBuffer.hDC_PicBfr.Width / 2, MouseRealY - VObjSelectionBrushBuffer.hDC_PicBfr.Height / 2, VObjSelectionBrushBuffer.hDC_PicBfr.Width, VObjSelectionBrushBuffer.hDC_PicBfr.Height, 1, True, False, True, True)
                ClsBmp(TmpBrushBMP_BufferMsk_TMP_3, Color.White)
                Dim TmpRadius_Blur_02 As Integer = Tool_MagicEraser_Propetries.BrushMagicTolerance / 10
                If TmpRadius_Blur_02 < 3 Then TmpRadius_Blur_02 = 3
                If Tool_MagicEraser_Propetries.BrushMagicTolerance >= 15 Then Call BlurNormalFast(TmpBrushBMP_BufferPic_TMP_1, TmpRadius_Blur_02)
                Dim TmpIEvolution_MagicBrush_ThresHold As Integer = Tool_MagicEraser_Propetries.BrushMagicTolerance / 10
                If TmpIEvolution_MagicBrush_ThresHold > 64 Then TmpIEvolution_MagicBrush_ThresHold = 64
                ApplyBrightnessContrast(TmpBrushBMP_BufferPic_TMP_1, 0, TmpIEvolution_MagicBrush_ThresHold)

                Dim BkColor_PntC As Color = TmpBrushBMP_BufferPic_TMP_1.GetPixel(VObjSelectionBrushBuffer.hDC_PicBfr.Width / 2, VObjSelectionBrushBuffer.hDC_PicBfr.Height / 2)

                MagicDetector.MagicWandSelectBrightnessLMask_RelativeTol_RGB(TmpBrushBMP_BufferPic_TMP_2, TmpBrushBMP_BufferPic_TMP_1, TmpBrushBMP_BufferMsk_TMP_3, VObjSelectionBrushBuffer.hDC_PicBfr.Width / 2, VObjSelectionBrushBuffer.hDC_PicBfr.Height / 2, Tool_MagicEraser_Propetries.BrushMagicTolerance, BkColor_PntC.R, BkColor_PntC.G, BkColor_PntC.B)

                Dim Tmp_IEvMagicWand_Bmp1 As Bitmap = ApplyIEvMagicWand(VObjSelectionBrushBuffer.hDC_PicBfr.Width / 2, VObjSelectionBrushBuffer.hDC_PicBfr.Height / 2, TmpBrushBMP_BufferPic_TMP_1, MagicLocationPoint, CLng(Tool_MagicEraser_Propetries.BrushMagicTolerance / 3), True)

                MagicDetector.BitBltHighValue(TmpBrushBMP_BufferPic_TMP_2, Tmp_IEvMagicWand_Bmp1, MagicLocationPoint.X, MagicLocationPoint.Y, Tmp_IEvMagicWand_Bmp1.Width, Tmp_IEvMagicWand_Bmp1.Height)
                Tmp_IEvMagicWand_Bmp1.Dispose() : Tmp_IEvMagicWand_Bmp1 = Nothing

                If Tool_MagicEraser_Propetries.BrushMagicType = MagicBrushType.SelectObjectViaCountor_FromInside Or Tool_MagicEraser_Propetries.BrushMagicType = MagicBrushType.SelectObjectViaCountor_FromOutside Or Tool_MagicEraser_Propetries.BrushMagicType = MagicBrushType.DirectAreaSelect Then
                    Dim TmpMagicDetect_TmpPic As Bitmap = TmpBrushBMP_BufferPic_TMP_2.Clone
                    Dim Tmp_TMP_g1 As Graphics = Graphics.FromImage(TmpMagicDetect_TmpPic)
                    Tmp_TMP_g1.DrawRectangle(Pens.Black, 0, 0, TmpMagicDetect_TmpPic.Width - 1, TmpMagicDetect_TmpPic.Height - 1)
                    MagicDetector.ClearBitmap(TmpBrushBMP_BufferPic_TMP_2)

                    MagicDetector.MagicWandSelectBrightnessLMask(TmpBrushBMP_BufferPic_TMP_2, TmpMagicDetect_TmpPic, TmpBrushBMP_BufferMsk_TMP_3, 0, 0)
                    TmpMagicDetect_TmpPic.Dispose() : TmpMagicDetect_TmpPic = Nothing

                    MagicDetector.NegativeBitmap(TmpBrushBMP_BufferPic_TMP_2)
                End If

                If Tool_MagicEraser_Propetries.MaxFilterWiHe > 0 Then
                    MagicDetector.AppalyMaximunFilter(TmpBrushBMP_BufferPic_TMP_2, TmpBrushBMP_BufferMsk_TMP_3, Tool_MagicEraser_Propetries.MaxFilterWiHe, Tool_MagicEraser_Propetries.MaxFilterWiHe)
                Else
                    TmpBrushBMP_BufferMsk_TMP_3.Dispose()
                    TmpBrushBMP_BufferMsk_TMP_3 = TmpBrushBMP_BufferPic_TMP_2.Clone
                End If

                BitBltBlueChLowValueFast(TmpBrushBMP_BufferMsk_TMP_3, VObjSelectionBrushBuffer.hDC_PicMsk)
                ' When anti-aliasing is set to 1, the final mask gets a Gaussian blur of 7 before
                ' painting.
                If Tool_MagicEraser_Propetries.SelectionAntiAlias = 1 Then BlurGaussianFast(7, TmpBrushBMP_BufferMsk_TMP_3)

                ' The stroke is painted at the pointer position, not offset by half the brush.
                PaintBrushPreformPaintStroke(VObjSelectionBrushBuffer.hDC_PicBfr, TmpBrushBMP_BufferMsk_TMP_3, MouseRealX, MouseRealY, 0, True, 1)

                UpdateBrushesSaveToHistoryRect(VObjSelectionBrushBuffer.hDC_PicBfr.Width, VObjSelectionBrushBuffer.hDC_PicBfr.Height)
                TmpBrushBMP_BufferPic_TMP_1.Dispose() : TmpBrushBMP_BufferPic_TMP_2.Dispose() : TmpBrushBMP_BufferMsk_TMP_3.Dispose()

            End If
        End If

        '--- CLONE BRUSH TOOL---
        If ActiveEditingTool = EditingToolType.ToolCloneBrush And CurrentMouseAction = MouseActionType.Action_Painting And e.Button <> Windows.Forms.MouseButtons.Right Then
            Dim PaintThisStrokeSample As Boolean = False
            If Math.Sqrt(((LastStrokeRealX - MouseRealX) ^ 2) + ((LastStrokeRealY - MouseRealY) ^ 2)) > BrushVObj.BrushIntervals Then PaintThisStrokeSample = True
            If (Last_MouseMove_RealX <> MouseRealX Or Last_MouseMove_RealY <> MouseRealY) And (PaintThisStrokeSample = True Or BrushVObj.BrushIntervalMode = PaintBrushIntervalsMode.ContinuesPaint) Then
                Dim CloneSrcBuff_X2 As Bitmap = New Bitmap(CtlBrushPicBfr.Width, CtlBrushPicBfr.Height, CtlBrushPicBfr.PixelFormat)
                ' The source image is read at the pointer minus the clone offset DesOffX/DesOffY
                ' and minus half the brush. Its picture goes into CtlBrushPicBfr and, with the
                ' mask flag, its mask into a new buffer. For example, pointer 300, offset 50 and a
                ' 40 px brush read from x 230.
                Glbl_CloneBrushSrc.SrcImg.PPPImgActiveFrame.RenderImageIntoBitmap(CtlBrushPicBfr, MouseRealX - Glbl_CloneBrushSrc.DesOffX - (BrushVObj.hDC_PicBfr.Width / 2), MouseRealY - Glbl_CloneBrushSrc.DesOffY - (BrushVObj.hDC_PicBfr.Height / 2), BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height, 1, False, False, False, False, Glbl_CloneBrushSrc.SrcLayersIDXs)
                Glbl_CloneBrushSrc.SrcImg.PPPImgActiveFrame.RenderImageIntoBitmap(CloneSrcBuff_X2, MouseRealX - Glbl_CloneBrushSrc.DesOffX - (BrushVObj.hDC_PicBfr.Width / 2), MouseRealY - Glbl_CloneBrushSrc.DesOffY - (BrushVObj.hDC_PicBfr.Height / 2), BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height, 1, False, True, False, False, Glbl_CloneBrushSrc.SrcLayersIDXs)

                ' The canvas texture is shifted by the negated pointer position before painting.
                If BrushVObj.RenderCanvasTexture = True Then BrushVObj.TranslateTextureBrush(-MouseRealX, -MouseRealY)
                ' The source mask is combined with CtlBrushMskBfr and then used as the stroke
                ' mask.
                BitBltLowValueFast(CloneSrcBuff_X2, CtlBrushMskBfr)

                Dim Tmp_InBrushPic As Bitmap, Tmp_InBrushMsk As Bitmap

                ' With dynamics on, the mask that is copied is the combined source mask, not
                ' CtlBrushMskBfr.
                If BrushVObj.BrushDynamicProperties.DynamicsEnabled = True Then
                    Tmp_InBrushPic = CType(CtlBrushPicBfr.Clone, Bitmap)
                    Tmp_InBrushMsk = CType(CloneSrcBuff_X2.Clone, Bitmap)
                    BrushVObj.RenderBrushDynamics(Tmp_InBrushPic, Tmp_InBrushMsk)
                    If Last_MouseMove_RealX <> -1 And Last_MouseMove_RealY <> -1 Then
                        BrushVObj.BrushDynamicProperties.CurPaintCyclePhase = BrushVObj.BrushDynamicProperties.CurPaintCyclePhase + Math.Sqrt(((MouseRealX - Last_MouseMove_RealX) ^ 2) + ((MouseRealY - Last_MouseMove_RealY) ^ 2))
                    End If
                Else
                    Tmp_InBrushPic = CtlBrushPicBfr : Tmp_InBrushMsk = CloneSrcBuff_X2
                End If

                Dim TmpMouseRealX As Integer = MouseRealX, TmpMouseRealY As Integer = MouseRealY
                Select Case BrushToolProperties.DrawOnInputSource
                    Case BurhSorceInputMode.SelectAndDrawOnFirstVisibleLayer
                        TmpMouseRealX = TmpMouseRealX - (BrushVObj.hDC_PicBfr.Width / 2) : TmpMouseRealY = TmpMouseRealY - (BrushVObj.hDC_PicBfr.Height / 2)
                        Dim Tmp_VobjLayer As Cls2010VectorialObject = ActiveVObjRef
                        PaintBrushPreformPaintStroke(Tmp_VobjLayer, Tmp_InBrushPic, Tmp_InBrushMsk, TmpMouseRealX, TmpMouseRealY, BrushVObj.BlendMode, 0, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing))

                    Case BurhSorceInputMode.DrawOnSelectedsLayerAlternate
                        PaintBrushPreformPaintStroke(Tmp_InBrushPic, Tmp_InBrushMsk, MouseRealX, MouseRealY, BrushVObj.BlendMode, True, 0, False, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing))

                    Case BurhSorceInputMode.DrawOnSelectedLayerWithCopy
                        PaintBrushPreformPaintStroke(Tmp_InBrushPic, Tmp_InBrushMsk, MouseRealX, MouseRealY, BrushVObj.BlendMode, True, 0, True, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing))

                End Select
                UpdateBrushesSaveToHistoryRect(CtlBrushPicBfr.Width, CtlBrushPicBfr.Height)
                CloneSrcBuff_X2.Dispose()
                LastStrokeRealX = MouseRealX : LastStrokeRealY = MouseRealY
            End If
        End If
        '-- -- -- -- -- 
        If ActiveEditingTool = EditingToolType.ToolCloneBrush Then
            If Not (Glbl_CloneBrushSrc.SrcImg Is Nothing) Then
                If Glbl_CloneBrushSrc.DesOffX <> 0 Or Glbl_CloneBrushSrc.DesOffY <> 0 Then
                    Glbl_CloneBrushSrc.SrcImg.RefreshCloneSourceViewPoint(CInt(MouseRealX - Glbl_CloneBrushSrc.DesOffX), CInt(MouseRealY - Glbl_CloneBrushSrc.DesOffY))
                Else
                    Glbl_CloneBrushSrc.SrcImg.RefreshCloneSourceViewPoint(Glbl_CloneBrushSrc.SrcX, Glbl_CloneBrushSrc.SrcY)

                End If

            End If
        End If

        '--- RECOVERY BRUSH TOOL---
        If ActiveEditingTool = EditingToolType.ToolRecoveryBrush And CurrentMouseAction = MouseActionType.Action_Painting And e.Button <> Windows.Forms.MouseButtons.Right Then
            If Last_MouseMove_RealX <> MouseRealX Or Last_MouseMove_RealY <> MouseRealY Then
                Dim CloneSrcBuff_X2 As Bitmap = New Bitmap(CtlBrushPicBfr.Width, CtlBrushPicBfr.Height, CtlBrushPicBfr.PixelFormat)
                ' Both the picture and the mask are rendered from that fixed point; the second
                ' call passes the mask flag.
                Glbl_RecoveryBrushSrc.SrcImg.PPPImgActiveFrame.RenderImageIntoBitmap(CtlBrushPicBfr, Glbl_RecoveryBrushSrc.SrcX - (BrushVObj.hDC_PicBfr.Width / 2), Glbl_RecoveryBrushSrc.SrcY - (BrushVObj.hDC_PicBfr.Height / 2), BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height, 1, False, False, False, False, Glbl_RecoveryBrushSrc.SrcLayersIDXs)
                Glbl_RecoveryBrushSrc.SrcImg.PPPImgActiveFrame.RenderImageIntoBitmap(CloneSrcBuff_X2, Glbl_RecoveryBrushSrc.SrcX - (BrushVObj.hDC_PicBfr.Width / 2), Glbl_RecoveryBrushSrc.SrcY - (BrushVObj.hDC_PicBfr.Height / 2), BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height, 1, False, True, False, False, Glbl_RecoveryBrushSrc.SrcLayersIDXs)

                If BrushVObj.RenderCanvasTexture = True Then BrushVObj.TranslateTextureBrush(-MouseRealX, -MouseRealY)
                BitBltLowValueFast(CloneSrcBuff_X2, CtlBrushMskBfr)

                Dim TmpMouseRealX As Integer = MouseRealX, TmpMouseRealY As Integer = MouseRealY
                Select Case BrushToolProperties.DrawOnInputSource
                    Case BurhSorceInputMode.SelectAndDrawOnFirstVisibleLayer
                        TmpMouseRealX = MouseRealX - (BrushVObj.hDC_PicBfr.Width / 2) : TmpMouseRealY = MouseRealY - (BrushVObj.hDC_PicBfr.Height / 2)
                        Dim Tmp_VobjLayer As Cls2010VectorialObject = ActiveVObjRef
                        PaintBrushPreformPaintStroke(Tmp_VobjLayer, CtlBrushPicBfr, CloneSrcBuff_X2, TmpMouseRealX, TmpMouseRealY, BrushVObj.BlendMode, 0, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing))

                    Case BurhSorceInputMode.DrawOnSelectedsLayerAlternate
                        PaintBrushPreformPaintStroke(CtlBrushPicBfr, CloneSrcBuff_X2, MouseRealX, MouseRealY, BrushVObj.BlendMode, True, 0, False, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing))

                    Case BurhSorceInputMode.DrawOnSelectedLayerWithCopy
                        PaintBrushPreformPaintStroke(CtlBrushPicBfr, CloneSrcBuff_X2, MouseRealX, MouseRealY, BrushVObj.BlendMode, True, 0, True, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing))

                End Select
                UpdateBrushesSaveToHistoryRect(CtlBrushPicBfr.Width, CtlBrushPicBfr.Height)
            End If
        End If

        ' While idle, the source marker is shown at that fixed point.
        If ActiveEditingTool = EditingToolType.ToolRecoveryBrush And CurrentMouseAction = MouseActionType.Action_Idle Then
            If Not (Glbl_RecoveryBrushSrc.SrcImg Is Nothing) Then
                Glbl_RecoveryBrushSrc.SrcImg.RefreshCloneSourceViewPoint(Glbl_RecoveryBrushSrc.SrcX, Glbl_RecoveryBrushSrc.SrcY)
            End If
        End If

        '--- MAGIC RECOVERY BRUSH TOOL---
        If ActiveEditingTool = EditingToolType.ToolMagicRecoveryBrush And CurrentMouseAction = MouseActionType.Action_Painting And e.Button <> Windows.Forms.MouseButtons.Right Then
            If Last_MouseMove_RealX <> MouseRealX Or Last_MouseMove_RealY <> MouseRealY Then

                Dim TmpRrealX1 As Integer = CInt(MouseRealX - (BrushVObj.hDC_PicBfr.Width / 2)), TmpRealY1 As Integer = CInt(MouseRealY - (BrushVObj.hDC_PicBfr.Height / 2))
                PPPImgActiveFrame.RenderImageIntoBitmap(CtlBrushPicBfr, TmpRrealX1, TmpRealY1, BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height, 1)

                ' Each of the four neighbour blocks is a full brush in size. With a 40 px brush
                ' whose top-left x is 100, the left block spans 60..99 and the right block
                ' 140..179.
                Dim X_Src_Target_Left As New Rectangle(TmpRrealX1 - BrushVObj.hDC_PicBfr.Width, TmpRealY1, BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height), X_Src_Target_Right As New Rectangle(TmpRrealX1 + BrushVObj.hDC_PicBfr.Width, TmpRealY1, BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height)
                Dim X_Src_Target_Top As New Rectangle(TmpRrealX1, TmpRealY1 - BrushVObj.hDC_PicBfr.Height, BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height), X_Src_Target_Down As New Rectangle(TmpRrealX1, TmpRealY1 + BrushVObj.hDC_PicBfr.Height, BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height)
                Dim X_Src_Left_BMP As New Bitmap(X_Src_Target_Left.Width, X_Src_Target_Left.Height, CtlBrushPicBfr.PixelFormat), X_Src_Right_BMP As New Bitmap(X_Src_Target_Right.Width, X_Src_Target_Right.Height, CtlBrushPicBfr.PixelFormat)
                Dim X_Src_Up_BMP As New Bitmap(X_Src_Target_Top.Width, X_Src_Target_Top.Height, CtlBrushPicBfr.PixelFormat), X_Src_Down_BMP As New Bitmap(X_Src_Target_Down.Width, X_Src_Target_Down.Height, CtlBrushPicBfr.PixelFormat)

                Dim X_Src_Left_BMP_Mask As New Bitmap(X_Src_Target_Left.Width, X_Src_Target_Left.Height, CtlBrushPicBfr.PixelFormat), X_Src_Right_BMP_Mask As New Bitmap(X_Src_Target_Right.Width, X_Src_Target_Right.Height, CtlBrushPicBfr.PixelFormat)
                Dim X_Src_Up_BMP_Mask As New Bitmap(X_Src_Target_Top.Width, X_Src_Target_Top.Height, CtlBrushPicBfr.PixelFormat), X_Src_Down_BMP_Mask As New Bitmap(X_Src_Target_Down.Width, X_Src_Target_Down.Height, CtlBrushPicBfr.PixelFormat)

                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Left_BMP, X_Src_Target_Left.X, X_Src_Target_Left.Y, X_Src_Target_Left.Width, X_Src_Target_Left.Height)
                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Right_BMP, X_Src_Target_Right.X, X_Src_Target_Right.Y, X_Src_Target_Right.Width, X_Src_Target_Right.Height)
                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Up_BMP, X_Src_Target_Top.X, X_Src_Target_Top.Y, X_Src_Target_Top.Width, X_Src_Target_Top.Height)
                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Down_BMP, X_Src_Target_Down.X, X_Src_Target_Down.Y, X_Src_Target_Down.Width, X_Src_Target_Down.Height)

                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Left_BMP_Mask, X_Src_Target_Left.X, X_Src_Target_Left.Y, X_Src_Target_Left.Width, X_Src_Target_Left.Height, , False, True)
                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Right_BMP_Mask, X_Src_Target_Right.X, X_Src_Target_Right.Y, X_Src_Target_Right.Width, X_Src_Target_Right.Height, , False, True)
                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Up_BMP_Mask, X_Src_Target_Top.X, X_Src_Target_Top.Y, X_Src_Target_Top.Width, X_Src_Target_Top.Height, , False, True)
                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Down_BMP_Mask, X_Src_Target_Down.X, X_Src_Target_Down.Y, X_Src_Target_Down.Width, X_Src_Target_Down.Height, , False, True)

                ' Blocks and masks are mirrored toward the brush, left and right horizontally and
                ' top and bottom vertically, so the pixels nearest the brush edge land on that
                ' edge.
                X_Src_Left_BMP.RotateFlip(RotateFlipType.RotateNoneFlipX) : X_Src_Right_BMP.RotateFlip(RotateFlipType.RotateNoneFlipX)
                X_Src_Up_BMP.RotateFlip(RotateFlipType.RotateNoneFlipY) : X_Src_Down_BMP.RotateFlip(RotateFlipType.RotateNoneFlipY)

                X_Src_Left_BMP_Mask.RotateFlip(RotateFlipType.RotateNoneFlipX) : X_Src_Right_BMP_Mask.RotateFlip(RotateFlipType.RotateNoneFlipX)
                X_Src_Up_BMP_Mask.RotateFlip(RotateFlipType.RotateNoneFlipY) : X_Src_Down_BMP_Mask.RotateFlip(RotateFlipType.RotateNoneFlipY)


                Dim CloneSrcBuff_X2_Mask_X As Bitmap = New Bitmap(BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height, CtlBrushPicBfr.PixelFormat)

                ' The horizontal mask is a triangle from the left edge to a point at 0.7 of the
                ' width and half the height. It is filled with a white-to-transparent gradient
                ' running left to right on a bitmap first passed through BCls, then blurred with
                ' radius 7.
                Dim DrawLinerGradQuater As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, CloneSrcBuff_X2_Mask_X.Width, CloneSrcBuff_X2_Mask_X.Height), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(0, 0, 0, 0), 0)
                Dim g3 As Graphics = Graphics.FromImage(CloneSrcBuff_X2_Mask_X)
                BCls(CloneSrcBuff_X2_Mask_X)
                Dim Tmp_1Point_Grad_X() As Point = New Point(2) {}
                Tmp_1Point_Grad_X(0).X = 0 : Tmp_1Point_Grad_X(0).Y = 0
                Tmp_1Point_Grad_X(1).X = 0.7 * CloneSrcBuff_X2_Mask_X.Width : Tmp_1Point_Grad_X(1).Y = CloneSrcBuff_X2_Mask_X.Height / 2
                Tmp_1Point_Grad_X(2).X = 0 : Tmp_1Point_Grad_X(2).Y = CloneSrcBuff_X2_Mask_X.Height
                g3.FillPolygon(DrawLinerGradQuater, Tmp_1Point_Grad_X)

                Dim CloneSrcBuff_X2_Mask_Y As Bitmap = New Bitmap(BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height, CtlBrushPicBfr.PixelFormat)
                ' The vertical mask is the matching triangle from the top edge down to 0.7 of the
                ' height, with its gradient at 90 degrees.
                Dim DrawLinerGradV_Quater As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, CloneSrcBuff_X2_Mask_Y.Width, CloneSrcBuff_X2_Mask_Y.Height), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(0, 0, 0, 0), 90)
                Dim g4 As Graphics = Graphics.FromImage(CloneSrcBuff_X2_Mask_Y)
                BCls(CloneSrcBuff_X2_Mask_Y)
                Dim Tmp_1Point_Grad_Y() As Point = New Point(2) {}
                Tmp_1Point_Grad_Y(0).X = 0 : Tmp_1Point_Grad_Y(0).Y = 0
                Tmp_1Point_Grad_Y(1).X = CloneSrcBuff_X2_Mask_X.Width : Tmp_1Point_Grad_Y(1).Y = 0
                Tmp_1Point_Grad_Y(2).X = CloneSrcBuff_X2_Mask_X.Width / 2 : Tmp_1Point_Grad_Y(2).Y = 0.7 * CloneSrcBuff_X2_Mask_X.Height
                g4.FillPolygon(DrawLinerGradV_Quater, Tmp_1Point_Grad_Y)

                BlurNormalFast(CloneSrcBuff_X2_Mask_X, CInt(7))
                BlurNormalFast(CloneSrcBuff_X2_Mask_Y, CInt(7))

                Dim MagicDetector As New ClassBitmapFunctions1

                ' Moving right of the press point blends in the mirrored left block. The mask is
                ' then flipped horizontally, and moving left of the press point blends in the
                ' mirrored right block instead. At most one of the two applies per event.
                If MouseRealX > MouseDown_RealX Then
                    BitBltBlueChLowValueFast(X_Src_Left_BMP_Mask, CloneSrcBuff_X2_Mask_X)
                    MagicDetector.PosAlphaMaskBlt24_WithZoom(CtlBrushPicBfr, CtlBrushPicBfr, X_Src_Left_BMP, X_Src_Left_BMP_Mask, 0, 0, CtlBrushPicBfr.Width, CtlBrushPicBfr.Height, 0, 0, 0, 0)
                End If

                CloneSrcBuff_X2_Mask_X.RotateFlip(RotateFlipType.RotateNoneFlipX)
                CloneSrcBuff_X2_Mask_Y.RotateFlip(RotateFlipType.RotateNoneFlipY)

                If MouseRealX < MouseDown_RealX Then
                    BitBltBlueChLowValueFast(X_Src_Right_BMP_Mask, CloneSrcBuff_X2_Mask_X)
                    MagicDetector.PosAlphaMaskBlt24_WithZoom(CtlBrushPicBfr, CtlBrushPicBfr, X_Src_Right_BMP, X_Src_Right_BMP_Mask, 0, 0, CtlBrushPicBfr.Width, CtlBrushPicBfr.Height, 0, 0, 0, 0)
                End If
                MagicDetector = Nothing
                g3.Dispose() : g4.Dispose() : DrawLinerGradQuater.Dispose() : DrawLinerGradV_Quater.Dispose()
                CloneSrcBuff_X2_Mask_X.Dispose() : CloneSrcBuff_X2_Mask_Y.Dispose()
                X_Src_Left_BMP.Dispose() : X_Src_Right_BMP.Dispose() : X_Src_Up_BMP.Dispose() : X_Src_Down_BMP.Dispose()
                X_Src_Left_BMP_Mask.Dispose() : X_Src_Right_BMP_Mask.Dispose() : X_Src_Up_BMP_Mask.Dispose() : X_Src_Down_BMP_Mask.Dispose()
                ' After the picture is patched, the stroke mask is read from the frame over the
                ' brush area and combined with CtlBrushMskBfr.
                Dim CloneSrcBuff_X2 As New Bitmap(CtlBrushPicBfr.Width, CtlBrushPicBfr.Height, CtlBrushPicBfr.PixelFormat)
                PPPImgActiveFrame.RenderImageIntoBitmap(CloneSrcBuff_X2, TmpRrealX1, TmpRealY1, BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height, 1, False, True)

                If BrushVObj.RenderCanvasTexture = True Then BrushVObj.TranslateTextureBrush(-MouseRealX, -MouseRealY)
                BitBltLowValueFast(CloneSrcBuff_X2, CtlBrushMskBfr)

                Select Case BrushToolProperties.DrawOnInputSource
                    Case BurhSorceInputMode.SelectAndDrawOnFirstVisibleLayer
                        Dim TmpMouseRealX As Integer = MouseRealX - (BrushVObj.hDC_PicBfr.Width / 2), TmpMouseRealY As Integer = MouseRealY - (BrushVObj.hDC_PicBfr.Height / 2)
                        Dim Tmp_VobjLayer As Cls2010VectorialObject = ActiveVObjRef
                        PaintBrushPreformPaintStroke(Tmp_VobjLayer, CtlBrushPicBfr, CloneSrcBuff_X2, TmpMouseRealX, TmpMouseRealY, BrushVObj.BlendMode, 0, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing))

                    Case BurhSorceInputMode.DrawOnSelectedsLayerAlternate
                        PaintBrushPreformPaintStroke(CtlBrushPicBfr, CloneSrcBuff_X2, MouseRealX, MouseRealY, BrushVObj.BlendMode, True, 0, False, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing))

                    Case BurhSorceInputMode.DrawOnSelectedLayerWithCopy
                        PaintBrushPreformPaintStroke(CtlBrushPicBfr, CloneSrcBuff_X2, MouseRealX, MouseRealY, BrushVObj.BlendMode, True, 0, True, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing))

                End Select
                UpdateBrushesSaveToHistoryRect(CtlBrushPicBfr.Width, CtlBrushPicBfr.Height)
                CloneSrcBuff_X2.Dispose()
            End If
        End If

        '--- FACIAL RECOVERY BRUSH TOOL---
        If ActiveEditingTool = EditingToolType.ToolFacialRecoveryBrush And CurrentMouseAction = MouseActionType.Action_Painting And e.Button <> Windows.Forms.MouseButtons.Right Then
            If Last_MouseMove_RealX <> MouseRealX Or Last_MouseMove_RealY <> MouseRealY Then
                Dim TmpRrealX1 As Integer = CInt(MouseRealX - (BrushVObj.hDC_PicBfr.Width / 2)), TmpRealY1 As Integer = CInt(MouseRealY - (BrushVObj.hDC_PicBfr.Height / 2))
                PPPImgActiveFrame.RenderImageIntoBitmap(CtlBrushPicBfr, TmpRrealX1, TmpRealY1, BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height, 1)

                ' Strips half the brush size, lying just outside the brush on each side.
                ' With a 40 px brush at x 100, the left strip spans
                ' 80..99 and the right strip 140..159.
                Dim X_Src_Target_Left As New Rectangle(CInt(TmpRrealX1 - (BrushVObj.hDC_PicBfr.Width / 2)), TmpRealY1, CInt(BrushVObj.hDC_PicBfr.Width / 2), BrushVObj.hDC_PicBfr.Height), X_Src_Target_Right As New Rectangle(TmpRrealX1 + BrushVObj.hDC_PicBfr.Width, TmpRealY1, CInt(BrushVObj.hDC_PicBfr.Width / 2), BrushVObj.hDC_PicBfr.Height)
                Dim X_Src_Target_Top As New Rectangle(TmpRrealX1, CInt(TmpRealY1 - (BrushVObj.hDC_PicBfr.Height / 2)), BrushVObj.hDC_PicBfr.Width, CInt(BrushVObj.hDC_PicBfr.Height / 2)), X_Src_Target_Down As New Rectangle(TmpRrealX1, TmpRealY1 + BrushVObj.hDC_PicBfr.Height, BrushVObj.hDC_PicBfr.Width, CInt(BrushVObj.hDC_PicBfr.Height / 2))
                Dim X_Src_Left_BMP As New Bitmap(X_Src_Target_Left.Width, X_Src_Target_Left.Height, CtlBrushPicBfr.PixelFormat), X_Src_Right_BMP As New Bitmap(X_Src_Target_Right.Width, X_Src_Target_Right.Height, CtlBrushPicBfr.PixelFormat)
                Dim X_Src_Up_BMP As New Bitmap(X_Src_Target_Top.Width, X_Src_Target_Top.Height, CtlBrushPicBfr.PixelFormat), X_Src_Down_BMP As New Bitmap(X_Src_Target_Down.Width, X_Src_Target_Down.Height, CtlBrushPicBfr.PixelFormat)

                Dim X_Src_Left_BMP_Mask As New Bitmap(X_Src_Target_Left.Width, X_Src_Target_Left.Height, CtlBrushPicBfr.PixelFormat), X_Src_Right_BMP_Mask As New Bitmap(X_Src_Target_Right.Width, X_Src_Target_Right.Height, CtlBrushPicBfr.PixelFormat)
                Dim X_Src_Up_BMP_Mask As New Bitmap(X_Src_Target_Top.Width, X_Src_Target_Top.Height, CtlBrushPicBfr.PixelFormat), X_Src_Down_BMP_Mask As New Bitmap(X_Src_Target_Down.Width, X_Src_Target_Down.Height, CtlBrushPicBfr.PixelFormat)

                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Left_BMP, X_Src_Target_Left.X, X_Src_Target_Left.Y, X_Src_Target_Left.Width, X_Src_Target_Left.Height)
                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Right_BMP, X_Src_Target_Right.X, X_Src_Target_Right.Y, X_Src_Target_Right.Width, X_Src_Target_Right.Height)
                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Up_BMP, X_Src_Target_Top.X, X_Src_Target_Top.Y, X_Src_Target_Top.Width, X_Src_Target_Top.Height)
                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Down_BMP, X_Src_Target_Down.X, X_Src_Target_Down.Y, X_Src_Target_Down.Width, X_Src_Target_Down.Height)

                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Left_BMP_Mask, X_Src_Target_Left.X, X_Src_Target_Left.Y, X_Src_Target_Left.Width, X_Src_Target_Left.Height, , False, True)
                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Right_BMP_Mask, X_Src_Target_Right.X, X_Src_Target_Right.Y, X_Src_Target_Right.Width, X_Src_Target_Right.Height, , False, True)
                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Up_BMP_Mask, X_Src_Target_Top.X, X_Src_Target_Top.Y, X_Src_Target_Top.Width, X_Src_Target_Top.Height, , False, True)
                PPPImgActiveFrame.RenderImageIntoBitmap(X_Src_Down_BMP_Mask, X_Src_Target_Down.X, X_Src_Target_Down.Y, X_Src_Target_Down.Width, X_Src_Target_Down.Height, , False, True)

                X_Src_Left_BMP.RotateFlip(RotateFlipType.RotateNoneFlipX) : X_Src_Right_BMP.RotateFlip(RotateFlipType.RotateNoneFlipX)
                X_Src_Up_BMP.RotateFlip(RotateFlipType.RotateNoneFlipY) : X_Src_Down_BMP.RotateFlip(RotateFlipType.RotateNoneFlipY)

                X_Src_Left_BMP_Mask.RotateFlip(RotateFlipType.RotateNoneFlipX) : X_Src_Right_BMP_Mask.RotateFlip(RotateFlipType.RotateNoneFlipX)
                X_Src_Up_BMP_Mask.RotateFlip(RotateFlipType.RotateNoneFlipY) : X_Src_Down_BMP_Mask.RotateFlip(RotateFlipType.RotateNoneFlipY)


                ' Each gradient mask matches its strip's size. The gradient fills only half of it
                ' (the left half for the horizontal mask, the top half for the vertical), and the
                ' rest stays as cleared. Both masks are blurred with radius 7.
                Dim CloneSrcBuff_X2_Mask_X As Bitmap = New Bitmap(X_Src_Left_BMP.Width, X_Src_Left_BMP.Height, X_Src_Left_BMP.PixelFormat)

                Dim DrawLinerGradQuater As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, CloneSrcBuff_X2_Mask_X.Width, CloneSrcBuff_X2_Mask_X.Height), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(0, 0, 0, 0), 0)
                Dim g3 As Graphics = Graphics.FromImage(CloneSrcBuff_X2_Mask_X)
                BCls(CloneSrcBuff_X2_Mask_X)
                g3.FillRectangle(DrawLinerGradQuater, 0, 0, CInt(0.5 * CloneSrcBuff_X2_Mask_X.Width), CloneSrcBuff_X2_Mask_X.Height)

                Dim CloneSrcBuff_X2_Mask_Y As Bitmap = New Bitmap(X_Src_Up_BMP.Width, X_Src_Up_BMP.Height, X_Src_Up_BMP.PixelFormat)
                Dim DrawLinerGradV_Quater As New Drawing2D.LinearGradientBrush(New Rectangle(0, 0, CloneSrcBuff_X2_Mask_Y.Width, CloneSrcBuff_X2_Mask_Y.Height), Color.FromArgb(255, 255, 255, 255), Color.FromArgb(0, 0, 0, 0), 90)
                Dim g4 As Graphics = Graphics.FromImage(CloneSrcBuff_X2_Mask_Y)
                BCls(CloneSrcBuff_X2_Mask_Y)
                g4.FillRectangle(DrawLinerGradV_Quater, 0, 0, CloneSrcBuff_X2_Mask_Y.Width, CInt(0.5 * CloneSrcBuff_X2_Mask_Y.Height))

                BlurNormalFast(CloneSrcBuff_X2_Mask_X, CInt(7))
                BlurNormalFast(CloneSrcBuff_X2_Mask_Y, CInt(7))

                Dim MagicDetector As New ClassBitmapFunctions1

                ' All four strips are blended, in the order up, left, down, right; later ones
                ' cover earlier ones where they overlap. The masks are flipped before down and
                ' right so the gradient starts from the opposite side, and those two strips are
                ' placed against the bottom and right edges.
                BitBltBlueChLowValueFast(X_Src_Up_BMP_Mask, CloneSrcBuff_X2_Mask_Y)
                MagicDetector.PosAlphaMaskBlt24_WithZoom(CtlBrushPicBfr, CtlBrushPicBfr, X_Src_Up_BMP, X_Src_Up_BMP_Mask, 0, 0, CtlBrushPicBfr.Width, CtlBrushPicBfr.Height, 0, 0, 0, 0)
                BitBltBlueChLowValueFast(X_Src_Left_BMP_Mask, CloneSrcBuff_X2_Mask_X)
                MagicDetector.PosAlphaMaskBlt24_WithZoom(CtlBrushPicBfr, CtlBrushPicBfr, X_Src_Left_BMP, X_Src_Left_BMP_Mask, 0, 0, CtlBrushPicBfr.Width, CtlBrushPicBfr.Height, 0, 0, 0, 0)

                CloneSrcBuff_X2_Mask_X.RotateFlip(RotateFlipType.RotateNoneFlipX) : CloneSrcBuff_X2_Mask_Y.RotateFlip(RotateFlipType.RotateNoneFlipY)

                BitBltBlueChLowValueFast(X_Src_Down_BMP_Mask, CloneSrcBuff_X2_Mask_Y)
                MagicDetector.PosAlphaMaskBlt24_WithZoom(CtlBrushPicBfr, CtlBrushPicBfr, X_Src_Down_BMP, X_Src_Down_BMP_Mask, 0, BrushVObj.hDC_PicBfr.Height - X_Src_Down_BMP.Height, CtlBrushPicBfr.Width, CtlBrushPicBfr.Height, 0, 0, 0, 0)
                BitBltBlueChLowValueFast(X_Src_Right_BMP_Mask, CloneSrcBuff_X2_Mask_X)
                MagicDetector.PosAlphaMaskBlt24_WithZoom(CtlBrushPicBfr, CtlBrushPicBfr, X_Src_Right_BMP, X_Src_Right_BMP_Mask, BrushVObj.hDC_PicBfr.Width - X_Src_Right_BMP.Width, 0, CtlBrushPicBfr.Width, CtlBrushPicBfr.Height, 0, 0, 0, 0)

                Dim CloneSrcBuff_X2 As New Bitmap(CtlBrushPicBfr.Width, CtlBrushPicBfr.Height, CtlBrushPicBfr.PixelFormat)
                PPPImgActiveFrame.RenderImageIntoBitmap(CloneSrcBuff_X2, TmpRrealX1, TmpRealY1, BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height, 1, False, True)

                If BrushVObj.RenderCanvasTexture = True Then BrushVObj.TranslateTextureBrush(-MouseRealX, -MouseRealY)
                BitBltLowValueFast(CloneSrcBuff_X2, CtlBrushMskBfr)

                Select Case BrushToolProperties.DrawOnInputSource
                    Case BurhSorceInputMode.SelectAndDrawOnFirstVisibleLayer
                        Dim TmpMouseRealX As Integer = MouseRealX - (BrushVObj.hDC_PicBfr.Width / 2), TmpMouseRealY As Integer = MouseRealY - (BrushVObj.hDC_PicBfr.Height / 2)
                        Dim Tmp_VobjLayer As Cls2010VectorialObject = ActiveVObjRef
                        PaintBrushPreformPaintStroke(Tmp_VobjLayer, CtlBrushPicBfr, CloneSrcBuff_X2, TmpMouseRealX, TmpMouseRealY, BrushVObj.BlendMode, 0, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing))

                    Case BurhSorceInputMode.DrawOnSelectedsLayerAlternate
                        PaintBrushPreformPaintStroke(CtlBrushPicBfr, CloneSrcBuff_X2, MouseRealX, MouseRealY, BrushVObj.BlendMode, True, 0, False, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing))

                    Case BurhSorceInputMode.DrawOnSelectedLayerWithCopy
                        PaintBrushPreformPaintStroke(CtlBrushPicBfr, CloneSrcBuff_X2, MouseRealX, MouseRealY, BrushVObj.BlendMode, True, 0, True, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing))

                End Select
                UpdateBrushesSaveToHistoryRect(CtlBrushPicBfr.Width, CtlBrushPicBfr.Height)
            End If
        End If

        '--- REFINER BRUSH TOOL---
        If ActiveEditingTool = EditingToolType.ToolRefinerBrush And CurrentMouseAction = MouseActionType.Action_Painting And e.Button <> Windows.Forms.MouseButtons.Right Then
            If Last_MouseMove_RealX <> MouseRealX Or Last_MouseMove_RealY <> MouseRealY Then
                Dim TmpRrealX1 As Integer = CInt(MouseRealX - (BrushVObj.hDC_PicBfr.Width / 2)), TmpRealY1 As Integer = CInt(MouseRealY - (BrushVObj.hDC_PicBfr.Height / 2))
                PPPImgActiveFrame.RenderImageIntoBitmap(CtlBrushPicBfr, TmpRrealX1, TmpRealY1, BrushVObj.hDC_PicBfr.Width, BrushVObj.hDC_PicBfr.Height, 1)

                Select Case BrushVObj.BrushRefinerEffect
                    Case PaintBrushRefineEffect.RefineEffect_Brightness
                        ' Brightness passes the value as the second argument of
                        ' ApplyBrightnessContrast; Brightness2 passes it as the third.
                        ApplyBrightnessContrast(CtlBrushPicBfr, CInt(BrushVObj.BrushRefinerParam1_Value), 0)
                    Case PaintBrushRefineEffect.RefineEffect_RedEyeReduction
                        ' The red-eye arguments follow the parameter's distance from its default.
                        ' At default + 5 they are the value itself, then 15, 65 and 65.
                        ApplyRedEyeReduction(CtlBrushPicBfr, CLng(BrushVObj.BrushRefinerParam1_Value), CLng(10 + (BrushVObj.BrushRefinerParam1_Value - BrushVObj.BrushRefinerParam1.ParamDefualtValue) / 1), CLng(60 + (BrushVObj.BrushRefinerParam1_Value - BrushVObj.BrushRefinerParam1.ParamDefualtValue) / 1), CLng(60 + (BrushVObj.BrushRefinerParam1_Value - BrushVObj.BrushRefinerParam1.ParamDefualtValue) / 1))
                    Case PaintBrushRefineEffect.RefineEffect_Brightness2
                        ApplyBrightnessContrast(CtlBrushPicBfr, 0, CInt(BrushVObj.BrushRefinerParam1_Value))
                    Case PaintBrushRefineEffect.RefineEffect_Saturation
                        ApplyHSL(CtlBrushPicBfr, 0, CLng(BrushVObj.BrushRefinerParam1_Value), 0)
                    Case PaintBrushRefineEffect.RefineEffect_Hue
                        ApplyHSL(CtlBrushPicBfr, CLng(BrushVObj.BrushRefinerParam1_Value), 0, 0)
                    Case PaintBrushRefineEffect.RefineEffect_Luminasity
                        ApplyHSL(CtlBrushPicBfr, 0, 0, CLng(BrushVObj.BrushRefinerParam1_Value))

                    Case PaintBrushRefineEffect.RefineEffect_SharpStrong
                        ApplyRasterSharp_Special(CtlBrushPicBfr, 0, CInt(BrushVObj.BrushRefinerParam1_Value), CInt(BrushVObj.BrushRefinerParam1_Value), 10)
                    Case PaintBrushRefineEffect.RefineEffect_Blur
                        ApplyRasterGaussian(CtlBrushPicBfr, CInt(BrushVObj.BrushRefinerParam1_Value))
                    Case PaintBrushRefineEffect.RefineEffect_Enhance
                        ApplyRGBabs(CtlBrushPicBfr, CInt(BrushVObj.BrushRefinerParam1_Value), CInt(BrushVObj.BrushRefinerParam1_Value / 2), CInt(BrushVObj.BrushRefinerParam1_Value / 4))
                    Case PaintBrushRefineEffect.RefineEffect_Smooth
                        ApplyRGBabs(CtlBrushPicBfr, CInt(-BrushVObj.BrushRefinerParam1_Value / 2), CInt(-BrushVObj.BrushRefinerParam1_Value / 2), CInt(-BrushVObj.BrushRefinerParam1_Value / 2))
                    Case PaintBrushRefineEffect.RefineEffect_Emboss
                        ApplyRGBabs(CtlBrushPicBfr, CInt(BrushVObj.BrushRefinerParam1_Value), CInt(BrushVObj.BrushRefinerParam1_Value / 2), CInt(BrushVObj.BrushRefinerParam1_Value / 4))

                    Case PaintBrushRefineEffect.RefineEffect_MoveX

                        ' MoveX, MoveY and ScaleY redraw the buffer onto itself, shifted by a
                        ' share of the pointer's step. The share is (50 + value) / 100, so a value
                        ' of 50 shifts by the full step and 0 by half. A step of 4,2 at value 0
                        ' gives 2,1.
                        Dim RaioX_LatMove As Double = (50 + BrushVObj.BrushRefinerParam1_Value) / 100
                        Dim InBrushPicX As Bitmap = CType(CtlBrushPicBfr.Clone, Bitmap)
                        Dim g_XY As Graphics = Graphics.FromImage(CtlBrushPicBfr)
                        g_XY.DrawImage(InBrushPicX, CInt(RaioX_LatMove * (MouseRealX - Last_MouseMove_RealX)), CInt(RaioX_LatMove * (MouseRealY - Last_MouseMove_RealY)), InBrushPicX.Width, InBrushPicX.Height)

                    Case PaintBrushRefineEffect.RefineEffect_MoveY

                        Dim RaioX_LatMove As Double = (50 + BrushVObj.BrushRefinerParam1_Value) / 100
                        Dim InBrushPicX As Bitmap = CType(CtlBrushPicBfr.Clone, Bitmap)
                        Dim g_XY As Graphics = Graphics.FromImage(CtlBrushPicBfr)
                        g_XY.DrawImage(InBrushPicX, CInt(RaioX_LatMove * (MouseRealX - Last_MouseMove_RealX)), CInt(RaioX_LatMove * (MouseRealY - Last_MouseMove_RealY)), InBrushPicX.Width, InBrushPicX.Height)

                    Case PaintBrushRefineEffect.RefineEffect_ScaleX
                        ' ScaleX passes 100 + value to ResizeBitmap and draws the result centred
                        ' on a buffer first passed through BCls.
                        Dim RaioX_LatMove As Double = (100 + BrushVObj.BrushRefinerParam1_Value)
                        Dim BrushLargerShapeALL As Bitmap
                        ResizeBitmap(CtlBrushPicBfr, BrushLargerShapeALL, RaioX_LatMove, Drawing2D.InterpolationMode.Bilinear)
                        BCls(CtlBrushPicBfr)
                        Dim g_XY As Graphics = Graphics.FromImage(CtlBrushPicBfr)
                        g_XY.DrawImage(BrushLargerShapeALL, CInt((CtlBrushPicBfr.Width - BrushLargerShapeALL.Width) / 2), CInt((CtlBrushPicBfr.Height - BrushLargerShapeALL.Height) / 2), BrushLargerShapeALL.Width, BrushLargerShapeALL.Height)

                    Case PaintBrushRefineEffect.RefineEffect_ScaleY

                        Dim RaioX_LatMove As Double = (50 + BrushVObj.BrushRefinerParam1_Value) / 100
                        Dim InBrushPicX As Bitmap = CType(CtlBrushPicBfr.Clone, Bitmap)
                        Dim g_XY As Graphics = Graphics.FromImage(CtlBrushPicBfr)
                        g_XY.DrawImage(InBrushPicX, CInt(RaioX_LatMove * (MouseRealX - Last_MouseMove_RealX)), CInt(RaioX_LatMove * (MouseRealY - Last_MouseMove_RealY)), InBrushPicX.Width, InBrushPicX.Height)

                    Case PaintBrushRefineEffect.RefineEffect_DoubleFocus
                        ' DoubleFocus shrinks the buffer by 1 - value/100 and centres the result.
                        ' A value of 20 on a 50 px buffer gives 40 px, drawn at offset 5.
                        Dim RaioX_LatScale As Double = (1 - (BrushVObj.BrushRefinerParam1_Value / 100))
                        Dim SmallerBrushShape As Bitmap
                        ResizeBitmap_ForThumb(CtlBrushPicBfr, SmallerBrushShape, CInt(RaioX_LatScale * CtlBrushPicBfr.Width), CInt(RaioX_LatScale * CtlBrushPicBfr.Height), Drawing2D.InterpolationMode.HighQualityBilinear)
                        BCls(CtlBrushPicBfr)
                        Dim g_XY As Graphics = Graphics.FromImage(CtlBrushPicBfr)
                        g_XY.DrawImage(SmallerBrushShape, CInt((CtlBrushPicBfr.Width - SmallerBrushShape.Width) / 2), CInt((CtlBrushPicBfr.Height - SmallerBrushShape.Height) / 2), SmallerBrushShape.Width, SmallerBrushShape.Height)

                End Select


                Select Case BrushToolProperties.DrawOnInputSource
                    Case BurhSorceInputMode.SelectAndDrawOnFirstVisibleLayer
                        Dim Tmp_VobjLayer As Cls2010VectorialObject = ActiveVObjRef
                        ' In first-visible-layer mode, the top-left position computed at the start
                        ' of the block is used; the other modes pass the pointer centre.
                        PaintBrushPreformPaintStroke(Tmp_VobjLayer, CtlBrushPicBfr, CtlBrushMskBfr, TmpRrealX1, TmpRealY1, BrushVObj.BlendMode, 0, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing))

                    Case BurhSorceInputMode.DrawOnSelectedsLayerAlternate
                        PaintBrushPreformPaintStroke(CtlBrushPicBfr, CtlBrushMskBfr, MouseRealX, MouseRealY, BrushVObj.BlendMode, True, 0, False, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing))

                    Case BurhSorceInputMode.DrawOnSelectedLayerWithCopy
                        PaintBrushPreformPaintStroke(CtlBrushPicBfr, CtlBrushMskBfr, MouseRealX, MouseRealY, BrushVObj.BlendMode, True, 0, True, True, BrushVObj.FillOpacity, IIf(BrushVObj.RenderCanvasTexture = True, BrushVObj.CanavasGdiPTextureBrush, Nothing))

                End Select
                UpdateBrushesSaveToHistoryRect(CtlBrushPicBfr.Width, CtlBrushPicBfr.Height)
            End If
        End If
        ' Axis lines are redrawn only when the control position changed. The pointer's crosshair
        ' then spans the whole view image.
        If Switch_AxisLines = True And (Last_MouseMove_ViewX <> e.X Or Last_MouseMove_ViewY <> e.Y) Then
            ' PicImgV is hidden while its image is rebuilt and shown again just before Refresh.
            PicImgV.Visible = False
            If CurrentMouseAction = MouseActionType.Action_Idle Then
                ' And binds tighter than Or, so the test reads: objects are selected, or a crop
                ' frame exists while a crop or leveler tool is active. In either case the object
                ' interface is redrawn; otherwise the clean buffer is restored. Outside idle, the
                ' image left by the earlier blocks is kept and the crosshair is drawn on top of
                ' it.
                If SelectedObjectsCount > 0 Or VirtualCropRealRect IsNot Nothing And (ActiveEditingTool = EditingToolType.ToolCrop Or ActiveEditingTool = EditingToolType.ToolLevelerCrop) Then
                    RefreshObjectInterface_WitoutRefreshImage(False)
                Else
                    If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone
                End If
            End If
            Dim g3 As Graphics = Graphics.FromImage(PicImgV.Image)
            If Switch_AxisLines = True Then

                ' Each axis is drawn in the first colour as a solid line, then in the second
                ' colour dashed over it.
                Dim Tmp_AxisLines_BlackPen As New Pen(AxisLinesColor1, 1)
                g3.DrawLine(Tmp_AxisLines_BlackPen, 0, e.Y, PicImgV.Image.Width, e.Y)
                g3.DrawLine(Tmp_AxisLines_BlackPen, e.X, 0, e.X, PicImgV.Image.Height)
                Dim Tmp_AxisLines_WhitePen As New Pen(AxisLinesColor2, 1)
                Tmp_AxisLines_WhitePen.DashStyle = Drawing2D.DashStyle.Dash
                g3.DrawLine(Tmp_AxisLines_WhitePen, 0, e.Y, PicImgV.Image.Width, e.Y)
                g3.DrawLine(Tmp_AxisLines_WhitePen, e.X, 0, e.X, PicImgV.Image.Height)
                Tmp_AxisLines_BlackPen.Dispose() : Tmp_AxisLines_WhitePen.Dispose()
            End If
            g3.Dispose()
            ' The selection outline and the grid are drawn after the crosshair, while the control
            ' is still hidden.
            If SelectedArea Then AnimanteSelArea()
            If Switch_ShowGrid = True Then RefreshGrid(False)
            PicImgV.Visible = True
            PicImgV.Refresh()
        End If
        ' When the mouse action is not idle, the grid is refreshed again with True on every move.
        If Switch_ShowGrid = True And CurrentMouseAction <> MouseActionType.Action_Idle Then RefreshGrid(True)

        ' Ruler markers: after each ruler repaints, a small triangle is drawn directly on its
        ' window at the pointer position, shifted by PicImgV's Left or Top so it lines up with the
        ' view.
        If Switch_ShowRulers = True Then
            Me.PicRulersX.Refresh()
            Me.PicRulersY.Refresh()
            Dim jk As Graphics = Graphics.FromHwnd(Me.PicRulersX.Handle)
            Dim hk As Graphics = Graphics.FromHwnd(Me.PicRulersY.Handle)
            jk.SmoothingMode = SmoothingMode.AntiAlias
            hk.SmoothingMode = SmoothingMode.AntiAlias
            Dim TmpHorCursorCrs(2) As Point
            ' With RulersWiHe at 20, the horizontal marker points to y 20 from a base at y 10 that
            ' is 8 px wide. The vertical marker is the same shape turned sideways.
            TmpHorCursorCrs(0).X = e.X + Me.PicImgV.Left : TmpHorCursorCrs(0).Y = RulersWiHe
            TmpHorCursorCrs(1).X = e.X + Me.PicImgV.Left - 4 : TmpHorCursorCrs(1).Y = CInt(0.5 * RulersWiHe)
            TmpHorCursorCrs(2).X = e.X + Me.PicImgV.Left + 4 : TmpHorCursorCrs(2).Y = CInt(0.5 * RulersWiHe)
            jk.FillPolygon(New SolidBrush(RulersMarkercolor), TmpHorCursorCrs)
            jk.DrawPolygon(New Pen(RulersForecolor), TmpHorCursorCrs)

            Dim TmpVertCursorCrs(2) As Point
            TmpVertCursorCrs(0).X = RulersWiHe : TmpVertCursorCrs(0).Y = e.Y + Me.PicImgV.Top
            TmpVertCursorCrs(1).X = CInt(0.5 * RulersWiHe) : TmpVertCursorCrs(1).Y = e.Y + Me.PicImgV.Top - 4
            TmpVertCursorCrs(2).X = CInt(0.5 * RulersWiHe) : TmpVertCursorCrs(2).Y = e.Y + Me.PicImgV.Top + 4
            hk.FillPolygon(New SolidBrush(RulersMarkercolor), TmpVertCursorCrs)
            hk.DrawPolygon(New Pen(RulersForecolor), TmpVertCursorCrs)
            jk.Dispose() : hk.Dispose()

        End If

        ' These statements must stay last. Every block above compares against the previous event's
        ' values, so they are updated only after all the blocks have run.
        Last_MouseMove_RealX = MouseRealX : Last_MouseMove_RealY = MouseRealY
        Last_MouseMove_ViewX = e.X : Last_MouseMove_ViewY = e.Y

    End Sub

End Class
