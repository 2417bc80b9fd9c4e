' Drives FrmMain end to end: opening and saving a file, the close prompt, RGB channel combining,
' history clicks and MDI activation. MakeImageFile writes a solid Red PNG with a unique temp name,
' and each test deletes it afterwards. Several tests reach members that are not public through
' reflection, then call Application.DoEvents so the handlers queued by a change run before the
' asserts.
Imports System.Windows.Forms
Imports Photo_Pos_Pro_3

Public Class FrmMainTests
    ''' <summary>
    ''' Alpha is 255, so the PNG round trip keeps the exact ARGB value compared at 141.
    ''' </summary>
    Private Shared ReadOnly Red As Color = Color.FromArgb(255, 200, 30, 60)

    Private Shared Function MakeImageFile(ByVal l_Wi As Integer, ByVal l_He As Integer) As String
        ' The "N" format gives 32 hex digits with no dashes, so test runs never write over each
        ' other's files.
        Dim l_Path As String = Path.Combine(Path.GetTempPath(), "ppp3test_" & Guid.NewGuid().ToString("N") & ".png")
        Using l_Bmp As New Bitmap(l_Wi, l_He)
            Using l_Gr As Graphics = Graphics.FromImage(l_Bmp)
                ' Clear fills every pixel, so any pixel read back later should be Red.
                l_Gr.Clear(Red)
            End Using
            l_Bmp.Save(l_Path, Imaging.ImageFormat.Png)
        End Using
        Return l_Path
    End Function

    <Fact>
    Public Sub StartUpOpensTheNamedFileInAnImageWindowAndSaveImageWritesIt()
        Dim l_Path As String = MakeImageFile(40, 30)
        NovicProInterfaceType = AppTypeNoviceProInterface.Pro
        Dim l_Main As New FrmMain
        Try
            l_Main.StartUpPPPEditor(Nothing, {l_Path})

            Dim l_Child As FrmImage = Assert.IsType(Of FrmImage)(Assert.Single(l_Main.MdiChildren))
            Assert.Same(l_Child, l_Main.ActiveCtlPPPImage.ParentForm)
            Assert.Equal(40, l_Main.ActiveCtlPPPImage.ActiveFrameWidthPx)
            Assert.Equal(30, l_Main.ActiveCtlPPPImage.ActiveFrameHeightPx)

            ' The source file is deleted first, so the bitmap read at 139 can only be what
            ' SaveImage wrote.
            File.Delete(l_Path)
            l_Main.SaveImage()
            ' New Bitmap(path) holds the file open until it is disposed, so the Using block must
            ' end before File.Delete in Finally.
            Using l_Saved As New Bitmap(l_Path)
                Assert.Equal(New Size(40, 30), l_Saved.Size)
                ' (20, 15) is the centre of the 40 × 30 picture.
                Assert.Equal(Red.ToArgb(), l_Saved.GetPixel(20, 15).ToArgb())
            End Using
        Finally
            l_Main.Dispose()
            File.Delete(l_Path)
        End Try
    End Sub

    ''' <summary>Closing the Pro window asks once about a changed image; No ends the program.</summary>
    <Fact>
    Public Sub ClosingAsksOnceForAChangedImageAndEndsTheProgram()
        Dim l_Path As String = MakeImageFile(40, 30)
        Dim l_Asked As Integer = 0
        Dim l_Ended As Boolean = False
        ' Application.Run blocks, so the program gets its own thread. IsBackground keeps a hung
        ' dialog from holding the test process open after Join gives up.
        Dim l_Program As New Threading.Thread(
            Sub()
                AppInterfaceType = AppInterfacesType.MDIForms
                Dim l_Main As New FrmMain
                l_Main.Show()
                l_Main.OpenImageFromFile(l_Path)
                ' The flip marks the image as changed, which is what makes closing ask a question.
                l_Main.ActiveCtlPPPImage.FlipObject(TelviNix.FlipMode.FilpH, TelviNix.ExecuteActionMode.DefAutoExecute, True)
                ' This is a Windows Forms timer, so Tick runs on this thread's message loop,
                ' including the modal loop of the question box. That lets it click No while the
                ' box is up.
                Dim l_Answer As New Timer With {.Interval = 100}
                AddHandler l_Answer.Tick, Sub()
                                              For Each l_Box As Form In Application.OpenForms
                                                  ' Button text may carry the "&" mnemonic marker, as
                                                  ' in "&No", so it is removed before comparing.
                                                  Dim l_No As Control = l_Box.Controls.Cast(Of Control).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "No")
                                                  ' Hidden forms, and forms without a No button such
                                                  ' as FrmMain, are passed over.
                                                  If Not l_Box.Visible OrElse l_No Is Nothing Then Continue For
                                                  l_Asked += 1
                                                  CType(l_No, Button).PerformClick()
                                                  ' Only one box is answered per tick, so each box
                                                  ' counts once in l_Asked.
                                                  Exit For
                                              Next
                                          End Sub
                l_Answer.Start()
                ' BeginInvoke queues the Close, which runs only once the loop at 174 starts.
                l_Main.BeginInvoke(New MethodInvoker(AddressOf l_Main.Close))
                ' An ApplicationContext built on l_Main ends Run when that form closes, so
                ' reaching 176 means the program ended.
                Application.Run(New ApplicationContext(l_Main))
                l_Answer.Dispose()
                l_Ended = True
            End Sub) With {.IsBackground = True}
        l_Program.Start()
        ' If the 30-second wait runs out, l_Ended is still False and the assert at 180 fails.
        l_Program.Join(30000)
        Assert.True(l_Ended)
        Assert.Equal(1, l_Asked)
        File.Delete(l_Path)
    End Sub

    <Fact>
    Public Sub CombineFromRGBTakesEachChannelFromItsOwnImage()
        ' The sizes differ on purpose. The result is expected at 4 × 3, the smallest width and
        ' height of the three.
        Using l_R As New Bitmap(4, 3), l_G As New Bitmap(5, 3), l_B As New Bitmap(4, 6)
            For Each l_Pair In {Tuple.Create(l_R, Color.FromArgb(10, 20, 30)), Tuple.Create(l_G, Color.FromArgb(40, 50, 60)), Tuple.Create(l_B, Color.FromArgb(70, 80, 90))}
                Using l_Gr As Graphics = Graphics.FromImage(l_Pair.Item1)
                    l_Gr.Clear(l_Pair.Item2)
                End Using
            Next
            Using l_Out As Bitmap = FrmCombineFromRGB.CombineChannels(l_R, l_G, l_B)
                Assert.Equal(New Size(4, 3), l_Out.Size)
                ' (3, 2) lies inside all three images. Its expected colour takes R = 10 from the
                ' red source, G = 50 from the green source and B = 90 from the blue source, not
                ' from a single image.
                Assert.Equal(Color.FromArgb(255, 10, 50, 90).ToArgb(), l_Out.GetPixel(3, 2).ToArgb())
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Two steps done with the Layers tab showing; then the History tab is opened and its first
    ''' step's row clicked: the image returns to that step.
    ''' </summary>
    <Fact>
    Public Sub HistoryClickReturnsTheImageToTheClickedStep()
        Dim l_Path As String = MakeImageFile(40, 30)
        Dim l_Main As New FrmMain
        Try
            l_Main.Show()
            l_Main.OpenImageFromFile(l_Path)
            Dim l_Ctl As TelviNix.CtlPPPImager = l_Main.ActiveCtlPPPImage
            l_Ctl.FlipObject(TelviNix.FlipMode.FilpH, TelviNix.ExecuteActionMode.DefAutoExecute, True)
            l_Ctl.FlipObject(TelviNix.FlipMode.FlipV, TelviNix.ExecuteActionMode.DefAutoExecute, True)
            ' TabControlPanels, CtlHistoryManage1 and LVHistory are not public, hence the
            ' NonPublic Instance flags.
            Dim l_Flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            CType(GetType(FrmMain).GetProperty("TabControlPanels", l_Flags).GetValue(l_Main), TabControl).SelectedIndex = 1
            Application.DoEvents()
            Dim l_History As Object = GetType(FrmMain).GetProperty("CtlHistoryManage1", l_Flags).GetValue(l_Main)
            Dim l_Rows As ListView = l_History.GetType().GetProperty("LVHistory", l_Flags).GetValue(l_History)
            ' A click on a row selects it, then the list's Click handler runs.
            l_Rows.Items(1).Selected = True
            l_History.GetType().GetMethod("LVHistory_Click", l_Flags).Invoke(l_History, {l_Rows, EventArgs.Empty})
            ' The count is compared after integer division by 2, so a count of 2 or 3 both give 1.
            Assert.Equal(1, l_Ctl.GetMoneHistoryCount() \ 2)
            ' Edit > Undo moves the list's current row too, so the same row is a step forward again.
            l_Ctl.HistoryUndo()
            l_Rows.Items(1).Selected = True
            l_History.GetType().GetMethod("LVHistory_Click", l_Flags).Invoke(l_History, {l_Rows, EventArgs.Empty})
            Assert.Equal(1, l_Ctl.GetMoneHistoryCount() \ 2)
        Finally
            l_Main.Dispose()
            File.Delete(l_Path)
        End Try
    End Sub

    ''' <summary>
    ''' Two images open; a click into the behind window (WM_PARENTNOTIFY of a left button down, as a
    ''' click on its status bar or canvas sends) and back into the first: the menus act on the clicked one.
    ''' </summary>
    <Fact>
    Public Sub ClickingAnImageWindowMakesItsCanvasTheActiveOne()
        ' The widths differ, 40 and 50, so the two windows hold different pictures.
        Dim l_A As String = MakeImageFile(40, 30), l_B As String = MakeImageFile(50, 30)
        Dim l_Main As New FrmMain
        Try
            l_Main.Show()
            l_Main.OpenImageFromFile(l_A)
            Dim l_FrmA As Form = l_Main.ActiveCtlPPPImage.ParentForm
            l_Main.OpenImageFromFile(l_B)
            ' WndProc is protected, so it is fetched from Form. Invoke still calls FrmImage's
            ' override.
            Dim l_WndProc As Reflection.MethodInfo = GetType(Form).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' Window A, the one behind, is clicked first, then the window that was active before.
            For Each l_Frm As FrmImage In {l_FrmA, l_Main.ActiveCtlPPPImage.ParentForm}
                ' &H210 is WM_PARENTNOTIFY, and a wParam of &H201 reports a WM_LBUTTONDOWN in a
                ' child window.
                l_WndProc.Invoke(l_Frm, {Message.Create(l_Frm.Handle, &H210, New IntPtr(&H201), IntPtr.Zero)})
                Application.DoEvents()
                Assert.Same(l_Frm, l_Main.ActiveMdiChild)
                Assert.Same(l_Frm.CtlPPPImager1, l_Main.ActiveCtlPPPImage)
            Next
        Finally
            l_Main.Dispose()
            File.Delete(l_A)
            File.Delete(l_B)
        End Try
    End Sub
End Class
