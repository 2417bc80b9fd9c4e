' Part of the image-editing user control that handles the picture box's mouse-leave and wheel
' events, relays render notifications from the active frame's vector objects, and maintains the
' active object and the selection collection. Selecting by index clamps the index into the frame's
' 1-based layer range, makes that layer the active object, then adds it to or removes it from
' PPPSelectedObjectsClc, keyed by ObjectKEY, and can spread the same state to the rest of its
' group. Changing the active object always runs its lost-focus handling first and its got-focus
' handling last, and the got-focus step reloads the hidden RTF editor from a text object. History
' records are written in B/A pairs around each selection change, and the hit-test functions search
' layers or selected objects from the highest index down, first against the screen rectangle and
' then against the object's mask bitmap.
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    'Selected Object on Image - if count is 0 or Nothing then no object is selected
    'if count is 1 then only one object is selected and that object will be drawn with active layer interface when selected objects moved


    'last observed mouse coards - in real coards - used for observing changes in mouse position

    Private Sub PicImgV_MouseLeave(sender As Object, e As EventArgs) Handles PicImgV.MouseLeave
        ' Leaving the view means the selected-area group interface counts as not drawn on the last
        ' cycle, so anything that checks this flag will not treat it as still on screen.
        PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle = False

        ' With the brush/eraser shade switch on, the whole view is redrawn once the pointer
        ' leaves, so the shade is not left where the pointer last was.
        If l_Switch_ShowBrushEraserShade Then RefresfALLViewRect(False, True, False, 1)
    End Sub

    Private Sub PicImgV_MouseWheel(sender As Object, e As MouseEventArgs) Handles PicImgV.MouseWheel
        ' Focus goes to the parent form before the zoom, so wheel handling starts from the form.
        Me.ParentForm.Focus()
        ' Converts the picture box coordinates into real image coordinates
        ' (MouseRealX/MouseRealY); these become the anchor point for the zoom.
        SetMouseRealXY(e.X, e.Y)
        If Switch_PerformZoomByMouseWhell Then
            ' A negative delta zooms in and a positive one zooms out, both anchored at the
            ' pointer; a zero delta does nothing. For example, Delta -120 calls ZoomIn at the
            ' pointer's real position.
            If e.Delta < 0 Then
                ZoomIn(MouseRealX, MouseRealY)
            End If
            If e.Delta > 0 Then
                ZoomOut(MouseRealX, MouseRealY)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Asks for one image through the preview file dialog and hands the first returned path to
    ''' SetObjectStyleBitmap_FromFile. Nothing is changed when the dialog returns Nothing or an
    ''' empty first path.
    ''' </summary>
    Public Sub VObj_SetNewBitmapToFillStyle()
        Dim FileOpener As New ClsShellRelateds
        Dim ReturnedFiles() As String
        ReturnedFiles = FileOpener.FileOpenWithPreview("", False, FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, 10, GlblSavePropertiesKey1)
        If Not ReturnedFiles Is Nothing Then
            Try
                ' Only the first returned entry is used; an empty array throws here and is caught
                ' below, so the method just exits.
                If ReturnedFiles(0) <> "" Then
                    SetObjectStyleBitmap_FromFile(ReturnedFiles(0), True)
                End If
            Catch ex As Exception
                Exit Sub
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same job as VObj_SetNewBitmapToFillStyle, but through a standard single-selection
    ''' OpenFileDialog that starts in InterfaceDefOpenFilePath and uses the MainPattrenExt1 filter;
    ''' load errors are ignored.
    ''' </summary>
    Public Sub VObj_SetNewBitmapToFillStyle_Old04122012()
        Dim FileOpener As New OpenFileDialog

        FileOpener.InitialDirectory = InterfaceDefOpenFilePath
        FileOpener.Multiselect = False
        FileOpener.Filter = MainPattrenExt1
        If FileOpener.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Try
                SetObjectStyleBitmap_FromFile(FileOpener.FileName, True)
            Catch ex As Exception
            End Try
        End If
        FileOpener = Nothing
    End Sub

    ''' <summary>
    ''' Re-raises a vector object's AfterRender as the control's ObjectWasRender event, so listeners
    ''' subscribe once to the control instead of to every object.
    ''' </summary>
    Private Sub Obj_AfterRender(ByRef l_RenderedObject As Cls2010VectorialObject)
        RaiseEvent ObjectWasRender(l_RenderedObject)
    End Sub

    ''' <summary>
    ''' Subscribes Obj_AfterRender to each layer of the active frame, walking indices 1 to
    ''' GetLayersCount. Each call adds one more subscription per layer, so it must be paired with
    ''' RemoveEventHandlerToAllObjects, or each render raises ObjectWasRender once per subscription.
    ''' </summary>
    Private Sub AddEventHandlerToAllObjects()
        If Not PPPImgActiveFrame Is Nothing Then
            If PPPImgActiveFrame.GetLayersCount > 0 Then
                For I As Integer = 1 To PPPImgActiveFrame.GetLayersCount
                    AddHandler PPPImgActiveFrame.GetLayerRef(I).AfterRender, AddressOf Obj_AfterRender
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes one Obj_AfterRender subscription from each layer. RemoveHandler matches the delegate
    ''' built from the same method, so this undoes exactly one AddEventHandlerToAllObjects pass.
    ''' </summary>
    Private Sub RemoveEventHandlerToAllObjects()
        If Not PPPImgActiveFrame Is Nothing Then
            If PPPImgActiveFrame.GetLayersCount > 0 Then
                For I As Integer = 1 To PPPImgActiveFrame.GetLayersCount
                    RemoveHandler PPPImgActiveFrame.GetLayerRef(I).AfterRender, AddressOf Obj_AfterRender
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hooks the object's AfterRender before adding it to the active frame, then returns the
    ''' frame's own add result. Any exception returns False.
    ''' </summary>
    Public Function AddObjectToActiveFrameCollection(ByRef l_Obj As Cls2010VectorialObject, Optional ByVal AutoGenerateObjInnerCollectionKey As Boolean = True, Optional ByVal Fire_TotalObjectsCountChanged_Event As Boolean = True, Optional AddObjectAfterIndex As Integer = -1)
        Dim L_ReturnedVal As Boolean

        Try
            AddHandler l_Obj.AfterRender, AddressOf Obj_AfterRender


            L_ReturnedVal = PPPImgActiveFrame.AddObjectToCollection(l_Obj, AutoGenerateObjInnerCollectionKey, AddObjectAfterIndex)

            ' The count event carries the frame's layer count after the add attempt and is raised
            ' whatever the add returned.
            If Fire_TotalObjectsCountChanged_Event Then RaiseEvent TotalObjectsCountChanged(CInt(PPPImgActiveFrame.GetLayersCount))
            AddObjectToActiveFrameCollection = L_ReturnedVal
        Catch ex As Exception
            AddObjectToActiveFrameCollection = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Returns the frame's layer at the given 1-based index directly, without the clamping that
    ''' SetActiveObjectByIndex applies.
    ''' </summary>
    Public Function GetLayerVObjRef(ByVal l_LayerIdx As Long) As Cls2010VectorialObject
        Dim L_ReturnedVal As Cls2010VectorialObject

        L_ReturnedVal = PPPImgActiveFrame.GetLayerRef(l_LayerIdx)

        GetLayerVObjRef = L_ReturnedVal
    End Function
    ''' <summary>
    ''' Wraps the index in a ClsSetActiveObjectActionCommand so both index overloads share one code
    ''' path.
    ''' </summary>
    Public Function SetActiveObjectByIndex(ByVal l_ObjIdx As Long, Optional ByVal AddSetActiveObjectActionHistory As Boolean = False, Optional ByVal RaiseReleatedEvents As Boolean = True) As Cls2010VectorialObject
        Dim AcCs As New ClsSetActiveObjectActionCommand

        AcCs.SetActionCommand(l_ObjIdx)

        SetActiveObjectByIndex = SetActiveObjectByIndex(AcCs, AddSetActiveObjectActionHistory, RaiseReleatedEvents)

        AcCs = Nothing
    End Function
    ''' <summary>
    ''' Clamps the command's index into 1..layer count, e.g. with 5 layers an index of 0 becomes 1
    ''' and 9 becomes 5. With no layers nothing changes and the function returns Nothing.
    ''' </summary>
    Public Function SetActiveObjectByIndex(ByRef l_ActionCommand As ClsSetActiveObjectActionCommand, Optional ByVal AddSetActiveObjectActionHistory As Boolean = False, Optional ByVal RaiseReleatedEvents As Boolean = True) As Cls2010VectorialObject
        Dim L_ObjCount As Long
        Dim L_ObjIdx As Long
        L_ObjCount = PPPImgActiveFrame.GetLayersCount
        L_ObjIdx = l_ActionCommand.ActiveObjectIndex

        If L_ObjCount > 0 Then
            If L_ObjIdx < 1 Then L_ObjIdx = 1
            If L_ObjIdx > L_ObjCount Then L_ObjIdx = L_ObjCount
            'Set None Old Obj Focus
            If Not PPPImgActiveFrame_ActiveObject Is Nothing Then
                ' Lost-focus handling runs before the active reference is replaced, so it still
                ' sees the old object as active.
                PPPImgActiveFrame_ActiveObject.LostFucos()
                ActiveObject_LostFocus_ChangedPropertiesSet()
            End If
            PPPImgActiveFrame_ActiveObject = PPPImgActiveFrame.GetLayerRef(L_ObjIdx)

            SetActiveObjectByIndex = PPPImgActiveFrame_ActiveObject


            If Not PPPImgActiveFrame_ActiveObject Is Nothing Then
                PPPImgActiveFrame_ActiveObject.GotFucos()
            End If

            ' Runs even when GetLayerRef returned Nothing; the RTF sync then does nothing because
            ' of its own type check.
            ActiveObject_GotFocus_ChangedPropertiesSet()
            If RaiseReleatedEvents Then
                ' Listeners refresh layer properties before they hear that the active object
                ' changed.
                RaiseEvent RefreshAllLayersProperties(False, False)
                RaiseEvent ActiveObjectChanged()
            End If
        End If

    End Function

    ''' <summary>
    ''' Makes the given object active without index lookup or clamping. Passing Nothing drops focus
    ''' from the old object and leaves no active object, since GotFucos is skipped.
    ''' </summary>
    Public Function SetActiveObject(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal AddSetActiveObjectActionHistory As Boolean = True, Optional ByVal RaiseReleatedEvents As Boolean = True) As Cls2010VectorialObject
        'Set None Old Obj Focus
        If Not PPPImgActiveFrame_ActiveObject Is Nothing Then
            PPPImgActiveFrame_ActiveObject.LostFucos()
            ActiveObject_LostFocus_ChangedPropertiesSet()
        End If
        PPPImgActiveFrame_ActiveObject = l_Vobj

        SetActiveObject = PPPImgActiveFrame_ActiveObject

        If Not PPPImgActiveFrame_ActiveObject Is Nothing Then
            PPPImgActiveFrame_ActiveObject.GotFucos()
        End If

        ActiveObject_GotFocus_ChangedPropertiesSet()

        If RaiseReleatedEvents Then
            RaiseEvent RefreshAllLayersProperties(False, False)
            RaiseEvent ActiveObjectChanged()
        End If
    End Function

    ''' <summary>
    ''' Shrinks the hidden RTF editor back to 100x100 and stops the preview timer. If the active
    ''' object is a regular text object, its screen rectangle is redrawn so the view shows its final
    ''' text.
    ''' </summary>
    Public Sub ActiveObject_LostFocus_ChangedPropertiesSet()
        l_CtlRtfEditor.Width = 100
        l_CtlRtfEditor.Height = 100

        TimerRtfTextPreview.Enabled = False
        If Me.AllowTextEdit AndAlso Not ActiveVObjRef Is Nothing Then
            If ActiveVObjRef.ObjectType = SelectionObjectType.type_RegularText Then
                RefresfPartOfViewRect_RefreshObjectRect(ActiveVObjRef, True, 0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Resets the editor to 100x100 first, then reloads it from the newly active object.
    ''' </summary>
    Public Sub ActiveObject_GotFocus_ChangedPropertiesSet()
        l_CtlRtfEditor.Width = 100
        l_CtlRtfEditor.Height = 100

        EnableRtfTextEditingAfterSelectingObject()
    End Sub
    ''' <summary>
    ''' Loads the active text object's RTF into the hidden editor and sizes the editor to the
    ''' object. For any other object type, or when text editing is not allowed, it only leaves the
    ''' preview timer stopped.
    ''' </summary>
    Private Function EnableRtfTextEditingAfterSelectingObject()
        Dim L_SelStart As Integer
        Dim L_SelLength As Integer

        TimerRtfTextPreview.Enabled = False
        If Me.AllowTextEdit AndAlso Not ActiveVObjRef Is Nothing Then
            If ActiveVObjRef.ObjectType = SelectionObjectType.type_RegularText Then
                ' The handlers are detached while loading, so replacing the editor's content does
                ' not run the text-changed and selection-changed handlers as if the user had
                ' edited.
                RemoveHandler l_CtlRtfEditor.TextChanged, AddressOf Me.l_CtlRtfEditor_TextChanged
                RemoveHandler l_CtlRtfEditor.SelectionChanged, AddressOf Me.l_CtlRtfEditor_SelectionChanged

                L_SelStart = l_CtlRtfEditor.SelectionStart
                L_SelLength = l_CtlRtfEditor.SelectionLength
                ' The editor's RTF is saved before loading; if loading gives identical RTF, as
                ' when the same text object is reselected, the user's earlier selection is
                ' restored below.
                Dim L_BeforeText As String = l_CtlRtfEditor.Rtf


                l_CtlRtfEditor.Rtf = ActiveVObjRef.RtfText
                ' An object with empty text starts with Arial 32 as the insertion font.
                If ActiveVObjRef.RtfText = "" Then
                    l_CtlRtfEditor.SelectionFont = New Font("Arial", 32)
                End If

                AddHandler l_CtlRtfEditor.TextChanged, AddressOf Me.l_CtlRtfEditor_TextChanged
                AddHandler l_CtlRtfEditor.SelectionChanged, AddressOf Me.l_CtlRtfEditor_SelectionChanged


                ' CInt uses banker's rounding, so a width of 10.5 gives 10 and 11.5 gives 12.
                l_CtlRtfEditor.Width = CInt(ActiveVObjRef.Width)
                l_CtlRtfEditor.Height = CInt(ActiveVObjRef.Height)
                ' Reading Handle forces the editor's window to be created, so the content and size
                ' set above take effect even while the editor is not shown.
                Dim L_Handle As IntPtr = l_CtlRtfEditor.Handle

                Dim L_ObjCenterX As Double
                Dim L_ObjCenterY As Double
                Dim L_ToRotateX As Short
                Dim L_ToRotateY As Short
                Dim L_RotatedX As Short
                Dim L_RotatedY As Short

                ' CShort needs the real mouse coordinates within -32768..32767; values outside
                ' that range raise OverflowException.
                L_ToRotateX = CShort(MouseRealX)
                L_ToRotateY = CShort(MouseRealY)

                L_ObjCenterX = ActiveVObjRef.xCenter
                L_ObjCenterY = ActiveVObjRef.yCenter

                ' Rotates the mouse point around the object's centre by the negated object angle
                ' and writes the result into L_RotatedX/L_RotatedY.
                RotateSinglePointDBL(L_ObjCenterX, L_ObjCenterY, L_ToRotateX, L_ToRotateY, -ActiveVObjRef.Angle, L_RotatedX, L_RotatedY, 0, False)


                If L_BeforeText = l_CtlRtfEditor.Rtf Then
                    l_CtlRtfEditor.SelectionStart = L_SelStart
                    l_CtlRtfEditor.SelectionLength = L_SelLength
                End If

                ' The preview timer is switched back on only on the text-object path; on every
                ' other path it stays off from the start of the method.
                TimerRtfTextPreview.Enabled = True
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the frame index of ActiveVObjRef, or -1 when there is no active object.
    ''' </summary>
    Public Function GetActiveObjectIndex() As Integer
        If Not ActiveVObjRef Is Nothing Then
            GetActiveObjectIndex = PPPImgActiveFrame.GetObjectIndex(ActiveVObjRef)
        Else
            GetActiveObjectIndex = -1
        End If
    End Function


    ''' <summary>
    ''' Clears the Selected flag of every selected object, builds the union of their screen
    ''' rectangles, empties the collection and can redraw only that union. Returns True only when
    ''' something was selected; the events are raised either way.
    ''' </summary>
    Public Function DeselectAllObjectsAndGroups(Optional ByVal AddDeSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = False, Optional ByVal RaiseReleatedEvents As Boolean = True) As Boolean
        Dim L_SomeObjectOrGroupWasCanceled As Boolean

        Dim our_ObjIdx As Long
        Dim our_Obj As Cls2010VectorialObject

        Dim L_tmpRect As System.Drawing.Rectangle
        Dim L_ExecutedFirstRectGrap As Boolean

        If Not PPPSelectedObjectsClc Is Nothing Then
            If PPPSelectedObjectsClc.Count > 0 Then
                ' The first object's rectangle seeds the union, and each later one is merged
                ' through GetTotalRect with AdditionalFrameBorderToRefresh.
                L_ExecutedFirstRectGrap = False

                'Add Deselect Action History record
                If AddDeSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Changed_B, "Deselect Objects", Nothing, False)

                'first cancel all Selected Objects
                For our_ObjIdx = 1 To PPPSelectedObjectsClc.Count
                    our_Obj = PPPSelectedObjectsClc(our_ObjIdx)
                    our_Obj.Selected = False
                    'Refresh New Selected Obj Screen Rect
                    If Not L_ExecutedFirstRectGrap Then
                        'Create new Rectangle
                        L_ExecutedFirstRectGrap = True
                        L_tmpRect = our_Obj.Get_bmScreenRect
                    Else
                        'get curent selected rect and add the new rect
                        L_tmpRect = GetTotalRect(L_tmpRect, our_Obj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                    End If

                Next our_ObjIdx
                ' The collection is cleared only after the loop, because the loop reads it by
                ' position 1..Count.
                PPPSelectedObjectsClc.Clear()

                If RefreshView Then
                    ' Full-refresh mode redraws the whole view. Otherwise the displayed image is
                    ' replaced with a copy of the buffer and only the union rectangle, limited to
                    ' the view, is redrawn.
                    If l_CommonActionsFullViewRefreshMode Then
                        RefresfALLViewRect(False, True, False, 1)
                    Else
                        'Clear the Bitmap
                        If Not PicImgV.Image Is Nothing Then
                            ' The old image is disposed before it is replaced, so its GDI
                            ' resources are released at once instead of waiting for the garbage
                            ' collector.
                            PicImgV.Image.Dispose()
                        End If
                        PicImgV.Image = Nothing
                        PicImgV.Image = PicImgV_Image_Buffer.Clone
                        RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(L_tmpRect), False, 0)
                    End If
                End If
                ' The "A" record closes the pair started by the "B" record before the change, so
                ' history holds the selection state before and after.
                If AddDeSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Changed_A, "Deselect Objects", Nothing, False)

                L_SomeObjectOrGroupWasCanceled = True

            End If
        End If

        If RaiseReleatedEvents Then
            ' Raised even when nothing was deselected, so listeners always get the current count
            ' (0 after a clear).
            RaiseEvent SelectedObjectsCountChanged(CInt(SelectedObjectsCount))
            FireEvent_ObjectPropertiesChanged_ForSelectedObjects()
        End If

        DeselectAllObjectsAndGroups = L_SomeObjectOrGroupWasCanceled
    End Function

    ''' <summary>
    ''' Wraps the arguments in a ClsSelectObjectActionCommand; the same command object is later
    ''' stored in the history record.
    ''' </summary>
    Public Function SelectObjectsByIndex(ByVal l_ObjIdx As Long, Optional ByVal MultiSelect As Boolean = False, Optional ByVal InMultiSelect_AllowCancelObjectSelect As Boolean = False, Optional ByVal AutoSelectGroup As Boolean = False, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RaiseReleatedEvents As Boolean = True) As Cls2010VectorialObject
        Dim AcCs As New ClsSelectObjectActionCommand
        AcCs.SetActionCommand(l_ObjIdx, MultiSelect, InMultiSelect_AllowCancelObjectSelect, AutoSelectGroup)
        SelectObjectsByIndex = SelectObjectsByIndex(AcCs, AddSelectActionToHistory, RaiseReleatedEvents)
        AcCs = Nothing
    End Function
    ''' <summary>
    ''' Selects one object by index: clamps the index, makes the object active, then updates the
    ''' selection in single or multi mode, and optionally spreads the change to its group. With no
    ''' layers only the RTF sync and the events run.
    ''' </summary>
    Public Function SelectObjectsByIndex(ByRef l_ActionCommand As ClsSelectObjectActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RaiseReleatedEvents As Boolean = True) As Cls2010VectorialObject
        Dim L_NewActiveObj As Cls2010VectorialObject
        Dim L_ObjIdx As Long
        Dim L_ObjCount As Long

        L_ObjIdx = l_ActionCommand.ObjIdx
        L_ObjCount = PPPImgActiveFrame.GetLayersCount

        If L_ObjCount > 0 Then
            ' The "B" history record is written before any selection state changes.
            If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Changed_B, "Select Object", Nothing, False)

            If L_ObjIdx < 1 Then L_ObjIdx = 1
            If L_ObjIdx > L_ObjCount Then L_ObjIdx = L_ObjCount
            ' Activation writes no history of its own, because this method brackets the whole
            ' change with its B/A records.
            SelectObjectsByIndex = SetActiveObjectByIndex(L_ObjIdx, False, RaiseReleatedEvents)

            ' Single mode clears everything first, without its own history record, so the
            ' collection ends with exactly the active object; that also keeps the keyed Add below
            ' from hitting a duplicate key.
            If Not l_ActionCommand.MultiSelect Then
                'this is a single object select type
                'this is not presented in a group then remove all previouse selection and add this object to the SelectedObject collection
                'as single object fist remove all objects and groups that can be selected
                DeselectAllObjectsAndGroups(False, , RaiseReleatedEvents)

                'select single presented object
                PPPImgActiveFrame_ActiveObject.Selected = True
                PPPSelectedObjectsClc.Add(PPPImgActiveFrame_ActiveObject, PPPImgActiveFrame_ActiveObject.ObjectKEY)

            Else
                'this is a multi select type
                'here i have to take care for if addeable type or not addeable types
                'try it on the existing selection
                Try
                    'this is not addeable type so i have to check if this object already exists in the collection
                    If l_ActionCommand.InMultiSelect_AllowCancelObjectSelect AndAlso PPPImgActiveFrame_ActiveObject.Selected Then
                        'CANCEL THIS OBJECT
                        PPPImgActiveFrame_ActiveObject.Selected = False
                        'remove this object from the colelction
                        PPPSelectedObjectsClc.Remove(PPPImgActiveFrame_ActiveObject.ObjectKEY)
                        'SET A NEW ACTIVE OBJECT FROM THOSE ALREADY SELECTED OBJECT
                        If PPPSelectedObjectsClc.Count > 0 Then
                            ' After a cancel, the last object in the collection becomes the new
                            ' active one; if nothing is left, the cancelled object stays active.
                            L_NewActiveObj = PPPSelectedObjectsClc(PPPSelectedObjectsClc.Count)
                            SetActiveObject(L_NewActiveObj, True, RaiseReleatedEvents)
                        End If
                    Else
                        PPPImgActiveFrame_ActiveObject.Selected = True
                        ' If the object is already selected and cancelling is off, this Add throws
                        ' on the duplicate key and the Try swallows it, so the selection stays as
                        ' it was.
                        PPPSelectedObjectsClc.Add(PPPImgActiveFrame_ActiveObject, PPPImgActiveFrame_ActiveObject.ObjectKEY)
                    End If
                Catch ex As Exception

                End Try

            End If

            ' Copies the active object's Selected state to every member of its group: when it
            ' became selected, the members are added, and when it was cancelled, they are removed.
            If l_ActionCommand.AutoSelectGroup Then
                'check if this object is part of a group or not
                If PPPImgActiveFrame_ActiveObject.RelatedGroupClassID <> 0 Then
                    'this object belongs to a group then add to the selection the rest of the objects
                    Dim L_ObjRelatedGroup As ClsGroupVObj
                    L_ObjRelatedGroup = PPPImgActiveFrame.GetGroupRef(PPPImgActiveFrame_ActiveObject.RelatedGroupClassID)
                    For I As Long = 1 To L_ObjRelatedGroup.GroupObjectsCount
                        Dim L_tmpgroupobj As Cls2010VectorialObject
                        L_tmpgroupobj = L_ObjRelatedGroup.GetGroupedObjectByIdx(I)
                        If Not L_tmpgroupobj Is Nothing Then
                            ' Only members whose state differs are touched, which keeps Add and
                            ' Remove from failing on keys that are already present or already
                            ' gone.
                            If L_tmpgroupobj.Selected <> PPPImgActiveFrame_ActiveObject.Selected Then
                                Try
                                    L_tmpgroupobj.Selected = PPPImgActiveFrame_ActiveObject.Selected
                                    If L_tmpgroupobj.Selected Then
                                        'select object then add to the object selected collection
                                        PPPSelectedObjectsClc.Add(L_tmpgroupobj, L_tmpgroupobj.ObjectKEY)
                                    Else
                                        'Deselect object then remove from the object selected collection
                                        PPPSelectedObjectsClc.Remove(L_tmpgroupobj.ObjectKEY)
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    Next I
                End If
            End If
            ' The "A" record stores the action command, so this selection can be described again
            ' from its index and flags.
            If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Select Object", l_ActionCommand, False)
            RefreshImageTitleText()
        End If

        ' Runs even with an empty frame, so the RTF editor always follows whatever object is
        ' active afterwards.
        EnableRtfTextEditingAfterSelectingObject()

        If RaiseReleatedEvents Then
            RaiseEvent SelectedObjectsCountChanged(CInt(SelectedObjectsCount))
            FireEvent_ObjectPropertiesChanged_ForSelectedObjects()
        End If

    End Function

    Public ReadOnly Property ImageObjectsCount() As Long
        Get
            ImageObjectsCount = PPPImgActiveFrame.GetLayersCount
        End Get
    End Property

    Public ReadOnly Property SelectedObjectsCount() As Long
        Get
            SelectedObjectsCount = GetSelectedObjectsCount()
        End Get
    End Property
    ''' <summary>
    ''' A collection that is Nothing counts as zero selected objects.
    ''' </summary>
    Private Function GetSelectedObjectsCount() As Long
        If PPPSelectedObjectsClc Is Nothing Then
            GetSelectedObjectsCount = 0
        Else
            GetSelectedObjectsCount = PPPSelectedObjectsClc.Count
        End If
    End Function

    ''' <summary>
    ''' Returns True at the first selected object of the given type, and False when nothing is
    ''' selected or none match.
    ''' </summary>
    Public Function DoesSelectedObjectsContainsSpecificObjectType(ByVal l_SearchForObjectType As SelectionObjectType)
        Dim I As Integer

        DoesSelectedObjectsContainsSpecificObjectType = False

        If Not PPPSelectedObjectsClc Is Nothing AndAlso PPPSelectedObjectsClc.Count > 0 Then
            For I = 1 To PPPSelectedObjectsClc.Count
                If CType(PPPSelectedObjectsClc(I), Cls2010VectorialObject).ObjectType = l_SearchForObjectType Then
                    DoesSelectedObjectsContainsSpecificObjectType = True
                    Exit Function
                End If
            Next I
        End If

    End Function
    ''' <summary>
    ''' Returns the shared extended type when every selected object has the same one, or
    ''' type_MixedObjects at the first mismatch; for types A, A, B the mismatch is found at I = 3.
    ''' Empty gives type_Nothing, and a collection that is Nothing returns the enum's zero value.
    ''' </summary>
    Public Function DoesAllSelectedObjectAreFromTheSameType() As SelectionObjectType_Extended
        Dim I As Integer
        Dim L_LastObjType As SelectionObjectType_Extended

        If Not PPPSelectedObjectsClc Is Nothing Then
            If PPPSelectedObjectsClc.Count > 0 Then
                L_LastObjType = CType(PPPSelectedObjectsClc(1), Cls2010VectorialObject).ObjectType_Extended
                For I = 2 To PPPSelectedObjectsClc.Count
                    If CType(PPPSelectedObjectsClc(I), Cls2010VectorialObject).ObjectType_Extended <> L_LastObjType Then
                        L_LastObjType = SelectionObjectType_Extended.type_MixedObjects
                        Exit For
                    End If
                Next I
                DoesAllSelectedObjectAreFromTheSameType = L_LastObjType
            Else
                DoesAllSelectedObjectAreFromTheSameType = SelectionObjectType_Extended.type_Nothing
            End If
        End If
    End Function
    Public ReadOnly Property NoneGropuedSelectedObjectsCount() As Long
        Get
            NoneGropuedSelectedObjectsCount = GetNoneGropuedSelectedObjectsCount()
        End Get
    End Property
    Private Function GetNoneGropuedSelectedObjectsCount() As Long
        ' Counts selected objects whose RelatedGroupClassID is 0; the cast to Object makes the
        ' property access late-bound.
        GetNoneGropuedSelectedObjectsCount = (Aggregate t In PPPSelectedObjectsClc Where CType(t, Object).RelatedGroupClassID = 0 Into Count())
    End Function

    Public ReadOnly Property SelectedGroupsCount() As Long
        Get
            SelectedGroupsCount = GetSelectedGroupsCount
        End Get
    End Property
    Private Function GetSelectedGroupsCount() As Long
        ' Counts distinct non-zero group IDs in the selection. For example, objects with group IDs
        ' 0, 7, 7, 9 give groups {7, 9}, so the result is 2.
        GetSelectedGroupsCount = (From t In PPPSelectedObjectsClc Where CType(t, Object).RelatedGroupClassID <> 0 Group By RelatedGroupClassID = CType(t, Object).RelatedGroupClassID Into g = Group Select RelatedGroupClassID).Count()
    End Function

    ''' <summary>
    ''' Hit-tests the frame's visible layers from the highest index down and returns the first one
    ''' whose mask is lit under the point, or 0 when none match.
    ''' </summary>
    Private Function GetFirstVisibleObjectIndex_ViaRealCoards(l_RealX As Long, l_RealY As Long, Optional ByVal PointMustBeOnMaskVisibleValue As Boolean = True) As Long
        Dim L_ReturnedValue As Long = 0
        Dim I As Long
        Dim L_tmpObj As Cls2010VectorialObject
        Dim selX As Long
        Dim selY As Long

        For I = PPPImgActiveFrame.GetLayersCount To 1 Step -1
            L_tmpObj = PPPImgActiveFrame.GetLayerRef(I)
            If Not L_tmpObj Is Nothing Then
                If L_tmpObj.Visible Then
                    If MdlMain.IsPointInSquare(L_tmpObj.bmScreenLeft, L_tmpObj.bmScreenTop, L_tmpObj.bmScreenWidth, L_tmpObj.bmScreenHeight, l_RealX, l_RealY) Then
                        ' Converts the point into the object's local offsets, e.g. left 100, top
                        ' 50 and point (130, 70) give (30, 20).
                        selX = l_RealX - L_tmpObj.bmScreenLeft
                        selY = l_RealY - L_tmpObj.bmScreenTop
                        ' This second bounds check keeps GetPixel inside the bitmap whatever edge
                        ' rule IsPointInSquare uses.
                        If selX >= 0 And selY >= 0 And selX < L_tmpObj.bmScreenWidth And selY < L_tmpObj.bmScreenHeight Then
                            Dim lclBMP As Bitmap
                            ' The mask bitmap comes back through the ByRef argument; objects
                            ' without one are never hit, even when the mask test is turned off.
                            L_tmpObj.Get_MskBfr_Pointer(lclBMP)
                            If Not lclBMP Is Nothing Then
                                Try
                                    Dim l_SelCol As System.Drawing.Color
                                    l_SelCol = lclBMP.GetPixel(selX, selY)
                                    ' A point counts as a hit when the mask pixel's blue channel
                                    ' is above 32, or on any in-bounds pixel when the mask test is
                                    ' off. A GetPixel exception is ignored and the search moves on
                                    ' to the next layer.
                                    If l_SelCol.B > 32 Or Not PointMustBeOnMaskVisibleValue Then
                                        L_ReturnedValue = I
                                        Exit For
                                    End If
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    End If
                End If

            End If
        Next I
        GetFirstVisibleObjectIndex_ViaRealCoards = L_ReturnedValue
    End Function
    ''' <summary>
    ''' Same hit test, but over the selection collection starting from its last entry. It returns
    ''' the position within PPPSelectedObjectsClc, not the frame layer index, and 0 when nothing is
    ''' hit.
    ''' </summary>
    Private Function GetSelectedObjectIndex_ViaRealCoards(l_RealX As Long, l_RealY As Long, Optional ByVal PointMustBeOnMaskVisibleValue As Boolean = True) As Long
        Dim L_ReturnedValue As Long = 0
        Dim I As Long
        Dim L_tmpObj As Cls2010VectorialObject
        Dim selX As Long
        Dim selY As Long

        If Not PPPSelectedObjectsClc Is Nothing Then
            If PPPSelectedObjectsClc.Count <> 0 Then
                For I = PPPSelectedObjectsClc.Count To 1 Step -1
                    L_tmpObj = PPPSelectedObjectsClc(I)
                    If Not L_tmpObj Is Nothing Then
                        If MdlMain.IsPointInSquare(L_tmpObj.bmScreenLeft, L_tmpObj.bmScreenTop, L_tmpObj.bmScreenWidth, L_tmpObj.bmScreenHeight, l_RealX, l_RealY) Then
                            selX = l_RealX - L_tmpObj.bmScreenLeft
                            selY = l_RealY - L_tmpObj.bmScreenTop
                            If selX >= 0 And selY >= 0 And selX < L_tmpObj.bmScreenWidth And selY < L_tmpObj.bmScreenHeight Then
                                Dim lclBMP As Bitmap
                                L_tmpObj.Get_MskBfr_Pointer(lclBMP)
                                If Not lclBMP Is Nothing Then
                                    Try
                                        Dim l_SelCol As System.Drawing.Color
                                        l_SelCol = lclBMP.GetPixel(selX, selY)
                                        If l_SelCol.B > 32 Or Not PointMustBeOnMaskVisibleValue Then
                                            L_ReturnedValue = I
                                            Exit For
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                        End If
                    End If
                Next I
            End If
        End If
        GetSelectedObjectIndex_ViaRealCoards = L_ReturnedValue
    End Function
    ''' <summary>
    ''' Checks every selected object under the point instead of stopping at the first hit, and
    ''' returns the highest frame index among them. For example, hits at frame indices 3 and 8
    ''' return 8; 0 means no hit.
    ''' </summary>
    Private Function Get_TOPMOST_SelectedObjectIndex_ViaRealCoards(l_RealX As Long, l_RealY As Long, Optional ByVal PointMustBeOnMaskVisibleValue As Boolean = True) As Long
        Dim L_ReturnedValue As Long = 0
        Dim I As Long
        Dim L_tmpObj As Cls2010VectorialObject
        Dim selX As Long
        Dim selY As Long

        If Not PPPSelectedObjectsClc Is Nothing Then
            If PPPSelectedObjectsClc.Count <> 0 Then
                For I = PPPSelectedObjectsClc.Count To 1 Step -1
                    L_tmpObj = PPPSelectedObjectsClc(I)
                    If Not L_tmpObj Is Nothing Then
                        If MdlMain.IsPointInSquare(L_tmpObj.bmScreenLeft, L_tmpObj.bmScreenTop, L_tmpObj.bmScreenWidth, L_tmpObj.bmScreenHeight, l_RealX, l_RealY) Then
                            selX = l_RealX - L_tmpObj.bmScreenLeft
                            selY = l_RealY - L_tmpObj.bmScreenTop
                            If selX >= 0 And selY >= 0 And selX < L_tmpObj.bmScreenWidth And selY < L_tmpObj.bmScreenHeight Then
                                Dim lclBMP As Bitmap
                                L_tmpObj.Get_MskBfr_Pointer(lclBMP)
                                If Not lclBMP Is Nothing Then
                                    Try
                                        Dim l_SelCol As System.Drawing.Color
                                        l_SelCol = lclBMP.GetPixel(selX, selY)
                                        If l_SelCol.B > 32 Or Not PointMustBeOnMaskVisibleValue Then
                                            Dim L_ObjIdx As Integer
                                            L_ObjIdx = PPPImgActiveFrame.GetObjectIndex(L_tmpObj)
                                            If L_ObjIdx > L_ReturnedValue Then L_ReturnedValue = L_ObjIdx
                                        End If
                                    Catch ex As Exception
                                    End Try
                                End If
                            End If
                        End If
                    End If
                Next I
            End If
        End If
        Get_TOPMOST_SelectedObjectIndex_ViaRealCoards = L_ReturnedValue
    End Function

End Class
