' Stands in for Telerik.WinControls.UI.LightVisualElement and the simple items built on it
' (RadLabelElement, RadMenuItem, RadMenuSeparatorItem): an item with text and image that can
' measure and draw itself.
Imports Telerik.WinControls

Namespace Telerik.WinControls.UI

    Public Class LightVisualElement
        Inherits RadItem

        Private l_Image As Image
        Private l_DrawText As Boolean = True

        Public Property TextAlignment As ContentAlignment = ContentAlignment.MiddleCenter
        ''' <summary>
        ''' PaintContent never reads ImageAlignment, TextOrientation, ImageTransparentColor or
        ''' UseDefaultDisabledPaint. The image is placed only by TextImageRelation, text is always
        ''' horizontal, no colour is keyed out and a disabled item always uses ControlPaint's grey.
        ''' In Telerik these properties change the drawing.
        ''' </summary>
        Public Property ImageAlignment As ContentAlignment = ContentAlignment.MiddleCenter
        Public Property TextImageRelation As TextImageRelation = TextImageRelation.ImageBeforeText
        Public Property TextOrientation As Orientation = Orientation.Horizontal
        Public Property TextWrap As Boolean
        Public Property ImageTransparentColor As Color = Color.Empty
        Public Property UseDefaultDisabledPaint As Boolean = True

        Public Property Image As Image
            Get
                Return l_Image
            End Get
            Set(value As Image)
                l_Image = value
                Invalidate()
            End Set
        End Property

        Public Property DrawText As Boolean
            Get
                Return l_DrawText
            End Get
            Set(value As Boolean)
                l_DrawText = value
                Invalidate()
            End Set
        End Property

        Protected Const ItemPadding As Integer = 4

        ''' <summary>The image size used for drawing: the host's ImageScalingSize when it sets one.</summary>
        Protected Function ImageDrawSize() As Size
            If l_Image Is Nothing Then Return Size.Empty
            Dim l_Host = TryCast(HostControl, RadControl)
            If l_Host IsNot Nothing AndAlso Not l_Host.ImageScalingSize.IsEmpty Then Return l_Host.ImageScalingSize
            Return l_Image.Size
        End Function

        Private Function ShowsText() As Boolean
            Return l_DrawText AndAlso Text.Trim() <> ""
        End Function

        Public Overrides Function GetPreferredSize() As Size
            Dim l_Img As Size = ImageDrawSize()
            Dim l_Txt As Size = If(ShowsText(), TextRenderer.MeasureText(Text, Font), Size.Empty)
            Dim l_Wi, l_He As Integer
            If TextImageRelation = TextImageRelation.ImageAboveText OrElse TextImageRelation = TextImageRelation.TextAboveImage Then
                l_Wi = Math.Max(l_Img.Width, l_Txt.Width)
                l_He = l_Img.Height + l_Txt.Height
            Else
                l_Wi = l_Img.Width + l_Txt.Width + If(l_Img.Width > 0 AndAlso l_Txt.Width > 0, ItemPadding, 0)
                l_He = Math.Max(l_Img.Height, l_Txt.Height)
            End If
            Return New Size(Math.Max(l_Wi + 2 * ItemPadding, MinSize.Width), Math.Max(l_He + 2 * ItemPadding, MinSize.Height))
        End Function

        ''' <summary>Draws the image and the text inside rect, as the alignment properties ask.</summary>
        Public Overridable Sub PaintContent(g As Graphics, rect As Rectangle)
            Dim l_Inner As Rectangle = Rectangle.Inflate(rect, -ItemPadding, -ItemPadding)
            Dim l_ImgSize As Size = ImageDrawSize()
            Dim l_ShowText As Boolean = ShowsText()
            Dim l_TextRect As Rectangle = l_Inner
            If l_Image IsNot Nothing Then
                Dim l_ImgRect As Rectangle
                Select Case If(l_ShowText, TextImageRelation, TextImageRelation.Overlay)
                    Case TextImageRelation.ImageAboveText
                        l_ImgRect = New Rectangle(l_Inner.X + (l_Inner.Width - l_ImgSize.Width) \ 2, l_Inner.Y, l_ImgSize.Width, l_ImgSize.Height)
                        l_TextRect = New Rectangle(l_Inner.X, l_ImgRect.Bottom, l_Inner.Width, l_Inner.Bottom - l_ImgRect.Bottom)
                    Case TextImageRelation.TextAboveImage
                        l_ImgRect = New Rectangle(l_Inner.X + (l_Inner.Width - l_ImgSize.Width) \ 2, l_Inner.Bottom - l_ImgSize.Height, l_ImgSize.Width, l_ImgSize.Height)
                        l_TextRect = New Rectangle(l_Inner.X, l_Inner.Y, l_Inner.Width, l_ImgRect.Y - l_Inner.Y)
                    Case TextImageRelation.ImageBeforeText
                        l_ImgRect = New Rectangle(l_Inner.X, l_Inner.Y + (l_Inner.Height - l_ImgSize.Height) \ 2, l_ImgSize.Width, l_ImgSize.Height)
                        l_TextRect = New Rectangle(l_ImgRect.Right + ItemPadding, l_Inner.Y, l_Inner.Right - l_ImgRect.Right - ItemPadding, l_Inner.Height)
                    Case TextImageRelation.TextBeforeImage
                        l_ImgRect = New Rectangle(l_Inner.Right - l_ImgSize.Width, l_Inner.Y + (l_Inner.Height - l_ImgSize.Height) \ 2, l_ImgSize.Width, l_ImgSize.Height)
                        l_TextRect = New Rectangle(l_Inner.X, l_Inner.Y, l_ImgRect.X - l_Inner.X - ItemPadding, l_Inner.Height)
                    Case Else
                        l_ImgRect = New Rectangle(l_Inner.X + (l_Inner.Width - l_ImgSize.Width) \ 2, l_Inner.Y + (l_Inner.Height - l_ImgSize.Height) \ 2, l_ImgSize.Width, l_ImgSize.Height)
                End Select
                If IsEnabled Then
                    g.DrawImage(l_Image, l_ImgRect)
                Else
                    Using l_Bmp As New Bitmap(l_Image, l_ImgRect.Size)
                        ControlPaint.DrawImageDisabled(g, l_Bmp, l_ImgRect.X, l_ImgRect.Y, Color.Transparent)
                    End Using
                End If
            End If
            If l_ShowText AndAlso l_TextRect.Width > 0 Then
                Dim l_Flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis
                If TextWrap Then l_Flags = l_Flags Or TextFormatFlags.WordBreak
                Select Case TextAlignment
                    Case ContentAlignment.MiddleLeft, ContentAlignment.TopLeft, ContentAlignment.BottomLeft
                        l_Flags = l_Flags Or TextFormatFlags.Left
                    Case ContentAlignment.MiddleRight, ContentAlignment.TopRight, ContentAlignment.BottomRight
                        l_Flags = l_Flags Or TextFormatFlags.Right
                    Case Else
                        l_Flags = l_Flags Or TextFormatFlags.HorizontalCenter
                End Select
                TextRenderer.DrawText(g, Text, Font, l_TextRect, If(IsEnabled, ForeColor, SystemColors.GrayText), l_Flags)
            End If
        End Sub
    End Class

    Public Class RadLabelElement
        Inherits LightVisualElement
        Public Sub New()
            TextAlignment = ContentAlignment.MiddleLeft
        End Sub
    End Class

    Public Class RadMenuItemBase
        Inherits LightVisualElement
    End Class

    ''' <summary>
    ''' An empty body: in this stub a menu item is only a LightVisualElement with text and image,
    ''' with no sub-item list or popup as Telerik's RadMenuItem has.
    ''' </summary>
    Public Class RadMenuItem
        Inherits RadMenuItemBase
    End Class

    ''' <summary>
    ''' With no text or image, this separator draws nothing at all, whereas Telerik's separator item
    ''' draws a dividing line.
    ''' </summary>
    Public Class RadMenuSeparatorItem
        Inherits RadMenuItemBase
    End Class

End Namespace
