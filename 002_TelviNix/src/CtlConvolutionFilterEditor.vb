''' <summary>
''' A user control for editing a convolution filter. EditFilter takes the caller's filter, makes a
''' copy with CloneFilterTo and passes that copy's serialized string to SetControlLayout, which
''' fills the name, iteration, K and bias boxes and a value grid. Each later edit in those controls
''' is written into the copy and reported through FilterChanged, and FilterWasEdit is set so Cancel
''' knows to ask about saving. OK hands the copy back through BtnOKClicked, and Cancel raises
''' BtnCancelClicked. EditFilter must run before any edit handler fires, because every handler
''' writes to l_RelatedConvolutionFilter.
''' </summary>
Public Class CtlConvolutionFilterEditor

    Public Event BtnCancelClicked(NeedRefreshPreview As Boolean)
    Public Event BtnOKClicked(ByRef l_EditedFilter As ClsConvolutionFilter, l_FilterNameChanged As Boolean, l_NewFilterCreated As Boolean)
    Public Event BtnHelpClicked()
    Public Event FilterChanged(ByRef l_EditedFilter As ClsConvolutionFilter)

    ''' <summary>
    ''' Set by CloneFilterTo in EditFilter. Every handler writes into this object, and it is what
    ''' FilterChanged and BtnOKClicked pass out.
    ''' </summary>
    Private l_RelatedConvolutionFilter As ClsConvolutionFilter
    ''' <summary>
    ''' The name as loaded, compared in BtnOK_Click to tell the parent whether the filter was
    ''' renamed.
    ''' </summary>
    Private l_SrcFilterFileName As String
    ''' <summary>
    ''' Set by any accepted edit and cleared only in EditFilter; it decides whether Cancel prompts
    ''' to save.
    ''' </summary>
    Private FilterWasEdit As Boolean = False
    Private NewFilterCreated As Boolean = False

    ''' <summary>
    ''' Returns True once l_Filter is non-null and the copy is loaded; the result of
    ''' SetControlLayout is not checked. A runtime error jumps to ErrorHandler, which exits with
    ''' False.
    ''' </summary>
    Public Function EditFilter(ByRef l_Filter As ClsConvolutionFilter, Optional l_NewFilterCreated As Boolean = False) As Boolean
        On Error GoTo ErrorHandler

        EditFilter = False

        If Not l_Filter Is Nothing Then
            FilterWasEdit = False
            BtnOK.Text = "Save Filter"
            l_RelatedConvolutionFilter = Nothing
            l_Filter.CloneFilterTo(l_RelatedConvolutionFilter)
            NewFilterCreated = l_NewFilterCreated
            ' Captured straight after cloning, so a later rename in TxtFilterName_LostFocus can be
            ' detected.
            l_SrcFilterFileName = l_RelatedConvolutionFilter.ClassFileFilterName
            Call SetControlLayout(l_RelatedConvolutionFilter.GetClassDataToString)
            EditFilter = True
        End If

ErrorHandler:
        Exit Function
    End Function

    ''' <summary>
    ''' Parses the serialized filter with PharsePPP_INFO_STRING into a collection keyed by field
    ''' name, then fills the controls; returns True only when it reaches the end.
    ''' </summary>
    Private Function SetControlLayout(ClsConvolutionFilter_ClsStringData As String) As Boolean
        On Error GoTo ErrorHandler

        SetControlLayout = False

        Dim l_Collection As Collection = Nothing

        Dim l_FilterWi As Integer
        Dim l_FilterHe As Integer
        Dim l_MatrixValue As String
        Dim l_Data() As String

        ' Handlers are detached so that filling the controls from code does not write back into
        ' the filter, set FilterWasEdit or raise FilterChanged. Every exit path attaches them
        ' again.
        RemoveHandler TxtIterations.TextChanged, AddressOf TxtIterations_TextChanged
        RemoveHandler TxtFilterK.TextChanged, AddressOf TxtFilterK_TextChanged
        RemoveHandler TxtFilterBias.TextChanged, AddressOf TxtFilterBias_TextChanged
        RemoveHandler DataGridView1.CellValueChanged, AddressOf DataGridView1_CellValueChanged

        If PharsePPP_INFO_STRING(ClsConvolutionFilter_ClsStringData, l_Collection) = False Then
            AddHandler TxtIterations.TextChanged, AddressOf TxtIterations_TextChanged
            AddHandler TxtFilterK.TextChanged, AddressOf TxtFilterK_TextChanged
            AddHandler TxtFilterBias.TextChanged, AddressOf TxtFilterBias_TextChanged
            AddHandler DataGridView1.CellValueChanged, AddressOf DataGridView1_CellValueChanged
            Exit Function
        End If
        TxtFilterName.Text = l_Collection("l_FileFilterName").FieldValue
        TxtIterations.Text = l_Collection("l_FilterIterations").FieldValue
        TxtFilterK.Text = l_Collection("l_FilterKValue").FieldValue
        TxtFilterBias.Text = l_Collection("l_FilterBiasValue").FieldValue
        l_FilterWi = l_Collection("l_FilterWi").FieldValue
        l_FilterHe = l_Collection("l_FilterHe").FieldValue
        l_MatrixValue = l_Collection("MatrixCurnelStr").FieldValue
        ' The matrix is held row by row as "~"-separated values: width 3 and height 2 give six
        ' values, and the first three form row 0.
        l_Data = Split(l_MatrixValue, "~")
        Dim DataId As Integer = 0

        Dim I As Integer
        Dim J As Integer

        DataGridView1.Rows.Clear()
        DataGridView1.Columns.Clear()

        For I = 0 To l_FilterWi - 1
            ' The header text is I + 1, so columns are labelled from 1.
            DataGridView1.Columns.Add("X" & I, I + 1)
            DataGridView1.Columns(I).Width = 40
        Next I

        ' Rows.Add with a count adds that many empty rows at once.
        DataGridView1.Rows.Add(l_FilterHe)
        For J = 0 To l_FilterHe - 1
            For I = 0 To l_FilterWi - 1
                ' DataId equals J * width + I; with width 3, J = 1 and I = 2 it is 5.
                DataGridView1.Rows(J).Cells(I).Value = l_Data(DataId)
                DataId = DataId + 1
            Next I
        Next J

        AddHandler TxtIterations.TextChanged, AddressOf TxtIterations_TextChanged
        AddHandler TxtFilterK.TextChanged, AddressOf TxtFilterK_TextChanged
        AddHandler TxtFilterBias.TextChanged, AddressOf TxtFilterBias_TextChanged
        AddHandler DataGridView1.CellValueChanged, AddressOf DataGridView1_CellValueChanged

        SetControlLayout = True
        Exit Function

' Error -1002002 reattaches the handlers and returns False. Any other error resumes at the next
' statement, so a bad field is skipped and loading goes on.
ErrorHandler:
        Select Case Err.Number
            Case -1002002
                SetControlLayout = False
                AddHandler TxtIterations.TextChanged, AddressOf TxtIterations_TextChanged
                AddHandler TxtFilterK.TextChanged, AddressOf TxtFilterK_TextChanged
                AddHandler TxtFilterBias.TextChanged, AddressOf TxtFilterBias_TextChanged
                AddHandler DataGridView1.CellValueChanged, AddressOf DataGridView1_CellValueChanged
            Case Else
                Resume Next
        End Select
        Exit Function
    End Function

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click

        If IsValidFileNameOrPath(TxtFilterName.Text) = True Then
            ' The renamed flag compares the loaded name with the copy's current name, which
            ' changes only when TxtFilterName loses focus.
            RaiseEvent BtnOKClicked(l_RelatedConvolutionFilter, IIf(l_SrcFilterFileName <> l_RelatedConvolutionFilter.ClassFileFilterName, True, False), NewFilterCreated)
        Else
            MsgBox("Invalid Filter Filename")
        End If
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        Select Case FilterWasEdit
            Case True
                ' The "~" placeholder in the prompt is replaced with the filter name.
                Select Case MsgBox(Replace("~ has been modified" & vbCrLf & "Save Changes?", "~", TxtFilterName.Text), vbYesNoCancel)
                    Case vbCancel
                        Exit Sub
                    Case vbYes
                        ' Yes reuses the OK path. If the name is invalid, only the message box
                        ' appears and neither event is raised.
                        Call BtnOK_Click(sender, e)
                        Exit Sub
                    Case vbNo
                        ' FilterWasEdit is True here, telling the parent that edits already sent
                        ' through FilterChanged affect its preview.
                        RaiseEvent BtnCancelClicked(FilterWasEdit)
                End Select
            Case False
                RaiseEvent BtnCancelClicked(FilterWasEdit)
        End Select
    End Sub

    Private Sub BtnHelp_Click(sender As Object, e As EventArgs) Handles BtnHelp.Click
        RaiseEvent BtnHelpClicked()
    End Sub


    ''' <summary>
    ''' Only values from 1 to 30 reach the filter while typing; other text is ignored until
    ''' LostFocus clamps it.
    ''' </summary>
    Private Sub TxtIterations_TextChanged(sender As Object, e As EventArgs)
        If IsNumeric(TxtIterations.Text) = True Then
            If Val(TxtIterations.Text) >= 1 And Val(TxtIterations.Text) <= 30 Then
                l_RelatedConvolutionFilter.ClassFilterIterations = TxtIterations.Text
                Call SetFilterNeedRefreshRelateds()
            End If
        End If
    End Sub

    Private Sub TxtIterations_LostFocus(sender As Object, e As EventArgs) Handles TxtIterations.LostFocus
        If IsNumeric(TxtIterations.Text) = True Then
            ' Int rounds down: "2.7" becomes 2, and "-0.5" becomes -1 and is then raised to 1.
            TxtIterations.Text = Int(TxtIterations.Text)
            If Not (Val(TxtIterations.Text) >= 1 And Val(TxtIterations.Text) <= 30) Then
                ' Above 30 the value is clamped to 30. The flag and event are raised inline, which
                ' has the same effect as SetFilterNeedRefreshRelateds.
                If Val(TxtIterations.Text) > 30 Then
                    TxtIterations.Text = 30
                    l_RelatedConvolutionFilter.ClassFilterIterations = TxtIterations.Text
                    FilterWasEdit = True
                    RaiseEvent FilterChanged(l_RelatedConvolutionFilter)
                End If
                If Val(TxtIterations.Text) < 1 Then
                    TxtIterations.Text = 1
                    l_RelatedConvolutionFilter.ClassFilterIterations = TxtIterations.Text
                    Call SetFilterNeedRefreshRelateds()
                End If
            End If
        Else
            ' Non-numeric text falls back to 1 iteration.
            TxtIterations.Text = 1
            l_RelatedConvolutionFilter.ClassFilterIterations = TxtIterations.Text
            Call SetFilterNeedRefreshRelateds()
        End If
    End Sub

    ''' <summary>
    ''' Non-numeric K text is ignored while typing; LostFocus resets it to 1.
    ''' </summary>
    Private Sub TxtFilterK_TextChanged(sender As Object, e As EventArgs)
        If IsNumeric(TxtFilterK.Text) = True Then
            l_RelatedConvolutionFilter.ClassFilterKValue = TxtFilterK.Text
            Call SetFilterNeedRefreshRelateds()
        End If
    End Sub

    Private Sub TxtFilterK_LostFocus(sender As Object, e As EventArgs) Handles TxtFilterK.LostFocus
        If Not (IsNumeric(TxtFilterK.Text) = True) Then
            TxtFilterK.Text = 1
            l_RelatedConvolutionFilter.ClassFilterKValue = TxtFilterK.Text
            Call SetFilterNeedRefreshRelateds()
        End If
    End Sub

    Private Sub TxtFilterBias_TextChanged(sender As Object, e As EventArgs)
        If IsNumeric(TxtFilterBias.Text) = True Then
            l_RelatedConvolutionFilter.ClassFilterBiasValue = TxtFilterBias.Text
            Call SetFilterNeedRefreshRelateds()
        End If
    End Sub

    ''' <summary>
    ''' Non-numeric bias text falls back to 0.
    ''' </summary>
    Private Sub TxtFilterBias_LostFocus(sender As Object, e As EventArgs) Handles TxtFilterBias.LostFocus
        If Not (IsNumeric(TxtFilterBias.Text) = True) Then
            TxtFilterBias.Text = 0
            l_RelatedConvolutionFilter.ClassFilterBiasValue = TxtFilterBias.Text
            Call SetFilterNeedRefreshRelateds()
        End If
    End Sub

    ''' <summary>
    ''' The name reaches the copy only when the box loses focus, and it neither sets FilterWasEdit
    ''' nor raises FilterChanged.
    ''' </summary>
    Private Sub TxtFilterName_LostFocus(sender As Object, e As EventArgs) Handles TxtFilterName.LostFocus
        l_RelatedConvolutionFilter.ClassFileFilterName = TxtFilterName.Text
    End Sub

    Private Sub DataGridView1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs)
        ' A non-numeric cell is replaced by 0. That assignment raises CellValueChanged again, and
        ' the nested call stores the 0 before this call continues.
        If IsNumeric(DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = False Then DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = 0
        ' SetMatrixValue takes the column index first, then the row.
        l_RelatedConvolutionFilter.SetMatrixValue(e.ColumnIndex, e.RowIndex, DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value)
        Call SetFilterNeedRefreshRelateds()
    End Sub

    ''' <summary>
    ''' The single point that marks the copy as modified and notifies listeners.
    ''' </summary>
    Private Sub SetFilterNeedRefreshRelateds()
        FilterWasEdit = True
        RaiseEvent FilterChanged(l_RelatedConvolutionFilter)
    End Sub

    ''' <summary>
    ''' Sets K to the sum of all grid cells; a 3×3 grid of ones gives 9. Writing TxtFilterK.Text
    ''' fires its TextChanged handler, which stores the value in the filter.
    ''' </summary>
    Private Sub BtnAutoCalcDiviso_Click(sender As Object, e As EventArgs) Handles BtnAutoCalcDiviso.Click
        Dim l_KValue As Single = 0
        Dim J As Integer
        Dim I As Integer

        For I = 0 To DataGridView1.Columns.Count - 1
            For J = 0 To DataGridView1.Rows.Count - 1
                l_KValue = l_KValue + DataGridView1.Rows(J).Cells(I).Value
            Next J
        Next I

        ' A kernel whose values cancel out, such as -1 0 1, sums to 0, and 1 is used instead, so K
        ' is never 0.
        If l_KValue = 0 Then l_KValue = 1

        TxtFilterK.Text = l_KValue
    End Sub

End Class
