''' <summary>
''' A modal dialog that collects the size, resolution, style and render options for a new layer. The
''' caller invokes AddNewLayer, which fills the controls from saved per-user settings and from
''' outNewImageParamas, then blocks on ShowDialog. The OK and Cancel buttons only set l_OKPressed
''' and hide the form, so control returns to AddNewLayer, which writes results back only after OK.
''' Width, height and DPI edits pass through CtlUnitsCombo1, which holds sizes in pixels and
''' converts them to the displayed unit, and its UpdateRelatedControls event refreshes the boxes and
''' their limits. l_AspectRatio is shared by the width, height and swap handlers.
''' </summary>
Public Class FrmAddNewLayer

    ''' <summary>
    ''' Set to True only by BtnOK_Click and reset at the start of each AddNewLayer call, so a reused
    ''' form never reports an earlier OK.
    ''' </summary>
    Private l_OKPressed As Boolean = False
    ''' <summary>
    ''' Height divided by width, captured when aspect preservation is switched on; for example 600
    ''' high by 800 wide gives 0.75, so typing a width of 400 sets the height to 300.
    ''' </summary>
    Private l_AspectRatio As Double = 1
    Public EnableCreateNewStyleFromFile As Boolean = True

    Private Sub FrmAddNewLayer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ApplySkin(Me)
        LoadFormSizeAndLocation(Me, False, True)
    End Sub
    Private Sub FrmCreateNew_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        CtlWiVal.Focus()
    End Sub
    ''' <summary>
    ''' outNewImageParamas is both input (name, dimensions, DPI) and output; the result is True only
    ''' when OK closed the dialog.
    ''' </summary>
    Public Function AddNewLayer(ByRef l_ForeStyle As Cls2010Styles, ByRef l_BackStyle As Cls2010Styles, ByRef outNewImageParamas As NewLayerProperties) As Boolean

        l_OKPressed = False
        CtlUnitsCombo1.InitControl()
        CmbSizeMode.SelectedIndex = 0

        ' Removing before adding keeps exactly one subscription when AddNewLayer runs more than
        ' once on the same form instance.
        RemoveHandler CmbSizeMode.SelectedIndexChanged, AddressOf CmbSizeMode_SelectedIndexChanged
        AddHandler CmbSizeMode.SelectedIndexChanged, AddressOf CmbSizeMode_SelectedIndexChanged

        ' A failure applying any stored value skips the rest of this block, leaving those controls
        ' at their designer defaults.
        Try
            CtlUnitsCombo1.SelectedIndex = GetSetting(RegKeyBrandUser, Me.Name, "CtlUnitsCombo1", 0)
            Me.ChkCreateAsVectorial.Checked = GetSetting(RegKeyBrandUser, Me.Name, "ChkCreateAsVectorial", True)
            Me.ChkLinkToStylePicker.Checked = GetSetting(RegKeyBrandUser, Me.Name, "ChkLinkToStylePicker", False)
            Me.CmbAlphaMaskRenderTiming.SelectedIndex = GetSetting(RegKeyBrandUser, Me.Name, "CmbAlphaMaskRenderTiming", 0)
            Me.CmbClipingsRenderTiming.SelectedIndex = GetSetting(RegKeyBrandUser, Me.Name, "CmbClipingsRenderTiming", 0)
        Catch ex As Exception
        End Try

        Me.TxtLayerName.Text = outNewImageParamas.NewLayerName

        ' DPI is assigned before the limits and pixel sizes so that the unit conversions below use
        ' the caller's resolution.
        CtlUnitsCombo1.DPI = outNewImageParamas.Dimenstions.DPI

        ' Limits are set before the sizes are pushed into the text boxes so that the boxes can
        ' accept the values.
        SetWiHeMinMaxLimit()
        CtlUnitsCombo1.WiInPixels = outNewImageParamas.Dimenstions.X_InPixels
        CtlUnitsCombo1.HeInPixels = outNewImageParamas.Dimenstions.Y_InPixels

        CtlDPIVal.Text = CtlUnitsCombo1.DPI

        CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
        CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits

        CtlCombinedPicker1.InitForeBackStyles(l_ForeStyle, l_BackStyle, EnableCreateNewStyleFromFile)

        CtlCombinedPicker1.InitContentsFolders(AppDataRoot & "\Creative Contents\Styles\Misc", _
                                               AppDataRoot & "\Creative Contents\Gradients\Linear", _
                                               AppDataRoot & "\Creative Contents\Patterns\Image Based")

        RemoveHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls
        AddHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls

        ' Restores the picker state saved by the last OK; nothing is restored when no setting
        ' exists yet.
        CtlCombinedPicker1.SetControlInfoFromDataStr(GetSetting(RegKeyBrandUser, Me.Name, "CtlCombinedPicker1", ""))
        CtlStyleHolder1.SetControlStyle(CtlCombinedPicker1.SelectedStyle, True)

        ' Blocks until BtnOK_Click or BtnCancel_Click hides the form.
        Me.ShowDialog()

        If l_OKPressed = True Then
            Dim l_OutUnits As New ClsGeometricUnits
            ' Copying into a fresh object means the returned dimensions share no instance with the
            ' control.
            CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(l_OutUnits)
            outNewImageParamas.Dimenstions = l_OutUnits

            ' When a file path is chosen, Style is left as the caller passed it and the path is
            ' returned instead.
            If CtlCombinedPicker1.CreateFromFilePath = "" Then
                CtlCombinedPicker1.SelectedStyle.CloneStyleTo(outNewImageParamas.Style)
            End If

            outNewImageParamas.CreateAsVectorialIfPossible = Me.ChkCreateAsVectorial.Checked
            outNewImageParamas.LinkObjectToStylePicker = Me.ChkLinkToStylePicker.Checked
            outNewImageParamas.AlphaMaskRenderTiming = Me.CmbAlphaMaskRenderTiming.SelectedIndex
            outNewImageParamas.ClipingsRenderTiming = Me.CmbClipingsRenderTiming.SelectedIndex
            outNewImageParamas.CreateFromFilePath = CtlCombinedPicker1.CreateFromFilePath
            outNewImageParamas.NewLayerName = Me.TxtLayerName.Text

            Select Case Me.CmbSizeMode.SelectedIndex

                ' Size mode 1 returns -1 for both pixel sizes, matching the disabled dimensions
                ' panel.
                Case Is = 1
                    outNewImageParamas.Dimenstions.X_InPixels = -1
                    outNewImageParamas.Dimenstions.Y_InPixels = -1


            End Select

            Return True
        End If

        Return False

    End Function
    Private Sub CtlUnitsCombo1_UpdateRelatedControls()

        Me.SetWiHeMinMaxLimit()
        Me.CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
        Me.CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits

    End Sub
    ''' <summary>
    ''' Converts the pixel limits to the current unit on a clone, so the control's own width and
    ''' height are not overwritten.
    ''' </summary>
    Private Sub SetWiHeMinMaxLimit()
        Dim l_Units As New ClsGeometricUnits

        CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(l_Units)

        l_Units.X_InPixels = MaxImageWiHe
        l_Units.Y_InPixels = MaxImageWiHe

        CtlWiVal.MaxValue = l_Units.x_InCurrentUnits
        CtlHeVal.MaxValue = l_Units.y_InCurrentUnits

        l_Units.X_InPixels = MinImageWiHe
        l_Units.Y_InPixels = MinImageWiHe

        CtlWiVal.MinValue = l_Units.x_InCurrentUnits
        CtlHeVal.MinValue = l_Units.y_InCurrentUnits

    End Sub
    Private Sub CtlDPI_PopupNewValueSelected(ByVal l_NewValue As Single)
        CtlUnitsCombo1.DPI = CtlDPIVal.Text
    End Sub
    Private Sub CtlWiVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlWiVal.NewValueSelected
        CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text

        If Me.ChkPreserveAspectRatio.Checked = True Then

            ' The text values go through implicit string-to-number conversion, so the box must
            ' hold a number.
            CtlHeVal.Text = l_AspectRatio * CtlWiVal.Text
            CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text

        End If


    End Sub
    Private Sub CtlHeVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlHeVal.NewValueSelected
        CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text

        If Me.ChkPreserveAspectRatio.Checked = True Then

            ' Inverse of the width handler: with a ratio of 0.75, a height of 300 gives a width of
            ' 400.
            CtlWiVal.Text = (CtlHeVal.Text / l_AspectRatio)
            CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text

        End If


    End Sub
    Private Sub CtlDPIVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlDPIVal.NewValueSelected
        CtlUnitsCombo1.DPI = CtlDPIVal.Text()
    End Sub
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        l_OKPressed = False
        Me.Hide()
    End Sub
    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' The popup is closed before the picker's state is read and saved.
        Me.CtlCombinedPicker1.CloseStylePopup()

        l_OKPressed = True
        ' Settings are saved only on OK, so Cancel keeps the previous ones.
        SaveFormSizeAndLocation(Me)

        SaveSetting(RegKeyBrandUser, Me.Name, "CtlWiVal", CtlWiVal.Text)
        SaveSetting(RegKeyBrandUser, Me.Name, "CtlHeVal", CtlHeVal.Text)
        SaveSetting(RegKeyBrandUser, Me.Name, "CtlUnitsCombo1", CtlUnitsCombo1.SelectedIndex)
        SaveSetting(RegKeyBrandUser, Me.Name, "CtlDPIVal", CtlDPIVal.Text)
        SaveSetting(RegKeyBrandUser, Me.Name, "CtlCombinedPicker1", CtlCombinedPicker1.GetControlInfoDataStr)
        ' Booleans are stored as "True"/"False" text and converted back when AddNewLayer reads
        ' them.
        SaveSetting(RegKeyBrandUser, Me.Name, "ChkCreateAsVectorial", Me.ChkCreateAsVectorial.Checked.ToString)
        SaveSetting(RegKeyBrandUser, Me.Name, "ChkLinkToStylePicker", Me.ChkLinkToStylePicker.Checked.ToString)
        SaveSetting(RegKeyBrandUser, Me.Name, "CmbAlphaMaskRenderTiming", Me.CmbAlphaMaskRenderTiming.SelectedIndex)
        SaveSetting(RegKeyBrandUser, Me.Name, "CmbClipingsRenderTiming", Me.CmbClipingsRenderTiming.SelectedIndex)

        Me.Hide()
    End Sub
    Private Sub CtlCombinedPicker1_SelectedStyleChanged(ByRef l_NewStyle As Cls2010Styles) Handles CtlCombinedPicker1.SelectedStyleChanged

        CtlStyleHolder1.SetControlStyle(l_NewStyle, True)

    End Sub
    Private Sub PicReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicReplace.Click

        Dim l_TempVal As Double

        ' Swaps width and height; with preservation on, the ratio is inverted too, so 0.75 becomes
        ' about 1.333 and later edits keep the new orientation.
        l_TempVal = CtlWiVal.Text
        CtlWiVal.Text = CtlHeVal.Text
        CtlHeVal.Text = l_TempVal
        If ChkPreserveAspectRatio.Checked = True Then l_AspectRatio = 1 / l_AspectRatio

        CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text
        CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text

    End Sub
    Private Sub ChkPreserveAspectRatio_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkPreserveAspectRatio.CheckedChanged

        If ChkPreserveAspectRatio.Checked = True Then

            ' The ratio is only captured at the moment the box is checked; earlier edits don't
            ' change it.
            l_AspectRatio = CtlHeVal.Text / CtlWiVal.Text

        End If

    End Sub
    Private Sub FrmAddNewLayer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' The default size for styles created from a file follows the preview holder's current
        ' size.
        CtlCombinedPicker1.DefCreateFromFile_StyleWi = CtlStyleHolder1.Width
        CtlCombinedPicker1.DefCreateFromFile_StyleHe = CtlStyleHolder1.Height

    End Sub
    Private Sub CmbSizeMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Index 1 disables manual dimensions, and every other index enables them.
        Select Case CmbSizeMode.SelectedIndex

            Case Is = 1
                Me.PanelDimensions.Enabled = False

            Case Else
                Me.PanelDimensions.Enabled = True

        End Select

    End Sub
End Class
