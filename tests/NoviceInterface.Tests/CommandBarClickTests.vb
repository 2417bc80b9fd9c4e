Imports System.Reflection
Imports Telerik.WinControls.UI
Imports TelviNix

''' <summary>
''' The novice interface's top command bar: a mouse click on a button reaches the interface's own
''' handler, which passes the button's name out through ButtonClicked.
''' </summary>
Public Class CommandBarClickTests

    Private Shared Function TopBar(ctl As CtlPPPPStarterInterface) As RadCommandBar
        Return ctl.Controls.OfType(Of RadCommandBar)().Single(Function(b) b.Dock = DockStyle.Top)
    End Function

    ''' <summary>Presses and releases the left button over the named item of the bar.</summary>
    Private Shared Sub ClickItem(bar As RadCommandBar, itemName As String)
        bar.PerformLayout()
        Dim l_Item = bar.Rows(0).Strips(0).Items(itemName)
        Dim l_Center As New Point(l_Item.Bounds.X + l_Item.Bounds.Width \ 2, l_Item.Bounds.Y + l_Item.Bounds.Height \ 2)
        Dim l_Args As New MouseEventArgs(MouseButtons.Left, 1, l_Center.X, l_Center.Y, 0)
        For Each l_Name In {"OnMouseDown", "OnMouseUp"}
            GetType(Control).GetMethod(l_Name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(bar, New Object() {l_Args})
        Next
    End Sub

    Private Shared Function ClickedNames(itemName As String) As List(Of String)
        Dim l_Names As New List(Of String)
        Using l_Form As New Form With {.ClientSize = New Size(1400, 700)}
            Dim l_Ctl As New CtlPPPPStarterInterface With {.Dock = DockStyle.Fill}
            l_Form.Controls.Add(l_Ctl)
            AddHandler l_Ctl.ButtonClicked, Sub(l_BtnName As String) l_Names.Add(l_BtnName)
            ClickItem(TopBar(l_Ctl), itemName)
        End Using
        Return l_Names
    End Function

    <Fact>
    Public Sub ClickOnDonateReachesTheHandler()
        Assert.Equal({"TSBtnDonate"}, ClickedNames("TSBtnDonate"))
    End Sub

    <Fact>
    Public Sub AboutIsDisabledUntilAnImageIsOpen()
        Assert.Empty(ClickedNames("TSBtnAbout"))
    End Sub

End Class
