''' <summary>
''' Clipboard, saved objects, the colour sampler and recorded scripts, as the Pro editor runs them
''' on its canvas.
''' </summary>
Public Class ObjectAndScriptJobTests

    <Fact>
    Public Sub CutClearsTheSelectedArea()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            ' The whole picture is selected so that Cut covers it. (150, 100) falls in the yellow
            ' quarter, which spans x 100 to 199 and y 75 to 149.
            l_Ctl.SelectAllArea()
            l_Ctl.Cut()
            Assert.NotEqual(Color.Yellow.ToArgb(), Flat(l_Ctl).GetPixel(150, 100).ToArgb())
            ' A single undo must bring the pixel back, so Cut has to record itself as one history
            ' step.
            l_Ctl.HistoryUndo()
            Assert.Equal(Color.Yellow.ToArgb(), Flat(l_Ctl).GetPixel(150, 100).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub SavedObjectsLoadIntoAnotherImage()
        ' TempPath adds a new GUID, so no two runs share the file. The Finally block deletes it
        ' even when an assertion fails.
        Dim l_Path As String = TempPath(".POjs")
        Dim l_Ctl As CtlPPPImager = Nothing, l_Other As CtlPPPImager = Nothing
        Try
            Using l_Form As Form = NewEditor(l_Ctl)
                ' The first editor's form is disposed before the second is built, so the second
                ' image can get the objects only from the file.
                Assert.True(l_Ctl.SaveSelectedOrActiveObjectsToFile(l_Path))
            End Using
            Using l_Form As New Form With {.Size = New Size(500, 400)}
                l_Other = New CtlPPPImager With {.Dock = DockStyle.Fill}
                l_Form.Controls.Add(l_Other)
                l_Form.Show()
                ' The target is a plain white 200 x 150 canvas, so blue at (50, 100), in the blue
                ' quarter's area, can only come from the loaded objects.
                l_Other.CreateNewImage(200, 150, Color.White, 255)
                Assert.True(l_Other.LoadObjectsToFile(l_Path))
                Assert.Equal(2L, l_Other.ImageObjectsCount)
                Assert.Equal(Color.Blue.ToArgb(), Flat(l_Other).GetPixel(50, 100).ToArgb())
            End Using
        Finally
            File.Delete(l_Path)
        End Try
    End Sub

    <Fact>
    Public Sub SamplerReadsTheColourUnderThePoint()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            ' (150, 30) lies in the lime quarter (x 100 to 199, y 0 to 74).
            Assert.Equal(Color.Lime.ToArgb(), l_Ctl.SampleColorAt(150, 30).ToArgb())
            ' The properties are read into a local, changed and assigned back, so the control's
            ' setter receives the new size.
            Dim l_Props As CtlPPPImager.SamplerToolProperties = l_Ctl.Tool_Sampler_Properties
            l_Props.ToolSamplerSize = New Size(9, 9)
            l_Ctl.Tool_Sampler_Properties = l_Props
            ' A 9 x 9 box around (150, 30) spans x 146 to 154 and y 26 to 34, all inside the lime
            ' quarter, so the larger sampler must still give lime.
            Assert.Equal(Color.Lime.ToArgb(), l_Ctl.SampleColorAt(150, 30, True, True).ToArgb())
        End Using
    End Sub

    ''' <summary>Records Negative on the blocks picture; returns the script file written into l_Dir.</summary>
    Private Shared Function RecordNegativeScript(ByVal l_Dir As String) As String
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            ' Recording starts before the action so that the Negative step is captured.
            l_Ctl.StartRecordScript()
            l_Ctl.ApplyRasterActionViaUserInterface(CtlPPPImager.RasterActionType.NegativeBitmap)
            ' The answer is armed before EndRecordScript, because the save dialog that call opens
            ' is modal. Only the WhenShown timer, ticking inside the dialog's message loop, can
            ' fill it in.
            SaveDialogAnswers(Path.Combine(l_Dir, "negative"))
            l_Ctl.EndRecordScript(l_Dir)
        End Using
        ' Assert.Single checks that exactly one file was written and returns its path. GetFiles
        ' lists files only, so the out folder that the batch tests make does not count.
        Return Assert.Single(Directory.GetFiles(l_Dir))
    End Function

    <Fact>
    Public Sub RecordedScriptReplaysOnAnotherImage()
        Dim l_Dir As String = TempPath("")
        Directory.CreateDirectory(l_Dir)
        Dim l_Ctl As CtlPPPImager = Nothing
        Try
            Dim l_Script As String = RecordNegativeScript(l_Dir)
            Using l_Form As Form = NewEditor(l_Ctl)
                Dim l_Status As String = "none"
                ' l_Status starts as "none", so an empty string afterwards proves that ScriptEnded
                ' was raised with an empty error log, and not just left unset.
                AddHandler l_Ctl.ScriptEnded, Sub(ErrLog As String) l_Status = ErrLog
                l_Ctl.ExecuteActionsScript(l_Script)
                ' The negative of red (255, 0, 0) is (0, 255, 255), which is cyan. (10, 10) lies
                ' in the red quarter.
                Assert.Equal(Color.Cyan.ToArgb(), Flat(l_Ctl).GetPixel(10, 10).ToArgb())
                Assert.True(l_Status = "")
            End Using
        Finally
            Directory.Delete(l_Dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub ScriptThatCannotBeOpenedEndsWithAnErrorStatus()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            ' Here l_Status starts empty, so a match on "Error" can only come from the handler.
            Dim l_Status As String = ""
            AddHandler l_Ctl.ScriptEnded, Sub(ErrLog As String) l_Status = ErrLog
            l_Ctl.ExecuteActionsScript(Path.Combine(TempPath(""), "missing.Pscr"))
            Assert.Contains("Error", l_Status)
        End Using
    End Sub

    ''' <summary>Runs a recorded negative script over one image into l_Dir\out and returns the one output file.</summary>
    Private Shared Function RunNegativeBatch(ByVal l_Dir As String, ByVal l_Image As String, ByVal l_OutputFormatIndex As Integer) As String
        ' The script is recorded first. The answer below is armed before LoadBatchAndScripts shows
        ' the batch form, and its timer waits until that form is visible.
        Dim l_Script As String = RecordNegativeScript(l_Dir)
        WhenShown(Of FrmBatchScripts)(Sub(f)
                                          ' AddImageFile is non-public, so it is reached through
                                          ' reflection with Flags, which includes NonPublic.
                                          f.GetType().GetMethod("AddImageFile", Flags).Invoke(f, New Object() {l_Image})
                                          Field(f, "SolmeBexOutputPath").Path = Path.Combine(l_Dir, "out")
                                          ' -1 leaves the format combo as it stands.
                                          If l_OutputFormatIndex >= 0 Then Field(f, "CmbOutputFormat").SelectedIndex = l_OutputFormatIndex
                                          ' One message box is expected from the run. It is closed
                                          ' and its text is discarded.
                                          CloseMessageBoxes(New List(Of String), 1)
                                          Try
                                              ' Only a Win32Exception raised inside BtnOK_Click,
                                              ' which reflection wraps in
                                              ' TargetInvocationException, is swallowed. Any other
                                              ' failure still fails the test.
                                              Press(f, "BtnOK_Click")
                                          Catch ex As Reflection.TargetInvocationException When TypeOf ex.InnerException Is System.ComponentModel.Win32Exception
                                              ' The output folder is shown last; here no file browser is installed.
                                          End Try
                                          ' Cancel closes the form, so LoadBatchAndScripts can
                                          ' return.
                                          Press(f, "BtnCancel_Click")
                                      End Sub)
        Using l_Batch As New FrmBatchScripts
            l_Batch.LoadBatchAndScripts(l_Script)
        End Using
        ' The run must make exactly one PPPScript_ folder under out, holding exactly one file.
        ' Each Assert.Single fails on zero or on several.
        Return Assert.Single(Directory.GetFiles(Assert.Single(Directory.GetDirectories(Path.Combine(l_Dir, "out"), "PPPScript_*"))))
    End Function

    <Fact>
    Public Sub BatchScriptRunsTheScriptOnEachImageIntoANewFolder()
        Dim l_Dir As String = TempPath("")
        ' The out folder is made ahead of the run, since RunNegativeBatch points the dialog at it.
        Directory.CreateDirectory(Path.Combine(l_Dir, "out"))
        Dim l_Image As String = BlocksFile()
        Try
            Dim l_Out As String = RunNegativeBatch(l_Dir, l_Image, -1)
            Using l_Bmp As New Bitmap(l_Out)
                Assert.Equal(Color.Cyan.ToArgb(), l_Bmp.GetPixel(10, 10).ToArgb())
            End Using
        Finally
            Directory.Delete(l_Dir, True)
            ' BlocksFile wrote the picture outside l_Dir, so it is deleted on its own.
            File.Delete(l_Image)
        End Try
    End Sub

    <Fact>
    Public Sub BatchGivesAnImageWithoutExtensionTheOutputFormatsOne()
        Dim l_Dir As String = TempPath("")
        Directory.CreateDirectory(Path.Combine(l_Dir, "out"))
        Dim l_Image As String = TempPath("")
        ' The picture is moved to a name with no extension, so the batch cannot take the output
        ' type from the input name. The test expects format index 3 to add ".png".
        File.Move(BlocksFile(), l_Image)
        Try
            Dim l_Out As String = RunNegativeBatch(l_Dir, l_Image, 3)
            Assert.Equal(Path.GetFileName(l_Image) & ".png", Path.GetFileName(l_Out))
        Finally
            Directory.Delete(l_Dir, True)
            File.Delete(l_Image)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing can be made under /proc, so the output folder fails and the batch stops before its
    ''' first image (here one gone since it was listed, which the batch would log as not found).
    ''' </summary>
    <Fact>
    Public Sub BatchScriptStopsWhenItsOutputFolderCannotBeMade()
        Dim l_Image As String = BlocksFile()
        Dim l_Msgs As New List(Of String)
        Dim l_Log As New List(Of String)
        WhenShown(Of FrmBatchScripts)(Sub(f)
                                          f.GetType().GetMethod("AddImageFile", Flags).Invoke(f, New Object() {l_Image})
                                          ' The image is deleted after it has been listed, so the
                                          ' batch would meet a missing file if it got that far.
                                          File.Delete(l_Image)
                                          Field(f, "SolmeBexOutputPath").Path = "/proc"
                                          ' Both closers are armed before OK, because the error
                                          ' log and the message box appear while BtnOK_Click runs.
                                          CloseErrorLog(l_Log)
                                          CloseMessageBoxes(l_Msgs, 1)
                                          Press(f, "BtnOK_Click")
                                          Press(f, "BtnCancel_Click")
                                      End Sub)
        ' Recording the script here does not set off the batch answer above, which waits for a
        ' visible FrmBatchScripts.
        Dim l_Dir As String = TempPath("")
        Directory.CreateDirectory(l_Dir)
        Try
            Using l_Batch As New FrmBatchScripts
                l_Batch.LoadBatchAndScripts(RecordNegativeScript(l_Dir))
            End Using
        Finally
            Directory.Delete(l_Dir, True)
        End Try
        Assert.Equal("Batch execution has been stopped", Assert.Single(l_Msgs))
        Assert.Contains("Create Directory Error", Assert.Single(l_Log))
        ' The log has no "Not Found", which shows that the batch stopped before it reached the
        ' deleted image.
        Assert.DoesNotContain("Not Found", l_Log(0))
    End Sub

End Class
