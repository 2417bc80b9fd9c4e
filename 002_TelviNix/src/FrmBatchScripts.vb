' Collects an ordered list of script files and a set of image files, then runs every script
' against each image and saves the results into a new output folder. LoadBatchAndScripts resets
' both lists and the layout, optionally adds one script, and shows the form modally. Script paths
' live in the hidden list box LBSctipts in execution order, and LVScripstList mirrors it with
' thumbnails, so any reordering edits the list box and rebuilds the view. BtnOK_Click runs the
' batch loop, while the script event handlers and the stop button talk to it through CurImage,
' CurScript and StopBatch, with Application.DoEvents letting clicks and repaints through.
Imports Microsoft.VisualBasic.FileIO
Imports RenviTra.IEvolution
Imports ShellBrowser

Public Class FrmBatchScripts
	''' <summary>
	''' Running suffix for script thumbnail keys ("Key-1", "Key-2", ...); reset to 0 whenever the
	''' script view is rebuilt, so keys restart at Key-1.
	''' </summary>
	Private KeyCouter As Integer = 0
	''' <summary>
	''' Suffix for image thumbnail keys, reset only in LoadBatchAndScripts, so keys keep growing
	''' after removals and a new key never repeats a remaining one.
	''' </summary>
	Private ImageFileKeyCouter As Integer = 0
	''' <summary>
	''' Name of the image being processed; the script event handlers read it to label progress and
	''' error text.
	''' </summary>
	Private CurImage As String = ""
	Private CurScript As String = ""
	''' <summary>
	''' Set by the stop button or by a failed output folder creation; checked only before each
	''' image, so the current image still finishes its scripts and save.
	''' </summary>
	Private StopBatch As Boolean = False
    Private Sub FrmBatchScripts_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Call ApplySkin(Me)
		Call LoadFormSizeAndLocation(Me, True, True)
	End Sub
	Private Sub FrmBatchScripts_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
		Call SaveFormSizeAndLocation(Me)
	End Sub
	Public Sub LoadBatchAndScripts(Optional ByVal DefScriptFilePath As String = "")
		KeyCouter = 0
		GBExecuteBatch.Visible = False
		GBExecuteBatch.Left = GBOutput.Left
		GBExecuteBatch.Top = GBOutput.Top
		GBExecuteBatch.Width = GBOutput.Width
		' The execute group overlays both the output group and the settings panel, so its height
		' covers both plus a 3-pixel gap; the run swaps their visibility.
		GBExecuteBatch.Height = GBOutput.Height + SplitPanelSettings.Height + 3
		GBOutput.Visible = True
		SplitPanelSettings.Visible = True
		ImgListScriptsList.Images.Clear()
		LVScripstList.Items.Clear()
		LVScripstList.View = View.Tile
		LVScripstList.Columns.Clear()
		LVScripstList.Columns.Add("Script File")
		LVScripstList.Columns.Add("Script Path")
		LVScripstList.LargeImageList = ImgListScriptsList
		LBSctipts.Items.Clear()
		' The list box is never shown; it is the ordered backing store of script paths that the
		' batch reads.
		LBSctipts.Visible = False
		ImageFileKeyCouter = 0
		ImgListImagesList.Images.Clear()
		LVImageFilesList.Items.Clear()
		LVImageFilesList.View = View.LargeIcon
		LVImageFilesList.Columns.Clear()
		LVImageFilesList.Columns.Add("Image File")
		LVImageFilesList.Columns.Add("Image Path")
		LVImageFilesList.LargeImageList = ImgListImagesList
		LVImageFilesList.AllowDrop = True
		' Index 0 leaves the output format empty in BtnOK_Click, which keeps each image's own name
		' and extension.
		CmbOutputFormat.SelectedIndex = 0
		BtnStopBatch.Visible = False
		BtnStopBatch.Top = BtnOK.Top
		BtnStopBatch.Left = BtnOK.Left
		' An empty or missing path adds nothing, because AddScript checks that the file exists.
		Call AddScript(DefScriptFilePath)
        ' Blocks until the form is hidden, either by Cancel or by answering Yes after a run.
        ShowDialog()
    End Sub
	''' <summary>
	''' Appends to the list box and the view in the same order, so a view item's index equals its
	''' path's index in the list box; removing and moving rely on this.
	''' </summary>
	Private Sub AddScript(ByVal ScriptFilePath As String)
		If FileIO.FileSystem.FileExists(ScriptFilePath) Then
			LBSctipts.Items.Add(ScriptFilePath)
			KeyCouter = KeyCouter + 1
			Dim l_Keystr As String = "Key-" & KeyCouter
			Dim l_LVTHScript As New SolmeBexThubmView
			Dim l_ScriptImg As Bitmap = l_LVTHScript.GetScriptPrevImage(ScriptFilePath)
			ImgListScriptsList.Images.Add(l_Keystr, l_ScriptImg)
			' File name is the item text and the parent folder is subitem 1.
			LVScripstList.Items.Add(FileIO.FileSystem.GetName(ScriptFilePath), l_Keystr).SubItems.Add(FileIO.FileSystem.GetParentPath(ScriptFilePath))
			l_ScriptImg = Nothing
		End If
	End Sub
	''' <summary>
	''' Rebuilds the whole view from the list box and renumbers keys from Key-1; the list box
	''' selection is copied back so a moved script stays selected.
	''' </summary>
	Private Sub RefreshScriptsListView()
		LVScripstList.Items.Clear()
		ImgListScriptsList.Images.Clear()
		KeyCouter = 0
		If LBSctipts.Items.Count > 0 Then
			Dim l_CouterScripts As Integer = 0
			Dim l_CouterMax As Integer = LBSctipts.Items.Count - 1
			Dim l_Loc As String
			For l_CouterScripts = 0 To l_CouterMax
				KeyCouter = KeyCouter + 1
				Dim l_Keystr As String = "Key-" & KeyCouter
				l_Loc = LBSctipts.Items.Item(l_CouterScripts)
				Dim l_LVTHScript As New SolmeBexThubmView
				Dim l_ScriptImg As Bitmap = l_LVTHScript.GetScriptPrevImage(l_Loc)
				ImgListScriptsList.Images.Add(l_Keystr, l_ScriptImg)
				LVScripstList.Items.Add(FileIO.FileSystem.GetName(l_Loc), l_Keystr).SubItems.Add(FileIO.FileSystem.GetParentPath(l_Loc))
				l_ScriptImg = Nothing
			Next
			If LBSctipts.SelectedIndex >= 0 Then
				LVScripstList.Items.Item(LBSctipts.SelectedIndex).Selected = True
			End If
		End If
	End Sub
	Private Sub TSBtnAddScriptFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnAddScriptFile.Click
		Dim l_ClsShell As New ClsShellRelateds

		Dim l_LastStr As String = FileIO.FileSystem.GetParentPath(AppScriptsPath)
		' Opens in the parent folder of AppScriptsPath with multiple selection; empty entries in
		' the returned array are skipped.
		Dim l_Loc() As String = l_ClsShell.FileOpenWithPreview(l_LastStr, True, FileOpenDialogWP_GraphicFilterType.PPP2ScriptsOnly, 10, "")
		GC.Collect()
		If l_Loc IsNot Nothing Then
			Dim l_Counter As Integer = 0
			Dim l_CouterMax As Integer = UBound(l_Loc)
			For l_Counter = 0 To l_CouterMax
				If l_Loc(l_Counter) <> "" Then Call AddScript(l_Loc(l_Counter))
			Next
		End If
	End Sub
	Private Sub LVScripstList_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles LVScripstList.KeyDown
		If e.KeyCode = Keys.Delete Then Call TSBtnRemoveScriptFile_Click(Nothing, Nothing)
	End Sub
	Private Sub TSBtnRemoveScriptFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnRemoveScriptFile.Click
		If LVScripstList.SelectedItems IsNot Nothing AndAlso LVScripstList.SelectedItems.Count > 0 Then
			' Only the first selected item is removed; its index is read before removal and used
			' to drop the matching path from the list box.
			Dim l_Index As String = LVScripstList.SelectedItems.Item(0).Index
			Dim l_Key As String = LVScripstList.SelectedItems.Item(0).ImageKey
			LVScripstList.Items.Remove(LVScripstList.SelectedItems.Item(0))
			ImgListScriptsList.Images.RemoveByKey(l_Key)
			LBSctipts.Items.RemoveAt(l_Index)
		End If
	End Sub
	Private Sub TSBtnMoveUpScriptFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMoveUpScriptFile.Click
		If LVScripstList.SelectedItems IsNot Nothing AndAlso LVScripstList.SelectedItems.Count > 0 Then
			Dim l_Selitem As ListViewItem = LVScripstList.SelectedItems.Item(0)
			' The top item cannot move up; the path moves one slot earlier in the list box and the
			' view is rebuilt from it.
			If l_Selitem.Index > 0 Then
				Dim l_Index As Integer = l_Selitem.Index
				Dim l_LBScriptCur As Object = LBSctipts.Items.Item(l_Index)
				LBSctipts.Items.Remove(l_LBScriptCur)
				LBSctipts.Items.Insert(l_Index - 1, l_LBScriptCur)
				LBSctipts.SelectedIndex = l_Index - 1
				Call RefreshScriptsListView()
			End If
			l_Selitem = Nothing
		End If
	End Sub
	Private Sub TSBtnMoveDownScriptFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMoveDownScriptFile.Click
		If LVScripstList.SelectedItems IsNot Nothing AndAlso LVScripstList.SelectedItems.Count > 0 Then
			Dim l_Selitem As ListViewItem = LVScripstList.SelectedItems.Item(0)
			' E.g. with 4 scripts only indexes 0 to 2 can move down; index 3 is already last.
			If l_Selitem.Index < LBSctipts.Items.Count - 1 Then
				Dim l_Index As Integer = l_Selitem.Index
				Dim l_LBScriptCur As Object = LBSctipts.Items.Item(l_Index)
				LBSctipts.Items.Remove(l_LBScriptCur)
				LBSctipts.Items.Insert(l_Index + 1, l_LBScriptCur)
				LBSctipts.SelectedIndex = l_Index + 1
				Call RefreshScriptsListView()
			End If
			l_Selitem = Nothing
		End If
	End Sub
	Private Sub LVImageFilesList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LVImageFilesList.DragEnter
		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
			e.Effect = DragDropEffects.Copy
		Else
			e.Effect = DragDropEffects.None
		End If
	End Sub
	Private Sub LVImageFilesList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LVImageFilesList.DragDrop
		If e.Data.GetDataPresent(DataFormats.FileDrop) Then
			' Every dropped path goes through AddImageFile, which skips folders and anything that
			' is not an existing file.
			Dim FileArray As String() = e.Data.GetData(DataFormats.FileDrop)
			Dim FileLoc As String
			For Each FileLoc In FileArray
				Call AddImageFile(FileLoc)
			Next
		End If
	End Sub
	''' <summary>
	''' The thumbnail comes from PreviewFile; if it yields no bitmap the file is not listed at all,
	''' though the key counter has already advanced.
	''' </summary>
	Private Sub AddImageFile(ByVal ImageFilePath As String)
		If FileIO.FileSystem.FileExists(ImageFilePath) Then
			ImageFileKeyCouter = ImageFileKeyCouter + 1
			Dim l_Keystr As String = "Key-" & ImageFileKeyCouter
			Dim l_LVTHScript As New SolmeBexThubmView
			l_LVTHScript.PreviewFile(ImageFilePath, Nothing, True)
			Dim l_BMP As Bitmap = l_LVTHScript.PrviewImageBmp
			If l_BMP IsNot Nothing Then
				ImgListImagesList.Images.Add(l_Keystr, l_BMP)
				LVImageFilesList.Items.Add(FileIO.FileSystem.GetName(ImageFilePath), l_Keystr).SubItems.Add(FileIO.FileSystem.GetParentPath(ImageFilePath))
			End If
			l_BMP = Nothing
		End If
	End Sub
	Private Sub TSBtnAddImageFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnAddImageFiles.Click
		Dim l_ClsShell As New ClsShellRelateds

		Dim l_LastStr As String = ""
        Dim l_Loc() As String = l_ClsShell.FileOpenWithPreview(l_LastStr, True, FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, 10, GlblSavePropertiesKey1)
        GC.Collect()
        If l_Loc IsNot Nothing Then
			Dim l_Counter As Integer = 0
			Dim l_CouterMax As Integer = UBound(l_Loc)
			For l_Counter = 0 To l_CouterMax
				If l_Loc(l_Counter) <> "" Then Call AddImageFile(l_Loc(l_Counter))
			Next
		End If
	End Sub
	Private Sub TSBtnRemoveImageFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnRemoveImageFiles.Click
		If LVImageFilesList.SelectedItems IsNot Nothing AndAlso LVImageFilesList.SelectedItems.Count > 0 Then
			' Removes each selected image together with its thumbnail, found by the item's
			' ImageKey.
			For Each l_Item As ListViewItem In LVImageFilesList.SelectedItems
				Dim l_Key As String = l_Item.ImageKey
				LVImageFilesList.Items.Remove(l_Item)
				ImgListImagesList.Images.RemoveByKey(l_Key)
			Next
		End If
	End Sub
	Private Sub LVImageFilesList_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles LVImageFilesList.KeyDown
		If e.KeyCode = Keys.Delete Then Call TSBtnRemoveImageFiles_Click(Nothing, Nothing)
	End Sub
	Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
		' Hides instead of closing, which ends ShowDialog and keeps the form's lists for the next
		' call.
		Me.Hide()
	End Sub
	Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
		' A run needs at least one image; with no scripts each image is still saved to the output
		' folder.
		If LVImageFilesList.Items.Count > 0 Then
			Dim l_CloseWhenDone As Boolean = False
			BtnOK.Visible = False
			BtnCancel.Visible = False
			BtnHelp.Enabled = False
			StopBatch = False
			BtnStopBatch.Text = "Stop"
			BtnStopBatch.Visible = True
			BtnStopBatch.Enabled = True
			GBExecuteBatch.Visible = True
			GBOutput.Visible = False
			SplitPanelSettings.Visible = False

			TxtErrLog.Text = ""
			Dim l_NewFolderStr As String
			'Create output folder
			Dim l_NewFolderCouter As Integer = 0
			Do
				' Folder name is built from Now with slashes removed, spaces turned into
				' underscores and colons into dots; if it exists, the next try appends _1, then
				' _2, and so on.
				l_NewFolderStr = SolmeBexOutputPath.Path & IO.Path.DirectorySeparatorChar & "PPPScript_" & Replace(Replace(Replace(Now, "/", ""), " ", "_"), ":", ".") & IIf(l_NewFolderCouter = 0, "", "_" & l_NewFolderCouter)
				If FileIO.FileSystem.DirectoryExists(l_NewFolderStr) = False Then
					Try
						FileIO.FileSystem.CreateDirectory(l_NewFolderStr)
                    Catch ex As Exception
						TxtErrLog.Text = TxtErrLog.Text & vbNewLine & vbNewLine & "Script Create Directory Error: " & ex.Message & vbNewLine & "============================================="
						' A failed creation sets StopBatch, so the image loop exits at once and
						' only the logged error remains.
						StopBatch = True
					End Try
					Exit Do
				End If
				l_NewFolderCouter = l_NewFolderCouter + 1
			Loop

			Dim l_iEFileFormat As String = ""
			' Takes the first word of the combo text and drops its first two characters; e.g. a
			' first word of *.jpg gives jpg.
			If CmbOutputFormat.SelectedIndex > 0 Then l_iEFileFormat = Mid(Split(CmbOutputFormat.Text, " ")(0), 3)

			'--Run thru the Images list
			ProgressBar1.Minimum = 0
			' Maximum is the last index, so the progress value equals the loop index.
			ProgressBar1.Maximum = LVImageFilesList.Items.Count - 1
			Dim l_CounterImageFiles As Integer = 0
			Dim l_CounterImageFilesMax As Integer = LVImageFilesList.Items.Count - 1
			For l_CounterImageFiles = 0 To l_CounterImageFilesMax
				If StopBatch Then Exit For
				ProgressBar1.Value = l_CounterImageFiles
				Dim l_itemSel As ListViewItem = LVImageFilesList.Items.Item(l_CounterImageFiles)
				' Rebuilds the full path from subitem 1 (parent folder) and the item text (file
				' name) set by AddImageFile.
				Dim l_ImgFilePath As String = l_itemSel.SubItems(1).Text & IO.Path.DirectorySeparatorChar & l_itemSel.Text
				If FileIO.FileSystem.FileExists(l_ImgFilePath) Then
					'--Open the image file
					Dim l_PPPImgCTLActiveScript As New CtlPPPImager
					l_PPPImgCTLActiveScript.Width = PanelPreviewImage.Width + 20
					l_PPPImgCTLActiveScript.Height = PanelPreviewImage.Height + 20
					l_PPPImgCTLActiveScript.Left = 0
					l_PPPImgCTLActiveScript.Top = 0
					PanelPreviewImage.Controls.Add(l_PPPImgCTLActiveScript)
					AddHandler l_PPPImgCTLActiveScript.ScriptStarted, AddressOf l_ActiveScriptPPPImgCtl_ScriptStarted
					AddHandler l_PPPImgCTLActiveScript.ScriptInProgress, AddressOf l_ActiveScriptPPPImgCtl_ScriptInProgress
					AddHandler l_PPPImgCTLActiveScript.ScriptEnded, AddressOf l_ActiveScriptPPPImgCtl_ScriptEnded
					PanelPreviewImage.Refresh()
					Me.Refresh()
					CurImage = l_itemSel.Text
					l_PPPImgCTLActiveScript.LoadImageFromFile(l_ImgFilePath, "", True, "")
					l_PPPImgCTLActiveScript.AutoFit(True)
					' Lets the loaded image paint and lets a Stop click be handled before the
					' scripts run.
					Application.DoEvents()
					'--Run thru the scripts list
					Dim l_CounterScripts As Short = 0
					Dim l_CounterMax As Short = LBSctipts.Items.Count - 1
					For l_CounterScripts = 0 To l_CounterMax
						Dim l_Loc As String = LBSctipts.Items.Item(l_CounterScripts)
                        If FileIO.FileSystem.FileExists(l_Loc) Then
                            CurScript = FileIO.FileSystem.GetName(l_Loc)
                            ' Scripts run in list box order on the same control, so each one works
                            ' on the result of the previous one.
                            l_PPPImgCTLActiveScript.ExecuteActionsScript(l_Loc)
                        Else
                            TxtErrLog.Text = TxtErrLog.Text & vbNewLine & vbNewLine & "SCRIPT File Not Found/Access Denied: " & l_Loc & vbNewLine & "============================================="
                        End If
                    Next
                    ' Handlers are detached before the control is disposed so its events no longer
                    ' reach this form.
                    RemoveHandler l_PPPImgCTLActiveScript.ScriptStarted, AddressOf l_ActiveScriptPPPImgCtl_ScriptStarted
                    RemoveHandler l_PPPImgCTLActiveScript.ScriptInProgress, AddressOf l_ActiveScriptPPPImgCtl_ScriptInProgress
                    RemoveHandler l_PPPImgCTLActiveScript.ScriptEnded, AddressOf l_ActiveScriptPPPImgCtl_ScriptEnded

                    'Save the file in output
                    Dim l_IEFileNewPath As String
					If l_iEFileFormat = "" Then
						l_IEFileNewPath = l_NewFolderStr & IO.Path.DirectorySeparatorChar & FileIO.FileSystem.GetName(l_ImgFilePath)
					Else
						Dim l_FileName As String = FileIO.FileSystem.GetName(l_ImgFilePath)
						Dim l_iEFileNew As String = ""
						Dim l_DotIndex As Long = InStrRev(l_FileName, ".")
						' Replaces everything after the last dot, e.g. photo.tif with png gives
						' photo.png; a name without a dot gets ".png" appended.
						If l_DotIndex > 0 Then l_iEFileNew = Mid(l_FileName, 1, CInt(l_DotIndex)) & l_iEFileFormat Else l_iEFileNew = l_FileName & "." & l_iEFileFormat
						l_IEFileNewPath = l_NewFolderStr & IO.Path.DirectorySeparatorChar & l_iEFileNew
					End If
					'-- Solve a file exist problem
					Dim l_SaveSameFileIndex As Integer = 0
					Dim l_CurFilePath As String = l_IEFileNewPath
					' A number prefix is added to the base name, not stacked: if a.png exists,
					' 1_a.png is tried, then 2_a.png.
					Do
						If FileIO.FileSystem.FileExists(l_IEFileNewPath) = False Then Exit Do
						l_SaveSameFileIndex = l_SaveSameFileIndex + 1
						l_IEFileNewPath = FileIO.FileSystem.GetParentPath(l_CurFilePath) & IO.Path.DirectorySeparatorChar & l_SaveSameFileIndex & "_" & FileIO.FileSystem.GetName(l_CurFilePath)
					Loop
					'-- Save
					Try
                        l_PPPImgCTLActiveScript.SaveImageToFile(l_IEFileNewPath, 80, Nothing)
                    Catch ex As Exception
						' A save failure is logged and the batch moves on to the next image.
						TxtErrLog.Text = TxtErrLog.Text & vbNewLine & vbNewLine & l_ImgFilePath & " Save Error: " & ex.Message & vbNewLine & "============================================="
					End Try

					PanelPreviewImage.Controls.Remove(l_PPPImgCTLActiveScript)
					l_PPPImgCTLActiveScript.Dispose()
					l_PPPImgCTLActiveScript = Nothing
					l_itemSel = Nothing
				Else
					' A missing image is logged and skipped without stopping the batch.
					TxtErrLog.Text = TxtErrLog.Text & vbNewLine & vbNewLine & "Image File Not Found/Access Denied: " & l_ImgFilePath & vbNewLine & "============================================="
				End If
			Next
			' Restores the editing layout so the batch can be changed or run again.
			BtnOK.Visible = True
			BtnCancel.Visible = True
			BtnHelp.Enabled = True
			BtnStopBatch.Visible = False
			GBExecuteBatch.Visible = False
			GBOutput.Visible = True
			SplitPanelSettings.Visible = True
			Me.Refresh()
			Application.DoEvents()
			If StopBatch Then
				MsgBox("Batch execution has been stopped")
			Else
				' Only Yes closes the form after a completed run; a stopped run always leaves it
				' open.
				If MsgBox("The batch execution ended, If you wish to finish and close the Batch & Script Operations screen click Yes, otherwise, to edit or re-execute the batch click No", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then l_CloseWhenDone = True
			End If
			If TxtErrLog.Text <> "" Then
				Dim l_ErrorLogView As New FrmScriptErrLog
				l_ErrorLogView.MsgBoxScriptErrorLog(TxtErrLog.Text)

			End If
			' Opens the output folder whenever it exists, even after a stop or errors.
			If FileIO.FileSystem.DirectoryExists(l_NewFolderStr) Then System.Diagnostics.Process.Start(l_NewFolderStr)
			If l_CloseWhenDone Then Me.Hide()
		Else
			' Reached only with no images; when both lists are empty the scripts message is the
			' one shown.
			If LBSctipts.Items.Count = 0 Then
				MsgBox("No scripts selected, " & Label1.Text)
			ElseIf LVImageFilesList.Items.Count = 0 Then
				MsgBox("No image files selected, " & Label2.Text)
			End If
		End If
	End Sub
	''' <summary>
	''' Runs at the start of each script, clearing the per-script progress and status.
	''' </summary>
	Private Sub l_ActiveScriptPPPImgCtl_ScriptStarted()
		ProgressBar2.Value = 0
		LblStatus.Text = ""
		Me.Refresh()
	End Sub
    Private Sub l_ActiveScriptPPPImgCtl_ScriptInProgress(ByVal ProgressPre As Integer, ByVal ProgressInfo As String)
        ' The value must lie between ProgressBar2's Minimum and Maximum, or setting Value throws.
        ProgressBar2.Value = ProgressPre
		LblStatus.Text = CurImage & " [" & CurScript & "]" & vbNewLine & "===============================================" & vbNewLine & ProgressInfo
        LblStatus.Refresh()
	    ProgressBar2.Refresh()
        Me.Refresh()
        ' Lets the Stop button be clicked while a script is still running.
        Application.DoEvents()
    End Sub
	Private Sub l_ActiveScriptPPPImgCtl_ScriptEnded(ByVal ErrLog As String)
		' Blank logs are ignored; others are added under the current image and script names.
		If Trim(ErrLog) <> "" Then TxtErrLog.Text = TxtErrLog.Text & vbNewLine & vbNewLine & CurImage & " [" & CurScript & "]" & vbNewLine & "===============================================" & vbNewLine & ErrLog
	End Sub
	''' <summary>
	''' Only raises the flag; the batch loop sees it before the next image. DoEvents first repaints
	''' the button so the "Stopping..." text shows.
	''' </summary>
	Private Sub BtnStopBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStopBatch.Click
		BtnStopBatch.Text = "Stopping..."
		BtnStopBatch.Enabled = False
		Application.DoEvents()
		StopBatch = True
	End Sub
End Class
