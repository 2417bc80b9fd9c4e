' Shows a thumbnail of an image in Pic1 and lets the user replace it, either through a local
' file-open dialog or through a cloud object browser. InitControl or InitControlForPPPCloud is
' called first; it sets the initial thumbnail and picks the mode that later clicks will use. A
' click on the button or the picture raises the start event, loads the chosen image, redraws the
' thumbnail and raises NewImageLoaded, then raises the end event. LastImagePath carries over
' between clicks, so the next dialog opens in the previous image's folder, and it is exposed
' read-only.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging

Public Class SolmeBexImageSelector
    ''' <summary>
    ''' Mode flag read by the click handler: True browses the cloud, False opens the local file
    ''' dialog.
    ''' </summary>
    Dim ControlPPPWebCloudMode As Boolean = False
    Dim l_WebItemsSubCategoryID As Long
    Dim l_ProductRootURL As String
    Dim l_DialogTitle As String
    Dim Class_GlblFrmFileOpenDialog As FileOpenDialogWP
    Dim LastImagePath As String
    Dim StartupPath As String

    Public Event UserInteractSelectImageStarted()
    Public Event UserInteractSelectImageEnded()
    Public Event NewImageLoaded(ByRef l_NewImage As Bitmap)

    ''' <summary>
    ''' Switches to local-file mode and reuses the caller's dialog when one is passed, so several
    ''' selectors can share it; otherwise it creates a private one.
    ''' </summary>
    Public Sub InitControl(ByRef l_Bmp As Bitmap, Optional ByVal l_StartupPath As String = "", Optional ByRef pGlblFrmFileOpenDialog As FileOpenDialogWP = Nothing)
        ControlPPPWebCloudMode = False
        If pGlblFrmFileOpenDialog IsNot Nothing Then
            Class_GlblFrmFileOpenDialog = pGlblFrmFileOpenDialog
        Else
            Class_GlblFrmFileOpenDialog = Nothing
            Class_GlblFrmFileOpenDialog = New FileOpenDialogWP
        End If
        StartupPath = l_StartupPath

        If l_Bmp IsNot Nothing Then
            MdlBitmapFunctions.ResizeBitmap_ForThumb(l_Bmp, Pic1.Image, Pic1.Width, Pic1.Height, System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear)
        Else
            Pic1.Image = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Stores the browse arguments for later clicks and leaves the file dialog and StartupPath
    ''' unchanged.
    ''' </summary>
    Public Sub InitControlForPPPCloud(ByRef l_Bmp As Bitmap, m_WebItemsSubCategoryID As Long, m_ProductRootURL As String, m_DialogTitle As String)
        If l_Bmp IsNot Nothing Then
            MdlBitmapFunctions.ResizeBitmap_ForThumb(l_Bmp, Pic1.Image, Pic1.Width, Pic1.Height, System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear)
        Else
            Pic1.Image = Nothing
        End If
        ControlPPPWebCloudMode = True
        l_WebItemsSubCategoryID = m_WebItemsSubCategoryID
        l_ProductRootURL = m_ProductRootURL
        l_DialogTitle = m_DialogTitle

    End Sub

    Private Sub BtnSelect_Click(sender As Object, e As EventArgs) Handles BtnSelect.Click, Pic1.Click
        RaiseEvent UserInteractSelectImageStarted()
        If ControlPPPWebCloudMode = True Then
            Dim l_FrmObjectsTreeBrowser As New FrmObjectsTreeBrowser
            Dim l_BrowsedFile As String = l_FrmObjectsTreeBrowser.BrowsePPPCloudObjectsDir(l_WebItemsSubCategoryID, l_ProductRootURL, l_DialogTitle)

            ' An empty result means the browse was cancelled, so only the end event follows.
            If l_BrowsedFile <> "" Then
                LastImagePath = l_BrowsedFile
                Dim l_NewLoadedImage As Bitmap = CType(BitmapFromURL(l_BrowsedFile), System.Drawing.Bitmap)
                MdlBitmapFunctions.ResizeBitmap_ForThumb(l_NewLoadedImage, Pic1.Image, Pic1.Width, Pic1.Height, System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear)

                ' Listeners receive the full-size bitmap, not the thumbnail drawn into Pic1.
                RaiseEvent NewImageLoaded(l_NewLoadedImage)
            End If
        Else

            Dim l_DefaultSelectImagePath As String

            ' A non-empty StartupPath takes priority over the last image's folder. If the chosen
            ' folder does not exist, or probing it throws, the dialog gets no default folder.
            Try
                If StartupPath = "" Then
                    If FileIO.FileSystem.DirectoryExists(FileIO.FileSystem.GetParentPath(LastImagePath)) = True Then
                        l_DefaultSelectImagePath = FileIO.FileSystem.GetParentPath(LastImagePath)
                    End If
                Else
                    If FileIO.FileSystem.DirectoryExists(StartupPath) = True Then
                        l_DefaultSelectImagePath = StartupPath
                    End If
                End If

            Catch ex As Exception
            End Try

            ' Only the first returned path is used.
            Dim l_SelectedFiles() As String = Class_GlblFrmFileOpenDialog.OpenImageFileDialog(l_DefaultSelectImagePath, False, FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, 10, "")
            GC.Collect()
            If IsNothing(l_SelectedFiles) = False Then
                If l_SelectedFiles(0) <> "" Then
                    Dim lc_HourGlass As New ClsHourGlass
                    LastImagePath = l_SelectedFiles(0)
                    Dim l_NewLoadedImage As Bitmap = LoadImageFromFileToBimap(LastImagePath)
                    MdlBitmapFunctions.ResizeBitmap_ForThumb(l_NewLoadedImage, Pic1.Image, Pic1.Width, Pic1.Height, System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear)

                    RaiseEvent NewImageLoaded(l_NewLoadedImage)

                End If
            End If
        End If
        ' Raised after either branch, whether or not an image was chosen.
        RaiseEvent UserInteractSelectImageEnded()
    End Sub


    ''' <summary>
    ''' Holds the last path picked in either mode and stays unset until the first selection.
    ''' </summary>
    Public ReadOnly Property LoadedImagePath() As String
        Get
            LoadedImagePath = LastImagePath
        End Get
    End Property

End Class
