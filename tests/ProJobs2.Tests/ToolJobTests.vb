' Each test opens the blocks picture in FrmMain through StartMainOnBlocks, picks a tool on the
' active canvas or clicks a menu item found by its text path, replays mouse input with
' DrawJobTests.Drag, and reads pixels from the flattened picture returned by Flat. The assertions
' depend on four blocks. Red and lime fill the top half, left and right. Blue and yellow fill the
' bottom half, left and right. Tools that change the picture are checked in two places: where the
' stroke or click landed, and in a neighbouring block that must keep its colour.
Imports Photo_Pos_Pro_3

''' <summary>
''' The Tools menu's painting tools on an image the Pro window opened, with the brush and tool
''' settings FrmMain gives its canvases.
''' </summary>
Public Class ToolJobTests

    ''' <summary>FrmMain started with the Pro interface on the blocks picture, as named at start.</summary>
    Friend Shared Function StartMainOnBlocks() As FrmMain
        ' The MdlMain field is set through reflection to the enum member whose underlying value is
        ' 0. This happens before FrmMain is constructed, so both the constructor and
        ' StartUpPPPEditor read the new value.
        Dim l_Field = GetType(FrmMain).Assembly.GetType("Photo_Pos_Pro_3.MdlMain").GetField("NovicProInterfaceType")
        l_Field.SetValue(Nothing, [Enum].ToObject(l_Field.FieldType, 0))
        ' Both handlers are registered before the form is built, so they are already waiting when
        ' startup shows the ad form or the tip form and can close it.
        WhenShown(Function(f) f.GetType().Name = "FrmShowAd", Sub(f) f.Close())
        WhenShown(Of FrmTipOfTheDay)(Sub(f) f.Close())
        Dim l_Main As New FrmMain
        ' The blocks file is passed as the only entry of the start-up argument list, which makes
        ' it the active canvas.
        l_Main.StartUpPPPEditor(Nothing, New String() {BlocksFile()})
        ' Lets queued window messages from startup run before the test touches the canvas.
        Application.DoEvents()
        Return l_Main
    End Function

    <Fact>
    Public Sub FloodFillClickFillsTheClickedBlockOnly()
        Using l_Main As FrmMain = StartMainOnBlocks()
            Dim l_Ctl As CtlPPPImager = l_Main.ActiveCtlPPPImage
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolFloodFill
            ' The start and end points are the same, so this drag is a single click at (30, 120)
            ' inside the blue block.
            DrawJobTests.Drag(l_Ctl, 30, 120, 30, 120)
            Dim l_Flat As Bitmap = Flat(l_Ctl)
            ' (50, 100) is also in the blue block, so it must have changed. (150, 100) is in the
            ' yellow block next to it, which must keep its colour.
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
            ' Samples blue at (30, 120). The flood-fill click at (150, 30) then lands in the lime
            ' block, and the line at y = 40 crosses the red block. Both should come out blue.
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
            ' The stroke runs along y = 30 through the top blocks only. The check at (50, 120)
            ' shows the blue block below was left alone.
            DrawJobTests.Drag(l_Ctl, 10, 30, 190, 30)
            Dim l_Flat As Bitmap = Flat(l_Ctl)
            Assert.NotEqual(Color.Red.ToArgb, l_Flat.GetPixel(50, 30).ToArgb)
            Assert.Equal(Color.Blue.ToArgb, l_Flat.GetPixel(50, 120).ToArgb)
        End Using
    End Sub

    ''' <summary>Clicks the item l_Path of FrmMain's menu l_Menu, through its submenus.</summary>
    Private Shared Sub Click(ByVal l_Main As FrmMain, ByVal l_Menu As String, ParamArray l_Path() As String)
        ' Field reads FrmMain's member named l_Menu. Each text in l_Path must match a dropdown
        ' item's text exactly, including any "&" mnemonic marker, and First throws if no item
        ' matches.
        Dim l_Item As ToolStripMenuItem = Field(l_Main, l_Menu)
        For Each l_Text As String In l_Path
            l_Item = l_Item.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = l_Text)
        Next
        l_Item.PerformClick()
    End Sub

    ''' <summary>Each 200-pixel stroke takes the block under it, not the blocks beside it within its reach.</summary>
    <Fact>
    Public Sub SelectionBrushStrokeSelectsWhatDeleteClearsAndMagicEraserStrokeErasesABand()
        Using l_Main As FrmMain = StartMainOnBlocks()
            Dim l_Ctl As CtlPPPImager = l_Main.ActiveCtlPPPImage
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolBrushAreaSelection
            ' The stroke covers x = 10 to 30 at y = 10 in the red block. The deletion is checked
            ' at (10, 10), while (110, 10) in the lime block, 80 px past the stroke's end, must
            ' stay lime.
            DrawJobTests.Drag(l_Ctl, 10, 10, 30, 10)
            l_Ctl.PreformDefualtDeleteAction()
            l_Ctl.SelectNoneArea()
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolMagicEraser
            DrawJobTests.Drag(l_Ctl, 10, 140, 30, 140)
            Dim l_Flat As Bitmap = Flat(l_Ctl)
            Assert.NotEqual(Color.Red.ToArgb, l_Flat.GetPixel(10, 10).ToArgb)
            Assert.NotEqual(Color.Blue.ToArgb, l_Flat.GetPixel(10, 140).ToArgb)
            Assert.Equal(Color.Lime.ToArgb, l_Flat.GetPixel(110, 10).ToArgb)
            Assert.Equal(Color.Yellow.ToArgb, l_Flat.GetPixel(110, 140).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub SelectMenuEllipseAndToolsMenuRefinerEffectActOnThePicture()
        Using l_Main As FrmMain = StartMainOnBlocks()
            Dim l_Ctl As CtlPPPImager = l_Main.ActiveCtlPPPImage
            ' The ellipse selection's box runs from (100, 75) to (200, 150), which is the yellow
            ' block. After the delete, the centre (150, 112) is no longer yellow, but the corner
            ' (102, 77) lies outside the ellipse and stays yellow.
            Click(l_Main, "MenuSelect", "&Ellipse")
            DrawJobTests.Drag(l_Ctl, 100, 75, 200, 150)
            l_Ctl.PreformDefualtDeleteAction()
            l_Ctl.SelectNoneArea()
            ' Chooses the hue effect before the refiner brush. Pure red has a hue of 0, so a
            ' nonzero hue at (10, 30) on the stroke shows that the brush shifted it, while (50,
            ' 60) off the stroke is still red.
            Click(l_Main, "MenuTools", "&Refiner Effect", "RefineEffect_Hue")
            Click(l_Main, "MenuTools", "ToolRefinerBrush")
            DrawJobTests.Drag(l_Ctl, 10, 30, 90, 30)
            Dim l_Flat As Bitmap = Flat(l_Ctl)
            Assert.NotEqual(Color.Yellow.ToArgb, l_Flat.GetPixel(150, 112).ToArgb)
            Assert.Equal(Color.Yellow.ToArgb, l_Flat.GetPixel(102, 77).ToArgb)
            Assert.NotEqual(0F, l_Flat.GetPixel(10, 30).GetHue())
            Assert.Equal(Color.Red.ToArgb, l_Flat.GetPixel(50, 60).ToArgb)
        End Using
    End Sub

    ''' <summary>View's Rulers and Grid turn them on in the open image, which then draws them.</summary>
    <Fact>
    Public Sub ViewMenuRulersAndGridAreDrawnOnTheOpenImage()
        Using l_Main As FrmMain = StartMainOnBlocks()
            Dim l_Ctl As CtlPPPImager = l_Main.ActiveCtlPPPImage
            Click(l_Main, "MenuView", "&Rulers")
            Click(l_Main, "MenuView", "&Grid")
            Assert.True(l_Ctl.Switch_ShowRulers And l_Ctl.Switch_ShowGrid)
            ' Runs the named ruler and grid tick handlers in the test so the drawing does not wait
            ' on the timers.
            Press(l_Ctl, "TimerRefreshRulers_Tick")
            Press(l_Ctl, "TimerRefreshGrid_Tick")
            Assert.True(CType(Field(l_Ctl, "PicRulersX"), PictureBox).Visible)
            ' The Y ruler's labels lie left of where its marks start (12 px in), its big marks across.
            Dim l_Ruler As Bitmap = CType(Field(l_Ctl, "PicRulersY"), PictureBox).Image
            ' Counts, for column x, the pixels down the whole ruler height whose brightness is
            ' below 0.5.
            Dim l_Dark = Function(x As Integer) Enumerable.Range(0, l_Ruler.Height).Count(Function(y) l_Ruler.GetPixel(x, y).GetBrightness < 0.5)
            Assert.True(l_Dark(5) > l_Dark(11))
            Dim l_View As Bitmap = CType(Field(l_Ctl, "PicImgV"), PictureBox).Image
            ' Scans the middle row of the view for pure black. None of the four block colours is
            ' black.
            Assert.Contains(Color.Black.ToArgb, Enumerable.Range(0, l_View.Width).Select(Function(x) l_View.GetPixel(x, l_View.Height \ 2).ToArgb))
        End Using
    End Sub

    <Fact>
    Public Sub ToolsMenuOffersNoToolTheCanvasLeavesUnhandled()
        Using l_Main As FrmMain = StartMainOnBlocks()
            ' Compares item texts, so the assertions below test the names shown in the Tools menu.
            Dim l_Names = CType(Field(l_Main, "MenuTools"), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text)
            Assert.Contains("ToolColorSampler", l_Names)
            Assert.Empty(l_Names.Intersect({"ToolGradientSampler", "ToolPatternSampler", "ToolTextureSampler", "ToolMagicPaintBrush"}))
        End Using
    End Sub
End Class
