' Shows a thumbnail-view open dialog for image files and remembers the last used folder under each
' settings key. Each file the user highlights in the dialog is previewed in the embedded preview
' and info controls.
Imports FileDialogExtenders
Imports Win32Types

Public Class CtlCustFileDlg
    Inherits FileDialogControlBase

    Public Sub New()


        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Function OpenImageFileDialog(Optional ByVal l_StartDir As String = "", Optional ByVal AllowMutliSelect As Boolean = True, Optional ByVal FilterType As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, Optional ByVal MaxAllowSelectedItems As Long = 10, Optional ByVal l_SaveSettingsKey As String = "")
        FileDlgDefaultViewMode = FolderViewMode.FVM_THUMBNAIL
        ' The filter string separates patterns with commas, but file dialog filters separate
        ' patterns with semicolons, so the commas are replaced.
        FileDlgFilter = Replace(GraphicFileFormatsFilterString(FilterType), ",", ";")
        If l_StartDir = "" Then
            ' When no start folder is given, the folder last saved under this key is used, falling
            ' back to the user's Pictures folder.
            l_StartDir = GetSetting(RegKeyBrandUser, "CtlCustFileDlg." & l_SaveSettingsKey, "StartDir", My.Computer.FileSystem.SpecialDirectories.MyPictures)
        End If
        FileDlgInitialDirectory = l_StartDir
        FileDlgType = FileDialogType.FiletypeOpen
        FileDlgCaption = "Open"
        ' On cancel the function returns Nothing. On OK, the parent folder of the chosen file is
        ' stored so the next call starts there.
        If ShowDialog() = Windows.Forms.DialogResult.OK Then
            Call SaveSetting(RegKeyBrandUser, "CtlCustFileDlg." & l_SaveSettingsKey, "StartDir", Microsoft.VisualBasic.FileIO.FileSystem.GetParentPath(FileDlgFileName))
            OpenImageFileDialog = FileDlgFileName
        End If
    End Function

    Private Sub CtlFileDLG_EventFileNameChanged(ByVal sender As System.Windows.Forms.IWin32Window, ByVal filePath As String) Handles MyBase.EventFileNameChanged
        SolmeBexThubmView1.PreviewFile(filePath, Nothing, True)
        SolmeBexThubmInfo1.SetInfo(SolmeBexThubmView1.PrivewedImageInfo)
    End Sub

End Class
