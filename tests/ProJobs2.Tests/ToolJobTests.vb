Imports Photo_Pos_Pro_3

''' <summary>
''' The Tools menu's painting tools on an image the Pro window opened, with the brush and tool
''' settings FrmMain gives its canvases.
''' </summary>
Public Class ToolJobTests

    ''' <summary>FrmMain started with the Pro interface on the blocks picture, as named at start.</summary>
    Private Shared Function StartMainOnBlocks() As FrmMain
        Dim l_Field = GetType(FrmMain).Assembly.GetType("Photo_Pos_Pro_3.MdlMain").GetField("NovicProInterfaceType")
        l_Field.SetValue(Nothing, [Enum].ToObject(l_Field.FieldType, 0))
        WhenShown(Function(f) f.GetType().Name = "FrmShowAd", Sub(f) f.Close())
        WhenShown(Of FrmTipOfTheDay)(Sub(f) f.Close())
        Dim l_Main As New FrmMain
        l_Main.StartUpPPPEditor(Nothing, New String() {BlocksFile()})
        Application.DoEvents()
        Return l_Main
    End Function

    <Fact>
    Public Sub FloodFillClickFillsTheClickedBlockOnly()
        Using l_Main As FrmMain = StartMainOnBlocks()
            Dim l_Ctl As CtlPPPImager = l_Main.ActiveCtlPPPImage
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolFloodFill
            DrawJobTests.Drag(l_Ctl, 30, 120, 30, 120)
            Dim l_Flat As Bitmap = Flat(l_Ctl)
            Assert.NotEqual(Color.Blue.ToArgb, l_Flat.GetPixel(50, 100).ToArgb)
            Assert.Equal(Color.Yellow.ToArgb, l_Flat.GetPixel(150, 100).ToArgb)
        End Using
    End Sub

    ''' <summary>A sampler click on the blue block makes blue the fore colour a flood fill and a line take.</summary>
    <Fact>
    Public Sub SampledForeColourFillsTheBlockAndDrawsTheLine()
        Using l_Main As FrmMain = StartMainOnBlocks()
            Dim l_Ctl As CtlPPPImager = l_Main.ActiveCtlPPPImage
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolColorSampler
            DrawJobTests.Drag(l_Ctl, 30, 120, 30, 120)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolFloodFill
            DrawJobTests.Drag(l_Ctl, 150, 30, 150, 30)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolLine
            DrawJobTests.Drag(l_Ctl, 10, 40, 90, 40)
            Dim l_Flat As Bitmap = Flat(l_Ctl)
            Assert.Equal(Color.Blue.ToArgb, l_Flat.GetPixel(50, 40).ToArgb)
            Assert.Equal(Color.Blue.ToArgb, l_Flat.GetPixel(150, 30).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub EraserStrokeClearsThePictureAlongTheDrag()
        Using l_Main As FrmMain = StartMainOnBlocks()
            Dim l_Ctl As CtlPPPImager = l_Main.ActiveCtlPPPImage
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolGeoEraser
            DrawJobTests.Drag(l_Ctl, 10, 30, 190, 30)
            Dim l_Flat As Bitmap = Flat(l_Ctl)
            Assert.NotEqual(Color.Red.ToArgb, l_Flat.GetPixel(50, 30).ToArgb)
            Assert.Equal(Color.Blue.ToArgb, l_Flat.GetPixel(50, 120).ToArgb)
        End Using
    End Sub
End Class
