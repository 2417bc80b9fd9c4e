' Turns the current style into a plain custom image and saves or restores a rectangle of that
' image as tagged text. FlattenStyle renders the style and its mask to bitmaps of the requested
' size, or just resizes an untransformed custom image, and stores clones. It then resets the type,
' wrap, scale, angle and offset fields, so later drawing uses the stored bitmap unchanged.
' GetCustomImageAreaStringData writes a header, the area's X, Y, Width and Height, and the cropped
' pixels as text. SetCustomImageAreaFromStringData parses that text and paints the pixels back at
' X, Y, so StyleCustomImage must already exist.
Imports PosDLL_23

Partial Public Class Cls2010Styles
    Implements System.IDisposable

    Public Sub FlattenStyle(ByVal Wi As Long, ByVal He As Long, Optional ByVal ForceModeClamp As Boolean = False, Optional ByVal BitmapResizeAlgorytihm As System.Drawing.Drawing2D.InterpolationMode = Drawing2D.InterpolationMode.Default)
        Dim B As Bitmap
        Dim B2 As Bitmap
        ' A custom image with no resampling requested has nothing to render or resize, so the
        ' method returns before resetting any fields.
        If PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image And BitmapResizeAlgorytihm = Drawing2D.InterpolationMode.Default Then Exit Sub ''Corrisponde ad una immagine personalizzata 100%
        ' This fast path applies only when the custom image has no wrap, scale, rotation or
        ' offset. It resizes the existing pixels instead of re-rendering the style. Negative sizes
        ' go through Math.Abs, so Wi = -200 gives a width of 200.
        If PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image And StyleCustomImage IsNot Nothing And StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp And StyleCustomImageScale = 100 And StyleCustomImageScaleX = 100 And StyleCustomImageScaleY = 100 And StyleCustomImageAngle = 0 And AutoOffsetPrec_X = 0 And AutoOffsetPrec_Y = 0 Then
            ResizeBitmap_ForThumb(StyleCustomImage, B, Math.Abs(Wi), Math.Abs(He), BitmapResizeAlgorytihm)
            StyleCustomImage = Nothing
            ' A clone is stored because B is disposed further down.
            StyleCustomImage = B.Clone
            If StyleCustomImageMask IsNot Nothing Then
                ' The mask is resized with the same size and interpolation mode, so it stays
                ' aligned with the image.
                ResizeBitmap_ForThumb(StyleCustomImageMask, B2, Math.Abs(Wi), Math.Abs(He), BitmapResizeAlgorytihm)
                StyleCustomImageMask = Nothing
                StyleCustomImageMask = B2.Clone
            End If
        Else
            ' Every other style is drawn over the full area of a new 24bpp bitmap.
            B = New Bitmap(Math.Abs(Wi), Math.Abs(He), Imaging.PixelFormat.Format24bppRgb)

            SetPosStyler_Style_To_Bitmap(B, 0, 0, B.Width, B.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, BitmapResizeAlgorytihm, False) ''--------bitmap immagine------Chiama le principali routine di settaggio stile
            StyleCustomImage = Nothing
            ' The image must be cloned before B is reused for the mask on the next call, which
            ' draws over the same pixels.
            StyleCustomImage = B.Clone

            SetPosStyler_Mask_To_Bitmap(B, 0, 0, B.Width, B.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, BitmapResizeAlgorytihm, False) ''--------bitmap immagine------Chiama le principali routine di settaggio stile
            StyleCustomImageMask = Nothing
            StyleCustomImageMask = B.Clone
        End If

        ' B2 is only created on the fast path when a mask exists. Both checks cover the cases
        ' where one of the two was never assigned.
        If B IsNot Nothing Then
            B.Dispose()
            B = Nothing
        End If
        If B2 IsNot Nothing Then
            B2.Dispose()
            B2 = Nothing
        End If

        ' After these resets a second call with the default interpolation mode exits at the first
        ' check, so flattening does not repeat.
        PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
        StyleCustomImagePath = ""
        StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp
        StyleCustomImageScale = 100
        StyleCustomImageScaleX = 100
        StyleCustomImageScaleY = 100
        StyleCustomImageAngle = 0
        AutoOffsetPrec_X = 0
        AutoOffsetPrec_Y = 0
    End Sub
    Public Sub FlattenStyle_OldVB6(ByVal Wi As Long, ByVal He As Long, Optional ByVal ForceModeClamp As Boolean = False)


        ' Without ForceModeClamp the routine skips styles that are already clamped or already a
        ' custom image. With it, only a clamped style is skipped, so a tiled custom image is
        ' re-rendered.
        If ForceModeClamp = False Then
            If StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp Or PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image Then Exit Sub
        Else
            If StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp Then GoTo EndStep
        End If

        ' This takes the pixel format of the current custom image, or 24bpp as FlattenStyle uses
        ' when a style has no custom image. Wi and He go through CInt unchanged, unlike the
        ' absolute values used in FlattenStyle.
        Dim B As New Bitmap(CInt(Wi), CInt(He), If(StyleCustomImage Is Nothing, Imaging.PixelFormat.Format24bppRgb, StyleCustomImage.PixelFormat))

        SetPosStyler_Style_To_Bitmap(B, 0, 0, B.Width, B.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default, False) ''--------bitmap immagine------Chiama le principali routine di settaggio stile
        StyleCustomImage = Nothing
        ' The rendered bitmap is copied into a fresh bitmap of the same format by drawing at 0,0,
        ' instead of being cloned.
        StyleCustomImage = New Bitmap(CInt(Wi), CInt(He), B.PixelFormat)

        Dim G As Drawing.Graphics = Graphics.FromImage(StyleCustomImage)

        G.DrawImage(B, 0, 0)
        G.Dispose()
        ' A mask is re-rendered only if one existed. B is recreated in the mask's pixel format
        ' first.
        If StyleCustomImageMask IsNot Nothing Then
            B.Dispose()
            B = Nothing
            B = New Bitmap(CInt(Wi), CInt(He), StyleCustomImageMask.PixelFormat)
            SetPosStyler_Mask_To_Bitmap(B, 0, 0, B.Width, B.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default, False) ''--------bitmap immagine------Chiama le principali routine di settaggio stile
            StyleCustomImageMask = Nothing
            StyleCustomImageMask = New Bitmap(CInt(Wi), CInt(He), B.PixelFormat)

            Dim G2 As Drawing.Graphics = Graphics.FromImage(StyleCustomImageMask)
            G2.DrawImage(B, 0, 0)
            G2.Dispose()
        End If
        ' Unlike FlattenStyle, this reset leaves StyleCustomImageScaleX, StyleCustomImageScaleY
        ' and the AutoOffsetPrec fields as they were.
        PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
        StyleCustomImagePath = ""
        StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp
        StyleCustomImageScale = 100
        StyleCustomImageAngle = 0
        If B IsNot Nothing Then B.Dispose()
        B = Nothing

EndStep:
    End Sub
    ''' <summary>
    ''' Each field is written as name, value tag, value, item tag. For a rectangle (10,20,30,40) the
    ''' text holds
    ''' AreaRect_X&lt;ImageAreaValue&gt;10&lt;ImageAreaItem&gt;AreaRect_Y&lt;ImageAreaValue&gt;20&lt;ImageAreaItem&gt;,
    ''' and so on.
    ''' </summary>
    Public Function GetCustomImageAreaStringData(ByVal AreaRect As Rectangle) As String
        Dim PPP_DefItem As String
        Dim PPP_DefValue As String
        PPP_DefItem = "<ImageAreaItem>"
        PPP_DefValue = "<ImageAreaValue>"
        GetCustomImageAreaStringData = CreatePPPInfoStrHeader("GetCustomImageAreaScriptData", 1, PPP_DefItem, PPP_DefValue)

        ''-------Scrive lo script di PPPInfoFileStrCreator-------
        GetCustomImageAreaStringData = GetCustomImageAreaStringData & "AreaRect_X" & PPP_DefValue & AreaRect.X & PPP_DefItem
        GetCustomImageAreaStringData = GetCustomImageAreaStringData & "AreaRect_Y" & PPP_DefValue & AreaRect.Y & PPP_DefItem
        GetCustomImageAreaStringData = GetCustomImageAreaStringData & "AreaRect_Width" & PPP_DefValue & AreaRect.Width & PPP_DefItem
        GetCustomImageAreaStringData = GetCustomImageAreaStringData & "AreaRect_Height" & PPP_DefValue & AreaRect.Height & PPP_DefItem

        If StyleCustomImage IsNot Nothing Then
            ' Bitmap.Clone throws if AreaRect reaches outside the custom image, so callers must
            ' pass a rectangle inside its bounds.
            Dim B1 As Bitmap = StyleCustomImage.Clone(AreaRect, StyleCustomImage.PixelFormat)

            GetCustomImageAreaStringData = GetCustomImageAreaStringData & "AreaRect_Bitmap" & PPP_DefValue & Get_Bitmap_ImagePNGString(B1, -1, -1, True) & PPP_DefItem

            If B1 IsNot Nothing Then B1.Dispose()
            B1 = Nothing
        Else
            ' With no custom image the bitmap field is written empty. The reader treats an empty
            ' field as nothing to apply.
            GetCustomImageAreaStringData = GetCustomImageAreaStringData & "AreaRect_Bitmap" & PPP_DefValue & PPP_DefItem
        End If


    End Function

    Public Function SetCustomImageAreaFromStringData(ByVal BitmapAreaStrData As String) As String
        ' Empty input and a single space are both ignored.
        If BitmapAreaStrData = "" Or BitmapAreaStrData = " " Then Exit Function
        ' The decoded area is painted onto the existing custom image, so without one there is
        ' nothing to paint on.
        If StyleCustomImage Is Nothing Then Exit Function
        Dim R As Rectangle
        Dim G As Graphics
        Dim B As Bitmap

        Dim MainCollection As Collection

        ' The double negative means the block runs only when parsing succeeds.
        If Not PharsePPP_INFO_STRING(BitmapAreaStrData, MainCollection) = False Then
            If MainCollection("AreaRect_Bitmap").FieldValue <> "" Then
                R.X = MainCollection("AreaRect_X").FieldValue
                R.Y = MainCollection("AreaRect_Y").FieldValue
                R.Width = MainCollection("AreaRect_Width").FieldValue
                R.Height = MainCollection("AreaRect_Height").FieldValue
                G = Graphics.FromImage(StyleCustomImage)

                ' The pixels are decoded from the text written by GetCustomImageAreaStringData.
                ' The drawing is skipped when decoding yields no bitmap.
                SetImageFromString(B, MainCollection("AreaRect_Bitmap").FieldValue, -1, -1)
                If B IsNot Nothing Then
                    ' Only R.X and R.Y place the drawing. The decoded bitmap brings its own size.
                    G.DrawImage(B, R.X, R.Y)
                    B.Dispose()
                End If
                G.Dispose()
            End If
        End If


    End Function
    Public ReadOnly Property CurrentStyleFileName() As String
        Get
            CurrentStyleFileName = l_CurrentStyleFileName
        End Get
    End Property

    Public ReadOnly Property StyleMaxResolution() As String
        Get
            StyleMaxResolution = MaxStyleResolution
        End Get
    End Property

    ''' <summary>
    ''' The values are 0 for normal, 1 for grayscale and 2 for inverted grayscale.
    ''' </summary>
    Public Enum ContentModes
        ModeNormal = 0
        ModeGrayScale
        ModeGrayScaleInvert
    End Enum

    Public Delegate Sub NewStyleLoadedEventHandler()
End Class
Public Class Cls2010Surface

End Class
