' Provides the starter-mode editing screen, which wraps the shared CurImage editor with a left
' toolbar, a top toolbar, a page view of function stacks and a help label. The constructor sizes
' the toolbar items, builds the clone and refiner brushes and disables most buttons so that only
' the exempted ones work at start. Each top-toolbar tool handler clears the left toolbar, sets the
' functions group to None and un-toggles the top tools, which resets the tool to pointer, and only
' then selects its own tool. The tool is stored through CurrentMainWorkingTool, which passes it on
' to CurImage when one exists and refreshes the help text. Expanding or selecting a page only arms
' TimerSetFuncStack, and its tick rebuilds the selected page's function stack from the preview
' buffer.
#Region "Imports"

Imports Telerik.WinControls
Imports Telerik.WinControls.UI
#End Region

Partial Public Class CtlPPPPStarterInterface
    Inherits UserControl

#Region "Declarations"

    'Saving Options
    Dim LastOpenImageDialogPath As String = ""   'Use a var so that we now the last folder directory needed
    Dim LastSaveImageDialogPath As String = ""   'Use a var so that we now the last folder directory needed
    ''' <summary>
    ''' Backing field for CurrentMainWorkingTool, starting at zoom; assign through the property so
    ''' that CurImage and the help label stay in step with it.
    ''' </summary>
    Dim l_CurrentMainWorkingTool As CtlPPPImager.EditingToolType = CtlPPPImager.EditingToolType.ToolZoom
    Public LimitSavedFileSize As Boolean = False
    Public SavedFileSizeWiHeLimitation As Integer = 1000

    'Buffers-imports!

    Public DynamicTabsIconPath As String = AppDataRoot & "\PhotoPosPhotographer\" & "InterfaceDynamicIcons\"

    ''' <summary>
    ''' Starts at None, and every top-toolbar handler that changes tools puts the group back to None
    ''' through the CurrentMainWorkingFunctionsGroup property.
    ''' </summary>
    Private l_CurrentMainWorkingFunctionsGroup As WorkingFunctionsGroup = WorkingFunctionsGroup.None


#End Region

#Region "Functions"


    'Initialize Top Banner With All 3 Groups
    Public Sub New()
        ' Styles both toolbars, prepares the two brush buffers and leaves the UI in its no-image
        ' state; the designer controls must exist before the loops below touch them.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


        For Each itm As RadCommandBarBaseItem In Me.CommandBarStripLeft.Items
            ' Separators are left as designed; every other left-strip item becomes a fixed 170 by
            ' 50 button.
            If TypeOf itm Is CommandBarSeparator Then
            Else
                'Set tool size and specs
                itm.AutoSize = False
                itm.Size = New Size(170, 50)
                ' The five leading spaces push the label away from the left-aligned icon; they are
                ' added once per construction, so repeating this step would widen the gap.
                itm.Text = "     " & itm.Text
                itm.ImageAlignment = ContentAlignment.MiddleLeft
                itm.TextAlignment = ContentAlignment.MiddleLeft


            End If
        Next

        ''Set PV background colour
        Dim bsElement As RadPageViewBackstageElement = TryCast(Me.RadPageView1.ViewElement, RadPageViewBackstageElement)
        ' TryCast gives Nothing when the page view is not in backstage mode, and then the
        ' background colour is left unchanged.
        If bsElement IsNot Nothing Then
            bsElement.ItemContainer.ItemLayout.BackColor = SystemColors.ControlDarkDark
        End If

        'Top Bar Iterate check
        For Each itm As RadCommandBarBaseItem In Me.CommandBarStripTop.Items
            If TypeOf itm Is CommandBarSeparator Then
            Else
                ' Only the switch-to-PRO button gets a wide 180 by 50 size; every other top item
                ' becomes a 50 by 50 square whose text is copied to its tooltip.
                If itm.Name = "TSBtnSwitchToPROInterface" Then

                    ''Set tool size and specs
                    itm.AutoSize = False
                    itm.Size = New Size(180, 50)
                Else

                    ''Set tool size and specs
                    itm.AutoSize = False
                    itm.Size = New Size(50, 50)
                    itm.ToolTipText = itm.Text
                End If


            End If
        Next


        ' The page view starts with no pages, so SetRadPageView_PagesLength has nothing to size
        ' until pages are present.
        RadPageView1.Pages.Clear()

        ' Create a new instance of the ClsPaintBrush class.
        IdlBfr_VOBJCloneBrush = New ClsPaintBrush

        ' The clone brush is a 30 by 30 vector shape; it is tagged and rendered into its inner
        ' buffers here so that it is ready before any clone stroke uses it.
        IdlBfr_VOBJCloneBrush.CreateVShape(30, 30, 1, 100, 10, 100, 100, 1, 2, 0, 3, Nothing, Nothing, 0, System.Drawing.Drawing2D.DashStyle.Solid, System.Drawing.Drawing2D.DashCap.Flat)
        IdlBfr_VOBJCloneBrush.Tag1 = "VectorialShapeBrush"
        IdlBfr_VOBJCloneBrush.RenderObjectToInnerBuffers(0, True, Nothing, False, False)

        ' The refiner brush starts as a 50 by 50 shape with the same arguments as the clone brush
        ' except 0 instead of 10 in the fifth position; the anti red eye button reshapes it later.
        IdlBfr_VOBJRefinerBrush = New ClsPaintBrush

        IdlBfr_VOBJRefinerBrush.CreateVShape(50, 50, 1, 100, 0, 100, 100, 1, 2, 0, 3, Nothing, Nothing, 0, System.Drawing.Drawing2D.DashStyle.Solid, System.Drawing.Drawing2D.DashCap.Flat)
        IdlBfr_VOBJRefinerBrush.Tag1 = "VectorialShapeBrush"
        IdlBfr_VOBJRefinerBrush.RenderObjectToInnerBuffers(0, True, Nothing, False, False)

        ''Disable buttonset
        Me.TopToolbarEnableDisable(False)

        ' With the top toolbar disabled apart from its exempted buttons and the whole left strip
        ' off, the user can at first only open, donate, subscribe or switch interface.
        Me.CommandBarStripLeft.Enabled = False

        ' When CurImage is Nothing this shows the open-file prompt instead of tool help.
        SetToolHelpText()
        Me.RadLabelElement2.Text = ""
        Me.RadLabelElement3.Text = ""


    End Sub
    ''' <summary>
    ''' Puts the help text for the current tool in RadLabelElement1, or the open-file prompt when
    ''' there is no image, in which case the method leaves early.
    ''' </summary>
    Private Sub SetToolHelpText()

        If CurImage Is Nothing Then
            Me.RadLabelElement1.Text = Msg_OpenFileToStart
            Exit Sub
        End If


        ' Pointer help is the default, and Case Else keeps it, so any tool not listed below shows
        ' the pointer message.
        Me.RadLabelElement1.Text = Msg_ToolPointer

        Select Case Me.l_CurrentMainWorkingTool
            Case CtlPPPImager.EditingToolType.ToolPointer
                Me.RadLabelElement1.Text = Msg_ToolPointer
            Case CtlPPPImager.EditingToolType.ToolZoom
                Me.RadLabelElement1.Text = Msg_ToolZoom

            Case CtlPPPImager.EditingToolType.ToolMoveRotateResize
                Me.RadLabelElement1.Text = Msg_ToolTransform
            Case CtlPPPImager.EditingToolType.ToolCrop
                Me.RadLabelElement1.Text = Msg_CropTool
            Case CtlPPPImager.EditingToolType.ToolLevelerCrop
                Me.RadLabelElement1.Text = Msg_LevelrTool

            ' All four area-selection variants share one message, and the two wand variants below
            ' share another.
            Case CtlPPPImager.EditingToolType.ToolStandardAreaSelection, CtlPPPImager.EditingToolType.ToolPolygonAreaSelection, CtlPPPImager.EditingToolType.ToolFreeAreaSelection, CtlPPPImager.EditingToolType.ToolBrushAreaSelection
                Me.RadLabelElement1.Text = Msg_ToolAreaSelect
            Case CtlPPPImager.EditingToolType.ToolMagicWandAreaSelection, CtlPPPImager.EditingToolType.ToolSuperWandAreaSelection
                Me.RadLabelElement1.Text = Msg_ToolMagicWandAreaSelect

            Case CtlPPPImager.EditingToolType.RegularText
                Me.RadLabelElement1.Text = Msg_ToolText
            Case CtlPPPImager.EditingToolType.TextOverPath
                Me.RadLabelElement1.Text = Msg_ToolTextOverPath

            Case CtlPPPImager.EditingToolType.ToolShape, CtlPPPImager.EditingToolType.ToolCustomShape
                Me.RadLabelElement1.Text = Msg_ToolShapes
            Case CtlPPPImager.EditingToolType.ToolLine, CtlPPPImager.EditingToolType.ToolContLines
                Me.RadLabelElement1.Text = Msg_ToolLines
            Case CtlPPPImager.EditingToolType.ToolCurve
                Me.RadLabelElement1.Text = Msg_ToolCurves

            Case CtlPPPImager.EditingToolType.ToolFloodFill, CtlPPPImager.EditingToolType.ToolMagicFill
                Me.RadLabelElement1.Text = Msg_ToolFloodFill
            Case CtlPPPImager.EditingToolType.ToolColorSampler
                Me.RadLabelElement1.Text = Msg_ToolColorSampler

            Case CtlPPPImager.EditingToolType.ToolGeoPaintBrush
                Me.RadLabelElement1.Text = Msg_ToolPaintBrush
            Case CtlPPPImager.EditingToolType.ToolMagicEraser, CtlPPPImager.EditingToolType.ToolGeoEraser
                Me.RadLabelElement1.Text = Msg_ToolEraser
            ' Clone and plain recovery brushes share the clone message, while the magic and facial
            ' recovery brushes get the recovery message.
            Case CtlPPPImager.EditingToolType.ToolCloneBrush, CtlPPPImager.EditingToolType.ToolRecoveryBrush
                Me.RadLabelElement1.Text = Msg_ToolCloneBrush
            Case CtlPPPImager.EditingToolType.ToolMagicRecoveryBrush, CtlPPPImager.EditingToolType.ToolFacialRecoveryBrush
                Me.RadLabelElement1.Text = Msg_ToolRecovery
            Case CtlPPPImager.EditingToolType.ToolRefinerBrush
                Me.RadLabelElement1.Text = Msg_ToolRetouch
            Case Else : Exit Select
        End Select

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Setting this is the single path for changing tools; the value is always stored and the label
    ''' always refreshed, even without an image.
    ''' </summary>
    Public Property CurrentMainWorkingTool() As CtlPPPImager.EditingToolType
        Get
            Return Me.l_CurrentMainWorkingTool
        End Get
        Set(value As CtlPPPImager.EditingToolType)
            Me.l_CurrentMainWorkingTool = value

            ' With no image open, the tool is only remembered here and is not passed on to any
            ' editor.
            If CurImage IsNot Nothing Then
                CurImage.ActiveEditingTool = Me.l_CurrentMainWorkingTool
            End If
            SetToolHelpText()
        End Set
    End Property

#Region "Visibility"
    ''' <summary>
    ''' Passes straight through to the donate button's Visibility, so the host can hide it without
    ''' reaching into the toolbar.
    ''' </summary>
    Public Property TSBtnDonate_Visibility As ElementVisibility
        Get
            Return Me.TSBtnDonate.Visibility
        End Get
        Set(value As ElementVisibility)
            Me.TSBtnDonate.Visibility = value
        End Set
    End Property
    ''' <summary>
    ''' Same pass-through for the premium subscription button's Visibility.
    ''' </summary>
    Public Property TSBtnPremiumSubscription_Visibility As ElementVisibility
        Get
            Return Me.TSBtnPremiumSubscription.Visibility
        End Get
        Set(value As ElementVisibility)
            Me.TSBtnPremiumSubscription.Visibility = value
        End Set
    End Property
#End Region

#End Region

#Region "Event Handles"

    ''' <summary>
    ''' Only file drops are accepted; for other data the effect stays unset and the drop is refused.
    ''' </summary>
    Private Sub CtlPPPPStarterInterface_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter

        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            e.Effect = DragDropEffects.All
        End If

    End Sub

    ''' <summary>
    ''' Only the first dropped file is opened; any further files in the drop are ignored.
    ''' </summary>
    Private Sub CtlPPPPStarterInterface_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) = True Then
            Dim MyFiles() As String

            ' Get the dropped file names
            MyFiles = e.Data.GetData(DataFormats.FileDrop)

            ' Open the first dropped file
            OpenSingleImage(MyFiles(0))
        End If

    End Sub

    ''' <summary>
    ''' Keeps the accept and cancel buttons placed correctly whenever the control changes size.
    ''' </summary>
    Private Sub CtlPPPPStarterInterface_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        SetAcceptCancelButtonsLocation()
    End Sub


    Private Sub RadPageView1_Resize(sender As Object, e As EventArgs) Handles RadPageView1.Resize
        SetRadPageView_PagesLength()
    End Sub

    ''' <summary>
    ''' In explorer-bar mode, gives each page the height left after reserving 105 pixels per page;
    ''' for example a height of 600 with 3 pages gives 600 − 315 = 285 for every page.
    ''' </summary>
    Private Sub SetRadPageView_PagesLength()
        Dim presentation As RadPageViewExplorerBarElement = TryCast(RadPageView1.ViewElement, RadPageViewExplorerBarElement)

        ' In any other view mode TryCast gives Nothing and page lengths are left alone.
        If presentation IsNot Nothing Then
            presentation.ContentSizeMode = ExplorerBarContentSizeMode.FixedLength
            Dim expandedPageSize As Integer = Me.RadPageView1.Height - (105 * Me.RadPageView1.Pages.Count)

            For Each page As RadPageViewPage In Me.RadPageView1.Pages
                page.PageLength = expandedPageSize
            Next page
        End If
    End Sub
    ''' <summary>
    ''' In explorer-bar mode expanding a page is the trigger, while in other modes the selection
    ''' change below is; either way only the timer is armed, so the rebuild runs after the event has
    ''' finished.
    ''' </summary>
    Private Sub RadPageView1_PageExpanded(sender As Object, e As RadPageViewEventArgs) Handles RadPageView1.PageExpanded
        If Me.RadPageView1.ViewMode = PageViewMode.ExplorerBar Then
            Me.TimerSetFuncStack.Enabled = True
        End If
    End Sub
    Private Sub RadPageView1_SelectedPageChanged(sender As Object, e As EventArgs) Handles RadPageView1.SelectedPageChanged
        If Me.RadPageView1.ViewMode <> PageViewMode.ExplorerBar Then
            Me.TimerSetFuncStack.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Disables itself first, so each arming causes exactly one rebuild.
    ''' </summary>
    Private Sub TimerSetFuncStack_Tick(sender As Object, e As EventArgs) Handles TimerSetFuncStack.Tick

        Me.TimerSetFuncStack.Enabled = False

        ' The preview buffer is refreshed before the check, because InitStack below is fed
        ' l_PrevBfrImg.
        Me.RefreshPrevImgBfr()

        ' Nothing is rebuilt unless a page is selected, an image is open and the preview buffer
        ' exists.
        If Me.RadPageView1.SelectedPage IsNot Nothing And CurImage IsNot Nothing And l_PrevBfrImg IsNot Nothing Then

            ' CurImage is disabled while the stack is rebuilt from its preview.
            CurImage.Enabled = False

            ' Every page must hold a control named CtlFuncStack of type CtlStarterFunctionsStack,
            ' or the cast fails; hiding it and forcing a repaint before InitStack keeps the old
            ' stack from showing during the rebuild.
            CType(Me.RadPageView1.SelectedPage.Controls("CtlFuncStack"), CtlStarterFunctionsStack).Visible = False
            Me.Refresh()

            ' The page's Tag selects what the stack is built for, and the preview image is what
            ' its functions work from.
            CType(Me.RadPageView1.SelectedPage.Controls("CtlFuncStack"), CtlStarterFunctionsStack).InitStack(Me.RadPageView1.SelectedPage.Tag, l_PrevBfrImg)

        End If
    End Sub


    ''' <summary>
    ''' Enables or disables every top item except the four exempted buttons, which stay usable
    ''' whether or not an image is open.
    ''' </summary>
    Private Sub TopToolbarEnableDisable(ByVal l_Enabled As Boolean)
        For Each buttonitm As RadCommandBarBaseItem In Me.CommandBarStripTop.Items
            If buttonitm.Name <> "TSBtnOpen" And buttonitm.Name <> "TSBtnDonate" And buttonitm.Name <> "TSBtnPremiumSubscription" And buttonitm.Name <> "TSBtnSwitchToPROInterface" Then
                buttonitm.Enabled = l_Enabled
            End If
        Next


    End Sub

    ''' <summary>
    ''' Going through CurrentMainWorkingTool resets the editor and help text to the pointer, then
    ''' all ten tool buttons on the top strip are untoggled.
    ''' </summary>
    Private Sub TopToolbar_UncheckAllTools()

        Me.CurrentMainWorkingTool = CtlPPPImager.EditingToolType.ToolPointer
        Me.TSBtnZoom.ToggleState = Enumerations.ToggleState.Off
        Me.TSBtnCrop.ToggleState = Enumerations.ToggleState.Off
        Me.TSBtnLeveler.ToggleState = Enumerations.ToggleState.Off
        Me.TSBtnCloneBrush.ToggleState = Enumerations.ToggleState.Off
        Me.TSBtnAntiRedEyeBrush.ToggleState = Enumerations.ToggleState.Off
        Me.TSBtnRectSelection.ToggleState = Enumerations.ToggleState.Off
        Me.TSbtnCircSel.ToggleState = Enumerations.ToggleState.Off
        Me.TSBtnMagicWand.ToggleState = Enumerations.ToggleState.Off
        Me.TSBtnMagicSelBrush.ToggleState = Enumerations.ToggleState.Off
        Me.TSBtnMagneticSelection.ToggleState = Enumerations.ToggleState.Off

    End Sub


    ''' <summary>
    ''' Shows the preview open dialog starting at the last folder used, then opens one file.
    ''' </summary>
    Private Sub TSBtnOpen_Click(sender As Object, e As EventArgs) Handles TSBtnOpen.Click
        Dim l_FileOpenWP As New ClsShellRelateds
        Dim p_FileSelected() As String = l_FileOpenWP.FileOpenWithPreview(Me.LastOpenImageDialogPath, False, FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, 10, MdlMain.GlblSavePropertiesKey1)
        ' A full garbage collection is forced right after the dialog returns.
        GC.Collect()
        Dim l_selecteditm As String
        If p_FileSelected IsNot Nothing Then

            ' The loop keeps the last non-empty entry, so with several selections only that file
            ' is opened.
            For i = 0 To UBound(p_FileSelected)
                If p_FileSelected(i) <> "" Then
                    l_selecteditm = p_FileSelected(i)
                End If
            Next i

            Try
                ' The remembered folder comes from the first entry; if GetParentPath throws, the
                ' previous folder is kept.
                Me.LastOpenImageDialogPath = Microsoft.VisualBasic.FileIO.FileSystem.GetParentPath(p_FileSelected(0))
            Catch ex As Exception

            End Try

            OpenSingleImage(l_selecteditm)

        End If

    End Sub


    ''' <summary>
    ''' Tools and function group are reset before saving, so no tool stays active while the image is
    ''' written.
    ''' </summary>
    Private Sub TsBtnSave_Click(sender As Object, e As EventArgs) Handles TsBtnSave.Click

        ''Set all stick/combination tools to 0/off
        Me.LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None

        Me.SaveImage()

    End Sub

    Private Sub TSBtnSaveAs_Click(sender As Object, e As EventArgs) Handles TSBtnSaveAs.Click
        ''Set all stick/combination tools to 0/off
        Me.LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None

        Me.SaveImageAs()
    End Sub

    ''' <summary>
    ''' Does nothing without an image; otherwise prints the flattened view of the whole image.
    ''' </summary>
    Private Sub TSBtnPrint_Click(sender As Object, e As EventArgs) Handles TSBtnPrint.Click
        If CurImage Is Nothing Then
        Else
            ''Set all stick/combination tools to 0/off
            Me.LeftToolbar_UncheckAllTools()
            Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None

            PrintImage(Me.CurImage.GetEntireImageFlatView, 0)
        End If

    End Sub


    ''' <summary>
    ''' All three theme items raise ButtonClicked with the clicked item's name, which is read
    ''' late-bound from sender.
    ''' </summary>
    Private Sub TSMenuTheme_Click(sender As Object, e As EventArgs) Handles TSMenuThemeClassic.Click, TSBtnThemeHighContrast.Click, TSBtnThemeSilver.Click
        RaiseEvent ButtonClicked(sender.name)

    End Sub
    ''' <summary>
    ''' Undo and redo below reset tools and group first and are skipped when no image is open.
    ''' </summary>
    Private Sub TSBtnUndo_Click(sender As Object, e As EventArgs) Handles TSBtnUndo.Click


        If CurImage Is Nothing Then
        Else

            ''Set all stick/combination tools to 0/off
            Me.LeftToolbar_UncheckAllTools()
            Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None

            Me.CurImage.HistoryUndo(True)
        End If


    End Sub

    Private Sub TSBtnRedo_Click(sender As Object, e As EventArgs) Handles TSBtnRedo.Click


        If CurImage Is Nothing Then
        Else
            ''Set all stick/combination tools to 0/off
            Me.LeftToolbar_UncheckAllTools()
            Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None

            Me.CurImage.HistoryRedo(True)
        End If


    End Sub

    ''' <summary>
    ''' Tools are reset even with no image open; a positive 90 turns anticlockwise, and the
    ''' clockwise handler passes −90.
    ''' </summary>
    Private Sub TSBtnRotateAgainstClockwise_Click(sender As Object, e As EventArgs) Handles TSBtnRotateAgainstClockwise.Click
        Me.LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        Me.TopToolbar_UncheckAllTools()

        If CurImage Is Nothing Then
        Else
            CurImage.RotateByAngle(90, ExecuteActionMode.DefAutoExecute, True)
        End If

    End Sub

    Private Sub TSBtnRotateClockwise_Click(sender As Object, e As EventArgs) Handles TSBtnRotateClockwise.Click
        Me.LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        Me.TopToolbar_UncheckAllTools()
        If CurImage Is Nothing Then
        Else
            CurImage.RotateByAngle(-90, ExecuteActionMode.DefAutoExecute, True)
        End If

    End Sub

    ''' <summary>
    ''' Both flip handlers follow the rotate pattern, resetting tools first and acting only when an
    ''' image exists.
    ''' </summary>
    Private Sub TSBtnFlipH_Click(sender As Object, e As EventArgs) Handles TSBtnFlipH.Click
        Me.LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        Me.TopToolbar_UncheckAllTools()
        If CurImage Is Nothing Then
        Else
            CurImage.FlipObject(FlipMode.FilpH, ExecuteActionMode.DefAutoExecute, True)
        End If

    End Sub

    Private Sub TSBtnFilpV_Click(sender As Object, e As EventArgs) Handles TSBtnFilpV.Click
        Me.LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        Me.TopToolbar_UncheckAllTools()

        If CurImage Is Nothing Then
        Else
            CurImage.FlipObject(FlipMode.FlipV, ExecuteActionMode.DefAutoExecute, True)
        End If

    End Sub

    ''' <summary>
    ''' Unlike the other image actions, resize leaves the current tool and function group as they
    ''' are.
    ''' </summary>
    Private Sub TSBtnResize_Click(sender As Object, e As EventArgs) Handles TSBtnResize.Click

        If CurImage Is Nothing Then
        Else
            CurImage.Resize_ViaUserInterface(Nothing)
        End If

    End Sub

    ''' <summary>
    ''' TopToolbar_UncheckAllTools sets the tool to pointer, so the chosen tool must be assigned
    ''' after it, as every tool handler here does.
    ''' </summary>
    Private Sub TSBtnZoom_Click(sender As Object, e As EventArgs) Handles TSBtnZoom.Click
        Me.LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        Me.TopToolbar_UncheckAllTools()

        Me.CurrentMainWorkingTool = CtlPPPImager.EditingToolType.ToolZoom


    End Sub

    Private Sub TSBtnCrop_Click(sender As Object, e As EventArgs) Handles TSBtnCrop.Click
        Me.LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        Me.TopToolbar_UncheckAllTools()
        Me.CurrentMainWorkingTool = CtlPPPImager.EditingToolType.ToolCrop


    End Sub

    Private Sub TSBtnLeveler_Click(sender As Object, e As EventArgs) Handles TSBtnLeveler.Click

        Me.LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        Me.TopToolbar_UncheckAllTools()

        Me.CurrentMainWorkingTool = CtlPPPImager.EditingToolType.ToolLevelerCrop


    End Sub

    Private Sub TSBtnCloneBrush_Click(sender As Object, e As EventArgs) Handles TSBtnCloneBrush.Click
        Me.LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        Me.TopToolbar_UncheckAllTools()

        Me.CurrentMainWorkingTool = CtlPPPImager.EditingToolType.ToolCloneBrush

    End Sub

    ''' <summary>
    ''' Reuses the refiner brush as a small 5 by 5 shape with the red-eye effect and renders it
    ''' again, so later refiner strokes use this shape and effect.
    ''' </summary>
    Private Sub TSBtnAntiRedEyeBrush_Click(sender As Object, e As EventArgs) Handles TSBtnAntiRedEyeBrush.Click
        Me.LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        Me.TopToolbar_UncheckAllTools()

        Me.CurrentMainWorkingTool = CtlPPPImager.EditingToolType.ToolRefinerBrush

        IdlBfr_VOBJRefinerBrush.CreateVShape(5, 5, 1, 100, 15, 60, 100, 1, 2, 0, 3, Nothing, Nothing, 0, System.Drawing.Drawing2D.DashStyle.Solid, System.Drawing.Drawing2D.DashCap.Flat)
        IdlBfr_VOBJRefinerBrush.BrushRefinerEffect = PaintBrushRefineEffect.RefineEffect_RedEyeReduce
        IdlBfr_VOBJRefinerBrush.Tag1 = "VectorialShapeBrush"
        IdlBfr_VOBJRefinerBrush.RenderObjectToInnerBuffers(0, True, Nothing, False, False)

    End Sub

    ''' <summary>
    ''' The tool is set even without an image, but the shape preset is written only when CurImage
    ''' exists: shape 0 with anti-alias 0 here, and shape 2 with anti-alias 1 for the circle button.
    ''' </summary>
    Private Sub TSBtnRectSelection_Click(sender As Object, e As EventArgs) Handles TSBtnRectSelection.Click

        'Uncheck all possible combinations tools
        Me.LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        Me.TopToolbar_UncheckAllTools()


        Me.CurrentMainWorkingTool = CtlPPPImager.EditingToolType.ToolStandardAreaSelection
        If CurImage Is Nothing Then
        Else
            CurImage.Tool_StandardSelection_Propetries.SelectionShapeID = 0
            CurImage.Tool_StandardSelection_Propetries.SelectionAntiAlias = 0
        End If

    End Sub

    Private Sub TSbtnCircSel_Click(sender As Object, e As EventArgs) Handles TSbtnCircSel.Click
        Me.LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        Me.TopToolbar_UncheckAllTools()

        Me.CurrentMainWorkingTool = CtlPPPImager.EditingToolType.ToolStandardAreaSelection

        If CurImage Is Nothing Then
        Else
            CurImage.Tool_StandardSelection_Propetries.SelectionShapeID = 2
            CurImage.Tool_StandardSelection_Propetries.SelectionAntiAlias = 1
        End If

    End Sub

    ''' <summary>
    ''' Loads a fixed wand preset on each click: brightness matching at tolerance 30, a fresh normal
    ''' selection on the active or selected layers, with anti-alias, feathering and hole closing all
    ''' 0.
    ''' </summary>
    Private Sub TSBtnMagicWand_Click(sender As Object, e As EventArgs) Handles TSBtnMagicWand.Click
        Me.LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        Me.TopToolbar_UncheckAllTools()
        Me.CurrentMainWorkingTool = CtlPPPImager.EditingToolType.ToolMagicWandAreaSelection

        If CurImage Is Nothing Then
        Else
            CurImage.Tool_MagicWandSelection_Propetries.WandMatchMode = CtlPPPImager.MagiWandMatchMode.Mode_MatchBrightness
            CurImage.Tool_MagicWandSelection_Propetries.WandTolerance = 30
            CurImage.Tool_MagicWandSelection_Propetries.WandCloseHolesTreshHold = 0
            CurImage.Tool_MagicWandSelection_Propetries.WandSelectAreaBy = CtlPPPImager.MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers
            CurImage.Tool_MagicWandSelection_Propetries.WandSelectMethod = CtlPPPImager.MagicWandSelectAreaMethod.SelectArea_MethodNormal
            CurImage.Tool_MagicWandSelection_Propetries.WandAntiAlias = 0
            CurImage.Tool_MagicWandSelection_Propetries.WandFeatherLevel = 0
            CurImage.Tool_MagicWandSelection_Propetries.WandSharpFeather = 0
            CurImage.Tool_MagicWandSelection_Propetries.WandSelectionMode = CtlPPPImager.SelectAreaMode.StartNewSelection
            CurImage.Tool_MagicWandSelection_Propetries.WandSelectContourOnly = False

        End If
    End Sub

#End Region


End Class
