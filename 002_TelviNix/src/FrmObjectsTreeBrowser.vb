''' <summary>
''' Acts as a modal picker that lets a caller choose an object file from a local folder or a cloud
''' category and get back its path. A Browse function sets the title, points the embedded explorer
''' at a source, then blocks in ShowDialog until a button or the explorer's open event hides the
''' form. The shared l_BtnOK flag records whether the choice was confirmed, and the Browse function
''' returns the selected path only then, or an empty string otherwise.
''' </summary>
Public Class FrmObjectsTreeBrowser

#Region "Form Events"
    Private Sub FrmObjectsTreeBrowser_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call LoadFormSizeAndLocation(Me, True, True)
        Call ApplySkin(Me)
    End Sub

    Private Sub FrmObjectsTreeBrowser_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Call SaveFormSizeAndLocation(Me)
    End Sub
#End Region

#Region "Browse_Function"
    Public Function BrowseObjectsDir(ByVal l_BrowseDir As String, Optional ByVal l_RootFolder As String = "", Optional ByVal l_DialogTitle As String = "Objects Browser", Optional ByVal ObjectsFilter As SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType = SolmeBexThumbMultiView.ThumbMultiView_GraphicFilterType.PPP2ObjectsOnly, Optional ByVal l_EnableDownloadMore As Boolean = True, Optional ByVal l_DownloadMoreLink As String = "") As String
        Me.Text = l_DialogTitle
        Me.SolmeBexFilesExplorer1.BrowseFilesDir(l_BrowseDir, l_RootFolder, ObjectsFilter)
        Me.SolmeBexFilesExplorer1.EnableDownloadMore = l_EnableDownloadMore
        ' An empty link leaves the explorer's current DownloadMoreLink unchanged.
        If l_DownloadMoreLink <> "" Then Me.SolmeBexFilesExplorer1.DownloadMoreLink = l_DownloadMoreLink
        Me.ShowDialog()
        ' Hiding the form ends ShowDialog, so this runs after Cancel, Load or the explorer's open
        ' event.
        If l_BtnOK = True Then
            Return Me.SolmeBexFilesExplorer1.SelectedFilePath
        Else
            Return ""
        End If
    End Function

    Public Function BrowsePPPCloudObjectsDir(ByVal WebItemsSubCategoryID As Integer, ByVal l_ProductRootURL As String, Optional ByVal l_DialogTitle As String = "Objects Browser") As String
        Me.Text = l_DialogTitle
        Me.SolmeBexFilesExplorer1.BrowsePPPCloudDir(WebItemsSubCategoryID, l_ProductRootURL)
        Me.ShowDialog()
        If l_BtnOK = True Then
            Return Me.SolmeBexFilesExplorer1.SelectedFilePath
        Else
            Return ""
        End If
    End Function
#End Region

#Region "Form Controls Buttons"
    Private l_BtnOK As Boolean = False
    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        l_BtnOK = False
        Me.Hide()
    End Sub

    Private Sub BtnLoad_Click(sender As Object, e As EventArgs) Handles BtnLoad.Click
        ' LCase makes the prefix test case-insensitive, so both http and https paths count as web
        ' items and go through the premium check.
        If LCase(Me.SolmeBexFilesExplorer1.SelectedFilePath).StartsWith("http") = True Then
            ' Allowed when the item is not premium-only, or when the program is the Premium
            ' version with a subscription flag of 1.
            If (Not Me.SolmeBexFilesExplorer1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly) Or (Me.SolmeBexFilesExplorer1.SelectedImageInfo.OptionalRelatedPPPWebItem.PPPWebItemForPremiumOnly And relatedEXE_SoftwareVersionType = PhotoPosProVersionType.Premium_Version And relatedEXE_PremiumContentSubscriptionIsValid = 1) Then
                'OK
            Else
                ' The picker stays open and l_BtnOK is left unchanged.
                relatedEXE_FrmMsmUpgradeToPremium.ShowDialog()
                Exit Sub
            End If
        End If
        l_BtnOK = True
        Me.Hide()
    End Sub
#End Region

#Region "SolmeBexFilesExplorer1"
    ''' <summary>
    ''' The path argument is ignored, and the caller reads SelectedFilePath instead.
    ''' </summary>
    Private Sub SolmeBexFilesExplorer1_OpenFile(ByRef l_StylePath As String) Handles SolmeBexFilesExplorer1.OpenFile
        l_BtnOK = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Callers read this after a Browse function returns, to get details of the chosen item.
    ''' </summary>
    Public ReadOnly Property SelectedImageInfo() As SolmeBexThubmView_FileInfo
        Get
            Return Me.SolmeBexFilesExplorer1.SelectedImageInfo
        End Get
    End Property
#End Region

End Class
