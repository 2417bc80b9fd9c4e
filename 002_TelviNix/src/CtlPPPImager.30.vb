' Turns interactive drag, rotate and scale deltas into changes on a vector object's fill, outline
' or alpha-mask style. It also groups and ungroups the selected objects and draws their
' move/resize/rotate handles. The style transform picks a style, rewrites the offset, angle, scale
' or centre fields for that style's positioning type, then re-renders the object and repaints only
' its rectangle. Grouping and ungrouping record a "before" history entry, apply the change, record
' an "after" entry carrying the action command, and then fire the properties-changed event. The
' handle drawer draws each object that is not in a selected group on its own. It draws each
' selected group's frame once, followed by its members.
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Without BaseStyleParameters, offsets, angle, axis scales and gradient centre are set from
    ''' the deltas alone, while the combined XY scale is subtracted from the live value and builds
    ''' up across calls. With BaseStyleParameters, every field is computed from that snapshot, so
    ''' repeated calls during one drag against the same base do not build up. The caller's
    ''' FastPreviewMode value has no effect, because it is reset before rendering.
    ''' </summary>
    Private Function Execute_TransformVObjStyle(ByRef l_VObj As Cls2010VectorialObject _
                                                , Optional ByVal VObjStryleTransformMode As StyleTransformMode = StyleTransformMode.Transform_FillStyle _
                                                , Optional ByRef BaseStyleParameters As Cls2010Styles = Nothing _
                                                , Optional ByVal xDelta As Integer = 0 _
                                                , Optional ByVal yDelta As Integer = 0 _
                                                , Optional ByVal AngleDelta As Double = 0 _
                                                , Optional ByVal ScaleXYdelta As Double = 0 _
                                                , Optional ByVal ScaleXdelta As Double = 0 _
                                                , Optional ByVal ScaleYdelta As Double = 0 _
                                                , Optional ByVal GradCenterPointXdelta As Double = 0 _
                                                , Optional ByVal GradCenterPointYdelta As Double = 0 _
                                                , Optional ByVal FastPreviewMode As Boolean = False)
        ' The style picked here is the one whose fields the rest of the method rewrites before the
        ' object is rendered again.
        Dim xStyle As Cls2010Styles
        Select Case VObjStryleTransformMode
            Case StyleTransformMode.Transform_FillStyle
                xStyle = l_VObj.FillStyle
            Case StyleTransformMode.Transform_ShapeOutlineStyle
                xStyle = l_VObj.ShapeOutlineStyle
            Case StyleTransformMode.Transform_AlphaMaskStyle
                xStyle = l_VObj.AlphaMaskStyle

        End Select

        ' Only gradient, pattern and image positioning types are changed here; any other type
        ' passes through unchanged but is still re-rendered below.
        Select Case xStyle.PosStyleType_SelectedStyle

            Case PosStyleType.PosStyleType_Custom_Gradient
                If BaseStyleParameters Is Nothing Then

                    ' The delta is widened by (stretch+100)/100 and then expressed per 100 units
                    ' of object width, e.g. xDelta 50, stretch 0, width 200 gives 50*100*1/200 =
                    ' 25, and stretch 100 doubles that to 50.
                    xStyle.PosStyleType_TotalGradX_Offset_Prec = CSng((xDelta * 100 * ((xStyle.Grad_StretchValue + 100) / 100)) / l_VObj.Width)
                    xStyle.PosStyleType_TotalGradY_Offset_Prec = CSng((yDelta * 100 * ((xStyle.Grad_StretchValue + 100) / 100)) / l_VObj.Height)


                    ' The gradient angle is set to the negated drag angle, so it turns opposite to
                    ' AngleDelta; the pattern and image cases use the delta's own sign.
                    xStyle.PosStyleType_GradRotateAngle = CSng(-AngleDelta)

                    ' A linear gradient has a single scale. Other shapes shrink GradScale on a
                    ' positive delta while it is above 1, and grow it on a negative delta while it
                    ' is below 1000. Past those limits, the X and Y scales change instead.
                    ' Example: GradScale 5 with delta 2 becomes 3.
                    If ScaleXYdelta <> 0 Then

                        If xStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
                            xStyle.GradScale = CSng(xStyle.GradScale - ScaleXYdelta)
                        Else
                            If ScaleXYdelta > 0 Then
                                If xStyle.GradScale > 1 Then
                                    xStyle.GradScale = CSng(xStyle.GradScale - ScaleXYdelta)
                                Else
                                    xStyle.GradScaleX = CSng(xStyle.GradScaleX - ScaleXYdelta)
                                    xStyle.GradScaleY = CSng(xStyle.GradScaleY - ScaleXYdelta)
                                End If
                            Else
                                If xStyle.GradScale < 1000 Then
                                    xStyle.GradScale = CSng(xStyle.GradScale - ScaleXYdelta)
                                Else
                                    xStyle.GradScaleX = CSng(xStyle.GradScaleX - ScaleXYdelta)
                                    xStyle.GradScaleY = CSng(xStyle.GradScaleY - ScaleXYdelta)
                                End If
                            End If
                        End If
                    End If

                    ' Axis scales are set as 100 minus the delta, e.g. a delta of 20 gives 80; a
                    ' linear gradient has only GradScale, so when both deltas are non-zero the Y
                    ' value, written last, wins.
                    If xStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then

                        If ScaleXdelta <> 0 Then
                            xStyle.GradScale = CSng(100 - ScaleXdelta)
                        End If
                        If ScaleYdelta <> 0 Then
                            xStyle.GradScale = CSng(100 - ScaleYdelta)
                        End If
                    Else
                        If ScaleXdelta <> 0 Then
                            xStyle.GradScaleX = CSng(100 - ScaleXdelta)
                        End If
                        If ScaleYdelta <> 0 Then

                            xStyle.GradScaleY = CSng(100 - ScaleYdelta)
                        End If
                    End If
                    ' Only circular, radial, rectangular and shape gradients use a centre point;
                    ' here the delta itself becomes the centre instead of being added to anything.
                    If xStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular _
                                Or xStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial _
                                Or xStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular _
                                Or xStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape Then
                        If GradCenterPointXdelta <> 0 Then
                                xStyle.PosStyleType_GradXCenterPre = CSng(GradCenterPointXdelta)
                            End If

                        If GradCenterPointYdelta <> 0 Then
                                xStyle.PosStyleType_GradYCenterPre = CSng(GradCenterPointYdelta)
                            End If

                    End If


                Else

                    ' Same scaled delta as the no-base branch, added to the snapshot offset: base
                    ' 10, xDelta 50, stretch 0, width 200 gives 10 + 25 = 35.
                    xStyle.PosStyleType_TotalGradX_Offset_Prec = CSng(BaseStyleParameters.PosStyleType_TotalGradX_Offset_Prec + (xDelta * 100 * ((xStyle.Grad_StretchValue + 100) / 100)) / l_VObj.Width)
                    xStyle.PosStyleType_TotalGradY_Offset_Prec = CSng(BaseStyleParameters.PosStyleType_TotalGradY_Offset_Prec + (yDelta * 100 * ((xStyle.Grad_StretchValue + 100) / 100)) / l_VObj.Height)


                    ' Snapshot angle minus the delta, matching the negated direction used when
                    ' there is no base.
                    xStyle.PosStyleType_GradRotateAngle = CSng(BaseStyleParameters.PosStyleType_GradRotateAngle - AngleDelta)

                    If ScaleXYdelta <> 0 Then

                        If xStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
                            xStyle.GradScale = CSng(BaseStyleParameters.GradScale - ScaleXYdelta)
                        Else
                            If ScaleXYdelta > 0 Then
                                ' The 1 and 1000 limits test the live GradScale, while the new
                                ' values come from the snapshot, so which branch runs depends on
                                ' the current style rather than on the base.
                                If xStyle.GradScale > 1 Then
                                    xStyle.GradScale = CSng(BaseStyleParameters.GradScale - ScaleXYdelta)
                                Else
                                    xStyle.GradScaleX = CSng(BaseStyleParameters.GradScaleX - ScaleXYdelta)
                                    xStyle.GradScaleY = CSng(BaseStyleParameters.GradScaleY - ScaleXYdelta)
                                End If
                            Else
                                If xStyle.GradScale < 1000 Then
                                    xStyle.GradScale = CSng(BaseStyleParameters.GradScale - ScaleXYdelta)
                                Else
                                    xStyle.GradScaleX = CSng(BaseStyleParameters.GradScaleX - ScaleXYdelta)
                                    xStyle.GradScaleY = CSng(BaseStyleParameters.GradScaleY - ScaleXYdelta)
                                End If
                            End If
                        End If
                    End If
                    ' As in the no-base branch, a linear gradient folds both axis deltas into
                    ' GradScale, and the Y delta overrides the X delta when both are set.
                    If xStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
                        If ScaleXdelta <> 0 Then
                            xStyle.GradScale = CSng(BaseStyleParameters.GradScale - ScaleXdelta)
                        End If
                        If ScaleYdelta <> 0 Then
                            xStyle.GradScale = CSng(BaseStyleParameters.GradScale - ScaleYdelta)
                        End If
                    Else
                        If ScaleXdelta <> 0 Then
                            xStyle.GradScaleX = CSng(BaseStyleParameters.GradScaleX - ScaleXdelta)
                        End If
                        If ScaleYdelta <> 0 Then
                            xStyle.GradScaleY = CSng(BaseStyleParameters.GradScaleY - ScaleYdelta)
                        End If
                    End If
                    If xStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular _
                        Or xStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial _
                        Or xStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular _
                        Or xStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape Then
                        ' Centre moves are relative here: the delta is added to the snapshot
                        ' centre.
                        If GradCenterPointXdelta <> 0 Then
                            xStyle.PosStyleType_GradXCenterPre = CSng(BaseStyleParameters.PosStyleType_GradXCenterPre + GradCenterPointXdelta)
                        End If

                        If GradCenterPointYdelta <> 0 Then
                            xStyle.PosStyleType_GradYCenterPre = CSng(BaseStyleParameters.PosStyleType_GradYCenterPre + GradCenterPointYdelta)
                        End If

                    End If


                End If


            Case PosStyleType.PosStyleType_Custom_Pattern
                If BaseStyleParameters Is Nothing Then
                    ' The offset is taken relative to the pattern image size, then scaled by
                    ' lResizeRetio/100, e.g. xDelta 30, image width 60, ratio 50 gives
                    ' 30*100/60*0.5 = 25.
                    xStyle.AutoOffsetPrec_X = CSng((xDelta * 100) / xStyle.PosStyle_Pattern.lImage.Width * (xStyle.PosStyle_Pattern.lResizeRetio / 100))
                    xStyle.AutoOffsetPrec_Y = CSng((yDelta * 100) / xStyle.PosStyle_Pattern.lImage.Height * (xStyle.PosStyle_Pattern.lResizeRetio / 100))

                    ' CLng rounds the angle to a whole number, using banker's rounding on halves,
                    ' so 12.6 becomes 13 and 12.5 becomes 12.
                    xStyle.PosStyle_Pattern.lRotateAngle = CLng(AngleDelta)

                    ' Each scale is set as 100 minus its delta only when that delta is non-zero,
                    ' so untouched axes keep their values.
                    If ScaleXYdelta <> 0 Then
                        xStyle.PosStyle_Pattern.Scale = CSng(100 - ScaleXYdelta)
                    End If
                    If ScaleXdelta <> 0 Then
                        xStyle.PosStyle_Pattern.ScaleX = CSng(100 - ScaleXdelta)
                    End If
                    If ScaleYdelta <> 0 Then
                        xStyle.PosStyle_Pattern.ScaleY = CSng(100 - ScaleYdelta)
                    End If
                Else
                    ' With no pattern in the snapshot, the pattern is left as it is, but the
                    ' object is still rendered and refreshed after the Select.
                    If BaseStyleParameters.PosStyle_Pattern Is Nothing Then Exit Select

                    xStyle.AutoOffsetPrec_X = CSng(BaseStyleParameters.AutoOffsetPrec_X + (xDelta * 100) / xStyle.PosStyle_Pattern.lImage.Width * (xStyle.PosStyle_Pattern.lResizeRetio / 100))
                    xStyle.AutoOffsetPrec_Y = CSng(BaseStyleParameters.AutoOffsetPrec_Y + (yDelta * 100) / xStyle.PosStyle_Pattern.lImage.Height * (xStyle.PosStyle_Pattern.lResizeRetio / 100))

                    ' Pattern rotation adds the delta to the snapshot, unlike the gradient case,
                    ' which subtracts it.
                    xStyle.PosStyle_Pattern.lRotateAngle = CLng(BaseStyleParameters.PosStyle_Pattern.lRotateAngle + AngleDelta)

                    If ScaleXYdelta <> 0 Then
                        xStyle.PosStyle_Pattern.Scale = CSng(BaseStyleParameters.PosStyle_Pattern.Scale - ScaleXYdelta)
                    End If
                    If ScaleXdelta <> 0 Then
                        xStyle.PosStyle_Pattern.ScaleX = CSng(BaseStyleParameters.PosStyle_Pattern.ScaleX - ScaleXdelta)
                    End If
                    If ScaleYdelta <> 0 Then
                        xStyle.PosStyle_Pattern.ScaleY = CSng(BaseStyleParameters.PosStyle_Pattern.ScaleY - ScaleYdelta)
                    End If
                End If
            Case PosStyleType.PosStyleType_Custom_Image
                If BaseStyleParameters Is Nothing Then
                    ' The image offset is the delta per 100 units of the custom image size, e.g.
                    ' yDelta 20 on a 400-high image gives 5.
                    xStyle.StyleCustomImage_OffsetX_Prec = CSng((xDelta * 100) / xStyle.StyleCustomImage.Width)
                    xStyle.StyleCustomImage_OffsetY_Prec = CSng((yDelta * 100) / xStyle.StyleCustomImage.Height)

                    xStyle.StyleCustomImageAngle = CSng(AngleDelta)

                    If ScaleXYdelta <> 0 Then
                        xStyle.StyleCustomImageScale = CSng(100 - ScaleXYdelta)
                    End If
                    If ScaleXdelta <> 0 Then
                        xStyle.StyleCustomImageScaleX = CSng(100 - ScaleXdelta)
                    End If
                    If ScaleYdelta <> 0 Then
                        xStyle.StyleCustomImageScaleY = CSng(100 - ScaleYdelta)
                    End If
                Else
                    ' Snapshot offset plus the size-relative delta, so a drag is always measured
                    ' from where the image stood at the base.
                    xStyle.StyleCustomImage_OffsetX_Prec = CSng(BaseStyleParameters.StyleCustomImage_OffsetX_Prec + ((xDelta * 100) / xStyle.StyleCustomImage.Width))
                    xStyle.StyleCustomImage_OffsetY_Prec = CSng(BaseStyleParameters.StyleCustomImage_OffsetY_Prec + ((yDelta * 100) / xStyle.StyleCustomImage.Height))

                    xStyle.StyleCustomImageAngle = CSng(BaseStyleParameters.StyleCustomImageAngle + AngleDelta)

                    If ScaleXYdelta <> 0 Then
                        xStyle.StyleCustomImageScale = CSng(BaseStyleParameters.StyleCustomImageScale - ScaleXYdelta)
                    End If
                    If ScaleXdelta <> 0 Then
                        xStyle.StyleCustomImageScaleX = CSng(BaseStyleParameters.StyleCustomImageScaleX - ScaleXdelta)
                    End If
                    If ScaleYdelta <> 0 Then
                        xStyle.StyleCustomImageScaleY = CSng(BaseStyleParameters.StyleCustomImageScaleY - ScaleYdelta)
                    End If
                End If

        End Select
        ' Forcing False means the render below never uses the fast preview path, whatever the
        ' caller passed.
        FastPreviewMode = False
        ' The object's buffers are rebuilt from the rewritten style before the screen region is
        ' repainted.
        l_VObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_HD_Image, RenderEffectsDuringTransform, Nothing, False, FastPreviewMode, False)
        ' Only the object's own rectangle is repainted, not the whole view.
        RefresfPartOfViewRect_RefreshObjectRect(l_VObj, True, 0)
    End Function
    ''' <summary>
    ''' Maps the interface switch to a concrete style to transform. A request for an outline or
    ''' alpha-mask style that the object lacks falls back to automatic selection.
    ''' </summary>
    Public Function RecomendedObjectTransformStyleMode(ByRef l_Vobj As Cls2010VectorialObject) As StyleTransformMode
        Select Case Switch_StyleTransformViaInterfaceMode
            Case TransformStyleViaInterfaceMode.Mode_AutoSelectStyle
case_TransformStyleViaInterfaceMode_Mode_AutoSelectStyle:
                ' Outline is chosen only for an outlined shape that actually has an outline style;
                ' And evaluates all three tests rather than stopping at the first false one.
                If l_Vobj.ObjectType = SelectionObjectType.type_Shape _
                And l_Vobj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined _
                And l_Vobj.ShapeOutlineStyle IsNot Nothing Then

                    Return StyleTransformMode.Transform_ShapeOutlineStyle
                Else
                    Return StyleTransformMode.Transform_FillStyle
                End If


            Case TransformStyleViaInterfaceMode.Mode_FillStyle
                Return StyleTransformMode.Transform_FillStyle

            Case TransformStyleViaInterfaceMode.Mode_OutlineStyle
                ' With no outline style, the automatic branch cannot pick outline, so this request
                ' ends up returning the fill style.
                If l_Vobj.ShapeOutlineStyle Is Nothing Then GoTo case_TransformStyleViaInterfaceMode_Mode_AutoSelectStyle
                Return StyleTransformMode.Transform_ShapeOutlineStyle

            Case TransformStyleViaInterfaceMode.Mode_AlphaMaskStyle
                ' With no alpha mask, the automatic rules decide between outline and fill.
                If l_Vobj.AlphaMaskStyle Is Nothing Then GoTo case_TransformStyleViaInterfaceMode_Mode_AutoSelectStyle
                Return StyleTransformMode.Transform_AlphaMaskStyle


        End Select
    End Function
    ''' <summary>
    ''' Margin added around an object's rectangle on refresh, so that the handle squares and the
    ''' rotate line are also repainted.
    ''' </summary>
    Public ReadOnly Property AdditionalFrameBorderToRefresh() As Integer
        Get
            Dim l_AdditionalFrameBorderToRefresh As Integer


            l_AdditionalFrameBorderToRefresh = InterfaceSqrSize + InterfaceRotateLineSize

            ' Only a negative zoom enlarges the margin, by its magnitude: 28 at zoom -2 becomes
            ' 56; zero or positive zoom leaves it unchanged.
            If ViewAdapter.Abs_Zoom < 0 Then
                l_AdditionalFrameBorderToRefresh = CInt(l_AdditionalFrameBorderToRefresh * System.Math.Abs(ViewAdapter.Abs_Zoom))
            End If

            Return l_AdditionalFrameBorderToRefresh

        End Get
    End Property

    Public Function GroupSelectedObjects(Optional ByVal RefreshView As Boolean = True _
                                                   , Optional ByVal AddGroupingChangeToHistory As Boolean = True) As Boolean
        ' When the feature check fails, nothing is grouped and False is returned.
        If IsPremiumFeatureEnabled("GroupLayers") = False Then Return False

        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        ' The command marks the change as a grouping, so the history entry added by the overload
        ' can describe it.
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectGroupAction.GroupObject)

        GroupSelectedObjects = GroupSelectedObjects(l_ActionCommand, RefreshView, AddGroupingChangeToHistory)
        l_ActionCommand = Nothing
    End Function
    ''' <summary>
    ''' Needs at least two selected objects. The selection is first released from any existing
    ''' groups, then one new group is built from it and added to the active frame.
    ''' </summary>
    Public Function GroupSelectedObjects(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand _
                                                  , Optional ByVal RefreshView As Boolean = True _
                                                   , Optional ByVal AddGroupingChangeToHistory As Boolean = True) As Boolean

        GroupSelectedObjects = False
        If PPPSelectedObjectsClc Is Nothing Then Exit Function
        If PPPSelectedObjectsClc.Count <= 1 Then Exit Function

        If AddGroupingChangeToHistory Then
            ' This entry is recorded before any object changes; the matching entry below carries
            ' the action command, so the pair brackets the whole change.
            AddActionToHistory(HistoryAddActionType.Object_BeforeGrouping_Change_B, "Group Selected Objects", Nothing, False)
        End If

        ' Passing False, False keeps the nested ungroup from refreshing or writing its own history
        ' entries, so the grouping is recorded as a single change.
        Call UnGroupSelectedObjects(False, False)

        Dim VObjGroup As New ClsGroupVObj
        ' The group is added to the frame only when CreateGroup reports success; otherwise the
        ' objects stay ungrouped from the step above.
        If VObjGroup.CreateGroup(PPPSelectedObjectsClc, 2, 0) = True Then
            PPPImgActiveFrame.AddGroupToCollection(VObjGroup, True)
        End If


        VObjGroup = Nothing
        If RefreshView = True Then RefresfALLViewRect(False, True, False, 1)

        If AddGroupingChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Group Selected Objects", l_ActionCommand, False)
        End If
        FireEvent_ObjectPropertiesChanged_ForSelectedObjects()

    End Function

    Public Function UnGroupSelectedObjects(Optional ByVal RefreshView As Boolean = True _
                                                  , Optional ByVal AddGroupingChangeToHistory As Boolean = True) As Boolean
        ' When the feature check fails, nothing is ungrouped.
        If IsPremiumFeatureEnabled("GroupLayers") = False Then Exit Function

        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        ' The command marks the change as an ungrouping for the history entry written by the Sub
        ' overload.
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectGroupAction.UnGroupObject)

        UnGroupSelectedObjects(l_ActionCommand, RefreshView, AddGroupingChangeToHistory)
        l_ActionCommand = Nothing
    End Function

    ''' <summary>
    ''' Like grouping, this needs at least two selected objects, so a single selection is left as it
    ''' is. Each selected object is removed from its group one by one.
    ''' </summary>
    Public Sub UnGroupSelectedObjects(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand _
                                                , Optional ByVal RefreshView As Boolean = True _
                                                , Optional ByVal AddGroupingChangeToHistory As Boolean = True)
        If PPPSelectedObjectsClc Is Nothing Then Exit Sub
        If PPPSelectedObjectsClc.Count <= 1 Then Exit Sub

        If AddGroupingChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_BeforeGrouping_Change_B, "Ungroup Selected Objects", Nothing, False)
        End If

        Dim lVObj As Cls2010VectorialObject
        ' The selection collection is 1-based, so items run from 1 to Count.
        For I = 1 To PPPSelectedObjectsClc.Count

            lVObj = PPPSelectedObjectsClc.Item(I)
            RemoveObjectFromGroup(lVObj)
            lVObj = Nothing
        Next

        If RefreshView = True Then RefresfALLViewRect(False, True, False, 1)

        If AddGroupingChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Ungroup Selected Objects", l_ActionCommand, False)
        End If
        FireEvent_ObjectPropertiesChanged_ForSelectedObjects()
    End Sub
    ''' <summary>
    ''' Returns False without drawing when handle drawing is off or hidden during interaction.
    ''' Objects whose group is selected are collected by group ID, without duplicates, and drawn
    ''' after the loop. Every other object is drawn straight away.
    ''' </summary>
    Private Function Draw_SelectedVObjs_MoveResizeRotateInterface() As Boolean
        Draw_SelectedVObjs_MoveResizeRotateInterface = False

        If PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = False Then
            Exit Function
        End If
        If HideObjectInterfaceDuringInteraction Then Exit Function
        Dim lVobj As Cls2010VectorialObject


        Dim l_ObjCounter As Integer
        l_ObjCounter = 0

        Dim lgroupObj As ClsGroupVObj

        'Count how many groups selected
        Dim l_GroupSelectionArray() As Long = New Long(0) {}
        ' Becomes True once any selected object belongs to a selected group; only then are the
        ' groups drawn after the loop.
        Dim loopCousntSubject As Boolean = False

        ' Next free slot in l_GroupSelectionArray; slot 0 is never filled, so IDs live at indexes
        ' 1 and up.
        Dim GroupSelectedCItem As Long = 1
        Do While GetNextSelectedObject(l_ObjCounter, lVobj) = True
            If lVobj.RelatedGroupClassID <> 0 Then
                If PPPImgActiveFrame.GetGroupRef(lVobj.RelatedGroupClassID).Selected = True Then
                    loopCousntSubject = True

                    If GroupSelectedCItem = 1 Then
                        ' The first ID resizes the array to indexes 0..1 without Preserve; slot 0
                        ' keeps its default value.
                        ReDim l_GroupSelectionArray(GroupSelectedCItem)
                        l_GroupSelectionArray(GroupSelectedCItem) = lVobj.RelatedGroupClassID
                        GroupSelectedCItem = GroupSelectedCItem + 1
                    Else
                        ' Despite its name, this flag stays True while the ID has not been found
                        ' and turns False on a match; True means the ID is appended.
                        Dim l_AlreadyAddedToSelectedGroupArray As Boolean
                        l_AlreadyAddedToSelectedGroupArray = True

                        For l_GroupSelectedCItem = 1 To GroupSelectedCItem - 1
                            If l_GroupSelectionArray(l_GroupSelectedCItem) = lVobj.RelatedGroupClassID Then
                                l_AlreadyAddedToSelectedGroupArray = False
                                Exit For
                            End If
                        Next l_GroupSelectedCItem
                        If l_AlreadyAddedToSelectedGroupArray = True Then
                            ' Grows the array by one and keeps the earlier IDs; selected members
                            ' from groups 7, 7 and 9 leave {0, 7, 9}, with the counter at 3.
                            ReDim Preserve l_GroupSelectionArray(GroupSelectedCItem)
                            l_GroupSelectionArray(GroupSelectedCItem) = lVobj.RelatedGroupClassID
                            GroupSelectedCItem = GroupSelectedCItem + 1
                        End If
                    End If
                Else
                    ' The second argument is True only when exactly one object is selected; the
                    ' third marks the active object.
                    If PPPSelectedObjectsClc.Count = 1 Then
                        Draw_VObj_MoveResizeRotateInterface(lVobj, True, lVobj Is ActiveVObjRef)
                    Else
                        Draw_VObj_MoveResizeRotateInterface(lVobj, False, lVobj Is ActiveVObjRef)
                    End If

                End If
            Else
                If PPPSelectedObjectsClc.Count = 1 Then
                    Draw_VObj_MoveResizeRotateInterface(lVobj, True, lVobj Is ActiveVObjRef)
                Else
                    Draw_VObj_MoveResizeRotateInterface(lVobj, False, lVobj Is ActiveVObjRef)
                End If

            End If
        Loop
        If loopCousntSubject = True Then
            Dim iG As Long
            ' Starting at 1 skips the unused slot 0, so each distinct selected group is drawn
            ' exactly once.
            For iG = 1 To UBound(l_GroupSelectionArray)
                lgroupObj = PPPImgActiveFrame.GetGroupRef(l_GroupSelectionArray(iG))
                Draw_VObjGroup_MoveResizeRotateInterface(lgroupObj, GroupMoveRotateResize_Interface_DrawMode.ModeStandard)

                ' l_ObjCounter is reused as a 1-based member index, since the selection walk above
                ' has finished.
                For l_ObjCounter = 1 To lgroupObj.GroupObjectsCount
                    lVobj = lgroupObj.GetGroupedObjectByIdx(l_ObjCounter)

                    Draw_VObj_MoveResizeRotateInterface(lVobj, False, lVobj Is ActiveVObjRef)
                Next
            Next

        End If

        ' Repaints the picture box so the handles drawn above become visible.
        PicImgV.Refresh()
        Draw_SelectedVObjs_MoveResizeRotateInterface = True
    End Function

End Class
