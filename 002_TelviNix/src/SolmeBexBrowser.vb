''' <summary>
''' A tabbed control that shows thumbnails for one tab at a time, taken either from the subfolders
''' of a local root directory or from the subcategories of a web item type. BrowserDir or
''' BrowserPPPWebItemsDir builds one tab per entry and keeps the folder name or category value in
''' the tab's Tag. Each then restores saved settings and calls RefreshThumbList, which moves the
''' single shared thumbnail view and toolstrip into the selected tab and loads it according to
''' BrowserMode. OnLoadDialog stops settings from being saved while they are being restored. An
''' optional download tab hosts a web browser instead of thumbnails, and selection and double-click
''' events from the thumbnail view are raised again to the host.
''' </summary>
Public Class SolmeBexBrowser
    ''' <summary>
    ''' Stays "" until one of the two loaders runs; in that state RefreshThumbList loads nothing but
    ''' still shows the view and toolstrip.
    ''' </summary>
    Private BrowserMode As String = ""
    Private RootDir As String
    ''' <summary>
    ''' Backing field for ViewThumbSize; the setter compares against it so only a real change
    ''' resizes the thumbnails and saves settings.
    ''' </summary>
    Private l_ViewThumbSize As FixedThumbSize = Glbl_AppDefThumbSize
    Private l_ThumbFilter As SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType
#Region "Load Dialog"
    Private SaveSettingsKey As String = ""
    ''' <summary>
    ''' True only while a loader runs, so that restoring ActiveDir (which changes the tab and calls
    ''' RefreshThumbList) does not save half-restored values through SaveDialogSettings.
    ''' </summary>
    Private OnLoadDialog As Boolean = False
    Private DonwlodTabURL As String
    Private Sub SolmeBexTemplatesBrowser_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SolmeBexThumbMultiView1.Visible = False
        SolmeBexThumbMultiView1.Dock = DockStyle.Fill
        TabControl1.Dock = DockStyle.Fill
        ToolStrip1.Visible = False
        ' Goes through the property setter, so the Large toolstrip button is checked even when the
        ' field already holds that size.
        ViewThumbSize = FixedThumbSize.Thumb_Large
    End Sub
    Public Sub BrowserDir(ByVal BrowsePath As String, Optional ByVal l_SaveSettingsKey As String = "", Optional ByVal l_ShowDownloadMoreTab As Boolean = False, Optional ByVal l_DonwlodTabText As String = "", Optional ByVal l_DonwlodTabURL As String = "", Optional ByVal ThumbFilter As SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType = SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.All_SupportedGraphicsAndProjectsAndStyles, Optional ByVal ShowDownloadMoreThumb As Boolean = True)
        BrowserMode = "BrowserLocalDirectory"
        ' The download-more link in the thumbnail view reuses the download tab URL argument.
        If ShowDownloadMoreThumb Then
            SolmeBexThumbMultiView1.EnableDownloadMore = True
            SolmeBexThumbMultiView1.DownloadMoreLink = l_DonwlodTabURL
        End If
        OnLoadDialog = True
        l_ThumbFilter = ThumbFilter
        WebBrowser1.Visible = False
        LblNavigate.Visible = False
        ' Moves the browser and label back onto this control and hides them, so they are detached
        ' from any previous download tab before the tabs are cleared below.
        WebBrowser1.Parent = Me
        LblNavigate.Parent = Me
        WebBrowser1.Dock = DockStyle.Fill
        LblNavigate.Dock = DockStyle.Fill

        TabControl1.Controls.Clear()
        SaveSettingsKey = l_SaveSettingsKey

        ' A Nothing result creates no folder tabs; the download tab can still be added.
        Dim l_aSubFolders() As String = GetSubFolders(BrowsePath)

        RootDir = BrowsePath
        If l_aSubFolders Is Nothing = False Then
            Dim TabPage1 As TabPage
            For Indx As Integer = 0 To UBound(l_aSubFolders)
                TabPage1 = New TabPage
                ' Text is padded with spaces for display, while Tag keeps the bare folder name
                ' that RefreshThumbList appends to RootDir.
                TabPage1.Text = " " & l_aSubFolders(Indx) & "     "
                TabPage1.Tag = l_aSubFolders(Indx)
                TabPage1.ImageIndex = 0
                TabControl1.Controls.Add(TabPage1)
                TabPage1 = Nothing
            Next
        End If
        If l_ShowDownloadMoreTab Then
            Dim TabPage1 As New TabPage
            TabPage1.Text = " " & l_DonwlodTabText & "      "
            ' This Tag value is what the tab selection handler checks, so a subfolder with the
            ' same name would also be treated as the download tab.
            TabPage1.Tag = "DownloadTab"
            TabPage1.Name = "DownloadTab"
            TabPage1.ImageIndex = 1
            TabControl1.Controls.Add(TabPage1)

            ' The browser and label now live inside the download tab, but they stay hidden until
            ' the tab is selected and navigation completes.
            LblNavigate.Parent = TabPage1
            WebBrowser1.Parent = TabPage1
            TabPage1 = Nothing
            DonwlodTabURL = l_DonwlodTabURL
        End If
        ' Settings are restored first so ActiveDir can select the saved tab, then whichever tab is
        ' selected is loaded, and only then is saving re-enabled.
        LoadDialogSettings()
        RefreshThumbList()
        OnLoadDialog = False
    End Sub

    Public Sub BrowserPPPWebItemsDir(ByVal l_PPPWebTypeID As PPPWebTypesMisc.PPPWebType, ByVal l_ProductRootURL As String, Optional ByVal l_SaveSettingsKey As String = "")
        BrowserMode = "BrowserPPPWebItemsDirectory"
        m_ProductRootURL = l_ProductRootURL

        ' Subcategories are fetched before OnLoadDialog is set, using the root URL just stored for
        ' later refreshes.
        Dim l_records As List(Of ClsVObjDataField) = PPPWebTypesMisc.GetPPPWebTypeSubCategories(l_PPPWebTypeID, m_ProductRootURL)
        OnLoadDialog = True
        WebBrowser1.Visible = False
        LblNavigate.Visible = False
        WebBrowser1.Parent = Me
        LblNavigate.Parent = Me
        WebBrowser1.Dock = DockStyle.Fill
        LblNavigate.Dock = DockStyle.Fill


        TabControl1.Controls.Clear()
        SaveSettingsKey = l_SaveSettingsKey

        If l_records Is Nothing = False Then
            Dim TabPage1 As TabPage
            For Indx As Integer = 0 To l_records.Count - 1
                TabPage1 = New TabPage
                TabPage1.Text = " " & l_records(Indx).FieldName & "     "
                ' Tag holds FieldValue, which RefreshThumbList passes through CInt, so it must
                ' convert to an integer.
                TabPage1.Tag = l_records(Indx).FieldValue
                TabPage1.ImageIndex = 0
                TabControl1.Controls.Add(TabPage1)
                TabPage1 = Nothing
            Next
        End If

        LoadDialogSettings()
        RefreshThumbList()
        OnLoadDialog = False
    End Sub

    ''' <summary>
    ''' One thumbnail view and toolstrip are shared by all tabs and are re-parented into the
    ''' selected tab on each refresh. For example, with RootDir "C:\T" and a selected tab Tag of
    ''' "Cards", the local mode loads "C:\T\Cards".
    ''' </summary>
    Public Sub RefreshThumbList()
        If TabControl1.Controls.Count > 0 Then
            If TabControl1.SelectedTab Is Nothing = False Then
                SolmeBexThumbMultiView1.Parent = TabControl1.SelectedTab
                If BrowserMode = "BrowserLocalDirectory" Then SolmeBexThumbMultiView1.ViewDirThubms(RootDir & "\" & TabControl1.SelectedTab.Tag, l_ThumbFilter, -1, -1)
                If BrowserMode = "BrowserPPPWebItemsDirectory" Then SolmeBexThumbMultiView1.ViewPPPWebItemsDirThubms(CInt(TabControl1.SelectedTab.Tag), m_ProductRootURL, -1, -1, "")
                SolmeBexThumbMultiView1.Visible = True
                ToolStrip1.Parent = TabControl1.SelectedTab
                ToolStrip1.Visible = True
            Else
                SolmeBexThumbMultiView1.Visible = False
                ToolStrip1.Visible = False
            End If
            ' Saves the current tab and size after every refresh that has tabs; this does nothing
            ' while OnLoadDialog is True.
            SaveDialogSettings()
        Else
            SolmeBexThumbMultiView1.Visible = False
            ToolStrip1.Visible = False
        End If
    End Sub
#End Region
#Region "Events"
    Public Event SelectedIndexChanged(ByVal NewSelectedIndex As Integer)
    Public Event NewTabSelected(ByVal NewSelectedIndex As Integer)
    Public Event BrowserThumbDoubleClick()
#End Region
#Region "Controls Events"
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Selecting the download tab navigates again each time and shows the label until the
        ' Navigated handler swaps in the browser; NewTabSelected is raised for every tab,
        ' including this one.
        If TabControl1.SelectedTab IsNot Nothing AndAlso TabControl1.SelectedTab.Tag = "DownloadTab" Then
            LblNavigate.Visible = True
            WebBrowser1.Navigate(DonwlodTabURL)
        Else
            RefreshThumbList()
        End If
        RaiseEvent NewTabSelected(TabControl1.SelectedIndex)
    End Sub

    Private Sub TSBtnSmallThumbs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnSmallThumbs.Click
        ViewThumbSize = FixedThumbSize.Thumb_Small
    End Sub
    Private Sub TSBtnMediumThumbs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnMediumThumbs.Click
        ViewThumbSize = FixedThumbSize.Thumb_Medium
    End Sub
    Private Sub TSBtnLargeThumbs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnLargeThumbs.Click
        ViewThumbSize = FixedThumbSize.Thumb_Large
    End Sub

    ''' <summary>
    ''' The setter always resets the three button checks; a value other than the three sizes leaves
    ''' every button unchecked but is still applied.
    ''' </summary>
    Public Property ViewThumbSize() As FixedThumbSize
        Get
            Return l_ViewThumbSize
        End Get
        Set(ByVal value As FixedThumbSize)
            TSBtnSmallThumbs.Checked = False
            TSBtnMediumThumbs.Checked = False
            TSBtnLargeThumbs.Checked = False
            Select Case value
                Case FixedThumbSize.Thumb_Small
                    TSBtnSmallThumbs.Checked = True
                Case FixedThumbSize.Thumb_Medium
                    TSBtnMediumThumbs.Checked = True
                Case FixedThumbSize.Thumb_Large
                    TSBtnLargeThumbs.Checked = True
            End Select

            If l_ViewThumbSize <> value Then
                l_ViewThumbSize = value
                SolmeBexThumbMultiView1.SetThumbSize(value, value, True)
                SaveDialogSettings()
            End If
        End Set
    End Property

    Private Sub TSBtnRefreshThumbs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnRefreshThumbs.Click
        RefreshThumbList()
    End Sub

    ''' <summary>
    ''' Get returns the selected tab's Tag (a folder name, category value or "DownloadTab"), or ""
    ''' when there is no tab or selection. Set selects the first tab with a matching Tag and leaves
    ''' the selection unchanged when none matches.
    ''' </summary>
    Public Property ActiveDir() As String
        Get
            If TabControl1.Controls.Count > 0 Then
                If TabControl1.SelectedTab Is Nothing = False Then
                    Return TabControl1.SelectedTab.Tag
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            If TabControl1.Controls.Count > 0 Then
                For Each TabItem As TabPage In TabControl1.Controls
                    If TabItem.Tag = value Then
                        TabControl1.SelectedTab = TabItem
                        Exit For
                    End If

                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Removes the whole settings section for this key; any error is ignored, for example when
    ''' nothing was ever saved.
    ''' </summary>
    Public Sub ResetDialogSavedSettings()
        If SaveSettingsKey <> "" Then
            Try
                DeleteSetting(RegKeyBrandUser, "SolmeBexTemplatesBrowser." & SaveSettingsKey)
            Catch ex As Exception

            End Try

        End If
    End Sub
    Private Sub LoadDialogSettings()
        If SaveSettingsKey <> "" Then
            Try
                ' The current value is passed as the default, so a missing entry leaves it
                ' unchanged. Any exception skips the remaining restore, so a failure on ActiveDir
                ' also leaves the thumb size unrestored.
                ActiveDir = GetSetting(RegKeyBrandUser, "SolmeBexTemplatesBrowser." & SaveSettingsKey, "Me.ActiveDir", ActiveDir)
                ' The size is stored as text and converted back to the enum implicitly; text that
                ' cannot be converted lands in the silent catch.
                ViewThumbSize = GetSetting(RegKeyBrandUser, "SolmeBexTemplatesBrowser." & SaveSettingsKey, "Me.ViewThumbSize", ViewThumbSize)
            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub SaveDialogSettings()
        ' Needs both a settings key and a finished load; the values are written under the same
        ' section that LoadDialogSettings reads.
        If SaveSettingsKey <> "" And OnLoadDialog = False Then
            SaveSetting(RegKeyBrandUser, "SolmeBexTemplatesBrowser." & SaveSettingsKey, "Me.ActiveDir", ActiveDir)
            SaveSetting(RegKeyBrandUser, "SolmeBexTemplatesBrowser." & SaveSettingsKey, "Me.ViewThumbSize", ViewThumbSize)
        End If

    End Sub
    
#End Region
#Region "Properties"
    Public ReadOnly Property SelectedImageInfo() As SolmeBexThubmView_FileInfo
        Get
            Return SolmeBexThumbMultiView1.SelectedImageInfo
        End Get
    End Property
    Public ReadOnly Property SelectedFilePath() As String
        Get
            Return SolmeBexThumbMultiView1.SelectedFilePath
        End Get
    End Property

    Public ReadOnly Property SelectedOptionalPPPItemWebInfo() As PPPWebTypesMisc.PPPWebItem
        Get
            Return SolmeBexThumbMultiView1.SelectedOptionalPPPItemWebInfo
        End Get
    End Property

    Public Property BGColor() As Color
        Get
            Return Me.BackColor
        End Get
        Set(ByVal value As Color)
            Me.BackColor = value
            ' Keeps the thumbnail view's background in step with the control's own.
            SolmeBexThumbMultiView1.BGColor = value
        End Set
    End Property

    Public Property TabStyleAppearance() As TabAppearance
        Get
            Return TabControl1.Appearance
        End Get
        Set(ByVal value As TabAppearance)
            TabControl1.Appearance = value
        End Set
    End Property


    ''' <summary>
    ''' Set only by BrowserPPPWebItemsDir and used on every refresh in that mode.
    ''' </summary>
    Private m_ProductRootURL As String
    ''' <summary>
    ''' Passes straight through to the thumbnail view, so it indexes the items of the currently
    ''' loaded tab.
    ''' </summary>
    Public Property SelectedIndex() As Integer
        Get
            Return SolmeBexThumbMultiView1.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            SolmeBexThumbMultiView1.SelectedIndex = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Forwards the thumbnail view's selection change unchanged to the host.
    ''' </summary>
    Private Sub SolmeBexThumbMultiView1_SelectedIndexChanged(ByVal NewSelectedIndex As Integer) Handles SolmeBexThumbMultiView1.SelectedIndexChanged
        RaiseEvent SelectedIndexChanged(NewSelectedIndex)
    End Sub

    ''' <summary>
    ''' Runs when navigation finishes; this is the only place where the download tab's browser is
    ''' made visible.
    ''' </summary>
    Private Sub WebBrowser1_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles WebBrowser1.Navigated
        LblNavigate.Visible = False
        WebBrowser1.Visible = True

    End Sub

    ''' <summary>
    ''' Forwards a thumbnail double-click to the host without arguments; the host reads the Selected
    ''' properties to find the item.
    ''' </summary>
    Private Sub SolmeBexThumbMultiView1_ThumbDoubleClick() Handles SolmeBexThumbMultiView1.ThumbDoubleClick
        RaiseEvent BrowserThumbDoubleClick()
    End Sub

End Class
