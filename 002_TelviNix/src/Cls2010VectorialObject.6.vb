' Turns the object's full state into one string of named items, each written as the item splitter,
' the name, the name/value splitter and the value, and closed by an EOF item. Scalar properties
' come first, followed by effects, previews, metadata, HTML attributes and nested style classes,
' which serialize themselves through their own GetClassDataToString. Full-size bitmap buffers come
' last. The optional arguments choose which heavy parts (effects, preview bitmaps, full buffers)
' are included and how images are encoded. Runtime errors do not end the call: the handler resumes
' at the next statement, so a failing item is skipped and the rest are still written.
Imports System.IO
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging


Partial Public Class Cls2010VectorialObject
    Implements System.IDisposable
    'HTML TAGs

    'BEGIN HTML DECLARES / PROPERTIES / CODEGEN ===============
    'SPECIAL DECLARES FOR HTML LINK STRING


    'ACTIONS AND SCRIPT ENGINE
    'END HTML DECLARES / PROPERTIES / CODEGEN ===============


    Public Function GetVObjDataToString(Optional IncludeBufferData As Boolean = False, Optional IncludePreviewSmallBitmapsBufferData As Boolean = True,
       Optional CompressSavedBufferedImages As Boolean = True, Optional VObjBitmapBuffersCompresstionFormat As _
       PPP_InnerFileCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG,
       Optional IncludeEffectsClass As Boolean = True, Optional ByVal CompressForTemplate As Boolean = False) As String
        ' Any runtime error jumps to ErrHandler, which resumes at the statement after the failing
        ' one. A failed append leaves DataString unchanged, so that one item is missing and the
        ' later items are still added.
        On Error GoTo ErrHandler
        Dim DataString As String
        Dim UseJpegForStyleClassBaseImages As Boolean = False
        ' Choosing JPEG for the bitmap buffers also makes every style class below write its base
        ' images as JPEG. PNG or any other format leaves this False.
        If VObjBitmapBuffersCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG Then
            UseJpegForStyleClassBaseImages = True
        End If

        Dim IncludeStyleClassVoStockArray As Boolean      'vobj bitmap mask stock gradient cache
        ' Only vectorial bitmap objects pass True for the stock array, and it applies only to
        ' FillStyle and ShapeOutlineStyle. BackStyle, VectBitmapMaskStyle and AlphaMaskStyle
        ' always pass False in that position.
        If Me.ObjectType = SelectionObjectType.type_VectorialBitmap Then
            IncludeStyleClassVoStockArray = True
        Else
            IncludeStyleClassVoStockArray = False
        End If

        ' Both splitters are fetched once and reused for every item. Because each item begins with
        ' Itm_Splitter, the result itself starts with a splitter; for example, Width 120 becomes
        ' splitter + "Width" + name/value splitter + "120".
        Dim Itm_Splitter As String = VectObjectItemSplitter(-1)
        Dim ItemNameValueStringSplitter As String = VectObjectItemNameValueSplitter(-1)

        ' The first item names the data block and carries the version string, so it must stay at
        ' the front.
        DataString = Itm_Splitter & "PPP_ClsShapeVectorialObj_Data" & ItemNameValueStringSplitter & "V1.39" 'added customobjwhprop

        ' Values that are not strings go through Visual Basic's implicit conversion, which follows
        ' the current culture, so a Double such as 1.5 can be written as "1,5" on some systems.
        ' Only the line ends below are forced to the "R" format.
        DataString = DataString & Itm_Splitter & "PPP_VObj_Type" & ItemNameValueStringSplitter & Me.ObjectType
        DataString = DataString & Itm_Splitter & "Width" & ItemNameValueStringSplitter & Me.Width
        DataString = DataString & Itm_Splitter & "Height" & ItemNameValueStringSplitter & Me.Height
        DataString = DataString & Itm_Splitter & "Angle" & ItemNameValueStringSplitter & Me.Angle
        DataString = DataString & Itm_Splitter & "FillOpacity" & ItemNameValueStringSplitter & Me.FillOpacity
        DataString = DataString & Itm_Splitter & "AntiAlias" & ItemNameValueStringSplitter & Me.AntiAlias
        DataString = DataString & Itm_Splitter & "Density" & ItemNameValueStringSplitter & Me.Density
        DataString = DataString & Itm_Splitter & "Feather" & ItemNameValueStringSplitter & Me.Feather
        DataString = DataString & Itm_Splitter & "SharpFeather" & ItemNameValueStringSplitter & Me.SharpFeather
        DataString = DataString & Itm_Splitter & "ShapeLibrary" & ItemNameValueStringSplitter & Me.ShapeLibrary
        DataString = DataString & Itm_Splitter & "ShapeID" & ItemNameValueStringSplitter & Me.ShapeID
        DataString = DataString & Itm_Splitter & "ShapeDrawStyle" & ItemNameValueStringSplitter & Me.ShapeDrawStyle
        DataString = DataString & Itm_Splitter & "ShapeOutlineW" & ItemNameValueStringSplitter & Me.ShapeOutlineW
        DataString = DataString & Itm_Splitter & "ShapeOutlineOpc" & ItemNameValueStringSplitter & Me.ShapeOutlineOpc
        ' A line's ends are written to their last digit ("R"), so a line read back has exactly these ends.
        DataString = DataString & Itm_Splitter & "Xl1" & ItemNameValueStringSplitter & Me.Xl1.ToString("R")
        DataString = DataString & Itm_Splitter & "Yl1" & ItemNameValueStringSplitter & Me.Yl1.ToString("R")
        DataString = DataString & Itm_Splitter & "Xl2" & ItemNameValueStringSplitter & Me.Xl2.ToString("R")
        DataString = DataString & Itm_Splitter & "Yl2" & ItemNameValueStringSplitter & Me.Yl2.ToString("R")
        DataString = DataString & Itm_Splitter & "LineW" & ItemNameValueStringSplitter & Me.LineW
        DataString = DataString & Itm_Splitter & "LineSCap" & ItemNameValueStringSplitter & Me.LineSCap
        DataString = DataString & Itm_Splitter & "LineECap" & ItemNameValueStringSplitter & Me.LineECap
        DataString = DataString & Itm_Splitter & "LineJoinMode" & ItemNameValueStringSplitter & Me.LineJoinMode
        DataString = DataString & Itm_Splitter & "LineDashStyle" & ItemNameValueStringSplitter & Me.LineDashStyle
        DataString = DataString & Itm_Splitter & "LineDashCap" & ItemNameValueStringSplitter & Me.LineDashCap
        DataString = DataString & Itm_Splitter & "LineJoinMode" & ItemNameValueStringSplitter & Me.LineJoinMode
        '14.08.15
        DataString = DataString & Itm_Splitter & "ClosedCurve" & ItemNameValueStringSplitter & Me.ClosedCurve
        'RTF stuff
        DataString = DataString & Itm_Splitter & "RtfText" & ItemNameValueStringSplitter & Me.RtfText
        ' RtfText is written as raw text without any escaping of the splitters.
        DataString = DataString & Itm_Splitter & "NegativeText" & ItemNameValueStringSplitter & Me.NegativeText
        DataString = DataString & Itm_Splitter & "TextPath" & ItemNameValueStringSplitter & Me.TextPath
        DataString = DataString & Itm_Splitter & "AngleFollowPath" & ItemNameValueStringSplitter & Me.AngleFollowPath
        DataString = DataString & Itm_Splitter & "ReversePath" & ItemNameValueStringSplitter & Me.ReversePath
        DataString = DataString & Itm_Splitter & "BaseAngle" & ItemNameValueStringSplitter & Me.BaseAngle
        DataString = DataString & Itm_Splitter & "AngleIncrement" & ItemNameValueStringSplitter & Me.AngleIncrement
        DataString = DataString & Itm_Splitter & "StartPointPre" & ItemNameValueStringSplitter & Me.StartPointPre
        DataString = DataString & Itm_Splitter & "TextPathLengthPre" & ItemNameValueStringSplitter & Me.TextPathLengthPre
        DataString = DataString & Itm_Splitter & "AutoPathLength" & ItemNameValueStringSplitter & Me.AutoPathLength
        DataString = DataString & Itm_Splitter & "AutoPathLenCharsDensity" & ItemNameValueStringSplitter & Me.AutoPathLenCharsDensity
        DataString = DataString & Itm_Splitter & "AutoPathLenFixedSpace" & ItemNameValueStringSplitter & Me.AutoPathLenFixedSpace
        DataString = DataString & Itm_Splitter & "TextOverPath_Path" & ItemNameValueStringSplitter & Me.TextOverPath_Path

        DataString = DataString & Itm_Splitter & "PathInsetPre" & ItemNameValueStringSplitter & Me.PathInsetPre
        DataString = DataString & Itm_Splitter & "PathTensPre" & ItemNameValueStringSplitter & Me.PathTensPre

        DataString = DataString & Itm_Splitter & "BlendMode" & ItemNameValueStringSplitter & Me.BlendMode
        ' Boolean values convert to the words "True" or "False".
        DataString = DataString & Itm_Splitter & "Visible" & ItemNameValueStringSplitter & Me.Visible
        DataString = DataString & Itm_Splitter & "EffectsSecurityBorder" & ItemNameValueStringSplitter & Me.EffectsSecurityBorder

        ' When effects are left out, the item is still written with an empty value, so the item
        ' name is present in every case.
        If IncludeEffectsClass = True Then
            DataString = DataString & Itm_Splitter & "VObjEffectsData" & ItemNameValueStringSplitter & Me.VObjEffects.GetVObjEffectsDataToString(False, CompressForTemplate)
        Else
            DataString = DataString & Itm_Splitter & "VObjEffectsData" & ItemNameValueStringSplitter & ""
        End If

        ' Preview buffers need both the caller's flag and available buffers. Each buffer is passed
        ' with 200, 200 and quality 85, and here the mask also goes out as JPEG, unlike the
        ' full-size mask below, which is always PNG.
        If IncludePreviewSmallBitmapsBufferData And Me.BuffersAvailable Then
            DataString = DataString & Itm_Splitter & "VectPreviewBitmapPicBuffer" & ItemNameValueStringSplitter _
                                         & Get_Bitmap_ImageJpegString(PicBfr, 200, 200, 85)
            DataString = DataString & Itm_Splitter & "VectPreviewBitmapMaskBuffer" & ItemNameValueStringSplitter _
                                        & Get_Bitmap_ImageJpegString(MskBfr, 200, 200, 85)
        Else
            ' Empty values keep both preview item names in the output even when no preview is
            ' made.
            DataString = DataString & Itm_Splitter & "VectPreviewBitmapPicBuffer" & ItemNameValueStringSplitter & ""
            DataString = DataString & Itm_Splitter & "VectPreviewBitmapMaskBuffer" & ItemNameValueStringSplitter & ""
        End If
        DataString = DataString & Itm_Splitter & "xCenter" & ItemNameValueStringSplitter & Me.xCenter
        DataString = DataString & Itm_Splitter & "yCenter" & ItemNameValueStringSplitter & Me.yCenter
        DataString = DataString & Itm_Splitter & "ObjectName" & ItemNameValueStringSplitter & Me.ObjectName
        DataString = DataString & Itm_Splitter & "ObjectDescription" & ItemNameValueStringSplitter & Me.ObjectDescription
        DataString = DataString & Itm_Splitter & "ObjectCommets" & ItemNameValueStringSplitter & Me.ObjectCommets
        DataString = DataString & Itm_Splitter & "ObjectCopyrights" & ItemNameValueStringSplitter & Me.ObjectCopyrights
        DataString = DataString & Itm_Splitter & "ObjectAuthor" & ItemNameValueStringSplitter & Me.ObjectAuthor
        DataString = DataString & Itm_Splitter & "ObjectNotes1" & ItemNameValueStringSplitter & Me.ObjectNotes1
        DataString = DataString & Itm_Splitter & "ObjectNotes2" & ItemNameValueStringSplitter & Me.ObjectNotes2
        DataString = DataString & Itm_Splitter & "ObjectNotes3" & ItemNameValueStringSplitter & Me.ObjectNotes3
        DataString = DataString & Itm_Splitter & "AutoStyleMode" & ItemNameValueStringSplitter & Me.AutoStyleMode
        DataString = DataString & Itm_Splitter & "AutoStyleButtonIndex" & ItemNameValueStringSplitter & Me.AutoStyleButtonIndex
        DataString = DataString & Itm_Splitter & "AutoStyleByMouseButton" & ItemNameValueStringSplitter & Me.AutoStyleByMouseButton

        ' Colors are stored as signed ARGB integers, so opaque red (alpha 255, red 255) is written
        ' as -65536.
        DataString = DataString & Itm_Splitter & "AutoStyleLeftColor" & ItemNameValueStringSplitter & Me.l_AutoStyleLeftColor.ToArgb
        DataString = DataString & Itm_Splitter & "AutoStyleRightColor" & ItemNameValueStringSplitter & Me.l_AutoStyleRightColor.ToArgb

        DataString = DataString & Itm_Splitter & "ObjectKEY" & ItemNameValueStringSplitter & Me.ObjectKEY
        DataString = DataString & Itm_Splitter & "RelatedGroupClassID" & ItemNameValueStringSplitter & Me.RelatedGroupClassID
        ' The three font items are written only for text-over-path objects. For every other type
        ' they are left out entirely instead of being written empty.
        If Me.ObjectType = SelectionObjectType.type_TextOverPath Then
            DataString = DataString & Itm_Splitter & "FontTextOverPath_Name" & ItemNameValueStringSplitter & Me.FontTextOverPath.Name.Name
            DataString = DataString & Itm_Splitter & "FontTextOverPath_Style" & ItemNameValueStringSplitter & Me.FontTextOverPath.Style
            DataString = DataString & Itm_Splitter & "FontTextOverPath_Size" & ItemNameValueStringSplitter & Me.FontTextOverPath.Size
        End If

        ' The shape path string is passed through MdlPaths.ConvPath before it is written.
        DataString = DataString & Itm_Splitter & "ShapeHQGdiPPathStr" & ItemNameValueStringSplitter & MdlPaths.ConvPath(Me.vShape.ShapeHQGdiPPathStr)

        DataString = DataString & Itm_Splitter & "HTML_Attr_ALT" & ItemNameValueStringSplitter & Me.HTML_Attr_ALT
        DataString = DataString & Itm_Splitter & "HTML_Attr_LinkToURL" & ItemNameValueStringSplitter & Me.HTML_Attr_LinkToURL

        DataString = DataString & Itm_Splitter & "HTML_Attr_ID" & ItemNameValueStringSplitter & Me.HTML_Attr_ID
        DataString = DataString & Itm_Splitter & "HTML_Attr_OnMouseOver" & ItemNameValueStringSplitter & Me.HTML_Attr_OnMouseOver
        DataString = DataString & Itm_Splitter & "HTML_Attr_OnClick" & ItemNameValueStringSplitter & Me.HTML_Attr_OnClick
        DataString = DataString & Itm_Splitter & "HTML_Attr_OnMouseOut" & ItemNameValueStringSplitter & Me.HTML_Attr_OnMouseOut
        DataString = DataString & Itm_Splitter & "HTML_Attr_OnMouseUp" & ItemNameValueStringSplitter & Me.HTML_Attr_OnMouseUp
        DataString = DataString & Itm_Splitter & "HTML_Attr_OnMouseDown" & ItemNameValueStringSplitter & Me.HTML_Attr_OnMouseDown

        DataString = DataString & Itm_Splitter & "HTML_Action_OnMouseOver" & ItemNameValueStringSplitter & Me.HTML_Action_OnMouseOver
        DataString = DataString & Itm_Splitter & "HTML_Action_OnMouseDown" & ItemNameValueStringSplitter & Me.HTML_Action_OnMouseDown

        DataString = DataString & Itm_Splitter & "HTML_Attr_OtherObjAttrs" & ItemNameValueStringSplitter & Me.HTML_Attr_OtherObjAttrs

        DataString = DataString & Itm_Splitter & "HTML_Attr_Style" & ItemNameValueStringSplitter & Me.HTML_Attr_Style
        DataString = DataString & Itm_Splitter & "HTML_Attr_Class" & ItemNameValueStringSplitter & Me.HTML_Attr_Class


        ' Preview background colors use the same signed ARGB integer form as the auto-style
        ' colors.
        DataString = DataString & Itm_Splitter & "PrevBGclr1" & ItemNameValueStringSplitter & Me.PrevBGclr1.ToArgb
        DataString = DataString & Itm_Splitter & "PrevBGclr2" & ItemNameValueStringSplitter & Me.PrevBGclr2.ToArgb
        DataString = DataString & Itm_Splitter & "CustomObjWHProp" & ItemNameValueStringSplitter & Me.CustomObjWHProp
        DataString = DataString & Itm_Splitter & "VobjInnerCollection_KeyID" & ItemNameValueStringSplitter & Me.VobjInnerCollection_KeyID
        DataString = DataString & Itm_Splitter & "ExtraMargins" & ItemNameValueStringSplitter & Me.ExtraMargins
        DataString = DataString & Itm_Splitter & "BorderClipings" & ItemNameValueStringSplitter & Me.BorderClipings.GetClassDataToString


        ' BackStyle uses the shared JPEG choice but never includes the stock array.
        DataString = DataString & Itm_Splitter & "BackStyle" & ItemNameValueStringSplitter & Me.BackStyle.GetClassDataToString(UseJpegForStyleClassBaseImages, True, False, False, CompressForTemplate)

        ' Curve data is written only when the type is curve and vCurve exists. Because And
        ' evaluates both sides, both tests run every time. In all other cases the three names are
        ' still written, with empty values.
        If Me.ObjectType = SelectionObjectType.type_VectorialCurve And Not Me.vCurve Is Nothing Then
            DataString = DataString & Itm_Splitter & "CurveTensValue" & ItemNameValueStringSplitter & Me.CurveTensValue
            DataString = DataString & Itm_Splitter & "CurveObjPointsString" & ItemNameValueStringSplitter & Me.CurveObjPointsString
            DataString = DataString & Itm_Splitter & "ActiveCurvePointIndex" & ItemNameValueStringSplitter & Me.ActiveCurvePointIndex
        Else
            DataString = DataString & Itm_Splitter & "CurveTensValue" & ItemNameValueStringSplitter & ""
            DataString = DataString & Itm_Splitter & "CurveObjPointsString" & ItemNameValueStringSplitter & ""
            DataString = DataString & Itm_Splitter & "ActiveCurvePointIndex" & ItemNameValueStringSplitter & ""
        End If
        DataString = DataString & Itm_Splitter & "ObjectLock" & ItemNameValueStringSplitter & Me.ObjectLock
        DataString = DataString & Itm_Splitter & "MaskLockMode" & ItemNameValueStringSplitter & Me.MaskLockMode

        DataString = DataString & Itm_Splitter & "ObjectHaveAlphaMask" & ItemNameValueStringSplitter & Me.ObjectHaveAlphaMask
        DataString = DataString & Itm_Splitter & "ObjectAlphaMaskEnabled" & ItemNameValueStringSplitter & Me.ObjectAlphaMaskEnabled
        ' LinkVObjToStylePicker is written through its ToString.
        DataString = DataString & Itm_Splitter & "LinkVObjToStylePicker" & ItemNameValueStringSplitter & Me.LinkVObjToStylePicker.ToString

        DataString = DataString & Itm_Splitter & "RenderAlphaMaskTiming" & ItemNameValueStringSplitter & Me.RenderAlphaMaskTiming
        DataString = DataString & Itm_Splitter & "RenderClipingsTiming" & ItemNameValueStringSplitter & Me.RenderClipingsTiming

        DataString = DataString & Itm_Splitter & "Tag1" & ItemNameValueStringSplitter & Me.Tag1
        DataString = DataString & Itm_Splitter & "Tag2" & ItemNameValueStringSplitter & Me.Tag2
        DataString = DataString & Itm_Splitter & "Tag3" & ItemNameValueStringSplitter & Me.Tag3

        ' Thumbnails are written as PNG with -1, -1 and True. A missing thumbnail gives an empty
        ' value rather than dropping the item.
        If Not Me.PreviewImageThumb Is Nothing Then
            DataString = DataString & Itm_Splitter & "PreviewImageThumb" & ItemNameValueStringSplitter _
                                         & Get_Bitmap_ImagePNGString(Me.PreviewImageThumb, -1, -1, True)
        Else
            DataString = DataString & Itm_Splitter & "PreviewImageThumb" & ItemNameValueStringSplitter & ""
        End If

        If Not Me.PreviewAlphaMaskThumb Is Nothing Then
            DataString = DataString & Itm_Splitter & "PreviewAlphaMaskThumb" & ItemNameValueStringSplitter _
                                         & Get_Bitmap_ImagePNGString(Me.PreviewAlphaMaskThumb, -1, -1, True)
        Else
            DataString = DataString & Itm_Splitter & "PreviewAlphaMaskThumb" & ItemNameValueStringSplitter & ""
        End If


        ' The four style strings are built here but appended only after the buffer step, which
        ' fixes their place near the end of the output.
        Dim tRtnVal1 As String
        Dim tRtnVal2 As String
        Dim tRtnVal3 As String
        Dim tRtnVal4 As String
        tRtnVal1 = Me.FillStyle.GetClassDataToString(UseJpegForStyleClassBaseImages, True, IncludeStyleClassVoStockArray, False, CompressForTemplate)

        ' A missing outline style gives an empty value instead of a call on Nothing. The mask and
        ' alpha styles below follow the same pattern.
        If Me.ShapeOutlineStyle Is Nothing Then
            tRtnVal2 = ""
        Else
            tRtnVal2 = Me.ShapeOutlineStyle.GetClassDataToString(UseJpegForStyleClassBaseImages, True, IncludeStyleClassVoStockArray, False, CompressForTemplate)

        End If

        ' These hold the full-size buffer strings. Each one ends up either encoded image data or
        ' empty, depending on which label is reached.
        Dim TmpPicBfr As String
        Dim TmpMskBfr As String
        ' Full buffers are written only when the caller asks for them, buffers exist and
        ' HighComplexityVObject() returns True. Because And is used, HighComplexityVObject() runs
        ' even when BuffersAvailable is False.
        If IncludeBufferData Then
            If Me.BuffersAvailable And Me.HighComplexityVObject() Then
                ' The format item is appended before the encoding is tried. An unrecognized format
                ' therefore still leaves this item in the output, followed by empty buffer values.
                DataString = DataString & Itm_Splitter & "VObjBitmapBuffersCompresstionFormat" & ItemNameValueStringSplitter & CInt(VObjBitmapBuffersCompresstionFormat)

                ' PNG respects CompressSavedBufferedImages, JPEG uses quality 85, and any other
                ' format jumps to NoPics, which clears both buffers.
                Select Case VObjBitmapBuffersCompresstionFormat
                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
                        TmpPicBfr = Get_Bitmap_ImagePNGString(Me.PicBfr, -1, -1, CompressSavedBufferedImages)
                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
                        TmpPicBfr = Get_Bitmap_ImageJpegString(Me.PicBfr, -1, -1, 85)
                    Case Else
                        GoTo NoPics
                End Select
                ' The mask buffer is always PNG, whatever format was chosen for the picture
                ' buffer.
                TmpMskBfr = Get_Bitmap_ImagePNGString(Me.MskBfr, -1, -1, CompressSavedBufferedImages)
                ' Jumping past NoPics keeps the two encoded strings from being cleared.
                GoTo PicsProcessed
            End If
        End If
' Execution reaches this label either by falling through when any of the three conditions fails,
' or from the Case Else branch. In both cases the buffer items are written empty.
NoPics:
        TmpPicBfr = "" : TmpMskBfr = ""
' From this point the buffer strings are either encoded images or empty. If an encoding call
' raised an error, the variable is left unassigned and concatenates as an empty string.
PicsProcessed:

        ' A missing bitmap mask style gives an empty value. An existing one never includes the
        ' stock array.
        If Me.VectBitmapMaskStyle Is Nothing Then
            tRtnVal3 = ""
        Else
            tRtnVal3 = Me.VectBitmapMaskStyle.GetClassDataToString(UseJpegForStyleClassBaseImages, True, False, False, CompressForTemplate)

        End If

        If Me.AlphaMaskStyle Is Nothing Then
            tRtnVal4 = ""
        Else
            tRtnVal4 = Me.AlphaMaskStyle.GetClassDataToString(UseJpegForStyleClassBaseImages, True, False, False, CompressForTemplate)

        End If


        ' These six items are appended in one statement and in a fixed order: the fill and outline
        ' styles, the two full buffers, then the mask and alpha styles. When buffers are included,
        ' the format item written earlier comes before all six.
        DataString = DataString & Itm_Splitter & "FillStyle" & ItemNameValueStringSplitter & tRtnVal1 &
            Itm_Splitter & "ShapeOutlineStyle" & ItemNameValueStringSplitter & tRtnVal2 &
            Itm_Splitter & "VectBitmapPicBuffer" & ItemNameValueStringSplitter & TmpPicBfr &
            Itm_Splitter & "VectBitmapMaskBuffer" & ItemNameValueStringSplitter & TmpMskBfr &
            Itm_Splitter & "VectBitmapMaskStyle" & ItemNameValueStringSplitter & tRtnVal3 &
            Itm_Splitter & "AlphaMaskStyle" & ItemNameValueStringSplitter & tRtnVal4

        ' The EOF item closes the list and is always the last item when no error occurs on this
        ' line.
        DataString = DataString & Itm_Splitter & "EOF" & ItemNameValueStringSplitter & "END OF FILE"
        Return DataString
' This label follows Return, so it runs only when an error has occurred.
ErrHandler:
        ' Resumes at the statement after the one that raised the error. A single failure costs
        ' only the item being written at that moment, and the method still returns the string
        ' built so far plus every later item.
        Resume Next
    End Function

End Class
