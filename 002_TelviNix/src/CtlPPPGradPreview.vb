''' <summary>
''' Shows a preview of a gradient in PicGradPrev1. PreviewGradient copies a caller's gradient into a
''' private instance, and RefreshGradPrevBMP turns its stops into two strips: a colour strip and a
''' grey strip that holds opacity. RefreshGradView then draws a background from
''' DrawTransparentBG_Bmp and blends the colour strip through the grey strip with PosAlphaMaskBlt24.
''' It can also draw a splitter line, stop markers and an opacity graph on top. Resize rebuilds all
''' three bitmaps and both stages, while Paint reruns only the second stage. The public flags are
''' read at draw time, so a change shows on the next refresh.
''' </summary>
Public Class CtlPPPGradPreview
    ''' <summary>
    ''' This is the control's own copy of the gradient. Changes the caller makes later do not show
    ''' until PreviewGradient is called again.
    ''' </summary>
    Private l_InPrevGrad As Cls2010Gradient
    Private l_GradPrevBMP_RGB As Bitmap
    ''' <summary>
    ''' Same size as the RGB strip. Each pixel stores opacity as a grey level (R=G=B), which serves
    ''' as the blend mask.
    ''' </summary>
    Private l_GradPrevBMP_ALPHA As Bitmap
    Public DrawGradHorizontalAreaSpliter As Boolean = False
    ''' <summary>
    ''' Height in pixels of the band at the bottom of the box. The splitter line is drawn at Height
    ''' minus this value, and the graph uses that same height as its vertical range.
    ''' </summary>
    Public HorizontalAreaSpliterValue As Integer = 10
    Public DrawControlPoints_Y_Roller As Boolean = False
    Public DrawGradientGraph As Boolean = False
    ''' <summary>
    ''' When True, the gradient is blended only into the bottom band; the area above it keeps the
    ''' background.
    ''' </summary>
    Public DrawGradientPreivew_ONLY_Below_HorizontalSplitter As Boolean = False
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        l_InPrevGrad = New Cls2010Gradient

    End Sub
    ''' <summary>
    ''' The parameter is not read here. The method only replaces the private copy with a new, empty
    ''' gradient, which PreviewGradient fills next.
    ''' </summary>
    Public Sub SetNewClassGradient(ByRef l_GrdToEdit As Cls2010Gradient)
        l_InPrevGrad = Nothing
        l_InPrevGrad = New Cls2010Gradient
    End Sub
    ''' <summary>
    ''' The order matters: reset the copy, clone into it, rebuild the strips, then compose the view.
    ''' </summary>
    Public Sub PreviewGradient(ByRef l_GrdToEdit As Cls2010Gradient)
        'set new Cls2010Gradient
        SetNewClassGradient(l_GrdToEdit)
        l_GrdToEdit.CloneGradTo(l_InPrevGrad)
        RefreshGradPrevBMP()
        RefreshGradView()
    End Sub
    ''' <summary>
    ''' Only composes the view. The strips are rebuilt by PreviewGradient and Resize, not by Paint.
    ''' </summary>
    Private Sub CtlPPPGradPreview_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        RefreshGradView()
    End Sub

    ''' <summary>
    ''' All three bitmaps must match the box's current size, because the blend and fills use the
    ''' box's width and height. Old ones are disposed before new ones are made.
    ''' </summary>
    Private Sub CtlPPPGradEdit_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        If l_GradPrevBMP_RGB IsNot Nothing Then l_GradPrevBMP_RGB.Dispose()
        l_GradPrevBMP_RGB = Nothing
        l_GradPrevBMP_RGB = New Bitmap(PicGradPrev1.Width, PicGradPrev1.Height, Imaging.PixelFormat.Format24bppRgb)

        If l_GradPrevBMP_ALPHA IsNot Nothing Then l_GradPrevBMP_ALPHA.Dispose()
        l_GradPrevBMP_ALPHA = Nothing
        l_GradPrevBMP_ALPHA = New Bitmap(PicGradPrev1.Width, PicGradPrev1.Height, Imaging.PixelFormat.Format24bppRgb)

        ' The image is detached from the picture box before it is disposed, so the box never holds
        ' a disposed image.
        Dim l_OldPrevImage As Image = PicGradPrev1.Image
        PicGradPrev1.Image = Nothing
        If l_OldPrevImage IsNot Nothing Then l_OldPrevImage.Dispose()
        PicGradPrev1.Image = New Bitmap(PicGradPrev1.Width, PicGradPrev1.Height, Imaging.PixelFormat.Format24bppRgb)

        RefreshGradPrevBMP()
        RefreshGradView()

    End Sub

    ''' <summary>
    ''' Creates any missing bitmap first, so it also works if called before the first Resize.
    ''' </summary>
    Private Sub RefreshGradPrevBMP()
        If Not l_GradPrevBMP_RGB Is Nothing Then
        Else
            'create new BMP
            l_GradPrevBMP_RGB = New Bitmap(PicGradPrev1.Width, PicGradPrev1.Height, Imaging.PixelFormat.Format24bppRgb)
        End If

        If Not l_GradPrevBMP_ALPHA Is Nothing Then
        Else
            'create new BMP
            l_GradPrevBMP_ALPHA = New Bitmap(PicGradPrev1.Width, PicGradPrev1.Height, Imaging.PixelFormat.Format24bppRgb)
        End If

        If Not PicGradPrev1.Image Is Nothing Then
        Else
            PicGradPrev1.Image = New Bitmap(PicGradPrev1.Width, PicGradPrev1.Height, Imaging.PixelFormat.Format24bppRgb)
        End If

        If l_InPrevGrad Is Nothing Then
            l_InPrevGrad = New Cls2010Gradient
        End If

        '   if gradient color and opacity updated create new gradient
        If Not l_InPrevGrad.ClcGrd Is Nothing AndAlso l_InPrevGrad.ClcGrd.Count > 0 Then
            ' The arrays are 0-based and sized to the stop count. ClcGrd is read by
            ' Item(1..Count), so stop n goes to index n-1.
            Dim l_Callculate_gradient_Colors_and_Positions(0 To l_InPrevGrad.ClcGrd.Count - 1) As Color, l_Callculate_gradient_positions(0 To l_InPrevGrad.ClcGrd.Count - 1) As Single
            Dim l_Callculate_gradient_Colors_Opacity(0 To l_InPrevGrad.ClcGrd.Count - 1) As Color, l_Callculate_gradient_Opacity(0 To l_InPrevGrad.ClcGrd.Count - 1) As Single

            With l_InPrevGrad

                For l_CLR_Counter = 1 To l_InPrevGrad.ClcGrd.Count Step 1
                    With CType(l_InPrevGrad.ClcGrd.Item(l_CLR_Counter), Cls2010AnuClr)
                        'create calculated gradient values
                        l_Callculate_gradient_Colors_and_Positions(l_CLR_Counter - 1) = Color.FromArgb(255, .Rch, .Gch, .Bch)
                        ' Converts percent to a byte. For example, 50 gives 0.5*255 = 127.5, and
                        ' the Integer conversion rounds half to even, giving 128.
                        Dim l_Gradient_Opacity As Integer = .PointOpacity / 100 * 255
                        l_Callculate_gradient_Colors_Opacity(l_CLR_Counter - 1) = Color.FromArgb(255, l_Gradient_Opacity, l_Gradient_Opacity, l_Gradient_Opacity)
                        ' Converts PointX from percent to a 0..1 blend position. GDI+ accepts a
                        ' ColorBlend only if the positions start at 0 and end at 1, so the stops
                        ' must span PointX 0 to 100.
                        l_Callculate_gradient_positions(l_CLR_Counter - 1) = .PointX / 100
                        ' The opacity blend uses the same positions as the colour blend, so both
                        ' strips line up column for column.
                        l_Callculate_gradient_Opacity(l_CLR_Counter - 1) = l_Callculate_gradient_positions(l_CLR_Counter - 1)
                    End With
                Next

                ' The brush runs horizontally across the full width. The Black and White end
                ' colours are replaced by InterpolationColors.
                Dim l_GradPrevBMP_LGB_RGB As New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(l_GradPrevBMP_RGB.Width, 0), Color.Black, Color.White)
                'fill gradient
                Dim l_GradPrevBMP_LGB_CBR_RGB As New Drawing2D.ColorBlend

                l_GradPrevBMP_LGB_CBR_RGB.Colors = l_Callculate_gradient_Colors_and_Positions
                l_GradPrevBMP_LGB_CBR_RGB.Positions = l_Callculate_gradient_positions

                l_GradPrevBMP_LGB_RGB.InterpolationColors = l_GradPrevBMP_LGB_CBR_RGB
                'draw gradient
                Using l_GradPrevBMP_GFX_RGB As Graphics = Graphics.FromImage(l_GradPrevBMP_RGB)
                    ' Fills the whole bitmap, so every row is the same and any band can be
                    ' sampled.
                    l_GradPrevBMP_GFX_RGB.FillRectangle(l_GradPrevBMP_LGB_RGB, 0, 0, l_GradPrevBMP_RGB.Width, l_GradPrevBMP_RGB.Height)
                End Using
                l_GradPrevBMP_LGB_RGB.Dispose()

                ' Uses the RGB width. This is valid because both strips are always created at the
                ' same size.
                Dim l_GradPrevBMP_LGB_ALPHA As New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(l_GradPrevBMP_RGB.Width, 0), Color.Black, Color.White)
                'fill gradient
                Dim l_GradPrevBMP_LGB_CBR_ALPHA As New Drawing2D.ColorBlend

                l_GradPrevBMP_LGB_CBR_ALPHA.Colors = l_Callculate_gradient_Colors_Opacity
                l_GradPrevBMP_LGB_CBR_ALPHA.Positions = l_Callculate_gradient_Opacity

                l_GradPrevBMP_LGB_ALPHA.InterpolationColors = l_GradPrevBMP_LGB_CBR_ALPHA
                'draw gradient
                Using l_GradPrevBMP_GFX_ALPHA As Graphics = Graphics.FromImage(l_GradPrevBMP_ALPHA)
                    l_GradPrevBMP_GFX_ALPHA.FillRectangle(l_GradPrevBMP_LGB_ALPHA, 0, 0, l_GradPrevBMP_ALPHA.Width, l_GradPrevBMP_ALPHA.Height)
                End Using
                l_GradPrevBMP_LGB_ALPHA.Dispose()
            End With
        End If
    End Sub
    Private Sub RefreshGradView()
        ' Nothing is drawn until all three bitmaps exist.
        If Not l_GradPrevBMP_RGB Is Nothing AndAlso Not l_GradPrevBMP_ALPHA Is Nothing AndAlso Not PicGradPrev1.Image Is Nothing Then
            Dim l_DrawPreview1 As New Cls2010GdiPlusDraw
            'start DRAW
            l_DrawPreview1.SetImageBitmap(PicGradPrev1.Image)
            ' Redrawing the background over the whole image first erases the overlays from the
            ' last pass.
            l_DrawPreview1.DrawTransparentBG_Bmp(0, 0, PicGradPrev1.Width, PicGradPrev1.Height, 1, 16, 16, Color.Empty, Color.Empty, 0, 0)

            Dim l_ClsBMP As New BelviVex.ClassBitmapFunctions1
            If DrawGradientPreivew_ONLY_Below_HorizontalSplitter = False Then
                l_ClsBMP.PosAlphaMaskBlt24(PicGradPrev1.Image, PicGradPrev1.Image, l_GradPrevBMP_RGB, l_GradPrevBMP_ALPHA, 0, 0, PicGradPrev1.Width, PicGradPrev1.Height, 0, 0, 0, 0, 0, 1, 0)
            Else
                ' Blends only the bottom band. For example, with Height 60 and a splitter value of
                ' 10, rows 50 to 59 are covered.
                l_ClsBMP.PosAlphaMaskBlt24(PicGradPrev1.Image, PicGradPrev1.Image, l_GradPrevBMP_RGB, l_GradPrevBMP_ALPHA, 0, PicGradPrev1.Height - HorizontalAreaSpliterValue, PicGradPrev1.Width, HorizontalAreaSpliterValue, 0, 0, 0, 0, 0, 1, 0)

            End If

            l_DrawPreview1.SmoothMode = Drawing2D.SmoothingMode.AntiAlias

            ' The same line is drawn twice, solid white and then dotted grey, so it stays visible
            ' on both light and dark gradients.
            If DrawGradHorizontalAreaSpliter Then
                'draw horizontal highlight line of area selection
                l_DrawPreview1.DrawLine(0, PicGradPrev1.Height - HorizontalAreaSpliterValue, PicGradPrev1.Width, PicGradPrev1.Height - HorizontalAreaSpliterValue, 3, Color.FromArgb(255, 255, 255, 255), Drawing2D.LineCap.Round, Drawing2D.LineCap.Round, Drawing2D.DashStyle.Solid, Drawing2D.DashCap.Flat)
                l_DrawPreview1.DrawLine(0, PicGradPrev1.Height - HorizontalAreaSpliterValue, PicGradPrev1.Width, PicGradPrev1.Height - HorizontalAreaSpliterValue, 3, Color.FromArgb(255, 96, 96, 96), Drawing2D.LineCap.Round, Drawing2D.LineCap.Round, Drawing2D.DashStyle.Dot, Drawing2D.DashCap.Flat)
            End If

            '   Draw Control Lines for Y Roller
            If DrawControlPoints_Y_Roller = True Then
                ' Skips the first and last stops, so only inner stops get a vertical marker.
                For l_CLR_Counter = 2 To l_InPrevGrad.ClcGrd.Count - 1 Step 1
                    '   just need position
                    With CType(l_InPrevGrad.ClcGrd.Item(l_CLR_Counter), Cls2010AnuClr)
                        ' Maps percent to pixels. For example, PointX 25 on a 200-pixel-wide box
                        ' gives x = 50.
                        Dim l_PointXVised As Integer = PicGradPrev1.Width * (.PointX / 100)
                        l_DrawPreview1.DrawLine(l_PointXVised, 0, l_PointXVised, PicGradPrev1.Height - HorizontalAreaSpliterValue, 1, Color.FromArgb(255, 255, 255, 255), Drawing2D.LineCap.Round, Drawing2D.LineCap.Round, Drawing2D.DashStyle.Solid, Drawing2D.DashCap.Flat)
                        l_DrawPreview1.DrawLine(l_PointXVised, 0, l_PointXVised, PicGradPrev1.Height - HorizontalAreaSpliterValue, 1, Color.FromArgb(255, 0, 0, 0), Drawing2D.LineCap.Round, Drawing2D.LineCap.Round, Drawing2D.DashStyle.Dot, Drawing2D.DashCap.Flat)
                    End With
                Next

            End If

            If DrawGradientGraph Then
                RefreshGradGraphLines()
            End If

        End If
    End Sub


    ''' <summary>
    ''' Draws the opacity curve as segments between consecutive stops. With RefreshTransBG set, the
    ''' background is redrawn first. When the splitter is shown, that redraw stops one pixel above
    ''' the splitter line so the bottom band is kept.
    ''' </summary>
    Public Sub RefreshGradGraphLines(Optional ByVal RefreshTransBG As Boolean = False)
        Dim l_DrawPreview1 As New Cls2010GdiPlusDraw
        'start DRAW
        l_DrawPreview1.SetImageBitmap(PicGradPrev1.Image)
        l_DrawPreview1.SmoothMode = Drawing2D.SmoothingMode.AntiAlias
        If RefreshTransBG Then
            If DrawGradHorizontalAreaSpliter Then
                l_DrawPreview1.DrawTransparentBG_Bmp(0, 0, PicGradPrev1.Width, PicGradPrev1.Height - HorizontalAreaSpliterValue - 1, 1, 16, 16, Color.Empty, Color.Empty, 0, 0)
            Else
                l_DrawPreview1.DrawTransparentBG_Bmp(0, 0, PicGradPrev1.Width, PicGradPrev1.Height, 1, 16, 16, Color.Empty, Color.Empty, 0, 0)
            End If
        End If
        ' Stops 1 through Count-1 are each joined to the next stop, so the loop ends one short of
        ' Count.
        For l_CLR_Counter = 1 To l_InPrevGrad.ClcGrd.Count - 1 Step 1
            '   just need position
            With CType(l_InPrevGrad.ClcGrd.Item(l_CLR_Counter), Cls2010AnuClr)
                Dim l_PointXVised As Integer, l_PointYVised As Integer
                l_PointXVised = PicGradPrev1.Width * (.PointX / 100)
                ' Y is inverted, so opacity 100 sits at the top and opacity 0 at the splitter. For
                ' example, Height 60, splitter 10 and opacity 25 give 50*0.75 = 37.5, which rounds
                ' to 38.
                l_PointYVised = (PicGradPrev1.Height - HorizontalAreaSpliterValue) * ((100 - .PointOpacity) / 100)
                With CType(l_InPrevGrad.ClcGrd.Item(l_CLR_Counter + 1), Cls2010AnuClr)
                    Dim l_NextPointXVised As Integer, l_NextPointYVised As Integer
                    l_NextPointXVised = PicGradPrev1.Width * (.PointX / 100)
                    l_NextPointYVised = (PicGradPrev1.Height - HorizontalAreaSpliterValue) * ((100 - .PointOpacity) / 100)
                    l_DrawPreview1.DrawLine(l_PointXVised, l_PointYVised, l_NextPointXVised, l_NextPointYVised, 3, Color.FromArgb(255, 255, 255, 255), Drawing2D.LineCap.Round, Drawing2D.LineCap.Round, Drawing2D.DashStyle.Solid, Drawing2D.DashCap.Flat)
                    l_DrawPreview1.DrawLine(l_PointXVised, l_PointYVised, l_NextPointXVised, l_NextPointYVised, 3, Color.FromArgb(255, 96, 96, 96), Drawing2D.LineCap.Round, Drawing2D.LineCap.Round, Drawing2D.DashStyle.Dot, Drawing2D.DashCap.Flat)
                End With
            End With
        Next

    End Sub

End Class
