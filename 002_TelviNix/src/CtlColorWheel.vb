' Draws a hue wheel into PicColorWheel's image, with white at the center blending to one hue per
' degree around the rim, and rebuilds it whenever the control is resized or the margin changes.
' The mouse handlers read the pixel under the pointer and raise the matching event unless that
' pixel has the background color, so clicks outside the wheel are ignored. A press starts a drag
' preview through l_OnPreview, moves keep reporting colors, and release stops them.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class CtlColorWheel

    Public Event ColorWheelClick(ByVal PointColor As System.Drawing.Color, ByVal PointX As Single, ByVal PointY As Single)
    Public Event ColorWheelDoubleClick(ByVal PointColor As System.Drawing.Color, ByVal PointX As Single, ByVal PointY As Single)
    Public Event ColorWheelMove(ByVal PointColor As System.Drawing.Color, ByVal PointX As Single, ByVal PointY As Single)

    ''' <summary>
    ''' Margin in pixels between the image edge and the wheel, set only through WheelMargins; until
    ''' then it is zero.
    ''' </summary>
    Private l_WheelMargins As Single
    Private l_OnPreview As Boolean = False

   Private Sub CtlColorWheel_Resize(sender As Object, e As EventArgs) Handles Me.Resize
      CreateGradient()
   End Sub

   Private Sub CreateGradient()
      With Me.PicColorWheel
         Dim l_GradientBrush As PathGradientBrush
         Dim l_CenterX As Single
         Dim l_CenterY As Single
         Dim l_PointRad As Single
         Dim l_AngleIndex As Single
         ' Indexes 0 to 360 give 361 entries, so the last point repeats the first and closes the
         ' path.
         Dim l_Points(360) As PointF
         Dim l_Colors(360) As Color
         ' The gradient path's rim sits margin minus 2 pixels inside the edges, e.g. width 200 and
         ' margin 10 give center 92 and X from 8 to 192.
         l_CenterX = CSng((.Width / 2) - (l_WheelMargins - 2))
         l_CenterY = CSng((.Height / 2) - (l_WheelMargins - 2))
         'Calculate the circle geometry
         For l_AngleIndex = 0 To 360
            l_PointRad = CSng(l_AngleIndex * Math.PI / 180)
            l_Points(l_AngleIndex).X = l_WheelMargins - 2 + l_CenterX + (l_CenterX * Math.Cos(l_PointRad))
            ' Y subtracts the sine because screen Y grows downward, so hue angles run
            ' counterclockwise.
            l_Points(l_AngleIndex).Y = l_WheelMargins - 2 + l_CenterY - (l_CenterY * Math.Sin(l_PointRad))
            l_Colors(l_AngleIndex) = System.Drawing.Color.FromArgb(GdiPlusAPI.GetRGB_VB2GDIP(HSLToRGB(l_AngleIndex, 100, 100), 255))
         Next
         'Create Gradient Brush
         Dim l_OldImage As System.Drawing.Image = .Image
         .Image = New Bitmap(.Width, .Height, PixelFormat.Format24bppRgb)
         ' The old bitmap is disposed only after the new one is assigned, so the PictureBox never
         ' shows a disposed image.
         If l_OldImage IsNot Nothing Then l_OldImage.Dispose()
         'Drawing objects
         Using l_Graphics As Graphics = Graphics.FromImage(.Image)
         With l_Graphics
            Dim l_Box As Pen
            Dim l_Ellipse As Integer
            Dim l_MarginX As Integer
            Dim l_MarginY As Integer
            .SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            'Resetting canvas background color
            .FillRectangle(SystemBrushes.Control, -1, -1, Me.PicColorWheel.Image.Width + 1, Me.PicColorWheel.Image.Height + 1)
            l_GradientBrush = New PathGradientBrush(l_Points)
            l_GradientBrush.CenterColor = System.Drawing.Color.FromArgb(255, 255, 255, 255)
            l_GradientBrush.CenterPoint = New PointF(l_CenterX + l_WheelMargins - 2, l_CenterY + l_WheelMargins - 2)
            l_GradientBrush.SurroundColors = l_Colors
            ' A band of background color as wide as the margin is stroked along the ellipse
            ' outline, trimming the gradient's edge.
            l_Box = New Pen(SystemColors.Control, l_WheelMargins)
            l_Box.Alignment = PenAlignment.Outset
            l_Ellipse = CInt(FindMin(Me.PicColorWheel.Image.Width, Me.PicColorWheel.Image.Height) - (l_WheelMargins * 2))
            ' Subtracting the circle size from each dimension and halving centers the circle on
            ' that axis.
            l_MarginX = CInt((Me.PicColorWheel.Image.Width - l_Ellipse) / 2)
            l_MarginY = CInt((Me.PicColorWheel.Image.Height - l_Ellipse) / 2)
            'Paint color wheel
            .FillEllipse(l_GradientBrush, l_MarginX, l_MarginY, l_Ellipse, l_Ellipse)
            .DrawEllipse(l_Box, l_MarginX, l_MarginY, l_Ellipse, l_Ellipse)
            l_Box.Dispose()
            l_GradientBrush.Dispose()
         End With
         End Using
      End With
   End Sub

   Public Sub RedrawColorWheel()
      CreateGradient()
   End Sub

   ''' <summary>
   ''' Each read creates a new Graphics that the caller must dispose; it returns Nothing when there
   ''' is no image yet.
   ''' </summary>
   Public ReadOnly Property ColorWheelGraphics() As Graphics
      Get
         'Return CColorWheel graphics object
         If Not (Me.PicColorWheel.Image Is Nothing) Then
            Return Graphics.FromImage(Me.PicColorWheel.Image)
         End If
      End Get
   End Property

   Public Property WheelMargins() As String
      Get
         Return CStr(l_WheelMargins)
      End Get
      Set(ByVal value As String)
         ' A non-numeric string makes CSng throw and leaves the wheel unchanged; a valid value
         ' redraws at once.
         l_WheelMargins = CSng(value)
         RedrawColorWheel()
      End Set
   End Property

   Private Sub PicColorWheel_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicColorWheel.MouseClick
      Dim l_TempColor As Color
      l_TempColor = CType(Me.PicColorWheel.Image, Bitmap).GetPixel(e.X, e.Y)
      ' Colors are compared by ARGB value because Color equality also compares names, so a known
      ' color would not match a plain pixel.
      If l_TempColor.ToArgb <> SystemColors.Control.ToArgb Then
         RaiseEvent ColorWheelClick(l_TempColor, e.X, e.Y)
      End If
   End Sub

   Private Sub PicColorWheel_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicColorWheel.MouseDown
      ' The press itself reports its color through ColorWheelMove, so a drag preview starts on the
      ' first pixel.
      l_OnPreview = True
      If l_OnPreview Then
         Try
            Dim l_TempColor As Color
            l_TempColor = CType(Me.PicColorWheel.Image, Bitmap).GetPixel(e.X, e.Y)
            If l_TempColor.ToArgb <> SystemColors.Control.ToArgb Then
               RaiseEvent ColorWheelMove(l_TempColor, e.X, e.Y)
            End If
         Catch Ex As Exception
            'Form is being showed
         End Try
      End If
   End Sub

   Private Sub PicColorWheel_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicColorWheel.MouseMove
      If l_OnPreview Then
         ' GetPixel throws when a drag leaves the bitmap, and that sample is skipped.
         Try
            Dim l_TempColor As Color
            l_TempColor = CType(Me.PicColorWheel.Image, Bitmap).GetPixel(e.X, e.Y)
            If l_TempColor.ToArgb <> SystemColors.Control.ToArgb Then
               RaiseEvent ColorWheelMove(l_TempColor, e.X, e.Y)
            End If
         Catch Ex As Exception
            'Form is being showed
         End Try
      End If
   End Sub

   Private Sub PicColorWheel_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicColorWheel.MouseUp
      ' Clearing the flag makes later moves without a pressed button raise nothing.
      l_OnPreview = False
   End Sub

   Private Sub PicColorWheel_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicColorWheel.MouseDoubleClick
      Dim l_TempColor As Color
      l_TempColor = CType(Me.PicColorWheel.Image, Bitmap).GetPixel(e.X, e.Y)
      If l_TempColor.ToArgb <> SystemColors.Control.ToArgb Then
         RaiseEvent ColorWheelDoubleClick(l_TempColor, e.X, e.Y)
      End If
   End Sub
End Class
