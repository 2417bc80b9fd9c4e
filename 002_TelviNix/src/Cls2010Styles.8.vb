Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports ShellBrowser
Imports TelviNix.MdlPosStyler

Partial Public Class Cls2010Styles
    Implements IDisposable

#Region "Class main data vars & Functions"

#Region "Save Style Methods"
    ''' <summary>
    ''' Writes the whole style as one string to a .pstl file and returns True when the write
    ''' finishes. CompressForTemplate only switches the first and last flags passed to
    ''' GetClassDataToString. RenderStyleEffectsToPreviewImage is passed through to it unchanged.
    ''' </summary>
    Public Function SaveStyleToFile(StyleFileName As String, Optional AutoSaveStylePrevImage As Boolean = True, Optional RenderStyleEffectsToPreviewImage As Boolean = False, Optional CompressForTemplate As Boolean = False) As Boolean
        SaveStyleToFile = False
        Dim StrData As String

        ' The extension check ignores case, so "A.PSTL" is kept as it is, while "a.txt" becomes
        ' "a.txt.pstl".
        If LCase(GetFileExt(StyleFileName)) <> LCase(StyleFileExt) Then StyleFileName = StyleFileName & ".pstl"

        ' Binary-mode FileOpen does not truncate an existing file, so the old file is deleted
        ' first. Otherwise a shorter new string would leave stale bytes from the previous save at
        ' the end.
        If FileIO.FileSystem.FileExists(StyleFileName) Then FileIO.FileSystem.DeleteFile(StyleFileName)

        If CompressForTemplate = True Then
            StrData = GetClassDataToString(True, True, False, RenderStyleEffectsToPreviewImage, True)
        Else
            StrData = GetClassDataToString(False, True, False, RenderStyleEffectsToPreviewImage, False)
        End If
        ' File number 1 is fixed here and in the loaders, so it must be closed before any other
        ' routine opens number 1.
        FileOpen(1, StyleFileName, OpenMode.Binary)

        FilePut(1, StrData)

        FileClose(1)

        ' The saved name is recorded only after the write completes, so a failed FileOpen or
        ' FilePut leaves the previous name in place.
        l_CurrentStyleFileName = StyleFileName
        SaveStyleToFile = True

    End Function

    ''' <summary>
    ''' Saves the style the same way without deleting an existing file first. When
    ''' AutoSaveStylePrevImage is True, it then calls SaveStylePrevImage with the file name plus the
    ''' preview suffix.
    ''' </summary>
    Public Function SaveStyleToFile_OLDVB6(StyleFileName As String, Optional AutoSaveStylePrevImage As Boolean = True) As Boolean
        SaveStyleToFile_OLDVB6 = False
        Dim StyleImageFileName As String

        If LCase(GetFileExt(StyleFileName)) <> LCase(StyleFileExt) Then StyleFileName = StyleFileName & ".pstl"
        Dim StrData As String
        StrData = GetClassDataToString(False, True, False, False, False)
        FileOpen(1, StyleFileName, OpenMode.Binary)
        FilePut(1, StrData)
        FileClose(1)
        l_CurrentStyleFileName = StyleFileName
        SaveStyleToFile_OLDVB6 = True
        If AutoSaveStylePrevImage = True Then
            StyleImageFileName = GetStylePrevImageFileName(StyleFileName)
            SaveStylePrevImage(StyleImageFileName)
        End If

    End Function

    ''' <summary>
    ''' Loads a style from a URL, a .pstl file or a .grd gradient file and returns the loader's
    ''' result. The result is False when the extension is neither of those or the file does not
    ''' exist.
    ''' </summary>
    Public Function LoadStyleFromFile(StyleFileName As String, Optional LoadSetStyleEffectsIfPossible As Boolean = True) As Boolean
        ' The current file name is cleared first and is set again only in the .pstl branch, so it
        ' stays empty after a web or .grd load.
        l_CurrentStyleFileName = ""
        Dim StrData As String

        ' Any name that begins with "http", in any case, is read as a web resource and parsed
        ' directly, with no extension or existence check.
        If LCase(StyleFileName).StartsWith("http") Then
            StrData = PPPWebTypesMisc.GetPPPWebItemResorceInfoString(StyleFileName, Glbl_ProductRootURL)
            LoadStyleFromFile = SetClassDataFromString(StrData, LoadSetStyleEffectsIfPossible)
        Else


            LoadStyleFromFile = False
            If (LCase(GetFileExt(StyleFileName)) = LCase(StyleFileExt) Or LCase(GetFileExt(StyleFileName)) = LCase("grd")) AndAlso IsFileExist(StyleFileName) = True Then

                FileOpen(1, StyleFileName, OpenMode.Binary)
                ' The buffer is pre-filled with as many spaces as the file has bytes, so FileGet
                ' reads the whole file into it.
                StrData = Space(CInt(LOF(1)))
                FileGet(1, StrData)
                FileClose(1)

                ' For .grd files the string just read is not parsed; the gradient loader gets the
                ' path and reads the file itself.
                If LCase(GetFileExt(StyleFileName)) = "grd" Then
                    LoadStyleFromFile = SetClassDataFromBasicGradientFile(StyleFileName, "")
                Else
                    LoadStyleFromFile = SetClassDataFromString(StrData, LoadSetStyleEffectsIfPossible)
                    ' This is set after parsing whatever the parse returned, so a file that fails
                    ' to parse still becomes the current file name.
                    l_CurrentStyleFileName = StyleFileName
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Loads a style through the old parser when AutoSaveStylePrevImage is True, the file is not
    ''' .grd and no preview file exists yet. In every other case it jumps to LoadNoPrev and uses the
    ''' same loaders as LoadStyleFromFile.
    ''' </summary>
    Public Function LoadStyleFromFile_OLDVB6(StyleFileName As String, Optional AutoSaveStylePrevImage As Boolean = True) As Boolean
        l_CurrentStyleFileName = ""
        Dim StrData As String
        Dim StyleImageFileName As String
        LoadStyleFromFile_OLDVB6 = False
        If (LCase(GetFileExt(StyleFileName)) = LCase(StyleFileExt) Or LCase(GetFileExt(StyleFileName)) = LCase("grd")) AndAlso IsFileExist(StyleFileName) = True Then

            FileOpen(1, StyleFileName, OpenMode.Binary)
            StrData = Space(CInt(LOF(1)))
            FileGet(1, StrData)
            FileClose(1)
            If AutoSaveStylePrevImage = True AndAlso LCase(GetFileExt(StyleFileName)) <> "grd" Then
                StyleImageFileName = GetStylePrevImageFileName(StyleFileName)
                If IsFileExist(StyleImageFileName) = False Then
                    ' The preview file name is handed to the old parser only in this branch, where
                    ' that file is absent.
                    LoadStyleFromFile_OLDVB6 = SetClassDataFromString_OLDVB6(StrData, StyleImageFileName)
                    l_CurrentStyleFileName = StyleFileName

                Else
                    ' If the preview file already exists, control jumps into the Else block below,
                    ' so the current parser is used with effects loading on.
                    GoTo LoadNoPrev
                End If
            Else
LoadNoPrev:
                If LCase(GetFileExt(StyleFileName)) = "grd" Then
                    LoadStyleFromFile_OLDVB6 = SetClassDataFromBasicGradientFile(StyleFileName, "")
                Else

                    LoadStyleFromFile_OLDVB6 = SetClassDataFromString(StrData, True)
                    l_CurrentStyleFileName = StyleFileName
                End If
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns the extension without a dot; callers compare it with LCase, so case does not matter.
    ''' </summary>
    Public ReadOnly Property StyleFileExt As String
        Get
            StyleFileExt = "pstl"
        End Get
    End Property
#End Region


    ''' <summary>
    ''' Returns the style to its defaults, then refreshes the gradient and raises NewStyleLoaded.
    ''' Passing True skips the block that rebuilds the texture, pattern and gradient objects and
    ''' resets the colours and custom image. Only the gradient, path and scale fields below are
    ''' reset in that case.
    ''' </summary>
    Public Sub ResetClass(Optional ResetOnlyGrad As Boolean = False)

        ' The end-of-data marker is reassigned on every reset, whether or not ResetOnlyGrad is
        ' True.
        EndOfDataTag = "<ClsStyles_EndOfData>"
        If ResetOnlyGrad = False Then

            SaveAllBitmapsToFile = True

            PosStyle_Texture = Nothing
            PosStyle_Pattern = Nothing
            PosStyle_Gradient = Nothing
            ' Fresh objects replace the old ones, so settings held in the previous texture,
            ' pattern and gradient do not survive a full reset.
            PosStyle_Texture = New Cls2010PatternTexture
            PosStyle_Pattern = New Cls2010PatternTexture
            PosStyle_Gradient = New Cls2010Gradient

            PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
            PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_NoTexture
            StyleCustomImage_OffsetX_Prec = 0
            StyleCustomImage_OffsetY_Prec = 0


            PosStyleType_m_ForeColor = Color.FromArgb(255, 255, 255, 255)
            PosStyleType_m_BGColor = Color.FromArgb(255, 0, 0, 0)
            PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
            PosStyleType_m_Alpha = 255

            UseGridHatch = False
            GridHatchStyle = Drawing2D.HatchStyle.DiagonalCross
            GridHatchInvert = 0
            GridHatchAngle = 0


            ' The custom image bitmaps are dropped without being disposed here.
            StyleCustomImage = Nothing
            StyleCustomImageScaled = Nothing
            StyleCustomImageMask = Nothing
            StyleCustomImageMaskScaled = Nothing
            StyleCustomImagePath = ""
            StyleCustomImageAngle = 0
            l_StyleCustomImageScale = 100
            l_StyleCustomImageScaleRatioX = 100
            l_StyleCustomImageScaleRatioY = 100
            StyleCustomImageWrapMode = Drawing2D.WrapMode.Tile
            StyleCustomImageBackColor = Color.FromArgb(255, 255, 255, 255)

        End If
        ' The cached path strings are cleared before the Lib and Type setters below call
        ' CreatePath with them.
        HQGdiP_ShapePath_Str = ""
        HQGdiP_GradShapePath_Str = ""
        HQGdiP_GradRadialPath_Str = ""

        PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
        PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear

        ' Each Lib setter calls CreatePath with the Type still held from before, and the following
        ' Type setter calls it again. The final path therefore reflects both new values.
        PosStyleType_ShapePath_Lib = MdlPaths.pathType.Geometric
        PosStyleType_ShapePath_Type = 0

        PosStyleType_GradShapePath_Lib = MdlPaths.pathType.Stars
        PosStyleType_GradShapePath_Type = 15


        PosStyleType_GradRadialPath_Lib = MdlPaths.pathType.Geometric
        PosStyleType_GradRadialPath_Type = 4

        PosStyleType_GradXCenterPre = 0
        PosStyleType_GradYCenterPre = 0


        PosStyleType_TotalGradX_Offset_Prec = 0
        PosStyleType_TotalGradY_Offset_Prec = 0

        PosStyleType_GradRotateAngle = 0
        PosStyleType_GradWrapMode = Drawing2D.WrapMode.Tile


        StyleContentModes = ContentModes.ModeNormal

        ' The default two-colour gradient runs from opaque red to opaque blue, and RefreshGrads
        ' applies it at the end of the reset.
        c2ColorsGrad_Clr1 = Color.FromArgb(255, 255, 0, 0)
        c2ColorsGrad_Clr2 = Color.FromArgb(255, 0, 0, 255)

        c3ColorsGrad_Clr1 = Color.FromArgb(255, 255, 0, 0)
        c3ColorsGrad_Clr2 = Color.FromArgb(255, 0, 255, 0)
        c3ColorsGrad_Clr3 = Color.FromArgb(255, 0, 0, 255)

        cTransFadeGrad_Clr1 = Color.FromArgb(255, 255, 0, 255)

        PosStyleType_GradCenterColor = Color.FromArgb(255, 255, 255, 255)
        PosStyleType_GradCenterColor_Opacity = 255
        PosStyleType_GradCenterColor_Extent = 0


        PosStyleType_GradBackColor = Color.FromArgb(255, 255, 255, 255)
        PosStyleType_GradBackColor_Opacity = 255
        PosStyleType_GradBackColor_Mode = MdlPosStyler.PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto


        PosStyleType_CustomGradFilePath = ""

        PosStyle_RelatedEffectsBuffer = Nothing


        Grad_Cycles = 1
        Grad_ColorsStartPoint = 0
        Grad_StretchValue = 100
        Grad_XY_Prop = 0
        Grad_InvertColorOrder = 0

        l_GradScaleRatioX = 100
        l_GradScaleRatioY = 100

        AutoContentScale = 100
        AutoContentScaleX = 100
        AutoContentScaleY = 100


        ' With ResetOnlyGrad True these lines still use PosStyle_Pattern. That object must
        ' therefore already exist from an earlier full reset.
        PosStyleType_GradRotateAngle = 0
        StyleCustomImageAngle = 0
        PosStyle_Pattern.lRotateAngle = 0


        ' Each overall scale is reset to 100 percent along with its X and Y parts, for the
        ' gradient, the custom image and the pattern.
        GradScale = 100
        StyleCustomImageScale = 100
        PosStyle_Pattern.Scale = 100
        GradScaleX = 100
        StyleCustomImageScaleX = 100
        PosStyle_Pattern.ScaleX = 100
        GradScaleY = 100
        StyleCustomImageScaleY = 100
        PosStyle_Pattern.ScaleY = 100


        PosStyleType_TotalGradX_Offset_Prec = 0
        StyleCustomImage_OffsetX_Prec = 0

        PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec = 0


        PosStyleType_TotalGradY_Offset_Prec = 0
        StyleCustomImage_OffsetY_Prec = 0
        PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec = 0

        RefreshGrads()
        ' Handlers run after every field and the gradient have their defaults, so they see the
        ' reset state.
        RaiseEvent NewStyleLoaded()

    End Sub

    ''' <summary>
    ''' Rebuilds the gradient's colours from the selected preset colour set. Any other value,
    ''' including custom colours, leaves the gradient as it is, so a gradient loaded from a file is
    ''' not overwritten.
    ''' </summary>
    Public Sub RefreshGrads()
        Select Case PosStyleType_m_GradColors
            Case PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
                PosStyle_Gradient.Set2ColorsLinearGradients(c2ColorsGrad_Clr1, c2ColorsGrad_Clr2)
            Case PosStyleGradColorsType.PosStyleGradColorsType_3ColorsGrad
                PosStyle_Gradient.Set3ColorsLinearGradients(c3ColorsGrad_Clr1, c3ColorsGrad_Clr2, c3ColorsGrad_Clr3)
            Case PosStyleGradColorsType.PosStyleGradColorsType_TransparentFade
                ' The fade runs from the chosen colour to the same colour with alpha 0. For
                ' example, opaque magenta fades to fully transparent magenta.
                PosStyle_Gradient.Set2ColorsLinearGradients(cTransFadeGrad_Clr1, Color.FromArgb(0, cTransFadeGrad_Clr1))
        End Select
    End Sub

#Region "Prev Image methods"
    Public Sub SaveStylePrevImage(PrevStyleImageFileName As String)
        Dim NeedToRefresh As Boolean
        NeedToRefresh = (PosStyleType_SelectedStyle = PosStyleType.PosStyleType_BackGroundColor) Or (PosStyleType_SelectedStyle = PosStyleType.PosStyleType_ForeGroundColor) Or (PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Defualt_Pattern) Or (PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_DefaultTexture)
    End Sub

    ''' <summary>
    ''' Appends a fixed suffix to the full style file name, for example "a.pstl" becomes
    ''' "a.pstl_PrevImage_.png".
    ''' </summary>
    Public Function GetStylePrevImageFileName(StyleFileName As String) As String
        GetStylePrevImageFileName = StyleFileName & "_PrevImage_.png"
    End Function

    ''' <summary>
    ''' Loads a basic gradient file into a freshly reset style and selects it as a linear custom
    ''' gradient. It returns False when the name is empty or the file is missing.
    ''' </summary>
    Public Function SetClassDataFromBasicGradientFile(GradientFile As String, Optional SaveStylePrevImageFileName As String = "") As Boolean
        ' With On Error Resume Next, a failing LoadGradient does not stop it, so Err is checked
        ' after it and the function then returns False.
        On Error Resume Next

        SetClassDataFromBasicGradientFile = False
        If (GradientFile = "") Or (IsFileExist(GradientFile) = False) Then Exit Function
        ' The reset runs before the load and raises NewStyleLoaded itself. On success the event is
        ' raised twice, and if LoadGradient fails the style is left at its defaults.
        ResetClass(False)
        Err.Clear()
        PosStyle_Gradient.LoadGradient(GradientFile)
        If Err.Number <> 0 Then Exit Function
        PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        ' Selecting custom colours makes RefreshGrads skip this gradient, so the loaded colours
        ' are kept.
        PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_CustomColors
        PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear

        SetClassDataFromBasicGradientFile = True

        If SaveStylePrevImageFileName <> "" Then SaveStylePrevImage(SaveStylePrevImageFileName)


        RaiseEvent NewStyleLoaded()

    End Function

    ''' <summary>
    ''' Parses a gradient from a string into a freshly reset style, in the same way as the file
    ''' loader. Err is not checked after parsing, so the result is True for any non-empty string.
    ''' </summary>
    Public Function SetClassDataFromBasicGradientString(GradientString As String) As Boolean
        On Error Resume Next

        SetClassDataFromBasicGradientString = False
        If (GradientString = "") Then Exit Function
        ResetClass(False)
        PosStyle_Gradient.SetClassDataFromString(GradientString)
        PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_CustomColors
        PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear

        SetClassDataFromBasicGradientString = True
        RaiseEvent NewStyleLoaded()

    End Function
#End Region


    ''' <summary>
    ''' Builds StyleCustomImageScaled from StyleCustomImage using the custom image's scale, wrap
    ''' mode, angle, offsets and back colour. DraftQuality chooses nearest-neighbour instead of
    ''' bilinear sampling.
    ''' </summary>
    Public Sub ScaleStyleCustomImage(Optional OutW As Integer = -1, Optional OutH As Integer = -1, Optional DraftQuality As Boolean = False)

        If StyleCustomImageScaled IsNot Nothing Then StyleCustomImageScaled.Dispose()
        StyleCustomImageScaled = Nothing
        ' No scaled copy is kept when both axis scales are 100 and the wrap mode is an ordinary
        ' one, or when the mode is Clamp. StyleCustomImageScaled stays Nothing in those cases.
        If (StyleCustomImageScaleX = 100 And StyleCustomImageScaleY = 100 And (Not StyleCustomImageWrapMode = 1000) And (Not StyleCustomImageWrapMode = 1001)) Or (StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp) Then
            StyleCustomImageScaled = Nothing
            Exit Sub
        End If

        ' Wrap modes 1000 and 1001 lie outside the GDI+ WrapMode values and are handled only here.
        ' They need a positive output size, so with OutW or OutH at zero or below they fall
        ' through to plain axis scaling.
        If (StyleCustomImageWrapMode = 1000 Or StyleCustomImageWrapMode = 1001) And (OutW > 0) And (OutH > 0) Then
            Dim ImgRatio As Double
            Dim OutputRatio As Double
            Dim Temp_MM2W As Double
            Dim Temp_MM2H As Double

            ' StyleCustomImage must not be Nothing here because its size is read directly.
            ImgRatio = StyleCustomImage.Width / StyleCustomImage.Height
            OutputRatio = OutW / OutH
            Temp_MM2W = OutW
            Temp_MM2H = OutH
            ' Mode 1000 matches the side that keeps the whole image inside the output, and mode
            ' 1001 matches the other side so the image covers the output. For a 400x200 image
            ' (ratio 2) in a 100x100 output (ratio 1), mode 1000 gives 100x50 and mode 1001 gives
            ' 200x100.
            If StyleCustomImageWrapMode = 1000 Then
                If OutputRatio < ImgRatio Then
                    Temp_MM2W = OutW
                    Temp_MM2H = Temp_MM2W / ImgRatio
                Else
                    Temp_MM2H = OutH
                    Temp_MM2W = Temp_MM2H * ImgRatio
                End If
            Else
                If OutputRatio > ImgRatio Then
                    Temp_MM2W = OutW
                    Temp_MM2H = Temp_MM2W / ImgRatio
                Else
                    Temp_MM2H = OutH
                    Temp_MM2W = Temp_MM2H * ImgRatio
                End If
            End If
            ' The fitted size is multiplied by the axis scale and by the overall scale, both as
            ' percentages. With ScaleX 100 and Scale 50, the 100x50 fit becomes 50 wide.
            Temp_MM2W = CLng(FindMax(Temp_MM2W * (StyleCustomImageScaleX / 100 * (StyleCustomImageScale / 100)), 2))
            Temp_MM2H = CLng(FindMax(Temp_MM2H * (StyleCustomImageScaleY / 100 * (StyleCustomImageScale / 100)), 2))

            Dim ImgBackBmp As Drawing.Bitmap

            ImgBackBmp = New Bitmap(CInt(Temp_MM2W), CInt(Temp_MM2H), PixelFormat.Format24bppRgb)
            Dim igf As Graphics = Graphics.FromImage(ImgBackBmp)
            Dim rsrc As Rectangle = New Rectangle(0, 0, StyleCustomImage.Width, StyleCustomImage.Height)
            Dim rdest As Rectangle = New Rectangle(0, 0, ImgBackBmp.Width, ImgBackBmp.Height)
            If DraftQuality Then
                igf.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            Else
                igf.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
            End If

            igf.DrawImage(StyleCustomImage, rdest, rsrc, GraphicsUnit.Pixel)
            igf.Dispose()

            If StyleCustomImageScaled IsNot Nothing Then StyleCustomImageScaled.Dispose()
            StyleCustomImageScaled = Nothing

            ' The result always has the requested output size. It is filled with the back colour,
            ' so areas the image does not cover show that colour.
            StyleCustomImageScaled = New Bitmap(OutW, OutH, PixelFormat.Format24bppRgb)
            Dim g2 As Graphics = Graphics.FromImage(StyleCustomImageScaled)

            Using bgBrush As New SolidBrush(StyleCustomImageBackColor)
                g2.FillRectangle(bgBrush, 0, 0, OutW, OutH)
            End Using
            ' Option Strict Off lets the remainder act as a Boolean, so rotation happens only when
            ' the angle is not a whole multiple of 360. It turns about the output centre by the
            ' negated angle.
            If StyleCustomImageAngle Mod 360 Then
                g2.TranslateTransform(OutW / 2, (OutH / 2))
                g2.RotateTransform(-StyleCustomImageAngle)
                g2.TranslateTransform(-OutW / 2, -OutH / 2)
            End If
            ' The image is centred, then shifted by the offsets as percentages of the output size.
            ' A 50x25 image in a 100x100 output starts at (25, 37); an X offset of 10 adds 10
            ' pixels.
            g2.DrawImage(ImgBackBmp, CInt((OutW - Temp_MM2W) / 2) + (StyleCustomImage_OffsetX_Prec * OutW / 100), CInt((OutH - Temp_MM2H) / 2) + (StyleCustomImage_OffsetY_Prec * OutH / 100), CSng(CInt(Temp_MM2W)), CSng(CInt(Temp_MM2H)))
            g2.Dispose()
            ImgBackBmp.Dispose()
            ImgBackBmp = Nothing
            ' In this branch the mask is not rescaled.
            Exit Sub

        End If

        If Not StyleCustomImage Is Nothing Then
            If StyleCustomImageScaled IsNot Nothing Then StyleCustomImageScaled.Dispose()
            StyleCustomImageScaled = Nothing

            ' Plain scaling resizes only by the per-axis percentages, keeps the source pixel
            ' format and ignores the overall StyleCustomImageScale. For example, 400x200 at ScaleX
            ' 50 and ScaleY 100 becomes 200x200.
            StyleCustomImageScaled = New Bitmap(CLng(FindMax(StyleCustomImage.Width * (StyleCustomImageScaleX / 100), 2)), CLng(FindMax(StyleCustomImage.Height * (StyleCustomImageScaleY / 100), 2)), StyleCustomImage.PixelFormat)
            Dim GImg2 As Graphics = Graphics.FromImage(StyleCustomImageScaled)
            Dim rdest2 As Rectangle
            rdest2.X = 0
            rdest2.Y = 0
            rdest2.Width = StyleCustomImageScaled.Width
            rdest2.Height = StyleCustomImageScaled.Height
            Dim rsrc2 As Rectangle
            rsrc2.X = 0
            rsrc2.Y = 0
            rsrc2.Width = StyleCustomImage.Width
            rsrc2.Height = StyleCustomImage.Height
            If DraftQuality Then
                GImg2.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            Else
                GImg2.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
            End If
            GImg2.DrawImage(StyleCustomImage, rdest2, rsrc2, GraphicsUnit.Pixel)
            GImg2.Dispose()

            If StyleCustomImageMaskScaled IsNot Nothing Then StyleCustomImageMaskScaled.Dispose()
            StyleCustomImageMaskScaled = Nothing

            ' The mask is scaled by the same axis percentages as the image, but from its own size.
            If Not StyleCustomImageMask Is Nothing Then
                If StyleCustomImageMaskScaled IsNot Nothing Then StyleCustomImageMaskScaled.Dispose()

                StyleCustomImageMaskScaled = New Bitmap(CLng(FindMax(StyleCustomImageMask.Width * (StyleCustomImageScaleX / 100), 2)), CLng(FindMax(StyleCustomImageMask.Height * (StyleCustomImageScaleY / 100), 2)), StyleCustomImageMask.PixelFormat)
                GImg2 = Graphics.FromImage(StyleCustomImageMaskScaled)
                rdest2.X = 0
                rdest2.Y = 0
                rdest2.Width = StyleCustomImageMaskScaled.Width
                rdest2.Height = StyleCustomImageMaskScaled.Height
                rsrc2.X = 0
                rsrc2.Y = 0
                rsrc2.Width = StyleCustomImageMask.Width
                rsrc2.Height = StyleCustomImageMask.Height
                If DraftQuality Then
                    GImg2.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
                Else
                    GImg2.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
                End If
                GImg2.DrawImage(StyleCustomImageMask, rdest2, rsrc2, GraphicsUnit.Pixel)
                GImg2.Dispose()
            End If

        End If
    End Sub

#End Region


#Region "Style Get/Set"
    ''' <summary>
    ''' True only when SaveAllBitmapsToFile is set and the style uses a custom image, a custom
    ''' pattern or a custom texture.
    ''' </summary>
    Public Function NeedSaveBitmaps() As Boolean
        If SaveAllBitmapsToFile = True And (PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image Or PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Pattern Or PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture) Then
            NeedSaveBitmaps = True
        Else
            NeedSaveBitmaps = False
        End If

    End Function

    ''' <summary>
    ''' Returns 51200 for style data versions below 1.06 and 15360 from 1.06 on; omitting the
    ''' version gives the older size.
    ''' </summary>
    Function ConstHeaderFileSize(Optional StyleDataVersion As Double = 1.0)

        ConstHeaderFileSize = 51200L
        If StyleDataVersion >= 1.06 Then ConstHeaderFileSize = 15360L
    End Function


#End Region


#Region "class Properties for convert old vars data"
    ''' <summary>
    ''' The getter turns the stored foreground and background choices into SolidColor and copies
    ''' that colour into PosStyleType_m_SolidColor. Reading it can therefore change the solid
    ''' colour, and it never returns those two values. The setter stores the value unchanged.
    ''' </summary>
    Public Property PosStyleType_SelectedStyle As MdlPosStyler.PosStyleType
        Get
            Select Case l_PosStyleType_SelectedStyle
                Case MdlPosStyler.PosStyleType.PosStyleType_ForeGroundColor
                    PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
                    PosStyleType_m_SolidColor = PosStyleType_m_ForeColor
                Case MdlPosStyler.PosStyleType.PosStyleType_BackGroundColor
                    PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
                    PosStyleType_m_SolidColor = PosStyleType_m_BGColor
                Case Else
                    PosStyleType_SelectedStyle = l_PosStyleType_SelectedStyle

            End Select
        End Get
        Set(value As MdlPosStyler.PosStyleType)

            l_PosStyleType_SelectedStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Derived from the custom image path, for example "img.png" gives "~Maskimg.png". An empty
    ''' path gives just "~Mask".
    ''' </summary>
    Public ReadOnly Property StyleCustomImageMaskPath As String
        Get

            StyleCustomImageMaskPath = "~Mask" & StyleCustomImagePath
        End Get
    End Property

    ''' <summary>
    ''' Each path setter stores its value, then calls CreatePath with the current Lib, the current
    ''' Type and the matching path string. Setting Lib or Type alone therefore rebuilds that path.
    ''' </summary>
    Public Property PosStyleType_ShapePath_Lib As MdlPaths.pathType
        Get
            PosStyleType_ShapePath_Lib = l_PosStyleType_ShapePath_Lib
        End Get
        Set(value As MdlPaths.pathType)
            l_PosStyleType_ShapePath_Lib = value
            CreatePath(Nothing, l_PosStyleType_ShapePath_Lib, l_PosStyleType_ShapePath_Type, HQGdiP_ShapePath_Str, True, 0, 0, True)
        End Set
    End Property

    Public Property PosStyleType_ShapePath_Type As Long
        Get
            PosStyleType_ShapePath_Type = l_PosStyleType_ShapePath_Type
        End Get
        Set(value As Long)
            l_PosStyleType_ShapePath_Type = value
            CreatePath(Nothing, l_PosStyleType_ShapePath_Lib, l_PosStyleType_ShapePath_Type, HQGdiP_ShapePath_Str, True, 0, 0, True)
        End Set
    End Property

    Public Property PosStyleType_GradShapePath_Lib As MdlPaths.pathType
        Get
            PosStyleType_GradShapePath_Lib = l_PosStyleType_GradShapePath_Lib
        End Get
        Set(value As MdlPaths.pathType)
            l_PosStyleType_GradShapePath_Lib = value
            CreatePath(Nothing, l_PosStyleType_GradShapePath_Lib, l_PosStyleType_GradShapePath_Type, HQGdiP_GradShapePath_Str, True, 0, 0, True)
        End Set
    End Property

    Public Property PosStyleType_GradShapePath_Type As Long
        Get
            PosStyleType_GradShapePath_Type = l_PosStyleType_GradShapePath_Type
        End Get
        Set(value As Long)
            l_PosStyleType_GradShapePath_Type = value
            CreatePath(Nothing, l_PosStyleType_GradShapePath_Lib, l_PosStyleType_GradShapePath_Type, HQGdiP_GradShapePath_Str, True, 0, 0, True)
        End Set
    End Property

    Public Property PosStyleType_GradRadialPath_Lib As MdlPaths.pathType
        Get
            PosStyleType_GradRadialPath_Lib = l_PosStyleType_GradRadialPath_Lib
        End Get
        Set(value As MdlPaths.pathType)
            l_PosStyleType_GradRadialPath_Lib = value
            CreatePath(Nothing, l_PosStyleType_GradRadialPath_Lib, l_PosStyleType_GradRadialPath_Type, HQGdiP_GradRadialPath_Str, True, 0, 0, True)
        End Set
    End Property

    Public Property PosStyleType_GradRadialPath_Type As Long
        Get
            PosStyleType_GradRadialPath_Type = l_PosStyleType_GradRadialPath_Type
        End Get
        Set(value As Long)
            l_PosStyleType_GradRadialPath_Type = value
            CreatePath(Nothing, l_PosStyleType_GradRadialPath_Lib, l_PosStyleType_GradRadialPath_Type, HQGdiP_GradRadialPath_Str, True, 0, 0, True)
        End Set
    End Property




    ''' <summary>
    ''' The image offsets are percentages of the output size, wrapped with Mod 200 and keeping their
    ''' sign. For example, 250 is stored as 50 and -250 as -50.
    ''' </summary>
    Public Property StyleCustomImage_OffsetX_Prec As Single
        Get
            StyleCustomImage_OffsetX_Prec = l_StyleCustomImage_OffsetX_Prec
        End Get
        Set(value As Single)
            l_StyleCustomImage_OffsetX_Prec = value Mod 200
        End Set
    End Property
    Public Property StyleCustomImage_OffsetY_Prec As Single
        Get
            StyleCustomImage_OffsetY_Prec = l_StyleCustomImage_OffsetY_Prec
        End Get
        Set(value As Single)
            l_StyleCustomImage_OffsetY_Prec = value Mod 200
        End Set
    End Property


    ''' <summary>
    ''' Gradient offsets wrap at 300 instead, so 450 is stored as 150 and -450 as -150.
    ''' </summary>
    Public Property PosStyleType_TotalGradX_Offset_Prec As Single
        Get
            PosStyleType_TotalGradX_Offset_Prec = l_PosStyleType_TotalGradX_Offset_Prec
        End Get
        Set(value As Single)
            l_PosStyleType_TotalGradX_Offset_Prec = value Mod 300
        End Set
    End Property
    Public Property PosStyleType_TotalGradY_Offset_Prec As Single
        Get
            PosStyleType_TotalGradY_Offset_Prec = l_PosStyleType_TotalGradY_Offset_Prec
        End Get
        Set(value As Single)
            l_PosStyleType_TotalGradY_Offset_Prec = value Mod 300
        End Set
    End Property

#End Region

End Class
