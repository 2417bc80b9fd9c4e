''' <summary>
''' Styles and colours picked in the dialogs of the Pro editor, as the user clicks them.
''' </summary>
Public Class StyleJobTests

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
                          For Each l_Cell As Control In CType(Field(f, "TblSolidColors"), Control).Controls
                              If l_Cell.BackColor.ToArgb = Color.Red.ToArgb Then
                                  f.GetType().GetMethod("PicColorSpace_Click", Flags).Invoke(f, New Object() {l_Cell, EventArgs.Empty})
                                  Exit For
                              End If
                          Next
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
End Class
