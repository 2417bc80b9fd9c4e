' A drawing and image-editing user control: this part sets up the control, tears it down and
' routes keyboard input. The constructor prepares a menu-button bitmap, the cursors and a hidden
' rich-text editor; Load then sets the default tool, zoom, units and scroll baselines. While a
' selected text object is being edited, key messages are forwarded to the hidden editor. Otherwise
' each key-up is sent to the KeyUp handler, which deletes, applies or clears crops, deselects, or
' nudges and resizes selections. Dispose and ExplictClearMemory release the view buffers, the
' history and the active frame, and the frame's load stages come back out as Progress events.
Partial Public Class CtlPPPImager
    Inherits UserControl



    ''' <summary>
    ''' The editor stays disabled and is never given focus; ProcessKeyPreview feeds it key messages
    ''' through SendMessage and sizes it to the active text object.
    ''' </summary>
    Private WithEvents l_CtlRtfEditor As New RichTextBoxPrintCtrl.RichTextBoxPrintCtrl  'This is real invisible richtextbox control used while editing text, to give user feeling he is using regular rich text editor

#Region "hide this part"

    'This will be used from GUI;
    'Property Switch_DrawLinesCuvesMode --> Indicates draw mode (as vector or image) for all tools, this applied on pencil, brush and eraser tool
    'Property Switch_DrawShapesMode  --> Same as above but for Shape tool.



    Public Property Switch_DrawLinesCuvesMode() As DrawToolMode
        Get
            Return l_Switch_DrawLinesCuvesMode
        End Get
        Set(ByVal value As DrawToolMode)
            l_Switch_DrawLinesCuvesMode = value
            ' Assigning the property to itself runs the ActiveEditingTool setter again without
            ' changing the tool, so whatever that setter derives from the current tool is
            ' recomputed with the new mode.
            ActiveEditingTool = ActiveEditingTool
        End Set
    End Property

    Public Property Switch_DrawShapesMode() As DrawToolMode
        Get
            Return l_Switch_DrawShapesMode
        End Get
        Set(ByVal value As DrawToolMode)
            l_Switch_DrawShapesMode = value
            ' Same self-assignment as above, so a change of shape mode takes effect on the current
            ' tool at once.
            ActiveEditingTool = ActiveEditingTool
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Builds two bitmap objects from the same fixed file path and adds them to the active frame at
    ''' (100,100) and (200,200). Each is created, given its bitmap and style, and rendered to its
    ''' inner buffers before it is positioned and added.
    ''' </summary>
    Public Sub AddTestObjects()

        Dim LetTestVObj As New Cls2010VectorialObject(False)

        Dim LestT1 As New Cls2010Styles(True)
        Dim LestT2 As New Cls2010Styles(True)
        Dim LestT3 As New Cls2010Styles(True)

        ' Of the three styles, only this one is configured: a solid colour with all four ARGB
        ' components at 255, which is opaque white. It is the style passed to both objects.
        LestT3.PosStyleType_SelectedStyle = TelviNix.MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        LestT3.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)

        LetTestVObj = Nothing

        LetTestVObj = New Cls2010VectorialObject(False)

        Dim LestBmmm As New Bitmap("c:\Photo024.jpg")


        LetTestVObj.ObjectName = "Alex & Sam Image"

        LetTestVObj.CreateVecBitmap(LestBmmm, LestT3, 0, 0, 100, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)

        LetTestVObj.RenderObjectToInnerBuffers(Nothing, True, Nothing, False, False, False)

        LetTestVObj.x1 = 100
        LetTestVObj.y1 = 100

        LestBmmm = Nothing

        PPPImgActiveFrame.AddObjectToCollection(LetTestVObj, True, -1)


        LetTestVObj = Nothing

        LetTestVObj = New Cls2010VectorialObject(False)

        LestBmmm = New Bitmap("c:\Photo024.jpg")


        LetTestVObj.ObjectName = "123"

        LetTestVObj.CreateVecBitmap(LestBmmm, LestT3, 0, 0, 100, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)
        LetTestVObj.RenderObjectToInnerBuffers(Nothing, True, Nothing, False, False, False)

        LetTestVObj.x1 = 200
        LetTestVObj.y1 = 200

        LestBmmm = Nothing


        PPPImgActiveFrame.AddObjectToCollection(LetTestVObj, True, -1)


    End Sub



    ''' <summary>
    ''' Adds one object from the same file, passing 50 where AddTestObjects passes 100, and places
    ''' it at (500,500).
    ''' </summary>
    Public Sub AddBigBitmap()

        Dim LetTestVObj As New Cls2010VectorialObject(False)


        Dim LestBmmm As New Bitmap("c:\Photo024.jpg")

        LetTestVObj.ObjectName = "Photo024.jpg BMP"

        ' A typed Nothing variable makes the argument's type Bitmap for overload resolution, which
        ' a bare Nothing literal does not.
        Dim EmptyBmp As Bitmap = Nothing
        LetTestVObj.CreateVecBitmap(LestBmmm, EmptyBmp, 0, 0, 50, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)
        LetTestVObj.RenderObjectToInnerBuffers(Nothing, True, Nothing, False, False, False)

        LetTestVObj.x1 = 500
        LetTestVObj.y1 = 500

        LestBmmm = Nothing

        PPPImgActiveFrame.AddObjectToCollection(LetTestVObj, True, -1)


        LetTestVObj = Nothing

    End Sub

    Public Sub ShowPicImgVData()

    End Sub

    Public Sub New()
        InitializeComponent()

        ' The counter is incremented before its value is copied, so an ID taken from a zero
        ' counter is 1.
        CtlPPPImagerClass_Instance_Counter += 1
        Cur_CtlPPPImagerClass_InstaneID = CtlPPPImagerClass_Instance_Counter

        Dim MenuGraphics As Graphics

        Try
            ' And evaluates both operands, so IsElementDefined runs even when visual styles are
            ' off. The empty Catch then leaves InterfaceMenuBtnRenderer as Nothing.
            If Application.RenderWithVisualStyles And VisualStyles.VisualStyleRenderer.IsElementDefined(InterfaceMenuBtnElement) Then
                InterfaceMenuBtnRenderer = New VisualStyles.VisualStyleRenderer(InterfaceMenuBtnElement)
            End If
        Catch ex As Exception
        End Try

        ' The 32bpp ARGB bitmap starts fully transparent; it stays blank when no renderer exists,
        ' because only the renderer paints the 16x16 background.
        InterfaceMenuBmp = New Bitmap(16, 16, Drawing.Imaging.PixelFormat.Format32bppArgb)
        MenuGraphics = Graphics.FromImage(InterfaceMenuBmp)

        Dim MenuRect As Rectangle
        If InterfaceMenuBtnRenderer IsNot Nothing Then
            MenuRect.X = 0
            MenuRect.Y = 0
            MenuRect.Width = 16
            MenuRect.Height = 16
            InterfaceMenuBtnRenderer.DrawBackground(MenuGraphics, MenuRect)
        End If

        MenuGraphics.Dispose()
        MenuGraphics = Nothing

        LoadCtlCursors()

        ' Both brush and eraser start out drawing on the selected layer in alternate mode.
        BrushToolProperties.DrawOnInputSource = BurhSorceInputMode.DrawOnSelectedsLayerAlternate
        EraserToolProperties.DrawOnInputSource = BurhSorceInputMode.DrawOnSelectedsLayerAlternate

        l_CtlRtfEditor.Top = 0
        l_CtlRtfEditor.Left = 0
        ' HideSelection False keeps the editor's selection drawn even though the editor itself
        ' never holds focus.
        l_CtlRtfEditor.HideSelection = False
        l_CtlRtfEditor.Enabled = False
        l_CtlRtfEditor.BorderStyle = BorderStyle.None
    End Sub

    Public Sub ExplictClearMemory()
        ' The shared clone and recovery brush sources are released only when they point at this
        ' control; sources held by other instances are left alone. The reference is cleared before
        ' the dispose, which raises Disposed and so comes back here.
        If MdlMain.Glbl_CloneBrushSrc.SrcImg Is Me Then
            MdlMain.Glbl_CloneBrushSrc.SrcImg = Nothing
            Me.Dispose()
        End If

        If MdlMain.Glbl_RecoveryBrushSrc.SrcImg Is Me Then
            MdlMain.Glbl_RecoveryBrushSrc.SrcImg = Nothing
            Me.Dispose()
        End If

        If PicImgV_Image_Buffer IsNot Nothing Then
            PicImgV_Image_Buffer.Dispose()
            PicImgV_Image_Buffer = Nothing
        End If

        If SelAreaMsk_RealMaskBuffer IsNot Nothing Then
            SelAreaMsk_RealMaskBuffer.Dispose()
            SelAreaMsk_RealMaskBuffer = Nothing
        End If

        If SelAreaMsk_ViewBuffer IsNot Nothing Then
            SelAreaMsk_ViewBuffer.Dispose()
            SelAreaMsk_ViewBuffer = Nothing
        End If

        ' History is cleared before its directory is deleted. ThrowIfDirectoryNonEmpty deletes the
        ' folder only when it is empty; a non-empty or missing folder raises an exception, which
        ' is swallowed and leaves the folder as it is.
        RemoveItemsFromHistory(1, -1, True)

        Try
            FileIO.FileSystem.DeleteDirectory(MdlMain.AppHistoryPath, FileIO.DeleteDirectoryOption.ThrowIfDirectoryNonEmpty)
        Catch ex As Exception
        End Try

        ' The active frame is disposed last, after the view and mask buffers and the history.
        If PPPImgActiveFrame IsNot Nothing Then
            PPPImgActiveFrame.Dispose()
            PPPImgActiveFrame = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Disposing the control from outside still runs the full cleanup, because Dispose raises this
    ''' event.
    ''' </summary>
    Private Sub CtlPPPImager_Disposed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Disposed
        ExplictClearMemory()
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
    End Sub

    Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
        ' The ID is stored before any test, so the arrow-key check below compares against this
        ' message's own ID.
        ProcessKeyPreview_PrevMgsID = m.Msg

        If AllowTextEdit() Then
            ' 256, 257 and 258 are the Windows WM_KEYDOWN, WM_KEYUP and WM_CHAR messages. Only
            ' these are forwarded, and only while a selected regular-text object is active.
            If ActiveVObjRef IsNot Nothing AndAlso (ActiveVObjRef.ObjectType = SelectionObjectType.type_RegularText And ActiveVObjRef.Selected) AndAlso (m.Msg = 256 Or m.Msg = 257 Or m.Msg = 258) Then
                ' The editor is resized only when its size differs from the object's, so that text
                ' reflows at the object's width.
                If Not (l_CtlRtfEditor.Width = ActiveVObjRef.Width) Or Not (l_CtlRtfEditor.Height = ActiveVObjRef.Height) Then
                    l_CtlRtfEditor.Width = CInt(ActiveVObjRef.Width)
                    l_CtlRtfEditor.Height = CInt(ActiveVObjRef.Height)
                End If

                Dim EditorHandle As IntPtr = l_CtlRtfEditor.Handle

                ' 37 to 40 are the virtual-key codes for Left, Up, Right and Down. Because the
                ' stored ID was just set to this message, the test holds for every arrow key-up,
                ' and the editor then receives a key-down before the key-up itself.
                If ProcessKeyPreview_PrevMgsID = 257 And m.Msg = 257 And (m.WParam = New IntPtr(37) Or m.WParam = New IntPtr(38) Or m.WParam = New IntPtr(39) Or m.WParam = New IntPtr(40)) Then
                    ' WParam and LParam are converted at the process's pointer width, since
                    ' ToInt32 raises an OverflowException for a 64-bit value that does not fit.
                    If Environment.Is64BitProcess Then
                        MdlDeclare1.SendMessage(EditorHandle, 256, New IntPtr(m.WParam.ToInt64()), New IntPtr(m.LParam.ToInt64()))
                    Else
                        MdlDeclare1.SendMessage(EditorHandle, 256, New IntPtr(m.WParam.ToInt32()), New IntPtr(m.LParam.ToInt32()))
                    End If
                End If

                If Environment.Is64BitProcess Then
                    MdlDeclare1.SendMessage(EditorHandle, m.Msg, New IntPtr(m.WParam.ToInt64()), New IntPtr(m.LParam.ToInt64()))
                Else
                    MdlDeclare1.SendMessage(EditorHandle, m.Msg, New IntPtr(m.WParam.ToInt32()), New IntPtr(m.LParam.ToInt32()))
                End If
            End If
        ElseIf m.Msg = 257 Then
            Dim KeyValue As Integer
            If Environment.Is64BitProcess Then
                KeyValue = CInt(m.WParam.ToInt64())
            Else
                KeyValue = m.WParam.ToInt32()
            End If

            Dim KeyArgs As New KeyEventArgs(CType(KeyValue, Keys))
            CtlPPPImager_KeyUp(Me, KeyArgs)
        End If

        ' The base preview runs in every case, including after forwarding to the editor.
        Return MyBase.ProcessKeyPreview(m)
    End Function

    ''' <summary>
    ''' While a text object is edited its letters are typed text, not menu mnemonics (Mono opens
    ''' a menu on its mnemonic letter without Alt).
    ''' </summary>
    Protected Overrides Function ProcessDialogChar(ByVal charCode As Char) As Boolean
        ' Returning False reports the character as not handled, so it is not consumed as a
        ' mnemonic.
        If AllowTextEdit() Then Return False
        Return MyBase.ProcessDialogChar(charCode)
    End Function

    Private Sub LoadCtlCursors()
        ' Each cursor is built from an icon handle made from an image-list bitmap. The bitmap is
        ' disposed once the Cursor exists.
        Dim CursorBmp As New Bitmap(ImgLstToosIcons.Images("RotateCursor.png"))
        l_RotateCursor = Nothing
        l_RotateCursor = New Cursor(CursorBmp.GetHicon())
        CursorBmp.Dispose()
        CursorBmp = Nothing

        CursorBmp = New Bitmap(ImgLstToosIcons2.Images("MoveStyle2.png"))
        l_StyleTransform_MoveCursor = Nothing
        l_StyleTransform_MoveCursor = New Cursor(CursorBmp.GetHicon())
        CursorBmp.Dispose()
        CursorBmp = Nothing

        ' The style-transform rotate cursor uses the same image as the rotate cursor but gets its
        ' own handle.
        CursorBmp = New Bitmap(ImgLstToosIcons.Images("RotateCursor.png"))
        l_StyleTransform_RotateCursor = Nothing
        l_StyleTransform_RotateCursor = New Cursor(CursorBmp.GetHicon())
        CursorBmp.Dispose()
        CursorBmp = Nothing
    End Sub

    Private Sub CtlPPPImager_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ' Both timers are stopped before any state is set, so neither can tick against a
        ' half-initialised control.
        TimerAnimateSelectionArea.Enabled = False
        TimerAsyncResize.Enabled = False

        ActiveEditingTool = EditingToolType.ToolPointer
        ViewAdapter.Abs_Zoom = 1
        Units = EnumUnitsName.Pixels

        ' The sampler settings are filled in a local variable and assigned as a whole: all layers
        ' are sampled, alpha is ignored, and the sample area is 1x1 pixel.
        Dim SamplerProps As SamplerToolProperties
        SamplerProps.Tool_SamplerCommon_SampleAllLayers = True
        SamplerProps.Tool_SamplerCommon_SampleWithAlphaChannel = False
        SamplerProps.ToolSamplerSize = New Size(1, 1)
        Tool_Sampler_Properties = SamplerProps

        AddHandler HScrl1.ValueChanged, AddressOf HScrl1_ValueChanged
        AddHandler VScrl1.ValueChanged, AddressOf VScrl1_ValueChanged
        AddHandler Me.Resize, AddressOf CtlPPPImager_Resize

        ' The view box stays hidden until an image is loaded; VisibleChanged ties its visibility
        ' to ImageLoaded.
        PicImgV.Visible = False
        Fit_PicImgV_Size(Me.Width, Me.Height)

        ' These baselines are recorded after fitting, so later scroll changes are measured from
        ' the real starting values.
        HScrl1_OldValue = HScrl1.Value
        VScrl1_OldValue = VScrl1.Value

        TbrHistoryEnable()
    End Sub

    Private Sub CtlPPPImager_Resize(ByVal sender As Object, ByVal e As EventArgs)
        ' The arguments -1, -1 and True are passed unchanged on every resize.
        FitAndRefreshCtl(-1, -1, True)
    End Sub

    Private Sub TimerAsyncResize_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerAsyncResize.Tick

    End Sub

    Private Sub CtlPPPImager_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        Dim MouseArgs As MouseEventArgs
        Dim DeltaX, DeltaY As Integer

        Select Case e.KeyCode
            Case Keys.Delete
                PreformDefualtDeleteAction(True)

            ' In the crop tools, Return applies and Escape clears, but only while a crop rectangle
            ' exists; otherwise the key falls through to the selection handling below.
            Case Keys.Return, Keys.Escape
                If ActiveEditingTool = EditingToolType.ToolCrop Or ActiveEditingTool = EditingToolType.ToolLevelerCrop Then
                    If e.KeyCode = Keys.Return AndAlso VirtualCropRealRect IsNot Nothing Then
                        ApplyCrop()
                        Exit Select
                    End If
                    If e.KeyCode = Keys.Escape AndAlso VirtualCropRealRect IsNot Nothing Then
                        ClearCropRect()
                        Exit Select
                    End If
                End If

                If ActiveEditingTool = EditingToolType.ToolPolygonAreaSelection And InPolygonSelection Then
                    ' An open polygon selection is closed by simulating a right-button mouse-up at
                    ' (0,0) with the polygon action set.
                    MouseArgs = New MouseEventArgs(MouseButtons.Right, 0, 0, 0, 0)
                    CurrentMouseAction = MouseActionType.Action_PolygonAreaSelection
                    PicImgV_MouseUp(PicImgV, MouseArgs)
                ElseIf l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content Then
                    If SelectedObjectsCount > 0 Then
                        DeselectAllObjectsAndGroups(True, True, True)
                    ElseIf SelectedArea Then
                        SelectNoneArea(True, True)
                    End If
                ElseIf SelectedArea Then
                    SelectNoneArea(True, True)
                ElseIf SelectedObjectsCount > 0 Then
                    DeselectAllObjectsAndGroups(True, True, True)
                End If

            Case Keys.Left, Keys.Up, Keys.Right, Keys.Down
                If e.KeyCode = Keys.K Or e.KeyCode = Keys.Right Then
                    ' A step is 1 pixel, or 10 with Ctrl. For example, Ctrl+Left gives DeltaX =
                    ' -10 and Shift+Down gives DeltaY = 1.
                    DeltaX = CInt(IIf(Ctrl_Pressed, 10, 1))
                End If
                If e.KeyCode = Keys.J Or e.KeyCode = Keys.Left Then
                    DeltaX = CInt(-IIf(Ctrl_Pressed, 10, 1))
                End If
                If e.KeyCode = Keys.I Or e.KeyCode = Keys.Up Then
                    DeltaY = CInt(-IIf(Ctrl_Pressed, 10, 1))
                End If
                If e.KeyCode = Keys.M Or e.KeyCode = Keys.Down Then
                    DeltaY = CInt(IIf(Ctrl_Pressed, 10, 1))
                End If

                ' Without Shift the selection moves by the deltas; with Shift it is resized from
                ' the SE handle by the negated deltas. For example, Shift+Right passes -1 as the
                ' width change. This mode tries the area before objects, while the other modes try
                ' objects first.
                If l_ToolAllowsTransformSelectedAreas = SelectedAreasTransformMode.TransformSelection_Without_Content Then
                    If SelectedArea Then
                        If Shift_Pressed Then
                            ChangeSelectedAreaGrouByWiHe_ByDelta(-DeltaX, -DeltaY, False, ObjectResizeAndMoveModeEnum.ResizeObjectSE, DeltaX <> 0, DeltaY <> 0, True)
                        Else
                            MoveSelectedAreaGroupCenterByXY(DeltaX, DeltaY, True)
                        End If
                        RefreshViewSelectedAreaBitmap()
                        RefresfALLViewRect(True, True, False, 1)
                    ElseIf SelectedObjectsCount > 0 Then
                        If Shift_Pressed Then
                            ChangeObjectByWiHe_ByDelta(-DeltaX, -DeltaY, False, ObjectResizeAndMoveModeEnum.ResizeObjectSE, DeltaX <> 0, DeltaY <> 0, True)
                        Else
                            MoveObjectCenterByXY(DeltaX, DeltaY, True, True)
                        End If
                    End If
                ElseIf SelectedObjectsCount > 0 Then
                    If Shift_Pressed Then
                        ChangeObjectByWiHe_ByDelta(-DeltaX, -DeltaY, False, ObjectResizeAndMoveModeEnum.ResizeObjectSE, DeltaX <> 0, DeltaY <> 0, True)
                    Else
                        MoveObjectCenterByXY(DeltaX, DeltaY, True, True)
                    End If
                ElseIf SelectedArea Then
                    If Shift_Pressed Then
                        ChangeSelectedAreaGrouByWiHe_ByDelta(-DeltaX, -DeltaY, False, ObjectResizeAndMoveModeEnum.ResizeObjectSE, DeltaX <> 0, DeltaY <> 0, True)
                    Else
                        MoveSelectedAreaGroupCenterByXY(DeltaX, DeltaY, False)
                    End If
                    RefreshViewSelectedAreaBitmap()
                    RefresfALLViewRect(True, True, False, 1)
                End If

            Case Keys.A
                If Ctrl_Pressed Then
                    SelectAllArea(True, True)
                End If
        End Select

        ' The active object's text is refreshed after every key-up, whichever key it was.
        RefreshActiveObjectText(Nothing, "", False, Nothing, Nothing, Nothing)
    End Sub

    Private Sub CtlPPPImager_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.GotFocus
        ControlInFocus = True
    End Sub

    Public Sub CtlPPPImager_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
        ControlInFocus = False
    End Sub

    Private Sub CtlPPPImager_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' The view box is shown only when an image is loaded. Without a buffer, a full refresh is
        ' asked for instead.
        PicImgV.Visible = ImageLoaded

        If PicImgV.Visible Then
            If PicImgV_Image_Buffer Is Nothing Then
                RefresfALLViewRect(False, True, False, 1)
                Exit Sub
            End If

            If PicImgV.Image IsNot Nothing Then
                PicImgV.Image.Dispose()
            End If

            PicImgV.Image = Nothing
            ' The view box gets its own clone, so the buffer can be disposed separately, as
            ' ExplictClearMemory does. The previous image is disposed first so that it is not
            ' kept.
            PicImgV.Image = CType(PicImgV_Image_Buffer.Clone(), Image)
        End If
    End Sub

    Private Sub PPPImgActiveFrame_LoadProjectStage(ByVal TotalStages As Long, ByVal CurrentSatge As Long) Handles PPPImgActiveFrame.LoadProjectStage
        ' Forwards the frame's load-stage counts unchanged as this control's Progress event.
        RaiseEvent Progress(TotalStages, CurrentSatge)
    End Sub

End Class
