''' <summary>
''' Modal dialog that asks how to fit a bitmap: SelectImageStretchMode shows it, waits until OK
''' hides it, then maps the checked radio button to a SetVobjBitmap_AspectRatioMode.
''' </summary>
Public Class DlgSelectStretchMode


    Private Sub DlgSelectStretchMode_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ApplySkin(Me)

        PicTitleIcon.Image = SystemIcons.Information.ToBitmap()
    End Sub

    Public Function SelectImageStretchMode() As SetVobjBitmap_AspectRatioMode
        ' Returned unchanged when none of the three radio buttons is checked.
        Dim l_StretchMode As SetVobjBitmap_AspectRatioMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill

        Me.ShowDialog()

        If RDBtn1.Checked Then l_StretchMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill
        If RDBtn2.Checked Then l_StretchMode = SetVobjBitmap_AspectRatioMode.AutoFit
        If RDBtn3.Checked Then l_StretchMode = SetVobjBitmap_AspectRatioMode.Stretch

        Return l_StretchMode
    End Function

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        ' Hiding the form ends the blocking ShowDialog call.
        Me.Hide()
    End Sub
End Class
