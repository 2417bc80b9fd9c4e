' Rebuilds this style object from a delimited text record in an older format and reports whether
' the record was recognised. The version in the record's header chooses the splitters, and the
' version number decides which fields exist and how older values are converted or defaulted.
' Sections are read in a fixed order: common fields, then gradient, texture, pattern, grid hatch,
' custom image, and an image-source flag. Images are either loaded from file paths or decoded from
' encoded strings placed after a fixed-size header. On success the method can save a preview
' image, and it raises NewStyleLoaded last.
Imports System.Drawing.Drawing2D

Partial Public Class Cls2010Styles
    Implements IDisposable
    ''' <summary>
    ''' Returns False for empty or single-space input and for any header it does not recognise; in
    ''' those cases no state is touched. Otherwise it returns True once parsing ends, even if some
    ''' fields failed to convert.
    ''' </summary>
    Public Function SetClassDataFromString_OLDVB6(ByVal ClsStylesStringData As String, Optional ByVal SaveStylePrevImageFileName As String = "") As Boolean
        ' With Resume Next at the handler, a statement that raises an error, such as a bad
        ' conversion or an index past the end of a split array, is skipped. Parsing then
        ' continues, and the member that statement would have set keeps its earlier value.
        On Error GoTo ExitTag
        Dim ItemVersion As Double
        Dim oVersionSplitter As String
        Dim tmpStyleData As Object
        Dim VersionData As Object
        Dim tmpStyleComData As Object
        Dim tmpTextureInfo As Object
        Dim tmpPatternInfo As Object
        Dim tmpGridHatchInfo As Object
        Dim tmpGradInfo As Object
        Dim tmpCustomImageInfo As Object
        Dim tmpStyleInfo As Object
        Dim IsV103 As Boolean
        Dim tmpStyleData3 As Object
        Dim tmpStrV103 As String
        Dim Cc As Long
        Dim NewVersion As Double

        SetClassDataFromString_OLDVB6 = False

        If ClsStylesStringData = "" Or ClsStylesStringData = " " Then Exit Function

        ' The version read from the raw string picks both splitters used below: a section splitter
        ' between blocks and InfoSplitterTag between the fields inside a block.
        ItemVersion = GetPPPAnyItemVersion(ClsStylesStringData)

        oVersionSplitter = ClassInfoTagSplitter(ItemVersion)

        tmpStyleData = Split(ClsStylesStringData, oVersionSplitter)
        VersionData = Split(tmpStyleData(0), InfoSplitterTag(ItemVersion))
        ' Section 0 must hold at least the record tag and the version string, or the checks that
        ' follow cannot index them.
        If UBound(VersionData) < 1 Then Exit Function
        If VersionData(0) = "PPP_ClsStyles_Data" And (VersionData(1) = "V1.00" Or VersionData(1) = "V1.01" Or VersionData(1) = "V1.02" Or VersionData(1) = "V1.03" Or VersionData(1) = "V1.04" Or VersionData(1) = "V1.05" Or VersionData(1) = "V1.06" Or VersionData(1) = "V1.07" Or VersionData(1) = "V1.08" Or VersionData(1) = "V1.09" Or VersionData(1) = "V1.1") Then
            ' Turns "V1.05" into 1.05 by dropping the leading V. "V1.1" becomes 1.1, which is
            ' above 1.09, so every version gate below treats it as the newest layout.
            NewVersion = Val(Mid$(VersionData(1), 2))

            ' Runs before any field is assigned, so fields that an older record lacks keep
            ' whatever this call leaves in them.
            ResetClass(False)
            ' Section 1 holds the common fields at fixed positions. Indices 0 to 37 exist in every
            ' accepted version; 38 to 44 exist only from the versions gated further down.
            tmpStyleComData = Split(tmpStyleData(1), InfoSplitterTag(ItemVersion))

            PosStyleType_UseTexture = CInt(tmpStyleComData(0))

            PosStyleType_SelectedStyle = CInt(tmpStyleComData(1))

            ' Colours are stored as signed ARGB integers and rebuilt directly with FromArgb.
            PosStyleType_m_BGColor = Color.FromArgb(CInt(tmpStyleComData(2)))

            PosStyleType_m_ForeColor = Color.FromArgb(CInt(tmpStyleComData(3)))

            PosStyleType_m_SolidColor = Color.FromArgb(CInt(tmpStyleComData(4)))

            ' Up to 1.08, a colour whose integer is non-negative (alpha byte below 128) is passed
            ' through VB6_to_VBNET_Color with alpha 255. For example, 255 (0x000000FF) is
            ' converted, but 0xFF0000FF is negative and is kept unchanged.
            If NewVersion <= 1.08 Then
                If PosStyleType_m_BGColor.ToArgb >= 0 Then PosStyleType_m_BGColor = VB6_to_VBNET_Color(PosStyleType_m_BGColor.ToArgb, 255)
                If PosStyleType_m_ForeColor.ToArgb >= 0 Then PosStyleType_m_ForeColor = VB6_to_VBNET_Color(PosStyleType_m_ForeColor.ToArgb, 255)
                If PosStyleType_m_SolidColor.ToArgb >= 0 Then PosStyleType_m_SolidColor = VB6_to_VBNET_Color(PosStyleType_m_SolidColor.ToArgb, 255)
            End If

            PosStyleType_m_Alpha = CLng(tmpStyleComData(5))

            PosStyleType_m_GradColors = CInt(tmpStyleComData(6))

            PosStyleType_m_GradShape = CInt(tmpStyleComData(7))

            l_PosStyleType_ShapePath_Lib = CInt(tmpStyleComData(8))
            l_PosStyleType_ShapePath_Type = CLng(tmpStyleComData(9))

            l_PosStyleType_GradShapePath_Lib = CInt(tmpStyleComData(10))
            l_PosStyleType_GradShapePath_Type = CLng(tmpStyleComData(11))

            l_PosStyleType_GradRadialPath_Lib = CInt(tmpStyleComData(12))
            l_PosStyleType_GradRadialPath_Type = CLng(tmpStyleComData(13))

            PosStyleType_GradXCenterPre = CSng(tmpStyleComData(14))
            PosStyleType_GradYCenterPre = CSng(tmpStyleComData(15))

            PosStyleType_TotalGradX_Offset_Prec = CSng(tmpStyleComData(16))
            PosStyleType_TotalGradY_Offset_Prec = CSng(tmpStyleComData(17))
            PosStyleType_GradRotateAngle = CSng(tmpStyleComData(18))

            PosStyleType_GradWrapMode = CInt(tmpStyleComData(19))

            PosStyleType_CustomGradFilePath = CStr(tmpStyleComData(20))

            c2ColorsGrad_Clr1 = Color.FromArgb(CInt(tmpStyleComData(21)))
            c2ColorsGrad_Clr2 = Color.FromArgb(CInt(tmpStyleComData(22)))

            c3ColorsGrad_Clr1 = Color.FromArgb(CInt(tmpStyleComData(23)))
            c3ColorsGrad_Clr2 = Color.FromArgb(CInt(tmpStyleComData(24)))
            c3ColorsGrad_Clr3 = Color.FromArgb(CInt(tmpStyleComData(25)))

            cTransFadeGrad_Clr1 = Color.FromArgb(CInt(tmpStyleComData(26)))

            ' The same pre-1.09 colour conversion is applied to the gradient colours. The fade
            ' colour cTransFadeGrad_Clr1 is not included.
            If NewVersion <= 1.08 Then
                If c2ColorsGrad_Clr1.ToArgb >= 0 Then c2ColorsGrad_Clr1 = VB6_to_VBNET_Color(c2ColorsGrad_Clr1.ToArgb, 255)
                If c2ColorsGrad_Clr2.ToArgb >= 0 Then c2ColorsGrad_Clr2 = VB6_to_VBNET_Color(c2ColorsGrad_Clr2.ToArgb, 255)
                If c3ColorsGrad_Clr1.ToArgb >= 0 Then c3ColorsGrad_Clr1 = VB6_to_VBNET_Color(c3ColorsGrad_Clr1.ToArgb, 255)
                If c3ColorsGrad_Clr2.ToArgb >= 0 Then c3ColorsGrad_Clr2 = VB6_to_VBNET_Color(c3ColorsGrad_Clr2.ToArgb, 255)
                If c3ColorsGrad_Clr3.ToArgb >= 0 Then c3ColorsGrad_Clr3 = VB6_to_VBNET_Color(c3ColorsGrad_Clr3.ToArgb, 255)
            End If

            PosStyleType_GradCenterColor = Color.FromArgb(CInt(tmpStyleComData(27)))
            If NewVersion <= 1.08 Then
                If PosStyleType_GradCenterColor.ToArgb >= 0 Then PosStyleType_GradCenterColor = VB6_to_VBNET_Color(PosStyleType_GradCenterColor.ToArgb, 255)
            End If

            PosStyleType_GradCenterColor_Opacity = CLng(tmpStyleComData(28))

            PosStyleType_GradCenterColor_Extent = CLng(tmpStyleComData(29))

            PosStyleType_GradBackColor = Color.FromArgb(CInt(tmpStyleComData(30)))
            If NewVersion <= 1.08 Then
                If PosStyleType_GradBackColor.ToArgb >= 0 Then PosStyleType_GradBackColor = VB6_to_VBNET_Color(PosStyleType_GradBackColor.ToArgb, 255)
            End If

            PosStyleType_GradBackColor_Opacity = CLng(tmpStyleComData(31))

            PosStyleType_GradBackColor_Mode = CInt(tmpStyleComData(32))

            Grad_Cycles = CLng(tmpStyleComData(33))

            Grad_ColorsStartPoint = CLng(tmpStyleComData(34))

            Grad_StretchValue = CLng(tmpStyleComData(35))

            Grad_XY_Prop = CSng(tmpStyleComData(36))

            Grad_InvertColorOrder = CLng(tmpStyleComData(37))

            ' Before 1.09 a negative stretch is shifted up by 100, so -20 becomes 80. This runs
            ' before the scale-ratio fallback below, which therefore sees 80.
            If NewVersion < 1.09 Then
                If Grad_StretchValue < 0 Then
                    Grad_StretchValue = Grad_StretchValue + 100
                End If
            End If

            ' The three path strings exist only from 1.07, at indices 38 to 40. Older records get
            ' empty strings.
            If NewVersion >= 1.07 Then
                HQGdiP_ShapePath_Str = DeConvPath(CStr(tmpStyleComData(38)))
                HQGdiP_GradShapePath_Str = DeConvPath(CStr(tmpStyleComData(39)))
                HQGdiP_GradRadialPath_Str = DeConvPath(CStr(tmpStyleComData(40)))
            Else
                HQGdiP_ShapePath_Str = ""
                HQGdiP_GradShapePath_Str = ""
                HQGdiP_GradRadialPath_Str = ""
            End If

            ' Records newer than 1.08 store the scale ratios at indices 41 and 42. Otherwise they
            ' are derived from the stretch: 200 gives 100/200 = 0.5 for both, and any value up to
            ' 100 gives 1.
            If NewVersion > 1.08 Then

                l_GradScaleRatioX = CSng(tmpStyleComData(41))

                l_GradScaleRatioY = CSng(tmpStyleComData(42))

            Else
                If Grad_StretchValue > 100 Then
                    l_GradScaleRatioX = CSng(100 / Grad_StretchValue)
                    l_GradScaleRatioY = CSng(100 / Grad_StretchValue)
                Else
                    l_GradScaleRatioX = 1
                    l_GradScaleRatioY = 1
                End If
            End If

            ' Preview images and masks are stored only in V1.1 records, at indices 43 and 44. An
            ' empty field leaves the current image alone.
            If NewVersion > 1.09 Then

                If tmpStyleComData(43) <> "" Then
                    SetImageFromString(l_StylePrevImage, tmpStyleComData(43), -1, -1)
                End If
                If tmpStyleComData(44) <> "" Then
                    SetImageFromString(l_StylePrevImageMask, tmpStyleComData(44), -1, -1)
                End If

            End If

            If HQGdiP_ShapePath_Str = "" Then
                PosStyleType_ShapePath_Type = PosStyleType_ShapePath_Type
            End If
            If HQGdiP_GradShapePath_Str = "" Then
                PosStyleType_GradShapePath_Type = PosStyleType_GradShapePath_Type
            End If
            If HQGdiP_GradRadialPath_Str = "" Then
                PosStyleType_GradRadialPath_Type = PosStyleType_GradRadialPath_Type
            End If

            ' Section 2 holds the gradient file path and the gradient's own encoded data. That
            ' data is handed to the gradient object's legacy parser.
            tmpGradInfo = Split(tmpStyleData(2), InfoSplitterTag(ItemVersion))

            PosStyle_Gradient.GradFilePath = CStr(tmpGradInfo(0))

            PosStyle_Gradient.SetGradientFromString_OLDVB6(CStr(tmpGradInfo(1)), False)

            ' In section 3, records up to 1.08 have no resize or scale fields, so 100 is used for
            ' all three.
            tmpTextureInfo = Split(tmpStyleData(3), InfoSplitterTag(ItemVersion))

            PosStyle_Texture.lFilpH = tmpTextureInfo(0)
            PosStyle_Texture.lFlipV = tmpTextureInfo(1)
            PosStyle_Texture.lGrayScale = tmpTextureInfo(2)
            PosStyle_Texture.lImageFilePath = CStr(tmpTextureInfo(3))
            PosStyle_Texture.LName = CStr(tmpTextureInfo(4))
            PosStyle_Texture.lNegative = CLng(tmpTextureInfo(5))

            If NewVersion > 1.08 Then

                PosStyle_Texture.lResizeRetio = CLng(tmpTextureInfo(6))

                PosStyle_Texture.ScaleX = CSng(tmpTextureInfo(7))

                PosStyle_Texture.ScaleY = CSng(tmpTextureInfo(8))

            Else
                PosStyle_Texture.lResizeRetio = 100
                PosStyle_Texture.ScaleX = 100
                PosStyle_Texture.ScaleY = 100
            End If

            ' The rotation angle is always the last field, so it is read by UBound. In the short
            ' layout it is index 6; in the longer one it follows ScaleY.
            PosStyle_Texture.lRotateAngle = CLng(tmpTextureInfo(UBound(tmpTextureInfo)))

            ' V1.00 records have no section 7 and skip the later image-loading block, so the
            ' texture file is loaded here instead.
            If VersionData(1) = "V1.00" Then
                PosStyle_Texture.LoadClsImageFile()
            End If

            ' Section 4 describes the pattern with the same field layout and version rules as the
            ' texture.
            tmpPatternInfo = Split(tmpStyleData(4), InfoSplitterTag(ItemVersion))

            PosStyle_Pattern.lFilpH = tmpPatternInfo(0)
            PosStyle_Pattern.lFlipV = tmpPatternInfo(1)
            PosStyle_Pattern.lGrayScale = tmpPatternInfo(2)
            PosStyle_Pattern.lImageFilePath = CStr(tmpPatternInfo(3))
            PosStyle_Pattern.LName = CStr(tmpPatternInfo(4))
            PosStyle_Pattern.lNegative = CLng(tmpPatternInfo(5))

            If NewVersion > 1.08 Then

                PosStyle_Pattern.lResizeRetio = CLng(tmpPatternInfo(6))

                PosStyle_Pattern.ScaleX = CSng(tmpPatternInfo(7))

                PosStyle_Pattern.ScaleY = CSng(tmpPatternInfo(8))

            Else
                PosStyle_Pattern.lResizeRetio = 100
                PosStyle_Pattern.ScaleX = 100
                PosStyle_Pattern.ScaleY = 100
            End If

            PosStyle_Pattern.lRotateAngle = CLng(tmpPatternInfo(UBound(tmpPatternInfo)))

            If VersionData(1) = "V1.00" Then
                PosStyle_Pattern.LoadClsImageFile()
            End If

            ' Sections 5 to 7 exist only from 1.01. For V1.00 the grid hatch and custom image
            ' fields keep their post-reset values.
            If NewVersion >= 1.01 Then

                tmpGridHatchInfo = Split(tmpStyleData(5), InfoSplitterTag(ItemVersion))

                UseGridHatch = CBool(tmpGridHatchInfo(0))

                GridHatchStyle = CInt(tmpGridHatchInfo(1))

                GridHatchAngle = CSng(tmpGridHatchInfo(2))

                GridHatchInvert = CLng(tmpGridHatchInfo(3))

                ' The custom image fields grow with the version: the wrap mode from 1.02, the
                ' offsets from 1.03, and the back colour and scale ratios from 1.09.
                tmpCustomImageInfo = Split(tmpStyleData(6), InfoSplitterTag(ItemVersion))

                StyleCustomImagePath = CStr(tmpCustomImageInfo(0))

                l_StyleCustomImageScale = CSng(tmpCustomImageInfo(1))

                StyleCustomImageAngle = CSng(tmpCustomImageInfo(2))

                If NewVersion >= 1.02 Then
                    StyleCustomImageWrapMode = CInt(tmpCustomImageInfo(3))
                End If

                If NewVersion >= 1.03 Then
                    StyleCustomImage_OffsetX_Prec = CSng(tmpCustomImageInfo(4))
                    StyleCustomImage_OffsetY_Prec = CSng(tmpCustomImageInfo(5))
                End If

                If NewVersion >= 1.09 Then
                    StyleCustomImageBackColor = Color.FromArgb(CInt(tmpCustomImageInfo(6)))
                    l_StyleCustomImageScaleRatioX = CSng(tmpCustomImageInfo(7))
                    l_StyleCustomImageScaleRatioY = CSng(tmpCustomImageInfo(8))
                End If

                tmpStyleInfo = Split(tmpStyleData(7), InfoSplitterTag(ItemVersion))

                ' The first field of section 7 chooses the image source. False means the images
                ' are read from their file paths; True means they are embedded after the header.
                IsV103 = CBool(tmpStyleInfo(0))

                If IsV103 = False Then

                    PosStyle_Texture.LoadClsImageFile()

                    PosStyle_Pattern.LoadClsImageFile()

                    ' The custom image and its mask are loaded only when a custom image path is
                    ' set. Each existing bitmap is disposed before it is replaced. The mask is
                    ' read only from 1.04 and only if its file exists.
                    If StyleCustomImagePath <> "" Then
                        If IsFileExist(StyleCustomImagePath) Then
                            If StyleCustomImage IsNot Nothing Then StyleCustomImage.Dispose()
                            StyleCustomImage = Nothing
                            StyleCustomImage = New Bitmap(StyleCustomImagePath)
                        End If
                        If NewVersion >= 1.04 Then
                            If IsFileExist(StyleCustomImageMaskPath) Then
                                If StyleCustomImageMask IsNot Nothing Then StyleCustomImageMask.Dispose()
                                StyleCustomImageMask = Nothing
                                StyleCustomImageMask = New Bitmap(CStr(StyleCustomImageMaskPath))
                            End If
                        End If
                    End If

                End If

                If IsV103 = True Then

                    ' The embedded payload starts right after ConstHeaderFileSize(NewVersion)
                    ' characters. That count must match the header length exactly, or every image
                    ' string is misaligned.
                    tmpStrV103 = Mid$(ClsStylesStringData, ConstHeaderFileSize(NewVersion) + 1)

                    If NewVersion >= 1.05 Then
                        tmpStyleData3 = Split(tmpStrV103, InfoSplitterTag(ItemVersion))
                        Select Case CStr(tmpStyleData3(0))
                            Case 0, "PNG"
                            Case 1, "JPG"

                        End Select

                        ' Cc counts the image strings consumed, in a fixed order. For a custom
                        ' image with a custom texture: 1 is the image, 2 the mask, 3 the texture.
                        ' For a custom pattern with a custom texture: 1 is the pattern, 2 the
                        ' texture.
                        Cc = 0

                        If PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern Then
                            Cc = Cc + 1
                            SetImageFromString(PosStyle_Pattern.lImage, tmpStyleData3(Cc), -1, -1)
                        ElseIf PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image Then

                            Cc = Cc + 1
                            SetImageFromString(StyleCustomImage, tmpStyleData3(Cc), -1, -1)

                            Cc = Cc + 1
                            SetImageFromString(StyleCustomImageMask, tmpStyleData3(Cc), -1, -1)

                        End If

                        If PosStyleType_UseTexture = MdlPosStyler.PosStyleTexture.PosStyleTexture_CustomTexture Then
                            Cc = Cc + 1
                            SetImageFromString(PosStyle_Texture.lImage, tmpStyleData3(Cc), -1, -1)
                        End If

                    Else
                        ' Embedded records of 1.03 and 1.04 have their images skipped; only
                        ' Comftability is set.
                        Comftability = True

                    End If

                End If

            End If

            ' Reached whenever the header matched, because failing statements above were skipped
            ' rather than ending the function.
            SetClassDataFromString_OLDVB6 = True

            ' The preview is written only when the caller supplies a file name.
            If SaveStylePrevImageFileName <> "" Then SaveStylePrevImage(SaveStylePrevImageFileName)

            ' Raised after every field and image is assigned, so handlers see the fully loaded
            ' style.
            RaiseEvent NewStyleLoaded()

        End If

        ' Keeps normal flow from falling into the error handler.
        Exit Function
ExitTag:
        ' Continues at the statement after the one that failed.
        Resume Next

    End Function

End Class
