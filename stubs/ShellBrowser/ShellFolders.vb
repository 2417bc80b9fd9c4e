' Stands in for the folder model of the ShellBrowser library (namespace Jam.Shell): ShellFolder,
' ViewState, InvokeCommandEventArgs and ShellControlConnector, which keeps the connected tree,
' list and combo box on one folder and holds the history of visited folders.
Imports System.ComponentModel
Imports System.IO

Namespace Jam.Shell

    ''' <summary>Special folders by their shell numbers.</summary>
    Public Enum ShellFolder
        Desktop = 0
        Personal = 5
        MyPictures = 39
        DesktopDirectory = 16
        Drives = 17
    End Enum

    Public Enum ViewState
        Icon = 1
        SmallIcon = 2
        List = 3
        Details = 4
        Thumbnails = 5
        Thumbnail = 5
        Tile = 6
    End Enum

    Public Class InvokeCommandEventArgs
        Inherits EventArgs
        Public ReadOnly Property Command As String
        ''' <summary>Set by a handler that has done the command itself.</summary>
        Public Property InvocationProcessed As Boolean
        Public Sub New(command As String)
            Me.Command = command
        End Sub
    End Class

    ''' <summary>A control that shows one folder and can be told to show another.</summary>
    Friend Interface IShellFolderControl
        Sub ShowFolder(path As String)
    End Interface

    Friend Module ShellPaths
        ''' <summary>The file-system folder a special folder stands for here.</summary>
        Public Function SpecialFolderPath(folder As ShellFolder) As String
            Dim l_Path As String = ""
            Select Case folder
                Case ShellFolder.Desktop, ShellFolder.DesktopDirectory
                    l_Path = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
                Case ShellFolder.Personal
                    l_Path = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
                Case ShellFolder.MyPictures
                    l_Path = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
                Case ShellFolder.Drives
                    l_Path = Path.GetPathRoot(Environment.CurrentDirectory)
            End Select
            If l_Path = "" OrElse Not Directory.Exists(l_Path) Then l_Path = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)
            Return l_Path
        End Function

        ''' <summary>The folder path in one form, without a closing separator, or "" if it is no folder.</summary>
        Public Function NormalizeFolder(value As String) As String
            If String.IsNullOrEmpty(value) Then Return ""
            Dim l_Path As String = value.Replace("\"c, Path.DirectorySeparatorChar)
            Try
                If Not Directory.Exists(l_Path) Then Return ""
                l_Path = Path.GetFullPath(l_Path)
            Catch ex As Exception
                Return ""
            End Try
            Dim l_Root As String = Path.GetPathRoot(l_Path)
            If l_Path.Length > l_Root.Length Then l_Path = l_Path.TrimEnd(Path.DirectorySeparatorChar)
            Return l_Path
        End Function
    End Module

    Public Class ShellControlConnector
        Inherits Component

        Private ReadOnly l_Controls As New List(Of IShellFolderControl)
        Private ReadOnly l_History As New List(Of String)
        Private l_Cursor As Integer = -1
        Private l_Moving As Boolean

        Public Event FolderChanged As EventHandler

        Public Property Enabled As Boolean = True

        Public ReadOnly Property HistoryCount As Integer
            Get
                Return l_History.Count
            End Get
        End Property

        Public ReadOnly Property HistoryCursor As Integer
            Get
                Return l_Cursor
            End Get
        End Property

        Friend Sub Connect(ctl As IShellFolderControl)
            If Not l_Controls.Contains(ctl) Then l_Controls.Add(ctl)
        End Sub

        ''' <summary>Called by a connected control that moved to path: the others follow and the
        ''' folder goes into the history after the cursor.</summary>
        Friend Sub FolderShown(source As IShellFolderControl, path As String)
            If l_Moving OrElse Not Enabled Then Exit Sub
            If l_Cursor >= 0 AndAlso l_History(l_Cursor) = path Then Exit Sub
            l_Moving = True
            Try
                For Each l_Ctl In l_Controls
                    If l_Ctl IsNot source Then l_Ctl.ShowFolder(path)
                Next
            Finally
                l_Moving = False
            End Try
            If l_Cursor < l_History.Count - 1 Then l_History.RemoveRange(l_Cursor + 1, l_History.Count - l_Cursor - 1)
            l_History.Add(path)
            l_Cursor = l_History.Count - 1
            RaiseEvent FolderChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Goes back (negative) or forward in the history.</summary>
        Public Sub MoveInHistory(steps As Integer)
            Dim l_New As Integer = l_Cursor + steps
            If l_New < 0 OrElse l_New >= l_History.Count Then Exit Sub
            l_Cursor = l_New
            l_Moving = True
            Try
                For Each l_Ctl In l_Controls
                    l_Ctl.ShowFolder(l_History(l_Cursor))
                Next
            Finally
                l_Moving = False
            End Try
            RaiseEvent FolderChanged(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
