''' <summary>
''' Batch resize (SolmeBexBasicBatch, which the Pro window's File menu hosts): files dropped on
''' its list are resized into a new folder; the free version takes at most 20 files.
''' </summary>
Public Class BatchJobTests

    Private Shared Function NewBatch(ByRef l_Batch As SolmeBexBasicBatch) As Form
        ' An existing brand key is kept, and the test name is used only when the key is empty.
        TelviNix.MdlMain.RegKeyBrandUser = If(TelviNix.MdlMain.RegKeyBrandUser = "", "ProJobs.Tests", TelviNix.MdlMain.RegKeyBrandUser)
        ' The batch control is hosted and shown before InitControl sets it up for resizing.
        Dim l_Form As New Form With {.Size = New Size(920, 640)}
        l_Batch = New SolmeBexBasicBatch With {.Dock = DockStyle.Fill}
        l_Form.Controls.Add(l_Batch)
        l_Form.Show()
        l_Batch.InitControl(SolmeBexBasicBatch.SimpleBatchAction.BatchResize)
        Return l_Form
    End Function

    Private Shared Sub Drop(ByVal l_Batch As SolmeBexBasicBatch, ByVal l_Files() As String)
        ' The DataObject carries the paths in FileDrop format, as a drag from a file window would.
        ' The list's DragDrop handler is then called directly.
        Dim l_Args As New DragEventArgs(New DataObject(DataFormats.FileDrop, l_Files), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        GetType(SolmeBexBasicBatch).GetMethod("LVImageFilesList_DragDrop", Flags).Invoke(l_Batch, New Object() {l_Batch, l_Args})
    End Sub

    ''' <summary>Drops the files, asks for l_Width percent of the width, executes the batch into l_Dir and gives its closing message.</summary>
    Private Shared Function ExecuteResize(ByVal l_Batch As SolmeBexBasicBatch, ByVal l_Files() As String, ByVal l_Dir As String, ByVal l_Width As String) As String
        Drop(l_Batch, l_Files)
        Field(l_Batch, "SolmeBexOutputPath").Path = l_Dir
        Dim l_Params As Object = Field(l_Batch, "l_BatchParmasCtl")
        ' Percent mode with resize type 0 makes l_Width a percentage of each file's width.
        Field(l_Params, "RDResizeModeInPercents").Checked = True
        Field(l_Params, "CmbResizeType").SelectedIndex = 0
        Field(l_Params, "TxtDesWi").Text = l_Width
        Dim l_Msgs As New List(Of String)
        ' The message collector is set up before the run, because the closing message appears
        ' while ExecuteBatchScript is still running. Exactly one message is expected.
        CloseMessageBoxes(l_Msgs, 1)
        Try
            l_Batch.ExecuteBatchScript()
        Catch ex As System.ComponentModel.Win32Exception
            ' The output folder is shown last; here no file browser is installed.
        End Try
        Return Assert.Single(l_Msgs)
    End Function

    <Fact>
    Public Sub BatchResizeWritesEachFileAtHalfSize()
        Dim l_Dir As String = TempPath("")
        Directory.CreateDirectory(l_Dir)
        Dim l_Batch As SolmeBexBasicBatch = Nothing
        Try
            Using l_Form As Form = NewBatch(l_Batch)
                Assert.StartsWith("The batch execution ended", ExecuteResize(l_Batch, {BlocksFile(), BlocksFile()}, l_Dir, "50"))
            End Using
            ' The batch writes into a single new PPPScript_* folder under l_Dir.
            Dim l_Out() As String = Directory.GetFiles(Assert.Single(Directory.GetDirectories(l_Dir, "PPPScript_*")))
            Assert.Equal(2, l_Out.Length)
            For Each l_File As String In l_Out
                Using l_Bmp As New Bitmap(l_File)
                    ' At 50 percent, a 200 × 150 block picture becomes 100 × 75. Pixel (20, 60)
                    ' maps back to (40, 120) in the source.
                    Assert.Equal(New Size(100, 75), l_Bmp.Size)
                    Assert.Equal(Color.Blue.ToArgb(), l_Bmp.GetPixel(20, 60).ToArgb())
                End Using
            Next
        Finally
            Directory.Delete(l_Dir, True)
        End Try
    End Sub

    <Fact>
    Public Sub BatchResizeWithAnEmptySizeLogsTheErrorAndEnds()
        Dim l_Dir As String = TempPath("")
        Directory.CreateDirectory(l_Dir)
        Dim l_Batch As SolmeBexBasicBatch = Nothing
        Try
            Using l_Form As Form = NewBatch(l_Batch)
                Dim l_Log As New List(Of String)
                CloseErrorLog(l_Log)
                ' An empty width does not stop the run. It still ends normally, and one resize
                ' error reaches the log.
                Assert.StartsWith("The batch execution ended", ExecuteResize(l_Batch, {BlocksFile()}, l_Dir, ""))
                Assert.Contains("Resize Error", Assert.Single(l_Log))
                ' The execution box is hidden again once the run has ended.
                Assert.False(Field(l_Batch, "GBExecuteBatch").Visible)
            End Using
        Finally
            Directory.Delete(l_Dir, True)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing can be made under /proc, so the output folder fails and the batch stops before its
    ''' first file (here one gone since it was listed, which the batch would log as not found).
    ''' </summary>
    <Fact>
    Public Sub BatchResizeStopsWhenItsOutputFolderCannotBeMade()
        Dim l_Batch As SolmeBexBasicBatch = Nothing
        Using l_Form As Form = NewBatch(l_Batch)
            Dim l_File As String = BlocksFile()
            Drop(l_Batch, {l_File})
            ' The file stays in the list but no longer exists on disk.
            File.Delete(l_File)
            Dim l_Log As New List(Of String)
            CloseErrorLog(l_Log)
            ' An empty array is passed so ExecuteResize drops nothing more. The missing file from
            ' 397 is the only entry, and "/proc" refuses new folders.
            Assert.Equal("Batch execution has been stopped", ExecuteResize(l_Batch, {}, "/proc", "50"))
            Assert.Contains("Create Directory Error", Assert.Single(l_Log))
            ' The run stopped at the folder, before it reached the missing file.
            Assert.DoesNotContain("Not Found", l_Log(0))
        End Using
    End Sub

    <Fact>
    Public Sub FreeVersionBatchTakesTwentyFiles()
        Dim l_Batch As SolmeBexBasicBatch = Nothing
        ' An upper bound of 20 gives 21 paths, one more than the free limit.
        Dim l_Files(20) As String
        Dim l_Reached As Integer = 0
        For i As Integer = 0 To 20
            l_Files(i) = BlocksFile()
        Next
        Try
            Using l_Form As Form = NewBatch(l_Batch)
                AddHandler l_Batch.FreeVersionLimitationReached, Sub(l_Limit) l_Reached += 1
                Drop(l_Batch, l_Files)
                ' The first 20 are listed and the 21st is refused, raising the limit event once.
                Assert.Equal(20, CType(Field(l_Batch, "LVImageFilesList"), ListView).Items.Count)
                Assert.Equal(1, l_Reached)
            End Using
        Finally
            ' The paths live outside any test folder, so all 21 are deleted one by one.
            For Each l_File As String In l_Files
                File.Delete(l_File)
            Next
        End Try
    End Sub

End Class
