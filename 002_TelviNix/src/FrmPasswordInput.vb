''' <summary>
''' Modal prompt for a password; the typed text is masked.
''' </summary>
Public Class FrmPasswordInput
    Inherits Form

    Private LblPrompt As New Label
    Private TxtPassword As New TextBox
    Private WithEvents BtnOK As New Button
    Private WithEvents BtnCancel As New Button

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        ClientSize = New Size(300, 110)
        LblPrompt.SetBounds(10, 10, 280, 30)
        TxtPassword.SetBounds(10, 45, 280, 20)
        ' UseSystemPasswordChar shows the platform's mask character instead of the typed text.
        TxtPassword.UseSystemPasswordChar = True
        BtnOK.SetBounds(134, 76, 75, 24) : BtnOK.Text = "OK" : BtnOK.DialogResult = DialogResult.OK
        BtnCancel.SetBounds(215, 76, 75, 24) : BtnCancel.Text = "Cancel" : BtnCancel.DialogResult = DialogResult.Cancel
        ' Enter confirms and Escape cancels.
        AcceptButton = BtnOK : CancelButton = BtnCancel
        Controls.AddRange(New Control() {LblPrompt, TxtPassword, BtnOK, BtnCancel})
    End Sub

    ''' <summary>
    ''' Returns the typed password, or "" when the dialog is cancelled.
    ''' </summary>
    Public Function PasswordInput(Optional ByVal PromptText As String = "", Optional ByVal TitleText As String = "") As String
        ' The prompt and title are set on every call, so one instance can ask more than once.
        LblPrompt.Text = PromptText
        Text = TitleText
        If ShowDialog() = DialogResult.OK Then Return TxtPassword.Text
        ' Cancelling or closing gives "", the same result as confirming an empty box.
        Return ""
    End Function

End Class
