    ' Models a line segment by its two endpoints, plus width, caps, dash style, feather and a
    ' gradient fill style, and renders it into bitmaps. RenderLine_To_Bitmap sizes a block from
    ' the endpoints' bounding box plus SurfaceSecurityBorder on each side. It paints the fill
    ' style into a picture bitmap and the style mask into a mask bitmap, then draws the line in
    ' white on a scratch mask and merges that mask in. LineLength and Angle are worked out from
    ' the endpoints, and setting LineLength moves both endpoints about the midpoint. Dispose
    ' releases the fill style, which the object owns.
    Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D

Public Class Cls2010LineVectorialObj

Implements IDisposable

    'local variable(s) to hold property value(s)
    Public NameS As String    'local copy
    Private disposedValue As Boolean
    ''' <summary>
    ''' Stroke width. Rendering and the border use its absolute value, but Height returns it with
    ''' its sign.
    ''' </summary>
    Public LineW As Double 'local copy
    '*****************************************
    'LINE
    Public FillOpc As Long
    Public LineSCap As System.Drawing.Drawing2D.LineCap
    Public LineECap As System.Drawing.Drawing2D.LineCap
    Public LineDashStyle As System.Drawing.Drawing2D.DashStyle
    Public LineDashCap As System.Drawing.Drawing2D.DashCap
    Public AntiAlias As Integer
    Public Density As Long
    Public Feather As Long
    Public SharpLineFeather As Long
    Public AutoTrackLineAngle As Boolean
    '*****************************************
    'LINE
    Public LineFillStyle As Cls2010Styles
    
    Public GradFlipH As Boolean
    Public GradFlipV As Boolean
    Private l_Xl1 As Double
    Private l_Yl1 As Double
    Private l_Xl2 As Double
    Private l_Yl2 As Double
    ''' <summary>
    ''' Sign factor for LineLength. Only the LineLength setter changes it; the constructor sets it
    ''' to 1.
    ''' </summary>
    Private WidthDir As Long
    ''' <summary>
    ''' Extra margin that is added into SurfaceSecurityBorder.
    ''' </summary>
    Public EffectsSecurityBorder As Long
    
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' disposedValue makes a second call do nothing, so the fill style is disposed at most
        ' once.
        If Not me.disposedValue Then
            If me.LineFillStyle Is Nothing = False Then
                me.LineFillStyle.Dispose
                me.LineFillStyle = Nothing
            End If            

        End If
        me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    
    
    ''' <summary>
    ''' The defaults give a line from (0,0) to (100,100) with width 10, so LineLength is about
    ''' 141.42 and Angle is -45.
    ''' </summary>
    Public Sub New()
        Me.WidthDir = 1
        Me.NameS = "Deafult Line"
        
        Me.Xl1 = 0
        Me.Yl1 = 0
        Me.Xl2 = 100
        Me.Yl2 = 100
        
        Me.LineSCap = System.Drawing.Drawing2D.LineCap.Flat
        Me.LineECap = System.Drawing.Drawing2D.LineCap.Flat
        Me.LineDashStyle = Drawing2D.DashStyle.Solid
        Me.LineDashCap = Drawing2D.DashCap.Flat
        Me.LineW = 10
        Me.FillOpc = 100
        Me.AntiAlias = 1
        Me.Density = 100
        Me.Feather = 0
        Me.SharpLineFeather = 0
        Me.AutoTrackLineAngle = True
        Me.GradFlipH = False
        Me.GradFlipV = False
        EffectsSecurityBorder = 0
        ' Creates the fill style that this object owns; Dispose releases it.
        Me.LineFillStyle = New Cls2010Styles(True)
        Me.LineFillStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
    End Sub
    
''' <summary>
''' Replaces lPic and lMsk with new bitmaps the size of the line block. With VB6_6ChannelMode, lPic
''' is 24-bit and lMsk holds the mask. Otherwise lPic is 32-bit ARGB with the mask in its alpha
''' channel, and lMsk comes back as Nothing.
''' </summary>
Public Function RenderLine_To_Bitmap(ByRef lPic As Bitmap, Optional _
                                    ByRef lMsk As Bitmap = Nothing, Optional _
                                    ByVal VB6_6ChannelMode As Boolean = True, Optional _
                                    ByVal FastStyleTransformPreivewMode As Boolean = False) As Double
    Dim isotempinterpolmode As Integer

    Dim AnglePreview As Double
    
    Dim lMaxLineW As Long
    Dim lMaxLineL As Long
    
    Dim lMask As Bitmap
    Dim LDrawTemp As Cls2010GdiPlusDraw
    
    Dim LineIr As Long
    
    
    Dim xC0 As Long
    Dim xC1 As Long
    
    Dim yC0 As Long
    Dim yC1 As Long
    
    Dim lrLineLong As Long
  
    
    Dim MinXl As Long
    Dim MinYl As Long
    
    '*****************************************************
    
            
        lMaxLineL = Math.Abs(Me.LineLength)
        ' Anchor and square caps reach past the endpoints, so they add 2×|LineW| to the length and
        ' double the width, while round and triangle caps add one |LineW|. With the defaults (flat
        ' caps, width 10, feather 0), the length becomes 141+10+6=157 and the width 10+2=12.
        If Me.LineSCap = Drawing2D.LineCap.ArrowAnchor Or Me.LineSCap = Drawing2D.LineCap.DiamondAnchor Or Me.LineSCap = Drawing2D.LineCap.RoundAnchor Or Me.LineSCap = Drawing2D.LineCap.SquareAnchor Or Me.LineSCap = Drawing2D.LineCap.Square Or Me.LineECap = Drawing2D.LineCap.ArrowAnchor Or Me.LineECap = Drawing2D.LineCap.DiamondAnchor Or Me.LineECap = Drawing2D.LineCap.RoundAnchor Or Me.LineECap = Drawing2D.LineCap.SquareAnchor Or Me.LineECap = Drawing2D.LineCap.Square Then
            lMaxLineL = lMaxLineL + 10 + 2 * Math.Abs(Me.LineW)
            lMaxLineW = Math.Abs(Me.LineW) * 2
        ElseIf Me.LineSCap = Drawing2D.LineCap.Round Or Me.LineSCap = Drawing2D.LineCap.Triangle Or Me.LineECap = Drawing2D.LineCap.Round Or Me.LineECap = Drawing2D.LineCap.Triangle Then
            lMaxLineL = lMaxLineL + 10 + Math.Abs(Me.LineW)
            lMaxLineW = Math.Abs(Me.LineW)
        Else
            lMaxLineL = lMaxLineL + 10
            lMaxLineW = Math.Abs(Me.LineW)
        End If
            
        lMaxLineW = lMaxLineW + 2 * Me.Feather + 2
        lMaxLineL = lMaxLineL + 2 * Me.Feather + 6
            
    
    isotempinterpolmode = Me.AntiAlias
    'newMaxLineW and newMaxLineL are a margin security for mask
    
    
    lrLineLong = Me.LineBlockRectW
    LineIr = Me.LineBlockRectH
    
    ' With the defaults, the block is 100+2×11=122 pixels each way. A block of 1 pixel or less
    ' returns before lPic or lMsk are touched.
    If lrLineLong <= 1 Or LineIr <= 1 Then Exit Function
    
    MinXl = FindMin(Me.Xl1, Me.Xl2)
    MinYl = FindMin(Me.Yl1, Me.Yl2)
    
    ' Moves the endpoints into block coordinates by removing the smaller coordinate and adding the
    ' border. With the defaults, this gives (11,11) to (111,111).
    xC0 = CLng(Me.Xl1 - MinXl + Me.SurfaceSecurityBorder)
    yC0 = CLng(Me.Yl1 - MinYl + Me.SurfaceSecurityBorder)
    xC1 = CLng(Me.Xl2 - MinXl + Me.SurfaceSecurityBorder)
    yC1 = CLng(Me.Yl2 - MinYl + Me.SurfaceSecurityBorder)

    ' The incoming bitmaps are disposed here, so any other reference to them now points to a
    ' disposed bitmap.
    If lPic Is Nothing = False Then lPic.Dispose()
    lPic = Nothing
    
    If lMsk Is Nothing = False Then lMsk.Dispose()
    lMsk = Nothing
    If VB6_6ChannelMode = True Then
        lPic = New Bitmap(lrLineLong, LineIr, Imaging.PixelFormat.Format24bppRgb)
    Else
        lPic = New Bitmap(lrLineLong, LineIr, Imaging.PixelFormat.Format32bppArgb)
    End If

    lMsk = New Bitmap(lrLineLong, LineIr, Imaging.PixelFormat.Format24bppRgb)
    lMask = New Bitmap(lrLineLong, LineIr, Imaging.PixelFormat.Format24bppRgb)
    
    ' Clears the mask to opaque black before the style mask is painted over it.
    Call ClsBmp(lMsk, Color.FromArgb(255, 0, 0, 0))
    
    
    ' When angle tracking is on, the style gets the line's angle and the extents worked out above,
    ' so the gradient runs along the line. Otherwise it gets angle 0 and -1 for both extents.
    If Me.AutoTrackLineAngle = True Then
        AnglePreview = Me.Angle
        
        LineFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, Me.GradFlipH, Me.GradFlipV, AnglePreview, lMaxLineL, lMaxLineW, InterpolationMode.Default, FastStyleTransformPreivewMode)
        LineFillStyle.SetPosStyler_Mask_To_Bitmap(lMsk, 0, 0, lMsk.Width, lMsk.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, Me.GradFlipH, Me.GradFlipV, AnglePreview, lMaxLineL, lMaxLineW, InterpolationMode.Default, FastStyleTransformPreivewMode)
        
    Else
        AnglePreview = 0
        LineFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, Me.GradFlipH, Me.GradFlipV, AnglePreview, -1, -1, InterpolationMode.Default, FastStyleTransformPreivewMode)
        LineFillStyle.SetPosStyler_Mask_To_Bitmap(lMsk, 0, 0, lMsk.Width, lMsk.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, Me.GradFlipH, Me.GradFlipV, AnglePreview, -1, -1, InterpolationMode.Default, FastStyleTransformPreivewMode)
        
    End If
    BCls(lMask)
    LDrawTemp = New Cls2010GdiPlusDraw
    LDrawTemp.SetImageBitmap(lMask)
    
    ' Only an AntiAlias value of 1 turns on smoothing; any other value draws without it.
    If isotempinterpolmode = 1 Then
        LDrawTemp.SmoothMode = Drawing2D.SmoothingMode.AntiAlias
    Else
        LDrawTemp.SmoothMode = Drawing2D.SmoothingMode.None
        
    End If

    ' Draws the line shape in white on the scratch mask, at the endpoint positions worked out
    ' above.
    LDrawTemp.DrawLine(xC0, yC0, xC1, yC1, Math.Abs(Me.LineW), Color.FromArgb(255, 255, 255, 255), Me.LineSCap, Me.LineECap, Me.LineDashStyle, Me.LineDashCap)
    
    ' The scratch line mask is merged into lMsk. In ARGB mode, lMsk is then written into lPic's
    ' alpha channel and disposed.
    If VB6_6ChannelMode = True Then
        MdlBitmapMemoryBltFunctions.BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh(lMsk, lMask)
    Else
        MdlBitmapMemoryBltFunctions.BitBltBlueChLowValueFast(lMsk, lMask)
        
        SetSrcBitmap_As_DesBitmap_AlphaChannel(lPic, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)
        
        If lMsk Is Nothing = False Then lMsk.Dispose
        lMsk = Nothing
        
    End If

    LDrawTemp = Nothing

    ' The scratch mask is only used inside this call and is disposed here.
    If lMask Is Nothing = False Then lMask.Dispose()
    lMask = Nothing
    '*******************************************
End Function
    Public Property Xl1() As Double
        Get
            Xl1 = l_Xl1
        End Get
        Set(ByVal value As Double)
            l_Xl1 = value
        End Set
    End Property

    Public Property Yl1() As Double
        Get

            Yl1 = l_Yl1
        End Get
        Set(ByVal value As Double)
            l_Yl1 = value
        End Set
    End Property

    Public Property Xl2() As Double
        Get

            Xl2 = l_Xl2

        End Get
        Set(ByVal value As Double)
            l_Xl2 = value
        End Set
    End Property



    Public Property Yl2() As Double
        Get

            Yl2 = l_Yl2
        End Get
        Set(ByVal value As Double)
            l_Yl2 = value
        End Set
    End Property
    
    ''' <summary>
    ''' LineLength converted to Long, so it keeps the sign set by WidthDir.
    ''' </summary>
    Public ReadOnly Property Width() As Long
        Get
            Width = Me.LineLength
        End Get
    End Property

    Public ReadOnly Property Height() As Long
        Get

            Height = Me.LineW
        End Get
    End Property
    Public Property LineLength() As Double
        Get
            ' The distance between the endpoints times WidthDir, so a negative length set earlier
            ' is reported as negative.
            LineLength = Me.WidthDir * Math.Sqrt(Math.Pow(Me.Xl2 - Me.Xl1, 2) + Math.Pow(Me.Yl2 - Me.Yl1, 2))
        End Get
        Set(ByVal value As Double)
            ' The sign of the new length is stored in WidthDir, and the endpoints are then placed
            ' using value itself. A negative value puts the first endpoint on the far side of the
            ' midpoint.
            If value >= 0 Then
                WidthDir = 1
            Else
                WidthDir = -1
            End If
            
        
            Dim tCenterx1 As Double
            Dim tCentery1 As Double
            tCenterx1 = (Me.Xl2 - Me.Xl1) / 2 + Me.Xl1
            tCentery1 = (Me.Yl2 - Me.Yl1) / 2 + Me.Yl1
            Dim lx1 As Double
            Dim ly1 As Double
            Dim LXl2 As Double
            Dim LYl2 As Double
            ' Rotates both endpoints by -Angle about the midpoint so the segment lies flat. It
            ' then sets their x to the midpoint ± value/2 and rotates them back, which keeps both
            ' the midpoint and the angle.
            RotateSinglePointDBL(tCenterx1, tCentery1, Me.Xl1, Me.Yl1, -Me.Angle, lx1, ly1, 0, False)
            RotateSinglePointDBL(tCenterx1, tCentery1, Me.Xl2, Me.Yl2, -Me.Angle, LXl2, LYl2, 0, False)
            
    
            lx1 = tCenterx1 - value / 2
            LXl2 = lx1 + value
            Dim tlxl1 As Double
            Dim tlyl1 As Double
            RotateSinglePointDBL(tCenterx1, tCentery1, lx1, ly1, Me.Angle, tlxl1, tlyl1, 0, False)
            
            Dim tXl2 As Double
            Dim tYl2 As Double
            RotateSinglePointDBL(tCenterx1, tCentery1, LXl2, LYl2, Me.Angle, tXl2, tYl2, 0, False)
            
            Me.Xl1 = tlxl1
            Me.Yl1 = tlyl1
            Me.Xl2 = tXl2
            Me.Yl2 = tYl2
        End Set
    End Property
    
    Public ReadOnly Property Angle() As Double
        Get
            Dim t_ang As Double
            Dim tCenterx1 As Double
            Dim tCentery1 As Double
            tCenterx1 = (Me.Xl2 - Me.Xl1) / 2 + Me.Xl1
            tCentery1 = (Me.Yl2 - Me.Yl1) / 2 + Me.Yl1
            
            ' Angle in degrees from the midpoint to the second endpoint, with y negated. Int
            ' floors it to a 0.5-degree step; for example, 30.7 becomes Int(61.4)×0.5 = 30.5.
            t_ang = Int(Math.Atan2(-(Me.Yl2 - tCentery1), Me.Xl2 - tCenterx1) * 180 / Math.PI / 0.5) * 0.5
            If Me.Width >= 0 Then
    
            Else
                ' A negative Width, which comes from WidthDir being -1, turns the angle around by
                ' subtracting 180.
                t_ang = t_ang - 180
            End If
                
            Angle = t_ang
                
        End Get
    End Property
    Public Function SurfaceSecurityBorder() As Long
        ' Margin added on each side of the block. With the defaults it is 10+1+0+0=11.
        SurfaceSecurityBorder = Math.Abs(Me.LineW) + 1 + Me.Feather + Me.EffectsSecurityBorder
        
    End Function
    
    Public Function LineBlockRectW() As Long
        ' Horizontal extent of the endpoints plus the border on both sides.
        LineBlockRectW = Math.Abs(Me.Xl2 - Me.Xl1) + 2 * Me.SurfaceSecurityBorder() 'calculation method to define bloc Width

    End Function
    Public Function LineBlockRectH() As Long
  
        ' Vertical extent of the endpoints plus the border on both sides.
        LineBlockRectH = Math.Abs(Me.Yl2 - Me.Yl1) + 2 * Me.SurfaceSecurityBorder() 'calculation method to define bloc Height
    End Function
  
    ''' <summary>
    ''' Draws straight onto l_Bitmap at the given coordinates with the zoomed width, always
    ''' antialiased, with no block, mask or fill style.
    ''' </summary>
    Public Sub RenderLinePreivewSemiTransTo_Bitmap(ByRef l_Bitmap As Bitmap, _
            x1 As Long, _
            y1 As Long, _
            x2 As Long, _
            y2 As Long, _
            DColor As Color, _
            DOpacity As Long, _
            Zoomed_LineW As Long)
    
        Dim LDrawTemp = New Cls2010GdiPlusDraw
        LDrawTemp.SetImageBitmap(l_Bitmap)
        LDrawTemp.SmoothMode = Drawing2D.SmoothingMode.AntiAlias
        
        ' Replaces the colour's alpha with DOpacity. Color.FromArgb throws if DOpacity is outside
        ' 0 to 255.
        DColor = Color.FromArgb(DOpacity, DColor)
        LDrawTemp.DrawLine(x1, y1, x2, y2, Zoomed_LineW, DColor, Me.LineSCap, Me.LineECap, Me.LineDashStyle, Me.LineDashCap)
    
            
    End Sub
End Class
