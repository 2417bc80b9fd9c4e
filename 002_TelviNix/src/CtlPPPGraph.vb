''' <summary>
''' A user control that draws a private ClsPPPCustomCurve in PicGraph and lets the user drag its
''' control points with the mouse. LinkToPPPCustomCurve fills RelatedCustomCurve. Each edit method
''' changes that curve and then calls RefreshGraph, which also recomputes the xRatio/yRatio scale
''' and the ControlPoints array that the mouse handlers read. MouseMove hit-tests points to set
''' OptionalActivePointIDX. MouseDown promotes it to ActualActivePointIDX and records the start
''' position, and later moves shift that point by the scaled drag distance. Edits raise CurveChanged
''' at once and restart TimerCurveChangedStable, so CurveChangedStable follows on the next tick
''' without a restart.
''' </summary>
Public Class CtlPPPGraph
#Region "All the Internal Definitions"
    Public Sub New()

        ' This call is required by the Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If ((CDbl(SystemColors.Control.R) + SystemColors.Control.G + SystemColors.Control.B) / 3 > 180) Then
            GraphBodyBackColor = SystemColors.ControlLight
            GraphBodyAxisXLinesColor = SystemColors.Control
            GraphBodyAxisYLinesColor = SystemColors.Control
            GraphCurveColor = System.Drawing.Color.FromArgb(255, &H80, &H80, &H80)
        End If
    End Sub

    Private Sub CtlPPPGraph_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = SystemColors.Control
        Try
            SkinSoft.VisualStyler.VisualStyler.ApplyExcludeTag(LblAxisY, False)
        Catch ex As Exception

        End Try

        ' All four labels take the X axis colour; GraphAxisYcolor is used only for the Y axis
        ' line.
        LblTitle.ForeColor = GraphAxisXcolor
        LblAxisX.ForeColor = GraphAxisXcolor
        LblAxisY.ForeColor = GraphAxisXcolor
        LblCoards.ForeColor = GraphAxisXcolor
    End Sub

    Private Sub CtlPPPGraph_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Keeps the plot 55 pixels shorter than the control but never under 50 pixels, e.g. a
        ' 200-high control gives 145 and a 90-high one gives 50, then redraws at the new size.
        PicGraph.Height = IIf(Me.Height - 55 > 50, Me.Height - 55, 50)
        RefreshGraph()
    End Sub

    Public Sub LinkToPPPCustomCurve(ByRef l_CustomCurve As ClsPPPCustomCurve, Optional ByVal RaiseCurvedChangedEvents As Boolean = True)
        ' Cleared first so CloneTo fills RelatedCustomCurve from the caller's curve; with no
        ' curve, a default S-shaped brightness curve is built instead.
        RelatedCustomCurve = Nothing
        If Not l_CustomCurve Is Nothing Then
            l_CustomCurve.CloneTo(RelatedCustomCurve)
        Else
            RelatedCustomCurve = New ClsPPPCustomCurve("Default Curve", PPPCommonCurveTypes.S_ShapedCurve,
                                 PPPCustomCurveChannel.Brightness, PPPCustomCurveChannel.Brightness, 0.5, True)
        End If
        ' Selection resets to the first point because the old index may not exist in the new
        ' curve.
        ActualActivePointIDX = 0
        RefreshGraph()
        If RaiseCurvedChangedEvents Then
            RaiseEvent CurveChanged(RelatedCustomCurve)
            ' Toggling Enabled restarts the countdown, so a burst of changes yields one
            ' CurveChangedStable after the last.
            TimerCurveChangedStable.Enabled = False
            TimerCurveChangedStable.Enabled = True
        End If
    End Sub

    Private Sub TimerCurveChangedStable_Tick(sender As Object, e As EventArgs) Handles TimerCurveChangedStable.Tick
        ' Disabled first so CurveChangedStable fires once per restart instead of on every
        ' interval.
        TimerCurveChangedStable.Enabled = False
        RaiseEvent CurveChangedStable(RelatedCustomCurve)
    End Sub

    Private Sub PicGraph_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicGraph.MouseMove
        ' ControlPoints is only filled by a successful RefreshGraph, so nothing can be hit or
        ' dragged before the first draw.
        If ControlPoints Is Nothing Then Exit Sub
        If ControlPointMoving Then
            ' Drag distance since mouse down, in curve units and rounded to whole units. Screen X
            ' grows rightwards and Y downwards, hence the subtract below for X and add for Y. E.g.
            ' with xRatio 2, a 10-pixel drag right gives tmpX -5, and X rises by 5.
            Dim tmpX As Integer = (CInt((MouseDownX - e.X) / xRatio))
            Dim tmpY As Integer = (CInt((MouseDownY - e.Y) / yRatio))

            ' Offsets apply to the value captured at mouse down, not to the current one, so
            ' rounding does not build up across moves.
            Dim CurrValue As System.Drawing.PointF = MouseDownActivePointValue

            ' The first and last points move only vertically, keeping the curve's X span fixed.
            If Not (ActualActivePointIDX = 0 Or ActualActivePointIDX = UBound(ControlPoints)) Then
                CurrValue.X -= tmpX
                CurrValue.X = LimitValue(CurrValue.X, RelatedCustomCurve.X_AxisMin, RelatedCustomCurve.X_AxisMax)
            End If

            CurrValue.Y += tmpY
            CurrValue.Y = LimitValue(CurrValue.Y, RelatedCustomCurve.Y_AxisMin, RelatedCustomCurve.Y_AxisMax)
            LblCoards.Text = "X=" & CurrValue.X & ", Y=" & CurrValue.Y
            RelatedCustomCurve.SetPointValue(ActualActivePointIDX, CurrValue)
            RefreshGraph()
            ' Raised on every move; unlike the edit methods, this path does not restart the stable
            ' timer.
            RaiseEvent PointMoving(RelatedCustomCurve)
        Else
            PicGraph.Cursor = Cursors.Arrow
            OptionalActivePointIDX = -1
            ' Not dragging: the first point that IsPointInSquare accepts with size 4 becomes the
            ' candidate. Both sides are in curve units offset from the axis minimum, so 4 is not a
            ' pixel distance.
            For idx As Integer = 0 To UBound(ControlPoints)
                Dim tmpMouseX As Integer = (CInt((e.X - GraphX) / xRatio))
                ' Y is measured upward from the plot's bottom edge, matching RefreshGraph's
                ' l_Bottom.
                Dim tmpMouseY As Integer = (CInt(((PicGraph.Height - e.Y - GraphY)) / yRatio))
                If IsPointInSquare(ControlPoints(idx).X - RelatedCustomCurve.X_AxisMin, ControlPoints(idx).Y -
                        RelatedCustomCurve.Y_AxisMin, 4, tmpMouseX, tmpMouseY) = True Then
                    OptionalActivePointIDX = idx
                    PicGraph.Cursor = Cursors.SizeAll
                    Exit Sub
                End If
            Next
        End If
    End Sub

    Private Sub PicGraph_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicGraph.MouseDown
        ' Only a point highlighted by the preceding MouseMove can be grabbed; clicks elsewhere
        ' keep the current selection.
        If Not OptionalActivePointIDX = -1 Then
            ControlPointMoving = True
            MouseDownX = e.X
            MouseDownY = e.Y
            ActualActivePointIDX = OptionalActivePointIDX
            MouseDownActivePointValue = RelatedCustomCurve.GetPointValue(ActualActivePointIDX)
            LblCoards.Visible = True
            LblCoards.Text = "X=" & MouseDownActivePointValue.X & ", Y=" & MouseDownActivePointValue.Y
            RefreshGraph()
            RaiseEvent PointMoveStarted()
        End If
    End Sub

    Private Sub PicGraph_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicGraph.MouseUp
        If ControlPointMoving Then
            RaiseEvent PointMoveEnded(RelatedCustomCurve)
            ' Cleared so MouseMove goes back to hit-testing.
            ControlPointMoving = False
        End If
    End Sub

    Public ReadOnly Property ActivePointIDX As Integer
        Get
            Return ActualActivePointIDX
        End Get
    End Property

    Public Sub DeleteActivePoint()
        If RelatedCustomCurve Is Nothing Then Exit Sub
        ' The end points, index 0 and the last, cannot be deleted, so the curve always keeps its
        ' ends.
        If (ActualActivePointIDX > 0) And (ActualActivePointIDX < RelatedCustomCurve.CurvePointsCount - 1) Then
            RelatedCustomCurve.DeletCurvePoint(ActualActivePointIDX)
            RefreshGraph()
            RaiseEvent CurveChanged(RelatedCustomCurve)
            TimerCurveChangedStable.Enabled = False
            TimerCurveChangedStable.Enabled = True
        Else
            MsgBox("The Selected Control Point Cannot Be Deleted")
        End If
    End Sub

    Public Sub FlipGarphH()
        If RelatedCustomCurve Is Nothing Then Exit Sub
        RelatedCustomCurve.CurveFlipH()
        RefreshGraph()
        RaiseEvent CurveChanged(RelatedCustomCurve)
        TimerCurveChangedStable.Enabled = False
        TimerCurveChangedStable.Enabled = True
    End Sub

    Public Sub FlipGarphV()
        If RelatedCustomCurve Is Nothing Then Exit Sub
        RelatedCustomCurve.CurveFlipV()
        RefreshGraph()
        RaiseEvent CurveChanged(RelatedCustomCurve)
        TimerCurveChangedStable.Enabled = False
        TimerCurveChangedStable.Enabled = True
    End Sub

    Public Sub AddPointToGraph(Optional ByVal AddPointToTheRight As Boolean = False, Optional ByVal CopyPoint As Boolean = False)
        If RelatedCustomCurve Is Nothing Then Exit Sub
        ' Inserts next to the selected point; AddPointToCurve decides the side and whether the
        ' value is copied, and the selected index is left unchanged.
        RelatedCustomCurve.AddPointToCurve(ActivePointIDX, AddPointToTheRight, CopyPoint)
        RefreshGraph()
        RaiseEvent CurveChanged(RelatedCustomCurve)
        TimerCurveChangedStable.Enabled = False
        TimerCurveChangedStable.Enabled = True
    End Sub

    ''' <summary>
    ''' Redraws the linked curve into PicGraph: grid, axes, curve and control points. A curve value
    ''' (X, Y) lands at GraphX + (X - X_AxisMin) * xRatio across and GraphY + (Y - Y_AxisMin) *
    ''' yRatio up from the bottom edge, the mapping the mouse handlers invert.
    ''' </summary>
    Public Sub RefreshGraph()
        ' Skips drawing when there is no curve or the box cannot hold the margins plus 10 pixels;
        ' the ratios and ControlPoints then keep their previous values.
        If RelatedCustomCurve Is Nothing OrElse PicGraph.Width <= GraphX + 10 OrElse PicGraph.Height <= GraphY + 10 Then Exit Sub
        GraphWi = PicGraph.Width - GraphX - 8
        GraphHe = PicGraph.Height - GraphY - 8
        ' Pixels per curve unit: a 233-wide box gives GraphWi 233-25-8=200, and an axis of 0..255
        ' gives xRatio ≈ 0.78.
        xRatio = GraphWi / (RelatedCustomCurve.X_AxisMax - RelatedCustomCurve.X_AxisMin)
        yRatio = GraphHe / (RelatedCustomCurve.Y_AxisMax - RelatedCustomCurve.Y_AxisMin)
        ControlPoints = RelatedCustomCurve.GetCurvePoints()
        Dim l_Bottom As Integer = PicGraph.Height - GraphY
        ' A new bitmap is drawn each time and swapped in at the end, and the previous image is
        ' disposed.
        Dim l_Bmp As New Bitmap(PicGraph.Width, PicGraph.Height)
        Using g As Graphics = Graphics.FromImage(l_Bmp)
            g.Clear(Me.BackColor)
            g.FillRectangle(New SolidBrush(GraphBodyBackColor), GraphX, l_Bottom - GraphHe, GraphWi, GraphHe)
            ' With xAxisLines 5, four interior gridlines split the body into fifths.
            For i As Integer = 1 To CInt(xAxisLines) - 1
                Dim l_X As Integer = GraphX + CInt(GraphWi * i / xAxisLines)
                g.DrawLine(New Pen(GraphBodyAxisXLinesColor), l_X, l_Bottom - GraphHe, l_X, l_Bottom)
            Next
            For i As Integer = 1 To CInt(yAxisLines) - 1
                Dim l_Y As Integer = l_Bottom - CInt(GraphHe * i / yAxisLines)
                g.DrawLine(New Pen(GraphBodyAxisYLinesColor), GraphX, l_Y, GraphX + GraphWi, l_Y)
            Next
            g.DrawLine(New Pen(GraphAxisXcolor), GraphX, l_Bottom, GraphX + GraphWi, l_Bottom)
            g.DrawLine(New Pen(GraphAxisYcolor), GraphX, l_Bottom, GraphX, l_Bottom - GraphHe)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            If RelatedCustomCurve.PPPCLSPathVectorial IsNot Nothing AndAlso RelatedCustomCurve.PPPCLSPathVectorial.ClsPath IsNot Nothing Then
                Using l_Path As Drawing2D.GraphicsPath = CType(RelatedCustomCurve.PPPCLSPathVectorial.ClsPath.Clone, Drawing2D.GraphicsPath)
                    ' Scales by xRatio and -yRatio and offsets so that X_AxisMin lands on GraphX
                    ' and Y_AxisMin on l_Bottom, flipping Y upward. Transforming a clone leaves
                    ' the curve's own path untouched.
                    l_Path.Transform(New Drawing2D.Matrix(CSng(xRatio), 0, 0, CSng(-yRatio), CSng(GraphX - RelatedCustomCurve.X_AxisMin * xRatio), CSng(l_Bottom + RelatedCustomCurve.Y_AxisMin * yRatio)))
                    g.DrawPath(New Pen(GraphCurveColor, 2), l_Path)
                End Using
            End If
            If ControlPoints IsNot Nothing Then
                For idx As Integer = 0 To UBound(ControlPoints)
                    Dim l_X As Single = CSng(GraphX + (ControlPoints(idx).X - RelatedCustomCurve.X_AxisMin) * xRatio)
                    Dim l_Y As Single = CSng(l_Bottom - (ControlPoints(idx).Y - RelatedCustomCurve.Y_AxisMin) * yRatio)
                    ' Each point is an 8-pixel outer square, in the active colour when selected,
                    ' with a 4-pixel inner square centred on it.
                    g.FillRectangle(New SolidBrush(IIf(idx = ActualActivePointIDX, GraphControlOuterActivePointColor, GraphControlOuterPointColor)), l_X - 4, l_Y - 4, 8, 8)
                    g.FillRectangle(New SolidBrush(GraphControlInnerPointColor), l_X - 2, l_Y - 2, 4, 4)
                Next
            End If
        End Using
        If PicGraph.Image IsNot Nothing Then PicGraph.Image.Dispose()
        PicGraph.Image = l_Bmp
        LblTitle.Text = RelatedCustomCurve.CurveName
        LblAxisX.Text = RelatedCustomCurve.X_AxisName
        LblAxisY.Text = RelatedCustomCurve.Y_AxisName
    End Sub

    ''' <summary>
    ''' Mirrors a pixel coordinate across the box width, e.g. 30 in a 200-wide box gives 170.
    ''' </summary>
    Private Function GetIverseX(ByVal xSrc As Object) As Integer
        GetIverseX = PicGraph.Width - xSrc
    End Function

    Private Function GetIverseY(ByVal ySrc As Object) As Integer
        GetIverseY = PicGraph.Height - ySrc
    End Function

    ''' <summary>
    ''' Defaults for a dark theme; the constructor swaps in lighter ones when the system control
    ''' colour is light.
    ''' </summary>
    Public GraphBodyBackColor As Color = SystemColors.ControlDarkDark
    Public GraphBodyAxisXLinesColor As Color = SystemColors.ControlDark
    Public GraphBodyAxisYLinesColor As Color = SystemColors.ControlDark
    Public GraphAxisXcolor As Color = SystemColors.ControlText
    Public GraphAxisYcolor As Color = SystemColors.ControlText
    Public GraphCurveColor As Color = Color.Gray
    Public GraphControlInnerPointColor As Color = Color.Black
    Public GraphControlOuterPointColor As Color = Color.LightGray
    Public GraphControlOuterActivePointColor As Color = Color.White
    Public xAxisLines As Double = 5
    Public yAxisLines As Double = 5
    ''' <summary>
    ''' Left and bottom margins in pixels between the PictureBox edge and the plot body.
    ''' </summary>
    Private GraphX As Integer = 25
    Private GraphY As Integer = 22
    ''' <summary>
    ''' Plot body size, recomputed by every successful RefreshGraph.
    ''' </summary>
    Private GraphWi As Integer = 100
    Private GraphHe As Integer = 100
    Private RelatedCustomCurve As ClsPPPCustomCurve
    Private ControlPoints() As System.Drawing.PointF
    Private xRatio As Double
    Private yRatio As Double
    Private ControlPointMoving As Boolean = False
    ''' <summary>
    ''' -1 means no point is under the cursor; MouseMove sets it and MouseDown reads it.
    ''' </summary>
    Private OptionalActivePointIDX As Integer = -1
    ''' <summary>
    ''' Selected point, drawn highlighted and used by delete and add.
    ''' </summary>
    Private ActualActivePointIDX As Integer = 0
    Private MouseDownX As Integer
    Private MouseDownY As Integer
    Private MouseDownActivePointValue As System.Drawing.PointF
#End Region

#Region "Events"
    Public Event PointMoveStarted()
    ''' <summary>
    ''' Handlers get RelatedCustomCurve ByRef, so they can change the control's own curve object.
    ''' </summary>
    Public Event PointMoveEnded(ByRef ChangedCurve As ClsPPPCustomCurve)
    Public Event PointMoving(ByRef ChangedCurve As ClsPPPCustomCurve)
    Public Event CurveChanged(ByRef ChangedCurve As ClsPPPCustomCurve)
    Public Event CurveChangedStable(ByRef ChangedCurve As ClsPPPCustomCurve)
#End Region
End Class
