' Resizes the board and its resolution, builds line, curve and shape vector objects, samples
' colours from the rendered image, and records history actions into a script file.
' AdjustBoardSizeAndResolution can call ExpandBitmapLayer to pad layer 1, and the drawing methods
' can rasterise through DrawObjectDirectlyOnLayer instead of adding an object. SampleColorAt reads
' through ColorSamplerBmpBuffer, which only the Tool_Sampler_Properties setter allocates, so that
' setter must run first. StartRecordScript sets l_RecordActions and StartRecordHistoryIdx.
' EndRecordScript then reads history pairs from that index and writes them out.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Math



Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl



    ''' <summary>
    ''' Packs every argument into a ClsCanvasActionCommand and runs it through the other overload,
    ''' so the same command object that does the work is the one stored in history.
    ''' </summary>
    Public Sub AdjustBoardSizeAndResolution(ByVal SizeMode As MdlDeclare1.ImageSizingMode, ByVal Units As EnumUnitsName, ByVal DesWi As Double, ByVal DesHe As Double, Optional ByVal OutAlign As MdlDeclare1.PPPContentAlignment = MdlDeclare1.PPPContentAlignment.MiddleCenter, Optional ByVal OffX As Long = 0, Optional ByVal OffY As Long = 0, Optional ByVal NewDPI As Long = 0, Optional ByVal ExpandBGLayer As Boolean = False, Optional ByRef BorderBGStyle As Cls2010Styles = Nothing, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshScreen As Boolean = True)
        Dim ActionCmd As New ClsCanvasActionCommand
        ' The trailing arguments after BorderBGStyle are fixed values; only the leading ones come
        ' from the caller.
        ActionCmd.SetActionCommand("AdjustBoardSizeAndResolution", "Adjust Board Size And Resolution", CanvasActionCommandMode.AdjustBoardSizeAndResolution, SizeMode, Units, DesWi, DesHe, OutAlign, OffX, OffY, NewDPI, ExpandBGLayer, BorderBGStyle, 0, 0, RenderPreviewImageMode.ModeEntireImage, 0, False, False, False)
        AdjustBoardSizeAndResolution(ActionCmd, AddSelectActionToHistory, RefreshScreen)
        ActionCmd = Nothing
    End Sub

    ''' <summary>
    ''' Brackets the change with two history entries: a _B entry before any change and an
    ''' ObjectChangedByActionCommand_Change_A entry holding the command afterwards. EndRecordScript
    ''' only reads Change_A entries, stepping through history in pairs. Between the two entries,
    ''' sizes and offsets are converted to pixels, bounded and aligned, layer 1 is optionally
    ''' padded, and then the board is resized.
    ''' </summary>
    Public Sub AdjustBoardSizeAndResolution(ByRef l_ActionCommand As ClsCanvasActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshScreen As Boolean = True)
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_AdjustBoardSizeAndResulotion_Changed_B, "Adjust Canavs And Resolution", l_ActionCommand.ExpandBGLayer, False)
        End If
        Dim NewWi As Long, NewHe As Long
        Dim SizeMode As MdlDeclare1.ImageSizingMode = l_ActionCommand.SizeMode
        Dim DesWi As Double = l_ActionCommand.DesWi
        Dim DesHe As Double = l_ActionCommand.DesHe
        Dim OutAlign As MdlDeclare1.PPPContentAlignment = l_ActionCommand.OutAlign
        Dim OffX As Long = l_ActionCommand.OffX
        Dim OffY As Long = l_ActionCommand.OffY
        Dim NewDPI As Long = l_ActionCommand.NewDPI
        Dim GeoUnits As New ClsGeometricUnits
        ' A positive NewDPI is used for every unit conversion below, before DPI itself is changed
        ' further down.
        If NewDPI > 0 Then
            GeoUnits.DPI = NewDPI
        Else
            GeoUnits.DPI = DPI
        End If
        GeoUnits.Units = l_ActionCommand.Units
        ' Offsets are converted to pixels at the requested DPI, or the current one when none
        ' is given, so units such as inches are measured at the new resolution.
        GeoUnits.x_InCurrentUnits = OffX
        GeoUnits.y_InCurrentUnits = OffY
        OffX = CLng(GeoUnits.X_InPixels)
        OffY = CLng(GeoUnits.Y_InPixels)
        ' Computes the new board size in pixels. In ModeRelativPepercentage, DesWi and DesHe are
        ' percentages of the current frame: with an 800x600 frame, 150 and 50 give 1200x300. A
        ' mode that matches no case leaves both sizes at 0.
        Select Case SizeMode
            Case MdlDeclare1.ImageSizingMode.ModeAbsolute
                GeoUnits.x_InCurrentUnits = DesWi
                GeoUnits.y_InCurrentUnits = DesHe
                NewWi = CLng(GeoUnits.X_InPixels)
                NewHe = CLng(GeoUnits.Y_InPixels)
            Case MdlDeclare1.ImageSizingMode.Expand
                GeoUnits.x_InCurrentUnits = DesWi
                GeoUnits.y_InCurrentUnits = DesHe
                NewWi = CLng(ActiveFrameWidthPx + GeoUnits.X_InPixels)
                NewHe = CLng(ActiveFrameHeightPx + GeoUnits.Y_InPixels)
            Case MdlDeclare1.ImageSizingMode.Contract
                GeoUnits.x_InCurrentUnits = DesWi
                GeoUnits.y_InCurrentUnits = DesHe
                NewWi = CLng(ActiveFrameWidthPx - GeoUnits.X_InPixels)
                NewHe = CLng(ActiveFrameHeightPx - GeoUnits.Y_InPixels)
            Case MdlDeclare1.ImageSizingMode.ModeRelativPepercentage
                NewWi = CLng(ActiveFrameWidthPx * (DesWi / 100))
                NewHe = CLng(ActiveFrameHeightPx * (DesHe / 100))
        End Select
        ' LimitValue is given 1 and MdlMain.MaxImageWiHe as bounds. This covers a Contract larger
        ' than the frame, which goes negative, and an unmatched mode, which leaves 0.
        NewWi = CLng(MdlMain.LimitValue(NewWi, 1, MdlMain.MaxImageWiHe))
        NewHe = CLng(MdlMain.LimitValue(NewHe, 1, MdlMain.MaxImageWiHe))
        ' Each named alignment replaces the converted offsets with the position of the old content
        ' inside the new board. With MiddleCenter, 800 to 1200 pixels wide gives OffX 200.
        ' Shrinking gives negative offsets, which shift the content up or left. CLng rounds halves
        ' to even, so (801-800)/2 gives 0.
        Select Case OutAlign
            Case MdlDeclare1.PPPContentAlignment.TopLeft
                OffX = 0
                OffY = 0
            Case MdlDeclare1.PPPContentAlignment.TopCenter
                OffX = CLng((NewWi - ActiveFrameWidthPx) / 2)
                OffY = 0
            Case MdlDeclare1.PPPContentAlignment.TopRight
                OffX = NewWi - ActiveFrameWidthPx
                OffY = 0
            Case MdlDeclare1.PPPContentAlignment.MiddleLeft
                OffX = 0
                OffY = CLng((NewHe - ActiveFrameHeightPx) / 2)
            Case MdlDeclare1.PPPContentAlignment.MiddleCenter
                OffX = CLng((NewWi - ActiveFrameWidthPx) / 2)
                OffY = CLng((NewHe - ActiveFrameHeightPx) / 2)
            Case MdlDeclare1.PPPContentAlignment.MiddleRight
                OffX = NewWi - ActiveFrameWidthPx
                OffY = CLng((NewHe - ActiveFrameHeightPx) / 2)
            Case MdlDeclare1.PPPContentAlignment.BottomLeft
                OffX = 0
                OffY = NewHe - ActiveFrameHeightPx
            Case MdlDeclare1.PPPContentAlignment.BottomCenter
                OffX = CLng((NewWi - ActiveFrameWidthPx) / 2)
                OffY = NewHe - ActiveFrameHeightPx
            Case MdlDeclare1.PPPContentAlignment.BottomRight
                OffX = NewWi - ActiveFrameWidthPx
                OffY = NewHe - ActiveFrameHeightPx
            ' With no named alignment, the caller's offsets are kept as pixels. In percentage mode
            ' they are instead read as a percentage of the current frame: OffX 10 on an 800-pixel
            ' frame gives 80.
            Case Else
                If SizeMode <> 0 AndAlso SizeMode = MdlDeclare1.ImageSizingMode.ModeRelativPepercentage Then
                    OffX = CLng(OffX / 100 * ActiveFrameWidthPx)
                    OffY = CLng(OffY / 100 * ActiveFrameHeightPx)
                End If
        End Select
        ' Layer 1 is padded before the board is resized, using the same size and offsets, so its
        ' old pixels land where the board moves the rest of the content.
        If l_ActionCommand.ExpandBGLayer Then
            ExpandBitmapLayer(PPPImgActiveFrame.GetLayerRef(1), NewWi, NewHe, OffX, OffY, l_ActionCommand.GetBorderBGStyle())
        End If
        PPPImgActiveFrame.AdjustBoardSize(NewWi, NewHe, OffX, OffY)
        ' After padding, the layer bitmap already holds the offset, so its position is reset to
        ' 0,0 to cover the whole new board.
        If l_ActionCommand.ExpandBGLayer Then
            With PPPImgActiveFrame.GetLayerRef(1)
                .x1 = 0
                .y1 = 0
            End With
        End If
        ' DPI changes only after the resize, and only for a positive value; zero or less keeps the
        ' current resolution.
        If NewDPI > 0 Then
            DPI = NewDPI
        End If
        ' Refitting, text refresh and auto-fit can be skipped when the caller batches several
        ' changes and refreshes once.
        If RefreshScreen Then
            FitAndRefreshCtl(-1, -1, True)
            RefreshAllTexts()
            AutoFit(True)
        End If
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Adjust Canavs And Resolution", l_ActionCommand, False)
        End If
    End Sub

    ''' <summary>
    ''' Acts only on type_VectorialBitmap objects and leaves any other object untouched; it returns
    ''' Nothing on every path. When no margin style is passed, a solid white one is created, and
    ''' because the parameter is ByRef the caller's variable receives it.
    ''' </summary>
    Public Function ExpandBitmapLayer(ByRef l_VObj As Cls2010VectorialObject, ByVal NewRealWi As Long, ByVal NewRealHe As Long, Optional ByVal OffsetX As Long = 0, Optional ByVal OffsetY As Long = 0, Optional ByRef l_MarginsStyle As Cls2010Styles = Nothing) As Object
        If l_MarginsStyle Is Nothing Then
            l_MarginsStyle = New Cls2010Styles(True)
            l_MarginsStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
            l_MarginsStyle.PosStyleType_m_SolidColor = Color.White
        End If
        Dim SrcBmp As Bitmap = Nothing, SrcMask As Bitmap = Nothing
        If l_VObj.ObjectType = SelectionObjectType.type_VectorialBitmap Then
            ' Rotation is set to 0 while the source is rendered, so the copied pixels are
            ' unrotated, and restored once the new size is set.
            Dim OrgAngle As Double = l_VObj.Angle
            l_VObj.Angle = 0
            Dim NewBmp As Bitmap, NewMask As Bitmap
            ' Fills SrcBmp and SrcMask with the object's current picture and its mask.
            l_VObj.RenderObjectTobitmap(SrcBmp, SrcMask, 0, False, Nothing, False, False, False)
            ' Both new bitmaps are 24bpp, so transparency is carried only by the separate mask
            ' bitmap, not by an alpha channel.
            NewBmp = New Bitmap(CInt(NewRealWi), CInt(NewRealHe), PixelFormat.Format24bppRgb)
            NewMask = New Bitmap(CInt(NewRealWi), CInt(NewRealHe), PixelFormat.Format24bppRgb)
            ' The margin style fills the whole new bitmap first, so any area the source does not
            ' cover after offsetting shows this style.
            l_MarginsStyle.SetPosStyler_Style_To_Bitmap(NewBmp, 0, 0, NewBmp.Width, NewBmp.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, InterpolationMode.Default, False)
            ' The mask is filled from the same style, then the source mask is drawn over it, so
            ' margins get the mask the style produces.
            l_MarginsStyle.SetPosStyler_Mask_To_Bitmap(NewMask, 0, 0, NewMask.Width, NewMask.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, InterpolationMode.Default, False)
            ' The source is drawn at the offset unscaled; a negative offset crops its left or top
            ' edge, and a smaller new size crops its right or bottom edge.
            Using GBmp As Graphics = Graphics.FromImage(NewBmp)
                GBmp.DrawImage(SrcBmp, CSng(OffsetX), CSng(OffsetY))
            End Using
            Using GMask As Graphics = Graphics.FromImage(NewMask)
                GMask.DrawImage(SrcMask, CSng(OffsetX), CSng(OffsetY))
            End Using
            SrcBmp.Dispose()
            SrcMask.Dispose()
            ' The padded bitmap becomes the fill image, replacing the old picture.
            l_VObj.FillStyle.StyleCustomImage = NewBmp
            ' The new mask is stored only when the object already has a mask style; otherwise it
            ' is not attached to anything.
            If l_VObj.VectBitmapMaskStyle IsNot Nothing Then
                l_VObj.VectBitmapMaskStyle.StyleCustomImage = NewMask
            End If
            ' The object's size follows the new bitmap so it is drawn at one pixel per pixel.
            l_VObj.Width = NewBmp.Width
            l_VObj.Height = NewBmp.Height
            l_VObj.Angle = OrgAngle
            ' Inner buffers are rebuilt from the new image after the angle is restored.
            l_VObj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a new line object from the stroke settings of the LineProperties template and renders
    ''' its buffers. A DrawDirectlyOnLayer value of 0 then adds it as an object; any other value
    ''' rasterises it onto the layer.
    ''' </summary>
    Public Sub DrawVectorialLine(ByRef LineProperties As Cls2010VectorialObject, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByRef LineStyle As Cls2010Styles, Optional ByVal DrawDirectlyOnLayer As DrawToolMode = DrawToolMode.DrawAsVectorObject)
        Dim HourGlass As New ClsHourGlass
        Dim NewLine As New Cls2010VectorialObject(False)
        ' DrawVectorialCurve also uses this counter in its continuous-line mode, so both name
        ' their objects from one sequence.
        DrawenLineObjCounter += 1
        NewLine.ObjectName = "Line " & DrawenLineObjCounter
        NewLine.CreateVLine(x1, y1, x2, y2, CLng(LineProperties.LineW), LineProperties.AntiAlias, LineProperties.Density, LineProperties.Feather, LineProperties.SharpFeather, LineProperties.FillOpacity, LineProperties.LineSCap, LineProperties.LineECap, LineProperties.LineDashStyle, LineProperties.LineDashCap, LineStyle)
        NewLine.BlendMode = LineProperties.BlendMode
        NewLine.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        If DrawDirectlyOnLayer = 0 Then
            AddObjectToImage(NewLine, True, "Draw Line", True, -1)
        Else
            DrawObjectDirectlyOnLayer(NewLine, True, "Draw Line")
        End If
        NewLine = Nothing
    End Sub

    ''' <summary>
    ''' The points string and size come from CurveProperties; only the position comes from x1..y2. A
    ''' closed curve also takes the outline style and ShapeDrawStyle. Continuous-line mode forces
    ''' tension 0 and copies the line join; otherwise the template's tension is kept.
    ''' </summary>
    Public Sub DrawVectorialCurve(ByRef CurveProperties As Cls2010VectorialObject, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer, ByRef LineStyle As Cls2010Styles, Optional ByVal DrawAsSimpleContLine As Boolean = False, Optional ByVal DrawAsCloedCurve As Boolean = False, Optional ByRef ClosedCurveOutlineStyle As Cls2010Styles = Nothing, Optional ByVal DrawDirectlyOnLayer As DrawToolMode = DrawToolMode.DrawAsVectorObject)
        Dim HourGlass As New ClsHourGlass
        Dim NewCurve As New Cls2010VectorialObject(False)
        If Not DrawAsSimpleContLine Then
            DrawenCurveObjCounter += 1
            NewCurve.ObjectName = "Curve " & DrawenCurveObjCounter
        Else
            DrawenLineObjCounter += 1
            NewCurve.ObjectName = "Continues Lines " & DrawenLineObjCounter
        End If
        If Not DrawAsCloedCurve Then
            NewCurve.CreateVRegularCurve(CurveProperties.CurveObjPointsString, CurveProperties.Width, CurveProperties.Height, CLng(CurveProperties.LineW), CurveProperties.AntiAlias, CurveProperties.Density, CurveProperties.Feather, CurveProperties.SharpFeather, CurveProperties.FillOpacity, CurveProperties.LineSCap, CurveProperties.LineECap, CurveProperties.LineDashStyle, CurveProperties.LineDashCap, LineStyle)
        Else
            NewCurve.CreateVClosedCurve(CurveProperties.CurveObjPointsString, CurveProperties.Width, CurveProperties.Height, CLng(CurveProperties.LineW), CurveProperties.AntiAlias, CurveProperties.Density, CurveProperties.Feather, CurveProperties.SharpFeather, CurveProperties.FillOpacity, CurveProperties.LineSCap, CurveProperties.LineECap, CurveProperties.LineDashStyle, CurveProperties.LineDashCap, LineStyle, ClosedCurveOutlineStyle)
            NewCurve.ShapeDrawStyle = CurveProperties.ShapeDrawStyle
        End If
        If Not DrawAsSimpleContLine Then
            NewCurve.CurveTensValue = CurveProperties.CurveTensValue
        Else
            NewCurve.CurveTensValue = 0
            NewCurve.LineJoinMode = CurveProperties.LineJoinMode
        End If
        ' Bounds are inclusive: x1 10 and x2 109 give a width of 100.
        NewCurve.Width = x2 - x1 + 1
        NewCurve.Height = y2 - y1 + 1
        NewCurve.x1 = x1
        NewCurve.y1 = y1
        NewCurve.BlendMode = CurveProperties.BlendMode
        NewCurve.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        ' IIf returns Object; with Option Strict Off it is converted to the String message here.
        If DrawDirectlyOnLayer = 0 Then
            AddObjectToImage(NewCurve, True, IIf(Not DrawAsSimpleContLine, "Draw Curve", "Continues Lines"), True, -1)
        Else
            DrawObjectDirectlyOnLayer(NewCurve, True, IIf(Not DrawAsSimpleContLine, "Draw Curve", "Continues Lines"))
        End If
        NewCurve = Nothing
    End Sub

    ''' <summary>
    ''' The object is sized from Wi and He and placed at x1,y1. Line join and sharp feather are
    ''' copied after CreateVShape and before rendering, so the rendered buffers include them.
    ''' </summary>
    Public Sub DrawVectorialShape(ByRef ShapeProperties As Cls2010VectorialObject, ByVal x1 As Integer, ByVal y1 As Integer, ByVal Wi As Integer, ByVal He As Integer, ByRef ShapeFillStyle As Cls2010Styles, ByRef ShapeOutlineStyle As Cls2010Styles, Optional ByVal DrawDirectlyOnLayer As DrawToolMode = DrawToolMode.DrawAsVectorObject)
        Dim HourGlass As New ClsHourGlass
        Dim NewShape As New Cls2010VectorialObject(False)
        DrawenShapeObjCounter += 1
        NewShape.ObjectName = "Shape " & DrawenShapeObjCounter
        NewShape.CreateVShape(Wi, He, ShapeProperties.AntiAlias, ShapeProperties.Density, ShapeProperties.Feather, ShapeProperties.FillOpacity, ShapeProperties.FillOpacity, ShapeProperties.ShapeOutlineW, ShapeProperties.ShapeDrawStyle, ShapeProperties.ShapeLibrary, CStr(ShapeProperties.ShapeID), ShapeFillStyle, ShapeOutlineStyle, 0, ShapeProperties.LineDashStyle, ShapeProperties.LineDashCap)
        NewShape.LineJoinMode = ShapeProperties.LineJoinMode
        NewShape.x1 = x1
        NewShape.y1 = y1
        NewShape.BlendMode = ShapeProperties.BlendMode
        NewShape.SharpFeather = ShapeProperties.SharpFeather
        NewShape.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        If DrawDirectlyOnLayer = 0 Then
            AddObjectToImage(NewShape, True, "Draw Shape", True, -1)
        Else
            DrawObjectDirectlyOnLayer(NewShape, True, "Draw Shape")
        End If
    End Sub

    ''' <summary>
    ''' Rasterises a rendered object with two ApplyRasterAction calls, numbered 1100 and 1101. Both
    ''' use the object's screen position, and both turn FillOpacity from a percentage into 0..255;
    ''' 50 gives CInt(127.5), which rounds to 128. The second call uses different mode arguments.
    ''' SetONautoRunLastHistoryAction runs between the two calls.
    ''' </summary>
    Private Sub DrawObjectDirectlyOnLayer(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal AddActionToHistory As Boolean = True, Optional ByVal Msg_AddAction As String = "")
        Dim ObjLeft As Integer = CInt(l_Vobj.bmScreenLeft)
        Dim ObjTop As Integer = CInt(l_Vobj.bmScreenTop)
        ApplyRasterAction(1100, AddActionToHistory, Msg_AddAction, True, Nothing, l_Vobj.BlendMode, False, CInt(l_Vobj.FillOpacity / 100 * 255), ObjLeft, ObjTop, 0, 0, 0, 0, 0, l_Vobj, True, False, 0, 0, 0, 0)
        SetONautoRunLastHistoryAction("")
        ApplyRasterAction(1101, AddActionToHistory, Msg_AddAction, True, Nothing, 2, False, CInt(l_Vobj.FillOpacity / 100 * 255), ObjLeft, ObjTop, 0, 0, 0, 0, 11, l_Vobj, True, True, 0, 0, 0, 0)
        ' The parameter is ByRef, so this also clears the caller's variable.
        l_Vobj = Nothing
    End Sub

    ''' <summary>
    ''' Setting the properties disposes the previous sampler buffer and allocates a new 24bpp one at
    ''' ToolSamplerSize; SampleColorAt depends on that buffer existing.
    ''' </summary>
    Public Property Tool_Sampler_Properties() As SamplerToolProperties
        Get
            Return l_Tool_ColorSampler_Properties
        End Get
        Set(ByVal value As SamplerToolProperties)
            l_Tool_ColorSampler_Properties = value
            If ColorSamplerBmpBuffer IsNot Nothing Then ColorSamplerBmpBuffer.Dispose()
            ColorSamplerBmpBuffer = New Bitmap(l_Tool_ColorSampler_Properties.ToolSamplerSize.Width, l_Tool_ColorSampler_Properties.ToolSamplerSize.Height, PixelFormat.Format24bppRgb)
        End Set
    End Property

    ''' <summary>
    ''' Renders a buffer-sized area around the point, then shrinks it to 5x5, blurs it and reads the
    ''' centre pixel. A buffer under 5 pixels in either dimension is shrunk to 1x1 instead. The
    ''' colour comes back opaque unless IncludeAlphaChannel is set.
    ''' </summary>
    Public Function SampleColorAt(ByVal SampleCenter_RealX As Long, ByVal SampleCenter_RealY As Long, Optional ByVal SampleFromAllLayers As Boolean = True, Optional ByVal IncludeAlphaChannel As Boolean = False) As Color
        Dim SampledColor As Color
        ' IIf yields a Double, and the result is rounded into a Long. A centre of 100 with a
        ' 9-pixel buffer gives 100-4.5=95.5, which rounds to 96. A 1-pixel buffer samples at the
        ' centre itself.
        Dim SampleX As Long = SampleCenter_RealX - IIf(ColorSamplerBmpBuffer.Width > 1, ColorSamplerBmpBuffer.Width / 2, 0)
        Dim SampleY As Long = SampleCenter_RealY - IIf(ColorSamplerBmpBuffer.Height > 1, ColorSamplerBmpBuffer.Height / 2, 0)
        Dim SrcRect As New Rectangle(0, 0, ColorSamplerBmpBuffer.Width, ColorSamplerBmpBuffer.Height)
        ' The two render calls differ only in one flag, chosen by SampleFromAllLayers.
        If SampleFromAllLayers Then
            PPPImgActiveFrame.RenderImageIntoBitmap(ColorSamplerBmpBuffer, SampleX, SampleY, ColorSamplerBmpBuffer.Width, ColorSamplerBmpBuffer.Height, 1, False, False, False, False, "", 0)
        Else
            PPPImgActiveFrame.RenderImageIntoBitmap(ColorSamplerBmpBuffer, SampleX, SampleY, ColorSamplerBmpBuffer.Width, ColorSamplerBmpBuffer.Height, 1, False, False, True, False, "", 0)
        End If
        Dim SampleBmp As Bitmap
        Dim SampleG As Graphics
        Dim PixX As Integer, PixY As Integer
        ' Both dimensions must reach 5 for the blurred path; And evaluates both sides here.
        If ColorSamplerBmpBuffer.Width >= 5 And ColorSamplerBmpBuffer.Height >= 5 Then
            SampleBmp = New Bitmap(5, 5, PixelFormat.Format24bppRgb)
            PixX = 2
            PixY = 2
            SampleG = Graphics.FromImage(SampleBmp)
            SampleG.InterpolationMode = InterpolationMode.Bilinear
        Else
            SampleBmp = New Bitmap(1, 1, PixelFormat.Format24bppRgb)
            SampleG = Graphics.FromImage(SampleBmp)
            PixX = 0
            PixY = 0
        End If
        Dim DestRect As New Rectangle(0, 0, SampleBmp.Width, SampleBmp.Height)
        ' The whole buffer is scaled into the sample bitmap, averaging it down before the blur.
        SampleG.DrawImage(ColorSamplerBmpBuffer, DestRect, SrcRect, GraphicsUnit.Pixel)
        If PixX > 0 Or PixY > 0 Then
            ' The blur runs only on the 5x5 path, so the centre pixel reflects its neighbours.
            MdlBitmapFunctions.BlurNormalFast(SampleBmp, 7, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)
        End If
        ' The first read always yields alpha 255, whether or not IncludeAlphaChannel is set.
        SampledColor = Color.FromArgb(255, SampleBmp.GetPixel(PixX, PixY))
        ' A second render with a different flag is scaled into the same sample bitmap. Alpha
        ' is then taken from the blue channel of the same pixel read for the colour.
        If IncludeAlphaChannel Then
            If SampleFromAllLayers Then
                PPPImgActiveFrame.RenderImageIntoBitmap(ColorSamplerBmpBuffer, SampleX, SampleY, ColorSamplerBmpBuffer.Width, ColorSamplerBmpBuffer.Height, 1, False, True, False, False, "", 0)
            Else
                PPPImgActiveFrame.RenderImageIntoBitmap(ColorSamplerBmpBuffer, SampleX, SampleY, ColorSamplerBmpBuffer.Width, ColorSamplerBmpBuffer.Height, 1, False, True, True, False, "", 0)
            End If
            If PixX > 0 Or PixY > 0 Then
                ' The blur above replaced SampleBmp, so the mask is drawn through a Graphics of
                ' the current one.
                Dim l_Interpolation As InterpolationMode = SampleG.InterpolationMode
                SampleG.Dispose() : SampleG = Graphics.FromImage(SampleBmp) : SampleG.InterpolationMode = l_Interpolation
            End If
            ' The mask render is scaled and blurred the same way as the colour, so both reads
            ' cover the same neighbourhood.
            SampleG.DrawImage(ColorSamplerBmpBuffer, DestRect, SrcRect, GraphicsUnit.Pixel)
            If PixX > 0 Or PixY > 0 Then
                MdlBitmapFunctions.BlurNormalFast(SampleBmp, 7, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)
            End If
            Dim AlphaPixel As Color = SampleBmp.GetPixel(PixX, PixY)
            ' Only alpha changes; red, green and blue stay from the first read.
            SampledColor = Color.FromArgb(AlphaPixel.B, SampledColor)
        End If
        ' Only the temporary sample objects are released; ColorSamplerBmpBuffer is kept for the
        ' next call.
        SampleG.Dispose()
        SampleBmp.Dispose()
        Return SampledColor
    End Function

    ''' <summary>
    ''' Reflects l_RecordActions, which StartRecordScript sets and EndRecordScript clears.
    ''' </summary>
    Public ReadOnly Property CurrentlyRecordScript() As Boolean
        Get
            Return l_RecordActions
        End Get
    End Property

    ''' <summary>
    ''' Does nothing unless the "CommandActionsEnabled" feature is enabled. If areas or objects are
    ''' selected, the user must agree to clear them, or recording does not start. Clearing deselects
    ''' all objects, areas and groups and makes object 1 active.
    ''' </summary>
    Public Sub StartRecordScript()
        If IsPremiumFeatureEnabled("CommandActionsEnabled") Then
            If SelectedArea Or GetSelectedObjectsCount() > 0 Then
                If MsgBox("In order to start recording all area(s) and object(s) selections must be cleared first. Do you want to continue?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                    Exit Sub
                End If
                DeselectAllObjectsAndGroups(True, False, True)
                SelectNoneArea(True, True)
                SetActiveObjectByIndex(1, False, True)
            End If
            ' Rounds the history count down to an even number, because history is read in
            ' before/after pairs: MoneHistory 7 gives 6.
            StartRecordHistoryIdx = CInt(Int(MoneHistory / 2) * 2)
            l_RecordActions = True
        End If
    End Sub

    ''' <summary>
    ''' Recording stops first on every path, including a cancelled save. A file is written only if
    ''' at least one history pair was added since StartRecordScript.
    ''' </summary>
    Public Sub EndRecordScript(Optional ByVal l_SaveToDir As String = "")
        l_RecordActions = False
        Dim HourGlass As New ClsHourGlass
        ' With a start of 6 and MoneHistory 10, entries 8 and 10 are read.
        If MoneHistory >= StartRecordHistoryIdx + 2 Then
            If l_SaveToDir = "" Then
                l_SaveToDir = MdlMain.AppScriptsPath
            End If
            Dim ShellRel As New ClsShellRelateds
            Dim SaveFileName As String, ScriptFile As String, ScriptData As String
            ' Asks again for a file name until one is given or the user confirms cancelling, which
            ' leaves without writing.
            Do
                SaveFileName = ShellRel.FileSaveWithPreview(l_SaveToDir, 300, "", "Transparent", 80)
                If SaveFileName = "" Then
                    If MsgBox("Are you sure you want to cancel saving the script?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Exit Sub
                    End If
                Else
                    Exit Do
                End If
            Loop
            ScriptFile = SaveFileName
            ' A binary-mode write does not truncate an existing file, so an older, longer file is
            ' deleted first to leave no bytes from it.
            If FileIO.FileSystem.FileExists(ScriptFile) Then
                FileIO.FileSystem.DeleteFile(ScriptFile)
            End If
            ShellRel = Nothing
            ScriptData = ""
            ' Layout: a version header, a JPEG string of the preview image at quality 85, then for
            ' each recorded command its class tag, description and serialized data.
            ' ActionDataSplitter ends every field.
            ScriptData &= "Script Version=1.00" & ActionDataSplitter
            ScriptData &= MdlMain.Get_Bitmap_ImageJpegString(GetPreviewBitmap(RenderPreviewImageMode.ModeEntireImage, False, -1, -1), -1, -1, 85) & ActionDataSplitter
            For HistIdx As Long = StartRecordHistoryIdx + 2 To MoneHistory Step 2
                Dim HistItem As ClsHistoryItem = HistoryClc(HistIdx)
                ' Only the Change_A half of each pair is written, since it is the entry that holds
                ' the command.
                If HistItem.ItemHistoryAction() = HistoryAddActionType.ObjectChangedByActionCommand_Change_A Then
                    Dim ActionCmd As Object = HistItem.GetRestoreActionCommand()
                    ' The first matching test sets the tag, and ClsActionCommand is tested last.
                    ' An object matching none still has its description and data written, with no
                    ' tag before them.
                    If TypeOf ActionCmd Is ClsAddObjectToImageActionCommand Then
                        ScriptData &= "ClsAddObjectToImageActionCommand" & ActionDataSplitter
                    ElseIf TypeOf ActionCmd Is ClsCanvasActionCommand Then
                        ScriptData &= "ClsCanvasActionCommand" & ActionDataSplitter
                    ElseIf TypeOf ActionCmd Is ClsChangeObjectPropertiesActionCommand Then
                        ScriptData &= "ClsChangeObjectPropertiesActionCommand" & ActionDataSplitter
                    ElseIf TypeOf ActionCmd Is ClsCropActionCommand Then
                        ScriptData &= "ClsCropActionCommand" & ActionDataSplitter
                    ElseIf TypeOf ActionCmd Is ClsFloodFillActionCommand Then
                        ScriptData &= "ClsFloodFillActionCommand" & ActionDataSplitter
                    ElseIf TypeOf ActionCmd Is ClsMagicWandSelectAreaAction Then
                        ScriptData &= "ClsMagicWandSelectAreaAction" & ActionDataSplitter
                    ElseIf TypeOf ActionCmd Is ClsRasterActionCommand Then
                        ScriptData &= "ClsRasterActionCommand" & ActionDataSplitter
                    ElseIf TypeOf ActionCmd Is ClsSelectBitmapBasedAreaAction Then
                        ScriptData &= "ClsSelectBitmapBasedAreaAction" & ActionDataSplitter
                    ElseIf TypeOf ActionCmd Is ClsSelectFreeAreaAction Then
                        ScriptData &= "ClsSelectFreeAreaAction" & ActionDataSplitter
                    ElseIf TypeOf ActionCmd Is ClsSelectObjectActionCommand Then
                        ScriptData &= "ClsSelectObjectActionCommand" & ActionDataSplitter
                    ElseIf TypeOf ActionCmd Is ClsSelectShapedAreaAction Then
                        ScriptData &= "ClsSelectShapedAreaAction" & ActionDataSplitter
                    ElseIf TypeOf ActionCmd Is ClsSetActiveObjectActionCommand Then
                        ScriptData &= "ClsSetActiveObjectActionCommand" & ActionDataSplitter
                    ElseIf TypeOf ActionCmd Is ClsActionCommand Then
                        ScriptData &= "ClsActionCommand" & ActionDataSplitter
                    End If
                    ' ActionCmd is typed Object, so GetClassDataToString is resolved late-bound
                    ' under Option Strict Off.
                    ScriptData = ScriptData & HistItem.Description & ActionDataSplitter & ActionCmd.GetClassDataToString() & ActionDataSplitter
                    ActionCmd = Nothing
                End If
                HistItem = Nothing
            Next
            ' File number 1 is fixed and the whole string is written in a single call.
            FileOpen(1, ScriptFile, OpenMode.Binary)
            FilePut(1, ScriptData)
            FileClose(1)
            ActionsCommandClc = Nothing
        End If
    End Sub

End Class
