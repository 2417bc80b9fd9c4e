' Renders a text string bent along a chosen path into GDI+ bitmaps. The pathType, Width and Height
' setters keep an internal Cls2010PathVectorial in step and, for ids from 1000 up, reload a
' premade outline through RefreshCustomPathPointsValues. RenderTextOverPathTo_Bitmap sizes the
' surface from DrawRectW and DrawRectH, paints TextFillStyle into the color and mask bitmaps, and
' calls DrawTextOverPath. That method flattens the text's glyph contours, maps every point through
' TranslatePoints for built-in ids or through the custom path otherwise, and fills the result
' white on black. The preview methods reuse that render to overlay a tinted, scaled copy onto a
' caller's bitmap.
Option Strict Off
Option Explicit On

Imports TelviNix.MdlDeclare1
Imports TelviNix.MdlPaths


''' <summary>
''' Owns TextFillStyle and l_CustomPath, both created in New; Dispose disposes the fill style and
''' clears the Font reference.
''' </summary>
Public Class Cls2010TextOverPathVectorialObj
    Implements IDisposable
#Region "Dispose"

    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            '--------------------------------------------------------------------------
            If TextFillStyle IsNot Nothing Then
                TextFillStyle.Dispose()
                ' After this, rendering cannot run, since RenderTextOverPathTo_Bitmap calls
                ' members of TextFillStyle directly.
                TextFillStyle = Nothing
            End If
            Font = Nothing

            '--------------------------------------------------------------------------
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ''' <summary>
    ''' Public entry point: runs the shared cleanup, then tells the garbage collector not to
    ''' finalize this instance.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

    Public NameS As String
    ''' <summary>
    ''' Backing store for Text; an empty value makes the Text getter return the placeholder in
    ''' Text_Empty_Const instead.
    ''' </summary>
    Private l_Text As String
    ''' <summary>
    ''' DrawTextOverPath reads Name, Style and Size to build the glyph outlines; Size also sets the
    ''' placeholder repeat count and the margin in GetPathWiHe.
    ''' </summary>
    Public Font As StdFont
    ''' <summary>
    ''' Signed width: a negative value marks a mirrored layout and is passed on as the
    ''' UpLeft_To_BottomRight flag, while sizes use its absolute value. The Width setter never
    ''' leaves it at 0, because 0 becomes -1.
    ''' </summary>
    Private l_Width As Long
    ''' <summary>
    ''' Signed height with the same rules as l_Width; its sign becomes the UpLeft_To_BottomRight_2
    ''' flag.
    ''' </summary>
    Private l_Height As Long
    ''' <summary>
    ''' Rotation passed to GetOuterBlockRectWH, the fill style and RotateFlipOnCustomAxis; at
    ''' exactly 0 the draw rectangle skips the rotated bounding box and uses the plain size.
    ''' </summary>
    Public Angle As Double
    ''' <summary>
    ''' Fill opacity in percent; RenderTextOverPathTo_Bitmap scales it to 0-255, e.g. 100 gives 255
    ''' and 50 gives 127.5, stored in a Long as 128.
    ''' </summary>
    Public FillOpc As Long
    ''' <summary>
    ''' 1 turns on antialiasing and bilinear drawing in full renders; preview renders always use the
    ''' fast settings.
    ''' </summary>
    Public AntiAlias As Integer
    Public AngleFollowPath As Integer
    Public ReversePath As Integer
    Public BaseAngle As Long
    Public AngleIncrement As Long
    Public StartPointPre As Long
    ''' <summary>
    ''' Passed as TextLengthPre; only the non-AutoSize branches of the circle, arc, calendar and
    ''' spiral mappings read it, through the divisor TextLengthPre - 1.
    ''' </summary>
    Public TextPathLengthPre As Long
    ''' <summary>
    ''' Nonzero turns on AutoSize in TranslatePoints for the circle, arc, calendar and spiral ids;
    ''' the wave and banner ids always get AutoSize False whatever this holds.
    ''' </summary>
    Public AutoPathLength As Long
    ''' <summary>
    ''' Multiplied by 100 and passed as RelativeWidthPre, so the default 1 gives 100; a value of 2
    ''' gives 200, which doubles the phase advance per unit of X in the AutoSize branches.
    ''' </summary>
    Public AutoPathLenCharsDensity As Single
    Public AutoPathLenFixedSpace As Single
    ''' <summary>
    ''' Percent of the text block height (font size times line count) applied to each glyph Y on
    ''' custom paths: 100 leaves Y as drawn, 0 moves it up by the full block height, and the default
    ''' 50 by half.
    ''' </summary>
    Public InsetPre As Single
    ''' <summary>
    ''' Percent of the text bounds height passed as the last argument of TranslateToPathCoords; the
    ''' default 10 with 40-pixel-tall text gives 4.
    ''' </summary>
    Public PathTensPre As Single
    Public Density As Long
    ''' <summary>
    ''' Added to EffectsSecurityBorder in SurfaceSecurityBorder, so it widens the render surface on
    ''' every side.
    ''' </summary>
    Public Feather As Long
    Public SharpTextFeather As Long
    ''' <summary>
    ''' When 1, full renders pass the temp shape bitmap to NegativeBitmapSlow before it is rotated
    ''' into place; preview renders skip this step.
    ''' </summary>
    Public NegativeText As Long
    ''' <summary>
    ''' Created in New with the custom gradient style; RenderTextOverPathTo_Bitmap paints its colors
    ''' into lPic and its mask into lMsk over the whole surface.
    ''' </summary>
    Public TextFillStyle As Cls2010Styles
    Public TextBackgroundStyle As Cls2010Styles
    ''' <summary>
    ''' Extra margin that SurfaceSecurityBorder adds to Feather.
    ''' </summary>
    Public EffectsSecurityBorder As Long
    ''' <summary>
    ''' Placeholder that Text returns when l_Text is empty. DrawTextOverPath rebuilds it on every
    ''' call before reading Text, so this starting value is seen only if Text is read before the
    ''' first draw.
    ''' </summary>
    Private Text_Empty_Const = "Empty.................................................."
    ''' <summary>
    ''' Created in New before Width and Height are first assigned, because both setters write its
    ''' size and call RefreshCustomPathPointsValues. It also supplies ContourLen for the placeholder
    ''' length on every path type.
    ''' </summary>
    Private l_CustomPath As Cls2010PathVectorial

#Region "Withing Drw_Enums"
    Enum TextOverPath_OLDVB6_PathType
        TextOverPath_PathType_Circular = 0
        TextOverPath_PathType_Rect = 1
        TextOverPath_PathType_ArcUp = 2
        TextOverPath_PathType_ArcDown = 3
        TextOverPath_PathType_Wave1 = 4
        TextOverPath_PathType_Wave2 = 5
        TextOverPath_PathType_RoundedRect1 = 6
        TextOverPath_PathType_RoundedRect2 = 7
    End Enum
    ''' <summary>
    ''' The code tests ids numerically in three ranges: below 1000 are formulas in TranslatePoints,
    ''' 1000 up are premade outlines, and 2000 up are the same outlines in 3D mode.
    ''' CustomPath_StartNumber and CustomPath3D_StartNumber decide the branch, so a new id must go
    ''' in the right range.
    ''' </summary>
    Enum TextOverPath_PathType
        CircleTransform = 0
        ArcConvexTransform = 1
        ArcConcaveTransform = 2
        WaveTransform = 3
        DoubleWaveTransform = 4
        TopWaveBottonLineTransform = 5
        BottomWaveTopLineTransform = 6
        BottomWaveTopWaveTransform1 = 7
        BottomWaveTopWaveTransform2 = 8
        BottomWaveTopWaveTransform3 = 9
        Celender3D = 10
        Banner1 = 11
        Banner2 = 12
        Spiral1 = 13

        ''' <summary>
        ''' First custom id; equals CustomPath_StartNumber.
        ''' </summary>
        CustomPath_Rectangle = 1000
        CustomPath_TriAngle = 1001
        CustomPath_RoundedRectangle1 = 1002
        CustomPath_RoundedHalfCircle1 = 1003
        CustomPath_Shield1 = 1004
        CustomPath_Heart = 1005
        CustomPath_Arrow1 = 1006
        CustomPath_Arrow2 = 1007
        CustomPath_Arrow3 = 1008
        CustomPath_Arrow4 = 1009
        CustomPath_Arrow5 = 1010
        CustomPath_Star1 = 1011
        CustomPath_Star2 = 1012
        CustomPath_Cat1 = 1013
        CustomPath_Dog2 = 1014
        CustomPath_Dog3 = 1015
        CustomPath_Dog4 = 1016
        CustomPath_Dog5 = 1017
        CustomPath_ButterFly1 = 1018
        CustomPath_ButterFly2 = 1019
        CustomPath_ButterFly3 = 1020
        CustomPath_ButterFly4 = 1021
        CustomPath_Horse1 = 1022
        CustomPath_Horse2 = 1023

        ''' <summary>
        ''' First 3D id; equals CustomPath3D_StartNumber. The 3D list adds Dog1_3D, Tarnegol1_3D and
        ''' Dog6_3D, so from 2013 on a 3D id is no longer its flat id plus 1000.
        ''' GetPathFriendlyNameForView compensates with offsets of 1002 and 1003.
        ''' </summary>
        CustomPath_Rectangle_3D = 2000
        CustomPath_TriAngle_3D = 2001
        CustomPath_RoundedRectangle1_3D = 2002
        CustomPath_RoundedHalfCircle1_3D = 2003
        CustomPath_Shield1_3D = 2004
        CustomPath_Heart_3D = 2005
        CustomPath_Arrow1_3D = 2006
        CustomPath_Arrow2_3D = 2007
        CustomPath_Arrow3_3D = 2008
        CustomPath_Arrow4_3D = 2009
        CustomPath_Arrow5_3D = 2010
        CustomPath_Star1_3D = 2011
        CustomPath_Star2_3D = 2012
        CustomPath_Dog1_3D = 2013
        CustomPath_Cat1_3D = 2014
        CustomPath_Tarnegol1_3D = 2015
        CustomPath_Dog2_3D = 2016
        CustomPath_Dog3_3D = 2017
        CustomPath_Dog4_3D = 2018
        CustomPath_Dog5_3D = 2019
        CustomPath_Dog6_3D = 2020
        CustomPath_ButterFly1_3D = 2021
        CustomPath_ButterFly2_3D = 2022
        CustomPath_ButterFly3_3D = 2023
        CustomPath_ButterFly4_3D = 2024
        CustomPath_Horse1_3D = 2025
        CustomPath_Horse2_3D = 2026

    End Enum
#End Region

    ''' <summary>
    ''' True while a 3D id is loaded; DrawTextOverPath then maps every point with the fixed
    ''' CustomPath_d3DAngle instead of the angle looked up per contour.
    ''' </summary>
    Private CustomPath_d3D_Mode As Boolean = False
    Private CustomPath_d3DAngle As Integer = 270
    Private Hard_StartNumber = 0
    ''' <summary>
    ''' Ids at or above this value go through l_CustomPath instead of TranslatePoints.
    ''' </summary>
    Private CustomPath_StartNumber As Long = 1000
    ''' <summary>
    ''' Ids at or above this value switch RefreshCustomPathPointsValues into 3D mode.
    ''' </summary>
    Private CustomPath3D_StartNumber As Long = 2000
    Private l_PathType As TextOverPath_PathType

    ''' <summary>
    ''' Loads the premade outline for the current id into l_CustomPath and sets its smoothing. The
    ''' Width and Height setters copy the new size to l_CustomPath before calling this, and the
    ''' pathType setter calls it for ids from 1000 up. For built-in ids no case matches, so only
    ''' SmoothFactor and the 3D flag change, and the previously loaded outline stays.
    ''' </summary>
    Private Sub RefreshCustomPathPointsValues()
        'THIS IS HARDCODED FOR NOW AND JUST MAKE IT WORK, I DO NOT CARE ABOUT 3D
        If l_PathType >= CustomPath3D_StartNumber Then
            ' Each range has a default: 3D ids start at SmoothFactor 0 and flat ids at 13, and
            ' many cases below overwrite it. For example, CustomPath_Arrow1_3D (2006) ends with 7
            ' and 3D mode on, while CustomPath_Shield1_3D keeps 0.
            l_CustomPath.SmoothFactor = 0
            CustomPath_d3D_Mode = True
        Else
            l_CustomPath.SmoothFactor = 13
            CustomPath_d3D_Mode = False
        End If

        ' Each case covers a flat id and its 3D twin. It passes a category, an index within it,
        ' True, and a fixed-height mode: Mode_Normal for the rectangle, triangle, rounded
        ' rectangle and shield, and Mode_Ignore for the rest.
        Select Case l_PathType
            Case TextOverPath_PathType.CustomPath_Rectangle, TextOverPath_PathType.CustomPath_Rectangle_3D
                l_CustomPath.SmoothFactor = 3
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Geometric, 0, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
            Case TextOverPath_PathType.CustomPath_TriAngle, TextOverPath_PathType.CustomPath_TriAngle_3D
                l_CustomPath.SmoothFactor = 5
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Geometric, 4, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
            Case TextOverPath_PathType.CustomPath_RoundedRectangle1, TextOverPath_PathType.CustomPath_RoundedRectangle1_3D
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Geometric, 13, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
            Case TextOverPath_PathType.CustomPath_RoundedHalfCircle1, TextOverPath_PathType.CustomPath_RoundedHalfCircle1_3D
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Geometric, 29, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Shield1, TextOverPath_PathType.CustomPath_Shield1_3D
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.CommonShapes, 2, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Normal)
            Case TextOverPath_PathType.CustomPath_Heart, TextOverPath_PathType.CustomPath_Heart_3D
                ' Set explicitly so the 3D heart also gets 13 instead of the 3D default of 0.
                l_CustomPath.SmoothFactor = 13
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.CommonShapes, 1, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Arrow1, TextOverPath_PathType.CustomPath_Arrow1_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Arrows, 0, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Arrow2, TextOverPath_PathType.CustomPath_Arrow2_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Arrows, 4, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Arrow3, TextOverPath_PathType.CustomPath_Arrow3_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Arrows, 6, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Arrow4, TextOverPath_PathType.CustomPath_Arrow4_3D
                l_CustomPath.SmoothFactor = 5
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Arrows, 10, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Arrow5, TextOverPath_PathType.CustomPath_Arrow5_3D
                l_CustomPath.SmoothFactor = 5
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Arrows, 11, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)

            ' Dog1_3D, Tarnegol1_3D and Dog6_3D have no flat twin and keep the 3D default
            ' SmoothFactor of 0.
            Case TextOverPath_PathType.CustomPath_Dog1_3D
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 0, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Cat1, TextOverPath_PathType.CustomPath_Cat1_3D
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 1, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Tarnegol1_3D
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 5, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Dog2, TextOverPath_PathType.CustomPath_Dog2_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 9, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Dog3, TextOverPath_PathType.CustomPath_Dog3_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 10, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Dog4, TextOverPath_PathType.CustomPath_Dog4_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 13, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Dog5, TextOverPath_PathType.CustomPath_Dog5_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 14, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Dog6_3D
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_1, 15, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_ButterFly1, TextOverPath_PathType.CustomPath_ButterFly1_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_2, 1, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_ButterFly2, TextOverPath_PathType.CustomPath_ButterFly2_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_2, 2, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_ButterFly3, TextOverPath_PathType.CustomPath_ButterFly3_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_2, 3, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_ButterFly4, TextOverPath_PathType.CustomPath_ButterFly4_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_2, 4, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Horse1, TextOverPath_PathType.CustomPath_Horse1_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_2, 10, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Horse2, TextOverPath_PathType.CustomPath_Horse2_3D
                l_CustomPath.SmoothFactor = 7
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.pathType_Animals_2, 11, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Star1, TextOverPath_PathType.CustomPath_Star1_3D
                l_CustomPath.SmoothFactor = 5
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Stars, 2, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
            Case TextOverPath_PathType.CustomPath_Star2, TextOverPath_PathType.CustomPath_Star2_3D
                l_CustomPath.SmoothFactor = 5
                l_CustomPath.CreatePathFromPPPpremade(MdlPaths.pathType.Stars, 34, True, TranslateToPathCoords_FixedHeight_Mode.Mode_Ignore)
        End Select
    End Sub

    ''' <summary>
    ''' Sets defaults. l_CustomPath must exist before the Width and Height assignments below, since
    ''' their setters use it. l_PathType is written to the field directly, so no outline is loaded
    ''' here.
    ''' </summary>
    Public Sub New()
        NameS = "Deafult Text Over Path"
        l_Text = "Text Over Path"
        Font = New StdFont
        Font.Name = New FontFamily("Times New Roman")
        Font.Style = 0
        Font.Size = 32
        l_CustomPath = New Cls2010PathVectorial

        'DEAFAULTS:
        l_PathType = TextOverPath_PathType.CircleTransform
        ' Goes through the setter, so l_CustomPath receives 250 and RefreshCustomPathPointsValues
        ' runs; with CircleTransform that call only sets SmoothFactor to 13 and clears 3D mode.
        Width = 250
        Height = 250
        Angle = 0
        FillOpc = 100
        AntiAlias = 1
        Density = 100
        Feather = 0
        SharpTextFeather = 0
        NegativeText = 0
        AngleFollowPath = 1
        ReversePath = 0
        BaseAngle = 0
        AngleIncrement = 0
        StartPointPre = 0
        TextPathLengthPre = 100
        AutoPathLength = 1
        AutoPathLenCharsDensity = 1
        AutoPathLenFixedSpace = 0
        EffectsSecurityBorder = 0
        InsetPre = 50
        PathTensPre = 10
        ' Built with True and switched to the custom gradient style; Dispose releases this object.
        TextFillStyle = New Cls2010Styles(True)
        TextFillStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
    End Sub

    ''' <summary>
    ''' Reads fall back to Text_Empty_Const when nothing was set. What that placeholder holds
    ''' depends on whether DrawTextOverPath has already rebuilt it.
    ''' </summary>
    Public Property Text() As String
        Get
            If l_Text = "" Then
                Text = Text_Empty_Const
            Else
                Text = l_Text
            End If
        End Get
        Set(ByVal lValue As String)
            l_Text = lValue
        End Set
    End Property


    ''' <summary>
    ''' Surface width is the absolute width when Angle is 0; otherwise it is the width of the box
    ''' around the rotated rectangle from GetOuterBlockRectWH. SurfaceSecurityBorder is then added
    ''' on both sides. For example, Width -250, Angle 0, Feather 5 and EffectsSecurityBorder 0 give
    ''' 250 + 10 = 260.
    ''' </summary>
    Public ReadOnly Property DrawRectW() As Double
        Get
            Dim lPtW As Double
            Dim lPtH As Double
            '*******
            If Angle = 0 Then
                lPtW = Math.Abs(Width)
            Else
                GetOuterBlockRectWH(Math.Abs(Width), Math.Abs(Height), Angle, lPtW, lPtH)
            End If
            '-------------------------
            lPtW = lPtW + (2 * SurfaceSecurityBorder())
            '-------------------------
            DrawRectW = lPtW
        End Get
    End Property

    ''' <summary>
    ''' Follows the same rule for height. It calls GetOuterBlockRectWH on its own, so reading both
    ''' properties computes the rotated box twice.
    ''' </summary>
    Public ReadOnly Property DrawRectH() As Double
        Get
            Dim lPtW As Double
            Dim lPtH As Double
            '*******
            If Angle = 0 Then
                lPtH = Math.Abs(Height)
            Else
                GetOuterBlockRectWH(Math.Abs(Width), Math.Abs(Height), Angle, lPtW, lPtH)
            End If
            '-------------------------
            lPtH = lPtH + (2 * SurfaceSecurityBorder())
            '-------------------------
            DrawRectH = lPtH
        End Get
    End Property

    ''' <summary>
    ''' Margin kept on each side of the surface; DrawRectW and DrawRectH add it twice.
    ''' </summary>
    Public Function SurfaceSecurityBorder() As Long
        SurfaceSecurityBorder = Feather + EffectsSecurityBorder
    End Function

    ''' <summary>
    ''' Produces either the full render or, in preview mode, just the shape. Any bitmap passed in
    ''' either ByRef argument is disposed and replaced by a new one of DrawRectW by DrawRectH, which
    ''' the caller then owns. In preview mode only lMsk is made, and it receives the rotated
    ''' white-on-black shape; lPic is left as passed. In full mode with VB6_6ChannelMode off, lPic
    ''' is 32-bit ARGB with its alpha taken from the mask, and lMsk comes back as Nothing.
    ''' </summary>
    Public Sub RenderTextOverPathTo_Bitmap(ByRef lPic As System.Drawing.Bitmap, Optional ByRef lMsk As System.Drawing.Bitmap = Nothing, Optional ByVal RenderForPreviewMode As Boolean = False, Optional VB6_6ChannelMode As Boolean = True, Optional ByVal FastStyleTransformPreivewMode As Boolean = False) 'CUSTOM ONLY!!!
        Dim l_BackBitmap As System.Drawing.Bitmap
        Dim ltmpPic As System.Drawing.Bitmap
        Dim lGraph As Cls2010GdiPlusDraw
        Dim lOpc As Long
        Dim lNeg(255) As Byte
        Dim lpNeg As Long
        Dim XSecurInc As Long
        Dim YSecurInc As Long
        ' A negative stored size marks mirroring on that axis; both flags go to the fill style and
        ' to the rotation below.
        Dim UpLeft_To_BottomRight As Boolean = l_Width < 0
        Dim UpLeft_To_BottomRight_2 As Boolean = l_Height < 0

        '-----------------------------------------------------------------------------
        XSecurInc = DrawRectW()
        ' The Double sizes are rounded into Long here, and every surface bitmap below is made from
        ' these two values.
        YSecurInc = DrawRectH()
        '-----------------------------------------------------------------------------
        If lMsk IsNot Nothing Then
            ' Any mask the caller passed is disposed and the caller's reference replaced, even in
            ' preview mode.
            lMsk.Dispose()
            lMsk = Nothing
        End If
        lMsk = New System.Drawing.Bitmap(XSecurInc, YSecurInc, Drawing.Imaging.PixelFormat.Format24bppRgb)

        If RenderForPreviewMode = False Then
            If lPic IsNot Nothing Then
                lPic.Dispose()
                lPic = Nothing
            End If
            ' In 6-channel mode the color bitmap is 24-bit and the mask travels separately;
            ' otherwise a 32-bit ARGB bitmap is made so the mask can become its alpha.
            If VB6_6ChannelMode = True Then
                lPic = New System.Drawing.Bitmap(XSecurInc, YSecurInc, Drawing.Imaging.PixelFormat.Format24bppRgb)
            Else
                lPic = New System.Drawing.Bitmap(XSecurInc, YSecurInc, Drawing.Imaging.PixelFormat.Format32bppArgb)
            End If
            ' The back surface receives the rotated shape. It exists only in full mode, so preview
            ' draws straight into lMsk.
            l_BackBitmap = New System.Drawing.Bitmap(XSecurInc, YSecurInc, Drawing.Imaging.PixelFormat.Format24bppRgb)
        End If
        '-----------------------------------------------------------------------------

        lOpc = (FillOpc * 255) / 100
        '-----------------------------------------------------------------------------
        If RenderForPreviewMode = False Then
            ' The fill style covers the whole surface before any text is drawn, using the same
            ' angle and mirror flags as the shape, so its colors and mask line up with the rotated
            ' text.
            Me.TextFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, UpLeft_To_BottomRight, UpLeft_To_BottomRight_2, Angle, -1, -1, Drawing2D.InterpolationMode.Default, FastStyleTransformPreivewMode)
            Me.TextFillStyle.SetPosStyler_Mask_To_Bitmap(lMsk, 0, 0, lMsk.Width, lMsk.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, UpLeft_To_BottomRight, UpLeft_To_BottomRight_2, Angle, -1, -1, Drawing2D.InterpolationMode.Default, FastStyleTransformPreivewMode)
        End If

        '-----------------------------------------------------------------------------
        ltmpPic = New System.Drawing.Bitmap(Math.Abs(l_Width), Math.Abs(l_Height), Drawing.Imaging.PixelFormat.Format24bppRgb)

        '-----------------------------------------------------------------------------
        ClsBmp(ltmpPic, Color.FromArgb(255, 0, 0, 0))
        ' The back surface is also cleared to black, so the rotated shape is the only non-black
        ' content drawn onto it.
        If RenderForPreviewMode = False Then
            ClsBmp(l_BackBitmap, Color.FromArgb(255, 0, 0, 0))
        End If
        ' Fills the mapped text outline in opaque white onto the black, unrotated temp bitmap of
        ' |Width| by |Height|.
        DrawTextOverPath(ltmpPic, RenderForPreviewMode)

        If RenderForPreviewMode = False Then
            ' Before the call, a 256-entry table is filled with 255 minus the index, e.g. entry 0
            ' holds 255 and entry 200 holds 55.
            If NegativeText = 1 Then
                For lpNeg = 0 To 255
                    lNeg(lpNeg) = 255 - lpNeg
                Next
                Dim lBmpFunctions As New BelviVex.ClassBitmapFunctions1
                System.Runtime.InteropServices.Marshal.UnsafeAddrOfPinnedArrayElement(lNeg, 0)
                lBmpFunctions.NegativeBitmapSlow(ltmpPic)
            End If
        End If

        '--------------------------------------------------
        lGraph = New Cls2010GdiPlusDraw()
        ' Full renders draw onto the back surface and merge it into the mask later. Preview
        ' renders draw straight into lMsk, so a preview mask holds the shape without the fill
        ' style's mask.
        If RenderForPreviewMode = False Then
            lGraph.SetImageBitmap(l_BackBitmap)
        Else
            lGraph.SetImageBitmap(lMsk)
        End If

        ' Antialiasing with bilinear scaling is used only for full renders with AntiAlias 1.
        ' Otherwise smoothing is high-speed, with Low interpolation for full renders and
        ' NearestNeighbor for previews.
        If AntiAlias = 1 And RenderForPreviewMode = False Then
            lGraph.SmoothMode = Drawing2D.SmoothingMode.AntiAlias
            lGraph.SetInterpolationMode(Drawing2D.InterpolationMode.Bilinear)
        Else
            lGraph.SmoothMode = Drawing2D.SmoothingMode.HighSpeed
            If RenderForPreviewMode = False Then
                lGraph.SetInterpolationMode(Drawing2D.InterpolationMode.Low)
            Else
                lGraph.SetInterpolationMode(Drawing2D.InterpolationMode.NearestNeighbor) 'FAST BILINEAR AND AS BILINEAR ONES SLOW ON SMALL IMAGE TO CPU (NOT THE SAME IN MOVING SCALES)
            End If
        End If

        ' Rotation and mirroring are set up over the whole surface before the shape is drawn, so
        ' the draw below lands rotated.
        lGraph.RotateFlipOnCustomAxis(0, 0, DrawRectW, DrawRectH, Angle, UpLeft_To_BottomRight, UpLeft_To_BottomRight_2)

        ' Centers the unrotated shape on the surface at offset (surface size - |size|) / 2. For
        ' example, width 250, Angle 0 and a 5-pixel border give a 260 surface and an X offset of
        ' 5.
        lGraph.Class_Related_Graphics.DrawImage(ltmpPic, CInt((DrawRectW - Math.Abs(l_Width)) / 2), CInt((DrawRectH - Math.Abs(l_Height)) / 2), ltmpPic.Width, ltmpPic.Height)

        lGraph = Nothing

        '-----------------------------------------------------------------------------
        If RenderForPreviewMode = False Then
            ' Full renders fold the back surface into the mask through
            ' MdlBitmapMemoryBltFunctions; in 6-channel mode the call also fills the green and red
            ' channels from blue.
            If VB6_6ChannelMode = True Then
                MdlBitmapMemoryBltFunctions.BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh(lMsk, l_BackBitmap)
            Else
                MdlBitmapMemoryBltFunctions.BitBltBlueChLowValueFast(lMsk, l_BackBitmap)
                ' In 32-bit mode the finished mask becomes lPic's alpha channel.
                SetSrcBitmap_As_DesBitmap_AlphaChannel(lPic, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)

                ' The mask is then disposed and the caller's reference cleared, so callers in this
                ' mode get no mask back.
                If lMsk IsNot Nothing Then lMsk.Dispose() : lMsk = Nothing
            End If
        End If
        '-----------------------------------------------------------------------------
        '-----------------------------------------------------------------------------
        If ltmpPic IsNot Nothing Then ltmpPic.Dispose() : ltmpPic = Nothing
        ' The temp and back bitmaps are disposed here; in preview the back bitmap was never made,
        ' so its check is skipped.
        If l_BackBitmap IsNot Nothing Then l_BackBitmap.Dispose() : l_BackBitmap = Nothing
        '-----------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Draws a tinted preview of the shape onto l_Bmp, centered on (xCtr, yCtr) and scaled by Zoom
    ''' percent. It runs the render in preview mode to get the shape mask and builds an ARGB bitmap
    ''' of DColor carrying that mask as alpha. It then applies the opacity helper with 128 and draws
    ''' the result with nearest-neighbor scaling. Temp bitmaps are disposed at the end, and l_Bmp
    ''' stays with the caller.
    ''' </summary>
    Public Sub RenderTextOverPathPreivewSemiTransTo_Bitmap(ByRef l_Bmp As System.Drawing.Bitmap, ByVal xCtr As Long, ByVal yCtr As Long, ByVal Zoom As Long, ByVal DColor As Drawing.Color, ByVal DOpacity As Long)
        Dim xDes As Long
        Dim yDes As Long
        Dim tBmp As System.Drawing.Bitmap
        Dim tBmpSource As System.Drawing.Bitmap
        Dim lGrph As Drawing.Graphics

        'MAIN TEMP BITMAP FROM RENDERED
        RenderTextOverPathTo_Bitmap(tBmp, tBmpSource, True, False, False)
        tBmp = New System.Drawing.Bitmap(tBmpSource.Width, tBmpSource.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)

        '-----------------------------------------------------------
        ClsBmp(tBmp, DColor)
        SetSrcBitmap_As_DesBitmap_AlphaChannel(tBmp, tBmpSource, 0, 0, tBmpSource.Width, tBmpSource.Height, 0, 0, 0)
        CommonBitmapFunctions(tBmp, CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, 128)
        '-----------------------------------------------------------

        xDes = tBmpSource.Width * (Zoom / 100)
        yDes = tBmpSource.Height * (Zoom / 100)
        '---------------------------------
        lGrph = Drawing.Graphics.FromImage(l_Bmp)
        lGrph.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor

        Dim lSrcRect As New Rectangle(0, 0, tBmpSource.Width, tBmpSource.Height)
        ' Centers the scaled image on (xCtr, yCtr): with xCtr 400 and xDes 520 the left edge is
        ' 400 - 260 = 140.
        Dim lDesRect As New Rectangle(xCtr - ((Math.Abs(xDes) / 2)), yCtr - ((Math.Abs(yDes) / 2)), xDes, yDes)
        lGrph.DrawImage(tBmp, lDesRect, lSrcRect, Drawing.GraphicsUnit.Pixel)
        lGrph.Dispose()
        '---------------------------------
        If tBmp IsNot Nothing Then
            tBmp.Dispose()
            tBmp = Nothing
        End If
        If tBmpSource IsNot Nothing Then
            tBmpSource.Dispose()
            tBmpSource = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Same preview as RenderTextOverPathPreivewSemiTransTo_Bitmap, but Zoom is a factor rather
    ''' than a percent. Values above 1 multiply the size, and anything else divides it by its
    ''' absolute value. For example, 3 gives three times the size, 1 the same size, and -2 half the
    ''' size.
    ''' </summary>
    Public Sub RenderTextOverPathPreivewSemiTransTo_Bitmap_Old16082012(ByRef l_Bmp As System.Drawing.Bitmap, ByVal xCtr As Long, ByVal yCtr As Long, ByVal l_AbsZoom As Long, ByVal DColor As Drawing.Color, ByVal DOpacity As Long)
        Dim xDes As Long
        Dim yDes As Long
        Dim tBmpSource As System.Drawing.Bitmap
        Dim tBmp As System.Drawing.Bitmap
        Dim lGrph As Drawing.Graphics

        'MAIN TEMP BITMAP FROM RENDERED
        RenderTextOverPathTo_Bitmap(tBmp, tBmpSource, True, False, False)
        tBmp = New System.Drawing.Bitmap(tBmpSource.Width, tBmpSource.Height, Drawing.Imaging.PixelFormat.Format32bppArgb)

        '-----------------------------------------------------------
        ClsBmp(tBmp, DColor)
        SetSrcBitmap_As_DesBitmap_AlphaChannel(tBmp, tBmpSource, 0, 0, tBmpSource.Width, tBmpSource.Height, 0, 0, 0)
        CommonBitmapFunctions(tBmp, CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, 128)
        '-----------------------------------------------------------


        If l_AbsZoom > 1 Then
            xDes = tBmpSource.Width * Math.Abs(l_AbsZoom)
            yDes = tBmpSource.Height * Math.Abs(l_AbsZoom)
        Else
            xDes = tBmpSource.Width / Math.Abs(l_AbsZoom)
            yDes = tBmpSource.Height / Math.Abs(l_AbsZoom)
        End If

        '---------------------------------
        lGrph = Drawing.Graphics.FromImage(l_Bmp)
        lGrph.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor

        Dim lSrcRect As New Rectangle(0, 0, tBmpSource.Width, tBmpSource.Height)
        Dim lDesRect As New Rectangle(xCtr - ((Math.Abs(xDes) / 2)), yCtr - ((Math.Abs(yDes) / 2)), xDes, yDes)
        lGrph.DrawImage(tBmp, lDesRect, lSrcRect, Drawing.GraphicsUnit.Pixel)
        '---------------------------------
        If tBmp IsNot Nothing Then
            tBmp.Dispose()
            tBmp = Nothing
        End If
        If tBmpSource IsNot Nothing Then
            tBmpSource.Dispose()
            tBmpSource = Nothing
        End If


    End Sub
    ''' <summary>
    ''' Builds the text as glyph outlines, bends every contour onto the current path and fills the
    ''' result in opaque white onto l_OutputBitmap, which the caller has cleared to black. Built-in
    ''' ids below 1000 map points with TranslatePoints, and higher ids use l_CustomPath; for those,
    ''' the drawing is then shifted to the origin and squeezed to fit.
    ''' </summary>
    Private Sub DrawTextOverPath(ByRef l_OutputBitmap As System.Drawing.Bitmap, Optional ByVal l_RenderForPreviewMode As Boolean = False)
        ' The placeholder is emptied and refilled below before Text is read, so an empty Text
        ' draws filler sized to the current path and font.
        Text_Empty_Const = ""
        Dim lTxtWi As String = ""


        'FONCUSTOM PATHS-------------------------
        Dim tPath As System.Drawing.Drawing2D.GraphicsPath
        Dim lText As String
        Dim lFName As FontFamily
        Dim lFStyle As Integer
        Dim lSize As Integer
        Dim lBasePt As Point
        Dim lSF As StringFormat
        Dim lLevel As Integer
        Dim lTotLevels As Long
        Dim lRectF As RectangleF
        Dim lPathIterator As System.Drawing.Drawing2D.GraphicsPathIterator
        Dim lIsClosed As Boolean
        Dim lPath As System.Drawing.Drawing2D.GraphicsPath
        Dim ltPath As System.Drawing.Drawing2D.GraphicsPath
        Dim p(3) As PointF
        Dim lCollPaths As Collection
        Dim lxRange As Long
        Dim lyRange As Long
        Dim i As Long
        Dim lBmpWi As Long
        Dim lBmpHe As Long
        Dim lCountourAngle As Double
        Dim NewCustPtX As Double
        Dim NewCustPtY As Double
        '-----------------------

        Dim lG As Graphics
        Dim lSBrh As SolidBrush
        Dim lCountLev As Long
        Dim i_2 As Object
        '-------------------------

        '----------------------------------------------
        For i_2 = 1 To (CInt((l_CustomPath.ContourLen) / (340 * (Font.Size / 20))) * IIf(pathType = TextOverPath_PathType.CircleTransform, 1, 1.2))
            lTxtWi = lTxtWi & "......Enter text into the textbox....."
        Next
        ' The placeholder ends up as three lines of filler, two ending in CRLF and a last one
        ' without, so lTotLevels is 3 whenever it is drawn.
        For lCountLev = 1 To 2
            Text_Empty_Const = Text_Empty_Const & lTxtWi & vbCrLf
        Next
        Text_Empty_Const = Text_Empty_Const & lTxtWi
        '----------------------------------------------

        tPath = New System.Drawing.Drawing2D.GraphicsPath()
        lText = Text
        lFName = Font.Name
        lFStyle = Font.Style
        lSize = Font.Size
        lBasePt = New Point(0, 0)
        lSF = StringFormat.GenericTypographic

        tPath.AddString(lText, lFName, lFStyle, lSize, lBasePt, lSF)


        ' Line count from CRLF separators, e.g. "A" & vbCrLf & "B" gives 2, while text split only
        ' by LF counts as 1. It scales the vertical offset on custom paths.
        lTotLevels = UBound(Split(lText, vbCrLf)) + 1
        ' Bounds of the unbent text. On custom paths the width mirrors X; for TranslatePoints the
        ' width and height become PathMaxWi and PathMaxHe.
        lRectF = tPath.GetBounds()

        '----------------------------------------------------------------------------------------------------------
        lPathIterator = New Drawing2D.GraphicsPathIterator(tPath)
        lPathIterator.Rewind()
        lPath = New System.Drawing.Drawing2D.GraphicsPath()

        lCollPaths = New Collection
        ' Start high and track the smallest mapped X and Y across all points.
        lxRange = 10000
        lyRange = 10000
        ' The output size becomes OutWi and OutHe for TranslatePoints.
        lBmpWi = l_OutputBitmap.Width
        lBmpHe = l_OutputBitmap.Height
        ' Each pass takes one contour of one letter. Mono's libgdiplus sets no markers in AddString,
        ' so walking by marker would put every contour of every letter into one polygon.
        For lLevel = 0 To lPathIterator.SubpathCount - 1

            ltPath = New System.Drawing.Drawing2D.GraphicsPath()
            lPathIterator.NextSubpath(ltPath, lIsClosed)
            ' Flatten replaces curves with straight segments, so every point can be mapped on its
            ' own and the contour redrawn with AddLines.
            ltPath.Flatten()

            '------------------------------------------------------------------------------------------------------------------------------------
            If ltPath.PointCount > 0 Then
                ' PathPoints returns a new array, so the in-place edits below do not touch ltPath,
                ' and each collected array is separate.
                p = ltPath.PathPoints

                '----------------------------------------------------------
                If pathType >= CustomPath_StartNumber Then
                    ' On custom paths the contour point and its angle are looked up once per
                    ' contour, at the mirrored X of the first point, so every point of that
                    ' contour shares lCountourAngle. The X and Y this call returns are overwritten
                    ' in the loop below.
                    l_CustomPath.GetCountourPointXY((lRectF.Width) - p(0).X, NewCustPtX, NewCustPtY, lCountourAngle)
                End If
                '----------------------------------------------------------

                For i = 0 To UBound(p)
                    If pathType < CustomPath_StartNumber Then        'Hardcoded For now...Wee need make the texttranslate from sent CustomPath...
                        ' The nine wave and banner ids always get AutoSize False, while the
                        ' circle, arc, calendar and spiral ids follow AutoPathLength. Every call
                        ' passes StretchFactor 2, phase 0, the text bounds, the output size and
                        ' AutoPathLenCharsDensity * 100.
                        If pathType = TextOverPath_PathType.WaveTransform Or pathType = TextOverPath_PathType.DoubleWaveTransform Or pathType = TextOverPath_PathType.BottomWaveTopLineTransform Or pathType = TextOverPath_PathType.TopWaveBottonLineTransform Or pathType = TextOverPath_PathType.BottomWaveTopWaveTransform1 Or pathType = TextOverPath_PathType.BottomWaveTopWaveTransform2 Or pathType = TextOverPath_PathType.BottomWaveTopWaveTransform3 Or pathType = TextOverPath_PathType.Banner1 Or pathType = TextOverPath_PathType.Banner2 Then
                            Call Me.TranslatePoints(pathType, p(i).X, p(i).Y, 2, 0, lRectF.Width, lRectF.Height, lBmpWi, lBmpHe, False, TextPathLengthPre, AutoPathLenCharsDensity * 100, lSize)
                        Else
                            Call Me.TranslatePoints(pathType, p(i).X, p(i).Y, 2, 0, lRectF.Width, lRectF.Height, lBmpWi, lBmpHe, AutoPathLength <> 0, TextPathLengthPre, AutoPathLenCharsDensity * 100, lSize)
                        End If
                    Else
                        If CustomPath_d3D_Mode = False Then
                            ' X is mirrored across the text width, and Y becomes Y - S*L +
                            ' S*L*InsetPre/100, with S the font size and L the line count. For
                            ' example, S 32, L 1 and InsetPre 50 give Y - 16. The last argument is
                            ' PathTensPre percent of the text height.
                            Call l_CustomPath.TranslateToPathCoords(lRectF.Width - p(i).X, p(i).Y - (lSize * lTotLevels) + (lSize * lTotLevels * InsetPre / 100), NewCustPtX, NewCustPtY, lCountourAngle, (PathTensPre / 100) * lRectF.Height)
                        Else
                            ' 3D mode passes the fixed 270 from CustomPath_d3DAngle for every
                            ' point instead of the contour angle.
                            Call l_CustomPath.TranslateToPathCoords(lRectF.Width - p(i).X, p(i).Y - (lSize * lTotLevels) + (lSize * lTotLevels * InsetPre / 100), NewCustPtX, NewCustPtY, CustomPath_d3DAngle, PathTensPre / 100 * lRectF.Height)
                        End If
                        p(i).X = NewCustPtX
                        p(i).Y = NewCustPtY
                    End If
                    ' Running minimum of the mapped coordinates.
                    If p(i).X < lxRange Then lxRange = p(i).X
                    If p(i).Y < lyRange Then lyRange = p(i).Y
                Next
                'ENTER THE NEW TRANSLATED LINE TO THE LINE COLLECTION
                lCollPaths.Add(p)
            End If
            ' The per-contour path is disposed on each pass once its points are copied out.
            ltPath.Dispose()
            ltPath = Nothing
        Next

        '*******************************************************************************************************************
        Dim lCollPathCount As Long
        lCollPathCount = lCollPaths.Count
        ' Each array becomes its own closed figure in lPath; Collection items are 1-based, hence
        ' the loop from 1.
        For i = 1 To lCollPathCount
            p = lCollPaths.Item(i)

            lPath.AddLines(p)

            lPath.CloseFigure()
        Next

        ' Draws onto the caller's bitmap with a fully opaque white brush, so the text ends up
        ' white on the black background.
        lG = Graphics.FromImage(l_OutputBitmap)
        lSBrh = New SolidBrush(Color.FromArgb(255, 255, 255, 255))

        ' Custom outlines can land anywhere, so the drawing is moved until the path bounds start
        ' at the origin. It is then scaled down on any axis where Width - Left (or Height - Top)
        ' exceeds the bitmap. For example, Left 20, Width 300 and a 250-pixel bitmap give 280 >
        ' 250 and an X scale of 250 / 280, about 0.89.
        If Me.pathType >= CustomPath_StartNumber Then
            '------------------------FIX ANY OR ALPHA PROBLEMS WITH CUSTOM STATIC PATHS-----------

            Dim tCostumRecBounds As System.Drawing.RectangleF
            tCostumRecBounds = lPath.GetBounds()
            lG.TranslateTransform(-tCostumRecBounds.Left, -tCostumRecBounds.Top)
            If (tCostumRecBounds.Width - tCostumRecBounds.Left) > l_OutputBitmap.Width Then lG.ScaleTransform(CSng(l_OutputBitmap.Width / (tCostumRecBounds.Width - tCostumRecBounds.Left)), 1)
            If (tCostumRecBounds.Height - tCostumRecBounds.Top) > l_OutputBitmap.Height Then lG.ScaleTransform(1, l_OutputBitmap.Height / (tCostumRecBounds.Height - tCostumRecBounds.Top))

            '------------------------FIX ANY OR ALPHA PROBLEMS-----------
        End If
        '------------------------------------------------------------------------

        If AntiAlias = 1 And l_RenderForPreviewMode = False Then
            ' Edges are smoothed only for full renders with AntiAlias 1.
            lG.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Else
            lG.SmoothingMode = Drawing2D.SmoothingMode.None
        End If

        ' Winding fill decides holes by contour direction: an inner contour running opposite to
        ' its outer one stays empty, while one running the same way is filled.
        lPath.FillMode = System.Drawing.Drawing2D.FillMode.Winding
        lG.FillPath(lSBrh, lPath)

        ' All GDI+ objects made in this method are released here; the output bitmap stays with the
        ' caller.
        lG.Dispose()
        lSBrh.Dispose()
        lPath.Dispose()
        lPathIterator.Dispose()
        tPath.Dispose()


    End Sub

    'NOTE:  TranslatPoints (AND NOT TranslatePoint) IS NOT THE OLD CLSPATH  TranslateLine !!!!  THEY HAVE SIMILAR FUNCTIONALITES
    'ONLY THE COMPLETLY NAME HERE SHOULD HAVE BEEN TranslatePoints() BUT ERROR AND LEAVE IT LIKE THAT...
    Private Sub TranslatePoints(ByVal l_TransformType As TextOverPath_PathType, ByRef X As Double, ByRef Y As Double, Optional ByVal StretchFactor As Double = 2, Optional ByVal PhaseAngleDeg As Double = 0, Optional ByVal PathMaxWi As Double = 0, Optional ByVal PathMaxHe As Double = 0, Optional ByVal OutWi As Double = 0, Optional ByVal OutHe As Double = 0, Optional ByVal AutoSize As Boolean = True, Optional ByVal TextLengthPre As Double = 100, Optional ByVal RelativeWidthPre As Double = 100, Optional ByVal l_FontSize As Double = 30)
        Dim lPhase As Double
        Dim l_RedusOBWiHe As Double

        '--------------------
        If OutWi = 0 Then OutWi = PathMaxWi
        If OutHe = 0 Then OutWi = PathMaxHe
        '--------------------------------------------------------------------------
        l_RedusOBWiHe = ((OutWi / 2) + (OutHe / 2)) * 1.5
#Const ConstAddPathXSpaces_InTextOverPathDraw = 1

#If ConstAddPathXSpaces_InTextOverPathDraw = 1 Then
        ' The constant is set to 1 just above, so the text height is taken 30% larger in every
        ' case below, e.g. 40 becomes 52.
        PathMaxHe = PathMaxHe * 1.3
#End If

        Select Case l_TransformType

            '-----------------------------------------------------------------------------------------
            Case TextOverPath_PathType.WaveTransform
                ' DrawTextOverPath always sends AutoSize False for this id, so the second formula
                ' applies: lPhase in degrees is X * Size * 7 / OutWi. For example, X 100, Size 32
                ' and OutWi 250 give 89.6 degrees, or 1.564 rad, and X becomes 1.564 / 2π * 250,
                ' about 62.
                If AutoSize = True Then
                    ' AutoSize formula: degrees = (X / (R / RelativeWidthPre * 100) * 360 + 2 *
                    ' phase) / 2, with R = l_RedusOBWiHe. For example, X 75, R 375 and
                    ' RelativeWidthPre 100 give 36 degrees; the next line's factor 4 - 0.1 * (Size
                    ' - 10) then doubles this at Size 30.
                    lPhase = Math.PI * ((((X / ((l_RedusOBWiHe) / RelativeWidthPre * 100)) * 360 + (PhaseAngleDeg * 2)) / 2)) / 180
                    lPhase = lPhase * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    lPhase = Math.PI * (X * ((l_FontSize * 7) / OutWi) + PhaseAngleDeg) / 180
                End If
                X = (lPhase / (2 * Math.PI)) * OutWi
                ' Y keeps its offset inside the glyph and rides a sine whose amplitude is half the
                ' free height. With OutHe 250 and PathMaxHe 52, both the base and the amplitude
                ' are 99, so lPhase 0 puts Y at Y + 99.
                Y = ((OutHe - PathMaxHe) / 2) + (Y) + (((OutHe - PathMaxHe) / 2) * Math.Sin(lPhase + Math.PI))
                '-----------------------------------------------------------------------------------------
            Case TextOverPath_PathType.DoubleWaveTransform
                If AutoSize = True Then
                    lPhase = Math.PI * ((((X / ((l_RedusOBWiHe) / RelativeWidthPre * 100)) * 360 + (PhaseAngleDeg * 2)) / 2)) / 180
                    lPhase = lPhase * ((4 - (0.1 * (l_FontSize - 10))) / 1.5)
                Else
                    lPhase = Math.PI * (X * ((l_FontSize * 7) / OutWi) + PhaseAngleDeg) / 180
                End If
                X = (lPhase / (2 * Math.PI)) * OutWi
                Y = ((OutHe - PathMaxHe) / 2) + (Y) + (((OutHe - PathMaxHe) / 2) * Math.Sin(lPhase * 2 + Math.PI))
                '-----------------------------------------------------------------------------------------
            Case TextOverPath_PathType.BottomWaveTopLineTransform
                If AutoSize = True Then
                    lPhase = Math.PI * ((((X / ((l_RedusOBWiHe) / RelativeWidthPre * 100)) * 360 + (PhaseAngleDeg * 2)) / 2)) / 180
                    lPhase = lPhase * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    lPhase = Math.PI * (X * ((l_FontSize * 7) / OutWi) + PhaseAngleDeg) / 180
                End If
                X = (lPhase / (2 * Math.PI)) * (OutWi - (PathMaxHe / 4))
                ' Y is scaled by Y / PathMaxHe, so glyph tops (Y near 0) stay pinned near 0 while
                ' lower points follow the wave, giving a straight top edge over a waving bottom.
                Y = (((OutHe - PathMaxHe) / 2) + (Y) + (((OutHe - PathMaxHe) / 2) * Math.Sin(lPhase))) * (Y / PathMaxHe)
                '-----------------------------------------------------------------------------------------
            Case TextOverPath_PathType.TopWaveBottonLineTransform
                If AutoSize = True Then
                    lPhase = Math.PI * ((((X / ((l_RedusOBWiHe) / RelativeWidthPre * 100)) * 360 + (PhaseAngleDeg * 2)) / 2)) / 180
                    lPhase = lPhase * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    lPhase = Math.PI * (X * ((l_FontSize * 7) / OutWi) + PhaseAngleDeg) / 180
                End If
                X = (lPhase / (2 * Math.PI)) * (OutWi - (PathMaxHe / 4))
                ' Mirror of the previous case, measured from the glyph bottom: a point at Y =
                ' PathMaxHe lands exactly on OutHe, so the bottom edge stays straight and the top
                ' waves.
                Y = OutHe - (((((OutHe - PathMaxHe) / 2) + ((PathMaxHe - Y)) + (((OutHe - PathMaxHe) / 2) * Math.Sin(lPhase))) * ((PathMaxHe - Y) / PathMaxHe)))
            Case TextOverPath_PathType.BottomWaveTopWaveTransform1
                If AutoSize = True Then
                    lPhase = Math.PI * ((((X / ((l_RedusOBWiHe) / RelativeWidthPre * 100)) * 360 + (PhaseAngleDeg * 2)) / 2)) / 180
                    lPhase = lPhase * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    lPhase = Math.PI * (X * ((l_FontSize * 7) / OutWi) + PhaseAngleDeg) / 180
                End If
                X = (lPhase / (2 * Math.PI)) * (OutWi - (PathMaxHe / 4))

                Dim tBotPosLine As Double = (OutHe / 3) * Math.Sin(lPhase * 2 - 2.243994752564138) + (0.7 * OutHe)
                Dim tTopPosLine As Double = -tBotPosLine
                Dim lPathMaxHeDiffPre As Double = (tBotPosLine - tTopPosLine) / (PathMaxHe)

                ' Both band edges come from one sine: the text is stretched into a band of height
                ' tBotPosLine centered on OutHe / 2. For example, OutHe 250 and a zero sine give
                ' tBotPosLine 175 and a band from 37.5 to 212.5.
                Y = (OutHe - (-tTopPosLine - (Y * lPathMaxHeDiffPre))) / 2

            Case TextOverPath_PathType.BottomWaveTopWaveTransform2
                If AutoSize = True Then
                    lPhase = Math.PI * ((((X / ((l_RedusOBWiHe) / RelativeWidthPre * 100)) * 360 + (PhaseAngleDeg * 2)) / 2)) / 180
                    lPhase = lPhase * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    lPhase = Math.PI * (X * ((l_FontSize * 7) / OutWi) + PhaseAngleDeg) / 180
                End If
                X = (lPhase / (2 * Math.PI)) * (OutWi - (PathMaxHe / 4))

                ' Same as the previous case with the sine of 4 * lPhase, so the band edge waves
                ' twice as often.
                Dim tBotPosLine As Double = (OutHe / 3) * Math.Sin(lPhase * 4 - 2.243994752564138) + (0.7 * OutHe)
                Dim tTopPosLine As Double = -tBotPosLine
                Dim lPathMaxHeDiffPre As Double = (tBotPosLine - tTopPosLine) / (PathMaxHe)

                Y = (OutHe - (-tTopPosLine - (Y * lPathMaxHeDiffPre))) / 2

            Case TextOverPath_PathType.BottomWaveTopWaveTransform3
                If AutoSize = True Then
                    lPhase = Math.PI * ((((X / ((l_RedusOBWiHe) / RelativeWidthPre * 100)) * 360 + (PhaseAngleDeg * 2)) / 2)) / 180
                    lPhase = lPhase * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    lPhase = Math.PI * (X * ((l_FontSize * 7) / OutWi) + PhaseAngleDeg) / 180
                End If
                X = (lPhase / (2 * Math.PI)) * (OutWi - (PathMaxHe / 4))

                ' Here the two edges use different sines: Y = 0 maps to (OutHe + tTopPosLine) / 2
                ' and Y = PathMaxHe to (OutHe + tBotPosLine) / 2, so top and bottom wave
                ' independently.
                Dim tBotPosLine As Double = (OutHe / 3) * Math.Sin(lPhase * 2 + 8.482300164692441) + (0.7 * OutHe)
                Dim tTopPosLine As Double = -((OutHe / 3) * Math.Sin(lPhase * 2 - 2.243994752564138) + (0.7 * OutHe))
                Dim lPathMaxHeDiffPre As Double = (tBotPosLine - tTopPosLine) / (PathMaxHe)

                Y = (OutHe - (-tTopPosLine - (Y * lPathMaxHeDiffPre))) / 2

            Case TextOverPath_PathType.Banner1
                If AutoSize = True Then
                    lPhase = Math.PI * ((((X / ((l_RedusOBWiHe) / RelativeWidthPre * 100)) * 360 + (PhaseAngleDeg * 2)) / 2)) / 180
                    lPhase = lPhase * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    lPhase = Math.PI * (X * ((l_FontSize * 7) / OutWi) + PhaseAngleDeg) / 180
                End If
                X = (lPhase / (2 * Math.PI)) * (OutWi - (PathMaxHe / 4))

                ' tBotPosLine ranges from 0 to OutHe, and the text fills a band of that height
                ' centered on OutHe / 2. For example, OutHe 250 and a zero sine give 125 and a
                ' band from 62.5 to 187.5.
                Dim tBotPosLine As Double = (OutHe / 2) * Math.Sin(lPhase / 1.5 + 5.511566058929462) + (0.5 * OutHe)
                Dim tTopPosLine As Double = -tBotPosLine
                Dim lPathMaxHeDiffPre As Double = (tBotPosLine - tTopPosLine) / (PathMaxHe)

                Y = ((OutHe / 2) - ((-tTopPosLine - (Y * lPathMaxHeDiffPre)) / 2))
            Case TextOverPath_PathType.Banner2
                If AutoSize = True Then
                    lPhase = Math.PI * ((((X / ((l_RedusOBWiHe) / RelativeWidthPre * 100)) * 360 + (PhaseAngleDeg * 2)) / 2)) / 180
                    lPhase = lPhase * (4 - (0.1 * (l_FontSize - 10)))
                Else
                    lPhase = Math.PI * (X * ((l_FontSize * 7) / OutWi) + PhaseAngleDeg) / 180
                End If
                X = (lPhase / (2 * Math.PI)) * (OutWi - (PathMaxHe / 4))

                Dim tBotPosLine As Double = (OutHe / 3) * Math.Sin(((lPhase + ((3 * Math.PI) / 2)) / 1.5) + 5.511566058929462) + (0.75 * OutHe)
                Dim tTopPosLine As Double = -tBotPosLine
                Dim lPathMaxHeDiffPre As Double = (tBotPosLine - tTopPosLine) / (PathMaxHe)

                Y = ((OutHe / 2) - ((-tTopPosLine - (Y * lPathMaxHeDiffPre)) / 2))
                '-----------------------------------------------------------------------------------------
            Case TextOverPath_PathType.CircleTransform
                'NOTICE..THE FAULT WAS =180. MUST BE =90. BUT AFTER DEBUGGING IT MADE IT BETTER LIKE THAT
                If AutoSize = True Then
                    ' With AutoSize, degrees = (X * RelativeWidthPre / (R * 100) * 360 + 2 *
                    ' phase) / 2 - 180. X 0 therefore starts at -180 degrees, left of the center,
                    ' and X = R with RelativeWidthPre 100 reaches 0 degrees.
                    lPhase = Math.PI * ((((X / ((l_RedusOBWiHe) / RelativeWidthPre * 100)) * 360 + (PhaseAngleDeg * 2)) / 2 - 180)) / 180
                Else
                    ' Otherwise TextLengthPre spreads the text width around the ring: X =
                    ' PathMaxWi with TextLengthPre 100 gives 99 / 100 * 360 = 356.4 degrees before
                    ' the -180 shift, so the text almost closes the ring.
                    lPhase = Math.PI * (X / ((PathMaxWi) / (TextLengthPre - 1) * 100) * 360 + PhaseAngleDeg - 180) / 180
                End If
                ' Polar placement on an ellipse with radii OutWi / 2 and OutHe / 2, each reduced
                ' by Y, so glyph tops sit on the outer ellipse and glyph bodies point inward.
                X = ((OutWi / 2) + ((((OutWi / 2) - (Y)) * Math.Cos(lPhase))))
                Y = ((OutHe / 2) + ((((OutHe / 2) - (Y)) * Math.Sin(lPhase))))
            ' Half sweep: the same formulas with 180 in place of 360, centered at (OutWi / 2,
            ' OutHe), so the text arcs above the bottom middle of the output.
            Case TextOverPath_PathType.ArcConvexTransform
                If AutoSize = True Then
                    lPhase = Math.PI * ((((X / ((l_RedusOBWiHe) / RelativeWidthPre * 100)) * 180 + (PhaseAngleDeg * 2)) / 2 - 180)) / 180
                Else
                    lPhase = Math.PI * (X / ((PathMaxWi) / (TextLengthPre - 1) * 100) * 180 + PhaseAngleDeg - 180) / 180
                End If
                X = ((OutWi / 2) + ((((OutWi / 2) - (Y)) * Math.Cos(lPhase))))
                Y = ((OutHe) + ((((OutHe) - (Y)) * Math.Sin(lPhase))))
            Case TextOverPath_PathType.ArcConcaveTransform
                If AutoSize = True Then
                    lPhase = Math.PI * ((((X / ((l_RedusOBWiHe) / RelativeWidthPre * 100)) * 180 + (PhaseAngleDeg * 2)) / 2 - 180)) / 180
                Else
                    lPhase = Math.PI * (X / ((PathMaxWi) / (TextLengthPre - 1) * 100) * 180 + PhaseAngleDeg - 180) / 180
                End If

                ' The glyph is measured from its bottom (PathMaxHe - Y), so text sits on the
                ' inside of the arc; Y is the negated sine term, which is positive while lPhase is
                ' between -π and 0.
                X = ((OutWi / 2) + ((((OutWi / 2) - (PathMaxHe - Y)) * Math.Cos(lPhase))))
                Y = -(((OutHe) - (PathMaxHe - Y)) * Math.Sin(lPhase))
            Case TextOverPath_PathType.Celender3D
                'NOTICE..THE FAULT WAS =180. MUST BE =90. BUT AFTER DEBUGGING IT MADE IT BETTER LIKE THAT
                If AutoSize = True Then
                    lPhase = Math.PI * ((((X / ((l_RedusOBWiHe) / RelativeWidthPre * 100)) * 360 + (PhaseAngleDeg * 2)) / 2)) / 180
                Else
                    lPhase = Math.PI * (X / ((PathMaxWi) / (TextLengthPre - 1) * 100) * 360 + PhaseAngleDeg) / 180
                End If
                lPhase = lPhase + Math.PI         '180deg Right origin rotate. temporary.
                X = ((OutWi / 2) + ((((OutWi / 2) - (Y)) * Math.Cos(lPhase))))
                ' X follows a circle of radius OutWi / 2 - Y, while Y is a sine band whose height
                ' is capped by the smaller of OutHe and OutWi / 2; e.g. a 250 by 250 output caps
                ' it at 125.
                Y = ((Math.Min(OutHe, (OutWi / 2)) - PathMaxHe) / 2) + (Y) + ((((Math.Min(OutHe, (OutWi / 2)) - PathMaxHe)) / 2) * Math.Sin(lPhase))

            Case TextOverPath_PathType.Spiral1
                If AutoSize = True Then
                    lPhase = Math.PI * ((((X / ((l_RedusOBWiHe) / RelativeWidthPre * 100)) * 360 + (PhaseAngleDeg * 2)) / 2 - 180)) / 180
                Else
                    lPhase = Math.PI * (X / ((PathMaxWi) / (TextLengthPre - 1) * 100) * 360 + PhaseAngleDeg - 180) / 180
                End If
                ' Works like the circle, but the radius also shrinks by (lPhase + π) * PathMaxHe /
                ' 6, so each full turn moves the text about 1.05 * PathMaxHe nearer the center.
                X = ((OutWi / 2) + ((((OutWi / 2) - Y - ((lPhase + Math.PI) * (PathMaxHe / 6))) * Math.Cos(lPhase))))
                Y = ((OutHe / 2) + ((((OutHe / 2) - Y - ((lPhase + Math.PI) * (PathMaxHe / 6))) * Math.Sin(lPhase))))

        End Select
    End Sub
    '---------------------

    Public Sub GetPathWiHe(ByRef PathWi As Long, ByRef PathHe As Long)
        ' Usable path size is the absolute size minus the font size times √2. For example, 250
        ' with Size 32 gives 250 - 45.25, stored as 205 in the Long.
        PathWi = Math.Abs(l_Width) - (Math.Sqrt((2 * (Font.Size ^ 2))))
        PathHe = Math.Abs(l_Height) - (Math.Sqrt((2 * (Font.Size ^ 2))))
    End Sub

    ''' <summary>
    ''' Setting clears 3D mode first, so a built-in id never keeps it; for ids from 1000 up the
    ''' outline is reloaded, which turns 3D mode back on for ids from 2000. A built-in id leaves the
    ''' last outline loaded, and that outline's ContourLen still sizes the placeholder.
    ''' </summary>
    Public Property pathType() As TextOverPath_PathType
        Get
            pathType = l_PathType
        End Get
        Set(ByVal lValue As TextOverPath_PathType)

            CustomPath_d3D_Mode = False
            l_PathType = lValue
            If pathType >= CustomPath_StartNumber Then RefreshCustomPathPointsValues()
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the signed value. The setter keeps positives, turns 0 into -1 and keeps
    ''' other negatives, so l_Width is never 0. The value is then copied to l_CustomPath and the
    ''' outline reloaded.
    ''' </summary>
    Public Property Width() As Long
        Get
            If l_Width > 0 Then
                Width = l_Width
            Else
                Width = l_Width
            End If
        End Get
        Set(ByVal flValue As Long)

            If flValue > 0 Then             'NOTE:  '1' is the deafult value...look very carfully in this it is important (from vb6 midifed class module originaly comming from clsCobjShape
                l_Width = flValue
                If l_Width < 1 Then l_Width = 1
            Else
                l_Width = flValue
                If l_Width > -1 Then l_Width = -1
            End If
            l_CustomPath.Width = l_Width
            RefreshCustomPathPointsValues()
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rules as Width: 0 becomes -1, and the new value reaches l_CustomPath before
    ''' the outline is reloaded.
    ''' </summary>
    Public Property Height() As Long
        Get
            If l_Height > 0 Then
                Height = l_Height
            Else
                Height = l_Height
            End If
        End Get
        Set(ByVal flValue As Long)
            If flValue > 0 Then             'NOTE:  '1' is the deafult value...look very carfully in this it is important (from vb6 midifed class module originaly comming from clsCobjShape
                l_Height = flValue
                If l_Height < 1 Then l_Height = 1
            Else
                l_Height = flValue
                If l_Height > -1 Then l_Height = -1
            End If
            l_CustomPath.Height = l_Height
            RefreshCustomPathPointsValues()
        End Set
    End Property

    ''' <summary>
    ''' Ids from 2000 reuse the name of the matching flat id with "3D " in front, e.g.
    ''' CustomPath_Heart_3D (2005) gives "3D Heart". Ids without a case return Nothing.
    ''' </summary>
    Public Function GetPathFriendlyNameForView(PathID As TextOverPath_PathType) As String
        ' Flat ids map straight to labels. For the declared 3D ids the recursion lands below 2000
        ' and goes one level deep. For example, Star2_3D (2012) minus 1000 gives "3D Star (2)",
        ' Dog2_3D (2016) minus 1002 gives "3D Dog (1)", and ButterFly1_3D (2021) minus 1003 gives
        ' "3D Butterfly (1)".
        If PathID < 2000 Then
            Select Case PathID
                Case TextOverPath_PathType.CircleTransform
                    GetPathFriendlyNameForView = "Circle/Ellipse"
                Case TextOverPath_PathType.ArcConvexTransform
                    GetPathFriendlyNameForView = "Arc Convex"
                Case TextOverPath_PathType.ArcConcaveTransform
                    GetPathFriendlyNameForView = "Arc Concave"
                Case TextOverPath_PathType.WaveTransform
                    GetPathFriendlyNameForView = "Wave"
                Case TextOverPath_PathType.DoubleWaveTransform
                    GetPathFriendlyNameForView = "Double Wave"
                Case TextOverPath_PathType.TopWaveBottonLineTransform
                    GetPathFriendlyNameForView = "Top Wave"
                Case TextOverPath_PathType.BottomWaveTopLineTransform
                    GetPathFriendlyNameForView = "Bottom Wave"
                Case TextOverPath_PathType.BottomWaveTopWaveTransform1
                    GetPathFriendlyNameForView = "Bottom Wave Top Wave (1)"
                Case TextOverPath_PathType.BottomWaveTopWaveTransform2
                    GetPathFriendlyNameForView = "Bottom Wave Top Wave (2)"
                Case TextOverPath_PathType.BottomWaveTopWaveTransform3
                    GetPathFriendlyNameForView = "Bottom Wave Top Wave (3)"
                Case TextOverPath_PathType.Celender3D
                    GetPathFriendlyNameForView = "3D Celender"
                Case TextOverPath_PathType.Banner1
                    GetPathFriendlyNameForView = "Banner (1)"
                Case TextOverPath_PathType.Banner2
                    GetPathFriendlyNameForView = "Banner (2)"
                Case TextOverPath_PathType.Spiral1
                    GetPathFriendlyNameForView = "Spiral"


                    '----------------------------------------------------------------
                Case TextOverPath_PathType.CustomPath_Rectangle
                    GetPathFriendlyNameForView = "Rectangle"
                Case TextOverPath_PathType.CustomPath_TriAngle
                    GetPathFriendlyNameForView = "TriAngle"
                Case TextOverPath_PathType.CustomPath_RoundedRectangle1
                    GetPathFriendlyNameForView = "Rounded Rectangle"
                Case TextOverPath_PathType.CustomPath_RoundedHalfCircle1
                    GetPathFriendlyNameForView = "Rounded Half Circle"
                Case TextOverPath_PathType.CustomPath_Shield1
                    GetPathFriendlyNameForView = "Shield"
                Case TextOverPath_PathType.CustomPath_Heart
                    GetPathFriendlyNameForView = "Heart"
                Case TextOverPath_PathType.CustomPath_Arrow1
                    GetPathFriendlyNameForView = "Arrow (1)"
                Case TextOverPath_PathType.CustomPath_Arrow2
                    GetPathFriendlyNameForView = "Arrow (2)"
                Case TextOverPath_PathType.CustomPath_Arrow3
                    GetPathFriendlyNameForView = "Arrow (3)"
                Case TextOverPath_PathType.CustomPath_Arrow4
                    GetPathFriendlyNameForView = "Arrow (4)"
                Case TextOverPath_PathType.CustomPath_Arrow5
                    GetPathFriendlyNameForView = "Arrow (5)"
                Case TextOverPath_PathType.CustomPath_Star1
                    GetPathFriendlyNameForView = "Star (1)"
                Case TextOverPath_PathType.CustomPath_Star2
                    GetPathFriendlyNameForView = "Star (2)"
                Case TextOverPath_PathType.CustomPath_Cat1
                    GetPathFriendlyNameForView = "Cat"
                Case TextOverPath_PathType.CustomPath_Dog2
                    GetPathFriendlyNameForView = "Dog (1)"
                Case TextOverPath_PathType.CustomPath_Dog3
                    GetPathFriendlyNameForView = "Dog (2)"
                Case TextOverPath_PathType.CustomPath_Dog4
                    GetPathFriendlyNameForView = "Dog (3)"
                Case TextOverPath_PathType.CustomPath_Dog5
                    GetPathFriendlyNameForView = "Dog (4)"
                Case TextOverPath_PathType.CustomPath_ButterFly1
                    GetPathFriendlyNameForView = "Butterfly (1)"
                Case TextOverPath_PathType.CustomPath_ButterFly2
                    GetPathFriendlyNameForView = "Butterfly (2)"
                Case TextOverPath_PathType.CustomPath_ButterFly3
                    GetPathFriendlyNameForView = "Butterfly (3)"
                Case TextOverPath_PathType.CustomPath_ButterFly4
                    GetPathFriendlyNameForView = "Butterfly (4)"
                Case TextOverPath_PathType.CustomPath_Horse1
                    GetPathFriendlyNameForView = "Horse (1)"
                Case TextOverPath_PathType.CustomPath_Horse2
                    GetPathFriendlyNameForView = "Horse (2)"
            End Select
        Else
            Select Case PathID
                Case TextOverPath_PathType.CustomPath_Dog1_3D
                    GetPathFriendlyNameForView = "3D Dog"
                Case TextOverPath_PathType.CustomPath_Cat1_3D
                    GetPathFriendlyNameForView = "3D Cat"
                Case TextOverPath_PathType.CustomPath_Tarnegol1_3D
                    GetPathFriendlyNameForView = "3D Tarnegol"
                ' Ids 2016 to 2019 minus 1002 give Dog2 to Dog5 (1014 to 1017).
                Case TextOverPath_PathType.CustomPath_Dog2_3D To TextOverPath_PathType.CustomPath_Dog5_3D
                    GetPathFriendlyNameForView = "3D " & GetPathFriendlyNameForView(PathID - 1002)
                Case TextOverPath_PathType.CustomPath_Dog6_3D
                    GetPathFriendlyNameForView = "3D Dog (5)"
                ' Ids 2021 and above minus 1003 give ButterFly1 onward (1018 and up).
                Case Is > TextOverPath_PathType.CustomPath_Dog6_3D
                    GetPathFriendlyNameForView = "3D " & GetPathFriendlyNameForView(PathID - 1003)
                ' The remaining ids, 2000 to 2012, line up with the flat list at an offset of
                ' 1000.
                Case Else
                    GetPathFriendlyNameForView = "3D " & GetPathFriendlyNameForView(PathID - 1000)
            End Select
        End If
    End Function

End Class
