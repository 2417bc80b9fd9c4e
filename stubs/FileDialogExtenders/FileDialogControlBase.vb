' Stands in for FileDialogExtenders.FileDialogControlBase, a control shown beside the files of a
' file dialog. ShowDialog opens a dialog with the folder's folders and the files matching
' FileDlgFilter on the left and this control on the right; each file picked raises
' EventFileNameChanged, and OK leaves the chosen full name in FileDlgFileName.
Imports System.IO

Namespace FileDialogExtenders

    Public Enum FolderViewMode
        FVM_ICON = 1
        FVM_SMALLICON = 2
        FVM_LIST = 3
        FVM_DETAILS = 4
        FVM_THUMBNAIL = 5
        FVM_TILE = 6
        FVM_THUMBSTRIP = 7
    End Enum

    Public Enum FileDialogType
        FiletypeOpen
        FiletypeSave
    End Enum

    Public Class FileDialogControlBase
        Inherits UserControl

        Public Event EventFileNameChanged(sender As IWin32Window, filePath As String)

        Public Property FileDlgDefaultViewMode As FolderViewMode = FolderViewMode.FVM_LIST
        ''' <summary>Patterns separated by ";", such as "*.jpg;*.png"; "" shows every file.</summary>
        Public Property FileDlgFilter As String = ""
        Public Property FileDlgInitialDirectory As String = ""
        Public Property FileDlgType As FileDialogType = FileDialogType.FiletypeOpen
        Public Property FileDlgCaption As String = ""
        Public Property FileDlgFileName As String = ""

        Private l_Dialog As Form
        Private l_Folder As String
        Private l_FolderBox As TextBox
        Private l_List As ListView
        Private l_NameBox As TextBox

        Public Shadows Function ShowDialog() As DialogResult
            Return ShowDialog(Nothing)
        End Function

        Public Shadows Function ShowDialog(owner As IWin32Window) As DialogResult
            l_Dialog = New Form With {.Text = FileDlgCaption, .StartPosition = FormStartPosition.CenterParent,
                                      .ClientSize = New Size(560 + Width, Math.Max(Height, 320) + 40), .MinimizeBox = False, .ShowInTaskbar = False}
            l_FolderBox = New TextBox With {.Bounds = New Rectangle(8, 8, 544, 22), .Anchor = AnchorStyles.Top Or AnchorStyles.Left}
            l_List = New ListView With {.Bounds = New Rectangle(8, 36, 544, l_Dialog.ClientSize.Height - 80),
                                        .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left, .MultiSelect = False, .HideSelection = False}
            ' Only FVM_DETAILS changes the look in this stub, giving a details list; every other
            ' mode, thumbnails and icons included, falls back to a plain list, whereas the library
            ' applies the chosen folder view mode to the real dialog's file view.
            l_List.View = If(FileDlgDefaultViewMode = FolderViewMode.FVM_DETAILS, View.Details, View.List)
            l_List.Columns.Add("Name", 300)
            l_NameBox = New TextBox With {.Bounds = New Rectangle(8, l_Dialog.ClientSize.Height - 36, 380, 22), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
            Dim l_Ok As New Button With {.Text = If(FileDlgType = FileDialogType.FiletypeSave, "Save", "Open"), .Bounds = New Rectangle(396, l_Dialog.ClientSize.Height - 38, 75, 26), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
            Dim l_Cancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Bounds = New Rectangle(477, l_Dialog.ClientSize.Height - 38, 75, 26), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left}
            Location = New Point(560, 8)
            Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            l_Dialog.Controls.AddRange(New Control() {l_FolderBox, l_List, l_NameBox, l_Ok, l_Cancel, Me})
            l_Dialog.AcceptButton = l_Ok
            l_Dialog.CancelButton = l_Cancel

            AddHandler l_FolderBox.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter Then ShowFolder(l_FolderBox.Text) : e.SuppressKeyPress = True
            AddHandler l_List.SelectedIndexChanged, AddressOf List_SelectedIndexChanged
            AddHandler l_List.ItemActivate, Sub() Accept()
            AddHandler l_Ok.Click, Sub() Accept()

            Dim l_Start As String = FileDlgInitialDirectory
            If Not Directory.Exists(l_Start) Then l_Start = Directory.GetCurrentDirectory()
            ShowFolder(l_Start)
            If FileDlgFileName <> "" Then l_NameBox.Text = Path.GetFileName(FileDlgFileName)

            Dim l_Result As DialogResult
            Try
                l_Result = l_Dialog.ShowDialog(owner)
            Finally
                l_Dialog.Controls.Remove(Me)
                l_Dialog.Dispose()
                l_Dialog = Nothing
            End Try
            Return l_Result
        End Function

        Private Function Matches(name As String) As Boolean
            If FileDlgFilter.Trim() = "" Then Return True
            For Each l_Pattern In FileDlgFilter.Split(";"c)
                If l_Pattern.Trim() <> "" AndAlso LCase(name) Like LCase(l_Pattern.Trim()) Then Return True
            Next
            Return False
        End Function

        Private Sub ShowFolder(folder As String)
            If Not Directory.Exists(folder) Then Exit Sub
            l_Folder = Path.GetFullPath(folder)
            l_FolderBox.Text = l_Folder
            l_List.BeginUpdate()
            l_List.Items.Clear()
            Dim l_Parent As DirectoryInfo = Directory.GetParent(l_Folder)
            If l_Parent IsNot Nothing Then l_List.Items.Add(New ListViewItem("..") With {.Tag = l_Parent.FullName})
            Try
                Dim l_Dirs As String() = Directory.GetDirectories(l_Folder)
                Dim l_Files As String() = Directory.GetFiles(l_Folder)
                Array.Sort(l_Dirs, StringComparer.OrdinalIgnoreCase)
                Array.Sort(l_Files, StringComparer.OrdinalIgnoreCase)
                For Each l_Dir In l_Dirs
                    l_List.Items.Add(New ListViewItem("[" & Path.GetFileName(l_Dir) & "]") With {.Tag = l_Dir})
                Next
                For Each l_File In l_Files
                    If Matches(Path.GetFileName(l_File)) Then l_List.Items.Add(New ListViewItem(Path.GetFileName(l_File)))
                Next
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
            l_List.EndUpdate()
        End Sub

        Private Sub List_SelectedIndexChanged(sender As Object, e As EventArgs)
            If l_List.SelectedItems.Count = 0 OrElse l_List.SelectedItems(0).Tag IsNot Nothing Then Exit Sub
            l_NameBox.Text = l_List.SelectedItems(0).Text
            RaiseEvent EventFileNameChanged(l_Dialog, Path.Combine(l_Folder, l_NameBox.Text))
        End Sub

        ''' <summary>A folder opens; a file name ends the dialog with OK (an open dialog wants an existing file).</summary>
        Private Sub Accept()
            If l_List.Focused AndAlso l_List.SelectedItems.Count > 0 AndAlso l_List.SelectedItems(0).Tag IsNot Nothing Then
                ShowFolder(CStr(l_List.SelectedItems(0).Tag))
                Exit Sub
            End If
            If l_NameBox.Text.Trim() = "" Then Exit Sub
            Dim l_Full As String = Path.Combine(l_Folder, l_NameBox.Text.Trim())
            If Directory.Exists(l_Full) Then
                ShowFolder(l_Full)
                Exit Sub
            End If
            If FileDlgType = FileDialogType.FiletypeOpen AndAlso Not File.Exists(l_Full) Then Exit Sub
            FileDlgFileName = l_Full
            l_Dialog.DialogResult = DialogResult.OK
        End Sub
    End Class

End Namespace
