''' <summary>
''' Modal dialog for setting, changing or removing a file password. SetOrRemovePassword prepares the
''' controls from the current password, blocks on ShowDialog, then reads the BtnOK_Clicked flag to
''' decide what to return. BtnOK validates the input and sets the flag, while BtnCancel clears it;
''' both hide the form, which ends ShowDialog.
''' </summary>
Public Class FrmAddFilePassword
    Private BtnOK_Clicked As Boolean = False
    Private l_SrcPW As String

    Private Sub FrmAddFilePassword_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.MainFormIcon
        If SetDebugColor Then
            Me.BackColor = DebugBGColor
        End If

    End Sub
    ''' <summary>
    ''' Returns the new password on OK, or the original unchanged on Cancel. For example, a current
    ''' password "abcd" that the user removes with the correct old password comes back as "".
    ''' </summary>
    Public Function SetOrRemovePassword(l_CurrentPassword As String) As String
        BtnOK_Clicked = False
        l_SrcPW = l_CurrentPassword
        Me.RDBtnSetPassword.Checked = True
        ' Remove and the old-password box only apply when a password already exists. Because of
        ' Trim, a password of only spaces counts as none.
        If Trim(l_CurrentPassword) <> "" Then
            Me.RDBtnRemovePassword.Enabled = True
            Me.TxtOldPW.Enabled = True
        Else
            Me.RDBtnRemovePassword.Enabled = False
            Me.TxtOldPW.Enabled = False
        End If

        Me.ShowDialog()

        If BtnOK_Clicked Then
            Return Me.TxtNewPW.Text
        Else
            Return l_SrcPW
        End If
    End Function

    Private Sub RDBtnSetPassword_CheckedChanged(sender As Object, e As System.EventArgs) Handles RDBtnSetPassword.CheckedChanged
        Me.TxtNewPW.Enabled = True
        Me.TxtNewPWVer.Enabled = True
    End Sub

    Private Sub RDBtnRemovePassword_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RDBtnRemovePassword.CheckedChanged
        Me.TxtNewPW.Enabled = False
        Me.TxtNewPWVer.Enabled = False
        Me.TxtNewPW.Text = ""
        Me.TxtNewPWVer.Text = ""

    End Sub


    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        If Me.RDBtnSetPassword.Checked Then  'Set New Password
            ' An enabled Remove button stands for "a password already exists", so replacing it
            ' needs the old one first.
            If Me.RDBtnRemovePassword.Enabled = True Then
                If Me.TxtOldPW.Text <> l_SrcPW Then
                    MsgBox(Msg_WrongFilePassword1)
                    Exit Sub
                End If
            End If
            ' Four characters is the minimum, so "abc" is rejected.
            If Len(Me.TxtNewPW.Text) < 4 Then
                MsgBox(Msg_PasswordShortPassword)
                Exit Sub
            End If
            If Me.TxtNewPW.Text <> Me.TxtNewPWVer.Text Then
                MsgBox(Msg_PasswordNotMatch)
                Exit Sub
            End If

        End If

        If Me.RDBtnRemovePassword.Checked Then
            If Me.TxtOldPW.Text = l_SrcPW Then
                ' The cleared box is what SetOrRemovePassword returns, so an empty string means no
                ' password.
                Me.TxtNewPW.Text = ""
                Me.TxtNewPWVer.Text = ""
            Else
                MsgBox(Msg_WrongFilePassword1)
                Exit Sub
            End If
        End If
        BtnOK_Clicked = True
        ' Hide ends ShowDialog, so the caller can still read TxtNewPW.
        Me.Hide()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        BtnOK_Clicked = False
        Me.Hide()
    End Sub


    Private Sub FrmAddFilePassword_Activated(sender As Object, e As System.EventArgs) Handles MyBase.Activated
        Me.TxtOldPW.Focus()
    End Sub
    Private Sub TxtNewPW_GotFocus(sender As Object, e As System.EventArgs) Handles TxtOldPW.GotFocus, TxtNewPWVer.GotFocus, TxtNewPW.GotFocus
        Dim l_Tb As TextBox
        l_Tb = sender
        ' Selecting all on focus lets typing replace the old entry.
        l_Tb.SelectAll()
    End Sub
End Class
