' Saves and loads the image held by this control and keeps its on-screen view fitted to the
' control. SaveImageToFile_05022020 backs up the file at PPPImgActiveFilePath, then picks a save
' route by extension: the frame's project or flat save, or an IEvolution render, with a project
' save as the fallback. Object files hold the string from GetActiveOrSelectedObjectsDataString,
' written raw and read back whole or fetched from the web. PPPImgActiveFrame,
' PPPImgActiveFilePath, l_ImageChangedSinceLastSave and ViewAdapter are shared by all routines.
' FitAndRefreshCtl must size PicImgV, then reset the scroll bars, then fit the adapter, because
' each step reads the previous one's result.
Option Explicit On
Imports TelviNix.MdlIEvolutionRelateds1
Imports System.Math
Imports TelviNix.ClsShellRelateds
Imports TelerikÂ = Telerik.WinControls.UI.Export
Imports Telerik.WinControls
Imports Telerik.WinControls.Enumerations

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl


    ''' <summary>
    ''' Returns True only when the chosen save route finishes without an exception; otherwise the
    ''' result stays False. Both the backup and its later deletion swallow their own errors, so only
    ''' a save failure reaches the message box.
    ''' </summary>
    Public Function SaveImageToFile_05022020(ByVal l_SavePath As String, Optional ByVal JpegQualityLevel As Long = 80) As Boolean
        Dim BackupDirPath As String = MdlMain.AppDataRoot & "\Backups"
        Dim PrevFilePath As String = ""
        Try
            If FileIO.FileSystem.FileExists(Me.PPPImgActiveFilePath) = True Then
                If FileIO.FileSystem.FileExists(BackupDirPath) = False Then FileIO.FileSystem.CreateDirectory(BackupDirPath)
                ' The backup keeps the file name of the current file, e.g. "Photo.jpg" goes to
                ' AppDataRoot\Backups\Photo.jpg, so an older backup with the same name is
                ' replaced.
                PrevFilePath = BackupDirPath & "\" & FileIO.FileSystem.GetName(Me.PPPImgActiveFilePath)

                If FileIO.FileSystem.FileExists((PrevFilePath)) = True Then
                    ' CopyFile without overwrite throws if the target exists, so a stale backup of
                    ' the same name has to be removed first.
                    FileIO.FileSystem.DeleteFile(PrevFilePath)
                End If
                FileIO.FileSystem.CopyFile(Me.PPPImgActiveFilePath, (PrevFilePath))
            End If
        Catch ex As Exception
            ' A failed backup clears the path, so the metadata sync and the final cleanup both
            ' skip a backup that may be partial.
            PrevFilePath = ""
        End Try

        Try
            ' Extensions are compared in lower case, so "Scan.TIFF" is saved through SaveFlat just
            ' like "scan.tiff".
            Select Case LCase(GetFileExt(l_SavePath))

                Case "fpos" 'is a project file - save il like this
                    SaveProject(l_SavePath)
                Case "jpg", "jpeg", "bmp", "tif", "tiff", "gif", "png", "ico", "wmf", "emf"
                    ' The backup path is passed through, so the frame's flat save can read the
                    ' previous file's data.
                    Call SaveFlat(l_SavePath, JpegQualityLevel, PrevFilePath)
                Case "dcm", "dic", "dicom", "v2", "tga", "targa", "vda", "icb", "vst", "pix", "pxm", "ppm", "pgm", "pbm", "wbmp", "jp2", "j2k", "jpc", "j2c", "dcx", "wdp", "hdp", "jxr"
                    ' These formats are written through the IEvolution library. The whole active
                    ' frame is rendered at scale 1 into a 24-bit bitmap, and that bitmap is copied
                    ' into an IEImage for saving.
                    Dim l_RederBitmap As New Bitmap(Me.ActiveFrameWidthPx, Me.ActiveFrameHeightPx, Imaging.PixelFormat.Format24bppRgb)
                    Dim l_saveImg As RenviTra.IEvolution.IEImage = Nothing
                    Try
                        Me.PPPImgActiveFrame.RenderImageIntoBitmap(l_RederBitmap, 0, 0, ActiveFrameWidthPx, ActiveFrameHeightPx, 1, False, False, False, False)
                        l_saveImg = New RenviTra.IEvolution.IEImage
                        l_saveImg.LegacyBitmap = MdlIEvolutionRelateds1.IevLegacyMode
                        l_saveImg.CopyFromImage(l_RederBitmap)
                        l_saveImg.IOParams.DpiX = DPI
                        l_saveImg.IOParams.DpiY = DPI
                        ' Image info is read from the backup of the previous file before saving,
                        ' so it goes into the new file along with the pixels.
                        If FileIO.FileSystem.FileExists((PrevFilePath)) Then l_saveImg.LoadImageInfo(PrevFilePath)

                        l_saveImg.SaveImage(l_SavePath, CType(-1, RenviTra.IEvolution.IEFileFormats))
                    Finally
                        If Not l_saveImg Is Nothing Then l_saveImg.Dispose()
                        l_saveImg = Nothing
                        l_RederBitmap.Dispose()
                    End Try

                    ' If the library produced no file, the image is kept as a project instead,
                    ' e.g. "scan.tga" becomes "scan.tga.fpos".
                    If FileIO.FileSystem.FileExists(l_SavePath) = False Then
                        l_SavePath = l_SavePath & ".fpos"
                        SaveProject(l_SavePath)
                    End If
                Case Else ' if path is not valid - save as project format (Legacy mode)
                    ' An unknown or missing extension always gets ".fpos" appended, e.g. "card"
                    ' becomes "card.fpos", even if the name already has some other extension.
                    l_SavePath = l_SavePath & ".fpos"
                    SaveProject(l_SavePath)

            End Select
            ' The stored path is the final one, including any ".fpos" added above, so later saves
            ' go to the file that was really written.
            Me.PPPImgActiveFilePath = l_SavePath
            Me.l_ImageChangedSinceLastSave = False
            SaveImageToFile_05022020 = True
        Catch ex As Exception
            ' On failure the active path and the changed flag keep their old values, so the image
            ' still counts as unsaved.
            MsgBox("Path/File access error – Check if you have permissions to write to this file/directory and that the file that you are trying to save to is a not Read Only or a System File. The saveing of the file has failed." & vbCrLf & vbCrLf & "To solve the problem please try to save your photos to My Photos or to My Documents folder")
        End Try

        Try
            ' Cleanup runs whatever the save outcome was, so the backup is removed after both
            ' success and failure.
            If PrevFilePath <> "" Then
                If FileIO.FileSystem.FileExists((PrevFilePath)) Then FileIO.FileSystem.DeleteFile(PrevFilePath)
            End If
        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Does nothing when there is no active frame. The control's DPI is copied onto the frame
    ''' first, so the project stores the current value.
    ''' </summary>
    Public Function SaveProject(ByVal l_SavePath As String)

        If Not PPPImgActiveFrame Is Nothing Then
            PPPImgActiveFrame.DPIx = DPI
            PPPImgActiveFrame.DPIy = DPI
            PPPImgActiveFrame.SaveProject((l_SavePath))
            Me.PPPImgActiveFilePath = (l_SavePath)
            Me.l_ImageChangedSinceLastSave = False
        End If
    End Function
    Public Function SaveProjectAsTemplate(ByVal l_SavePath As String, Optional ByVal TemplatesPackID As Long = 0, Optional ByVal EnableTemplatesForPremiumUsers As Long = 0)
        If Not PPPImgActiveFrame Is Nothing Then
            PPPImgActiveFrame.DPIx = DPI
            PPPImgActiveFrame.DPIy = DPI
            ' The template save uses the same frame method with JPEG inner compression, fixed
            ' options and the two pack and premium arguments passed through. Path and changed flag
            ' are then updated as for a normal project.
            PPPImgActiveFrame.SaveProject((l_SavePath), PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG, True, 400, True, TemplatesPackID, EnableTemplatesForPremiumUsers, True)
            Me.PPPImgActiveFilePath = (l_SavePath)
            Me.l_ImageChangedSinceLastSave = False
        End If
    End Function
    Public Function SaveFlat(ByVal l_SavePath As String, Optional ByVal JpegQualityLevel As Long = 80, Optional ByVal PrevFileNameForExifSync As String = "")
        If Not PPPImgActiveFrame Is Nothing Then
            PPPImgActiveFrame.DPIx = DPI
            PPPImgActiveFrame.DPIy = DPI
            ' The frame does the encoding; this control only sets DPI beforehand and records the
            ' path and clean state afterward.
            PPPImgActiveFrame.SaveFlat(l_SavePath, JpegQualityLevel, PrevFileNameForExifSync)
            Me.PPPImgActiveFilePath = (l_SavePath)
            Me.l_ImageChangedSinceLastSave = False
        End If
    End Function
    Public Function SaveSelectedOrActiveObjectsToFile() As Boolean
        SaveSelectedOrActiveObjectsToFile = False
        Dim m_ShellRelateds As New ClsShellRelateds
        Dim fildSavePathCopy As String
        Dim SaveAsFile As String
        ' Default location and name suggested to the save dialog.
        Dim l_SavePath As String = AppDataRoot & "\Creative Contents\Objects\MyObject.POjs"
        SaveAsFile = m_ShellRelateds.FileSaveWithPreview(l_SavePath, FileOpenDialogWP_GraphicFilterType.ObjectsOnly, "", fildSavePathCopy)
        ' An empty result from the dialog writes nothing and returns False. Otherwise the chosen
        ' file name and the dialog's extra value go to the overload, where the extra value becomes
        ' PreivewImageBG.
        If SaveAsFile <> "" Then
            SaveSelectedOrActiveObjectsToFile = SaveSelectedOrActiveObjectsToFile(SaveAsFile, fildSavePathCopy)
        End If
    End Function
    Public Function SaveSelectedOrActiveObjectsToFile(ByVal l_SavePath As String, Optional ByVal PreivewImageBG As String = "Transparent", Optional ByVal CompressForTemplate As Boolean = False)
        SaveSelectedOrActiveObjectsToFile = False
        Dim l_HourGlass As New ClsHourGlass
        ' The extension is compared case-insensitively, e.g. "shapes" becomes "shapes.POjs" while
        ' "a.pojs" is kept as is.
        If LCase(GetFileExt(l_SavePath)) <> LCase("POjs") Then
            l_SavePath = l_SavePath & ".POjs"
        End If

        Dim l_ObjectDataString As String
        l_ObjectDataString = GetActiveOrSelectedObjectsDataString(False, True, PreivewImageBG, CompressForTemplate)

        ' Binary mode does not truncate an existing file, so it is deleted first. Otherwise a
        ' shorter string would leave old trailing bytes.
        If FileIO.FileSystem.FileExists(l_SavePath) Then FileIO.FileSystem.DeleteFile(l_SavePath)
        ' This uses file number 1, which must not already be open elsewhere. In Binary mode
        ' FilePut writes the string's characters with no length prefix, which is the layout the
        ' loader reads back.
        FileSystem.FileOpen(1, (l_SavePath), OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
        FileSystem.FilePut(1, (l_ObjectDataString))
        FileSystem.FileClose(1)
        SaveSelectedOrActiveObjectsToFile = True
    End Function
    Public Function LoadObjectsToFile()
        Dim m_ShellRelateds As New ClsShellRelateds
        Dim FileToOpen() As String
        Dim l_StartUpDir As String = (AppDataRoot & "\Creative Contents\Objects\")
        Dim i As Integer
        ' Single-selection open dialog limited to object files, starting in the user's objects
        ' folder.
        FileToOpen = m_ShellRelateds.FileOpenWithPreview(l_StartUpDir, False, FileOpenDialogWP_GraphicFilterType.PPP2ObjectsOnly)

        GC.Collect()
        If Not FileToOpen Is Nothing Then
            For i = 0 To UBound(FileToOpen)
                ' Empty entries in the returned array are skipped; each other path is loaded in
                ' turn by the overload.
                If FileToOpen(i) <> "" Then
                    LoadObjectsToFile((FileToOpen(i)))
                End If
            Next i
        End If
    End Function
    Public Function LoadObjectsToFile(ByVal l_LoadPath As String, Optional ByVal RefreshView As Boolean = True, Optional ByVal SaveActionToHistory As Boolean = True, Optional ByVal l_ProductRootURL As String = "")
        Dim l_ObjectDataString As String
        LoadObjectsToFile = False
        Dim l_HourGlass As New ClsHourGlass
        ' Any path beginning with "http", https included, is fetched as a web resource string
        ' instead of being read from disk.
        If LCase(l_LoadPath).StartsWith("http") Then
            l_ObjectDataString = PPPWebTypesMisc.GetPPPWebItemResorceInfoString(l_LoadPath, l_ProductRootURL)
        Else
            ' A missing local file returns False and adds nothing.
            If IsFileExist(l_LoadPath) = False Then
                Exit Function
            End If

            FileSystem.FileOpen(1, (l_LoadPath), OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
            ' The buffer is filled with spaces to the file's byte length, because FileGet in
            ' Binary mode reads as many characters as the string already holds.
            l_ObjectDataString = Space(CInt(LOF(1)))

            FileSystem.FileGet(1, l_ObjectDataString)
            FileSystem.FileClose(1)
        End If

        ' The objects are added to the image, and SaveActionToHistory decides whether this step
        ' goes into the history.
        AddObjectsToImage_From_ActiveOrSelectedObjectsDataString(l_ObjectDataString, , , True, SaveActionToHistory)
        LoadObjectsToFile = True
    End Function
    Public Function BrowseObjectsDir(ByVal l_BrowseDir As String, Optional ByVal l_RootFolder As String = "", Optional ByVal l_EnableDownloadMore As Boolean = True, Optional ByVal l_DownloadMoreLink As String = "")
        Dim l_FrmObjectsTreeBrowser As New FrmObjectsTreeBrowser

        Dim FileToOpen As String
        ' The tree browser returns the chosen object file, or an empty string, and only a
        ' non-empty result is loaded.
        FileToOpen = l_FrmObjectsTreeBrowser.BrowseObjectsDir(l_BrowseDir, l_RootFolder, "Objects Templates Browser", SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.PPP2ObjectsOnly, l_EnableDownloadMore, l_DownloadMoreLink)
        If FileToOpen <> "" Then
            LoadObjectsToFile((FileToOpen))
        End If
    End Function

    Public Function BrowsePPPCloudObjectsDir(ByVal WebItemsSubCategoryID As Integer, ByVal l_ProductRootURL As String, Optional ByVal l_DialogTitle As String = "Objects Browser") As String
        Dim l_FrmObjectsTreeBrowser As New FrmObjectsTreeBrowser
        Dim OpenObjectPath As String
        OpenObjectPath = l_FrmObjectsTreeBrowser.BrowsePPPCloudObjectsDir(WebItemsSubCategoryID, l_ProductRootURL, l_DialogTitle)
        If LCase(OpenObjectPath).StartsWith("http") Then
            ' Only web items are checked. An item whose premium flag is 0 loads directly;
            ' otherwise the flag, the running version type and the subscription state together
            ' must pass.
            If l_FrmObjectsTreeBrowser.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly = 0 Or (l_FrmObjectsTreeBrowser.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly And relatedEXE_SoftwareVersionType = PhotoPosProVersionType.Premium_Version And relatedEXE_PremiumContentSubscriptionIsValid = 1) Then
                'Ok no need to open if it's  no premium item or if it's premium item and we have premium
            Else
                ' When the check fails, the upgrade dialog is shown and the function exits without
                ' loading anything.
                relatedEXE_FrmMsmUpgradeToPremium.ShowDialog()
                Exit Function
            End If
        End If

        If OpenObjectPath <> "" Then
            ' The product root URL is passed on so a web path can be resolved by the loader.
            LoadObjectsToFile(OpenObjectPath, , , l_ProductRootURL)
        End If
        l_FrmObjectsTreeBrowser = Nothing
    End Function

    Public ReadOnly Property GetEntireImageFlatView() As Bitmap
        Get
            ' Rendering is delegated to the active frame; this throws if no frame is loaded.
            GetEntireImageFlatView = Me.PPPImgActiveFrame.GetFlatFrameView
        End Get
    End Property
    Public Function GetFlatFrameThumnail(Optional ByVal OutputSize As Single = 200, Optional ByVal RenderSelectedObjectsOnly As Boolean = False, Optional ByVal ModeMaskRender As Boolean = False) As Bitmap
        GetFlatFrameThumnail = Me.PPPImgActiveFrame.GetFlatFrameThumnail(OutputSize, RenderSelectedObjectsOnly, ModeMaskRender)
    End Function
    Public Function GetPicImgV_View() As Bitmap

        ' Captures the viewing picture box at its current size; the caller owns the new bitmap.
        GetPicImgV_View = New Bitmap(PicImgV.Width, PicImgV.Height)
        PicImgV.DrawToBitmap(GetPicImgV_View, PicImgV.ClientRectangle)
    End Function
    Public Function GetEntireControl_View() As Bitmap
        GetEntireControl_View = New Bitmap(Me.Width, Me.Height)
        Me.DrawToBitmap(GetEntireControl_View, Me.ClientRectangle)
    End Function
    Public Property ImageChangedSinceLastSave() As Boolean
        Get
            ImageChangedSinceLastSave = l_ImageChangedSinceLastSave
        End Get
        Set(ByVal Value As Boolean)
            l_ImageChangedSinceLastSave = Value
        End Set
    End Property
    Public Sub GetActiveFrame(ByRef l_Frame As ClsPPPImageHolder)
        ' Hands back a reference to the active frame, or Nothing if none is loaded.
        l_Frame = PPPImgActiveFrame
        Exit Sub

    End Sub
    Private Sub SetMouseRealXY(ByVal MouseViewX As Long, ByVal MouseViewY As Long)
        Dim l_ViewAdapter As ClsViewAdapter
        ' A clone is moved instead of the live adapter, so the displayed view does not scroll. The
        ' mouse offset is added to the clone's view origin, and the clone then converts that point
        ' to real image coordinates.
        Me.ViewAdapter.ClonViewAdapterTo(l_ViewAdapter)
        Mouse_ViewX = MouseViewX
        Mouse_ViewY = MouseViewY

        l_ViewAdapter.ViewX = l_ViewAdapter.ViewX + MouseViewX
        l_ViewAdapter.ViewY = l_ViewAdapter.ViewY + MouseViewY
        Me.MouseRealX = l_ViewAdapter.RealX
        Me.MouseRealY = l_ViewAdapter.RealY
        Me.RefreshImageXYCoardsRelateds()
    End Sub
    Private Sub FitAndRefreshCtl(Optional ByVal ScrollToRealX As Long = -1, Optional ByVal ScrollToRealY As Long = -1, Optional ByVal Fit_PicImgV As Boolean = True)
        ' Without an adapter or a frame, both scroll bars are disabled and no layout is done.
        If Me.ViewAdapter Is Nothing Or PPPImgActiveFrame Is Nothing Then
            HScrl1.Enabled = False
            VScrl1.Enabled = False
            Exit Sub
        End If

        ' The handlers are detached so that setting scroll values or resizing here does not
        ' re-enter scrolling or resize logic; they are attached again at the end.
        RemoveHandler HScrl1.ValueChanged, AddressOf Me.HScrl1_ValueChanged
        RemoveHandler VScrl1.ValueChanged, AddressOf Me.VScrl1_ValueChanged
        RemoveHandler Me.Resize, AddressOf Me.CtlPPPImager_Resize

        HScrl1.Enabled = True
        VScrl1.Enabled = True
        PicImgV.Visible = False

        If Fit_PicImgV Then
            Me.Fit_PicImgV_Size(Me.Width, Me.Height)
            Me.ResetScrollBars()
            Me.FitViewAdapterToPicImgV()
        End If

        ' Centers the requested point, e.g. target X 1000 with a visible real width of 400 gives
        ' RealX 800.
        If ScrollToRealX >= 0 Then ViewAdapter.RealX = CLng(ScrollToRealX - (ViewAdapter.RealWidth / 2))
        If ScrollToRealY >= 0 Then ViewAdapter.RealY = CLng(ScrollToRealY - (ViewAdapter.RealHeight / 2))
        ' Scroll values are clamped to the bars' legal range, then copied back into the adapter so
        ' the bars and the adapter agree.
        HScrl1.Value = Me.LimitVIEWScrollBarValue(HScrl1, CInt(ViewAdapter.ViewX))
        VScrl1.Value = Me.LimitVIEWScrollBarValue(VScrl1, CInt(ViewAdapter.ViewY))

        UserIsScorlling = False
        Me.RestoreSelectionAnimationAfterUserInteractFinished()
        ViewAdapter.ViewX = HScrl1.Value
        ViewAdapter.ViewY = VScrl1.Value

        Me.RefreshView()
        Me.RefreshSelAreaMarchingAnts()

        PicImgV.Visible = True
        Me.RefreshRulers()

        AddHandler HScrl1.ValueChanged, AddressOf Me.HScrl1_ValueChanged
        AddHandler VScrl1.ValueChanged, AddressOf Me.VScrl1_ValueChanged
        AddHandler Me.Resize, AddressOf Me.CtlPPPImager_Resize
    End Sub
    Public ReadOnly Property IdialParentClientWidth() As Integer
        Get
            ' Zoom is a percentage, e.g. an 800 px image at zoom 150 needs 1200 px, plus the
            ' vertical bar's width when bars are shown and the ruler size when rulers are on.
            IdialParentClientWidth = PPPImgActiveFrame.ImageRealWidth * ViewAdapter.Zoom / 100 + IIf(l_ScrollBarsVisible, VScrl1.Width, 0) + IIf(Switch_ShowRulers, RulersWiHe, 0)
        End Get
    End Property
    Public ReadOnly Property IdialParentClientHeight() As Integer
        Get
            IdialParentClientHeight = PPPImgActiveFrame.ImageRealHeight * ViewAdapter.Zoom / 100 + IIf(l_ScrollBarsVisible, HScrl1.Height, 0) + IIf(Switch_ShowRulers, RulersWiHe, 0)
        End Get
    End Property
    Private Sub Fit_PicImgV_Size(ByVal Wi As Long, ByVal He As Long)
        Dim l_ViewAdapter As ClsViewAdapter
        ' Zero width or height leaves the layout unchanged.
        If Wi = 0 Or He = 0 Then Exit Sub
        If Me.ViewAdapter Is Nothing Or PPPImgActiveFrame Is Nothing Then Exit Sub

        Dim RulersWidth As Integer = IIf(Switch_ShowRulers, RulersWiHe, 0)

        Dim RulersHeight As Integer = IIf(Switch_ShowRulers, RulersWiHe, 0)
        Dim PicImgVIsVisible As Boolean = PicImgV.Visible
        PicImgV.Visible = False
        ' Any error skips straight to restoring the box's original visibility.
        On Error GoTo l_End
        Dim L_PicImgV_Wi As Long
        Dim L_PicImgV_He As Long
        Dim l_ScrollBoarWidth As Integer = 0
        Dim l_ScrollBoarHeight As Integer = 0

        Me.ViewAdapter.ClonViewAdapterTo(l_ViewAdapter)
        ' With the clone set to the full image size, its view size is the whole image at the
        ' current zoom, which caps the box below.
        l_ViewAdapter.RealWidth = Me.PPPImgActiveFrame.ImageRealWidth
        l_ViewAdapter.RealHeight = Me.PPPImgActiveFrame.ImageRealHeight

        If l_ScrollBarsVisible Then
            L_PicImgV_Wi = Max(1, (System.Math.Min(Me.Width - VScrl1.Width - RulersWidth, Wi)) - l_ScrollBoarWidth)
            L_PicImgV_He = System.Math.Max(1, (System.Math.Min(Me.Height - HScrl1.Height - RulersHeight, He)) - l_ScrollBoarHeight)
        Else
            L_PicImgV_Wi = Max(1, (System.Math.Min(Me.Width - 0 - RulersWidth, Wi)) - l_ScrollBoarWidth)
            L_PicImgV_He = System.Math.Max(1, (System.Math.Min(Me.Height - 0 - RulersHeight, He)) - l_ScrollBoarHeight)
        End If
        If Not Me.PPPImgActiveFrame Is Nothing Then
            L_PicImgV_Wi = Min(l_ViewAdapter.ViewWidth, L_PicImgV_Wi)
            L_PicImgV_He = Min(l_ViewAdapter.ViewHeight, L_PicImgV_He)
        End If
        Dim L_PicImgV_left As Long
        Dim L_PicImgV_Top As Long
        If l_ScrollBarsVisible Then
            ' Centers within the area left of the bar, e.g. 955 px of room and a 600 px box gives
            ' 477.5 - 300 - 1 = 176.5, stored as 176 by banker's rounding. The ruler size is added
            ' after this.
            L_PicImgV_left = ((Me.Width - VScrl1.Width - RulersWidth) / 2) - (L_PicImgV_Wi / 2) - 1
            L_PicImgV_Top = ((Me.Height - HScrl1.Height - RulersHeight) / 2) - (L_PicImgV_He / 2) - 1
        Else
            L_PicImgV_left = ((Me.Width - 0 - RulersWidth) / 2) - (L_PicImgV_Wi / 2) - 1
            L_PicImgV_Top = ((Me.Height - 0 - RulersHeight) / 2) - (L_PicImgV_He / 2) - 1
        End If

        ' 32-bit: Mono's PictureBox draws a 24-bit image as its blank back colour.
        Dim PicImgVImg As New Bitmap(L_PicImgV_Wi, L_PicImgV_He, Imaging.PixelFormat.Format32bppArgb)
        ' The previous view bitmap is disposed before being replaced, so each refit does not keep
        ' one more GDI bitmap.
        If Not PicImgV.Image Is Nothing Then PicImgV.Image.Dispose()
        PicImgV.Image = Nothing
        L_PicImgV_left = L_PicImgV_left + RulersWidth
        L_PicImgV_Top = L_PicImgV_Top + RulersHeight
        PicImgV.SetBounds(L_PicImgV_left, L_PicImgV_Top, L_PicImgV_Wi, L_PicImgV_He)
        PicImgV.Image = PicImgVImg
l_End:
        PicImgV.Visible = PicImgVIsVisible
    End Sub
    Private Sub ResetScrollBars()
        Dim l_ViewAdapter As ClsViewAdapter
        If ViewAdapter Is Nothing Or PPPImgActiveFrame Is Nothing Then Exit Sub
        Me.ViewAdapter.ClonViewAdapterTo(l_ViewAdapter)
        l_ViewAdapter.RealWidth = Me.PPPImgActiveFrame.ImageRealWidth
        l_ViewAdapter.RealHeight = Me.PPPImgActiveFrame.ImageRealHeight

        ' Above zoom 1 the step sizes grow with Abs_Zoom, so a click scrolls in whole zoomed
        ' cells.
        If ViewAdapter.Abs_Zoom > 1 Then
            HScrl1.SmallChange = l_ViewAdapter.Abs_Zoom
            HScrl1.LargeChange = l_ViewAdapter.Abs_Zoom * 5
            VScrl1.SmallChange = l_ViewAdapter.Abs_Zoom
            VScrl1.LargeChange = l_ViewAdapter.Abs_Zoom * 5
        Else
            HScrl1.SmallChange = 1
            HScrl1.LargeChange = 10
            VScrl1.SmallChange = 1
            VScrl1.LargeChange = 10

        End If


        HScrl1.Minimum = 0
        VScrl1.Minimum = 0

        ' A scroll bar's highest reachable Value is Maximum - LargeChange + 1. Adding LargeChange
        ' - 1 makes that equal ViewWidth - PicImgV.Width, e.g. 2000 - 600 = 1400. This reads
        ' PicImgV's size, so Fit_PicImgV_Size must run first.
        HScrl1.Maximum = CInt((l_ViewAdapter.ViewWidth) - PicImgV.Width + (HScrl1.LargeChange - 1))
        VScrl1.Maximum = CInt((l_ViewAdapter.ViewHeight) - PicImgV.Height + (VScrl1.LargeChange - 1))
    End Sub
    Public Sub RefreshView(Optional ByVal AlsoCallCtlWindowsRefresh As Boolean = False)
        ' The full view area is redrawn into the box's bitmap, and the box is repainted right
        ' away.
        Me.RefresfALLViewRect(True, True, False)
        PicImgV.Refresh()
        If AlsoCallCtlWindowsRefresh Then Me.Refresh()
    End Sub

    Private Sub FitViewAdapterToPicImgV()
        'In order to avoid blury zoomed image

        If ViewAdapter.Abs_Zoom > 1 Then
            ' The view size is rounded up to whole zoom cells and is always larger by one cell,
            ' e.g. a 601 px box at zoom 4 gives (150 + 1) × 4 = 604, and a 600 px box also gives
            ' 604.
            ViewAdapter.ViewWidth = (Int(PicImgV.Width / ViewAdapter.Abs_Zoom) + 1) * ViewAdapter.Abs_Zoom
            ViewAdapter.ViewHeight = (Int(PicImgV.Height / ViewAdapter.Abs_Zoom) + 1) * ViewAdapter.Abs_Zoom
        Else
            ViewAdapter.ViewWidth = PicImgV.Width
            ViewAdapter.ViewHeight = PicImgV.Height
        End If
    End Sub
End Class
