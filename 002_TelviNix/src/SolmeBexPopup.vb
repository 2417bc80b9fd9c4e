''' <summary>
''' Drop-down host for a content control, placed under its owner control. It closes on a click
''' outside and, unlike FrmPosPopup, can be shown again.
''' </summary>
Public Class SolmeBexPopup

    ''' <summary>
    ''' BottomLeft lines the popup's left edge up with the owner's; BottomRight lines up the right
    ''' edges, so an owner 200 wide and content 150 wide give an x offset of 50.
    ''' </summary>
    Public Enum ePlacement
        BottomLeft
        BottomRight
    End Enum

    Public Enum eAnimationSpeed
        msNone
    End Enum

    Public Event DropDown(ByVal Sender As Object, ByVal e As EventArgs)
    Public Event DropDownClosed(ByVal Sender As Object, ByVal e As EventArgs)
    Public Event KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)

    Public AnimationSpeed As eAnimationSpeed = eAnimationSpeed.msNone
    ''' <summary>
    ''' When True a popup that does not fit under its owner opens above it.
    ''' </summary>
    Public AutoRelocate As Boolean = True
    Public mPlacement As ePlacement = ePlacement.BottomLeft

    ''' <summary>
    ''' A ToolStripDropDown closes itself on a click outside, and each close raises DropDownClosed
    ''' through l_DropDown_Closed.
    ''' </summary>
    Private WithEvents l_DropDown As New ToolStripDropDown
    Private WithEvents l_Content As Control
    Private l_Owner As Control

    Public Sub New(ByVal content As Control, ByVal owner As Control)
        l_Content = content
        l_Owner = owner
        Dim l_Host As New ToolStripControlHost(content)
        l_Host.Margin = Padding.Empty
        l_Host.Padding = Padding.Empty
        ' With no margin, padding or auto-size, the host stays the content's size and the
        ' drop-down fits it exactly.
        l_Host.AutoSize = False
        l_Host.Size = content.Size
        l_DropDown.Padding = Padding.Empty
        l_DropDown.Items.Add(l_Host)
    End Sub

    Public Sub Show()
        If l_DropDown.Visible Then Exit Sub
        Dim l_X As Integer = 0
        If mPlacement = ePlacement.BottomRight Then l_X = l_Owner.Width - l_Content.Width
        Dim l_Y As Integer = l_Owner.Height
        If AutoRelocate Then
            Dim l_ScreenPt As Point = l_Owner.PointToScreen(New Point(l_X, l_Y))
            ' Content 200 high placed at screen y 900 would end at 1100, past a working-area
            ' bottom of 1040, so y becomes -200 and the popup opens above the owner.
            If l_ScreenPt.Y + l_Content.Height > Screen.FromControl(l_Owner).WorkingArea.Bottom Then l_Y = -l_Content.Height
        End If
        RaiseEvent DropDown(Me, EventArgs.Empty)
        l_DropDown.Show(l_Owner, New Point(l_X, l_Y))
        ' Focus goes to the content once it is shown, so its key presses reach Popup_KeyPress.
        l_Content.Focus()
    End Sub

    Private Sub l_DropDown_Closed(ByVal sender As Object, ByVal e As ToolStripDropDownClosedEventArgs) Handles l_DropDown.Closed
        RaiseEvent DropDownClosed(Me, EventArgs.Empty)
    End Sub

    Private Sub Popup_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles l_DropDown.KeyPress, l_Content.KeyPress
        RaiseEvent KeyPress(Me, e)
    End Sub

End Class
