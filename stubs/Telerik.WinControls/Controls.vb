' Stands in for the smaller parts of Telerik.WinControls the files use: RadStatusStrip (a bar at
' the bottom showing its label items), RadDropDownList (a drop-down list of items with images),
' RadForm (a Form), the docking windows, the theme components and PositionChangedEventArgs.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports Telerik.WinControls

Namespace Telerik.WinControls.UI

    Public Class RadStatusStrip
        Inherits RadControl

        Private ReadOnly l_Items As RadElementCollection(Of RadItem)
        Private ReadOnly l_Springs As New HashSet(Of RadItem)

        Public Sub New()
            l_Items = New RadElementCollection(Of RadItem)(RootElement)
            Dock = DockStyle.Bottom
            Height = 24
        End Sub

        Public ReadOnly Property Items As RadElementCollection(Of RadItem)
            Get
                Return l_Items
            End Get
        End Property

        ''' <summary>A spring item takes the room the others leave.</summary>
        Public Sub SetSpring(item As RadItem, spring As Boolean)
            If spring Then l_Springs.Add(item) Else l_Springs.Remove(item)
            PerformLayout()
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim l_Fixed As Integer = 0, l_SpringCount As Integer = 0
            For Each l_Item In l_Items
                If l_Item.Visibility = ElementVisibility.Collapsed Then Continue For
                If l_Springs.Contains(l_Item) Then l_SpringCount += 1 Else l_Fixed += l_Item.Size.Width + 8
            Next
            Dim l_SpringWi As Integer = If(l_SpringCount > 0, Math.Max(0, (ClientSize.Width - l_Fixed) \ l_SpringCount), 0)
            Dim l_X As Integer = 2
            For Each l_Item In l_Items
                If l_Item.Visibility = ElementVisibility.Collapsed Then
                    l_Item.Bounds = Rectangle.Empty
                    Continue For
                End If
                Dim l_Wi As Integer = If(l_Springs.Contains(l_Item), l_SpringWi, l_Item.Size.Width)
                l_Item.Bounds = New Rectangle(l_X, 0, l_Wi, ClientSize.Height)
                l_X += l_Wi + 8
            Next
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.Clear(SystemColors.Control)
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, 0, ClientSize.Width, 0)
            For Each l_Item In l_Items
                ' Only LightVisualElement items are drawn here; any other RadItem is laid out but
                ' never painted, whereas the Telerik status strip renders every item type it
                ' holds.
                If l_Item.Visibility = ElementVisibility.Visible AndAlso TypeOf l_Item Is LightVisualElement Then
                    DirectCast(l_Item, LightVisualElement).PaintContent(e.Graphics, l_Item.Bounds)
                End If
            Next
        End Sub
    End Class

    Public Class RadListDataItem
        Public Property Text As String
        Public Property Image As Image
        Public Property Value As Object
        Public Sub New(text As String)
            Me.Text = text
        End Sub
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class RadListDataItemCollection
        Inherits Collection(Of RadListDataItem)

        Private ReadOnly l_Combo As ComboBox

        Friend Sub New(combo As ComboBox)
            l_Combo = combo
        End Sub

        Public Overloads Sub Add(text As String)
            Add(New RadListDataItem(text))
        End Sub

        ''' <summary>
        ''' InsertItem, RemoveItem and ClearItems keep the inner ComboBox in step, but SetItem is
        ''' not overridden, so replacing an item through the indexer changes only this list and the
        ''' combo keeps showing the old entry, unlike Telerik, where the shown list follows every
        ''' change.
        ''' </summary>
        Protected Overrides Sub InsertItem(index As Integer, item As RadListDataItem)
            MyBase.InsertItem(index, item)
            l_Combo.Items.Insert(index, item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index)
            l_Combo.Items.RemoveAt(index)
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            l_Combo.Items.Clear()
        End Sub
    End Class

    Public Class RadDropDownList
        Inherits RadControl

        Private ReadOnly l_Combo As New ComboBox
        Private ReadOnly l_Items As RadListDataItemCollection

        Public Event SelectedIndexChanged(sender As Object, e As Data.PositionChangedEventArgs)

        Public Sub New()
            l_Items = New RadListDataItemCollection(l_Combo)
            l_Combo.Dock = DockStyle.Fill
            l_Combo.DropDownStyle = ComboBoxStyle.DropDownList
            l_Combo.DrawMode = DrawMode.OwnerDrawFixed
            AddHandler l_Combo.DrawItem, AddressOf Combo_DrawItem
            AddHandler l_Combo.SelectedIndexChanged, Sub() RaiseEvent SelectedIndexChanged(Me, New Data.PositionChangedEventArgs(l_Combo.SelectedIndex))
            Controls.Add(l_Combo)
        End Sub

        Public ReadOnly Property Items As RadListDataItemCollection
            Get
                Return l_Items
            End Get
        End Property

        Public Property SelectedIndex As Integer
            Get
                Return l_Combo.SelectedIndex
            End Get
            Set(value As Integer)
                l_Combo.SelectedIndex = value
            End Set
        End Property

        Public Property DropDownStyle As RadDropDownStyle
            Get
                Return If(l_Combo.DropDownStyle = ComboBoxStyle.DropDownList, RadDropDownStyle.DropDownList, RadDropDownStyle.DropDown)
            End Get
            Set(value As RadDropDownStyle)
                l_Combo.DropDownStyle = If(value = RadDropDownStyle.DropDownList, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)
            End Set
        End Property

        Private Sub Combo_DrawItem(sender As Object, e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index < 0 OrElse e.Index >= l_Items.Count Then Exit Sub
            Dim l_Item = l_Items(e.Index)
            Dim l_X As Integer = e.Bounds.X + 2
            If l_Item.Image IsNot Nothing Then
                Dim l_He As Integer = e.Bounds.Height - 2
                e.Graphics.DrawImage(l_Item.Image, l_X, e.Bounds.Y + 1, l_He, l_He)
                l_X += l_He + 2
            End If
            TextRenderer.DrawText(e.Graphics, l_Item.Text, e.Font, New Rectangle(l_X, e.Bounds.Y, e.Bounds.Right - l_X, e.Bounds.Height), e.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
        End Sub
    End Class

    Public Class RadForm
        Inherits Form
        Implements ISupportInitialize

        ''' <summary>
        ''' This root element never gets an ElementTree, so elements added under it find no host
        ''' control and nothing is drawn or repainted for them, unlike Telerik's RadForm, which
        ''' renders its element tree (title bar included).
        ''' </summary>
        Private ReadOnly l_Root As New RootRadElement

        Public ReadOnly Property RootElement As RootRadElement
            Get
                Return l_Root
            End Get
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace Telerik.WinControls.UI.Data
    Public Class PositionChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Position As Integer
        Public Sub New(position As Integer)
            Me.Position = position
        End Sub
    End Class
End Namespace

Namespace Telerik.WinControls.UI.Docking
    ''' <summary>A window of a dock layout; the files only test for the type and read Name.</summary>
    Public Class DockWindow
        Inherits Panel
    End Class

    Public Class DocumentWindow
        Inherits DockWindow
    End Class
End Namespace

Namespace Telerik.WinControls.Themes
    ''' <summary>A theme the program can name in ThemeResolutionService; the look stays as it is.</summary>
    Public Class RadThemeComponentBase
        Inherits Component
        Public Overridable ReadOnly Property ThemeName As String = ""
    End Class

    Public Class VisualStudio2012DarkTheme
        Inherits RadThemeComponentBase
        Public Overrides ReadOnly Property ThemeName As String = "VisualStudio2012Dark"
    End Class

    Public Class Office2010BlackTheme
        Inherits RadThemeComponentBase
        Public Overrides ReadOnly Property ThemeName As String = "Office2010Black"
    End Class

    Public Class Office2010SilverTheme
        Inherits RadThemeComponentBase
        Public Overrides ReadOnly Property ThemeName As String = "Office2010Silver"
    End Class
End Namespace
