''' <summary>
''' Shows a scrolling grid of thumbnail tiles, either for the files of a local folder that match a
''' type pattern or for a fetched list of web items, and fills in their previews a few at a time on
''' a timer. Each browse call disposes the old tiles and creates one tile per entry with a first
''' preview call. In folder mode it can also add a trailing "Download More..." tile. It then starts
''' Timer1, and each tick finishes the next batch, wires the click handlers and raises LoadProgress.
''' BrowserMode records which source was browsed last, so size and style changes rebuild the grid
''' the same way. Selection is kept both as an index and as a reference to the selected tile.
''' </summary>
Public Class SolmeBexThumbMultiView


    ''' <summary>
    ''' Set by BreakBrowse or ForceRefreshNextBrowse, checked at the end of each tick to stop the
    ''' timer, and reset to False by both browse methods.
    ''' </summary>
    Private l_BreakBrowse As Boolean = False

    Private l_ThumbWi As Int32 = 120
    Private l_ThumbeHe As Int32 = 120
    Private l_ThumpSpaceHor As Int32 = 5
    Private l_ThumbSpaceVer As Int32 = 5
    ''' <summary>
    ''' Index into FlowLayoutPanel1.Controls of the next tile the timer will finish; the browse
    ''' methods reset it to 0.
    ''' </summary>
    Private CurFileLoadIndex As Int32 = 0
    ''' <summary>
    ''' The currently selected tile. The timer, ThumbClick and the SelectedIndex setter each clear
    ''' the old tile's Selected flag before replacing this reference.
    ''' </summary>
    Private CurSolmeBexThubmViewExtended As SolmeBexThubmViewExtended
    ''' <summary>
    ''' May hold an index whose tile is not loaded yet; Timer1_Tick selects that tile once its batch
    ''' reaches it.
    ''' </summary>
    Private l_SelectedIndex As Int32
    Private l_FileTypes As ThumbMultiView_GraphicFilterType = ThumbMultiView_GraphicFilterType.All_SupportedGraphicsAndProjects
    Private l_CtlViewStyle As SolmeBexThubmViewExtended.ViewStyle = SolmeBexThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption

    Private l_EnableDownloadMore As Boolean = True
    ''' <summary>
    ''' Opened by DownloadMoreThumbClick when the trailing tile is clicked.
    ''' </summary>
    Private l_DownloadMoreLink As String = Glbl_ProductMainRouterURL & "?NavigatationID=DownlodMoreStuff"


    ''' <summary>
    ''' CurSetp can be one more than FromTotalSteps: with five files and the extra tile, the last
    ''' tick reports 6 of 5.
    ''' </summary>
    Public Event LoadProgress(ByVal CurSetp As Int32, ByVal FromTotalSteps As Int32)
    Public Event SelectedIndexChanged(ByVal NewSelectedIndex As Int32)

    Public Event ThumbDoubleClick()

    ''' <summary>
    ''' The handler fills l_PreviewBmp by reference, and the bitmap flows back through the
    ''' forwarding sub to the tile that asked.
    ''' </summary>
    Public Event ProvideThumbPreivewBmpToToUnknowFilteType(ByVal l_FilePath As String, ByRef l_PreviewBmp As Bitmap)


    Public Enum ThumbMultiView_GraphicFilterType
        All_SupportedGraphicsAndProjects = 0
        All_SupportedGraphics_Exclude_ProjectFiles = 1
        ProjectFilesOnle = 2
        All_SupportedGraphicsAndProjectsAndStyles = 3
        StylesOnly = 4
        GradientsColorSetsOnly = 5
        FiltersOnly = 6
        CurvesOnly = 7
        PPP2ObjectsOnly = 200
        PPP2ScriptsOnly = 300
        PPP2BrushesOnly = 400
        ''' <summary>
        ''' Aliases share the values 6 and 7, so they select the same Case branches in
        ''' GraphicFileFormatsFilterStrring.
        ''' </summary>
        ThumbMultiView_GraphicFilterType_ConvFilters = FiltersOnly
        ThumbMultiView_GraphicFilterType_ColorsCurvesSet = CurvesOnly
    End Enum

    ''' <summary>
    ''' Number of tiles Timer1_Tick finishes per tick; larger values load faster but make each tick
    ''' longer.
    ''' </summary>
    Public ThumbToLoadPerTick As Int32 = 1

    ''' <summary>
    ''' Either "BrowserLocalDirectory" or "BrowserPPPWebItemsDirectory" once a browse has run; it
    ''' stays empty before that, so the refresh calls in SetThumbSize and ControlViewStyle do
    ''' nothing.
    ''' </summary>
    Private BrowserMode As String = ""

    ''' <summary>
    ''' Sizes of 1 or less (the -1 defaults) keep the current thumbnail size. Nothing happens beyond
    ''' setting BrowserMode when Glgl_ViewDirThubms_Enabled is False.
    ''' </summary>
    Public Sub ViewDirThubms(l_DirPath As String, Optional FileTypes As ThumbMultiView_GraphicFilterType =
                             ThumbMultiView_GraphicFilterType.All_SupportedGraphicsAndProjects, Optional sThumbWi As Int32 = -1, Optional sThumbHe As Int32 = -1)

        BrowserMode = "BrowserLocalDirectory"


        If Glgl_ViewDirThubms_Enabled = True Then


            ' Stop any running load before the tiles it walks are disposed and rebuilt.
            Timer1.Enabled = False
            l_BreakBrowse = False
            CurFileLoadIndex = 0
            CurSolmeBexThubmViewExtended = Nothing

            If sThumbWi > 1 Then l_ThumbWi = sThumbWi
            If sThumbHe > 1 Then l_ThumbeHe = sThumbHe

            l_FileTypes = FileTypes

            Try 'Check for path validadity
                FileListBox1.Path = Microsoft.VisualBasic.FileIO.FileSystem.GetParentPath(l_DirPath)
            Catch ex As System.Exception
                'Path ERROR
            End Try


            ' Unlike the parent-path assignment above, this one is outside a Try, so an invalid
            ' folder raises to the caller.
            FileListBox1.Path = l_DirPath
            'Filter Files type
            Try
                ' A filter value missing from the Select Case gives Nothing here; the Try lets the
                ' call continue if setting the pattern throws.
                FileListBox1.Pattern = GraphicFileFormatsFilterStrring(FileTypes)
            Catch ex As Exception
            End Try
            ' The old selection is kept only if it still fits the new file count; otherwise it
            ' becomes -1.
            If l_SelectedIndex > (FileListBox1.Items.Count - 1) Then l_SelectedIndex = -1
            ' Disposing a control removes it from its parent, so walking backwards keeps the
            ' remaining indices valid; Clear then empties whatever is left.
            For i As Int32 = (FlowLayoutPanel1.Controls.Count - 1) To 0 Step -1
                FlowLayoutPanel1.Controls(i).Dispose()
            Next
            FlowLayoutPanel1.Controls.Clear()

            If FileListBox1.Items.Count > 0 Then

                ' Hiding the panel while tiles are added avoids a visible relayout for each one.
                FlowLayoutPanel1.Visible = False




                ' With 4 files, an enabled extra tile gives i = 0 to 4, which is 5 tiles, and the
                ' last one only gets the label; when disabled, i runs 0 to 3.
                For i As Int32 = 0 To (FileListBox1.Items.Count - IIf(EnableDownloadMore = True, 0, 1))
                    Dim SolmeBexThubmViewExtended As New SolmeBexThubmViewExtended
                    SolmeBexThubmViewExtended.ControlViewStyle = l_CtlViewStyle
                    SolmeBexThubmViewExtended.Width = l_ThumbWi
                    SolmeBexThubmViewExtended.Height = l_ThumbeHe
                    SolmeBexThubmViewExtended.MarginHorizontal = l_ThumpSpaceHor
                    SolmeBexThubmViewExtended.MarginVertical = l_ThumbSpaceVer
                    SolmeBexThubmViewExtended.BGColor = Me.BGColor

                    If i < FileListBox1.Items.Count Then
                        ' This pass uses False; Timer1_Tick later calls PreviewImageFile again
                        ' with True for the same tile.
                        SolmeBexThubmViewExtended.PreviewImageFile(FileListBox1.Path & "\" & FileListBox1.Items(i),
                                                                   Me.BackColor, False)

                    Else
                        If EnableDownloadMore = True Then SolmeBexThubmViewExtended.LblFileName.Text = "Download More..."

                    End If

                    FlowLayoutPanel1.Controls.Add(SolmeBexThubmViewExtended)
                Next

                FlowLayoutPanel1.Visible = True
                ' The timer now walks the tiles in order from CurFileLoadIndex 0.
                Timer1.Enabled = True
            End If
        End If


    End Sub

    ''' <summary>
    ''' Turns the Download More tile off, and it stays off for later folder browses until
    ''' EnableDownloadMore is set again. The sub-category and root URL are stored so SetThumbSize
    ''' and ControlViewStyle can repeat the browse, though those calls pass no extra
    ''' sub-subcategory.
    ''' </summary>
    Public Sub ViewPPPWebItemsDirThubms(l_SubCategoryID As Int32, l_ProductRootURL As String, Optional sThumbWi As Int32 = -1, Optional sThumbHe As Int32 = -1, Optional PPPWebItemExtraSubSubCategory As String = "")

        EnableDownloadMore() = False
        BrowserMode = "BrowserPPPWebItemsDirectory"
        m_SubCategoryID = l_SubCategoryID
        m_ProductRootURL = l_ProductRootURL


        If Glgl_ViewDirThubms_Enabled = True Then

            PPPWebDirItemList.Clear()
            ' The cleared list is replaced by the one returned, whose count sets the number of
            ' tiles and the tick total.
            PPPWebDirItemList = PPPWebTypesMisc.GetPPPSubCategoriesItemsList(l_SubCategoryID, m_ProductRootURL, PPPWebItemExtraSubSubCategory)

            Timer1.Enabled = False
            l_BreakBrowse = False
            CurFileLoadIndex = 0
            CurSolmeBexThubmViewExtended = Nothing
            If l_SelectedIndex > (PPPWebDirItemList.Count - 1) Then l_SelectedIndex = -1

            If sThumbWi > 1 Then l_ThumbWi = sThumbWi
            If sThumbHe > 1 Then l_ThumbeHe = sThumbHe

            For i As Int32 = (FlowLayoutPanel1.Controls.Count - 1) To 0 Step -1
                FlowLayoutPanel1.Controls(i).Dispose()
            Next
            FlowLayoutPanel1.Controls.Clear()

            If PPPWebDirItemList.Count > 0 Then

                FlowLayoutPanel1.Visible = False

                For i = 0 To (PPPWebDirItemList.Count - 1)
                    Dim SolmeBexThubmViewExtended As New SolmeBexThubmViewExtended
                    SolmeBexThubmViewExtended.ControlViewStyle = l_CtlViewStyle
                    SolmeBexThubmViewExtended.Width = l_ThumbWi
                    SolmeBexThubmViewExtended.Height = l_ThumbeHe
                    SolmeBexThubmViewExtended.MarginHorizontal = l_ThumpSpaceHor
                    SolmeBexThubmViewExtended.MarginVertical = l_ThumbSpaceVer
                    SolmeBexThubmViewExtended.BGColor = Me.BGColor


                    ' The first call uses False; the timer repeats it with True using the stored
                    ' m_ProductRootURL.
                    SolmeBexThubmViewExtended.PreviewPPPWebItem(PPPWebDirItemList(i), Me.BackColor, False, l_ProductRootURL)

                    FlowLayoutPanel1.Controls.Add(SolmeBexThubmViewExtended)
                Next

                FlowLayoutPanel1.Visible = True
                Timer1.Enabled = True
            End If
        End If


    End Sub


    Dim PPPWebDirItemList As New List(Of PPPWebTypesMisc.PPPWebItem)
    Dim m_ProductRootURL As String = ""
    Dim m_SubCategoryID As Int32


    ''' <summary>
    ''' Each tick takes up to ThumbToLoadPerTick tiles starting at CurFileLoadIndex. The Download
    ''' More tile always gets a tick of its own because a batch stops at the last real entry. For
    ''' example, with batch 3, five files and the extra tile there are six tiles: the first tick
    ''' loads tiles 0–2, the second tick loads 3–4, and the third tick loads tile 5 and then stops
    ''' the timer.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        Dim ArrayCount As Int32

        ' ArrayCount counts real entries only; the Controls count may be one higher because of the
        ' Download More tile.
        If BrowserMode = "BrowserLocalDirectory" Then ArrayCount = FileListBox1.Items.Count

        If BrowserMode = "BrowserPPPWebItemsDirectory" Then ArrayCount = PPPWebDirItemList.Count


        If ArrayCount = 0 Then
            Timer1.Enabled = False
            Exit Sub
        End If

        Dim ArryCount As Int32 = ThumbToLoadPerTick


        Dim CurSolmeBexThubmViewExtended As SolmeBexThubmViewExtended
        Dim BatchStartIndex As Int32 = CurFileLoadIndex


        Do While True

            ' The cast is implicit, so every control in the panel must be a
            ' SolmeBexThubmViewExtended.
            CurSolmeBexThubmViewExtended = FlowLayoutPanel1.Controls(CurFileLoadIndex)
            ' The handler is attached just before the tile's second preview call, so requests for
            ' unknown file types from then on reach this control's owner.
            AddHandler CurSolmeBexThubmViewExtended.ProvideUserPreivewBmpToToUnknowFilteType,
            AddressOf Me.SolmeBexThubmViewExtended1_ProvideUserPreivewBmpToToUnknowFilteType


            ' Only the final tile in folder mode with EnableDownloadMore on reaches this branch;
            ' web browsing turns the flag off first.
            If CurFileLoadIndex = FlowLayoutPanel1.Controls.Count - 1 And EnableDownloadMore = True Then

                Dim CurThumb As Bitmap
                CurThumb = New Bitmap(l_ThumbWi, l_ThumbeHe, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
                Dim BmpDownloadMoreOrg As Bitmap
                BmpDownloadMoreOrg = My.Resources.DownloadMore_Smallx250_B

                ResizeBitmap_ForThumb(BmpDownloadMoreOrg, CurThumb, CurThumb.Width, CurThumb.Height, System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear)
                ' Each My.Resources access creates a new Bitmap, so disposing this copy after
                ' resizing leaves the resource usable next time.
                BmpDownloadMoreOrg.Dispose()

                CurSolmeBexThubmViewExtended.PrviewImageBmp = CurThumb
                CurSolmeBexThubmViewExtended.LblFileName.Text = "Download More..."
                AddHandler CurSolmeBexThubmViewExtended.Click, AddressOf DownloadMoreThumbClick

            Else

                If BrowserMode = "BrowserLocalDirectory" Then CurSolmeBexThubmViewExtended.PreviewImageFile(FileListBox1.Path & "\" & FileListBox1.Items(CurFileLoadIndex),
                                   Me.BackColor, True)

                If BrowserMode = "BrowserPPPWebItemsDirectory" Then CurSolmeBexThubmViewExtended.PreviewPPPWebItem(PPPWebDirItemList(CurFileLoadIndex),
                                   Me.BackColor, True, m_ProductRootURL)



                AddHandler CurSolmeBexThubmViewExtended.Click, AddressOf ThumbClick
                AddHandler CurSolmeBexThubmViewExtended.DoubleClick, AddressOf ThumbDblClick
            End If


            ArryCount -= 1

            ' Ends the batch when the quota is used up or the last real entry is done.
            If ArryCount <= 0 OrElse CurFileLoadIndex >= (ArrayCount - 1) Then
                Exit Do
            End If

            CurFileLoadIndex += 1
            CurSolmeBexThubmViewExtended = Nothing
        Loop

        ' Every thumbnail handled in this tick is compared with l_SelectedIndex.
        If l_SelectedIndex >= 0 Then
            ' For a batch covering tiles 3–4 with l_SelectedIndex 4, tile 4 becomes selected in
            ' that tick; an index outside the batch waits for a later tick.
            If l_SelectedIndex >= BatchStartIndex AndAlso l_SelectedIndex <= CurFileLoadIndex Then
                ' Me. targets the field.
                If Not Me.CurSolmeBexThubmViewExtended Is Nothing Then Me.CurSolmeBexThubmViewExtended.Selected = False
                Me.CurSolmeBexThubmViewExtended = FlowLayoutPanel1.Controls(l_SelectedIndex)
                Me.CurSolmeBexThubmViewExtended.Selected = True
                ' Only the filters view reports this load-time selection; other types select the
                ' tile without raising the event.
                If l_FileTypes = ThumbMultiView_GraphicFilterType.FiltersOnly Then
                    RaiseEvent SelectedIndexChanged(SelectedIndex)
                End If

            End If
        End If

        CurSolmeBexThubmViewExtended = Nothing

        ' The first value is the count of tiles handled so far, one past the last index loaded.
        RaiseEvent LoadProgress(CurFileLoadIndex + 1, ArrayCount)

        ' Moves to the next tile unless the last one is done or a break was requested, in which
        ' case the timer stops and the remaining tiles keep their first-pass preview.
        If CurFileLoadIndex < (FlowLayoutPanel1.Controls.Count - 1) And l_BreakBrowse = False Then
            CurFileLoadIndex += 1


        Else
            Timer1.Enabled = False
        End If

    End Sub


    Private Sub Timer1_Tick_Old04112014(sender As Object, e As EventArgs)

        If FileListBox1.Items.Count = 0 Then
            Timer1.Enabled = False
            Exit Sub
        End If

        Dim ArryCount As Int32 = ThumbToLoadPerTick


        Dim CurSolmeBexThubmViewExtended As SolmeBexThubmViewExtended


        Do While True

            CurSolmeBexThubmViewExtended = New SolmeBexThubmViewExtended
            CurSolmeBexThubmViewExtended.ControlViewStyle = l_CtlViewStyle
            CurSolmeBexThubmViewExtended.Width = l_ThumbWi
            CurSolmeBexThubmViewExtended.Height = l_ThumbeHe
            CurSolmeBexThubmViewExtended.MarginHorizontal = l_ThumpSpaceHor
            CurSolmeBexThubmViewExtended.MarginVertical = l_ThumbSpaceVer
            CurSolmeBexThubmViewExtended.BGColor = Me.BGColor

            AddHandler CurSolmeBexThubmViewExtended.ProvideUserPreivewBmpToToUnknowFilteType,
            AddressOf Me.SolmeBexThubmViewExtended1_ProvideUserPreivewBmpToToUnknowFilteType

            CurSolmeBexThubmViewExtended.PreviewImageFile(FileListBox1.Path & "\" & FileListBox1.Items(CurFileLoadIndex),
                                                       Me.BackColor, True)
            AddHandler CurSolmeBexThubmViewExtended.Click, AddressOf ThumbClick
            AddHandler CurSolmeBexThubmViewExtended.DoubleClick, AddressOf ThumbDblClick


            FlowLayoutPanel1.Controls.Add(CurSolmeBexThubmViewExtended)
            ArryCount -= 1

            If ArryCount <= 0 OrElse CurFileLoadIndex >= (FileListBox1.Items.Count - 1) Then
                Exit Do
            End If

            CurFileLoadIndex += 1
            CurSolmeBexThubmViewExtended = Nothing
        Loop

        If l_SelectedIndex >= 0 Then
            If l_SelectedIndex = CurFileLoadIndex Then
                If Not Me.CurSolmeBexThubmViewExtended Is Nothing Then Me.CurSolmeBexThubmViewExtended.Selected = False
                Me.CurSolmeBexThubmViewExtended = CurSolmeBexThubmViewExtended
                Me.CurSolmeBexThubmViewExtended.Selected = True
                If l_FileTypes = ThumbMultiView_GraphicFilterType.FiltersOnly Then
                    RaiseEvent SelectedIndexChanged(SelectedIndex)
                End If

            End If
        End If

        CurSolmeBexThubmViewExtended = Nothing

        RaiseEvent LoadProgress(CurFileLoadIndex + 1, FileListBox1.Items.Count)

        If CurFileLoadIndex < (FileListBox1.Items.Count - 1) And l_BreakBrowse = False Then
            CurFileLoadIndex += 1


        Else
            Timer1.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' The index comes from the tile's position in the panel, which matches the file or item order
    ''' used when building it.
    ''' </summary>
    Private Sub ThumbClick(sender As Object, e As EventArgs)
        If Not CurSolmeBexThubmViewExtended Is Nothing Then CurSolmeBexThubmViewExtended.Selected = False
        CurSolmeBexThubmViewExtended = sender
        CurSolmeBexThubmViewExtended.Selected = True
        l_SelectedIndex = FlowLayoutPanel1.Controls.IndexOf(CurSolmeBexThubmViewExtended)
        RaiseEvent SelectedIndexChanged(SelectedIndex)
    End Sub

    ''' <summary>
    ''' The parameterless signature is accepted for DoubleClick through Visual Basic's relaxed
    ''' delegate conversion.
    ''' </summary>
    Private Sub ThumbDblClick()
        RaiseEvent ThumbDoubleClick()
    End Sub

    Private Sub DownloadMoreThumbClick(sender As Object, e As EventArgs)
        ' Mono's Process.Start(url) finds xdg-open on the PATH but never starts it, so xdg-open is started with the URL.
        Process.Start("xdg-open", l_DownloadMoreLink)
    End Sub

    ''' <summary>
    ''' Passes the tile's request and its ByRef bitmap on unchanged, so whatever the outer handler
    ''' assigns is returned to the tile.
    ''' </summary>
    Private Sub SolmeBexThubmViewExtended1_ProvideUserPreivewBmpToToUnknowFilteType(l_FilePath As String, ByRef l_PreviewBmp As Bitmap)
        RaiseEvent ProvideThumbPreivewBmpToToUnknowFilteType(l_FilePath, l_PreviewBmp)
    End Sub

    ''' <summary>
    ''' Returns a semicolon-separated list of wildcard patterns for FileListBox1.Pattern; any value
    ''' not listed in the cases returns Nothing.
    ''' </summary>
    Public Function GraphicFileFormatsFilterStrring(ByVal CurDialogFilterType As ThumbMultiView_GraphicFilterType) As String

        Select Case CurDialogFilterType

            Case ThumbMultiView_GraphicFilterType.All_SupportedGraphicsAndProjectsAndStyles

                Return "*.grd;*.pstl;*.fpos;*.jpg;*.jpeg;*.gif;*.png;*.bmp;*.dib;*.rle;*.pcx;*.tif;*.tiff;*.fax;*.ico;*.cur;*.wmf;*.emf"

            Case ThumbMultiView_GraphicFilterType.All_SupportedGraphicsAndProjects


                Return "*.fpos;*.jpg;*.jpeg;*.gif;*.png;*.bmp;*.dib;*.rle;*.pcx;*.tif;*.tiff;*.fax;*.ico;*.cur;*.wmf;*.emf"

            Case ThumbMultiView_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles


                Return "*.jpg;*.jpeg;*.gif;*.png;*.bmp;*.dib;*.rle;*.pcx;*.tif;*.tiff;*.fax;*.ico;*.cur;*.wmf;*.emf"

            Case ThumbMultiView_GraphicFilterType.ProjectFilesOnle


                Return "*.fpos"
            Case ThumbMultiView_GraphicFilterType.StylesOnly
                Return "*.pstl"
            Case ThumbMultiView_GraphicFilterType.GradientsColorSetsOnly
                Return "*.grd"
            Case ThumbMultiView_GraphicFilterType.FiltersOnly
                Return "*.flt"
            Case ThumbMultiView_GraphicFilterType.CurvesOnly
                Return "*.pcrvs"
            Case ThumbMultiView_GraphicFilterType.PPP2ObjectsOnly
                Return "*.POjs"
            Case ThumbMultiView_GraphicFilterType.PPP2ScriptsOnly
                Return "*.Pscr"
            Case ThumbMultiView_GraphicFilterType.PPP2BrushesOnly
                Return "*.Pbrs"

        End Select

    End Function

    ''' <summary>
    ''' Only sizes above 1 are taken, so (0, 200) changes just the height. If either size changes
    ''' and ForceDirRefresh is True, the last browse is repeated, which rebuilds every tile at the
    ''' new size.
    ''' </summary>
    Public Function SetThumbSize(sThumbWi As Int32, sThumbHe As Int32, Optional ForceDirRefresh As Boolean = True)
        Dim SetThumbOK As Boolean = False

        If sThumbWi > 1 Then
            l_ThumbWi = sThumbWi
            SetThumbOK = True
        End If

        If sThumbHe > 1 Then
            l_ThumbeHe = sThumbHe
            SetThumbOK = True
        End If

        If SetThumbOK = True Then
            If ForceDirRefresh = True Then



                If BrowserMode = "BrowserLocalDirectory" Then ViewDirThubms(FileListBox1.Path, l_FileTypes)
                If BrowserMode = "BrowserPPPWebItemsDirectory" Then ViewPPPWebItemsDirThubms(m_SubCategoryID,
                                                                                            m_ProductRootURL)
            End If
        End If

    End Function

    ''' <summary>
    ''' Only a transparent background triggers a full Refresh while scrolling; any other colour uses
    ''' the panel's normal painting.
    ''' </summary>
    Private Sub FlowLayoutPanel1_Scroll(sender As Object, e As ScrollEventArgs) Handles FlowLayoutPanel1.Scroll
        If Me.BGColor = Color.Transparent Then
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' New tiles copy this colour when they are created, so existing tiles keep their old colour
    ''' until the next browse.
    ''' </summary>
    Public Property BGColor As Color
        Get
            Return Me.BackColor
        End Get
        Set(value As Color)

            Me.BackColor = value

            FlowLayoutPanel1.BackColor = value
        End Set
    End Property

    ''' <summary>
    ''' The setter does not raise SelectedIndexChanged. With tiles present, -1 clears the selection
    ''' and other values are clamped, so -5 becomes 0 and 99 with ten tiles becomes 9, which may be
    ''' the Download More tile. With no tiles, the value is stored unchanged for the timer to apply.
    ''' </summary>
    Public Property SelectedIndex As Int32
        Get

            Return l_SelectedIndex
        End Get
        Set(value As Int32)
            If Not CurSolmeBexThubmViewExtended Is Nothing Then CurSolmeBexThubmViewExtended.Selected = False
            l_SelectedIndex = value
            If l_SelectedIndex <> -1 AndAlso FlowLayoutPanel1.Controls.Count > 0 Then
                If l_SelectedIndex < 0 Then l_SelectedIndex = 0
                If l_SelectedIndex > (FlowLayoutPanel1.Controls.Count - 1) Then l_SelectedIndex = FlowLayoutPanel1.Controls.Count - 1
                Me.CurSolmeBexThubmViewExtended = FlowLayoutPanel1.Controls(l_SelectedIndex)
                Me.CurSolmeBexThubmViewExtended.Selected = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when no tile is selected.
    ''' </summary>
    Public ReadOnly Property SelectedImageInfo() As SolmeBexThubmView_FileInfo

        Get

            If CurSolmeBexThubmViewExtended Is Nothing Then Return Nothing
            Return CurSolmeBexThubmViewExtended.PrivewedImageInfo


        End Get

    End Property

    ''' <summary>
    ''' Returns an empty string when no tile is selected.
    ''' </summary>
    Public ReadOnly Property SelectedFilePath() As String
        Get
            Dim RetStrinf As String = ""

            If Not CurSolmeBexThubmViewExtended Is Nothing Then RetStrinf = CurSolmeBexThubmViewExtended.CurFileName

            Return RetStrinf

        End Get


    End Property


    ''' <summary>
    ''' Setting a path that does not exist on disk, or that matches no tile's CurFileName, leaves
    ''' the selection as it was; the first matching tile wins.
    ''' </summary>
    Public Property SelectedFile As String
        Get

            Try
                Return SelectedFilePath
            Catch ex As Exception

            End Try

        End Get


        Set(value As String)
            Dim l_FilePath As String = value

            If IsFileExist(l_FilePath) = True Then


                Dim FlowLayoutPanel1ControlObj As Control

                For i = 0 To (FlowLayoutPanel1.Controls.Count - 1)

                    FlowLayoutPanel1ControlObj = FlowLayoutPanel1.Controls(i)

                    If TypeOf FlowLayoutPanel1ControlObj Is SolmeBexThubmViewExtended Then


                        If CType(FlowLayoutPanel1ControlObj, SolmeBexThubmViewExtended).CurFileName = l_FilePath Then
                            SelectedIndex = i
                            Exit Property
                        End If
                    End If
                Next

            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when no tile is selected.
    ''' </summary>
    Public ReadOnly Property SelectedOptionalPPPItemWebInfo As PPPWebTypesMisc.PPPWebItem

        Get

            If Not CurSolmeBexThubmViewExtended Is Nothing Then Return CurSolmeBexThubmViewExtended.SolmeBexThubmView1.PrivewedImageInfo.OptionalRelatedPPPWebItem

        End Get


    End Property


    ''' <summary>
    ''' Setting the style rebuilds every tile in the current mode; before any browse it is only
    ''' stored.
    ''' </summary>
    Public Property ControlViewStyle As SolmeBexThubmViewExtended.ViewStyle

        Get
            Return l_CtlViewStyle

        End Get
        Set(value As SolmeBexThubmViewExtended.ViewStyle)
            l_CtlViewStyle = value
            If BrowserMode = "BrowserLocalDirectory" Then ViewDirThubms(FileListBox1.Path, l_FileTypes)
            If BrowserMode = "BrowserPPPWebItemsDirectory" Then ViewPPPWebItemsDirThubms(m_SubCategoryID, m_ProductRootURL)
        End Set
    End Property

    ''' <summary>
    ''' Holds the folder last given to ViewDirThubms; web browsing does not change it.
    ''' </summary>
    Public ReadOnly Property CurrentPath As String
        Get
            CurrentPath = FileListBox1.Path
        End Get

    End Property


    ''' <summary>
    ''' Sets the flag even when no load is running, so LastBrowseBreacked reads True until the next
    ''' browse resets it.
    ''' </summary>
    Public Sub ForceRefreshNextBrowse()
        l_BreakBrowse = True
    End Sub

    ''' <summary>
    ''' Only a running load is flagged, so LastBrowseBreacked shows whether a load was actually cut
    ''' short.
    ''' </summary>
    Public Sub BreakBrowse()
        If Timer1.Enabled = True Then
            l_BreakBrowse = True
        End If

    End Sub

    Public ReadOnly Property LastBrowseBreacked As Boolean
        Get
            LastBrowseBreacked = l_BreakBrowse
        End Get
    End Property

    ''' <summary>
    ''' Reloads only the first tile whose CurFileName equals the path, and only when the file
    ''' exists; Nothing is passed as the colour argument.
    ''' </summary>
    Public Sub FileNeedRefresh(ByVal l_FilePath As String)

        If IsFileExist(l_FilePath) = True Then

            Dim CurSolmeBexThubmViewExtended As Control

            For Each CurSolmeBexThubmViewExtended In Me.FlowLayoutPanel1.Controls

                If TypeOf CurSolmeBexThubmViewExtended Is SolmeBexThubmViewExtended Then

                    If CType(CurSolmeBexThubmViewExtended, SolmeBexThubmViewExtended).CurFileName = l_FilePath Then

                        CType(CurSolmeBexThubmViewExtended, SolmeBexThubmViewExtended).PreviewImageFile(l_FilePath, Nothing, True)
                        Exit Sub

                    End If
                End If

            Next


        End If
    End Sub

    ''' <summary>
    ''' Read when tiles are built and again in each tick, so changing it during a load can make the
    ''' two disagree about the last tile.
    ''' </summary>
    Public Property EnableDownloadMore As Boolean
        Get
            Return l_EnableDownloadMore

        End Get
        Set(value As Boolean)
            l_EnableDownloadMore = value
        End Set
    End Property

    ''' <summary>
    ''' The value is read on each click, so a change applies to the next click without a rebuild.
    ''' </summary>
    Public Property DownloadMoreLink As String
        Get
            Return l_DownloadMoreLink

        End Get
        Set(value As String)
            l_DownloadMoreLink = value
        End Set
    End Property


End Class
