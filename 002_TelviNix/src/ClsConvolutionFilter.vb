''' <summary>
''' Holds a rectangular convolution kernel with a K value, a bias and an iteration count, and
''' applies it to a Bitmap through ApplyFilterToBitmap. A filter is built either in memory with a
''' matrix filled with one constant, or from a file. The file is first parsed as a key/value string
''' and, if that fails, read as a plain VB6-style sequential list. GetClassDataToString and
''' SetClassDataFromString are inverses: the string that SaveFilter writes is what the file
''' constructor and CloneFilterTo parse back. l_FilterWasInitOK gates
''' ApplyConvolutionFilterToBitmap, so a filter whose construction or parse did not complete leaves
''' the bitmap untouched.
''' </summary>
Public Class ClsConvolutionFilter
    ''' <summary>
    ''' The two markers delimit the items, and the name/value parts within each item, in the string
    ''' built by GetClassDataToString.
    ''' </summary>
    Public Const ClsFilterInfoStringItemSplitter As String = "<CFLT_IS>"
    Public Const ClsFilterInfoStringValueSplitter As String = "<CFLT_VS>"
    ''' <summary>
    ''' Set True only when a constructor or SetClassDataFromString finishes; while it is False,
    ''' ApplyConvolutionFilterToBitmap does nothing.
    ''' </summary>
    Private l_FilterWasInitOK As Boolean
    Private l_FileFilterName As String
    Private l_FilterWi As Integer
    Private l_FilterHe As Integer
    Private l_FilterKValue As Single
    Private l_FilterBiasValue As Single
    Private l_FilterIterations As Integer
    ''' <summary>
    ''' Indexed (x, y): the first index runs over l_FilterWi columns and the second over l_FilterHe
    ''' rows.
    ''' </summary>
    Private l_FilterMatrix(,) As Single

    Public Sub New(Optional FileFilterName As String = "", Optional FilterWi As Integer = 3,
                   Optional FilterHe As Integer = 3, Optional FilterMatrixInitValue As Single = 0,
                   Optional FilterKValue As Single = 0, Optional FilterBiasValue As Single = 0, Optional FilterIterations As Integer = 1)
        l_FilterWasInitOK = False
        ' A negative size makes ReDim fail and jumps to EH with l_FilterWasInitOK still False; a
        ' size of 0 gives an empty matrix that still counts as initialized.
        On Error GoTo EH
        l_FilterWasInitOK = False
        l_FileFilterName = FileFilterName
        l_FilterWi = FilterWi
        l_FilterHe = FilterHe
        l_FilterKValue = FilterKValue
        l_FilterBiasValue = FilterBiasValue
        l_FilterIterations = FilterIterations
        ReDim l_FilterMatrix(0 To l_FilterWi - 1, 0 To l_FilterHe - 1)
        For rwi = 0 To l_FilterWi - 1
            For scli = 0 To l_FilterHe - 1
                l_FilterMatrix(rwi, scli) = FilterMatrixInitValue
            Next
        Next
        l_FilterWasInitOK = True
EH:
    End Sub


    Public Sub New(FilterFilePath As String, LoadAsVB6Filter_ByDefault As Boolean)
        l_FilterWasInitOK = False

        Dim l_FilterFileContent As String
        l_FilterWasInitOK = False
        ' A missing file leaves every field at its default and the filter uninitialized.
        If IsFileExist(FilterFilePath) Then
            If Not LoadAsVB6Filter_ByDefault Then
                ' The whole file is read into one string sized by LOF and parsed as the string
                ' format; a False result or an exception jumps to the VB6 reader. File number 1 is
                ' fixed, so it must not already be open.
                FileOpen(1, FilterFilePath, OpenMode.Binary)
                l_FilterFileContent = Space(LOF(1)) 'allocate space 
                FileGet(1, l_FilterFileContent)
                FileClose(1)
                Try
                    If SetClassDataFromString(l_FilterFileContent) Then
                        l_FilterWasInitOK = True
                    Else
                        GoTo LoadAsVB6Filter_ByDefault
                    End If
                Catch ex As Exception
                    GoTo LoadAsVB6Filter_ByDefault
                End Try
                ' Stops here so the VB6 reader does not overwrite a filter already loaded from the
                ' string format.
                Exit Sub
            End If
LoadAsVB6Filter_ByDefault:
            'if file is not in ClsData format -> assume that it's a basic filter specified as for VB6
            Try
                ' Reads in order: name, width, height, then width x height values with the second
                ' (height) index varying fastest, then K, bias and iterations. For a 3 x 3 kernel
                ' the second value lands in (0, 1), whereas in the string format it lands in (1,
                ' 0).
                FileOpen(1, FilterFilePath, OpenMode.Input)
                Input(1, l_FileFilterName)
                Input(1, l_FilterWi)
                Input(1, l_FilterHe)
                ReDim l_FilterMatrix(0 To l_FilterWi - 1, 0 To l_FilterHe - 1)
                For rwi = 0 To l_FilterWi - 1
                    For scli = 0 To l_FilterHe - 1
                        Input(1, l_FilterMatrix(rwi, scli))
                    Next
                Next
                Input(1, l_FilterKValue)
                Input(1, l_FilterBiasValue)
                Input(1, l_FilterIterations)
                FileClose(1)
                l_FilterWasInitOK = True
            Catch ex As Exception
                ' Releases handle 1 on any read error; fields read before the error keep their new
                ' values, but the filter stays uninitialized.
                FileClose(1)
            End Try
        End If
    End Sub

    Public Sub ApplyConvolutionFilterToBitmap(ByRef l_Bmp As Bitmap)
        If (l_FilterWasInitOK) Then
            Dim l_FilterMatrix1Dim() As Single
            ' Flattens row by row, so cell (x, y) goes to index y * l_FilterWi + x; in a 3 x 3
            ' kernel, (2, 1) becomes index 5.
            ReDim l_FilterMatrix1Dim(0 To l_FilterWi * l_FilterHe - 1)
            'Convert Filter Array 2Dim in 1Dim array
            Dim l_ElemIdx As Integer = 0
            For scli = 0 To l_FilterHe - 1
                For rwi = 0 To l_FilterWi - 1
                    l_FilterMatrix1Dim(l_ElemIdx) = l_FilterMatrix(rwi, scli)
                    l_ElemIdx = l_ElemIdx + 1
                Next
            Next
            ' Calls ApplyFilterToBitmap once per iteration on the same bitmap; an iteration count
            ' of 0 or less applies nothing.
            For l_Iteration = 1 To l_FilterIterations
                ApplyFilterToBitmap(l_Bmp, l_FilterWi, l_FilterHe, l_FilterMatrix1Dim, l_FilterKValue, l_FilterBiasValue, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
            Next l_Iteration
        End If
    End Sub

    Public Function GetClassDataToString() As String
        Dim l_ClassParams As String
        ' The header is followed by one "name<CFLT_VS>value<CFLT_IS>" item per field; the names
        ' written here are the keys SetClassDataFromString looks up.
        l_ClassParams = CreatePPPInfoStrHeader("FilterStringData", 1, ClsFilterInfoStringItemSplitter, ClsFilterInfoStringValueSplitter)

        l_ClassParams = l_ClassParams & "l_FileFilterName" & ClsFilterInfoStringValueSplitter & l_FileFilterName & ClsFilterInfoStringItemSplitter
        l_ClassParams = l_ClassParams & "l_FilterWi" & ClsFilterInfoStringValueSplitter & l_FilterWi & ClsFilterInfoStringItemSplitter
        l_ClassParams = l_ClassParams & "l_FilterHe" & ClsFilterInfoStringValueSplitter & l_FilterHe & ClsFilterInfoStringItemSplitter
        l_ClassParams = l_ClassParams & "l_FilterKValue" & ClsFilterInfoStringValueSplitter & l_FilterKValue & ClsFilterInfoStringItemSplitter
        l_ClassParams = l_ClassParams & "l_FilterBiasValue" & ClsFilterInfoStringValueSplitter & l_FilterBiasValue & ClsFilterInfoStringItemSplitter
        l_ClassParams = l_ClassParams & "l_FilterIterations" & ClsFilterInfoStringValueSplitter & l_FilterIterations & ClsFilterInfoStringItemSplitter

        Dim MatrixStr As String = ""
        For scli = 0 To l_FilterHe - 1
            For rwi = 0 To l_FilterWi - 1
                ' Writes values row by row in the same order as the flattening in
                ' ApplyConvolutionFilterToBitmap, each followed by "~"; a 2 x 2 kernel with rows
                ' 1,2 and 3,4 gives "1~2~3~4".
                MatrixStr = MatrixStr & l_FilterMatrix(rwi, scli) & "~"
            Next
        Next
        ' Drops the trailing "~"; with zero cells the length passed becomes -1 and Mid$ raises an
        ' error.
        MatrixStr = Mid$(MatrixStr, 1, Len(MatrixStr) - 1)
        l_ClassParams = l_ClassParams & "MatrixCurnelStr" & ClsFilterInfoStringValueSplitter & MatrixStr & ClsFilterInfoStringItemSplitter

        GetClassDataToString = l_ClassParams
    End Function


    Public Function SetClassDataFromString(ClsStringData As String) As Boolean
        On Error GoTo EH
        ' Cleared first so the filter counts as uninitialized if the parser rejects the string or
        ' error -1002002 ends the parse.
        l_FilterWasInitOK = False

        SetClassDataFromString = False
        Dim l_Collection As Collection
        If (PharsePPP_INFO_STRING(ClsStringData, l_Collection) = False) Then
            Exit Function
        End If

        'pharse Strings Classes properies into new main class values
        'l_FileFilterName
        l_FileFilterName = l_Collection.Item("l_FileFilterName").FieldValue
        'l_FilterWi
        l_FilterWi = l_Collection.Item("l_FilterWi").FieldValue
        'l_FilterHe
        l_FilterHe = l_Collection.Item("l_FilterHe").FieldValue
        'l_FilterKValue
        l_FilterKValue = l_Collection.Item("l_FilterKValue").FieldValue
        'l_FilterBiasValue
        l_FilterBiasValue = l_Collection.Item("l_FilterBiasValue").FieldValue
        'l_FilterIterations
        l_FilterIterations = l_Collection.Item("l_FilterIterations").FieldValue

        'Re-create Filter Matrix array/
        ReDim l_FilterMatrix(0 To l_FilterWi - 1, 0 To l_FilterHe - 1)

        Dim l_FilterMatrixCurnelStr As String
        Dim l_ValueArray() As String
        l_FilterMatrixCurnelStr = l_Collection.Item("MatrixCurnelStr").FieldValue
        ' Values are read back row by row, in the order GetClassDataToString wrote them.
        l_ValueArray = Split(l_FilterMatrixCurnelStr, "~", , vbBinaryCompare)
        Dim l_ElemIdx As Integer
        l_ElemIdx = 0
        For scli = 0 To l_FilterHe - 1
            For rwi = 0 To l_FilterWi - 1
                ' With fewer values than cells, the out-of-range error is resumed past, so the
                ' remaining cells keep the 0 that ReDim gave them; any extra values are ignored.
                l_FilterMatrix(rwi, scli) = l_ValueArray(l_ElemIdx)
                l_ElemIdx = l_ElemIdx + 1
            Next
        Next

        SetClassDataFromString = True

        l_FilterWasInitOK = True
        Exit Function
EH:
        ' Only error -1002002 ends the parse with False. Every other error resumes at the next
        ' statement, so a field that fails keeps its earlier value and the function still returns
        ' True.
        Select Case Err.Number
            Case -1002002
                SetClassDataFromString = False
            Case Else
                Resume Next
        End Select
    End Function

    Public Sub CloneFilterTo(ByRef DesGradCls As ClsConvolutionFilter)
        If (DesGradCls Is Nothing) Then
            ' A Nothing destination first gets a default 3 x 3 filter; the string round trip then
            ' gives it a new matrix resized to this filter's size.
            DesGradCls = New ClsConvolutionFilter()
        End If
        DesGradCls.SetClassDataFromString(Me.GetClassDataToString)
    End Sub

    Public Sub SaveFilter(FilterFilePath As String)

        ' The old file is deleted first because a binary-mode write does not truncate, and the
        ' constructor reads back the whole file length; if the delete fails, the error is ignored.
        If IsFileExist(FilterFilePath) Then
            Try
                Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(FilterFilePath)
            Catch ex As Exception

            End Try
        End If
        Dim l_FilterString As String
        l_FilterString = Me.GetClassDataToString()
        FileOpen(1, FilterFilePath, OpenMode.Binary)
        FilePut(1, l_FilterString)
        FileClose(1)
    End Sub

    Public Property ClassFileFilterName As String
        Set(value As String)
            l_FileFilterName = value
        End Set
        Get
            ClassFileFilterName = l_FileFilterName
        End Get
    End Property

    Public Property ClassFilterKValue As Single
        Set(value As Single)
            l_FilterKValue = value
        End Set
        Get
            ClassFilterKValue = l_FilterKValue
        End Get
    End Property


    Public Property ClassFilterBiasValue As Single
        Set(value As Single)
            l_FilterBiasValue = value
        End Set
        Get
            ClassFilterBiasValue = l_FilterBiasValue
        End Get
    End Property

    Public Property ClassFilterIterations As Integer
        Set(value As Integer)
            l_FilterIterations = value
        End Set
        Get
            ClassFilterIterations = l_FilterIterations
        End Get
    End Property

    ''' <summary>
    ''' Indices outside the current matrix size are ignored silently.
    ''' </summary>
    Public Sub SetMatrixValue(Xidx As Integer, Yidx As Integer, mValue As Single)
        Try
            l_FilterMatrix(Xidx, Yidx) = mValue
        Catch ex As Exception

        End Try

    End Sub
End Class
