''' <summary>
''' A user control that lets the user pick an image from a folder tree and thumbnail list, then
''' adjust how it fills a preview shape as a pattern or texture. Choosing a folder fills the
''' thumbnail view. Choosing a thumbnail loads the image into the pattern of the preview object's
''' fill style. The sliders, trackbars and checkboxes write scale, angle, offset, intensity, depth,
''' invert and flip into that same fill style, which is the shared state every handler reads and
''' writes. Each edit re-renders the preview and restarts a timer whose tick raises
''' PreviewPatternTexture. Callers start an edit through SelectEditTexture or SelectEditPattern,
''' which build the preview before copying the incoming pattern into it.
''' </summary>
Public Class CtlTexturePatternBrowser
    ''' <summary>
    ''' Guards InitControl so the preview is built once, even though both Load and the SelectEdit
    ''' methods call it.
    ''' </summary>
    Private CtlWasInit As Boolean = False
    ''' <summary>
    ''' Starts at the small size. Because the ViewThumbSize setter exits when the value is
    ''' unchanged, assigning Thumb_Small60 first leaves the toolbar buttons in their designer state.
    ''' </summary>
    Private l_ViewThumbSize As FixedThumbSize = FixedThumbSize.Thumb_Small60
    Private l_ViewTree As Boolean
    ''' <summary>
    ''' Chooses between creating the preview object from scratch and restyling the existing one in
    ''' InitPreivewControl.
    ''' </summary>
    Private l_CtlPPPImager1_WasInit As Boolean = False

    Public Enum StyleBrowser_InterfaceType
        StandardLook = 0
        StylePickerDropDownLook = 1
    End Enum

    ''' <summary>
    ''' Both events pass the preview's own fill pattern rather than a copy made here, so handlers
    ''' see the values currently shown.
    ''' </summary>
    Public Event OpenPatternTexurte(ByRef l_NewTexture As Cls2010PatternTexture)
    Public Event PreviewPatternTexture(ByRef l_NewTexture As Cls2010PatternTexture)

    Public Event GoBack()
    Public Event SelectedPathChanged(ByVal NewPath As String)
    Public Event EditStyle(ByVal StylePath As String)
    Public Event CreatNewStyle()
    Public Event SelectPathClicked()

    Public Event UserInteractTexturePatternStarted()
    Public Event UserInteractTexturePatternEnded()

    Private l_InterfaceMode As StyleBrowser_InterfaceType

    ''' <summary>
    ''' Mode and tree visibility are set through their property setters, so the toolbar buttons and
    ''' the split panel follow them from the start.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        Me.SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.ImageOnly
        Me.InterfaceMode = StyleBrowser_InterfaceType.StandardLook
        Me.ViewTree = True

    End Sub

    Private Sub CtlTexturePatternBrowser_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.InitControl()

    End Sub

    ''' <summary>
    ''' The preview object must exist before RefreshPreview runs and before any code reaches
    ''' ActiveVObjRef, so preview creation comes first. The flag is set only at the end.
    ''' </summary>
    Private Sub InitControl()
        If Me.CtlWasInit = True Then Exit Sub
        Me.InitPreivewControl()
        Me.InitControlsValueRange()
        Me.RefreshPreview()
        Me.CtlWasInit = True

    End Sub

    ''' <summary>
    ''' Gives the preview canvas a single custom-pattern rectangle that later handlers reach through
    ''' ActiveVObjRef, or resets the fill of the existing one.
    ''' </summary>
    Private Sub InitPreivewControl()
        Dim l_DefStyle As New Cls2010Styles(True)
        l_DefStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Pattern
        If l_CtlPPPImager1_WasInit = False Then
            Me.CtlPPPImager1.ScrollBarsVisible = False
            Me.CtlPPPImager1.Switch_PerformZoomByMouseWhell = False
            Dim l_VObj As New Cls2010VectorialObject(False)
            ' The shape is 4 pixels larger than the canvas in each direction and is moved to -2,-2
            ' so its outline falls outside the view. On a 200x150 canvas it spans -2 to 202
            ' horizontally and -2 to 152 vertically.
            l_VObj.CreateVShape(Me.CtlPPPImager1.Width + 4, Me.CtlPPPImager1.Height + 4, 1, 100, 0, 100, 100, 1, ShapeDrawStyle.psdsRectangle, MdlPaths.pathType.All, "0", l_DefStyle, Nothing, 0, Drawing2D.DashStyle.Solid, Drawing2D.DashCap.Flat)
            l_VObj.x1 = -2
            l_VObj.y1 = -2
            ' Locked so the user's drags cannot move, rotate or resize the shape, only edit its
            ' fill through the style interface.
            l_VObj.ObjectLock = Cls2010VectorialObject.VObj_Lock_Type.LockObject_MoveRotateResize
            Me.CtlPPPImager1.CreateNewImage(Me.CtlPPPImager1.Width, Me.CtlPPPImager1.Height, Color.White, 255, "")
            Me.CtlPPPImager1.AddObjectToActiveFrameCollection(l_VObj, True, True, -1)
            Me.CtlPPPImager1.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolMoveRotateResize
            Me.CtlPPPImager1.ToolMoveRotateResizeTool_ExtraInterface = CtlPPPImager.ExtraVObjectInterfaceType.EditStyleInterface
            ' Every handler dereferences ActiveVObjRef, so this select, delete and select sequence
            ' must end with an object active at index 1.
            CtlPPPImager1.SelectObjectsByIndex(1, False, False, False, True, True)
            CtlPPPImager1.DeleteActiveAndSelectedObjects(True, True)
            CtlPPPImager1.SelectObjectsByIndex(1, False, False, False, True, True)
            l_VObj = Nothing
            l_CtlPPPImager1_WasInit = True
        Else
            ' Keeps the current style type while copying every other fill setting back from the
            ' defaults, then re-renders so the cleared values show.
            Dim l_style As PosStyleType = CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle
            l_DefStyle.CloneStyleTo(CtlPPPImager1.ActiveVObjRef.FillStyle)
            CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle = l_style
            CtlPPPImager1.ActiveVObjRef.RenderObjectToInnerBuffers(VObj_RenderState.AllStatesShape, True, Nothing, False, False, False)

        End If
        l_DefStyle = Nothing
    End Sub

    ''' <summary>
    ''' Does nothing until the canvas holds an image. Pass ReRenderObject after changing fill
    ''' values, because the object's inner buffers still hold the old appearance until it is
    ''' re-rendered.
    ''' </summary>
    Private Sub RefreshPreview(Optional ByVal ReRenderObject As Boolean = False)
        If CtlPPPImager1.ImageIsLoadedInTheOntrol Then
            If ReRenderObject Then CtlPPPImager1.ActiveVObjRef.RenderObjectToInnerBuffers(VObj_RenderState.AllStatesShape, True, Nothing, False, False, False)
            ' The tool and its style interface are reapplied on every refresh, so the canvas
            ' always stays in the mode that edits the fill.
            CtlPPPImager1.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolMoveRotateResize
            CtlPPPImager1.ToolMoveRotateResizeTool_ExtraInterface = CtlPPPImager.ExtraVObjectInterfaceType.EditStyleInterface
            CtlPPPImager1.RefreshView(False)
        End If
    End Sub

    ''' <summary>
    ''' Limits: overall zoom 1 to 1000, X and Y zoom -100 to 1000, angle 0 to 360 degrees, intensity
    ''' and depth -255 to 255. Values loaded later by InitControlsValues are expected to fall inside
    ''' these ranges.
    ''' </summary>
    Private Sub InitControlsValueRange()
        Me.CtlZoom.MinValue = 1
        Me.CtlZoom.MaxValue = 1000

        Me.CtlZoomX.MinValue = -100
        Me.CtlZoomX.MaxValue = 1000

        Me.CtlZoomY.MinValue = -100
        Me.CtlZoomY.MaxValue = 1000

        Me.CtlAngle.MinValue = 0
        Me.CtlAngle.MaxValue = 360

        Me.Ctlintensity.MinValue = -255
        Me.Ctlintensity.MaxValue = 255

        Me.CtlDepth.MinValue = -255
        Me.CtlDepth.MaxValue = 255


    End Sub

    ''' <summary>
    ''' Copies the fill style back into the controls. It is called after a new pattern is loaded and
    ''' after each canvas drag, so the controls match what the preview shows.
    ''' </summary>
    Private Sub InitControlsValues()
        ' The X offset is shown with its sign flipped, matching TrackBar_OffX_Scroll, which
        ' negates it again on the way back. A stored -20 shows as 20, and dragging the bar to 20
        ' stores -20. The Y offset is not flipped.
        Me.TrackBar_OffX.Value = -CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_X
        Me.TrackBar_OffY.Value = CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_Y

        ' Sliders take whole numbers, so scales and angle are rounded. A scale of 99.6 shows as
        ' 100.
        Me.CtlZoom.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScale)
        Me.CtlZoom.DefaultValue = 100

        Me.CtlZoomX.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleX)
        Me.CtlZoomX.DefaultValue = 100

        Me.CtlZoomY.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleY)
        Me.CtlZoomY.DefaultValue = 100

        Me.CtlAngle.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentAngle)
        Me.CtlAngle.DefaultValue = 0

        Me.Ctlintensity.Value = CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lIntensity
        Me.Ctlintensity.DefaultValue = 0

        Me.CtlDepth.Value = CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lDepth
        Me.CtlDepth.DefaultValue = 0

        ' The flags are stored as numbers and any nonzero value counts as set. Changing Checked
        ' here raises the matching CheckedChanged handler when the state differs, which writes the
        ' value back and re-renders.
        Me.ChkInvert.Checked = (CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lNegative <> 0)
        Me.ChkFlipH.Checked = (CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lFilpH <> 0)
        Me.ChkFlipV.Checked = (CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lFlipV <> 0)

    End Sub

    ''' <summary>
    ''' An empty browse folder exits at once. A root that does not exist falls back to the browse
    ''' folder, and an empty root leaves the tree root unchanged. The path box then shows whatever
    ''' root the tree ends up with.
    ''' </summary>
    Private Sub BrowseTexturePatternDir(ByVal l_BrowseDir As String, Optional ByVal l_RootFolder As String = "")
        ' Any error skips the failing statement and continues with the next, so a bad folder
        ' leaves the tree partly updated instead of throwing.
        On Error GoTo L0
        If l_BrowseDir = "" Then Exit Sub
        If l_RootFolder <> "" Then
            If FileIO.FileSystem.DirectoryExists(l_RootFolder) Then
                Me.ShellTreeView1.RootFolder = l_RootFolder
            ElseIf FileIO.FileSystem.DirectoryExists(l_BrowseDir) Then
                Me.ShellTreeView1.RootFolder = l_BrowseDir
            End If
        End If
        Me.SolmeBexPathSelect1.Path = Me.ShellTreeView1.RootFolder
        Me.ShellTreeView1.SelectedFolder = l_BrowseDir
        Exit Sub
L0:
        Resume Next
    End Sub

    ''' <summary>
    ''' Labels the controls for texture editing, then follows the required order. First the preview
    ''' is built, then the incoming texture is copied into its fill pattern, then the controls are
    ''' synced, and last the folder is browsed.
    ''' </summary>
    Public Sub SelectEditTexture(ByRef l_Texture As Cls2010PatternTexture, ByVal l_TextureBrowseDir As String, Optional ByVal l_RootFolder As String = "")
        Me.Ctlintensity.Caption = "Intensity:"
        Me.CtlDepth.Caption = "Depth:"
        Me.ChkInvert.Text = "Invert Texture"
        Me.InitControl()
        l_Texture.ClonePattenTextureTo(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern)
        Me.InitControlsValues()
        Me.BrowseTexturePatternDir(l_TextureBrowseDir, l_RootFolder)
    End Sub

    ''' <summary>
    ''' Same sequence as SelectEditTexture, but the intensity, depth and invert controls are
    ''' relabelled for pattern editing.
    ''' </summary>
    Public Sub SelectEditPattern(ByRef l_Pattern As Cls2010PatternTexture, ByVal l_PatternBrowseDir As String, Optional ByVal l_RootFolder As String = "")
        Me.Ctlintensity.Caption = "Brightness:"
        Me.CtlDepth.Caption = "Contrast:"
        Me.ChkInvert.Text = "Negative"
        Me.InitControl()
        l_Pattern.ClonePattenTextureTo(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern)
        Me.InitControlsValues()
        Me.BrowseTexturePatternDir(l_PatternBrowseDir, l_RootFolder)
    End Sub

    ''' <summary>
    ''' Keeps the canvas frame the same size as the control, so the oversized preview shape keeps
    ''' covering it.
    ''' </summary>
    Private Sub CtlPPPImager1_Resize(sender As Object, e As System.EventArgs) Handles CtlPPPImager1.Resize
        Me.CtlPPPImager1.ResizeActiveFrame(Me.CtlPPPImager1.Width, Me.CtlPPPImager1.Height, True, True, True, Drawing2D.InterpolationMode.Default)

    End Sub

    ''' <summary>
    ''' Refreshes on every paint without re-rendering the object, so the canvas stays in sync with
    ''' the control.
    ''' </summary>
    Private Sub CtlTexturePatternBrowser_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Me.RefreshPreview()

    End Sub

    Private Sub CtlPPPImager1_UserInteractStarted(ByVal InteractAction As TelviNix.ObjectResizeAndMoveModeEnum) Handles CtlPPPImager1.UserInteractStarted
        RaiseEvent UserInteractTexturePatternStarted()
    End Sub

    ''' <summary>
    ''' A drag on the canvas may change the fill, so the controls are resynced and the preview timer
    ''' restarted.
    ''' </summary>
    Private Sub CtlPPPImager1_UserInteractEnded(ByVal InteractAction As TelviNix.ObjectResizeAndMoveModeEnum) Handles CtlPPPImager1.UserInteractEnded
        RaiseEvent UserInteractTexturePatternEnded()
        Me.InitControlsValues()
        ' Turning the timer off then on restarts its countdown. PreviewPatternTexture therefore
        ' fires once, only after changes pause for a full interval.
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    ''' <summary>
    ''' Reloads only when the tree's folder differs from the one shown. Any running thumbnail load
    ''' is stopped first, and the current thumb size is applied before the new folder loads with
    ''' project files excluded.
    ''' </summary>
    Private Sub ShellTreeView1_SelectionChanged() Handles ShellTreeView1.SelectionChanged
        If Me.SolmeBexThumbMultiView1.CurrentPath <> Me.ShellTreeView1.SelectedFolder Then
            Me.SolmeBexThumbMultiView1.BreakBrowse()
            Me.SolmeBexThumbMultiView1.SetThumbSize(Me.l_ViewThumbSize, Me.l_ViewThumbSize, True)
            Me.SolmeBexThumbMultiView1.ViewDirThubms(Me.ShellTreeView1.SelectedFolder, SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles, -1, -1)
            RaiseEvent SelectedPathChanged(Me.ShellTreeView1.SelectedFolder)
        End If
    End Sub

    ''' <summary>
    ''' Picking a path in the path box re-roots the tree rather than selecting a folder inside it.
    ''' </summary>
    Private Sub SolmeBexPathSelect1_PathChanged(ByVal NewPath As String) Handles SolmeBexPathSelect1.PathChanged
        Me.ShellTreeView1.RootFolder = NewPath
    End Sub

    ''' <summary>
    ''' Reloads the current folder's thumbnails even if the folder has not changed.
    ''' </summary>
    Private Sub TSBtnRefresh_Click(sender As System.Object, e As System.EventArgs) Handles TSBtnRefresh.Click
        Me.SolmeBexThumbMultiView1.ViewDirThubms(Me.ShellTreeView1.SelectedFolder, SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles, -1, -1)
    End Sub

    Private Sub TSBtnSmallThumb_Click(sender As Object, e As System.EventArgs) Handles TSBtnSmallThumb.Click
        Me.ViewThumbSize = FixedThumbSize.Thumb_Small60
    End Sub

    Private Sub TSBtnMediumThumb_Click(sender As Object, e As System.EventArgs) Handles TSBtnMediumThumb.Click
        Me.ViewThumbSize = FixedThumbSize.Thumb_Small81
    End Sub

    Private Sub TSBtnLargeThumb_Click(sender As Object, e As System.EventArgs) Handles TSBtnLargeThumb.Click
        Me.ViewThumbSize = FixedThumbSize.Thumb_Small100
    End Sub

    ''' <summary>
    ''' The ViewTree setter also rewrites the button's Checked state so it matches the tree
    ''' visibility.
    ''' </summary>
    Private Sub TSBtnShowTree_Click(sender As Object, e As System.EventArgs) Handles TSBtnShowTree.Click
        Me.ViewTree = Not Me.TSBtnShowTree.Checked

    End Sub

    Public Sub BreakBrowse()
        Me.SolmeBexThumbMultiView1.BreakBrowse()

    End Sub

    Public ReadOnly Property LastBrowseBreacked() As Boolean
        Get
            Return Me.SolmeBexThumbMultiView1.LastBrowseBreacked

        End Get

    End Property

    ''' <summary>
    ''' Hands the live fill pattern to listeners, then hides the hosting form, so the control must
    ''' sit on a form.
    ''' </summary>
    Private Sub TSBtnOpenStyle_Click(sender As Object, e As System.EventArgs) Handles TSBtnOpen.Click
        RaiseEvent OpenPatternTexurte(Me.CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern)
        Me.ParentForm.Hide()
    End Sub

    ''' <summary>
    ''' Loads the chosen file as a new bitmap into the pattern image, re-renders the preview and
    ''' restarts the preview timer.
    ''' </summary>
    Private Sub SolmeBexThumbMultiView1_SelectedIndexChanged(ByVal NewSelectedIndex As Integer) Handles SolmeBexThumbMultiView1.SelectedIndexChanged
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lImage = New Bitmap(SolmeBexThumbMultiView1.SelectedFilePath)
        Me.RefreshPreview(True)
        Me.TimerStablePreivewSelected.Enabled = False
        Me.TimerStablePreivewSelected.Enabled = True

    End Sub

    Private Sub SolmeBexThumbMultiView1_ThumbDoubleClick() Handles SolmeBexThumbMultiView1.ThumbDoubleClick
        RaiseEvent OpenPatternTexurte(Me.CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern)
        Me.ParentForm.Hide()

    End Sub

    Private Sub TSBtnBack_Click(sender As Object, e As System.EventArgs) Handles TSBtnBack.Click
        RaiseEvent GoBack()
    End Sub

    ''' <summary>
    ''' Passes the path of the selected thumbnail, not the edited pattern.
    ''' </summary>
    Private Sub TSBtnEditStyle_Click(sender As Object, e As System.EventArgs) Handles TSBtnEdit.Click
        RaiseEvent EditStyle(Me.SolmeBexThumbMultiView1.SelectedFilePath)
    End Sub

    Private Sub TSBtnCreateNew_Click(sender As Object, e As System.EventArgs) Handles TSBtnCreateNew.Click
        RaiseEvent CreatNewStyle()
    End Sub

    ''' <summary>
    ''' Disables itself first so each restart yields a single PreviewPatternTexture.
    ''' </summary>
    Private Sub TimerStablePreivewSelected_Tick(sender As Object, e As System.EventArgs) Handles TimerStablePreivewSelected.Tick
        Me.TimerStablePreivewSelected.Enabled = False
        RaiseEvent PreviewPatternTexture(Me.CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern)
    End Sub

#Region "   Control Properties"


    Public Property TreeRootPath() As String
        Get
            Return Me.ShellTreeView1.RootFolder

        End Get
        Set(value As String)
            Me.ShellTreeView1.RootFolder = value
        End Set
    End Property

    Public Property CurrentPath() As String
        Get
            Return Me.ShellTreeView1.SelectedFolder
        End Get

        Set(value As String)
            Me.ShellTreeView1.SelectedFolder = value
        End Set
    End Property


    Public Property DirectPathSelectEnabled() As Boolean
        Get
            Return Me.SolmeBexPathSelect1.DirectSelect
        End Get

        Set(ByVal value As Boolean)
            Me.SolmeBexPathSelect1.DirectSelect = value
        End Set
    End Property

    ''' <summary>
    ''' Showing or hiding the tree collapses the first split panel and keeps the toolbar button's
    ''' checked state in line.
    ''' </summary>
    Public Property ViewTree As Boolean
        Get
            Return Me.l_ViewTree
        End Get
        Set(ByVal Value As Boolean)
            Me.l_ViewTree = Value
            Me.SplitContainer1.Panel1Collapsed = Not Me.l_ViewTree
            Me.TSBtnShowTree.Checked = Me.l_ViewTree
        End Set
    End Property

    ''' <summary>
    ''' All three buttons are reset to image and text first, so switching back from the drop-down
    ''' look restores their captions.
    ''' </summary>
    Public Property InterfaceMode() As StyleBrowser_InterfaceType
        Get
            Return l_InterfaceMode
        End Get
        Set(ByVal value As StyleBrowser_InterfaceType)
            l_InterfaceMode = value
            Me.TSBtnOpen.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            Me.TSBtnEdit.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            Me.TSBtnCreateNew.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            Select Case l_InterfaceMode
                Case StyleBrowser_InterfaceType.StylePickerDropDownLook
                    Me.TSBtnOpen.DisplayStyle = ToolStripItemDisplayStyle.Image
                    Me.TSBtnEdit.DisplayStyle = ToolStripItemDisplayStyle.Image
                    Me.TSBtnCreateNew.DisplayStyle = ToolStripItemDisplayStyle.Image
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Returns early on an unchanged size. Otherwise it clears all three size buttons and checks
    ''' the one matching either the pixel size or the named size. Only the large sizes switch the
    ''' thumbnails to the framed view with captions, and all others use images only.
    ''' </summary>
    Public Property ViewThumbSize As FixedThumbSize
        Get
            Return Me.l_ViewThumbSize

        End Get
        Set(ByVal NewThumbSize As FixedThumbSize)
            If Me.l_ViewThumbSize = NewThumbSize Then Exit Property
            Me.l_ViewThumbSize = NewThumbSize
            Me.SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.ImageOnly
            Me.TSBtnSmallThumb.Checked = False
            Me.TSBtnMediumThumb.Checked = False
            Me.TSBtnLargeThumb.Checked = False
            Select Case l_ViewThumbSize
                Case FixedThumbSize.Thumb_Small60, FixedThumbSize.Thumb_Small
                    Me.TSBtnSmallThumb.Checked = True
                Case FixedThumbSize.Thumb_Small81, FixedThumbSize.Thumb_Medium
                    Me.TSBtnMediumThumb.Checked = True
                Case FixedThumbSize.Thumb_Small100, FixedThumbSize.Thumb_Large
                    Me.SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
                    Me.TSBtnLargeThumb.Checked = True
            End Select
            ' Resizes the thumbnails already shown, so a size change takes effect without
            ' reloading the folder.
            Me.SolmeBexThumbMultiView1.SetThumbSize(Me.l_ViewThumbSize, Me.l_ViewThumbSize, True)
        End Set
    End Property

    Public Property TreeViewSplitterDistance() As Integer
        Get
            Return Me.SplitContainer1.SplitterDistance

        End Get
        Set(ByVal value As Integer)
            Me.SplitContainer1.SplitterDistance = value

        End Set
    End Property


    Public Property PropertiesAreaSplitterDistance() As Integer
        Get
            Return Me.SplitContainer2.SplitterDistance

        End Get
        Set(ByVal value As Integer)
            Me.SplitContainer2.SplitterDistance = value

        End Set
    End Property


#End Region


    ''' <summary>
    ''' Opening and closing any slider popup brackets the change with the same start and end events
    ''' that canvas drags raise.
    ''' </summary>
    Private Sub CtlNumCombSlider_PopupOpened() Handles CtlAngle.PopupOpened, CtlZoomX.PopupOpened, CtlZoomY.PopupOpened, Ctlintensity.PopupOpened, CtlDepth.PopupOpened, CtlZoom.PopupOpened
        RaiseEvent UserInteractTexturePatternStarted()
    End Sub

    Private Sub CtlNumCombSlider_PopupClosed() Handles CtlDepth.PopupClosed, CtlZoom.PopupClosed, CtlZoomX.PopupClosed, CtlZoomY.PopupClosed, Ctlintensity.PopupClosed, CtlAngle.PopupClosed
        RaiseEvent UserInteractTexturePatternEnded()
    End Sub

    ''' <summary>
    ''' Each popup handler writes its value into the fill style, re-renders, and restarts the
    ''' preview timer.
    ''' </summary>
    Private Sub CtlZoom_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlZoom.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScale = l_NewValue
        Me.RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True

    End Sub

    Private Sub CtlZoomX_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlZoomX.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleX = l_NewValue
        Me.RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    Private Sub CtlZoomY_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlZoomY.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleY = l_NewValue
        Me.RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    Private Sub CtlAngle_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlAngle.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentAngle = l_NewValue
        Me.RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    Private Sub Ctlintensity_PopupNewValueSelected(ByVal l_NewValue As Single) Handles Ctlintensity.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lIntensity = l_NewValue
        Me.RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    Private Sub CtlDepth_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlDepth.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lDepth = l_NewValue
        Me.RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    ''' <summary>
    ''' The trackbar value is negated on storage, the reverse of the flip in InitControlsValues.
    ''' </summary>
    Private Sub TrackBar_OffX_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackBar_OffX.Scroll
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_X = -Me.TrackBar_OffX.Value
        Me.RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    Private Sub TrackBar_OffY_Scroll(sender As System.Object, e As System.EventArgs) Handles TrackBar_OffY.Scroll
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_Y = Me.TrackBar_OffY.Value
        Me.RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    ''' <summary>
    ''' A checked box stores True. InitControlsValues reads any nonzero value back as checked.
    ''' </summary>
    Private Sub ChkInvert_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkInvert.CheckedChanged
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lNegative = Me.ChkInvert.Checked
        Me.RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    Private Sub ChkFlipH_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles ChkFlipH.CheckedChanged
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lFilpH = Me.ChkFlipH.Checked
        Me.RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True

    End Sub

    Private Sub ChkFlipV_CheckedChanged(sender As Object, e As System.EventArgs) Handles ChkFlipV.CheckedChanged
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern.lFlipV = Me.ChkFlipV.Checked
        Me.RefreshPreview(True)
        TimerStablePreivewSelected.Enabled = False
        TimerStablePreivewSelected.Enabled = True
    End Sub

    ''' <summary>
    ''' Only forwards the click. Choosing the new path is left to whoever handles SelectPathClicked.
    ''' </summary>
    Private Sub SolmeBexPathSelect1_SelectPathBtnClicked() Handles SolmeBexPathSelect1.SelectPathBtnClicked
        RaiseEvent SelectPathClicked()
    End Sub
End Class
