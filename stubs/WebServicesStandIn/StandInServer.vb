' Stands in for the vendor's web services, which cannot be reached from here: the server variables
' (cgi-bin/vars/PPP3vars.aspx), the first and daily login (PPP_Log/PPPFirstLogin.aspx and
' PPPDailyLogin.aspx), the registration (cgi-bin/RegKeysManage/RegProduct.aspx), the tip of the day
' (cgi-bin/TipOfTheDay/GetTip.aspx), the templates and web items (PPP3WebMain.asmx and the files
' under PPPWebTypesData/) and the ads library's rotator (PosAdsRotator1_V3.0.asp).
' It listens on http://127.0.0.1:PORT/ only (PORT is the first argument, DefaultPort when none is
' given) and answers from the files in the Data folder beside it, telling requests apart by the
' last part of their path, so one root serves them all. The registration always refuses and issues
' no key; the rotator sends ads to the free edition only.
' The program reads a web item as a string and writes it back to a file, which under Mono keeps
' ASCII only, so the items held are text: the template an XPM image, the style, gradient and
' pattern .pstl files the program's own Cls2010Styles.SaveStyleToFile wrote (the pattern a hatch).
Imports System.Text
Imports System.Threading

Public Module StandInServer
    Public Const DefaultPort As Integer = 8765

    Private DataDir As String

    Public Sub Main(ByVal args() As String)
        Dim l_Port As Integer = DefaultPort
        If args.Length > 0 Then l_Port = CInt(args(0))
        Start(l_Port)
        Console.WriteLine("Listening on http://127.0.0.1:" & l_Port & "/")
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Starts answering on 127.0.0.1:l_Port on a background thread. Stopping the returned listener
    ''' ends it.
    ''' </summary>
    Public Function Start(ByVal l_Port As Integer) As HttpListener
        DataDir = Path.Combine(Path.GetDirectoryName(GetType(StandInServer).Assembly.Location), "Data")
        Dim l_Listener As New HttpListener
        l_Listener.Prefixes.Add("http://127.0.0.1:" & l_Port & "/")
        l_Listener.Start()
        Dim l_Thread As New Thread(Sub() Listen(l_Listener))
        l_Thread.IsBackground = True
        l_Thread.Start()
        Return l_Listener
    End Function

    Private Sub Listen(ByVal l_Listener As HttpListener)
        While l_Listener.IsListening
            Dim l_Context As HttpListenerContext
            Try
                l_Context = l_Listener.GetContext()
            Catch ex As Exception
                Exit While
            End Try
            ThreadPool.QueueUserWorkItem(Sub() Answer(l_Context))
        End While
    End Sub

    Private Sub Answer(ByVal l_Context As HttpListenerContext)
        Dim l_Path As String = l_Context.Request.Url.AbsolutePath
        Dim l_Query = l_Context.Request.QueryString
        Dim l_Reply As String = Nothing
        Dim l_Bytes As Byte() = Nothing
        Dim l_Type As String = "text/plain; charset=utf-8"

        Select Case LCase(l_Path.Substring(l_Path.LastIndexOf("/"c) + 1))
            Case "ppp3vars.aspx"
                l_Reply = ServerVars()
            Case "pppfirstlogin.aspx"
                l_Reply = "~PPPFirstLogin=ok~"
            Case "pppdailylogin.aspx"
                l_Reply = "~PPPDailyLogin=ok~"
            Case "regproduct.aspx"
                l_Reply = "This registration key is not valid. No key was issued."
            Case "gettip.aspx"
                l_Reply = TipPage(l_Query("TipID"))
                l_Type = "text/html; charset=utf-8"
            Case "posadsrotator1_v3.0.asp"
                l_Reply = AdReply(l_Query("RequestType"), Val(l_Query("PremiumSoftwareVersion")))
            Case "getpppwebtypesubcategoriesinfostr"
                l_Reply = WebServiceReply("PPPWebTypeSubCategories", WebItems().Where(Function(i) i(0) = l_Query("ReqTypeSubCategories")).
                    Select(Function(i) Row("PPPWebTypeSubCategoyName", i(2), "PPPWebTypeSubCategoryID", i(1))))
                l_Type = "text/xml; charset=utf-8"
            Case "getextrasubsubcategorieslistforsubcategoryinfostr"
                l_Reply = WebServiceReply("PPPWebItemExtraSubSubCategories", WebItems().Where(Function(i) i(1) = l_Query("SubCategoryID") And i(7) <> "").
                    Select(Function(i) Row("PPPWebItemOptional_ExtraSubSubCategory", i(7))))
                l_Type = "text/xml; charset=utf-8"
            Case "getpppsubcategoriesitemslistinfostr", "getpppsubcategoriesitemslistinfostr_filterbyextrasubsubcategory"
                Dim l_Extra As String = l_Query("PPPWebItemExtraSubSubCategory")
                l_Reply = WebServiceReply("PPPWebItemsList", WebItems().Where(Function(i) i(1) = l_Query("ReqItemsTypes") And (l_Extra Is Nothing OrElse i(7) = l_Extra)).
                    Select(Function(i) Row("PPPWebItemID", i(3), "PPPWebItemName", i(4), "PPPWebTypeSubCategoryID", i(1),
                                           "PPPWebItemFileRelativeServerPath", "AppDataRoot\" & i(5), "PPPWebItemPreviewThumbFileRelativeServerPath", "AppDataRoot\" & i(6),
                                           "PPPWebItemSpecificTypeInfoOrScript", "", "PPPWebItemSpecificTypeInfoOrScriptDescription", "",
                                           "PPPWebItemPPPWebItemSpecificTypeInfoOrScriptEnabled", "False", "PPPWebItemForPremiumOnly", i(8))))
                l_Type = "text/xml; charset=utf-8"
            Case "getpppreousceasstringv3"
                ' The program reads this reply as a string and writes it back to a file in the
                ' 8-bit code page, so the bytes are declared as that code page.
                l_Bytes = WebItemFile(l_Query("ResourceURL"))
                l_Type = "application/octet-stream; charset=windows-1252"
        End Select

        If l_Reply IsNot Nothing Then l_Bytes = Encoding.UTF8.GetBytes(l_Reply)
        If l_Bytes Is Nothing Then
            l_Context.Response.StatusCode = 404
            l_Bytes = Encoding.UTF8.GetBytes("Not held by this server: " & l_Path)
        End If
        l_Context.Response.ContentType = l_Type
        l_Context.Response.ContentLength64 = l_Bytes.Length
        l_Context.Response.OutputStream.Write(l_Bytes, 0, l_Bytes.Length)
        l_Context.Response.Close()
    End Sub

    ''' <summary>
    ''' "Name=Value;" for each variable in ServerVars.txt, then MaxTips, the number of the last tip
    ''' in Tips.txt.
    ''' </summary>
    Private Function ServerVars() As String
        Dim l_Vars As String = String.Join("", File.ReadAllLines(Path.Combine(DataDir, "ServerVars.txt")).Where(Function(l) l.Contains("=")).Select(Function(l) l.Trim() & ";"))
        Return l_Vars & "MaxTips=" & (Tips().Length - 1) & ";"
    End Function

    Private Function Tips() As String()
        Return File.ReadAllLines(Path.Combine(DataDir, "Tips.txt")).Where(Function(l) l.Trim() <> "").ToArray()
    End Function

    ''' <summary>
    ''' Tips are numbered from 0; a number out of range gives the first.
    ''' </summary>
    Private Function TipPage(ByVal l_TipID As String) As String
        Dim l_Tips() As String = Tips()
        Dim l_Index As Integer = 0
        If IsNumeric(l_TipID) AndAlso Val(l_TipID) >= 0 AndAlso Val(l_TipID) < l_Tips.Length Then l_Index = CInt(Val(l_TipID))
        Return "<html><body><h3>Tip " & (l_Index + 1) & " of " & l_Tips.Length & "</h3><p>" & WebUtility.HtmlEncode(l_Tips(l_Index)) & "</p></body></html>"
    End Function

    ''' <summary>
    ''' The rotator's reply, "PosAdsRotator~!~Key=Value~!~...". Only the plain ad is held, and only
    ''' the free edition (PremiumSoftwareVersion below 1) gets it; every other request gets
    ''' AdsCount=0.
    ''' </summary>
    Private Function AdReply(ByVal l_RequestType As String, ByVal l_PremiumVersion As Double) As String
        If l_RequestType <> "Ad" Or l_PremiumVersion >= 1 Then Return "PosAdsRotator~!~AdsCount=0"
        Dim l_Html As String = File.ReadAllText(Path.Combine(DataDir, "Ad.html")).Replace("~!~", "")
        Return "PosAdsRotator~!~AdsCount=1~!~AdTime=5~!~AdStartupDelayTime=0~!~Width=480~!~Height=360~!~AdID=1" &
            "~!~ShowOnlyOnce=False~!~AddTitle=Sponsor Ad~!~DaysDeleayLeftBeforeShowAd=0~!~AdHTMLCode=" & l_Html
    End Function

    ''' <summary>
    ''' The rows of WebItems.txt, split at tabs: web type, sub-category ID, sub-category name, item
    ''' ID, item name, file, thumbnail file (both under WebItems), extra sub-sub-category, premium only.
    ''' </summary>
    Private Function WebItems() As List(Of String())
        Return File.ReadAllLines(Path.Combine(DataDir, "WebItems.txt")).Where(Function(l) l <> "" And Not l.StartsWith("#")).
            Select(Function(l) l.Split(ControlChars.Tab)).ToList()
    End Function

    ''' <summary>
    ''' A data row, Name&lt;|&gt;Value pairs joined by &lt;:&gt;.
    ''' </summary>
    Private Function Row(ByVal ParamArray l_NamesAndValues() As String) As String
        Dim l_Pairs As New List(Of String)
        For i As Integer = 0 To l_NamesAndValues.Length - 1 Step 2
            l_Pairs.Add(l_NamesAndValues(i) & "<|>" & l_NamesAndValues(i + 1))
        Next
        Return String.Join("<:>", l_Pairs)
    End Function

    ''' <summary>
    ''' A web service string reply: an info string of the given type (the 500-character header the
    ''' program's CreatePPPInfoStrHeader makes, then DataRowsCount and RowDataStr0, 1, ...) inside an
    ''' XML string element. Repeated rows are sent once.
    ''' </summary>
    Private Function WebServiceReply(ByVal l_InfoType As String, ByVal l_Rows As IEnumerable(Of String)) As String
        Const l_HeaderSplitter As String = "<PPPInfoStrHeaderSplitter>"
        Const l_ItemSplitter As String = "<InfoItem>"
        Const l_ValueSplitter As String = "<InfoValue>"
        Dim l_Distinct As List(Of String) = l_Rows.Distinct().ToList()
        Dim l_Info As New StringBuilder
        l_Info.Append(("PPP_INFO_STR_FORMAT_2.00" & l_HeaderSplitter & l_InfoType & l_HeaderSplitter & "1.000" & l_HeaderSplitter &
                       l_ItemSplitter & l_HeaderSplitter & l_ValueSplitter & l_HeaderSplitter).PadRight(500))
        l_Info.Append("DataRowsCount" & l_ValueSplitter & l_Distinct.Count & l_ItemSplitter)
        For i As Integer = 0 To l_Distinct.Count - 1
            l_Info.Append("RowDataStr" & i & l_ValueSplitter & l_Distinct(i) & l_ItemSplitter)
        Next
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & vbCrLf & "<string xmlns=""http://tempuri.org/"">" & WebUtility.HtmlEncode(l_Info.ToString()) & "</string>"
    End Function

    ''' <summary>
    ''' The bytes of the file a resource URL names after "PPPWebTypesData/", or Nothing when that
    ''' file is not under WebItems.
    ''' </summary>
    Private Function WebItemFile(ByVal l_ResourceURL As String) As Byte()
        Const l_Marker As String = "PPPWebTypesData/"
        If l_ResourceURL Is Nothing OrElse Not l_ResourceURL.Contains(l_Marker) Then Return Nothing
        Dim l_Root As String = Path.GetFullPath(Path.Combine(DataDir, "WebItems")) & Path.DirectorySeparatorChar
        Dim l_Relative As String = l_ResourceURL.Substring(l_ResourceURL.IndexOf(l_Marker) + l_Marker.Length).Trim("/"c)
        Dim l_File As String = Path.GetFullPath(Path.Combine(l_Root, l_Relative.Replace("/"c, Path.DirectorySeparatorChar)))
        If Not l_File.StartsWith(l_Root) Or Not File.Exists(l_File) Then Return Nothing
        Return File.ReadAllBytes(l_File)
    End Function
End Module
