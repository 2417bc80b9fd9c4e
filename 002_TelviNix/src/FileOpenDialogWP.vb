' Shows a modal file-open form that wraps the CtlPreviewDialog1 browser control and hands back the
' chosen paths as a string array. OpenImageFileDialog stores the start folder, settings key and
' filter type in fields, configures the control, then blocks in ShowDialog. Showing the form
' raises Load, which reads those fields to restore the saved size, position, folder and view mode.
' The control's OpenFiles or CancelOpen event closes the form, and OpenFiles fills
' SelectedFilesList first, so ShowDialog returns and the caller gets either the list or Nothing.
' After a non-empty selection, the same key is used to save the layout for the next call.
Imports System.IO
Imports Microsoft.Win32


Public Class FileOpenDialogWP
    ''' <summary>
    ''' Set on each OpenImageFileDialog call and read by the filter-building functions to pick the
    ''' filter string and decide whether the thumbnail info panel shows.
    ''' </summary>
    Dim CurDialogFilterType As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects
    ''' <summary>
    ''' Empty means no settings are loaded, saved or reset; otherwise it names the
    ''' "FileOpenDialogWP.&lt;key&gt;" section.
    ''' </summary>
    Dim SaveSettingsKey As String = ""
    ''' <summary>
    ''' Stays Nothing unless the control's OpenFiles event fires, which is how a cancelled dialog is
    ''' told apart from a choice.
    ''' </summary>
    Dim SelectedFilesList() As String
    ''' <summary>
    ''' A non-empty value stops LoadDialogSettings from replacing the folder with the saved one.
    ''' </summary>
    Dim StartDir As String = ""

    Private Sub FileOpenDialogWP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplySkin(Me)
        ' Relies on the fields that OpenImageFileDialog sets before it calls ShowDialog.
        Call LoadDialogSettings()
    End Sub

#Region "Dialog Settings"

    ''' <summary>
    ''' Cancelling the close keeps the form alive for reuse. Shown modally it closes, which ends
    ''' ShowDialog and keeps it too (hiding a modal form leaves Mono's owner windows disabled).
    ''' </summary>
    Private Sub FileOpenDialogWP_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Me.Modal Then Exit Sub
        ' Only user-initiated closes are turned into a hide; other close reasons, such as
        ' application exit, go through.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

#End Region

#Region "Dialogs Functions"

    Public Function OpenImageFileDialog(Optional l_StartDir As String = "", Optional AllowMutliSelect As Boolean = True, Optional FilterType As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, Optional ByVal MaxAllowSelectedItems As Long = 10&, Optional l_SaveSettingsKey As String = "") As String()
        ' Runs the control's load handler directly, with no sender or event arguments, before the
        ' control is configured below.
        CtlPreviewDialog1.CtlVistaPreviewDialog_Load(Nothing, Nothing)
        ' Cleared so that a cancel does not hand back the previous call's selection.
        SelectedFilesList = Nothing
        StartDir = l_StartDir
        SaveSettingsKey = l_SaveSettingsKey
        ' These must be set before the filter is built and before ShowDialog raises Load, because
        ' both read them.
        CurDialogFilterType = FilterType

        CtlPreviewDialog1.MultiSelect = AllowMutliSelect

        ' An empty start folder leaves the choice to LoadDialogSettings or to whatever folder the
        ' control already has.
        If l_StartDir <> "" Then
            CtlPreviewDialog1.CurrentFolder = l_StartDir
        End If

        ' The default of 10 caps the selection; the argument is passed through unchanged.
        CtlPreviewDialog1.MaxSelectedItemsAllowed = MaxAllowSelectedItems
        CtlPreviewDialog1.SetFileFilter(GraphicFileFormatsFilterStrring(), "")

        ' Blocks until CtlPreviewDialog1_OpenFiles or CtlPreviewDialog1_CancelOpen closes the
        ' form.
        Me.ShowDialog()

        ' Saving needs at least one path, because SaveDialogSettings takes the folder from element
        ' 0; Nothing or an empty array skips it.
        If Not (SelectedFilesList Is Nothing) Then
            If SelectedFilesList.Length > 0 Then
                SaveDialogSettings()
            End If
        End If

        Return SelectedFilesList
    End Function

    ''' <summary>
    ''' Closing with SelectedFilesList still Nothing makes OpenImageFileDialog return Nothing.
    ''' </summary>
    Private Sub CtlPreviewDialog1_CancelOpen() Handles CtlPreviewDialog1.CancelOpen
        Me.Close()
    End Sub

    Function GraphicFileFormatsFilterStrring() As String
        ' The thumbnail info panel starts visible for every type and is hidden below for the five
        ' non-image types, while the background colour panel is always hidden.
        CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = True
        CtlPreviewDialog1.PanelPreviewBGColor.Visible = False

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.GradientsColorSetFilesOnly Then
            CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = False
        End If

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.StylesFilesOnly Then
            CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = False
        End If

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PPP2ObjectsOnly Then
            CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = False
        End If

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PPP2ScriptsOnly Then
            CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = False
        End If

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PPP2BrushesOnly Then
            CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = False
        End If

        ' The filter text itself comes from GraphicFileFormatsFilterString for the current type;
        ' this function only adjusts the panels.
        Return GraphicFileFormatsFilterString(CurDialogFilterType)
    End Function

    ''' <summary>
    ''' Builds the filter as alternating description and pattern entries joined by "|", with
    ''' multiple patterns inside one entry separated by commas. Each type-specific branch replaces
    ''' the whole string with a single pair, so for StylesFilesOnly the result is ReBrandName &amp;
    ''' " Styles (*.pstl)|*.pstl". A type that matches none of the branches returns Nothing.
    ''' </summary>
    Function GraphicFileFormatsFilterStrring_05022020() As String
        CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = True
        CtlPreviewDialog1.PanelPreviewBGColor.Visible = False

        Dim TmpFilter1 As String
        If (CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.ProjectFilesOnle) Then
            TmpFilter1 = ReBrandName & " Image"
            TmpFilter1 = TmpFilter1 & "|*.fpos"
        End If

        ' Both all-graphics types start with a combined entry listing every extension, followed by
        ' All Files. The project-inclusive type also puts *.fpos first in the combined list and
        ' adds its own project entry, before the shared per-format entries appended below.
        If (CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects Or _
            CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles) Then

            If (CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles) Then
                TmpFilter1 = "All Common Graphics formats"
                TmpFilter1 = TmpFilter1 & "|*.jpg,*.jpeg,*.jpe,*.jif,*.gif,*.png,*.bmp,*.dib,*.rle,*.pcx,*.tif,*.tiff,*.fax,*.g3n,*.g3f,*.xif,*.ico,*.cur,*.dcm,*.dic,*.dicom,*.v2,*.wmf,*.emf,*.tga,*.targa,*.vda,*.icb,*.vst,*.pix,*.pxm,*.ppm,*.pgm,*.pbm,*.wbmp,*.jp2,*.j2k,*.jpc,*.j2c,*.dcx,*.cr2,*.crw,*.dng,*.nef,*.raw,*.orf,*.nrw,*.dcr,*.mrw,*.pef,*.raf,*.srf,*.x3f,*.psd,*.psb,*.wdp,*.hdp,*.jxr"
                TmpFilter1 = TmpFilter1 & "|All Files (*.*)"
                TmpFilter1 = TmpFilter1 & "|*.*"
            Else
                TmpFilter1 = "All Common Graphics formats"
                TmpFilter1 = TmpFilter1 & "|*.fpos,*.jpg,*.jpeg,*.jpe,*.jif,*.gif,*.png,*.bmp,*.dib,*.rle,*.pcx,*.tif,*.tiff,*.fax,*.g3n,*.g3f,*.xif,*.ico,*.cur,*.dcm,*.dic,*.dicom,*.v2,*.wmf,*.emf,*.tga,*.targa,*.vda,*.icb,*.vst,*.pix,*.pxm,*.ppm,*.pgm,*.pbm,*.wbmp,*.jp2,*.j2k,*.jpc,*.j2c,*.dcx,*.cr2,*.crw,*.dng,*.nef,*.raw,*.orf,*.nrw,*.dcr,*.mrw,*.pef,*.raf,*.srf,*.x3f,*.psd,*.psb,*.wdp,*.hdp,*.jxr"
                TmpFilter1 = TmpFilter1 & "|All Files (*.*)"
                TmpFilter1 = TmpFilter1 & "|*.*"

                TmpFilter1 = TmpFilter1 & "|" & ReBrandName & " Image"
                TmpFilter1 = TmpFilter1 & "|*.fpos"
            End If


            ' Each per-format entry appends one description and then its patterns, which keeps the
            ' pairs aligned.
            TmpFilter1 = TmpFilter1 & "|JPEG Image"
            TmpFilter1 = TmpFilter1 & "|*.jpg,*.jpeg,*.jpe,*.jif"
            TmpFilter1 = TmpFilter1 & "|GIF Image"
            TmpFilter1 = TmpFilter1 & "|*.gif"
            TmpFilter1 = TmpFilter1 & "|Portable Network Graphics (PNG)"
            TmpFilter1 = TmpFilter1 & "|*.png"
            TmpFilter1 = TmpFilter1 & "|TIFF Image"
            TmpFilter1 = TmpFilter1 & "|*.tif,*.tiff,*.fax,*.g3n,*.g3f,*.xif"
            TmpFilter1 = TmpFilter1 & "|Windows Bitmap (BMP/DIB/RLE)"
            TmpFilter1 = TmpFilter1 & "|*.bmp,*.dib,*.rle"
            TmpFilter1 = TmpFilter1 & "|Windows Icon (ICO)"
            TmpFilter1 = TmpFilter1 & "|*.ico"
            TmpFilter1 = TmpFilter1 & "|Windows Cursor (CUR)"
            TmpFilter1 = TmpFilter1 & "|*.cur"
            TmpFilter1 = TmpFilter1 & "|PaintBrush (PCX)"
            TmpFilter1 = TmpFilter1 & "|*.pcx"
            TmpFilter1 = TmpFilter1 & "|Windows Metafile(WMF)"
            TmpFilter1 = TmpFilter1 & "|*.wmf"
            TmpFilter1 = TmpFilter1 & "|Enhanced Windows Metafile (EMF)"
            TmpFilter1 = TmpFilter1 & "|*.emf"
            TmpFilter1 = TmpFilter1 & "|DICOM Medical Image (*.dcm,*.dic,*.dicom,*.v2)"
            TmpFilter1 = TmpFilter1 & "|*.dcm,*.dic,*.dicom,*.v2"
            TmpFilter1 = TmpFilter1 & "|Targa Image (*.tga,*.targa,*.vda,*.icb,*.vst,*.pix)"
            TmpFilter1 = TmpFilter1 & "|*.tga,*.targa,*.vda,*.icb,*.vst,*.pix"
            TmpFilter1 = TmpFilter1 & "|Portable Pixmap, Graymap, Bitmap (*.pxm,*.ppm,*.pgm,*.pbm)"
            TmpFilter1 = TmpFilter1 & "|*.pxm,*.ppm,*.pgm,*.pbm"
            TmpFilter1 = TmpFilter1 & "|Wireless Bitmap (*.wbmp)"
            TmpFilter1 = TmpFilter1 & "|*.wbmp"
            TmpFilter1 = TmpFilter1 & "|Jpeg 20000 (*.jp2)"
            TmpFilter1 = TmpFilter1 & "|*.jp2"
            TmpFilter1 = TmpFilter1 & "|Jpeg 20000 Code Stream (*.j2k,*.jpc,*.j2c)"
            TmpFilter1 = TmpFilter1 & "|*.j2k,*.jpc,*.j2c"
            TmpFilter1 = TmpFilter1 & "|Mutipage PCX (*.dcx)"
            TmpFilter1 = TmpFilter1 & "|*.dcx"
            TmpFilter1 = TmpFilter1 & "|Camera Raw Image (*.cr2,*.crw,*.dng,*.nef,*.raw,*.orf,*.nrw,*.dcr,*.mrw,*.pef,*.raf,*.srf,*.x3f)"
            TmpFilter1 = TmpFilter1 & "|*.cr2,*.crw,*.dng,*.nef,*.raw,*.orf,*.nrw,*.dcr,*.mrw,*.pef,*.raf,*.srf,*.x3f"
            TmpFilter1 = TmpFilter1 & "|Photoshop PSD (*.psd,*.psb)"
            TmpFilter1 = TmpFilter1 & "|*.psd,*.psb"
            TmpFilter1 = TmpFilter1 & "|Microsoft HD Photo (*.wdp,*.hdp,*.jxr)"
            TmpFilter1 = TmpFilter1 & "|*.wdp,*.hdp,*.jxr"
        End If

        If (CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.GradientsColorSetFilesOnly) Then
            TmpFilter1 = ReBrandName & " Gradients Color Sets (*.grd)"
            TmpFilter1 = TmpFilter1 & "|*.grd"
            CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = False
        End If

        If (CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.StylesFilesOnly) Then
            TmpFilter1 = ReBrandName & " Styles (*.pstl)"
            TmpFilter1 = TmpFilter1 & "|*.pstl"
            CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = False
        End If

        If (CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PPP2ObjectsOnly) Then
            TmpFilter1 = ReBrandName & " Vectorial Objects (*.POjs)"
            TmpFilter1 = TmpFilter1 & "|*.POjs"
            CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = False
        End If

        If (CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PPP2ScriptsOnly) Then
            TmpFilter1 = ReBrandName & "  PPP Scripts (*.Pscr)"
            TmpFilter1 = TmpFilter1 & "|*.Pscr"
            CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = False
        End If

        If (CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PPP2BrushesOnly) Then
            TmpFilter1 = ReBrandName & "  Paint Brush (*.Pbrs)"
            TmpFilter1 = TmpFilter1 & "|*.Pbrs"
            CtlPreviewDialog1.SolmeBexThubmInfo1.Visible = False
        End If


        Return TmpFilter1
    End Function

    ''' <summary>
    ''' The paths are stored before closing, since closing is what returns control to
    ''' OpenImageFileDialog.
    ''' </summary>
    Private Sub CtlPreviewDialog1_OpenFiles(ByVal FilesList() As String) Handles CtlPreviewDialog1.OpenFiles
        SelectedFilesList = FilesList
        Me.Close()
    End Sub


    ''' <summary>
    ''' Deletes the whole "FileOpenDialogWP.&lt;key&gt;" section under Application.ProductName and
    ''' ignores any error, such as the section not existing. Nothing happens without a key.
    ''' </summary>
    Sub ResetDialogSavedSettings()
        If SaveSettingsKey <> "" Then
            Try
                DeleteSetting(Application.ProductName, "FileOpenDialogWP." & SaveSettingsKey)
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub LoadDialogSettings()
        If SaveSettingsKey <> "" Then
            Try
                ' An explicit start folder wins; otherwise the saved folder is used, falling back
                ' to the user's Pictures folder.
                If StartDir = "" Then
                    CtlPreviewDialog1.CurrentFolder = GetSetting(RegKeyBrandUser, "FileOpenDialogWP." & SaveSettingsKey, "StartDir", My.Computer.FileSystem.SpecialDirectories.MyPictures)
                End If

                ' GetSetting returns text, which is converted implicitly to Integer. A missing
                ' value falls back to the current size: a stored "800" sets Width to 800, while no
                ' entry leaves the width unchanged.
                Me.Width = GetSetting(RegKeyBrandUser, "FileOpenDialogWP." & SaveSettingsKey, "Me.Width", Me.Width)
                Me.Height = GetSetting(RegKeyBrandUser, "FileOpenDialogWP." & SaveSettingsKey, "Me.Height", Me.Height)
                Me.Left = GetSetting(RegKeyBrandUser, "FileOpenDialogWP." & SaveSettingsKey, "Me.Left", Me.Left)
                ' The key name keeps its trailing space and must stay identical to the one
                ' SaveDialogSettings writes.
                Me.Top = GetSetting(RegKeyBrandUser, "FileOpenDialogWP." & SaveSettingsKey, "Me.Top ", Me.Top)


                ' View mode is read as a number from the "FileSaveDialogWP.<key>" section and cast
                ' to ViewState, defaulting to Thumbnail. An exception at any step, for instance a
                ' non-numeric stored value, silently skips the remaining steps, while earlier
                ' steps stay applied.
                CtlPreviewDialog1.SetListViewMode(CType(CInt(GetSetting(RegKeyBrandUser, "FileSaveDialogWP." & SaveSettingsKey, "Me.ViewMode ", Jam.Shell.ViewState.Thumbnail)), Jam.Shell.ViewState))

            Catch ex As Exception

            End Try
        Else
            ' Without a key nothing is restored, and the list always opens in thumbnail view.
            CtlPreviewDialog1.SetListViewMode(Jam.Shell.ViewState.Thumbnail)
        End If
    End Sub

    Private Sub SaveDialogSettings()
        If SaveSettingsKey <> "" Then
            ' The folder of the first selected file becomes the next start folder, so
            ' C:\Pics\a.png stores C:\Pics; the other selected files play no part.
            SaveSetting(RegKeyBrandUser, "FileOpenDialogWP." & SaveSettingsKey, "StartDir", Path.GetDirectoryName(SelectedFilesList(0)))
            ' There is no error handling here, so a failed write reaches the caller of
            ' OpenImageFileDialog.
            SaveSetting(RegKeyBrandUser, "FileOpenDialogWP." & SaveSettingsKey, "Me.Width", Me.Width)
            SaveSetting(RegKeyBrandUser, "FileOpenDialogWP." & SaveSettingsKey, "Me.Height", Me.Height)
            SaveSetting(RegKeyBrandUser, "FileOpenDialogWP." & SaveSettingsKey, "Me.Left", Me.Left)
            SaveSetting(RegKeyBrandUser, "FileOpenDialogWP." & SaveSettingsKey, "Me.Top ", Me.Top)

            ' Written to the FileSaveDialogWP section under the trailing-space key, matching what
            ' LoadDialogSettings reads.
            SaveSetting(RegKeyBrandUser, "FileSaveDialogWP." & SaveSettingsKey, "Me.ViewMode ", CtlPreviewDialog1.GetListViewMode)

        End If
    End Sub
#End Region

End Class
