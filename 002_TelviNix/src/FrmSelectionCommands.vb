''' <summary>
''' Modal dialog that sets up one slider for a chosen selection operation (resize, expand/contract,
''' contour, feather or rotate) and, on OK, applies that operation to the selection of the linked
''' imager control. SetSelectionCommand must run first: it stores the target control and the action
''' type in the two fields, sets the captions and slider range, and then shows the form modally.
''' BtnOK_Click reads those fields and the slider value. Both buttons hide the form, which ends the
''' ShowDialog call.
''' </summary>
Public Class FrmSelectionCommands

    ''' <summary>
    ''' The target imager stays Nothing until SetSelectionCommand is called with a non-null control.
    ''' </summary>
    Private l_RelatedPPPImageCtl As CtlPPPImager
    Private l_ActionType As SelecionCommandInterfaceType

    Private Sub FrmSelectionCommands_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplySkin(Me)
        LoadFormSizeAndLocation(Me, False, True)
    End Sub

    Public Function SetSelectionCommand(ByRef RelatedPPPImageCtl As CtlPPPImager, ActionType As SelecionCommandInterfaceType)
        ' A null control leaves the fields unset, and the form is never shown.
        If RelatedPPPImageCtl Is Nothing Then Exit Function

        l_RelatedPPPImageCtl = RelatedPPPImageCtl
        l_ActionType = ActionType
        With CtlCombSilder1
            Select Case l_ActionType
                Case SelecionCommandInterfaceType.SelectionResize
                    Me.Text = "Selection Resize (Increase/Decrease)"
                    GBMain.Text = "Resize (%)"
                    .CaptionText = "Resize (%)"
                    .MinValue = 1
                    .MaxValue = 200
                    .Value = 50
                Case SelecionCommandInterfaceType.SelectionExpandContract
                    Me.Text = "Expand/Contract Selection"
                    GBMain.Text = "Expand/Contract"
                    .CaptionText = "Level"
                    .MinValue = -500
                    .MaxValue = 500
                    .Value = 100
                Case SelecionCommandInterfaceType.SelectionFindContour
                    Me.Text = "Find Selection Contour"
                    GBMain.Text = "Contour"
                    .CaptionText = "Level"
                    .MinValue = -500
                    .MaxValue = 500
                    .Value = 30
                Case SelecionCommandInterfaceType.SelectionFeather
                    Me.Text = "Selection Feather"
                    GBMain.Text = "Feather"
                    .CaptionText = "Level"
                    .MinValue = 1
                    .MaxValue = 500
                    .Value = 30
                Case SelecionCommandInterfaceType.SelectionRotate
                    Me.Text = "Selection Rotate"
                    GBMain.Text = "Rotate"
                    .CaptionText = "Angle"
                    .MinValue = -360
                    .MaxValue = 360
                    .Value = 45
            End Select
            ' This is set after the Select so the default matches whichever starting value the
            ' chosen action assigned.
            .DefaultValue = .Value
        End With

        Me.ShowDialog()

    End Function

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        SaveFormSizeAndLocation(Me)
        ' With no active selection, the dialog closes without changing anything, though its size
        ' and location are still saved.
        If Not l_RelatedPPPImageCtl.SelectedArea Then
            Me.Hide()
            Exit Sub
        End If

        Dim l_Hr As New ClsHourGlass
        With l_RelatedPPPImageCtl
            Select Case l_ActionType
                Case SelecionCommandInterfaceType.SelectionResize
                    .RefreshSelectedAreaRealMask()
                    Dim l_rect As Rectangle = .GetCopy_SelAreaMskRealRect
                    ' The slider percentage becomes a width delta. At 50% on a 200-pixel-wide mask
                    ' rectangle, 0.5*200-200 = -100, so the width shrinks by 100. At 200% it grows
                    ' by the full width. CInt rounds the result.
                    Dim l_DX As Integer = CInt(CtlCombSilder1.Value / 100 * l_rect.Width - l_rect.Width)
                    Dim l_DY As Integer = CInt(CtlCombSilder1.Value / 100 * l_rect.Height - l_rect.Height)
                    .ChangeSelectedAreaGrouByWiHe_ByDelta(l_DX, l_DY, True, ObjectResizeAndMoveModeEnum.ResizeObjectSE, False, False, True)
                Case SelecionCommandInterfaceType.SelectionExpandContract
                    ' Expand/contract, contour and feather share one routine, which is called with
                    ' a different action type and the slider value.
                    .SelectionContractExpandFeatherCountor(True, GeneralActionTypes.SelectionExpandExtract, CtlCombSilder1.Value, True)
                Case SelecionCommandInterfaceType.SelectionFindContour
                    .SelectionContractExpandFeatherCountor(True, GeneralActionTypes.SelectionFindCountor, CtlCombSilder1.Value, True)
                Case SelecionCommandInterfaceType.SelectionFeather
                    .SelectionContractExpandFeatherCountor(True, GeneralActionTypes.SelectionFeather, CtlCombSilder1.Value, True)
                Case SelecionCommandInterfaceType.SelectionRotate
                    .RotateSelectedAreaGroupByAngle(CtlCombSilder1.Value, True)
            End Select
            ' This is called once after whichever branch ran, before the form is hidden.
            .RefreshSelectedAreaRlateds()
        End With
        Me.Hide()

    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        Me.Hide()
    End Sub

End Class
