''' <summary>
''' Builds query URLs for help and ad requests against BaseSiteURL and returns the server's text
''' reply, swallowing any error so the caller gets Nothing instead. The date-key pair (GetDateKey
''' and ValidateDateKey) checks a stored date before ChkYek trusts it. ChkYek reads that date from
''' the settings kept under App_Title's product name to report how many days have passed since the
''' last popup. It adds the first network adapter's physical address when SendMacAddr is set.
''' </summary>
Module Mdl1
    Public AdNum As Integer
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Long, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Long) As Long
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Long)
    Public BaseSiteURL As String = "http://www.vendor.example"
    Public TempMsgSavePath As String = ""
    Public SendMacAddr As Boolean = True
    ''' <summary>
    ''' Mixes day, month and year into a number; for 15 March 2024 it gives (15+10)*3^2*2024 =
    ''' 455400. The ^ operator makes the result a Double.
    ''' </summary>
    Public Function GetDateKey(ByVal l_Date As Date) As Double
        Dim l_Day, l_Month, l_Year As Long
        l_Day = Day(l_Date)
        l_Month = Month(l_Date)
        l_Year = Year(l_Date)
        Return (l_Day + 10) * l_Month ^ 2 * l_Year
    End Function

    ''' <summary>
    ''' Recomputes the GetDateKey formula and compares it with the stored text. The IsNumeric guard
    ''' keeps non-numeric text from failing the numeric comparison and yields False instead.
    ''' </summary>
    Public Function ValidateDateKey(ByVal l_Date As Date, ByVal DateKey As String) As Boolean
        ValidateDateKey = False
        Dim l_Day, l_Month, l_Year As Long
        l_Day = Day(l_Date)
        l_Month = Month(l_Date)
        l_Year = Year(l_Date)
        If IsNumeric(DateKey) Then
            If DateKey = (l_Day + 10) * l_Month ^ 2 * l_Year Then
                ValidateDateKey = True
            End If
        End If
    End Function
    Public l_UserMustAllowAdsInOrderToRunTheSoftware As Boolean
    Public l_FaildToGetInternetConnection As Boolean

    ''' <summary>
    ''' On any failure, such as a network error, control jumps to L0 and the function returns
    ''' Nothing. AppName and HelpTopicID are inserted into the query exactly as given.
    ''' </summary>
    Public Function GetHepURL(ByVal AppName As String, ByVal HelpTopicID As String) As String
        On Error GoTo L0
        Dim l_URL As String = BaseSiteURL + "/cgi-bin/admin1/OnLineHelpConnector/OnLineHelpConnector3.0.asp?AppName=" & AppName & "&TopicID_Number=" & HelpTopicID
        Dim l_webClient As New System.Net.WebClient
        Return l_webClient.DownloadString(l_URL)
L0:
    End Function

    ''' <summary>
    ''' The AdNum parameter here shadows the module-level AdNum field.
    ''' </summary>
    Public Function ChkYek(Optional ByVal AppName As String = "", Optional ByVal AdNum As Integer = -1, Optional ByVal RequestType As String = "Ad", Optional ByVal CompanyName As String = "", Optional ByVal SoftwareVersion As Double = 0, Optional ByVal PremiumSoftwareVersion As Long = 0) As String
        On Error GoTo L0
        Dim l_URL As String

        ' The large default stands for "unknown" and is sent when the stored date is missing, its
        ' key does not match, or it lies in the future.
        Dim l_DaysCountFromLastPopup As Long = 1000000
        Dim s1, s2 As String
        s1 = GetSetting(App_Title(), "Vars", "LAdDt", "")
        s2 = GetSetting(App_Title(), "Vars", "LAdDtKey", "")
        If IsDate(s1) And s2 <> "" Then
            ' IsDate above ensures s1 converts to the Date parameter without error.
            If ValidateDateKey(s1, s2) Then
                Dim lastAddDate As Date = CDate(s1)
                l_DaysCountFromLastPopup = DateDiff(DateInterval.Day, lastAddDate, Now())
                If l_DaysCountFromLastPopup < 0 Then l_DaysCountFromLastPopup = 1000000
            End If
        End If

        l_URL = BaseSiteURL + "/cgi-bin/Admin1/PosAdsRotator/PosAdsRotator1_V3.0.asp?AppName=" & AppName & _
                "&AdNum=" & AdNum & "&RequestType=" & RequestType & _
                "&CompanyName=" & CompanyName & "&SoftwareVersion=" & SoftwareVersion & "&PremiumSoftwareVersion=" & PremiumSoftwareVersion & _
                "&DaysCountFromLastPopup=" & l_DaysCountFromLastPopup _
                & IIf(SendMacAddr, "&Mac_Adrr=" & getMacAddress(), "")

        Dim l_webClient As New System.Net.WebClient
        Return l_webClient.DownloadString(l_URL)
L0:
    End Function


    Public Function App_Title() As String
        ' GetCallingAssembly refers to whichever assembly called App_Title, so callers in other
        ' assemblies get their own product name.
        Dim fviCurrent As FileVersionInfo = FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetCallingAssembly().Location)
        Dim CompanyName As String = fviCurrent.CompanyName
        Dim ProductName As String = fviCurrent.ProductName
        Dim ProductVersion As String = fviCurrent.ProductVersion

        Return ProductName
    End Function

    Public Function App_Path() As String
        Return FileIO.FileSystem.GetParentPath(System.Reflection.Assembly.GetCallingAssembly().Location)
    End Function

    Public Function getMacAddress()
        ' Only the first adapter is used, formatted as hex digits without separators. If there are
        ' no adapters, the index throws; inside ChkYek, its error handler catches this.
        Return System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()(0).GetPhysicalAddress().ToString
    End Function

End Module
