Public Class ClsPosPictureBox
    Inherits System.Windows.Forms.PictureBox

    Public HighlightRectangleColor As Color = SystemColors.Highlight
    Private l_Selected As Boolean = False

    Public Property Selected() As Boolean
        Get
            Return l_Selected
        End Get
        Set(ByVal Value As Boolean)
            ' Only a change of state draws or clears, so setting the same value twice leaves Image
            ' alone. Selecting replaces Image with a bitmap of the current size, so a later resize
            ' leaves the frame at the old size.
            If Not l_Selected And Value Then
                Me.Image = New Bitmap(Me.Width, Me.Height, Imaging.PixelFormat.Format24bppRgb)
                Dim g As Graphics = Graphics.FromImage(Me.Image)
                g.FillRectangle(New SolidBrush(Me.BackColor), 0, 0, Me.Width, Me.Height)
                g.DrawRectangle(New Pen(HighlightRectangleColor, 2), 1, 1, Me.Width - 2, Me.Height - 2)
                Me.Refresh()
            Else
                ' Deselecting sets Image to Nothing, so an image assigned before selection is not
                ' restored.
                If (l_Selected And Not Value) Then
                    Me.Image = Nothing
                    Me.Refresh()
                End If
            End If
            l_Selected = Value
        End Set
    End Property
End Class
