' Shows a modal dialog that collects the settings for a new image: size and unit, DPI, a fill
' style, and flags for vector creation, style linking and render timing. CreateNewImage restores
' the previous choices from saved settings, shows the form and waits until OK or Cancel hides it.
' On OK it copies the choices into the caller's NewImageProperties and returns True. While the
' dialog is open, edits to the width, height and DPI boxes are pushed into CtlUnitsCombo1, and a
' unit change in the combo is written back to the boxes.
Imports Photo_Pos_Pro_3
Imports Photo_Pos_Pro_3.MdlMain
Imports TelviNix
Imports Telerik.WinControls.UI

Namespace Global.Photo_Torbenix_Pro_3
Public Class FrmCreateNew
    Inherits RadForm
    ''' <summary>
    ''' Set only by BtnOK_Click and cleared at each CreateNewImage call, because the form is hidden
    ''' rather than closed and may be shown again.
    ''' </summary>
    Dim l_OKPressed As Boolean = False
    ''' <summary>
    ''' Height divided by width, captured when aspect preservation is switched on, for example 250 /
    ''' 500 = 0.5.
    ''' </summary>
    Dim l_AspectRatio As Double = 1

    ''' <summary>
    ''' Read on each CreateNewImage call, so the caller must set it before calling.
    ''' </summary>
    Public EnableCreateNewStyleFromFile As Boolean = False

    Private Sub FrmCreateNew_Load(ByVal sender As Object, _
                                 ByVal e As System.EventArgs) Handles Me.Load
        Me.Icon = My.Resources.MainFormIcon
        LoadFormSizeAndLocation(Me, False, True)
        If SetDebugColor Then Me.BackColor = DebugBGColor
    End Sub

    Private Sub FrmCreateNew_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The width box gets the focus each time the form is activated.
        CtlWiVal.Focus()
    End Sub

    Public Function CreateNewImage(ByRef l_ForeStyle As Cls2010Styles, _
                                   ByRef l_BackStyle As Cls2010Styles, _
                                   ByRef outNewImageParamas As NewImageProperties, _
                                   Optional l_OwnerForm As Form = Nothing) As Boolean

        ' The handler is detached while saved values are restored, so the combo cannot overwrite
        ' the width and height boxes halfway through. Removing it first also stops the AddHandler
        ' below from stacking a second handler on repeated calls.
        RemoveHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls

        l_OKPressed = False
        CtlUnitsCombo1.InitControl()

        ' If any saved value fails to convert, the rest of the block is skipped and the later
        ' controls keep their current values.
        Try
            CtlUnitsCombo1.SelectedIndex = GetSetting(AppGlobalRegEntryKey, Me.Name, "CtlUnitsCombo1", "0")

            CtlDPIVal.Text = GetSetting(AppGlobalRegEntryKey, Me.Name, "CtlDPIVal", "72")
            CtlUnitsCombo1.DPI = CtlDPIVal.Text

            ' The limits are set for the restored unit before the restored width and height are
            ' written.
            SetWiHeMinMaxLimit()
            CtlWiVal.Text = GetSetting(AppGlobalRegEntryKey, Me.Name, "CtlWiVal", "500")
            CtlHeVal.Text = GetSetting(AppGlobalRegEntryKey, Me.Name, "CtlHeVal", "500")

            ChkCreateAsVectorial.Checked = GetSetting(AppGlobalRegEntryKey, Me.Name, "ChkCreateAsVectorial", "True")
            ChkLinkToStylePicker.Checked = GetSetting(AppGlobalRegEntryKey, Me.Name, "ChkLinkToStylePicker", "False")
            CmbAlphaMaskRenderTiming.SelectedIndex = GetSetting(AppGlobalRegEntryKey, Me.Name, "CmbAlphaMaskRenderTiming", "0")
            CmbClipingsRenderTiming.SelectedIndex = GetSetting(AppGlobalRegEntryKey, Me.Name, "CmbClipingsRenderTiming", "0")

        Catch ex As Exception

        End Try

        ' This runs outside the Try so the combo matches whatever the boxes show, even after a
        ' failed restore.
        CtlUnitsCombo1.DPI = CtlDPIVal.Text
        CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text
        CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text

        CtlCombinedPicker1.InitForeBackStyles(l_ForeStyle, l_BackStyle, EnableCreateNewStyleFromFile)
        CtlCombinedPicker1.InitContentsFolders(AppDataRoot & "\Creative Contents\Styles\Misc", _
                                               AppDataRoot & "\Creative Contents\Gradients\Linear", _
                                               AppDataRoot & "\Creative Contents\Patterns\Image Based")

        AddHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls

        CtlCombinedPicker1.SetControlInfoFromDataStr(GetSetting(AppGlobalRegEntryKey, Me.Name, "CtlCombinedPicker1", ""))
        CtlStyleHolder1.SetControlStyle(CtlCombinedPicker1.SelectedStyle, True)

        ' ShowDialog blocks until BtnOK or BtnCancel hides the form. Closing the window any other
        ' way leaves l_OKPressed False.
        If l_OwnerForm Is Nothing Then
            Me.ShowDialog()
        Else
            Me.ShowDialog(l_OwnerForm)
        End If

        ' The output parameter is left untouched unless OK was pressed.
        If l_OKPressed Then

            outNewImageParamas.Dimenstions = CtlUnitsCombo1.UnitsClassRef
            outNewImageParamas.Style = CtlCombinedPicker1.SelectedStyle
            outNewImageParamas.CreateAsVectorialIfPossible = ChkCreateAsVectorial.Checked

            outNewImageParamas.LinkObjectToStylePicker = ChkLinkToStylePicker.Checked
            outNewImageParamas.AlphaMaskRenderTiming = CmbAlphaMaskRenderTiming.SelectedIndex
            outNewImageParamas.ClipingsRenderTiming = CmbClipingsRenderTiming.SelectedIndex
            outNewImageParamas.CreateFromFilePath = CtlCombinedPicker1.CreateFromFilePath

            Return True
        Else
            Return False
        End If

    End Function

    '*** Units
    Private Sub CtlUnitsCombo1_UpdateRelatedControls()
        ' The limits must be recalculated first, because the unit or DPI may have changed.
        SetWiHeMinMaxLimit()
        CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
        CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits
    End Sub

    Private Sub SetWiHeMinMaxLimit()
        ' A copy is used so that the dialog's real size object is not changed by the probe values
        ' below.
        Dim TmpSize As New ClsGeometricUnits
        CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(TmpSize)

        ' The pixel limit is set on both axes and read back in the current unit, which gives the
        ' largest value the boxes can take.
        TmpSize.X_InPixels = MaxImageWiHe
        TmpSize.Y_InPixels = MaxImageWiHe
        CtlWiVal.MaxValue = TmpSize.x_InCurrentUnits
        CtlHeVal.MaxValue = TmpSize.y_InCurrentUnits

        TmpSize.X_InPixels = MinImageWiHe
        TmpSize.Y_InPixels = MinImageWiHe
        CtlWiVal.MinValue = TmpSize.x_InCurrentUnits
        CtlHeVal.MinValue = TmpSize.y_InCurrentUnits
    End Sub

    '*** DPI
    Private Sub CtlDPI_PopupNewValueSelected(ByVal l_NewValue As Single)
        CtlUnitsCombo1.DPI = CtlDPIVal.Text
    End Sub

    '*** Wi
    Private Sub CtlWiVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlWiVal.NewValueSelected
        CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text
        If ChkPreserveAspectRatio.Checked Then
            ' For example, with a ratio of 0.5, a new width of 800 gives a height of 400.
            CtlHeVal.Text = l_AspectRatio * CtlWiVal.Text
            CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text
        End If
    End Sub

    '*** He
    Private Sub CtlHeVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlHeVal.NewValueSelected
        CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text
        If ChkPreserveAspectRatio.Checked Then
            ' This is the inverse of the width handler: with a ratio of 0.5, a height of 400 gives
            ' a width of 800.
            CtlWiVal.Text = CType(CtlHeVal.Text, Double) / l_AspectRatio
            CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text
        End If
    End Sub

    Private Sub CtlDPIVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlDPIVal.NewValueSelected
        CtlUnitsCombo1.DPI = CtlDPIVal.Text
    End Sub


    Private Sub BtnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        l_OKPressed = False
        Me.Hide()
    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        ' The style popup is closed before the selection is read and saved.
        CtlCombinedPicker1.CloseStylePopup()

        l_OKPressed = True
        ' These keys are the same ones CreateNewImage reads, so the next dialog opens with these
        ' values.
        SaveFormSizeAndLocation(Me)
        SaveSetting(AppGlobalRegEntryKey, Me.Name, "CtlWiVal", CtlWiVal.Text)
        SaveSetting(AppGlobalRegEntryKey, Me.Name, "CtlHeVal", CtlHeVal.Text)
        SaveSetting(AppGlobalRegEntryKey, Me.Name, "CtlUnitsCombo1", CtlUnitsCombo1.SelectedIndex)
        SaveSetting(AppGlobalRegEntryKey, Me.Name, "CtlDPIVal", CtlDPIVal.Text)

        SaveSetting(AppGlobalRegEntryKey, Me.Name, "CtlCombinedPicker1", CtlCombinedPicker1.GetControlInfoDataStr)

        ' The booleans are stored as "True" or "False", matching the default strings used when
        ' they are read back.
        SaveSetting(AppGlobalRegEntryKey, Me.Name, "ChkCreateAsVectorial", ChkCreateAsVectorial.Checked.ToString)
        SaveSetting(AppGlobalRegEntryKey, Me.Name, "ChkLinkToStylePicker", ChkLinkToStylePicker.Checked.ToString)
        SaveSetting(AppGlobalRegEntryKey, Me.Name, "CmbAlphaMaskRenderTiming", CmbAlphaMaskRenderTiming.SelectedIndex)
        SaveSetting(AppGlobalRegEntryKey, Me.Name, "CmbClipingsRenderTiming", CmbClipingsRenderTiming.SelectedIndex)

        Me.Hide()
    End Sub

    '***Styles
    Private Sub CtlCombinedPicker1_SelectedStyleChanged(ByRef l_NewStyle As TelviNix.Cls2010Styles) Handles CtlCombinedPicker1.SelectedStyleChanged
        CtlStyleHolder1.SetControlStyle(l_NewStyle, True)
    End Sub

    Private Sub PicReplace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicReplace.Click
        Dim TmpWi As Double

        TmpWi = CtlWiVal.Text
        CtlWiVal.Text = CtlHeVal.Text
        CtlHeVal.Text = TmpWi
        ' The width and height swap, so the ratio inverts. A 500 x 250 image with ratio 0.5
        ' becomes 250 x 500, and 1 / 0.5 = 2 equals 500 / 250.
        If ChkPreserveAspectRatio.Checked Then l_AspectRatio = 1 / l_AspectRatio

        CtlUnitsCombo1.WiInDefUnits = CtlWiVal.Text
        CtlUnitsCombo1.HeInDefUnits = CtlHeVal.Text
    End Sub


    Private Sub ChkPreserveAspectRatio_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkPreserveAspectRatio.CheckedChanged

        If ChkPreserveAspectRatio.Checked Then
            ' The ratio is fixed at this moment, and later edits to either box scale the other box
            ' by it.
            l_AspectRatio = CDbl(CtlHeVal.Text) / CDbl(CtlWiVal.Text)
        End If
    End Sub

    Private Sub FrmCreateNew_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The create-from-file default style size follows the preview holder's size whenever the
        ' form is resized.
        CtlCombinedPicker1.DefCreateFromFile_StyleWi = CtlStyleHolder1.Width
        CtlCombinedPicker1.DefCreateFromFile_StyleHe = CtlStyleHolder1.Height
    End Sub

End Class
End Namespace
