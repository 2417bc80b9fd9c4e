''' /// ---------------------------------------------------------------------------------------
''' /// <summary>
''' /// CLASS:        FileSaveDialogWP
''' ''' </summary>
''' /// ---------------------------------------------------------------------------------------
Public Class FileSaveDialogWP
    ''' <summary>
    ''' Filter type used when building the list of save formats; each call to OpenSaveFileDialog
    ''' overwrites it before the filter string is built.
    ''' </summary>
    Private CurDialogFilterType As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects
    ''' <summary>
    ''' Names the settings section "FileSaveDialogWP.&lt;key&gt;"; left empty, the load, save and
    ''' reset routines all return at once, so nothing is read or stored.
    ''' </summary>
    Private SaveSettingsKey As String = ""
    ''' <summary>
    ''' Set only by the SaveFile handler; an empty value after ShowDialog returns means the user
    ''' cancelled or closed the dialog.
    ''' </summary>
    Private SelectedFile As String
    Private StartDir As String = ""
    ''' <summary>
    ''' Settings are read here rather than in OpenSaveFileDialog, so the StartDir and
    ''' SaveSettingsKey fields must already be assigned before ShowDialog raises Load.
    ''' </summary>
    Private Sub FileSaveDialogWP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplySkin(Me)
        LoadDialogSettings()
    End Sub
    ''' <summary>
    ''' Closing by the user is cancelled and the form is only hidden, so the same instance and its preview
    ''' control can be shown again. Shown modally it closes, which ends ShowDialog and keeps it too.
    ''' </summary>
    Private Sub FileOpenDialogWP_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.Modal Then Exit Sub
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
    Public Sub ResetDialogSavedSettings()
        ' Without a key nothing was ever stored, and any error from deleting a missing section is
        ' swallowed.
        If SaveSettingsKey = "" Then Exit Sub
        Try
            DeleteSetting(Application.ProductName, "FileSaveDialogWP." & SaveSettingsKey)
        Catch ex As Exception
        End Try
        
    End Sub
    ''' <summary>
    ''' Shows the dialog modally and returns the chosen path with the default extension ensured, or
    ''' an empty string when cancelled; RetJpegQuality receives the quality slider value in both
    ''' cases.
    ''' </summary>
    Public Function OpenSaveFileDialog(Optional ByVal l_StartDir As String = "", Optional ByVal FilterType As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, Optional ByVal l_SaveSettingsKey As String = "", Optional ByRef RetJpegQuality As Integer = 80) As String
        StartDir = l_StartDir
        ' Cleared first so a result left from an earlier use of this instance is never returned.
        SelectedFile = ""
        SaveSettingsKey = l_SaveSettingsKey
        CurDialogFilterType = FilterType
        CtlPreviewDialog1.DialogType = CtlPreviewDialog_DialogType.SaveDialog
        ' An empty start folder keeps the control's current folder, which LoadDialogSettings may
        ' then replace with the saved one.
        If l_StartDir <> "" Then
            CtlPreviewDialog1.CurrentFolder = StartDir
        End If

        CtlPreviewDialog1.MaxSelectedItemsAllowed = 1
        ' The extension already typed in the file name box is passed as the preferred entry when
        ' the filter list is applied.
        Dim cExt As String = GetFileExt(CtlPreviewDialog1.fileNameCombo_Text)
        CtlPreviewDialog1.SetFileFilter(GraphicFileFormatsFilterStrring(), cExt)

        Me.ShowDialog()
        ' Folder, size, position and view mode are stored even when the user cancels.
        SaveDialogSettings()
        If SelectedFile <> "" Then
            ' The comparison ignores case; for example "photo" with default extension png becomes
            ' "photo.png", and if GetFileExt gives jpg while the default is png, "photo.jpg"
            ' becomes "photo.jpg.png".
            If LCase(GetFileExt(SelectedFile)) <> LCase(CtlPreviewDialog1.GetDefSaveFileExt) Then
                SelectedFile = SelectedFile & "." & CtlPreviewDialog1.GetDefSaveFileExt
            End If
        End If
        RetJpegQuality = CtlPreviewDialog1.CtlJPEGQuality.Value
        Return SelectedFile

    End Function

    ''' <summary>
    ''' SelectedFile stays empty, so OpenSaveFileDialog returns an empty string.
    ''' </summary>
    Private Sub CtlPreviewDialog1_CancelOpen() Handles CtlPreviewDialog1.CancelOpen
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds the filter as alternating description and pattern entries joined by "|", with several
    ''' extensions in one pattern separated by commas; for WebPhotoFilesFormatOnly the result is
    ''' "JPEG Image|*.jpg,*.jpeg|Portable Network Graphics (PNG)|*.png". For a filter type none of
    ''' the branches handle, Nothing is returned.
    ''' </summary>
    Public Function GraphicFileFormatsFilterStrring() As String
        ' Panel visibility is reset on every call so settings left by an earlier filter type do
        ' not carry over; the single-type branches below hide the thumbnail info again.
        CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = True
        CtlPreviewDialog1.PanelPreviewBGColor.Visible = False

        Dim FilterString As String
        ' This entry has no trailing "|" because no other branch appends to it.
        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.ProjectFilesOnle Then
            FilterString = ReBrandName & " Image"
            FilterString = FilterString & "|*.fpos"
        End If

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects Or _
           CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles Or _
           CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PhotoFilesFormatsOnly Or _
           CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.WebPhotoFilesFormatOnly Then

            ' Of the four types in the outer test, only All_SupportedGraphicsAndProjects gets the
            ' project entry, and its trailing "|" lets the JPEG description follow as the next
            ' entry.
            If Not (CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles Or _
               CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PhotoFilesFormatsOnly Or _
                CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.WebPhotoFilesFormatOnly) Then
                FilterString = FilterString & ReBrandName & " Image"
                FilterString = FilterString & "|*.fpos|"
            End If



            FilterString = FilterString & "JPEG Image"
            FilterString = FilterString & "|*.jpg,*.jpeg"
            FilterString = FilterString & "|Portable Network Graphics (PNG)"
            FilterString = FilterString & "|*.png"

            ' Photo formats add GIF, TIFF and BMP; web photo stops at JPEG and PNG.
            If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects Or _
                CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles Or _
                CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PhotoFilesFormatsOnly Then
                FilterString = FilterString & "|GIF Image"
                FilterString = FilterString & "|*.gif"

                FilterString = FilterString & "|TIFF Image"
                FilterString = FilterString & "|*.tif,*.tiff,*.fax"


                FilterString = FilterString & "|Windows Bitmap (BMP/DIB/RLE)"
                FilterString = FilterString & "|*.bmp,*.dib,*.rle"
            End If

            ' The remaining formats appear only for the two "all supported graphics" types.
            If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects Or _
                CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles Then
                FilterString = FilterString & "|Windows Icon (ICO)"
                FilterString = FilterString & "|*.ico"

                FilterString = FilterString & "|Windows Cursor (CUR)"
                FilterString = FilterString & "|*.cur"

                FilterString = FilterString & "|PaintBrush (PCX)"
                FilterString = FilterString & "|*.pcx"

                FilterString = FilterString & "|Windows Metafile(WMF)"
                FilterString = FilterString & "|*.wmf"

                FilterString = FilterString & "|Enhanced Windows Metafile (EMF)"
                FilterString = FilterString & "|*.emf"

                FilterString = FilterString & "|DICOM Medical Image (*.dcm,*.dic,*.dicom,*.v2)"
                FilterString = FilterString & "|*.dcm,*.dic,*.dicom,*.v2"

                FilterString = FilterString & "|Targa Image (*.tga,*.targa,*.vda,*.icb,*.vst,*.pix)"
                FilterString = FilterString & "|*.tga,*.targa,*.vda,*.icb,*.vst,*.pix"

                FilterString = FilterString & "|Portable Pixmap, Graymap, Bitmap (*.pxm,*.ppm,*.pgm,*.pbm)"
                FilterString = FilterString & "|*.pxm,*.ppm,*.pgm,*.pbm"

                FilterString = FilterString & "|Wireless Bitmap (*.wbmp)"
                FilterString = FilterString & "|*.wbmp"

                FilterString = FilterString & "|Jpeg 20000 (*.jp2)"
                FilterString = FilterString & "|*.jp2"

                FilterString = FilterString & "|Jpeg 20000 Code Stream (*.j2k,*.jpc,*.j2c)"
                FilterString = FilterString & "|*.j2k,*.jpc,*.j2c"


                FilterString = FilterString & "|Mutipage PCX (*.dcx)"
                FilterString = FilterString & "|*.dcx"

                FilterString = FilterString & "|Microsoft HD Photo (*.wdp,*.hdp,*.jxr)"
                FilterString = FilterString & "|*.wdp,*.hdp,*.jxr"


            End If
        End If

        ' Each of these branches starts a new string rather than appending, because their types
        ' never enter the image block above.
        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.GradientsColorSetFilesOnly Then
            FilterString = ReBrandName & " Gradients Color Sets (*.grd)"
            FilterString = FilterString & "|*.grd"
            CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = False
        End If
        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.StylesFilesOnly Then
            FilterString = ReBrandName & " Styles (*.pstl)"
            FilterString = FilterString & "|*.pstl"
            CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = False
        End If
        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PPP2ObjectsOnly Then
            FilterString = ReBrandName & " Vectorial Objects (*.POjs)"
            FilterString = FilterString & "|*.POjs"
            CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = False
            CtlPreviewDialog1.PanelPreviewBGColor.Visible = True
            ' The vector object preview shows its background chooser reset to the first entry.
            CtlPreviewDialog1.CmbPreviewBG.SelectedIndex = 0

        End If

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PPP2ScriptsOnly Then
            FilterString = ReBrandName & "  PPP Scripts (*.Pscr)"
            FilterString = FilterString & "|*.Pscr"
            CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = False

        End If

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PPP2BrushesOnly Then
            FilterString = ReBrandName & "  Paint Brush (*.Pbrs)"
            FilterString = FilterString & "|*.Pbrs"
            CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = False

        End If
        Return FilterString

    End Function
    Private Sub LoadDialogSettings()
        ' Restores the saved folder, window bounds and list view mode for this key; stored values
        ' come back as strings and are converted on assignment.
        If SaveSettingsKey = "" Then Exit Sub
        Try
            ' A start folder given by the caller wins over the saved one; with neither, the
            ' Pictures folder is used.
            If StartDir = "" Then
                CtlPreviewDialog1.CurrentFolder = GetSetting(RegKeyBrandUser, "FileSaveDialogWP." & SaveSettingsKey, "StartDir", My.Computer.FileSystem.SpecialDirectories.MyPictures)
            End If
            Me.Width = GetSetting(RegKeyBrandUser, "FileSaveDialogWP." & SaveSettingsKey, "Me.Width", Me.Width)
            Me.Height = GetSetting(RegKeyBrandUser, "FileSaveDialogWP." & SaveSettingsKey, "Me.Height", Me.Height)
            Me.Left = GetSetting(RegKeyBrandUser, "FileSaveDialogWP." & SaveSettingsKey, "Me.Left", Me.Left)
            ' Key names must match SaveDialogSettings exactly, including the trailing space in
            ' "Me.Top " and "Me.ViewMode ".
            Me.Top = GetSetting(RegKeyBrandUser, "FileSaveDialogWP." & SaveSettingsKey, "Me.Top ", Me.Top)
            ' View mode 6 is used when no value has been saved yet.
            CtlPreviewDialog1.SetListViewMode(GetSetting(RegKeyBrandUser, "FileSaveDialogWP." & SaveSettingsKey, "Me.ViewMode ", 6))
        Catch ex As Exception
            ' A failed read or conversion stops the remaining steps, while values already applied
            ' stay in place.
            Exit Sub
        End Try

    End Sub
    Private Sub SaveDialogSettings()
        If SaveSettingsKey = "" Then Exit Sub
        ' Keys and section must stay identical to those in LoadDialogSettings for the values to be
        ' found next time.
        SaveSetting(RegKeyBrandUser, "FileSaveDialogWP." & SaveSettingsKey, "StartDir", CtlPreviewDialog1.CurrentFolder)
        SaveSetting(RegKeyBrandUser, "FileSaveDialogWP." & SaveSettingsKey, "Me.Width", Me.Width)
        SaveSetting(RegKeyBrandUser, "FileSaveDialogWP." & SaveSettingsKey, "Me.Height", Me.Height)
        SaveSetting(RegKeyBrandUser, "FileSaveDialogWP." & SaveSettingsKey, "Me.Left", Me.Left)
        SaveSetting(RegKeyBrandUser, "FileSaveDialogWP." & SaveSettingsKey, "Me.Top ", Me.Top)
        SaveSetting(RegKeyBrandUser, "FileSaveDialogWP." & SaveSettingsKey, "Me.ViewMode ", CtlPreviewDialog1.GetListViewMode())
    End Sub
    Private Sub CtlPreviewDialog1_SaveFile(ByVal FilePath As String) Handles CtlPreviewDialog1.SaveFile
        ' On a modal form Close only marks the dialog to end, and ShowDialog returns after this
        ' handler finishes, so the path assigned next still reaches OpenSaveFileDialog.
        Me.Close()
        SelectedFile = FilePath
    End Sub

End Class
