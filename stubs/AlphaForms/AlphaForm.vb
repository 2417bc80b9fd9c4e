' Stands in for AlphaForm, the layered-window splash form library (a per-pixel alpha background
' blended onto the desktop), which can't be had: a plain Form that shows BlendedBackground as its
' background image.
Public Class AlphaForm
    Inherits Form

    ''' <summary>
    ''' The same bitmap is shown, so drawing into it and refreshing the form shows the drawing.
    ''' </summary>
    Public Property BlendedBackground As Bitmap
        Get
            Return CType(BackgroundImage, Bitmap)
        End Get
        Set(value As Bitmap)
            BackgroundImage = value
        End Set
    End Property
End Class
