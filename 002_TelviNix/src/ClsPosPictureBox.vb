''' <summary>
''' A PictureBox that marks itself selected by swapping in a generated bitmap. Switching Selected
''' from off to on builds a 24-bit bitmap at the control's current size, fills it with BackColor and
''' frames it with a 2-pixel HighlightRectangleColor border. Switching from on to off clears Image
''' and disposes that bitmap. Setting the value it already holds only stores it, with no redraw. Any
''' Image assigned elsewhere is replaced on select and cleared on deselect.
''' </summary>
Public Class ClsPosPictureBox
    Inherits System.Windows.Forms.PictureBox

    Public HighlightRectangleColor As Color = SystemColors.Highlight
    Private l_Selected As Boolean = False
    Private l_SelectionImage As Bitmap = Nothing

    Public Property Selected() As Boolean
        Get
            Return l_Selected
        End Get
        Set(ByVal Value As Boolean)
            If Not l_Selected And Value Then
                l_SelectionImage = New Bitmap(Me.Width, Me.Height, Imaging.PixelFormat.Format24bppRgb)
                Me.Image = l_SelectionImage
                Using g As Graphics = Graphics.FromImage(Me.Image), b As New SolidBrush(Me.BackColor), p As New Pen(HighlightRectangleColor, 2)
                    g.FillRectangle(b, 0, 0, Me.Width, Me.Height)
                    g.DrawRectangle(p, 1, 1, Me.Width - 2, Me.Height - 2)
                End Using
                Me.Refresh()
            Else
                If (l_Selected And Not Value) Then
                    Me.Image = Nothing
                    If l_SelectionImage IsNot Nothing Then
                        l_SelectionImage.Dispose()
                        l_SelectionImage = Nothing
                    End If
                    Me.Refresh()
                End If
            End If
            l_Selected = Value
        End Set
    End Property
End Class
