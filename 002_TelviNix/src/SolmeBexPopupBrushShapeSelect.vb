' Provides a brush selector shown as a single checkable button that opens a popup picker and
' reports the chosen brush. Clicking ChkSelect shows a FrmPosPopup hosting one shared
' SolmeBexBrushShapeSelect, whose events name either a bitmap brush file or a vectorial path given
' as library plus ID. Each handler shrinks the picker's preview onto the button, stores the choice
' and sets CurBrushType to say which stored fields are current. It then re-raises the choice as
' NewBitmapBrushSelected or NewVectorialBrushSelected. Preview and single-select events keep the
' popup open; open and double-click events also hide it.
Imports MdlBitmapFunctions
Imports MdlPaths

Public Class SolmeBexPopupBrushShapeSelect : Inherits UserControl
    Property BtnSelect_Checked As Boolean
        Get
            Return ChkSelect.Checked
        End Get
        Set(value As Boolean)
            ChkSelect.Checked = value
        End Set
    End Property

    Public Enum CurSelectedItemType
        VectorialShape = 0
        BitmapFile = 1
    End Enum

    ''' <summary>
    ''' Says whether CurBtimapFilePath or the library/ID pair holds the current brush; the other
    ''' keeps its earlier value.
    ''' </summary>
    Private l_CurBrushType As CurSelectedItemType = CurSelectedItemType.VectorialShape
    Property CurBrushType As CurSelectedItemType
        Get
            CurBrushType = l_CurBrushType
        End Get
        Set(value As CurSelectedItemType)
            l_CurBrushType = value

        End Set
    End Property

    Dim l_CurSelectedPath_Library As pathType = pathType.Geometric

    Property CurSelectedPath_Library As pathType
        Get
            Return l_CurSelectedPath_Library
        End Get
        Set(value As pathType)
            l_CurSelectedPath_Library = value
        End Set
    End Property

    Dim l_CurSelectedPath_ID As Integer = 0

    Property CurSelectedPath_ID As Integer
        Get
            Return l_CurSelectedPath_ID
        End Get
        Set(value As Integer)
            l_CurSelectedPath_ID = value
        End Set
    End Property

    Dim l_CurBtimapFilePath As String
    Property CurBtimapFilePath As String
        Get
            Return l_CurBtimapFilePath
        End Get
        Set(value As String)
            l_CurBtimapFilePath = value
        End Set
    End Property

    Event NewBitmapBrushSelected(ByRef l_BrushPath As String)
    Event NewVectorialBrushSelected(ByRef SelectedPath_Library As pathType, SelectedPath_ID As Integer)

    Dim ChkBtnImageWiHe As Integer = 16

    ''' <summary>
    ''' Created once with the control and handed to each new popup.
    ''' </summary>
    Private WithEvents l_CtlBrushPicker As New SolmeBexBrushShapeSelect

    Sub New()
        MyBase.New()
        InitializeComponent()
        ' The picker's size is fixed here, before any popup hosts it; ChkSelect is sized to the
        ' control as it is at construction.
        l_CtlBrushPicker.Width = 350
        l_CtlBrushPicker.Height = 350
        ChkSelect.Visible = True
        ChkSelect.Left = 0
        ChkSelect.Top = 0
        ChkSelect.Width = Me.Width
        ChkSelect.Height = Me.Height

    End Sub

    Private Sub ChkSelect_Click(sender As Object, e As EventArgs) Handles ChkSelect.Click

        ' A new popup form is made on every click, and InitControl runs after it is shown.
        Dim PopupW As New FrmPosPopup(Me, l_CtlBrushPicker, True, True, "Brush Select", FormBorderStyle.SizableToolWindow)
        PopupW.Show()

        l_CtlBrushPicker.InitControl()

        ' Both branches leave ChkSelect checked after the click.
        If ChkSelect.Checked = True Then
            ChkSelect.Checked = True
        Else
            ChkSelect.Checked = True
        End If

    End Sub

    Private Sub l_CtlBrushPicker_PreviewBrushFile(ByRef l_StylePath As String, ByRef SelectedBrushPrevImage As Bitmap) Handles l_CtlBrushPicker.PreviewBrushFile

        Dim l_Bmp As Bitmap
        ' The scale factor is the percentage of the preview width that gives the 16-pixel button
        ' image: a 64-pixel-wide preview gives 16 / 64 * 100 = 25. The code relies on ResizeBitmap
        ' filling l_Bmp.
        ResizeBitmap(SelectedBrushPrevImage, l_Bmp, ChkBtnImageWiHe / SelectedBrushPrevImage.Width * 100, Drawing2D.InterpolationMode.HighQualityBicubic)

        SetPreviewBitmapAlpha(l_Bmp)

        ChkSelect.Image = l_Bmp
        ' Only drops the local reference; the bitmap stays in use as ChkSelect.Image.
        l_Bmp = Nothing

        l_CurBtimapFilePath = l_StylePath

        CurBrushType = CurSelectedItemType.BitmapFile

        RaiseEvent NewBitmapBrushSelected(l_StylePath)

    End Sub


    Private Sub l_CtlBrushPicker_OpenBrushFile(ByRef l_StylePath As String, ByRef SelectedBrushPrevImage As Bitmap) Handles l_CtlBrushPicker.OpenBrushFile

        Dim l_Bmp As Bitmap
        ResizeBitmap(SelectedBrushPrevImage, l_Bmp, ChkBtnImageWiHe / SelectedBrushPrevImage.Width * 100, Drawing2D.InterpolationMode.HighQualityBicubic)

        SetPreviewBitmapAlpha(l_Bmp)

        ChkSelect.Image = l_Bmp
        l_Bmp = Nothing

        ' Unlike the preview handler, this hides the popup form hosting the picker; the form is
        ' hidden, not closed.
        l_CtlBrushPicker.ParentForm.Hide()

        l_CurBtimapFilePath = l_StylePath
        CurBrushType = CurSelectedItemType.BitmapFile

        RaiseEvent NewBitmapBrushSelected(l_StylePath)

    End Sub

    Private Sub l_CtlBrushPicker_NewBrushSelected(ByRef SelectedPath_Library As pathType, SelectedPath_ID As Integer, ByRef SelectedBrushPrevImage As Bitmap) Handles l_CtlBrushPicker.NewBrushSelected

        Dim l_Bmp As Bitmap
        ResizeBitmap(SelectedBrushPrevImage, l_Bmp, ChkBtnImageWiHe / SelectedBrushPrevImage.Width * 100, Drawing2D.InterpolationMode.Bilinear)

        ' The scaled vector preview is drawn over a white 24-bit bitmap, which has no alpha
        ' channel, so transparent parts end up white.
        Dim BgrBmp As New Bitmap(l_Bmp.Width, l_Bmp.Height, Imaging.PixelFormat.Format24bppRgb)
        ClsBmp(BgrBmp, Color.White)

        Dim l_Graph As Graphics = Graphics.FromImage(BgrBmp)
        l_Graph.DrawImage(l_Bmp, 0, 0)
        l_Graph.Dispose()

        SetPreviewBitmapAlpha(BgrBmp)
        ChkSelect.Image = BgrBmp

        l_Bmp = Nothing

        CurBrushType = CurSelectedItemType.VectorialShape
        l_CurSelectedPath_Library = SelectedPath_Library
        l_CurSelectedPath_ID = SelectedPath_ID
        RaiseEvent NewVectorialBrushSelected(SelectedPath_Library, SelectedPath_ID)

    End Sub

    Private Sub l_CtlBrushPicker_NewBrushSelected_DoubleClick(ByRef SelectedPath_Library As pathType, SelectedPath_ID As Integer, ByRef SelectedBrushPrevImage As Bitmap) Handles l_CtlBrushPicker.NewBrushSelected_DoubleClick

        Dim l_Bmp As Bitmap
        ResizeBitmap(SelectedBrushPrevImage, l_Bmp, ChkBtnImageWiHe / SelectedBrushPrevImage.Width * 100, Drawing2D.InterpolationMode.Bilinear)

        Dim BgrBmp As New Bitmap(l_Bmp.Width, l_Bmp.Height, Imaging.PixelFormat.Format24bppRgb)
        ClsBmp(BgrBmp, Color.White)

        Dim l_Graph As Graphics = Graphics.FromImage(BgrBmp)
        l_Graph.DrawImage(l_Bmp, 0, 0)
        l_Graph.Dispose()

        SetPreviewBitmapAlpha(BgrBmp)
        ChkSelect.Image = BgrBmp

        l_Bmp = Nothing

        ' Double-click does the same as a single selection and also hides the popup.
        l_CtlBrushPicker.ParentForm.Hide()

        CurBrushType = CurSelectedItemType.VectorialShape
        l_CurSelectedPath_Library = SelectedPath_Library
        l_CurSelectedPath_ID = SelectedPath_ID
        RaiseEvent NewVectorialBrushSelected(SelectedPath_Library, SelectedPath_ID)
    End Sub


    Private Sub SetPreviewBitmapAlpha(ByRef l_Bmp As Bitmap)

    End Sub

End Class
