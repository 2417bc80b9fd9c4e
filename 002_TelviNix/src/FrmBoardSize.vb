''' <summary>
''' A modal dialog for choosing a new board size and placing the existing image on it.
''' AdjustBoardSize fills the controls from an ImageSizingProperties, shows the form, and on OK
''' writes the edited values back into that same object. The source and destination sizes are kept
''' in pixels in the l_ fields. The width and height boxes show them in one of four modes: absolute
''' size, amount added (Expand), amount removed (Contract), or percent of the source. Almost every
''' control event goes through RefreshSizeMode, which refits the boxes, then recomputes the
''' placement offsets in AutoCalcOffest and redraws the scaled preview in RefreshPreview.
''' </summary>
Public Class FrmBoardSize
    ''' <summary>
    ''' Set only by the OK button and read by AdjustBoardSize once ShowDialog returns, so closing
    ''' the dialog any other way counts as cancel.
    ''' </summary>
    Private l_OKPressed As Boolean = False

    Private l_AllowAddBorderToBgLayer As Boolean

    ''' <summary>
    ''' Source height divided by source width. The handlers multiply or divide by it to keep the
    ''' other dimension in step when aspect ratio is preserved.
    ''' </summary>
    Private l_AspectRatio As Double = 1
    Private l_CurSizeMode As ImageSizingMode
    Private l_SrcWiPx As Double
    Private l_SrcHePx As Double
    ''' <summary>
    ''' Working destination size in pixels, in every mode. The text boxes are derived from these
    ''' values and from l_SrcWiPx/l_SrcHePx, never the other way round.
    ''' </summary>
    Private l_DesWiPx As Double
    Private l_DesHePx As Double

    ''' <summary>
    ''' The form's own copy of the source image, drawn scaled in the preview. It is replaced, and
    ''' the old copy disposed, each time AdjustBoardSize runs, so the form can be shown again.
    ''' </summary>
    Private l_PrevSrcImage As Bitmap

    ''' <summary>
    ''' Applies the skin and restores the saved size and location when the form first loads.
    ''' </summary>
    Private Sub FrmBoardSize_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ApplySkin(Me)
        LoadFormSizeAndLocation(Me, False, True)
    End Sub

    ''' <summary>
    ''' Puts the caret in the width box whenever the dialog comes to the front.
    ''' </summary>
    Private Sub FrmCreateNew_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        CtlWiVal.Focus()
    End Sub

    ''' <summary>
    ''' Blocks until the user presses OK or Cancel. It returns True only on OK, and only then does
    ''' it update outNewBoardSize. AllowAddBorderToBgLayer decides whether the background-border
    ''' options are shown and whether ExpandBGLayer can ever be set.
    ''' </summary>
    Public Function AdjustBoardSize(ByRef PrevSrcImage As System.Drawing.Bitmap, _
                            ByRef l_ForeStyle As Cls2010Styles, _
                            ByRef l_BackStyle As Cls2010Styles, _
                            ByRef outNewBoardSize As ImageSizingProperties, _
                            Optional ByVal AllowAddBorderToBgLayer As Boolean = False) As Boolean

        l_OKPressed = False

        ' The handlers are detached while the controls are filled, so setting the mode combo, the
        ' checkbox and the units control does not trigger RefreshSizeMode with half-loaded state.
        ' They are attached again just before ShowDialog.
        RemoveHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls
        RemoveHandler CmbChangeMode.SelectedIndexChanged, AddressOf CmbChangeMode_SelectedIndexChanged
        RemoveHandler ChkPreserveAspectRatio.CheckedChanged, AddressOf ChkPreserveAspectRatio_CheckedChanged
        

        l_AllowAddBorderToBgLayer = AllowAddBorderToBgLayer
        ' The form height is changed to hide or reveal the image-style group box, so that no empty
        ' space is left below the other controls.
        If l_AllowAddBorderToBgLayer = False Then
            Me.Height = 400
            GBImageStyle.Visible = False
        Else
            Me.Height = 495
            GBImageStyle.Visible = True
        End If

        ChkPreserveAspectRatio.Checked = False
        ' The combo's indexes 0 to 3 follow the ImageSizingMode order, as
        ' CmbChangeMode_SelectedIndexChanged maps them back.
        CmbChangeMode.SelectedIndex = CType(outNewBoardSize.SizingMode, Integer)
        CtlUnitsCombo1.InitControl()
        SolmeBexAlignSelect1.AlignmentValue = outNewBoardSize.Alignment.AlignmentMode
        l_CurSizeMode = outNewBoardSize.SizingMode
        l_SrcWiPx = outNewBoardSize.SrcWiPx
        l_SrcHePx = outNewBoardSize.SrcHePx
        If l_PrevSrcImage IsNot Nothing Then l_PrevSrcImage.Dispose()
        l_PrevSrcImage = PrevSrcImage.Clone
        ' Double division does not throw. A zero source width gives an infinite or NaN ratio
        ' instead of an error.
        l_AspectRatio = l_SrcHePx / l_SrcWiPx

        CtlUnitsCombo1.DPI = outNewBoardSize.DesDPI

        Select Case l_CurSizeMode
            Case ImageSizingMode.ModeAbsolute
                CtlWiVal.MinValue = 0.001
                CtlHeVal.MinValue = 0.001

                l_DesWiPx = outNewBoardSize.DesWi
                l_DesHePx = outNewBoardSize.DesHe

                CtlUnitsCombo1.WiInPixels = l_DesWiPx
                CtlUnitsCombo1.HeInPixels = l_DesHePx

                CtlDPIVal.Text = CtlUnitsCombo1.DPI
                CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
                CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits

            ' In Expand and Contract the boxes hold a difference from the source size. They start
            ' at zero, and the stored destination size is kept unchanged in l_DesWiPx/l_DesHePx.
            Case ImageSizingMode.Expand, ImageSizingMode.Contract
                CtlWiVal.MinValue = 0
                CtlHeVal.MinValue = 0.001

                l_DesWiPx = outNewBoardSize.DesWi
                l_DesHePx = outNewBoardSize.DesHe
                CtlUnitsCombo1.WiInPixels = 0
                CtlUnitsCombo1.HeInPixels = 0

                CtlDPIVal.Text = CtlUnitsCombo1.DPI
                CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
                CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits

            ' DesWi/DesHe hold percentages here. For example, a source 800 px wide with DesWi 50
            ' gives l_DesWiPx = 800 × 0.5 = 400.
            Case ImageSizingMode.ModeRelativPepercentage
                CtlWiVal.MinValue = 0.001
                CtlHeVal.MinValue = 0.001

                l_DesWiPx = outNewBoardSize.SrcWiPx * (outNewBoardSize.DesWi / 100)
                l_DesHePx = outNewBoardSize.SrcHePx * (outNewBoardSize.DesHe / 100)
                CtlUnitsCombo1.WiInPixels = l_DesWiPx
                CtlUnitsCombo1.HeInPixels = l_DesHePx

                CtlDPIVal.Text = CtlUnitsCombo1.DPI
                CtlWiVal.Text = outNewBoardSize.DesWi
                CtlHeVal.Text = outNewBoardSize.DesHe
        End Select

        CtlCombinedPicker1.InitForeBackStyles(l_ForeStyle, l_BackStyle, True)
        CtlCombinedPicker1.InitContentsFolders(AppDataRoot & "\Creative Contents\Styles\Misc", _
                                        AppDataRoot & "\Creative Contents\Gradients\Linear", _
                                        AppDataRoot & "\Creative Contents\Patterns\Image Based")
        ' Restores the last picker state that BtnOK_Click saved under this form's name.
        CtlCombinedPicker1.SetControlInfoFromDataStr(GetSetting(RegKeyBrandUser, Me.Name, "CtlCombinedPicker1", ""))

        ' The first refresh runs before the handlers are attached, so the boxes, offsets and
        ' preview are consistent when the dialog appears.
        RefreshSizeMode()
        AddHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls
        AddHandler CmbChangeMode.SelectedIndexChanged, AddressOf CmbChangeMode_SelectedIndexChanged
        AddHandler ChkPreserveAspectRatio.CheckedChanged, AddressOf ChkPreserveAspectRatio_CheckedChanged
        

        Me.ShowDialog()

        If l_OKPressed Then
            Dim theHourGlass As New ClsHourGlass

            outNewBoardSize.Alignment.AlignmentMode = SolmeBexAlignSelect1.AlignmentValue
            outNewBoardSize.Alignment.CustomAlignX = CtlOffsetX.Value
            outNewBoardSize.Alignment.CustomAlignY = CtlOffsetY.Value

            ' The text boxes are converted implicitly. DesWi/DesHe therefore receive whatever the
            ' current mode shows: an absolute size, a difference, or a percentage.
            outNewBoardSize.DesDPI = CtlDPIVal.Text
            outNewBoardSize.DesWi = CtlWiVal.Text
            outNewBoardSize.DesHe = CtlHeVal.Text
            outNewBoardSize.SizingMode = CType(CmbChangeMode.SelectedIndex, ImageSizingMode)
            outNewBoardSize.Units = CtlUnitsCombo1.UnitsClassRef.Units
            outNewBoardSize.ExpandBGLayer = ChkBackgroundLayer.Checked And l_AllowAddBorderToBgLayer

            ' The selected style is copied into BorderBGStyle rather than assigned, so later
            ' changes in the picker do not reach the caller's object.
            CtlCombinedPicker1.SelectedStyle.CloneStyleTo(outNewBoardSize.BorderBGStyle)

            AdjustBoardSize = True
        Else
            AdjustBoardSize = False
        End If
    End Function

    ''' <summary>
    ''' FitCtlWiHeValues = False recomputes offsets and preview but leaves the width/height text as
    ''' the user typed it. Callers pass False when only the alignment, offset or style changed.
    ''' </summary>
    Private Sub RefreshSizeMode(Optional ByVal FitCtlWiHeValues As Boolean = True)
        Select Case l_CurSizeMode
            Case ImageSizingMode.ModeAbsolute, ImageSizingMode.Expand, ImageSizingMode.Contract
                CtlUnitsCombo1.Visible = True
                LblUnits.Visible = True

                CtlDPIVal.Text = CtlUnitsCombo1.DPI
                If l_CurSizeMode = ImageSizingMode.ModeAbsolute Then
                    CtlWiVal.MinValue = 0.001
                    CtlHeVal.MinValue = 0.001

                    If FitCtlWiHeValues Then
                        CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
                        CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits
                    End If
                Else
                    ' Expand and Contract show differences, so negative entries are allowed, down
                    ' to the negated maximum.
                    CtlWiVal.MinValue = -CtlWiVal.MaxValue
                    CtlHeVal.MinValue = -CtlHeVal.MaxValue

                    ' A copy of the units object converts the source pixel size into the current
                    ' units, so the units combo's own width/height are left alone.
                    Dim l_TmpUnits As New ClsGeometricUnits
                    CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(l_TmpUnits)
                    l_TmpUnits.X_InPixels = l_SrcWiPx
                    l_TmpUnits.Y_InPixels = l_SrcHePx

                    If FitCtlWiHeValues Then
                        If l_CurSizeMode = ImageSizingMode.Expand Then
                            ' The box shows the destination minus the source. In pixels, a
                            ' destination of 1000 and a source of 800 shows 200.
                            CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits - l_TmpUnits.x_InCurrentUnits
                            CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits - l_TmpUnits.y_InCurrentUnits
                        End If

                        If l_CurSizeMode = ImageSizingMode.Contract Then
                            ' Negated, so a reduction shows as a positive number. A destination of
                            ' 600 from a source of 800 shows -(600 − 800) = 200.
                            CtlWiVal.Text = -(CtlUnitsCombo1.WiInDefUnits - l_TmpUnits.x_InCurrentUnits)
                            CtlHeVal.Text = -(CtlUnitsCombo1.HeInDefUnits - l_TmpUnits.y_InCurrentUnits)
                        End If
                    End If
                End If

            Case ImageSizingMode.ModeRelativPepercentage
                CtlWiVal.MinValue = 0.001
                CtlHeVal.MinValue = 0.001

                CtlUnitsCombo1.Visible = False
                LblUnits.Visible = False

                CtlDPIVal.Text = CtlUnitsCombo1.DPI

                If FitCtlWiHeValues Then
                    ' The destination size is re-expressed as a percent of the source with three
                    ' decimals. 400 of 800 px shows "50.000".
                    CtlWiVal.Text = Format$((l_DesWiPx / l_SrcWiPx) * 100, "0.000")
                    CtlHeVal.Text = Format$((l_DesHePx / l_SrcHePx) * 100, "0.000")
                End If


        End Select

        AutoCalcOffest()
        RefreshPreview()
    End Sub

    ''' <summary>
    ''' Fills the X/Y offset boxes, in the mode's own units, from the chosen alignment.
    ''' l_TmpWi/l_TmpHe is what the box value is compared with: the source size in absolute mode,
    ''' zero in Expand/Contract (the box already holds the difference), and 100 in percent mode.
    ''' </summary>
    Private Sub AutoCalcOffest()
        Dim l_TmpWi As Double
        Dim l_TmpHe As Double
        ' In Contract the box holds the positive amount removed, so the offset is negated.
        ' Centering with 200 removed gives an X offset of −100.
        Dim cMinus As Single = IIf(l_CurSizeMode = ImageSizingMode.Contract, -1, 1)
        Select Case l_CurSizeMode
            Case ImageSizingMode.ModeAbsolute

                Dim l_TmpUnits As New ClsGeometricUnits
                CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(l_TmpUnits)
                l_TmpUnits.X_InPixels = l_SrcWiPx
                l_TmpUnits.Y_InPixels = l_SrcHePx

                ' With a 1000 px destination and an 800 px source, centering gives (1000 − 800) /
                ' 2 = 100 and right alignment gives 200.
                l_TmpWi = l_TmpUnits.x_InCurrentUnits
                l_TmpHe = l_TmpUnits.y_InCurrentUnits

                ' The offset controls' range depends on the unit. Any unit not listed keeps its
                ' previous range.
                Select Case l_TmpUnits.Units
                    Case EnumUnitsName.Pixels
                        CtlOffsetX.MinValue = -5000
                        CtlOffsetX.MaxValue = 5000
                        CtlOffsetY.MinValue = -5000
                        CtlOffsetY.MaxValue = 5000
                    Case EnumUnitsName.Inches
                        CtlOffsetX.MinValue = -100
                        CtlOffsetX.MaxValue = 100
                        CtlOffsetY.MinValue = -100
                        CtlOffsetY.MaxValue = 100
                    Case EnumUnitsName.Centimeters
                        CtlOffsetX.MinValue = -300
                        CtlOffsetX.MaxValue = 300
                        CtlOffsetY.MinValue = -300
                        CtlOffsetY.MaxValue = 300
                End Select

            Case ImageSizingMode.Expand, ImageSizingMode.Contract

                Dim l_TmpUnits As New ClsGeometricUnits
                CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(l_TmpUnits)
                l_TmpUnits.X_InPixels = 0
                l_TmpUnits.Y_InPixels = 0
                l_TmpWi = l_TmpUnits.x_InCurrentUnits
                l_TmpHe = l_TmpUnits.y_InCurrentUnits

                Select Case l_TmpUnits.Units
                    Case EnumUnitsName.Pixels
                        CtlOffsetX.MinValue = -5000
                        CtlOffsetX.MaxValue = 5000
                        CtlOffsetY.MinValue = -5000
                        CtlOffsetY.MaxValue = 5000
                    Case EnumUnitsName.Inches
                        CtlOffsetX.MinValue = -100
                        CtlOffsetX.MaxValue = 100
                        CtlOffsetY.MinValue = -100
                        CtlOffsetY.MaxValue = 100
                    Case EnumUnitsName.Centimeters
                        CtlOffsetX.MinValue = -300
                        CtlOffsetX.MaxValue = 300
                        CtlOffsetY.MinValue = -300
                        CtlOffsetY.MaxValue = 300
                End Select

            ' Offsets in percent mode are percents of the source size. At 150% centered, the
            ' offset is (150 − 100) / 2 = 25, which RefreshPreview turns into 25% of the source
            ' width.
            Case ImageSizingMode.ModeRelativPepercentage
                l_TmpWi = 100
                l_TmpHe = 100
                CtlOffsetX.MinValue = -200
                CtlOffsetX.MaxValue = 200
                CtlOffsetY.MinValue = -200
                CtlOffsetY.MaxValue = 200
        End Select

        'Set the offsets according to the align value
        Select Case SolmeBexAlignSelect1.AlignmentValue
            Case PPPContentAlignment.TopLeft
                CtlOffsetX.Value = 0
                CtlOffsetY.Value = 0
            Case PPPContentAlignment.TopCenter
                CtlOffsetX.Value = ((CType(CtlWiVal.Text, Double)) - l_TmpWi) / 2 * cMinus
                CtlOffsetY.Value = 0
            Case PPPContentAlignment.TopRight
                CtlOffsetX.Value = ((CType(CtlWiVal.Text, Double)) - l_TmpWi) * cMinus
                CtlOffsetY.Value = 0
            Case PPPContentAlignment.MiddleLeft
                CtlOffsetX.Value = 0
                CtlOffsetY.Value = ((CType(CtlHeVal.Text, Double)) - l_TmpHe) / 2 * cMinus
            Case PPPContentAlignment.MiddleCenter
                CtlOffsetX.Value = ((CType(CtlWiVal.Text, Double)) - l_TmpWi) / 2 * cMinus
                CtlOffsetY.Value = ((CType(CtlHeVal.Text, Double)) - l_TmpHe) / 2 * cMinus
            Case PPPContentAlignment.MiddleRight
                CtlOffsetX.Value = ((CType(CtlWiVal.Text, Double)) - l_TmpWi) * cMinus
                CtlOffsetY.Value = ((CType(CtlHeVal.Text, Double)) - l_TmpHe) / 2 * cMinus
            Case PPPContentAlignment.BottomLeft
                CtlOffsetX.Value = 0
                CtlOffsetY.Value = ((CType(CtlHeVal.Text, Double)) - l_TmpHe) * cMinus
            Case PPPContentAlignment.BottomCenter
                CtlOffsetX.Value = ((CType(CtlWiVal.Text, Double)) - l_TmpWi) / 2 * cMinus
                CtlOffsetY.Value = ((CType(CtlHeVal.Text, Double)) - l_TmpHe) * cMinus
            Case PPPContentAlignment.BottomRight
                CtlOffsetX.Value = ((CType(CtlWiVal.Text, Double)) - l_TmpWi) * cMinus
                CtlOffsetY.Value = ((CType(CtlHeVal.Text, Double)) - l_TmpHe) * cMinus
            ' Custom and any other alignment leave the offsets as they are, which is how manual
            ' offsets survive a refresh.
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Any runtime error jumps to Canceled, so the refresh ends without drawing the rest and
    ''' without a message.
    ''' </summary>
    Private Sub RefreshPreview()

        On Error GoTo Canceled

        If CtlCombinedPicker1.SelectedStyle Is Nothing = False Then

            ' Fits the destination into the picture box, width first. A 1000×500 destination in a
            ' 200×150 box gives scale 5 and 200×100. A 500×1000 destination gives a height of 400,
            ' so it is clamped to 150, with scale 6.667 and width 75.
            Dim l_DispW As Double = PicPreview.Width
            Dim l_DispScale As Double = l_DesWiPx / l_DispW
            Dim l_DispH As Double = l_DesHePx / l_DispScale

            If l_DispH > PicPreview.Height Then
                l_DispH = PicPreview.Height
                l_DispScale = l_DesHePx / l_DispH
                l_DispW = l_DesWiPx / l_DispScale
            End If

            Dim l_NewAreaX As Double
            Dim l_NewAreaY As Double
            ' The offset is converted to pixels through a copy of the units object, or from a
            ' percent of the source in percent mode, and then divided by the display scale.
            Select Case l_CurSizeMode
                Case ImageSizingMode.ModeAbsolute
                    Dim l_TmpUnits As New ClsGeometricUnits
                    CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(l_TmpUnits)
                    l_TmpUnits.x_InCurrentUnits = CtlOffsetX.Value
                    l_TmpUnits.y_InCurrentUnits = CtlOffsetY.Value
                    l_NewAreaX = l_TmpUnits.X_InPixels / l_DispScale
                    l_NewAreaY = l_TmpUnits.Y_InPixels / l_DispScale

                Case ImageSizingMode.Expand, ImageSizingMode.Contract
                    Dim l_TmpUnits As New ClsGeometricUnits
                    CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(l_TmpUnits)
                    l_TmpUnits.x_InCurrentUnits = CtlOffsetX.Value
                    l_TmpUnits.y_InCurrentUnits = CtlOffsetY.Value
                    l_NewAreaX = l_TmpUnits.X_InPixels / l_DispScale
                    l_NewAreaY = l_TmpUnits.Y_InPixels / l_DispScale

                Case ImageSizingMode.ModeRelativPepercentage
                    l_NewAreaX = (CtlOffsetX.Value / 100 * l_SrcWiPx) / l_DispScale
                    l_NewAreaY = (CtlOffsetY.Value / 100 * l_SrcHePx) / l_DispScale
            End Select

            Dim l_DispSrcImgWi As Double = l_SrcWiPx / l_DispScale
            Dim l_DispSrcImgHe As Double = l_SrcHePx / l_DispScale

            ' The new bitmap is assigned before the old one is disposed, so the picture box never
            ' holds a disposed image.
            Dim l_OldPrevImage As Image = PicPreview.Image
            PicPreview.Image = New Bitmap(CType(l_DispW, Integer), CType(l_DispH, Integer), System.Drawing.Imaging.PixelFormat.Format24bppRgb)
            If l_OldPrevImage IsNot Nothing Then l_OldPrevImage.Dispose()

            Dim main2010Draw As New Cls2010GdiPlusDraw
            main2010Draw.SetImageBitmap(PicPreview.Image)
            main2010Draw.DrawTransparentBG_Bmp(0, 0, PicPreview.Image.Width, PicPreview.Image.Height)

            Dim l_GFX As Graphics
            l_GFX = Graphics.FromImage(PicPreview.Image)

            Dim l_PrevStyle As New Cls2010Styles(True)
            CtlCombinedPicker1.SelectedStyle.CloneStyleTo(l_PrevStyle)

            ' The background style is drawn at the full preview size only when the border option
            ' is both checked and allowed for this call.
            If ChkBackgroundLayer.Checked And l_AllowAddBorderToBgLayer Then
                l_PrevStyle.PrevImageW = CType(l_DispW, Integer)
                l_PrevStyle.PrevImageH = CType(l_DispH, Integer)

                l_GFX.DrawImage(l_PrevStyle.GetStylePreview(True), 0, 0)
            End If

            Dim FromArea As Rectangle = New Rectangle(0, 0, l_SrcWiPx, l_SrcHePx)
            ' The rectangle is made one pixel smaller, so the outline drawn on it with inset pens
            ' stays inside the image area.
            Dim ToArea As Rectangle = New Rectangle(l_NewAreaX, l_NewAreaY, l_DispSrcImgWi - 1, l_DispSrcImgHe - 1)

            l_GFX.DrawImage(l_PrevSrcImage, ToArea, FromArea, GraphicsUnit.Pixel)

            Dim l_PenBlk As New Pen(Brushes.Black, 1)
            Dim l_PenWht As New Pen(Brushes.White, 1)

            l_PenBlk.Alignment = System.Drawing.Drawing2D.PenAlignment.Inset
            l_PenWht.Alignment = System.Drawing.Drawing2D.PenAlignment.Inset

            ' A dashed white line over a solid black one keeps the outline visible on both light
            ' and dark backgrounds.
            l_PenWht.DashStyle = Drawing2D.DashStyle.Dash

            l_GFX.DrawRectangle(l_PenBlk, ToArea)
            l_GFX.DrawRectangle(l_PenWht, ToArea)

            l_PenBlk.Dispose()
            l_PenWht.Dispose()
            l_GFX.Dispose()

            PicPreview.Refresh()

            l_PrevStyle.Dispose()
            l_PrevStyle = Nothing
        End If

Canceled:

    End Sub

    ''' <summary>
    ''' A mode change resets the alignment to centered, and RefreshSizeMode then rewrites the boxes
    ''' in the new mode's terms.
    ''' </summary>
    Private Sub CmbChangeMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Select Case CmbChangeMode.SelectedIndex
            Case 0
                l_CurSizeMode = ImageSizingMode.ModeAbsolute
            Case 1
                l_CurSizeMode = ImageSizingMode.Expand
            Case 2
                l_CurSizeMode = ImageSizingMode.Contract
            Case 3
                l_CurSizeMode = ImageSizingMode.ModeRelativPepercentage
        End Select

        SolmeBexAlignSelect1.AlignmentValue = PPPContentAlignment.MiddleCenter

        RefreshSizeMode()
    End Sub

    ''' <summary>
    ''' Raised by the units control. It recenters the image and refits every box in the new units.
    ''' </summary>
    Private Sub CtlUnitsCombo1_UpdateRelatedControls()
        SolmeBexAlignSelect1.AlignmentValue = PPPContentAlignment.MiddleCenter

        RefreshSizeMode()
    End Sub

    Private Sub CtlDPI_PopupNewValueSelected(ByVal l_NewValue As Single)
        CtlUnitsCombo1.DPI = CType(CtlDPIVal.Text, Double)

    End Sub
    ''' <summary>
    ''' Turns the typed width into l_DesWiPx according to the mode. The units control's width is
    ''' used as a scratch converter from units to pixels.
    ''' </summary>
    Private Sub CtlWiVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlWiVal.NewValueSelected

        Select Case l_CurSizeMode
            Case ImageSizingMode.ModeAbsolute
                CtlUnitsCombo1.WiInDefUnits = CType(CtlWiVal.Text, Double)
                l_DesWiPx = CtlUnitsCombo1.WiInPixelsDBL
            Case ImageSizingMode.Expand
                CtlUnitsCombo1.WiInDefUnits = CType(CtlWiVal.Text, Double)
                ' Expand: the pixel difference plus the source width. Typing 200 px on an 800 px
                ' source gives 1000.
                CtlUnitsCombo1.WiInPixels += l_SrcWiPx
                l_DesWiPx = CtlUnitsCombo1.WiInPixelsDBL
            Case ImageSizingMode.Contract
                CtlUnitsCombo1.WiInDefUnits = CType(CtlWiVal.Text, Double)
                ' Contract: the source width minus the typed reduction. Typing 200 px on 800 gives
                ' 600.
                CtlUnitsCombo1.WiInPixels = l_SrcWiPx - CtlUnitsCombo1.WiInPixels
                l_DesWiPx = CtlUnitsCombo1.WiInPixelsDBL
            Case ImageSizingMode.ModeRelativPepercentage
                ' Format$ rounds to three decimals before the string is converted back. 50% of 801
                ' px gives 400.5.
                l_DesWiPx = Format$((CType(CtlWiVal.Text, Double) / 100 * l_SrcWiPx), "0.000")
                CtlUnitsCombo1.WiInPixelsDBL = l_DesWiPx
        End Select

        If ChkPreserveAspectRatio.Checked Then
            l_DesHePx = l_AspectRatio * l_DesWiPx
            CtlUnitsCombo1.HeInPixelsDBL = l_DesHePx
        End If

        ' The boxes are refitted only when aspect linking changed the other dimension. Otherwise
        ' the typed text is left untouched.
        RefreshSizeMode(ChkPreserveAspectRatio.Checked)
    End Sub
    ''' <summary>
    ''' Mirrors the width handler for height. When aspect ratio is preserved, the width is derived
    ''' by dividing by the ratio.
    ''' </summary>
    Private Sub CtlHeVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlHeVal.NewValueSelected

        Select Case l_CurSizeMode
            Case ImageSizingMode.ModeAbsolute
                CtlUnitsCombo1.HeInDefUnits = CType(CtlHeVal.Text, Double)
                l_DesHePx = CtlUnitsCombo1.HeInPixelsDBL
            Case ImageSizingMode.Expand
                CtlUnitsCombo1.HeInDefUnits = CType(CtlHeVal.Text, Double)
                CtlUnitsCombo1.HeInPixels += l_SrcHePx
                l_DesHePx = CtlUnitsCombo1.HeInPixelsDBL
            Case ImageSizingMode.Contract
                CtlUnitsCombo1.HeInDefUnits = CType(CtlHeVal.Text, Double)
                CtlUnitsCombo1.HeInPixels = l_SrcHePx - CtlUnitsCombo1.HeInPixels
                l_DesHePx = CtlUnitsCombo1.HeInPixelsDBL
            Case ImageSizingMode.ModeRelativPepercentage
                l_DesHePx = Format$((CType(CtlHeVal.Text, Double) / 100 * l_SrcHePx), "0.000")
                CtlUnitsCombo1.HeInPixelsDBL = l_DesHePx
        End Select

        If ChkPreserveAspectRatio.Checked Then
            l_DesWiPx = l_DesHePx / l_AspectRatio
            CtlUnitsCombo1.WiInPixelsDBL = l_DesWiPx
        End If

        RefreshSizeMode(ChkPreserveAspectRatio.Checked)
    End Sub

    ''' <summary>
    ''' Changing the DPI updates the units control only. Nothing is refreshed until the next size or
    ''' mode event.
    ''' </summary>
    Private Sub CtlDPIVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlDPIVal.NewValueSelected
        CtlUnitsCombo1.DPI = CType(CtlDPIVal.Text, Double)
    End Sub

    ''' <summary>
    ''' Turning the link on recomputes the height from the current width. Turning it off keeps both
    ''' values.
    ''' </summary>
    Private Sub ChkPreserveAspectRatio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If ChkPreserveAspectRatio.Checked Then
            l_DesHePx = l_AspectRatio * l_DesWiPx
            CtlUnitsCombo1.HeInPixels = l_DesHePx
        End If

        RefreshSizeMode()
    End Sub



    ''' <summary>
    ''' Alignment and style changes do not touch the sizes, so only offsets and preview are
    ''' refreshed.
    ''' </summary>
    Private Sub SolmeBexAlignSelect1_AlignmentChanged(ByVal NewAlignment As TelviNix.MdlDeclare1.PPPContentAlignment) Handles SolmeBexAlignSelect1.AlignmentChanged
        RefreshSizeMode(False)
    End Sub

    Private Sub CtlCombinedPicker1_SelectedStyleChanged(ByRef l_NewStyle As TelviNix.Cls2010Styles) Handles CtlCombinedPicker1.SelectedStyleChanged
        RefreshSizeMode(False)
    End Sub

    ''' <summary>
    ''' Any manual change to an offset switches the alignment to Custom, so AutoCalcOffest keeps the
    ''' value instead of overwriting it.
    ''' </summary>
    Private Sub CtlOffsetXY_UserSelectedNewValue(ByVal l_NewSelectedValue As Single) Handles CtlOffsetY.UserSelectedNewValue, CtlOffsetY.UserScrollsValuesStable, CtlOffsetY.UserScrollsValues, CtlOffsetX.UserSelectedNewValue, CtlOffsetX.UserScrollsValuesStable, CtlOffsetX.UserScrollsValues

        SolmeBexAlignSelect1.AlignmentValue = PPPContentAlignment.Custom
        RefreshSizeMode(False)
    End Sub

    ''' <summary>
    ''' Drag state. The mouse position and the offsets at the moment the button went down, so each
    ''' move applies the total drag distance from that start point.
    ''' </summary>
    Dim MouseDragStarted As Boolean = False
    Dim MouseDownX As Integer
    Dim MouseDownY As Integer
    Dim MouseDownOffX As Integer
    Dim MouseDownOffY As Integer
    Private Sub PicPreview_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPreview.MouseDown
        MouseDownX = e.X
        MouseDownY = e.Y

        MouseDownOffX = CType(CtlOffsetX.Value, Integer)
        MouseDownOffY = CType(CtlOffsetY.Value, Integer)
        MouseDragStarted = True
    End Sub

    Private Sub PicPreview_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPreview.MouseMove
        If MouseDragStarted = False Then Exit Sub

        ' Screen pixels are scaled to the offset unit: ×3 for pixels, ÷15 for inches, ÷10 for
        ' other units, ÷3 for percent. A 30-pixel drag in inches moves the offset by 2.
        Select Case l_CurSizeMode
            Case ImageSizingMode.ModeAbsolute, ImageSizingMode.Expand, ImageSizingMode.Contract

                Select Case CtlUnitsCombo1.UnitsClassRef.Units
                    Case EnumUnitsName.Pixels
                        CtlOffsetX.Value = Math.Round(MouseDownOffX + ((e.X - MouseDownX) * 3), 2)
                        CtlOffsetY.Value = Math.Round(MouseDownOffY + ((e.Y - MouseDownY) * 3), 2)
                    Case EnumUnitsName.Inches
                        CtlOffsetX.Value = Math.Round(MouseDownOffX + ((e.X - MouseDownX) / 15), 2)
                        CtlOffsetY.Value = Math.Round(MouseDownOffY + ((e.Y - MouseDownY) / 15), 2)
                    Case Else
                        CtlOffsetX.Value = Math.Round(MouseDownOffX + ((e.X - MouseDownX) / 10), 2)
                        CtlOffsetY.Value = Math.Round(MouseDownOffY + ((e.Y - MouseDownY) / 10), 2)
                End Select


            Case ImageSizingMode.ModeRelativPepercentage
                CtlOffsetX.Value = Math.Round(MouseDownOffX + ((e.X - MouseDownX) / 3), 2)
                CtlOffsetY.Value = Math.Round(MouseDownOffY + ((e.Y - MouseDownY) / 3), 2)
        End Select

        SolmeBexAlignSelect1.AlignmentValue = PPPContentAlignment.Custom
        RefreshSizeMode()
    End Sub
    Private Sub PicPreview_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicPreview.MouseUp
        MouseDragStarted = False
    End Sub

    ''' <summary>
    ''' Hide ends the modal ShowDialog in AdjustBoardSize without closing the form, so the instance
    ''' can be shown again.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        l_OKPressed = False
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The style popup is closed first, so the picker's selected style is settled before
    ''' AdjustBoardSize copies it. The entered values are stored under this form's name.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        CtlCombinedPicker1.CloseStylePopup()
        l_OKPressed = True

        SaveFormSizeAndLocation(Me)

        SaveSetting(RegKeyBrandUser, Me.Name, "CtlWiVal", CtlWiVal.Text)
        SaveSetting(RegKeyBrandUser, Me.Name, "CtlHeVal", CtlHeVal.Text)
        SaveSetting(RegKeyBrandUser, Me.Name, "CtlUnitsCombo1", CType(CtlUnitsCombo1.SelectedIndex, String))
        SaveSetting(RegKeyBrandUser, Me.Name, "CtlDPIVal", CtlDPIVal.Text)
        SaveSetting(RegKeyBrandUser, Me.Name, "CtlCombinedPicker1", CtlCombinedPicker1.GetControlInfoDataStr)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' The style picker is usable only while the border-on-background option is checked. The
    ''' preview is redrawn to add or remove that layer.
    ''' </summary>
    Private Sub ChkBackgroundLayer_CheckedChanged(sender As Object, e As EventArgs) Handles ChkBackgroundLayer.CheckedChanged
        CtlCombinedPicker1.Enabled = ChkBackgroundLayer.Checked
        RefreshSizeMode(True)
    End Sub
End Class
