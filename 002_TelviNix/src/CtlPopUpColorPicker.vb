''' <summary>
''' Hosts a shared CtlColorPicker that opens in a FrmPosPopup when the button or the preview box is
''' clicked. It keeps the chosen color in sync across the picker and the preview box. It passes the
''' picker's selections on as its own events, and it reports the popup opening and closing through
''' changes to the picker's Parent. A screen sampler is also provided: the picker's sampler button
''' installs a custom cursor and starts a timer. The timer polls the mouse and reads the screen
''' pixel under it once a button is pressed outside this control.
''' </summary>
Public Class CtlPopUpColorPicker

    Public Event UserSelectedNewColor_DoubleClick(ByVal l_NewColor As System.Drawing.Color)
    Public Event UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color)
    Public Event DropdownOpened()
    Public Event DropdownClosed()


    Public WithEvents l_CtlColorPicker As New CtlColorPicker

    Dim l_SelectedColor As System.Drawing.Color
    ''' <summary>
    ''' Set to True when sampling starts; the timer does its work only while this is True.
    ''' </summary>
    Dim l_InSamleColorMode As Boolean = False
    ''' <summary>
    ''' Cursor built from an image-list icon and owned here; ReleaseSamplerCursor disposes it.
    ''' </summary>
    Dim l_SamplerCursor As Cursor = Nothing

    ''' <summary>
    ''' Resets the control's cursor before disposing, so the control never points at a disposed
    ''' cursor. Calling this with no sampler cursor only resets the cursor.
    ''' </summary>
    Private Sub ReleaseSamplerCursor()
        Me.Cursor = Cursors.Default
        If l_SamplerCursor IsNot Nothing Then
            l_SamplerCursor.Dispose()
            l_SamplerCursor = Nothing
        End If
    End Sub

    ''' <summary>
    ''' SelectedColor must be set after InitializeComponent, because its setter writes to Pic1,
    ''' which the designer creates.
    ''' </summary>
    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        SelectedColor = Color.Black


        l_CtlColorPicker.Width = 250
        l_CtlColorPicker.Height = 250
        l_CtlColorPicker.BackButtonVisible = False
        l_CtlColorPicker.BtnDesignStyleVisible = False

    End Sub

    Private Sub CtlPopUpColorPicker_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub BtnSelect_Click(sender As System.Object, e As System.EventArgs) Handles BtnSelect.Click, Pic1.Click
        PopupDropdown()
    End Sub

    Sub PopupDropdown()
        ' Each popup receives the same picker instance. No reference to the form is kept, so open
        ' state is read from the picker's Parent instead.
        Dim l_Frm As New FrmPosPopup(Me, l_CtlColorPicker, True, True, "Color Picker", FormBorderStyle.SizableToolWindow)
        l_Frm.Show()
    End Sub


    ''' <summary>
    ''' The setter updates the picker and the preview but raises no event, so setting it from code
    ''' does not notify listeners.
    ''' </summary>
    Property SelectedColor() As System.Drawing.Color
        Get
            Return l_SelectedColor
        End Get
        Set(value As System.Drawing.Color)

            l_SelectedColor = value

            l_CtlColorPicker.PickerInitColor(l_SelectedColor)
            Pic1.BackColor = l_SelectedColor

        End Set
    End Property

    ''' <summary>
    ''' A single selection updates and notifies while the popup stays open.
    ''' </summary>
    Private Sub l_CtlColorPicker_NewColorSelected(ByVal l_NewColor As System.Drawing.Color) Handles l_CtlColorPicker.NewColorSelected
        SelectedColor = l_NewColor
        RaiseEvent UserSelectedNewColor(l_NewColor)
    End Sub
    ''' <summary>
    ''' A double click hides the hosting form rather than closing it, then reports the color as the
    ''' final choice.
    ''' </summary>
    Private Sub l_CtlColorPicker_NewColorSelected_DoubleClick(l_NewColor As System.Drawing.Color) Handles l_CtlColorPicker.NewColorSelected_DoubleClick
        SelectedColor = l_NewColor

        'retrieve parent form
        l_CtlColorPicker.ParentForm.Hide()
        RaiseEvent UserSelectedNewColor_DoubleClick(l_NewColor)
    End Sub

    ''' <summary>
    ''' Treats the dropdown as open whenever the picker is parented to a popup.
    ''' </summary>
    Function DropdownIsCurrentlyOpenned() As Boolean
        If l_CtlColorPicker.Parent Is Nothing Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Parent changes are the only signal here for the popup opening or closing.
    ''' </summary>
    Private Sub l_CtlColorPicker_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles l_CtlColorPicker.ParentChanged
        If l_CtlColorPicker.Parent Is Nothing Then
            RaiseEvent DropdownClosed()
        Else
            RaiseEvent DropdownOpened()
        End If
    End Sub

    ''' <summary>
    ''' The previous cursor is released first so that repeated clicks do not pile up cursor handles.
    ''' The global flag is raised alongside the local mode flag.
    ''' </summary>
    Private Sub l_CtlColorPicker_ColorSamplerBurronClick() Handles l_CtlColorPicker.ColorSamplerBurronClick

        ReleaseSamplerCursor()
        Using l_Bitmap As New Bitmap(ImageList1.Images("Color Picker.png"))
            l_SamplerCursor = New Cursor(l_Bitmap.GetHicon())
        End Using

        Me.Cursor = l_SamplerCursor

        l_InSamleColorMode = True
        Glbl_BlobalColorSamplerActive = True

        TimerColorSample.Enabled = True

    End Sub

    Private Sub TimerColorSample_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerColorSample.Tick
        ' This is an inclusive bounds test in screen coordinates. Example: a control at screen
        ' (100,50) that is 80 wide covers x from 100 to 180. Inside those bounds nothing happens,
        ' so clicks on this control never sample.
        Dim l_ScreenOrigin As Point = Me.PointToScreen(Point.Empty)
        If Control.MousePosition.X >= l_ScreenOrigin.X And Control.MousePosition.X <= l_ScreenOrigin.X + Me.Width And _
            Control.MousePosition.Y >= l_ScreenOrigin.Y And Control.MousePosition.Y <= l_ScreenOrigin.Y + Me.Height Then
        Else
            If l_InSamleColorMode = True Then
                ' The sampler cursor is reapplied on every tick because other windows replace the
                ' cursor as the mouse passes over them.
                Cursor.Current = Me.Cursor
            End If

            ' With no button pressed the timer keeps waiting; any button press ends the sampling.
            If LCase(Control.MouseButtons.ToString()) = "none" Then
            Else
                'Color selected or cancelled
                If l_InSamleColorMode = True Then
                    ReleaseSamplerCursor()
                    TimerColorSample.Enabled = False
                    ' Copies the single screen pixel at the mouse into a 1x1 bitmap and reads it
                    ' back with GetPixel. That color is then raised as a final choice.
                    Dim l_Bitmap As New Bitmap(1, 1)
                    Dim l_Grafic As Graphics = Graphics.FromImage(l_Bitmap)
                    l_Grafic.CopyFromScreen(Control.MousePosition.X, Control.MousePosition.Y, 0, 0, New Size(1, 1))
                    l_Grafic.Dispose()
                    SelectedColor = l_Bitmap.GetPixel(0, 0)

                    RaiseEvent UserSelectedNewColor_DoubleClick(l_Bitmap.GetPixel(0, 0))
                    l_Bitmap.Dispose()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True while the popup host is visible and False when the picker has no parent. If
    ''' reading Visible throws, the exception is swallowed and the default False is returned.
    ''' </summary>
    ReadOnly Property TempCancelAutoDropDownHide() As Boolean
        Get

            If Not l_CtlColorPicker.Parent Is Nothing Then
                Try
                    Return l_CtlColorPicker.Parent.Visible
                Catch ex As Exception

                End Try
            Else
                Return False
            End If

        End Get
    End Property

    ''' <summary>
    ''' Passes straight through to the embedded picker.
    ''' </summary>
    Public Property EnableOpacity As Boolean
        Get
            Return l_CtlColorPicker.EnableOpacity
        End Get
        Set(value As Boolean)
            l_CtlColorPicker.EnableOpacity = value
        End Set
    End Property

End Class

''' <summary>
''' Holds the colors used to draw editing handles, in pairs of Color1 and Color2. Alpha values below
''' 255, such as 200, draw the handles partly transparent.
''' </summary>
Public Class ClsInterfaceColorSet
    Public MoveResizePoint_Interface_Color1 As Color = Color.Red
    Public MoveResizePoint_Interface_Color2 As Color = Color.White
    Public RotateLine_Interface_Color1 As Color = Color.Black
    Public RotateLine_Interface_Color2 As Color = Color.White
    Public ObjSourndRect_Interface_Color1 As Color = Color.FromArgb(200, 255, 255, 255)
    Public ObjSourndRect_Interface_Color2 As Color = Color.FromArgb(200, 128, 128, 128)
    Public LineThicknessPoint_Interface_Color1 As Color = Color.FromArgb(255, 0, 128, 255)
    Public LineThicknessPoint_Interface_Color2 As Color = Color.White
    Public CurveControlPoint_Interface_Color1 As Color = Color.FromArgb(255, 0, 128, 255)
    Public CurveControlPoint_Interface_Color2 As Color = Color.White
    Public EditStyle_ExtraInterface_LineColor1 As Color = Color.FromArgb(192, 255, 255, 255)
    Public EditStyle_ExtraInterface_MoveResizePoint_Color1 As Color = Color.FromArgb(192, 0, 0, 200)
    Public EditStyle_ExtraInterface_MoveResizePoint_Color2 As Color = Color.FromArgb(192, 255, 255, 255)
    Public EditClipInteface_ClipRect_Color1 As Color = Color.FromArgb(200, 255, 255, 255)
    Public EditClipInteface_ClipRect_Color2 As Color = Color.FromArgb(200, 128, 128, 128)

    'Label
    Public MoveResize_SelectionArea_Point_Interface_Color1 As Color = Color.FromArgb(255, 49, 106, 197)
    Public MoveResize_SelectionArea_Point_Interface_Color2 As Color = Color.White
    Public MoveResize_SelectionArea_ContentTransform_Point_Interface_Color1 As Color = Color.FromArgb(255, 0, 0, 112)
    Public MoveResize_SelectionArea_ContentTransform_Point_Interface_Color2 As Color = Color.White

    ''' <summary>
    ''' Dims the handles for an inactive object to alpha 92. The rectangle colors are assigned first
    ''' because the rotate-line colors copy them.
    ''' </summary>
    Sub SetNoneActiveObjColorSet()
        MoveResizePoint_Interface_Color2 = Color.FromArgb(255, 128, 128, 128) 'layer level
        ObjSourndRect_Interface_Color1 = Color.FromArgb(92, 255, 255, 255)
        ObjSourndRect_Interface_Color2 = Color.FromArgb(92, 128, 128, 128)
        RotateLine_Interface_Color1 = ObjSourndRect_Interface_Color1
        RotateLine_Interface_Color2 = ObjSourndRect_Interface_Color2
    End Sub

    ''' <summary>
    ''' Gives the crop frame's move/resize points the same blue as the selection-area points.
    ''' </summary>
    Sub SetCropFrameColorSet()
        MoveResizePoint_Interface_Color1 = Color.FromArgb(255, 49, 106, 197)
    End Sub

End Class
