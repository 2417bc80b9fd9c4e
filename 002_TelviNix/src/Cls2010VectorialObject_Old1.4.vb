' Builds a text record of a vector object by appending name/value entries in a fixed order. Each
' entry is introduced by VectObjectItemSplitter(-1), and its name and value are separated by
' VectObjectItemNameValueSplitter(-1). The record opens with a version tag and closes with an EOF
' entry. Plain fields are written directly, while the fill, outline and mask styles, the effects
' and an attached caption object are serialized by their own methods and embedded as single
' values. Bitmap buffers carry encoded image data only when the caller's flags and the object's
' buffer state allow it; otherwise their keys are still written with empty values.
Partial Public Class Cls2010VectorialObject_Old1

    ''' <summary>
    ''' Returns the finished record. The optional arguments decide which bitmap entries carry data,
    ''' how they are encoded, and whether the VObjBitmapBuffersCompresstionFormat entry appears at
    ''' all. They also set the JPEG flag handed to the nested style serializers. Every other key is
    ''' written on every run that completes without errors.
    ''' </summary>
    Public Function GetVObjDataToString(Optional ByVal IncludeBufferData As Boolean = False, Optional ByVal IncludePreviewSmallBitmapsBufferData As Boolean = True, Optional ByVal CompressSavedBufferedImages As Boolean = True, Optional ByVal VObjBitmapBuffersCompresstionFormat As PPP_InnerFileCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG) As String

        ' A statement that throws jumps to Out, whose Resume Next continues with the statement
        ' after it. The failed assignment never completes, so only that entry is lost. The
        ' function still returns everything appended before and after it.
        On Error GoTo Out
        Dim CompressAsJpeg As Boolean = False

        ' CompressAsJpeg is True only for the JPEG format. It is passed as the first argument of
        ' each nested style's GetClassDataToString, so the styles receive a flag derived from the
        ' same format option as the object buffers.
        If VObjBitmapBuffersCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG Then
            CompressAsJpeg = True
        End If

        ' The record starts with the item splitter itself rather than with a name. Its first entry
        ' holds the fixed tag "V1.21".
        GetVObjDataToString = VectObjectItemSplitter(-1) & "PPP_ClsShapeVectorialObj_Data" & VectObjectItemNameValueSplitter(-1) & "V1.21"
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "PPP_VObj_Type" & VectObjectItemNameValueSplitter(-1) & Me.ObjectType

        ' Numbers here and below are turned into text by the & operator's implicit conversion,
        ' which follows the current culture. For example, a Double of 1.5 can be written as "1,5"
        ' on some systems, so a reader must parse with matching settings.
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "Width" & VectObjectItemNameValueSplitter(-1) & Me.Width
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "Height" & VectObjectItemNameValueSplitter(-1) & Me.Height
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "Angle" & VectObjectItemNameValueSplitter(-1) & Me.Angle
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "FillOpacity" & VectObjectItemNameValueSplitter(-1) & FillOpacity
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "AntiAlias" & VectObjectItemNameValueSplitter(-1) & AntiAlias
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "Density" & VectObjectItemNameValueSplitter(-1) & Density
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "Feather" & VectObjectItemNameValueSplitter(-1) & Feather
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "SharpFeather" & VectObjectItemNameValueSplitter(-1) & SharpFeather
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ShapeLibrary" & VectObjectItemNameValueSplitter(-1) & ShapeLibrary
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ShapeID" & VectObjectItemNameValueSplitter(-1) & ShapeID
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ShapeDrawStyle" & VectObjectItemNameValueSplitter(-1) & Me.ShapeDrawStyle

        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ShapeOutlineW" & VectObjectItemNameValueSplitter(-1) & ShapeOutlineW
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ShapeOutlineOpc" & VectObjectItemNameValueSplitter(-1) & ShapeOutlineOpc

        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "Xl1" & VectObjectItemNameValueSplitter(-1) & Xl1
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "Yl1" & VectObjectItemNameValueSplitter(-1) & Yl1
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "Xl2" & VectObjectItemNameValueSplitter(-1) & Xl2
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "Yl2" & VectObjectItemNameValueSplitter(-1) & Yl2

        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "LineW" & VectObjectItemNameValueSplitter(-1) & LineW
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "LineSCap" & VectObjectItemNameValueSplitter(-1) & LineSCap
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "LineECap" & VectObjectItemNameValueSplitter(-1) & LineECap
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "LineDashStyle" & VectObjectItemNameValueSplitter(-1) & LineDashStyle
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "LineDashCap" & VectObjectItemNameValueSplitter(-1) & LineDashCap

        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "RtfText" & VectObjectItemNameValueSplitter(-1) & RtfText
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "NegativeText" & VectObjectItemNameValueSplitter(-1) & NegativeText
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "TextPath" & VectObjectItemNameValueSplitter(-1) & TextPath
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "AngleFollowPath" & VectObjectItemNameValueSplitter(-1) & AngleFollowPath
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ReversePath" & VectObjectItemNameValueSplitter(-1) & ReversePath
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "BaseAngle" & VectObjectItemNameValueSplitter(-1) & BaseAngle
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "AngleIncrement" & VectObjectItemNameValueSplitter(-1) & AngleIncrement
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "StartPointPre" & VectObjectItemNameValueSplitter(-1) & StartPointPre
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "TextPathLengthPre" & VectObjectItemNameValueSplitter(-1) & TextPathLengthPre
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "AutoPathLength" & VectObjectItemNameValueSplitter(-1) & AutoPathLength
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "AutoPathLenCharsDensity" & VectObjectItemNameValueSplitter(-1) & AutoPathLenCharsDensity
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "AutoPathLenFixedSpace" & VectObjectItemNameValueSplitter(-1) & AutoPathLenFixedSpace
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "TextOverPath_Path" & VectObjectItemNameValueSplitter(-1) & TextOverPath_Path

        ' FillStyle is serialized with the JPEG flag plus fixed True/False arguments. Unlike the
        ' outline and mask styles below, it has no Nothing check, so when it is absent this entry
        ' is skipped through the error handler instead of being written empty.
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "FillStyle" & VectObjectItemNameValueSplitter(-1) & FillStyle.GetClassDataToString(CompressAsJpeg, True, False, False, False)

        ' A missing outline style still writes the ShapeOutlineStyle key with an empty value, so
        ' the key is present either way. The mask style below follows the same pattern.
        If Not (Me.ShapeOutlineStyle Is Nothing) Then

            GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ShapeOutlineStyle" & VectObjectItemNameValueSplitter(-1) & ShapeOutlineStyle.GetClassDataToString(CompressAsJpeg, True, False, False, False)
        Else
            GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ShapeOutlineStyle" & VectObjectItemNameValueSplitter(-1) & ""
        End If

        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "BlendMode" & VectObjectItemNameValueSplitter(-1) & BlendMode
        ' CStr writes the Boolean as "True" or "False".
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "Visible" & VectObjectItemNameValueSplitter(-1) & CStr(Me.Visible)

        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "EffectsSecurityBorder" & VectObjectItemNameValueSplitter(-1) & Me.EffectsSecurityBorder

        If Not (VectBitmapMaskStyle Is Nothing) Then
            GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectBitmapMaskStyle" & VectObjectItemNameValueSplitter(-1) & VectBitmapMaskStyle.GetClassDataToString(CompressAsJpeg, True, False, False, False)

        Else
            GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectBitmapMaskStyle" & VectObjectItemNameValueSplitter(-1) & ""

        End If

        ' The effects object serializes itself with both flags False, and its whole output becomes
        ' the value of one entry.
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VObjEffectsData" & VectObjectItemNameValueSplitter(-1) & VObjEffects.GetVObjEffectsDataToString(False, False)

        ' Previews need both the caller's flag and available buffers. VB's And does not
        ' short-circuit, so both operands are evaluated every time.
        If IncludePreviewSmallBitmapsBufferData And Me.BuffersAvailable Then
            ' Both previews go through the JPEG encoder with the arguments 200, 200 and 85. The
            ' full-size JPEG path below uses -1, -1 and 85 instead.
            GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectPreviewBitmapPicBuffer" & VectObjectItemNameValueSplitter(-1) & MdlMain.Get_Bitmap_ImageJpegString(Me.PicBfr, 200, 200, 85)
            GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectPreviewBitmapMaskBuffer" & VectObjectItemNameValueSplitter(-1) & MdlMain.Get_Bitmap_ImageJpegString(Me.MskBfr, 200, 200, 85)

        Else
            GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectPreviewBitmapPicBuffer" & VectObjectItemNameValueSplitter(-1) & ""
            GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectPreviewBitmapMaskBuffer" & VectObjectItemNameValueSplitter(-1) & ""
        End If

        ' Full buffers need three things: IncludeBufferData, BuffersAvailable and
        ' HighComplexityVObject(). Every branch of this block writes VectBitmapPicBuffer and
        ' VectBitmapMaskBuffer exactly once, so those keys are always present and only their
        ' values vary.
        If IncludeBufferData Then
            ' Because And does not short-circuit, HighComplexityVObject() is called even when
            ' BuffersAvailable is False.
            If Me.BuffersAvailable And Me.HighComplexityVObject() Then
                ' The format entry is written only on this path, just before the buffers. A reader
                ' therefore finds it only in records where real buffer data was requested and
                ' possible.
                GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VObjBitmapBuffersCompresstionFormat" & VectObjectItemNameValueSplitter(-1) & VObjBitmapBuffersCompresstionFormat
                ' With PNG, both buffers go through the PNG encoder using
                ' CompressSavedBufferedImages. With JPEG, only the picture changes encoder. Any
                ' other value writes both buffers empty.
                Select Case VObjBitmapBuffersCompresstionFormat
                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
                        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectBitmapPicBuffer" & VectObjectItemNameValueSplitter(-1) & MdlMain.Get_Bitmap_ImagePNGString(Me.PicBfr, -1, -1, CompressSavedBufferedImages)
                        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectBitmapMaskBuffer" & VectObjectItemNameValueSplitter(-1) & MdlMain.Get_Bitmap_ImagePNGString(Me.MskBfr, -1, -1, CompressSavedBufferedImages)
                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
                        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectBitmapPicBuffer" & VectObjectItemNameValueSplitter(-1) & MdlMain.Get_Bitmap_ImageJpegString(Me.PicBfr, -1, -1, 85)
                        ' In JPEG mode the mask is still passed to the PNG encoder with the
                        ' compression flag, so only the picture buffer differs between the two
                        ' formats.
                        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectBitmapMaskBuffer" & VectObjectItemNameValueSplitter(-1) & MdlMain.Get_Bitmap_ImagePNGString(Me.MskBfr, -1, -1, CompressSavedBufferedImages)
                    ' For an unlisted format, the format entry above is still written but both
                    ' buffer values are empty.
                    Case Else
                        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectBitmapPicBuffer" & VectObjectItemNameValueSplitter(-1) & ""
                        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectBitmapMaskBuffer" & VectObjectItemNameValueSplitter(-1) & ""

                End Select

            Else
                ' Buffers that exist but fail the complexity test, or buffers that are absent,
                ' give empty values here.
                GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectBitmapPicBuffer" & VectObjectItemNameValueSplitter(-1) & ""
                GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectBitmapMaskBuffer" & VectObjectItemNameValueSplitter(-1) & ""
            End If
        Else
            ' When the caller does not ask for buffers, neither the format entry nor any image
            ' data is written, only the two empty keys.
            GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectBitmapPicBuffer" & VectObjectItemNameValueSplitter(-1) & ""
            GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "VectBitmapMaskBuffer" & VectObjectItemNameValueSplitter(-1) & ""
        End If

        ' The center coordinates come after the bitmap entries. Entry order is fixed by the
        ' sequence of statements, so moving a line changes the layout every reader sees.
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "xCenter" & VectObjectItemNameValueSplitter(-1) & xCenter
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "yCenter" & VectObjectItemNameValueSplitter(-1) & yCenter

        ' Keys are literal strings that a reader must match exactly, including ObjectCommets as
        ' spelled here.
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ObjectName" & VectObjectItemNameValueSplitter(-1) & Me.ObjectName
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ObjectDescription" & VectObjectItemNameValueSplitter(-1) & Me.ObjectDescription
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ObjectCommets" & VectObjectItemNameValueSplitter(-1) & Me.ObjectCommets
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ObjectCopyrights" & VectObjectItemNameValueSplitter(-1) & ObjectCopyrights
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ObjectAuthor" & VectObjectItemNameValueSplitter(-1) & Me.ObjectAuthor

        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ObjectNotes1" & VectObjectItemNameValueSplitter(-1) & ObjectNotes1
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ObjectNotes2" & VectObjectItemNameValueSplitter(-1) & ObjectNotes2
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ObjectNotes3" & VectObjectItemNameValueSplitter(-1) & ObjectNotes3

        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "AutoStyleMode" & VectObjectItemNameValueSplitter(-1) & AutoStyleMode
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "AutoStyleButtonIndex" & VectObjectItemNameValueSplitter(-1) & AutoStyleButtonIndex
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "AutoStyleByMouseButton" & VectObjectItemNameValueSplitter(-1) & AutoStyleByMouseButton

        ' Colors are stored as the signed 32-bit value from ToArgb. For example, opaque red
        ' (A=255, R=255, G=0, B=0) is 0xFFFF0000, which is written as -65536.
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "AutoStyleLeftColor" & VectObjectItemNameValueSplitter(-1) & l_AutoStyleLeftColor.ToArgb
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "AutoStyleRightColor" & VectObjectItemNameValueSplitter(-1) & l_AutoStyleRightColor.ToArgb

        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ObjectKEY" & VectObjectItemNameValueSplitter(-1) & ObjectKEY

        ' The path string from vShape is passed through ConvPath before it is written. If vShape
        ' is Nothing, the call throws and the handler drops only this entry.
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "ShapeHQGdiPPathStr" & VectObjectItemNameValueSplitter(-1) & ConvPath(vShape.ShapeHQGdiPPathStr)

        ' The HTML attribute and action fields that follow are written as raw strings, one entry
        ' each, with no conversion.
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "HTML_Attr_ALT" & VectObjectItemNameValueSplitter(-1) & HTML_Attr_ALT
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "HTML_Attr_LinkToURL" & VectObjectItemNameValueSplitter(-1) & HTML_Attr_LinkToURL
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "HTML_Attr_ID" & VectObjectItemNameValueSplitter(-1) & HTML_Attr_ID

        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "HTML_Attr_OnMouseOver" & VectObjectItemNameValueSplitter(-1) & HTML_Attr_OnMouseOver
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "HTML_Attr_OnClick" & VectObjectItemNameValueSplitter(-1) & HTML_Attr_OnClick
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "HTML_Attr_OnMouseOut" & VectObjectItemNameValueSplitter(-1) & HTML_Attr_OnMouseOut
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "HTML_Attr_OnMouseUp" & VectObjectItemNameValueSplitter(-1) & HTML_Attr_OnMouseUp
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "HTML_Attr_OnMouseDown" & VectObjectItemNameValueSplitter(-1) & HTML_Attr_OnMouseDown

        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "HTML_Action_OnMouseOver" & VectObjectItemNameValueSplitter(-1) & HTML_Action_OnMouseOver
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "HTML_Action_OnMouseDown" & VectObjectItemNameValueSplitter(-1) & HTML_Action_OnMouseDown

        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "HTML_Attr_OtherObjAttrs" & VectObjectItemNameValueSplitter(-1) & HTML_Attr_OtherObjAttrs
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "HTML_Attr_Style" & VectObjectItemNameValueSplitter(-1) & HTML_Attr_Style
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "HTML_Attr_Class" & VectObjectItemNameValueSplitter(-1) & HTML_Attr_Class

        ' The preview background colors use the same ToArgb integer form as the auto-style colors
        ' above.
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "PrevBGclr1" & VectObjectItemNameValueSplitter(-1) & PrevBGclr1.ToArgb
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "PrevBGclr2" & VectObjectItemNameValueSplitter(-1) & PrevBGclr2.ToArgb
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "CustomObjWHProp" & VectObjectItemNameValueSplitter(-1) & CustomObjWHProp

        ' A missing caption object still writes the CaptionAttachedVObj key with an empty value.
        If CaptionAttachedVObj IsNot Nothing Then
            ' The caption's serializer gets this call's four options plus True and False, so the
            ' buffer and compression choices carry down one level. Its output is reversed
            ' character by character with StrReverse, so a reader must reverse the value back
            ' before splitting it into entries.
            GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "CaptionAttachedVObj" & VectObjectItemNameValueSplitter(-1) & StrReverse(CaptionAttachedVObj.GetVObjDataToString(IncludeBufferData, IncludePreviewSmallBitmapsBufferData, CompressSavedBufferedImages, VObjBitmapBuffersCompresstionFormat, True, False))
        Else
            GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "CaptionAttachedVObj" & VectObjectItemNameValueSplitter(-1) & ""
        End If

        ' The EOF entry with the text "END OF FILE" is the last entry written.
        GetVObjDataToString = GetVObjDataToString & VectObjectItemSplitter(-1) & "EOF" & VectObjectItemNameValueSplitter(-1) & "END OF FILE"
        ' Exit Function returns the built string and keeps execution out of Out. Reaching Resume
        ' Next there with no active error would itself raise an error.
        Exit Function
Out:
        ' After a failure, execution continues at the statement following the one that threw. The
        ' function value keeps everything appended so far.
        Resume Next
    End Function

End Class
