' Wraps one bitmap item as a pair of Cls2010Styles objects: BitmapStyle holds the picture and
' BitmapMaskStyle the optional mask, placed in a box with signed Width and Height, an Angle and
' several border widths. The SetBitmapAndMask overloads load content into the two styles, either
' by cropping a Bitmap into a fresh 24bpp image or by cloning an existing style. DrawRectW and
' DrawRectH size the output surfaces, and the render functions draw the styles centred in those
' surfaces. When l_BufferToHardDisk is set, the images are kept as PNG files at ClassPicPath and
' ClassMaskPath between calls, reloaded for each render, and deleted on Dispose.
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports BelviVex

''' <summary>
''' Owns both style objects and any PNG files written for them, so every instance must be disposed
''' to release the images and remove the files.
''' </summary>
Public Class Cls2010BitmapVectorialObj
    Implements IDisposable
    ''' <summary>
    ''' Makes Dispose idempotent: a second call skips the style disposal and the file deletion.
    ''' </summary>
    Private disposedValue As Boolean

    Public NameS As String = "Bitmap Item"

    ''' <summary>
    ''' The sign carries meaning. A negative value makes the renderers pass CanScaleUpContent =
    ''' True, while every size and offset calculation uses the absolute value. l_Height works the
    ''' same way.
    ''' </summary>
    Private l_Width As Long
    Private l_Height As Long
    ''' <summary>
    ''' Rotation of the item. Renderers treat 0 as exact, and the antialias rule tests it against
    ''' multiples of 90.
    ''' </summary>
    Public Angle As Double
    Public ResampleMode As InterpolationMode

    Public FillOpc As Long
    Public Density As Long
    ''' <summary>
    ''' Only the value 1 turns on the extra mask antialias pass in RenderVectorialBitmap_To_Bitmap,
    ''' and only when Feather is 0 and Angle is a multiple of 90.
    ''' </summary>
    Public AntiAlias As Integer

    ''' <summary>
    ''' Holds the content image in StyleCustomImage. The property is left Nothing while the image is
    ''' buffered to disk.
    ''' </summary>
    Public BitmapStyle As Cls2010Styles
    ''' <summary>
    ''' May be Nothing after some SetBitmapAndMask overloads. In that case the renderers build the
    ''' mask from BitmapStyle instead, and InnerMaskWidth/Height report the picture size.
    ''' </summary>
    Public BitmapMaskStyle As Cls2010Styles

    ''' <summary>
    ''' Shared and initialised once per type load. It is combined with VObjBmpClassID to build the
    ''' temp PNG file names.
    ''' </summary>
    Private Shared VObjBmpClassID_Const As Long = GetRandomNumber(1000000000)
    ''' <summary>
    ''' Shared counter raised by every constructor call. The path properties read its current value,
    ''' not a value captured per instance.
    ''' </summary>
    Private Shared VObjBmpClassID As Long = 0
    ''' <summary>
    ''' When True, each SetBitmapAndMask saves the new image as PNG and drops it from memory, and
    ''' each render reloads it from ClassPicPath/ClassMaskPath.
    ''' </summary>
    Private l_BufferToHardDisk As Boolean = False

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Disposes whichever styles are still present (either can already be Nothing) and then
        ' deletes the temp files. The disposing flag does not change what runs.
        If Not Me.disposedValue Then
            If Me.BitmapStyle IsNot Nothing Then
                Me.BitmapStyle.Dispose()
                Me.BitmapStyle = Nothing
            End If
            If Me.BitmapMaskStyle IsNot Nothing Then
                Me.BitmapMaskStyle.Dispose()
                Me.BitmapMaskStyle = Nothing
            End If
            ' The paths are recomputed here from the shared counter, so the files deleted are the
            ' ones named by the counter's value now.
            If FileIO.FileSystem.FileExists(ClassPicPath) Then FileIO.FileSystem.DeleteFile(ClassPicPath)
            If FileIO.FileSystem.FileExists(ClassMaskPath) Then FileIO.FileSystem.DeleteFile(ClassMaskPath)
        End If

        ' Set outside the If, so repeated calls stay no-ops.
        disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' No cambie este código. Coloque el código de limpieza en el método Dispose(disposing As Boolean)
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Builds a 100x100 item with no borders. It installs a white 24bpp picture and a solid opaque
    ''' white mask style, so a new item renders as a fully visible white square.
    ''' </summary>
    Public Sub New()
        ' Counts constructed instances. Because ClassPicPath and ClassMaskPath read this shared
        ' counter, each new instance changes the file names that all instances compute.
        VObjBmpClassID += 1
        Me.Width = 100
        Me.Height = 100
        Me.Angle = 0
        Me.ResampleMode = InterpolationMode.Bilinear
        Me.FillOpc = 100
        Me.Density = 100
        Me.AntiAlias = 0
        Me.Feather = 0
        Me.EffectsSecurityBorder = 0
        Me.l_SurfaceSecurityBorder = 0

        ' Both styles are created before SetBitmapAndMask runs, because that overload writes into
        ' BitmapStyle without a null check.
        BitmapStyle = New Cls2010Styles(True)
        BitmapMaskStyle = New Cls2010Styles(True)
        ' Resolution limiting is switched off so the styles draw the image at the item's size.
        ' SetBitmapAndMask and the clone overloads reset this after every clone.
        BitmapStyle.LimitStyleResolution = False
        BitmapMaskStyle.LimitStyleResolution = False
        ' The temporary white bitmap is only a source. SetBitmapAndMask copies it with DrawImage
        ' into a new image owned by BitmapStyle, so disposing lBmp afterwards is safe.
        Dim lBmp As New Bitmap(CInt(Me.Width), CInt(Me.Height), Imaging.PixelFormat.Format24bppRgb)
        Dim bGrph As Graphics = Graphics.FromImage(lBmp)
        bGrph.FillRectangle(Brushes.White, 0, 0, lBmp.Width, lBmp.Height)
        bGrph.Dispose()
        Me.SetBitmapAndMask(lBmp)
        lBmp.Dispose()
        lBmp = Nothing
        ' The mask is a plain colour style rather than an image; opaque white marks the whole box
        ' as content.
        Me.BitmapMaskStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        Me.BitmapMaskStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)

    End Sub

    ' Size of frame outer surfaces, regardless of angle. Used for absolute pos info in Obj manager.
    Public ReadOnly Property DrawRectW As Double
        Get
            ' With a non-zero angle, GetOuterBlockRectWH turns the absolute width and height into
            ' the outer box of the rotated rectangle. The border is then added on both sides.
            ' Example: Width 100, Angle 0, l_SurfaceSecurityBorder 2, EffectsSecurityBorder 3,
            ' Feather 1 gives 100 + 2*6 = 112.
            Dim tWo As Double, tHo As Double
            If Me.Angle = 0 Then
                tWo = Math.Abs(Me.Width)
            Else
                GetOuterBlockRectWH(Math.Abs(Me.Width), Math.Abs(Me.Height), Me.Angle, tWo, tHo)
            End If

            ' Both sides of the frame receive SurfaceSecurityBorder, so it counts twice.
            tWo = tWo + (2 * Me.SurfaceSecurityBorder)
            Return tWo
        End Get
    End Property

    ' Size of frame outer surfaces, regardless of angle. Used for absolute pos info in Obj manager.
    Public ReadOnly Property DrawRectH As Double
        Get
            Dim tWo As Double, tHo As Double
            ' Same calculation as DrawRectW for the vertical axis; only tHo is used.
            If Me.Angle = 0 Then
                tHo = Math.Abs(Me.Height)
            Else
                GetOuterBlockRectWH(Math.Abs(Me.Width), Math.Abs(Me.Height), Me.Angle, tWo, tHo)
            End If

            tHo = tHo + (2 * Me.SurfaceSecurityBorder)
            Return tHo
        End Get
    End Property

    ''' <summary>
    ''' Returns l_Width unchanged, sign included, so saving and restoring Width through this
    ''' property round-trips exactly.
    ''' </summary>
    Public Property Width As Long
        Get
            Width = Me.l_Width
            If Me.l_Width > 0 Then
                Width = Me.l_Width
            Else
                Width = Me.l_Width
            End If
        End Get
        Set(ByVal Value As Long)
            ' A positive value is stored as is. Zero or a negative value is stored as at most -1,
            ' so zero never reaches l_Width. Example: 0 becomes -1, while -50 stays -50.
            If Value > 0 Then
                Me.l_Width = Value
                If Me.l_Width < 1 Then Me.l_Width = 1
            Else
                Me.l_Width = Value
                If Me.l_Width > -1 Then Me.l_Width = -1
            End If
        End Set
    End Property

    Public Property Height As Long
        Get

            ' Mirrors Width: returns l_Height with its sign, and the setter maps 0 to -1.
            Height = Me.l_Height
            If Me.l_Height > 0 Then
                Height = Me.l_Height
            Else
                Height = Me.l_Height
            End If

        End Get
        Set(ByVal Value As Long)
            If Value > 0 Then
                Me.l_Height = Value
                If Me.l_Height < 1 Then Me.l_Height = 1
            Else
                Me.l_Height = Value
                If Me.l_Height > -1 Then Me.l_Height = -1
            End If
        End Set
    End Property

    ''' <summary>
    ''' Feather widens the rendered content by Feather pixels on every side and is also part of
    ''' SurfaceSecurityBorder.
    ''' </summary>
    Public Feather As Long
    Public EffectsSecurityBorder As Long
    ''' <summary>
    ''' Public and separate from the Feather and effects borders.
    ''' SurfaceSecurityBorderWithoutEffectsSecurityBorder returns it alone.
    ''' </summary>
    Public l_SurfaceSecurityBorder As Long

    ''' <summary>
    ''' Sum of the three borders. Example: 2 + 3 + 1 = 6, so DrawRectW/H grow by 12 pixels.
    ''' </summary>
    Public ReadOnly Property SurfaceSecurityBorder() As Double
        Get
            ' l_SurfaceSecurityBorder variable is used to fix antialias of Internal Bitmap on
            ' Item Surfece while not selected. Antialias is only applied in edit mode.
            ' When image is not in Edit mode, there is not security border. Users see blurr
            ' image borders because of this... secure them to avoid this.
            Return Me.l_SurfaceSecurityBorder + Me.EffectsSecurityBorder + Me.Feather
        End Get
    End Property

    ''' <summary>
    ''' Crops Pic and/or Mask into new 24bpp images owned by the styles; a Nothing argument leaves
    ''' that style's image as it was. The same xSrc, ySrc, Wi and He apply to both sources. The
    ''' caller's bitmaps are only read, never disposed or replaced, although they are passed ByRef.
    ''' </summary>
    Public Sub SetBitmapAndMask(Optional ByRef Pic As Bitmap = Nothing, Optional ByRef Mask As Bitmap = Nothing, Optional ByVal xSrc As Long = 0, Optional ByVal ySrc As Long = 0, Optional ByVal Wi As Long = 0, Optional ByVal He As Long = 0, Optional ByVal bitmap_WarpMode As StyleWarpMode = StyleWarpMode.WM_Clamp)
        Dim Width As Long
        Dim Height As Long
        If Not Pic Is Nothing Then
            ' Wi or He of 0 means "to the right/bottom edge". Example: a 640x480 Pic with xSrc 10,
            ' ySrc 20 and Wi = He = 0 gives a 630x460 copy starting at (10,20).
            If Wi = 0 Then
                Width = Pic.Width - xSrc
            Else
                Width = Wi
            End If
            If He = 0 Then
                Height = Pic.Height - ySrc
            Else
                Height = He
            End If
            ' The old image is disposed before being replaced, because the style owns it.
            If Not Me.BitmapStyle.StyleCustomImage Is Nothing Then
                Me.BitmapStyle.StyleCustomImage.Dispose()
                Me.BitmapStyle.StyleCustomImage = Nothing
            End If
            ' The copy is always 24bpp, so any alpha in Pic is not kept. Transparency has to come
            ' from the mask.
            Me.BitmapStyle.StyleCustomImage = New Bitmap(CInt(Width), CInt(Height), Imaging.PixelFormat.Format24bppRgb)
            Dim bGr As Graphics = Graphics.FromImage(Me.BitmapStyle.StyleCustomImage)
            Dim SrcRec As Rectangle, DesRec As Rectangle
            DesRec.X = 0
            DesRec.Y = 0
            DesRec.Width = CInt(Width)
            DesRec.Height = CInt(Height)

            SrcRec.X = CInt(xSrc)
            SrcRec.Y = CInt(ySrc)
            SrcRec.Width = CInt(Width)
            SrcRec.Height = CInt(Height)

            ' DesRec and SrcRec have the same size, so DrawImage copies pixels 1:1 without
            ' scaling.
            bGr.DrawImage(Pic, DesRec, SrcRec, GraphicsUnit.Pixel)
            ' Switches the style to image mode and resets the path, scale, angle and offsets so
            ' the image maps straight onto the item box.
            Me.BitmapStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
            Me.BitmapStyle.StyleCustomImagePath = ""
            ' CType converts by numeric value, so each StyleWarpMode member must share its number
            ' with the matching WrapMode member.
            Me.BitmapStyle.StyleCustomImageWrapMode = CType(bitmap_WarpMode, WrapMode)
            Me.BitmapStyle.StyleCustomImageScale = 100
            Me.BitmapStyle.StyleCustomImageScaleX = 100
            Me.BitmapStyle.StyleCustomImageScaleY = 100
            Me.BitmapStyle.StyleCustomImageAngle = 0
            Me.BitmapStyle.StyleCustomImage_OffsetX_Prec = 0
            Me.BitmapStyle.StyleCustomImage_OffsetY_Prec = 0
            bGr.Dispose()
            ' Disk buffering: the new image replaces any previous PNG at ClassPicPath and is then
            ' dropped from memory. RenderVectorialBitmap_To_Bitmap reloads it from that file.
            If l_BufferToHardDisk Then
                If FileIO.FileSystem.FileExists(ClassPicPath) Then FileIO.FileSystem.DeleteFile(ClassPicPath)
                Me.BitmapStyle.StyleCustomImage.Save(ClassPicPath, ImageFormat.Png)
                Me.BitmapStyle.Dispose()
                Me.BitmapStyle.StyleCustomImage = Nothing
            End If
        End If

        ' The mask uses the same crop values as the picture, with Wi/He of 0 measured against the
        ' mask's own size.
        If Not Mask Is Nothing Then
            If Wi = 0 Then
                Width = Mask.Width - xSrc
            Else
                Width = Wi
            End If

            If He = 0 Then
                Height = Mask.Height - ySrc
            Else
                Height = He
            End If
            ' Recreated here because other overloads can leave BitmapMaskStyle as Nothing.
            If Me.BitmapMaskStyle Is Nothing Then Me.BitmapMaskStyle = New Cls2010Styles(True)
            If Not Me.BitmapMaskStyle.StyleCustomImage Is Nothing Then
                Me.BitmapMaskStyle.StyleCustomImage.Dispose()
                Me.BitmapMaskStyle.StyleCustomImage = Nothing
            End If
            Me.BitmapMaskStyle.StyleCustomImage = New Bitmap(CInt(Width), CInt(Height), Imaging.PixelFormat.Format24bppRgb)
            Dim bGr As Graphics = Graphics.FromImage(Me.BitmapMaskStyle.StyleCustomImage)
            Dim SrcRec As Rectangle, DesRec As Rectangle
            DesRec.X = 0
            DesRec.Y = 0
            DesRec.Width = CInt(Width)
            DesRec.Height = CInt(Height)

            SrcRec.X = CInt(xSrc)
            SrcRec.Y = CInt(ySrc)
            SrcRec.Width = CInt(Width)
            SrcRec.Height = CInt(Height)

            bGr.DrawImage(Mask, DesRec, SrcRec, GraphicsUnit.Pixel)
            Me.BitmapMaskStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
            Me.BitmapMaskStyle.StyleCustomImagePath = ""
            Me.BitmapMaskStyle.StyleCustomImageWrapMode = CType(bitmap_WarpMode, WrapMode)
            Me.BitmapMaskStyle.StyleCustomImageScale = 100
            Me.BitmapMaskStyle.StyleCustomImageScaleX = 100
            Me.BitmapMaskStyle.StyleCustomImageScaleY = 100
            Me.BitmapMaskStyle.StyleCustomImageAngle = 0
            Me.BitmapMaskStyle.StyleCustomImage_OffsetX_Prec = 0
            Me.BitmapMaskStyle.StyleCustomImage_OffsetY_Prec = 0
            bGr.Dispose()
            If l_BufferToHardDisk Then
                If FileIO.FileSystem.FileExists(ClassMaskPath) Then FileIO.FileSystem.DeleteFile(ClassMaskPath)
                Me.BitmapMaskStyle.StyleCustomImage.Save(ClassMaskPath, ImageFormat.Png)
                Me.BitmapMaskStyle.Dispose()
                Me.BitmapMaskStyle.StyleCustomImage = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' Takes whole styles instead of bitmaps. A Nothing PicStyle keeps the current picture style. A
    ''' Nothing MaskStyle removes the mask style, after which renders derive the mask from
    ''' BitmapStyle.
    ''' </summary>
    Public Sub SetBitmapAndMask(ByRef PicStyle As Cls2010Styles, Optional ByRef MaskStyle As Cls2010Styles = Nothing)
        If Not PicStyle Is Nothing Then
            ' The values are copied into the existing BitmapStyle object, which must already
            ' exist. LimitStyleResolution is then forced to False whatever the source style held.
            PicStyle.CloneStyleTo(Me.BitmapStyle)
            Me.BitmapStyle.LimitStyleResolution = False
        End If
        If Not MaskStyle Is Nothing Then
            MaskStyle.CloneStyleTo(Me.BitmapMaskStyle)
            Me.BitmapMaskStyle.LimitStyleResolution = False
        Else
            ' Disposing and clearing the mask style is how "no mask" is expressed;
            ' InnerMaskWidth/Height then report the picture size.
            If Not Me.BitmapMaskStyle Is Nothing Then Me.BitmapMaskStyle.Dispose()
            Me.BitmapMaskStyle = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Picture from a bitmap, cropped as in the first overload, and mask from a style. As in the
    ''' style overload, a Nothing MaskStyle removes the mask style entirely.
    ''' </summary>
    Public Sub SetBitmapAndMask(ByRef Pic As Bitmap, ByRef MaskStyle As Cls2010Styles, Optional ByVal xSrc As Long = 0, Optional ByVal ySrc As Long = 0, Optional ByVal Wi As Long = 0, Optional ByVal He As Long = 0, Optional ByVal bitmap_WarpMode As StyleWarpMode = StyleWarpMode.WM_Clamp)
        Dim Width As Long
        Dim Height As Long
        If Not Pic Is Nothing Then
            If Wi = 0 Then
                Width = Pic.Width - xSrc
            Else
                Width = Wi
            End If
            If He = 0 Then
                Height = Pic.Height - ySrc
            Else
                Height = He
            End If
            If Not Me.BitmapStyle.StyleCustomImage Is Nothing Then
                Me.BitmapStyle.StyleCustomImage.Dispose()
                Me.BitmapStyle.StyleCustomImage = Nothing
            End If
            Me.BitmapStyle.StyleCustomImage = New Bitmap(CInt(Width), CInt(Height), Imaging.PixelFormat.Format24bppRgb)
            Dim bGr As Graphics = Graphics.FromImage(Me.BitmapStyle.StyleCustomImage)
            Dim SrcRec As Rectangle, DesRec As Rectangle
            DesRec.X = 0
            DesRec.Y = 0
            DesRec.Width = CInt(Width)
            DesRec.Height = CInt(Height)

            SrcRec.X = CInt(xSrc)
            SrcRec.Y = CInt(ySrc)
            SrcRec.Width = CInt(Width)
            SrcRec.Height = CInt(Height)

            bGr.DrawImage(Pic, DesRec, SrcRec, GraphicsUnit.Pixel)
            Me.BitmapStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
            Me.BitmapStyle.StyleCustomImagePath = ""
            Me.BitmapStyle.StyleCustomImageWrapMode = CType(bitmap_WarpMode, WrapMode)
            Me.BitmapStyle.StyleCustomImageScale = 100
            Me.BitmapStyle.StyleCustomImageScaleX = 100
            Me.BitmapStyle.StyleCustomImageScaleY = 100
            Me.BitmapStyle.StyleCustomImageAngle = 0
            Me.BitmapStyle.StyleCustomImage_OffsetX_Prec = 0
            Me.BitmapStyle.StyleCustomImage_OffsetY_Prec = 0
            If l_BufferToHardDisk Then
                If FileIO.FileSystem.FileExists(ClassPicPath) Then FileIO.FileSystem.DeleteFile(ClassPicPath)
                Me.BitmapStyle.StyleCustomImage.Save(ClassPicPath, ImageFormat.Png)
                Me.BitmapStyle.Dispose()
                Me.BitmapStyle.StyleCustomImage = Nothing
            End If
            bGr.Dispose()
        End If

        ' MaskStyle is cloned into the current BitmapMaskStyle object rather than replacing it.
        If Not MaskStyle Is Nothing Then
            MaskStyle.CloneStyleTo(Me.BitmapMaskStyle)
            Me.BitmapMaskStyle.LimitStyleResolution = False
        Else
            If Not Me.BitmapMaskStyle Is Nothing Then Me.BitmapMaskStyle.Dispose()
            Me.BitmapMaskStyle = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Picture from a style and mask from a bitmap. Supplying PicStyle first removes the current
    ''' mask style, so a call with PicStyle and no Mask leaves the item with no mask style.
    ''' </summary>
    Public Sub SetBitmapAndMask(ByRef PicStyle As Cls2010Styles, ByRef Mask As Bitmap, Optional ByVal xSrc As Long = 0, Optional ByVal ySrc As Long = 0, Optional ByVal Wi As Long = 0, Optional ByVal He As Long = 0, Optional ByVal bitmap_WarpMode As StyleWarpMode = StyleWarpMode.WM_Clamp)
        If Not PicStyle Is Nothing Then
            PicStyle.CloneStyleTo(Me.BitmapStyle)
            Me.BitmapStyle.LimitStyleResolution = False
            ' Runs before the Mask branch, which then rebuilds BitmapMaskStyle from scratch when
            ' Mask is supplied.
            If Not BitmapMaskStyle Is Nothing Then BitmapMaskStyle.Dispose()
            BitmapMaskStyle = Nothing
        End If
        Dim Width As Long
        Dim Height As Long
        If Not Mask Is Nothing Then
            If Wi = 0 Then
                Width = Mask.Width - xSrc
            Else
                Width = Wi
            End If

            If He = 0 Then
                Height = Mask.Height - ySrc
            Else
                Height = He
            End If
            ' Needed here because the PicStyle branch above may just have set the mask style to
            ' Nothing.
            If Me.BitmapMaskStyle Is Nothing Then Me.BitmapMaskStyle = New Cls2010Styles(True)
            If Not Me.BitmapMaskStyle.StyleCustomImage Is Nothing Then
                Me.BitmapMaskStyle.StyleCustomImage.Dispose()
                Me.BitmapMaskStyle.StyleCustomImage = Nothing
            End If
            Me.BitmapMaskStyle.StyleCustomImage = New Bitmap(CInt(Width), CInt(Height), Imaging.PixelFormat.Format24bppRgb)
            Dim bGr As Graphics = Graphics.FromImage(Me.BitmapMaskStyle.StyleCustomImage)
            Dim SrcRec As Rectangle, DesRec As Rectangle
            DesRec.X = 0
            DesRec.Y = 0
            DesRec.Width = CInt(Width)
            DesRec.Height = CInt(Height)

            SrcRec.X = CInt(xSrc)
            SrcRec.Y = CInt(ySrc)
            SrcRec.Width = CInt(Width)
            SrcRec.Height = CInt(Height)

            bGr.DrawImage(Mask, DesRec, SrcRec, GraphicsUnit.Pixel)
            Me.BitmapMaskStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
            Me.BitmapMaskStyle.StyleCustomImagePath = ""
            Me.BitmapMaskStyle.StyleCustomImageWrapMode = CType(bitmap_WarpMode, WrapMode)
            Me.BitmapMaskStyle.StyleCustomImageScale = 100
            Me.BitmapMaskStyle.StyleCustomImageScaleX = 100
            Me.BitmapMaskStyle.StyleCustomImageScaleY = 100
            Me.BitmapMaskStyle.StyleCustomImageAngle = 0
            Me.BitmapMaskStyle.StyleCustomImage_OffsetX_Prec = 0
            Me.BitmapMaskStyle.StyleCustomImage_OffsetY_Prec = 0
            bGr.Dispose()
            If l_BufferToHardDisk Then
                If FileIO.FileSystem.FileExists(ClassMaskPath) Then FileIO.FileSystem.DeleteFile(ClassMaskPath)
                BitmapMaskStyle.Dispose()
                Me.BitmapMaskStyle.StyleCustomImage.Save(ClassMaskPath, ImageFormat.Png)
                Me.BitmapMaskStyle.StyleCustomImage = Nothing
            End If
        End If
    End Sub

    ' Draws Editable vectorial bitmap to both Pic and Mask Bitmap
    ' Raw bitmap Pic result has Black background and Content
    ' Mask Bitmap Pic result has BLACK background and CONTENT IN WHITE
    Public Function RenderVectorialBitmap_To_Bitmap(ByRef lPic As Bitmap, Optional ByRef lMsk As Bitmap = Nothing, Optional ByVal VB6_6ChannelMode As Boolean = True, Optional ByVal FastStyleTransformPreivewMode As Boolean = False, Optional ByVal RenderContent As Boolean = True, Optional ByVal RenderMask As Boolean = True) As Double
        ' Replaces the caller's lPic and lMsk with new bitmaps of DrawRectW x DrawRectH, then
        ' draws the content into lPic and the mask into lMsk, both centred.
        Dim Maks_Copy As Bitmap
        ' Nothing in this method assigns lBmpBorder, so the function returns 0.
        Dim lBmpBorder As Double

        ' Any bitmaps the caller passes in are disposed here and replaced through ByRef. Callers
        ' must not keep other references to them.
        If Not lPic Is Nothing Then
            lPic.Dispose()
            lPic = Nothing
        End If

        If Not lMsk Is Nothing Then
            lMsk.Dispose()
            lMsk = Nothing
        End If

        ' In six-channel mode the picture is 24bpp and the mask stays a separate bitmap. Otherwise
        ' the picture is 32bpp ARGB and the mask later becomes its alpha channel.
        If VB6_6ChannelMode Then
            lPic = New Bitmap(CInt(Me.DrawRectW), CInt(Me.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
        Else
            lPic = New Bitmap(CInt(Me.DrawRectW), CInt(Me.DrawRectH), Imaging.PixelFormat.Format32bppArgb)
        End If
        lMsk = New Bitmap(CInt(Me.DrawRectW), CInt(Me.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
        Dim CanScaleUpContentX As Boolean
        Dim CanScaleUpContentY As Boolean
        ' The sign of the stored size becomes the scale-up flag passed to every style draw below.
        If Me.l_Width > 0 Then
            CanScaleUpContentX = False
        Else
            CanScaleUpContentX = True
        End If
        If Me.l_Height > 0 Then
            CanScaleUpContentY = False
        Else
            CanScaleUpContentY = True
        End If


        ' When buffered to disk, both images are loaded from the temp PNGs for this render only
        ' and released again after drawing.
        If l_BufferToHardDisk Then
            If Not Me.BitmapStyle.StyleCustomImage Is Nothing Then
                Me.BitmapStyle.StyleCustomImage.Dispose()
                Me.BitmapStyle.StyleCustomImage = Nothing
            End If
            Me.BitmapStyle.StyleCustomImage = New Bitmap(ClassPicPath)

            If Me.BitmapMaskStyle Is Nothing Then Me.BitmapMaskStyle = New Cls2010Styles(True)
            If Not Me.BitmapMaskStyle.StyleCustomImage Is Nothing Then
                Me.BitmapMaskStyle.StyleCustomImage.Dispose()
                Me.BitmapMaskStyle.StyleCustomImage = Nothing
            End If
            Me.BitmapMaskStyle.StyleCustomImage = New Bitmap(ClassMaskPath)
        End If

        ' Content is centred and grown by Feather on each side. Example: Width 100, Feather 4, no
        ' other borders gives DrawRectW 108, x = (108 - 100)/2 - 4 = 0 and width 108. CLng rounds
        ' halves to even, so an odd gap of 7 gives 3.5, which becomes 4.
        If RenderContent Then Me.BitmapStyle.SetPosStyler_Style_To_Bitmap(lPic, CLng((lPic.Width - Math.Abs(Me.l_Width)) / 2 - Feather), CLng((lPic.Height - Math.Abs(Me.l_Height)) / 2 - Feather), Math.Abs(Me.l_Width) + 2 * Feather, Math.Abs(Me.l_Height) + 2 * Feather, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, CanScaleUpContentX, CanScaleUpContentY, 0, -1, -1, InterpolationMode.Default, FastStyleTransformPreivewMode)

        ' The mask is centred without the Feather growth, at the plain item size.
        If RenderMask Then
            If Me.BitmapMaskStyle Is Nothing Then
                ' BitmapStyle.SetPosStyler_Style_To_Bitmap did not aply antialias for images. this was commented in 04072012 to show antialias in PhotoposPro program.
                ' This is was not an error, but a poor design rule, used to spped up applications by not using an antialias funciton call.
                ' So, lest's so this:
                ' Create a new white mask
                ' If the border fix up to 2 px is not applied by the caller, call ApllyAntialiasToBlueChannelAll to fix borders
                Me.BitmapStyle.SetPosStyler_Mask_To_Bitmap(lMsk, CLng((lMsk.Width - Math.Abs(Me.l_Width)) / 2), CLng((lMsk.Height - Math.Abs(Me.l_Height)) / 2), Math.Abs(Me.l_Width), Math.Abs(Me.l_Height), False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, CanScaleUpContentX, CanScaleUpContentY, 0, -1, -1, InterpolationMode.Default, FastStyleTransformPreivewMode)
            Else
                ' With a separate mask style, that style is drawn into lMsk and BitmapStyle's own
                ' mask is drawn into Maks_Copy. BitBltBlueChLowValueFast then combines Maks_Copy
                ' into lMsk, and the copy is disposed.
                Me.BitmapMaskStyle.SetPosStyler_Style_To_Bitmap(lMsk, CLng((lMsk.Width - Math.Abs(Me.l_Width)) / 2), CLng((lMsk.Height - Math.Abs(Me.l_Height)) / 2), Math.Abs(Me.l_Width), Math.Abs(Me.l_Height), CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, CanScaleUpContentX, CanScaleUpContentY, 0, -1, -1, InterpolationMode.Default, FastStyleTransformPreivewMode)
                Maks_Copy = New Bitmap(lMsk.Width, lMsk.Height, lMsk.PixelFormat)
                ' Me.BitmapStyle == to skip BlueChannelClamping action
                Me.BitmapStyle.SetPosStyler_Mask_To_Bitmap(Maks_Copy, CLng((Maks_Copy.Width - Math.Abs(Me.l_Width)) / 2), CLng((Maks_Copy.Height - Math.Abs(Me.l_Height)) / 2), Math.Abs(Me.l_Width), Math.Abs(Me.l_Height), False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, CanScaleUpContentX, CanScaleUpContentY, 0, -1, -1, InterpolationMode.Default, FastStyleTransformPreivewMode)
                BitBltBlueChLowValueFast(lMsk, Maks_Copy)
                If Not Maks_Copy Is Nothing Then Maks_Copy.Dispose()
                Maks_Copy = Nothing
            End If

        End If


        ' Drops the reloaded images so that between renders only the PNG files hold them.
        If l_BufferToHardDisk Then
            If Not Me.BitmapStyle.StyleCustomImage Is Nothing Then Me.BitmapStyle.StyleCustomImage.Dispose()
            Me.BitmapStyle.StyleCustomImage = Nothing

            If Not Me.BitmapMaskStyle.StyleCustomImage Is Nothing Then Me.BitmapMaskStyle.StyleCustomImage.Dispose()
            Me.BitmapMaskStyle.StyleCustomImage = Nothing
        End If

        ' The antialias pass runs only when AntiAlias is 1, Feather is 0 and Angle Mod 90 is 0.
        ' Example: 180 passes, while 45 or 90.5 do not.
        If RenderMask Then
            ' Add antialias to mask bitmap.
            If Me.AntiAlias = 1 And Me.Feather = 0 AndAlso Me.Angle Mod 90 = 0 Then
                Dim ObjMan As New ClassBitmapFunctions1 ' 2010V2
                ObjMan.ApllyAntialiasToBlueChannelAll(lMsk) ' 2010V2
            End If
        End If

        ' In ARGB mode the mask is written into lPic's alpha channel and lMsk is disposed, so the
        ' caller receives Nothing in lMsk.
        If VB6_6ChannelMode = False Then
            ' Substitute An Alpha Channel by copying Mask to Image buffer
            SetSrcBitmap_As_DesBitmap_AlphaChannel(lPic, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)

            If Not lMsk Is Nothing Then lMsk.Dispose()
            lMsk = Nothing
        End If

        Return lBmpBorder
    End Function

    ''' <summary>
    ''' Draws a preview onto l_DesBmp, centred at (xCtr, yCtr), with Zoom in percent. The item is
    ''' first rendered unrotated into a temporary bitmap, then drawn through a rotate-and-scale
    ''' transform. There is no Return statement, so callers receive Nothing; the result is the
    ''' drawing on l_DesBmp.
    ''' </summary>
    Public Function RenderVectBitmapPreivewSemiTransTo_Bitmap(ByRef l_DesBmp As Bitmap, ByVal xCtr As Long, ByVal yCtr As Long, ByVal Zoom As Double) As Object

        Dim lmWidth As Long, lmHeight As Long
        Dim ReScaleX As Double, ReScaleY As Double
        Dim OldAngle As Double
        Dim OldW As Long, OldH As Long

        ' Angle, Width and Height are changed temporarily so the temporary bitmap is unrotated and
        ' pre-shrunk. They are restored once tBmp is drawn.
        OldAngle = Me.Angle
        OldW = Me.Width
        OldH = Me.Height
        Me.Angle = 0

        ' Zoom at or below 100 shrinks the item before drawing. Example: Width 200 at Zoom 50
        ' becomes 100. A result that rounds to 0 goes through the setter and becomes -1, which
        ' turns on scale-up for that axis.
        If Zoom <= 100 Then
            Me.Width = CLng(Me.Width * (Zoom / 100))
            Me.Height = CLng(Me.Height * (Zoom / 100))
        End If

        Dim CanScaleUpContentX As Boolean
        Dim CanScaleUpContentY As Boolean
        If Me.l_Width > 0 Then
            CanScaleUpContentX = False
        Else
            CanScaleUpContentX = True
        End If
        If Me.l_Height > 0 Then
            CanScaleUpContentY = False
        Else
            CanScaleUpContentY = True
        End If

        Dim tBmp As Bitmap
        ' DrawRectW/H are read while Angle is 0, so the bitmap is the unrotated box plus borders.
        tBmp = New Bitmap(CInt(Me.DrawRectW), CInt(Me.DrawRectH), Imaging.PixelFormat.Format24bppRgb)

        ' Without a mask style, BitmapStyle's mask is drawn instead, so the preview shows the
        ' item's shape.
        If Me.BitmapMaskStyle Is Nothing Then
            ' BitmapStyle.SetPosStyler_Style_To_Bitmap did not aply antialias for images. this was commented in 04072012 to show antialias in PhotoposPro program.
            ' So, lest's so this:
            Me.BitmapStyle.SetPosStyler_Mask_To_Bitmap(tBmp, CLng((tBmp.Width - Math.Abs(Me.l_Width)) / 2), CLng((tBmp.Height - Math.Abs(Me.l_Height)) / 2), Math.Abs(Me.l_Width), Math.Abs(Me.l_Height), False, CType(-1, ClsGdiDraw_Mask_Channel), ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, CanScaleUpContentX, CanScaleUpContentY, 0, -1, -1, InterpolationMode.Default, False)
        Else
            Me.BitmapMaskStyle.SetPosStyler_Style_To_Bitmap(tBmp, CLng((tBmp.Width - Math.Abs(Me.l_Width)) / 2), CLng((tBmp.Height - Math.Abs(Me.l_Height)) / 2), Math.Abs(Me.l_Width), Math.Abs(Me.l_Height), CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, True, CanScaleUpContentX, CanScaleUpContentY, 0, -1, -1, InterpolationMode.Default, False)
        End If
        ' Zoom above 100 is not applied to the drawn item but to the graphics transform. Example:
        ' tBmp width 200 at Zoom 200 gives lmWidth 400 and ReScaleX 2; at or below 100 the factor
        ' is 1.
        If Zoom > 100 Then
            lmWidth = CLng(tBmp.Width * (Zoom / 100))
            lmHeight = CLng(tBmp.Height * (Zoom / 100))
        Else
            lmWidth = tBmp.Width
            lmHeight = tBmp.Height
        End If

        ReScaleX = lmWidth / tBmp.Width
        ReScaleY = lmHeight / tBmp.Height

        ' Restores the caller's size and angle. Me.Angle is needed again just below for the
        ' rotation.
        Me.Width = OldW
        Me.Height = OldH
        Me.Angle = OldAngle

        Dim bGraph As New Cls2010GdiPlusDraw

        bGraph.SetImageBitmap(l_DesBmp)
        bGraph.SetInterpolationMode(InterpolationMode.NearestNeighbor)
        bGraph.SmoothMode = SmoothingMode.None

        ' Rotation is about the preview centre. The scale is prepended, so it applies before the
        ' rotation.
        bGraph.RotateFlipOnCustomAxis(xCtr, yCtr, xCtr, yCtr, Me.Angle, False, False)
        bGraph.GraphicsScaleTransform(CSng(ReScaleX), CSng(ReScaleY), MatrixOrder.Prepend)

        ' The position is divided by the scale because the transform multiplies it back. Example:
        ' lmWidth 400 and ReScaleX 2 give x = (xCtr - 200)/2, which lands at xCtr - 200 and
        ' centres the 400-pixel image on xCtr.
        bGraph.DrawImageSpecial1(tBmp, CLng(((xCtr - lmWidth / 2) / ReScaleX)), CLng(((yCtr - lmHeight / 2) / ReScaleY)), 255)

        If Not tBmp Is Nothing Then tBmp.Dispose()
        tBmp = Nothing

    End Function

    ''' <summary>
    ''' Same preview as the Zoom version, but with an integer zoom factor and an unconditional
    ''' BitmapMaskStyle draw, so BitmapMaskStyle must not be Nothing here.
    ''' </summary>
    Public Function RenderVectBitmapPreivewSemiTransTo_Bitmap_Old16082012(ByRef l_DesBmp As Bitmap, ByVal xCtr As Long, ByVal yCtr As Long, ByVal l_AbsZoom As Long) As Object

        Dim lmWidth As Long, lmHeight As Long
        Dim ReScaleX As Double, ReScaleY As Double
        Dim OldAngle As Double
        Dim OldW As Long, OldH As Long

        OldAngle = Me.Angle
        OldW = Me.Width
        OldH = Me.Height
        Me.Angle = 0

        ' At or below 1 the size is divided by the factor's absolute value. Example: -4 turns
        ' Width 200 into 50, and 1 leaves it unchanged. A factor of 0 makes the Double division
        ' infinite, and CLng then raises OverflowException.
        If l_AbsZoom <= 1 Then
            Me.Width = CLng(Me.Width / Math.Abs(l_AbsZoom))
            Me.Height = CLng(Me.Height / Math.Abs(l_AbsZoom))
        End If

        Dim CanScaleUpContentX As Boolean
        Dim CanScaleUpContentY As Boolean
        If Me.l_Width > 0 Then
            CanScaleUpContentX = False
        Else
            CanScaleUpContentX = True
        End If
        If Me.l_Height > 0 Then
            CanScaleUpContentY = False
        Else
            CanScaleUpContentY = True
        End If

        Dim tBmp As Bitmap
        tBmp = New Bitmap(CInt(Me.DrawRectW), CInt(Me.DrawRectH), Imaging.PixelFormat.Format24bppRgb)

        Me.BitmapMaskStyle.SetPosStyler_Style_To_Bitmap(tBmp, CLng((tBmp.Width - Math.Abs(Me.l_Width)) / 2), CLng((tBmp.Height - Math.Abs(Me.l_Height)) / 2), Math.Abs(Me.l_Width), Math.Abs(Me.l_Height), CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, True, CanScaleUpContentX, CanScaleUpContentY, 0, -1, -1, InterpolationMode.Default, False)

        ' Factors above 1 enlarge through the transform. Example: 3 gives lmWidth three times
        ' tBmp.Width and ReScaleX 3.
        If l_AbsZoom > 1 Then
            lmWidth = tBmp.Width * Math.Abs(l_AbsZoom)
            lmHeight = tBmp.Height * Math.Abs(l_AbsZoom)
        Else
            lmWidth = tBmp.Width
            lmHeight = tBmp.Height
        End If

        ReScaleX = lmWidth / tBmp.Width
        ReScaleY = lmHeight / tBmp.Height

        Me.Width = OldW
        Me.Height = OldH
        Me.Angle = OldAngle

        Dim bGraph As New Cls2010GdiPlusDraw

        bGraph.SetImageBitmap(l_DesBmp)
        bGraph.SetInterpolationMode(InterpolationMode.NearestNeighbor)
        bGraph.SmoothMode = SmoothingMode.None

        bGraph.RotateFlipOnCustomAxis(xCtr, yCtr, xCtr, yCtr, Me.Angle, False, False)
        bGraph.GraphicsScaleTransform(CSng(ReScaleX), CSng(ReScaleY), MatrixOrder.Prepend)

        bGraph.DrawImageSpecial1(tBmp, CLng(((xCtr - lmWidth / 2) / ReScaleX)), CLng(((yCtr - lmHeight / 2) / ReScaleY)), 255)

        If Not tBmp Is Nothing Then tBmp.Dispose()
        tBmp = Nothing

    End Function

    ''' <summary>
    ''' Returns -1 when the style has no image, for example while it is buffered to disk.
    ''' </summary>
    Public ReadOnly Property InnerBitmapWidth() As Long
        Get
            If Me.BitmapStyle.StyleCustomImage Is Nothing Then
                Return -1
            Else
                Return Me.BitmapStyle.StyleCustomImage.Width
            End If
        End Get
    End Property

    Public ReadOnly Property InnerBitmapHeight() As Long
        Get
            If Me.BitmapStyle.StyleCustomImage Is Nothing Then
                Return -1
            Else
                Return Me.BitmapStyle.StyleCustomImage.Height
            End If
        End Get
    End Property

    ''' <summary>
    ''' With no mask style, the picture's width is reported instead, matching the renderers, which
    ''' then build the mask from BitmapStyle.
    ''' </summary>
    Public ReadOnly Property InnerMaskWidth() As Long
        Get
            If Me.BitmapMaskStyle Is Nothing Then
                Return Me.InnerBitmapWidth
            Else
                If Me.BitmapMaskStyle.StyleCustomImage Is Nothing Then
                    Return -1
                Else
                    Return Me.BitmapMaskStyle.StyleCustomImage.Width
                End If
            End If
        End Get
    End Property

    Public ReadOnly Property InnerMaskHeight() As Long
        Get
            If Me.BitmapMaskStyle Is Nothing Then
                Return Me.InnerBitmapHeight
            Else
                If Me.BitmapMaskStyle.StyleCustomImage Is Nothing Then
                    Return -1
                Else
                    Return Me.BitmapMaskStyle.StyleCustomImage.Height
                End If
            End If
        End Get
    End Property

    ' Access from vectorial obj.
    Public Function InnerBitmap_Pointer() As Bitmap
        ' Returns the style's own Bitmap object, not a copy. Disposing it or drawing on it changes
        ' what this item renders.
        Return Me.BitmapStyle.StyleCustomImage
    End Function

    ''' <summary>
    ''' Reads BitmapMaskStyle directly, so this requires a mask style to exist.
    ''' </summary>
    Public Function InnerMask_Pointer() As Bitmap
        Return Me.BitmapMaskStyle.StyleCustomImage
    End Function

    Public Sub StretchInnerBitmapAndMaskSizeToOuterSize(Optional FitImage As Boolean = True, Optional FitMask As Boolean = True)
    End Sub

    ''' <summary>
    ''' Only the surface border, excluding both EffectsSecurityBorder and Feather.
    ''' </summary>
    Public ReadOnly Property SurfaceSecurityBorderWithoutEffectsSecurityBorder As Long
        Get
            Return Me.l_SurfaceSecurityBorder
        End Get
    End Property




#Region "Properties"
    ''' <summary>
    ''' Both paths sit under AppDataRoot\Temp and combine the shared constant with the shared
    ''' counter's value at call time, so all instances compute the same name until another instance
    ''' is constructed.
    ''' </summary>
    Public ReadOnly Property ClassPicPath As String
        Get
            Return AppDataRoot + "\Temp\Pic-" + CStr(VObjBmpClassID_Const) + "-" + CStr(VObjBmpClassID) + ".PNG"
        End Get
    End Property
    Public ReadOnly Property ClassMaskPath As String
        Get
            Return AppDataRoot + "\Temp\Msk-" + CStr(VObjBmpClassID_Const) + "-" + CStr(VObjBmpClassID) + ".PNG"
        End Get
    End Property
#End Region

End Class
