''' <summary>
''' Lets the user edit a gradient's colour stops as small square buttons laid over a preview
''' control, where a button's horizontal position is the stop's PointX (0 to 100) and its height is
''' its PointOpacity (100 at the top). EditGradient fills a private working gradient,
''' LoadGradEditPoints builds one button per stop, named "BtnGrdPoint~" plus its 1-based index and
''' tagged with that stop, and ArrangeGradControlPointsButtonsOnBoard places them. Dragging and the
''' public Set, Add, Delete, Flip and misc-edit methods change the working gradient, redraw the
''' preview, set the edited flag and raise events for the host. Selection goes through button focus:
''' SelectControlPointViaIndex starts a timer that focuses a button, and its GotFocus handler
''' highlights it and stores its name in ActiveControlPointName, which later edits look up. Because
''' the names carry indices, every change to the number or order of stops is followed by a full
''' rebuild of the buttons.
''' </summary>
Public Class CtlPPPGradEdit

    ''' <summary>
    ''' Actions for ApplyMiscEditAction; each applies a fixed step of 5 to the RGB channels of every
    ''' stop.
    ''' </summary>
    Public Enum GradColorSetMiscEditActions
        BrightnessUp = 1
        BrightnessDown = 2
        ContrastUp = 3
        ContrastDown = 4
    End Enum

    ''' <summary>
    ''' Raised from the GotFocus handler whenever a point button becomes the selected one, including
    ''' selection made through the timer.
    ''' </summary>
    Public Event ControlPointSelected(ByVal PointX As Integer, ByVal PointOpacity As Integer, ByVal PointColor As System.Drawing.Color)
    Public Event ControlPointSelected_DoubleClick(ByVal PointX As Integer, ByVal PointOpacity As Integer, ByVal PointColor As System.Drawing.Color)
    ''' <summary>
    ''' Raised while a point is dragged to new values and after a misc edit action, carrying the
    ''' focused point's current values.
    ''' </summary>
    Public Event SelectedPointValuesChanged(ByVal PointX As Integer, ByVal PointOpacity As Integer, ByVal PointColor As System.Drawing.Color)
    ''' <summary>
    ''' Raised after edits that change the whole set of stops: inserting, deleting, flipping and
    ''' misc edit actions.
    ''' </summary>
    Public Event ColorSetChangedMisc()


    ''' <summary>
    ''' Name of the highlighted point button, used as the key into Me.Controls; set to "" whenever
    ''' the buttons are rebuilt.
    ''' </summary>
    Private ActiveControlPointName As String

    ''' <summary>
    ''' Index handed from SelectControlPointViaIndex to the TimerSetActivePoint tick.
    ''' </summary>
    Private l_TimerSetActivePoint_ControlPointIDX As Integer

    Private l_InEditGrad As New Cls2010Gradient

    Private l_InEditGradFileName As String

    ''' <summary>
    ''' Width and height of each point button; half of it is subtracted from positions so a button
    ''' is centred on its point.
    ''' </summary>
    Private l_BtnWH As Integer = 10

    Private GrdPointMoving As Boolean = False

    ''' <summary>
    ''' Cursor position inside the button at MouseDown, so dragging keeps the same spot of the
    ''' button under the cursor.
    ''' </summary>
    Private SrcMX As Integer
    Private SrcMY As Integer

    ''' <summary>
    ''' Top of the opacity scale: a button's distance below the board top is (DisplayBtnMode -
    ''' PointOpacity) percent of MaxHeight.
    ''' </summary>
    Private DisplayBtnMode As Integer = 100

    ''' <summary>
    ''' Pixel height of the 0 to 100 opacity range, set in Resize to the preview height minus
    ''' GradFullPreviewHeightLimit and never below 1.
    ''' </summary>
    Private MaxHeight As Integer

    ''' <summary>
    ''' Pixel height kept for the full preview strip above the draggable area; also the splitter
    ''' position, less half a button.
    ''' </summary>
    Dim GradFullPreviewHeightLimit As Integer = 40

    ''' <summary>
    ''' Last mouse position seen by MouseMove, used to skip repeated events at the same spot.
    ''' </summary>
    Private PrevX As Integer
    Private PrevY As Integer

    ''' <summary>
    ''' Dirty flag: cleared when a gradient is loaded and set by every editing path, exposed through
    ''' GradColorSetWasEdit.
    ''' </summary>
    Private l_GradColorSetWasEdit As Boolean = False


    Private Sub CtlPPPGradEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        l_GradColorSetWasEdit = False

        CtlPPPGradPreview2.DrawGradHorizontalAreaSpliter = True

        CtlPPPGradPreview2.DrawControlPoints_Y_Roller = False

        CtlPPPGradPreview2.DrawGradientGraph = True
        CtlPPPGradPreview2.DrawGradientPreivew_ONLY_Below_HorizontalSplitter = True

        ' With the default limit of 40 and button size 10 the splitter sits at 35; Resize
        ' recomputes both values from the preview height.
        CtlPPPGradPreview2.HorizontalAreaSpliterValue = GradFullPreviewHeightLimit - l_BtnWH / 2

        LoadGradEditPoints()

    End Sub

    ''' <summary>
    ''' Left edge of the board shifted by half a button, returned as text and turned back into a
    ''' number by callers; with the preview at Left 20 it gives "15".
    ''' </summary>
    Private Function BtnLeftOfSet() As String

        Dim Temp_BtnLeftOfSet As String

        Temp_BtnLeftOfSet = Me.CtlPPPGradPreview2.Left - l_BtnWH / 2

        BtnLeftOfSet = Temp_BtnLeftOfSet

    End Function

    ''' <summary>
    ''' Top counterpart of BtnLeftOfSet: the preview Top minus half a button, so a stop at opacity
    ''' 100 is centred on the preview's top edge.
    ''' </summary>
    Private Function BtnTopOfSet() As String

        Dim Temp_BtnTopOfSet As String

        Temp_BtnTopOfSet = Me.CtlPPPGradPreview2.Top - l_BtnWH / 2

        BtnTopOfSet = Temp_BtnTopOfSet

    End Function

    ''' <summary>
    ''' Throws away every existing point button and builds a fresh one per stop, so the index in
    ''' each name matches the stop's current position.
    ''' </summary>
    Private Sub LoadGradEditPoints(Optional ByVal DefSelectedPointIdx As Integer = -1)

        Dim TmpGrd As Cls2010AnuClr
        Dim LoopI As Integer
        Dim NewGrdPointBtn As Button
        Dim l_ControlPointCount As Integer

        ActiveControlPointName = ""

        Dim CurCtl As Control

        ' Walks the controls backwards because removing a control shifts later indices; only
        ' buttons whose name starts with "BtnGrdPoint" are removed, and their images are disposed
        ' with them.
        For LoopI = Me.Controls.Count - 1 To 0 Step -1

            CurCtl = Me.Controls(LoopI)

            If TypeOf CurCtl Is Button Then
                If Mid(CurCtl.Name, 1, 11) = "BtnGrdPoint" Then
                    Me.Controls.Remove(CurCtl)
                    If CType(CurCtl, Button).Image IsNot Nothing Then
                        CType(CurCtl, Button).Image.Dispose()
                    End If
                    CurCtl.Dispose()
                End If
            End If

        Next

        l_ControlPointCount = l_InEditGrad.ClcGrd.Count

        For LoopI = 1 To l_ControlPointCount

            TmpGrd = l_InEditGrad.ClcGrd.Item(LoopI)

            NewGrdPointBtn = New Button
            Me.Controls.Add(NewGrdPointBtn)
            ' The "~" separator lets other handlers split the name to get the stop index back.
            NewGrdPointBtn.Name = "BtnGrdPoint~" & CStr(LoopI)
            ' The stop object itself rides in Tag, so handlers reach the stop without going
            ' through the index.
            NewGrdPointBtn.Tag = TmpGrd
            NewGrdPointBtn.Width = l_BtnWH
            NewGrdPointBtn.Height = l_BtnWH
            NewGrdPointBtn.FlatStyle = Windows.Forms.FlatStyle.Flat

            SetControlPointBtnColor(NewGrdPointBtn, System.Drawing.Color.FromArgb(255, TmpGrd.Rch, TmpGrd.Gch, TmpGrd.Bch))

            ' Anchoring to the bottom only, so the host's resizing does not stretch the buttons;
            ' Resize repositions them instead.
            NewGrdPointBtn.Anchor = Windows.Forms.AnchorStyles.Bottom

            AddHandler NewGrdPointBtn.Click, AddressOf BtnGradControlPoint_Click

            AddHandler NewGrdPointBtn.DoubleClick, AddressOf BtnGradControlPoint_DoubleClick

            AddHandler NewGrdPointBtn.MouseDown, AddressOf BtnGradControlPoint_MouseDown
            AddHandler NewGrdPointBtn.MouseMove, AddressOf BtnGradControlPoint_MouseMove
            AddHandler NewGrdPointBtn.MouseUp, AddressOf BtnGradControlPoint_MouseUp

            AddHandler NewGrdPointBtn.GotFocus, AddressOf BtnGradControlPoint_GotFocus

            NewGrdPointBtn.BringToFront()

            TmpGrd = Nothing
            NewGrdPointBtn = Nothing

        Next LoopI

        Call ArrangeGradControlPointsButtonsOnBoard()

        ' When no index of 1 or more is passed, the first point is queued for selection through
        ' the timer.
        If DefSelectedPointIdx < 1 Then
            SelectControlPointViaIndex(1)
        End If

    End Sub

    ''' <summary>
    ''' Replaces the button image with a solid swatch of the point colour: 6 by 6 pixels normally,
    ''' or 8 by 8 with a 2-pixel inset border in the system highlight colour when Highlight is set.
    ''' </summary>
    Public Sub SetControlPointBtnColor(ByRef l_PointBtn As Button, ByVal PointColor As System.Drawing.Color, Optional ByVal Highlight As Boolean = False)

        Dim NewWH As Integer = 6
        Dim myBit As System.Drawing.Bitmap
        Dim myTypGraphic As System.Drawing.Graphics
        Dim myPen As Pen

        If Highlight Then
            NewWH = 8
        End If

        myBit = New System.Drawing.Bitmap(NewWH, NewWH, Imaging.PixelFormat.Format24bppRgb)
        Call ClsBmp(myBit, PointColor)

        If Highlight Then
            myTypGraphic = System.Drawing.Graphics.FromImage(myBit)
            myPen = New Pen(System.Drawing.SystemColors.Highlight, 2)
            myPen.Alignment = Drawing2D.PenAlignment.Inset

            myTypGraphic.DrawRectangle(myPen, 0, 0, myBit.Width, myBit.Height)

            myPen.Dispose()
            myTypGraphic.Dispose()

        End If

        l_PointBtn.ImageAlign = ContentAlignment.MiddleCenter

        ' The old image is disposed only after the new one is assigned, so the button never holds
        ' a disposed image.
        Dim l_OldImage As System.Drawing.Image = l_PointBtn.Image

        l_PointBtn.Image = myBit

        If l_OldImage IsNot Nothing Then
            l_OldImage.Dispose()
        End If

        myBit = Nothing

    End Sub

    ''' <summary>
    ''' Places each point button from its stop's values. Example: preview Left 20, Width 200, Top 0,
    ''' MaxHeight 60, button size 10; a stop at PointX 50 and opacity 100 goes to Left 15 + 50 * 2 =
    ''' 115 and Top -5 + 0 = -5, and at opacity 0 to Top -5 + 100 * 0.6 = 55.
    ''' </summary>
    Public Sub ArrangeGradControlPointsButtonsOnBoard()

        Dim NewGrd As Cls2010AnuClr
        Dim l_ControlPointCount As Integer
        Dim LoopI As Integer

        Dim l_GrdPointBtn As Button

        l_ControlPointCount = l_InEditGrad.ClcGrd.Count

        For LoopI = 1 To l_ControlPointCount

            ' A failure for one point, such as no button with that name, is ignored so the
            ' remaining points are still placed.
            Try

                l_GrdPointBtn = CType(Me.Controls("BtnGrdPoint~" + CStr(LoopI)), Button)

                NewGrd = l_GrdPointBtn.Tag

                l_GrdPointBtn.Top = CDbl(BtnTopOfSet()) + (DisplayBtnMode - NewGrd.PointOpacity) * (MaxHeight / 100)
                l_GrdPointBtn.Left = CDbl(BtnLeftOfSet()) + NewGrd.PointX * (CtlPPPGradPreview2.Width / 100)

            Catch ex As Exception

            End Try

        Next LoopI

    End Sub

    ''' <summary>
    ''' Starts an edit session: a null gradient is ignored and the current session stays; otherwise
    ''' the dirty flag is cleared and a new Cls2010Gradient is filled from the argument with
    ''' CloneGradTo, so edits go to that object rather than to l_Grd, and the host reads them back
    ''' from InEditGradient.
    ''' </summary>
    Public Sub EditGradient(ByRef l_Grd As Cls2010Gradient, Optional ByVal l_GradFileName As String = "")

        If Nothing IsNot l_Grd Then

            l_GradColorSetWasEdit = False

            l_InEditGradFileName = l_GradFileName

            l_InEditGrad = Nothing
            l_InEditGrad = New Cls2010Gradient
            l_Grd.CloneGradTo(l_InEditGrad)

            CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)

            LoadGradEditPoints()


        End If


    End Sub

    ''' <summary>
    ''' Splits the preview height: 40 percent, at least 20 pixels, stays as the full preview strip,
    ''' and the rest is the opacity range. Example: height 150 gives a limit of 60, MaxHeight 90 and
    ''' splitter 55; height 30 gives a limit of 20 and MaxHeight 10.
    ''' </summary>
    Private Sub CtlPPPGradEdit_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        GradFullPreviewHeightLimit = CtlPPPGradPreview2.Height * 0.4
        If GradFullPreviewHeightLimit < 20 Then
            GradFullPreviewHeightLimit = 20
        End If

        MaxHeight = CtlPPPGradPreview2.Height - GradFullPreviewHeightLimit
        If MaxHeight < 1 Then
            MaxHeight = 1
        End If

        CtlPPPGradPreview2.HorizontalAreaSpliterValue = GradFullPreviewHeightLimit - l_BtnWH / 2

        Call ArrangeGradControlPointsButtonsOnBoard()

    End Sub

    Private Sub BtnGradControlPoint_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Starts a drag; the press position is relative to the button, so it is the grab offset.
    ''' </summary>
    Private Sub BtnGradControlPoint_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        GrdPointMoving = True
        SrcMX = e.X
        SrcMY = e.Y

    End Sub

    ''' <summary>
    ''' Drags a point button and converts its new pixel position back to stop values, updating the
    ''' stop, preview and host only when a value actually changed.
    ''' </summary>
    Private Sub BtnGradControlPoint_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim L As Integer
        Dim T As Integer

        Dim NewGrdX As Integer
        Dim NewGrdOpacity As Integer

        Dim l_ColorIdx As Integer

        Dim l_Grd As Cls2010AnuClr

        If e.X = PrevX And e.Y = PrevY Then
            GoTo EndThisSub
        End If

        If GrdPointMoving Then

            ' The stop index comes from the part of the button name after "~".
            l_ColorIdx = CInt(Split(CStr(sender.name), "~")(1))

            L = CType(sender, Button).Left + (e.X - SrcMX)
            T = CType(sender, Button).Top + (e.Y - SrcMY)

            ' The first and last stops keep their horizontal position so the gradient always spans
            ' its ends; only their opacity can be dragged.
            If l_ColorIdx = 1 Or l_ColorIdx = l_InEditGrad.GradColorCount Then
                L = CType(sender, Button).Left
            End If

            ' Pixel to percent, the inverse of the arrange formula: with offset 15 and width 200,
            ' L = 115 gives (115 - 15) / 2 = 50; opacity is 100 minus the top distance in percent
            ' of MaxHeight.
            NewGrdX = CInt((L - BtnLeftOfSet()) / (CtlPPPGradPreview2.Width / 100))
            NewGrdOpacity = CInt(DisplayBtnMode - ((T - BtnTopOfSet()) / (Me.MaxHeight / 100)))

            ' Values outside 0 to 100 are clamped and the pixel position is recomputed from the
            ' clamped value, so the button stops at the board edge instead of leaving it.
            If NewGrdX < 0 Then
                NewGrdX = 0
                L = CInt(BtnLeftOfSet() + NewGrdX * (CtlPPPGradPreview2.Width / 100))
            End If

            If NewGrdX > 100 Then
                NewGrdX = 100
                L = CInt(BtnLeftOfSet() + NewGrdX * (CtlPPPGradPreview2.Width / 100))
            End If

            If NewGrdOpacity < 0 Then
                NewGrdOpacity = 0
                T = CInt(BtnTopOfSet() + (DisplayBtnMode - NewGrdOpacity) * (MaxHeight / 100))
            End If

            If NewGrdOpacity > 100 Then
                NewGrdOpacity = 100
                T = CInt(BtnTopOfSet() + (DisplayBtnMode - NewGrdOpacity) * (MaxHeight / 100))
            End If

            CType(sender, Button).Left = L
            CType(sender, Button).Top = T

            l_Grd = l_InEditGrad.ClcGrd.Item(l_ColorIdx)

            ' Values are recomputed from the final L and T so the stored stop matches exactly
            ' where the button was left after any clamping.
            NewGrdX = CInt((L - BtnLeftOfSet()) / (CtlPPPGradPreview2.Width / 100))
            NewGrdOpacity = CInt(DisplayBtnMode - ((T - BtnTopOfSet()) / (Me.MaxHeight / 100)))

            If l_Grd.PointX <> NewGrdX Or l_Grd.PointOpacity <> NewGrdOpacity Then

                l_Grd.PointX = NewGrdX
                l_Grd.PointOpacity = NewGrdOpacity

                l_GradColorSetWasEdit = True

                CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)

                RaiseEvent SelectedPointValuesChanged(CInt(l_Grd.PointX), CInt(l_Grd.PointOpacity), System.Drawing.Color.FromArgb(255, l_Grd.Rch, l_Grd.Gch, l_Grd.Bch))

            End If

        End If

        Me.PrevX = e.X
        Me.PrevY = e.Y

EndThisSub:

    End Sub

    ''' <summary>
    ''' Ends the drag; further MouseMove events only update PrevX and PrevY.
    ''' </summary>
    Private Sub BtnGradControlPoint_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        GrdPointMoving = False

    End Sub

    ''' <summary>
    ''' One-shot: the timer disables itself, so each enabling gives exactly one preview redraw.
    ''' </summary>
    Private Sub TimerRefreshGradView_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRefreshGradView.Tick

        TimerRefreshGradView.Enabled = False

        CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)

    End Sub

    ''' <summary>
    ''' The working gradient with all edits applied; it is a different object from the one passed to
    ''' EditGradient.
    ''' </summary>
    Public ReadOnly Property InEditGradient() As Cls2010Gradient
        Get
            InEditGradient = l_InEditGrad
        End Get
    End Property

    ''' <summary>
    ''' Same selection steps as GotFocus, but raises the double-click event so the host can react
    ''' differently, for example by opening a colour dialog.
    ''' </summary>
    Private Sub BtnGradControlPoint_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim l_Grd As Cls2010AnuClr
        Dim NewFocusedPointColor As Color

        Call DeselectActiveControlPoint()

        l_Grd = CType(sender.Tag, Cls2010AnuClr)
        NewFocusedPointColor = System.Drawing.Color.FromArgb(255, l_Grd.Rch, l_Grd.Gch, l_Grd.Bch)

        Call SetControlPointBtnColor(sender, NewFocusedPointColor, True)
        ActiveControlPointName = sender.name

        RaiseEvent ControlPointSelected_DoubleClick(l_Grd.PointX, l_Grd.PointOpacity, NewFocusedPointColor)

    End Sub

    ''' <summary>
    ''' The normal selection path: restores the previous active button to its plain swatch,
    ''' highlights this one, records its name and reports its stop values.
    ''' </summary>
    Private Sub BtnGradControlPoint_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim l_Grd As Cls2010AnuClr
        Dim NewFocusedPointColor As Color

        Call DeselectActiveControlPoint()

        l_Grd = CType(sender.Tag, Cls2010AnuClr)
        NewFocusedPointColor = System.Drawing.Color.FromArgb(255, l_Grd.Rch, l_Grd.Gch, l_Grd.Bch)

        Call SetControlPointBtnColor(sender, NewFocusedPointColor, True)
        ActiveControlPointName = sender.name

        RaiseEvent ControlPointSelected(l_Grd.PointX, l_Grd.PointOpacity, NewFocusedPointColor)

    End Sub

    ''' <summary>
    ''' Redraws the active button at normal size from its stop's colour; a name with no matching
    ''' button, such as "" after a rebuild, leaves nothing to restore.
    ''' </summary>
    Private Sub DeselectActiveControlPoint()

        Dim l_ActivePointBtn As Button

        Try

            l_ActivePointBtn = CType(Me.Controls(ActiveControlPointName), Button)

        Catch ex As Exception
            Exit Sub
        End Try

        If Nothing IsNot l_ActivePointBtn Then
            Dim l_Grd As Cls2010AnuClr
            Dim NewFocusedPointColor As Color

            l_Grd = CType(l_ActivePointBtn.Tag, Cls2010AnuClr)
            NewFocusedPointColor = System.Drawing.Color.FromArgb(255, l_Grd.Rch, l_Grd.Gch, l_Grd.Bch)

            Call SetControlPointBtnColor(l_ActivePointBtn, NewFocusedPointColor)
        End If

    End Sub

    ''' <summary>
    ''' Applies values set by the host to the active stop and moves its button with the same formula
    ''' as ArrangeGradControlPointsButtonsOnBoard, then redraws and marks the set as edited.
    ''' </summary>
    Public Sub SetActiveControlPointValues(ByVal PointX As Integer, ByVal PointOpacity As Integer, ByVal PointColor As System.Drawing.Color)

        Dim l_ActivePointBtn As Button
        Dim ActivePointIdx As Integer
        Dim l_Grd As Cls2010AnuClr

        Try

            l_ActivePointBtn = CType(Me.Controls(ActiveControlPointName), Button)

        Catch ex As Exception
            Exit Sub
        End Try

        If Nothing IsNot l_ActivePointBtn Then

            ActivePointIdx = CInt(Split(l_ActivePointBtn.Name, "~")(1))

            l_Grd = CType(l_InEditGrad.ClcGrd.Item(ActivePointIdx), Cls2010AnuClr)

            ' PointX is taken only for interior stops; the first and last keep their position,
            ' matching the drag rule.
            If ActivePointIdx > 1 And ActivePointIdx < l_InEditGrad.ClcGrd.Count Then
                l_Grd.PointX = LimitValue(PointX, 0, 100)
            End If

            ' Opacity is passed through LimitValue with bounds 0 and 100 before it is stored; the
            ' colour's alpha is ignored and only R, G and B are kept.
            l_Grd.PointOpacity = LimitValue(PointOpacity, 0, 100)

            l_Grd.Rch = PointColor.R
            l_Grd.Gch = PointColor.G
            l_Grd.Bch = PointColor.B

            CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)

            Call SetControlPointBtnColor(l_ActivePointBtn, PointColor, True)

            l_ActivePointBtn.Top = CDbl(BtnTopOfSet()) + (DisplayBtnMode - l_Grd.PointOpacity) * (MaxHeight / 100)
            l_ActivePointBtn.Left = CDbl(BtnLeftOfSet()) + l_Grd.PointX * (CtlPPPGradPreview2.Width / 100)

            l_GradColorSetWasEdit = True

        End If

    End Sub

    Public Property InEditGradFileName As String
        Get
            InEditGradFileName = l_InEditGradFileName
        End Get
        Set(ByVal value As String)
            l_InEditGradFileName = value
        End Set
    End Property

    Public Property GradColorSetWasEdit As Boolean
        Get
            GradColorSetWasEdit = l_GradColorSetWasEdit
        End Get
        Set(ByVal value As Boolean)
            l_GradColorSetWasEdit = value
        End Set
    End Property

    ''' <summary>
    ''' Finds a stop by object identity, not by value, and returns its 1-based index; -1 when there
    ''' is no gradient, no list, no stops or no match.
    ''' </summary>
    Private Function GetControlPointIndex(ByRef TmpAnuClr1 As Cls2010AnuClr) As Integer

        Dim LoopI As Integer

        GetControlPointIndex = -1

        If Nothing Is l_InEditGrad Then
            Exit Function
        End If

        If Nothing Is l_InEditGrad.ClcGrd Then
            Exit Function
        End If

        If l_InEditGrad.ClcGrd.Count < 1 Then
            Exit Function
        End If

        For LoopI = 1 To l_InEditGrad.ClcGrd.Count

            If TmpAnuClr1 Is l_InEditGrad.ClcGrd.Item(LoopI) Then
                GetControlPointIndex = LoopI
                Exit For
            End If

        Next LoopI

    End Function

    ''' <summary>
    ''' Inserts a stop after the given index, clamped first to at least 1 and then to at most Count
    ''' - 1, so the new stop lands between the first and last; with 3 stops and an index of 5 it is
    ''' inserted after stop 2 and becomes stop 3.
    ''' </summary>
    Private Sub AddNewControlPoint(ByRef TmpAnuClr1 As Cls2010AnuClr, Optional ByVal AddPointAfterIdx As Integer = 1, Optional ByVal RefreshPreview As Boolean = True)

        If AddPointAfterIdx < 1 Then
            AddPointAfterIdx = 1
        End If

        If AddPointAfterIdx > l_InEditGrad.ClcGrd.Count - 1 Then
            AddPointAfterIdx = l_InEditGrad.ClcGrd.Count - 1
        End If

        l_InEditGrad.ClcGrd.Add(TmpAnuClr1, , , AddPointAfterIdx)

        ' The rebuild is needed because every later stop's index, and so its button name, has
        ' shifted by one.
        Call LoadGradEditPoints()

        ' The inserted stop now sits at AddPointAfterIdx + 1, and it is selected there.
        Call SelectControlPointViaIndex(AddPointAfterIdx + 1)

        If RefreshPreview Then
            CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)
        End If

    End Sub

    ''' <summary>
    ''' Inserts a stop halfway between the active stop and the next one; nothing happens when the
    ''' last stop is active.
    ''' </summary>
    Public Sub AddNewControlPointToTheRight(Optional ByVal CopyPoint As Boolean = False)

        Dim l_ActivePointBtn As Button
        Dim TmpAnuClr1 As Cls2010AnuClr
        Dim NewAnuClr As Cls2010AnuClr
        Dim LstAnuClr As Cls2010AnuClr
        Dim FocusPointIdx As Integer

        Try

            l_ActivePointBtn = CType(Me.Controls(Me.ActiveControlPointName), Button)

        Catch ex As Exception
            Exit Sub
        End Try

        If Nothing IsNot l_ActivePointBtn Then

            TmpAnuClr1 = l_ActivePointBtn.Tag

            FocusPointIdx = GetControlPointIndex(TmpAnuClr1)

            If FocusPointIdx <> -1 AndAlso FocusPointIdx < l_InEditGrad.ClcGrd.Count Then

                NewAnuClr = New Cls2010AnuClr

                LstAnuClr = CType(l_InEditGrad.ClcGrd.Item(FocusPointIdx + 1), Cls2010AnuClr)

                ' Copy mode keeps the active stop's colour and opacity and takes only the midpoint
                ' position.
                If CopyPoint Then

                    TmpAnuClr1.CloneTo(NewAnuClr)

                    NewAnuClr.PointX = ((LstAnuClr.PointX - TmpAnuClr1.PointX) / 2) + TmpAnuClr1.PointX

                Else

                    ' Every value is the midpoint of the two neighbours: PointX 20 and 60 give 40,
                    ' red 100 and 200 give 150.
                    NewAnuClr.PointX = ((LstAnuClr.PointX - TmpAnuClr1.PointX) / 2) + TmpAnuClr1.PointX
                    NewAnuClr.PointOpacity = ((LstAnuClr.PointOpacity - TmpAnuClr1.PointOpacity) / 2) + TmpAnuClr1.PointOpacity
                    NewAnuClr.Rch = ((LstAnuClr.Rch - TmpAnuClr1.Rch) / 2) + TmpAnuClr1.Rch
                    NewAnuClr.Gch = ((LstAnuClr.Gch - TmpAnuClr1.Gch) / 2) + TmpAnuClr1.Gch
                    NewAnuClr.Bch = ((LstAnuClr.Bch - TmpAnuClr1.Bch) / 2) + TmpAnuClr1.Bch

                End If

                AddNewControlPoint(NewAnuClr, FocusPointIdx, True)

                GradColorSetWasEdit = True

                RaiseEvent ColorSetChangedMisc()

            End If

        End If

    End Sub

    ''' <summary>
    ''' Mirror of AddNewControlPointToTheRight using the previous stop; nothing happens when the
    ''' first stop is active.
    ''' </summary>
    Public Sub AddNewControlPointToTheLeft(Optional ByVal CopyPoint As Boolean = False)

        Dim l_ActivePointBtn As Button
        Dim TmpAnuClr1 As Cls2010AnuClr
        Dim NewAnuClr As Cls2010AnuClr
        Dim LstAnuClr As Cls2010AnuClr
        Dim FocusPointIdx As Integer

        Try

            l_ActivePointBtn = CType(Me.Controls(Me.ActiveControlPointName), Button)

        Catch ex As Exception
            Exit Sub
        End Try

        If Nothing IsNot l_ActivePointBtn Then

            TmpAnuClr1 = l_ActivePointBtn.Tag

            FocusPointIdx = GetControlPointIndex(TmpAnuClr1)

            If FocusPointIdx <> -1 AndAlso FocusPointIdx > 1 Then

                NewAnuClr = New Cls2010AnuClr

                LstAnuClr = CType(l_InEditGrad.ClcGrd.Item(FocusPointIdx - 1), Cls2010AnuClr)

                If CopyPoint Then

                    TmpAnuClr1.CloneTo(NewAnuClr)

                    NewAnuClr.PointX = ((LstAnuClr.PointX - TmpAnuClr1.PointX) / 2) + TmpAnuClr1.PointX

                Else

                    NewAnuClr.PointX = ((LstAnuClr.PointX - TmpAnuClr1.PointX) / 2) + TmpAnuClr1.PointX
                    NewAnuClr.PointOpacity = ((LstAnuClr.PointOpacity - TmpAnuClr1.PointOpacity) / 2) + TmpAnuClr1.PointOpacity
                    NewAnuClr.Rch = ((LstAnuClr.Rch - TmpAnuClr1.Rch) / 2) + TmpAnuClr1.Rch
                    NewAnuClr.Gch = ((LstAnuClr.Gch - TmpAnuClr1.Gch) / 2) + TmpAnuClr1.Gch
                    NewAnuClr.Bch = ((LstAnuClr.Bch - TmpAnuClr1.Bch) / 2) + TmpAnuClr1.Bch

                End If

                ' Inserting after FocusPointIdx - 1 places the new stop between the previous stop
                ' and the active one.
                AddNewControlPoint(NewAnuClr, FocusPointIdx - 1, True)

                GradColorSetWasEdit = True

                RaiseEvent ColorSetChangedMisc()

            End If

        End If
    End Sub

    Public Sub AddNewControlPointAtCustomPlace()

    End Sub

    ''' <summary>
    ''' Removes the active stop if it is interior; the first and last stops cannot be removed, so a
    ''' gradient keeps both ends.
    ''' </summary>
    Public Sub DeleteActiveControlPoint()

        Dim l_ActivePointBtn As Button
        Dim TmpAnuClr1 As Cls2010AnuClr
        Dim FocusPointIdx As Integer
        Dim RefreshPreview As Boolean = True

        Try

            l_ActivePointBtn = CType(Me.Controls(Me.ActiveControlPointName), Button)

        Catch ex As Exception
            Exit Sub
        End Try

        If Nothing IsNot l_ActivePointBtn Then
            TmpAnuClr1 = l_ActivePointBtn.Tag

            FocusPointIdx = GetControlPointIndex(TmpAnuClr1)

            If FocusPointIdx <> -1 Then

                If FocusPointIdx > 1 And FocusPointIdx < l_InEditGrad.ClcGrd.Count Then

                    l_InEditGrad.ClcGrd.Remove(FocusPointIdx)

                    LoadGradEditPoints()

                    ' After removal the same index holds the stop that followed the deleted one,
                    ' which becomes the selection.
                    Call SelectControlPointViaIndex(FocusPointIdx)

                    If RefreshPreview Then
                        CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)
                    End If

                    GradColorSetWasEdit = True

                    RaiseEvent ColorSetChangedMisc()

                Else
                    MsgBox("The Selected Control Point Cannot Be Deleted")
                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Mirrors the gradient left to right: stops are re-added from last to first with PointX set to
    ''' 100 - PointX, so the list stays in ascending order; positions 0, 30, 100 become 0, 70, 100.
    ''' </summary>
    Public Sub FlipColorSetH()

        Dim LoopI As Integer
        Dim RefreshPreview As Boolean = True
        Dim l_TmpGrd As Cls2010Gradient
        Dim l_clcAnuClr As Cls2010AnuClr

        l_InEditGrad.CloneGradTo(l_TmpGrd)
        l_InEditGrad.ClcGrd.Clear()

        For LoopI = l_TmpGrd.ClcGrd.Count To 1 Step -1

            CType(l_TmpGrd.ClcGrd.Item(LoopI), Cls2010AnuClr).CloneTo(l_clcAnuClr)
            l_clcAnuClr.PointX = 100 - l_clcAnuClr.PointX

            l_InEditGrad.ClcGrd.Add(l_clcAnuClr)
            l_clcAnuClr = Nothing

        Next LoopI

        LoadGradEditPoints()

        SelectControlPointViaIndex(1)

        If RefreshPreview Then
            CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)
        End If

        GradColorSetWasEdit = True

        RaiseEvent ColorSetChangedMisc()

    End Sub

    ''' <summary>
    ''' Mirrors opacity top to bottom in place: each stop's opacity becomes 100 - opacity, so 30
    ''' becomes 70; the buttons are rebuilt to move them.
    ''' </summary>
    Public Sub FlipColorSetV()

        Dim LoopI As Integer
        Dim RefreshPreview As Boolean = True
        Dim l_clcAnuClr As Cls2010AnuClr

        For LoopI = 1 To l_InEditGrad.ClcGrd.Count

            l_clcAnuClr = CType(l_InEditGrad.ClcGrd.Item(LoopI), Cls2010AnuClr)
            l_clcAnuClr.PointOpacity = 100 - l_clcAnuClr.PointOpacity

        Next LoopI

        LoadGradEditPoints()

        SelectControlPointViaIndex(1)

        If RefreshPreview Then
            CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)
        End If

        GradColorSetWasEdit = True

        RaiseEvent ColorSetChangedMisc()

    End Sub

    ''' <summary>
    ''' Shifts the colour of every stop, then refreshes the button swatches, the preview and the
    ''' host.
    ''' </summary>
    Public Sub ApplyMiscEditAction(ByVal l_EditAction As GradColorSetMiscEditActions)

        Dim LoopI As Integer
        Dim l_clcAnuClr As Cls2010AnuClr
        Dim RefreshPreview As Boolean = True

        Dim BrightnessValue As Integer = 5
        Dim ContrastValue As Integer = 5
        Dim NewColorTonePercent As Double

        Dim l_LoopControl As Control
        Dim l_ClrPntBtn As Button

        Dim l_clcAnuClr_View As Cls2010AnuClr
        Dim l_OrgColor As System.Drawing.Color

        Dim l_FocusedPointBtn As Button
        Dim l_FocusedClcAnuClr As Cls2010AnuClr
        Dim l_FocusedPointColor As Color

        For LoopI = 1 To l_InEditGrad.ClcGrd.Count

            l_clcAnuClr = CType(l_InEditGrad.ClcGrd.Item(LoopI), Cls2010AnuClr)

            Select Case l_EditAction
                ' Brightness adds or subtracts 5 per channel, passed through LimitValue with
                ' bounds 0 and 255.
                Case GradColorSetMiscEditActions.BrightnessUp
                    l_clcAnuClr.Rch = LimitValue(l_clcAnuClr.Rch + BrightnessValue, 0, 255)
                    l_clcAnuClr.Gch = LimitValue(l_clcAnuClr.Gch + BrightnessValue, 0, 255)
                    l_clcAnuClr.Bch = LimitValue(l_clcAnuClr.Bch + BrightnessValue, 0, 255)
                Case GradColorSetMiscEditActions.BrightnessDown
                    l_clcAnuClr.Rch = LimitValue(l_clcAnuClr.Rch - BrightnessValue, 0, 255)
                    l_clcAnuClr.Gch = LimitValue(l_clcAnuClr.Gch - BrightnessValue, 0, 255)
                    l_clcAnuClr.Bch = LimitValue(l_clcAnuClr.Bch - BrightnessValue, 0, 255)
                ' Contrast up scales by 1 + 5/255 then subtracts 5: 255 stays 255, 200 becomes
                ' about 198.9, and 0 becomes -5 before LimitValue.
                Case GradColorSetMiscEditActions.ContrastUp
                    NewColorTonePercent = 1 + (ContrastValue / 255)

                    l_clcAnuClr.Rch = LimitValue(l_clcAnuClr.Rch * NewColorTonePercent - ContrastValue, 0, 255)
                    l_clcAnuClr.Gch = LimitValue(l_clcAnuClr.Gch * NewColorTonePercent - ContrastValue, 0, 255)
                    l_clcAnuClr.Bch = LimitValue(l_clcAnuClr.Bch * NewColorTonePercent - ContrastValue, 0, 255)
                ' Contrast down scales by 1 - 5/255 then adds 5: 255 stays 255, 100 becomes about
                ' 103.0, and 0 becomes 5.
                Case GradColorSetMiscEditActions.ContrastDown
                    NewColorTonePercent = 1 - (ContrastValue / 255)

                    l_clcAnuClr.Rch = LimitValue(l_clcAnuClr.Rch * NewColorTonePercent + ContrastValue, 0, 255)
                    l_clcAnuClr.Gch = LimitValue(l_clcAnuClr.Gch * NewColorTonePercent + ContrastValue, 0, 255)
                    l_clcAnuClr.Bch = LimitValue(l_clcAnuClr.Bch * NewColorTonePercent + ContrastValue, 0, 255)
            End Select

        Next LoopI

        '//-- Now Change The Control Point Buttons Colors
        For LoopI = 0 To Me.Controls.Count - 1

            ' Every button on the control is redrawn from its tagged stop at normal size, so the
            ' active button loses its highlight border here.
            l_LoopControl = Me.Controls(LoopI)

            If TypeOf l_LoopControl Is Button Then
                l_clcAnuClr_View = CType(l_LoopControl.Tag, Cls2010AnuClr)
                l_ClrPntBtn = CType(l_LoopControl, Button)
                l_OrgColor = System.Drawing.Color.FromArgb(255, l_clcAnuClr_View.Rch, l_clcAnuClr_View.Gch, l_clcAnuClr_View.Bch)

                SetControlPointBtnColor(l_ClrPntBtn, l_OrgColor)

            End If

        Next LoopI

        GradColorSetWasEdit = True

        If RefreshPreview Then
            CtlPPPGradPreview2.PreviewGradient(l_InEditGrad)
        End If

        ' The focused point's new colour is re-sent so the host's editors match the changed stop.
        Try

            l_FocusedPointBtn = CType(Me.Controls(ActiveControlPointName), Button)

        Catch ex As Exception
            Exit Sub
        End Try

        If Nothing IsNot l_FocusedPointBtn Then
            l_FocusedClcAnuClr = l_FocusedPointBtn.Tag
            l_FocusedPointColor = System.Drawing.Color.FromArgb(255, l_FocusedClcAnuClr.Rch, l_FocusedClcAnuClr.Gch, l_FocusedClcAnuClr.Bch)

            RaiseEvent SelectedPointValuesChanged(CInt(l_FocusedClcAnuClr.PointX), CInt(l_FocusedClcAnuClr.PointOpacity), l_FocusedPointColor)
        End If

        '////-- Raise The Event

        RaiseEvent ColorSetChangedMisc()

    End Sub

    ''' <summary>
    ''' Selection is deferred: the index is stored and the timer focuses that button on its next
    ''' tick rather than immediately.
    ''' </summary>
    Public Sub SelectControlPointViaIndex(ByVal l_ControlPointIDX As Integer)

        l_TimerSetActivePoint_ControlPointIDX = l_ControlPointIDX
        TimerSetActivePoint.Enabled = True

    End Sub

    ''' <summary>
    ''' One-shot: focusing the button fires its GotFocus handler, which does the highlighting and
    ''' raises ControlPointSelected; an index with no button is ignored.
    ''' </summary>
    Private Sub TimerSetActivePoint_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSetActivePoint.Tick

        TimerSetActivePoint.Enabled = False

        Try
            Me.Controls("BtnGrdPoint~" + CStr(l_TimerSetActivePoint_ControlPointIDX)).Focus()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' One-shot rebuild of all point buttons, which also queues selection of the first point.
    ''' </summary>
    Private Sub TimerRefreshGradEditPoints_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRefreshGradEditPoints.Tick

        TimerRefreshGradEditPoints.Enabled = False

        LoadGradEditPoints()

    End Sub
End Class
