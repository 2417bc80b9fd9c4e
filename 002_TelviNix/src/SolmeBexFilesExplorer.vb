''' <summary>
''' A user control that lets the user browse either a local folder tree or a list of cloud
''' sub-folders, and shows the thumbnails of the chosen folder in SolmeBexThumbMultiView1.
''' BrowseFilesDir or BrowsePPPCloudDir sets BrowserMode and shows one of the two trees. A selection
''' in either tree loads thumbnails, and a thumbnail selection or double-click raises PreviewFile or
''' OpenFile to the host. For items whose path starts with "http", a premium check can block the
''' event and show the upgrade dialog instead. ViewThumbSize and ViewTree keep the thumb view, the
''' split panel and the toolbar checks in step.
''' </summary>
Public Class SolmeBexFilesExplorer
    ''' <summary>
    ''' Starts equal to the medium button's size, so a first click on that button changes nothing,
    ''' because the ViewThumbSize setter only acts on a new value.
    ''' </summary>
    Private l_ViewThumbSize As FixedThumbSize = FixedThumbSize.Thumb_Small100
    Private l_ViewTree As Boolean
    Private l_BrowserFilter As SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType = SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.All_SupportedGraphicsAndProjects
    ''' <summary>
    ''' Holds the cloud sub-folder names from the last BrowsePPPCloudDir call; Nothing means that
    ''' fetch failed.
    ''' </summary>
    Private PPPWebDirList As New List(Of String)
    ''' <summary>
    ''' ShellTreeView1_SelectionChanged loads thumbnails only while this equals
    ''' "BrowserLocalDirectory".
    ''' </summary>
    Private BrowserMode As String = ""
    ''' <summary>
    ''' Kept with the sub-category ID so node selection and refresh can query the same cloud source
    ''' again.
    ''' </summary>
    Private m_ProductRootURL As String = ""
    Private m_WebItemsSubCategoryID As Integer = 0
    Public Sub New()
        InitializeComponent()
        Me.SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
        ' Set through the property so the split panel and the toolbar button match the field from
        ' the start.
        Me.ViewTree = True
    End Sub
    Public Sub BrowseFilesDir(ByVal l_BrowseDir As String, _
                              Optional ByVal l_RootFolder As String = "", _
                              Optional ByVal BrowserFilter As SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType = SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.All_SupportedGraphicsAndProjects)
        ApplySkin(Me, True)
        ' Set before the tree is touched, because the selection handler ignores changes in any
        ' other mode.
        BrowserMode = "BrowserLocalDirectory"
        Me.SolmeBexThumbMultiView1.EnableDownloadMore = True
        Me.l_BrowserFilter = BrowserFilter
        ' An empty root leaves the tree's current root in place; a root the tree rejects falls
        ' back to the browse folder as root.
        If l_RootFolder <> "" Then
            Try
                Me.ShellTreeView1.RootFolder = l_RootFolder
            Catch ex As Exception
                Me.ShellTreeView1.RootFolder = l_BrowseDir
            End Try
        End If
        Me.ShellTreeView1.Refresh()
        Me.Refresh()
        ' The path selector shows the root, not the selected folder.
        Me.SolmeBexPathSelect1.Path = Me.ShellTreeView1.RootFolder
        Me.ShellTreeView1.SelectedFolder = l_BrowseDir
        Me.ShellTreeView1.Visible = True
        Me.TreeViewPPPCloudDir.Visible = False
    End Sub
    Public Sub BrowsePPPCloudDir(ByVal WebItemsSubCategoryID As Integer, _
                                 ByVal l_ProductRootURL As String)
        ApplySkin(Me, True)
        BrowserMode = "BrowserPPPWebItemsDirectory"
        Me.SolmeBexThumbMultiView1.EnableDownloadMore = False
        m_ProductRootURL = l_ProductRootURL
        m_WebItemsSubCategoryID = WebItemsSubCategoryID
        ' Clearing is guarded because a failed earlier fetch leaves the list as Nothing.
        If PPPWebDirList IsNot Nothing Then PPPWebDirList.Clear()
        PPPWebDirList = PPPWebTypesMisc.GetExtraSubSubCategoriesListForSubCategory(WebItemsSubCategoryID, l_ProductRootURL)
        ' A Nothing result is shown as a firewall message, and the cloud tree keeps its old nodes
        ' and visibility.
        If PPPWebDirList Is Nothing Then
            PPPWebTypesMisc.ShowFirewallMsg()
            Exit Sub
        End If
        Me.TreeViewPPPCloudDir.Nodes.Clear()
        Dim PPPCloudRootNode As TreeNode = Me.TreeViewPPPCloudDir.Nodes.Add("PPP Cloud")
        PPPCloudRootNode.ImageKey = "Cloud.png"
        ' With an empty list only the root node exists, and neither tree's visibility nor the
        ' selection changes.
        If PPPWebDirList.Count > 0 Then
            For Each sDir As String In PPPWebDirList
                Dim newnode As TreeNode = PPPCloudRootNode.Nodes.Add(sDir)
                ' The tag marks real folders, so AfterSelect and RefreseDirectory ignore the "PPP
                ' Cloud" root.
                newnode.Tag = "WebDirItem"
            Next
            PPPCloudRootNode.ExpandAll()
            Me.ShellTreeView1.Visible = False
            Me.TreeViewPPPCloudDir.Visible = True
            ' Setting SelectedNode raises AfterSelect, which loads the first folder's thumbnails.
            Me.TreeViewPPPCloudDir.SelectedNode = PPPCloudRootNode.Nodes(0)
            Me.TreeViewPPPCloudDir.Focus()
        End If
    End Sub
    Private Sub ShellTreeView1_SelectionChanged() Handles ShellTreeView1.SelectionChanged
        ' Skips the reload when the thumbnails already show this folder or the control is in cloud
        ' mode.
        If Me.SolmeBexThumbMultiView1.CurrentPath <> Me.ShellTreeView1.SelectedFolder And BrowserMode = "BrowserLocalDirectory" Then
            ' Stops any load in progress before a new folder is started.
            Me.SolmeBexThumbMultiView1.BreakBrowse()
            Me.SolmeBexThumbMultiView1.SetThumbSize(Me.l_ViewThumbSize, Me.l_ViewThumbSize, False)
            Me.SolmeBexThumbMultiView1.ViewDirThubms(Me.ShellTreeView1.SelectedFolder, Me.l_BrowserFilter, -1, -1)
            Me.SolmeBexThumbMultiView1.SelectedIndex = 0
            RaiseEvent SelectedPathChanged(Me.ShellTreeView1.SelectedFolder)
        End If
    End Sub
    Private Sub SolmeBexPathSelect1_PathChanged(ByVal NewPath As String) Handles SolmeBexPathSelect1.PathChanged
        ' Only the root and the visible tree change; BrowserMode stays as it was.
        Me.ShellTreeView1.RootFolder = NewPath
        Me.ShellTreeView1.Visible = True
        Me.TreeViewPPPCloudDir.Visible = False
    End Sub
    Private Sub TSBtnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnRefresh.Click
        RefreseDirectory()
    End Sub
    ''' <summary>
    ''' This reloads the selected cloud folder while the cloud tree is showing, and the shell tree's folder otherwise.
    ''' </summary>
    Public Sub RefreseDirectory()
        If Me.TreeViewPPPCloudDir.Visible Then
            ' A selected root node, or no selection, reloads nothing.
            If Not Me.TreeViewPPPCloudDir.SelectedNode Is Nothing AndAlso Me.TreeViewPPPCloudDir.SelectedNode.Tag = "WebDirItem" Then
                Me.SolmeBexThumbMultiView1.ViewPPPWebItemsDirThubms(m_WebItemsSubCategoryID, m_ProductRootURL, -1, -1, Me.TreeViewPPPCloudDir.SelectedNode.Text)
            End If
        Else
            Me.SolmeBexThumbMultiView1.ViewDirThubms(Me.ShellTreeView1.SelectedFolder, Me.l_BrowserFilter, -1, -1)
        End If
    End Sub
    Private Sub TSBtnSmallThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnSmallThumb.Click
        Me.ViewThumbSize = FixedThumbSize.Thumb_Small60
    End Sub
    Private Sub TSBtnMediumThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMediumThumb.Click
        Me.ViewThumbSize = FixedThumbSize.Thumb_Small100
    End Sub
    Private Sub TSBtnLargeThumb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnLargeThumb.Click
        Me.ViewThumbSize = FixedThumbSize.Thumb_Medium151
    End Sub
    Public Property ViewThumbSize() As FixedThumbSize
        Get
            Return Me.l_ViewThumbSize
        End Get
        Set(ByVal value As FixedThumbSize)
            ' Assigning the current size does nothing, not even a button re-check.
            If Me.l_ViewThumbSize <> value Then
                Me.l_ViewThumbSize = value
                ' ImageOnly is the default, which the small sizes keep; medium and large switch
                ' back to the captioned style. For example, Thumb_Small60 gives ImageOnly with
                ' only the small button checked.
                Me.SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.ImageOnly
                Me.TSBtnSmallThumb.Checked = False
                Me.TSBtnMediumThumb.Checked = False
                Me.TSBtnLargeThumb.Checked = False
                Select Case Me.l_ViewThumbSize
                    Case FixedThumbSize.Thumb_Small60, FixedThumbSize.Thumb_Small
                        Me.TSBtnSmallThumb.Checked = True
                    Case FixedThumbSize.Thumb_Small100, FixedThumbSize.Thumb_Medium
                        Me.SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
                        Me.TSBtnMediumThumb.Checked = True
                    Case FixedThumbSize.Thumb_Medium151, FixedThumbSize.Thumb_Large
                        Me.SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
                        Me.TSBtnLargeThumb.Checked = True
                End Select
                ' Existing thumbnails are resized to the new size in both directions.
                Me.SolmeBexThumbMultiView1.SetThumbSize(Me.l_ViewThumbSize, Me.l_ViewThumbSize, True)
            End If
        End Set
    End Property
    Private Sub TSBtnOpenStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnOpenStyle.Click
        ' LCase makes "HTTP" match too; local paths skip the check.
        If LCase(Me.SolmeBexThumbMultiView1.SelectedFilePath).StartsWith("http") Then
            ' Passes when the item is not premium-only, or when it is and the version type is
            ' premium and the subscription flag is 1. A premium-only item on another version shows
            ' the upgrade dialog, and OpenFile is not raised.
            If Not (Not Me.SolmeBexThumbMultiView1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly Or (Me.SolmeBexThumbMultiView1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly And relatedEXE_SoftwareVersionType = PhotoPosProVersionType.Premium_Version And relatedEXE_PremiumContentSubscriptionIsValid = 1)) Then
                relatedEXE_FrmMsmUpgradeToPremium.ShowDialog()
                Exit Sub
            End If
        End If
        RaiseEvent OpenFile(Me.SolmeBexThumbMultiView1.SelectedFilePath)
    End Sub
    Public Event PreviewFile(ByRef l_StylePath As String)
    Public Event OpenFile(ByRef l_StylePath As String)
    Public Event SelectedPathChanged(ByVal NewPath As String)

    Private Sub SolmeBexThumbMultiView1_SelectedIndexChanged(ByVal NewSelectedIndex As Integer) Handles SolmeBexThumbMultiView1.SelectedIndexChanged
        ' Same premium check as the open button, here gating PreviewFile.
        If LCase(Me.SolmeBexThumbMultiView1.SelectedFilePath).StartsWith("http") Then
            If Not (Not Me.SolmeBexThumbMultiView1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly Or (Me.SolmeBexThumbMultiView1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly And relatedEXE_SoftwareVersionType = PhotoPosProVersionType.Premium_Version And relatedEXE_PremiumContentSubscriptionIsValid = 1)) Then
                relatedEXE_FrmMsmUpgradeToPremium.ShowDialog()
                Exit Sub
            End If
        End If
        RaiseEvent PreviewFile(Me.SolmeBexThumbMultiView1.SelectedFilePath)
    End Sub
    Private Sub SolmeBexThumbMultiView1_ThumbDoubleClick() Handles SolmeBexThumbMultiView1.ThumbDoubleClick
        If LCase(Me.SolmeBexThumbMultiView1.SelectedFilePath).StartsWith("http") Then
            ' Same premium check, gating OpenFile on double-click.
            If Not (Not Me.SolmeBexThumbMultiView1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly Or (Me.SolmeBexThumbMultiView1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly And relatedEXE_SoftwareVersionType = PhotoPosProVersionType.Premium_Version And relatedEXE_PremiumContentSubscriptionIsValid = 1)) Then
                relatedEXE_FrmMsmUpgradeToPremium.ShowDialog()
                Exit Sub
            End If
        End If
        RaiseEvent OpenFile(Me.SolmeBexThumbMultiView1.SelectedFilePath)
    End Sub
    Public ReadOnly Property CurrentPath() As String
        Get
            ' Returns the shell tree's folder even while the cloud tree is shown.
            Return Me.ShellTreeView1.SelectedFolder
        End Get
    End Property
    Public Sub ForceRefreshNextBrowse()
        Me.SolmeBexThumbMultiView1.ForceRefreshNextBrowse()
    End Sub
    Public Sub BreakBrowse()
        Me.SolmeBexThumbMultiView1.BreakBrowse()
    End Sub
    ''' <summary>
    ''' Passes on the thumb view's flag unchanged.
    ''' </summary>
    Public ReadOnly Property LastBrowseBreacked() As Boolean
        Get
            Return Me.SolmeBexThumbMultiView1.LastBrowseBreacked
        End Get
    End Property
    Public Property ViewTree() As Boolean
        Get
            Return Me.l_ViewTree
        End Get
        Set(ByVal value As Boolean)
            Me.l_ViewTree = value
            ' Collapsing Panel1 hides whichever tree is shown there.
            Me.SplitContainer1.Panel1Collapsed = Not Me.l_ViewTree
            Me.TSBtnShowTree.Checked = Me.l_ViewTree
        End Set
    End Property
    Private Sub TSBtnShowTree_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnShowTree.Click
        ' Inverts the button's current check; the setter then sets the check to match.
        Me.ViewTree = Not Me.TSBtnShowTree.Checked
    End Sub


    Public ReadOnly Property SelectedImageInfo() As SolmeBexThubmView_FileInfo
        Get
            Return Me.SolmeBexThumbMultiView1.SelectedImageInfo
        End Get
    End Property
    Public ReadOnly Property SelectedFilePath() As String
        Get
            Return Me.SolmeBexThumbMultiView1.SelectedFilePath
        End Get
    End Property

    Private Sub TSBtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnDelete.Click
        DeleteSelectedFile()
    End Sub
    ''' <summary>
    ''' Only a file that exists on disk is offered for deletion, so a cloud URL just leads to a
    ''' refresh.
    ''' </summary>
    Public Sub DeleteSelectedFile()
        Try
            If Microsoft.VisualBasic.FileIO.FileSystem.FileExists(Me.SelectedFilePath) Then
                Dim res As Microsoft.VisualBasic.MsgBoxResult = MsgBox("Are you sure you want to delete the file(s)?", MsgBoxStyle.YesNo)
                If res = Microsoft.VisualBasic.MsgBoxResult.Yes Then
                    ' The shell dialogs are shown and the file goes to the recycle bin; cancelling
                    ' them throws, which ends the method without a refresh.
                    Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(Me.SelectedFilePath, FileIO.UIOption.AllDialogs, FileIO.RecycleOption.SendToRecycleBin)
                End If
            End If
            ' Runs even when the user answered No.
            RefreseDirectory()
        Catch ex As Exception

        End Try
    End Sub
    Public Property EnableDownloadMore() As Boolean
        Get
            Return Me.SolmeBexThumbMultiView1.EnableDownloadMore
        End Get
        Set(ByVal value As Boolean)
            Me.SolmeBexThumbMultiView1.EnableDownloadMore = value
        End Set
    End Property
    Public Property DownloadMoreLink() As String
        Get
            Return Me.SolmeBexThumbMultiView1.DownloadMoreLink
        End Get
        Set(ByVal value As String)
            Me.SolmeBexThumbMultiView1.DownloadMoreLink = value
        End Set
    End Property

    Private Sub BtnGetFromServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGetFromServer.Click
        ' Shows the cloud tree with whatever nodes it last held; no fetch happens here.
        Me.TreeViewPPPCloudDir.Visible = True
        Me.ShellTreeView1.Visible = False
    End Sub

    Private Sub TreeViewPPPCloudDir_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewPPPCloudDir.AfterSelect
        If Not Me.TreeViewPPPCloudDir.SelectedNode Is Nothing Then
            ' Only tagged folder nodes load; the node text is passed as the sub-folder name to the
            ' same source the last BrowsePPPCloudDir call stored.
            If Me.TreeViewPPPCloudDir.SelectedNode.Tag = "WebDirItem" Then
                Me.SolmeBexThumbMultiView1.BreakBrowse()
                ' Resets the thumb size before the new folder loads, as the shell tree handler
                ' does.
                Me.SolmeBexThumbMultiView1.SetThumbSize(Me.l_ViewThumbSize, Me.l_ViewThumbSize, False)
                Me.SolmeBexThumbMultiView1.ViewPPPWebItemsDirThubms(m_WebItemsSubCategoryID, m_ProductRootURL, -1, -1, Me.TreeViewPPPCloudDir.SelectedNode.Text)
                Me.SolmeBexThumbMultiView1.SelectedIndex = 0
            End If
        End If
    End Sub


End Class
