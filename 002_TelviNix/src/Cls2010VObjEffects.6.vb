Imports System.Reflection

Partial Public Class Cls2010VObjEffects

    Private Const VObjEffectsItemSplitter As String = "<VOEFX_IS>"
    Private Const VObjEffectsValueSplitter As String = "<VOEFX_VS>"
    Private Const VObjEffectsTempItemSplitter As String = "<TVOEFX_IS>"
    Private Const VObjEffectsTempValueSplitter As String = "<TVOEFX_VS>"

    ''' <summary>
    ''' The fields that make up the effects: every setting of this class (numbers, flags, enums,
    ''' colours, texts, styles and curve sets), public or not. The transformation matrix is a
    ''' render cache and is left out.
    ''' </summary>
    Private Shared Function EffectsDataFields() As List(Of FieldInfo)
        Dim l_Fields As New List(Of FieldInfo)
        For Each l_Field As FieldInfo In GetType(Cls2010VObjEffects).GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.DeclaredOnly)
            Dim l_Type As Type = l_Field.FieldType
            If l_Field.Name.StartsWith("TransformMatrix_") Or l_Field.Name = "disposedValue" Then Continue For
            If l_Type.IsPrimitive Or l_Type.IsEnum Or l_Type Is GetType(String) Or l_Type Is GetType(Color) Or l_Type Is GetType(Cls2010Styles) Or l_Type Is GetType(ClsPPPCurvesSet) Then l_Fields.Add(l_Field)
        Next
        Return l_Fields
    End Function

    ''' <summary>
    ''' All effects with their settings, styles and curve sets as one name/value text that
    ''' SetVObjEffectsDataFromString reads back, followed by the render order. The styles carry
    ''' their preview images only when IncludeStylesPreviewImages is True; CompressForTemplate is
    ''' handed on to them.
    ''' </summary>
    Public Function GetVObjEffectsDataToString(Optional ByVal IncludeStylesPreviewImages As Boolean = False, Optional ByVal CompressForTemplate As Boolean = False) As String
        Dim l_Str As String = CreatePPPInfoStrHeader("VObjEffectsData", 1, VObjEffectsItemSplitter, VObjEffectsValueSplitter)
        For Each l_Field As FieldInfo In EffectsDataFields()
            Dim l_Value As Object = l_Field.GetValue(Me)
            Dim l_ValueStr As String
            If l_Value Is Nothing Then Continue For
            If TypeOf l_Value Is Color Then
                l_ValueStr = CStr(CType(l_Value, Color).ToArgb)
            ElseIf TypeOf l_Value Is Cls2010Styles Then
                l_ValueStr = EscapeEffectsSplitters(CType(l_Value, Cls2010Styles).GetClassDataToString(False, IncludeStylesPreviewImages, False, False, CompressForTemplate))
            ElseIf TypeOf l_Value Is ClsPPPCurvesSet Then
                l_ValueStr = EscapeEffectsSplitters(CType(l_Value, ClsPPPCurvesSet).GetClassDataToString())
            ElseIf l_Field.FieldType.IsEnum Then
                l_ValueStr = CStr(Convert.ToInt64(l_Value))
            Else
                l_ValueStr = CStr(l_Value)
            End If
            l_Str &= l_Field.Name & VObjEffectsValueSplitter & l_ValueStr & VObjEffectsItemSplitter
        Next
        l_Str &= "RenderSequence" & VObjEffectsValueSplitter & GetEffectsRenderSqeunceString() & VObjEffectsItemSplitter
        Return l_Str
    End Function

    ''' <summary>
    ''' Reads what GetVObjEffectsDataToString wrote. Fields missing from the text keep their
    ''' values. Returns False, changing nothing, for empty or unreadable text.
    ''' </summary>
    Public Function SetVObjEffectsDataFromString(ByVal VObjEffectsStringData As String) As Boolean
        If VObjEffectsStringData = "" Then Return False
        Dim l_Clc As Collection = Nothing
        Try
            If PharsePPP_INFO_STRING(VObjEffectsStringData, l_Clc) = False Then Return False
        Catch ex As Exception
            Return False
        End Try
        For Each l_Field As FieldInfo In EffectsDataFields()
            If Not l_Clc.Contains(l_Field.Name) Then Continue For
            Dim l_ValueStr As String = l_Clc(l_Field.Name).FieldValue
            Try
                If l_Field.FieldType Is GetType(Cls2010Styles) Then
                    Dim l_Style As New Cls2010Styles(True)
                    l_Style.SetClassDataFromString(UnEscapeEffectsSplitters(l_ValueStr), True)
                    l_Field.SetValue(Me, l_Style)
                ElseIf l_Field.FieldType Is GetType(ClsPPPCurvesSet) Then
                    Dim l_CurvesSet As New ClsPPPCurvesSet
                    l_CurvesSet.SetClassDataFromString(UnEscapeEffectsSplitters(l_ValueStr))
                    l_Field.SetValue(Me, l_CurvesSet)
                ElseIf l_Field.FieldType Is GetType(Color) Then
                    l_Field.SetValue(Me, Color.FromArgb(CInt(l_ValueStr)))
                ElseIf l_Field.FieldType.IsEnum Then
                    l_Field.SetValue(Me, [Enum].ToObject(l_Field.FieldType, CLng(l_ValueStr)))
                Else
                    l_Field.SetValue(Me, CompilerServices.Conversions.ChangeType(l_ValueStr, l_Field.FieldType))
                End If
            Catch ex As Exception
                ' An unreadable value leaves that field as it was.
            End Try
        Next
        If l_Clc.Contains("RenderSequence") AndAlso l_Clc("RenderSequence").FieldValue <> "" Then ResetEffectsRenderSqeunce(l_Clc("RenderSequence").FieldValue)
        Return True
    End Function

    Private Shared Function EscapeEffectsSplitters(ByVal l_Str As String) As String
        Return Replace(Replace(l_Str, VObjEffectsItemSplitter, VObjEffectsTempItemSplitter), VObjEffectsValueSplitter, VObjEffectsTempValueSplitter)
    End Function

    Private Shared Function UnEscapeEffectsSplitters(ByVal l_Str As String) As String
        Return Replace(Replace(l_Str, VObjEffectsTempItemSplitter, VObjEffectsItemSplitter), VObjEffectsTempValueSplitter, VObjEffectsValueSplitter)
    End Function

End Class
