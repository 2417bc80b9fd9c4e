' Previews a raster action on the selected vectorial objects, or on the active object when none is
' selected, by writing the processed pixels into each object's own buffers for a moment and
' refreshing the view. For each visible object it backs up the picture and/or mask buffer and
' crops the visible area. When the view is zoomed out it shrinks that crop, builds a style mask
' from the selection area and/or a texture or style, and runs ApplyRasterAction on the crop before
' drawing it back over the buffer. After the view refresh, a second pass restores every buffer
' from the backups held in two collections keyed by ObjectKEY, so the two passes must run in this
' order. The lookup table from the last ApplyRasterAction call is returned.
Imports IEvolution2.MdlBufferFunctions
Imports IEvolution2
Imports TelviNix.MdlBitmapFunctionsExtender
Imports TelviNix.MdlBitmapFunctions
Imports IEvolution2.mdlBitmapMemoryBltFunctions

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''<summary>
    ''Buffer utilisé pour pouvoir effacer la partie en mouvement (déplacée) des objets (appartenant ou non au masque)
    ''</summary>

    ''<summary>
    ''Dimension et position du SelAreaMsk_RealMaskBuffer
    ''</summary>






    Public Function ApplyRasterActionPreview(ByVal RatsreAction As RasterActionType, Optional ByVal RefreshSelAreaMask As Boolean = True, Optional ByRef l_TextureOrMaskStyle As Object = Nothing, Optional ByVal OutputBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal PreviewMode As Boolean = False, Optional ByVal OutputOpacity As Integer = 255, Optional ByVal AutoResizeFactor As AutoApplyResizeFactorMode = Nothing, Optional ByVal Param1 As Double = 0, Optional ByVal Param2 As Double = 0, Optional ByVal Param3 As Double = 0, Optional ByVal Param4 As Double = 0, Optional ByVal Param5 As Double = 0, Optional ByVal Param6 As Double = 0, Optional ByVal l_PreviewCommandMode As RasterActionMode = RasterActionMode.RunActionOnObjectBitmap, Optional ByVal AdditionalAdvancedParams As Object = Nothing, Optional ByVal ExtraModeParam1 As Double = 0, Optional ByVal ExtraModeParam2 As Double = 0, Optional ByVal ExtraModeParam3 As Double = 0, Optional ByVal ExtraHQParam As Double = 0) As MdlBitmapFunctions.RGBLut
        Dim RetLut As MdlBitmapFunctions.RGBLut
        Dim CurObj As Cls2010VectorialObject
        Dim ObjGr As Graphics
        ' BakPic and BakMsk hold full-size copies of an object's buffers taken before processing.
        ' WrkMsk is the cropped mask copy that is processed only in bitmap-and-mask mode.
        Dim BakPic As Bitmap
        Dim BakMsk As Bitmap
        Dim WrkMsk As Bitmap
        Dim UpdRect As Rectangle
        Dim StyleMask As Bitmap
        Dim VisArea As Rectangle
        Dim PicGr As Graphics
        Dim MskGr As Graphics
        Dim ActVisArea As Rectangle
        Dim ActPicGr As Graphics
        Dim ActMskGr As Graphics

        ' Only a Cls2010PatternTexture or a Cls2010Styles is accepted as texture or style. Any
        ' other non-null object raises error -10001 before any buffer is touched.
        If l_TextureOrMaskStyle IsNot Nothing AndAlso Not (TypeOf l_TextureOrMaskStyle Is Cls2010PatternTexture Or TypeOf l_TextureOrMaskStyle Is Cls2010Styles) Then
            Err.Raise(-10001, "CtlPPPImager.ApplyRasterActionPreview Error: TypeOf l_TextureOrMaskStyle Is Invalid")
        Else
            ' Any mode other than the three object modes falls back to working on the object
            ' bitmap, so every Select Case below has a matching branch for the chosen mode.
            If Not (l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmap Or l_PreviewCommandMode = RasterActionMode.RunActionOnObjectMask Or l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask) Then
                l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmap
            End If

            Dim ObjIdx As Integer = 0
            Dim WrkPic As Bitmap
            ' Backups of the full object buffers, keyed by ObjectKEY, so the restore pass at the
            ' end can find each object's original pixels. BakMsks is only filled in
            ' bitmap-and-mask mode.
            Dim BakPics As New Collection
            Dim BakMsks As New Collection
            Dim RectStarted As Boolean = False
            Dim MaskOffX As Long = 0
            Dim MaskOffY As Long = 0
            ' RefreshBorder is the margin passed to the view refresh calls below. ZoomDiv stays 1
            ' unless the view is zoomed out far enough for the work to be done on a reduced copy.
            Dim RefreshBorder As Integer = 10
            Dim ZoomDiv As Integer = 1

            ' Actions 100 to 130 always run at full resolution. For other actions, an Abs_Zoom of
            ' -2 or lower becomes a positive divisor: Abs_Zoom -3 gives ZoomDiv 3, so working
            ' bitmaps are resized to 100/3, about 33.3 percent, and mask offsets are divided by 3.
            If Not (RatsreAction >= 100 And RatsreAction <= 130) AndAlso ViewAdapter.Abs_Zoom <= -2 Then
                ZoomDiv = CInt(ViewAdapter.Abs_Zoom * -1)
            End If

            ' RefreshSelectedAreaRealMask runs before any read of SelAreaMsk_RealMaskBuffer or
            ' SelAreaMsk_RealMaskSizeLocation below. Callers that pass False rely on those fields
            ' already matching the current selection.
            If RefreshSelAreaMask Then
                RefreshSelectedAreaRealMask()
            End If

            ' Parameters flagged in AutoResizeFactor are rescaled by ViewAdapter.Zoom only when a
            ' reduced copy is used. Actions 5000 to 5999 divide by Zoom/100 and the others
            ' multiply: with Zoom 50, a flagged Param1 of 10 becomes 20 for action 5100 and 5 for
            ' other actions.
            If ZoomDiv <> 1 Then
                If RatsreAction >= 5000 And RatsreAction < 6000 Then
                    If AutoResizeFactor.ResizeParam1 Then Param1 /= ViewAdapter.Zoom / 100
                    If AutoResizeFactor.ResizeParam2 Then Param2 /= ViewAdapter.Zoom / 100
                    If AutoResizeFactor.ResizeParam3 Then Param3 /= ViewAdapter.Zoom / 100
                    If AutoResizeFactor.ResizeParam4 Then Param4 /= ViewAdapter.Zoom / 100
                    If AutoResizeFactor.ResizeParam5 Then Param5 /= ViewAdapter.Zoom / 100
                    If AutoResizeFactor.ResizeParam6 Then Param6 /= ViewAdapter.Zoom / 100
                Else
                    If AutoResizeFactor.ResizeParam1 Then Param1 *= ViewAdapter.Zoom / 100
                    If AutoResizeFactor.ResizeParam2 Then Param2 *= ViewAdapter.Zoom / 100
                    If AutoResizeFactor.ResizeParam3 Then Param3 *= ViewAdapter.Zoom / 100
                    If AutoResizeFactor.ResizeParam4 Then Param4 *= ViewAdapter.Zoom / 100
                    If AutoResizeFactor.ResizeParam5 Then Param5 *= ViewAdapter.Zoom / 100
                    If AutoResizeFactor.ResizeParam6 Then Param6 *= ViewAdapter.Zoom / 100
                End If
            End If

            ' With a selection, each selected object is processed in turn. GetNextSelectedObject
            ' is called with ObjIdx starting at 0 and yields CurObj until it returns False.
            If ObjectSelected Then
                Do While GetNextSelectedObject(ObjIdx, CurObj)
                    ' Objects whose visible bitmap area cannot be obtained are skipped entirely
                    ' and get no backup. The restore pass then handles their missing keys inside
                    ' its Try block.
                    If GetVObjViewVisibleBitmapArea(CurObj, VisArea) Then
                        MaskOffX = 0
                        MaskOffY = 0
                        ' The selection mask is used only when a selected area exists and the
                        ' object's screen rectangle overlaps the mask rectangle, edges included.
                        ' Without a texture or style, or with a pattern texture that has no image,
                        ' the mask buffer itself becomes the StyleMask.
                        If SelectedArea And CurObj.bmScreenLeft <= SelAreaMsk_RealMaskSizeLocation.Right And CurObj.bmScreenRight >= SelAreaMsk_RealMaskSizeLocation.Left And CurObj.bmScreenTop <= SelAreaMsk_RealMaskSizeLocation.Bottom And CurObj.bmScreenBottom >= SelAreaMsk_RealMaskSizeLocation.Top Then
                            If l_TextureOrMaskStyle Is Nothing Then
                                StyleMask = SelAreaMsk_RealMaskBuffer
                            ElseIf TypeOf l_TextureOrMaskStyle Is Cls2010PatternTexture AndAlso DirectCast(l_TextureOrMaskStyle, Cls2010PatternTexture).lImage Is Nothing Then
                                StyleMask = SelAreaMsk_RealMaskBuffer
                            End If
                            ' MaskOffX/Y give where the visible crop starts inside the mask:
                            ' object left minus mask X, plus VisArea.X. For an object at left 120,
                            ' a mask at X 100 and a VisArea.X of 30, the offset is 20 + 30 = 50.
                            MaskOffX = -(SelAreaMsk_RealMaskSizeLocation.X - CurObj.bmScreenLeft)
                            MaskOffY = -(SelAreaMsk_RealMaskSizeLocation.Y - CurObj.bmScreenTop)
                            MaskOffX = MaskOffX + VisArea.X
                            MaskOffY = MaskOffY + VisArea.Y
                        End If

                        ' A fresh style is built for each object from copies made by
                        ' ClonePattenTextureTo or CloneStyleTo. A pattern texture switches the
                        ' style to the custom pattern type only when its copy carries an image.
                        Dim ObjStyle As New Cls2010Styles(True)
                        If l_TextureOrMaskStyle IsNot Nothing Then
                            If TypeOf l_TextureOrMaskStyle Is Cls2010PatternTexture Then
                                Dim ObjTexture As New Cls2010PatternTexture
                                DirectCast(l_TextureOrMaskStyle, Cls2010PatternTexture).ClonePattenTextureTo(ObjTexture)
                                If ObjTexture.lImage IsNot Nothing Then
                                    ObjStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                                    ObjTexture.ClonePattenTextureTo(ObjStyle.PosStyle_Pattern)
                                End If
                            End If
                            If TypeOf l_TextureOrMaskStyle Is Cls2010Styles Then
                                DirectCast(l_TextureOrMaskStyle, Cls2010Styles).CloneStyleTo(ObjStyle)
                            End If
                            ' With a texture or style, StyleMask is a new 24-bit bitmap sized to
                            ' the selection mask when one exists, otherwise to the object's screen
                            ' size. When the mask exists, the style is painted at once and
                            ' combined with it by BitBltBlueChLowValueFast; otherwise painting
                            ' waits until after the optional resize below.
                            If SelAreaMsk_RealMaskBuffer Is Nothing Then
                                StyleMask = New Bitmap(CInt(CurObj.bmScreenWidth), CInt(CurObj.bmScreenHeight), Imaging.PixelFormat.Format24bppRgb)
                            Else
                                StyleMask = New Bitmap(SelAreaMsk_RealMaskBuffer.Width, SelAreaMsk_RealMaskBuffer.Height, Imaging.PixelFormat.Format24bppRgb)
                            End If
                            If SelAreaMsk_RealMaskBuffer IsNot Nothing Then
                                ObjStyle.SetPosStyler_Style_To_Bitmap(StyleMask, 0, 0, StyleMask.Width, StyleMask.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default, False)
                                MdlBitmapMemoryBltFunctions.BitBltBlueChLowValueFast(StyleMask, SelAreaMsk_RealMaskBuffer)
                            End If
                        End If

                        ' An object is processed when there is no selected area, or when a
                        ' selected area produced a StyleMask. If a selected area misses the object
                        ' and no texture or style is given, StyleMask stays Nothing, so the object
                        ' is skipped and gets no backup.
                        If (SelectedArea And StyleMask IsNot Nothing) Or Not SelectedArea Then
                            ' The style mask is shrunk by the same factor as the working crop, so
                            ' that offsets divided by ZoomDiv still fall on the matching pixels.
                            If StyleMask IsNot Nothing And ZoomDiv > 1 Then
                                MdlBitmapFunctions.ResizeBitmap(StyleMask, CSng(100 / ZoomDiv), Drawing2D.InterpolationMode.Bilinear)
                            End If
                            ' Without a selection mask, the style is painted after the resize,
                            ' directly at the reduced size.
                            If SelAreaMsk_RealMaskBuffer Is Nothing And StyleMask IsNot Nothing Then
                                ObjStyle.SetPosStyler_Style_To_Bitmap(StyleMask, 0, 0, StyleMask.Width, StyleMask.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default, False)
                            End If

                            ' Backups are full-size copies: they are cloned from the existing
                            ' buffers when BuffersAvailable, and otherwise rendered by
                            ' RenderObjectTobitmap. In mask-only mode BakPic holds the mask copy,
                            ' so the rest of the pass treats it as the single working bitmap.
                            If CurObj.BuffersAvailable Then
                                Select Case l_PreviewCommandMode
                                    Case RasterActionMode.RunActionOnObjectBitmap
                                        BakPic = DirectCast(CurObj.VObjBufferPic.Clone(), Bitmap)
                                    Case RasterActionMode.RunActionOnObjectMask
                                        BakPic = DirectCast(CurObj.VObjBufferMsk.Clone(), Bitmap)
                                    Case RasterActionMode.RunActionOnObjectBitmapANDMask
                                        BakPic = DirectCast(CurObj.VObjBufferPic.Clone(), Bitmap)
                                        BakMsk = DirectCast(CurObj.VObjBufferMsk.Clone(), Bitmap)
                                End Select
                            Else
                                Select Case l_PreviewCommandMode
                                    Case RasterActionMode.RunActionOnObjectBitmap, RasterActionMode.RunActionOnObjectBitmapANDMask
                                        CurObj.RenderObjectTobitmap(BakPic, BakMsk, 0, True, Nothing, False, False, False)
                                    Case RasterActionMode.RunActionOnObjectMask
                                        ' For mask-only mode the two output arguments are passed
                                        ' in swapped order, which puts BakPic in the second output
                                        ' slot. Afterwards BakMsk is cleared in every mode except
                                        ' bitmap-and-mask.
                                        CurObj.RenderObjectTobitmap(BakMsk, BakPic, 0, True, Nothing, False, False, False)
                                End Select
                                If l_PreviewCommandMode <> RasterActionMode.RunActionOnObjectBitmapANDMask Then BakMsk = Nothing
                            End If

                            WrkPic = Nothing
                            ' Only the visible area is cropped and processed. The mask crop uses
                            ' CloneBitmapArea with the picture's pixel format.
                            WrkPic = BakPic.Clone(VisArea, BakPic.PixelFormat)
                            If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                                WrkMsk = Nothing
                                WrkMsk = CloneBitmapArea(BakMsk, VisArea, BakPic.PixelFormat)
                            End If

                            ' Low interpolation keeps the shrink cheap. When drawn over the
                            ' buffer, the result is stretched back to VisArea size, so a
                            ' zoomed-out preview is computed at lower resolution than the object.
                            If ZoomDiv > 1 Then
                                MdlBitmapFunctions.ResizeBitmap(WrkPic, CSng(100 / ZoomDiv), Drawing2D.InterpolationMode.Low)
                                If WrkMsk IsNot Nothing Then
                                    MdlBitmapFunctions.ResizeBitmap(WrkMsk, CSng(100 / ZoomDiv), Drawing2D.InterpolationMode.Low)
                                End If
                            End If

                            ' Collection.Add raises an error if an ObjectKEY repeats within one
                            ' call, because a VB Collection rejects duplicate keys.
                            BakPics.Add(BakPic, CurObj.ObjectKEY)
                            If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                                BakMsks.Add(BakMsk, CurObj.ObjectKEY)
                            End If
                            BakPic = Nothing
                            BakMsk = Nothing

                            ' The combined content-and-mask overlay is split into ObjectOverlay on
                            ' the picture crop and ObjectMASKOverlay on the mask crop, the second
                            ' only in bitmap-and-mask mode. Offsets are divided by ZoomDiv and
                            ' rounded by CLng, so 50 / 3 gives 17. RetLut keeps the result of the
                            ' last call, so with several objects it comes from the last object
                            ' processed.
                            If RatsreAction = RasterActionType.ObjectBOTHContentAndMaskOverlay Then
                                RetLut = ApplyRasterAction(WrkPic, StyleMask, CLng(MaskOffX / ZoomDiv), CLng(MaskOffY / ZoomDiv), RasterActionType.ObjectOverlay, OutputBlendMode, OutputOpacity, True, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                                If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                                    RetLut = ApplyRasterAction(WrkMsk, StyleMask, CLng(MaskOffX / ZoomDiv), CLng(MaskOffY / ZoomDiv), RasterActionType.ObjectMASKOverlay, OutputBlendMode, OutputOpacity, True, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                                End If
                            Else
                                RetLut = ApplyRasterAction(WrkPic, StyleMask, CLng(MaskOffX / ZoomDiv), CLng(MaskOffY / ZoomDiv), RatsreAction, OutputBlendMode, OutputOpacity, True, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                                If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                                    RetLut = ApplyRasterAction(WrkMsk, StyleMask, CLng(MaskOffX / ZoomDiv), CLng(MaskOffY / ZoomDiv), RatsreAction, OutputBlendMode, OutputOpacity, True, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                                End If
                            End If

                            ' The processed crop is drawn back into the live buffer at VisArea,
                            ' scaled up again when ZoomDiv is above 1. MskGr is only assigned in
                            ' bitmap-and-mask mode, which stays fixed for the whole call, so in
                            ' other modes it remains Nothing and only one buffer is written.
                            If WrkPic IsNot CurObj.VObjBufferPic Then
                                Select Case l_PreviewCommandMode
                                    Case RasterActionMode.RunActionOnObjectBitmap
                                        PicGr = Graphics.FromImage(CurObj.VObjBufferPic)
                                    Case RasterActionMode.RunActionOnObjectMask
                                        PicGr = Graphics.FromImage(CurObj.VObjBufferMsk)
                                    Case RasterActionMode.RunActionOnObjectBitmapANDMask
                                        PicGr = Graphics.FromImage(CurObj.VObjBufferPic)
                                        MskGr = Graphics.FromImage(CurObj.VObjBufferMsk)
                                End Select
                                PicGr.InterpolationMode = Drawing2D.InterpolationMode.Low
                                PicGr.DrawImage(WrkPic, VisArea.X, VisArea.Y, VisArea.Width, VisArea.Height)
                                If MskGr IsNot Nothing Then
                                    MskGr.InterpolationMode = Drawing2D.InterpolationMode.Low
                                    MskGr.DrawImage(WrkMsk, VisArea.X, VisArea.Y, VisArea.Width, VisArea.Height)
                                    MskGr.Dispose()
                                End If
                                PicGr.Dispose()
                            End If
                            WrkPic = Nothing
                            WrkMsk = Nothing

                            ' UpdRect starts as the first processed object's screen rectangle and
                            ' is grown by GetTotalRect, with AdditionalFrameBorderToRefresh, for
                            ' each later object.
                            If Not RectStarted Then
                                RectStarted = True
                                UpdRect = CurObj.Get_bmScreenRect()
                            Else
                                UpdRect = MdlMain.GetTotalRect(UpdRect, CurObj.Get_bmScreenRect(), AdditionalFrameBorderToRefresh)
                            End If
                        End If
                        StyleMask = Nothing
                    End If
                    ' Forces a collection after each object so that the crops and style masks
                    ' dropped above are released before the next object is processed.
                    GC.Collect()
                Loop

                ' The view is refreshed while the buffers still hold the processed pixels. In
                ' partial mode the displayed image is first replaced with a fresh clone of
                ' PicImgV_Image_Buffer, and only UpdRect, limited to the view, is redrawn.
                If MdlMain.l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, RefreshBorder, 1)
                Else
                    If PicImgV.Image IsNot Nothing Then
                        PicImgV.Image.Dispose()
                    End If
                    PicImgV.Image = Nothing
                    PicImgV.Image = DirectCast(PicImgV_Image_Buffer.Clone(), Image)
                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(UpdRect), False, RefreshBorder)
                End If

            ElseIf GetVObjViewVisibleBitmapArea(PPPImgActiveFrame_ActiveObject, ActVisArea) Then
                ' With no selection, the same steps run once on PPPImgActiveFrame_ActiveObject,
                ' using its own ActVisArea, graphics objects and style, and mirror the per-object
                ' steps above.
                If SelectedArea And PPPImgActiveFrame_ActiveObject.bmScreenLeft <= SelAreaMsk_RealMaskSizeLocation.Right And PPPImgActiveFrame_ActiveObject.bmScreenRight >= SelAreaMsk_RealMaskSizeLocation.Left And PPPImgActiveFrame_ActiveObject.bmScreenTop <= SelAreaMsk_RealMaskSizeLocation.Bottom And PPPImgActiveFrame_ActiveObject.bmScreenBottom >= SelAreaMsk_RealMaskSizeLocation.Top Then
                    If l_TextureOrMaskStyle Is Nothing Then
                        StyleMask = SelAreaMsk_RealMaskBuffer
                    ElseIf TypeOf l_TextureOrMaskStyle Is Cls2010PatternTexture AndAlso DirectCast(l_TextureOrMaskStyle, Cls2010PatternTexture).lImage Is Nothing Then
                        StyleMask = SelAreaMsk_RealMaskBuffer
                    End If
                    MaskOffX = -(SelAreaMsk_RealMaskSizeLocation.X - PPPImgActiveFrame_ActiveObject.bmScreenLeft)
                    MaskOffY = -(SelAreaMsk_RealMaskSizeLocation.Y - PPPImgActiveFrame_ActiveObject.bmScreenTop)
                    MaskOffX = MaskOffX + ActVisArea.X
                    MaskOffY = MaskOffY + ActVisArea.Y
                End If

                Dim ActStyle As New Cls2010Styles(True)
                If l_TextureOrMaskStyle IsNot Nothing Then
                    If TypeOf l_TextureOrMaskStyle Is Cls2010PatternTexture Then
                        Dim ActTexture As New Cls2010PatternTexture
                        DirectCast(l_TextureOrMaskStyle, Cls2010PatternTexture).ClonePattenTextureTo(ActTexture)
                        If ActTexture.lImage IsNot Nothing Then
                            ActStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                            ActTexture.ClonePattenTextureTo(ActStyle.PosStyle_Pattern)
                        End If
                    End If
                    If TypeOf l_TextureOrMaskStyle Is Cls2010Styles Then
                        DirectCast(l_TextureOrMaskStyle, Cls2010Styles).CloneStyleTo(ActStyle)
                    End If
                    If SelAreaMsk_RealMaskBuffer Is Nothing Then
                        StyleMask = New Bitmap(CInt(PPPImgActiveFrame_ActiveObject.bmScreenWidth), CInt(PPPImgActiveFrame_ActiveObject.bmScreenHeight), Imaging.PixelFormat.Format24bppRgb)
                    Else
                        StyleMask = New Bitmap(SelAreaMsk_RealMaskBuffer.Width, SelAreaMsk_RealMaskBuffer.Height, Imaging.PixelFormat.Format24bppRgb)
                    End If
                    If SelAreaMsk_RealMaskBuffer IsNot Nothing Then
                        ActStyle.SetPosStyler_Style_To_Bitmap(StyleMask, 0, 0, StyleMask.Width, StyleMask.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default, False)
                        MdlBitmapMemoryBltFunctions.BitBltBlueChLowValueFast(StyleMask, SelAreaMsk_RealMaskBuffer)
                    End If
                End If

                ' The same skip rule applies as for selected objects: a selected area that
                ' produced no StyleMask leaves the active object untouched and without a backup.
                If (SelectedArea And StyleMask IsNot Nothing) Or Not SelectedArea Then
                    If StyleMask IsNot Nothing And ZoomDiv > 1 Then
                        MdlBitmapFunctions.ResizeBitmap(StyleMask, CSng(100 / ZoomDiv), Drawing2D.InterpolationMode.Bilinear)
                    End If
                    If SelAreaMsk_RealMaskBuffer Is Nothing And StyleMask IsNot Nothing Then
                        ActStyle.SetPosStyler_Style_To_Bitmap(StyleMask, 0, 0, StyleMask.Width, StyleMask.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default, False)
                    End If

                    If PPPImgActiveFrame_ActiveObject.BuffersAvailable Then
                        Select Case l_PreviewCommandMode
                            Case RasterActionMode.RunActionOnObjectBitmap
                                BakPic = DirectCast(PPPImgActiveFrame_ActiveObject.VObjBufferPic.Clone(), Bitmap)
                            Case RasterActionMode.RunActionOnObjectMask
                                BakPic = DirectCast(PPPImgActiveFrame_ActiveObject.VObjBufferMsk.Clone(), Bitmap)
                            Case RasterActionMode.RunActionOnObjectBitmapANDMask
                                BakPic = DirectCast(PPPImgActiveFrame_ActiveObject.VObjBufferPic.Clone(), Bitmap)
                                BakMsk = DirectCast(PPPImgActiveFrame_ActiveObject.VObjBufferMsk.Clone(), Bitmap)
                        End Select
                    Else
                        Select Case l_PreviewCommandMode
                            Case RasterActionMode.RunActionOnObjectBitmap, RasterActionMode.RunActionOnObjectBitmapANDMask
                                PPPImgActiveFrame_ActiveObject.RenderObjectTobitmap(BakPic, BakMsk, 0, True, Nothing, False, False, False)
                            Case RasterActionMode.RunActionOnObjectMask
                                PPPImgActiveFrame_ActiveObject.RenderObjectTobitmap(BakMsk, BakPic, 0, True, Nothing, False, False, False)
                        End Select
                        If l_PreviewCommandMode <> RasterActionMode.RunActionOnObjectBitmapANDMask Then BakMsk = Nothing
                    End If

                    WrkPic = Nothing
                    WrkPic = BakPic.Clone(ActVisArea, BakPic.PixelFormat)
                    If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                        WrkMsk = Nothing
                        WrkMsk = CloneBitmapArea(BakMsk, ActVisArea, BakPic.PixelFormat)
                    End If

                    If ZoomDiv > 1 Then
                        MdlBitmapFunctions.ResizeBitmap(WrkPic, CSng(100 / ZoomDiv), Drawing2D.InterpolationMode.Low)
                        If WrkMsk IsNot Nothing Then
                            MdlBitmapFunctions.ResizeBitmap(WrkMsk, CSng(100 / ZoomDiv), Drawing2D.InterpolationMode.Low)
                        End If
                    End If

                    ' The active object's backup is stored under its ObjectKEY, which the restore
                    ' branch below looks up.
                    BakPics.Add(BakPic, PPPImgActiveFrame_ActiveObject.ObjectKEY)
                    If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                        BakMsks.Add(BakMsk, PPPImgActiveFrame_ActiveObject.ObjectKEY)
                    End If
                    BakPic = Nothing
                    BakMsk = Nothing

                    If RatsreAction = RasterActionType.ObjectBOTHContentAndMaskOverlay Then
                        RetLut = ApplyRasterAction(WrkPic, StyleMask, CLng(MaskOffX / ZoomDiv), CLng(MaskOffY / ZoomDiv), RasterActionType.ObjectOverlay, OutputBlendMode, OutputOpacity, True, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                        If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                            RetLut = ApplyRasterAction(WrkMsk, StyleMask, CLng(MaskOffX / ZoomDiv), CLng(MaskOffY / ZoomDiv), RasterActionType.ObjectMASKOverlay, OutputBlendMode, OutputOpacity, True, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                        End If
                    Else
                        RetLut = ApplyRasterAction(WrkPic, StyleMask, CLng(MaskOffX / ZoomDiv), CLng(MaskOffY / ZoomDiv), RatsreAction, OutputBlendMode, OutputOpacity, True, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                        If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                            RetLut = ApplyRasterAction(WrkMsk, StyleMask, CLng(MaskOffX / ZoomDiv), CLng(MaskOffY / ZoomDiv), RatsreAction, OutputBlendMode, OutputOpacity, True, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                        End If
                    End If

                    If WrkPic IsNot PPPImgActiveFrame_ActiveObject.VObjBufferPic Then
                        Select Case l_PreviewCommandMode
                            Case RasterActionMode.RunActionOnObjectBitmap
                                ActPicGr = Graphics.FromImage(PPPImgActiveFrame_ActiveObject.VObjBufferPic)
                            Case RasterActionMode.RunActionOnObjectMask
                                ActPicGr = Graphics.FromImage(PPPImgActiveFrame_ActiveObject.VObjBufferMsk)
                            Case RasterActionMode.RunActionOnObjectBitmapANDMask
                                ActPicGr = Graphics.FromImage(PPPImgActiveFrame_ActiveObject.VObjBufferPic)
                                ActMskGr = Graphics.FromImage(PPPImgActiveFrame_ActiveObject.VObjBufferMsk)
                        End Select
                        ActPicGr.InterpolationMode = Drawing2D.InterpolationMode.Low
                        ActPicGr.DrawImage(WrkPic, ActVisArea.X, ActVisArea.Y, ActVisArea.Width, ActVisArea.Height)
                        If ActMskGr IsNot Nothing Then
                            ActMskGr.InterpolationMode = Drawing2D.InterpolationMode.Low
                            ActMskGr.DrawImage(WrkMsk, ActVisArea.X, ActVisArea.Y, ActVisArea.Width, ActVisArea.Height)
                            ActMskGr.Dispose()
                        End If
                        ActPicGr.Dispose()
                    End If
                    WrkPic = Nothing
                    WrkMsk = Nothing

                    ' Only the active object's rectangle is refreshed here, whatever the value of
                    ' l_CommonActionsFullViewRefreshMode.
                    RefresfPartOfViewRect_RefreshObjectRect(PPPImgActiveFrame_ActiveObject, True, RefreshBorder)
                End If
                StyleMask = Nothing
            End If

            GC.Collect()

            ' In the restore pass, ObjIdx is reset so GetNextSelectedObject walks the selection
            ' again. Each backup is drawn over the whole buffer at 0,0 at its original size,
            ' undoing the preview in the object after the view has been refreshed.
            ObjIdx = 0
            If ObjectSelected Then
                Do While GetNextSelectedObject(ObjIdx, CurObj)
                    Try
                        ' Objects skipped in the first pass have no key in BakPics, so this lookup
                        ' throws. The Catch ignores one HRESULT value and re-raises any other
                        ' through Err.Raise with the exception message.
                        BakPic = DirectCast(BakPics(CurObj.ObjectKEY), Bitmap)
                        If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                            BakMsk = DirectCast(BakMsks(CurObj.ObjectKEY), Bitmap)
                        End If
                        Select Case l_PreviewCommandMode
                            ' Bitmap and bitmap-and-mask modes restore the picture buffer from
                            ' BakPic. Mask-only mode restores the mask buffer, because BakPic held
                            ' the mask copy in that mode.
                            Case RasterActionMode.RunActionOnObjectBitmap, RasterActionMode.RunActionOnObjectBitmapANDMask
                                ObjGr = Graphics.FromImage(CurObj.VObjBufferPic)
                            Case RasterActionMode.RunActionOnObjectMask
                                ObjGr = Graphics.FromImage(CurObj.VObjBufferMsk)
                        End Select
                        ObjGr.DrawImage(BakPic, 0, 0, BakPic.Width, BakPic.Height)
                        ObjGr.Dispose()
                        ObjGr = Nothing
                        If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                            Using MskObjGr As Graphics = Graphics.FromImage(CurObj.VObjBufferMsk)
                                MskObjGr.DrawImage(BakMsk, 0, 0, BakMsk.Width, BakMsk.Height)
                            End Using
                        End If
                        BakPic = Nothing
                        BakMsk = Nothing
                    Catch ex As Exception
                        Dim ErrNum As Integer = Runtime.InteropServices.Marshal.GetHRForException(ex)
                        If ErrNum <> -2147024809 Then
                            Err.Raise(ErrNum, , ex.Message)
                        End If
                    End Try
                    GC.Collect()
                Loop
            Else
                ' When nothing is selected, the active object's buffers are restored the same way.
                ' If that object was skipped, its lookup fails inside the Try as above.
                Try
                    BakPic = DirectCast(BakPics(PPPImgActiveFrame_ActiveObject.ObjectKEY), Bitmap)
                    If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                        BakMsk = DirectCast(BakMsks(PPPImgActiveFrame_ActiveObject.ObjectKEY), Bitmap)
                    End If
                    Select Case l_PreviewCommandMode
                        Case RasterActionMode.RunActionOnObjectBitmap, RasterActionMode.RunActionOnObjectBitmapANDMask
                            ObjGr = Graphics.FromImage(PPPImgActiveFrame_ActiveObject.VObjBufferPic)
                        Case RasterActionMode.RunActionOnObjectMask
                            ObjGr = Graphics.FromImage(PPPImgActiveFrame_ActiveObject.VObjBufferMsk)
                    End Select
                    ObjGr.DrawImage(BakPic, 0, 0, BakPic.Width, BakPic.Height)
                    ObjGr.Dispose()
                    ObjGr = Nothing
                    If l_PreviewCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Then
                        Using MskObjGr As Graphics = Graphics.FromImage(PPPImgActiveFrame_ActiveObject.VObjBufferMsk)
                            MskObjGr.DrawImage(BakMsk, 0, 0, BakMsk.Width, BakMsk.Height)
                        End Using
                    End If
                    BakPic = Nothing
                    BakMsk = Nothing
                Catch ex As Exception
                    Dim ErrNum As Integer = Runtime.InteropServices.Marshal.GetHRForException(ex)
                    If ErrNum <> -2147024809 Then
                        Err.Raise(ErrNum, , ex.Message)
                    End If
                End Try
            End If

            ' Dropping both collections and forcing a collection releases the full-size backups,
            ' which are not disposed explicitly.
            BakPics = Nothing
            BakMsks = Nothing
            GC.Collect()
        End If

        ' RetLut is never assigned when no object reached ApplyRasterAction, and in that case its
        ' default value is returned.
        Return RetLut
    End Function

End Class
