''' <summary>
''' Wraps a path picker in a pop-up that opens from one of two full-size controls, ChkSelect in area
''' mode and BtnSelect in gradient-path mode, with PopupType choosing which one is shown. Opening
''' the pop-up hosts the one shared picker in a new FrmPosPopup. Only while l_CtlPathPicker_WasInit
''' is False does it push display settings into the picker and call InitControl, with either the
''' current library and ID or the gradient style. The picker's selection events return to the
''' handlers here, which shrink the preview to BtnPrevImageWiHe, show it on the control, store the
''' library and ID and re-raise PathSelected or GradientPathSelected. Setters that change mode,
''' library or style clear the flag so the next pop-up reinitializes the picker.
''' </summary>
Public Class SolmeBexPopupVectorPathSelect

    Public Enum PopUpSelectPath_Mode
        Mode_SelectArea
        Mode_SelectGradientPath
    End Enum

    'Low level Properties set refer
    Public ShapeFillColorPP As Color = SystemColors.WindowText
    ''' <summary>
    ''' These are copied into the picker only on area-mode initialization, so a later change takes
    ''' effect after ForceRefreshNextPopup or another flag reset.
    ''' </summary>
    Public DrawStylePP As ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined
    Public OutlineDrawDashStylePP As Drawing2D.DashStyle = Drawing2D.DashStyle.Dash
    Public OutlineDrawWidthPP As Integer = 2

    Public PrevImageFillColor As Color = Color.FromArgb(255, 0, 0, 0)
    Public PrevImageOutLineColor As Color = Color.FromArgb(255, 0, 0, 0)
    Public PrevImageDrawStyle As ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined
    Private l_PopupType As PopUpSelectPath_Mode = PopUpSelectPath_Mode.Mode_SelectArea

    ''' <summary>
    ''' Updated by every selection handler and passed to InitControl on the next area-mode
    ''' initialization.
    ''' </summary>
    Private l_CurSelectedPath_Library As pathType = MdlPaths.pathType.Geometric
    Private l_CurSelectedPath_ID As Integer = 0
    ''' <summary>
    ''' Scales the size the picker renders previews at. With factor 2 and BtnPrevImageWiHe 16, the
    ''' picker renders 32 pixels and the handlers shrink that to 50 percent.
    ''' </summary>
    Public PrevImageQAfactor As Double = 1

    Private l_GradientPathSetStyle As Cls2010Styles

    ''' <summary>
    ''' Gates the one-time setup in both popup openers. Any False here makes the next opening call
    ''' InitControl again.
    ''' </summary>
    Private l_CtlPathPicker_WasInit As Boolean
    Private WithEvents l_CtlPathPicker As SolmeBexVectorPathSelect
    Public Event PathSelected(ByRef SelectedPath_Library As pathType, ByVal SelectedPath_ID As Int32)
    Public Event GradientPathSelected(ByRef SelectedPath_Library As pathType, ByVal SelectedPath_ID As Int32, ByVal RadialGradientSelected As Boolean)

    ''' <summary>
    ''' The picker must exist before BtnPrevImageWiHe is assigned below, because that setter writes
    ''' straight into it.
    ''' </summary>
    Public Sub New()
        l_CtlPathPicker = New SolmeBexVectorPathSelect
        InitializeComponent()
        l_CtlPathPicker.Width = 240
        l_CtlPathPicker.Height = 250
        Me.BtnPrevImageWiHe = 16
        ' Matches the default Mode_SelectArea. The PopupType setter only acts when the value
        ' changes, so this initial state is never set there.
        Me.ChkSelect.Visible = True
        Me.BtnSelect.Visible = False
        Me.ChkSelect.Left = 0
        Me.ChkSelect.Top = 0
        Me.ChkSelect.Width = Me.Width
        Me.ChkSelect.Height = Me.Height
        Me.BtnSelect.Left = 0
        Me.BtnSelect.Top = 0
        Me.BtnSelect.Width = Me.Width
        Me.BtnSelect.Height = Me.Height
    End Sub

    Private Sub ChkSelect_Click(sender As Object, e As EventArgs) Handles ChkSelect.Click
        ' A new pop-up form is made on each click, but it always hosts the same picker instance.
        Dim l_FrmPosPopup As New FrmPosPopup(Me, l_CtlPathPicker, True, True, "Shape/Path Select", FormBorderStyle.SizableToolWindow)

        l_FrmPosPopup.Show()

        If Me.l_CtlPathPicker_WasInit = False Then
            Me.l_CtlPathPicker.ShapeFillColor = Me.ShapeFillColorPP
            Me.l_CtlPathPicker.DrawStyle = Me.DrawStylePP
            Me.l_CtlPathPicker.OutlineDrawDashStyle = Me.OutlineDrawDashStylePP
            Me.l_CtlPathPicker.OutlineDrawWidth = Me.OutlineDrawWidthPP
            Me.l_CtlPathPicker.RetPrevImageFillColor = Me.PrevImageFillColor
            Me.l_CtlPathPicker.RetPrevImageOutLineColor = Me.PrevImageOutLineColor
            Me.l_CtlPathPicker.RetPrevImageDrawStyle = Me.PrevImageDrawStyle

            ' The flag is set before InitControl, so the picker is not set up again on the next
            ' click even if InitControl fails.
            Me.l_CtlPathPicker_WasInit = True

            Me.l_CtlPathPicker.InitControl(Me.CurSelectedPath_Library, Me.CurSelectedPath_ID)
        End If
        ' Checked ends up True on both branches. Only when it already reads True does the picker
        ' re-raise its current selection, which reaches PathSelected through the handler below.
        If ChkSelect.Checked = True Then
            Me.l_CtlPathPicker.RaiseEvent_NewPathSelected()
            Me.ChkSelect.Checked = True
        Else
            Me.ChkSelect.Checked = True
        End If
    End Sub

    Private Sub BtnSelect_Click(sender As Object, e As EventArgs) Handles BtnSelect.Click
        Call OpenSelectGradientPathPopup()
    End Sub

    Public Sub OpenSelectGradientPathPopup()
        ' The getter returns Nothing only when no style is stored; the setter then stores the new
        ' default style and clears the init flag.
        If GradientPathSetStyle Is Nothing Then
            GradientPathSetStyle = New Cls2010Styles(True)
        End If

        Dim l_FrmPosPopup As New FrmPosPopup(Me, l_CtlPathPicker, True, True, "Shape/Path Select", FormBorderStyle.SizableToolWindow)

        l_FrmPosPopup.Show()

        If Me.l_CtlPathPicker_WasInit = False Then
            ' Gradient mode uses fixed preview colours and a filled style instead of the public
            ' fields.
            Me.l_CtlPathPicker.RetPrevImageFillColor = Color.FromArgb(255, 255, 255, 255)
            Me.l_CtlPathPicker.RetPrevImageOutLineColor = Color.FromArgb(255, 74, 125, 177)
            Me.l_CtlPathPicker.RetPrevImageDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined
            Me.l_CtlPathPicker.OutlineDrawDashStyle = Drawing2D.DashStyle.Solid
            Me.l_CtlPathPicker.OutlineDrawWidth = 1
            Me.l_CtlPathPicker.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled

            Me.l_CtlPathPicker_WasInit = True

            ' The getter passes InitControl the CloneStyleTo result rather than the stored field.
            Me.l_CtlPathPicker.InitControl(Me.GradientPathSetStyle, False)
        End If
    End Sub

    Private Sub l_CtlPathPicker_NewPathSelected(ByRef SelectedPath_Library As pathType, SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As Bitmap) Handles l_CtlPathPicker.NewPathSelected
        Dim l_ResBitmap As Bitmap = Nothing

        ' The scale is a percentage of the preview's width. For example, 16 / 32 * 100 gives 50,
        ' so a 32-pixel preview becomes 16 pixels. ResizeBitmap fills l_ResBitmap.
        ResizeBitmap(SelectedPathPrevImage, l_ResBitmap, Me.BtnPrevImageWiHe / SelectedPathPrevImage.Width * 100, Drawing2D.InterpolationMode.Bilinear)

        Me.ChkSelect.Image = l_ResBitmap
        ' Only the local reference is dropped; the bitmap stays in use as the control's image.
        l_ResBitmap = Nothing

        Me.l_CurSelectedPath_Library = SelectedPath_Library
        Me.l_CurSelectedPath_ID = SelectedPath_ID

        RaiseEvent PathSelected(SelectedPath_Library, SelectedPath_ID)
    End Sub

    ''' <summary>
    ''' The library and ID are stored here and again in the single-click handler. The pop-up is then
    ''' hidden, not closed.
    ''' </summary>
    Private Sub l_CtlPathPicker_NewPathSelected_DoubleClick(ByRef SelectedPath_Library As pathType, SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As Bitmap) Handles l_CtlPathPicker.NewPathSelected_DoubleClick
        Me.l_CurSelectedPath_Library = SelectedPath_Library
        Me.l_CurSelectedPath_ID = SelectedPath_ID
        Call l_CtlPathPicker_NewPathSelected(SelectedPath_Library, SelectedPath_ID, SelectedPathPrevImage)
        l_CtlPathPicker.ParentForm.Hide()
    End Sub

    Private Sub l_CtlPathPicker_NewGradientPathSelected(ByRef SelectedPath_Library As pathType, SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As Bitmap, ByVal RadialGradientSelected As Boolean) Handles l_CtlPathPicker.NewGradientPathSelected

        Dim l_ResBitmap As Bitmap = Nothing

        ResizeBitmap(SelectedPathPrevImage, l_ResBitmap, Me.BtnPrevImageWiHe / SelectedPathPrevImage.Width * 100, Drawing2D.InterpolationMode.Bilinear)

        ' The gray frame is drawn only in gradient mode. Using Width - 1 and Height - 1 keeps its
        ' right and bottom edges on the last pixels, e.g. 0 to 15 on a 16-pixel image.
        If Me.BtnSelect.Visible = True Then
            Using l_Gr As Graphics = Graphics.FromImage(l_ResBitmap)
                l_Gr.DrawRectangle(Pens.Gray, 0, 0, l_ResBitmap.Width - 1, l_ResBitmap.Height - 1)
            End Using
        End If

        Me.BtnSelect.Image = l_ResBitmap
        l_ResBitmap = Nothing

        Me.l_CurSelectedPath_Library = SelectedPath_Library
        Me.l_CurSelectedPath_ID = SelectedPath_ID

        RaiseEvent GradientPathSelected(SelectedPath_Library, SelectedPath_ID, RadialGradientSelected)
    End Sub

    Private Sub l_CtlPathPicker_NewGradientPathSelected_DoubleClick(ByRef SelectedPath_Library As pathType, SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As Bitmap, ByVal RadialGradientSelected As Boolean) Handles l_CtlPathPicker.NewGradientPathSelected_DoubleClick
        Me.l_CurSelectedPath_Library = SelectedPath_Library
        Me.l_CurSelectedPath_ID = SelectedPath_ID
        Call Me.l_CtlPathPicker_NewGradientPathSelected(SelectedPath_Library, SelectedPath_ID, SelectedPathPrevImage, RadialGradientSelected)
        l_CtlPathPicker.ParentForm.Hide()
    End Sub

    ''' <summary>
    ''' Reinitializes the picker from the stored style field itself and asks it to raise
    ''' RefreshPopupButtonImage, which the handler below puts on whichever control is visible. No
    ''' selection event is raised.
    ''' </summary>
    Public Sub RefreshBtnPrevImage()
        Me.l_CtlPathPicker.InitControl(Me.l_GradientPathSetStyle, True)
        Me.l_CtlPathPicker.RaiseEvent_RefreshBtnPrevImage()
    End Sub

    Private Sub l_CtlPathPicker_RefreshPopupButtonImage(ByRef SelectedPathPrevImage As Bitmap) Handles l_CtlPathPicker.RefreshPopupButtonImage
        Dim l_ResBitmap As Bitmap = Nothing

        ResizeBitmap(SelectedPathPrevImage, l_ResBitmap, Me.BtnPrevImageWiHe / SelectedPathPrevImage.Width * 100, Drawing2D.InterpolationMode.Bilinear)
        If Me.BtnSelect.Visible = True Then
            Using l_Gr As Graphics = Graphics.FromImage(l_ResBitmap)
                l_Gr.DrawRectangle(Pens.Gray, 0, 0, l_ResBitmap.Width - 1, l_ResBitmap.Height - 1)
            End Using
        End If
        If Me.ChkSelect.Visible = True Then
            Me.ChkSelect.Image = l_ResBitmap
        End If
        If Me.BtnSelect.Visible = True Then
            Me.BtnSelect.Image = l_ResBitmap
        End If
        l_ResBitmap = Nothing
    End Sub

    ''' <summary>
    ''' Exposes ChkSelect.Checked as text. Reading gives "True" or "False", and writing a string VB
    ''' cannot turn into a Boolean raises InvalidCastException.
    ''' </summary>
    Public Property BtnSelect_Checked() As String
        Get
            Return Me.ChkSelect.Checked
        End Get
        Set(value As String)
            Me.ChkSelect.Checked = value
        End Set
    End Property

    Public Property BtnSelect_CheckedBool() As Boolean
        Get
            Return Me.ChkSelect.Checked
        End Get
        Set(value As Boolean)
            Me.ChkSelect.Checked = value
        End Set
    End Property

    Public Property PopupType() As PopUpSelectPath_Mode
        Get
            Return l_PopupType
        End Get
        Set(value As PopUpSelectPath_Mode)
            ' This only acts on a real change. It resets the init flag, drops the stored gradient
            ' style and shows exactly one control, falling back to ChkSelect for any other value.
            If Not value = l_PopupType Then
                l_PopupType = value
                l_CtlPathPicker_WasInit = False
                l_GradientPathSetStyle = Nothing
                ChkSelect.Visible = False
                BtnSelect.Visible = False
                Select Case l_PopupType
                    Case PopUpSelectPath_Mode.Mode_SelectArea
                        ChkSelect.Visible = True
                    Case PopUpSelectPath_Mode.Mode_SelectGradientPath
                        BtnSelect.Visible = True
                    Case Else
                        ChkSelect.Visible = True
                End Select
            End If
        End Set
    End Property

    Public Property CurSelectedPath_Library() As pathType
        Get
            Return Me.l_CurSelectedPath_Library
        End Get
        Set(value As pathType)
            Me.l_CurSelectedPath_Library = value
            ' Changing the library forces reinitialization, but the ID setter below does not, so
            ' an ID-only change reaches an initialized picker only after ForceRefreshNextPopup.
            l_CtlPathPicker_WasInit = False
        End Set
    End Property

    Public Property CurSelectedPath_ID() As Integer
        Get
            Return Me.l_CurSelectedPath_ID
        End Get
        Set(value As Integer)
            Me.l_CurSelectedPath_ID = value
        End Set
    End Property

    Public Sub ForceRefreshNextPopup()
        l_CtlPathPicker_WasInit = False
    End Sub

    ''' <summary>
    ''' The picker holds the size multiplied by PrevImageQAfactor, converted to Integer. If the
    ''' factor changes after setting, the value read back changes too: 16 stored at factor 1 reads
    ''' back as 8 at factor 2.
    ''' </summary>
    Public Property BtnPrevImageWiHe() As Integer
        Get
            Return l_CtlPathPicker.RetPrevImageWiHe / PrevImageQAfactor
        End Get
        Set(value As Integer)
            Me.l_CtlPathPicker.RetPrevImageWiHe = value * PrevImageQAfactor
        End Set
    End Property

    Public Property GradientPathSetStyle() As Cls2010Styles
        Get
            ' Returns the CloneStyleTo result of the stored style, or Nothing when none is stored.
            Dim l_GradientPathSetStyle As Cls2010Styles = Nothing
            If Not Me.l_GradientPathSetStyle Is Nothing Then
                Me.l_GradientPathSetStyle.CloneStyleTo(l_GradientPathSetStyle)
            End If

            Return l_GradientPathSetStyle
        End Get
        Set(value As Cls2010Styles)
            ' Nothing is ignored. Otherwise the init flag is cleared when no style is stored yet,
            ' or when the new style differs in gradient shape or in the path library the current
            ' shape uses.
            If Not value Is Nothing Then

                If Not Me.l_GradientPathSetStyle Is Nothing Then
                    If Not Me.l_GradientPathSetStyle.PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_None Then
                        If Not Me.l_GradientPathSetStyle.PosStyleType_m_GradShape = value.PosStyleType_m_GradShape Then
                            l_CtlPathPicker_WasInit = False
                        End If
                    End If

                    ' These checks use the stored style's mode. Stored Radial with one library and
                    ' a new Radial style with another passes the shape test but clears the flag
                    ' here in the radial check.
                    If Me.l_GradientPathSetStyle.PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape And Not Me.l_GradientPathSetStyle.PosStyleType_ShapePath_Lib = value.PosStyleType_ShapePath_Lib Then
                        l_CtlPathPicker_WasInit = False
                    End If

                    If Me.l_GradientPathSetStyle.PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial And Not Me.l_GradientPathSetStyle.PosStyleType_GradRadialPath_Lib = value.PosStyleType_GradRadialPath_Lib Then
                        l_CtlPathPicker_WasInit = False
                    End If
                Else
                    l_CtlPathPicker_WasInit = False
                End If

                value.CloneStyleTo(Me.l_GradientPathSetStyle)
            End If
        End Set
    End Property

    ''' <summary>
    ''' This is True only while the picker has a parent that is visible. A thrown exception ends the
    ''' getter without a return, so it yields False.
    ''' </summary>
    Public ReadOnly Property TempCancelAutoDropDownHide As Boolean
        Get
            If Not l_CtlPathPicker.Parent Is Nothing Then
                Try
                    Return l_CtlPathPicker.Parent.Visible
                Catch ex As Exception
                End Try
            Else
                Return False
            End If
        End Get
    End Property
End Class
