' Resizes selected vector objects and groups in the imager control by relative width and height
' deltas, either for real with undo history or as a preview while the mouse moves. Objects that
' are free, or whose group is not selected, go straight to the per-object resize overload. Members
' of a selected group are instead gathered into a list of group IDs. Each listed group is handled
' by giving every member a delta in proportion to its share of the group size, repositioning the
' member's center in the group's unrotated frame, and then adjusting the group frame. The preview
' path runs the same steps, draws the result onto a fresh copy of the buffered canvas image, and
' then restores the saved sizes and positions of the selected objects and groups. Small wrappers
' pack raw deltas into a ClsChangeObjectPropertiesActionCommand so that size and clipping changes
' go through the command-based entry points.
Imports IEvolution2
Imports BelviVex
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Resizes a group's frame by a delta from one handle, moving x1/y1 so the opposite edge or
    ''' corner stays put. Only when the group is unrotated does it also shift every member by half
    ''' the applied delta. CntX/CntY hold the frame origin from before any change, so the position
    ''' math below works from the original x1/y1.
    ''' </summary>
    Public Sub ChangeGroupByWiHe_ByDelta(ByRef l_Group As ClsGroupVObj, ByVal ObjDelta_Wi As Long, ByVal ObjDelta_He As Long, ByVal TransformAction As ObjectResizeAndMoveModeEnum, Optional ByVal KeepAspectRatio_WhenResizeFromCorners As Boolean = False, Optional ByVal SrcObj_NegativeWi As Boolean = False, Optional ByVal SrcObj_NegativeHe As Boolean = False)

        Dim CntX As Double
        Dim CntY As Double

        Dim Delta_ObjHypothenuse As Long

        Dim l_DestinationSignWi As Long
        Dim l_DestinationSignHe As Long

        Dim l_ObjIDX As Integer

        Dim l_VObj As Cls2010VectorialObject

        CntX = l_Group.x1
        CntY = l_Group.y1

        l_DestinationSignWi = 1
        l_DestinationSignHe = 1

        ' The sign is +1 when the caller's flag matches the group's own sign and -1 otherwise.
        ' Example: flag False and Width 80 give +1, while flag True with the same Width 80 gives
        ' -1, so the delta is inverted to follow a flipped frame. A zero width counts as positive.
        If ((Not SrcObj_NegativeWi) And (l_Group.Width >= 0)) Or (SrcObj_NegativeWi And (l_Group.Width < 0)) Then
            l_DestinationSignWi = 1
        Else
            l_DestinationSignWi = -1
        End If
        If ((Not SrcObj_NegativeHe) And (l_Group.Height >= 0)) Or (SrcObj_NegativeHe And (l_Group.Height < 0)) Then
            l_DestinationSignHe = 1
        Else
            l_DestinationSignHe = -1
        End If

        ' Unrotated groups take the delta as given, and any other angle doubles it: a 10-pixel
        ' drag on a group at 45 degrees becomes 20. Because Mod keeps the sign, -360 also counts
        ' as unrotated.
        If l_Group.Angle Mod 360 = 0 Then
            ObjDelta_Wi = ObjDelta_Wi * 1 * l_DestinationSignWi
            ObjDelta_He = ObjDelta_He * 1 * l_DestinationSignHe
        Else
            ObjDelta_Wi = ObjDelta_Wi * 2 * l_DestinationSignWi
            ObjDelta_He = ObjDelta_He * 2 * l_DestinationSignHe
        End If

        ' Edge handles: a positive delta shrinks the frame when the left or top edge is dragged
        ' and grows it for the right or bottom edge. Corner handles match none of these cases and
        ' are handled in the next block.
        Select Case TransformAction
            Case ObjectResizeAndMoveModeEnum.ResizeObjectLeft
                l_Group.Width = l_Group.Width - ObjDelta_Wi
            Case ObjectResizeAndMoveModeEnum.ResizeObjectRight
                l_Group.Width = l_Group.Width + ObjDelta_Wi
            Case ObjectResizeAndMoveModeEnum.ResizeObjectUp
                l_Group.Height = l_Group.Height - ObjDelta_He
            Case ObjectResizeAndMoveModeEnum.ResizeObjectDown
                l_Group.Height = l_Group.Height + ObjDelta_He
        End Select

        If (TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNE) Or _
            (TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectNW) Or _
            (TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSE) Or _
            (TransformAction = ObjectResizeAndMoveModeEnum.ResizeObjectSW) Then
            ' A free corner resize changes both axes independently. For the west corners the width
            ' delta is negated afterwards, so the shared formula CntX - ObjDelta_Wi below moves
            ' the left edge by the original drag amount. Example: NW with delta 10 gives Width -
            ' 10 and x1 = CntX + 10.
            If Not KeepAspectRatio_WhenResizeFromCorners Then
                Select Case TransformAction
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                        l_Group.Width = l_Group.Width + ObjDelta_Wi
                        l_Group.Height = l_Group.Height - ObjDelta_He
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                        l_Group.Width = l_Group.Width - ObjDelta_Wi
                        l_Group.Height = l_Group.Height - ObjDelta_He
                        ObjDelta_Wi = -ObjDelta_Wi
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                        l_Group.Width = l_Group.Width + ObjDelta_Wi
                        l_Group.Height = l_Group.Height + ObjDelta_He
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                        l_Group.Width = l_Group.Width - ObjDelta_Wi
                        l_Group.Height = l_Group.Height + ObjDelta_He
                        ObjDelta_Wi = -ObjDelta_Wi
                End Select
            Else
                Delta_ObjHypothenuse = System.Math.Sqrt(System.Math.Pow(ObjDelta_Wi, 2) + System.Math.Pow(ObjDelta_He, 2))

                Dim ObjBefWi As Double
                ObjBefWi = l_Group.Width

                Dim l_ImageMultiplyer As Double

                ' When the aspect ratio is kept, only the width follows the drag, and the height
                ' is then scaled by the same ratio.
                Select Case TransformAction
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                        l_Group.Width = l_Group.Width + ObjDelta_Wi
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                        l_Group.Width = l_Group.Width - ObjDelta_Wi
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                        l_Group.Width = l_Group.Width + ObjDelta_Wi
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                        l_Group.Width = l_Group.Width - ObjDelta_Wi
                End Select

                ' Ratio of new width to old width. Example: width 100 and height 50 with an NE
                ' delta of 20 give width 120, ratio 1.2 and height 60. A starting width of 0 makes
                ' this Double division yield Infinity or NaN rather than raise an error.
                l_ImageMultiplyer = l_Group.Width / ObjBefWi

                ' The deltas are rebuilt from the actual change so that the positioning below
                ' matches the scaled frame. ObjDelta_He ends as old height minus new height: in
                ' the example above it becomes 50 - 60 = -10, so an NE resize moves y1 up by 10
                ' while the bottom stays fixed.
                ObjDelta_He = l_Group.Height
                l_Group.Height = l_Group.Height * l_ImageMultiplyer

                ObjDelta_Wi = l_Group.Width - ObjBefWi
                ObjDelta_He = ObjDelta_He - l_Group.Height

            End If
        End If

        ' Repositioning runs only for unrotated groups; rotated groups keep x1/y1 and their
        ' members untouched, with only Width and Height changed above. Right, Down and SE keep the
        ' origin because the edges they move are the right or bottom ones.
        If l_Group.Angle Mod 360 = 0 Then
            Select Case TransformAction
                Case ObjectResizeAndMoveModeEnum.ResizeObjectLeft
                    l_Group.x1 = CntX + ObjDelta_Wi
                Case ObjectResizeAndMoveModeEnum.ResizeObjectRight
                    l_Group.x1 = CntX
                Case ObjectResizeAndMoveModeEnum.ResizeObjectUp
                    l_Group.y1 = CntY + ObjDelta_He
                Case ObjectResizeAndMoveModeEnum.ResizeObjectDown
                    l_Group.y1 = CntY
                Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                    l_Group.x1 = CntX
                    l_Group.y1 = CntY + ObjDelta_He
                Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                    l_Group.x1 = CntX - ObjDelta_Wi
                    l_Group.y1 = CntY + ObjDelta_He
                Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                    l_Group.x1 = CntX
                    l_Group.y1 = CntY
                Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                    l_Group.x1 = CntX - ObjDelta_Wi
                    l_Group.y1 = CntY

            End Select

            ' Members are shifted by half the applied delta. ObjDelta_Wi is a Long, so the halved
            ' Double is rounded back with banker's rounding: 5 becomes 2 and 7 becomes 4.
            ObjDelta_Wi = ObjDelta_Wi / 2
            ObjDelta_He = ObjDelta_He / 2

            ' Group member indexes start at 1 here. Left and Right both add the half delta. The
            ' corner cases reuse the frame's signs, with the west corners subtracting the width
            ' half and the south corners subtracting the height half.
            For l_ObjIDX = 1 To l_Group.GroupObjectsCount
                l_VObj = l_Group.GetGroupedObjectByIdx(l_ObjIDX)

                CntX = l_VObj.x1
                CntY = l_VObj.y1

                Select Case TransformAction
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectLeft
                        l_VObj.x1 = CntX + ObjDelta_Wi
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectRight
                        l_VObj.x1 = CntX + ObjDelta_Wi
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectUp
                        l_VObj.y1 = CntY + ObjDelta_He
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectDown
                        l_VObj.y1 = CntY + ObjDelta_He
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                        l_VObj.x1 = CntX + ObjDelta_Wi
                        l_VObj.y1 = CntY + ObjDelta_He
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                        l_VObj.x1 = CntX - ObjDelta_Wi
                        l_VObj.y1 = CntY + ObjDelta_He
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                        l_VObj.x1 = CntX + ObjDelta_Wi
                        l_VObj.y1 = CntY - ObjDelta_He
                    Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                        l_VObj.x1 = CntX - ObjDelta_Wi
                        l_VObj.y1 = CntY - ObjDelta_He

                End Select

                l_VObj = Nothing

            Next
        End If

    End Sub
    ''' <summary>
    ''' Width-and-height-only variant of the group resize. It doubles the deltas at every angle,
    ''' never moves x1/y1 or the members, and applies the corner cases without first checking that
    ''' the action is a corner. Its sign handling matches the method above.
    ''' </summary>
    Public Sub ChangeGroupByWiHe_ByDelta_20052013(ByRef l_Group As ClsGroupVObj, ByVal ObjDelta_Wi As Long, ByVal ObjDelta_He As Long, ByVal TransformAction As ObjectResizeAndMoveModeEnum, Optional ByVal KeepAspectRatio_WhenResizeFromCorners As Boolean = False, Optional ByVal SrcObj_NegativeWi As Boolean = False, Optional ByVal SrcObj_NegativeHe As Boolean = False)

        Dim CntX As Double
        Dim CntY As Double

        Dim Delta_ObjHypothenuse As Long
        Dim l_DestinationSignWi As Long
        Dim l_DestinationSignHe As Long

        l_DestinationSignWi = 1
        l_DestinationSignHe = 1

        CntX = l_Group.x1
        CntY = l_Group.y1

        If ((Not SrcObj_NegativeWi) And (l_Group.Width >= 0)) Or (SrcObj_NegativeWi And (l_Group.Width < 0)) Then
            l_DestinationSignWi = 1
        Else
            l_DestinationSignWi = -1
        End If
        If ((Not SrcObj_NegativeHe) And (l_Group.Height >= 0)) Or (SrcObj_NegativeHe And (l_Group.Height < 0)) Then
            l_DestinationSignHe = 1
        Else
            l_DestinationSignHe = -1
        End If

        ' Deltas are doubled unconditionally here, so 10 becomes 20 or -20 depending on the sign;
        ' the method above doubles them only for rotated groups.
        ObjDelta_Wi = ObjDelta_Wi * 2 * l_DestinationSignWi
        ObjDelta_He = ObjDelta_He * 2 * l_DestinationSignHe

        Select Case TransformAction
            Case ObjectResizeAndMoveModeEnum.ResizeObjectLeft
                l_Group.Width = l_Group.Width - ObjDelta_Wi
            Case ObjectResizeAndMoveModeEnum.ResizeObjectRight
                l_Group.Width = l_Group.Width + ObjDelta_Wi
            Case ObjectResizeAndMoveModeEnum.ResizeObjectUp
                l_Group.Height = l_Group.Height - ObjDelta_He
            Case ObjectResizeAndMoveModeEnum.ResizeObjectDown
                l_Group.Height = l_Group.Height + ObjDelta_He
        End Select


        If Not KeepAspectRatio_WhenResizeFromCorners Then

            Select Case TransformAction
                Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                    l_Group.Width = l_Group.Width + ObjDelta_Wi
                    l_Group.Height = l_Group.Height - ObjDelta_He
                Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                    l_Group.Width = l_Group.Width - ObjDelta_Wi
                    l_Group.Height = l_Group.Height - ObjDelta_He
                Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                    l_Group.Width = l_Group.Width + ObjDelta_Wi
                    l_Group.Height = l_Group.Height + ObjDelta_He
                Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                    l_Group.Width = l_Group.Width - ObjDelta_Wi
                    l_Group.Height = l_Group.Height + ObjDelta_He
            End Select
        Else
            Delta_ObjHypothenuse = System.Math.Sqrt(System.Math.Pow(ObjDelta_Wi, 2) + System.Math.Pow(ObjDelta_He, 2))

            Dim ObjBefWi As Double
            ' ObjBefWi is read after the edge Select above. For a non-corner action the width is
            ' therefore unchanged in this block, the ratio is 1 and the height stays as it is.
            ObjBefWi = l_Group.Width

            Dim l_ImageMultiplyer As Double

            Select Case TransformAction
                Case ObjectResizeAndMoveModeEnum.ResizeObjectNE
                    l_Group.Width = l_Group.Width + ObjDelta_Wi
                Case ObjectResizeAndMoveModeEnum.ResizeObjectNW
                    l_Group.Width = l_Group.Width - ObjDelta_Wi
                Case ObjectResizeAndMoveModeEnum.ResizeObjectSE
                    l_Group.Width = l_Group.Width + ObjDelta_Wi
                Case ObjectResizeAndMoveModeEnum.ResizeObjectSW
                    l_Group.Width = l_Group.Width - ObjDelta_Wi
            End Select

            l_ImageMultiplyer = l_Group.Width / ObjBefWi

            ObjDelta_He = l_Group.Height

            l_Group.Height = l_Group.Height * l_ImageMultiplyer

            ObjDelta_Wi = l_Group.Width - ObjBefWi
            ObjDelta_He = ObjDelta_He - l_Group.Height
        End If
    End Sub
    ''' <summary>
    ''' Convenience entry that packs the deltas into a relative size command, with 0 and 0 as the
    ''' last two command arguments. It then runs the command through the command overload, so
    ''' history and group handling work the same way as for replayed commands.
    ''' </summary>
    Public Sub ChangeObjectByWiHe_ByDelta(ByVal ObjDelta_Wi As Integer, ByVal ObjDelta_He As Integer, ByVal KeepAspectRatio As Boolean, ByVal TransformAction As ObjectResizeAndMoveModeEnum, Optional SrcObj_NegativeWi As Boolean = False, Optional SrcObj_NegativeHe As Boolean = False, Optional AddSelectActionToHistory As Boolean = True)


        Dim l_ChangeObjectPropertiesActionCommand As New ClsChangeObjectPropertiesActionCommand

        l_ChangeObjectPropertiesActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange, New Point(ObjDelta_Wi, ObjDelta_He), KeepAspectRatio, TransformAction, SrcObj_NegativeWi, SrcObj_NegativeHe, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectSize, 0, 0)

        ChangeObjectByWiHe_ByDelta(l_ChangeObjectPropertiesActionCommand, AddSelectActionToHistory)

        l_ChangeObjectPropertiesActionCommand = Nothing

    End Sub
    ''' <summary>
    ''' Applies a relative size command to the current selection, or to the active object when
    ''' nothing is selected. With history enabled it records the inverse command first (tagged
    ''' Change_B) and the command itself last (Change_A), so the two halves of the undo pair
    ''' surround the actual change.
    ''' </summary>
    Public Sub ChangeObjectByWiHe_ByDelta(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True)

        Dim l_VObj As Cls2010VectorialObject

        Dim ObjDelta_Wi As Long
        Dim ObjDelta_He As Long

        Dim KeepAspectRatio As Boolean
        Dim TransformAction As ObjectResizeAndMoveModeEnum

        Dim Vobj_SrcObj_NegativeWi As Boolean
        Dim Vobj_SrcObj_NegativeHe As Boolean

        Dim tmpObjI As Integer
        Dim ObjIDXs As String

        If AddSelectActionToHistory Then
            Dim l_InverseActionCommand As New ClsChangeObjectPropertiesActionCommand

            l_ActionCommand.CloneTo(l_InverseActionCommand)

            ' Only the deltas are negated; every other setting, including the handle and the sign
            ' flags, is kept from the clone. A drag of (20, -5) is therefore undone by replaying
            ' (-20, 5).
            l_InverseActionCommand.NewSizeOrDelta.X = -l_ActionCommand.NewSizeOrDelta.X
            l_InverseActionCommand.NewSizeOrDelta.Y = -l_ActionCommand.NewSizeOrDelta.Y

            If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_B, "Resize Objects", l_InverseActionCommand, False)

            l_InverseActionCommand = Nothing

        End If

        ObjDelta_Wi = l_ActionCommand.NewSizeOrDelta.X
        ObjDelta_He = l_ActionCommand.NewSizeOrDelta.Y

        KeepAspectRatio = l_ActionCommand.NewSizeKeepAspectRatio
        TransformAction = l_ActionCommand.NewSizeTransformAction

        Vobj_SrcObj_NegativeWi = l_ActionCommand.NewSize_SrcObj_NegativeWi
        Vobj_SrcObj_NegativeHe = l_ActionCommand.NewSize_SrcObj_NegativeHe

        tmpObjI = 0
        ObjIDXs = ""

        ' Objects outside any group, or in a group that is not itself selected, are resized one by
        ' one. A member of a selected group is not resized here; instead its group ID is added
        ' once to ObjIDXs so that the whole group is scaled later.
        If Me.ObjectSelected Then
            Do While GetNextSelectedObject(tmpObjI, l_VObj)
                If l_VObj.RelatedGroupClassID = 0 Then
                    ChangeObjectByWiHe_ByDelta(l_VObj, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, False, False, Vobj_SrcObj_NegativeWi, Vobj_SrcObj_NegativeHe)
                Else
                    If PPPImgActiveFrame.GetGroupRef(l_VObj.RelatedGroupClassID).Selected Then
                        Dim tmpObjIDXS As String
                        tmpObjIDXS = CStr(l_VObj.RelatedGroupClassID) & "~"
                        ' ObjIDXs is a list of IDs, each ending in ~. Prefixing both sides with ~
                        ' makes the check match whole IDs only. Example: with the list 3~17~,
                        ' testing 7 searches ~3~17~ for ~7~, finds nothing, and appends 7.
                        If InStr("~" & ObjIDXs, "~" & tmpObjIDXS) = 0 Then
                            ObjIDXs = ObjIDXs & tmpObjIDXS
                        End If
                    Else
                        ChangeObjectByWiHe_ByDelta(l_VObj, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, False, False, Vobj_SrcObj_NegativeWi, Vobj_SrcObj_NegativeHe)
                    End If
                End If
            Loop
            ' The view rectangle is refreshed here only when no groups are pending; otherwise it
            ' is refreshed once after the group pass below.
            If ObjIDXs = "" Then
                Me.RefresfALLViewRect(False, True, False, 1)
            End If
        Else
            ' With nothing selected, the active object goes to the per-object overload with True
            ' as its sixth argument, where the selection loop passes False.
            ChangeObjectByWiHe_ByDelta(PPPImgActiveFrame_ActiveObject, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, True, False, Vobj_SrcObj_NegativeWi, Vobj_SrcObj_NegativeHe)
        End If

        If ObjIDXs <> "" Then
            Dim tmpChangedGrIDXs() As String
            ' The list always ends with ~, so Split leaves an empty last element, and the loop
            ' stops at UBound - 1 to skip it. Example: 3~7~ splits into 3, 7 and an empty string,
            ' UBound is 2, and the loop runs from 0 to 1.
            tmpChangedGrIDXs = Split(ObjIDXs, "~")

            Dim l_VGroup As ClsGroupVObj

            Dim tmpGri As Long
            Dim tmpVOi As Long

            Dim tmpGroupCntX As Double
            Dim tmpGroupCntY As Double

            Dim tmpVObjWiBef As Double
            Dim tmpVObjHeBef As Double

            Dim tmpDX As Double
            Dim tmpDY As Double

            Dim tmpObjCntX As Double
            Dim tmpObjCntY As Double

            Dim tmpVObjCntDX_AfterWiChange As Double
            Dim tmpVObjCntDY_AfterWiChange As Double

            For tmpGri = 0 To UBound(tmpChangedGrIDXs) - 1
                l_VGroup = PPPImgActiveFrame.GetGroupRef(tmpChangedGrIDXs(tmpGri))

                tmpGroupCntX = l_VGroup.xCenter
                tmpGroupCntY = l_VGroup.yCenter

                ' Share of the group's size that the delta represents; each member then gets a
                ' delta in proportion to its own size. Group width 200 and delta 20 give 0.1, so a
                ' member 50 wide receives 5. A zero group width or height makes this Infinity or
                ' NaN.
                tmpVObjCntDX_AfterWiChange = ObjDelta_Wi / l_VGroup.Width
                tmpVObjCntDY_AfterWiChange = ObjDelta_He / l_VGroup.Height

                For tmpVOi = 1 To l_VGroup.GroupObjectsCount
                    l_VObj = l_VGroup.GetGroupedObjectByIdx(tmpVOi)

                    tmpVObjWiBef = l_VObj.Width
                    tmpVObjHeBef = l_VObj.Height

                    Dim tmpVobj_SrcObj_NegativeWi As Boolean
                    Dim tmpVobj_SrcObj_NegativeHe As Boolean

                    ' The member's flag starts as whether its own width or height is negative and
                    ' is then XORed with the command's flag. The second pair of tests flips it
                    ' again when the group dimension is negative and clears it when that dimension
                    ' is exactly 0. Example: member width -30, command flag False and group width
                    ' 100 give True.
                    tmpVobj_SrcObj_NegativeWi = IIf(l_VObj.Width < 0, True, False)
                    tmpVobj_SrcObj_NegativeHe = IIf(l_VObj.Height < 0, True, False)

                    If (tmpVobj_SrcObj_NegativeWi And Not Vobj_SrcObj_NegativeWi) Or (Not tmpVobj_SrcObj_NegativeWi And Vobj_SrcObj_NegativeWi) Then
                        tmpVobj_SrcObj_NegativeWi = True
                    Else
                        tmpVobj_SrcObj_NegativeWi = False
                    End If
                    If (tmpVobj_SrcObj_NegativeHe And Not Vobj_SrcObj_NegativeHe) Or (Not tmpVobj_SrcObj_NegativeHe And Vobj_SrcObj_NegativeHe) Then
                        tmpVobj_SrcObj_NegativeHe = True
                    Else
                        tmpVobj_SrcObj_NegativeHe = False
                    End If

                    If (tmpVobj_SrcObj_NegativeWi And l_VGroup.Width > 0) Or (Not tmpVobj_SrcObj_NegativeWi And l_VGroup.Width < 0) Then
                        tmpVobj_SrcObj_NegativeWi = True
                    Else
                        tmpVobj_SrcObj_NegativeWi = False
                    End If
                    If (tmpVobj_SrcObj_NegativeHe And l_VGroup.Height > 0) Or (Not tmpVobj_SrcObj_NegativeHe And l_VGroup.Height < 0) Then
                        tmpVobj_SrcObj_NegativeHe = True
                    Else
                        tmpVobj_SrcObj_NegativeHe = False
                    End If

                    ChangeObjectByWiHe_ByDelta(l_VObj, tmpVObjWiBef * tmpVObjCntDX_AfterWiChange, tmpVObjHeBef * tmpVObjCntDY_AfterWiChange, TransformAction, KeepAspectRatio, False, False, tmpVobj_SrcObj_NegativeWi, tmpVobj_SrcObj_NegativeHe)

                    tmpObjCntX = l_VObj.xCenter
                    tmpObjCntY = l_VObj.yCenter

                    ' The member's center is moved in the group's unrotated frame. It is rotated
                    ' by -Angle about the group center, its offset from that center is scaled by
                    ' the member's own width and height ratios, and it is rotated back by Angle.
                    ' Example at angle 0: group center (100,100), member center (150,100) and
                    ' width 50 growing to 55 turn the offset of 50 into 55, giving (155,100).
                    RotateSinglePointDBL(tmpGroupCntX, tmpGroupCntY, tmpObjCntX, tmpObjCntY, -l_VGroup.Angle, tmpDX, tmpDY, 0, False)

                    tmpDX = (tmpDX - tmpGroupCntX) * (l_VObj.Width / tmpVObjWiBef) + tmpGroupCntX
                    tmpDY = (tmpDY - tmpGroupCntY) * (l_VObj.Height / tmpVObjHeBef) + tmpGroupCntY

                    tmpObjCntX = tmpDX
                    tmpObjCntY = tmpDY
                    RotateSinglePointDBL(tmpGroupCntX, tmpGroupCntY, tmpObjCntX, tmpObjCntY, l_VGroup.Angle, tmpDX, tmpDY, 0, False)

                    l_VObj.xCenter = tmpDX
                    l_VObj.yCenter = tmpDY

                Next

                ' The group frame is adjusted only after all of its members, using the command's
                ' sign flags rather than the per-member ones. For an unrotated group this call
                ' also shifts each member's x1/y1 by half the delta.
                ChangeGroupByWiHe_ByDelta(l_VGroup, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, Vobj_SrcObj_NegativeWi, Vobj_SrcObj_NegativeHe)
            Next
            RefresfALLViewRect(False, True, False, 1)
        End If
        ' The picture box is repainted in every case, including the active-object path that skips
        ' RefresfALLViewRect.
        Me.PicImgV.Refresh()

        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Resize Objects", l_ActionCommand, False)
        End If
    End Sub
    ''' <summary>
    ''' Shows a resize in progress without committing it. Each affected selected object or group is
    ''' changed, drawn semi-transparently onto a copy of the buffered canvas, and then set back to
    ''' its saved size and position. Nothing is written to history.
    ''' </summary>
    Public Sub ChangeObjectByWiHe_ByDelta_PreviewForMouseMoveEvent(ByVal ObjDelta_Wi As Long, ByVal ObjDelta_He As Long, ByVal KeepAspectRatio As Boolean, ByVal TransformAction As ObjectResizeAndMoveModeEnum, Optional ByVal SrcObj_NegativeWi As Boolean = False, Optional ByVal SrcObj_NegativeHe As Boolean = False)
        Dim l_VObj As Cls2010VectorialObject

        Dim ObjWi As Double
        Dim ObjHe As Double

        Dim ObjBef_Cx As Double
        Dim ObjBef_Cy As Double

        Dim tmpObjI As Integer
        Dim ObjIDXs As String

        tmpObjI = 0
        ObjIDXs = ""

        ' The working view adapter is a clone, so setting its real coordinates for each drawn
        ' object leaves the control's own ViewAdapter untouched.
        Dim tmpViewAdapter As New ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(tmpViewAdapter)

        ' The displayed image is disposed and replaced with a fresh clone of PicImgV_Image_Buffer.
        ' Each mouse move therefore draws onto a clean canvas instead of on top of the previous
        ' preview.
        If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()

        PicImgV.Image = Nothing

        PicImgV.Image = PicImgV_Image_Buffer.Clone

        If Me.ObjectSelected Then
            Do While GetNextSelectedObject(tmpObjI, l_VObj)
                If l_VObj.RelatedGroupClassID = 0 Then

                    ' Width, height and x1/y1 are saved before the resize and written back after
                    ' drawing, so the preview leaves the object as it was.
                    ObjWi = l_VObj.Width
                    ObjHe = l_VObj.Height

                    ObjBef_Cx = l_VObj.x1
                    ObjBef_Cy = l_VObj.y1

                    ' Unlike the committing call, this passes True as the seventh argument of the
                    ' per-object overload.
                    ChangeObjectByWiHe_ByDelta(l_VObj, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, False, True, SrcObj_NegativeWi, SrcObj_NegativeHe)

                    tmpViewAdapter.RealX = l_VObj.xCenter
                    tmpViewAdapter.RealY = l_VObj.yCenter

                    tmpViewAdapter.RealWidth = l_VObj.Width
                    tmpViewAdapter.RealHeight = l_VObj.Height

                    ' View coordinates are taken relative to the control's current ViewX/ViewY,
                    ' which gives the offset where RenderObjectPreivewSemiTransToHDC draws into
                    ' PicImgV.Image at the clone's zoom. The value 200 is passed through
                    ' unchanged.
                    tmpViewAdapter.ViewX = (tmpViewAdapter.ViewX - Me.ViewAdapter.ViewX)
                    tmpViewAdapter.ViewY = (tmpViewAdapter.ViewY - Me.ViewAdapter.ViewY)

                    With PicImgV
                        l_VObj.RenderObjectPreivewSemiTransToHDC(.Image, tmpViewAdapter.ViewX, tmpViewAdapter.ViewY, tmpViewAdapter.Zoom, 200, Nothing, Nothing, False)
                    End With

                    ' The active-object text is refreshed while the object still holds the
                    ' previewed size, so the displayed values follow the drag before the restore
                    ' below.
                    If l_VObj Is Me.ActiveVObjRef Then
                        RefreshActiveObjectText(l_VObj, "Selected Object(s)", False, Nothing, Nothing, Nothing)
                    End If

                    l_VObj.Width = ObjWi
                    l_VObj.Height = ObjHe

                    l_VObj.x1 = ObjBef_Cx
                    l_VObj.y1 = ObjBef_Cy

                Else
                    If PPPImgActiveFrame.GetGroupRef(l_VObj.RelatedGroupClassID).Selected Then
                        Dim tmpObjIDXS As String
                        tmpObjIDXS = CStr(l_VObj.RelatedGroupClassID) & "~"
                        If InStr("~" & ObjIDXs, "~" & tmpObjIDXS) = 0 Then
                            ObjIDXs = ObjIDXs & tmpObjIDXS
                        End If

                    Else
                        ObjWi = l_VObj.Width
                        ObjHe = l_VObj.Height

                        ObjBef_Cx = l_VObj.x1
                        ObjBef_Cy = l_VObj.y1

                        ChangeObjectByWiHe_ByDelta(l_VObj, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, False, True, SrcObj_NegativeWi, SrcObj_NegativeHe)

                        tmpViewAdapter.RealX = l_VObj.xCenter
                        tmpViewAdapter.RealY = l_VObj.yCenter

                        tmpViewAdapter.RealWidth = l_VObj.Width
                        tmpViewAdapter.RealHeight = l_VObj.Height

                        tmpViewAdapter.ViewX = (tmpViewAdapter.ViewX - Me.ViewAdapter.ViewX)
                        tmpViewAdapter.ViewY = (tmpViewAdapter.ViewY - Me.ViewAdapter.ViewY)

                        With PicImgV
                            l_VObj.RenderObjectPreivewSemiTransToHDC(.Image, tmpViewAdapter.ViewX, tmpViewAdapter.ViewY, tmpViewAdapter.Zoom, 200, Nothing, Nothing, False)
                        End With

                        If l_VObj Is Me.ActiveVObjRef Then
                            RefreshActiveObjectText(l_VObj, "Selected Object(s)", False, Nothing, Nothing, Nothing)
                        End If

                        l_VObj.Width = ObjWi
                        l_VObj.Height = ObjHe

                        l_VObj.x1 = ObjBef_Cx
                        l_VObj.y1 = ObjBef_Cy
                    End If
                End If
            Loop
        Else
            ' With nothing selected, the active object is changed only through the per-object
            ' overload; this method neither saves, draws nor restores it.
            ChangeObjectByWiHe_ByDelta(PPPImgActiveFrame_ActiveObject, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, False, True, SrcObj_NegativeWi, SrcObj_NegativeHe)
        End If

        If ObjIDXs <> "" Then
            Dim tmpChangedGrIDXs() As String
            tmpChangedGrIDXs = Split(ObjIDXs, "~")

            Dim l_VGroup As ClsGroupVObj

            Dim tmpGri As Long
            Dim tmpVOi As Long

            Dim tmpGroupCntX As Double
            Dim tmpGroupCntY As Double

            Dim tmpVObjWiBef() As Double
            Dim tmpVObjHeBef() As Double
            Dim tmpObjCntXBef() As Double
            Dim tmpObjCntYBef() As Double


            Dim tmpDX As Double
            Dim tmpDY As Double

            Dim tmpObjCntX As Double
            Dim tmpObjCntY As Double

            Dim tmpVObjCntDX_AfterWiChange As Double
            Dim tmpVObjCntDY_AfterWiChange As Double

            For tmpGri = 0 To UBound(tmpChangedGrIDXs) - 1
                l_VGroup = PPPImgActiveFrame.GetGroupRef(tmpChangedGrIDXs(tmpGri))

                ' The backup arrays are sized to GroupObjectsCount and indexed from 1, so slot 0
                ' is unused. They hold each member's width, height and center so the group can be
                ' put back after drawing.
                ReDim tmpVObjWiBef(l_VGroup.GroupObjectsCount), tmpVObjHeBef(l_VGroup.GroupObjectsCount), tmpObjCntXBef(l_VGroup.GroupObjectsCount), tmpObjCntYBef(l_VGroup.GroupObjectsCount)

                tmpGroupCntX = l_VGroup.xCenter
                tmpGroupCntY = l_VGroup.yCenter

                tmpVObjCntDX_AfterWiChange = ObjDelta_Wi / l_VGroup.Width
                tmpVObjCntDY_AfterWiChange = ObjDelta_He / l_VGroup.Height

                For tmpVOi = 1 To l_VGroup.GroupObjectsCount
                    l_VObj = l_VGroup.GetGroupedObjectByIdx(tmpVOi)

                    tmpVObjWiBef(tmpVOi) = l_VObj.Width
                    tmpVObjHeBef(tmpVOi) = l_VObj.Height

                    tmpObjCntXBef(tmpVOi) = l_VObj.xCenter
                    tmpObjCntYBef(tmpVOi) = l_VObj.yCenter

                    Dim tmpVobj_SrcObj_NegativeWi As Boolean
                    Dim tmpVobj_SrcObj_NegativeHe As Boolean

                    tmpVobj_SrcObj_NegativeWi = IIf(l_VObj.Width < 0, True, False)
                    tmpVobj_SrcObj_NegativeHe = IIf(l_VObj.Height < 0, True, False)

                    ' Uses the same flag derivation as the committing path, but against this
                    ' method's SrcObj_Negative parameters.
                    If (tmpVobj_SrcObj_NegativeWi And Not SrcObj_NegativeWi) Or (Not tmpVobj_SrcObj_NegativeWi And SrcObj_NegativeWi) Then
                        tmpVobj_SrcObj_NegativeWi = True
                    Else
                        tmpVobj_SrcObj_NegativeWi = False
                    End If
                    If (tmpVobj_SrcObj_NegativeHe And Not SrcObj_NegativeHe) Or (Not tmpVobj_SrcObj_NegativeHe And SrcObj_NegativeHe) Then
                        tmpVobj_SrcObj_NegativeHe = True
                    Else
                        tmpVobj_SrcObj_NegativeHe = False
                    End If

                    If (tmpVobj_SrcObj_NegativeWi And l_VGroup.Width > 0) Or (Not tmpVobj_SrcObj_NegativeWi And l_VGroup.Width < 0) Then
                        tmpVobj_SrcObj_NegativeWi = True
                    Else
                        tmpVobj_SrcObj_NegativeWi = False
                    End If
                    If (tmpVobj_SrcObj_NegativeHe And l_VGroup.Height > 0) Or (Not tmpVobj_SrcObj_NegativeHe And l_VGroup.Height < 0) Then
                        tmpVobj_SrcObj_NegativeHe = True
                    Else
                        tmpVobj_SrcObj_NegativeHe = False
                    End If

                    ChangeObjectByWiHe_ByDelta(l_VObj, tmpVObjWiBef(tmpVOi) * tmpVObjCntDX_AfterWiChange, tmpVObjHeBef(tmpVOi) * tmpVObjCntDY_AfterWiChange, TransformAction, KeepAspectRatio, False, True, tmpVobj_SrcObj_NegativeWi, tmpVobj_SrcObj_NegativeHe)

                    tmpObjCntX = l_VObj.xCenter
                    tmpObjCntY = l_VObj.yCenter

                    RotateSinglePointDBL(tmpGroupCntX, tmpGroupCntY, tmpObjCntX, tmpObjCntY, -l_VGroup.Angle, tmpDX, tmpDY, 0, False)

                    tmpDX = (tmpDX - tmpGroupCntX) * (l_VObj.Width / tmpVObjWiBef(tmpVOi)) + tmpGroupCntX
                    tmpDY = (tmpDY - tmpGroupCntY) * (l_VObj.Height / tmpVObjHeBef(tmpVOi)) + tmpGroupCntY

                    tmpObjCntX = tmpDX
                    tmpObjCntY = tmpDY
                    RotateSinglePointDBL(tmpGroupCntX, tmpGroupCntY, tmpObjCntX, tmpObjCntY, l_VGroup.Angle, tmpDX, tmpDY, 0, False)

                    If l_VObj Is Me.ActiveVObjRef Then
                        RefreshActiveObjectText(l_VObj, "Selected Object(s)", False, Nothing, Nothing, Nothing)
                    End If

                    l_VObj.xCenter = tmpDX
                    l_VObj.yCenter = tmpDY

                    l_VObj = Nothing
                Next

                ' The group frame's size and center are saved before ChangeGroupByWiHe_ByDelta
                ' runs, because that call changes Width, Height and x1/y1 and, for unrotated
                ' groups, also shifts the members.
                Dim tmpVGobjectWi As Double
                Dim tmpVGobjectHe As Double

                Dim tmpVGobjectCenterX As Double
                Dim tmpVGobjectCenterY As Double

                tmpVGobjectWi = l_VGroup.Width
                tmpVGobjectHe = l_VGroup.Height

                tmpVGobjectCenterX = l_VGroup.xCenter
                tmpVGobjectCenterY = l_VGroup.yCenter

                ChangeGroupByWiHe_ByDelta(l_VGroup, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, SrcObj_NegativeWi, SrcObj_NegativeHe)

                ' Members are drawn only after the group frame is adjusted, so the preview
                ' includes the half-delta member shift applied by ChangeGroupByWiHe_ByDelta.
                For tmpVOi = 1 To l_VGroup.GroupObjectsCount
                    l_VObj = l_VGroup.GetGroupedObjectByIdx(tmpVOi)

                    tmpViewAdapter.RealX = l_VObj.xCenter
                    tmpViewAdapter.RealY = l_VObj.yCenter

                    tmpViewAdapter.RealWidth = l_VObj.Width
                    tmpViewAdapter.RealHeight = l_VObj.Height

                    tmpViewAdapter.ViewX = (tmpViewAdapter.ViewX - Me.ViewAdapter.ViewX)
                    tmpViewAdapter.ViewY = (tmpViewAdapter.ViewY - Me.ViewAdapter.ViewY)

                    With PicImgV
                        l_VObj.RenderObjectPreivewSemiTransToHDC(.Image, tmpViewAdapter.ViewX, tmpViewAdapter.ViewY, tmpViewAdapter.Zoom, 200, Nothing, Nothing, False)
                    End With
                    l_VObj = Nothing
                Next

                ' The frame is restored first, then each member from the backup arrays, which hold
                ' the values taken before any change in this pass.
                l_VGroup.Width = tmpVGobjectWi
                l_VGroup.Height = tmpVGobjectHe

                l_VGroup.xCenter = tmpVGobjectCenterX
                l_VGroup.yCenter = tmpVGobjectCenterY

                For tmpVOi = 1 To l_VGroup.GroupObjectsCount
                    l_VObj = l_VGroup.GetGroupedObjectByIdx(tmpVOi)

                    l_VObj.Width = tmpVObjWiBef(tmpVOi)
                    l_VObj.Height = tmpVObjHeBef(tmpVOi)

                    l_VObj.xCenter = tmpObjCntXBef(tmpVOi)
                    l_VObj.yCenter = tmpObjCntYBef(tmpVOi)

                    l_VObj = Nothing
                Next
            Next
        End If

        PicImgV.Refresh()

    End Sub
    ''' <summary>
    ''' Clipping counterpart of the size wrapper: the command is typed ObjectClipings and carries
    ''' the preview flag and the object index in the two arguments the size wrapper sets to 0. The
    ''' Long deltas are narrowed into Point's Integer fields, so a value outside the Integer range
    ''' raises an OverflowException. RefreshView and SaveActionToHistory go straight to the command
    ''' overload, and history is off by default.
    ''' </summary>
    Public Sub ChangeObjectClippings_ByDelta(ByVal l_VObjIDX As Integer, ByVal ObjDelta_Wi As Long, ByVal ObjDelta_He As Long, ByVal TransformAction As ObjectResizeAndMoveModeEnum, Optional ByVal KeepAspectRatio_WhenResizeFromCorners As Boolean = False, Optional ByVal RefreshView As Boolean = True, Optional ByVal Mode_PreviewForMouseMoveEvent As Boolean = False, Optional SrcObj_NegativeWi As Boolean = False, Optional SrcObj_NegativeHe As Boolean = False, Optional ByVal SaveActionToHistory As Boolean = False)
        Dim l_ChangeObjectPropertiesActionCommand As New ClsChangeObjectPropertiesActionCommand

        l_ChangeObjectPropertiesActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange, New Point(ObjDelta_Wi, ObjDelta_He), KeepAspectRatio_WhenResizeFromCorners, TransformAction, SrcObj_NegativeWi, SrcObj_NegativeHe, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectClipings, Mode_PreviewForMouseMoveEvent, l_VObjIDX)

        ChangeObjectClippings_ByDelta(l_ChangeObjectPropertiesActionCommand, RefreshView, SaveActionToHistory)

        l_ChangeObjectPropertiesActionCommand = Nothing
    End Sub
End Class
