''' <summary>
''' Shows an error log in a modal dialog that can copy its text to the clipboard, and closes by
''' hiding so the same form can be shown again.
''' </summary>
Public Class FrmScriptErrLog

    Public Sub MsgBoxScriptErrorLog(ByVal ErrorLog As String)
        TextBox1.Text = ErrorLog
        Me.ShowDialog()
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Hide()
    End Sub

    Private Sub BtnCopytoClipboard_Click(sender As Object, e As EventArgs) Handles BtnCopytoClipboard.Click
        Clipboard.SetText(TextBox1.Text)
    End Sub
End Class
