Partial Public Class Cls2010Styles

    ''' <summary>
    ''' Loads a style written by GetClassDataToString. The items are applied in the order they were
    ''' written, each to the member of the same name, so the setters run as they did when the style
    ''' was built. Text in the older format of GetClassDataToString_OLDVB6 goes to
    ''' SetClassDataFromString_OLDVB6. The related effects are loaded only when
    ''' LoadSetStyleEffectsIfPossible is True. Returns False for empty or unreadable text, and the
    ''' style is then left as it was.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStylesStringData As String, Optional ByVal LoadSetStyleEffectsIfPossible As Boolean = True) As Boolean
        If ClsStylesStringData = "" Or ClsStylesStringData = " " Then Return False
        If Mid(ClsStylesStringData, 1, 20) <> "PPP_INFO_STR_FORMAT_" Then Return SetClassDataFromString_OLDVB6(ClsStylesStringData)
        Dim l_Clc As Collection = Nothing
        Try
            If PharsePPP_INFO_STRING(ClsStylesStringData, l_Clc) = False Then Return False
        Catch ex As Exception
            Return False
        End Try
        ResetClass()
        For Each l_Item As Cls2010VObjDataField In l_Clc
            Dim l_Value As String = l_Item.FieldValue
            Select Case l_Item.FieldName
                Case "HQGdiP_ShapePath_Str", "HQGdiP_GradShapePath_Str", "HQGdiP_GradRadialPath_Str"
                    SetMemberFromDataString(Me, l_Item.FieldName, DeConvPath(l_Value))
                Case "PosStyle_Gradient.GetGradientString"
                    If l_Value <> "" Then PosStyle_Gradient.SetClassDataFromString(l_Value)
                Case "PosStyle_Texture.Get_lImageFilePath_InnerString"
                    PosStyle_Texture.lImageFilePath = l_Value
                Case "PosStyle_Pattern.Get_lImageFilePath_InnerString"
                    PosStyle_Pattern.lImageFilePath = l_Value
                Case "PosStyle_RelatedEffectsBuffer"
                    If l_Value <> "" And LoadSetStyleEffectsIfPossible Then
                        PosStyle_RelatedEffectsBuffer = New Cls2010VObjEffects
                        PosStyle_RelatedEffectsBuffer.SetVObjEffectsDataFromString(Replace(Replace(l_Value, TempClsStyleInfoStringValueSplitter, ClsStyleInfoStringValueSplitter), TempClsStyleInfoStringItemSplitter, ClsStyleInfoStringItemSplitter))
                    End If
                Case "PosStyle_RelatedEffectsBuffer_Enabled"
                    If LoadSetStyleEffectsIfPossible Then SetMemberFromDataString(Me, l_Item.FieldName, l_Value)
                Case "l_StylePrevImage", "l_StylePrevImageMask", "PosStyle_Pattern.lImage", "StyleCustomImage", "StyleCustomImageMask", "PosStyle_Texture.lImage"
                    ' An empty image item keeps the bitmap the reset left.
                    If l_Value <> "" Then SetMemberFromDataString(Me, l_Item.FieldName, l_Value)
                Case Else
                    SetMemberFromDataString(Me, l_Item.FieldName, l_Value)
            End Select
        Next
        Return True
    End Function

End Class
