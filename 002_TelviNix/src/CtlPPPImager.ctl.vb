' Builds and changes the selection areas of the imaging control. A magic wand flood-selects either
' from one hit layer's own bitmap or from a render of the whole active frame. Other operations
' select from a supplied bitmap, select all, select none, invert, and contract, expand, feather or
' find a contour. Each operation turns its mask into a vectorial object and passes it to
' AddAreaToSelectedAreas with a SelectAreaMode; the object's solid style is white to add and black
' to subtract. Public entry points wrap the work in an action command and call a _ViaAction or
' overload counterpart. When history is on, that counterpart records a SelectedAreas_Change_B
' entry before the area change and an ObjectChangedByActionCommand_Change_A entry carrying the
' command after it.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports FileDlgExtenders
Imports ShellBrowser

Imports Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports BelviVex

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Magic wand entry point. It picks the pixel source from W_SelectAreaBy: either the hit
    ''' layer's bitmap with its mask, or two renders of the active frame (after the
    ''' SelectAreaOn_ImageFrame label). It runs the chosen wand method from the seed point and can
    ''' run it again on a blurred copy to close holes. It crops the result to its bounding box and
    ''' adds it as a selection area in SelectMode. If nothing matches, no area is added.
    ''' </summary>
    Public Sub MagicWand_SelectArea_22102013(ByVal WandHit_RealX As Long, ByVal WandHit_RealY As Long, Optional ByVal W_MatchMode As MagiWandMatchMode = MagiWandMatchMode.Mode_MatchBrightness, Optional ByVal W_Tolerance As Integer = 10, Optional ByVal W_AntiAlias As Integer = 0, Optional ByVal W_FeatherLevel As Integer = 0, Optional ByVal W_SharpFeather As Long = 0, Optional ByVal W_SelectAreaBy As MagicWandSelectAreaMode = MagicWandSelectAreaMode.SelectArea_ByAutoDetectLayer, Optional ByVal W_SelectMethod As MagicWandSelectAreaMethod = MagicWandSelectAreaMethod.SelectArea_MethodNormal, Optional ByVal W_CloseHolesTreshHold As Integer = 0, Optional ByVal SelectMode As SelectAreaMode = SelectAreaMode.StartNewSelection)

        ' Index returned by the hit tests; only a value above 0 is treated as a hit.
        Dim WandVectorialHitObjIndex As Long
        ' Stays Nothing when no layer qualifies, which sends control to the whole-frame path.
        Dim WandVectorialHitObj As Cls2010VectorialObject
        Dim SelectionVectorialStyle As Cls2010Styles
        ''LO PREVISTO QUE ERA EL SELECT COLOR, PERO EN ESTA OCASION USAMOS SIEMPRE EL ESTILO BLANCO/NEGRO DADO QUE EL ESTILO
        ''SOLO SE USARA EN LA DEFINICION DE TRANSPARENCIA
        SelectionVectorialStyle = New Cls2010Styles(True)
        ' This solid style is the first style given to CreateVecBitmap on both wand paths. Its
        ' colour is the add/subtract switch: opaque black for SubFromCurrentSelection and opaque
        ' white for every other mode.
        SelectionVectorialStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        Select Case SelectMode
            Case SelectAreaMode.SubFromCurrentSelection
                SelectionVectorialStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 0, 0, 0)
            Case Else
                SelectionVectorialStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
        End Select

        ' Receives the layer's picture buffer from Get_PicBfr_Pointer; the hole-closing step later
        ' replaces it with a blurred clone.
        Dim W_SelectFromTopBmp As Bitmap
        Dim W_SelectFromTopAreaMask As Bitmap
        ' Passed as an argument to both RenderImageIntoBitmap calls. It is set to True only in
        ' SelectArea_ByActiveOrSelectedLayers mode when no usable selected or active layer is
        ' under the point.
        Dim WandSelectFromBottom As Boolean = False

        ' Any W_SelectAreaBy value other than the three handled here leaves the sub at once
        ' without touching the selection.
        Select Case W_SelectAreaBy

            Case MagicWandSelectAreaMode.SelectArea_WholePictureLayer
                ' Whole-picture mode skips layer detection and goes straight to the frame path
                ' with WandSelectFromBottom still False.
                GoTo SelectAreaOn_ImageFrame

            Case MagicWandSelectAreaMode.SelectArea_ByAutoDetectLayer
                ' Takes the first visible layer under the real-coordinate point.
                WandVectorialHitObjIndex = GetFirstVisibleObjectIndex_ViaRealCoards(WandHit_RealX, WandHit_RealY, True)
                If WandVectorialHitObjIndex > 0 Then
                    ''VECTOR DE ORDENACION POR BAYERS
                    WandVectorialHitObj = PPPImgActiveFrame.GetLayerRef(WandVectorialHitObjIndex)
                    ' When nothing is selected, the hit layer is made the active object before the
                    ' wand runs. A click on a layer therefore also activates it.
                    If Me.SelectedObjectsCount = 0 Then
                        Me.SetActiveObject(WandVectorialHitObj, True, True)
                    End If
                End If

            Case MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers
                ' Searches only the selected objects. If none is under the point, it falls back to
                ' the active object when the point lies over it.
                WandVectorialHitObjIndex = GetSelectedObjectIndex_ViaRealCoards(WandHit_RealX, WandHit_RealY, False)
                If WandVectorialHitObjIndex > 0 Then
                    WandVectorialHitObj = PPPSelectedObjectsClc(WandVectorialHitObjIndex)
                Else
                    If GetIfPointIsOverActiveObject_ViaRealCoards(WandHit_RealX, WandHit_RealY, False) Then
                        WandVectorialHitObj = ActiveVObjRef
                    End If
                End If

            Case Else
                Exit Sub
        End Select

        ' No usable layer under the point, so the wand works on the whole frame render instead of
        ' a layer bitmap.
        If WandVectorialHitObj Is Nothing Then
            If W_SelectAreaBy = MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers Then
                WandSelectFromBottom = True
            End If
            GoTo SelectAreaOn_ImageFrame
        End If

        ' In selected-or-active mode, a hit object that is neither selected nor the active object
        ' also falls back to the frame render, with WandSelectFromBottom set.
        If W_SelectAreaBy = MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers AndAlso Not (WandVectorialHitObj.Selected Or WandVectorialHitObj Is ActiveVObjRef) Then
            WandSelectFromBottom = True
            GoTo SelectAreaOn_ImageFrame
        End If

        Try
            Dim W_ClrPointTotal As Color
            ' The two-argument overload raises an error if the point lies outside the layer's
            ' bitmap. The Catch below turns that error into a message box, and no area is added.
            W_ClrPointTotal = GetRealPointColor(WandVectorialHitObj, WandHit_RealX, WandHit_RealY)
            Dim W_ClrPointLevel As Integer

            ' Both buffers come back through the argument. The picture is the pixel source, and
            ' the mask is passed beside it to every wand method.
            WandVectorialHitObj.Get_PicBfr_Pointer(W_SelectFromTopBmp)
            WandVectorialHitObj.Get_MskBfr_Pointer(W_SelectFromTopAreaMask)

            ' The output mask matches the layer bitmap's size. The wand methods write into it
            ' using layer-local coordinates.
            Dim W_SelectAreaBmp As New Bitmap(W_SelectFromTopBmp.Width, W_SelectFromTopBmp.Height, PixelFormat.Format24bppRgb)

            ' Weighted sum of the seed's channels, rounded by CInt. Example: R=100, G=200, B=50
            ' gives 0.55 + 162.6 + 17.6 = 180.75, which becomes 181.
            W_ClrPointLevel = CInt(0.011 * W_ClrPointTotal.B + 0.813 * W_ClrPointTotal.G + 0.176 * W_ClrPointTotal.R)

            ' Only the tolerances for the chosen match mode become non-zero. SuperWand reads only
            ' MgkWnd_R_G_Tol, which is set only in RGB mode, so in other modes it receives 0.
            Dim MgkWnd_Tol_Tol As Integer = 0
            Dim MgkWnd_R_R_Tol As Integer = 0
            Dim MgkWnd_G_G_Tol As Integer = 0
            Dim MgkWnd_B_B_Tol As Integer = 0
            Dim MgkWnd_R_G_Tol As Integer = 0
            Dim MgkWnd_Hue_Tol As Integer = 0
            ' Stays at -999 unless hue matching is selected.
            Dim MgkWai_Hue_ClrPointToMatch As Integer = -999

            Select Case W_MatchMode
                Case MagiWandMatchMode.Mode_MatchBrightness
                    MgkWnd_Tol_Tol = W_Tolerance
                Case MagiWandMatchMode.Mode_MatchRGB
                    MgkWnd_R_R_Tol = W_Tolerance
                    MgkWnd_G_G_Tol = W_Tolerance
                    MgkWnd_B_B_Tol = W_Tolerance
                    MgkWnd_R_G_Tol = W_Tolerance
                Case MagiWandMatchMode.Mode_MatchHue
                    MgkWnd_Hue_Tol = W_Tolerance
                    ' The seed colour and MgkWai_Hue_ClrPointToMatch are passed to GetPointHSL in
                    ' hue mode, together with MgkWnd_Hue_Tol, for the wand methods' hue arguments.
                    Call GetPointHSL(W_ClrPointTotal.R, W_ClrPointTotal.G, W_ClrPointTotal.B, MgkWai_Hue_ClrPointToMatch, 0, 0, True)
            End Select

            Dim W_SelectAreaBaseLeft As Long
            Dim W_SelectAreaBaseTop As Long

            ' Converts the seed from real (frame) coordinates to layer-local coordinates. Example:
            ' a hit at (150, 80) on a layer at left 100, top 50 gives local (50, 30).
            W_SelectAreaBaseLeft = WandHit_RealX - WandVectorialHitObj.bmScreenLeft
            W_SelectAreaBaseTop = WandHit_RealY - WandVectorialHitObj.bmScreenTop

            ' This is the same bounds test GetRealPointColor applies. A seed outside the layer
            ' ends the sub without changing the selection.
            If (W_SelectAreaBaseLeft >= 0 And W_SelectAreaBaseTop >= 0 And W_SelectAreaBaseLeft < WandVectorialHitObj.bmScreenWidth And W_SelectAreaBaseTop < WandVectorialHitObj.bmScreenHeight) = False Then
                Exit Sub
            End If

            Dim ClBmpFunctionsForSelection As New ClassBitmapFunctions1

            ' The three methods share the output bitmap, source, mask and local seed. Normal and
            ' AllPixels take the brightness, RGB and hue parameters, and SuperWand takes only the
            ' single R_G tolerance and the seed RGB.
            Select Case W_SelectMethod
                Case MagicWandSelectAreaMethod.SelectArea_MethodNormal
                    ClBmpFunctionsForSelection.MagicWandSelectBrightnessLMask(W_SelectAreaBmp, W_SelectFromTopBmp, W_SelectFromTopAreaMask, W_SelectAreaBaseLeft, W_SelectAreaBaseTop, W_ClrPointLevel, MgkWnd_Tol_Tol, W_ClrPointTotal.R, W_ClrPointTotal.G, W_ClrPointTotal.B, MgkWnd_R_R_Tol, MgkWnd_G_G_Tol, MgkWnd_B_B_Tol, MgkWai_Hue_ClrPointToMatch, MgkWnd_Hue_Tol, 0, 0)

                Case MagicWandSelectAreaMethod.SelectArea_MethodAllPixels
                    ClBmpFunctionsForSelection.MagicWandSelectBrightnessLMaskAll(W_SelectAreaBmp, W_SelectFromTopBmp, W_SelectFromTopAreaMask, W_SelectAreaBaseLeft, W_SelectAreaBaseTop, W_ClrPointLevel, MgkWnd_Tol_Tol, W_ClrPointTotal.R, W_ClrPointTotal.G, W_ClrPointTotal.B, MgkWnd_R_R_Tol, MgkWnd_G_G_Tol, MgkWnd_B_B_Tol, MgkWai_Hue_ClrPointToMatch, MgkWnd_Hue_Tol, 0, 0)

                Case MagicWandSelectAreaMethod.SelectArea_SuperWand
                    ClBmpFunctionsForSelection.MagicWandSelectBrightnessLMask_RelativeTol_RGB(W_SelectAreaBmp, W_SelectFromTopBmp, W_SelectFromTopAreaMask, W_SelectAreaBaseLeft, W_SelectAreaBaseTop, MgkWnd_R_G_Tol, W_ClrPointTotal.R, W_ClrPointTotal.G, W_ClrPointTotal.B, 0, 0)
            End Select

            ' Hole closing runs only for a positive threshold. It blurs the source, runs the same
            ' wand method again into a second mask, and merges that mask into the first.
            If W_CloseHolesTreshHold > 0 Then
                '' ''' LO MAS PROBABLE ES QUE EXISTAN HUECOS DENTRO DE LA SELECCION, VAMOS A RELLENARLOS JUGANDO CON EL EFECTO DIFUMINADO
                W_SelectFromTopBmp = CType(W_SelectFromTopBmp.Clone(), Bitmap)
                ' The clone above keeps this in-place blur off the bitmap obtained from the layer.
                ' W_CloseHolesTreshHold is the blur amount.
                BlurNormalFast(W_SelectFromTopBmp, W_CloseHolesTreshHold, Nothing, ChannelMask.All_Channels)

                ' Same size and format as the first mask, so the two line up pixel for pixel when
                ' merged.
                Dim W_SelectAreaBmp_CloseHolesTh As New Bitmap(W_SelectFromTopBmp.Width, W_SelectFromTopBmp.Height, PixelFormat.Format24bppRgb)

                Select Case W_SelectMethod
                    Case MagicWandSelectAreaMethod.SelectArea_MethodNormal
                        ClBmpFunctionsForSelection.MagicWandSelectBrightnessLMask(W_SelectAreaBmp_CloseHolesTh, W_SelectFromTopBmp, W_SelectFromTopAreaMask, W_SelectAreaBaseLeft, W_SelectAreaBaseTop, W_ClrPointLevel, MgkWnd_Tol_Tol, W_ClrPointTotal.R, W_ClrPointTotal.G, W_ClrPointTotal.B, MgkWnd_R_R_Tol, MgkWnd_G_G_Tol, MgkWnd_B_B_Tol, MgkWai_Hue_ClrPointToMatch, MgkWnd_Hue_Tol, 0, 0)
                    Case MagicWandSelectAreaMethod.SelectArea_MethodAllPixels
                        ClBmpFunctionsForSelection.MagicWandSelectBrightnessLMaskAll(W_SelectAreaBmp_CloseHolesTh, W_SelectFromTopBmp, W_SelectFromTopAreaMask, W_SelectAreaBaseLeft, W_SelectAreaBaseTop, W_ClrPointLevel, MgkWnd_Tol_Tol, W_ClrPointTotal.R, W_ClrPointTotal.G, W_ClrPointTotal.B, MgkWnd_R_R_Tol, MgkWnd_G_G_Tol, MgkWnd_B_B_Tol, MgkWai_Hue_ClrPointToMatch, MgkWnd_Hue_Tol, 0, 0)
                    Case MagicWandSelectAreaMethod.SelectArea_SuperWand
                        ClBmpFunctionsForSelection.MagicWandSelectBrightnessLMask_RelativeTol_RGB(W_SelectAreaBmp_CloseHolesTh, W_SelectFromTopBmp, W_SelectFromTopAreaMask, W_SelectAreaBaseLeft, W_SelectAreaBaseTop, MgkWnd_R_G_Tol, W_ClrPointTotal.R, W_ClrPointTotal.G, W_ClrPointTotal.B, 0, 0)
                End Select

                ' Merges the blurred-pass mask into W_SelectAreaBmp at offset 0,0 over its full
                ' size. CShort limits each side to 32767 pixels; a larger bitmap overflows, and
                ' the exception is caught below.
                BitBltHighValueFast(W_SelectAreaBmp, W_SelectAreaBmp_CloseHolesTh, 0, 0, CShort(W_SelectAreaBmp_CloseHolesTh.Width), CShort(W_SelectAreaBmp_CloseHolesTh.Height), 0, 0, 0)

            End If

            ' Bounding box of the selected pixels. A zero width or height means nothing matched,
            ' and no area is added.
            Dim W_MagicWSelectionRect As Rectangle = ClBmpFunctionsForSelection.SelectionRectBoundDetect(W_SelectAreaBmp)

            If W_MagicWSelectionRect.Width > 0 And W_MagicWSelectionRect.Height > 0 Then

                ' Crops the mask to the bounding box so the vectorial object covers only the
                ' matched region.
                W_SelectAreaBmp = W_SelectAreaBmp.Clone(W_MagicWSelectionRect, W_SelectAreaBmp.PixelFormat)

                Dim WandCustomImage_As_StyleCommand As New Cls2010Styles(True)
                ' The custom-image style carries the cropped mask. Clamp keeps the image from
                ' tiling beyond its edges.
                WandCustomImage_As_StyleCommand.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
                WandCustomImage_As_StyleCommand.StyleCustomImage = W_SelectAreaBmp
                WandCustomImage_As_StyleCommand.StyleCustomImageWrapMode = WrapMode.Clamp

                Dim WandCustomImage_As_VecObject As New Cls2010VectorialObject(False)
                ' Builds the selection object at the cropped size, using the solid colour style
                ' and the mask style. Anti-alias, feather and sharp-feather settings are applied
                ' here.
                WandCustomImage_As_VecObject.CreateVecBitmap(SelectionVectorialStyle, WandCustomImage_As_StyleCommand, CDbl(W_SelectAreaBmp.Width), CDbl(W_SelectAreaBmp.Height), W_AntiAlias, CLng(W_FeatherLevel), W_SharpFeather)

                ' Places the object on the frame: layer origin, minus the object's
                ' TotalSurfaceSecurityBorder, plus the crop offset. Example: layer left 100,
                ' border 5, crop X 20 gives a screen left of 115.
                WandCustomImage_As_VecObject.bmScreenLeft = WandVectorialHitObj.bmScreenLeft - WandCustomImage_As_VecObject.TotalSurfaceSecurityBorder + W_MagicWSelectionRect.X
                WandCustomImage_As_VecObject.bmScreenTop = WandVectorialHitObj.bmScreenTop - WandCustomImage_As_VecObject.TotalSurfaceSecurityBorder + W_MagicWSelectionRect.Y

                ' Combines the new area with the existing selection according to SelectMode.
                AddAreaToSelectedAreas(WandCustomImage_As_VecObject, SelectMode, True, True, True)

                WandCustomImage_As_StyleCommand = Nothing
            End If

            ClBmpFunctionsForSelection = Nothing
            W_SelectAreaBmp = Nothing

        Catch ex As Exception
            ' Any failure on the layer path, including the out-of-bounds error from
            ' GetRealPointColor or a CShort overflow, is reported as a message box and leaves the
            ' selection unchanged.
            MsgBox(ex.Message)
        End Try

        ' Stops control from falling into the frame path below once the layer path has run.
        Exit Sub

' Whole-frame path: the same wand steps, run on frame-sized renders with the seed in real
' coordinates.
SelectAreaOn_ImageFrame:


        Dim SelectionBmp_ImageFrameL1 As Bitmap
        Dim SelectionBmp_ImageFrameL2 As Bitmap

        ' The output mask spans the full real size of the active frame.
        Dim WholeLevelSelectArea_Bmp As New Bitmap(PPPImgActiveFrame.ImageRealWidth, PPPImgActiveFrame.ImageRealHeight, PixelFormat.Format24bppRgb)
        ' Both renders cover the whole frame at its real size and differ only in the seventh
        ' argument. L1 becomes the pixel source and L2 the mask argument, matching the
        ' picture/mask pair of the layer path.
        PPPImgActiveFrame.RenderImageIntoBitmap(SelectionBmp_ImageFrameL1, 0, 0, PPPImgActiveFrame.ImageRealWidth, PPPImgActiveFrame.ImageRealHeight, 1, False, False, WandSelectFromBottom, False, "", 0)
        PPPImgActiveFrame.RenderImageIntoBitmap(SelectionBmp_ImageFrameL2, 0, 0, PPPImgActiveFrame.ImageRealWidth, PPPImgActiveFrame.ImageRealHeight, 1, False, True, WandSelectFromBottom, False, "", 0)

        ' The seed colour is read from the L1 render. This path has no Try, so a point outside the
        ' frame makes GetPixel throw to the caller.
        Dim ClPPPSeleccionado As Color = SelectionBmp_ImageFrameL1.GetPixel(WandHit_RealX, WandHit_RealY)
        ' Same channel weighting as the layer path.
        Dim W_ClrPointLevel_BmpFr As Integer = CInt(0.011 * ClPPPSeleccionado.B + 0.813 * ClPPPSeleccionado.G + 0.176 * ClPPPSeleccionado.R)
        Dim ClBmpFunctionsForSelection_BmpFr As ClassBitmapFunctions1
        Dim W_MagicWSelectionRect_BmpFr As Rectangle

        ' Tolerances are set from W_MatchMode exactly as on the layer path. The hue value again
        ' stays at -999 outside hue mode.
        Dim MgkWnd_Tol_Tol_BmpFr As Integer = 0
        Dim MgkWnd_R_R_Tol_BmpFr As Integer = 0
        Dim MgkWnd_G_G_Tol_BmpFr As Integer = 0
        Dim MgkWnd_B_B_Tol_BmpFr As Integer = 0
        Dim MgkWnd_R_G_Tol_BmpFr As Integer = 0
        Dim MgkWai_Hue_Tol_BmpFr As Integer = 0
        Dim MgkWai_Hue_ClrPointToMatch_BmpFr As Integer = -999

        Select Case W_MatchMode
            Case MagiWandMatchMode.Mode_MatchBrightness
                MgkWnd_Tol_Tol_BmpFr = W_Tolerance
            Case MagiWandMatchMode.Mode_MatchRGB
                MgkWnd_R_R_Tol_BmpFr = W_Tolerance
                MgkWnd_G_G_Tol_BmpFr = W_Tolerance
                MgkWnd_B_B_Tol_BmpFr = W_Tolerance
                MgkWnd_R_G_Tol_BmpFr = W_Tolerance
            Case MagiWandMatchMode.Mode_MatchHue
                MgkWai_Hue_Tol_BmpFr = W_Tolerance
                Call GetPointHSL(ClPPPSeleccionado.R, ClPPPSeleccionado.G, ClPPPSeleccionado.B, MgkWai_Hue_ClrPointToMatch_BmpFr, 0, 0, True)
        End Select

        ClBmpFunctionsForSelection_BmpFr = New ClassBitmapFunctions1

        ' The seed is passed in real coordinates unchanged, because the renders start at the frame
        ' origin.
        Select Case W_SelectMethod
            Case MagicWandSelectAreaMethod.SelectArea_MethodNormal
                ClBmpFunctionsForSelection_BmpFr.MagicWandSelectBrightnessLMask(WholeLevelSelectArea_Bmp, SelectionBmp_ImageFrameL1, SelectionBmp_ImageFrameL2, WandHit_RealX, WandHit_RealY, W_ClrPointLevel_BmpFr, MgkWnd_Tol_Tol_BmpFr, ClPPPSeleccionado.R, ClPPPSeleccionado.G, ClPPPSeleccionado.B, MgkWnd_R_R_Tol_BmpFr, MgkWnd_G_G_Tol_BmpFr, MgkWnd_B_B_Tol_BmpFr, MgkWai_Hue_ClrPointToMatch_BmpFr, MgkWai_Hue_Tol_BmpFr, 0, 0)
            Case MagicWandSelectAreaMethod.SelectArea_MethodAllPixels
                ClBmpFunctionsForSelection_BmpFr.MagicWandSelectBrightnessLMaskAll(WholeLevelSelectArea_Bmp, SelectionBmp_ImageFrameL1, SelectionBmp_ImageFrameL2, WandHit_RealX, WandHit_RealY, W_ClrPointLevel_BmpFr, MgkWnd_Tol_Tol_BmpFr, ClPPPSeleccionado.R, ClPPPSeleccionado.G, ClPPPSeleccionado.B, MgkWnd_R_R_Tol_BmpFr, MgkWnd_G_G_Tol_BmpFr, MgkWnd_B_B_Tol_BmpFr, MgkWai_Hue_ClrPointToMatch_BmpFr, MgkWai_Hue_Tol_BmpFr, 0, 0)
            Case MagicWandSelectAreaMethod.SelectArea_SuperWand
                ClBmpFunctionsForSelection_BmpFr.MagicWandSelectBrightnessLMask_RelativeTol_RGB(WholeLevelSelectArea_Bmp, SelectionBmp_ImageFrameL1, SelectionBmp_ImageFrameL2, WandHit_RealX, WandHit_RealY, MgkWnd_R_G_Tol_BmpFr, ClPPPSeleccionado.R, ClPPPSeleccionado.G, ClPPPSeleccionado.B, 0, 0)
        End Select

        ' Here the blur runs directly on the L1 render, which exists only for this call, so no
        ' clone is made first.
        If W_CloseHolesTreshHold > 0 Then
            '' ''' LO MAS PROBABLE ES QUE EXISTAN HUECOS DENTRO DE LA SELECCION, VAMOS A RELLENARLOS JUGANDO CON EL EFECTO DIFUMINADO
            BlurNormalFast(SelectionBmp_ImageFrameL1, W_CloseHolesTreshHold, Nothing, ChannelMask.All_Channels)

            Dim W_SelectAreaBmp_CloseHolesTh_BmpFr As New Bitmap(SelectionBmp_ImageFrameL1.Width, SelectionBmp_ImageFrameL1.Height, PixelFormat.Format24bppRgb)

            Select Case W_SelectMethod
                Case MagicWandSelectAreaMethod.SelectArea_MethodNormal
                    ClBmpFunctionsForSelection_BmpFr.MagicWandSelectBrightnessLMask(W_SelectAreaBmp_CloseHolesTh_BmpFr, SelectionBmp_ImageFrameL1, SelectionBmp_ImageFrameL2, WandHit_RealX, WandHit_RealY, W_ClrPointLevel_BmpFr, MgkWnd_Tol_Tol_BmpFr, ClPPPSeleccionado.R, ClPPPSeleccionado.G, ClPPPSeleccionado.B, MgkWnd_R_R_Tol_BmpFr, MgkWnd_G_G_Tol_BmpFr, MgkWnd_B_B_Tol_BmpFr, MgkWai_Hue_ClrPointToMatch_BmpFr, MgkWai_Hue_Tol_BmpFr, 0, 0)
                Case MagicWandSelectAreaMethod.SelectArea_MethodAllPixels
                    ClBmpFunctionsForSelection_BmpFr.MagicWandSelectBrightnessLMaskAll(W_SelectAreaBmp_CloseHolesTh_BmpFr, SelectionBmp_ImageFrameL1, SelectionBmp_ImageFrameL2, WandHit_RealX, WandHit_RealY, W_ClrPointLevel_BmpFr, MgkWnd_Tol_Tol_BmpFr, ClPPPSeleccionado.R, ClPPPSeleccionado.G, ClPPPSeleccionado.B, MgkWnd_R_R_Tol_BmpFr, MgkWnd_G_G_Tol_BmpFr, MgkWnd_B_B_Tol_BmpFr, MgkWai_Hue_ClrPointToMatch_BmpFr, MgkWai_Hue_Tol_BmpFr, 0, 0)
                Case MagicWandSelectAreaMethod.SelectArea_SuperWand
                    ClBmpFunctionsForSelection_BmpFr.MagicWandSelectBrightnessLMask_RelativeTol_RGB(W_SelectAreaBmp_CloseHolesTh_BmpFr, SelectionBmp_ImageFrameL1, SelectionBmp_ImageFrameL2, WandHit_RealX, WandHit_RealY, MgkWnd_R_G_Tol_BmpFr, ClPPPSeleccionado.R, ClPPPSeleccionado.G, ClPPPSeleccionado.B, 0, 0)
            End Select

            ' Merges the blurred-pass mask into the whole-frame mask. The same 32767-pixel CShort
            ' limit applies, but here an overflow is not caught.
            BitBltHighValueFast(WholeLevelSelectArea_Bmp, W_SelectAreaBmp_CloseHolesTh_BmpFr, 0, 0, CShort(W_SelectAreaBmp_CloseHolesTh_BmpFr.Width), CShort(W_SelectAreaBmp_CloseHolesTh_BmpFr.Height), 0, 0, 0)

        End If

        ' The renders are no longer needed once both wand passes have finished.
        SelectionBmp_ImageFrameL1 = Nothing
        SelectionBmp_ImageFrameL2 = Nothing
        ' A zero-size bounding box again means no area is added.
        W_MagicWSelectionRect_BmpFr = ClBmpFunctionsForSelection_BmpFr.SelectionRectBoundDetect(WholeLevelSelectArea_Bmp)

        If W_MagicWSelectionRect_BmpFr.Width > 0 And W_MagicWSelectionRect_BmpFr.Height > 0 Then

            ' Crops the whole-frame mask to the matched region.
            WholeLevelSelectArea_Bmp = WholeLevelSelectArea_Bmp.Clone(W_MagicWSelectionRect_BmpFr, WholeLevelSelectArea_Bmp.PixelFormat)

            Dim WandCustomImage_As_StyleCommand_BmpFr As New Cls2010Styles(True)
            WandCustomImage_As_StyleCommand_BmpFr.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
            WandCustomImage_As_StyleCommand_BmpFr.StyleCustomImage = WholeLevelSelectArea_Bmp
            WandCustomImage_As_StyleCommand_BmpFr.StyleCustomImageWrapMode = WrapMode.Clamp

            Dim WandCustomImage_As_VecObject_BmpFr As New Cls2010VectorialObject(False)
            ' Builds the object with the same styles and softening settings as the layer path.
            WandCustomImage_As_VecObject_BmpFr.CreateVecBitmap(SelectionVectorialStyle, WandCustomImage_As_StyleCommand_BmpFr, CDbl(WholeLevelSelectArea_Bmp.Width), CDbl(WholeLevelSelectArea_Bmp.Height), W_AntiAlias, CLng(W_FeatherLevel), W_SharpFeather)

            ' The origin is 0 because the mask was taken from the frame itself. Example: crop X 40
            ' with a border of 5 gives a screen left of 35.
            WandCustomImage_As_VecObject_BmpFr.bmScreenLeft = 0 - WandCustomImage_As_VecObject_BmpFr.TotalSurfaceSecurityBorder + W_MagicWSelectionRect_BmpFr.X
            WandCustomImage_As_VecObject_BmpFr.bmScreenTop = 0 - WandCustomImage_As_VecObject_BmpFr.TotalSurfaceSecurityBorder + W_MagicWSelectionRect_BmpFr.Y

            ' Combines the area with the existing selection in SelectMode.
            AddAreaToSelectedAreas(WandCustomImage_As_VecObject_BmpFr, SelectMode, True, True, True)

            WandCustomImage_As_StyleCommand_BmpFr = Nothing
        End If

        ClBmpFunctionsForSelection_BmpFr = Nothing
        WholeLevelSelectArea_Bmp = Nothing

    End Sub
    ''' <summary>
    ''' Returns the colour under a real-coordinate point, taken from the first visible layer there.
    ''' When no layer is hit, it returns fully transparent black (ARGB 0,0,0,0).
    ''' </summary>
    Private Function GetRealPointColor(ByVal PointRealX As Long, ByVal PointRealY As Long) As Color
        ''Busca el color de un punto detectando si esta en un vectorial visible
        ''en caso de no existir recogemos el color de la imagen original

        Dim WandVectorialHitObjIndex As Long
        Dim WandVectorialHitObj As Cls2010VectorialObject

        WandVectorialHitObjIndex = GetFirstVisibleObjectIndex_ViaRealCoards(PointRealX, PointRealY, True)

        If WandVectorialHitObjIndex > 0 Then

            WandVectorialHitObj = PPPImgActiveFrame.GetLayerRef(WandVectorialHitObjIndex)
            ' Delegates to the layer overload, which raises an error if the point falls outside
            ' that layer's bitmap.
            GetRealPointColor = GetRealPointColor(WandVectorialHitObj, PointRealX, PointRealY)

        Else

            GetRealPointColor = Color.FromArgb(0, 0, 0, 0)

        End If

    End Function
    ''' <summary>
    ''' Reads the pixel of l_VObj's picture buffer under a real-coordinate point, after converting
    ''' the point to layer-local coordinates.
    ''' </summary>
    Private Function GetRealPointColor(ByRef l_VObj As Cls2010VectorialObject, ByVal PointRealX As Long, ByVal PointRealY As Long) As Color

        Dim W_SelectArea_LineLeft As Long
        Dim W_SelectArea_LineTop As Long
        ' Example: a point at (30, 40) on a layer at left 10, top 15 reads local pixel (20, 25).
        W_SelectArea_LineLeft = PointRealX - l_VObj.bmScreenLeft
        W_SelectArea_LineTop = PointRealY - l_VObj.bmScreenTop

        Dim W_ReferenceBmp As Bitmap


        ' The local point must satisfy 0 <= x < bmScreenWidth and 0 <= y < bmScreenHeight.
        If (W_SelectArea_LineLeft >= 0 And W_SelectArea_LineTop >= 0 And W_SelectArea_LineLeft < l_VObj.bmScreenWidth And W_SelectArea_LineTop < l_VObj.bmScreenHeight) = True Then

            l_VObj.Get_PicBfr_Pointer(W_ReferenceBmp)

            GetRealPointColor = W_ReferenceBmp.GetPixel(W_SelectArea_LineLeft, W_SelectArea_LineTop)

        Else
            ' Any point outside the layer raises this error instead of returning a colour. The
            ' magic wand relies on its Catch to handle it.
            Err.Raise(-1004001, , -1004001)

        End If

    End Function
    ''' <summary>
    ''' Builds a ClsSelectBitmapBasedAreaAction from the properties, the bitmap and its position,
    ''' then runs it through the command overload. The same command is what the history replays.
    ''' </summary>
    Public Sub SelecBitmapBasedArea(ByVal CustomSelectioInfo As BitmapBasedSelectionToolProperties, ByRef l_SelectedAreaBmp As Bitmap, ByVal SelX As Integer, ByVal SelY As Integer, Optional ByVal SelectMode As SelectAreaMode = SelectAreaMode.StartNewSelection, Optional ByVal AddActionToHistory As Boolean = True)
        Dim L_CustomSelectionInfo As BitmapBasedSelectionToolProperties

        L_CustomSelectionInfo = CustomSelectioInfo

        ' The SelectMode argument replaces whatever SelectionMode the properties held, so the
        ' command carries the requested mode.
        L_CustomSelectionInfo.SelectionMode = SelectMode

        Dim WSelectActionCommand As New ClsSelectBitmapBasedAreaAction

        WSelectActionCommand.SetActionCommand(L_CustomSelectionInfo, l_SelectedAreaBmp, SelX, SelY)

        SelecBitmapBasedArea(WSelectActionCommand, AddActionToHistory)

        WSelectActionCommand = Nothing

    End Sub
    ''' <summary>
    ''' Runs a bitmap-based selection command. Anti-alias, feather, sharp feather, angle and mode
    ''' are read from the command's stored properties, so a replayed command rebuilds the same area.
    ''' </summary>
    Public Sub SelecBitmapBasedArea(ByRef l_ActionCommand As ClsSelectBitmapBasedAreaAction, Optional ByVal AddSelectActionToHistory As Boolean = True)

        Dim SourceSelecMode As SelectAreaMode

        Dim L_SelectAreaAntiAlias As Integer = l_ActionCommand.l_SelectAreaActionInfo.SelectionAntiAlias
        Dim L_SelectionBlurLevel As Integer = l_ActionCommand.l_SelectAreaActionInfo.SelectionFeatherLevel
        Dim L_SharpFeather As Integer = l_ActionCommand.l_SelectAreaActionInfo.SelectionSharpFeather
        Dim L_Angle As Double = l_ActionCommand.l_SelectAreaActionInfo.SelectionAngle

        SourceSelecMode = l_ActionCommand.l_SelectAreaActionInfo.SelectionMode


        Dim l_WandVectorialHitObj As New Cls2010VectorialObject(False)
        Dim l_SelectionVectorialStyle As New Cls2010Styles(True)

        l_SelectionVectorialStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        ' As in the magic wand, black marks a subtracting area and white an adding one.
        If SourceSelecMode = SelectAreaMode.SubFromCurrentSelection Then
            l_SelectionVectorialStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 0, 0, 0)
        Else
            l_SelectionVectorialStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
        End If

        ' The selection shape comes from the command's stored bitmap.
        Dim W_SelectAreaBmp As Bitmap = l_ActionCommand.GetSelectionObjectBitmap

        ' The angle is converted with CLng, which rounds it to a whole number; for example 12.6
        ' becomes 13. The image style is clamped rather than tiled.
        l_WandVectorialHitObj.CreateVecBitmap(l_SelectionVectorialStyle, W_SelectAreaBmp, CLng(W_SelectAreaBmp.Width), CLng(W_SelectAreaBmp.Height), 100, CLng(L_Angle), 0, 0, 0, 0, L_SelectAreaAntiAlias, CLng(L_SelectionBlurLevel), CLng(L_SharpFeather), StyleWarpMode.WM_Clamp)

        ' This object is positioned by x1/y1 from the command. The wand objects are positioned
        ' through bmScreenLeft/bmScreenTop instead.
        l_WandVectorialHitObj.x1 = l_ActionCommand.SelX
        l_WandVectorialHitObj.y1 = l_ActionCommand.SelY

        ' When the new area's angle differs from the selection group's angle and the mode combines
        ' with the existing selection, the group is flattened first. Example: group angle 0, new
        ' area 30, AddTo mode leads to a flatten. StartNewSelection and SelectNone skip this step.
        If l_WandVectorialHitObj.Angle <> PPPSelectedAreas_Group.Angle And SourceSelecMode <> SelectAreaMode.StartNewSelection And SourceSelecMode <> SelectAreaMode.SelectNone Then
            ''DEBE DE PASAR PREVIAMENTE POR UN AJUSTE DEL ANGULO DE SELECION
            FlatSelectionAreaGroup(AddSelectActionToHistory)
        End If

        ' History order matters: the B entry captures the areas before the change, then the area
        ' is added, then the A entry stores the command that produced it.
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select Area", Nothing, False)
        End If
        AddAreaToSelectedAreas(l_WandVectorialHitObj, SourceSelecMode, False, False, True)

        If AddSelectActionToHistory Then
            ''HISTORIAL DE DESHACER REHACER
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Select Area", l_ActionCommand, False)
        End If

        l_SelectionVectorialStyle = Nothing
        l_WandVectorialHitObj = Nothing

    End Sub
    ''' <summary>
    ''' Select-all entry point. It wraps the request in a SelectAll action command so undo/redo can
    ''' replay it through SelectAllArea_ViaAction.
    ''' </summary>
    Public Sub SelectAllArea(Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        Dim WSelectAllCommand As New ClsActionCommand

        WSelectAllCommand.SetActionCommand("SelectAll", "Select All Image Area", GeneralActionTypes.SelectAllArea, ExecuteActionMode.DefAutoExecute, 0)

        SelectAllArea_ViaAction(WSelectAllCommand, AddSelectActionToHistory, RefreshView)

        WSelectAllCommand = Nothing

    End Sub
    Public Sub SelectAllArea_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        Dim WholeImageSelect_As_VecObject As New Cls2010VectorialObject(False)

        Dim WholeImageSelect_As_Style As New Cls2010Styles(True)
        WholeImageSelect_As_Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        WholeImageSelect_As_Style.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)

        ' A white-filled rectangle shape the size of the active frame's real dimensions, placed at
        ' the origin just below.
        WholeImageSelect_As_VecObject.CreateVShape(PPPImgActiveFrame.ImageRealWidth, PPPImgActiveFrame.ImageRealHeight, 0, 100, 0, 100, 100, 1, ShapeDrawStyle.DrawStyle_Rectangle, pathType.Default_Undefined, 0, WholeImageSelect_As_Style, Nothing, 0, DashStyle.Solid, DashCap.Flat)
        WholeImageSelect_As_VecObject.x1 = 0
        WholeImageSelect_As_VecObject.y1 = 0

        If AddSelectActionToHistory Then
            ''HISTORIAL DE DESHACER REHACER
            AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select Area", Nothing, False)
        End If
        ' Always uses StartNewSelection, whatever the current selection holds.
        AddAreaToSelectedAreas(WholeImageSelect_As_VecObject, SelectAreaMode.StartNewSelection, False, False, RefreshView)
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Select Area", l_ActionCommand, False)
        End If

        WholeImageSelect_As_Style = Nothing
        WholeImageSelect_As_VecObject = Nothing

    End Sub
    ''' <summary>
    ''' Select-none entry point. Note the parameter order: RefreshView comes first here, but the
    ''' _ViaAction method takes AddSelectActionToHistory first, and the call below maps them by
    ''' position accordingly.
    ''' </summary>
    Public Sub SelectNoneArea(Optional ByVal RefreshView As Boolean = True, Optional ByVal AddSelectActionToHistory As Boolean = True)
        Dim FullWaitCursor As New ClsHourGlass
        Dim WSelectNoneCommand As New ClsActionCommand
        WSelectNoneCommand.SetActionCommand("SelectNone", "De-Select All Image Area", GeneralActionTypes.SelectNoneArea, ExecuteActionMode.DefAutoExecute, 0)

        SelectNoneArea_ViaAction(WSelectNoneCommand, AddSelectActionToHistory, RefreshView)

        If RefreshView Then
            ' After the area change, also refreshes the whole view when RefreshView is set.
            RefresfALLViewRect(False, True, False, 1)
        End If

        WSelectNoneCommand = Nothing

    End Sub
    Public Sub SelectNoneArea_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        Dim NoneImageSelect_As_VecObject As Cls2010VectorialObject = Nothing

        If AddSelectActionToHistory Then
            ''HISTORIAL DE DESHACER REHACER
            AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select None", Nothing, False)
        End If
        ' Passes no object. The SelectNone mode alone tells AddAreaToSelectedAreas what to do.
        AddAreaToSelectedAreas(NoneImageSelect_As_VecObject, SelectAreaMode.SelectNone, False, False, RefreshView)
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Select None", l_ActionCommand, False)
        End If

    End Sub
    ''' <summary>
    ''' Does nothing when there is no selected area, so no command or history entry is created.
    ''' </summary>
    Public Sub SelectionInvert(Optional ByVal RefreshView As Boolean = True, Optional ByVal AddSelectActionToHistory As Boolean = True)

        If Me.SelectedArea Then
            Dim WSelectionInvertCommand As New ClsActionCommand
            WSelectionInvertCommand.SetActionCommand("SelectionInvert", "Selection Invert", GeneralActionTypes.SelectionInvert, ExecuteActionMode.DefAutoExecute, 0)

            ' Here the wrapper and the _ViaAction method share the same parameter order
            ' (RefreshView, then history).
            SelectionInvert_ViaAction(WSelectionInvertCommand, RefreshView, AddSelectActionToHistory)

            WSelectionInvertCommand = Nothing

        End If

    End Sub
    Public Sub SelectionInvert_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddSelectActionToHistory As Boolean = True)

        ' The same guard is repeated so that replaying the command also does nothing without a
        ' selection.
        If Me.SelectedArea = False Then
            Exit Sub
        End If

        ' Brings SelAreaMsk_RealMaskBuffer and its location up to date before they are read below.
        RefreshSelectedAreaRealMask()

        ' A frame-sized canvas. The real mask is drawn at its stored location, so canvas pixels
        ' map one-to-one onto frame pixels before the negative is taken.
        Dim W_SelectionAreaMsk As Bitmap = New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, PixelFormat.Format24bppRgb)

        Dim Gph_SelectionAreaMskBmpArea As Graphics = Graphics.FromImage(W_SelectionAreaMsk)

        Gph_SelectionAreaMskBmpArea.DrawImage(SelAreaMsk_RealMaskBuffer, SelAreaMsk_RealMaskSizeLocation.X, SelAreaMsk_RealMaskSizeLocation.Y)
        Gph_SelectionAreaMskBmpArea.Dispose()

        Dim ClBmpFunctionPixelChange As New ClassBitmapFunctions1

        ' Inverts the frame-sized mask, so pixels that were outside the selection become the new
        ' selection.
        ClBmpFunctionPixelChange.NegativeBitmap(W_SelectionAreaMsk, 0)

        Dim W_MagicWSelectionRect As Rectangle = ClBmpFunctionPixelChange.SelectionRectBoundDetect(W_SelectionAreaMsk)
        ' If the inverted mask is empty (for example when the whole frame was selected), the step
        ' becomes a select-none. The last history description is then renamed to "Selection
        ' Invert" so undo shows the requested action.
        If W_MagicWSelectionRect.Width > 0 And W_MagicWSelectionRect.Height > 0 Then
            ' Crops the inverted mask to its bounding box, as the magic wand does.
            W_SelectionAreaMsk = W_SelectionAreaMsk.Clone(W_MagicWSelectionRect, W_SelectionAreaMsk.PixelFormat)
        Else
            SelectNoneArea(RefreshView, AddSelectActionToHistory)
            ReSetLastUndoRedoHistoryItemDesctiprion("Selection Invert")
            Exit Sub
        End If

        Dim WSelectAreaImageckStyle As New Cls2010Styles(True)
        WSelectAreaImageckStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        WSelectAreaImageckStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)

        Dim W_SelectionMskStyle As New Cls2010Styles(True)
        W_SelectionMskStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
        W_SelectionMskStyle.StyleCustomImage = W_SelectionAreaMsk
        W_SelectionMskStyle.StyleCustomImageWrapMode = WrapMode.Clamp

        Dim Sel_Bmp_As_VecObject As New Cls2010VectorialObject(False)

        ' The inverted area is built with no anti-alias or feathering. It is placed directly at
        ' the crop offset, with no security-border subtraction.
        Sel_Bmp_As_VecObject.CreateVecBitmap(WSelectAreaImageckStyle, W_SelectionMskStyle, CDbl(W_SelectionAreaMsk.Width), CDbl(W_SelectionAreaMsk.Height), 0, 0, 0)
        Sel_Bmp_As_VecObject.bmScreenLeft = W_MagicWSelectionRect.X
        Sel_Bmp_As_VecObject.bmScreenTop = W_MagicWSelectionRect.Y

        If AddSelectActionToHistory Then
            ''HISTORIAL DE DESHACER REHACER
            AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Selection Invert", Nothing, False)
        End If
        ' The inverted mask replaces the current selection rather than combining with it.
        AddAreaToSelectedAreas(Sel_Bmp_As_VecObject, SelectAreaMode.StartNewSelection, False, False, RefreshView)
        If AddSelectActionToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Selection Invert", l_ActionCommand, False)
        End If

    End Sub
    ''' <summary>
    ''' Entry point for contract, expand, feather or find contour; SelectionAction picks which one,
    ''' defaulting to find contour. Level, default 30, is stored as the command's numeric value, and
    ''' SelectionContractExpandFeatherCountor_ViaAction performs the change.
    ''' </summary>
    Public Sub SelectionContractExpandFeatherCountor(Optional ByVal RefreshView As Boolean = True, Optional ByVal SelectionAction As GeneralActionTypes = GeneralActionTypes.SelectionFindCountor, Optional ByVal Level As Double = 30, Optional ByVal AddSelectActionToHistory As Boolean = True)

        Dim WSelectionOpChangeCommand As New ClsActionCommand
        WSelectionOpChangeCommand.SetActionCommand("SelectionContractExpandFeatherCountor", "Selection Contract/Expand/Feather/Countor", SelectionAction, ExecuteActionMode.DefAutoExecute, Level)
        SelectionContractExpandFeatherCountor_ViaAction(WSelectionOpChangeCommand, RefreshView, AddSelectActionToHistory)
        WSelectionOpChangeCommand = Nothing

    End Sub


End Class
