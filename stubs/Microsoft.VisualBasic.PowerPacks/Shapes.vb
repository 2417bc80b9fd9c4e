' Stands in for Microsoft.VisualBasic.PowerPacks (ShapeContainer, Shape, RectangleShape): the
' container fills its parent behind the other controls and draws its rectangles with their back,
' fill and border colours and rounded corners; anchored shapes follow the container's size.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace Microsoft.VisualBasic.PowerPacks

    ''' <summary>
    ''' Only Transparent and Solid exist here, whereas the PowerPacks FillStyle also has hatch
    ''' patterns such as Horizontal, Vertical and Cross, which a RectangleShape can fill with.
    ''' </summary>
    Public Enum FillStyle
        Transparent
        Solid
    End Enum

    Public Enum BackStyle
        Transparent
        Opaque
    End Enum

    ''' <summary>
    ''' Unlike the PowerPacks Shape, which raises Click, MouseDown and other mouse events of its
    ''' own, this one has no events, so clicks on a shape go to the ShapeContainer under it.
    ''' </summary>
    Public MustInherit Class Shape
        Inherits Component

        Private l_Bounds As Rectangle
        Private l_Visible As Boolean = True
        Private l_BorderColor As Color = SystemColors.WindowText
        Private l_AnchorGap As Size

        Public Property Name As String = ""
        Public Property Anchor As AnchorStyles = AnchorStyles.Top Or AnchorStyles.Left
        Public Property Parent As ShapeContainer

        Public Property Location As Point
            Get
                Return l_Bounds.Location
            End Get
            Set(value As Point)
                SetBounds(New Rectangle(value, l_Bounds.Size))
            End Set
        End Property

        Public Property Size As Size
            Get
                Return l_Bounds.Size
            End Get
            Set(value As Size)
                SetBounds(New Rectangle(l_Bounds.Location, value))
            End Set
        End Property

        Public Property Left As Integer
            Get
                Return l_Bounds.X
            End Get
            Set(value As Integer)
                SetBounds(New Rectangle(value, l_Bounds.Y, l_Bounds.Width, l_Bounds.Height))
            End Set
        End Property

        Public Property Top As Integer
            Get
                Return l_Bounds.Y
            End Get
            Set(value As Integer)
                SetBounds(New Rectangle(l_Bounds.X, value, l_Bounds.Width, l_Bounds.Height))
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return l_Bounds.Width
            End Get
            Set(value As Integer)
                SetBounds(New Rectangle(l_Bounds.X, l_Bounds.Y, value, l_Bounds.Height))
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return l_Bounds.Height
            End Get
            Set(value As Integer)
                SetBounds(New Rectangle(l_Bounds.X, l_Bounds.Y, l_Bounds.Width, value))
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return l_Visible
            End Get
            Set(value As Boolean)
                l_Visible = value
                Parent?.Invalidate()
            End Set
        End Property

        Public Property BorderColor As Color
            Get
                Return l_BorderColor
            End Get
            Set(value As Color)
                l_BorderColor = value
                Parent?.Invalidate()
            End Set
        End Property

        Private Sub SetBounds(value As Rectangle)
            l_Bounds = value
            KeepAnchorGap()
            Parent?.Invalidate()
        End Sub

        ''' <summary>Remembers the distance to the container's right and bottom edges.</summary>
        Friend Sub KeepAnchorGap()
            If Parent IsNot Nothing Then l_AnchorGap = New Size(Parent.ClientSize.Width - l_Bounds.Right, Parent.ClientSize.Height - l_Bounds.Bottom)
        End Sub

        ''' <summary>Moves or stretches the shape as its Anchor asks after the container changed size.</summary>
        Friend Sub ApplyAnchor()
            Dim l_New As Rectangle = l_Bounds
            Dim l_Right As Integer = Parent.ClientSize.Width - l_AnchorGap.Width
            Dim l_Bottom As Integer = Parent.ClientSize.Height - l_AnchorGap.Height
            If (Anchor And AnchorStyles.Right) <> 0 Then
                If (Anchor And AnchorStyles.Left) <> 0 Then l_New.Width = l_Right - l_New.X Else l_New.X = l_Right - l_New.Width
            End If
            If (Anchor And AnchorStyles.Bottom) <> 0 Then
                If (Anchor And AnchorStyles.Top) <> 0 Then l_New.Height = l_Bottom - l_New.Y Else l_New.Y = l_Bottom - l_New.Height
            End If
            l_Bounds = New Rectangle(l_New.X, l_New.Y, Math.Max(0, l_New.Width), Math.Max(0, l_New.Height))
        End Sub

        Friend ReadOnly Property Bounds As Rectangle
            Get
                Return l_Bounds
            End Get
        End Property

        Friend MustOverride Sub Paint(g As Graphics)
    End Class

    Public Class RectangleShape
        Inherits Shape

        Private l_BackColor As Color = SystemColors.Control
        Private l_FillColor As Color = Color.Black
        Private l_FillStyle As FillStyle = FillStyle.Transparent
        Private l_BackStyle As BackStyle = BackStyle.Transparent
        Private l_CornerRadius As Integer

        Public Property BackColor As Color
            Get
                Return l_BackColor
            End Get
            Set(value As Color)
                l_BackColor = value
                Parent?.Invalidate()
            End Set
        End Property

        Public Property FillColor As Color
            Get
                Return l_FillColor
            End Get
            Set(value As Color)
                l_FillColor = value
                Parent?.Invalidate()
            End Set
        End Property

        Public Property FillStyle As FillStyle
            Get
                Return l_FillStyle
            End Get
            Set(value As FillStyle)
                l_FillStyle = value
                Parent?.Invalidate()
            End Set
        End Property

        Public Property BackStyle As BackStyle
            Get
                Return l_BackStyle
            End Get
            Set(value As BackStyle)
                l_BackStyle = value
                Parent?.Invalidate()
            End Set
        End Property

        Public Property CornerRadius As Integer
            Get
                Return l_CornerRadius
            End Get
            Set(value As Integer)
                l_CornerRadius = value
                Parent?.Invalidate()
            End Set
        End Property

        ''' <summary>The outline, rounded by CornerRadius; the border is drawn one pixel inside
        ''' the right and bottom edges.</summary>
        Private Function Outline() As GraphicsPath
            Dim l_Rect As New Rectangle(Bounds.X, Bounds.Y, Math.Max(1, Bounds.Width), Math.Max(1, Bounds.Height))
            Dim l_Path As New GraphicsPath
            Dim l_D As Integer = Math.Min(2 * l_CornerRadius, Math.Min(l_Rect.Width, l_Rect.Height))
            If l_D <= 0 Then
                l_Path.AddRectangle(l_Rect)
            Else
                l_Path.AddArc(l_Rect.X, l_Rect.Y, l_D, l_D, 180, 90)
                l_Path.AddArc(l_Rect.Right - l_D, l_Rect.Y, l_D, l_D, 270, 90)
                l_Path.AddArc(l_Rect.Right - l_D, l_Rect.Bottom - l_D, l_D, l_D, 0, 90)
                l_Path.AddArc(l_Rect.X, l_Rect.Bottom - l_D, l_D, l_D, 90, 90)
                l_Path.CloseFigure()
            End If
            Return l_Path
        End Function

        Friend Overrides Sub Paint(g As Graphics)
            Using l_Path As GraphicsPath = Outline()
                If l_BackStyle = BackStyle.Opaque Then
                    Using l_Brush As New SolidBrush(l_BackColor)
                        g.FillPath(l_Brush, l_Path)
                    End Using
                End If
                If l_FillStyle = FillStyle.Solid Then
                    Using l_Brush As New SolidBrush(l_FillColor)
                        g.FillPath(l_Brush, l_Path)
                    End Using
                End If
                ' The border is always a one-pixel solid line, because this stub has no
                ' BorderWidth or BorderStyle, which the PowerPacks RectangleShape has.
                Using l_Pen As New Pen(BorderColor)
                    g.DrawPath(l_Pen, l_Path)
                End Using
            End Using
        End Sub
    End Class

    Public Class ShapeCollection
        Inherits Collection(Of Shape)

        Private ReadOnly l_Owner As ShapeContainer

        Friend Sub New(owner As ShapeContainer)
            l_Owner = owner
        End Sub

        Public Sub AddRange(shapes As Shape())
            For Each l_Shape In shapes
                Add(l_Shape)
            Next
        End Sub

        Protected Overrides Sub InsertItem(index As Integer, item As Shape)
            MyBase.InsertItem(index, item)
            item.Parent = l_Owner
            item.KeepAnchorGap()
            l_Owner.Invalidate()
        End Sub
    End Class

    Public Class ShapeContainer
        Inherits UserControl

        Private ReadOnly l_Shapes As ShapeCollection

        Public Sub New()
            l_Shapes = New ShapeCollection(Me)
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
            Dock = DockStyle.Fill
        End Sub

        Public ReadOnly Property Shapes As ShapeCollection
            Get
                Return l_Shapes
            End Get
        End Property

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            ' Until the container is on screen, sizes come from the designer and shapes keep their places.
            If IsHandleCreated Then
                For Each l_Shape In l_Shapes
                    l_Shape.ApplyAnchor()
                Next
            Else
                For Each l_Shape In l_Shapes
                    l_Shape.KeepAnchorGap()
                Next
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            For Each l_Shape In l_Shapes
                If l_Shape.Visible Then l_Shape.Paint(e.Graphics)
            Next
        End Sub
    End Class

End Namespace
