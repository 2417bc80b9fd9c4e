' Builds and converts shape outlines stored as POINTAPI arrays, where index 0 is a header point
' and the vertices start at index 1. Every generator here sets that header to (1,1). The
' generators compute vertices with trigonometry, or, for CreateMenifaPath, by stepping along two
' parallel edges. They then pass the array to CropPath, which shifts it so the smallest X and Y
' become 0 and by default stretches each axis so the largest becomes 1000. LoadPath rebuilds an
' array from a comma-separated X,Y list, and ConvPathToString writes that list back.
' ConvPathToHQGdiPPathString writes a different text layout with a polygon header.
Partial Public Module MdlPaths

    ''' <summary>
    ''' Places NumOfRibs vertices evenly on a circle of radius 50 centred at (50,50), starting at
    ''' AngDeg and stepping 360/NumOfRibs degrees. Example: NumOfRibs=4, AngDeg=0 gives (100,50),
    ''' (50,100), (0,50), (50,0), which CropPath turns into (1000,500), (500,1000), (0,500),
    ''' (500,0).
    ''' </summary>
    Public Sub CreatePolygonalPath(ByRef PolygonPathArr() As POINTAPI, ByVal NumOfRibs As Long, Optional ByVal AngDeg As Single = 0)
        ReDim PolygonPathArr(NumOfRibs)
        PolygonPathArr(0).X = 1
        PolygonPathArr(0).Y = 1
        Dim l As Long
        Dim theta As Single
        Dim AngMul As Single = 360 / NumOfRibs
        Dim ThetaX As Long
        Dim ThetaY As Long

        For l = 0 To NumOfRibs - 1
            theta = Math.PI * AngDeg / 180
            ' Assigning to the Long ThetaX rounds the result to a whole number, so vertices land
            ' on a 0 to 100 grid before CropPath scales them.
            ThetaX = 50 + 50 * Math.Cos(theta)
            ThetaY = 50 + 50 * Math.Sin(theta)
            PolygonPathArr(l + 1).X = ThetaX
            PolygonPathArr(l + 1).Y = ThetaY
            ' AngDeg is ByVal, so advancing it does not change the caller's value.
            AngDeg = AngDeg + AngMul
        Next l
        CropPath(PolygonPathArr)
    End Sub
    ''' <summary>
    ''' Builds a star of 2*NumOfRibs vertices. Odd indices hold outer points at radius 50, and even
    ''' indices hold inner points at radius 50*StarProp, half a step past each outer point. Example:
    ''' NumOfRibs=5, StarProp=0.5 gives outer points 72 degrees apart and inner points at radius 25,
    ''' 36 degrees after each.
    ''' </summary>
    Public Sub CreateStarPath(ByRef PolygonPathArr() As POINTAPI, ByVal NumOfRibs As Long, Optional ByVal AngDeg As Single = -1, Optional ByVal StarProp As Single = 0.5)
        ' -1 selects a start one step before 270 degrees, where sine is -1 and Y is smallest, so
        ' the second outer point lands there. For NumOfRibs=5 the start is 198, and the outer
        ' angles are 198, 270, 342, 414 and 486.
        If AngDeg = -1 Then AngDeg = 270 - 360 / NumOfRibs

        ReDim PolygonPathArr(NumOfRibs * 2)
        PolygonPathArr(0).X = 1
        PolygonPathArr(0).Y = 1
        Dim l As Long
        Dim theta As Single
        Dim theta1 As Single
        Dim AngMul As Single = 360 / NumOfRibs
        Dim ThetaX As Long
        Dim ThetaY As Long

        For l = 0 To NumOfRibs - 1
            theta = Math.PI * AngDeg / 180
            ThetaX = 50 + 50 * Math.Cos(theta)
            ThetaY = 50 + 50 * Math.Sin(theta)
            PolygonPathArr(l * 2 + 1).X = ThetaX
            PolygonPathArr(l * 2 + 1).Y = ThetaY

            theta1 = Math.PI * (AngDeg + AngMul / 2) / 180
            ThetaX = 50 + 50 * StarProp * Math.Cos(theta1)
            ThetaY = 50 + 50 * StarProp * Math.Sin(theta1)
            PolygonPathArr(l * 2 + 2).X = ThetaX
            PolygonPathArr(l * 2 + 2).Y = ThetaY
            AngDeg = AngDeg + AngMul
        Next l
        CropPath(PolygonPathArr)
    End Sub

    ''' <summary>
    ''' Builds a toothed ring of NumOfRibs segments with four vertices each: outer at the segment
    ''' start, outer at its middle, inner at its middle, and inner at its end. The next segment's
    ''' first outer point then rises radially from that inner point. Radius 10000 keeps more
    ''' precision through the Long rounding before CropPath scales to 1000.
    ''' </summary>
    Public Sub CreateWheelPath(ByRef PolygonPathArr() As POINTAPI, ByVal NumOfRibs As Long, Optional ByVal AngDeg As Single = -1, Optional ByVal StarProp As Single = 0.5, Optional ByVal WheelAnglePartToDarw As Single = 360)
        ' The default start is one segment before 270 degrees, with segments sized by the swept
        ' angle rather than by 360.
        If AngDeg = -1 Then AngDeg = 270 - WheelAnglePartToDarw / NumOfRibs

        Dim CurPointDef As Single
        Dim CurPointDef2 As Single
        Dim l As Long
        Dim theta As Single
        Dim ThetaX As Long
        Dim ThetaY As Long
        Dim AngDefBoost As Single
        ' FullAng is the end of the sweep, and the middle and end angles are clamped to it for
        ' partial wheels. Example: NumOfRibs=4, sweep 360, default start 180, step 90; segment 0
        ' gives outer 180, outer 225, inner 225, inner 270, and segment 1 starts with outer 270.
        Dim FullAng As Single = AngDeg + WheelAnglePartToDarw
        ReDim PolygonPathArr(NumOfRibs * 4)
        PolygonPathArr(0).X = 1
        PolygonPathArr(0).Y = 1
        AngDefBoost = WheelAnglePartToDarw / NumOfRibs
        For l = 0 To NumOfRibs - 1
            theta = Math.PI * AngDeg / 180
            ThetaX = 10000 + 10000 * Math.Cos(theta)
            ThetaY = 10000 + 10000 * Math.Sin(theta)
            PolygonPathArr(l * 4 + 1).X = ThetaX
            PolygonPathArr(l * 4 + 1).Y = ThetaY

            ' IIf takes the mid-segment angle unless it reaches FullAng, in which case FullAng is
            ' used.
            CurPointDef = Math.PI * IIf(AngDeg + AngDefBoost / 2 < FullAng, AngDeg + AngDefBoost / 2, FullAng) / 180

            ThetaX = 10000 + 10000 * Math.Cos(CurPointDef)
            ThetaY = 10000 + 10000 * Math.Sin(CurPointDef)
            PolygonPathArr(l * 4 + 2).X = ThetaX
            PolygonPathArr(l * 4 + 2).Y = ThetaY

            ' This uses the same angle as the previous point, scaled by StarProp, forming the
            ' radial edge from rim to notch.
            ThetaX = 10000 + 10000 * StarProp * Math.Cos(CurPointDef)
            ThetaY = 10000 + 10000 * StarProp * Math.Sin(CurPointDef)

            PolygonPathArr(l * 4 + 3).X = ThetaX
            PolygonPathArr(l * 4 + 3).Y = ThetaY

            CurPointDef2 = Math.PI * IIf(AngDeg + AngDefBoost < FullAng, AngDeg + AngDefBoost, FullAng) / 180

            ThetaX = 10000 + 10000 * StarProp * Math.Cos(CurPointDef2)
            ThetaY = 10000 + 10000 * StarProp * Math.Sin(CurPointDef2)
            PolygonPathArr(l * 4 + 4).X = ThetaX
            PolygonPathArr(l * 4 + 4).Y = ThetaY

            AngDeg = AngDeg + AngDefBoost
        Next l
        CropPath(PolygonPathArr)

    End Sub

    ''' <summary>
    ''' Outer points use 50 minus the radius terms, which puts each at AngDeg+180 degrees, while
    ''' inner points sit half a step past AngDeg at radius InnerRad*StarProp. Example: NumOfRibs=4,
    ''' start 180; outer points fall at 0, 90, 180 and 270, and inner points at 225, 315, 45 and
    ''' 135. The centre stays 50 whatever the radii, and CropPath removes any resulting offset.
    ''' </summary>
    Public Sub CreateMathEffectPath1(ByRef PolygonPathArr() As POINTAPI, ByVal NumOfRibs As Long, Optional ByVal AngDeg As Single = -1, Optional ByVal StarProp As Single = 0.5, Optional ByVal InnerRad As Single = 50, Optional ByVal OuterRad As Single = 50)
        If AngDeg = -1 Then AngDeg = 270 - 360 / NumOfRibs

        ReDim PolygonPathArr(NumOfRibs * 2)
        PolygonPathArr(0).X = 1
        PolygonPathArr(0).Y = 1
        Dim l As Long
        Dim theta As Single
        Dim theta1 As Single
        Dim AngMul As Single = 360 / NumOfRibs
        Dim ThetaX As Long
        Dim ThetaY As Long

        For l = 0 To NumOfRibs - 1
            theta = Math.PI * AngDeg / 180
            ThetaX = 50 - OuterRad * Math.Cos(theta)
            ThetaY = 50 - OuterRad * Math.Sin(theta)
            PolygonPathArr(l * 2 + 1).X = ThetaX
            PolygonPathArr(l * 2 + 1).Y = ThetaY

            theta1 = Math.PI * (AngDeg + AngMul / 2) / 180
            ThetaX = 50 + InnerRad * StarProp * Math.Cos(theta1)
            ThetaY = 50 + InnerRad * StarProp * Math.Sin(theta1)
            PolygonPathArr(l * 2 + 2).X = ThetaX
            PolygonPathArr(l * 2 + 2).Y = ThetaY
            AngDeg = AngDeg + AngMul
        Next l
        CropPath(PolygonPathArr)

    End Sub

    ''' <summary>
    ''' Same as CreateStarPath except each inner point sits at AngDeg-90 minus half a step. Example:
    ''' NumOfRibs=4, start 180; outer 180 pairs with inner 45 (180-90-45).
    ''' </summary>
    Public Sub CreateMathEffectPath2(ByRef PolygonPathArr() As POINTAPI, ByVal NumOfRibs As Long, Optional ByVal AngDeg As Single = -1, Optional ByVal StarProp As Single = 0.5)
        If AngDeg = -1 Then AngDeg = 270 - 360 / NumOfRibs

        ReDim PolygonPathArr(NumOfRibs * 2)
        PolygonPathArr(0).X = 1
        PolygonPathArr(0).Y = 1
        Dim l As Long
        Dim theta As Single
        Dim theta1 As Single
        Dim AngMul As Single = 360 / NumOfRibs
        Dim ThetaX As Long
        Dim ThetaY As Long

        For l = 0 To NumOfRibs - 1
            theta = Math.PI * AngDeg / 180
            ThetaX = 50 + 50 * Math.Cos(theta)
            ThetaY = 50 + 50 * Math.Sin(theta)
            PolygonPathArr(l * 2 + 1).X = ThetaX
            PolygonPathArr(l * 2 + 1).Y = ThetaY

            theta1 = Math.PI * (AngDeg - 90 - AngMul / 2) / 180
            ThetaX = 50 + 50 * StarProp * Math.Cos(theta1)
            ThetaY = 50 + 50 * StarProp * Math.Sin(theta1)
            PolygonPathArr(l * 2 + 2).X = ThetaX
            PolygonPathArr(l * 2 + 2).Y = ThetaY
            AngDeg = AngDeg + AngMul
        Next l
        CropPath(PolygonPathArr)

    End Sub
    ''' <summary>
    ''' Each rib emits three vertices: outer at AngDeg, inner one step later, and outer two steps
    ''' later. Example: NumOfRibs=4, start 180; rib 0 gives outer 180, inner 270, outer 360, and rib
    ''' 1 starts at outer 270.
    ''' </summary>
    Public Sub CreateMathEffectPath3(ByRef PolygonPathArr() As POINTAPI, ByVal NumOfRibs As Long, Optional ByVal AngDeg As Single = -1, Optional ByVal StarProp As Single = 0.5)
        If AngDeg = -1 Then AngDeg = 270 - 360 / NumOfRibs

        ReDim PolygonPathArr(NumOfRibs * 3)
        PolygonPathArr(0).X = 1
        PolygonPathArr(0).Y = 1
        Dim l As Long
        Dim theta As Single
        Dim theta1, theta2 As Single
        ' AngMul is twice the even step, so AngMul/2 is 360/NumOfRibs.
        Dim AngMul As Single = 360 / NumOfRibs * 2
        Dim ThetaX As Long
        Dim ThetaY As Long

        For l = 0 To NumOfRibs - 1
            theta = Math.PI * AngDeg / 180
            ThetaX = 50 + 50 * Math.Cos(theta)
            ThetaY = 50 + 50 * Math.Sin(theta)
            PolygonPathArr(l * 3 + 1).X = ThetaX
            PolygonPathArr(l * 3 + 1).Y = ThetaY
            AngDeg = AngDeg + AngMul / 2
            theta1 = Math.PI * (AngDeg) / 180
            ThetaX = 50 + 50 * StarProp * Math.Cos(theta1)
            ThetaY = 50 + 50 * StarProp * Math.Sin(theta1)
            PolygonPathArr(l * 3 + 2).X = ThetaX
            PolygonPathArr(l * 3 + 2).Y = ThetaY
            AngDeg = AngDeg + AngMul / 2
            theta2 = Math.PI * (AngDeg) / 180
            ThetaX = 50 + 50 * Math.Cos(theta2)
            ThetaY = 50 + 50 * Math.Sin(theta2)
            PolygonPathArr(l * 3 + 3).X = ThetaX
            PolygonPathArr(l * 3 + 3).Y = ThetaY
            ' Stepping back one half leaves a net advance of one step per rib, so each rib's span
            ' overlaps the next.
            AngDeg = AngDeg - AngMul / 2
        Next l
        CropPath(PolygonPathArr)

    End Sub
    ''' <summary>
    ''' Same angle walk as CreateMathEffectPath3 with the radii swapped, giving inner, outer, inner
    ''' per rib.
    ''' </summary>
    Public Sub CreateMathEffectPath4(ByRef PolygonPathArr() As POINTAPI, ByVal NumOfRibs As Long, Optional ByVal AngDeg As Single = -1, Optional ByVal StarProp As Single = 0.5)
        If AngDeg = -1 Then AngDeg = 270 - 360 / NumOfRibs

        ReDim PolygonPathArr(NumOfRibs * 3)
        PolygonPathArr(0).X = 1
        PolygonPathArr(0).Y = 1
        Dim l As Long
        Dim theta As Single
        Dim theta1, theta2 As Single
        Dim AngMul As Single = 360 / NumOfRibs * 2
        Dim ThetaX As Long
        Dim ThetaY As Long

        For l = 0 To NumOfRibs - 1
            theta = Math.PI * AngDeg / 180
            ThetaX = 50 + 50 * StarProp * Math.Cos(theta)
            ThetaY = 50 + 50 * StarProp * Math.Sin(theta)
            PolygonPathArr(l * 3 + 1).X = ThetaX
            PolygonPathArr(l * 3 + 1).Y = ThetaY
            AngDeg = AngDeg + AngMul / 2
            theta1 = Math.PI * (AngDeg) / 180
            ThetaX = 50 + 50 * Math.Cos(theta1)
            ThetaY = 50 + 50 * Math.Sin(theta1)
            PolygonPathArr(l * 3 + 2).X = ThetaX
            PolygonPathArr(l * 3 + 2).Y = ThetaY
            AngDeg = AngDeg + AngMul / 2
            theta2 = Math.PI * (AngDeg) / 180
            ThetaX = 50 + 50 * StarProp * Math.Cos(theta2)
            ThetaY = 50 + 50 * StarProp * Math.Sin(theta2)
            PolygonPathArr(l * 3 + 3).X = ThetaX
            PolygonPathArr(l * 3 + 3).Y = ThetaY
            AngDeg = AngDeg - AngMul / 2
        Next l
        CropPath(PolygonPathArr)

    End Sub
    ''' <summary>
    ''' Builds NumOfRibs strips between a top edge at Y=0 and a bottom edge at Y=10000. Each rib
    ''' emits a bottom point, a top point, a top point one RibDim further and a bottom point one
    ''' BaseWidth further. Both cursors then skip the same gap, so the top advances 2*RibDim and the
    ''' bottom 2*BaseWidth per rib.
    ''' </summary>
    Public Sub CreateMenifaPath(ByRef PolygonPathArr() As POINTAPI, Optional ByVal NumOfRibs As Long = 20, Optional ByVal Prop As Single = 0.5)
        Dim MaxWidth As Double = 10000
        Dim RibDim As Single = MaxWidth / NumOfRibs
        Dim BaseWidth As Single = RibDim * Prop
        Dim CurX1 As Single = 0
        ' Example: NumOfRibs=20, Prop=0.5 gives RibDim 500, BaseWidth 250, and a bottom start of
        ' 5000. Rib 0 is (5000,10000), (0,0), (500,0), (5250,10000). The top reaches X=19500 and
        ' the bottom 14750, so CropPath scales X by 1000/19500.
        Dim CurX2 As Single = Prop * MaxWidth


        ReDim PolygonPathArr(NumOfRibs * 4)
        PolygonPathArr(0).X = 1
        PolygonPathArr(0).Y = 1
        Dim l As Long
        For l = 0 To NumOfRibs - 1
            PolygonPathArr(l * 4 + 1).X = CurX2
            PolygonPathArr(l * 4 + 1).Y = MaxWidth
            PolygonPathArr(l * 4 + 2).X = CurX1
            PolygonPathArr(l * 4 + 2).Y = 0


            CurX1 = CurX1 + RibDim
            CurX2 = CurX2 + BaseWidth
            PolygonPathArr(l * 4 + 3).X = CurX1
            PolygonPathArr(l * 4 + 3).Y = 0
            PolygonPathArr(l * 4 + 4).X = CurX2
            PolygonPathArr(l * 4 + 4).Y = MaxWidth

            CurX1 = CurX1 + RibDim
            CurX2 = CurX2 + BaseWidth

        Next
        CropPath(PolygonPathArr)

    End Sub
    ''' <summary>
    ''' Parses X,Y pairs into PathArr, with the first pair going to index 0. It applies MulX and
    ''' MulY, optionally swaps each pair, rotates points from index 1 by AngDeg, and by default
    ''' normalizes with CropPath. The gradient center passed by reference is only shifted and scaled
    ''' by CropPath.
    ''' </summary>
    Public Sub LoadPath(ByRef PathArr() As POINTAPI, ByVal PathString As String, Optional ByVal MulX As Long = 1, Optional ByVal MulY As Long = 1, Optional ByVal ReplaceXY As Boolean = False, Optional ByVal AutoCropBorder As Boolean = True, Optional ByVal AngDeg As Double = 0, Optional ByRef GardientCenterPointX As Double = 0, Optional ByRef GardientCenterPointY As Double = 0)
        Dim tmp As Object
        Dim l As Long
        Dim tmpp As Object
        Dim theta As Double
        Dim theta1 As Double
        If AngDeg <> 0 Then
            theta = Math.PI * AngDeg / 180
        End If
        tmp = Split(PathString, ",")
        ' Values are read in pairs: 10 numbers give UBound 9 and Int(4.5)=4, so indices 0 to 4
        ' hold five points.
        ReDim PathArr(Int(UBound(tmp) / 2))
        For l = 0 To UBound(PathArr)
            ' tmp holds strings, and the multiplication converts each to a number, so non-numeric
            ' text raises an error here.
            PathArr(l).X = tmp(l * 2) * MulX
            PathArr(l).Y = tmp(l * 2 + 1) * MulY
            If ReplaceXY Then
                tmpp = PathArr(l).X
                PathArr(l).X = PathArr(l).Y
                PathArr(l).Y = tmpp
            End If
            If AngDeg <> 0 Then
                ' Index 0 is the header pair and is not rotated.
                If l > 0 Then
                    Dim XSquare As Double = Math.Pow(PathArr(l).X, 2)
                    Dim YSquare As Double = Math.Pow(PathArr(l).Y, 2)
                    Dim Radius As Double = Math.Sqrt(XSquare + YSquare)
                    ' A point at the origin has no direction, so its angle is taken as 0.
                    If Radius = 0 Then
                        theta1 = 0
                    Else
                        ' Atan2 uses the signs of both X and Y, so the angle holds in every
                        ' quadrant.
                        theta1 = Math.Atan2(PathArr(l).Y, PathArr(l).X)
                    End If
                    ' Adding theta to the polar angle rotates about (0,0), not the shape's centre;
                    ' for example, (10,0) turned by 90 degrees becomes (0,10). With AutoCropBorder
                    ' set, CropPath then moves the result back to start at 0.
                    PathArr(l).X = Radius * Math.Cos(theta1 + theta)
                    PathArr(l).Y = Radius * Math.Sin(theta1 + theta)

                End If
            End If
        Next
        If AutoCropBorder Then
            CropPath(PathArr, True, GardientCenterPointX, GardientCenterPointY)
        End If

    End Sub
    ''' <summary>
    ''' Returns the file's first line, or, when IsFileExist reports no file, a fixed string.
    ''' LoadPath reads that string as header (1,1) plus the square (0,0), (0,1), (1,1), (1,0).
    ''' </summary>
    Public Function LoadPathStringFromFile(ByVal FilePath As String) As String
        If IsFileExist(FilePath) = False Then
            LoadPathStringFromFile = "1,1,0,0,0,1,1,1,1,0"
        Else
            FileOpen(1, FilePath, OpenMode.Input)
            Try
                LoadPathStringFromFile = LineInput(1)
            Finally
                FileClose(1)
            End Try
        End If
    End Function
    ''' <summary>
    ''' Writes points from StartPoint as X,Y,X,Y, the layout LoadPath reads. StartPoint 0 includes
    ''' the header pair that LoadPath expects first.
    ''' </summary>
    Public Function ConvPathToString(ByRef SelPath() As POINTAPI, Optional ByVal StartPoint As Long = 0) As String
        On Error GoTo Egr
        Dim UB As Long
        UB = UBound(SelPath)
        Dim l As Long
        ConvPathToString = ""
        For l = StartPoint To UB
            ConvPathToString = ConvPathToString & SelPath(l).X & "," & SelPath(l).Y & ","
        Next l
        ' Drops the trailing comma. If nothing was written, Mid gets length -1 and raises an
        ' error, which the handler turns into an empty string, as it does when UBound fails.
        ConvPathToString = Mid(ConvPathToString, 1, Len(ConvPathToString) - 1)
        Exit Function
Egr:
        ConvPathToString = ""
    End Function
    ''' <summary>
    ''' Writes index 0 as Y then X, the literal PW-PH, the largest X and Y, the word Polygon, then
    ''' the points from index 1. Example: header (1,1) with points (0,0) and (1000,500) gives
    ''' 1,1,PW-PH,1000,500,Polygon,0,0,1000,500.
    ''' </summary>
    Public Function ConvPathToHQGdiPPathString(ByRef SelPath() As POINTAPI) As String
        On Error GoTo Egr
        Dim l As Long
        ' The maxima start at 0, so a header-only array writes 0 and 0.
        Dim Pw As Long = 0
        Dim PH As Long = 0
        ConvPathToHQGdiPPathString = SelPath(0).Y & "," & SelPath(0).X & "," & "PW-PH,~PW,~PH" & "," & "Polygon" & ","
        For l = 1 To UBound(SelPath)
            If SelPath(l).X > Pw Then Pw = SelPath(l).X
            If SelPath(l).Y > PH Then PH = SelPath(l).Y

            ConvPathToHQGdiPPathString = ConvPathToHQGdiPPathString & SelPath(l).X & "," & SelPath(l).Y & ","
        Next l
        ConvPathToHQGdiPPathString = Mid(ConvPathToHQGdiPPathString, 1, Len(ConvPathToHQGdiPPathString) - 1)
        ' The maxima are known only after the loop, so the placeholders are filled here. PW-PH has
        ' no tilde and stays as written.
        ConvPathToHQGdiPPathString = Replace(ConvPathToHQGdiPPathString, "~PW", Pw)
        ConvPathToHQGdiPPathString = Replace(ConvPathToHQGdiPPathString, "~PH", PH)
        Exit Function
Egr:
        ConvPathToHQGdiPPathString = ""

    End Function
    ''' <summary>
    ''' Maps each shape library to its item count. PathForInnerUse and any unlisted value return 0,
    ''' the Long default.
    ''' </summary>
    Public Function LibraryItemsCount(ByVal LibraryName As pathType) As Long
        Select Case LibraryName
            Case pathType.Geometric
                LibraryItemsCount = 32
            Case pathType.Arrows
                LibraryItemsCount = 34
            Case pathType.pathType_Arrows_1
                LibraryItemsCount = 15
            Case pathType.Stars
                LibraryItemsCount = 100
            Case pathType.pathType_Stars_1
                LibraryItemsCount = 22
            Case pathType.ChatBalloons
                LibraryItemsCount = 8
            Case pathType.CommonShapes
                LibraryItemsCount = 50
            Case pathType.pathType_CommonShapes_1
                LibraryItemsCount = 21
            Case pathType.TabsAndCrads
                LibraryItemsCount = 16
            Case pathType.Buttons
                LibraryItemsCount = 29
            Case pathType.Flowcharts
                LibraryItemsCount = 20
            Case pathType.Banners
                LibraryItemsCount = 10
            Case pathType.pathType_Elements_1
                LibraryItemsCount = 20
            Case pathType.pathType_Geometric_1
                LibraryItemsCount = 12
            Case pathType.pathType_Animals_1
                LibraryItemsCount = 15
            Case pathType.pathType_Animals_2
                LibraryItemsCount = 12
            Case pathType.PathForInnerUse
                LibraryItemsCount = 0
        End Select


    End Function
    ''' <summary>
    ''' Shifts points from index 1 so the smallest X and Y become 0. When AutoCropTo1000x1000 is
    ''' set, it also stretches each axis so the largest becomes 1000. The gradient center gets the
    ''' same shift and scale, and index 0 is left untouched.
    ''' </summary>
    Public Sub CropPath(ByRef lPath() As POINTAPI, Optional ByVal AutoCropTo1000x1000 As Boolean = True, Optional ByRef GardientCenterPointX As Double = 0, Optional ByRef GardientCenterPointY As Double = 0)
        ' The start values lie far outside ordinary coordinates, so the first point replaces them.
        Dim lOffX As Long = 10000000
        Dim lOffY As Long = 10000000
        Dim lLRX As Long = -10000000
        Dim lLRY As Long = -10000000
        Dim l As Long
        Dim mul1 As Double
        Dim mul2 As Double
        For l = 1 To UBound(lPath)
            If l > 0 Then
                If lPath(l).X < lOffX Then lOffX = lPath(l).X
                If lPath(l).Y < lOffY Then lOffY = lPath(l).Y
            End If
        Next l

        For l = 1 To UBound(lPath)
            ' Both branches subtract lOffX: a minimum of -30 adds 30 to every X.
            If lOffX > 0 Then
                lPath(l).X = lPath(l).X - lOffX
            Else
                lPath(l).X = lPath(l).X + Math.Abs(lOffX)
            End If
            If lOffY > 0 Then
                lPath(l).Y = lPath(l).Y - lOffY
            Else
                lPath(l).Y = lPath(l).Y + Math.Abs(lOffY)
            End If
        Next l
        If lOffX > 0 Then
            GardientCenterPointX = GardientCenterPointX - lOffX
        Else
            GardientCenterPointX = GardientCenterPointX + Math.Abs(lOffX)
        End If
        If lOffY > 0 Then
            GardientCenterPointY = GardientCenterPointY - lOffY
        Else
            GardientCenterPointY = GardientCenterPointY + Math.Abs(lOffY)
        End If

        If AutoCropTo1000x1000 Then
            For l = 1 To UBound(lPath)
                If l > 0 Then
                    If lPath(l).X > lLRX Then lLRX = lPath(l).X
                    If lPath(l).Y > lLRY Then lLRY = lPath(l).Y
                End If
            Next l
            ' Scaling needs a positive extent on both axes, so an outline whose points share one X
            ' or one Y stays unscaled, avoiding division by zero.
            If lLRX > 0 And lLRY > 0 Then
                ' The axes scale independently, so an outline 100 wide and 50 tall gets factors 10
                ' and 20 and ends 1000 by 1000.
                mul1 = 1000 / lLRX
                mul2 = 1000 / lLRY

                For l = 1 To UBound(lPath)
                    If l > 0 Then
                        lPath(l).X = lPath(l).X * mul1
                        lPath(l).Y = lPath(l).Y * mul2
                    End If
                Next l
                ' Applying the same factors keeps the gradient center at the same relative spot in
                ' the outline.
                GardientCenterPointX = GardientCenterPointX * mul1
                GardientCenterPointY = GardientCenterPointY * mul2

            End If
        End If
    End Sub

End Module
