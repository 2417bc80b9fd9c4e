''' <summary>
''' Layer jobs of the Pro editor: its Layer menu's dialogs answered with OK.
''' </summary>
Public Class LayerJobTests

    <Fact>
    Public Sub NewLayerDialogOKAddsALayer()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            Dim l_Before As Long = l_Ctl.ImageObjectsCount
            WhenShown(Of FrmAddNewLayer)(Sub(f)
                                              Field(f, "TxtLayerName").Text = "Top"
                                              Press(f, "BtnOK_Click")
                                          End Sub)
            l_Ctl.CreateNewLayer(ForeStyle:=Nothing)
            Assert.Equal(l_Before + 1, l_Ctl.ImageObjectsCount)
            Assert.Equal("Top", l_Ctl.ActiveVObjRef.ObjectName)
        End Using
    End Sub

    <Fact>
    Public Sub NewLayerDialogCancelAddsNothing()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            Dim l_Before As Long = l_Ctl.ImageObjectsCount
            WhenShown(Of FrmAddNewLayer)(Sub(f) Press(f, "BtnCancel_Click"))
            l_Ctl.CreateNewLayer(ForeStyle:=Nothing)
            Assert.Equal(l_Before, l_Ctl.ImageObjectsCount)
        End Using
    End Sub

    <Fact>
    Public Sub NewAlphaMaskDialogOKIsOneUndoStep()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            Dim l_Before As Long = CLng(Field(l_Ctl, "MoneHistory"))
            WhenShown(Of FrmNewLayerMask)(Sub(f) Press(f, "BtnOK_Click"))
            l_Ctl.CreateNewMask()
            Assert.Equal(l_Before + 2, CLng(Field(l_Ctl, "MoneHistory")))
        End Using
    End Sub

End Class
