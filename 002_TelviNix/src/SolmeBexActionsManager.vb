' Provides a panel for recording, running, batch-running and deleting action scripts against a
' hooked imaging control, with a file browser restricted to script files. On the first paint it
' applies the skin once, raises NeedScriptsInitPath to get a start folder, and then opens the
' browser there. HookToPPPImgCtl attaches the imaging control, and that control's events (start,
' progress, end, stop by undo) switch between the browser and the log panel. RefreshToolbar is the
' shared routine that maps the recording state to button states. New recordings are saved into the
' browser's current folder, and execution uses the browser's selected file.
Option Strict On
Option Explicit On



Partial Public Class SolmeBexActionsManager

    ''' <summary>
    ''' Handlers must assign the ByRef argument. If none does, the path stays Nothing and is still
    ''' passed on to InitiControl.
    ''' </summary>
    Public Event NeedScriptsInitPath(ByRef SctiprsInitPath As String)

    ''' <summary>
    ''' These two flags make the Paint handler apply the skin and initialise the browser only once,
    ''' even though Paint fires repeatedly.
    ''' </summary>
    Private ControlWasInit As Boolean = False
    Private SkinWasInit As Boolean = False

    ''' <summary>
    ''' Because the field is WithEvents, assigning a new control moves every Handles subscription
    ''' below to that control, and assigning Nothing detaches them.
    ''' </summary>
    Private WithEvents l_ActiveScriptPPPImgCtl As CtlPPPImager 'l_ member variables are not managed by the hook object

    Private Sub InitiControl(ByVal l_ActionInitDir As String)
        ' The log group box is sized to run from its own left and top to the right edge and to 3
        ' pixels above the bottom edge. It starts hidden while the browser is shown.
        GBScriptLog.Width = Me.Width - GBScriptLog.Left
        GBScriptLog.Height = Me.Height - GBScriptLog.Top - 3
        GBScriptLog.Visible = False
        SolmeBexFilesExplorer1.Visible = True
        TSLblRecording.Visible = False

        Dim l_ActionParentdir As String
        ' Any exception from GetParentPath falls back to an empty parent path, so browsing still
        ' starts.
        Try
            l_ActionParentdir = FileIO.FileSystem.GetParentPath(l_ActionInitDir)
        Catch ex As Exception
            l_ActionParentdir = ""
        End Try
        SolmeBexFilesExplorer1.ViewThumbSize = FixedThumbSize.Thumb_Small100

        ' The PPP2ScriptsOnly filter limits the browser to script files, and its selection and
        ' current path feed the execute, batch, clear and stop-record buttons.
        SolmeBexFilesExplorer1.BrowseFilesDir(l_ActionInitDir, l_ActionParentdir, SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.PPP2ScriptsOnly)

    End Sub

    Public Sub HookToPPPImgCtl(ByRef pPPPImgCtl As CtlPPPImager)
        If Not pPPPImgCtl Is Nothing Then
            l_ActiveScriptPPPImgCtl = pPPPImgCtl
        Else
            l_ActiveScriptPPPImgCtl = Nothing
        End If
        ' Refreshing here makes the buttons reflect the newly hooked control's recording state.
        RefreshToolbar()

    End Sub


    ''' <summary>
    ''' There are three states. While recording, only Stop is enabled and the label blinks. When
    ''' hooked but idle, everything except Stop is enabled. With no control hooked, only Batch and
    ''' Clear stay enabled.
    ''' </summary>
    Private Sub RefreshToolbar()
        If Not l_ActiveScriptPPPImgCtl Is Nothing Then


            If l_ActiveScriptPPPImgCtl.CurrentlyRecordScript Then
                TSLblRecording.Enabled = True
                TSLblRecording.Visible = True
                TSBtnStartScriptRecord.Visible = False

                TSBtnStartScriptRecord.Enabled = False
                TSBtnStopScriptRecord.Enabled = True
                TSBtnExecuteScript.Enabled = False
                TSBtnBatchExecute.Enabled = False
                TSBtnClearScript.Enabled = False


                ' With a 1000 ms interval, each tick toggles the label's Enabled state, so it
                ' alternates once per second.
                TimerRecording.Interval = 1000
                TimerRecording.Enabled = True
            Else
                TSLblRecording.Enabled = False
                TSLblRecording.Visible = False
                TSBtnStartScriptRecord.Visible = True

                TSBtnStartScriptRecord.Enabled = True
                TSBtnStopScriptRecord.Enabled = False
                TSBtnExecuteScript.Enabled = True
                TSBtnBatchExecute.Enabled = True
                TSBtnClearScript.Enabled = True

                TimerRecording.Enabled = False
            End If
        Else
            TSLblRecording.Enabled = False
            TSLblRecording.Visible = False
            TSBtnStartScriptRecord.Visible = True

            TSBtnStartScriptRecord.Enabled = False
            TSBtnStopScriptRecord.Enabled = False
            TSBtnExecuteScript.Enabled = False
            TSBtnBatchExecute.Enabled = True
            TSBtnClearScript.Enabled = True

            TimerRecording.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Initialisation waits for the first paint, so a NeedScriptsInitPath handler must be attached
    ''' before the control is first shown. The flag is set only after InitiControl returns.
    ''' </summary>
    Private Sub SolmeBexActionsManager_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        If SkinWasInit = False Then
            SkinWasInit = True
            ApplySkin(Me, True)
        End If

        Dim l_ScriptIniPath As String = Nothing
        If ControlWasInit = False Then
            RaiseEvent NeedScriptsInitPath(l_ScriptIniPath)
            InitiControl(l_ScriptIniPath)
            ControlWasInit = True
        End If

    End Sub

    Private Sub TSBtnStartScriptRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnStartScriptRecord.Click
        If Not l_ActiveScriptPPPImgCtl Is Nothing Then
            l_ActiveScriptPPPImgCtl.StartRecordScript()
        End If
        ' This refresh reads CurrentlyRecordScript after the start request, so the toolbar follows
        ' whatever state the control actually entered.
        RefreshToolbar()
    End Sub

    Private Sub TSBtnStopScriptRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnStopScriptRecord.Click
        If Not l_ActiveScriptPPPImgCtl Is Nothing Then
            ' The recording is saved into the browser's current folder, and the directory is then
            ' re-read so the new file appears.
            l_ActiveScriptPPPImgCtl.EndRecordScript(SolmeBexFilesExplorer1.CurrentPath)
        End If
        RefreshToolbar()
        SolmeBexFilesExplorer1.RefreseDirectory()


    End Sub

    Private Sub TSBtnExecuteScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnExecuteScript.Click
        If Not l_ActiveScriptPPPImgCtl Is Nothing Then
            ' An empty selection shows a message. A selected path that no longer exists is skipped
            ' without notice.
            If SolmeBexFilesExplorer1.SelectedFilePath = "" Then
                MsgBox("No script was selected - Please select the desire script and try again")
                Exit Sub
            End If

            Try
                If FileIO.FileSystem.FileExists(SolmeBexFilesExplorer1.SelectedFilePath) Then
                    l_ActiveScriptPPPImgCtl.ExecuteActionsScript(SolmeBexFilesExplorer1.SelectedFilePath)
                End If
            Catch ex As Exception
                MsgBox("Error: SolmeBexActionsManager.TSBtnExecuteScript: " & ex.Message)
            End Try
        End If

    End Sub

    Private Sub TimerRecording_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRecording.Tick
        TSLblRecording.Enabled = Not TSLblRecording.Enabled
    End Sub

    Private Sub TSBtnClearScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnClearScript.Click
        ' This deletes the file currently selected in the browser. It does not touch any recording
        ' in progress.
        SolmeBexFilesExplorer1.DeleteSelectedFile()
    End Sub


    Private Sub l_ActiveScriptPPPImgCtl_ScriptRecordStoppedBytUndo() Handles l_ActiveScriptPPPImgCtl.ScriptRecordStoppedBytUndo
        RefreshToolbar()
    End Sub

    ''' <summary>
    ''' While a script runs, the log panel replaces the browser and the progress bar and log are
    ''' reset. Only Execute stays enabled.
    ''' </summary>
    Private Sub l_ActiveScriptPPPImgCtl_ScriptStarted() Handles l_ActiveScriptPPPImgCtl.ScriptStarted

        TSLblRecording.Enabled = False
        TSLblRecording.Visible = False
        TSBtnStartScriptRecord.Visible = True

        TSBtnStartScriptRecord.Enabled = False
        TSBtnStopScriptRecord.Enabled = False
        TSBtnExecuteScript.Enabled = True
        TSBtnBatchExecute.Enabled = False
        TSBtnClearScript.Enabled = False

        PB1.Value = 0
        TxtScriptLog.Text = ""
        GBScriptLog.Visible = True
        SolmeBexFilesExplorer1.Visible = False



        Me.Refresh()

    End Sub

    Private Sub l_ActiveScriptPPPImgCtl_ScriptInProgress(ByVal ProgressPre As Integer, ByVal ProgressInfo As String) Handles l_ActiveScriptPPPImgCtl.ScriptInProgress
        ' ProgressPre is written straight to Value, so it must lie within the bar's Minimum to
        ' Maximum range, otherwise the setter throws. The log text is replaced on each update, not
        ' appended to.
        PB1.Value = ProgressPre
        TxtScriptLog.Text = ProgressInfo
        TxtScriptLog.Refresh()
        PB1.Refresh()
        Me.Refresh()
    End Sub

    Private Sub l_ActiveScriptPPPImgCtl_ScriptEnded(ByVal ErrLog As String) Handles l_ActiveScriptPPPImgCtl.ScriptEnded
        SolmeBexFilesExplorer1.Visible = True
        GBScriptLog.Visible = False

        ' An error log that is empty or only spaces counts as no error, so no dialog is shown.
        If Trim(ErrLog) <> "" Then
            Dim l_FrmScriptErrLog As New FrmScriptErrLog
            l_FrmScriptErrLog.MsgBoxScriptErrorLog(ErrLog)
        End If
        RefreshToolbar()
    End Sub

    Private Sub TSBtnBatchExecute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnBatchExecute.Click


        ' The form is closed and disposed as soon as LoadBatchAndScripts returns, so its work must
        ' finish inside that call.
        Dim l_FrmBatchScripts As New FrmBatchScripts
        l_FrmBatchScripts.LoadBatchAndScripts(SolmeBexFilesExplorer1.SelectedFilePath)
        l_FrmBatchScripts.Close()
        l_FrmBatchScripts.Dispose()

    End Sub

    ''' <summary>
    ''' This property and DownloadMoreLink pass straight through to the embedded file browser.
    ''' </summary>
    Public Property EnableDownloadMore As Boolean
        Get
            Return SolmeBexFilesExplorer1.EnableDownloadMore
        End Get
        Set(ByVal value As Boolean)
            SolmeBexFilesExplorer1.EnableDownloadMore = value
        End Set
    End Property

    Public Property DownloadMoreLink As String
        Get
            Return SolmeBexFilesExplorer1.DownloadMoreLink
        End Get
        Set(ByVal value As String)
            SolmeBexFilesExplorer1.DownloadMoreLink = value
        End Set
    End Property


End Class
