''' <summary>
''' Shows the undo/redo history of one hooked CtlPPPImager as a single-column ListView and lets the
''' user move through that history. HookToPPPImgCtl binds the imager, and RefreshHistoryList
''' rebuilds the rows from its history collection, with a fixed "Begun Editing" row at index 0. The
''' row for the current position is Int(GetMoneHistoryCount / 2) and is drawn bold and underlined by
''' RefreshColors. Events from the imager append rows, force rebuilds, restyle rows or update the
''' toolbar buttons. A row click replays HistoryUndo or HistoryRedo one step at a time, using
''' PrevSelectedIndex as its starting row and SuspendListViewSelectedIndexRefresh to hold off
''' reselection.
''' </summary>
Public Class CtlHistoryManage

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        LVHistory.View = View.Details
        ' The designer's columns are replaced by exactly one, which the Resize handler sizes
        ' through Columns(0).
        LVHistory.Columns.Clear()
        LVHistory.Columns.Add("Action Description")
        ' Rows pick their icons by key from this list, so "Start" and every key from
        ' GetIconKey_FromHistoryDescription need an entry here or the row shows no icon.
        LVHistory.SmallImageList = ImgLstIcons1
    End Sub

    Private Sub CtlHistoryManage_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Resize can fire inside InitializeComponent before the column exists, hence the count
        ' check.
        If LVHistory.Columns.Count > 0 Then
            ' The column takes 95% of the control width, e.g. a width of 200 gives 190.
            LVHistory.Columns(0).Width = (1 - 0.05) * Me.Width
        End If
    End Sub

    ''' <summary>
    ''' Assigning the WithEvents field moves every Handles binding below to the new imager; passing
    ''' Nothing detaches it and empties the list.
    ''' </summary>
    Public Sub HookToPPPImgCtl(ByRef pPPPImgCtl As CtlPPPImager)
        If pPPPImgCtl Is Nothing = False Then
            l_ActiveHistoryPPPImgCtl = pPPPImgCtl
            RefreshHistoryList()
        Else
            l_ActiveHistoryPPPImgCtl = Nothing
            LVHistory.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Builds every row into an array first and adds them in one AddRange, then selects the current
    ''' row and restyles all rows.
    ''' </summary>
    Public Sub RefreshHistoryList()
        Dim RefAllCount As Integer
        Dim arrHistoryUndoActionDescColl As Collection
        Dim i As Integer

        If l_ActiveHistoryPPPImgCtl Is Nothing = False Then
            Dim newListViewItemForHistoryItem As ListViewItem
            Dim arrNewIVIforHistoryItems() As ListViewItem

            LVHistory.Items.Clear()

            RefAllCount = l_ActiveHistoryPPPImgCtl.GetMoneHistoryCount()
            l_ActiveHistoryPPPImgCtl.GetHistoryClcRef(arrHistoryUndoActionDescColl)

            i = 0
            'FIRST - create a "Start Edit" History Item in the History List
            newListViewItemForHistoryItem = New ListViewItem("Begun Editing")
            With newListViewItemForHistoryItem
                .ImageKey = "Start"
                .SubItems.Add("Begun Editing")
            End With
            ' The array grows by one slot per row and i always equals the number of rows built so
            ' far.
            ReDim Preserve arrNewIVIforHistoryItems(0 To i)
            arrNewIVIforHistoryItems(i) = newListViewItemForHistoryItem
            newListViewItemForHistoryItem = Nothing
            i = i + 1
            'NEXT - Create an icon-enabled history items for each history item
            If arrHistoryUndoActionDescColl Is Nothing = False Then
                ' With fewer than two entries only the "Begun Editing" row is shown.
                If arrHistoryUndoActionDescColl.Count >= 2 Then
                    Dim j As Integer
                    Dim tmpHItm As ClsHistoryItem
                    ' Only odd positions of the 1-based Collection become rows, e.g. Count 4 reads
                    ' items 1 and 3, giving three rows with the start row.
                    For j = 1 To arrHistoryUndoActionDescColl.Count Step 2
                        tmpHItm = arrHistoryUndoActionDescColl(j)
                        newListViewItemForHistoryItem = New ListViewItem(tmpHItm.Description)
                        newListViewItemForHistoryItem.ImageKey = GetIconKey_FromHistoryDescription(tmpHItm.Description)
                        newListViewItemForHistoryItem.SubItems.Add(tmpHItm.Description)
                        ReDim Preserve arrNewIVIforHistoryItems(0 To i)
                        arrNewIVIforHistoryItems(i) = newListViewItemForHistoryItem
                        newListViewItemForHistoryItem = Nothing
                        i = i + 1
                    Next j
                End If
            End If
            LVHistory.Items.AddRange(arrNewIVIforHistoryItems)
            Dim tmpSelectActiveHistIndex As Integer
            ' Int rounds down, so a count of 4 or 5 both select row 2.
            tmpSelectActiveHistIndex = Int(RefAllCount / 2)

            ' Kept as the row of the current position, because LVHistory_Click measures its
            ' undo/redo steps from it.
            PrevSelectedIndex = tmpSelectActiveHistIndex

            LVHistory.Items(tmpSelectActiveHistIndex).Selected = True
            LVHistory.Items(tmpSelectActiveHistIndex).EnsureVisible()
            LVHistory.Refresh()

            RefreshColors()
        End If

    End Sub

    ''' <summary>
    ''' Created once on first use and reused for every row rather than allocated per refresh.
    ''' </summary>
    Private l_RowFontRegular As Font
    Private l_RowFontCurrent As Font

    ''' <summary>
    ''' Leaves fonts untouched when nothing is selected.
    ''' </summary>
    Public Sub RefreshColors()
        If LVHistory.SelectedItems Is Nothing = False Then
            If LVHistory.Items.Count > 0 AndAlso LVHistory.SelectedItems.Count > 0 Then
                Dim i As Integer
                Dim tmpSelIndex As Integer

                tmpSelIndex = LVHistory.SelectedItems(0).Index

                If l_RowFontRegular Is Nothing Then
                    ' The size is fixed at 8 points, and only the family follows the list's font.
                    l_RowFontRegular = New Font(LVHistory.Font.Name, 8, FontStyle.Regular)
                    l_RowFontCurrent = New Font(LVHistory.Font.Name, 8, FontStyle.Bold Or FontStyle.Underline)
                End If
                For i = 0 To LVHistory.Items.Count - 1
                    If i <> tmpSelIndex Then
                        LVHistory.Items(i).Font = l_RowFontRegular
                    Else
                        LVHistory.Items(i).Font = l_RowFontCurrent
                    End If
                Next i
                LVHistory.Refresh()
            End If
        End If
    End Sub

#Region "Code to Handle Events from the current PPPImageControl - do not call them yourself (these are event handlers, not methods!)"
    ''' <summary>
    ''' Events raised by this imager drive the handlers in this region.
    ''' </summary>
    Private WithEvents l_ActiveHistoryPPPImgCtl As CtlPPPImager
    ''' <summary>
    ''' Set by LVHistory_Click during its replay, so the buttons handler then updates the buttons
    ''' but leaves the selection alone.
    ''' </summary>
    Private SuspendListViewSelectedIndexRefresh As Boolean = False
    Private PrevSelectedIndex As Integer = 0

    ''' <summary>
    ''' Appends one row without a rebuild and makes it the current row.
    ''' </summary>
    Private Sub l_ActiveHistoryPPPImgCtl_HistoryListAddNewAction(ByVal ActionDescription As String, ByVal ActionIconKey As String) Handles l_ActiveHistoryPPPImgCtl.HistoryListAddNewAction
        Dim newIVI As ListViewItem

        newIVI = LVHistory.Items.Add(ActionDescription)
        newIVI.SubItems.Add(ActionDescription)
        newIVI.ImageKey = GetIconKey_FromHistoryDescription(ActionDescription)

        PrevSelectedIndex = newIVI.Index
        ' Mono's ListView unselects the other rows of a single-select list only once its handle
        ' exists, which it does not while the History tab is hidden; rows left selected there
        ' make the first of them the row a first click reads.
        For Each l_Itm As ListViewItem In LVHistory.Items
            l_Itm.Selected = False
        Next
        newIVI.Selected = True
        newIVI.EnsureVisible()
        LVHistory.Refresh()

        RefreshColors()
    End Sub

    Private Sub l_ActiveHistoryPPPImgCtl_HistoryListNeedFullRefresh() Handles l_ActiveHistoryPPPImgCtl.HistoryListNeedFullRefresh
        RefreshHistoryList()
    End Sub

    ''' <summary>
    ''' A position change only restyles rows, because the selection is handled by
    ''' RefreshUndoRedoButtons.
    ''' </summary>
    Private Sub l_ActiveHistoryPPPImgCtl_HistoryLocationChanged() Handles l_ActiveHistoryPPPImgCtl.HistoryLocationChanged
        RefreshColors()
    End Sub

    ''' <summary>
    ''' The tooltips show the descriptions of the step each button would apply.
    ''' </summary>
    Public Sub ActiveHistoryPPPImgCtl_RefreshUndoRedoButtons(ByVal HistoryCanUndo As Boolean,
                ByVal HistoryCanRedo As Boolean, ByVal HistoryUndoActionDescription As String,
                ByVal HistoryRedoActionDescription As String) Handles l_ActiveHistoryPPPImgCtl.RefreshUndoRedoButtons
        TSBtnUndo.Enabled = HistoryCanUndo
        TSBtnUndo.ToolTipText = HistoryUndoActionDescription
        TSBtnRedo.Enabled = HistoryCanRedo
        TSBtnRedo.ToolTipText = HistoryRedoActionDescription

        Dim tmpSelectActiveHistIndex As Integer
        ' The current row uses the same count-to-row mapping as RefreshHistoryList.
        tmpSelectActiveHistIndex = Int(l_ActiveHistoryPPPImgCtl.GetMoneHistoryCount() / 2)

        If SuspendListViewSelectedIndexRefresh = False Then
            PrevSelectedIndex = tmpSelectActiveHistIndex
            LVHistory.Items(tmpSelectActiveHistIndex).Selected = True
            LVHistory.Items(tmpSelectActiveHistIndex).EnsureVisible()
            LVHistory.Refresh()

            RefreshColors()
        End If

    End Sub
#End Region

    ''' <summary>
    ''' A click on the current row does nothing; otherwise one redo per row forward or one undo per
    ''' row back is replayed.
    ''' </summary>
    Private Sub LVHistory_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVHistory.Click
        Dim statusSelectedIndex As Integer
        If LVHistory.SelectedItems.Count <> 0 Then
            statusSelectedIndex = LVHistory.SelectedItems(0).Index
            If PrevSelectedIndex = statusSelectedIndex Then
                Exit Sub
            End If
            SuspendListViewSelectedIndexRefresh = True

            ' Styles the clicked row as current before the replay starts.
            RefreshColors()

            If l_ActiveHistoryPPPImgCtl Is Nothing = False Then
                Dim i As Integer
                If statusSelectedIndex > PrevSelectedIndex Then
                    ' e.g. previous row 2, clicked row 5: i runs 2, 3, 4, giving three redos.
                    For i = PrevSelectedIndex To statusSelectedIndex - 1
                        l_ActiveHistoryPPPImgCtl.HistoryRedo(True)
                    Next i
                End If
                If statusSelectedIndex < PrevSelectedIndex Then
                    ' e.g. previous row 5, clicked row 1: i runs 5, 4, 3, 2, giving four undos.
                    For i = PrevSelectedIndex To statusSelectedIndex + 1 Step -1
                        l_ActiveHistoryPPPImgCtl.HistoryUndo(True)
                    Next i
                End If
            End If

            Dim tmpSelectActiveHistIndex As Integer
            ' The selection is worked out again from the history count, so the list shows where
            ' the history actually ended up, not just the row that was clicked.
            tmpSelectActiveHistIndex = Int(l_ActiveHistoryPPPImgCtl.GetMoneHistoryCount() / 2)
            PrevSelectedIndex = tmpSelectActiveHistIndex
            LVHistory.Items(tmpSelectActiveHistIndex).Selected = True
            LVHistory.Items(tmpSelectActiveHistIndex).EnsureVisible()

            ' Cleared only after the final selection, so later button events may reselect again.
            SuspendListViewSelectedIndexRefresh = False

            LVHistory.Refresh()
            RefreshColors()
        End If
    End Sub

    Private Sub TSBtnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnUndo.Click
        If l_ActiveHistoryPPPImgCtl Is Nothing = False Then
            ' Takes a single step; whether the button is enabled depends on the
            ' RefreshUndoRedoButtons handler.
            l_ActiveHistoryPPPImgCtl.HistoryUndo(True)
            RefreshColors()
        End If
    End Sub

    Private Sub TSBtnRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnRedo.Click
        If l_ActiveHistoryPPPImgCtl Is Nothing = False Then
            l_ActiveHistoryPPPImgCtl.HistoryRedo(True)
            RefreshColors()
        End If
    End Sub

    ''' <summary>
    ''' Matches whole description strings exactly; any description not listed, including an empty
    ''' one, maps to "Misc".
    ''' </summary>
    Public Function GetIconKey_FromHistoryDescription(ByVal l_Description As String) As String
        Select Case l_Description
            Case "Select Area"
                Return "SelectArea"
            Case "Select None"
                Return "SelectNoneArea"
            Case "Selection Invert"
                Return "SelectAreaInvert"
            Case "Move Selection", "Resize Selection"
                Return "MoveResizeSelectedArea"
            Case "Rotate Selection"
                Return "Rotate"
            Case "Rotate Objects"
                Return "Rotate"
            Case "Select Object", "Move Objects", "Resize Objects", "Drag Selection Content"
                Return "MoveResizeObjects"
            Case "Delete/Clear Selected Area", "Delete Objects"
                Return "Delete"
            Case "Group Selected Objects"
                Return "Group"
            Case "Ungroup Selected Objects"
                Return "Ungroup"
            Case "Curve Point Change", "Edit Object Curves"
                Return "Curves"
            Case Else
                Return "Misc"
        End Select
    End Function

    Private Sub LVHistory_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVHistory.MouseEnter
        ' The list takes focus as soon as the pointer enters it, without needing a click.
        LVHistory.Focus()
    End Sub

End Class
