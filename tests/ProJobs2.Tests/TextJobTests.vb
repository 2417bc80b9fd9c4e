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
End Class
