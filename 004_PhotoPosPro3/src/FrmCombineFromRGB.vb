' Lets the user choose three open images and builds an RGB combination from them: red from the
' first, green from the second and blue from the third. CombineFromRGB fills the three lists,
' shows the form modally and returns the choices. Each list change renders a thumbnail and
' refreshes the combined preview through CombineChannels. The OK and Cancel buttons set a shared
' flag and hide the form, which ends ShowDialog.
Imports TelviNix
Public Class FrmCombineFromRGB


    ''' <summary>
    ''' Set only by the buttons and read after ShowDialog returns. It is reset at each call because
    ''' the hidden form can be shown again.
    ''' </summary>
    Dim BtnOK_Pressed As Boolean = False

    Private Sub FrmCombineFromRGB_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Icon = My.Resources.MainFormIcon
        If SetDebugColor Then Me.BackColor = DebugBGColor

    End Sub

    ''' <summary>
    ''' Returns Nothing when any list is empty or the dialog is cancelled. Otherwise it returns the
    ''' three selected combo items in red, green, blue order.
    ''' </summary>
    Public Function CombineFromRGB(ByRef CallerForm As FrmMain) As Collection
        BtnOK_Pressed = False

        CallerForm.FillOpenFilesCombo(CmbRCH)
        CallerForm.FillOpenFilesCombo(CmbGCH)
        CallerForm.FillOpenFilesCombo(CmbBCH)

        If CmbRCH.Items.Count > 0 And CmbGCH.Items.Count > 0 And CmbBCH.Items.Count > 0 Then
            ' Each assignment fires its SelectedIndexChanged handler, so all three previews are
            ' filled before the dialog opens.
            CmbRCH.SelectedIndex = 0
            CmbGCH.SelectedIndex = 0
            CmbBCH.SelectedIndex = 0
            Me.ShowDialog()
            If BtnOK_Pressed Then
                ' Each inner pair is passed to Collection.Add as an item and a key.
                Return New Collection From {{CmbRCH.SelectedItem, vbNullString}, {CmbGCH.SelectedItem, vbNullString}, {CmbBCH.SelectedItem, vbNullString}}
            End If
        Else
            Me.Hide()
        End If
        Return Nothing
    End Function

    Private Sub CmbRCH_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbRCH.SelectedIndexChanged
        ' Value is used as the key of the matching image form in Application.OpenForms.
        Dim SelectedImage As ClsPPPComboItem = CmbRCH.SelectedItem
        PicPrevR.Image = CType(Application.OpenForms.Item(SelectedImage.Value), FrmImage).CtlPPPImager1.GetFlatFrameThumnail(PicPrevR.Width, False, False)
        ' While the red list is set first, the green and blue previews are still empty, so
        ' PreviewImage returns without drawing.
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
        Me.Hide()
    End Sub
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        BtnOK_Pressed = False
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Shows in PicOutputPrev the red channel of the red preview, the green of the green preview and
    ''' the blue of the blue preview. It waits until all three previews hold an image.
    ''' </summary>
    Private Sub PreviewImage()
        If PicPrevR.Image Is Nothing Or PicPrevG.Image Is Nothing Or PicPrevB.Image Is Nothing Then Exit Sub
        PicOutputPrev.Image = CombineChannels(PicPrevR.Image, PicPrevG.Image, PicPrevB.Image)
    End Sub

    ''' <summary>
    ''' Builds an opaque image from the red channel of l_R, the green of l_G and the blue of l_B, cut
    ''' to the size the three have in common.
    ''' </summary>
    Public Shared Function CombineChannels(ByVal l_R As Bitmap, ByVal l_G As Bitmap, ByVal l_B As Bitmap) As Bitmap
        ' For sizes 100×80, 120×60 and 90×90, the result is 90×60. Each LockBits rectangle
        ' therefore fits inside its source.
        Dim l_Wi As Integer = Math.Min(l_R.Width, Math.Min(l_G.Width, l_B.Width))
        Dim l_He As Integer = Math.Min(l_R.Height, Math.Min(l_G.Height, l_B.Height))
        ' 32bpp ARGB keeps each pixel as the bytes B, G, R, A.
        Dim l_Px() As Byte = GetArgbBytes(l_B, l_Wi, l_He)
        Dim l_GPx() As Byte = GetArgbBytes(l_G, l_Wi, l_He)
        Dim l_RPx() As Byte = GetArgbBytes(l_R, l_Wi, l_He)
        ' i steps through each pixel's first byte. For example, the second pixel uses bytes 4 to
        ' 7, where 5 is green, 6 is red and 7 is alpha.
        For i As Integer = 0 To l_Px.Length - 4 Step 4
            l_Px(i + 1) = l_GPx(i + 1)
            l_Px(i + 2) = l_RPx(i + 2)
            l_Px(i + 3) = 255
        Next
        Dim l_Out As New Bitmap(l_Wi, l_He, Imaging.PixelFormat.Format32bppArgb)
        Dim l_Data As Imaging.BitmapData = l_Out.LockBits(New Rectangle(0, 0, l_Wi, l_He), Imaging.ImageLockMode.WriteOnly, Imaging.PixelFormat.Format32bppArgb)
        ' At 32 bits per pixel, each row is exactly width × 4 bytes, so one flat copy fills the
        ' whole bitmap.
        Runtime.InteropServices.Marshal.Copy(l_Px, 0, l_Data.Scan0, l_Px.Length)
        l_Out.UnlockBits(l_Data)
        Return l_Out
    End Function

    Private Shared Function GetArgbBytes(ByVal l_Bmp As Bitmap, ByVal l_Wi As Integer, ByVal l_He As Integer) As Byte()
        ' Asking for Format32bppArgb makes GDI+ convert any source format. Only the top-left
        ' rectangle of the given size is read.
        Dim l_Data As Imaging.BitmapData = l_Bmp.LockBits(New Rectangle(0, 0, l_Wi, l_He), Imaging.ImageLockMode.ReadOnly, Imaging.PixelFormat.Format32bppArgb)
        Dim l_Px(l_Wi * l_He * 4 - 1) As Byte
        Runtime.InteropServices.Marshal.Copy(l_Data.Scan0, l_Px, 0, l_Px.Length)
        l_Bmp.UnlockBits(l_Data)
        Return l_Px
    End Function

End Class
