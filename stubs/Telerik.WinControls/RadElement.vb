' Stands in for the element model of Telerik.WinControls (RadElement, RadItem, LightVisualElement,
' the element collections and the enums the files name): elements keep their properties and ask
' the control that hosts them to repaint when one changes.
Imports System.Collections.ObjectModel
Imports System.ComponentModel

Namespace Telerik.WinControls

    Public Enum ElementVisibility
        Visible
        Hidden
        Collapsed
    End Enum

    Public Enum RadAutoSizeMode
        Auto
        FitToAvailableSize
        WrapAroundChildren
    End Enum

    Public Enum RadDropDownStyle
        DropDown
        DropDownList
    End Enum

    Public Class RadElement
        Private l_Text As String = ""
        Private l_Visibility As ElementVisibility = ElementVisibility.Visible
        Private l_Enabled As Boolean = True
        Private l_Size As Size
        Private l_AutoSize As Boolean = True
        Private l_Font As Font
        Private l_ForeColor As Color = Color.Empty
        Private l_BackColor As Color = Color.Empty
        Private ReadOnly l_Children As New List(Of RadElement)

        Public Property Parent As RadElement
        ''' <summary>The control that draws this element when it is a root element.</summary>
        Public Property ElementTree As Control
        Public Property Name As String = ""
        Public Property Tag As Object
        Public Property AccessibleName As String
        Public Property AccessibleDescription As String
        Public Property StretchHorizontally As Boolean = True
        Public Property StretchVertically As Boolean = True
        ''' <summary>
        ''' AngleTransform, GradientAngle, StretchHorizontally, StretchVertically, AutoSizeMode and
        ''' Alignment are only stored. No layout or paint code in these stubs reads them, so unlike
        ''' Telerik they do not rotate, fill or place the element.
        ''' </summary>
        Public Property AngleTransform As Single
        Public Property GradientAngle As Single
        Public Property AutoSizeMode As RadAutoSizeMode = RadAutoSizeMode.Auto
        Public Property Alignment As ContentAlignment = ContentAlignment.MiddleLeft
        Public Property MinSize As Size
        ''' <summary>Where the host control last laid the element out.</summary>
        Public Property Bounds As Rectangle

        Public Overridable Property Text As String
            Get
                Return l_Text
            End Get
            Set(value As String)
                l_Text = If(value, "")
                Invalidate()
            End Set
        End Property

        Public Property Visibility As ElementVisibility
            Get
                Return l_Visibility
            End Get
            Set(value As ElementVisibility)
                l_Visibility = value
                Invalidate()
            End Set
        End Property

        Public Property Enabled As Boolean
            Get
                Return l_Enabled
            End Get
            Set(value As Boolean)
                l_Enabled = value
                Invalidate()
            End Set
        End Property

        ''' <summary>False when this element or one it sits in is disabled.</summary>
        Public ReadOnly Property IsEnabled As Boolean
            Get
                Return l_Enabled AndAlso (Parent Is Nothing OrElse Parent.IsEnabled)
            End Get
        End Property

        Public Property AutoSize As Boolean
            Get
                Return l_AutoSize
            End Get
            Set(value As Boolean)
                ' Turning AutoSize off keeps the size the element had.
                If l_AutoSize AndAlso Not value AndAlso l_Size.IsEmpty Then l_Size = GetPreferredSize()
                l_AutoSize = value
                Invalidate()
            End Set
        End Property

        Public Property Size As Size
            Get
                If l_AutoSize Then Return GetPreferredSize()
                Return l_Size
            End Get
            Set(value As Size)
                l_Size = value
                Invalidate()
            End Set
        End Property

        Public Property Font As Font
            Get
                If l_Font IsNot Nothing Then Return l_Font
                If Parent IsNot Nothing Then Return Parent.Font
                If ElementTree IsNot Nothing Then Return ElementTree.Font
                Return Control.DefaultFont
            End Get
            Set(value As Font)
                l_Font = value
                Invalidate()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                If l_ForeColor.IsEmpty Then Return SystemColors.ControlText
                Return l_ForeColor
            End Get
            Set(value As Color)
                l_ForeColor = value
                Invalidate()
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return l_BackColor
            End Get
            Set(value As Color)
                l_BackColor = value
                Invalidate()
            End Set
        End Property

        ''' <summary>
        ''' This is a plain List, so Children.Add neither sets the child's Parent nor repaints; only
        ''' AddChild sets Parent. In Telerik, Children is an element collection that attaches each
        ''' child to the tree.
        ''' </summary>
        Public ReadOnly Property Children As List(Of RadElement)
            Get
                Return l_Children
            End Get
        End Property

        Public Function GetChildAt(index As Integer) As RadElement
            Return l_Children(index)
        End Function

        Protected Friend Sub AddChild(child As RadElement)
            child.Parent = Me
            l_Children.Add(child)
        End Sub

        ''' <summary>The control this element is drawn on, if it is on one yet.</summary>
        Public ReadOnly Property HostControl As Control
            Get
                Dim l_Elem As RadElement = Me
                While l_Elem IsNot Nothing
                    If l_Elem.ElementTree IsNot Nothing Then Return l_Elem.ElementTree
                    l_Elem = l_Elem.Parent
                End While
                Return Nothing
            End Get
        End Property

        Public Sub Invalidate()
            Dim l_Host As Control = HostControl
            If l_Host IsNot Nothing Then
                ' Every property change here both re-lays out and repaints the host control,
                ' whereas Telerik's Invalidate only repaints and layout is requested separately.
                l_Host.PerformLayout()
                l_Host.Invalidate()
            End If
        End Sub

        Public Overridable Function GetPreferredSize() As Size
            Return l_Size
        End Function
    End Class

    Public Class RadItem
        Inherits RadElement

        Public Property ToolTipText As String = ""
        Public Event Click As EventHandler

        Public Overridable Sub PerformClick()
            OnClick(EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnClick(e As EventArgs)
            RaiseEvent Click(Me, e)
        End Sub
    End Class

    ''' <summary>The root element of a control or form.</summary>
    Public Class RootRadElement
        Inherits RadElement
        Public Property ApplyShapeToControl As Boolean
    End Class

    ''' <summary>A list of elements owned by one element; items are found by index or by Name.</summary>
    Public Class RadElementCollection(Of T As RadElement)
        Inherits Collection(Of T)

        Private ReadOnly l_Owner As RadElement

        Public Sub New(owner As RadElement)
            l_Owner = owner
        End Sub

        Public Sub AddRange(items As T())
            For Each l_Item In items
                Add(l_Item)
            Next
        End Sub

        Default Public Overloads ReadOnly Property Item(name As String) As T
            Get
                For Each l_Item In Me
                    If l_Item.Name = name Then Return l_Item
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Only inserting and clearing are overridden. RemoveItem and SetItem leave Parent as it
        ''' was and do not repaint, and ClearItems does not reset Parent either, unlike Telerik,
        ''' where a removed element leaves the tree.
        ''' </summary>
        Protected Overrides Sub InsertItem(index As Integer, item As T)
            item.Parent = l_Owner
            MyBase.InsertItem(index, item)
            l_Owner.Invalidate()
        End Sub

        Protected Overrides Sub ClearItems()
            MyBase.ClearItems()
            l_Owner.Invalidate()
        End Sub
    End Class

    ''' <summary>The base of the controls that draw elements.</summary>
    Public Class RadControl
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly l_Root As New RootRadElement

        Public Sub New()
            l_Root.ElementTree = Me
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.ResizeRedraw, True)
        End Sub

        Public ReadOnly Property RootElement As RootRadElement
            Get
                Return l_Root
            End Get
        End Property

        Public Function GetChildAt(index As Integer) As RadElement
            Return l_Root.GetChildAt(index)
        End Function

        Public Property ImageScalingSize As Size

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            PerformLayout()
        End Sub
    End Class

    ''' <summary>Keeps the theme name the program picks; the controls keep their own look.</summary>
    Public NotInheritable Class ThemeResolutionService
        Private Sub New()
        End Sub
        Public Shared Property ApplicationThemeName As String = ""
    End Class

End Namespace

Namespace Telerik.WinControls.Enumerations
    Public Enum ToggleState
        Off
        [On]
        Indeterminate
    End Enum
End Namespace
