''' <summary>
''' Paints a string rotated to run vertically: the Paint handler redraws the whole control from the
''' stored text, and setting Text stores the string and forces a repaint.
''' </summary>
Public Class PPPVerticalLabel
    Inherits System.Windows.Forms.Control
    ' -------------------------------------------------------------------------------
    ' Private Variables
    ' -------------------------------------------------------------------------------
    Private l_Text As String

    ' -------------------------------------------------------------------------------
    ' Initialize Object
    ' -------------------------------------------------------------------------------
    Public Sub New()
        MyBase.New()
    End Sub

    ' -------------------------------------------------------------------------------
    ' Private Methods
    ' -------------------------------------------------------------------------------
    Private Sub PPPVerticalLabel_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        ' Create offset position
        Dim loc As New PointF(2.0!, 2.0!)
        ' Create and populate a StringFormat object.
        Dim stringFormat1 As New StringFormat
        Dim rot_Brush As New SolidBrush(ForeColor)

        ' DirectionVertical lays the text out top to bottom instead of left to right, which is
        ' what turns the label on its side.
        stringFormat1.FormatFlags = StringFormatFlags.DirectionVertical
        Using back_Brush As New SolidBrush(BackColor)
            ' Filling every pixel with BackColor first wipes the previous text, so a shorter new
            ' string leaves no leftover glyphs behind.
            e.Graphics.FillRectangle(back_Brush, 0, 0, Width, Height)
        End Using
        e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
        ' Draw string to screen.
        e.Graphics.DrawString(l_Text, Font, rot_Brush, loc, stringFormat1)
        ' Each paint pass creates its own brush and format, so both are released here once drawing
        ' is done.
        rot_Brush.Dispose()
        stringFormat1.Dispose()

    End Sub


    ' -------------------------------------------------------------------------------
    ' Exposed Object Properties
    ' -------------------------------------------------------------------------------
    Public Shadows Property Text() As String
        Get
            Return l_Text
        End Get
        Set(ByVal Value As String)
            l_Text = Value
            ' Refresh repaints at once; because Text is shadowed, the base Control.Text stays
            ' unchanged.
            Refresh()
        End Set
    End Property


End Class
