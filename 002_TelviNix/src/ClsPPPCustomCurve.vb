' Keeps an editable curve as an array of control points on axes that run 0 to 100 by default, and
' rebuilds a smoothed vector path from those points each time they change, because the path alone
' is used for evaluation and rendering. Presets built by the constructor, point edits, flips and
' the string loader all end with a call to CreatePath_AsCurve, so the points and the path stay in
' step. GetClassDataToString and SetClassDataFromString round-trip every setting through a
' delimited name/value string, and CloneTo is built on that pair. RenderCurve flattens the path
' into a 256-entry byte lookup table and hands it, pinned, to a bitmap routine together with the
' input and output channels.
Option Strict Off
Option Explicit On

''' <summary>
''' PPPv6.5 NEW! : make for render a color gradianet curve on title for use in paint tools and board colors Output curves (example for brush sensetive output or sruface color)
''' </summary>
''' <remarks></remarks>
Public Class ClsPPPCustomCurve
    ''' <summary>
    ''' Separators placed between items and between a field name and its value in the serialized
    ''' string; both are also passed to the header builder so the parser can split the same text.
    ''' </summary>
    Public Const ClsPPPCommonCurveInfoStringItemSplitter = "<CPCRV_IS>"
    Public Const ClsPPPCommonCurveInfoStringValueSplitter = "<CPCRV_VS>"

    Public CurveName As String = "Custom Curve"
    Public AutoSetAxisCaption As Boolean = True
    Public X_AxisName As String = ("Axis X")
    Public X_AxisMin As Double = 0
    Public X_AxisMax As Double = 100
    Public Y_AxisName As String = ("Axis Y")
    Public Y_AxisMin As Double = 0
    Public Y_AxisMax As Double = 100
    ''' <summary>
    ''' Tension passed to the path builder on every rebuild, so changing it only takes effect at the
    ''' next point edit, load or constructor call.
    ''' </summary>
    Public CurveTens As Double = 0.5

    Private CurveVectorialPath As Cls2010PathVectorial
    Private GraphPoints() As PointF
    Private l_InputChannel As PPPCustomCurveChannel = PPPCustomCurveChannel.Brightness
    Private l_OutputChannel As PPPCustomCurveChannel = PPPCustomCurveChannel.Brightness
    Private l_CurveEnabled As Boolean = True
    Private l_CurveRenderMode As CurveRenderMode = CurveRenderMode.RenderOnActiveLayer

    ''' <summary>
    ''' The channels are set through their properties, so when AutoSetAxisCaption is True the axis
    ''' names are replaced by channel captions here. Each preset's points are given in the default 0
    ''' to 100 axis space; BrushDynamicDefualt alone widens Y to -100..100, so its flat line at Y 0
    ''' sits mid-range.
    ''' </summary>
    Sub New(Optional NewCurveName As String = "Default Curve", Optional NewCurveShape As PPPCommonCurveTypes = PPPCommonCurveTypes.S_ShapedCurve, Optional ChannelIn As PPPCustomCurveChannel = PPPCustomCurveChannel.Brightness, Optional ChannelOut As PPPCustomCurveChannel = PPPCustomCurveChannel.Brightness, Optional cTens As Single = 0.5, Optional CurveEnableByDefualt As Boolean = True)
        Me.CurveEnabled = CurveEnableByDefualt
        Me.CurveName = NewCurveName
        Me.InputChannel = ChannelIn
        Me.OutputChannel = ChannelOut
        Me.CurveTens = cTens
        CurveVectorialPath = New Cls2010PathVectorial
        CurveVectorialPath.ScaleMode = PathScaleMode.Mode_ZoomScale
        Select Case NewCurveShape
            Case PPPCommonCurveTypes.OutEqualToIn
                ReDim GraphPoints(1)
                GraphPoints(0) = New PointF(0, 0)
                GraphPoints(1) = New PointF(100, 100)
            Case PPPCommonCurveTypes.OutEqualToMax
                ReDim GraphPoints(1)
                GraphPoints(0) = New PointF(0, 100)
                GraphPoints(1) = New PointF(100, 100)
            Case PPPCommonCurveTypes.S_ShapedCurve
                ReDim GraphPoints(3)
                GraphPoints(0) = New PointF(0, 0)
                GraphPoints(1) = New PointF(30, 15)
                GraphPoints(2) = New PointF(70, 85)
                GraphPoints(3) = New PointF(100, 100)
            Case PPPCommonCurveTypes.Bell_ShapedCurve1
                ReDim GraphPoints(4)
                GraphPoints(0) = New PointF(0, 0)
                GraphPoints(1) = New PointF(30, 20)
                GraphPoints(2) = New PointF(50, 100)
                GraphPoints(3) = New PointF(70, 20)
                GraphPoints(4) = New PointF(100, 0)
            Case PPPCommonCurveTypes.Bell_ShapedCurve2
                ReDim GraphPoints(5)
                GraphPoints(0) = New PointF(0, 0)
                GraphPoints(1) = New PointF(30, 20)
                GraphPoints(2) = New PointF(45, 90)
                GraphPoints(3) = New PointF(55, 90)
                GraphPoints(4) = New PointF(70, 20)
                GraphPoints(5) = New PointF(100, 0)
            Case PPPCommonCurveTypes.InvertOutputCurve 'obsolute extra shape in 2010 run this sub for updat old projacts as auto(ex.for usedon in old board colors and brushes..)
                ReDim GraphPoints(1)
                GraphPoints(0) = New PointF(0, 100)
                GraphPoints(1) = New PointF(100, 0)
            Case PPPCommonCurveTypes.CutoffTresholdCurve
                ReDim GraphPoints(3)
                GraphPoints(0) = New PointF(0, 0)
                GraphPoints(1) = New PointF(50, 0)
                GraphPoints(2) = New PointF(50, 100)
                GraphPoints(3) = New PointF(100, 100)
            Case PPPCommonCurveTypes.BrushDynamicDefualt
                ReDim GraphPoints(1)
                GraphPoints(0) = New PointF(0, 0)
                GraphPoints(1) = New PointF(100, 0)
                Me.Y_AxisMin = -100
                Me.Y_AxisMax = 100
        End Select

        ' Builds the path from the chosen preset; every later point change repeats this same call.
        Me.CurveVectorialPath.CreatePath_AsCurve(GraphPoints, CurveTens, False, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
    End Sub

    Public Overrides Function ToString() As String
        Return Me.CurveName
    End Function

    Public ReadOnly Property PPPCLSPathVectorial As Cls2010PathVectorial
        Get
            ' Exposes the live path object, not a copy, so callers see every rebuild.
            Return CurveVectorialPath
        End Get
    End Property
    Public Function GetCurvePoints() As PointF()
        ' Returns the internal array itself, so writing into it changes the points without
        ' rebuilding the path; SetPointValue or SetCustomCurvePoints rebuild it.
        Return GraphPoints
    End Function
    ''' <summary>
    ''' Out-of-range indexes are clamped instead of rejected: on a 4-point curve, index 10
    ''' overwrites point 3 and index -2 overwrites point 0.
    ''' </summary>
    Public Sub SetPointValue(PointIDX As Integer, PointValue As PointF)
        If PointIDX < 0 Then PointIDX = 0
        If PointIDX > UBound(GraphPoints) Then PointIDX = UBound(GraphPoints)
        GraphPoints(PointIDX) = PointValue

        Me.CurveVectorialPath.CreatePath_AsCurve(GraphPoints, CurveTens, False, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
    End Sub
    ''' <summary>
    ''' Uses the same clamping as SetPointValue, so a bad index returns the nearest end point.
    ''' </summary>
    Public Function GetPointValue(PointIDX As Integer) As PointF
        If PointIDX < 0 Then PointIDX = 0
        If PointIDX > UBound(GraphPoints) Then PointIDX = UBound(GraphPoints)
        Return GraphPoints(PointIDX)
    End Function

    ''' <summary>
    ''' Copies by serializing and reloading, so the target ends up with its own points array; a
    ''' Nothing target is replaced by a new default curve, which ByRef hands back to the caller.
    ''' </summary>
    Public Sub CloneTo(ByRef DesCurve As ClsPPPCustomCurve)
        If DesCurve Is Nothing Then DesCurve = New ClsPPPCustomCurve()
        DesCurve.SetClassDataFromString(Me.GetClassDataToString)
    End Sub
    ''' <summary>
    ''' Writes each field as name, value separator, value, item separator after a header tagged
    ''' "PPPCustomCurveStringData", version 1. Field names here must match the keys read in
    ''' SetClassDataFromString.
    ''' </summary>
    Public Function GetClassDataToString() As String
        Dim tStr As String = Nothing
        tStr = MdlMain.CreatePPPInfoStrHeader("PPPCustomCurveStringData", 1, ClsPPPCommonCurveInfoStringItemSplitter, ClsPPPCommonCurveInfoStringValueSplitter)

        tStr = tStr & "CurveName" & ClsPPPCommonCurveInfoStringValueSplitter & CurveName & ClsPPPCommonCurveInfoStringItemSplitter

        tStr = tStr & "AutoSetAxisCaption" & ClsPPPCommonCurveInfoStringValueSplitter & AutoSetAxisCaption & ClsPPPCommonCurveInfoStringItemSplitter

        tStr = tStr & "X_AxisName" & ClsPPPCommonCurveInfoStringValueSplitter & X_AxisName & ClsPPPCommonCurveInfoStringItemSplitter
        tStr = tStr & "X_AxisMin" & ClsPPPCommonCurveInfoStringValueSplitter & X_AxisMin & ClsPPPCommonCurveInfoStringItemSplitter
        tStr = tStr & "X_AxisMax" & ClsPPPCommonCurveInfoStringValueSplitter & X_AxisMax & ClsPPPCommonCurveInfoStringItemSplitter

        tStr = tStr & "Y_AxisName" & ClsPPPCommonCurveInfoStringValueSplitter & Y_AxisName & ClsPPPCommonCurveInfoStringItemSplitter
        tStr = tStr & "Y_AxisMin" & ClsPPPCommonCurveInfoStringValueSplitter & Y_AxisMin & ClsPPPCommonCurveInfoStringItemSplitter
        tStr = tStr & "Y_AxisMax" & ClsPPPCommonCurveInfoStringValueSplitter & Y_AxisMax & ClsPPPCommonCurveInfoStringItemSplitter

        tStr = tStr & "CurveTens" & ClsPPPCommonCurveInfoStringValueSplitter & CurveTens & ClsPPPCommonCurveInfoStringItemSplitter

        tStr = tStr & "InputChannel" & ClsPPPCommonCurveInfoStringValueSplitter & Me.InputChannel & ClsPPPCommonCurveInfoStringItemSplitter
        tStr = tStr & "OutputChannel" & ClsPPPCommonCurveInfoStringValueSplitter & Me.OutputChannel & ClsPPPCommonCurveInfoStringItemSplitter
        tStr = tStr & "CurveEnabled" & ClsPPPCommonCurveInfoStringValueSplitter & Me.CurveEnabled & ClsPPPCommonCurveInfoStringItemSplitter

        tStr = tStr & "CurveRenderMode" & ClsPPPCommonCurveInfoStringValueSplitter & Me.CurveRenderMode & ClsPPPCommonCurveInfoStringItemSplitter


        ' Points are written as "x,y" pairs joined by "~" in invariant culture so decimals parse
        ' the same anywhere; for example (0,0),(30,15.5) becomes "0,0~30,15.5".
        Dim cPID As Integer
        Dim tStr2 As String = ""
        For cPID = 0 To UBound(GraphPoints)
            tStr2 = tStr2 & GraphPoints(cPID).X.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & GraphPoints(cPID).Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & "~"
        Next
        ' Drops the trailing "~" added after the last pair.
        tStr2 = Mid(tStr2, 1, Len(tStr2) - 1)
        tStr = tStr & "CurvePointsStr" & ClsPPPCommonCurveInfoStringValueSplitter & tStr2 & ClsPPPCommonCurveInfoStringItemSplitter


        GetClassDataToString = tStr
    End Function
    ''' <summary>
    ''' Returns False when the header parse fails or error -1002002 is raised; any other error
    ''' resumes at the next line, so a missing or unreadable field leaves that property unchanged
    ''' and loading continues.
    ''' </summary>
    Public Function SetClassDataFromString(ClsStringData As String) As Boolean
        On Error GoTo ErrLn
        SetClassDataFromString = Nothing

        Dim ClsInfoClc As Collection = Nothing
        If PharsePPP_INFO_STRING(ClsStringData, ClsInfoClc) = False Then Exit Function

        '*** LOAD COMMON PROP : ************************************

        Me.CurveName = ClsInfoClc("CurveName").FieldValue
        ' The value from the string is converted to the field's type on assignment, since Option
        ' Strict is off.
        Me.AutoSetAxisCaption = ClsInfoClc("AutoSetAxisCaption").FieldValue

        ' When AutoSetAxisCaption is True, the later InputChannel and OutputChannel assignments
        ' overwrite the axis names loaded here with channel captions.
        Me.X_AxisName = ClsInfoClc("X_AxisName").FieldValue
        Me.X_AxisMin = ClsInfoClc("X_AxisMin").FieldValue
        Me.X_AxisMax = ClsInfoClc("X_AxisMax").FieldValue

        Me.Y_AxisName = ClsInfoClc("Y_AxisName").FieldValue
        Me.Y_AxisMin = ClsInfoClc("Y_AxisMin").FieldValue
        Me.Y_AxisMax = ClsInfoClc("Y_AxisMax").FieldValue

        Me.CurveTens = ClsInfoClc("CurveTens").FieldValue

        Me.InputChannel = CType(ClsInfoClc("InputChannel").FieldValue, PPPCustomCurveChannel)
        Me.OutputChannel = CType(ClsInfoClc("OutputChannel").FieldValue, PPPCustomCurveChannel)
        Me.CurveEnabled = CType(ClsInfoClc("CurveEnabled").FieldValue, Boolean)
        Me.CurveRenderMode = CType(ClsInfoClc("CurveRenderMode").FieldValue, CurveRenderMode)

        Dim str1 As String = ClsInfoClc("CurvePointsStr").FieldValue
        ' The number of "~" pieces sets the new point count: "0,0~50,40~100,100" gives three
        ' points.
        Dim vct() As String = Split(str1, "~")

        ReDim GraphPoints(UBound(vct))

        Dim LdID As Integer
        Dim vct2 As String()
        For LdID = 0 To UBound(GraphPoints)
            vct2 = Split(vct(LdID), ",")
            GraphPoints(LdID).X = Single.Parse(vct2(0), System.Globalization.CultureInfo.InvariantCulture)
            GraphPoints(LdID).Y = Single.Parse(vct2(1), System.Globalization.CultureInfo.InvariantCulture)
        Next

        ' Rebuilds the path so it matches the loaded points and tension.
        Me.CurveVectorialPath.CreatePath_AsCurve(GraphPoints, CurveTens, False, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)

6:
        SetClassDataFromString = True
        Exit Function
ErrLn:
        Select Case Err.Number
            Case -1002002
                SetClassDataFromString = False
                Exit Function
            Case Else
                Resume Next
        End Select
    End Function

    'PPPv6.7_3 (optimize:) ********************************************************
    Public Property CurveEnabled As Boolean
        Get
            Return l_CurveEnabled
        End Get
        Set(value As Boolean)
            l_CurveEnabled = value
        End Set
    End Property
    Public ReadOnly Property CurvePointsCount As Integer
        Get
            ' When no points exist nothing is returned, so the Integer default of 0 comes back.
            If GraphPoints IsNot Nothing Then Return UBound(GraphPoints) + 1
        End Get
    End Property
    Public Property CurveRenderMode As CurveRenderMode
        Get
            Return l_CurveRenderMode
        End Get
        Set(value As CurveRenderMode)
            l_CurveRenderMode = value
        End Set
    End Property
    ''' <summary>
    ''' Copies element by element into a fresh array, so later changes to the caller's array do not
    ''' reach the curve. A Nothing argument keeps the current points but still rebuilds the path.
    ''' </summary>
    Public Sub SetCustomCurvePoints(ByRef PointsArr() As PointF)
        If PointsArr IsNot Nothing Then
            ReDim GraphPoints(UBound(PointsArr))
            For iR = 0 To UBound(GraphPoints)
                GraphPoints(iR) = PointsArr(iR)
            Next
        End If

        CurveVectorialPath.CreatePath_AsCurve(GraphPoints, CurveTens, False, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
    End Sub
    ''' <summary>
    ''' Reads a 1-based Collection of PointF values; an empty or Nothing collection keeps the
    ''' current points, so deleting the only point left changes nothing.
    ''' </summary>
    Public Sub SetCustomCurvePoints(ByRef PointsClc As Collection)
        If PointsClc IsNot Nothing AndAlso PointsClc.Count > 0 Then
            ReDim GraphPoints(PointsClc.Count - 1)
            For iR = 0 To UBound(GraphPoints)
                GraphPoints(iR) = CType(PointsClc(iR + 1), PointF)
            Next
        End If

        CurveVectorialPath.CreatePath_AsCurve(GraphPoints, CurveTens, False, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
    End Sub
    ''' <summary>
    ''' Returns a 1-based Collection copy of the points for the insert, delete and flip helpers, or
    ''' Nothing when there are no points.
    ''' </summary>
    Private Function GetPointClc() As Collection
        If GraphPoints IsNot Nothing Then
            GetPointClc = New Collection()
            For ix = 0 To UBound(GraphPoints)
                GetPointClc.Add(GraphPoints(ix))
            Next
        End If
    End Function
    ''' <summary>
    ''' Converts the zero-based index to the Collection's 1-based position before removing, then
    ''' rebuilds both the array and the path.
    ''' </summary>
    Public Sub DeletCurvePoint(PointIDX As Integer)
        Dim PnObjClc As Collection = GetPointClc()
        If PnObjClc IsNot Nothing Then
            PnObjClc.Remove(PointIDX + 1)
            SetCustomCurvePoints(PnObjClc)
        End If
    End Sub
    ''' <summary>
    ''' Mirrors X against X_AxisMax alone: with the default 0..100 axis, X 30 becomes 70. Each
    ''' mirrored point is inserted before position 1, which reverses the order so the points still
    ''' run from left to right.
    ''' </summary>
    Public Sub CurveFlipH()
        Dim PnObjClc As Collection = GetPointClc()
        Dim PnObjClNew As New Collection()
        If PnObjClc IsNot Nothing Then
            For ix = 1 To PnObjClc.Count
                Dim tPn As PointF = CType(PnObjClc(ix), PointF)
                tPn.X = Me.X_AxisMax - tPn.X
                PnObjClNew.Add(tPn, , 1)
            Next
            SetCustomCurvePoints(PnObjClNew)
        End If
    End Sub
    ''' <summary>
    ''' Mirrors Y about the middle of the Y range: on -100..100, Y 40 becomes -40; on 0..100, Y 15
    ''' becomes 85. Point order is kept because X is unchanged.
    ''' </summary>
    Public Sub CurveFlipV()
        Dim PnObjClc As Collection = GetPointClc()
        Dim PnObjClNew As New Collection()
        If PnObjClc IsNot Nothing Then
            For ix = 1 To PnObjClc.Count
                Dim tPn As PointF = CType(PnObjClc(ix), PointF)
                tPn.Y = Me.Y_AxisMax + Me.Y_AxisMin - tPn.Y
                PnObjClNew.Add(tPn)
            Next
            SetCustomCurvePoints(PnObjClNew)
        End If
    End Sub
    ''' <summary>
    ''' The index is made 1-based. A left insert needs a point before the current one, so the first
    ''' point is refused, and a right insert needs a point after it, so the last is refused.
    ''' Example: on (0,0),(30,15),(70,85),(100,100), index 1 to the right gives (50,50) between the
    ''' second and third points.
    ''' </summary>
    Public Sub AddPointToCurve(CurPointIDX As Integer, Optional AddPointToTheRight As Boolean = False, Optional CopyPoint As Boolean = False)
        CurPointIDX += 1
        Dim PnObjClc As Collection = GetPointClc()
        Dim PointNow As PointF
        Dim PointAfter As PointF
        Dim pnNew As PointF
        If PnObjClc IsNot Nothing AndAlso PnObjClc.Count > 0 AndAlso
            ((Not AddPointToTheRight And CurPointIDX > 1 And CurPointIDX < PnObjClc.Count + 1) Or
             (AddPointToTheRight And CurPointIDX > 0 And CurPointIDX < PnObjClc.Count)) Then
            PointNow = CType(PnObjClc(CurPointIDX), PointF)
            If AddPointToTheRight Then
                PointAfter = CType(PnObjClc(CurPointIDX + 1), PointF)
            Else
                PointAfter = CType(PnObjClc(CurPointIDX - 1), PointF)
            End If

            ' The new X is always the midpoint. With CopyPoint the new point keeps the current Y,
            ' which leaves a flat step instead of a point on the straight line.
            pnNew.X = PointNow.X + (PointAfter.X - PointNow.X) / 2
            If CopyPoint Then
                pnNew.Y = PointNow.Y
            Else
                pnNew.Y = PointNow.Y + (PointAfter.Y - PointNow.Y) / 2
            End If

            ' Inserting after the current position places the new point to its right, and
            ' inserting before it places the point between the previous point and the current one.
            If AddPointToTheRight Then
                PnObjClc.Add(pnNew, , , CurPointIDX)
            Else
                PnObjClc.Add(pnNew, , CurPointIDX)
            End If
            SetCustomCurvePoints(PnObjClc)
        End If
    End Sub

    'PPPv6.8_2 (added automatic axis caption change by color channel change:)
    Public Property InputChannel As PPPCustomCurveChannel
        Get
            Return l_InputChannel
        End Get
        Set(value As PPPCustomCurveChannel)
            l_InputChannel = value
            ' Keeps the X caption matched to the channel whenever auto captions are on, which
            ' overrides any name set before.
            If AutoSetAxisCaption Then X_AxisName = GetAxisChannelCaption(l_InputChannel)
        End Set
    End Property
    Public Property OutputChannel As PPPCustomCurveChannel
        Get
            Return l_OutputChannel
        End Get
        Set(value As PPPCustomCurveChannel)
            l_OutputChannel = value
            If AutoSetAxisCaption Then Y_AxisName = GetAxisChannelCaption(l_OutputChannel)
        End Set
    End Property
    ''' <summary>
    ''' Maps each channel to the axis caption; Brightness and any channel not listed fall back to
    ''' the enum member name.
    ''' </summary>
    Private Function GetAxisChannelCaption(l_Channel As PPPCustomCurveChannel) As String
        Select Case l_Channel
            Case PPPCustomCurveChannel.Brightness
                Return l_Channel.ToString
            Case PPPCustomCurveChannel.Red, PPPCustomCurveChannel.Green, PPPCustomCurveChannel.Blue
                Return l_Channel.ToString & " Channel"
            Case PPPCustomCurveChannel.Alpha
                Return "Alpha (Transparency)"
            Case PPPCustomCurveChannel.Hue
                Return "Hue (Tint)"
            Case PPPCustomCurveChannel.Sat
                Return "Saturation"
            Case PPPCustomCurveChannel.Lum
                Return "Luminance"
            Case PPPCustomCurveChannel.Distance
                Return "Distance (%)"
            Case Else
                Return l_Channel.ToString
        End Select
    End Function

    ''' <summary>
    ''' Works on a flattened clone so the stored path keeps its curves. Finds the first segment
    ''' whose X range holds xValue and interpolates linearly: for the segment (10,20) to (20,40), x
    ''' 15 gives 20 + 2*5 = 30. When no segment holds xValue the result stays 0.
    ''' </summary>
    Public Function GetFunctionY_value_FromX(xValue As Double) As Double
        Dim GP As Drawing2D.GraphicsPath
        GP = CurveVectorialPath.ClsPath.Clone
        GP.Flatten(Nothing, 0.05F)

        Dim TmPnts() As PointF = GP.PathPoints

        GP.Dispose()
        Dim ix As Integer
        Dim X1, X2, Y1, sAdd, Y_end As Double
        For ix = 1 To UBound(TmPnts)
            X1 = TmPnts(ix - 1).X
            X2 = TmPnts(ix).X
            If xValue >= X1 And xValue <= X2 Then
                Y1 = TmPnts(ix - 1).Y
                sAdd = (TmPnts(ix).Y - Y1) / (X2 - X1)
                Y_end = Y1 + sAdd * (xValue - X1)
                Exit For
            End If
        Next

        Return Y_end
    End Function
    ''' <summary>
    ''' Does nothing unless both the bitmap and the mask are present.
    ''' </summary>
    Public Function RenderCurve(ByRef l_SrcBmp As Bitmap, ByRef l_SrcMsk As Bitmap)
        If l_SrcBmp Is Nothing Or l_SrcMsk Is Nothing Then Exit Function

        ' Lookup table indexed by input level 0 to 255; an entry that no segment covers keeps the
        ' value 0.
        Dim GrayRect(255) As Byte

        Dim GP As Drawing2D.GraphicsPath
        GP = CurveVectorialPath.ClsPath.Clone
        GP.Flatten(Nothing, 0.05F)
        Dim TmPnts() As PointF = GP.PathPoints
        GP.Dispose()

        Dim ix, ib As Integer
        Dim X1, X2, Y1, sAdd, Y_end, sX, sY As Double

        ' Scales path units to table units; with the default X range 0..100, sX is 2.56, so path X
        ' 50 maps to entry 128. X is scaled without subtracting X_AxisMin, while Y is first
        ' shifted by Y_AxisMin.
        sX = 256 / (Me.X_AxisMax - Me.X_AxisMin)
        sY = 256 / (Me.Y_AxisMax - Me.Y_AxisMin)

        For ix = 0 To 255
            For ib = 1 To UBound(TmPnts)
                X1 = TmPnts(ib - 1).X * sX
                X2 = TmPnts(ib).X * sX


                If ix >= X1 And ix <= X2 Then
                    ' On the -100..100 range of the brush preset, sY is 1.28, so path Y 0 becomes
                    ' (0+100)*1.28 = 128.
                    Y1 = (TmPnts(ib - 1).Y - Me.Y_AxisMin) * sY
                    sAdd = ((TmPnts(ib).Y - Me.Y_AxisMin) * sY - Y1) / (X2 - X1)
                    Y_end = Y1 + sAdd * (ix - X1)
                    ' Clamped to the byte range before the conversion; any conversion error leaves
                    ' that entry unchanged.
                    If Y_end < 0 Then Y_end = 0
                    If Y_end > 255 Then Y_end = 255

                    Try
                        If Y_end < 0 Then Y_end = 0
                        If Y_end > 255 Then Y_end = 255
                        GrayRect(ix) = CType(Y_end, Byte)
                    Catch
                    End Try
                    ' Only the first matching segment sets each entry, which matters where two
                    ' flattened points share an X.
                    Exit For
                End If
            Next
        Next

        Dim bFn As New BelviVex.ClassBitmapFunctions1()
        ' The table is pinned so its address stays fixed while the native curve routine reads it;
        ' Finally releases the pin even if that call throws.
        Dim gh As Runtime.InteropServices.GCHandle = Runtime.InteropServices.GCHandle.Alloc(GrayRect, Runtime.InteropServices.GCHandleType.Pinned)
        Try
            Dim hl As IntPtr = Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(GrayRect, 0)
            bFn.ApplayCurvesLut(l_SrcBmp, l_SrcMsk, hl, InputChannel, OutputChannel)
        Finally
            gh.Free()
        End Try
    End Function
End Class
