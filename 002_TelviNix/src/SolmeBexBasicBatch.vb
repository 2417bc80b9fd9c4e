' A WinForms user control that collects image files into a thumbnail list and runs a batch
' operation on each one; resize is the only action handled here. InitControl sets up the layout
' and builds the parameter control for the chosen action. AddFilesToBatch, drag-and-drop and the
' Delete key add and remove list entries through AddImageFile and RemoveImageFilesFromList, and
' AddImageFile enforces the file cap. ExecuteBatchScript loads each listed file into a temporary
' imager, applies PreformFileResize and saves the result to a new timestamped folder under
' SolmeBexOutputPath.Path. The Stop button and the processing loop share the StopBatch flag, and
' DoEvents lets a click be seen while the batch runs.
Imports Telerik.WinControls

Public Class SolmeBexBasicBatch
    ''' <summary>
    ''' Action chosen in InitControl; ExecuteBatchScript reads it to decide which operation runs on
    ''' each file.
    ''' </summary>
    Private ControlBatchAction As SimpleBatchAction
    ''' <summary>
    ''' Parameter panel for the current action, held as Object so its Top, Left, Height and Width
    ''' are set through late binding; PreformFileResize reads the resize options from it.
    ''' </summary>
    Private l_BatchParmasCtl As Object
    ''' <summary>
    ''' Source of ImageList keys; it only increases until InitControl resets it, so a key freed by
    ''' removal is never given to a new file.
    ''' </summary>
    Private ImageFileKeyCouter As Integer = 0
    Private CurImage As String = ""
    ''' <summary>
    ''' Set by the Stop button or by a failed output folder creation; the batch loop checks it
    ''' before each file.
    ''' </summary>
    Private StopBatch As Boolean = False
    ''' <summary>
    ''' Maximum list size enforced in AddImageFile; zero or a negative value disables the cap.
    ''' </summary>
    Public FreeVersionMaxFileLimit As Integer = 20

    ''' <summary>
    ''' Raised when an add is refused because the list is full; both add paths stop at the first
    ''' refusal, so one add action raises it once.
    ''' </summary>
    Public Event FreeVersionLimitationReached(l_FreeVersionMaxFileLimit As Integer)

    ''' <summary>
    ''' Must run before files are added or executed: it resets the list, thumbnails and key counter,
    ''' lays out the panels and builds the parameter control for the requested action. Only
    ''' BatchResize builds one; for other values no parameter control is present and
    ''' ControlBatchAction keeps its previous value.
    ''' </summary>
    Public Sub InitControl(l_ControlBatchAction As SimpleBatchAction)
        ' The execution panel covers the whole control and stays hidden until ExecuteBatchScript
        ' shows it.
        GBExecuteBatch.Visible = False
        GBExecuteBatch.Left = 0
        GBExecuteBatch.Top = 0
        GBExecuteBatch.Width = Me.Width
        GBExecuteBatch.Height = Me.Height

        SplitContainer1.Left = 0
        SplitContainer1.Top = 0

        SplitContainer1.Width = Me.Width
        SplitContainer1.Visible = True
        GBOutput.Visible = True


        StopBatch = False

        ImageFileKeyCouter = 0
        ImgListImagesList.Images.Clear()
        LVImageFilesList.Items.Clear()
        LVImageFilesList.View = View.LargeIcon
        LVImageFilesList.Columns.Clear()
        LVImageFilesList.Columns.Add("Image File")
        LVImageFilesList.Columns.Add("Image Path")
        ' Thumbnails are stored in ImgListImagesList under the same key that each item keeps as
        ' its ImageKey, and removal relies on that match.
        LVImageFilesList.LargeImageList = ImgListImagesList
        LVImageFilesList.AllowDrop = True


        ' Index 0 means each file keeps its own name and extension when saved.
        CmbOutputFormat.SelectedIndex = 0

        ' Removing the previous parameter control keeps repeated InitControl calls from stacking
        ' panels.
        If l_BatchParmasCtl IsNot Nothing Then
            GBParams.Controls.Remove(l_BatchParmasCtl)
            l_BatchParmasCtl = Nothing
        End If

        Select Case l_ControlBatchAction
            Case SimpleBatchAction.BatchResize
                l_BatchParmasCtl = New SolmeBexBasicBatchResizeParams()
                GBParams.Controls.Add(l_BatchParmasCtl)
                GBFilesList.Text = "Step 1 - Click on the ""Add Files to List"" or drag here files needs to be resized"
                GBParams.Text = "Setp 2 - Select the desired Resize options"
                GBOutput.Text = "Step 3 - Select the Output Directory && File Format (The folder and file format for saving the resized photos), Click Execute when done to start the batch resize"
                GBExecuteBatch.Text = "Executing Batch Resize..."
        End Select


        If l_BatchParmasCtl IsNot Nothing Then
            l_BatchParmasCtl.top = 20
            l_BatchParmasCtl.left = 10

            l_BatchParmasCtl.height = GBParams.Height - 30
            ' Moves the splitter so the right pane fits the parameter control plus a 20 pixel
            ' margin; e.g. a 600-wide container and a 250-wide control give 330.
            SplitContainer1.SplitterDistance = SplitContainer1.Width - (l_BatchParmasCtl.width + 20)
            CType(l_BatchParmasCtl, Control).Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
            ControlBatchAction = l_ControlBatchAction
        End If

    End Sub

    ''' <summary>
    ''' Opens the file picker and adds each chosen file. Returns the parent folder of the first
    ''' entry when that entry is non-empty, and Nothing otherwise.
    ''' </summary>
    Public Function AddFilesToBatch(Optional AddFilesPath As String = "") As String
        Dim l_ClsShellRelateds As New ClsShellRelateds
        Dim ret_Files() As String = l_ClsShellRelateds.FileOpenWithPreview(AddFilesPath, True,
                                                     FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, 10,
                                                     GlblSavePropertiesKey1)
        GC.Collect()
        Dim idx As Integer
        Dim l_Break As Boolean

        If Not ret_Files Is Nothing Then
            For idx = 0 To UBound(ret_Files)
                ' Empty entries are skipped, and the loop ends at the first file refused by the
                ' cap.
                If Not ret_Files(idx) = "" Then
                    AddImageFile(ret_Files(idx), l_Break)
                    If idx = 0 Then AddFilesToBatch = FileIO.FileSystem.GetParentPath(ret_Files(idx))
                    If l_Break Then Exit For
                End If
            Next idx
        End If

    End Function

    ''' <summary>
    ''' The cap is checked before the file's existence, so once the list is full every further file
    ''' is refused and Break is set. Missing files, and files for which no thumbnail bitmap is
    ''' produced, are skipped without notice; a missing bitmap still uses up a key.
    ''' </summary>
    Private Sub AddImageFile(ScriptFilePath As String, ByRef [Break] As Boolean)
        [Break] = False

        ' E.g. with the cap at 20, the 21st add sees Count = 20 and is refused.
        If Not FreeVersionMaxFileLimit <= 0 Then
            If LVImageFilesList.Items.Count >= FreeVersionMaxFileLimit Then
                [Break] = True
                RaiseEvent FreeVersionLimitationReached(FreeVersionMaxFileLimit)
                Exit Sub
            End If
        End If

        If FileIO.FileSystem.FileExists(ScriptFilePath) Then
            ImageFileKeyCouter += 1
            Dim l_Key As String = "Key-" & ImageFileKeyCouter

            Dim l_ThumbView As New SolmeBexThubmView
            l_ThumbView.PreviewFile(ScriptFilePath, Nothing, True)
            Dim l_ThumView_Bmp As Bitmap = l_ThumbView.PrviewImageBmp
            If Not l_ThumView_Bmp Is Nothing Then
                ImgListImagesList.Images.Add(l_Key, l_ThumView_Bmp)
                LVImageFilesList.Items.Add(FileIO.FileSystem.GetName(ScriptFilePath), l_Key).SubItems.Add(FileIO.FileSystem.GetParentPath(ScriptFilePath))
                LVImageFilesList.Refresh()
            End If
            l_ThumView_Bmp = Nothing
        End If

    End Sub

    Private Sub LVImageFilesList_DragEnter(sender As Object, e As DragEventArgs) Handles LVImageFilesList.DragEnter
        ' Only file drops are accepted; anything else shows the no-drop cursor.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub LVImageFilesList_DragDrop(sender As Object, e As DragEventArgs) Handles LVImageFilesList.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            ' Dropped paths go through AddImageFile just as picked files do, so the cap and
            ' thumbnail rules apply and the loop stops at the first refusal.
            Dim paths = CType(e.Data.GetData(DataFormats.FileDrop), String())
            For Each path In paths
                Dim l_Break As Boolean
                AddImageFile(path, l_Break)
                If l_Break Then Exit For
            Next
        End If
    End Sub

    Private Sub LVImageFilesList_KeyDown(sender As Object, e As KeyEventArgs) Handles LVImageFilesList.KeyDown
        If e.KeyCode = Keys.Delete Then
            RemoveImageFilesFromList()
        End If
    End Sub

    Public Sub RemoveImageFilesFromList()
        If Not LVImageFilesList.SelectedItems Is Nothing Then
            If LVImageFilesList.SelectedItems.Count > 0 Then
                For Each l_ListViewItem As ListViewItem In LVImageFilesList.SelectedItems
                    ' The key is read before the item is removed so the matching thumbnail can
                    ' also be dropped from the ImageList.
                    Dim l_FildKey As String = l_ListViewItem.ImageKey
                    LVImageFilesList.Items.Remove(l_ListViewItem)
                    ImgListImagesList.Images.RemoveByKey(l_FildKey)
                Next
            End If
        End If
    End Sub


    ''' <summary>
    ''' Runs the batch on the UI thread. It switches to the execution panel, creates a new output
    ''' folder, processes each listed file in order, then restores the setup view, reports the
    ''' results and opens the output folder. Per-file errors are appended to TxtErrLog and do not
    ''' stop the run.
    ''' </summary>
    Public Sub ExecuteBatchScript()


        'Show the execute batch pannel
        If LVImageFilesList.Items.Count > 0 Then

            ' Set only when the user answers Yes at the end; the list is then cleared.
            Dim l_ClearAfterBatch As Boolean = False

            StopBatch = False
            BtnStopBatch.Text = "Stop"
            BtnStopBatch.Enabled = True
            GBExecuteBatch.Visible = True
            GBOutput.Visible = False
            SplitContainer1.Visible = False

            TxtErrLog.Text = ""
            Dim l_SaveDirectory As String
            Dim l_cnt As Integer = 0
            Do Until False
                ' The name comes from Now with "/" removed and spaces and ":" replaced so it is
                ' valid as a folder name. If the name is taken, "_1", "_2" and so on are added.
                ' The loop ends at the first free name. If creating the folder fails, the failure is
                ' logged and the batch stops before the first file.
                l_SaveDirectory = SolmeBexOutputPath.Path & IO.Path.DirectorySeparatorChar & "PPPScript_" & Replace(Replace((Replace(Now, "/", "")), " ", "_"), ":", ".") & IIf(l_cnt = 0, "", "_" & l_cnt)
                If Not FileIO.FileSystem.DirectoryExists(l_SaveDirectory) Then
                    Try
                        FileIO.FileSystem.CreateDirectory(l_SaveDirectory)
                    Catch ex As Exception
                        TxtErrLog.Text = TxtErrLog.Text & vbCrLf & vbCrLf & "Script Create Directory Error: " & ex.Message & vbCrLf & "============================================="
                        StopBatch = True
                    End Try
                    Exit Do
                End If

                l_cnt += 1
            Loop


            Dim l_OutputExt As String = ""
            ' Takes the first word of the format text and drops its first two characters; e.g.
            ' text starting "*.png " yields "png".
            If CmbOutputFormat.SelectedIndex > 0 Then l_OutputExt = Mid(Split(CmbOutputFormat.Text, " ")(0), 3)

            ProgressBar1.Minimum = 0
            ' Maximum is Count - 1 so that Value = idx reaches it on the last file; with one file
            ' both are 0.
            ProgressBar1.Maximum = LVImageFilesList.Items.Count - 1
            Dim idx As Integer
            For idx = 0 To LVImageFilesList.Items.Count - 1
                If StopBatch Then Exit For
                ProgressBar1.Value = idx
                Dim lv_file As ListViewItem = LVImageFilesList.Items(idx)
                ' The full path is rebuilt from the Image Path subitem and the item text that
                ' AddImageFile stored.
                Dim ImgPath As String = lv_file.SubItems(1).Text & IO.Path.DirectorySeparatorChar & lv_file.Text
                If FileIO.FileSystem.FileExists(ImgPath) Then
                    ' A new imager is created for each file and placed in the preview panel so the
                    ' file being processed is shown; it is disposed after saving.
                    Dim CtlPPPImager1 As New CtlPPPImager()
                    CtlPPPImager1.Width = PanelPreviewImage.Width + 20
                    CtlPPPImager1.Height = PanelPreviewImage.Height + 20
                    CtlPPPImager1.Left = 0
                    CtlPPPImager1.Top = 0

                    PanelPreviewImage.Controls.Add(CtlPPPImager1)
                    PanelPreviewImage.Refresh()
                    Me.Refresh()
                    CurImage = lv_file.Text

                    CtlPPPImager1.LoadImageFromFile(ImgPath, "", True, "")
                    CtlPPPImager1.AutoFit(True)
                    ' DoEvents repaints the preview and lets a pending Stop click set StopBatch,
                    ' which the loop sees at the next file.
                    System.Windows.Forms.Application.DoEvents()
                    Select Case ControlBatchAction
                        Case SimpleBatchAction.BatchResize
                            ' A failed resize is logged, but the file is still saved as it was
                            ' loaded.
                            Try
                                PreformFileResize(CtlPPPImager1)
                            Catch ex As Exception
                                TxtErrLog.Text = TxtErrLog.Text & vbCrLf & vbCrLf & ImgPath & " Resize Error: " & ex.Message & vbCrLf & "============================================="
                            End Try
                    End Select

                    Dim l_Save As String
                    If l_OutputExt = "" Then
                        l_Save = l_SaveDirectory & IO.Path.DirectorySeparatorChar & FileIO.FileSystem.GetName(ImgPath)
                    Else
                        Dim l_NameOnly As String = FileIO.FileSystem.GetName(ImgPath)
                        Dim l_Repalce As String = ""
                        ' Keeps everything up to and including the last dot; e.g. "photo.tif" with
                        ' "jpg" gives "photo.jpg", and "scan" with no dot gives "scan.jpg".
                        Dim l_Loc As Long = InStrRev(l_NameOnly, ".")
                        If l_Loc > 0 Then
                            l_Repalce = Mid(l_NameOnly, 1, l_Loc) & l_OutputExt
                        Else
                            l_Repalce = l_NameOnly & "." & l_OutputExt
                        End If
                        l_Save = l_SaveDirectory & IO.Path.DirectorySeparatorChar & l_Repalce
                    End If
                    Dim l_SaveSameFileIndex As Integer = 0
                    ' sPath keeps the first choice, so each retry adds a single prefix:
                    ' "photo.jpg", then "1_photo.jpg", then "2_photo.jpg", never "1_1_photo.jpg".
                    Dim sPath As String = l_Save
ReSave:
                    If FileIO.FileSystem.FileExists(l_Save) Then
                        l_SaveSameFileIndex += 1
                        l_Save = FileIO.FileSystem.GetParentPath(sPath) & IO.Path.DirectorySeparatorChar & l_SaveSameFileIndex & "_" & FileIO.FileSystem.GetName(sPath)
                        GoTo ReSave
                    End If

                    Try
                        ' Save errors are logged and the loop moves on to the next file.
                        CtlPPPImager1.SaveImageToFile(l_Save, 80, Nothing)
                    Catch ex As Exception
                        TxtErrLog.Text = TxtErrLog.Text & vbCrLf & vbCrLf & ImgPath & " Save Error: " & ex.Message & vbCrLf & "============================================="
                    End Try
                    PanelPreviewImage.Controls.Remove(CtlPPPImager1)
                    CtlPPPImager1.Dispose()
                    CtlPPPImager1 = Nothing
                    lv_file = Nothing
                Else
                    TxtErrLog.Text = TxtErrLog.Text & vbCrLf & vbCrLf & "Image File Not Found/Access Denied: " & ImgPath & vbCrLf & "============================================="
                End If

            Next idx

            GBExecuteBatch.Visible = False
            GBOutput.Visible = True
            SplitContainer1.Visible = True
            Me.Refresh()
            System.Windows.Forms.Application.DoEvents()
            ' A failed output folder creation also sets StopBatch, so it is reported as a stop.
            If StopBatch = True Then
                MsgBox("Batch execution has been stopped")
            Else
                If MsgBox("The batch execution ended, If you wish to finish and RESET THE FILES LIST click Yes, otherwise, to EDIT or re-execute the batch click No", vbYesNo) = vbYes Then l_ClearAfterBatch = True
            End If
            ' Any logged error opens the log in one dialog after the run, not once per file.
            If Not TxtErrLog.Text = "" Then
                Dim l_FrmScriptErrLog As New FrmScriptErrLog
                l_FrmScriptErrLog.MsgBoxScriptErrorLog(TxtErrLog.Text)
            End If

            ' Opens the output folder in the shell; this is skipped if the folder was never
            ' created.
            If FileIO.FileSystem.DirectoryExists(l_SaveDirectory) Then System.Diagnostics.Process.Start(l_SaveDirectory)

            If l_ClearAfterBatch Then
                LVImageFilesList.Clear()
            End If
        Else
            MsgBox("No image files selected, Click on the ""Add Files to List"" or drag the files needs to be resized from Windows Explorer to the files list")
        End If
    End Sub


    ''' <summary>
    ''' Only sets the flag, so the file in progress finishes and the loop exits before the next one.
    ''' Disabling the button prevents repeated clicks.
    ''' </summary>
    Private Sub BtnStopBatch_Click(sender As Object, e As EventArgs) Handles BtnStopBatch.Click
        BtnStopBatch.Text = "Stopping..."
        BtnStopBatch.Enabled = False
        System.Windows.Forms.Application.DoEvents()
        StopBatch = True
    End Sub

    ''' <summary>
    ''' Reads the options from the resize parameter control and resizes the imager's active frame;
    ''' it does nothing if the parameter control is of another type. Percent mode and absolute mode
    ''' are checked separately.
    ''' </summary>
    Private Sub PreformFileResize(ByRef PPPImg As CtlPPPImager)
        If TypeOf l_BatchParmasCtl Is SolmeBexBasicBatchResizeParams Then
            Dim l_ResizeParams As SolmeBexBasicBatchResizeParams = l_BatchParmasCtl

            If l_ResizeParams.RDResizeModeInPercents.Checked = True Then
                Dim frmResPer_NewW As Double
                Dim frmResPer_NewH As Double
                Select Case l_ResizeParams.CmbResizeType.SelectedIndex
                    Case 0      'Resize by width
                        ' CDbl throws on non-numeric text; the exception reaches
                        ' ExecuteBatchScript, which logs it as a resize error.
                        frmResPer_NewW = CDbl(l_ResizeParams.TxtDesWi.Text)
                        ' One percentage scales both sides, which keeps the aspect ratio.
                        frmResPer_NewH = frmResPer_NewW
                    Case 1      'Resize by height
                        frmResPer_NewH = CDbl(l_ResizeParams.TxtDesHe.Text)
                        frmResPer_NewW = frmResPer_NewH
                    Case 2      'Resize both
                        frmResPer_NewW = CDbl(l_ResizeParams.TxtDesWi.Text)
                        frmResPer_NewH = CDbl(l_ResizeParams.TxtDesHe.Text)
                    Case 3      'Free resize
                End Select

                'Perform image resize in percentage
                Dim frmResPer_NewWPX As Integer = frmResPer_NewW / 100 * PPPImg.ActiveFrameWidthPx
                Dim frmResPer_NewHPX As Integer = frmResPer_NewH / 100 * PPPImg.ActiveFrameHeightPx
                ' The algorithm passed is the Value of the ClsPPPComboItem selected in
                ' CmbResizeAlgorithm.
                PPPImg.ResizeActiveFrame(frmResPer_NewWPX, frmResPer_NewHPX, True, True, True, CType(l_ResizeParams.CmbResizeAlgorithm.SelectedItem, ClsPPPComboItem).Value)
            End If

            If l_ResizeParams.RDResizeModeAbsolute.Checked = True Then

                Dim frmResAbs_NewW As Integer, frmResAbs_NewH As Integer
                Select Case l_ResizeParams.CmbResizeType.SelectedIndex
                    Case 0      'Resize by width
                        frmResAbs_NewW = CInt(l_ResizeParams.TxtDesWi.Text)
                        ' Height follows the width's ratio; e.g. 800 wide on a 1600x1200 frame
                        ' gives a ratio of 0.5 and a height of 600.
                        Dim l_ratio = frmResAbs_NewW / PPPImg.ActiveFrameWidthPx
                        frmResAbs_NewH = PPPImg.ActiveFrameHeightPx * l_ratio
                    Case 1      'Resize by height
                        frmResAbs_NewH = CInt(l_ResizeParams.TxtDesHe.Text)
                        Dim l_ratio = frmResAbs_NewH / PPPImg.ActiveFrameHeightPx
                        frmResAbs_NewW = PPPImg.ActiveFrameWidthPx * l_ratio
                    Case 2      'Resize both
                        frmResAbs_NewW = CInt(l_ResizeParams.TxtDesWi.Text)
                        ' Both values are used as typed, so the aspect ratio can change.
                        frmResAbs_NewH = CInt(l_ResizeParams.TxtDesHe.Text)
                    Case 3      'Free resize
                End Select
                PPPImg.ResizeActiveFrame(frmResAbs_NewW, frmResAbs_NewH, True, True, True, CType(l_ResizeParams.CmbResizeAlgorithm.SelectedItem, ClsPPPComboItem).Value)
            End If
            l_ResizeParams = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Actions the control can be set to; only BatchResize has parameter and processing code here.
    ''' </summary>
    Public Enum SimpleBatchAction
        NoActionSet = 0
        BatchResize = 1
        BatchCrop = 2
        BatchFilter = 3
        BatchFixWiz = 4
        BatchWaterMark = 5
        BatchExifExtract = 6
        BatchExifWrite = 7
    End Enum

End Class
