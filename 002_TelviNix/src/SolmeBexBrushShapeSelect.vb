''' <summary>
''' A brush picker that wraps two child selectors and forwards their picks outward as brush events.
''' One is a file explorer of bitmap brushes and the other is a vector path selector. For a bitmap
''' file, it loads the file into a new Bitmap before raising OpenBrushFile or PreviewBrushFile.
''' Vector picks pass through with their library, ID and preview image unchanged. InitControl sets
''' up the vector selector's colours and browses the bitmap folder once, while the vector selector
''' itself is started only when its tab is first selected, from CurSelectedPath_Library and
''' CurSelectedPath_ID.
''' </summary>
Public Class SolmeBexBrushShapeSelect

    Public Event OpenBrushFile(ByRef l_StylePath As String, ByRef SelectedBrushPrevImage As Bitmap)
    Public Event PreviewBrushFile(ByRef l_StylePath As String, ByRef SelectedBrushPrevImage As Bitmap)


    Public Event NewBrushSelected(ByRef SelectedPath_Library As MdlPaths.pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedBrushPrevImage As Bitmap)
    Public Event NewBrushSelected_DoubleClick(ByRef SelectedPath_Library As MdlPaths.pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedBrushPrevImage As Bitmap)

    ''' <summary>
    ''' Set after the first InitControl call, so later calls do not browse the brushes folder again.
    ''' </summary>
    Private l_SolmeBexFilesExplorer1_WasInit As Boolean = False 'lazy loaded
    ''' <summary>
    ''' Set by the tab handler, so the vector selector is started only once, on the first visit to
    ''' its tab.
    ''' </summary>
    Private l_SolmeBexVectorPathSelect1_WasInit As Boolean = False 'lazy loaded

    Public Sub InitControl()

        'Init vectorial brushes control
        SolmeBexVectorPathSelect1.ShapeFillColor = Color.Black
        ' These colours are applied on every InitControl call, unlike the folder browse below.
        SolmeBexVectorPathSelect1.ShapeBackColor = Color.White
        SolmeBexVectorPathSelect1.RetPrevImageFillColor = Color.Black
        SolmeBexVectorPathSelect1.RetPrevImageOutLineColor = Color.White
        SolmeBexVectorPathSelect1.RetPrevImageDrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled

        'Init bitmap brushes control
        If l_SolmeBexFilesExplorer1_WasInit = False Then
            ' Browsing starts in the Misc subfolder, while the project root is the Brushes Bitmaps
            ' folder one level above it.
            Dim RootDir As String = AppDataRoot & "\Brushes Bitmaps\Misc"
            Dim ProjectDir As String = AppDataRoot & "\Brushes Bitmaps"
            SolmeBexFilesExplorer1.ViewThumbSize = FixedThumbSize.Thumb_Small60
            SolmeBexFilesExplorer1.TSBtnOpenStyle.Visible = False 'hide the button
            SolmeBexFilesExplorer1.ToolStripSeparator1.Visible = False 'hide the button
            SolmeBexFilesExplorer1.BrowseFilesDir(RootDir, ProjectDir, SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.All_SupportedGraphics_Exclude_ProjectFiles)
        End If
        l_SolmeBexFilesExplorer1_WasInit = True

    End Sub


    ''' <summary>
    ''' Geometric and 0 are what the vector selector starts with if nothing is set before its tab is
    ''' first shown.
    ''' </summary>
    Private l_CurSelectedPath_Library As MdlPaths.pathType = MdlPaths.pathType.Geometric
    Public Property CurSelectedPath_Library() As MdlPaths.pathType
        Get
            CurSelectedPath_Library = l_CurSelectedPath_Library
        End Get
        Set(ByVal Value As MdlPaths.pathType)
            l_CurSelectedPath_Library = Value
        End Set
    End Property

    Private l_CurSelectedPath_ID As Integer = 0
    Public Property CurSelectedPath_ID() As Integer
        Get
            CurSelectedPath_ID = l_CurSelectedPath_ID
        End Get
        Set(ByVal Value As Integer)
            l_CurSelectedPath_ID = Value
        End Set
    End Property

    Private Sub SolmeBexFilesExplorer1_OpenFile(ByRef l_StylePath As String) Handles SolmeBexFilesExplorer1.OpenFile
        ' A file that cannot be loaded as an image makes the Bitmap constructor throw before the
        ' event is raised. The control keeps no reference to the new Bitmap.
        RaiseEvent OpenBrushFile(l_StylePath, New Bitmap(l_StylePath))
    End Sub

    Private Sub SolmeBexFilesExplorer1_PreviewFile(ByRef l_StylePath As String) Handles SolmeBexFilesExplorer1.PreviewFile
        RaiseEvent PreviewBrushFile(l_StylePath, New Bitmap(l_StylePath))
    End Sub


    Private Sub SolmeBexVectorPathSelect1_NewPathSelected(ByRef SelectedPath_Library As MdlPaths.pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As Bitmap) Handles SolmeBexVectorPathSelect1.NewPathSelected
        RaiseEvent NewBrushSelected(SelectedPath_Library, SelectedPath_ID, SelectedPathPrevImage)
    End Sub

    Private Sub SolmeBexVectorPathSelect1_NewPathSelected_DoubleClick(ByRef SelectedPath_Library As MdlPaths.pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As Bitmap) Handles SolmeBexVectorPathSelect1.NewPathSelected_DoubleClick
        RaiseEvent NewBrushSelected_DoubleClick(SelectedPath_Library, SelectedPath_ID, SelectedPathPrevImage)
    End Sub

    'lazy init
    Private Sub TabControl1_TabIndexChanged(sender As Object, e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The match is on the tab's name, so renaming that page would stop the vector selector
        ' from ever starting.
        If Me.TabControl1.SelectedTab.Name = "TabPageVectorBased" _
        AndAlso l_SolmeBexVectorPathSelect1_WasInit = False Then
            SolmeBexVectorPathSelect1.InitControl(CurSelectedPath_Library, CurSelectedPath_ID)
            l_SolmeBexVectorPathSelect1_WasInit = True
        End If
    End Sub
End Class
