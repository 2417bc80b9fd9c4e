' Rotation and resizing for the vector objects of the image control. A rotate command enters
' through RotateByAngle, which picks a target set: the selected layers about the centre of their
' bounds, every layer about the frame centre (the board then grows to fit), or the floated content
' of a selected area. Grouped members are gathered into a "~"-terminated list of group IDs and
' turned once per group rather than once per member. Per-object work ends in RotateObjectByAngle,
' which changes Angle and re-renders. History entries are added around each change, the "_B" one
' before and the "_A" one after. The mouse-move preview draws turned copies and puts every angle
' and centre back.
Imports IEvolution2

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl
#Region "Control's Object oriented declarations"
#End Region
#Region "object CtlPPPImager Interface"
    Public Sub RotateByAngle(ByRef l_ActionCommand As ClsActionCommand, Optional AddSelectActionToHistory As Boolean = True)
        Dim ExecMode As ExecuteActionMode = l_ActionCommand.ExecuteMode
        Dim AngleOrDelta As Double = l_ActionCommand.ActionExtraDBLParm1
        ' A SelectedArea command falls back to the selected layers when no area is selected, so
        ' the SelectedArea case below runs only when an area exists.
        If ExecMode = ExecuteActionMode.SelectedArea AndAlso Not SelectedArea Then ExecMode = ExecuteActionMode.SelectedLayres
        Select Case ExecMode
            Case ExecuteActionMode.SelectedLayres
                If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Rotate Objects", l_ActionCommand, False)
                If PPPSelectedObjectsClc.Count > 0 Then
                    Dim SelectedObjRect As Rectangle = GetSelectedObjectsBoundRect()
                    Dim AxisX As Double
                    Dim AxisY As Double
                    ' The axis is the centre of the selection bounds, e.g. a rect at Left 10,
                    ' Width 40 gives AxisX 30.
                    AxisX = SelectedObjRect.Left + (SelectedObjRect.Width / 2)
                    AxisY = SelectedObjRect.Top + (SelectedObjRect.Height / 2)
                    RotatedSelectedObjectsAroundCustomAxis(AngleOrDelta, AxisX, AxisY, True, False)
                Else
                    ' With no selected objects this rotates the active object through the Double
                    ' overload, passing False so that overload adds no history of its own.
                    RotateObjectByAngle(AngleOrDelta, False)
                End If
                If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Rotate Objects", l_ActionCommand, False)
            Case ExecuteActionMode.AllLayers
                If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_EntireImageObjectsRenderNEEDProperties_Changed_B, "Rotate Objects", l_ActionCommand, False)
                GetSelectedObjectsBoundRect()
                ' Every layer turns about the frame centre, e.g. a 200 by 100 frame gives the axis
                ' (100, 50).
                Dim AxisX As Double = ActiveFrameWidthPx / 2
                Dim AxisY As Double = ActiveFrameHeightPx / 2
                RotatedAllObjectsAroundCustomAxis(AngleOrDelta, AxisX, AxisY, False, False)

                Dim OWi As Double
                Dim OHe As Double
                ' GetOuterBlockRectWH returns in OWi and OHe the board size needed to hold the
                ' frame turned by the angle.
                GetOuterBlockRectWH(ActiveFrameWidthPx, ActiveFrameHeightPx, AngleOrDelta, OWi, OHe)

                ' The offsets are half the growth on each side, so the content stays centred: an
                ' outer block of 120 by 80 for a 100 by 60 frame shifts by 10 and 10.
                PPPImgActiveFrame.AdjustBoardSize(OWi, OHe, (OWi - ActiveFrameWidthPx) / 2, (OHe - ActiveFrameHeightPx) / 2)
                FitAndRefreshCtl(-1, -1, True)
                RefreshAllTexts()
                If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Rotate Objects", l_ActionCommand, False)
            Case ExecuteActionMode.SelectedArea
                ' The area's content is turned only when FloatSelectedAreaContect returns True,
                ' and the history pair is added only then.
                If FloatSelectedAreaContect(AddSelectActionToHistory, True) Then
                    If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Rotate Objects", l_ActionCommand, False)
                    RotateObjectByAngle(AngleOrDelta, False)
                    If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Rotate Objects", l_ActionCommand, False)
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Picks the default mode by precedence: a selected area comes first, then any selected
    ''' objects, then all layers.
    ''' </summary>
    Public Function GetDefFunExecMode() As ExecuteActionMode
        If SelectedArea Then
            Return ExecuteActionMode.SelectedArea
        ElseIf SelectedObjectsCount > 0 Then
            Return ExecuteActionMode.SelectedLayres
        Else
            Return ExecuteActionMode.AllLayers
        End If
    End Function
    ''' <summary>
    ''' Turns each selected ungrouped object in place and moves its centre about (AxisX, AxisY). A
    ''' member of a selected group is not handled here; its group's ID is queued and the whole group
    ''' is handled in the second pass. AddSelectActionToHistory is accepted but not read in this
    ''' body.
    ''' </summary>
    Public Sub RotatedSelectedObjectsAroundCustomAxis(ObjAngaleDiff As Double, AxisX As Double, AxisY As Double, Optional RefreshView As Boolean = True, Optional AddSelectActionToHistory As Boolean = True)
        Dim VObjRef As Cls2010VectorialObject
        Dim Idx As Integer
        Dim ActiveGroupsID As String
        ActiveGroupsID = ""
        If Me.ObjectSelected Then
            While Me.GetNextSelectedObject(Idx, VObjRef)
                If VObjRef.RelatedGroupClassID <> 0 AndAlso PPPImgActiveFrame.GetGroupRef(VObjRef.RelatedGroupClassID).Selected Then
                    Dim GroupIDStr As String
                    GroupIDStr = CStr(VObjRef.RelatedGroupClassID) & "~"
                    ' IDs are stored as "id~" and searched with a leading "~", so ID 2 is not
                    ' found inside "12~". A group with members 12, 12 and 7 yields "12~7~".
                    If InStr("~" & ActiveGroupsID, "~" & GroupIDStr) = 0 Then ActiveGroupsID = ActiveGroupsID & GroupIDStr
                Else
                    Call RotateObjectAroundCustomAxis(VObjRef, ObjAngaleDiff, AxisX, AxisY, False)
                End If
            End While
            ' The full redraw is done here only when no group is pending; otherwise the group pass
            ' below redraws once at its end.
            If ActiveGroupsID = "" And RefreshView Then RefresfALLViewRect(False, True, False, 1)
        Else
            ' With nothing selected, only the active object is turned and it refreshes its own
            ' area.
            Call RotateObjectAroundCustomAxis(Me.PPPImgActiveFrame_ActiveObject, ObjAngaleDiff, AxisX, AxisY, RefreshView)
        End If
        If ActiveGroupsID <> "" Then
            Dim MVactiveGroups() As String
            Dim MVGr As ClsGroupVObj
            Dim l As Long
            Dim gl As Long
            Dim Group_AxisX As Double
            Dim Group_AxisY As Double
            Dim RAxisX As Double
            Dim RAxisY As Double
            MVactiveGroups = Split(ActiveGroupsID, "~")
            ' Split of "12~7~" gives "12", "7" and a trailing empty item, so the loop stops one
            ' short of UBound to skip it.
            For l = 0 To UBound(MVactiveGroups) - 1
                MVGr = PPPImgActiveFrame.GetGroupRef(MVactiveGroups(l))
                MVGr.Angle = MVGr.Angle + ObjAngaleDiff
                Group_AxisX = MVGr.xCenter
                Group_AxisY = MVGr.yCenter
                ' The group centre orbits the same axis as the loose objects, so groups and single
                ' objects keep their relative positions.
                RotateSinglePointDBL(AxisX, AxisY, Group_AxisX, Group_AxisY, ObjAngaleDiff, RAxisX, RAxisY, 0, False)
                MVGr.xCenter = RAxisX
                MVGr.yCenter = RAxisY
                ' Members are indexed from 1 and each is turned about the shared axis, not about
                ' its group centre.
                For gl = 1 To MVGr.GroupObjectsCount
                    VObjRef = MVGr.GetGroupedObjectByIdx(gl)
                    Call RotateObjectAroundCustomAxis(VObjRef, ObjAngaleDiff, AxisX, AxisY, False)
                Next
            Next
            If RefreshView Then RefresfALLViewRect(False, True, False, 1)
        End If
        If RefreshView Then PicImgV.Refresh()
    End Sub
    ''' <summary>
    ''' Same two-pass scheme as the selected-objects version, but over every layer from 1 to
    ''' GetLayersCount, with no selection test: any object with a nonzero group ID defers to its
    ''' group.
    ''' </summary>
    Public Sub RotatedAllObjectsAroundCustomAxis(ObjAngaleDiff As Double, AxisX As Double, AxisY As Double, Optional RefreshView As Boolean = True, Optional AddSelectActionToHistory As Boolean = True)
        Dim VObjRef As Cls2010VectorialObject
        Dim l As Long
        Dim ActiveGroupsID As String
        Dim GroupIDStr As String
        ActiveGroupsID = ""
        For l = 1 To PPPImgActiveFrame.GetLayersCount
            VObjRef = PPPImgActiveFrame.GetLayerRef(l)
            If VObjRef.RelatedGroupClassID = 0 Then
                Call RotateObjectAroundCustomAxis(VObjRef, ObjAngaleDiff, AxisX, AxisY, False)
            Else
                Dim xVObjRef As ClsGroupVObj

                ' The group reference read here is not used further in the loop; only the ID is
                ' queued.
                xVObjRef = PPPImgActiveFrame.GetGroupRef(VObjRef.RelatedGroupClassID)
                GroupIDStr = CStr(VObjRef.RelatedGroupClassID) & "~"
                If InStr("~" & ActiveGroupsID, "~" & GroupIDStr) = 0 Then ActiveGroupsID = ActiveGroupsID & GroupIDStr
            End If
        Next
        If ActiveGroupsID = "" And RefreshView Then RefresfALLViewRect(False, True, False, 1)
        If ActiveGroupsID <> "" Then
            Dim MVactiveGroups() As String
            Dim MVGr As ClsGroupVObj

            Dim gl As Long
            Dim Group_AxisX As Double
            Dim Group_AxisY As Double
            Dim RAxisX As Double
            Dim RAxisY As Double
            MVactiveGroups = Split(ActiveGroupsID, "~")
            For l = 0 To UBound(MVactiveGroups) - 1
                MVGr = PPPImgActiveFrame.GetGroupRef(MVactiveGroups(l))
                MVGr.Angle = MVGr.Angle + ObjAngaleDiff
                Group_AxisX = MVGr.xCenter
                Group_AxisY = MVGr.yCenter
                RotateSinglePointDBL(AxisX, AxisY, Group_AxisX, Group_AxisY, ObjAngaleDiff, RAxisX, RAxisY, 0, False)
                MVGr.xCenter = RAxisX
                MVGr.yCenter = RAxisY
                For gl = 1 To MVGr.GroupObjectsCount
                    VObjRef = MVGr.GetGroupedObjectByIdx(gl)
                    Call RotateObjectAroundCustomAxis(VObjRef, ObjAngaleDiff, AxisX, AxisY, False)
                Next
            Next
            If RefreshView Then RefresfALLViewRect(False, True, False, 1)
        End If
        If RefreshView Then PicImgV.Refresh()
    End Sub
    ''' <summary>
    ''' Turns one object about an outside axis: it spins in place, then its centre is moved along
    ''' the arc.
    ''' </summary>
    Public Sub RotateObjectAroundCustomAxis(ByRef l_Vobj As Cls2010VectorialObject, ObjAngaleDiff As Double, AxisX As Double, AxisY As Double, Optional RefreshView As Boolean = True)
        Dim OldObjRect As Rectangle
        ' The old screen rect is read before any change so the refresh below covers both the old
        ' and new footprint.
        OldObjRect = l_Vobj.Get_bmScreenRect

        Dim ObjX As Double
        Dim ObjY As Double
        ' The centre is captured before the spin so the orbit starts from the object's position
        ' before the turn.
        ObjX = l_Vobj.xCenter
        ObjY = l_Vobj.yCenter
        Call RotateObjectByAngle(l_Vobj, ObjAngaleDiff, False)

        Dim tmpObjX As Double
        Dim tmpObjY As Double
        ' Writes the old centre turned by the delta about the axis into tmpObjX and tmpObjY, which
        ' then become the object's centre.
        RotateSinglePointDBL(AxisX, AxisY, ObjX, ObjY, ObjAngaleDiff, tmpObjX, tmpObjY, 0, False)
        l_Vobj.xCenter = tmpObjX
        l_Vobj.yCenter = tmpObjY

        If RefreshView Then
            Dim NewObjRect As Rectangle
            Dim BorderedObjectRect As Rectangle
            NewObjRect = l_Vobj.Get_bmScreenRect
            BorderedObjectRect = GetTotalRect(OldObjRect, NewObjRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(BorderedObjectRect), False, 0)
        End If
    End Sub
    ''' <summary>
    ''' Spins one object about its own centre by adding the delta to Angle and rendering it again to
    ''' its inner buffers, so later drawing uses the new shape. The curve's active point is reset
    ''' after the turn.
    ''' </summary>
    Public Sub RotateObjectByAngle(ByRef l_Vobj As Cls2010VectorialObject, ObjAngaleDiff As Double, Optional RefreshView As Boolean = True)
        Dim OldObjRect As Rectangle
        OldObjRect = l_Vobj.Get_bmScreenRect

        l_Vobj.Angle = l_Vobj.Angle + ObjAngaleDiff
        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.Normal, True, Nothing, False, False, False)

        l_Vobj.ResetCurveActivePoint()
        If RefreshView Then
            Dim NewObjRect As Rectangle
            Dim BorderedObjectRect As Rectangle
            NewObjRect = l_Vobj.Get_bmScreenRect
            ' The redraw region is the union of the old and new rects plus
            ' AdditionalFrameBorderToRefresh, clipped to the view.
            BorderedObjectRect = GetTotalRect(OldObjRect, NewObjRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(BorderedObjectRect), False, 0)
        End If
    End Sub
    Public Sub RotateObjectByAngle(ObjAngaleDiff As Double, Optional AddSelectActionToHistory As Boolean = True)
        ' Snaps the delta down to a multiple of 0.5 degree. Int floors, so 30.7 becomes 30.5 and
        ' -30.7 becomes -31.
        ObjAngaleDiff = Int(ObjAngaleDiff / 0.5) * 0.5

        ' Wraps the delta in a relative angle-change command so the history entries record the
        ' same command the command path uses.
        Dim RotCmd As New ClsChangeObjectPropertiesActionCommand
        RotCmd.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange, ObjAngaleDiff, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectAngle)
        Call RotateObjectByAngle(RotCmd, AddSelectActionToHistory)
        RotCmd = Nothing
    End Sub
    ''' <summary>
    ''' The history entry added before the change holds a clone of the command with the delta
    ''' negated, so a rotation of 30 records -30 there. The entry added after it holds the command
    ''' itself. For a line both entries hold its full data instead.
    ''' </summary>
    Public Sub RotateObjectByAngle(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional AddSelectActionToHistory As Boolean = True)
        Dim VObjRef As Cls2010VectorialObject
        ' A line's angle is read back from its ends, which a turn rounds to whole pixels, so turning
        ' it back, or again after an undo, by the delta misses its angle.
        Dim l_RecordLineEnds As Boolean = AddSelectActionToHistory AndAlso PPPImgActiveFrame_ActiveObject.ObjectType = SelectionObjectType.type_Line
        If l_RecordLineEnds Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B, "Rotate Objects", Nothing, False)
        If AddSelectActionToHistory And Not l_RecordLineEnds Then
            Dim EnvVal As New ClsChangeObjectPropertiesActionCommand
            l_ActionCommand.CloneTo(EnvVal)
            EnvVal.NewAngleOrDelta = -l_ActionCommand.NewAngleOrDelta
            If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_B, "Rotate Objects", EnvVal, False)
            EnvVal = Nothing
        End If
        ' The delta is read after the history entries are made, and is applied to selected objects
        ' or, failing those, to the active object.
        Dim ObjAngaleDiff As Double = l_ActionCommand.NewAngleOrDelta
        Dim Idx As Integer
        Dim ActiveGroupsID As String
        ActiveGroupsID = ""
        If Me.ObjectSelected Then
            While Me.GetNextSelectedObject(Idx, VObjRef)
                If VObjRef.RelatedGroupClassID <> 0 AndAlso PPPImgActiveFrame.GetGroupRef(VObjRef.RelatedGroupClassID).Selected Then
                    Dim GroupIDStr As String
                    GroupIDStr = CStr(VObjRef.RelatedGroupClassID) & "~"
                    If InStr("~" & ActiveGroupsID, "~" & GroupIDStr) = 0 Then ActiveGroupsID = ActiveGroupsID & GroupIDStr
                Else
                    ' An object with negative width gets 180 more degrees, so a delta of 30 turns
                    ' it by 210.
                    Call RotateObjectByAngle(VObjRef, ObjAngaleDiff + IIf(VObjRef.Width < 0, 180, 0), False)
                End If
            End While
            If ActiveGroupsID = "" Then RefresfALLViewRect(False, True, False, 1)
        Else
            ' With nothing selected the active object is turned and redraws its own area, so no
            ' full redraw is needed.
            Call RotateObjectByAngle(Me.PPPImgActiveFrame_ActiveObject, ObjAngaleDiff, True)
        End If
        If ActiveGroupsID <> "" Then
            Dim MVactiveGroups() As String
            Dim MVGr As ClsGroupVObj
            Dim l As Long
            Dim gl As Long
            Dim Group_AxisX As Double
            Dim Group_AxisY As Double
            Dim VObj_AxisX As Double
            Dim VObj_AxisY As Double
            Dim RAxisX As Double
            Dim RAxisY As Double
            MVactiveGroups = Split(ActiveGroupsID, "~")
            For l = 0 To UBound(MVactiveGroups) - 1
                ' Unlike the custom-axis version, each group turns about its own centre, so the
                ' group centre stays fixed and only its members move.
                MVGr = PPPImgActiveFrame.GetGroupRef(MVactiveGroups(l))
                MVGr.Angle = MVGr.Angle + ObjAngaleDiff
                Group_AxisX = MVGr.xCenter
                Group_AxisY = MVGr.yCenter
                For gl = 1 To MVGr.GroupObjectsCount
                    VObjRef = MVGr.GetGroupedObjectByIdx(gl)
                    ' Each member's centre is read before its spin and then orbits the group
                    ' centre by the same delta, e.g. a member 10 to the right of the centre ends
                    ' 10 below it after 90 degrees in a y-down view.
                    VObj_AxisX = VObjRef.xCenter
                    VObj_AxisY = VObjRef.yCenter
                    Call RotateObjectByAngle(VObjRef, ObjAngaleDiff, False)
                    RotateSinglePointDBL(Group_AxisX, Group_AxisY, VObj_AxisX, VObj_AxisY, ObjAngaleDiff, RAxisX, RAxisY, 0, False)
                    VObjRef.xCenter = RAxisX
                    VObjRef.yCenter = RAxisY
                Next
            Next
            RefresfALLViewRect(False, True, False, 1)
        End If
        ' The picture box is refreshed in all cases, before the "after" history entry is added.
        PicImgV.Refresh()
        If l_RecordLineEnds Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_A, "Rotate Objects", Nothing, False)
        ElseIf AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Rotate Objects", l_ActionCommand, False)
        End If
    End Sub
    ''' <summary>
    ''' Draws a semi-transparent preview of the turn for a mouse drag without committing it: every
    ''' angle and centre changed here is restored before the next object. Each call starts from a
    ''' fresh clone of PicImgV_Image_Buffer.
    ''' </summary>
    Public Sub RotateObjectByAngle_PreviewForMouseMoveEvent(ObjAngaleDiff As Double)
        Dim VObjRef As Cls2010VectorialObject
        Dim Idx As Integer
        Dim ActiveGroupsID As String
        ActiveGroupsID = ""
        Dim CPR_ViewAdapter As New ClsViewAdapter
        ' Works on a copy of the view adapter, so the real ViewAdapter is not changed by the
        ' per-object values set below.
        ViewAdapter.ClonViewAdapterTo(CPR_ViewAdapter)
        ' The previous preview image is disposed and replaced by a clone of the buffer, so earlier
        ' previews do not stack up on screen.
        If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
        PicImgV.Image = Nothing
        PicImgV.Image = PicImgV_Image_Buffer.Clone
        If Me.ObjectSelected Then
            Dim Angle_tmp As Double
            While Me.GetNextSelectedObject(Idx, VObjRef)
                If VObjRef.RelatedGroupClassID <> 0 AndAlso PPPImgActiveFrame.GetGroupRef(VObjRef.RelatedGroupClassID).Selected Then
                    Dim GroupIDStr As String
                    GroupIDStr = CStr(VObjRef.RelatedGroupClassID) & "~"
                    If InStr("~" & ActiveGroupsID, "~" & GroupIDStr) = 0 Then ActiveGroupsID = ActiveGroupsID & GroupIDStr
                Else
                    Angle_tmp = VObjRef.Angle
                    Dim l_LineEnds() As Double = {VObjRef.Xl1, VObjRef.Yl1, VObjRef.Xl2, VObjRef.Yl2}
                    ' Uses the same 180-degree extra for negative width as the committed rotation,
                    ' so the preview matches the final result.
                    VObjRef.Angle = VObjRef.Angle + ObjAngaleDiff + IIf(VObjRef.Width < 0, 180, 0)
                    CPR_ViewAdapter.RealX = VObjRef.xCenter
                    CPR_ViewAdapter.RealY = VObjRef.yCenter
                    CPR_ViewAdapter.RealWidth = VObjRef.Width
                    CPR_ViewAdapter.RealHeight = VObjRef.Height
                    CPR_ViewAdapter.ViewX = CPR_ViewAdapter.ViewX - ViewAdapter.ViewX
                    CPR_ViewAdapter.ViewY = CPR_ViewAdapter.ViewY - ViewAdapter.ViewY
                    ' Draws the turned object onto the cloned image at alpha 200.
                    VObjRef.RenderObjectPreivewSemiTransToHDC(Me.PicImgV.Image, CPR_ViewAdapter.ViewX, CPR_ViewAdapter.ViewY, CPR_ViewAdapter.Zoom, 200, Nothing, Nothing, False)
                    If VObjRef Is ActiveVObjRef Then
                        ' The info text follows the active object during the drag.
                        RefreshActiveObjectText(VObjRef, "Selected Object(s)", False, Nothing, Nothing, Nothing)
                    End If
                    ' Restores the angle so the preview does not change the object. A line's
                    ' ends, which setting its angle rounds to whole pixels, are put back as they were.
                    VObjRef.Angle = Angle_tmp
                    If VObjRef.ObjectType = SelectionObjectType.type_Line Then VObjRef.Xl1 = l_LineEnds(0) : VObjRef.Yl1 = l_LineEnds(1) : VObjRef.Xl2 = l_LineEnds(2) : VObjRef.Yl2 = l_LineEnds(3)
                End If
            End While
        End If
        If ActiveGroupsID <> "" Then
            Dim MVactiveGroups() As String
            Dim MVGr As ClsGroupVObj
            Dim l As Long
            Dim gl As Long
            Dim Group_AxisX As Double
            Dim Group_AxisY As Double
            Dim VObj_AxisX As Double
            Dim VObj_AxisY As Double
            Dim RAxisX As Double
            Dim RAxisY As Double
            MVactiveGroups = Split(ActiveGroupsID, "~")
            ' Group members are previewed the same way the committed rotation moves them: each
            ' centre orbits the group centre and each angle grows by the delta.
            For l = 0 To UBound(MVactiveGroups) - 1
                MVGr = PPPImgActiveFrame.GetGroupRef(MVactiveGroups(l))
                Dim Angle_tmp As Double
                Angle_tmp = MVGr.Angle
                MVGr.Angle = MVGr.Angle + ObjAngaleDiff
                Group_AxisX = MVGr.xCenter
                Group_AxisY = MVGr.yCenter
                For gl = 1 To MVGr.GroupObjectsCount
                    VObjRef = MVGr.GetGroupedObjectByIdx(gl)
                    VObj_AxisX = VObjRef.xCenter
                    VObj_AxisY = VObjRef.yCenter
                    Dim VObj_Angle_tmp As Double
                    VObj_Angle_tmp = VObjRef.Angle
                    RotateSinglePointDBL(Group_AxisX, Group_AxisY, VObj_AxisX, VObj_AxisY, ObjAngaleDiff, RAxisX, RAxisY, 0, False)
                    VObjRef.xCenter = RAxisX
                    VObjRef.yCenter = RAxisY
                    CPR_ViewAdapter.RealX = VObjRef.xCenter
                    CPR_ViewAdapter.RealY = VObjRef.yCenter
                    CPR_ViewAdapter.RealWidth = VObjRef.Width
                    CPR_ViewAdapter.RealHeight = VObjRef.Height
                    CPR_ViewAdapter.ViewX = CPR_ViewAdapter.ViewX - ViewAdapter.ViewX
                    CPR_ViewAdapter.ViewY = CPR_ViewAdapter.ViewY - ViewAdapter.ViewY
                    VObjRef.Angle = VObjRef.Angle + ObjAngaleDiff
                    VObjRef.RenderObjectPreivewSemiTransToHDC(Me.PicImgV.Image, CPR_ViewAdapter.ViewX, CPR_ViewAdapter.ViewY, CPR_ViewAdapter.Zoom, 200, Nothing, Nothing, False)
                    If VObjRef Is ActiveVObjRef Then
                        RefreshActiveObjectText(VObjRef, "Selected Object(s)", False, Nothing, Nothing, Nothing)
                    End If
                    ' Angle and centre are put back after drawing, so the preview leaves the
                    ' member as it was.
                    VObjRef.Angle = VObj_Angle_tmp
                    VObjRef.xCenter = VObj_AxisX
                    VObjRef.yCenter = VObj_AxisY
                Next
                ' The group angle is restored only after all of its members have been drawn.
                MVGr.Angle = Angle_tmp
            Next
        End If

        PicImgV.Refresh()
    End Sub
    ''' <summary>
    ''' Resizes one object by a drag delta for the handle in TransformAction, then moves its corner
    ''' for unrotated, ungrouped objects so the opposite side stays put.
    ''' </summary>
    Public Sub ChangeObjectByWiHe_ByDelta(ByRef l_Vobj As Cls2010VectorialObject, ObjDelta_Wi As Double, ObjDelta_He As Double, TransformAction As ObjectResizeAndMoveModeEnum, Optional KeepAspectRatio_WhenResizeFromCorners As Boolean = False, Optional RefreshView As Boolean = True, Optional Mode_PreviewForMouseMoveEvent As Boolean = False, Optional SrcObj_NegativeWi As Boolean = False, Optional SrcObj_NegativeHe As Boolean = False)
        ' The curve's active point is reset before the resize.
        l_Vobj.ResetCurveActivePoint()
        Dim OldObjRect As Rectangle
        OldObjRect = l_Vobj.Get_bmScreenRect

        Dim OldObjX As Double
        Dim OldObjY As Double
        ' x1 and y1 are saved before the size changes so the repositioning below can work from the
        ' original corner.
        OldObjX = l_Vobj.x1
        OldObjY = l_Vobj.y1

        Dim WiFlip As Double = 1
        Dim HeFlip As Double = 1
        ' WiFlip is 1 while the width's sign still matches SrcObj_NegativeWi, else -1; e.g. a
        ' source with positive width that is now -20 wide gets -1, so the drag direction is
        ' reversed.
        If (SrcObj_NegativeWi = False And l_Vobj.Width >= 0) Or (SrcObj_NegativeWi = True And l_Vobj.Width < 0) Then
            WiFlip = 1
        Else
            WiFlip = -1
        End If

        If (SrcObj_NegativeHe = False And l_Vobj.Height >= 0) Or (SrcObj_NegativeHe = True And l_Vobj.Height < 0) Then
            HeFlip = 1
        Else
            HeFlip = -1
        End If
        ' Angle Mod 360 is 0 for 0, 360 or -360; those objects use the delta as given, others use
        ' it doubled, e.g. 5 becomes 10. Rotated objects are not repositioned below.
        If l_Vobj.Angle Mod 360 = 0 Then
            ObjDelta_Wi = ObjDelta_Wi * 1 * WiFlip
            ObjDelta_He = ObjDelta_He * 1 * HeFlip
        Else
            ObjDelta_Wi = ObjDelta_Wi * 2 * WiFlip
            ObjDelta_He = ObjDelta_He * 2 * HeFlip
        End If
        Select Case TransformAction
            Case ObjectResizeAndMoveModeEnum.ResizeObjectLeft
                ' Dragging the left edge right by 5 shrinks the width by 5; the x1 move below
                ' keeps the right edge fixed.
                l_Vobj.Width = l_Vobj.Width - ObjDelta_Wi
            Case ObjectResizeAndMoveModeEnum.ResizeObjectRight
                l_Vobj.Width = l_Vobj.Width + ObjDelta_Wi
            Case ObjectResizeAndMoveModeEnum.ResizeObjectUp
                l_Vobj.Height = l_Vobj.Height - ObjDelta_He
            Case ObjectResizeAndMoveModeEnum.ResizeObjectDown
                l_Vobj.Height = l_Vobj.Height + ObjDelta_He
        End Select
        ' Corner handles change both dimensions, freely or with the aspect ratio kept.
        If TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNE Or TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNW Or TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSE Or TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSW Then ' Corners
            If KeepAspectRatio_WhenResizeFromCorners = False Then
                Select Case TransformAction
                    ' NE grows width to the right and height upward, so a negative height delta
                    ' (moving up) adds height.
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                        l_Vobj.Width = l_Vobj.Width + ObjDelta_Wi
                        l_Vobj.Height = l_Vobj.Height - ObjDelta_He
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                        l_Vobj.Width = l_Vobj.Width - ObjDelta_Wi
                        l_Vobj.Height = l_Vobj.Height - ObjDelta_He
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                        l_Vobj.Width = l_Vobj.Width + ObjDelta_Wi
                        l_Vobj.Height = l_Vobj.Height + ObjDelta_He
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                        l_Vobj.Width = l_Vobj.Width - ObjDelta_Wi
                        l_Vobj.Height = l_Vobj.Height + ObjDelta_He
                End Select
            Else
                ' With the aspect ratio kept, only the width follows the drag, and the height is
                ' scaled by the same ratio.
                Dim MD As Long
                MD = Math.Sqrt(Math.Pow(ObjDelta_Wi, 2) + Math.Pow(ObjDelta_He, 2))
                Dim mm As Double
                mm = l_Vobj.Width
                Select Case TransformAction
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                        l_Vobj.Width = l_Vobj.Width + ObjDelta_Wi
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                        l_Vobj.Width = l_Vobj.Width - ObjDelta_Wi
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                        l_Vobj.Width = l_Vobj.Width + ObjDelta_Wi
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                        l_Vobj.Width = l_Vobj.Width - ObjDelta_Wi
                End Select

                Dim Ratio As Double
                ' A zero starting width leaves the ratio at 1, so the height is unchanged and
                ' nothing is divided by zero.
                If mm <> 0 Then Ratio = l_Vobj.Width / mm Else Ratio = 1

                Dim HeightBackUp As Double
                HeightBackUp = l_Vobj.Height
                ' Example: width 100 becomes 120 by an NE drag of 20, the ratio is 1.2, and height
                ' 50 becomes 60.
                l_Vobj.Height = l_Vobj.Height * Ratio

                ' The deltas are recomputed from the real change for the repositioning below; in
                ' the example ObjDelta_Wi is 20 and ObjDelta_He is 50 - 60 = -10, which moves y1
                ' up by 10 so the bottom stays.
                ObjDelta_Wi = l_Vobj.Width - mm
                ObjDelta_He = HeightBackUp - l_Vobj.Height
            End If
        End If
        ' In preview mode the inner buffers are not rendered again, which keeps mouse moves cheap.
        If Mode_PreviewForMouseMoveEvent = False Then l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.Normal, True, Nothing, False, False, False)
        ' Only unrotated objects outside a group get their corner moved; the others keep x1 and y1
        ' as the size change left them.
        If l_Vobj.Angle Mod 360 = 0 And l_Vobj.RelatedGroupClassID = 0 Then
            Select Case TransformAction
                Case ObjectResizeAndMoveModeEnum.ResizeObjectLeft
                    ' The left edge moves by the delta that was taken off the width, so the right
                    ' edge stays where it was.
                    l_Vobj.x1 = OldObjX + ObjDelta_Wi
                Case ObjectResizeAndMoveModeEnum.ResizeObjectRight
                    l_Vobj.x1 = OldObjX 'pure left
                Case ObjectResizeAndMoveModeEnum.ResizeObjectUp
                    l_Vobj.y1 = OldObjY + ObjDelta_He
                Case ObjectResizeAndMoveModeEnum.ResizeObjectDown
                    l_Vobj.y1 = OldObjY
                Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                    l_Vobj.x1 = OldObjX
                    l_Vobj.y1 = OldObjY + ObjDelta_He
                Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                    ' With the aspect ratio kept, ObjDelta_Wi holds the width growth, so x1 moves
                    ' left by it; e.g. growing 20 wide moves x1 by -20.
                    l_Vobj.x1 = OldObjX + If(KeepAspectRatio_WhenResizeFromCorners, -ObjDelta_Wi, ObjDelta_Wi)
                    l_Vobj.y1 = OldObjY + ObjDelta_He
                Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                    l_Vobj.x1 = OldObjX
                    l_Vobj.y1 = OldObjY
                Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                    l_Vobj.x1 = OldObjX + If(KeepAspectRatio_WhenResizeFromCorners, -ObjDelta_Wi, ObjDelta_Wi)
                    l_Vobj.y1 = OldObjY
            End Select
        End If
        ' The redraw covers the union of the old and new screen rects plus the extra border,
        ' clipped to the view.
        If RefreshView Then
            Dim NewObjRect As Rectangle
            Dim BorderedObjectRect As Rectangle
            NewObjRect = l_Vobj.Get_bmScreenRect
            BorderedObjectRect = GetTotalRect(OldObjRect, NewObjRect, AdditionalFrameBorderToRefresh)
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(BorderedObjectRect), False, 0)
        End If
    End Sub
#End Region
End Class
