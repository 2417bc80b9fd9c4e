Imports TelviNix
Public Class FrmCombineFromRGB


    Dim BtnOK_Pressed As Boolean = False

    Private Sub FrmCombineFromRGB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.MainFormIcon
        If SetDebugColor Then Me.BackColor = DebugBGColor

    End Sub

    Public Function CombineFromRGB(ByRef CallerForm As FrmMain) As Collection
        ' Reset so an OK from an earlier call on this instance is not taken as confirmation.
        BtnOK_Pressed = False

        CallerForm.FillOpenFilesCombo(CmbRCH)
        CallerForm.FillOpenFilesCombo(CmbGCH)
        CallerForm.FillOpenFilesCombo(CmbBCH)

        ' The dialog is shown only when every channel list has at least one open image; otherwise
        ' Nothing is returned without showing it.
        If CmbRCH.Items.Count > 0 And CmbGCH.Items.Count > 0 And CmbBCH.Items.Count > 0 Then
            CmbRCH.SelectedIndex = 0
            CmbGCH.SelectedIndex = 0
            CmbBCH.SelectedIndex = 0
            Me.ShowDialog()
            If BtnOK_Pressed Then
                ' Each inner pair calls Collection.Add(item, key) with no key, so callers read the
                ' choices by position: 1 red, 2 green, 3 blue.
                Return New Collection From {{CmbRCH.SelectedItem, vbNullString}, {CmbGCH.SelectedItem, vbNullString}, {CmbBCH.SelectedItem, vbNullString}}
            End If
        Else
            Me.Hide()
        End If
        Return Nothing
    End Function

    Private Sub CmbRCH_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbRCH.SelectedIndexChanged
        Dim SelectedImage As ClsPPPComboItem = CmbRCH.SelectedItem
        PicPrevR.Image = CType(Application.OpenForms.Item(SelectedImage.Value), FrmImage).CtlPPPImager1.GetFlatFrameThumnail(PicPrevR.Width, False, False)
        PreviewImage()
    End Sub

    Private Sub CmbGCH_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbGCH.SelectedIndexChanged
        Dim SelectedImage As ClsPPPComboItem = CmbGCH.SelectedItem
        PicPrevG.Image = CType(Application.OpenForms.Item(SelectedImage.Value), FrmImage).CtlPPPImager1.GetFlatFrameThumnail(PicPrevG.Width, False, False)
        PreviewImage()
    End Sub

    Private Sub CmbBCH_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbBCH.SelectedIndexChanged
        Dim SelectedImage As ClsPPPComboItem = CmbBCH.SelectedItem
        PicPrevB.Image = CType(Application.OpenForms.Item(SelectedImage.Value), FrmImage).CtlPPPImager1.GetFlatFrameThumnail(PicPrevB.Width, False, False)
        PreviewImage()
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        BtnOK_Pressed = True
        ' Hiding ends ShowDialog without disposing the form, so CombineFromRGB can still read the
        ' selections.
        Me.Hide()
    End Sub
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        BtnOK_Pressed = False
        Me.Hide()
    End Sub


End Class
