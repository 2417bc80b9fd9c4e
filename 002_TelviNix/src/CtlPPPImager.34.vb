' Hit-testing and selection-state helpers for the imager control. The two hot-point testers map a
' mouse position to a string key that names the handle under it, or to an empty string when there
' is none. They map each handle to view coordinates in the same way: a cloned view adapter gives
' the object's on-screen centre, and each stored handle point is rotated about that centre by the
' object's angle before a square test. The rectangle testers go the other way and rotate the click
' back into the object's unrotated frame. The rest keeps the selection, the selected-area group,
' the mouse state and the shaped-area selection command consistent.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class CtlPPPImager
    Inherits UserControl

#Disable Warning IDE0044 ' Add readonly modifier
#Enable Warning IDE0044 ' Add readonly modifier
#Disable Warning IDE0032 ' Use auto property

#Enable Warning IDE0032 ' Use auto property
#Region "Transform/vObj_Editing Interface - Eq-Func"

#Enable Warning BC42349 ' Relaxación de modismos: conversión implícita de 'System.Drawing.Drawing2D.GraphicsPath' a 'Point()'.
    ''' <summary>
    ''' Returns a handle key for the object at (Px, Py): "P-i-j" for the grid squares, "P-i-j-line"
    ''' for line ends, "ecP-…" for clip editing, "CurvePoint-n", the thickness keys, the rotate and
    ''' menu keys and the "esP-…" style keys. Handles are tested in a fixed order and the first hit
    ''' wins, so overlapping handles resolve to whichever comes first. An empty string means nothing
    ''' was hit. DetectObjectSpecificInterface set to False drops the line-only and curve-point
    ''' handles.
    ''' </summary>
    Private Function VObjInterface_HotPoints_Test(ByRef l_VObj As Cls2010VectorialObject, Px As Long, Py As Long, Optional DetectObjectSpecificInterface As Boolean = True) As String
        ' L and T receive each rotated handle position before it is passed to the square test.
        Dim L As Double, T As Double

        Dim l_IntCcx As Integer, l_IntCcy As Integer

        Dim l_cx As Double, l_CY As Double
        Dim i As Integer, j As Integer

        ' A clone is used so the control's own ViewAdapter is not changed while it is re-targeted
        ' at this object's rectangle.
        Dim l_ViewAdapter As New ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(l_ViewAdapter)

        l_ViewAdapter.RealX = l_VObj.x1
        l_ViewAdapter.RealY = l_VObj.y1
        l_ViewAdapter.RealWidth = l_VObj.Width
        l_ViewAdapter.RealHeight = l_VObj.Height

        ' After the real rectangle is set, the clone's view origin is shifted by the main
        ' adapter's origin. For example, a clone ViewX of 250 against a main ViewX of 100 gives
        ' 150, and with a ViewWidth of 80 the centre l_cx becomes 190.
        l_ViewAdapter.ViewX -= ViewAdapter.ViewX
        l_ViewAdapter.ViewY -= ViewAdapter.ViewY

        l_cx = (l_ViewAdapter.ViewX + (l_ViewAdapter.ViewWidth / 2))
        l_CY = (l_ViewAdapter.ViewY + (l_ViewAdapter.ViewHeight / 2))

        ' Objects locked against move, rotate and resize skip every transform handle. The menu
        ' button and the style-editing handles further down are still tested.
        If l_VObj.ObjectLock <> Cls2010VectorialObject.VObj_Lock_Type.LockObject_MoveRotateResize Then
            ' `And` does not short-circuit, so every operand is evaluated. Lines that are not in
            ' clip-edit mode get only their own handles.
            If l_VObj.ObjectType = SelectionObjectType.type_Line And (DetectObjectSpecificInterface = True And l_VObj.VObjVisualInterface.ExtraTransformInterface_Type <> ExtraVObjectInterfaceType.EditClipInteface) Then
                ' The (2,1) square is tested on its own and returns a plain "P-2-1" without the
                ' "-line" suffix.
                l_IntCcx = l_VObj.VObjVisualInterface.InterfaceSquarePointsX(2, 1)
                l_IntCcy = l_VObj.VObjVisualInterface.InterfaceSquarePointsY(2, 1)
                MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_VObj.Angle, L, T, 0, False)
                If MdlMain.IsPointInSquare(L, T, InterfaceSqrSize, Px, Py) = True Then
                    VObjInterface_HotPoints_Test = "P-" & 2 & "-" & 1
                    Exit Function
                End If
                ' This covers only row 2, so the squares (1,2), (2,2) and (3,2) return
                ' "P-1-2-line" to "P-3-2-line".
                For j = 2 To 2
                    For i = 1 To 3
                        l_IntCcx = l_VObj.VObjVisualInterface.InterfaceSquarePointsX(i, j)
                        l_IntCcy = l_VObj.VObjVisualInterface.InterfaceSquarePointsY(i, j)
                        MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_VObj.Angle, L, T, 0, False)
                        If MdlMain.IsPointInSquare(L, T, InterfaceSqrSize, Px, Py) = True Then
                            VObjInterface_HotPoints_Test = "P-" & i & "-" & j & "-line"
                            Exit Function
                        End If
                    Next i
                Next j

            Else
                Select Case l_VObj.VObjVisualInterface.ExtraTransformInterface_Type

                    ' In clip-edit mode the same 3×3 grid is tested, but with an "ecP-" prefix so
                    ' the caller can tell clip handles from resize handles.
                    Case ExtraVObjectInterfaceType.EditClipInteface
                        For j = 1 To 3
                            For i = 1 To 3
                                l_IntCcx = l_VObj.VObjVisualInterface.InterfaceSquarePointsX(i, j)
                                l_IntCcy = l_VObj.VObjVisualInterface.InterfaceSquarePointsY(i, j)
                                MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_VObj.Angle, L, T, 0, False)
                                If MdlMain.IsPointInSquare(L, T, InterfaceSqrSize, Px, Py) = True Then
                                    VObjInterface_HotPoints_Test = "ecP-" & i & "-" & j
                                    Exit Function
                                End If

                            Next i
                        Next j


                    Case Else
                        For j = 1 To 3
                            For i = 1 To 3
                                l_IntCcx = l_VObj.VObjVisualInterface.InterfaceSquarePointsX(i, j)
                                l_IntCcy = l_VObj.VObjVisualInterface.InterfaceSquarePointsY(i, j)
                                MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_VObj.Angle, L, T, 0, False)
                                If MdlMain.IsPointInSquare(L, T, InterfaceSqrSize, Px, Py) = True Then
                                    VObjInterface_HotPoints_Test = "P-" & i & "-" & j
                                    Exit Function
                                End If

                            Next i
                        Next j

                        ' Curve control points are tested only after the resize grid, so a grid
                        ' square that covers a curve point takes precedence.
                        If l_VObj.ObjectType = SelectionObjectType.type_VectorialCurve And DetectObjectSpecificInterface = True Then
                            If l_VObj.VObjVisualInterface.IntrefaceCurvePoints Is Nothing = False Then
                                ' Indexes run from 0, so the key "CurvePoint-0" is the first
                                ' element of IntrefaceCurvePoints.
                                For i = 0 To UBound(l_VObj.VObjVisualInterface.IntrefaceCurvePoints)
                                    l_IntCcx = l_VObj.VObjVisualInterface.IntrefaceCurvePoints(i).X
                                    l_IntCcy = l_VObj.VObjVisualInterface.IntrefaceCurvePoints(i).Y
                                    MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_VObj.Angle, L, T, 0, False)
                                    If MdlMain.IsPointInSquare(L, T, InterfaceSqrSize, Px, Py) = True Then
                                        VObjInterface_HotPoints_Test = "CurvePoint-" & i
                                        Exit Function
                                    End If
                                Next i
                            End If
                        End If
                        ' A coordinate of -1 or lower marks the outline-width handle as absent. A
                        ' hit on an object that is neither a shape nor a curve returns nothing
                        ' here, and testing continues.
                        If l_VObj.VObjVisualInterface.InterfaceShapeOutlineWPointX > -1 And l_VObj.VObjVisualInterface.InterfaceShapeOutlineWPointY > -1 Then
                            l_IntCcx = l_VObj.VObjVisualInterface.InterfaceShapeOutlineWPointX
                            l_IntCcy = l_VObj.VObjVisualInterface.InterfaceShapeOutlineWPointY
                            MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_VObj.Angle, L, T, 0, False)
                            If MdlMain.IsPointInSquare(L, T, InterfaceSqrSize, Px, Py) = True Then
                                If l_VObj.ObjectType = SelectionObjectType.type_Shape Then
                                    VObjInterface_HotPoints_Test = "ShapeOutlineThickness"
                                    Exit Function
                                ElseIf l_VObj.ObjectType = SelectionObjectType.type_VectorialCurve Then
                                    VObjInterface_HotPoints_Test = "CurveLineThickness"
                                    Exit Function
                                End If
                            End If
                        End If
                End Select

                ' The four hidden rotate zones are tested for every unlocked object that is not a
                ' line, after its edit and resize handles. The returned key carries the corner as
                ' "P-rotate-i-j".
                For j = 1 To 2
                    For i = 1 To 2
                        l_IntCcx = l_VObj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointX(i, j)
                        l_IntCcy = l_VObj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointY(i, j)
                        MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_VObj.Angle, L, T, 0, False)
                        If MdlMain.IsPointInSquare(L, T, InterfaceSqrSize, Px, Py) = True Then
                            VObjInterface_HotPoints_Test = "P-rotate-" & i & "-" & j
                            Exit Function
                        End If
                    Next i
                Next j
            End If

            ' The visible rotate handle is tested for every unlocked object, lines included.
            l_IntCcx = l_VObj.VObjVisualInterface.InterfaceRotatePointX
            l_IntCcy = l_VObj.VObjVisualInterface.InterfaceRotatePointY
            MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_VObj.Angle, L, T, 0, False)
            If MdlMain.IsPointInSquare(L, T, InterfaceSqrSize, Px, Py) = True Then
                VObjInterface_HotPoints_Test = "P-rotate"
                Exit Function
            End If
        End If

        ' The menu button uses a fixed hit square of 8 rather than InterfaceSqrSize.
        If Switch_EnableVOBjContextMenu = True Then
            l_IntCcx = l_VObj.VObjVisualInterface.InterfaceMenuButtonPointX
            l_IntCcy = l_VObj.VObjVisualInterface.InterfaceMenuButtonPointY
            MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_VObj.Angle, L, T, 0, False)
            If MdlMain.IsPointInSquare(L, T, 8, Px, Py) = True Then
                VObjInterface_HotPoints_Test = "P-vobj-button"
                Exit Function
            End If
        End If


#Disable Warning BC42016 ' Conversión implícita de "Double" a "Long".
#Disable Warning BC42016 ' Conversión implícita de "Double" a "Long".
#Disable Warning BC42016 ' Conversión implícita de "Double" a "Long".
        ' Style-editing handles are tested last, and are tested even for locked objects.
        Select Case l_VObj.VObjVisualInterface.ExtraTransformInterface_Type
            Case ExtraVObjectInterfaceType.EditStyleInterface
                Dim l_Style As Cls2010Styles
                ' The style being edited (fill, outline or alpha mask) is picked by
                ' RecomendedObjectTransformStyleMode for this object.
                Select Case RecomendedObjectTransformStyleMode(l_VObj)
                    Case StyleTransformMode.Transform_FillStyle
                        l_Style = l_VObj.FillStyle
                    Case StyleTransformMode.Transform_ShapeOutlineStyle
                        l_Style = l_VObj.ShapeOutlineStyle
                    Case StyleTransformMode.Transform_AlphaMaskStyle
                        l_Style = l_VObj.AlphaMaskStyle
                End Select


                ' This 2×2 grid of style transform squares returns the keys "esP-1-1" to
                ' "esP-2-2".
                For j = 1 To 2
                    For i = 1 To 2
                        l_IntCcx = l_VObj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(i, j)
                        l_IntCcy = l_VObj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(i, j)
                        MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_VObj.Angle, L, T, 0, False)
                        If MdlMain.IsPointInSquare(L, T, InterfaceSqrSize, Px, Py) = True Then
                            VObjInterface_HotPoints_Test = "esP-" & i & "-" & j
                            Exit Function
                        End If

                    Next i
                Next j

                l_IntCcx = l_VObj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointX
                l_IntCcy = l_VObj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointY
                MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_VObj.Angle, L, T, 0, False)
                If MdlMain.IsPointInSquare(L, T, InterfaceSqrSize, Px, Py) = True Then
                    VObjInterface_HotPoints_Test = "esP-rotate"
                    Exit Function
                End If

                ' The gradient centre handle exists only for custom gradients whose shape is
                ' circular, radial, rectangular or shape-based. Other gradient shapes get no
                ' centre key.
                If l_Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient Then
#Disable Warning BC42016 ' Conversión implícita de "PosStyleGradShapeMode" a "Long".
                    If l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular Or l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial Or l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular Or l_Style.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape Then
                        l_IntCcx = l_VObj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointX
                        l_IntCcy = l_VObj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointY
                        MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_VObj.Angle, L, T, 0, False)
                        If MdlMain.IsPointInSquare(L, T, InterfaceSqrSize, Px, Py) = True Then
                            VObjInterface_HotPoints_Test = "esP-GradCenterPoint"
                            Exit Function
                        End If
                    End If
                End If
        End Select

        ' An empty string is the "no handle hit" result that callers compare against.
        VObjInterface_HotPoints_Test = ""
    End Function
#Enable Warning BC42016 ' Conversión implícita de "Double" a "Long".
#Enable Warning BC42016 ' Conversión implícita de "Double" a "Long".
#Enable Warning BC42016 ' Conversión implícita de "Double" a "Long".
#Enable Warning BC42350 ' El valor devuelto de la función "RotateSinglePoint" se usa como lista de parámetros de destino dos veces en una expresión. Los valores devueltos de las llamadas a Function, Get, CType, DirectCast, TryCast y Array.Get se almacenan en variables temporales antes de ser copiados a un parámetro ByRef. Esto puede dar lugar a un comportamiento inesperado.
#Enable Warning BC42349 ' Relaxación de modismos: conversión implícita de 'System.Drawing.Drawing2D.GraphicsPath' a 'Point()'.

#Enable Warning BC42350 ' El valor devuelto de la función "RotateSinglePoint" se usa como lista de parámetros de destino dos veces en una expresión. Los valores devueltos de las llamadas a Function, Get, CType, DirectCast, TryCast y Array.Get se almacenan en variables temporales antes de ser copiados a un parámetro ByRef. Esto puede dar lugar a un comportamiento inesperado.
    ''' <summary>
    ''' The group version of the hot-point test. It runs the same centre computation and the same
    ''' rotate-then-test order over the group's 3×3 grid, the four hidden rotate zones, the rotate
    ''' handle and the menu button. Groups have no lock check and no line, curve or style handles,
    ''' and the menu key is "P-group-button".
    ''' </summary>
    Private Function VGroupInterface_HotPoints_Test(ByRef l_Group As ClsGroupVObj, Px As Long, Py As Long) As String
        Dim L As Double, T As Double

        Dim l_IntCcx As Integer, l_IntCcy As Integer

        Dim l_cx As Double, l_CY As Double
        Dim i As Integer, j As Integer

        Dim l_ViewAdapter As New ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(l_ViewAdapter)

        ' The clone is pointed at the group's bounding box, so every handle is rotated about the
        ' group's centre by the group's angle.
        l_ViewAdapter.RealX = l_Group.x1
        l_ViewAdapter.RealY = l_Group.y1
        l_ViewAdapter.RealWidth = l_Group.Width
        l_ViewAdapter.RealHeight = l_Group.Height

        l_ViewAdapter.ViewX -= ViewAdapter.ViewX
        l_ViewAdapter.ViewY -= ViewAdapter.ViewY

        l_cx = (l_ViewAdapter.ViewX + (l_ViewAdapter.ViewWidth / 2))
        l_CY = (l_ViewAdapter.ViewY + (l_ViewAdapter.ViewHeight / 2))

        For j = 1 To 3
            For i = 1 To 3
                l_IntCcx = l_Group.GroupVisualInterface.InterfaceSquarePointsX(i, j)
                l_IntCcy = l_Group.GroupVisualInterface.InterfaceSquarePointsY(i, j)
                MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_Group.Angle, L, T, 0, False)
                If MdlMain.IsPointInSquare(L, T, InterfaceSqrSize, Px, Py) = True Then
                    VGroupInterface_HotPoints_Test = "P-" & i & "-" & j
                    Exit Function
                End If

            Next i
        Next j

        For j = 1 To 2
            For i = 1 To 2
                l_IntCcx = l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointX(i, j)
                l_IntCcy = l_Group.GroupVisualInterface.InterfaceExtraNOTVisibleRotatePointY(i, j)
                MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_Group.Angle, L, T, 0, False)
                If MdlMain.IsPointInSquare(L, T, InterfaceSqrSize, Px, Py) = True Then
                    VGroupInterface_HotPoints_Test = "P-rotate-" & i & "-" & j
                    Exit Function
                End If
            Next i
        Next j


        l_IntCcx = l_Group.GroupVisualInterface.InterfaceRotatePointX
        l_IntCcy = l_Group.GroupVisualInterface.InterfaceRotatePointY
        MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_Group.Angle, L, T, 0, False)
        If MdlMain.IsPointInSquare(L, T, InterfaceSqrSize, Px, Py) = True Then
            VGroupInterface_HotPoints_Test = "P-rotate"
            Exit Function
        End If

        If Switch_EnableVOBjContextMenu = True Then
            l_IntCcx = l_Group.GroupVisualInterface.InterfaceMenuButtonPointX
            l_IntCcy = l_Group.GroupVisualInterface.InterfaceMenuButtonPointY
            MdlMain.RotateSinglePoint(l_cx, l_CY, l_IntCcx, l_IntCcy, l_Group.Angle, L, T, 0, False)
            ' As for single objects, the menu button hit area is a fixed 8 rather than
            ' InterfaceSqrSize.
            If MdlMain.IsPointInSquare(L, T, 8, Px, Py) = True Then
                VGroupInterface_HotPoints_Test = "P-group-button"
                Exit Function
            End If
        End If

        VGroupInterface_HotPoints_Test = ""
    End Function
    ''' <summary>
    ''' True when the point falls inside the body of any selected object, including rotated ones.
    ''' </summary>
    Private Function IsPointInside_SELECTED_VObjInterfaceRect(pX As Long, pY As Long) As Boolean

        IsPointInside_SELECTED_VObjInterfaceRect = False
        Dim Cnt As Integer = 0
        Dim l_VObj As Cls2010VectorialObject
        Dim X As Integer, Y As Integer

        If ObjectSelected = True Then
            ' GetNextSelectedObject walks the selection using Cnt as its cursor and returns False
            ' when no objects remain. The first object containing the point ends the search.
            Do While GetNextSelectedObject(Cnt, l_VObj) = True
                ' Rotating the click by -Angle about the object's centre undoes the object's
                ' rotation. The unrotated rectangle x1, y1, Width, Height can then be tested
                ' axis-aligned.
                MdlMain.RotateSinglePoint(l_VObj.xCenter, l_VObj.yCenter, pX, pY, -l_VObj.Angle, X, Y, 0, False)

                If MdlMain.IsPointInSquare(l_VObj.x1, l_VObj.y1, l_VObj.Width, l_VObj.Height, X, Y) = True Then IsPointInside_SELECTED_VObjInterfaceRect = True : Exit Function

            Loop
        End If
    End Function
    ''' <summary>
    ''' Works like the selected-object test, but only regular-text objects are considered, so a
    ''' click over any other selected object gives False.
    ''' </summary>
    Private Function IsPointInside_SELECTED_RTFTEXTVObjInterfaceRect(pX As Long, pY As Long) As Boolean
        IsPointInside_SELECTED_RTFTEXTVObjInterfaceRect = False
        Dim Cnt As Integer = 0
        Dim l_VObj As Cls2010VectorialObject
        Dim X As Integer, Y As Integer


        If ObjectSelected = True Then
            Do While GetNextSelectedObject(Cnt, l_VObj) = True
                If l_VObj.ObjectType = SelectionObjectType.type_RegularText Then
                    MdlMain.RotateSinglePoint(l_VObj.xCenter, l_VObj.yCenter, pX, pY, -l_VObj.Angle, X, Y, 0, False)
                    If MdlMain.IsPointInSquare(l_VObj.x1, l_VObj.y1, l_VObj.Width, l_VObj.Height, X, Y) = True Then IsPointInside_SELECTED_RTFTEXTVObjInterfaceRect = True : Exit Function
                End If
            Loop
        End If
    End Function

    ''' <summary>
    ''' Tests the point against the active object only. ActiveVObjRef must be set before the call,
    ''' because its members are read without a check.
    ''' </summary>
    Private Function IsPointInside_ACTIVE_VObjInterfaceRect(pX As Long, pY As Long) As Boolean

        IsPointInside_ACTIVE_VObjInterfaceRect = False
        Dim l_VObj As Cls2010VectorialObject = ActiveVObjRef
        Dim X As Integer, Y As Integer

        MdlMain.RotateSinglePoint(l_VObj.xCenter, l_VObj.yCenter, pX, pY, -l_VObj.Angle, X, Y, 0, False)
        If MdlMain.IsPointInSquare(l_VObj.x1, l_VObj.y1, l_VObj.Width, l_VObj.Height, X, Y) = True Then IsPointInside_ACTIVE_VObjInterfaceRect = True : Exit Function


    End Function
    ''' <summary>
    ''' The same inverse-rotation test for an object the caller passes in.
    ''' </summary>
    Private Function IsPointInside_VObjInterfaceRect(ByRef l_Vobj As Cls2010VectorialObject, pX As Long, pY As Long) As Boolean

        IsPointInside_VObjInterfaceRect = False
        Dim X As Integer, Y As Integer

        MdlMain.RotateSinglePoint(l_Vobj.xCenter, l_Vobj.yCenter, pX, pY, -l_Vobj.Angle, X, Y, 0, False)
        If MdlMain.IsPointInSquare(l_Vobj.x1, l_Vobj.y1, l_Vobj.Width, l_Vobj.Height, X, Y) = True Then IsPointInside_VObjInterfaceRect = True : Exit Function

    End Function
#End Region

    ''' <summary>
    ''' True only when the selection collection exists and holds at least one object. A collection
    ''' that is Nothing counts as no selection.
    ''' </summary>
    Public ReadOnly Property ObjectSelected As Boolean
        Get
            ObjectSelected = False
            If PPPSelectedObjectsClc Is Nothing = False Then
                If PPPSelectedObjectsClc.Count > 0 Then ObjectSelected = True
            End If
        End Get
    End Property

#Disable Warning IDE0044 ' Add readonly modifier
#Disable Warning IDE0044 ' Add readonly modifier



    ''' <summary>
    ''' Controls whether the active object's move/resize/rotate interface is drawn.
    ''' </summary>
    Public Property PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface As Boolean
        Get
            Return l_PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface
        End Get
        Set(value As Boolean)
            ' Setting the current value again does nothing, which avoids a needless redraw.
            If value <> l_PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface Then
                l_PPPImgActiveFrame_ActiveObject_DrawMoveResizeRotateInterface = value

                ' When a buffered frame exists, the displayed image is replaced with a clone of it
                ' and the previous image is disposed first. The buffer itself stays intact for
                ' later restores. Without a buffer, the whole view is redrawn.
                If PicImgV_Image_Buffer Is Nothing = False Then
                    If PicImgV.Image Is Nothing = False Then PicImgV.Image.Dispose()
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone()
                Else
                    RefreshView(False)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Drops every reference into the active frame: history items, the history counter and toolbar
    ''' state, the selection, the active object, the loaded flag, mouse state and the
    ''' unsaved-changes flag.
    ''' </summary>
    Private Sub ClearAllRefrencesTo_PPPImgActiveFrame()
        RemoveItemsFromHistory(1, -1, False)

        ' The counter is reset after the items are removed, and TbrHistoryEnable then updates the
        ' toolbar from the emptied history.
        MoneHistory = 0
        TbrHistoryEnable()
        PPPSelectedObjectsClc.Clear()
        PPPImgActiveFrame_ActiveObject = Nothing
        ImageLoaded = False
        ResetMouseActions()
        l_ImageChangedSinceLastSave = False
    End Sub


    ''' <summary>
    ''' Puts the mouse state machine back to idle and clears any pending move/transform mode and its
    ''' target key, so the next mouse event starts fresh.
    ''' </summary>
    Private Sub ResetMouseActions()
        CurrentMouseAction = MouseActionType.Action_Idle
        OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction
        OptionalMouseMoveOrTransformAction_RelatedObjOrGroupKey = ""
    End Sub

    ''' <summary>
    ''' Rebuilds the selected-area bitmap, refreshes the view, then draws the group interface in
    ''' selected-area mode. The flag is set before drawing to record that the interface was drawn
    ''' this cycle.
    ''' </summary>
    Public Sub RefreshSelectedAreaRlateds()
        RefreshViewSelectedAreaBitmap()
        RefresfALLViewRect(True, True, False, 1)
        PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle = True
        Draw_VObjGroup_MoveResizeRotateInterface(PPPSelectedAreas_Group, GroupMoveRotateResize_Interface_DrawMode.ModeSelectedArea)
    End Sub

    ''' <summary>
    ''' True only when the selected-area collection exists and is not empty.
    ''' </summary>
    Public ReadOnly Property SelectedArea As Boolean
        Get
            SelectedArea = False
            If PPPSelectedAreasClc Is Nothing = False Then
                If PPPSelectedAreasClc.Count > 0 Then SelectedArea = True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Builds a fresh group over all selected areas. The success flag keeps CreateGroup's result so
    ''' later code can tell whether the group is usable. Nothing is created when there are no areas.
    ''' </summary>
    Private Sub CreateSelectAreaGroup()
        If PPPSelectedAreasClc Is Nothing = False Then
            If PPPSelectedAreasClc.Count > 0 Then
                PPPSelectedAreas_Group = New ClsGroupVObj
                PPPSelectedAreas_Group_SuccessfulyCreated = PPPSelectedAreas_Group.CreateGroup(PPPSelectedAreasClc, 1, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Walks the selected areas from index 1, because the collection is one-based, and detaches
    ''' each one from the selected-area group.
    ''' </summary>
    Public Sub UnGroupSelectedAreas()
        If PPPSelectedAreasClc Is Nothing = False Then
            If PPPSelectedAreasClc.Count > 0 Then
                Dim lVObj As Cls2010VectorialObject
                For i = 1 To PPPSelectedAreasClc.Count
                    lVObj = PPPSelectedAreasClc.Item(i)
                    RemoveSelectedAreaFromGroup(lVObj)
                    lVObj = Nothing
                Next
            End If
        End If

    End Sub
    ''' <summary>
    ''' A RelatedGroupClassID of 0 means the area belongs to no group, so it is left alone. After
    ''' each removal the group is checked and disposed once it is empty.
    ''' </summary>
    Private Sub RemoveSelectedAreaFromGroup(ByRef l_VObj As Cls2010VectorialObject)
        If l_VObj Is Nothing = False Then
            If l_VObj.RelatedGroupClassID <> 0 Then
                PPPSelectedAreas_Group.RemoveObjectFromGroup(l_VObj)
                DeleteEmptySelectedAreaGroup()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Disposes the selected-area group once it holds no objects. The PPPSelectedAreas_Group field
    ''' itself is not cleared.
    ''' </summary>
    Public Sub DeleteEmptySelectedAreaGroup()
        With PPPSelectedAreas_Group
            If .GroupObjectsCount = 0 Then
                .Dispose()
            End If
        End With
    End Sub



    ''' <summary>
    ''' Packs the position, size, shape, anti-alias, feather, angle and mode into a
    ''' SelectShapedAreaInfo. It then wraps that data in a ClsSelectShapedAreaAction and passes it
    ''' to the overload that takes the action and the history flag.
    ''' </summary>
    Public Overloads Sub SelectShapedArea(SelX As Integer, SelY As Integer, SelWi As Integer, SelHe As Integer, Optional SelShapeLib As pathType = pathType.Geometric, Optional SelShapeID As Integer = 0, Optional AntiAlias As Integer = 0, Optional SelFeather As Integer = 0, Optional SelSharpFeather As Integer = 0, Optional SelAngle As Double = 0, Optional SelectMode As SelectAreaMode = SelectAreaMode.StartNewSelection, Optional AddActionToHistory As Boolean = True)

        Dim l_SelectionData As SelectShapedAreaInfo

        With l_SelectionData
            With .SizeAndLocation
                .X = SelX
                .Y = SelY
                .Width = SelWi
                .Height = SelHe
            End With

            With .ExtendedProperties
                .SelectionShapeLib = SelShapeLib
                .SelectionShapeID = SelShapeID
                .SelectionAntiAlias = AntiAlias
                .SelectionShapeFeatherLevel = SelFeather
                .SelectionSharpFeather = SelSharpFeather
                .SelectionAngle = SelAngle
                .SelectionMode = SelectMode
            End With
        End With

        ' A workload estimate of sqrt(|W·H|)·(|feather|+1) above 3000 creates an hourglass. For
        ' example, 1000×1000 with feather 2 gives 1000·3 = 3000, so no hourglass is created, while
        ' feather 3 gives 4000, so one is.
        If CLng(System.Math.Sqrt(System.Math.Abs(SelWi * SelHe)) * (Math.Abs(SelFeather) + 1)) > 3000 Then Dim HrGlass As New ClsHourGlass

        Dim Act As New ClsSelectShapedAreaAction
        Act.SetActionCommand(l_SelectionData)
        'The followng statement only stes the action.The processing of the action comply whether instance E_v_e_n_t is fired or not so:

        SelectShapedArea(Act, AddActionToHistory)

        ' The action reference is released once the overload has taken it.
        Act = Nothing
    End Sub


End Class
