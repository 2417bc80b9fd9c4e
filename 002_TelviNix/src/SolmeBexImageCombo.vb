''' <summary>
''' Owner-drawn combo that shows, for each item, the ItemsImages image at the same index followed by
''' the item's text in black, offset right by the image width. Items beyond the image count get text
''' only. Item height and width, and ItemHeight during drawing, all follow ItemsImages.ImageSize, so
''' that size should be set before items are shown. The constructor creates an empty ImageList and
''' selects DropDownList style with variable owner drawing.
''' </summary>
Public Class SolmeBexImageCombo
    Inherits System.Windows.Forms.ComboBox

    Public Property ItemsImages As System.Windows.Forms.ImageList

    Public Sub New()
        ItemsImages = New System.Windows.Forms.ImageList
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable
    End Sub

    Private Sub SolmeBexImageCombo_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles Me.DrawItem
        If Not e.Index = -1 Then
            Me.ItemHeight = ItemsImages.ImageSize.Height
            e.DrawBackground()
            If e.Index < ItemsImages.Images.Count And ItemsImages.Images.Count > 0 Then
                e.Graphics.DrawImage(ItemsImages.Images(e.Index), e.Bounds.Left, e.Bounds.Top)
            End If
            e.Graphics.DrawString(CStr(Me.Items(e.Index)), Me.Font, Brushes.Black, New System.Drawing.PointF(e.Bounds.Left + ItemsImages.ImageSize.Width, e.Bounds.Top))
        End If
    End Sub

    Private Sub SolmeBexImageCombo_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles Me.MeasureItem

        e.ItemHeight = ItemsImages.ImageSize.Height
        e.ItemWidth = ItemsImages.ImageSize.Width
    End Sub
End Class
