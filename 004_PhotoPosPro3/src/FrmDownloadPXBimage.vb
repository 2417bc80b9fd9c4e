''' <summary>
''' Runs a stock-image search through the embedded control, shows itself modally, and hands the
''' downloaded bitmap to the calling main form. The form receives it either as a new image document
''' or as a new layer on its active image. SearchPXBstock stores the caller and mode in fields
''' before showing the dialog, and the ImageDownloaded handler reads them.
''' </summary>
Public Class FrmDownloadPXBimage
    Private l_CallerForm As FrmMain
    Private l_LoadIntoCurrentImage As Boolean
    Public Function SearchPXBstock(ByRef CallerForm As FrmMain, Optional ByVal LoadIntoCurrentImage As Boolean = False)
        l_CallerForm = CallerForm
        l_LoadIntoCurrentImage = LoadIntoCurrentImage
        CtlPXBapi1.RunSearchQuery()
        ShowDialog()

    End Function
    Private Sub CtlPXBapi1_ImageDownloaded(ByRef DownloadedImage As System.Drawing.Bitmap) Handles CtlPXBapi1.ImageDownloaded
        SaveFormSizeAndLocation(Me)
        If l_LoadIntoCurrentImage = False Then
            l_CallerForm.CreateBitmapBasedImageFile(DownloadedImage, 100)
        Else
            l_CallerForm.ActiveCtlPPPImage.CreateNewLayer(DownloadedImage)

        End If
        ' Hiding rather than closing ends ShowDialog and keeps the form instance.
        Me.Hide()
    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Hide()
    End Sub

    Private Sub FrmDownloadPXBimage_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadFormSizeAndLocation(Me)
    End Sub
End Class
