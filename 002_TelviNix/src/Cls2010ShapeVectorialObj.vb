' Describes one vector shape, chosen by library and ID, and keeps its geometry as a point array
' plus a path string. It renders the shape into freshly sized bitmaps using fill and outline
' styles from Cls2010Styles. Setting ShapeLibrary or ShapeID rebuilds that shared path, which
' RenderShape_To_Bitmap and the preview methods then read. Width and Height carry a sign for
' mirroring and include the outline for outlined styles, while DrawRectW and DrawRectH add
' rotation and a border to size the render surfaces. Rendering paints the style image and a style
' mask first, then draws the path into a coverage mask and merges the masks, either returning the
' mask or applying it to a 32bpp image.
Imports TelviNix.MdlPaths


Public Class Cls2010ShapeVectorialObj
    Implements IDisposable
    ''' <summary>
    ''' Set once Dispose(Boolean) has run, so the style objects are released at most once.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    ''' <summary>
    ''' pokušaj da se ne smeće memorija
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Styles are released only on the first call made with disposing True, and both fields are
        ' set to Nothing so later calls find nothing to release.
        If Not Me.disposedValue Then
            If disposing Then
                If ShapeFillStyle IsNot Nothing Then
                    ShapeFillStyle.Dispose()
                    ShapeFillStyle = Nothing
                End If
                If ShapeOutlineStyle IsNot Nothing Then
                    ShapeOutlineStyle.Dispose()
                    ShapeOutlineStyle = Nothing
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    ' 2017
    Public NameS As String

    ''' <summary>
    ''' Backing fields for ShapeLibrary and ShapeID; write them only through the properties, or
    ''' ShapePath and its path string will no longer match them.
    ''' </summary>
    Private l_ShapeLibrary As pathType
    Private l_ShapeID As Long

    ''' <summary>
    ''' Signed inner size: a negative value mirrors that axis, and for outlined styles the outline
    ''' width is already subtracted. The public Width is this value plus or minus
    ''' RelevantForWHOutlineW. Once set through Width it is never zero, because the setter clamps it
    ''' to at least 1 or at most -1.
    ''' </summary>
    Private l_Width As Long
    Private l_Height As Long
    ''' <summary>
    ''' Passed as Single to the path drawing and to the style fillers; any nonzero value makes
    ''' DrawRectW and DrawRectH use GetOuterBlockRectWH.
    ''' </summary>
    Public Angle As Double

    ''' <summary>
    ''' Picks which style paints the image and which shapes are drawn into the mask;
    ''' FilledAndOutlined and OutLined also make OutlineW count in Width and Height.
    ''' </summary>
    Public DrawStyle As ShapeDrawStyle

    ''' <summary>
    ''' Pen width for outlines in the mask. It is also added to SurfaceSecurityBorder, so raising it
    ''' by 1 grows each render dimension by 2, besides counting in Width for outlined styles.
    ''' </summary>
    Public OutlineW As Long

    Public OutlineOpc As Long
    Public OutlineDashStyle As System.Drawing.Drawing2D.DashStyle
    Public OutlineDashCap As System.Drawing.Drawing2D.DashCap

    ''' <summary>
    ''' Corner join used for outlines in the full render and in the current preview.
    ''' </summary>
    Public OutLinesJoinCornersMode As System.Drawing.Drawing2D.LineJoin = System.Drawing.Drawing2D.LineJoin.Miter

    Public FillOpc As Long

    ''' <summary>
    ''' Treated as a flag: CBool turns any nonzero value into anti-aliased drawing.
    ''' </summary>
    Public AntiAlias As Integer

    Public Density As Long

    Public Feather As Long

    ''' <summary>
    ''' Part of SurfaceSecurityBorder, so it is added twice to each render dimension.
    ''' </summary>
    Public EffectsSecurityBorder As Long

    ''' <summary>
    ''' 2017
    ''' </summary>
    Public ShapeFillStyle As Cls2010Styles

    ''' <summary>
    ''' 2017
    ''' </summary>
    Public ShapeOutlineStyle As Cls2010Styles

    ''' <summary>
    ''' ovo će se koristiti za std slot 10 i psrta u buduću povijest
    ''' </summary>
    Public ShapeBackgroundStyle As Cls2010Styles

    ''' <summary>
    ''' 2019
    ''' </summary>
    Public l_SurfaceSecurityBorder As Long

    ''' <summary>
    ''' Points built by CreatePath for the current library and ID; every drawing call passes them
    ''' together with HQGdiPShapePathStr.
    ''' </summary>
    Private ShapePath As POINTAPI()

    ''' <summary>
    ''' Path string built alongside ShapePath; ShapeHQGdiPPathStr can replace it without touching
    ''' ShapePath.
    ''' </summary>
    Private HQGdiPShapePathStr As String
    ''' <summary>
    ''' Holds the path string returned by the final mask drawing in RenderShape_To_Bitmap.
    ''' </summary>
    Private LastRendered_Absolute_HQGdiPShapePathStr As String

    ''' <summary>
    ''' Width and Height are set while OutlineW is still 0, so RelevantForWHOutlineW is 0 and
    ''' l_Width becomes exactly 100; with the Filled style set afterwards, Width still reads 100.
    ''' </summary>
    Sub New()
        Me.NameS = "Deafult Shape"

        ' Each of these two setters calls CreateShapePath, so the path is built twice and the
        ' build for ID 0 in the Geometric library is the one kept.
        Me.ShapeLibrary = pathType.Geometric
        Me.ShapeID = 0
        Me.Width = 100
        Me.Height = 100
        Me.Angle = 0

        Me.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled

        Me.OutlineW = 1

        Me.FillOpc = 100
        Me.OutlineOpc = 100
        Me.OutlineDashStyle = Drawing2D.DashStyle.Solid
        Me.OutlineDashCap = Drawing2D.DashCap.Flat
        Me.OutLinesJoinCornersMode = System.Drawing.Drawing2D.LineJoin.Miter

        Me.AntiAlias = 1

        Me.Density = 100


        Me.Feather = 0
        Me.EffectsSecurityBorder = 0
        ' With OutlineW 1 and the other borders at 0, SurfaceSecurityBorder is 3, so the default
        ' 100 by 100 shape renders on a 106 by 106 surface.
        Me.l_SurfaceSecurityBorder = 2

        ' Both style objects are created here and owned by this instance; Dispose releases them.
        Me.ShapeFillStyle = New Cls2010Styles(True)
        Me.ShapeOutlineStyle = New Cls2010Styles(True)

        Me.ShapeFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        Me.ShapeOutlineStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
    End Sub
    ''' <summary>
    ''' VB6_6ChannelMode = False renderira u 32bpp bez 6 kanala
    ''' </summary>
    Public Function RenderShape_To_Bitmap(ByRef lPic As System.Drawing.Bitmap, Optional ByRef lMsk As System.Drawing.Bitmap = Nothing, Optional ByVal VB6_6ChannelMode As Boolean = True, Optional ByVal FastStyleTransformPreivewMode As Boolean = False) As Double
        Dim l_Alpha As Integer
        Dim l_Color As Integer
        Dim loutX As Double
        Dim lShapePathStrAbsoluteRenderedToBmp As String
        Dim lTempBmp As System.Drawing.Bitmap = Nothing
        Dim LRectMask As System.Drawing.Rectangle

        Dim DrawEffectClippingPath As Boolean = False

        Dim lAntiAlias As Integer = AntiAlias

        ' Any bitmaps the caller passes in are disposed and replaced, so the caller must not keep
        ' other references to them; the new ones are sized DrawRectW by DrawRectH.
        If lPic IsNot Nothing Then lPic.Dispose()
        lPic = Nothing


        If lMsk IsNot Nothing Then lMsk.Dispose()
        lMsk = Nothing

        ' In 6-channel mode the image stays 24bpp and the mask is returned separately; otherwise
        ' the image is 32bpp ARGB, the mask is applied to it, and lMsk comes back as Nothing.
        If VB6_6ChannelMode = True Then
            lPic = New System.Drawing.Bitmap(DrawRectW, DrawRectH, Drawing.Imaging.PixelFormat.Format24bppRgb)
        Else
            lPic = New System.Drawing.Bitmap(DrawRectW, DrawRectH, Drawing.Imaging.PixelFormat.Format32bppArgb)
        End If
        lMsk = New System.Drawing.Bitmap(DrawRectW, DrawRectH, Drawing.Imaging.PixelFormat.Format24bppRgb)
        ' Receives the style's own mask, which is merged into lMsk after the shape is drawn and
        ' then disposed.
        Dim lMskLowVal As New System.Drawing.Bitmap(DrawRectW, DrawRectH, Drawing.Imaging.PixelFormat.Format24bppRgb)

        Dim FlipH As Boolean, FlipV As Boolean

        ' The sign of the stored size selects mirroring; both the style fillers and the path
        ' corners below use it.
        If Me.l_Width > 0 Then
            FlipH = False
        Else
            FlipH = True
        End If
        If Me.l_Height > 0 Then
            FlipV = False
        Else
            FlipV = True
        End If


        l_Alpha = 255
        l_Color = 255


        ' Paint the style image into lPic and that style's mask into lMskLowVal. For
        ' FilledAndOutlined, the fill style goes to lPic and lMskLowVal, while the outline style
        ' goes to lTempBmp and lMsk; its mask is always rendered in full rather than preview mode.
        Select Case DrawStyle
            Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
                lTempBmp = New System.Drawing.Bitmap(DrawRectW, DrawRectH, Drawing.Imaging.PixelFormat.Format24bppRgb)
                ShapeFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, , , FlipH, FlipV, Angle, , , , FastStyleTransformPreivewMode)
                ShapeFillStyle.SetPosStyler_Mask_To_Bitmap(lMskLowVal, 0, 0, lMskLowVal.Width, lMskLowVal.Height, , , , , , , FlipH, FlipV, Angle, , , , FastStyleTransformPreivewMode)
                ShapeOutlineStyle.SetPosStyler_Style_To_Bitmap(lTempBmp, 0, 0, lTempBmp.Width, lTempBmp.Height, , , FlipH, FlipV, Angle, , , , FastStyleTransformPreivewMode)
                ShapeOutlineStyle.SetPosStyler_Mask_To_Bitmap(lMsk, 0, 0, lMsk.Width, lMsk.Height, , , , , , , FlipH, FlipV, Angle, , , , False)
            Case ShapeDrawStyle.ShapeDrawStyle_OutLined
                ShapeOutlineStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, , , FlipH, FlipV, Angle, , , , FastStyleTransformPreivewMode)
                ShapeOutlineStyle.SetPosStyler_Mask_To_Bitmap(lMskLowVal, 0, 0, lMskLowVal.Width, lMskLowVal.Height, , , , , , , FlipH, FlipV, Angle, , , , FastStyleTransformPreivewMode)
            Case Else
                ShapeFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, , , FlipH, FlipV, Angle, , , , FastStyleTransformPreivewMode)
                ShapeFillStyle.SetPosStyler_Mask_To_Bitmap(lMskLowVal, 0, 0, lMskLowVal.Width, lMskLowVal.Height, , , , , , , FlipH, FlipV, Angle, , , , FastStyleTransformPreivewMode)
        End Select
        ' ShapeID is a Long, so this test always passes and the path is always drawn.
        If IsNumeric(ShapeID) Then
            Dim lShapeOrigWNoEffects As Double
            Dim lShapeOrigHNoEffects As Double
            ' Example: Geometric ID 0 filled with l_Width 100 keeps 100; the same shape outlined
            ' with OutlineW 1 uses 99; any other library or ID uses 99.
            If (ShapeLibrary = pathType.Geometric And (ShapeID = 0 Or ShapeID = 1)) Then
                If OutlineW = 1 And DrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined Then
                    lShapeOrigWNoEffects = Math.Abs(Me.l_Width) - 1
                    lShapeOrigHNoEffects = Math.Abs(Me.l_Height) - 1
                Else
                    lShapeOrigWNoEffects = Math.Abs(Me.l_Width)
                    lShapeOrigHNoEffects = Math.Abs(Me.l_Height)
                End If
            Else
                lShapeOrigWNoEffects = Math.Abs(Me.l_Width) - 1
                lShapeOrigHNoEffects = Math.Abs(Me.l_Height) - 1
            End If
            Dim lShapeRWH As Double

            lShapeRWH = Math.Abs(Me.Width / Me.Height)

            Dim lWLoWValOu As Long
            Dim lHLoWValOu As Long

            lWLoWValOu = lShapeOrigWNoEffects
            lHLoWValOu = lShapeOrigHNoEffects

            ' Negating the size swaps the corners computed below, so a mirrored shape is drawn
            ' between reversed corners.
            If FlipH Then lShapeOrigWNoEffects = lWLoWValOu * -1
            If FlipV Then lShapeOrigHNoEffects = lHLoWValOu * -1

            Dim l_ShapeWAScaledCtr As Double
            Dim l_ShapeHAScaledCtr As Double
            l_ShapeWAScaledCtr = Me.DrawRectW / 2
            l_ShapeHAScaledCtr = Me.DrawRectH / 2

            Dim x1Out As Long, y1Out As Long, x2Out As Long, y2Out As Long


            ' Centres the shape on the surface. Example: DrawRectW 106 and width 100 give x1Out 3
            ' and x2Out 103; mirrored, width -100 gives x1Out 103 and x2Out 3. Doubles are rounded
            ' when stored in Long.
            x1Out = (l_ShapeWAScaledCtr - lShapeOrigWNoEffects / 2)
            y1Out = (l_ShapeHAScaledCtr - lShapeOrigHNoEffects / 2)
            x2Out = (x1Out + lShapeOrigWNoEffects)
            y2Out = (y1Out + lShapeOrigHNoEffects)

            Select Case DrawStyle
                Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined

                    'white as interpolation mode so the edge does not be black when changing Zoom (interpolation)
                    'end white as interpolation mode so the edge does not be black when changing Zoom (interpolation) - follows after AA-edge-interpolation code that shape paths are previously drawn

                    Dim lBlender1 As New BelviVex.ClassBitmapFunctions1

                    Dim lMskFill As System.Drawing.Bitmap
                    ' Saves the outline style's mask, because lMsk is redrawn below.
                    lMskFill = lMsk.Clone

                    Dim lRectTmpL As New System.Drawing.Rectangle
                    lRectTmpL.X = 0
                    lRectTmpL.Y = 0
                    lRectTmpL.Width = lPic.Width
                    lRectTmpL.Height = lPic.Height
                    ' Working 24bpp copy of the fill image, plus a copy of the outline image, for
                    ' PosAlphaMaskBlt24.
                    Dim lDrawBmpL As System.Drawing.Bitmap = CloneBitmapArea(lPic, lRectTmpL, Drawing.Imaging.PixelFormat.Format24bppRgb)
                    Dim lTmpFastStyleBmpL As System.Drawing.Bitmap = lTempBmp.Clone

                    ' Builds a mask with a black filled body and a white Outset outline;
                    ' PosAlphaMaskBlt24 uses it to combine the fill image in lDrawBmpL with the
                    ' outline image, writing the result into lDrawBmpL.
                    ClsBmp(lMsk, System.Drawing.Color.FromArgb(255, 255, 255, 255))
                    DrawCustomPolygonByPathGDIPlus(lMsk, ShapePath, x1Out, y1Out, x2Out, y2Out, True, System.Drawing.Color.FromArgb(255, 0, 0, 0), True, OutlineW, Drawing.Color.FromArgb(255, 255, 255, 255), False, CBool(lAntiAlias), 0, True, System.Drawing.Drawing2D.PenAlignment.Outset, HQGdiPShapePathStr, OutlineDashStyle, -1, -1, Nothing, 0, CSng(Angle), DrawEffectClippingPath, OutlineDashCap, False, Me.OutLinesJoinCornersMode)
                    lBlender1.PosAlphaMaskBlt24(lDrawBmpL, lDrawBmpL, lTmpFastStyleBmpL, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0, 0, 0, 0, 0)
                    ' lPic is rebuilt from the blended result in its original pixel format, so
                    ' 32bpp mode keeps an alpha-capable image.
                    Dim lPicFormat As Drawing.Imaging.PixelFormat = lPic.PixelFormat
                    lPic.Dispose()
                    lPic = CloneBitmapArea(lDrawBmpL, lRectTmpL, lPicFormat)


                    ' Next, the combined style mask is built. lTmpFastStyleBmpL becomes scratch
                    ' with a white filled body, and blending lDrawBmpL, now a copy of the fill
                    ' style mask, through it brings the fill mask into lMsk inside the shape.
                    Call BCls(lMsk)
                    lDrawBmpL.Dispose()
                    lDrawBmpL = lMskLowVal.Clone
                    DrawCustomPolygonByPathGDIPlus(lTmpFastStyleBmpL, ShapePath, x1Out, y1Out, x2Out, y2Out, True, System.Drawing.Color.FromArgb(255, 255, 255, 255), False, 5, Nothing, False, CBool(lAntiAlias), 0, True, System.Drawing.Drawing2D.PenAlignment.Inset, HQGdiPShapePathStr, System.Drawing.Drawing2D.DashStyle.Solid, -1, -1, Nothing, 0, CSng(Angle), DrawEffectClippingPath, System.Drawing.Drawing2D.DashCap.Flat, False, System.Drawing.Drawing2D.LineJoin.Miter)
                    lBlender1.PosAlphaMaskBlt24(lMsk, lMsk, lDrawBmpL, lTmpFastStyleBmpL, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0, 0, 0, 0, 0)
                    ' Redrawing the scratch with a black body and a white outline lets the next
                    ' blend bring the saved outline style mask into lMsk only along the outline.
                    Call DrawCustomPolygonByPathGDIPlus(lTmpFastStyleBmpL, ShapePath, x1Out, y1Out, x2Out, y2Out, True, System.Drawing.Color.FromArgb(255, 0, 0, 0), True, OutlineW, Drawing.Color.FromArgb(255, 255, 255, 255), False, CBool(lAntiAlias), 0, True, System.Drawing.Drawing2D.PenAlignment.Outset, HQGdiPShapePathStr, OutlineDashStyle, -1, -1, Nothing, 0, CSng(Angle), DrawEffectClippingPath, OutlineDashCap, False, Me.OutLinesJoinCornersMode)
                    lBlender1.PosAlphaMaskBlt24(lMsk, lMsk, lMskFill, lTmpFastStyleBmpL, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0, 0, 0, 0, 0)
                    lMskFill.Dispose()
                    If lDrawBmpL IsNot Nothing Then lDrawBmpL.Dispose()
                    lDrawBmpL = Nothing
                    If lTmpFastStyleBmpL IsNot Nothing Then lTmpFastStyleBmpL.Dispose()
                    lTmpFastStyleBmpL = Nothing

                    ' lMskLowVal now holds the merged fill-and-outline style mask for the channel
                    ' merge after the Select.
                    lMskLowVal.Dispose()
                    lMskLowVal = lMsk.Clone()

                    ' Final coverage mask, with body and outline both white because l_Alpha and
                    ' l_Color are 255; the returned path string is kept for
                    ' LastRendered_Absolute_HQGdiPShapePathStr.
                    Call BCls(lMsk)
                    lShapePathStrAbsoluteRenderedToBmp = DrawCustomPolygonByPathGDIPlus(lMsk, ShapePath, x1Out, y1Out, x2Out, y2Out, True, System.Drawing.Color.FromArgb(255, l_Alpha, l_Alpha, l_Alpha), True, OutlineW, Drawing.Color.FromArgb(255, l_Color, l_Color, l_Color), False, CBool(lAntiAlias), 0, True, System.Drawing.Drawing2D.PenAlignment.Outset, HQGdiPShapePathStr, OutlineDashStyle, -1, -1, Nothing, 0, CSng(Angle), DrawEffectClippingPath, OutlineDashCap, False, Me.OutLinesJoinCornersMode)

                Case ShapeDrawStyle.ShapeDrawStyle_OutLined


                    ' Outline only, unfilled, drawn white at OutlineW with Outset alignment.
                    Call BCls(lMsk)
                    lShapePathStrAbsoluteRenderedToBmp = DrawCustomPolygonByPathGDIPlus(lMsk, ShapePath, x1Out, y1Out, x2Out, y2Out, False, System.Drawing.Color.Black, True, OutlineW, Drawing.Color.FromArgb(255, l_Color, l_Color, l_Color), False, CBool(lAntiAlias), 0, True, System.Drawing.Drawing2D.PenAlignment.Outset, HQGdiPShapePathStr, OutlineDashStyle, -1, -1, Nothing, 0, CSng(Angle), DrawEffectClippingPath, OutlineDashCap, False, Me.OutLinesJoinCornersMode)


                Case Else


                    ' Body only, filled white, with no outline, using Inset alignment and a solid
                    ' pen.
                    Call BCls(lMsk)

                    lShapePathStrAbsoluteRenderedToBmp = DrawCustomPolygonByPathGDIPlus(lMsk, ShapePath, x1Out, y1Out, x2Out, y2Out, True, System.Drawing.Color.FromArgb(255, l_Alpha, l_Alpha, l_Alpha), False, 5, Nothing, False, CBool(lAntiAlias), 0, True, System.Drawing.Drawing2D.PenAlignment.Inset, HQGdiPShapePathStr, System.Drawing.Drawing2D.DashStyle.Solid, -1, -1, Nothing, 0, CSng(Angle), DrawEffectClippingPath, System.Drawing.Drawing2D.DashCap.Flat, False, System.Drawing.Drawing2D.LineJoin.Miter)


            End Select

        End If
        ' Merges the style mask in lMskLowVal into the coverage mask, then copies lMsk into a
        ' fresh 24bpp bitmap and disposes the intermediate one, leaving the caller to own the
        ' returned mask.
        If VB6_6ChannelMode = True Then
            BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh(lMsk, lMskLowVal)

            LRectMask.X = 0
            LRectMask.Y = 0
            LRectMask.Width = lMsk.Width
            LRectMask.Height = lMsk.Height
            Dim lMskSrc As System.Drawing.Bitmap = lMsk
            lMsk = CloneBitmapArea(lMskSrc, LRectMask, Drawing.Imaging.PixelFormat.Format24bppRgb)
            lMskSrc.Dispose()
        Else
            ' In 32bpp mode, outlined shapes merge with BitBltLowValue and other styles with
            ' BitBltBlueChLowValueFast. SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow then
            ' applies the mask to lPic, and the mask is dropped.
            Select Case DrawStyle
                Case ShapeDrawStyle.ShapeDrawStyle_OutLined
                    BitBltLowValue(lMsk, lMskLowVal, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)
                Case Else
                    BitBltBlueChLowValueFast(lMsk, lMskLowVal)
            End Select
            SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(lPic, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)
            lMsk.Dispose()
            lMsk = Nothing
        End If


        If lTempBmp IsNot Nothing Then lTempBmp.Dispose()
        lTempBmp = Nothing
        If lMskLowVal IsNot Nothing Then lMskLowVal.Dispose()
        lMskLowVal = Nothing

        RenderShape_To_Bitmap = loutX

        LastRendered_Absolute_HQGdiPShapePathStr = lShapePathStrAbsoluteRenderedToBmp
    End Function

    ''' <summary>
    ''' Draws straight onto the caller's bitmap between the given corners in DColor at DOpacity,
    ''' without styles or masks, and does not replace the bitmap. OutlineW scales by Zoom as a
    ''' percentage, so OutlineW 3 at Zoom 200 gives 6; every pen is solid with Inset alignment.
    ''' </summary>
    Public Sub RenderShapePreivewSemiTransTo_Bitmap(ByRef l_Bitmap As System.Drawing.Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByVal DColor As System.Drawing.Color, ByVal DOpacity As Long, ByVal Zoom As Double)
        If x2 > x1 Then
            x1 = x1
            x2 = x2
        Else
            x1 = x1
            x2 = x2
        End If

        If y2 > y1 Then
            y1 = y1
            y2 = y2
        Else
            y1 = y1
            y2 = y2
        End If

        Select Case DrawStyle
            Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined

                DrawCustomPolygonByPathGDIPlus(l_Bitmap, ShapePath, x1, y1, x2, y2, True, DColor, True, OutlineW * Zoom / 100, DColor, False, AntiAlias, 0, True, System.Drawing.Drawing2D.PenAlignment.Inset, HQGdiPShapePathStr, Drawing2D.DashStyle.Solid, -1, DOpacity, Nothing, 0, CSng(Angle), False, Drawing2D.DashCap.Flat, False, OutLinesJoinCornersMode)
            Case ShapeDrawStyle.ShapeDrawStyle_OutLined
                DrawCustomPolygonByPathGDIPlus(l_Bitmap, ShapePath, x1, y1, x2, y2, False, Nothing, True, OutlineW * Zoom / 100, DColor, False, AntiAlias, 0, True, System.Drawing.Drawing2D.PenAlignment.Inset, HQGdiPShapePathStr, Drawing2D.DashStyle.Solid, -1, DOpacity, Nothing, 0, CSng(Angle), False, Drawing2D.DashCap.Flat, False, OutLinesJoinCornersMode)
            Case Else
                DrawCustomPolygonByPathGDIPlus(l_Bitmap, ShapePath, x1, y1, x2, y2, True, DColor, False, 5, Nothing, False, AntiAlias, 0, True, System.Drawing.Drawing2D.PenAlignment.Inset, HQGdiPShapePathStr, Drawing2D.DashStyle.Solid, -1, DOpacity, Nothing, 0, CSng(Angle), False, Drawing2D.DashCap.Flat, False, OutLinesJoinCornersMode)
        End Select


    End Sub

    ''' <summary>
    ''' Draws a filled body only, whatever DrawStyle is, with a fixed Miter join and no outline.
    ''' </summary>
    Public Sub RenderShapePreivewSemiTransTo_Bitmap_Old16082012(ByRef l_Bitmap As System.Drawing.Bitmap, ByVal x1 As Long, ByVal y1 As Long, ByVal x2 As Long, ByVal y2 As Long, ByVal DColor As System.Drawing.Color, ByVal DOpacity As Long, ByVal l_AbsZoom As Long)
        If l_AbsZoom < 0 Then l_AbsZoom = -1 / l_AbsZoom


        If x2 > x1 Then
            x1 = x1
            x2 = x2
        Else
            x1 = x1
            x2 = x2
        End If

        If y2 > y1 Then
            y1 = y1
            y2 = y2
        Else
            y1 = y1
            y2 = y2
        End If

        DrawCustomPolygonByPathGDIPlus(l_Bitmap, ShapePath, x1, y1, x2, y2, True, DColor, False, 5, Nothing, False, AntiAlias, 0, True, System.Drawing.Drawing2D.PenAlignment.Inset, HQGdiPShapePathStr, Drawing2D.DashStyle.Solid, -1, DOpacity, Nothing, 0, CSng(Angle), False, Drawing2D.DashCap.Flat, False, System.Drawing.Drawing2D.LineJoin.Miter)

    End Sub

    ''' <summary>
    ''' Called by the ShapeID and ShapeLibrary setters to keep ShapePath and HQGdiPShapePathStr in
    ''' step with them.
    ''' </summary>
    Private Sub CreateShapePath()
        ' CreatePath fills ShapePath for the current library and ID. If the string is still empty
        ' or Nothing afterwards (in VB, Nothing = "" is True), it is built from the points.
        CreatePath(ShapePath, Me.ShapeLibrary, Me.ShapeID, HQGdiPShapePathStr, True, 0, 0, True)
        If HQGdiPShapePathStr = "" Then
            HQGdiPShapePathStr = ConvPathToHQGdiPPathString(ShapePath)
        End If
    End Sub

    ''' <summary>
    ''' Every set rebuilds the path through CreateShapePath, even when the value is unchanged.
    ''' </summary>
    Public Property ShapeID() As Long
        Get
            ShapeID = l_ShapeID
        End Get
        Set(ByVal vNewValue As Long)
            Me.l_ShapeID = vNewValue
            CreateShapePath()
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the same way as ShapeID, so setting library and ID together builds the path twice.
    ''' </summary>
    Public Property ShapeLibrary() As pathType
        Get
            ShapeLibrary = l_ShapeLibrary
        End Get
        Set(ByVal vNewValue As pathType)
            Me.l_ShapeLibrary = vNewValue
            CreateShapePath()
        End Set
    End Property
    ''' <remarks>call Me.DrawRectW ...due also bmp Width of custom path with EffectsSecurityBorder</remarks>
    Public ReadOnly Property DrawRectW() As Double
        Get
            Dim lOutW As Double, lOutH As Double
            ' An unrotated shape uses its absolute width directly; a rotated one takes the width
            ' that GetOuterBlockRectWH returns from both absolute sides and Angle.
            If Angle = 0 Then
                lOutW = Math.Abs(Width)
            Else
                GetOuterBlockRectWH(Math.Abs(Width), Math.Abs(Height), Angle, lOutW, lOutH)
            End If
            ' The border is added on both sides. Example: Width 100 with SurfaceSecurityBorder 3
            ' gives 106. The result is a Double, so a fractional value from rotation is rounded
            ' when the bitmaps are created.
            lOutW = lOutW + 2 * (SurfaceSecurityBorder)
            DrawRectW = lOutW
        End Get
    End Property
    ''' <remarks>call Me.DrawRectH ...due also bmp Height of custom path with EffectsSecurityBorder</remarks>
    Public ReadOnly Property DrawRectH() As Double
        Get
            Dim lOutW As Double, lOutH As Double
            If Angle = 0 Then
                lOutH = Math.Abs(Height)
            Else
                GetOuterBlockRectWH(Math.Abs(Width), Math.Abs(Height), Angle, lOutW, lOutH)
            End If
            ' Same rule as DrawRectW, applied to the height.
            lOutH = lOutH + 2 * (SurfaceSecurityBorder)
            DrawRectH = lOutH
        End Get
    End Property

    ''' <summary>
    ''' Includes the outline for outlined styles: stored l_Width 100 with OutlineW 2 reads as 102,
    ''' or -102 when mirrored. The value is worked out on every read, so changing DrawStyle or
    ''' OutlineW after setting Width changes what Width returns.
    ''' </summary>
    Public Property Width() As Long
        Get
            If l_Width > 0 Then
                Width = l_Width + RelevantForWHOutlineW
            Else
                Width = l_Width - RelevantForWHOutlineW
            End If
        End Get
        Set(ByVal vNewValue As Long)
            ' Zero becomes 1, and the stored value is clamped so it keeps its sign. Example:
            ' outlined with OutlineW 5, setting 3 stores 1 and reads back 6, while setting -3
            ' stores -1 and reads back -6.
            If vNewValue = 0 Then vNewValue = 1
            If vNewValue > 0 Then
                l_Width = vNewValue - RelevantForWHOutlineW
                If l_Width < 1 Then l_Width = 1
            Else
                l_Width = vNewValue + RelevantForWHOutlineW
                If l_Width > -1 Then l_Width = -1
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same rules as Width, applied to l_Height.
    ''' </summary>
    Public Property Height() As Long
        Get
            If l_Height > 0 Then
                Height = l_Height + RelevantForWHOutlineW
            Else
                Height = l_Height - RelevantForWHOutlineW
            End If
        End Get
        Set(ByVal vNewValue As Long)
            If vNewValue = 0 Then vNewValue = 1
            If vNewValue > 0 Then
                l_Height = vNewValue - RelevantForWHOutlineW
                If l_Height < 1 Then l_Height = 1
            Else
                l_Height = vNewValue + RelevantForWHOutlineW
                If l_Height > -1 Then l_Height = -1
            End If
        End Set
    End Property

    ''' <summary>
    ''' Extra margin on each side of the render surface; with the defaults it is 2 + 0 + 0 + 1 = 3.
    ''' OutlineW counts here as well as in Width for outlined styles.
    ''' </summary>
    Public ReadOnly Property SurfaceSecurityBorder As Double
        Get
            Return l_SurfaceSecurityBorder + EffectsSecurityBorder + Feather + OutlineW
        End Get
    End Property


    ''' <summary>
    ''' Setting this changes only the path string; ShapePath keeps the points from the last
    ''' CreateShapePath.
    ''' </summary>
    Public Property ShapeHQGdiPPathStr As String
        Get
            Return HQGdiPShapePathStr
        End Get
        Set(value As String)

            HQGdiPShapePathStr = value

        End Set
    End Property

    ''' <summary>
    ''' Nothing until the first RenderShape_To_Bitmap call; each render overwrites it.
    ''' </summary>
    Public ReadOnly Property ShapeLastRenderedAbsoluteHQGdiPPathStr As String
        Get
            Return LastRendered_Absolute_HQGdiPShapePathStr
        End Get
    End Property

    ''' <summary>
    ''' za računanje največe razine u WH (ako je BL tada 0, inače ista varijabla)... ili možda i u PosStyle če se koristiti samo ovo!!!
    ''' </summary>
    Public ReadOnly Property RelevantForWHOutlineW As Integer
        Get
            ' Only the styles that draw an outline make OutlineW part of Width and Height; all
            ' other styles report 0.
            If DrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined Or DrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Then
                Return OutlineW
            Else
                Return 0
            End If
        End Get
    End Property


End Class
