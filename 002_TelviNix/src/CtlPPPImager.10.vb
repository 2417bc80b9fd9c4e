' Renders the visible part of the active frame into the PicImgV picture box, using ViewAdapter to
' map between real image coordinates and view coordinates. A redraw covers either the whole view
' (RefresfALLViewRect) or one rectangle or strip (RefresfPartOfViewRect and the methods that wrap
' it). After each render the clean picture is copied into PicImgV_Image_Buffer, and overlays such
' as marching ants, the crop frame, object handles, the RefreshViewTypes layer and the grid are
' then drawn over it, so they can be erased later by restoring that copy. Scrolling moves the
' pixels already on screen and renders only the strip that was uncovered; a timer then does a full
' redraw once scrolling pauses, and the grid and rulers are drawn from timer ticks.
Option Strict Off
Option Explicit On
Imports TelviNix.MdlMain
Partial Public Class CtlPPPImager

    Inherits System.Windows.Forms.UserControl

    '==============================================
    'GRID Configuration:

    '==============================================
    'RULER Configuration:


    '==============================================
    '==============================================
    '==============================================
    Private Sub RefresfALLViewRect(Optional ByVal RefreshSelectionArea_MarchingAnts As Boolean = False, Optional ByVal RefreshCropFrame As Boolean = True, Optional ByVal CropFramePreviewRenderMode As Boolean = False, Optional ByVal BorderFix As Integer = 1)
        'UpdateImage
        If ViewAdapter Is Nothing Or PPPImgActiveFrame Is Nothing Or ControlFirstShown = False Then Exit Sub
        ' Called before the map buffer sizes are read, so the bitmap below is sized from the
        ' adapter state this call leaves behind.
        FitViewAdapterToPicImgV()
        '================================================
        'Render Visible Area
        Dim l_bm As Bitmap
        ' The render target is at map buffer size, not view size; DrawImage below scales it up or
        ' down to the view.
        l_bm = New Bitmap(ViewAdapter.MapBufferWidth, ViewAdapter.MapBufferHeight, Imaging.PixelFormat.Format24bppRgb)
        '
        PPPImgActiveFrame.RenderImageIntoBitmap(l_bm, ViewAdapter.RealX, ViewAdapter.RealY, ViewAdapter.RealWidth, ViewAdapter.RealHeight, ViewAdapter.Abs_Zoom, True, False, False, False, "", BorderFix)
        '================================================
        If ViewAdapter.RealX <= 0 And ViewAdapter.RealY <= 0 And ViewAdapter.RealWidth >= ActiveFrameWidthPx And ViewAdapter.RealHeight >= ActiveFrameHeightPx And ViewAdapter.Zoom < 100 Then
            ' This runs only when the whole frame lies inside the rendered area and the zoom is
            ' under 100. It outlines the rendered area with a one-pixel rectangle in the control's
            ' background colour.
            Using l_gb As Graphics = Graphics.FromImage(l_bm), l_pen As New Pen(SystemColors.Control)
                l_gb.DrawRectangle(l_pen, ViewAdapter.RealX, ViewAdapter.RealY, ViewAdapter.RealWidth - 1, ViewAdapter.RealHeight - 1)
            End Using
        End If
        
        '================================================
        'Send ready Bitmap to PicImgV.Image :
        Dim l_g As Graphics
        ' The rendered area is drawn straight into the existing PicImgV.Image, so that image must
        ' already exist and cover the view.
        l_g = Graphics.FromImage(PicImgV.Image)
        Dim l_r As RectangleF
        Dim l_r2 As RectangleF
        ' When Abs_Zoom is above 1, the source rectangle starts half a pixel up and to the left.
        ' Because GDI+ samples at pixel centres, this keeps the enlarged pixels on the first row
        ' and column from being cut in half.
        If ViewAdapter.Abs_Zoom > 1 Then
            l_r.X = -0.5
            l_r.Y = -0.5

        Else
            l_r.X = 0R
            l_r.Y = 0R
        End If


        ' The source is the whole map buffer and the destination is the whole view, so a 400x300
        ' buffer drawn into an 800x600 view covers 2x2 view pixels with each buffer pixel.
        l_r.Width = ViewAdapter.MapBufferWidth
        l_r.Height = ViewAdapter.MapBufferHeight
        l_r2.X = 0
        l_r2.Y = 0
        l_r2.Width = ViewAdapter.ViewWidth
        l_r2.Height = ViewAdapter.ViewHeight
        ' Up to 200 the scaling is smoothed. Above 200 nearest neighbour is used, so each image
        ' pixel shows as a sharp block.
        If ViewAdapter.Zoom <= 200 Then
            l_g.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
        Else
            l_g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        End If
        l_g.DrawImage(l_bm, l_r2, l_r, GraphicsUnit.Pixel)
        l_g.Dispose()
        '================================================
        FixViewBug()
        '================================================
        'Put Refreshed Bitmap to PicImgV_Image_Buffer 
        'that keeps the UNALTERED Image (not containing selection animation, or other interface)
        If Not (PicImgV_Image_Buffer Is Nothing) Then PicImgV_Image_Buffer.Dispose()
        ' The copy is taken after the image is drawn but before any overlay, so restoring it later
        ' erases selections, handles and grid lines. The old copy is disposed first so its bitmap
        ' memory is released.
        PicImgV_Image_Buffer = Nothing
        PicImgV_Image_Buffer = CType(PicImgV.Image.Clone(), Bitmap)
        '
        If RefreshSelectionArea_MarchingAnts = True Then
            ' Marching ants are drawn after the clean copy was taken, so they never end up inside
            ' it.
            RefreshSelAreaMarchingAnts(False)
        End If
        '
        If RefreshCropFrame = True And (Me.ActiveEditingTool = EditingToolType.ToolCrop Or Me.ActiveEditingTool = EditingToolType.ToolLevelerCrop) Then
            ' The crop frame is redrawn only while one of the two crop tools is active.
            RefreshCropRectView(CropFramePreviewRenderMode)
        End If
        '
        '
        If Draw_SelectedVObjs_MoveResizeRotateInterface() = False Then
            ' When Draw_SelectedVObjs_MoveResizeRotateInterface returns True, this method does not
            ' repaint the picture box itself.
            PicImgV.Refresh()
        End If
        '
        RefreshViewTypes() 'adaugat 05 30 2011

        ' The temporary render is released only here, after every use of it.
        If Not (l_bm Is Nothing) Then l_bm.Dispose()
        l_bm = Nothing
        '================================================
    End Sub

    ''' <summary>
    ''' Renders the real rectangle held in l_VAdpater and pastes it into PicImgV.Image at that
    ''' adapter's view position. The caller's adapter is not changed, because all shifting is done
    ''' on a clone. Unlike the full redraw, this method does not redraw the crop frame.
    ''' </summary>
    Private Sub RefresfPartOfViewRect(ByRef l_VAdpater As ClsViewAdapter, Optional ByVal RefreshSelectionArea_MarchingAnts As Boolean = False, Optional ByVal BorderFix As Integer = 0)
        'UpdateImage
        If ViewAdapter Is Nothing Or PPPImgActiveFrame Is Nothing Then Exit Sub
        Dim NewViewAdapter As ClsViewAdapter
        NewViewAdapter = New ClsViewAdapter()
        l_VAdpater.ClonViewAdapterTo(NewViewAdapter)
        ' This turns the absolute view position into an offset inside PicImgV.Image. For example,
        ' with the main ViewX at 500 and a strip at ViewX 780, the strip is drawn at x = 280.
        NewViewAdapter.ViewX -= ViewAdapter.ViewX
        NewViewAdapter.ViewY -= ViewAdapter.ViewY
        '================================================
        'Render Visible Area
        Dim l_bm As Bitmap
        l_bm = New Bitmap(l_VAdpater.MapBufferWidth, NewViewAdapter.MapBufferHeight, Imaging.PixelFormat.Format24bppRgb)
        '
        PPPImgActiveFrame.RenderImageIntoBitmap(l_bm, l_VAdpater.RealX, l_VAdpater.RealY, l_VAdpater.RealWidth, l_VAdpater.RealHeight, NewViewAdapter.Abs_Zoom, True, False, False, False, "", BorderFix)

        '================================================
        'Send ready Bitmap to PicImgV.Image :
        Dim l_g As Graphics
        l_g = Graphics.FromImage(PicImgV.Image)
        Dim l_r As RectangleF
        Dim l_r2 As RectangleF
        ' The half-pixel offset is decided by the main adapter's zoom, as in the full redraw, so a
        ' strip lines up with the pixels around it.
        If ViewAdapter.Abs_Zoom > 1 Then
            l_r.X = -0.5
            l_r.Y = -0.5

        Else
            l_r.X = 0R
            l_r.Y = 0R
        End If
        ' The whole strip bitmap is used as the source and scaled to the strip's view size.
        l_r.Width = l_bm.Width
        l_r.Height = l_bm.Height
        l_r2.X = NewViewAdapter.ViewX
        l_r2.Y = NewViewAdapter.ViewY
        l_r2.Width = NewViewAdapter.ViewWidth
        l_r2.Height = NewViewAdapter.ViewHeight
        ' The test here matches the full redraw (<= 200), so strips redrawn here use the same
        ' interpolation as the rest of the view.
        If ViewAdapter.Zoom <= 200 Then
            l_g.InterpolationMode = Drawing2D.InterpolationMode.Bilinear
        Else
            l_g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        End If
        l_g.DrawImage(l_bm, l_r2, l_r, GraphicsUnit.Pixel)
        l_g.Dispose()
        '================================================
        FixViewBug()
        '================================================
        'Put Refreshed Bitmap to PicImgV_Image_Buffer 
        'that keeps the UNALTERED Image (not containing selection animation, or other interface)


        If Not (PicImgV_Image_Buffer Is Nothing) Then PicImgV_Image_Buffer.Dispose()
        ' The whole picture, including the newly pasted strip, is copied again, so the clean copy
        ' stays in step after a partial redraw.
        PicImgV_Image_Buffer = Nothing
        PicImgV_Image_Buffer = CType(PicImgV.Image.Clone(), Bitmap)

        '
        If RefreshSelectionArea_MarchingAnts = True Then
            RefreshSelAreaMarchingAnts(False)
        End If
        '
        If Draw_SelectedVObjs_MoveResizeRotateInterface() = False Then
            PicImgV.Refresh()
        End If
        '
        RefreshViewTypes() 'adaugat 05 30 2011

        If Not (l_bm Is Nothing) Then l_bm.Dispose()
        l_bm = Nothing

        '================================================
    End Sub

    ''' <summary>
    ''' Copies the current adapter and replaces only its real rectangle, so zoom and every other
    ''' setting stay the same for the partial render.
    ''' </summary>
    Public Sub RefresfPartOfViewRect_ViaRealCoards(ByVal RealX As Long, ByVal RealY As Long, ByVal RealWidth As Long, ByVal RealHeight As Long, Optional ByVal RefreshSelectionArea_MarchingAnts As Boolean = False, Optional ByVal BorderFix As Integer = 0)
        'Refresh Part Of View Rect
        Dim l_VAdpater As New ClsViewAdapter()
        ViewAdapter.ClonViewAdapterTo(l_VAdpater)
        'fit view to selection
        l_VAdpater.RealX = RealX
        l_VAdpater.RealY = RealY
        l_VAdpater.RealWidth = RealWidth
        l_VAdpater.RealHeight = RealHeight
        '
        RefresfPartOfViewRect(l_VAdpater, RefreshSelectionArea_MarchingAnts, BorderFix)
        RefreshViewTypes()
        '
    End Sub


    Public Sub RefresfPartOfViewRect_ViaRealCoards(ByVal RealCordsRect As System.Drawing.Rectangle, Optional ByVal RefreshSelectionArea_MarchingAnts As Boolean = False, Optional ByVal BorderFix As Integer = 0)
        'Refresh Part Of View Rect
        Dim l_VAdpater As New ClsViewAdapter()
        Dim l_px As Long
        ' The snapping block is |Abs_Zoom| when Abs_Zoom is at most 1, and 1 when Abs_Zoom is
        ' larger.
        If ViewAdapter.Abs_Zoom <= 1 Then
            l_px = Math.Abs(ViewAdapter.Abs_Zoom)
        Else
            l_px = 1
        End If
        '
        ViewAdapter.ClonViewAdapterTo(l_VAdpater)
        'fit view to selection
        l_VAdpater.RealX = ((Int(RealCordsRect.X / l_px) - 1) * l_px)
        l_VAdpater.RealY = ((Int(RealCordsRect.Y / l_px) - 1) * l_px)
        l_VAdpater.RealWidth = ((Int(RealCordsRect.Width / l_px) + 2) * l_px)
        l_VAdpater.RealHeight = ((Int(RealCordsRect.Height / l_px) + 2) * l_px)
        '
        RefresfPartOfViewRect(l_VAdpater, RefreshSelectionArea_MarchingAnts, BorderFix)
        ' The picture box is repainted here in addition to any repaint done inside the partial
        ' render.
        PicImgV.Refresh()
        RefreshViewTypes()
        '
    End Sub

    ''' <summary>
    ''' Redraws the area of one vector object, with room for the interface squares drawn around it.
    ''' Marching ants are never redrawn by this path.
    ''' </summary>
    Public Sub RefresfPartOfViewRect_RefreshObjectRect(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal RefreshPicImgV As Boolean = True, Optional ByVal BorderFix As Integer = 0)
        'Refresh Part Of View Rect
        Dim l_VAdpater As New ClsViewAdapter()
        ViewAdapter.ClonViewAdapterTo(l_VAdpater)
        'fit view to selection
        If l_VAdpater.Abs_Zoom >= -1 Then
            ' The object's screen bounds grow by 2 * InterfaceSqrSize on each side, so the width
            ' and height grow by 4 * InterfaceSqrSize.
            l_VAdpater.RealX = l_Vobj.bmScreenLeft - 2 * InterfaceSqrSize
            l_VAdpater.RealY = l_Vobj.bmScreenTop - 2 * InterfaceSqrSize
            l_VAdpater.RealWidth = l_Vobj.bmScreenWidth + 4 * InterfaceSqrSize
            l_VAdpater.RealHeight = l_Vobj.bmScreenHeight + 4 * InterfaceSqrSize
        Else
            ' When Abs_Zoom is below -1, a further |Abs_Zoom| is added on each side. For example,
            ' with Abs_Zoom -3, InterfaceSqrSize 5, left 100 and width 50, the result is RealX 87
            ' and RealWidth 76.
            Dim l_px As Long
            l_px = Math.Abs(ViewAdapter.Abs_Zoom)
            l_VAdpater.RealX = l_Vobj.bmScreenLeft - l_px - 2 * InterfaceSqrSize
            l_VAdpater.RealY = l_Vobj.bmScreenTop - l_px - 2 * InterfaceSqrSize
            l_VAdpater.RealWidth = l_Vobj.bmScreenWidth + 2 * l_px + 4 * InterfaceSqrSize
            l_VAdpater.RealHeight = l_Vobj.bmScreenHeight + 2 * l_px + 4 * InterfaceSqrSize
        End If
        RefresfPartOfViewRect(l_VAdpater, False, BorderFix)
        If RefreshPicImgV = True Then
            PicImgV.Refresh()
        End If
        RefreshViewTypes()
        '
    End Sub
    Private Sub FixViewBug()
    End Sub

    Private Sub RefreshViewTypes()
        ' When l_SIDnuStr1 differs from the string built from nuMaxImageWiH, the whole picture
        ' gets a nearly transparent dark fill and dark lines every 5 pixels. The comparison string
        ' is built from nuMaxImageWiH * 3 through Str, which puts a leading space before positive
        ' numbers.
        If l_SIDnuStr1 <> Str(nuMaxImageWiH * 3) + "syhoanii" Then
            Dim g As Graphics
            g = Graphics.FromImage(PicImgV.Image)
            Dim sb As SolidBrush
            sb = New SolidBrush(Color.FromArgb(10, 2, 2, 2))
            g.FillRectangle(sb, 0, 0, PicImgV.Image.Width, PicImgV.Image.Height)
            Dim l_i As Long
            Dim p As Pen
            p = New Pen(Color.FromArgb(200, 2, 2, 2))
            For l_i = 0 To PicImgV.Image.Width Step 5
                g.DrawLine(p, l_i + 1, 0, l_i + 1, PicImgV.Image.Height)
                g.DrawLine(p, l_i, l_i, l_i, PicImgV.Image.Height)
            Next
        End If
        ' This runs whether or not the layer above was drawn, so each caller of RefreshViewTypes
        ' also queues a grid pass that repaints the picture box.
        RefreshGrid(True)
    End Sub

    Private Sub RefreshGrid(Optional ByVal RefreshGrid_RefreshPicImgV As Boolean = True)
        ' Only the flag is stored here. The drawing is done on the timer tick, so several requests
        ' before the tick become one grid pass, and the last flag given wins.
        l_RefreshGrid_RefreshPicImgV = RefreshGrid_RefreshPicImgV
        TimerRefreshGrid.Enabled = True
    End Sub

    Private Sub TimerRefreshGrid_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRefreshGrid.Tick
        ' The timer is switched off first, so each request produces exactly one tick.
        TimerRefreshGrid.Enabled = False
        If Me.Switch_ShowGrid = False Then Exit Sub
        Dim l_ExpandedView_VAdpo As ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(l_ExpandedView_VAdpo)
        '
        Dim l_ExpandedView_VWi As Integer
        Dim l_ExpandedView_VHe As Integer
        l_ExpandedView_VWi = l_ExpandedView_VAdpo.ViewWidth
        l_ExpandedView_VHe = l_ExpandedView_VAdpo.ViewHeight
        ' The real origin is moved back to the nearest grid line. For example, RealX 137 with
        ' GridWi 50 becomes 137 - 37 = 100, and l_Xoo is then that line's offset from the current
        ' view origin.
        l_ExpandedView_VAdpo.RealX = l_ExpandedView_VAdpo.RealX - l_ExpandedView_VAdpo.RealX Mod GridWi
        l_ExpandedView_VAdpo.RealY = l_ExpandedView_VAdpo.RealY - l_ExpandedView_VAdpo.RealY Mod GridHe
        Dim l_Xoo As Integer
        Dim l_Yoo As Integer
        l_Xoo = l_ExpandedView_VAdpo.ViewX - ViewAdapter.ViewX
        l_Yoo = l_ExpandedView_VAdpo.ViewY - ViewAdapter.ViewY
        ' The real size is set to one grid cell, so the ViewWidth and ViewHeight read next give
        ' the cell size in view pixels, which becomes the loop step.
        l_ExpandedView_VAdpo.RealWidth = GridWi
        l_ExpandedView_VAdpo.RealHeight = GridHe
        Dim l_VWi As Integer
        Dim l_VHe As Integer
        l_VWi = l_ExpandedView_VAdpo.ViewWidth
        l_VHe = l_ExpandedView_VAdpo.ViewHeight
        ' Cells of one view pixel or less are not drawn, which also avoids a zero loop step.
        If l_VWi <= 1 Or l_VHe <= 1 Then Exit Sub
        '
        If l_RefreshGrid_RefreshPicImgV = True Then
            ' When a repaint was asked for, the picture box stays hidden while the lines are drawn
            ' and is shown and refreshed at the end.
            PicImgV.Visible = False
        End If


        ' After mouse up, with no selected objects and no active crop rectangle, the clean copy is
        ' restored first, so grid and axis lines from the previous pass are erased. In the other
        ' cases the lines go on top of the current picture, which keeps the object and crop
        ' overlays.
        If CurrentMouseAction = MouseActionType.MouseUp Then '25 02 2010: this provides functions like draw marker on image with current tool.
            If Not (SelectedObjectsCount > 0 Or ((Not VirtualCropRealRect Is Nothing) And (Me.ActiveEditingTool = EditingToolType.ToolCrop Or Me.ActiveEditingTool = EditingToolType.ToolLevelerCrop))) Then '27 05 2010
                If Not (PicImgV.Image Is Nothing) Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Bitmap) 'Restore image
            End If
        End If

        Dim l_PicImgVWi As Integer
        Dim l_PicImgVHe As Integer
        l_PicImgVWi = PicImgV.Image.Width
        l_PicImgVHe = PicImgV.Image.Height
        Dim g As Graphics
        g = Graphics.FromImage(PicImgV.Image)
        Dim p As Pen
        Dim l_DashPen As Pen

        p = New Pen(GridLinesColor1, 1)
        l_DashPen = New Pen(GridLinesColor2, 1)
        l_DashPen.DashStyle = Drawing2D.DashStyle.Dash
        Dim l_VBrushX As Integer
        Dim l_VBrushY As Integer

        ' When the first grid line falls exactly on the view edge, drawing starts one cell in.
        If l_Xoo = 0 Then l_Xoo = l_VWi
        If l_Yoo = 0 Then l_Yoo = l_VHe

        ' Each inner pass draws the full horizontal line at l_VBrushY and the full vertical line
        ' at l_VBrushX. Lines are repeated across passes, but the set of lines drawn stays the
        ' same. The loop limits are the view size read before the adapter was changed.
        For l_VBrushY = l_Yoo To l_ExpandedView_VHe Step l_VHe
            For l_VBrushX = l_Xoo To l_ExpandedView_VWi Step l_VWi
                g.DrawLine(p, 0, l_VBrushY, l_PicImgVWi, l_VBrushY)
                g.DrawLine(p, l_VBrushX, 0, l_VBrushX, l_PicImgVHe)
            Next
        Next
        ' The crosshair at the last mouse position is drawn solid in the first colour and then
        ' dashed in the second colour over it, which gives a two-tone line.
        If Me.Switch_AxisLines = True Then

            p.Dispose()
            p = New Pen(AxisLinesColor1, 1)
            g.DrawLine(p, 0, Last_MouseMove_ViewY, PicImgV.Image.Width, Last_MouseMove_ViewY)
            g.DrawLine(p, Last_MouseMove_ViewX, 0, Last_MouseMove_ViewX, PicImgV.Image.Height)

            l_DashPen.Dispose()
            l_DashPen = New Pen(AxisLinesColor2, 1)
            l_DashPen.DashStyle = Drawing2D.DashStyle.Dash
            g.DrawLine(l_DashPen, 0, Last_MouseMove_ViewY, PicImgV.Image.Width, Last_MouseMove_ViewY)
            g.DrawLine(l_DashPen, Last_MouseMove_ViewX, 0, Last_MouseMove_ViewX, PicImgV.Image.Height)
        End If
        g.Dispose()
        p.Dispose()
        l_DashPen.Dispose()
        If l_RefreshGrid_RefreshPicImgV = True Then
            PicImgV.Visible = True
            PicImgV.Refresh()
        End If


    End Sub


    Private Sub RefreshRulers()
        ' Ruler drawing is also put off to a timer tick, so several requests merge into one
        ' redraw.
        TimerRefreshRulers.Enabled = True
    End Sub

    Private Sub TimerRefreshRulers_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRefreshRulers.Tick
        TimerRefreshRulers.Enabled = False
        'Refresh Grid Slow
        RefreshGridDirectSlow()
    End Sub

    ''' <summary>
    ''' Draws both rulers. The bitmaps are rebuilt at the control's current size on each call, and
    ''' the old ones are disposed.
    ''' </summary>
    Private Sub RefreshGridDirectSlow()
        '
        If Switch_ShowRulers = False Then
            PicRulersX.Visible = False
            PicRulersY.Visible = False
            Exit Sub
        End If
        '
        Dim l_MidGap As Integer
        Dim l_SmallGap As Integer
        ' Assigning to an Integer rounds half to even, so a big gap of 50 gives a mid gap of 25
        ' and a small gap of 12, because 12.5 rounds to 12.
        l_MidGap = RulersBigGap_px / 2
        l_SmallGap = RulersBigGap_px / 4
        PicRulersX.Top = 0
        PicRulersX.Left = 0
        PicRulersX.Width = Math.Max(Me.Width, 1)
        PicRulersX.Height = RulersWiHe - 1
        If Not (PicRulersX.Image Is Nothing) Then PicRulersX.Image.Dispose()
        PicRulersX.Image = New Bitmap(PicRulersX.Width, PicRulersX.Height, Imaging.PixelFormat.Format32bppArgb)
        PicRulersY.Top = 0
        PicRulersY.Left = 0
        PicRulersY.Width = RulersWiHe - 1
        PicRulersY.Height = Math.Max(Me.Height, 1)
        If Not (PicRulersY.Image Is Nothing) Then PicRulersY.Image.Dispose()
        PicRulersY.Image = New Bitmap(PicRulersY.Width, PicRulersY.Height, Imaging.PixelFormat.Format32bppArgb)
        '
        '
        Dim gX As Graphics
        gX = Graphics.FromImage(PicRulersX.Image)
        Dim gY As Graphics
        gY = Graphics.FromImage(PicRulersY.Image)
        gX.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        gY.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim lgbX As Drawing2D.LinearGradientBrush
        lgbX = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(0, RulersWiHe - 1), RulersBackcolor1, RulersBackcolor2)
        Dim lgbY As Drawing2D.LinearGradientBrush
        lgbY = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(RulersWiHe - 1, 0), RulersBackcolor1, RulersBackcolor2)
        gX.FillRectangle(lgbX, 0, 0, Me.Width, RulersWiHe)
        gY.FillRectangle(lgbY, 0, 0, RulersWiHe, Me.Height)
        Dim p As Pen
        p = New Pen(RulersForecolor)
        Dim fX As Integer
        ' fX is the phase that puts major ticks on multiples of the big gap in view coordinates.
        ' For example, ViewX 130 with a gap of 50 gives fX = 20, and x = 20 is view position 150.
        fX = RulersBigGap_px - ViewAdapter.ViewX Mod RulersBigGap_px
        Dim fY As Integer

        fY = RulersBigGap_px - ViewAdapter.ViewY Mod RulersBigGap_px
        '
        Dim l_VAdpoX As New ClsViewAdapter
        ViewAdapter.ClonViewAdapterTo(l_VAdpoX)
        Dim l_Units As New ClsGeometricUnits
        l_cUnits.ClonClsGeometricUnitsTo(l_Units)
        Dim l_MMX As Double
        Dim l_MMY As Double
        Dim lf As Font
        lf = New Font("Arial", RulersFontSize)
        Dim sb As SolidBrush
        sb = New SolidBrush(RulersForecolor)
        Dim x As Integer
        For x = 0 To PicImgV.Width
            ' A negative difference gives a Mod of zero only at exact multiples, so ticks left of
            ' fX stay on the same grid. Mid, small and two-pixel ticks begin at 60%, 70% and 80%
            ' of the ruler's thickness, so each kind is shorter than the last.
            If (x - fX) Mod RulersBigGap_px = 0 Then
                ' Tick positions are offset by PicImgV.Left (and by PicImgV.Top on the vertical
                ' ruler), so they line up with the picture box inside the control.
                gX.DrawLine(p, x + PicImgV.Left, 0, x + PicImgV.Left, RulersWiHe)
                '
                l_VAdpoX.ViewX = x + ViewAdapter.ViewX
                l_Units.X_InPixels = l_VAdpoX.RealX
                l_MMX = Math.Round(l_Units.x_InCurrentUnits, 2)
                gX.DrawString(l_MMX, lf, sb, New Point(x + PicImgV.Left + 3, 1))
            ElseIf (x - fX) Mod l_MidGap = 0 Then
                gX.DrawLine(p, x + PicImgV.Left, 0.6F * RulersWiHe, x + PicImgV.Left, RulersWiHe)
            ElseIf (x - fX) Mod l_SmallGap = 0 Then
                gX.DrawLine(p, x + PicImgV.Left, 0.7F * RulersWiHe, x + PicImgV.Left, RulersWiHe)
            ElseIf (x - fX) Mod 2 = 0 Then
                gX.DrawLine(p, x + PicImgV.Left, 0.8F * RulersWiHe, x + PicImgV.Left, RulersWiHe)
            End If


        Next

        Dim y As Integer
        For y = 0 To PicImgV.Height
            If (y - fY) Mod RulersBigGap_px = 0 Then
                gY.DrawLine(p, 0, y + PicImgV.Top, RulersWiHe, y + PicImgV.Top)
                l_VAdpoX.ViewY = y + ViewAdapter.ViewY
                l_Units.Y_InPixels = l_VAdpoX.RealY
                l_MMY = Math.Round(l_Units.y_InCurrentUnits, 2)
                ' The Y ruler's labels are written vertically, turned a quarter clockwise. Mono's
                ' libgdiplus draws no text with StringFormatFlags.DirectionVertical, so the turn is
                ' made by the transform.
                gY.TranslateTransform(lf.Height - 2, y + PicImgV.Top + 3) : gY.RotateTransform(90)
                gY.DrawString(l_MMY, lf, sb, 0, 0)
                ' The transform is reset so later ticks and labels are not rotated or shifted.
                gY.ResetTransform()
            ElseIf (y - fY) Mod l_MidGap = 0 Then
                gY.DrawLine(p, 0.6F * RulersWiHe, y + PicImgV.Top, RulersWiHe, y + PicImgV.Top)
            ElseIf (y - fY) Mod l_SmallGap = 0 Then
                gY.DrawLine(p, 0.7F * RulersWiHe, y + PicImgV.Top, RulersWiHe, y + PicImgV.Top)
            ElseIf (y - fY) Mod 2 = 0 Then
                gY.DrawLine(p, 0.8F * RulersWiHe, y + PicImgV.Top, RulersWiHe, y + PicImgV.Top)
            End If

        Next
        gX.Dispose()
        gY.Dispose()
        lgbX.Dispose()
        lgbY.Dispose()
        p.Dispose()
        lf.Dispose()
        sb.Dispose()
        PicRulersX.Visible = True
        PicRulersY.Visible = True
        PicRulersX.Refresh()
        PicRulersY.Refresh()
    End Sub


    ''' <summary>
    ''' Partially redraws a fixed 300x300 real rectangle at (1200, 1100) from the current view.
    ''' </summary>
    Public Sub Test_RefresfPartOfViewRect()
        Dim NewViewAdapter As New ClsViewAdapter()
        ViewAdapter.ClonViewAdapterTo(NewViewAdapter)
        NewViewAdapter.RealX = 1200
        NewViewAdapter.RealY = 1100
        NewViewAdapter.RealWidth = 300
        NewViewAdapter.RealHeight = 300
        RefresfPartOfViewRect(NewViewAdapter)
        PicImgV.Refresh()
    End Sub

    ''' <summary>
    ''' Erases the overlays by restoring the clean copy and then redraws the object handles, the
    ''' RefreshViewTypes layer and, for crop tools, the crop frame. Nothing happens before the first
    ''' full render has filled the copy.
    ''' </summary>
    Public Sub RefreshObjectInterface_WitoutRefreshImage(Optional ByVal RefreshPicImgV As Boolean = True)
        'Erase    Object interface
        If Not (PicImgV_Image_Buffer Is Nothing) Then
            If Not (PicImgV.Image Is Nothing) Then PicImgV.Image.Dispose()
            PicImgV.Image = Nothing
            PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Bitmap) 'Restore image
            If (Draw_SelectedVObjs_MoveResizeRotateInterface() = False) And (RefreshPicImgV = True) Then
                PicImgV.Refresh()
            End If
            RefreshViewTypes() 'adaugat 25 04 2010

            If (Me.ActiveEditingTool = EditingToolType.ToolCrop Or Me.ActiveEditingTool = EditingToolType.ToolLevelerCrop) Then '27 05 2010
                RefreshCropRectView(False)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Renders the entire frame at zoom 1 into a new bitmap and places it in the caller's variable.
    ''' When there is no active frame, the variable is left as it was.
    ''' </summary>
    Public Sub RenderImageToOuterBitmap(ByRef l_pOutBmp As Bitmap)
        'Render Visible Area
        If PPPImgActiveFrame Is Nothing Then Exit Sub
        l_pOutBmp = New Bitmap(PPPImgActiveFrame.ImageRealWidth, PPPImgActiveFrame.ImageRealHeight, Imaging.PixelFormat.Format24bppRgb)
        PPPImgActiveFrame.RenderImageIntoBitmap(l_pOutBmp, 0, 0, l_pOutBmp.Width, l_pOutBmp.Height, 1, True, False, False, False, "", 0)

    End Sub

    Private Sub TimerRefreshAfterScroll_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRefreshAfterScroll.Tick
        ' The timer fires once scrolling has paused and replaces the strip-by-strip results with
        ' one full redraw.
        TimerRefreshAfterScroll.Enabled = False
        RefresfALLViewRect(False, True)
    End Sub

    Private Sub HVScrl1_MouseCaptureChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrl1.MouseCaptureChanged, HScrl1.MouseCaptureChanged
        ' When the scrollbar loses capture with no mouse button held, the drag has ended. The
        ' scrolling flag is cleared, the pending timer is cancelled, the view is redrawn at once
        ' and the selection animation comes back.
        If LCase(MouseButtons.ToString) = "none" Then
            UserIsScorlling = False
            TimerRefreshAfterScroll.Enabled = False
            RefresfALLViewRect(False, True)
            RestoreSelectionAnimationAfterUserInteractFinished()
        End If
    End Sub

    Private Sub VScrl1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrl1.Scroll

    End Sub
    Private Sub HScrl1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrl1.Scroll

    End Sub

    ''' <summary>
    ''' dx is the change in the scrollbar value. This moves the pixels already on screen by dx and
    ''' renders only the strip that was uncovered.
    ''' </summary>
    Public Sub ScrollX(ByVal dx As Long)
        ViewAdapter.ViewX = HScrl1.Value
        ' A jump of at least the picture width leaves nothing to reuse, and zooms above 1 need
        ' whole pixel blocks, so both cases redraw everything. ViewX is snapped down to a multiple
        ' of Abs_Zoom, so with Abs_Zoom 3 a value of 100 becomes 99.
        If Math.Abs(dx) >= PicImgV.Image.Width Or ViewAdapter.Abs_Zoom > 1 Then
            ViewAdapter.ViewX = Int(ViewAdapter.ViewX / ViewAdapter.Abs_Zoom) * ViewAdapter.Abs_Zoom
            RefresfALLViewRect(False, True)
            RefreshGridDirectSlow()
            Exit Sub
        End If
        Dim l_VAdpo As New ClsViewAdapter
        Dim g As Graphics
        g = Graphics.FromImage(PicImgV.Image)
        Dim l_bm As Bitmap
        ' A clone serves as the source because the picture is drawn onto itself.
        l_bm = PicImgV.Image.Clone
        Dim r1 As Rectangle
        Dim r2 As Rectangle
        If dx > 0 Then

            ' For a positive dx the content moves left. For example, with width 800 and dx 30,
            ' pixels 30 to 800 move to 0 to 770, and a strip 32 pixels wide starting at ViewX +
            ' 769 is rendered, overlapping the kept pixels by one.
            r1.X = dx
            r1.Y = 0
            r1.Width = l_bm.Width - dx
            r1.Height = l_bm.Height
            r2.X = 0
            r2.Y = 0
            r2.Width = r1.Width
            r2.Height = r1.Height
            g.DrawImage(l_bm, r2, r1, GraphicsUnit.Pixel)
            ViewAdapter.ClonViewAdapterTo(l_VAdpo)
            l_VAdpo.ViewX = l_VAdpo.ViewX + l_VAdpo.ViewWidth - dx - 1
            l_VAdpo.ViewWidth = dx + 2
            RefresfPartOfViewRect(l_VAdpo)
        Else
            ' For a negative dx the content moves right by |dx|, and a strip |dx| + 2 pixels wide
            ' at the left edge is rendered.
            r1.X = 0
            r1.Y = 0
            r1.Width = l_bm.Width - Math.Abs(dx)
            r1.Height = l_bm.Height
            r2.X = Math.Abs(dx)
            r2.Y = 0
            r2.Width = r1.Width
            r2.Height = r1.Height
            g.DrawImage(l_bm, r2, r1, GraphicsUnit.Pixel)
            ViewAdapter.ClonViewAdapterTo(l_VAdpo)
            l_VAdpo.ViewWidth = Math.Abs(dx) + 2
            RefresfPartOfViewRect(l_VAdpo)
        End If
        g.Dispose()
        l_bm.Dispose()
        ' The rulers are redrawn directly after each shift so they follow the new view origin.
        RefreshGridDirectSlow()

    End Sub


    ''' <summary>
    ''' Works the same way as ScrollX, but vertically: a positive dy moves the content up and
    ''' renders the bottom strip, and a negative dy moves it down and renders the top strip.
    ''' </summary>
    Public Sub ScrollY(ByVal dy As Long)
        ViewAdapter.ViewY = VScrl1.Value
        If Math.Abs(dy) >= PicImgV.Image.Height Or ViewAdapter.Abs_Zoom > 1 Then
            ViewAdapter.ViewY = Int(ViewAdapter.ViewY / ViewAdapter.Abs_Zoom) * ViewAdapter.Abs_Zoom
            RefresfALLViewRect(False, True)
            RefreshGridDirectSlow()
            Exit Sub
        End If
        Dim l_VAdpo As New ClsViewAdapter
        Dim g As Graphics
        g = Graphics.FromImage(PicImgV.Image)
        Dim l_bm As Bitmap
        l_bm = PicImgV.Image.Clone
        Dim r1 As Rectangle
        Dim r2 As Rectangle
        If dy > 0 Then
            r1.X = 0
            r1.Y = dy
            r1.Width = l_bm.Width
            r1.Height = l_bm.Height - dy
            r2.X = 0
            r2.Y = 0
            r2.Width = r1.Width
            r2.Height = r1.Height
            g.DrawImage(l_bm, r2, r1, GraphicsUnit.Pixel)
            ViewAdapter.ClonViewAdapterTo(l_VAdpo)
            l_VAdpo.ViewY = l_VAdpo.ViewY + l_VAdpo.ViewHeight - dy - 1
            l_VAdpo.ViewHeight = dy + 2
            RefresfPartOfViewRect(l_VAdpo)
        Else
            r1.X = 0
            r1.Y = 0
            r1.Width = l_bm.Width
            r1.Height = l_bm.Height - Math.Abs(dy)
            r2.X = 0
            r2.Y = Math.Abs(dy)
            r2.Width = r1.Width
            r2.Height = r1.Height
            g.DrawImage(l_bm, r2, r1, GraphicsUnit.Pixel)
            ViewAdapter.ClonViewAdapterTo(l_VAdpo)
            l_VAdpo.ViewHeight = Math.Abs(dy) + 2
            RefresfPartOfViewRect(l_VAdpo)
        End If
        g.Dispose()
        l_bm.Dispose()
        RefreshGridDirectSlow()
    End Sub
    Private Sub VScrl1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The first value change of a scroll sets the flag, hides the selection animation and
        ' redraws once.
        If UserIsScorlling = False Then
            UserIsScorlling = True
            StopAndHideSelectionAnimationDuringUserInteract()
            RefresfALLViewRect(False, True)
        End If

        Dim nu_dy As Long
        ' The shift is the difference from the last value handled, so changes that arrive in quick
        ' bursts still add up correctly.
        nu_dy = VScrl1.Value - VScrl1_OldValue
        If Not nu_dy = 0 Then
            ScrollY(nu_dy)
            VScrl1_OldValue = VScrl1.Value
            PicImgV.Refresh()
            ' Switching the timer off and on restarts its countdown, so the full redraw happens
            ' only after value changes stop arriving.
            TimerRefreshAfterScroll.Enabled = False
            TimerRefreshAfterScroll.Enabled = True
        End If

    End Sub

    Private Sub HScrl1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If UserIsScorlling = False Then
            UserIsScorlling = True
            StopAndHideSelectionAnimationDuringUserInteract()
            RefresfALLViewRect(False, True)
        End If
        Dim nu_dx As Long
        nu_dx = HScrl1.Value - HScrl1_OldValue
        If Not nu_dx = 0 Then
            ScrollX(nu_dx)
            HScrl1_OldValue = HScrl1.Value
            PicImgV.Refresh()
            TimerRefreshAfterScroll.Enabled = False
            TimerRefreshAfterScroll.Enabled = True
        End If
    End Sub

    Public Property HScroll_Value() As Integer
        Get
            Return HScrl1.Value
        End Get
        Set(ByVal Value As Integer)
            ' Out-of-range values are ignored without notice instead of letting ScrollBar.Value
            ' throw.
            If Value >= HScrl1.Minimum And Value <= HScrl1.Maximum Then
                HScrl1.Value = Value
            End If
        End Set
    End Property

    Public Property VScroll_Value() As Integer
        Get
            Return VScrl1.Value
        End Get
        Set(ByVal Value As Integer)
            If Value >= VScrl1.Minimum And Value <= VScrl1.Maximum Then
                VScrl1.Value = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Clamps a value to the range from Minimum to Maximum - LargeChange + 1, the highest value a
    ''' user can reach on the bar. For example, Maximum 1000 with LargeChange 200 gives 801. The bar
    ''' itself is not changed.
    ''' </summary>
    Private Function LimitVIEWScrollBarValue(ByRef pViewScrollBar As ScrollBar, ByVal RequestedValue As Integer) As Integer
        If RequestedValue < pViewScrollBar.Minimum Then
            RequestedValue = pViewScrollBar.Minimum
        End If
        If RequestedValue > pViewScrollBar.Maximum - (pViewScrollBar.LargeChange - 1) Then
            RequestedValue = pViewScrollBar.Maximum - (pViewScrollBar.LargeChange - 1)
        End If
        LimitVIEWScrollBarValue = RequestedValue
    End Function

End Class
