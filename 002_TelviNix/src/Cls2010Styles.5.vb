' Builds a single text record of this style's settings. Each item is the field name,
' ClsStyleInfoStringValueSplitter, the value, then ClsStyleInfoStringItemSplitter, and the items
' are appended in a fixed order after a versioned header. CompressForTemplate drops whole groups
' (gradient, texture, pattern, custom image) that do not match the selected style or texture mode.
' Bitmaps are turned into text through the Get_Bitmap_* helpers. GetStylePreview must run before
' the preview fields are read. Nested effects data has its separators swapped for temporary ones
' so it stays inside one item.
Partial Public Class Cls2010Styles

    Implements IDisposable

    ''' <summary>
    ''' Returns this instance of 'Cls2010Styles' adat in string.
    ''' </summary>
    ''' <param name="CompressStyleBitmaps_to_JPEG">As long the string can get too long, this option gives a very small qulity reduction.</param>
    ''' <param name="IncludeStylePreviewImage">Very performance limited factor. can taek up to nearly a second of processing.</param>
    ''' <param name="AlwaysSaveStyleBitmaps">This option causes the texture, custom image and pattern bitmap be saved regradless of style type.</param>
    ''' <param name="RenderStyleEffectsToPreviewImage">Render the style with efects for custom image style types.</param>
    ''' <param name="CompressForTemplate">Parts of the code with LOW significance for the object can be removed. example: for textures sylte type: Patterns with textures.</param>
    Public Function GetClassDataToString(Optional CompressStyleBitmaps_to_JPEG As Boolean = False,
                                         Optional IncludeStylePreviewImage As Boolean = True,
                                         Optional AlwaysSaveStyleBitmaps As Boolean = False,
                                         Optional RenderStyleEffectsToPreviewImage As Boolean = False, Optional CompressForTemplate As Boolean = False) As String
' Any runtime error jumps to ErrRet, where Resume Next carries on with the statement after the
' failing one. A failing item is therefore left out, or only partly written, and the method still
' returns whatever text was built up to that point.
On Error GoTo ErrRet
        ' The header gets the record name, version 1.14 and the same two separators used by every
        ' item below. Anything that parses this string can then split header and items with one
        ' pair of separators.
        Dim l_Objinf As String = CreatePPPInfoStrHeader("GetClassDataToStringScriptData", 1.14, ClsStyleInfoStringItemSplitter, ClsStyleInfoStringValueSplitter)
        l_Objinf += "PosStyleType_UseTexture" & ClsStyleInfoStringValueSplitter & PosStyleType_UseTexture & ClsStyleInfoStringItemSplitter
        l_Objinf += "PosStyleType_SelectedStyle" & ClsStyleInfoStringValueSplitter & PosStyleType_SelectedStyle & ClsStyleInfoStringItemSplitter
        ' Colors are written as their ToArgb integer, so Color.FromArgb restores them exactly,
        ' alpha included. For example, opaque white is written as -1.
        l_Objinf += "PosStyleType_m_BGColor" & ClsStyleInfoStringValueSplitter & PosStyleType_m_BGColor.ToArgb & ClsStyleInfoStringItemSplitter
        l_Objinf += "PosStyleType_m_ForeColor" & ClsStyleInfoStringValueSplitter & PosStyleType_m_ForeColor.ToArgb & ClsStyleInfoStringItemSplitter
        l_Objinf += "PosStyleType_m_SolidColor" & ClsStyleInfoStringValueSplitter & PosStyleType_m_SolidColor.ToArgb & ClsStyleInfoStringItemSplitter
        l_Objinf += "PosStyleType_m_Alpha" & ClsStyleInfoStringValueSplitter & PosStyleType_m_Alpha & ClsStyleInfoStringItemSplitter
        ' The test (Not C) Or (C And X) reduces to Not C Or X. With CompressForTemplate False, the
        ' gradient group is always written. With it True, the group is written only when the
        ' selected style is PosStyleType_Custom_Gradient.
        If ((Not CompressForTemplate) Or (CompressForTemplate And (PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient))) Then
            l_Objinf += "PosStyleType_m_GradColors" & ClsStyleInfoStringValueSplitter & PosStyleType_m_GradColors & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_m_GradShape" & ClsStyleInfoStringValueSplitter & PosStyleType_m_GradShape & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_ShapePath_Lib" & ClsStyleInfoStringValueSplitter & PosStyleType_ShapePath_Lib & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_ShapePath_Type" & ClsStyleInfoStringValueSplitter & PosStyleType_ShapePath_Type & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_GradShapePath_Lib" & ClsStyleInfoStringValueSplitter & PosStyleType_GradShapePath_Lib & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_GradShapePath_Type" & ClsStyleInfoStringValueSplitter & PosStyleType_GradShapePath_Type & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_GradRadialPath_Lib" & ClsStyleInfoStringValueSplitter & PosStyleType_GradRadialPath_Lib & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_GradRadialPath_Type" & ClsStyleInfoStringValueSplitter & PosStyleType_GradRadialPath_Type & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_GradXCenterPre" & ClsStyleInfoStringValueSplitter & PosStyleType_GradXCenterPre & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_GradYCenterPre" & ClsStyleInfoStringValueSplitter & PosStyleType_GradYCenterPre & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_TotalGradX_Offset_Prec" & ClsStyleInfoStringValueSplitter & PosStyleType_TotalGradX_Offset_Prec & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_TotalGradY_Offset_Prec" & ClsStyleInfoStringValueSplitter & PosStyleType_TotalGradY_Offset_Prec & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_GradRotateAngle" & ClsStyleInfoStringValueSplitter & PosStyleType_GradRotateAngle & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_GradWrapMode" & ClsStyleInfoStringValueSplitter & PosStyleType_GradWrapMode & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_CustomGradFilePath" & ClsStyleInfoStringValueSplitter & PosStyleType_CustomGradFilePath & ClsStyleInfoStringItemSplitter
            l_Objinf += "c2ColorsGrad_Clr1" & ClsStyleInfoStringValueSplitter & c2ColorsGrad_Clr1.ToArgb & ClsStyleInfoStringItemSplitter
            l_Objinf += "c2ColorsGrad_Clr2" & ClsStyleInfoStringValueSplitter & c2ColorsGrad_Clr2.ToArgb & ClsStyleInfoStringItemSplitter
            l_Objinf += "c3ColorsGrad_Clr1" & ClsStyleInfoStringValueSplitter & c3ColorsGrad_Clr1.ToArgb & ClsStyleInfoStringItemSplitter
            l_Objinf += "c3ColorsGrad_Clr2" & ClsStyleInfoStringValueSplitter & c3ColorsGrad_Clr2.ToArgb & ClsStyleInfoStringItemSplitter
            l_Objinf += "c3ColorsGrad_Clr3" & ClsStyleInfoStringValueSplitter & c3ColorsGrad_Clr3.ToArgb & ClsStyleInfoStringItemSplitter
            l_Objinf += "cTransFadeGrad_Clr1" & ClsStyleInfoStringValueSplitter & cTransFadeGrad_Clr1.ToArgb & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_GradCenterColor" & ClsStyleInfoStringValueSplitter & PosStyleType_GradCenterColor.ToArgb & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_GradCenterColor_Opacity" & ClsStyleInfoStringValueSplitter & PosStyleType_GradCenterColor_Opacity & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_GradCenterColor_Extent" & ClsStyleInfoStringValueSplitter & PosStyleType_GradCenterColor_Extent & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_GradBackColor" & ClsStyleInfoStringValueSplitter & PosStyleType_GradBackColor.ToArgb & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_GradBackColor_Opacity" & ClsStyleInfoStringValueSplitter & PosStyleType_GradBackColor_Opacity & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyleType_GradBackColor_Mode" & ClsStyleInfoStringValueSplitter & PosStyleType_GradBackColor_Mode & ClsStyleInfoStringItemSplitter
            l_Objinf += "Grad_Cycles" & ClsStyleInfoStringValueSplitter & Grad_Cycles & ClsStyleInfoStringItemSplitter
            l_Objinf += "Grad_ColorsStartPoint" & ClsStyleInfoStringValueSplitter & Grad_ColorsStartPoint & ClsStyleInfoStringItemSplitter
            l_Objinf += "Grad_StretchValue" & ClsStyleInfoStringValueSplitter & Grad_StretchValue & ClsStyleInfoStringItemSplitter
            l_Objinf += "Grad_XY_Prop" & ClsStyleInfoStringValueSplitter & Grad_XY_Prop & ClsStyleInfoStringItemSplitter
            l_Objinf += "Grad_InvertColorOrder" & ClsStyleInfoStringValueSplitter & Grad_InvertColorOrder & ClsStyleInfoStringItemSplitter
            ' The three path strings go through ConvPath before being written, unlike the other
            ' gradient fields, which are written as their plain string form.
            l_Objinf += "HQGdiP_ShapePath_Str" & ClsStyleInfoStringValueSplitter & ConvPath(HQGdiP_ShapePath_Str) & ClsStyleInfoStringItemSplitter
            l_Objinf += "HQGdiP_GradShapePath_Str" & ClsStyleInfoStringValueSplitter & ConvPath(HQGdiP_GradShapePath_Str) & ClsStyleInfoStringItemSplitter
            l_Objinf += "HQGdiP_GradRadialPath_Str" & ClsStyleInfoStringValueSplitter & ConvPath(HQGdiP_GradRadialPath_Str) & ClsStyleInfoStringItemSplitter
            l_Objinf += "l_GradScaleRatioX" & ClsStyleInfoStringValueSplitter & l_GradScaleRatioX & ClsStyleInfoStringItemSplitter
            l_Objinf += "l_GradScaleRatioY" & ClsStyleInfoStringValueSplitter & l_GradScaleRatioY & ClsStyleInfoStringItemSplitter
        End If

        ' StyleContentModes is written whatever the compression setting, like the opening colour
        ' and alpha items above.
        l_Objinf += "StyleContentModes" & ClsStyleInfoStringValueSplitter & StyleContentModes & ClsStyleInfoStringItemSplitter


        ' The preview is the costly step, and it is skipped when IncludeStylePreviewImage is
        ' False. The l_StylePrevImage and l_StylePrevImageMask keys are written in both branches,
        ' empty when there is no image, so the set of keys stays the same either way.
        If IncludeStylePreviewImage Then
            ' The preview fields are read only after this call, which receives
            ' RenderStyleEffectsToPreviewImage. Moving the reads above it would encode whatever
            ' images the fields held before.
            GetStylePreview(True, RenderStyleEffectsToPreviewImage)
            ' The preview and its mask are always encoded with Get_Bitmap_ImageJpegString at
            ' quality 85, whatever CompressStyleBitmaps_to_JPEG says. A missing image gives an
            ' empty value instead of a missing key.
            If l_StylePrevImage IsNot Nothing Then l_Objinf += "l_StylePrevImage" & ClsStyleInfoStringValueSplitter & Get_Bitmap_ImageJpegString(l_StylePrevImage, -1, -1, 85) & ClsStyleInfoStringItemSplitter Else l_Objinf += "l_StylePrevImage" & ClsStyleInfoStringValueSplitter & ClsStyleInfoStringItemSplitter
            If l_StylePrevImageMask IsNot Nothing Then l_Objinf += "l_StylePrevImageMask" & ClsStyleInfoStringValueSplitter & Get_Bitmap_ImageJpegString(l_StylePrevImageMask, -1, -1, 85) & ClsStyleInfoStringItemSplitter Else l_Objinf += "l_StylePrevImageMask" & ClsStyleInfoStringValueSplitter & ClsStyleInfoStringItemSplitter
        Else
            l_Objinf += "l_StylePrevImage" & ClsStyleInfoStringValueSplitter & ClsStyleInfoStringItemSplitter
            l_Objinf += "l_StylePrevImageMask" & ClsStyleInfoStringValueSplitter & ClsStyleInfoStringItemSplitter
        End If

        ' The gradient's file path and its own serialized data are written even for template
        ' output. The nested gradient string is placed as-is inside the value, without the
        ' separator swap used for the effects buffer.
        l_Objinf += "PosStyle_Gradient.GradFilePath" & ClsStyleInfoStringValueSplitter & PosStyle_Gradient.GradFilePath & ClsStyleInfoStringItemSplitter
        l_Objinf += "PosStyle_Gradient.GetGradientString" & ClsStyleInfoStringValueSplitter & PosStyle_Gradient.GetClassDataToString(False) & ClsStyleInfoStringItemSplitter
        ' The texture group follows the same rule as the gradient group. For a template, it is
        ' kept only when PosStyleType_UseTexture is nonzero.
        If ((Not CompressForTemplate) Or (CompressForTemplate And (PosStyleType_UseTexture <> 0))) Then
            l_Objinf += "PosStyle_Texture.lFilpH" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lFilpH & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Texture.lFlipV" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lFlipV & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Texture.lGrayScale" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lGrayScale & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Texture.Get_lImageFilePath_InnerString" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.Get_lImageFilePath_InnerString & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Texture.LName" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.LName & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Texture.lNegative" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lNegative & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Texture.lResizeRetio" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lResizeRetio & ClsStyleInfoStringItemSplitter

            l_Objinf += "PosStyle_Texture.ScaleX" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.ScaleX & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Texture.ScaleY" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.ScaleY & ClsStyleInfoStringItemSplitter

            l_Objinf += "PosStyle_Texture.lRotateAngle" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lRotateAngle & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Texture.StyleCustomTexturePattern_OffsetX_Prec" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.StyleCustomTexturePattern_OffsetX_Prec & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Texture.StyleCustomTexturePattern_OffsetY_Prec" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.StyleCustomTexturePattern_OffsetY_Prec & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Texture.lIntensity" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lIntensity & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Texture.lDepth" & ClsStyleInfoStringValueSplitter & PosStyle_Texture.lDepth & ClsStyleInfoStringItemSplitter
        End If

        ' For a template, the pattern group is kept when the selected style is either the custom
        ' or the default pattern. It holds the same fields as the texture group, read from
        ' PosStyle_Pattern instead of PosStyle_Texture.
        If ((Not CompressForTemplate) Or (CompressForTemplate And ((PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Pattern) Or (PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Defualt_Pattern)))) Then
            l_Objinf += "PosStyle_Pattern.lFilpH" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lFilpH & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Pattern.lFlipV" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lFlipV & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Pattern.lGrayScale" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lGrayScale & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Pattern.Get_lImageFilePath_InnerString" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.Get_lImageFilePath_InnerString & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Pattern.LName" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.LName & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Pattern.lNegative" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lNegative & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Pattern.lResizeRetio" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lResizeRetio & ClsStyleInfoStringItemSplitter

            l_Objinf += "PosStyle_Pattern.ScaleX" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.ScaleX & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Pattern.ScaleY" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.ScaleY & ClsStyleInfoStringItemSplitter

            l_Objinf += "PosStyle_Pattern.lRotateAngle" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lRotateAngle & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Pattern.lIntensity" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lIntensity & ClsStyleInfoStringItemSplitter
            l_Objinf += "PosStyle_Pattern.lDepth" & ClsStyleInfoStringValueSplitter & PosStyle_Pattern.lDepth & ClsStyleInfoStringItemSplitter
        End If
        ' The enabled flag is always written, even when the buffer itself ends up written as an
        ' empty value below.
        l_Objinf += "PosStyle_RelatedEffectsBuffer_Enabled" & ClsStyleInfoStringValueSplitter & PosStyle_RelatedEffectsBuffer_Enabled & ClsStyleInfoStringItemSplitter
        ' Both conditions are joined with And, not AndAlso, so both are evaluated. The buffer is
        ' serialized only when it exists and the flag is on; otherwise the key gets an empty
        ' value.
        If PosStyle_RelatedEffectsBuffer IsNot Nothing And PosStyle_RelatedEffectsBuffer_Enabled Then
            ' The effects text uses the same separators as this record. Both separators are
            ' replaced with the Temp versions so the whole effects string stays one value when the
            ' outer record is split. Reading it back means mapping the Temp separators back before
            ' parsing the effects data. CompressForTemplate is passed on, so the effects data is
            ' trimmed the same way.
            l_Objinf += "PosStyle_RelatedEffectsBuffer" & ClsStyleInfoStringValueSplitter & Replace(Replace(PosStyle_RelatedEffectsBuffer.GetVObjEffectsDataToString(False, CompressForTemplate), ClsStyleInfoStringValueSplitter, TempClsStyleInfoStringValueSplitter), ClsStyleInfoStringItemSplitter, TempClsStyleInfoStringItemSplitter) & ClsStyleInfoStringItemSplitter
        Else
            l_Objinf += "PosStyle_RelatedEffectsBuffer" & ClsStyleInfoStringValueSplitter & ClsStyleInfoStringItemSplitter
        End If
        ' The four grid hatch settings are written whatever the style type or compression setting.
        l_Objinf += "UseGridHatch" & ClsStyleInfoStringValueSplitter & UseGridHatch & ClsStyleInfoStringItemSplitter
        l_Objinf += "GridHatchStyle" & ClsStyleInfoStringValueSplitter & GridHatchStyle & ClsStyleInfoStringItemSplitter
        l_Objinf += "GridHatchAngle" & ClsStyleInfoStringValueSplitter & GridHatchAngle & ClsStyleInfoStringItemSplitter
        l_Objinf += "GridHatchInvert" & ClsStyleInfoStringValueSplitter & GridHatchInvert & ClsStyleInfoStringItemSplitter
        ' For a template, the custom image settings are kept only when the selected style is
        ' PosStyleType_Custom_Image. Its back colour is written as an ARGB integer like the other
        ' colours.
        If ((Not CompressForTemplate) Or (CompressForTemplate And (PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image))) Then
            l_Objinf += "StyleCustomImagePath" & ClsStyleInfoStringValueSplitter & StyleCustomImagePath & ClsStyleInfoStringItemSplitter
            l_Objinf += "l_StyleCustomImageScale" & ClsStyleInfoStringValueSplitter & l_StyleCustomImageScale & ClsStyleInfoStringItemSplitter
            l_Objinf += "StyleCustomImageAngle" & ClsStyleInfoStringValueSplitter & StyleCustomImageAngle & ClsStyleInfoStringItemSplitter
            l_Objinf += "StyleCustomImageWrapMode" & ClsStyleInfoStringValueSplitter & StyleCustomImageWrapMode & ClsStyleInfoStringItemSplitter
            l_Objinf += "StyleCustomImage_OffsetX_Prec" & ClsStyleInfoStringValueSplitter & StyleCustomImage_OffsetX_Prec & ClsStyleInfoStringItemSplitter
            l_Objinf += "StyleCustomImage_OffsetY_Prec" & ClsStyleInfoStringValueSplitter & StyleCustomImage_OffsetY_Prec & ClsStyleInfoStringItemSplitter

            l_Objinf += "StyleCustomImageBackColor" & ClsStyleInfoStringValueSplitter & StyleCustomImageBackColor.ToArgb & ClsStyleInfoStringItemSplitter

            l_Objinf += "l_StyleCustomImageScaleRatioX" & ClsStyleInfoStringValueSplitter & l_StyleCustomImageScaleRatioX & ClsStyleInfoStringItemSplitter
            l_Objinf += "l_StyleCustomImageScaleRatioY" & ClsStyleInfoStringValueSplitter & l_StyleCustomImageScaleRatioY & ClsStyleInfoStringItemSplitter
        End If
        ' NeedSaveBitmaps() gives the default decision, and AlwaysSaveStyleBitmaps can only force
        ' it to True. The NeedSaveBitmaps item records the final value, so a reader knows whether
        ' the bitmap items follow.
        Dim l_NeedSaveBitmaps As Boolean = NeedSaveBitmaps()
        If AlwaysSaveStyleBitmaps = True Then l_NeedSaveBitmaps = True
        l_Objinf += "NeedSaveBitmaps" & ClsStyleInfoStringValueSplitter & l_NeedSaveBitmaps & ClsStyleInfoStringItemSplitter
        ' PNG is the default format. It stays PNG whenever bitmaps are not saved, and in that case
        ' the BitmapsDataFormat item is not written at all.
        Dim JpegComp As PPP_InnerFileCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
        If l_NeedSaveBitmaps Then
            If CompressStyleBitmaps_to_JPEG = True Then JpegComp = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG Else JpegComp = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
            ' The format is written as its enum value, placed before the bitmap items so a reader
            ' knows how to decode them.
            l_Objinf += "BitmapsDataFormat" & ClsStyleInfoStringValueSplitter & JpegComp & ClsStyleInfoStringItemSplitter


            ' These four locals are declared without a value, so any one that no branch below
            ' assigns stays Nothing. Nothing concatenates as an empty string, so its key is still
            ' written, with an empty value.
            Dim StylePatternImageDatastr As String, lStyleBackImageDatastr As String, lImageMaskDatastr As String, lStyleTextureImageDatastr As String
            Select Case JpegComp
                Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
                    ' Only the image belonging to the selected style is encoded. For example, with
                    ' PosStyleType_Custom_Pattern, StyleCustomImage and StyleCustomImageMask stay
                    ' empty even if they hold bitmaps, and the reverse holds for
                    ' PosStyleType_Custom_Image. AlwaysSaveStyleBitmaps turns on this section but
                    ' does not widen this choice.
                    Select Case PosStyleType_SelectedStyle
                        Case PosStyleType.PosStyleType_Custom_Pattern
                            If PosStyle_Pattern.lImage IsNot Nothing Then StylePatternImageDatastr = Get_Bitmap_ImagePNGString(PosStyle_Pattern.lImage, -1, -1, True) Else StylePatternImageDatastr = ""
                        Case PosStyleType.PosStyleType_Custom_Image
                            If StyleCustomImage IsNot Nothing Then lStyleBackImageDatastr = Get_Bitmap_ImagePNGString(StyleCustomImage, -1, -1, True) Else lStyleBackImageDatastr = ""
                            If StyleCustomImageMask IsNot Nothing Then lImageMaskDatastr = Get_Bitmap_ImagePNGString(StyleCustomImageMask, -1, -1, True) Else lImageMaskDatastr = ""
                    End Select
                    ' The texture bitmap is chosen by PosStyleType_UseTexture, not by the selected
                    ' style. It is encoded only for PosStyleTexture_CustomTexture, alongside
                    ' whichever style bitmap was chosen above.
                    If PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture Then
                        If PosStyle_Texture.lImage IsNot Nothing Then lStyleTextureImageDatastr = Get_Bitmap_ImagePNGString(PosStyle_Texture.lImage, -1, -1, True) Else lStyleTextureImageDatastr = ""
                    End If
                ' The JPEG branch mirrors the PNG branch case by case, using
                ' Get_Bitmap_ImageJpegString at quality 85. That quality loss is the trade-off
                ' CompressStyleBitmaps_to_JPEG accepts to get a shorter string.
                Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
                    Select Case PosStyleType_SelectedStyle
                        Case PosStyleType.PosStyleType_Custom_Pattern
                            If PosStyle_Pattern.lImage IsNot Nothing Then StylePatternImageDatastr = Get_Bitmap_ImageJpegString(PosStyle_Pattern.lImage, -1, -1, 85) Else StylePatternImageDatastr = ""
                        Case PosStyleType.PosStyleType_Custom_Image
                            If StyleCustomImage IsNot Nothing Then lStyleBackImageDatastr = Get_Bitmap_ImageJpegString(StyleCustomImage, -1, -1, 85) Else lStyleBackImageDatastr = ""
                            If StyleCustomImageMask IsNot Nothing Then lImageMaskDatastr = Get_Bitmap_ImageJpegString(StyleCustomImageMask, -1, -1, 85) Else lImageMaskDatastr = ""
                    End Select
                    If PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_CustomTexture Then
                        If PosStyle_Texture.lImage IsNot Nothing Then lStyleTextureImageDatastr = Get_Bitmap_ImageJpegString(PosStyle_Texture.lImage, -1, -1, 85) Else lStyleTextureImageDatastr = ""
                    End If
            End Select
            ' The four bitmap keys are always written together in this fixed order: pattern,
            ' custom image, mask, texture. With a custom pattern and a custom texture, the first
            ' and last carry data and the middle two are empty.
            l_Objinf += "PosStyle_Pattern.lImage" & ClsStyleInfoStringValueSplitter & StylePatternImageDatastr & ClsStyleInfoStringItemSplitter & "StyleCustomImage" & ClsStyleInfoStringValueSplitter & lStyleBackImageDatastr & ClsStyleInfoStringItemSplitter & "StyleCustomImageMask" & ClsStyleInfoStringValueSplitter & lImageMaskDatastr & ClsStyleInfoStringItemSplitter & "PosStyle_Texture.lImage" & ClsStyleInfoStringValueSplitter & lStyleTextureImageDatastr & ClsStyleInfoStringItemSplitter
        End If

        ' The return value is set only here. If an error skipped this line, the function would
        ' return Nothing.
        GetClassDataToString = l_Objinf
' Exit Function keeps normal execution from falling into the ErrRet handler below.
Exit Function
ErrRet:
        ' Resume Next returns to the statement after the one that raised the error. The loop-free,
        ' straight-line body then continues appending the remaining items.
        Resume Next
    End Function
End Class
