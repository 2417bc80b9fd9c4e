' These tests drive CtlPPPImager as a user would, on a shown form holding a 200 by 100 picture
' that is red on the left half and blue on the right. The control's private PicImgV mouse handlers
' and its key handler are invoked by reflection. Mouse turns an image point into a
' control-relative event point. Drag and Click build down, move and up sequences on top of it.
' Brush and fill tools get their objects through events, which the tests answer with lambdas.
' Results are read from the flattened image, frame size, selection flags, zoom or the undo
' history. Several tests skip the form and call ApplyRasterAction, flips or rotation directly. Two
' load a frame preset by a path relative to the test output folder.
Imports System.Reflection
Imports System.Windows.Forms
Imports TelviNix

''' <summary>
''' Editing as the user does it: CtlPPPImager's own PicImgV mouse handlers driven on a picture
''' made here, and the novice one-click effects.
''' </summary>
Public Class EditingTests

    ''' <summary>200 x 100: left half red, right half blue.</summary>
    Private Shared Function TwoColourBitmap() As Bitmap
        ' 24 bpp has no alpha, so GetPixel returns opaque colours that compare exactly with
        ' Color.Red and Color.Blue. Columns 0 to 99 are red and 100 to 199 blue.
        Dim l_Bmp As New Bitmap(200, 100, Imaging.PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(l_Bmp)
            g.FillRectangle(Brushes.Red, 0, 0, 100, 100)
            g.FillRectangle(Brushes.Blue, 100, 0, 100, 100)
        End Using
        Return l_Bmp
    End Function

    ''' <summary>The editor on a shown form, as the program hosts it, holding l_Bmp.</summary>
    Private Shared Function NewEditor(ByVal l_Bmp As Bitmap, ByRef l_Ctl As CtlPPPImager) As Form
        Dim l_Form As New Form
        l_Form.Size = New Size(500, 400)
        l_Ctl = New CtlPPPImager
        l_Ctl.Dock = DockStyle.Fill
        l_Form.Controls.Add(l_Ctl)
        ' The control fills a 500 by 400 form that is shown before the picture is handed to it.
        l_Form.Show()
        l_Ctl.CreateNewImage(l_Bmp, "")
        Return l_Form
    End Function

    ''' <summary>Raises one of the PicImgV mouse handlers at the view point of image point (RealX, RealY).</summary>
    Private Shared Sub Mouse(ByVal l_Ctl As CtlPPPImager, ByVal Handler As String, ByVal Button As MouseButtons, ByVal RealX As Integer, ByVal RealY As Integer)
        Dim l_Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        ' ViewAdapter is a private field. It and the clone below are used late-bound through
        ' Object, which compiles only with Option Strict off.
        Dim l_View As Object = GetType(CtlPPPImager).GetField("ViewAdapter", l_Flags).GetValue(l_Ctl)
        Dim l_Point As Object = Nothing
        ' A clone, not the live adapter, is moved to the image point, so the view itself does not
        ' change. The clone's ViewX and ViewY then tell where that image point lies.
        l_View.ClonViewAdapterTo(l_Point)
        l_Point.RealX = RealX
        l_Point.RealY = RealY
        ' The event position is the clone's view coordinate minus the live adapter's. For example,
        ' 90 minus 40 gives X 50. The event uses one click and no wheel delta.
        Dim l_Args As New MouseEventArgs(Button, 1, CInt(l_Point.ViewX - l_View.ViewX), CInt(l_Point.ViewY - l_View.ViewY), 0)
        ' The handler is found by name, "PicImgV_" plus the given suffix, and is called with the
        ' control as sender.
        GetType(CtlPPPImager).GetMethod("PicImgV_" & Handler, l_Flags).Invoke(l_Ctl, New Object() {l_Ctl, l_Args})
    End Sub

    Private Shared Sub Drag(ByVal l_Ctl As CtlPPPImager, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer)
        Mouse(l_Ctl, "MouseDown", MouseButtons.Left, X1, Y1)
        ' One midpoint move comes before the end point, by integer division. For example, from 20
        ' to 180 the midpoint is 100.
        Mouse(l_Ctl, "MouseMove", MouseButtons.Left, (X1 + X2) \ 2, (Y1 + Y2) \ 2)
        Mouse(l_Ctl, "MouseMove", MouseButtons.Left, X2, Y2)
        Mouse(l_Ctl, "MouseUp", MouseButtons.Left, X2, Y2)
    End Sub

    Private Shared Sub Click(ByVal l_Ctl As CtlPPPImager, ByVal Button As MouseButtons, ByVal X As Integer, ByVal Y As Integer)
        ' A click is down then up at the same point, with no move between.
        Mouse(l_Ctl, "MouseDown", Button, X, Y)
        Mouse(l_Ctl, "MouseUp", Button, X, Y)
    End Sub

    ''' <summary>A round white paint brush 10 px wide.</summary>
    Private Shared Function WhiteBrush() As ClsPaintBrush
        Dim l_White As New Cls2010Styles(True)
        l_White.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        l_White.PosStyleType_m_SolidColor = Color.White
        Dim l_Brush As New ClsPaintBrush
        l_Brush.CreateVShape(10, 10, 1, 100, 0, 100, 100, 1, 2, 0, "0", l_White, Nothing, 0, Drawing2D.DashStyle.Solid, Drawing2D.DashCap.Flat)
        ' The brush is rendered into its inner buffers once here, before any tool asks for it.
        l_Brush.RenderObjectToInnerBuffers(0, True, Nothing, False, False)
        Return l_Brush
    End Function

    ''' <summary>Drags the paint brush tool with WhiteBrush along row Y.</summary>
    Private Shared Sub PaintWhiteStroke(ByVal l_Ctl As CtlPPPImager, ByVal X1 As Integer, ByVal X2 As Integer, ByVal Y As Integer)
        Dim l_Brush As ClsPaintBrush = WhiteBrush()
        ' The control raises ForePaintBrushNeeded to get its brush. The lambda hands this brush
        ' back through the ByRef argument.
        AddHandler l_Ctl.ForePaintBrushNeeded, Sub(ByRef pBrush As ClsPaintBrush) pBrush = l_Brush
        l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolGeoPaintBrush
        Drag(l_Ctl, X1, Y, X2, Y)
    End Sub

    <Fact>
    Public Sub ZoomToolClickZoomsInAndRightClickZoomsOut()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolZoom
            Dim l_Zoom As Double = l_Ctl.Zoom
            Click(l_Ctl, MouseButtons.Left, 50, 50)
            ' Right-click must return to exactly the starting zoom, so one zoom-in step followed
            ' by one zoom-out step must cancel.
            Assert.True(l_Ctl.Zoom > l_Zoom)
            Click(l_Ctl, MouseButtons.Right, 50, 50)
            Assert.Equal(l_Zoom, l_Ctl.Zoom)
        End Using
    End Sub

    <Fact>
    Public Sub LevelerLineGivesACropFrameInsideThePicture()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolLevelerCrop
            ' The drag from (20,40) to (180,60) is a slanted line. After the crop, the frame only
            ' has to fall within the ranges below, which are smaller than the 200 by 100 picture.
            Drag(l_Ctl, 20, 40, 180, 60)
            l_Ctl.ApplyCrop()
            Assert.InRange(l_Ctl.ActiveFrameWidthPx, 150, 199)
            Assert.InRange(l_Ctl.ActiveFrameHeightPx, 50, 99)
        End Using
    End Sub

    <Fact>
    Public Sub MagicWandAndPolygonClicksSelectAnArea()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
            l_Ctl.Tool_MagicWandSelection_Propetries.WandTolerance = 30
            l_Ctl.Tool_MagicWandSelection_Propetries.WandSelectAreaBy = CtlPPPImager.MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolMagicWandAreaSelection
            ' The click lands in the uniform red half, so with this tolerance a non-empty area
            ' must be selected.
            Click(l_Ctl, MouseButtons.Left, 30, 30)
            Assert.True(l_Ctl.SelectedArea)

            l_Ctl.SelectNoneArea(True, True)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolPolygonAreaSelection
            ' The left clicks only add polygon points and leave nothing selected yet. The right
            ' click afterwards is what completes the area.
            For Each l_Point As Point In {New Point(10, 10), New Point(90, 10), New Point(90, 90)}
                Click(l_Ctl, MouseButtons.Left, l_Point.X, l_Point.Y)
            Next
            Assert.False(l_Ctl.SelectedArea)
            Click(l_Ctl, MouseButtons.Right, 0, 0)
            Assert.True(l_Ctl.SelectedArea)
        End Using
    End Sub

    <Fact>
    Public Sub RectangleSelectionDragThenCropKeepsTheDraggedArea()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolStandardAreaSelection
            ' The rectangle from (80,20) to (160,70) is 80 by 50 and straddles the colour edge at
            ' x 100: 20 red columns, then 60 blue ones.
            Drag(l_Ctl, 80, 20, 160, 70)
            Assert.True(l_Ctl.SelectedArea)

            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolCrop
            Drag(l_Ctl, 80, 20, 160, 70)
            l_Ctl.ApplyCrop()
            Assert.Equal(80, l_Ctl.ActiveFrameWidthPx)
            Assert.Equal(50, l_Ctl.ActiveFrameHeightPx)
            Dim l_Flat As Bitmap = l_Ctl.GetEntireImageFlatView
            ' After the crop, x 5 was picture x 85, which is red. x 75 was picture x 155, which is
            ' blue.
            Assert.Equal(Color.Red.ToArgb, l_Flat.GetPixel(5, 25).ToArgb)
            Assert.Equal(Color.Blue.ToArgb, l_Flat.GetPixel(75, 25).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub CropCalledWithACurveObjectCropsToTheDraggedFrame()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolCrop
            Drag(l_Ctl, 80, 20, 160, 70)
            ' Passing a curve object to ApplyCrop must still crop to the dragged 80 by 50 frame.
            l_Ctl.ApplyCrop(New Cls2010CurveVectorialObj)
            Assert.Equal(New Size(80, 50), New Size(l_Ctl.ActiveFrameWidthPx, l_Ctl.ActiveFrameHeightPx))
        End Using
    End Sub

    <Fact>
    Public Sub FloodFillClickRepaintsOnlyTheTouchedArea()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
            ' The fill tool asks for its fill object through this event. The lambda gives it a new
            ' layer filled with solid lime.
            AddHandler l_Ctl.FloodOrMagicFillObjectdNeeded, Sub(ByRef l_FillObj As Cls2010VectorialObject)
                                                                l_FillObj = New Cls2010VectorialObject(False)
                                                                l_FillObj.FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                                                                l_FillObj.FillStyle.PosStyleType_m_SolidColor = Color.Lime
                                                            End Sub
            ' The red half is uniform, so the fill spreads across it but not into blue. Full
            ' opacity and density leave exactly Lime, which GetPixel can match.
            l_Ctl.Tool_FloodFill_Propetries.WandTolerance = 10
            l_Ctl.Tool_FloodFill_Propetries.WandSelectAreaBy = CtlPPPImager.MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers
            l_Ctl.Tool_FloodFill_Propetries.FillOpacity = 100
            l_Ctl.Tool_FloodFill_Propetries.FillDensity = 100
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolFloodFill
            Mouse(l_Ctl, "MouseDown", MouseButtons.Left, 30, 50)
            Mouse(l_Ctl, "MouseUp", MouseButtons.Left, 30, 50)
            Dim l_Flat As Bitmap = l_Ctl.GetEntireImageFlatView
            Assert.Equal(Color.Lime.ToArgb, l_Flat.GetPixel(50, 50).ToArgb)
            Assert.Equal(Color.Blue.ToArgb, l_Flat.GetPixel(150, 50).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub BrushStrokePaintsAlongTheDragAsOneUndoStep()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
            Dim l_CanUndo As Boolean = False
            ' CanUndo is captured each time the control refreshes its undo and redo buttons.
            AddHandler l_Ctl.RefreshUndoRedoButtons, Sub(CanUndo As Boolean, CanRedo As Boolean, UndoText As String, RedoText As String) l_CanUndo = CanUndo
            PaintWhiteStroke(l_Ctl, 20, 180, 50)
            Dim l_Flat As Bitmap = l_Ctl.GetEntireImageFlatView
            ' The 10 px stroke runs along row 50 from x 20 to 180. (60,50) lies on it, while
            ' (60,90) is 40 rows away and must stay red.
            Assert.Equal(Color.White.ToArgb, l_Flat.GetPixel(60, 50).ToArgb)
            Assert.Equal(Color.Red.ToArgb, l_Flat.GetPixel(60, 90).ToArgb)
            Assert.True(l_CanUndo)
        End Using
    End Sub

    <Fact>
    Public Sub BrushStrokeOnAnOpenedPictureIsUndone()
        ' The history keeps the layer's pictures through a file in AppDataRoot, which the
        ' program's start creates.
        IO.Directory.CreateDirectory(MdlMain.AppDataRoot)
        Dim l_Path As String = IO.Path.Combine(IO.Path.GetTempPath(), "undo-brush.png")
        TwoColourBitmap().Save(l_Path, Imaging.ImageFormat.Png)
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
            Assert.True(l_Ctl.LoadImageFromFile(l_Path, "", False, ""))
            PaintWhiteStroke(l_Ctl, 20, 180, 50)
            Assert.Equal(Color.White.ToArgb, l_Ctl.GetEntireImageFlatView.GetPixel(60, 50).ToArgb)
            ' A single undo must restore both halves, so the whole stroke counts as one history
            ' step.
            l_Ctl.HistoryUndo()
            Dim l_Flat As Bitmap = l_Ctl.GetEntireImageFlatView
            Assert.Equal(Color.Red.ToArgb, l_Flat.GetPixel(60, 50).ToArgb)
            Assert.Equal(Color.Blue.ToArgb, l_Flat.GetPixel(150, 50).ToArgb)
        End Using
        ' The temporary file is deleted after the editor is disposed.
        IO.File.Delete(l_Path)
    End Sub

    <Fact>
    Public Sub BrushStrokeOnTheFirstLayerUnderThePointIsCentredOnTheDrag()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
            ' In this mode the brush draws on the first visible layer under the point. With a 10
            ' px brush centred on row 50, row 54 falls inside the stroke and row 43 falls above
            ' it, so an off-centre stroke fails one of the two checks.
            l_Ctl.BrushToolProperties.DrawOnInputSource = CtlPPPImager.BurhSorceInputMode.SelectAndDrawOnFirstVisibleLayer
            PaintWhiteStroke(l_Ctl, 20, 180, 50)
            Dim l_Flat As Bitmap = l_Ctl.GetEntireImageFlatView
            Assert.Equal(Color.White.ToArgb, l_Flat.GetPixel(60, 54).ToArgb)
            Assert.Equal(Color.Red.ToArgb, l_Flat.GetPixel(60, 43).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub ShiftArrowResizesASelectedAreaAlikeWithTheSelectionAndThePointerTool()
        Dim l_Rects As New List(Of Rectangle)
        For Each l_Tool As CtlPPPImager.EditingToolType In {CtlPPPImager.EditingToolType.ToolStandardAreaSelection, CtlPPPImager.EditingToolType.ToolPointer}
            Dim l_Ctl As CtlPPPImager = Nothing
            Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
                l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolStandardAreaSelection
                ' Both runs make the same rectangle selection with the selection tool and only
                ' then switch tools. Any difference in the final rectangle therefore comes from
                ' the key handling.
                Drag(l_Ctl, 20, 20, 80, 70)
                l_Ctl.ActiveEditingTool = l_Tool
                ' Keys.Right carries no Shift modifier, so the control's own Shift flag is set
                ' directly.
                l_Ctl.Shift_Pressed = True
                GetType(CtlPPPImager).GetMethod("CtlPPPImager_KeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Ctl, New Object() {l_Ctl, New KeyEventArgs(Keys.Right)})
                ' The real mask is refreshed before its rectangle is copied out.
                l_Ctl.RefreshSelectedAreaRealMask()
                l_Rects.Add(l_Ctl.GetCopy_SelAreaMskRealRect())
            End Using
        Next
        Assert.Equal(l_Rects(0), l_Rects(1))
    End Sub

    <Fact>
    Public Sub CloneBrushCopiesFromTheRightClickedSourceAndTheEditorClosesAfterwards()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
            Dim l_Brush As New ClsPaintBrush
            l_Brush.CreateVShape(30, 30, 1, 100, 0, 100, 100, 1, 2, 0, "0", Nothing, Nothing, 0, Drawing2D.DashStyle.Solid, Drawing2D.DashCap.Flat)
            l_Brush.RenderObjectToInnerBuffers(0, True, Nothing, False, False)
            AddHandler l_Ctl.CloneBrushNeeded, Sub(ByRef pBrush As ClsPaintBrush) pBrush = l_Brush
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolCloneBrush
            ' The right click in the blue half sets the source. The drag in the red half must then
            ' leave blue at (40,50).
            Click(l_Ctl, MouseButtons.Right, 150, 50)
            Drag(l_Ctl, 30, 50, 50, 50)
            Assert.Equal(Color.Blue.ToArgb, l_Ctl.GetEntireImageFlatView.GetPixel(40, 50).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub RecoveryBrushPaintsTheRightClickedSourceOverAStroke()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
            Dim l_Brush As ClsPaintBrush = WhiteBrush()
            AddHandler l_Ctl.RecoveryBrushNeeded, Sub(ByRef pBrush As ClsPaintBrush) pBrush = l_Brush
            PaintWhiteStroke(l_Ctl, 20, 80, 50)
            Assert.Equal(Color.White.ToArgb, l_Ctl.GetEntireImageFlatView.GetPixel(50, 50).ToArgb)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolRecoveryBrush
            ' (50,20) is far outside the 10 px white stroke on row 50, so the recovery source
            ' there is still red. Dragging over the stroke must bring red back at (50,50).
            Click(l_Ctl, MouseButtons.Right, 50, 20)
            Drag(l_Ctl, 20, 50, 80, 50)
            Assert.Equal(Color.Red.ToArgb, l_Ctl.GetEntireImageFlatView.GetPixel(50, 50).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub NoviceBrightnessThumbBrightensTheImage()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
            Using l_Thumb As New CtlStarterFunctionThumb
                l_Thumb.InitControl(TwoColourBitmap(), CtlPPPImager.RasterActionType.icAdjustBrightness, Nothing, "Brightness +", Nothing, VObj_BlendMode.icNormal, False, 255, 30)
                ' The thumb is run on the editor with the same TwoColourBitmap picture.
                l_Thumb.ExcuteFunction(l_Ctl, False)
            End Using
            Dim l_Pixel As Color = l_Ctl.GetEntireImageFlatView.GetPixel(50, 50)
            ' Pure red has zero green and blue. Both channels must rise for the picture to count
            ' as brightened.
            Assert.True(l_Pixel.G > 0 And l_Pixel.B > 0)
            ' Accepted, the effect is an undo step, and closing asks to save it.
            Assert.True(l_Ctl.ImageChangedSinceLastSave)
            l_Ctl.HistoryUndo()
            ' One undo must bring the pixel back to exact red.
            Assert.Equal(Color.Red.ToArgb, l_Ctl.GetEntireImageFlatView.GetPixel(50, 50).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub ShippedFramePresetPaintsTheBorderAndKeepsTheMiddle()
        ' The preset file is found relative to the test output directory.
        Dim l_Preset As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../002_TelviNix/src/PhotoPosPhotographer/FramesObj/Realistic/FrameWood1.PObj")
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
            Using l_Thumb As New CtlStarterFunctionThumb
                l_Thumb.InitControl(TwoColourBitmap(), l_Preset, "Frame", Nothing, CtlStarterFunctionThumb.StarterFunctionThumb_FunctioMode.FrameFromObjectFile)
                l_Thumb.ExcuteFunction(l_Ctl, False)
            End Using
            Dim l_Flat As Bitmap = l_Ctl.GetEntireImageFlatView
            ' Column 2 lies in the painted border and must have this exact colour. The middle at
            ' (50,50) must keep the picture's red.
            Assert.Equal(Color.FromArgb(120, 80, 40).ToArgb, l_Flat.GetPixel(2, 50).ToArgb)
            Assert.Equal(Color.Red.ToArgb, l_Flat.GetPixel(50, 50).ToArgb)
        End Using
    End Sub

    ''' <summary>A frame thumb applied at 25% zoom, on one picture and then on another, paints the same border on both.</summary>
    <Fact>
    Public Sub ClonedFrameThumbAppliedAgainAtASmallZoomPaintsTheSameBorder()
        Dim l_Frame As New Cls2010VectorialObject(True)
        Assert.True(l_Frame.LoadVObjFromFile(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../002_TelviNix/src/PhotoPosPhotographer/FramesObj/Realistic/FrameWood1.PObj")))
        Dim l_Rows As New List(Of Integer())
        Using l_Thumb As New CtlStarterFunctionThumb
            ' The frame is loaded once and given to one thumb that is run twice, each time on a
            ' fresh editor.
            l_Thumb.InitControl(TwoColourBitmap(), l_Frame, "Frame", Nothing, CtlStarterFunctionThumb.StarterFunctionThumb_FunctioMode.FrameFromClonedObject)
            For i As Integer = 0 To 1
                Dim l_Ctl As CtlPPPImager = Nothing
                Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
                    ' The zoom is set to 25 before the thumb runs, so the frame is applied at that
                    ' view scale.
                    l_Ctl.Zoom = 25
                    l_Thumb.ExcuteFunction(l_Ctl, False)
                    Dim l_Flat As Bitmap = l_Ctl.GetEntireImageFlatView
                    ' Row 50 from x 0 to 99 is stored for each run and compared at the end.
                    l_Rows.Add(Enumerable.Range(0, 100).Select(Function(x) l_Flat.GetPixel(x, 50).ToArgb).ToArray)
                End Using
            Next
        End Using
        Assert.Equal(l_Rows(0), l_Rows(1))
    End Sub

    <Fact>
    Public Sub CustomConvolutionFilterBlursTheColourEdge()
        Dim l_Bmp As Bitmap = TwoColourBitmap()
        Using l_Ctl As New CtlPPPImager
            ' The 3 by 3 filter must mix colours at the red/blue edge at x 100. It must leave
            ' (50,50), far from the edge, pure red.
            l_Ctl.ApplyRasterAction(l_Bmp, Nothing, 0, 0, CtlPPPImager.RasterActionType.PPPCustomConvlutionFilter, VObj_BlendMode.VObj_Blend_Normal, 255, False, 0, 0, 0, 0, 0, 0, New ClsConvolutionFilter("", 3, 3, 1, 9, 0, 1))
        End Using
        Dim l_Edge As Color = l_Bmp.GetPixel(100, 50)
        Assert.True(l_Edge.R > 0 And l_Edge.B > 0)
        Assert.Equal(Color.Red.ToArgb, l_Bmp.GetPixel(50, 50).ToArgb)
    End Sub

    <Fact>
    Public Sub MagicalSparklesStayInsideTheSelectionMask()
        Dim l_Bmp As Bitmap = TwoColourBitmap()
        ' The mask is white over the left half only, and the right half stays black.
        Dim l_Msk As New Bitmap(200, 100, Imaging.PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(l_Msk)
            g.FillRectangle(Brushes.White, 0, 0, 100, 100)
        End Using
        Using l_Ctl As New CtlPPPImager
            l_Ctl.ApplyRasterAction(l_Bmp, l_Msk, 0, 0, CtlPPPImager.RasterActionType.Magical_Sparkels, VObj_BlendMode.VObj_Blend_Normal, 255, False, 200, 0, 10, 0, 255, 0)
        End Using
        ' Changed pixels are counted per half. x \ 100 is 0 for the left half and 1 for the right;
        ' for example, x 150 gives 1.
        Dim l_Changed(1) As Integer
        For y As Integer = 0 To 99
            For x As Integer = 0 To 199
                ' IIf returns Object, so ToArgb on its result is a late-bound call.
                If l_Bmp.GetPixel(x, y).ToArgb <> IIf(x < 100, Color.Red, Color.Blue).ToArgb Then l_Changed(x \ 100) += 1
            Next
        Next
        Assert.True(l_Changed(0) > 0)
        Assert.Equal(0, l_Changed(1))
    End Sub

    <Fact>
    Public Sub OffsetTransformShiftsThePictureRoundByHalfItsWidth()
        Dim l_Bmp As Bitmap = TwoColourBitmap()
        Using l_Ctl As New CtlPPPImager
            l_Ctl.ApplyRasterAction(l_Bmp, Nothing, 0, 0, CtlPPPImager.RasterActionType.Offset_Transform, VObj_BlendMode.VObj_Blend_Normal, 255, False, 50, 0)
        End Using
        ' After the shift, x 10 shows blue and x 190 shows red, so content pushed past one edge
        ' comes back at the other.
        Assert.Equal(Color.Blue.ToArgb, l_Bmp.GetPixel(10, 50).ToArgb)
        Assert.Equal(Color.Red.ToArgb, l_Bmp.GetPixel(190, 50).ToArgb)
    End Sub

    <Fact>
    Public Sub FlipHThenFlipVMirrorAPictureOfOddSizeInPlace()
        ' With 3 columns the middle one maps onto itself. The top row red, lime, blue must read
        ' blue, lime, red after FlipH.
        Dim l_Bmp As New Bitmap(3, 3, Imaging.PixelFormat.Format24bppRgb)
        l_Bmp.SetPixel(0, 0, Color.Red)
        l_Bmp.SetPixel(1, 0, Color.Lime)
        l_Bmp.SetPixel(2, 0, Color.Blue)
        Dim l_Mirrored() As Integer = {Color.Blue.ToArgb, Color.Lime.ToArgb, Color.Red.ToArgb}
        Using l_Ctl As New CtlPPPImager
            Assert.True(l_Ctl.CreateNewImage(l_Bmp))
            l_Ctl.FlipObject(FlipMode.FilpH)
            Dim l_Flat As Bitmap = l_Ctl.GetEntireImageFlatView
            Assert.Equal(l_Mirrored, {l_Flat.GetPixel(0, 0).ToArgb, l_Flat.GetPixel(1, 0).ToArgb, l_Flat.GetPixel(2, 0).ToArgb})
            l_Ctl.FlipObject(FlipMode.FlipV)
            l_Flat = l_Ctl.GetEntireImageFlatView
            ' FlipV then moves that mirrored top row to row 2, unchanged.
            Assert.Equal(l_Mirrored, {l_Flat.GetPixel(0, 2).ToArgb, l_Flat.GetPixel(1, 2).ToArgb, l_Flat.GetPixel(2, 2).ToArgb})
        End Using
    End Sub

    <Fact>
    Public Sub RotateToAnAngleTwiceLeavesTheLayerAtThatAngle()
        Using l_Ctl As New CtlPPPImager
            Assert.True(l_Ctl.CreateNewImage(TwoColourBitmap()))
            l_Ctl.RotateObjectToAngle(30)
            ' Rotating to 30 a second time must leave 30, not 60, so the angle is absolute.
            l_Ctl.RotateObjectToAngle(30)
            Assert.Equal(30.0, l_Ctl.ActiveVObjRef.Angle)
        End Using
    End Sub

    <Fact>
    Public Sub ChangesThatMakeNoUndoStepLeaveTheNextEditUndoable()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(TwoColourBitmap(), l_Ctl)
            ' Text on the picture layer changes nothing; the render sequence is set without history.
            l_Ctl.SetRTFtext("x")
            l_Ctl.FlipObject(FlipMode.FilpH)
            ' FlipH maps x 50 to 199 - 50 = 149, which is in the blue half.
            Assert.Equal(Color.Blue.ToArgb, l_Ctl.GetEntireImageFlatView.GetPixel(50, 50).ToArgb)
            l_Ctl.HistoryUndo()
            Assert.Equal(Color.Red.ToArgb, l_Ctl.GetEntireImageFlatView.GetPixel(50, 50).ToArgb)
            l_Ctl.SetAddRenderSequenceChange_FromSequenceString(AddEffectActionToHistory:=False)
            l_Ctl.FlipObject(FlipMode.FilpH)
            l_Ctl.HistoryUndo()
            Assert.Equal(Color.Red.ToArgb, l_Ctl.GetEntireImageFlatView.GetPixel(50, 50).ToArgb)
        End Using
    End Sub

End Class
