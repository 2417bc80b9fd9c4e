' Shows messages or ads through a new FrmShowAd form and exposes fields held outside this class as
' properties. Each Show method may move the shared AdNum position, creates a fresh form and
' returns whatever the form's matching Set method reports, or False on error. ShowAutoAdOrMessage
' chains the Show methods into a fallback order gated by the shared connection-failure flag. Every
' property reads or writes a field outside the class, so all ClsRotator instances see the same
' values.
Option Explicit On
Public Class ClsRotator
    Public Function GetHelpURL(AppName As String, HelpTopicID As String) As String
        ' The text returned for the app and topic is split on "=" and the piece after the first
        ' "=" is trimmed, so "Help = topic.htm" yields "topic.htm". A second "=" would cut the
        ' result there. With no "=" the index 1 lookup raises an error, which reaches the caller
        ' because this function has no handler.
        Return Trim(Split(Mdl1.GetHepURL(AppName, HelpTopicID), "=")(1))
    End Function

    Public Function ShowMessage(Optional AppName As String = "",
                                Optional StartAdNum As Integer = -1,
                                Optional CompanyName As String = "",
                                Optional OwnerHandle As Long = 0,
                                Optional ShowAdInterface As Boolean = True,
                                Optional ByRef pRetAdInfo As ClsAdUnit = Nothing,
                                Optional SoftwareVersion As Double = 0.0,
                                Optional PremiumSoftwareVersion As Long = 0,
                                Optional l_WhyISeenThisURL As String = "http://www.vendor.example/WhyAmISeenThis.asp",
                                Optional Hide_LblWhyAmISeenThis As Boolean = False) As Boolean
        Dim Frm As FrmShowAd
        On Error GoTo ErrRtn
        ' The result starts False, so a jump to ErrRtn returns False.
        ShowMessage = False
        ' Only values above 1 replace AdNum. The default -1, as well as 0 and 1, keep the current
        ' rotation position, while 5 makes the rotation continue from 5.
        If StartAdNum > 1 Then AdNum = StartAdNum
        Frm = New FrmShowAd
        ' This is the only Show method that forwards the caller's OwnerHandle to the form. The
        ' third form argument is always an empty string.
        ShowMessage = Frm.SetMessage(AppName, OwnerHandle, "", ShowAdInterface, pRetAdInfo, SoftwareVersion, PremiumSoftwareVersion, l_WhyISeenThisURL, Hide_LblWhyAmISeenThis)
        Exit Function

ErrRtn:
        ' Errors are reported in a message box and the function still returns False.
        MsgBox("ClsRotator.ShowMessage Error: " & Err.Number & ", " & Err.Description)
    End Function

    Public Function ShowAd(Optional AppName As String = "",
                           Optional StartAdNum As Integer = -1,
                           Optional CompanyName As String = "",
                           Optional ShowAdInterface As Boolean = True,
                           Optional ByRef pRetAdInfo As ClsAdUnit = Nothing,
                           Optional SoftwareVersion As Double = 0.0,
                           Optional PremiumSoftwareVersion As Long = 0,
                           Optional l_WhyISeenThisURL As String = "http://www.vendor.example/WhyAmISeenThis.asp",
                           Optional Hide_LblWhyAmISeenThis As Boolean = False) As Boolean
        Dim Frm As FrmShowAd
        On Error GoTo ErrRtn
        ShowAd = False
        If StartAdNum > 1 Then AdNum = StartAdNum
        Frm = New FrmShowAd
        ' The form gets 0 as its owner handle rather than a caller value.
        ShowAd = Frm.SetAd(AppName, 0, "", ShowAdInterface, pRetAdInfo, SoftwareVersion, PremiumSoftwareVersion, l_WhyISeenThisURL, Hide_LblWhyAmISeenThis)
        Exit Function

' Errors end here silently, unlike in ShowMessage, and the result stays False.
ErrRtn:
    End Function

    Public Function ShowConstantMessage(Optional AppName As String = "",
                                         Optional StartAdNum As Integer = -1,
                                         Optional CompanyName As String = "",
                                         Optional ShowAdInterface As Boolean = True,
                                         Optional ByRef pRetAdInfo As ClsAdUnit = Nothing,
                                         Optional SoftwareVersion As Double = 0.0,
                                         Optional PremiumSoftwareVersion As Long = 0,
                                         Optional l_WhyISeenThisURL As String = "http://www.vendor.example/WhyAmISeenThis.asp",
                                         Optional Hide_LblWhyAmISeenThis As Boolean = False) As Boolean
        Dim Frm As FrmShowAd
        On Error GoTo ErrRtn
        ShowConstantMessage = False
        If StartAdNum > 1 Then AdNum = StartAdNum
        Frm = New FrmShowAd
        ' Same pattern as ShowAd, but it asks the form for its constant message through
        ' SetConstantMessage.
        ShowConstantMessage = Frm.SetConstantMessage(AppName, 0, "", ShowAdInterface, pRetAdInfo, SoftwareVersion, PremiumSoftwareVersion, l_WhyISeenThisURL, Hide_LblWhyAmISeenThis)
        Exit Function

' Errors end here silently and the result stays False.
ErrRtn:
    End Function

    Public Function ShowDailyMessage(Optional AppName As String = "",
                                      Optional StartAdNum As Integer = -1,
                                      Optional CompanyName As String = "",
                                      Optional ShowAdInterface As Boolean = True,
                                      Optional ByRef pRetAdInfo As ClsAdUnit = Nothing,
                                      Optional SoftwareVersion As Double = 0.0,
                                      Optional PremiumSoftwareVersion As Long = 0,
                                      Optional l_WhyISeenThisURL As String = "http://www.vendor.example/WhyAmISeenThis.asp",
                                      Optional Hide_LblWhyAmISeenThis As Boolean = False) As Boolean
        Dim Frm As FrmShowAd
        On Error GoTo ErrRtn
        ShowDailyMessage = False
        If StartAdNum > 1 Then AdNum = StartAdNum
        Frm = New FrmShowAd
        ' Same pattern again, using SetDailyMessage on a new form.
        ShowDailyMessage = Frm.SetDailyMessage(AppName, 0, "", ShowAdInterface, pRetAdInfo, SoftwareVersion, PremiumSoftwareVersion, l_WhyISeenThisURL, Hide_LblWhyAmISeenThis)
        Exit Function

' Errors end here silently and the result stays False.
ErrRtn:
    End Function

    Public Function ShowAutoAdOrMessage(Optional AppName As String = "",
                                        Optional StartAdNum As Integer = -1,
                                        Optional FirstCall_On_AppLoad As Boolean = False,
                                        Optional ForceTryToReconnect As Boolean = False,
                                        Optional CompanyName As String = "",
                                        Optional OwnerHandle As Long = 0,
                                        Optional ShowAdInterface As Boolean = True,
                                        Optional ByRef pRetAdInfo As ClsAdUnit = Nothing,
                                        Optional SoftwareVersion As Double = 0.0,
                                        Optional PremiumSoftwareVersion As Long = 0,
                                        Optional l_WhyISeenThisURL As String = "http://www.vendor.example/WhyAmISeenThis.asp",
                                        Optional Hide_LblWhyAmISeenThis As Boolean = False) As Boolean
        Dim bRet As Boolean
        On Error GoTo ErrRtn
        ShowAutoAdOrMessage = False
        ' ShowMessage is tried first, unless a connection failure is already recorded.
        ' ForceTryToReconnect makes it try anyway.
        If Not (FaildToGetInternetConnection) Or ForceTryToReconnect Then bRet = ShowMessage(AppName, StartAdNum, CompanyName, OwnerHandle, ShowAdInterface, pRetAdInfo, SoftwareVersion, PremiumSoftwareVersion, l_WhyISeenThisURL, Hide_LblWhyAmISeenThis)
        ' The flag is read again before each later step, so it reflects whatever the earlier calls
        ' left in the shared field. If the flag is set, every later fallback is skipped.
        If Not (bRet) And Not (FaildToGetInternetConnection) Then
            bRet = ShowDailyMessage(AppName, StartAdNum, CompanyName, ShowAdInterface, pRetAdInfo, SoftwareVersion, PremiumSoftwareVersion, l_WhyISeenThisURL, Hide_LblWhyAmISeenThis)
            If Not (bRet) And Not (FaildToGetInternetConnection) Then
                ' The constant message is only a candidate when the caller says this is the first
                ' call at application load.
                If FirstCall_On_AppLoad And Not (FaildToGetInternetConnection) Then bRet = ShowConstantMessage(AppName, StartAdNum, CompanyName, ShowAdInterface, pRetAdInfo, SoftwareVersion, PremiumSoftwareVersion, l_WhyISeenThisURL, Hide_LblWhyAmISeenThis)
                ' A plain ad is the last fallback and runs only if nothing earlier returned True
                ' and no connection failure is recorded.
                If Not (bRet) And Not (FaildToGetInternetConnection) Then bRet = ShowAd(AppName, StartAdNum, CompanyName, ShowAdInterface, pRetAdInfo, SoftwareVersion, PremiumSoftwareVersion, l_WhyISeenThisURL, Hide_LblWhyAmISeenThis)
            End If

        End If
        ' Example: with the flag clear, ShowMessage and ShowDailyMessage both return False and
        ' FirstCall_On_AppLoad is False. The constant message is then skipped and the result is
        ' whatever ShowAd returns.
        ShowAutoAdOrMessage = bRet
        Exit Function
ErrRtn:
        MsgBox("ClsRotator.ShowAutoAdOrMessage Error: " & Err.Number & ", " & Err.Description)
    End Function
    Public ReadOnly Property NextAdId() As Integer
        Get
            On Error GoTo ErrRtn
            ' This reads the shared position that the Show methods set through StartAdNum. On
            ' error the property returns 0, the Integer default.
            NextAdId = Mdl1.AdNum
            Exit Property
ErrRtn:
        End Get
    End Property


    Public Property UserMustAllowAdsInOrderToRunTheSoftware() As Boolean
        Get
            ' The getter and setter pass straight through to the shared field, so a value set on
            ' one instance is seen by every other instance.
            UserMustAllowAdsInOrderToRunTheSoftware = Mdl1.l_UserMustAllowAdsInOrderToRunTheSoftware
            Exit Property
        End Get
        Set
            Mdl1.l_UserMustAllowAdsInOrderToRunTheSoftware = Value
            Exit Property
        End Set
    End Property

    Public ReadOnly Property FaildToGetInternetConnection() As Boolean
        Get
            ' The flag is read-only here, so only code outside this class can change it.
            ' ShowAutoAdOrMessage uses it to decide which steps run.
            FaildToGetInternetConnection = Mdl1.l_FaildToGetInternetConnection
            Exit Property
        End Get
    End Property


    Public Property ClassBaseSiteURL() As String
        Get
            ' The value lives in the shared BaseSiteURL field rather than in the instance.
            ClassBaseSiteURL = Mdl1.BaseSiteURL
            Exit Property
        End Get
        Set
            Mdl1.BaseSiteURL = Value
            Exit Property
        End Set
    End Property
    Public Property ClassTempMsgSavePath() As String
        Get
            ' The value lives in the shared TempMsgSavePath field, so every instance reads and
            ' writes the same path.
            ClassTempMsgSavePath = Mdl1.TempMsgSavePath

            Exit Property
        End Get
        Set
            Mdl1.TempMsgSavePath = Value

            Exit Property
        End Set
    End Property
    Public Property MsgSendMacAddr() As String
        Get
            ' The value passes through to SendMacAddr, which is not qualified with Mdl1 but, like
            ' the other fields, is declared outside this class.
            MsgSendMacAddr = SendMacAddr
            Exit Property
        End Get
        Set
            SendMacAddr = Value
            Exit Property
        End Set
    End Property

End Class
