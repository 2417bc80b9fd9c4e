' Geometric distortions and pixel effects for bitmaps, each limited by an optional selection mask
' with a blend mode and opacity. The distortions share ApplyGeoTransform: Cls2010EffectsGeoSpace1
' builds identity source-coordinate tables, and a per-effect lambda rewrites them, through a
' GeoSpace matrix method or through SetMatrixRadialMap with a radius function.
' RenderTransformMatrix_15102014 then resamples the picture through those tables. The pixel
' effects go through ApplyEffectThroughMask instead. It runs the effect on a copy of the masked
' area and blends the result back with PosAlphaMaskBlt24_WithZoom. EditBitmapBytes and
' GetBitmapLuminance give the effects raw byte access and a brightness table.
Imports BelviVex
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Public Module MdlBitmapFunctions

    ''' <summary>
    ''' Fills the source-coordinate tables of one distortion; the tables come in holding the
    ''' identity map for a W x H picture.
    ''' </summary>
    Private Delegate Sub GeoMatrixBuilder(ByVal GeoSpace As Cls2010EffectsGeoSpace1, ByVal W As Integer, ByVal H As Integer, ByRef xSrc(,) As Single, ByRef ySrc(,) As Single)

    ''' <summary>
    ''' Builds the identity tables for l_Pic, lets SetMatrix distort them and resamples l_Pic through
    ''' them, blended through the mask as the other effects are.
    ''' </summary>
    Private Sub ApplyGeoTransform(ByRef l_Pic As Bitmap, ByVal SetMatrix As GeoMatrixBuilder, ByVal HighQuality As Double, ByRef l_Msk As Bitmap, ByVal Msk_X As Long, ByVal Msk_Y As Long, ByVal BlendMode As VObj_BlendMode, ByVal Opacity As Long, ByVal AsbZoom As Integer)
        Dim GeoSpace As New Cls2010EffectsGeoSpace1
        Dim xSrc(,) As Single = Nothing
        Dim ySrc(,) As Single = Nothing
        ' If the identity tables cannot be built, the picture is left unchanged.
        If Not GeoSpace.SetTransformMatrix(l_Pic.Width, l_Pic.Height, xSrc, ySrc) Then Exit Sub
        SetMatrix(GeoSpace, l_Pic.Width, l_Pic.Height, xSrc, ySrc)
        ' Any nonzero HighQuality becomes the flag 1, and zero becomes 0.
        RenderTransformMatrix_15102014(l_Pic, xSrc, ySrc, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, IIf(HighQuality <> 0, 1, 0))
    End Sub

    Public Sub ApplySpinTransform(ByRef l_Pic As Bitmap, ByVal AngleEffect As Single, ByVal OffX As Single, ByVal OffY As Single, ByVal ResizeFactor As Single, ByVal RotateMode As Integer, ByVal HighQuality As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ' W and H are passed twice, as source and target size, so the output keeps the input's
        ' size.
        ApplyGeoTransform(l_Pic, Sub(G, W, H, ByRef x, ByRef y) G.SetMatrixTransformSwirl(W, H, W, H, x, y, AngleEffect, OffX, OffY, ResizeFactor, RotateMode, IIf(HighQuality <> 0, 1, 0)), HighQuality, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    Public Sub ApplySpinWAVETransform(ByRef l_Pic As Bitmap, ByVal AngleEffect As Single, ByVal OffX As Single, ByVal OffY As Single, ByVal ResizeFactor As Single, ByVal RotateMode As Integer, ByVal TransformMode As Integer, ByVal WaveFreq As Double, ByVal WaveAmplitude As Double, ByVal HighQuality As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyGeoTransform(l_Pic, Sub(G, W, H, ByRef x, ByRef y) G.SetMatrixTransformSwirlWAVE(W, H, W, H, x, y, AngleEffect, OffX, OffY, ResizeFactor, RotateMode, TransformMode, WaveFreq, WaveAmplitude, IIf(HighQuality <> 0, 1, 0)), HighQuality, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    Public Sub ApplyShearXYTransform(ByRef l_Pic As Bitmap, ByVal ShearXLevel As Single, ByVal ShearYLevel As Single, ByVal WaveModeX As CWaveMode, ByVal WaveModeY As CWaveMode, ByVal WaveFreq As Integer, ByVal WaveAmplitude As Integer, ByVal ResizeFactor As Single, ByVal HighQuality As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyGeoTransform(l_Pic, Sub(G, W, H, ByRef x, ByRef y) G.SetMatrixTransformShearXY(W, H, W, H, x, y, ShearXLevel, ShearYLevel, WaveModeX, WaveModeY, WaveFreq, WaveAmplitude, ResizeFactor), HighQuality, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    Public Sub ApplyWaveFlagTransform(ByRef l_Pic As Bitmap, ByVal WaveModeX As CWaveMode, ByVal WaveModeY As CWaveMode, ByVal WaveXFreq As Integer, ByVal WaveXAmplitude As Integer, ByVal WaveYFreq As Integer, ByVal WaveYAmplitude As Integer, ByVal ResizeFactor As Single, ByVal HighQuality As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyGeoTransform(l_Pic, Sub(G, W, H, ByRef x, ByRef y) G.SetMatrixTransformWaveFlag(W, H, W, H, x, y, WaveModeX, WaveModeY, WaveXFreq, WaveXAmplitude, WaveYFreq, WaveYAmplitude, ResizeFactor), HighQuality, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    ''' <summary>
    ''' Level, radius in percent and the centre offset in percent of half the picture (-100..100),
    ''' as the Pinch dialog shows them.
    ''' </summary>
    Public Sub ApplyPinchTransform(ByRef l_Pic As Bitmap, ByVal Level As Double, ByVal RadiusPre As Double, ByVal CenterX As Double, ByVal CenterY As Double, ByVal HighQuality As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ' The centre offset is turned into pixels. Example: CenterX 50 on a 400-wide picture gives
        ' 50 / 100 * 400 / 2 = 100 pixels.
        ApplyGeoTransform(l_Pic, Sub(G, W, H, ByRef x, ByRef y) G.SetMatrixTransformPinch(W, H, W, H, x, y, Level, CenterX / 100 * W / 2, CenterY / 100 * H / 2, RadiusPre), HighQuality, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    Public Sub ApplyRandomTransform(ByRef l_Pic As Bitmap, ByVal LevelXPre As Double, ByVal LevelYPre As Integer, ByVal ResizeFactor As Single, ByVal HighQuality As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ' Random and Offset pass their percentages to GeoSpace unchanged. Only Pinch, Lens and the
        ' Celender effects convert their centres here.
        ApplyGeoTransform(l_Pic, Sub(G, W, H, ByRef x, ByRef y) G.SetMatrixTransformRandom(W, H, W, H, x, y, LevelXPre, LevelYPre, ResizeFactor), HighQuality, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    Public Sub ApplyOffsetTransform(ByRef l_Pic As Bitmap, ByVal OffXPre As Double, ByVal OffYPre As Integer, ByVal ResizeFactor As Single, ByVal HighQuality As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyGeoTransform(l_Pic, Sub(G, W, H, ByRef x, ByRef y) G.SetMatrixTransformOffset(W, H, W, H, x, y, OffXPre, OffYPre, ResizeFactor), HighQuality, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    ''' <summary>
    ''' Level, radius in percent, centre offset in percent of half the picture (-100..100) and the
    ''' area mode (0 entire image, 1 focal radius), as the Lens dialog shows them.
    ''' </summary>
    Public Sub ApplyLensTransform(ByRef l_Pic As Bitmap, ByVal Level As Double, ByVal RadiusPre As Double, ByVal CenterX As Double, ByVal CenterY As Double, ByVal BgMode As Integer, ByVal HighQuality As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyGeoTransform(l_Pic, Sub(G, W, H, ByRef x, ByRef y) G.SetMatrixTransformLens(W, H, W, H, x, y, Level, CenterX / 100 * W / 2, CenterY / 100 * H / 2, RadiusPre, BgMode), HighQuality, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    Public Sub ApplyCelenderXTransform(ByRef l_Pic As Bitmap, ByVal Level As Double, ByVal RadiusPre As Double, ByVal CenterX As Double, ByVal HighQuality As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyGeoTransform(l_Pic, Sub(G, W, H, ByRef x, ByRef y) G.SetMatrixTransformCelenderX(W, H, W, H, x, y, Level, CenterX / 100 * W / 2, RadiusPre), HighQuality, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    Public Sub ApplyCelenderYTransform(ByRef l_Pic As Bitmap, ByVal Level As Double, ByVal RadiusPre As Double, ByVal CenterY As Double, ByVal HighQuality As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyGeoTransform(l_Pic, Sub(G, W, H, ByRef x, ByRef y) G.SetMatrixTransformCelenderY(W, H, W, H, x, y, Level, CenterY / 100 * H / 2, RadiusPre), HighQuality, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    Public Sub ApplyPolarTransform(ByRef l_Pic As Bitmap, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ' Polar has no quality parameter and always renders with quality 0.
        ApplyGeoTransform(l_Pic, Sub(G, W, H, ByRef x, ByRef y) G.SetMatrixTransformPolar(W, H, W, H, x, y), 0, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    ''' <summary>
    ''' Lens (2): inside an ellipse of Radius percent times OutWi/OutHe percent of the picture,
    ''' centred CenterX/CenterY percent off the middle, the source radius r becomes
    ''' r * (1 - k * (1 - r^2)) with k = Level / 1000: positive levels magnify, negative reduce.
    ''' </summary>
    Public Sub ApplyLens2Transform(ByRef l_Pic As Bitmap, ByVal Level As Double, ByVal RadiusPre As Double, ByVal CenterX As Double, ByVal CenterY As Double, ByVal OutWi As Double, ByVal OutHe As Double, ByVal HighQuality As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ' k lies in -0.5..0.5. With Level 200, k = 0.2 and r = 0.5 reads from 0.5 * (1 - 0.2 *
        ' 0.75) = 0.425, nearer the centre, so the area is magnified. Level -200 reads from 0.575
        ' instead. At r = 1 the map returns 1, so the ellipse edge meets the unchanged outside.
        Dim k As Double = LimitValue(Level, -500, 500) / 1000
        ApplyGeoTransform(l_Pic, Sub(G, W, H, ByRef x, ByRef y) SetMatrixRadialMap(W, H, x, y, RadiusPre, CenterX, CenterY, OutWi, OutHe, False, Function(r) r * (1 - k * (1 - r * r))), HighQuality, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    ''' <summary>
    ''' Sphere: the same ellipse as Lens (2); the source radius moves from r toward the spherical
    ''' 1 - sqrt(1 - r^2) by Level / 5000. Area mode 1 leaves the outside of the ellipse empty.
    ''' </summary>
    Public Sub ApplySphereTransform(ByRef l_Pic As Bitmap, ByVal Level As Double, ByVal RadiusPre As Double, ByVal CenterX As Double, ByVal CenterY As Double, ByVal OutWi As Double, ByVal OutHe As Double, ByVal AreaMode As Integer, ByVal HighQuality As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ' t lies in -0.1..1. With Level 2500, t = 0.5, and r = 0.6 has the spherical value 1 -
        ' sqrt(0.64) = 0.2, so it reads from 0.6 + 0.5 * (0.2 - 0.6) = 0.4. At r = 1 both terms
        ' are 1, so the edge stays continuous.
        Dim t As Double = LimitValue(Level, -500, 5000) / 5000
        ApplyGeoTransform(l_Pic, Sub(G, W, H, ByRef x, ByRef y) SetMatrixRadialMap(W, H, x, y, RadiusPre, CenterX, CenterY, OutWi, OutHe, AreaMode = 1, Function(r) r + t * ((1 - Math.Sqrt(1 - r * r)) - r)), HighQuality, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom)
    End Sub

    ''' <summary>
    ''' Rewrites the tables inside an ellipse so that a point at normalised radius r (0..1) reads
    ''' its source at radius RadiusMap(r) on the same ray. Outside the ellipse the tables keep the
    ''' identity, or point off the picture when ClearOutside is set.
    ''' </summary>
    Private Sub SetMatrixRadialMap(ByVal W As Integer, ByVal H As Integer, ByRef xSrc(,) As Single, ByRef ySrc(,) As Single, ByVal RadiusPre As Double, ByVal CenterX As Double, ByVal CenterY As Double, ByVal OutWi As Double, ByVal OutHe As Double, ByVal ClearOutside As Boolean, ByVal RadiusMap As Func(Of Double, Double))
        ' The centre is shifted by a percentage of half the picture. Example: W = 400 and CenterX
        ' = -50 give cx = 200 - 100 = 100.
        Dim cx As Double = W / 2 + CenterX / 100 * W / 2
        Dim cy As Double = H / 2 + CenterY / 100 * H / 2
        ' Each radius is RadiusPre percent of OutWi (or OutHe) percent of the side, and at least 1
        ' pixel so the divisions below never use zero. Example: 50, 100 and W = 400 give rx = 200.
        Dim rx As Double = Math.Max(1, RadiusPre / 100 * OutWi / 100 * W)
        Dim ry As Double = Math.Max(1, RadiusPre / 100 * OutHe / 100 * H)
        For x = 0 To W - 1
            For y = 0 To H - 1
                Dim nx As Double = (x - cx) / rx
                Dim ny As Double = (y - cy) / ry
                Dim r As Double = Math.Sqrt(nx * nx + ny * ny)
                ' The exact centre, r = 0, keeps its identity entry, because RadiusMap(r) / r
                ' would divide by zero there.
                If r < 1 And r > 0 Then
                    ' f scales the normalised offset, so the source stays on the same ray at
                    ' radius RadiusMap(r) and is turned back into pixels with rx and ry.
                    Dim f As Double = RadiusMap(r) / r
                    xSrc(x, y) = CSng(cx + nx * f * rx)
                    ySrc(x, y) = CSng(cy + ny * f * ry)
                ElseIf r >= 1 And ClearOutside Then
                    ' -1 lies outside 0..W-1 and 0..H-1, so these points have no source in the
                    ' picture.
                    xSrc(x, y) = -1
                    ySrc(x, y) = -1
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Runs Effect on a copy of the area the mask covers and blends the copy back through the mask
    ''' with the blend mode and opacity; without a mask, at Normal and 255, it runs on l_Bmp itself.
    ''' </summary>
    Private Delegate Sub BitmapEffect(ByRef l_Bmp As Bitmap)

    Private Sub ApplyEffectThroughMask(ByRef l_Bmp As Bitmap, ByVal Effect As BitmapEffect, ByRef l_Msk As Bitmap, ByVal Msk_X As Long, ByVal Msk_Y As Long, ByVal BlendMode As VObj_BlendMode, ByVal Opacity As Long)
        ' With no mask, Normal blending and full opacity, the effect runs on the picture itself
        ' and no copy is made.
        If l_Msk Is Nothing And BlendMode = VObj_BlendMode.VObj_Blend_Normal And Opacity = 255 Then
            Effect(l_Bmp)
            Exit Sub
        End If
        ' Otherwise a missing mask becomes an all-white mask the size of the picture, so the whole
        ' picture blends. l_Msk is ByRef, so the caller's variable receives this new mask.
        If l_Msk Is Nothing Then
            l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, PixelFormat.Format24bppRgb)
            ClsBmp(l_Msk, Color.White)
        End If
        ' The work copy has the mask's size and the picture's pixel format. Copy pixel (0,0) holds
        ' picture pixel (-Msk_X, -Msk_Y), so with Msk_X = -20 the copy starts at picture column
        ' 20.
        Dim lImgWorkBmp As New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)
        Using lGraph As Graphics = Graphics.FromImage(lImgWorkBmp)
            lGraph.DrawImage(l_Bmp, New Rectangle(0, 0, lImgWorkBmp.Width, lImgWorkBmp.Height), New Rectangle(CInt(-Msk_X), CInt(-Msk_Y), lImgWorkBmp.Width, lImgWorkBmp.Height), GraphicsUnit.Pixel)
        End Using
        ' The effect sees only the copy. Effects that read neighbouring pixels see the copy's
        ' borders, not the picture beyond the mask.
        Effect(lImgWorkBmp)
        Dim lBitBltFX As New ClassBitmapFunctions1
        ' The copy goes back at the same offset, with the mask as its alpha, the blend mode
        ' converted by GET_BlendModePOS24_API_VALUE, and the given opacity.
        lBitBltFX.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, lImgWorkBmp, l_Msk, CShort(-Msk_X), CShort(-Msk_Y), CShort(lImgWorkBmp.Width), CShort(lImgWorkBmp.Height), 0, 0, 0, 0, GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, CInt(Opacity), 0)
        lImgWorkBmp.Dispose()
    End Sub

    Public Function Apply_ClsConvolutionFilter_ToImage(ByRef l_Bmp As Bitmap, ByRef l_ConvolutionFilter As ClsConvolutionFilter, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0&, Optional ByVal Msk_Y As Long = 0&, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255&, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        ' Lambdas in VB cannot capture ByRef parameters, so the filter is copied into a local
        ' first.
        Dim lFilter As ClsConvolutionFilter = l_ConvolutionFilter
        ApplyEffectThroughMask(l_Bmp, Sub(ByRef b) lFilter.ApplyConvolutionFilterToBitmap(b), l_Msk, Msk_X, Msk_Y, BlendMode, Opacity)
        ' The function always returns Nothing.
        Return Nothing
    End Function

    ''' <summary>
    ''' Draws l_OverlayBmp at (OverlayX, OverlayY) of l_Pic through its own mask l_OverlayMsk,
    ''' with the blend mode and opacity. A selection mask l_Msk limits the change to its area.
    ''' </summary>
    Public Sub ApplyImageOverlay(ByRef l_Pic As Bitmap, ByRef l_OverlayBmp As Bitmap, ByRef l_OverlayMsk As Bitmap, ByVal OverlayX As Double, ByVal OverlayY As Double, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        If l_OverlayBmp Is Nothing Then Exit Sub
        ' These locals let the lambda below use the ByRef arguments, which it could not capture
        ' directly.
        Dim lOverlayBmp As Bitmap = l_OverlayBmp
        Dim lOverlayMsk As Bitmap = l_OverlayMsk
        ' An overlay without its own mask is drawn fully opaque through a white mask, which is
        ' disposed at the end.
        If lOverlayMsk Is Nothing Then
            lOverlayMsk = New Bitmap(lOverlayBmp.Width, lOverlayBmp.Height, PixelFormat.Format24bppRgb)
            ClsBmp(lOverlayMsk, Color.White)
        End If
        Dim lBlendMode As Integer = GET_BlendModePOS24_API_VALUE(BlendMode)
        ' With a selection the overlay is drawn into the work copy, so its position shifts by the
        ' mask offset. Example: OverlayX 100 with Msk_X = -20 lands at copy column 80, which is
        ' picture column 100.
        Dim lOffX As Long = IIf(l_Msk Is Nothing, 0, Msk_X)
        Dim lOffY As Long = IIf(l_Msk Is Nothing, 0, Msk_Y)
        ' The blend mode and opacity are applied once, in the inner blit, and the copy then goes
        ' back through the selection with Normal at 255.
        Dim lOpacity As Integer = CInt(LimitValue(Opacity, 0, 255))
        ' With a selection the object is drawn on a copy, and the copy goes back through the
        ' selection at full strength.
        ApplyEffectThroughMask(l_Pic, Sub(ByRef b)
                                          Dim lBitBltFX As New ClassBitmapFunctions1
                                          lBitBltFX.PosAlphaMaskBlt24_WithZoom(b, b, lOverlayBmp, lOverlayMsk, CShort(OverlayX + lOffX), CShort(OverlayY + lOffY), CShort(lOverlayBmp.Width), CShort(lOverlayBmp.Height), 0, 0, 0, 0, lBlendMode, 0, 0, lOpacity, 0)
                                      End Sub, l_Msk, Msk_X, Msk_Y, VObj_BlendMode.VObj_Blend_Normal, 255)
        ' Only a mask created here is disposed. A mask the caller supplied stays untouched.
        If l_OverlayMsk Is Nothing Then lOverlayMsk.Dispose()
    End Sub

    ''' <summary>
    ''' Embossed relief from the picture's own brightness: Level (0..50) scales the slope, Angle is
    ''' the light direction in degrees, Light (-255..255) the strength of the lit side against 128.
    ''' A FilterQuality above the lowest smooths the relief first.
    ''' </summary>
    Public Sub ApplyBumpMapEffect(ByRef l_Pic As Bitmap, ByVal Level As Double, ByVal Angle As Double, ByVal Light As Double, ByVal Quality As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ' The light direction is scaled by Level * Light / 128. Example: Angle 0, Level 10 and
        ' Light 128 give lx = 10 and ly = 0.
        Dim lx As Double = Math.Cos(Angle * Math.PI / 180) * Level * Light / 128
        Dim ly As Double = Math.Sin(Angle * Math.PI / 180) * Level * Light / 128
        ApplyEffectThroughMask(l_Pic, Sub(ByRef b)
                                          ' The relief is read from a copy, so the blur does not
                                          ' touch the picture being shaded.
                                          Dim lHeight As New Bitmap(b)
                                          ' The blur value grows as 2 * Quality + 1, so Quality 2
                                          ' gives 5. Quality 0 skips the blur.
                                          If Quality > 0 Then BlurGaussianFast(Quality * 2 + 1, lHeight)
                                          Dim lRelief(,) As Byte = GetBitmapLuminance(lHeight)
                                          lHeight.Dispose()
                                          Dim W As Integer = b.Width, H As Integer = b.Height
                                          EditBitmapBytes(b, Sub(p, stride, pxStep)
                                                                 For y = 0 To H - 1
                                                                     For x = 0 To W - 1
                                                                         ' Central differences are used, with neighbours
                                                                         ' clamped to the border, so edge pixels compare
                                                                         ' against themselves.
                                                                         Dim dx As Integer = CInt(lRelief(Math.Min(x + 1, W - 1), y)) - lRelief(Math.Max(x - 1, 0), y)
                                                                         Dim dy As Integer = CInt(lRelief(x, Math.Min(y + 1, H - 1))) - lRelief(x, Math.Max(y - 1, 0))
                                                                         ' Example: with lx = 10, a brightness step of 40
                                                                         ' between the left and right neighbours gives a
                                                                         ' shade of 40 * 10 / 4 = 100.
                                                                         Dim shade As Integer = CInt((dx * lx + dy * ly) / 4)
                                                                         Dim i As Integer = y * stride + x * pxStep
                                                                         For c = 0 To 2
                                                                             ' The same shade is added to B, G and R, clamped to
                                                                             ' 0..255. A fourth alpha byte is left as it was.
                                                                             p(i + c) = CByte(LimitValue(p(i + c) + shade, 0, 255))
                                                                         Next
                                                                     Next
                                                                 Next
                                                             End Sub)
                                      End Sub, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity)
    End Sub

    ''' <summary>
    ''' Scatters Level particles of one kind (0 sparkles, 1 fire, 2 stars, 3 star dust, 4 fireworks,
    ''' 5 bubbles) over the points whose brightness lies in LowTH..HighTH, filled with l_Style (white
    ''' without one). Light brightens (or darkens) the particles, Intensity sets their size and
    ''' Edges (-100..100) softens (or hardens) their rims. The pattern is the same on every run.
    ''' </summary>
    Public Sub ApplyMagicalEffect(ByRef l_Pic As Bitmap, ByVal l_Style As Cls2010Styles, ByVal Level As Double, ByVal Light As Double, ByVal Intensity As Double, ByVal LowTH As Double, ByVal HighTH As Double, ByVal Edges As Double, ByVal EffectIndex As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0, Optional ByVal Msk_Y As Long = 0, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255, Optional ByVal AsbZoom As Integer = 1)
        ApplyEffectThroughMask(l_Pic, Sub(ByRef b)
                                          Dim W As Integer = b.Width, H As Integer = b.Height
                                          Dim lum(,) As Byte = GetBitmapLuminance(b)
                                          Dim lFill As New Bitmap(W, H, PixelFormat.Format24bppRgb)
                                          Dim lShape As New Bitmap(W, H, PixelFormat.Format24bppRgb)
                                          If l_Style Is Nothing Then ClsBmp(lFill, Color.White) Else l_Style.SetPosStyler_Style_To_Bitmap(lFill, 0, 0, W, H)
                                          If Light <> 0 Then ApplyBrightnessContrast(lFill, Light, 0)
                                          ClsBmp(lShape, Color.Black)
                                          ' The seed depends only on the effect index and the
                                          ' picture size. Two pictures of the same size get the
                                          ' same candidate points, and only their brightness
                                          ' decides which particles are kept.
                                          Dim rnd As New Random(EffectIndex * 7919 + W * 31 + H)
                                          ' Example: a 400 x 300 picture gives 300 / 40 = 7.5, and
                                          ' Intensity 128 doubles it to 15. The size is never
                                          ' below 2.
                                          Dim lSize As Single = CSng(Math.Max(2, (Math.Min(W, H) / 40) * (1 + Intensity / 128)))
                                          Using g As Graphics = Graphics.FromImage(lShape)
                                              g.SmoothingMode = SmoothingMode.AntiAlias
                                              ' Level, clamped to 1..500, counts attempts, not
                                              ' particles drawn.
                                              For n = 1 To CInt(LimitValue(Level, 1, 500))
                                                  ' The position and size are drawn before the
                                                  ' threshold test, so a skipped particle still uses
                                                  ' its random values and the sequence stays the same.
                                                  Dim x As Integer = rnd.Next(W), y As Integer = rnd.Next(H)
                                                  Dim s As Single = lSize * CSng(0.5 + rnd.NextDouble())
                                                  If lum(x, y) < LowTH Or lum(x, y) > HighTH Then Continue For
                                                  DrawMagicalParticle(g, EffectIndex, x, y, s, rnd)
                                              Next
                                          End Using
                                          ' Negative Edges blur the particle mask. Example: Edges
                                          ' -30 gives CInt(3) + 1 = 4.
                                          If Edges < 0 Then BlurGaussianFast(CInt(-Edges / 10) + 1, lShape)
                                          ' Positive Edges raise the mask's contrast, which
                                          ' hardens the rims.
                                          If Edges > 0 Then ApplyBrightnessContrast(lShape, 0, Edges)
                                          Dim lBitBltFX As New ClassBitmapFunctions1
                                          ' lShape is the alpha here: the fill shows where
                                          ' particles were drawn white, and the picture stays
                                          ' where the mask is black.
                                          lBitBltFX.PosAlphaMaskBlt24_WithZoom(b, b, lFill, lShape, 0, 0, CShort(W), CShort(H), 0, 0, 0, 0, 0, 0, 0, 255, 0)
                                          lFill.Dispose()
                                          lShape.Dispose()
                                      End Sub, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity)
    End Sub

    ''' <summary>
    ''' Particles are drawn in white and grey on the black mask, and only their brightness matters
    ''' to the blend.
    ''' </summary>
    Private Sub DrawMagicalParticle(ByVal g As Graphics, ByVal EffectIndex As Integer, ByVal x As Single, ByVal y As Single, ByVal s As Single, ByVal rnd As Random)
        Select Case EffectIndex
            Case 0, 2 ' sparkles: four-point glints; stars: five-point stars
                ' Four points give 8 vertices 45 degrees apart, with the first one straight up at
                ' -90 degrees. The inner radius is 0.15 s for glints and 0.4 s for stars.
                Dim lPoints As Integer = IIf(EffectIndex = 0, 4, 5)
                Dim pts(lPoints * 2 - 1) As PointF
                For i = 0 To pts.Length - 1
                    Dim a As Double = Math.PI * i / lPoints - Math.PI / 2
                    Dim r As Single = IIf(i Mod 2 = 0, s, s * IIf(EffectIndex = 0, 0.15, 0.4))
                    pts(i) = New PointF(x + r * CSng(Math.Cos(a)), y + r * CSng(Math.Sin(a)))
                Next
                g.FillPolygon(Brushes.White, pts)
            Case 1 ' fire: upward tongues fading to the top
                ' The tongue is s wide and 2s tall, with its bottom at y. The vertical gradient
                ' runs from black at the top to white at the base.
                Dim lRect As New RectangleF(x - s / 2, y - s * 2, s, s * 2)
                Using br As New LinearGradientBrush(lRect, Color.Black, Color.White, LinearGradientMode.Vertical)
                    g.FillEllipse(br, lRect)
                End Using
            Case 3 ' star dust: fine points
                ' The dot's top-left corner is at (x, y), so it is not centred on the point.
                g.FillEllipse(Brushes.White, x, y, s / 4, s / 4)
            Case 4 ' fireworks: rays from a centre
                Using pn As New Pen(Color.White, Math.Max(1, s / 10))
                    For i = 0 To 11
                        ' Each of the 12 rays gets up to 0.2 radians of random jitter, which also
                        ' uses values from the shared generator.
                        Dim a As Double = Math.PI * 2 * i / 12 + rnd.NextDouble() * 0.2
                        g.DrawLine(pn, x, y, x + s * 2 * CSng(Math.Cos(a)), y + s * 2 * CSng(Math.Sin(a)))
                    Next
                End Using
            ' Index 5 and any other value not handled above draw rings.
            Case Else ' bubbles: rings
                Using pn As New Pen(Color.White, Math.Max(1, s / 8))
                    g.DrawEllipse(pn, x - s, y - s, s * 2, s * 2)
                End Using
        End Select
    End Sub

    ''' <summary>
    ''' Locks l_Bmp, hands its bytes (B, G, R[, A] per pixel), row stride and pixel step to Edit and
    ''' writes them back.
    ''' </summary>
    Private Sub EditBitmapBytes(ByRef l_Bmp As Bitmap, ByVal Edit As Action(Of Byte(), Integer, Integer))
        Dim bmData As BitmapData = l_Bmp.LockBits(New Rectangle(0, 0, l_Bmp.Width, l_Bmp.Height), ImageLockMode.ReadWrite, l_Bmp.PixelFormat)
        ' The buffer covers Stride * Height bytes, so it includes any padding at the end of each
        ' row.
        Dim p(bmData.Stride * l_Bmp.Height - 1) As Byte
        Runtime.InteropServices.Marshal.Copy(bmData.Scan0, p, 0, p.Length)
        ' The pixel step is bits per pixel divided by 8: 3 for 24-bit formats and 4 for 32-bit
        ' formats.
        Edit(p, bmData.Stride, Image.GetPixelFormatSize(l_Bmp.PixelFormat) \ 8)
        ' The bytes are always written back, even when Edit only reads them, as GetBitmapLuminance
        ' does.
        Runtime.InteropServices.Marshal.Copy(p, 0, bmData.Scan0, p.Length)
        l_Bmp.UnlockBits(bmData)
    End Sub

    Private Function GetBitmapLuminance(ByRef l_Bmp As Bitmap) As Byte(,)
        ' The table is indexed as (x, y), like the pixel loops that read it.
        Dim lum(l_Bmp.Width - 1, l_Bmp.Height - 1) As Byte
        Dim W As Integer = l_Bmp.Width, H As Integer = l_Bmp.Height
        EditBitmapBytes(l_Bmp, Sub(p, stride, pxStep)
                                   For y = 0 To H - 1
                                       For x = 0 To W - 1
                                           Dim i As Integer = y * stride + x * pxStep
                                           ' The weights are 114, 587 and 299 for B, G and R.
                                           ' Example: pure red (0, 0, 255) gives 76245 \ 1000 =
                                           ' 76.
                                           lum(x, y) = CByte((p(i) * 114 + p(i + 1) * 587 + p(i + 2) * 299) \ 1000)
                                       Next
                                   Next
                               End Sub)
        Return lum
    End Function

End Module
