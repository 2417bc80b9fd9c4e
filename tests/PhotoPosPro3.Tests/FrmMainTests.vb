Imports Photo_Pos_Pro_3
Imports TelviNix

Public Class FrmMainTests
    Private Shared ReadOnly Red As Color = Color.FromArgb(255, 200, 30, 60)

    Private Shared Function LoadedCanvas() As CtlPPPImager
        Dim l_Canvas As New CtlPPPImager
        l_Canvas.CreateControl()
        Return l_Canvas
    End Function

    ''' <summary>
    ''' A project file (.fpos) of a red l_Wi x l_He image, written by the editor's own save.
    ''' </summary>
    Private Shared Function MakeProjectFile(ByVal l_Wi As Integer, ByVal l_He As Integer) As String
        Dim l_Path As String = Path.Combine(Path.GetTempPath(), "ppp3test_" & Guid.NewGuid().ToString("N") & ".fpos")
        Using l_Canvas As CtlPPPImager = LoadedCanvas()
            Assert.True(l_Canvas.CreateNewImage(l_Wi, l_He, Red, 255))
            l_Canvas.SaveImageToFile(l_Path)
        End Using
        Return l_Path
    End Function

    <Fact>
    Public Sub StartUpOpensTheNamedFileInAnImageWindowAndSaveImageWritesIt()
        Dim l_Path As String = MakeProjectFile(40, 30)
        NovicProInterfaceType = AppTypeNoviceProInterface.Pro
        Dim l_Main As New FrmMain
        Try
            l_Main.StartUpPPPEditor(Nothing, {l_Path})

            Dim l_Child As FrmImage = Assert.IsType(Of FrmImage)(Assert.Single(l_Main.MdiChildren))
            Assert.Same(l_Child, l_Main.ActiveCtlPPPImage.ParentForm)
            Assert.Equal(40, l_Main.ActiveCtlPPPImage.ActiveFrameWidthPx)
            Assert.Equal(30, l_Main.ActiveCtlPPPImage.ActiveFrameHeightPx)

            File.Delete(l_Path)
            l_Main.SaveImage()
            Using l_Saved As CtlPPPImager = LoadedCanvas()
                Assert.True(l_Saved.LoadImageFromFile(l_Path))
                Dim l_Flat As Bitmap = l_Saved.GetEntireImageFlatView
                Assert.Equal(New Size(40, 30), l_Flat.Size)
                Assert.Equal(Red.ToArgb(), l_Flat.GetPixel(20, 15).ToArgb())
            End Using
        Finally
            l_Main.Dispose()
            File.Delete(l_Path)
        End Try
    End Sub

    <Fact>
    Public Sub CombineFromRGBTakesEachChannelFromItsOwnImage()
        Using l_R As New Bitmap(4, 3), l_G As New Bitmap(5, 3), l_B As New Bitmap(4, 6)
            For Each l_Pair In {Tuple.Create(l_R, Color.FromArgb(10, 20, 30)), Tuple.Create(l_G, Color.FromArgb(40, 50, 60)), Tuple.Create(l_B, Color.FromArgb(70, 80, 90))}
                Using l_Gr As Graphics = Graphics.FromImage(l_Pair.Item1)
                    l_Gr.Clear(l_Pair.Item2)
                End Using
            Next
            Using l_Out As Bitmap = FrmCombineFromRGB.CombineChannels(l_R, l_G, l_B)
                Assert.Equal(New Size(4, 3), l_Out.Size)
                Assert.Equal(Color.FromArgb(255, 10, 50, 90).ToArgb(), l_Out.GetPixel(3, 2).ToArgb())
            End Using
        End Using
    End Sub
End Class
