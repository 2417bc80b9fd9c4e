' A user control for browsing a folder tree of gradient colour-set files as thumbnails, loading
' one into an embedded gradient editor, editing its control points and saving it. Choosing a
' folder in the tree reloads the thumbnail view, and choosing a thumbnail runs
' LoadGrdColorSetFromThumFile. That function first offers to save unsaved edits, then hands the
' file to the editor and raises GradientColorSetChanged for the host. When the editor selects a
' point, its values are copied into the position, opacity and colour controls, and edits in those
' controls are written back to the editor's active point. The save paths share two editor values:
' its current file name and its edited flag.
Option Explicit On
Imports System.Windows.Forms

Public Class CtlColorSetsBrowseEdit
    ''' <summary>
    ''' Set True for as long as a save prompt, save dialog or open dialog is on screen, and back to
    ''' False when it closes; TempCancelAutoDropDownHide exposes it.
    ''' </summary>
    Private l_TempCancelAutoDropDownHide As Boolean = False
    ''' <summary>
    ''' Starts at Thumb_Small40, and the ViewThumbSize setter acts only on a change. So assigning
    ''' Thumb_Small40 before any other size has been chosen leaves the toolbar buttons and the view
    ''' as the designer set them.
    ''' </summary>
    Private l_ViewThumbSize As FixedThumbSize = FixedThumbSize.Thumb_Small40
    Private l_ViewTree As Boolean
    Private l_InterfaceMode As StyleBrowser_InterfaceType

    Event SelectedPathChanged(ByVal NewPath As String)
    ''' <summary>
    ''' The same key is passed to both the open dialog and the save-as dialog. It is prefixed with
    ''' the application's product name.
    ''' </summary>
    Public GlblGradientColorSetSavePropertiesKey1 As String = Application.ProductName & "_GradientColorSetSaveKey1"

    ''' <summary>
    ''' Raised with the editor's current gradient after a set is loaded, created or opened, and
    ''' after each point or misc edit reported by the editor or the point controls.
    ''' </summary>
    Event GradientColorSetChanged(ByRef l_NewGrad As Cls2010Gradient)
    ''' <summary>
    ''' Raised only when a thumbnail is double-clicked and the load actually went ahead, that is,
    ''' the save prompt was not cancelled.
    ''' </summary>
    Event GradientColorSetChanged_DoubleClick(ByRef l_NewGrad As Cls2010Gradient)

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.ImageOnly
        ' Goes through the property setters, so the toolbar display styles, the tree panel and the
        ' tree button are synced with these starting values.
        Me.InterfaceMode = StyleBrowser_InterfaceType.StandardLook
        Me.ViewTree = True

    End Sub

    ''' <summary>
    ''' Any statement that throws is skipped by Resume Next, and the next one runs. A bad folder
    ''' therefore never raises an error to the caller. An empty browse folder does nothing at all.
    ''' </summary>
    Private Sub BrowseColorSetsDir(ByVal l_BrowseDir As String, Optional ByVal l_RootFolder As String = "")
        On Error GoTo l0
        If l_BrowseDir = "" Then Exit Sub
        ' The root only changes when a root is given. If that root folder is missing, the browse
        ' folder becomes the root. If both are missing, the tree keeps its old root.
        If l_RootFolder <> "" Then
            If FileIO.FileSystem.DirectoryExists(l_RootFolder) Then
                Me.ShellTreeView1.RootFolder = l_RootFolder
            ElseIf FileIO.FileSystem.DirectoryExists(l_BrowseDir) Then
                Me.ShellTreeView1.RootFolder = l_BrowseDir
            End If
        End If
        ' The path selector always shows the tree's resulting root. For example, with root "Sets"
        ' present and browse folder "Sets\Blue", the selector shows "Sets" and the tree selects
        ' "Sets\Blue".
        Me.SolmeBexPathSelect1.Path = Me.ShellTreeView1.RootFolder
        Me.ShellTreeView1.SelectedFolder = l_BrowseDir
        Exit Sub
l0:
        Resume Next
    End Sub

    ''' <summary>
    ''' Public entry point for the host. The gradient is ByRef, so a Nothing argument is replaced by
    ''' a new gradient that the caller also receives. No save prompt is shown and no change event is
    ''' raised. The empty file name makes the title read plain "Gradient Color Set".
    ''' </summary>
    Public Sub SelectEditColorSet(ByRef l_DefColorSet As Cls2010Gradient, ByVal l_ColorSetBrowseDir As String, Optional ByVal l_RootFolder As String = "")
        If l_DefColorSet Is Nothing Then l_DefColorSet = New Cls2010Gradient
        Me.CtlPPPGradEdit1.EditGradient(l_DefColorSet, "")
        BrowseColorSetsDir(l_ColorSetBrowseDir, l_RootFolder)
        Refresh_GBColorSetGraph_Text()
    End Sub

    Public Property ViewTree() As Boolean
        Get
            Return l_ViewTree
        End Get
        Set(ByVal value As Boolean)
            l_ViewTree = value
            ' Hiding the tree collapses the left split panel, and the toolbar button's checked
            ' state is kept equal to the property.
            Me.SplitContainer1.Panel1Collapsed = Not (l_ViewTree)
            Me.TSBtnShowTree.Checked = l_ViewTree
        End Set
    End Property

    Public Property InterfaceMode() As StyleBrowser_InterfaceType
        Get
            Return l_InterfaceMode
        End Get
        Set(ByVal value As StyleBrowser_InterfaceType)
            l_InterfaceMode = value
            ' All three buttons are reset to image and text first, so that switching back to
            ' StandardLook restores their captions. The drop-down look then strips them to images.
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

    Public Property ViewThumbSize() As FixedThumbSize
        Get
            Return l_ViewThumbSize
        End Get
        Set(ByVal value As FixedThumbSize)
            ' Exactly one size button is left checked for each size handled below, and each button
            ' covers two enum values.
            If l_ViewThumbSize <> value Then
                l_ViewThumbSize = value
                SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.ImageOnly
                Me.TSBtnSmallThumb.Checked = False
                Me.TSBtnMediumThumb.Checked = False
                Me.TSBtnLargeThumb.Checked = False
                Select Case l_ViewThumbSize
                    Case FixedThumbSize.Thumb_Small40, FixedThumbSize.Thumb_Small
                        Me.TSBtnSmallThumb.Checked = True
                    Case FixedThumbSize.Thumb_Small60, FixedThumbSize.Thumb_Medium
                        Me.TSBtnMediumThumb.Checked = True
                    Case FixedThumbSize.Thumb_Small81, FixedThumbSize.Thumb_Large
                        Me.TSBtnLargeThumb.Checked = True
                        ' Only the large sizes use the framed view with captions. Every other size
                        ' falls back to the image-only style set above, and an unlisted size
                        ' leaves all three buttons unchecked.
                        SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
                End Select
                ' The size value is passed as both width and height, so thumbnails are square.
                SolmeBexThumbMultiView1.SetThumbSize(Me.l_ViewThumbSize, Me.l_ViewThumbSize, True)
            End If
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

    Private Sub ShellTreeView1_SelectionChanged() Handles ShellTreeView1.SelectionChanged
        ' The folder is reloaded only when the tree selects a folder other than the one the
        ' thumbnails already show. A running browse is stopped first, and the selection is cleared
        ' so that an old index does not point into the new folder's files.
        If Me.SolmeBexThumbMultiView1.CurrentPath <> Me.ShellTreeView1.SelectedFolder Then
            Me.SolmeBexThumbMultiView1.BreakBrowse()
            SolmeBexThumbMultiView1.SetThumbSize(Me.l_ViewThumbSize, Me.l_ViewThumbSize, True)
            Me.SolmeBexThumbMultiView1.SelectedIndex = -1
            Me.SolmeBexThumbMultiView1.ViewDirThubms(Me.ShellTreeView1.SelectedFolder, SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.GradientsColorSetsOnly, -1, -1)
            RaiseEvent SelectedPathChanged(Me.ShellTreeView1.SelectedFolder)
        End If
    End Sub

    ''' <summary>
    ''' Typing or picking a path in the selector re-roots the tree; BrowseColorSetsDir sets both in
    ''' the other direction.
    ''' </summary>
    Private Sub SolmeBexPathSelect1_PathChanged(ByVal NewPath As String) Handles SolmeBexPathSelect1.PathChanged
        Me.ShellTreeView1.RootFolder = NewPath
    End Sub

    Private Sub TSBtnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnRefresh.Click
        ' Unlike the tree handler, this reloads even when the folder has not changed.
        Me.SolmeBexThumbMultiView1.ViewDirThubms(Me.ShellTreeView1.SelectedFolder, SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.GradientsColorSetsOnly, -1, -1)
    End Sub

    Private Sub TSBtnSmallThumb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnSmallThumb.Click
        Me.ViewThumbSize = FixedThumbSize.Thumb_Small40
    End Sub

    Private Sub TSBtnMediumThumb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnMediumThumb.Click
        Me.ViewThumbSize = FixedThumbSize.Thumb_Small60
    End Sub

    Private Sub TSBtnLargeThumb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnLargeThumb.Click
        Me.ViewThumbSize = FixedThumbSize.Thumb_Small81
    End Sub

    Private Sub TSBtnShowTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnShowTree.Click
        ' The button's checked state is read before the setter rewrites it, so each click flips
        ' the tree's visibility.
        Me.ViewTree = Not (Me.TSBtnShowTree.Checked)
    End Sub

    Private Sub SolmeBexThumbMultiView1_SelectedIndexChanged(ByVal NewSelectedIndex As Integer) Handles SolmeBexThumbMultiView1.SelectedIndexChanged
        ' The change event is raised only if the load was not cancelled at the save prompt.
        If Me.LoadGrdColorSetFromThumFile Then
            RaiseEvent GradientColorSetChanged(Me.CtlPPPGradEdit1.InEditGradient)
        End If
    End Sub

    Private Sub SolmeBexThumbMultiView1_ThumbDoubleClick() Handles SolmeBexThumbMultiView1.ThumbDoubleClick
        If Me.LoadGrdColorSetFromThumFile Then
            RaiseEvent GradientColorSetChanged_DoubleClick(Me.CtlPPPGradEdit1.InEditGradient)
        End If
    End Sub

    ''' <summary>
    ''' Returns False only when the save prompt ends as Cancel, whether the user chose Cancel or the
    ''' chosen save failed. The local result starts as 0, which is not Cancel, so with no unsaved
    ''' edits there is no prompt and the load proceeds. Answering No also proceeds and discards the
    ''' edits.
    ''' </summary>
    Private Function LoadGrdColorSetFromThumFile() As Boolean
        LoadGrdColorSetFromThumFile = False
        Dim l_MsgBoxResult As MsgBoxResult
        CheckIfCurrentColorSetNeedSave(l_MsgBoxResult)
        If l_MsgBoxResult = MsgBoxResult.Cancel Then
            Exit Function
        End If
        Dim l_NewGradClass As New Cls2010Gradient()
        l_NewGradClass.LoadGradient(Me.SolmeBexThumbMultiView1.SelectedFilePath)
        ' The editor is given the thumbnail's path, so the title shows that file name and a later
        ' Save writes back to it.
        Me.CtlPPPGradEdit1.EditGradient(l_NewGradClass, Me.SolmeBexThumbMultiView1.SelectedFilePath)
        Me.Refresh_GBColorSetGraph_Text()
        LoadGrdColorSetFromThumFile = True
    End Function

    Private Sub CtlPPPGradEdit1_ControlPointSelected(ByVal PointX As Integer, ByVal PointOpacity As Integer, ByVal PointColor As System.Drawing.Color) Handles CtlPPPGradEdit1.ControlPointSelected
        ' These three lines mirror the editor's selected point into the controls; this handler
        ' raises no change event, because only a selection happened.
        Me.CtlPointX.Value = PointX
        Me.SolmeBexPointOpacity.Value = PointOpacity
        CtlPointColor.SelectedColor = PointColor
    End Sub

    Private Sub CtlPPPGradEdit1_ControlPointSelected_DoubleClick(ByVal PointX As Integer, ByVal PointOpacity As Integer, ByVal PointColor As System.Drawing.Color) Handles CtlPPPGradEdit1.ControlPointSelected_DoubleClick
        Me.CtlPointX.Value = PointX
        Me.SolmeBexPointOpacity.Value = PointOpacity
        CtlPointColor.SelectedColor = PointColor
        ' Same as a single click, but it also opens the colour picker's drop-down straight away.
        CtlPointColor.PopupDropdown()
    End Sub

    Private Sub CtlPPPGradEdit1_SelectedPointValuesChanged(ByVal PointX As Integer, ByVal PointOpacity As Integer, ByVal PointColor As System.Drawing.Color) Handles CtlPPPGradEdit1.SelectedPointValuesChanged
        Me.CtlPointX.Value = PointX
        Me.SolmeBexPointOpacity.Value = PointOpacity
        CtlPointColor.SelectedColor = PointColor
        RaiseEvent GradientColorSetChanged(Me.CtlPPPGradEdit1.InEditGradient)
    End Sub

    Private Sub CtlPPPGradEdit1_ColorSetChangedMisc() Handles CtlPPPGradEdit1.ColorSetChangedMisc
        RaiseEvent GradientColorSetChanged(Me.CtlPPPGradEdit1.InEditGradient)
    End Sub

    ''' <summary>
    ''' One handler serves four events from two controls, and the passed value is ignored. All three
    ''' current control values are read and written to the active point together.
    ''' </summary>
    Private Sub CtlsPointXAndPointOpacity_PopupNewValueScrolls(ByVal l_NewValue As Single) Handles SolmeBexPointOpacity.PopupNewValueScrolls, SolmeBexPointOpacity.PopupNewValueSelected, CtlPointX.PopupNewValueScrolls, CtlPointX.PopupNewValueSelected
        Me.CtlPPPGradEdit1.SetActiveControlPointValues(CInt(Me.CtlPointX.Value), CInt(Me.SolmeBexPointOpacity.Value), CtlPointColor.SelectedColor)
        RaiseEvent GradientColorSetChanged(Me.CtlPPPGradEdit1.InEditGradient)
    End Sub

    ''' <summary>
    ''' Handles both single- and double-click colour choices the same way and re-sends the position
    ''' and opacity with the new colour.
    ''' </summary>
    Private Sub CtlPointColor_UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color) Handles CtlPointColor.UserSelectedNewColor, CtlPointColor.UserSelectedNewColor_DoubleClick
        Me.CtlPPPGradEdit1.SetActiveControlPointValues(CInt(Me.CtlPointX.Value), CInt(Me.SolmeBexPointOpacity.Value), CtlPointColor.SelectedColor)
        RaiseEvent GradientColorSetChanged(Me.CtlPPPGradEdit1.InEditGradient)
    End Sub

    ''' <summary>
    ''' Prompts only when the editor reports edits; otherwise the caller's result is left as it was.
    ''' Yes saves, and a failed save is turned into Cancel so the caller aborts. No leaves the edits
    ''' unsaved and the caller goes on.
    ''' </summary>
    Private Sub CheckIfCurrentColorSetNeedSave(Optional ByRef l_MsgBoxResult As MsgBoxResult = MsgBoxResult.Cancel)
        l_TempCancelAutoDropDownHide = True
        Try
            If Me.CtlPPPGradEdit1.GradColorSetWasEdit Then
                ' The "~" is replaced by the file name from GetFileName, or by "The Gradient Color
                ' Set" when the set has no file yet.
                Dim l_Msg As String = "~ has been modified" & vbCrLf & "Save Changes?"
                If Me.CtlPPPGradEdit1.InEditGradFileName <> "" Then
                    l_Msg = Replace(l_Msg, "~", GetFileName(Me.CtlPPPGradEdit1.InEditGradFileName))
                Else
                    l_Msg = Replace(l_Msg, "~", "The Gradient Color Set")
                End If
                l_MsgBoxResult = MsgBox(l_Msg, MsgBoxStyle.YesNoCancel)
                If l_MsgBoxResult = MsgBoxResult.Yes Then
                    If SaveGradientColorSet() = False Then
                        l_MsgBoxResult = MsgBoxResult.Cancel
                    End If
                End If
            End If
        Catch ex As Exception
            ' Only an error raised after Yes, which means during saving, becomes Cancel with a
            ' message. An error before the prompt keeps the caller's result, so the caller
            ' proceeds silently.
            If l_MsgBoxResult = MsgBoxResult.Yes Then
                l_MsgBoxResult = MsgBoxResult.Cancel
                MsgBox("CtlColorSetsBrowseEdit.SaveGradientColorSet Error: " & ex.Message)
            End If
        End Try
        l_TempCancelAutoDropDownHide = False
    End Sub

    ''' <summary>
    ''' With a known file name, the set is saved in place, its thumbnail refreshed and the edited
    ''' flag cleared. Without one, Save As is used, starting from the empty name. There is no Try
    ''' here, so save errors go to the caller.
    ''' </summary>
    Private Function SaveGradientColorSet() As Boolean
        SaveGradientColorSet = False
        If Me.CtlPPPGradEdit1.InEditGradFileName <> "" Then
            Me.CtlPPPGradEdit1.InEditGradient.SaveGradient(Me.CtlPPPGradEdit1.InEditGradFileName)
            Me.SolmeBexThumbMultiView1.FileNeedRefresh(Me.CtlPPPGradEdit1.InEditGradFileName)
            Me.CtlPPPGradEdit1.GradColorSetWasEdit = False
            SaveGradientColorSet = True
        Else
            SaveGradientColorSet = SaveGradientColorSetAS(Me.CtlPPPGradEdit1.InEditGradFileName)
        End If
    End Function

    Private Function SaveGradientColorSetAS(Optional ByVal l_DefPath As String = "") As Boolean
        l_TempCancelAutoDropDownHide = True
        Try
            SaveGradientColorSetAS = False
            ' An empty returned name means the dialog was cancelled, and the function returns
            ' False with nothing changed.
            Dim l_NewColorSetFile As String = (New ClsShellRelateds).FileSaveWithPreview(l_DefPath, CType(100, FileOpenDialogWP_GraphicFilterType), GlblGradientColorSetSavePropertiesKey1, "Transparent", 80)
            If l_NewColorSetFile <> "" Then
                ' The new name is stored before saving, so the thumbnail refresh, the title and
                ' later plain Saves all use the new file.
                Me.CtlPPPGradEdit1.InEditGradFileName = l_NewColorSetFile
                Me.CtlPPPGradEdit1.InEditGradient.SaveGradient(Me.CtlPPPGradEdit1.InEditGradFileName)
                Me.SolmeBexThumbMultiView1.FileNeedRefresh(Me.CtlPPPGradEdit1.InEditGradFileName)
                Me.CtlPPPGradEdit1.GradColorSetWasEdit = False
                Refresh_GBColorSetGraph_Text()
                SaveGradientColorSetAS = True
            End If
        Catch ex As Exception
            ' A save error is shown and the function still returns False, because the result was
            ' set False before the dialog.
            MsgBox("CtlColorSetsBrowseEdit.SaveGradientColorSetAS Error: " & ex.Message)
        End Try
        l_TempCancelAutoDropDownHide = False
    End Function

    Private Sub Refresh_GBColorSetGraph_Text()
        If Me.CtlPPPGradEdit1.InEditGradFileName <> "" Then
            ' For example, a set loaded from a file titled by GetFileName as "Blue" reads "[Blue]
            ' Gradient Color Set".
            Me.GBColorSetGraph.Text = "[" & GetFileName(Me.CtlPPPGradEdit1.InEditGradFileName) & "] Gradient Color Set"
        Else
            Me.GBColorSetGraph.Text = "Gradient Color Set"
        End If
    End Sub

    ''' <summary>
    ''' After the save check, the new blank set has no file name and is marked as edited. Leaving it
    ''' then prompts to save, and Save goes through Save As.
    ''' </summary>
    Private Sub TSBtnCreateNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnCreateNew.Click
        Dim l_MsgBoxResult As MsgBoxResult
        CheckIfCurrentColorSetNeedSave(l_MsgBoxResult)
        If l_MsgBoxResult = MsgBoxResult.Cancel Then
            Exit Sub
        End If
        Dim l_NewGradClass As New Cls2010Gradient()
        Me.CtlPPPGradEdit1.EditGradient(l_NewGradClass, "")
        Me.CtlPPPGradEdit1.GradColorSetWasEdit = True
        Me.Refresh_GBColorSetGraph_Text()
        ' The " [New]" marker lives only in the caption; the next title refresh, such as after
        ' Save As, drops it.
        Me.GBColorSetGraph.Text = Me.GBColorSetGraph.Text & " [New]"
        RaiseEvent GradientColorSetChanged(Me.CtlPPPGradEdit1.InEditGradient)
    End Sub

    Private Sub TSBtnOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnOpen.Click
        Dim l_MsgBoxResult As MsgBoxResult
        ' Any error while opening is swallowed without a message. When the save prompt is
        ' cancelled, the early exit skips the reset below, but the check has already cleared the
        ' flag.
        Try
            CheckIfCurrentColorSetNeedSave(l_MsgBoxResult)
            If l_MsgBoxResult = MsgBoxResult.Cancel Then
                Exit Sub
            End If
            l_TempCancelAutoDropDownHide = True
            Dim l_LoadFile() As String = (New ClsShellRelateds).FileOpenWithPreview("", False, FileOpenDialogWP_GraphicFilterType.GradientsColorSetFilesOnly, 10, Me.GlblGradientColorSetSavePropertiesKey1)
            ' Only the first returned path is used; a Nothing array or an empty first entry means
            ' nothing was chosen.
            If l_LoadFile IsNot Nothing Then
                If l_LoadFile(0) <> "" Then
                    Dim l_NewGradClass As New Cls2010Gradient()
                    l_NewGradClass.LoadGradient(l_LoadFile(0))
                    Me.CtlPPPGradEdit1.EditGradient(l_NewGradClass, l_LoadFile(0))
                    Me.Refresh_GBColorSetGraph_Text()
                    RaiseEvent GradientColorSetChanged(Me.CtlPPPGradEdit1.InEditGradient)
                End If
            End If
        Catch ex As Exception
        End Try
        l_TempCancelAutoDropDownHide = False
    End Sub

    Private Sub TSBtnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnSave.Click
        ' The success result is ignored here; a Save As cancel simply leaves the set unsaved.
        SaveGradientColorSet()
    End Sub

    Private Sub TSBtnSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnSaveAs.Click
        ' Save As opens at the current file name, which is empty for a set never saved.
        SaveGradientColorSetAS(Me.CtlPPPGradEdit1.InEditGradFileName)
    End Sub

    ''' <summary>
    ''' The point and flip buttons below only call the editor and raise no change event themselves.
    ''' </summary>
    Private Sub TSBtnAddControlPointToTheLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnAddControlPointToTheLeft.Click
        Me.CtlPPPGradEdit1.AddNewControlPointToTheLeft(False)
    End Sub

    Private Sub TSBtnCopyControlPointToTheLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnCopyControlPointToTheLeft.Click
        Me.CtlPPPGradEdit1.AddNewControlPointToTheLeft(True)
    End Sub

    Private Sub TSBtnCopyControlPointToTheRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnCopyControlPointToTheRight.Click
        Me.CtlPPPGradEdit1.AddNewControlPointToTheRight(True)
    End Sub

    Private Sub TSBtnAddControlPointToTheRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnAddControlPointToTheRight.Click
        Me.CtlPPPGradEdit1.AddNewControlPointToTheRight(False)
    End Sub

    Private Sub TSBtnDeleteControlPoint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnDeleteControlPoint.Click
        Me.CtlPPPGradEdit1.DeleteActiveControlPoint()
    End Sub

    Private Sub TSBtnFilpH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnFilpH.Click
        Me.CtlPPPGradEdit1.FlipColorSetH()
    End Sub

    Private Sub TSBtnFlipV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnFlipV.Click
        Me.CtlPPPGradEdit1.FlipColorSetV()
    End Sub

    Private Sub TSBtnBrightDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnBrightDown.Click
        ' Brightness and contrast buttons pass one misc action each to the editor, which applies
        ' it to the whole set.
        Me.CtlPPPGradEdit1.ApplyMiscEditAction(CtlPPPGradEdit.GradColorSetMiscEditActions.BrightnessDown)
    End Sub

    Private Sub TSBtnBrightUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnBrightUp.Click
        Me.CtlPPPGradEdit1.ApplyMiscEditAction(CtlPPPGradEdit.GradColorSetMiscEditActions.BrightnessUp)
    End Sub

    Private Sub TSBtnContrastDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnContrastDown.Click
        Me.CtlPPPGradEdit1.ApplyMiscEditAction(CtlPPPGradEdit.GradColorSetMiscEditActions.ContrastDown)
    End Sub

    Private Sub TSBtnContrastUP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnContrastUP.Click
        Me.CtlPPPGradEdit1.ApplyMiscEditAction(CtlPPPGradEdit.GradColorSetMiscEditActions.ContrastUp)
    End Sub

    Public ReadOnly Property TempCancelAutoDropDownHide() As Boolean
        Get
            ' True while this control has a prompt or dialog open, or while the colour picker
            ' reports its own flag.
            Return l_TempCancelAutoDropDownHide Or Me.CtlPointColor.TempCancelAutoDropDownHide
        End Get
    End Property

    ''' <summary>
    ''' Only StylePickerDropDownLook changes anything, reducing the open, edit and create buttons to
    ''' icons.
    ''' </summary>
    Public Enum StyleBrowser_InterfaceType
        StandardLook = 0
        StylePickerDropDownLook = 1
    End Enum

End Class
