''' <summary>
''' The text tool on the Pro canvas: a drag opens a text block, and the keys typed while it is
''' selected reach the canvas's key preview, which edits the text.
''' </summary>
Public Class TextJobTests

    Private Shared Sub Type(ByVal l_Ctl As CtlPPPImager, ByVal l_Text As String)
        Dim l_Preview As Reflection.MethodInfo = GetType(Control).GetMethod("ProcessKeyPreview", Flags)
        For Each l_Char As Char In l_Text
            For Each l_Msg As Integer In {256, 258, 257}
                Dim l_Key As Integer = If(l_Msg = 258, AscW(l_Char), AscW(Char.ToUpper(l_Char)))
                l_Preview.Invoke(l_Ctl, New Object() {Message.Create(l_Ctl.Handle, l_Msg, New IntPtr(l_Key), IntPtr.Zero)})
            Next
        Next
    End Sub

    <Fact>
    Public Sub TypedKeysBecomeTheTextOfTheDrawnTextBlock()
        Dim l_Ctl As CtlPPPImager = Nothing
        Using l_Form As Form = NewEditor(l_Ctl)
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.RegularText
            DrawJobTests.Drag(l_Ctl, 20, 20, 180, 70)
            Assert.Equal(2, l_Ctl.ImageObjectsCount)
            Type(l_Ctl, "Hi")
            ' The Pro window's menus have mnemonics; a letter typed into the text is not one.
            Dim l_Menu As New MenuStrip
            l_Menu.Items.Add("&Help")
            l_Form.Controls.Add(l_Menu)
            Assert.False(CBool(GetType(Control).GetMethod("ProcessDialogChar", Flags).Invoke(l_Ctl, New Object() {"h"c})))
            Assert.Contains("Hi", l_Ctl.ActiveVObjRef.RtfText)
            Dim l_Flat As Bitmap = Flat(l_Ctl)
            Dim l_Inked As Integer = 0
            For x As Integer = 20 To 99
                For y As Integer = 20 To 69
                    If l_Flat.GetPixel(x, y).ToArgb <> Color.Red.ToArgb Then l_Inked += 1
                Next
            Next
            Assert.InRange(l_Inked, 1, 2000)
        End Using
    End Sub

    ''' <summary>Pixels of the top half that are neither of its blocks' colours.</summary>
    Private Shared Function InkedTopHalf(ByVal l_Ctl As CtlPPPImager) As Integer
        Return InkedColumns(l_Ctl).Count
    End Function

    ''' <summary>
    ''' Typed text, selected, then 48 and Bold on the Pro window's tool strip: the text grows in the
    ''' picture and the strip shows the selected text's size and style.
    ''' </summary>
    <Fact>
    Public Sub ToolStripSizeAndBoldFormatTheSelectedTextAndShowIt()
        Using l_Main As Photo_Pos_Pro_3.FrmMain = ToolJobTests.StartMainOnBlocks()
            Dim l_Ctl As CtlPPPImager = l_Main.ActiveCtlPPPImage
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.RegularText
            DrawJobTests.Drag(l_Ctl, 5, 5, 195, 145)
            Type(l_Ctl, "Hi")
            Dim l_Small As Integer = InkedTopHalf(l_Ctl)
            CType(Field(l_Ctl, "l_CtlRtfEditor"), RichTextBox).SelectAll()
            Dim l_Strip As ToolStrip = Field(l_Main, "ToolStripText")
            Dim l_Bold As ToolStripButton = l_Strip.Items.OfType(Of ToolStripButton).First(Function(b) b.Text = "Bold")
            l_Strip.Items.OfType(Of ToolStripComboBox).Last.Text = "48"
            l_Bold.PerformClick()
            Assert.InRange(InkedTopHalf(l_Ctl), l_Small * 10, 200 * 75)
            Assert.True(l_Bold.Checked)
            Assert.Equal("48", l_Strip.Items.OfType(Of ToolStripComboBox).Last.Text)
        End Using
    End Sub

    ''' <summary>Every item of the Pro window's menu and tool strips shows on its strip, none over another.</summary>
    <Fact>
    Public Sub ToolStripsShowEveryItemApart()
        Using l_Main As Photo_Pos_Pro_3.FrmMain = ToolJobTests.StartMainOnBlocks()
            Dim l_Items As ToolStripItem() = l_Main.Controls.OfType(Of ToolStrip).SelectMany(Function(s) s.Items.Cast(Of ToolStripItem)).ToArray
            Assert.All(l_Items, Sub(i)
                                    Assert.Equal(ToolStripItemPlacement.Main, i.Placement)
                                    Assert.True(i.Owner.ClientRectangle.Contains(i.Bounds))
                                    Assert.Single(l_Items, Function(j) j.Owner.RectangleToScreen(j.Bounds).IntersectsWith(i.Owner.RectangleToScreen(i.Bounds)))
                                End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' A path drawn with the text-over-path tool opens the text-over-path editor; the text typed
    ''' there is laid on the path, and another tool closes the editor.
    ''' </summary>
    <Fact>
    Public Sub TextTypedInThePathEditorIsLaidOnTheDrawnPath()
        Using l_Main As Photo_Pos_Pro_3.FrmMain = ToolJobTests.StartMainOnBlocks()
            Dim l_Ctl As CtlPPPImager = l_Main.ActiveCtlPPPImage
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.TextOverPath
            DrawJobTests.Drag(l_Ctl, 10, 10, 190, 60)
            Dim l_Editor As DlgTextOverPath = TelviNix.MdlMain.FrmTextOverPathEditor
            Assert.True(l_Editor.Visible)
            Dim l_Default As Integer = InkedTopHalf(l_Ctl)
            CType(Field(l_Editor, "TxtPathText"), TextBox).Text = "MMMMMMMMMMMMMMMMMMMM"
            Assert.Equal("MMMMMMMMMMMMMMMMMMMM", l_Ctl.ActiveVObjRef.TextPath)
            Assert.NotEqual(l_Default, InkedTopHalf(l_Ctl))
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolGeoPaintBrush
            Assert.False(l_Editor.Visible)
        End Using
    End Sub

    ''' <summary>A second and a third path drawn while the first one's editor is open are added, each with the editor open on it.</summary>
    <Fact>
    Public Sub PathsDrawnWhileThePathEditorIsOpenAreAdded()
        Using l_Main As Photo_Pos_Pro_3.FrmMain = ToolJobTests.StartMainOnBlocks()
            Dim l_Ctl As CtlPPPImager = l_Main.ActiveCtlPPPImage
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.TextOverPath
            For i As Integer = 1 To 3
                DrawJobTests.Drag(l_Ctl, 10, 40 * i - 30, 190, 40 * i)
                Assert.Equal(1 + i, l_Ctl.ImageObjectsCount)
                Assert.True(TelviNix.MdlMain.FrmTextOverPathEditor.Visible)
            Next
        End Using
    End Sub

    ''' <summary>Closing the picture the path editor is open on closes the editor.</summary>
    <Fact>
    Public Sub ClosingThePictureClosesItsPathEditor()
        Using l_Main As Photo_Pos_Pro_3.FrmMain = ToolJobTests.StartMainOnBlocks()
            Dim l_Ctl As CtlPPPImager = l_Main.ActiveCtlPPPImage
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.TextOverPath
            DrawJobTests.Drag(l_Ctl, 10, 10, 190, 60)
            Assert.True(TelviNix.MdlMain.FrmTextOverPathEditor.Visible)
            ' The picture was changed: its "Save changes?" question is answered No.
            WhenShown(Function(f) f.GetType().Name = "MessageBoxForm", Sub(f) f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "No").PerformClick())
            l_Ctl.ParentForm.Close()
            Assert.False(TelviNix.MdlMain.FrmTextOverPathEditor.Visible)
        End Using
    End Sub

    ''' <summary>The column of each pixel of the top half that is neither of its blocks' colours.</summary>
    Private Shared Function InkedColumns(ByVal l_Ctl As CtlPPPImager) As List(Of Integer)
        For i As Integer = 1 To 15
            Application.DoEvents() : Threading.Thread.Sleep(50)
        Next
        Dim l_Flat As Bitmap = Flat(l_Ctl)
        Return Enumerable.Range(0, 200 * 75).Where(Function(p) Not {Color.Red.ToArgb, Color.Lime.ToArgb}.Contains(l_Flat.GetPixel(p Mod 200, p \ 200).ToArgb)).Select(Function(p) p Mod 200).ToList
    End Function

    ''' <summary>Typed text, selected, then AlignCenter on the tool strip: the text moves to the middle of its block.</summary>
    <Fact>
    Public Sub ToolStripAlignCenterCentresTheSelectedText()
        Using l_Main As Photo_Pos_Pro_3.FrmMain = ToolJobTests.StartMainOnBlocks()
            Dim l_Ctl As CtlPPPImager = l_Main.ActiveCtlPPPImage
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.RegularText
            DrawJobTests.Drag(l_Ctl, 5, 5, 195, 145)
            Type(l_Ctl, "Hi")
            CType(Field(l_Ctl, "l_CtlRtfEditor"), RichTextBox).SelectAll()
            CType(Field(l_Main, "ToolStripText"), ToolStrip).Items.OfType(Of ToolStripButton).First(Function(b) b.Text = "AlignCenter").PerformClick()
            Dim l_Cols As List(Of Integer) = InkedColumns(l_Ctl)
            Assert.InRange((l_Cols.Min + l_Cols.Max) \ 2, 90, 110)
        End Using
    End Sub

    ''' <summary>Path text of two letters apart: nothing is filled midway between them.</summary>
    <Fact>
    Public Sub PathTextFillsItsLettersOnly()
        Using l_Main As Photo_Pos_Pro_3.FrmMain = ToolJobTests.StartMainOnBlocks()
            Dim l_Ctl As CtlPPPImager = l_Main.ActiveCtlPPPImage
            l_Ctl.ActiveEditingTool = CtlPPPImager.EditingToolType.TextOverPath
            DrawJobTests.Drag(l_Ctl, 10, 10, 190, 60)
            CType(Field(TelviNix.MdlMain.FrmTextOverPathEditor, "TxtPathText"), TextBox).Text = "I      I"
            Dim l_Cols As List(Of Integer) = InkedColumns(l_Ctl)
            Assert.DoesNotContain((l_Cols.Min + l_Cols.Max) \ 2, l_Cols)
        End Using
    End Sub
End Class
