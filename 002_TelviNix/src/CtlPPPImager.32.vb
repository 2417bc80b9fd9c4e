' Draws the move, resize and rotate handles of a group of visual objects onto PicImgV.Image and
' records where they were placed. It works out nine handle points from the group's bounds using a
' clone of the view adapter. It stores them on the group's GroupVisualInterface, together with a
' rotate point, four hidden rotate points and a menu-button point. It then paints an optional
' surround rectangle, the rotate line, the handles and the menu icon. Drawing uses a transform
' that turns everything about the group's centre, but the stored points stay unrotated.
Imports System.Drawing.Drawing2D

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' l_Group may be Nothing, in which case nothing is drawn or stored. DrawMode picks the handle
    ''' colours and decides whether the surround rectangle can appear.
    ''' </summary>
    Private Sub Draw_VObjGroup_MoveResizeRotateInterface(ByRef l_Group As ClsGroupVObj, Optional ByVal DrawMode As GroupMoveRotateResize_Interface_DrawMode = GroupMoveRotateResize_Interface_DrawMode.ModeStandard)

        If l_Group IsNot Nothing Then

            ' Only the clone gets the group's real bounds, so the control's own ViewAdapter keeps
            ' its state for later drawing.
            Dim ColAdapter As New ClsViewAdapter
            ViewAdapter.ClonViewAdapterTo(ColAdapter)
            ColAdapter.RealX = l_Group.x1
            ColAdapter.RealY = l_Group.y1
            ColAdapter.RealWidth = l_Group.Width
            ColAdapter.RealHeight = l_Group.Height


            ' Subtracting the main view's origin gives coordinates on the visible image, e.g. a
            ' clone ViewX of 500 with a main ViewX of 300 puts the group's left edge at pixel 200.
            ColAdapter.ViewX = ColAdapter.ViewX - ViewAdapter.ViewX
            ColAdapter.ViewY = ColAdapter.ViewY - ViewAdapter.ViewY


            ' Everything below draws straight into the control's current bitmap, and this Graphics
            ' is released at the end of the method.
            Dim g As Graphics = Graphics.FromImage(PicImgV.Image)
            g.SmoothingMode = SmoothingMode.AntiAlias
            If l_Group.Angle <> 0 Then
                ' With Append order the matrix moves the group's centre to the origin, rotates by
                ' the negated Angle, then moves back, so all later drawing turns about the centre.
                ' An Angle of 0 leaves the identity transform.
                g.TranslateTransform(-(ColAdapter.ViewX + ColAdapter.ViewWidth / 2), -(ColAdapter.ViewY + ColAdapter.ViewHeight / 2), MatrixOrder.Append)
                g.RotateTransform(-(l_Group.Angle), MatrixOrder.Append)
                g.TranslateTransform((ColAdapter.ViewX + ColAdapter.ViewWidth / 2), (ColAdapter.ViewY + ColAdapter.ViewHeight / 2), MatrixOrder.Append)
            End If
            ' Pixel distance that pushes the hidden rotate points diagonally outside the four
            ' corners.
            Dim NotVisibleRotateOffSetValue As Integer = 6

            'Points are in order, for group
            '1   2    3
            '4   5    6
            '7   8    9

            l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 1) = ColAdapter.ViewX
            ' The first index is the column (1 left to 3 right) and the second is the row (1 top
            ' to 3 bottom), matching the 1 to 9 grid above.
            l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 1) = ColAdapter.ViewY

            l_Group.GroupVisualInterface.InterfaceSquarePointsX(2, 1) = ColAdapter.ViewX + ColAdapter.ViewWidth / 2
            l_Group.GroupVisualInterface.InterfaceSquarePointsY(2, 1) = ColAdapter.ViewY

            l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 1) = ColAdapter.ViewX + ColAdapter.ViewWidth
            l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 1) = ColAdapter.ViewY

            l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 2) = ColAdapter.ViewX
            l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 2) = ColAdapter.ViewY + ColAdapter.ViewHeight / 2

            l_Group.GroupVisualInterface.InterfaceSquarePointsX(2, 2) = ColAdapter.ViewX + ColAdapter.ViewWidth / 2
            l_Group.GroupVisualInterface.InterfaceSquarePointsY(2, 2) = ColAdapter.ViewY + ColAdapter.ViewHeight / 2

            l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 2) = ColAdapter.ViewX + ColAdapter.ViewWidth
            l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 2) = ColAdapter.ViewY + ColAdapter.ViewHeight / 2

            l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 3) = ColAdapter.ViewX
            l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 3) = ColAdapter.ViewY + ColAdapter.ViewHeight

            l_Group.GroupVisualInterface.InterfaceSquarePointsX(2, 3) = ColAdapter.ViewX + ColAdapter.ViewWidth / 2
            l_Group.GroupVisualInterface.InterfaceSquarePointsY(2, 3) = ColAdapter.ViewY + ColAdapter.ViewHeight

            l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 3) = ColAdapter.ViewX + ColAdapter.ViewWidth
            l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 3) = ColAdapter.ViewY + ColAdapter.ViewHeight



            If l_Group.Width >= 0 Then
                ' The rotate handle sits InterfaceRotateLineSize beyond the middle-right handle,
                ' on the left side instead when Width is negative. For example, with point (3,2)
                ' at x 200 and a size of 20 it lands at 220, or at 180 for a negative Width.
                l_Group.GroupVisualInterface.InterfaceRotatePointX = l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 2) + InterfaceRotateLineSize
            Else
                l_Group.GroupVisualInterface.InterfaceRotatePointX = l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 2) - InterfaceRotateLineSize
            End If
            l_Group.GroupVisualInterface.InterfaceRotatePointY = l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 2)

            ' Hidden points use a 2x2 index, where (2,2) is bottom-right, (1,2) bottom-left, (2,1)
            ' top-right and (1,1) top-left. Each is moved outward along WidthDir and HeighthDir,
            ' e.g. corner (200,150) with both dirs 1 gives (206,156).
            l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointX(2, 2) = l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 3) + NotVisibleRotateOffSetValue * l_Group.WidthDir
            l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointY(2, 2) = l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 3) + NotVisibleRotateOffSetValue * l_Group.HeighthDir

            l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointX(1, 2) = l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 3) - NotVisibleRotateOffSetValue * l_Group.WidthDir
            l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointY(1, 2) = l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 3) + NotVisibleRotateOffSetValue * l_Group.HeighthDir

            l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointX(2, 1) = l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 1) + NotVisibleRotateOffSetValue * l_Group.WidthDir
            l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointY(2, 1) = l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 1) - NotVisibleRotateOffSetValue * l_Group.HeighthDir

            l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointX(1, 1) = l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 1) - NotVisibleRotateOffSetValue * l_Group.WidthDir
            l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointY(1, 1) = l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 1) - NotVisibleRotateOffSetValue * l_Group.HeighthDir

            If l_Group.Width >= 0 Then
                ' The menu point is placed 16 pixels outside the top-left handle on each axis,
                ' flipping to the inside offset when Width or Height is negative.
                l_Group.GroupVisualInterface.InterfaceMenuButtonPointX = l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 1) - 16
            Else
                l_Group.GroupVisualInterface.InterfaceMenuButtonPointX = l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 1) + 16
            End If
            If l_Group.Height >= 0 Then
                l_Group.GroupVisualInterface.InterfaceMenuButtonPointY = l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 1) - 16
            Else
                l_Group.GroupVisualInterface.InterfaceMenuButtonPointY = l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 1) + 16
            End If

            ' Starts from the colour set's defaults, which the draw mode may then override.
            Dim colors As New ClsInterfaceColorSet

            Select Case DrawMode
                Case GroupMoveRotateResize_Interface_DrawMode.ModeStandard
                    ' In standard mode the default colours remain only if one of the grouped
                    ' objects (indexed from 1) is ActiveVObjRef, because Exit Select skips the
                    ' next line. An empty group or one without the active object gets the
                    ' non-active colour set.
                    For ObjIdx As Integer = 1 To l_Group.GroupObjectsCount
                        '---search for active VobjRef
                        If l_Group.GetGroupedObjectByIdx(ObjIdx) Is ActiveVObjRef Then
                            Exit Select
                        End If
                    Next
                    colors.SetNoneActiveObjColorSet()
                Case GroupMoveRotateResize_Interface_DrawMode.ModeSelectedArea
                    ' Selection-area modes copy their own pair of handle colours over the fill and
                    ' outline colours used below.
                    colors.MoveResizePoint_Interface_Color1 = colors.MoveResize_SelectionArea_Point_Interface_Color1
                    colors.MoveResizePoint_Interface_Color2 = colors.MoveResize_SelectionArea_Point_Interface_Color2
                Case GroupMoveRotateResize_Interface_DrawMode.ModeSelectedAreaContentTransform
                    colors.MoveResizePoint_Interface_Color1 = colors.MoveResize_SelectionArea_ContentTransform_Point_Interface_Color1
                    colors.MoveResizePoint_Interface_Color2 = colors.MoveResize_SelectionArea_ContentTransform_Point_Interface_Color2
            End Select

            ' The surround rectangle is drawn only in standard mode, when the switch is on and the
            ' clip-editing interface is not active.
            If l_ToolMoveRotateResizeTool_ExtraInterface <> ExtraVObjectInterfaceType.EditClipInteface _
            And Switch_DrawSelectedVGroupSouroundRect = True _
            And DrawMode = GroupMoveRotateResize_Interface_DrawMode.ModeStandard Then

                Dim l_Pen1 As New Pen(colors.ObjSourndRect_Interface_Color1)
                Dim l_Pen2 As New Pen(colors.ObjSourndRect_Interface_Color2)

                l_Pen1.DashStyle = Drawing2D.DashStyle.Dash

                Dim BaseWidthDir As Integer = 1
                Dim BaseHeigthDir As Integer = 1

                Dim l_p1X As Integer = l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 1)
                Dim l_p1Y As Integer = l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 1)

                ' Adding 1 makes the span include both corner pixels.
                Dim l_Width As Integer = l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 3) - l_Group.GroupVisualInterface.InterfaceSquarePointsX(1, 1) + 1
                Dim l_Height As Integer = l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 3) - l_Group.GroupVisualInterface.InterfaceSquarePointsY(1, 1) + 1

                ' A direction of -1 moves the start to the opposite corner and negates the size.
                ' For example, with X(1,1)=200 and X(3,3)=100, l_Width is -99, the start becomes
                ' 101 and the drawn width is 99.
                If l_Group.WidthDir = -1 Then
                    BaseWidthDir = -1
                    l_p1X = l_p1X + l_Width
                Else
                    BaseWidthDir = 1
                End If
                If l_Group.HeighthDir = -1 Then
                    BaseHeigthDir = -1
                    l_p1Y = l_p1Y + l_Height
                Else
                    BaseHeigthDir = 1
                End If

                ' A solid pen goes down first and a dashed pen on top, so the dash gaps show the
                ' second colour as a two-tone outline.
                g.DrawRectangle(l_Pen2, l_p1X, l_p1Y, l_Width * BaseWidthDir, l_Height * BaseHeigthDir)
                g.DrawRectangle(l_Pen1, l_p1X, l_p1Y, l_Width * BaseWidthDir, l_Height * BaseHeigthDir)
                l_Pen1.Dispose()
                l_Pen2.Dispose()

            End If

            ' Same two-layer technique for the line from the middle-right handle to the rotate
            ' handle: solid black under a white dash.
            g.DrawLine(Pens.Black, l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 2), _
                       l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 2), _
                       l_Group.GroupVisualInterface.InterfaceRotatePointX, _
                       l_Group.GroupVisualInterface.InterfaceRotatePointY)

            Dim l_LinePen As New Pen(Color.White)
            l_LinePen.DashStyle = Drawing2D.DashStyle.Dash
            g.DrawLine(l_LinePen, l_Group.GroupVisualInterface.InterfaceSquarePointsX(3, 2), _
                       l_Group.GroupVisualInterface.InterfaceSquarePointsY(3, 2), _
                       l_Group.GroupVisualInterface.InterfaceRotatePointX, _
                       l_Group.GroupVisualInterface.InterfaceRotatePointY)

            l_LinePen.Dispose()

            Dim l_PointBrush As New SolidBrush(colors.MoveResizePoint_Interface_Color1)
            Dim l_PointPen As New Pen(colors.MoveResizePoint_Interface_Color2)

            ' The nine square handles are skipped in the clip-editing interface, but the round
            ' rotate handle below is still drawn. Each square is 2*InterfaceSqrSize wide and
            ' centred on its point.
            If l_ToolMoveRotateResizeTool_ExtraInterface <> ExtraVObjectInterfaceType.EditClipInteface Then
                For CollPointY As Integer = 1 To 3
                    For CollPointX As Integer = 1 To 3
                        g.FillRectangle(l_PointBrush, l_Group.GroupVisualInterface.InterfaceSquarePointsX(CollPointX, CollPointY) _
                                        - InterfaceSqrSize, _
                                        l_Group.GroupVisualInterface.InterfaceSquarePointsY(CollPointX, CollPointY) _
                                        - InterfaceSqrSize, _
                                        InterfaceSqrSize * 2, InterfaceSqrSize * 2)

                        g.DrawRectangle(l_PointPen, l_Group.GroupVisualInterface.InterfaceSquarePointsX(CollPointX, CollPointY) _
                                        - InterfaceSqrSize, _
                                        l_Group.GroupVisualInterface.InterfaceSquarePointsY(CollPointX, CollPointY) _
                                        - InterfaceSqrSize, _
                                        InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                    Next
                Next
            End If
            ' The rotate handle is a filled circle with an outline, the same size as the square
            ' handles.
            g.FillEllipse(l_PointBrush, l_Group.GroupVisualInterface.InterfaceRotatePointX _
                          - InterfaceSqrSize, _
                          l_Group.GroupVisualInterface.InterfaceRotatePointY _
                          - InterfaceSqrSize, _
                          InterfaceSqrSize * 2, InterfaceSqrSize * 2)

            g.DrawEllipse(l_PointPen, l_Group.GroupVisualInterface.InterfaceRotatePointX _
                          - InterfaceSqrSize, _
                          l_Group.GroupVisualInterface.InterfaceRotatePointY _
                          - InterfaceSqrSize, _
                          InterfaceSqrSize * 2, InterfaceSqrSize * 2)

            l_PointBrush.Dispose()
            l_PointPen.Dispose()

            ' The menu icon is scaled to 16x16 with bilinear filtering and drawn 4 pixels up and
            ' left of the stored menu point.
            If Switch_EnableVOBjContextMenu = True Then
                g.InterpolationMode = InterpolationMode.Bilinear
                g.DrawImage(InterfaceMenuBmp, l_Group.GroupVisualInterface.InterfaceMenuButtonPointX - 4, l_Group.GroupVisualInterface.InterfaceMenuButtonPointY - 4, 16, 16)

            End If
            ' Dispose runs only when no earlier drawing call has thrown.
            g.Dispose()

        End If

    End Sub

End Class
