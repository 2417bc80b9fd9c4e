' Handles files dragged onto the image view, switches tool cursors when modifier keys change, and
' exposes size and view properties. It also loads, creates and saves the active image frame. The
' drag handlers share state: ControlInDragProccess, DraggedBitmapAdded, Dragged_VObj, the
' PicImgV_Image_DragEnterBuffer snapshot and the Last_MouseMove_RealX/Y pair. In LoadAsNewObject
' mode, DragEnter places the dropped picture as a new object, DragOver moves it, DragDrop records
' it in history, and DragLeave removes it. Every load or create method replaces PPPImgActiveFrame,
' resets ViewAdapter to cover the whole image, refits the control and reattaches object event
' handlers.
Imports TelviNix.MdlMain
Imports TelviNix.MdlBitmapFunctions
Imports TelviNix.ClsPPPImageHolder
Imports PosPictureSize
Imports Telerik.WinControls
Imports VB = Microsoft.VisualBasic
Imports VBCompat = Microsoft.VisualBasic.Compatibility
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    'Moved From failed CropRect Module


    Private Sub PPPImgActiveFrame_SaveProjectStage(ByVal TotalStages As Long, ByVal CurrentSatge As Long) Handles PPPImgActiveFrame.SaveProjectStage
        ' Passes the frame's save progress straight on as this control's Progress event, with both
        ' counts unchanged.
        RaiseEvent Progress(TotalStages, CurrentSatge)
    End Sub

    ''' <summary>
    ''' Runs when a drag first enters the control. For file drops it snapshots the current view
    ''' picture, so later handlers can wipe highlight drawing by restoring it. When an image is
    ''' already loaded and the mode is LoadAsNewObject, it adds the dropped file as a real, selected
    ''' object at once, so DragOver can move it live and DragLeave can take it back out.
    ''' </summary>
    Private Sub CtlPPPImager_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter

        ' Set on every enter and cleared only by DragDrop or DragLeave, so other code can tell a
        ' drag is under way.
        ControlInDragProccess = True

        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then

            If PicImgV.Image IsNot Nothing Then
                PicImgV_Image_DragEnterBuffer = Nothing
                ' A clone is kept because DragOver, DragDrop and DragLeave dispose PicImgV.Image
                ' before putting a fresh copy of this buffer back.
                PicImgV_Image_DragEnterBuffer = PicImgV.Image.Clone
            End If

            ' Enable the drop operation
            e.Effect = DragDropEffects.All

            ' The DraggedBitmapAdded test stops a second object from being added if DragEnter
            ' fires again before DragDrop or DragLeave resets the flag.
            If ImageLoaded = True And DraggedBitmapAdded = False Then
                Select Case Switch_DragOnNoneEmptyControlMode
                    Case DragIntoNoneEmptyControlMode.Mode_LoadAsNewObject
                        'Load As New Object
                        'Get The First Item
                        Dim paths As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
                        Dim ObjPath As String
                        ' Only the first dropped path becomes an object in this mode; any further
                        ' paths are ignored here.
                        ObjPath = paths(0)
                        Dim l_ObjBitmap As Bitmap

                        ' Project files are not read as pictures; they are loaded and flattened
                        ' into one bitmap at their full real width and height. The extension test
                        ' ignores case.
                        If LCase(GetFileExt(ObjPath)) = LCase("fpos") Then
                            Dim l_PPPImgProjHolder As New ClsPPPImageHolder

                            ' If the project fails to load, no object is added but e.Effect stays
                            ' All, so a drop is still accepted. DragDrop then finds
                            ' DraggedBitmapAdded False and adds nothing to history.
                            If l_PPPImgProjHolder.LoadProject_FPOSver_1XX(ObjPath, "", True) = False Then Exit Sub
                            l_PPPImgProjHolder.RenderImageIntoBitmap(l_ObjBitmap, 0, 0, l_PPPImgProjHolder.ImageRealWidth, l_PPPImgProjHolder.ImageRealHeight, 1, True, False, False, False, "", 0)
                            l_PPPImgProjHolder = Nothing
                        Else
                            Try
                                ' A file that cannot be opened as a bitmap ends the handler
                                ' quietly, again with no object added.
                                l_ObjBitmap = New Bitmap(paths(0))
                            Catch ex As Exception
                                Exit Sub
                            End Try
                            Try
                                ' Turns the bitmap upright using its EXIF orientation: RightTop
                                ' turns 90 degrees clockwise, BottomRight 180 and LeftBottom 270.
                                ' Other values, or a failure while reading the tag, leave the
                                ' pixels as they are.
                                Select Case ImageOrientation(l_ObjBitmap)
                                    Case ExifOrientations.RightTop
                                        l_ObjBitmap.RotateFlip(RotateFlipType.Rotate90FlipNone)
                                    Case ExifOrientations.BottomRight
                                        l_ObjBitmap.RotateFlip(RotateFlipType.Rotate180FlipNone)
                                    Case ExifOrientations.LeftBottom
                                        l_ObjBitmap.RotateFlip(RotateFlipType.Rotate270FlipNone)
                                End Select
                            Catch ex As Exception

                            End Try
                        End If


                        'Now Load as new Object
                        If SelectedObjectsCount > 0 Then
                            ' Clears any current selection, so that only the new object is
                            ' selected after SelectObjectsByIndex below.
                            Me.DeselectAllObjectsAndGroups(True, False, True)
                        End If

                        Dim DragDropLocation As New System.Drawing.Point(e.X, e.Y)
                        ' e.X and e.Y are screen coordinates. They become PicImgV client
                        ' coordinates here, and SetMouseRealXY then maps them into image (real)
                        ' coordinates held in MouseRealX/Y.
                        DragDropLocation = PicImgV.PointToClient(DragDropLocation)


                        SetMouseRealXY(DragDropLocation.X, DragDropLocation.Y)

                        ' Seeds the last position with the entry point, so the first DragOver
                        ' moves the object by the real distance from where it appeared.
                        Last_MouseMove_RealX = MouseRealX
                        Last_MouseMove_RealY = MouseRealY

                        Dim l_newObj As New Cls2010VectorialObject(False)
                        Dim l_newobjCustomImgStyle As New Cls2010Styles(True)

                        ' The object is drawn from a custom-image style that holds its own clone
                        ' of the bitmap at 100% scale on both axes, with no angle, no offset and
                        ' clamped edges.
                        l_newobjCustomImgStyle.StyleCustomImage = l_ObjBitmap.Clone
                        l_newobjCustomImgStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
                        l_newobjCustomImgStyle.StyleCustomImagePath = ""
                        l_newobjCustomImgStyle.StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp
                        l_newobjCustomImgStyle.StyleCustomImageScale = 100
                        l_newobjCustomImgStyle.StyleCustomImageScaleX = 100
                        l_newobjCustomImgStyle.StyleCustomImageScaleY = 100
                        l_newobjCustomImgStyle.StyleCustomImageAngle = 0
                        l_newobjCustomImgStyle.StyleCustomImage_OffsetX_Prec = 0
                        l_newobjCustomImgStyle.StyleCustomImage_OffsetY_Prec = 0

                        l_newObj.CreateVecBitmap(l_newobjCustomImgStyle, Nothing, 0, 0, 100, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)


                        ' Shrinks an object wider than the image to 90% of the image width,
                        ' keeping its aspect ratio. Example: image 1000x800 and object 2000x1000
                        ' give width 900 and height 900/2000*1000 = 450.
                        If l_newObj.Width > PPPImgActiveFrame.ImageRealWidth Then
                            Dim TEMPNewWi As Double = PPPImgActiveFrame.ImageRealWidth * 0.9
                            Dim TEMPNewHi As Double = TEMPNewWi / l_newObj.Width * l_newObj.Height

                            l_newObj.Width = TEMPNewWi
                            l_newObj.Height = TEMPNewHi
                        End If
                        ' This runs after the width fit and uses the updated size, so both limits
                        ' end up met. Example: image 1000x500 and object 2000x2000 become 900x900
                        ' above, then height 450 and width 450/900*900 = 450 here.
                        If l_newObj.Height > PPPImgActiveFrame.ImageRealHeight Then
                            Dim TEMPNewHi As Double = PPPImgActiveFrame.ImageRealHeight * 0.9
                            Dim TEMPNewWi As Double = TEMPNewHi / l_newObj.Height * l_newObj.Width

                            l_newObj.Width = TEMPNewWi
                            l_newObj.Height = TEMPNewHi
                        End If

                        ' Centres the object on the cursor in real coordinates.
                        l_newObj.bmScreenLeft = Last_MouseMove_RealX - l_newObj.Width / 2
                        l_newObj.bmScreenTop = Last_MouseMove_RealY - l_newObj.Height / 2
                        l_newObj.MaskLockMode = Switch_DargPastedFloatedObject_MaskLockMode

                        ' The object joins the active frame now, not at drop time. That is why
                        ' DragLeave must delete it and DragDrop only records history.
                        AddObjectToActiveFrameCollection(l_newObj, True, True, -1)

                        SelectObjectsByIndex(Me.PPPImgActiveFrame.GetObjectIndex(l_newObj), False, False, False, False, True)
                        ' Repaints only the object's rectangle, clipped to the visible view,
                        ' instead of the whole control.
                        RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_newObj.Get_bmScreenRect), False, 0)


                        ' Keeps a reference to the added object for DragDrop. Clearing the local
                        ' variable below does not remove the object from the frame.
                        Dragged_VObj = l_newObj

                        l_newObj = Nothing

                        DraggedBitmapAdded = True
                End Select

            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on each mouse move during a drag. In LoadIntoExistObject mode it highlights the visible
    ''' object under the cursor as the drop target. In LoadAsNewObject mode it drags the object
    ''' added by DragEnter along with the cursor.
    ''' </summary>
    Private Sub CtlPPPImager_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragOver
        ControlInDragProccess = True
        If ImageLoaded = True Then
            If Switch_DragOnNoneEmptyControlMode = DragIntoNoneEmptyControlMode.Mode_LoadIntoExistObject Then

                Dim DragDropLocation As New Drawing.Point(e.X, e.Y)
                DragDropLocation = PicImgV.PointToClient(DragDropLocation)

                SetMouseRealXY(DragDropLocation.X, DragDropLocation.Y)

                ' The topmost visible object under the cursor is found again on every move and
                ' becomes the active object.
                Dim l_FirstAvailObjIndx As Long = GetFirstVisibleObjectIndex_ViaRealCoards(MouseRealX, MouseRealY, True)

                SetActiveObjectByIndex(l_FirstAvailObjIndx, False, True)
                If PPPImgActiveFrame IsNot Nothing Then
                    ' Layers are indexed from 1. Every layer's highlight flag is reset, so only
                    ' the object highlighted below stays marked.
                    For i As Long = 1 To PPPImgActiveFrame.GetLayersCount
                        PPPImgActiveFrame.GetLayerRef(i).HighlightObject = LayerLockModes.Layer_Nothing
                    Next
                End If
                ' Restores the clean snapshot before highlighting, so the previous target's
                ' highlight is wiped rather than building up. Without the snapshot, the old image
                ' stays and highlights can stack.
                If PicImgV_Image_DragEnterBuffer IsNot Nothing Then
                    If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_DragEnterBuffer.Clone

                End If

                HighlightObject(ActiveVObjRef, 1, True)
            End If

            ' Moves the object by the change in cursor position since the last event, then saves
            ' the new position. Example: last 100,100 and now 110,95 move the object +10,-5.
            If Switch_DragOnNoneEmptyControlMode = DragIntoNoneEmptyControlMode.Mode_LoadAsNewObject Then
                If DraggedBitmapAdded = True Then
                    Dim DragDropLocation As New Drawing.Point(e.X, e.Y)
                    DragDropLocation = PicImgV.PointToClient(DragDropLocation)
                    SetMouseRealXY(DragDropLocation.X, DragDropLocation.Y)

                    Me.MoveObjectCenterByXY(CDbl(MouseRealX - Last_MouseMove_RealX), CDbl(MouseRealY - Last_MouseMove_RealY), False, True)

                    Last_MouseMove_RealX = MouseRealX
                    Last_MouseMove_RealY = MouseRealY

                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Performs the drop. With no image loaded, the first path is opened as the image. Otherwise
    ''' the mode decides: hand the paths to the host, replace the target object's picture, or commit
    ''' the object already added by DragEnter.
    ''' </summary>
    Private Sub CtlPPPImager_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop

        'Perform drag and drop operations

        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then

            'get the data in the obj
            Dim paths As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())
            For i As Integer = 0 To paths.Length - 1 Step 1
                ' Only the first path is opened when the control is empty; Exit For skips the
                ' rest.
                If ImageLoaded = False Then
                    LoadImageFromFile(paths(i), "", True, "")
                    Exit For
                Else
                    Select Case Switch_DragOnNoneEmptyControlMode
                        Case DragIntoNoneEmptyControlMode.Mode_RaiseEvent
                            ' The host gets the whole array of paths and chooses what to open.
                            RaiseEvent DragFileToOpen(paths)
                            Exit For
                        ' Replaces the picture of the visible object under the drop point with the
                        ' first file. It first deselects everything and repeats DragOver's
                        ' highlight clean-up, so the final view shows no highlight.
                        Case DragIntoNoneEmptyControlMode.Mode_LoadIntoExistObject
                            'Load Into Exist Objec
                            Dim L_HourGlass As New ClsHourGlass

                            Dim DragDropLocation As New Drawing.Point(e.X, e.Y)
                            DragDropLocation = PicImgV.PointToClient(DragDropLocation)

                            SetMouseRealXY(DragDropLocation.X, DragDropLocation.Y)
                            DeselectAllObjectsAndGroups(True, False, True)

                            Dim l_FirstAvailObjIndx As Long = GetFirstVisibleObjectIndex_ViaRealCoards(MouseRealX, MouseRealY, True)

                            SetActiveObjectByIndex(l_FirstAvailObjIndx, False, True)
                            If PPPImgActiveFrame IsNot Nothing Then
                                For i2 As Long = 1 To PPPImgActiveFrame.GetLayersCount
                                    PPPImgActiveFrame.GetLayerRef(i2).HighlightObject = LayerLockModes.Layer_Nothing
                                Next
                            End If
                            If PicImgV_Image_DragEnterBuffer IsNot Nothing Then
                                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                                PicImgV.Image = Nothing
                                PicImgV.Image = PicImgV_Image_DragEnterBuffer.Clone

                            End If

                            ' The same index found above is then selected, so the changed object
                            ' ends up as the selection.
                            SetObjectStyleBitmap_FromFile(paths(i), True)
                            SelectObjectsByIndex(l_FirstAvailObjIndx, True, False, True, True, True)
                            Exit For

                        Case DragIntoNoneEmptyControlMode.Mode_LoadAsNewObject


                            ' The object is already in the frame since DragEnter, so the drop only
                            ' records it in history. An Object_ActiveSelectedObjs_Deleted_A entry
                            ' comes first, followed by an action command that holds the object and
                            ' the active object index, both labelled "Drag Image File".
                            If DraggedBitmapAdded = True Then
                                If Dragged_VObj IsNot Nothing Then
                                    AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A, "Drag Image File", Nothing, False)
                                    Dim l_ActionCommand1 As New ClsAddObjectToImageActionCommand
                                    l_ActionCommand1.SetActionCommand(Dragged_VObj, GetActiveObjectIndex)

                                    AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Drag Image File", l_ActionCommand1, False)
                                    l_ActionCommand1 = Nothing


                                    ' Clearing Dragged_VObj means the history entries are added at
                                    ' most once per drag.
                                    Dragged_VObj = Nothing

                                End If

                                RaiseEvent NewDraggedBitmapFileAddedIntoCurrentImage()

                            End If


                    End Select
                End If
            Next
        End If

        ' Drag state is reset after every drop in every mode, so the next DragEnter starts clean
        ' and DragLeave will not delete the committed object.
        PicImgV_Image_DragEnterBuffer = Nothing
        ControlInDragProccess = False

        DraggedBitmapAdded = False
    End Sub

    ''' <summary>
    ''' Runs when a drag leaves without dropping. It clears all layer highlights and restores the
    ''' snapshot picture. It also deletes the temporary object added by DragEnter, which works
    ''' because DragEnter left that object selected and active.
    ''' </summary>
    Private Sub CtlPPPImager_DragLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DragLeave

        If PPPImgActiveFrame IsNot Nothing Then
            For i As Long = 1 To PPPImgActiveFrame.GetLayersCount
                PPPImgActiveFrame.GetLayerRef(i).HighlightObject = LayerLockModes.Layer_Nothing
            Next
        End If
        If PicImgV_Image_DragEnterBuffer IsNot Nothing Then
            If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
            PicImgV.Image = Nothing
            PicImgV.Image = PicImgV_Image_DragEnterBuffer.Clone

        End If

        If DraggedBitmapAdded = True Then
            ' Only runs when DragEnter actually added an object, so leaving after a failed load or
            ' in other modes deletes nothing.
            DeleteActiveAndSelectedObjects(False, True)
        End If
        ControlInDragProccess = False
        DraggedBitmapAdded = False
    End Sub

    ''' <summary>
    ''' Chooses the raster-effect preview delay from the frame's pixel count. The limits are below
    ''' 1,000,000 SuperFast, below 2,250,000 Fast, below 4,000,000 Normal, below 6,250,000 Slow, and
    ''' VerySlow otherwise. Example: 1920x1080 = 2,073,600 gives Fast. With no frame, both sizes are
    ''' 0, giving SuperFast.
    ''' </summary>
    Public ReadOnly Property Switch_RatserEffectsPreiveDelay() As ObjectRsterActionsPreviewDelay
        Get
            Dim PixelsCount As Long = ActiveFrameWidthPx * ActiveFrameHeightPx
            If PixelsCount < 500 * 500 * 4 Then
                Switch_RatserEffectsPreiveDelay = ObjectRsterActionsPreviewDelay.SuperFast
            ElseIf PixelsCount < 750 * 750 * 4 Then
                Switch_RatserEffectsPreiveDelay = ObjectRsterActionsPreviewDelay.Fast
            ElseIf PixelsCount < 1000 * 1000 * 4 Then
                Switch_RatserEffectsPreiveDelay = ObjectRsterActionsPreviewDelay.Normal
            ElseIf PixelsCount < 1250 * 1250 * 4 Then
                Switch_RatserEffectsPreiveDelay = ObjectRsterActionsPreviewDelay.Slow
            Else
                Switch_RatserEffectsPreiveDelay = ObjectRsterActionsPreviewDelay.VerySlow
            End If
        End Get
    End Property



    ''' <summary>
    ''' The cursor changes only on a real transition of the key state. Pressing Shift with a
    ''' rectangle, ellipse or magic-wand add/remove tool shows the "add" cursor, and releasing it
    ''' shows the plain one. Other tools keep l_ActiveToolDefaultCursor but still reassign it. Every
    ''' set stores the value and refreshes PicImgV, even if the value is unchanged.
    ''' </summary>
    Public Property Shift_Pressed As Boolean
        Get
            Return l_Shift_Pressed
        End Get
        Set(value As Boolean)
            If l_Shift_Pressed = False And value = True Then

                Select Case l_ActiveEditingTool
                    Case EditingToolType.Tool_Square_Select_AddTo, _
                                EditingToolType.Tool_Square_Select_RemoveFrom, _
                                EditingToolType.Tool_Circular_Select_AddTo, _
                                EditingToolType.Tool_CircularSelect_RemoveFrom
                        ' The cursor is built from an icon handle taken from a new bitmap of the
                        ' named image list entry.
                        Dim l_CurrCursorBitmap As New Bitmap(ImgLstToosIcons.Images("SelectAddCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(l_CurrCursorBitmap.GetHicon())

                    Case EditingToolType.Tool_MagicWand_AddToSelection, _
                         EditingToolType.Tool_MagicWand_RemoveFromSelection
                        Dim l_CurrCursorBitmap As New Bitmap(ImgLstToosIcons.Images("MagicWandAddCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(l_CurrCursorBitmap.GetHicon())



                End Select

                PicImgV.Cursor = l_ActiveToolDefaultCursor
            End If
            If l_Shift_Pressed = True And value = False Then

                Select Case l_ActiveEditingTool
                    Case EditingToolType.Tool_Square_Select_AddTo, _
                                EditingToolType.Tool_Square_Select_RemoveFrom, _
                                EditingToolType.Tool_Circular_Select_AddTo, _
                                EditingToolType.Tool_CircularSelect_RemoveFrom
                        Dim l_CurrCursorBitmap As New Bitmap(ImgLstToosIcons.Images("SelectCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(l_CurrCursorBitmap.GetHicon())

                    Case EditingToolType.Tool_MagicWand_AddToSelection, _
                       EditingToolType.Tool_MagicWand_RemoveFromSelection
                        Dim l_CurrCursorBitmap As New Bitmap(ImgLstToosIcons.Images("MagicWandCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(l_CurrCursorBitmap.GetHicon())

                End Select

                PicImgV.Cursor = l_ActiveToolDefaultCursor

            End If

            l_Shift_Pressed = value
            PicImgV.Refresh()

        End Set
    End Property

    ''' <summary>
    ''' Polls the modifier keys on each tick and pushes them into Shift_Pressed and Ctrl_Pressed,
    ''' whose setters refresh the view on every call. The tests use equality, so each flag is True
    ''' only when that key is the sole modifier. With Shift and Ctrl both held, ModifierKeys equals
    ''' neither, and both flags become False.
    ''' </summary>
    Private Sub TimerGlobal_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerGlobal.Tick

        If ModifierKeys = Keys.Shift Then
            Shift_Pressed = True
        Else
            Shift_Pressed = False
        End If
        If ModifierKeys = Keys.Control Then
            Ctrl_Pressed = True
        Else
            Ctrl_Pressed = False
        End If

    End Sub



    ''' <summary>
    ''' Works like Shift_Pressed but shows the "subtract" cursors while Ctrl is pressed. On release
    ''' it returns to the same plain cursors.
    ''' </summary>
    Public Property Ctrl_Pressed As Boolean
        Get
            Return l_Ctrl_Pressed
        End Get
        Set(value As Boolean)
            If l_Ctrl_Pressed = False And value = True Then

                Select Case l_ActiveEditingTool
                    Case EditingToolType.Tool_Square_Select_AddTo, _
                                EditingToolType.Tool_Square_Select_RemoveFrom, _
                                EditingToolType.Tool_Circular_Select_AddTo, _
                                EditingToolType.Tool_CircularSelect_RemoveFrom
                        Dim l_CurrCursorBitmap As New Bitmap(ImgLstToosIcons.Images("SelectSubCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(l_CurrCursorBitmap.GetHicon())

                    Case EditingToolType.Tool_MagicWand_AddToSelection, _
                         EditingToolType.Tool_MagicWand_RemoveFromSelection
                        Dim l_CurrCursorBitmap As New Bitmap(ImgLstToosIcons.Images("MagicWandSubCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(l_CurrCursorBitmap.GetHicon())

                End Select

                PicImgV.Cursor = l_ActiveToolDefaultCursor
            End If
            If l_Ctrl_Pressed = True And value = False Then

                Select Case l_ActiveEditingTool
                    Case EditingToolType.Tool_Square_Select_AddTo, _
                                EditingToolType.Tool_Square_Select_RemoveFrom, _
                                EditingToolType.Tool_Circular_Select_AddTo, _
                                EditingToolType.Tool_CircularSelect_RemoveFrom
                        Dim l_CurrCursorBitmap As New Bitmap(ImgLstToosIcons.Images("SelectCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(l_CurrCursorBitmap.GetHicon())

                    Case EditingToolType.Tool_MagicWand_AddToSelection, _
                       EditingToolType.Tool_MagicWand_RemoveFromSelection
                        Dim l_CurrCursorBitmap As New Bitmap(ImgLstToosIcons.Images("MagicWandCursor.png"))
                        l_ActiveToolDefaultCursor = Nothing
                        l_ActiveToolDefaultCursor = New Cursor(l_CurrCursorBitmap.GetHicon())

                End Select

                PicImgV.Cursor = l_ActiveToolDefaultCursor

            End If

            l_Ctrl_Pressed = value
            PicImgV.Refresh()


        End Set
    End Property

    ''' <summary>
    ''' Plain stored value with no side effects when set.
    ''' </summary>
    Public Property OptionalMouseMoveOrTransformAction() As TelviNix.ObjectResizeAndMoveModeEnum
        Get
            Return l_OptionalMouseMoveOrTransformAction
        End Get
        Set(ByVal Value As TelviNix.ObjectResizeAndMoveModeEnum)
            l_OptionalMouseMoveOrTransformAction = Value
        End Set
    End Property


    ''' <summary>
    ''' Returns 0 while no frame exists, so callers such as the preview-delay property work before
    ''' an image is loaded.
    ''' </summary>
    Public ReadOnly Property ActiveFrameWidthPx() As Integer
        Get
            If Me.PPPImgActiveFrame Is Nothing Then
                Return 0
            End If

            Return PPPImgActiveFrame.ImageRealWidth
        End Get
    End Property

    Public ReadOnly Property ActiveFrameHeightPx() As Integer
        Get
            If PPPImgActiveFrame Is Nothing Then
                Return 0
            End If

            Return PPPImgActiveFrame.ImageRealHeight()
        End Get
    End Property

    ''' <summary>
    ''' The view sizes come from ViewAdapter, but the property still returns 0 whenever no frame
    ''' exists.
    ''' </summary>
    Public ReadOnly Property ViewWidthPx() As Integer
        Get
            If PPPImgActiveFrame Is Nothing Then
                Return 0
            End If

            Return CInt(ViewAdapter.ViewWidth)
        End Get
    End Property

    Public ReadOnly Property ViewHeightPx() As Integer
        Get
            If PPPImgActiveFrame Is Nothing Then
                Return 0
            End If

            Return CInt(ViewAdapter.ViewHeight)
        End Get
    End Property

    Public ReadOnly Property ImageIsLoadedInTheOntrol As Boolean
        Get
            Return ImageLoaded
        End Get

    End Property


    ''' <summary>
    ''' Setting the value shows or hides both scrollbars together and refits the control, because
    ''' hiding them changes the space the picture can use.
    ''' </summary>
    Public Property ScrollBarsVisible() As Boolean
        Get
            Return l_ScrollBarsVisible
        End Get
        Set(ByVal Value As Boolean)
            l_ScrollBarsVisible = Value
            VScrl1.Visible = l_ScrollBarsVisible
            HScrl1.Visible = l_ScrollBarsVisible
            Me.FitAndRefreshCtl(-1, -1, True)
        End Set

    End Property

    Public Property ControlIsInFocus() As Boolean
        Get
            Return l_ControlIsInFocus
        End Get
        Set(ByVal Value As Boolean)
            l_ControlIsInFocus = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads the same field as PPPImgActiveFilePath, but without the setter's side effects.
    ''' </summary>
    Public ReadOnly Property InEditFilePath() As String
        Get
            Return l_PPPImgActiveFilePath

        End Get
    End Property

    ''' <summary>
    ''' Every assignment refreshes the text displays and raises InEditFilePath_Changed, even when
    ''' the value is the same. A successful load therefore raises it twice: once with "" and once
    ''' with the final path.
    ''' </summary>
    Public Property PPPImgActiveFilePath() As String
        Get
            Return l_PPPImgActiveFilePath
        End Get
        Set(ByVal Value As String)
            l_PPPImgActiveFilePath = Value
            RefreshAllTexts()
            RaiseEvent InEditFilePath_Changed(l_PPPImgActiveFilePath)
        End Set
    End Property

    ''' <summary>
    ''' Shows the open dialog for pictures and projects and loads the first file chosen. It returns
    ''' False, the function's default, when the dialog returns no array or an empty first path.
    ''' </summary>
    Public Function LoadImageFromFile() As Boolean


        Dim l_ShellRelateds As New ClsShellRelateds

        Dim l_PathsArr() As String
        Dim l_ExtractImgWithCurrLayoutPath As String = ""
        l_PathsArr = l_ShellRelateds.FileOpenWithPreview(l_ExtractImgWithCurrLayoutPath, False, FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, 10, GlblSavePropertiesKey1)

        If l_PathsArr Is Nothing Then Exit Function
        If l_PathsArr(0) = "" Then Exit Function

        Return LoadImageFromFile(l_PathsArr(0), "", True, "")

    End Function

    ''' <summary>
    ''' Throws away the current frame and builds a new holder from the file. An exception while
    ''' opening is shown in a message box and treated as a failed load. LoadFileStarted is raised
    ''' first, and LoadFileFinished always follows with the result.
    ''' </summary>
    Public Function LoadImageFromFile(ByVal l_ImagePath As String, Optional ByVal OpenFilePW As String = "", Optional ByVal ShowPasswordBox As Boolean = True, Optional ByVal OpenAsNewCopy_SetCopoiedImagePathTo As String = "") As Boolean
        Dim l_ImageLoaded As Boolean
        RaiseEvent LoadFileStarted()
        ClearAllRefrencesTo_PPPImgActiveFrame()
        PPPImgActiveFrame = Nothing
        PPPImgActiveFrame = New ClsPPPImageHolder
        PPPImgActiveFilePath = "" 'This line Probaly should be removed
        Try
            l_ImageLoaded = PPPImgActiveFrame.CreateNew(l_ImagePath, OpenFilePW, ShowPasswordBox, Me.Switch_LockBootonLayerMaskOnCreateNew)
        Catch ex As Exception
            MsgBox("Invalid Image File\" & ex.Message & " (" & l_ImagePath & ")")
        End Try

        If l_ImageLoaded = True Then

            ' A non-empty OpenAsNewCopy_SetCopoiedImagePathTo makes the image read from
            ' l_ImagePath take that other path as its file path.
            If OpenAsNewCopy_SetCopoiedImagePathTo = "" Then
                PPPImgActiveFilePath = l_ImagePath
            Else
                PPPImgActiveFilePath = OpenAsNewCopy_SetCopoiedImagePathTo
            End If

            ' Makes object 1 active, then resets the view to cover the whole image, from 0,0 to
            ' the image's real width and height, before fitting the control.
            SetActiveObjectByIndex(1, False, True)

            ViewAdapter.RealX = 0
            ViewAdapter.RealY = 0
            ViewAdapter.RealWidth = CInt(PPPImgActiveFrame.ImageRealWidth)
            ViewAdapter.RealHeight = CInt(PPPImgActiveFrame.ImageRealHeight)

            ' Takes the control's DPI from the frame's horizontal DPI only.
            DPI = PPPImgActiveFrame.DPIx
            FitAndRefreshCtl(-1, -1, True)
            RefreshAllTexts()
            AddEventHandlerToAllObjects()
            PicImgV.Visible = True
            LoadImageFromFile = True
            ImageLoaded = True
        Else

            ' A failed load hides the picture box.
            PicImgV.Visible = False
            RefreshAllTexts()
            LoadImageFromFile = False
        End If
        RaiseEvent LoadFileFinished(LoadImageFromFile)

    End Function

    ''' <summary>
    ''' Creates a blank image from a colour and opacity. It follows the same sequence as
    ''' LoadImageFromFile but raises no load events and does not set DPI. The given width and height
    ''' are not clamped in this overload.
    ''' </summary>
    Public Function CreateNewImage(ByVal ImageWidth As Integer, ByVal ImageHeight As Integer, ByVal ImageBGColor As Color, ByVal ImageBGOpacity As Integer, Optional ByVal DefImagePath As String = "") As Boolean

        ClearAllRefrencesTo_PPPImgActiveFrame()
        PPPImgActiveFrame = Nothing
        PPPImgActiveFrame = New ClsPPPImageHolder
        PPPImgActiveFilePath = "" 'This line Probaly should be removed
        If PPPImgActiveFrame.CreateNew(ImageWidth, ImageHeight, ImageBGColor, ImageBGOpacity, False) = True Then

            PPPImgActiveFilePath = DefImagePath
            SetActiveObjectByIndex(1, False, True)

            ViewAdapter.RealX = 0
            ViewAdapter.RealY = 0
            ViewAdapter.RealWidth = CInt(PPPImgActiveFrame.ImageRealWidth)
            ViewAdapter.RealHeight = CInt(PPPImgActiveFrame.ImageRealHeight)

            FitAndRefreshCtl(-1, -1, True)
            RefreshAllTexts()
            AddEventHandlerToAllObjects()
            PicImgV.Visible = True
            CreateNewImage = True
            ImageLoaded = True
        Else

            PicImgV.Visible = False
            CreateNewImage = False
            RefreshAllTexts()
        End If
    End Function

    ''' <summary>
    ''' Same as the colour overload, but first clamps both sizes to the range MinImageWiHe to
    ''' MaxImageWiHe, then builds the background from a style. Vector creation is requested when
    ''' CreateAsVectorialIfPossible is True.
    ''' </summary>
    Public Function CreateNewImage(ByVal ImageWidth As Integer, ByVal ImageHeight As Integer, ByVal ImageBGStyle As Cls2010Styles, Optional ByVal DefImagePath As String = "", Optional CreateAsVectorialIfPossible As Boolean = True) As Boolean

        ImageWidth = LimitValue(ImageWidth, MinImageWiHe, MaxImageWiHe)
        ImageHeight = LimitValue(ImageHeight, MinImageWiHe, MaxImageWiHe)

        ClearAllRefrencesTo_PPPImgActiveFrame()
        PPPImgActiveFrame = Nothing
        PPPImgActiveFrame = New ClsPPPImageHolder
        PPPImgActiveFilePath = "" 'This line Probaly should be removed
        If PPPImgActiveFrame.CreateNew(ImageWidth, ImageHeight, ImageBGStyle, CreateAsVectorialIfPossible, Me.Switch_LockBootonLayerMaskOnCreateNew) = True Then

            PPPImgActiveFilePath = DefImagePath
            SetActiveObjectByIndex(1, False, True)

            ViewAdapter.RealX = 0
            ViewAdapter.RealY = 0
            ViewAdapter.RealWidth = CInt(PPPImgActiveFrame.ImageRealWidth)
            ViewAdapter.RealHeight = CInt(PPPImgActiveFrame.ImageRealHeight)

            FitAndRefreshCtl(-1, -1, True)
            RefreshAllTexts()
            AddEventHandlerToAllObjects()
            PicImgV.Visible = True
            CreateNewImage = True
            ImageLoaded = True
        Else

            PicImgV.Visible = False
            CreateNewImage = False
            RefreshAllTexts()
        End If
    End Function

    ''' <summary>
    ''' Builds the new frame from an existing bitmap, then runs the same set-up as the other
    ''' overloads.
    ''' </summary>
    Public Function CreateNewImage(ByRef l_PicBmp As Bitmap, Optional ByVal DefImagePath As String = "") As Boolean

        ClearAllRefrencesTo_PPPImgActiveFrame()
        PPPImgActiveFrame = Nothing
        PPPImgActiveFrame = New ClsPPPImageHolder
        PPPImgActiveFilePath = "" 'This line Probaly should be removed
        If PPPImgActiveFrame.CreateNew(l_PicBmp, Nothing, False) = True Then

            PPPImgActiveFilePath = DefImagePath
            SetActiveObjectByIndex(1, False, True)

            ViewAdapter.RealX = 0
            ViewAdapter.RealY = 0
            ViewAdapter.RealWidth = CInt(PPPImgActiveFrame.ImageRealWidth)
            ViewAdapter.RealHeight = CInt(PPPImgActiveFrame.ImageRealHeight)

            FitAndRefreshCtl(-1, -1, True)
            RefreshAllTexts()
            AddEventHandlerToAllObjects()
            PicImgV.Visible = True
            CreateNewImage = True
            ImageLoaded = True
        Else

            PicImgV.Visible = False
            CreateNewImage = False
            RefreshAllTexts()
        End If
    End Function

    ''' <summary>
    ''' Saves through the IEImage library with transparency. It renders the frame twice at full size
    ''' and 24 bits per pixel; the two calls differ only in the third flag, and the second render
    ''' serves as the mask. The picture is copied to 32-bit ARGB, and the mask is written into its
    ''' alpha channel. It is then handed to IEImage with the control's DPI on both axes.
    ''' </summary>
    Public Function IEV_SaveImageToFile()
        Dim l_FileName As String


        Dim l_IeImage As New RenviTra.IEvolution.IEImage
        l_IeImage.LegacyBitmap = MdlIEvolutionRelateds1.IevLegacyMode
        l_IeImage.PreviewParams = l_IeImage.PreviewParams Or RenviTra.IEvolution.IEImage.PreviewParamsOptions.AppliedParams
        l_IeImage.SimplifiedParamsDialogs = False

        Dim l_RenderedImage As New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, Imaging.PixelFormat.Format24bppRgb)
        PPPImgActiveFrame.RenderImageIntoBitmap(l_RenderedImage, 0, 0, ActiveFrameWidthPx, ActiveFrameHeightPx, 1, False, False, False, False, "", 0)
        Dim l_RenderedMaskBitmap As New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, Imaging.PixelFormat.Format24bppRgb)
        PPPImgActiveFrame.RenderImageIntoBitmap(l_RenderedMaskBitmap, 0, 0, ActiveFrameWidthPx, ActiveFrameHeightPx, 1, False, True, False, False, "", 0)
        l_RenderedImage = CloneBitmapArea(l_RenderedImage, New Rectangle(0, 0, l_RenderedImage.Width, l_RenderedImage.Height), Imaging.PixelFormat.Format32bppArgb)
        SetSrcBitmap_As_DesBitmap_AlphaChannel(l_RenderedImage, l_RenderedMaskBitmap, 0, 0, CShort(l_RenderedImage.Width), CShort(l_RenderedImage.Height), 0, 0, 0)
        l_IeImage.CopyFromImage(l_RenderedImage)
        l_IeImage.IOParams.DpiX = DPI
        l_IeImage.IOParams.DpiY = DPI
        ' Shows the library's save dialog. An empty name means the user cancelled, and nothing is
        ' written.
        l_FileName = l_IeImage.ExecuteSaveDialog("", "", False, 0, ReBrandName & " Image|*.fpos", "Save As", "")
        If l_FileName = "" Then
        Else
            ' Writing the file is done by the two-argument overload. The IEImage is disposed
            ' afterwards whether or not a file was chosen.
            Me.IEV_SaveImageToFile(l_FileName, l_IeImage)
        End If

        l_IeImage.Dispose()
        l_IeImage = Nothing


    End Function

End Class
