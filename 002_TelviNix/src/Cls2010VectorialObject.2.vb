' Rasterizes a vector object into a picture bitmap and a matching mask bitmap, then keeps the
' result in buffers that can be moved out of live memory and brought back later.
' RenderObjectTobitmap picks the child renderer for the object type and handles rotation, the
' attached caption, clipping, the alpha mask, effects, feathering, density and the back style in a
' fixed order. Along the way it sets l_ObjectNeedRasterizeBeforeRasterChange whenever a step
' changes pixels beyond the plain vector drawing. The push methods save PicBfr and MskBfr as PNG
' to a file or to a byte array and replace them with 2x2 placeholders. The pop methods rebuild
' them, so a push must be matched by a pop before the buffers are read again.
Imports BelviVex
Imports System.Drawing.Drawing2D

Partial Public Class Cls2010VectorialObject
    Implements IDisposable
#Region "Cls2010VectorialObject"

#Region "Main Methods"


    ''' <summary>
    ''' Renders the object into lPic (colour) and lMsk (mask); both are ByRef and may be replaced,
    ''' so callers must use the references they get back. When SaveOutputToBuffer is true the final
    ''' pair is also copied into PicBfr/MskBfr, and AfterRender is raised at the end.
    ''' </summary>
    Public Sub RenderObjectTobitmap(ByRef lPic As Bitmap, ByRef lMsk As Bitmap, Optional ByVal RenderMode As VObj_RenderState = VObj_RenderState.VObj_RenderNormal, Optional ByVal RenderEffectsChain As Boolean = True, Optional ByRef l_RelatedRTFeditor As RichTextBox = Nothing, Optional ByVal ShowTextCaret As Boolean = False, Optional ByVal FastStyleTransformPreivewMode As Boolean = False, Optional ByVal FastPreviewAlphaMaskMode As Boolean = False)

        ' With Resume Next at errext, a statement that throws is skipped and rendering carries on
        ' with the next line, so a partial result can still reach the buffers.
        On Error GoTo errext
        ' Cleared first so only the steps below that alter pixels can set it again.
        l_ObjectNeedRasterizeBeforeRasterChange = False

        Dim lpEvo As Cls2010VObjEffects

        ' lpEvo is only created for non-normal render modes and is released again near the end of
        ' the method.
        If RenderMode <> VObj_RenderState.VObj_RenderNormal Then lpEvo = New Cls2010VObjEffects

        Select Case RenderMode

            Case VObj_RenderState.VObj_RenderOnMouseOver

        End Select


        ' Callers may pass Nothing; screen-sized 24bpp bitmaps are then allocated so the child
        ' renderers always get a target.
        If lPic Is Nothing Then lPic = New Bitmap(bmScreenWidth, bmScreenHeight, Imaging.PixelFormat.Format24bppRgb)
        If lMsk Is Nothing Then lMsk = New Bitmap(bmScreenWidth, bmScreenHeight, Imaging.PixelFormat.Format24bppRgb)




        Dim BkSAngle As Double

        Dim pPic1 As New Cls2010GdiPlusDraw
        Dim pPic2 As New Cls2010GdiPlusDraw

        ' The effects chain is told the object's angle before any rendering starts.
        VObjEffects.Parent_ObjAngleDeg = Angle

        ' The border is zero only when the effects chain is off and fast style preview is on;
        ' every other combination uses the effects' own border.
        If RenderEffectsChain = True Then
            EffectsSecurityBorder = VObjEffects.EffectSecurityBoarder
        ElseIf FastStyleTransformPreivewMode = True Then
            EffectsSecurityBorder = 0
        Else
            EffectsSecurityBorder = VObjEffects.EffectSecurityBoarder
        End If


        ' Angles that are whole turns, or objects whose child class rotates itself, are drawn
        ' directly; for example 360 and 720 take this branch.
        If Me.Angle Mod 360 = (0) Or RotateRenderMode = VObj_RotateMode.VObj_RotateMode_VObjChildClassRotate Then

            Select Case ObjectType

                Case SelectionObjectType.type_Shape

                    vShape.RenderShape_To_Bitmap(lPic, lMsk, True, FastStyleTransformPreivewMode)

                Case SelectionObjectType.type_RegularText

                    vRftText.RenderRtfTextTo_Bitmap(lPic, lMsk, False, True, l_RelatedRTFeditor, ShowTextCaret, FastStyleTransformPreivewMode)

                Case SelectionObjectType.type_TextOverPath

                    vTextOverPath.RenderTextOverPathTo_Bitmap(lPic, lMsk, False, True, FastStyleTransformPreivewMode)

                Case SelectionObjectType.type_Line

                    vLine.RenderLine_To_Bitmap(lPic, lMsk, True, FastStyleTransformPreivewMode)

                Case SelectionObjectType.type_VectorialBitmap

                    vVecBitmap.RenderVectorialBitmap_To_Bitmap(lPic, lMsk, True, FastStyleTransformPreivewMode, True, True)

                Case SelectionObjectType.type_VectorialCurve

                    vCurve.RenderCurve_To_Bitmap(lPic, lMsk, False, True, FastStyleTransformPreivewMode)

            End Select

        Else


            ' Any other angle means a rotated raster will be produced, so the object must be
            ' rasterized before raster edits.
            l_ObjectNeedRasterizeBeforeRasterChange = True

            BkSAngle = Angle
            ' The line ends are saved here because the object is temporarily drawn at angle 0 and
            ' restored afterwards.
            Dim l_LineEnds() As Double = {Xl1, Yl1, Xl2, Yl2}

            ' Angle is set to 0 so the child renderer draws the unrotated shape; the rotation is
            ' applied later to the finished bitmaps.
            Angle = 0

            ' 2x2 placeholders replace the caller's bitmaps, which are disposed; the child
            ' renderers receive them ByRef and supply the real-sized result.
            Dim lPICBmp As New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
            Dim lMskBmp As New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)

            If Not lPic Is Nothing Then lPic.Dispose()
            If Not lMsk Is Nothing Then lMsk.Dispose()

            lPic = Nothing
            lPic = lPICBmp

            lMsk = Nothing
            lMsk = lMskBmp

            Select Case ObjectType

                Case SelectionObjectType.type_Shape

                    vShape.RenderShape_To_Bitmap(lPic, lMsk, True, FastStyleTransformPreivewMode)

                Case SelectionObjectType.type_RegularText

                    vRftText.RenderRtfTextTo_Bitmap(lPic, lMsk, False, True, l_RelatedRTFeditor, ShowTextCaret, FastStyleTransformPreivewMode)

                Case SelectionObjectType.type_TextOverPath

                    vTextOverPath.RenderTextOverPathTo_Bitmap(lPic, lMsk, False, True, FastStyleTransformPreivewMode)

                Case SelectionObjectType.type_Line

                    vLine.RenderLine_To_Bitmap(lPic, lMsk, True, FastStyleTransformPreivewMode)

                Case SelectionObjectType.type_VectorialBitmap

                    vVecBitmap.RenderVectorialBitmap_To_Bitmap(lPic, lMsk, True, FastStyleTransformPreivewMode, True, True)

                Case SelectionObjectType.type_VectorialCurve

                    vCurve.RenderCurve_To_Bitmap(lPic, lMsk, False, True, FastStyleTransformPreivewMode)

            End Select

            Angle = BkSAngle
            ' Setting a line's angle rounds its ends to whole pixels, so they are put back as they
            ' were and rendering leaves the line where it was.
            If ObjectType = SelectionObjectType.type_Line Then Xl1 = l_LineEnds(0) : Yl1 = l_LineEnds(1) : Xl2 = l_LineEnds(2) : Yl2 = l_LineEnds(3)

        End If


        ' The attached caption takes this object's width and its height minus the caption's
        ' vertical offset, and is rendered with the same method.
        If Not CaptionAttachedVObj Is Nothing Then

            l_ObjectNeedRasterizeBeforeRasterChange = True

            Dim XPos As Long
            Dim YPos As Long

            ' The caption's position is read first and written back after the resize so that the
            ' new size does not move it.
            XPos = CaptionAttachedVObj.x1
            YPos = CaptionAttachedVObj.y1

            CaptionAttachedVObj.Width = Me.Width
            CaptionAttachedVObj.Height = Me.Height - FindMax(YPos, 0)
            CaptionAttachedVObj.x1 = XPos
            CaptionAttachedVObj.y1 = YPos


            Dim lCptPic As Bitmap
            Dim lCptMsk As Bitmap


            ' A recursive normal render with effects on; when the caption's buffering is on, its
            ' own PicBfr/MskBfr are refreshed by that call, so the local bitmaps are released
            ' right after.
            CaptionAttachedVObj.RenderObjectTobitmap(lCptPic, lCptMsk, VObj_RenderState.VObj_RenderNormal, True, Nothing, False, False, False)
            If Not lCptPic Is Nothing Then lCptPic.Dispose()
            If Not lCptMsk Is Nothing Then lCptMsk.Dispose()

        End If


        ' Clipping and the alpha mask each run either before or after the effects chain, depending
        ' on their timing setting.
        If RenderClipingsTiming = ObjectItemRenderTiming.RenderBeforEffects Then RenderClipings(lMsk)

        If RenderAlphaMaskTiming = ObjectItemRenderTiming.RenderBeforEffects Then RenderAlphaMask(lMsk, FastPreviewAlphaMaskMode)


        '<#FX SystemCleared#>
        If RenderEffectsChain = True Then
            ' RenderEffects reports whether it changed anything; only then is rasterization
            ' flagged.
            If RenderEffects(lPic, lMsk) = True Then l_ObjectNeedRasterizeBeforeRasterChange = True
        End If

        '<#CP Here>
        If RenderClipingsTiming = ObjectItemRenderTiming.RenderAfterEffects Then RenderClipings(lMsk)

        If RenderAlphaMaskTiming = ObjectItemRenderTiming.RenderAfterEffects Then RenderAlphaMask(lMsk, FastPreviewAlphaMaskMode)


        ' Feathering works on the mask only: it softens the mask's edges and then merges an
        ' untouched copy back in.
        If Feather > 0 Then

            l_ObjectNeedRasterizeBeforeRasterChange = True

            Dim ClsBm As New BelviVex.ClassBitmapFunctions1
            Dim lpt As Bitmap
            Dim lpt2 As Bitmap

            ' The mask is thresholded before the copies are taken, so both copies start from the
            ' same prepared mask.
            ClsBm.ApplayMaskChannelAutoTH(lMsk, 0)

            ' lpt is used for edge detection and lpt2 keeps the mask as it was before the blur.
            lpt = lMsk.Clone

            lpt2 = lMsk.Clone

            If Me.SharpFeather = 0 Then
                ' The edge radius is Feather/1.5 converted to Integer; for example Feather 9 gives
                ' 6 and Feather 4 gives 3 (2.67 rounded).
                EdgeDetectFast(lpt, CInt(Feather / 1.5), Color.Black, False, 0, Nothing, 1, FilterQuality.LowestQuality, EdgeDetectFilterAlgorithm.AutoSelect)
                Call BitBltHighValueFast(lMsk, lpt, 0, 0, lpt.Width, lpt.Height, 0, 0, 0)
                lpt = Nothing

                ' Without SharpFeather a normal blur of Feather/2 is used; with it, a Gaussian
                ' blur of the full Feather value is used. Both touch only the blue channel of the
                ' mask.
                BlurNormalFast(lMsk, Feather / 2, Nothing, ChannelMask.Blue_Channel)


                ' The pre-blur copy is merged back with BitBltHighValueFast after the blur.
                Call BitBltHighValueFast(lMsk, lpt2, 0, 0, lpt2.Width, lpt2.Height, 0, 0, 0)
                lpt2 = Nothing
            Else
                EdgeDetectFast(lpt, CInt(Feather / 1.5), Color.Black, False, 0, Nothing, 1, FilterQuality.LowestQuality, EdgeDetectFilterAlgorithm.AutoSelect)
                Call BitBltHighValueFast(lMsk, lpt, 0, 0, lpt.Width, lpt.Height, 0, 0, 0)
                lpt = Nothing

                BlurGaussianFast(CInt(Me.Feather), lMsk, Nothing, ChannelMask.Blue_Channel)

                Call BitBltHighValueFast(lMsk, lpt2, 0, 0, lpt2.Width, lpt2.Height, 0, 0, 0)
                lpt2 = Nothing
            End If


        End If

        Dim DensityEnum As Integer

        ' Density 0–100 maps to a reduction of 255 down to 0; for example 100 gives 0, 50 gives
        ' 128 (127.5 rounded to even) and 99 gives 3 (2.55 rounded).
        DensityEnum = 255 - ((CDbl(Me.Density) / CDbl(100)) * 255)

        ' Values of 2 or less are skipped, so only densities of 99 and below, for whole numbers,
        ' change the mask.
        If DensityEnum > 2 Then

            l_ObjectNeedRasterizeBeforeRasterChange = True

            Dim ClsBm As New BelviVex.ClassBitmapFunctions1
            Dim tRet As Long
            tRet = ClsBm.ApplyBrushDensity(lMsk, DensityEnum)
        End If

        Dim lsBmp As Bitmap
        Dim lsMbmp As Bitmap


        ' This test uses the exact angle 0, not Mod 360, so 360 enters here too; it then takes the
        ' right-angle path and falls through the rotation Select unchanged.
        If Not Me.Angle = (0) And Me.RotateRenderMode = VObj_RotateMode.VObj_RotateMode_VObjClassRotate Then
            If Not lsBmp Is Nothing Then lsBmp.Dispose()
            lsBmp = Nothing
            If Not lsMbmp Is Nothing Then lsMbmp.Dispose()
            lsMbmp = Nothing

            Select Case Me.ObjectType

                Case SelectionObjectType.type_Shape

                    ' The rotated canvas is sized from the child's draw rectangle; lines use their
                    ' block rectangle instead, and the mask canvas always matches the picture
                    ' canvas.
                    lsBmp = New Bitmap((vShape.DrawRectW), (vShape.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
                    lsMbmp = New Bitmap(lsBmp.Width, lsBmp.Height, Imaging.PixelFormat.Format24bppRgb)
                Case SelectionObjectType.type_RegularText

                    lsBmp = New Bitmap((vRftText.DrawRectW), (vRftText.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
                    lsMbmp = New Bitmap(lsBmp.Width, lsBmp.Height, Imaging.PixelFormat.Format24bppRgb)
                Case SelectionObjectType.type_TextOverPath

                    lsBmp = New Bitmap((vTextOverPath.DrawRectW), (vTextOverPath.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
                    lsMbmp = New Bitmap(lsBmp.Width, lsBmp.Height, Imaging.PixelFormat.Format24bppRgb)
                Case SelectionObjectType.type_Line

                    lsBmp = New Bitmap((vLine.LineBlockRectW), (vLine.LineBlockRectH), Imaging.PixelFormat.Format24bppRgb)
                    lsMbmp = New Bitmap(lsBmp.Width, lsBmp.Height, Imaging.PixelFormat.Format24bppRgb)
                Case SelectionObjectType.type_VectorialBitmap

                    lsBmp = New Bitmap((vVecBitmap.DrawRectW), (vVecBitmap.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
                    lsMbmp = New Bitmap(lsBmp.Width, lsBmp.Height, Imaging.PixelFormat.Format24bppRgb)

                Case SelectionObjectType.type_VectorialCurve

                    lsBmp = New Bitmap((vCurve.DrawRectW), (vCurve.DrawRectH), Imaging.PixelFormat.Format24bppRgb)
                    lsMbmp = New Bitmap(lsBmp.Width, lsBmp.Height, Imaging.PixelFormat.Format24bppRgb)

            End Select


            pPic1 = New Cls2010GdiPlusDraw
            pPic2 = New Cls2010GdiPlusDraw

            ' The draw helpers wrap the new canvases, so their drawing calls below write into
            ' lsBmp and lsMbmp.
            pPic1.SetImageBitmap(lsBmp)
            pPic2.SetImageBitmap(lsMbmp)


            ' With anti-aliasing on, bilinear filtering is used for non-right angles; with it off,
            ' the interpolation mode is left as it is unless the next check applies.
            If AntiAlias = 1 Then
                pPic1.SmoothMode = SmoothingMode.AntiAlias
                pPic2.SmoothMode = SmoothingMode.AntiAlias

                If Me.Angle Mod 90 <> (0) Then
                    pPic1.SetInterpolationMode(InterpolationMode.Bilinear)
                    pPic2.SetInterpolationMode(InterpolationMode.Bilinear)

                Else
                    pPic1.SetInterpolationMode(InterpolationMode.NearestNeighbor)
                    pPic2.SetInterpolationMode(InterpolationMode.NearestNeighbor)

                End If

            Else
                pPic1.SmoothMode = SmoothingMode.HighSpeed
                pPic2.SmoothMode = SmoothingMode.HighSpeed
            End If

            ' Right angles always use nearest neighbour, whatever the AntiAlias setting, so pixels
            ' are moved without blending.
            If Me.Angle Mod 90 = (0) Then
                pPic1.SetInterpolationMode(InterpolationMode.NearestNeighbor)
                pPic2.SetInterpolationMode(InterpolationMode.NearestNeighbor)
            End If

            ' The rotation by Angle is set on the canvas, so the later draws come out rotated.
            pPic1.RotateFlipOnCustomAxis(0, 0, lsBmp.Width, lsBmp.Height, Angle, False, False)

            pPic2.RotateFlipOnCustomAxis(0, 0, lsMbmp.Width, lsMbmp.Height, Angle, False, False)




            ' For non-right angles the unrotated bitmap is drawn centred on the canvas; for
            ' example a 100-pixel image on a 140-pixel canvas is placed at 20.
            If Me.Angle Mod 90 <> (0) Then

                pPic1.DrawImage(lPic, CSng((lsBmp.Width - lPic.Width) / 2), CSng((lsBmp.Height - lPic.Height) / 2), 255)
                ' The mask's source rectangle starts at -1,-1 and is 2 pixels wider and taller
                ' than the mask.
                pPic2.DrawStretchImage(lMsk, CSng((lsMbmp.Width - lMsk.Width) / 2), CSng((lsMbmp.Height - lMsk.Height) / 2), lMsk.Width, lMsk.Height, -1, -1, lMsk.Width + 2, lMsk.Height + 2, 255)

            Else

                If Not lsBmp Is Nothing Then lsBmp.Dispose()
                lsBmp = Nothing
                If Not lsMbmp Is Nothing Then lsMbmp.Dispose()
                lsMbmp = Nothing

                ' Right angles use exact RotateFlip on clones instead of the resampling draw.
                lsBmp = lPic.Clone
                lsMbmp = lMsk.Clone

                ' GDI+ RotateFlip turns clockwise, so 270 and -90 map to Rotate90 and 90 and -270
                ' to Rotate270; object angles therefore run the other way round.
                Select Case Me.Angle Mod 360

                    Case -90, 270
                        lsBmp.RotateFlip(RotateFlipType.Rotate90FlipNone)
                        lsMbmp.RotateFlip(RotateFlipType.Rotate90FlipNone)

                    Case 180, -180
                        lsBmp.RotateFlip(RotateFlipType.Rotate180FlipNone)
                        lsMbmp.RotateFlip(RotateFlipType.Rotate180FlipNone)

                    Case -270, 90
                        lsBmp.RotateFlip(RotateFlipType.Rotate270FlipNone)
                        lsMbmp.RotateFlip(RotateFlipType.Rotate270FlipNone)

                End Select

            End If

            pPic1 = Nothing
            pPic2 = Nothing


            ' The rotated bitmaps become the output returned through the ByRef parameters.
            lPic = Nothing
            lPic = lsBmp


            lMsk = Nothing
            lMsk = lsMbmp

        End If


        ' A back style fills the transparent part of the object with a styled backdrop; style 0
        ' means none, and then only this step is skipped.
        If Not Me.BackStyle Is Nothing Then

            If Me.BackStyle.PosStyleType_SelectedStyle = 0 Then GoTo nomore

            l_ObjectNeedRasterizeBeforeRasterChange = True

            Dim lpDStyIm As Bitmap

            lpDStyIm = New Bitmap(lPic.Width, lPic.Height, Imaging.PixelFormat.Format24bppRgb)


            ' The backdrop fills the whole picture area, stretched with the full gradient stretch
            ' mode.
            BackStyle.SetPosStyler_Style_To_Bitmap(lpDStyIm, 0, 0, lpDStyIm.Width, lpDStyIm.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, InterpolationMode.Default, False)

            Dim ClsBm As New BelviVex.ClassBitmapFunctions1

            ' The mask is inverted so the blend places the backdrop where the object was masked
            ' out.
            ClsBm.NegativeBitmap(lMsk)

            Call ClsBm.PosAlphaMaskBlt24(lPic, lPic, lpDStyIm, lMsk, 0, 0, CShort(lPic.Width), CShort(lPic.Height), 0, 0, 0, 0, 0, 1, 0)

            ' Clipping paints hidden areas black, so filling the mask with white makes the whole
            ' rectangle, backdrop included, count as covered.
            ClsBmp(lMsk, Color.FromArgb(255, 255, 255, 255))

            If Not lpDStyIm Is Nothing Then lpDStyIm.Dispose()
            lpDStyIm = Nothing

        End If

nomore:

        ' Thumbnails are made from the final picture and mask, after every step above.
        If Me.GeneratePreviewThumbs = True Then RefreshObjectPreviewThumbs(lPic, lMsk)


        ' When buffering is off, the buffers are reduced to 2x2 placeholders and
        ' l_BuffersAvailable is cleared.
        If SaveOutputToBuffer() = True Then

            l_BuffersAvailable = True

            ' If the caller rendered straight into PicBfr/MskBfr and no step replaced them, no
            ' copy is needed; they are only pushed when the memory mode requires it.
            If lPic Is PicBfr And lMsk Is MskBfr Then

                If BufferMemory = vObjBufferMemoryConsts.Memory_Disk Or BufferMemory = vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr Then

                    PushBuffers()

                End If

            Else

                If Not PicBfr Is Nothing Then PicBfr.Dispose()
                PicBfr = Nothing

                ' Otherwise the output is drawn into new 24bpp buffers of the same size, so the
                ' buffers stay independent of lPic/lMsk.
                PicBfr = New Bitmap(lPic.Width, lPic.Height, Imaging.PixelFormat.Format24bppRgb)
                Dim mg As Graphics
                mg = Graphics.FromImage(PicBfr)
                mg.DrawImage(lPic, 0, 0, PicBfr.Width, PicBfr.Height)
                mg.Dispose()

                ' Disk and compressed-RAM modes move each buffer out right away, leaving a 2x2
                ' placeholder in its place.
                If BufferMemory = vObjBufferMemoryConsts.Memory_Disk Or BufferMemory = vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr Then

                    PushPicBfr()

                End If


                If Not MskBfr Is Nothing Then MskBfr.Dispose()
                MskBfr = Nothing

                MskBfr = New Bitmap(lMsk.Width, lMsk.Height, Imaging.PixelFormat.Format24bppRgb)
                Dim mgn As Graphics
                mgn = Graphics.FromImage(MskBfr)
                mgn.DrawImage(lMsk, 0, 0, MskBfr.Width, MskBfr.Height)
                mgn.Dispose()


                If BufferMemory = vObjBufferMemoryConsts.Memory_Disk Or BufferMemory = vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr Then

                    PushMskBfr()

                End If


            End If

        Else

            l_BuffersAvailable = False


            If Not PicBfr Is Nothing Then PicBfr.Dispose()
            PicBfr = Nothing

            If Not MskBfr Is Nothing Then MskBfr.Dispose()
            MskBfr = Nothing

            PicBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
            MskBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)

        End If


        If RenderMode <> VObj_RenderState.VObj_RenderNormal Then lpEvo = Nothing


        ' Raised on every path that reaches the end, including when buffering is off.
        RaiseEvent AfterRender(Me)

        Exit Sub

errext:

        ' Resumes at the statement after the one that failed.
        Resume Next
    End Sub

    Private Sub RefreshObjectPreviewThumbs(ByRef lPic As Bitmap, ByRef lMsk As Bitmap)
        'this implementation is done respecting the complexity of the alphamask thumbs, showing the result of the alphamask applyed to the object.
        'so all the iimage alephamask applications must be organized inside this method, with the output adecuately organized to be able to create a
        'prescized thumb showing the result of applying the alpha mask to the object
        Dim ScaleRatio As Single

        ' The ratio is a percentage that scales the width to PrevThumbWi; for example a thumb
        ' width of 64 and a 256-pixel picture give 25.
        ScaleRatio = PrevThumbWi / lPic.Width * 100

        If Not Me.PreviewImageThumb Is Nothing Then PreviewImageThumb.Dispose()
        PreviewImageThumb = Nothing

        ResizeBitmap(lPic, Me.PreviewImageThumb, ScaleRatio, System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear)

        Dim lpMsk As Bitmap

        ' The mask is scaled by the same ratio so that it lines up pixel for pixel with the
        ' picture thumbnail.
        ResizeBitmap(lMsk, lpMsk, ScaleRatio, System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear)


        ' The thumbnail is copied into a new Bitmap, which GDI+ creates in an alpha-capable
        ' format, before the mask is written in as its alpha channel.
        PreviewImageThumb = New Bitmap(PreviewImageThumb)

        Call SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(PreviewImageThumb, lpMsk, 0, 0, lpMsk.Width, lpMsk.Height, 0, 0, 0)

    End Sub
    ''' <summary>
    ''' Rebuilds the thumbnails from the stored buffers and does nothing unless both exist; pushed
    ''' buffers are 2x2 placeholders at this point.
    ''' </summary>
    Public Sub RefreshObjectPreviewThumbs()
        If Not Me.PicBfr Is Nothing And Not Me.MskBfr Is Nothing Then
            RefreshObjectPreviewThumbs(Me.PicBfr, Me.MskBfr)

        End If

    End Sub

    ''' <summary>
    ''' Blacks out strips along the mask edges so those parts of the object are hidden; the picture
    ''' itself is not changed.
    ''' </summary>
    Private Sub RenderClipings(ByRef lMsk As Bitmap)
        '<#Uses Security Boarders Esimated For the Object Surface>

        If (Me.BorderClipings.Cliping_BorderLeftABS_WithFlip > (0)) Or (Me.BorderClipings.Cliping_BorderRightABS_WithFlip > (0)) Or (Me.BorderClipings.Cliping_BorderTopABS_WithFlip > 0) Or (Me.BorderClipings.Cliping_BorderBottomABS_WithFlip > (0)) Then

            l_ObjectNeedRasterizeBeforeRasterChange = True

            Dim mkG As Graphics
            Dim mBrush As SolidBrush

            mkG = Graphics.FromImage(lMsk)

            mBrush = New SolidBrush(Color.FromArgb(255, 0, 0, 0))

            ' Each strip is the clip amount plus ExtraMargins; for example a left clip of 10 with
            ' margins of 5 blacks out columns 0 to 14.
            If (Me.BorderClipings.Cliping_BorderLeftABS_WithFlip > (0)) Then mkG.FillRectangle(mBrush, 0, 0, CInt(Me.BorderClipings.Cliping_BorderLeftABS_WithFlip + Me.ExtraMargins), lMsk.Height)
            ' Right and bottom strips start that far from the far edge and are given the full
            ' width or height; GDI+ clips whatever extends past the bitmap.
            If (Me.BorderClipings.Cliping_BorderRightABS_WithFlip > (0)) Then mkG.FillRectangle(mBrush, lMsk.Width - (CInt(Me.BorderClipings.Cliping_BorderRightABS_WithFlip + Me.ExtraMargins)), 0, lMsk.Width, lMsk.Height)

            If (Me.BorderClipings.Cliping_BorderTopABS_WithFlip > (0)) Then mkG.FillRectangle(mBrush, 0, 0, lMsk.Width, CInt(Me.BorderClipings.Cliping_BorderTopABS_WithFlip + Me.ExtraMargins))
            If (Me.BorderClipings.Cliping_BorderBottomABS_WithFlip > (0)) Then mkG.FillRectangle(mBrush, 0, lMsk.Height - (CInt(Me.BorderClipings.Cliping_BorderBottomABS_WithFlip + Me.ExtraMargins)), lMsk.Width, lMsk.Height)


            mkG = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Applies the alpha-mask style to lMsk only when the object has a mask, it is enabled and a
    ''' style is set.
    ''' </summary>
    Public Sub RenderAlphaMask(ByRef lMsk As Bitmap, Optional ByVal PreviewMode As Boolean = False)
        '<#Uses Security Boarders Esimated For the Object Surface>


        If Me.ObjectHaveAlphaMask = True And Me.ObjectAlphaMaskEnabled = True And Not Me.AlphaMaskStyle Is Nothing Then

            Dim AsObjBmp As Bitmap
            Dim bamp As Bitmap

            AsObjBmp = New Bitmap(lMsk.Width, lMsk.Height, Imaging.PixelFormat.Format24bppRgb)
            bamp = New Bitmap(lMsk.Width, lMsk.Height, Imaging.PixelFormat.Format24bppRgb)

            ' The style is drawn inside the surface security border on every side; for example a
            ' 200x100 mask with border 10 gets the style at 10,10 with size 180x80.
            AlphaMaskStyle.SetPosStyler_Style_To_Bitmap(AsObjBmp, TotalSurfaceSecurityBorder, TotalSurfaceSecurityBorder, AsObjBmp.Width - (2 * TotalSurfaceSecurityBorder), AsObjBmp.Height - (2 * TotalSurfaceSecurityBorder), CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, InterpolationMode.NearestNeighbor, PreviewMode)

            ' BitBltLowValueFast merges the style into the existing mask.
            BitBltLowValueFast(lMsk, AsObjBmp, 0, 0, AsObjBmp.Width, AsObjBmp.Height, 0, 0, 0)

            If Me.GeneratePreviewThumbs = True Then
                Dim ScaleRatio As Single
                '  bmpObj.Width*ScaleRatio= PrevThumbWi

                ScaleRatio = PrevThumbWi / lMsk.Width * 100

                ' The alpha-mask thumbnail uses the same width-based percentage as the object
                ' thumbnails.
                ResizeBitmap(AsObjBmp, PreviewAlphaMaskThumb, ScaleRatio, System.Drawing.Drawing2D.InterpolationMode.HighQualityBilinear)

            End If


            If Not AsObjBmp Is Nothing Then AsObjBmp.Dispose()
            AsObjBmp = Nothing

            If Not bamp Is Nothing Then bamp.Dispose()
            bamp = Nothing

        End If

    End Sub

    'System utils

    Public Function PushBuffers()

        ' Moves the picture buffer out first, then the mask buffer.
        PushPicBfr()

        PushMskBfr()

    End Function

    ''' <summary>
    ''' Saves PicBfr as PNG to its buffer file (disk mode) or to l_PicBufferStr (compressed RAM
    ''' mode).
    ''' </summary>
    Public Function PushPicBfr()


        ' Cleared first, so in disk mode no stale byte array is left beside the file.
        l_PicBufferStr = Nothing

        Select Case BufferMemory

            Case vObjBufferMemoryConsts.Memory_Disk
                Me.PicBfr.Save(ObjectMemory_Pic_BufferFileName, Imaging.ImageFormat.Png)

            Case vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr

                Dim mm As System.IO.MemoryStream
                mm = New System.IO.MemoryStream

                Me.PicBfr.Save(mm, Imaging.ImageFormat.Png)

                Dim br As System.IO.StreamReader
                br = New System.IO.StreamReader(mm)

                ' The PNG bytes of the memory stream become the in-RAM copy.
                l_PicBufferStr = mm.ToArray

                br = Nothing

        End Select


        ' In every mode the live bitmap is replaced by a 2x2 placeholder and marked as pushed, so
        ' Pop_PicBfr is needed before its pixels are used again.
        If Not PicBfr Is Nothing Then PicBfr.Dispose()
        PicBfr = Nothing

        PicBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)

        l_PicBufferPushed = True

    End Function

    ''' <summary>
    ''' Same as PushPicBfr, for MskBfr and l_MskBufferStr.
    ''' </summary>
    Public Function PushMskBfr()


        l_MskBufferStr = Nothing


        Select Case BufferMemory

            Case vObjBufferMemoryConsts.Memory_Disk
                Me.MskBfr.Save(ObjectMemory_Msk_BufferFileName, Imaging.ImageFormat.Png)

            Case vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr

                Dim mm As System.IO.MemoryStream
                mm = New System.IO.MemoryStream

                Me.MskBfr.Save(mm, Imaging.ImageFormat.Png)


                Dim br As System.IO.StreamReader
                br = New System.IO.StreamReader(mm)

                l_MskBufferStr = mm.ToArray
                br = Nothing

        End Select


        If Not MskBfr Is Nothing Then MskBfr.Dispose()
        MskBfr = Nothing

        MskBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)

        l_MskBufferPushed = True

    End Function

    ''' <summary>
    ''' Restores the selected buffers, then deletes the buffer file or drops the byte array and
    ''' clears the pushed flag.
    ''' </summary>
    Public Function PopBuffers(Optional ByVal PopPicBfr As Boolean = True, Optional ByVal PopMskBfr As Boolean = True)


        If PopPicBfr = True Then

            ' The pop methods do not clear the pushed flags themselves; only this method resets
            ' them.
            Pop_PicBfr(Me.PicBfr)

            Select Case Me.BufferMemory
                Case vObjBufferMemoryConsts.Memory_Disk

                    DeleteDiskMemory_PicBuffer()


                Case vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr

                    l_PicBufferStr = Nothing

            End Select

            l_PicBufferPushed = False

        End If


        If PopMskBfr = True Then


            Pop_MskBfr(Me.MskBfr)


            Select Case Me.BufferMemory
                Case vObjBufferMemoryConsts.Memory_Disk

                    ' Pop_MskBfr already deletes the mask file when it restores from disk; this
                    ' call follows it.
                    DeleteDiskMemory_MskBuffer()

                Case vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr

                    l_MskBufferStr = Nothing
            End Select

            l_MskBufferPushed = False

        End If

    End Function

    ''' <summary>
    ''' Rebuilds the picture from the pushed copy into pOutBmp; it does nothing unless a push
    ''' happened.
    ''' </summary>
    Public Function Pop_PicBfr(ByRef pOutBmp As Bitmap)

        If l_PicBufferPushed = True Then

            ' The caller's bitmap is disposed before restoring; if no copy can be found, pOutBmp
            ' is left as Nothing.
            If Not pOutBmp Is Nothing Then pOutBmp.Dispose()
            pOutBmp = Nothing

            Select Case Me.BufferMemory

                Case vObjBufferMemoryConsts.Memory_Disk

                    If IsFileExist(Me.ObjectMemory_Pic_BufferFileName) = True Then


                        ' The file is read fully into memory before the Bitmap is built, so GDI+
                        ' holds no lock on it and it can be deleted later.
                        Dim FSr As New System.IO.MemoryStream(System.IO.File.ReadAllBytes(Me.ObjectMemory_Pic_BufferFileName))

                        pOutBmp = New Bitmap(FSr)

                    End If

                    ' Disk mode ends here; only the compressed RAM mode goes on to the byte-array
                    ' restore, and any other mode exits with Nothing.
                    Exit Function

                Case vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr

                Case Else

                    Exit Function
            End Select


            ' The stored PNG bytes are decoded back into a bitmap.
            Dim FSm As New System.IO.MemoryStream(Me.l_PicBufferStr, 0, Me.l_PicBufferStr.Length)
            pOutBmp = New Bitmap(FSm)


        End If

    End Function

    ''' <summary>
    ''' Same as Pop_PicBfr for the mask, except that in disk mode it also deletes the mask file
    ''' after reading it.
    ''' </summary>
    Public Sub Pop_MskBfr(ByRef pOutBmp As Bitmap)


        If l_MskBufferPushed = True Then

            If Not pOutBmp Is Nothing Then pOutBmp.Dispose()
            pOutBmp = Nothing

            Select Case Me.BufferMemory

                Case vObjBufferMemoryConsts.Memory_Disk

                    If IsFileExist(Me.ObjectMemory_Msk_BufferFileName) = True Then

                        Dim FSr As New System.IO.MemoryStream(System.IO.File.ReadAllBytes(Me.ObjectMemory_Msk_BufferFileName))

                        pOutBmp = New Bitmap(FSr)
                        DeleteDiskMemory_MskBuffer()

                        Exit Sub
                    End If

                    Exit Sub

                Case vObjBufferMemoryConsts.MemoryRam_CompressedBinaryArr

                Case Else

                    Exit Sub

            End Select


            ' The stored mask PNG bytes are decoded back into a bitmap.
            Dim FSm As New System.IO.MemoryStream(Me.l_MskBufferStr, 0, Me.l_MskBufferStr.Length)
            pOutBmp = New Bitmap(FSm)


        End If

    End Sub

#End Region


#End Region

End Class
