' Shared helpers and end-to-end tests for the novice panel. BlocksFile writes a temporary PNG of
' four colour blocks, and NewNovice hosts the panel on a shown form. Field, Member, CurImage and
' Press reach private fields, those whose names start with "_", through reflection. Answer and
' AnswerMessages arm a Windows Forms timer before the call that shows a modal window, since that
' call blocks until the window closes. The timer's ticks run inside the modal loop and answer it.
' Each test deletes its temporary files at the end.
Imports System.Reflection
Imports TelviNix

''' <summary>
''' The novice interface's jobs as its toolbar runs them: open a picture made here, act on it,
''' save, and read the written file back.
''' </summary>
Public Class FileJobsTests

    ''' <summary>A file of four colour blocks: red, blue over lime, yellow.</summary>
    Friend Shared Function BlocksFile(Optional ByVal l_Wi As Integer = 200, Optional ByVal l_He As Integer = 150, Optional ByVal l_Ext As String = ".png") As String
        ' A GUID name keeps repeated and concurrent runs from sharing a file. The extension only
        ' shapes the name, because the bitmap is always saved as PNG.
        Dim l_Path As String = Path.Combine(Path.GetTempPath(), "novjob_" & Guid.NewGuid().ToString("N") & l_Ext)
        Using l_Bmp As New Bitmap(l_Wi, l_He, Imaging.PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(l_Bmp)
                ' Integer halves give odd sizes' extra pixel to the right and bottom blocks. For
                ' example, a width of 1001 gives 500 red columns and 501 blue ones.
                g.FillRectangle(Brushes.Red, 0, 0, l_Wi \ 2, l_He \ 2)
                g.FillRectangle(Brushes.Blue, l_Wi \ 2, 0, l_Wi - l_Wi \ 2, l_He \ 2)
                g.FillRectangle(Brushes.Lime, 0, l_He \ 2, l_Wi \ 2, l_He - l_He \ 2)
                g.FillRectangle(Brushes.Yellow, l_Wi \ 2, l_He \ 2, l_Wi - l_Wi \ 2, l_He - l_He \ 2)
            End Using
            l_Bmp.Save(l_Path, Imaging.ImageFormat.Png)
        End Using
        Return l_Path
    End Function

    ''' <summary>The novice panel on a shown form, as FrmPPPStarterInterface hosts it.</summary>
    Friend Shared Function NewNovice(ByRef l_Nov As CtlPPPPStarterInterface) As Form
        ' The dialogs keep their settings under this key; the test host has no product name.
        MdlMain.RegKeyBrandUser = "NoviceJobsTests"
        Dim l_Form As New Form With {.ClientSize = New Size(1000, 700)}
        l_Nov = New CtlPPPPStarterInterface With {.Dock = DockStyle.Fill}
        l_Form.Controls.Add(l_Nov)
        ' The form is shown so its controls are on screen, which the screen-copy check relies on.
        l_Form.Show()
        Return l_Form
    End Function

    Friend Shared Function Member(ByVal l_Nov As CtlPPPPStarterInterface, ByVal l_Name As String) As Object
        Return Field(l_Nov, l_Name)
    End Function

    Friend Shared Function Field(ByVal l_Obj As Object, ByVal l_Name As String) As Object
        ' The name gets a "_" prefix, so "CtlPreviewDialog1" reads "_CtlPreviewDialog1". An
        ' unknown name makes GetField return Nothing, and GetValue then throws.
        Return l_Obj.GetType().GetField("_" & l_Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(l_Obj)
    End Function

    ''' <summary>Answers the next modal T the program shows: l_Answer runs once it is up.</summary>
    Friend Shared Sub Answer(Of T As Form)(ByVal l_Answer As Action(Of T))
        ' This timer has Interval and Tick, so it is the Windows Forms timer, and its ticks run on
        ' the UI thread even while a modal dialog is up.
        Dim l_Timer As New Timer With {.Interval = 100}
        AddHandler l_Timer.Tick, Sub()
                                     Dim l_Dlg As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                     If l_Dlg Is Nothing Then Exit Sub
                                     ' The timer stops before the answer runs, so a tick during
                                     ' the answer cannot act on the same dialog twice.
                                     l_Timer.Stop()
                                     l_Answer(l_Dlg)
                                 End Sub
        l_Timer.Start()
    End Sub

    ''' <summary>Presses, in turn, the named button of each message box the program shows next.</summary>
    Friend Shared Sub AnswerMessages(ParamArray ByVal l_Buttons() As String)
        ' The closure keeps this index across ticks, so each expected button is matched once, in
        ' order.
        Dim l_Next As Integer = 0
        Dim l_Timer As New Timer With {.Interval = 100}
        AddHandler l_Timer.Tick, Sub()
                                     For Each l_Box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible).ToList()
                                         ' Only the form's direct child buttons are checked, and
                                         ' the "&" mnemonic markers are removed before comparing.
                                         ' Visible forms without the expected button are skipped.
                                         Dim l_Btn As Button = l_Box.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = l_Buttons(l_Next))
                                         If l_Btn Is Nothing Then Continue For
                                         l_Next += 1
                                         ' Stopping before the last click means later modal loops
                                         ' see no more answers.
                                         If l_Next > UBound(l_Buttons) Then l_Timer.Stop()
                                         l_Btn.PerformClick()
                                         Exit For
                                     Next
                                 End Sub
        l_Timer.Start()
    End Sub

    Friend Shared Function CurImage(ByVal l_Nov As CtlPPPPStarterInterface) As CtlPPPImager
        Return Member(l_Nov, "CurImage")
    End Function

    ''' <summary>Presses a button of the novice toolbars.</summary>
    Friend Shared Sub Press(ByVal l_Nov As CtlPPPPStarterInterface, ByVal l_Btn As String)
        ' The field's value is Object, so PerformClick is late-bound on whatever control the field
        ' holds.
        Member(l_Nov, l_Btn).PerformClick()
    End Sub

    Private Shared Function Pixel(ByVal l_Img As CtlPPPImager, ByVal X As Integer, ByVal Y As Integer) As Integer
        Return l_Img.GetEntireImageFlatView.GetPixel(X, Y).ToArgb
    End Function

    ''' <summary>The Open button's dialog hands over the picked file; the window takes input again.</summary>
    <Fact>
    Public Sub OpenButtonShowsThePickedFile()
        Dim l_Path As String = BlocksFile()
        Dim l_Nov As CtlPPPPStarterInterface = Nothing
        Using l_Form As Form = NewNovice(l_Nov)
            ' The dialog is answered by handing the path to the preview control's OnFileSelected,
            ' without working its file list.
            Answer(Of FileOpenDialogWP)(Sub(l_Dlg) Field(l_Dlg, "CtlPreviewDialog1").OnFileSelected(l_Path))
            Press(l_Nov, "TSBtnOpen")
            ' After the modal dialog closes, the form must be enabled again.
            Assert.True(l_Form.Enabled)
            Dim l_Img As CtlPPPImager = CurImage(l_Nov)
            Assert.Equal(New Size(200, 150), New Size(l_Img.ActiveFrameWidthPx, l_Img.ActiveFrameHeightPx))
            Assert.Equal(Color.Red.ToArgb, Pixel(l_Img, 20, 20))
            ' (20,20) lies in the red top-left block, and (180,130) in the yellow bottom-right
            ' block.
            Assert.Equal(Color.Yellow.ToArgb, Pixel(l_Img, 180, 130))
            ' The screen shows the picture, not the view's blank back colour.
            Dim l_View As PictureBox = Field(l_Img, "PicImgV")
            ' Refresh paints the view before the screen copy, so the capture shows the drawn
            ' picture.
            l_View.Refresh()
            Using l_Shown As New Bitmap(l_View.Width, l_View.Height)
                Using g As Graphics = Graphics.FromImage(l_Shown)
                    g.CopyFromScreen(l_View.PointToScreen(Point.Empty), Point.Empty, l_View.Size)
                End Using
                ' (150,40) of the capture falls on the picture, which has no white pixel.
                Assert.NotEqual(Color.White.ToArgb, l_Shown.GetPixel(150, 40).ToArgb)
            End Using
        End Using
        File.Delete(l_Path)
    End Sub

    <Fact>
    Public Sub ResizeButtonTakesTheDialogsWidth()
        Dim l_Path As String = BlocksFile()
        Dim l_Nov As CtlPPPPStarterInterface = Nothing
        Using l_Form As Form = NewNovice(l_Nov)
            l_Nov.OpenSingleImage(l_Path)
            Answer(Of FrmResizeImage)(Sub(l_Dlg)
                                          Field(l_Dlg, "CtlWiVal").Text = "100"
                                          Field(l_Dlg, "CtlHeVal").Text = "75"
                                          Field(l_Dlg, "BtnOK").PerformClick()
                                      End Sub)
            ' The dialog answer is armed before the press, because TSBtnResize shows the resize
            ' dialog modally.
            Press(l_Nov, "TSBtnResize")
            Assert.True(l_Form.Enabled)
            Assert.Equal(New Size(100, 75), New Size(CurImage(l_Nov).ActiveFrameWidthPx, CurImage(l_Nov).ActiveFrameHeightPx))
        End Using
        File.Delete(l_Path)
    End Sub

    <Fact>
    Public Sub DroppedFileOpens()
        Dim l_Path As String = BlocksFile(60, 40)
        Dim l_Nov As CtlPPPPStarterInterface = Nothing
        Using l_Form As Form = NewNovice(l_Nov)
            Dim l_Data As New DataObject(DataFormats.FileDrop, New String() {l_Path})
            ' The drop handler is invoked directly with FileDrop data, with no real drag taking
            ' place.
            GetType(CtlPPPPStarterInterface).GetMethod("CtlPPPPStarterInterface_DragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Nov, New Object() {l_Nov, New DragEventArgs(l_Data, 0, 0, 0, DragDropEffects.All, DragDropEffects.All)})
            Assert.Equal(60, CurImage(l_Nov).ActiveFrameWidthPx)
        End Using
        File.Delete(l_Path)
    End Sub

    <Fact>
    Public Sub RotateClockwiseThenSaveWritesTheTurnedPicture()
        Dim l_Path As String = BlocksFile()
        Dim l_Nov As CtlPPPPStarterInterface = Nothing
        Using l_Form As Form = NewNovice(l_Nov)
            l_Nov.OpenSingleImage(l_Path)
            Press(l_Nov, "TSBtnRotateClockwise")
            ' The assertions read the saved result back from the opened path.
            l_Nov.SaveImage()
        End Using
        ' Bitmap keeps the file open until disposed, so the Using must end before File.Delete.
        Using l_Saved As New Bitmap(l_Path)
            ' Clockwise rotation maps (x, y) to (149 - y, x), so 200×150 becomes 150×200. Pixel
            ' (130,20) comes from old (20,19), which is red. Pixel (20,20) comes from old
            ' (20,129), which is lime.
            Assert.Equal(New Size(150, 200), l_Saved.Size)
            Assert.Equal(Color.Red.ToArgb, l_Saved.GetPixel(130, 20).ToArgb)
            Assert.Equal(Color.Lime.ToArgb, l_Saved.GetPixel(20, 20).ToArgb)
        End Using
        File.Delete(l_Path)
    End Sub

    <Fact>
    Public Sub FlipHorizontalMirrorsAndUndoRedoStepThroughIt()
        Dim l_Path As String = BlocksFile()
        Dim l_Nov As CtlPPPPStarterInterface = Nothing
        Using l_Form As Form = NewNovice(l_Nov)
            l_Nov.OpenSingleImage(l_Path)
            Dim l_Img As CtlPPPImager = CurImage(l_Nov)
            Press(l_Nov, "TSBtnFlipH")
            ' The horizontal flip moves old (179,20), from the blue block, to (20,20).
            Assert.Equal(Color.Blue.ToArgb, Pixel(l_Img, 20, 20))
            Press(l_Nov, "TSBtnUndo")
            Assert.Equal(Color.Red.ToArgb, Pixel(l_Img, 20, 20))
            Press(l_Nov, "TSBtnRedo")
            Assert.Equal(Color.Blue.ToArgb, Pixel(l_Img, 20, 20))
        End Using
        File.Delete(l_Path)
    End Sub

    ''' <summary>The freeware limit: a side over the limit blocks saving, a side equal to it does not.</summary>
    <Fact>
    Public Sub FreewareLimitBlocksOnlyASideOverIt()
        ' The 1001-pixel width is one more than the limit value set below.
        Dim l_Path As String = BlocksFile(1001, 40)
        Dim l_Nov As CtlPPPPStarterInterface = Nothing
        Using l_Form As Form = NewNovice(l_Nov)
            l_Nov.LimitSavedFileSize = True
            l_Nov.OpenSingleImage(l_Path)
            Assert.True(l_Nov.FreewareFileSizeLimitExceed(False))
            l_Nov.SavedFileSizeWiHeLimitation = 1001
            Assert.False(l_Nov.FreewareFileSizeLimitExceed(False))
        End Using
        File.Delete(l_Path)
    End Sub

    ''' <summary>Closing with unsaved changes: Yes to saving, but the picture is over the freeware limit, so the close is called off.</summary>
    <Fact>
    Public Sub CloseIsCalledOffWhenTheSaveIsOverTheFreewareLimit()
        Dim l_Path As String = BlocksFile(1200, 40)
        Dim l_Nov As CtlPPPPStarterInterface = Nothing
        Using l_Form As Form = NewNovice(l_Nov)
            l_Nov.LimitSavedFileSize = True
            l_Nov.OpenSingleImage(l_Path)
            ' The flip leaves an unsaved change, so closing asks whether to save.
            Press(l_Nov, "TSBtnFlipH")
            ' The answers go in order: Yes to the save prompt, then OK to the box that follows it.
            AnswerMessages("Yes", "OK")
            Assert.True(l_Nov.CancelShutDown())
            ' With the limit off, answering No lets the close go ahead.
            l_Nov.LimitSavedFileSize = False
            AnswerMessages("No")
            Assert.False(l_Nov.CancelShutDown())
        End Using
        File.Delete(l_Path)
    End Sub

    ''' <summary>Opening another file with unsaved changes: Yes to saving, but the picture is over the freeware limit, so it stays open.</summary>
    <Fact>
    Public Sub OpeningAnotherFileIsCalledOffWhenTheSaveIsOverTheFreewareLimit()
        Dim l_Path As String = BlocksFile(1200, 40)
        Dim l_Other As String = BlocksFile()
        Dim l_Nov As CtlPPPPStarterInterface = Nothing
        Using l_Form As Form = NewNovice(l_Nov)
            l_Nov.LimitSavedFileSize = True
            l_Nov.OpenSingleImage(l_Path)
            Press(l_Nov, "TSBtnFlipH")
            AnswerMessages("Yes", "OK")
            l_Nov.OpenSingleImage(l_Other)
            ' The other file (200 wide) did not open: the 1200-wide picture stays current and
            ' still unsaved.
            Assert.Equal(1200, CurImage(l_Nov).ActiveFrameWidthPx)
            Assert.True(CurImage(l_Nov).ImageChangedSinceLastSave)
        End Using
        File.Delete(l_Path)
        File.Delete(l_Other)
    End Sub

    ''' <summary>A file name typed into the open dialog's box, with nothing picked in the list, opens with the Open button.</summary>
    <Fact>
    Public Sub TypedFileNameOpensWithTheOpenButton()
        Dim l_Path As String = BlocksFile(60, 40)
        Dim l_Nov As CtlPPPPStarterInterface = Nothing
        Using l_Form As Form = NewNovice(l_Nov)
            Answer(Of FileOpenDialogWP)(Sub(l_Dlg)
                                            Dim l_Ctl As CtlVistaPreviewDialog = Field(l_Dlg, "CtlPreviewDialog1")
                                            l_Ctl.CurrentFolder = Path.GetDirectoryName(l_Path)
                                            Field(l_Ctl, "TextBoxFileName").Text = Path.GetFileName(l_Path)
                                            Field(l_Ctl, "openButton").PerformClick()
                                            ' If nothing was taken, Cancel closes the dialog. The
                                            ' modal call then returns and the assertions report
                                            ' the failure instead of hanging.
                                            If l_Dlg.GetType().GetField("SelectedFilesList", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(l_Dlg) Is Nothing Then Field(l_Ctl, "cancelButton").PerformClick()
                                        End Sub)
            Press(l_Nov, "TSBtnOpen")
            Assert.NotNull(CurImage(l_Nov))
            Assert.Equal(60, CurImage(l_Nov).ActiveFrameWidthPx)
        End Using
        File.Delete(l_Path)
    End Sub

    ''' <summary>Closing the novice window with unsaved changes: No to saving ends the program's message loop.</summary>
    <Fact>
    Public Sub ClosingWithoutSavingEndsTheProgram()
        Dim l_Path As String = BlocksFile()
        Dim l_Ended As Boolean = False
        ' The program runs on its own thread with its own message loop. Join waits at most 30
        ' seconds, and IsBackground keeps a hung loop from holding the test process.
        Dim l_Program As New Threading.Thread(
            Sub()
                ' The main editor form is stored in MdlMain.PPPMainEditorFrm through reflection
                ' before the novice window is made.
                GetType(Photo_Pos_Pro_3.FrmMain).Assembly.GetType("Photo_Pos_Pro_3.MdlMain").GetField("PPPMainEditorFrm").SetValue(Nothing, New Photo_Pos_Pro_3.FrmMain)
                Dim l_Frm As New Photo_Pos_Pro_3.FrmPPPStarterInterface
                Dim l_Nov As CtlPPPPStarterInterface = Field(l_Frm, "CtlPPPPStarterInterface1")
                ' The start form is the application's main form, as FrmStartup is the program's; the novice window is one it shows.
                Dim l_Start As New Form
                AddHandler l_Start.Shown, Sub()
                                              l_Frm.Show()
                                              l_Nov.OpenSingleImage(l_Path)
                                              Press(l_Nov, "TSBtnFlipH")
                                              AnswerMessages("No")
                                              ' BeginInvoke queues the close to run after this
                                              ' Shown handler returns, inside the running loop. By
                                              ' then the "No" answer is armed.
                                              l_Frm.BeginInvoke(New MethodInvoker(AddressOf l_Frm.Close))
                                          End Sub
                ' Run returns only when the context's main form closes or the application exits.
                ' So l_Ended becomes True only if closing the novice window ended the loop.
                Application.Run(New ApplicationContext(l_Start))
                l_Ended = True
            End Sub) With {.IsBackground = True}
        l_Program.Start()
        l_Program.Join(30000)
        Assert.True(l_Ended)
        File.Delete(l_Path)
    End Sub

    <Fact>
    Public Sub ProjectFileTellsItsLayerCount()
        Dim l_Path As String = BlocksFile(40, 30, ".fpos.png")
        ' ChangeExtension with Nothing drops only ".png". For example, "novjob_x.fpos.png" becomes
        ' "novjob_x.fpos".
        Dim l_Fpos As String = Path.ChangeExtension(l_Path, Nothing)
        Using l_Img As New CtlPPPImager
            l_Img.LoadImageFromFile(l_Path, "", True, "")
            l_Img.CreateNewLayer(New Bitmap(10, 10))
            l_Img.SaveImageToFile(l_Fpos)
        End Using
        ' The loaded picture plus one created layer gives two layers. The plain PNG counts as one.
        Assert.Equal(2, MdlMain.GetPPPFposFileLayersCount(l_Fpos))
        Assert.Equal(1, MdlMain.GetPPPFposFileLayersCount(l_Path))
        File.Delete(l_Path)
        File.Delete(l_Fpos)
    End Sub

End Class
