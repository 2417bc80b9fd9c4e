' Provides a path picker made of a text box and a browse button that works in directory or file
' mode. The Path setter is the single gate: it takes a value only if a directory or file exists
' there, as the mode requires, then shows it and saves it under the settings key.
' LoadDialogSettings stores that key and restores the last saved path. The button either opens a
' dialog itself or, when DirectSelect is False, only raises SelectPathBtnClicked for the host.
' Because Path checks the mode, SelectMode should be set before a path is loaded or assigned.
Imports Microsoft.VisualBasic.FileIO.FileSystem

Public Class SolmeBexPathSelect
    Private l_Path As String
    Private l_SaveSettingsKey As String
    Public Enum PathSelectMode
        DirectorySelect
        FileSelect
    End Enum
    Private l_SelectMode As PathSelectMode = PathSelectMode.DirectorySelect
    ''' <summary>
    ''' if true the the control will lunch the specific SelectModes
    ''' </summary>
    ''' <remarks></remarks>
    Public Property DirectSelect As Boolean = True
    Public Event SelectPathBtnClicked()
    Public Event PathChanged(ByVal NewPath As String)
    Sub New()
        InitializeComponent()
        DirectSelect = True
        ' At this point l_SelectMode still has its default DirectorySelect, so a new control
        ' always starts at C:\.
        If l_SelectMode = PathSelectMode.DirectorySelect Then
            l_Path = "C:\"
            TxtPath.Text = "C:\"
        End If
    End Sub

    Property Path As String
        Get
            Return l_Path
        End Get
        Set(value As String)
            ' A value that does not exist for the current mode is dropped silently, and Path keeps
            ' its old value.
            If l_SelectMode = PathSelectMode.DirectorySelect AndAlso DirectoryExists(value) Then
                l_Path = value
                TxtPath.Text = l_Path
                SaveDialogSettings()
            End If

            If l_SelectMode = PathSelectMode.FileSelect AndAlso FileExists(value) Then
                l_Path = value
                TxtPath.Text = l_Path
                SaveDialogSettings()
            End If
        End Set
    End Property

    Private Property PathWithRaiseEvent As String
        Get
            Return Path
        End Get
        Set(value As String)
            Path = value
            ' Reports the current l_Path, so if the setter rejected the value, the event still
            ' fires with the old path.
            If DirectSelect Then
                RaiseEvent PathChanged(l_Path)
            End If
        End Set
    End Property


    Private Sub BtnSelectFolder_Click(sender As System.Object, e As System.EventArgs) Handles BtnSelectFolder.Click
        If l_SelectMode = PathSelectMode.DirectorySelect Then
            If DirectSelect Then
                Dim FSo As New FolderBrowserDialog
                FSo.SelectedPath = l_Path
                If FSo.ShowDialog = DialogResult.OK Then
                    PathWithRaiseEvent = FSo.SelectedPath
                End If
                FSo.Dispose()
                FSo = Nothing
            Else
                ' Lets the host run its own selection, which it can return by setting Path.
                RaiseEvent SelectPathBtnClicked()
            End If
        End If

        If l_SelectMode = PathSelectMode.FileSelect Then
            If DirectSelect Then
                Dim FSo As String()
                If GlblCtl_FrmFileOpenDialog Is Nothing Then
                    Dim sFso As New ClsShellRelateds
                    Dim TMp As String = ""
                    FSo = sFso.FileOpenWithPreview(TMp, False, FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, 10, Application.ProductName & "_PosPathSelect_" & l_SaveSettingsKey)
                Else
                    FSo = GlblCtl_FrmFileOpenDialog.OpenImageFileDialog("", False, FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, 10, Application.ProductName & "_PosPathSelect_" & l_SaveSettingsKey)
                End If
                ' Only the first returned name is used. A Nothing result or an empty first entry
                ' counts as a cancelled dialog.
                If Not FSo Is Nothing AndAlso FSo(0) <> "" Then
                    Path = FSo(0)
                    RaiseEvent PathChanged(Path)
                End If

            Else

                RaiseEvent SelectPathBtnClicked()
            End If

        End If
    End Sub
    ''' <summary>
    ''' Loads the in the dialog saved path
    ''' </summary>
    ''' <param name="SaveSettingsKey">The key to load the Path.</param>
    ''' <remarks></remarks>
    Public Sub LoadDialogSettings(SaveSettingsKey As String)
        If SaveSettingsKey <> "" Then
            ' The key is stored before Path is set so that the assignment below saves straight
            ' back under the same key.
            l_SaveSettingsKey = SaveSettingsKey
            Try
                ' Passing the current Path as the default keeps it unchanged when nothing was
                ' saved yet. Errors are swallowed, so a failed read leaves the path as it was.
                Path = GetSetting(RegKeyBrandUser, "PosPathSelect." & SaveSettingsKey, "Me.Path", Path)
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Saves the Dialg settings so it loads the last used path all the time
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveDialogSettings()
        ' Without a key set by LoadDialogSettings, nothing is saved.
        If l_SaveSettingsKey <> "" Then
            SaveSetting(RegKeyBrandUser, "PosPathSelect." & l_SaveSettingsKey, "Me.Path", Path)
        End If
    End Sub

    Public Property SelectMode As PathSelectMode
        Get
            Return l_SelectMode
        End Get
        Set(value As PathSelectMode)
            l_SelectMode = value
        End Set
    End Property
End Class
