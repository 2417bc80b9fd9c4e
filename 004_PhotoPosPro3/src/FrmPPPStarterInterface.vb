' Hosts the novice-interface control and acts as its window. On load it restores the saved size
' and position, chooses a Telerik theme from the editor theme, sets the save-size limit for the
' free edition and hides the photo-effects button. Button names raised by the control are routed
' to stored settings, browser pages or the main editor's menu handlers. Files from drag-and-drop
' or OpenImageFile all go to the control's OpenSingleImage, and the control's events retitle the
' window or switch to the pro editor. Closing first asks the control whether to cancel, then saves
' the layout and ends the program.
Imports TelviNix.CtlPPPImager
Imports TelviNix.MdlMain
Public Class FrmPPPStarterInterface
    Private Sub StandAloneSettings()

    End Sub

    Private Sub FrmPPPStarterInterface_HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        ' The query string tells the help page which interface called it.
        ' Mono's Process.Start(url) finds xdg-open on the PATH but never starts it, so xdg-open is started with the URL.
        Process.Start("xdg-open", TelviNix.MdlHelpRelateds.HelpDefURL & "?CallerInterface=PhotoPosPro_NoviceInterface")
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Mono turns no F1 into a HelpRequested (Windows does, through WM_HELP), so F1 raises it here.
        If keyData = Keys.F1 Then
            ' The help event carries the current mouse position.
            OnHelpRequested(New HelpEventArgs(MousePosition))
            ' Returning True marks F1 as handled, so the base class does not process it as well.
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub FrmPPPStarterInterface_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call MdlMain.LoadFormSizeAndLocation(Me, True, True)

        ' A theme value matching none of the three cases leaves the Telerik application theme
        ' unchanged.
        Select Case EditorTheme
            Case (ThemeStyle.Classic)
                Telerik.WinControls.ThemeResolutionService.ApplicationThemeName = "Office2010Silver" 'For Classic interface
            Case (ThemeStyle.HighContrast)
                Telerik.WinControls.ThemeResolutionService.ApplicationThemeName = "VisualStudio2012Dark"
            Case (ThemeStyle.Silver)
                Telerik.WinControls.ThemeResolutionService.ApplicationThemeName = "Office2010Black"
        End Select

        ' The size limit is always passed on, but the flag below switches it on only for the free
        ' edition.
        CtlPPPPStarterInterface1.SavedFileSizeWiHeLimitation = Freeware_MaxSaveWiHe
        If SoftwareVersionType = PhotoPosProVersionType.Free_Version Then
            CtlPPPPStarterInterface1.LimitSavedFileSize = True
        Else
            CtlPPPPStarterInterface1.LimitSavedFileSize = False
        End If

        CtlPPPPStarterInterface1.DynamicTabsIconPath = TelviNix.MdlMain.AppDataRoot & "\PhotoPosPhotographer\InterfaceDynamicIcons\"

        ' The button is found by item name in the first strip of the first row of the left command
        ' bar. Collapsed also removes it from the layout.
        CtlPPPPStarterInterface1.RadCommandBarLeftReference.Rows(0).Strips(0).Items("TSBtnPhotoEffects").Visibility = Telerik.WinControls.ElementVisibility.Collapsed

    End Sub

    Private Sub FrmPPPStarterInterface_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' If the control cancels, the method returns at once, so the layout is not saved and
        ' EndProgram is not called.
        e.Cancel = CtlPPPPStarterInterface1.CancelShutDown()
        If e.Cancel Then Exit Sub

        SaveFormSizeAndLocation(Me)

        PPPMainEditorFrm.EndProgram()

    End Sub

    Private Sub FrmPPPStarterInterface_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then

            ' In WinForms, DragDrop is raised only when DragEnter sets an effect other than None,
            ' so drags that are not files cannot be dropped.
            e.Effect = DragDropEffects.All

        End If
    End Sub

    Private Sub FrmPPPStarterInterface_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop

        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Extract the data from the DataObject-Container into a string list
            Dim FileList As String() = CType(e.Data.GetData(DataFormats.FileDrop), String())

            ' Only the first dropped file is opened and any further files are ignored.
            CtlPPPPStarterInterface1.OpenSingleImage(FileList(0))

        End If

    End Sub

    Public Sub OpenImageFile(ByVal l_FilePath As String)
        CtlPPPPStarterInterface1.OpenSingleImage(l_FilePath)
    End Sub

    Private Sub CtlPPPPStarterInterface1_ButtonClicked(ByVal l_BtnName As String) Handles CtlPPPPStarterInterface1.ButtonClicked
        Select Case l_BtnName
            Case "TSMenuThemeClassic"
                ' The theme choice is only stored here. Themes are applied in Load, so the change
                ' is seen only on the next start.
                SaveSetting(AppGlobalRegEntryKey, "MdlMain", "EditorTheme", ThemeStyle.Classic)
                MsgBox("Done, Please restart the software for the changes take effect")
            Case "TSBtnThemeHighContrast"
                SaveSetting(AppGlobalRegEntryKey, "MdlMain", "EditorTheme", ThemeStyle.HighContrast)
                MsgBox("Done, Please restart the software for the changes take effect")
            Case "TSBtnThemeSilver"
                SaveSetting(AppGlobalRegEntryKey, "MdlMain", "EditorTheme", ThemeStyle.Silver)
                MsgBox("Done, Please restart the software for the changes take effect")
            Case "TSBtnResetView"
                If MsgBox("Are you sure you want to RESET?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Try
                        ' Each deletion has its own Try, so a failure on one section still lets
                        ' the other be deleted.
                        DeleteSetting(AppGlobalRegEntryKey, "FrmSelectSoftwareInterface") 'Delete last user selection of "OnStartSoftware Interface
                    Catch ex As Exception

                    End Try
                    Try
                        DeleteSetting(AppGlobalRegEntryKey, "FrmSelectSoftwareTheme") 'Delete last user selection of "OnStartSoftware Theme
                    Catch ex As Exception

                    End Try
                    MsgBox("Done, Please restart the software for the changes take effect")
                End If
            Case "TSBtnDonate"
                Process.Start("xdg-open", ProductDonateURL.LinkURL)
            Case "TSBtnPremiumSubscription"
                ' The main editor's menu handlers are called directly, with Nothing as the sender
                ' and event arguments.
                PPPMainEditorFrm.MenuPremiumSubscription_Click(Nothing, Nothing)
            Case "TSBtnHelp"
                Process.Start("xdg-open", ProductUsersGuideURL.LinkURL & "?CallerInterface=PhotoPosPro_NoviceInterface")
            Case "TSBtnAbout"
                PPPMainEditorFrm.MenuAbout_Click(Nothing, Nothing)
        End Select
    End Sub

    Private Sub CtlPPPPStarterInterface1_ImageTitleTextChanged(NewTitleText As String) Handles CtlPPPPStarterInterface1.ImageTitleTextChanged
        ' For example, a title of "photo.jpg" gives AppBrandName followed by " (Novice Interface)
        ' [photo.jpg]".
        Me.Text = AppBrandName & " (Novice Interface) " & "[" & NewTitleText & "]"
    End Sub

    Private Sub CtlPPPPStarterInterface1_OpenFileInProInterface(l_FilePath As String) Handles CtlPPPPStarterInterface1.OpenFileInProInterface
        Dim tempClsHourGlass As New TelviNix.ClsHourGlass
        Me.Hide()
        PPPMainEditorFrm.Show()

        ' An empty path only switches to the pro editor, without opening a file.
        If l_FilePath <> "" Then PPPMainEditorFrm.OpenImageFromFile(l_FilePath, True)

    End Sub

End Class
