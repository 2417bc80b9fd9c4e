' Builds the outline of a built-in shape chosen by a category and an index. Each case fills the
' caller's POINTAPI array through LoadPath, a .pth file or a generator routine, and may also set a
' comma-separated vector description and path-gradient hints. After the Select, if automatic
' conversion is on and a description exists, every plain number in it is multiplied by 200.
' Cls2010GdiPlusDraw then turns the string into an even-odd GraphicsPath, and the points read back
' replace the case's own points. Shapes left without a description get one from
' ConvPathToHQGdiPPathString applied to the final array. Besides the AppDataRoot folder, the steps
' share only the ByRef arguments and a local PathStr that every case reuses.
Option Strict Off
Option Explicit On

Partial Public Module MdlPaths
    ''' <summary>
    ''' Fills PathArr with the points of the built-in shape chosen by PathName and PathParm, and
    ''' returns a vector description in HQGdipPath plus gradient hints. Shapes come from literal
    ''' comma lists, .pth files under AppDataRoot/Shapes, or generator routines. When
    ''' AutoConvertNewGdiPPathToOldGdiStringFormat is True, any shape with a vector description has
    ''' its points rebuilt from that description at the end.
    ''' </summary>
    Public Sub CreatePath(ByRef PathArr() As POINTAPI, ByVal PathName As pathType, Optional ByVal PathParm As Long = 0, Optional ByRef HQGdipPath As String = "", Optional ByVal AutoConvertNewGdiPPathToOldGdiStringFormat As Boolean = True, Optional ByRef GdiP_PathGardientCenterPointX As Double = 0, Optional ByRef GdiP_PathGardientCenterPointY As Double = 0, Optional ByRef GdiP_PathGoodToUseAsPathGradient As Boolean = True)

        ' The outputs are reset before the Select. GdiP_PathGardientCenterPointX and
        ' GdiP_PathGardientCenterPointY are not reset, so a case that does not assign them leaves
        ' the caller's values as they were.
        HQGdipPath = ""
        ' The default shape is a square with corners at 0 and 1000. Any PathName or PathParm not
        ' listed below leaves this square in PathArr. The end of the method then derives
        ' HQGdipPath from it.
        Dim PathStr As String = "2,1,0,0,1000,0,1000,1000,0,1000"
        ' This first LoadPath runs before any case. Every matched case that calls LoadPath or a
        ' generator writes the ByRef PathArr again, so this load is the result only when nothing
        ' later overwrites it.
        LoadPath(PathArr, PathStr)
        ' PathStr is reused as each case's input. The generator cases never assign it, so it stays
        ' empty for them. Nothing after the Select reads it before the conversion block overwrites
        ' it.
        PathStr = ""
        ' This repeats the reset made at the top. The two tests after the Select check for this
        ' empty value. A case that never assigns HQGdipPath skips the conversion block and gets a
        ' description derived from PathArr instead.
        HQGdipPath = ""
        ' Every shape counts as usable for a path gradient unless its case clears this flag. The
        ' flag is set again on each call, so a False from a previous call does not carry over.
        GdiP_PathGoodToUseAsPathGradient = True
        ' Neither the outer Select nor any inner Select has a Case Else. Unmatched values fall
        ' back to the square loaded above.
        Select Case PathName
            ' Geometric is indexed 0 to 32 by PathParm. Cases 7 to 13 and 17 to 24 give short
            ' literal lists on small grids and no vector description, so their HQGdipPath is
            ' derived from PathArr at the end.
            Case pathType.Geometric
                Select Case PathParm
                    Case 0
                        ' Cases 0 and 1 load the same square corners and differ only in the first
                        ' field of the point string, 2 against 1.
                        PathStr = "2,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' With conversion on, the Rectangle box 0,0,1,1 becomes 0,0,200,200 and
                        ' the frame 1,1 becomes 200,200. PW-PH is not numeric and passes through.
                        ' The resulting points replace the square this case just loaded.
                        HQGdipPath = "1,1,PW-PH,1,1,Rectangle,0,0,1,1"
                    Case 1
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' This is the same description as case 0. With conversion on, both cases
                        ' therefore end with the same PathArr, and the leading 2 or 1 of the point
                        ' string matters only when conversion is off.
                        HQGdipPath = "1,1,PW-PH,1,1,Rectangle,0,0,1,1"
                    Case 2
                        ' The circle and the ellipse of case 3 share the same vector description.
                        ' They differ only in the point file and in the gradient flag being
                        ' cleared here.
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Circle1.pth")
                        ' The file path is joined with forward slashes. The Elements and Animals
                        ' groups further down build their paths with backslashes, and both forms
                        ' reach the loader functions unchanged.
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,Ellipse,0,0,1,1"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 3
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Ellipse1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,Ellipse,0,0,1,1"
                    ' Cases 4, 5 and 6 use the polygon generator and set no vector description.
                    ' Their HQGdipPath is built from the generated points at the end, whether or
                    ' not conversion is on.
                    Case 4
                        ' The gradient centre is assigned directly and is not passed to
                        ' CreatePolygonalPath. It is returned as 500, 650 whatever coordinate
                        ' range the generator produces.
                        CreatePolygonalPath(PathArr, 3, 270)
                        GdiP_PathGardientCenterPointX = 500
                        GdiP_PathGardientCenterPointY = 650
                    Case 5
                        ' Case 5 assigns neither gradient centre value, so both come back exactly
                        ' as the caller passed them, and the gradient flag stays True.
                        CreatePolygonalPath(PathArr, 4, 0)
                    Case 6
                        ' As in case 4, the centre 500, 575 is set independently of the generated
                        ' points.
                        CreatePolygonalPath(PathArr, 5, 270)
                        GdiP_PathGardientCenterPointX = 500
                        GdiP_PathGardientCenterPointY = 575
                    Case 7
                        ' After the two leading fields, case 7 lists six pairs: 4,0 10,0 14,4 10,8
                        ' 4,8 0,4. Case 8 lists eight pairs on a 14 by 14 grid, cutting each
                        ' corner by 4.
                        PathStr = "1,1,4,0,10,0,14,4,10,8,4,8,0,4"
                        LoadPath(PathArr, PathStr)
                    Case 8
                        PathStr = "1,1,0,4,4,0,10,0,14,4,14,10,10,14,4,14,0,10"
                        LoadPath(PathArr, PathStr)
                    Case 9
                        ' The four pairs 0,0 1,1 2,1 1,0 span 2 by 1, with the y 1 edge shifted
                        ' one unit right of the y 0 edge.
                        PathStr = "1,1,0,0,1,1,2,1,1,0"
                        ' Cases 10 and 12 reuse the point lists of cases 9 and 11 and differ only
                        ' in the extra LoadPath arguments. None of these four cases has a vector
                        ' description, so those arguments also shape the HQGdipPath derived at the
                        ' end.
                        LoadPath(PathArr, PathStr)
                    Case 10
                        PathStr = "1,1,0,0,1,1,2,1,1,0"
                        ' The call passes three more positional arguments, 1, 1 and True. The
                        ' empty slots in the Arrows calls below, which reach a ninth argument,
                        ' show that LoadPath takes at least nine parameters.
                        LoadPath(PathArr, PathStr, 1, 1, True)
                    Case 11
                        ' Case 11 widens case 9's list: 1,0 0,1 3,1 2,0 spans 3 by 1, and the y 1
                        ' edge runs out one unit past each end of the y 0 edge.
                        PathStr = "1,1,1,0,0,1,3,1,2,0"
                        LoadPath(PathArr, PathStr)
                    Case 12
                        PathStr = "1,1,1,0,0,1,3,1,2,0"
                        LoadPath(PathArr, PathStr, 1, 1, True)
                    Case 13
                        ' The eight pairs 1,0 0,1 0,7 1,8 7,8 8,7 8,1 7,0 trace an 8 by 8 square
                        ' with each corner cut off by one unit.
                        PathStr = "1,1,1,0,0,1,0,7,1,8,7,8,8,7,8,1,7,0"
                        LoadPath(PathArr, PathStr)
                    Case 14
                        ' Cases 14 to 16 read three different files but all use the
                        ' RoubdedRectangle keyword on the unit box. Only the two trailing values
                        ' differ: 15f 3f, 25f 2f and 50f 1.75f.
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle1.pth")
                        LoadPath(PathArr, PathStr)
                        ' The keyword is passed through the conversion loop as written, and so are
                        ' 15f and 3f. Only the 0,0,1,1 box is scaled, to 0,0,200,200.
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangle,0,0,1,1,15f,3f"
                    Case 15
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangle,0,0,1,1,25f,2f"
                    Case 16
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle3.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangle,0,0,1,1,50f,1.75f"
                    Case 17
                        ' The five pairs are 1,0 0,1 2,3 4,1 3,0. Only 2,3 lies above y 1, so the
                        ' outline rises to a single high point there.
                        PathStr = "1,1,1,0,0,1,2,3,4,1,3,0"
                        ' The centre is set but not handed to LoadPath, unlike the Arrows cases.
                        ' 500, 350 is therefore returned as given, although this point list spans
                        ' only 0 to 4.
                        GdiP_PathGardientCenterPointX = 500
                        GdiP_PathGardientCenterPointY = 350
                        LoadPath(PathArr, PathStr)
                    Case 18
                        ' The four pairs 2,0 12,2 10,12 0,10 form a quadrilateral in a 12 by 12
                        ' box. Each corner is pushed two units along an edge, so the sides are
                        ' slanted.
                        PathStr = "1,1,2,0,12,2,10,12,0,10"
                        LoadPath(PathArr, PathStr)
                    Case 19
                        ' Eight pairs on a 12 by 12 grid alternate between corners such as 2,0 and
                        ' edge points such as 7,2, so each side bends inward or outward at its
                        ' middle.
                        PathStr = "1,1,2,0,7,2,12,2,10,7,10,12,5,10,0,10,2,5"
                        LoadPath(PathArr, PathStr)
                    Case 20
                        ' Case 20 draws each side in toward the middle: 5,1 on the top, 9,5 on the
                        ' right, 5,9 on the bottom and 1,5 on the left, between corners at 0 and
                        ' 10.
                        PathStr = "1,1,0,0,5,1,10,0,9,5,10,10,5,9,0,10,1,5"
                        LoadPath(PathArr, PathStr)
                    Case 21
                        ' Cases 21 to 24 are quadrilaterals with fixed corners at 0,0 and 0,10 or
                        ' 0,6. The far corner moves out to 11,11, 13,13, 6,7 or 10,11, so only
                        ' that corner differs from a square.
                        PathStr = "1,1,0,0,10,0,11,11,0,10"
                        LoadPath(PathArr, PathStr)
                    Case 22
                        PathStr = "1,1,0,0,10,0,13,13,0,10"
                        LoadPath(PathArr, PathStr)
                    Case 23
                        PathStr = "1,1,0,0,6,0,6,7,0,6"
                        LoadPath(PathArr, PathStr)
                    Case 24
                        PathStr = "1,1,0,0,10,0,10,11,0,10"
                        LoadPath(PathArr, PathStr)
                    Case 25
                        ' Cases 25 to 32 reload the same square as the default. With conversion
                        ' off, PathArr therefore looks the same as for an unmatched PathParm, and
                        ' only HQGdipPath tells these shapes apart.
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' For cases 25 to 32 PathArr stays the placeholder square only until
                        ' conversion. The 10 by 5 frame becomes 2000 by 1000, while the angles 0o
                        ' and -180o end in o and stay unscaled.
                        HQGdipPath = "1,2,PW-PH,10,5,Arc,0,0,10,10,0o,-180o"
                    Case 26
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' The Line runs from 5,5 to 5,5. Both ends scale to 1000,1000, the centre
                        ' of the 0,0,10,10 arc box, which scales to 0,0,2000,2000.
                        HQGdipPath = "1,2,PW-PH,10,5,Arc,0,0,10,10,-20o,-140o,Line,5,5,5,5"
                    Case 27
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Case 27 uses a 5 by 5 frame, half the width of cases 25 and 26, with the
                        ' angles 180o and 90o. Its leading fields are 1,1 where its neighbours use
                        ' 1,2.
                        HQGdipPath = "1,1,PW-PH,5,5,Arc,0,0,10,10,180o,90o,Line,5,5,5,5"
                    Case 28
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Cases 28, 29 and 30 differ only in the y of the middle Curve point: 5,
                        ' 5.5 and 5.8, which scale to 1000, 1100 and 1160. The 0.5f value is not
                        ' scaled.
                        HQGdipPath = "1,2,PW-PH,10,6,Arc,0,0,10,10,0o,-180o,Curve,0.5f,0,5,1,6,5,5,9,6,10,5"
                    Case 29
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,10,6,Arc,0,0,10,10,0o,-180o,Curve,0.5f,0,5,1,6,5,5.5,9,6,10,5"
                    Case 30
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,10,6,Arc,0,0,10,10,0o,-180o,Curve,0.5f,0,5,1,6,5,5.8,9,6,10,5"
                    Case 31
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Two arcs follow each other without CloseFigure, so they join into one
                        ' figure. The gradient flag is cleared for this case and for case 32.
                        HQGdipPath = "1,2,PW-PH,10,5,Arc,0,0,10,9,0o,-180o,Arc,0,3,10,9,-180o,180o"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 32
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Case 32 narrows case 31's two-arc outline to an 8 wide frame. After the
                        ' multiplication by 200, 7.7 becomes 1540 and 3.5 becomes 700, while 0o,
                        ' -180o and 180o stay as written.
                        HQGdipPath = "1,2,PW-PH,8,5,Arc,0,0,8,7.7,0o,-180o,Arc,0,3.5,8,7.7,-180o,180o"
                        GdiP_PathGoodToUseAsPathGradient = False
                End Select
            ' Every case in this group loads the placeholder square and relies on the description.
            ' None assigns the gradient centre or clears the flag, so the caller's centre values
            ' return unchanged and the flag stays True.
            Case pathType.pathType_Geometric_1
                Select Case PathParm
                    Case 0
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' An outer and an inner figure are separated by CloseFigure. Cases 0 to 4
                        ' start the inner ellipse at 12, 25, 37, 50 and 62 within the 150 by 150
                        ' box, and cases 5 to 9 do the same with rectangles.
                        HQGdipPath = "1,1,PW-PH,150,150,Ellipse,0,0,150,150,CloseFigure,Ellipse,12,12,138,138"
                    Case 1
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,150,150,Ellipse,0,0,150,150,CloseFigure,Ellipse,25,25,125,125"
                    Case 2
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,150,150,Ellipse,0,0,150,150,CloseFigure,Ellipse,37,37,113,113"
                    Case 3
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,150,150,Ellipse,0,0,150,150,CloseFigure,Ellipse,50,50,100,100"
                    Case 4
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Scaled by 200, case 4's outer box becomes 0,0,30000,30000 and its inner
                        ' ellipse becomes 12400,12400,17400,17400.
                        HQGdipPath = "1,1,PW-PH,150,150,Ellipse,0,0,150,150,CloseFigure,Ellipse,62,62,87,87"
                    Case 5
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Rectangle cases 5 to 9 reuse the inner values of ellipse cases 0 to 4,
                        ' pair by pair: 12,12,138,138 through 62,62,87,87.
                        HQGdipPath = "1,1,PW-PH,150,150,Rectangle,0,0,150,150,CloseFigure,Rectangle,12,12,138,138"
                    Case 6
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,150,150,Rectangle,0,0,150,150,CloseFigure,Rectangle,25,25,125,125"
                    Case 7
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,150,150,Rectangle,0,0,150,150,CloseFigure,Rectangle,37,37,113,113"
                    Case 8
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,150,150,Rectangle,0,0,150,150,CloseFigure,Rectangle,50,50,100,100"
                    Case 9
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,150,150,Rectangle,0,0,150,150,CloseFigure,Rectangle,62,62,87,87"
                    Case 10
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Cases 10 to 12 nest a smaller polygon inside the 200 by 150 outer
                        ' polygon. Under even-odd filling the inner one is left open.
                        HQGdipPath = "1,1,PW-PH,200,150,Polygon,100,0,200,150,0,150,CloseFigure,Polygon,100,14,188,143,12,143"
                    Case 11
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' The outer triangle 100,0 200,150 0,150 is the same in cases 10 to 12.
                        ' Only the three inner pairs change, and the inner triangle moves down and
                        ' shrinks from case to case.
                        HQGdipPath = "1,1,PW-PH,200,150,Polygon,100,0,200,150,0,150,CloseFigure,Polygon,100,42,158,129,42,129"
                    Case 12
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,200,150,Polygon,100,0,200,150,0,150,CloseFigure,Polygon,102,67,129,109,75,109"
                End Select
            ' Arrows mixes literal lists that pass a centre into LoadPath, literal lists that
            ' clear the gradient flag, and file shapes with a vector description in cases 11 to 14
            ' and 33 to 35.
            Case pathType.Arrows
                Select Case PathParm
                    Case 0
                        PathStr = "1,1,0,1,0,3,3,3,3,4,5,2,3,0,3,1"
                        ' 15 / 4 = 3.75. Unlike most other groups, the Arrows cases pass the
                        ' centre into LoadPath together with the points.
                        GdiP_PathGardientCenterPointX = 15 / 4
                        GdiP_PathGardientCenterPointY = 2
                        ' The list spans 0 to 5 by 0 to 4, so the centre 3.75, 2 lies between x 3
                        ' and the vertex 5,2 on the same y.
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 1
                        ' Case 1 uses case 0's vertices with x and y swapped, visited in reverse
                        ' order starting from 1,0. Its centre 2, 3.75 is case 0's centre swapped
                        ' in the same way.
                        PathStr = "1,1,1,0,1,3,0,3,2,5,4,3,3,3,3,0"
                        GdiP_PathGardientCenterPointX = 2
                        GdiP_PathGardientCenterPointY = 15 / 4
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 2
                        ' Case 2 inserts 1,2 between case 0's 0,1 and 0,3, which cuts a notch into
                        ' the x 0 edge.
                        PathStr = "1,1,0,1,1,2,0,3,3,3,3,4,5,2,3,0,3,1"
                        GdiP_PathGardientCenterPointX = 15 / 4
                        GdiP_PathGardientCenterPointY = 2
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 3
                        ' Case 3 is case 1 with 2,1 appended after 3,0, so the notch falls on the
                        ' closing edge back to 1,0.
                        PathStr = "1,1,1,0,1,3,0,3,2,5,4,3,3,3,3,0,2,1"
                        GdiP_PathGardientCenterPointX = 2
                        GdiP_PathGardientCenterPointY = 15 / 4
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 4
                        ' The ten pairs span 7 by 4. No centre is assigned, so the caller's values
                        ' pass through while the flag is cleared.
                        PathStr = "1,1,0,2,2,4,2,3,5,3,5,4,7,2,5,0,5,1,2,1,2,0"
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 5
                        ' Case 5 is case 4 with every pair's x and y swapped, in the same order.
                        ' It spans 4 by 7 instead of 7 by 4.
                        PathStr = "1,1,2,0,4,2,3,2,3,5,4,5,2,7,0,5,1,5,1,2,0,2"
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 6
                        PathStr = "1,1,3,1,0,0,1,1,0,2,3,1"
                        ' The centre 1.75, 1 is passed to LoadPath alongside a point list spanning
                        ' 0 to 3 by 0 to 2.
                        GdiP_PathGardientCenterPointX = 1.75
                        GdiP_PathGardientCenterPointY = 1
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 7
                        ' Case 7 uses case 6's vertices with x and y swapped, without the closing
                        ' 3,1 that case 6 repeats at the end. Its centre 1, 1.75 swaps case 6's
                        ' 1.75, 1.
                        PathStr = "1,1,0,0,1,3,2,0,1,1"
                        GdiP_PathGardientCenterPointX = 1
                        GdiP_PathGardientCenterPointY = 1.75
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 8
                        PathStr = "2,1,0,1,0,3,10,3,9,4,12,2,9,0,10,1"
                        ' This list starts with 2,1 and case 9 starts with 1,2, while the other
                        ' arrows start with 1,1.
                        GdiP_PathGardientCenterPointX = 11.5
                        GdiP_PathGardientCenterPointY = 2
                        ' The list 0,1 0,3 10,3 9,4 12,2 9,0 10,1 spans 12 by 4. The centre 11.5,
                        ' 2 lies between x 10 and the vertex 12,2.
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 9
                        ' Case 9 uses case 8's vertices with axes swapped, visited in reverse
                        ' order. Its centre 2, 11.5 swaps case 8's 11.5, 2.
                        PathStr = "1,2,1,0,1,10,0,9,2,12,4,9,3,10,3,0"
                        GdiP_PathGardientCenterPointX = 2
                        GdiP_PathGardientCenterPointY = 11.5
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 10
                        ' The 24 pairs reach 0,5, 6,10, 12,5 and 6,0, one extreme point on each
                        ' side of the 12 by 10 box.
                        PathStr = "1,1,0,5,2,7,2,6,5,6,5,8,4,8,6,10,8,8,7,8,7,6,10,6,10,7,12,5,10,3,10,4,7,4,7,2,8,2,6,0,4,2,5,2,5,4,2,4,2,3"
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 11
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Arrow1.pth")
                        LoadPath(PathArr, PathStr)
                        ' The vector description is independent of the file points. With
                        ' conversion on, only the description decides the final PathArr.
                        HQGdipPath = "1,1,PW-PH,7,6,Line,4,1,5,1,5,0,7,2,5,4,5,3,Arc,2,3,5,6,270o,-90o,Line,2,6,0,6,Arc,0,1,7,8,180o,90o"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 12
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Arrow2.pth")
                        LoadPath(PathArr, PathStr)
                        ' Case 12's frame is 16 by 14, so its largest scaled coordinate is 3200.
                        ' The angle tokens 180o, 360o and -180o keep their written values.
                        HQGdipPath = "1,1,PW-PH,16,14,Line,4,12,0,12,Arc,0,0,14,14,180o,180o,Line,14,10,16,10,12,14,8,10,10,10,Arc,4,4,10,10,360o,-180o"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 13
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Arrow2.pth")
                        ' This case uses the same file and description as case 12. The point array
                        ' gets the True argument and the description is passed through
                        ' RotateGdipHqPath90Deg. With conversion on, only the rotated description
                        ' reaches PathArr.
                        LoadPath(PathArr, PathStr, , , True)
                        HQGdipPath = "1,1,PW-PH,16,14,Line,4,12,0,12,Arc,0,0,14,14,180o,180o,Line,14,10,16,10,12,14,8,10,10,10,Arc,4,4,10,10,360o,-180o"
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 14
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Arrow3.pth")
                        ' The True argument applies only to the point array and the vector
                        ' description is not rotated. With conversion on, the final points are
                        ' rebuilt without that argument.
                        LoadPath(PathArr, PathStr, , , True)
                        ' Arrow3's description uses a 16 by 18 frame. Its last arc box 4,4,12,12
                        ' scales to 800,800,2400,2400, and 90o and 270o stay unscaled.
                        HQGdipPath = "1,1,PW-PH,16,18,Line,12,8,16,8,Arc,0,0,16,16,360o,-270o,Line,8,16,8,18,12,14,8,10,8,12,Arc,4,4,12,12,90o,270o"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 15
                        ' The list starts with 2,1 and closes by repeating 0,5 at the end. Its x
                        ' range of 0 to 37 is much wider than its y range of 0 to 12.
                        PathStr = "2,1,0,5,2,7,0,9,4,8,32,8,29,12,37,7,29,2,32,6,4,6,0,5"
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 16
                        PathStr = "2,1,0,5,2,7,0,9,4,8,32,8,29,12,37,7,29,2,32,6,4,6,0,5"
                        ' Cases 16, 20, 22 and 26 repeat the point list of the case before them
                        ' with the True argument added. They have no vector description, so the
                        ' argument reaches both PathArr and the derived HQGdipPath.
                        LoadPath(PathArr, PathStr, , , True)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 17
                        ' The six pairs 0,0 1,1 0,2 1,2 2,1 1,0 sit on a 2 by 2 grid, so the
                        ' centre 1.5, 1 lies inside the same grid.
                        PathStr = "1,1,0,0,1,1,0,2,1,2,2,1,1,0"
                        GdiP_PathGardientCenterPointX = 1.5
                        GdiP_PathGardientCenterPointY = 1
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 18
                        PathStr = "1,1,0,0,1,1,0,2,1,2,2,1,1,0"
                        GdiP_PathGardientCenterPointX = 1
                        GdiP_PathGardientCenterPointY = 1.5
                        ' The centre 1, 1.5 is case 17's 1.5, 1 with X and Y swapped, passed
                        ' together with the True argument.
                        LoadPath(PathArr, PathStr, , , True, , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 19
                        ' This list has leading fields 3,1 and fourteen pairs spanning 10 by 4.
                        ' Case 20 passes the same list with True.
                        PathStr = "3,1,0,0,1,1,2,2,1,3,0,4,2,4,3,3,7,3,7,4,10,2,7,0,7,1,3,1,2,0"
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 20
                        PathStr = "3,1,0,0,1,1,2,2,1,3,0,4,2,4,3,3,7,3,7,4,10,2,7,0,7,1,3,1,2,0"
                        LoadPath(PathArr, PathStr, , , True)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 21
                        ' The pairs reach x 83 at 83,3 while y stays between 0 and 6, making this
                        ' the widest list in the group.
                        PathStr = "3,1,0,1,1,2,2,3,1,4,0,5,2,5,3,4,5,4,4,5,6,5,7,4,9,4,8,5,10,5,11,4,69,4,69,6,83,3,69,0,69,2,11,2,10,1,8,1,9,2,7,2,6,1,4,1,5,2,3,2,2,1"
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 22
                        PathStr = "3,1,0,1,1,2,2,3,1,4,0,5,2,5,3,4,5,4,4,5,6,5,7,4,9,4,8,5,10,5,11,4,69,4,69,6,83,3,69,0,69,2,11,2,10,1,8,1,9,2,7,2,6,1,4,1,5,2,3,2,2,1"
                        LoadPath(PathArr, PathStr, , , True)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 23
                        ' The list spans 7 by 6. The centre 5.5, 2 lies between x 5 and the vertex
                        ' 7,2.
                        PathStr = "1,1,0,3,0,6,2,6,2,4,3,3,5,3,5,4,7,2,5,0,5,1,2,1"
                        GdiP_PathGardientCenterPointX = 5.5
                        GdiP_PathGardientCenterPointY = 2
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 24
                        ' Case 24 is a smaller 6 by 5 list of the same kind. Its centre 5, 2 again
                        ' lies one unit short of the vertex 6,2.
                        PathStr = "1,1,0,1,0,5,2,5,2,3,4,3,4,4,6,2,4,0,4,1,2,1"
                        GdiP_PathGardientCenterPointX = 5
                        GdiP_PathGardientCenterPointY = 2
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 25
                        ' The eleven pairs span 18 by 6 and start with the leading fields 2,1. The
                        ' extreme vertex is 18,4.
                        PathStr = "2,1,0,0,11,0,9,3,16,3,16,2,18,4,16,6,16,5,6,5,8,2,0,2"
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 26
                        PathStr = "2,1,0,0,11,0,9,3,16,3,16,2,18,4,16,6,16,5,6,5,8,2,0,2"
                        LoadPath(PathArr, PathStr, , , True)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 27
                        ' The nine pairs span 35 by 9. The centre 31, 6 lies between 31,5 and
                        ' 31,7, the points on either side of the vertex 35,6.
                        PathStr = "1,1,0,5,28,5,26,3,31,5,35,6,31,7,26,9,28,7,0,7"
                        GdiP_PathGardientCenterPointX = 31
                        GdiP_PathGardientCenterPointY = 6
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 28
                        PathStr = "1,1,0,5,28,5,26,3,31,5,35,6,31,7,26,9,28,7,0,7"
                        GdiP_PathGardientCenterPointX = 6
                        GdiP_PathGardientCenterPointY = 31
                        ' The centre 6, 31 is case 27's 31, 6 with X and Y swapped, passed
                        ' together with the True argument.
                        LoadPath(PathArr, PathStr, , , True, , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 29
                        ' The seven pairs span 8 by 8. The centre 6.5, 6.5 lies near the corner
                        ' vertex 8,8.
                        PathStr = "1,1,0,2,5,7,4,8,8,8,8,4,7,5,2,0"
                        GdiP_PathGardientCenterPointX = 6.5
                        GdiP_PathGardientCenterPointY = 6.5
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 30
                        PathStr = "1,1,0,0,1,0,4,3,4,0,5,0,5,5,0,5,0,4,3,4,0,1"
                        ' 4.3, 4.3 lies inside the 5 by 5 square formed by this list.
                        GdiP_PathGardientCenterPointX = 4.3
                        GdiP_PathGardientCenterPointY = 4.3
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 31
                        ' Case 31 keeps case 30's vertex order on a 25 grid: 1 becomes 2, 4
                        ' becomes 23 and 3 becomes 21. Its centre 24, 24 sits near the 25,25
                        ' corner, as 4.3, 4.3 does in case 30.
                        PathStr = "1,1,0,0,2,0,23,21,23,0,25,0,25,25,0,25,0,23,21,23,0,2"
                        GdiP_PathGardientCenterPointX = 24
                        GdiP_PathGardientCenterPointY = 24
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 32
                        ' Case 32 uses the same order with 1, 24 and 23. No centre is set and the
                        ' flag is cleared.
                        PathStr = "1,1,0,0,1,0,24,23,24,0,25,0,25,25,0,25,0,24,23,24,0,1"
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 33
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Arrow1.pth")
                        ' Arrow1.pth is reused with a different description from case 11, a 7 by 7
                        ' frame instead of 7 by 6.
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,7,7,Line,5,2,5,3,7,1.5,5,0,5,1,4,1,Arc,1,1,5,5,270o,-90o,Line,1,7,0,7,Arc,0,2,7,8,180o,90o"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 34
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Arrow2.pth")
                        LoadPath(PathArr, PathStr)
                        ' Case 34 reads the same Arrow2.pth as case 12 but describes a 15 by 13
                        ' frame. Its arc box 0,0,12,14 scales to 0,0,2400,2800.
                        HQGdipPath = "1,1,PW-PH,15,13,Line,2,12,0,12,Arc,0,0,12,14,180o,180o,Line,12,10,11,10,13,13,15,10,14,10,Arc,2,0,14,14,360o,-180o"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 35
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Arrow2.pth")
                        ' LoadPath gets 1,1,True here, while case 13 passes only True. The
                        ' description is rotated as in case 13.
                        LoadPath(PathArr, PathStr, 1, 1, True)
                        HQGdipPath = "1,1,PW-PH,15,13,Line,2,12,0,12,Arc,0,0,12,14,180o,180o,Line,12,10,11,10,13,13,15,10,14,10,Arc,2,0,14,14,360o,-180o"
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 36
                        PathStr = "2,2,4,0,0,7,8,7"
                        ' Cases 36 and 37 use the same lists as Flowcharts cases 19 and 20.
                        LoadPath(PathArr, PathStr)
                    Case 37
                        ' The three pairs 0,0 0,8 7,4 form a triangle with its single far vertex
                        ' at x 7. Case 36's 4,0 0,7 8,7 has its single vertex at y 0.
                        PathStr = "2,2,0,0,0,8,7,4"
                        LoadPath(PathArr, PathStr)
                End Select
            ' Every case loads the placeholder square and sets a description of several figures.
            ' Cases 5 to 9 and 15 keep the gradient flag True, and all the others clear it.
            Case pathType.pathType_Arrows_1
                Select Case PathParm
                    Case 0
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Each arrow part is its own figure after CloseFigure, so the path holds
                        ' several separate outlines.
                        HQGdipPath = "1,3,PW-PH,340,80,Polygon,340,40,242,0,275,40,242,80,340,40,CloseFigure,Polygon,266,21,266,58,329,40,CloseFigure,Rectangle,16,31,264,49,CloseFigure,Polygon,0,8,16,29,31,29,16,8,CloseFigure,Polygon,22,8,38,29,53,29,38,8,CloseFigure,Polygon,44,8,60,29,75,29,60,8,CloseFigure,Polygon,0,71,16,50,31,50,16,71,CloseFigure,Polygon,24,71,40,50,55,50,40,71,CloseFigure,Polygon,46,71,62,50,77,50,62,71"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 1
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Two polygons pointing in opposite directions share a 125 by 57 frame,
                        ' with CloseFigure between them. Scaled, the frame becomes 25000 by 11400.
                        HQGdipPath = "1,1,PW-PH,125,57,Polygon,5,37,101,37,94,27,111,37,125,42,111,47,94,57,101,47,5,47,CloseFigure,Polygon,120,10,24,10,31,0,14,10,0,15,14,20,31,30,24,20,120,20"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 2
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' The three polygons shrink in height from 100 to 75 to 50 units, spanning
                        ' y 0 to 100, 14 to 89 and 26 to 76.
                        HQGdipPath = "1,3,PW-PH,187,100,Polygon,0,0,50,50,0,100,50,100,100,50,50,0,CloseFigure,Polygon,76,14,114,52,76,89,114,89,151,52,114,14,CloseFigure,Polygon,137,26,162,51,137,76,162,76,187,51,162,26"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 3
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Unlike case 2, these three polygons are the same size. Each is shifted
                        ' 60 units along x from the one before.
                        HQGdipPath = "1,3,PW-PH,220,100,Polygon,0,0,50,50,0,100,50,100,100,50,50,0,CloseFigure,Polygon,60,0,110,50,60,100,110,100,160,50,110,0,CloseFigure,Polygon,120,0,170,50,120,100,170,100,220,50,170,0"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 4
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' A triangle 131,0 131,100 231,50 is followed by four Rectangle figures
                        ' that start at x 36, 24, 12 and 0, all between y 26 and 76.
                        HQGdipPath = "1,1,PW-PH,231,100,Polygon,131,0,131,100,231,50,CloseFigure,Rectangle,36,26,127,76,CloseFigure,Rectangle,24,26,32,76,CloseFigure,Rectangle,12,26,20,76,CloseFigure,Rectangle,0,26,8,76"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 5
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Case 5 keeps the gradient flag True. Its outline is a 100 by 100 square
                        ' with a triangle inside, and cases 6 and 7 add nested rectangles at 2 and
                        ' 8 units in.
                        HQGdipPath = "1,1,PW-PH,100,100,Rectangle,0,0,100,100,CloseFigure,Polygon,28,22,28,78,84,50"
                    Case 6
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,100,100,Rectangle,0,0,100,100,CloseFigure,Rectangle,2,2,98,98,CloseFigure,Rectangle,8,8,92,92,CloseFigure,Polygon,35,29,35,69,75,49"
                    Case 7
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,100,100,Rectangle,0,0,100,100,CloseFigure,Rectangle,2,2,98,98,CloseFigure,Rectangle,8,8,92,92,CloseFigure,Polygon,29,38,29,62,57,62,57,73,75,50,57,27,57,38"
                    Case 8
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Cases 8 to 10 replace the outer square with an Ellipse on the same 100
                        ' by 100 box. Case 10 alone clears the flag.
                        HQGdipPath = "1,1,PW-PH,100,100,Ellipse,0,0,100,100,CloseFigure,Polygon,32,26,32,75,80,50"
                    Case 9
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,100,100,Ellipse,0,0,100,100,CloseFigure,Ellipse,10,10,90,90,CloseFigure,Polygon,36,31,36,69,74,50"
                    Case 10
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,100,100,Ellipse,0,0,100,100,CloseFigure,Ellipse,2,2,98,98,CloseFigure,Ellipse,8,8,92,92,CloseFigure,Polygon,29,38,29,62,57,62,57,73,75,50,57,27,57,38"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 11
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' A diamond through 100,50 50,100 0,50 50,0 surrounds a seven-pair polygon
                        ' that spans x 30 to 70.
                        HQGdipPath = "1,1,PW-PH,100,100,Polygon,100,50,50,100,0,50,50,0,CloseFigure,Polygon,30,40,30,60,54,60,54,70,70,50,54,30,54,40"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 12
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' A central Rectangle 99,101,149,151 is surrounded by four seven-pair
                        ' polygons, one on each side, in a 249 by 253 frame.
                        HQGdipPath = "1,1,PW-PH,249,253,Rectangle,99,101,149,151,CloseFigure,Polygon,99,160,99,216,74,216,124,253,175,216,150,216,150,160,CloseFigure,Polygon,99,93,99,37,74,37,124,0,175,37,150,37,150,93,CloseFigure,Polygon,158,102,158,153,213,153,213,179,249,128,213,76,213,102,CloseFigure,Polygon,91,100,91,151,36,151,36,177,0,126,36,74,36,100"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 13
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Case 13 replaces the centre rectangle with Ellipse 84,86,164,166 and
                        ' gives each polygon an eighth pair, such as 124,179 on the lower one.
                        HQGdipPath = "1,1,PW-PH,249,253,Ellipse,84,86,164,166,CloseFigure,Polygon,99,160,99,216,74,216,124,253,175,216,150,216,150,160,124,179,CloseFigure,Polygon,99,93,99,37,74,37,124,0,175,37,150,37,150,93,124,74,CloseFigure,Polygon,158,102,176,128,158,153,213,153,213,179,249,128,213,76,213,102,CloseFigure,Polygon,91,100,73,126,91,151,36,151,36,177,0,126,36,74,36,100"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 14
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Each of the four polygons here has nine pairs, and the central Ellipse
                        ' 84,86,164,166 is the same as in case 13.
                        HQGdipPath = "1,1,PW-PH,249,253,Ellipse,84,86,164,166,CloseFigure,Polygon,108,160,108,234,74,229,108,242,124,253,141,242,175,229,141,234,141,160,CloseFigure,Polygon,108,93,108,19,74,24,108,11,124,0,141,11,175,24,141,19,141,93,CloseFigure,Polygon,158,110,231,110,226,76,239,110,249,128,239,145,226,179,231,145,158,145,CloseFigure,Polygon,91,108,18,108,23,74,10,108,0,126,10,143,23,177,18,143,91,143"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 15
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Four nested ellipses run from 0,0,116,116 down to 15,15,101,103, with
                        ' the triangle inside the innermost one. The flag stays True.
                        HQGdipPath = "1,1,PW-PH,116,116,Ellipse,0,0,116,116,CloseFigure,Ellipse,6,5,110,111,CloseFigure,Ellipse,10,9,106,107,CloseFigure,Ellipse,15,15,101,103,CloseFigure,Polygon,35,24,35,94,101,59"
                End Select
            Case pathType.Stars
                Select Case PathParm
                    Case 0
                        ' Cases 0 and 1 are literal star outlines. Every case from 2 on comes from
                        ' CreateStarPath.
                        PathStr = "1,1,10,0,9,8,6,6,8,9,0,10,8,11,5,15,9,12,10,19,11,12,14,14,12,11,20,10,12,9,15,5,11,8"
                        ' Case 0 lists 16 pairs on a 20 by 19 grid, alternating between outer
                        ' points such as 10,0 and inner points such as 9,8. Case 1 does the same
                        ' on a 23 by 24 grid.
                        LoadPath(PathArr, PathStr)
                    Case 1
                        PathStr = "1,1,0,0,10,11,3,12,10,13,0,24,11,14,12,21,13,14,23,24,14,13,20,12,14,11,23,0,13,10,12,3,11,10"
                        LoadPath(PathArr, PathStr)
                    ' No star case assigns the gradient centre or clears the flag. Every star
                    ' therefore returns True and the caller's centre values.
                    Case 2 To 29
                        ' The second argument is PathParm + 2, so cases 2 to 29 pass 4 to 31 with
                        ' a third value of 1/2.
                        CreateStarPath(PathArr, (PathParm + 2), , 1 / 2)
                    Case 30 To 59
                        ' PathParm - 29 + 2 maps cases 30 to 59 to 3 to 32, with 3/4. For example,
                        ' case 30 gives 3.
                        CreateStarPath(PathArr, (PathParm - 29 + 2), , 3 / 4)
                    Case 60 To 89
                        ' PathParm - 59 + 2 maps cases 60 to 89 to 3 to 32 again, this time with
                        ' 0.85.
                        CreateStarPath(PathArr, (PathParm - 59 + 2), , 0.85)
                    Case 90 To 100
                        ' PathParm - 21 + 2 maps cases 90 to 100 to 71 to 81 with 0.9. For
                        ' example, case 90 gives 71.
                        CreateStarPath(PathArr, (PathParm - 21 + 2), , 0.9)
                End Select
            ' Cases 0 to 8 call CreateMathEffectPath1 with six arguments, 9 to 14
            ' CreateMathEffectPath2, 15 to 18 CreateMathEffectPath3 and 19 to 22
            ' CreateMathEffectPath4. None sets a description, so HQGdipPath comes from the
            ' generated points.
            Case pathType.pathType_Stars_1
                Select Case PathParm
                    Case 0
                        ' Only cases 0, 5, 6, 7, 9 and 12 in this group clear the gradient flag.
                        ' The rest keep the default True.
                        CreateMathEffectPath1(PathArr, 5, , 0.5, 50, 50)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 1
                        ' Cases 1 to 4 keep 0.5, 50 and 50 and change only the second argument, to
                        ' 10, 20, 40 and 60.
                        CreateMathEffectPath1(PathArr, 10, , 0.5, 50, 50)
                    Case 2
                        CreateMathEffectPath1(PathArr, 20, , 0.5, 50, 50)
                    Case 3
                        CreateMathEffectPath1(PathArr, 40, , 0.5, 50, 50)
                    Case 4
                        CreateMathEffectPath1(PathArr, 60, , 0.5, 50, 50)
                    Case 5
                        ' Cases 5 to 7 keep 5 as the second argument and vary the last two: 50 and
                        ' 10, 50 and 100, then 75 and 25.
                        CreateMathEffectPath1(PathArr, 5, , 0.5, 50, 10)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 6
                        CreateMathEffectPath1(PathArr, 5, , 0.5, 50, 100)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 7
                        CreateMathEffectPath1(PathArr, 5, , 0.5, 75, 25)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 8
                        ' Case 8 uses 75 and 25 like case 7 but passes 8 as its second argument,
                        ' and it keeps the flag True.
                        CreateMathEffectPath1(PathArr, 8, , 0.5, 75, 25)
                    Case 9
                        ' Cases 9 to 11 pass 0.75 and cases 12 to 14 pass 0.5. Only cases 9 and
                        ' 12, which have the smallest second argument in each set, clear the flag.
                        CreateMathEffectPath2(PathArr, 5, , 0.75)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 10
                        CreateMathEffectPath2(PathArr, 10, , 0.75)
                    Case 11
                        CreateMathEffectPath2(PathArr, 20, , 0.75)
                    Case 12
                        CreateMathEffectPath2(PathArr, 8, , 0.5)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 13
                        CreateMathEffectPath2(PathArr, 16, , 0.5)
                    Case 14
                        CreateMathEffectPath2(PathArr, 24, , 0.5)
                    Case 15
                        ' The CreateMathEffectPath3 cases pass 10, 20, 30 and 30 with 0.85, 0.75,
                        ' 0.5 and 0.2. Cases 17 and 18 differ only in that last value.
                        CreateMathEffectPath3(PathArr, 10, , 0.85)
                    Case 16
                        CreateMathEffectPath3(PathArr, 20, , 0.75)
                    Case 17
                        CreateMathEffectPath3(PathArr, 30, , 0.5)
                    Case 18
                        CreateMathEffectPath3(PathArr, 30, , 0.2)
                    Case 19
                        ' Case 19 passes 40 and 0.8. Cases 20 to 22 keep the second argument at 20
                        ' and step the last value through 0.1, 0.5 and 0.9.
                        CreateMathEffectPath4(PathArr, 40, , 0.8)
                    Case 20
                        CreateMathEffectPath4(PathArr, 20, , 0.1)
                    Case 21
                        CreateMathEffectPath4(PathArr, 20, , 0.5)
                    Case 22
                        CreateMathEffectPath4(PathArr, 20, , 0.9)
                End Select
            ' Cases 0 to 3 share the RoubdedRectangleChatBalloon keyword on a 1 by 2 frame and
            ' step the trailing values from 20f 2f to 200f 1.2f. Cases 4 to 7 build the balloon
            ' from an Arc and a tail.
            Case pathType.ChatBalloons
                Select Case PathParm
                    Case 0
                        ' Cases 0 to 7 each load ChatBalloon followed by PathParm and .pth, so
                        ' case 3 reads ChatBalloon3.pth.
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, PathStr)
                        ' 1/2 = 0.5. The centre is assigned after LoadPath and not passed to it,
                        ' so it is returned exactly as written.
                        GdiP_PathGardientCenterPointX = 1 / 2
                        GdiP_PathGardientCenterPointY = 1 / 2
                        ' The frame fields are 1,2 while the box is 0,0,1,1. With conversion on
                        ' they become 200,400 and 0,0,200,200, and 20f and 2f stay unscaled.
                        HQGdipPath = "1,1,PW-PH,1,2,RoubdedRectangleChatBalloon,0,0,1,1,20f,2f"
                    Case 1
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGardientCenterPointX = 1 / 2
                        GdiP_PathGardientCenterPointY = 1 / 2
                        HQGdipPath = "1,1,PW-PH,1,2,RoubdedRectangleChatBalloon,0,0,1,1,50f,2f"
                    Case 2
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGardientCenterPointX = 1 / 2
                        GdiP_PathGardientCenterPointY = 1 / 2
                        HQGdipPath = "1,1,PW-PH,1,2,RoubdedRectangleChatBalloon,0,0,1,1,100f,1.5f"
                    Case 3
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGardientCenterPointX = 1 / 2
                        GdiP_PathGardientCenterPointY = 1 / 2
                        HQGdipPath = "1,1,PW-PH,1,2,RoubdedRectangleChatBalloon,0,0,1,1,200f,1.2f"
                    Case 4
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, PathStr)
                        ' The centre 9, 6 is on the same 18 by 24 grid as the description below.
                        ' It is not multiplied by 200 when the description is.
                        GdiP_PathGardientCenterPointX = 9
                        GdiP_PathGardientCenterPointY = 6
                        ' The tail is drawn as a Line after the arc, in the same figure with no
                        ' CloseFigure between them.
                        HQGdipPath = "1,1,PW-PH,18,24,Arc,0,0,18,11,110o,320o,Line,10,11,9,24,8,11"
                    Case 5
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGardientCenterPointX = 8
                        GdiP_PathGardientCenterPointY = 9
                        ' Two Bezier segments form the tail. The first ends at 17,21, and the
                        ' second starts there and returns to 8,11.
                        HQGdipPath = "1,1,PW-PH,18,21,Arc,0,0,18,11,110o,320o,Bezier,10,11,12,16,14,19,17,21,Bezier,17,21,13,19,10,16,8,11"
                    Case 6
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, PathStr)
                        ' The tail point moves out to 26,25, which widens the frame to 26. No
                        ' centre is assigned, so the caller's values pass through.
                        HQGdipPath = "1,1,PW-PH,26,25,Arc,0,0,18,11,110o,320o,Bezier,10,11,12,16,16,19,26,25,Bezier,26,25,15,20,10,16,8,11"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 7
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/ChatBalloon" & PathParm & ".pth")
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGardientCenterPointX = 8
                        GdiP_PathGardientCenterPointY = 7
                        ' The leading fields 1,2 differ from the 1,1 of cases 4 to 6. The Line
                        ' tail reaches 25,7, outside the 14 by 14 arc box.
                        HQGdipPath = "1,2,PW-PH,25,14,Arc,0,0,14,14,15o,330o,Line,14,6,25,7,14,8"
                    Case 8
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' No file is read for this case. The description alone builds two nested
                        ' rounded figures inside a 253 by 162 frame.
                        HQGdipPath = "1,1,PW-PH,253,162,RoubdedRectangleChatBalloon,0,0,253,81,20f,2f,CloseFigure,RoubdedRectangleChatBalloon,26,4,226,74,20f,2f"
                End Select
            ' This group mixes file shapes with descriptions in cases 0 to 8, literal lists in 9
            ' to 15 and 26 to 38, files without descriptions in 16 to 25, descriptions over the
            ' square in 39 to 41 and generators in 42 to 50.
            Case pathType.CommonShapes
                Select Case PathParm
                    Case 0
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Heart1.pth")
                        LoadPath(PathArr, PathStr)
                        ' The heart is built from two arcs and two Bezier segments. The gradient
                        ' centre 12, 12 is set after LoadPath.
                        HQGdipPath = "1,1,PW-PH,24,22,Arc,0,0,12,12,355o,-210o,Bezier,2,10.45,4.5,13,9,17,12,22,Bezier,12,22,15,17,19.5,13,22,10.45,Arc,12,0,24,12,35o,-210o"
                        GdiP_PathGardientCenterPointX = 12
                        GdiP_PathGardientCenterPointY = 12
                    Case 1
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Heart1.pth")
                        LoadPath(PathArr, PathStr, , , True)
                        ' This case differs from case 0 in two Bezier control values, 11 against 9
                        ' and 13 against 15, and in the True argument to LoadPath.
                        HQGdipPath = "1,1,PW-PH,24,22,Arc,0,0,12,12,355o,-210o,Bezier,2,10.45,4.5,13,11,17,12,22,Bezier,12,22,13,17,19.5,13,22,10.45,Arc,12,0,24,12,35o,-210o"
                        GdiP_PathGardientCenterPointX = 12
                        GdiP_PathGardientCenterPointY = 12
                    Case 2
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Eye1.pth")
                        ' Four Bezier segments, each starting where the previous one ends, trace
                        ' 0,2 to 6,0 to 12,2 to 6,11 and back to 0,2.
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,12,11,Bezier,0,2,3,2,4,2,6,0,Bezier,6,0,8,2,9,2,12,2,Bezier,12,2,12,5,11,9,6,11,Bezier,6,11,1,9,0,5,0,2"
                    Case 3
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Eye1.pth")
                        LoadPath(PathArr, PathStr, , , True)
                        ' The description here is a ClosedCurve and not the Bezier outline of case
                        ' 2, although both cases use Eye1.pth.
                        HQGdipPath = "1,2,PW-PH,6,4,ClosedCurve,0.5f,0,2,1,1,3,0,5,1,6,2,5,3,3,4,1,3"
                    Case 4
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Flower1.pth")
                        LoadPath(PathArr, PathStr)
                        ' Two ClosedCurve figures, each with 0.4f and six pairs, share an 8 by 8
                        ' frame with no CloseFigure between them.
                        HQGdipPath = "1,1,PW-PH,8,8,ClosedCurve,0.4f,0,4,1,2,7,6,8,4,7,2,1,6,ClosedCurve,0.4f,4,0,6,1,2,7,4,8,6,7,2,1"
                    Case 5
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Flower2.pth")
                        LoadPath(PathArr, PathStr)
                        ' Flower2 uses 0.7f and ten pairs per curve, where case 4 uses 0.4f and
                        ' six.
                        HQGdipPath = "1,1,PW-PH,8,8,ClosedCurve,0.7f,0,4,1,2,2,3,6,5,7,6,8,4,7,2,6,3,2,5,1,6,ClosedCurve,0.7f,4,0,6,1,5,2,3,6,2,7,4,8,6,7,5,6,3,2,2,1"
                    Case 6
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Flower3.pth")
                        LoadPath(PathArr, PathStr)
                        ' Flower3 keeps six pairs and 0.4f but moves case 4's 1,2, 7,6, 7,2 and
                        ' 1,6 one unit toward y 4.
                        HQGdipPath = "1,1,PW-PH,8,8,ClosedCurve,0.4f,0,4,1,3,7,5,8,4,7,3,1,5,ClosedCurve,0.4f,4,0,5,1,3,7,4,8,5,7,3,1"
                    Case 7
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Common1.pth")
                        ' Case 7 passes True to LoadPath but keeps the description unrotated. Case
                        ' 8 does the reverse. With conversion on, only the description decides the
                        ' result.
                        LoadPath(PathArr, PathStr, , , True)
                        HQGdipPath = "1,1,PW-PH,6,8,ClosedCurve,0.4f,3,0,5,1,6,2,5,3,1,5,0,6,1,7,3,8,5,7,6,6,5,5,1,3,0,2,1,1"
                    Case 8
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Common1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,6,8,ClosedCurve,0.4f,3,0,5,1,6,2,5,3,1,5,0,6,1,7,3,8,5,7,6,6,5,5,1,3,0,2,1,1"
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                    Case 9
                        ' The six pairs 1,0 0,1 2,3 1,4 0,3 2,1 span 2 by 4. Case 10 passes the
                        ' same list with True.
                        PathStr = "1,1,1,0,0,1,2,3,1,4,0,3,2,1"
                        LoadPath(PathArr, PathStr)
                    Case 10
                        PathStr = "1,1,1,0,0,1,2,3,1,4,0,3,2,1"
                        LoadPath(PathArr, PathStr, , , True)
                    Case 11
                        ' The list returns to 4,4 after each of four loops, so all the loops meet
                        ' at that single point.
                        PathStr = "1,1,4,4,7,3,8,4,7,5,4,4,5,7,4,8,3,7,4,4,1,5,0,4,1,3,4,4,3,1,4,0,5,1,4,4"
                        LoadPath(PathArr, PathStr)
                    Case 12
                        ' The twelve pairs lie on a 5 by 9 grid. The points 2,4, 2,5, 3,5 and 3,4
                        ' pinch the outline to a one-unit waist.
                        PathStr = "1,1,0,0,0,2,2,4,2,5,0,7,0,9,5,9,5,7,3,5,3,4,5,2,5,0"
                        LoadPath(PathArr, PathStr)
                    Case 13
                        PathStr = "1,1,0,0,0,2,2,4,2,5,0,7,0,9,5,9,5,7,3,5,3,4,5,2,5,0"
                        LoadPath(PathArr, PathStr, , , True)
                    Case 14
                        ' Case 14 keeps case 12's outline from 0,0 to the waist and then ends at y
                        ' 7, where 2,7 and 3,7 replace the lower widening.
                        PathStr = "1,1,0,0,0,2,2,4,2,7,3,7,3,4,5,2,5,0"
                        LoadPath(PathArr, PathStr)
                    Case 15
                        PathStr = "1,1,0,0,0,2,2,4,2,7,3,7,3,4,5,2,5,0"
                        LoadPath(PathArr, PathStr, , , True)
                    Case 16 To 23
                        ' & binds more loosely than -, so PathParm - 15 is computed first. Cases
                        ' 16 to 23 load Wheel1.pth to Wheel8.pth.
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Wheel" & PathParm - 15 & ".pth")
                        LoadPath(PathArr, PathStr)
                    Case 24
                        ' Cases 24 and 25 read Common2.pth, like the Wheel cases above. None of
                        ' them sets a description, so HQGdipPath comes from the loaded points.
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Common2.pth")
                        LoadPath(PathArr, PathStr)
                    Case 25
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Common2.pth")
                        LoadPath(PathArr, PathStr, , , True)
                    Case 26
                        ' The list returns to 0,0 and then traces an inner loop, so the whole
                        ' outline is a single self-crossing figure.
                        PathStr = "1,1,0,0,6,0,6,8,0,8,0,0,0,2,4,2,4,6,2,6,2,2,0,2,0,0"
                        ' The centre 3, 2 lies on the inner loop's first edge, which runs from 0,2
                        ' to 4,2.
                        GdiP_PathGardientCenterPointX = 3
                        GdiP_PathGardientCenterPointY = 2
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 27
                        PathStr = "1,1,0,0,8,0,8,25,0,25,0,0,0,2,6,2,6,5,2,5,2,2,0,2,0,8,6,8,6,11,2,11,2,8,0,8,0,14,2,14,6,14,6,17,2,17,2,14,0,14,0,20,2,20,6,20,6,23,2,23,2,20,0,20,0,0"
                        ' Cases 27 and 28 share one list. Case 27 passes True with centre 25, 0
                        ' and case 28 passes no flag with centre 0, 25. Cases 29 to 32 repeat this
                        ' pairing.
                        GdiP_PathGardientCenterPointX = 25
                        GdiP_PathGardientCenterPointY = 0
                        LoadPath(PathArr, PathStr, , , True, , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 28
                        PathStr = "1,1,0,0,8,0,8,25,0,25,0,0,0,2,6,2,6,5,2,5,2,2,0,2,0,8,6,8,6,11,2,11,2,8,0,8,0,14,2,14,6,14,6,17,2,17,2,14,0,14,0,20,2,20,6,20,6,23,2,23,2,20,0,20,0,0"
                        GdiP_PathGardientCenterPointX = 0
                        GdiP_PathGardientCenterPointY = 25
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 29
                        ' Cases 29 and 30 place five inner loops down the 6 by 25 frame, starting
                        ' at y 1, 6, 11, 16 and 21, each three units tall.
                        PathStr = "1,1,0,0,6,0,6,25,0,25,0,0,0,1,4,1,4,4,2,4,2,1,0,1,0,6,4,6,4,9,2,9,2,6,0,6,0,11,4,11,4,14,2,14,2,11,0,11,0,16,4,16,4,19,2,19,2,16,0,16,0,21,2,21,4,21,4,24,2,24,2,21,0,21"
                        GdiP_PathGardientCenterPointX = 25
                        GdiP_PathGardientCenterPointY = 0
                        LoadPath(PathArr, PathStr, , , True, , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 30
                        PathStr = "1,1,0,0,6,0,6,25,0,25,0,0,0,1,4,1,4,4,2,4,2,1,0,1,0,6,4,6,4,9,2,9,2,6,0,6,0,11,4,11,4,14,2,14,2,11,0,11,0,16,4,16,4,19,2,19,2,16,0,16,0,21,2,21,4,21,4,24,2,24,2,21,0,21"
                        GdiP_PathGardientCenterPointX = 0
                        GdiP_PathGardientCenterPointY = 25
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 31
                        ' Cases 31 and 32 narrow the frame to 4 and fit six three-unit loops,
                        ' starting at y 1, 5, 9, 13, 17 and 21.
                        PathStr = "1,1,0,0,4,0,4,25,0,25,0,0,0,1,3,1,3,4,1,4,1,1,0,1,0,5,3,5,3,8,1,8,1,5,0,5,0,9,3,9,3,12,1,12,1,9,0,9,0,13,3,13,3,16,1,16,1,13,0,13,0,17,3,17,3,20,1,20,1,17,0,17,0,21,3,21,3,24,1,24,1,21,0,21"
                        GdiP_PathGardientCenterPointX = 25
                        GdiP_PathGardientCenterPointY = 0
                        LoadPath(PathArr, PathStr, , , True, , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 32
                        PathStr = "1,1,0,0,4,0,4,25,0,25,0,0,0,1,3,1,3,4,1,4,1,1,0,1,0,5,3,5,3,8,1,8,1,5,0,5,0,9,3,9,3,12,1,12,1,9,0,9,0,13,3,13,3,16,1,16,1,13,0,13,0,17,3,17,3,20,1,20,1,17,0,17,0,21,3,21,3,24,1,24,1,21,0,21"
                        GdiP_PathGardientCenterPointX = 0
                        GdiP_PathGardientCenterPointY = 25
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 33
                        ' The outline runs around the 17 by 25 frame and traces eight 2 by 2 loops
                        ' between x 1 and 3 and eight between x 14 and 16.
                        PathStr = "1,1,0,0,17,0,17,25,0,25,0,1,3,1,3,3,1,3,1,1,0,1,0,4,3,4,3,6,1,6,1,4,0,4,0,7,3,7,3,9,1,9,1,7,0,7,0,10,3,10,3,12,1,12,1,10,0,10,0,13,3,13,3,15,1,15,1,13,0,13,0,16,3,16,3,18,1,18,1,16,0,16,0,19,3,19,3,21,1,21,1,19,0,19,0,22,3,22,3,24,1,24,1,22,0,22,0,25,17,25,17,22,14,22,14,24,16,24,16,22,17,22,17,19,14,19,14,21,16,21,16,19,17,19,17,16,14,16,14,18,16,18,16,16,17,16,17,13,14,13,14,15,16,15,16,13,17,13,17,10,14,10,14,12,16,12,16,10,17,10,17,7,14,7,14,9,16,9,16,7,17,7,17,4,14,4,14,6,16,6,16,4,17,4,17,1,14,1,14,3,16,3,16,1,17,1,17,0,17,25,0,25,0,0"
                        ' Cases 33 to 38 come in pairs with the same list. The odd case passes
                        ' True to LoadPath and the even case does not, and all six clear the
                        ' gradient flag.
                        LoadPath(PathArr, PathStr, , , True)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 34
                        PathStr = "1,1,0,0,17,0,17,25,0,25,0,1,3,1,3,3,1,3,1,1,0,1,0,4,3,4,3,6,1,6,1,4,0,4,0,7,3,7,3,9,1,9,1,7,0,7,0,10,3,10,3,12,1,12,1,10,0,10,0,13,3,13,3,15,1,15,1,13,0,13,0,16,3,16,3,18,1,18,1,16,0,16,0,19,3,19,3,21,1,21,1,19,0,19,0,22,3,22,3,24,1,24,1,22,0,22,0,25,17,25,17,22,14,22,14,24,16,24,16,22,17,22,17,19,14,19,14,21,16,21,16,19,17,19,17,16,14,16,14,18,16,18,16,16,17,16,17,13,14,13,14,15,16,15,16,13,17,13,17,10,14,10,14,12,16,12,16,10,17,10,17,7,14,7,14,9,16,9,16,7,17,7,17,4,14,4,14,6,16,6,16,4,17,4,17,1,14,1,14,3,16,3,16,1,17,1,17,0,17,25,0,25,0,0"
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 35
                        ' Cases 35 and 36 widen the frame to 29 and move the right-hand loops to x
                        ' 26 to 28.
                        PathStr = "1,1,0,0,29,0,29,25,0,25,0,1,3,1,3,3,1,3,1,1,0,1,0,4,3,4,3,6,1,6,1,4,0,4,0,7,3,7,3,9,1,9,1,7,0,7,0,10,3,10,3,12,1,12,1,10,0,10,0,13,3,13,3,15,1,15,1,13,0,13,0,16,3,16,3,18,1,18,1,16,0,16,0,19,3,19,3,21,1,21,1,19,0,19,0,22,3,22,3,24,1,24,1,22,0,22,0,25,29,25,29,1,26,1,26,3,28,3,28,1,29,1,29,4,26,4,26,6,28,6,28,4,29,4,29,7,26,7,26,9,28,9,28,7,29,7,29,10,26,10,26,12,28,12,28,10,29,10,29,13,26,13,26,15,28,15,28,13,29,13,29,16,26,16,26,18,28,18,28,16,29,16,29,19,26,19,26,21,28,21,28,19,29,19,29,22,26,22,26,24,28,24,28,22,29,22,29,25,0,25,0,0"
                        LoadPath(PathArr, PathStr, , , True)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 36
                        PathStr = "1,1,0,0,29,0,29,25,0,25,0,1,3,1,3,3,1,3,1,1,0,1,0,4,3,4,3,6,1,6,1,4,0,4,0,7,3,7,3,9,1,9,1,7,0,7,0,10,3,10,3,12,1,12,1,10,0,10,0,13,3,13,3,15,1,15,1,13,0,13,0,16,3,16,3,18,1,18,1,16,0,16,0,19,3,19,3,21,1,21,1,19,0,19,0,22,3,22,3,24,1,24,1,22,0,22,0,25,29,25,29,1,26,1,26,3,28,3,28,1,29,1,29,4,26,4,26,6,28,6,28,4,29,4,29,7,26,7,26,9,28,9,28,7,29,7,29,10,26,10,26,12,28,12,28,10,29,10,29,13,26,13,26,15,28,15,28,13,29,13,29,16,26,16,26,18,28,18,28,16,29,16,29,19,26,19,26,21,28,21,28,19,29,19,29,22,26,22,26,24,28,24,28,22,29,22,29,25,0,25,0,0"
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 37
                        ' Cases 37 and 38 visit the frame corners in the other direction, 0,0 0,25
                        ' 29,25 29,0, before tracing the same loops.
                        PathStr = "1,1,0,0,0,25,29,25,29,0,0,0,0,1,3,1,3,3,1,3,1,1,0,1,0,4,3,4,3,6,1,6,1,4,0,4,0,7,3,7,3,9,1,9,1,7,0,7,0,10,3,10,3,12,1,12,1,10,0,10,0,13,3,13,3,15,1,15,1,13,0,13,0,16,3,16,3,18,1,18,1,16,0,16,0,19,3,19,3,21,1,21,1,19,0,19,0,22,3,22,3,24,1,24,1,22,0,22,0,0,29,0,29,1,26,1,26,3,28,3,28,1,29,1,29,4,26,4,26,6,28,6,28,4,29,4,29,7,26,7,26,9,28,9,28,7,29,7,29,10,26,10,26,12,28,12,28,10,29,10,29,13,26,13,26,15,28,15,28,13,29,13,29,16,26,16,26,18,28,18,28,16,29,16,29,19,26,19,26,21,28,21,28,19,29,19,29,22,26,22,26,24,28,24,28,22,29,22,29,0"
                        LoadPath(PathArr, PathStr, , , True)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 38
                        PathStr = "1,1,0,0,0,25,29,25,29,0,0,0,0,1,3,1,3,3,1,3,1,1,0,1,0,4,3,4,3,6,1,6,1,4,0,4,0,7,3,7,3,9,1,9,1,7,0,7,0,10,3,10,3,12,1,12,1,10,0,10,0,13,3,13,3,15,1,15,1,13,0,13,0,16,3,16,3,18,1,18,1,16,0,16,0,19,3,19,3,21,1,21,1,19,0,19,0,22,3,22,3,24,1,24,1,22,0,22,0,0,29,0,29,1,26,1,26,3,28,3,28,1,29,1,29,4,26,4,26,6,28,6,28,4,29,4,29,7,26,7,26,9,28,9,28,7,29,7,29,10,26,10,26,12,28,12,28,10,29,10,29,13,26,13,26,15,28,15,28,13,29,13,29,16,26,16,26,18,28,18,28,16,29,16,29,19,26,19,26,21,28,21,28,19,29,19,29,22,26,22,26,24,28,24,28,22,29,22,29,0"
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 39
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Both Bezier segments use control values outside the 0 to 9 frame. Their
                        ' -2.25 and 11.75 scale to -450 and 2350.
                        HQGdipPath = "1,1,PW-PH,9,9,Bezier,0,1,3,4.75,6,-2.25,9,1,Bezier,9,8,6,3.25,3,11.75,0,8"
                    Case 40
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,9,9,Bezier,0,1,3,4.75,6,-2.25,9,1,Bezier,9,8,6,3.25,3,11.75,0,8"
                        ' This is case 39's description passed once through RotateGdipHqPath90Deg.
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                    Case 41
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' The Line starts and ends at 0,8, which is also the last Curve pair.
                        HQGdipPath = "1,1,PW-PH,12,11,Line,0,8,0,8,Curve,0.5f,0,3,4,4,8,1,11,3,11,8,8,10,4,7,0,8"
                        ' RotateGdipHqPath90Deg is applied three times in succession, each call
                        ' working on the previous result.
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                    Case 42
                        ' Cases 42 to 44 pass 20, 30 and 40 to CreateWheelPath, leave the third
                        ' argument empty and pass 0.2.
                        CreateWheelPath(PathArr, 20, , 0.2)
                    Case 43
                        CreateWheelPath(PathArr, 30, , 0.2)
                    Case 44
                        CreateWheelPath(PathArr, 40, , 0.2)
                    Case 45
                        ' Cases 45 to 47 pass the extra fourth and fifth arguments that cases 42
                        ' to 44 omit.
                        CreateWheelPath(PathArr, 20, 182, 0.1, 180)
                    Case 46
                        CreateWheelPath(PathArr, 30, 181, 0.1, 180)
                    Case 47
                        CreateWheelPath(PathArr, 45, 181, 0.1, 180)
                    Case 48
                        ' CreateMenifaPath gets three arguments. Cases 48 to 50 pass 15, 30 and
                        ' 60, each with 0.5.
                        CreateMenifaPath(PathArr, 15, 0.5)
                    Case 49
                        CreateMenifaPath(PathArr, 30, 0.5)
                    Case 50
                        CreateMenifaPath(PathArr, 60, 0.5)
                End Select
            ' No case in this group assigns the centre or clears the gradient flag, so every case
            ' returns the caller's centre values and True.
            Case pathType.pathType_CommonShapes_1
                Select Case PathParm
                    Case 0
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Each heart outline is followed by CloseFigure and a smaller heart, so
                        ' the inner heart is a separate figure.
                        HQGdipPath = "1,1,PW-PH,121,103,Arc,0,0,60,56,355o,-210o,Bezier,10,49,23,61,55,80,60,103,Bezier,60,103,66,80,98,61,111,49,Arc,60,0,121,56,35o,-210o,CloseFigure,Arc,18,19,60,57,355o,-210o,Bezier,25,52,34,60,56,72,60,88,Bezier,60,88,63,72,85,60,94,52,Arc,60,19,101,57,35o,-210o"
                    Case 1
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Case 1 draws the same kind of two-heart outline as case 0 on a 221 by
                        ' 161 frame, with the inner heart starting 10 units in.
                        HQGdipPath = "1,1,PW-PH,221,161,Arc,0,0,110,88,355o,-210o,Bezier,18,76,41,95,101,124,110,161,Bezier,110,161,120,124,180,95,203,76,Arc,110,0,221,88,35o,-210o,CloseFigure,Arc,10,10,111,88,355o,-210o,Bezier,27,78,48,94,103,120,111,153,Bezier,111,153,119,120,174,94,195,78,Arc,111,10,212,88,35o,-210o"
                    Case 2
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' One large heart is followed by three smaller ones, each after
                        ' CloseFigure, in a 196 by 168 frame.
                        HQGdipPath = "1,1,PW-PH,196,168,Arc,0,0,98,92,355o,-210o,Bezier,16,80,37,99,90,130,98,168,Bezier,98,168,106,130,159,99,180,80,Arc,98,0,196,92,35o,-210o,CloseFigure,Arc,10,22,52,60,355o,-210o,Bezier,17,55,26,63,48,75,52,91,Bezier,52,91,55,75,77,63,86,55,Arc,52,22,93,60,35o,-210o,CloseFigure,Arc,106,22,148,60,355o,-210o,Bezier,113,55,122,63,144,75,148,91,Bezier,148,91,151,75,173,63,182,55,Arc,148,22,189,60,35o,-210o,CloseFigure,Arc,58,80,100,118,355o,-210o,Bezier,65,113,74,121,96,133,100,149,Bezier,100,149,103,133,125,121,134,113,Arc,100,80,141,118,35o,-210o"
                    Case 3
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Three nested hearts have arcs that all meet at x 76, in boxes starting
                        ' at 0,0, 20,14 and 44,20.
                        HQGdipPath = "1,1,PW-PH,152,119,Arc,0,0,76,65,355o,-210o,Bezier,13,57,28,70,70,92,76,119,Bezier,76,119,82,92,124,70,139,57,Arc,76,0,152,65,35o,-210o,CloseFigure,Arc,20,14,76,63,355o,-210o,Bezier,29,56,41,67,72,83,76,103,Bezier,76,103,81,83,112,67,124,56,Arc,76,14,133,63,35o,-210o,CloseFigure,Arc,44,20,76,51,355o,-210o,Bezier,50,49,56,56,69,67,77,81,Bezier,77,81,85,67,98,56,104,49,Arc,76,20,110,51,35o,-210o"
                    Case 4
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Here the three hearts stand apart rather than nested, with the largest
                        ' starting at 78,72 in a 199 by 175 frame.
                        HQGdipPath = "1,1,PW-PH,199,175,Arc,78,72,138,128,355o,-210o,Bezier,88,121,101,133,133,152,138,175,Bezier,138,175,144,152,176,133,189,121,Arc,138,72,199,128,35o,-210o,CloseFigure,Arc,0,29,42,66,355o,-210o,Bezier,7,61,16,69,38,82,42,97,Bezier,42,97,45,82,67,69,76,61,Arc,42,29,83,66,35o,-210o,CloseFigure,Arc,96,0,122,26,355o,-210o,Bezier,100,23,106,28,120,37,122,48,Bezier,122,48,125,37,139,28,145,23,Arc,122,0,149,26,35o,-210o"
                    Case 5
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' The inner RoubdedRectangle 15,13,255,59 sits inside the outer
                        ' 0,0,270,72. Both use 200f 1f, and those values stay unscaled.
                        HQGdipPath = "1,2,PW-PH,270,72,RoubdedRectangle,0,0,270,72,200f,1f,CloseFigure,RoubdedRectangle,15,13,255,59,200f,1f"
                    Case 6
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Ten ellipses are each closed separately. The two largest, starting at
                        ' 78,73 and 84,79, form a thin band under even-odd filling.
                        HQGdipPath = "1,1,PW-PH,265,255,Ellipse,78,73,186,181,CloseFigure,Ellipse,84,79,180,175,CloseFigure,Ellipse,197,94,265,162,CloseFigure,Ellipse,96,187,164,255,CloseFigure,Ellipse,0,94,68,162,CloseFigure,Ellipse,166,23,234,91,CloseFigure,Ellipse,26,23,94,91,CloseFigure,Ellipse,166,162,234,230,CloseFigure,Ellipse,97,0,165,68,CloseFigure,Ellipse,27,162,95,230"
                    Case 7
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Four nested RoubdedRectangles all use 15f 3f. Their scaled boxes range
                        ' from 0,0,21000,21000 down to 6800,6800,13800,13800.
                        HQGdipPath = "1,1,PW-PH,105,105,RoubdedRectangle,0,0,105,105,15f,3f,CloseFigure,RoubdedRectangle,6,6,91,91,15f,3f,CloseFigure,RoubdedRectangle,23,24,73,74,15f,3f,CloseFigure,RoubdedRectangle,34,34,69,69,15f,3f"
                    Case 8
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' A Polygon of many pairs surrounds the point 50,50, with Ellipse
                        ' 22,20,81,80 inside it as a separate figure.
                        HQGdipPath = "1,1,PW-PH,102,100,Polygon,64,2,54,25,50,0,46,25,36,2,40,27,22,8,34,31,11,17,29,36,4,29,26,43,0,43,24,50,0,57,26,57,4,71,29,64,11,83,34,69,22,92,40,73,36,98,46,75,50,100,54,75,64,98,60,73,78,92,66,69,89,83,71,64,96,71,74,57,100,57,76,50,100,43,74,43,96,29,71,36,89,17,66,31,78,8,60,27,CloseFigure,Ellipse,22,20,81,80"
                    Case 9
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,102,100,Polygon,13,44,15,37,3,32,7,24,18,31,22,25,13,17,19,10,27,20,33,17,27,5,36,2,39,14,46,13,45,0,54,0,53,12,60,14,63,2,72,5,66,16,72,20,79,9,86,16,77,24,82,30,92,23,96,31,85,36,87,42,99,40,100,49,88,49,87,56,99,58,97,67,85,63,82,69,93,75,88,83,78,75,73,79,81,89,74,94,68,83,61,86,65,98,56,100,54,87,48,88,47,100,38,99,41,86,34,84,29,96,21,91,28,81,23,76,14,85,8,78,19,71,16,65,4,70,1,61,13,58,12,51,0,52,0,43,CloseFigure,Polygon,24,45,25,40,16,36,19,30,27,35,30,31,23,25,28,20,34,27,39,24,34,16,41,14,43,22,48,21,47,12,54,12,54,21,59,22,61,13,68,16,64,24,68,27,74,19,79,24,72,30,75,34,83,29,86,35,78,39,79,44,88,42,89,49,80,49,79,54,89,56,87,62,78,59,76,64,84,68,80,74,73,68,69,72,75,79,69,83,65,74,60,76,63,85,56,87,55,77,50,78,49,87,42,86,45,77,40,75,36,84,30,80,35,73,31,69,25,76,20,70,28,65,26,61,17,64,15,58,24,56,23,50,14,51,14,44"
                    Case 10
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Four diamonds, each starting at its left point, shrink from a start at
                        ' 0,50 to a start at 26,51.
                        HQGdipPath = "1,1,PW-PH,98,100,Polygon,0,50,48,100,96,50,48,0,CloseFigure,Polygon,10,51,48,92,87,51,48,10,CloseFigure,Polygon,20,51,48,81,75,51,48,21,CloseFigure,Polygon,26,51,46,74,66,51,46,28"
                    Case 11
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,152,150,Polygon,124,19,89,42,75,0,61,42,26,19,41,57,0,63,37,84,9,116,51,107,49,150,75,116,101,150,99,107,141,116,113,84,150,63,109,59,CloseFigure,Ellipse,26,26,127,128"
                    Case 12
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Cases 11 and 12 share one polygon and differ only in the inner Ellipse:
                        ' 26,26,127,128 against 33,34,117,118.
                        HQGdipPath = "1,1,PW-PH,152,150,Polygon,124,19,89,42,75,0,61,42,26,19,41,57,0,63,37,84,9,116,51,107,49,150,75,116,101,150,99,107,141,116,113,84,150,63,109,59,CloseFigure,Ellipse,33,34,117,118"
                    Case 13
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' This polygon has sixteen pairs, with extremes at 75,0, 150,75, 75,150
                        ' and 0,75, around Ellipse 49,46,105,104.
                        HQGdipPath = "1,1,PW-PH,152,150,Polygon,128,22,90,40,75,0,60,40,22,22,40,60,0,75,40,90,22,128,60,110,75,150,90,110,128,128,110,90,150,75,110,60,CloseFigure,Ellipse,49,46,105,104"
                    Case 14
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,150,150,Polygon,113,75,112,70,148,56,145,48,108,57,106,53,131,24,124,18,96,44,92,41,101,4,92,1,79,37,74,37,65,0,56,2,61,40,57,42,31,14,24,20,46,50,44,54,8,42,4,50,38,67,38,71,0,77,1,86,39,85,40,89,10,112,15,120,48,101,51,104,35,139,43,143,63,111,68,112,70,150,79,150,81,112,86,111,105,144,114,140,98,104,102,101,134,121,139,114,109,90,111,86,149,88,150,79,CloseFigure,Ellipse,15,15,135,135"
                    Case 15
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Cases 14 and 15 share one polygon. Only the Ellipse differs,
                        ' 15,15,135,135 against 49,49,101,101.
                        HQGdipPath = "1,1,PW-PH,150,150,Polygon,113,75,112,70,148,56,145,48,108,57,106,53,131,24,124,18,96,44,92,41,101,4,92,1,79,37,74,37,65,0,56,2,61,40,57,42,31,14,24,20,46,50,44,54,8,42,4,50,38,67,38,71,0,77,1,86,39,85,40,89,10,112,15,120,48,101,51,104,35,139,43,143,63,111,68,112,70,150,79,150,81,112,86,111,105,144,114,140,98,104,102,101,134,121,139,114,109,90,111,86,149,88,150,79,CloseFigure,Ellipse,49,49,101,101"
                    Case 16
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Two polygons of the same kind are nested, the inner one lying between
                        ' about 20 and 80 on each axis inside the 100 by 100 outer one.
                        HQGdipPath = "1,1,PW-PH,100,100,Polygon,87,44,85,37,97,32,93,24,82,31,78,25,87,17,81,10,73,20,67,17,73,5,64,2,61,14,54,13,55,0,46,0,47,12,40,14,37,2,28,5,34,16,28,20,21,9,14,16,23,24,18,30,8,23,4,31,15,36,13,42,1,40,0,49,12,49,13,56,1,58,3,67,15,63,18,69,7,75,12,83,22,75,27,79,19,89,26,94,32,83,39,86,35,98,44,100,46,87,52,88,53,100,62,99,59,86,66,84,71,96,79,91,72,81,77,76,86,85,92,78,81,71,84,65,96,70,99,61,87,58,88,51,100,52,100,43,CloseFigure,Polygon,72,46,71,42,78,39,76,34,69,38,67,35,72,30,68,26,64,32,60,30,64,23,59,21,56,28,52,28,53,20,48,20,48,28,44,28,42,21,37,23,40,30,37,32,32,26,28,29,34,34,31,38,25,34,22,39,29,41,28,45,21,44,20,49,28,49,28,54,20,55,22,60,29,58,31,61,24,65,27,70,33,65,36,68,31,74,36,77,39,70,43,71,41,79,46,80,47,72,51,72,52,80,57,79,56,72,59,70,63,77,67,75,63,68,66,66,72,71,75,67,69,62,71,59,78,62,79,57,72,55,72,51,80,51,80,46"
                    Case 17
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' An Ellipse on the whole 162 box holds a sixteen-pair Polygon, which in
                        ' turn holds Ellipse 41,40,121,120.
                        HQGdipPath = "1,1,PW-PH,162,162,Ellipse,0,0,162,162,CloseFigure,Polygon,21,32,64,45,81,2,98,45,141,32,118,71,156,98,112,106,115,152,81,120,47,152,50,106,6,98,44,71,CloseFigure,Ellipse,41,40,121,120"
                    Case 18
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Two Rectangles frame a Polygon with an Ellipse 38,39,64,65 at its
                        ' centre, all in a 101 by 101 frame.
                        HQGdipPath = "1,1,PW-PH,101,101,Rectangle,0,0,101,101,CloseFigure,Rectangle,8,8,93,96,CloseFigure,Polygon,70,53,70,51,88,44,87,40,68,44,67,43,79,28,76,25,62,38,60,37,64,18,60,17,54,35,51,35,46,16,42,17,45,36,42,37,29,23,26,26,37,41,36,43,18,37,16,41,33,49,33,52,14,55,14,59,34,59,34,61,19,72,22,76,38,66,40,68,32,85,36,87,46,71,48,72,49,91,53,91,55,72,57,71,67,88,71,86,63,68,65,67,81,77,84,73,69,61,69,59,88,60,89,55,CloseFigure,Ellipse,38,39,64,65"
                    Case 19
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' A Polygon with many pairs is followed by three nested ellipses starting
                        ' at 18,14, 24,22 and 30,29.
                        HQGdipPath = "1,1,PW-PH,127,125,Polygon,9,62,10,57,0,56,1,50,10,52,12,47,3,44,5,39,13,42,16,38,7,33,10,28,18,33,21,29,14,23,18,18,25,25,29,22,23,14,28,11,33,18,37,16,33,8,38,5,42,14,47,12,44,3,50,1,52,10,57,10,56,0,62,0,62,9,67,10,68,0,74,1,72,10,78,12,80,2,86,4,82,13,87,15,91,7,97,10,92,18,96,21,102,14,106,18,100,24,103,28,110,22,114,27,106,32,109,37,117,32,120,38,111,42,113,46,122,44,124,49,114,51,115,56,125,56,125,62,116,62,116,67,125,68,124,74,115,72,114,77,123,80,121,85,112,82,110,87,118,91,115,96,107,91,104,95,112,101,108,106,101,99,97,103,103,110,98,114,93,106,88,109,93,117,88,120,84,111,79,113,82,122,76,124,74,114,69,115,70,124,64,125,64,116,58,116,58,125,52,124,53,115,48,114,46,123,40,121,43,112,39,110,34,118,29,115,34,108,30,104,24,112,20,108,26,101,22,97,15,104,12,99,19,93,16,89,8,94,6,88,14,84,12,79,3,82,2,76,11,74,10,69,0,70,0,64,CloseFigure,Ellipse,18,14,111,110,CloseFigure,Ellipse,24,22,104,105,CloseFigure,Ellipse,30,29,98,97"
                    Case 20
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Three Rectangles and an Ellipse 16,16,108,108 are each closed separately
                        ' in a 122 by 122 frame.
                        HQGdipPath = "1,1,PW-PH,122,122,Rectangle,0,0,122,122,CloseFigure,Rectangle,8,8,114,116,CloseFigure,Rectangle,16,15,109,109,CloseFigure,Ellipse,16,16,108,108"
                    Case 21
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Case 21 adds three smaller RoubdedRectangles to case 5's pair. All five
                        ' use 200f 1f and the leading fields 1,2.
                        HQGdipPath = "1,2,PW-PH,270,72,RoubdedRectangle,0,0,270,72,200f,1f,CloseFigure,RoubdedRectangle,15,13,255,59,200f,1f,CloseFigure,RoubdedRectangle,24,22,107,51,200f,1f,CloseFigure,RoubdedRectangle,162,22,245,51,200f,1f,CloseFigure,RoubdedRectangle,112,22,156,51,200f,1f"
                End Select
            ' Cases 0 to 7 pass their centre into LoadPath, case 8 clears the flag, and cases 9 to
            ' 16 lay descriptions over file points.
            Case pathType.TabsAndCrads
                Select Case PathParm
                    Case 0
                        ' Six pairs form a 9 by 5 outline with a step at 7,3 to 9,3. Case 1 moves
                        ' the step to 5,3.
                        PathStr = "1,1,0,0,0,5,9,5,9,3,7,3,7,0"
                        ' 7 / 2 = 3.5. The centre is passed into LoadPath with the points.
                        GdiP_PathGardientCenterPointX = 7 / 2
                        GdiP_PathGardientCenterPointY = 4
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 1
                        PathStr = "1,1,0,0,0,5,9,5,9,3,5,3,5,0"
                        GdiP_PathGardientCenterPointX = 3
                        GdiP_PathGardientCenterPointY = 4
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 2
                        PathStr = "1,1,0,0,7,0,7,1,11,1,11,4,0,4"
                        ' 9 / 2 = 4.5. Cases 2 to 7 all use 4.5, 3, although their point lists
                        ' differ.
                        GdiP_PathGardientCenterPointX = 9 / 2
                        GdiP_PathGardientCenterPointY = 3
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 3
                        PathStr = "1,1,0,0,0,4,11,4,11,1,7,1,5,0"
                        GdiP_PathGardientCenterPointX = 9 / 2
                        GdiP_PathGardientCenterPointY = 3
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 4
                        PathStr = "1,1,0,0,0,5,11,5,11,2,7,2,5,0"
                        GdiP_PathGardientCenterPointX = 9 / 2
                        GdiP_PathGardientCenterPointY = 3
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 5
                        PathStr = "1,1,0,0,0,5,11,5,11,2,9,2,8,0"
                        GdiP_PathGardientCenterPointX = 9 / 2
                        GdiP_PathGardientCenterPointY = 3
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 6
                        PathStr = "1,1,0,0,0,5,11,5,11,2,9,2,5,0"
                        GdiP_PathGardientCenterPointX = 9 / 2
                        GdiP_PathGardientCenterPointY = 3
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 7
                        ' Case 7 has only five pairs. The step is replaced by a slant from 11,2 to
                        ' 4,0.
                        PathStr = "1,1,0,0,0,5,11,5,11,2,4,0"
                        GdiP_PathGardientCenterPointX = 9 / 2
                        GdiP_PathGardientCenterPointY = 3
                        LoadPath(PathArr, PathStr, , , , , , GdiP_PathGardientCenterPointX, GdiP_PathGardientCenterPointY)
                    Case 8
                        ' Fifteen pairs trace three 2-deep notches along the y 0 edge, at x 1 to
                        ' 3, 5 to 7 and 9 to 11.
                        PathStr = "1,1,0,0,1,0,1,2,3,2,3,0,5,0,5,2,7,2,7,0,9,0,9,2,11,2,11,5,0,5,0,0"
                        LoadPath(PathArr, PathStr)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 9
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle1.pth")
                        LoadPath(PathArr, PathStr)
                        ' Cases 9 to 16 reuse the rounded-rectangle and button files only as
                        ' placeholder points. The vector keyword and its f values decide the final
                        ' outline when conversion is on.
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,50f,3f"
                    Case 10
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle2.pth")
                        LoadPath(PathArr, PathStr)
                        ' Cases 9 to 12 use RoubdedTopRightCornerRectangle with 50f 3f, 50f 2f,
                        ' 100f 1.5f and 200f 1f. Cases 13 to 16 repeat these values with
                        ' RoubdedRectangleHalfV.
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,50f,2f"
                    Case 11
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,100f,1.5f"
                    Case 12
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,200f,1f"
                    Case 13
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,50f,3f"
                    Case 14
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,50f,2f"
                    Case 15
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,100f,1.5f"
                    Case 16
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,200f,1f"
                End Select
            ' Cases 0 to 5 pair the square or a file with a unit-box description. Their leading
            ' description fields vary between 1,1, 1,2 and 1,3.
            Case pathType.Buttons
                Select Case PathParm
                    Case 0
                        PathStr = "2,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' The point string starts with 2,1 but the description starts with 1,2.
                        ' With conversion on, only the description's fields are used.
                        HQGdipPath = "1,2,PW-PH,1,1,Rectangle,0,0,1,1"
                    Case 1
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Ellipse1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,1,1,Ellipse,0,0,1,1"
                    Case 2
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangle,0,0,1,1,50f,3f"
                    Case 3
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangle,0,0,1,1,50f,2f"
                    Case 4
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangle,0,0,1,1,100f,1.5f"
                    Case 5
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,3,PW-PH,1,1,RoubdedRectangle,0,0,1,1,200f,1f"
                    Case 6
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button8.pth")
                        LoadPath(PathArr, PathStr)
                        ' The centre 10.9, 9.875 is set after LoadPath and not passed to it.
                        GdiP_PathGardientCenterPointX = 10.9
                        GdiP_PathGardientCenterPointY = 9.875
                        ' The Line after the Ellipse has no CloseFigure before it and ends back at
                        ' its start, 2,11.
                        HQGdipPath = "1,1,PW-PH,18,18,Ellipse,0,0,18,18,Line,2,11,9,11,9,14,14,9,9,4,9,7,2,7,2,11"
                    Case 7
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button9.pth")
                        LoadPath(PathArr, PathStr)
                        ' Cases 7 and 8 share the Line from 0,11 to 0,7 and widen the
                        ' RoubdedRectangle from 30 to 40.
                        HQGdipPath = "1,2,PW-PH,30,18,RoubdedRectangle,0,0,30,18,100f,1.3f,Line,0,11,7,11,7,14,12,9,7,4,7,7,0,7"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 8
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button10.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,40,18,RoubdedRectangle,0,0,40,18,100f,1.25f,Line,0,11,7,11,7,14,12,9,7,4,7,7,0,7"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 9
                        ' Cases 9, 10 and 11 repeat Geometric cases 23, 24 and 5 exactly.
                        PathStr = "1,1,0,0,6,0,6,7,0,6"
                        LoadPath(PathArr, PathStr)
                    Case 10
                        PathStr = "1,1,0,0,10,0,10,11,0,10"
                        LoadPath(PathArr, PathStr)
                    Case 11
                        CreatePolygonalPath(PathArr, 4, 0)
                    Case 12
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle1.pth")
                        LoadPath(PathArr, PathStr)
                        ' Cases 12 to 15 use RoubdedRectangleHalfH, 16 to 19
                        ' RoubdedTopRightCornerRectangle and 20 to 23 RoubdedRectangleHalfV, each
                        ' with the same four trailing value pairs.
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleHalfH,0,0,1,1,50f,3f"
                    Case 13
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleHalfH,0,0,1,1,50f,2f"
                    Case 14
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangleHalfH,0,0,1,1,100f,1.5f"
                    Case 15
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,3,PW-PH,1,1,RoubdedRectangleHalfH,0,0,1,1,200f,1f"
                    Case 16
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,50f,3f"
                    Case 17
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,50f,2f"
                    Case 18
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,100f,1.5f"
                    Case 19
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedTopRightCornerRectangle,0,0,1,1,200f,1f"
                    Case 20
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,50f,3f"
                    Case 21
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/RoundedRectangle2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,50f,2f"
                    Case 22
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,100f,1.5f"
                    Case 23
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,3,PW-PH,1,1,RoubdedRectangleHalfV,0,0,1,1,200f,1f"
                    Case 24
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, PathStr)
                        ' Cases 24 and 25 use only the two larger value pairs, while the
                        ' RoubdedRectangleDoubleCornerO cases 26 to 29 use all four.
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleDoubleCorner,0,0,1,1,100f,1.5f"
                    Case 25
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleDoubleCorner,0,0,1,1,200f,1f"
                    Case 26
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleDoubleCornerO,0,0,1,1,50f,3f"
                    Case 27
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleDoubleCornerO,0,0,1,1,50f,2f"
                    Case 28
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleDoubleCornerO,0,0,1,1,100f,1.5f"
                    Case 29
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,1,1,RoubdedRectangleDoubleCornerO,0,0,1,1,200f,1f"
                End Select
            ' Cases 0 to 4 repeat Buttons cases 0, 1, 4, 5 and 11 exactly.
            Case pathType.Flowcharts
                Select Case PathParm
                    Case 0
                        PathStr = "2,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,1,1,Rectangle,0,0,1,1"
                    Case 1
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Ellipse1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,1,1,Ellipse,0,0,1,1"
                    Case 2
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button1.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,1,1,RoubdedRectangle,0,0,1,1,100f,1.5f"
                    Case 3
                        PathStr = LoadPathStringFromFile(AppDataRoot & "/Shapes/Button2.pth")
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,3,PW-PH,1,1,RoubdedRectangle,0,0,1,1,200f,1f"
                    Case 4
                        CreatePolygonalPath(PathArr, 4, 0)
                    Case 5
                        ' The four pairs 0,0 1,1 3,1 2,0 span 3 by 1, with the y 1 edge shifted
                        ' one unit along x from the y 0 edge.
                        PathStr = "2,1,0,0,1,1,3,1,2,0"
                        LoadPath(PathArr, PathStr)
                    Case 6
                        ' The pairs 2,9 and 7,9 bring the y 9 edge in by 2 from each end of the 9
                        ' wide y 0 edge.
                        PathStr = "2,1,0,0,2,9,7,9,9,0"
                        LoadPath(PathArr, PathStr)
                    Case 7
                        ' The first pair 0,3 cuts the corner that a plain 9 by 7 rectangle would
                        ' have at 0,0.
                        PathStr = "1,1,0,3,0,7,9,7,9,0"
                        LoadPath(PathArr, PathStr)
                    Case 8
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' The 3.25 and 11.75 control points lie outside the 0 to 9 frame. Bezier
                        ' control points need not lie on the curve, so the frame still bounds the
                        ' drawn edge.
                        HQGdipPath = "1,1,PW-PH,9,9,Line,0,8,0,0,9,0,9,8,Bezier,9,8,6,3.25,3,11.75,0,8"
                    Case 9
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Case 9 repeats CommonShapes case 39's description.
                        HQGdipPath = "1,1,PW-PH,9,9,Bezier,0,1,3,4.75,6,-2.25,9,1,Bezier,9,8,6,3.25,3,11.75,0,8"
                    Case 10
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' The Curve with 0.6f runs from 9,9 back to 0,7, where the Line started.
                        HQGdipPath = "1,1,PW-PH,9,9,Line,0,7,0,0,9,0,9,9,Curve,0.6f,9,9,7,8,4,7.2,0,7"
                    Case 11
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' The arcs are not joined by a Line. Whether they connect depends on how
                        ' the translator appends consecutive figures.
                        HQGdipPath = "1,2,PW-PH,7,3,Arc,0,0,1,3,90o,180o,Arc,6,0,7,3,270o,180o"
                    Case 12
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Case 12 differs from case 11 only in the second arc's -180o.
                        HQGdipPath = "1,2,PW-PH,7,3,Arc,0,0,1,3,90o,180o,Arc,6,0,7,3,270o,-180o"
                    Case 13
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,7,4,Arc,6,0,7,4,270o,180o,Line,2,4,0,2,2,0"
                    Case 14
                        ' Leading fields 1,2 and five pairs 0,0 0,9 5,15 10,9 10,0. Case 15 swaps
                        ' every pair's axes and uses leading fields 2,1.
                        PathStr = "1,2,0,0,0,9,5,15,10,9,10,0"
                        LoadPath(PathArr, PathStr)
                    Case 15
                        PathStr = "2,1,0,0,9,0,15,5,9,10,0,10"
                        LoadPath(PathArr, PathStr)
                    Case 16
                        ' Six pairs span 19 by 10, with the two extreme vertices at 0,5 and 19,5.
                        PathStr = "2,1,4,0,0,5,4,10,15,10,19,5,15,0"
                        LoadPath(PathArr, PathStr)
                    Case 17
                        ' Cases 17 and 18 cut the 0,0 corner of a 9 by 9 square by 1 and by 3
                        ' units.
                        PathStr = "1,1,0,1,0,9,9,9,9,0,1,0"
                        LoadPath(PathArr, PathStr)
                    Case 18
                        PathStr = "1,1,0,3,0,9,9,9,9,0,3,0"
                        LoadPath(PathArr, PathStr)
                    Case 19
                        PathStr = "2,2,4,0,0,7,8,7"
                        LoadPath(PathArr, PathStr)
                    Case 20
                        PathStr = "2,2,0,0,0,8,7,4"
                        LoadPath(PathArr, PathStr)
                End Select
            ' Both cases use CommonShapes case 39's description. Case 1 adds one rotation, which
            ' matches CommonShapes case 40.
            Case pathType.Banners
                Select Case PathParm
                    Case 0
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,9,9,Bezier,0,1,3,4.75,6,-2.25,9,1,Bezier,9,8,6,3.25,3,11.75,0,8"
                    Case 1
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,1,PW-PH,9,9,Bezier,0,1,3,4.75,6,-2.25,9,1,Bezier,9,8,6,3.25,3,11.75,0,8"
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                End Select

            Case pathType.pathType_Elements_1
                Select Case PathParm
                    Case 0 To 5
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' PathParm + 1 maps cases 0 to 5 to Tree (1).pth to Tree (6).pth. The
                        ' square stays in PathArr only until conversion replaces it.
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Elements\Tree (" & PathParm + 1 & ").pth")
                    Case 6
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Elements\Gun (1).pth")
                    Case 7
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Elements\Gun (2).pth")
                    Case 8
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Elements\Gun (3).pth")
                    Case 9
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' OR and Outline contain no digits and pass through the conversion loop
                        ' unchanged, like the other keywords.
                        HQGdipPath = "1,2,PW-PH,304,111,OR,Bezier,30,34,110,59,191,14,271,34,Bezier,271,80,191,49,110,104,30,80,CloseFigure,Ellipse,0,12,66,70,CloseFigure,Ellipse,4,59,66,111,CloseFigure,Ellipse,243,0,299,56,CloseFigure,Ellipse,246,45,304,97,Outline"
                    Case 10
                        ' Leading fields such as 1.25 and 1.5 are part of the first two fields,
                        ' which are copied without scaling.
                        PathStr = "1.25,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1.5,1,PW-PH,136,107,Polygon,47,93,3,107,136,107,92,93,CloseFigure,RoubdedRectangle,0,0,134,91,15f,3f,CloseFigure,RoubdedRectangle,11,11,125,81,15f,3f"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 11
                        PathStr = "2,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' The description's leading fields 2,1 match those of the point string,
                        ' and both are copied unscaled.
                        HQGdipPath = "2,1,PW-PH,55,106,Rectangle,0,0,55,106,CloseFigure,Rectangle,7,8,48,98,CloseFigure,Rectangle,12,14,43,21,CloseFigure,Rectangle,13,27,43,34,CloseFigure,Rectangle,14,43,42,92"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 12
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Case 12 combines case 11's rectangles shifted 176 along x and case 10's
                        ' figures shifted 29 along x, plus a Rectangle 0,110,249,124.
                        HQGdipPath = "1,2,PW-PH,249,124,Rectangle,176,1,231,107,CloseFigure,Rectangle,183,9,224,99,CloseFigure,Rectangle,188,15,219,22,CloseFigure,Rectangle,189,28,219,35,CloseFigure,Rectangle,190,44,218,93,CloseFigure,Rectangle,0,110,249,124,CloseFigure,Polygon,76,93,32,107,165,107,121,93,CloseFigure,RoubdedRectangle,29,0,163,91,15f,3f,CloseFigure,RoubdedRectangle,40,11,154,81,15f,3f"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 13
                        PathStr = "3,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' OR and Outline enclose the figures, and every RoubdedRectangle here uses
                        ' 50f 1.75f.
                        HQGdipPath = "3,1,PW-PH,112,360,OR,Ellipse,0,45,55,321,CloseFigure,RoubdedRectangle,21,17,76,88,50f,1.75f,CloseFigure,RoubdedRectangle,22,272,77,343,50f,1.75f,CloseFigure,RoubdedRectangle,63,0,111,106,50f,1.75f,CloseFigure,RoubdedRectangle,64,254,112,360,50f,1.75f,Outline"
                    Case 14
                        PathStr = "2,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Two Arcs with 180o and -180o sweeps share one figure before the first
                        ' CloseFigure. The two rounded figures that follow use different trailing
                        ' values.
                        HQGdipPath = "2,1,PW-PH,119,272,OR,Arc,0,82,8,272,90o,180o,Arc,48,82,56,272,270o,-180o,CloseFigure,RoubdedRectangle,2,58,85,110,200f,1f,CloseFigure,RoubdedRectangle,63,0,119,141,50f,1.75f,Outline"
                    Case 15
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Case 16 repeats this description with 1,2 instead of 2,1 as its first
                        ' two fields and with one call to RotateGdipHqPath90Deg.
                        HQGdipPath = "2,1,PW-PH,200,337,RoubdedRectangleDoubleCorner,0,0,100,100,200f,1f,CloseFigure,RoubdedRectangleDoubleCorner,198,0,98,100,200f,1f,CloseFigure,Ellipse,12,12,88,88,CloseFigure,Ellipse,112,12,188,88,CloseFigure,Polygon,91,335,70,98,132,98,111,335,CloseFigure,Polygon,100,98,97,333,94,333,97,98,CloseFigure,Ellipse,90,141,110,161,CloseFigure,Ellipse,92,143,108,159"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 16
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,200,337,RoubdedRectangleDoubleCorner,0,0,100,100,200f,1f,CloseFigure,RoubdedRectangleDoubleCorner,198,0,98,100,200f,1f,CloseFigure,Ellipse,12,12,88,88,CloseFigure,Ellipse,112,12,188,88,CloseFigure,Polygon,91,335,70,98,132,98,111,335,CloseFigure,Polygon,100,98,97,333,94,333,97,98,CloseFigure,Ellipse,90,141,110,161,CloseFigure,Ellipse,92,143,108,159"
                        HQGdipPath = RotateGdipHqPath90Deg(HQGdipPath)
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 17
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' The description starts with 1.5,1 while the point string starts with
                        ' 1,1. With conversion on, PathStr is rebuilt from the description in any
                        ' case.
                        HQGdipPath = "1.5,1,PW-PH,172,374,OR,Ellipse,1,63,101,163,CloseFigure,Ellipse,71,63,171,163,CloseFigure,Polygon,85,372,0,154,170,154,CloseFigure,Ellipse,38,0,138,100,Outline"
                    Case 18
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Cases 18 and 19 both end with Flatten, and both join an Arc and a Curve
                        ' with 0.5f between two larger figures.
                        HQGdipPath = "1,2,PW-PH,237,68,Ellipse,0,0,102,68,CloseFigure,Arc,91,8,144,28,0o,-180o,Curve,0.5f,91,18,96,20,118,18,139,20,144,18,CloseFigure,Ellipse,8,6,95,63,CloseFigure,Ellipse,135,0,237,68,CloseFigure,Ellipse,142,4,229,61,Flatten"
                    Case 19
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        HQGdipPath = "1,2,PW-PH,207,76,RoubdedRectangleDoubleCorner,0,8,87,76,100f,1.5f,CloseFigure,RoubdedRectangleDoubleCorner,205,8,118,76,100f,1.5f,CloseFigure,Arc,72,0,135,18,0o,-180o,Curve,0.5f,72,9,78,11,104,9,129,11,135,9,CloseFigure,RoubdedRectangle,7,14,81,71,50f,1.75f,CloseFigure,RoubdedRectangle,126,14,200,71,50f,1.75f,CloseFigure,Ellipse,45,36,71,63,CloseFigure,Ellipse,137,34,163,61,Flatten"
                        GdiP_PathGoodToUseAsPathGradient = False
                    Case 20
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' Two concentric ellipses are followed by a Rectangle 55,132,75,167 and a
                        ' RoubdedRectangleHalfV 48,170,84,261 further along y.
                        HQGdipPath = "1.5,1,PW-PH,130,262,Ellipse,0,0,130,130,CloseFigure,Ellipse,12,12,118,118,CloseFigure,Rectangle,55,132,75,167,CloseFigure,RoubdedRectangleHalfV,48,170,84,261,50f,2f"
                        GdiP_PathGoodToUseAsPathGradient = False
                End Select
            Case pathType.pathType_Animals_1
                Select Case PathParm
                    Case 0 To 4
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' PathParm + 1 maps cases 0 to 4 to Cat (1).pth to Cat (5).pth.
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Animals\Cat (" & PathParm + 1 & ").pth")
                    Case 5 To 8
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' PathParm - 4 maps cases 5 to 8 to Chicken (1).pth to Chicken (4).pth.
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Animals\Chicken (" & PathParm - 4 & ").pth")
                    Case 9 To 15
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' PathParm - 8 maps cases 9 to 15 to Dog (1).pth to Dog (7).pth.
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Animals\Dog (" & PathParm - 8 & ").pth")
                End Select
            Case pathType.pathType_Animals_2
                Select Case PathParm
                    Case 0 To 5
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' PathParm + 1 maps cases 0 to 5 to Butterfly (1).pth to Butterfly
                        ' (6).pth.
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Animals\Butterfly (" & PathParm + 1 & ").pth")
                        ' The gradient flag is cleared only for Butterfly (1) and Butterfly (6).
                        If PathParm = 0 Or PathParm = 5 Then GdiP_PathGoodToUseAsPathGradient = False
                    Case 6 To 12
                        PathStr = "1,1,0,0,1000,0,1000,1000,0,1000"
                        LoadPath(PathArr, PathStr)
                        ' PathParm - 5 maps cases 6 to 12 to Horse (1).pth to Horse (7).pth.
                        HQGdipPath = LoadGdipHQPathFromFile(AppDataRoot & "\Shapes\Animals\Horse (" & PathParm - 5 & ").pth")
                End Select
            Case pathType.PathForInnerUse
                Select Case PathParm
                    Case 0
                        ' This shape has only two points, from 0,0 to 1,0, and its description is
                        ' the matching single Line.
                        PathStr = "1,1,0,0,1,0"
                        LoadPath(PathArr, PathStr)
                        ' With conversion on, Line,0,0,1,0 becomes 0,0,200,0, and PathArr is
                        ' rebuilt from that single segment.
                        HQGdipPath = "1,1,PW-PH,1,1,Line,0,0,1,0"
                End Select

        End Select
        ' This block runs only when a case produced a vector description and the caller left
        ' automatic conversion on. PathArr is then loaded again from points taken from that
        ' description. For these shapes, the placeholder square, the .pth file points and any
        ' extra LoadPath arguments chosen above reach the caller only when conversion is off.
        If AutoConvertNewGdiPPathToOldGdiStringFormat = True And HQGdipPath <> "" Then
            ' Indexing s1 like an array works because Option Strict Off allows late binding on an
            ' Object. Under Option Strict On, s1(0) would not compile.
            Dim s1 As Object
            ' A new Cls2010GdiPlusDraw is created on each pass through this block. It is used for
            ' exactly two calls: filling cPath from the scaled string and reading points back out
            ' of it.
            Dim ObjTransCoord As Cls2010GdiPlusDraw = New Cls2010GdiPlusDraw
            Dim cPath As System.Drawing.Drawing2D.GraphicsPath
            Dim PathGeoStr As String
            ' Split keeps empty fields, so a doubled comma would give an empty token. IsNumeric
            ' rejects it and its length is below 2, so the loop copies it unchanged.
            s1 = Split(HQGdipPath, ",")
            Dim UBOUNDS1 As Long, CurInd As Long
            Dim IsNumerick As Boolean
            ' PimaryCoeffMul is a Long and Val returns a Double, so each product is computed as a
            ' Double before CLng converts it.
            Dim PimaryCoeffMul As Long
            Dim CoefString As String, Obj2 As String
            ' Every plain number after the first two fields is multiplied by 200 before CLng turns
            ' it into a whole number. The built-in descriptions use small grids such as 1 by 1 or
            ' 10 by 10, which would lose their fractions if rounded directly. Scaling keeps values
            ' such as 10.45 (2090) and 7.7 (1540) distinct, and turns the unit box 0,0,1,1 into
            ' 0,0,200,200.
            PimaryCoeffMul = 200
            ' The first two fields are copied as written and never scaled, so a fractional leading
            ' value such as the 1.5 in some Elements descriptions passes through intact. Split on
            ' a non-empty string returns at least one element, but s1(1) needs a second one, so
            ' every description reaching this point must contain a comma.
            PathGeoStr = s1(0) & "," & s1(1)
            ' UBOUNDS1 is the last index of s1, so the loop visits every token after the first two
            ' exactly once.
            UBOUNDS1 = UBound(s1)
            ' The loop starts at index 2. The PW-PH token and keywords such as Ellipse, Arc or
            ' CloseFigure are not numeric and reach the pass-through branch unchanged.
            For CurInd = 2 To UBOUNDS1
                ' The flag is reset for every token, so a value scaled on one pass cannot stop the
                ' next token from being copied.
                IsNumerick = False
                ' PW-PH fails this test because of its letters. Tokens such as 15f and 180o fail
                ' too and fall to the Else branch.
                If (IsNumeric(s1(CurInd))) Then
                    ' Val reads the dot as the decimal point in every culture. Negatives are
                    ' scaled too: -2.25 gives -450. CLng rounds to the nearest whole number,
                    ' and exact halves go to the even neighbour.
                    PathGeoStr = PathGeoStr & "," & CLng(PimaryCoeffMul * Val(s1(CurInd)))
                    IsNumerick = True
                Else
                    ' A token longer than one character is split into everything but its last
                    ' character and that last character. Only a trailing d marks a scalable value,
                    ' so 3d becomes 600d. Tokens ending in f or o, such as 15f, 1.5f, 0.5f or
                    ' -180o, fail this test and are copied unchanged, so those values are never
                    ' multiplied by 200.
                    If (Len(s1(CurInd)) > 1) Then
                        ' For 1.75f, CoefString is 1.75 and Obj2 is f. For -180o they are -180 and
                        ' o.
                        CoefString = Mid(s1(CurInd), 1, Len(s1(CurInd)) - 1)
                        Obj2 = Mid(s1(CurInd), Len(s1(CurInd)), 1)
                        ' A keyword such as Arc also reaches this test. Its prefix Ar is not
                        ' numeric, so it falls through to the plain copy below.
                        If IsNumeric(CoefString) And Obj2 = "d" Then
                            ' For example, a token 0.5d would give CLng(200 * 0.5), which is 100,
                            ' and be written as 100d.
                            PathGeoStr = PathGeoStr & "," & CLng(PimaryCoeffMul * Val(CoefString)) & "d"
                            IsNumerick = True
                        End If
                    End If

                End If
                ' Anything not scaled above is appended as written. The token count and order of
                ' PathGeoStr therefore always match HQGdipPath.
                If IsNumerick = False Then
                    PathGeoStr = PathGeoStr & "," & s1(CurInd)
                End If
            Next

            ' cPath is created with alternate (even-odd) filling. Under that rule, a figure
            ' started after CloseFigure inside another figure counts as a hole rather than being
            ' painted over. The pathType_Geometric_1 rings and frames and many other nested shapes
            ' below rely on this.
            cPath = New System.Drawing.Drawing2D.GraphicsPath(System.Drawing.Drawing2D.FillMode.Alternate)
            ' cPath is filled from the scaled string, so its coordinates are 200 times those of
            ' the description, and LoadPath below receives them at that size.
            ObjTransCoord.TranslateStringPathToGdiPlusPath(cPath, PathGeoStr, True)
            ' PathStr now holds the point data of the scaled vector path and replaces whatever
            ' string the case used.
            PathStr = ObjTransCoord.GetPathPointsDataInOldGdipStringFormat(cPath)
            ' Only the default arguments are passed here, and the gradient centre variables are
            ' not, so they keep whatever value the case gave them.
            LoadPath(PathArr, PathStr)
            ' This only drops the local reference. The object is not used again in this call.
            ObjTransCoord = Nothing
            ' GraphicsPath holds an unmanaged GDI+ handle, and Dispose releases it as soon as its
            ' points have been copied into PathStr.
            cPath.Dispose()
            cPath = Nothing

        End If
        ' Shapes defined only by points get their vector description built from the final point
        ' array. This covers literal lists, polygon, star, wheel and math-effect generators, and
        ' unknown PathName or PathParm values. The step also runs when automatic conversion is
        ' off.
        If (HQGdipPath = "") Then HQGdipPath = ConvPathToHQGdiPPathString(PathArr)
    End Sub


End Module
