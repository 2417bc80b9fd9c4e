' Manages the single-image editor `CurImage` hosted in `PanelImg`. It opens files, saves them,
' hands them over to the PRO interface and answers shutdown requests. Before an image is replaced,
' switched or closed, unsaved changes lead to a Yes/No/Cancel prompt. Every save goes through
' `FreewareFileSizeLimitExceed`, which stops the save when the size limit is on and the frame is
' too large. Files with more than one layer are never loaded here: the current imager is disposed
' and the path goes to the host through `OpenFileInProInterface`, which leaves `CurImage` set to
' Nothing.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Drawing.Imaging
Imports System.IO
Imports IEvolution2.RenviTra
Imports IEvolution2.RenviTra.IEvolution
Imports IEvolution2.HiLib
Imports Telerik.WinControls
Imports System.Math
Imports clsTransformationsHandler = IEvolution2.clsTransformationsHandler
Imports MenuChangesHandler = TelviNix.CtlPPPImager.MenuChangesHandler
Imports ViewModes = TelviNix.CtlPPPImager.ViewModes
Imports System.Deployment.Application
Imports Microsoft.VisualBasic.FileIO
Imports TelviNix.frmBordersEffects
Imports IEvolution2.HiLib.OSVersionInfo
Imports System.Security.AccessControl
Imports TelviNix.CtlPPPImager
Imports ScrollBars = TelviNix.CtlPPPImager.ScrollBars

Partial Public Class CtlPPPPStarterInterface
    Inherits UserControl


    Public Delegate Sub ButtonClickedEventHandler(ByVal l_BtnName As String)
    Public Delegate Sub ImageTitleTextChangedEventHandler(ByVal NewTitleText As String)
    ''' <summary>
    ''' Handlers get the path to open in the PRO interface. The switch button passes an empty string
    ''' when no image is loaded.
    ''' </summary>
    Public Delegate Sub OpenFileInProInterfaceEventHandler(ByVal l_FilePath As String)

    ''' <summary>
    ''' The values are explicit: groups 1 to 9 are contiguous, while Noise, Frames and Templates sit
    ''' at 50, 90 and 100.
    ''' </summary>
    Private Enum WorkingFunctionsGroup
        None = 0
        AutoCorrections = 1
        CustomCorrections = 2
        Deformations = 3
        ColorEffects = 4
        PhotoEffects = 5
        OpticalEffects = 6
        MotionEffects = 7
        MagicalEffects = 8
        MiscEffects = 9
        Noise = 50
        Frames = 90
        Templates = 100
    End Enum

    Private Sub CurImage1_XYCoardsChanged(ByVal l_clsUnits As ClsGeometricUnits) Handles CurImage.XYCoardsChanged
        ' Pixel values are shown as they are, while other units get three decimals. For example,
        ' 2.5 cm gives "x=2.500". IIf evaluates both branches, so Format runs even for pixels.
        RadLabelElement3.Text = "x=" & IIf(l_clsUnits.Units = EnumUnitsName.Pixels, l_clsUnits.x_InCurrentUnits, Format(l_clsUnits.x_InCurrentUnits, "0.000")) & _
                     ",y=" & IIf(l_clsUnits.Units = EnumUnitsName.Pixels, l_clsUnits.y_InCurrentUnits, Format(l_clsUnits.y_InCurrentUnits, "0.000")) & _
                     " " & l_clsUnits.UnitsName
    End Sub


    Public Sub OpenSingleImage(ByVal l_FilePath As String)
        If CurImage IsNot Nothing Then

            ' Cancel keeps the current image and stops the open. Yes saves first, but if the size
            ' limit blocks the save, the open stops so the changes are not lost. No discards them.
            If CurImage.ImageChangedSinceLastSave Then
                Select Case MsgBox(Replace(Str_PromptToSaveFile1, "~", FileIO.FileSystem.GetName(CurImage.InEditFilePath)), MsgBoxStyle.YesNoCancel)
                    Case MsgBoxResult.Cancel
                        Exit Sub
                    Case MsgBoxResult.No
                        'do nothing
                    Case MsgBoxResult.Yes
                        If FreewareFileSizeLimitExceed() Then Exit Sub
                        SaveImage()
                End Select
            End If
        End If

        ' The layer count is checked before the file-exists test. With Yes the imager is disposed
        ' and the host takes over; with No nothing is opened and the current image stays.
        If MdlMain.GetPPPFposFileLayersCount(l_FilePath) > 1 Then
            If MsgBox(Msg_MultiLayerFilesOppend, vbYesNo) = MsgBoxResult.Yes Then
                'Switch to PRO Interface
                If CurImage IsNot Nothing Then
                    CurImage.Dispose()
                    CurImage = Nothing
                End If

                RaiseEvent OpenFileInProInterface(l_FilePath)
                Exit Sub
            Else
                Exit Sub
            End If
        End If


        ' A missing path does nothing, and the current image stays loaded.
        If FileIO.FileSystem.FileExists(l_FilePath) Then
            Dim l_ClsHourGlass As New ClsHourGlass

            ' The toolbars stay disabled until loading, fitting and preview setup have finished.
            TopToolbarEnableDisable(False)
            CommandBarStripLeft.Enabled = False    'Disable the Editing Btns until the file is fullt opened

            If Not CurImage Is Nothing Then
                'Dispose prev. image (in order to make sure resourses are freed)
                CurImage.Dispose()
                CurImage = Nothing
            End If

            CurImage = New CtlPPPImager
            CurImage.Switch_DragOnNoneEmptyControlMode = CtlPPPImager.DragIntoNoneEmptyControlMode.Mode_RaiseEvent
            ' The old imager was disposed first, so at most one imager lives in `PanelImg` at a
            ' time.
            CurImage.LoadImageFromFile(l_FilePath, "", True, "")

            CurImage.Dock = DockStyle.Fill
            PanelImg.Controls.Add(CurImage) 'Add new viewing Area
            CurImage.Visible = True

            CurImage.AutoFit(True)

            'Set Fit Zoom Btn to Down position
            TSBtnZoom.PerformClick()

            ' The preview buffer must be rebuilt from the new image, or it would still show the
            ' previous file.
            RefreshPrevImgBfr()  'To enable the Preview img bfr

            SetToolHelpText()    'Set the Hellper Text to the Loaded Image

            TopToolbarEnableDisable(True)
            CommandBarStripLeft.Enabled = True
            ' A freshly opened image has no edit history, so undo and redo start disabled.
            TSBtnUndo.Enabled = False
            TSBtnRedo.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Overwrites the file at `InEditFilePath`. Callers that checked the limit themselves reach
    ''' this only when it passed, so the alert never shows twice.
    ''' </summary>
    Public Sub SaveImage()
        If CurImage Is Nothing Then Exit Sub
        If FreewareFileSizeLimitExceed() Then Exit Sub

        Call CurImage.SaveImageToFile(CurImage.InEditFilePath, 80, Nothing)
    End Sub
    Private Sub TSBtnSwitchToPROInterface_Click(sender As Object, e As EventArgs) Handles TSBtnSwitchToPROInterface.Click
        If Not CurImage Is Nothing Then
            If CurImage.ImageChangedSinceLastSave Then

                Dim ResultOfDialog As MsgBoxResult
                ResultOfDialog = MsgBox(Replace(Str_PromptToSaveFile2, "~", FileIO.FileSystem.GetName(CurImage.InEditFilePath)), vbYesNoCancel)
                ' Cancel falls through with no action, so the editor stays as it is.
                Select Case ResultOfDialog
                    Case MsgBoxResult.Cancel
                    Case MsgBoxResult.Yes
                        If FreewareFileSizeLimitExceed() Then Exit Sub
                        SaveImage()
                        ' The event is raised before disposal, so `CurImage` is still set while
                        ' the handlers run.
                        RaiseEvent OpenFileInProInterface(CurImage.InEditFilePath)
                        If Not CurImage Is Nothing Then
                            CurImage.Dispose()
                            CurImage = Nothing
                        End If

                    ' Switching with unsaved changes that the user declines to save is refused,
                    ' not discarded.
                    Case MsgBoxResult.No
                        MsgBox(Msg_PleaseSaveBeforeSwitchToPro)

                        Exit Sub
                End Select
            Else
                RaiseEvent OpenFileInProInterface(CurImage.InEditFilePath)

                If Not CurImage Is Nothing Then
                    CurImage.Dispose()
                    CurImage = Nothing
                End If

            End If
        Else
            If Not CurImage Is Nothing Then
                CurImage.Dispose()
                CurImage = Nothing
            End If
            ' With no image loaded, the PRO interface is opened with an empty path.
            RaiseEvent OpenFileInProInterface("")

        End If

    End Sub

    Public Sub SaveImageAs()

        If CurImage Is Nothing Then Exit Sub
        If FreewareFileSizeLimitExceed() Then Exit Sub


        ' The parent folder is remembered only when Save As returns True. If `GetParentPath`
        ' throws, the exception is swallowed and the previous folder is kept.
        If CurImage.SaveAsImageToFile(CurImage.InEditFilePath, FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects) Then
            Try
                LastSaveImageDialogPath = FileIO.FileSystem.GetParentPath(CurImage.InEditFilePath)
            Catch ex As Exception

            End Try

        End If

    End Sub


    ''' <summary>
    ''' Returns True when `LimitSavedFileSize` is on and either the width or the height exceeds the
    ''' limit. For example, with a limit of 1000, a 1200×800 frame returns True and an 800×1000
    ''' frame returns False. `CurImage` must be non-null whenever the limit is on.
    ''' </summary>
    Public Function FreewareFileSizeLimitExceed(Optional ByVal PopupAlert As Boolean = True) As Boolean
        FreewareFileSizeLimitExceed = False

        If LimitSavedFileSize Then
            If CurImage.ActiveFrameWidthPx > SavedFileSizeWiHeLimitation Or CurImage.ActiveFrameHeightPx > SavedFileSizeWiHeLimitation Then
                If PopupAlert Then
                    ' Every "~" in the text is replaced by the same limit, so both dimensions read
                    ' as the limit value.
                    MsgBox(Replace("The free version you are using supports saving maximum file size of ~ x ~ pixels. In order to save the file please resize it to maximum of ~ x ~ pixels or upgrade to the premium version." & vbCrLf & vbCrLf & "Is you are resizing the file it is recommened to save it under a new name in order to keep the original file/quality", "~", SavedFileSizeWiHeLimitation))
                End If
                Return True
            End If

        End If
    End Function

    ''' <summary>
    ''' Refresh the bitmap to which the prev. img will be stretched (in order to display it).
    ''' </summary>
    Private Sub RefreshPrevImgBfr()
        If Not CurImage Is Nothing Then
            ' When an area is selected, the preview shows only that area; otherwise it shows the
            ' whole image.
            If CurImage.SelectedArea Then
                l_PrevBfrImg = CurImage.GetPreviewBitmap(RenderPreviewImageMode.ModeSelectedArea, False, -1, -1)
            Else
                l_PrevBfrImg = CurImage.GetPreviewBitmap(RenderPreviewImageMode.ModeEntireImage, False, -1, -1)
            End If
        End If
    End Sub

    Public Function CancelShutDown() As Boolean
        'Returns True if the event has to be canceled.
        CancelShutDown = False
        ' Do we have to promot for saving image changes
        ' If yes - prompt for save
        If Not CurImage Is Nothing Then
            If CurImage.ImageChangedSinceLastSave Then

                ' Returns True to cancel shutdown. Cancel keeps the application open, and so does
                ' Yes when the size limit blocks the save, so unsaved work is not lost.
                Select Case MsgBox(Replace(Str_PromptToSaveFile1, "~", FileIO.FileSystem.GetName(CurImage.InEditFilePath)), MsgBoxStyle.YesNoCancel)
                    Case MsgBoxResult.Yes
                        If FreewareFileSizeLimitExceed() Then
                            CancelShutDown = True
                        Else
                            SaveImage()
                            CancelShutDown = False
                        End If

                    Case MsgBoxResult.Cancel
                        CancelShutDown = True
                    Case MsgBoxResult.No
                        CancelShutDown = False
                End Select

            End If

        End If


    End Function

End Class
