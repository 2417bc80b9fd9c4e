''' <summary>
''' Styles and colours picked in the dialogs of the Pro editor, as the user clicks them.
''' </summary>
Public Class StyleJobTests

    ''' <summary>Clicks the red cell of a picker's colour table, as the user does.</summary>
    Friend Shared Sub ClickRedCell(ByVal l_Picker As Object, ByVal l_Table As String, ByVal l_Handler As String)
        For Each l_Cell As Control In CType(Field(l_Picker, l_Table), Control).Controls
            If l_Cell.BackColor.ToArgb = Color.Red.ToArgb Then
                l_Picker.GetType().GetMethod(l_Handler, Flags).Invoke(l_Picker, New Object() {l_Cell, EventArgs.Empty})
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>A tiled gradient, which holds no custom image, flattens into a picture of the asked size.</summary>
    <Fact>
    Public Sub TiledGradientFlattensTheOlderWayIntoAPictureOfTheAskedSize()
        Dim l_Style As New Cls2010Styles(True)
        l_Style.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
        l_Style.StyleCustomImageWrapMode = Drawing2D.WrapMode.Tile
        l_Style.FlattenStyle_OldVB6(40, 30)
        Assert.Equal(MdlPosStyler.PosStyleType.PosStyleType_Custom_Image, l_Style.PosStyleType_SelectedStyle)
        Assert.Equal(New Size(40, 30), l_Style.StyleCustomImage.Size)
    End Sub

    ''' <summary>
    ''' Layer, New Layer: Customize, the style picker's drop-down, a click on its red cell, OK.
    ''' The drop-down fills its colour cells (beside its two buttons) on a timer, offline too.
    ''' </summary>
    <Fact>
    Public Sub NewLayerTakesTheColourPickedInTheStyleDropDown()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            WhenShown(Function(f) TypeOf f Is FrmStylePickerDropDown AndAlso CType(Field(f, "TblSolidColors"), Control).Controls.Count > 2,
                      Sub(f)
                          ClickRedCell(f, "TblSolidColors", "PicColorSpace_Click")
                          WhenShown(Of FrmAddNewLayer)(Sub(l_Dlg) Press(l_Dlg, "BtnOK_Click"))
                      End Sub)
            WhenShown(Of FrmAddNewLayer)(Sub(f)
                                             Dim l_Combined As Object = Field(f, "CtlCombinedPicker1")
                                             Field(l_Combined, "RDBtnCustomize").Checked = True
                                             Dim l_Picker As Object = Field(l_Combined, "CtlStylePicker1")
                                             l_Picker.GetType().GetMethod("BtnSelectStyle_Click", Flags).Invoke(l_Picker, New Object() {l_Picker, EventArgs.Empty})
                                         End Sub)
            l_Ctl.CreateNewLayer(ForeStyle:=Nothing)
            Assert.Equal(2, l_Ctl.ImageObjectsCount)
            Assert.Equal(Color.Red.ToArgb, Flat(l_Ctl).GetPixel(150, 120).ToArgb)
        End Using
    End Sub

    ''' <summary>
    ''' Layer, New Layer twice: each time Customize and the swatch open the style drop-down, which
    ''' is then seen on the screen (its red cell) and takes clicks, and its close box hides it; OK.
    ''' </summary>
    <Fact>
    Public Sub StyleDropDownShowsAgainInASecondDialog()
        Dim l_Ctl As CtlPPPImager = Nothing
        Dim l_Seen As New List(Of String)
        Using l_Form As Form = NewEditor(l_Ctl)
            For l_Round As Integer = 1 To 2
                WhenShown(Function(f) TypeOf f Is FrmStylePickerDropDown AndAlso CType(Field(f, "TblSolidColors"), Control).Controls.Count > 2,
                          Sub(f)
                              f.Refresh()
                              Application.DoEvents()
                              For Each l_Cell As Control In CType(Field(f, "TblSolidColors"), Control).Controls
                                  If l_Cell.BackColor.ToArgb = Color.Red.ToArgb Then
                                      Using l_Shot As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(l_Shot)
                                          g.CopyFromScreen(l_Cell.PointToScreen(New Point(l_Cell.Width \ 2, l_Cell.Height \ 2)), Point.Empty, New Size(1, 1))
                                          l_Seen.Add(f.Enabled & " " & l_Shot.GetPixel(0, 0).Name)
                                      End Using
                                  End If
                              Next
                              f.Close()
                              WhenShown(Of FrmAddNewLayer)(Sub(l_Dlg) Press(l_Dlg, "BtnOK_Click"))
                          End Sub)
                WhenShown(Of FrmAddNewLayer)(AddressOf OpenStyleDropDown)
                l_Ctl.CreateNewLayer(ForeStyle:=Nothing)
            Next
            Assert.Equal(New String() {"True ffff0000", "True ffff0000"}, l_Seen.ToArray())
        End Using
    End Sub

    ''' <summary>
    ''' Layer, New Layer: Customize, the style drop-down, the browse button of its Gradients row
    ''' (offline here, which a message says), New: the style editor opens and is drawn, its hatch
    ''' list included; Cancel.
    ''' </summary>
    <Fact>
    Public Sub NewInTheGradientsBrowserOpensTheStyleEditor()
        Dim l_Ctl As CtlPPPImager = Nothing
        Dim l_Shown As Boolean
        Using l_Form As Form = NewEditor(l_Ctl)
            WhenShown(Function(f) TypeOf f Is FrmStylePickerDropDown AndAlso CType(Field(f, "TblSolidColors"), Control).Controls.Count > 2,
                      Sub(f)
                          CloseMessageBoxes(New List(Of String), 1)
                          CType(Field(f, "BtnBrowseGradients"), Button).PerformClick()
                          CType(Field(Field(f, "CtlStyleBrowser1"), "TSBtnCreateNew"), ToolStripButton).PerformClick()
                          f.Refresh()
                          Application.DoEvents()
                          l_Shown = CType(Field(f, "GBboxStyleEditor"), Control).Visible
                          f.Close()
                          WhenShown(Of FrmAddNewLayer)(Sub(l_Dlg) Press(l_Dlg, "BtnCancel_Click"))
                      End Sub)
            WhenShown(Of FrmAddNewLayer)(AddressOf OpenStyleDropDown)
            l_Ctl.CreateNewLayer(ForeStyle:=Nothing)
            Assert.True(l_Shown)
        End Using
    End Sub

    ''' <summary>Customize, then a click on the style swatch of the New Layer dialog.</summary>
    Private Shared Sub OpenStyleDropDown(ByVal l_Dlg As FrmAddNewLayer)
        Dim l_Combined As Object = Field(l_Dlg, "CtlCombinedPicker1")
        Field(l_Combined, "RDBtnCustomize").Checked = True
        Press(Field(l_Combined, "CtlStylePicker1"), "BtnSelectStyle_Click")
    End Sub
End Class

Public Class ColourJobTests
    ''' <summary>
    ''' Effects, ColorReplace: the source colour's swatch opens the colour pop-up, a click on its
    ''' red cell picks it, the pop-up is closed, Lum goes to -100, OK. Only the red quarter darkens.
    ''' </summary>
    <Fact>
    Public Sub ColourPopupPicksTheColourAnEffectReplaces()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            WhenShown(Of DlgRasterActions1)(
                Sub(l_Dlg)
                    WhenShown(Of FrmPosPopup)(
                        Sub(l_Popup)
                            Dim l_Picker As Object = Field(Field(l_Dlg, "CommonColorPicker"), "l_CtlColorPicker")
                            StyleJobTests.ClickRedCell(l_Picker, "TblColors", "PicTblClr_Click")
                            l_Popup.Close()
                            Field(l_Dlg, "CtlCombSilderParam3").Value = -100
                            Press(l_Dlg, "BtnOK_Click")
                        End Sub)
                    Dim l_Swatch As Object = Field(l_Dlg, "CommonColorPicker")
                    l_Swatch.GetType().GetMethod("BtnSelect_Click", Flags).Invoke(l_Swatch, New Object() {l_Swatch, EventArgs.Empty})
                End Sub)
            l_Ctl.ApplyRasterActionViaUserInterface(CtlPPPImager.RasterActionType.ColorReplace)
            Dim l_Flat As Bitmap = Flat(l_Ctl)
            Assert.True(l_Flat.GetPixel(30, 30).R < 100)
            Assert.Equal(Color.Blue.ToArgb, l_Flat.GetPixel(30, 120).ToArgb)
        End Using
    End Sub
End Class
