' Stands in for Microsoft.VisualBasic.Compatibility.VB6.FileListBox: a list box that lists the
' names of the files in Path matching Pattern (patterns separated by ";"), sorted by name.
Imports System.IO

Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Class FileListBox
        Inherits ListBox

        Private l_Path As String = Directory.GetCurrentDirectory()
        Private l_Pattern As String = "*.*"

        Public Sub New()
            Sorted = False
        End Sub

        Public Property Path As String
            Get
                Return l_Path
            End Get
            Set(value As String)
                If value Is Nothing Then value = ""
                Dim l_Dir As String = value.Replace("\"c, IO.Path.DirectorySeparatorChar)
                If Not Directory.Exists(l_Dir) Then Throw New DirectoryNotFoundException("Path not found: " & value)
                ' The caller's spelling is kept, as callers add "\" and a name to it.
                l_Path = value.TrimEnd("\"c, "/"c)
                If l_Path = "" Then l_Path = value
                RefreshList()
            End Set
        End Property

        Public Property Pattern As String
            Get
                Return l_Pattern
            End Get
            Set(value As String)
                l_Pattern = If(value, "")
                RefreshList()
            End Set
        End Property

        Public Overrides Sub Refresh()
            RefreshList()
            MyBase.Refresh()
        End Sub

        Private Sub RefreshList()
            BeginUpdate()
            Items.Clear()
            Dim l_Names As New SortedSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Try
                Dim l_Dir As String = l_Path.Replace("\"c, IO.Path.DirectorySeparatorChar)
                For Each l_One In l_Pattern.Split(";"c)
                    Dim l_Pat As String = l_One.Trim()
                    If l_Pat = "" Then Continue For
                    ' Hidden and system files are listed here too, unlike the VB6 FileListBox,
                    ' whose Hidden and System properties are False by default and keep such files
                    ' out.
                    For Each l_File In Directory.GetFiles(l_Dir)
                        Dim l_Name As String = IO.Path.GetFileName(l_File)
                        If LCase(l_Name) Like LCase(l_Pat) OrElse (l_Pat = "*.*" AndAlso Not l_Name.Contains(".")) Then l_Names.Add(l_Name)
                    Next
                Next
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
            For Each l_Name In l_Names
                Items.Add(l_Name)
            Next
            EndUpdate()
        End Sub
    End Class

End Namespace
