''' <summary>
''' Shows tips one at a time by loading a web page for a numeric tip ID into WebBrowser1, and keeps
''' two values in the VB registry settings: the last shown ID and whether tips appear at startup.
''' ShowTips reads the saved ID, moves it on by one, loads that tip and opens the form modally. The
''' Next and Prev buttons step the ID, and LoadTip wraps it before it navigates. The LoadingTip and
''' docComplete flags let the form's own navigations through, while later link clicks are cancelled
''' and http or https links are opened outside the form. Closing the form saves both settings.
''' </summary>
Public Class FrmTipOfTheDay
    Dim CurTipID As Long = 0
    Private Sub FrmTipOfTheDay_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Icon = My.Resources.MainFormIcon
        If GetSetting(AppGlobalRegEntryKey, "Vars", "ShowTipsOnStartup", "1") = "1" Then
            ChkShowTipsOnStartUo.Checked = True
        Else
            ChkShowTipsOnStartUo.Checked = False
        End If
    End Sub

    Private Sub FrmTipOfTheDay_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'store settings
        If ChkShowTipsOnStartUo.Checked Then
            SaveSetting(AppGlobalRegEntryKey, "Vars", "ShowTipsOnStartup", "1")
        Else
            SaveSetting(AppGlobalRegEntryKey, "Vars", "ShowTipsOnStartup", "0")
        End If

        'Store last shown tip
        SaveSetting(AppGlobalRegEntryKey, "Vars", "CurTipID", CurTipID)

    End Sub

    Public Sub ShowTips(ByRef DlgOwner As Object)
        ' A non-numeric saved value leaves CurTipID unchanged, so it is 0 on a fresh form; a saved
        ' "5" shows tip 6.
        If IsNumeric(GetSetting(AppGlobalRegEntryKey, "Vars", "CurTipID", "0")) Then
            CurTipID = CDbl(GetSetting(AppGlobalRegEntryKey, "Vars", "CurTipID", "0")) + 1
        End If
        LoadTip()
        Me.ShowDialog(DlgOwner)
    End Sub

    Private Sub BtnNextTip_Click(sender As Object, e As EventArgs) Handles BtnNextTip.Click
        CurTipID += 1
        LoadTip()
    End Sub

    Private Sub BtnPrevTip_Click(sender As Object, e As EventArgs) Handles BtnPrevTip.Click
        CurTipID -= 1
        LoadTip()
    End Sub

    Dim LoadingTip As Boolean = False
    Private Sub LoadTip()
        ' Marks the Navigating event that follows as the form's own, so the handler lets it
        ' through and then clears the flag.
        LoadingTip = True
        ' Wraps in both directions: Prev from 0 gives -1, which becomes MaxTips, and Next past
        ' MaxTips gives 0, so IDs stay in 0..MaxTips.
        If (CurTipID < 0) Then
            CurTipID = MaxTips
        End If
        If (CurTipID > MaxTips) Then
            CurTipID = 0
        End If
        WebBrowser1.Navigate(ProductRootURL.LinkURL & "/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/TipOfTheDay/GetTip.aspx?TipID=" & CurTipID)
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Me.Hide()
        Me.Close()
    End Sub

    Dim docComplete As Boolean = False

    Private Sub WebBrowser1_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        docComplete = True
    End Sub

    Private Sub WebBrowser1_Navigating(sender As Object, e As WebBrowserNavigatingEventArgs) Handles WebBrowser1.Navigating
        ' After the first page has loaded, any navigation not started by LoadTip comes from a
        ' click inside the tip, so it is cancelled and the tip stays on screen.
        If docComplete And Not LoadingTip Then
            If e.Url IsNot Nothing AndAlso e.Url.IsAbsoluteUri AndAlso
               (e.Url.Scheme = Uri.UriSchemeHttp OrElse e.Url.Scheme = Uri.UriSchemeHttps) Then
                ' Mono's Process.Start(url) finds xdg-open on the PATH but never starts it, so xdg-open is started with the URL.
                System.Diagnostics.Process.Start("xdg-open", e.Url.AbsoluteUri)
            End If
            e.Cancel = True
        End If
        LoadingTip = False
    End Sub
End Class
