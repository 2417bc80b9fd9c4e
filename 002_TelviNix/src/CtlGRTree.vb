' Wraps a shell tree view as a folder picker. Its root and selected paths are exposed as string
' properties, and SelectionChanged is raised whenever the tree's selection changes.
Imports Jam.Shell

Public Class CtlGRTree

    Public Event SelectionChanged()

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property RootFolder As String
        Get
            RootFolder = SHTreeView1.RootedAtFileSystemFolder
        End Get
        Set(value As String)
            SHTreeView1.RootedAtFileSystemFolder = value
        End Set
    End Property

    Public Property SelectedFolder As String
        Get
            SelectedFolder = SHTreeView1.SelectedPath
        End Get
        Set(value As String)
            ' Any exception from setting the path is discarded, so assigning a folder the tree
            ' rejects never throws to the caller.
            Try
                SHTreeView1.SelectedPath = value
            Catch ex As Exception
            End Try
        End Set
    End Property

    Private Sub SHTreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles SHTreeView1.AfterSelect
        RaiseEvent SelectionChanged()
    End Sub

    Private Sub SHTreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles SHTreeView1.NodeMouseClick

    End Sub
End Class
