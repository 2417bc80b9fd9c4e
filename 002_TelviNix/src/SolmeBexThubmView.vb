' Shows a preview of one file in a picture box and records facts about it (name, pixel size, size
' in KB, resolution) in a shared info field that PrivewedImageInfo hands back to callers.
' PreviewFile does the main work: it resets the info and labels, paints a backdrop, picks a loader
' by file extension, and sets ValidImage. The loaders are the FPOS header reader, the objects,
' style, gradient, script and brush readers, or plain bitmap loading from disk or a URL. The two
' PreviewPPPWebItem methods first produce a local temp file, pass it to PreviewFile, and then
' overwrite the source type it set. Several methods share VB file number 1, which is why some call
' FileClose(1) before opening. When nothing can be decoded, a host can supply a substitute image
' through the event.
Imports IEvolution2
Imports TelviNix.SolmeBexThubmView_FileInfo
Imports TelviNix.PPPWebTypesMisc
Imports BelviVex
Imports System.Net
Imports Microsoft.VisualBasic.FileIO.FileSystem

Public Class SolmeBexThubmView
    ''' <summary>
    ''' Raised when a file cannot be turned into a bitmap; a handler may assign l_PreviewBmp, which
    ''' is then drawn scaled into the preview, though ValidImage still ends up False.
    ''' </summary>
    Public Event ProvidePreivewBmpToToUnknowFilteType(l_FilePath As String, ByRef l_PreviewBmp As Bitmap)
    ''' <summary>
    ''' Filled piecemeal: PreviewFile clears the text fields, the FPOS reader or the generic loader
    ''' fills them in, and the web methods add the related item and source type afterwards.
    ''' </summary>
    Private l_PrivewedImageInfo As SolmeBexThubmView_FileInfo
    ''' <summary>
    ''' Set True by PreviewFile once a backdrop is painted and cleared on any load failure; exposed
    ''' through ValidImage.
    ''' </summary>
    Private l_ValidImage As Boolean = False
    ''' <summary>
    ''' Installed as the process-wide ServicePointManager callback in PreviewPPPWebItem_OLD1, so it
    ''' affects every later HTTPS request in the process; it accepts a server only when no policy
    ''' errors were reported.
    ''' </summary>
    Private Shared Function ValidateCertificate(sender As System.Object, certificate As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        Return sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
    End Function
    ''' <summary>
    ''' Result of LoadProjectThumbNail_FPOSver_1XX; PreviewFile maps each value to a message in
    ''' LblLoadInfo.
    ''' </summary>
    Private Enum FPOS_ThumbLoad_Err
        FileLoadOK = 0
        LoadFailed_IvalidFileFormat = 1
        LoadFailed_FileAccessDenied = 2
        LoadFailed_PasswordProtected = 3
    End Enum

    ' Preiview Image Of PPPWebItem. The PPPWebItem must be in Web location so it will be downloaded
    Public Sub PreviewPPPWebItem(l_PPPWebItemInfo As PPPWebTypesMisc.PPPWebItem, Optional BGcolor As Color = Nothing, Optional DrawTransBG As Boolean = True, Optional l_PPPWebItemsRootDir As String = "https://www.imageeditor.example/editor_v3/cgi-bin/WebRelateds/WebTypes/WebTypesData/")
        ' The absolute URL decides the temp file extension below, which in turn decides which
        ' loader PreviewFile uses.
        Dim l_PPPWebItemPreviewThumbFileURL As String = PPPWebTypesMisc.GetPPPWebItemAbsuloteURL(l_PPPWebItemInfo.PPPWebItemPreviewThumbFileRelativeServerPath, l_PPPWebItemsRootDir)

        Dim l_HourGlass As New ClsHourGlass()

        ' Fixed temp name, so every call overwrites the same file in AppDataRoot.
        Dim l_DownloadedFilePath As String = AppDataRoot & "\" & "tDownloadedImg." & GetFileExt(l_PPPWebItemPreviewThumbFileURL)

        ' Organize PPPWebItem preview buffer information 
        Dim l_PreviewFileServerResource As String
        ' File number 1 is shared with the FPOS and objects readers; closing it first avoids an
        ' error if it was left open.
        Try
            FileClose(1)
        Catch ex As Exception
        End Try
        ' The string that GetPPPWebItemResorceInfoString returns for the URL is what gets written
        ' into the temp file and then previewed.
        l_PreviewFileServerResource = PPPWebTypesMisc.GetPPPWebItemResorceInfoString(l_PPPWebItemPreviewThumbFileURL, Glbl_ProductRootURL)

        FileOpen(1, l_DownloadedFilePath, OpenMode.Binary)
        FilePut(1, l_PreviewFileServerResource)
        FileClose(1)

        ' Set before PreviewFile because PreviewFile clears only the text fields and leaves this
        ' one alone.
        l_PrivewedImageInfo.OptionalRelatedPPPWebItem = l_PPPWebItemInfo
        ' Any preview or delete failure is ignored; the labels PreviewFile already set remain the
        ' only sign of trouble.
        Try
            PreviewFile(l_DownloadedFilePath, BGcolor, DrawTransBG)
            DeleteFile(l_DownloadedFilePath)
        Catch ex As Exception
        End Try
        ' Must come after PreviewFile, which sets SourceType to ImageFromLocalFile for the temp
        ' file.
        l_PrivewedImageInfo.SourceType = SolmeBexThubmViewSourceType.ImagaePreviewForRelatedPPPWebItem
        ' Also after PreviewFile, which hides this label at its start.
        LblPremiumContent.Visible = l_PrivewedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly
    End Sub

    ''' <summary>
    ''' Older variant that downloads the thumbnail itself instead of writing the resource string; it
    ''' never touches LblPremiumContent, so that label stays hidden by PreviewFile.
    ''' </summary>
    Public Sub PreviewPPPWebItem_OLD1(l_PPPWebItemInfo As PPPWebTypesMisc.PPPWebItem, Optional BGcolor As Color = Nothing, Optional DrawTransBG As Boolean = True, Optional l_PPPWebItemsRootDir As String = "https://www.imageeditor.example/editor_v3/cgi-bin/WebRelateds/WebTypes/WebTypesData/")
        Dim l_PPPWebItemPreviewThumbFileURL As String = PPPWebTypesMisc.GetPPPWebItemAbsuloteURL(l_PPPWebItemInfo.PPPWebItemPreviewThumbFileRelativeServerPath, l_PPPWebItemsRootDir)

        Dim l_HourGlass As New ClsHourGlass()

        'download file to a temp pth from web
        Dim l_DownloadedFilePath As String = AppDataRoot & "\" & "tDownloadedImg." & GetFileExt(l_PPPWebItemPreviewThumbFileURL)

        ' The download target lives in AppDataRoot, so the folder has to exist first.
        If Not DirectoryExists(AppDataRoot) Then CreateDirectory(AppDataRoot)

        ' Replaces the global certificate check before the download; the setting stays in force
        ' after this method returns.
        ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf ValidateCertificate)
        ' TimedWebClient gets a Timeout of 20000; a failed or timed-out download is swallowed, and
        ' PreviewFile then reports "File Not Found" because the temp file is missing.
        Using WC As New TimedWebClient With {.Timeout = 20000}
            Try
                WC.DownloadFile(l_PPPWebItemPreviewThumbFileURL, l_DownloadedFilePath)
            Catch ex As Exception
            End Try
        End Using
        Try
            PreviewFile(l_DownloadedFilePath, BGcolor, DrawTransBG)
            DeleteFile(l_DownloadedFilePath)
        Catch ex As Exception
        End Try

        ' Recorded after the preview, so the SourceType set here overrides the local-file type
        ' chosen by PreviewFile.
        l_PrivewedImageInfo.OptionalRelatedPPPWebItem = l_PPPWebItemInfo
        l_PrivewedImageInfo.SourceType = SolmeBexThubmViewSourceType.ImagaePreviewForRelatedPPPWebItem
    End Sub

    ''' <summary>
    ''' Main entry point: resets state, classifies the path, paints the backdrop, then dispatches on
    ''' extension. Every early exit leaves ValidImage False; a return after reaching the dispatch
    ''' leaves it True unless a branch cleared it.
    ''' </summary>
    Public Sub PreviewFile(l_FilePath As String, Optional BGcolor As Color = Nothing, Optional DrawTransBG As Boolean = True)
        Dim l_ImagePreviewBGColor As String

        LblPremiumContent.Visible = False
        ' An omitted Color parameter is Color.Empty, which compares equal to Nothing, so the
        ' control's own BackColor is used instead.
        If BGcolor = Nothing Then
            BGcolor = Me.BackColor
        End If
        PicPreview.BackColor = BGcolor
        LblLoadInfo.BackColor = BGcolor

        ' Cleared so that fields a loader does not fill (style, gradient, script files set none)
        ' do not show values from the previous file.
        l_PrivewedImageInfo.ImageName = ""
        l_PrivewedImageInfo.ImageWidthPX = ""
        l_PrivewedImageInfo.ImageHeightPX = ""
        l_PrivewedImageInfo.ImageSizeKB = ""
        l_PrivewedImageInfo.ImageDpiX = ""
        l_PrivewedImageInfo.ImageDpiY = ""

        PicPreview.Image = Nothing
        LblLoadInfo.Text = ""
        LblLoadInfo.Visible = False

        ' Get Prview source Type
        If LCase(l_FilePath).StartsWith("http") Then
            l_FilePath = FixUrl(l_FilePath)
        End If

        If LCase(l_FilePath).StartsWith("http") Then
            l_PrivewedImageInfo.SourceType = SolmeBexThubmViewSourceType.ImageDownloadedFromWeb
        Else
            ' A folder path is not an error worth a message: it ends quietly with an empty label
            ' and ValidImage False.
            If DirectoryExists(l_FilePath) Then
                LblLoadInfo.Text = ""
                LblLoadInfo.Visible = False
                l_ValidImage = False
                Exit Sub
            Else
                If Not FileExists(l_FilePath) Then
                    LblLoadInfo.Text = "File Not Found"
                    LblLoadInfo.Visible = True
                    l_ValidImage = False
                    Exit Sub
                End If
            End If
            l_PrivewedImageInfo.SourceType = SolmeBexThubmViewSourceType.ImageFromLocalFile
        End If

        Dim l_Bmp As Bitmap
        Dim l_IpDraw As New Cls2010GdiPlusDraw

        ' 32bpp, as in CtlStyleHolder.RefreshStylePreview (Mono draws nothing over a 24bpp backdrop).
        l_Bmp = New Bitmap(PicPreview.Width, PicPreview.Height, Imaging.PixelFormat.Format32bppArgb)
        l_IpDraw.SetImageBitmap(l_Bmp)
        If DrawTransBG Then
            ' Checkerboard drawn in 15 by 15 cells across the whole bitmap.
            l_IpDraw.DrawTransparentBG_Bmp(0, 0, l_Bmp.Width, l_Bmp.Height, 1, 15, 15, Nothing, Nothing, 0, 0)
        Else
            l_IpDraw.DrawRectangle(0, 0, l_Bmp.Width, l_Bmp.Height, 1, Nothing, BGcolor, False, True, Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)
        End If
        l_IpDraw = Nothing
        PicPreview.BackgroundImage = l_Bmp
        ' Cleared after handing the bitmap to BackgroundImage so that the Dispose at the end of
        ' this method does not destroy the backdrop now shown by the picture box.
        l_Bmp = Nothing

        l_ValidImage = True
        ' FPOS thumbnails are shown at their own size, centred; every other type is zoomed to fit.
        If LCase(GetFileExt(l_FilePath)) = "fpos" Then
            PicPreview.SizeMode = PictureBoxSizeMode.CenterImage
            Select Case LoadProjectThumbNail_FPOSver_1XX(l_FilePath, l_Bmp)
                Case FPOS_ThumbLoad_Err.FileLoadOK
                    ' The loader can return FileLoadOK without a bitmap (for example when its
                    ' stored thumbnail length exceeds the file), so a missing bitmap still counts
                    ' as invalid here.
                    If Not l_Bmp Is Nothing Then
                        CloneBitmapUsingGraphics(l_Bmp, PicPreview.Image, PicPreview.Width, PicPreview.Height, True, Drawing2D.InterpolationMode.HighQualityBicubic)
                        ' Width, height and resolution for FPOS come from the file header, already
                        ' written by the loader; only name and size are added here.
                        l_PrivewedImageInfo.ImageName = FileIO.FileSystem.GetName(l_FilePath)
                        l_PrivewedImageInfo.ImageSizeKB = GetFileStringSizeInKB(l_FilePath)
                    Else
                        LblLoadInfo.Text = "Ivalid Image File"
                        LblLoadInfo.Visible = True
                        l_ValidImage = False
                    End If
                Case FPOS_ThumbLoad_Err.LoadFailed_IvalidFileFormat
                    LblLoadInfo.Text = "Ivalid Image File"
                    LblLoadInfo.Visible = True
                    l_ValidImage = False
                Case FPOS_ThumbLoad_Err.LoadFailed_FileAccessDenied
                    LblLoadInfo.Text = "File Access Denied"
                    LblLoadInfo.Visible = True
                    l_ValidImage = False
                Case FPOS_ThumbLoad_Err.LoadFailed_PasswordProtected
                    LblLoadInfo.Text = "Password Protected File"
                    LblLoadInfo.Visible = True
                    l_ValidImage = False
            End Select
        Else
            PicPreview.SizeMode = PictureBoxSizeMode.Zoom
            Select Case LCase(GetFileExt(l_FilePath))
                Case LCase("POjs")
                    ' LoadObjectsFilePreview fills l_ImagePreviewBGColor by reference;
                    ' "Transparent" keeps the checkerboard, "White" and "Black" paint over the
                    ' backdrop, and any other value leaves it unchanged.
                    PicPreview.Image = LoadObjectsFilePreview(l_FilePath, l_ImagePreviewBGColor)
                    Select Case l_ImagePreviewBGColor
                        Case "Transparent"
                        Case "White"
                            Call ClsBmp(PicPreview.BackgroundImage, Color.FromArgb(255, 255, 255, 255))
                        Case "Black"
                            Call ClsBmp(PicPreview.BackgroundImage, Color.FromArgb(255, 0, 0, 0))
                    End Select
                Case LCase("pstl")
                    Try
                        Dim l_Style As New Cls2010Styles(True)
                        ' Related effects need a buffer that this preview does not provide, so
                        ' loading them is switched off before the style is read.
                        l_Style.PosStyle_RelatedEffectsBuffer_Enabled = False 'dont load related effects because we dont have a buffer, relatedeffect doesnt have buffers by defalt
                        l_Style.LoadStyleFromFile(l_FilePath, False)
                        ' The style and gradient renderers draw at the picture box size, so their
                        ' output is assigned directly with no scaling step.
                        l_Style.PrevImageW = PicPreview.Width
                        l_Style.PrevImageH = PicPreview.Height
                        PicPreview.Image = l_Style.GetStylePreview(False, False)
                        l_Style = Nothing
                    Catch ex As Exception
                        l_ValidImage = False
                    End Try
                Case LCase("grd")
                    Try
                        Dim l_Grad As New Cls2010Gradient
                        l_Grad.LoadGradient(l_FilePath)
                        l_Grad.GradPrevImageWi = PicPreview.Width
                        l_Grad.GradPrevImageHe = PicPreview.Height
                        PicPreview.Image = l_Grad.GetGradPrevBMP(False, False)
                        l_Grad = Nothing
                    Catch ex As Exception
                        l_ValidImage = False
                    End Try
                Case LCase("Pscr")
                    Try
                        ' GetScriptPrevImage returns a placeholder on any error, so this branch
                        ' rarely reaches its Catch.
                        l_Bmp = GetScriptPrevImage(l_FilePath)
                        CloneBitmapUsingGraphics(l_Bmp, PicPreview.Image, PicPreview.Width, PicPreview.Height, True, Drawing2D.InterpolationMode.HighQualityBicubic)
                    Catch ex As Exception
                        l_ValidImage = False
                    End Try
                Case LCase("Pbrs")
                    Try
                        Dim l_PBrushCls As New ClsPaintBrush
                        l_Bmp = l_PBrushCls.GetBrushFilePreview(l_FilePath)
                        If Not l_Bmp Is Nothing Then
                            CloneBitmapUsingGraphics(l_Bmp, PicPreview.Image, PicPreview.Width, PicPreview.Height, True, Drawing2D.InterpolationMode.HighQualityBicubic)
                        End If

                    Catch ex As Exception
                        l_ValidImage = False

                    End Try
                ' Any other extension is treated as an ordinary image, from a URL or from disk.
                Case Else
                    Try
                        If LCase(l_FilePath).StartsWith("http") Then
                            ' Paints "Downloading..." immediately, because BitmapFromURL blocks
                            ' this thread until it returns.
                            ShowDownloadingMsg()
                            l_Bmp = BitmapFromURL(l_FilePath)
                            LblLoadInfo.Text = ""
                            LblLoadInfo.Visible = False
                        Else
                            Try
                                ' Direct decoding is tried first; if it fails, GetImageThumbnail
                                ' is the fallback, and both failures leave l_Bmp Nothing.
                                l_Bmp = New Bitmap(l_FilePath)
                            Catch ex As Exception
                            End Try
                            If l_Bmp Is Nothing Then
                                Try
                                    l_Bmp = GetImageThumbnail(l_FilePath)
                                Catch ex As Exception
                                End Try
                            End If
                        End If

                        Try
                            ' Rotates to match the EXIF orientation tag; a missing bitmap or
                            ' missing tag makes this throw, which is ignored.
                            Select Case MdlMain.ImageOrientation(l_Bmp)
                                Case MdlMain.ExifOrientations.RightTop
                                    l_Bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                                Case MdlMain.ExifOrientations.BottomRight
                                    l_Bmp.RotateFlip(RotateFlipType.Rotate180FlipNone)
                                Case MdlMain.ExifOrientations.LeftBottom
                                    l_Bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
                            End Select
                        Catch ex As Exception
                        End Try

                        If Not l_Bmp Is Nothing Then
                            ' Any format other than 24bpp RGB or 32bpp ARGB (for example an
                            ' indexed or 48bpp image) is redrawn onto a new 24bpp bitmap before
                            ' scaling, and the original is disposed.
                            If Not l_Bmp.PixelFormat = Imaging.PixelFormat.Format24bppRgb And Not l_Bmp.PixelFormat = Imaging.PixelFormat.Format32bppArgb Then
                                Dim l_Bmp24 As New Bitmap(l_Bmp.Width, l_Bmp.Height, Imaging.PixelFormat.Format24bppRgb)
                                Dim l_G24 As Graphics = Graphics.FromImage(l_Bmp24)
                                l_G24.DrawImage(l_Bmp, 0, 0, l_Bmp.Width, l_Bmp.Height)
                                l_G24.Dispose()
                                l_Bmp.Dispose()
                                l_Bmp = l_Bmp24
                            End If
                            CloneBitmapUsingGraphics(l_Bmp, PicPreview.Image, PicPreview.Width, PicPreview.Height, True, Drawing2D.InterpolationMode.HighQualityBicubic)
                            l_PrivewedImageInfo.ImageName = FileIO.FileSystem.GetName(l_FilePath)
                            ' Original pixel size, taken before scaling; web images report 0 KB
                            ' because there is no local file to measure.
                            l_PrivewedImageInfo.ImageWidthPX = l_Bmp.Width
                            l_PrivewedImageInfo.ImageHeightPX = l_Bmp.Height
                            If LCase(l_FilePath).StartsWith("http") Then
                                l_PrivewedImageInfo.ImageSizeKB = 0
                            Else
                                l_PrivewedImageInfo.ImageSizeKB = GetFileStringSizeInKB(l_FilePath)
                            End If

                            ' Resolution rounded to whole dots per inch, e.g. 71.9836 gives 72.
                            l_PrivewedImageInfo.ImageDpiX = Math.Round(l_Bmp.HorizontalResolution, 0)
                            l_PrivewedImageInfo.ImageDpiY = Math.Round(l_Bmp.VerticalResolution, 0)
                        Else
                            ' check if there ia a progr. defined image to draw instead
                            Dim l_SubstImg As Bitmap = Nothing
                            ' Nothing could be decoded, so the host is offered the chance to
                            ' supply a picture through the ByRef argument.
                            RaiseEvent ProvidePreivewBmpToToUnknowFilteType(l_FilePath, l_SubstImg)
                            If l_SubstImg Is Nothing Then
                                LblLoadInfo.Text = "Ivalid Image File"
                                LblLoadInfo.Visible = True
                            Else
                                CloneBitmapUsingGraphics(l_SubstImg, PicPreview.Image, PicPreview.Width, PicPreview.Height, True, Drawing2D.InterpolationMode.HighQualityBicubic)
                            End If
                            ' Even a substitute image counts as not valid, since it is not the
                            ' file's own content.
                            l_ValidImage = False
                        End If
                    Catch ex As Exception
                        ' Same fallback as above for exceptions thrown anywhere in the generic
                        ' branch, such as a failed URL download.
                        Dim l_SubstImg As Bitmap = Nothing
                        RaiseEvent ProvidePreivewBmpToToUnknowFilteType(l_FilePath, l_SubstImg)
                        If l_SubstImg Is Nothing Then
                            LblLoadInfo.Text = "Ivalid Image File"
                            LblLoadInfo.Visible = True
                        Else
                            CloneBitmapUsingGraphics(l_SubstImg, PicPreview.Image, PicPreview.Width, PicPreview.Height, True, Drawing2D.InterpolationMode.HighQualityBicubic)
                        End If
                        l_ValidImage = False
                    End Try

            End Select
        End If
        ' Disposes whatever bitmap this call loaded; the preview image is drawn from it before
        ' this point.
        If Not l_Bmp Is Nothing Then
            l_Bmp.Dispose()
            l_Bmp = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Reads the whole file into a string, parses it into a keyed collection, and returns the
    ''' bitmap from the "PreivewImage" field. The background name comes back through
    ''' p_ImagePreviewBGColor. A missing file gives Nothing.
    ''' </summary>
    Public Function LoadObjectsFilePreview(ByVal l_LoadPath As String, Optional ByRef p_ImagePreviewBGColor As String = "Transparent") As Bitmap
        If IsFileExist(l_LoadPath) = False Then Return Nothing

        Dim l_HourGlass As New ClsHourGlass()

        Dim l_Bmp As Bitmap
        Dim l_FileData As String
        Dim l_InfoStringPPP As Collection

        FileOpen(1, l_LoadPath, OpenMode.Binary)
        ' Space(LOF(1)) sizes the string to the file so FileGet fills it with the entire content.
        l_FileData = Space(LOF(1))
        FileGet(1, l_FileData)
        FileClose(1)

        Call PharsePPP_INFO_STRING(l_FileData, l_InfoStringPPP)
        ' If either key is absent, the exception is swallowed: the bitmap, possibly still Nothing,
        ' is returned and the background argument keeps the value it had on entry.
        Try
            'GET PREVIEW IMAGE AND PREVIEW BG COLOR
            Call SetImageFromString(l_Bmp, l_InfoStringPPP("PreivewImage").FieldValue, -1, -1)
            p_ImagePreviewBGColor = l_InfoStringPPP("PreivewImageBG").FieldValue
            Return l_Bmp
        Catch ex As Exception
        End Try
        Return l_Bmp
    End Function

    ''' <summary>
    ''' Reads the first 1024 bytes as a header, checks a text block in it, works out where the
    ''' thumbnail sits, and decodes it into OutBmp. On success it also writes the header's size and
    ''' resolution into l_PrivewedImageInfo. FileLoadOK can be returned with OutBmp still Nothing.
    ''' </summary>
    Private Function LoadProjectThumbNail_FPOSver_1XX(ByVal l_FilePath As String, ByRef OutBmp As Bitmap) As FPOS_ThumbLoad_Err
        Dim PicWidth As Long, PicHeight As Long, RawPicData() As Byte
        Dim BitsPerPixel As Integer
        Dim PixelsPerMeterX As Long, PixelsPerMeterY As Long

        Dim UncopmBuffLen As Long
        Dim BufferStartLoc As Long

        Dim TempStr As String
        Dim InfoLocation1, InfoLocation2 As Integer
        Dim ThumbInfoStr As String
        Dim ThumbHeight As Long

        Dim LoadRes As Boolean = True

        Dim FileDataBuffer() As Byte
        Dim ThumbWidth As Long
        Dim bytTmpSizeBuffer As Byte

        Dim FPOSversion As Double
        Dim ThumbImageByteCout As Long

        '***********FPOS VER1.XX***********'

        '************************************'

        ' Open FPOS 1.xx for Read Access
        Try
            FileClose(1)
        Catch ex As Exception
        End Try

        FileOpen(1, l_FilePath, OpenMode.Binary)

        ' The header is a fixed 1024 bytes; every offset below is an index into this buffer.
        ReDim FileDataBuffer(1023)
        FileGet(1, FileDataBuffer, 1, False)

        FileClose(1)

        ' Verify File Info.......................................

        ' Read the Main File Info. From File Header
        For l_CharIndex As Long = 0 To 149 ' The first 150 byts are enough to hold the text info.
            ' Only the first 150 bytes hold the text block; each byte becomes one character.
            TempStr &= Chr(FileDataBuffer(l_CharIndex))
        Next
        ' Reomve infos from the string....addtothe string length

        ThumbInfoStr = SetMx(TempStr, 1)
        ' Both markers are 14 characters long, which is where the 14s below come from.
        InfoLocation1 = InStr(ThumbInfoStr, "END-OF-STRING1")
        InfoLocation2 = InStr(ThumbInfoStr, "END-OF-STRING2")

        If InfoLocation1 = 0 Or InfoLocation2 = 0 Then
            LoadProjectThumbNail_FPOSver_1XX = FPOS_ThumbLoad_Err.LoadFailed_IvalidFileFormat
            LoadRes = False
        Else
            Dim l_StrThambTblFlen As String
            ' Example: if the text is "A~B~C~D~END-OF-STRING18END-OF-STRING2", then InfoLocation1
            ' is 9 and InfoLocation2 is 24. Mid then takes 1 character from position 23, giving
            ' "8", and the text before the first marker is "A~B~C~D~".
            l_StrThambTblFlen = Mid(ThumbInfoStr, InfoLocation1 + 14, InfoLocation2 - InfoLocation1 - 14)
            ThumbInfoStr = Mid(ThumbInfoStr, 1, InfoLocation1 - 1)

            ' A length mismatch is reported as access denied. A non-empty fifth "~" field means
            ' password protected. Fewer than five fields is treated as not password protected.
            If l_StrThambTblFlen <> CStr(Len(ThumbInfoStr)) Then
                LoadProjectThumbNail_FPOSver_1XX = FPOS_ThumbLoad_Err.LoadFailed_FileAccessDenied
                LoadRes = False
            ElseIf UBound(Split(ThumbInfoStr, "~")) >= 4 AndAlso Split(ThumbInfoStr, "~")(4) <> "" Then
                ' not Implimented in later versions
                LoadProjectThumbNail_FPOSver_1XX = FPOS_ThumbLoad_Err.LoadFailed_PasswordProtected
                LoadRes = False
            End If
        End If

        If LoadRes = True Then
            ' Now all Is fine, we can start filling out values for all variables..............

            'NOW USE DATA FROM FILE BUFFER TO FILL UP FILE PARAMETERS.............'
            BitsPerPixel = FileDataBuffer(512)

            ' Two-byte big-endian values: bytes 2 and 88 give 2 * 256 + 88 = 600.
            PicWidth = (FileDataBuffer(513) * 256) : PicWidth = PicWidth + FileDataBuffer(514)
            PicHeight = (FileDataBuffer(515) * 256) : PicHeight += FileDataBuffer(516)
            PixelsPerMeterX = (FileDataBuffer(517) * 256) + FileDataBuffer(518)
            PixelsPerMeterY = (FileDataBuffer(519) * 256) + FileDataBuffer(520)

            ' Version is read as units, tenths and hundredths: bytes 1, 3, 1 give about 1.31.
            FPOSversion = FileDataBuffer(525) + FileDataBuffer(526) * 0.1 + FileDataBuffer(527) * 0.01
            If FPOSversion >= 1.1 Then
                ' Four-byte big-endian length of the stored image buffer; the thumbnail follows it
                ' after the 1024-byte header.
                UncopmBuffLen = FileDataBuffer(540) * 256 ^ 3 + FileDataBuffer(541) * 256 ^ 2
                UncopmBuffLen += FileDataBuffer(542) * 256 + FileDataBuffer(543)

                'Image is at the begoning of the file
                BufferStartLoc = 1025 + UncopmBuffLen
                If FPOSversion >= 1.31 Then
                    ThumbImageByteCout = FileDataBuffer(544) * 256 ^ 3 + FileDataBuffer(545) * 256 ^ 2
                    ThumbImageByteCout += FileDataBuffer(546) * 256 + FileDataBuffer(547)
                    ' From 1.31 on, an extra block of this many bytes sits between the buffer and
                    ' the thumbnail.
                    BufferStartLoc += ThumbImageByteCout
                End If
            Else
                ' Older files have no stored length, so it is computed from the picture size: 100
                ' by 50 gives 100 * 50 * 5 + 1024 = 26024, and with BitsPerPixel 1 the thumbnail
                ' starts at 27049.
                UncopmBuffLen = PicWidth * PicHeight * 5 + 1024
                ' buffer starts at the begoning of the file
                BufferStartLoc = 1025 + BitsPerPixel * UncopmBuffLen
            End If

            FileOpen(1, l_FilePath, OpenMode.Binary)
            ' Bytes left after the four size bytes; used below to reject stored lengths that would
            ' read past the end of the file.
            Dim l_AvailDataLen As Long = LOF(1) - (BufferStartLoc + 3)
            FileGet(1, bytTmpSizeBuffer, BufferStartLoc)
            ' Thumbnail width and height are two big-endian 16-bit values at the start of the
            ' thumbnail block.
            ThumbWidth = bytTmpSizeBuffer * 256

            FileGet(1, bytTmpSizeBuffer, BufferStartLoc + 1)
            ThumbWidth = ThumbWidth + bytTmpSizeBuffer

            FileGet(1, bytTmpSizeBuffer, BufferStartLoc + 2)
            ThumbHeight = bytTmpSizeBuffer * 256

            FileGet(1, bytTmpSizeBuffer, BufferStartLoc + 3)
            ThumbHeight = ThumbHeight + bytTmpSizeBuffer

            If FPOSversion >= 1.3 Then
                ' From 1.3 on, the thumbnail is an encoded image string whose length is stored
                ' big-endian in header bytes 560 to 563.
                Dim l_ThumbStrLen As Long = CLng(FileDataBuffer(560)) * 16777216L + CLng(FileDataBuffer(561)) * 65536L + CLng(FileDataBuffer(562)) * 256L + CLng(FileDataBuffer(563))
                ' An oversized length just closes the file and leaves OutBmp unset; the function
                ' still reports FileLoadOK, and PreviewFile then shows the invalid-image message.
                If l_ThumbStrLen > l_AvailDataLen OrElse l_ThumbStrLen > Integer.MaxValue Then
                    FileClose(1)
                Else
                    TempStr = Space(CInt(l_ThumbStrLen))
                    Try
                        FileGet(1, TempStr, BufferStartLoc + 4, False)
                        FileClose(1)
                        Call SetImageFromString(OutBmp, TempStr, -1, -1)
                    Catch ex As Exception
                        FileClose(1)
                    End Try
                End If
            Else
                ' Older files store raw pixels at 3 bytes each: a 160 by 120 thumbnail needs 57600
                ' bytes.
                Dim l_RawPicLen As Long = ThumbWidth * ThumbHeight * 3
                If ThumbWidth <= 0 OrElse ThumbHeight <= 0 OrElse l_RawPicLen > l_AvailDataLen OrElse l_RawPicLen >= Integer.MaxValue Then
                    FileClose(1)
                Else
                    ' ReDim takes an upper bound, so the array holds one byte more than
                    ' l_RawPicLen.
                    ReDim RawPicData(CInt(l_RawPicLen))
                    Try
                        FileGet(1, RawPicData, BufferStartLoc + 4, False)
                        FileClose(1)
                    Catch ex As Exception
                        FileClose(1)
                    End Try
                    OutBmp = New Bitmap(CInt(ThumbWidth), CInt(ThumbHeight), Imaging.PixelFormat.Format24bppRgb)
                    Dim gPicClear As Graphics = Graphics.FromImage(OutBmp)
                    ' Filled white first so that any pixels WriteArrayToThumbnail does not cover
                    ' stay white.
                    gPicClear.FillRectangle(Brushes.White, 0, 0, OutBmp.Width, OutBmp.Height)
                    gPicClear.Dispose()

                    'Draw the picture on the ThumbPicBox (picture box) for preview............................
                    Dim pRawBMP As New ClassBitmapFunctions1

                    ' Pinned so the garbage collector cannot move the array while its raw address
                    ' is used; Finally guarantees the pin is released.
                    Dim l_RawPicHandle As System.Runtime.InteropServices.GCHandle = System.Runtime.InteropServices.GCHandle.Alloc(RawPicData, System.Runtime.InteropServices.GCHandleType.Pinned)
                    Try
                        Dim l_RawPicDataPtr As IntPtr = l_RawPicHandle.AddrOfPinnedObject()

                        Call pRawBMP.WriteArrayToThumbnail(OutBmp, l_RawPicDataPtr, OutBmp.Width, OutBmp.Height)
                    Finally
                        l_RawPicHandle.Free()
                    End Try
                End If
            End If

            ' ADD INFO TO INFO COLLECTION WHICH WILL BE PASSED TO THE INFO DIALOG

            l_PrivewedImageInfo.ImageWidthPX = PicWidth
            l_PrivewedImageInfo.ImageHeightPX = PicHeight
            l_PrivewedImageInfo.ImageDpiX = PixelsPerMeterX
            l_PrivewedImageInfo.ImageDpiY = PixelsPerMeterY

            LoadProjectThumbNail_FPOSver_1XX = FPOS_ThumbLoad_Err.FileLoadOK
        End If
    End Function

    ''' <summary>
    ''' Returns the image stored as the second "&lt;&lt;&lt;ADSplit&gt;&gt;&gt;" part of a script
    ''' file. Any error, such as a missing file, too few parts or an undecodable string, jumps to L0
    ''' and returns a 200 by 200 white placeholder labelled "PPP Script".
    ''' </summary>
    Public Function GetScriptPrevImage(l_ScripPath As String) As Bitmap
        On Error GoTo L0
Load_Image1:
        FileOpen(1, l_ScripPath, OpenMode.Binary)
        Dim l_StrMainData As String = Space(LOF(1))

        FileGet(1, l_StrMainData)
        FileClose(1)
        Dim l_StrMainDataSplit() As String
        l_StrMainDataSplit = Split(l_StrMainData, "<<<ADSplit>>>")
        ' SetImageFromString writes straight into the function's return value.
        SetImageFromString(GetScriptPrevImage, l_StrMainDataSplit(1), -1, -1)
        l_StrMainData = ""
        Exit Function
L0:
        GetScriptPrevImage = New Bitmap(200, 200, Imaging.PixelFormat.Format24bppRgb)
        ClsBmp(GetScriptPrevImage, Color.White)
        Dim g As Graphics = Graphics.FromImage(GetScriptPrevImage)
        Using l_Font As New Font("Arial", 12)
            g.DrawString("PPP Script", l_Font, Brushes.Black, 10, 10)
        End Using
        g.Dispose()
    End Function

    ''' <summary>
    ''' Returns the info field as filled by the last preview call.
    ''' </summary>
    Public ReadOnly Property PrivewedImageInfo() As SolmeBexThubmView_FileInfo
        Get
            Return l_PrivewedImageInfo
        End Get
    End Property
    Private Sub PicPreview_Click(sender As Object, e As EventArgs) Handles PicPreview.Click
        ' Forwards clicks on the child controls, so users of the control get Click and DoubleClick
        ' wherever they click inside it.
        Me.OnClick(e)
    End Sub

    Private Sub PicPreview_DoubleClick(sender As Object, e As EventArgs) Handles PicPreview.DoubleClick
        Me.OnDoubleClick(e)
    End Sub

    Private Sub LblLoadInfo_Click(sender As Object, e As EventArgs) Handles LblLoadInfo.Click
        Me.OnClick(e)
    End Sub

    Private Sub LblLoadInfo_DoubleClick(sender As Object, e As EventArgs) Handles LblLoadInfo.DoubleClick
        Me.OnDoubleClick(e)
    End Sub

    ''' <summary>
    ''' The getter reads PicPreview, whose colour PreviewFile also changes when it is given a
    ''' BGcolor, so it can differ from the value last set here.
    ''' </summary>
    Public Property BGColor() As Color
        Get
            Return PicPreview.BackColor
        End Get
        Set(ByVal value As Color)
            Me.BackColor = value
            PicPreview.BackColor = value
            LblLoadInfo.BackColor = value
        End Set
    End Property

    Public ReadOnly Property ValidImage() As Boolean
        Get
            Return l_ValidImage
        End Get
    End Property

    ''' <summary>
    ''' The getter returns the live image shown in the picture box; the setter stores a clone, so
    ''' the caller keeps ownership of the bitmap it passed.
    ''' </summary>
    Public Property PrviewImageBmp() As Bitmap
        Get
            Return PicPreview.Image
        End Get
        Set(ByVal value As Bitmap)
            If value Is Nothing Then
                PicPreview.Image = value
            Else
                PicPreview.Image = value.Clone
            End If
        End Set
    End Property

    Public Sub ShowDownloadingMsg()
        If Not PicPreview.Image Is Nothing Then
            ' Clears any previous preview to the system control colour so that the old image is
            ' not shown during the download.
            ClsBmp(PicPreview.Image, SystemColors.Control)
        End If
        LblLoadInfo.Text = "Downloading..."
        LblLoadInfo.Visible = True
        ' Both refreshes force an immediate repaint, because the caller then blocks the UI thread
        ' while downloading.
        LblLoadInfo.Refresh()
        Me.Refresh()
    End Sub
End Class
