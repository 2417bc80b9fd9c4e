''' <summary>
''' A user control for choosing how a style's gradient colors are defined: two colors, three colors,
''' a transparent fade, or a custom color set. It edits the matching colors on a Cls2010Styles
''' holder. Radio buttons and color pickers write into the holder and then call OnColorSetChanged,
''' which rebuilds the holder's gradients and restarts a timer. When the timer ticks, the four
''' previews are redrawn and StyleColorSetType_Changed is raised, so a burst of edits yields one
''' event. Previews are not drawn until the control's first Paint.
''' </summary>
Public Class CtlColorSetTYPESelector
    ''' <summary>
    ''' Default holder built with the argument True; SelectStyleGradientColorSetType replaces it
    ''' with the caller's style.
    ''' </summary>
    Dim l_StyleHolder As New Cls2010Styles(True)

    Public Sub SelectStyleGradientColorSetType(ByRef l_SrcStyle As Cls2010Styles)
        l_StyleHolder = Nothing
        l_StyleHolder = l_SrcStyle

        ' Assigning the holder's own type through the property runs the setter, which syncs the
        ' radio buttons, the visible pickers and their colors to the new style; RefreshView then
        ' redraws the previews, or does nothing before the first Paint.
        PosStyleType_GradColors = l_StyleHolder.PosStyleType_m_GradColors
        RefreshView()
    End Sub

    Public Property GradientColorSetBrowsePath As String
        Set(ByVal value As String)
            ' Pass-through to the custom color set picker; this control keeps no copy of the path.
            CtlColorSetPicker1.GradientColorSetBrowsePath = value
        End Set
        Get
            Return CtlColorSetPicker1.GradientColorSetBrowsePath
        End Get
    End Property
    Public Property GradientColorSetBrowseRootPath As String
        Set(ByVal value As String)
            CtlColorSetPicker1.GradientColorSetBrowseRootPath = value
        End Set
        Get
            Return CtlColorSetPicker1.GradientColorSetBrowseRootPath
        End Get
    End Property

    ''' <summary>
    ''' The setter stores the type, hides every editor, then shows only the editors for that type
    ''' and loads their colors from the holder. A value outside the four cases leaves all editors
    ''' hidden and no radio button changed.
    ''' </summary>
    Public Property PosStyleType_GradColors As MdlPosStyler.PosStyleGradColorsType
        Set(value As MdlPosStyler.PosStyleGradColorsType)
            l_StyleHolder.PosStyleType_m_GradColors = value

            Grd2Clr1.Visible = False
            Grd2Clr2.Visible = False
            Grd3Clr1.Visible = False
            Grd3Clr2.Visible = False
            Grd3Clr3.Visible = False
            GrdFadeClr1.Visible = False
            CtlColorSetPicker1.Visible = False

            Select Case l_StyleHolder.PosStyleType_m_GradColors
                Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
                    ' Setting Checked here does not re-enter the click handlers, because they
                    ' handle only MouseClick and KeyPress, not CheckedChanged.
                    RD2ColorsSet.Checked = True
                    Grd2Clr1.Visible = True
                    Grd2Clr2.Visible = True
                    Grd2Clr1.SelectedColor = l_StyleHolder.c2ColorsGrad_Clr1
                    Grd2Clr2.SelectedColor = l_StyleHolder.c2ColorsGrad_Clr2

                Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_3ColorsGrad
                    RD3ColorsSet.Checked = True
                    Grd3Clr1.Visible = True
                    Grd3Clr2.Visible = True
                    Grd3Clr3.Visible = True
                    Grd3Clr1.SelectedColor = l_StyleHolder.c3ColorsGrad_Clr1
                    Grd3Clr2.SelectedColor = l_StyleHolder.c3ColorsGrad_Clr2
                    Grd3Clr3.SelectedColor = l_StyleHolder.c3ColorsGrad_Clr3

                Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_TransparentFade
                    RDTransparentFade.Checked = True
                    GrdFadeClr1.Visible = True
                    GrdFadeClr1.SelectedColor = l_StyleHolder.cTransFadeGrad_Clr1

                Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_CustomColors
                    RDCustomColorSet.Checked = True
                    CtlColorSetPicker1.Visible = True
                    ' For custom colors the picker is hooked to the holder's own gradient object,
                    ' not given separate colors.
                    CtlColorSetPicker1.HookGradientColorSet(l_StyleHolder.PosStyle_Gradient)
            End Select
        End Set
        Get
            Return l_StyleHolder.PosStyleType_m_GradColors
        End Get
    End Property

#Region "Radio Buttons Colors Selection"
    ''' <summary>
    ''' Because KeyPress is handled too, any key pressed while this button has focus re-applies the
    ''' two-color type and raises a change.
    ''' </summary>
    Private Sub RD2ColorsSet_Click(sender As Object, e As EventArgs) Handles RD2ColorsSet.MouseClick, RD2ColorsSet.KeyPress
        PosStyleType_GradColors = MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
        l_StyleHolder.c2ColorsGrad_Clr1 = Grd2Clr1.SelectedColor
        l_StyleHolder.c2ColorsGrad_Clr2 = Grd2Clr2.SelectedColor
        OnColorSetChanged()
    End Sub
    Private Sub RD3ColorsSet_Click(sender As Object, e As EventArgs) Handles RD3ColorsSet.MouseClick, RD3ColorsSet.KeyPress
        PosStyleType_GradColors = MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_3ColorsGrad
        l_StyleHolder.c3ColorsGrad_Clr1 = Grd3Clr1.SelectedColor
        l_StyleHolder.c3ColorsGrad_Clr2 = Grd3Clr2.SelectedColor
        l_StyleHolder.c3ColorsGrad_Clr3 = Grd3Clr3.SelectedColor
        OnColorSetChanged()
    End Sub
    Private Sub RDTransparentFade_Click(sender As Object, e As EventArgs) Handles RDTransparentFade.MouseClick, RDTransparentFade.KeyPress
        PosStyleType_GradColors = MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_TransparentFade
        l_StyleHolder.cTransFadeGrad_Clr1 = GrdFadeClr1.SelectedColor
        OnColorSetChanged()
    End Sub
    Private Sub RDCustomColorSet_Click(sender As Object, e As EventArgs) Handles RDCustomColorSet.MouseClick, RDCustomColorSet.KeyPress
        ' Only the type changes here; the custom colors come from the gradient the picker was
        ' hooked to in the setter.
        PosStyleType_GradColors = MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_CustomColors
        OnColorSetChanged()
    End Sub
#End Region


    ''' <summary>
    ''' Each picker writes only its own color slot in the holder, then joins the shared change path.
    ''' </summary>
    Private Sub Grd2Clr1_UserSelectedNewColor(l_NewColor As Color) Handles Grd2Clr1.UserSelectedNewColor
        l_StyleHolder.c2ColorsGrad_Clr1 = Grd2Clr1.SelectedColor
        OnColorSetChanged()
    End Sub
    Private Sub Grd2Clr2_UserSelectedNewColor(l_NewColor As Color) Handles Grd2Clr2.UserSelectedNewColor
        l_StyleHolder.c2ColorsGrad_Clr2 = Grd2Clr2.SelectedColor
        OnColorSetChanged()
    End Sub
    Private Sub Grd3Clr1_UserSelectedNewColor(l_NewColor As Color) Handles Grd3Clr1.UserSelectedNewColor
        l_StyleHolder.c3ColorsGrad_Clr1 = Grd3Clr1.SelectedColor
        OnColorSetChanged()
    End Sub
    Private Sub Grd3Clr2_UserSelectedNewColor(l_NewColor As Color) Handles Grd3Clr2.UserSelectedNewColor
        l_StyleHolder.c3ColorsGrad_Clr2 = Grd3Clr2.SelectedColor
        OnColorSetChanged()
    End Sub
    Private Sub Grd3Clr3_UserSelectedNewColor(l_NewColor As Color) Handles Grd3Clr3.UserSelectedNewColor
        l_StyleHolder.c3ColorsGrad_Clr3 = Grd3Clr3.SelectedColor
        OnColorSetChanged()
    End Sub
    Private Sub GrdFadeClr1_UserSelectedNewColor(l_NewColor As Color) Handles GrdFadeClr1.UserSelectedNewColor
        l_StyleHolder.cTransFadeGrad_Clr1 = GrdFadeClr1.SelectedColor
        OnColorSetChanged()
    End Sub
    ''' <summary>
    ''' Changes made in the custom color set picker take the same path as the fixed pickers.
    ''' </summary>
    Private Sub CtlColorSetPicker1_GradientColorSetChanged_Stable(ByRef l_NewGrad As Cls2010Gradient) Handles CtlColorSetPicker1.GradientColorSetChanged_Stable
        OnColorSetChanged()
    End Sub


    ''' <summary>
    ''' RefreshGrads updates the holder's gradients at once. Turning the timer off and on restarts
    ''' its interval, so three edits made within one interval give a single tick, one redraw and one
    ''' event.
    ''' </summary>
    Private Sub OnColorSetChanged()
        l_StyleHolder.RefreshGrads()
        TimerColorSetTypeChangedStable.Enabled = False
        TimerColorSetTypeChangedStable.Enabled = True
    End Sub
    Private Sub TimerColorSetTypeChangedStable_Tick(sender As Object, e As EventArgs) Handles TimerColorSetTypeChangedStable.Tick
        ' The timer is stopped first so each burst of edits fires the tick only once.
        TimerColorSetTypeChangedStable.Enabled = False
        RefreshView()
        RaiseEvent StyleColorSetType_Changed()
    End Sub

    ''' <summary>
    ''' Stays False until the first Paint; RefreshView checks it.
    ''' </summary>
    Private ControlFirstShown As Boolean = False
    Public Event StyleColorSetType_Changed()

#Region "Refresh View"
    Private Sub RefreshView()
        ' Before the first Paint nothing is drawn, so the call in the constructor returns here.
        If ControlFirstShown = False Then Exit Sub

        ' One temporary gradient is reused for all four previews, and its preview size is set
        ' before each bitmap is made.
        Dim l_tmpGradient As New Cls2010Gradient
        Dim l_GdiDraw As New Cls2010GdiPlusDraw


        l_tmpGradient.GradPrevImageWi = PictureBox1.Width
        l_tmpGradient.GradPrevImageHe = PictureBox1.Height
        l_tmpGradient.Set2ColorsLinearGradients(l_StyleHolder.c2ColorsGrad_Clr1, l_StyleHolder.c2ColorsGrad_Clr2)
        ' The old image is kept until the new one is assigned and is only then disposed, so the
        ' PictureBox never shows a disposed image.
        Dim l_OldImg As Image = PictureBox1.Image
        PictureBox1.Image = l_tmpGradient.GetGradPrevBMP(True, True)
        DisposeImage(l_OldImg)

        l_tmpGradient.GradPrevImageWi = PictureBox2.Width
        l_tmpGradient.GradPrevImageHe = PictureBox2.Height
        l_tmpGradient.Set3ColorsLinearGradients(l_StyleHolder.c3ColorsGrad_Clr1, l_StyleHolder.c3ColorsGrad_Clr2, l_StyleHolder.c3ColorsGrad_Clr3)
        l_OldImg = PictureBox2.Image
        PictureBox2.Image = l_tmpGradient.GetGradPrevBMP(True, True)
        DisposeImage(l_OldImg)

        l_OldImg = PictureBox3.BackgroundImage
        ' A fresh background bitmap is drawn by DrawTransparentBG_Bmp beneath the gradient image,
        ' so the fade's transparency shows against it.
        PictureBox3.BackgroundImage = New Bitmap(PictureBox3.Width, PictureBox3.Height)
        DisposeImage(l_OldImg)
        l_GdiDraw.SetImageBitmap(PictureBox3.BackgroundImage)
        l_GdiDraw.DrawTransparentBG_Bmp(0, 0, PictureBox3.BackgroundImage.Width, PictureBox3.BackgroundImage.Height, 1, 15, 15, Nothing, Nothing, 0, 0)
        l_tmpGradient.GradPrevImageWi = PictureBox3.Width
        l_tmpGradient.GradPrevImageHe = PictureBox3.Height
        ' The fade runs from the chosen color to the same color with alpha 0; for example, opaque
        ' red (255,255,0,0) fades to (0,255,0,0).
        l_tmpGradient.Set2ColorsLinearGradients(l_StyleHolder.cTransFadeGrad_Clr1, Color.FromArgb(0, l_StyleHolder.cTransFadeGrad_Clr1))
        l_OldImg = PictureBox3.Image
        PictureBox3.Image = l_tmpGradient.GetGradPrevBMP(True, True)
        DisposeImage(l_OldImg)

        l_OldImg = PictureBox4.BackgroundImage
        PictureBox4.BackgroundImage = New Bitmap(PictureBox4.Width, PictureBox4.Height)
        DisposeImage(l_OldImg)
        l_GdiDraw.SetImageBitmap(PictureBox4.BackgroundImage)
        l_GdiDraw.DrawTransparentBG_Bmp(0, 0, PictureBox4.BackgroundImage.Width, PictureBox4.BackgroundImage.Height, 1, 15, 15, Nothing, Nothing, 0, 0)
        ' The custom preview copies the holder's gradient into the temporary one, then sets the
        ' size afterwards so the bitmap fits PictureBox4.
        l_StyleHolder.PosStyle_Gradient.CloneGradTo(l_tmpGradient)

        l_tmpGradient.GradPrevImageWi = PictureBox4.Width
        l_tmpGradient.GradPrevImageHe = PictureBox4.Height
        l_OldImg = PictureBox4.Image
        PictureBox4.Image = l_tmpGradient.GetGradPrevBMP(True, True)
        DisposeImage(l_OldImg)

        ' Refresh forces an immediate repaint of each preview.
        PictureBox1.Refresh()
        PictureBox2.Refresh()
        PictureBox3.Refresh()
        PictureBox4.Refresh()
    End Sub

    Private Sub DisposeImage(ByVal l_Img As Image)
        If l_Img IsNot Nothing Then l_Img.Dispose()
    End Sub
#End Region


#Region "Public Interface"

    ''' <summary>
    ''' True if any of the pickers reports it; the non-short-circuit Or queries every picker.
    ''' </summary>
    Public ReadOnly Property TempCancelAutoDropDownHide As Boolean
        Get
            Return Grd2Clr1.TempCancelAutoDropDownHide Or _
                Grd2Clr2.TempCancelAutoDropDownHide Or _
                Grd3Clr1.TempCancelAutoDropDownHide Or _
                Grd3Clr2.TempCancelAutoDropDownHide Or _
                Grd3Clr3.TempCancelAutoDropDownHide Or _
                GrdFadeClr1.TempCancelAutoDropDownHide Or _
                CtlColorSetPicker1.TempCancelAutoDropDownHide
        End Get
    End Property

    ''' <summary>
    ''' The constructor syncs the radio buttons and editors to the default holder; its RefreshView
    ''' call does nothing because the control has not been painted yet.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        PosStyleType_GradColors = l_StyleHolder.PosStyleType_m_GradColors
        RefreshView()

    End Sub

    ''' <summary>
    ''' The first Paint sets the flag and draws the previews; later paints skip this.
    ''' </summary>
    Private Sub CtlColorSetTYPESelector_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        If ControlFirstShown = False Then
            ControlFirstShown = True
            RefreshView()
        End If
    End Sub
#End Region
End Class
