' Builds a GraphicsPath from a premade library shape, a Bezier or a cardinal curve, fits it into a
' Width by Height box, and measures it so that points can be found by their distance along it.
' Each Create method replaces the path, records whether it is closed and which fixed-height mode
' to use, then calls ScalePath. ScalePath transforms the path, recomputes the contour length and
' stores the resampled point list in l_PathFlattenPoints. GetCountourPointXY walks that list to
' find the position and direction at a distance, and TranslateToPathCoords builds on it to map a
' flat (x, y) onto the path, with x as distance along it and y as a sideways offset. In any
' ScaleMode other than Mode_AutoFitAndScale, ScalePath does nothing, so the length and point list
' keep their earlier values.
Option Strict Off
Option Explicit On

Imports TelviNix.MdlMain
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D


Public Class Cls2010PathVectorial


    'This class will hold the GdiPlus path object
    Private l_ClsPath As GraphicsPath
    ''' <summary>
    ''' Path text that CreatePath may fill; when it comes back empty it is built from l_OldPathArr,
    ''' then parsed into l_ClsPath.
    ''' </summary>
    Private l_HQGdiPPathStr As String
    Private l_OldPathArr() As POINTAPI
    Private l_Wi As Long
    Private l_He As Long
    Private l_ContourLen As Double
    Private l_PathIsClosed As Boolean
    ''' <summary>
    ''' Resampled outline written by FindPathContourLen: no step is longer than 15 units, and a
    ''' closed path ends with a copy of its first point. GetCountourPointXY reads it, so it must be
    ''' rebuilt whenever the path changes.
    ''' </summary>
    Private l_PathFlattenPoints() As PointF
    ''' <summary>
    ''' Zero or less means no smoothing. A smoothing pass runs only when the value is below the
    ''' resampled point count.
    ''' </summary>
    Private l_SmoothFactor As Long = 0

    Private PathBounds As RectangleF

    Public FixedHeightMode As TranslateToPathCoords_FixedHeight_Mode = TranslateToPathCoords_FixedHeight_Mode.Mode_Normal
    Public ScaleMode As PathScaleMode = PathScaleMode.Mode_AutoFitAndScale

    Public Sub New()
        ' The 100 by 100 box must be set before the first path is created, because ScalePath fits
        ' the path to these values. ScaleMode's initializer has already run, so that first path is
        ' fitted.
        l_Wi = 100
        l_He = 100
        CreatePathFromPPPpremade(pathType.Geometric, 0, True)
    End Sub


    Public ReadOnly Property ClsPath As GraphicsPath
        Get
            ClsPath = l_ClsPath
        End Get
    End Property


    Public Sub CreatePathFromPPPpremade(PathLibrary As pathType, PathID As Long, Optional ClosePath As Boolean = True _
                                        , Optional l_FixedHeightMode As TranslateToPathCoords_FixedHeight_Mode = TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)

        FixedHeightMode = l_FixedHeightMode
        l_PathIsClosed = ClosePath


        ' Fills l_OldPathArr and the path string for the chosen library shape; the shape must
        ' exist in pathType's library under PathID.
        CreatePath(l_OldPathArr, PathLibrary, PathID, l_HQGdiPPathStr, True, 0, 0, True)

        If l_HQGdiPPathStr = "" Then l_HQGdiPPathStr = ConvPathToHQGdiPPathString(l_OldPathArr)


        Dim l_clsGdiPlusDraw As New Cls2010GdiPlusDraw
        l_ClsPath = Nothing
        ' A fresh path is parsed each time, so nothing from the previous shape survives into the
        ' new outline.
        l_ClsPath = New GraphicsPath
        l_clsGdiPlusDraw.TranslateStringPathToGdiPlusPath(l_ClsPath, l_HQGdiPPathStr, ClosePath)

        ScalePath()

    End Sub

    Public Sub CreatePath_AsBezierCurve(pStart As PointF, pStartControlPoint As PointF, pEndControlPoint As PointF, pEnd As PointF _
                                        , Optional l_FixedHeightMode As TranslateToPathCoords_FixedHeight_Mode = TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)

        FixedHeightMode = l_FixedHeightMode
        l_PathIsClosed = False

        l_ClsPath = Nothing
        l_ClsPath = New GraphicsPath
        ' One cubic Bezier, always open, so no closing segment is added when the contour is
        ' measured.
        l_ClsPath.AddBezier(pStart, pStartControlPoint, pEndControlPoint, pEnd)

        ScalePath()

    End Sub

    Public Sub CreatePath_AsCurve(ByRef CurvePoints() As PointF, Optional CurveTens As Single = 1, Optional ClosePath As Boolean = True _
                                   , Optional l_FixedHeightMode As TranslateToPathCoords_FixedHeight_Mode = TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)

        FixedHeightMode = l_FixedHeightMode
        l_PathIsClosed = ClosePath

        l_ClsPath = Nothing
        l_ClsPath = New GraphicsPath
        ' ClosePath picks AddClosedCurve, which joins the last point back to the first, or the
        ' open AddCurve; tension 1 is passed unless the caller gives another.
        If l_PathIsClosed Then
            l_ClsPath.AddClosedCurve(CurvePoints, CurveTens)
        Else
            l_ClsPath.AddCurve(CurvePoints, CurveTens)
        End If
        ScalePath()

    End Sub

    Private Sub ScalePath()

        Select Case ScaleMode
            Case PathScaleMode.Mode_AutoFitAndScale

                Dim l_path_bounds As RectangleF
                l_path_bounds = l_ClsPath.GetBounds()

                Dim mx As Matrix
                mx = New Matrix()
                ' Scale then Translate use the default prepend order, so the translation applies
                ' first: the bounds move to the origin, then stretch to l_Wi by l_He. Bounds at
                ' (10,20) sized 50x25 with a 100x100 target give scale 2,4, mapping (10,20) to
                ' (0,0) and (60,45) to (100,100).
                ' An axis with zero bound size keeps scale 1 and is only moved to the origin.
                mx.Scale(CSng(IIf(l_path_bounds.Width = 0, 1, CDbl(l_Wi) / CDbl(l_path_bounds.Width))), CSng(IIf(l_path_bounds.Height = 0, 1, CDbl(l_He) / CDbl(l_path_bounds.Height))))
                ' When a target size is negative, the extra shift of minus the bound size mirrors
                ' the path inside the box instead of past the origin. Width 50 with l_Wi -100
                ' gives scale -2: the left edge maps to (-50)(-2)=100 and the right edge to 0, so
                ' the path still spans 0 to 100.
                mx.Translate(-l_path_bounds.Left + CSng(IIf(l_Wi < 0, Math.Abs(l_path_bounds.Width) * -1, 0)), -l_path_bounds.Top + CSng(IIf(l_He < 0, Math.Abs(l_path_bounds.Height) * -1, 0)))

                l_ClsPath.Transform(mx)
                mx.Dispose()

                ' Length and resampled points depend on the scale, so they are recomputed after
                ' every transform.
                l_ContourLen = FindPathContourLen(l_ClsPath, l_PathFlattenPoints)
                PathBounds = l_ClsPath.GetBounds()

        End Select

    End Sub

    'Flattern our path first to small lines (around 15 pixels each),
    'and then with this length we approximate the length of our main path
    Private Function FindPathContourLen(ByRef l_Path As GraphicsPath, Optional ByRef outFlattenPathPoints() As PointF = Nothing) As Double
        ' Flattens a clone of the path into line pieces, splits long pieces into steps of at most
        ' 15 units, may smooth the points, then sums the step lengths. The points come back
        ' through outFlattenPathPoints.
        Dim tmpPath As GraphicsPath
        tmpPath = New GraphicsPath

        Const l_FlattenApproximateLen As Integer = 15
   
        ' The clone is flattened, so the stored curve keeps its Bezier form for later rescaling.
        Dim l_PathFlatten As GraphicsPath = l_Path.Clone

        Dim l_FlattenMatrix As Matrix
        l_PathFlatten.Flatten(l_FlattenMatrix, 0.05)

        Dim l_PathPoints() As PointF
        l_PathPoints = l_PathFlatten.PathPoints
        l_PathFlatten.Dispose()
        tmpPath.Dispose()


        If l_PathIsClosed = True Then
            ' For a closed path the closing edge back to the first point is added, so it is
            ' resampled and measured too.
            ReDim Preserve l_PathPoints(UBound(l_PathPoints) + 1)
            l_PathPoints(UBound(l_PathPoints)) = l_PathPoints(0)
        End If


        Dim lngIndex As Long

        Dim l_NewPoints() As PointF

        Dim l_NewPointsStoredValuesIndex As Integer = 0
        ReDim Preserve l_NewPoints(l_NewPointsStoredValuesIndex)
        l_NewPoints(l_NewPointsStoredValuesIndex) = l_PathPoints(0)

        Dim l_SingleFlattenLen As Double
        Dim l_CorrectAngle As Double
        Dim l_SingleFlattenNumOfDividers As Integer
        Dim l_SingleFlattenLenApprox As Double
        Dim l_DeltaX As Double
        Dim l_DeltaY As Double

        Dim lngInnerIndex As Long

        For lngIndex = 1 To UBound(l_PathPoints)

            l_DeltaX = (l_PathPoints(lngIndex).X - l_PathPoints(lngIndex - 1).X)
            l_DeltaY = (l_PathPoints(lngIndex).Y - l_PathPoints(lngIndex - 1).Y)
            l_SingleFlattenLen = Math.Sqrt(Math.Pow(l_DeltaX, 2) + Math.Pow(l_DeltaY, 2))

            If l_SingleFlattenLen <= l_FlattenApproximateLen Then
                l_NewPointsStoredValuesIndex = l_NewPointsStoredValuesIndex + 1
                ReDim Preserve l_NewPoints(l_NewPointsStoredValuesIndex)

                l_NewPoints(l_NewPointsStoredValuesIndex) = l_PathPoints(lngIndex)
            Else
                l_CorrectAngle = 2 * Math.PI - FindAngleDeg(l_DeltaX, l_DeltaY) * Math.PI / 180

                ' A 40-unit piece gives Int(2.67)+1 = 3 steps of 13.33, and a 30-unit piece gives
                ' 3 steps of 10. The last step lands on the piece's end point, so that point is
                ' not stored separately.
                l_SingleFlattenNumOfDividers = Int(l_SingleFlattenLen / l_FlattenApproximateLen) + 1
                l_SingleFlattenLenApprox = l_SingleFlattenLen / l_SingleFlattenNumOfDividers

                For lngInnerIndex = 1 To l_SingleFlattenNumOfDividers
                    l_NewPointsStoredValuesIndex = l_NewPointsStoredValuesIndex + 1
                    ReDim Preserve l_NewPoints(l_NewPointsStoredValuesIndex)
                    l_NewPoints(l_NewPointsStoredValuesIndex).X = l_PathPoints(lngIndex - 1).X + (lngInnerIndex * l_SingleFlattenLenApprox * Math.Cos(l_CorrectAngle))
                    l_NewPoints(l_NewPointsStoredValuesIndex).Y = l_PathPoints(lngIndex - 1).Y + (lngInnerIndex * l_SingleFlattenLenApprox * Math.Sin(l_CorrectAngle))
                Next


            End If

        Next

        ' Smoothing may move the end points, so the path is closed again afterwards.
        If l_SmoothFactor > 0 And l_SmoothFactor < UBound(l_NewPoints) + 1 Then
            'Smooth
            Smooth2DVectorArray(l_NewPoints, UBound(l_NewPoints) + 1, l_SmoothFactor)
            'end of smooth
        End If

        If l_PathIsClosed = True Then
            ' Re-joins the end to the possibly moved first point. Without smoothing it adds a
            ' near-zero-length step.
            ReDim Preserve l_NewPoints(UBound(l_NewPoints) + 1)
            l_NewPoints(UBound(l_NewPoints)) = l_NewPoints(0)
        End If

        FindPathContourLen = 0
        Dim ubNewPoints As Long = UBound(l_NewPoints)
        ' A single point gives length 0.
        If ubNewPoints > 0 Then
            For lngIndex = 0 To ubNewPoints - 1
                FindPathContourLen = FindPathContourLen + Math.Sqrt(Math.Pow(l_NewPoints(lngIndex + 1).X - l_NewPoints(lngIndex).X, 2) + Math.Pow(l_NewPoints(lngIndex + 1).Y - l_NewPoints(lngIndex).Y, 2))
            Next
        End If

        outFlattenPathPoints = l_NewPoints
    End Function

    Public Property Width() As Long
        Get
            Width = l_Wi
        End Get
        Set(value As Long)
            l_Wi = value

            ' The current, already fitted path is refitted from its own bounds, so resizing does
            ' not need the original shape.
            ScalePath()
        End Set
    End Property

    Public Property Height() As Long
        Get
            Height = l_He
        End Get
        Set(value As Long)
            l_He = value
            ScalePath()
        End Set
    End Property


    Public ReadOnly Property ContourLen() As Double
        Get
            ContourLen = l_ContourLen
        End Get
    End Property

    Public Property SmoothFactor As Long
        Get
            SmoothFactor = l_SmoothFactor
        End Get
        Set(value As Long)
            ' Only stored here; it takes effect at the next ScalePath, on a Create call or a Width
            ' or Height change.
            l_SmoothFactor = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the point and heading at a given distance by adding up step lengths over
    ''' l_PathFlattenPoints until the distance falls inside a step. It returns False, with its
    ''' outputs untouched, if there is no step.
    ''' </summary>
    Public Function GetCountourPointXY(PointOnCountour As Double, ByRef outX As Double, ByRef outY As Double, Optional ByRef outAngleDeg As Double = 0) As Boolean
        GetCountourPointXY = False
        If PointOnCountour < 0 Then PointOnCountour = 0
        ' Clamping just below the total lets the strict < test still match the last step. With a
        ' length of 0 the distance becomes -0.0001, no step matches and the result is False.
        If PointOnCountour >= l_ContourLen Then PointOnCountour = l_ContourLen - 0.0001


        Dim l_PathUB As Long
        l_PathUB = UBound(l_PathFlattenPoints)
        Dim l_SegmLenBefore As Double
        l_SegmLenBefore = 0
        Dim l_NextSegmLen As Double
        l_NextSegmLen = 0

        If l_PathUB > 0 Then

            Dim l_OutAngleRadian As Double
            Dim lngIndex As Long
            For lngIndex = 0 To l_PathUB - 1
                l_NextSegmLen = l_NextSegmLen + Math.Sqrt(Math.Pow(l_PathFlattenPoints(lngIndex + 1).X - l_PathFlattenPoints(lngIndex).X, 2) + Math.Pow(l_PathFlattenPoints(lngIndex + 1).Y - l_PathFlattenPoints(lngIndex).Y, 2))

                ' Points (0,0),(10,0),(10,10) at distance 15: the first step [0,10) misses, so the
                ' base becomes 10. The second step [10,20) matches, with an angle of 90 degrees,
                ' giving (10,5).
                If PointOnCountour >= l_SegmLenBefore And PointOnCountour < l_NextSegmLen Then
                    l_OutAngleRadian = Math.Atan2(l_PathFlattenPoints(lngIndex + 1).Y - l_PathFlattenPoints(lngIndex).Y, l_PathFlattenPoints(lngIndex + 1).X - l_PathFlattenPoints(lngIndex).X)
                    outX = l_PathFlattenPoints(lngIndex).X + ((PointOnCountour - l_SegmLenBefore) * Math.Cos(l_OutAngleRadian))
                    outY = l_PathFlattenPoints(lngIndex).Y + ((PointOnCountour - l_SegmLenBefore) * Math.Sin(l_OutAngleRadian))
                    ' Degrees from Atan2, in the range -180 to 180, in the path's own y-down
                    ' coordinates.
                    outAngleDeg = l_OutAngleRadian * 180 / Math.PI

                    GetCountourPointXY = True
                    Exit For

                Else
                    l_SegmLenBefore = l_NextSegmLen
                End If

            Next

        End If

    End Function

    ''' <summary>
    ''' Treats xIn as a distance along the contour and yIn plus FixedHeight as an offset at the
    ''' heading minus 90 degrees. At (10,5) heading 90, that direction is 0 degrees, so yIn 4 gives
    ''' (14,5). On a rightward heading of 0, a positive offset moves toward smaller y.
    ''' </summary>
    Public Function TranslateToPathCoords(xIn As Double, yIn As Double, ByRef outX As Double, ByRef outY As Double _
                                          , Optional FixedAngleChange As Double = -999, Optional FixedHeight As Long = 0) As Boolean

        ' Mode_Ignore drops FixedHeight, Mode_Negative flips its sign, and other modes use it as
        ' given.
        Select Case FixedHeightMode
            Case TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore
                FixedHeight = 0
            Case TranslateToPathCoords_FixedHeight_Mode.Mode_Negative
                FixedHeight = FixedHeight * -1
        End Select

        Dim l_HorAcutPos As Double = -90
        Dim l_VerAcutHeight_DirFix As Double = yIn + FixedHeight
        Dim l_X As Double
        Dim l_Y As Double
        Dim l_Angle As Double
        Dim bFounded As Boolean
        bFounded = Me.GetCountourPointXY(xIn, l_X, l_Y, l_Angle)

        If bFounded = True Then
            ' -999 means keep the path's heading; any other value replaces it, in degrees.
            If FixedAngleChange <> -999 Then
                l_Angle = FixedAngleChange
            End If
            outX = l_X
            outY = l_Y
            l_HorAcutPos = l_HorAcutPos + l_Angle
            outX = outX + l_VerAcutHeight_DirFix * Math.Cos(Math.PI * (l_HorAcutPos) / 180)
            outY = outY + l_VerAcutHeight_DirFix * Math.Sin(Math.PI * (l_HorAcutPos) / 180)

            TranslateToPathCoords = True
        Else
            TranslateToPathCoords = False
        End If

    End Function

End Class
