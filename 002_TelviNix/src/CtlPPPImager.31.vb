' Paints the move, resize and rotate handles around one vector object into the control's preview
' bitmap. It also stores each handle's screen position in the object's VObjVisualInterface, where
' the values stay after the call. The flow is: build a view rectangle from ViewAdapter, set up the
' object's rotation on the Graphics, pick the style being transformed, decide whether a style or
' clip sub-interface applies, compute every handle position, then paint. The positions must be
' computed before any painting, because the painting steps read them back from
' VObjVisualInterface. The control-wide ViewAdapter, PicImgV.Image, the tool setting
' l_ToolMoveRotateResizeTool_ExtraInterface and the Switch_ flags are all read but not changed
' here.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.Drawing.Text.PrivateFontCollection
Imports System.Math
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl
#Region " Form Mode Graphic Editing Engine " '-------------------------------------------------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------
    'Form Mode Graphic Editing Engine
    '-----------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------
    Private Sub Draw_VObj_MoveResizeRotateInterface(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal DrawObjectSpecificInterface As Boolean = True, Optional ByVal ActiveObjColorSet As Boolean = True)
        '*******************************************************************************************
        'Paints the move / resize / rotate interface around the current selected object
        'DrawObjectSpecificInterface:   if is true it will add graph objects like point for shape outline modification, curve points, etc 
        '                               if false, only the basic object interface will be drawn 
        'ActiveObjColorSet:             if false, Will use a different color for draw the interface (Learn selection status for Microsoft Word like Imaging)
        '*******************************************************************************************
        If l_Vobj Is Nothing Then Exit Sub
        ' The method runs in three stages: geometry (the handle grid, rotate point, outline-width
        ' point, hidden corner points and menu point), then the base interface, then the style or
        ' clip sub-interface. The handle grid is indexed (column, row): column 1 is left, 2 is
        ' middle and 3 is right; row 1 is top, 2 is middle and 3 is bottom. The stored coordinates
        ' are in the unrotated frame. Only what G1 paints is turned by the object's Angle.
        Dim xViewAdap As ClsViewAdapter
        Dim g As Cls2010Styles
        Dim TransformStyleMode As StyleTransformMode
        '-----------------------------------------------
        'Alloc Adapter from based on object position
        xViewAdap = New ClsViewAdapter
        ' The fresh adapter is filled from the control's ViewAdapter, so xViewAdap.Zoom below is
        ' the current view zoom. Only the real rectangle is then replaced with the object's own
        ' position and size.
        ViewAdapter.ClonViewAdapterTo(xViewAdap)

        xViewAdap.RealX = l_Vobj.x1
        xViewAdap.RealY = l_Vobj.y1
        xViewAdap.RealWidth = l_Vobj.Width
        xViewAdap.RealHeight = l_Vobj.Height
        ' ViewX and ViewY are read after RealX and RealY are set, so the adapter is used here as
        ' the real-to-view mapping. Subtracting the control adapter's own ViewX and ViewY makes
        ' them bitmap-relative. For example, a mapped ViewX of 350 with ViewAdapter.ViewX 100 puts
        ' the left edge of the frame at 250.
        xViewAdap.ViewX = xViewAdap.ViewX - ViewAdapter.ViewX
        xViewAdap.ViewY = xViewAdap.ViewY - ViewAdapter.ViewY

        'Calculates the graphic based object
        Dim G1 As Graphics
        ' Every handle is drawn straight into the bitmap shown by PicImgV. AntiAlias smooths the
        ' ellipses and dashed diagonals, which become diagonal whenever the object is rotated.
        G1 = Graphics.FromImage(PicImgV.Image)
        G1.SmoothingMode = SmoothingMode.AntiAlias

        '*******************************************************************************************
        '***************** Calculates and set up the current rotation ******************************
        '*******************************************************************************************
        'Realize the object rotation
        If l_Vobj.Angle <> 0 Then
            ' The three Append calls move the center of the view rectangle to the origin, rotate,
            ' and move it back, so the turn happens about the object's own center. GDI+ angles are
            ' clockwise on a y-down surface, so the negated Angle turns the handles
            ' counter-clockwise. For example, Angle 30 paints the whole frame tilted 30 degrees
            ' counter-clockwise about that center. The skip at Angle 0 only avoids an identity
            ' transform.
            G1.TranslateTransform(-(xViewAdap.ViewX + xViewAdap.ViewWidth / 2), -(xViewAdap.ViewY + xViewAdap.ViewHeight / 2), MatrixOrder.Append)
            G1.RotateTransform(-(l_Vobj.Angle), MatrixOrder.Append)
            G1.TranslateTransform((xViewAdap.ViewX + xViewAdap.ViewWidth / 2), (xViewAdap.ViewY + xViewAdap.ViewHeight / 2), MatrixOrder.Append)
        End If

        '*****************************************************************************************
        '******** Check what of three styles we must transform with the currne graphic tool ******
        '********* and modifies the selected style object to be manipulated ************************
        '*****************************************************************************************
        'Check what of three styles we must transform with the currne graphic tool
        TransformStyleMode = RecomendedObjectTransformStyleMode(l_Vobj)
        'Modifies the selected style object to be manipulated
        Select Case TransformStyleMode
            ' g is the style that the current tool manipulates. Later, its style type decides
            ' whether the style sub-interface is offered, and its gradient shape decides whether
            ' the gradient center handle appears.
            Case StyleTransformMode.Transform_FillStyle
                g = l_Vobj.FillStyle
            Case StyleTransformMode.Transform_ShapeOutlineStyle
                g = l_Vobj.ShapeOutlineStyle
            Case StyleTransformMode.Transform_AlphaMaskStyle
                g = l_Vobj.AlphaMaskStyle
        End Select

        '------------------------------------------------------
        ' Set up the extra transform interface allowed by the object type and the current tool
        '------------------------------------------------------
        l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX = -1
        ' The extra interface is reset on every call, so a sub-interface chosen on an earlier
        ' paint does not linger when the tool or object changes. The value -1 in both outline
        ' coordinates is the marker for "no outline-width handle" that the drawing code tests.
        l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY = -1
        l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.NoExtraInterface
        ' Only these six object types can get a style or clip sub-interface. Every other type
        ' keeps NoExtraInterface, whatever the tool setting asks for.
        If l_Vobj.ObjectType = SelectionObjectType.type_Line Or l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve _
            Or l_Vobj.ObjectType = SelectionObjectType.type_Shape Or l_Vobj.ObjectType = SelectionObjectType.type_TextOverPath _
            Or l_Vobj.ObjectType = SelectionObjectType.type_RegularText Or l_Vobj.ObjectType = SelectionObjectType.type_VectorialBitmap Then
            Select Case l_ToolMoveRotateResizeTool_ExtraInterface
                Case ExtraVObjectInterfaceType.EditStyleInterface
                    'Transparent and solid styles have nothing to transform
                    If Not (g.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Transparent Or g.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor) Then
                        ' The style sub-interface is only offered when the style has something
                        ' positional to edit. A transparent or solid-color style leaves the type
                        ' at NoExtraInterface, even with the style tool active.
                        l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = l_ToolMoveRotateResizeTool_ExtraInterface
                    End If
                Case ExtraVObjectInterfaceType.EditClipInteface
                    ' The clip sub-interface is granted without looking at the style.
                    l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.EditClipInteface
            End Select
        End If

        ' This is the diagonal distance, in pixels, by which the hidden rotate points sit outside
        ' the corner handles.
        Dim HackRotateLineSize As Integer = 6

        '------------------------------------------------------
        ' 1.- Set Up Move Resize and Rotate Interface points
        '---------------------------------------------------------
        Dim SurroundTopExtraGap As Integer = 0
        ' With all four gaps at zero, the handles sit exactly on the edges of the view rectangle.
        ' A positive gap pulls that side's handles inward and a negative one pushes them outward,
        ' because the top and left gaps are added while the bottom and right gaps are subtracted.
        Dim SurroundBottomExtraGap As Integer = 0
        Dim SurroundLeftExtraGap As Integer = 0
        Dim SurroundRightExtraGap As Integer = 0
        ' ObjectClipOffset is subtracted from each clip border before scaling. In clip mode it
        ' removes the object's security border, so the frame follows the visible clip edge rather
        ' than the padded surface.
        Dim ObjectClipOffset As Integer

        '## Calculates a extra Gaps if we are in Clip mode
        Select Case l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type
            ' Example: Cliping_BorderTopABS 30, TotalSurfaceSecurityBorder 10, ExtraMargins 5 and
            ' Zoom 200 give (30 - 10 + 5) * 200 / 100 = 50. After the -1 step, the top handles sit
            ' 49 px below the top of the view rectangle.
            Case ExtraVObjectInterfaceType.EditClipInteface
                'Takes the current clipings mesures
                ObjectClipOffset = -l_Vobj.TotalSurfaceSecurityBorder
                ' CInt rounds to the nearest integer, with halves going to even. The -1 and +1
                ' steps nudge the top, bottom and right handles by one pixel. The left gap has no
                ' CInt and no nudge, so it is converted on assignment to the Integer variable.
                SurroundTopExtraGap = CInt((l_Vobj.BorderClipings.Cliping_BorderTopABS + ObjectClipOffset + l_Vobj.ExtraMargins) * xViewAdap.Zoom / 100) - 1
                SurroundBottomExtraGap = CInt((l_Vobj.BorderClipings.Cliping_BorderBottomABS + ObjectClipOffset + l_Vobj.ExtraMargins) * xViewAdap.Zoom / 100) + 1
                SurroundLeftExtraGap = (l_Vobj.BorderClipings.Cliping_BorderLeftABS + ObjectClipOffset + l_Vobj.ExtraMargins) * xViewAdap.Zoom / 100
                SurroundRightExtraGap = CInt((l_Vobj.BorderClipings.Cliping_BorderRightABS + ObjectClipOffset + l_Vobj.ExtraMargins) * xViewAdap.Zoom / 100) + 1
            Case Else
                ' Curves are not clipped here. Instead, their frame is pushed 10 real units
                ' outward on every side, so the handles clear the curve's own points. At Zoom 100
                ' the left gap is -10, the top is -11 and the right and bottom are -9. After the
                ' -1 on the top row, the handles sit 10 px left, 12 px above, 9 px right and 9 px
                ' below the view rectangle.
                If l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve Then
                    'take in count the shape for not clip in shape edition mode
                    ObjectClipOffset = 0 - 10
                    SurroundTopExtraGap = CInt(((0 + ObjectClipOffset)) * xViewAdap.Zoom / 100) - 1
                    SurroundBottomExtraGap = CInt(((0 + ObjectClipOffset)) * xViewAdap.Zoom / 100) + 1
                    SurroundLeftExtraGap = ((0 + ObjectClipOffset)) * xViewAdap.Zoom / 100
                    SurroundRightExtraGap = CInt(((0 + ObjectClipOffset)) * xViewAdap.Zoom / 100) + 1
                End If
        End Select

        '######################################################################################
        '### Recalculates if we are in crop rectangle mode for reduce the frame size and acomodate the frame selection
        Dim HackCropRextExtraWidth As Integer = 0
        Dim HackCropRextExtraHeight As Integer = 0
        ' A crop frame gets its handles 3 px further outside on each side. The surround rectangle
        ' drawn later subtracts these 3 px again, so the handles ring the crop rectangle without
        ' covering its edge lines.
        If l_Vobj.SystemObjectType = Cls2010VectorialObject.SystemObjects.CropRectFrame Then
            HackCropRextExtraWidth = 3
            HackCropRextExtraHeight = 3
        End If
        '#####################################################################################


        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1) = xViewAdap.ViewX + SurroundLeftExtraGap - HackCropRextExtraWidth
        ' The top row has one extra pixel subtracted beyond its gap, so the top handles sit a
        ' pixel higher than the plain edge.
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1) = xViewAdap.ViewY + SurroundTopExtraGap - HackCropRextExtraHeight - 1
        ' A line object with the base or style interface gets its top-middle handle moved off the
        ' frame as a line-thickness handle. It sits InterfaceLineThicknessLineSize above the top
        ' edge, or that far below when Height is negative. A dashed stem is drawn later from this
        ' handle back to the edge.
        If l_Vobj.ObjectType = SelectionObjectType.type_Line And DrawObjectSpecificInterface = True _
            And (l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.NoExtraInterface _
                Or l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.EditStyleInterface) Then
            l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1) = xViewAdap.ViewX + xViewAdap.ViewWidth / 2
            If l_Vobj.Height >= 0 Then
                l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1) = xViewAdap.ViewY - InterfaceLineThicknessLineSize
            Else
                l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1) = xViewAdap.ViewY + InterfaceLineThicknessLineSize
            End If
        Else
            ' In every other case, the top-middle handle sits on the top edge with the same
            ' offsets as the two top corners.
            l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1) = xViewAdap.ViewX + xViewAdap.ViewWidth / 2
            l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1) = xViewAdap.ViewY + SurroundTopExtraGap - HackCropRextExtraHeight - 1
        End If
        ' The right column uses ViewWidth minus the right gap. In clip mode, a larger right clip
        ' moves these handles left.
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 1) = xViewAdap.ViewX + xViewAdap.ViewWidth - SurroundRightExtraGap + HackCropRextExtraWidth
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 1) = xViewAdap.ViewY + SurroundTopExtraGap - HackCropRextExtraHeight - 1

        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 2) = xViewAdap.ViewX + SurroundLeftExtraGap - HackCropRextExtraWidth
        ' The middle row has no gaps applied, so the side handles stay at mid-height of the
        ' unclipped view rectangle even in clip mode.
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 2) = xViewAdap.ViewY + xViewAdap.ViewHeight / 2
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 2) = xViewAdap.ViewX + xViewAdap.ViewWidth / 2
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 2) = xViewAdap.ViewY + xViewAdap.ViewHeight / 2
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2) = xViewAdap.ViewX + xViewAdap.ViewWidth - SurroundRightExtraGap + HackCropRextExtraWidth
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 2) = xViewAdap.ViewY + xViewAdap.ViewHeight / 2

        '------------------------------------------------------------------------------
        ' 1.2.- Calculates shape outline point
        '------------------------------------------------------------------------------
        If DrawObjectSpecificInterface = True And _
            ((l_Vobj.ObjectType = SelectionObjectType.type_Shape And (l_Vobj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Or l_Vobj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined)) _
             Or l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve) Then
            ' The outline-width handle exists only for outlined shapes and for curves, and only
            ' when DrawObjectSpecificInterface is set. For a shape with positive Width, it sits
            ' inside the middle-right handle by the outline width at current zoom. For example,
            ' ShapeOutlineW 8 at Zoom 50 places it 4 px to the left.
            If l_Vobj.Width > 0 Then 'Same width direction
                If l_Vobj.ObjectType = SelectionObjectType.type_Shape Then  'for shapes
                    l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2) - l_Vobj.ShapeOutlineW * xViewAdap.Zoom / 100
                Else  'Line case
                    ' Curves have no outline width to show, so their handle sits at a fixed half
                    ' rotate-line length inside the middle-right handle.
                    l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2) - InterfaceRotateLineSize / 2
                End If
            Else
                If l_Vobj.ObjectType = SelectionObjectType.type_Shape Then  'for shapes
                    ' When Width is not positive, the object is mirrored, so the same offset is
                    ' applied in the opposite direction.
                    l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2) + l_Vobj.ShapeOutlineW * xViewAdap.Zoom / 100
                Else  'Line case
                    l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2) + InterfaceRotateLineSize / 2
                End If
            End If
            ' The handle shares the middle-right handle's Y, so its bar lies on the same
            ' horizontal as the rotate line.
            l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 2)
        Else
            ' The -1 marker tells both drawing checks below to skip the width line and its bar.
            l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX = -1
            l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY = -1
        End If

        '------------------------------------------------------------------------------
        ' 1.3.-
        '------------------------------------------------------------------------------
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 3) = xViewAdap.ViewX + SurroundLeftExtraGap - HackCropRextExtraWidth
        ' The bottom row subtracts the bottom gap and adds the crop margin, mirroring the top row
        ' without its extra pixel.
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 3) = xViewAdap.ViewY + xViewAdap.ViewHeight - SurroundBottomExtraGap + HackCropRextExtraHeight
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 3) = xViewAdap.ViewX + xViewAdap.ViewWidth / 2
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 3) = xViewAdap.ViewY + xViewAdap.ViewHeight - SurroundBottomExtraGap + HackCropRextExtraHeight
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 3) = xViewAdap.ViewX + xViewAdap.ViewWidth - SurroundRightExtraGap + HackCropRextExtraWidth
        l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 3) = xViewAdap.ViewY + xViewAdap.ViewHeight - SurroundBottomExtraGap + HackCropRextExtraHeight

        '------------------------------------------------------------------------------
        ' 1.3.-  Calculates Rotation Point
        '------------------------------------------------------------------------------
        If l_Vobj.Width >= 0 Then
            ' The rotate handle sits InterfaceRotateLineSize outside the middle-right handle, on
            ' the side away from the object. For example, with a middle-right X of 300 and a size
            ' of 30, it sits at 330, or at 270 when Width is negative.
            l_Vobj.VObjVisualInterface.InterfaceRotatePointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2) + InterfaceRotateLineSize
        Else
            l_Vobj.VObjVisualInterface.InterfaceRotatePointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2) - InterfaceRotateLineSize
        End If
        ' The rotate handle keeps the middle row's Y, so the rotate line is horizontal before the
        ' Graphics rotation is applied.
        l_Vobj.VObjVisualInterface.InterfaceRotatePointY = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 2)


        '------------------------------------------------------------------------------
        ' Calculates hidded corners extrapolating from the quadrilater arista points to select in View rotate corners or real
        '------------------------------------------------------------------------------

        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointX(1, 1) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1) - HackRotateLineSize * l_Vobj.WidthDir
        ' Each hidden rotate point lies HackRotateLineSize px diagonally outside a corner handle.
        ' With WidthDir and HeighthDir at 1, point (1,1) is 6 px left of and 6 px above the
        ' top-left handle. These use a 2x2 corner index: (1,1) top-left, (2,1) top-right, (1,2)
        ' bottom-left and (2,2) bottom-right. This method stores them but never paints them.
        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointY(1, 1) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1) - HackRotateLineSize * l_Vobj.HeighthDir

        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointX(2, 1) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 1) + HackRotateLineSize * l_Vobj.WidthDir
        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointY(2, 1) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 1) - HackRotateLineSize * l_Vobj.HeighthDir

        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointX(1, 2) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 3) - HackRotateLineSize * l_Vobj.WidthDir
        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointY(1, 2) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 3) + HackRotateLineSize * l_Vobj.HeighthDir

        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointX(2, 2) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 3) + HackRotateLineSize * l_Vobj.WidthDir
        l_Vobj.VObjVisualInterface.InterfaceExtraNOTVisibleRotatePointY(2, 2) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 3) + HackRotateLineSize * l_Vobj.HeighthDir


        '------------------------------------------------------------------------------
        ' 1.4.-  Contextual Menu Button Point
        '------------------------------------------------------------------------------

        If l_Vobj.Width >= 0 Then
            ' The menu button point sits 16 px diagonally outside the top-left handle, on the side
            ' set by the signs of Width and Height. Drawing it 4 px further out as a 16x16 image
            ' places the icon about 20 to 4 px away from the corner.
            l_Vobj.VObjVisualInterface.InterfaceMenuButtonPointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1) - 16
        Else
            l_Vobj.VObjVisualInterface.InterfaceMenuButtonPointX = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1) + 16
        End If

        If l_Vobj.Height >= 0 Then
            ' The vertical placement follows the sign of Height in the same way as the horizontal
            ' placement follows Width.
            l_Vobj.VObjVisualInterface.InterfaceMenuButtonPointY = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1) - 16
        Else
            l_Vobj.VObjVisualInterface.InterfaceMenuButtonPointY = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1) + 16
        End If

        '-------------------------------------------------------------------------
        Dim InterfaceExtraSurroundWidth As Integer = 40 'change is on Style Draw diameters too
        ' These 40 px define the full extent of the style sub-interface grid, which runs 20 px
        ' either side of its center.
        Dim InterfaceExtraSurroundHeigth As Integer = 40 'change is on Style Draw diameters too

        ' Unlocked, the style box center ends up 40 px right of and 15 px above the object center:
        ' X is +20 + 20 and Y is -20 + (20 - 15). Locked objects give -20 and 20 instead, which
        ' cancel the half-size offsets, so the style box is centered on the object center.
        Dim InterfaceWHoleWidht As Integer = InterfaceExtraSurroundWidth / 2
        Dim InterfaceWHoleHeigth As Integer = InterfaceExtraSurroundHeigth / 2 - 15
        ' Only the move/rotate/resize lock changes the offsets. Other lock values keep the box
        ' beside the object.
        If l_Vobj.ObjectLock = Cls2010VectorialObject.VObj_Lock_Type.LockObject_MoveRotateResize Then
            InterfaceWHoleWidht = -InterfaceWHoleWidht
            InterfaceWHoleHeigth = InterfaceWHoleHeigth + 15
        End If

        Select Case l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type
            Case ExtraVObjectInterfaceType.EditStyleInterface
                '# Style Interface   
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 2) + InterfaceExtraSurroundWidth / 2 + InterfaceWHoleWidht
                ' Style point (2,2) is the box's center, placed relative to the object's center
                ' handle. All other style points are derived from it.
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 2) - InterfaceExtraSurroundHeigth / 2 + InterfaceWHoleHeigth
                'Calculates rest of rectangle square points
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 1) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) - InterfaceExtraSurroundWidth / 2
                ' The style points form a 3x3 grid spaced 20 px apart around (2,2), with the same
                ' (column, row) indexing as the main grid. The dashed polygon later uses only the
                ' upper-left quarter, from (1,1) to (2,2).
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 1) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) - InterfaceExtraSurroundHeigth / 2
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 1) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 1) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) - InterfaceExtraSurroundHeigth / 2
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(3, 1) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) + InterfaceExtraSurroundWidth / 2
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(3, 1) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) - InterfaceExtraSurroundHeigth / 2
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 2) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) - InterfaceExtraSurroundWidth / 2
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 2) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(3, 2) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) + InterfaceExtraSurroundWidth / 2
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(3, 2) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 3) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) - InterfaceExtraSurroundWidth / 2
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 3) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) + InterfaceExtraSurroundHeigth / 2
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 3) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2)
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 3) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) + InterfaceExtraSurroundHeigth / 2
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(3, 3) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) + InterfaceExtraSurroundWidth / 2
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(3, 3) = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) + InterfaceExtraSurroundHeigth / 2
                'Calculates the style rotate point by extrapolting border first side second quadrilater first side
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointX = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) + InterfaceExtraSurroundWidth / 2
                ' The style rotate handle takes the position of grid cell (3,2), 20 px to the
                ' right of the style center.
                l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointY = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2)
                'adds pont 3 for draw rest of interface radial
                If g.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient AndAlso
                    (g.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular Or
                    g.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial Or
                    g.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular Or
                    g.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape) Then
                    ' For custom gradients with a circular, radial, rectangular or shape form, a
                    ' center handle is added midway between style points (1,1) and (2,2). For
                    ' example, with (1,1) at (100,80) and (2,2) at (120,100), it lands at
                    ' (110,90).
                    l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointX = (l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 1) + l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2)) / 2
                    l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointY = (l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 1) + l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2)) / 2
                End If
        End Select

        '------------------------------------------------------------------------------
        ' 2.- Draw Move Resize and Rotate Interface Code
        '--------------------------------------------------------------------------------

        '---------------------------------------------------------------------------------
        'Alloc Interface Color Set for the current situation
        Dim InterfaceColorSet As New ClsInterfaceColorSet

        'Except of coloring for a cicle, change the draw color for see a lesser active view of Interface
        If ActiveObjColorSet = False Then
            ' A non-active selection swaps in the muted colors. These are applied before the crop
            ' check so that a crop frame's colors override them.
            InterfaceColorSet.SetNoneActiveObjColorSet()
        End If

        'Make interface Crop Rect Mode colors set for Crop frame
        If l_Vobj.SystemObjectType = Cls2010VectorialObject.SystemObjects.CropRectFrame Then
            ' The crop frame always gets its own colors, whatever ActiveObjColorSet says.
            InterfaceColorSet.SetCropFrameColorSet()
        End If


        '------------------------------------------------------------------------------------------------
        'Draw The Rotation line to indicate the current degree angle
        '---------------------------------------------------------------------------------------------------------------------------
        'Make interface color configuration for Crop frame for add a Yellow interface in top of Red interface line for same impact effect of rectangle lines
        '---------------------------------------------------------------------------------------------------------------------------
        If l_Vobj.RelatedGroupClassID = 0 And l_Vobj.ObjectLock <> Cls2010VectorialObject.VObj_Lock_Type.LockObject_MoveRotateResize Then

            ' The full base interface is drawn only for objects with RelatedGroupClassID 0 that
            ' are not locked against move, rotate and resize. Other objects get at most the center
            ' handle, in style mode. The rotate line is stroked solid in the first color, then
            ' again dashed in the second, which gives a two-tone dashed line.
            G1.DrawLine(New Pen(InterfaceColorSet.RotateLine_Interface_Color1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 2), _
                        l_Vobj.VObjVisualInterface.InterfaceRotatePointX, l_Vobj.VObjVisualInterface.InterfaceRotatePointY)

            ' This dashed pen is reused for the outline-width line and the line-thickness stem, so
            ' all three connectors look the same.
            Dim g2 As New Pen(InterfaceColorSet.RotateLine_Interface_Color2)
            g2.DashStyle = Drawing2D.DashStyle.Dash
            G1.DrawLine(g2, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 2), _
                        l_Vobj.VObjVisualInterface.InterfaceRotatePointX, l_Vobj.VObjVisualInterface.InterfaceRotatePointY)

            'Draw the line interface for the width properties
            If l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX <> -1 And l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY <> -1 Then
                ' Both coordinates must differ from -1. The width line then runs from the
                ' middle-right handle to the outline-width point and is drawn with the same
                ' two-tone stroke as the rotate line.
                G1.DrawLine(New Pen(InterfaceColorSet.RotateLine_Interface_Color1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 2), _
                            l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX, l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY)
                G1.DrawLine(g2, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 2), _
                            l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX, l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY)
            End If

            ' # Draw Line Thickness moveresize
            If l_Vobj.ObjectType = SelectionObjectType.type_Line And DrawObjectSpecificInterface = True _
             And (l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.NoExtraInterface _
             Or l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.EditStyleInterface) Then
                If l_Vobj.Height >= 0 Then
                    ' The stem runs from the raised thickness handle back by
                    ' InterfaceLineThicknessLineSize, which ends exactly on the line's frame edge.
                    ' The direction follows the sign of Height, matching how the handle was
                    ' placed.
                    G1.DrawLine(g2, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1), _
                              l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1) + InterfaceLineThicknessLineSize)
                Else
                    G1.DrawLine(g2, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1), _
                           l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1) - InterfaceLineThicknessLineSize)
                End If
            End If

            Select Case l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type
                ' In clip mode, the move/resize handles, outline bar and curve points are all left
                ' out, so only the clip bars drawn later can be grabbed. The rotate handle and
                ' menu icon after this Select are still painted.
                Case ExtraVObjectInterfaceType.EditClipInteface
                Case Else
                    '-----------------------------------------------------------------------------
                    ' Draw The Move Resize Quare 
                    '-----------------------------------------------------------------------------
                    If l_Vobj.ObjectType = SelectionObjectType.type_Line And DrawObjectSpecificInterface = True _
                      And (l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.NoExtraInterface _
                          Or l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.EditStyleInterface) Then
                        '---------------------------------------------------------------------------------------------------------
                        ' Draw Line Interface squares based on quadrilater corners
                        '-------------------------------------------------------------------------------------------------------------------
                        G1.FillRectangle(New SolidBrush(InterfaceColorSet.LineThicknessPoint_Interface_Color1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1) - CInt(InterfaceSqrSize * 1.5), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1) - CInt(InterfaceSqrSize * 0.5), InterfaceSqrSize * 3, InterfaceSqrSize * 1)
                        ' The thickness bar is three handle sizes wide and one high, centered on
                        ' point (2,1). With InterfaceSqrSize 4, it spans 12 by 4 px, from 6 px
                        ' left to 2 px above the point.
                        G1.DrawRectangle(New Pen(InterfaceColorSet.LineThicknessPoint_Interface_Color2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 1) - CInt(InterfaceSqrSize * 1.5), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 1) - CInt(InterfaceSqrSize * 0.5), InterfaceSqrSize * 3, InterfaceSqrSize * 1)

                        Dim i1 As Integer
                        ' Lines get round handles only on the middle row, at (1,2), (2,2) and
                        ' (3,2). The corner and top/bottom positions stay unpainted, apart from
                        ' the thickness bar.
                        For i1 = 1 To 3
                            Using hBrush As New SolidBrush(InterfaceColorSet.MoveResizePoint_Interface_Color1), hPen As New Pen(InterfaceColorSet.MoveResizePoint_Interface_Color2)
                                G1.FillEllipse(hBrush, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i1, 2) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i1, 2) - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                                G1.DrawEllipse(hPen, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i1, 2) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i1, 2) - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                            End Using
                        Next
                    Else
                        'Make the moveresize point draw same effect as crop mode, this is a trick 
                        If Switch_DrawSelectedVObjSouroundRect = True Or l_Vobj.SystemObjectType = Cls2010VectorialObject.SystemObjects.CropRectFrame Then
                            ' The surround rectangle is drawn when the global switch asks for it,
                            ' and always for a crop frame, so the crop handles get the same framed
                            ' look.
                            Dim gReactColor1 As New Pen(InterfaceColorSet.ObjSourndRect_Interface_Color1)
                            Dim gReactColor2 As New Pen(InterfaceColorSet.ObjSourndRect_Interface_Color2)
                            Dim WidthSign As Integer = 1, HeightSign As Integer = 1
                            ' The -1 and +1 cancel, so RectX is the top-left handle X plus the
                            ' crop margin. The width drops 2 * the margin, which removes the 3 px
                            ' added on each side. For example, crop handles at 97 and 203 give
                            ' RectX 100 and RectWidth 100.
                            Dim RectX As Integer = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1) - 1 + HackCropRextExtraWidth + 1
                            Dim RectY As Integer = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1) - 1 + HackCropRextExtraHeight + 1
                            Dim RectWidth As Integer = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 3) - l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1) + 1 - 2 * HackCropRextExtraWidth - 1
                            Dim RectHeight As Integer = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 3) - l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1) + 1 - 2 * HackCropRextExtraHeight - 1
                            ' A WidthDir of -1 moves the origin to the opposite edge and negates
                            ' the width. An object whose far corner lies left of (1,1) therefore
                            ' still gets a rectangle with positive width and its origin on the
                            ' left. The height is handled the same way.
                            If l_Vobj.WidthDir = -1 Then
                                WidthSign = -1
                                RectX = RectX + RectWidth
                            Else
                                WidthSign = 1
                            End If
                            If l_Vobj.HeighthDir = -1 Then
                                HeightSign = -1
                                RectY = RectY + RectHeight
                            Else
                                HeightSign = 1
                            End If
                            If l_Vobj.SystemObjectType = Cls2010VectorialObject.SystemObjects.CropRectFrame Then
                                ' A crop frame gets four separate edge lines instead of a
                                ' rectangle, each drawn solid in the first color and then dashed
                                ' in the second.
                                gReactColor1.Width = 1
                                gReactColor2.DashStyle = Drawing2D.DashStyle.Dash
                                'preproceses color for fruit this impact effect setect for Crop More interface
                                Dim DrawExtraPx As Integer = 12
                                ' Each edge line overshoots the frame by 12 px at both ends. For
                                ' example, a top edge from 100 to 200 is drawn from 88 to 212, so
                                ' the lines cross at the corners like crop marks. The top line
                                ' sits 1 px below RectY.
                                Dim CheckTopBottomRectX As Integer = RectX - DrawExtraPx
                                Dim CheckTopBottomRectY As Integer = RectY - DrawExtraPx
                                Dim CheckTopBottomRectWidth As Integer = RectWidth * WidthSign + 2 * DrawExtraPx
                                Dim CheckTopBottomRectHeight As Integer = RectHeight * HeightSign + 2 * DrawExtraPx
                                '# CHECK AND DRAW 2 HORZONTAL LINES
                                G1.DrawLine(gReactColor1, CheckTopBottomRectX, RectY + 1, CheckTopBottomRectX + CheckTopBottomRectWidth, RectY + 1)
                                G1.DrawLine(gReactColor2, CheckTopBottomRectX, RectY + 1, CheckTopBottomRectX + CheckTopBottomRectWidth, RectY + 1)
                                G1.DrawLine(gReactColor1, CheckTopBottomRectX, RectY + RectHeight * HeightSign, CheckTopBottomRectX + CheckTopBottomRectWidth, RectY + RectHeight * HeightSign)
                                G1.DrawLine(gReactColor2, CheckTopBottomRectX, RectY + RectHeight * HeightSign, CheckTopBottomRectX + CheckTopBottomRectWidth, RectY + RectHeight * HeightSign)
                                '# CHECK AND DRAW 2 VERTICAL LINES
                                G1.DrawLine(gReactColor1, RectX, CheckTopBottomRectY, RectX, CheckTopBottomRectY + CheckTopBottomRectHeight)
                                G1.DrawLine(gReactColor2, RectX, CheckTopBottomRectY, RectX, CheckTopBottomRectY + CheckTopBottomRectHeight)
                                G1.DrawLine(gReactColor1, RectX + RectWidth * WidthSign, CheckTopBottomRectY, RectX + RectWidth * WidthSign, CheckTopBottomRectY + CheckTopBottomRectHeight)
                                G1.DrawLine(gReactColor2, RectX + RectWidth * WidthSign, CheckTopBottomRectY, RectX + RectWidth * WidthSign, CheckTopBottomRectY + CheckTopBottomRectHeight)
                            Else
                                ' For ordinary objects, the dash goes on the first color, and that
                                ' rectangle is drawn after the solid second-color one, so the
                                ' dashes show over a continuous line.
                                gReactColor1.DashStyle = Drawing2D.DashStyle.Dash
                                G1.DrawRectangle(gReactColor2, RectX, RectY, RectWidth * WidthSign, RectHeight * HeightSign)
                                G1.DrawRectangle(gReactColor1, RectX, RectY, RectWidth * WidthSign, RectHeight * HeightSign)
                            End If
                        End If

                        '###########################################################
                        ' Draw the Ordinary Quadrilater Interface squares from the rectangular corner points, 

                        '###########################################################
                        Dim i1 As Integer, j1 As Integer
                        ' All nine grid positions get a square handle, including the center (2,2),
                        ' which serves as the move point. Each handle is 2 * InterfaceSqrSize on a
                        ' side, centered on its stored point.
                        For j1 = 1 To 3
                            For i1 = 1 To 3
                                Using hBrush As New SolidBrush(InterfaceColorSet.MoveResizePoint_Interface_Color1), hPen As New Pen(InterfaceColorSet.MoveResizePoint_Interface_Color2)
                                    G1.FillRectangle(hBrush, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i1, j1) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i1, j1) - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                                    G1.DrawRectangle(hPen, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i1, j1) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i1, j1) - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                                End Using
                            Next
                        Next
                    End If

                    '-------------------------------------------------------------------------
                    'Draw shape outline width rectangle configuration
                    '-------------------------------------------------------------------------
                    If l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX <> -1 And l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY <> -1 Then
                        ' The outline-width handle is a vertical bar one size wide and three high,
                        ' the thickness bar turned upright, so the two cannot be confused on
                        ' screen.
                        G1.FillRectangle(New SolidBrush(InterfaceColorSet.LineThicknessPoint_Interface_Color1), l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX - CInt(InterfaceSqrSize * 0.5), l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY - CInt(InterfaceSqrSize * 1.5), InterfaceSqrSize * 1, InterfaceSqrSize * 3)
                        G1.DrawRectangle(New Pen(InterfaceColorSet.LineThicknessPoint_Interface_Color2), l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointX - CInt(InterfaceSqrSize * 0.5), l_Vobj.VObjVisualInterface.InterfaceShapeOutlineWPointY - CInt(InterfaceSqrSize * 1.5), InterfaceSqrSize * 1, InterfaceSqrSize * 3)
                    End If
                    ' # Draw Curve Points Interface
                    If l_Vobj.ObjectType = SelectionObjectType.type_VectorialCurve And DrawObjectSpecificInterface = True Then
                        '-------------------------------------------------------------------------
                        'Draw Curve Points
                        '-------------------------------------------------------------------------
                        Dim TempPoints() As PointF = l_Vobj.CurvePointFRealValues
                        ' CurvePointFRealValues holds offsets from the object's x1 and y1, in real
                        ' units. Each one is mapped to screen space one point at a time. When the
                        ' property returns Nothing, IntrefaceCurvePoints keeps whatever it held
                        ' before.
                        If Not TempPoints Is Nothing Then
                            '-----------------------------------------------------------------
                            l_Vobj.VObjVisualInterface.IntrefaceCurvePoints = Nothing
                            ' The screen array is sized to the same upper bound as the real
                            ' points, so an index here matches the curve point index and
                            ' ActiveCurvePointIndex.
                            ReDim l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(UBound(TempPoints))
                            Dim i As Integer
                            Dim xViewAdap1 As ClsViewAdapter

                            For i = 0 To UBound(l_Vobj.VObjVisualInterface.IntrefaceCurvePoints)
                                '-----------------------------------------------------
                                'Translates the current point from image coordinates to screen coordinates
                                ViewAdapter.ClonViewAdapterTo(xViewAdap1)

                                ' Each point gets its own adapter, set to the absolute real
                                ' position (object origin plus offset). Its ViewX and ViewY, made
                                ' relative to the control's view like the frame, become the stored
                                ' screen position.
                                xViewAdap1.RealX = l_Vobj.x1 + TempPoints(i).X
                                xViewAdap1.RealY = l_Vobj.y1 + TempPoints(i).Y
                                xViewAdap1.ViewX = xViewAdap1.ViewX - ViewAdapter.ViewX
                                xViewAdap1.ViewY = xViewAdap1.ViewY - ViewAdapter.ViewY
                                '-----------------------------------------------
                                'Calculates the curve point
                                l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(i).X = xViewAdap1.ViewX
                                l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(i).Y = xViewAdap1.ViewY

                                '-----------------------------------------------------
                                'Paints the point
                                ' The active point is drawn with a 3 px outline, the others with a 1 px one.
                                Using hBrush As New SolidBrush(InterfaceColorSet.CurveControlPoint_Interface_Color1), hPen As New Pen(InterfaceColorSet.CurveControlPoint_Interface_Color2, If(i = l_Vobj.ActiveCurvePointIndex, 3, 1))
                                    G1.FillEllipse(hBrush, _
                                                   l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(i).X - InterfaceSqrSize, l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(i).Y - InterfaceSqrSize, _
                                                   InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                                    G1.DrawEllipse(hPen, _
                                                   l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(i).X - InterfaceSqrSize, l_Vobj.VObjVisualInterface.IntrefaceCurvePoints(i).Y - InterfaceSqrSize, _
                                                   InterfaceSqrSize * 2, InterfaceSqrSize * 2)
                                End Using
                            Next i
                        End If 'Not TempPoints Is Nothign
                    End If 'Draw curva poits

            End Select '-------- End select DrawExtraInterface_Type = true
            ' # Draw The rotation point
            G1.FillEllipse(New SolidBrush(InterfaceColorSet.MoveResizePoint_Interface_Color1), l_Vobj.VObjVisualInterface.InterfaceRotatePointX - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceRotatePointY - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
            G1.DrawEllipse(New Pen(InterfaceColorSet.MoveResizePoint_Interface_Color2), l_Vobj.VObjVisualInterface.InterfaceRotatePointX - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceRotatePointY - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)


            ' The context menu icon is drawn only when the switch allows it, after the rotate
            ' handle, so it sits on top of the handles. Bilinear interpolation smooths the icon as
            ' it is scaled into its 16x16 box.
            If Switch_EnableVOBjContextMenu = True Then
                G1.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
                G1.DrawImage(InterfaceMenuBmp, l_Vobj.VObjVisualInterface.InterfaceMenuButtonPointX - 4, l_Vobj.VObjVisualInterface.InterfaceMenuButtonPointY - 4, 16, 16)
            End If


        ElseIf l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type = ExtraVObjectInterfaceType.EditStyleInterface Then  'Draw upper square interface in style mode for not break the unique Photoshop Effect
            ' Grouped or locked objects in style mode still get the center handle (2,2) as a
            ' circle. The dashed connector from the style box drawn below therefore ends on a
            ' visible point.
            Dim i, j As Integer
            i = 2
            j = 2
            G1.FillEllipse(New SolidBrush(InterfaceColorSet.MoveResizePoint_Interface_Color1), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
            G1.DrawEllipse(New Pen(InterfaceColorSet.MoveResizePoint_Interface_Color2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 2)
        End If

        G1.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        ' The style and clip sub-interfaces are drawn after the base interface and outside the
        ' group and lock test, so they also appear for grouped or locked objects whose base
        ' handles were skipped.
        Select Case l_Vobj.VObjVisualInterface.ExtraTransformInterface_Type
            Case ExtraVObjectInterfaceType.EditStyleInterface
                '#### Final Modificación# Ningún problema visto hasta el momento esta punto
                '0.51# SOlucionado problema de la perdida de los cuadrados de los ejes de transformación para line
                '### DRAW STyle Interface
                Dim PolygonStyleGrap(3) As Point
                Dim i, j As Integer
                ' The dashed outline is the upper-left quarter of the style grid, traced through
                ' (1,1), (2,1), (2,2) and (1,2). Style point (2,2) is both its lower-right corner
                ' and the box center.
                PolygonStyleGrap(0).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 1)
                PolygonStyleGrap(0).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 1)
                PolygonStyleGrap(1).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 1)
                PolygonStyleGrap(1).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 1)
                PolygonStyleGrap(2).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2)
                PolygonStyleGrap(2).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2)
                PolygonStyleGrap(3).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 2)
                PolygonStyleGrap(3).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 2)
                Dim PolygonStyleGrapPen As New Pen(InterfaceColorSet.EditStyle_ExtraInterface_LineColor1)
                PolygonStyleGrapPen.DashStyle = Drawing2D.DashStyle.Dash
                G1.DrawPolygon(PolygonStyleGrapPen, PolygonStyleGrap)

                'Draw last line between diamond and show Resize Point from las square (1.2)
                G1.DrawLine(PolygonStyleGrapPen, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 2), l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(2, 2), l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(2, 2))
                ' This second dashed connector joins the style center to the style rotate handle,
                ' mirroring the rotate line of the main frame. The one above links the style box's
                ' left-middle point to the object's center handle.
                G1.DrawLine(PolygonStyleGrapPen, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2), l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2), l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointX, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointY)
                PolygonStyleGrapPen.DashStyle = Drawing2D.DashStyle.Solid
                '#DIBUJADO DEL CUADRADO Y LAS CUATRO FLECAHS DE MOVIMIENTO

                PolygonStyleGrap(0).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) - (InterfaceSqrSize + 1)
                ' The style center is marked with a diamond whose tips sit InterfaceSqrSize + 1 px
                ' from it. With a size of 4, that is 5 px left, up, right and down.
                PolygonStyleGrap(0).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2)
                PolygonStyleGrap(1).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2)
                PolygonStyleGrap(1).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) - (InterfaceSqrSize + 1)
                PolygonStyleGrap(2).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2) + (InterfaceSqrSize + 1)
                PolygonStyleGrap(2).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2)
                PolygonStyleGrap(3).X = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(2, 2)
                PolygonStyleGrap(3).Y = l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(2, 2) + (InterfaceSqrSize + 1)

                G1.FillPolygon(New SolidBrush(InterfaceColorSet.EditStyle_ExtraInterface_MoveResizePoint_Color1), PolygonStyleGrap)
                G1.DrawPolygon(New Pen(InterfaceColorSet.EditStyle_ExtraInterface_MoveResizePoint_Color2), PolygonStyleGrap)

                PolygonStyleGrapPen.DashStyle = Drawing2D.DashStyle.Solid
                ' # Draw Square Interface
                For j = 1 To 2
                    For i = 1 To 2
                        ' Of the quarter's four corners, only (1,1), (2,1) and (1,2) get square
                        ' handles. (2,2) is skipped because the diamond already marks it.
                        If Not (i = 2 And j = 2) Then
                            G1.FillRectangle(New SolidBrush(InterfaceColorSet.EditStyle_ExtraInterface_MoveResizePoint_Color1), l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(i, j) - InterfaceExtraSqrSize, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(i, j) - InterfaceExtraSqrSize, InterfaceExtraSqrSize * 2, InterfaceExtraSqrSize * 2)
                            G1.DrawRectangle(PolygonStyleGrapPen, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(i, j) - InterfaceExtraSqrSize, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(i, j) - InterfaceExtraSqrSize, InterfaceExtraSqrSize * 2, InterfaceExtraSqrSize * 2)
                        End If
                    Next

                Next
                ' # Draw Rotate Point Interface  l_Vobj.VObjVisualInterface.ExtraTransformInterface_RotatePointY
                G1.FillEllipse(New SolidBrush(InterfaceColorSet.EditStyle_ExtraInterface_MoveResizePoint_Color1), l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointX - InterfaceExtraSqrSize, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointY - InterfaceExtraSqrSize, InterfaceExtraSqrSize * 2, InterfaceExtraSqrSize * 2)
                ' The style rotate handle is a circle of the extra handle size, filled in the
                ' style color and outlined with the now-solid polygon pen.
                G1.DrawEllipse(PolygonStyleGrapPen, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointX - InterfaceExtraSqrSize, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_RotatePointY - InterfaceExtraSqrSize, InterfaceExtraSqrSize * 2, InterfaceExtraSqrSize * 2)

                ' # Draw Gradient Shape Calc Point# New Version Gradients
                'Si cumple la restriccion agrega los puntos de modificación de tamaño al interface
                If g.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient AndAlso
                    (g.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular Or
                    g.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial Or
                    g.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Rectangular Or
                    g.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape) Then
                    '#### Dibuja El punto superior y la linea hacia el punto de referencia
                    '### Draw Lines

                    PolygonStyleGrapPen.DashStyle = Drawing2D.DashStyle.Dash
                    ' A dashed line runs from the gradient center handle to the midpoint of the
                    ' style box's left edge, between (1,1) and (1,2). The dash is turned off again
                    ' before the center handle is outlined.
                    G1.DrawLine(PolygonStyleGrapPen, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointX, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointY, _
                    (l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 1) + l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsX(1, 2)) / 2.0F, (l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 1) + l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_SquarePointsY(1, 2)) / 2.0F)
                    PolygonStyleGrapPen.DashStyle = Drawing2D.DashStyle.Solid
                    '#########################################################################################################################
                    G1.FillEllipse(New SolidBrush(InterfaceColorSet.EditStyle_ExtraInterface_MoveResizePoint_Color1), l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointX - InterfaceExtraSqrSize, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointY - InterfaceExtraSqrSize, InterfaceExtraSqrSize * 2, InterfaceExtraSqrSize * 2)
                    ' The gradient center handle is drawn last in the style branch, so it stays
                    ' visible above the dashed lines that cross it.
                    G1.DrawEllipse(PolygonStyleGrapPen, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointX - InterfaceExtraSqrSize, l_Vobj.VObjVisualInterface.ExtraTransformInterface_Style_GradCenterPointY - InterfaceExtraSqrSize, InterfaceExtraSqrSize * 2, InterfaceExtraSqrSize * 2)

                End If


            Case ExtraVObjectInterfaceType.EditClipInteface
                '# Clip Interface
                '0.51# Activado el factor de reducción de clipings y corregido un error Graco de 1 px en el dibujo de la interface
                '--------------------------------------------------------------

                Dim g2 As New Pen(InterfaceColorSet.EditClipInteface_ClipRect_Color1), g3 As New Pen(InterfaceColorSet.EditClipInteface_ClipRect_Color2)
                ' The clip frame uses the same two-pass stroke: g3 solid first, then g2 dashed
                ' over it.
                g2.DashStyle = Drawing2D.DashStyle.Dash


                Dim WidthSign, HeightSign As Integer
                WidthSign = 1
                HeightSign = 1
                ' Here the rectangle keeps the full span between the clipped handles, plus 1 px.
                ' The mirror handling matches the surround rectangle, so the width passed in is
                ' positive.
                Dim RectX As Integer = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1)
                Dim RectY As Integer = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1)
                Dim RectWidth As Integer = l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(3, 3) - l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(1, 1) + 1
                Dim RectHeight As Integer = l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(3, 3) - l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(1, 1) + 1
                If l_Vobj.WidthDir = -1 Then
                    WidthSign = -1
                    RectX = RectX + RectWidth
                Else
                    WidthSign = 1
                End If
                If l_Vobj.HeighthDir = -1 Then
                    HeightSign = -1
                    RectY = RectY + RectHeight
                Else
                    HeightSign = 1
                End If
                ' #  Draw ClipFrame
                G1.DrawRectangle(g3, RectX, RectY, RectWidth * WidthSign, RectHeight * HeightSign)
                ' The frame is drawn from the clipped handle positions, so it shows the visible
                ' area after clipping, not the object's full surface.
                G1.DrawRectangle(g2, RectX, RectY, RectWidth * WidthSign, RectHeight * HeightSign)
                '-------------------------------------------------------------------------------
                'Draw Clip Interface
                '----------------------------------------------------------------------------
                Dim i, j As Integer
                i = 2
                j = 1
                ' The clip handles are bars on the four edge midpoints in fixed black and white.
                ' They do not take the muted or crop colors. The top and bottom bars are four
                ' sizes wide and two high; with InterfaceSqrSize 4, that is 16 by 8 px centered on
                ' the point.
                G1.FillRectangle(Brushes.Black, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize * 2, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 4, InterfaceSqrSize * 2)
                G1.DrawRectangle(Pens.White, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize * 2, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 4, InterfaceSqrSize * 2)

                i = 1
                j = 2
                ' The left and right bars are turned upright, two sizes wide and four high, so
                ' each bar runs along the edge it moves.
                G1.FillRectangle(Brushes.Black, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - 2 * InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 4)
                G1.DrawRectangle(Pens.White, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - 2 * InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 4)

                i = 3
                j = 2
                G1.FillRectangle(Brushes.Black, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - 2 * InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 4)
                G1.DrawRectangle(Pens.White, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - 2 * InterfaceSqrSize, InterfaceSqrSize * 2, InterfaceSqrSize * 4)

                i = 2
                j = 3
                G1.FillRectangle(Brushes.Black, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize * 2, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 4, InterfaceSqrSize * 2)
                G1.DrawRectangle(Pens.White, l_Vobj.VObjVisualInterface.InterfaceSquarePointsX(i, j) - InterfaceSqrSize * 2, l_Vobj.VObjVisualInterface.InterfaceSquarePointsY(i, j) - InterfaceSqrSize, InterfaceSqrSize * 4, InterfaceSqrSize * 2)
        End Select
        ' The Graphics object is released here. The handles drawn so far stay in PicImgV.Image.
        G1.Dispose()
    End Sub
    '-----------------------------------------------------------------------------------------------------------------
    '-----------------------------------------------------------------------------------------------------------------

#End Region 'Form Mode Graphic Editing Engine ----------------------------------------------------------------------------

End Class
