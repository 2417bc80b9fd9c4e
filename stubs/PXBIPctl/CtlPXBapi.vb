' Stands in for PXBIPctl.CtlPXBapi, the stock-photo search control. This one searches a local
' folder of images, named by the setting PXBIPctl\Search\ImagesFolder (My Pictures when unset):
' RunSearchQuery lists the pictures whose names hold every word typed, and choosing one raises
' ImageDownloaded with it as a Bitmap.
Imports System.IO

Namespace PXBIPctl

    Public Class CtlPXBapi
        Inherits UserControl

        Private ReadOnly TxtQuery As New TextBox
        Private ReadOnly BtnSearch As New Button
        Private ReadOnly BtnDownload As New Button
        Private ReadOnly LstResults As New ListView
        Private ReadOnly ImgThumbs As New ImageList

        Public Event ImageDownloaded(ByRef DownloadedImage As Bitmap)

        Private Shared ReadOnly ImageExtensions As String() = {".jpg", ".jpeg", ".png", ".bmp", ".gif", ".tif", ".tiff"}

        Public Sub New()
            TxtQuery.SetBounds(4, 4, 300, 22)
            BtnSearch.SetBounds(310, 3, 90, 24)
            BtnSearch.Text = "Search"
            BtnDownload.SetBounds(406, 3, 90, 24)
            BtnDownload.Text = "Download"
            ImgThumbs.ImageSize = New Size(96, 96)
            ImgThumbs.ColorDepth = ColorDepth.Depth32Bit
            LstResults.SetBounds(4, 32, 492, 300)
            LstResults.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            LstResults.LargeImageList = ImgThumbs
            LstResults.MultiSelect = False
            Controls.AddRange(New Control() {TxtQuery, BtnSearch, BtnDownload, LstResults})
            AddHandler BtnSearch.Click, Sub() RunSearchQuery()
            AddHandler TxtQuery.KeyDown, Sub(s, e) If e.KeyCode = Keys.Enter Then RunSearchQuery()
            AddHandler BtnDownload.Click, Sub() DownloadSelected()
            AddHandler LstResults.ItemActivate, Sub() DownloadSelected()
        End Sub

        ''' <summary>The folder searched, from the setting.</summary>
        Public Shared ReadOnly Property ImagesFolder As String
            Get
                Return GetSetting("PXBIPctl", "Search", "ImagesFolder", Environment.GetFolderPath(Environment.SpecialFolder.MyPictures))
            End Get
        End Property

        ''' <summary>Lists the images of the folder whose file names hold every word of the query.</summary>
        Public Sub RunSearchQuery()
            LstResults.BeginUpdate()
            LstResults.Items.Clear()
            ImgThumbs.Images.Clear()
            Dim l_Words As String() = TxtQuery.Text.ToLowerInvariant().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            Dim l_Folder As String = ImagesFolder
            If Directory.Exists(l_Folder) Then
                Dim l_Files As String() = Directory.GetFiles(l_Folder)
                Array.Sort(l_Files, StringComparer.OrdinalIgnoreCase)
                For Each l_File In l_Files
                    If Array.IndexOf(ImageExtensions, Path.GetExtension(l_File).ToLowerInvariant()) < 0 Then Continue For
                    Dim l_Name As String = Path.GetFileNameWithoutExtension(l_File)
                    If Not l_Words.All(Function(w) l_Name.ToLowerInvariant().Contains(w)) Then Continue For
                    Dim l_Thumb As Bitmap = Thumbnail(l_File)
                    If l_Thumb Is Nothing Then Continue For
                    ImgThumbs.Images.Add(l_Thumb)
                    LstResults.Items.Add(New ListViewItem(l_Name, ImgThumbs.Images.Count - 1) With {.Tag = l_File})
                Next
            End If
            LstResults.EndUpdate()
        End Sub

        Private Function Thumbnail(file As String) As Bitmap
            Try
                Using l_Src As Image = Image.FromFile(file)
                    Dim l_Box As Size = ImgThumbs.ImageSize
                    Dim l_Scale As Double = Math.Min(l_Box.Width / l_Src.Width, l_Box.Height / l_Src.Height)
                    Dim l_Wi As Integer = Math.Max(1, CInt(l_Src.Width * l_Scale)), l_He As Integer = Math.Max(1, CInt(l_Src.Height * l_Scale))
                    Dim l_Thumb As New Bitmap(l_Box.Width, l_Box.Height)
                    Using g As Graphics = Graphics.FromImage(l_Thumb)
                        g.DrawImage(l_Src, (l_Box.Width - l_Wi) \ 2, (l_Box.Height - l_He) \ 2, l_Wi, l_He)
                    End Using
                    Return l_Thumb
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>Reads the chosen picture and hands it to the program.</summary>
        Private Sub DownloadSelected()
            If LstResults.SelectedItems.Count = 0 Then Exit Sub
            Dim l_Bmp As Bitmap
            Using l_Src As Image = Image.FromFile(CStr(LstResults.SelectedItems(0).Tag))
                l_Bmp = New Bitmap(l_Src)
            End Using
            RaiseEvent ImageDownloaded(l_Bmp)
        End Sub
    End Class

End Namespace
