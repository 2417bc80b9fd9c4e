Partial Public Class Cls2010VectorialObject

    ''' <summary>
    ''' Rebuilds the object from a string written by GetVObjDataToString: its type and content
    ''' holder first, then every item in written order on the member of the same name, the styles,
    ''' effects and buffers through their own readers. The object key and the key of the related
    ''' group are taken from the string only when asked; otherwise they keep their values. Returns
    ''' False, leaving the object unchanged, when the text is not such a string.
    ''' </summary>
    Public Function SetVObjDataFromString(ByVal VObjStringData As String, Optional ByVal SetObjectKEYFromStringTOO As Boolean = False, Optional ByVal SetRelatedGroupClassIDFromStringTOO As Boolean = False) As Boolean
        If VObjStringData = "" Then Return False
        Dim l_Version As Double = GetPPPAnyItemVersion(VObjStringData)
        Dim l_NameValueSplitter As String = VectObjectItemNameValueSplitter(l_Version)
        Dim l_Items As New List(Of KeyValuePair(Of String, String))
        For Each l_ItemStr As String In Split(VObjStringData, VectObjectItemSplitter(l_Version))
            Dim l_Pos As Integer = InStr(l_ItemStr, l_NameValueSplitter)
            If l_Pos > 0 Then l_Items.Add(New KeyValuePair(Of String, String)(Left(l_ItemStr, l_Pos - 1), Mid(l_ItemStr, l_Pos + Len(l_NameValueSplitter))))
        Next
        If l_Items.Count < 2 OrElse l_Items(0).Key <> "PPP_ClsShapeVectorialObj_Data" OrElse l_Items(1).Key <> "PPP_VObj_Type" Then Return False

        Dim l_ObjectKEY As Object = ObjectKEY, l_InnerKeyID As Object = VobjInnerCollection_KeyID, l_GroupID As Long = l_RelatedGroupClassID
        ResetObject()
        ObjectType = CInt(l_Items(1).Value)
        Select Case ObjectType
            Case SelectionObjectType.type_Line
                vLine = New Cls2010LineVectorialObj
            Case SelectionObjectType.type_RegularText
                vRftText = New Cls2010RtfTextVectorialObj
            Case SelectionObjectType.type_TextOverPath
                vTextOverPath = New Cls2010TextOverPathVectorialObj
            Case SelectionObjectType.type_LayerBitmap, SelectionObjectType.type_VectorialBitmap
                vVecBitmap = New Cls2010BitmapVectorialObj
            Case SelectionObjectType.type_VectorialCurve
                vCurve = New Cls2010CurveVectorialObj
            Case Else
                vShape = New Cls2010ShapeVectorialObj
        End Select

        Dim l_Font As MdlDeclare1.StdFont
        Dim l_PicBfr As Bitmap = Nothing, l_MskBfr As Bitmap = Nothing
        For Each l_Item As KeyValuePair(Of String, String) In l_Items
            Dim l_Value As String = l_Item.Value
            Select Case l_Item.Key
                Case "PPP_ClsShapeVectorialObj_Data", "PPP_VObj_Type", "EOF", "VectPreviewBitmapPicBuffer", "VectPreviewBitmapMaskBuffer", "VObjBitmapBuffersCompresstionFormat"
                Case "VObjEffectsData"
                    If l_Value <> "" Then VObjEffects.SetVObjEffectsDataFromString(l_Value)
                Case "AutoStyleLeftColor"
                    l_AutoStyleLeftColor = Color.FromArgb(CInt(l_Value))
                Case "AutoStyleRightColor"
                    l_AutoStyleRightColor = Color.FromArgb(CInt(l_Value))
                Case "ObjectKEY", "VobjInnerCollection_KeyID"
                    If SetObjectKEYFromStringTOO Then SetMemberFromDataString(Me, l_Item.Key, l_Value)
                Case "RelatedGroupClassID"
                    If SetRelatedGroupClassIDFromStringTOO Then SetMemberFromDataString(Me, "l_RelatedGroupClassID", l_Value)
                Case "FontTextOverPath_Name"
                    l_Font.Name = New FontFamily(l_Value)
                Case "FontTextOverPath_Style"
                    l_Font.Style = CInt(l_Value)
                Case "FontTextOverPath_Size"
                    l_Font.Size = CSng(l_Value)
                Case "ShapeHQGdiPPathStr"
                    If vShape IsNot Nothing Then vShape.ShapeHQGdiPPathStr = DeConvPath(l_Value)
                Case "BorderClipings"
                    BorderClipings.SetClassDataFromString(l_Value)
                Case "BackStyle"
                    If l_Value <> "" Then BackStyle.SetClassDataFromString(l_Value, True)
                Case "FillStyle"
                    If l_Value <> "" Then FillStyle = New Cls2010Styles(True) : FillStyle.SetClassDataFromString(l_Value, True)
                Case "ShapeOutlineStyle"
                    If l_Value <> "" Then ShapeOutlineStyle = New Cls2010Styles(True) : ShapeOutlineStyle.SetClassDataFromString(l_Value, True)
                Case "VectBitmapMaskStyle"
                    If l_Value <> "" Then VectBitmapMaskStyle = New Cls2010Styles(True) : VectBitmapMaskStyle.SetClassDataFromString(l_Value, True)
                Case "AlphaMaskStyle"
                    If l_Value <> "" Then AlphaMaskStyle = New Cls2010Styles(True) : AlphaMaskStyle.SetClassDataFromString(l_Value, True)
                Case "VectBitmapPicBuffer"
                    If l_Value <> "" Then SetImageFromString(l_PicBfr, l_Value)
                Case "VectBitmapMaskBuffer"
                    If l_Value <> "" Then SetImageFromString(l_MskBfr, l_Value)
                Case Else
                    ' Items written empty (curve items of other objects, missing thumbnails) are
                    ' left at the reset value.
                    If l_Value <> "" Then SetMemberFromDataString(Me, l_Item.Key, l_Value)
            End Select
        Next
        ' A line's ends are its geometry. The Width, Angle and centre items set above move them by a
        ' floored angle and whole pixels, so they are set again as written.
        If ObjectType = SelectionObjectType.type_Line Then
            For Each l_Item As KeyValuePair(Of String, String) In l_Items
                If l_Item.Key Like "[XY]l[12]" Then SetMemberFromDataString(Me, l_Item.Key, l_Item.Value)
            Next
        End If
        ' The content holder draws with its own style objects, which the Create* methods share with
        ' FillStyle and ShapeOutlineStyle; the styles read above are shared with it the same way.
        Select Case ObjectType
            Case SelectionObjectType.type_Line
                vLine.LineFillStyle = FillStyle
            Case SelectionObjectType.type_RegularText
                vRftText.RtfTextFillStyle = FillStyle
            Case SelectionObjectType.type_TextOverPath
                vTextOverPath.TextFillStyle = FillStyle
            Case SelectionObjectType.type_VectorialCurve
                If ClosedCurve Then vCurve.CurveClosedPathFillStyle = FillStyle : vCurve.CurveFillStyle = ShapeOutlineStyle Else vCurve.CurveFillStyle = FillStyle
            Case SelectionObjectType.type_LayerBitmap, SelectionObjectType.type_VectorialBitmap
                vVecBitmap.BitmapStyle = FillStyle
                If VectBitmapMaskStyle IsNot Nothing Then vVecBitmap.BitmapMaskStyle = VectBitmapMaskStyle
            Case Else
                vShape.ShapeFillStyle = FillStyle : vShape.ShapeOutlineStyle = ShapeOutlineStyle
        End Select
        If ObjectType = SelectionObjectType.type_TextOverPath And l_Font.Name IsNot Nothing Then FontTextOverPath = l_Font
        If l_PicBfr IsNot Nothing Or l_MskBfr IsNot Nothing Then SetPicAndMskBuffersFromHDib(l_PicBfr, l_MskBfr)
        If Not SetObjectKEYFromStringTOO Then ObjectKEY = l_ObjectKEY : VobjInnerCollection_KeyID = l_InnerKeyID
        If Not SetRelatedGroupClassIDFromStringTOO Then l_RelatedGroupClassID = l_GroupID
        Return True
    End Function

End Class
