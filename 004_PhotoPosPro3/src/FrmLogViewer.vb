Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Public Class FrmLogViewer

    Private Sub BtnCopyToClipboard_Click(sender As System.Object, e As System.EventArgs) Handles BtnCopyToClipboard.Click
        ' Copies the box's current text, so edits made in it are included.
        Clipboard.SetText(TxtLogInfo.Text)
    End Sub
End Class
