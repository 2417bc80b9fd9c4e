Imports Photo_Pos_Pro_3

''' <summary>
''' The File menu jobs of the Pro window (FrmMain): new image, file password, saving within the
''' free version's size limit.
''' </summary>
Public Class FileJobTests

    Private Shared l_ClosingStartUpWindows As Boolean

    Private Shared Sub CloseWhenShown(ByVal l_Match As Func(Of Form, Boolean))
        WhenShown(l_Match, Sub(f)
                               f.Close()
                               CloseWhenShown(l_Match)
                           End Sub)
    End Sub

    ''' <summary>FrmMain started as the program starts it, with the Pro interface and the given files.</summary>
    Private Shared Function StartMain(ParamArray l_Files() As String) As FrmMain
        Dim l_Field = GetType(FrmMain).Assembly.GetType("Photo_Pos_Pro_3.MdlMain").GetField("NovicProInterfaceType")
        l_Field.SetValue(Nothing, [Enum].ToObject(l_Field.FieldType, 0))
        Dim l_Main As New FrmMain
        ' The free version's ad (shown after a delay) and the tip of the day follow the start when
        ' the server answered; they are closed whenever they show.
        If Not l_ClosingStartUpWindows Then
            l_ClosingStartUpWindows = True
            CloseWhenShown(Function(f) f.GetType().Name = "FrmShowAd" OrElse TypeOf f Is FrmTipOfTheDay)
        End If
        l_Main.StartUpPPPEditor(Nothing, l_Files)
        Application.DoEvents()
        Return l_Main
    End Function

    Private Shared Sub SetGlobal(ByVal l_Name As String, ByVal l_Value As Object)
        GetType(FrmMain).Assembly.GetType("Photo_Pos_Pro_3.MdlMain").GetField(l_Name).SetValue(Nothing, l_Value)
    End Sub

    Private Shared Sub Menu(ByVal l_Main As FrmMain, ByVal l_Handler As String)
        GetType(FrmMain).GetMethod(l_Handler, Flags).Invoke(l_Main, New Object() {l_Main, EventArgs.Empty})
    End Sub

    <Fact>
    Public Sub NewImageDialogOKOpensABlankImageOfTheChosenSize()
        Using l_Main As FrmMain = StartMain()
            WhenShown(Of Photo_Torbenix_Pro_3.FrmCreateNew)(Sub(f)
                                                                 Field(f, "CtlUnitsCombo1").SelectedIndex = 0
                                                                 Field(f, "ChkPreserveAspectRatio").Checked = False
                                                                 TypeInto(Field(f, "CtlWiVal"), "120")
                                                                 TypeInto(Field(f, "CtlHeVal"), "80")
                                                                 Press(f, "BtnOK_Click")
                                                             End Sub)
            Menu(l_Main, "MenuNew_Click")
            Assert.Single(l_Main.MdiChildren)
            Assert.Equal(120, l_Main.ActiveCtlPPPImage.ActiveFrameWidthPx)
            Assert.Equal(80, l_Main.ActiveCtlPPPImage.ActiveFrameHeightPx)
        End Using
    End Sub

    ''' <summary>With the aspect ratio kept, swapping width and height swaps the ratio as well.</summary>
    <Fact>
    Public Sub NewImageDialogKeepsTheSwappedAspectRatio()
        Using l_Main As FrmMain = StartMain()
            WhenShown(Of Photo_Torbenix_Pro_3.FrmCreateNew)(Sub(f)
                                                                 Field(f, "CtlUnitsCombo1").SelectedIndex = 0
                                                                 Field(f, "ChkPreserveAspectRatio").Checked = False
                                                                 TypeInto(Field(f, "CtlWiVal"), "120")
                                                                 TypeInto(Field(f, "CtlHeVal"), "80")
                                                                 Field(f, "ChkPreserveAspectRatio").Checked = True
                                                                 Press(f, "PicReplace_Click")
                                                                 TypeInto(Field(f, "CtlWiVal"), "40")
                                                                 Press(f, "BtnOK_Click")
                                                             End Sub)
            Menu(l_Main, "MenuNew_Click")
            Assert.Equal(40, l_Main.ActiveCtlPPPImage.ActiveFrameWidthPx)
            Assert.Equal(60, l_Main.ActiveCtlPPPImage.ActiveFrameHeightPx)
        End Using
    End Sub

    <Fact>
    Public Sub SwitchToProHidesTheNoviceWindowAndOpensItsImageInThePro()
        Dim l_Path As String = BlocksFile()
        Try
            Using l_Main As FrmMain = StartMain(), l_Novice As New FrmPPPStarterInterface
                SetGlobal("PPPMainEditorFrm", l_Main)
                SetGlobal("PPPNoviceEditorFrm", l_Novice)
                l_Novice.Show()
                l_Novice.OpenImageFile(l_Path)
                Dim l_Bar As Object = Field(l_Novice, "CtlPPPPStarterInterface1")
                l_Bar.GetType().GetMethod("TSBtnSwitchToPROInterface_Click", Flags).Invoke(l_Bar, New Object() {l_Bar, EventArgs.Empty})
                Assert.False(l_Novice.Visible)
                Assert.Single(l_Main.MdiChildren)
                Assert.Equal(Color.Yellow.ToArgb(), Flat(l_Main.ActiveCtlPPPImage).GetPixel(150, 100).ToArgb())
            End Using
        Finally
            SetGlobal("PPPMainEditorFrm", Nothing)
            SetGlobal("PPPNoviceEditorFrm", Nothing)
            File.Delete(l_Path)
        End Try
    End Sub

    ''' <summary>F1 on a control of a window, as the message loop hands the key over: command keys first, then the control.</summary>
    Private Shared Sub PressF1(ByVal l_Ctl As Control)
        Dim l_Msg As Message = Message.Create(l_Ctl.Handle, &H100, New IntPtr(Keys.F1), IntPtr.Zero)
        If Not l_Ctl.PreProcessMessage(l_Msg) Then GetType(Control).GetMethod("WndProc", Flags).Invoke(l_Ctl, New Object() {l_Msg})
    End Sub

    ''' <summary>F1 in the novice window, an image window and a dialog with a help button opens the help (the xdg-open of stubs/ records it).</summary>
    <Fact>
    Public Sub F1OpensTheHelpInTheNoviceWindowAnImageWindowAndADialog()
        Dim l_Urls As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), ".local/share/xdg-open-urls.txt")
        File.Delete(l_Urls)
        Environment.SetEnvironmentVariable("PATH", Path.GetFullPath(Path.GetDirectoryName(GetType(FileJobTests).Assembly.Location) & "/../../../../../stubs/xdg-open") & ":" & Environment.GetEnvironmentVariable("PATH"))
        Try
            Using l_Main As FrmMain = StartMain(BlocksFile()), l_Novice As New FrmPPPStarterInterface
                SetGlobal("PPPMainEditorFrm", l_Main)
                SetGlobal("PPPNoviceEditorFrm", l_Novice)
                l_Novice.Show()
                PressF1(Field(l_Novice, "CtlPPPPStarterInterface1"))
                PressF1(Field(l_Main.MdiChildren(0), "CtlPPPImager1"))
                WhenShown(Of Photo_Torbenix_Pro_3.FrmCreateNew)(Sub(f)
                                                                     PressF1(Field(f, "CtlWiVal"))
                                                                     Press(f, "BtnCancel_Click")
                                                                 End Sub)
                Menu(l_Main, "MenuNew_Click")
            End Using
        Finally
            SetGlobal("PPPMainEditorFrm", Nothing)
            SetGlobal("PPPNoviceEditorFrm", Nothing)
        End Try
        ' Each address comes from an xdg-open of its own, in whatever order they end; the start opens its own page too.
        Dim l_Help As Func(Of String()) = Function() If(File.Exists(l_Urls), File.ReadAllLines(l_Urls).Where(Function(l) l.StartsWith(HelpDefURL)).OrderBy(Function(l) l).ToArray(), {})
        Dim l_Until As Date = Now.AddSeconds(10)
        Do While l_Help().Length < 3 AndAlso Now < l_Until
            Threading.Thread.Sleep(100)
        Loop
        Assert.Equal({HelpDefURL, HelpDefURL, HelpDefURL & "?CallerInterface=PhotoPosPro_NoviceInterface"}, l_Help())
    End Sub

    ''' <summary>
    ''' The wizard lists the server's templates (the web services stand-in on a free loopback port),
    ''' downloads the chosen one and opens it in a new image beside the one already open; Back on
    ''' the first page cancels, and the wizard opens again after that.
    ''' </summary>
    <Fact>
    Public Sub NewFromTemplateOpensTheServersTemplateBesideAnOpenImage()
        Dim l_Path As String = BlocksFile()
        Dim l_Probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l_Probe.Start()
        Dim l_Port As Integer = CType(l_Probe.LocalEndpoint, Net.IPEndPoint).Port
        l_Probe.Stop()
        Dim l_Key As String = GetType(FrmMain).Assembly.GetType("Photo_Pos_Pro_3.MdlMain").GetField("AppGlobalRegEntryKey").GetValue(Nothing)
        Dim l_Server As Net.HttpListener = WebServicesStandIn.StandInServer.Start(l_Port)
        ' Listed, and the thumbnails loaded, so none is still asked of the server once it stops.
        Dim l_Listed As Func(Of Form, Boolean) = Function(f) TypeOf f Is FrmCreateTemplateBasedImage AndAlso Not Field(f, "TimerStartBrowse").Enabled AndAlso
                                                     Not Field(Field(Field(f, "SolmeBexBrowser1"), "SolmeBexThumbMultiView1"), "Timer1").Enabled
        Try
            Using l_Main As FrmMain = StartMain(l_Path)
                ' The stand-in is joined after the start, through the call the start makes, so no tip or ad
                ' opens over the wizard.
                Interaction.SaveSetting(l_Key, "Server", "RootURL", "http://127.0.0.1:" & l_Port)
                FrmMain.ConnectToServer()
                ' The image window's banner WebBrowser as Mono leaves it when its engine is first asked for
                ' after another WebBrowser (the tip's, the ad's) was disposed: it fails to refresh itself.
                Dim l_Host As Object = GetType(WebBrowserBase).GetProperty("WebHost", Flags).GetValue(Field(l_Main.MdiChildren(0), "SolmeBexBanner1").Controls.Find("WebBrowser1", True)(0))
                l_Host.GetType().GetField("created", Flags).SetValue(l_Host, False)
                l_Host.GetType().GetField("creating", Flags).SetValue(l_Host, True)
                WhenShown(l_Listed, Sub(f) Press(f, "BtnPrev_Click"))
                Menu(l_Main, "MenuNewFromTemplate_Click")
                Assert.Single(l_Main.MdiChildren)
                ' Next once the templates are listed, then Next on the size page loads the template.
                WhenShown(l_Listed, Sub(f)
                                        Press(f, "BtnNext_Click")
                                        Press(f, "BtnNext_Click")
                                    End Sub)
                Menu(l_Main, "MenuNewFromTemplate_Click")
                Assert.Equal(2, l_Main.MdiChildren.Length)
                Dim l_Image As Bitmap = Flat(l_Main.ActiveCtlPPPImage)
                Assert.Equal(New Size(120, 80), l_Image.Size)
                Assert.Equal(Color.FromArgb(47, 95, 143).ToArgb(), l_Image.GetPixel(2, 2).ToArgb())
                Assert.Equal(Color.White.ToArgb(), l_Image.GetPixel(30, 40).ToArgb())
            End Using
        Finally
            Interaction.DeleteSetting(l_Key, "Server", "RootURL")
            l_Server.Close()
            File.Delete(l_Path)
        End Try
    End Sub

    ''' <summary>
    ''' The preview opens on the active image; the Right arrow steps to the other, Escape closes it.
    ''' </summary>
    <Fact>
    Public Sub FullScreenPreviewShowsTheActiveImageAndTheRightArrowStepsToTheOther()
        Dim l_Blocks As String = BlocksFile()
        Dim l_Small As String = TempPath(".png")
        Using l_Bmp As New Bitmap(60, 40)
            l_Bmp.Save(l_Small, Imaging.ImageFormat.Png)
        End Using
        Dim l_Widths As New List(Of Long)
        Dim l_Loaded As Func(Of Form, Boolean) = Function(f) TypeOf f Is FrmFullScreenPreview AndAlso Not Field(f, "TimerLoadImage").Enabled
        Dim l_KeyUp = Sub(f As Form, l_Key As Keys)
                          l_Widths.Add(Field(f, "CtlPPPImager1").ActiveFrameWidthPx)
                          f.GetType().GetMethod("FrmFullScreenPreview_KeyUp", Flags).Invoke(f, New Object() {f, New KeyEventArgs(l_Key)})
                      End Sub
        Try
            Using l_Main As FrmMain = StartMain(l_Blocks, l_Small)
                Assert.Equal(60, l_Main.ActiveCtlPPPImage.ActiveFrameWidthPx)
                WhenShown(l_Loaded, Sub(f)
                                        l_KeyUp(f, Keys.Right)
                                        WhenShown(l_Loaded, Sub(g) l_KeyUp(g, Keys.Escape))
                                    End Sub)
                Menu(l_Main, "MenuFullScreenPreview_Click")
                Assert.Equal(New Long() {60, 200}, l_Widths)
            End Using
        Finally
            File.Delete(l_Blocks)
            File.Delete(l_Small)
        End Try
    End Sub

    ''' <summary>
    ''' File, Image from Stock: the search lists the pictures of the stock folder, the first is
    ''' picked and downloaded; it opens as a new image.
    ''' </summary>
    <Fact>
    Public Sub StockPictureDownloadedOpensAsANewImage()
        Dim l_Dir As String = TempPath("")
        Directory.CreateDirectory(l_Dir)
        File.Move(BlocksFile(), Path.Combine(l_Dir, "blocks.png"))
        Interaction.SaveSetting("PXBIPctl", "Search", "ImagesFolder", l_Dir)
        Try
            Using l_Main As FrmMain = StartMain()
                WhenShown(Of FrmDownloadPXBimage)(Sub(f)
                                                      Dim l_Api As Object = Field(f, "CtlPXBapi1")
                                                      Field(l_Api, "LstResults").Items(0).Selected = True
                                                      Field(l_Api, "BtnDownload").PerformClick()
                                                  End Sub)
                For Each l_Item As ToolStripItem In Field(l_Main, "MenuFile").DropDownItems
                    If l_Item.Text = "Image from Stock..." Then l_Item.PerformClick()
                Next
                Assert.Single(l_Main.MdiChildren)
                Assert.Equal(200, l_Main.ActiveCtlPPPImage.ActiveFrameWidthPx)
                Assert.Equal(Color.Yellow.ToArgb(), Flat(l_Main.ActiveCtlPPPImage).GetPixel(150, 100).ToArgb())
            End Using
        Finally
            Interaction.DeleteSetting("PXBIPctl")
            Directory.Delete(l_Dir, True)
        End Try
    End Sub

    ''' <summary>File, Scan: the scanner's page opens as a new image.</summary>
    <Fact>
    Public Sub ScannedPageOpensAsANewImage()
        Using l_Main As FrmMain = StartMain()
            For Each l_Item As ToolStripItem In Field(l_Main, "MenuFile").DropDownItems
                If l_Item.Text = "Scan..." Then l_Item.PerformClick()
            Next
            Assert.Single(l_Main.MdiChildren)
            Assert.Equal(Color.White.ToArgb(), Flat(l_Main.ActiveCtlPPPImage).GetPixel(100, 100).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub ImageWiderThanTheFreeLimitIsShrunkToItWhenSaved()
        Dim l_Path As String = TempPath(".png")
        Using l_Bmp As New Bitmap(1500, 300)
            Using g As Graphics = Graphics.FromImage(l_Bmp)
                g.Clear(Color.Red)
            End Using
            l_Bmp.Save(l_Path, Imaging.ImageFormat.Png)
        End Using
        Try
            Using l_Main As FrmMain = StartMain()
                Assert.True(l_Main.OpenImageFromFile(l_Path))
                WhenShown(Of FrmMsgFreewareFilesizeLimit)(Sub(f) Press(f, "BtnResizeAndSave_Click"))
                l_Main.SaveImage()
            End Using
            Using l_Saved As New Bitmap(l_Path)
                Assert.Equal(New Size(1000, 200), l_Saved.Size)
            End Using
        Finally
            File.Delete(l_Path)
        End Try
    End Sub

    ''' <summary>Save As to a name of no picture format writes a project beside it, and the image then holds the project's path.</summary>
    <Fact>
    Public Sub SaveAsToANameOfNoPictureFormatHoldsTheProjectItWrote()
        Dim l_Path As String = TempPath(".abc")
        Dim l_Ctl As CtlPPPImager = Nothing
        Try
            Using l_Form As Form = NewEditor(l_Ctl)
                WhenShown(Function(f) f.GetType().Name = "DialogForm",
                          Sub(f)
                              Dim l_Dlg As Object = Field(f, "owner")
                              Field(l_Dlg, "fileNameComboBox").Text = l_Path
                              GetType(FileDialog).GetMethod("OnClickOpenSaveButton", Flags).Invoke(l_Dlg, New Object() {l_Dlg, EventArgs.Empty})
                          End Sub)
                Assert.True(l_Ctl.SaveAsImageToFile(l_Path))
                Assert.Equal(l_Path & ".fpos", l_Ctl.InEditFilePath)
                Assert.True(File.Exists(l_Ctl.InEditFilePath))
            End Using
        Finally
            File.Delete(l_Path & ".fpos")
        End Try
    End Sub

    ''' <summary>Save to a PSD, which the program only opens, writes nothing and leaves the edit unsaved.</summary>
    <Fact>
    Public Sub SaveToAPsdLeavesTheEditUnsaved()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.FlipObject(FlipMode.FilpH)
            Dim l_Messages As New List(Of String)
            CloseMessageBoxes(l_Messages, 1)
            Assert.False(l_Ctl.SaveImageToFile(TempPath(".psd")))
            Assert.Contains("PSD", Assert.Single(l_Messages))
            Assert.True(l_Ctl.ImageChangedSinceLastSave)
        End Using
    End Sub

    <Fact>
    Public Sub PasswordSetInTheDialogGuardsTheSavedProject()
        Dim l_Path As String = TempPath(".fpos")
        Dim l_Ctl As CtlPPPImager = Nothing
        Try
            Using l_Form As Form = NewEditor(l_Ctl)
                WhenShown(Of FrmAddFilePassword)(Sub(f)
                                                     Field(f, "TxtNewPW").Text = "abcd"
                                                     Field(f, "TxtNewPWVer").Text = "abcd"
                                                     Press(f, "BtnOK_Click")
                                                 End Sub)
                l_Ctl.PPPImageFilePW = New FrmAddFilePassword().SetOrRemovePassword(l_Ctl.PPPImageFilePW)
                l_Ctl.SaveImageToFile(l_Path)
                Dim l_Messages As New List(Of String)
                CloseMessageBoxes(l_Messages, 1)
                Assert.False(l_Ctl.LoadImageFromFile(l_Path, "abce", False))
                Assert.Contains("Wrong Password", Assert.Single(l_Messages))
                Assert.True(l_Ctl.LoadImageFromFile(l_Path, "abcd", False))
                Assert.Equal(Color.Red.ToArgb(), Flat(l_Ctl).GetPixel(10, 10).ToArgb())
            End Using
        Finally
            File.Delete(l_Path)
        End Try
    End Sub

    ''' <summary>
    ''' The dialog refuses a new password under four characters, and a change without the right
    ''' old password; each refusal keeps it open with a message.
    ''' </summary>
    <Fact>
    Public Sub PasswordDialogRefusesAShortOneAndAWrongOldOne()
        Dim l_Messages As New List(Of String)
        Dim l_Dlg As New FrmAddFilePassword
        WhenShown(Of FrmAddFilePassword)(Sub(f)
                                             CloseMessageBoxes(l_Messages, 2)
                                             Field(f, "TxtOldPW").Text = "old1"
                                             Field(f, "TxtNewPW").Text = "abc"
                                             Field(f, "TxtNewPWVer").Text = "abc"
                                             Press(f, "BtnOK_Click")
                                             Assert.True(f.Visible)
                                             Field(f, "TxtOldPW").Text = "wrong"
                                             Field(f, "TxtNewPW").Text = "abcd"
                                             Field(f, "TxtNewPWVer").Text = "abcd"
                                             Press(f, "BtnOK_Click")
                                             Assert.True(f.Visible)
                                             Press(f, "BtnCancel_Click")
                                         End Sub)
        Assert.Equal("old1", l_Dlg.SetOrRemovePassword("old1"))
        Assert.Equal(2, l_Messages.Count)
    End Sub

    ''' <summary>Effects: each list of the menu, its own or a "More" one, fits the screen, down to the last effect.</summary>
    <Fact>
    Public Sub EveryEffectOfTheEffectsMenuIsOnTheScreen()
        Using l_Main As FrmMain = StartMain()
            Dim l_Menu As ToolStripMenuItem = Field(l_Main, "MenuEffects")
            Dim l_Names As New List(Of String)
            Do While l_Menu IsNot Nothing
                Assert.InRange(l_Menu.DropDown.PreferredSize.Height, 1, Screen.PrimaryScreen.Bounds.Height)
                l_Names.AddRange(l_Menu.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
                l_Menu = l_Menu.DropDownItems.OfType(Of ToolStripMenuItem).FirstOrDefault(Function(i) i.Text = "More")
            Loop
            Assert.Contains("PPPCustomRasterCurvesSet", l_Names)
        End Using
    End Sub

    ''' <summary>
    ''' Effects, custom filter: the dialog browses the program's filters folder, where a new
    ''' filter is saved (not the root of the disk).
    ''' </summary>
    <Fact>
    Public Sub CustomFilterDialogBrowsesTheFiltersFolder()
        If TelviNix.MdlMain.RegKeyBrandUser = "" Then TelviNix.MdlMain.RegKeyBrandUser = "ProJobs.Tests"
        Dim l_Path As String = BlocksFile()
        Using l_Main As FrmMain = StartMain(l_Path)
            Dim l_Browsed As String = Nothing
            Dim l_Dlg As Form = Nothing
            WhenShown(Of DlgRasterActions1)(Sub(f)
                                                l_Dlg = f
                                                l_Browsed = Field(f, "CtlFunctionsBrowser").CurrentPath
                                                Press(f, "BtnCancel_Click")
                                            End Sub)
            l_Main.ActiveCtlPPPImage.ApplyRasterActionViaUserInterface(CtlPPPImager.RasterActionType.PPPCustomConvlutionFilter)
            ' Its preview timers stop with it, before the window they draw on goes.
            l_Dlg.Dispose()
            Assert.Equal(Path.GetFullPath(AppFiltersPath.Replace("\", "/")), Path.GetFullPath(l_Browsed.Replace("\", "/")))
        End Using
    End Sub

    ''' <summary>
    ''' File, Open of a file that opens nothing: afterwards a tool picked from the Tools menu
    ''' throws nothing.
    ''' </summary>
    <Fact>
    Public Sub ToolsMenuWorksAfterAnOpenThatOpensNothing()
        Dim l_Path As String = TempPath(".png")
        File.WriteAllText(l_Path, "no picture")
        Using l_Main As FrmMain = StartMain()
            Assert.False(l_Main.OpenImageFromFile(l_Path))
            CType(Field(l_Main, "MenuTools"), ToolStripMenuItem).DropDownItems(1).PerformClick()
        End Using
    End Sub

    ''' <summary>
    ''' Of three pictures, each one closed leaves the next active, with the Layers panel on it; once
    ''' the last is closed, none is, the panel is empty and File, Save does nothing.
    ''' </summary>
    <Fact>
    Public Sub ClosingThePicturesHandsThePanelsOnAndTheLastLeavesNone()
        Using l_Main As FrmMain = StartMain(BlocksFile(), BlocksFile(), BlocksFile())
            Dim l_Layers As Object = Field(l_Main, "CtlLayersManage1")
            For i As Integer = 1 To 3
                l_Main.ActiveCtlPPPImage.ParentForm.Close()
                Application.DoEvents()
                Assert.Same(l_Main.ActiveCtlPPPImage, Field(l_Layers, "l_ActiveLayersPPPImgCtl"))
            Next
            Assert.Null(l_Main.ActiveCtlPPPImage)
            Assert.Empty(CType(Field(l_Layers, "PanleLayersList"), Control).Controls)
            CType(Field(l_Main, "MenuFile"), ToolStripMenuItem).DropDownItems(3).PerformClick()
        End Using
    End Sub

    ''' <summary>Layer, Browse Objects on a new machine browses the program's objects folder.</summary>
    <Fact>
    Public Sub BrowseObjectsBrowsesTheObjectsFolder()
        If TelviNix.MdlMain.RegKeyBrandUser = "" Then TelviNix.MdlMain.RegKeyBrandUser = "ProJobs.Tests"
        Using l_Main As FrmMain = StartMain(BlocksFile())
            Dim l_Browsed As String = Nothing
            WhenShown(Of FrmObjectsTreeBrowser)(Sub(f)
                                                    l_Browsed = Field(Field(f, "SolmeBexFilesExplorer1"), "ShellTreeView1").SelectedFolder
                                                    f.Close()
                                                End Sub)
            For Each l_Item As ToolStripItem In CType(Field(l_Main, "MenuLayer"), ToolStripMenuItem).DropDownItems
                If l_Item.Text = "&Browse Objects..." Then l_Item.PerformClick()
            Next
            Assert.Equal(Path.GetFullPath((AppDataRoot & "\Creative Contents\Objects").Replace("\", "/")), Path.GetFullPath(l_Browsed.Replace("\", "/")).TrimEnd("/"c))
        End Using
    End Sub

End Class
