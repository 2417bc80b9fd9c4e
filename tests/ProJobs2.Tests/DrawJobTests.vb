' Drives the canvas's drawing tools by sending made-up mouse events straight to CtlPPPImager's
' non-public PicImgV handlers, then checks the flattened picture's pixels and the undo and redo
' history. Drag turns image coordinates into view coordinates through the control's ViewAdapter,
' so each test gives its points in image pixels. Pixels pumps the message loop before it reads, so
' that work left to timers has run. DragIsUndoneAndRedoneExactly compares whole pixel arrays
' before and after a drag, after one undo and one redo, and after unwinding and replaying the
' whole history. Each test starts from a new editor on the blocks picture and picks a tool through
' ActiveEditingTool before it drags.
Imports System.Reflection

''' <summary>
''' The Tools menu's drawing tools on the Pro canvas, driven through CtlPPPImager's own PicImgV
''' mouse handlers as a drag of the user's mouse.
''' </summary>
Public Class DrawJobTests

    ''' <summary>Points at (X1, Y1) and presses there, moves to (X2, Y2) and lets go there, in image pixels.</summary>
    Friend Shared Sub Drag(ByVal l_Ctl As CtlPPPImager, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer)
        ' ViewAdapter is not public, so it is read through Field and held as Object. Its members
        ' are then bound late at run time.
        Dim l_View As Object = Field(l_Ctl, "ViewAdapter")
        ' Each step is a handler name, x and y. The pointer first moves to the start, so the
        ' control knows where it is before the press, then the press, the move and the release
        ' follow.
        For Each l_Step As Object() In {New Object() {"MouseMove", X1, Y1}, New Object() {"MouseDown", X1, Y1}, New Object() {"MouseMove", X2, Y2}, New Object() {"MouseUp", X2, Y2}}
            Dim l_Point As Object = Nothing
            ' l_Point starts as Nothing and is filled by the call, so the steps set RealX and
            ' RealY on a separate object and leave l_View as the origin.
            l_View.ClonViewAdapterTo(l_Point)
            l_Point.RealX = l_Step(1)
            l_Point.RealY = l_Step(2)
            ' The mouse position is the point's view position minus l_View's, so it is relative to
            ' the shown view. The button is left, with one click and no wheel delta.
            Dim l_Args As New MouseEventArgs(MouseButtons.Left, 1, CInt(l_Point.ViewX - l_View.ViewX), CInt(l_Point.ViewY - l_View.ViewY), 0)
            ' The handler name is built from the step, for example "PicImgV_MouseDown", and is
            ' invoked with the control as the sender.
            GetType(CtlPPPImager).GetMethod("PicImgV_" & l_Step(0), Flags).Invoke(l_Ctl, New Object() {l_Ctl, l_Args})
        Next
    End Sub

    ''' <summary>The flattened picture's pixels once the control's timers (the style drag's) have run.</summary>
    Private Shared Function Pixels(ByVal l_Ctl As CtlPPPImager) As Integer()
        ' Ten rounds of DoEvents with 20 ms sleeps give queued timer ticks about 200 ms to run
        ' before the picture is read.
        For i As Integer = 1 To 10
            Application.DoEvents() : Threading.Thread.Sleep(20)
        Next
        Dim l_Flat As Bitmap = Flat(l_Ctl)
        ' Index p maps to x = p Mod Width and y = p \ Width. With a width of 200, p = 401 gives
        ' (1, 2). The order is row by row, so two arrays compare pixel for pixel.
        Return Enumerable.Range(0, l_Flat.Width * l_Flat.Height).Select(Function(p) l_Flat.GetPixel(p Mod l_Flat.Width, p \ l_Flat.Width).ToArgb).ToArray
    End Function

    ''' <summary>
    ''' A drag that changes the picture, which one undo takes back and one redo does again, pixel for
    ''' pixel; so do they once the whole history was undone, past the drawing, and redone.
    ''' </summary>
    Private Shared Sub DragIsUndoneAndRedoneExactly(ByVal l_Ctl As CtlPPPImager, ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer)
        Dim l_Before As Integer() = Pixels(l_Ctl)
        Drag(l_Ctl, X1, Y1, X2, Y2)
        Dim l_After As Integer() = Pixels(l_Ctl)
        ' The drag must change something, or else the undo and redo checks would pass without
        ' testing anything.
        Assert.NotEqual(l_Before, l_After)
        l_Ctl.HistoryUndo()
        Assert.Equal(l_Before, Pixels(l_Ctl))
        l_Ctl.HistoryRedo()
        Assert.Equal(l_After, Pixels(l_Ctl))
        ' l_Steps is half of GetMoneHistoryCount. That many undos and then as many redos must
        ' bring the picture back to l_After.
        Dim l_Steps As Integer = l_Ctl.GetMoneHistoryCount() \ 2
        For i As Integer = 1 To l_Steps
            l_Ctl.HistoryUndo()
        Next
        For i As Integer = 1 To l_Steps
            l_Ctl.HistoryRedo()
        Next
        Assert.Equal(l_After, Pixels(l_Ctl))
        ' After the full replay, one more undo and redo must again land exactly on l_Before and
        ' l_After.
        l_Ctl.HistoryUndo()
        Assert.Equal(l_Before, Pixels(l_Ctl))
        l_Ctl.HistoryRedo()
        Assert.Equal(l_After, Pixels(l_Ctl))
    End Sub

    <Fact>
    Public Sub LineToolDragDrawsALineAcrossThePictureThatOneUndoTakesAway()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolLine
            ' The line at y = 40 crosses the red quarter at (50, 40) and the lime quarter at (150,
            ' 40). (50, 10) is off the line and stays red.
            Drag(l_Ctl, 10, 40, 190, 40)
            Dim l_Flat As Bitmap = Flat(l_Ctl)
            Assert.NotEqual(Color.Red.ToArgb, l_Flat.GetPixel(50, 40).ToArgb)
            Assert.NotEqual(Color.Lime.ToArgb, l_Flat.GetPixel(150, 40).ToArgb)
            Assert.Equal(Color.Red.ToArgb, l_Flat.GetPixel(50, 10).ToArgb)
            l_Ctl.HistoryUndo()
            ' After one undo a single object remains and the pixel under the line is red again.
            Assert.Equal(1, l_Ctl.ImageObjectsCount)
            Assert.Equal(Color.Red.ToArgb, Flat(l_Ctl).GetPixel(50, 40).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub ShapeToolDragFillsTheDraggedRectangle()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolShape
            Drag(l_Ctl, 20, 20, 80, 60)
            Dim l_Flat As Bitmap = Flat(l_Ctl)
            ' (50, 40) is inside the dragged box from (20, 20) to (80, 60). (90, 70) is outside it
            ' and stays red, and (50, 120) is in the untouched blue quarter.
            Assert.NotEqual(Color.Red.ToArgb, l_Flat.GetPixel(50, 40).ToArgb)
            Assert.Equal(Color.Red.ToArgb, l_Flat.GetPixel(90, 70).ToArgb)
            Assert.Equal(Color.Blue.ToArgb, l_Flat.GetPixel(50, 120).ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub TextOverPathToolDragAddsItsDefaultTextOnAPath()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.TextOverPath
            Drag(l_Ctl, 20, 20, 180, 110)
            Assert.Equal(2, l_Ctl.ImageObjectsCount)
            Dim l_Flat As Bitmap = Flat(l_Ctl)
            Dim l_Changed As Integer = 0
            ' The loops sample every fourth pixel of the dragged box: 40 columns (20 to 176) by 23
            ' rows (20 to 108), which is 920 points. More than 10 must match none of the four
            ' block colours.
            For x As Integer = 20 To 179 Step 4
                For y As Integer = 20 To 109 Step 4
                    If Not {Color.Red, Color.Lime, Color.Blue, Color.Yellow}.Any(Function(c) c.ToArgb = l_Flat.GetPixel(x, y).ToArgb) Then l_Changed += 1
                Next
            Next
            Assert.True(l_Changed > 10)
        End Using
    End Sub

    ''' <summary>A path dragged from bottom left to top right carries its text as one dragged downward.</summary>
    <Fact>
    Public Sub TextOverPathToolDragUpwardDrawsItsText()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.TextOverPath
            ' The same box as the downward test, dragged from its bottom left to its top right.
            Drag(l_Ctl, 20, 110, 180, 20)
            Dim l_Flat As Bitmap = Flat(l_Ctl)
            Dim l_Changed As Integer = 0
            For x As Integer = 20 To 179 Step 4
                For y As Integer = 20 To 109 Step 4
                    If Not {Color.Red, Color.Lime, Color.Blue, Color.Yellow}.Any(Function(c) c.ToArgb = l_Flat.GetPixel(x, y).ToArgb) Then l_Changed += 1
                Next
            Next
            Assert.True(l_Changed > 10)
        End Using
    End Sub

    ''' <summary>The second horse path is built from its own shape, whatever path was chosen before it.</summary>
    <Fact>
    Public Sub TextOverPathOnTheSecondHorseTakesNoOutlineFromThePathBefore()
        Dim l_Obj As New Cls2010TextOverPathVectorialObj
        Dim l_Points As New List(Of String)
        ' Each round sets a different star first, then Horse2. The same contour point read from
        ' the non-public l_CustomPath must come out identical in both rounds.
        For Each l_Before As Cls2010TextOverPathVectorialObj.TextOverPath_PathType In {Cls2010TextOverPathVectorialObj.TextOverPath_PathType.CustomPath_Star1, Cls2010TextOverPathVectorialObj.TextOverPath_PathType.CustomPath_Star2}
            l_Obj.pathType = l_Before
            l_Obj.pathType = Cls2010TextOverPathVectorialObj.TextOverPath_PathType.CustomPath_Horse2
            Dim x, y As Double
            CType(Field(l_Obj, "l_CustomPath"), Cls2010PathVectorial).GetCountourPointXY(90, x, y)
            l_Points.Add(x & "," & y)
        Next
        Assert.Equal(l_Points(0), l_Points(1))
    End Sub

    ''' <summary>The rotate handle sits 20 view pixels right of the right edge's middle (zoom 100).</summary>
    <Fact>
    Public Sub MoveToolDragOnTheRotateHandleTurnsTheShapeAndUndoRedoTakeItBackAndForth()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolShape
            Drag(l_Ctl, 20, 20, 80, 60)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolMoveRotateResize
            ' A zero-length drag at (50, 40), inside the shape, selects it with the move tool.
            Drag(l_Ctl, 50, 40, 50, 40)
            ' The box spans x 20 to 80, so the middle of its right edge is (80, 40), and the
            ' rotate handle sits at (100, 40).
            Drag(l_Ctl, 100, 40, 50, 100)
            ' After the turn, (24, 24) near the old corner shows red again, and (50, 14), above
            ' the old top edge, is covered.
            Assert.Equal(Color.Red.ToArgb, Flat(l_Ctl).GetPixel(24, 24).ToArgb)
            Assert.NotEqual(Color.Red.ToArgb, Flat(l_Ctl).GetPixel(50, 14).ToArgb)
            l_Ctl.HistoryUndo()
            Assert.NotEqual(Color.Red.ToArgb, Flat(l_Ctl).GetPixel(24, 24).ToArgb)
            l_Ctl.HistoryRedo()
            Assert.Equal(Color.Red.ToArgb, Flat(l_Ctl).GetPixel(24, 24).ToArgb)
        End Using
    End Sub

    ''' <summary>The line's right end handle is its right end.</summary>
    <Fact>
    Public Sub MoveToolDragOfALineEndIsUndoneAndRedoneExactly()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolLine
            Drag(l_Ctl, 10, 40, 190, 40)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolMoveRotateResize
            ' A zero-length drag on the line's middle at (100, 40) selects it, so the next drag
            ' can take its right end at (190, 40).
            Drag(l_Ctl, 100, 40, 100, 40)
            DragIsUndoneAndRedoneExactly(l_Ctl, 190, 40, 160, 130)
        End Using
    End Sub

    ''' <summary>A line at 8.5 degrees, turned toward 59 by its rotate grip 20 view pixels beyond its right end.</summary>
    <Fact>
    Public Sub MoveToolTurnOfALineIsUndoneToItsAngleAndRedone()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolLine
            ' The line runs 80 right and 12 up, so its slope is 0.15, about 8.5 degrees. Its
            ' middle is (100, 72), and 20 pixels on past (140, 66) along it lands near (159, 63).
            Drag(l_Ctl, 60, 78, 140, 66)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolMoveRotateResize
            Drag(l_Ctl, 100, 72, 100, 72)
            ' Taken from the middle (100, 72), the target (131, 21) lies 31 right and 51 up, which
            ' is about 59 degrees.
            DragIsUndoneAndRedoneExactly(l_Ctl, 159, 63, 131, 21)
            Assert.True(l_Ctl.ActiveVObjRef.Angle > 50)
        End Using
    End Sub

    ''' <summary>A curve dragged from (30, 40) to (170, 110) has its second point at (79, 58).</summary>
    <Fact>
    Public Sub MoveToolDragOfACurvePointIsUndoneAndRedoneExactly()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolCurve
            Drag(l_Ctl, 30, 40, 170, 110)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolMoveRotateResize
            DragIsUndoneAndRedoneExactly(l_Ctl, 79, 58, 90, 20)
        End Using
    End Sub

    ''' <summary>
    ''' With the style grips on, a shape's gradient is moved by its grip at (110, 46).
    ''' </summary>
    <Fact>
    Public Sub MoveToolDragOfAStyleGripIsUndoneAndRedoneExactly()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolShape
            Drag(l_Ctl, 20, 20, 120, 100)
            ' After the fill is switched to a gradient, the object is rendered again so that its
            ' buffers hold the gradient before the drag.
            l_Ctl.ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
            l_Ctl.ActiveVObjRef.RenderObjectToInnerBuffers()
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolMoveRotateResize
            ' The move tool is switched to its style grips, so the drag at (110, 46) moves the
            ' gradient rather than the shape.
            l_Ctl.ToolMoveRotateResizeTool_ExtraInterface = CtlPPPImager.ExtraVObjectInterfaceType.EditStyleInterface
            DragIsUndoneAndRedoneExactly(l_Ctl, 110, 46, 80, 70)
        End Using
    End Sub
End Class
