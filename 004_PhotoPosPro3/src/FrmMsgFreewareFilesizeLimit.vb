''' <summary>
''' Runs a modal prompt and hands the user's choice back as a string in Res: the show method clears
''' Res, blocks on ShowDialog over the caller, then returns whatever a handler set before closing.
''' Buying or cancelling leaves it empty, the free-key button gives "PromptForKey", and resizing
''' gives "ResizeAndSave".
''' </summary>
Public Class FrmMsgFreewareFilesizeLimit

    Private Res As String = ""

    Public Function ShowFreewareFilesizeLimitDialod(ByRef CallerForm As Object) As String
        ' Cleared on every call so a reused instance never returns an earlier choice.
        Res = ""
        Me.ShowDialog(CallerForm)
        ShowFreewareFilesizeLimitDialod = Res
    End Function

    Private Sub FrmMsgFreewareFilesizeLimit_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.MainFormIcon

        ' Swaps each "~" in the designer text for Freeware_MaxSaveWiHe.
        Me.LblDescription.Text = Replace(Me.LblDescription.Text, "~", Freeware_MaxSaveWiHe)
        Me.BtnResizeAndSave.Text = Replace(Me.BtnResizeAndSave.Text, "~", Freeware_MaxSaveWiHe)
    End Sub

    ''' <summary>
    ''' Handles both the button and the picture, and sender.name in the URL records which one was
    ''' clicked.
    ''' </summary>
    Private Sub BtnUpgradeNow_Click(sender As System.Object, e As System.EventArgs) Handles BtnUpgradeNow.Click, PictureBox1.Click
        ' Mono's Process.Start(url) finds xdg-open on the PATH but never starts it, so xdg-open is started with the URL.
        Call Process.Start("xdg-open", ProductBuyNowDirectURL.LinkURL & "&Param1=FrmMsgFreewareFilesizeLimit_" & sender.name)
        Me.Close()
    End Sub

    Private Sub BtnGetFreeSaveKey_Click(sender As System.Object, e As System.EventArgs) Handles BtnGetFreeSaveKey.Click
        Call Process.Start("xdg-open", FreewareSaveLimitGetFreeKey.LinkURL & "&Param1=FrmMsgFreewareFilesizeLimit_" & sender.name)
        Res = "PromptForKey"
        Me.Close()
    End Sub

    Private Sub SolmeBexCancelBtn1_Click(sender As System.Object, e As System.EventArgs) Handles SolmeBexCancelBtn1.Click
        Me.Close()
    End Sub

    Private Sub BtnResizeAndSave_Click(sender As System.Object, e As System.EventArgs) Handles BtnResizeAndSave.Click
        Res = "ResizeAndSave"
        Me.Close()
    End Sub
End Class
