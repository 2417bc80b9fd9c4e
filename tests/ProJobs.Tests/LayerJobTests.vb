''' <summary>
''' Layer jobs of the Pro editor: its Layer menu's dialogs answered with OK.
''' </summary>
Public Class LayerJobTests

    ''' <summary>
    ''' The handler is set up before CreateNewLayer because the layer dialog opens inside that call,
    ''' and only its OK with the name typed in adds the layer.
    ''' </summary>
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
            ' The added layer becomes the active object and takes its name from TxtLayerName.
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
            ' On Cancel the object count stays where it was, e.g. 1 before and 1 after.
            Assert.Equal(l_Before, l_Ctl.ImageObjectsCount)
        End Using
    End Sub

    <Fact>
    Public Sub NewAlphaMaskDialogOKIsOneUndoStep()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            ' MoneHistory is read through reflection; CreateNewMask, answered with OK, must raise
            ' it by exactly two, e.g. 5 to 7.
            Dim l_Before As Long = CLng(Field(l_Ctl, "MoneHistory"))
            WhenShown(Of FrmNewLayerMask)(Sub(f) Press(f, "BtnOK_Click"))
            l_Ctl.CreateNewMask()
            Assert.Equal(l_Before + 2, CLng(Field(l_Ctl, "MoneHistory")))
        End Using
    End Sub

    <Fact>
    Public Sub LayersPanelButtonsMoveDeleteAndCloneTheActiveLayer()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            ' The panel is docked onto the editor's form and hooked to l_Ctl so its toolbar
            ' handlers act on this image's active layer.
            Dim l_Panel As New CtlLayersManage With {.Dock = DockStyle.Right, .Width = 360}
            l_Form.Controls.Add(l_Panel)
            l_Panel.HookToPPPImgCtl(l_Ctl)
            Dim l_White As New Bitmap(200, 150)
            Using g As Graphics = Graphics.FromImage(l_White)
                g.Clear(Color.White)
            End Using
            ' A 200×150 white layer on top turns pixel (150,100) white; moved to the bottom, the
            ' yellow beneath shows again.
            l_Ctl.CreateNewLayer(l_White)
            Assert.Equal(Color.White.ToArgb(), Flat(l_Ctl).GetPixel(150, 100).ToArgb())
            Press(l_Panel, "TSBtnMoveToBottom_Click")
            Assert.Equal(Color.Yellow.ToArgb(), Flat(l_Ctl).GetPixel(150, 100).ToArgb())
            Press(l_Panel, "TSBtnDeleteLayer_Click")
            ' One object left after the delete, two after the clone, and the yellow still shows at
            ' (150,100).
            Assert.Equal(1L, l_Ctl.ImageObjectsCount)
            Press(l_Panel, "TSBtnCloneLayer_Click")
            Assert.Equal(2L, l_Ctl.ImageObjectsCount)
            Assert.Equal(Color.Yellow.ToArgb(), Flat(l_Ctl).GetPixel(150, 100).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub NewAlphaMaskHideAllTakesEffectOnAnImmediateOK()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            WhenShown(Of FrmNewLayerMask)(Sub(f)
                                              Field(f, "RadioButtonHideAll").Checked = True
                                              ' Setting Checked in code raises no Click, so
                                              ' RadioButton_Click is invoked by hand before OK.
                                              Press(f, "RadioButton_Click")
                                              Press(f, "BtnOK_Click")
                                          End Sub)
            l_Ctl.CreateNewMask()
            ' The editor's image is red at (10,10) before the mask; with Hide All it must no
            ' longer read red.
            Assert.NotEqual(Color.Red.ToArgb(), Flat(l_Ctl).GetPixel(10, 10).ToArgb())
        End Using
    End Sub

End Class
