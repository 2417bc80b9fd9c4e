' Stands in for the controls of the ShellBrowser library (namespace Jam.Shell): ShellTreeView,
' ShellListView and ShellComboBox show the real folders and files of the file system and, joined
' by a ShellControlConnector, follow each other from folder to folder.
Imports System.ComponentModel
Imports System.IO

Namespace Jam.Shell

    Public Class ShellTreeView
        Inherits TreeView
        Implements ISupportInitialize, IShellFolderControl

        Private l_Connector As ShellControlConnector
        Private l_RootedAt As ShellFolder = ShellFolder.Desktop
        Private l_RootFolder As String = ""
        Private l_Filling As Boolean
        Private Const DummyNodeText As String = "..."

        Public Property ChangeDelay As Integer
        Public Property NoFillOnStartup As Boolean
        ''' <summary>
        ''' ShowColorCompressed, ShowColorEncrypted and ShowRecycleBin are stored and never read in
        ''' this stub, whereas in ShellBrowser compressed and encrypted items are drawn in these
        ''' colours and the Recycle Bin can be shown.
        ''' </summary>
        Public Property ShowColorCompressed As Color
        Public Property ShowColorEncrypted As Color
        Public Property ShowRecycleBin As Boolean
        Public Property SpecialFolder As ShellFolder

        Public Sub New()
            HideSelection = False
            FillRoots()
        End Sub

        Public Property ShellControlConnector As ShellControlConnector
            Get
                Return l_Connector
            End Get
            Set(value As ShellControlConnector)
                l_Connector = value
                value?.Connect(Me)
            End Set
        End Property

        Public Property RootedAt As ShellFolder
            Get
                Return l_RootedAt
            End Get
            Set(value As ShellFolder)
                l_RootedAt = value
                FillRoots()
            End Set
        End Property

        ''' <summary>A folder to root the tree at instead of RootedAt; "" for none.</summary>
        Public Property RootedAtFileSystemFolder As String
            Get
                Return l_RootFolder
            End Get
            Set(value As String)
                l_RootFolder = If(value, "")
                FillRoots()
            End Set
        End Property

        ''' <summary>The desktop root holds the home folder and the file-system roots; a folder root holds that folder.</summary>
        Private Sub FillRoots()
            l_Filling = True
            Nodes.Clear()
            Dim l_Root As String = NormalizeFolder(l_RootFolder)
            If l_Root <> "" Then
                AddFolderNode(Nodes, l_Root, l_Root)
            ElseIf l_RootedAt = ShellFolder.Desktop Then
                ' Here the Desktop root holds only the home folder and the fixed and removable
                ' drives, whereas ShellBrowser's tree shows the shell's Desktop with its virtual
                ' folders, such as the network and the Recycle Bin.
                Dim l_Home As String = NormalizeFolder(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile))
                If l_Home <> "" Then AddFolderNode(Nodes, l_Home, l_Home)
                For Each l_Drive In DriveInfo.GetDrives()
                    If l_Drive.DriveType = DriveType.Fixed OrElse l_Drive.DriveType = DriveType.Removable Then
                        If NormalizeFolder(l_Drive.RootDirectory.FullName) = l_Drive.RootDirectory.FullName Then AddFolderNode(Nodes, l_Drive.RootDirectory.FullName, l_Drive.Name)
                        If l_Drive.Name = "/" Then Exit For
                    End If
                Next
            Else
                Dim l_Path As String = SpecialFolderPath(l_RootedAt)
                AddFolderNode(Nodes, l_Path, l_Path)
            End If
            l_Filling = False
        End Sub

        Private Shared Function AddFolderNode(nodes As TreeNodeCollection, path As String, text As String) As TreeNode
            Dim l_Node As TreeNode = nodes.Add(text)
            l_Node.Tag = path
            l_Node.Nodes.Add(DummyNodeText)
            Return l_Node
        End Function

        Private Shared Sub FillChildren(node As TreeNode)
            If node.Nodes.Count <> 1 OrElse node.Nodes(0).Tag IsNot Nothing Then Exit Sub
            node.Nodes.Clear()
            Try
                Dim l_Dirs = Directory.GetDirectories(CStr(node.Tag))
                Array.Sort(l_Dirs, StringComparer.OrdinalIgnoreCase)
                For Each l_Dir In l_Dirs
                    If (File.GetAttributes(l_Dir) And FileAttributes.Hidden) = 0 AndAlso Not Path.GetFileName(l_Dir).StartsWith(".") Then
                        AddFolderNode(node.Nodes, l_Dir, Path.GetFileName(l_Dir))
                    End If
                Next
            Catch ex As Exception
            End Try
        End Sub

        Protected Overrides Sub OnBeforeExpand(e As TreeViewCancelEventArgs)
            FillChildren(e.Node)
            MyBase.OnBeforeExpand(e)
        End Sub

        Public Property SelectedPath As String
            Get
                If SelectedNode Is Nothing Then Return ""
                Return CStr(SelectedNode.Tag)
            End Get
            Set(value As String)
                ShowFolder(value)
            End Set
        End Property

        ''' <summary>Opens the nodes down to path and selects it; a path outside the roots is ignored.</summary>
        Private Sub ShowFolder(path As String) Implements IShellFolderControl.ShowFolder
            Dim l_Target As String = NormalizeFolder(path)
            If l_Target = "" Then Exit Sub
            Dim l_Nodes As TreeNodeCollection = Nodes
            Dim l_Found As TreeNode = Nothing
            Do
                Dim l_Next As TreeNode = Nothing
                For Each l_Node As TreeNode In l_Nodes
                    Dim l_NodePath As String = CStr(l_Node.Tag)
                    If l_NodePath Is Nothing Then Continue For
                    Dim l_Prefix As String = If(l_NodePath.EndsWith(IO.Path.DirectorySeparatorChar), l_NodePath, l_NodePath & IO.Path.DirectorySeparatorChar)
                    If l_Target = l_NodePath OrElse l_Target.StartsWith(l_Prefix) Then
                        If l_Next Is Nothing OrElse l_NodePath.Length > CStr(l_Next.Tag).Length Then l_Next = l_Node
                    End If
                Next
                ' A hidden folder on the way (such as the one holding the program's data) is not
                ' listed, so it is added when the path leads through it.
                If l_Next Is Nothing AndAlso l_Found IsNot Nothing Then
                    Dim l_Name As String = l_Target.Substring(CStr(l_Found.Tag).TrimEnd(IO.Path.DirectorySeparatorChar).Length + 1).Split(IO.Path.DirectorySeparatorChar)(0)
                    l_Next = AddFolderNode(l_Nodes, IO.Path.Combine(CStr(l_Found.Tag), l_Name), l_Name)
                End If
                If l_Next Is Nothing Then Exit Do
                l_Found = l_Next
                If CStr(l_Next.Tag) = l_Target Then Exit Do
                FillChildren(l_Next)
                l_Nodes = l_Next.Nodes
            Loop
            If l_Found IsNot Nothing AndAlso l_Found IsNot SelectedNode Then SelectedNode = l_Found
        End Sub

        ''' <summary>Selects the parent of the selected folder.</summary>
        Public Sub GoUp()
            Dim l_Parent As DirectoryInfo = Nothing
            Try
                l_Parent = Directory.GetParent(SelectedPath)
            Catch ex As Exception
            End Try
            If l_Parent IsNot Nothing Then ShowFolder(l_Parent.FullName)
        End Sub

        Protected Overrides Sub OnAfterSelect(e As TreeViewEventArgs)
            MyBase.OnAfterSelect(e)
            If Not l_Filling AndAlso e.Node IsNot Nothing Then l_Connector?.FolderShown(Me, CStr(e.Node.Tag))
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ShellComboBox
        Inherits ComboBox
        Implements ISupportInitialize, IShellFolderControl

        Private l_Connector As ShellControlConnector
        Private l_SelectedPath As String = ""
        Private l_Filling As Boolean

        Public Property ShowFullPath As Boolean
        Public Property ShowRecycleBin As Boolean

        Public Property ShellControlConnector As ShellControlConnector
            Get
                Return l_Connector
            End Get
            Set(value As ShellControlConnector)
                l_Connector = value
                value?.Connect(Me)
            End Set
        End Property

        Public Property SelectedPath As String
            Get
                Return l_SelectedPath
            End Get
            Set(value As String)
                Dim l_Path As String = NormalizeFolder(value)
                If l_Path = "" OrElse l_Path = l_SelectedPath Then Exit Property
                ShowFolder(l_Path)
                l_Connector?.FolderShown(Me, l_Path)
            End Set
        End Property

        ''' <summary>Lists the folder and the folders above it, and shows the folder.</summary>
        Private Sub ShowFolder(path As String) Implements IShellFolderControl.ShowFolder
            l_SelectedPath = path
            l_Filling = True
            ' The list holds only the folder and the folders above it, as plain full paths without
            ' icons, whereas ShellBrowser's combo box lists the shell namespace with its drives
            ' and special folders.
            Items.Clear()
            Dim l_Dir As DirectoryInfo = New DirectoryInfo(path)
            While l_Dir IsNot Nothing
                Items.Insert(0, l_Dir.FullName)
                l_Dir = l_Dir.Parent
            End While
            SelectedIndex = Items.Count - 1
            l_Filling = False
        End Sub

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            MyBase.OnSelectedIndexChanged(e)
            If Not l_Filling AndAlso SelectedIndex >= 0 Then SelectedPath = CStr(SelectedItem)
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Enter Then SelectedPath = Text
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ShellListView
        Inherits ListView
        Implements ISupportInitialize, IShellFolderControl

        Private l_Connector As ShellControlConnector
        Private l_Path As String = ""
        Private l_Filter As String = ""
        Private l_ViewState As ViewState = ViewState.Icon
        Private l_ShowHidden As Boolean
        Private l_ThumbnailSize As New Size(96, 96)
        Private ReadOnly l_SmallIcons As New ImageList
        Private ReadOnly l_LargeIcons As New ImageList

        Public Property AutoSizeColumn As Integer
        Public Property IsDropTarget As Boolean
        Public Property ShowColorCompressed As Color
        Public Property ShowColorEncrypted As Color
        Public Property ShowRecycleBin As Boolean
        Public Property ThumbnailBorderColor As Color
        Public Property Thumbnails As Boolean
        Public Shadows Property Sorting As SortOrder = SortOrder.Ascending

        Public Event BeforeInvokeCommandOnSelected(sender As Object, e As InvokeCommandEventArgs)

        Public Sub New()
            l_SmallIcons.ColorDepth = ColorDepth.Depth32Bit
            l_SmallIcons.ImageSize = New Size(16, 16)
            l_LargeIcons.ColorDepth = ColorDepth.Depth32Bit
            SmallImageList = l_SmallIcons
            LargeImageList = l_LargeIcons
            Columns.Add("Name", 200)
            Columns.Add("Size", 80, HorizontalAlignment.Right)
            Columns.Add("Modified", 130)
            LabelEdit = False
            ApplyViewState()
        End Sub

        Public Property ShellControlConnector As ShellControlConnector
            Get
                Return l_Connector
            End Get
            Set(value As ShellControlConnector)
                l_Connector = value
                value?.Connect(Me)
            End Set
        End Property

        Public Property SpecialFolder As ShellFolder
            Get
                ' This getter always reports Desktop, whatever was set, whereas ShellBrowser's
                ' list view reports the special folder it was given.
                Return ShellFolder.Desktop
            End Get
            Set(value As ShellFolder)
                Path = SpecialFolderPath(value)
            End Set
        End Property

        ''' <summary>The folder shown; setting a path that is no folder changes nothing.</summary>
        Public Property Path As String
            Get
                Return l_Path
            End Get
            Set(value As String)
                Dim l_New As String = NormalizeFolder(value)
                If l_New = "" OrElse l_New = l_Path Then Exit Property
                ShowFolder(l_New)
                l_Connector?.FolderShown(Me, l_New)
            End Set
        End Property

        ''' <summary>File patterns separated by ";" (such as "*.jpg;*.png"); "" lists every file.</summary>
        Public Property Filter As String
            Get
                Return l_Filter
            End Get
            Set(value As String)
                l_Filter = If(value, "")
                FillItems()
            End Set
        End Property

        Public Property ShowHidden As Boolean
            Get
                Return l_ShowHidden
            End Get
            Set(value As Boolean)
                l_ShowHidden = value
                FillItems()
            End Set
        End Property

        Public Property ThumbnailSize As Size
            Get
                Return l_ThumbnailSize
            End Get
            Set(value As Size)
                l_ThumbnailSize = value
                ApplyViewState()
            End Set
        End Property

        Public Property ViewState As ViewState
            Get
                Return l_ViewState
            End Get
            Set(value As ViewState)
                l_ViewState = value
                ApplyViewState()
            End Set
        End Property

        ''' <summary>Names (without folder) of the selected files; folders are left out.</summary>
        Public ReadOnly Property SelectedFiles As List(Of String)
            Get
                Dim l_List As New List(Of String)
                For Each l_Item As ListViewItem In SelectedItems
                    If Not IsFolderItem(l_Item) Then l_List.Add(l_Item.Text)
                Next
                Return l_List
            End Get
        End Property

        Private Shared Function IsFolderItem(item As ListViewItem) As Boolean
            Return TypeOf item.Tag Is DirectoryInfo
        End Function

        Private Sub ShowFolder(folder As String) Implements IShellFolderControl.ShowFolder
            l_Path = folder
            FillItems()
        End Sub

        Private Sub ApplyViewState()
            Dim l_Large As Size
            Select Case l_ViewState
                Case ViewState.List
                    View = View.List
                Case ViewState.Details
                    View = View.Details
                Case ViewState.SmallIcon
                    View = View.SmallIcon
                Case ViewState.Tile
                    View = View.Tile
                Case Else
                    View = View.LargeIcon
            End Select
            If l_ViewState = ViewState.Thumbnails Then
                l_Large = New Size(Math.Min(256, Math.Max(16, l_ThumbnailSize.Width)), Math.Min(256, Math.Max(16, l_ThumbnailSize.Height)))
            Else
                l_Large = New Size(32, 32)
            End If
            If l_LargeIcons.ImageSize <> l_Large Then
                l_LargeIcons.ImageSize = l_Large
                FillItems()
            End If
        End Sub

        Private Function PatternMatches(name As String) As Boolean
            If l_Filter.Trim() = "" Then Return True
            For Each l_Pattern In l_Filter.Split(";"c)
                If l_Pattern.Trim() <> "" AndAlso (name Like l_Pattern.Trim() OrElse LCase(name) Like LCase(l_Pattern.Trim())) Then Return True
            Next
            Return False
        End Function

        Private Function IsShown(info As FileSystemInfo) As Boolean
            If l_ShowHidden Then Return True
            Return (info.Attributes And FileAttributes.Hidden) = 0 AndAlso Not info.Name.StartsWith(".")
        End Function

        ''' <summary>Lists the folders, then the files matching Filter, of Path.</summary>
        Private Sub FillItems()
            BeginUpdate()
            Items.Clear()
            l_SmallIcons.Images.Clear()
            l_LargeIcons.Images.Clear()
            ' Every folder and every file gets the same drawn glyph, where ShellBrowser shows each
            ' item's own shell icon.
            l_SmallIcons.Images.Add(Glyph(l_SmallIcons.ImageSize, True))
            l_SmallIcons.Images.Add(Glyph(l_SmallIcons.ImageSize, False))
            l_LargeIcons.Images.Add(Glyph(l_LargeIcons.ImageSize, True))
            l_LargeIcons.Images.Add(Glyph(l_LargeIcons.ImageSize, False))
            If l_Path <> "" Then
                Try
                    Dim l_Dir As New DirectoryInfo(l_Path)
                    Dim l_Dirs = l_Dir.GetDirectories()
                    Dim l_Files = l_Dir.GetFiles()
                    Array.Sort(l_Dirs, Function(a, b) String.Compare(a.Name, b.Name, StringComparison.OrdinalIgnoreCase))
                    Array.Sort(l_Files, Function(a, b) String.Compare(a.Name, b.Name, StringComparison.OrdinalIgnoreCase))
                    If Sorting = SortOrder.Descending Then
                        Array.Reverse(l_Dirs)
                        Array.Reverse(l_Files)
                    End If
                    For Each l_Sub In l_Dirs
                        If Not IsShown(l_Sub) Then Continue For
                        Dim l_Item As New ListViewItem(l_Sub.Name, 0) With {.Tag = l_Sub}
                        l_Item.SubItems.Add("")
                        l_Item.SubItems.Add(l_Sub.LastWriteTime.ToString("g"))
                        Items.Add(l_Item)
                    Next
                    For Each l_File In l_Files
                        If Not IsShown(l_File) OrElse Not PatternMatches(l_File.Name) Then Continue For
                        Dim l_Item As New ListViewItem(l_File.Name, ThumbnailIndex(l_File)) With {.Tag = l_File}
                        l_Item.SubItems.Add(Math.Ceiling(l_File.Length / 1024).ToString("#,0") & " KB")
                        l_Item.SubItems.Add(l_File.LastWriteTime.ToString("g"))
                        Items.Add(l_Item)
                    Next
                Catch ex As Exception
                End Try
            End If
            EndUpdate()
            OnSelectedIndexChanged(EventArgs.Empty)
        End Sub

        ''' <summary>In Thumbnails view, the index of a small copy of an image file; else the file glyph.</summary>
        Private Function ThumbnailIndex(file As FileInfo) As Integer
            If l_ViewState <> ViewState.Thumbnails Then Return 1
            Select Case file.Extension.ToLowerInvariant()
                Case ".jpg", ".jpeg", ".png", ".bmp", ".gif", ".tif", ".tiff"
                Case Else
                    Return 1
            End Select
            Try
                Using l_Src As Image = Image.FromFile(file.FullName)
                    Dim l_Box As Size = l_LargeIcons.ImageSize
                    Dim l_Scale As Double = Math.Min(l_Box.Width / l_Src.Width, l_Box.Height / l_Src.Height)
                    Dim l_Wi As Integer = Math.Max(1, CInt(l_Src.Width * l_Scale)), l_He As Integer = Math.Max(1, CInt(l_Src.Height * l_Scale))
                    Dim l_Thumb As New Bitmap(l_Box.Width, l_Box.Height)
                    Using g As Graphics = Graphics.FromImage(l_Thumb)
                        g.DrawImage(l_Src, (l_Box.Width - l_Wi) \ 2, (l_Box.Height - l_He) \ 2, l_Wi, l_He)
                        If Not ThumbnailBorderColor.IsEmpty Then
                            Using l_Pen As New Pen(ThumbnailBorderColor)
                                g.DrawRectangle(l_Pen, 0, 0, l_Box.Width - 1, l_Box.Height - 1)
                            End Using
                        End If
                    End Using
                    l_LargeIcons.Images.Add(l_Thumb)
                    Return l_LargeIcons.Images.Count - 1
                End Using
            Catch ex As Exception
                Return 1
            End Try
        End Function

        ''' <summary>A plain folder or page picture of the given size.</summary>
        Private Shared Function Glyph(size As Size, folder As Boolean) As Bitmap
            Dim l_Bmp As New Bitmap(size.Width, size.Height)
            Using g As Graphics = Graphics.FromImage(l_Bmp)
                Dim l_W As Integer = size.Width, l_H As Integer = size.Height
                If folder Then
                    g.FillRectangle(Brushes.Goldenrod, 1, l_H \ 4, l_W - 2, l_H * 3 \ 5)
                    g.FillRectangle(Brushes.Goldenrod, 1, l_H \ 6, l_W \ 3, l_H \ 8 + 1)
                Else
                    g.FillRectangle(Brushes.White, l_W \ 5, 1, l_W * 3 \ 5, l_H - 2)
                    g.DrawRectangle(Pens.Gray, l_W \ 5, 1, l_W * 3 \ 5, l_H - 3)
                End If
            End Using
            Return l_Bmp
        End Function

        ''' <summary>A folder opens; on a file the default command is offered to the program
        ''' first, and done by the system if no handler did it.</summary>
        Protected Overrides Sub OnItemActivate(e As EventArgs)
            MyBase.OnItemActivate(e)
            If SelectedItems.Count = 0 Then Exit Sub
            Dim l_Item As ListViewItem = SelectedItems(0)
            If IsFolderItem(l_Item) Then
                Path = DirectCast(l_Item.Tag, DirectoryInfo).FullName
                Exit Sub
            End If
            Dim l_Args As New InvokeCommandEventArgs("default")
            RaiseEvent BeforeInvokeCommandOnSelected(Me, l_Args)
            If Not l_Args.InvocationProcessed Then
                Try
                    Process.Start(DirectCast(l_Item.Tag, FileInfo).FullName)
                Catch ex As Exception
                End Try
            End If
        End Sub

        ''' <summary>Makes a new folder in Path (a number is added if the name is taken) and,
        ''' when edit is True, lets the user rename it in place.</summary>
        Public Sub CreateDir(name As String, edit As Boolean)
            If l_Path = "" Then Exit Sub
            Dim l_New As String = IO.Path.Combine(l_Path, name)
            Dim l_N As Integer = 2
            While Directory.Exists(l_New) OrElse File.Exists(l_New)
                l_New = IO.Path.Combine(l_Path, name & " (" & l_N & ")")
                l_N += 1
            End While
            Directory.CreateDirectory(l_New)
            FillItems()
            For Each l_Item As ListViewItem In Items
                If IsFolderItem(l_Item) AndAlso DirectCast(l_Item.Tag, DirectoryInfo).FullName = l_New Then
                    l_Item.Selected = True
                    l_Item.EnsureVisible()
                    If edit Then
                        LabelEdit = True
                        l_Item.BeginEdit()
                    End If
                End If
            Next
        End Sub

        Protected Overrides Sub OnAfterLabelEdit(e As LabelEditEventArgs)
            MyBase.OnAfterLabelEdit(e)
            LabelEdit = False
            If e.CancelEdit OrElse String.IsNullOrEmpty(e.Label) Then Exit Sub
            Dim l_Info = TryCast(Items(e.Item).Tag, DirectoryInfo)
            If l_Info Is Nothing Then Exit Sub
            Try
                l_Info.MoveTo(IO.Path.Combine(l_Path, e.Label))
                BeginInvoke(New MethodInvoker(AddressOf FillItems))
            Catch ex As Exception
                e.CancelEdit = True
            End Try
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
