''' <summary>
''' The Pro editor's Image, Select, Effects and Layer Effects menus: each opens its dialog on the
''' canvas, which is answered with OK; then the picture or its selection is checked.
''' </summary>
Public Class EditJobTests

    <Fact>
    Public Sub RasterEffectDialogOKAppliesTheEffectWithItsSettings()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            WhenShown(Of DlgRasterActions1)(Sub(f)
                                                Field(f, "CtlCombSilderParam1").Value = 100
                                                Press(f, "BtnOK_Click")
                                            End Sub)
            l_Ctl.ApplyRasterActionViaUserInterface(CtlPPPImager.RasterActionType.BrightnessContrast)
            Dim l_Px As Color = Flat(l_Ctl).GetPixel(10, 10)
            Assert.Equal(255, CInt(l_Px.R))
            Assert.InRange(CInt(l_Px.G), 50, 150)
        End Using
    End Sub

    <Fact>
    Public Sub EffectWithoutSettingsIsAppliedAtOnce()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.ApplyRasterActionViaUserInterface(CtlPPPImager.RasterActionType.NegativeBitmap)
            Assert.Equal(Color.Cyan.ToArgb(), Flat(l_Ctl).GetPixel(10, 10).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub LayerEffectDialogOKTurnsTheEffectOnAndUndoTurnsItOff()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            WhenShown(Of DlgVectorialActions)(Sub(f) Press(f, "BtnOK_Click"))
            l_Ctl.ApplyVectorialActionViaUserInterface(VectorialEffectTypes.InnerGlowEffect)
            Assert.True(l_Ctl.ActiveVObjRef.VObjEffects.InnerGlow_Enabled)
            Assert.NotEqual(Color.Red.ToArgb(), Flat(l_Ctl).GetPixel(0, 0).ToArgb())
            l_Ctl.HistoryUndo()
            Assert.False(l_Ctl.ActiveVObjRef.VObjEffects.InnerGlow_Enabled)
        End Using
    End Sub

    ''' <summary>With no outline on, the emboss set to render after the outline gives the picture of the one before it.</summary>
    <Fact>
    Public Sub EmbossAfterTheOutlineStepMatchesTheEmbossBeforeIt()
        Dim l_Pics As New List(Of Bitmap)
        For Each l_AfterOutline As Boolean In {False, True}
            Dim l_Effects As New Cls2010VObjEffects With {.Emboss_Enabled = True, .Emboss_RenderIncludeOutline = l_AfterOutline}
            Dim l_Pic As Bitmap = Blocks()
            Dim l_Msk As New Bitmap(200, 150, Imaging.PixelFormat.Format24bppRgb)
            Using g As Graphics = Graphics.FromImage(l_Msk)
                g.FillEllipse(Brushes.White, 40, 30, 120, 90)
            End Using
            l_Effects.RenderEffectsChain_14112014(l_Pic, l_Msk)
            l_Pics.Add(l_Pic)
        Next
        For x As Integer = 0 To 199
            For y As Integer = 0 To 149
                Assert.Equal(l_Pics(0).GetPixel(x, y), l_Pics(1).GetPixel(x, y))
            Next
        Next
    End Sub

    ''' <summary>Layer Effects, Inline: its contour curves turned off show as off when the dialog is opened on it again.</summary>
    <Fact>
    Public Sub InlineContourTurnedOffShowsOffWhenItsDialogOpensAgain()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            WhenShown(Of DlgVectorialActions)(Sub(f)
                                                  Field(Field(f, "CtlEditCurvesSet1"), "ChkEnableCurvesSet").Checked = False
                                                  Press(f, "BtnOK_Click")
                                              End Sub)
            l_Ctl.ApplyVectorialActionViaUserInterface(VectorialEffectTypes.InlineEffect)
            Assert.False(l_Ctl.ActiveVObjRef.VObjEffects.Inline_ContourCurvesSet_Enabled)
            Dim l_ShownOn As Boolean = True
            WhenShown(Of DlgVectorialActions)(Sub(f)
                                                  l_ShownOn = CType(Field(f, "CtlEditCurvesSet1"), CtlEditCurvesSet).EnableCurvesSet
                                                  Press(f, "BtnOK_Click")
                                              End Sub)
            l_Ctl.ApplyVectorialActionViaUserInterface(VectorialEffectTypes.InlineEffect)
            Assert.False(l_ShownOn)
        End Using
    End Sub

    ''' <summary>A new level picked in the shadow dialog, opened on a layer's shadow, keeps its blur and opacity.</summary>
    <Fact>
    Public Sub ShadowDialogLevelKeepsTheShadowsBlurAndOpacity()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.SetShadow(l_Ctl.ActiveVObjRef, New Cls2010Styles(True), 10, 45, 5, 60)
            ' The user picks level 12 and presses OK.
            WhenShown(Of DlgVectorialActions)(Sub(f)
                                                   Field(f, "CtlShadowLevel").Value = 12
                                                   f.GetType().GetMethod("ShadowPropertiesChanged", Flags).Invoke(f, New Object() {0.0F})
                                                   Press(f, "BtnOK_Click")
                                               End Sub)
            l_Ctl.ApplyVectorialActionViaUserInterface(VectorialEffectTypes.ShadowEffect, New Cls2010Styles(True), New Cls2010Styles(True))
            Assert.Equal(5, l_Ctl.ActiveVObjRef.VObjEffects.Shadow_Blur)
            Assert.Equal(60, l_Ctl.ActiveVObjRef.VObjEffects.Shadow_Opacity)
        End Using
    End Sub

    <Fact>
    Public Sub SelectionResizeDialogShrinksTheSelection()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.SelectAllArea()
            l_Ctl.RefreshSelectedAreaRealMask()
            Assert.Equal(New Size(200, 150), l_Ctl.GetCopy_SelAreaMskRealRect().Size)
            WhenShown(Of FrmSelectionCommands)(Sub(f) Press(f, "BtnOK_Click"))
            l_Ctl.RunSelectionCommandViaUserInterface(SelecionCommandInterfaceType.SelectionResize)
            l_Ctl.RefreshSelectedAreaRealMask()
            ' 50 % of the selection's outline, which is drawn a few pixels wider than the picture.
            Dim l_Rect As Rectangle = l_Ctl.GetCopy_SelAreaMskRealRect()
            Assert.InRange(l_Rect.Width, 90, 130)
            Assert.InRange(l_Rect.Height, 65, 100)
        End Using
    End Sub

    ''' <summary>
    ''' Image, Rotate: the dialog on the whole canvas, 90 picked, OK. The board turns with the
    ''' picture, a quarter turn anticlockwise.
    ''' </summary>
    <Fact>
    Public Sub RotateDialogTurnsTheWholeImageByThePickedAngle()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            WhenShown(Of DlgMiniPreviewOnlyAction1)(Sub(f)
                                                        Field(f, "CmbFuncMode").SelectedIndex = 1
                                                        Field(f, "RDRotatr90cw").Checked = True
                                                        Press(f, "BtnOK_Click")
                                                    End Sub)
            l_Ctl.ApplyActionWithMiniPreviewViaUserInterface(MiniPreviewOnlyActionType.Rotate)
            Assert.Equal(150, l_Ctl.ActiveFrameWidthPx)
            Assert.Equal(200, l_Ctl.ActiveFrameHeightPx)
            Assert.Equal(Color.Lime.ToArgb(), Flat(l_Ctl).GetPixel(30, 30).ToArgb())
            Assert.Equal(Color.Red.ToArgb(), Flat(l_Ctl).GetPixel(30, 170).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub CanvasSizeDialogWidensTheBoardAroundThePicture()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            WhenShown(Of FrmBoardSize)(Sub(f)
                                           Field(f, "ChkPreserveAspectRatio").Checked = False
                                           Field(f, "CtlWiVal").Text = "300"
                                           Press(f, "BtnOK_Click")
                                       End Sub)
            l_Ctl.AdjustBoardSizeAndResolution_ViaUserInterface()
            Assert.Equal(300, l_Ctl.ActiveFrameWidthPx)
            Assert.Equal(150, l_Ctl.ActiveFrameHeightPx)
            Assert.Equal(Color.Red.ToArgb(), Flat(l_Ctl).GetPixel(60, 10).ToArgb())
            Assert.Equal(Color.Lime.ToArgb(), Flat(l_Ctl).GetPixel(240, 10).ToArgb())
        End Using
    End Sub

    ''' <summary>Edit, Copy then Paste: the copied picture comes back as a new layer.</summary>
    <Fact>
    Public Sub CopyThenPasteAddsTheCopiedPictureAsALayer()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.Copy()
            l_Ctl.PasteIntoCurrentImage()
            Assert.Equal(2L, l_Ctl.ImageObjectsCount)
            Assert.Equal(New Size(200, 150), New Size(l_Ctl.ActiveVObjRef.Width, l_Ctl.ActiveVObjRef.Height))
        End Using
    End Sub

    ''' <summary>A layer moved, undone and redone stands where the move put it.</summary>
    <Fact>
    Public Sub RedoOfAMoveMovesTheLayerAgain()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            Dim l_X As Double = l_Ctl.ActiveVObjRef.xCenter
            l_Ctl.MoveObjectCenterByXY(30, 20, True)
            l_Ctl.HistoryUndo()
            l_Ctl.HistoryRedo()
            Assert.Equal(l_X + 30, l_Ctl.ActiveVObjRef.xCenter)
        End Using
    End Sub

    ''' <summary>Edit, Paste into Selection then Undo: the pasted layer is gone.</summary>
    <Fact>
    Public Sub UndoOfPasteIntoSelectionRemovesThePastedLayer()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.SelectAllArea()
            l_Ctl.Copy()
            l_Ctl.PasteIntoCurrentSelectedArea()
            Assert.Equal(2L, l_Ctl.ImageObjectsCount)
            l_Ctl.HistoryUndo()
            Assert.Equal(1L, l_Ctl.ImageObjectsCount)
        End Using
    End Sub

    ''' <summary>Edit, Paste into Selection of a picture copied in another program: it comes in as a new layer.</summary>
    <Fact>
    Public Sub PasteIntoSelectionOfAPictureCopiedInAnotherProgramAddsALayer()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.SelectAllArea()
            SetClipboardImage(Blocks())
            Glbl_CopyHelpBuffer = Nothing
            l_Ctl.PasteIntoCurrentSelectedArea()
            Assert.Equal(2L, l_Ctl.ImageObjectsCount)
        End Using
    End Sub

    ''' <summary>
    ''' Effects, EdgeDetect, filter type Horizontal (1) or Vertical (2) Edges: the quarters' edge in
    ''' that direction stays lit, the other edge and the flat red quarter turn black.
    ''' </summary>
    <Theory>
    <InlineData(1, 30, 74, 99, 30)>
    <InlineData(2, 99, 30, 30, 74)>
    Public Sub EdgesFilterTypeKeepsOnlyTheEdgesOfItsDirection(ByVal l_Mode As Integer, ByVal l_KeptX As Integer, ByVal l_KeptY As Integer, ByVal l_DroppedX As Integer, ByVal l_DroppedY As Integer)
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            WhenShown(Of DlgRasterActions1)(Sub(f)
                                                Field(f, "CmbExtraMode2").SelectedIndex = l_Mode
                                                Press(f, "BtnOK_Click")
                                            End Sub)
            l_Ctl.ApplyRasterActionViaUserInterface(CtlPPPImager.RasterActionType.PPPClassis_EdgeDetect)
            Dim l_Bmp As Bitmap = Flat(l_Ctl)
            Assert.NotEqual(Color.Black.ToArgb(), l_Bmp.GetPixel(l_KeptX, l_KeptY).ToArgb())
            Assert.Equal(Color.Black.ToArgb(), l_Bmp.GetPixel(l_DroppedX, l_DroppedY).ToArgb())
            Assert.Equal(Color.Black.ToArgb(), l_Bmp.GetPixel(30, 30).ToArgb())
        End Using
    End Sub

    ''' <summary>Effects, Solarize with Invert ticked, OK: the red quarter keeps its red and its dark channels turn light, as previewed.</summary>
    <Fact>
    Public Sub SolarizeAppliesTheInvertTickedInTheDialog()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            WhenShown(Of DlgRasterActions1)(Sub(f)
                                                Field(f, "ChkInvert").Checked = True
                                                Press(f, "BtnOK_Click")
                                            End Sub)
            l_Ctl.ApplyRasterActionViaUserInterface(CtlPPPImager.RasterActionType.Solarize)
            Assert.Equal(Color.White.ToArgb(), Flat(l_Ctl).GetPixel(10, 10).ToArgb())
        End Using
    End Sub

    ''' <summary>An effect dialog's Advanced box shows the blend and opacity area inside the dialog.</summary>
    <Fact>
    Public Sub AdvancedShowsTheBlendAndOpacityAreaInsideTheDialog()
        Dim l_Ctl As CtlPPPImager = Nothing
        Dim l_Shown As Boolean
        Dim l_Dlg As Form = Nothing
        Glbl_DlgRasterActions_AdvanceMode = False
        Using l_Form As Form = NewEditor(l_Ctl)
            WhenShown(Of DlgRasterActions1)(Sub(f)
                                                l_Dlg = f
                                                Field(f, "ChkAdvanced").Checked = True
                                                Dim l_Panel As Control = Field(f, "PanelAdbavced")
                                                l_Shown = l_Panel.Visible AndAlso l_Panel.Bottom <= f.ClientSize.Height
                                                Press(f, "BtnCancel_Click")
                                            End Sub)
            l_Ctl.ApplyRasterActionViaUserInterface(CtlPPPImager.RasterActionType.Sepia)
            ' Its preview timers stop with it, before the window they draw on goes.
            l_Dlg.Dispose()
            Glbl_DlgRasterActions_AdvanceMode = False
            Assert.True(l_Shown)
        End Using
    End Sub

End Class
