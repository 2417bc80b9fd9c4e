''' <summary>
''' Modal dialog that builds a new custom curve from a name, a starting shape and its input and
''' output channels.
''' </summary>
Public Class FrmNewCurvesSet
    Inherits Form

    Private TxtCurveName As New TextBox
    Private CmbCurveShape As New ComboBox
    Private CmbChannelIn As New ComboBox
    Private CmbChannelOut As New ComboBox
    Private WithEvents BtnOK As New Button
    Private WithEvents BtnCancel As New Button

    Public Sub New()
        Text = "New Curve"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        MaximizeBox = False : MinimizeBox = False : ShowInTaskbar = False
        ClientSize = New Size(300, 170)
        Dim l_Top As Integer = 10
        ' Four label and input rows are laid out 28 pixels apart, starting at Y 10. Labels sit at
        ' X 10 and inputs at X 95. After the loop l_Top is 122, so the buttons sit at Y 128.
        For Each l_Row In {New KeyValuePair(Of String, Control)("Name", TxtCurveName), New KeyValuePair(Of String, Control)("Shape", CmbCurveShape),
                           New KeyValuePair(Of String, Control)("Input", CmbChannelIn), New KeyValuePair(Of String, Control)("Output", CmbChannelOut)}
            Dim l_Lbl As New Label With {.Text = l_Row.Key}
            l_Lbl.SetBounds(10, l_Top + 3, 80, 20)
            l_Row.Value.SetBounds(95, l_Top, 195, 21)
            Controls.AddRange(New Control() {l_Lbl, l_Row.Value})
            l_Top += 28
        Next
        TxtCurveName.Text = "Custom Curve"
        CmbCurveShape.DropDownStyle = ComboBoxStyle.DropDownList
        ' Only these seven shapes are offered, in this order, and the first one starts selected.
        For Each l_Shape As PPPCommonCurveTypes In {PPPCommonCurveTypes.OutEqualToIn, PPPCommonCurveTypes.OutEqualToMax, PPPCommonCurveTypes.S_ShapedCurve, PPPCommonCurveTypes.Bell_ShapedCurve1, PPPCommonCurveTypes.Bell_ShapedCurve2, PPPCommonCurveTypes.InvertOutputCurve, PPPCommonCurveTypes.CutoffTresholdCurve}
            CmbCurveShape.Items.Add(New ClsPPPComboItem(l_Shape.ToString, l_Shape))
        Next
        CmbCurveShape.SelectedIndex = 0
        CmbChannelIn.DropDownStyle = ComboBoxStyle.DropDownList
        CmbChannelOut.DropDownStyle = ComboBoxStyle.DropDownList
        FillChannelCombo(CmbChannelIn)
        FillChannelCombo(CmbChannelOut)
        ' Both SelectedIndex assignments are inside the single-line If, so both run only when the
        ' input combo has items. Both combos are filled by the same FillChannelCombo call.
        If CmbChannelIn.Items.Count > 0 Then CmbChannelIn.SelectedIndex = 0 : CmbChannelOut.SelectedIndex = 0
        ' A button's DialogResult closes the modal dialog with that result, and AcceptButton and
        ' CancelButton tie Enter and Escape to them.
        BtnOK.SetBounds(134, l_Top + 6, 75, 24) : BtnOK.Text = "OK" : BtnOK.DialogResult = DialogResult.OK
        BtnCancel.SetBounds(215, l_Top + 6, 75, 24) : BtnCancel.Text = "Cancel" : BtnCancel.DialogResult = DialogResult.Cancel
        AcceptButton = BtnOK : CancelButton = BtnCancel
        Controls.AddRange(New Control() {BtnOK, BtnCancel})
    End Sub

    ''' <summary>
    ''' The new curve, or Nothing when the dialog is cancelled.
    ''' </summary>
    Public Function CreateNewPPPCustomCurve() As ClsPPPCustomCurve
        ' Any result other than OK, including the close box, gives Nothing.
        If ShowDialog() <> DialogResult.OK Then Return Nothing
        ' The chosen shape and channels are passed as their item values. The 0.5 and True are the
        ' same for every curve.
        Return New ClsPPPCustomCurve(TxtCurveName.Text, CType(CmbCurveShape.SelectedItem, ClsPPPComboItem).Value,
                                     CType(CmbChannelIn.SelectedItem, ClsPPPComboItem).Value, CType(CmbChannelOut.SelectedItem, ClsPPPComboItem).Value, 0.5, True)
    End Function

End Class
