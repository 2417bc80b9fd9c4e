' A user control that keeps its own pattern texture, draws it into a picture box as a preview, and
' opens a popup browser for picking another one. InitControl must run first: it copies the
' caller's texture into the holder and stores the browse folder, root, mode and title that
' ShowBrowseTexturePatternDialog later passes to the browser. Open and preview events from the
' browser copy the chosen texture into the holder, redraw the preview, tick the checkbox without
' raising CheckedChanged, and pass the event on to the host. The browse folder field is written by
' the property, by the browser's path-change event and by the folder dialog.
Imports TelviNix.MdlPosStyler
Imports TelviNix.CGdiPDrawEngine
Public Class CtlPopupTextureSelector

    '1 Texture       ---- This will select both classic or pattern texture
    '2 Pattern       ---- This will select both pattern texture only
    Public Enum PopupTextureSelector_DialogMode As Integer
        ''' <summary>
        ''' ShowBrowseTexturePatternDialog maps 0 to SelectEditTexture and 1 to SelectEditPattern.
        ''' </summary>
        ModeTexture = 0
        ModePattern = 1
    End Enum

    '1 Texture       ---- This will select both classic or pattern texture
    '2 Pattern       ---- This will select both pattern texture only
    Private l_DialogViewMode As PopupTextureSelector_DialogMode

    ''' <summary>
    ''' Browse folder handed to the browser; set by InitControl, the CurrentBrowsePath setter, the
    ''' browser's SelectedPathChanged event and the folder dialog.
    ''' </summary>
    Private l_TextureDefBrowseDir As String
    ''' <summary>
    ''' Root folder handed to the browser; replaced by the folder chosen in the folder dialog.
    ''' </summary>
    Private l_TextureDefRoot As String
    ''' <summary>
    ''' When empty, the popup uses the caption "Texture/Pattern Select".
    ''' </summary>
    Private l_DailogTitle As String = ""
    Private l_ShaowUseTextureCheckbox As Boolean = True

    '*******************************************
    '*** Use texture Fields handler
    Private l_CtlTextureHolder As New Cls2010PatternTexture
    ''' <summary>
    ''' One browser instance is reused by every popup, so its path and selection carry over between
    ''' openings.
    ''' </summary>
    Private WithEvents l_TextureEditorSelector As New CtlTexturePatternBrowser
    ''' <summary>
    ''' Replaced by a new popup each time the dialog is shown.
    ''' </summary>
    Private WithEvents BrowserPopUp As FrmPosPopup

    ''' <summary>
    ''' Raised after the holder has been updated and the preview redrawn, so handlers already see
    ''' the new CurrentControlTexture.
    ''' </summary>
    Public Event PatternTexurteOpen(ByRef l_NewTexture As Cls2010PatternTexture)
    Public Event PatternTexturePreview(ByRef l_NewTexture As Cls2010PatternTexture)
    ''' <summary>
    ''' Raised only when the checkbox changes through its own CheckedChanged; code paths that set
    ''' the checkbox detach the handler first.
    ''' </summary>
    Public Event CheckedChanged()

    Private Sub CtlPopupTextureSelector_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub


    ''' <summary>
    ''' Init Control
    ''' </summary>
    ''' <param name="l_InitTexture">Output Init Texture</param>
    ''' <param name="l_TextureBrowseDir">Initial Browser Path</param>
    ''' <param name="l_RootFolder">Custom Root Path</param>
    ''' <param name="RefreshView">Force Refresh View</param>
    ''' <param name="DialogViewMode">Dialog View Mode (Texture or Pattern)</param>
    ''' <param name="DailogTitle">Dailog Title</param>
    Public Sub InitControl(ByRef l_InitTexture As Cls2010PatternTexture, ByVal l_TextureBrowseDir As String, Optional ByVal l_RootFolder As String = "", Optional ByVal RefreshView As Boolean = True, Optional ByVal DialogViewMode As CtlPopupTextureSelector.PopupTextureSelector_DialogMode = CtlPopupTextureSelector.PopupTextureSelector_DialogMode.ModeTexture, Optional ByVal DailogTitle As String = "")
        '================================================================================================
        'STEP 1 - Get Cloned Texture
        '================================================================================================
        If Not l_InitTexture Is Nothing Then
            ' The holder receives a copy, so later edits to the caller's object do not reach this
            ' control.
            l_InitTexture.ClonePattenTextureTo(l_CtlTextureHolder)
        Else
            ' On Nothing, the caller's variable gets a new empty texture, but the holder keeps
            ' whatever it held before.
            l_InitTexture = New Cls2010PatternTexture
        End If

        l_DialogViewMode = DialogViewMode
        ' Direct path selection in the browser is switched off on every init.
        Me.l_TextureEditorSelector.DirectPathSelectEnabled = False

        '================================================================================================
        'STEP 2 - Set Browse dir texture brsoe path
        '================================================================================================
        l_TextureDefBrowseDir = l_TextureBrowseDir
        l_TextureDefRoot = l_RootFolder
        l_DailogTitle = DailogTitle
        '================================================================================================
        'STEP 3 - Refresh View
        '================================================================================================
        If RefreshView Then RefreshControlView()
    End Sub

    ''' <summary>
    ''' Clicking either the button or the preview picture opens the browser.
    ''' </summary>
    Private Sub BtnSelect_Click(sender As Object, e As EventArgs) Handles BtnSelect.Click, Pic1.Click
        ShowBrowseTexturePatternDialog()
    End Sub

    Private Sub ShowBrowseTexturePatternDialog()
        '================================================================================================
        'STEP 1 - Load Texturte Editor and setup Control Texture
        '================================================================================================
        Select Case Me.l_DialogViewMode
            Case PopupTextureSelector_DialogMode.ModeTexture
                Me.l_TextureEditorSelector.SelectEditTexture(l_CtlTextureHolder, l_TextureDefBrowseDir, l_TextureDefRoot)
            Case PopupTextureSelector_DialogMode.ModePattern
                Me.l_TextureEditorSelector.SelectEditPattern(l_CtlTextureHolder, l_TextureDefBrowseDir, l_TextureDefRoot)
        End Select
        '================================================================================================
        'STEP 2 - Loading POPUP
        '================================================================================================
        Dim l_OldPopUp As FrmPosPopup = Me.BrowserPopUp
        Me.BrowserPopUp = Nothing
        ' IIf evaluates both branches; for example, an empty title yields the caption
        ' "Texture/Pattern Select".
        Me.BrowserPopUp = New FrmPosPopup(Me, Me.l_TextureEditorSelector, True, _
                                          True, IIf(l_DailogTitle = "", "Texture/Pattern Select", l_DailogTitle), _
                                          FormBorderStyle.SizableToolWindow)

        Me.BrowserPopUp.Show()
        If Not l_OldPopUp Is Nothing Then l_OldPopUp.Dispose()
    End Sub

    Private Sub l_TextureEditorSelector_OpenPatternTexurte(ByRef l_NewTexture As Cls2010PatternTexture) Handles l_TextureEditorSelector.OpenPatternTexurte
        ' Using a texture implies the checkbox is ticked; the handler is detached so the host does
        ' not also get CheckedChanged.
        If Me.ChkUseTexture.Checked = False Then
            RemoveHandler Me.ChkUseTexture.CheckedChanged, AddressOf ChkUseTexture_CheckedChanged
            Me.ChkUseTexture.Checked = True
            AddHandler Me.ChkUseTexture.CheckedChanged, AddressOf ChkUseTexture_CheckedChanged
        End If
        ' The holder is updated before the redraw and the event, so the preview and the host both
        ' see the chosen texture.
        l_NewTexture.ClonePattenTextureTo(l_CtlTextureHolder)
        RefreshControlView()
        RaiseEvent PatternTexurteOpen(l_NewTexture)
    End Sub

    ''' <summary>
    ''' Same flow as the open handler, but raises PatternTexturePreview instead.
    ''' </summary>
    Private Sub l_TextureEditorSelector_PreviewPatternTexture(ByRef l_NewTexture As Cls2010PatternTexture) Handles l_TextureEditorSelector.PreviewPatternTexture
        If Me.ChkUseTexture.Checked = False Then
            RemoveHandler Me.ChkUseTexture.CheckedChanged, AddressOf ChkUseTexture_CheckedChanged
            Me.ChkUseTexture.Checked = True
            AddHandler Me.ChkUseTexture.CheckedChanged, AddressOf ChkUseTexture_CheckedChanged
        End If
        l_NewTexture.ClonePattenTextureTo(l_CtlTextureHolder)
        RefreshControlView()
        RaiseEvent PatternTexturePreview(l_NewTexture)
    End Sub

    Private Sub RefreshControlView()
        ' A throwaway style set to custom pattern lets the holder's texture be drawn through the
        ' normal style renderer.
        Dim l_StyleHolder As New Cls2010Styles(True)
        l_StyleHolder.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Pattern
        l_CtlTextureHolder.ClonePattenTextureTo(l_StyleHolder.PosStyle_Pattern)

        ' The previous bitmap is disposed after being swapped out, so repeated refreshes do not
        ' pile up undisposed images.
        Dim l_OldImage As Image = Me.Pic1.Image
        ' The bitmap matches the picture box's current size; a zero width or height makes the
        ' Bitmap constructor throw.
        Me.Pic1.Image = New Bitmap(Me.Pic1.Width, Me.Pic1.Height, Imaging.PixelFormat.Format24bppRgb)
        If Not l_OldImage Is Nothing Then l_OldImage.Dispose()
        ' Paints the full bitmap from 0,0 with full stretch, so the pattern fills the whole
        ' preview.
        l_StyleHolder.SetPosStyler_Style_To_Bitmap(Me.Pic1.Image, 0, 0, Me.Pic1.Image.Width, Me.Pic1.Image.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default, False)
        Me.Pic1.Refresh()


    End Sub

#Region "Accessing Functions --  Splitter Distance"
    Public Property SplitterDistance As Integer
        Get
            Return Me.SplitContainer1.SplitterDistance
        End Get
        Set(value As Integer)
            Me.SplitContainer1.SplitterDistance = value
        End Set
    End Property
#End Region

#Region "Accessing Functions -- Caption and /or Check Value"
    Public Property Caption As String
        Get
            Return Me.ChkUseTexture.Text
        End Get
        Set(value As String)
            Me.ChkUseTexture.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored flag, not the checkbox's actual visibility; the setter also
    ''' collapses the checkbox panel when hidden.
    ''' </summary>
    Public Property ShowUseTextureCheckbox As Boolean
        Get
            Return Me.l_ShaowUseTextureCheckbox
        End Get
        Set(value As Boolean)
            Me.l_ShaowUseTextureCheckbox = value
            Me.ChkUseTexture.Visible = Me.l_ShaowUseTextureCheckbox
            Me.SplitContainer1.Panel1Collapsed = Not Me.l_ShaowUseTextureCheckbox
        End Set
    End Property

    Public Property UseTexture_Checked As Boolean
        Get
            Return Me.ChkUseTexture.Checked
        End Get
        Set(value As Boolean)
            ' Detaching the handler keeps a value set from code from raising CheckedChanged to the
            ' host.
            RemoveHandler ChkUseTexture.CheckedChanged, AddressOf ChkUseTexture_CheckedChanged
            Me.ChkUseTexture.Checked = value
            AddHandler ChkUseTexture.CheckedChanged, AddressOf ChkUseTexture_CheckedChanged
        End Set
    End Property

    Private Sub ChkUseTexture_CheckedChanged(sender As Object, e As EventArgs) Handles ChkUseTexture.CheckedChanged
        RaiseEvent CheckedChanged()
    End Sub

#End Region


#Region "UseTexure - Internal File browse path"
    ''' <summary>
    ''' Change the internal browse path
    ''' </summary>
    Public Property CurrentBrowsePath As String
        Get
            Return l_TextureDefBrowseDir
        End Get
        Set(value As String)
            ' A folder that does not exist, or any exception, leaves the path unchanged without
            ' notice.
            Try
                If FileIO.FileSystem.DirectoryExists(value) Then
                    l_TextureDefBrowseDir = value
                    l_TextureEditorSelector.CurrentPath = l_TextureDefBrowseDir
                End If
            Catch ex As Exception
                'Do nothing
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Keeps the field in step with the browser's navigation, so the next popup reopens at the last
    ''' folder visited.
    ''' </summary>
    Private Sub l_TextureEditorSelector_SelectedPathChanged(ByVal NewPath As String) Handles l_TextureEditorSelector.SelectedPathChanged
        l_TextureDefBrowseDir = NewPath
    End Sub

    Private Sub l_TextureEditorSelector_SelectPathClicked() Handles l_TextureEditorSelector.SelectPathClicked
        ' The popup is hidden so the modal folder dialog is not covered.
        If Me.BrowserPopUp.Visible Then Me.BrowserPopUp.Visible = False
        Dim l_BrowseFolderHolder As New FolderBrowserDialog
        l_BrowseFolderHolder.SelectedPath = l_TextureEditorSelector.CurrentPath
        ' On cancel, both the browse folder and the root keep their earlier values.
        If l_BrowseFolderHolder.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            l_TextureDefBrowseDir = l_BrowseFolderHolder.SelectedPath
            ' The chosen folder becomes both the browse folder and the root.
            l_TextureDefRoot = l_TextureDefBrowseDir
        End If
        ' The popup is rebuilt after a cancel too, as the hidden one is disposed.
        ShowBrowseTexturePatternDialog()
        l_BrowseFolderHolder = Nothing
    End Sub
#End Region

#Region "Accessing functions where all the Form Popups will be hide on Click [This will extend the AUTODropDown as false]"
    ''' <summary>
    ''' REadonly value Where popup form caught the focuse
    ''' </summary>
    Public ReadOnly Property TempCancelAutoDropDownHide As Boolean
        Get
            ' Before the first popup has been shown there is no popup, so this returns False.
            If Not Me.BrowserPopUp Is Nothing Then
                Return Me.BrowserPopUp.Visible
            Else
                Return False
            End If
        End Get
    End Property

#End Region

#Region "Accessing functions to get Current Conttrol Texture"

    Public ReadOnly Property CurrentControlTexture As Cls2010PatternTexture
        Get
            ' Returns the live holder; changes made through it by the caller also change what the
            ' next refresh and browser opening use.
            Return Me.l_CtlTextureHolder
        End Get
    End Property

#End Region


End Class
