Imports System.Drawing.Drawing2D

Public Class SolmeBexShape


    ''' <summary>
    ''' This first instance is replaced in Load, so values set through the properties before Load
    ''' are applied to an object that is then discarded.
    ''' </summary>
    Dim l_VObj As New Cls2010VectorialObject(False)

    ''' <summary>
    ''' Holds the last rendered image; it stays Nothing until the first resize, and Paint draws
    ''' nothing until then.
    ''' </summary>
    Dim BufferBmp As Bitmap

    ''' <summary>
    ''' The flip flags are read only in RenderShape, so a change shows after the next Refresh or
    ''' resize.
    ''' </summary>
    Public FlipH As Boolean = False
    Public FlipV As Boolean = False

    Private Sub RenderShape()

        ' Size is the control size minus the effect border on both sides and 6 more, floored at 1;
        ' for example, width 120 with border 5 gives 104.
        Dim w As Integer = Math.Max(1, Me.Width - 2 * l_VObj.VObjEffects.EffectSecurityBoarder - 6)
        Dim h As Integer = Math.Max(1, Me.Height - 2 * l_VObj.VObjEffects.EffectSecurityBoarder - 6)

        ' A negative size is how a flip is passed to the renderer.
        l_VObj.Width = w * IIf(Not FlipH, 1, -1)
        l_VObj.Height = h * IIf(Not FlipV, 1, -1)

        Dim bVObj As Bitmap
        Dim mascVObj As Bitmap

        ' Both bitmaps are declared without a value and are read right after, so this call must
        ' fill them.
        l_VObj.RenderObjectTobitmap(bVObj, mascVObj, 0, True, Nothing, False, False, False)

        ' A 32bpp ARGB copy gives the buffer an alpha channel for the mask step.
        BufferBmp = CloneBitmapArea(bVObj, New Rectangle(0, 0, bVObj.Width, bVObj.Height), System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        ' The mask image is written into the buffer's alpha channel over the mask's full size.
        Call SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(BufferBmp, mascVObj, 0, 0, mascVObj.Width, mascVObj.Height, 0, 0, 0)

    End Sub

    Private Sub PosShape_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        l_VObj = New Cls2010VectorialObject(False)
        l_VObj.CreateVShape(100, 100, 1, 100, 0, 100, 100, 1, 0, 0, "0", Nothing, Nothing, 0, DashStyle.Solid, DashCap.Flat)
        l_VObj.ShapeLibrary = pathType.Geometric
        l_VObj.ShapeID = 3

    End Sub

    Private Sub PosShape_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Property setters do not render, so only resizing or Refresh rebuilds the buffer.
        RenderShape()
    End Sub

    Private Sub PosShape_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If Not BufferBmp Is Nothing Then e.Graphics.DrawImage(BufferBmp, 1, 1, BufferBmp.Width, BufferBmp.Height)
    End Sub

    Public Property ShapeLibrary As pathType
        Set(value As pathType)
            l_VObj.ShapeLibrary = value
        End Set
        Get
            Return l_VObj.ShapeLibrary
        End Get
    End Property

    ' Property for ShapeID
    Public Property ShapeID As Integer
        Set(value As Integer)
            l_VObj.ShapeID = value
        End Set
        Get
            Return l_VObj.ShapeID
        End Get
    End Property

    Public Property Effects As Cls2010VObjEffects
        Set(value As Cls2010VObjEffects)
            l_VObj.VObjEffects = value
        End Set
        Get
            Return l_VObj.VObjEffects
        End Get
    End Property

    Public Property FillStyle As Cls2010Styles
        Set(value As Cls2010Styles)
            l_VObj.FillStyle = value
        End Set
        Get
            Return l_VObj.FillStyle
        End Get
    End Property

    Public Property OutlineStyle As Cls2010Styles
        Set(value As Cls2010Styles)
            l_VObj.ShapeOutlineStyle = value
        End Set
        Get
            Return l_VObj.ShapeOutlineStyle
        End Get
    End Property

    Public Property DrawStyle As ShapeDrawStyle
        Set(value As ShapeDrawStyle)
            l_VObj.ShapeDrawStyle = value
        End Set
        Get
            Return l_VObj.ShapeDrawStyle
        End Get
    End Property

    Public Property OutlineWidth() As Integer
        Get
            Return l_VObj.ShapeOutlineW
        End Get
        Set(ByVal value As Integer)
            l_VObj.ShapeOutlineW = value
        End Set
    End Property


    Public Overrides Sub Refresh()
        ' Re-renders before the base call repaints, so the new buffer is the one drawn.
        RenderShape()
        MyBase.Refresh()
    End Sub
End Class
