''' <summary>
''' Holds the output location and HTML fragments for a generated page, and turns them into one
''' tagged string and back again. GetHTMLPageClassDataToString writes a marker item that carries a
''' version, then one name/value item per field. SetHTMLPageClassDataToString splits that string
''' into a Collection keyed by item name and copies each value back into its field. Both methods
''' must use the same literal field names and the same two splitters. The constructor fills the
''' header with empty meta tags, an empty title and an empty style block.
''' </summary>
Public Class Cls2010HTMLPageAttributes 'HTML Page Attributes
    ''' <summary>
    ''' Begins every item, so the serialised string starts with this text. A field value that
    ''' contains it would be cut into separate items when read back.
    ''' </summary>
    Public Const HTMLPageAttributesItemSplitter As String = "<HPIS>"
    ''' <summary>
    ''' Separates an item's name from its value. On reading, only the first two parts are used, so a
    ''' value that contains this text is cut off at that point.
    ''' </summary>
    Public Const HTMLPageAttributesItemNameValueSplitter As String = "<s~h>"
                
    Public HTML_OutPutDir As String
    Public HTML_OutPutFileName As String
    Public HTML_Header As String
    Public HTML_BodyHeader As String
    Public HTML_BodyFotter As String

    Public Sub New()
        Me.HTML_OutPutDir = ""
        Me.HTML_OutPutFileName = ""
        
        Me.HTML_Header = ""
        ' Template meta tags with empty content, each ending in CRLF. Callers are expected to edit
        ' this text as a whole.
        Me.HTML_Header = Me.HTML_Header & "<meta name=""resource-type"" content=""document"">" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<meta name=""revisit-after"" content="""">" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<meta name=""classification"" content="""">" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<meta name=""description"" content="""">" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<meta name=""keywords"" content="""">" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<meta name=""robots"" content="""">" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<meta name=""distribution"" content="""">" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<meta name=""rating"" content="""">" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<meta name=""copyright"" content="""">" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<meta name=""author"" content="""">" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<meta http-equiv=""reply-to"" content="""">" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<meta name=""language"" content="""">" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<meta name=""doc-type"" content="""">" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<meta name=""doc-class"" content="""">" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<meta name=""doc-rights"" content="""">" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<TITLE></TITLE>" & vbCrLf
        Me.HTML_Header = Me.HTML_Header & "<STYLE></STYLE>" & vbCrLf
        
        Me.HTML_BodyHeader = ""
        Me.HTML_BodyFotter = ""
    End Sub
    
    
    Public Function GetHTMLPageClassDataToString() As String 'Get HTML Page Attributes Class to String
        Dim ClsName As String
        ClsName = "PPP_ClsHTMLPageAttributes_Data" 'for verification
        Dim ClsVers As String
        ClsVers = "V1.00"
        Dim ClsS As String
        ' The first item names the data kind and its version string. SetHTMLPageClassDataToString
        ' looks this item up by the same name.
        ClsS = Cls2010HTMLPageAttributes.HTMLPageAttributesItemSplitter & ClsName & Cls2010HTMLPageAttributes.HTMLPageAttributesItemNameValueSplitter & ClsVers
        
        ' For example, an HTML_OutPutDir of "out" adds the text <HPIS>HTML_OutPutDir<s~h>out.
        ClsS = ClsS & Cls2010HTMLPageAttributes.HTMLPageAttributesItemSplitter & "HTML_OutPutDir" & Cls2010HTMLPageAttributes.HTMLPageAttributesItemNameValueSplitter & Me.HTML_OutPutDir
        ClsS = ClsS & Cls2010HTMLPageAttributes.HTMLPageAttributesItemSplitter & "HTML_OutPutFileName" & Cls2010HTMLPageAttributes.HTMLPageAttributesItemNameValueSplitter & Me.HTML_OutPutFileName
        ClsS = ClsS & Cls2010HTMLPageAttributes.HTMLPageAttributesItemSplitter & "HTML_Header" & Cls2010HTMLPageAttributes.HTMLPageAttributesItemNameValueSplitter & Me.HTML_Header
        ClsS = ClsS & Cls2010HTMLPageAttributes.HTMLPageAttributesItemSplitter & "HTML_BodyHeader" & Cls2010HTMLPageAttributes.HTMLPageAttributesItemNameValueSplitter & Me.HTML_BodyHeader
        ClsS = ClsS & Cls2010HTMLPageAttributes.HTMLPageAttributesItemSplitter & "HTML_BodyFotter" & Cls2010HTMLPageAttributes.HTMLPageAttributesItemNameValueSplitter & Me.HTML_BodyFotter
        
        GetHTMLPageClassDataToString = ClsS
    End Function
    Public Function SetHTMLPageClassDataToString(HTMLPageAttributesString As String) As Boolean 'GET SetHTMLPageClassDataToString FROM  String
        ' Because the handler uses Resume Next, any statement that raises is skipped and the
        ' method carries on. A failing line therefore leaves its target unchanged instead of
        ' ending the call.
        On Error GoTo ErrH
        SetHTMLPageClassDataToString = False
        Dim ClsStringVers As String
       
        Dim BHTMLPageAttributes
        Dim SHTMLPageAttributes
        
        
        ' On empty input or "NoData", the method returns False and leaves every field as it was.
        If HTMLPageAttributesString = "" Or HTMLPageAttributesString = "NoData" Then
            Exit Function
        End If

        ' The input starts with the item splitter, so element 0 of the split is empty, which is
        ' why the loop starts at 1.
        BHTMLPageAttributes = Split(HTMLPageAttributesString, Cls2010HTMLPageAttributes.HTMLPageAttributesItemSplitter)
        Dim i As Long
        Dim tColl As Collection
        tColl = New Collection
        Dim tHTMLPageAttributesFields As ClsVObjDataField
            
        For i = 1 To UBound(BHTMLPageAttributes)
            SHTMLPageAttributes = Split(BHTMLPageAttributes(i), Cls2010HTMLPageAttributes.HTMLPageAttributesItemNameValueSplitter) 'SHTMLPageAttributes(0)='it's name
                                                                                     'SHTMLPageAttributes(1)='it's value
            tHTMLPageAttributesFields = New ClsVObjDataField
            tHTMLPageAttributesFields.FieldName = SHTMLPageAttributes(0)
            tHTMLPageAttributesFields.FieldValue = SHTMLPageAttributes(1)
            ' Adding a name that is already in the collection raises, and the handler skips it, so
            ' the first item with a given name wins.
            tColl.Add(tHTMLPageAttributesFields, tHTMLPageAttributesFields.FieldName)
            tHTMLPageAttributesFields = Nothing
            
        Next i
        ' "V1.00" becomes "1.00" through Mid(…, 2), then 1 through CDbl, and is then stored back
        ' into a String.
        ClsStringVers = CDbl(Mid(tColl.Item("PPP_ClsHTMLPageAttributes_Data").FieldValue, 2))
        
        
        ' If a name is missing, the lookup raises and this assignment is skipped, so the field
        ' keeps its earlier value.
        Me.HTML_OutPutDir = tColl.Item("HTML_OutPutDir").FieldValue
        Me.HTML_OutPutFileName = tColl.Item("HTML_OutPutFileName").FieldValue
        Me.HTML_Header = tColl.Item("HTML_Header").FieldValue
        Me.HTML_BodyHeader = tColl.Item("HTML_BodyHeader").FieldValue
        Me.HTML_BodyFotter = tColl.Item("HTML_BodyFotter").FieldValue
        
        ' This is reached even when some lookups failed, because every error resumes at the next
        ' statement.
        SetHTMLPageClassDataToString = True
        Exit Function
ErrH:
        Resume Next
        
    End Function
    
    
End Class
