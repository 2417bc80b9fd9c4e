' A modal dialog where the user picks an image's new size as an absolute size, an expansion, a
' contraction or a percentage, along with DPI, resize scope and resampling algorithm. ResizeImage
' fills the controls from the passed ImageSizingProperties with most handlers detached, reattaches
' them, shows the dialog, and after OK writes the choices back into that same structure. The
' target size is held in pixels in l_DesWiPx/l_DesHePx and in CtlUnitsCombo1. The width and height
' boxes only display it, and RefreshSizeMode refills them to suit the current mode. Each edit is
' converted to pixels, mirrored to the other side through l_AspectRatio when the lock is on, and
' then shown again.
Imports System.Drawing.Drawing2D

Public Class FrmResizeImage
    ''' <summary>
    ''' Set only by BtnOK_Click; ResizeImage clears it before showing the dialog and reads it
    ''' afterwards to decide its return value.
    ''' </summary>
    Dim l_OKPressed As Boolean = False
    Dim l_AllowAddBorderToBgLayer As Boolean

    ''' <summary>
    ''' Source height over source width, fixed per ResizeImage call, so locking the aspect always
    ''' restores the source proportions; 800x600 gives 0.75.
    ''' </summary>
    Dim l_AspectRatio As Double = 1
    ''' <summary>
    ''' The mode the width and height boxes are expressed in; CmbChangeMode index 0 to 3 maps to
    ''' Absolute, Expand, Contract and Percentage.
    ''' </summary>
    Dim l_CurSizeMode As ImageSizingMode
    ''' <summary>
    ''' Source size in pixels, the base for the Expand, Contract and percentage arithmetic.
    ''' </summary>
    Dim l_SrcWiPx As Double
    Dim l_SrcHePx As Double
    ''' <summary>
    ''' Target size in pixels, the one value that every mode converts to and from.
    ''' </summary>
    Dim l_DesWiPx As Double
    Dim l_DesHePx As Double

    Private Sub FrmBoardSize_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplySkin(Me)
        LoadFormSizeAndLocation(Me, False, True)
    End Sub
    ''' <summary>
    ''' Puts the cursor in the width box each time the dialog is activated.
    ''' </summary>
    Private Sub FrmCreateNew_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        CtlWiVal.Focus()
    End Sub

    Public Function ResizeImage(ByRef RelatedPPPImage As CtlPPPImager, ByRef outNewBoardSize As ImageSizingProperties) As Boolean
        l_OKPressed = False
        ' Handlers stay detached while the controls are filled, so setting SelectedIndex, Checked
        ' and the unit values does not run RefreshSizeMode or the aspect logic on half-set state.
        ' CmbResizeType's Handles clause is not detached.
        RemoveHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls
        RemoveHandler CmbChangeMode.SelectedIndexChanged, AddressOf CmbChangeMode_SelectedIndexChanged

        RemoveHandler ChkPreserveAspectRatio.CheckedChanged, AddressOf ChkPreserveAspectRatio_CheckedChanged

        RemoveHandler CmbResizeAlgorithm.SelectedIndexChanged, AddressOf CmbResizeAlgorithm_SelectedIndexChanged


        ChkPreserveAspectRatio.Checked = True

        ChkResizeVectorialRelateds.Checked = True
        ChkResizeFonts.Checked = True
        ChkResizeEffectsLevel.Checked = True

        ' Uses the enum's numeric value directly as the combo index, the same order
        ' CmbChangeMode_SelectedIndexChanged maps back.
        CmbChangeMode.SelectedIndex = outNewBoardSize.SizingMode


        CtlUnitsCombo1.InitControl()

        l_CurSizeMode = outNewBoardSize.SizingMode

        l_SrcWiPx = outNewBoardSize.SrcWiPx
        l_SrcHePx = outNewBoardSize.SrcHePx
        ' SrcWiPx must be non-zero for this ratio to be finite.
        l_AspectRatio = l_SrcHePx / l_SrcWiPx
        CtlUnitsCombo1.DPI = outNewBoardSize.DesDPI

        Select Case l_CurSizeMode
            ' In absolute mode DesWi/DesHe are already pixel sizes.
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

            ' Here DesWi/DesHe are an amount in the combo's units: they are loaded as a size,
            ' turned into pixels, then added to or subtracted from the source. For example, with
            ' an 800 px source, Expand by 200 gives 1000 px and Contract by 100 gives 700 px.
            Case ImageSizingMode.Expand, ImageSizingMode.Contract

                CtlWiVal.MinValue = 0
                CtlHeVal.MinValue = 0.001
                l_DesWiPx = outNewBoardSize.DesWi
                l_DesHePx = outNewBoardSize.DesHe


                CtlUnitsCombo1.WiInDefUnits = outNewBoardSize.DesWi
                CtlUnitsCombo1.HeInDefUnits = outNewBoardSize.DesHe
                If l_CurSizeMode = ImageSizingMode.Expand Then
                    CtlUnitsCombo1.WiInPixels = l_SrcWiPx + CtlUnitsCombo1.WiInPixels
                    CtlUnitsCombo1.HeInPixels = l_SrcHePx + CtlUnitsCombo1.HeInPixels
                Else
                    CtlUnitsCombo1.WiInPixels = l_SrcWiPx - CtlUnitsCombo1.WiInPixels
                    CtlUnitsCombo1.HeInPixels = l_SrcHePx - CtlUnitsCombo1.HeInPixels
                End If
                l_DesWiPx = CtlUnitsCombo1.WiInPixelsDBL
                l_DesHePx = CtlUnitsCombo1.HeInPixelsDBL
                CtlDPIVal.Text = CtlUnitsCombo1.DPI
                CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
                CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits

            ' DesWi/DesHe are percentages of the source: 50 on an 800 px width gives 400 px.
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
        ' True makes the boxes be rewritten in the mode's own terms, such as the difference for
        ' Expand/Contract.
        RefreshSizeMode(True)

        ' "Selected Area" is added only when the incoming scope is already the selected area or
        ' the imager reports a selected area. Indices 0 and 1 are the same in both lists, so the
        ' index mapping below and after OK stays consistent.
        CmbResizeType.Items.Clear()
        If Not outNewBoardSize.ResizeType = RenderPreviewImageMode.ModeSelectedArea And RelatedPPPImage.SelectedArea = False Then
            CmbResizeType.Items.Add("Selected Layers and Objects")
            CmbResizeType.Items.Add("EntireImage (Canvas)")

        Else
            CmbResizeType.Items.Add("Selected Layers and Objects")
            CmbResizeType.Items.Add("EntireImage (Canvas)")
            CmbResizeType.Items.Add("Selected Area")

        End If
        ' This fires CmbResizeType_SelectedIndexChanged, which enables or disables the DPI box and
        ' the advanced panel to suit the incoming scope.
        Select Case outNewBoardSize.ResizeType
            Case RenderPreviewImageMode.ModeSelectedLayers
                CmbResizeType.SelectedIndex = 0
            Case RenderPreviewImageMode.ModeEntireImage
                CmbResizeType.SelectedIndex = 1
            Case RenderPreviewImageMode.ModeSelectedArea
                CmbResizeType.SelectedIndex = 2
        End Select

        Dim l_PPPComboItem As ClsPPPComboItem

        ' Each item carries its InterpolationMode as Value, which is read back after OK. The
        ' "Smart" entry carries 0, and index 0 makes it the default.
        CmbResizeAlgorithm.Items.Clear()
        l_PPPComboItem = New ClsPPPComboItem("Smart (Vectorial)", 0)
        CmbResizeAlgorithm.Items.Add(l_PPPComboItem)
        l_PPPComboItem = New ClsPPPComboItem("Nearest Neighbor", InterpolationMode.NearestNeighbor)
        CmbResizeAlgorithm.Items.Add(l_PPPComboItem)
        l_PPPComboItem = New ClsPPPComboItem("Low (Raster)", InterpolationMode.Low)
        CmbResizeAlgorithm.Items.Add(l_PPPComboItem)
        l_PPPComboItem = New ClsPPPComboItem("High (Raster)", InterpolationMode.High)
        CmbResizeAlgorithm.Items.Add(l_PPPComboItem)
        l_PPPComboItem = New ClsPPPComboItem("Bilinear (Raster)", InterpolationMode.Bilinear)
        CmbResizeAlgorithm.Items.Add(l_PPPComboItem)
        l_PPPComboItem = New ClsPPPComboItem("High Quality Bilinear (Raster)", InterpolationMode.HighQualityBilinear)
        CmbResizeAlgorithm.Items.Add(l_PPPComboItem)
        l_PPPComboItem = New ClsPPPComboItem("Bicubic (Raster)", InterpolationMode.Bicubic)
        CmbResizeAlgorithm.Items.Add(l_PPPComboItem)
        l_PPPComboItem = New ClsPPPComboItem("High Quality Bicubic (Raster)", InterpolationMode.HighQualityBicubic)
        CmbResizeAlgorithm.Items.Add(l_PPPComboItem)
        CmbResizeAlgorithm.SelectedIndex = 0

        AddHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls
        AddHandler CmbChangeMode.SelectedIndexChanged, AddressOf CmbChangeMode_SelectedIndexChanged

        AddHandler ChkPreserveAspectRatio.CheckedChanged, AddressOf ChkPreserveAspectRatio_CheckedChanged

        AddHandler CmbResizeAlgorithm.SelectedIndexChanged, AddressOf CmbResizeAlgorithm_SelectedIndexChanged

        ' OK and Cancel close the form, which ShowDialog keeps. Closing it any other way leaves
        ' l_OKPressed False, so the call returns False.
        ShowDialog()
        If l_OKPressed = True Then
            Dim l_HourGlass As New ClsHourGlass
            ' The box text is stored rather than l_DesWiPx, so DesWi/DesHe come back in the chosen
            ' mode's terms (size in units, difference, or percent), with Units recording the
            ' units.
            outNewBoardSize.DesDPI = CtlDPIVal.Text
            outNewBoardSize.DesWi = CtlWiVal.Text
            outNewBoardSize.DesHe = CtlHeVal.Text
            outNewBoardSize.SizingMode = CmbChangeMode.SelectedIndex
            outNewBoardSize.Units = CtlUnitsCombo1.UnitsClassRef.Units
            outNewBoardSize.ResizeBitmapAlgorithm = CType(CmbResizeAlgorithm.SelectedItem, ClsPPPComboItem).Value
            outNewBoardSize.ResizeVectorialRelateds = ChkResizeVectorialRelateds.Checked
            outNewBoardSize.ResizeTextFonts = ChkResizeFonts.Checked
            outNewBoardSize.ResizeEffectsLevel = ChkResizeEffectsLevel.Checked

            ' Indices map back to RenderPreviewImageMode in the order the combo was filled.
            Select Case CmbResizeType.SelectedIndex

                Case 0
                    outNewBoardSize.ResizeType = RenderPreviewImageMode.ModeSelectedLayers
                Case 1
                    outNewBoardSize.ResizeType = RenderPreviewImageMode.ModeEntireImage
                Case 2
                    outNewBoardSize.ResizeType = RenderPreviewImageMode.ModeSelectedArea
            End Select

            ResizeImage = True
        Else
            ResizeImage = False
        End If
    End Function

    ''' <summary>
    ''' Sets box ranges, unit visibility and DPI for the current mode, and rewrites the boxes from
    ''' CtlUnitsCombo1 only when FitCtlWiHeValues is True. With False, typed text is left as it is.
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
                    ' Expand and Contract allow negative amounts, bounded by each box's own
                    ' maximum.
                    CtlWiVal.MinValue = -CtlWiVal.MaxValue
                    CtlHeVal.MinValue = -CtlHeVal.MaxValue
                    ' A copy of the combo's unit settings loaded with the source size, so the
                    ' source can be expressed in the target's units and subtracted from it without
                    ' changing the combo.
                    Dim l_UnitsClassRef As New ClsGeometricUnits

                    CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(l_UnitsClassRef)
                    l_UnitsClassRef.X_InPixels = l_SrcWiPx
                    l_UnitsClassRef.Y_InPixels = l_SrcHePx

                    If FitCtlWiHeValues Then
                        If l_CurSizeMode = ImageSizingMode.Expand Then
                            ' Shows target minus source: a 1000 px target on an 800 px source
                            ' shows 200 when the units are pixels.
                            CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits - l_UnitsClassRef.x_InCurrentUnits
                            CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits - l_UnitsClassRef.y_InCurrentUnits
                        End If
                        If l_CurSizeMode = ImageSizingMode.Contract Then
                            ' Shows source minus target: a 700 px target on an 800 px source shows
                            ' 100.
                            CtlWiVal.Text = -(CtlUnitsCombo1.WiInDefUnits - l_UnitsClassRef.x_InCurrentUnits)
                            CtlHeVal.Text = -(CtlUnitsCombo1.HeInDefUnits - l_UnitsClassRef.y_InCurrentUnits)
                        End If
                    End If
                End If
            Case ImageSizingMode.ModeRelativPepercentage
                CtlWiVal.MinValue = 0.001
                CtlHeVal.MinValue = 0.001
                CtlUnitsCombo1.Visible = False
                LblUnits.Visible = False

                CtlDPIVal.Text = CtlUnitsCombo1.DPI

                If FitCtlWiHeValues = True Then
                    ' Taken from the pixel fields rather than the combo: 400 of 800 shows
                    ' "50.000".
                    CtlWiVal.Text = Format(l_DesWiPx / l_SrcWiPx * 100, "0.000")
                    CtlHeVal.Text = Format(l_DesHePx / l_SrcHePx * 100, "0.000")
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs only after ResizeImage reattaches it. Changing the mode leaves the pixel target alone
    ''' and only changes how it is shown.
    ''' </summary>
    Private Sub CmbChangeMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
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
        RefreshSizeMode()
    End Sub

    ''' <summary>
    ''' Raised by the units combo once reattached; shows the size again in the newly chosen units.
    ''' </summary>
    Private Sub CtlUnitsCombo1_UpdateRelatedControls()
        RefreshSizeMode()
    End Sub

    Private Sub CtlDPI_PopupNewValueSelected(ByVal l_NewValue As Single)
        CtlUnitsCombo1.DPI = CtlDPIVal.Text
    End Sub

    ''' <summary>
    ''' Turns the typed width into a target pixel width for the current mode. With the aspect locked
    ''' it then derives the height: at ratio 0.75, a 1000 px width gives 750 px.
    ''' </summary>
    Private Sub CtlWiVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlWiVal.NewValueSelected
        Select Case l_CurSizeMode
            Case ImageSizingMode.ModeAbsolute
                CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text
                l_DesWiPx = CtlUnitsCombo1.WiInPixelsDBL

            Case ImageSizingMode.Expand
                CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text
                CtlUnitsCombo1.WiInPixels = l_SrcWiPx + CtlUnitsCombo1.WiInPixels
                l_DesWiPx = CtlUnitsCombo1.WiInPixelsDBL

            Case ImageSizingMode.Contract
                CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text
                CtlUnitsCombo1.WiInPixels = l_SrcWiPx - CtlUnitsCombo1.WiInPixels
                l_DesWiPx = CtlUnitsCombo1.WiInPixelsDBL


            Case ImageSizingMode.ModeRelativPepercentage
                ' Rounded to three decimals through Format's string, then converted back to Double
                ' on assignment.
                l_DesWiPx = Format(CtlWiVal.Text / 100 * l_SrcWiPx, "0.000")
                CtlUnitsCombo1.WiInPixelsDBL = l_DesWiPx

        End Select

        If ChkPreserveAspectRatio.Checked Then
            l_DesHePx = l_AspectRatio * l_DesWiPx
            CtlUnitsCombo1.HeInPixelsDBL = l_DesHePx
        End If
        ' Both boxes are refilled only when the aspect is locked, because only then has the height
        ' changed too. Otherwise the typed text stays.
        RefreshSizeMode(ChkPreserveAspectRatio.Checked)
    End Sub

    ''' <summary>
    ''' Mirror of the width handler: with the aspect locked, width is height divided by the ratio,
    ''' so 600 px at 0.75 gives 800 px.
    ''' </summary>
    Private Sub CtlHeVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlHeVal.NewValueSelected
        Select Case l_CurSizeMode
            Case ImageSizingMode.ModeAbsolute
                CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text
                l_DesHePx = CtlUnitsCombo1.HeInPixelsDBL
            Case ImageSizingMode.Expand
                CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text
                CtlUnitsCombo1.HeInPixels = l_SrcHePx + CtlUnitsCombo1.HeInPixels
                l_DesHePx = CtlUnitsCombo1.HeInPixelsDBL
            Case ImageSizingMode.Contract
                CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text
                CtlUnitsCombo1.HeInPixels = l_SrcHePx - CtlUnitsCombo1.HeInPixels
                l_DesHePx = CtlUnitsCombo1.HeInPixelsDBL
            Case ImageSizingMode.ModeRelativPepercentage
                l_DesHePx = Format(CtlHeVal.Text / 100 * l_SrcHePx, "0.000")
                CtlUnitsCombo1.HeInPixelsDBL = l_DesHePx
        End Select

        If ChkPreserveAspectRatio.Checked Then
            l_DesWiPx = l_DesHePx / l_AspectRatio
            CtlUnitsCombo1.WiInPixelsDBL = l_DesWiPx
        End If
        RefreshSizeMode(ChkPreserveAspectRatio.Checked)
    End Sub

    ''' <summary>
    ''' Only the combo's DPI changes; the boxes are not refreshed here.
    ''' </summary>
    Private Sub CtlDPIVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlDPIVal.NewValueSelected
        CtlUnitsCombo1.DPI = CtlDPIVal.Text
    End Sub
    ''' <summary>
    ''' Turning the lock on recomputes the height from the current width; turning it off keeps both
    ''' sizes and only refreshes the display.
    ''' </summary>
    Private Sub ChkPreserveAspectRatio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If ChkPreserveAspectRatio.Checked = True Then
            l_DesHePx = l_AspectRatio * l_DesWiPx
            CtlUnitsCombo1.HeInPixels = l_DesHePx
        End If
        RefreshSizeMode()
    End Sub

    Private Sub SolmeBexAlignSelect1_AlignmentChanged(ByVal NewAlignment As PPPContentAlignment)
        RefreshSizeMode(False)
    End Sub
    Private Sub CtlCombinedPicker1_SelectedStyleChanged(ByRef l_NewStyle As Cls2010Styles)
        RefreshSizeMode(False)
    End Sub

    ''' <summary>
    ''' ResizeImage resumes after ShowDialog, sees the flag False and returns False, leaving
    ''' outNewBoardSize untouched.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        l_OKPressed = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' The flag is set before Close so ResizeImage sees it when ShowDialog returns. The last
    ''' entered values and unit index are saved under the form's name.
    ''' </summary>
    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        l_OKPressed = True

        SaveFormSizeAndLocation(Me)
        SaveSetting(RegKeyBrandUser, Me.Name, "CtlWiVal", CtlWiVal.Text)
        SaveSetting(RegKeyBrandUser, Me.Name, "CtlHeVal", CtlHeVal.Text)
        SaveSetting(RegKeyBrandUser, Me.Name, "CtlUnitsCombo1", CtlUnitsCombo1.SelectedIndex)
        SaveSetting(RegKeyBrandUser, Me.Name, "CtlDPIVal", CtlDPIVal.Text)
        Me.Close()

    End Sub

    Private Sub CmbResizeAlgorithm_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' The DPI box and the advanced panel are enabled only for the entire image (index 1); the
    ''' other scopes disable both.
    ''' </summary>
    Private Sub CmbResizeType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbResizeType.SelectedIndexChanged
        CtlDPIVal.Enabled = False
        PanelAdvanced1.Enabled = False
        Select Case CmbResizeType.SelectedIndex
            Case 0

            Case 1
                CtlDPIVal.Enabled = True
                PanelAdvanced1.Enabled = True
            Case 2

        End Select
    End Sub
End Class
