' Saves the control's active frame to disk, either as a project file through SaveProject or as an
' image file written by an IEImage object. The IEV_ routines render the frame together with a mask
' bitmap and turn the mask into an alpha channel before saving. SaveAsImageToFile renders the
' frame without alpha and keeps asking for a path until the user picks one it accepts. Both
' two-step save routines first copy the file at PPPImgActiveFilePath into AppDataRoot\Backups,
' choose a writer by file extension, and then delete that copy. After a write succeeds, they set
' PPPImgActiveFilePath to the written path and clear l_ImageChangedSinceLastSave.
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Declaration section"
#End Region

    ''' <summary>
    ''' Returns False without writing when l_SavePath is empty, because the function result is only
    ''' set inside the If below.
    ''' </summary>
    Public Function IEV_SaveImageToFile(l_SavePath As String) As Boolean
        ' LegacyBitmap follows IevLegacyMode, and the preview and dialog options are set to match
        ' the Save As path below.
        Dim l_IEimage As New RenviTra.IEvolution.IEImage
        l_IEimage.LegacyBitmap = IevLegacyMode
        l_IEimage.PreviewParams = l_IEimage.PreviewParams Or RenviTra.IEvolution.IEImage.PreviewParamsOptions.ImageData
        l_IEimage.SimplifiedParamsDialogs = False
        ' Renders the frame twice at the same size. The extra True argument in the second call
        ' makes it render the mask bitmap used for the alpha channel.
        Dim l_Bmp As New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        PPPImgActiveFrame.RenderImageIntoBitmap(l_Bmp, 0, 0, ActiveFrameWidthPx, ActiveFrameHeightPx, 1, False)
        Dim l_MaskBmp As New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        PPPImgActiveFrame.RenderImageIntoBitmap(l_MaskBmp, 0, 0, ActiveFrameWidthPx, ActiveFrameHeightPx, 1, False, True)
        '---- 20-02-2020 Alpha Channel EXTRACT PROCESS
        '---- Step 2 Add alpha channel to Rendered Bitmap
        l_Bmp = CloneBitmapArea(l_Bmp, New Rectangle(0, 0, l_Bmp.Width, l_Bmp.Height), System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        SetSrcBitmap_As_DesBitmap_AlphaChannel(l_Bmp, l_MaskBmp, 0, 0, l_Bmp.Width, l_Bmp.Height, 0, 0, 0)
        l_IEimage.CopyFromImage(l_Bmp)
        ' Both DPI values are written into the image's IO parameters so that the saved file
        ' carries the control's resolution.
        l_IEimage.IOParams.DpiX = DPI
        l_IEimage.IOParams.DpiY = DPI
        Dim l_CurrentSavePath As String = l_SavePath
        If l_CurrentSavePath <> "" Then
            ' Calls the overload that takes an IEImage. That overload does the backup, picks the
            ' writer by extension and handles errors.
            IEV_SaveImageToFile = IEV_SaveImageToFile(l_CurrentSavePath, l_IEimage)
        End If
        ' The IEImage is disposed on every path, including when no save ran.
        l_IEimage.Dispose()
        l_IEimage = Nothing


    End Function
    ''' <summary>
    ''' Builds the same alpha-channel image as IEV_SaveImageToFile, but asks for the target through
    ''' the image's own save dialog.
    ''' </summary>
    Public Function IEV_SaveAsImageToFile(l_SavePath As String) As Boolean
        Dim l_IsFileSaved As Boolean = False
        Dim l_IEimage As New RenviTra.IEvolution.IEImage
        l_IEimage.LegacyBitmap = IevLegacyMode
        l_IEimage.PreviewParams = l_IEimage.PreviewParams Or RenviTra.IEvolution.IEImage.PreviewParamsOptions.ImageData
        l_IEimage.SimplifiedParamsDialogs = False
        Dim l_Bmp As New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        PPPImgActiveFrame.RenderImageIntoBitmap(l_Bmp, 0, 0, ActiveFrameWidthPx, ActiveFrameHeightPx, 1, False)
        Dim l_MaskBmp As New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        PPPImgActiveFrame.RenderImageIntoBitmap(l_MaskBmp, 0, 0, ActiveFrameWidthPx, ActiveFrameHeightPx, 1, False, True)
        '---- 20-02-2020 Alpha Channel EXTRACT PROCESS
        '---- Step 2 Add alpha channel to Rendered Bitmap
        l_Bmp = CloneBitmapArea(l_Bmp, New Rectangle(0, 0, l_Bmp.Width, l_Bmp.Height), System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        SetSrcBitmap_As_DesBitmap_AlphaChannel(l_Bmp, l_MaskBmp, 0, 0, l_Bmp.Width, l_Bmp.Height, 0, 0, 0)
        l_IEimage.CopyFromImage(l_Bmp)
        l_IEimage.IOParams.DpiX = DPI
        l_IEimage.IOParams.DpiY = DPI
        ' The dialog starts in the folder and file name taken from l_SavePath and offers only the
        ' *.fpos filter. An empty returned path skips the save, and the function returns False.
        Dim l_CurrentSavePath As String = l_IEimage.ExecuteSaveDialog(FileIO.FileSystem.GetParentPath(l_SavePath), FileIO.FileSystem.GetName(l_SavePath), False, 0, ReBrandName + " Image|*.fpos", "Save As", "")
        If l_CurrentSavePath <> "" Then
            l_IsFileSaved = IEV_SaveImageToFile(l_CurrentSavePath, l_IEimage)
        End If
        l_IEimage.Dispose()
        l_IEimage = Nothing
        ' A write error is shown by the overload's message box and gives False here.
        Return l_IsFileSaved
    End Function
    ''' <summary>
    ''' The image passed in is only read and written to; the ByRef variable itself is never
    ''' reassigned.
    ''' </summary>
    Public Function IEV_SaveImageToFile(ByVal l_SavePath As String, ByRef RelatedIEviewer As RenviTra.IEvolution.IEImage) As Boolean

        ' Backup step: if the current active file exists, a copy of it with the same name goes
        ' into the Backups folder, replacing any older copy. Any failure clears l_BackupsFilePath,
        ' so the later metadata and cleanup steps skip it.
        Dim l_BackupsDir As String = AppDataRoot + "\Backups"
        Dim l_BackupsFilePath As String = ""
        Try
            If FileIO.FileSystem.FileExists(PPPImgActiveFilePath) Then
                If Not FileIO.FileSystem.FileExists(l_BackupsDir) Then
                    FileIO.FileSystem.CreateDirectory(l_BackupsDir)
                End If

                l_BackupsFilePath = l_BackupsDir + "\" + FileIO.FileSystem.GetName(PPPImgActiveFilePath)
                If FileIO.FileSystem.FileExists(l_BackupsFilePath) Then
                    FileIO.FileSystem.DeleteFile(l_BackupsFilePath)
                End If
                FileIO.FileSystem.CopyFile(PPPImgActiveFilePath, l_BackupsFilePath)
            End If
        Catch ex As Exception
            l_BackupsFilePath = ""
        End Try


        Try


            ' The extension is compared in lower case, so "PNG" and "png" take the same branch.
            Select Case LCase(GetFileExt(l_SavePath))
                Case "fpos"
                    SaveProject(l_SavePath)
                Case "jpg", "tif", "bmp", "jpeg", "tiff", "gif", "png", "ico", "wmf", "emf"


                    ' When a backup exists, its image info is loaded into the IEImage before
                    ' saving, so the new file takes metadata from the file that was open.
                    If FileIO.FileSystem.FileExists(l_BackupsFilePath) Then
                        RelatedIEviewer.LoadImageInfo(l_BackupsFilePath)
                    End If

                    ' The format argument is -1 cast to IEFileFormats, not a format chosen from
                    ' the extension here.
                    RelatedIEviewer.SaveImage(l_SavePath, CType(-1, RenviTra.IEvolution.IEFileFormats))
                Case Else
                    ' Any other extension is saved as a project with ".fpos" added, so "photo.xyz"
                    ' becomes "photo.xyz.fpos".
                    l_SavePath = l_SavePath + ".fpos"
                    SaveProject(l_SavePath)
            End Select
            ' Only reached when the writer did not throw, and it records the path that was
            ' actually written, including an added ".fpos".
            PPPImgActiveFilePath = l_SavePath
            l_ImageChangedSinceLastSave = False
            IEV_SaveImageToFile = True
        Catch ex As Exception
            ' Every failure in the save ends here with one message. Nothing is rethrown; the
            ' False result tells callers that the write failed.
            MsgBox("Path/File access error – Check if you have permissions to write to this file/directory and that the file that you are trying to save to is a not Read Only or a System File. The saveing of the file has failed." + vbNewLine + vbNewLine + "To solve the problem please try to save your photos to My Photos or to My Documents folder")
        End Try
        ' Cleanup runs whether the save worked or failed. Errors here are ignored so they cannot
        ' change the result.
        Try
            If l_BackupsFilePath <> "" AndAlso FileIO.FileSystem.FileExists(l_BackupsFilePath) Then
                FileIO.FileSystem.DeleteFile(l_BackupsFilePath)
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Renders the frame without alpha and lets the user pick a format and path. Existing files
    ''' need confirmation before they are overwritten.
    ''' </summary>
    Public Function SaveAsImageToFile(l_SavePath As String, Optional DlgFileFormats As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects) As Boolean

        Dim l_IsFileSaved As Boolean = False
        Dim l_Bmp As New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        PPPImgActiveFrame.RenderImageIntoBitmap(l_Bmp, 0, 0, ActiveFrameWidthPx, ActiveFrameHeightPx, 1, False)

        Dim l_ImgOnly As New RenviTra.IEvolution.IEImage
        l_ImgOnly.LegacyBitmap = IevLegacyMode
        l_ImgOnly.CopyFromImage(l_Bmp)
        ' When the suggested target already exists, its image info is loaded into the new image,
        ' so an overwrite keeps that file's metadata.
        If FileIO.FileSystem.FileExists(l_SavePath) Then l_ImgOnly.LoadImageInfo(l_SavePath)
        l_ImgOnly.IOParams.DpiX = DPI
        l_ImgOnly.IOParams.DpiY = DPI
        l_ImgOnly.SimplifiedParamsDialogs = False

        ' These calls are made on the IEImage type, not on l_ImgOnly, and they remove five formats
        ' before the dialog is shown.
        RenviTra.IEvolution.IEImage.FileFormatRemove(RenviTra.IEvolution.IEFileFormats.EPS)
        RenviTra.IEvolution.IEImage.FileFormatRemove(RenviTra.IEvolution.IEFileFormats.INFO)
        RenviTra.IEvolution.IEImage.FileFormatRemove(RenviTra.IEvolution.IEFileFormats.JpegNewJFIF)
        RenviTra.IEvolution.IEImage.FileFormatRemove(RenviTra.IEvolution.IEFileFormats.JpegNewExif)
        RenviTra.IEvolution.IEImage.FileFormatRemove(RenviTra.IEvolution.IEFileFormats.IFF_ILBM)

        Dim l_CurrentSavePath As String = ""
        Do While True
            ' Each pass shows the dialog again. The project filter string is passed unless
            ' DlgFileFormats is WebPhotoFilesFormatOnly, in which case an empty filter string is
            ' passed.
            l_CurrentSavePath = l_ImgOnly.ExecuteSaveDialog(FileIO.FileSystem.GetParentPath(l_SavePath), FileIO.FileSystem.GetName(l_SavePath), False, 0, IIf(DlgFileFormats <> FileOpenDialogWP_GraphicFilterType.WebPhotoFilesFormatOnly, GraphicFileFormatsFilterString(FileOpenDialogWP_GraphicFilterType.ProjectFilesOnle), ""), "Save", "")

            If l_CurrentSavePath <> "" Then
                ' Choosing PSD or PSB shows a message and loops back to the dialog instead of
                ' saving.
                If (LCase(GetFileExt(l_CurrentSavePath)) = "psd" Or LCase(GetFileExt(l_CurrentSavePath)) = "psb") Then
                    MsgBox("Currenly PPP supports only export (open) PSD/PSB files. Please select anothe save format")
                Else
                    If l_CurrentSavePath <> "" Then
                        If FileIO.FileSystem.FileExists(l_CurrentSavePath) Then
                            If MsgBox(Replace("~ already exists, Do you want to replace it?", "~", FileIO.FileSystem.GetName(l_CurrentSavePath)), MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                                ' Answering No to the overwrite question reopens the dialog;
                                ' answering Yes falls through to the save.
                                Continue Do
                            End If
                        End If
                        ' Passes the prepared image, so SaveImageToFile uses it as it is and does
                        ' not build its own. The JPEG quality is fixed at 80.
                        l_IsFileSaved = SaveImageToFile(l_CurrentSavePath, 80, l_ImgOnly)

                    End If
                    Exit Do
                End If
            Else
                Exit Do
            End If
        Loop

        l_ImgOnly.Dispose()
        l_ImgOnly = Nothing
        Return l_IsFileSaved
    End Function

    ''' <summary>
    ''' Works like the IEV_ overload but has more branches. PNG, GIF and ICO go to SaveFlat, and any
    ''' extension the image writer does not produce falls back to a project file.
    ''' </summary>
    Public Function SaveImageToFile(ByVal l_SavePath As String, Optional JpegQualityLevel As Long = 80, Optional ByRef l_IEimage As RenviTra.IEvolution.IEImage = Nothing) As Boolean

        Dim l_BackupsDir As String = AppDataRoot + "\Backups"
        Dim l_BackupsFilePath As String = ""
        Try
            If FileIO.FileSystem.FileExists(PPPImgActiveFilePath) Then
                If Not FileIO.FileSystem.FileExists(l_BackupsDir) Then
                    FileIO.FileSystem.CreateDirectory(l_BackupsDir)
                End If

                l_BackupsFilePath = l_BackupsDir + "\" + FileIO.FileSystem.GetName(PPPImgActiveFilePath)
                If FileIO.FileSystem.FileExists(l_BackupsFilePath) Then
                    FileIO.FileSystem.DeleteFile(l_BackupsFilePath)
                End If
                FileIO.FileSystem.CopyFile(PPPImgActiveFilePath, l_BackupsFilePath)
            End If
        Catch ex As Exception
            l_BackupsFilePath = ""
        End Try


        Try


            Select Case LCase(GetFileExt(l_SavePath))
                Case "fpos"
                    SaveProject(l_SavePath)
                Case "png", "gif", "ico"
                    ' SaveFlat gets the quality level and the backup path. The backup path is
                    ' empty when no backup was made.
                    SaveFlat(l_SavePath, JpegQualityLevel, l_BackupsFilePath)
                Case "psd", "psb"
                    MsgBox("Currenly PPP supports only export (open) PSD/PSB files. Please select anothe save format")
                    ' Exit Try skips the lines that update the active path, so the result stays
                    ' False. The backup cleanup after the Try still runs.
                    Exit Try
                Case Else
                    Dim l_Bmp As New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                    PPPImgActiveFrame.RenderImageIntoBitmap(l_Bmp, 0, 0, ActiveFrameWidthPx, ActiveFrameHeightPx, 1, False)
                    ' An image is built here only when the caller passed none. Its info is loaded
                    ' from the backup before CopyFromImage puts the rendered pixels into it.
                    Dim l_IEImgInitlized = False
                    If l_IEimage Is Nothing Then
                        l_IEimage = New RenviTra.IEvolution.IEImage
                        l_IEImgInitlized = True
                        l_IEimage.LegacyBitmap = IevLegacyMode
                        If FileIO.FileSystem.FileExists(l_BackupsFilePath) Then
                            l_IEimage.LoadImageInfo(l_BackupsFilePath)
                        End If
                        l_IEimage.CopyFromImage(l_Bmp)
                        l_IEimage.IOParams.DpiX = DPI
                        l_IEimage.IOParams.DpiY = DPI
                    End If
                    l_IEimage.SaveImage(l_SavePath, CType(-1, RenviTra.IEvolution.IEFileFormats))
                    ' Only an image created in this method is disposed, so an image supplied by
                    ' the caller stays usable afterwards.
                    If l_IEImgInitlized Then
                        l_IEimage.Dispose()
                        l_IEimage = Nothing
                    End If
                    l_Bmp.Dispose()
                    l_Bmp = Nothing

                    ' If no file appears at the target after SaveImage, the frame is saved as a
                    ' project at the path with ".fpos" added, and that path becomes the active
                    ' one.
                    If FileIO.FileSystem.FileExists(l_SavePath) = False Then
                        l_SavePath = l_SavePath + ".fpos"
                        SaveProject(l_SavePath)
                    End If
            End Select
            PPPImgActiveFilePath = l_SavePath
            l_ImageChangedSinceLastSave = False
            SaveImageToFile = True
        Catch ex As Exception
            MsgBox("Path/File access error – Check if you have permissions to write to this file/directory and that the file that you are trying to save to is a not Read Only or a System File. The saveing of the file has failed." + vbNewLine + vbNewLine + "To solve the problem please try to save your photos to My Photos or to My Documents folder")
        End Try
        Try
            If l_BackupsFilePath <> "" AndAlso FileIO.FileSystem.FileExists(l_BackupsFilePath) Then
                FileIO.FileSystem.DeleteFile(l_BackupsFilePath)
            End If
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Gets the target path and a JPEG quality, starting at 80, from the ClsShellRelateds preview
    ''' dialog. It then passes both to SaveImageToFile_05022020 only when the returned path is not
    ''' empty.
    ''' </summary>
    Public Function SaveAsImageToFile_05022020(l_SavePath As String, Optional DlgFileFormats As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects) As Boolean
        Dim l_IsFileSaved As Boolean = False
        Dim l_ShellRelateds As New ClsShellRelateds
        Dim l_JpgQulaity As Integer = 80
        Dim l_CurrentSavePath As String = l_ShellRelateds.FileSaveWithPreview(l_SavePath, DlgFileFormats, GlblSavePropertiesKey1, "Transparent", l_JpgQulaity)
        If l_CurrentSavePath <> "" Then
            l_IsFileSaved = SaveImageToFile_05022020(l_CurrentSavePath, l_JpgQulaity)
        End If

        Return l_IsFileSaved
    End Function

End Class
