''' <summary>
''' A composite slider that keeps one Single value in sync between a TrackBar and a numeric text
''' box, with an optional caption label, icon picture and reset button. Changes from the track bar,
''' the text box or the reset button update the private value and the other display, then raise
''' events. Each scroll step also restarts a timer, so a "stable" event fires once scrolling pauses.
''' Min/max setters push bounds to both inner controls, and every visibility or size setter re-runs
''' the layout routine, which divides the control width among the parts.
''' </summary>
Public Class CtlCombSilder


    Public Event UserSelectedNewValue(ByVal l_NewSelectedValue As Single)
    Public Event UserScrollsValues(ByVal l_NewSelectedValue As Single)
    ''' <summary>
    ''' Raised by the timer tick once scrolling has paused for TimerStableValueInterval
    ''' milliseconds, carrying the last scrolled value.
    ''' </summary>
    Public Event UserScrollsValuesStable(ByVal l_NewSelectedValue As Single)

    Public Event ScrollStarted(ByVal StartValue As Single)
    Public Event ScrollEnded(ByVal EndValue As Single)

    ''' <summary>
    ''' Applied by the reset button through the Value setter, so a default outside
    ''' MinValue..MaxValue is ignored there.
    ''' </summary>
    Public DefaultValue As Single = 0

    Private l_MinValue As Single = 0
    Private l_MaxValue As Single = 255
    ''' <summary>
    ''' The scroll and text box handlers write this directly and skip the range check in the Value
    ''' setter.
    ''' </summary>
    Private l_Value As Single = 0
    Private l_CaptionVisible As Boolean = True
    Private l_TextBoxVisible As Boolean = True
    Private l_ResetButtonVisible As Boolean = True

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Me.MinValue = 0
        ' MaxValue is set after MinValue so the tick frequency uses the final range: (255-0)/10 =
        ' 25.5, which becomes 26 when assigned to the Integer TickFrequency.
        Me.MaxValue = 255

        Me.Value = 0
        Me.TextBoxVisible = True
        Me.TextBoxReadOnly = False
        ' Each of these setters re-runs the layout, and the values here replace the field
        ' defaults.
        Me.ResetButtonVisible = False
        Me.CaptionVisible = False

        Me.ClsPosNumTBox1.AutoSelectText = True
        ' The inner controls have now been configured, so the layout is computed once more.
        SetTrackBarSizeAndLocation()

    End Sub
    Private Sub CtlCombSilder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Widths depend on the control's own size, so the layout is recomputed on load and on
        ' every resize.
        SetTrackBarSizeAndLocation()
    End Sub

    Private Sub CtlCombSilder_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        SetTrackBarSizeAndLocation()
    End Sub


    Public Property Value() As Single
        Get
            Return l_Value
        End Get
        Set(ByVal Value As Single)
            If IsNumeric(Value) Then
                ' An out-of-range value is dropped without an error or event, e.g. 300 with
                ' MaxValue 255 leaves the value unchanged; no event is raised here either.
                If (Value >= Me.MinValue) And (Value <= Me.MaxValue) Then
                    l_Value = Value
                    ' TrackBar.Value is an Integer, so a fractional value is rounded for the bar,
                    ' while the text box shows the exact value.
                    Me.TrackBar1.Value = l_Value
                    Me.ClsPosNumTBox1.Text = l_Value
                End If
            End If


        End Set
    End Property

    Public Property MinValue() As Single
        Get
            Return l_MinValue
        End Get
        Set(ByVal Value As Single)
            l_MinValue = Value
            Me.TrackBar1.Minimum = l_MinValue
            ' Ticks are placed at about one tenth of the range, and at every unit when the range
            ' is 10 or less.
            If (l_MaxValue - l_MinValue) > 10 Then
                Me.TrackBar1.TickFrequency = (l_MaxValue - l_MinValue) / 10
            Else
                Me.TrackBar1.TickFrequency = 1
            End If

            ' The text box is given the same bounds so both inputs accept the same range.
            ClsPosNumTBox1.MinValue = l_MinValue
        End Set
    End Property

    Public Property MaxValue() As Single
        Get
            Return l_MaxValue
        End Get
        Set(ByVal Value As Single)
            l_MaxValue = Value
            Me.TrackBar1.Maximum = l_MaxValue
            If (l_MaxValue - l_MinValue) > 10 Then
                Me.TrackBar1.TickFrequency = (l_MaxValue - l_MinValue) / 10
            Else
                Me.TrackBar1.TickFrequency = 1
            End If

            ClsPosNumTBox1.MaxValue = l_MaxValue
        End Set
    End Property

    Private Sub TrackBar1_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrackBar1.Scroll
        Me.ClsPosNumTBox1.Text = Me.TrackBar1.Value
        l_Value = Me.TrackBar1.Value


        ' Disabling and re-enabling the timer restarts its countdown, so the stable event waits
        ' for a full interval with no further scrolling.
        TimerStableValueSelected.Enabled = False
        TimerStableValueSelected.Enabled = True

        RaiseEvent UserScrollsValues(l_Value)

    End Sub

    ''' <summary>
    ''' Text box commits raise UserSelectedNewValue, not the scroll events, and do not start the
    ''' stable timer.
    ''' </summary>
    Private Sub ClsPosNumTBox1_NewValueSelected(ByVal l_NewValue As Single) Handles ClsPosNumTBox1.NewValueSelected
        Me.TrackBar1.Value = l_NewValue
        l_Value = l_NewValue

        RaiseEvent UserSelectedNewValue(l_Value)

    End Sub

    Public Property TextBoxVisible() As Boolean
        Get
            Return l_TextBoxVisible
        End Get
        Set(ByVal Value As Boolean)
            l_TextBoxVisible = Value
            Me.ClsPosNumTBox1.Visible = l_TextBoxVisible
            SetTrackBarSizeAndLocation()
        End Set
    End Property

    Public Property TextBoxReadOnly() As Boolean
        Get
            Return Me.ClsPosNumTBox1.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            Me.ClsPosNumTBox1.ReadOnly = Value
        End Set
    End Property

    Public Property ResetButtonVisible() As Boolean
        Get
            Return l_ResetButtonVisible
        End Get
        Set(ByVal Value As Boolean)
            l_ResetButtonVisible = Value
            BtnReset.Visible = l_ResetButtonVisible
            SetTrackBarSizeAndLocation()
        End Set
    End Property

    Public Property CaptionVisible() As Boolean
        Get
            Return l_CaptionVisible
        End Get
        Set(ByVal Value As Boolean)
            l_CaptionVisible = Value
            LblTitle.Visible = l_CaptionVisible
            SetTrackBarSizeAndLocation()
        End Set
    End Property
    Public Property CaptionText() As String
        Get
            Return LblTitle.Text
        End Get
        Set(ByVal Value As String)
            LblTitle.Text = Value
        End Set
    End Property

    Public Property CaptionWidth() As Integer
        Get
            Return LblTitle.Width
        End Get
        Set(ByVal Value As Integer)
            LblTitle.Width = Value
            SetTrackBarSizeAndLocation()
        End Set
    End Property


    Public Property TextBoxWidth() As Integer
        Get
            Return Me.ClsPosNumTBox1.Width
        End Get
        Set(ByVal Value As Integer)
            Me.ClsPosNumTBox1.Width = Value
            SetTrackBarSizeAndLocation()
        End Set
    End Property

    Public Property TextBoxHeight() As Integer
        Get
            Return Me.ClsPosNumTBox1.Height
        End Get
        Set(ByVal Value As Integer)
            ' Multiline is switched on before the height is applied and stays on afterwards.
            Me.ClsPosNumTBox1.Multiline = True
            Me.ClsPosNumTBox1.Height = Value
            SetTrackBarSizeAndLocation()
        End Set
    End Property


    Public Property IconImage() As Image
        Get
            Return PicIcon1.Image
        End Get
        Set(ByVal Value As Image)
            PicIcon1.Image = Value
            SetTrackBarSizeAndLocation()
        End Set
    End Property

    Public Property iconimagealign() As System.Drawing.ContentAlignment
        Get
            Return LblTitle.ImageAlign
        End Get
        Set(ByVal Value As System.Drawing.ContentAlignment)
            ' The alignment is applied to the caption label's image, not to the separate icon
            ' picture.
            LblTitle.ImageAlign = Value
        End Set
    End Property


    Private Sub TimerStableValueSelected_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerStableValueSelected.Tick
        ' The timer switches itself off so each pause in scrolling produces a single stable event.
        TimerStableValueSelected.Enabled = False
        RaiseEvent UserScrollsValuesStable(l_Value)
    End Sub

    ' interval timer e value...
    Public Property TimerStableValueInterval() As Integer
        Get
            Return TimerStableValueSelected.Interval
        End Get
        Set(ByVal Value As Integer)
            TimerStableValueSelected.Interval = Value
        End Set
    End Property


    Public Sub RefreshControlLayout()

        SetTrackBarSizeAndLocation()

    End Sub


    ''' <summary>
    ''' Example: width 300, icon present, text box 50, reset hidden, caption 80 after an icon at
    ''' left 0 and width 20, gives a track bar left 100 and width 150, with the text box at left
    ''' 250.
    ''' </summary>
    Private Sub SetTrackBarSizeAndLocation()


        If Me.PicIcon1.Image Is Nothing Then
            TrackBar1.Width = Me.Width
            TrackBar1.Left = 0
            ' With no image, the icon is pushed below the control's bottom edge so it is out of
            ' view.
            PicIcon1.Top = Me.Height + 10
        Else
            TrackBar1.Width = Me.Width - 20
            TrackBar1.Left = 20
            PicIcon1.Top = 2
        End If

        ' Widths of the text box, reset button and caption are subtracted in turn, and the reset
        ' button itself is not positioned here.
        If TextBoxVisible = True Then TrackBar1.Width = TrackBar1.Width - Me.ClsPosNumTBox1.Width

        If ResetButtonVisible = True Then TrackBar1.Width = TrackBar1.Width - Me.BtnReset.Width
        If CaptionVisible = True Then


            If PicIcon1.Image Is Nothing Then
                LblTitle.Left = 0
            Else
                LblTitle.Left = PicIcon1.Left + PicIcon1.Width
            End If

            TrackBar1.Width = TrackBar1.Width - Me.LblTitle.Width
            TrackBar1.Left = Me.LblTitle.Width + Me.LblTitle.Left
        End If

        ' The text box sits right after the track bar's right edge.
        ClsPosNumTBox1.Left = TrackBar1.Left + TrackBar1.Width

    End Sub

    Private Sub BtnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnReset.Click
        ' Goes through the range-checked setter, yet UserSelectedNewValue is raised even if that
        ' setter ignored the default.
        Me.Value = Me.DefaultValue
        RaiseEvent UserSelectedNewValue(l_Value)
    End Sub

    Private Sub MyControls_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackBar1.MouseDown, LblTitle.MouseDown, ClsPosNumTBox1.MouseDown
        ' Clicks on the inner controls are forwarded as this control's own MouseDown, and only a
        ' press on the track bar starts a scroll.
        OnMouseDown(e)
        If TypeOf (sender) Is TrackBar Then RaiseEvent ScrollStarted(Value)
    End Sub

    Private Sub TrackBar1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrackBar1.MouseUp
        ' Reports the current value when the mouse is released over the track bar.
        RaiseEvent ScrollEnded(Value)
    End Sub

End Class
