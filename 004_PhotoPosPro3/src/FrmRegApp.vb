' Registration window that shows a purchase page, displays the MAC address from getMacAddress as a
' registration ID, and lets the user activate a key online, buy, or start a free trial. The key
' and that ID go to the server in one GET request. A reply beginning "REG_OK" has the rest saved
' to settings under "rkval". The trial is granted by writing a settings flag, and only when
' TrialCount is zero or less. After the embedded page loads, one of its elements is rewrapped as a
' link to the direct-buy URL.
Option Strict Off
Option Explicit On
Public Class FrmRegApp

    Private Sub FrmRegApp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Icon = My.Resources.MainFormIcon

        WebBrowser1.Navigate(ProductRootURL.LinkURL & "/PhotoPosPro_FreePhotoEditor_v3/BuyPhotoPosProSoftware.html")

        TxtMacAddr.Text = getMacAddress()

        ' Each "~" in both captions becomes the trial length, so with FreeTrialDays = 30, "Try ~
        ' days" reads "Try 30 days".
        LblGetFreeTrial.Text = Replace(LblGetFreeTrial.Text, "~", FreeTrialDays)
        BtnGetFreeTrial.Text = Replace(BtnGetFreeTrial.Text, "~", FreeTrialDays)

        If Trm = 1 Then
            LblGetFreeTrial.Visible = False
            BtnGetFreeTrial.Visible = False
        End If

    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        'Post To Web URL
        Dim RegMsg As String = RUN_URL_GET(ProductRootURL.LinkURL & "/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/RegKeysManage/RegProduct.aspx?FullRegKey=" & Trim(TxtRegKey.Text) & "&AppName=Photo Pos Pro&Mac_Adrr=" & Trim(TxtMacAddr.Text))

        '-->> No Internet connection -->>
        If RegMsg = Nothing Then
            ' In VB a String compared to Nothing with = is also true for an empty string, so an
            ' empty reply shows this offline message too.
            MsgBox("You must be online in order to activate the software." & Chr(13) & Chr(10) & "If you are using a firewall program and/or Windows XP/Vista/7/8/10/Etc. firewall, make sure to enable Photo Pos Pro on both firewalls and try again")
            Exit Sub
        End If
        '-->> No Internet connection <<--

        If Mid(RegMsg, 1, 6) = "REG_OK" Then
            ' Mid from position 7 drops the six-character prefix, so "REG_OKabc" stores "abc".
            SaveSetting(AppGlobalRegEntryKey, "Vars", "rkval", Mid(RegMsg, 7))
            MsgBox("Your premium subscription is set - Thank you!")
            Me.Close()
        Else
            ' Any other reply is shown to the user unchanged.
            MsgBox(RegMsg)
        End If

    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click

        Me.Close()

    End Sub

    Private Sub BtnBuyNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBuyNow.Click
        ' Mono's Process.Start(url) finds xdg-open on the PATH but never starts it, so xdg-open is started with the URL.
        Call Process.Start("xdg-open", ProductBuyNowDirectURL.LinkURL & "&Param1=FrmRegApp_BtnBuyNow")
        Me.Close()

    End Sub

    ''' <summary>
    ''' One handler serves both the trial label and the trial button.
    ''' </summary>
    Private Sub LblGetFreeTrial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblGetFreeTrial.Click, BtnGetFreeTrial.Click

        If TrialCount <= 0 Then

            ' The trial is recorded only as the "InitFreePremiumTrial" value "1" in the "Vars"
            ' section.
            SaveSetting(AppGlobalRegEntryKey, "Vars", "InitFreePremiumTrial", "1")
            MsgBox("Your premium subscription " & FreeTrialDays & " free days trial is set - Thank you!")
            Me.Close()

        Else

            ' The ID in the text box is quoted so the user can send it when asking for another
            ' trial.
            MsgBox("We thank you for trying out the premium subscription." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "The free premium subscription trial can be set only once for each computer (a premium subscription was already activated on this computer). If you need another trial period for testing out please contact us - Attach the related Registration ID and we will be happy to give you additional free premium subscription trial period" & Chr(13) & Chr(10) & Chr(13) & Chr(10) & "Registration ID: " & TxtMacAddr.Text)

            ' Mono's Process.Start(url) finds xdg-open on the PATH but never starts it, so xdg-open is started with the URL.
            Call Process.Start("xdg-open", ProductBuyNowURL.LinkURL)
            Me.Close()

        End If

    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' GetElementById returns Nothing when the page lacks the element, and the check then skips
        ' the rewrite.
        Dim B As HtmlElement = WebBrowser1.Document.GetElementById("PhotoPosProBuyNowDirect")

        If Not B Is Nothing Then
            ' Setting OuterHtml replaces the element with an anchor around its own content. The
            ' Param1 value marks clicks as coming from this embedded page.
            B.OuterHtml = "<a href=""" & ProductBuyNowDirectURL.LinkURL & "&Param1=FrmRegApp_WebBrowserClick"">" & B.InnerHtml & "</a>"
        End If
    End Sub

End Class
