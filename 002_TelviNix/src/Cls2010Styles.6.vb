' Serializes the style's whole state into one text string. Fields are joined by
' InfoSplitterTag(-1) and sections by ClassInfoTagSplitter(-1), in a fixed order: a versioned
' header, the global style values, then the gradient, texture, pattern, grid hatch and custom
' image sections. When NeedSaveBitmaps() is true, the text is padded or cut to a fixed header
' length from ConstHeaderFileSize. A compression code and the encoded bitmaps follow it. The
' position of a field is its only identity, so any change in order shifts every field after it.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D

Partial Public Class Cls2010Styles
    Implements IDisposable

    ' ======================================
    ' GRADIENT SCALES
    ' ======================================

    '=======================================
    ' STYLE DISPLAY CUSTOM IMAGE INFORMATION
    '=======================================

    'OLD VB6 Save details

    Public Function GetClassDataToString_OLDVB6(Optional ByVal CompressStyleBitmaps_to_JPEG As Boolean = False, Optional ByVal IncludeStylePreviewImage As Boolean = True) As String
        ' Any error jumps straight to the return, so the caller gets whatever part of the string
        ' had been built up to that point.
        On Error GoTo L2
        Dim d As String
        ' The version number goes into the header as "V" & CStr(g) and also picks the fixed header
        ' length below, so both stay tied to this one value.
        Dim g As Double = 1.1
        d = ""
        d = "PPP_ClsStyles_Data" & InfoSplitterTag(-1) & "V" & CStr(g)
        ' A section splitter ends the header; the global style values start after it.
        d = d & ClassInfoTagSplitter(-1)
        d = d & CStr(PosStyleType_UseTexture) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_SelectedStyle) & InfoSplitterTag(-1)
        ' Colors are written with ToArgb as signed 32-bit integers, so an opaque white is stored
        ' as -1 rather than as a hex value.
        d = d & CStr(PosStyleType_m_BGColor.ToArgb()) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_m_ForeColor.ToArgb()) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_m_SolidColor.ToArgb()) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_m_Alpha) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_m_GradColors) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_m_GradShape) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_ShapePath_Lib) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_ShapePath_Type) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_GradShapePath_Lib) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_GradShapePath_Type) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_GradRadialPath_Lib) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_GradRadialPath_Type) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_GradXCenterPre) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_GradYCenterPre) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_TotalGradX_Offset_Prec) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_TotalGradY_Offset_Prec) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_GradRotateAngle) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_GradWrapMode) & InfoSplitterTag(-1)
        d = d & PosStyleType_CustomGradFilePath & InfoSplitterTag(-1)
        d = d & CStr(c2ColorsGrad_Clr1.ToArgb()) & InfoSplitterTag(-1)
        d = d & CStr(c2ColorsGrad_Clr2.ToArgb()) & InfoSplitterTag(-1)
        d = d & CStr(c3ColorsGrad_Clr1.ToArgb()) & InfoSplitterTag(-1)
        d = d & CStr(c3ColorsGrad_Clr2.ToArgb()) & InfoSplitterTag(-1)
        d = d & CStr(c3ColorsGrad_Clr3.ToArgb()) & InfoSplitterTag(-1)
        d = d & CStr(cTransFadeGrad_Clr1.ToArgb()) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_GradCenterColor.ToArgb()) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_GradCenterColor_Opacity) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_GradCenterColor_Extent) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_GradBackColor.ToArgb()) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_GradBackColor_Opacity) & InfoSplitterTag(-1)
        d = d & CStr(PosStyleType_GradBackColor_Mode) & InfoSplitterTag(-1)
        d = d & CStr(Grad_Cycles) & InfoSplitterTag(-1)
        d = d & CStr(Grad_ColorsStartPoint) & InfoSplitterTag(-1)
        d = d & CStr(Grad_StretchValue) & InfoSplitterTag(-1)
        d = d & CStr(Grad_XY_Prop) & InfoSplitterTag(-1)
        d = d & CStr(Grad_InvertColorOrder) & InfoSplitterTag(-1)
        ' The three path strings go through MdlPaths.ConvPath before writing, unlike the plain
        ' file paths written elsewhere in this method.
        d = d & MdlPaths.ConvPath(HQGdiP_ShapePath_Str) & InfoSplitterTag(-1)
        d = d & MdlPaths.ConvPath(HQGdiP_GradShapePath_Str) & InfoSplitterTag(-1)
        d = d & MdlPaths.ConvPath(HQGdiP_GradRadialPath_Str) & InfoSplitterTag(-1)
        d = d & CStr(l_GradScaleRatioX) & InfoSplitterTag(-1)
        d = d & CStr(l_GradScaleRatioY) & InfoSplitterTag(-1)
        ' The last value already ends with a splitter, so these two lines leave three splitters in
        ' a row, which gives two empty fields before the end marker.
        d = d & InfoSplitterTag(-1)
        d = d & InfoSplitterTag(-1)
        ' A literal marker closes the global section, so the gradient data that follows starts at
        ' a known point.
        d = d & "EndOFGlobalClassDataSection"
        d = d & ClassInfoTagSplitter(-1)
        d = d & PosStyle_Gradient.GradFilePath & InfoSplitterTag(-1)
        ' The gradient object adds its own text after its file path, with no extra splitter from
        ' this method.
        d = d & PosStyle_Gradient.GetGradientString_OLDVB6()
        d = d & ClassInfoTagSplitter(-1)
        d = d & CStr(PosStyle_Texture.lFilpH) & InfoSplitterTag(-1)
        d = d & CStr(PosStyle_Texture.lFlipV) & InfoSplitterTag(-1)
        d = d & CStr(PosStyle_Texture.lGrayScale) & InfoSplitterTag(-1)
        d = d & PosStyle_Texture.Get_lImageFilePath_InnerString() & InfoSplitterTag(-1)
        d = d & PosStyle_Texture.LName & InfoSplitterTag(-1)
        d = d & CStr(PosStyle_Texture.lNegative) & InfoSplitterTag(-1)
        d = d & CStr(PosStyle_Texture.lResizeRetio) & InfoSplitterTag(-1)
        d = d & CStr(PosStyle_Texture.ScaleX) & InfoSplitterTag(-1)
        d = d & CStr(PosStyle_Texture.ScaleY) & InfoSplitterTag(-1)
        ' The last texture field has no trailing splitter, so the section splitter follows it
        ' directly; the pattern section below does the same.
        d = d & CStr(PosStyle_Texture.lRotateAngle)
        d = d & ClassInfoTagSplitter(-1)
        d = d & CStr(PosStyle_Pattern.lFilpH) & InfoSplitterTag(-1)
        d = d & CStr(PosStyle_Pattern.lFlipV) & InfoSplitterTag(-1)
        d = d & CStr(PosStyle_Pattern.lGrayScale) & InfoSplitterTag(-1)
        d = d & PosStyle_Pattern.Get_lImageFilePath_InnerString() & InfoSplitterTag(-1)
        d = d & PosStyle_Pattern.LName & InfoSplitterTag(-1)
        d = d & CStr(PosStyle_Pattern.lNegative) & InfoSplitterTag(-1)
        d = d & CStr(PosStyle_Pattern.lResizeRetio) & InfoSplitterTag(-1)
        d = d & CStr(PosStyle_Pattern.ScaleX) & InfoSplitterTag(-1)
        d = d & CStr(PosStyle_Pattern.ScaleY) & InfoSplitterTag(-1)
        d = d & CStr(PosStyle_Pattern.lRotateAngle)
        d = d & ClassInfoTagSplitter(-1)
        ' The grid hatch and custom image sections, unlike texture and pattern, end their last
        ' field with a splitter before the section splitter.
        d = d & CStr(UseGridHatch) & InfoSplitterTag(-1)
        d = d & CStr(GridHatchStyle) & InfoSplitterTag(-1)
        d = d & CStr(GridHatchAngle) & InfoSplitterTag(-1)
        d = d & CStr(GridHatchInvert) & InfoSplitterTag(-1)
        d = d & ClassInfoTagSplitter(-1)
        d = d & StyleCustomImagePath & InfoSplitterTag(-1)
        d = d & CStr(l_StyleCustomImageScale) & InfoSplitterTag(-1)
        d = d & CStr(StyleCustomImageAngle) & InfoSplitterTag(-1)
        d = d & CStr(StyleCustomImageWrapMode) & InfoSplitterTag(-1)
        d = d & CStr(StyleCustomImage_OffsetX_Prec) & InfoSplitterTag(-1)
        d = d & CStr(StyleCustomImage_OffsetY_Prec) & InfoSplitterTag(-1)
        d = d & CStr(StyleCustomImageBackColor.ToArgb()) & InfoSplitterTag(-1)
        d = d & CStr(l_StyleCustomImageScaleRatioX) & InfoSplitterTag(-1)
        d = d & CStr(l_StyleCustomImageScaleRatioY) & InfoSplitterTag(-1)
        d = d & ClassInfoTagSplitter(-1)
        ' NeedSaveBitmaps() is written as Boolean text ("True" or "False") and then called again
        ' to decide whether any binary data follows.
        d = d & CStr(NeedSaveBitmaps()) & InfoSplitterTag(-1)
        Dim k As Long
        ' PNG is the default format; it is only replaced when the JPEG option is asked for.
        Dim m As MdlDeclare1.PPP_InnerFileCompresstionFormat = MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
        If NeedSaveBitmaps() Then
            ' The fixed header size comes from the version number, so the bitmap data begins at
            ' the same character offset each time for a given version.
            k = CLng(ConstHeaderFileSize(g))
            ' Mid with start 1 keeps the first k characters. With d at 300 characters and k at
            ' 1000, the result is d, then EndOfDataTag, then spaces up to 1000. If d plus the tag
            ' is longer than k, the tail is cut off.
            d = Mid(d & EndOfDataTag & Space(CInt(k)), 1, CInt(k))
            If g >= 1.05 Then
                ' With g fixed at 1.1, this test is always true, so the format code is always
                ' written.
                If CompressStyleBitmaps_to_JPEG Then
                    m = MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
                Else
                    m = MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
                End If
                ' The format is written as its numeric enum value, ahead of the images it
                ' describes.
                d = d & CStr(m) & InfoSplitterTag(-1)
                Select Case m
                    Case MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
                        ' The selected style decides which images are written. A pattern image is
                        ' written only when it exists, while a custom image writes both the image
                        ' and its mask. The number of image fields therefore varies with these
                        ' same tests.
                        Select Case PosStyleType_SelectedStyle
                            Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                                If PosStyle_Pattern.lImage IsNot Nothing Then
                                    d = d & MdlMain.Get_Bitmap_ImagePNGString(PosStyle_Pattern.lImage, -1, -1, True) & InfoSplitterTag(-1)
                                End If
                            Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                                d = d & MdlMain.Get_Bitmap_ImagePNGString(StyleCustomImage, -1, -1, True) & InfoSplitterTag(-1)
                                d = d & MdlMain.Get_Bitmap_ImagePNGString(StyleCustomImageMask, -1, -1, True) & InfoSplitterTag(-1)
                        End Select
                        ' The texture image is added after any style images, and only when the
                        ' custom texture mode is on and an image is loaded.
                        If PosStyleType_UseTexture = MdlPosStyler.PosStyleTexture.PosStyleTexture_CustomTexture AndAlso PosStyle_Texture.lImage IsNot Nothing Then
                            d = d & MdlMain.Get_Bitmap_ImagePNGString(PosStyle_Texture.lImage, -1, -1, True) & InfoSplitterTag(-1)
                        End If
                    Case MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
                        Select Case PosStyleType_SelectedStyle
                            Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                                If PosStyle_Pattern.lImage IsNot Nothing Then
                                    ' The JPEG branch mirrors the PNG branch field for field and
                                    ' only changes the encoder. It uses quality 85 for pattern and
                                    ' texture, 70 for the custom image and 90 for its mask.
                                    d = d & MdlMain.Get_Bitmap_ImageJpegString(PosStyle_Pattern.lImage, -1, -1, 85) & InfoSplitterTag(-1)
                                End If
                            Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                                d = d & MdlMain.Get_Bitmap_ImageJpegString(StyleCustomImage, -1, -1, 70) & InfoSplitterTag(-1)
                                d = d & MdlMain.Get_Bitmap_ImageJpegString(StyleCustomImageMask, -1, -1, 90) & InfoSplitterTag(-1)
                        End Select
                        If PosStyleType_UseTexture = MdlPosStyler.PosStyleTexture.PosStyleTexture_CustomTexture AndAlso PosStyle_Texture.lImage IsNot Nothing Then
                            d = d & MdlMain.Get_Bitmap_ImageJpegString(PosStyle_Texture.lImage, -1, -1, 85) & InfoSplitterTag(-1)
                        End If
                End Select
            Else
                Comftability = -1
            End If
        End If
L2:
        Return d
    End Function
End Class
