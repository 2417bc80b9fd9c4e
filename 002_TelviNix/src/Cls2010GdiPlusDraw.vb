' Wraps one System.Drawing Graphics target and draws onto it: rectangles, lines, paths, polygons,
' checkerboards, textures, hatch fills, images and multi-stop gradient shapes, plus a GDI+ blur on
' a bitmap it holds. A caller first binds a target with SetHdc, SetHBitmap or SetImageBitmap, and
' the drawing methods then all render into that one shared Graphics. The remembered smoothing mode
' is copied onto each newly bound target. Shapes arrive as comma-separated command strings, which
' TranslateStringPathToGdiPlusPath turns into a GraphicsPath that DrawShapeFromAbsolutePath and
' the gradient routine then fill or stroke. Pen widths pass through GetVisibleDrawWidth, and the
' transform helpers change the shared Graphics, so their effect carries over to every later draw
' call.
Option Strict Off
Option Explicit On
Public Class Cls2010GdiPlusDraw

    ''' <summary>
    ''' The Graphics that every drawing method renders into. The Set methods only drop the old
    ''' reference before assigning a new one; nothing in this class ever calls Dispose on it. It
    ''' stays Nothing after construction until one of the Set methods runs, so any draw call made
    ''' before that fails.
    ''' </summary>
    Private Related_Graphics As Graphics
    ''' <summary>
    ''' Bitmap bound by SetImageBitmap and kept only so ApplyGuassianBlurEffect can reach its native
    ''' image. SetHdc and SetHBitmap do not clear it, so after such a rebind the blur still targets
    ''' the last bitmap given to SetImageBitmap, not the current drawing target.
    ''' </summary>
    Private pBitmap As Bitmap

    ''' <summary>
    ''' Exposes the current target so callers can draw things this class has no wrapper for. It
    ''' returns Nothing until a Set method has been called.
    ''' </summary>
    ReadOnly Property Class_Related_Graphics() As Graphics
        Get
            Return Related_Graphics
        End Get
    End Property

    ''' <summary>
    ''' Binds the class to a device-context handle through Graphics.FromHdc. Drawing then goes
    ''' straight to whatever that context paints on.
    ''' </summary>
    Public Sub SetHdc(ByVal lHdc As Integer)
        Related_Graphics = Nothing
        Related_Graphics = Graphics.FromHdc(lHdc)
        ' Assigning SmoothMode to itself runs the property setter, which copies the remembered
        ' mode onto the new Graphics. A freshly created Graphics starts with its own default
        ' smoothing, so without this step antialiasing chosen before the rebind would be lost.
        Me.SmoothMode = Me.SmoothMode
    End Sub

    ''' <summary>
    ''' The handle goes to Graphics.FromHwnd, so it must be a window handle for the call to succeed,
    ''' and drawing then lands in that window's client area. The smoothing mode is reapplied
    ''' afterwards, the same way SetHdc does it.
    ''' </summary>
    Public Sub SetHBitmap(ByVal hBitmap As Integer)
        Related_Graphics = Nothing
        Related_Graphics = Graphics.FromHwnd(hBitmap)
        Me.SmoothMode = Me.SmoothMode
    End Sub

    ''' <summary>
    ''' Draws into an in-memory bitmap and also stores it in pBitmap, the only way the blur effect
    ''' gets a target. The ByRef argument is read but never reassigned.
    ''' </summary>
    Public Sub SetImageBitmap(ByRef l_Bitmap As Bitmap)

        Related_Graphics = Nothing
        Related_Graphics = Graphics.FromImage(l_Bitmap)

        '######################################
        pBitmap = Nothing
        pBitmap = l_Bitmap
        '######################################

        Me.SmoothMode = Me.SmoothMode
    End Sub

    ''' <summary>
    ''' Fills first and strokes second, so the outline sits on top of the fill. Both colors default
    ''' to black, so a call that supplies neither gives a solid black box. With the default Inset
    ''' pen alignment the stroke is drawn inside the same X, Y, Wi, He bounds as the fill instead of
    ''' straddling the edge.
    ''' </summary>
    Public Sub DrawRectangle(ByVal X As Long, ByVal Y As Long, ByVal Wi As Long, ByVal He As Long, Optional ByVal DrawWidth As Long = 1, Optional ByVal OutlineColorARGB As Color = Nothing, Optional ByVal FillColorARGB As Color = Nothing, Optional ByVal OutLined As Boolean = True, Optional ByVal Filled As Boolean = True, Optional ByVal l_PenAlignment As Drawing2D.PenAlignment = Drawing2D.PenAlignment.Inset, Optional ByVal l_PenDashStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid)

        ' Comparing with Nothing tests against the default, empty Color structure, so only an
        ' omitted argument or Color.Empty is replaced. A color built with Color.FromArgb, even
        ' with zero alpha, does not equal it and is kept.
        If OutlineColorARGB = Nothing Then OutlineColorARGB = Color.Black
        If FillColorARGB = Nothing Then FillColorARGB = Color.Black

        '-------------------------------------------------------------------
        Dim TmpPen As Pen
        Dim TmpSolidBrush As SolidBrush
        '-------------------------------------------------------------------
        If Filled = True Then
            TmpSolidBrush = New SolidBrush(FillColorARGB)
            Related_Graphics.FillRectangle(TmpSolidBrush, X, Y, Wi, He)
        End If
        '-------------------------------------------------------------------
        If OutLined = True Then
            ' The width is adjusted for smoothing first. For example, DrawWidth 3 with AntiAlias
            ' on becomes a 2-pixel pen, and with smoothing off it stays 3.
            TmpPen = New Pen(OutlineColorARGB, GetVisibleDrawWidth(DrawWidth))
            TmpPen.Alignment = l_PenAlignment   'Pen Alignment
            TmpPen.DashStyle = l_PenDashStyle   ' Pen Style
            Related_Graphics.DrawRectangle(TmpPen, X, Y, Wi, He)
        End If
        '-------------------------------------------------------------------

        If TmpPen IsNot Nothing Then TmpPen.Dispose() : TmpPen = Nothing
        ' The pen and brush each stay Nothing when their branch was skipped, so these checks
        ' dispose only what this call actually created.
        If TmpSolidBrush IsNot Nothing Then TmpSolidBrush.Dispose() : TmpSolidBrush = Nothing

    End Sub

    ''' <summary>
    ''' Strokes one segment with a temporary pen. The width's sign is dropped, so -4 and 4 draw the
    ''' same line. The default round caps add half the pen width beyond each endpoint, so the
    ''' visible line is slightly longer than the distance between the two points.
    ''' </summary>
    Public Sub DrawLine(ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, Optional ByVal DrawWidth As Long = 1, Optional ByVal LineColorARGB As Color = Nothing, Optional ByVal sCap As Drawing2D.LineCap = Drawing2D.LineCap.Round, Optional ByVal eCap As Drawing2D.LineCap = Drawing2D.LineCap.Round, Optional ByVal LineDashStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid, Optional ByVal LineDashCap As Drawing2D.DashCap = Drawing2D.DashCap.Flat)

        ' The default is opaque black, given as explicit alpha, red, green and blue values.
        If LineColorARGB = Nothing Then LineColorARGB = Color.FromArgb(255, 0, 0, 0)

        Dim objPen As Pen
        objPen = New Pen(LineColorARGB, GetVisibleDrawWidth(Math.Abs(DrawWidth)))

        objPen.StartCap = sCap              'Fill Pen start cap
        objPen.EndCap = eCap                'Fill Pen end cap

        objPen.DashStyle = LineDashStyle  'Fill Pen Line Style
        objPen.DashCap = LineDashCap      'Fill Pen Dash Cap

        Related_Graphics.DrawLine(objPen, x1, y1, x2, y2)

        If objPen IsNot Nothing Then objPen.Dispose() : objPen = Nothing

    End Sub

    ''' <summary>
    ''' Strokes a path the caller built, often one from TranslateStringPathToGdiPlusPath. The ByRef
    ''' path is only read. Joins default to Miter, so sharp corners get pointed tips.
    ''' </summary>
    Public Sub DrawPath(ByRef PathToDraw As Drawing2D.GraphicsPath, Optional ByVal DrawWidth As Long = 1, Optional ByVal LineColorARGB As Color = Nothing, Optional ByVal sCap As Drawing2D.LineCap = Drawing2D.LineCap.Round, Optional ByVal eCap As Drawing2D.LineCap = Drawing2D.LineCap.Round, Optional ByVal LineDashStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid, Optional ByVal LineDashCap As Drawing2D.DashCap = Drawing2D.DashCap.Flat, Optional ByVal JoinLinesMode As Drawing2D.LineJoin = Drawing2D.LineJoin.Miter)
        '-------------------------------------------------------------------
        If LineColorARGB = Nothing Then LineColorARGB = Color.FromArgb(255, 0, 0, 0)
        '-------------------------------------------------------------------
        Dim objPen As Pen
        objPen = New Pen(LineColorARGB, GetVisibleDrawWidth(Math.Abs(DrawWidth)))

        ' An exception while setting caps, dash or join is swallowed. The properties not yet set
        ' keep the pen's defaults, and the path is still drawn below.
        Try

            objPen.StartCap = sCap              'Fill Pen start cap
            objPen.EndCap = eCap                'Fill Pen end cap

            objPen.DashStyle = LineDashStyle  'Fill Pen Line Style
            objPen.DashCap = LineDashCap      'Fill Pen Dash Cap

            objPen.LineJoin = JoinLinesMode

        Catch ex As Exception

        End Try

        Related_Graphics.DrawPath(objPen, PathToDraw)

        If objPen IsNot Nothing Then objPen.Dispose() : objPen = Nothing
        '-------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Fills with a solid brush using the path's own FillMode, so a path marked with the OR or XOR
    ''' token fills overlaps as that token chose.
    ''' </summary>
    Public Sub FillPath(ByRef PathToDraw As Drawing2D.GraphicsPath, Optional ByVal FillColorARGB As Color = Nothing)
        '-------------------------------------------------------------------
        If FillColorARGB = Nothing Then FillColorARGB = Color.FromArgb(255, 0, 0, 0)
        '-------------------------------------------------------------------
        Dim objB As SolidBrush
        objB = New SolidBrush(FillColorARGB)

        Related_Graphics.FillPath(objB, PathToDraw)
        '-------------------------------------------------------------------
        If objB IsNot Nothing Then objB.Dispose() : objB = Nothing
        '-------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' The smoothing choice is stored here rather than read from the Graphics, so it survives
    ''' swapping the target and can be reapplied by the Set methods.
    ''' </summary>
    Private l_Related_GraphicsSmoothingMode As Drawing2D.SmoothingMode = Drawing2D.SmoothingMode.Default

    ''' <summary>
    ''' The getter returns the stored value even when no Graphics is bound. The setter stores the
    ''' value first and touches the Graphics only when one exists, so it is safe to set before
    ''' binding.
    ''' </summary>
    Property SmoothMode() As Drawing2D.SmoothingMode
        Get
            Return l_Related_GraphicsSmoothingMode
        End Get
        Set(ByVal Value As Drawing2D.SmoothingMode)
            l_Related_GraphicsSmoothingMode = Value
            If Related_Graphics IsNot Nothing Then Related_Graphics.SmoothingMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Splits the string on commas and walks it as a stream of command tokens, each followed by its
    ''' numeric fields. Each case advances i past the fields it consumed, so the loop's Next lands
    ''' on the next command. A token that matches no case, including leftover numbers, is simply
    ''' passed over. Box shapes read left, top, right and bottom, and width and height are derived
    ''' from them. ShapePath is ByRef, so a path created here is handed back to the caller.
    ''' </summary>
    Public Sub TranslateStringPathToGdiPlusPath(ByRef ShapePath As Drawing2D.GraphicsPath, ByVal AbsulotePathString As String, Optional ByVal ClosePath As Boolean = True)
        '-------------------------------------------------------------------------------
        On Error GoTo L0
        '#####################################################################
        'This function will translate s string absolute path format which
        'is translated from a matrix path format similar to ClsGEOMETRIC_SHAPE
        'INTO a GDI Plus Shape to be used by this Module or other as a custom
        'shape or mask
        '#####################################################################
        Dim TmpStartTime As Date = Now
        '------------------------------------------------------------------------------
        If ShapePath Is Nothing Then
            ' With no path supplied, a new one is created with GraphicsPath's default Alternate
            ' fill mode.
            ShapePath = New Drawing2D.GraphicsPath
        End If
        '------------------------------------------------------------------------------
        Dim TmpSplitted() As String
        Dim i As Long, J As Long
        Dim L As Long, T As Long
        Dim W As Single, H As Single
        Dim objRect As Rectangle
        Dim TmpStartAngle As Single, TmpArcAngle As Single
        Dim StartPointX As Long, StartPointY As Long, EndPointX As Long, EndPointY As Long
        Dim ControlPoint1X As Long, ControlPoint1Y As Long, ControlPoint2X As Long, ControlPoint2Y As Long
        Dim TmpStructPoint() As PointF
        Dim l_SmoothDovleRadius As Single
        Dim l_SmoothDoubleRadius_Div As Double
        ' The flatness tolerance shared by the Outline and Flatten commands. A smaller value
        ' yields more line segments per curve.
        Dim DegreeDevider As Single = 0.01 'This value Is Prevent deviding by 0 in the flatten Command
        Dim TmpBool As Boolean
        Dim TmpIsOpenCurve As Boolean
        '--------------------------------------------------------------------------------------------
        TmpSplitted = Split(AbsulotePathString, ",")
        '--------------------------------------------------------------------------------------------
        For i = 5 To UBound(TmpSplitted)
            Select Case TmpSplitted(i)
                ' Ends the current figure, so the next shape added starts a separate sub-path
                ' instead of being joined to the previous one by a straight line.
                Case "CloseFigure"
                    ShapePath.CloseFigure()
                ' Winding fill makes overlapping figures drawn in the same direction fill as one
                ' area.
                Case "OR"
                    ShapePath.FillMode = Drawing2D.FillMode.Winding
                ' Alternate fill leaves regions covered an even number of times empty, so an
                ' overlap becomes a hole.
                Case "XOR"
                    ShapePath.FillMode = Drawing2D.FillMode.Alternate
                Case "Outline"
                    ' Reflection reads GraphicsPath's private nativePath field to get the native
                    ' handle, then GdipWindingModeOutline is called on that same path object with
                    ' the 0.01 tolerance. This depends on the private field name inside
                    ' System.Drawing.
                    GdiPlusAPI.GdipWindingModeOutline(New Runtime.InteropServices.HandleRef(ShapePath, ShapePath.GetType.GetField("nativePath", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(ShapePath)), System.IntPtr.Zero, DegreeDevider)
                Case "Flatten"
                    ' Flatten with no matrix replaces every curve in the path with straight
                    ' segments, within the 0.01 tolerance.
                    ShapePath.Flatten(Nothing, DegreeDevider)
                Case "DisableDashStyleAndCap"
                    ' here We only Ignore the Command, its handled outside of this function
                Case "Rectangle"    'Add Rectangel
                    ' Worked example: "Rectangle,10,20,110,70" gives L=10 and T=20, then W=100 and
                    ' H=50, so a 100 by 50 rectangle at 10,20. i advances by 4 to skip the four
                    ' numbers.
                    L = TmpSplitted(i + 1) : T = TmpSplitted(i + 2)
                    W = TmpSplitted(i + 3) - L : H = TmpSplitted(i + 4) - T
                    With objRect
                        .X = L : .Y = T : .Width = W : .Height = H
                    End With
                    ShapePath.AddRectangle(objRect)
                    i = i + 4
                Case "RoubdedRectangle"     'Add Rounded Rectangel
                    L = TmpSplitted(i + 1) : T = TmpSplitted(i + 2)
                    W = TmpSplitted(i + 3) - L : H = TmpSplitted(i + 4) - T
                    ' The radius field and the divisor field below each carry one trailing
                    ' character after the number, which Mid strips before the value is converted.
                    l_SmoothDovleRadius = Mid(TmpSplitted(i + 5), 1, Len(TmpSplitted(i + 5)) - 1)
                    l_SmoothDoubleRadius_Div = Mid(TmpSplitted(i + 6), 1, Len(TmpSplitted(i + 6)) - 1)
                    '------------------------------------------------------------------------------
                    l_SmoothDovleRadius = MdlMain.FindMin(l_SmoothDovleRadius, W / l_SmoothDoubleRadius_Div)
                    ' The radius is limited by both W/div and H/div through MdlMain.FindMin, so
                    ' the corner size follows the box dimensions and the divisor field.
                    l_SmoothDovleRadius = MdlMain.FindMin(l_SmoothDovleRadius, H / l_SmoothDoubleRadius_Div)
                    ' AddArc treats the value as the side of the arc's bounding square, so the
                    ' visible corner radius is half of it. With L=0, T=0, W=100, H=60 and a value
                    ' of 20, the four arcs sit in the 20-by-20 squares at 0,0 / 80,0 / 80,40 /
                    ' 0,40. GraphicsPath joins consecutive arcs with straight edges, and the
                    ' closing edge is added by CloseFigure.
                    ShapePath.AddArc(L, T, l_SmoothDovleRadius, l_SmoothDovleRadius, 180, 90)      '180,90
                    ShapePath.AddArc(L + W - l_SmoothDovleRadius, T, l_SmoothDovleRadius, l_SmoothDovleRadius, 270, 90)      'down '270,90
                    ShapePath.AddArc(L + W - l_SmoothDovleRadius, T + H - l_SmoothDovleRadius, l_SmoothDovleRadius, l_SmoothDovleRadius, 0, 90)       '0,90
                    ' Adding 0.1 before CInt moves exact halves upward. For example, 39.5 becomes
                    ' 39.6 and rounds to 40, and 40.5 rounds to 41 instead of to the even 40.
                    ShapePath.AddArc(L, CInt(T + H - l_SmoothDovleRadius + 0.1), l_SmoothDovleRadius, l_SmoothDovleRadius, 90, 90)       ' Down '90,90
                    i = i + 6
                Case "RoubdedRectangleHalfH"     'Add Rounded Rectangel
                    L = TmpSplitted(i + 1) : T = TmpSplitted(i + 2)
                    W = TmpSplitted(i + 3) - L : H = TmpSplitted(i + 4) - T
                    l_SmoothDovleRadius = Mid(TmpSplitted(i + 5), 1, Len(TmpSplitted(i + 5)) - 1)
                    l_SmoothDoubleRadius_Div = Mid(TmpSplitted(i + 6), 1, Len(TmpSplitted(i + 6)) - 1)
                    '----
                    l_SmoothDovleRadius = MdlMain.FindMin(l_SmoothDovleRadius, W / l_SmoothDoubleRadius_Div)
                    l_SmoothDovleRadius = MdlMain.FindMin(l_SmoothDovleRadius, H / l_SmoothDoubleRadius_Div)

                    ' Only the two right-hand corners are rounded. The line from bottom-left back
                    ' up to top-left squares off the left side, and the path joins it to the arcs
                    ' with straight edges.
                    ShapePath.AddArc(L + W - l_SmoothDovleRadius, T, l_SmoothDovleRadius, l_SmoothDovleRadius, 270, 90)      'Down '270,90
                    ShapePath.AddArc(L + W - l_SmoothDovleRadius, T + H - l_SmoothDovleRadius, l_SmoothDovleRadius, l_SmoothDovleRadius, 0, 90)       '0,90
                    ShapePath.AddLine(L, T + H, L, T)   'Down
                    i = i + 6
                Case "RoubdedRectangleHalfV"     'Add Rounded Rectangel
                    L = TmpSplitted(i + 1) : T = TmpSplitted(i + 2)
                    W = TmpSplitted(i + 3) - L : H = TmpSplitted(i + 4) - T
                    l_SmoothDovleRadius = Mid(TmpSplitted(i + 5), 1, Len(TmpSplitted(i + 5)) - 1)
                    l_SmoothDoubleRadius_Div = Mid(TmpSplitted(i + 6), 1, Len(TmpSplitted(i + 6)) - 1)
                    '----
                    l_SmoothDovleRadius = MdlMain.FindMin(l_SmoothDovleRadius, W / l_SmoothDoubleRadius_Div)
                    l_SmoothDovleRadius = MdlMain.FindMin(l_SmoothDovleRadius, H / l_SmoothDoubleRadius_Div)

                    ' Only the two top corners are rounded. The closing line runs right to left
                    ' along the bottom edge, T+H, giving a square base.
                    ShapePath.AddArc(L, T, l_SmoothDovleRadius, l_SmoothDovleRadius, 180, 90)      'Down '180,90
                    ShapePath.AddArc(L + W - l_SmoothDovleRadius, T, l_SmoothDovleRadius, l_SmoothDovleRadius, 270, 90)      'Down '270,90
                    ShapePath.AddLine(L + W, T + H, L, T + H)   'Right
                    i = i + 6
                Case "RoubdedTopRightCornerRectangle"     'Add Rounded Rectangel
                    L = TmpSplitted(i + 1) : T = TmpSplitted(i + 2)
                    W = TmpSplitted(i + 3) - L : H = TmpSplitted(i + 4) - T
                    l_SmoothDovleRadius = Mid(TmpSplitted(i + 5), 1, Len(TmpSplitted(i + 5)) - 1)
                    l_SmoothDoubleRadius_Div = Mid(TmpSplitted(i + 6), 1, Len(TmpSplitted(i + 6)) - 1)
                    '----
                    l_SmoothDovleRadius = MdlMain.FindMin(l_SmoothDovleRadius, W / l_SmoothDoubleRadius_Div)
                    l_SmoothDovleRadius = MdlMain.FindMin(l_SmoothDovleRadius, H / l_SmoothDoubleRadius_Div)

                    ' Only the top-right corner is rounded. The two lines square the bottom-right
                    ' and bottom-left corners, and the figure's closing edge links top-left back
                    ' to the arc.
                    ShapePath.AddArc(L + W - l_SmoothDovleRadius, T, l_SmoothDovleRadius, l_SmoothDovleRadius, 270, 90)      'Down '270,90
                    ShapePath.AddLine(L + W, T + H, L, T + H)   'Right
                    ShapePath.AddLine(L, T + H, L, T)   'Up
                    i = i + 6
                Case "RoubdedRectangleDoubleCorner"     'Add Rounded Rectangel
                    L = TmpSplitted(i + 1) : T = TmpSplitted(i + 2)
                    W = TmpSplitted(i + 3) - L : H = TmpSplitted(i + 4) - T
                    l_SmoothDovleRadius = Mid(TmpSplitted(i + 5), 1, Len(TmpSplitted(i + 5)) - 1)
                    l_SmoothDoubleRadius_Div = Mid(TmpSplitted(i + 6), 1, Len(TmpSplitted(i + 6)) - 1)
                    '-----
                    l_SmoothDovleRadius = MdlMain.FindMin(l_SmoothDovleRadius, Math.Abs(W) / l_SmoothDoubleRadius_Div)
                    ' Absolute sizes are used in the limits here, because this shape accepts a box
                    ' given with its corners in either order.
                    l_SmoothDovleRadius = MdlMain.FindMin(l_SmoothDovleRadius, Math.Abs(H) / l_SmoothDoubleRadius_Div)
                    ' W*H > 0 means width and height share a sign. Every other case, including a
                    ' zero width or height, goes to the Else branch, which first rebuilds a
                    ' positive box.
                    If W * H > 0 Then 'Positive Points
                        ' Half-side lines with square ends plus arcs at the top-right and
                        ' bottom-left give two rounded, diagonally opposite corners. CInt rounds
                        ' the midpoints, for example T+H/2 = 25.5 becomes 26.
                        ShapePath.AddLine(L, CInt(T + H / 2), L, T)   'Up
                        ShapePath.AddLine(L, T, CInt(L + W / 2), T)   'Right

                        ShapePath.AddArc(L + W - l_SmoothDovleRadius, T, l_SmoothDovleRadius, l_SmoothDovleRadius, 270, 90)      'Down '270,90

                        ShapePath.AddLine(L + W, CInt(T + H / 2), L + W, T + H)   'Out
                        ShapePath.AddLine(L + W, T + H, CInt(L + W / 2), T + H)   'Left

                        ShapePath.AddArc(L, T + H - l_SmoothDovleRadius, l_SmoothDovleRadius, l_SmoothDovleRadius, 90, 90)       ' Down '90,90
                    Else
                        ' Normalizes the box when exactly one side is negative. For example, L=100
                        ' with right=40 gives W=-60, so L moves to 40 and W becomes 60.
                        If W < 0 Then L = L - Math.Abs(W)
                        If H < 0 Then T = T - Math.Abs(H)
                        W = Math.Abs(W) : H = Math.Abs(H) : l_SmoothDovleRadius = Math.Abs(l_SmoothDovleRadius)
                        ' In this branch the rounded corners are the top-left, 180 to 90, and the
                        ' bottom-right, 0 to 90, the opposite pair from the branch above.
                        ShapePath.AddLine(CInt(L + W / 2), T + H, L, T + H)   'Up
                        ShapePath.AddLine(L, T + H, L, CInt(T + H / 2))   'Right
                        ShapePath.AddArc(L, T, l_SmoothDovleRadius, l_SmoothDovleRadius, 180, 90)       '180,90

                        ShapePath.AddLine(CInt(L + W / 2), T, L + W, T)   'Down
                        ShapePath.AddLine(L + W, T, L + W, CInt(T + H / 2))   'Down
                        ShapePath.AddArc(L + W - l_SmoothDovleRadius, T + H - l_SmoothDovleRadius, l_SmoothDovleRadius, l_SmoothDovleRadius, 0, 90)       '0,90
                    End If
                    '----------------------------------------------------
                    i = i + 6
                Case "RoubdedRectangleDoubleCornerO"     'Add Rounded Rectangel , Double Corner in Oposite aSides {Z Diagonal}
                    L = TmpSplitted(i + 1) : T = TmpSplitted(i + 2)
                    W = TmpSplitted(i + 3) - L : H = TmpSplitted(i + 4) - T
                    l_SmoothDovleRadius = Mid(TmpSplitted(i + 5), 1, Len(TmpSplitted(i + 5)) - 1)
                    l_SmoothDoubleRadius_Div = Mid(TmpSplitted(i + 6), 1, Len(TmpSplitted(i + 6)) - 1)
                    l_SmoothDovleRadius = MdlMain.FindMin(l_SmoothDovleRadius, W / l_SmoothDoubleRadius_Div)
                    l_SmoothDovleRadius = MdlMain.FindMin(l_SmoothDovleRadius, H / l_SmoothDoubleRadius_Div)

                    ' Begins r units above the top edge, runs down to the top-left corner and then
                    ' along the top, so the top-left corner stays square. r here is the limited
                    ' radius.
                    ShapePath.AddLine(L, T - l_SmoothDovleRadius, L, T)   'Out
                    ShapePath.AddLine(L, T, L + l_SmoothDovleRadius, T)   'Left
                    ShapePath.AddArc(L + W - l_SmoothDovleRadius, T, l_SmoothDovleRadius, l_SmoothDovleRadius, 270, 90)      'dOWN '270,90

                    ShapePath.AddLine(L + W, T + H - l_SmoothDovleRadius, L + W, T + H)   'Down

                    ShapePath.AddLine(L + W, T + H, L + W - l_SmoothDovleRadius, T + H)   'Right

                    ' This arc's bounding square is centered on the bottom-left corner point L,
                    ' T+H, with a half-size of r/2. It starts at angle 0 and sweeps -90 degrees,
                    ' counter-clockwise, ending at L, T+H-r/2.
                    ShapePath.AddArc(CInt(L - l_SmoothDovleRadius / 2), CInt(T + H - l_SmoothDovleRadius / 2), l_SmoothDovleRadius, l_SmoothDovleRadius, 0, -90)       '0,-90

                    i = i + 6
                Case "RoubdedRectangleChatBalloon"     'Add Rounded Rectangel
                    L = TmpSplitted(i + 1) : T = TmpSplitted(i + 2)
                    W = TmpSplitted(i + 3) - L : H = TmpSplitted(i + 4) - T
                    l_SmoothDovleRadius = Mid(TmpSplitted(i + 5), 1, Len(TmpSplitted(i + 5)) - 1)
                    l_SmoothDoubleRadius_Div = Mid(TmpSplitted(i + 6), 1, Len(TmpSplitted(i + 6)) - 1)
                    l_SmoothDovleRadius = MdlMain.FindMin(l_SmoothDovleRadius, W / l_SmoothDoubleRadius_Div)
                    l_SmoothDovleRadius = MdlMain.FindMin(l_SmoothDovleRadius, H / l_SmoothDoubleRadius_Div)

                    ' The four rounded corners are added in the order bottom-left, top-left,
                    ' top-right, bottom-right, so the path ends on the bottom edge, where the tail
                    ' is attached.
                    ShapePath.AddArc(L, T + H - l_SmoothDovleRadius, l_SmoothDovleRadius, l_SmoothDovleRadius, 90, 90)       ' Down '90,90
                    ShapePath.AddArc(L, T, l_SmoothDovleRadius, l_SmoothDovleRadius, 180, 90)      'down '180,90

                    ShapePath.AddArc(L + W - l_SmoothDovleRadius, T, l_SmoothDovleRadius, l_SmoothDovleRadius, 270, 90)      'down '270,90

                    ShapePath.AddArc(L + W - l_SmoothDovleRadius, T + H - l_SmoothDovleRadius, l_SmoothDovleRadius, l_SmoothDovleRadius, 0, 90)       '0,90
                    ' The tail runs from 55% of the width on the bottom edge down to a tip at T+2H
                    ' on the center line, then back up at 45%. With L=0, W=100, T=0, H=40 that is
                    ' 55,40 to 50,80 to 45,40.
                    ShapePath.AddLine(CInt(L + 1.1 * W / 2), T + H, CInt(L + W / 2), T + H * 2) 'Close Archchhh
                    ShapePath.AddLine(CInt(L + W / 2), T + H * 2, CInt(L + 0.9 * W / 2), T + H) 'Close Archchhh
                    i = i + 6
                Case "Ellipse"      'Add Ellipse
                    L = TmpSplitted(i + 1) : T = TmpSplitted(i + 2)
                    W = TmpSplitted(i + 3) - L : H = TmpSplitted(i + 4) - T
                    ' The ellipse is inscribed in the box from left, top to right, bottom, exactly
                    ' like the Rectangle command.
                    ShapePath.AddEllipse(L, T, W, H)
                    i = i + 4
                Case "Arc"      'Add Arc (start angle, sweep angle)
                    L = TmpSplitted(i + 1) : T = TmpSplitted(i + 2)
                    W = TmpSplitted(i + 3) - L : H = TmpSplitted(i + 4) - T
                    ' Both angles are in degrees and carry one trailing character that is
                    ' stripped. GDI+ measures the start angle clockwise from the positive x axis
                    ' and sweeps by the second value.
                    TmpStartAngle = Mid(TmpSplitted(i + 5), 1, Len(TmpSplitted(i + 5)) - 1)
                    TmpArcAngle = Mid(TmpSplitted(i + 6), 1, Len(TmpSplitted(i + 6)) - 1)
                    ShapePath.AddArc(L, T, W, H, TmpStartAngle, TmpArcAngle)
                    i = i + 6
                Case "ArcWH"      'Add Arc (width, height, start angle, sweep angle)
                    L = TmpSplitted(i + 1) : T = TmpSplitted(i + 2)
                    ' Unlike Arc, the third and fourth fields are the width and height themselves,
                    ' each with a trailing character, not a right and bottom coordinate.
                    W = Mid(TmpSplitted(i + 3), 1, Len(TmpSplitted(i + 3)) - 1)
                    H = Mid(TmpSplitted(i + 4), 1, Len(TmpSplitted(i + 4)) - 1)
                    TmpStartAngle = Mid(TmpSplitted(i + 5), 1, Len(TmpSplitted(i + 5)) - 1)
                    TmpArcAngle = Mid(TmpSplitted(i + 6), 1, Len(TmpSplitted(i + 6)) - 1)
                    ShapePath.AddArc(L, T, W, H, TmpStartAngle, TmpArcAngle)
                    i = i + 6
                Case "Bezier"      'Bezier (start, 2 control points, end)
                    ' Reads the start point, two control points and end point, eight numbers in
                    ' all, and then skips all eight.
                    StartPointX = TmpSplitted(i + 1) : StartPointY = TmpSplitted(i + 2)
                    ControlPoint1X = TmpSplitted(i + 3) : ControlPoint1Y = TmpSplitted(i + 4)
                    ControlPoint2X = TmpSplitted(i + 5) : ControlPoint2Y = TmpSplitted(i + 6)
                    EndPointX = TmpSplitted(i + 7) : EndPointY = TmpSplitted(i + 8)
                    ShapePath.AddBezier(StartPointX, StartPointY, ControlPoint1X, ControlPoint1Y, ControlPoint2X, ControlPoint2Y, EndPointX, EndPointY)
                    i = i + 8
                Case "Line"
                    J = 0
                    ' Each step reads two points, four numbers, and adds one segment. Stepping by
                    ' two makes each segment's end point the next segment's start. On the first
                    ' non-numeric field, i advances by J. Any numbers left between i and the next
                    ' command match no case and are passed over.
                    For L = i + 1 To UBound(TmpSplitted) - 2 Step 2
                        ' With "Line,0,0,10,0,10,10,Ellipse,..." the segments 0,0 to 10,0 and 10,0
                        ' to 10,10 are added. The third test meets "Ellipse", so J=4 and parsing
                        ' resumes just past the first y value.
                        TmpBool = IsNumeric(TmpSplitted(L)) And IsNumeric(TmpSplitted(L + 1)) And IsNumeric(TmpSplitted(L + 2)) And IsNumeric(TmpSplitted(L + 3))
                        If TmpBool = True Then
                            StartPointX = TmpSplitted(L) : StartPointY = TmpSplitted(L + 1)
                            EndPointX = TmpSplitted(L + 2) : EndPointY = TmpSplitted(L + 3)
                            ShapePath.AddLine(StartPointX, StartPointY, EndPointX, EndPointY)
                            J = J + 2
                        Else
                            i = i + J
                            Exit For
                        End If
                    Next
                Case "Polygon"
                    J = 0
                    For L = i + 1 To UBound(TmpSplitted) - 1 Step 2
                        TmpBool = IsNumeric(TmpSplitted(L)) And IsNumeric(TmpSplitted(L + 1))
                        If TmpBool = True Then
                            StartPointX = TmpSplitted(L) : StartPointY = TmpSplitted(L + 1)
                            ' Each numeric x,y pair grows the point array by one. J counts the
                            ' fields used, so J/2 is the index of the new point.
                            ReDim Preserve TmpStructPoint(J / 2)
                            TmpStructPoint(J / 2).X = StartPointX : TmpStructPoint(J / 2).Y = StartPointY
                            J = J + 2
                        Else
                            i = i + J
                            Exit For
                        End If
                    Next
                    If TmpStructPoint Is Nothing = False Then
                        ' A polygon is added only when at least three points were collected, that
                        ' is, when the upper bound is 2 or more.
                        If UBound(TmpStructPoint) >= 2 Then
                            ShapePath.AddPolygon(TmpStructPoint)
                        End If
                    End If
                Case "Curve", "ClosedCurve"
                    J = 0
                    ' Both forms share the field layout. The first field after the token is the
                    ' curve tension, with a trailing character, and the x,y pairs start at the
                    ' field after it.
                    TmpIsOpenCurve = (TmpSplitted(i) = "Curve")
                    l_SmoothDoubleRadius_Div = Mid(TmpSplitted(i + 1), 1, Len(TmpSplitted(i + 1)) - 1)
                    For L = i + 2 To UBound(TmpSplitted) Step 2
                        TmpBool = IsNumeric(TmpSplitted(L)) And IsNumeric(TmpSplitted(L + 1))
                        If TmpBool = True Then
                            StartPointX = TmpSplitted(L) : StartPointY = TmpSplitted(L + 1)
                            ReDim Preserve TmpStructPoint(J / 2)
                            TmpStructPoint(J / 2).X = StartPointX : TmpStructPoint(J / 2).Y = StartPointY
                            J = J + 2
                        Else
                            i = i + J
                            Exit For
                        End If
                    Next
                    If TmpIsOpenCurve = True Then
                        ' The tension value controls how far the cardinal spline bends between the
                        ' collected points. 0 gives straight segments.
                        ShapePath.AddCurve(TmpStructPoint, l_SmoothDoubleRadius_Div) 'open Curve
                    Else
                        ShapePath.AddClosedCurve(TmpStructPoint, l_SmoothDoubleRadius_Div)  'Closed Curve
                    End If
            End Select


        Next
        '----------------------------------------------------------------------------------------------
        If ClosePath = True Then ShapePath.CloseFigure()
        '---------------------------------------------------------------------------------------------------
        Dim TotalTime As TimeSpan = Now - TmpStartTime
        If MdlDebugRelateds.DebugSW_ShowMiscFunctionsTime = False Then Exit Sub
        '---------------------------------------------------------------------------------------------------
        Exit Sub
L0:
        MdlMain.AddToErrLog(Err)
        Resume Next
    End Sub

    ''' <summary>
    ''' Flattens the path that is passed in, so the caller's own path loses its curves. It then
    ''' lists the points as "1,1" followed by x,y pairs rounded with CLng. For example, points
    ''' 10.4,20.6 and 30,40 give "1,1,10,21,30,40", and a path with no points gives just "1,1".
    ''' </summary>
    Public Function GetPathPointsDataInOldGdipStringFormat(ByVal l_GPath As Drawing2D.GraphicsPath) As String

        Dim l_Points() As MdlDeclare1.POINTAPI = Nothing
        Dim i As Long
        Dim FlatDegree As Single = 0.01 'This value Is Prevent deviding by 0 in the flatten Command
        Dim ReturnStr As String = ""
        '------------------------------------------------------------------
        Dim PointsArr() As PointF
        '------------------------------------------------------------------
        l_GPath.Flatten(Nothing, FlatDegree)
        Dim TmpPointsCount As Long = l_GPath.PointCount

        '------------------------------------------------------------------------------------------------------
        ReDim l_Points(0 To TmpPointsCount - 1)
        ReDim PointsArr(0 To TmpPointsCount - 1)

        '-------------------------------------------
        PointsArr = l_GPath.PathPoints

        ' The string always starts with the fixed pair "1,1", before any coordinates.
        ReturnStr = "1,1"
        '----------------------------------------------------------------------------------------------------------------
        For i = 0 To TmpPointsCount - 1
            l_Points(i).x = CLng(PointsArr(i).X)
            l_Points(i).y = CLng(PointsArr(i).Y)
            ReturnStr = ReturnStr & "," & l_Points(i).x & "," & l_Points(i).y
        Next i
        '----------------------------------------------------------------------------------------------------------------
        Return ReturnStr
        '----------------------------------------------------
    End Function

    ''' <summary>
    ''' Thins pen widths when antialiasing is on, since blended edge pixels make a stroke look
    ''' wider. Under AntiAlias or HighQuality, 1 becomes 0.5, 2 becomes 1 and 5 becomes 4. Widths
    ''' below 1, or between 1 and 2 such as 1.5, are returned unchanged, as is every width when
    ''' smoothing is off or an error occurs.
    ''' </summary>
    Public Function GetVisibleDrawWidth(ByVal l_DrawWidth As Single) As Single
        '-------------------------------------------------------------------------------------
        On Error GoTo L0
        '-------------------------------------------------------------------------------------
        If (SmoothMode = Drawing2D.SmoothingMode.AntiAlias Or SmoothMode = Drawing2D.SmoothingMode.HighQuality) Then
            Select Case l_DrawWidth
                Case 1
                    Return 0.5
                Case 2
                    Return 1
                Case Is > 2
                    Return l_DrawWidth - 1
            End Select
        End If
        Return l_DrawWidth
        '-------------------------------------------------------------------------------------
L0:
        Return l_DrawWidth
        '-------------------------------------------------------------------------------------
    End Function

    ''' <summary>
    ''' Fills a shape path with a gradient brush. The shape comes from MdlPaths and is converted by
    ''' TranslateStringPathToGdiPlusPath. Colors come from TGrad. GradShape chooses the brush: a
    ''' linear brush, a PathGradientBrush over a second path built the same way, or, in radial mode,
    ''' a brush built from that second path's flattened points with a color per point. The brush is
    ''' then centered, offset, stretched, scaled and rotated, the colors are adapted to
    ''' FunctionDrawMode, an optional background is painted, and the shape is filled.
    ''' </summary>
    Public Sub DrawShapeWithCustomPathGradientFromPredefinedObjects(ByRef TGrad As Cls2010Gradient, ByVal ShapePathLib As MdlPaths.pathType, ByVal ShapePathType As Long, ByVal GradPathLib As MdlPaths.pathType, ByVal GradPathType As Long, ByVal Shape_X As Long, ByVal Shape_Y As Long, ByVal Shape_Wi As Long, ByVal Shape_He As Long, Optional ByVal RotateAngle As Single = 0, Optional ByVal GradShape As CGdiPDraw_GradMode = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape, Optional ByVal RadialGrad_CenterColor As Color = Nothing, Optional ByVal GradOutOfBoundry_BGcolor As Color = Nothing, Optional ByVal Grad_Cycles As Single = 1, Optional ByVal GradStartPointPrec As Single = 0, Optional ByVal CenterX_Offset_Prec As Single = 0, Optional ByVal CenterY_Offset_Prec As Single = 0, Optional ByVal TotalGradX_Offset_Prec As Single = 0, Optional ByVal TotalGradY_Offset_Prec As Single = 0, Optional ByVal FillBgRectWith_GradOutOfBoundry_BGcolor As Boolean = False, Optional ByVal FillBgSahpeWith_GradOutOfBoundry_BGcolor As Boolean = False, Optional ByVal StretchInOutPre As Long = 0, Optional ByVal GradWrapMode As Drawing2D.WrapMode = Drawing2D.WrapMode.Tile, Optional ByVal GradBGcolorPaintMode As MdlPosStyler.PosStyleGradBackColorMode = MdlPosStyler.PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto, Optional ByVal GradCenterColor_Extent As Long = 0, Optional FunctionDrawMode As ClsGdiPDraw_FunctionDrawMode = ClsGdiPDraw_FunctionDrawMode.Normal_ARGB_Image, Optional ByVal GlobalGradinetAlpha As Long = 255, Optional ByVal Mask_R As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal Mask_G As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal Mask_B As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal GradStretchMode As CGdiPDraw_GradStretchMode = CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, Optional ByVal Grad_Inner_Shape_XY_Prop As Double = 0, Optional ByVal InvertGradientColorOrder As Boolean = False, Optional ByVal UseDefPaths As Boolean = False, Optional ByVal Def_ShapeHQGdiPRelativePath As String = "", Optional ByVal Def_Brush_GradHQGdiPRelativePath As String = "", Optional GradScaleX As Single = 100, Optional GradScaleY As Single = 100)

        Dim TmpStartTime As Date = Now
        '------------------------------------------------------------------------------
        If RadialGrad_CenterColor = Nothing Then RadialGrad_CenterColor = Color.FromArgb(CInt(-1))
        If GradOutOfBoundry_BGcolor = Nothing Then GradOutOfBoundry_BGcolor = Color.FromArgb(CInt(-1))
        '---------------------------------------------------------------------------------------------
        Dim StrDefinition As String
        Dim l_GPath As Drawing2D.GraphicsPath
        Dim Strbrush1 As String
        Dim l_BrushGpath As Drawing2D.GraphicsPath
        '----------------------------------------------------
        Dim l_ColorBlend As Drawing2D.ColorBlend
        '------------------------------------------------------------------
        Dim GradColorsArray() As Color, GradColorsPositioningArray() As Single
        Dim G As Long
        '------------------------------------------------------------------
        Dim TLinearGradientBrush As Drawing2D.LinearGradientBrush
        Dim TPathGradientBrush As Drawing2D.PathGradientBrush
        Dim l_Points As Point
        Dim RotatedPointX As Double, RotatedPointY As Double
        Dim l_GradCenterX As Single, l_GradCenterY As Single
        '------------------------------------------------------------------
        Dim StartPoint As Point, StartPointY As Point
        Dim SmPolygon() As PointF, SmColors() As Color
        Dim ArgbVal1 As Long, ArgbVal2 As Long, ArgbVal As Long
        Dim TmpColorArgb_A As Long
        '------------------------------------------------------------------
        Dim xCycleIncreaser As Long, l_GradCycleCount As Long, IncreaserDecreaser As Long
        '-----------------------------------------
        Dim Tmp_Pointapi() As MdlDeclare1.POINTAPI
        Dim Tmp_PointAbsString As String
        Dim Tmp_GradPointapi() As MdlDeclare1.POINTAPI
        Dim Tmp_GradPointAbsString As String
        Dim DegreeDevider As Single
        Dim TotalPoints As Long
        '-----------------------------------------
        Dim TmpArgbVal As Long
        Dim TmpExt As Single
        Dim l_Def_Grad_Radial_X As Double, l_Def_Grad_Radial_Y As Double
        Dim l_UsedToSetGradStartMode As Boolean
        '------------------------------------------------------------------
        Dim l_SinglePointPtr As PointF
        Dim lscaleRatioX As Single, lscaleRatioY As Single
        Dim l_RadialGradientAllAroundPrecentage As Single
        '------------------------------------------------------------------
        Select Case GradStretchMode

            ' Max_Rib makes the shape box square using its longer side, and Min_Rib the shorter
            ' one. In both cases the square keeps its top-left corner at Shape_X, Shape_Y.
            Case CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Max_Rib
                Shape_Wi = MdlMain.FindMax(Shape_Wi, Shape_He)
                Shape_He = Shape_Wi

            Case CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Min_Rib
                Shape_Wi = MdlMain.FindMin(Shape_Wi, Shape_He)
                Shape_He = Shape_Wi

            Case CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit
                ' Smart_Fit squares the box only when the stretch is -50 percent or less.
                ' Otherwise it leaves the box as it is, like Full.
                If StretchInOutPre <= -50 Then
                    Shape_Wi = MdlMain.FindMax(Shape_Wi, Shape_He)
                    Shape_He = Shape_Wi
                End If

            Case CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full

        End Select
        '-------------------------------
        TGrad.GetColorsArrayARGB(GradColorsArray, GradColorsPositioningArray, CLng(Grad_Cycles), GradStartPointPrec, FunctionDrawMode, GlobalGradinetAlpha, Mask_R, Mask_G, Mask_B, InvertGradientColorOrder)
        '------------------------------------------------------------------
        'CreatePath
        MdlPaths.CreatePath(Tmp_Pointapi, ShapePathLib, ShapePathType, Tmp_PointAbsString, True, 0, 0, True)
        ' A non-empty default relative path replaces the string produced by CreatePath whenever
        ' the two differ, before it is converted to absolute coordinates over the shape box.
        If UseDefPaths = True Then
            If Def_ShapeHQGdiPRelativePath <> "" Then
                If Def_ShapeHQGdiPRelativePath <> Tmp_PointAbsString Then
                    Tmp_PointAbsString = Def_ShapeHQGdiPRelativePath
                End If
            End If
        End If
        '-------------------------------------------------------------------------------------------------------------------------
        'GetAbsolutePathStringForGdiPDrawFunctions
        StrDefinition = MdlPaths.GetAbsolutePathStringForGdiPDrawFunctions(Tmp_Pointapi, Shape_X, Shape_Y, Shape_X + Shape_Wi, Shape_Y + Shape_He, False, 0, Tmp_PointAbsString, 0, 0, True)
        '-------------------------------------------------------------------------------------------------------------------------
        l_GPath = New Drawing2D.GraphicsPath(Drawing2D.FillMode.Alternate)
        ' ##############################################################################
        TranslateStringPathToGdiPlusPath(l_GPath, StrDefinition)
        '==================================================================================
        '-----------------------------------------------------
        Dim NewGrWidth As Long, NewGrHe As Long, NewGrX As Long, NewGrY As Long
        '-----------------------------------------------------
        NewGrX = Shape_X : NewGrY = Shape_Y
        ' The gradient box starts as the shape box. Only a rotated single-cycle linear gradient
        ' widens it below.
        NewGrWidth = Shape_Wi : NewGrHe = Shape_He

        '------------------------------------------------------------------
        Select Case GradShape
            Case CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear
                If Grad_Cycles = 1 Then
                    ' Int rounds toward negative infinity, so -0.5 counts as -1 here. Angles whose
                    ' integer part is 0 or -180 keep the shape width, because a horizontal
                    ' gradient already spans the box at those angles.
                    If (Int(RotateAngle) = 0) = False And Int(RotateAngle) <> -180 Then
                        ' At -90 and -270 the gradient runs vertically, so the box height becomes
                        ' the span.
                        If Int(RotateAngle) = -90 Or Int(RotateAngle) = -270 Then
                            NewGrWidth = Shape_He
                        Else

                            Dim TL2 As Single, T2 As Single
                            TL2 = Shape_Wi
                            If RotateAngle Mod 90 = 0 Then
                                T2 = Shape_He
                            Else
                                ' For angles that are not a multiple of 90, T2 is the rise of a
                                ' line at that angle across the full width.
                                T2 = Math.Abs(Math.Tan(Math.PI * (-RotateAngle / 180)) * TL2)
                            End If
                            ' Worked example: W=100, H=50 at 45 degrees gives T2=100, then
                            ' sqrt(100²+100²) ≈ 141.4, plus (50-100)·sin 45 ≈ -35.4, so the width
                            ' is about 106 after Long rounding.
                            NewGrWidth = Math.Sqrt(Math.Pow(TL2, 2) + Math.Pow(T2, 2)) + (Shape_He - T2) * Math.Abs(Math.Sin((Math.PI * (-RotateAngle / 180))))
                            ' Centers the widened span on the shape. With the numbers above,
                            ' (100-106)/2 = -3, so the span runs from -3 to 103 and its midpoint
                            ' stays at 50.
                            NewGrX = (Shape_Wi - NewGrWidth) / 2
                            '--------------------------------------------
                        End If
                    End If
                End If
                '----------------------------------------

                StartPoint.X = NewGrX : StartPoint.Y = 0
                ' The gradient axis is horizontal, from NewGrX to the last pixel of the span. Any
                ' tilt comes only from the brush transform applied later.
                StartPointY.X = NewGrX + NewGrWidth - 1 : StartPointY.Y = 0
                '----------------------------------------
                TLinearGradientBrush = New Drawing2D.LinearGradientBrush(StartPoint, StartPointY, Color.Red, Color.Green)
                ' Setting Clamp on a LinearGradientBrush raises an exception. It is swallowed
                ' here, so the brush keeps its default wrap mode for that choice.
                Try
                    TLinearGradientBrush.WrapMode = GradWrapMode
                Catch ex As Exception

                End Try
                ' The ColorBlend from TGrad takes precedence over the two colors passed to the
                ' constructor. Its Colors and Positions arrays must be the same length and run
                ' from position 0 to position 1.
                l_ColorBlend = New Drawing2D.ColorBlend
                l_ColorBlend.Colors = GradColorsArray

                l_ColorBlend.Positions = GradColorsPositioningArray
                TLinearGradientBrush.InterpolationColors = l_ColorBlend
                '-----------------------------------
            Case Else ' Radial or Shape
                ' CreatePath also reports a default center point and a flag. The flag is set again
                ' below when a supplied default path overrides the generated one.
                MdlPaths.CreatePath(Tmp_GradPointapi, GradPathLib, GradPathType, Tmp_GradPointAbsString, True, l_Def_Grad_Radial_X, l_Def_Grad_Radial_Y, l_UsedToSetGradStartMode)

                If UseDefPaths = True Then
                    If Def_Brush_GradHQGdiPRelativePath <> "" Then
                        If Def_Brush_GradHQGdiPRelativePath <> Tmp_GradPointAbsString Then
                            l_UsedToSetGradStartMode = True
                            Tmp_GradPointAbsString = Def_Brush_GradHQGdiPRelativePath
                        End If
                    End If
                End If
                ' When neither CreatePath nor a supplied default path set the flag, the gradient
                ' outline is rebuilt from the Geometric library, type 2, and the center point is
                ' re-read with it.
                If l_UsedToSetGradStartMode = False Then
                    MdlPaths.CreatePath(Tmp_GradPointapi, MdlPaths.pathType.Geometric, 2, Tmp_GradPointAbsString, True, l_Def_Grad_Radial_X, l_Def_Grad_Radial_Y, l_UsedToSetGradStartMode)
                End If
                '--------------------------------------------------------------------------------------
                Strbrush1 = MdlPaths.GetAbsolutePathStringForGdiPDrawFunctions(Tmp_GradPointapi, Shape_X, Shape_Y, Shape_X + Shape_Wi, Shape_Y + Shape_He, False, 0, Tmp_GradPointAbsString, l_Def_Grad_Radial_X, l_Def_Grad_Radial_Y, True)
                ' Like the shape path, the gradient outline is converted into absolute coordinates
                ' over the same shape box, so both paths line up.
                l_BrushGpath = New Drawing2D.GraphicsPath(Drawing2D.FillMode.Alternate)
                '-------------------------------------------------------
                TranslateStringPathToGdiPlusPath(l_BrushGpath, Strbrush1)
                '-------------------------------------------------------------------------------------------------------------
                If GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape Then
                    ' In Shape mode the brush follows the gradient outline itself. Its ColorBlend
                    ' runs from position 0 at the outline to position 1 at the center point.
                    TPathGradientBrush = New Drawing2D.PathGradientBrush(l_BrushGpath)
                    TPathGradientBrush.WrapMode = GradWrapMode

                    l_ColorBlend = New Drawing2D.ColorBlend
                    l_ColorBlend.Colors = GradColorsArray
                    l_ColorBlend.Positions = GradColorsPositioningArray
                    TPathGradientBrush.InterpolationColors = l_ColorBlend
                    '-------------------------------------------------------------------------
                Else
                    ' Radial mode flattens the outline so that each resulting point can get its
                    ' own surround color. The point count sets how many colors are computed.
                    DegreeDevider = 0.01 'This value Is Prevent deviding by 0 in the flatten Command
                    l_BrushGpath.Flatten(Nothing, DegreeDevider)

                    TotalPoints = l_BrushGpath.PointCount()

                    ReDim SmPolygon(0 To TotalPoints - 1)
                    ReDim SmColors(0 To TotalPoints - 1)
                    '--------------------------------------------------------
                    SmPolygon = l_BrushGpath.PathPoints

                    ' When inverted, colors are written from the last slot backwards, so the
                    ' sequence runs the other way around the outline.
                    If InvertGradientColorOrder = False Then
                        IncreaserDecreaser = 1 : xCycleIncreaser = 0
                    Else
                        IncreaserDecreaser = -1 : xCycleIncreaser = UBound(SmColors)
                    End If
                    For G = 0 To UBound(SmColors)
                        '------------------------------------------------------------------------
                        l_GradCycleCount = CLng((UBound(SmColors) / Grad_Cycles))
                        ' Each point's color position is offset by GradStartPointPrec percent of
                        ' the point span, and the cycle length is span/Grad_Cycles. For example,
                        ' with 201 points (upper bound 200), 2 cycles and a 25% start, the cycle
                        ' is 100 and point G asks for position G+50. Below, ArgbVal is used as a
                        ' packed ARGB color and ArgbVal1 as an alpha level.
                        TGrad.GetGradPointParms(l_GradCycleCount, CLng(G + (GradStartPointPrec / 100) * UBound(SmColors)), ArgbVal2, ArgbVal1, 0, 0, 0, ArgbVal, True)

                        Select Case FunctionDrawMode
                            Case ClsGdiPDraw_FunctionDrawMode.Normal_ARGB_Image
                                ' At full global alpha the color is used unchanged. Otherwise its
                                ' alpha is replaced by ArgbVal1 scaled by GlobalGradinetAlpha/255.
                                ' For example, 255 with a global alpha of 128 gives 128.
                                If GlobalGradinetAlpha = 255 Then
                                    SmColors(xCycleIncreaser) = Color.FromArgb(CInt(ArgbVal))
                                Else
                                    TmpArgbVal = CLng(ArgbVal1 * (GlobalGradinetAlpha / 255))
                                    SmColors(xCycleIncreaser) = Color.FromArgb(CInt(TmpArgbVal), Color.FromArgb(CInt(ArgbVal)))
                                End If
                            Case ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image
                                ' RGB-image mode makes every surround color opaque, built from
                                ' ArgbVal2 through GdiPlusAPI.GetRGB_VB2GDIP with alpha 255.
                                SmColors(xCycleIncreaser) = Color.FromArgb(GdiPlusAPI.GetRGB_VB2GDIP(ArgbVal2, 255))
                            Case ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image
                                If GlobalGradinetAlpha = 255 Then
                                    ' Gray-mask mode turns the alpha level into an opaque color.
                                    ' It writes that level, scaled when global alpha is below 255,
                                    ' into each channel that the matching mask value lets through
                                    ' with a bitwise And.
                                    SmColors(xCycleIncreaser) = Color.FromArgb(CInt(255), CInt(ArgbVal1 And Mask_R), CInt(ArgbVal1 And Mask_G), CInt(ArgbVal1 And Mask_B))
                                Else
                                    TmpArgbVal = CLng(ArgbVal1 * (GlobalGradinetAlpha / 255))
                                    SmColors(xCycleIncreaser) = Color.FromArgb(CInt(255), CInt(TmpArgbVal And Mask_R), CInt(TmpArgbVal And Mask_G), CInt(TmpArgbVal And Mask_B))
                                End If
                        End Select
                        '------------------------------------------------------------------------
                        xCycleIncreaser = xCycleIncreaser + IncreaserDecreaser
                        ' The write index is clamped to the array, so the final step in either
                        ' direction cannot run past either end.
                        If xCycleIncreaser > UBound(SmColors) Then xCycleIncreaser = UBound(SmColors)
                        If xCycleIncreaser < 0 Then xCycleIncreaser = 0
                        '------------------------------------------------------------------------
                    Next G
                    '--------------------------------------------------------
                    'CreatePathGradientBrush
                    Select Case FunctionDrawMode
                        ' The center color goes through the same mode rules as the surround
                        ' colors, so center and edge use matching alpha handling.
                        Case ClsGdiPDraw_FunctionDrawMode.Normal_ARGB_Image
                            If GlobalGradinetAlpha <> 255 Then
                                TmpColorArgb_A = RadialGrad_CenterColor.A
                                TmpColorArgb_A = CLng(TmpColorArgb_A * (GlobalGradinetAlpha / 255))
                                RadialGrad_CenterColor = Color.FromArgb(CInt(TmpColorArgb_A), RadialGrad_CenterColor)
                            End If
                        Case ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image
                            RadialGrad_CenterColor = Color.FromArgb(CInt(255), RadialGrad_CenterColor)
                        Case ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image
                            TmpColorArgb_A = RadialGrad_CenterColor.A
                            If GlobalGradinetAlpha = 255 Then
                                RadialGrad_CenterColor = Color.FromArgb(255, CInt(TmpColorArgb_A And Mask_R), CInt(TmpColorArgb_A And Mask_G), CInt(TmpColorArgb_A And Mask_B))
                            Else
                                TmpColorArgb_A = CLng(TmpColorArgb_A * (GlobalGradinetAlpha / 255))
                                RadialGrad_CenterColor = Color.FromArgb(255, CInt(TmpColorArgb_A And Mask_R), CInt(TmpColorArgb_A And Mask_G), CInt(TmpColorArgb_A And Mask_B))

                            End If
                    End Select
                    '--------------------

                    TPathGradientBrush = New Drawing2D.PathGradientBrush(SmPolygon, GradWrapMode)
                    '-----------------------------------------------------------------------
                    TPathGradientBrush.SurroundColors = SmColors
                    ' The brush is built from the flattened points and blends from this center
                    ' color at the center point out to the per-point surround colors.
                    TPathGradientBrush.CenterColor = RadialGrad_CenterColor
                    '------------------------------
                End If
                '------------------------------------------------------------------------------
                '####################################################
                If l_Def_Grad_Radial_X = Shape_X And l_Def_Grad_Radial_Y = Shape_Y Then
                    ' A center reported at the shape's top-left corner is treated as "no center"
                    ' and moved to the middle of the shape box.
                    l_Def_Grad_Radial_X = Shape_X + Shape_Wi / 2
                    l_Def_Grad_Radial_Y = Shape_Y + Shape_He / 2
                End If
                '----------------------------------------------------
                If CenterX_Offset_Prec <> 0 Then l_Def_Grad_Radial_X = l_Def_Grad_Radial_X + (CenterX_Offset_Prec / 100) * (Shape_Wi / 2)
                ' Center offsets are percentages of the half-size. For example,
                ' CenterX_Offset_Prec=50 with Shape_Wi=200 moves the center 50 units right.
                If CenterY_Offset_Prec <> 0 Then l_Def_Grad_Radial_Y = l_Def_Grad_Radial_Y + (CenterY_Offset_Prec / 100) * (Shape_He / 2)
                '----------------------------------------------------
                MdlMain.RotateSinglePointDBL(Shape_Wi / 2, Shape_He / 2, l_Def_Grad_Radial_X, l_Def_Grad_Radial_Y, RotateAngle, RotatedPointX, RotatedPointY, 0, False)

                ' The values returned by MdlMain.RotateSinglePointDBL, which uses the half-size
                ' pivot and RotateAngle, are rounded with CInt to form the integer center point.
                l_Points.X = CInt(RotatedPointX)
                l_Points.Y = CInt(RotatedPointY)
                '---------------------------------------------------------
        End Select
        '-----------------------------------------------------------------------------
        If GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Shape Or GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Radial Then
            ' Only the two path-brush modes have a center point. In linear mode TPathGradientBrush
            ' is Nothing, so this must stay guarded by the mode.
            TPathGradientBrush.CenterPoint = l_Points
        End If
        ' The middle of the gradient box is the pivot for all brush transforms below. In the
        ' 45-degree example it is -3+106/2 = 50, the shape's center.
        l_GradCenterX = NewGrX + (NewGrWidth / 2)
        l_GradCenterY = NewGrY + (NewGrHe / 2)
        '------------------------------------------------------------------
        If GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear Then
            ' A linear gradient is stretched 5% beyond the requested amount. With the default
            ' StretchInOutPre of 0 the factor is 1.05.
            TmpExt = CSng((StretchInOutPre / 100) + 1.05)
        Else
            ' Path gradients floor the stretch and both scale percentages at 1, so a stretch of 0
            ' gives a factor of 1.01 and the brush can never collapse to zero size.
            If StretchInOutPre < 1 Then StretchInOutPre = 1
            If GradScaleX < 1 Then GradScaleX = 1
            If GradScaleY < 1 Then GradScaleY = 1

            TmpExt = CSng((StretchInOutPre / 100) + 1)
        End If

        ' A positive proportion squeezes the vertical scale and a negative one the horizontal. For
        ' example, +50 gives a factor of (100-49)/100 = 0.51 on Y, and -50 gives the same on X.
        If Grad_Inner_Shape_XY_Prop = 0 Then
            lscaleRatioY = TmpExt : lscaleRatioX = TmpExt
        ElseIf Grad_Inner_Shape_XY_Prop > 0 Then '-50% to 0 Add Verti Horiz Ration to inner
            '---------------------------------------------------------------
            lscaleRatioY = CSng(TmpExt * Math.Abs((100 - ((Grad_Inner_Shape_XY_Prop / 100) * 98)) / 100))
            '---------------------------------------------------------------
            lscaleRatioX = TmpExt
        Else 'With Negative
            lscaleRatioY = TmpExt
            lscaleRatioX = CSng(TmpExt * Math.Abs((100 + ((Grad_Inner_Shape_XY_Prop / 100) * 98)) / 100))
        End If

        ' The user scales are percentages. For example, a factor of 1.05 with GradScaleX=150
        ' becomes 1.575.
        lscaleRatioY = lscaleRatioY * (GradScaleY / 100) : lscaleRatioX = lscaleRatioX * (GradScaleX / 100)

        '############################################
        If GradShape <> CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear Then
            ' Path-gradient factors are kept at 0.01 or more, so the brush matrix stays
            ' invertible.
            If lscaleRatioY < 0.01 Then lscaleRatioY = 0.01
            If lscaleRatioX < 0.01 Then lscaleRatioX = 0.01
        End If
        '############################################

        If GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear Then
            '------------------------------------------------------------------
            TLinearGradientBrush.TranslateTransform(-l_GradCenterX, -l_GradCenterY, Drawing2D.MatrixOrder.Append)
            ' Every step is appended, so they run in call order: move the pivot to the origin,
            ' rotate, scale, move back. Because scaling comes after rotation, a linear brush
            ' stretches along the screen axes.
            TLinearGradientBrush.RotateTransform(RotateAngle, Drawing2D.MatrixOrder.Append)
            '------------------------------------------------------------------
            TLinearGradientBrush.ScaleTransform(lscaleRatioX, lscaleRatioY, Drawing2D.MatrixOrder.Append)
            '------------------------------------------------------------------
            TLinearGradientBrush.TranslateTransform(l_GradCenterX, l_GradCenterY, Drawing2D.MatrixOrder.Append)
        Else
            '------------------------------------------------------------------
            TPathGradientBrush.TranslateTransform(-l_GradCenterX, -l_GradCenterY, Drawing2D.MatrixOrder.Append)
            ' For path brushes, scaling comes before rotation, so the stretch follows the shape's
            ' own axes and then turns with it.
            TPathGradientBrush.ScaleTransform(lscaleRatioX, lscaleRatioY, Drawing2D.MatrixOrder.Append)
            TPathGradientBrush.RotateTransform(RotateAngle, Drawing2D.MatrixOrder.Append)
            '------------------------------------------------------------------
            TPathGradientBrush.TranslateTransform(l_GradCenterX, l_GradCenterY, Drawing2D.MatrixOrder.Append)
            '------------------------------------------------------------------
        End If
        '------------------------------------------------------------------
        'TotalGradient Shape H/v Paddingng
        If TotalGradX_Offset_Prec <> 0 Or TotalGradY_Offset_Prec <> 0 Then
            ' The whole gradient shifts by a percentage of the half-size, appended after all other
            ' steps. For example, 20% of a 200-wide box moves it 20 units.
            l_GradCenterX = TotalGradX_Offset_Prec / 100 * (NewGrWidth / 2)
            l_GradCenterY = TotalGradY_Offset_Prec / 100 * (NewGrHe / 2)
            If GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear Then
                TLinearGradientBrush.TranslateTransform(l_GradCenterX, l_GradCenterY, Drawing2D.MatrixOrder.Append)
            Else
                TPathGradientBrush.TranslateTransform(l_GradCenterX, l_GradCenterY, Drawing2D.MatrixOrder.Append)
            End If
        End If
        '------------------------------------------------------------------------------------------------------
        Select Case FunctionDrawMode
            Case ClsGdiPDraw_FunctionDrawMode.Normal_ARGB_Image
                ' The out-of-bounds background color follows the same mode rules as the gradient
                ' colors, so a background fill below blends with the gradient.
                If GlobalGradinetAlpha <> 255 Then
                    TmpColorArgb_A = GradOutOfBoundry_BGcolor.A
                    TmpColorArgb_A = CLng(TmpColorArgb_A * (GlobalGradinetAlpha / 255))
                    GradOutOfBoundry_BGcolor = Color.FromArgb(CInt(TmpColorArgb_A), GradOutOfBoundry_BGcolor)
                End If
            Case ClsGdiPDraw_FunctionDrawMode.Generate_RGB_Image
                GradOutOfBoundry_BGcolor = Color.FromArgb(255, GradOutOfBoundry_BGcolor)
            Case ClsGdiPDraw_FunctionDrawMode.Generate_GrayMask_FromAlpha_Image
                TmpColorArgb_A = GradOutOfBoundry_BGcolor.A
                If GlobalGradinetAlpha = 255 Then
                    GradOutOfBoundry_BGcolor = Color.FromArgb(255, CInt(TmpColorArgb_A And Mask_R), CInt(TmpColorArgb_A And Mask_G), CInt(TmpColorArgb_A And Mask_B))
                Else
                    TmpColorArgb_A = CLng(TmpColorArgb_A * (GlobalGradinetAlpha / 255))
                    GradOutOfBoundry_BGcolor = Color.FromArgb(255, CInt(TmpColorArgb_A And Mask_R), CInt(TmpColorArgb_A And Mask_G), CInt(TmpColorArgb_A And Mask_B))
                End If
        End Select
        '-----------------------------------------------------------------------------------------------------------
        If GradShape = CGdiPDraw_GradMode.CGdiPDraw_GradMode_Radial Then
            ' FocusScales makes the center color fill a scaled inner copy of the boundary before
            ' blending begins. For example, 30 gives 0.3, 30% of the way out in both directions.
            If GradCenterColor_Extent <> 0 Then
                l_RadialGradientAllAroundPrecentage = GradCenterColor_Extent / 100
                l_SinglePointPtr.X = l_RadialGradientAllAroundPrecentage
                l_SinglePointPtr.Y = l_RadialGradientAllAroundPrecentage
                TPathGradientBrush.FocusScales = l_SinglePointPtr
            End If
        End If
        '------------------------------------------------------------------------------------------------------
        Dim objBG_Tbrush1 As SolidBrush
        ' Auto mode fills the background with the first gradient color, so TGrad must return at
        ' least one color. Otherwise the adjusted out-of-bounds color is used.
        If GradBGcolorPaintMode = MdlPosStyler.PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto Then
            objBG_Tbrush1 = New SolidBrush(GradColorsArray(0)) 'Grad Color one
        Else
            objBG_Tbrush1 = New SolidBrush(GradOutOfBoundry_BGcolor)
        End If
        '------------------------------------------------------------------------------------------------------
        If GradShape <> CGdiPDraw_GradMode.CGdiPDraw_GradMode_Linear Then
            ' The background is painted before the gradient so that the gradient covers it. The
            ' shape-only background is skipped for linear gradients, while the rectangle option
            ' below applies in every mode.
            If FillBgSahpeWith_GradOutOfBoundry_BGcolor = True Then Me.Related_Graphics.FillPath(objBG_Tbrush1, l_GPath)
        End If
        If FillBgRectWith_GradOutOfBoundry_BGcolor = True Then Me.Related_Graphics.FillRectangle(objBG_Tbrush1, CSng(Shape_X), CSng(Shape_Y), CSng(Shape_Wi), CSng(Shape_He))
        '------------------------------------------------------------------------------------------------------
        If TPathGradientBrush IsNot Nothing Then
            ' An exception from filling with the path brush is swallowed, so the call still
            ' returns and the remaining objects are disposed.
            Try
                Me.Related_Graphics.FillPath(TPathGradientBrush, l_GPath)
            Catch ex As Exception

            End Try
        End If
        If TLinearGradientBrush IsNot Nothing Then Me.Related_Graphics.FillPath(TLinearGradientBrush, l_GPath)
        '-----------------------------------------------------------------------
        If objBG_Tbrush1 IsNot Nothing Then objBG_Tbrush1.Dispose() : objBG_Tbrush1 = Nothing
        ' Every brush and both paths created in this call are disposed here. The ones left unused
        ' in the chosen mode are still Nothing and are skipped.
        If TPathGradientBrush IsNot Nothing Then TPathGradientBrush.Dispose() : TPathGradientBrush = Nothing
        If TLinearGradientBrush IsNot Nothing Then TLinearGradientBrush.Dispose() : TLinearGradientBrush = Nothing
        If l_GPath IsNot Nothing Then l_GPath.Dispose() : l_GPath = Nothing
        If l_BrushGpath IsNot Nothing Then l_BrushGpath.Dispose() : l_BrushGpath = Nothing
        '--------------------------------
        Dim TotalTime As TimeSpan = Now - TmpStartTime
        If MdlDebugRelateds.DebugSW_ShowMiscFunctionsTime = False Then Exit Sub
        '---------------------------------------------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Paints a checkerboard over X, Y, Wi, He by tiling a small two-color bitmap with a
    ''' TextureBrush. Box sizes are floored at 2, and a zoom below 1 resizes the box. The tile is
    ''' always an even number of pixels, so its four quadrants are equal.
    ''' </summary>
    Public Sub DrawTransparentBG_Bmp(ByVal X As Long, ByVal Y As Long, ByVal Wi As Long, ByVal He As Long _
            , Optional ByVal l_AbsZoom As Long = 1 _
            , Optional ByVal BoxW As Long = 30 _
            , Optional ByVal BoxH As Long = 30 _
            , Optional ByVal Clr1 As Color = Nothing _
            , Optional ByVal Clr2 As Color = Nothing _
            , Optional ByVal OffsetX As Long = 0 _
            , Optional ByVal OffsetY As Long = 0)

        If BoxW < 2 Then BoxW = 2
        If BoxH < 2 Then BoxH = 2
        If Clr1 = Nothing Then Clr1 = Color.White
        If Clr2 = Nothing Then Clr2 = Color.FromArgb(GdiPlusAPI.GetRGB_VB2GDIP(13158600, 255))
        '-------------------------------------------------------------------------------------
        Dim ObjTextureBrush As TextureBrush
        Dim ObjSolidBrush1 As SolidBrush
        Dim ObjSolidBrush2 As SolidBrush
        Dim TmpBmp As Bitmap : Dim SpanBmp As Graphics
        Dim BoxW2 As Long, BoxH2 As Long
        Dim BoxCx As Long, BoxCy As Long
        '-------------------------------------------------------------------------------------
        'Transparent Chcekered Partern Brush for transparent background
        ObjSolidBrush1 = New SolidBrush(Clr1)
        ObjSolidBrush2 = New SolidBrush(Clr2)
        '-------------------------------------------------------------------------------------
        BoxW2 = BoxW : BoxH2 = BoxH
        If l_AbsZoom < 1 Then
            ' With l_AbsZoom=-2 and BoxW=30 the tile becomes (30-4)·2 = 52 pixels wide.
            BoxW2 = (BoxW2 + l_AbsZoom * 2) * Math.Abs(l_AbsZoom)
            BoxH2 = (BoxH2 + l_AbsZoom * 2) * Math.Abs(l_AbsZoom)
        End If
        BoxCx = BoxW2 / 2 : BoxCy = BoxH2 / 2
        ' Assigning the half to a Long rounds it, and doubling makes the tile even. For example,
        ' 31 gives 15.5, which becomes 16, so the tile is 32.
        BoxW2 = BoxCx * 2 : BoxH2 = BoxCy * 2
        '------------------------------------------------------------------------------------
        TmpBmp = New Bitmap(BoxW2, BoxH2, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        SpanBmp = Graphics.FromImage(TmpBmp)
        '----------------------------------------------------------------
        SpanBmp.FillRectangle(ObjSolidBrush1, 0, 0, BoxW2, BoxH2)
        ' Top-left and bottom-right quadrants get the second color. The third fill's oversized
        ' width and height are clipped at the bitmap edge, so it covers exactly the lower-right
        ' quadrant.
        SpanBmp.FillRectangle(ObjSolidBrush2, 0, 0, BoxCx, BoxCy)
        SpanBmp.FillRectangle(ObjSolidBrush2, BoxCx, BoxCy, BoxW2, BoxH2)

        ObjTextureBrush = New TextureBrush(TmpBmp, Drawing2D.WrapMode.Tile)
        ' The offset shifts the tile grid so the pattern can stay aligned with content that
        ' scrolls or moves.
        If OffsetX <> 0 Or OffsetY <> 0 Then ObjTextureBrush.TranslateTransform(OffsetX, OffsetY)
        '-----------------------------------------
        Related_Graphics.FillRectangle(ObjTextureBrush, X, Y, Wi, He)
        '-------------------------------------------------------------------------------------
        If ObjSolidBrush1 IsNot Nothing Then ObjSolidBrush1.Dispose() : ObjSolidBrush1 = Nothing
        If ObjSolidBrush2 IsNot Nothing Then ObjSolidBrush2.Dispose() : ObjSolidBrush2 = Nothing
        If ObjTextureBrush IsNot Nothing Then ObjTextureBrush.Dispose() : ObjTextureBrush = Nothing
        If SpanBmp IsNot Nothing Then SpanBmp.Dispose() : SpanBmp = Nothing
        If TmpBmp IsNot Nothing Then TmpBmp.Dispose() : TmpBmp = Nothing
        '--------------------------------
    End Sub

    ''' <summary>
    ''' Fills X, Y, Wi, He with a bitmap pattern. Clamp stretches the bitmap once into a Wi by He
    ''' tile. The custom values 1000 and 1001 are handled identically here: they draw the image
    ''' directly instead of through a brush and return early. Other modes build a TextureBrush with
    ''' rotation, flip, scale and offset.
    ''' </summary>
    Public Sub Draw_Bitmap_AsPattern(ByRef TextureBitmap As Bitmap, ByVal X As Long, ByVal Y As Long, ByVal Wi As Long, ByVal He As Long _
                , Optional ByVal RotateAngle As Single = 0 _
                , Optional ByVal l_WrapMode As Drawing2D.WrapMode = Drawing2D.WrapMode.Tile _
                , Optional ByVal FlipX As Boolean = False _
                , Optional ByVal FlipY As Boolean = False _
                , Optional ByVal OffX As Single = 0 _
                , Optional ByVal Offy As Single = 0 _
                , Optional ByVal ScaleXPre As Single = 100 _
                , Optional ByVal ScaleYPre As Single = 100)

        '------------------------------------------------------------------------------------------
        Dim ObjTextureBrush As TextureBrush
        Dim TmpBitmap As Bitmap, TmpGrapgics As Graphics
        '--------------------------------------------------------------------
        Dim FlipX_SiDe As Single, FlipY_SiDe As Single
        '--------------------------------------------------------------------
        Dim TmpSourceRec As Rectangle, TmpDestRec As Rectangle
        '------------------------------------------------------------------------------------------
        If l_WrapMode = Drawing2D.WrapMode.Clamp Or l_WrapMode = 1000 Or l_WrapMode = 1001 Then

            If l_WrapMode = Drawing2D.WrapMode.Clamp Then
                ' Clamp is emulated: the bitmap is resized into a Wi by He copy using the target's
                ' interpolation mode, and that copy is tiled. The brush rectangle then holds one
                ' stretched image.
                TmpBitmap = New Bitmap(CInt(Wi), CInt(He), Imaging.PixelFormat.Format32bppArgb)
                TmpGrapgics = Graphics.FromImage(TmpBitmap)
                TmpGrapgics.InterpolationMode = Me.Related_Graphics.InterpolationMode
                TmpGrapgics.DrawImage(TextureBitmap, CInt(0), CInt(0), CInt(TmpBitmap.Width), CInt(TmpBitmap.Height))
                ObjTextureBrush = New TextureBrush(TmpBitmap, Drawing2D.WrapMode.Tile)
            Else
                ' Clamp can never reach this branch, so any non-zero angle rotates the whole
                ' shared Graphics around the center of 0,0 to Wi,He. That transform stays on the
                ' Graphics after this method returns and affects later draw calls.
                If RotateAngle = 0 = False And l_WrapMode = Drawing2D.WrapMode.Clamp = False Then
                    RotateFlipOnCustomAxis(0, 0, Wi, He, RotateAngle, False, False)
                End If

                ' A flip is done by drawing with a negative width or height. The offset is pushed
                ' by Wi or He so the mirrored image still lands in the same place.
                If FlipX = True Then FlipX_SiDe = -1 : OffX = OffX + Wi Else FlipX_SiDe = 1
                If FlipY = True Then FlipY_SiDe = -1 : Offy = Offy + He Else FlipY_SiDe = 1
                '-----------------------------------------------------------------
                If TextureBitmap.Width = Wi And TextureBitmap.Height = He Then
                    ' An exact size match is drawn with float arguments, which allows the
                    ' negative, mirrored sizes.
                    Related_Graphics.DrawImage(TextureBitmap, CSng(OffX), CSng(Offy), CSng(Wi * FlipX_SiDe), CSng(He * FlipY_SiDe))

                Else
                    TmpSourceRec.X = 0 : TmpSourceRec.Y = 0
                    ' The source rectangle is one pixel smaller than the bitmap on each axis, and
                    ' it is drawn stretched into Wi by He at the offset. This path does not apply
                    ' the flip factors.
                    TmpSourceRec.Width = TextureBitmap.Width - 1
                    TmpSourceRec.Height = TextureBitmap.Height - 1

                    TmpDestRec.X = CInt(OffX) : TmpDestRec.Y = CInt(Offy)
                    TmpDestRec.Width = CInt(Wi) : TmpDestRec.Height = CInt(He)
                    '------------------------------------
                    Related_Graphics.DrawImage(TextureBitmap, TmpDestRec, TmpSourceRec, GraphicsUnit.Pixel)
                    '------------------------------
                End If
                ' Returns without reaching the dispose block, since no brush or temporary objects
                ' were created in this branch.
                Exit Sub
            End If
        Else
            ' Every other wrap mode tiles the bitmap as given, with no resizing.
            ObjTextureBrush = New TextureBrush(TextureBitmap, l_WrapMode)
        End If
        '-----------------------
        If RotateAngle <> 0 Then
            ' Each transform is prepended, so the last call runs first on texture points: offset,
            ' then scale and flip, then rotation. The angle is negated before it is used.
            ObjTextureBrush.RotateTransform(-RotateAngle, Drawing2D.MatrixOrder.Prepend)
        End If
        '----------------------------------------
        If FlipX = True Then FlipX_SiDe = -1 * (ScaleXPre / 100) Else FlipX_SiDe = 1 * (ScaleXPre / 100)
        If FlipY = True Then FlipY_SiDe = -1 * (ScaleYPre / 100) Else FlipY_SiDe = 1 * (ScaleYPre / 100)
        ObjTextureBrush.ScaleTransform(FlipX_SiDe, FlipY_SiDe, Drawing2D.MatrixOrder.Prepend)
        '-----------------------------------------
        ObjTextureBrush.TranslateTransform(OffX, Offy, Drawing2D.MatrixOrder.Prepend)
        '------------------------------
        Related_Graphics.FillRectangle(ObjTextureBrush, X, Y, Wi, He)
        '------------------------------
        If ObjTextureBrush Is Nothing = False Then ObjTextureBrush.Dispose() : ObjTextureBrush = Nothing
        If TmpGrapgics Is Nothing = False Then TmpGrapgics.Dispose() : TmpGrapgics = Nothing
        If TmpBitmap Is Nothing = False Then TmpBitmap.Dispose() : TmpBitmap = Nothing
    End Sub

    ''' <summary>
    ''' Draws a hatch pattern that can be rotated. The hatch is painted into an oversized bitmap,
    ''' which is then handed to Draw_Bitmap_AsPattern as a tiled texture.
    ''' </summary>
    Public Sub DrawHatchStyleRectangle(ByVal X As Long, ByVal Y As Long, ByVal Wi As Long, ByVal He As Long _
            , Optional ByVal BrushStyle As Drawing2D.HatchStyle = Drawing2D.HatchStyle.HorizontalBrick _
            , Optional ByVal l_ForeColor As Color = Nothing _
            , Optional ByVal l_BackColor As Color = Nothing _
            , Optional ByVal RotateAngle As Single = 0)


        Dim l_TmpBitmap As Bitmap
        Dim l_HatchBrush As Drawing2D.HatchBrush
        Dim TmpGrapgics As Graphics
        '-------------------------------------------------
        If l_ForeColor = Nothing Then l_ForeColor = Color.FromArgb(CInt(-1))
        If l_BackColor = Nothing Then l_BackColor = Color.FromArgb(CInt(-16777215))
        '-------------------------------------------------

        l_HatchBrush = New Drawing2D.HatchBrush(BrushStyle, l_ForeColor, l_BackColor)
        ' The bitmap is about 1.5 times the target, rounded down to a multiple of 80 and then
        ' given one more 80. For example, Wi=100 gives 150/80, which becomes 1, so 80+80 = 160.
        ' The margin leaves room when the pattern is rotated.
        l_TmpBitmap = New Bitmap(CInt(Int(((Wi * 1.5) / 80)) * 80 + 80), CInt(Int(((He * 1.5) / 80)) * 80 + 80), Imaging.PixelFormat.Format24bppRgb)
        TmpGrapgics = Graphics.FromImage(l_TmpBitmap)
        TmpGrapgics.FillRectangle(l_HatchBrush, 0, 0, l_TmpBitmap.Width, l_TmpBitmap.Height)
        ' Tile mode with no flip, no offset and 100% scale means only the angle changes how the
        ' pattern is laid out.
        Draw_Bitmap_AsPattern(l_TmpBitmap, X, Y, Wi, He, RotateAngle, Drawing2D.WrapMode.Tile, False, False, 0, 0, 100, 100)

        If l_TmpBitmap Is Nothing = False Then l_TmpBitmap.Dispose() : l_TmpBitmap = Nothing
        If l_HatchBrush Is Nothing = False Then l_HatchBrush.Dispose() : l_HatchBrush = Nothing
        If TmpGrapgics Is Nothing = False Then TmpGrapgics.Dispose() : TmpGrapgics = Nothing
    End Sub


    ''' <summary>
    ''' Changes the shared Graphics transform so that later draws turn and mirror around the center
    ''' of x1,y1 to x2,y2. The change is permanent until the caller resets the transform.
    ''' </summary>
    Public Sub RotateFlipOnCustomAxis(ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, Optional ByVal Ang As Double = 0, Optional ByVal FlipX As Boolean = False, Optional ByVal FlipY As Boolean = False)

        Dim l_CenterX As Double, l_CenterY As Double
        Dim FlipX_SiDe As Long, FlipY_SiDe As Long
        '-------------------------------------
        If FlipX = True Then FlipX_SiDe = -1 Else FlipX_SiDe = 1
        If FlipY = True Then FlipY_SiDe = -1 Else FlipY_SiDe = 1
        '--------------------------------------------------------------------------
        l_CenterX = x1 + ((x2 - x1) / 2)
        l_CenterY = y1 + ((y2 - y1) / 2)
        ' The angle is converted to 360-Ang, so 30 becomes 330, which reverses the turning
        ' direction of GDI+'s clockwise RotateTransform.
        Ang = 360 - Ang
        ' Each step is prepended, so the last one acts first: points move so the center sits at
        ' the origin, are mirrored, rotated, and moved back. The result is then combined with
        ' whatever transform was already on the Graphics.
        Related_Graphics.TranslateTransform(l_CenterX, l_CenterY, Drawing2D.MatrixOrder.Prepend)
        Related_Graphics.RotateTransform(Ang, Drawing2D.MatrixOrder.Prepend)
        Related_Graphics.ScaleTransform(FlipX_SiDe, FlipY_SiDe, Drawing2D.MatrixOrder.Prepend)
        Related_Graphics.TranslateTransform(-l_CenterX, -l_CenterY, Drawing2D.MatrixOrder.Prepend)
        '--------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' The one-argument overload appends, so the rotation applies after the existing transform,
    ''' about the origin of the output space.
    ''' </summary>
    Public Sub GraphicsRotateTransform(ByVal l_AngleDeg As Single)
        Related_Graphics.RotateTransform(l_AngleDeg, Drawing2D.MatrixOrder.Append)
    End Sub

    Public Sub GraphicsRotateTransform(ByVal l_AngleDeg As Single, ByVal l_MatrixOrder As Drawing2D.MatrixOrder)
        Related_Graphics.RotateTransform(l_AngleDeg, l_MatrixOrder)
    End Sub

    ''' <summary>
    ''' Unlike the rotation helper, this overload prepends, so the shift applies before the existing
    ''' transform, in its local coordinates.
    ''' </summary>
    Public Sub GraphicsTranslateTransform(ByVal xRt As Single, ByVal yRt As Single)
        Related_Graphics.TranslateTransform(xRt, yRt, Drawing2D.MatrixOrder.Prepend)
    End Sub

    Public Sub GraphicsTranslateTransform(ByVal xRt As Single, ByVal yRt As Single, ByVal l_MatrixOrder As Drawing2D.MatrixOrder)
        Related_Graphics.TranslateTransform(xRt, yRt, l_MatrixOrder)
    End Sub

    ''' <summary>
    ''' Scaling defaults to Prepend, so it acts in the current local coordinates unless the caller
    ''' passes another order.
    ''' </summary>
    Public Sub GraphicsScaleTransform(ByVal scaleX As Single, ByVal scaleY As Single _
            , Optional ByVal l_MatrixOrder As Drawing2D.MatrixOrder = Drawing2D.MatrixOrder.Prepend)

        Related_Graphics.ScaleTransform(scaleX, scaleY, l_MatrixOrder)
    End Sub

    ''' <summary>
    ''' Draws at the bitmap's pixel size at xDes, yDes. Passing an explicit width and height stops
    ''' the bitmap's resolution from changing the drawn size. Opacity must fit 0 to 255, because
    ''' CByte raises an overflow error outside that range.
    ''' </summary>
    Public Sub DrawImage(ByRef HBmp As Bitmap, ByVal xDes As Single, ByVal yDes As Single, Optional ByVal Opacity As Long = 255)

        Dim TmpBmp As Bitmap
        If Opacity <> 255 Then   ' apply the opacity to the alpha channel (on a 32bpp copy when needed)
            ' A 32bpp ARGB bitmap is passed to the opacity routine directly, with no copy made
            ' here. Other formats are first copied onto a new 32bpp ARGB bitmap so they gain an
            ' alpha channel, and only that copy is changed.
            If HBmp.PixelFormat = Imaging.PixelFormat.Format32bppArgb Then
                MdlBitmapFunctions.CommonBitmapFunctions(HBmp, MdlBitmapFunctions.CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, CByte(Opacity))
            Else
                TmpBmp = New Bitmap(HBmp.Width, HBmp.Height, Imaging.PixelFormat.Format32bppArgb)
                Using TmpGr As Graphics = Graphics.FromImage(TmpBmp)
                    TmpGr.DrawImage(HBmp, 0, 0, HBmp.Width, HBmp.Height)
                End Using
                MdlBitmapFunctions.CommonBitmapFunctions(TmpBmp, MdlBitmapFunctions.CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, CByte(Opacity))
            End If
        End If

        ' TmpBmp exists only when a copy was needed, so this choice draws the copy or the
        ' original.
        If TmpBmp Is Nothing Then
            Related_Graphics.DrawImage(HBmp, CSng(xDes), CSng(yDes), CSng(HBmp.Width), CSng(HBmp.Height))
        Else
            Related_Graphics.DrawImage(TmpBmp, CSng(xDes), CSng(yDes), CSng(HBmp.Width), CSng(HBmp.Height))
        End If

        If TmpBmp Is Nothing = False Then TmpBmp.Dispose() : TmpBmp = Nothing
    End Sub

    ''' <summary>
    ''' Like DrawImage, but it draws a source rectangle into a destination rectangle, both measured
    ''' in pixels. Each coordinate is rounded with CInt before drawing.
    ''' </summary>
    Public Sub DrawStretchImage(ByRef HBmp As Bitmap _
            , ByVal xDes As Single, ByVal yDes As Single, ByVal DesW As Single, ByVal DesH As Single _
            , ByVal xSrc As Single, ByVal ySrc As Single, ByVal srcW As Single, ByVal srcH As Single _
            , Optional ByVal Opacity As Long = 255)


        Dim TmpBmp As Bitmap
        If Opacity <> 255 Then   ' apply the opacity to the alpha channel (on a 32bpp copy when needed)
            If HBmp.PixelFormat = Imaging.PixelFormat.Format32bppArgb Then
                MdlBitmapFunctions.CommonBitmapFunctions(HBmp, MdlBitmapFunctions.CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, CByte(Opacity))
            Else
                TmpBmp = New Bitmap(HBmp.Width, HBmp.Height, Imaging.PixelFormat.Format32bppArgb)
                Using TmpGr As Graphics = Graphics.FromImage(TmpBmp)
                    TmpGr.DrawImage(HBmp, 0, 0, HBmp.Width, HBmp.Height)
                End Using
                MdlBitmapFunctions.CommonBitmapFunctions(TmpBmp, MdlBitmapFunctions.CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, CByte(Opacity))
            End If
        End If
        Dim TmpRecSrc As Rectangle
        Dim TmpRecDes As Rectangle
        '----------------------------------------------
        TmpRecSrc.X = CInt(xSrc) : TmpRecSrc.Y = CInt(ySrc)
        TmpRecSrc.Width = CInt(srcW) : TmpRecSrc.Height = CInt(srcH)
        TmpRecDes.X = CInt(xDes) : TmpRecDes.Y = CInt(yDes)
        TmpRecDes.Width = CInt(DesW) : TmpRecDes.Height = CInt(DesH)
        '----------------------------------------------
        If TmpBmp Is Nothing = True Then
            Related_Graphics.DrawImage(HBmp, TmpRecDes, TmpRecSrc, GraphicsUnit.Pixel)
        Else
            Related_Graphics.DrawImage(TmpBmp, TmpRecDes, TmpRecSrc, GraphicsUnit.Pixel)
        End If
        If TmpBmp Is Nothing = False Then TmpBmp.Dispose() : TmpBmp = Nothing
    End Sub

    ''' <summary>
    ''' Draws the bitmap at its own size through ImageAttributes. A remap table turns the opaque
    ''' pure grays from 0,0,0 to 32,32,32 fully transparent. A color matrix then drops red and
    ''' green, keeps blue, and scales alpha.
    ''' </summary>
    Public Sub DrawImageSpecial1(ByRef TBmp As Bitmap, ByVal xDes As Long, ByVal yDes As Long, Optional ByVal Opacity As Long = 255)

        Dim OmapArray(32) As System.Drawing.Imaging.ColorMap
        Dim ObjNewMatrix As System.Drawing.Imaging.ColorMatrix = New System.Drawing.Imaging.ColorMatrix()
        Dim LightnessTransparents As Integer
        Dim sample_image_attributes As System.Drawing.Imaging.ImageAttributes = New System.Drawing.Imaging.ImageAttributes()

        For LightnessTransparents = 0 To 32
            OmapArray(LightnessTransparents) = New System.Drawing.Imaging.ColorMap()
            ' Only exact gray values match. An opaque pixel of 10,10,10 is remapped, while
            ' 10,10,11 is not.
            OmapArray(LightnessTransparents).OldColor = System.Drawing.Color.FromArgb(255, LightnessTransparents, LightnessTransparents, LightnessTransparents)
            OmapArray(LightnessTransparents).NewColor = System.Drawing.Color.FromArgb(0, 0, 0, 0)
        Next

        ' Zero diagonal entries remove the red and green channels from the output. Matrix44 must
        ' stay 1, because that row carries the matrix's translation terms.
        ObjNewMatrix.Matrix00 = 0.0F
        ObjNewMatrix.Matrix11 = 0.0F
        ObjNewMatrix.Matrix22 = 1.0F
        ObjNewMatrix.Matrix33 = 0.5F   'must stay 0.5
        ObjNewMatrix.Matrix44 = 1.0F
        ' The remap table and the matrix are both set for the default adjust type, so they apply
        ' to every kind of drawing done with these attributes.
        sample_image_attributes.SetRemapTable(OmapArray, Imaging.ColorAdjustType.Default)
        sample_image_attributes.SetColorMatrix(ObjNewMatrix, Imaging.ColorMatrixFlag.Default, Imaging.ColorAdjustType.Default)

        Dim rect1 As Rectangle = New Rectangle(CInt(xDes), CInt(yDes), TBmp.Width, TBmp.Height)
        Related_Graphics.DrawImage(TBmp, rect1, 0, 0, TBmp.Width, TBmp.Height, GraphicsUnit.Pixel, sample_image_attributes)
    End Sub

    Public Sub SetInterpolationMode(ByVal InterMode As Drawing2D.InterpolationMode)
        '--------------------------------------
        Related_Graphics.InterpolationMode = InterMode
        '--------------------------------------
    End Sub

    ''' <summary>
    ''' Creating the object binds no target, so a Set method must be called before any draw call.
    ''' </summary>
    Sub New()
        Related_Graphics = Nothing 'This Graphics Object will point to the final Graphics (Formm hdc,Picture.graphics,bmp.graphics
    End Sub

    ''' <summary>
    ''' Parses "x,y,x,y,..." into float points shifted by OffX, Offy, then fills and/or outlines the
    ''' polygon. Fill priority: a supplied brush first, then a gradient merge from the outline color
    ''' to the fill color, then a solid fill. The outline is drawn only when no gradient merge is
    ''' requested.
    ''' </summary>
    Public Sub DrawPolygonFormSimplePointsString(ByVal OffX As Long, ByVal Offy As Long, ByVal PolyPointsSimpleString As String, Optional ByVal DrawWidth As Long = 1, Optional ByVal OutlineColorARGB As Color = Nothing, Optional ByVal FillColorARGB As Color = Nothing, Optional ByVal OutLined As Boolean = True, Optional ByVal Filled As Boolean = True, Optional ByVal l_PenAlignment As Drawing2D.PenAlignment = Drawing2D.PenAlignment.Inset, Optional ByVal l_PenDashStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid, Optional ByVal SpecialFillBrush As Brush = Nothing, Optional ByVal GradientMergeOutlineAndIneerFillPrecents As Long = 0)   '0 = No Gradient do'nt create a grdaint
        '-------------------------------------------------------------------------------------
        If OutlineColorARGB = Nothing Then OutlineColorARGB = Color.Black
        If FillColorARGB = Nothing Then FillColorARGB = Color.Black
        '--------
        Dim TmpPen As Pen
        Dim TmpSolidBrush As Brush
        Dim SplitArr() As String
        Dim TotalPoints As Long
        Dim i As Long
        '--------
        SplitArr = Split(PolyPointsSimpleString, ",")
        '--------------------------------------------------------------
        TotalPoints = (UBound(SplitArr) - 1) / 2
        ' The point count comes from the number of fields. For example, "0,0,10,0,10,10" has an
        ' upper bound of 5, (5-1)/2 = 2, so points 0 to 2 give three vertices.
        Dim PointsArr(0 To TotalPoints) As PointF
        '-----------------------------------------------------------------
        For i = 0 To TotalPoints
            ' Each field is rounded to a whole number with CLng before the offset is added, so
            ' fractional input coordinates are snapped.
            PointsArr(i).X = CLng(SplitArr(i * 2)) + OffX
            PointsArr(i).Y = CLng(SplitArr(i * 2 + 1)) + Offy
        Next

        '----------------------------------------------------------------------------------------
        If Filled = True Then
            TmpSolidBrush = New SolidBrush(FillColorARGB)
            ' A supplied brush wins over both color options, but the solid brush created above is
            ' still disposed at the end.
            If SpecialFillBrush Is Nothing = False Then
                '------------------------------------------------------------------
                Related_Graphics.FillPolygon(SpecialFillBrush, PointsArr, Drawing2D.FillMode.Alternate)
                '------------------------------------------------------------------
            ElseIf GradientMergeOutlineAndIneerFillPrecents > 0 And GradientMergeOutlineAndIneerFillPrecents <= 100 Then
                '-------------------------------------------------------------------
                Dim ColorsList(0 To 3) As Color, PosListings(0 To 3) As Single
                Dim ObjLineverGradBrush As Drawing2D.PathGradientBrush
                '-------------------------------------------------------------------
                ColorsList(0) = OutlineColorARGB
                ColorsList(1) = OutlineColorARGB
                ColorsList(2) = FillColorARGB
                ColorsList(3) = FillColorARGB
                ' For a PathGradientBrush, position 0 is the polygon edge and 1 its center. The
                ' outline color holds from 0 to 0.01, then blends into the fill color, which is
                ' reached at 0.01+0.99·p. For example, p=50 gives 0.505.
                PosListings(0) = 0
                PosListings(1) = 0.01
                PosListings(2) = 0.01 + ((0.99 * (GradientMergeOutlineAndIneerFillPrecents / 100)))
                PosListings(3) = 1
                '-------------------------------------------------------------------
                ObjLineverGradBrush = New Drawing2D.PathGradientBrush(PointsArr, Drawing2D.WrapMode.Tile)
                Dim objColorBlend As New Drawing2D.ColorBlend
                objColorBlend.Colors = ColorsList
                objColorBlend.Positions = PosListings
                ObjLineverGradBrush.InterpolationColors = objColorBlend
                '-------------------------------------------------------------------
                Related_Graphics.FillPolygon(ObjLineverGradBrush, PointsArr, Drawing2D.FillMode.Alternate)
                ObjLineverGradBrush.Dispose() : ObjLineverGradBrush = Nothing
                '-------------------------------------------------------------------
            Else
                ' The fill mode is Alternate, so self-intersecting point lists leave the regions
                ' covered an even number of times empty.
                Related_Graphics.FillPolygon(TmpSolidBrush, PointsArr, Drawing2D.FillMode.Alternate)
            End If
        End If
        '----------------------------------------------------------------------------------------
        If OutLined = True And GradientMergeOutlineAndIneerFillPrecents = 0 Then
            ' The pen width is adjusted for smoothing, as in DrawRectangle. Inset alignment keeps
            ' the stroke inside the polygon.
            TmpPen = New Pen(OutlineColorARGB, GetVisibleDrawWidth(DrawWidth))
            TmpPen.Alignment = l_PenAlignment   'Pen Alignment
            TmpPen.DashStyle = l_PenDashStyle   ' Pen Style
            Related_Graphics.DrawPolygon(TmpPen, PointsArr)
        End If
        '----------------------------------------------------------------------------------------
        If TmpSolidBrush Is Nothing = False Then TmpSolidBrush.Dispose() : TmpSolidBrush = Nothing
        If TmpPen Is Nothing = False Then TmpPen.Dispose() : TmpPen = Nothing
    End Sub

    ''' <summary>
    ''' Builds a path from an absolute command string and fills and/or strokes it, using the same
    ''' fill priority and gradient-merge rules as DrawPolygonFormSimplePointsString. The path and
    ''' all temporary brushes and pens are disposed before returning.
    ''' </summary>
    Public Sub DrawShapeFromAbsolutePath(ByVal AbsulotePathString As String, Optional ByVal DrawWidth As Long = 1, Optional ByVal OutlineColorARGB As Color = Nothing, Optional ByVal FillColorARGB As Color = Nothing, Optional ByVal OutLined As Boolean = True, Optional ByVal Filled As Boolean = True, Optional ByVal l_PenAlignment As Drawing2D.PenAlignment = Drawing2D.PenAlignment.Inset, Optional ByVal l_PenDashStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid, Optional ByVal SpecialFillBrush As Brush = Nothing, Optional ByVal GradientMergeOutlineAndIneerFillPrecents As Long = 0, Optional ByVal l_PenDashCap As Drawing2D.DashCap = Drawing2D.DashCap.Flat, Optional ByVal l_OutlineJoinMode As Drawing2D.LineJoin = Drawing2D.LineJoin.Miter)

        If OutlineColorARGB = Nothing Then OutlineColorARGB = Color.Black
        If FillColorARGB = Nothing Then FillColorARGB = Color.Black
        '--------
        Dim ObjGPath As Drawing2D.GraphicsPath
        Dim TmpPen As Pen
        Dim TmpSolidBrush As SolidBrush
        Dim DisableDashStyleOutLine As Boolean
        '--------
        DisableDashStyleOutLine = False
        ' The token is searched for anywhere in the string. When it is present the outline keeps
        ' the default solid style, flat caps and miter join, whatever arguments were passed.
        If InStr(AbsulotePathString, "DisableDashStyleAndCap") > 0 _
                Then DisableDashStyleOutLine = True
        '-----------------------------------------------------------
        ObjGPath = New Drawing2D.GraphicsPath(Drawing2D.FillMode.Alternate)
        ' The string is parsed with its first five fields skipped and the last figure closed by
        ' default.
        TranslateStringPathToGdiPlusPath(ObjGPath, AbsulotePathString)

        If Filled = True Then
            TmpSolidBrush = New SolidBrush(FillColorARGB)

            If SpecialFillBrush Is Nothing = False Then
                '------------------------------------------------------------------
                Related_Graphics.FillPath(SpecialFillBrush, ObjGPath)
                '------------------------------------------------------------------
            ElseIf GradientMergeOutlineAndIneerFillPrecents > 0 And GradientMergeOutlineAndIneerFillPrecents <= 100 Then
                '-------------------------------------------------------------------
                Dim ColorsList(0 To 3) As Color, PosListings(0 To 3) As Single
                Dim ObjLineverGradBrush As Drawing2D.PathGradientBrush
                '-------------------------------------------------------------------
                ColorsList(0) = OutlineColorARGB
                ColorsList(1) = OutlineColorARGB
                ColorsList(2) = FillColorARGB
                ColorsList(3) = FillColorARGB
                PosListings(0) = 0
                PosListings(1) = 0.0001
                ' Same stops as the polygon version but with a 0.0001 outline band. For example,
                ' p=50 puts the pure fill color at 0.50005 of the way from the path edge to its
                ' center.
                PosListings(2) = 0.0001 + ((0.9999 * (GradientMergeOutlineAndIneerFillPrecents / 100)))
                PosListings(3) = 1
                '-------------------------------------------------------------------
                ObjLineverGradBrush = New Drawing2D.PathGradientBrush(ObjGPath)
                ObjLineverGradBrush.WrapMode = Drawing2D.WrapMode.Tile
                Dim objColorBlend As New Drawing2D.ColorBlend
                objColorBlend.Colors = ColorsList
                objColorBlend.Positions = PosListings
                ObjLineverGradBrush.InterpolationColors = objColorBlend
                '-------------------------------------------------------------------
                Related_Graphics.FillPath(ObjLineverGradBrush, ObjGPath)
                ObjLineverGradBrush.Dispose() : ObjLineverGradBrush = Nothing
            Else
                Related_Graphics.FillPath(TmpSolidBrush, ObjGPath)
            End If
        End If
        '----------------------------------------------------------------------------------------
        If OutLined = True And GradientMergeOutlineAndIneerFillPrecents = 0 Then
            TmpPen = New Pen(OutlineColorARGB, GetVisibleDrawWidth(DrawWidth))
            TmpPen.Alignment = l_PenAlignment
            ' Dash style, dash cap and line join are applied only when the disable token is
            ' absent. Pen alignment is applied either way.
            If DisableDashStyleOutLine = False Then
                TmpPen.DashStyle = l_PenDashStyle   ' Pen Style
                TmpPen.DashCap = l_PenDashCap   ' Pen Dash Cap
                TmpPen.LineJoin = l_OutlineJoinMode
            End If
            Related_Graphics.DrawPath(TmpPen, ObjGPath)
        End If
        If ObjGPath IsNot Nothing Then ObjGPath.Dispose() : ObjGPath = Nothing
        '----------------------------------------------------------------------------------------
        If TmpSolidBrush Is Nothing = False Then TmpSolidBrush.Dispose() : TmpSolidBrush = Nothing
        If TmpPen Is Nothing = False Then TmpPen.Dispose() : TmpPen = Nothing
    End Sub

    ''' <summary>
    ''' Blurs the bitmap last given to SetImageBitmap in place, through the native GDI+ effect
    ''' functions, with a radius of 10. Nothing happens when the effect handle cannot be created.
    ''' </summary>
    Public Sub ApplyGuassianBlurEffect()
        Dim BlurEffect As Long
        Dim TmpHandle As Runtime.InteropServices.HandleRef
        '-----------------------------------------------------------------------------------
        BlurEffect = CreateEffect(GdiPlusAPI.eEffects.BlurEffect)
        '-----------------------------------------------------------------------------------
        If BlurEffect <> 0 Then
            ' Reflection reads Image's private nativeImage field to get the native bitmap handle.
            ' The HandleRef keeps the managed bitmap alive during the native call.
            TmpHandle = New Runtime.InteropServices.HandleRef(pBitmap, GetType(Image).GetField("nativeImage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(pBitmap))
            ' The effect is applied only when setting its parameters returns 0, the GDI+ success
            ' status.
            If SetBlurParameters(BlurEffect, 10) = 0 Then
                GdiPlusAPI.GdipBitmapApplyEffect(TmpHandle, BlurEffect, 0, 0, 0, 0)
            End If
            ' The effect handle is deleted whether or not applying the effect succeeded, so it is
            ' not left behind.
            GdiPlusAPI.GdipDeleteEffect(BlurEffect)
        End If
        '--------------------------------
    End Sub

    ''' <summary>
    ''' Maps an effect enum value to its identifier string and asks GDI+ to create the effect. An
    ''' unrecognized value leaves the function through Exit Function, so it returns 0, which callers
    ''' read as "no effect".
    ''' </summary>
    Private Function CreateEffect(ByVal lEffect As GdiPlusAPI.eEffects) As Long
        Dim sGUID As String, hEffect As Long
        Dim lPart1 As Long, lPart2 As Long, lPart3 As Long, lPart4 As Long

        Select Case lEffect
            Case GdiPlusAPI.eEffects.BlurEffect
                sGUID = "633C80A4-1843-482b-9EF2-BE2834C5FDD4"
            Case GdiPlusAPI.eEffects.BrightnessContrastEffect
                sGUID = "D3A1DBE1-8EC4-4c17-9F4C-EA97AD1C343D"
            Case GdiPlusAPI.eEffects.ColorBalanceEffect
                sGUID = "537E597D-251E-48da-9664-29CA496B70F8"
            Case GdiPlusAPI.eEffects.ColorCurveEffect
                sGUID = "DD6A0022-58E4-4a67-9D9B-D48EB881A53D"
            Case GdiPlusAPI.eEffects.ColorLUTEffect
                sGUID = "A7CE72A9-0F7F-40d7-B3CC-D0C02D5C3212"
            Case GdiPlusAPI.eEffects.ColorMatrixEffect
                sGUID = "718F2615-7933-40e3-A511-5F68FE14DD74"
            Case GdiPlusAPI.eEffects.HueSaturationEffect
                sGUID = "8B2DD6C3-EB07-4d87-A5F0-7108E26A9C5F"
            Case GdiPlusAPI.eEffects.LevelEffect
                sGUID = "99C354EC-2A31-4f3a-8C34-17A803B33A25"
            Case GdiPlusAPI.eEffects.RedEyeCorrectionEffect
                sGUID = "74D29D05-69A4-4266-9549-3CC52836B632"
            Case GdiPlusAPI.eEffects.SharpenEffect
                sGUID = "63CBF3EE-C526-402c-8F71-62C540BF5142"
            Case GdiPlusAPI.eEffects.TintEffect
                sGUID = "1077AF00-2848-4441-9489-44AD4C2D7A2C"
            Case Else
                Exit Function
        End Select

        ' With the dashes removed, the identifier is a plain run of hex digits that splits into
        ' four 8-digit pieces.
        sGUID = Replace(sGUID, "-", "")

        ' The pieces start at characters 1, 9, 17 and 25. Each is read as hex through Val with the
        ' "&H" prefix and passed to the native call as one of four integers.
        lPart1 = Val("&H" & Left(sGUID, 8))
        lPart2 = Val("&H" & Mid$(sGUID, 9, 8))
        lPart3 = Val("&H" & Mid$(sGUID, 17, 8))
        lPart4 = Val("&H" & Mid$(sGUID, 25, 8))

        ' The native function writes the new effect handle into hEffect, and that handle becomes
        ' the return value.
        GdiPlusAPI.GdipCreateEffect(lPart1, lPart2, lPart3, lPart4, hEffect)

        CreateEffect = hEffect
    End Function

    ''' <summary>
    ''' Fills the sharpen parameter structure and passes it with its Len size to
    ''' GdipSetEffectParameters, returning the GDI+ status code, where 0 means success.
    ''' </summary>
    Private Function SetSharpenParameters(ByVal iEffect As Long, ByVal Radius As Single, ByVal amount As Single) As Long

        'Define Structure
        Dim SharpenParameters As GdiPlusAPI.SharpenParameters

        SharpenParameters.Radius = Radius
        SharpenParameters.amount = amount

        SetSharpenParameters = GdiPlusAPI.GdipSetEffectParameters(iEffect, SharpenParameters, Len(SharpenParameters))
    End Function

    ''' <summary>
    ''' Sets the blur radius and expansion flag on an effect handle, returning the GDI+ status code
    ''' that ApplyGuassianBlurEffect checks against 0.
    ''' </summary>
    Private Function SetBlurParameters(ByVal iEffect As Long, ByVal Radius As Single) As Long
        Dim BlurParameters As GdiPlusAPI.BlurParameters

        BlurParameters.Radius = Radius
        ' ExpandEdges=1 sets the structure's edge-expansion flag to true for the blur.
        BlurParameters.ExpandEdges = 1

        SetBlurParameters = GdiPlusAPI.GdipSetEffectParameters(iEffect, BlurParameters, Len(BlurParameters))
    End Function

    ''' <summary>
    ''' Fills the brightness and contrast levels and passes the structure with its Len size to
    ''' GdipSetEffectParameters, returning the GDI+ status code.
    ''' </summary>
    Private Function SetBrightnessContrastParameters(ByVal iEffect As Long, ByVal brightnessLevel As Long, ByVal contrastLevel As Long) As Long
        Dim tmpBrightnessContrastParameters As GdiPlusAPI.BrightnessContrastParameters

        tmpBrightnessContrastParameters.brightnessLevel = brightnessLevel
        tmpBrightnessContrastParameters.contrastLevel = contrastLevel

        SetBrightnessContrastParameters = GdiPlusAPI.GdipSetEffectParameters(iEffect, tmpBrightnessContrastParameters, Len(tmpBrightnessContrastParameters))
    End Function

End Class
