''' <summary>
''' Builds a "Next" or "Back" button from an arrow shape over a label held in a split container,
''' with the label text coloured to match the arrow fill. The ButtonType setter sets the caption and
''' mirrors the arrow for Back. The mouse handlers recolour both parts together, and clicks on
''' either part are raised as this control's own Click. Resizing and font-size changes both go
''' through SetSplitterSize, so the label pane keeps a height tied to the font.
''' </summary>
Public Class CtlNextPrevBtn
    Private l_ButtonNormalColor As Color = SystemColors.ActiveCaptionText
    Private l_ButtonMouseOverColor As Color = SystemColors.Highlight
    Private l_ButtonMouseDownColor As Color = SystemColors.MenuHighlight
    Private l_BtnType As CtlNextPrevBtn_ButtonType = CtlNextPrevBtn_ButtonType.ButtonType_Next
    ''' <summary>
    ''' While True, the mouse handlers use fixed system colours and ignore the three Button*Color
    ''' properties, so a host must set this False for custom colours to show.
    ''' </summary>
    Public UseSystemColors As Boolean = True

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ButtonType = CtlNextPrevBtn_ButtonType.ButtonType_Next

    End Sub

    ''' <summary>
    ''' Sets the filled arrow shape and its starting colour when the control loads. This colour
    ''' comes from l_ButtonNormalColor even when UseSystemColors is True.
    ''' </summary>
    Private Sub CtlNextPrevBtn_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With SolmeBexShape1
            .DrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled
            .ShapeLibrary = MdlPaths.pathType.pathType_Arrows_1
            .ShapeID = 9
            .FillStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
            .FillStyle.PosStyleType_m_SolidColor = l_ButtonNormalColor
            Label1.ForeColor = SolmeBexShape1.FillStyle.PosStyleType_m_SolidColor
            .Refresh()
        End With
    End Sub

    Public Property ButtonType() As CtlNextPrevBtn_ButtonType
        Get
            Return l_BtnType
        End Get
        Set(value As CtlNextPrevBtn_ButtonType)
            l_BtnType = value
            ' Back uses the same arrow as Next, mirrored horizontally through FlipH, and each case
            ' repaints so the change shows at once.
            Select Case l_BtnType
                Case CtlNextPrevBtn_ButtonType.ButtonType_Next
                    Label1.Text = "Next"
                    SolmeBexShape1.FlipH = False
                    SolmeBexShape1.Refresh()
                Case CtlNextPrevBtn_ButtonType.ButtonType_Back
                    Label1.Text = "Back"
                    SolmeBexShape1.FlipH = True
                    SolmeBexShape1.Refresh()
            End Select
        End Set
    End Property

    Public Property ButtonNormalColor() As Color
        Get
            Return l_ButtonNormalColor
        End Get
        Set(value As Color)
            l_ButtonNormalColor = value
        End Set
    End Property

    Public Property ButtonMouseOverColor() As Color
        Get
            Return l_ButtonMouseOverColor
        End Get
        Set(value As Color)
            l_ButtonMouseOverColor = value
        End Set
    End Property

    Public Property ButtonMouseDownColor() As Color
        Get
            Return l_ButtonMouseDownColor
        End Get
        Set(value As Color)
            l_ButtonMouseDownColor = value
        End Set
    End Property

    Private Sub SolmeBexShape1_Click(sender As Object, e As EventArgs) Handles SolmeBexShape1.Click
        ' Forwards the child's click as this control's Click, so a handler on the whole button
        ' fires wherever it is clicked.
        OnClick(e)
    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click
        OnClick(e)
    End Sub

    Private Sub SolmeBexShape1_MouseEnter(sender As Object, e As EventArgs) Handles SolmeBexShape1.MouseEnter, Label1.MouseEnter
        SolmeBexShape1.FillStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        ' Both the shape and the label take the same hover colour, and the shape is repainted
        ' because changing FillStyle alone does not redraw it.
        SolmeBexShape1.FillStyle.PosStyleType_m_SolidColor = IIf(UseSystemColors, SystemColors.Highlight, l_ButtonMouseOverColor)
        Label1.ForeColor = SolmeBexShape1.FillStyle.PosStyleType_m_SolidColor
        SolmeBexShape1.Refresh()
    End Sub

    Private Sub SolmeBexShape1_MouseDown(sender As Object, e As MouseEventArgs) Handles SolmeBexShape1.MouseDown, Label1.MouseDown
        SolmeBexShape1.FillStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        SolmeBexShape1.FillStyle.PosStyleType_m_SolidColor = IIf(UseSystemColors, SystemColors.MenuHighlight, l_ButtonMouseDownColor)
        Label1.ForeColor = SolmeBexShape1.FillStyle.PosStyleType_m_SolidColor
        SolmeBexShape1.Refresh()
    End Sub

    Private Sub SolmeBexShape1_MouseUp(sender As Object, e As MouseEventArgs) Handles SolmeBexShape1.MouseUp, Label1.MouseUp
        SolmeBexShape1.FillStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        ' On release the colour goes back to the hover colour, not the normal one, since the
        ' pointer is still over the button.
        SolmeBexShape1.FillStyle.PosStyleType_m_SolidColor = IIf(UseSystemColors, SystemColors.Highlight, l_ButtonMouseOverColor)
        Label1.ForeColor = SolmeBexShape1.FillStyle.PosStyleType_m_SolidColor
        SolmeBexShape1.Refresh()
    End Sub

    Private Sub SolmeBexShape1_MouseLeave(sender As Object, e As EventArgs) Handles SolmeBexShape1.MouseLeave, Label1.MouseLeave
        SolmeBexShape1.FillStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        SolmeBexShape1.FillStyle.PosStyleType_m_SolidColor = IIf(UseSystemColors, SystemColors.ActiveCaptionText, l_ButtonNormalColor)
        Label1.ForeColor = SolmeBexShape1.FillStyle.PosStyleType_m_SolidColor
        SolmeBexShape1.Refresh()
    End Sub

    Public Property TextFontSize() As Single
        Get
            Return Label1.Font.Size
        End Get
        Set(value As Single)
            ' The new font is always bold and keeps the current family. The pane is resized at
            ' once so the label fits the new size.
            Label1.Font = New Font(Label1.Font.FontFamily, value, FontStyle.Bold)
            SetSplitterSize()
        End Set
    End Property

    Private Sub SetSplitterSize()
        ' The splitter is unfixed only long enough to move it. Example: Height 60 with font size
        ' 12 gives 60 - 12 - 10 = 38, and Math.Max keeps the distance at least 1 on very small
        ' controls.
        SplitContainer1.IsSplitterFixed = False
        SplitContainer1.SplitterDistance = Math.Max(1, Me.Height - TextFontSize - 10)
        SolmeBexShape1.Refresh()
        SplitContainer1.IsSplitterFixed = True
    End Sub

    Private Sub CtlNextPrevBtn_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        SetSplitterSize()
    End Sub

End Class
