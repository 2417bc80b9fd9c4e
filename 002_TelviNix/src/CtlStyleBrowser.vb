' A user control for browsing style files, either in a local folder tree or in a list of cloud
' subcategories fetched by category ID. It shows them as thumbnails in SolmeBexThumbMultiView1 and
' raises events so the hosting form can open, preview, edit or create a style, or go back.
' BrowseStyleDir and BrowsePPPCloudDir pick the source by showing one of the two trees, and the
' selected node or folder then decides what the thumbnail view loads. Before a style whose path
' starts with "http" can be opened, previewed or edited, it must pass a premium check; if it
' fails, an upgrade dialog appears and no event is raised.
Option Explicit On
Imports System.IO


Public Class CtlStyleBrowser

    Public Event OpenStyle(ByRef l_StylePath As String)
    Public Event PreviewStyle(ByRef l_StylePath As String)
    Public Event GoBack()
    Public Event SelectedPathChanged(ByVal NewPath As String)
    Public Event EditStyle(ByVal StylePath As String)
    Public Event CreatNewStyle()


    ''' <summary>
    ''' Set only by the first BrowseStyleDir call, so the skin is applied once there. Until then,
    ''' ShellTreeView1 selection changes load no thumbnails.
    ''' </summary>
    Private l_ControlWasInit As Boolean = False
    ''' <summary>
    ''' Starts at Thumb_Small40, the size that the Medium toolbar button stands for.
    ''' </summary>
    Private l_ViewThumbSize As FixedThumbSize = FixedThumbSize.Thumb_Small40

    ''' <summary>
    ''' Cloud sub-subcategory names, one tree node each, rebuilt on every BrowsePPPCloudDir call.
    ''' </summary>
    Dim PPPWebDirList As List(Of String) = New List(Of String)
    ''' <summary>
    ''' Records which browse method ran last, as one of two literal strings.
    ''' </summary>
    Dim BrowserMode As String = ""
    ''' <summary>
    ''' Kept from the last BrowsePPPCloudDir call so that node selection and RefreseDirectory reload
    ''' the same category.
    ''' </summary>
    Dim m_ProductRootURL As String = ""
    Dim m_WebItemsSubCategoryID As Integer = 0

    ''' <summary>
    ''' StandardLook hides the Back button. StylePickerDropDownLook shows it and makes the Edit
    ''' button image-only.
    ''' </summary>
    Public Enum StyleBrowser_InterfaceType
        StandardLook = 0
        StylePickerDropDownLook
    End Enum
    Private l_InterfaceMode As StyleBrowser_InterfaceType

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.ImageOnly
        ' Setting these through their property setters, not the fields, makes the toolbar and the
        ' split panel match the defaults from the start.
        Me.InterfaceMode = StyleBrowser_InterfaceType.StandardLook
        Me.ViewTree = True
    End Sub

    ''' <summary>
    ''' Loads no thumbnails itself. They are loaded by ShellTreeView1_SelectionChanged when the tree
    ''' reports the new selected folder.
    ''' </summary>
    Public Sub BrowseStyleDir(ByVal l_BrowseDir As String, Optional ByVal l_RootFolder As String = "")
        If l_ControlWasInit = False Then
            l_ControlWasInit = True
            Call ApplySkin(Me, True)
        End If


        BrowserMode = "BrowserLocalDirectory"

        ' The download-more link is offered only for local browsing; BrowsePPPCloudDir turns it
        ' off.
        SolmeBexThumbMultiView1.EnableDownloadMore = True
        SolmeBexThumbMultiView1.DownloadMoreLink = Glbl_ProductMainRouterURL & "?NavigatationID=DownlodMoreStuff" & "&Param1=Styles"

        If l_RootFolder <> "" Then
            Try
                ShellTreeView1.RootFolder = l_RootFolder
            Catch ex As Exception
                ' If the requested root is rejected, the folder being browsed becomes the root
                ' instead.
                ShellTreeView1.RootFolder = l_BrowseDir
            End Try
        End If

        ShellTreeView1.Refresh()
        Me.Refresh()

        ' The path selector shows the tree's root, not the selected folder.
        SolmeBexPathSelect1.Path = ShellTreeView1.RootFolder

        ' Set after the root so that the folder is selected within the new root.
        ShellTreeView1.SelectedFolder = l_BrowseDir
        ShellTreeView1.Visible = True
        TreeViewPPPCloudDir.Visible = False

    End Sub

    ''' <summary>
    ''' Unlike BrowseStyleDir, this applies the skin on every call and never sets l_ControlWasInit.
    ''' </summary>
    Public Sub BrowsePPPCloudDir(ByVal WebItemsSubCategoryID As Integer, ByVal l_ProductRootURL As String)
        Dim Node As TreeNode

        Call ApplySkin(Me, True)

        BrowserMode = "BrowserPPPWebItemsDirectory"

        SolmeBexThumbMultiView1.EnableDownloadMore = False

        m_ProductRootURL = l_ProductRootURL
        m_WebItemsSubCategoryID = WebItemsSubCategoryID

        If PPPWebDirList IsNot Nothing Then PPPWebDirList.Clear()
        PPPWebDirList = GetExtraSubSubCategoriesListForSubCategory(WebItemsSubCategoryID, l_ProductRootURL)
        ' A Nothing list means the category fetch failed. A message is shown, and the tree and
        ' visibility stay as they were.
        If PPPWebDirList Is Nothing Then
            ShowFirewallMsg()
            Exit Sub
        End If
        TreeViewPPPCloudDir.Nodes.Clear()

        ' The root node has no tag. Only the children tagged "WebDirItem" are treated as loadable
        ' by AfterSelect and RefreseDirectory.
        Node = TreeViewPPPCloudDir.Nodes.Add("PPP Cloud")
        Node.ImageKey = "Cloud.png"
        ' With an empty list, the tree holds only the root node and is not made visible, so the
        ' local tree stays on screen if it was showing.
        If PPPWebDirList.Count > 0 Then
            For Each S As String In PPPWebDirList
                Node.Nodes.Add(S).Tag = "WebDirItem"
            Next
            Node.ExpandAll()

            ShellTreeView1.Visible = False
            TreeViewPPPCloudDir.Visible = True
            ' Setting SelectedNode raises AfterSelect, which loads thumbnails for the first
            ' subcategory.
            TreeViewPPPCloudDir.SelectedNode = Node.Nodes(0)
            TreeViewPPPCloudDir.Focus()
        End If

    End Sub


    Private Sub ShellTreeView1_SelectionChanged() Handles ShellTreeView1.SelectionChanged
        If l_ControlWasInit = True Then
            ' Skips the reload when the thumbnail view already shows this folder. Otherwise it
            ' stops any running browse, reloads styles only, selects the first thumb and tells the
            ' host.
            If SolmeBexThumbMultiView1.CurrentPath <> ShellTreeView1.SelectedFolder Then
                SolmeBexThumbMultiView1.BreakBrowse()
                SolmeBexThumbMultiView1.SetThumbSize(l_ViewThumbSize, l_ViewThumbSize, False)
                SolmeBexThumbMultiView1.ViewDirThubms(ShellTreeView1.SelectedFolder, SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.StylesOnly, -1, -1)
                SolmeBexThumbMultiView1.SelectedIndex = 0
                RaiseEvent SelectedPathChanged(ShellTreeView1.SelectedFolder)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Re-roots the local tree and switches back to it from the cloud tree.
    ''' </summary>
    Private Sub SolmeBexPathSelect1_PathChanged(ByVal NewPath As String) Handles SolmeBexPathSelect1.PathChanged
        ShellTreeView1.RootFolder = NewPath
        ShellTreeView1.Visible = True
        TreeViewPPPCloudDir.Visible = False
    End Sub

    Private Sub TSBtnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnRefresh.Click
        RefreseDirectory()
    End Sub


    Private Sub TSBtnSmallThumb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnSmallThumb.Click
        ViewThumbSize = FixedThumbSize.Thumb_Small20
    End Sub
    Private Sub TSBtnMediumThumb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnMediumThumb.Click
        ViewThumbSize = FixedThumbSize.Thumb_Small40
    End Sub
    Private Sub TSBtnLargeThumb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnLargeThumb.Click
        ViewThumbSize = FixedThumbSize.Thumb_Small60
    End Sub

    ''' <summary>
    ''' The setter does nothing when the size is unchanged. Otherwise it unchecks all three buttons
    ''' and checks the one matching the new size. For example, Thumb_Large checks Large and switches
    ''' to the framed view with captions, and a later Thumb_Small20 resets the view to image-only.
    ''' </summary>
    Public Property ViewThumbSize() As FixedThumbSize
        Get
            Return l_ViewThumbSize
        End Get
        Set(ByVal Value As FixedThumbSize)
            If l_ViewThumbSize <> Value Then
                l_ViewThumbSize = Value
                SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.ImageOnly

                TSBtnSmallThumb.Checked = False
                TSBtnMediumThumb.Checked = False
                TSBtnLargeThumb.Checked = False

                Select Case l_ViewThumbSize
                    Case FixedThumbSize.Thumb_Small20, FixedThumbSize.Thumb_Small : TSBtnSmallThumb.Checked = True
                    Case FixedThumbSize.Thumb_Small40, FixedThumbSize.Thumb_Medium : TSBtnMediumThumb.Checked = True
                    Case FixedThumbSize.Thumb_Small60, FixedThumbSize.Thumb_Large

                        SolmeBexThumbMultiView1.ControlViewStyle = SolmeBexThubmViewExtended.ViewStyle.StandardView_ImageFrameCaption
                        TSBtnLargeThumb.Checked = True
                End Select
                SolmeBexThumbMultiView1.SetThumbSize(l_ViewThumbSize, l_ViewThumbSize, True)
            End If
        End Set
    End Property

    Private Sub TSBtnOpenStyle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnOpenStyle.Click
        If (LCase(SolmeBexThumbMultiView1.SelectedFilePath).StartsWith("http")) Then
            ' And binds tighter than Or, so access is allowed when the item is not premium-only,
            ' or when it is premium-only with the premium version and a valid subscription (value
            ' 1). Anything else shows the upgrade dialog and raises nothing.
            If Not (Not SolmeBexThumbMultiView1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly Or SolmeBexThumbMultiView1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly And relatedEXE_SoftwareVersionType = PhotoPosProVersionType.Premium_Version And relatedEXE_PremiumContentSubscriptionIsValid = 1) Then
                relatedEXE_FrmMsmUpgradeToPremium.ShowDialog() : Exit Sub
            End If
        End If
        RaiseEvent OpenStyle(SolmeBexThumbMultiView1.SelectedFilePath)
    End Sub

    ''' <summary>
    ''' Runs on each selection change, so the same premium check happens on every browse to a
    ''' premium web item.
    ''' </summary>
    Private Sub SolmeBexThumbMultiView1_SelectedIndexChanged(ByVal NewSelectedIndex As Integer) Handles SolmeBexThumbMultiView1.SelectedIndexChanged
        If (LCase(SolmeBexThumbMultiView1.SelectedFilePath).StartsWith("http")) Then
            If Not (Not SolmeBexThumbMultiView1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly Or SolmeBexThumbMultiView1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly And relatedEXE_SoftwareVersionType = PhotoPosProVersionType.Premium_Version And relatedEXE_PremiumContentSubscriptionIsValid = 1) Then
                relatedEXE_FrmMsmUpgradeToPremium.ShowDialog() : Exit Sub
            End If
        End If
        RaiseEvent PreviewStyle(SolmeBexThumbMultiView1.SelectedFilePath)
        ' Lets pending window messages be processed after the host has handled the preview.
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' A double-click behaves like the Open button.
    ''' </summary>
    Private Sub SolmeBexThumbMultiView1_ThumbDoubleClick() Handles SolmeBexThumbMultiView1.ThumbDoubleClick
        If (LCase(SolmeBexThumbMultiView1.SelectedFilePath).StartsWith("http")) Then
            If Not (Not SolmeBexThumbMultiView1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly Or SolmeBexThumbMultiView1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly And relatedEXE_SoftwareVersionType = PhotoPosProVersionType.Premium_Version And relatedEXE_PremiumContentSubscriptionIsValid = 1) Then
                relatedEXE_FrmMsmUpgradeToPremium.ShowDialog() : Exit Sub
            End If
        End If
        RaiseEvent OpenStyle(SolmeBexThumbMultiView1.SelectedFilePath)
    End Sub

    ''' <summary>
    ''' Always reads the local tree, even while the cloud tree is showing.
    ''' </summary>
    Public ReadOnly Property CurrentPath() As String
        Get
            Return ShellTreeView1.SelectedFolder
        End Get
    End Property

    Public Sub ForceRefreshNextBrowse()
        SolmeBexThumbMultiView1.ForceRefreshNextBrowse()
    End Sub

    Public Sub BreakBrowse()
        SolmeBexThumbMultiView1.BreakBrowse()
    End Sub

    Public ReadOnly Property LastBrowseBreacked() As Boolean
        Get
            Return SolmeBexThumbMultiView1.LastBrowseBreacked
        End Get
    End Property

    ''' <summary>
    ''' The setter resets the standard look first and then applies the picker changes, so switching
    ''' back to StandardLook undoes them. The Open button stays hidden in both modes.
    ''' </summary>
    Public Property InterfaceMode() As StyleBrowser_InterfaceType
        Get
            Return l_InterfaceMode
        End Get
        Set(ByVal Value As StyleBrowser_InterfaceType)
            l_InterfaceMode = Value
            TSBtnBack.Visible = False
            TSBtnOpenStyle.Visible = False
            TSBtnOpenStyle.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            TSBtnEditStyle.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            TSBtnCreateNew.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText

            Select Case l_InterfaceMode
                Case StyleBrowser_InterfaceType.StylePickerDropDownLook
                    TSBtnBack.Visible = True
                    TSBtnEditStyle.DisplayStyle = ToolStripItemDisplayStyle.Image
            End Select
        End Set
    End Property

    Private Sub TSBtnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnBack.Click
        RaiseEvent GoBack()
    End Sub

    Dim l_ViewTree As Boolean

    Public Property ViewTree() As Boolean
        Get
            Return l_ViewTree
        End Get
        Set(ByVal Value As Boolean)
            l_ViewTree = Value
            ' Collapsing Panel1 hides the tree side of the split, leaving only the thumbnails.
            SplitContainer1.Panel1Collapsed = Not l_ViewTree
            TSBtnShowTree.Checked = l_ViewTree
        End Set
    End Property


    Private Sub TSBtnShowTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnShowTree.Click
        ' Inverts the button's current checked state; the ViewTree setter then writes it back.
        ViewTree = Not (TSBtnShowTree.Checked)
    End Sub

    Private Sub TSBtnEditStyle_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnEditStyle.Click
        If (LCase(SolmeBexThumbMultiView1.SelectedFilePath).StartsWith("http")) Then
            If Not (Not SolmeBexThumbMultiView1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly Or SolmeBexThumbMultiView1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly And relatedEXE_SoftwareVersionType = PhotoPosProVersionType.Premium_Version And relatedEXE_PremiumContentSubscriptionIsValid = 1) Then
                relatedEXE_FrmMsmUpgradeToPremium.ShowDialog() : Exit Sub
            End If
        End If
        RaiseEvent EditStyle(SolmeBexThumbMultiView1.SelectedFilePath)
    End Sub

    Private Sub TSBtnCreateNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnCreateNew.Click
        RaiseEvent CreatNewStyle()
    End Sub

    Private Sub TSBtnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBtnDelete.Click
        DeleteSelectedFile()
    End Sub

    ''' <summary>
    ''' Only a path that exists as a local file can be deleted, so a web item's URL just triggers a
    ''' refresh. The file goes to the recycle bin with the shell's dialogs.
    ''' </summary>
    Public Sub DeleteSelectedFile()

        Try
            If FileIO.FileSystem.FileExists(SelectedFilePath) Then
                If (MsgBox("Are you sure you want to delete the file(s)?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes) Then
                    ' If the user cancels the shell dialog, an exception is thrown and caught
                    ' below, so the refresh is skipped.
                    FileIO.FileSystem.DeleteFile(SelectedFilePath, FileIO.UIOption.AllDialogs, FileIO.RecycleOption.SendToRecycleBin)
                End If
            End If
            RefreseDirectory()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' This reloads the selected cloud folder while the cloud tree is showing, and the local tree's folder otherwise.
    ''' </summary>
    Public Sub RefreseDirectory()
        ' A selected root cloud node has no "WebDirItem" tag, so refreshing it loads nothing.
        If TreeViewPPPCloudDir.Visible Then
            If TreeViewPPPCloudDir.SelectedNode IsNot Nothing AndAlso TreeViewPPPCloudDir.SelectedNode.Tag = "WebDirItem" Then
                SolmeBexThumbMultiView1.ViewPPPWebItemsDirThubms(m_WebItemsSubCategoryID, m_ProductRootURL, -1, -1, TreeViewPPPCloudDir.SelectedNode.Text)
            End If
        Else
            ' Unlike the selection handler, this reload neither stops a running browse nor resets
            ' the selected thumb.
            SolmeBexThumbMultiView1.ViewDirThubms(ShellTreeView1.SelectedFolder, SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.StylesOnly, -1, -1)
        End If
    End Sub

    Public ReadOnly Property SelectedFilePath() As String
        Get
            Return SolmeBexThumbMultiView1.SelectedFilePath
        End Get
    End Property

    ''' <summary>
    ''' Only swaps which tree is visible. The cloud tree keeps whatever the last BrowsePPPCloudDir
    ''' call built, and it is empty if that method never ran.
    ''' </summary>
    Private Sub BtnGetFromServer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnGetFromServer.Click
        TreeViewPPPCloudDir.Visible = True
        ShellTreeView1.Visible = False
    End Sub

    Private Sub TreeViewPPPCloudDir_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeViewPPPCloudDir.AfterSelect

        If TreeViewPPPCloudDir.SelectedNode IsNot Nothing Then
            ' Before loading, any running browse is stopped and the current thumb size is
            ' reapplied. The node's text is passed as the sub-subcategory name.
            If TreeViewPPPCloudDir.SelectedNode.Tag = "WebDirItem" Then
                SolmeBexThumbMultiView1.BreakBrowse()
                SolmeBexThumbMultiView1.SetThumbSize(l_ViewThumbSize, l_ViewThumbSize, False)
                SolmeBexThumbMultiView1.ViewPPPWebItemsDirThubms(m_WebItemsSubCategoryID, m_ProductRootURL, -1, -1, TreeViewPPPCloudDir.SelectedNode.Text)
                SolmeBexThumbMultiView1.SelectedIndex = 0
            End If
        End If


    End Sub


End Class
