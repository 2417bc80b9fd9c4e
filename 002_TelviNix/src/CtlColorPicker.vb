' Composite color-picker control that keeps a hue/saturation picker, a luminance picker, a palette
' grid and numeric RGB, HSL and opacity sliders in step around one selected color, stored as the
' back color of the PicSelectedColor preview box. Each input source writes its color into the two
' pickers and then into SelectedColor, whose setter redraws the preview and writes the color back
' into every slider. Committing inputs raise NewColorSelected or its double-click variant, while
' scroll and preview inputs update the state without raising anything. The full setter work waits
' until the first Paint sets ControlFirstShown, which then replays the stored color once.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Math
Imports System.Drawing.Drawing2D

Public Class CtlColorPicker

    Event NewColorSelected_DoubleClick(ByVal l_NewColor As System.Drawing.Color)
    Event NewColorSelected(ByVal l_NewColor As System.Drawing.Color)

    Event BackBurronClick()
    Event ColorSamplerBurronClick()
    Event DesignStyleButtonClick()

    ''' <summary>
    ''' Gates the SelectedColor setter: while False, only the preview back color is stored and the
    ''' bitmap and sliders are left untouched.
    ''' </summary>
    Dim ControlFirstShown As Boolean = False
    Sub New()

        ' This method is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitPickerTableColors()

        ' The luminance picker takes the hue/saturation color as its base, and the selection is
        ' then read back from the luminance picker, so the starting selection is the color that
        ' picker derives rather than the raw hue/saturation color.
        CtlColorLumPicker1.BaseColor = CtlColorHueSatPicker1.SelectedColor
        Me.SelectedColor = CtlColorLumPicker1.SelectedColor

    End Sub
    Private Sub InitPickerTableColors()
        ' The array has 21 slots (0 to 20) and 20 are filled, so slot 20 keeps the default empty
        ' Color; grid cells take entries in order starting at index 0.
        Dim TblColorsButtons(20) As System.Drawing.Color

        Dim Count As Integer = 0
        TblColorsButtons(Count) = Color.FromArgb(255, 255, 0, 0) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 255, 0, 128) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 255, 128, 128) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 255, 128, 0) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 255, 128, 64) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 255, 255, 128) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 255, 255, 0) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 128, 128, 0) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 128, 64, 0) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 128, 0, 0) : Count += 1

        TblColorsButtons(Count) = Color.FromArgb(255, 0, 0, 0) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 255, 255, 255) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 128, 128, 128) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 128, 0, 128) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 128, 128, 255) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 0, 128, 255) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 0, 0, 255) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 255, 0, 255) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 0, 128, 128) : Count += 1
        TblColorsButtons(Count) = Color.FromArgb(255, 0, 255, 0) : Count += 1

        Dim ButCount As Integer = 0

        ' Fills the grid row by row, so on a 2 x 10 layout row 1 takes indices 0 to 9 and row 2
        ' takes 10 to 19; the minus one converts to the panel's zero-based column and row.
        For TblRow As Integer = 1 To TblColors.RowCount
            For TblCol As Integer = 1 To TblColors.ColumnCount

                Dim x As New System.Windows.Forms.PictureBox
                x.BackColor = TblColorsButtons(ButCount)
                x.Dock = DockStyle.Fill
                x.Margin = New Padding(1)

                ' Every swatch shares the same two handlers, which tell the swatches apart only by
                ' the sender's BackColor.
                AddHandler x.Click, AddressOf PicTblClr_Click
                AddHandler x.MouseDoubleClick, AddressOf PicTblClr_DoubleClick
                TblColors.Controls.Add(x, TblCol - 1, TblRow - 1)
                ' This clears only the local variable; the panel's control collection still holds
                ' the PictureBox and its handlers.
                x = Nothing

                ButCount += 1
            Next
        Next
    End Sub
    Private Sub PicTblClr_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The sender is typed Object, so backcolor is resolved by late binding at run time; the
        ' hue/saturation picker and the luminance base are set before SelectedColor, whose setter
        ' then refreshes the sliders.
        CtlColorHueSatPicker1.SelectedColor = sender.backcolor
        CtlColorLumPicker1.BaseColor = sender.backcolor
        Me.SelectedColor = sender.backcolor

        RaiseEvent NewColorSelected(Me.SelectedColor)
    End Sub
    ''' <summary>
    ''' Does the same work as the single-click handler but raises the double-click event instead.
    ''' </summary>
    Private Sub PicTblClr_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        CtlColorHueSatPicker1.SelectedColor = sender.backcolor
        CtlColorLumPicker1.BaseColor = sender.backcolor

        Me.SelectedColor = sender.backcolor
        RaiseEvent NewColorSelected_DoubleClick(Me.SelectedColor)
    End Sub
    ''' <summary>
    ''' The new hue/saturation color only becomes the luminance base; the final color is read back
    ''' from the luminance picker, so the luminance it currently holds is applied rather than taking
    ''' l_NewColor as is.
    ''' </summary>
    Private Sub CtlColorHueSatPicker1_NewColorSelected(ByVal l_NewColor As System.Drawing.Color) Handles CtlColorHueSatPicker1.NewColorSelected
        CtlColorLumPicker1.BaseColor = l_NewColor
        Me.SelectedColor = CtlColorLumPicker1.SelectedColor
        RaiseEvent NewColorSelected(Me.SelectedColor)
    End Sub
    Private Sub CtlColorHueSatPicker1_NewColorSelected_DoubleClick(ByVal l_NewColor As System.Drawing.Color) Handles CtlColorHueSatPicker1.NewColorSelected_DoubleClick

        CtlColorLumPicker1.BaseColor = l_NewColor
        Me.SelectedColor = CtlColorLumPicker1.SelectedColor
        RaiseEvent NewColorSelected_DoubleClick(Me.SelectedColor)

    End Sub
    ''' <summary>
    ''' A luminance picker color is already final, so it goes straight into SelectedColor.
    ''' </summary>
    Private Sub CtlColorLumPicker1_NewColorSelected(ByVal NewColor As System.Drawing.Color) Handles CtlColorLumPicker1.NewColorSelected
        Me.SelectedColor = NewColor
        RaiseEvent NewColorSelected(Me.SelectedColor)
    End Sub
    Private Sub CtlColorLumPicker1_NewColorSelected_DoubleClick(ByVal NewColor As System.Drawing.Color) Handles CtlColorLumPicker1.NewColorSelected_DoubleClick
        Me.SelectedColor = NewColor
        RaiseEvent NewColorSelected_DoubleClick(Me.SelectedColor)
    End Sub
    ''' <summary>
    ''' Shared by the four RGB and opacity sliders; l_NewValue is ignored and all four values are
    ''' read again. With opacity hidden, alpha is fixed at 255. IIf evaluates both branches, so
    ''' CtlOpacity.Value is read either way. Color.FromArgb throws if any component is outside 0 to
    ''' 255.
    ''' </summary>
    Private Sub CtlRGB_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlRed.PopupNewValueSelected, CtlGreen.PopupNewValueSelected, CtlBlue.PopupNewValueSelected, CtlOpacity.PopupNewValueSelected
        Dim NewColor As System.Drawing.Color
        NewColor = Color.FromArgb(CInt(IIf(Not CtlOpacity.Visible, 255, CtlOpacity.Value)), (CtlRed.Value), (CtlGreen.Value), (CtlBlue.Value))
        CtlColorHueSatPicker1.SelectedColor = NewColor
        CtlColorLumPicker1.BaseColor = NewColor
        Me.SelectedColor = NewColor
        RaiseEvent NewColorSelected(Me.SelectedColor)
    End Sub
    ''' <summary>
    ''' Builds the same color as the committing handler but raises no event, so listeners hear only
    ''' about committed values.
    ''' </summary>
    Private Sub CtlRGB_PopupNewValueScrolls(ByVal l_NewValue As Single) Handles CtlRed.PopupNewValueScrolls, CtlGreen.PopupNewValueScrolls, CtlBlue.PopupNewValueScrolls, CtlOpacity.PopupNewValueScrolls
        Dim NewColor As System.Drawing.Color
        NewColor = Color.FromArgb(CInt(IIf(Not CtlOpacity.Visible, 255, CtlOpacity.Value)), (CtlRed.Value), (CtlGreen.Value), (CtlBlue.Value))
        CtlColorHueSatPicker1.SelectedColor = NewColor
        CtlColorLumPicker1.BaseColor = NewColor
        Me.SelectedColor = NewColor
    End Sub
    ''' <summary>
    ''' HSL sliders produce an opaque color: the alpha passed to VB6_to_VBNET_Color is 255, whatever
    ''' the opacity slider holds.
    ''' </summary>
    Private Sub CtlHSL_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlHue.PopupNewValueSelected, CtlSat.PopupNewValueSelected, CtlLum.PopupNewValueSelected
        Dim HSLRBG As System.Drawing.Color
        HSLRBG = GdiPlusAPI.VB6_to_VBNET_Color(HSLToRGB255(CtlHue.Value, CtlSat.Value, CtlLum.Value), 255)

        CtlColorHueSatPicker1.SelectedColor = HSLRBG
        CtlColorLumPicker1.BaseColor = HSLRBG
        Me.SelectedColor = HSLRBG
        ' Rescales the 0 to 255 slider value to the picker's 0 to 100 scale; for example, 128
        ' gives 128 / 255 * 100, about 50.2.
        CtlColorLumPicker1.PickerLum = (CtlLum.Value / 255) * 100!
        RaiseEvent NewColorSelected(Me.SelectedColor)
    End Sub
    Private Sub CtlHue_PopupNewValueScrolls(ByVal l_NewValue As Single) Handles CtlHue.PopupNewValueScrolls, CtlSat.PopupNewValueScrolls, CtlLum.PopupNewValueScrolls
        Dim HSLRBG As System.Drawing.Color
        HSLRBG = GdiPlusAPI.VB6_to_VBNET_Color(HSLToRGB255(CtlHue.Value, CtlSat.Value, CtlLum.Value), 255)
        CtlColorHueSatPicker1.SelectedColor = HSLRBG
        CtlColorLumPicker1.BaseColor = HSLRBG
        Me.SelectedColor = HSLRBG
        ' Scrolling variant of the HSL handler: it updates the state but raises no event.
        CtlColorLumPicker1.PickerLum = (CtlLum.Value / 255) * 100!
    End Sub

    ''' <summary>
    ''' Preview events follow the same path as their committing counterparts but raise no event.
    ''' </summary>
    Private Sub CtlColorHueSatPicker1_ColorPreview(ByVal l_NewColor As System.Drawing.Color) Handles CtlColorHueSatPicker1.ColorPreview
        CtlColorLumPicker1.BaseColor = l_NewColor
        Me.SelectedColor = CtlColorLumPicker1.SelectedColor
    End Sub
    Private Sub CtlColorLumPicker1_ColorPreview(ByVal NewColor As System.Drawing.Color) Handles CtlColorLumPicker1.ColorPreview
        Me.SelectedColor = NewColor
    End Sub
    ''' <summary>
    ''' Sets both pickers, the luminance position and the selection without raising
    ''' NewColorSelected, so a host can load a starting color silently; Lum from GetPointHSL goes to
    ''' PickerLum without rescaling.
    ''' </summary>
    Public Sub PickerInitColor(ByVal l_InitColor As System.Drawing.Color)
        Dim hue As Integer, Sat As Integer, Lum As Integer
        GetPointHSL(l_InitColor.R, l_InitColor.G, l_InitColor.B, hue, Sat, Lum, False)

        CtlColorHueSatPicker1.SelectedColor = l_InitColor
        CtlColorLumPicker1.BaseColor = l_InitColor
        CtlColorLumPicker1.PickerLum = Lum

        Me.SelectedColor = l_InitColor
    End Sub


    ''' <summary>
    ''' The preview box's BackColor is the only place the selected color is stored; every getter
    ''' read comes from it.
    ''' </summary>
    Property SelectedColor() As System.Drawing.Color
        Get
            Return PicSelectedColor.BackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            If Me.ControlFirstShown = True Then
                ' Draws the transparency background over the whole bitmap first, then ClsBmp
                ' paints the color on top of it.
                Dim bBitmap As New Bitmap(PicSelectedColor.Width, PicSelectedColor.Height, PixelFormat.Format32bppRgb)

                Dim l_GdiPlusDraw As New Cls2010GdiPlusDraw
                l_GdiPlusDraw.SetImageBitmap(bBitmap)

                l_GdiPlusDraw.DrawTransparentBG_Bmp(0, 0, bBitmap.Width, bBitmap.Height, 1, 10, 10, Nothing, Nothing, 0, 0)
                ClsBmp(bBitmap, value)

                ' The old image is disposed only after the box points at the new bitmap, so the
                ' control never holds a disposed image, and each setter call releases the previous
                ' bitmap.
                Dim OldImage As Image = PicSelectedColor.Image
                PicSelectedColor.Image = bBitmap
                If OldImage IsNot Nothing Then OldImage.Dispose()
                PicSelectedColor.BackColor = value

                bBitmap = Nothing

                Dim Hue As Integer, Sat As Integer, Lum As Integer
                ' The HSL values are taken from the stored BackColor, and the sliders are then set
                ' from it, so every slider reflects the color just assigned.
                GetPointHSL(PicSelectedColor.BackColor.R, PicSelectedColor.BackColor.G, PicSelectedColor.BackColor.B, Hue, Sat, Lum, True)

                CtlHue.Value = Hue
                CtlSat.Value = Sat
                CtlLum.Value = Lum

                CtlRed.Value = PicSelectedColor.BackColor.R
                CtlGreen.Value = PicSelectedColor.BackColor.G
                CtlBlue.Value = PicSelectedColor.BackColor.B

                ' The opacity slider gets the alpha even while hidden.
                CtlOpacity.Value = PicSelectedColor.BackColor.A
            Else
                ' Before the first paint, only the color is kept; the first Paint replays it
                ' through the full branch above.
                PicSelectedColor.BackColor = value

            End If

        End Set
    End Property
    Property BackButtonVisible() As Boolean
        Get
            Return BtnBack.Visible
        End Get
        Set(ByVal value As Boolean)
            BtnBack.Visible = value
        End Set
    End Property
    Property PicSelectedColorVisible() As Boolean
        Get
            Return PicSelectedColor.Visible

        End Get
        Set(ByVal value As Boolean)
            PicSelectedColor.Visible = value
        End Set
    End Property
    Private Sub BtnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBack.Click
        RaiseEvent BackBurronClick()
    End Sub

    Private Sub BtnColorSmapler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnColorSmapler.Click
        RaiseEvent ColorSamplerBurronClick()
    End Sub

    ''' <summary>
    ''' Raised when any of the seven sliders opens or closes its popup, so a host can track when the
    ''' user is interacting with one.
    ''' </summary>
    Event UserInteractPickerPopupStarted()
    Event UserInteractPickerPopupEnded()

    Private Sub CtlNumCombSlider_PopupOpened() Handles CtlHue.PopupOpened, CtlLum.PopupOpened, CtlGreen.PopupOpened, CtlRed.PopupOpened, CtlSat.PopupOpened, CtlBlue.PopupOpened, CtlOpacity.PopupOpened
        RaiseEvent UserInteractPickerPopupStarted()
    End Sub
    Private Sub CtlNumCombSlider_PopupClosed() Handles CtlHue.PopupClosed, CtlLum.PopupClosed, CtlGreen.PopupClosed, CtlRed.PopupClosed, CtlSat.PopupClosed, CtlBlue.PopupClosed, CtlOpacity.PopupClosed
        RaiseEvent UserInteractPickerPopupEnded()
    End Sub

    Private Sub BtnDesignStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDesignStyle.Click
        RaiseEvent DesignStyleButtonClick()
    End Sub
    Property BtnDesignStyleVisible() As Boolean
        Get
            Return BtnDesignStyle.Visible
        End Get
        Set(ByVal value As Boolean)
            BtnDesignStyle.Visible = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for EnableOpacity; it is False by default, so the opacity slider starts hidden
    ''' once a value is applied.
    ''' </summary>
    Private l_EnableOpacity As Boolean = False

    Property EnableOpacity() As Boolean
        Get
            Return l_EnableOpacity

        End Get
        Set(ByVal value As Boolean)
            ' The visibility of the opacity slider also decides alpha in the RGB handlers: hidden
            ' means 255.
            l_EnableOpacity = value
            CtlOpacity.Visible = l_EnableOpacity

        End Set
    End Property

    ''' <summary>
    ''' Runs the full setter once: the flag is raised first, then the stored color is assigned to
    ''' itself, so the preview bitmap and the sliders are built at the first paint.
    ''' </summary>
    Private Sub CtlColorPicker_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If Me.ControlFirstShown = False Then
            Me.ControlFirstShown = True
            Me.SelectedColor = Me.SelectedColor


        End If

    End Sub
End Class
