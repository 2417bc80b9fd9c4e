''' <summary>
''' Wraps an inner thumbnail viewer with a caption label and a frame shape to form one selectable
''' tile. PreviewImageFile or PreviewPPPWebItem records the current item and sets the caption, and
''' can pass the item on to the inner viewer to draw. UpdateView positions the viewer and the
''' caption from the margins and ControlViewStyle, and it runs again on every resize and every
''' change to those settings. Clicks on the viewer or the caption are raised as this control's own
''' Click and DoubleClick. Selected swaps the frame and caption colors and restores the saved
''' background when the tile is deselected.
''' </summary>
Public Class SolmeBexThubmViewExtended


    Private l_MarginHor As Integer = 10
    Private l_MarginVer As Integer = 10
    Dim l_Selected As Boolean = False

    Dim l_CurFile As String

    Dim BeforeSelectBGColor As Color
    Dim l_CtlViewStyle As ViewStyle = ViewStyle.StandardView_ImageFrameCaption

    Public Sub PreviewImageFile(ByVal l_FilePath As String, Optional ByVal BGcolor As Color = Nothing, Optional ByVal RefreshThumb As Boolean = True)
        ' A Color is a structure, so an omitted argument arrives as its default value and falls
        ' back to this control's BackColor.
        If BGcolor = Nothing Then
            BGcolor = BackColor
        End If
        l_CurFile = l_FilePath
        LblFileName.Text = FileIO.FileSystem.GetName(l_FilePath)

        ' With RefreshThumb False, only the caption and CurFileName change, and the inner viewer
        ' keeps showing its previous image.
        If RefreshThumb Then
            SolmeBexThubmView1.PreviewFile(l_FilePath, BGcolor, True)
        End If

    End Sub

    Public Sub PreviewPPPWebItem(ByVal l_PPPWebItemInfo As PPPWebTypesMisc.PPPWebItem, Optional ByVal BGcolor As Color = Nothing, Optional ByVal RefreshThumb As Boolean = True, Optional ByVal l_ProductURL As String = "https://www.imageeditor.example")
        If BGcolor = Nothing Then
            BGcolor = BackColor
        End If

        ' CurFileName holds the absolute location built from the item's relative server path and
        ' the base under l_ProductURL; the same base is passed to the inner viewer below.
        l_CurFile = PPPWebTypesMisc.GetPPPWebItemAbsuloteURL(l_PPPWebItemInfo.PPPWebItemFileRelativeServerPath, l_ProductURL + "/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/PPP3WebRelateds/PPPWebTypes/PPPWebTypesData/")

        LblFileName.Text = l_PPPWebItemInfo.PPPWebItemName

        If RefreshThumb Then
            SolmeBexThubmView1.PreviewPPPWebItem(l_PPPWebItemInfo, BGcolor, True, l_ProductURL + "/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/PPP3WebRelateds/PPPWebTypes/PPPWebTypesData/")
        End If

    End Sub

    Public ReadOnly Property PrivewedImageInfo() As SolmeBexThubmView_FileInfo
        Get
            Return SolmeBexThubmView1.PrivewedImageInfo
        End Get
    End Property

    Public Property PrviewImageBmp() As Bitmap
        Get
            Return SolmeBexThubmView1.PicPreview.Image
        End Get
        Set(ByVal value As Bitmap)
            ' The assigned bitmap is cloned, so the caller can dispose its own copy without
            ' affecting the preview.
            SolmeBexThubmView1.PicPreview.Image = value.Clone
        End Set
    End Property

    Public ReadOnly Property CurFileName() As String
        Get
            Return l_CurFile
        End Get
    End Property

    Public Property MarginHorizontal() As Integer
        Get
            Return l_MarginHor
        End Get
        Set(ByVal value As Integer)
            l_MarginHor = value
            ' The margin is capped at 90% of half the width. For example, with Width 100 and a
            ' requested 60, the cap 0.9*100/2 = 45 is stored, so the two margins never use up the
            ' whole width.
            If l_MarginHor > 0.9 * Width / 2 Then
                l_MarginHor = 0.9 * Width / 2
            End If
            UpdateView()

        End Set
    End Property

    Public Property MarginVertical() As Integer
        Get
            Return l_MarginVer
        End Get
        Set(ByVal value As Integer)
            l_MarginVer = value
            If l_MarginVer > 0.9 * Height / 2 Then
                l_MarginVer = 0.9 * Height / 2
            End If

            UpdateView()
        End Set
    End Property

    Private Sub UpdateView()
        Select Case l_CtlViewStyle
            Case ViewStyle.StandardView_ImageFrameCaption
                Me.Margin = New Padding(2)
                RectangleShape1.Visible = True
                LblFileName.Visible = True


                ' This value is the gap in pixels between the bottom of the viewer and the
                ' caption, not the caption's height.
                Dim l_LblFileHeight As Integer = 3
                SolmeBexThubmView1.Left = l_MarginHor
                SolmeBexThubmView1.Top = l_MarginVer
                ' Math.Max keeps the viewer at least 1 pixel wide. For example, Width 120 and
                ' margin 10 give 100.
                SolmeBexThubmView1.Width = Math.Max(Width - 2 * l_MarginHor, 1)
                ' The caption's height is taken from the viewer. For example, Height 150, margin
                ' 10 and a 20-pixel label give 130 - 20 = 110, and the label's top is 10 + 110 + 3
                ' = 123.
                SolmeBexThubmView1.Height = Math.Max(Height - 2 * l_MarginVer, 1) - LblFileName.Height

                LblFileName.Left = l_MarginHor
                LblFileName.Top = SolmeBexThubmView1.Top + SolmeBexThubmView1.Height + l_LblFileHeight
                LblFileName.Width = SolmeBexThubmView1.Width

            Case ViewStyle.ImageOnly
                Me.Margin = New Padding(0)
                Dim l_ImageMargin As Integer = 0
                Try
                    RectangleShape1.Visible = False
                Catch ex As Exception
                End Try
                LblFileName.Visible = False

                ' With no margins and no caption, the viewer is inset 2 pixels on every side, so
                ' Width 120 gives a viewer 116 wide.
                SolmeBexThubmView1.Left = l_ImageMargin + 2
                SolmeBexThubmView1.Top = l_ImageMargin + 2

                SolmeBexThubmView1.Width = Math.Max(Width - 4 - 2 * l_ImageMargin, 1)
                SolmeBexThubmView1.Height = Math.Max(Height - 4 - 2 * l_ImageMargin, 1)
        End Select


    End Sub

    Public Event ProvideUserPreivewBmpToToUnknowFilteType(ByVal l_FilePath As String, ByRef l_PreviewBmp As Bitmap)

    Private Sub SolmeBexThubmViewExtended_ProvideUserPreivewBmpToToUnknowFilteType(ByVal l_FilePath As String, ByRef l_PreviewBmp As Bitmap) Handles SolmeBexThubmView1.ProvidePreivewBmpToToUnknowFilteType
        ' The bitmap is passed ByRef, so a bitmap set by a handler of this event flows back to the
        ' inner viewer for file types it cannot preview itself.
        RaiseEvent ProvideUserPreivewBmpToToUnknowFilteType(l_FilePath, l_PreviewBmp)
    End Sub

    Private Sub SolmeBexThubmViewExtended_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        UpdateView()
    End Sub

    Public Property Selected() As Boolean
        Get
            Return l_Selected
        End Get
        Set(ByVal Value As Boolean)
            Dim l_WasSelected As Boolean = l_Selected
            l_Selected = Value
            If l_Selected Then
                ' The background is saved only when the tile goes from unselected to selected. In
                ' ImageOnly style HighlightColor writes BackColor, so saving again on a repeated
                ' True would store the highlight color instead.
                If Not l_WasSelected Then BeforeSelectBGColor = BGColor
                HighlightColor = SystemColors.Highlight
                TextColor = SystemColors.HighlightText
            Else
                Try
                    ' Deselecting restores the saved color through HighlightColor, so it repaints
                    ' the frame, viewer and caption, or only BackColor when the frame is hidden.
                    HighlightColor = BeforeSelectBGColor
                Catch ex As Exception
                    HighlightColor = SystemColors.ButtonFace
                End Try
                TextColor = SystemColors.ControlText
            End If
        End Set
    End Property

    Private Sub SolmeBexThubmView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolmeBexThubmView1.Click
        OnClick(e)
    End Sub

    Private Sub SolmeBexThubmView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolmeBexThubmView1.DoubleClick
        OnDoubleClick(e)
    End Sub

    Private Sub LblFileName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblFileName.Click
        OnClick(e)
    End Sub

    Private Sub LblFileName_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblFileName.DoubleClick
        OnDoubleClick(e)
    End Sub

    Public Property BGColor() As Color
        Get
            Return BackColor
        End Get
        Set(ByVal Value As Color)
            BackColor = Value
            Try
                RectangleShape1.FillColor = Value
            Catch ex As Exception
            End Try
            SolmeBexThubmView1.BGColor = Value
            LblFileName.BackColor = Value
        End Set
    End Property

    Public Property HighlightColor() As Color
        Get
            ' The frame color counts as the highlight only while the frame is shown, which is the
            ' case in StandardView_ImageFrameCaption. In ImageOnly style the control's own
            ' background takes its place.
            If RectangleShape1.Visible Then
                Return RectangleShape1.FillColor
            Else
                Return BackColor
            End If
        End Get
        Set(ByVal Value As Color)
            If RectangleShape1.Visible Then
                RectangleShape1.FillColor = Value
                SolmeBexThubmView1.BGColor = Value
                LblFileName.BackColor = Value
            Else
                BackColor = Value
            End If

        End Set
    End Property
    Public Property TextColor() As Color
        Get
            Return LblFileName.ForeColor
        End Get
        Set(ByVal Value As Color)
            LblFileName.ForeColor = Value
        End Set
    End Property

    Public Property ControlViewStyle() As ViewStyle
        Get
            Return l_CtlViewStyle
        End Get
        Set(ByVal value As ViewStyle)
            ' Changing the style re-runs the layout right away, which also sets the visibility of
            ' the frame and the caption.
            l_CtlViewStyle = value
            UpdateView()
        End Set
    End Property
    Public Enum ViewStyle
        StandardView_ImageFrameCaption
        ImageOnly
    End Enum
End Class
