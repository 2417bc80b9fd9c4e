' Tests the novice editing tools on the four-block picture from FileJobsTests. Each test opens the
' picture, presses a tool button, drags the mouse across the picture, then checks pixels of the
' flattened image. Drag turns image points into mouse positions by cloning the imager's private
' ViewAdapter, setting the clone's RealX/RealY, and subtracting the original adapter's
' ViewX/ViewY. It then calls the private PicImgV handlers directly through reflection.
Imports System.Reflection
Imports TelviNix

''' <summary>
''' Editing from the novice toolbar: a tool button, then the mouse on the picture as the user
''' drags it (the editor's own PicImgV handlers), on the four-block picture.
''' </summary>
Public Class EditJobsTests

    ''' <summary>Drags the left button over image points, from the first to the last.</summary>
    Private Shared Sub Drag(ByVal l_Img As CtlPPPImager, ParamArray ByVal l_Points() As Point)
        Dim l_Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        ' The adapter is held as Object, so ClonViewAdapterTo, RealX/RealY and ViewX/ViewY below
        ' are late-bound calls.
        Dim l_View As Object = GetType(CtlPPPImager).GetField("ViewAdapter", l_Flags).GetValue(l_Img)
        For i As Integer = 0 To UBound(l_Points)
            Dim l_At As Object = Nothing
            l_View.ClonViewAdapterTo(l_At)
            l_At.RealX = l_Points(i).X
            l_At.RealY = l_Points(i).Y
            ' The mouse position is the clone's view coordinate minus the original's, which gives
            ' the image point's offset within the view.
            Dim l_Args As New MouseEventArgs(MouseButtons.Left, 1, CInt(l_At.ViewX - l_View.ViewX), CInt(l_At.ViewY - l_View.ViewY), 0)
            Dim l_Handler As String = If(i = 0, "MouseDown", "MouseMove")
            GetType(CtlPPPImager).GetMethod("PicImgV_" & l_Handler, l_Flags).Invoke(l_Img, New Object() {l_Img, l_Args})
            ' The last point gets MouseUp with the same arguments as its MouseDown or MouseMove. A
            ' single point therefore gives a plain press and release.
            If i = UBound(l_Points) Then GetType(CtlPPPImager).GetMethod("PicImgV_MouseUp", l_Flags).Invoke(l_Img, New Object() {l_Img, l_Args})
        Next
    End Sub

    <Fact>
    Public Sub InvertedSelectionTakesTheEffectOutsideItAndSelectNoneDropsIt()
        Dim l_Path As String = FileJobsTests.BlocksFile()
        Dim l_Nov As CtlPPPPStarterInterface = Nothing
        Using l_Form As Form = FileJobsTests.NewNovice(l_Nov)
            l_Nov.OpenSingleImage(l_Path)
            Dim l_Img As CtlPPPImager = FileJobsTests.CurImage(l_Nov)
            FileJobsTests.Press(l_Nov, "TSBtnRectSelection")
            ' On the 200×150 file, the points (10,10) to (90,70) all lie inside the red block,
            ' which spans x 0–99 and y 0–74.
            Drag(l_Img, New Point(10, 10), New Point(50, 40), New Point(90, 70))
            FileJobsTests.Press(l_Nov, "TSBtnSelectionInvert")
            Using l_Thumb As New CtlStarterFunctionThumb
                ' The brightness adjustment runs through a thumb control against the imager
                ' itself. It acts on whatever selection is active, here the inverted one.
                l_Thumb.InitControl(New Bitmap(20, 20), CtlPPPImager.RasterActionType.icAdjustBrightness, Nothing, "Brightness -", Nothing, VObj_BlendMode.icNormal, False, 255, -60)
                l_Thumb.ExcuteFunction(l_Img, False)
            End Using
            Dim l_Flat As Bitmap = l_Img.GetEntireImageFlatView
            ' (50,40) is inside the drawn rectangle, so it keeps pure red. (150,40) is in the blue
            ' block, outside the rectangle, so its blue channel drops below 255.
            Assert.Equal(Color.Red.ToArgb, l_Flat.GetPixel(50, 40).ToArgb)
            Assert.True(l_Flat.GetPixel(150, 40).B < 255)
            FileJobsTests.Press(l_Nov, "TSBtnSelectNone")
            Assert.False(l_Img.SelectedArea)
        End Using
        File.Delete(l_Path)
    End Sub

    <Fact>
    Public Sub AntiRedEyeBrushTakesTheRedOutAlongTheStroke()
        Dim l_Path As String = FileJobsTests.BlocksFile()
        Dim l_Nov As CtlPPPPStarterInterface = Nothing
        Using l_Form As Form = FileJobsTests.NewNovice(l_Nov)
            l_Nov.OpenSingleImage(l_Path)
            Dim l_Img As CtlPPPImager = FileJobsTests.CurImage(l_Nov)
            FileJobsTests.Press(l_Nov, "TSBtnAntiRedEyeBrush")
            ' The stroke runs along y = 30 through the red block. (50,30) lies on it, while
            ' (50,70) is still red but off the stroke, so it must stay unchanged.
            Drag(l_Img, New Point(20, 30), New Point(40, 30), New Point(60, 30), New Point(80, 30))
            Dim l_Flat As Bitmap = l_Img.GetEntireImageFlatView
            Assert.True(l_Flat.GetPixel(50, 30).R < 230)
            Assert.Equal(Color.Red.ToArgb, l_Flat.GetPixel(50, 70).ToArgb)
        End Using
        File.Delete(l_Path)
    End Sub

End Class
