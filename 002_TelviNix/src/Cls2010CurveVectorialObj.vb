Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class Cls2010CurveVectorialObj
    Implements IDisposable
    Private disposedValue As Boolean
    'System sys attributes
    Public NameS As String
    ''' <summary>
    ''' Default 2, and part of SurfaceSecurityBorder.
    ''' </summary>
    Public l_SurfaceSecurityBorder As Long

    Private CurveLineType As CurveType
    Private CurvePointsPre() As PointF   'User points coords pre-transformtion to path coords

    Private l_ClosedCurve As Boolean = False 'Hold true in case of closed curve (ex polygon, circle or elipse)

    'Shape Real Size
    Private l_Width As Long   '-height => from right to left
    Private l_Height As Long  '-height => from bottom to top

    ''' <summary>
    ''' Degrees; at 0 the draw rectangle is the plain width and height.
    ''' </summary>
    Public Angle As Double

    'Fill & Draw Attributes
    Public CurveLineW As Double
    Public FillOpc As Long

    Public CurveSCap As LineCap
    Public CurveECap As LineCap
    Public CurveJoinLinesMode As LineJoin = Drawing2D.LineJoin.Miter
    Public CurveDashStyle As DashStyle
    Public CurveDashCap As DashCap

    ''' <summary>
    ''' Only 1 turns on anti-aliasing when rendering.
    ''' </summary>
    Public AntiAlias As Integer

    Public Density As Long
    Public Feather As Long
    Public SharpCurveFeather As Long
    Public AutoTrackCurveAngle As Boolean

    ''' <summary>
    ''' For an open curve this is the whole stroke style, and for a closed curve it is the outline
    ''' style.
    ''' </summary>
    Public CurveFillStyle As Cls2010Styles

    Public DrawStyle As ShapeDrawStyle
    Public CurveClosedPathFillStyle As Cls2010Styles 'Fill style for close curve
    Public GradFlipH As Boolean
    Public GradFlipV As Boolean

    'Effects attributes
    Public EffectsSecurityBorder As Long

    ''' <summary>
    ''' -1 means no point is active.
    ''' </summary>
    Private ActiveCurvePointIDX As Long = -1

    'Paths Classes:
    Private CurvePathData As Cls2010PathVectorial

    Private CurvePathTensValue As Single = 0.5

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            'dispose managed objects
            If (Me.CurveFillStyle IsNot Nothing) Then
                Me.CurveFillStyle.Dispose()
                Me.CurveFillStyle = Nothing
            End If
            If (Me.CurveClosedPathFillStyle IsNot Nothing) Then
                Me.CurveClosedPathFillStyle.Dispose()
                Me.CurveClosedPathFillStyle = Nothing
            End If
        End If
        ' Once this is set, a second call does nothing.
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' do not change this code.  put "cleanup" code in Dispose(ByVal disposing As Boolean) above.
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Sub New()
        NameS = "Deafult Curve"

        CurveFillStyle = New Cls2010Styles(True)
        CurveClosedPathFillStyle = New Cls2010Styles(True)
        CurveFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        CurveClosedPathFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient

        CurveLineType = CurveType.FreeCurve
        CurvePointsPre = Nothing
        ' The four default points run from (0, 0) to (100, 100), inside the default 100 by 100
        ' size.
        ReDim CurvePointsPre(3)
        CurvePointsPre(0).X = 0
        CurvePointsPre(0).Y = 0
        CurvePointsPre(1).X = 35
        CurvePointsPre(1).Y = 25
        CurvePointsPre(2).X = 65
        CurvePointsPre(2).Y = 75
        CurvePointsPre(3).X = 100
        CurvePointsPre(3).Y = 100
        CurvePathTensValue = 0.5

        CurvePathData = Nothing
        ' CurvePathData must exist before RefreshCurve and before the Width and Height setters,
        ' which both read and write it.
        CurvePathData = New Cls2010PathVectorial

        l_ClosedCurve = False

        RefreshCurve()

        Me.Width = 100
        Me.Height = 100

        Me.Angle = 0

        CurvePathData.ScaleMode = PathScaleMode.Mode_ZoomScale

        CurveSCap = Drawing2D.LineCap.Flat
        CurveECap = Drawing2D.LineCap.Flat
        CurveJoinLinesMode = Drawing2D.LineJoin.Miter
        CurveDashStyle = Drawing2D.DashStyle.Solid
        CurveDashCap = Drawing2D.DashCap.Flat
        DrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
        CurveLineW = 5
        FillOpc = 100
        AntiAlias = 1
        Density = 100

        Feather = 0
        SharpCurveFeather = 0
        AutoTrackCurveAngle = True
        GradFlipH = False
        GradFlipV = False

        EffectsSecurityBorder = 0

        l_SurfaceSecurityBorder = 2
    End Sub


    Public ReadOnly Property DrawRectW() As Double
        Get
            Dim W As Double
            Dim H As Double
            If Me.Angle = 0 Then
                W = Math.Abs(Me.Width)
            Else
                ' At a non-zero angle the size comes from GetOuterBlockRectWH for the rotated
                ' shape.
                GetOuterBlockRectWH(Math.Abs(Me.Width), Math.Abs(Me.Height), Me.Angle, W, H)
            End If

            ' The border is added on both sides. Example: at Angle 0, width 100 and a border of 8
            ' give 116.
            W = W + 2 * Me.SurfaceSecurityBorder

            Return W
        End Get
    End Property


    Public ReadOnly Property DrawRectH() As Double
        Get
            Dim W As Double
            Dim H As Double
            If Me.Angle = 0 Then
                H = Math.Abs(Me.Height)
            Else
                GetOuterBlockRectWH(Math.Abs(Me.Width), Math.Abs(Me.Height), Me.Angle, W, H)
            End If

            H = H + 2 * Me.SurfaceSecurityBorder

            Return H
        End Get
    End Property

    Public Property Width() As Long
        Get
            If (l_Width > 0) Then
                Width = l_Width
            Else
                Width = l_Width
            End If
        End Get
        Set(v_newW As Long)
            ' Zero becomes 1, so the size is never 0. The sign is kept, and a negative width holds
            ' points in the range Width to 0.
            If (v_newW = 0) Then v_newW = 1
            If (v_newW > 0) Then
                l_Width = v_newW
                If (l_Width < 1) Then l_Width = 1

            Else
                l_Width = v_newW
                If (l_Width > -1) Then l_Width = -1

            End If

            'Adjust path coordinates to chnace in real w and h
            ZoomPath(l_Width / CurvePathData.Width, 1)

            ' Runs after the ZoomPath call above, because its ratio divides by the path's previous
            ' width; storing the new width first would make the ratio 1. Example: width 100 to 200
            ' gives 2 and a point at x 35 moves to 70; width 100 to -100 gives -1 and mirrors the
            ' points into the range Width to 0.
            CurvePathData.Width = l_Width
        End Set
    End Property 'Real width

    Public Property Height() As Long
        Get
            If (l_Height > 0) Then
                Height = l_Height
            Else
                Height = l_Height
            End If
        End Get
        Set(v_newH As Long)
            ' Same rule as Width: zero becomes 1 and the sign is kept.
            If (v_newH = 0) Then v_newH = 1
            If (v_newH > 0) Then
                l_Height = v_newH
                If (l_Height < 1) Then l_Height = 1

            Else
                l_Height = v_newH
                If (l_Height > -1) Then l_Height = -1

            End If

            'Adjust path coordinates to chnace in real w and h
            ZoomPath(1, l_Height / CurvePathData.Height)
            ' Same order as Width: the points are rescaled by new height over the old path height
            ' before the path takes the new height.
            CurvePathData.Height = l_Height
        End Set
    End Property

    ''' <summary>
    ''' Scales only the stored points, not Width or Height. The Width and Height setters pair it
    ''' with the path size.
    ''' </summary>
    Public Sub ZoomPath(ZoomX As Single, ZoomY As Single)
        Dim I As Integer
        If (CurvePointsPre Is Nothing) Then Exit Sub

        For I = 0 To UBound(CurvePointsPre)
            CurvePointsPre(I).X = CurvePointsPre(I).X * ZoomX
            CurvePointsPre(I).Y = CurvePointsPre(I).Y * ZoomY
        Next

        RefreshCurve()
    End Sub


    Public ReadOnly Property SurfaceSecurityBorder() As Double
        Get
            ' Example with the constructor defaults: 2 + 0 + 0 + 5 + 1 = 8.
            SurfaceSecurityBorder = Me.l_SurfaceSecurityBorder + Me.EffectsSecurityBorder + Me.Feather + Math.Abs(CurveLineW) + 1
        End Get
    End Property


    'Function=================================================================
    'Render curve to bitmap
    Public Function RenderCurve_To_Bitmap(ByRef lPic As Bitmap, Optional ByRef lMsk As Bitmap = Nothing, Optional RenderForPreviewMode As Boolean = False, Optional VB6_6ChannelMode As Boolean = True, Optional FastStyleTransformPreivewMode As Boolean = False) As Double

        ' Preview always takes the open renderer, so a closed curve previews as its outline stroke
        ' only. The render functions never assign a result, so they return 0.
        If (Me.ClosedCurve = True) And (RenderForPreviewMode = False) Then
            Render_CLOSED_Curve_To_Bitmap(lPic, lMsk, RenderForPreviewMode, VB6_6ChannelMode, FastStyleTransformPreivewMode)
        Else
            Render_OPENED_Curve_To_Bitmap(lPic, lMsk, RenderForPreviewMode, VB6_6ChannelMode, FastStyleTransformPreivewMode)
        End If
    End Function

    ''' <summary>
    ''' Draws the curve as a stroke only. lPic gets the CurveFillStyle image, and lMsk gets the
    ''' stroke coverage combined with that style's mask.
    ''' </summary>
    Public Function Render_OPENED_Curve_To_Bitmap(ByRef lPic As Bitmap, Optional ByRef lMsk As Bitmap = Nothing, Optional RenderForPreviewMode As Boolean = False, Optional VB6_6ChannelMode As Boolean = True, Optional FastStyleTransformPreivewMode As Boolean = False) As Double
        Dim SmoothingM As Integer
        SmoothingM = Me.AntiAlias

        ''DEFAULT VALUES:
        If Not (lPic Is Nothing) Then lPic.Dispose()
        ' The caller's bitmaps come in ByRef and are disposed and replaced here, so any other
        ' reference to them is invalid afterwards.
        lPic = Nothing

        'Force Mask to be CRCT color type:
        If Not (lMsk Is Nothing) Then lMsk.Dispose()
        lMsk = Nothing
        ' The mask is always recreated as 24bpp at DrawRectW by DrawRectH, whatever the caller
        ' passed in.
        lMsk = New Bitmap(CInt(DrawRectW), CInt(DrawRectH), PixelFormat.Format24bppRgb)

        Dim tmpSrcBmp As Bitmap = Nothing
        Dim TmpBmp24 As Bitmap = Nothing

        ' In preview mode lPic stays Nothing and only the stroke mask is produced.
        If (RenderForPreviewMode = False) Then 'This line controls wether to return old z drox bmp or rounded ones:
            If (VB6_6ChannelMode = True) Then
                lPic = New Bitmap(CInt(DrawRectW), CInt(DrawRectH), PixelFormat.Format24bppRgb)
            Else
                lPic = New Bitmap(CInt(DrawRectW), CInt(DrawRectH), PixelFormat.Format32bppArgb)
            End If
            'lMsk is only used for merge scope - then its resize as r nd Ch to old blt version
            TmpBmp24 = New Bitmap(CInt(DrawRectW), CInt(DrawRectH), PixelFormat.Format24bppRgb)
        End If

        Dim WaOld As Boolean, HaOld As Boolean
        If (l_Width > 0) Then WaOld = False Else WaOld = True
        If (l_Height > 0) Then HaOld = False Else HaOld = True

        If (RenderForPreviewMode = False) Then
            CurveFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, WaOld, HaOld, Me.Angle, -1, -1, Drawing2D.InterpolationMode.Default, FastStyleTransformPreivewMode)
            CurveFillStyle.SetPosStyler_Mask_To_Bitmap(TmpBmp24, 0, 0, TmpBmp24.Width, TmpBmp24.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, WaOld, HaOld, Me.Angle, -1, -1, Drawing2D.InterpolationMode.Default, FastStyleTransformPreivewMode)
        End If

        'VB6 ISSUE:
        'Only valid for positive values of creation:
        Dim w1 As Double
        Dim h1 As Double
        w1 = Math.Abs(l_Width) - 1
        h1 = Math.Abs(l_Height) - 1

        Dim ratioWH As Double
        ratioWH = Math.Abs(Me.Width / Me.Height)

        Dim xr As Long
        Dim yr As Long
        xr = CLng(w1)
        yr = CLng(h1)

        If (WaOld = True) Then w1 = xr * (-1)
        If (HaOld = True) Then h1 = yr * (-1)

        Dim xCtr As Double
        Dim yCtr As Double
        xCtr = DrawRectW / 2
        yCtr = DrawRectH / 2

        Dim x1 As Long
        Dim y1 As Long
        Dim x2 As Long
        Dim y2 As Long

        x1 = CLng(xCtr - (w1 / 2))
        y1 = CLng(yCtr - (h1 / 2))
        x2 = CLng(x1 + w1)
        y2 = CLng(y1 + h1)

        'Erase merge mask before begin create last one
        BCls(lMsk)

        Dim GdiP As New Cls2010GdiPlusDraw
        GdiP.SetImageBitmap(lMsk)
        ' Only AntiAlias = 1 turns smoothing on; any other value draws without it.
        If (SmoothingM = 1) Then
            GdiP.SmoothMode = Drawing2D.SmoothingMode.AntiAlias
        Else
            GdiP.SmoothMode = Drawing2D.SmoothingMode.None
        End If
        ' The mask is the white stroke alone, |CurveLineW| wide, so an open curve is never filled.
        GdiP.DrawPath(CurvePathData.ClsPath, CLng(Math.Abs(CurveLineW)), System.Drawing.Color.FromArgb(255, 255, 255, 255), CurveSCap, CurveECap, CurveDashStyle, CurveDashCap, CurveJoinLinesMode)
        GdiP = Nothing 'Aqui se hace o escribe la mascara...

        If (VB6_6ChannelMode = True) Then
            If (RenderForPreviewMode = False) Then
                'Copy channels as True alpha mask:
                BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh(lMsk, TmpBmp24)

                Dim r1 As Rectangle

                r1.X = 0
                r1.Y = 0
                r1.Width = lMsk.Width
                r1.Height = lMsk.Height

                ' The clone replaces the mask handed back to the caller.
                lMsk = CloneBitmapArea(lMsk, r1, PixelFormat.Format24bppRgb)
            End If

        Else
            'Get new 32bppargb bitmap and draw render path on it
            If (RenderForPreviewMode = False) Then
                BitBltBlueChLowValueFast(lMsk, TmpBmp24) 'RIP ALPHA CHANNEL INFO INTO THIS SHAPE
                SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(lPic, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)

                ' In 32bpp mode the mask is folded into lPic's alpha, and the caller gets lMsk
                ' back as Nothing.
                If Not (lMsk Is Nothing) Then lMsk.Dispose()
                lMsk = Nothing
            End If
        End If


        If Not (tmpSrcBmp Is Nothing) Then tmpSrcBmp.Dispose()
        tmpSrcBmp = Nothing
        If Not (TmpBmp24 Is Nothing) Then TmpBmp24.Dispose()
        TmpBmp24 = Nothing
    End Function



    'Function=========================================================
    'render closed curve
    Public Function Render_CLOSED_Curve_To_Bitmap(ByRef lPic As Bitmap, Optional ByRef lMsk As Bitmap = Nothing, Optional RenderForPreviewMode As Boolean = False, Optional VB6_6ChannelMode As Boolean = True, Optional FastStyleTransformPreivewMode As Boolean = False) As Double
        ' Builds lPic from the styles chosen by DrawStyle. Filled and outlined uses
        ' CurveClosedPathFillStyle inside and CurveFillStyle for the outline, Outlined uses only
        ' CurveFillStyle, and any other style uses only CurveClosedPathFillStyle.
        Dim SmoothingM As Integer
        SmoothingM = Me.AntiAlias

        ''DEFAULT VALUES:
        If Not (lPic Is Nothing) Then lPic.Dispose()
        lPic = Nothing

        'Force Mask to be CRCT color type:
        If Not (lMsk Is Nothing) Then lMsk.Dispose()
        lMsk = Nothing
        If (VB6_6ChannelMode = True) Then
            lPic = New Bitmap(CInt(DrawRectW), CInt(DrawRectH), PixelFormat.Format24bppRgb)
        Else
            lPic = New Bitmap(CInt(DrawRectW), CInt(DrawRectH), PixelFormat.Format32bppArgb)
        End If
        lMsk = New Bitmap(CInt(DrawRectW), CInt(DrawRectH), PixelFormat.Format24bppRgb)

        Dim TmpBmp24b As Bitmap = Nothing
        Dim TmpMaskBmp24 As Bitmap
        TmpMaskBmp24 = New Bitmap(CInt(DrawRectW), CInt(DrawRectH), PixelFormat.Format24bppRgb)

        'Draw closed mesaments
        Dim BkCol As Integer
        Dim LnCol As Integer

        Dim Wa As Boolean, Ha As Boolean
        If (l_Width > 0) Then Wa = False Else Wa = True
        If (l_Height > 0) Then Ha = False Else Ha = True

        BkCol = 255
        LnCol = 255

        Select Case Me.DrawStyle
            Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined

                ' The outline style gets its own image because it is blended with the fill image
                ' below.
                TmpBmp24b = New Bitmap(CInt(DrawRectW), CInt(DrawRectH), PixelFormat.Format24bppRgb)

                'Draw curve style and mask:
                CurveClosedPathFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, Wa, Ha, Me.Angle, -1, -1, Drawing2D.InterpolationMode.Default, FastStyleTransformPreivewMode)
                CurveClosedPathFillStyle.SetPosStyler_Mask_To_Bitmap(TmpMaskBmp24, 0, 0, TmpMaskBmp24.Width, TmpMaskBmp24.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, Wa, Ha, Me.Angle, -1, -1, Drawing2D.InterpolationMode.Default, FastStyleTransformPreivewMode)
                CurveFillStyle.SetPosStyler_Style_To_Bitmap(TmpBmp24b, 0, 0, TmpBmp24b.Width, TmpBmp24b.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, Wa, Ha, Me.Angle, -1, -1, Drawing2D.InterpolationMode.Default, FastStyleTransformPreivewMode)
                CurveFillStyle.SetPosStyler_Mask_To_Bitmap(lMsk, 0, 0, lMsk.Width, lMsk.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, Wa, Ha, Me.Angle, -1, -1, Drawing2D.InterpolationMode.Default, FastStyleTransformPreivewMode)

            Case ShapeDrawStyle.ShapeDrawStyle_OutLined
                CurveFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, Wa, Ha, Me.Angle, -1, -1, Drawing2D.InterpolationMode.Default, FastStyleTransformPreivewMode)
                CurveFillStyle.SetPosStyler_Mask_To_Bitmap(TmpMaskBmp24, 0, 0, TmpMaskBmp24.Width, TmpMaskBmp24.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, Wa, Ha, Me.Angle, -1, -1, Drawing2D.InterpolationMode.Default, FastStyleTransformPreivewMode)

            Case Else
                CurveClosedPathFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, Wa, Ha, Me.Angle, -1, -1, Drawing2D.InterpolationMode.Default, FastStyleTransformPreivewMode)
                CurveClosedPathFillStyle.SetPosStyler_Mask_To_Bitmap(TmpMaskBmp24, 0, 0, TmpMaskBmp24.Width, TmpMaskBmp24.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, Wa, Ha, Me.Angle, -1, -1, Drawing2D.InterpolationMode.Default, FastStyleTransformPreivewMode)
        End Select


        Dim xr As Long
        Dim yr As Long
        Dim w1 As Double
        Dim h1 As Double

        Dim ratioWH As Double
        ratioWH = Math.Abs(Me.Width / Me.Height)

        xr = CLng(w1)
        yr = CLng(h1)
        If (Wa = True) Then w1 = xr * (-1)
        If (Ha = True) Then h1 = yr * (-1)

        Dim xCtr As Double
        Dim yCtr As Double
        xCtr = DrawRectW / 2
        yCtr = DrawRectH / 2

        Dim x1 As Long
        Dim y1 As Long
        Dim x2 As Long
        Dim y2 As Long

        x1 = CLng(xCtr - (w1 / 2))
        y1 = CLng(yCtr - (h1 / 2))
        x2 = CLng(x1 + w1)
        y2 = CLng(y1 + h1)


        'Draw mask:
        Dim GdiP As New Cls2010GdiPlusDraw
        If (SmoothingM = 1) Then
            GdiP.SmoothMode = Drawing2D.SmoothingMode.AntiAlias
        Else
            GdiP.SmoothMode = Drawing2D.SmoothingMode.None
        End If

        'Fix vb6 issue - some shapes II:
        Select Case DrawStyle
            Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined

                'Draw Shape, then copy as blue to a bmp-msk32 
                Dim BmpCtor1 As New BelviVex.ClassBitmapFunctions1
                Dim s1 As Bitmap
                Dim s2 As Bitmap
                Dim s3 As Bitmap

                ' s2 keeps the outline style mask drawn into lMsk above, because lMsk is
                ' overwritten with the shape mask next and s2 is needed in the last blend.
                s2 = CType(lMsk.Clone, Bitmap)
                Dim r1 As Rectangle
                r1.X = 0
                r1.Y = 0
                r1.Width = lPic.Width
                r1.Height = lPic.Height
                ' s1 is a 24bpp copy of the fill style image in lPic, and s3 is a copy of the
                ' outline style image.
                s1 = CloneBitmapArea(lPic, r1, Imaging.PixelFormat.Format24bppRgb)

                s3 = CType(TmpBmp24b.Clone, Bitmap)

                ' 1                                     Draw Outline shape on original bmp, first mask and all gradient with transparence
                '                      OK:               pic = outlnied shape filled with real gradient and transparencies
                '                                        mask1 = shape msk
                '                                        TmpMaskBmp24 = img msk
                ClsBmp(lMsk, Color.FromArgb(255, 255, 255, 255))
                ' lMsk becomes the shape mask: white outside, a black interior, and a white stroke
                ' of |CurveLineW| drawn over the edge.
                GdiP.SetImageBitmap(lMsk)
                GdiP.FillPath(CurvePathData.ClsPath, System.Drawing.Color.FromArgb(255, 0, 0, 0))
                GdiP.DrawPath(CurvePathData.ClsPath, CLng(Math.Abs(CurveLineW)), System.Drawing.Color.FromArgb(255, 255, 255, 255), Me.CurveSCap, Me.CurveECap, Me.CurveDashStyle, Me.CurveDashCap, Me.CurveJoinLinesMode)
                BmpCtor1.PosAlphaMaskBlt24(s1, s1, s3, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0, 0, 0, 0, 0)
                ' The blended result goes back into lPic in lPic's own pixel format, so a 32bpp
                ' picture stays 32bpp.
                Dim lPicFormat As PixelFormat = lPic.PixelFormat
                lPic.Dispose()
                lPic = CloneBitmapArea(s1, r1, lPicFormat)

                ' 2: Copy mask1 to TmpMaskBmp24:
                BCls(lMsk)

                '  10 ok: TmpBmp24 = gradient with visible, shape trans for shape, and transp gradient for bg or lower layers
                '                                          
                '         mask=  copy of Img msek
                s1.Dispose()
                s1 = CType(TmpMaskBmp24.Clone, Bitmap)
                ' From here s1 holds a copy of the fill style mask, and s3 is reused as a drawing
                ' surface for shape masks.
                GdiP.SetImageBitmap(s3)
                GdiP.FillPath(CurvePathData.ClsPath, System.Drawing.Color.FromArgb(255, 255, 255, 255))
                BmpCtor1.PosAlphaMaskBlt24(lMsk, lMsk, s1, s3, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0, 0, 0, 0, 0)

                'Draw black filled shape (mask) and blue or black filled shape white outlined (mask)
                GdiP.SetImageBitmap(s3)
                ' s3 is redrawn as the black interior with a white stroke, and the saved outline
                ' mask s2 is blended through it into lMsk.
                GdiP.FillPath(CurvePathData.ClsPath, System.Drawing.Color.FromArgb(255, 0, 0, 0))
                GdiP.DrawPath(CurvePathData.ClsPath, CLng(Math.Abs(CurveLineW)), System.Drawing.Color.FromArgb(255, 255, 255, 255), Me.CurveSCap, Me.CurveECap, Me.CurveDashStyle, Me.CurveDashCap, Me.CurveJoinLinesMode)
                BmpCtor1.PosAlphaMaskBlt24(lMsk, lMsk, s2, s3, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0, 0, 0, 0, 0)

                'Destroy
                s1.Dispose()
                s2.Dispose()
                s3.Dispose()
                s1 = Nothing
                s3 = Nothing

                ' This combined mask replaces TmpMaskBmp24, and it is what the channel step after
                ' this Select reads. lMsk is then rebuilt as plain shape coverage.
                TmpMaskBmp24.Dispose()
                TmpMaskBmp24 = CType(lMsk.Clone, Bitmap) 'Mask is now a blue canvas (actually croped by black

                BCls(lMsk)

                ' BkCol and LnCol are both 255, so the fill and the stroke are the same white and
                ' the mask covers the whole shape including the stroke width.
                GdiP.SetImageBitmap(lMsk)
                GdiP.FillPath(CurvePathData.ClsPath, System.Drawing.Color.FromArgb(255, BkCol, BkCol, BkCol))
                GdiP.DrawPath(CurvePathData.ClsPath, CLng(Math.Abs(CurveLineW)), System.Drawing.Color.FromArgb(255, LnCol, LnCol, LnCol), Me.CurveSCap, Me.CurveECap, Me.CurveDashStyle, Me.CurveDashCap, Me.CurveJoinLinesMode)

            Case ShapeDrawStyle.ShapeDrawStyle_OutLined
                'Mask is not needed in this mode but must exist to draw a mask, maybe in future versions needs to be separated.
                BCls(lMsk)

                GdiP.SetImageBitmap(lMsk)
                GdiP.DrawPath(CurvePathData.ClsPath, CLng(Math.Abs(CurveLineW)), System.Drawing.Color.FromArgb(255, LnCol, LnCol, LnCol), Me.CurveSCap, Me.CurveECap, Me.CurveDashStyle, Me.CurveDashCap, Me.CurveJoinLinesMode)

            Case Else
                BCls(lMsk)

                GdiP.SetImageBitmap(lMsk)
                GdiP.FillPath(CurvePathData.ClsPath, System.Drawing.Color.FromArgb(255, BkCol, BkCol, BkCol))

        End Select

        GdiP = Nothing 'Aqui se hace o escribe la mascara...

        If (VB6_6ChannelMode = True) Then
            'Canales no como attr de la img sino que se convierte a attr de rojo, o sea esto funciona siempre y nunca tenemos que preguntar
            'Copy channels as Mask:
            ' Create alpha channel info to RED AND GREEN ALPHA ATTRIBUTE CHANNEL
            BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh(lMsk, TmpMaskBmp24)

            Dim r1 As Rectangle

            r1.X = 0
            r1.Y = 0
            r1.Width = lMsk.Width
            r1.Height = lMsk.Height

            Dim lMskSrc As Bitmap = lMsk
            lMsk = CloneBitmapArea(lMskSrc, r1, PixelFormat.Format24bppRgb)
            lMskSrc.Dispose()
        Else
            'IN NON VB6 INTERNAL FORMAT MODE MSK CHANNELS MUST BE USED AS MASK CONTROL INFO:            
            'Case of transp alpha no need of attrs: we need to desactivela if is not the other:

            'see if not transp:
            Select Case DrawStyle
                Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
                    ' Filled and outlined already has its combined mask in TmpMaskBmp24, while the
                    ' other styles take the blue-channel step as the open renderer does.
                    BitBltLowValue(lMsk, TmpMaskBmp24, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)
                Case Else
                    BitBltBlueChLowValueFast(lMsk, TmpMaskBmp24)
            End Select

            ' Create alpha channel info to 32bppMSk alpha arrays
            SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(lPic, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)

            ' As in the open renderer, 32bpp mode returns lMsk as Nothing once its alpha is in
            ' lPic.
            If Not (lMsk Is Nothing) Then lMsk.Dispose()
            lMsk = Nothing
        End If

        If Not (TmpBmp24b Is Nothing) Then TmpBmp24b.Dispose()
        TmpBmp24b = Nothing
        If Not (TmpMaskBmp24 Is Nothing) Then TmpMaskBmp24.Dispose()
        TmpMaskBmp24 = Nothing
    End Function



    'Function===============================================================
    'Render semitrans curve preview:
    Public Function RenderCurvePreivewSemiTrans_To_Bitmap(ByRef l_Bmp As Bitmap, xCtr As Long, yCtr As Long, Zoom As Double, DColor As System.Drawing.Color, DOpacity As Long)

        Dim DP As Bitmap = Nothing
        Dim msK As Bitmap = Nothing

        ' Preview mode always goes to the open-curve renderer, which leaves DP as Nothing and
        ' keeps msK alive because the mask is only disposed on the non-preview 32bpp path. DP is
        ' built below from that mask.
        Call RenderCurve_To_Bitmap(DP, msK, True, False, False)

        'part of the shape will pass off the image area
        DP = New Bitmap(msK.Width, msK.Height, PixelFormat.Format32bppArgb)
        ' DP takes the mask's size, DrawRectW by DrawRectH, and is filled with the tint colour,
        ' and the mask then becomes its alpha.
        ClsBmp(DP, DColor)

        SetSrcBitmap_As_DesBitmap_AlphaChannel(DP, msK, 0, 0, msK.Width, msK.Height, 0, 0, 0)

        CommonBitmapFunctions(DP, CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, 128)
        Dim RR As Single

        Dim G As Graphics 'Dest graphics objedt
        G = Graphics.FromImage(l_Bmp)
        ' Nearest neighbour keeps pixel edges hard when the preview is zoomed.
        G.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor
        RR = Zoom / 100.0 'Create zoom ratio for scaling bitmap in relation with the picture box graphics object

        ' With Prepend the last call acts first, so drawing coordinates are scaled by RR, then
        ' rotated by -Angle degrees about (xCtr, yCtr) in device space.
        G.TranslateTransform(xCtr, yCtr, MatrixOrder.Prepend)
        G.RotateTransform(-Me.Angle, MatrixOrder.Prepend)
        G.TranslateTransform(-xCtr, -yCtr, MatrixOrder.Prepend)
        G.ScaleTransform(RR, RR, MatrixOrder.Prepend)

        ' Scaling acts on drawing coordinates, so the centre is divided by RR to land back on xCtr
        ' once scaled. Example: Zoom 200 gives RR 2 and xCtr 300 becomes 150; with |Width| 100 and
        ' a border of 8 the image starts at 150 - 58 = 92, which is 184 on screen, so its 232
        ' pixels are centred on 300.
        xCtr = CLng(xCtr / RR)
        yCtr = CLng(yCtr / RR)

        'Transform coords to picturebox1 zoom coodrs. and center shape on pic box surface:
        G.DrawImage(DP, CInt(xCtr - (Math.Abs(Me.Width) + 2 * Me.SurfaceSecurityBorder) / 2), CInt(yCtr - (Math.Abs(Me.Height) + 2 * Me.SurfaceSecurityBorder) / 2))


        If Not (DP Is Nothing) Then DP.Dispose()
        DP = Nothing

        If Not (msK Is Nothing) Then msK.Dispose()
        msK = Nothing
    End Function



    'Property===============================================================================
    'ActiveCurvePoint property. return indx 0=0x and change active point when .curvePoints properties set is executed
    Public Property ActiveCurvePointIndex() As Long
        Get
            ActiveCurvePointIndex = ActiveCurvePointIDX
        End Get
        Set(newIndx As Long)
            ' The value is not range-checked here.
            ActiveCurvePointIDX = newIndx
        End Set
    End Property

    'Sub=================================================================================
    'Deactivate Curve active point when diferent object is selected (there is no option to know the active point without selecting the shape
    Public Sub ResetCurveActivePoint()
        ActiveCurvePointIDX = -1
    End Sub


    'Property===================================================================
    'Return curve array points in security border coordinates
    Public ReadOnly Property CurvePointsRealValues() As PointF()
        Get
            'Create aray, add real values and off the x and y security border
            Dim CurvePtsPre1() As PointF   'User points coords pre-transformtion to path coords

            ' Returns a copy, so edits to the array do not change the curve; it is Nothing when
            ' there are no points.
            If (Me.CurvePointsPre Is Nothing) Then
                GoTo CurvesAppPIArrayNULL
            Else
                'Create real pts array:
                ReDim CurvePtsPre1(UBound(Me.CurvePointsPre))
                Dim idx As Integer
                For idx = 0 To UBound(Me.CurvePointsPre)
                    CurvePtsPre1(idx).X = Me.CurvePointsPre(idx).X
                    CurvePtsPre1(idx).Y = Me.CurvePointsPre(idx).Y
                Next
            End If

            CurvePointsRealValues = CurvePtsPre1
            Exit Property

CurvesAppPIArrayNULL:
            CurvePointsRealValues = Nothing

        End Get
    End Property


    'Property======================================================================
    'Retrn the coords real value of a purtucular path point
    Public Function GetCurvePointRealValue(PointIndex As Long) As PointF
        Dim Points As PointF

        ' With no points or an index out of range, the function returns an empty PointF, (0, 0).
        If (Not (Me.CurvePointsPre Is Nothing)) Then
            If (PointIndex >= 0 And PointIndex <= UBound(Me.CurvePointsPre)) Then
                'X
                Points.X = Me.CurvePointsPre(PointIndex).X
                Points.Y = Me.CurvePointsPre(PointIndex).Y

                GetCurvePointRealValue = Points
            End If
        End If
    End Function

    'Sub=============================================================================
    'Set the real value and update the curve path to adapt to new coords
    Public Sub SetCurvePointRealValue(PointIndex As Long, PointRealValue As PointF)
        If (Not (Me.CurvePointsPre Is Nothing)) Then
            ' With no points or an index out of range, nothing changes.
            If (PointIndex >= 0 And PointIndex <= UBound(Me.CurvePointsPre)) Then
                ' Setting a point also makes it the active point.
                ActiveCurvePointIDX = PointIndex

                ' A point is clamped into the shape box on the side the sign selects. Example:
                ' with Width -100, x 20 becomes 0 and x -150 becomes -100.
                If (Me.Width > 0) Then
                    Me.CurvePointsPre(PointIndex).X = PointRealValue.X
                    If (Me.CurvePointsPre(PointIndex).X < 0) Then Me.CurvePointsPre(PointIndex).X = 0
                    If (Me.CurvePointsPre(PointIndex).X > Me.Width) Then Me.CurvePointsPre(PointIndex).X = Me.Width
                Else
                    Me.CurvePointsPre(PointIndex).X = PointRealValue.X
                    If (Me.CurvePointsPre(PointIndex).X > 0) Then Me.CurvePointsPre(PointIndex).X = 0
                    If (Me.CurvePointsPre(PointIndex).X < Me.Width) Then Me.CurvePointsPre(PointIndex).X = Me.Width
                End If

                If (Me.Height > 0) Then
                    Me.CurvePointsPre(PointIndex).Y = PointRealValue.Y
                    If (Me.CurvePointsPre(PointIndex).Y < 0) Then Me.CurvePointsPre(PointIndex).Y = 0
                    If (Me.CurvePointsPre(PointIndex).Y > Me.Height) Then Me.CurvePointsPre(PointIndex).Y = Me.Height
                Else
                    Me.CurvePointsPre(PointIndex).Y = PointRealValue.Y
                    If (Me.CurvePointsPre(PointIndex).Y > 0) Then Me.CurvePointsPre(PointIndex).Y = 0
                    If (Me.CurvePointsPre(PointIndex).Y < Me.Height) Then Me.CurvePointsPre(PointIndex).Y = Me.Height
                End If

                RefreshCurve()


            End If
        End If
    End Sub

    'Sub==========================================================================
    'Create path again based on CurvePoints array and change available attributes
    Private Sub RefreshCurve()

        If (Not (CurvePointsPre Is Nothing)) Then
            Dim CurvePtsF() As PointF
            Dim I As Integer

            ReDim CurvePtsF(UBound(CurvePointsPre))

            'Transformar el punto a coordenadas (gdi+ uiserspace funcionara como padre de los padres

            For I = 0 To UBound(CurvePointsPre)
                If (Me.Width > 0) Then
                    CurvePtsF(I).X = CSng(CurvePointsPre(I).X + Me.SurfaceSecurityBorder)
                Else
                    ' A flipped width keeps points in the range Width to 0, and adding |Width|
                    ' moves them into the positive surface. Example: Width -100, x -30 and a
                    ' border of 8 give -30 + 8 + 100 = 78.
                    CurvePtsF(I).X = CSng(CurvePointsPre(I).X + Me.SurfaceSecurityBorder + Math.Abs(Me.Width))
                End If

                If (Me.Height > 0) Then
                    CurvePtsF(I).Y = CSng(CurvePointsPre(I).Y + Me.SurfaceSecurityBorder)
                Else
                    CurvePtsF(I).Y = CSng(CurvePointsPre(I).Y + Me.SurfaceSecurityBorder + Math.Abs(Me.Height))
                End If
            Next

            ' The whole path is rebuilt on every call, so this must follow any change of points,
            ' size, tension or ClosedCurve. The offset uses SurfaceSecurityBorder as it is at call
            ' time, which depends on CurveLineW, Feather and both borders.
            CurvePathData.CreatePath_AsCurve(CurvePtsF, CurvePathTensValue, Me.l_ClosedCurve, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)

        End If
    End Sub

    'Property=====================================================================
    'Tens value for curves paths
    Public Property TensValue() As Single
        Get
            ' Exposed as 0 to 100 and stored as 0 to 1, so the default 0.5 reads as 50.
            TensValue = CurvePathTensValue * 100
        End Get
        Set(ByVal newVal As Single)
            If (newVal > 100) Then newVal = 100
            If (newVal < 0) Then newVal = 0

            CurvePathTensValue = newVal / 100

            RefreshCurve()
        End Set
    End Property


    'Property====================================================================================
    'String values of curvepts array
    Public Property CurvePointsString() As String
        Get
            'Return points in a list = "1.1,1.1,1.25,2.25..) etc
            Dim u As Long
            Dim ByZ As String
            ByZ = ""
            For u = 0 To UBound(CurvePointsPre)
                ByZ = ByZ & CurvePointsPre(u).X.ToString(System.Globalization.CultureInfo.InvariantCulture) & "," & CurvePointsPre(u).Y.ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
            Next
            ' Mid drops the trailing comma. Numbers are written with the invariant culture, so a
            ' decimal comma never splits a value.
            CurvePointsString = Mid(ByZ, 1, Len(ByZ) - 1)
        End Get
        Set(ByVal s As String)
            ' A blank string is ignored and the existing points are kept.
            If (Trim(s) <> "") Then
                'Create path from string - same as points
                Dim Ar() As String
                Dim I As Integer
                Dim g As Integer
                ' Values are read as x, y pairs with the invariant culture, and each point is
                ' clamped as in SetCurvePointRealValue.
                Ar = Split(s, ",")
                g = 0
                Erase CurvePointsPre
                For I = 0 To UBound(Ar) Step 2
                    ' The array grows by one element per pair.
                    ReDim Preserve CurvePointsPre(g)
                    If (Me.Width > 0) Then
                        CurvePointsPre(g).X = Single.Parse(Ar(I), System.Globalization.CultureInfo.InvariantCulture)
                        If (CurvePointsPre(g).X < 0) Then CurvePointsPre(g).X = 0
                        If (CurvePointsPre(g).X > Me.Width) Then CurvePointsPre(g).X = Me.Width
                    Else
                        CurvePointsPre(g).X = Single.Parse(Ar(I), System.Globalization.CultureInfo.InvariantCulture)
                        If (CurvePointsPre(g).X > 0) Then CurvePointsPre(g).X = 0
                        If (CurvePointsPre(g).X < Me.Width) Then CurvePointsPre(g).X = Me.Width
                    End If

                    If (Me.Height > 0) Then
                        CurvePointsPre(g).Y = Single.Parse(Ar(I + 1), System.Globalization.CultureInfo.InvariantCulture)
                        If (CurvePointsPre(g).Y < 0) Then CurvePointsPre(g).Y = 0
                        If (CurvePointsPre(g).Y > Me.Height) Then CurvePointsPre(g).Y = Me.Height
                    Else
                        CurvePointsPre(g).Y = Single.Parse(Ar(I + 1), System.Globalization.CultureInfo.InvariantCulture)
                        If (CurvePointsPre(g).Y > 0) Then CurvePointsPre(g).Y = 0
                        If (CurvePointsPre(g).Y < Me.Height) Then CurvePointsPre(g).Y = Me.Height
                    End If
                    g = g + 1
                Next
                RefreshCurve()
            End If
        End Set
    End Property


    'Property==========================================================================================
    'Control points of the curve
    Public Property CurvePointsCount() As Integer
        Get
            If (Not (CurvePointsPre Is Nothing)) Then
                CurvePointsCount = UBound(CurvePointsPre) + 1

            Else
                'Each closed curve type have fixed points inside:
                CurvePointsCount = 0
            End If
        End Get
        Set(ptsCount As Integer)
            ' The count is clamped to 3 through 30; asking for the current count leaves the points
            ' untouched.
            If (ptsCount < 3) Then ptsCount = 3
            If (ptsCount > 30) Then ptsCount = 30

            'Ensure curve has the correct points count (must have at least 3 points to be msot usefull:

            Dim Ptsc As Integer
            Ptsc = UBound(CurvePointsPre) + 1

            If (ptsCount = Ptsc) Then
                'Nothing to be done (do nothing
            Else

                Dim Col As New Collection

                If (ptsCount > Ptsc) Then
                    'ADD CTR Pts
                    Dim Pth As Drawing2D.GraphicsPath
                    ' Works on a copy of the current path, flattened with tolerance 0.05 into many
                    ' points, so the added points lie on the curve as it is drawn.
                    Pth = CType(CurvePathData.ClsPath.Clone(), GraphicsPath)
                    Pth.Flatten(Nothing, 0.05)
                    Dim tmpPts() As PointF = Pth.PathPoints

                    Dim I As Integer

                    ' Undoes the border offset added by RefreshCurve, so the sampled points are
                    ' back in shape coordinates.
                    For I = 0 To UBound(tmpPts)
                        If (Me.Width > 0) Then
                            tmpPts(I).X = CSng(tmpPts(I).X - Me.SurfaceSecurityBorder)
                        Else
                            tmpPts(I).X = CSng(tmpPts(I).X - Me.SurfaceSecurityBorder - Math.Abs(Me.Width))
                        End If

                        If (Me.Height > 0) Then
                            tmpPts(I).Y = CSng(tmpPts(I).Y - Me.SurfaceSecurityBorder)
                        Else
                            tmpPts(I).Y = CSng(tmpPts(I).Y - Me.SurfaceSecurityBorder - Math.Abs(Me.Height))
                        End If
                    Next

                    'Choose the correct points that will compp
                    Dim Ar As Single
                    Dim I5 As Single

                    ' Ar is the step between picked samples. Example: 301 flattened points and 4
                    ' wanted give 100.33, so indexes 0, 100, 201 and the last one, 300, are kept.
                    Ar = CSng((UBound(tmpPts) + 1) / (ptsCount - 1))

                    I5 = 0

                    Col.Add(tmpPts(0))

                    For I = 1 To ptsCount - 2
                        I5 = I5 + Ar
                        ' Rounding up near the end could step past the last sample; this keeps the
                        ' index inside the array.
                        If (I5 > UBound(tmpPts)) Then I5 = UBound(tmpPts)
                        Col.Add(tmpPts(CInt(I5)))
                    Next

                    Col.Add(tmpPts(UBound(tmpPts)))

                Else
                    'Remove pts:
                    Dim I As Integer
                    'remove ctr pts:


                    For I = 0 To UBound(CurvePointsPre)
                        Col.Add(CurvePointsPre(I))
                    Next

                    'Obtain number of ptsto be removed- can we add adition points to the curves recreating, but as do no recreacion allways remove from the center of the curve:
                    For I = ptsCount To Ptsc - 1
                        'Remove the pt placed at N/2 pos (best value for use, for I value
                        Dim Pi As Integer
                        ' Count / 2 is rounded the VB way on assignment: 5 / 2 = 2.5 gives 2 and 6
                        ' / 2 gives 3. With Count at least 4 the position stays between 2 and
                        ' Count - 1, so the first and last points are never removed.
                        Pi = Col.Count / 2
                        Col.Remove(Pi)
                    Next
                End If

                ReDim CurvePointsPre(Col.Count - 1)

                ' Collection positions start at 1, hence the shift by one when copying back into
                ' the array.
                For I As Integer = 1 To Col.Count
                    CurvePointsPre(I - 1) = Col(I)
                Next

                'Now create the curve
                RefreshCurve()
            End If
        End Set
    End Property

    'Sub=========================================================================================
    'Remove the shape active control point
    Public Sub DeleteCurveActivePoint()
        ' -1 means no active point. Other values go straight to DeleteControlPoint, which ignores
        ' indexes out of range.
        If (ActiveCurvePointIDX = -1) Then
            'Act as digx ignores if = -1 or > number of points of the shape
            Exit Sub
        End If

        Me.DeleteControlPoint(ActiveCurvePointIDX)
    End Sub


    'Sub=========================================================================================
    'Remove a control point of the shape
    Public Sub DeleteControlPoint(l_ControlPointIDX As Integer)
        ' An index outside the array is ignored. With three points or fewer the call raises an
        ' error instead of removing anything.
        If (l_ControlPointIDX >= LBound(CurvePointsPre) And l_ControlPointIDX <= UBound(CurvePointsPre)) Then
            'First of all - can we delete any point?:
            If (UBound(CurvePointsPre) + 1 > 3) Then
                'The path function points has all values (the ones we use and the aux ones requiered by gdi+
                'We can eother add a transform or use a collection tht has no this issue
                Dim Col As New Collection
                Dim I As Integer
                ' Collection positions start at 1, so control point n sits at position n + 1 and
                ' is removed there.
                For I = 0 To UBound(CurvePointsPre)
                    Col.Add(CurvePointsPre(I))
                Next

                'remove ctr pts:
                Col.Remove(l_ControlPointIDX + 1)

                'Fix points array:
                ReDim CurvePointsPre(Col.Count - 1)

                For I = 1 To Col.Count
                    CurvePointsPre(I - 1) = Col(I)
                Next

                'Now create the curve
                RefreshCurve()

            Else
                Err.Raise(-1005002, , "You can not delete this control point - Every curve must have three control points or more")
            End If
        End If
    End Sub


    'Closed curve property. set if use path as closed paths
    Public Property ClosedCurve() As Boolean
        Get
            ClosedCurve = l_ClosedCurve
        End Get
        Set(flg As Boolean)
            l_ClosedCurve = flg
            RefreshCurve() 'Force path data to be refreshed
        End Set
    End Property


    'Sub============================================================================
    'Used to create polydon based closed curvs
    'Set number of p1 that will have the polydon adddd here describir
    Public Sub CreatePolydonBasedClosedCurve(PolygonCornersCount As Integer)
        'Minimum 3 p1 to create a polygon (triangle) next must be not ascendent
        If (PolygonCornersCount >= 3) Then
            Dim Ph As Double
            Dim XP As Single
            Dim YP As Single
            Dim x0 As Single
            Dim y0 As Single

            ' Half of the signed size, so a flipped shape puts the polygon in the negative range
            ' too.
            x0 = CSng(Me.Width / 2)
            y0 = CSng(Me.Height / 2)

            Dim Index As Integer

            Index = 0
            ' All existing points are replaced, one per corner.
            ReDim CurvePointsPre(PolygonCornersCount - 1)

            For Ph = 0 To 360 - (360 / PolygonCornersCount) Step 360 / PolygonCornersCount
                ' This local Angle hides the shape's Angle field inside the loop, so the rotation
                ' plays no part here.
                Dim Angle As Single
                Angle = CSng((Ph * Math.PI) / 180)

                ' Points sit on an ellipse at 90% of the half size; X uses sine and Y cosine, so
                ' the first point is straight below the centre. Example: 4 corners on 100 by 100
                ' give (50, 95), (95, 50), (50, 5) and (5, 50).
                XP = x0 + 0.9 * x0 * Math.Sin(CDbl(Angle))
                YP = y0 + 0.9 * y0 * Math.Cos(CDbl(Angle))

                'Add path point:
                CurvePointsPre(Index).X = XP
                CurvePointsPre(Index).Y = YP

                Index = Index + 1
            Next
            'Create a close curve
            l_ClosedCurve = True
            RefreshCurve()
        End If
    End Sub

End Class
