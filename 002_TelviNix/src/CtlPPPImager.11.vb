' Partial class of the imaging user control that covers viewport clamping, preview rendering,
' display switches, zoom stepping and fitting, and the crop frame life cycle. The shared
' ViewAdapter holds zoom and the real/view rectangles. Zoom methods change it and then call
' FitAndRefreshCtl, RefreshImageTitleText and RefreshRulers before raising ZoomChanged. The crop
' frame is kept as VirtualCropRealRect in image pixels and mirrored into VisibleCropViewRect in
' view pixels. CreateCropRect must create the real frame before RefreshCropRectView can draw it.
' AutoTrimImage and InitCropRect share one detection routine: magic-wand the corner colour,
' invert, take the bounding box, then apply or stage the crop.
#Region "Imports"
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports TelviNix.ClsHourGlass
Imports TelviNix.TelviNix_MDL
Imports TelviNix.TelviNix_MDL.MyUndoRedoHistory
Imports TelviNix.TelviNix_MDL.PPPImage_Adapter
#End Region
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "PPP Control"
#Region "PPP Control > Props"



#Region "CtlProps"

#End Region

#End Region
#Region "PPP Control > Methods"
    ''' <summary>
    ''' Intersects a rectangle in image (real) coordinates with the part of the image currently
    ''' visible. Example with visible real area X=100, Y=50, W=400, H=300 and input (80,60,600,100):
    ''' r.X=100 and r.Y=60; the visible right edge 500 is less than 680, so Width=500-100=400; the
    ''' visible bottom 350 is not less than 160, so Height=60+100-60=100; the result is
    ''' (100,60,400,100).
    ''' </summary>
    Public Function LimitAnyRealRectToViewRect(ByVal l_RealRect As Rectangle) As Rectangle
        ' Syncs the adapter to the picture box first so that RealX/RealWidth describe what is
        ' actually shown now.
        FitViewAdapterToPicImgV()
        With Me
            Dim r As Rectangle

            If .ViewAdapter.RealX > l_RealRect.X Then
                r.X = .ViewAdapter.RealX
            Else
                r.X = l_RealRect.X
            End If

            If .ViewAdapter.RealY > l_RealRect.Y Then
                r.Y = .ViewAdapter.RealY
            Else
                r.Y = l_RealRect.Y
            End If

            If .ViewAdapter.RealX + .ViewAdapter.RealWidth < l_RealRect.Right Then
                r.Width = .ViewAdapter.RealX + .ViewAdapter.RealWidth - r.X
            Else
                r.Width = l_RealRect.X + l_RealRect.Width - r.X
            End If

            If .ViewAdapter.RealY + .ViewAdapter.RealHeight < l_RealRect.Bottom Then
                r.Height = .ViewAdapter.RealY + .ViewAdapter.RealHeight - r.Y
            Else
                r.Height = l_RealRect.Y + l_RealRect.Height - r.Y
            End If

            ' With no overlap, the width or height computed above can be zero or negative; these
            ' floors always return at least a 1x1 rectangle at non-negative coordinates.
            If r.X < 0 Then r.X = 0
            If r.Y < 0 Then r.Y = 0

            If r.Width < 1 Then r.Width = 1
            If r.Height < 1 Then r.Height = 1

            Return r
        End With
    End Function

    ''' <summary>Use this to fetch a preview image used by init dialogs for preview purpose.</summary>
    ''' <param name="PrevMode">Specify the preview mode at which to fetch the image</param>
    ''' <param name="ResizeOutputImageForThumb">If true will force additional resize of the preview image</param>
    Public Function GetPreviewBitmap(ByVal PrevMode As RenderPreviewImageMode, Optional ByVal ResizeOutputImageForThumb As Boolean = False, Optional ByVal OutWi As Integer = -1, Optional ByVal OutHe As Integer = -1) As Bitmap
        ' Tmp1Bmp holds colour, MskBmp holds the mask and Tmp2Bmp is the ARGB result. Each mode
        ' fills Tmp1Bmp and MskBmp with two renders of the same area that differ only in the
        ' eighth argument, which is True for the mask pass.
        Dim Tmp1Bmp As Bitmap
        Dim MskBmp As Bitmap
        Dim OutBmp As Bitmap
        Dim Tmp2Bmp As Bitmap

        Select Case PrevMode
            Case RenderPreviewImageMode.ModeSelectedLayers
                ' The active or selected bound supplies both the bitmap size and the source
                ' offset.
                Dim OutSubSelected As Rectangle = GetActiveOrSelectedBound_bmRect()
                Tmp1Bmp = New Bitmap(OutSubSelected.Width, OutSubSelected.Height, PixelFormat.Format24bppRgb)

                PPPImgActiveFrame.RenderImageIntoBitmap(Tmp1Bmp, OutSubSelected.X, OutSubSelected.Y, Tmp1Bmp.Width, Tmp1Bmp.Height, 1, False, False, True, False, "", 0)
                MskBmp = New Bitmap(OutSubSelected.Width, OutSubSelected.Height, PixelFormat.Format24bppRgb)
                PPPImgActiveFrame.RenderImageIntoBitmap(MskBmp, OutSubSelected.X, OutSubSelected.Y, Tmp1Bmp.Width, Tmp1Bmp.Height, 1, False, True, True, False, "", 0)

            Case RenderPreviewImageMode.ModeEntireImage
                Tmp1Bmp = New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, PixelFormat.Format24bppRgb)

                PPPImgActiveFrame.RenderImageIntoBitmap(Tmp1Bmp, 0, 0, Tmp1Bmp.Width, Tmp1Bmp.Height, 1, False, False, False, False, "", 0)
                MskBmp = New Bitmap(Tmp1Bmp.Width, Tmp1Bmp.Height, PixelFormat.Format24bppRgb)
                PPPImgActiveFrame.RenderImageIntoBitmap(MskBmp, 0, 0, Tmp1Bmp.Width, Tmp1Bmp.Height, 1, False, True, False, False, "", 0)

            Case RenderPreviewImageMode.ModeSelectedArea

                ' Without a selected area nothing is rendered, Tmp1Bmp stays Nothing, and the
                ' function returns Nothing. It also returns Nothing for any mode not listed here.
                If SelectedArea = True Then
                    ' Rebuilds SelAreaMsk_RealMaskSizeLocation and its buffer so that the bounds
                    ' used below match the current selection.
                    Call RefreshSelectedAreaRealMask()

                    Tmp1Bmp = New Bitmap(SelAreaMsk_RealMaskSizeLocation.Width, SelAreaMsk_RealMaskSizeLocation.Height, PixelFormat.Format24bppRgb)
                    PPPImgActiveFrame.RenderImageIntoBitmap(Tmp1Bmp, SelAreaMsk_RealMaskSizeLocation.X, SelAreaMsk_RealMaskSizeLocation.Y, Tmp1Bmp.Width, Tmp1Bmp.Height, 1, False, False, True, False, "", 0)
                    MskBmp = New Bitmap(Tmp1Bmp.Width, Tmp1Bmp.Height, PixelFormat.Format24bppRgb)
                    PPPImgActiveFrame.RenderImageIntoBitmap(MskBmp, SelAreaMsk_RealMaskSizeLocation.X, SelAreaMsk_RealMaskSizeLocation.Y, Tmp1Bmp.Width, Tmp1Bmp.Height, 1, False, True, True, False, "", 0)

                    If Not SelAreaMsk_RealMaskBuffer Is Nothing Then
                        ' Merges the selection mask into the render mask so that pixels outside
                        ' the drawn selection shape also drop out of the alpha.
                        Call BitBltLowValue(MskBmp, SelAreaMsk_RealMaskBuffer, 0, 0, MskBmp.Width, MskBmp.Height, 0, 0, 0)
                    End If
                End If

        End Select



        '##### do this if needed to resize
        If Not Tmp1Bmp Is Nothing AndAlso (ResizeOutputImageForThumb = True And OutWi >= 1 And OutHe >= 1 And (OutWi > Tmp1Bmp.Width Or OutHe > Tmp1Bmp.Height)) Then
            If Not Tmp1Bmp Is Nothing Then
                ResizeBitmap_ForThumb(Tmp1Bmp, OutBmp, OutWi, OutHe, InterpolationMode.HighQualityBicubic)
                ' ResizeBitmap_ForThumb may return the same instance, so the source is disposed
                ' only when a new bitmap was produced.
                If Not OutBmp Is Tmp1Bmp Then Tmp1Bmp.Dispose()
                Tmp1Bmp = OutBmp : OutBmp = Nothing

                If Not MskBmp Is Nothing Then
                    ' The mask gets the same resize so it stays pixel-aligned with the colour
                    ' bitmap for the alpha pass.
                    ResizeBitmap_ForThumb(MskBmp, OutBmp, OutWi, OutHe, InterpolationMode.HighQualityBicubic)
                    If Not OutBmp Is MskBmp Then MskBmp.Dispose()
                    MskBmp = OutBmp : OutBmp = Nothing
                End If
            End If
        End If


        'apply alpha mask
        If Not Tmp1Bmp Is Nothing And Not MskBmp Is Nothing Then
            ' The 24bpp render has no alpha channel, so it is copied into a 32bppArgb bitmap
            ' before the mask is written into that bitmap's alpha.
            Tmp2Bmp = CloneBitmapArea(Tmp1Bmp, New Rectangle(0, 0, Tmp1Bmp.Width, Tmp1Bmp.Height), PixelFormat.Format32bppArgb)
            Tmp1Bmp.Dispose()
            Tmp1Bmp = Nothing
            Call SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(Tmp2Bmp, MskBmp, 0, 0, Tmp2Bmp.Width, Tmp2Bmp.Height, 0, 0, 0)
            MskBmp.Dispose()
            MskBmp = Nothing
        End If

        '##### return output
        Return Tmp2Bmp
    End Function

#Region "Imager > Props"


    Public Property Switch_ShowGrid() As Boolean
        Get
            Return l_Switch_ShowGrid
        End Get
        Set(ByVal Value As Boolean)
            ' Each display switch only stores its flag and redraws; nothing else reads the flag
            ' here.
            l_Switch_ShowGrid = Value
            Call RefresfALLViewRect(False, True, False, 1)
        End Set
    End Property
    Public Property Switch_ShowRulers() As Boolean
        Get
            Return l_Switch_ShowRulers
        End Get
        Set(ByVal Value As Boolean)
            l_Switch_ShowRulers = Value

            'with Clientsize change
            Call FitAndRefreshCtl(-1, -1, True)

            'no size change just ofset change
            Call RefresfALLViewRect(False, True, False, 1)

            'refresh rulers
            Call RefreshRulers()


            ' Zoom has not changed, but listeners are notified so that anything sized from the
            ' view can recompute.
            RaiseEvent ZoomChanged(Me.ViewAdapter.Zoom)
        End Set
    End Property
    Public Property Switch_AxisLines() As Boolean
        Get
            Return l_Switch_AxisLines
        End Get
        Set(ByVal Value As Boolean)
            l_Switch_AxisLines = Value
            Call RefresfALLViewRect(False, True, False, 1)
        End Set
    End Property
    Public Property Switch_ShowBrushEraserShade() As Boolean
        Get
            Return l_Switch_ShowBrushEraserShade
        End Get
        Set(ByVal Value As Boolean)
            l_Switch_ShowBrushEraserShade = Value

            ' Redraws only when a frame with at least one layer exists. Exceptions from the redraw
            ' are swallowed so that setting the flag never fails.
            If Not PPPImgActiveFrame Is Nothing AndAlso PPPImgActiveFrame.GetLayersCount > 0 Then
                Try
                    Call RefresfALLViewRect(False, True, False, 1)
                Catch ex As Exception
                End Try
            End If
        End Set
    End Property


#End Region
#Region "Viewport > Properties"
#Region "Viewport > Properties > ZOOM"
    ''' <summary>
    ''' Steps zoom up and snaps it to a multiple of the step. Below 200 the step is ZoomSteps; from
    ''' 200 upward it is 100. From 250: 250+100=350, Int(3.5)*100=300. Snapping can move the value
    ''' less than a full step.
    ''' </summary>
    Public Sub ZoomIn(Optional ByVal ScrollToRealX As Long = -1, Optional ByVal ScrollToRealY As Long = -1)
        ' Zooming is ignored while a drag is in progress, so the view does not change under the
        ' pointer.
        If ControlInDragProccess Then Exit Sub

        Dim ZoomStepShift As Double = IIf(Me.ViewAdapter.Zoom < 200, ZoomSteps, 100)
        Dim OldZoomValue As Long = Me.ViewAdapter.Zoom
        If Me.ViewAdapter.Zoom < MaxZoomValue Then
            Me.ViewAdapter.Zoom += ZoomStepShift
        End If

        ' Int floors, so the result is the largest step multiple not above the new value, then
        ' clamped to MinZoomValue..MaxZoomValue.
        Dim Normalize As Integer = Int(Me.ViewAdapter.Zoom / ZoomStepShift) * ZoomStepShift
        If Normalize > MaxZoomValue Then Normalize = MaxZoomValue
        If Normalize < MinZoomValue Then Normalize = MinZoomValue
        Me.ViewAdapter.Zoom = Normalize

        ' The refresh chain and ZoomChanged run only when the snapped zoom differs from the
        ' starting value.
        If OldZoomValue <> Me.ViewAdapter.Zoom Then
            Call FitAndRefreshCtl(ScrollToRealX, ScrollToRealY, True)
            Call RefreshImageTitleText()
            Call RefreshRulers()

            RaiseEvent ZoomChanged(Me.ViewAdapter.Zoom)
        End If
    End Sub
    ''' <summary>
    ''' Mirror of ZoomIn. The threshold is &lt;= 200 here, so from exactly 200 the step down is
    ''' ZoomSteps while ZoomIn from 200 steps by 100. From 300: 300-100=200, Int(2)*100=200.
    ''' </summary>
    Public Sub ZoomOut(Optional ByVal ScrollToRealX As Long = -1, Optional ByVal ScrollToRealY As Long = -1)
        If ControlInDragProccess Then Exit Sub

        Dim ZoomStepShift As Double = IIf(Me.ViewAdapter.Zoom <= 200, ZoomSteps, 100)
        Dim OldZoomValue As Long = Me.ViewAdapter.Zoom
        If Me.ViewAdapter.Zoom > MinZoomValue Then
            Me.ViewAdapter.Zoom -= ZoomStepShift
        End If

        Dim Normalize As Integer = Int(Me.ViewAdapter.Zoom / ZoomStepShift) * ZoomStepShift
        If Normalize > MaxZoomValue Then Normalize = MaxZoomValue
        If Normalize < MinZoomValue Then Normalize = MinZoomValue
        Me.ViewAdapter.Zoom = Normalize


        ' A zoom that shrinks the view below one pixel in either axis is undone and nothing is
        ' refreshed.
        If Me.ViewAdapter.ViewWidth < 1 Or Me.ViewAdapter.ViewHeight < 1 Then
            Me.ViewAdapter.Zoom = OldZoomValue
            Exit Sub
        End If

        If OldZoomValue <> Me.ViewAdapter.Zoom Then
            Call FitAndRefreshCtl(ScrollToRealX, ScrollToRealY, True)
            Call RefreshImageTitleText()
            Call RefreshRulers()

            RaiseEvent ZoomChanged(Me.ViewAdapter.Zoom)
        End If
    End Sub
    Public ReadOnly Property AbsZoomRatio() As Double
        Get
            Return Me.ViewAdapter.Abs_Zoom_Ratio
        End Get
    End Property
    ''' <summary>
    ''' Setting Zoom goes through SetCustomZoom, so it gets the same drag guard and view-size check
    ''' but no step snapping or Min/Max clamp.
    ''' </summary>
    Public Property Zoom() As Double
        Get
            Return Me.ViewAdapter.Zoom
        End Get
        Set(ByVal value As Double)
            SetCustomZoom(value)
        End Set
    End Property
    ''' <summary>
    ''' Applies an arbitrary zoom and optionally scrolls to a real-image point (-1 means keep the
    ''' current scroll).
    ''' </summary>
    Public Sub SetCustomZoom(ByVal ZoomValue As Double, Optional ByVal ScrollToRealX As Long = -1, Optional ByVal ScrollToRealY As Long = -1)
        If ControlInDragProccess Then Exit Sub

        Dim OldZoomValue As Long
        OldZoomValue = Me.ViewAdapter.Zoom
        Me.ViewAdapter.Zoom = ZoomValue

        If Me.ViewAdapter.ViewWidth < 1 Or Me.ViewAdapter.ViewHeight < 1 Then
            Me.ViewAdapter.Zoom = OldZoomValue
            Exit Sub
        End If

        ' A refresh also happens with an unchanged zoom when a scroll target is given;
        ' AutoFocusAndFit relies on this to recentre.
        If OldZoomValue <> Me.ViewAdapter.Zoom Or ScrollToRealX <> -1 Or ScrollToRealY <> -1 Then
            Call FitAndRefreshCtl(ScrollToRealX, ScrollToRealY, True)
            Call RefreshImageTitleText()
            Call RefreshRulers()

            RaiseEvent ZoomChanged(Me.ViewAdapter.Zoom)
        End If
    End Sub
    ''' <summary>
    ''' Picks a zoom that fits the whole frame into the control with a 6% margin. Example: an image
    ''' 2000x1000 in a 1000x800 control gives ratio 2 and height 500, which fits, so
    ''' ReqZoom=Round(0.94*0.5*100)=47.
    ''' </summary>
    Public Sub AutoFit(Optional ByVal FitOnlyImagesLargerThenContainerViewSize As Boolean = False)
        If Not Me.PPPImgActiveFrame Is Nothing Then
            Dim ImageViewFrameWith As Double = Me.Width
            Dim ImageViewFrameHeight As Double
            Dim PercentRatio As Double = Me.PPPImgActiveFrame.ImageRealWidth / ImageViewFrameWith
            ImageViewFrameHeight = Me.PPPImgActiveFrame.ImageRealHeight / PercentRatio
            ' If fitting by width leaves the image too tall, the ratio is recomputed from height
            ' instead, so the tighter axis wins.
            If ImageViewFrameHeight > Me.Height Then
                ImageViewFrameHeight = Me.Height
                PercentRatio = Me.PPPImgActiveFrame.ImageRealHeight / ImageViewFrameHeight
            End If

            Dim ReqZoom As Double = Math.Round(0.94 * (1 / PercentRatio) * 100)

            'complete zoom to fit
            If FitOnlyImagesLargerThenContainerViewSize = False Then
                Call SetCustomZoom(ReqZoom)

                'only if image is larger then the container
            Else
                ' In this mode only images larger than the control are shrunk; anything else is
                ' shown at 100%.
                If ReqZoom < 100 And (Me.PPPImgActiveFrame.ImageRealWidth > Me.Width Or Me.PPPImgActiveFrame.ImageRealHeight > Me.Height) Then
                    Call SetCustomZoom(ReqZoom)
                Else
                    Call SetCustomZoom(100)
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Zooms and scrolls so that the current focus fits in the view. The focus is the selected
    ''' area, else the union of the selected objects' bounds, else the active object.
    ''' </summary>
    Public Sub AutoFocusAndFit(Optional ByVal RefreshSelectedAreaMask As Boolean = True)
        If RefreshSelectedAreaMask = True Then
            Call RefreshSelectedAreaRealMask()
        End If

        Dim fx1 As Integer
        Dim fy1 As Integer
        Dim fx2 As Integer
        Dim fy2 As Integer

        Dim fWi As Integer
        Dim fHe As Integer

        If SelectedArea = True Then
            fx1 = SelAreaMsk_RealMaskSizeLocation.X
            fy1 = SelAreaMsk_RealMaskSizeLocation.Y
            fWi = SelAreaMsk_RealMaskSizeLocation.Width
            fHe = SelAreaMsk_RealMaskSizeLocation.Height
        Else
            If SelectedObjectsCount > 0 Then
                ' The union starts inverted (left/top at frame size, right/bottom at 0) so that
                ' the first object's bounds replace these seeds.
                fx1 = ActiveFrameWidthPx
                fy1 = ActiveFrameHeightPx
                fx2 = 0
                fy2 = 0

                Dim SelObjIdx As Integer
                Dim SelObjRef As Cls2010VectorialObject
                For SelObjIdx = 1 To Me.PPPSelectedObjectsClc.Count
                    SelObjRef = Me.PPPSelectedObjectsClc(SelObjIdx)
                    If SelObjRef.bmScreenLeft < fx1 Then fx1 = SelObjRef.bmScreenLeft
                    If SelObjRef.bmScreenTop < fy1 Then fy1 = SelObjRef.bmScreenTop

                    If SelObjRef.bmScreenRight > fx2 Then fx2 = SelObjRef.bmScreenRight
                    If SelObjRef.bmScreenBottom > fy2 Then fy2 = SelObjRef.bmScreenBottom
                    SelObjRef = Nothing
                Next
                ' Right and bottom are inclusive pixel edges, hence the +1.
                fWi = fx2 - fx1 + 1
                fHe = fy2 - fy1 + 1
            Else
                fx1 = Me.ActiveVObjRef.bmScreenLeft
                fy1 = Me.ActiveVObjRef.bmScreenTop
                fWi = Me.ActiveVObjRef.bmScreenWidth
                fHe = Me.ActiveVObjRef.bmScreenHeight
            End If
        End If

        ' Clamps the target rectangle inside the frame, so the scroll centre and size computed
        ' below stay within the image.
        If fx1 < 0 Then fx1 = 0
        If fy1 < 0 Then fy1 = 0
        If fx1 > ActiveFrameWidthPx Then fx1 = ActiveFrameWidthPx
        If fy1 > ActiveFrameHeightPx Then fy1 = ActiveFrameHeightPx

        If fWi > ActiveFrameWidthPx Then fWi = ActiveFrameWidthPx
        If fHe > ActiveFrameHeightPx Then fHe = ActiveFrameHeightPx
        If fx1 + fWi > ActiveFrameWidthPx Then fWi = ActiveFrameWidthPx - fx1
        If fy1 + fHe > ActiveFrameHeightPx Then fHe = ActiveFrameHeightPx - fy1

        ' A clone of the adapter with the target as its real rectangle reports how large the
        ' target would be in view pixels at the current zoom, without touching the live adapter.
        Dim FuturViewAdapter As New ClsViewAdapter
        Call Me.ViewAdapter.ClonViewAdapterTo(FuturViewAdapter)
        FuturViewAdapter.RealX = fx1
        FuturViewAdapter.RealY = fy1
        FuturViewAdapter.RealWidth = fWi
        FuturViewAdapter.RealHeight = fHe

        Dim DeltaWiPerc As Double = 0
        Dim DeltaHePerc As Double = 0
        Dim DeltaMinPerc As Double = 0

        ' A ratio is set only for an axis where the target would overflow the view; an axis that
        ' fits keeps 0.
        If FuturViewAdapter.ViewWidth > Me.ViewAdapter.ViewWidth Then
            DeltaWiPerc = CDbl(Me.ViewAdapter.ViewWidth) / CDbl(FuturViewAdapter.ViewWidth)
        End If
        If FuturViewAdapter.ViewHeight > Me.ViewAdapter.ViewHeight Then
            DeltaHePerc = CDbl(Me.ViewAdapter.ViewHeight) / CDbl(FuturViewAdapter.ViewHeight)
        End If

        ' The smaller ratio is the one that makes both axes fit.
        If DeltaWiPerc > 0 And DeltaHePerc > 0 Then
            DeltaMinPerc = Min(DeltaWiPerc, DeltaHePerc)
        ElseIf DeltaWiPerc > 0 Then
            DeltaMinPerc = DeltaWiPerc
        ElseIf DeltaHePerc > 0 Then
            DeltaMinPerc = DeltaHePerc
        End If

        If DeltaMinPerc > 0 Then
            ' Shrinks the zoom by the ratio and floors it to a multiple of 10. Example: zoom 200
            ' with the target 1600 view px wide in an 800 px view gives 0.5, and
            ' Int(100/10)*10=100. The second and third arguments centre the view on the target.
            Call SetCustomZoom(Int((Me.Zoom * DeltaMinPerc) / 10) * 10, fx1 + fWi / 2, fy1 + fHe / 2)
        Else
            ' The target already fits, so zoom is kept and only the scroll moves to its centre.
            Call SetCustomZoom(Me.Zoom, fx1 + fWi / 2, fy1 + fHe / 2)
        End If
    End Sub

#Region "Obsolete"
    ''' <summary>
    ''' Steps an integer Abs_Zoom up to 16. Value 0 is never kept: from -1 the step gives 0, which
    ''' is forced to 1.
    ''' </summary>
    Public Sub ZoomIn_Old16082012(Optional ByVal ScrollToRealX As Long = -1, Optional ByVal ScrollToRealY As Long = -1)
        Dim OldZoomValue As Long
        OldZoomValue = Me.ViewAdapter.Abs_Zoom
        If Me.ViewAdapter.Abs_Zoom < 16 Then
            Me.ViewAdapter.Abs_Zoom += 1
        End If
        If Me.ViewAdapter.Abs_Zoom = -1 Or Me.ViewAdapter.Abs_Zoom = 0 Then
            Me.ViewAdapter.Abs_Zoom = 1
        End If

        If OldZoomValue <> Me.ViewAdapter.Abs_Zoom Then
            Call FitAndRefreshCtl(ScrollToRealX, ScrollToRealY, True)
            Call RefreshImageTitleText()
        End If
    End Sub
    ''' <summary>
    ''' Steps Abs_Zoom down to -16, skipping 0: from 1 the step gives 0, which becomes -1, and a
    ''' value of 1 is also forced to -1. A view smaller than one pixel restores the old value.
    ''' </summary>
    Public Sub ZoomOut_Old16082012(Optional ByVal ScrollToRealX As Long = -1, Optional ByVal ScrollToRealY As Long = -1)
        Dim OldZoomValue As Long
        OldZoomValue = Me.ViewAdapter.Abs_Zoom
        If Me.ViewAdapter.Abs_Zoom > -16 Then
            Me.ViewAdapter.Abs_Zoom -= 1
        End If
        If Me.ViewAdapter.Abs_Zoom = 1 Or Me.ViewAdapter.Abs_Zoom = 0 Then
            Me.ViewAdapter.Abs_Zoom = -1
        End If


        If Me.ViewAdapter.ViewWidth < 1 Or Me.ViewAdapter.ViewHeight < 1 Then
            Me.ViewAdapter.Abs_Zoom = OldZoomValue
            Exit Sub
        End If

        If OldZoomValue <> Me.ViewAdapter.Abs_Zoom Then
            Call FitAndRefreshCtl(ScrollToRealX, ScrollToRealY, True)
            Call RefreshImageTitleText()
        End If
    End Sub
#End Region
#End Region
#Region "Viewport > Properties > CROP"
    ''' <summary>
    ''' Snapshot of the current crop frame in image coordinates; CropFrameValid is False when no
    ''' frame exists.
    ''' </summary>
    Public ReadOnly Property CropInfo() As CropFrameInfo
        Get
            If VirtualCropRealRect Is Nothing Then
                Return New CropFrameInfo() With {.CropFrameValid = False}
            Else
                Dim LocalFrame As New CropFrameInfo() With {.CropFrameValid = True}

                LocalFrame.CromFrameRect.X = VirtualCropRealRect.x1
                LocalFrame.CromFrameRect.Y = VirtualCropRealRect.y1
                LocalFrame.CromFrameRect.Width = VirtualCropRealRect.Width
                LocalFrame.CromFrameRect.Height = VirtualCropRealRect.Height
                LocalFrame.CropFrameAngle = VirtualCropRealRect.Angle

                Return LocalFrame
            End If
        End Get
    End Property
#End Region
#End Region
#End Region
#End Region
#Region "PPP Control Editing > Methods"

    ''' <summary>
    ''' Detects the uniform border around the image and crops to its content immediately.
    ''' </summary>
    Public Sub AutoTrimImage()
        ' The hourglass object lives for the whole method.
        Dim HG As New ClsHourGlass

        Dim PickX As Long = 0
        Dim PickY As Long = 0

        Dim PickWi As Long = ActiveFrameWidthPx
        Dim PickHe As Long = ActiveFrameHeightPx

        ' Frames over 16,000,000 pixels are skipped: 4000x4000 is exactly the limit and runs,
        ' 4001x4000 does not.
        If (PickWi * PickHe) > 16000000 Then Exit Sub

        Dim A As New BelviVex.ClassBitmapFunctions1


        Dim OutBufferBmp As New Bitmap(PickWi, PickHe, PixelFormat.Format24bppRgb)

        Dim LocalBmp As Bitmap
        Dim LocalBmp2 As Bitmap

        ' First pass renders colour, second pass renders the mask (eighth argument True) for the
        ' same area.
        Call PPPImgActiveFrame.RenderImageIntoBitmap(LocalBmp, PickX, PickY, PickWi, PickHe, 1, False, False, False, False, "", 0)
        Call PPPImgActiveFrame.RenderImageIntoBitmap(LocalBmp2, PickX, PickY, PickWi, PickHe, 1, False, True, False, False, "", 0)


        Dim LocalTolerance As Integer = 30

        ' The top-left pixel is taken as the background colour to grow from.
        Dim ColBase As Color = LocalBmp.GetPixel(0, 0)
        ' Weighted brightness whose weights sum to 1.0, so white (255,255,255) gives 255 and black
        ' gives 0.
        Dim PickBrightness As Integer = 0.011 * ColBase.B + 0.813 * ColBase.G + 0.176 * ColBase.R


        ' Selects, from (0,0), pixels within 30 of the reference brightness and within 30 on each
        ' of R, G and B, writing the result into OutBufferBmp.
        Call A.MagicWandSelectBrightnessLMaskAll(OutBufferBmp, LocalBmp, LocalBmp2, 0, 0, PickBrightness, LocalTolerance, ColBase.R, ColBase.G, ColBase.B, LocalTolerance, LocalTolerance, LocalTolerance, 0, 0, 0, 0)

        LocalBmp.Dispose()
        LocalBmp = Nothing
        LocalBmp2.Dispose()
        LocalBmp2 = Nothing
        ' The two full-frame renders can be large, so they are released and a collection is forced
        ' before further bitmap work.
        GC.Collect()

        ' Inverting turns the background selection into a content selection, whose bounding box is
        ' the trim rectangle.
        A.NegativeBitmap(OutBufferBmp, 0)
        Dim CardRect As Rectangle = A.SelectionRectBoundDetect(OutBufferBmp)

        If (CardRect.Width > 0) And (CardRect.Height > 0) Then
            ' Crops only when the content is more than 5 px narrower or shorter than the frame, so
            ' near-full-size detections leave the image alone.
            If (CardRect.Width < ActiveFrameWidthPx - 5) Or (CardRect.Height < ActiveFrameHeightPx - 5) Then

                ' A temporary crop-frame object carries the rectangle into the private ApplyCrop
                ' overload, which records it with history and refresh enabled by default.
                Dim vObj As New Cls2010VectorialObject(False)
                vObj.SystemObjectType = Cls2010VectorialObject.SystemObjects.CropRectFrame
                vObj.CreateVShape(CardRect.Width, CardRect.Height, 1, 100, 0, 100, 100, 1, ShapeDrawStyle.WinLICompatibilityMode, 0, "0", Nothing, Nothing, 0, DashStyle.Solid, DashCap.Flat)
                vObj.x1 = CardRect.X
                vObj.y1 = CardRect.Y
                vObj.Angle = 0
                Call ApplyCrop(vObj)
            End If
        End If

        OutBufferBmp.Dispose()
        OutBufferBmp = Nothing
    End Sub

    ''' <summary>
    ''' Same detection as AutoTrimImage, but it only places a crop frame for the user to adjust
    ''' instead of cropping.
    ''' </summary>
    Public Sub InitCropRect(Optional ByVal ScanInsideCurrentCropRect As Boolean = False)
        Dim HG As New ClsHourGlass


        Dim PickX As Long = 0
        Dim PickY As Long = 0

        Dim PickWi As Long = ActiveFrameWidthPx
        Dim PickHe As Long = ActiveFrameHeightPx

        ' When asked and a frame exists, scanning is limited to the current frame's screen bounds.
        If (Not (VirtualCropRealRect Is Nothing)) And ScanInsideCurrentCropRect = True Then
            PickX = VirtualCropRealRect.bmScreenLeft
            PickY = VirtualCropRealRect.bmScreenTop
            PickWi = VirtualCropRealRect.bmScreenWidth
            PickHe = VirtualCropRealRect.bmScreenHeight
        End If


        If (PickWi * PickHe) > 16000000 Then Exit Sub

        Dim A As New BelviVex.ClassBitmapFunctions1


        Dim OutBufferBmp As New Bitmap(PickWi, PickHe, PixelFormat.Format24bppRgb)

        Dim LocalBmp As Bitmap
        Dim LocalBmp2 As Bitmap

        Call PPPImgActiveFrame.RenderImageIntoBitmap(LocalBmp, PickX, PickY, PickWi, PickHe, 1, False, False, False, False, "", 0)
        Call PPPImgActiveFrame.RenderImageIntoBitmap(LocalBmp2, PickX, PickY, PickWi, PickHe, 1, False, True, False, False, "", 0)


        Dim LocalTolerance As Integer = 30

        Dim ColBase As Color = LocalBmp.GetPixel(0, 0)
        Dim PickBrightness As Integer = 0.011 * ColBase.B + 0.813 * ColBase.G + 0.176 * ColBase.R


        Call A.MagicWandSelectBrightnessLMaskAll(OutBufferBmp, LocalBmp, LocalBmp2, 0, 0, PickBrightness, LocalTolerance, ColBase.R, ColBase.G, ColBase.B, LocalTolerance, LocalTolerance, LocalTolerance, 0, 0, 0, 0)

        LocalBmp.Dispose()
        LocalBmp = Nothing
        LocalBmp2.Dispose()
        LocalBmp2 = Nothing
        GC.Collect()


        A.NegativeBitmap(OutBufferBmp, 0)
        Dim CardRect As Rectangle = A.SelectionRectBoundDetect(OutBufferBmp)


        If (CardRect.Width > 0) And (CardRect.Height > 0) Then
            If (CardRect.Width < ActiveFrameWidthPx - 5) Or (CardRect.Height < ActiveFrameHeightPx - 5) Then
                ' Detection coordinates are relative to the scanned area, so the pick offset is
                ' added back to get image coordinates. The 5 px test above still compares against
                ' the full frame, not the scanned area.
                Call CreateCropRect(CardRect.X + PickX, CardRect.Y + PickY, CardRect.Width, CardRect.Height)
            End If
        End If

        OutBufferBmp.Dispose()
        OutBufferBmp = Nothing


        RaiseEvent RefeshParentToolbars()
    End Sub
    ''' <summary>
    ''' Builds the largest crop rectangle that GetOptimizedCropForAngleRect returns for the given
    ''' rotation and centres it on the frame.
    ''' </summary>
    Private Sub CreateAngleBasedCropRect(ByVal BaseAngleDeg As Double, Optional ByVal RefreshCropFrameView As Boolean = True)
        Dim AutoCropWi As Double, AutoCropHe As Double

        Call GetOptimizedCropForAngleRect(ActiveFrameWidthPx, ActiveFrameHeightPx, BaseAngleDeg, AutoCropWi, AutoCropHe)

        ' The view refresh is deferred (False) until the angle and centre are set, so the frame is
        ' never drawn at a wrong pose.
        Call CreateCropRect(0, 0, AutoCropWi, AutoCropHe, False)

        VirtualCropRealRect.Angle = BaseAngleDeg
        VirtualCropRealRect.xCenter = ActiveFrameWidthPx / 2
        VirtualCropRealRect.yCenter = ActiveFrameHeightPx / 2
        If RefreshCropFrameView = True Then
            Call RefreshCropRectView()
        End If

        RaiseEvent RefeshParentToolbars()
    End Sub
    ''' <summary>
    ''' The first call creates the real crop frame, filled solid white, plus a clone that serves as
    ''' its on-screen counterpart. Later calls only update the real frame, whose on-screen copy is
    ''' repositioned by RefreshCropRectView.
    ''' </summary>
    Public Sub CreateCropRect(ByVal CropRect_RealX As Integer, ByVal CropRect_RealY As Integer, ByVal CropRect_RealWi As Integer, ByVal CropRect_RealHe As Integer, Optional ByVal RefreshCropView As Boolean = True, Optional ByVal CropRectAngle As Double = 0, Optional ByVal AutoCenterCropView As Boolean = False)
        If VirtualCropRealRect Is Nothing Then
            Dim tmpPenFill As New Cls2010Styles(True)
            tmpPenFill.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
            tmpPenFill.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)

            VirtualCropRealRect = New Cls2010VectorialObject(False)
            VirtualCropRealRect.SystemObjectType = Cls2010VectorialObject.SystemObjects.CropRectFrame
            Call VirtualCropRealRect.CreateVShape(CropRect_RealWi, CropRect_RealHe, 1, 100, 0, 100, 100, 1, ShapeDrawStyle.WinLICompatibilityMode, 0, "0", tmpPenFill, Nothing, 0, DashStyle.Solid, DashCap.Flat)
            VirtualCropRealRect.x1 = CropRect_RealX
            VirtualCropRealRect.y1 = CropRect_RealY
            VirtualCropRealRect.Angle = CropRectAngle
            tmpPenFill = Nothing

            VisibleCropViewRect = New Cls2010VectorialObject(False)
            VirtualCropRealRect.CloneTo(VisibleCropViewRect, False, False, False, False)
        Else
            ' Angle is set before size and position, matching the order used on creation.
            VirtualCropRealRect.Angle = CropRectAngle
            VirtualCropRealRect.Width = CropRect_RealWi
            VirtualCropRealRect.Height = CropRect_RealHe
            VirtualCropRealRect.x1 = CropRect_RealX
            VirtualCropRealRect.y1 = CropRect_RealY
        End If

        ' Centring runs after x1/y1 are set, so it overrides the requested position.
        If AutoCenterCropView = True Then
            VirtualCropRealRect.xCenter = ActiveFrameWidthPx / 2
            VirtualCropRealRect.yCenter = ActiveFrameHeightPx / 2
        End If
        If RefreshCropView = True Then
            Call RefreshCropRectView()
        End If

        RaiseEvent RefeshParentToolbars()
    End Sub
    ''' <summary>
    ''' Maps the real crop frame into view coordinates, overlays it on the displayed image, and
    ''' draws its handles. In preview mode the overlay is skipped but the view copy and handles are
    ''' still updated.
    ''' </summary>
    Private Sub RefreshCropRectView(Optional ByVal RenderPreviewMode As Boolean = False)
        If Not VirtualCropRealRect Is Nothing Then
            Dim CropView As ClsViewAdapter

            'fix crop in view coord
            Call ViewAdapter.ClonViewAdapterTo(CropView)
            CropView.RealX = VirtualCropRealRect.x1
            CropView.RealY = VirtualCropRealRect.y1
            CropView.RealWidth = VirtualCropRealRect.Width
            CropView.RealHeight = VirtualCropRealRect.Height
            ' Subtracting the live adapter's view offset makes the frame position relative to the
            ' picture box rather than the whole zoomed image.
            CropView.ViewX = CropView.ViewX - ViewAdapter.ViewX
            CropView.ViewY = CropView.ViewY - ViewAdapter.ViewY

            'set view info
            VisibleCropViewRect.Angle = VirtualCropRealRect.Angle
            VisibleCropViewRect.Width = CropView.ViewWidth
            VisibleCropViewRect.Height = CropView.ViewHeight
            VisibleCropViewRect.x1 = CropView.ViewX
            VisibleCropViewRect.y1 = CropView.ViewY

            If RenderPreviewMode = False Then
                'render view crop frame into bmp
                Dim NewTmpTakeBmp As Bitmap = Nothing
                Dim NewTmpRetBmp As Bitmap = Nothing
                Call VisibleCropViewRect.RenderObjectTobitmap(NewTmpTakeBmp, NewTmpRetBmp, VObj_RenderState.VObj_RenderState_Busy, True, Nothing, False, False, False)
                NewTmpTakeBmp = Nothing

                ' The rendered frame is drawn at its screen position onto a canvas the size of the
                ' picture box.
                Dim RezBmp As New Bitmap(PicImgV.Width, PicImgV.Height, PixelFormat.Format24bppRgb)
                Using RezGr As Graphics = Graphics.FromImage(RezBmp)
                    Call RezGr.DrawImage(NewTmpRetBmp, VisibleCropViewRect.bmScreenLeft, VisibleCropViewRect.bmScreenTop)
                End Using
                NewTmpRetBmp = Nothing

                'dark the entire image
                Dim RezNegMask As New Bitmap(PicImgV.Width, PicImgV.Height, PixelFormat.Format24bppRgb)
                Using NegGr As Graphics = Graphics.FromImage(RezNegMask), NegBrush As New HatchBrush(HatchStyle.DiagonalCross, Color.FromArgb(255, 128, 128, 128), Color.FromArgb(255, 64, 64, 64))
                    Call NegGr.FillRectangle(NegBrush, 0, 0, RezNegMask.Width, RezNegMask.Height)
                End Using

                Dim tMsk As New BelviVex.ClassBitmapFunctions1

                ' The inverted frame canvas serves as the mask that decides where the hatch
                ' pattern is blended into the displayed image.
                Call tMsk.NegativeBitmap(RezBmp)

                Call tMsk.PosAlphaMaskBlt24_WithZoom(PicImgV.Image, PicImgV.Image, RezNegMask, RezBmp, 0, 0, PicImgV.Image.Width, PicImgV.Image.Height, 0, 0, 0, 0, 5, 1, 0, 220, 0)
                RezNegMask.Dispose()
                RezBmp.Dispose()
            End If


            'If a frame was set create the controls
            If Not VirtualCropRealRect Is Nothing Then
                ' Adds the move, resize and rotate handles on the real frame so the user can edit
                ' it.
                Call Draw_VObj_MoveResizeRotateInterface(VirtualCropRealRect, False, True)
            End If
        End If
    End Sub
    Public Sub ClearCropRect()
        ' Only the real frame is dropped; the next CreateCropRect sees Nothing and builds a new
        ' frame and view copy.
        VirtualCropRealRect = Nothing
        Call Me.RefresfALLViewRect(True, True, False, 1)

        RaiseEvent RefeshParentToolbars()
    End Sub

    Public Sub ApplyCrop()
        If Not VirtualCropRealRect Is Nothing Then
            Call ApplyCrop(VirtualCropRealRect)
        End If
    End Sub
    ''' <summary>
    ''' Like the parameterless overload, acts only when a crop frame exists and crops to that frame.
    ''' </summary>
    Public Sub ApplyCrop(ByRef l_CropRealRectInfo As Cls2010CurveVectorialObj)
        If Not VirtualCropRealRect Is Nothing Then
            Call ApplyCrop(VirtualCropRealRect)
        End If
    End Sub
    ''' <summary>
    ''' Wraps the crop in a ClsCropActionCommand and hands it to the command-based overload, passing
    ''' along the refresh and history flags.
    ''' </summary>
    Private Sub ApplyCrop(ByRef l_CropObjProperties As Cls2010VectorialObject, Optional ByVal AddActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        Dim l_CropAction As New ClsCropActionCommand
        Call l_CropAction.SetActionCommand(l_CropObjProperties)
        Call ApplyCrop(l_CropAction, RefreshView, AddActionToHistory, True)
        l_CropAction = Nothing
    End Sub


#Region "EFFECTS"

#End Region
#End Region

End Class
