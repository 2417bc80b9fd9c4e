''' <summary>
''' Owner-drawn combo listing a "No Grid" entry followed by hatch patterns. Init must be called
''' explicitly; ControlWasInit makes it run once. It switches to a drop-down list with variable
''' owner drawing, adds the integers 0 to 53 and selects 0. DrawItem paints index 0 as "No Grid"
''' text and index n as a 200×16 swatch of HatchStyle n−1 in ControlText over transparent, so index
''' 1 shows HatchStyle value 0. Errors while creating a brush are swallowed, leaving only the
''' background. MeasureItem gives every item the same 200×16 size that DrawItem uses.
''' </summary>
Public Class SolmeBexHatchStyleCombo
    Inherits System.Windows.Forms.ComboBox

    Dim ImageHe As Integer = 16
    Dim ImageWi As Integer = 200
    Dim ControlWasInit As Boolean = False

    Sub Init()
        If ControlWasInit = False Then
            Me.DropDownStyle = ComboBoxStyle.DropDownList
            Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable
            Me.Items.Clear()
            Dim I As Integer
            For I = 0 To 53
                Me.Items.Add(I)
            Next
            Me.SelectedIndex = 0
            ControlWasInit = True
        End If
    End Sub

    Private Sub SolmeBexImageCombo_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles Me.DrawItem
        If Not e.Index = -1 Then
            ' Mono's ItemHeight setter redraws the combo even when the height is unchanged, which
            ' raises this DrawItem again, without end.
            If Me.ItemHeight <> ImageHe Then Me.ItemHeight = ImageHe
            e.DrawBackground()
            If e.Index > 0 Then
                Try
                    Using hb As New System.Drawing.Drawing2D.HatchBrush(CType(e.Index - 1, System.Drawing.Drawing2D.HatchStyle), SystemColors.ControlText, System.Drawing.Color.Transparent)
                        e.Graphics.FillRectangle(hb, e.Bounds.Left, e.Bounds.Top, ImageWi, ImageHe)
                    End Using
                Catch ex As Exception

                End Try
            Else
                e.Graphics.DrawString("No Grid", Me.Font, SystemBrushes.ControlText, New System.Drawing.PointF(e.Bounds.Left, e.Bounds.Top))
            End If
        End If
    End Sub

    Private Sub SolmeBexImageCombo_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles Me.MeasureItem

        e.ItemHeight = ImageHe
        e.ItemWidth = ImageWi
    End Sub
End Class
