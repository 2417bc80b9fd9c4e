' Stands in for the command bar of Telerik.WinControls.UI (RadCommandBar, CommandBarRowElement,
' CommandBarStripElement and the buttons, separators and drop-downs put on a strip): the bar lays
' out its rows of items, draws each with its text and image, keeps Visibility, Enabled and
' ToggleState, shows tool tips, and raises an item's Click when the mouse clicks it.
Imports Telerik.WinControls
Imports Telerik.WinControls.Enumerations

Namespace Telerik.WinControls.UI

    Public Class RadCommandBarBaseItem
        Inherits LightVisualElement

        Public Property DisplayName As String = ""
        Public Property VisibleInOverflowMenu As Boolean = True
        Public Property Orientation As Orientation = Orientation.Horizontal

        Public Sub New()
            DrawText = False
        End Sub
    End Class

    Public Class CommandBarButton
        Inherits RadCommandBarBaseItem
    End Class

    Public Class CommandBarToggleButton
        Inherits RadCommandBarBaseItem

        Private l_ToggleState As ToggleState = ToggleState.Off

        Public Property ToggleState As ToggleState
            Get
                Return l_ToggleState
            End Get
            Set(value As ToggleState)
                l_ToggleState = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Raises Click, then flips the state, so a handler that clears a group of
        ''' toggles leaves the clicked one on.</summary>
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            ToggleState = If(l_ToggleState = ToggleState.On, ToggleState.Off, ToggleState.On)
        End Sub
    End Class

    Public Class CommandBarSeparator
        Inherits RadCommandBarBaseItem

        Public Overrides Function GetPreferredSize() As Size
            Return New Size(8, 8)
        End Function

        Public Overrides Sub PaintContent(g As Graphics, rect As Rectangle)
            Dim l_Vertical As Boolean = rect.Height >= rect.Width
            If l_Vertical Then
                g.DrawLine(SystemPens.ControlDark, rect.X + rect.Width \ 2, rect.Y + 3, rect.X + rect.Width \ 2, rect.Bottom - 3)
            Else
                g.DrawLine(SystemPens.ControlDark, rect.X + 3, rect.Y + rect.Height \ 2, rect.Right - 3, rect.Y + rect.Height \ 2)
            End If
        End Sub
    End Class

    ''' <summary>A button that opens a menu of its Items; a menu item's Click is raised on its RadMenuItem.</summary>
    Public Class CommandBarDropDownButton
        Inherits RadCommandBarBaseItem

        Private ReadOnly l_Items As RadElementCollection(Of RadItem)

        Public Sub New()
            l_Items = New RadElementCollection(Of RadItem)(Me)
        End Sub

        Public ReadOnly Property Items As RadElementCollection(Of RadItem)
            Get
                Return l_Items
            End Get
        End Property

        ''' <summary>
        ''' This stub builds a new WinForms ContextMenuStrip from the visible items on each call.
        ''' Telerik shows the items in its own RadDropDownMenu instead.
        ''' </summary>
        Public Sub ShowDropDown(host As Control, at As Point)
            Dim l_Menu As New ContextMenuStrip
            For Each l_Item In l_Items
                If l_Item.Visibility = ElementVisibility.Visible Then l_Menu.Items.Add(MenuEntry(l_Item))
            Next
            l_Menu.Show(host, at)
        End Sub

        ''' <summary>A menu line for an item: a separator, a sub-menu for a drop-down button, or
        ''' an entry whose click is raised on the item.</summary>
        Friend Shared Function MenuEntry(item As RadItem) As ToolStripItem
            If TypeOf item Is RadMenuSeparatorItem OrElse TypeOf item Is CommandBarSeparator Then Return New ToolStripSeparator
            Dim l_Entry As New ToolStripMenuItem(item.Text.Trim(), TryCast(item, LightVisualElement)?.Image) With {.Enabled = item.IsEnabled}
            Dim l_Toggle = TryCast(item, CommandBarToggleButton)
            If l_Toggle IsNot Nothing Then l_Entry.Checked = (l_Toggle.ToggleState = ToggleState.On)
            Dim l_Drop = TryCast(item, CommandBarDropDownButton)
            If l_Drop IsNot Nothing Then
                For Each l_Sub In l_Drop.Items
                    If l_Sub.Visibility = ElementVisibility.Visible Then l_Entry.DropDownItems.Add(MenuEntry(l_Sub))
                Next
            Else
                AddHandler l_Entry.Click, Sub() item.PerformClick()
            End If
            Return l_Entry
        End Function
    End Class

    Public Class CommandBarDropDownList
        Inherits RadCommandBarBaseItem
        ''' <summary>
        ''' Both values are only stored here, and this stub never shows a list. In Telerik,
        ''' MaxDropDownItems limits how many entries the open list shows, and
        ''' DropDownAnimationEnabled animates its opening.
        ''' </summary>
        Public Property DropDownAnimationEnabled As Boolean
        Public Property MaxDropDownItems As Integer
    End Class

    Public Class RadTextBoxElement
        Inherits RadItem
    End Class

    Public Class CommandBarTextBox
        Inherits RadCommandBarBaseItem

        ''' <summary>
        ''' In this stub the element holds no editor, so the box cannot be typed into. In Telerik,
        ''' TextBoxElement hosts an editable text box.
        ''' </summary>
        Private ReadOnly l_TextBoxElement As New RadTextBoxElement

        Public Sub New()
            AddChild(l_TextBoxElement)
        End Sub

        Public ReadOnly Property TextBoxElement As RadTextBoxElement
            Get
                Return l_TextBoxElement
            End Get
        End Property
    End Class

    Public Class RadCommandBarGrip
        Inherits RadElement
    End Class

    Public Class RadCommandBarOverflowButton
        Inherits RadElement
    End Class

    Public Class CommandBarStripElement
        Inherits RadElement

        Private ReadOnly l_Items As RadElementCollection(Of RadCommandBarBaseItem)
        ''' <summary>
        ''' In this stub the grip and the overflow button are only created and are never drawn or
        ''' handled, and RadCommandBar keeps one overflow menu for the whole bar. In Telerik, the
        ''' grip lets the user drag the strip, and each strip's own overflow button lists that
        ''' strip's hidden items.
        ''' </summary>
        Private ReadOnly l_Grip As New RadCommandBarGrip
        Private ReadOnly l_OverflowButton As New RadCommandBarOverflowButton

        Public Sub New()
            l_Items = New RadElementCollection(Of RadCommandBarBaseItem)(Me)
            AddChild(l_Grip)
            AddChild(New RadElement)
            AddChild(l_OverflowButton)
        End Sub

        Public Property DisplayName As String = ""

        Public ReadOnly Property Items As RadElementCollection(Of RadCommandBarBaseItem)
            Get
                Return l_Items
            End Get
        End Property

        Public ReadOnly Property Grip As RadCommandBarGrip
            Get
                Return l_Grip
            End Get
        End Property

        Public ReadOnly Property OverflowButton As RadCommandBarOverflowButton
            Get
                Return l_OverflowButton
            End Get
        End Property
    End Class

    Public Class CommandBarRowElement
        Inherits RadElement

        Private ReadOnly l_Strips As RadElementCollection(Of CommandBarStripElement)

        Public Sub New()
            l_Strips = New RadElementCollection(Of CommandBarStripElement)(Me)
        End Sub

        Public ReadOnly Property Strips As RadElementCollection(Of CommandBarStripElement)
            Get
                Return l_Strips
            End Get
        End Property
    End Class

    Public Class RadCommandBar
        Inherits RadControl

        Private ReadOnly l_Rows As RadElementCollection(Of CommandBarRowElement)
        Private l_Orientation As Orientation = Orientation.Horizontal
        Private l_HotItem As RadCommandBarBaseItem
        Private l_PressedItem As RadCommandBarBaseItem
        Private ReadOnly l_Overflow As New List(Of RadCommandBarBaseItem)
        Private l_OverflowBounds As Rectangle
        Private Const OverflowThickness As Integer = 16
        Private ReadOnly l_ToolTip As New ToolTip

        Public Sub New()
            l_Rows = New RadElementCollection(Of CommandBarRowElement)(RootElement)
        End Sub

        Public ReadOnly Property Rows As RadElementCollection(Of CommandBarRowElement)
            Get
                Return l_Rows
            End Get
        End Property

        Public Property Orientation As Orientation
            Get
                Return l_Orientation
            End Get
            Set(value As Orientation)
                l_Orientation = value
                PerformLayout()
                Invalidate()
            End Set
        End Property

        ''' <summary>Every item on every strip, in order.</summary>
        Private Iterator Function AllItems() As IEnumerable(Of RadCommandBarBaseItem)
            For Each l_Row In l_Rows
                For Each l_Strip In l_Row.Strips
                    For Each l_Item In l_Strip.Items
                        Yield l_Item
                    Next
                Next
            Next
        End Function

        ''' <summary>Places rows one after another across the bar and items one after another
        ''' along it; collapsed items take no room. The bar grows to hold its rows. Items that
        ''' run past the end of the bar go into the overflow menu.</summary>
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim l_Horiz As Boolean = (l_Orientation = Orientation.Horizontal)
            Dim l_Length As Integer = If(l_Horiz, ClientSize.Width, ClientSize.Height)
            Dim l_Across As Integer = 0
            l_Overflow.Clear()
            For Each l_Row In l_Rows
                Dim l_Along As Integer = 2
                Dim l_RowThick As Integer = If(l_Horiz, l_Row.MinSize.Height, l_Row.MinSize.Width)
                For Each l_Strip In l_Row.Strips
                    For Each l_Item In l_Strip.Items
                        If l_Item.Visibility = ElementVisibility.Collapsed Then
                            l_Item.Bounds = Rectangle.Empty
                            Continue For
                        End If
                        Dim l_Sz As Size = l_Item.Size
                        If l_Horiz Then
                            l_Item.Bounds = New Rectangle(l_Along, l_Across + 2, l_Sz.Width, l_Sz.Height)
                            l_Along += l_Sz.Width
                            l_RowThick = Math.Max(l_RowThick, l_Sz.Height)
                        Else
                            l_Item.Bounds = New Rectangle(l_Across + 2, l_Along, l_Sz.Width, l_Sz.Height)
                            l_Along += l_Sz.Height
                            l_RowThick = Math.Max(l_RowThick, l_Sz.Width)
                        End If
                    Next
                    l_Along += 6
                Next
                If l_Along > l_Length Then
                    For Each l_Strip In l_Row.Strips
                        For Each l_Item In l_Strip.Items
                            Dim l_End As Integer = If(l_Horiz, l_Item.Bounds.Right, l_Item.Bounds.Bottom)
                            If Not l_Item.Bounds.IsEmpty AndAlso l_End > l_Length - OverflowThickness Then
                                If l_Item.VisibleInOverflowMenu AndAlso l_Item.Visibility = ElementVisibility.Visible Then l_Overflow.Add(l_Item)
                                l_Item.Bounds = Rectangle.Empty
                            End If
                        Next
                    Next
                End If
                ' Items of one row share its thickness, so separators span it.
                For Each l_Strip In l_Row.Strips
                    For Each l_Item In l_Strip.Items
                        If TypeOf l_Item Is CommandBarSeparator AndAlso Not l_Item.Bounds.IsEmpty Then
                            l_Item.Bounds = If(l_Horiz, New Rectangle(l_Item.Bounds.X, l_Across + 2, l_Item.Bounds.Width, l_RowThick),
                                                        New Rectangle(l_Across + 2, l_Item.Bounds.Y, l_RowThick, l_Item.Bounds.Height))
                        End If
                    Next
                Next
                l_Across += l_RowThick + 4
            Next
            l_OverflowBounds = If(l_Overflow.Count = 0, Rectangle.Empty,
                                  If(l_Horiz, New Rectangle(l_Length - OverflowThickness, 0, OverflowThickness, l_Across),
                                              New Rectangle(0, l_Length - OverflowThickness, l_Across, OverflowThickness)))
            If l_Rows.Count > 0 Then
                If l_Horiz AndAlso Height <> l_Across AndAlso Dock <> DockStyle.Fill Then Height = l_Across
                If Not l_Horiz AndAlso Width <> l_Across AndAlso Dock <> DockStyle.Fill Then Width = l_Across
            End If
        End Sub

        ''' <summary>
        ''' This stub paints every item with fixed system colours and applies no theme. In Telerik,
        ''' the look of the bar and its items comes from the control's theme.
        ''' </summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.Clear(SystemColors.Control)
            For Each l_Item In AllItems()
                If l_Item.Visibility <> ElementVisibility.Visible OrElse l_Item.Bounds.IsEmpty Then Continue For
                Dim l_Rect As Rectangle = l_Item.Bounds
                Dim l_Toggled As Boolean = TypeOf l_Item Is CommandBarToggleButton AndAlso DirectCast(l_Item, CommandBarToggleButton).ToggleState = ToggleState.On
                If l_Item.IsEnabled AndAlso (l_Item Is l_PressedItem OrElse l_Toggled) Then
                    e.Graphics.FillRectangle(SystemBrushes.ControlLight, l_Rect)
                    e.Graphics.DrawRectangle(SystemPens.Highlight, l_Rect.X, l_Rect.Y, l_Rect.Width - 1, l_Rect.Height - 1)
                ElseIf l_Item.IsEnabled AndAlso l_Item Is l_HotItem AndAlso Not TypeOf l_Item Is CommandBarSeparator Then
                    e.Graphics.DrawRectangle(SystemPens.ControlDark, l_Rect.X, l_Rect.Y, l_Rect.Width - 1, l_Rect.Height - 1)
                End If
                l_Item.PaintContent(e.Graphics, l_Rect)
            Next
            If Not l_OverflowBounds.IsEmpty Then
                TextRenderer.DrawText(e.Graphics, ChrW(187), Font, l_OverflowBounds, SystemColors.ControlText,
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End If
        End Sub

        Public Function ItemAt(pt As Point) As RadCommandBarBaseItem
            For Each l_Item In AllItems()
                If l_Item.Visibility = ElementVisibility.Visible AndAlso l_Item.Bounds.Contains(pt) AndAlso Not TypeOf l_Item Is CommandBarSeparator Then Return l_Item
            Next
            Return Nothing
        End Function

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim l_Item = ItemAt(e.Location)
            If l_Item IsNot l_HotItem Then
                l_HotItem = l_Item
                l_ToolTip.SetToolTip(Me, If(l_Item IsNot Nothing AndAlso l_Item.ToolTipText <> "", l_Item.ToolTipText, Nothing))
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            l_HotItem = Nothing
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left Then
                l_PressedItem = ItemAt(e.Location)
                Invalidate()
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            Dim l_Item = l_PressedItem
            l_PressedItem = Nothing
            Invalidate()
            If l_Item Is Nothing AndAlso l_OverflowBounds.Contains(e.Location) Then
                Dim l_Menu As New ContextMenuStrip
                For Each l_Hidden In l_Overflow
                    l_Menu.Items.Add(CommandBarDropDownButton.MenuEntry(l_Hidden))
                Next
                l_Menu.Show(Me, New Point(l_OverflowBounds.Left, l_OverflowBounds.Bottom))
                Exit Sub
            End If
            If l_Item Is Nothing OrElse l_Item IsNot ItemAt(e.Location) OrElse Not l_Item.IsEnabled Then Exit Sub
            If TypeOf l_Item Is CommandBarDropDownButton Then
                DirectCast(l_Item, CommandBarDropDownButton).ShowDropDown(Me, New Point(l_Item.Bounds.Left, l_Item.Bounds.Bottom))
            Else
                l_Item.PerformClick()
            End If
        End Sub
    End Class

End Namespace
