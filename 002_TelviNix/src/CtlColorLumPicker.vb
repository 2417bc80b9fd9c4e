' Shows a vertical luminance bar for the hue and saturation of BaseColor, with a draggable
' selector. The selected colour is never stored: SelectedColor samples the gradient bitmap at the
' selector's centre, and PickerLum only moves the selector and reads luminance back from that
' pixel. Clicking or double-clicking the bar moves the selector through PickerLum. Dragging the
' selector raises ColorPreview, and releasing it raises NewColorSelected.
Imports System.Drawing.Drawing2D

Public Class CtlColorLumPicker

    Inherits System.Windows.Forms.UserControl

#Region " Event's "
    Public Event NewColorSelected_DoubleClick(ByVal NewColor As Drawing.Color)
    Public Event NewColorSelected(ByVal NewColor As Drawing.Color)
    Public Event ColorPreview(ByVal NewColor As Drawing.Color)

#End Region

    ''' <summary>
    ''' Drag state. The screen Y and selector Top are recorded on mouse down, and moves are applied
    ''' relative to them.
    ''' </summary>
    Private BarMove As Boolean = False
    Private BarMouseDownY As Integer
    Private PicSelector1_MouseDownTop As Integer
    Private l_BaseColor As Drawing.Color = Color.White
    Private l_SliderValue As Single

#Region "UserControl events"
    Private Sub CtlColorLumPicker_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        DrawLumGraph()
    End Sub
#End Region

#Region "PicLum1 Eventhandler"
    ''' <summary>
    ''' Rebuilds the gradient bitmap at the bar's current size. It is called on resize and when
    ''' BaseColor changes.
    ''' </summary>
    Private Sub DrawLumGraph()
        If PicLum1.Image IsNot Nothing Then
            ' The old bitmap is disposed before it is replaced so repeated resizes don't hold on
            ' to images.
            PicLum1.Image.Dispose()
            PicLum1.Image = Nothing
        End If

        PicLum1.Image = New Bitmap(PicLum1.Width, PicLum1.Height, Drawing.Imaging.PixelFormat.Format24bppRgb)

        Dim l_StartColor As Drawing.Color
        Dim l_StopColor As Drawing.Color
        Dim m_LinearGradientBrush As LinearGradientBrush

        Dim hslHue As Single
        Dim hslSat As Single

        GetPointHSL(l_BaseColor.R, l_BaseColor.G, l_BaseColor.B, hslHue, hslSat, 0, False)

        ' Top colour is luminance 100 and bottom colour is luminance 0, both with the base
        ' colour's hue and saturation.
        l_StartColor = GdiPlusAPI.VB6_to_VBNET_Color(HSLToRGB(hslHue, hslSat, 100), 255)
        l_StopColor = GdiPlusAPI.VB6_to_VBNET_Color(HSLToRGB(hslHue, hslSat, 0), 255)

        ' An angle of 90 runs the gradient top to bottom.
        m_LinearGradientBrush = New LinearGradientBrush(New Rectangle(0, 0, PicLum1.Width, PicLum1.Height), l_StartColor, l_StopColor, 90)
        Dim g As Graphics
        g = Graphics.FromImage(PicLum1.Image)
        g.FillRectangle(m_LinearGradientBrush, 0, 0, PicLum1.Image.Width, PicLum1.Image.Height)
        g.Dispose()
        m_LinearGradientBrush.Dispose()
    End Sub

    Public Property BaseColor() As Drawing.Color
        Get
            Return l_BaseColor
        End Get
        Set(ByVal value As Drawing.Color)
            l_BaseColor = value
            ' The selector is reset to the top before the gradient is rebuilt. Setting PickerLum
            ' only moves the selector, so this order is fine.
            PickerLum = 100
            DrawLumGraph()
        End Set
    End Property

    Private Sub PicSelector1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicSelector1.MouseDown
        BarMove = True
        ' Screen coordinates are used because the selector moves under the cursor, which would
        ' shift its own e.Y.
        BarMouseDownY = MousePosition.Y
        PicSelector1_MouseDownTop = PicSelector1.Top
    End Sub

    Private Sub PicSelector1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicSelector1.MouseMove
        If BarMove Then
            Dim l_NewTop As Integer = PicSelector1_MouseDownTop + (MousePosition.Y - BarMouseDownY)
            ' Top stays between PicLum1.Top-7 and PicLum1.Top+Height-8. For example, with bar Top
            ' 10 and Height 200, that range is 3..202.
            If l_NewTop < PicLum1.Top - 7 Then l_NewTop = PicLum1.Top - 7
            If l_NewTop > PicLum1.Height + PicLum1.Top - 8 Then l_NewTop = PicLum1.Height + PicLum1.Top - 8
            PicSelector1.Top = l_NewTop
            RaiseEvent ColorPreview(Me.SelectedColor)
        End If
    End Sub

    Private Sub PicSelector1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicSelector1.MouseUp
        If BarMove Then
            BarMove = False
            RaiseEvent NewColorSelected(Me.SelectedColor)
        End If
    End Sub

    Private Sub PicLum1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicLum1.MouseDoubleClick
        ' Maps the clicked row to a luminance. With Height 200, e.Y=50 gives 75. The top row gives
        ' 100 and the bottom row gives 0.
        PickerLum = ((PicLum1.Height - e.Y) / PicLum1.Height) * 100
        RaiseEvent NewColorSelected_DoubleClick(Me.SelectedColor)
    End Sub

    Private Sub PicLum1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicLum1.MouseDown
        PickerLum = ((PicLum1.Height - e.Y) / PicLum1.Height) * 100
        RaiseEvent NewColorSelected(Me.SelectedColor)
    End Sub

    Public ReadOnly Property SelectedColor() As Drawing.Color
        Get
            ' Returns an empty Color until the bitmap exists.
            If PicLum1.Image Is Nothing Then Return Nothing
            Dim l_SelectorPos As Single
            ' The selector's centre row, measured relative to the bitmap and clamped to its rows.
            l_SelectorPos = PicSelector1.Top - PicLum1.Top + PicSelector1.Height / 2
            If l_SelectorPos < 0 Then l_SelectorPos = 0
            If l_SelectorPos > PicLum1.Image.Height - 1 Then l_SelectorPos = PicLum1.Image.Height - 1

            ' The last row returns Black directly instead of a sampled pixel.
            If l_SelectorPos = PicLum1.Image.Height - 1 Then
                Return Color.Black
            Else
                Return CType(PicLum1.Image, Bitmap).GetPixel(CInt(PicLum1.Image.Width / 2), CInt(l_SelectorPos))
            End If
        End Get

    End Property

    Public Property PickerLum() As Single
        Get
            Dim l_Lum As Single
            ' Luminance is read back from the sampled pixel, so it reflects the gradient rather
            ' than the last value set.
            GetPointHSL(SelectedColor.R, SelectedColor.G, SelectedColor.B, 0, 0, l_Lum, False)
            Return l_Lum
        End Get
        Set(ByVal Value As Single)
            If Value < 0 Then Value = 0
            If Value > 100 Then Value = 100
            Dim newTop As Single

            ' Inverse of the click mapping. For example, Height 200 and Value 75 give row 50. With
            ' bar Top 10 and selector height 16, the selector's Top becomes 50+10-8=52, which puts
            ' its centre on that row.
            newTop = PicLum1.Height - PicLum1.Height * Value / 100
            PicSelector1.Top = CInt(newTop + PicLum1.Top - PicSelector1.Height / 2)
        End Set
    End Property
#End Region

End Class
