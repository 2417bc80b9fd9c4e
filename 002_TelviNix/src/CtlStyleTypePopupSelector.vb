''' <summary>
''' Caption on the left, a drop-down list of the style types on the right. Only a choice made by
''' the user raises NewStyleTypeSelected; setting SelectedStyleType from code does not.
''' </summary>
Public Class CtlStyleTypePopupSelector
    Inherits UserControl

    Public Event NewStyleTypeSelected(ByVal NewSelectedStyleType As MdlPosStyler.PosStyleType)

    Private WithEvents SplitContainer1 As New SplitContainer
    Private LblCaption As New Label
    Private WithEvents CmbStyleType As New ComboBox

    Public Sub New()
        SplitContainer1.Dock = DockStyle.Fill
        SplitContainer1.IsSplitterFixed = True
        CmbStyleType.Dock = DockStyle.Top
        LblCaption.Dock = DockStyle.Top
        ' The label takes the combo's height, so the caption lines up with the box beside it.
        LblCaption.Height = CmbStyleType.Height
        LblCaption.TextAlign = ContentAlignment.MiddleLeft
        ' DropDownList accepts no typed text, so SelectedItem is either one of the added items or
        ' Nothing.
        CmbStyleType.DropDownStyle = ComboBoxStyle.DropDownList
        For Each l_Type As MdlPosStyler.PosStyleType In [Enum].GetValues(GetType(MdlPosStyler.PosStyleType))
            ' The shown name is the enum name with "PosStyleType_" cut off and underscores turned
            ' into spaces. For example, PosStyleType_SolidColor shows as "SolidColor". Items
            ' follow the Enum.GetValues order.
            CmbStyleType.Items.Add(New ClsPPPComboItem(Replace(Mid(l_Type.ToString, Len("PosStyleType_") + 1), "_", " "), l_Type))
        Next
        SplitContainer1.Panel1.Controls.Add(LblCaption)
        SplitContainer1.Panel2.Controls.Add(CmbStyleType)
        Controls.Add(SplitContainer1)
    End Sub

    Public Property Caption As String
        Get
            Return LblCaption.Text
        End Get
        Set(value As String)
            LblCaption.Text = value
        End Set
    End Property

    Public Property SplitterDistance As Integer
        Get
            Return SplitContainer1.SplitterDistance
        End Get
        Set(value As Integer)
            SplitContainer1.SplitterDistance = value
        End Set
    End Property

    Public Property SelectedStyleType As MdlPosStyler.PosStyleType
        Get
            ' With nothing selected the property reads as Transparent.
            If CmbStyleType.SelectedItem Is Nothing Then Return MdlPosStyler.PosStyleType.PosStyleType_Transparent
            Return CType(CmbStyleType.SelectedItem, ClsPPPComboItem).Value
        End Get
        Set(value As MdlPosStyler.PosStyleType)
            ' The list was filled in the same GetValues order, so the array index is the combo
            ' index. A value outside the enum gives -1, which clears the selection. Setting this
            ' from code does not fire SelectionChangeCommitted.
            CmbStyleType.SelectedIndex = Array.IndexOf([Enum].GetValues(GetType(MdlPosStyler.PosStyleType)), value)
        End Set
    End Property

    Private Sub CmbStyleType_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles CmbStyleType.SelectionChangeCommitted
        RaiseEvent NewStyleTypeSelected(SelectedStyleType)
    End Sub

End Class
