' Wraps a web service that serves cloud editing resources: it builds GET query URLs, unwraps the
' XML string reply, HTML-decodes it and splits the payload into rows and name/value fields.
' GetRAWinfoStr_from_WebServiceAPI and GetWebDataRowItems do the parsing for the three list
' fetchers, which all follow the same path: request, reject an empty reply, decode, unwrap, parse
' the header, then read RowDataStr0 to RowDataStrN-1. A failed request or parse makes the fetchers
' return Nothing rather than an empty list, so callers must handle both. ShowFirewallMsg keeps
' module-level state to limit how often the offline warning appears.
Imports System.IO
Imports TelviNix.ImgFX

Public Module PPPWebTypesMisc

    Public Enum PPPWebType
        PPPTemplateFile = 1
        PPPObjects = 2
        PPPStyle = 3
        PPPActionScript = 4
        ''' <summary>
        ''' Set apart from the numbering 1 to 4 used by the other resource kinds.
        ''' </summary>
        FlatImageFile = 100
    End Enum

    ''' <summary>
    ''' The cloud sub-categories the style picker browses; sent as ReqItemsTypes / SubCategoryID.
    ''' </summary>
    Public Enum PPPWebMainItemConst
        ''' <summary>
        ''' Only the first member has an explicit value, so the rest follow as 2, 3 and 4.
        ''' </summary>
        Categor_GradientMasks = 1
        Categor_Gradients
        Categor_Patterns
        Categor_Styles
    End Enum
    ''' <summary>
    ''' Filled by GetPPPSubCategoriesItemsList, with one field per row key of the same name; the
    ''' Boolean fields are converted from the text values in the reply.
    ''' </summary>
    Public Structure PPPWebItem
        Dim PPPWebItemID As Integer
        Dim PPPWebItemName As String
        Dim PPPWebTypeSubCategoryID As Integer
        Dim PPPWebItemFileRelativeServerPath As String
        Dim PPPWebItemPreviewThumbFileRelativeServerPath As String
        Dim PPPWebItemSpecificTypeInfoOrScript As String
        Dim PPPWebItemSpecificTypeInfoOrScriptDescription As String
        Dim PPPWebItemPPPWebItemSpecificTypeInfoOrScriptEnabled As Boolean
        Dim PPPWebItemForPremiumOnly As Boolean
    End Structure



    ''' <summary>
    ''' Separates one name/value pair from the next inside a row string, while the next constant
    ''' separates a name from its value.
    ''' </summary>
    Public Const WebDataRowItemSplitter = "<:>"
    Public Const WebDatatemValueSplitter = "<|>"

    ''' <summary>
    ''' Starting at a date long past means the first call to ShowFirewallMsg always shows the
    ''' message.
    ''' </summary>
    Public FirewallMsgLastShown As Date = #1/1/1990#
    Public Function ShowFirewallMsg()
        ' Shows at most one warning per 20 seconds. Math.Abs makes the gap count even if the clock
        ' has moved backward since the last showing.
        If Math.Abs(DateDiff(DateInterval.Second, FirewallMsgLastShown, Now)) > 20 Then

            ' Falls back to a plain message box when that form reference is Nothing.
            If relatedEXE_FrmMsgFireWall IsNot Nothing Then
                relatedEXE_FrmMsgFireWall.Show()
            Else
                MsgBox("You must be online in order to browse Photo Pos Pro cloud." & vbCrLf & "If you are using a firewall program and/or Windows XP/Vista/7/8/10 firewall, make sure you enable Photo Pos Pro on both firewalls before the activation")
            End If

            FirewallMsgLastShown = Now

        End If
    End Function

    Public Function GetPPPWebItemResorceInfoString(ByVal PPPWebItemResourceURL As String, ByVal l_ProductRootURL As String) As String
        ' EscapeDataString keeps characters such as "&" or "?" in the resource URL from splitting
        ' the query string. The reply is returned raw, not decoded or unwrapped.
        Dim retWebServiceAPI As String = RUN_URL_GET(l_ProductRootURL & "/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/PPP3WebRelateds/PPPWebTypes/PPP3WebMain.asmx/GetPPPReousceAsStringV3?ResourceURL=" & Uri.EscapeDataString(PPPWebItemResourceURL) & "&UserMacAddr=" & getMacAddress())

        If Len(retWebServiceAPI) > 0 Then
            GetPPPWebItemResorceInfoString = retWebServiceAPI
        Else
            ' On an empty reply the return value is never assigned, so the caller gets Nothing.
            ShowFirewallMsg()
        End If
    End Function
    Public Function GetPPPWebItemAbsuloteURL(ByVal PPPWebItemRelativeURL As String, Optional ByVal l_PPPWebItemsRootDir As String = "https://www.imaging-cloud.example/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/PPP3WebRelateds/PPPWebTypes/PPPWebTypesData/") As String
        ' Collapses doubled backslashes first, so that each one becomes a single slash later. For
        ' example, "sub\\a.png" becomes "sub\a.png" and then "sub/a.png"; the "AppDataRoot" token
        ' is then replaced by the root directory.
        GetPPPWebItemAbsuloteURL = Replace(PPPWebItemRelativeURL, "\\", "\")
        GetPPPWebItemAbsuloteURL = Replace(GetPPPWebItemAbsuloteURL, "AppDataRoot", l_PPPWebItemsRootDir)
        GetPPPWebItemAbsuloteURL = Replace(GetPPPWebItemAbsuloteURL, "\", "/")
    End Function
    Public Function GetRAWinfoStr_from_WebServiceAPI(ByVal retWebServiceAPI As String) As String
        Dim retSTRNode As String = "<string xmlns=""http://tempuri.org/"">"
        ' InStr is 1-based and returns 0 when the text is not found, which the test below uses.
        ' Only the first opening tag and the first closing tag are used.
        Dim POs1 As Integer = InStr(retWebServiceAPI, retSTRNode)
        Dim POs2 As Integer = InStr(retWebServiceAPI, "</string>")

        Dim retStr As String = ""
        If POs1 > 0 And POs2 > 0 Then
            retStr = Mid(retWebServiceAPI, POs1 + Len(retSTRNode), POs2 - (POs1 + Len(retSTRNode)))
        End If
        GetRAWinfoStr_from_WebServiceAPI = retStr

    End Function
    Public Function GetWebDataRowItems(ByVal RowDataInfoStr As String) As Collection
        Dim coll As New Collection

        ' An empty input still splits into one empty element; that element has no value part, so
        ' it is skipped and the result is an empty Collection.
        Dim RowItemsArr() As String = Split(RowDataInfoStr, WebDataRowItemSplitter)
        If RowItemsArr.Count > 0 Then
            For xR = 0 To RowItemsArr.Count - 1
                Dim RowDatatemArr() As String = Split(RowItemsArr(xR), WebDatatemValueSplitter)
                ' Pieces without exactly one value separator are dropped, such as "c" or
                ' "x<|>y<|>z".
                If RowDatatemArr.Count = 2 Then
                    Dim l_Cls2010VObjDataField As New Cls2010VObjDataField
                    l_Cls2010VObjDataField.FieldName = RowDatatemArr(0)
                    l_Cls2010VObjDataField.FieldValue = RowDatatemArr(1)
                    Try
                        ' Collection keys compare without regard to case. A duplicate name makes
                        ' Add throw, and the empty Catch keeps the first value. For example,
                        ' "a<|>1<:>a<|>3" gives a = "1".
                        coll.Add(l_Cls2010VObjDataField, l_Cls2010VObjDataField.FieldName)
                    Catch ex As Exception

                    End Try
                    l_Cls2010VObjDataField = Nothing
                End If
            Next
        End If

        GetWebDataRowItems = coll
    End Function

    Public Function GetPPPWebTypeSubCategories(ByVal l_PPPWebTypeID As PPPWebType, ByVal l_ProductRootURL As String) As List(Of ClsVObjDataField)
        Dim retWebServiceAPI As String
        Dim coll As New Collection
        Dim l_TempStrProcColl As List(Of ClsVObjDataField) = New List(Of ClsVObjDataField)

        Dim PPPWebItemsSubCategoriesListRAWinfoStr As String
        Try
            retWebServiceAPI = RUN_URL_GET(l_ProductRootURL & "/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/PPP3WebRelateds/PPPWebTypes/PPP3WebMain.asmx/GetPPPWebTypeSubCategoriesInfoStr?ReqTypeSubCategories=" & l_PPPWebTypeID)
        Catch ex As Exception
            ' Exits without assigning a result, so the function returns Nothing, not an empty
            ' list.
            Exit Function
        End Try

        If retWebServiceAPI = "" Or retWebServiceAPI = " " Then
            Exit Function
        End If

        ' The payload travels inside an XML string element, so its "<" and ">" separators arrive
        ' as entities. Decoding must happen before unwrapping and splitting.
        retWebServiceAPI = System.Web.HttpUtility.HtmlDecode(retWebServiceAPI)

        PPPWebItemsSubCategoriesListRAWinfoStr = GetRAWinfoStr_from_WebServiceAPI(retWebServiceAPI)
        If PPPWebItemsSubCategoriesListRAWinfoStr = "" Then
            GetPPPWebTypeSubCategories = l_TempStrProcColl
            Exit Function
        End If

        ' The keys read below, DataRowsCount and RowDataStr0 onward, must be present in the header
        ' that fills coll.
        If PharsePPP_INFO_STRING(PPPWebItemsSubCategoriesListRAWinfoStr, coll) = False Then GoTo EndPhsz

        Try

            ' Items are late-bound here. A missing key or a value that is not numeric throws, and
            ' the Catch then jumps past the assignment, which discards any rows already added.
            Dim lRowsCount As Integer = coll.Item("DataRowsCount").FieldValue
            If lRowsCount > 0 Then
                For x = 0 To lRowsCount - 1
                    Dim lFieldsArr As Collection = GetWebDataRowItems(coll.Item("RowDataStr" & x).FieldValue)
                    If lFieldsArr.Count > 0 Then
                        Dim ltempAddDB As New ClsVObjDataField
                        ' The sub-category name goes into FieldName and its ID into FieldValue, so
                        ' callers read the ID from FieldValue.
                        ltempAddDB.FieldName = lFieldsArr.Item("PPPWebTypeSubCategoyName").FieldValue
                        ltempAddDB.FieldValue = lFieldsArr.Item("PPPWebTypeSubCategoryID").FieldValue
                        l_TempStrProcColl.Add(ltempAddDB)
                        ltempAddDB = Nothing
                    End If
                Next
            End If

        Catch ex As Exception
            GoTo EndPhsz
        End Try

        GetPPPWebTypeSubCategories = l_TempStrProcColl
EndPhsz:

    End Function
    Public Function GetExtraSubSubCategoriesListForSubCategory(ByVal SubCategoryID As Integer, ByVal l_ProductRootURL As String) As List(Of String)
        Dim retWebServiceAPI As String
        Dim coll As New Collection
        Dim l_TempStrProcColl As List(Of String) = New List(Of String)

        Dim PPPWebItemExtraSubSubCategoryRAWinfoStr As String
        Try
            retWebServiceAPI = RUN_URL_GET(l_ProductRootURL & "/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/PPP3WebRelateds/PPPWebTypes/PPP3WebMain.asmx/GetExtraSubSubCategoriesListForSubCategoryInfoStr?SubCategoryID=" & SubCategoryID)
        Catch ex As Exception
            Exit Function
        End Try

        ' A reply of a single space is treated the same as no reply.
        If retWebServiceAPI = "" Or retWebServiceAPI = " " Then
            Exit Function
        End If

        retWebServiceAPI = System.Web.HttpUtility.HtmlDecode(retWebServiceAPI)

        PPPWebItemExtraSubSubCategoryRAWinfoStr = GetRAWinfoStr_from_WebServiceAPI(retWebServiceAPI)
        If PPPWebItemExtraSubSubCategoryRAWinfoStr = "" Then
            GetExtraSubSubCategoriesListForSubCategory = l_TempStrProcColl
            Exit Function
        End If

        If PharsePPP_INFO_STRING(PPPWebItemExtraSubSubCategoryRAWinfoStr, coll) = False Then GoTo EndPhsz

        Try

            Dim lRowsCount As Integer = coll.Item("DataRowsCount").FieldValue
            If lRowsCount > 0 Then
                For x = 0 To lRowsCount - 1
                    Dim lFieldsArr As Collection = GetWebDataRowItems(coll.Item("RowDataStr" & x).FieldValue)
                    If lFieldsArr.Count > 0 Then
                        ' Each row adds one string, the value of its ExtraSubSubCategory field, so
                        ' a row without that key ends the whole read through the Catch.
                        Dim ltempAdd As String = lFieldsArr.Item("PPPWebItemOptional_ExtraSubSubCategory").FieldValue
                        l_TempStrProcColl.Add(ltempAdd)
                        ltempAdd = Nothing
                    End If
                Next
            End If

        Catch ex As Exception
            GoTo EndPhsz
        End Try

        GetExtraSubSubCategoriesListForSubCategory = l_TempStrProcColl
EndPhsz:

    End Function

    Public Function GetPPPSubCategoriesItemsList(ByVal l_SubCategoryID As Integer, ByVal l_ProductRootURL As String, Optional ByVal PPPWebItemExtraSubSubCategory As String = "") As List(Of PPPWebItem)
        Dim retWebServiceAPI As String
        Dim coll As New Collection
        Dim l_TempStrProcColl As List(Of PPPWebItem) = New List(Of PPPWebItem)

        Dim PPPWebItemsListRAWinfoStr As String
        Try

            ' An empty filter uses the unfiltered endpoint. Otherwise the filter is escaped so
            ' that any characters in it stay inside one query value.
            If PPPWebItemExtraSubSubCategory = "" Then
                retWebServiceAPI = RUN_URL_GET(l_ProductRootURL & "/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/PPP3WebRelateds/PPPWebTypes/PPP3WebMain.asmx/GetPPPSubCategoriesItemsListInfoStr?ReqItemsTypes=" & l_SubCategoryID)
            Else
                retWebServiceAPI = RUN_URL_GET(l_ProductRootURL & "/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/PPP3WebRelateds/PPPWebTypes/PPP3WebMain.asmx/GetPPPSubCategoriesItemsListInfoStr_FilterByExtraSubSubCategory?ReqItemsTypes=" & l_SubCategoryID & "&PPPWebItemExtraSubSubCategory=" & Uri.EscapeDataString(PPPWebItemExtraSubSubCategory))
            End If
        Catch ex As Exception
            ' Unlike the two fetchers above, a failed request or empty reply here returns an empty
            ' list, not Nothing.
            Return l_TempStrProcColl
        End Try

        If retWebServiceAPI = "" Or retWebServiceAPI = " " Then
            Return l_TempStrProcColl
        End If

        retWebServiceAPI = System.Web.HttpUtility.HtmlDecode(retWebServiceAPI)

        PPPWebItemsListRAWinfoStr = GetRAWinfoStr_from_WebServiceAPI(retWebServiceAPI)
        If PPPWebItemsListRAWinfoStr = "" Then
            GetPPPSubCategoriesItemsList = l_TempStrProcColl
            Exit Function
        End If

        ' A failed header parse, like a later exception, jumps to EndPhsz without assigning a
        ' result, so those cases still return Nothing.
        If PharsePPP_INFO_STRING(PPPWebItemsListRAWinfoStr, coll) = False Then GoTo EndPhsz

        Try

            Dim lRowsCount As Integer = coll.Item("DataRowsCount").FieldValue
            If lRowsCount > 0 Then
                For x = 0 To lRowsCount - 1
                    Dim lFieldsArr As Collection = GetWebDataRowItems(coll.Item("RowDataStr" & x).FieldValue)
                    If lFieldsArr.Count > 0 Then
                        Dim ltempAdd As New PPPWebItem
                        ltempAdd.PPPWebItemID = lFieldsArr.Item("PPPWebItemID").FieldValue
                        ltempAdd.PPPWebItemName = lFieldsArr.Item("PPPWebItemName").FieldValue
                        ltempAdd.PPPWebTypeSubCategoryID = lFieldsArr.Item("PPPWebTypeSubCategoryID").FieldValue
                        ltempAdd.PPPWebItemFileRelativeServerPath = lFieldsArr.Item("PPPWebItemFileRelativeServerPath").FieldValue
                        ltempAdd.PPPWebItemPreviewThumbFileRelativeServerPath = lFieldsArr.Item("PPPWebItemPreviewThumbFileRelativeServerPath").FieldValue
                        ltempAdd.PPPWebItemSpecificTypeInfoOrScript = lFieldsArr.Item("PPPWebItemSpecificTypeInfoOrScript").FieldValue
                        ltempAdd.PPPWebItemSpecificTypeInfoOrScriptDescription = lFieldsArr.Item("PPPWebItemSpecificTypeInfoOrScriptDescription").FieldValue
                        ' The text value must convert to Boolean, for example "True" or "1"; any
                        ' other text throws and the list is lost.
                        ltempAdd.PPPWebItemPPPWebItemSpecificTypeInfoOrScriptEnabled = lFieldsArr.Item("PPPWebItemPPPWebItemSpecificTypeInfoOrScriptEnabled").FieldValue
                        ltempAdd.PPPWebItemForPremiumOnly = lFieldsArr.Item("PPPWebItemForPremiumOnly").FieldValue
                        l_TempStrProcColl.Add(ltempAdd)
                        ltempAdd = Nothing
                    End If
                Next
            End If

        Catch ex As Exception
            GoTo EndPhsz
        End Try

        GetPPPSubCategoriesItemsList = l_TempStrProcColl
EndPhsz:

    End Function

    Function GetFilenameFromUrl(url As String) As String
        ' The url must be an absolute URI, or New Uri throws. Text without a "." returns an empty
        ' string before any parsing is tried.
        If Not String.IsNullOrEmpty(url.Trim) AndAlso url.Contains(".") Then
            Dim fileUri As Uri = New Uri(url)
            Return IO.Path.GetFileName(fileUri.AbsolutePath)
        Else
            Return String.Empty
        End If
    End Function

End Module
