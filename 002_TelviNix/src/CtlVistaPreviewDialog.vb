' Implements a file open/save dialog as a user control built from shell browsing controls: a
' folder combo and tree, a shell file list, a file-name box, a filter combo and a preview pane.
' Choosing files in the list refreshes the preview, the Open/Save button state and the name box.
' Enter, double-click and the Open/Save button all end in HandleOpenSaveButtonClick or
' OnFileSelected, which raise OpenFiles or SaveFile. Cancel raises CancelOpen. The save extension
' comes from the first pattern in shellView.Filter, so SetFileFilter shapes what Save produces.
' Handlers for the name box and the filter combo are detached around code-driven edits and then
' reattached, so those edits do not rerun their logic.
Imports System.IO
Imports Jam
Public Class CtlVistaPreviewDialog

    Event CancelOpen()
    Event OpenFiles(ByVal FilesList As String())
    Event SaveFile(ByVal FilePath As String)
    ''' <summary>
    ''' Caps how many list selections open mode passes in one OpenFiles event; above it a message is
    ''' shown and nothing is raised.
    ''' </summary>
    Dim l_MaxSelectedItemsAllowed As Long = 10
    ''' <summary>
    ''' Chooses the caption, multi-select setting and branch taken by every open/save method; starts
    ''' in open mode.
    ''' </summary>
    Dim l_DialogType As CtlPreviewDialog_DialogType = CtlPreviewDialog_DialogType.OpenDialog
    ''' <summary>
    ''' Remove-then-add keeps exactly one subscription even if SetFileFilter already attached the
    ''' combo handler; removing a handler that was never attached does nothing.
    ''' </summary>
    Public Sub CtlVistaPreviewDialog_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        RemoveHandler TextBoxFileName.TextChanged, AddressOf TextBoxFileName_TextChanged
        RemoveHandler filterCombo.SelectedIndexChanged, AddressOf filterCombo_SelectedIndexChanged
        If l_DialogType = CtlPreviewDialog_DialogType.OpenDialog Then
            TextBoxFileName.Text = ""
        End If
        CtlJPEGQuality.DefaultValue = 80
        ' True makes the check use the name box rather than the list selection.
        UpdateOpenButtonState(True)
        UpdateToolbar()
        cancelButton.Focus()
        AddHandler TextBoxFileName.TextChanged, AddressOf TextBoxFileName_TextChanged
        AddHandler filterCombo.SelectedIndexChanged, AddressOf filterCombo_SelectedIndexChanged
    End Sub

    Public Property DialogType() As CtlPreviewDialog_DialogType
        Get
            Return l_DialogType
        End Get
        Set(ByVal value As CtlPreviewDialog_DialogType)
            ' Also resets shellView.MultiSelect, so a MultiSelect value set earlier is overwritten
            ' by setting DialogType.
            l_DialogType = value
            Select Case l_DialogType
                Case CtlPreviewDialog_DialogType.OpenDialog
                    openButton.Text = "&Open"
                    shellView.MultiSelect = True
                Case CtlPreviewDialog_DialogType.SaveDialog
                    openButton.Text = "&Save"
                    shellView.MultiSelect = False
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Open mode wraps the single path in a one-element array; save mode asks before overwriting an
    ''' existing file, and answering No raises nothing.
    ''' </summary>
    Public Sub OnFileSelected(filename As String)
        Select Case l_DialogType
            Case CtlPreviewDialog_DialogType.OpenDialog
                Dim arr As String() = New String(0) {}
                arr(0) = filename
                RaiseEvent OpenFiles(arr)
            Case CtlPreviewDialog_DialogType.SaveDialog
                If FileIO.FileSystem.FileExists(filename) = True Then
                    ' The doubled-backslash replace affects only the message text; SaveFile still
                    ' gets the path unchanged.
                    If MsgBox(Replace(filename, "\\", "\") + " already exists, Do you want to replace it?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        RaiseEvent SaveFile(filename)
                    End If
                Else
                    RaiseEvent SaveFile(filename)
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Starts disabled, then previews the first selected file, or failing that the typed name under
    ''' shellView.Path, and enables the button only when the preview reports a valid image.
    ''' </summary>
    Public Sub UpdateOpenButtonState(Optional FromFileNameTextBox As Boolean = False)
        openButton.Enabled = False
        ' And does not short-circuit, so both operands are always evaluated.
        If shellView.SelectedFiles.Count > 0 And FromFileNameTextBox = False Then
            SolmeBexThubmView1.PreviewFile(shellView.Path + IO.Path.DirectorySeparatorChar + shellView.SelectedFiles.Item(0), Nothing, True)
            SolmeBexThubmInfo1.SetInfo(SolmeBexThubmView1.PrivewedImageInfo)
            openButton.Enabled = SolmeBexThubmView1.ValidImage
        ElseIf FileIO.FileSystem.FileExists(shellView.Path + IO.Path.DirectorySeparatorChar + TextBoxFileName.Text) Then
            SolmeBexThubmView1.PreviewFile(shellView.Path + IO.Path.DirectorySeparatorChar + TextBoxFileName.Text, Nothing, True)
            SolmeBexThubmInfo1.SetInfo(SolmeBexThubmView1.PrivewedImageInfo)
            openButton.Enabled = SolmeBexThubmView1.ValidImage
        End If
        Select Case l_DialogType
            Case CtlPreviewDialog_DialogType.OpenDialog
            ' In save mode any non-empty name enables Save even if no preview loaded, e.g. typing
            ' "report" in an empty folder.
            Case CtlPreviewDialog_DialogType.SaveDialog
                If Len(TextBoxFileName.Text) > 0 Then
                    openButton.Enabled = True
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Attached only through AddHandler, which lets other methods detach it while they set the text
    ''' themselves.
    ''' </summary>
    Private Sub TextBoxFileName_TextChanged(sender As Object, e As EventArgs)
        UpdateOpenButtonState(True)
    End Sub
    ''' <summary>
    ''' A typed existing folder is navigated to instead of being selected; exceptions from the
    ''' folder check are swallowed, so the text then falls through to be treated as a file name
    ''' relative to the shown folder.
    ''' </summary>
    Private Sub TextBoxFileName_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBoxFileName.KeyUp
        If e.KeyCode = Keys.Enter Then
            Try
                If FileIO.FileSystem.DirectoryExists(TextBoxFileName.Text) = True Then
                    CurrentFolder = TextBoxFileName.Text
                    Exit Sub
                End If
            Catch ex As Exception

            End Try
            OnFileSelected(shellView.Path + IO.Path.DirectorySeparatorChar + TextBoxFileName.Text)
        End If
    End Sub
    Private Sub shellView_BeforeInvokeCommandOnSelected(ByVal sender As Object, ByVal e As Jam.Shell.InvokeCommandEventArgs) Handles shellView.BeforeInvokeCommandOnSelected
        ' Marking the default command as processed for a valid image stops the shell from running
        ' it, leaving the double-click handler to select the file.
        If SolmeBexThubmView1.ValidImage And e.Command = "default" Then
            e.InvocationProcessed = True
        End If
    End Sub
    Private Sub shellView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles shellView.DoubleClick
        ' Only the first selected item is used, even in multi-select.
        If shellView.SelectedFiles.Count > 0 Then
            If IsFileExist(shellView.Path + IO.Path.DirectorySeparatorChar + shellView.SelectedFiles.Item(0)) Then
                OnFileSelected(shellView.Path + IO.Path.DirectorySeparatorChar + shellView.SelectedFiles(0))
            End If
        End If
    End Sub
    Private Sub shellView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles shellView.SelectedIndexChanged
        ' Called before the box is rewritten, so the preview follows the list selection, not the
        ' box text.
        UpdateOpenButtonState()
        ' Detached so writing the names does not fire TextChanged and redo the check from the box
        ' text.
        RemoveHandler TextBoxFileName.TextChanged, AddressOf TextBoxFileName_TextChanged
        If shellView.SelectedFiles.Count > 0 Then
            If shellView.SelectedFiles.Count = 1 Then
                If IsFileExist(shellView.Path + IO.Path.DirectorySeparatorChar + shellView.SelectedFiles.Item(0)) Then
                    TextBoxFileName.Text = shellView.SelectedFiles(0)
                Else
                    TextBoxFileName.Text = ""
                End If

            Else
                ' Several selections become quoted names each followed by a space, e.g. a.jpg and
                ' b.png give "a.jpg" "b.png" with a trailing space; entries failing IsFileExist
                ' are left out.
                TextBoxFileName.Text = ""
                For fileIndex As Integer = 0 To shellView.SelectedFiles.Count - 1
                    If IsFileExist(shellView.Path + IO.Path.DirectorySeparatorChar + shellView.SelectedFiles.Item(fileIndex)) Then
                        TextBoxFileName.Text += """" + shellView.SelectedFiles(fileIndex) + """ "
                    End If

                Next fileIndex
            End If
        End If
        AddHandler TextBoxFileName.TextChanged, AddressOf TextBoxFileName_TextChanged
    End Sub

    Private Sub openButton_Click(sender As Object, e As EventArgs) Handles openButton.Click
        Try
            ' Same folder check as Enter in the name box: an existing folder is opened for
            ' browsing and nothing is raised.
            If FileIO.FileSystem.DirectoryExists(TextBoxFileName.Text) = True Then
                CurrentFolder = TextBoxFileName.Text
                Exit Sub
            End If
        Catch ex As Exception

        End Try
        HandleOpenSaveButtonClick()
    End Sub
    Private Sub HandleOpenSaveButtonClick()
        Select Case l_DialogType
            Case CtlPreviewDialog_DialogType.OpenDialog
                ' Open mode prefers the list selection over the box; the box text is tried first
                ' relative to shellView.Path and then as a full path.
                If shellView.SelectedFiles.Count > 0 Then
                    If shellView.SelectedFiles.Count > l_MaxSelectedItemsAllowed Then
                        ' The ~~~ placeholder is replaced by the current limit.
                        MsgBox(Replace("Too many items selected. Please select up to ~~~ items only", "~~~", l_MaxSelectedItemsAllowed))
                        Exit Sub
                    End If

                    ' Builds full paths by joining shellView.Path and each selected name, in
                    ' selection order.
                    Dim arr As String() = New String(shellView.SelectedFiles.Count - 1) {}
                    For i As Integer = 0 To shellView.SelectedFiles.Count - 1
                        arr(i) = shellView.Path & IO.Path.DirectorySeparatorChar & shellView.SelectedFiles.Item(i)
                    Next
                    RaiseEvent OpenFiles(arr)
                ElseIf FileIO.FileSystem.FileExists(shellView.Path + IO.Path.DirectorySeparatorChar + TextBoxFileName.Text) Then
                    OnFileSelected(shellView.Path + IO.Path.DirectorySeparatorChar + TextBoxFileName.Text)
                ElseIf FileIO.FileSystem.FileExists(TextBoxFileName.Text) Then
                    OnFileSelected(TextBoxFileName.Text)
                End If
            Case CtlPreviewDialog_DialogType.SaveDialog

                ' Save mode builds from CurrentFolder (the folder combo's path), not
                ' shellView.Path.
                Dim l_filename As String = CurrentFolder + IO.Path.DirectorySeparatorChar + TextBoxFileName.Text
                Dim l_ext As String = GetFileExt(l_filename)
                Dim l_FileSaveExt As String = GetDefSaveFileExt()
                ' When GetFileExt's result differs case-insensitively from the filter's extension,
                ' that extension is appended rather than swapped in, so a name already ending in
                ' the right extension, in any case, is kept as typed.
                If LCase(l_ext) <> LCase(l_FileSaveExt) Then
                    l_filename = l_filename & "." & l_FileSaveExt
                End If
                OnFileSelected(l_filename)
        End Select

    End Sub
    Private Sub cancelButton_Click(sender As Object, e As EventArgs) Handles cancelButton.Click
        RaiseEvent CancelOpen()
    End Sub
    ''' <summary>
    ''' FilterStr holds alternating description|pattern pieces; each pair becomes one combo item.
    ''' With no extension given the first item is selected, otherwise the first whose pattern
    ''' contains it case-insensitively.
    ''' </summary>
    Public Sub SetFileFilter(ByVal FilterStr As String, Optional l_FileExt As String = "")

        RemoveHandler filterCombo.SelectedIndexChanged, AddressOf filterCombo_SelectedIndexChanged
        filterCombo.Visible = False
        Dim sPPPFileFilterArr() As String
        Dim I As Integer
        sPPPFileFilterArr = Split(FilterStr, "|")
        filterCombo.Items.Clear()
        For I = 0 To UBound(sPPPFileFilterArr) Step 2
            Dim newItem As New ClsPPPComboItem(sPPPFileFilterArr(I), sPPPFileFilterArr(I + 1))
            filterCombo.Items.Add(newItem)
            newItem = Nothing
        Next

        If l_FileExt = "" Then
            filterCombo.SelectedIndex = 0
        Else
            Dim SearchStr As String = LCase(l_FileExt)
            For I = 0 To UBound(sPPPFileFilterArr) Step 2
                If (InStr(LCase(sPPPFileFilterArr(I + 1)), SearchStr, CompareMethod.Binary)) > 0 Then
                    ' Pairs start at even indexes, so I / 2 is exact: the pair at I = 4 is item 2.
                    filterCombo.SelectedIndex = I / 2
                    Exit For
                End If
            Next

        End If
        ' Fixed fallback kept when no item matched the requested extension.
        shellView.Filter = "*.fpos"
        If filterCombo.SelectedItem IsNot Nothing Then
            ' Commas become semicolons, the separator GetDefSaveFileExt splits on.
            shellView.Filter = Replace((CType(filterCombo.SelectedItem, ClsPPPComboItem)).Value, ",", ";")
        End If

        ' Lets every filter show in the dropdown without scrolling.
        filterCombo.MaxDropDownItems = filterCombo.Items.Count
        filterCombo.Visible = True
        AddHandler filterCombo.SelectedIndexChanged, AddressOf filterCombo_SelectedIndexChanged
        ShowFileSaveSpecificFormatOptions()
    End Sub

    ''' <summary>
    ''' Applies the chosen filter; in save mode it also replaces the typed name's extension with the
    ''' new default one.
    ''' </summary>
    Private Sub filterCombo_SelectedIndexChanged(sender As Object, e As EventArgs)
        shellView.Filter = Replace((CType(filterCombo.SelectedItem, ClsPPPComboItem)).Value, ",", ";")
        Select Case l_DialogType
            Case CtlPreviewDialog_DialogType.OpenDialog
            Case CtlPreviewDialog_DialogType.SaveDialog
                If Trim(TextBoxFileName.Text) <> "" Then
                    '	No, Update the file extension
                    Dim l_filename As String = TextBoxFileName.Text
                    Dim l_ext As String = GetFileExt(l_filename)
                    Dim l_FileSaveExt As String = GetDefSaveFileExt()
                    If LCase(l_ext) <> LCase(l_FileSaveExt) Then
                        If l_ext = "" Then
                            l_filename = l_filename & "." & l_FileSaveExt
                        Else
                            ' Cuts the old extension and its dot off the end, e.g. "photo.png"
                            ' with a jpg filter becomes "photo.jpg"; the handler is attached here,
                            ' so the new text runs TextChanged.
                            l_filename = Mid(l_filename, 1, Len(l_filename) - (Len(l_ext) + 1)) & "." & l_FileSaveExt
                        End If
                    End If
                    TextBoxFileName.Text = l_filename
                End If
                ShowFileSaveSpecificFormatOptions()
        End Select
    End Sub
    ''' <summary>
    ''' The JPEG quality control shows only in save mode with a jpg or jpeg default extension, and
    ''' is reset to 80 each time it shows.
    ''' </summary>
    Private Sub ShowFileSaveSpecificFormatOptions()
        CtlJPEGQuality.Visible = False
        If (DialogType = CtlPreviewDialog_DialogType.SaveDialog) Then
            If LCase(GetDefSaveFileExt()) = "jpg" Or LCase(GetDefSaveFileExt()) = "jpeg" Then
                CtlJPEGQuality.Visible = True
                CtlJPEGQuality.Value = 80
            End If
        End If
    End Sub
    Public Property MultiSelect() As Boolean
        Get
            Return shellView.MultiSelect
        End Get
        Set(ByVal value As Boolean)
            shellView.MultiSelect = value
        End Set
    End Property
    Public Property CurrentFolder() As String
        Get
            ' Reads the combo's path, which the save branch of HandleOpenSaveButtonClick uses as
            ' the target folder.
            Return ShellComboBox1.SelectedPath
        End Get
        Set(ByVal value As String)

            Try
                ' Runs with the TextChanged handler attached, so clearing the box also reruns the
                ' button check.
                TextBoxFileName.Text = ""
                If (DialogType = CtlPreviewDialog_DialogType.SaveDialog) Then
                    Try
                        ' In save mode an existing folder is shown with an empty name; otherwise,
                        ' if the parent exists, the parent is shown and the last part becomes the
                        ' name, e.g. C:\Out\photo.jpg gives folder C:\Out and name photo.jpg.
                        If FileIO.FileSystem.DirectoryExists(value) = True Then
                            If FileIO.FileSystem.DirectoryExists(value) Then
                                TextBoxFileName.Text = ""
                                ShellComboBox1.SelectedPath = value
                                ShellTreeView1.SelectedPath = ShellComboBox1.SelectedPath

                            End If
                        ElseIf FileIO.FileSystem.DirectoryExists(FileIO.FileSystem.GetParentPath(value)) Then
                            ShellComboBox1.SelectedPath = FileIO.FileSystem.GetParentPath(value)
                            ShellTreeView1.SelectedPath = ShellComboBox1.SelectedPath
                            TextBoxFileName.Text = FileIO.FileSystem.GetName(value)
                        End If
                    Catch ex As Exception

                    End Try
                Else
                    ' Open mode assigns the path to both controls without checking it; exceptions
                    ' from any branch are swallowed.
                    ShellComboBox1.SelectedPath = value
                    ShellTreeView1.SelectedPath = value

                End If
            Catch ex As Exception
            End Try
            ' Sits outside the Try, so it still runs after a failed assignment.
            ShellTreeView1.SelectedNode.EnsureVisible()
        End Set
    End Property
    Public Property MaxSelectedItemsAllowed As Long
        Get
            Return l_MaxSelectedItemsAllowed
        End Get
        Set(value As Long)
            l_MaxSelectedItemsAllowed = value
        End Set
    End Property
    Public Function GetDefSaveFileExt() As String
        ' Takes the first ;-separated pattern and drops its first two characters, e.g.
        ' "*.jpg;*.jpeg" gives "jpg"; this expects patterns in the "*.ext" form.
        Return Mid(Split(shellView.Filter, ";")(0), 3)
    End Function
    ''' <summary>
    ''' Exposes the raw box text, which may hold several quoted names after a multi-selection.
    ''' </summary>
    Public ReadOnly Property fileNameCombo_Text() As String
        Get
            Return TextBoxFileName.Text
        End Get
    End Property


    '-------------------------------------------- Tool Bar ---------------------------------------------------------------------
    Private Sub UpdateToolbar()
        ' Back is enabled when the history cursor is past the first entry and forward when it is
        ' before the last; with 3 entries and cursor 0, only forward is enabled.
        If ShellControlConnector1.HistoryCount > 0 And ShellControlConnector1.HistoryCursor > 0 Then
            TSBtnGoBack.Enabled = True
        Else
            TSBtnGoBack.Enabled = False
        End If
        If ShellControlConnector1.HistoryCount > 0 And ShellControlConnector1.HistoryCursor < ShellControlConnector1.HistoryCount - 1 Then
            TSBtnGoForward.Enabled = True
        Else
            TSBtnGoForward.Enabled = False
        End If
    End Sub
    Private Sub TSBtnGoBack_Click(sender As Object, e As EventArgs) Handles TSBtnGoBack.Click
        ' Steps one entry back in the shared history, then refreshes the arrows.
        ShellControlConnector1.MoveInHistory(-1)
        UpdateToolbar()
    End Sub
    Private Sub TSBtnGoForward_Click(sender As Object, e As EventArgs) Handles TSBtnGoForward.Click
        ShellControlConnector1.MoveInHistory(1)
        UpdateToolbar()
    End Sub
    Private Sub TSBtnGoUp_Click(sender As Object, e As EventArgs) Handles TSBtnGoUp.Click
        ShellTreeView1.GoUp()
        UpdateToolbar()
    End Sub
    Private Sub TSBtnCreateNewDirectory_Click(sender As Object, e As EventArgs) Handles TSBtnCreateNewDirectory.Click
        shellView.CreateDir("New Folder", True)
    End Sub

    ''' <summary>
    ''' Folder changes from any connected control, not just the toolbar, refresh the arrows.
    ''' </summary>
    Private Sub ShellControlConnector1_FolderChanged(sender As Object, e As EventArgs) Handles ShellControlConnector1.FolderChanged
        UpdateToolbar()
    End Sub
    Private Sub MenuViewList_Click(sender As Object, e As EventArgs) Handles MenuViewList.Click
        SetListViewMode(Jam.Shell.ViewState.List)
    End Sub

    Private Sub MenuViewDetails_Click(sender As Object, e As EventArgs) Handles MenuViewDetails.Click
        SetListViewMode(Jam.Shell.ViewState.Details)
    End Sub

    ''' <summary>
    ''' The small-icons item maps to ViewState.Icon and the large-icons item to ViewState.Tile.
    ''' </summary>
    Private Sub MenuViewSamllIcons_Click(sender As Object, e As EventArgs) Handles MenuViewSamllIcons.Click
        SetListViewMode(Jam.Shell.ViewState.Icon)
    End Sub

    Private Sub MenuViewLargeIcons_Click(sender As Object, e As EventArgs) Handles MenuViewLargeIcons.Click
        SetListViewMode(Jam.Shell.ViewState.Tile)
    End Sub

    Private Sub MenuViewThumbnails_Click(sender As Object, e As EventArgs) Handles MenuViewThumbnails.Click
        SetListViewMode(Jam.Shell.ViewState.Thumbnails)
    End Sub

    ''' <summary>
    ''' Copies the matching menu item's image onto the toolbar button so it shows the current mode;
    ''' any other ViewState leaves both image and view unchanged.
    ''' </summary>
    Public Sub SetListViewMode(ByVal l_ViewMode As Jam.Shell.ViewState)
        Select Case l_ViewMode
            Case Shell.ViewState.List
                TSMenuViewMode.Image = MenuViewList.Image
                shellView.ViewState = l_ViewMode
            Case Shell.ViewState.Details
                TSMenuViewMode.Image = MenuViewDetails.Image
                shellView.ViewState = l_ViewMode
            Case Shell.ViewState.Icon
                TSMenuViewMode.Image = MenuViewSamllIcons.Image
                shellView.ViewState = l_ViewMode
            Case Shell.ViewState.Tile
                TSMenuViewMode.Image = MenuViewLargeIcons.Image
                shellView.ViewState = l_ViewMode
            Case Shell.ViewState.Thumbnails
                If Environment.OSVersion.Version.Major >= 6 Then
                    TSMenuViewMode.Image = MenuViewThumbnails.Image
                    shellView.ViewState = l_ViewMode
                Else
                    TSMenuViewMode.Image = MenuViewThumbnails.Image
                    shellView.ViewState = Shell.ViewState.Thumbnails
                End If
        End Select
    End Sub
    Public Function GetListViewMode() As Jam.Shell.ViewState
        Return shellView.ViewState
    End Function
    ''' <summary>
    ''' Exposes the splitter positions so a host can read and restore the layout.
    ''' </summary>
    Public Property SplitContainer1_Value() As Integer
        Get
            Return SplitContainer1.SplitterDistance
        End Get
        Set(ByVal value As Integer)
            SplitContainer1.SplitterDistance = value
        End Set
    End Property
    Public Property SplitContainer2_Value() As Integer
        Get
            Return SplitContainer2.SplitterDistance
        End Get
        Set(ByVal value As Integer)
            SplitContainer2.SplitterDistance = value
        End Set
    End Property
End Class
