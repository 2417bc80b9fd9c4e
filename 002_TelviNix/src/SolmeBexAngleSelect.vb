''' <summary>
''' Draws a circular angle dial with a needle from the centre, and lets the user set the angle by
''' clicking or dragging on it. RefreshView rebuilds the whole picture on every paint, resize and
''' value change. It renders the gradient circle into a fresh bitmap on PicMain, and then
''' ClacPickerXY draws the needle over it. The mouse handlers turn the pointer position into an
''' angle and a level through CalcAngleAndValueFromXY, and the property setters store those values
''' and redraw. Three events report the angle: on every pointer update, once after dragging pauses,
''' and once on release.
''' </summary>
Public Class SolmeBexAngleSelect
    Public ModeSelectAngleOnly As Boolean = True
    ''' <summary>
    ''' Background circle. Its shape and gradients are set up only in Load, while RefreshView sets
    ''' its size on every redraw.
    ''' </summary>
    Dim l_VobjBG As New Cls2010VectorialObject(False)
    Dim PickerPointRad As Single = 2

    Dim l_PickerX As Single = 0
    Dim l_PickerY As Single = 0

    Dim l_SelectedAngleDeg As Single = 0
    Dim l_PickerLevel As Single = 0 'in pct between 0 and 100%

    ''' <summary>
    ''' True only between mouse-down and mouse-up on PicMain, so pointer moves without a pressed
    ''' button are ignored.
    ''' </summary>
    Dim MouseDownStarted As Boolean = False


    Private Sub SolmeBexAngleSelect_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        l_VobjBG.ShapeLibrary = pathType.Geometric
        l_VobjBG.ShapeID = 2  'circle
        l_VobjBG.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
        l_VobjBG.ShapeOutlineW = 2


        l_VobjBG.FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        l_VobjBG.FillStyle.c2ColorsGrad_Clr1 = SystemColors.ControlDark
        l_VobjBG.FillStyle.c2ColorsGrad_Clr2 = SystemColors.ControlLight
        l_VobjBG.FillStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Circular
        l_VobjBG.FillStyle.RefreshGrads()

        l_VobjBG.ShapeOutlineStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        l_VobjBG.ShapeOutlineStyle.c2ColorsGrad_Clr1 = SystemColors.ControlLightLight
        l_VobjBG.ShapeOutlineStyle.c2ColorsGrad_Clr2 = SystemColors.ControlDarkDark
        l_VobjBG.ShapeOutlineStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear
        l_VobjBG.ShapeOutlineStyle.PosStyleType_GradRotateAngle = 90
        l_VobjBG.ShapeOutlineStyle.RefreshGrads()

    End Sub

    Private Sub SolmeBexAngleSelect_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        RefreshView()
    End Sub

    Private Sub SolmeBexAngleSelect_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        RefreshView()
    End Sub


    Public Sub RefreshView()
        PicMain.Left = 0
        PicMain.Top = 0
        PicMain.Width = Me.Width
        PicMain.Height = Me.Height

        ' Kept 5 pixels smaller than the control, which leaves a margin around the circle.
        l_VobjBG.Width = Me.Width - 5
        l_VobjBG.Height = Me.Height - 5


        Dim TmpBmp, TmpMaskBmp As Bitmap
        TmpBmp = Nothing
        TmpMaskBmp = Nothing


        l_VobjBG.RenderObjectTobitmap(TmpBmp, TmpMaskBmp, VObj_RenderState.Render_Perfect, True, Nothing, False, False, False)

        ' The previous image is detached and disposed before the new one is assigned, because each
        ' redraw allocates a new bitmap and the old one would otherwise hold its memory until
        ' collection.
        Dim oldImage As Image = PicMain.Image
        PicMain.Image = Nothing
        If oldImage IsNot Nothing Then oldImage.Dispose()
        ' Opaque background in the control colour; the rendered circle and its mask are then
        ' copied onto it with PosAlphaMaskBlt24.
        PicMain.Image = New Bitmap(PicMain.Width, PicMain.Height, Imaging.PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(PicMain.Image), bgBrush As New SolidBrush(SystemColors.Control)
            g.FillRectangle(bgBrush, 0, 0, PicMain.Image.Width, PicMain.Image.Height)
        End Using

        Dim myBitmapFun As New BelviVex.ClassBitmapFunctions1
        myBitmapFun.PosAlphaMaskBlt24(PicMain.Image, PicMain.Image, TmpBmp, TmpMaskBmp, 0, 0, TmpBmp.Width, TmpBmp.Height, 0, 0, 0, 0, 0, 0, 0)
        TmpBmp.Dispose()
        If TmpMaskBmp IsNot Nothing Then TmpMaskBmp.Dispose()
        TmpBmp = Nothing
        TmpMaskBmp = Nothing

        ' Must come after the background is composed, because the needle is drawn into
        ' PicMain.Image and would otherwise be covered.
        ClacPickerXY()

        PicMain.Refresh()
    End Sub


    Public Sub ClacPickerXY()
        ' The +PickerPointRad and -2 cancel while PickerPointRad is 2, so the radius is 80% of the
        ' half size: 40 on a 100x100 control. When width and height differ, the tip follows an
        ' ellipse.
        Dim pickRx As Single = PickerPointRad + (Me.Width / 2) * 0.8 - 2
        Dim pickRy As Single = PickerPointRad + (Me.Height / 2) * 0.8 - 2

        ' Degrees to radians. Y is subtracted because screen Y grows downward, so 0° points right
        ' and 90° points up: at 90° on a 100x100 control the tip is at (50, 10).
        Dim alpha As Single = Math.PI * l_SelectedAngleDeg / 180
        l_PickerX = Me.Width / 2 + pickRx * Math.Cos(alpha)
        l_PickerY = Me.Height / 2 - pickRy * Math.Sin(alpha)

        If PicMain.Image IsNot Nothing Then
            Using g As Graphics = Graphics.FromImage(PicMain.Image), linePen As New Pen(SystemColors.Highlight), centreBrush As New SolidBrush(SystemColors.ControlDarkDark)
                g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

                ' The centre is rounded to whole pixels for the line start and the centre dot,
                ' while the tip keeps its fractional position.
                g.DrawLine(linePen, CSng(CInt(Me.Width / 2)), CSng(CInt(Me.Height / 2)), l_PickerX, l_PickerY)
                g.FillEllipse(centreBrush, CInt(Me.Width / 2) - 2, CInt(Me.Height / 2) - 2, 4, 4)
                g.DrawEllipse(Pens.Black, l_PickerX - PickerPointRad, l_PickerY - PickerPointRad, PickerPointRad * 2, PickerPointRad * 2)
            End Using
        End If


        If ModeSelectAngleOnly = False Then
            Dim pickRx2 As Single = (PickerPointRad + (Me.Width / 2) * 0.8) * (l_PickerLevel / 100)
            Dim pickRy2 As Single = (PickerPointRad + (Me.Height / 2) * 0.8) * (l_PickerLevel / 100)

        End If

    End Sub

    Public Property AngleValue As Single
        Get
            Return l_SelectedAngleDeg
        End Get
        Set(value As Single)
            ' VB Mod on a Single keeps the sign of the dividend, so 370 becomes 10 but -30 stays
            ' -30.
            value = value Mod 360
            l_SelectedAngleDeg = value
            RefreshView()
        End Set
    End Property

    Public Property LevelValue As Single
        Get
            Return l_PickerLevel
        End Get
        Set(value As Single)
            ' Out-of-range levels are clamped rather than rejected, so 150 becomes 100 and -5
            ' becomes 0.
            If value < 0 Then value = 0
            If value > 100 Then value = 100
            l_PickerLevel = value
            RefreshView()
        End Set
    End Property

    Private Sub PicMain_MouseDown(sender As Object, e As MouseEventArgs) Handles PicMain.MouseDown
        MouseDownStarted = True
        CalcAngleAndValueFromXY(e.X, e.Y)
    End Sub

    Private Sub PicMain_MouseMove(sender As Object, e As MouseEventArgs) Handles PicMain.MouseMove
        If MouseDownStarted = True Then
            CalcAngleAndValueFromXY(e.X, e.Y)

            ' Turning the timer off and on restarts its countdown, so Tick fires only once the
            ' pointer has stopped moving for the timer interval.
            TimerScrollStableValue.Enabled = False
            TimerScrollStableValue.Enabled = True
        End If
    End Sub

    Public Delegate Sub UserScrollsAngleEventHandler(ByVal CurAngleDegValue As Single)
    Public Event UserScrollsAngle As UserScrollsAngleEventHandler

    Public Delegate Sub UserScrollsAngle_StableValueEventHandler(ByVal CurAngleDegValue As Single)
    Public Event UserScrollsAngle_StableValue As UserScrollsAngle_StableValueEventHandler

    Public Delegate Sub UserSelectedNewAngleEventHandler(ByVal CurAngleDegValue As Single)
    Public Event UserSelectedNewAngle As UserSelectedNewAngleEventHandler

    Private Sub PicMain_MouseUp(sender As Object, e As MouseEventArgs) Handles PicMain.MouseUp
        MouseDownStarted = False
        ' The release point becomes the final value before the selection is reported.
        CalcAngleAndValueFromXY(e.X, e.Y)

        RaiseEvent UserSelectedNewAngle(AngleValue)
    End Sub

    Private Sub CalcAngleAndValueFromXY(ByVal eX As Single, ByVal eY As Single)
        ' The reference radius is half the control's diagonal, so a pointer at a corner gives a
        ' level of 100%.
        Dim l_Rad As Single = Math.Sqrt(((Me.Width / 2) ^ 2) + ((Me.Height / 2) ^ 2))
        Dim l_AngleDeg As Single = FindAngleDeg((eX - Me.Width / 2), (eY - Me.Height / 2))


        ' On a 100x100 control the half diagonal is about 70.7. A point at (100, 50) is 50 from
        ' the centre, which gives a level of about 70.7%.
        Dim l_DistanceFromCenter = Math.Sqrt((eX - Me.Width / 2) ^ 2 + (eY - Me.Height / 2) ^ 2)
        Dim l_LevelPct As Single = (l_DistanceFromCenter / l_Rad) * 100

        ' Both setters redraw on their own, and the angle setter also wraps the value with Mod
        ' 360.
        AngleValue = l_AngleDeg
        LevelValue = l_LevelPct

        RefreshView()

        ' Raised on mouse-down, on every drag move and on release, each time after the view is
        ' updated.
        RaiseEvent UserScrollsAngle(AngleValue)
    End Sub

    Private Sub TimerScrollStableValue_Tick(sender As Object, e As EventArgs) Handles TimerScrollStableValue.Tick
        ' The timer disables itself so the stable value is reported only once per pause.
        TimerScrollStableValue.Enabled = False
        RaiseEvent UserScrollsAngle_StableValue(AngleValue)
    End Sub
End Class
