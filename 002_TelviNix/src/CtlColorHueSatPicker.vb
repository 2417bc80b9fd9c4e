' Shows a hue/saturation marker on a colour wheel and keeps three values in step: the hue and
' saturation, the marker position, and the selected colour. Setting PickerHue, PickerSat or
' SelectedColor recomputes the marker position from hue and saturation through
' ClacPickerXYFromHueSat. Clicks, double-clicks and drags on the wheel take the marker position
' straight from the pointer and derive hue and saturation from the pixel colour instead. Every
' change ends in DrawPickerSelectedPoint, which repaints the wheel and draws the marker, and the
' wheel handlers raise the matching public event.
Imports System.Drawing.Drawing2D

Public Class CtlColorHueSatPicker

    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Radius of the marker circle in pixels. It also pads the reachable radius in
    ''' ClacPickerXYFromHueSat.
    ''' </summary>
    Private PickerPointRad As Single = 3 'Größe des Punkts der die aktuelle Farbe auf dem Wheel anzeigt

    Private l_PickerHue As Single = 0
    Private l_PickerSat As Single = 0
    Private l_SelectedColor As Drawing.Color
    Private l_PickerX As Single = 0
    Private l_PickerY As Single = 0

#Region " Event's "
    Public Event NewColorSelected_DoubleClick(ByVal l_NewColor As Drawing.Color)
    Public Event NewColorSelected(ByVal l_NewColor As Drawing.Color)
    Public Event ColorPreview(ByVal l_NewColor As Drawing.Color)
#End Region

#Region "UserControl events"
    Private Sub CtlColorHueSatPicker_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ClacPickerXYFromHueSat()
        CtlColorWheel1.WheelMargins = 5
    End Sub

    Private Sub CtlColorHueSatPicker_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ClacPickerXYFromHueSat()
        DrawPickerSelectedPoint()
    End Sub

    Private Sub CtlColorHueSatPicker_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ClacPickerXYFromHueSat()
        DrawPickerSelectedPoint()
    End Sub
#End Region

    ''' <summary>
    ''' Converts the polar pair (hue in degrees, saturation as a percentage of the usable radius) to
    ''' wheel coordinates. For example, with width and height 200, margins 5, hue 90 and saturation
    ''' 100, the radius is 4.5+100-10=94.5, which gives X=100 and Y=100-94.5=5.5. Y is subtracted
    ''' because screen Y grows downward, so hue runs counter-clockwise from the right.
    ''' </summary>
    Public Sub ClacPickerXYFromHueSat()
        Dim l As Single
        Dim pRectX As Single
        Dim pRectY As Single

        ' Figure the saturation.
        With CtlColorWheel1
            'Berechne den Radius zu PickerX, PickerY
            pRectX = (PickerPointRad * 1.5 + CtlColorWheel1.Width / 2 - CDbl(CtlColorWheel1.WheelMargins) * 2) * (l_PickerSat / 100)
            pRectY = (PickerPointRad * 1.5 + CtlColorWheel1.Height / 2 - CDbl(CtlColorWheel1.WheelMargins) * 2) * (l_PickerSat / 100)
            'Berechne den Winkel
            l = Math.PI * l_PickerHue / 180
            l_PickerX = CtlColorWheel1.Width / 2 + pRectX * Math.Cos(l)
            l_PickerY = CtlColorWheel1.Height / 2 - pRectY * Math.Sin(l)
        End With
    End Sub

    ''' <summary>
    ''' RedrawColorWheel runs first to wipe the previous marker. Without it, old circles would pile
    ''' up. Nothing is drawn until the wheel has a Graphics.
    ''' </summary>
    Private Sub DrawPickerSelectedPoint()
        If CtlColorWheel1.ColorWheelGraphics IsNot Nothing Then
            'Färbe Wheel ein  
            CtlColorWheel1.RedrawColorWheel()

            With CtlColorWheel1.ColorWheelGraphics
                'Zeichne den Punkt drauf! 3 Dicker Punkt!
                .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias ' Für glättung aktivieren 
                ' Draws a circle of diameter 6 centred on the marker point.
                .DrawEllipse(Pens.Black, l_PickerX - PickerPointRad, l_PickerY - PickerPointRad, PickerPointRad * 2, PickerPointRad * 2)
            End With
            ' Refresh is needed to show what was drawn onto the wheel's Graphics.
            CtlColorWheel1.Refresh()
        End If
    End Sub

    Public Property PickerHue() As Single
        Get
            Return l_PickerHue
        End Get
        Set(ByVal Value As Single)
            ' Hue is clamped to 0..360 before the marker is recomputed and redrawn.
            If Value < 0 Then Value = 0
            If Value > 360 Then Value = 360
            l_PickerHue = Value
            ClacPickerXYFromHueSat()
            DrawPickerSelectedPoint()
        End Set
    End Property

    Public Property PickerSat() As Single
        Get
            Return l_PickerSat
        End Get
        Set(ByVal Value As Single)
            ' Saturation is clamped to 0..100, the percentage of the usable radius.
            If Value < 0 Then Value = 0
            If Value > 100 Then Value = 100
            l_PickerSat = Value
            ClacPickerXYFromHueSat()
            DrawPickerSelectedPoint()
        End Set
    End Property

#Region "CtlColorWheel events"

    ''' <summary>
    ''' The clicked point becomes the marker position as is. GetPointHSL is relied on to write the
    ''' hue and saturation back into the fields so the properties match the click.
    ''' </summary>
    Private Sub CtlColorWheel1_ColorWheelClick(ByVal PointColor As System.Drawing.Color, ByVal PointX As Single, ByVal PointY As Single) Handles CtlColorWheel1.ColorWheelClick
        l_PickerX = PointX
        l_PickerY = PointY
        GetPointHSL(CType(PointColor.R, UInteger), CType(PointColor.G, UInteger), CType(PointColor.B, UInteger), l_PickerHue, l_PickerSat, 0, False)
        DrawPickerSelectedPoint()
        l_SelectedColor = PointColor
        RaiseEvent NewColorSelected(PointColor)
    End Sub

    Private Sub CtlColorWheel1_ColorWheelDoubleClick(ByVal PointColor As Drawing.Color, ByVal PointX As Single, ByVal PointY As Single) Handles CtlColorWheel1.ColorWheelDoubleClick
        l_PickerX = PointX
        l_PickerY = PointY
        ' Same steps as a single click, but raises the double-click event.
        GetPointHSL(CType(PointColor.R, UInteger), CType(PointColor.G, UInteger), CType(PointColor.B, UInteger), l_PickerHue, l_PickerSat, 0, False)
        DrawPickerSelectedPoint()
        l_SelectedColor = PointColor
        RaiseEvent NewColorSelected_DoubleClick(PointColor)
    End Sub

    Private Sub CtlColorWheel1_ColorWheelMove(ByVal PointColor As System.Drawing.Color, ByVal PointX As Single, ByVal PointY As Single) Handles CtlColorWheel1.ColorWheelMove
        l_PickerX = PointX
        l_PickerY = PointY
        GetPointHSL(CType(PointColor.R, UInteger), CType(PointColor.G, UInteger), CType(PointColor.B, UInteger), l_PickerHue, l_PickerSat, 0, False)
        DrawPickerSelectedPoint()
        ' The wheel raises Move only while a button is held, so a drag also overwrites SelectedColor.
        l_SelectedColor = PointColor
        RaiseEvent ColorPreview(PointColor)
    End Sub

    Public Property SelectedColor() As Drawing.Color
        Get
            Return l_SelectedColor
        End Get
        Set(ByVal value As Drawing.Color)
            l_SelectedColor = value
            ' Goes the opposite way from the wheel handlers: the hue and saturation come from the
            ' colour, and the position is then recomputed from them.
            GetPointHSL(CType(l_SelectedColor.R, UInteger), CType(l_SelectedColor.G, UInteger), CType(l_SelectedColor.B, UInteger), l_PickerHue, l_PickerSat, 0, False)
            ClacPickerXYFromHueSat()
            DrawPickerSelectedPoint()
        End Set
    End Property

#End Region

End Class
