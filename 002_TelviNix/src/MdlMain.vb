' Shared state and helpers for the editor's forms and classes: storage paths under the per-user
' application-data root, file-dialog filter strings, settings persistence, geometry for rotated
' rectangles, colour conversions, point smoothing, and round trips between bitmaps and byte
' strings. InitApp should run before history is written, because it replaces AppHistoryPath with a
' new per-session subfolder path. The image-string helpers, the settings overflow files and the
' layer-count reader all use VB file number 1, and the image helpers also share one scratch file,
' so calls to them must not overlap. Settings go through the module's own SaveSetting and
' GetSetting, which move long values into files; the form-layout and splitter routines build on
' them. SetMemberFromDataString turns saved text back into field and property values by
' reflection, using SetImageFromString for bitmaps.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Math
Imports System.Runtime.InteropServices

Public Module MdlMain
    Public StamMone As Long
    Public ClsStyles_Counter_For_Debug As Long
    Public ClsPatternTexture_Counter_For_Debug As Long
    Public ClsSurface_Counter_For_Debug As Long
    Public Glbl_StylesPath As String
    Public UseDefultsParmsOnlyForInitStyle As Boolean

    ''' <summary>
    ''' Starts as the free type. CallerAppPremiumType reduces any non-free value to 1.
    ''' </summary>
    Public relatedEXE_SoftwareVersionType As PhotoPosProVersionType = PhotoPosProVersionType.Free_Version
    Public relatedEXE_PremiumContentSubscriptionIsValid As Long = 0
    ''' <summary>
    ''' When left empty, getMacAddress reads the first network interface instead of using this text.
    ''' </summary>
    Public relatedEXE_MacAdrr As String = ""

    Public relatedEXE_FrmMsmUpgradeToPremium As Form
    Public relatedEXE_FrmMsgFireWall As Form
    Public Glbl_LastTemplatesOpenImageDialogPath As String

    ''' <summary>
    ''' The application name, used as the registry application key by every form-layout and splitter
    ''' routine in this module.
    ''' </summary>
    Public RegKeyBrandUser As String = Application.ProductName

    Public GlblSavePropertiesKey1 As String = Application.ProductName & "_SaveKey1"
    Public GlblObjectsSavePropertiesKey1 As String = Application.ProductName & "_ObjectsSaveKey1"

    Public Glbl_ProductRootURL As String = "http://www.imagesuite.example"
    Public Glbl_ProductMainRouterURL As String = "http://www.imagesuite.example/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/MainRouter1.aspx"

    ''' <summary>
    ''' Every path below is computed once from this root when the module initialises, so changing
    ''' AppDataRoot later does not move them. The root also holds the image-string scratch file,
    ''' downloaded images and the overflow files of SaveSetting.
    ''' </summary>
    Public AppDataRoot As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\" & Application.ProductName & "\AppData_V3"
    Public AppMasksImagesPath As String = AppDataRoot & "\Creative Contents\Masks\Mask Images"
    Public AppMasksStylesPath As String = AppDataRoot & "\Creative Contents\Masks\Mask Styles"
    Public AppTexturePath As String = AppDataRoot & "\Textures Bitmaps\Misc"
    Public AppPatternPath As String = AppDataRoot & "\Pattern Bitmaps\Misc"
    Public AppFiltersPath As String = AppDataRoot & "\Filters\Misc"
    Public AppCurvesPath As String = AppDataRoot & "\Curves\General"
    ''' <summary>
    ''' Points at the same folder as AppCurvesPath.
    ''' </summary>
    Public AppLayerVectorialCurvesPath As String = AppDataRoot & "\Curves\General"
    ''' <summary>
    ''' Only the base folder. InitApp replaces it with a randomly numbered session subfolder beneath
    ''' it.
    ''' </summary>
    Public AppHistoryPath As String = AppDataRoot & "\History"
    Public AppScriptsPath As String = AppDataRoot & "\Scripts\Misc"
    Public AppPaintBrushesPath As String = AppDataRoot & "\Paint Brushes\Misc"

    Public App_SoftwareExifTag As String = "Photo Pos Pro"

    Public Const GradientFileExt As String = "grd"
    ''' <summary>
    ''' CreatePPPInfoStrHeader puts this marker after each header field, and PharsePPP_INFO_STRING
    ''' splits on it.
    ''' </summary>
    Public Const PPPInfoStrHeaderSplitter As String = "<PPPInfoStrHeaderSplitter>"
    ''' <summary>
    ''' The header is padded or cut to exactly this many characters, and PharsePPP_INFO_STRING reads
    ''' items from character 501. These two values must change together.
    ''' </summary>
    Public Const PPPInfoStrHeaderSize As Integer = 500

    Public ShapesLibList() As ShapeLibFiled

    ''' <summary>
    ''' Also used as the build-number multiplier in CallerAppVersion.
    ''' </summary>
    Public Const Const_Flatness As Double = 0.01
    Public Const AnInch As Double = 14.4

    ''' <summary>
    ''' In VB.NET the trailing As String types both names. InitApp fills both.
    ''' </summary>
    Public MainPattren, MainPattrenExt1 As String

    Public Glbl_CopyHelpBuffer As ClsClipboardCopyHelper
    Public Glbl_CloneBrushSrc As CloneBrushSourceInfo
    Public Glbl_RecoveryBrushSrc As CloneBrushSourceInfo

    ''' <summary>
    ''' Holds the random value InitApp draws. nuMaxImageWiH returns it and nuSetImageDefPath derives
    ''' text from it.
    ''' </summary>
    Private l_SIDnu As Long
    Public l_SIDnuStr1 As String

    Public Const DefJpegQualityLevel As Integer = 80
    ''' <summary>
    ''' 274 is the EXIF Orientation tag (0x0112) that ImageOrientation looks up.
    ''' </summary>
    Private Const OrientationId As Integer = 274

    Public Glbl_AppDefThumbSize As FixedThumbSize = FixedThumbSize.Thumb_Medium

    Public Glbl_DlgRasterActions_AdvanceMode As Boolean = False
    Public Glbl_DlgRasterActions_TexturePath As String = AppTexturePath

    Public BlendModeArrayMap() As Long

    ''' <summary>
    ''' Backing fields for the two tuning properties near the end of the module. Their setters also
    ''' switch the refresh flags and the memory mode.
    ''' </summary>
    Private l_SpeedControlVSQuqlity As Long = 0
    Private l_HighMemoryUsageVSLowSpeed As Long = 0

    ''' <summary>
    ''' Switched by the SpeedControlVSQuqlity setter: on for levels 0 to 2, off for every other
    ''' level.
    ''' </summary>
    Public l_HistoryFullViewRefreshMode As Boolean = True
    Public l_CommonActionsFullViewRefreshMode As Boolean = True

    Public ReBrandName As String = "Photo Pos Pro"

    Public Glbl_BlobalColorSamplerActive As Boolean = False

    Public MinImageWiHe As Long = 1
    Public MaxImageWiHe As Long = 10000
    Public MaxBrushWiHe As Long = 1500

    ''' <summary>
    ''' Created once, when the module first initialises, and shared by every caller.
    ''' </summary>
    Public FrmTextOverPathEditor As DlgTextOverPath = New DlgTextOverPath
    Public Glgl_ViewDirThubms_Enabled As Boolean = False
    Public GlblCtl_FrmFileOpenDialog As FileOpenDialogWP = New FileOpenDialogWP

    ''' <summary>
    ''' The numbering follows the EXIF Orientation tag values 1 to 8. Unknown (0) is what
    ''' ImageOrientation returns when the tag is absent. The Byte base lets the first value byte be
    ''' cast directly.
    ''' </summary>
    Public Enum ExifOrientations As Byte

        Unknown = 0
        TopLeft = 1
        TopRight = 2
        BottomRight = 3
        BottomLeft = 4
        LeftTop = 5
        RightTop = 6
        RightBottom = 7
        LeftBottom = 8

    End Enum

    ''' <summary>
    ''' The premium value is 10 here, but CallerAppPremiumType reports premium as 1.
    ''' </summary>
    Public Enum PhotoPosProVersionType
        Free_Version = 0
        Premium_Version = 10
    End Enum

    ''' <summary>
    ''' Builds the open-dialog filter text and chooses this run's history folder. It must run once
    ''' at startup: each call nests a further session folder under the current AppHistoryPath.
    ''' </summary>
    Public Function InitApp() As Object
        ' A flat, semicolon-separated list of extensions, without descriptions.
        MainPattren = "*.fpos;*.jpg;*.png;*.gif;*.bmp;*.pcx;*.tif;*.wmf;*.emf;*.ico;*.cur"
        MainPattrenExt1 = "Graphics formats"
        ' The filter is built as alternating description and pattern fields separated by '|', the
        ' layout a WinForms file dialog's Filter expects. The final pattern has no trailing '|',
        ' so descriptions and patterns stay paired.
        MainPattrenExt1 = MainPattrenExt1 & "|*.fpos;*.jpg;*.jpeg;*.gif;*.png;*.bmp;*.dib;*.rle;*.pcx;*.tif;*.tiff;*.fax;*.wmf;*.emf;*.ico;*.cur;*.avi;*.~!~|"
        MainPattrenExt1 = MainPattrenExt1 & ReBrandName & " Image"
        MainPattrenExt1 = MainPattrenExt1 & "|*.fpos|"
        MainPattrenExt1 = MainPattrenExt1 & "JPEG Image"
        MainPattrenExt1 = MainPattrenExt1 & "|*.jpg;*.jpeg;*.~!~|"
        MainPattrenExt1 = MainPattrenExt1 & "GIF Image"
        MainPattrenExt1 = MainPattrenExt1 & "|*.gif|"
        MainPattrenExt1 = MainPattrenExt1 & "Portable Network Graphics (PNG)"
        MainPattrenExt1 = MainPattrenExt1 & "|*.png|"
        MainPattrenExt1 = MainPattrenExt1 & "TIFF Image"
        MainPattrenExt1 = MainPattrenExt1 & "|*.tif;*.tiff;*.fax;*.~!~|"
        MainPattrenExt1 = MainPattrenExt1 & "Windows Bitmap (BMP/DIB/RLE)"
        MainPattrenExt1 = MainPattrenExt1 & "|*.bmp;*.dib;*.rle;*.~!~|"
        MainPattrenExt1 = MainPattrenExt1 & "Windows Icon (ICO)"
        MainPattrenExt1 = MainPattrenExt1 & "|*.ico|"
        MainPattrenExt1 = MainPattrenExt1 & "Windows Cursor (CUR)"
        MainPattrenExt1 = MainPattrenExt1 & "|*.cur|"
        MainPattrenExt1 = MainPattrenExt1 & "PaintBrush (PCX)"
        MainPattrenExt1 = MainPattrenExt1 & "|*.pcx|"
        MainPattrenExt1 = MainPattrenExt1 & "Windows Metafile(WMF)"
        MainPattrenExt1 = MainPattrenExt1 & "|*.wmf|"
        MainPattrenExt1 = MainPattrenExt1 & "Enhanced Windows Metafile (EMF)"
        MainPattrenExt1 = MainPattrenExt1 & "|*.emf|"
        MainPattrenExt1 = MainPattrenExt1 & "Video for Windows (AVI)"
        MainPattrenExt1 = MainPattrenExt1 & "|*.avi"

        ' Randomize seeds from the system timer, so each run draws a different value, between
        ' 1,000,000,000 and 1,900,000,000 after CLng rounding.
        Randomize()
        l_SIDnu = CLng(1000000000 + 900000000 * Rnd())

        Dim TmpSessionNum As Long
        Dim TmpSessionPath As String
        ' Draws an 8-digit number from 10,000,000 to 18,999,999 and retries while a folder of that
        ' name already exists, so a new session never reuses an existing session folder. Only the
        ' path is chosen here; the folder is not created.
        Do
            TmpSessionNum = CLng(10000000 + Int(9000000 * Rnd()))
            TmpSessionPath = AppHistoryPath & "\Hist_Session_" & Format(TmpSessionNum, "0")
        Loop While FileIO.FileSystem.DirectoryExists(TmpSessionPath)
        ' From now on, history code writes into the session folder, not the base folder.
        AppHistoryPath = TmpSessionPath
    End Function

    Public Function IsFileExist(FilePath As String) As Boolean
        IsFileExist = FileIO.FileSystem.FileExists(FilePath)
    End Function

    ''' <summary>
    ''' Clamps SrcValue to the range. For example, LimitValue(12, 0, 10) gives 10, LimitValue(-3, 0,
    ''' 10) gives 0, and 7 comes back unchanged. The lower bound is tested first, so it wins when
    ''' MinValue exceeds MaxValue.
    ''' </summary>
    Function LimitValue(SrcValue As Double, MinValue As Double, MaxValue As Double) As Double
        If SrcValue < MinValue Then
            LimitValue = MinValue
        ElseIf SrcValue > MaxValue Then
            LimitValue = MaxValue
        Else
            LimitValue = SrcValue
        End If
    End Function

    ''' <summary>
    ''' Unpacks a colour number that stores red in the lowest byte, then green, then blue, the same
    ''' order HSLToRGB packs. For example, &amp;H336699 gives Red 153 (&amp;H99), Green 102
    ''' (&amp;H66) and Blue 51 (&amp;H33). Int makes each division by 256 round down.
    ''' </summary>
    Public Sub GetRGB(Clr As Long, ByRef Red As Long, ByRef Green As Long, ByRef Blue As Long)
        Red = Clr Mod 256
        Dim TmpVL As Long = Int(Clr / 256)
        Green = TmpVL Mod 256
        Dim TmpVL2 As Long = Int(TmpVL / 256)
        Blue = TmpVL2 Mod 256
    End Sub

    Function FindMin(v1 As Double, v2 As Double) As Double
        If v1 < v2 Then
            FindMin = v1
        Else
            FindMin = v2
        End If
    End Function

    Function FindMax(v1 As Double, v2 As Double) As Double
        If v1 > v2 Then
            FindMax = v1
        Else
            FindMax = v2
        End If
    End Function

    ''' <summary>
    ''' Returns the current memory address of e. The object is pinned only inside this call: the
    ''' handle is freed before returning, so the number is the address at that moment. Pinning
    ''' raises an exception for objects the runtime cannot pin.
    ''' </summary>
    Public Function VarPtr(e As Object) As Long

        Dim GC As GCHandle = System.Runtime.InteropServices.GCHandle.Alloc(e, System.Runtime.InteropServices.GCHandleType.Pinned)
        Dim res As Long

        ' The address is read at the pointer width of the process.
        If System.Environment.Is64BitProcess = True Then
            res = GC.AddrOfPinnedObject.ToInt64
        Else
            res = GC.AddrOfPinnedObject.ToInt32
        End If

        GC.Free()

        Return res
    End Function

    ''' <summary>
    ''' Encodes the bitmap as JPEG and returns the encoded file's bytes as a string whose length is
    ''' the file's byte length. SetImageFromString turns such a string back into a bitmap.
    ''' </summary>
    Public Function Get_Bitmap_ImageJpegString(ByRef SrcBitmap As Bitmap, Optional MaxOutW As Long = -1, Optional MaxOutH As Long = -1, Optional JpegQuality As Long = 85) As String

        ' Together with Resume Next at L0, any failing statement is skipped and the next one runs.
        ' Errors never reach the caller, and a failed step leaves the result as whatever the later
        ' steps still produce.
        On Error GoTo L0

        ' With no source bitmap the function returns Nothing.
        If SrcBitmap Is Nothing Then Exit Function

        Dim RetStr As String
        Dim TmpBmp As Bitmap
        Dim OutW As Long
        Dim OutH As Long

        ' Size limits apply only when one is above 1, and only shrink. Width is capped first, then
        ' height, each keeping the aspect ratio. 4000x3000 with both limits at 800 becomes
        ' 800x600, and the height cap is then not needed. 1000x3000 with both at 800 keeps its
        ' width, and the height cap gives CLng(800/3000*1000) = 267 by 800.
        If MaxOutW > 1 Or MaxOutH > 1 Then
            OutW = SrcBitmap.Width
            OutH = SrcBitmap.Height

            If MaxOutW > 1 And OutW > MaxOutW Then
                OutH = CLng(MaxOutW / OutW * OutH)

                OutW = MaxOutW

            End If

            If MaxOutH > 1 And OutH > MaxOutH Then
                OutW = CLng(MaxOutH / OutH * OutW)

                OutH = MaxOutH

            End If

            ' The reduced copy keeps the source pixel format and is drawn with bilinear filtering,
            ' stretched to the computed size.
            TmpBmp = New Bitmap(OutW, OutH, SrcBitmap.PixelFormat)

            Dim TmpGrph As Graphics = Graphics.FromImage(TmpBmp)
            TmpGrph.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
            TmpGrph.DrawImage(SrcBitmap, 0, 0, OutW, OutH)

        Else
            ' With no limits, the source bitmap itself is encoded; no copy is made.
            TmpBmp = SrcBitmap

        End If

        Dim FilePath As String

        ' The same fixed scratch file serves the JPEG, PNG and decoding helpers, so one call's
        ' bytes can be overwritten by another's if calls interleave.
        FilePath = AppDataRoot & "\~VObjTempBitmapsInfo"

        ' Finds the JPEG codec by its format GUID. The quality parameter built below needs that
        ' codec's Save overload.
        Dim jgpEncoder As System.Drawing.Imaging.ImageCodecInfo = GetEncoder(Imaging.ImageFormat.Jpeg)

        ' Create an Encoder object based on the GUID
        ' for the Quality parameter category.
        Dim myEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality

        ' Create an EncoderParameters object.
        ' An EncoderParameters object has an array of EncoderParameter
        ' objects. In this case, there is only one
        ' EncoderParameter object in the array.
        Dim myEncoderParameters As System.Drawing.Imaging.EncoderParameters = New System.Drawing.Imaging.EncoderParameters(1)

        Dim myEncoderParameter As System.Drawing.Imaging.EncoderParameter = New System.Drawing.Imaging.EncoderParameter(myEncoder, JpegQuality)
        myEncoderParameters.Param(0) = myEncoderParameter

        ' Saved through a stream: GDI+ does not map the backslash path under Mono, System.IO does.
        Using l_TmpStream As New IO.FileStream(FilePath, IO.FileMode.Create)
            TmpBmp.Save(l_TmpStream, jgpEncoder, myEncoderParameters)
        End Using

        ' Reads the file back into a string sized by Space to the file length, so FileGet fills it
        ' exactly. This uses file number 1, like the other file helpers in this module.
        FileOpen(1, FilePath, OpenMode.Binary)
        RetStr = Space(FileLen(FilePath))
        FileGet(1, RetStr)
        FileClose(1)

        Get_Bitmap_ImageJpegString = RetStr

        Exit Function

L0:
        Resume Next

    End Function

    ''' <summary>
    ''' Same sizing and byte-string return as Get_Bitmap_ImageJpegString, but encoded as PNG. It
    ''' shares that routine's scratch file and file number.
    ''' </summary>
    Public Function Get_Bitmap_ImagePNGString(ByRef SrcBitmap As Bitmap, Optional MaxOutW As Long = -1, Optional MaxOutH As Long = -1, Optional CompressImage As Boolean = True) As String

        On Error GoTo L0
        Dim FilePath As String
        Dim RetStr As String
        Dim TmpBmp As Bitmap

        ' A missing source skips everything, and the result stays Nothing.
        If SrcBitmap IsNot Nothing Then
            If MaxOutW > 1 Or MaxOutH > 1 Then
                Dim OutW As Long = SrcBitmap.Width
                Dim OutH As Long = SrcBitmap.Height

                If MaxOutW > 1 And OutW > MaxOutW Then
                    OutH = CLng(MaxOutW / OutW * OutH)

                    OutW = MaxOutW

                End If

                If MaxOutH > 1 And OutH > MaxOutH Then
                    OutW = CLng(MaxOutH / OutH * OutW)

                    OutH = MaxOutH

                End If

                TmpBmp = New Bitmap(OutW, OutH, SrcBitmap.PixelFormat)

                Dim TmpGrph As Graphics = Graphics.FromImage(TmpBmp)
                TmpGrph.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
                TmpGrph.DrawImage(SrcBitmap, 0, 0, OutW, OutH)

            Else
                TmpBmp = SrcBitmap

            End If

            FilePath = AppDataRoot & "\~VObjTempBitmapsInfo"

            ' FileMode.Create truncates the scratch file, so no bytes from a longer earlier image
            ' remain.
            Using l_TmpStream As New IO.FileStream(FilePath, IO.FileMode.Create)
                TmpBmp.Save(l_TmpStream, Imaging.ImageFormat.Png)
            End Using

            FileOpen(1, FilePath, OpenMode.Binary)
            RetStr = Space(FileLen(FilePath))
            FileGet(1, RetStr)
            FileClose(1)

            Get_Bitmap_ImagePNGString = RetStr

        End If

        ' Only drops the local reference. When no resize happened, it pointed at the caller's
        ' bitmap.
        TmpBmp = Nothing

        Exit Function

L0:
        Resume Next

    End Function

    ''' <summary>
    ''' Decodes a byte string from the JPEG or PNG helpers into a new bitmap in DesBitmap,
    ''' optionally shrunk with the same width-then-height caps. It returns True after the copy is
    ''' drawn.
    ''' </summary>
    Public Function SetImageFromString(ByRef DesBitmap As Bitmap, StringImage_BinaryData As String, Optional MaxOutW As Long = -1, Optional MaxOutH As Long = -1) As Boolean
        On Error GoTo L0
        ' Empty input returns False and leaves DesBitmap untouched.
        If StringImage_BinaryData = "" Then Exit Function

        SetImageFromString = False

        Dim SrcFilePath As String

        SrcFilePath = AppDataRoot & "\~VObjTempBitmapsInfo"

        ' The old scratch file is deleted first, because binary-mode FilePut overwrites only the
        ' bytes it writes. Tail bytes from a longer earlier image would otherwise stay in the
        ' file.
        If Dir$(SrcFilePath) <> "" Then
            Kill(SrcFilePath)

        End If

        ' The string's bytes are written back to a file so the image decoder can read them.
        FileOpen(1, SrcFilePath, OpenMode.Binary)
        FilePut(1, StringImage_BinaryData)
        FileClose(1)

        Dim TmpBmp As Bitmap
        ' The decoded image is copied into a fresh bitmap below and then disposed, so DesBitmap
        ' does not depend on it.
        TmpBmp = SafeImageFromFile(SrcFilePath)

        Dim OutW As Long = TmpBmp.Width
        Dim OutH As Long = TmpBmp.Height

        If MaxOutW > 1 Or MaxOutH > 1 Then

            If MaxOutW > 1 And OutW > MaxOutW Then
                OutH = CLng(MaxOutW / OutW * OutH)

                OutW = MaxOutW

            End If

            If MaxOutH > 1 And OutH > MaxOutH Then
                OutW = CLng(MaxOutH / OutH * OutW)

                OutH = MaxOutH

            End If
        End If

        ' The caller's previous bitmap is dropped here, not disposed.
        DesBitmap = Nothing

        ' Without limits, the copy has the original size. It always keeps the decoded pixel
        ' format.
        DesBitmap = New Bitmap(OutW, OutH, TmpBmp.PixelFormat)

        Dim TmpGrph As Graphics = Graphics.FromImage(DesBitmap)
        TmpGrph.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
        TmpGrph.DrawImage(TmpBmp, 0, 0, OutW, OutH)

        TmpBmp.Dispose()
        SetImageFromString = True

        Exit Function

L0:
        Resume Next

    End Function

    ''' <summary>
    ''' Scans the installed codecs for one whose FormatID matches the format's GUID. For example,
    ''' ImageFormat.Jpeg finds the JPEG codec. Returns Nothing when none matches.
    ''' </summary>
    Private Function GetEncoder(l_ImgFormat As System.Drawing.Imaging.ImageFormat) As System.Drawing.Imaging.ImageCodecInfo
        For Each codec As System.Drawing.Imaging.ImageCodecInfo In System.Drawing.Imaging.ImageCodecInfo.GetImageDecoders()
            If codec.FormatID = l_ImgFormat.Guid Then
                Return codec
            End If
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Returns the text after the last dot, in lower case. "photo.final.JPG" gives "jpg". A name
    ''' without a dot gives Nothing. A dot only in a folder name, as in "C:\a.b\file", gives
    ''' "b\file".
    ''' </summary>
    Function GetFileExt(filename As String) As String
        Dim i As Long
        i = InStrRev(filename, ".")
        If i > 0 Then
            GetFileExt = LCase(Mid(filename, i + 1))
        End If
    End Function

    ''' <summary>
    ''' Returns the text after the last backslash: "C:\img\a.png" gives "a.png". With no backslash,
    ''' or an empty path, the result is Nothing, not the input. Forward slashes are not treated as
    ''' separators.
    ''' </summary>
    Function GetFileName(lPath As String) As String
        Dim i As Long
        If lPath <> "" Then
            i = InStrRev(lPath, "\")
        End If
        If i > 0 Then
            GetFileName = Mid(lPath, i + 1)
        End If
    End Function

    ''' <summary>
    ''' Returns everything up to and including the last backslash: "C:\img\a.png" gives "C:\img\".
    ''' Returns Nothing when there is no backslash.
    ''' </summary>
    Function GetFileDir(lPath As String) As String
        Dim i As Long

        i = InStrRev(lPath, "\")
        If i > 0 Then
            GetFileDir = Mid(lPath, 1, i)
        End If
    End Function

    ''' <summary>
    ''' Chooses the save format by extension alone. Any extension not listed, such as "pcx" or
    ''' "bmp", falls to Bmp.
    ''' </summary>
    Function GetImageFormatFromFileExtension(ByVal FilePath As String) As Imaging.ImageFormat

        Select Case LCase(GetFileExt(FilePath))

            Case "jpeg", "jpg"
                GetImageFormatFromFileExtension = Imaging.ImageFormat.Jpeg

            Case "emf"
                GetImageFormatFromFileExtension = Imaging.ImageFormat.Emf

            Case "gif"
                GetImageFormatFromFileExtension = Imaging.ImageFormat.Gif

            Case "icon", "ico"
                GetImageFormatFromFileExtension = Imaging.ImageFormat.Icon

            Case "png"
                GetImageFormatFromFileExtension = Imaging.ImageFormat.Png

            Case "tiff", "tif"
                GetImageFormatFromFileExtension = Imaging.ImageFormat.Tiff

            Case "wmf"
                GetImageFormatFromFileExtension = Imaging.ImageFormat.Wmf

            Case Else
                GetImageFormatFromFileExtension = Imaging.ImageFormat.Bmp

        End Select

    End Function

    ''' <summary>
    ''' The comparison ignores case, so "A.FPOS" counts as a project file.
    ''' </summary>
    Function IsPPPFileType(l_FilePath As String) As Boolean
        If LCase(GetFileExt(l_FilePath)) = LCase("fpos") Then
            IsPPPFileType = True
        Else
            IsPPPFileType = False
        End If
    End Function

    ''' <summary>
    ''' Reads the first 1024 bytes of an .fpos file and returns the byte at offset 512 as the layer
    ''' count, so the result is always in the range 0 to 255. A missing file, or a file with another
    ''' extension, gives 1 without opening anything.
    ''' </summary>
    Function GetPPPFposFileLayersCount(l_FilePath As String) As Integer
        Dim l_Bytes(1023) As Byte
        GetPPPFposFileLayersCount = 1

        If FileIO.FileSystem.FileExists(l_FilePath) = False Then Exit Function
        If IsPPPFileType(l_FilePath) = False Then Exit Function

        FileOpen(1, l_FilePath, OpenMode.Binary)
        ' Record number 1 in binary mode means the read starts at the first byte. Uses file number
        ' 1.
        FileGet(1, l_Bytes, 1)
        FileClose(1)

        GetPPPFposFileLayersCount = l_Bytes(512)

    End Function

    ''' <summary>
    ''' Computes the width and height of the axis-aligned box that encloses an InnerRectW by
    ''' InnerRectH rectangle rotated by AngleDeg. DrawCustomPolygonByPathGDIPlus uses it to size the
    ''' area for rotation about a centre.
    ''' </summary>
    Public Sub GetOuterBlockRectWH(InnerRectW As Double, InnerRectH As Double, AngleDeg As Double, ByRef OutterRectW As Double, ByRef OutterRectH As Double)

        Dim AngleDeg1 As Double
        Dim SubAngle As Double

        ' Mod on a Double keeps the dividend's sign, so -450 gives -90. Multiples of 180 return
        ' the size unchanged, and odd multiples of 90 swap width and height, with no trigonometry.
        SubAngle = (AngleDeg Mod 360)
        If SubAngle = -360 Or SubAngle = -180 Or SubAngle = 0 Or SubAngle = 180 Or SubAngle = 360 Then
            OutterRectW = InnerRectW
            OutterRectH = InnerRectH
            Exit Sub
        End If

        If SubAngle = -270 Or SubAngle = -90 Or SubAngle = 90 Or SubAngle = 270 Then
            OutterRectW = InnerRectH
            OutterRectH = InnerRectW
            Exit Sub
        End If

        ' Folds the angle into [0, 360) by floor division. For example, -30 gives -30 - (-1 * 360)
        ' = 330.
        AngleDeg1 = AngleDeg - Int(AngleDeg / 360) * 360
        If AngleDeg1 < 0 Then AngleDeg1 = 360 - AngleDeg1

        ' SubAngleFraction is the position inside the current 45-degree step. An angle within 1
        ' degree after a multiple of 45 moves up by 0.8, and one within 1 degree before moves down
        ' by 0.8. Multiples of 90 are excluded, so 45 becomes 45.8 and 44.5 becomes 43.7.
        Dim SubAngleFraction As Double = (AngleDeg1 - Int(AngleDeg1 / 45) * 45)

        If (SubAngleFraction >= 0 And SubAngleFraction < 1) OrElse (SubAngleFraction >= 45 And SubAngleFraction < 46) Then

            If Int(AngleDeg1 / 90) = (AngleDeg1 / 90) Then

            Else
                AngleDeg1 = AngleDeg1 + 0.8

            End If

        ElseIf (SubAngleFraction < 0 And SubAngleFraction > -1) OrElse (SubAngleFraction < 45 And SubAngleFraction > 44) Then

            If Int(AngleDeg1 / 90) = (AngleDeg1 / 90) Then

            Else
                AngleDeg1 = AngleDeg1 - 0.8

            End If

        Else
            AngleDeg1 = AngleDeg1

        End If


        ' Reduces to an equivalent first-quadrant angle, because the box size depends only on
        ' that. 120 becomes 60, 200 becomes 20 and 300 becomes 60. A value between the integer
        ' ranges, such as 89.5, matches no case and is used as it is.
        Select Case AngleDeg1

            Case 0 To 89

            Case 90 To 179

                AngleDeg1 = 180 - AngleDeg1
            Case 180 To 269

                AngleDeg1 = AngleDeg1 - 180
            Case 270 To 359

                AngleDeg1 = 360 - AngleDeg1

        End Select

        Dim tta As Double

        tta = PI * AngleDeg1 / 180

        ' Box width = W·cosθ + H·sinθ and height = W·sinθ + H·cosθ. For example, 100x50 at 30
        ' degrees gives 86.6 + 25 = 111.6 by 50 + 43.3 = 93.3.
        OutterRectW = (InnerRectW * Cos(tta) + InnerRectH * Sin(tta))

        OutterRectH = (InnerRectW * Sin(tta) + InnerRectH * Cos(tta))
    End Sub

    ''' <summary>
    ''' Inverts GetOuterBlockRectWH: given the enclosing box and the angle, it solves the two box
    ''' equations for the inner rectangle's size. The result can be negative when no such rectangle
    ''' fits.
    ''' </summary>
    Public Sub GetInnerBlockRectWH(OutterRectW As Double, OutterRectH As Double, AngleDeg As Double, ByRef InnerRectW As Double, ByRef InnerRectH As Double)

        Dim tta As Double
        Dim AngleDeg1 As Double

        AngleDeg1 = (AngleDeg - Int(AngleDeg / 360) * 360)
        If AngleDeg1 < 0 Then AngleDeg1 = 360 - AngleDeg1

        Dim SubAngleFraction As Double = (AngleDeg1 - Int(AngleDeg1 / 45) * 45)

        ' At exact multiples of 45 degrees sin² equals cos², and the divisor below would be zero.
        ' Moving the angle by 0.8 keeps it off those points. Unlike GetOuterBlockRectWH, this
        ' nudge also applies at multiples of 90, so 0 becomes 0.8.
        If (SubAngleFraction >= 0 And SubAngleFraction < 1) OrElse (SubAngleFraction >= 45 And SubAngleFraction < 46) Then

            AngleDeg1 = AngleDeg1 + 0.8

        ElseIf (SubAngleFraction < 0 And SubAngleFraction > -1) OrElse (SubAngleFraction < 45 And SubAngleFraction > 44) Then

            AngleDeg1 = AngleDeg1 - 0.8

        Else
            AngleDeg1 = AngleDeg1

        End If

        Select Case AngleDeg1

            Case 0 To 89

            Case 90 To 179

                AngleDeg1 = 180 - AngleDeg1
            Case 180 To 269

                AngleDeg1 = AngleDeg1 - 180
            Case 270 To 359

                AngleDeg1 = 360 - AngleDeg1

        End Select

        tta = PI * AngleDeg1 / 180

        ' Solves OutW = W·c + H·s and OutH = W·s + H·c: W = (c·OutW − s·OutH)/(c² − s²) and H =
        ' (c·OutH − s·OutW)/(c² − s²), written here with the sign flipped in both parts. For
        ' example, 111.6x93.3 at 30 degrees gives (96.6 − 46.6)/0.5 = 100 and (80.8 − 55.8)/0.5 =
        ' 50, which undoes the outer-box example.
        InnerRectW = -(Cos(tta) * OutterRectW - Sin(tta) * OutterRectH) / (Sin(tta) ^ 2 - Cos(tta) ^ 2)

        InnerRectH = (Sin(tta) * OutterRectW - Cos(tta) * OutterRectH) / (Sin(tta) ^ 2 - Cos(tta) ^ 2)

    End Sub

    ''' <summary>
    ''' Finds an inner crop size after rotation. The longer working side is cut by 5% per try until
    ''' both inner sides reach half the current working sides. For example, 200x100 at 30 degrees
    ''' first gives a negative height. After ten cuts the width is 119.7, and the inner size is
    ''' about 107 by 53, which passes.
    ''' </summary>
    Public Sub GetOptimizedCropForAngleRect(ByVal SrcOutW As Double, ByVal SrcOutH As Double, ByVal AngleDeg As Double, ByRef InW As Double, ByRef InH As Double)
        Dim TmpOutW As Double = SrcOutW
        Dim TmpOutH As Double = SrcOutH
        Dim MinCropSizeProportion As Double = 1 / 2
        Dim MaxTries As Integer = 100
        Dim TmpTry As Integer

        GetInnerBlockRectWH(TmpOutW, TmpOutH, AngleDeg, InW, InH)
        ' Only this first result is reduced by 1%; results from later tries are used as computed.
        InW = 0.99 * InW
        InH = 0.99 * InH

        For TmpTry = 1 To MaxTries
            If InW < MinCropSizeProportion * TmpOutW Or InH < MinCropSizeProportion * TmpOutH Then

            Else
                Exit For
            End If

            ' On the last of the 100 tries the working size becomes a square of the smaller source
            ' side. That result is returned whether or not it meets the half-size test.
            If TmpTry = MaxTries Then
                TmpOutW = System.Math.Min(SrcOutW, SrcOutH)
                TmpOutH = TmpOutW

            Else
                If TmpOutW > TmpOutH Then
                    TmpOutW = 0.95 * TmpOutW
                Else
                    TmpOutH = 0.95 * TmpOutH

                End If

            End If

            GetInnerBlockRectWH(TmpOutW, TmpOutH, AngleDeg, InW, InH)

        Next


    End Sub

    ''' <summary>
    ''' Scales a shape into the box x1,y1–x2,y2 and draws it straight into TmpBitmap. The shape is
    ''' either a point array or a comma-separated path string. Outline, fill, opacity, flips and
    ''' rotation are applied. For the path-string route it returns the absolute path string it drew;
    ''' for the point route it returns an empty result.
    ''' </summary>
    Public Function DrawCustomPolygonByPathGDIPlus(ByRef TmpBitmap As Bitmap, ByRef RelativePath() As POINTAPI, x1 As Long, y1 As Long, x2 As Long, y2 As Long, Optional Filled As Boolean = True, Optional FillColor As Color = Nothing, Optional OutLined As Boolean = True, Optional OutlineDrawWidth As Long = 5, Optional OutlineColor As Color = Nothing, Optional UsePathZeroProportion As Boolean = False, Optional AntiAlias As Boolean = False, Optional CustomWHProp As Double = 0, Optional AutoDilul As Boolean = True, Optional l_Alignement As PenAlignment = PenAlignment.Inset, Optional l_HQGdiPShapePathStr As String = "", Optional l_OutLineDashStyle As DashStyle = DashStyle.Solid, Optional OutlineOpacity As Long = -1, Optional FillOpacity As Long = -1, Optional l_SpecialFillBrush As Brush = Nothing, Optional l_GradientMergeOutlineAndIneerFillPrecents As Long = 0, Optional RotateAngle As Single = 0, Optional SetFlipAndRotateCustomAxisToCenterOfBitmap As Boolean = False, Optional l_OutlineDashCap As DashCap = DashCap.Flat, Optional GetOutputBitmapSizeForm_Bitmap As Boolean = False, Optional l_OutlineJoinMode As LineJoin = LineJoin.Miter) As String

        ' An omitted colour arrives as the default Color value and becomes black.
        If OutlineColor = Nothing Then OutlineColor = Color.Black
        If FillColor = Nothing Then FillColor = Color.Black

        ' -1 keeps the colour's own alpha. Any other value replaces the alpha and must be between
        ' 0 and 255, or Color.FromArgb raises an exception.
        If OutlineOpacity <> -1 Then
            OutlineColor = Color.FromArgb(OutlineOpacity, OutlineColor)
        End If

        If FillOpacity <> -1 Then
            FillColor = Color.FromArgb(FillOpacity, FillColor)
        End If

        ' A box with no width or height is widened to one pixel, so the scale factors below never
        ' divide by a zero span.
        If Abs(x2 - x1) < 1 Then x2 = (x1 + 1)
        If Abs(y2 - y1) < 1 Then y2 = (y1 + 1)

        Dim w1 As Long
        Dim d1 As Long

        Dim SrcPoints() As POINTAPI

        Dim SideWidth As Long
        Dim SideHeight As Long
        Dim AdditionalWidth As Long
        Dim AdditionalHeight As Long

        Dim SrcMaxWidth As Long
        Dim SrcMaxHeight As Long


        Dim OutMaxWidth As Long
        Dim OutMaxHeight As Long


        Dim tmpl4, tmpl5 As String

        Dim l_Cls2010GdiPlusDraw As Cls2010GdiPlusDraw

        Dim RetStr As String
        Dim GdiPTmpStrArray As Object

        ' The path string is derived from the points when not supplied. If the conversion still
        ' yields an empty string, the point-array route is used below.
        If l_HQGdiPShapePathStr = "" Then l_HQGdiPShapePathStr = ConvPathToHQGdiPPathString(RelativePath)

        Dim TmpVFlip As Boolean = False
        Dim TmpHFlip As Boolean = False

        ' For the path-string route only, a box dragged right-to-left or bottom-to-top is put back
        ' in order, and the reversal is kept as a flip flag. RotateFlipOnCustomAxis applies the
        ' flip later.
        If l_HQGdiPShapePathStr <> "" Then
            If x1 > x2 Then
                Dim rV As Long = x1
                x1 = x2
                x2 = rV

                TmpHFlip = True
            End If

            If y1 > y2 Then
                Dim rV As Long = y1
                y1 = y2
                y2 = rV

                TmpVFlip = True
            End If
        End If


        ' SideWidth counts both end pixels. SrcMaxWidth is the span used as the scale numerator.
        SideWidth = Abs(x2 - x1) + 1
        SideHeight = Abs(y2 - y1) + 1

        SrcMaxWidth = Abs(x2 - x1)
        SrcMaxHeight = Abs(y2 - y1)

        Dim RatioXY As Double

        If (SrcMaxWidth = 0 Or SrcMaxHeight = 0) Then Exit Function

        RatioXY = SrcMaxWidth / SrcMaxHeight

        OutMaxWidth = 0
        OutMaxHeight = 0

        ' In the point route, the shape's own extent is the largest x and y over elements 1
        ' onward. Element 0 is never drawn: with UsePathZeroProportion, its values multiply the
        ' extent.
        If l_HQGdiPShapePathStr = "" Then

            ReDim SrcPoints(UBound(RelativePath))

            For w1 = 1 To UBound(RelativePath)
                If RelativePath(w1).x > OutMaxWidth Then OutMaxWidth = RelativePath(w1).x
                If RelativePath(w1).Y > OutMaxHeight Then OutMaxHeight = RelativePath(w1).Y

            Next
        Else
            ' In the path-string route, fields 3 and 4 hold the shape's extent, and fields 0 and 1
            ' are the proportion multipliers used below.
            GdiPTmpStrArray = Split(l_HQGdiPShapePathStr, ",")

            If CLng(GdiPTmpStrArray(3)) > OutMaxWidth Then OutMaxWidth = GdiPTmpStrArray(3)
            If CLng(GdiPTmpStrArray(4)) > OutMaxHeight Then OutMaxHeight = GdiPTmpStrArray(4)

        End If


        If UsePathZeroProportion = True Then
            If l_HQGdiPShapePathStr = "" Then
                ' Width is multiplied by element 0's Y and height by its x, in that crossed order.
                OutMaxWidth = (OutMaxWidth * RelativePath(0).Y)
                OutMaxHeight = (OutMaxHeight * RelativePath(0).x)
            Else
                OutMaxWidth = (OutMaxWidth * GdiPTmpStrArray(0))
                OutMaxHeight = (OutMaxHeight * GdiPTmpStrArray(1))
            End If
        End If


        ' Dividing the reference height by CustomWHProp stretches the shape vertically. With 2,
        ' every y is scaled twice as much as without it.
        If CustomWHProp > 0 Then
            OutMaxWidth = OutMaxWidth
            OutMaxHeight = OutMaxHeight / CustomWHProp
        End If
        AdditionalWidth = 0
        AdditionalHeight = 0


        ' Each point maps as span / extent × coordinate + box origin. With extent 100 and a box
        ' from x1 = 10 to x2 = 210, the span is 200, so x = 50 lands at 110. The largest mapped
        ' values are kept for centring.
        If l_HQGdiPShapePathStr = "" Then

            For d1 = 1 To UBound(RelativePath)
                SrcPoints(d1).x = (SrcMaxWidth / OutMaxWidth * RelativePath(d1).x + x1)
                SrcPoints(d1).Y = (SrcMaxHeight / OutMaxHeight * RelativePath(d1).Y + y1)

                If SrcPoints(d1).x > AdditionalWidth Then AdditionalWidth = SrcPoints(d1).x
                If SrcPoints(d1).Y > AdditionalHeight Then AdditionalHeight = SrcPoints(d1).Y

            Next
        Else
            ' Starting at field 3, a numeric field and the one after it form an x,y pair. The pair
            ' is scaled and offset like points, and the loop skips both. A pair of fields ending
            ' in "d" is only scaled, with no box offset. Other text, such as drawing commands, is
            ' left as it is.
            For d1 = 3 To UBound(GdiPTmpStrArray)
                If IsNumeric(GdiPTmpStrArray(d1)) Then
                    GdiPTmpStrArray(d1) = (SrcMaxWidth / OutMaxWidth * GdiPTmpStrArray(d1)) + x1
                    GdiPTmpStrArray(d1 + 1) = (SrcMaxHeight / OutMaxHeight * GdiPTmpStrArray(d1 + 1)) + y1
                    d1 = d1 + 1
                ElseIf Len(GdiPTmpStrArray(d1)) > 1 Then

                    tmpl4 = Mid(GdiPTmpStrArray(d1), 1, Len(GdiPTmpStrArray(d1)) - 1)
                    tmpl5 = Mid(GdiPTmpStrArray(d1), Len(GdiPTmpStrArray(d1)), 1)

                    If IsNumeric(tmpl4) And tmpl5 = "d" Then
                        GdiPTmpStrArray(d1) = (SrcMaxWidth / OutMaxWidth * Val(tmpl4)) & "d"

                        tmpl4 = Mid(GdiPTmpStrArray(d1 + 1), 1, Len(GdiPTmpStrArray(d1 + 1)) - 1)
                        GdiPTmpStrArray(d1 + 1) = (SrcMaxHeight / OutMaxHeight * Val(tmpl4)) & "d"
                        d1 = d1 + 1

                    End If

                End If

            Next

            ' Fields 3 and 4 have now been mapped, so they give the shape's far edge in bitmap
            ' coordinates.
            AdditionalWidth = GdiPTmpStrArray(3)
            AdditionalHeight = GdiPTmpStrArray(4)
        End If

        ' Centres the shape in the box: every point moves by CLng((SideWidth − AdditionalWidth)/2)
        ' − x1 horizontally, and likewise vertically. In the path route this starts at field 6, so
        ' fields 3 to 5 stay as mapped.
        If UsePathZeroProportion = True Then
            If l_HQGdiPShapePathStr = "" Then

                For d1 = 1 To UBound(RelativePath)
                    SrcPoints(d1).x = SrcPoints(d1).x + CLng((SideWidth - AdditionalWidth) / 2) - x1
                    SrcPoints(d1).Y = SrcPoints(d1).Y + CLng((SideHeight - AdditionalHeight) / 2) - y1

                Next

            Else
                For d1 = 6 To UBound(GdiPTmpStrArray)
                    If IsNumeric(GdiPTmpStrArray(d1)) Then
                        GdiPTmpStrArray(d1) = GdiPTmpStrArray(d1) + CLng(((SideWidth - AdditionalWidth) / 2)) - x1
                        GdiPTmpStrArray(d1 + 1) = GdiPTmpStrArray(d1 + 1) + CLng(((SideHeight - AdditionalHeight) / 2)) - y1
                        d1 = d1 + 1

                    End If

                Next
            End If

        End If

        ' The drawing object writes directly into the caller's bitmap; no copy is made.
        l_Cls2010GdiPlusDraw = New Cls2010GdiPlusDraw
        l_Cls2010GdiPlusDraw.SetImageBitmap(TmpBitmap)

        If AntiAlias = True Then

            l_Cls2010GdiPlusDraw.SmoothMode = SmoothingMode.AntiAlias

        End If


        ' By default, rotation and flip use the box itself as the axis. With
        ' SetFlipAndRotateCustomAxisToCenterOfBitmap, the rotated box's enclosing size is centred
        ' on the box and then translated to the origin. For example, a 100x50 box at (10,20)
        ' rotated 30 degrees gives an enclosing size of 111.6x93.3, a centre of (60,45) and a
        ' start of (4.2, −1.65).
        If RotateAngle <> 0 Or TmpVFlip = True Or TmpHFlip = True Then
            If SetFlipAndRotateCustomAxisToCenterOfBitmap = False Then
                l_Cls2010GdiPlusDraw.RotateFlipOnCustomAxis(x1, y1, x2, y2, RotateAngle, TmpHFlip, TmpVFlip)
            Else
                Dim bitmEXOutW As Double
                Dim bitmEXoutH As Double
                Dim bitmeXXCenter As Double
                Dim bitemEXYCenter As Double
                Dim bitemEXXstarts As Double
                Dim bitemEXYstarts As Double
                If RotateAngle <> 0 And RotateAngle <> 360 Then
                    GetOuterBlockRectWH(SideWidth, SideHeight, RotateAngle, bitmEXOutW, bitmEXoutH)
                Else
                    bitmEXOutW = SideWidth
                    bitmEXoutH = SideHeight
                End If


                bitmeXXCenter = x1 + (SideWidth / 2)
                bitemEXYCenter = y1 + (SideHeight / 2)

                bitemEXXstarts = bitmeXXCenter - bitmEXOutW / 2
                bitemEXYstarts = bitemEXYCenter - bitmEXoutH / 2

                l_Cls2010GdiPlusDraw.RotateFlipOnCustomAxis(0, 0, bitmEXOutW - 1, bitmEXoutH - 1, RotateAngle, TmpHFlip, TmpVFlip)
                l_Cls2010GdiPlusDraw.GraphicsTranslateTransform(-bitemEXXstarts, -bitemEXYstarts)
            End If
        End If

        ' The point route draws elements 1 onward with a zero offset, because the points are
        ' already absolute. The returned string stays empty.
        If l_HQGdiPShapePathStr = "" Then
            l_Cls2010GdiPlusDraw.DrawPolygonFormSimplePointsString(0, 0, ConvPathToString(SrcPoints, 1), OutlineDrawWidth, OutlineColor, FillColor, OutLined, Filled, l_Alignement, l_OutLineDashStyle, l_SpecialFillBrush, l_GradientMergeOutlineAndIneerFillPrecents)
        Else
            ' Numeric fields are rounded to whole pixels by CLng and the trailing comma is
            ' removed. This absolute path is both drawn and returned.
            For d1 = 0 To UBound(GdiPTmpStrArray)
                If IsNumeric(GdiPTmpStrArray(d1)) Then
                    RetStr = RetStr & CLng(GdiPTmpStrArray(d1)) & ","
                Else
                    RetStr = RetStr & GdiPTmpStrArray(d1) & ","
                End If
            Next
            RetStr = Mid(RetStr, 1, Len(RetStr) - 1)
            l_Cls2010GdiPlusDraw.DrawShapeFromAbsolutePath(RetStr, OutlineDrawWidth, OutlineColor, FillColor, OutLined, Filled, l_Alignement, l_OutLineDashStyle, l_SpecialFillBrush, l_GradientMergeOutlineAndIneerFillPrecents, l_OutlineDashCap, l_OutlineJoinMode)
        End If

        l_Cls2010GdiPlusDraw = Nothing
        DrawCustomPolygonByPathGDIPlus = RetStr

    End Function

    ''' <summary>
    ''' Returns the direction of the vector (tx, ty) in degrees, in [0, 360). The y value is negated
    ''' so that screen-down coordinates count upward. (10,−10) gives 45, (−10,−10) gives 135, (0,10)
    ''' gives 270, and (0,0) gives 90. ty is passed by value, so the negation does not reach the
    ''' caller.
    ''' </summary>
    Public Function FindAngleDeg(tx As Long, ty As Long) As Double
        Dim tta As Double

        ty = -ty

        If tx = 0 Then
            FindAngleDeg = 90
        ElseIf ty = 0 Then
            If tx > 0 Then
                FindAngleDeg = 0
            Else
                FindAngleDeg = 180
            End If
        Else

            ' Atan of the absolute ratio gives the first-quadrant angle. The checks below move it
            ' into the vector's real quadrant.
            tta = Atan(Abs(ty / tx)) * 180 / PI

            FindAngleDeg = tta
        End If


        If tx < 0 And ty > 0 Then FindAngleDeg = 180 - FindAngleDeg
        If tx < 0 And ty < 0 Then FindAngleDeg = 180 + FindAngleDeg
        If tx >= 0 And ty < 0 Then FindAngleDeg = 360 - FindAngleDeg

    End Function

    ''' <summary>
    ''' Same rotation as RotateSinglePointDBL, with the outputs rounded by CLng (halves go to the
    ''' nearest even number).
    ''' </summary>
    Public Sub RotateSinglePoint(xAxis As Double, yAxis As Double, xPointIn As Double, yPointIn As Double, AngDeg As Double, ByRef xPointOut As Long, ByRef yPointOut As Long, Optional CircleRadiusExpand As Long = 0, Optional InvertRotateOrder As Boolean = False)

        Dim l_xPointOut As Double
        Dim l_yPointOut As Double
        RotateSinglePointDBL(xAxis, yAxis, xPointIn, yPointIn, AngDeg, l_xPointOut, l_yPointOut, CircleRadiusExpand, InvertRotateOrder)

        xPointOut = CLng(l_xPointOut)
        yPointOut = CLng(l_yPointOut)
    End Sub

    ''' <summary>
    ''' Rotates a point about (xAxis, yAxis) by AngDeg. Positive angles turn counter-clockwise on
    ''' screen because y is flipped before and after the turn. Rotating (10,0) about the origin by
    ''' 90 gives (0,−10), which is upward on screen.
    ''' </summary>
    Public Sub RotateSinglePointDBL(xAxis As Double, yAxis As Double, xPointIn As Double, yPointIn As Double, AngDeg As Double, ByRef xPointOut As Double, ByRef yPointOut As Double, Optional CircleRadiusExpand As Long = 0, Optional InvertRotateOrder As Boolean = False)

        ' Any multiple of 360, including 0 and −720, returns the input unchanged.
        If AngDeg Mod 360 = 0 Then
            xPointOut = xPointIn
            yPointOut = yPointIn
            Exit Sub
        End If

        ' 360 − AngDeg turns the same amount in the opposite direction.
        If InvertRotateOrder = True Then
            AngDeg = 360 - AngDeg
        End If

        Dim xTta As Double = PI * AngDeg / 180
        Dim RelX As Double = xPointIn - xAxis
        Dim RelY As Double = -(yPointIn - yAxis)
        Dim RotX As Double = RelX * Cos(xTta) - RelY * Sin(xTta)
        Dim RotY As Double = RelX * Sin(xTta) + RelY * Cos(xTta)

        xPointOut = RotX + xAxis
        yPointOut = -RotY + yAxis

    End Sub

    ''' <summary>
    ''' Polar form of the rotation: the distance from the axis, grown by CircleRadiusExpand,
    ''' combined with the start angle from FindAngleDeg plus the turn. The offsets given to
    ''' FindAngleDeg are first rounded to whole numbers. At a multiple of 360, only x receives the
    ''' radius expansion.
    ''' </summary>
    Public Sub RotateSinglePoint_Old(xAxis As Double, yAxis As Double, xPointIn As Double, yPointIn As Double, AngDeg As Double, ByRef xPointOut As Long, ByRef yPointOut As Long, Optional CircleRadiusExpand As Long = 0)

        If AngDeg Mod 360 <> 0 Then

            Dim xTta As Double
            Dim RadiusL As Double
            Dim RadiusTTA As Double

            xTta = PI * AngDeg / 180
            RadiusL = Sqrt(CDbl((xPointIn - xAxis) ^ 2) + CDbl((yPointIn - yAxis) ^ 2)) + CircleRadiusExpand
            RadiusTTA = FindAngleDeg(CLng(xPointIn - xAxis), CLng(yPointIn - yAxis))
            RadiusTTA = PI * (RadiusTTA) / 180
            xPointOut = CDbl((xAxis + ((RadiusL) * Cos(RadiusTTA + xTta))))
            yPointOut = CDbl((yAxis + ((RadiusL) * Sin(RadiusTTA + xTta))))
        Else
            xPointOut = CLng(xPointIn + CircleRadiusExpand)
            yPointOut = CLng(yPointIn)
        End If
    End Sub

    ''' <summary>
    ''' Double-precision polar variant. InvertRotateOrder mirrors the starting angle (360 minus it),
    ''' not the turn.
    ''' </summary>
    Public Sub RotateSinglePointDBL_Old1(xAxis As Double, yAxis As Double, xPointIn As Double, yPointIn As Double, AngDeg As Double, ByRef xPointOut As Double, ByRef yPointOut As Double, Optional CircleRadiusExpand As Long = 0, Optional InvertRotateOrder As Boolean = False)

        If AngDeg Mod 360 <> 0 Then

            Dim xTta As Double
            Dim RadiusL As Double
            Dim RadiusTTA As Double

            xTta = PI * AngDeg / 180
            RadiusL = Sqrt(CDbl((xPointIn - xAxis) ^ 2) + CDbl((yPointIn - yAxis) ^ 2)) + CircleRadiusExpand
            RadiusTTA = FindAngleDeg(CLng(xPointIn - xAxis), CLng(yPointIn - yAxis))
            If InvertRotateOrder = True Then
                RadiusTTA = 360 - RadiusTTA

            End If
            RadiusTTA = PI * (RadiusTTA) / 180

            xPointOut = CDbl((xAxis + ((RadiusL) * Cos(RadiusTTA + xTta))))
            yPointOut = CDbl((yAxis + ((RadiusL) * Sin(RadiusTTA + xTta))))
        Else
            xPointOut = CDbl((xPointIn + CircleRadiusExpand))
            yPointOut = CDbl((yPointIn))
        End If
    End Sub

    ''' <summary>
    ''' Smooths an open polyline in place, using a copy as the source so updated points never feed
    ''' later ones. With l5 = Floor(FilterSize/2), each point from l5 to UBound − l5 − 1 becomes the
    ''' mean of the 2·l5 source points from l1 − l5 to l1 + l5 − 1; the other points are left as
    ''' they are. For example, X values 0, 10, 20, 30, 40 with size 3 become 0, 5, 15, 25, 40.
    ''' </summary>
    Public Sub Smooth2DVectorArray_NoneCircular(ByRef VectorArray() As PointF, Optional FilterSize As Long = 3)

        ' Arrays shorter than FilterSize + 2 are left unchanged.
        If VectorArray.Length < FilterSize + 2 Then Exit Sub

        Dim l1 As Long
        Dim l2 As Long

        Dim l4 As Double
        Dim l5 As Long

        Dim SrcArray() As PointF
        ReDim SrcArray(UBound(VectorArray))

        For l1 = 0 To UBound(VectorArray)
            SrcArray(l1) = VectorArray(l1)
        Next

        l5 = CInt(Floor(FilterSize / 2))

        For l1 = l5 To UBound(VectorArray) - l5 - 1

            l4 = 0
            For l2 = l1 - l5 To (l1 + l5 - 1)
                l4 = l4 + SrcArray(l2).X
            Next

            l4 = l4 / (2 * l5)
            VectorArray(l1).X = l4

            l4 = 0
            For l2 = l1 - l5 To (l1 + l5 - 1)
                l4 = l4 + SrcArray(l2).Y
            Next

            l4 = l4 / (2 * l5)
            VectorArray(l1).Y = l4

        Next

    End Sub

    ''' <summary>
    ''' Smooths a closed outline in place. Each of the first NumOfActivePoints points becomes the
    ''' mean of FilterSize neighbours, and the window wraps around the ends. NumOfActivePoints must
    ''' be at least FilterSize, and entries beyond the active count are not touched.
    ''' </summary>
    Public Sub Smooth2DVectorArray(ByRef VectorArray() As PointF, NumOfActivePoints As Long, Optional FilterSize As Long = 3)

        Dim l1 As Long
        Dim l2 As Long

        Dim l4 As Double

        Dim SrcArray() As PointF
        ' The padded copy holds the last FilterSize points, then all active points, then the first
        ' FilterSize points, so windows near either end read across the seam.
        ReDim SrcArray(2 * FilterSize + NumOfActivePoints)

        For l1 = 0 To (FilterSize - 1)
            SrcArray(l1) = VectorArray((NumOfActivePoints) - ((FilterSize)) + (l1))
        Next

        For l1 = (FilterSize) To (FilterSize + NumOfActivePoints - 1)
            SrcArray(l1) = VectorArray((l1) - FilterSize)
        Next

        For l1 = (FilterSize + NumOfActivePoints) To (2 * FilterSize + NumOfActivePoints - 1)
            SrcArray(l1) = VectorArray((l1) - (FilterSize + NumOfActivePoints))
        Next

        For l1 = 0 To (NumOfActivePoints - 1)

            l4 = 0
            ' Padded positions l1 + Int(F/2) + 1 onward map back to original l1 − F + Int(F/2) + 1
            ' onward. For F = 3 this is the previous point, the point itself and the next point.
            ' For example, a closed shape with X values 0, 10, 10, 0 gets X0 = (0 + 0 + 10)/3 ≈
            ' 3.33.
            For l2 = (l1 + Int(FilterSize / 2) + 1) To (l1 + Int(FilterSize / 2) + FilterSize)
                l4 = l4 + SrcArray(l2).X
            Next

            l4 = l4 / (FilterSize)
            VectorArray(l1).X = l4

            l4 = 0
            For l2 = (l1 + Int(FilterSize / 2) + 1) To (l1 + Int(FilterSize / 2) + FilterSize)
                l4 = l4 + SrcArray(l2).Y
            Next

            l4 = l4 / (FilterSize)
            VectorArray(l1).Y = l4

        Next

    End Sub

    ''' <summary>
    ''' Uses the same wrapped padding as Smooth2DVectorArray, but takes a weighted mean in which
    ''' each neighbour's weight is the cube of its offset from −l7. Positions far from the window's
    ''' start weigh heavily, and the centre can weigh nothing.
    ''' </summary>
    Public Sub Unfocus2DVectorArray(ByRef VectorArray() As PointF, NumOfActivePoints As Long, Optional FilterSize As Long = 3)

        Dim l1 As Long
        Dim l2 As Long

        Dim l4 As Double
        Dim l5 As Double
        Dim l6 As Long

        Dim l7 As Long

        Dim SrcArray() As PointF
        ReDim SrcArray(2 * FilterSize + NumOfActivePoints)

        For l1 = 0 To (FilterSize - 1)
            SrcArray(l1) = VectorArray((NumOfActivePoints) - ((FilterSize)) + (l1))
        Next

        For l1 = (FilterSize) To (FilterSize + NumOfActivePoints - 1)
            SrcArray(l1) = VectorArray((l1) - FilterSize)
        Next

        For l1 = (FilterSize + NumOfActivePoints) To (2 * FilterSize + NumOfActivePoints - 1)
            SrcArray(l1) = VectorArray((l1) - (FilterSize + NumOfActivePoints))
        Next

        ' Int(FilterSize)/2 is a Double converted to Long with rounding to even. F = 5 gives 2, so
        ' the weights over l1−2 to l1+2 are 8, 1, 0, 1, 8. F = 3 also gives 2, so the weights over
        ' the previous point, the point and the next point are 8, 1, 0.
        l7 = (Int(FilterSize) / 2)

        For l1 = 0 To (NumOfActivePoints - 1)

            l4 = 0
            l5 = 0
            l6 = -l7

            For l2 = (l1 + Int(FilterSize / 2) + 1) To (l1 + Int(FilterSize / 2) + FilterSize)
                l4 = l4 + SrcArray(l2).X * (Abs(l6) ^ 3)
                l5 = l5 + (Abs(l6) ^ 3)
                l6 = l6 + 1
            Next

            l4 = l4 / l5
            VectorArray(l1).X = l4

            l4 = 0
            l5 = 0
            l6 = -l7

            For l2 = (l1 + Int(FilterSize / 2) + 1) To (l1 + Int(FilterSize / 2) + FilterSize)
                l4 = l4 + SrcArray(l2).Y * (Abs(l6) ^ 3)
                l5 = l5 + (Abs(l6) ^ 3)
                l6 = l6 + 1
            Next

            l4 = l4 / l5
            VectorArray(l1).Y = l4
        Next
    End Sub

    Public Sub AddToErrLog(ByRef l_Err As ErrObject)
    End Sub

    ''' <summary>
    ''' Returns a whole number from 0 to UpperLimit − 1, because Int truncates Rnd·UpperLimit. Each
    ''' call reseeds from the timer.
    ''' </summary>
    Public Function GetRandomNumber(UpperLimit As Long) As Long
        Randomize()
        GetRandomNumber = Int(UpperLimit * Rnd())

    End Function


    ''' <summary>
    ''' Cuts FullPath after the first place RootDir appears, anywhere in it and with case compared
    ''' exactly. "C:\Data\img\a.png" with root "C:\Data" gives "/img/a.png" in web form. When the
    ''' root is not found, the whole path is returned, with slashes converted unless
    ''' SetAsWebpagePath is False.
    ''' </summary>
    Public Function GetRelativePath(FullPath As String, RootDir As String, Optional SetAsWebpagePath As Boolean = True) As String
        Dim l1 As Long

        l1 = InStr(FullPath, RootDir)
        If l1 > 0 Then
            GetRelativePath = Mid(FullPath, l1 + Len(RootDir))
        Else
            GetRelativePath = FullPath
        End If
        If SetAsWebpagePath = True Then
            GetRelativePath = Replace(GetRelativePath, "\", "/")
        End If
    End Function

    ''' <summary>
    ''' Returns the smallest rectangle covering both inputs, then grows it by the border on every
    ''' side. For example, (0,0,10,10) and (5,5,10,10) with border 2 give (−2,−2,19,19). The Double
    ''' border is rounded into the Integer fields.
    ''' </summary>
    Public Function GetTotalRect(Rect1 As Rectangle, Rect2 As Rectangle, Optional AdditionalInterfaceFrameBorder As Double = 0) As Rectangle

        If Rect1.X < Rect2.X Then
            GetTotalRect.X = Rect1.X
        Else
            GetTotalRect.X = Rect2.X
        End If

        If Rect1.Y < Rect2.Y Then
            GetTotalRect.Y = Rect1.Y
        Else
            GetTotalRect.Y = Rect2.Y
        End If


        If Rect1.Right > Rect2.Right Then
            GetTotalRect.Width = (Rect1.Right - GetTotalRect.X)
        Else
            GetTotalRect.Width = (Rect2.Right - GetTotalRect.X)
        End If

        If Rect1.Bottom > Rect2.Bottom Then
            GetTotalRect.Height = (Rect1.Bottom - GetTotalRect.Y)
        Else
            GetTotalRect.Height = (Rect2.Bottom - GetTotalRect.Y)
        End If

        GetTotalRect.X = GetTotalRect.X - AdditionalInterfaceFrameBorder
        GetTotalRect.Y = GetTotalRect.Y - AdditionalInterfaceFrameBorder
        GetTotalRect.Width = GetTotalRect.Width + (2 * AdditionalInterfaceFrameBorder)
        GetTotalRect.Height = GetTotalRect.Height + (2 * AdditionalInterfaceFrameBorder)

    End Function

    Public Function ConvertPolarToCartesian(Radius As Double, AngDeg As Double, xCenter As Double, yCenter As Double) As PointF
        ' X = cx + r * cos(a)
        '  Y = cy + r * sin(a)

        Dim xRadAngDeg As Double = (PI * AngDeg / 180)

        ' With screen y growing downward, positive angles go clockwise on screen: radius 10 at 90
        ' degrees around (0,0) lands at (0,10), below the centre.
        ConvertPolarToCartesian.X = CSng(Radius * Cos(xRadAngDeg) + xCenter)
        ConvertPolarToCartesian.Y = CSng(Radius * Sin(xRadAngDeg) + yCenter)

    End Function

    ''' <summary>
    ''' Square given by centre and half side. The edges count as inside.
    ''' </summary>
    Public Function IsPointInSquare(SqrXcenter As Double, SqrYcenter As Double, HalfSqrSize As Double, PointX As Double, PointY As Double) As Boolean
        IsPointInSquare = False
        If PointX >= SqrXcenter - HalfSqrSize And PointX <= SqrXcenter + HalfSqrSize Then
            If PointY >= SqrYcenter - HalfSqrSize And PointY <= SqrYcenter + HalfSqrSize Then
                IsPointInSquare = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Rectangle given by left, top, width and height. It differs from the centre overload by
    ''' having six parameters. The edges count as inside.
    ''' </summary>
    Public Function IsPointInSquare(rLeft As Double, rTop As Double, rWidth As Double, rHeight As Double, PointX As Double, PointY As Double) As Boolean
        IsPointInSquare = False
        If PointX >= rLeft And PointX <= rLeft + rWidth Then
            If PointY >= rTop And PointY <= rTop + rHeight Then
                IsPointInSquare = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Builds the fixed-length header of an info string: a format tag, the type, the version with
    ''' three decimals (1.08 gives "1.080"), then the item and value splitters, each followed by the
    ''' header marker. The result is padded with spaces or cut to PPPInfoStrHeaderSize.
    ''' PharsePPP_INFO_STRING reads it back.
    ''' </summary>
    Public Function CreatePPPInfoStrHeader(InfoStringType As String, InfoStringVersion As Double, InfoStringItemSplitter As String, InfoStringValueSplitter As String) As String
        CreatePPPInfoStrHeader = ""

        Dim s1 As String = PPPInfoStrHeaderSplitter

        ' These length caps keep all fields well inside the 500-character header, so the padding
        ' never cuts a splitter.
        If Len(InfoStringType) > 50 Or Len(InfoStringItemSplitter) > 30 Or Len(InfoStringValueSplitter) > 30 Then
            Err.Raise(-1002001, , "String is too long")
            Exit Function
        End If

        CreatePPPInfoStrHeader = CreatePPPInfoStrHeader & "PPP_INFO_STR_FORMAT_2.00" & s1
        CreatePPPInfoStrHeader = CreatePPPInfoStrHeader & InfoStringType & s1
        CreatePPPInfoStrHeader = CreatePPPInfoStrHeader & Format(InfoStringVersion, "0.000") & s1
        CreatePPPInfoStrHeader = CreatePPPInfoStrHeader & InfoStringItemSplitter & s1
        CreatePPPInfoStrHeader = CreatePPPInfoStrHeader & InfoStringValueSplitter & s1

        CreatePPPInfoStrHeader = Mid(CreatePPPInfoStrHeader & StrDup(PPPInfoStrHeaderSize, " "), 1, PPPInfoStrHeaderSize)

    End Function

    ''' <summary>
    ''' The field or the settable property called l_Name on l_Obj or its base classes, public or
    ''' not; Nothing when there is none.
    ''' </summary>
    Private Function FindDataMember(ByVal l_Obj As Object, ByVal l_Name As String) As System.Reflection.MemberInfo
        ' DeclaredOnly, combined with the manual walk up BaseType, makes private members of base
        ' classes searchable; a plain NonPublic lookup would not return them. Within one class a
        ' field wins over a property, and a derived class's member hides a base one of the same
        ' name.
        Const l_Flags As System.Reflection.BindingFlags = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.Public Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.DeclaredOnly
        Dim l_Type As Type = l_Obj.GetType
        Do While l_Type IsNot Nothing
            Dim l_Field As System.Reflection.FieldInfo = l_Type.GetField(l_Name, l_Flags)
            If l_Field IsNot Nothing Then Return l_Field
            For Each l_Prop As System.Reflection.PropertyInfo In l_Type.GetProperties(l_Flags)
                ' Only writable, non-indexed properties qualify, because the caller assigns a
                ' single value.
                If l_Prop.Name = l_Name AndAlso l_Prop.CanWrite AndAlso l_Prop.GetIndexParameters.Length = 0 Then Return l_Prop
            Next
            l_Type = l_Type.BaseType
        Loop
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets the member named by MemberPath ("Name" or "Holder.Name") on l_Obj from its text as the
    ''' data-string writers give it: colours as ARGB numbers, enums as numbers, bitmaps as image
    ''' strings, other values as VB writes them. False when there is no such member or the text
    ''' does not convert; the member then keeps its value.
    ''' </summary>
    Public Function SetMemberFromDataString(ByVal l_Obj As Object, ByVal MemberPath As String, ByVal ValueStr As String) As Boolean
        ' A Nothing target returns False. This also ends a dotted path whose holder part is
        ' Nothing.
        If l_Obj Is Nothing Then Return False
        Dim l_Dot As Integer = InStr(MemberPath, ".")
        Dim l_Member As System.Reflection.MemberInfo = FindDataMember(l_Obj, If(l_Dot > 0, Left(MemberPath, l_Dot - 1), MemberPath))
        If l_Member Is Nothing Then Return False
        Try
            If l_Dot > 0 Then
                If TypeOf l_Member Is System.Reflection.FieldInfo Then
                    ' Each dot is resolved by reading the holder's current value and recursing on
                    ' the rest of the path: "Style.Color" reads Style, then sets Color on it. When
                    ' the holder is a structure, GetValue hands back a boxed copy, so the change
                    ' does not reach the outer object.
                    Return SetMemberFromDataString(CType(l_Member, System.Reflection.FieldInfo).GetValue(l_Obj), Mid(MemberPath, l_Dot + 1), ValueStr)
                End If
                Return SetMemberFromDataString(CType(l_Member, System.Reflection.PropertyInfo).GetValue(l_Obj, Nothing), Mid(MemberPath, l_Dot + 1), ValueStr)
            End If
            Dim l_MemberType As Type = If(TypeOf l_Member Is System.Reflection.FieldInfo, CType(l_Member, System.Reflection.FieldInfo).FieldType, CType(l_Member, System.Reflection.PropertyInfo).PropertyType)
            Dim l_Value As Object
            If l_MemberType Is GetType(Color) Then
                ' Colours are stored as one signed ARGB integer. For example, "-16777216" is
                ' &HFF000000, opaque black.
                l_Value = Color.FromArgb(CInt(ValueStr))
            ElseIf l_MemberType Is GetType(Bitmap) OrElse l_MemberType Is GetType(Image) Then
                Dim l_Bmp As Bitmap = Nothing
                ' Empty text leaves the bitmap Nothing, which clears the member.
                If ValueStr <> "" Then SetImageFromString(l_Bmp, ValueStr)
                l_Value = l_Bmp
            ElseIf l_MemberType.IsEnum Then
                ' Enums must be stored as numbers. A name such as "Solid" fails CLng, and the
                ' Catch turns that into False.
                l_Value = [Enum].ToObject(l_MemberType, CLng(ValueStr))
            ElseIf l_MemberType Is GetType(String) OrElse l_MemberType.IsPrimitive OrElse l_MemberType Is GetType(Decimal) Then
                ' Uses VB's own conversion rules, so "True" converts to a Boolean and "12" to an
                ' Integer.
                l_Value = CompilerServices.Conversions.ChangeType(ValueStr, l_MemberType)
            Else
                ' Other types, such as structures or classes, are refused before any assignment,
                ' so the member keeps its value.
                Return False
            End If
            If TypeOf l_Member Is System.Reflection.FieldInfo Then
                CType(l_Member, System.Reflection.FieldInfo).SetValue(l_Obj, l_Value)
            Else
                CType(l_Member, System.Reflection.PropertyInfo).SetValue(l_Obj, l_Value, Nothing)
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' The version an item string carries after its type name ("PPP_ClsStyles_Data" tag "V1.08"),
    ''' read before its splitters are known, since those depend on it. 0 when none is found.
    ''' </summary>
    Public Function GetPPPAnyItemVersion(ByVal ItemStringData As String) As Double
        ' Searches only the first 200 characters, for an uppercase V followed by digits, a dot and
        ' digits. The first such match wins, and Val reads it with a dot as the decimal point:
        ' "…V12.5…" gives 12.5. A plain "V3" has no decimal part and does not match.
        Dim l_Match As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(Mid(ItemStringData, 1, 200), "V(\d+\.\d+)")
        If Not l_Match.Success Then Return 0
        Return Val(l_Match.Groups(1).Value)
    End Function

    ''' <summary>
    ''' Splits an info string into a Collection of name/value field objects. Two entries come first,
    ''' InfoStringType and InfoStringVersion, taken from the 500-character header; the body's items
    ''' follow. It returns True when done, and raises an error when the format tag is missing.
    ''' </summary>
    Public Function PharsePPP_INFO_STRING(InfoString As String, ByRef RetPharseInfoClc As Collection) As Object
        PharsePPP_INFO_STRING = False
        Dim t1 As Long
        ' Header fields: 0 is the format tag, 1 the type, 2 the version, 3 the item splitter and 4
        ' the value splitter. A header with fewer than five fields raises an index error.
        Dim tTL() As String = Split(Mid(InfoString, 1, PPPInfoStrHeaderSize), PPPInfoStrHeaderSplitter)
        Dim InfoStringFormatVersion As Double
        Dim InfoStringType As String
        Dim InfoStringVersion As Double
        Dim InfoStringItemSplitter As String
        Dim InfoStringValueSplitter As String

        If Mid(tTL(0), 1, 20) = "PPP_INFO_STR_FORMAT_" Then
            Try
                ' Val reads the leading number of "2.00" and ignores the rest. CDbl then replaces
                ' it when the whole text converts. If CDbl fails, the Val result is kept.
                InfoStringFormatVersion = Val(Mid(tTL(0), 21))
                InfoStringFormatVersion = CDbl(Mid(tTL(0), 21))
            Catch ex As Exception
            End Try
            InfoStringType = tTL(1)

            Try
                InfoStringVersion = Val(tTL(2))
                ' Here a failed CDbl discards the Val result and the version becomes 1.
                InfoStringVersion = CDbl(tTL(2))
            Catch ex As Exception
                InfoStringVersion = 1#
            End Try

            InfoStringItemSplitter = tTL(3)
            InfoStringValueSplitter = tTL(4)

        Else
            Err.Raise(-1002002, , "String format is not valid")
            Exit Function
        End If

        ' Items start at character 501, directly after the fixed header. Each item is separated by
        ' the item splitter taken from the header itself.
        Dim tTLP() As String = Split(Mid(InfoString, 501), InfoStringItemSplitter)


        RetPharseInfoClc = New Collection

        Dim tVOk As Cls2010VObjDataField

        tVOk = New Cls2010VObjDataField

        tVOk.FieldName = "InfoStringType"
        tVOk.FieldValue = InfoStringType

        ' VB Collection keys ignore case. The two header entries take their names first, so body
        ' items with the same names are dropped by the Catch below.
        RetPharseInfoClc.Add(tVOk, tVOk.FieldName)

        tVOk = Nothing

        tVOk = New Cls2010VObjDataField

        tVOk.FieldName = "InfoStringVersion"
        tVOk.FieldValue = CStr(InfoStringVersion)

        RetPharseInfoClc.Add(tVOk, tVOk.FieldName)

        tVOk = Nothing

        Dim TmpSplits() As String

        For t1 = 0 To UBound(tTLP)
            If tTLP(t1) <> "" Then
                TmpSplits = Split(tTLP(t1), InfoStringValueSplitter)
                ' Only items that split into exactly a name and a value are kept. An item
                ' containing the value splitter twice is skipped.
                If TmpSplits.Length = 2 Then
                    tVOk = New Cls2010VObjDataField
                    tVOk.FieldName = TmpSplits(0)
                    tVOk.FieldValue = TmpSplits(1)
                    Try
                        ' A duplicate name raises an exception on Add, which is caught, so the
                        ' first occurrence wins.
                        RetPharseInfoClc.Add(tVOk, tVOk.FieldName)
                    Catch ex As Exception

                    End Try
                    tVOk = Nothing
                End If

            End If

        Next
        PharsePPP_INFO_STRING = True

    End Function

    ''' <summary>
    ''' Levels 0 to 2 turn on full-view refresh for history and common actions. Every other level,
    ''' negative ones included, turns both off.
    ''' </summary>
    Public Property SpeedControlVSQuqlity() As Long
        Get

            Return l_SpeedControlVSQuqlity

        End Get
        Set(value As Long)
            l_SpeedControlVSQuqlity = value


            If l_SpeedControlVSQuqlity >= 0 And l_SpeedControlVSQuqlity < 3 Then

                l_HistoryFullViewRefreshMode = True
                l_CommonActionsFullViewRefreshMode = True

            ElseIf l_SpeedControlVSQuqlity >= 3 And l_SpeedControlVSQuqlity < 8 Then

                l_HistoryFullViewRefreshMode = False
                l_CommonActionsFullViewRefreshMode = False

            Else

                l_HistoryFullViewRefreshMode = False
                l_CommonActionsFullViewRefreshMode = False

            End If
        End Set
    End Property

    ''' <summary>
    ''' Levels 0 to 7 keep full buffering at level 0. Level 8 or more, or a negative level, switches
    ''' to automatic buffering with the level equal to the value. For example, 10 gives
    ''' auto-buffering level 10.
    ''' </summary>
    Public Property HighMemoryUsageVSLowSpeed() As Long
        Get

            Return l_HighMemoryUsageVSLowSpeed

        End Get
        Set(value As Long)
            l_HighMemoryUsageVSLowSpeed = value

            If l_HighMemoryUsageVSLowSpeed >= 0 And l_HighMemoryUsageVSLowSpeed < 3 Then
                VObjMemoryManage.MemoryHadnlingMode = VObjMemoryHadnlingMode.Fast_ModeFullBuffering
                VObjMemoryManage.ModeAutoBeffering_Level = 0

            ElseIf l_HighMemoryUsageVSLowSpeed >= 3 And l_HighMemoryUsageVSLowSpeed < 8 Then
                VObjMemoryManage.MemoryHadnlingMode = VObjMemoryHadnlingMode.Fast_ModeFullBuffering
                VObjMemoryManage.ModeAutoBeffering_Level = 0

            Else
                VObjMemoryManage.MemoryHadnlingMode = VObjMemoryHadnlingMode.Slow_ModeAutoBeffering
                VObjMemoryManage.ModeAutoBeffering_Level = value

            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns the value InitApp drew into l_SIDnu, or 0 before InitApp runs.
    ''' </summary>
    Public ReadOnly Property nuMaxImageWiH As Long
        Get
            Return l_SIDnu
        End Get
    End Property


    ''' <summary>
    ''' Str$ adds a leading space to non-negative numbers. Before InitApp, l_SIDnu is 0, so Str$
    ''' gives " 0", with length 2, and the path text is doubled. After InitApp the value has ten
    ''' digits, so the result is Str$ of three times the value followed by the path; the product
    ''' still fits in a Long. Always returns True.
    ''' </summary>
    Public Function nuSetImageDefPath(ByVal l_DefPath As String) As Boolean
        nuSetImageDefPath = True
        If Len(Str$(l_SIDnu)) < 5 Then
            l_SIDnuStr1 = l_DefPath & l_DefPath
        Else
            l_SIDnuStr1 = Str$(l_SIDnu * 3) & l_DefPath
        End If
    End Function

    ''' <summary>
    ''' With StDir 0, each character of BaseSt found in MList is replaced by the character at the
    ''' same position in MListKey. With any other StDir, each character found in MListKey is
    ''' replaced by the one at the same position in MList. Characters in neither list pass through
    ''' unchanged. An empty input returns Nothing.
    ''' </summary>
    Public Function SetMx(BaseSt As String, Optional StDir As Integer = 0)
        Dim skd As String
        Dim MList, MListKey As String
        Dim MLisTeMP As String

        MList = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789()~=-"
        MListKey = "0FS4Ro8l7krNPmA6CBXVs=Jvb2YeqxgLcD3~OTn5u-(fEwHGKU1hIjaWQdZpyi)Mz9t"

        Dim t1 As Integer
        Dim h1 As String
        Dim h2 As String
        Dim h3 As Integer

        If StDir = 0 Then

            For t1 = 1 To Len(BaseSt)
                h1 = Mid(BaseSt, t1, 1)
                h3 = InStr(MList, h1)
                If h3 > 0 Then
                    h2 = Mid(MListKey, h3, 1)
                    skd = skd & h2


                Else

                    skd = skd & Mid(BaseSt, t1, 1)

                End If


            Next

        Else

            For t1 = 1 To Len(BaseSt)

                h1 = Mid(BaseSt, t1, 1)
                h3 = InStr(MListKey, h1)
                If h3 > 0 Then
                    h2 = Mid(MList, h3, 1)
                    skd = skd & h2


                Else

                    skd = skd & Mid(BaseSt, t1, 1)

                End If
            Next

        End If

        SetMx = skd
    End Function

    ''' <summary>
    ''' Divides by 1024 and formats with two decimals: 1536 bytes gives "1.50 KB". Reading the
    ''' length of a missing file raises FileNotFoundException.
    ''' </summary>
    Public Function GetFileStringSizeInKB(l_FilePath As String) As String
        Dim tFInfo As FileInfo = FileIO.FileSystem.GetFileInfo(l_FilePath)

        GetFileStringSizeInKB = Format(tFInfo.Length / 1024, "0.00") & " KB"
    End Function

    ''' <summary>
    ''' Splits the low 32 bits into bytes with B0 lowest: &amp;H01020304 gives B3 = 1, B2 = 2, B1 =
    ''' 3, B0 = 4. Higher bits are dropped. A negative number makes Mod negative, and CByte then
    ''' raises an overflow.
    ''' </summary>
    Public Sub LongToBytes(LongNumber As Long, ByRef B3 As Byte, ByRef b2 As Byte, ByRef b1 As Byte, ByRef B0 As Byte)
        B0 = CByte(LongNumber Mod 256)
        Dim TmpVL As Long = Int(LongNumber / 256)
        b1 = CByte(TmpVL Mod 256)
        TmpVL = Int(TmpVL / 256)
        b2 = CByte(TmpVL Mod 256)
        TmpVL = Int(TmpVL / 256)
        B3 = CByte(TmpVL Mod 256)
    End Sub

    ''' <summary>
    ''' Returns the bare names of the folder's subfolders. It returns Nothing when there are none,
    ''' or when Dir raises an exception.
    ''' </summary>
    Public Function GetSubFolders(l_Path As String) As String()

        Dim l_File As String
        Dim l_DirCount As Integer = 0
        Dim l_DirList() As String

        l_Path = l_Path & "\"

        Try
            ' Dir with the Directory attribute also returns files, so the GetAttr test below keeps
            ' only folders. Dir holds its position in shared state, so another Dir call during
            ' this loop would restart the listing.
            l_File = Dir(l_Path, FileAttribute.Directory)

        Catch ex As Exception
            Exit Function

        End Try

        Do Until l_File = ""

            ' "." and ".." are skipped because they name the folder itself and its parent.
            If l_File <> "." And l_File <> ".." Then

                If (GetAttr(l_Path & l_File) And FileAttribute.Directory) = FileAttribute.Directory Then

                    ReDim Preserve l_DirList(l_DirCount)
                    l_DirList(l_DirCount) = l_File
                    l_DirCount += 1

                End If

            End If
            l_File = Dir()
        Loop
        Return l_DirList
    End Function

    ''' <summary>
    ''' Scales every RTF font size "\fsN" by ResizePre percent, with a minimum of 1. For example,
    ''' "\fs24 Hello" at 150 becomes "\fs36 Hello". Half-point values such as 24 stay whole numbers
    ''' after rounding.
    ''' </summary>
    Public Function ResizeRtfTextFonts(l_RtfTextIn As String, ResizePre As Double) As String
        Dim tL1 As Integer = 1
        Dim tL2 As Integer = 1
        Dim tL4 As Integer = 1

        ResizeRtfTextFonts = l_RtfTextIn

        Dim tmpl1 As Integer

        Do
            tL1 = InStr(tL2, ResizeRtfTextFonts, "\fs")

            If tL1 > 0 Then
                tmpl1 = InStr((tL1 + 3), ResizeRtfTextFonts, "\")
                tL4 = InStr((tL1 + 3), ResizeRtfTextFonts, " ")

                ' The number ends at the nearer of the next backslash and the next space. When
                ' either is missing, InStr gives 0, Min returns 0, and the loop ends without
                ' changing that entry.
                tL2 = Min(tmpl1, tL4)

                If tL2 > 0 Then
                    Dim tStrF As String = Mid(ResizeRtfTextFonts, tL1 + 3, tL2 - (tL1 + 3))
                    Dim ttrIm As String = Trim(tStrF)
                    Dim tStrR As String

                    ' Non-numeric text after "\fs" is written back unchanged.
                    If IsNumeric(ttrIm) Then
                        tStrR = Max(1, CInt(CDbl(ttrIm) * ResizePre / 100))

                    Else
                        tStrR = tStrF

                    End If

                    ' The Mid statement overwrites in place and never changes the string's length.
                    ' A shorter number is padded with spaces to the old width ("\fs24" at 25%
                    ' gives "6 "), and a longer one keeps only as many leading digits as the old
                    ' number had.
                    If Len(tStrF) > Len(tStrR) Then
                        tStrR = tStrR & Space(Len(tStrF) - Len(tStrR))
                    End If

                    Mid(ResizeRtfTextFonts, tL1 + 3, tL2 - (tL1 + 3)) = tStrR

                End If


            End If

        Loop Until tL1 = 0 Or tL2 = 0

        Return ResizeRtfTextFonts
    End Function


    ''' <summary>
    ''' Converts hue in degrees (0–360) and saturation and luminance in percent into a colour number
    ''' with red in the lowest byte. Luminance sets the strongest channel and saturation the
    ''' weakest, and hue picks the 60-degree sector whose middle channel rises or falls between
    ''' them. For example, (0, 100, 100) gives 255, pure red, and (240, 100, 100) gives 16711680,
    ''' pure blue.
    ''' </summary>
    Public Function HSLToRGB(Hue As Single, Saturation As Single, Luminance As Single) As Long


        Dim pRed As Long
        Dim PGreen As Long
        Dim pBlue As Long

        Dim pMax As Long
        Dim pMin As Long
        Dim skWedgMultph As Single


        ' Assigning to a Long rounds halves to even: luminance 50 gives 127.5, which becomes 128.
        pMax = (Luminance * 255 / 100)
        pMin = ((100 - Saturation) * (pMax) / 100)

        skWedgMultph = (pMax - pMin) / 60
        ' When a hue sits on a boundary, such as 60, the first matching case wins. Both
        ' neighbouring formulas agree there. A hue outside 0–360 matches no case and gives black.
        Select Case Hue
            Case 0 To 60

                pBlue = pMin
                pRed = pMax
                PGreen = ((((Hue - 0) * skWedgMultph) + pMin))
            Case 60 To 120

                pBlue = pMin
                pRed = -(Hue - 120) * skWedgMultph + pMin
                PGreen = pMax
            Case 120 To 180

                pBlue = ((((Hue - (120)) * skWedgMultph) + pMin))
                pRed = pMin
                PGreen = pMax
            Case 180 To 240

                pBlue = pMax
                pRed = pMin
                PGreen = -(Hue - 240) * skWedgMultph + pMin
            Case 240 To 300

                pBlue = pMax
                pRed = ((((Hue - (240)) * skWedgMultph) + pMin))
                PGreen = pMin
            Case 300 To 360

                pBlue = -(Hue - 360) * skWedgMultph + pMin
                pRed = pMax

                PGreen = pMin
        End Select

        Return (pBlue * 256 * 256) + (PGreen * 256) + pRed

    End Function

    ''' <summary>
    ''' Accepts all three inputs on a 0–255 scale and rescales them to degrees and percent. For
    ''' example, (255, 255, 255) becomes hue 360, 100% and 100%, which falls in the last sector.
    ''' </summary>
    Public Function HSLToRGB255(Hue As Single, Saturation As Single, Luminance As Single) As Long
        Hue = (Hue / 255) * 360
        Saturation = (Saturation / 255) * 100
        Luminance = (Luminance / 255) * 100

        Return HSLToRGB(Hue, Saturation, Luminance)

    End Function

    ''' <summary>
    ''' Computes the hexcone hue from the largest channel and the spread between the largest and
    ''' smallest. Greys (no spread) give 0. For example, (0, 255, 0) gives 2 × 60 = 120 degrees,
    ''' which is 85 on the default 0–255 scale.
    ''' </summary>
    Public Function GetPointHue(pr As Long, pg As Long, pb As Long, Optional Find360 As Boolean = False) As Long
        Dim nm As Long, nm1 As Long, tTa As Single
        Dim ds As Long

        If pr > pg Then nm = pr Else nm = pg
        If pb > nm Then nm = pb

        If pr < pg Then nm1 = pr Else nm1 = pg
        If pb < nm1 Then nm1 = pb

        ds = (nm - nm1)

        If ds > 0 Then

            If nm = pr Then

                tTa = (pg - pb) / ds
            ElseIf nm = pg Then

                tTa = 2 + (pb - pr) / ds
            Else

                tTa = 4 + (pr - pg) / ds
            End If


            GetPointHue = tTa * 60

            ' A negative sector value, when red is largest and blue exceeds green, wraps into
            ' 0–360.
            If GetPointHue < 0 Then GetPointHue = GetPointHue + 360

        End If

        If Find360 = False Then
            GetPointHue = (GetPointHue / 360) * 255
        End If

    End Function


    ''' <summary>
    ''' Returns hue, saturation and a luminance that is the largest channel over 255. Saturation is
    ''' the spread over the largest channel, and 100 for black. For greys, pH keeps whatever the
    ''' caller passed. For example, (255, 128, 0) gives a hue of about 30.1, with S and L both 100;
    ''' on the 0–255 scale these are 21.3, 255 and 255.
    ''' </summary>
    Public Sub GetPointHSL(pr As Long, pg As Long, pb As Long, ByRef pH As Double, ByRef ps As Double, ByRef pL As Double, Optional Find255 As Boolean = True)

        Dim nm As Long, nm1 As Long, tTa As Single
        Dim ds As Long

        If pr > pg Then nm = pr Else nm = pg
        If pb > nm Then nm = pb

        If pr < pg Then nm1 = pr Else nm1 = pg
        If pb < nm1 Then nm1 = pb

        If nm > 0 Then
            ps = 100 * ((nm - nm1) / nm)
        Else
            ps = 100
        End If

        pL = 100 * (nm / 255)

        ds = (nm - nm1)

        If ds > 0 Then
            If nm = pr Then

                tTa = (pg - pb) / ds
            ElseIf nm = pg Then

                tTa = 2 + (pb - pr) / ds
            Else

                tTa = 4 + (pr - pg) / ds
            End If


            pH = tTa * 60

            If pH < 0 Then pH = pH + 360
        End If

        ' The 0–255 rescale is clamped so rounding never leaves the byte range.
        If Find255 = True Then

            pH = (pH / 360 * 255)
            ps = (ps / 100 * 255)
            pL = (pL / 100 * 255)

            If pH > 255 Then pH = 255
            If pH < 0 Then pH = 0

            If ps > 255 Then ps = 255
            If ps < 0 Then ps = 0

            If pL > 255 Then pL = 255
            If pL < 0 Then pL = 0
        End If

    End Sub

    ''' <summary>
    ''' Both blend-mode fillers use the same list of mode numbers, so a change to one list should be
    ''' made in the other too.
    ''' </summary>
    Public Sub FillBlendModeComboBoxForRasterActions(ByRef l_ComboBox As ComboBox)
        l_ComboBox.Items.Clear()
        Dim TmpS() As String = Split("0,1,2,3,4,5,6,7,8,11,12,13,18,19,20,21,22,23,24,25,26,27,28,29,30,702", ",")

        Dim TmpBvI As Long
        Dim ModeI As ClsBlendModeItem
        For TmpBvI = 0 To UBound(TmpS)
            ModeI = New ClsBlendModeItem(CInt(TmpS(TmpBvI)))
            l_ComboBox.Items.Add(ModeI)
            ModeI = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Same mode numbers as the combo filler, added to a Collection that is cleared first.
    ''' </summary>
    Public Sub FillBlendModeCollectionForRasterActions(ByRef l_Clc As Collection)
        l_Clc.Clear()
        Dim TmpS() As String = Split("0,1,2,3,4,5,6,7,8,11,12,13,18,19,20,21,22,23,24,25,26,27,28,29,30,702", ",")

        Dim TmpBvI As Long
        Dim ModeI As ClsBlendModeItem
        For TmpBvI = 0 To UBound(TmpS)
            ModeI = New ClsBlendModeItem(CInt(TmpS(TmpBvI)))
            l_Clc.Add(ModeI)
            ModeI = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Exceptions from the skinning library are swallowed, so a control that cannot be skinned
    ''' keeps its current look.
    ''' </summary>
    Public Sub ApplySkin(ByRef l_Ctl As Control, IncludeChildControls As Boolean)
        Try
            SkinSoft.VisualStyler.VisualStyler.ApplySkin(l_Ctl, IncludeChildControls)
        Catch ex As Exception

        End Try

    End Sub

    Public Sub ApplySkin(ByRef l_Frm As Form)
        Try
            SkinSoft.VisualStyler.VisualStyler.ApplySkin(l_Frm)
        Catch ex As Exception

        End Try
    End Sub


    Public Sub RemoveSkin(ByRef l_Ctl As Control, IncludeChildControls As Boolean)
        Try
            SkinSoft.VisualStyler.VisualStyler.RemoveSkin(l_Ctl, IncludeChildControls)
        Catch ex As Exception

        End Try
    End Sub

    Public Sub RemoveSkin(ByRef l_Frm As Form)
        Try
            SkinSoft.VisualStyler.VisualStyler.RemoveSkin(l_Frm)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Clears both the program's own copy buffer and the system clipboard, so neither can hand back
    ''' stale content.
    ''' </summary>
    Public Sub ClearClipboardAndRelatedData()
        Glbl_CopyHelpBuffer = Nothing
        Clipboard.Clear()
    End Sub

    ''' <summary>
    ''' Position and size are stored as text under the form's name. This routine then reads saved
    ''' splitter positions back through LoadSplitterInfo; storing splitter positions is done by
    ''' SaveFormSplittersInfo.
    ''' </summary>
    Public Sub SaveFormSizeAndLocation(ByRef l_Frm As Form)
        SaveSetting(RegKeyBrandUser, l_Frm.Name, "WindowLeft", CStr(l_Frm.Left))
        SaveSetting(RegKeyBrandUser, l_Frm.Name, "WindowTop", CStr(l_Frm.Top))
        SaveSetting(RegKeyBrandUser, l_Frm.Name, "WindowWidth", CStr(l_Frm.Width))
        SaveSetting(RegKeyBrandUser, l_Frm.Name, "WindowHeight", CStr(l_Frm.Height))

        LoadSplitterInfo(l_Frm, l_Frm.Name)

    End Sub

    Public Sub LoadFormSizeAndLocation(ByRef l_Frm As Form, Optional LoadSize As Boolean = True, Optional LoadLocation As Boolean = True)
        l_Frm.Icon = My.Resources.MainFormIcon
        Dim ValStr As String
        Dim ValStr1 As String
        If LoadLocation = True Then
            ValStr = GetSetting(RegKeyBrandUser, l_Frm.Name, "WindowLeft")
            ValStr1 = GetSetting(RegKeyBrandUser, l_Frm.Name, "WindowTop")
            ' A missing key reads back as an empty string, which is not numeric, so the form keeps
            ' its current place. The Try absorbs values too large for CInt.
            If IsNumeric(ValStr) And IsNumeric(ValStr1) Then
                Try
                    l_Frm.Left = CInt(ValStr)
                    l_Frm.Top = CInt(ValStr1)
                Catch ex As Exception
                End Try
            End If
        End If

        If LoadSize = True Then
            ValStr = GetSetting(RegKeyBrandUser, l_Frm.Name, "WindowWidth")
            ValStr1 = GetSetting(RegKeyBrandUser, l_Frm.Name, "WindowHeight")
            If IsNumeric(ValStr) And IsNumeric(ValStr1) Then
                Try
                    l_Frm.Width = CInt(ValStr)
                    l_Frm.Height = CInt(ValStr1)
                Catch ex As Exception
                End Try
            End If
        End If

        LoadSplitterInfo(l_Frm, l_Frm.Name)
    End Sub

    ''' <summary>
    ''' Wraps the registry setting call. A value of 10240 characters or more is written to a file
    ''' under AppDataRoot named from the app, section and key, and the registry keeps only the
    ''' marker "DataSavedToFile". A short value that is literally that marker would be read back by
    ''' GetSetting as a file reference.
    ''' </summary>
    Public Sub SaveSetting(ByVal appName As String, ByVal Section As String, ByVal Key As String, ByVal Setting As String)
        Dim l_LenthMaxValue As Long = 10240
        If Len(Setting) < l_LenthMaxValue Then
            Interaction.SaveSetting(appName, Section, Key, Setting)
        Else
            Dim t_File As String = AppDataRoot & "\" & appName & "-" & Section & "-" & Key & ".Set.Data.POSData"
            Interaction.SaveSetting(appName, Section, Key, "DataSavedToFile")
            ' The old file is removed first because binary FilePut does not shorten a longer
            ' existing file.
            If FileIO.FileSystem.FileExists(t_File) Then Kill(t_File)
            FileOpen(1, t_File, OpenMode.Binary)
            FilePut(1, Setting)
            FileClose(1)
        End If
    End Sub

    Public Function GetSetting(ByVal appName As String, ByVal Section As String, ByVal Key As String, Optional ByVal DefaultValue As String = "") As String
        Dim tmpS As String
        If DefaultValue = "" Then
            tmpS = Interaction.GetSetting(appName, Section, Key, "")
        Else
            tmpS = Interaction.GetSetting(appName, Section, Key, DefaultValue)
        End If
        ' The marker means the real value is in the overflow file. A missing or empty file gives
        ' DefaultValue.
        If tmpS = "DataSavedToFile" Then
            Dim t_File As String = AppDataRoot & "\" & appName & "-" & Section & "-" & Key & ".Set.Data.POSData"
            If FileIO.FileSystem.FileExists(t_File) Then
                FileOpen(1, t_File, OpenMode.Binary)
                If LOF(1) > 0 Then
                    tmpS = Space(LOF(1))
                    FileGet(1, tmpS)
                    GetSetting = tmpS
                Else
                    GetSetting = DefaultValue
                End If
                FileClose(1)
            Else
                GetSetting = DefaultValue
            End If
        Else
            GetSetting = tmpS
        End If
    End Function

    ''' <summary>
    ''' Sizes the form to 95% of the primary working area and centres it, using only the area's
    ''' width and height.
    ''' </summary>
    Public Sub SetFormDefSizeAndLocation(ByRef l_Frm As Form, Optional DefScreemSizePre As Single = 95)
        l_Frm.Width = CInt(0.95 * Screen.PrimaryScreen.WorkingArea.Width)
        l_Frm.Height = CInt(0.95 * Screen.PrimaryScreen.WorkingArea.Height)

        l_Frm.Left = CInt((Screen.PrimaryScreen.WorkingArea.Width - l_Frm.Width) / 2)
        l_Frm.Top = CInt((Screen.PrimaryScreen.WorkingArea.Height - l_Frm.Height) / 2)

    End Sub

    Public Sub InstantSetSolidColorStyle(ByRef TmpStyleHolder1 As Cls2010Styles, LClr As Color)
        ' The holder is passed ByRef, so a holder created here reaches the caller.
        If TmpStyleHolder1 Is Nothing Then TmpStyleHolder1 = New Cls2010Styles(True)
        TmpStyleHolder1.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        TmpStyleHolder1.PosStyleType_m_SolidColor = LClr
    End Sub

    Public Sub LoadFormSizeAndLocation1(ByRef l_Frm As Form)

        ' Each failing assignment is skipped. The "Empty" default is not numeric, so a missing key
        ' leaves that property unchanged.
        On Error Resume Next
        If IsNumeric(GetSetting(RegKeyBrandUser, l_Frm.Name, "Width", "WindowState")) Then l_Frm.WindowState = CInt(GetSetting(RegKeyBrandUser, l_Frm.Name, "Width", "WindowState"))
        If IsNumeric(GetSetting(RegKeyBrandUser, l_Frm.Name, "Width", "Empty")) Then l_Frm.Width = CInt(GetSetting(RegKeyBrandUser, l_Frm.Name, "Width", "Empty"))
        If IsNumeric(GetSetting(RegKeyBrandUser, l_Frm.Name, "Height", "Empty")) Then l_Frm.Height = CInt(GetSetting(RegKeyBrandUser, l_Frm.Name, "Height", "Empty"))
        If IsNumeric(GetSetting(RegKeyBrandUser, l_Frm.Name, "Left", "Empty")) Then l_Frm.Left = CInt(GetSetting(RegKeyBrandUser, l_Frm.Name, "Left", "Empty"))
        If IsNumeric(GetSetting(RegKeyBrandUser, l_Frm.Name, "Top", "Empty")) Then l_Frm.Top = CInt(GetSetting(RegKeyBrandUser, l_Frm.Name, "Top", "Empty"))

        LoadSplitterInfo(l_Frm, l_Frm.Name)

    End Sub

    ''' <summary>
    ''' Stores width, height, left and top under the form's name, then the splitter positions
    ''' through SaveFormSplittersInfo.
    ''' </summary>
    Public Sub SaveFormSizeAndLocation1(ByRef l_Frm As Form)

        SaveSetting(RegKeyBrandUser, CStr(l_Frm.WindowState), "Width", CStr(l_Frm.WindowState))
        SaveSetting(RegKeyBrandUser, l_Frm.Name, "Width", CStr(l_Frm.Width))
        SaveSetting(RegKeyBrandUser, l_Frm.Name, "Height", CStr(l_Frm.Height))
        SaveSetting(RegKeyBrandUser, l_Frm.Name, "Left", CStr(l_Frm.Left))
        SaveSetting(RegKeyBrandUser, l_Frm.Name, "Top", CStr(l_Frm.Top))

        SaveFormSplittersInfo(l_Frm, l_Frm.Name)

    End Sub

    ''' <summary>
    ''' Walks the control tree and recurses into group boxes, tab controls, tab pages, split
    ''' containers and their panels. Each SplitContainer's distance is stored under its name plus a
    ''' suffix for its orientation, so control names must be unique within the form. The parameter
    ''' is late-bound, so both forms and controls can be passed.
    ''' </summary>
    Public Sub SaveFormSplittersInfo(ByRef l_Frm As Object, SaveKeyName As String)

        For Each l_Ctl As Control In l_Frm.Controls

            If TypeOf l_Ctl Is GroupBox Or TypeOf l_Ctl Is TabControl _
  Or TypeOf l_Ctl Is TabPage Or TypeOf l_Ctl Is SplitContainer Or TypeOf l_Ctl Is SplitterPanel Then
                SaveFormSplittersInfo(l_Ctl, SaveKeyName)
            End If
            If TypeOf l_Ctl Is SplitContainer Then
                With CType(l_Ctl, SplitContainer)
                    If .Orientation = Orientation.Horizontal Then
                        SaveSetting(RegKeyBrandUser, SaveKeyName, .Name & ".SplitterDistanceH", CStr(.SplitterDistance))
                    Else
                        SaveSetting(RegKeyBrandUser, SaveKeyName, .Name & ".SplitterDistanceV", CStr(.SplitterDistance))
                    End If
                End With
            End If
        Next

    End Sub

    ''' <summary>
    ''' Uses the current distance as the default, so a missing key leaves the splitter where it is.
    ''' A container's own distance is set before its nested containers. Saved text that is not a
    ''' number makes CInt raise an exception.
    ''' </summary>
    Public Sub LoadSplitterInfo(ByRef l_Frm As Object, SaveKeyName As String)

        For Each l_Ctl As Control In l_Frm.Controls
            If TypeOf l_Ctl Is SplitContainer Then
                With CType(l_Ctl, SplitContainer)
                    If .Orientation = Orientation.Horizontal Then
                        .SplitterDistance = CInt(GetSetting(RegKeyBrandUser, SaveKeyName, .Name & ".SplitterDistanceH", CStr(.SplitterDistance)))
                    Else
                        .SplitterDistance = CInt(GetSetting(RegKeyBrandUser, SaveKeyName, .Name & ".SplitterDistanceV", CStr(.SplitterDistance)))
                    End If
                End With
            End If
            If TypeOf l_Ctl Is GroupBox Or TypeOf l_Ctl Is TabControl _
  Or TypeOf l_Ctl Is TabPage Or TypeOf l_Ctl Is SplitContainer Or TypeOf l_Ctl Is SplitterPanel Then
                LoadSplitterInfo(l_Ctl, SaveKeyName)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Checks only the right and bottom edges against the working area's size. A negative left or
    ''' top is not reported.
    ''' </summary>
    Public Function FormIsOutOfScreen(ByRef l_Frm As Form) As Boolean

        FormIsOutOfScreen = False
        If l_Frm.Left + l_Frm.Width > My.Computer.Screen.WorkingArea.Width Then
            FormIsOutOfScreen = True
        ElseIf l_Frm.Top + l_Frm.Height > My.Computer.Screen.WorkingArea.Height Then
            FormIsOutOfScreen = True
        End If

    End Function

    ''' <summary>
    ''' Moves the form left or up just enough for its right or bottom edge to meet the working area.
    ''' A form larger than the area ends with a negative position.
    ''' </summary>
    Public Sub MoveFormIntoScreenBounds(ByRef l_Frm As Form)
        If l_Frm.Left + l_Frm.Width > My.Computer.Screen.WorkingArea.Width Then
            l_Frm.Left = My.Computer.Screen.WorkingArea.Width - l_Frm.Width
        End If

        If l_Frm.Top + l_Frm.Height > My.Computer.Screen.WorkingArea.Height Then
            l_Frm.Top = My.Computer.Screen.WorkingArea.Height - l_Frm.Height
        End If

    End Sub

    ''' <summary>
    ''' Selects the first ClsPPPComboItem whose Value equals the given value, using late-bound
    ''' equality. When nothing matches, the selection is unchanged.
    ''' </summary>
    Public Sub SearchPPPComboItemValue(ByRef l_Cmb As ComboBox, l_ItemValue As Object)
        If l_Cmb.Items Is Nothing Then Exit Sub

        Dim t1 As Integer

        For t1 = 0 To (l_Cmb.Items.Count - 1)
            If TypeOf l_Cmb.Items(t1) Is ClsPPPComboItem Then
                If DirectCast(l_Cmb.Items(t1), ClsPPPComboItem).Value = l_ItemValue Then
                    l_Cmb.SelectedIndex = t1
                    Exit Sub
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Toolbar version: checks every menu item whose tagged value matches and unchecks the others.
    ''' Items whose Tag is not a ClsPPPComboItem are left alone. The cast expects each such item to
    ''' be a ToolStripMenuItem.
    ''' </summary>
    Public Sub SearchPPPComboItemValue(ByRef l_TSDropDownButton As ToolStripDropDownButton, l_ItemValue As Object)
        If l_TSDropDownButton.DropDownItems Is Nothing Then Exit Sub

        Dim t1 As Integer

        For t1 = 0 To (l_TSDropDownButton.DropDownItems.Count - 1)

            If TypeOf l_TSDropDownButton.DropDownItems(t1).Tag Is ClsPPPComboItem Then
                If DirectCast(l_TSDropDownButton.DropDownItems(t1).Tag, ClsPPPComboItem).Value = l_ItemValue Then
                    DirectCast(l_TSDropDownButton.DropDownItems(t1), ToolStripMenuItem).Checked = True

                Else
                    DirectCast(l_TSDropDownButton.DropDownItems(t1), ToolStripMenuItem).Checked = False

                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Replaces the caller's collection with crop ratios read from settings. Each comma-separated
    ''' entry is "W-H" or "W-H-Label". Entries with another number of dashes, or with non-numeric
    ''' sizes, are skipped, so a label containing a dash drops the whole entry. The result comes
    ''' back through l_Clc only.
    ''' </summary>
    Public Function GetCropFieldsList(ByRef l_Clc As Collection, Optional l_UnitsName As EnumUnitsName = EnumUnitsName.Inches)
        l_Clc = Nothing
        l_Clc = New Collection
        Dim CurStr As String

        Select Case l_UnitsName
            Case EnumUnitsName.Pixels
                CurStr = My.Settings.CropRatiosPixels

            Case Else
                CurStr = My.Settings.CropRatiosInches

        End Select


        Dim TmpItems() As String = Split(CurStr, ",")
        Dim TmpItemsSplits() As String

        Dim t1 As Integer
        For t1 = 0 To UBound(TmpItems)
            TmpItemsSplits = Split(TmpItems(t1), "-")
            If UBound(TmpItemsSplits) = 1 Or UBound(TmpItemsSplits) = 2 Then
                If IsNumeric(TmpItemsSplits(0)) And IsNumeric(TmpItemsSplits(1)) Then

                    ' Centimetres come from the inch list multiplied by 2.54: "4-6-Photo" gives
                    ' 10.16 by 15.24.
                    If l_UnitsName = EnumUnitsName.Centimeters Then
                        TmpItemsSplits(0) = CStr(CDbl(TmpItemsSplits(0)) * 2.54)
                        TmpItemsSplits(1) = CStr(CDbl(TmpItemsSplits(1)) * 2.54)
                    End If

                    Dim OBJT As ClsCropRatioField

                    If UBound(TmpItemsSplits) = 2 Then
                        OBJT = New ClsCropRatioField(CSng(TmpItemsSplits(0)), CSng(TmpItemsSplits(1)), l_UnitsName, CStr(TmpItemsSplits(2)))

                    Else
                        OBJT = New ClsCropRatioField(CSng(TmpItemsSplits(0)), CSng(TmpItemsSplits(1)), l_UnitsName, "")

                    End If

                    l_Clc.Add(OBJT)

                    OBJT = Nothing
                End If

            End If

        Next

    End Function

    ''' <summary>
    ''' Fills the combo in a fixed order. SearchPPPComboItemValue finds items by value, so the order
    ''' only affects what the user sees.
    ''' </summary>
    Public Sub FillChannelCombo(ByRef l_Cmb As ComboBox)
        l_Cmb.Items.Clear()

        Dim tmpObj As ClsPPPComboItem
        tmpObj = New ClsPPPComboItem(PPPCustomCurveChannel.Brightness.ToString, PPPCustomCurveChannel.Brightness)
        l_Cmb.Items.Add(tmpObj)
        tmpObj = Nothing

        tmpObj = New ClsPPPComboItem(PPPCustomCurveChannel.Red.ToString, PPPCustomCurveChannel.Red)
        l_Cmb.Items.Add(tmpObj)
        tmpObj = Nothing

        tmpObj = New ClsPPPComboItem(PPPCustomCurveChannel.Green.ToString, PPPCustomCurveChannel.Green)
        l_Cmb.Items.Add(tmpObj)
        tmpObj = Nothing

        tmpObj = New ClsPPPComboItem(PPPCustomCurveChannel.Blue.ToString, PPPCustomCurveChannel.Blue)
        l_Cmb.Items.Add(tmpObj)
        tmpObj = Nothing

        tmpObj = New ClsPPPComboItem("Alpha (Transparency)", PPPCustomCurveChannel.Alpha)
        l_Cmb.Items.Add(tmpObj)
        tmpObj = Nothing

        tmpObj = New ClsPPPComboItem("Hue (Tint)", PPPCustomCurveChannel.Hue)
        l_Cmb.Items.Add(tmpObj)
        tmpObj = Nothing

        tmpObj = New ClsPPPComboItem("Saturation", PPPCustomCurveChannel.Sat)
        l_Cmb.Items.Add(tmpObj)
        tmpObj = Nothing

        tmpObj = New ClsPPPComboItem("Luminance", PPPCustomCurveChannel.Lum)
        l_Cmb.Items.Add(tmpObj)
        tmpObj = Nothing
    End Sub

    ''' <summary>
    ''' The same channels as FillChannelCombo. Each menu item's Tag holds its ClsPPPComboItem so the
    ''' toolbar overload of SearchPPPComboItemValue can match it. Keep the two lists in step.
    ''' </summary>
    Public Sub FillChannelToolStripDropdown(ByRef l_TSDropdown As ToolStripDropDownButton)
        l_TSDropdown.DropDownItems.Clear()

        Dim tmpObj As ClsPPPComboItem
        tmpObj = New ClsPPPComboItem(PPPCustomCurveChannel.Brightness.ToString, PPPCustomCurveChannel.Brightness)
        l_TSDropdown.DropDownItems.Add(tmpObj.ToString).Tag = tmpObj
        tmpObj = Nothing

        tmpObj = New ClsPPPComboItem(PPPCustomCurveChannel.Red.ToString, PPPCustomCurveChannel.Red)
        l_TSDropdown.DropDownItems.Add(tmpObj.ToString).Tag = tmpObj
        tmpObj = Nothing

        tmpObj = New ClsPPPComboItem(PPPCustomCurveChannel.Green.ToString, PPPCustomCurveChannel.Green)
        l_TSDropdown.DropDownItems.Add(tmpObj.ToString).Tag = tmpObj
        tmpObj = Nothing

        tmpObj = New ClsPPPComboItem(PPPCustomCurveChannel.Blue.ToString, PPPCustomCurveChannel.Blue)
        l_TSDropdown.DropDownItems.Add(tmpObj.ToString).Tag = tmpObj
        tmpObj = Nothing

        tmpObj = New ClsPPPComboItem("Alpha (Transparency)", PPPCustomCurveChannel.Alpha)
        l_TSDropdown.DropDownItems.Add(tmpObj.ToString).Tag = tmpObj
        tmpObj = Nothing

        tmpObj = New ClsPPPComboItem("Hue (Tint)", PPPCustomCurveChannel.Hue)
        l_TSDropdown.DropDownItems.Add(tmpObj.ToString).Tag = tmpObj
        tmpObj = Nothing

        tmpObj = New ClsPPPComboItem("Saturation", PPPCustomCurveChannel.Sat)
        l_TSDropdown.DropDownItems.Add(tmpObj.ToString).Tag = tmpObj
        tmpObj = Nothing

        tmpObj = New ClsPPPComboItem("Luminance", PPPCustomCurveChannel.Lum)
        l_TSDropdown.DropDownItems.Add(tmpObj.ToString).Tag = tmpObj
        tmpObj = Nothing

    End Sub

    ''' <summary>
    ''' Picks the loader by path: "http" addresses go to BitmapFromURL, .fpos projects are loaded
    ''' and rendered at full size, and anything else goes to the general image loader. An empty
    ''' path, a project that fails to load, or a loader exception returns Nothing.
    ''' </summary>
    Public Function LoadImageFromFileToBimap(l_ImagePath As String) As Bitmap
        Dim TmpBmp As Bitmap

        If l_ImagePath <> "" Then

            If LCase(l_ImagePath).StartsWith("http") Then
                TmpBmp = CType(BitmapFromURL(l_ImagePath), Bitmap)

            ElseIf LCase(GetFileExt(l_ImagePath)) = LCase("fpos") Then

                Dim Tmpv As New ClsPPPImageHolder

                If Tmpv.LoadProject_FPOSver_1XX(l_ImagePath, "", True) = False Then Exit Function
                Tmpv.RenderImageIntoBitmap(TmpBmp, 0, 0, Tmpv.ImageRealWidth, Tmpv.ImageRealHeight, 1, True, False, False, False, "", 0)

                Tmpv = Nothing
            Else

                Try
                    TmpBmp = IELoadImageToBitmap(l_ImagePath)

                Catch ex As Exception
                    TmpBmp = New Bitmap(1, 1, PixelFormat.Format24bppRgb)
                    Exit Function

                End Try

            End If

            LoadImageFromFileToBimap = TmpBmp
        End If

    End Function


    ''' <summary>
    ''' BitConverter gives the Long's eight bytes in the machine's byte order. A smaller OutLen does
    ''' not trim them. A larger one grows the array to OutLen + 1 entries and zeroes from the old
    ''' last index upward.
    ''' </summary>
    Public Function NumericToBytesArray(l_Value As Long, OutLen As Integer) As Byte()
        NumericToBytesArray = BitConverter.GetBytes(l_Value)
        If UBound(NumericToBytesArray) < OutLen - 1 Then
            Dim tTlN As Integer = UBound(NumericToBytesArray)
            ReDim Preserve NumericToBytesArray(OutLen)
            Dim tTriC As Integer
            For tTriC = tTlN To UBound(NumericToBytesArray)
                NumericToBytesArray.SetValue(CByte(0), tTriC)
            Next

        End If

    End Function

    ''' <summary>
    ''' Euclid's algorithm on absolute values. GCF(12, 18): 12 Mod 18 = 12, then 18 Mod 12 = 6, then
    ''' 12 Mod 6 = 0, giving 6. A zero y raises a divide-by-zero exception.
    ''' </summary>
    Public Function GCF(ByVal x As Integer, ByVal y As Integer) As Integer

        Dim r As Integer

        x = Math.Abs(x)

        y = Math.Abs(y)

        While (True)

            r = x Mod y

            If (r = 0) Then Return y

            x = y

            y = r

        End While

    End Function

    ''' <summary>
    ''' Writes a decimal as a whole part and a reduced fraction. For 2.75: two decimal digits give
    ''' 75/100, the gcd is 25, and the result is "2 3/4". A number whose text has no "." raises an
    ''' index error at the split.
    ''' </summary>
    Function GetFraction(ByVal d As Double) As String
        Dim w As Integer = 1
        Dim b As Integer = (d.ToString.Split(New Char() {"."}))(1).Length
        Dim denom As Integer = w * Math.Pow(10, b)
        Dim num As Integer = (d.ToString.Split(New Char() {"."}))(1)
        Dim gcd As Integer = num
        Dim r As Integer = denom

        While (r <> 0)
            Dim temp As Integer = r
            r = gcd Mod r
            gcd = temp
        End While

        Dim pf As String = (d.ToString.Split(New Char() {"."}))(0)

        Return pf & " " & num / gcd & "/" & denom / gcd
    End Function

    ''' <summary>
    ''' Point version of the wrapped smoothing. The same window as the PointF overload, with
    ''' averages rounded into Integer coordinates. Private, so only this module can call it.
    ''' </summary>
    Private Sub Smooth2DVectorArray(ByRef VectorArray() As Point, NumOfActivePoints As Long, Optional FilterSize As Long = 3)

        Dim l1 As Long
        Dim l2 As Long

        Dim l4 As Double

        Dim SrcArray() As Point
        ReDim SrcArray(2 * FilterSize + NumOfActivePoints)

        For l1 = 0 To (FilterSize - 1)
            SrcArray(l1) = VectorArray((NumOfActivePoints) - ((FilterSize)) + (l1))
        Next

        For l1 = (FilterSize) To (FilterSize + NumOfActivePoints - 1)
            SrcArray(l1) = VectorArray((l1) - FilterSize)
        Next

        For l1 = (FilterSize + NumOfActivePoints) To (2 * FilterSize + NumOfActivePoints - 1)
            SrcArray(l1) = VectorArray((l1) - (FilterSize + NumOfActivePoints))
        Next

        For l1 = 0 To (NumOfActivePoints - 1)

            l4 = 0
            For l2 = (l1 + Int(FilterSize / 2) + 1) To (l1 + Int(FilterSize / 2) + FilterSize)
                l4 = l4 + SrcArray(l2).X
            Next

            l4 = l4 / (FilterSize)
            VectorArray(l1).X = l4

            l4 = 0
            For l2 = (l1 + Int(FilterSize / 2) + 1) To (l1 + Int(FilterSize / 2) + FilterSize)
                l4 = l4 + SrcArray(l2).Y
            Next

            l4 = l4 / (FilterSize)
            VectorArray(l1).Y = l4

        Next

    End Sub

    Public Function PasswordInputBox(Optional PromptText As String = "", Optional TitleText As String = "") As String
        Dim l_FrmPasswordInput As FrmPasswordInput
        l_FrmPasswordInput = New FrmPasswordInput
        PasswordInputBox = l_FrmPasswordInput.PasswordInput(PromptText, TitleText)
        l_FrmPasswordInput = Nothing
    End Function

    ''' <summary>
    ''' Shortens names longer than 20 characters. With a backslash past the third character, it
    ''' keeps the first 15 characters, then "...", then the part from the last backslash:
    ''' "C:\Data\Holiday Pictures\a.png" gives "C:\Data\Holiday...\a.png". Otherwise it keeps 25
    ''' characters and adds "...", so a 22-character name gains dots without losing anything.
    ''' </summary>
    Public Function AutoEllipsis(filename) As String
        If Len(filename) > 20 Then

            Dim lPos As Integer
            lPos = InStrRev(filename, "\")
            If lPos > 3 Then
                AutoEllipsis = Mid(filename, 1, 15) & "..." & Mid(filename, lPos)
            Else
                AutoEllipsis = Mid(filename, 1, 25) & "..."
            End If
        Else
            AutoEllipsis = filename
        End If
    End Function

    Public Function IsValidFileNameOrPath(ByVal name As String) As Boolean
        ' Determines if the name is valid as a file or path name.

        If name Is Nothing Then
            ' Bad file name.
            Return False
        End If

        ' Make sure the name does not contain any illegal characters.
        For Each BadChar As Char In IO.Path.GetInvalidPathChars()
            ' A path separator or drive colon rejects the name, so only a bare file name passes.
            ' An empty string returns True.
            If InStr(name, BadChar) > 0 Then Return False
        Next

        ' These characters are possible directory separators.
        If InStr(name, "/") > 0 Then Return False
        If InStr(name, "\") > 0 Then Return False
        If InStr(name, ":") > 0 Then Return False
        If InStr(name, "*") > 0 Then Return False
        If InStr(name, "?") > 0 Then Return False
        If InStr(name, """") > 0 Then Return False
        If InStr(name, "<") > 0 Then Return False
        If InStr(name, ">") > 0 Then Return False
        If InStr(name, "|") > 0 Then Return False

        ' If we made it this far, the name appears
        ' to be valid.
        Return True
    End Function

    ''' <summary>
    ''' Puts each character on its own line. Text shorter than two characters returns Nothing.
    ''' </summary>
    Private Function GetVertcalText(l_Text As String) As String
        If Len(l_Text) < 2 Then Exit Function
        GetVertcalText = ""
        For t1 As Integer = 1 To Len(l_Text)
            GetVertcalText = GetVertcalText & Mid(l_Text, t1, 1) & vbNewLine
        Next
    End Function

    ''' <summary>
    ''' Works together with HideAllCollectionControls to set Visible on every descendant of the
    ''' container, but not on the container itself. The Panel test also covers a SplitContainer's
    ''' panels, because SplitterPanel derives from Panel.
    ''' </summary>
    Public Sub HideAllObjectControls(ByRef l_Obj As Object, HideCtl As Boolean)
        If TypeOf l_Obj Is Form Then
            HideAllCollectionControls(CType(l_Obj, Form).Controls, HideCtl)
        End If

        If TypeOf l_Obj Is SplitContainer Then
            Dim mySplitContainer As SplitContainer
            mySplitContainer = CType(l_Obj, SplitContainer)
            HideAllCollectionControls(mySplitContainer.Panel1.Controls, HideCtl)
            HideAllCollectionControls(mySplitContainer.Panel2.Controls, HideCtl)
        End If

        If TypeOf l_Obj Is Panel Then
            HideAllCollectionControls(CType(l_Obj, Panel).Controls, HideCtl)
        End If

        If TypeOf l_Obj Is GroupBox Then
            HideAllCollectionControls(CType(l_Obj, GroupBox).Controls, HideCtl)
        End If

        If TypeOf l_Obj Is TabControl Then
            HideAllCollectionControls(CType(l_Obj, TabControl).Controls, HideCtl)
        End If

        If TypeOf l_Obj Is TabPage Then
            HideAllCollectionControls(CType(l_Obj, TabPage).Controls, HideCtl)
        End If
    End Sub

    Private Sub HideAllCollectionControls(ByRef l_Clc As Control.ControlCollection, HideCtl As Boolean)
        Dim tTri As Integer

        For tTri = 0 To l_Clc.Count - 1

            l_Clc(tTri).Visible = Not HideCtl

            HideAllObjectControls(l_Clc(tTri), HideCtl)

        Next
    End Sub

    ''' <summary>
    ''' Builds description and pattern pairs joined by '|' for the dialog type. The combined
    ''' project-and-graphics list puts .fpos in its first entry and also adds a separate project
    ''' entry after "All Files". A type matched by none of the branches returns Nothing.
    ''' </summary>
    Public Function GraphicFileFormatsFilterString(CurDialogFilterType As FileOpenDialogWP_GraphicFilterType) As String

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.ProjectFilesOnle Then
            GraphicFileFormatsFilterString = ReBrandName & " Image"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.fpos"
        End If

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects Or CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles Then
            If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles Then
                GraphicFileFormatsFilterString = "All Common Graphics formats"
                GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.jpg,*.jpeg,*.jpe,*.jif,*.gif,*.png,*.bmp,*.dib,*.rle,*.pcx,*.tif,*.tiff,*.fax,*.g3n,*.g3f," & "*.xif,*.ico,*.cur,*.dcm,*.dic,*.dicom,*.v2,*.wmf,*.emf,*.tga,*.targa,*.vda,*.icb,*.vst," & "*.pix,*.pxm,*.ppm,*.pgm,*.pbm,*.wbmp,*.jp2,*.j2k,*.jpc,*.j2c,*.dcx,*.cr2,*.crw,*.dng,*.nef," & "*.raw,*.orf,*.nrw,*.dcr,*.mrw,*.pef,*.raf,*.srf,*.x3f,*.psd,*.psb,*.wdp,*.hdp,*.jxr"

                GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|All Files (*.*)"
                GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.*"


            Else
                GraphicFileFormatsFilterString = "All Common Graphics formats"
                GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.fpos,*.jpg,*.jpeg,*.jpe,*.jif,*.gif,*.png,*.bmp,*.dib,*.rle,*.pcx,*.tif,*.tiff,*.fax,*.g3n,*.g3f," & "*.xif,*.ico,*.cur,*.dcm,*.dic,*.dicom,*.v2,*.wmf,*.emf,*.tga,*.targa,*.vda,*.icb,*.vst," & "*.pix,*.pxm,*.ppm,*.pgm,*.pbm,*.wbmp,*.jp2,*.j2k,*.jpc,*.j2c,*.dcx,*.cr2,*.crw,*.dng,*.nef," & "*.raw,*.orf,*.nrw,*.dcr,*.mrw,*.pef,*.raf,*.srf,*.x3f,*.psd,*.psb,*.wdp,*.hdp,*.jxr"

                GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|All Files (*.*)"
                GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.*"

                GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|" & ReBrandName & " Image"
                GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.fpos"

            End If

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|JPEG Image"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.jpg,*.jpeg,*.jpe,*.jif"


            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|GIF Image"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.gif"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|Portable Network Graphics (PNG)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.png"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|TIFF Image"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.tif,*.tiff,*.fax,*.g3n,*.g3f,*.xif"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|Windows Bitmap (BMP/DIB/RLE)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.bmp,*.dib,*.rle"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|Windows Icon (ICO)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.ico"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|Windows Cursor (CUR)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.cur"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|PaintBrush (PCX)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.pcx"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|Windows Metafile(WMF)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.wmf"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|Enhanced Windows Metafile (EMF)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.emf"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|DICOM Medical Image (*.dcm,*.dic,*.dicom,*.v2)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.dcm,*.dic,*.dicom,*.v2"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|Targa Image (*.tga,*.targa,*.vda,*.icb,*.vst,*.pix)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.tga,*.targa,*.vda,*.icb,*.vst,*.pix"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|Portable Pixmap, Graymap, Bitmap (*.pxm,*.ppm,*.pgm,*.pbm)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.pxm,*.ppm,*.pgm,*.pbm"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|Wireless Bitmap (*.wbmp)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.wbmp"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|Jpeg 20000 (*.jp2)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.jp2"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|Jpeg 20000 Code Stream (*.j2k,*.jpc,*.j2c)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.j2k,*.jpc,*.j2c"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|Mutipage PCX (*.dcx)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.dcx"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|Camera Raw Image (*.cr2,*.crw,*.dng,*.nef,*.raw,*.orf,*.nrw,*.dcr,*.mrw,*.pef,*.raf,*.srf,*.x3f)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.cr2,*.crw,*.dng,*.nef,*.raw,*.orf,*.nrw,*.dcr,*.mrw,*.pef,*.raf,*.srf,*.x3f"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|Photoshop PSD (*.psd,*.psb)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.psd,*.psb"

            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|Microsoft HD Photo (*.wdp,*.hdp,*.jxr)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.wdp,*.hdp,*.jxr"

        End If

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.GradientsColorSetFilesOnly Then
            GraphicFileFormatsFilterString = ReBrandName & " Gradients Color Sets (*.grd)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.grd"
        End If

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.StylesFilesOnly Then
            GraphicFileFormatsFilterString = ReBrandName & " Styles (*.pstl)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.pstl"
        End If

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PPP2ObjectsOnly Then
            GraphicFileFormatsFilterString = ReBrandName & " Vectorial Objects (*.POjs)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.POjs"
        End If

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PPP2ScriptsOnly Then
            GraphicFileFormatsFilterString = ReBrandName & "  PPP Scripts (*.Pscr)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.Pscr"
        End If

        If CurDialogFilterType = FileOpenDialogWP_GraphicFilterType.PPP2BrushesOnly Then
            GraphicFileFormatsFilterString = ReBrandName & "  Paint Brush (*.Pbrs)"
            GraphicFileFormatsFilterString = GraphicFileFormatsFilterString & "|*.Pbrs"
        End If
    End Function

    Public Function ImageOrientation(ByVal img As Image) As ExifOrientations
        ' GetPropertyItem raises an exception for a tag the image lacks, so presence is checked
        ' first. Then the first byte of the tag's value is returned.
        If Array.IndexOf(img.PropertyIdList, OrientationId) < 0 Then Return ExifOrientations.Unknown
        Return CType(img.GetPropertyItem(OrientationId).Value(0), ExifOrientations)

    End Function

    Public Function CallerAppVersion() As Double
        CallerAppVersion = My.Application.Info.Version.Major + My.Application.Info.Version.Minor * 0.1 + My.Application.Info.Version.Build * (Const_Flatness) + My.Application.Info.Version.MinorRevision * 0.001
    End Function

    Public Function CallerAppPremiumType(ByVal SoftwareVersionType As GeneralAppsVersionTypes) As Long
        ' Compares the numeric value against the free type's 0. Every other value, including the
        ' premium 10, is reported as 1.
        If SoftwareVersionType = PhotoPosProVersionType.Free_Version Then
            CallerAppPremiumType = PhotoPosProVersionType.Free_Version
        Else
            CallerAppPremiumType = 1
        End If

    End Function

    Public Function getMacAddress() As Object

        If relatedEXE_MacAdrr = "" Then
            ' Takes the first interface in the order the system lists them. The address text is
            ' hex digits with no separators. With no interfaces present, the index raises an
            ' exception.
            Return System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()(0).GetPhysicalAddress().ToString()
        Else
            Return relatedEXE_MacAdrr
        End If

    End Function

    Public Function RUN_URL_GET(ByVal l_URLinfo As String) As String
        On Error GoTo L0
        ' ServicePointManager settings apply to the whole process, so these values also govern
        ' every later web request.
        System.Net.ServicePointManager.Expect100Continue = True
        System.Net.ServicePointManager.SecurityProtocol = 15600

        Dim TmpWebClient As New TimedWebClient
        TmpWebClient.Timeout = 20000

        ' On any error, control jumps to L0 and the result stays Nothing.
        RUN_URL_GET = TmpWebClient.DownloadString(l_URLinfo)

L0:
    End Function

    Public Function FixUrl(l_URLtofix) As String
        If LCase(l_URLtofix).StartsWith("http") Then
            l_URLtofix = Replace(l_URLtofix, "\", "/")

            l_URLtofix = Mid(l_URLtofix, 1, 10) & Replace(Mid(l_URLtofix, 11), "//", "/")
        End If

        FixUrl = l_URLtofix
    End Function

    Public Function BitmapFromURL(DownloadURL As String) As Object
        If DownloadURL <> "" Then
            Dim TmpHourGlass As New ClsHourGlass

            Try
                Dim TmpWebClient As New System.Net.WebClient
                System.Net.ServicePointManager.Expect100Continue = True
                System.Net.ServicePointManager.SecurityProtocol = 15600
                ' The first attempt downloads into memory. Clone copies the decoded bitmap so the
                ' result does not depend on the memory stream.
                BitmapFromURL = CType(Image.FromStream(New MemoryStream(TmpWebClient.DownloadData(DownloadURL))), Bitmap).Clone()
                Exit Function
            Catch ex As Exception

            End Try

            ' On failure, it falls back to a helper program beside the executable, passing
            ' "filedownload", the address and a target file under AppDataRoot. Double quotes in
            ' the address become %22 so they cannot end the quoted argument early.
            Dim TmpSafeURL As String = Replace(DownloadURL, """", "%22")
            Dim TmpFilePath As String = AppDataRoot & "\tDownloadedImg." & GetFileExt(TmpSafeURL)
            Dim TmpProcess As New Process
            TmpProcess.EnableRaisingEvents = False
            TmpProcess.StartInfo.FileName = Application.StartupPath & "\PPPNET471service.exe"
            TmpProcess.StartInfo.Arguments = """filedownload"" """ & TmpSafeURL & """ """ & TmpFilePath & """"
            TmpProcess.Start()
            ' WaitForExit has no time limit, so this call blocks until the helper ends.
            TmpProcess.WaitForExit()
            TmpProcess.Close()
            TmpProcess.Dispose()
            TmpProcess = Nothing

            Try
                ' Loads the downloaded file. A failure shows a message box, and the result stays
                ' Nothing.
                BitmapFromURL = SafeImageFromFile(TmpFilePath).Clone()
            Catch ex As Exception
                MsgBox("TimerLoadFromURL Error: " & ex.Message)
            End Try
        End If
    End Function

    ''' <summary>
    ''' Older path that always uses the helper program. Addresses not starting with "http" get a
    ''' message box instead.
    ''' </summary>
    Public Function BitmapFromURLOld25082021(DownloadURL As String) As Bitmap
        If LCase(DownloadURL).StartsWith("http") Then
            Dim TmpHourGlass As New ClsHourGlass

            Dim TmpSafeURL As String = Replace(DownloadURL, """", "%22")
            Dim TmpFilePath As String = AppDataRoot & "\tDownloadedImg." & GetFileExt(TmpSafeURL)
            Dim TmpProcess As New Process
            TmpProcess.EnableRaisingEvents = False
            TmpProcess.StartInfo.FileName = Application.StartupPath & "\PPPNET471service.exe"
            TmpProcess.StartInfo.Arguments = """filedownload"" """ & TmpSafeURL & """ """ & TmpFilePath & """"
            TmpProcess.Start()
            TmpProcess.WaitForExit()
            TmpProcess.Close()
            TmpProcess.Dispose()
            TmpProcess = Nothing

            Try
                Dim TmpBmp As Bitmap = SafeImageFromFile(TmpFilePath)
                BitmapFromURLOld25082021 = CType(TmpBmp.Clone(), Bitmap)
            Catch ex As Exception
                MsgBox("TimerLoadFromURL Error: " & ex.Message)
            End Try
        Else
            MsgBox("Please make sure to enter a valid image URL")
        End If
    End Function

    Public Function SafeImageFromFile(path As String) As Bitmap
        ' Reads through a read-only FileStream that the Using block closes on return, so the file
        ' is not held open afterwards as it would be with Image.FromFile. The callers in this
        ' module copy the result, by Clone or by drawing into a new bitmap.
        Using TmpStream As New FileStream(path, FileMode.Open, FileAccess.Read)
            SafeImageFromFile = CType(Image.FromStream(TmpStream), Bitmap)
        End Using
    End Function

    Public Function PPPCloudRootPath(Optional ProductRootURL As String = "") As String
        ' The suffix starts with "/", so a root passed in should not end with a slash.
        If ProductRootURL = "" Then ProductRootURL = Glbl_ProductRootURL
        Return ProductRootURL & "/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/PPP3WebRelateds/PPPWebTypes/PPPWebTypesData/"
    End Function

    ''' <summary>
    ''' Puts a copied bitmap on the clipboard. Mono's X11 clipboard gives no image back, not even to
    ''' the program that put it there, so it goes there under a format of the program's own too.
    ''' </summary>
    Public Sub SetClipboardImage(ByVal l_Bmp As Bitmap)
        Dim l_Data As New DataObject(DataFormats.Bitmap, l_Bmp)
        l_Data.SetData("PPPBitmap", l_Bmp)
        ' Passing True for copy asks the system to keep the data on the clipboard after the
        ' program exits.
        Clipboard.SetDataObject(l_Data, True)
    End Sub

    ''' <summary>The clipboard's content, with the bitmap SetClipboardImage put there.</summary>
    Public Function GetClipboardData() As IDataObject
        Dim l_Data As IDataObject = Clipboard.GetDataObject()
        ' When only the program's own format is present, it is also offered under the standard
        ' Bitmap format, so callers need to check only DataFormats.Bitmap.
        If Not l_Data.GetDataPresent(DataFormats.Bitmap) AndAlso l_Data.GetDataPresent("PPPBitmap") Then l_Data.SetData(DataFormats.Bitmap, l_Data.GetData("PPPBitmap"))
        Return l_Data
    End Function

End Module
