' Stands in for RadPageView and RadPageViewPage of Telerik.WinControls.UI: a control holding pages
' with a header per page. In Backstage mode (and the others but ExplorerBar) the headers form a
' list on the left and the selected page fills the rest; in ExplorerBar mode headers stack and
' the selected page opens under its header. Clicking a header selects the page.
Imports System.Collections.ObjectModel
Imports Telerik.WinControls

Namespace Telerik.WinControls.UI

    Public Enum PageViewMode
        Strip
        Stack
        Outlook
        ExplorerBar
        Backstage
    End Enum

    Public Enum ExplorerBarContentSizeMode
        FixedLength
        AutoSizeToBestFit
        EqualLength
    End Enum

    Public Class RadPageViewEventArgs
        Inherits EventArgs
        Public ReadOnly Property Page As RadPageViewPage
        Public Sub New(page As RadPageViewPage)
            Me.Page = page
        End Sub
    End Class

    Public Class StripViewItemLayout
        Inherits RadElement
    End Class

    Public Class StripViewItemContainer
        Inherits RadElement

        Private ReadOnly l_ItemLayout As New StripViewItemLayout

        Public Sub New()
            AddChild(l_ItemLayout)
        End Sub

        Public ReadOnly Property ItemLayout As StripViewItemLayout
            Get
                Return l_ItemLayout
            End Get
        End Property
    End Class

    Public Class RadPageViewElement
        Inherits RadElement

        Private ReadOnly l_ItemContainer As New StripViewItemContainer

        Public Sub New()
            AddChild(l_ItemContainer)
        End Sub

        Public ReadOnly Property ItemContainer As StripViewItemContainer
            Get
                Return l_ItemContainer
            End Get
        End Property
    End Class

    Public Class RadPageViewBackstageElement
        Inherits RadPageViewElement
    End Class

    Public Class RadPageViewExplorerBarElement
        Inherits RadPageViewElement
        ''' <summary>
        ''' ContentSizeMode is stored but OnLayout never reads it. An open page always gets its
        ''' PageLength, cut to the room left below its header, which is what FixedLength does. In
        ''' Telerik, EqualLength and AutoSizeToBestFit give other heights.
        ''' </summary>
        Public Property ContentSizeMode As ExplorerBarContentSizeMode = ExplorerBarContentSizeMode.EqualLength
    End Class

    Public Class RadPageViewStripElement
        Inherits RadPageViewElement
    End Class

    Public Class RadPageViewPage
        Inherits Panel

        Private l_Image As Image

        Public Property TextImageRelation As TextImageRelation = TextImageRelation.ImageBeforeText
        ''' <summary>The height of the page when it is open in ExplorerBar mode.</summary>
        Public Property PageLength As Integer = 300
        Public Property HeaderBounds As Rectangle

        Public Property Image As Image
            Get
                Return l_Image
            End Get
            Set(value As Image)
                l_Image = value
                Parent?.Invalidate()
            End Set
        End Property
    End Class

    Public Class RadPageViewPageCollection
        Inherits Collection(Of RadPageViewPage)

        Private ReadOnly l_Owner As RadPageView

        Public Sub New(owner As RadPageView)
            l_Owner = owner
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As RadPageViewPage)
            MyBase.InsertItem(index, item)
            l_Owner.PageAdded(item)
        End Sub

        Protected Overrides Sub RemoveItem(index As Integer)
            Dim l_Page = Me(index)
            MyBase.RemoveItem(index)
            l_Owner.PageRemoved(l_Page)
        End Sub

        Protected Overrides Sub ClearItems()
            Dim l_Pages = New List(Of RadPageViewPage)(Me)
            MyBase.ClearItems()
            For Each l_Page In l_Pages
                l_Owner.PageRemoved(l_Page)
            Next
        End Sub
    End Class

    Public Class RadPageView
        Inherits RadControl

        Private ReadOnly l_Pages As RadPageViewPageCollection
        Private l_ViewMode As PageViewMode = PageViewMode.Strip
        Private l_ViewElement As RadPageViewElement
        Private l_SelectedPage As RadPageViewPage

        Public Event SelectedPageChanged As EventHandler
        Public Event PageExpanded As EventHandler(Of RadPageViewEventArgs)

        Public Sub New()
            l_Pages = New RadPageViewPageCollection(Me)
            SetViewElement(New RadPageViewStripElement)
        End Sub

        Public ReadOnly Property Pages As RadPageViewPageCollection
            Get
                Return l_Pages
            End Get
        End Property

        Public ReadOnly Property ViewElement As RadPageViewElement
            Get
                Return l_ViewElement
            End Get
        End Property

        Private Sub SetViewElement(elem As RadPageViewElement)
            RootElement.Children.Clear()
            RootElement.AddChild(elem)
            l_ViewElement = elem
        End Sub

        Public Property ViewMode As PageViewMode
            Get
                Return l_ViewMode
            End Get
            Set(value As PageViewMode)
                l_ViewMode = value
                Select Case value
                    Case PageViewMode.Backstage
                        SetViewElement(New RadPageViewBackstageElement)
                    Case PageViewMode.ExplorerBar
                        SetViewElement(New RadPageViewExplorerBarElement)
                    ' Strip, Stack and Outlook all get the strip element and the left-hand header
                    ' list. In Telerik, Strip mode shows tabs along one edge, and Stack and
                    ' Outlook have their own elements and layouts.
                    Case Else
                        SetViewElement(New RadPageViewStripElement)
                End Select
                PerformLayout()
                Invalidate()
            End Set
        End Property

        Public Property SelectedPage As RadPageViewPage
            Get
                Return l_SelectedPage
            End Get
            Set(value As RadPageViewPage)
                If value Is l_SelectedPage Then Exit Property
                l_SelectedPage = value
                For Each l_Page In l_Pages
                    l_Page.Visible = (l_Page Is value)
                Next
                PerformLayout()
                Invalidate()
                ' In ExplorerBar mode only the selected page is ever open, and clicking its header
                ' again does nothing because the setter exits on the same page. No collapse event
                ' exists here. Telerik's explorer bar lets several pages be expanded at once and
                ' collapses a page when its header is clicked again.
                If l_ViewMode = PageViewMode.ExplorerBar AndAlso value IsNot Nothing Then
                    RaiseEvent PageExpanded(Me, New RadPageViewEventArgs(value))
                End If
                RaiseEvent SelectedPageChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Friend Sub PageAdded(page As RadPageViewPage)
            page.Visible = False
            Controls.Add(page)
            PerformLayout()
            If l_SelectedPage Is Nothing Then SelectedPage = page
            Invalidate()
        End Sub

        Friend Sub PageRemoved(page As RadPageViewPage)
            Controls.Remove(page)
            If page Is l_SelectedPage Then
                l_SelectedPage = Nothing
                If l_Pages.Count > 0 Then SelectedPage = l_Pages(0)
            End If
            PerformLayout()
            Invalidate()
        End Sub

        Private ReadOnly Property HeaderHeight As Integer
            Get
                Dim l_He As Integer = Font.Height + 12
                For Each l_Page In l_Pages
                    If l_Page.Image IsNot Nothing Then
                        l_He = Math.Max(l_He, l_Page.Image.Height + If(l_Page.TextImageRelation = TextImageRelation.ImageAboveText, Font.Height, 0) + 8)
                    End If
                Next
                Return l_He
            End Get
        End Property

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim l_HeaderHe As Integer = HeaderHeight
            If l_ViewMode = PageViewMode.ExplorerBar Then
                Dim l_Y As Integer = 0
                For Each l_Page In l_Pages
                    l_Page.HeaderBounds = New Rectangle(0, l_Y, ClientSize.Width, l_HeaderHe)
                    l_Y += l_HeaderHe
                    If l_Page Is l_SelectedPage Then
                        Dim l_Len As Integer = Math.Max(0, Math.Min(l_Page.PageLength, ClientSize.Height - l_Y))
                        l_Page.Bounds = New Rectangle(0, l_Y, ClientSize.Width, l_Len)
                        l_Y += l_Len
                    End If
                Next
            Else
                Dim l_ListWi As Integer = Math.Max(l_ViewElement.ItemContainer.MinSize.Width, 100)
                Dim l_Y As Integer = 0
                For Each l_Page In l_Pages
                    l_Page.HeaderBounds = New Rectangle(0, l_Y, l_ListWi, l_HeaderHe)
                    l_Y += l_HeaderHe
                    l_Page.Bounds = New Rectangle(l_ListWi, 0, Math.Max(0, ClientSize.Width - l_ListWi), ClientSize.Height)
                Next
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim l_ListBack As Color = l_ViewElement.ItemContainer.ItemLayout.BackColor
            e.Graphics.Clear(SystemColors.Control)
            If l_ViewMode <> PageViewMode.ExplorerBar AndAlso Not l_ListBack.IsEmpty Then
                Using l_Brush As New SolidBrush(l_ListBack)
                    e.Graphics.FillRectangle(l_Brush, 0, 0, Math.Max(l_ViewElement.ItemContainer.MinSize.Width, 100), ClientSize.Height)
                End Using
            End If
            For Each l_Page In l_Pages
                Dim l_Rect As Rectangle = l_Page.HeaderBounds
                If l_Page Is l_SelectedPage Then
                    e.Graphics.FillRectangle(SystemBrushes.Highlight, l_Rect)
                ElseIf l_ViewMode = PageViewMode.ExplorerBar Then
                    e.Graphics.FillRectangle(SystemBrushes.ControlLight, l_Rect)
                End If
                Dim l_TextRect As Rectangle = Rectangle.Inflate(l_Rect, -4, -4)
                If l_Page.Image IsNot Nothing Then
                    If l_Page.TextImageRelation = TextImageRelation.ImageAboveText Then
                        e.Graphics.DrawImage(l_Page.Image, l_Rect.X + (l_Rect.Width - l_Page.Image.Width) \ 2, l_Rect.Y + 4, l_Page.Image.Width, l_Page.Image.Height)
                        l_TextRect = New Rectangle(l_Rect.X, l_Rect.Y + 4 + l_Page.Image.Height, l_Rect.Width, l_Rect.Bottom - l_Rect.Y - 4 - l_Page.Image.Height)
                    Else
                        e.Graphics.DrawImage(l_Page.Image, l_Rect.X + 4, l_Rect.Y + (l_Rect.Height - l_Page.Image.Height) \ 2, l_Page.Image.Width, l_Page.Image.Height)
                        l_TextRect = New Rectangle(l_Rect.X + 8 + l_Page.Image.Width, l_Rect.Y, l_Rect.Width - 8 - l_Page.Image.Width, l_Rect.Height)
                    End If
                End If
                TextRenderer.DrawText(e.Graphics, l_Page.Text, Font, l_TextRect,
                                      If(l_Page Is l_SelectedPage, SystemColors.HighlightText, SystemColors.ControlText),
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
            Next
        End Sub

        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            For Each l_Page In l_Pages
                If l_Page.HeaderBounds.Contains(e.Location) Then
                    SelectedPage = l_Page
                    Exit For
                End If
            Next
        End Sub
    End Class

End Namespace
