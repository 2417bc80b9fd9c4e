' Runs a modal wizard that lets the user pick a template image, set the new image's size and DPI,
' and optionally load the template into a CtlPPPImager. CreateTemplateBasedImage stores its inputs
' in fields, shows the dialog, and after the dialog closes reads the chosen units, path and web
' item back into the ByRef parameter. Inside the dialog every navigation path (buttons,
' Enter/Escape, double-clicks) goes through SetStage with the current stage plus or minus one.
' SetStage shows the panel for that stage, and the last stage or a cancel hides the form, which
' ends ShowDialog.
Imports TelviNix

Public Class FrmCreateTemplateBasedImage

    ''' <summary>
    ''' Stored as the enum but advanced with integer arithmetic, so stage order follows the enum
    ''' values 0 to 3.
    ''' </summary>
    Private l_CurStage As TemplateBasedImageWizStage
    Private l_RootBroseDir As String
    Private WithEvents l_pToCtlPPPImage As TelviNix.CtlPPPImager
    Dim l_OutPutPath As String

    ''' <summary>
    ''' Set only from LoadImageFromFile's result in the LoadTemplate stage; it is checked only when
    ''' a target imager was passed.
    ''' </summary>
    Private FileCreated As Boolean = False
    Private l_OKPressed As Boolean = False
    Private l_ActiveDir As String
    ''' <summary>
    ''' Height divided by width of the template, e.g. 3000 / 4000 = 0.75; the starting value of 1
    ''' means a square.
    ''' </summary>
    Private CollageAspectRatio As Double = 1
    ''' <summary>
    ''' Local path of the chosen template; a web template is replaced here by its downloaded copy
    ''' before it is previewed or loaded.
    ''' </summary>
    Dim SrcCollagePath As String


    Private Enum TemplateBasedImageWizStage
        CancelAction = 0
        SelectTemplate = 1
        SetTemplateSize = 2
        LoadTemplate = 3
    End Enum

    Private Sub FrmCreateTemplateBasedImage_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Icon = My.Resources.Resources.MainFormIcon
        SetFormDefSizeAndLocation(Me, 95)
        LoadFormSizeAndLocation(Me, True, True)

        ' The preview and load-info panels are laid exactly over the browser so SetStage can show
        ' one of the three in the same place.
        PanelPreview.Left = SolmeBexBrowser1.Left
        PanelPreview.Top = SolmeBexBrowser1.Top
        PanelPreview.Width = SolmeBexBrowser1.Width
        PanelPreview.Height = SolmeBexBrowser1.Height

        PanelLoadInfo.Left = SolmeBexBrowser1.Left
        PanelLoadInfo.Top = SolmeBexBrowser1.Top
        PanelLoadInfo.Width = SolmeBexBrowser1.Width
        PanelLoadInfo.Height = SolmeBexBrowser1.Height

        If SetDebugColor Then
            Me.BackColor = DebugBGColor
            SolmeBexBrowser1.BGColor = Me.BackColor
        End If

    End Sub

    Private Sub FrmCreateTemplateBasedImage_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSizeAndLocation(Me)
    End Sub

    Public Function CreateTemplateBasedImage(ByVal TemplatesRootDir As String,
                                     Optional ByVal ActiveTemplateDir As String = "",
                                     Optional ByRef outNewTeplateBasedImageParamas As NewTemplateBasedImageProperties = Nothing,
                                     Optional ByRef pLoadToCtlPPPImage As TelviNix.CtlPPPImager = Nothing,
                                     Optional ByVal l_NewImageOutputSavePath As String = "") As Boolean
        SolmeBexBrowser1.BGColor = Me.BackColor
        l_RootBroseDir = TemplatesRootDir
        l_ActiveDir = ActiveTemplateDir
        l_pToCtlPPPImage = pLoadToCtlPPPImage
        l_OutPutPath = l_NewImageOutputSavePath
        CtlUnitsCombo1.InitControl()
        SetWiHeMinMaxLimit()
        ' The browser is filled from the timer tick instead of here, so the first Tick fires only
        ' after ShowDialog below has started the form's message loop.
        TimerStartBrowse.Enabled = True
        Me.ShowDialog()

        ' And binds tighter than Or: success needs OK and either no target imager, or an imager
        ' whose load set FileCreated.
        If l_OKPressed And pLoadToCtlPPPImage Is Nothing Or l_OKPressed And Not pLoadToCtlPPPImage Is Nothing And FileCreated Then
            outNewTeplateBasedImageParamas.Dimenstions = CtlUnitsCombo1.UnitsClassRef
            outNewTeplateBasedImageParamas.Src_TemplateFilePath = SrcCollagePath
            outNewTeplateBasedImageParamas.OptionalRelatedPPPWebItem = SolmeBexBrowser1.SelectedOptionalPPPItemWebInfo
            CreateTemplateBasedImage = True
        Else
            CreateTemplateBasedImage = False

        End If
        ' Clearing a WithEvents field also detaches the Progress handler from the caller's imager.
        l_pToCtlPPPImage = Nothing
    End Function

    Private Sub TimerStartBrowse_Tick(sender As Object, e As EventArgs) Handles TimerStartBrowse.Tick
        ' Disabled first so the browse runs once per dialog.
        TimerStartBrowse.Enabled = False
        SolmeBexBrowser1.BrowserPPPWebItemsDir(PPPWebType.PPPTemplateFile, ProductRootURL.LinkURL, AppGlobalRegEntryKey & "_FrmCreateTemplateBasedImage")
        SolmeBexBrowser1.ActiveDir = l_ActiveDir
        SolmeBexBrowser1.SelectedIndex = 0
        SetStage(TemplateBasedImageWizStage.SelectTemplate)
    End Sub

    ''' <summary>
    ''' Every stage hides all three panels and clears the label first, so only the new stage's panel
    ''' is visible.
    ''' </summary>
    Private Sub SetStage(ByVal NewStage As Integer)

        l_CurStage = NewStage
        LblStagesInfo.Text = ""
        SolmeBexBrowser1.Visible = False
        PanelPreview.Visible = False
        PanelLoadInfo.Visible = False

        Select Case l_CurStage
            Case TemplateBasedImageWizStage.CancelAction
                Me.Hide()

            Case TemplateBasedImageWizStage.SelectTemplate
                CtlStageTitle1.ActiveStage = 1
                SolmeBexBrowser1.Visible = True
                LblStagesInfo.Text = "Please Select New Image Layout"

            Case TemplateBasedImageWizStage.SetTemplateSize
                Try
                    CtlStageTitle1.ActiveStage = 2
                    PanelPreview.Visible = True
                    LblStagesInfo.Text = "Please Select New Image Size and Resolution"
                    SrcCollagePath = SolmeBexBrowser1.SelectedFilePath
                    ' Web templates are fetched into a fixed file under AppDataRoot, and any
                    ' previous copy is deleted first; the string from
                    ' GetPPPWebItemResorceInfoString becomes the file's contents.
                    If LCase(SrcCollagePath).StartsWith("http") Then
                        SolmeBexThubmView1.ShowDownloadingMsg()
                        Me.Refresh()
                        Dim l_HourGlass As New TelviNix.ClsHourGlass
                        Dim l_tDownPath As String = TelviNix.AppDataRoot & "\tDownloadedTemplate." & TelviNix.GetFileExt(SrcCollagePath)
                        If FileIO.FileSystem.FileExists(l_tDownPath) Then FileIO.FileSystem.DeleteFile(l_tDownPath)

                        Dim l_ResStr As String = GetPPPWebItemResorceInfoString(SrcCollagePath, Glbl_ProductRootURL)

                        FileOpen(1, l_tDownPath, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)
                        FilePut(1, l_ResStr)
                        FileClose(1)
                        SrcCollagePath = l_tDownPath
                    End If
                    SolmeBexThubmView1.PreviewFile(SrcCollagePath, Me.BackColor, False)
                    CollageAspectRatio = SolmeBexThubmView1.PrivewedImageInfo.ImageHeightPX / SolmeBexThubmView1.PrivewedImageInfo.ImageWidthPX
                    CtlUnitsCombo1.UnitsClassRef.DPI = SolmeBexThubmView1.PrivewedImageInfo.ImageDpiX

                    ' The initial size keeps the template's proportions but fits within 1920 x
                    ' 1080; e.g. 4000 x 3000 becomes 1920 x 1440 after the width pass, then 1440 x
                    ' 1080 after the height pass.
                    Dim NewWiInPX As Integer = SolmeBexThubmView1.PrivewedImageInfo.ImageWidthPX
                    Dim NewHeInPX As Integer = SolmeBexThubmView1.PrivewedImageInfo.ImageHeightPX
                    Dim scaleW As Double
                    Dim scaleH As Double

                    If NewWiInPX > 1920 Then
                        NewWiInPX = 1920
                        scaleW = SolmeBexThubmView1.PrivewedImageInfo.ImageWidthPX / NewWiInPX
                        ' Assigning the Double quotient to an Integer rounds it to the nearest
                        ' whole pixel.
                        NewHeInPX = SolmeBexThubmView1.PrivewedImageInfo.ImageHeightPX / scaleW
                    End If
                    If NewHeInPX > 1080 Then
                        NewHeInPX = 1080
                        scaleH = SolmeBexThubmView1.PrivewedImageInfo.ImageHeightPX / NewHeInPX
                        NewWiInPX = SolmeBexThubmView1.PrivewedImageInfo.ImageWidthPX / scaleH
                    End If

                    CtlUnitsCombo1.UnitsClassRef.X_InPixels = NewWiInPX
                    CtlUnitsCombo1.UnitsClassRef.Y_InPixels = NewHeInPX

                    CtlWiVal.Text = CtlUnitsCombo1.UnitsClassRef.x_InCurrentUnits
                    CtlHeVal.Text = CtlUnitsCombo1.UnitsClassRef.y_InCurrentUnits
                    CtlDPIVal.Text = CtlUnitsCombo1.UnitsClassRef.DPI
                    ' Removing before adding stops a duplicate subscription each time this stage
                    ' is re-entered; until the first visit, unit changes do not update the text
                    ' boxes.
                    RemoveHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls
                    AddHandler CtlUnitsCombo1.UpdateRelatedControls, AddressOf CtlUnitsCombo1_UpdateRelatedControls
                Catch ex As Exception
                    MsgBox("You must be online in order to use this feature." & vbCrLf &
                          "If you are using a firewall program and/or Windows XP/Vista/7/8/10/Etc. firewall, make sure to enable Photo Pos Pro on both firewalls and try again" & vbCrLf & vbCrLf &
                           "IT ALSO MIGHT BE THAT your antivirus program blocks Photo Pos Pro or one of the app's services as PPPNET471service.exe service)")
                    l_OKPressed = False
                    Me.Hide()
                End Try


            Case TemplateBasedImageWizStage.LoadTemplate
                CtlStageTitle1.ActiveStage = 3
                PanelLoadInfo.Visible = True
                LblStagesInfo.Text = TemplateWiz_Stage3

        End Select

        ' The help link is appended after the stage text and covers only its own characters; e.g.
        ' "abc" plus " Help" gives length 8, so the link starts at 4 with length 4.
        LblStagesInfo.Links.Clear()
        LblStagesInfo.Text = LblStagesInfo.Text & " " & TemplatesHelpLink1.LinkText
        LblStagesInfo.Links.Add(Len(LblStagesInfo.Text) - Len(TemplatesHelpLink1.LinkText), Len(TemplatesHelpLink1.LinkText), HelpDefURL)

        ' Runs after the label is built, so the load-info panel and text are visible while the
        ' synchronous load reports progress.
        Select Case l_CurStage
            Case TemplateBasedImageWizStage.LoadTemplate
                Dim l_HourGlass As New TelviNix.ClsHourGlass
                ' FileCreated keeps its earlier value when no imager was passed.
                If Not l_pToCtlPPPImage Is Nothing Then FileCreated = l_pToCtlPPPImage.LoadImageFromFile(SrcCollagePath, "", True, l_OutPutPath)
                l_OKPressed = True
                Me.Hide()
        End Select


    End Sub

    ''' <summary>
    ''' Limits are recomputed before the values because both depend on the units the combo now uses.
    ''' </summary>
    Private Sub CtlUnitsCombo1_UpdateRelatedControls()
        SetWiHeMinMaxLimit()
        CtlWiVal.Text = CtlUnitsCombo1.WiInDefUnits
        CtlHeVal.Text = CtlUnitsCombo1.HeInDefUnits

    End Sub
    ''' <summary>
    ''' The limits are computed on a new ClsGeometricUnits filled by ClonClsGeometricUnitsTo, so
    ''' setting the limit pixels here does not write to UnitsClassRef itself; the pixel limits are
    ''' converted into the current units.
    ''' </summary>
    Private Sub SetWiHeMinMaxLimit()
        Dim l_ClsGeometricUnits As New ClsGeometricUnits
        CtlUnitsCombo1.UnitsClassRef.ClonClsGeometricUnitsTo(l_ClsGeometricUnits)

        l_ClsGeometricUnits.X_InPixels = TelviNix.MaxImageWiHe
        l_ClsGeometricUnits.Y_InPixels = TelviNix.MaxImageWiHe
        CtlWiVal.MaxValue = l_ClsGeometricUnits.x_InCurrentUnits
        CtlHeVal.MaxValue = l_ClsGeometricUnits.y_InCurrentUnits

        l_ClsGeometricUnits.X_InPixels = TelviNix.MinImageWiHe
        l_ClsGeometricUnits.Y_InPixels = TelviNix.MinImageWiHe
        CtlWiVal.MinValue = l_ClsGeometricUnits.x_InCurrentUnits
        CtlHeVal.MinValue = l_ClsGeometricUnits.y_InCurrentUnits
    End Sub

    Private Sub BtnPrev_Click(sender As Object, e As EventArgs) Handles BtnPrev.Click
        ' From SelectTemplate this reaches CancelAction, which hides the form without setting
        ' l_OKPressed.
        SetStage(l_CurStage - 1)

    End Sub

    Private Sub BtnNext_Click(sender As Object, e As EventArgs) Handles BtnNext.Click
        SetStage(l_CurStage + 1)
    End Sub

    Private Sub SolmeBexBrowser1_BrowserThumbDoubleClick() Handles SolmeBexBrowser1.BrowserThumbDoubleClick
        SetStage(l_CurStage + 1)

    End Sub

    Private Sub SolmeBexBrowser1_NewTabSelected(ByVal NewSelectedIndex As Integer) Handles SolmeBexBrowser1.NewTabSelected
        ' Forces the browser back to its first tab whenever another tab is chosen.
        SolmeBexBrowser1.SelectedIndex = 0

    End Sub

    Private Sub LblStagesInfo_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LblStagesInfo.LinkClicked
        LblStagesInfo.Links(LblStagesInfo.Links.IndexOf(e.Link)).Visited = True
        Dim targetURL As String = e.Link.LinkData
        Try
            ' Mono's Process.Start(url) finds xdg-open on the PATH but never starts it, so xdg-open is started with the URL.
            System.Diagnostics.Process.Start("xdg-open", targetURL)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub CtlDPI_PopupNewValueSelected(ByVal l_NewValue As Single)
        CtlUnitsCombo1.DPI = CDbl(CtlDPIVal.Text)
    End Sub
    Private Sub CtlWiVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlWiVal.NewValueSelected
        ' Width drives height at the stored ratio; e.g. ratio 0.75 and width 800 give height 600.
        CtlUnitsCombo1.WiInDefUnits = CDbl(CtlWiVal.Text)
        If ChkPreserveAspectRatio.Checked Then
            CtlHeVal.Text = (CollageAspectRatio * CDbl(CtlWiVal.Text))
            CtlUnitsCombo1.HeInDefUnits = CDbl(CtlHeVal.Text)
        End If
    End Sub
    Private Sub CtlHeVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlHeVal.NewValueSelected
        CtlUnitsCombo1.HeInDefUnits = CDbl(CtlHeVal.Text)
        If ChkPreserveAspectRatio.Checked Then
            ' Height drives width; e.g. height 600 / 0.75 gives width 800.
            CtlWiVal.Text = (CDbl(CtlHeVal.Text) / CollageAspectRatio)
            CtlUnitsCombo1.WiInDefUnits = CDbl(CtlWiVal.Text)
        End If
    End Sub

    Private Sub CtlDPIVal_NewValueSelected(ByVal l_NewValue As Single) Handles CtlDPIVal.NewValueSelected
        CtlUnitsCombo1.DPI = CDbl(CtlDPIVal.Text)
    End Sub

    Private Sub ChkPreserveAspectRatio_CheckedChanged(sender As Object, e As EventArgs) Handles ChkPreserveAspectRatio.CheckedChanged
        ' Re-reads the ratio from the current boxes when the lock is turned on; if either value
        ' cannot be parsed, or the division fails, the old ratio stays.
        If ChkPreserveAspectRatio.Checked Then
            Try
                CollageAspectRatio = CDbl(CtlHeVal.Text) / CDbl(CtlWiVal.Text)
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Enter and Escape step forward and back like the Next and Prev buttons.
    ''' </summary>
    Private Sub FrmCreateTemplateBasedImage_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                SetStage(l_CurStage + 1)
            Case Keys.Escape
                SetStage(l_CurStage - 1)

            Case Else

        End Select
    End Sub

    Private Sub l_pToCtlPPPImage_Progress(ByVal TotalStages As Long, ByVal CurrentSatge As Long) Handles l_pToCtlPPPImage.Progress
        PBLoading.Minimum = 0
        ' The maximum is one above TotalStages, so the bar is not full at the last reported stage;
        ' Refresh repaints it while the load runs on the UI thread.
        PBLoading.Maximum = TotalStages + 1
        PBLoading.Value = CurrentSatge
        Me.Refresh()
    End Sub

    Private Sub SolmeBexThubmView1_DoubleClick(sender As Object, e As EventArgs) Handles SolmeBexThubmView1.DoubleClick
        SetStage(l_CurStage + 1)
    End Sub
End Class
