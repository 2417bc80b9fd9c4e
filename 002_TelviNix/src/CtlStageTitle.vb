''' <summary>
''' Draws a row of numbered ellipses, one per stage, joined by dotted lines. The active stage is
''' drawn full-size in the highlight color and the others at 80% size. Every Paint event, and every
''' setter of Stages, DrawWidth or ActiveStage, calls DrawControl. DrawControl clears the control
''' with BackColor and then repaints everything directly on the window handle. Stages are numbered
''' from 1, so an ActiveStage outside 1..Stages leaves every circle small and normal-colored.
''' </summary>
Public Class CtlStageTitle
    Dim l_NormalColor As Color = SystemColors.ActiveCaptionText
    Dim l_ActiveStateColor As Color = SystemColors.Highlight
    Dim l_Stages As Integer = 5
    Dim l_DrawWidth As Integer = 4
    Dim l_ActiveStage As Integer = 3

    Private Sub CtlStageTitle_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        DrawControl()
    End Sub

    Public Property Stages() As Integer
        Get
            Return l_Stages
        End Get
        Set(ByVal value As Integer)
            l_Stages = value
            DrawControl()
        End Set
    End Property

    Public Property DrawWidth() As Integer
        Get
            Return l_DrawWidth
        End Get
        Set(ByVal value As Integer)
            l_DrawWidth = value
            DrawControl()
        End Set
    End Property

    Public Property ActiveStage() As Integer
        Get
            Return l_ActiveStage
        End Get
        Set(ByVal value As Integer)
            l_ActiveStage = value
            DrawControl()
        End Set
    End Property

    Private Sub DrawControl()
        ' With Stages = 5 and Width = 500, LastOne = 4, X_Spacing = 100 and Circle_Diameter =
        ' CLng(500 / 9) = 56; a Stages value of 0 makes the division non-finite, and the
        ' conversion then raises OverflowException.
        Dim LastOne As Integer = l_Stages - 1
        Dim X_Spacing As Integer = CInt(Me.Width / l_Stages)
        Dim Circle_Diameter As Long = CLng(Me.Width / (l_Stages + LastOne))
        Dim i As Integer
        Dim CenterLine As Long

        Dim g As Graphics
        ' Drawing goes to a Graphics made from the window handle rather than the Paint event's
        ' Graphics, which lets the property setters redraw immediately outside of Paint.
        g = Graphics.FromHwnd(Handle)

        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        'these are adjustable, and good for trial and error
        Dim Half_Sized_Circle_Width As Integer = CInt(Circle_Diameter)
        Dim Full_Sized_Circle_Width As Integer = CInt(Circle_Diameter)
        Dim l_Font_Size As Single = 10
        Dim tpFont As Font
        Dim tpFontSize As SizeF

        Dim brsh As New SolidBrush(Color.White)
        Dim pen As New Pen(l_NormalColor, l_DrawWidth)
        pen.Alignment = Drawing2D.PenAlignment.Outset
        pen.DashCap = Drawing2D.DashCap.Round
        Dim l_Circle_Width As Integer = Full_Sized_Circle_Width
        Dim l_Circle_Height As Integer = CInt(Me.Height / 2)

        Using backBrush As New SolidBrush(Me.BackColor)
            g.FillRectangle(backBrush, 0, 0, Me.Width, Me.Height)
        End Using

        For i = 1 To l_Stages
            If i = l_ActiveStage Then
                l_Circle_Width = Full_Sized_Circle_Width
                l_Circle_Height = CInt(Me.Height - 2 * l_DrawWidth)
                l_Font_Size = CSng(Me.Height / 3)
            Else
                l_Circle_Width = CInt(0.8 * Full_Sized_Circle_Width)
                l_Circle_Height = CInt(0.8 * (Me.Height - 2 * l_DrawWidth))
                l_Font_Size = CSng(0.8 * (Me.Height / 3))
            End If
            ' Each circle centre sits one full diameter plus (i - 1) * X_Spacing from the left
            ' edge, so with the numbers above stage 1 is centred at 56 and stage 3 at 256.
            CenterLine = CLng((i - 1) * X_Spacing + Full_Sized_Circle_Width / 2 + Full_Sized_Circle_Width / 2)
            pen.DashStyle = Drawing2D.DashStyle.Dot
            ' Only stages before the last get a connector; for the active circle (width 56,
            ' DrawWidth 4) centred at 56, it runs at mid-height from x = 88 to x = 136.
            If i <= LastOne Then
                pen.Color = l_NormalColor
                g.DrawLine(pen, _
                                    CInt(CenterLine - l_Circle_Width / 2 + l_Circle_Width + l_DrawWidth), _
                                    CInt(Me.Height / 2), _
                                    CInt(CenterLine - l_Circle_Width / 2 + l_Circle_Width + Half_Sized_Circle_Width - l_DrawWidth), _
                                    CInt(Me.Height / 2))
            End If
            pen.DashStyle = Drawing2D.DashStyle.Solid
            If i = l_ActiveStage Then
                pen.Color = l_ActiveStateColor
            Else
                pen.Color = l_NormalColor
            End If
            g.DrawEllipse(pen, _
                             CInt(CenterLine - l_Circle_Width / 2), _
                             CInt(Me.Height / 2 - l_Circle_Height / 2), _
                             l_Circle_Width, _
                             l_Circle_Height)

            ' The number takes the same color as its ellipse and is centred on CenterLine, shifted
            ' one pixel right and down.
            brsh.Color = pen.Color
            tpFont = New Font(Font.FontFamily, l_Font_Size, FontStyle.Bold)
            tpFontSize = g.MeasureString(CStr(i), tpFont)

            g.DrawString(CStr(i), _
                      tpFont, _
                      brsh, _
                      CInt(CSng(CenterLine - tpFontSize.Width / 2)) + 1, _
                      CInt(Me.Height / 2 - tpFontSize.Height / 2) + 1)
            tpFont.Dispose()

        Next i

        brsh.Dispose()
        pen.Dispose()
        g.Dispose()
    End Sub

End Class
