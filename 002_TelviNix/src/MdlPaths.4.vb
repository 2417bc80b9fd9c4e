' Rewrites GDI+ shape path strings, which are comma-separated lists whose first five fields are a
' header (two multipliers, a token, then width and height extent), followed by a shape keyword and
' coordinate tokens. One function turns such a string a quarter turn by swapping and mirroring
' coordinates against the original width. The other maps either a POINTAPI relative path or such a
' string into a target rectangle, can centre the result, and returns a string in the same layout.
' Plain numbers travel as x,y pairs, and tokens ending in "d" hold sizes that are scaled but never
' offset.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Partial Public Module MdlPaths

    ''' <summary>
    ''' A point (x, y) becomes (y, W - x), where W is the original width in field 3, so with W = 100
    ''' the pair 10,20 becomes 20,90. Every plain number needs a partner after it, because index i +
    ''' 1 is read directly. Unrecognised tokens pass through unchanged.
    ''' </summary>
    Public Function RotateGdipHqPath90Deg(ByVal l_HQGdipPath As String) As String

        Dim TmpGdiPShapePathStr As String
        Dim TmpCh As String
        Dim l_NumberData As String
        Dim l_StrData As String
        Dim i As Long
        Dim l_Width_Height As Long
        Dim washandled As Boolean

        Dim l_Array As Object
        Dim l_Arc_SA As Long
        Dim l_Arc_SL As Long
        Dim l_Arc_SW As Long
        Dim l_Arc_Space As Long
        Dim wasprevnumber As Boolean

        l_Array = Split(l_HQGdipPath, ",")
        TmpCh = l_Array(0)
        l_Array(0) = l_Array(1)
        l_Array(1) = TmpCh

        ' Width before rotation; every x value is mirrored against it.
        l_Width_Height = l_Array(3)
        ' Fields 3 and 4 (width and height) trade places. Fields 0 and 1 come out swapped
        ' as well.
        TmpGdiPShapePathStr = l_Array(0) & "," & l_Array(1) & "," & l_Array(2) & "," & l_Array(4) & "," & l_Array(3)

        i = 5
        Do While i <= UBound(l_Array, 1)
            washandled = False
            If IsNumeric(l_Array(i)) Then
                ' wasprevnumber alternates, so only the first number of a pair writes output; the
                ' second is consumed because it was already written as the new first coordinate.
                wasprevnumber = Not wasprevnumber
                If wasprevnumber Then
                    TmpGdiPShapePathStr = TmpGdiPShapePathStr & "," & CLng(l_Array(i + 1)) & "," & l_Width_Height - CLng(l_Array(i))
                End If
                washandled = True
            Else
                If Len(l_Array(i)) > 1 Then
                    l_StrData = Mid$(l_Array(i), 1, Len(l_Array(i)) - 1)
                    l_NumberData = Mid$(l_Array(i), Len(l_Array(i)), 1)
                    ' Sizes marked "d" are only swapped, not mirrored. The second emitted value
                    ' keeps the "d" of the current token.
                    If IsNumeric(l_StrData) And l_NumberData = "d" Then
                        wasprevnumber = Not wasprevnumber
                        If wasprevnumber Then
                            TmpGdiPShapePathStr = TmpGdiPShapePathStr & "," & l_Array(i + 1) & "," & l_Array(i)
                        End If
                        washandled = True
                    End If

                    ' An "o" token loses 90 from its number, so 90o becomes 0o, and the token
                    ' after it is copied unchanged.
                    If IsNumeric(l_StrData) And l_NumberData = "o" Then
                        wasprevnumber = Not wasprevnumber
                        If wasprevnumber Then
                            TmpGdiPShapePathStr = TmpGdiPShapePathStr & "," & CLng(l_StrData) - 90 & "o," & l_Array(i + 1)
                        End If
                        washandled = True
                    End If

                End If
            End If

            ' Arc reads the next four fields a, b, c, d and writes b, W - c, d, W - a. So
            ' Arc,10,20,30,40 with W = 100 gives Arc,20,70,40,90. The extra i + 4 plus the loop
            ' step move past all five fields.
            If l_Array(i) = "Arc" Then
                l_Arc_SA = l_Array(i + 2)
                l_Arc_SW = l_Width_Height - l_Array(i + 1)
                l_Arc_Space = l_Array(i + 4)
                l_Arc_SL = l_Width_Height - l_Array(i + 3)
                TmpGdiPShapePathStr = TmpGdiPShapePathStr & "," & l_Array(i) & "," & l_Arc_SA & "," & l_Arc_SL & "," & l_Arc_Space & "," & l_Arc_SW
                wasprevnumber = False
                washandled = True
                i = i + 4
            End If
            ' Any other token, such as a shape keyword, is copied as is and restarts the x,y
            ' pairing.
            If Not washandled Then
                TmpGdiPShapePathStr = TmpGdiPShapePathStr & "," & l_Array(i)
                wasprevnumber = False
            End If
            i = i + 1
        Loop
        RotateGdipHqPath90Deg = TmpGdiPShapePathStr
    End Function

    'create an absolute path from a relative path. Use this function
    'to pre-calculate pathes for anydistorted quadrangle to save
    'unnecessary calculation times in loops as much as you can.
    'the result can be used with gdip-filling functions like gdipfillclosedcurve
    Public Function GetAbsolutePathStringForGdiPDrawFunctions(ByRef RelativePath() As MdlDeclare1.POINTAPI, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, Optional ByVal UsePathZeroProportion As Boolean = False, Optional ByVal CustomWHProp As Double = 0, Optional ByVal l_HQGdiPShapePathStr As String = "", Optional ByRef GradientCenterPointX As Double = 0, Optional ByRef GradientCenterPointY As Double = 0, Optional ByVal AutoReplaceX1Y1X2Y2 As Boolean = True) As String
        'adding return value of x and y,Width to origin of rectangle (x1,y1)
        'absolute path = relative path * relative scale factor + rect-origin

        Dim tmpsapath() As MdlDeclare1.POINTAPI
        Dim CW_Width As Long
        Dim CH_Height As Long
        Dim index As Long
        Dim tmpCW_Width As Long
        Dim tmpCH_Height As Long
        Dim g_Ratio_W_H As Double
        Dim Width_X As Long
        Dim Height_Y As Long
        Dim tmpAbsWidth As Long
        Dim tmpAbsHeight As Long
        Dim tmpindex As Long
        Dim l_Array As Object
        Dim l_StrData As String
        Dim l_NumberData As String

        ' The corners are put in ascending order only for string input. In array mode a reversed
        ' rectangle gives negative scale factors and so mirrors the path.
        If l_HQGdiPShapePathStr <> "" And AutoReplaceX1Y1X2Y2 = True Then

            If x1 > x2 Then
                Dim tmpSwap As Long = x1
                x1 = x2
                x2 = tmpSwap
            End If
            If y1 > y2 Then
                Dim tmpSwap As Long = y1
                y1 = y2
                y2 = tmpSwap
            End If

        End If

        ' Width_X and Height_Y count pixels inclusively (10 to 110 gives 101) and serve only for
        ' centering. CW_Width and CH_Height are the spans used for scaling.
        Width_X = Math.Abs(x2 - x1) + 1
        Height_Y = Math.Abs(y2 - y1) + 1

        CW_Width = x2 - x1
        CH_Height = y2 - y1
        ' A zero span in either direction leaves without assigning a result, so the caller gets
        ' Nothing.
        If CW_Width = 0 Or CH_Height = 0 Then Exit Function
        g_Ratio_W_H = CW_Width / CH_Height
        tmpCW_Width = 0
        tmpCH_Height = 0

        If l_HQGdiPShapePathStr = "" Then
            ' Element 0 of RelativePath holds the multipliers read under UsePathZeroProportion, so
            ' points are read from index 1.
            ReDim tmpsapath(UBound(RelativePath, 1))

            ' The source extent is the largest x and y among the points, starting from 0, so
            ' negative coordinates never shrink it.
            For index = 1 To UBound(RelativePath, 1)
                If RelativePath(index).x > tmpCW_Width Then tmpCW_Width = RelativePath(index).x
                If RelativePath(index).Y > tmpCH_Height Then tmpCH_Height = RelativePath(index).Y
            Next index

        Else

            l_Array = Split(l_HQGdiPShapePathStr, ",")
            ' In string mode the extent comes from header fields 3 and 4 and is kept only if
            ' positive.
            If CLng(l_Array(3)) > tmpCW_Width Then tmpCW_Width = l_Array(3)
            If CLng(l_Array(4)) > tmpCH_Height Then tmpCH_Height = l_Array(4)

        End If

        If UsePathZeroProportion = True Then
            If l_HQGdiPShapePathStr = "" Then
                ' The width extent is multiplied by the Y of element 0 and the height extent by
                ' its x. String mode uses fields 0 and 1 in order instead.
                tmpCW_Width = tmpCW_Width * RelativePath(0).Y
                tmpCH_Height = tmpCH_Height * RelativePath(0).x
            Else
                tmpCW_Width = tmpCW_Width * l_Array(0)
                tmpCH_Height = tmpCH_Height * l_Array(1)
            End If
        End If

        If CustomWHProp > 0 Then
            tmpCW_Width = tmpCW_Width
            ' With CustomWHProp = 2, a height extent of 100 becomes 50, which doubles the vertical
            ' scale.
            tmpCH_Height = tmpCH_Height / CustomWHProp
        End If

        Dim tmpindex1 As Long
        tmpAbsWidth = 0
        tmpAbsHeight = 0

        tmpindex = UBound(RelativePath, 1)

        If l_HQGdiPShapePathStr <> "" Then tmpindex1 = UBound(l_Array, 1)

        If l_HQGdiPShapePathStr = "" Then

            For index = 1 To tmpindex
                ' For rectangle (10,20)-(110,70) and an extent of 200 by 100, point (50,40)
                ' becomes (100/200*50+10, 50/100*40+20) = (35,40).
                tmpsapath(index).x = (CW_Width / tmpCW_Width * RelativePath(index).x) + x1
                tmpsapath(index).Y = (CH_Height / tmpCH_Height * RelativePath(index).Y) + y1

                ' The largest absolute coordinates reached are kept for the later centering step.
                If tmpsapath(index).x > tmpAbsWidth Then tmpAbsWidth = tmpsapath(index).x
                If tmpsapath(index).Y > tmpAbsHeight Then tmpAbsHeight = tmpsapath(index).Y
            Next

        Else

            ' The loop starts at field 3, so the header extent is scaled like a point and becomes
            ' an absolute right and bottom coordinate, while fields 0 to 2 stay untouched. Raising
            ' index inside the loop skips the partner of each pair.
            For index = 3 To tmpindex1
                If IsNumeric(l_Array(index)) Then
                    l_Array(index) = (CW_Width / tmpCW_Width * l_Array(index)) + x1
                    l_Array(index + 1) = CH_Height / tmpCH_Height * l_Array(index + 1) + y1
                    index = index + 1
                Else
                    If Len(l_Array(index)) > 1 Then
                        l_StrData = Mid$(l_Array(index), 1, Len(l_Array(index)) - 1)
                        l_NumberData = Mid$(l_Array(index), Len(l_Array(index)), 1)
                        If IsNumeric(l_StrData) And l_NumberData = "d" Then
                            ' Sizes marked "d" are scaled but not offset by the origin. The
                            ' partner's last character is dropped before scaling, and "d" is
                            ' appended again.
                            l_Array(index) = CW_Width / tmpCW_Width * Val(l_StrData) & "d"
                            l_StrData = Mid$(l_Array(index + 1), 1, Len(l_Array(index + 1)) - 1)
                            l_Array(index + 1) = CH_Height / tmpCH_Height * Val(l_StrData) & "d"
                            index = index + 1
                        End If
                    End If
                End If
            Next
            tmpAbsWidth = l_Array(3)
            tmpAbsHeight = l_Array(4)

        End If

        ' The gradient centre is passed by reference and comes back through the same scale and
        ' origin as the path.
        GradientCenterPointX = CW_Width / tmpCW_Width * GradientCenterPointX + x1
        GradientCenterPointY = CH_Height / tmpCH_Height * GradientCenterPointY + y1

        If UsePathZeroProportion = True Then
            tmpindex = UBound(RelativePath, 1)
            If l_HQGdiPShapePathStr <> "" Then tmpindex1 = UBound(l_Array, 1)
            If l_HQGdiPShapePathStr = "" Then
                For index = 1 To tmpindex
                    ' Centering removes x1 and adds half the unused room. With Width_X 101 and
                    ' tmpAbsWidth 81, a point shifts by 10 - x1.
                    tmpsapath(index).x = tmpsapath(index).x + CLng((Width_X - tmpAbsWidth) / 2) - x1
                    tmpsapath(index).Y = tmpsapath(index).Y + CLng((Height_Y - tmpAbsHeight) / 2) - y1
                Next
            Else
                ' Only plain number pairs after the shape keyword at field 5 are shifted; "d"
                ' sizes and the header stay put.
                For index = 6 To tmpindex1
                    If IsNumeric(l_Array(index)) Then
                        l_Array(index) = l_Array(index) + CLng((Width_X - tmpAbsWidth) / 2) - x1
                        l_Array(index + 1) = l_Array(index + 1) + CLng((Height_Y - tmpAbsHeight) / 2) - y1
                        index = index + 1
                    End If
                Next
            End If
            GradientCenterPointX = GradientCenterPointX + CLng((Width_X - tmpAbsWidth) / 2) - x1
            GradientCenterPointY = GradientCenterPointY + CLng((Height_Y - tmpAbsHeight) / 2) - y1

        End If

        Dim GdiPShapePathStr As String
        Dim TmpGdiPShapePathStr As String

        If l_HQGdiPShapePathStr = "" Then
            ' Array mode wraps the converted points in a header with multipliers 1,1, the absolute
            ' extent and the Polygon keyword.
            GdiPShapePathStr = ConvPathToString(tmpsapath, 1)
            TmpGdiPShapePathStr = "1,1,PW-PH," & tmpAbsWidth & "," & tmpAbsHeight & ",Polygon," & GdiPShapePathStr
            GetAbsolutePathStringForGdiPDrawFunctions = TmpGdiPShapePathStr
        Else

            tmpindex1 = UBound(l_Array, 1)
            ' String mode rejoins the fields and rounds each numeric one with CLng, which sends
            ' halves to the even neighbour. The trailing comma is then dropped.
            For index = 0 To tmpindex1
                If IsNumeric(l_Array(index)) Then
                    GdiPShapePathStr = GdiPShapePathStr & CLng(l_Array(index)) & ","
                Else
                    GdiPShapePathStr = GdiPShapePathStr & l_Array(index) & ","
                End If
            Next
            GdiPShapePathStr = Mid(GdiPShapePathStr, 1, Len(GdiPShapePathStr) - 1)
            GetAbsolutePathStringForGdiPDrawFunctions = GdiPShapePathStr
        End If

    End Function
End Module
