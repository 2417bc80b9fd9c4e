''' <summary>
''' Wraps a folder tree, a root-path selector and a thumbnail view into a browser for custom
''' function files, and turns toolbar and thumbnail actions into events for the host. The host calls
''' BrowseCustomFunctionDirectory first. It stores the function type and private copies of the
''' preview image and mask, then points the tree at a folder. A tree selection change reloads the
''' thumbnail view for that folder, and the view calls back into
''' ProvideThumbPreivewBmpToToUnknowFilteType, where each file is applied to the stored preview
''' image to draw its thumbnail. Toolbar buttons change thumbnail size or tree visibility, or raise
''' edit, create and delete events carrying the selected file path.
''' </summary>
Public Class CtlCustomFunctionsBrowser
    Public Event SelectedPathChanged(ByVal NewPath As String)
    Public Event PreviewFunction(ByVal FunctionFilePath As String)
    Public Event OpenFunction(ByVal FunctionFilePath As String)
    Public Event EditFunctionFile(ByVal FunctionFilePath As String)

    Public Event TREEROOTPathChanged(ByVal NewRootPath As String)
    Public Event CreatNewFunctionFile()
    Public Event DeleteFunctionFile(ByVal FunctionFilePath As String)


    Private Sub CtlCustomFunctionsBrowser_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ViewThumbSize = FixedThumbSize.Thumb_Small100
        ViewTree = True
    End Sub
    ''' <summary>
    ''' Starts at Thumb_Small100, the same value Load assigns, so the setter's change check sees no
    ''' difference for that first assignment.
    ''' </summary>
    Private l_ViewThumbSize As FixedThumbSize = FixedThumbSize.Thumb_Small100
    Private l_ViewTree As Boolean
    ''' <summary>
    ''' Picks the branch in the thumbnail callback: FiltersOnly renders convolution filters,
    ''' CurvesOnly renders curve sets, and any other value leaves thumbnails to the view.
    ''' </summary>
    Private l_BrowseDynamicFunctionsType As SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType
    ''' <summary>
    ''' Preview image and mask are copies owned by this control and disposed when a later browse
    ''' call replaces them.
    ''' </summary>
    Private l_PrevImage As Bitmap
    Private l_PrevMask As Bitmap

    ''' <summary>
    ''' Stores the filter type and the preview bitmaps before selecting the folder, so thumbnails
    ''' built for the new folder already use them.
    ''' </summary>
    Public Sub BrowseCustomFunctionDirectory(ByVal l_BrowseDir As String, Optional ByVal l_RootFolder As String = "", Optional ByVal BrowseDynamicFunctionsType As SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType = SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.FiltersOnly, Optional ByRef PrevImage As Bitmap = Nothing, Optional ByRef PrevMask As Bitmap = Nothing)
        ApplySkin(Me, True)
        ' A missing folder makes the call do nothing: the old bitmaps, filter type and tree state
        ' stay as they were.
        If FileIO.FileSystem.DirectoryExists(l_BrowseDir) Then
            If l_PrevImage IsNot Nothing Then l_PrevImage.Dispose()
            If l_PrevMask IsNot Nothing Then l_PrevMask.Dispose()
            If PrevImage Is Nothing Then
                l_PrevImage = Nothing
            Else
                ' Cloning gives the control its own bitmap, so the caller may dispose the one it
                ' passed in.
                l_PrevImage = PrevImage.Clone
            End If
            If PrevMask Is Nothing Then
                l_PrevMask = Nothing
            Else
                l_PrevMask = PrevMask.Clone
            End If
            l_BrowseDynamicFunctionsType = BrowseDynamicFunctionsType
            ' An empty root leaves the tree's current root in place.
            If l_RootFolder <> "" Then
                Try
                    ShellTreeView1.RootFolder = l_RootFolder
                Catch ex As Exception
                    ' If the requested root is rejected, the browse folder itself becomes the
                    ' root.
                    ShellTreeView1.RootFolder = l_BrowseDir
                End Try
            End If
            ' The path selector shows whichever root the tree actually ended up with.
            SolmeBexPathSelect1.Path = ShellTreeView1.RootFolder
            ShellTreeView1.SelectedFolder = l_BrowseDir
        End If
    End Sub

    Private Sub ShellTreeView1_SelectionChanged() Handles ShellTreeView1.SelectionChanged
        ' Reselecting the folder already shown does not reload the thumbnails or raise the event.
        If SolmeBexThumbMultiView1.CurrentPath <> ShellTreeView1.SelectedFolder Then
            ' Stops any thumbnail loading still running for the previous folder before the new
            ' listing starts.
            SolmeBexThumbMultiView1.BreakBrowse()
            SolmeBexThumbMultiView1.SetThumbSize(l_ViewThumbSize, l_ViewThumbSize, True)
            SolmeBexThumbMultiView1.ViewDirThubms(ShellTreeView1.SelectedFolder, l_BrowseDynamicFunctionsType, -1, -1)
            ' Selecting the first thumbnail can raise SelectedIndexChanged and, in turn, a
            ' PreviewFunction event for that file.
            SolmeBexThumbMultiView1.SelectedIndex = 0
            RaiseEvent SelectedPathChanged(ShellTreeView1.SelectedFolder)
        End If
    End Sub

    Private Sub SolmeBexPathSelect1_PathChanged(ByVal NewPath As String) Handles SolmeBexPathSelect1.PathChanged
        ' The tree root follows the path selector, and the host is told about the new root.
        ShellTreeView1.RootFolder = NewPath
        RaiseEvent TREEROOTPathChanged(NewPath)
    End Sub

    Private Sub TSBtnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnRefresh.Click
        RefreshAll()
    End Sub

    Private Sub TSBtnSmallThumb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnSmallThumb.Click
        ViewThumbSize = FixedThumbSize.Thumb_Small
    End Sub

    Private Sub TSBtnMediumThumb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnMediumThumb.Click
        ViewThumbSize = FixedThumbSize.Thumb_Small100
    End Sub

    Private Sub TSBtnLargeThumb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnLargeThumb.Click
        ViewThumbSize = FixedThumbSize.Thumb_Medium151
    End Sub

    Public Property ViewThumbSize() As FixedThumbSize
        Get
            Return l_ViewThumbSize
        End Get
        Set(ByVal Value As FixedThumbSize)
            ' Assigning the current value does nothing. For example, Thumb_Medium151 uses the
            ' caption view style and checks only the large button, while Thumb_Small keeps the
            ' image-only style and checks only the small button.
            If l_ViewThumbSize <> Value Then
                l_ViewThumbSize = Value
                SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.ImageOnly
                TSBtnSmallThumb.Checked = False
                TSBtnMediumThumb.Checked = False
                TSBtnLargeThumb.Checked = False
                ' A size not listed here keeps the image-only style and leaves all three size
                ' buttons unchecked.
                Select Case l_ViewThumbSize
                    Case FixedThumbSize.Thumb_Small
                        TSBtnSmallThumb.Checked = True
                    Case FixedThumbSize.Thumb_Small100, FixedThumbSize.Thumb_Medium
                        SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
                        TSBtnMediumThumb.Checked = True
                    Case FixedThumbSize.Thumb_Medium151, FixedThumbSize.Thumb_Large
                        SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
                        TSBtnLargeThumb.Checked = True
                End Select
                SolmeBexThumbMultiView1.SetThumbSize(l_ViewThumbSize, l_ViewThumbSize, True)
            End If
        End Set
    End Property

    Private Sub SolmeBexThumbMultiView1_SelectedIndexChanged(ByVal NewSelectedIndex As Integer) Handles SolmeBexThumbMultiView1.SelectedIndexChanged
        RaiseEvent PreviewFunction(SolmeBexThumbMultiView1.SelectedFilePath)
    End Sub

    Private Sub SolmeBexThumbMultiView1_ThumbDoubleClick() Handles SolmeBexThumbMultiView1.ThumbDoubleClick
        RaiseEvent OpenFunction(SolmeBexThumbMultiView1.SelectedFilePath)
    End Sub

    Public ReadOnly Property CurrentTREEROOTPath() As String
        Get
            Return ShellTreeView1.RootFolder
        End Get
    End Property

    Public ReadOnly Property CurrentPath() As String
        Get
            Return ShellTreeView1.SelectedFolder
        End Get
    End Property

    Public ReadOnly Property CurrentFile() As String
        Get
            Return SolmeBexThumbMultiView1.SelectedFilePath
        End Get
    End Property

    Public Sub BreakBrowse()
        SolmeBexThumbMultiView1.BreakBrowse()
    End Sub

    Public ReadOnly Property LastBrowseBreacked() As Boolean
        Get
            Return SolmeBexThumbMultiView1.LastBrowseBreacked
        End Get
    End Property

    Public Property ViewTree() As Boolean
        Get
            Return l_ViewTree
        End Get
        Set(ByVal Value As Boolean)
            l_ViewTree = Value
            ' Hiding the tree collapses the first split panel, and the button's checked state
            ' mirrors the visibility.
            SplitContainer1.Panel1Collapsed = Not l_ViewTree
            TSBtnShowTree.Checked = l_ViewTree
        End Set
    End Property

    Private Sub TSBtnShowTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnShowTree.Click
        ' The new visibility is the opposite of the button's checked state at the moment of the
        ' click.
        ViewTree = Not TSBtnShowTree.Checked
    End Sub

    Private Sub TSBtnEditStyle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnEditStyle.Click
        RaiseEvent EditFunctionFile(SolmeBexThumbMultiView1.SelectedFilePath)
    End Sub

    Private Sub TSBtnCreateNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnCreateNew.Click
        RaiseEvent CreatNewFunctionFile()
    End Sub

    Private Sub TSBtnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnDelete.Click
        RaiseEvent DeleteFunctionFile(SolmeBexThumbMultiView1.SelectedFilePath)
    End Sub

    Private Sub SolmeBexThumbMultiView1_ProvideThumbPreivewBmpToToUnknowFilteType(ByVal l_FilePath As String, ByRef l_PreviewBmp As System.Drawing.Bitmap) Handles SolmeBexThumbMultiView1.ProvideThumbPreivewBmpToToUnknowFilteType
        Dim l_CurvesSet As ClsPPPCurvesSet
        Dim l_Bmp As Bitmap
        ' Without a preview image, l_PreviewBmp is returned unchanged.
        If l_PrevImage IsNot Nothing Then
            Select Case l_BrowseDynamicFunctionsType
                Case SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.FiltersOnly
                    Dim l_Filter As New ClsConvolutionFilter(l_FilePath, False)
                    ' The filter is applied to a clone, so the stored preview stays unaltered for
                    ' the next file's thumbnail.
                    l_PreviewBmp = l_PrevImage.Clone
                    l_Filter.ApplyConvolutionFilterToBitmap(l_PreviewBmp)
                Case SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.CurvesOnly
                    ' The curve set is created with default settings and then filled from the
                    ' function file.
                    l_CurvesSet = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.PPPCCT_RGB, PPPCustomCurveChannel.PPPCC_RGB, PPPCustomCurveChannel.PPPCC_RGB, 0.5, True, Nothing)
                    l_CurvesSet.LoadCurvesSet(l_FilePath)
                    l_PreviewBmp = l_PrevImage.Clone
                    Call l_CurvesSet.RenderSet(l_PreviewBmp, Nothing, CurveRenderMode.RenderAlways)
                    ' The rendered image is copied into 32bpp ARGB so that it has an alpha channel
                    ' for the mask.
                    l_Bmp = CloneBitmapArea(l_PreviewBmp, New Rectangle(0, 0, l_PreviewBmp.Width, l_PreviewBmp.Height), Imaging.PixelFormat.Format32bppArgb)
                    If l_PrevMask IsNot Nothing Then
                        ' The mask's width and height are passed through CShort, so a mask larger
                        ' than 32767 pixels on either side throws an OverflowException.
                        MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel(l_Bmp, l_PrevMask, 0, 0, CShort(l_PrevMask.Width), CShort(l_PrevMask.Height), 0, 0, 0)
                    End If
                    ' The intermediate render is disposed, and the ARGB copy is handed back to the
                    ' view instead.
                    l_PreviewBmp.Dispose()
                    l_PreviewBmp = l_Bmp
            End Select
        End If
    End Sub

    Public Sub RefreshAll()
        ' Relists the current folder without stopping an earlier listing, reapplying the thumbnail
        ' size or resetting the selection, unlike a tree selection change.
        SolmeBexThumbMultiView1.ViewDirThubms(ShellTreeView1.SelectedFolder, l_BrowseDynamicFunctionsType, -1, -1)
    End Sub

    Public Sub RefreshSelectedThumb(ByVal l_FilePath As String)
        ' Asks the view to redraw one file's thumbnail, for example after that function file has
        ' been edited.
        SolmeBexThumbMultiView1.FileNeedRefresh(l_FilePath)
    End Sub

    ''' <summary>
    ''' These selection and download properties pass straight through to the thumbnail view and keep
    ''' no state of their own.
    ''' </summary>
    Public Property SelectedFileIndex() As Integer
        Get
            Return SolmeBexThumbMultiView1.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            SolmeBexThumbMultiView1.SelectedIndex = Value
        End Set
    End Property

    Public Property SelectedFileName() As String
        Get
            Return SolmeBexThumbMultiView1.SelectedFile
        End Get
        Set(ByVal Value As String)
            SolmeBexThumbMultiView1.SelectedFile = Value
        End Set
    End Property
    Public Property EnableDownloadMore() As Boolean
        Get
            Return SolmeBexThumbMultiView1.EnableDownloadMore
        End Get
        Set(ByVal value As Boolean)
            SolmeBexThumbMultiView1.EnableDownloadMore = value
        End Set
    End Property
    Public Property DownloadMoreLink() As String
        Get
            Return SolmeBexThumbMultiView1.DownloadMoreLink
        End Get
        Set(ByVal value As String)
            SolmeBexThumbMultiView1.DownloadMoreLink = value
        End Set
    End Property

End Class
