' Shows a modal dialog for adding or editing an alpha mask on the selected objects of an imager
' control. Each change is previewed live, and the result is then either recorded in history or
' rolled back. AddNewMask saves the current mask properties as a script, prepares the image
' selector and style picker, and blocks in ShowDialog. Each radio, image, style or timing change
' rebuilds the mask in LoadMask and restarts TimerUpdate, whose tick applies that mask to the
' imager. OK flushes a pending tick and writes two history entries; Cancel, or closing without OK,
' restores the saved script.
Imports TelviNix.MdlPosStyler

Public Class FrmNewLayerMask

    Dim l_RelatedPPPImg As TelviNix.CtlPPPImager

    Dim l_MaskStyleHolder As Cls2010Styles
    ''' <summary>
    ''' Mask properties as they were before the dialog changed anything; OK uses it as the undo
    ''' state and Cancel restores from it, and both then empty it.
    ''' </summary>
    Dim l_HistoryPrevScript As String

    ''' <summary>
    ''' Tells FormClosing whether OK committed the mask, so a close any other way rolls back the
    ''' live preview.
    ''' </summary>
    Dim l_BtnOKClicked As Boolean=False

#Region "CTL events"


#Region "FORM Events"
    Private Sub FrmNewLayerMask_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call LoadFormSizeAndLocation(Me, True, True)
        Call ApplySkin(Me)
    End Sub

    Private Sub FrmNewLayerMask_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The title-bar close goes through the Cancel path, so no previewed mask is left on the
        ' objects without a history entry.
        If l_BtnOKClicked = False Then
            Call BtnCancel_Click(Nothing, Nothing)
        End If
        Call SaveFormSizeAndLocation(Me)
    End Sub

#End Region

#Region "CTL Events"

#End Region

#End Region

#Region "Public Functions and Procedures"

    Public Sub AddNewMask(ByRef pRelatedPPPImg As TelviNix.CtlPPPImager)
        l_BtnOKClicked = False

        l_RelatedPPPImg = pRelatedPPPImg

        ' Read before the first preview is applied, because every TimerUpdate tick changes the
        ' objects' mask.
        l_HistoryPrevScript = pRelatedPPPImg.GetSelectedObjectsAlphaMaskPropertiesScript(False)

        Me.SolmeBexImageSelector1.Visible = False
        Me.CtlStylePicker1.Visible = False

        Me.CmbAlphaMaskRenderTiming.SelectedIndex = 0

        ' If the image fails to load, l_LastImage stays Nothing and the selector starts empty.
        Dim l_LastImage As Bitmap = Nothing
        Try
            l_LastImage = LoadImageFromFileToBimap(SolmeBexImageSelector1.LoadedImagePath)
        Catch ex As Exception

        End Try

        Me.SolmeBexImageSelector1.InitControlForPPPCloud(l_LastImage, 400L, Glbl_ProductRootURL, "Masks Browser")

        Me.CtlStylePicker1.InitControlAsMaskStylePicker()
        Me.CtlStylePicker1.DropDownDefGradientsDir = AppDataRoot & "\Creative Contents\Masks\Mask Styles\Gradient Masks"
        Me.CtlStylePicker1.DropDownDefPatternsDir = AppDataRoot & "\Creative Contents\Masks\Mask Styles\Pattern Masks"
        Me.CtlStylePicker1.DropDownDefStyleDir = AppDataRoot & "\Creative Contents\Masks\Mask Styles\Misc Masks"

        ' Called directly so the visible picker matches the checked radio and the first preview is
        ' queued before the dialog opens.
        Call RadioButton_Click(Nothing, Nothing)

        Me.ShowDialog()

        ' ShowDialog returns only after OK, Cancel or close has hidden the form, so these
        ' references are released once editing is over.
        l_MaskStyleHolder = Nothing
        l_RelatedPPPImg = Nothing
    End Sub

    Public Sub LoadMask()

        ' A fresh holder on every call starts as opaque white, the "show all" mask, which also
        ' stays in place when no branch below applies.
        l_MaskStyleHolder = New Cls2010Styles(True)

        l_MaskStyleHolder.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        l_MaskStyleHolder.PosStyleType_m_SolidColor = System.Drawing.Color.FromArgb(255, 255, 255, 255)

        If RadioButtonShowAll.Checked = True Then
            l_MaskStyleHolder.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
            l_MaskStyleHolder.PosStyleType_m_SolidColor = System.Drawing.Color.FromArgb(255, 255, 255, 255)
        End If

        If RadioButtonHideAll.Checked = True Then
            l_MaskStyleHolder.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
            l_MaskStyleHolder.PosStyleType_m_SolidColor = System.Drawing.Color.FromArgb(255, 0, 0, 0)
        End If

        If RadioButtonFromImage.Checked = True Then
            Try
                ' If the load throws, the selected style stays solid white; the image settings
                ' below are still set but are not used by that style.
                l_MaskStyleHolder.StyleCustomImage = LoadImageFromFileToBimap(SolmeBexImageSelector1.LoadedImagePath)
                l_MaskStyleHolder.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
            Catch ex As Exception

            End Try
            l_MaskStyleHolder.StyleCustomImageWrapMode = System.Drawing.Drawing2D.WrapMode.Clamp
            l_MaskStyleHolder.StyleCustomImageScale = 100
            l_MaskStyleHolder.StyleCustomImageScaleX = 100
            l_MaskStyleHolder.StyleCustomImageScaleY = 100
            l_MaskStyleHolder.StyleCustomImageAngle = 0
            l_MaskStyleHolder.StyleCustomImage_OffsetX_Prec = 0
            l_MaskStyleHolder.StyleCustomImage_OffsetY_Prec = 0
        End If

        If RadioButtonFromStyle.Checked = True Then
            CtlStylePicker1.ActiveStyle.CloneStyleTo(l_MaskStyleHolder)
        End If

        ' Switching the timer off and on restarts its interval, so quick successive changes lead
        ' to a single apply on the tick.
        TimerUpdate.Enabled = False
        TimerUpdate.Enabled = True

    End Sub


    Private Sub RadioButton_Click(sender As Object, e As EventArgs) Handles RadioButtonFromImage.Click, RadioButtonFromStyle.Click, RadioButtonHideAll.Click, RadioButtonShowAll.Click

        SolmeBexImageSelector1.Visible = False
        CtlStylePicker1.Visible = False

        If RadioButtonFromImage.Checked = True Then
            SolmeBexImageSelector1.Visible = True

        End If

        If RadioButtonFromStyle.Checked = True Then
            CtlStylePicker1.Visible = True

        End If

        Call LoadMask()

    End Sub

    Private Sub SolmeBexImageSelector1_NewImageLoaded(ByRef l_NewImage As System.Drawing.Bitmap) Handles SolmeBexImageSelector1.NewImageLoaded
        Call LoadMask()
    End Sub

    Private Sub CtlStylePicker1_NewStyleSelected(ByRef l_NewStyle As Cls2010Styles) Handles CtlStylePicker1.NewStyleSelected
        Call LoadMask()
    End Sub

    Private Sub CtlStylePicker1_StyleChanged(sender As Object, e As EventArgs) Handles CtlStylePicker1.StyleChanged
        Call LoadMask()
    End Sub

    Private Sub CmbAlphaMaskRenderTiming_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbAlphaMaskRenderTiming.SelectedIndexChanged
        Call LoadMask()
    End Sub

    Private Sub TimerUpdate_Tick(sender As Object, e As EventArgs) Handles TimerUpdate.Tick
        ' One-shot: the timer runs again only when LoadMask restarts it.
        Me.TimerUpdate.Enabled = False

        Dim l_HourGlass As New ClsHourGlass

        ' The reference is cleared by OK and Cancel, so a late tick then does nothing.
        If l_RelatedPPPImg IsNot Nothing Then
            ' The combo's selected index is cast straight to ObjectItemRenderTiming, so the item
            ' order must match the enum order.
            l_RelatedPPPImg.SetObjectAlphaMask(l_MaskStyleHolder, CType(CmbAlphaMaskRenderTiming.SelectedIndex, ObjectItemRenderTiming), True, False, False)
        End If

    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click

        Dim l_HourGlass As New ClsHourGlass

        Try
            ' Errors are swallowed so the dialog still clears its state and hides even if the
            ' restore fails.
            l_RelatedPPPImg.RestoreSelectedObjectsAlphaMaskPropertiesFromHistoryScript(l_HistoryPrevScript, True)

            l_RelatedPPPImg.Raise_ActiveObjectChanged()
        Catch ex As Exception

        End Try
        l_HistoryPrevScript = ""

        l_RelatedPPPImg = Nothing
        Me.Hide()
    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        CtlStylePicker1.CloseStylePopupDialog()

        ' Applies any preview still waiting on the timer, so the script saved below includes the
        ' user's last change.
        If TimerUpdate.Enabled = True Then
            Call TimerUpdate_Tick(Nothing, Nothing)
        End If

        Dim l_HourGlass As New ClsHourGlass

        ' The first entry carries the before-editing script for undo.
        Dim l_HistoryAction As New ClsHistoryCustomScript(HistoryAddActionType.Object_SelectedObjectsAlphaMaskProperties_Changed_B, l_HistoryPrevScript)
        l_HistoryPrevScript = ""
        l_RelatedPPPImg.AddActionToHistory(HistoryAddActionType.CustomHistoryScript_B, "Alpha Mask Added/Edit", l_HistoryAction, False)
        l_HistoryAction = Nothing

        ' Read after the flush, this is the after-editing state, stored as an auto-executing
        ' action command for redo.
        Dim l_Script As String = l_RelatedPPPImg.GetSelectedObjectsAlphaMaskPropertiesScript(False)

        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("AddOrEditAlphaMask", "Add/Edit Alpha Mask", GeneralActionTypes.CustomHistoryActionSctipt, l_Script, ExecuteActionMode.DefAutoExecute, 117)
        l_Script = ""

        l_RelatedPPPImg.AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Alpha Mask Added/Edit", l_ActionCommand, False)
        l_ActionCommand = Nothing

        l_RelatedPPPImg.Raise_ActiveObjectChanged()

        l_RelatedPPPImg = Nothing
        ' Set before hiding, so the FormClosing check does not roll back what was just committed.
        l_BtnOKClicked = True
        Me.Hide()
    End Sub

#End Region


End Class
