Imports Photo_Pos_Pro_3

Public Class FrmMainTests
    Private Shared ReadOnly Red As Color = Color.FromArgb(255, 200, 30, 60)

    Private Shared Function MakeImageFile(ByVal l_Wi As Integer, ByVal l_He As Integer) As String
        Dim l_Path As String = Path.Combine(Path.GetTempPath(), "ppp3test_" & Guid.NewGuid().ToString("N") & ".png")
        Using l_Bmp As New Bitmap(l_Wi, l_He)
            Using l_Gr As Graphics = Graphics.FromImage(l_Bmp)
                l_Gr.Clear(Red)
            End Using
            l_Bmp.Save(l_Path, Imaging.ImageFormat.Png)
        End Using
        Return l_Path
    End Function

    <Fact>
    Public Sub StartUpOpensTheNamedFileInAnImageWindowAndSaveImageWritesIt()
        Dim l_Path As String = MakeImageFile(40, 30)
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
            Using l_Saved As New Bitmap(l_Path)
                Assert.Equal(New Size(40, 30), l_Saved.Size)
                Assert.Equal(Red.ToArgb(), l_Saved.GetPixel(20, 15).ToArgb())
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
