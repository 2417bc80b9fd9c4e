' Turns an object into a vectorial bitmap built from its rendered image and mask, and tracks its
' alpha-mask state, type classification and mirroring. ObjectNeedRasterizeBeforeRasterChange
' decides whether RasterizeObject must run. RasterizeObject takes pixels from the inner buffers,
' or renders them fresh, then optionally crops them and fills transparent areas. It rebuilds the
' object through CreateVecBitmap, restores the saved opacity, blend mode, position, mask lock and
' alpha mask, and re-renders the inner buffers. The fields
' l_ObjectNeedRasterizeBeforeRasterChange, l_ObjectHaveAlphaMask, l_ObjectAlphaMaskEnabled and
' AlphaMaskStyle are shared between these members.
Option Strict Off
Option Explicit On
Imports BelviVex

Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms

Partial Public Class Cls2010VectorialObject
    Implements IDisposable


    ''' <summary>
    ''' Every non-vectorial-bitmap type always reports True. A vectorial bitmap reports True only
    ''' when the flag is raised and buffers are available.
    ''' </summary>
    Public ReadOnly Property ObjectNeedRasterizeBeforeRasterChange() As Boolean
        Get
            Dim l_Result As Boolean
            If ObjectType = SelectionObjectType.type_VectorialBitmap Then
                ' A size mismatch between the stored pixels and the displayed size needs
                ' rasterizing. For example, an inner bitmap 200 wide shown at Width 400 raises the
                ' flag. An inner mask size of -1 skips the mask checks.
                If (vVecBitmap.InnerBitmapWidth <> vVecBitmap.Width) Or (vVecBitmap.InnerBitmapHeight <> vVecBitmap.Height) Or ((vVecBitmap.InnerMaskWidth <> -1) And (vVecBitmap.InnerMaskWidth <> vVecBitmap.Width)) Or ((vVecBitmap.InnerMaskHeight <> -1) And (vVecBitmap.InnerMaskHeight <> vVecBitmap.Height)) Then
                    ' This getter raises the flag but never clears it, so it stays True until
                    ' RasterizeObject resets it.
                    l_ObjectNeedRasterizeBeforeRasterChange = True
                End If
                If ObjectHaveAlphaMask Then
                    l_ObjectNeedRasterizeBeforeRasterChange = True
                End If
                If VectBitmapMaskStyle IsNot Nothing Then
                    If VectBitmapMaskStyle.StyleCustomImage Is Nothing Then
                        l_ObjectNeedRasterizeBeforeRasterChange = True
                    End If
                Else
                    ' A vectorial bitmap with no mask style at all is treated as needing
                    ' rasterization.
                    l_ObjectNeedRasterizeBeforeRasterChange = True
                End If
                ' The flag is ANDed with l_BuffersAvailable, so without buffers a vectorial bitmap
                ' reports False even when the flag is set.
                l_Result = l_ObjectNeedRasterizeBeforeRasterChange And l_BuffersAvailable
            Else
                l_Result = True
            End If
            Return l_Result
        End Get
    End Property

    Public Sub RasterizeObject(Optional ByVal RenderToInnerBuffersAfterRasterize As Boolean = True, Optional ByVal ForceRasterizeAnyway As Boolean = False, Optional ByVal l_CropAfterRaterize As Boolean = False, Optional ByVal SetTransparentAreasColorToBlack_ForTemplates As Boolean = False, Optional ByVal KeepAlphaMask As Boolean = True)
        Dim l_Bmp As Bitmap = Nothing
        Dim l_Msk As Bitmap = Nothing
        Dim l_RestoreAlphaMask As Boolean
        Dim l_OldAlphaMaskEnabled As Boolean
        Dim l_OldMaskLockMode As MaskLockOptions
        Dim l_BmpFunctions As BelviVex.ClassBitmapFunctions1
        Dim l_Rect As Rectangle
        Dim l_OldLeft As Double
        Dim l_OldTop As Double
        Dim l_OldFillOpacity As Long
        Dim l_OldBlendMode As VObj_BlendMode
        Dim l_AlphaMaskBmp As Bitmap = Nothing

        ' Runs only when the caller forces it or the property above asks for it. Otherwise the
        ' object is left untouched.
        If ForceRasterizeAnyway Or ObjectNeedRasterizeBeforeRasterChange Then
            l_RestoreAlphaMask = False
            ' Alpha-mask enabled state and mask lock mode are saved here and written back once
            ' CreateVecBitmap has finished.
            l_OldAlphaMaskEnabled = ObjectAlphaMaskEnabled
            l_OldMaskLockMode = MaskLockMode

            If BuffersAvailable Then
                l_Bmp = CType(hDib_PicBfr.Clone(), Bitmap)
                If KeepAlphaMask And ObjectHaveAlphaMask Then
                    ObjectAlphaMaskEnabled = False
                    l_Msk = CType(hDIB_PicMsk.Clone(), Bitmap)
                Else
                    l_Msk = CType(hDIB_PicMsk.Clone(), Bitmap)
                End If
            Else
                ' Without buffers the object is rendered fresh. The code below reads l_Msk.Width,
                ' so this call must leave both l_Bmp and l_Msk set.
                RenderObjectTobitmap(l_Bmp, l_Msk, 0, True, Nothing, False, False, False)
            End If

            If KeepAlphaMask And ObjectHaveAlphaMask Then
                l_RestoreAlphaMask = True
            End If

            l_BmpFunctions = New BelviVex.ClassBitmapFunctions1
            If l_CropAfterRaterize Then
                ' With cropping, the rectangle is the bounds that SelectionRectBoundDetect finds
                ' in the mask. Otherwise it is the full mask, so X and Y stay 0 and the position
                ' is unchanged.
                l_Rect = l_BmpFunctions.SelectionRectBoundDetect(l_Msk)
            Else
                l_Rect.X = 0
                l_Rect.Y = 0
                l_Rect.Width = l_Msk.Width
                l_Rect.Height = l_Msk.Height
            End If

            If l_Rect.Width > 0 And l_Rect.Height > 0 And l_CropAfterRaterize Then
                l_Msk = l_Msk.Clone(l_Rect, l_Msk.PixelFormat)
                l_Bmp = CloneBitmapArea(l_Bmp, l_Rect, l_Msk.PixelFormat)
            End If

            ' Position is captured before TotalSurfaceSecurityBorder and rewritten at the end,
            ' offset by the crop origin.
            l_OldLeft = bmScreenLeft
            l_OldTop = bmScreenTop
            TotalSurfaceSecurityBorder()

            ' Blurs a copy of the image and inverts a copy of the mask. The blurred copy is then
            ' drawn into l_Bmp using the inverted mask, so the regions the mask leaves empty take
            ' the blurred colours. Both temporaries are disposed straight after.
            If SetTransparentAreasColorToBlack_ForTemplates Then
                Dim l_BlurBmp As Bitmap = CType(l_Bmp.Clone(), Bitmap)
                Dim l_NegMsk As Bitmap = CType(l_Msk.Clone(), Bitmap)
                MdlBitmapFunctions.BlurNormalFast(l_BlurBmp, 90, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)
                MdlBitmapFunctions.ApplyNegative(l_NegMsk, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
                l_BmpFunctions.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, l_BlurBmp, l_NegMsk, 0, 0, CShort(l_BlurBmp.Width), CShort(l_BlurBmp.Height), 0, 0, 0, 0, 0, 0, 0)
                l_BlurBmp.Dispose()
                l_BlurBmp = Nothing
                l_NegMsk.Dispose()
                l_NegMsk = Nothing
            End If

            l_BmpFunctions = Nothing
            ' FillOpacity and BlendMode are saved across CreateVecBitmap and assigned back right
            ' after it.
            l_OldFillOpacity = FillOpacity
            l_OldBlendMode = BlendMode

            If l_RestoreAlphaMask Then
                l_AlphaMaskBmp = New Bitmap(l_Msk.Width, l_Msk.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                MdlBitmapFunctions.ClsBmp(l_AlphaMaskBmp, Color.White)
                ObjectAlphaMaskEnabled = True
                RenderAlphaMask(l_AlphaMaskBmp, False)
            End If

            ' Rebuilds the object as a vectorial bitmap from the captured pixels, with scale 100,
            ' zero offsets and clamped wrapping.
            CreateVecBitmap(l_Bmp, l_Msk, 0, 0, 100, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)

            If l_RestoreAlphaMask AndAlso l_AlphaMaskBmp IsNot Nothing Then
                ' CreateAlphaMask_FromBitmap keeps its own clone, so the canvas can be disposed
                ' here. It also forces the mask enabled, which the next lines undo to the saved
                ' state.
                CreateAlphaMask_FromBitmap(l_AlphaMaskBmp)
                l_AlphaMaskBmp.Dispose()
                l_AlphaMaskBmp = Nothing
                ObjectAlphaMaskEnabled = l_OldAlphaMaskEnabled
            End If

            FillOpacity = l_OldFillOpacity
            BlendMode = l_OldBlendMode
            ' CLng rounds the sum. For example, an old left of 12 plus a crop X of 10 gives 22.
            bmScreenLeft = CLng(l_OldLeft + l_Rect.X)
            bmScreenTop = CLng(l_OldTop + l_Rect.Y)
            l_Bmp = Nothing
            l_Msk = Nothing
            MaskLockMode = l_OldMaskLockMode

            ' Re-rendering the inner buffers makes hDib_PicBfr and hDIB_PicMsk match the rebuilt
            ' object for later calls.
            If RenderToInnerBuffersAfterRasterize Then
                RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
            End If

            ' Clearing the flag makes the property report False for a vectorial bitmap until
            ' something raises it again.
            l_ObjectNeedRasterizeBeforeRasterChange = False
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps as RasterizeObject with no alpha-mask capture or restore. It also
    ''' crops the bitmap with Bitmap.Clone instead of CloneBitmapArea.
    ''' </summary>
    Public Sub RasterizeObject_Old14052020(Optional ByVal RenderToInnerBuffersAfterRasterize As Boolean = True, Optional ByVal ForceRasterizeAnyway As Boolean = False, Optional ByVal l_CropAfterRaterize As Boolean = False, Optional ByVal SetTransparentAreasColorToBlack_ForTemplates As Boolean = False)
        Dim l_Bmp As Bitmap = Nothing
        Dim l_Msk As Bitmap = Nothing
        Dim l_OldMaskLockMode As MaskLockOptions
        Dim l_BmpFunctions As BelviVex.ClassBitmapFunctions1
        Dim l_Rect As Rectangle

        If ForceRasterizeAnyway Or ObjectNeedRasterizeBeforeRasterChange Then
            l_OldMaskLockMode = MaskLockMode
            Dim l_OldLeft As Double
            Dim l_OldTop As Double
            Dim l_OldFillOpacity As Long
            Dim l_OldBlendMode As VObj_BlendMode

            If BuffersAvailable Then
                l_Bmp = CType(hDib_PicBfr.Clone(), Bitmap)
                l_Msk = CType(hDIB_PicMsk.Clone(), Bitmap)
            Else
                RenderObjectTobitmap(l_Bmp, l_Msk, 0, True, Nothing, False, False, False)
            End If

            l_BmpFunctions = New BelviVex.ClassBitmapFunctions1
            If l_CropAfterRaterize Then
                l_Rect = l_BmpFunctions.SelectionRectBoundDetect(l_Msk)
            Else
                l_Rect.X = 0
                l_Rect.Y = 0
                l_Rect.Width = l_Msk.Width
                l_Rect.Height = l_Msk.Height
            End If

            If l_Rect.Width > 0 And l_Rect.Height > 0 And l_CropAfterRaterize Then
                l_Msk = l_Msk.Clone(l_Rect, l_Msk.PixelFormat)
                l_Bmp = l_Bmp.Clone(l_Rect, l_Msk.PixelFormat)
            End If

            l_OldLeft = bmScreenLeft
            l_OldTop = bmScreenTop
            TotalSurfaceSecurityBorder()

            If SetTransparentAreasColorToBlack_ForTemplates Then
                Dim l_BlurBmp As Bitmap = CType(l_Bmp.Clone(), Bitmap)
                Dim l_NegMsk As Bitmap = CType(l_Msk.Clone(), Bitmap)
                MdlBitmapFunctions.BlurNormalFast(l_BlurBmp, 90, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)
                MdlBitmapFunctions.ApplyNegative(l_NegMsk, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
                l_BmpFunctions.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, l_BlurBmp, l_NegMsk, 0, 0, CShort(l_BlurBmp.Width), CShort(l_BlurBmp.Height), 0, 0, 0, 0, 0, 0, 0)
                l_BlurBmp.Dispose()
                l_BlurBmp = Nothing
                l_NegMsk.Dispose()
                l_NegMsk = Nothing
            End If

            l_BmpFunctions = Nothing
            l_OldFillOpacity = FillOpacity
            l_OldBlendMode = BlendMode
            CreateVecBitmap(l_Bmp, l_Msk, 0, 0, 100, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)
            FillOpacity = l_OldFillOpacity
            BlendMode = l_OldBlendMode
            bmScreenLeft = CLng(l_OldLeft + l_Rect.X)
            bmScreenTop = CLng(l_OldTop + l_Rect.Y)
            l_Bmp = Nothing
            l_Msk = Nothing
            MaskLockMode = l_OldMaskLockMode

            If RenderToInnerBuffersAfterRasterize Then
                RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
            End If

            l_ObjectNeedRasterizeBeforeRasterChange = False
        End If
    End Sub

    ''' <summary>
    ''' Leaves p_Image unchanged unless a mask exists, thumbs are generated and a mask thumb is
    ''' present. Otherwise it hands back a clone that the caller owns.
    ''' </summary>
    Public Sub GetLayerPreviewAlphaMask(ByRef p_Image As Bitmap)
        If ObjectHaveAlphaMask And GeneratePreviewThumbs And PreviewAlphaMaskThumb IsNot Nothing Then
            p_Image = CType(PreviewAlphaMaskThumb.Clone(), Bitmap)
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as above for the image thumb. It does not require an alpha mask.
    ''' </summary>
    Public Sub GetLayerPreviewImage(ByRef p_Image As Bitmap)
        If GeneratePreviewThumbs And PreviewImageThumb IsNot Nothing Then
            p_Image = CType(PreviewImageThumb.Clone(), Bitmap)
        End If
    End Sub

    ''' <summary>
    ''' Builds a preview of size OutWi x OutHe. It draws a transparency background, then centres the
    ''' object's buffered image, scaled to fit and keeping its aspect ratio, with the mask applied
    ''' as alpha.
    ''' </summary>
    Public Sub GetLayerPreviewImage_Old11122013(ByRef p_Image As Bitmap, ByVal OutWi As Long, ByVal OutHe As Long)
        ' Any bitmap passed in is disposed and replaced, so the caller must not keep using it.
        If p_Image IsNot Nothing Then
            p_Image.Dispose()
        End If
        p_Image = Nothing
        p_Image = New Bitmap(CInt(OutWi), CInt(OutHe), System.Drawing.Imaging.PixelFormat.Format24bppRgb)

        Dim l_GdiDraw As Cls2010GdiPlusDraw = New Cls2010GdiPlusDraw
        l_GdiDraw.SetImageBitmap(p_Image)
        l_GdiDraw.DrawTransparentBG_Bmp(0, 0, p_Image.Width, p_Image.Height, 1, 10, 10, Nothing, Nothing, 0, 0)

        ' Fits width first, then height. For a 200x100 object in 64x64 the ratio is 0.5, giving
        ' 64x32. For 100x300 the ratio is 3, so the height is capped at 64 and the width becomes
        ' CLng(64/3) = 21.
        Dim l_Ratio As Double = bmScreenHeight / bmScreenWidth
        Dim l_Wi As Long = OutWi
        Dim l_He As Long = CLng(l_Wi * l_Ratio)
        If l_He > OutHe Then
            l_He = OutHe
            l_Wi = CLng(l_He / l_Ratio)
        End If

        Dim l_ImageBmp As Bitmap = New Bitmap(CInt(l_Wi), CInt(l_He), System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        Dim l_MaskBmp As Bitmap = New Bitmap(CInt(l_Wi), CInt(l_He), System.Drawing.Imaging.PixelFormat.Format24bppRgb)

        ' Without buffers only the background is drawn, and the scaled bitmaps are simply
        ' discarded.
        If BuffersAvailable Then
            Dim l_ImageGr As Graphics = Graphics.FromImage(l_ImageBmp)
            l_ImageGr.InterpolationMode = InterpolationMode.HighQualityBilinear
            Dim l_MaskGr As Graphics = Graphics.FromImage(l_MaskBmp)
            l_MaskGr.InterpolationMode = InterpolationMode.HighQualityBilinear
            l_ImageGr.DrawImage(hDib_PicBfr, 0, 0, l_ImageBmp.Width, l_ImageBmp.Height)
            l_MaskGr.DrawImage(hDIB_PicMsk, 0, 0, l_MaskBmp.Width, l_MaskBmp.Height)
            ' The scaled mask becomes the alpha channel of the scaled image, so masked-out pixels
            ' let the background show through.
            MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(l_ImageBmp, l_MaskBmp, 0, 0, CShort(l_MaskBmp.Width), CShort(l_MaskBmp.Height), 0, 0, 0)
            ' Centring uses CInt on half the leftover space. For example, (64-21)/2 = 21.5 rounds
            ' to 22.
            Graphics.FromImage(p_Image).DrawImage(l_ImageBmp, CInt((p_Image.Width - l_ImageBmp.Width) / 2), CInt((p_Image.Height - l_ImageBmp.Height) / 2), l_ImageBmp.Width, l_ImageBmp.Height)
        End If

        If l_ImageBmp IsNot Nothing Then
            l_ImageBmp.Dispose()
            l_ImageBmp = Nothing
        End If
        If l_MaskBmp IsNot Nothing Then
            l_MaskBmp.Dispose()
            l_MaskBmp = Nothing
        End If
    End Sub

    ''' <summary>
    ''' True once a mask has been created, whether or not it is currently enabled.
    ''' </summary>
    Public ReadOnly Property ObjectHaveAlphaMask() As Boolean
        Get
            Return l_ObjectHaveAlphaMask
        End Get
    End Property

    ''' <summary>
    ''' Toggles use of an existing mask without discarding it.
    ''' </summary>
    Public Property ObjectAlphaMaskEnabled() As Boolean
        Get
            Return l_ObjectAlphaMaskEnabled
        End Get
        Set(ByVal value As Boolean)
            l_ObjectAlphaMaskEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Does nothing on Nothing. It replaces any previous mask style with a custom-image style
    ''' holding a clone of the bitmap, so the caller keeps ownership of its own bitmap. Scale 100,
    ''' angle 0, zero offsets and clamp wrapping map the image one-to-one.
    ''' </summary>
    Public Sub CreateAlphaMask_FromBitmap(ByRef AlphaMaskBmp As Bitmap)
        If AlphaMaskBmp IsNot Nothing Then
            l_ObjectHaveAlphaMask = True
            l_ObjectAlphaMaskEnabled = True
            AlphaMaskStyle = Nothing
            AlphaMaskStyle = New Cls2010Styles(True)
            AlphaMaskStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
            AlphaMaskStyle.StyleCustomImage = CType(AlphaMaskBmp.Clone(), Bitmap)
            AlphaMaskStyle.StyleCustomImageWrapMode = WrapMode.Clamp
            AlphaMaskStyle.StyleCustomImageScale = 100
            AlphaMaskStyle.StyleCustomImageScaleX = 100
            AlphaMaskStyle.StyleCustomImageScaleY = 100
            AlphaMaskStyle.StyleCustomImageAngle = 0
            AlphaMaskStyle.StyleCustomImage_OffsetX_Prec = 0
            AlphaMaskStyle.StyleCustomImage_OffsetY_Prec = 0
        End If
    End Sub

    ''' <summary>
    ''' Copies the given style into AlphaMaskStyle through CloneStyleTo rather than storing the
    ''' passed instance. Passing Nothing does nothing.
    ''' </summary>
    Public Sub CreateAlphaMask_FromStyle(ByRef l_NewMaskStyle As Cls2010Styles)
        If l_NewMaskStyle IsNot Nothing Then
            l_ObjectHaveAlphaMask = True
            l_ObjectAlphaMaskEnabled = True
            l_NewMaskStyle.CloneStyleTo(AlphaMaskStyle)
        End If
    End Sub

    ''' <summary>
    ''' Drops the style and the have-mask flag but leaves l_ObjectAlphaMaskEnabled as it was.
    ''' </summary>
    Public Sub RemoveAlphaMask()
        AlphaMaskStyle = Nothing
        l_ObjectHaveAlphaMask = False
    End Sub

    Public Property ObjectType() As SelectionObjectType
        Get
            Return l_ObjectType
        End Get
        Set(ByVal value As SelectionObjectType)
            ' Each type change resets the style-picker link. The two bitmap types are unlinked and
            ' every other type is linked, overriding any earlier LinkVObjToStylePicker value.
            l_ObjectType = value
            Select Case l_ObjectType
                Case SelectionObjectType.type_LayerBitmap, SelectionObjectType.type_VectorialBitmap
                    l_LinkVObjToStylePicker = False
                Case Else
                    l_LinkVObjToStylePicker = True
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Splits a vectorial curve three ways. A closed curve becomes a custom shape. An open curve
    ''' with tension up to 1 becomes a continuous line, for example 0.5. Any other curve stays a
    ''' curve.
    ''' </summary>
    Public ReadOnly Property ObjectType_Extended() As SelectionObjectType_Extended
        Get
            Dim l_Result As SelectionObjectType_Extended
            If l_ObjectType = SelectionObjectType.type_VectorialCurve Then
                If ClosedCurve Then
                    l_Result = SelectionObjectType_Extended.type_VectorialCustomShape
                ElseIf CurveTensValue <= 1 Then
                    l_Result = SelectionObjectType_Extended.type_VectorialContinuesLine
                Else
                    l_Result = SelectionObjectType_Extended.type_VectorialCurve
                End If
            Else
                ' The direct cast relies on the shared members of both enums having the same
                ' numeric values.
                l_Result = CType(l_ObjectType, SelectionObjectType_Extended)
            End If
            Return l_Result
        End Get
    End Property

    ''' <summary>
    ''' Both bitmap types map to the same label, and so do both shape types. A type not listed
    ''' returns Nothing.
    ''' </summary>
    Public ReadOnly Property ObjectType_Extended_ViewName() As String
        Get
            Dim l_Result As String = Nothing
            Select Case ObjectType_Extended
                Case SelectionObjectType_Extended.type_LayerBitmap
                    l_Result = "Smart Bitmap"
                Case SelectionObjectType_Extended.type_VectorialBitmap
                    l_Result = "Smart Bitmap"
                Case SelectionObjectType_Extended.type_Line
                    l_Result = "Vectorial Line"
                Case SelectionObjectType_Extended.type_VectorialContinuesLine
                    l_Result = "Vectorial Lines"
                Case SelectionObjectType_Extended.type_VectorialCurve
                    l_Result = "Vectorial Curve"
                Case SelectionObjectType_Extended.type_Shape
                    l_Result = "Vectorial Shape"
                Case SelectionObjectType_Extended.type_VectorialCustomShape
                    l_Result = "Vectorial Shape"
                Case SelectionObjectType_Extended.type_RegularText
                    l_Result = "Smart Text Block"
                Case SelectionObjectType_Extended.type_TextOverPath
                    l_Result = "Vectorial Text"
            End Select
            Return l_Result
        End Get
    End Property

    Public Property LinkVObjToStylePicker() As Boolean
        Get
            Return l_LinkVObjToStylePicker
        End Get
        Set(ByVal value As Boolean)
            l_LinkVObjToStylePicker = value
        End Set
    End Property

    Public Property RenderAlphaMaskTiming() As ObjectItemRenderTiming
        Get
            Return l_RenderAlphaMaskTiming
        End Get
        Set(ByVal value As ObjectItemRenderTiming)
            l_RenderAlphaMaskTiming = value
        End Set
    End Property

    Public Property RenderClipingsTiming() As ObjectItemRenderTiming
        Get
            Return l_RenderClipingsTiming
        End Get
        Set(ByVal value As ObjectItemRenderTiming)
            l_RenderClipingsTiming = value
        End Set
    End Property

    ''' <summary>
    ''' A line swaps its X endpoints and toggles its gradient flip. Every other type negates Width
    ''' and mirrors the angle, so 30 becomes 330 and 0 becomes 360.
    ''' </summary>
    Public Sub FlipH()

        Select Case ObjectType
            Case SelectionObjectType.type_Line
                Dim l_SwapLong As Long
                l_SwapLong = Xl1
                Xl1 = Xl2
                Xl2 = l_SwapLong
                LineGradFlipV = Not LineGradFlipV

            Case Else
                Width = Width * (-1)
                Angle = 360 - Angle

        End Select

    End Sub

    ''' <summary>
    ''' Mirrors FlipH on the Y axis, and the angle is mirrored the same way.
    ''' </summary>
    Public Sub FlipV()

        Select Case ObjectType
            Case SelectionObjectType.type_Line
                Dim l_SwapLong As Long
                l_SwapLong = Yl1
                Yl1 = Yl2
                Yl2 = l_SwapLong
                LineGradFlipV = Not LineGradFlipV

            Case Else
                Height = Height * (-1)
                Angle = 360 - Angle

        End Select

    End Sub

    ''' <summary>
    ''' For a line, both endpoint pairs are swapped and LineGradFlipV is toggled twice, leaving it
    ''' unchanged. Other types negate both sizes but mirror the angle only once.
    ''' </summary>
    Public Sub FlipBothHV()

        Select Case ObjectType
            Case SelectionObjectType.type_Line
                Dim l_SwapLong As Long
                l_SwapLong = Xl1
                Xl1 = Xl2
                Xl2 = l_SwapLong
                LineGradFlipV = Not LineGradFlipV

                l_SwapLong = Yl1
                Yl1 = Yl2
                Yl2 = l_SwapLong
                LineGradFlipV = Not LineGradFlipV

            Case Else
                Width = Width * (-1)
                Height = Height * (-1)
                Angle = 360 - Angle

        End Select

    End Sub

    ''' <summary>
    ''' Meaningful only for a vectorial curve with a vCurve. Otherwise the getter returns False and
    ''' the setter does nothing.
    ''' </summary>
    Public Property ClosedCurve() As Boolean
        Get
            Dim l_Result As Boolean
            If vCurve IsNot Nothing And ObjectType = SelectionObjectType.type_VectorialCurve Then
                l_Result = vCurve.ClosedCurve
            Else
                l_Result = False
            End If
            Return l_Result
        End Get
        Set(ByVal value As Boolean)
            If vCurve IsNot Nothing And ObjectType = SelectionObjectType.type_VectorialCurve Then
                vCurve.ClosedCurve = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The rendered object is passed ByRef, so a handler can replace the caller's reference.
    ''' </summary>
    Public Delegate Sub AfterRenderEventHandler(ByRef l_RenderedObject As Cls2010VectorialObject)

    Public Enum HTML_SCRIPT_Action As Integer
        No_ScriptAction = 0
        Effects_ScriptAction = 1
        Custom_ScriptCommand = 2
    End Enum

    Public Enum SystemObjects As Integer
        NoneSystemObject = 0
        CropRectFrame = 1
    End Enum

    Public Delegate Sub VObjUpdateRelatedCtlObjEffectsPanelEventHandler()

    Public Enum VObj_Lock_Type As Integer
        NoLock = 0
        LockObject_MoveRotateResize = 1
    End Enum

    Public Enum VObj_RotateMode As Integer
        VObj_RotateMode_VObjChildClassRotate = 0
        VObj_RotateMode_VObjClassRotate = 1
    End Enum

    ''' <summary>
    ''' enumBufferedFalse is an alias of Never_Buufer, value 0.
    ''' </summary>
    Public Enum vObjBufferConsts As Integer
        Never_Buufer = 0
        Always_Buffer = 1
        Auto_Buffer = 2
        enumBufferedFalse = Never_Buufer
    End Enum

    ''' <summary>
    ''' Value 2 is not defined.
    ''' </summary>
    Public Enum vObjBufferMemoryConsts As Integer
        Memory_Windows = 0
        Memory_Disk = 1
        MemoryRam_CompressedBinaryArr = 3
    End Enum

End Class
