' These tests build ClsPPPImageHolder documents in one of two ways. Some are made in memory from
' solid bitmaps and masks wrapped as Cls2010VectorialObject layers. Others are read from files
' written into a folder made for each test instance. Render calls RenderImageIntoBitmap, and the
' pixels it returns are compared with AssertColor's small tolerance. Other tests save .fpos
' projects and load them again, preview them in the thumbnail views, or write flat PNG, ICO and
' GIF files and read them back. Those tests check the bytes or pixels, not the holder's state.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports TelviNix

''' <summary>
''' The image document: new image, layers, rendering, .fpos projects and flat saves.
''' </summary>
Public Class ClsPPPImageHolderTests
    Implements IDisposable

    ''' <summary>
    ''' The "N" format gives 32 hex digits without hyphens, so each instance gets its own folder and
    ''' files from different tests never collide.
    ''' </summary>
    Private ReadOnly TestDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "ImageHolderTests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        IO.Directory.CreateDirectory(TestDir)
        ' Makes sure the application's data folder exists before any holder or editor code runs.
        IO.Directory.CreateDirectory(MdlMain.AppDataRoot)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete removes every file a test wrote, including the subfolder made by
        ' the thumbnail-list test.
        IO.Directory.Delete(TestDir, True)
    End Sub

    Private Shared Function SolidBitmap(ByVal Wi As Integer, ByVal He As Integer, ByVal Clr As Color) As Bitmap
        ' The 24-bit format has no alpha channel, so transparency in these layers can only come
        ' from the separate mask bitmap.
        Dim l_Bmp As New Bitmap(Wi, He, PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(l_Bmp)
            g.Clear(Clr)
        End Using
        Return l_Bmp
    End Function

    ''' <summary>
    ''' A 40x30 red image with a 10x10 blue layer at (5, 5) on top.
    ''' </summary>
    Private Shared Function RedImageWithBlueSquare() As ClsPPPImageHolder
        ' The background layer becomes layer 1, which is why the tests below reach the square as
        ' GetLayerRef(2).
        Dim l_Holder As New ClsPPPImageHolder
        Assert.True(l_Holder.CreateNew(40, 30, Color.Red, 255, False))
        Dim l_Pic As Bitmap = SolidBitmap(10, 10, Color.Blue)
        ' An all-white mask covers the whole square. MaskRender_IsWhiteWhereLayersCover shows that
        ' white means covered.
        Dim l_Msk As Bitmap = SolidBitmap(10, 10, Color.White)
        Dim l_Layer As New Cls2010VectorialObject(False)
        l_Layer.CreateVecBitmap(l_Pic, l_Msk)
        ' At (5, 5), the 10 px square covers pixels 5 to 14 on each axis, so (9, 9) is blue and
        ' (25, 20) is not.
        l_Layer.x1 = 5
        l_Layer.y1 = 5
        l_Layer.RenderObjectToInnerBuffers()
        Assert.True(l_Holder.AddObjectToCollection(l_Layer))
        Return l_Holder
    End Function

    Private Shared Function Render(ByVal l_Holder As ClsPPPImageHolder, Optional ByVal ModeMaskRender As Boolean = False, Optional ByVal AbsZoom As Long = 1) As Bitmap
        Dim l_Out As Bitmap = Nothing
        ' l_Out starts as Nothing, and RenderImageIntoBitmap fills it. AbsZoom 1 renders at full
        ' size, and -2 renders at half size, as Render_ShrinksByTheZoomFactor checks.
        l_Holder.RenderImageIntoBitmap(l_Out, 0, 0, l_Holder.ImageRealWidth, l_Holder.ImageRealHeight, AbsZoom, False, ModeMaskRender, False, False, "", 0)
        Return l_Out
    End Function

    Private Shared Sub AssertColor(ByVal Expected As Color, ByVal Actual As Color)
        ' Sums the absolute R, G and B differences and ignores alpha. For example, (128, 0, 127)
        ' against (127, 0, 128) gives 2, well inside the limit of 12.
        Assert.InRange(Math.Abs(CInt(Expected.R) - Actual.R) + Math.Abs(CInt(Expected.G) - Actual.G) + Math.Abs(CInt(Expected.B) - Actual.B), 0, 12)
    End Sub

    <Fact>
    Public Sub Editor_NewImageSavedAsProjectOpensAgain()
        Dim l_Path As String = IO.Path.Combine(TestDir, "new image.fpos")
        Using l_Editor As New CtlPPPImager
            Assert.True(l_Editor.CreateNewImage(60, 40, Color.Red, 255))
            l_Editor.SaveProject(l_Path)
        End Using
        Using l_Editor As New CtlPPPImager
            ' A fresh editor opens the saved project, so the size and the pixel can only come from
            ' the file. (30, 20) is the image's centre.
            Assert.True(l_Editor.LoadImageFromFile(l_Path, "", False))
            Assert.Equal(60, l_Editor.ActiveFrameWidthPx)
            Assert.Equal(40, l_Editor.ActiveFrameHeightPx)
            AssertColor(Color.Red, l_Editor.GetEntireImageFlatView.GetPixel(30, 20))
        End Using
    End Sub

    <Fact>
    Public Sub CreateNew_OpensAnImageFileAsALayerWithItsTransparency()
        Dim l_Path As String = IO.Path.Combine(TestDir, "half clear.png")
        Using l_Png As New Bitmap(30, 20, PixelFormat.Format32bppArgb)
            Using g As Graphics = Graphics.FromImage(l_Png)
                g.Clear(Color.Transparent)
                ' Only the left 15 columns are opaque lime. The mask render should therefore be
                ' white at x = 5 and black at x = 25.
                g.FillRectangle(Brushes.Lime, 0, 0, 15, 20)
            End Using
            l_Png.Save(l_Path, ImageFormat.Png)
        End Using
        Dim l_Holder As New ClsPPPImageHolder
        Assert.True(l_Holder.CreateNew(l_Path, "", False, False))
        Assert.Equal(30L, l_Holder.ImageRealWidth)
        Assert.Equal(20L, l_Holder.ImageRealHeight)
        Assert.Equal(1, l_Holder.GetLayersCount())
        AssertColor(Color.Lime, Render(l_Holder).GetPixel(5, 5))
        Dim l_Mask As Bitmap = Render(l_Holder, True)
        AssertColor(Color.White, l_Mask.GetPixel(5, 5))
        AssertColor(Color.Black, l_Mask.GetPixel(25, 5))
    End Sub

    <Fact>
    Public Sub CreateNew_KeepsTheColourOfHalfTransparentPixels()
        Dim l_Path As String = IO.Path.Combine(TestDir, "half.png")
        Using l_Png As New Bitmap(1, 1, PixelFormat.Format32bppArgb)
            ' The colour is checked exactly after the save. A colour scaled by the alpha of 128,
            ' such as (100, 50, 25), would fail.
            l_Png.SetPixel(0, 0, Color.FromArgb(128, 200, 100, 50))
            l_Png.Save(l_Path, ImageFormat.Png)
        End Using
        Dim l_Holder As New ClsPPPImageHolder
        Assert.True(l_Holder.CreateNew(l_Path, "", False, False))
        Assert.True(l_Holder.SaveFlat(l_Path, 80, ""))
        Using l_Saved As New Bitmap(l_Path)
            Assert.Equal(Color.FromArgb(128, 200, 100, 50), l_Saved.GetPixel(0, 0))
        End Using
    End Sub

    <Fact>
    Public Sub SaveFlat_Ico_KeepsTheColourOfHalfTransparentPixels()
        Dim l_Path As String = IO.Path.Combine(TestDir, "half.png")
        ' At 300 px, the image is wider than an icon allows, so SaveFlat must scale it down.
        Using l_Png As New Bitmap(300, 1, PixelFormat.Format32bppArgb)
            For x As Integer = 0 To 299
                l_Png.SetPixel(x, 0, Color.FromArgb(128, 200, 100, 50))
            Next
            l_Png.Save(l_Path, ImageFormat.Png)
        End Using
        Dim l_Holder As New ClsPPPImageHolder
        Assert.True(l_Holder.CreateNew(l_Path, "", False, False))
        Assert.True(l_Holder.SaveFlat(l_Path & ".ico", 80, ""))
        Dim l_Bytes() As Byte = IO.File.ReadAllBytes(l_Path & ".ico")
        ' Skips the 6-byte icon header and the single 16-byte directory entry, 22 bytes in all, to
        ' read the stored PNG. Column 128 lies inside the scaled image.
        Using l_Saved As New Bitmap(New IO.MemoryStream(l_Bytes, 22, l_Bytes.Length - 22))
            Assert.Equal(Color.FromArgb(128, 200, 100, 50), l_Saved.GetPixel(128, 0))
        End Using
    End Sub

    <Fact>
    Public Sub Render_ComposesLayersBottomToTop()
        Dim l_Out As Bitmap = Render(RedImageWithBlueSquare())
        Assert.Equal(40, l_Out.Width)
        Assert.Equal(30, l_Out.Height)
        AssertColor(Color.Blue, l_Out.GetPixel(9, 9))
        AssertColor(Color.Red, l_Out.GetPixel(25, 20))
    End Sub

    <Fact>
    Public Sub Render_ShrinksByTheZoomFactor()
        ' Zoom -2 halves 40x30 to 20x15. Output (5, 5) maps back to (10, 10) inside the square,
        ' and (15, 10) maps back to (30, 20) on the red background.
        Dim l_Out As Bitmap = Render(RedImageWithBlueSquare(), False, -2)
        Assert.Equal(20, l_Out.Width)
        Assert.Equal(15, l_Out.Height)
        AssertColor(Color.Blue, l_Out.GetPixel(5, 5))
        AssertColor(Color.Red, l_Out.GetPixel(15, 10))
    End Sub

    <Fact>
    Public Sub Render_MixesALayerByItsOpacity()
        Dim l_Holder As ClsPPPImageHolder = RedImageWithBlueSquare()
        ' At 50 % opacity, blue over red gives about half of each: red 255 becomes about 128 and
        ' blue about 127.
        l_Holder.GetLayerRef(2).FillOpacity = 50
        AssertColor(Color.FromArgb(128, 0, 127), Render(l_Holder).GetPixel(9, 9))
    End Sub

    <Fact>
    Public Sub Render_SkipsHiddenLayers()
        Dim l_Holder As ClsPPPImageHolder = RedImageWithBlueSquare()
        l_Holder.GetLayerRef(2).Visible = False
        AssertColor(Color.Red, Render(l_Holder).GetPixel(9, 9))
    End Sub

    <Fact>
    Public Sub MaskRender_IsWhiteWhereLayersCover()
        Dim l_Holder As New ClsPPPImageHolder
        Dim l_Pic As Bitmap = SolidBitmap(20, 10, Color.Green)
        Dim l_Msk As Bitmap = SolidBitmap(20, 10, Color.White)
        Using g As Graphics = Graphics.FromImage(l_Msk)
            g.FillRectangle(Brushes.Black, 0, 0, 10, 10)
        End Using
        ' The mask is black in columns 0 to 9, so the layer covers only columns 10 to 19. This
        ' holder has no separate background layer.
        Assert.True(l_Holder.CreateNew(l_Pic, l_Msk, False))
        Dim l_Mask As Bitmap = Render(l_Holder, True)
        AssertColor(Color.Black, l_Mask.GetPixel(3, 5))
        AssertColor(Color.White, l_Mask.GetPixel(15, 5))
    End Sub

    <Fact>
    Public Sub Project_SavesAndLoadsLayersSizeDpiAndPixels()
        Dim l_Holder As ClsPPPImageHolder = RedImageWithBlueSquare()
        l_Holder.DPIx = 300
        l_Holder.DPIy = 300
        Dim l_Path As String = IO.Path.Combine(TestDir, "two layers.fpos")
        Assert.True(l_Holder.SaveProject(l_Path))
        ' The layer count is read from the file alone, without loading the project.
        Assert.Equal(2, MdlMain.GetPPPFposFileLayersCount(l_Path))

        Dim l_Loaded As New ClsPPPImageHolder
        Assert.True(l_Loaded.LoadProject_FPOSver_1XX(l_Path, "", False))
        Assert.Equal(2, l_Loaded.GetLayersCount())
        Assert.Equal(40L, l_Loaded.ImageRealWidth)
        Assert.Equal(30L, l_Loaded.ImageRealHeight)
        Assert.Equal(300L, l_Loaded.DPIx)
        Dim l_Out As Bitmap = Render(l_Loaded)
        AssertColor(Color.Blue, l_Out.GetPixel(9, 9))
        AssertColor(Color.Red, l_Out.GetPixel(25, 20))
    End Sub

    <Fact>
    Public Sub Project_IsPreviewedByTheFileDialogsThumbnailView()
        Dim l_Holder As ClsPPPImageHolder = RedImageWithBlueSquare()
        l_Holder.DPIx = 150
        Dim l_Path As String = IO.Path.Combine(TestDir, "preview.fpos")
        l_Holder.SaveProject(l_Path)
        Using l_View As New SolmeBexThubmView
            l_View.PreviewFile(l_Path)
            Assert.True(l_View.ValidImage)
            ' The preview info holds text, and ImageName is the file name without its folder.
            Assert.Equal("40", l_View.PrivewedImageInfo.ImageWidthPX)
            Assert.Equal("30", l_View.PrivewedImageInfo.ImageHeightPX)
            Assert.Equal("150", l_View.PrivewedImageInfo.ImageDpiX)
            Assert.Equal("preview.fpos", l_View.PrivewedImageInfo.ImageName)
        End Using
    End Sub

    <Fact>
    Public Sub ProjectWithPassword_IsNoValidImageInTheThumbnailView()
        Dim l_Holder As ClsPPPImageHolder = RedImageWithBlueSquare()
        l_Holder.FPOSImageFilePW = "secret"
        Dim l_Path As String = IO.Path.Combine(TestDir, "locked.fpos")
        l_Holder.SaveProject(l_Path)
        Using l_View As New SolmeBexThubmView
            l_View.PreviewFile(l_Path)
            Assert.False(l_View.ValidImage)
        End Using
    End Sub

    <Fact>
    Public Sub ThumbnailList_DropsASelectionPastTheEndOfTheNextFolder()
        For Each l_Name As String In {"a.png", "b.png", "c.png", IO.Path.Combine("one", "d.png")}
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(IO.Path.Combine(TestDir, l_Name)))
            ' Three files go in the top folder and one in the subfolder "one".
            SolidBitmap(4, 4, Color.Red).Save(IO.Path.Combine(TestDir, l_Name), ImageFormat.Png)
        Next
        ' This switch is global, so the Finally block turns it back off even when an assertion
        ' fails.
        MdlMain.Glgl_ViewDirThubms_Enabled = True
        Try
            Using l_View As New SolmeBexThumbMultiView
                l_View.ViewDirThubms(TestDir)
                l_View.SelectedIndex = 2
                ' The subfolder holds a single picture, so index 2, valid in the first folder, is
                ' past its end and must be dropped to -1.
                l_View.ViewDirThubms(IO.Path.Combine(TestDir, "one"))
                Assert.Equal(-1, l_View.SelectedIndex)
            End Using
        Finally
            MdlMain.Glgl_ViewDirThubms_Enabled = False
        End Try
    End Sub

    <Fact>
    Public Sub Project_KeepsGroups()
        Dim l_Holder As ClsPPPImageHolder = RedImageWithBlueSquare()
        ' Both layers of the image join the group.
        Dim l_Members As New Collection
        l_Members.Add(l_Holder.GetLayerRef(1))
        l_Members.Add(l_Holder.GetLayerRef(2))
        Dim l_Group As New ClsGroupVObj
        Assert.True(l_Group.CreateGroup(l_Members))
        l_Holder.AddGroupToCollection(l_Group)
        Dim l_Path As String = IO.Path.Combine(TestDir, "grouped.fpos")
        l_Holder.SaveProject(l_Path)

        Dim l_Loaded As New ClsPPPImageHolder
        Assert.True(l_Loaded.LoadProject_FPOSver_1XX(l_Path, "", False))
        Assert.Equal(1, l_Loaded.GetGroupssCount())
        ' The group is looked up by the original group's key, so that key must survive the save.
        ' Layer 2's RelatedGroupClassID must then lead to the same group object.
        Dim l_LoadedGroup As ClsGroupVObj = l_Loaded.GetGroupRef(l_Group.GroupInnerCollection_KeyID)
        Assert.Same(l_LoadedGroup, l_Loaded.GetGroupRef(l_Loaded.GetLayerRef(2).RelatedGroupClassID))
        Assert.Equal(2L, l_LoadedGroup.GroupObjectsCount)
    End Sub

    <Fact>
    Public Sub Project_WithPasswordOpensOnlyWithIt()
        Dim l_Holder As ClsPPPImageHolder = RedImageWithBlueSquare()
        l_Holder.FPOSImageFilePW = "secret"
        Dim l_Path As String = IO.Path.Combine(TestDir, "locked.fpos")
        l_Holder.SaveProject(l_Path)

        ' A wrong password must fail on a fresh holder. Loading with the right one also restores
        ' FPOSImageFilePW.
        Assert.False(New ClsPPPImageHolder().LoadProject_FPOSver_1XX(l_Path, "wrong", False))
        Dim l_Loaded As New ClsPPPImageHolder
        Assert.True(l_Loaded.LoadProject_FPOSver_1XX(l_Path, "secret", False))
        Assert.Equal("secret", l_Loaded.FPOSImageFilePW)
    End Sub

    <Fact>
    Public Sub Project_RejectsAFileThatIsNoProject()
        Dim l_Path As String = IO.Path.Combine(TestDir, "not a project.fpos")
        ' Writes 2048 zero bytes, which is not a project. The holder must refuse it and also
        ' report no valid image.
        IO.File.WriteAllBytes(l_Path, New Byte(2047) {})
        Dim l_Holder As New ClsPPPImageHolder
        Assert.False(l_Holder.LoadProject_FPOSver_1XX(l_Path, "", False))
        Assert.False(l_Holder.IsValidImage)
    End Sub

    <Fact>
    Public Sub SaveFlat_Png_KeepsTransparency()
        Dim l_Holder As New ClsPPPImageHolder
        Dim l_Msk As Bitmap = SolidBitmap(20, 10, Color.White)
        Using g As Graphics = Graphics.FromImage(l_Msk)
            g.FillRectangle(Brushes.Black, 0, 0, 10, 10)
            ' Brushes.Gray is 128 on each channel and overrides columns 5 to 9. So x = 3 is clear,
            ' x = 7 is green at alpha 128, and x = 15 is opaque green.
            g.FillRectangle(Brushes.Gray, 5, 0, 5, 10)
        End Using
        l_Holder.CreateNew(SolidBitmap(20, 10, Color.Green), l_Msk, False)
        Dim l_Path As String = IO.Path.Combine(TestDir, "flat.png")
        Assert.True(l_Holder.SaveFlat(l_Path, 80, ""))
        Using l_Saved As New Bitmap(l_Path)
            Assert.Equal(0, CInt(l_Saved.GetPixel(3, 5).A))
            Assert.Equal(Color.FromArgb(128, Color.Green), l_Saved.GetPixel(7, 5))
            Assert.Equal(255, CInt(l_Saved.GetPixel(15, 5).A))
            AssertColor(Color.Green, l_Saved.GetPixel(15, 5))
        End Using
    End Sub

    <Fact>
    Public Sub SaveFlat_Ico_HoldsAnIconOfAtMost256Pixels()
        Dim l_Holder As New ClsPPPImageHolder
        ' A 300x150 image is scaled to fit 256 px with its aspect kept: 150 × 256 / 300 = 128.
        l_Holder.CreateNew(300, 150, Color.Blue, 255, False)
        Dim l_Path As String = IO.Path.Combine(TestDir, "flat.ico")
        Assert.True(l_Holder.SaveFlat(l_Path, 80, ""))
        Dim l_Bytes() As Byte = IO.File.ReadAllBytes(l_Path)
        ' The icon header holds reserved 0, type 1 for an icon, and an image count of 1, each as a
        ' little-endian 16-bit value.
        Assert.Equal(New Byte() {0, 0, 1, 0, 1, 0}, l_Bytes.Take(6).ToArray())
        Using l_Png As New Bitmap(New IO.MemoryStream(l_Bytes, 22, l_Bytes.Length - 22))
            Assert.Equal(256, l_Png.Width)
            Assert.Equal(128, l_Png.Height)
        End Using
    End Sub

    <Fact>
    Public Sub SaveFlat_Gif_WritesAGif()
        Dim l_Holder As ClsPPPImageHolder = RedImageWithBlueSquare()
        Dim l_Path As String = IO.Path.Combine(TestDir, "flat.gif")
        Assert.True(l_Holder.SaveFlat(l_Path, 80, ""))
        Using l_Saved As New Bitmap(l_Path)
            Assert.Equal(ImageFormat.Gif.Guid, l_Saved.RawFormat.Guid)
            ' GIF stores a palette, so the colour is compared with tolerance rather than exactly.
            AssertColor(Color.Blue, l_Saved.GetPixel(9, 9))
        End Using
    End Sub

    <Fact>
    Public Sub AdjustBoardSize_MovesTheLayersByTheOffset()
        Dim l_Holder As ClsPPPImageHolder = RedImageWithBlueSquare()
        ' The board shrinks to 20x20, and every layer shifts by (-5, -5). The square then covers 0
        ' to 9, so (2, 2) is blue and (15, 15) is red.
        l_Holder.AdjustBoardSize(20, 20, -5, -5)
        Dim l_Out As Bitmap = Render(l_Holder)
        Assert.Equal(20, l_Out.Width)
        AssertColor(Color.Blue, l_Out.GetPixel(2, 2))
        AssertColor(Color.Red, l_Out.GetPixel(15, 15))
    End Sub

    <Fact>
    Public Sub ChangeObjectPosition_MovesALayerAndTheKeysStringRestoresTheOrder()
        Dim l_Holder As ClsPPPImageHolder = RedImageWithBlueSquare()
        Dim l_Blue As Cls2010VectorialObject = l_Holder.GetLayerRef(2)
        ' The key order is captured before any move so it can be restored later.
        Dim l_Order As String = l_Holder.GetObjectsCollectionKeysStr()
        ' MoveBottom puts the square at index 1, under the red background, so (9, 9) renders red.
        ' Moving it down one more from the bottom must return False.
        Assert.True(l_Holder.ChangeObjectPosition(l_Blue, ChangeLayerPositionAction.MoveBottom))
        Assert.Equal(1, l_Holder.GetObjectIndex(l_Blue))
        AssertColor(Color.Red, Render(l_Holder).GetPixel(9, 9))
        Assert.False(l_Holder.ChangeObjectPositionByRelativeDiff(l_Blue, -1))

        ' Rearranging from the saved keys puts the square back at index 2.
        l_Holder.ArrangeCollectionFromKesyStr(l_Order)
        Assert.Equal(2, l_Holder.GetObjectIndex(l_Blue))
    End Sub
End Class
