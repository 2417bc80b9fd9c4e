''' <summary>
''' A user control that edits a set of curves. LinkToPPPCurvesSet loads a working set into
''' ControlCurveSet, lists its curves in CurvesCheckedListBox and hands the selected curve to
''' CtlPPPCurveEdit1. Edits from that editor are written back into the working set and reported
''' through CurveSetChanged and CurveSetPointMoving. Structural changes (enable checks, delete,
''' link) instead restart TimerCurveSetChangedStable, so a burst of changes raises one delayed
''' CurveSetChanged. Controls stay hidden from construction until a set is linked. Many steps detach
''' a handler before changing a control so that the change does not feed back as a user action.
''' </summary>
Public Class CtlEditCurvesSet : Inherits System.Windows.Forms.UserControl
    Public CtlTextColor As System.Drawing.Color = System.Drawing.SystemColors.ControlText
    ''' <summary>
    ''' One-based position of the curve being edited in ControlCurveSet; the list row for it is
    ''' ActiveCurveIDX - 1.
    ''' </summary>
    Private ActiveCurveIDX As Integer

    Private ControlCurveSet As ClsPPPCurvesSet 'used only for Cancel option: to restore curveset
    Private CurveSetWasEdit As Boolean  'used only for Cancel option: to restore curveset
    ''' <summary>
    ''' When True, saving in name-prompt mode always asks for a name, even when called from the
    ''' Cancel prompt, and the flag is passed on through BtnOKClicked.
    ''' </summary>
    Private NewCurveSetCreated As Boolean
    ''' <summary>
    ''' Set name captured at link time; saving compares against it to report whether the set was
    ''' renamed.
    ''' </summary>
    Private l_SrcCurveSetFileName As String

    ''' <summary>
    ''' Remembered splitter distance, reapplied on every resize and updated after a user drag.
    ''' </summary>
    Private l_GraphSplitterValue As Integer = 95
    Private l_ShowBackCancelButton As Boolean = True
    Private l_ShowSaveCurvesSetButton As Boolean = True
    Private l_ShowLoadCurvesSetButton As Boolean = True
    Private l_ShowEnableCurveSetBox As Boolean = True
    ''' <summary>
    ''' True: the save button only raises BtnSaveClicked. False: it prompts for and validates a
    ''' name, then raises BtnOKClicked.
    ''' </summary>
    Private l_SaveInputBoxModeMode As Boolean = True
    '------------- Events -------------
    Public Event CurveSetPointMoveStarted()
    Public Event CurveSetPointMoveEnded()
    Public Event CurveSetPointMoving(ByRef l_CurveSet As ClsPPPCurvesSet)
    Public Event BtnCancelClicked(ByVal NeedRefreshPreview As Boolean)
    Public Event BtnOKClicked(ByRef l_EditedCurveSet As ClsPPPCurvesSet, ByVal l_CurveSetNameChanged As Boolean, ByVal l_NewCurveSetCreated As Boolean)
    ''' <summary>
    ''' Raised with Nothing; a handler that wants to load assigns the loaded set to the ByRef
    ''' argument.
    ''' </summary>
    Public Event BtnLoadClicked(ByRef l_EditedCurveSet As ClsPPPCurvesSet)
    Public Event BtnSaveClicked(ByRef l_EditedCurveSet As ClsPPPCurvesSet)
    Public Event CurveSetChanged(ByRef l_CurveSet As ClsPPPCurvesSet)
    Public Event CurvesSetEnabledChanged(ByVal CurvesSetEnable As Boolean)

    Public Sub New()
        InitializeComponent()
        ' Everything stays hidden until LinkToPPPCurvesSet calls EnableControl.
        DisableControl()
    End Sub

    Private Sub CtlEditCurvesSet_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        LblCurvesList.ForeColor = CtlTextColor
    End Sub
    '-----------------------Initiation Control---------------------
    Private Sub CtlEditCurvesSet_Resize(sender As System.Object, e As System.EventArgs) Handles Me.Resize
        GraphSplitterValue = l_GraphSplitterValue
    End Sub

    ''' <summary>
    ''' The working set is filled by CloneTo from l_CurveSet, or built as a one-curve default set
    ''' when l_CurveSet is Nothing. Selection goes to the first curve, so the set needs at least one
    ''' curve.
    ''' </summary>
    Public Sub LinkToPPPCurvesSet(ByRef l_CurveSet As ClsPPPCurvesSet, Optional ByVal RaiseCurvesSetChangedEvents As Boolean = True, Optional ByVal l_NewCurveSetCreated As Boolean = False, Optional ByVal EnableCurvesSet As Boolean = True)
        ControlCurveSet = Nothing
        If l_CurveSet IsNot Nothing Then
            l_CurveSet.CloneTo(ControlCurveSet)
        Else
            ControlCurveSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.Custom, 0, 0, 0.5, True, Nothing)
        End If

        ActiveCurveIDX = 1
        CurveSetWasEdit = False
        NewCurveSetCreated = l_NewCurveSetCreated
        l_SrcCurveSetFileName = ControlCurveSet.CurvesSetName
        RefreshCurvesList()
        ' RefreshCurvesList cleared the list and reattached SelectedIndexChanged, so this change
        ' fires it, setting ActiveCurveIDX to 1 and hooking curve 1 into the editor.
        CurvesCheckedListBox.SelectedIndex = 0
        ' ItemCheck is detached so syncing the check box does not restart the change timer.
        RemoveHandler CurvesCheckedListBox.ItemCheck, AddressOf CurvesCheckedListBox_ItemCheck
        CurvesCheckedListBox.SetItemChecked(CurvesCheckedListBox.SelectedIndex, ControlCurveSet.GetCurveRef(1).CurveEnabled)
        AddHandler CurvesCheckedListBox.ItemCheck, AddressOf CurvesCheckedListBox_ItemCheck

        ' Detached so this programmatic change does not raise CurvesSetEnabledChanged.
        RemoveHandler ChkEnableCurvesSet.CheckedChanged, AddressOf ChkEnableCurvesSet_CheckedChanged
        ChkEnableCurvesSet.Checked = EnableCurvesSet
        AddHandler ChkEnableCurvesSet.CheckedChanged, AddressOf ChkEnableCurvesSet_CheckedChanged

        EnableControl()

        If RaiseCurvesSetChangedEvents Then
            ' Turning the timer off and on restarts its countdown, so CurveSetChanged arrives
            ' once, after the interval.
            TimerCurveSetChangedStable.Enabled = False
            TimerCurveSetChangedStable.Enabled = True
        End If
    End Sub

    Public Sub EnableControl()
        Dim test As Boolean = True
        ' The check box shows only when ShowEnableCurveSetBox is set.
        ChkEnableCurvesSet.Visible = test And ShowEnableCurveSetBox
        LblCurvesList.Visible = True
        CurvesCheckedListBox.Visible = True

        CtlPPPCurveEdit1.EnableControl()
    End Sub

    Public Sub DisableControl()
        ChkEnableCurvesSet.Visible = False
        LblCurvesList.Visible = False
        CurvesCheckedListBox.Visible = False
        CtlPPPCurveEdit1.DisableControl()
    End Sub
    '-----------------------End of Initiation Control---------------------
    Private Sub RefreshCurvesList()
        ' Both handlers are detached while rebuilding; otherwise clearing and adding rows would
        ' hook curves into the editor and write check states onto the active curve. ActiveCurveIDX
        ' is left unchanged.
        RemoveHandler CurvesCheckedListBox.SelectedIndexChanged, AddressOf CurvesCheckedListBox_SelectedIndexChanged
        RemoveHandler CurvesCheckedListBox.ItemCheck, AddressOf CurvesCheckedListBox_ItemCheck
        CurvesCheckedListBox.Items.Clear()
        For idx As Integer = 1 To ControlCurveSet.CurvesCount
            Dim l_CrntCurve As ClsPPPCustomCurve = ControlCurveSet.GetCurve(idx)
            CurvesCheckedListBox.Items.Add(l_CrntCurve, l_CrntCurve.CurveEnabled)
        Next
        AddHandler CurvesCheckedListBox.SelectedIndexChanged, AddressOf CurvesCheckedListBox_SelectedIndexChanged
        AddHandler CurvesCheckedListBox.ItemCheck, AddressOf CurvesCheckedListBox_ItemCheck
    End Sub

    Private Sub CurvesCheckedListBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs)
        If ControlCurveSet IsNot Nothing Then
            ' Converts the zero-based row to the one-based curve position, e.g. row 2 becomes
            ' curve 3.
            ActiveCurveIDX = CurvesCheckedListBox.SelectedIndex + 1
            CtlPPPCurveEdit1.HookToPPPCustomCurve(ControlCurveSet.GetCurve(ActiveCurveIDX), False)
        End If
    End Sub

    Private Sub CurvesCheckedListBox_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs)
        If ControlCurveSet IsNot Nothing Then
            ' ItemCheck fires before the check changes, so e.NewValue holds the new state. It is
            ' stored on the curve at ActiveCurveIDX; e.Index is not read.
            ControlCurveSet.GetCurveRef(ActiveCurveIDX).CurveEnabled = IIf(e.NewValue = CheckState.Checked, True, False)
            '--- Use only Timer in order to let activate the R&D
            TimerCurveSetChangedStable.Enabled = False
            TimerCurveSetChangedStable.Enabled = True
        End If
    End Sub

    Private Sub BtnMoveAddNew_Click(sender As Object, e As System.EventArgs) Handles TSBtnAddNewCurve.Click
        If ControlCurveSet IsNot Nothing Then
            Dim newCurveForm As New FrmNewCurvesSet
            ' A Nothing result leaves the set and list unchanged.
            Dim NewPPPCurve As ClsPPPCustomCurve = newCurveForm.CreateNewPPPCustomCurve
            If NewPPPCurve IsNot Nothing Then
                ControlCurveSet.AddCurve(NewPPPCurve)
                CurvesCheckedListBox.Items.Add(NewPPPCurve)
                ' Selects the new last row, e.g. 3 curves become 4 and row 3 is selected. This
                ' fires SelectedIndexChanged, which sets ActiveCurveIDX to 4 and hooks the new
                ' curve.
                CurvesCheckedListBox.SelectedIndex = ControlCurveSet.CurvesCount - 1
                ' Checking fires ItemCheck, which enables the new curve and restarts the change
                ' timer.
                CurvesCheckedListBox.SetItemChecked(CurvesCheckedListBox.SelectedIndex, True)
            End If
        End If
    End Sub

    Private Sub BtnDelete_Click(sender As Object, e As System.EventArgs) Handles TSBtnDeleteCurve.Click
        If ControlCurveSet IsNot Nothing Then
            ' When DeleteCurve returns False, nothing in the list changes.
            If ControlCurveSet.DeleteCurve(ActiveCurveIDX) Then
                ' Removes the row matching the deleted curve, then selection returns to the first
                ' row.
                CurvesCheckedListBox.Items.Remove(CurvesCheckedListBox.Items(ActiveCurveIDX - 1))
                CurvesCheckedListBox.SelectedIndex = 0
                TimerCurveSetChangedStable.Enabled = False
                TimerCurveSetChangedStable.Enabled = True
            End If
        End If
    End Sub

    Private Sub BtnMoveUp_Click(sender As Object, e As System.EventArgs) Handles TSBtnMoveUp.Click
        If ControlCurveSet IsNot Nothing Then
            ' Moves neither restart the change timer nor raise CurveSetChanged.
            If ControlCurveSet.MoveUp(ActiveCurveIDX) Then
                RefreshCurvesList()
                ' Example: curve 3 moved up is now curve 2, row 1 = 3 - 2. Selecting it makes
                ' ActiveCurveIDX 2.
                CurvesCheckedListBox.SelectedIndex = ActiveCurveIDX - 2 '2-1=1(to activeIDX-1) , -1 for refresh after Up value (one upper on the list..)
            End If
        End If
    End Sub

    Private Sub BtnMoveDown_Click(sender As Object, e As System.EventArgs) Handles TSBtnMoveDown.Click
        If ControlCurveSet IsNot Nothing Then
            If ControlCurveSet.MoveDown(ActiveCurveIDX) Then
                RefreshCurvesList()
                ' Example: curve 2 moved down is now curve 3, row 2 = the old ActiveCurveIDX.
                CurvesCheckedListBox.SelectedIndex = ActiveCurveIDX
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raised by the editor once a curve change settles. The change is stored in the set at the
    ''' active position, and CurveSetChanged is raised at once rather than through the timer.
    ''' </summary>
    Private Sub CtlPPPCurveEdit1_CurveUpdatedStable(ByRef ChangedCurve As ClsPPPCustomCurve) Handles CtlPPPCurveEdit1.CurveUpdatedStable
        ControlCurveSet.SetCurve(ActiveCurveIDX, ChangedCurve)
        ' Copies the curve into the object held by the selected row so the listed entry matches
        ' the set.
        ChangedCurve.CloneTo(CurvesCheckedListBox.SelectedItem)
        CurveSetWasEdit = True
        RaiseEvent CurveSetChanged(ControlCurveSet)
    End Sub

    Private Sub CtlPPPCurveEdit1_CurvePointMoveStarted() Handles CtlPPPCurveEdit1.CurvePointMoveStarted
        RaiseEvent CurveSetPointMoveStarted()
    End Sub

    Private Sub CtlPPPCurveEdit1_CurvePointMoveEnded() Handles CtlPPPCurveEdit1.CurvePointMoveEnded
        RaiseEvent CurveSetPointMoveEnded()
    End Sub

    ''' <summary>
    ''' Same write-back as the stable update, but raised repeatedly while a point is dragged, and
    ''' relayed as CurveSetPointMoving.
    ''' </summary>
    Private Sub CtlPPPCurveEdit1_CurvePointMoving(ByRef ChangedCurve As ClsPPPCustomCurve) Handles CtlPPPCurveEdit1.CurvePointMoving
        ControlCurveSet.SetCurve(ActiveCurveIDX, ChangedCurve)
        ChangedCurve.CloneTo(CurvesCheckedListBox.SelectedItem)
        CurveSetWasEdit = True
        RaiseEvent CurveSetPointMoving(ControlCurveSet)
    End Sub

    Private Sub TimerCurveSetChangedStable_Tick(sender As System.Object, e As System.EventArgs) Handles TimerCurveSetChangedStable.Tick
        ' Disabled first so each restart produces a single tick.
        TimerCurveSetChangedStable.Enabled = False
        ' Any timer tick counts as an edit. A link with RaiseCurvesSetChangedEvents True therefore
        ' makes a later Cancel show the save prompt.
        CurveSetWasEdit = True
        RaiseEvent CurveSetChanged(ControlCurveSet)
    End Sub

    Private Sub TSBtnLoad_Click(sender As Object, e As System.EventArgs) Handles TSBtnLoad.Click
        Dim LoadedCurvesSet As ClsPPPCurvesSet = Nothing
        RaiseEvent BtnLoadClicked(LoadedCurvesSet)
        If LoadedCurvesSet IsNot Nothing Then
            ' Relinks as a set that is not new and restarts the change timer.
            LinkToPPPCurvesSet(LoadedCurvesSet, True, False)
        End If
    End Sub

    Private Sub BtnOK_Click(sender As System.Object, e As System.EventArgs) Handles TSBtnSave.Click
        If ControlCurveSet IsNot Nothing Then
            If l_SaveInputBoxModeMode Then
                RaiseEvent BtnSaveClicked(ControlCurveSet)
            Else
                Dim CurrentCurvesSetName As String
                ' sender is Nothing only when called from the Cancel prompt. A name is then asked
                ' for only if the set is new; otherwise the current name is kept.
                If sender IsNot Nothing Or NewCurveSetCreated Then
                    CurrentCurvesSetName = InputBox("Name: ", "Curve Set Name", ControlCurveSet.CurvesSetName)
                    ' InputBox returns an empty string when dismissed, which aborts the save.
                    If CurrentCurvesSetName = "" Then Exit Sub
                Else
                    CurrentCurvesSetName = ControlCurveSet.CurvesSetName
                End If

                If IsValidFileNameOrPath(CurrentCurvesSetName) Then
                    ControlCurveSet.CurvesSetName = CurrentCurvesSetName
                    ' The rename flag is True when the name differs from the one captured at link
                    ' time, e.g. linked as "A" and saved as "B".
                    RaiseEvent BtnOKClicked(ControlCurveSet, IIf(l_SrcCurveSetFileName <> ControlCurveSet.CurvesSetName, True, False), NewCurveSetCreated)
                Else
                    MsgBox("Invalid Filter Filename")
                End If
            End If
        End If
    End Sub

    Private Sub BtnCancel_Click(sender As System.Object, e As System.EventArgs) Handles TSBtnCancel.Click
        If ControlCurveSet IsNot Nothing Then
            If CurveSetWasEdit Then
                ' The "~" in the message is replaced by the set name.
                Dim res As MsgBoxResult = MsgBox(Replace("~ has been modified" & vbCrLf & "Save Changes?", "~", ControlCurveSet.CurvesSetName), MsgBoxStyle.YesNoCancel)
                Select Case res
                    Case MsgBoxResult.Cancel
                        Exit Sub
                    Case MsgBoxResult.Yes
                        ' Saving follows the current save mode; in name-prompt mode the host is
                        ' not told to cancel afterwards.
                        BtnOK_Click(Nothing, Nothing)
                        Exit Sub
                    Case MsgBoxResult.No
                        ' Passes True here, since an edit happened, so the host can refresh its
                        ' preview.
                        RaiseEvent BtnCancelClicked(CurveSetWasEdit)
                End Select
            Else
                RaiseEvent BtnCancelClicked(CurveSetWasEdit)
            End If
        End If
    End Sub

    Public Property GraphSplitterValue As Integer
        Get
            Return l_GraphSplitterValue
        End Get
        Set(ByVal Value As Integer)
            Try
                ' The distance is read back rather than storing Value, and both panes are resized
                ' to fill their panels. If an assignment throws, the exception is swallowed, later
                ' steps are skipped and the stored value stays as it was.
                SplitContainer1.SplitterDistance = Value
                RemoveHandler SplitContainer1.SplitterMoved, AddressOf SplitContainer1_SplitterMoved
                l_GraphSplitterValue = SplitContainer1.SplitterDistance
                AddHandler SplitContainer1.SplitterMoved, AddressOf SplitContainer1_SplitterMoved
                CurvesCheckedListBox.Height = SplitContainer1.Panel1.Height - ToolStrip1.Height
                CtlPPPCurveEdit1.Height = SplitContainer1.Panel2.Height
            Catch ex As Exception

            End Try
        End Set
    End Property

    Private Sub SplitContainer1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SplitContainer1.MouseUp
        ' Keeps the dragged position so the next Resize reapplies it instead of the old value.
        l_GraphSplitterValue = SplitContainer1.SplitterDistance
        CurvesCheckedListBox.Height = SplitContainer1.Panel1.Height - ToolStrip1.Height
        CtlPPPCurveEdit1.Height = SplitContainer1.Panel2.Height
    End Sub

    Private Sub SplitContainer1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitContainer1.SplitterMoved
    End Sub

    Public Property ShowBackCancelButton As Boolean
        Get
            Return l_ShowBackCancelButton
        End Get
        Set(ByVal Value As Boolean)
            l_ShowBackCancelButton = Value
            TSBtnCancel.Visible = l_ShowBackCancelButton
            ToolStripSeparator1.Visible = l_ShowBackCancelButton
        End Set
    End Property

    Public Property ShowSaveCurvesSetButton As Boolean
        Get
            Return l_ShowSaveCurvesSetButton
        End Get
        Set(ByVal Value As Boolean)
            l_ShowSaveCurvesSetButton = Value
            TSBtnSave.Visible = l_ShowSaveCurvesSetButton
            ' Separator 2 shows while either the Load or the Save button is visible.
            ToolStripSeparator2.Visible = l_ShowLoadCurvesSetButton Or l_ShowSaveCurvesSetButton
        End Set
    End Property

    Public Property ShowLoadCurvesSetButton As Boolean
        Get
            Return l_ShowLoadCurvesSetButton
        End Get
        Set(ByVal Value As Boolean)
            l_ShowLoadCurvesSetButton = Value
            TSBtnLoad.Visible = l_ShowLoadCurvesSetButton
            ToolStripSeparator2.Visible = l_ShowLoadCurvesSetButton Or l_ShowSaveCurvesSetButton
        End Set
    End Property

    Public Property ShowEnableCurveSetBox As Boolean
        Get
            Return l_ShowEnableCurveSetBox
        End Get
        Set(ByVal Value As Boolean)
            l_ShowEnableCurveSetBox = Value
            ' The check box also needs the list to be visible, so it stays hidden while the
            ' control is disabled.
            ChkEnableCurvesSet.Visible = l_ShowEnableCurveSetBox And CurvesCheckedListBox.Visible
        End Set
    End Property

    Private Sub ChkEnableCurvesSet_CheckedChanged(sender As System.Object, e As System.EventArgs)
        ChkEnableCurvesSet.Refresh()
        ' Fires only for user clicks, since every programmatic change detaches this handler.
        RaiseEvent CurvesSetEnabledChanged(ChkEnableCurvesSet.Checked)
    End Sub

    ''' <summary>
    ''' Exposed as String but stored as Boolean, so values go through implicit conversion, e.g.
    ''' "False" turns name-prompt mode on.
    ''' </summary>
    Public Property SaveInputBoxModeMode As String
        Get
            Return l_SaveInputBoxModeMode
        End Get
        Set(ByVal Value As String)
            l_SaveInputBoxModeMode = Value
        End Set
    End Property

    Public Property EnableCurvesSet As Boolean
        Get
            Return ChkEnableCurvesSet.Checked
        End Get
        Set(ByVal Value As Boolean)
            ' Sets the check without raising CurvesSetEnabledChanged.
            RemoveHandler ChkEnableCurvesSet.CheckedChanged, AddressOf ChkEnableCurvesSet_CheckedChanged
            ChkEnableCurvesSet.Checked = Value
            AddHandler ChkEnableCurvesSet.CheckedChanged, AddressOf ChkEnableCurvesSet_CheckedChanged
        End Set
    End Property

    ''' <summary>
    ''' Returns the working set itself, so callers see edits that are still in progress.
    ''' </summary>
    Public ReadOnly Property GetControlCurveSetReference() As ClsPPPCurvesSet
        Get
            Return ControlCurveSet
        End Get
    End Property

    ''' <summary>
    ''' This and the following properties pass straight through to the curve editor.
    ''' </summary>
    Public Property ShowBtnCurveName() As Boolean
        Get
            Return CtlPPPCurveEdit1.ShowBtnCurveName
        End Get
        Set(ByVal Value As Boolean)
            CtlPPPCurveEdit1.ShowBtnCurveName = Value
        End Set
    End Property

    Public Property ShowMenuCurveRenderMode() As Boolean
        Get
            Return CtlPPPCurveEdit1.ShowMenuCurveRenderMode
        End Get
        Set(ByVal Value As Boolean)
            CtlPPPCurveEdit1.ShowMenuCurveRenderMode = Value
        End Set
    End Property

    Public Property ShowBtnInputCH() As Boolean
        Get
            Return CtlPPPCurveEdit1.ShowBtnInputCH
        End Get
        Set(ByVal Value As Boolean)
            CtlPPPCurveEdit1.ShowBtnInputCH = Value
        End Set
    End Property

    Public Property ShowBtnOutputCH() As Boolean
        Get
            Return CtlPPPCurveEdit1.ShowBtnOutputCH
        End Get
        Set(ByVal Value As Boolean)
            CtlPPPCurveEdit1.ShowBtnOutputCH = Value
        End Set
    End Property

End Class
