''' <summary>
''' Fetches one banner description from a server with an HTTP GET and shows it docked in a web
''' browser control, keeping a close button hidden until a countdown ends. InitBanner builds the
''' request, parses the reply into a BannerInfo, docks and fills the browser, and arms Timer1.
''' Timer1_Tick counts SecCounter down and then reveals PicClose, whose click hides the control.
''' LastViewedBannerID persists between calls, so each request reports the banner shown last.
''' </summary>
Public Class SolmeBexBanner

    Public Structure BannerInfo
        Dim BannerDBID As Integer
        Dim BannerHTML_or_URL As String
        Dim BannerDock As String 'All,Left,Top,Right,Bottom
        Dim BannerSize As Integer 'size in pixel to the Dock edge
        Dim BannerMinTimeSec As Integer
    End Structure

    ''' <summary>
    ''' Sent with each request and overwritten whenever the reply includes a BannerDBID.
    ''' </summary>
    Dim LastViewedBannerID As Integer = 0
    ''' <summary>
    ''' Seconds left before PicClose appears, set from BannerMinTimeSec and decremented by
    ''' Timer1_Tick.
    ''' </summary>
    Dim SecCounter As Integer = 0
    Public WhyAmISeenThisURL As String = "http://www.banner-info.example/WhyAmISeenThis.asp"
    Public DefWhyIseeAdsText As String = "Why am I seeing this?"

    Sub InitBanner(ByVal BannerDataURL As String)
        'clear the banner first
        Visible = False
        PicClose.Visible = False
        Timer1.Enabled = False
        LblAdInfo1.Text = DefWhyIseeAdsText

        Dim BannersCount As Integer = 0
        ' Defaults to one banner, so the built-in notice below is shown when the server reply is
        ' empty or unreadable.
        BannersCount = 1
        Dim BannersInfo As BannerInfo

        ' Built-in values; any key missing from the reply keeps its value here.
        BannersInfo.BannerDBID = 1
        BannersInfo.BannerHTML_or_URL = "HTML=<html><body><big><u><b>Note:</b></u> the free version of this software is Ads supported. You must be online in order to activate the software." & vbCrLf & "If you are using a firewall program and/or Windows XP/Vista/7/8/10 firewall, make sure you enable Photo Pos Pro on both firewalls before the activation</big></body></html>"
        BannersInfo.BannerDock = "bottom" 'All,Left,Top,Right,Bottom
        BannersInfo.BannerMinTimeSec = 30
        BannersInfo.BannerSize = 200

        BannerDataURL = BannerDataURL & "?LastViewedBannerID=" & LastViewedBannerID
        BannerDataURL = BannerDataURL & "&Mac_Adrr=" & MdlMain.getMacAddress() & "&ExeProcess=" & IIf(Environment.Is64BitProcess, "64 Bit", "32 Bit") & "&OsVer=" & Environment.OSVersion.ToString() & "&OSCulture=" & Globalization.CultureInfo.CurrentCulture.ToString()
        Dim Res() 'the results
        ' The reply is split into records on "~!~" after all line breaks are removed.
        Res = Split(Replace(Replace(Replace(MdlMain.RUN_URL_GET(BannerDataURL), vbCrLf, ""), vbCr, ""), vbLf, ""), "~!~")
        Try
            ' The piece after the last "~!~" is not read, so each record must end with that
            ' separator.
            For k As Integer = 0 To UBound(Res) - 1
                Dim ResChunk() As String
                ResChunk = Split(Res(k), "~?~")
                ' Only records with exactly one "~?~" are used, for example "BannerSize~?~120"
                ' sets the size to 120.
                If UBound(ResChunk) = 1 Then
                    Dim Key As String = LCase(LTrim(ResChunk(0)))
                    Dim Value As String = Trim(ResChunk(1))
                    Select Case Key
                        ' Val returns 0 for non-numeric text, so a bad count hides the banner.
                        Case LCase("BannersCount") : BannersCount = Val(Value)
                        Case LCase("BannerDBID") : BannersInfo.BannerDBID = Val(Value) : LastViewedBannerID = BannersInfo.BannerDBID
                        Case LCase("BannerHTML_or_URL") : BannersInfo.BannerHTML_or_URL = Value
                        Case LCase("BannerDock") : BannersInfo.BannerDock = Value
                        Case LCase("BannerSize") : BannersInfo.BannerSize = Val(Value)
                        Case LCase("BannerMinTimeSec") : BannersInfo.BannerMinTimeSec = Val(Value)
                    End Select
                End If
            Next
        Catch ex As Exception
            'in case of any error
        End Try


        ' An unrecognised dock value matches no case, leaving the current size and dock unchanged.
        If BannersCount > 0 Then
            'display only 1 banner
            Select Case LCase(BannersInfo.BannerDock)
                Case LCase("all") : Height = BannersInfo.BannerSize : Dock = DockStyle.Fill
                Case LCase("left") : Width = BannersInfo.BannerSize : Dock = DockStyle.Left
                Case LCase("right") : Width = BannersInfo.BannerSize : Dock = DockStyle.Right
                Case LCase("top") : Height = BannersInfo.BannerSize : Dock = DockStyle.Top
                Case LCase("bottom") : Height = BannersInfo.BannerSize : Dock = DockStyle.Bottom
            End Select

            ' A value like "URL=abc" navigates to "abc", taking everything from the fifth
            ' character.
            If LCase(Mid(BannersInfo.BannerHTML_or_URL, 1, 4)) = LCase("url=") Then
                'show URL in the web control
                Dim URL As String = Mid(BannersInfo.BannerHTML_or_URL, 5)
                WebBrowser1.Navigate("about:blank")
                WebBrowser1.Navigate(URL)
            Else
                'in any other case the HTML= tag or not existing , then show the HTML text (if there is any)
                WebBrowser1.Navigate("about:blank")
                ' Clears any document still loaded before new HTML text is assigned.
                If WebBrowser1.Document IsNot Nothing Then WebBrowser1.Document.Write(String.Empty)
                Dim HTML As String = BannersInfo.BannerHTML_or_URL
                ' The "HTML=" prefix is optional, and text without either prefix is shown as HTML
                ' unchanged.
                If LCase(Mid(HTML, 1, 5)) = LCase("html=") Then HTML = Mid(HTML, 6)
                WebBrowser1.DocumentText = HTML
            End If
        End If

        If BannersCount > 0 Then Visible = True

        ' With zero or a negative time, the close button is shown at once and no countdown runs.
        SecCounter = BannersInfo.BannerMinTimeSec
        If SecCounter > 0 Then
            Timer1.Enabled = True
        Else
            PicClose.Visible = True
        End If
    End Sub

    Private Sub WebBrowser1_Navigated(sender As Object, e As WebBrowserNavigatedEventArgs) Handles WebBrowser1.Navigated
        Me.Visible = True
    End Sub

    Private Sub PicClose_Click(sender As Object, e As EventArgs) Handles PicClose.Click
        Hide()
    End Sub

    Private Sub LblAdInfo1_Click(sender As Object, e As EventArgs) Handles LblAdInfo1.Click
        ' Mono's Process.Start(url) finds xdg-open on the PATH but never starts it, so xdg-open is started with the URL.
        Process.Start("xdg-open", WhyAmISeenThisURL)
    End Sub

    ''' <summary>
    ''' Starting from 30, the label counts down from 29 to 0, and the 31st tick stops the timer and
    ''' shows PicClose.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        SecCounter -= 1
        If SecCounter < 0 Then
            Timer1.Enabled = False
            PicClose.Visible = True
        Else
            LblAdInfo1.Text = DefWhyIseeAdsText & " (" & SecCounter & ")"
        End If
    End Sub
End Class
