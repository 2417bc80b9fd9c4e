' Renders, transforms and clears the selection areas held in PPPSelectedAreasClc and grouped in
' PPPSelectedAreas_Group on this imaging control. RenderViewSelectedArea composites every visible
' area that overlaps a view rectangle into a 24-bit bitmap, using each area's cached colour and
' mask buffers or freshly rendered ones. Move, rotate and resize each come as a value overload and
' a command overload. The value overload packs the change into a relative
' ClsChangeObjectPropertiesActionCommand, and the command overload applies it to the group and
' every member, optionally bracketing it with an inverse and a forward history entry. The
' _PreviewForMouseMoveEvent variants redraw PicImgV from the PicImgV_Image_Buffer snapshot taken
' by StopAndHideSelectionAnimationDuringUserInteract and overlay semi-transparent previews. The
' rotate and resize previews put the saved angle, size and centre values back afterwards, while
' the move preview leaves the move applied.
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ' ///////////////////////////////////////////////////////////////
    Private Sub RenderViewSelectedArea(ByRef l_Bmp As Bitmap, ByVal xSrc As Long, ByVal ySrc As Long, ByVal WiSrc As Long, ByVal HeSrc As Long, Optional ByVal l_AbsZoom As Long = 1)
        ' Composites each visible selection area that overlaps the view rectangle (xSrc, ySrc,
        ' WiSrc, HeSrc in screen coordinates) into l_Bmp, blending each area with its own blend
        ' mode, fill opacity and highlight flag; l_Bmp is ByRef, so a bitmap created here is
        ' handed back to the caller.
        Dim l_SelArea As Cls2010VectorialObject
        Dim VMscBuffer As Bitmap
        Dim VMskBuffer As Bitmap
        Dim PopedPicBfr As Boolean
        Dim PopedMskBfr As Boolean
        '
        Dim PrvSrcX As Long
        '
        Dim i As Long
        Dim xSrcScr As Long
        Dim ySrcScr As Long
        '
        Dim xOrgM As Long
        Dim yOrgM As Long
        Dim xDestM As Long
        Dim yDestM As Long
        '
        Dim WiDest As Long
        Dim HeDest As Long
        '
        Dim RenderSrcX As Long
        Dim RenderSrcY As Long
        '
        Dim ActiveBlendModeAPI_Value As Long
        '
        Dim ActiveOpacityPercent As Long
        '
        Dim M_PPPSelectedAreasClc_Count As Long


        ' ///////////////////////////////////////////////////////////////
        If PPPSelectedAreasClc Is Nothing Then Exit Sub
        ' With no selection areas the method returns before touching l_Bmp, so a Nothing bitmap
        ' stays Nothing and an existing one is not cleared.
        If PPPSelectedAreasClc.Count < 1 Then Exit Sub
        '
        If l_Bmp Is Nothing Then
            ' A missing target is created at exactly the view size, in 24-bit RGB.
            l_Bmp = New Bitmap(WiSrc, HeSrc, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        End If
        ' BCls runs on every call that gets past the guards, on a new or a reused bitmap alike,
        ' before any area is drawn.
        BCls(l_Bmp) ' Added 2014-04-21
        '
        Dim h As New BelviVex.ClassBitmapFunctions1
        '
        xDestM = xSrc
        ' Right and bottom edges are inclusive: xSrc = 100 with WiSrc = 50 gives columns 100 to
        ' 149.
        xOrgM = xDestM + WiSrc - 1
        yDestM = ySrc
        yOrgM = yDestM + HeSrc - 1
        ' The blit size is always the whole view; each area is placed through the source and
        ' destination offsets worked out below.
        WiDest = WiSrc
        HeDest = HeSrc
        '
        M_PPPSelectedAreasClc_Count = PPPSelectedAreasClc.Count
        For i = 1 To M_PPPSelectedAreasClc_Count
            l_SelArea = PPPSelectedAreasClc(i)
            ' Inclusive overlap test between the area's screen bounds and the view rectangle;
            ' hidden areas and areas wholly outside the view are skipped without drawing.
            If l_SelArea.Visible And l_SelArea.bmScreenLeft <= xOrgM And l_SelArea.bmScreenRight >= xDestM And l_SelArea.bmScreenTop <= yOrgM And l_SelArea.bmScreenBottom >= yDestM Then
                ' Offset of the view's left edge inside the area's buffer. Example: view left 100
                ' and area left 70 give 30, so reading starts 30 pixels into the buffer and lands
                ' at view column 0.
                xSrcScr = xDestM - l_SelArea.bmScreenLeft
                ' Vertical counterpart of the offset above; ySrc is the same value as yDestM.
                ySrcScr = ySrc - l_SelArea.bmScreenTop
                '
                If xSrcScr >= 0 Then
                    RenderSrcX = 0
                Else
                    RenderSrcX = 0 - xSrcScr
                    xSrcScr = 0
                End If
                If ySrcScr >= 0 Then
                    RenderSrcY = 0
                Else
                    RenderSrcY = 0 - ySrcScr
                    ySrcScr = 0
                End If
                '
                PopedPicBfr = False
                PopedMskBfr = False
                ' A pushed buffer is popped and owned here; otherwise the area's cached buffer is
                ' used directly. If either of the two is still missing, control jumps to the label
                ' below and both are rendered anew.
                If l_SelArea.BuffersAvailable Then
                    If l_SelArea.PicBufferPushed Then
                        l_SelArea.Pop_PicBfr(VMscBuffer) : PopedPicBfr = True
                    ElseIf l_SelArea.VObjBufferPic IsNot Nothing Then
                        VMscBuffer = l_SelArea.VObjBufferPic
                    End If
                    If l_SelArea.MskBufferPushed Then
                        l_SelArea.Pop_MskBfr(VMskBuffer) : PopedMskBfr = True
                    ElseIf l_SelArea.VObjBufferMsk IsNot Nothing Then
                        VMskBuffer = l_SelArea.VObjBufferMsk
                    End If
                    ' Or evaluates both sides, and one missing buffer is enough to trigger the
                    ' full re-render.
                    If VMscBuffer Is Nothing Or VMskBuffer Is Nothing Then
                        GoTo OEL_LocalReplacements
                    End If
                Else
' Both buffers are rendered at low resolution and owned by this method, whether this is reached
' because the area has no buffers or because one of them was missing.
OEL_LocalReplacements:
                    l_SelArea.RenderObjectTobitmap(VMscBuffer, VMskBuffer, VObj_RenderState.Rst_LowResolution, True, Nothing, False, False, False)
                    PopedPicBfr = True
                    PopedMskBfr = True
                End If

                ' ///////////////////////////////////// FULL PIXEL-PERFECT INTERPOLATION
                If l_AbsZoom < -1 Then
                    ' PrvSrcX is the zoom magnitude, at least 2 inside this branch.
                    PrvSrcX = Math.Abs(l_AbsZoom)
                    If xSrcScr > 0 Then
                        If Math.Abs(xSrcScr) Mod PrvSrcX = 0 Then
                            xSrcScr = Int(Math.Abs(xSrcScr) / PrvSrcX) * PrvSrcX
                        Else
                            xSrcScr = ((Int(Math.Abs(xSrcScr) / PrvSrcX) + 1) * PrvSrcX)
                        End If
                    Else
                        If Math.Abs(xSrcScr) Mod PrvSrcX = 0 Then
                            xSrcScr = -Int(Math.Abs(xSrcScr) / PrvSrcX) * PrvSrcX
                        Else
                            xSrcScr = -((Int(Math.Abs(xSrcScr) / PrvSrcX) + 1) * PrvSrcX)
                        End If
                    End If
                    ' Same rounding for the vertical offset, with the same step PrvSrcX.
                    If ySrcScr > 0 Then
                        If Math.Abs(ySrcScr) Mod PrvSrcX = 0 Then
                            ySrcScr = Int(Math.Abs(ySrcScr) / PrvSrcX) * PrvSrcX
                        Else
                            ySrcScr = ((Int(Math.Abs(ySrcScr) / PrvSrcX) + 1) * PrvSrcX)
                        End If
                    Else
                        If Math.Abs(ySrcScr) Mod PrvSrcX = 0 Then
                            ySrcScr = -Int(Math.Abs(ySrcScr) / PrvSrcX) * PrvSrcX
                        Else
                            ySrcScr = -((Int(Math.Abs(ySrcScr) / PrvSrcX) + 1) * PrvSrcX)
                        End If
                    End If
                End If
                ' ///////////////////////////////////////////////////////////////////
                ActiveBlendModeAPI_Value = l_SelArea.BlendModePOS24_API_VALUE
                '
                ActiveOpacityPercent = LimitValue(l_SelArea.FillOpacity * 255 / 100, 0, 255)

                ' //////////////////////////////////////////////////////////////
                h.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, VMscBuffer, VMskBuffer, RenderSrcX, RenderSrcY, WiDest, HeDest, xSrcScr, ySrcScr, xSrcScr, ySrcScr, ActiveBlendModeAPI_Value, l_AbsZoom, False, ActiveOpacityPercent, l_SelArea.HighlightObject)
            End If
            ' Only owned buffers are disposed. The IsNot Nothing checks matter because the Poped
            ' flags are not reset for skipped areas, so they can still be True from an earlier
            ' area while both buffers are Nothing.
            If PopedPicBfr Then If VMscBuffer IsNot Nothing Then VMscBuffer.Dispose()
            If PopedMskBfr Then If VMskBuffer IsNot Nothing Then VMskBuffer.Dispose()
            ' Clearing the references on each pass stops a buffer from one area from carrying into
            ' the next. Without it, the Nothing test above would pass on a stale or already
            ' disposed bitmap.
            VMscBuffer = Nothing
            VMskBuffer = Nothing
            l_SelArea = Nothing
        Next i
    End Sub

    ''' <summary>
    ''' Freezes the selection animation for the length of a mouse interaction and snapshots the
    ''' current PicImgV image into PicImgV_Image_Buffer. The three _PreviewForMouseMoveEvent methods
    ''' clone that snapshot on every call, so this has to run first.
    ''' </summary>
    Public Sub StopAndHideSelectionAnimationDuringUserInteract()
        '///////////////////////////////////////
        ' 2017-05
        If Not PPPSelectedAreasClc.Count > 0 Then Exit Sub
        ' ///////////////////////////////////////
        TimerAnimateSelectionArea.Enabled = False
        ' /////////////////////////////////
        ' 2016-11-06
        PicImgV_Image_Buffer = Nothing
        ' The snapshot is a clone, so the previews can dispose and replace PicImgV.Image without
        ' losing it.
        PicImgV_Image_Buffer = PicImgV.Image.Clone
        ' /////////////////////////////////
        PPPSelectedAreas_Group_InterfaceWasDrawOnLastCycle = False
    End Sub
    ''' <summary>
    ''' Counterpart of StopAndHideSelectionAnimationDuringUserInteract: it only restarts the timer
    ''' and leaves PicImgV_Image_Buffer in place. With no selection areas the timer is left as it
    ''' is.
    ''' </summary>
    Public Sub RestoreSelectionAnimationAfterUserInteractFinished()
        ' //////////////////////////////////
        ' 2017-03
        If Not PPPSelectedAreasClc.Count > 0 Then Exit Sub
        ' ///////////////////////////////////////////
        TimerAnimateSelectionArea.Enabled = True
    End Sub

    ''' <summary>
    ''' Wraps the deltas into a relative SelectedAreaLocation command and applies it through the
    ''' command overload; history is off unless asked for.
    ''' </summary>
    Public Sub MoveSelectedAreaGroupCenterByXY(ByVal ObjRealXDiff As Double, ByVal ObjRealYDiff As Double, Optional ByVal AddSelectActionToHistory As Boolean = False)
        Dim ActionCommand As New ClsChangeObjectPropertiesActionCommand
        ' PointF stores the deltas as Single, so they lose precision beyond that type.
        ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange, New System.Drawing.PointF(ObjRealXDiff, ObjRealYDiff), ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SelectedAreaLocation)
        MoveSelectedAreaGroupCenterByXY(ActionCommand, AddSelectActionToHistory)
        ActionCommand = Nothing
    End Sub
    ''' <summary>
    ''' Moves the selection group's centre and each member by the command's delta. l_ActionCommand
    ''' is ByRef; its delta is negated and restored in place, so it holds its original values again
    ''' when the method returns.
    ''' </summary>
    Public Sub MoveSelectedAreaGroupCenterByXY(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = False)
        Dim ObjRealXDiff As Double
        Dim ObjRealYDiff As Double
        Dim gA As ClsGroupVObj
        Dim i As Long
        Dim CurObj As Cls2010VectorialObject
        '
        If AddSelectActionToHistory Then
            ' The undo entry is recorded as Change_B before the change, with the inverted delta: a
            ' move of (5, -3) is stored as (-5, 3). The sign is then flipped back, so the move
            ' below and the Change_A entry use the forward delta.
            l_ActionCommand.NewLocationOrDelta.X = l_ActionCommand.NewLocationOrDelta.X * -1
            l_ActionCommand.NewLocationOrDelta.Y = l_ActionCommand.NewLocationOrDelta.Y * -1
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_B, "Move Selection", l_ActionCommand, False)
            l_ActionCommand.NewLocationOrDelta.X = l_ActionCommand.NewLocationOrDelta.X * -1
            l_ActionCommand.NewLocationOrDelta.Y = l_ActionCommand.NewLocationOrDelta.Y * -1
        End If
        '
        ObjRealXDiff = l_ActionCommand.NewLocationOrDelta.X
        ObjRealYDiff = l_ActionCommand.NewLocationOrDelta.Y
        '
        gA = PPPSelectedAreas_Group
        gA.xCenter = gA.xCenter + ObjRealXDiff
        gA.yCenter = gA.yCenter + ObjRealYDiff
        ' Members are indexed from 1 to GroupObjectsCount; an empty group only moves its centre.
        For i = 1 To gA.GroupObjectsCount
            CurObj = gA.GetGroupedObjectByIdx(i)
            MoveObjectCenterByXY(CurObj, ObjRealXDiff, ObjRealYDiff, False)
        Next i
        '
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Move Selection", l_ActionCommand, False)
        End If
    End Sub
    ''' <summary>
    ''' Live feedback while dragging: restores PicImgV from the snapshot, moves the group and its
    ''' members, and draws semi-transparent previews of them on top. Unlike the rotate and resize
    ''' previews, the move stays in the model, so successive calls add up and each call's deltas
    ''' count from the previous call.
    ''' </summary>
    Public Sub MoveSelectedAreaGroupCenterByXY_PreviewForMouseMoveEvent(ByVal ObjRealXDiff As Double, ByVal ObjRealYDiff As Double)
        Dim tmpVwport As ClsViewAdapter
        Dim tmpBmp As Bitmap
        Dim gA As ClsGroupVObj
        Dim x As Long
        Dim l_SelArea As Cls2010VectorialObject
        '
        tmpVwport = New ClsViewAdapter
        ' The preview works on a copy of ViewAdapter, so setting its Real and View fields for each
        ' area leaves the control's own view untouched.
        ViewAdapter.ClonViewAdapterTo(tmpVwport)
        '
        If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
        PicImgV.Image = Nothing
        PicImgV.Image = PicImgV_Image_Buffer.Clone
        '
        tmpBmp = New Bitmap(PicImgV.Image.Width, PicImgV.Image.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        '
        gA = PPPSelectedAreas_Group
        ' Group centre and members are shifted exactly as in MoveSelectedAreaGroupCenterByXY, but
        ' without history.
        gA.xCenter = gA.xCenter + ObjRealXDiff
        gA.yCenter = gA.yCenter + ObjRealYDiff
        '
        For x = 1 To gA.GroupObjectsCount
            ' Each member is drawn using the blue component of its solid fill as colour (0, 0, B).
            ' When B is above 32, 128 rather than 255 is passed as the preview transparency value;
            ' for example, B = 200 draws (0, 0, 200) at 128.
            l_SelArea = gA.GetGroupedObjectByIdx(x)
            '
            MoveObjectCenterByXY(l_SelArea, ObjRealXDiff, ObjRealYDiff, False)

            ' The copied viewport is pointed at the member's centre and size before it is
            ' rendered.
            tmpVwport.RealX = l_SelArea.xCenter
            tmpVwport.RealY = l_SelArea.yCenter
            tmpVwport.RealWidth = l_SelArea.Width
            tmpVwport.RealHeight = l_SelArea.Height
            tmpVwport.ViewX = tmpVwport.ViewX - ViewAdapter.ViewX
            tmpVwport.ViewY = tmpVwport.ViewY - ViewAdapter.ViewY
            '
            l_SelArea.RenderObjectPreivewSemiTransToHDC(tmpBmp, tmpVwport.ViewX, tmpVwport.ViewY, tmpVwport.Zoom, IIf(l_SelArea.FillStyle.PosStyleType_m_SolidColor.B > 32, 128, 255), Drawing.Color.FromArgb(255, 0, 0, l_SelArea.FillStyle.PosStyleType_m_SolidColor.B), Nothing, False)
        Next x
        '
        Dim mGDI2 As New Cls2010GdiPlusDraw
        ' ////////////////////////////////////
        mGDI2.SetImageBitmap(PicImgV.Image)
        ' ////////////////////////////////////////////////////////////////////////////
        ' ////////////////////////////////////
        mGDI2.DrawImageSpecial1(tmpBmp, 0, 0, 255)
        ' ////////////////////////////////////
        '
        tmpBmp.Dispose()

        tmpBmp = Nothing
        '
        PicImgV.Refresh()

        ' After the frame is shown, the selection is marked as the interacted object and then the
        ' active-object text is refreshed, in that order.
        ActiveIntractedObject = InteractObjectType.SelectedArea
        RefreshActiveObjectText(Nothing, "", False, Nothing, Nothing, Nothing)

    End Sub

    ''' <summary>
    ''' Snaps the requested angle down to a multiple of 0.5 with Int, which floors: 10.7 becomes
    ''' 10.5 and -10.7 becomes -11. History is on by default here, unlike the move overload.
    ''' </summary>
    Public Sub RotateSelectedAreaGroupByAngle(ByVal ObjAngaleDiff As Double, Optional ByVal AddSelectActionToHistory As Boolean = True)
        ' Added 2016-06-15
        ObjAngaleDiff = Int(ObjAngaleDiff / 0.5) * 0.5
        Dim ActionCommand As New ClsChangeObjectPropertiesActionCommand
        ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange, ObjAngaleDiff, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SelectedAreaAngle)
        RotateSelectedAreaGroupByAngle(ActionCommand, AddSelectActionToHistory)
        ActionCommand = Nothing
    End Sub
    ''' <summary>
    ''' Rotates the group by the command's angle delta. The group angle changes, each member turns
    ''' about its own centre, and each member's centre is carried around the group centre by the
    ''' same angle.
    ''' </summary>
    Public Sub RotateSelectedAreaGroupByAngle(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True)
        Dim ObjAngaleDiff As Double
        Dim gA As ClsGroupVObj
        Dim i As Long
        Dim CurObj As Cls2010VectorialObject
        Dim Obj_xCenter As Double
        Dim Obj_YCenter As Double
        Dim Obj_xCenter_New As Double
        Dim Obj_YCenter_New As Double
        Dim Active_xCenter As Double
        Dim Active_yCenter As Double
        '
        If AddSelectActionToHistory Then
            ' Same undo bracketing as the move: the negated angle is stored as Change_B before the
            ' change, then flipped back in place for the rotation and the Change_A entry.
            l_ActionCommand.NewAngleOrDelta = l_ActionCommand.NewAngleOrDelta * -1
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_B, "Rotate Selection", l_ActionCommand, False)
            l_ActionCommand.NewAngleOrDelta = l_ActionCommand.NewAngleOrDelta * -1
        End If
        '
        ObjAngaleDiff = l_ActionCommand.NewAngleOrDelta
        '
        gA = PPPSelectedAreas_Group
        gA.Angle = gA.Angle + ObjAngaleDiff

        ' The pivot is the group centre, captured once before the loop; a rotation does not move
        ' the group centre itself.
        Active_xCenter = gA.xCenter
        Active_yCenter = gA.yCenter
        For i = 1 To gA.GroupObjectsCount
            CurObj = gA.GetGroupedObjectByIdx(i)

            ' The member's centre is saved before RotateObjectByAngle, and that saved point is
            ' what gets rotated about the pivot, so a member 10 units from the pivot stays 10
            ' units away.
            Obj_xCenter = CurObj.xCenter
            Obj_YCenter = CurObj.yCenter
            ' Rotate Obj Angle
            RotateObjectByAngle(CurObj, ObjAngaleDiff, False)

            ' Rotate Obj Center About Group Center
            RotateSinglePointDBL(Active_xCenter, Active_yCenter, Obj_xCenter, Obj_YCenter, ObjAngaleDiff, Obj_xCenter_New, Obj_YCenter_New, 0, False)
            ' The member takes the rotated centre; its own angle was already turned by
            ' RotateObjectByAngle.
            CurObj.xCenter = Obj_xCenter_New
            CurObj.yCenter = Obj_YCenter_New
        Next i
        '
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Rotate Selection", l_ActionCommand, False)
        End If
    End Sub
    ''' <summary>
    ''' Preview for a rotation drag. The group angle and each member's angle and centre are changed
    ''' only while that member is drawn and are then restored. The model is unchanged on return, and
    ''' ObjAngaleDiff is the total rotation since the drag began, not an increment.
    ''' </summary>
    Public Sub RotateSelectedAreaGroupByAngle_PreviewForMouseMoveEvent(ByVal ObjAngaleDiff As Double)
        Dim tmpVwport As ClsViewAdapter
        Dim tmpBmp As Bitmap
        Dim gA As ClsGroupVObj
        Dim x As Long
        Dim l_SelArea As Cls2010VectorialObject

        Dim ActiveObjAngle_Old As Double
        Dim Obj_xCenter_Old As Double
        Dim Obj_YCenter_Old As Double
        Dim Obj_AngleOld As Double
        Dim Active_xCenter As Double
        Dim Active_yCenter As Double
        Dim Obj_xCenter As Double
        Dim Obj_YCenter As Double
        '
        tmpVwport = New ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(tmpVwport)
        '
        If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
        PicImgV.Image = Nothing
        PicImgV.Image = PicImgV_Image_Buffer.Clone
        '
        tmpBmp = New Bitmap(PicImgV.Image.Width, PicImgV.Image.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        '
        gA = PPPSelectedAreas_Group

        ' Group angle saved so it can be restored at the end; it stays rotated until after the
        ' text refresh.
        ActiveObjAngle_Old = gA.Angle
        gA.Angle = gA.Angle + ObjAngaleDiff


        Active_xCenter = gA.xCenter
        Active_yCenter = gA.yCenter
        '
        For x = 1 To gA.GroupObjectsCount
            l_SelArea = gA.GetGroupedObjectByIdx(x)
            ' //////////////////////////////////////////////
            Obj_xCenter_Old = l_SelArea.xCenter
            Obj_YCenter_Old = l_SelArea.yCenter
            '
            Obj_AngleOld = l_SelArea.Angle
            ' Same pivot maths as the committed rotation; the old centre and angle are put back
            ' below before the next member is processed.
            RotateSinglePointDBL(Active_xCenter, Active_yCenter, Obj_xCenter_Old, Obj_YCenter_Old, ObjAngaleDiff, Obj_xCenter, Obj_YCenter, 0, False)
            l_SelArea.xCenter = Obj_xCenter
            l_SelArea.yCenter = Obj_YCenter
            ' //////////////////////////////////////////////
            tmpVwport.RealX = l_SelArea.xCenter
            tmpVwport.RealY = l_SelArea.yCenter
            tmpVwport.RealWidth = l_SelArea.Width
            tmpVwport.RealHeight = l_SelArea.Height
            tmpVwport.ViewX = tmpVwport.ViewX - ViewAdapter.ViewX
            tmpVwport.ViewY = tmpVwport.ViewY - ViewAdapter.ViewY
            '
            l_SelArea.Angle = l_SelArea.Angle + ObjAngaleDiff
            '
            l_SelArea.RenderObjectPreivewSemiTransToHDC(tmpBmp, tmpVwport.ViewX, tmpVwport.ViewY, tmpVwport.Zoom, IIf(l_SelArea.FillStyle.PosStyleType_m_SolidColor.B > 32, 128, 255), Drawing.Color.FromArgb(255, 0, 0, l_SelArea.FillStyle.PosStyleType_m_SolidColor.B), Nothing, False)
            ' //////////////////////////////////////////////////////
            If gA.GroupObjectsCount = 1 Then
                ActiveIntractedObject = InteractObjectType.SelectedArea
                RefreshActiveObjectText(Nothing, "", False, Nothing, Nothing, Nothing)
            End If
            ' //////////////////////////////////////////////
            l_SelArea.Angle = Obj_AngleOld
            l_SelArea.xCenter = Obj_xCenter_Old
            l_SelArea.yCenter = Obj_YCenter_Old
        Next x
        '
        Dim mGDI2 As New Cls2010GdiPlusDraw
        ' ////////////////////////////////////
        mGDI2.SetImageBitmap(PicImgV.Image)
        ' ////////////////////////////////////////////////////////////////////////////
        ' ////////////////////////////////////
        mGDI2.DrawImageSpecial1(tmpBmp, 0, 0, 255)
        ' ////////////////////////////////////
        '
        tmpBmp.Dispose()

        tmpBmp = Nothing
        ' //////////////////////////////////////////////////////
        If gA.GroupObjectsCount > 1 Then
            ActiveIntractedObject = InteractObjectType.SelectedArea
            RefreshActiveObjectText(Nothing, "", False, Nothing, Nothing, Nothing)
        End If
        ' //////////////////////////////////////////////
        gA.Angle = ActiveObjAngle_Old
        '
        PicImgV.Refresh()
    End Sub

    ''' <summary>
    ''' Packs the width and height deltas, the aspect and transform options and the mirror flags
    ''' into a relative SelectedAreaSize command; the deltas are whole numbers.
    ''' </summary>
    Public Sub ChangeSelectedAreaGrouByWiHe_ByDelta(ByVal ObjDelta_Wi As Long, ByVal ObjDelta_He As Long, ByVal KeepAspectRatio As Boolean, ByVal TransformAction As ObjectResizeAndMoveModeEnum, Optional ByVal SrcObj_NegativeWi As Boolean = False, Optional ByVal SrcObj_NegativeHe As Boolean = False, Optional ByVal AddSelectActionToHistory As Boolean = True)
        Dim ActionCommand As New ClsChangeObjectPropertiesActionCommand
        ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange, New Point(ObjDelta_Wi, ObjDelta_He), KeepAspectRatio, TransformAction, SrcObj_NegativeWi, SrcObj_NegativeHe, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.SelectedAreaSize, 0, 0)
        ChangeSelectedAreaGrouByWiHe_ByDelta(ActionCommand, AddSelectActionToHistory)
        ActionCommand = Nothing
    End Sub
    ''' <summary>
    ''' Resizes the selection group by a width and height delta. Each member gets a share in
    ''' proportion to its own size, and its centre is moved so the layout scales about the group
    ''' centre in the group's rotated frame. The group itself is resized last, so every member
    ''' calculation uses the group's size, centre and angle from before the change.
    ''' </summary>
    Public Sub ChangeSelectedAreaGrouByWiHe_ByDelta(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True)
        Dim ObjDelta_Wi As Long
        Dim ObjDelta_He As Long
        Dim KeepAspectRatio As Boolean
        Dim TransformAction As ObjectResizeAndMoveModeEnum
        Dim SrcObj_NegativeWi_arg As Boolean
        Dim SrcObj_NegativeHe_arg As Boolean
        '
        Dim gA As ClsGroupVObj
        Dim i As Long
        Dim CurObj As Cls2010VectorialObject
        Dim ObjWi_Old As Double
        Dim ObjHe_Old As Double
        Dim Obj_xCenter_Old As Double
        Dim Obj_YCenter_Old As Double
        Dim Active_xCenter As Double
        Dim Active_yCenter As Double
        Dim Obj_xCenter As Double
        Dim Obj_YCenter As Double
        Dim tmpWiDelta As Double
        Dim tmpHeDelta As Double

        '
        If AddSelectActionToHistory Then
            ' Unlike move and rotate, the inverse is built on a clone, so l_ActionCommand itself
            ' is never changed; the clone with the negated size delta is recorded as Change_B.
            Dim ActionCommand As New ClsChangeObjectPropertiesActionCommand
            l_ActionCommand.CloneTo(ActionCommand)
            ActionCommand.NewSizeOrDelta.X = -l_ActionCommand.NewSizeOrDelta.X
            ActionCommand.NewSizeOrDelta.Y = -l_ActionCommand.NewSizeOrDelta.Y
            If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_B, "Resize Selection", ActionCommand, False)
            ActionCommand = Nothing
        End If
        '
        ObjDelta_Wi = l_ActionCommand.NewSizeOrDelta.X
        ObjDelta_He = l_ActionCommand.NewSizeOrDelta.Y
        KeepAspectRatio = l_ActionCommand.NewSizeKeepAspectRatio
        TransformAction = l_ActionCommand.NewSizeTransformAction
        SrcObj_NegativeWi_arg = l_ActionCommand.NewSize_SrcObj_NegativeWi
        SrcObj_NegativeHe_arg = l_ActionCommand.NewSize_SrcObj_NegativeHe
        '
        gA = PPPSelectedAreas_Group


        Active_xCenter = gA.xCenter
        Active_yCenter = gA.yCenter
        ' Each member's delta is the same fraction of its own size as the group delta is of the
        ' group size. Example: group width 200 and delta 50 give 0.25, so a member 40 wide grows
        ' by 10.
        tmpWiDelta = ObjDelta_Wi / gA.Width
        tmpHeDelta = ObjDelta_He / gA.Height
        '
        For i = 1 To gA.GroupObjectsCount
            CurObj = gA.GetGroupedObjectByIdx(i)
            '
            ObjWi_Old = CurObj.Width
            ObjHe_Old = CurObj.Height
            '
            Dim tmp_V_SrcObj_NegativeWiOld As Boolean = IIf(CurObj.Width < 0, True, False)
            Dim tmp_V_SrcObj_NegativeHeOld As Boolean = IIf(CurObj.Height < 0, True, False)

            If (tmp_V_SrcObj_NegativeWiOld And Not SrcObj_NegativeWi_arg) Or (Not tmp_V_SrcObj_NegativeWiOld And SrcObj_NegativeWi_arg) Then
                tmp_V_SrcObj_NegativeWiOld = True
            Else
                tmp_V_SrcObj_NegativeWiOld = False
            End If

            If (tmp_V_SrcObj_NegativeHeOld And Not SrcObj_NegativeHe_arg) Or (Not tmp_V_SrcObj_NegativeHeOld And SrcObj_NegativeHe_arg) Then
                tmp_V_SrcObj_NegativeHeOld = True
            Else
                tmp_V_SrcObj_NegativeHeOld = False
            End If

            ' This test keeps the flag when the group size is positive and inverts it when the
            ' size is negative; a group size of exactly 0 falls to the Else branch and always
            ' yields False.
            If (tmp_V_SrcObj_NegativeWiOld And gA.Width > 0) Or (Not tmp_V_SrcObj_NegativeWiOld And gA.Width < 0) Then
                tmp_V_SrcObj_NegativeWiOld = True
            Else
                tmp_V_SrcObj_NegativeWiOld = False
            End If
            If (tmp_V_SrcObj_NegativeHeOld And gA.Height > 0) Or (Not tmp_V_SrcObj_NegativeHeOld And gA.Height < 0) Then
                tmp_V_SrcObj_NegativeHeOld = True
            Else
                tmp_V_SrcObj_NegativeHeOld = False
            End If

            ' The member is resized by its proportional share, with its own history off.
            ChangeObjectByWiHe_ByDelta(CurObj, ObjWi_Old * tmpWiDelta, ObjHe_Old * tmpHeDelta, TransformAction, KeepAspectRatio, False, False, tmp_V_SrcObj_NegativeWiOld, tmp_V_SrcObj_NegativeHeOld)

            ' Rotate Obj Center About Group Center
            Obj_xCenter_Old = CurObj.xCenter
            Obj_YCenter_Old = CurObj.yCenter
            RotateSinglePointDBL(Active_xCenter, Active_yCenter, Obj_xCenter_Old, Obj_YCenter_Old, -gA.Angle, Obj_xCenter, Obj_YCenter, 0, False)
            ' The ratio comes from the size ChangeObjectByWiHe_ByDelta actually produced, not from
            ' tmpWiDelta.
            Obj_xCenter = (Obj_xCenter - Active_xCenter) * (CurObj.Width / ObjWi_Old) + Active_xCenter
            Obj_YCenter = (Obj_YCenter - Active_yCenter) * (CurObj.Height / ObjHe_Old) + Active_yCenter
            Obj_xCenter_Old = Obj_xCenter
            Obj_YCenter_Old = Obj_YCenter
            RotateSinglePointDBL(Active_xCenter, Active_yCenter, Obj_xCenter_Old, Obj_YCenter_Old, gA.Angle, Obj_xCenter, Obj_YCenter, 0, False)
            CurObj.xCenter = Obj_xCenter
            CurObj.yCenter = Obj_YCenter

        Next i
        ' The group is resized with the caller's original delta and flags only after all members,
        ' so the loop above worked from its old width, height and angle.
        ChangeGroupByWiHe_ByDelta(gA, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, SrcObj_NegativeWi_arg, SrcObj_NegativeHe_arg)
        '
        If AddSelectActionToHistory Then
            ' Forward entry recorded with the untouched command, after the change.
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Resize Selection", l_ActionCommand, False)
        End If
    End Sub
    ''' <summary>
    ''' Resize preview: applies the same member and group maths as the committed resize and draws
    ''' the result over the snapshot. It then restores the group's and every member's width, height
    ''' and centre. The deltas are therefore measured from the drag start, and those values are
    ''' unchanged on return.
    ''' </summary>
    Public Sub ChangeSelectedAreaGrouByWiHe_ByDelta_PreviewForMouseMoveEvent(ByVal ObjDelta_Wi As Long, ByVal ObjDelta_He As Long, ByVal KeepAspectRatio As Boolean, ByVal TransformAction As ObjectResizeAndMoveModeEnum, Optional ByVal SrcObj_NegativeWi As Boolean = False, Optional ByVal SrcObj_NegativeHe As Boolean = False)
        ' ///////////////////////////////////////////////////////
        Dim tmpVwport As ClsViewAdapter
        Dim tmpBmp As Bitmap
        Dim gA As ClsGroupVObj
        Dim l_SelArea As Cls2010VectorialObject
        Dim x As Long
        Dim ActiveObjWi_Old(), ActiveObjHe_Old() As Double
        Dim Obj_xCenter_Old() As Double
        Dim Obj_YCenter_Old() As Double

        Dim Active_xCenter As Double
        Dim Active_yCenter As Double
        Dim Obj_xCenter As Double
        Dim Obj_YCenter As Double
        Dim tmpWiDelta As Double
        Dim tmpHeDelta As Double
        '
        ' MyTrans_Old 
        Dim ActiveWi_Old As Double
        Dim ActiveHe_Old As Double

        Dim ActiveXCenter_Old As Double
        Dim ActiveYCenter_Old As Double

        ' //////////////////////////////////////////////////////////////////////
        tmpVwport = New ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(tmpVwport)
        '
        If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
        PicImgV.Image = Nothing
        PicImgV.Image = PicImgV_Image_Buffer.Clone
        '
        tmpBmp = New Bitmap(PicImgV.Image.Width, PicImgV.Image.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
        '
        gA = PPPSelectedAreas_Group
        ' The arrays run from 0 to the member count so members can be stored by their 1-based
        ' index; slot 0 is not used.
        ReDim ActiveObjWi_Old(0 To gA.GroupObjectsCount)
        ReDim ActiveObjHe_Old(0 To gA.GroupObjectsCount)
        ReDim Obj_xCenter_Old(0 To gA.GroupObjectsCount)
        ReDim Obj_YCenter_Old(0 To gA.GroupObjectsCount)

        Active_xCenter = gA.xCenter
        Active_yCenter = gA.yCenter

        tmpWiDelta = ObjDelta_Wi / gA.Width
        tmpHeDelta = ObjDelta_He / gA.Height

        ' Same mirror-flag and proportional resize logic as ChangeSelectedAreaGrouByWiHe_ByDelta,
        ' with each member's width, height and centre saved first for the restore below.
        For x = 1 To gA.GroupObjectsCount
            l_SelArea = gA.GetGroupedObjectByIdx(x)
            ' //////////////////////////////////////////////
            ActiveObjWi_Old(x) = l_SelArea.Width
            ActiveObjHe_Old(x) = l_SelArea.Height

            Obj_xCenter_Old(x) = l_SelArea.xCenter
            Obj_YCenter_Old(x) = l_SelArea.yCenter

            Dim tmp_V_SrcObj_NegativeWiOld As Boolean = IIf(l_SelArea.Width < 0, True, False)
            Dim tmp_V_SrcObj_NegativeHeOld As Boolean = IIf(l_SelArea.Height < 0, True, False)

            If (tmp_V_SrcObj_NegativeWiOld And Not SrcObj_NegativeWi) Or (Not tmp_V_SrcObj_NegativeWiOld And SrcObj_NegativeWi) Then
                tmp_V_SrcObj_NegativeWiOld = True
            Else
                tmp_V_SrcObj_NegativeWiOld = False
            End If

            If (tmp_V_SrcObj_NegativeHeOld And Not SrcObj_NegativeHe) Or (Not tmp_V_SrcObj_NegativeHeOld And SrcObj_NegativeHe) Then
                tmp_V_SrcObj_NegativeHeOld = True
            Else
                tmp_V_SrcObj_NegativeHeOld = False
            End If

            If (tmp_V_SrcObj_NegativeWiOld And gA.Width > 0) Or (Not tmp_V_SrcObj_NegativeWiOld And gA.Width < 0) Then
                tmp_V_SrcObj_NegativeWiOld = True
            Else
                tmp_V_SrcObj_NegativeWiOld = False
            End If
            If (tmp_V_SrcObj_NegativeHeOld And gA.Height > 0) Or (Not tmp_V_SrcObj_NegativeHeOld And gA.Height < 0) Then
                tmp_V_SrcObj_NegativeHeOld = True
            Else
                tmp_V_SrcObj_NegativeHeOld = False
            End If

            ' Differs from the committed call only in the seventh argument, which is True here
            ' instead of False.
            ChangeObjectByWiHe_ByDelta(l_SelArea, ActiveObjWi_Old(x) * tmpWiDelta, ActiveObjHe_Old(x) * tmpHeDelta, TransformAction, KeepAspectRatio, False, True, tmp_V_SrcObj_NegativeWiOld, tmp_V_SrcObj_NegativeHeOld)

            ' Rotate Obj Center About Group Center
            ActiveXCenter_Old = l_SelArea.xCenter
            ActiveYCenter_Old = l_SelArea.yCenter
            RotateSinglePointDBL(Active_xCenter, Active_yCenter, ActiveXCenter_Old, ActiveYCenter_Old, -gA.Angle, Obj_xCenter, Obj_YCenter, 0, False)
            Obj_xCenter = (Obj_xCenter - Active_xCenter) * (l_SelArea.Width / ActiveObjWi_Old(x)) + Active_xCenter
            Obj_YCenter = (Obj_YCenter - Active_yCenter) * (l_SelArea.Height / ActiveObjHe_Old(x)) + Active_yCenter
            ActiveXCenter_Old = Obj_xCenter
            ActiveYCenter_Old = Obj_YCenter
            RotateSinglePointDBL(Active_xCenter, Active_yCenter, ActiveXCenter_Old, ActiveYCenter_Old, gA.Angle, Obj_xCenter, Obj_YCenter, 0, False)
            l_SelArea.xCenter = Obj_xCenter
            l_SelArea.yCenter = Obj_YCenter

            l_SelArea = Nothing
        Next x
        '
        ActiveWi_Old = gA.Width
        ActiveHe_Old = gA.Height
        ActiveXCenter_Old = gA.xCenter
        ActiveYCenter_Old = gA.yCenter
        ChangeGroupByWiHe_ByDelta(gA, ObjDelta_Wi, ObjDelta_He, TransformAction, KeepAspectRatio, SrcObj_NegativeWi, SrcObj_NegativeHe)
        ' Drawing happens in a second pass, once the group and all members are in their previewed
        ' state.
        For x = 1 To gA.GroupObjectsCount
            l_SelArea = gA.GetGroupedObjectByIdx(x)
            ' //////////////////////////////////////////////
            tmpVwport.RealX = l_SelArea.xCenter
            tmpVwport.RealY = l_SelArea.yCenter
            tmpVwport.RealWidth = l_SelArea.Width
            tmpVwport.RealHeight = l_SelArea.Height
            tmpVwport.ViewX = tmpVwport.ViewX - ViewAdapter.ViewX
            tmpVwport.ViewY = tmpVwport.ViewY - ViewAdapter.ViewY
            '
            l_SelArea.RenderObjectPreivewSemiTransToHDC(tmpBmp, tmpVwport.ViewX, tmpVwport.ViewY, tmpVwport.Zoom, IIf(l_SelArea.FillStyle.PosStyleType_m_SolidColor.B > 32, 128, 255), Drawing.Color.FromArgb(255, 0, 0, l_SelArea.FillStyle.PosStyleType_m_SolidColor.B), Nothing, False)
            ' //////////////////////////////////////////////
            l_SelArea = Nothing
        Next x
        ' //////////////////////////////////////////////////////
        ActiveIntractedObject = InteractObjectType.SelectedArea
        ' The text is refreshed while the preview state is still in place, before the restore
        ' below.
        RefreshActiveObjectText(Nothing, "", False, Nothing, Nothing, Nothing)
        ' //////////////////////////////////////////////
        gA.Width = ActiveWi_Old
        gA.Height = ActiveHe_Old
        gA.xCenter = ActiveXCenter_Old
        gA.yCenter = ActiveYCenter_Old
        For x = 1 To gA.GroupObjectsCount
            l_SelArea = gA.GetGroupedObjectByIdx(x)
            ' //////////////////////////////////////////////
            l_SelArea.Width = ActiveObjWi_Old(x)
            l_SelArea.Height = ActiveObjHe_Old(x)
            l_SelArea.xCenter = Obj_xCenter_Old(x)
            l_SelArea.yCenter = Obj_YCenter_Old(x)
            l_SelArea = Nothing
        Next x
        ' ////////////////////////////////////////////////////////////////////////////
        Dim mGDI2 As New Cls2010GdiPlusDraw
        ' ////////////////////////////////////
        mGDI2.SetImageBitmap(PicImgV.Image)
        ' ////////////////////////////////////////////////////////////////////////////
        ' ////////////////////////////////////
        mGDI2.DrawImageSpecial1(tmpBmp, 0, 0, 255)
        ' ////////////////////////////////////
        tmpBmp.Dispose()
        '
        tmpBmp = Nothing
        '
        PicImgV.Refresh()

    End Sub

    ' /////////////////////////////////////////////
    ' /////////////////////////////////////////////
    Public Sub DeleteOrClearSelectedArea(ByVal l_RunCommandMode As RasterActionMode, Optional ByRef l_BGStyle As Cls2010Styles = Nothing, Optional ByVal ShowRaterizeMessageAlert As Boolean = True, Optional ByVal RefreshView As Boolean = True, Optional ByVal RefreshSelAreaMask As Boolean = True, Optional ByVal SaveActionToHistory As Boolean = True)
        ' Nothing is cleared when the current layer and area hold no visible data: the user is
        ' told so, and the method returns before the hourglass is created or any history entry is
        ' made.
        If Not IsAreaContainsVisibleData() Then ' 2023-10
            MsgBox("No visible data was found on the selected layer(s) and/or selected area. Please make sure you selected the correct layer(s)/area")
            Exit Sub
        End If
        '
        Dim hSglas As New ClsHourGlass
        ' The clear runs through ApplyRasterAction as a ClearBitmapArea with normal blending at
        ' 255, passing on the run mode, background style and the alert, refresh, mask and history
        ' flags, with zeros in the remaining numeric arguments. The ClsHourGlass created just
        ' before is held in a local for the whole call.
        ApplyRasterAction(RasterActionType.ClearBitmapArea, SaveActionToHistory, "Delete/Clear Selected Area", RefreshSelAreaMask, Nothing, VObj_BlendMode.Pos24BlendMode_NORMAL, False, 255, 0, 0, 0, 0, 0, 0, l_RunCommandMode, l_BGStyle, ShowRaterizeMessageAlert, RefreshView, 0, 0, 0, 0)
    End Sub


End Class
