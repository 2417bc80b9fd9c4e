' Shared state and helpers for the whole application: the edition and interface enums, the main
' form references, the server link records, and the feature flags and limits the server can
' override. Settings are persisted through this module's SaveSetting/GetSetting pair. Values under
' 10240 characters go to the VB registry store, and longer ones are moved to a side file behind a
' marker value. The server routines all build their addresses from ProductRootURL, so
' WatchDogInitPPPRootURL has to pick a mirror before GetPPP3_ServerVars or LogPPPToServer are
' useful. A successful login stores a date and a numeric key, which PPPLogMaxAllowedDaysPassed
' checks later to decide whether the offline grace period has run out.
Option Explicit On
Imports Telerik.WinControls.UI
Imports TelviNix.MdlMain
Imports System.Net.NetworkInformation

Module MdlMain

    'Types' declarations
    Public Enum PhotoPosProVersionType
        ''' <summary>
        ''' The numeric values are not consecutive, so compare against the named members rather than
        ''' relying on ordering or on any value other than 0 and 10.
        ''' </summary>
        Free_Version = 0
        Premium_Version = 10
    End Enum
    '---------------------------------------------------------------------

    'New Data Type

    Public Structure LinkToUrl
        ''' <summary>
        ''' Pairs a display caption with its address. This is a value type, so the public globals
        ''' below are changed in place by assigning their fields directly, as WatchDogInitPPPRootURL
        ''' does.
        ''' </summary>
        Dim LinkText As String
        Dim LinkURL As String
    End Structure

    'Glbal Vars
    Public SoftwareVersionType As PhotoPosProVersionType = PhotoPosProVersionType.Free_Version
    Public AppBrandName As String

    ''' <summary>
    ''' Sent as the AppVersion query value in every server request, next to the numeric value from
    ''' CallerAppVersion.
    ''' </summary>
    Public AppAditionalVersionString As String

    Public PPPMainEditorFrm As FrmMain
    Public PPPNoviceEditorFrm As FrmPPPStarterInterface

    ''' <summary>
    ''' Set by WatchDogInitPPPRootURL to the status page under whichever mirror is being probed.
    ''' </summary>
    Public ServerWatchDogURL As LinkToUrl
    ''' <summary>
    ''' LinkURL is the base that every server request in this module is concatenated onto; it is
    ''' empty until WatchDogInitPPPRootURL runs.
    ''' </summary>
    Public ProductRootURL As LinkToUrl

    Public ProductMainRouterURL As LinkToUrl
    Public ProductDonateURL As LinkToUrl
    Public ProductBuyNowURL As LinkToUrl
    Public ProductBuyNowDirectURL As LinkToUrl
    Public ProductWhatsNewURL As LinkToUrl
    Public ProductUsersGuideURL As LinkToUrl
    Public ProductTutorialsURL As LinkToUrl
    Public SupportForumURL As LinkToUrl
    Public UpdateSoftwareURL As LinkToUrl
    Public FreewareSaveLimitGetFreeKey As LinkToUrl
    Public PhotoPosProAPI1_aspx As LinkToUrl
    Public TemplatesDownloadLink1 As LinkToUrl
    Public TemplatesHelpLink1 As LinkToUrl

    ''' <summary>
    ''' Its enum name, through ToString, is sent to the server as the AppInterfcaeTheme parameter.
    ''' </summary>
    Public EditorTheme As ThemeStyle = ThemeStyle.HighContrast

    Public AppInterfaceType As AppInterfacesType
    ''' <summary>
    ''' The application name under which every setting in this module is stored, so changing it
    ''' makes all previously saved values unreachable.
    ''' </summary>
    Public AppGlobalRegEntryKey As String = Application.ProductName & " 3"

    Public AppIconSize As AppIconsSize = AppIconsSize.IconsSize_16x16
    Public NovicProInterfaceType As AppTypeNoviceProInterface = AppTypeNoviceProInterface.Novice

    ''' <summary>
    ''' Starts at the user's Pictures folder.
    ''' </summary>
    Public Glbl_SavePath As String = My.Computer.FileSystem.SpecialDirectories.MyPictures

    Public Glbl_FrmHomeScreen As FrmHomeScreen

    Public PPPSettings As New ClsPPPSettings

    ''' <summary>
    ''' Created on demand and recreated after disposal by AddErrorToLog.
    ''' </summary>
    Public Glbl_FrmLogViewer As FrmLogViewer 'Holds Log Files Info

    Public Glbl_FrmFileOpenDialog As New TelviNix.FileOpenDialogWP

    Public OppenedImageFormsCounter As Integer = 0

    Public SetDebugColor As Boolean = False
    Public DebugBGColor As Color = Color.FromArgb(255, 55, 55, 55)

    'Server Connection
    Public Glbl_ServerConnectionEstablidhed As Boolean = False

    'Server Dependent 
    Public PPP3_FreewareMinVer As Double = 3
    ''' <summary>
    ''' These defaults stay in effect until GetPPP3_ServerVars replaces them with values parsed from
    ''' the server response. A failed or empty response leaves them untouched.
    ''' </summary>
    Public AdsTimeGap As Double = 20
    Public BannersTimeGap As Double = 20
    Public FreeTrialDays As Integer = 10

    ''' <summary>
    ''' Starts at -1 and is only changed when the server sends a TrialCount entry.
    ''' </summary>
    Public TrialCount As Integer = -1
    Public Alv As Integer = -1
    Public Trm As Long = 0
    Public EnablePopUpsMacAdrr As Long = 1
    Public MaxTips As Long = 0
    Public Freeware_ShowDonateButton As Integer = 1

    ''' <summary>
    ''' Integer switches, each starting at 0, that GetPPP3_ServerVars overwrites with the server's
    ''' number for the matching name.
    ''' </summary>
    Public FreewareEnable_RetouchMask As Integer = 0
    Public FreewareEnable_FunctionModeRunOnMask As Integer = 0
    Public FreewareEnable_MagicSelectionBrush As Integer = 0
    Public FreewareEnable_CustomShapes As Integer = 0
    Public FreewareEnable_Curves As Integer = 0
    Public FreewareEnable_BrushDynamics As Integer = 0
    Public FreewareEnable_MagicEraser As Integer = 0
    Public FreewareEnable_CamouflageBrush As Integer = 0
    Public FreewareEnable_Leveler As Integer = 0
    Public FreewareEnable_ProEffects As Integer = 0
    Public FreewareEnable_GroupLayers As Integer = 0
    Public FreewareEnable_CommandActionsEnabled As Integer = 0

    ''' <summary>
    ''' Starts at 1000 and can be replaced by the server's Freeware_MaxSaveWiHe value.
    ''' </summary>
    Public Freeware_MaxSaveWiHe As Integer = 1000
    Public Freeware_TotalSaveCount As Integer = 0
    Public Freeware_TotalSaveLimitExceedCount As Integer = 0


    ''' <summary>
    ''' Each member's value equals its pixel edge length, so CInt(AppIconSize) gives the icon width
    ''' and height directly, as ToolbarGetSizedIcon relies on.
    ''' </summary>
    Public Enum AppIconsSize
        IconsSize_16x16 = 16
        IconsSize_24x24 = 24
        IconsSize_32x32 = 32
    End Enum

    Public Enum AppTypeNoviceProInterface
        Pro = 0
        Novice = 1
    End Enum

    ''' <summary>
    ''' RadDock, MDIForms and Novice carry the values 0, 1 and 2.
    ''' </summary>
    Public Enum AppInterfacesType
        RadDock = 0
        MDIForms = 1
        Novice = 2
    End Enum

    Public Function CallerAppVersion() As Double
        Dim l_Ret As Double
        ' Parts are not range-limited, so a Minor of 10 adds a whole 1.0 and overlaps the next
        ' Major value.
        l_Ret = My.Application.Info.Version.Major + My.Application.Info.Version.Minor * 0.1 + _
            My.Application.Info.Version.Build * 0.01 + My.Application.Info.Version.MinorRevision * 0.001
        Return l_Ret
    End Function

    ''' <summary>
    ''' Stores the four bounds under a section named after the form, going through this module's
    ''' SaveSetting wrapper.
    ''' </summary>
    Public Sub SaveFormSizeAndLocation(ByRef l_Frm As Form)
        SaveSetting(AppGlobalRegEntryKey, l_Frm.Name, "WindowLeft", l_Frm.Left)
        SaveSetting(AppGlobalRegEntryKey, l_Frm.Name, "WindowTop", l_Frm.Top)
        SaveSetting(AppGlobalRegEntryKey, l_Frm.Name, "WindowWidth", l_Frm.Width)
        SaveSetting(AppGlobalRegEntryKey, l_Frm.Name, "WindowHeight", l_Frm.Height)
    End Sub

    ''' <summary>
    ''' Reads back what SaveFormSizeAndLocation wrote for the same form name. Location and size are
    ''' each applied only as a pair, and only when both stored strings are numeric, so a form never
    ''' seen before keeps its current bounds.
    ''' </summary>
    Public Sub LoadFormSizeAndLocation(ByRef l_Frm As Form, Optional LoadSize As Boolean = True, Optional LoadLocation As Boolean = True)
        Dim L_Left As String
        Dim L_Top As String
        Dim L_Width As String
        Dim L_Height As String
        Dim ErrVar As Exception
        If LoadLocation Then
            L_Left = GetSetting(AppGlobalRegEntryKey, l_Frm.Name, "WindowLeft", "")
            L_Top = GetSetting(AppGlobalRegEntryKey, l_Frm.Name, "WindowTop", "")
            ' Missing values come back as the empty default, which fails IsNumeric and skips the
            ' whole pair.
            If IsNumeric(L_Left) And IsNumeric(L_Top) Then
                Try
                    l_Frm.Left = CInt(L_Left)
                    l_Frm.Top = CInt(L_Top)
                Catch ErrVar
                End Try
            End If
        End If
        If LoadSize Then
            L_Width = GetSetting(AppGlobalRegEntryKey, l_Frm.Name, "WindowWidth", "")
            L_Height = GetSetting(AppGlobalRegEntryKey, l_Frm.Name, "WindowHeight", "")
            ' Same pair rule as for the location; any exception while assigning the size is
            ' swallowed and the form keeps whatever was already applied.
            If IsNumeric(L_Width) And IsNumeric(L_Height) Then
                Try
                    l_Frm.Width = CInt(L_Width)
                    l_Frm.Height = CInt(L_Height)
                Catch ErrVar
                End Try
            End If
        End If
    End Sub
    

    ''' <summary>
    ''' Shadows the VB runtime call of the same name for all code in this module, which is why the
    ''' runtime version is fully qualified below.
    ''' </summary>
    Public Sub SaveSetting(ByVal appName As String, ByVal Section As String, ByVal Key As String, ByVal Setting As String)
        Dim l_MaxRegSize As Long = 10240
        Dim l_POSDataRegFilePath As String

        ' Example: a 500-character value is written to the registry as is, while a 20000-character
        ' value takes the file route.
        If (Len(Setting) < l_MaxRegSize) Then
            Microsoft.VisualBasic.SaveSetting(appName, Section, Key, Setting)
        Else

            ' The side file name is built from the application, section and key, so GetSetting can
            ' rebuild the same path from the same three arguments.
            l_POSDataRegFilePath = TelviNix.MdlMain.AppDataRoot & "\" & appName & "-" & Section & "-" & Key & ".Set.Data.POSData"
            ' The registry keeps only the marker string; GetSetting treats that exact text as the
            ' signal to read the file instead.
            Microsoft.VisualBasic.SaveSetting(appName, Section, Key, "DataSavedToFile")
            If FileIO.FileSystem.FileExists(l_POSDataRegFilePath) Then
                ' Any old file is deleted first so that a shorter new value does not leave stale
                ' trailing bytes in Binary mode.
                Kill(l_POSDataRegFilePath)
            End If
            ' File number 1 is fixed here and in GetSetting, so the two cannot have the file open
            ' at the same time.
            FileOpen(1, l_POSDataRegFilePath, OpenMode.Binary)
            FilePut(1, Setting)
            FileClose(1)
        End If
    End Sub


    ''' <summary>
    ''' Counterpart of SaveSetting. It returns the registry value, or, when the value is the file
    ''' marker, the contents of the matching side file. A missing or empty side file yields
    ''' DefaultValue.
    ''' </summary>
    Public Function GetSetting(ByVal appName As String, ByVal Section As String, ByVal Key As String, Optional ByVal DefaultValue As String = "") As String 'This is also used to determinw mac address set

        Dim RetStr As String, ReadFromDB As String, l_POSDataRegFilePath As String
        If DefaultValue = "" Then
            ReadFromDB = Microsoft.VisualBasic.GetSetting(appName, Section, Key, "")
        Else
            ReadFromDB = Microsoft.VisualBasic.GetSetting(appName, Section, Key, DefaultValue)
        End If

        ' A value that happens to be exactly "DataSavedToFile" is always treated as the marker.
        If ReadFromDB = "DataSavedToFile" Then
            l_POSDataRegFilePath = TelviNix.MdlMain.AppDataRoot & "\" & appName & "-" & Section & "-" & Key & ".Set.Data.POSData"
            If (FileIO.FileSystem.FileExists(l_POSDataRegFilePath)) Then
                FileOpen(1, l_POSDataRegFilePath, OpenMode.Binary)
                If LOF(1) > 0 Then
                    ' The buffer is sized to the whole file length so FileGet fills it completely
                    ' in one read.
                    ReadFromDB = Space(CInt(LOF(1)))
                    FileGet(1, ReadFromDB)
                    RetStr = ReadFromDB
                Else
                    RetStr = DefaultValue
                End If
                FileClose(1)
            Else
                RetStr = DefaultValue
            End If

        Else
            RetStr = ReadFromDB
        End If


        Return RetStr
    End Function

    ''' <summary>
    ''' Returns the physical address of the first interface the system reports. When that text is
    ''' under 5 characters, an 8-digit random number is used instead; it is created once and reused
    ''' from the settings on later calls.
    ''' </summary>
    Public Function getMacAddress()

        Dim sMacAddress As String
        Dim l_VirtMacAddr As String

        ' Only interface index 0 is considered; the others are never examined.
        sMacAddress = NetworkInterface.GetAllNetworkInterfaces(0).GetPhysicalAddress.ToString
        If Len(sMacAddress) < 5 Then
            'not found assign a Virtual Address
            l_VirtMacAddr = GetSetting(AppGlobalRegEntryKey, "Vars", "VirtMacAddr", "-1")
            ' "-1" is the default passed to GetSetting, so it means no virtual address has been
            ' stored yet.
            If l_VirtMacAddr = "-1" Then
                Randomize()
                ' Rnd(1) is in [0, 1), so a draw of 0.5 gives CInt(45000000) + 10000000 =
                ' 55000000.
                l_VirtMacAddr = CInt(90000000 * Rnd(1)) + 10000000 ' 10000000 to 99999999 range'
                SaveSetting(AppGlobalRegEntryKey, "Vars", "VirtMacAddr", l_VirtMacAddr)
            End If
            sMacAddress = l_VirtMacAddr

        End If

        Return sMacAddress

    End Function


    ''' <summary>
    ''' Sizes the form to 95 percent of the primary screen's working area and centres it. For
    ''' example, a 1920 by 1040 area gives 1824 by 988 at left 48 and top 26.
    ''' </summary>
    Public Sub SetFormDefSizeAndLocation(ByRef l_Frm As Form, Optional ByVal DefScreemSizePre As Single = 95)
        l_Frm.Width = CInt(0.95 * Screen.PrimaryScreen.WorkingArea.Width)
        l_Frm.Height = CInt(0.95 * Screen.PrimaryScreen.WorkingArea.Height)
        l_Frm.Left = CInt((Screen.PrimaryScreen.WorkingArea.Width - l_Frm.Width) / 2)
        l_Frm.Top = CInt((Screen.PrimaryScreen.WorkingArea.Height - l_Frm.Height) / 2)
    End Sub

    ''' <summary>
    ''' Probes each fixed mirror in turn by fetching its watchdog page. It stops at the first one
    ''' whose response starts with the pair W.D.=OK, leaving ProductRootURL on that mirror.
    ''' </summary>
    Public Sub WatchDogInitPPPRootURL()

        Dim WDResponceStr As String
        Dim i As Integer
        Dim l_WDStr() As String

        ProductRootURL.LinkText = Application.ProductName
        Dim DefaultServerMirroFileNames() As String
        DefaultServerMirroFileNames = New String(3) {}
        DefaultServerMirroFileNames(0) = "https://www.mirror-one.example/"
        DefaultServerMirroFileNames(1) = "http://www.mirror-two.example/"
        DefaultServerMirroFileNames(2) = "http://www.mirror-three.example/"
        DefaultServerMirroFileNames(3) = "http://www.mirror-four.example/"

        ' Mirrors are tried strictly in array order, so the first one listed is preferred whenever
        ' it answers.
        For i = 0 To UBound(DefaultServerMirroFileNames)

            WDResponceStr = ""
            ProductRootURL.LinkURL = DefaultServerMirroFileNames(i)
            ServerWatchDogURL.LinkText = "Server Watch Dog URL"
            ' The watchdog path is appended to the mirror root, and the other request builders use
            ' the same path prefix.
            ServerWatchDogURL.LinkURL = ProductRootURL.LinkURL & "/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/WatchDog1.htm"
            WDResponceStr = RUN_URL_GET(ServerWatchDogURL.LinkURL)
            ' All line breaks are removed before parsing so the page can be spread over several
            ' lines.
            WDResponceStr = Replace(WDResponceStr, vbCrLf, "")
            WDResponceStr = Replace(WDResponceStr, vbCr, "")
            WDResponceStr = Replace(WDResponceStr, vbLf, "")

            'obtain Watch dog info file and pick the most close server
            Try
                ' Only the text before the first semicolon is read, split on "=". A response
                ' without "=" raises an index error that the Catch turns into "try the next
                ' mirror".
                l_WDStr = Split(Split(WDResponceStr, ";")(0), "=")
                ' The key and value are trimmed and compared case-insensitively, so " w.d. = ok ;"
                ' also passes.
                If LCase(Trim(l_WDStr(0))) = LCase("W.D.") And LCase(Trim(l_WDStr(1))) = LCase("OK") Then
                    Exit Sub
                End If
            Catch ErrVar As Exception
            End Try

        Next


        ' When no mirror confirms, the first one is used as the fallback root, so callers always
        ' get a non-empty URL.
        ProductRootURL.LinkURL = DefaultServerMirroFileNames(0)


    End Sub

    ''' <summary>
    ''' Requests the tuning variables for this installation and assigns each recognised "name=value"
    ''' pair to its global. ProductRootURL must already be chosen, since the request address is
    ''' built from it.
    ''' </summary>
    Public Sub GetPPP3_ServerVars()

        Dim l_UrlStr As String
        Dim VarList() As Object, ActualVar() As String
        Dim VarNames As String, VarsVal As String
        Dim i As Integer
        Dim ErrVar As Exception

        ' The stored InitFreePremiumTrial value is read into the query before the next line resets
        ' it, so whatever value was stored is sent only once.
        l_UrlStr = ProductRootURL.LinkURL & "/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/vars/PPP3vars.aspx?Mac_Adrr=" & getMacAddress() & "&AppName=" & AppBrandName & "&AppVersionNum=" & CallerAppVersion() & "&AppVersion=" & AppAditionalVersionString & "&ExeProcess=" & IIf(Environment.Is64BitProcess, "64 Bit", "32 Bit") & "&OsVer=" & Environment.OSVersion.ToString & "&OSCulture=" & System.Globalization.CultureInfo.CurrentCulture.ToString() & "&InitFreePremiumTrial=" & GetSetting(AppGlobalRegEntryKey, "Vars", "InitFreePremiumTrial", "") & "&AppInterfaceType=" & NovicProInterfaceType.ToString & "&AppInterfcaeTheme=" & EditorTheme.ToString
        ' Reset unconditionally, even when the request that follows fails.
        SaveSetting(AppGlobalRegEntryKey, "Vars", "InitFreePremiumTrial", "0")
        ' The response is flattened to one line and split on semicolons into entries.
        VarList = Split(Replace(Replace(Replace(RUN_URL_GET(l_UrlStr), vbCrLf, ""), vbCr, ""), vbLf, ""), ";")

        Try
            ' The loop stops one short of the last element, so the response must end with a
            ' semicolon or its final entry is ignored. For "AdsTimeGap=30;MaxTips=5;" both entries
            ' are read.
            For i = 0 To UBound(VarList) - 1
                ActualVar = Split(VarList(i), "=")
                ' Entries with no "=" or with more than one "=" are skipped silently.
                If UBound(ActualVar) = 1 Then
                    ' Names are lowercased and left-trimmed, and each Case label is lowercased
                    ' too, so matching ignores case. Unknown names fall through with no effect.
                    VarNames = LCase(LTrim(ActualVar(0)))
                    VarsVal = Trim(ActualVar(1))
                    Select Case VarNames
                        Case LCase("PPP3_FreewareMinVer")
                            ' Val reads only the leading number, so "30s" gives 30 and "abc" gives
                            ' 0. A value too large for the target type throws, ending the loop
                            ' with the earlier assignments kept.
                            PPP3_FreewareMinVer = Val(VarsVal)
                        Case LCase("AdsTimeGap")
                            AdsTimeGap = CDbl(Val(VarsVal))
                        Case LCase("BannersTimeGap")
                            BannersTimeGap = CDbl(Val(VarsVal))
                        Case LCase("FreeTrialDays")
                            FreeTrialDays = CInt(Val(VarsVal))
                        Case LCase("TrialCount")
                            TrialCount = CInt(Val(VarsVal))
                        Case LCase("Alv")
                            Alv = CInt(Val(VarsVal))
                        Case LCase("Trm")
                            Trm = CLng(Val(VarsVal))
                        Case LCase("EnablePopUpsMacAdrr")
                            EnablePopUpsMacAdrr = CLng(Val(VarsVal))
                        Case LCase("MaxTips")
                            MaxTips = CLng(Val(VarsVal))
                        Case LCase("Freeware_ShowDonateButton")
                            Freeware_ShowDonateButton = CInt(Val(VarsVal))
                        Case LCase("FreewareEnable_RetouchMask")
                            FreewareEnable_RetouchMask = CInt(Val(VarsVal))
                        Case LCase("FreewareEnable_FunctionModeRunOnMask")
                            FreewareEnable_FunctionModeRunOnMask = CInt(Val(VarsVal))
                        Case LCase("FreewareEnable_MagicSelectionBrush")
                            FreewareEnable_MagicSelectionBrush = CInt(Val(VarsVal))
                        Case LCase("FreewareEnable_CustomShapes")
                            FreewareEnable_CustomShapes = CInt(Val(VarsVal))
                        Case LCase("FreewareEnable_Curves")
                            FreewareEnable_Curves = CInt(Val(VarsVal))
                        Case LCase("FreewareEnable_BrushDynamics")
                            FreewareEnable_BrushDynamics = CInt(Val(VarsVal))
                        Case LCase("FreewareEnable_MagicEraser")
                            FreewareEnable_MagicEraser = CInt(Val(VarsVal))
                        Case LCase("FreewareEnable_CamouflageBrush")
                            FreewareEnable_CamouflageBrush = CInt(Val(VarsVal))
                        Case LCase("FreewareEnable_GroupLayers")
                            FreewareEnable_GroupLayers = CInt(Val(VarsVal))
                        Case LCase("FreewareEnable_CommandActionsEnabled")
                            FreewareEnable_CommandActionsEnabled = CInt(Val(VarsVal))
                        Case LCase("FreewareEnable_Leveler")
                            FreewareEnable_Leveler = CInt(Val(VarsVal))
                        Case LCase("Freeware_MaxSaveWiHe")
                            Freeware_MaxSaveWiHe = CInt(Val(VarsVal))
                    End Select
                End If
            Next
        Catch ErrVar

        End Try

    End Sub


    ''' <summary>
    ''' Reports this installation to the server. The first successful call uses the first-login page
    ''' and sets PPPInitLog to "1"; every later call uses the daily page. Success records a login
    ''' timestamp, and failure on the free edition may open a message page in the browser.
    ''' </summary>
    Public Function LogPPPToServer()
        Dim DailyLoginURL As String
        ' "0" (also the default when nothing is stored) selects the first-login branch below.
        Dim InitLogStatus As String = GetSetting(AppGlobalRegEntryKey, "MdlMain", "PPPInitLog", "0")
        Dim l_DiasAllowedOffline As Integer = 10

        If InitLogStatus = "1" Then            'Daily login status is important as my use my dispose a login once a day
          
            DailyLoginURL = ProductRootURL.LinkURL & "/PhotoPosPro_FreePhotoEditor_v3/PPP_Log/PPPDailyLogin.aspx?Mac_Adrr=" & getMacAddress() & "&AppName=" & AppBrandName & _
                "&AppVersionNum=" & CallerAppVersion() & "&AppVersion=" & AppAditionalVersionString & "&ExeProcess=" & _
                    IIf(Environment.Is64BitProcess, "64 Bit", "32 Bit") & "&OsVer=" & Environment.OSVersion.ToString & _
                    "&OSCulture=" & System.Globalization.CultureInfo.CurrentCulture.ToString() & _
                    "&AppInterfaceType=" & NovicProInterfaceType.ToString & _
                    "&AppInterfcaeTheme=" & EditorTheme.ToString
            ' Success is detected by a case-insensitive search for the marker anywhere in the
            ' response body, not by an exact match.
            If InStr(LCase(RUN_URL_GET(DailyLoginURL)), LCase("~PPPDailyLogin=ok~")) > 0 Then
                PPPLogedToServerOK()
            Else
                If SoftwareVersionType = PhotoPosProVersionType.Free_Version Then
                    ' When the server is unreachable, the daily message page is opened only once
                    ' the offline allowance of l_DiasAllowedOffline days has been used up.
                    If PPPLogMaxAllowedDaysPassed(l_DiasAllowedOffline) Then
                        ' Mono's Process.Start(url) finds xdg-open on the PATH but never starts it, so xdg-open is started with the URL.
                        Process.Start("xdg-open", Replace(DailyLoginURL, "/PPPDailyLogin.aspx", "/DailyLoginFWMsg.aspx")) 'Runs Msg
                    End If
                Else
                    'do nothing
                End If
            End If
        Else

            ' Same parameters as the daily login, sent to the first-login page.
            Dim InitLogURL As String = ProductRootURL.LinkURL & "/PhotoPosPro_FreePhotoEditor_v3/PPP_Log/PPPFirstLogin.aspx?Mac_Adrr=" & getMacAddress() & "&AppName=" & AppBrandName & _
            "&AppVersionNum=" & CallerAppVersion() & "&AppVersion=" & AppAditionalVersionString & "&ExeProcess=" & _
                IIf(Environment.Is64BitProcess, "64 Bit", "32 Bit") & "&OsVer=" & Environment.OSVersion.ToString & _
                "&OSCulture=" & System.Globalization.CultureInfo.CurrentCulture.ToString() & _
                "&AppInterfaceType=" & NovicProInterfaceType.ToString & _
                "&AppInterfcaeTheme=" & EditorTheme.ToString
            ' As with the daily login, success only needs the marker to appear somewhere in the
            ' response.
            If InStr(LCase(RUN_URL_GET(InitLogURL)), LCase("~PPPFirstLogin=ok~")) > 0 Then
                ' Once set, later calls take the daily-login branch for good.
                SaveSetting(AppGlobalRegEntryKey, "MdlMain", "PPPInitLog", "1")
                PPPLogedToServerOK()
            Else
                ' Unlike the daily branch, a failed first login on the free edition opens its
                ' message page at once, with no grace period.
                If SoftwareVersionType = PhotoPosProVersionType.Free_Version Then
                    ' Mono's Process.Start(url) finds xdg-open on the PATH but never starts it, so xdg-open is started with the URL.
                    Process.Start("xdg-open", Replace(InitLogURL, "/PPPFirstLogin.aspx", "/FirstLoginFWMsg.aspx"))
                End If

            End If
        End If

    End Function

    ''' <summary>
    ''' Delegates to the library routine of the same name. Unqualified calls in this module bind to
    ''' this wrapper.
    ''' </summary>
    Public Function RUN_URL_GET(ByVal l_URLinfo As String) As String

        Dim RetStr As String
        RetStr = TelviNix.MdlMain.RUN_URL_GET(l_URLinfo)
        Return RetStr

    End Function


    ''' <summary>
    ''' Returns True when the last recorded successful login is at least MaxAllowedOfflineDays old,
    ''' or when that record is missing, unparsable, fails its key check, or lies in the future.
    ''' </summary>
    Public Function PPPLogMaxAllowedDaysPassed(ByVal MaxAllowedOfflineDays As Integer) As Boolean
        Dim RetVar As Boolean

        Dim l_LastCheck As String
        Dim l_LastCheckKey As String
        Dim DiffDate As Long

        ' This large starting value makes every failed check count as "too long ago".
        DiffDate = 1000000

        l_LastCheck = GetSetting(AppGlobalRegEntryKey, "Vars", "LAdDt", "")
        l_LastCheckKey = GetSetting(AppGlobalRegEntryKey, "Vars", "LAdDtKey", "")

        ' Both the stored date text and its key must exist; PPPLogedToServerOK writes them
        ' together.
        If IsDate(l_LastCheck) And l_LastCheckKey <> "" Then
            If ValidateDateKey(CDate(l_LastCheck), l_LastCheckKey) Then
                Dim l_LastCheckDate As Date = CDate(l_LastCheck)
                ' DateDiff with Day counts calendar-day boundaries, so a login late yesterday and
                ' a check early today give 1.
                DiffDate = DateDiff(DateInterval.Day, l_LastCheckDate, Now())

                ' A stored date later than now is treated the same as a missing one.
                If DiffDate < 0 Then
                    DiffDate = 1000000
                End If
            End If
        End If

        ' With a limit of 10, a gap of 10 or 12 days gives True and a gap of 9 gives False.
        If DiffDate >= MaxAllowedOfflineDays Then
            RetVar = True
        Else
            RetVar = False
        End If
        Return RetVar

    End Function

    ''' <summary>
    ''' Records a successful server login as a timestamp plus its matching key, then raises the
    ''' connection flag.
    ''' </summary>
    Public Sub PPPLogedToServerOK()
        ' Now() is stored as text in the current culture format, which IsDate and CDate in
        ' PPPLogMaxAllowedDaysPassed then have to parse back.
        SaveSetting(AppGlobalRegEntryKey, "Vars", "LAdDt", Now())
        SaveSetting(AppGlobalRegEntryKey, "Vars", "LAdDtKey", GetDateKey(Now()))
        Glbl_ServerConnectionEstablidhed = True
    End Sub

    Private _day As Long
    Private Property Day(ByVal l_Date As Date) As Long
        Get
            Return _day
        End Get
        Set(ByVal value As Long)
            _day = value
        End Set
    End Property



    ''' <summary>
    ''' Builds a numeric key from the date parts as (day + 10) times month squared times year, where
    ''' l_Day comes from this module's Day property. For l_Day 5 and month 3, the key is 135 times
    ''' the year.
    ''' </summary>
    Public Function GetDateKey(ByVal l_Date As Date) As Double
        Dim l_Day As Long = Day(l_Date)
        Dim l_Month As Long = Month(l_Date)
        Dim l_Year As Long = Year(l_Date)

        GetDateKey = (l_Day + 10) * (l_Month ^ 2) * l_Year

    End Function


    ''' <summary>
    ''' Recomputes the GetDateKey formula from the same date parts and compares it with the stored
    ''' key. The two formulas have to be kept identical, or every stored login record stops
    ''' validating.
    ''' </summary>
    Public Function ValidateDateKey(ByVal l_Date As Date, ByVal DateKey As String) As Boolean
        Dim RetVal As Boolean = False

        Dim l_Day As Long = Day(l_Date)
        Dim l_Month As Long = Month(l_Date)
        Dim l_Year As Long = Year(l_Date)

        If IsNumeric(DateKey) Then
            ' The string key is converted to a number for this comparison, so "270000" and
            ' "270000.0" both match a computed 270000.
            If DateKey = (l_Day + 10) * (l_Month ^ 2) * l_Year Then
                RetVal = True
            End If
        End If

        Return RetVal
    End Function

    ''' <summary>
    ''' Hashes the UTF-16 bytes of the input with SHA-1 and returns the 20 hash bytes as decimal
    ''' numbers, each followed by a comma, e.g. bytes 12 and 255 become "12,255,".
    ''' </summary>
    Public Function GetString_SHA1_Hash(ByVal l_InputStr As String)

        Dim StrB As String = l_InputStr

        Dim ByteSourceText() As Byte = New System.Text.UnicodeEncoding().GetBytes(StrB)
        Dim Sha1 As System.Security.Cryptography.SHA1Managed = New _
                System.Security.Cryptography.SHA1Managed()
        Dim ByteHash() As Byte = Sha1.ComputeHash(ByteSourceText)
        Dim b As Byte

        GetString_SHA1_Hash = ""
        ' The trailing comma after the last byte is part of the result, and Validate_SH1_Hash
        ' compares against it exactly.
        For Each b In ByteHash
            GetString_SHA1_Hash = GetString_SHA1_Hash & CStr(b) & ","
        Next

    End Function


    ''' <summary>
    ''' True only when the stored hash text matches the GetString_SHA1_Hash output character for
    ''' character, trailing comma included.
    ''' </summary>
    Public Function Validate_SH1_Hash(ByVal l_InputStr As String, ByVal HashToValidate As String) As Boolean

        If CStr(GetString_SHA1_Hash(l_InputStr)) = HashToValidate Then
            Validate_SH1_Hash = True
        Else
            Validate_SH1_Hash = False
        End If

    End Function

    ''' <summary>
    ''' Returns a new bitmap at the current AppIconSize. An icon already that size is just cloned;
    ''' any other is scaled and then sharpened. The caller's bitmap is left untouched and the caller
    ''' owns the result.
    ''' </summary>
    Public Function ToolbarGetSizedIcon(ByRef l_SrcIcon As Bitmap) As Bitmap
        Dim l_SrcImg As Bitmap
        ' Only an exact square match skips resampling; a 16 by 24 source is rescaled even when
        ' AppIconSize is 16.
        If l_SrcIcon.Width = AppIconSize And l_SrcIcon.Height = AppIconSize Then
            ToolbarGetSizedIcon = l_SrcIcon.Clone
        Else
            l_SrcImg = l_SrcIcon.Clone
            ' The target keeps the source's pixel format and is always square, so non-square
            ' sources are stretched.
            Dim l_newImg As New Bitmap(CInt(AppIconSize), CInt(AppIconSize), l_SrcImg.PixelFormat)
            Dim l_imgGraphic As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(l_newImg)
            ' Bicubic interpolation is set before drawing, so it applies when a 32 pixel icon is
            ' shrunk to 24.
            l_imgGraphic.InterpolationMode = Drawing2D.InterpolationMode.Bicubic

            l_imgGraphic.DrawImage(l_SrcImg, 0, 0, CInt(AppIconSize), CInt(AppIconSize))
            l_imgGraphic.Dispose()
            l_SrcImg.Dispose()

            'Make image a little sharper after shrinking
            Dim StrengthVar As Integer = 70
            Dim RadiusVar As Integer = 3

            ' l_newImg comes back as the sharpened copy.
            TelviNix.MdlBitmapFunctions.ApplyRasterSharp_Standard(l_newImg, StrengthVar, RadiusVar)
            ToolbarGetSizedIcon = l_newImg
        End If

    End Function

    ''' <summary>
    ''' Rescales every item in a command bar strip. Widths are multiplied by dt or grown by dx,
    ''' heights are always grown by dy, and fonts are multiplied by dt and rounded to whole points.
    ''' For dt 1.5, a 40 pixel wide labelled button becomes 60 and an 8.25 point font becomes 12.
    ''' </summary>
    Public Function FitRadToolbarTo24PxIconSize(ByRef CommandBarStrip As Telerik.WinControls.UI.CommandBarStripElement, ByVal dx As Integer, _
                                                ByVal dy As Integer, ByVal dt As Single)

        Dim l_Control As Telerik.WinControls.UI.RadCommandBarBaseItem
        For Each l_Control In CommandBarStrip.Items
            ' AutoSize is turned off for every item, separators included, so the explicit sizes
            ' below stick.
            l_Control.AutoSize = False
            ' Separators get no other change.
            If TypeOf l_Control Is Telerik.WinControls.UI.CommandBarSeparator Then
            ElseIf TypeOf l_Control Is Telerik.WinControls.UI.CommandBarTextBox Then
                DirectCast(l_Control, Telerik.WinControls.UI.CommandBarTextBox).TextAlignment = ContentAlignment.MiddleLeft
                l_Control.Size = New Size(l_Control.Size.Width * dt, l_Control.Size.Height + dy)
                DirectCast(l_Control, Telerik.WinControls.UI.CommandBarTextBox).TextBoxElement.AutoSize = False
                ' The inner text box element is given the same size as its outer item.
                DirectCast(l_Control, Telerik.WinControls.UI.CommandBarTextBox).TextBoxElement.Size = New Size(l_Control.Size.Width, l_Control.Size.Height)
                l_Control.Font = New System.Drawing.Font(l_Control.Font.FontFamily, CInt(l_Control.Font.Size * dt), l_Control.Font.Style)
            ElseIf TypeOf l_Control Is Telerik.WinControls.UI.CommandBarDropDownList Then
                l_Control.Size = New Size(l_Control.Size.Width * dt, l_Control.Size.Height + dy)
                l_Control.Font = New System.Drawing.Font(l_Control.Font.FontFamily, CInt(l_Control.Font.Size * dt), l_Control.Font.Style)
            ElseIf TypeOf l_Control Is Telerik.WinControls.UI.CommandBarDropDownButton Then

                l_Control.Size = New Size(l_Control.Size.Width * dt, l_Control.Size.Height + dy)
                l_Control.Font = New System.Drawing.Font(l_Control.Font.FontFamily, CInt(l_Control.Font.Size * dt), l_Control.Font.Style)
                Dim RadButtonSubBtn As Telerik.WinControls.RadItem
                ' Menu entries of a drop-down button take the button's new size and font
                ' unchanged.
                For Each RadButtonSubBtn In DirectCast(l_Control, Telerik.WinControls.UI.CommandBarDropDownButton).Items

                    RadButtonSubBtn.Size = New Size(l_Control.Size.Width, l_Control.Size.Height)
                    RadButtonSubBtn.Font = New System.Drawing.Font(l_Control.Font.FontFamily, l_Control.Font.Size, l_Control.Font.Style)

                Next

            Else
                ' Or evaluates both sides, so any item reaching this branch must cast to
                ' LightVisualElement even when its Text is empty. Icon-only items grow by dx,
                ' while items that show text scale by dt.
                If l_Control.Text = "" Or Not DirectCast(l_Control, Telerik.WinControls.UI.LightVisualElement).DrawText Then
                    l_Control.Size = New Size(l_Control.Size.Width + dx, l_Control.Size.Height + dy)
                Else
                    l_Control.Size = New Size(l_Control.Size.Width * dt, l_Control.Size.Height + dy)
                End If
                l_Control.Font = New System.Drawing.Font(l_Control.Font.FontFamily, CInt(l_Control.Font.Size * dt), l_Control.Font.Style)
            End If
        Next

    End Function

    ''' <summary>
    ''' Looks up a BuyURL value under a publisher, application and version path, first under the
    ''' machine hive and then under the current user. It returns Nothing when neither holds it.
    ''' </summary>
    Public Function regGetBuyURL(ByVal publisher As String, ByVal appName As String, ByVal appVer As String) As String
        '-------------------------------------------
        Dim keyStr As String, retVal As String

        keyStr = "\SOFTWARE\Digital River\SoftwarePassport\" & publisher & "\" & appName & "\" & appVer

        retVal = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE" & keyStr, "BuyURL", Nothing)
        If retVal Is Nothing Then
            ' The user hive is consulted only when the machine hive gave Nothing.
            retVal = My.Computer.Registry.GetValue("HKEY_CURRENT_USER" & keyStr, "BuyURL", Nothing)
        End If
        regGetBuyURL = retVal
    End Function

    ''' <summary>
    ''' Appends a timestamped line to the shared log viewer, creating a fresh viewer if there is
    ''' none or the old one was disposed. A disposed viewer's earlier text is not carried over.
    ''' </summary>
    Public Sub AddErrorToLog(ByVal l_ErrorInfo As String, Optional ByVal OpenErrorLogViewer As Boolean = True)
        If Glbl_FrmLogViewer Is Nothing OrElse Glbl_FrmLogViewer.IsDisposed Then
            Glbl_FrmLogViewer = New FrmLogViewer
        End If

        ' A line break is added only between entries, so the first entry has none before it.
        If Glbl_FrmLogViewer.TxtLogInfo.Text <> "" Then Glbl_FrmLogViewer.TxtLogInfo.Text &= vbCrLf
        Glbl_FrmLogViewer.TxtLogInfo.Text &= Now() & ": " & l_ErrorInfo

        If OpenErrorLogViewer Then
            Glbl_FrmLogViewer.Show()
        End If
    End Sub

    ''' <summary>
    ''' Classic, HighContrast and Silver carry the values 0, 1 and 2, and EditorTheme starts as
    ''' HighContrast.
    ''' </summary>
    Public Enum ThemeStyle
        Classic = 0
        HighContrast = 1
        Silver = 2
    End Enum

End Module
