' Turns a magic-wand click, given in real image coordinates, into a mask bitmap of matching pixels
' and wraps that mask in a new vectorial bitmap object. GetMagicWandOrFloodFillSelectArea hands
' the object back through a ByRef parameter and returns whether anything was selected.
' MagicWand_SelectArea_07072014 reads the same settings from an action command and merges the
' result into the control's selected areas, recording history before and after. Both methods scan
' one of two sources. The first is a single layer's own picture and mask buffers, when the hit
' falls on a suitable layer. Otherwise they scan a whole-frame render, with the composite flag set
' in the active-or-selected-layers mode. In either case the tolerance is routed into brightness,
' RGB or hue parameters, the mask is bounded and cropped, and the object is offset by its security
' border.
Imports System.Drawing.Imaging
Imports System.Math
Imports IEvolution2
Imports BelviVex
Imports System.Windows.Forms.VisualStyles

Partial Public Class CtlPPPImager
    Inherits UserControl


#Region "Member Variables"

#End Region

#Region "I/O"



#Region "Magic Wand / Flood Fill Selection"


    ''' <summary>
    ''' Magic Wand Command Get Selection Area
    ''' </summary>
    Public Function GetMagicWandOrFloodFillSelectArea(ByVal W_MatchMode As MagiWandMatchMode, ByVal W_Tolerance As Integer, ByVal W_CloseHolesTreshHold As Integer, ByVal W_SelectAreaBy As MagicWandSelectAreaMode, ByVal W_SelectMethod As MagicWandSelectAreaMethod, ByVal W_AntiAlias As Integer, ByVal W_FeatherLevel As Integer, ByVal W_SharpFeather As Long, ByVal W_SelectOnlyContour As Boolean, ByVal WandHit_RealX As Long, ByVal WandHit_RealY As Long, ByRef l_FillStyle As Cls2010Styles, ByRef p_RetSelectedAreaObj As Cls2010VectorialObject, Optional ByVal AutoCropArea As Boolean = True, Optional ByRef ScanRetValue As Long = 0) As Boolean

        ' Return value. It becomes True only after a non-empty selection object has been assigned
        ' to p_RetSelectedAreaObj. Every other path returns False, including an exception caught
        ' in the layer branch.
        Dim d As Boolean = False

        Dim PPPHourGlass As New ClsHourGlass

        ' Passed to RenderImageIntoBitmap in the full-frame path. It is set True only in the
        ' SelectArea_ByActiveOrSelectedLayers mode.
        Dim UseComposite As Boolean = False

        ' The single layer to scan. While it stays Nothing, control falls through to the
        ' full-frame path below.
        Dim TmpVobjRef As Cls2010VectorialObject = Nothing

        ' An area-by value not listed here returns False at once, without scanning or rendering
        ' anything.
        Select Case W_SelectAreaBy
            Case Is = MagicWandSelectAreaMode.SelectArea_ActiveLayer

                Dim tActiveLayerIndex = GetFirstVisibleObjectIndex_ViaRealCoards(WandHit_RealX, WandHit_RealY, True)

                ' An index of zero or less means no visible object lies under the hit point, so
                ' the whole frame is scanned instead.
                If tActiveLayerIndex > 0 Then

                    TmpVobjRef = Me.PPPImgActiveFrame.GetLayerRef(tActiveLayerIndex)

                    ' Side effect: the found layer becomes the active object only when nothing is
                    ' selected. An existing selection is left as it is.
                    If Me.SelectedObjectsCount = 0 Then Me.SetActiveObject(TmpVobjRef, True, True)

                End If

            Case Is = MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers

                ' With two or more selected objects no single layer is chosen, and the whole frame
                ' is rendered with the composite flag set.
                If SelectedObjectsCount > 1 And W_SelectAreaBy = MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers Then
                    UseComposite = True
                    GoTo SkipMagicWandSelect
                End If

                Dim tActiveLayerIndex As Long = Me.GetSelectedObjectIndex_ViaRealCoards(WandHit_RealX, WandHit_RealY, False)

                If tActiveLayerIndex > 0 Then
                    ' The Long index is boxed with CObj, so the collection lookup uses it as an
                    ' object key.
                    TmpVobjRef = DirectCast(Me.PPPSelectedObjectsClc.Item(CObj(tActiveLayerIndex)), Cls2010VectorialObject)
                ElseIf Me.GetIfPointIsOverActiveObject_ViaRealCoards(WandHit_RealX, WandHit_RealY, False) Then
                    TmpVobjRef = Me.ActiveVObjRef
                End If

            Case Is = MagicWandSelectAreaMode.SelectArea_WholePictureLayer

                GoTo SkipMagicWandSelect

            Case Else

                Return d

        End Select

        If Not TmpVobjRef Is Nothing Then

            If W_SelectAreaBy = MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers Then

                ' A candidate that is neither flagged Selected nor the active object is not
                ' scanned alone; the composite frame render is used instead.
                If (Not TmpVobjRef.Selected) And Not TmpVobjRef Is Me.ActiveVObjRef Then
                    UseComposite = True
                    GoTo SkipMagicWandSelect
                End If

            End If

            ' Any exception in the layer scan is shown in a message box and swallowed, and the
            ' method then returns d as it stands.
            Try

                ' The seed colour comes from the layer itself at the real coordinates, not from
                ' the rendered frame.
                Dim PrevPointColorIn As Color = GetRealPointColor(TmpVobjRef, WandHit_RealX, WandHit_RealY)

                Dim PicBfr As System.Drawing.Bitmap = Nothing
                ' The layer's picture and mask bitmaps arrive through ByRef arguments. The picture
                ' is disposed below only when it has been replaced by a blurred clone.
                TmpVobjRef.Get_PicBfr_Pointer(PicBfr)

                Dim MskBfr As System.Drawing.Bitmap = Nothing
                TmpVobjRef.Get_MskBfr_Pointer(MskBfr)

                Dim SelectAreaBfrIn As Bitmap
                ' The mask has the size of the layer picture, not of the frame, and the scan
                ' routines write the selection into it.
                SelectAreaBfrIn = New Bitmap(CInt(PicBfr.Width), CInt(PicBfr.Height), Imaging.PixelFormat.Format24bppRgb)

                Dim TolBrignessIn As Integer
                ' Seed brightness weights G most heavily. The weights sum to 1.0, so the result
                ' stays within 0..255. Example: R=100, G=200, B=50 gives 17.6 + 162.6 + 0.55 =
                ' 180.75, which rounds to 181.
                TolBrignessIn = CInt(0.011 * PrevPointColorIn.B + 0.813 * PrevPointColorIn.G + 0.176 * PrevPointColorIn.R)

                Dim TolLevelIn As Integer = 0

                Dim TolRGB_RIn As Integer = 0
                Dim TolRGB_GIn As Integer = 0
                Dim TolRGB_BIn As Integer = 0

                Dim TolRGBA_AIn As Integer = 0

                Dim TolHue_BrignessIn As Integer = 0

                ' Stays -999 unless the hue branch passes it to GetPointHSL.
                Dim PrevPointHueIn As Integer = -999

                ' Only one group of tolerances receives W_Tolerance and the rest stay 0. With a
                ' tolerance of 30 in RGB mode, R, G, B and A get 30 while level and hue stay 0. A
                ' match mode not listed here leaves every tolerance at 0.
                Select Case W_MatchMode
                    Case Is = MagiWandMatchMode.Mode_MatchBrightness
                        TolLevelIn = W_Tolerance
                    Case Is = MagiWandMatchMode.Mode_MatchRGB
                        TolRGB_RIn = W_Tolerance : TolRGB_GIn = W_Tolerance : TolRGB_BIn = W_Tolerance : TolRGBA_AIn = W_Tolerance
                    Case Is = MagiWandMatchMode.Mode_MatchHue
                        TolHue_BrignessIn = W_Tolerance
                        GetPointHSL(CULng(PrevPointColorIn.R), CULng(PrevPointColorIn.G), CULng(PrevPointColorIn.B), PrevPointHueIn, 0, 0, True)
                End Select

                ' Converts frame coordinates to layer-bitmap coordinates. Example: a hit at
                ' (250,140) on a layer whose screen origin is (200,100) gives (50,40).
                Dim ImgPntX As Long = WandHit_RealX - TmpVobjRef.bmScreenLeft
                Dim ImgPntY As Long = WandHit_RealY - TmpVobjRef.bmScreenTop

                ' A hit outside the layer's screen bounds skips the scan, and the method returns
                ' False without trying the whole frame.
                If (ImgPntX >= 0 And ImgPntY >= 0 And ImgPntX < TmpVobjRef.bmScreenWidth And ImgPntY < TmpVobjRef.bmScreenHeight) Then

                    Dim BiFn1In As New BelviVex.ClassBitmapFunctions1
                    ' The blur runs on a clone so that the layer's own picture buffer is not
                    ' altered. The clone replaces PicBfr until it is disposed after the contour
                    ' step.
                    If W_CloseHolesTreshHold > 0 Then PicBfr = CType(PicBfr.Clone(), Bitmap) : BlurNormalFast(PicBfr, W_CloseHolesTreshHold, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)

                    ' Coordinates and tolerances are narrowed with CShort, which throws on values
                    ' above 32767; here that lands in the Catch. The SuperWand routine receives
                    ' only TolRGBA_AIn, so it gets a nonzero tolerance only in RGB match mode.
                    Select Case W_SelectMethod

                        Case Is = MagicWandSelectAreaMethod.SelectArea_MethodNormal
                            ScanRetValue = BiFn1In.MagicWandSelectBrightnessLMask(SelectAreaBfrIn, PicBfr, MskBfr, CShort(ImgPntX), CShort(ImgPntY), CShort(TolBrignessIn), CShort(TolLevelIn), PrevPointColorIn.R, PrevPointColorIn.G, PrevPointColorIn.B, TolRGB_RIn, TolRGB_GIn, TolRGB_BIn, PrevPointHueIn, TolHue_BrignessIn, CShort(0), CShort(0))

                        Case Is = MagicWandSelectAreaMethod.SelectArea_MethodAllPixels
                            ScanRetValue = BiFn1In.MagicWandSelectBrightnessLMaskAll(SelectAreaBfrIn, PicBfr, MskBfr, CShort(ImgPntX), CShort(ImgPntY), CShort(TolBrignessIn), CShort(TolLevelIn), PrevPointColorIn.R, PrevPointColorIn.G, PrevPointColorIn.B, TolRGB_RIn, TolRGB_GIn, TolRGB_BIn, PrevPointHueIn, TolHue_BrignessIn, CShort(0), CShort(0))

                        Case Is = MagicWandSelectAreaMethod.SelectArea_SuperWand
                            ScanRetValue = BiFn1In.MagicWandSelectBrightnessLMask_RelativeTol_RGB(SelectAreaBfrIn, PicBfr, MskBfr, CShort(ImgPntX), CShort(ImgPntY), CShort(TolRGBA_AIn), PrevPointColorIn.R, PrevPointColorIn.G, PrevPointColorIn.B, CShort(0), CShort(0))

                    End Select

                    ' Contour step: ApplyIEvMagicWand runs on the picture, which may be the
                    ' blurred clone, at one third of the larger of the level and alpha tolerances.
                    ' For example, 30 becomes 10, while hue mode gives 0. Its bitmap is then
                    ' combined into the mask at the returned position.
                    If W_SelectOnlyContour = True Then
                        Dim BufferIEvMwPosIn As Point
                        Dim BufferIEvMwIn As Bitmap = ApplyIEvMagicWand(ImgPntX, ImgPntY, PicBfr, BufferIEvMwPosIn, CInt(Max(TolLevelIn, TolRGBA_AIn) / 3), True)
                        BiFn1In.BitBltHighValue(SelectAreaBfrIn, BufferIEvMwIn, CShort(BufferIEvMwPosIn.X), CShort(BufferIEvMwPosIn.Y), CShort(BufferIEvMwIn.Width), CShort(BufferIEvMwIn.Height), CShort(0), CShort(0))
                        BufferIEvMwIn.Dispose() : BufferIEvMwIn = Nothing
                    End If
                    ' Disposes only the blurred clone. It has to come after the contour step,
                    ' which still reads PicBfr.
                    If W_CloseHolesTreshHold > 0 Then PicBfr.Dispose()

                    ' A zero width or height means no pixel was selected, so nothing is built and
                    ' the method returns False.
                    Dim SelectRectangleBoundIn As Rectangle = BiFn1In.SelectionRectBoundDetect(SelectAreaBfrIn)

                    If SelectRectangleBoundIn.Width > 0 And SelectRectangleBoundIn.Height > 0 Then

                        If AutoCropArea Then

                            ' Cropping keeps only the bounding rectangle, so the offset of that
                            ' rectangle has to be added when the object is positioned below.
                            SelectAreaBfrIn = SelectAreaBfrIn.Clone(SelectRectangleBoundIn, SelectAreaBfrIn.PixelFormat)

                        End If

                        ' The mask becomes a custom-image style. The Clamp wrap mode keeps the
                        ' image from tiling beyond its edges.
                        Dim NewStyleIn As New Cls2010Styles(True)
                        NewStyleIn.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
                        NewStyleIn.StyleCustomImage = SelectAreaBfrIn
                        NewStyleIn.StyleCustomImageWrapMode = System.Drawing.Drawing2D.WrapMode.Clamp

                        Dim FinalSelectionObjIn As New Cls2010VectorialObject(False)
                        ' The vectorial bitmap takes the mask's pixel size and is filled with the
                        ' caller's l_FillStyle. The anti-alias and feather settings pass straight
                        ' through.
                        FinalSelectionObjIn.CreateVecBitmap(l_FillStyle, NewStyleIn, CDbl(SelectAreaBfrIn.Width), CDbl(SelectAreaBfrIn.Height), W_AntiAlias, W_FeatherLevel, W_SharpFeather)

                        If AutoCropArea Then
                            ' Position = layer origin + crop offset - TotalSurfaceSecurityBorder.
                            ' Example: layer left 200, crop X 15 and border 4 give 211.
                            FinalSelectionObjIn.bmScreenLeft = TmpVobjRef.bmScreenLeft - (FinalSelectionObjIn.TotalSurfaceSecurityBorder) + SelectRectangleBoundIn.X
                            FinalSelectionObjIn.bmScreenTop = TmpVobjRef.bmScreenTop - (FinalSelectionObjIn.TotalSurfaceSecurityBorder) + SelectRectangleBoundIn.Y
                        Else
                            ' Uncropped, the mask spans the whole layer buffer, so only the layer
                            ' origin and the border apply.
                            FinalSelectionObjIn.bmScreenLeft = TmpVobjRef.bmScreenLeft - (FinalSelectionObjIn.TotalSurfaceSecurityBorder)
                            FinalSelectionObjIn.bmScreenTop = TmpVobjRef.bmScreenTop - (FinalSelectionObjIn.TotalSurfaceSecurityBorder)
                        End If

                        ' When nothing is selected the ByRef result is left untouched, so callers
                        ' must check the return value before using it.
                        p_RetSelectedAreaObj = FinalSelectionObjIn

                        d = True

                        NewStyleIn = Nothing

                    End If

                    BiFn1In = Nothing : SelectAreaBfrIn = Nothing

                End If

            Catch ex As Exception

                MsgBox(ex.Message)

            End Try

            Return d

        End If

        ' Reached when no layer was found under the hit. In active-or-selected mode the frame
        ' render becomes composite, while active-layer mode renders it without the composite flag.
        If W_SelectAreaBy = MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers Then UseComposite = True

SkipMagicWandSelect:

        Dim SelectAreaBfr As Bitmap

        ' In this path the mask covers the whole frame in real pixels, so the hit coordinates can
        ' be used directly as the seed.
        SelectAreaBfr = New Bitmap(CInt(Me.PPPImgActiveFrame.ImageRealWidth), CInt(Me.PPPImgActiveFrame.ImageRealHeight), Imaging.PixelFormat.Format24bppRgb)

        'Lets Make a Virtual Buffer at normal Zoom for PicBoxBfr/VirBfr and for MskBoxBfr/VirMskBfr Where the Magic Wand Hit

        Dim PicBoxBfr, MskBoxBfr As Bitmap

        ' The two renders differ in a single flag and produce a picture and a mask of identical
        ' size. Both are returned through the ByRef first argument.
        Me.PPPImgActiveFrame.RenderImageIntoBitmap(PicBoxBfr, 0, 0, Me.PPPImgActiveFrame.ImageRealWidth, Me.PPPImgActiveFrame.ImageRealHeight, 1, False, False, UseComposite, False, "", 0)

        Me.PPPImgActiveFrame.RenderImageIntoBitmap(MskBoxBfr, 0, 0, Me.PPPImgActiveFrame.ImageRealWidth, Me.PPPImgActiveFrame.ImageRealHeight, 1, False, True, UseComposite, False, "", 0)

        ' GetPixel throws for coordinates outside the render. There is no Try in this path, so
        ' that exception reaches the caller.
        Dim PrevPointColor As Color = PicBoxBfr.GetPixel(WandHit_RealX, WandHit_RealY)

        Dim TolBrigness As Integer
        TolBrigness = CInt(0.011 * PrevPointColor.B + 0.813 * PrevPointColor.G + 0.176 * PrevPointColor.R)

        Dim TolLevel As Integer = 0

        Dim TolRGB_R As Integer = 0
        Dim TolRGB_G As Integer = 0
        Dim TolRGB_B As Integer = 0

        Dim TolRGBA_A As Integer = 0

        Dim TolHue_Brigness As Integer = 0

        Dim PrevPointHue As Integer = -999

        Select Case W_MatchMode
            Case Is = MagiWandMatchMode.Mode_MatchBrightness
                TolLevel = W_Tolerance
            Case Is = MagiWandMatchMode.Mode_MatchRGB
                TolRGB_R = W_Tolerance : TolRGB_G = W_Tolerance : TolRGB_B = W_Tolerance : TolRGBA_A = W_Tolerance
            Case Is = MagiWandMatchMode.Mode_MatchHue
                TolHue_Brigness = W_Tolerance
                GetPointHSL(CULng(PrevPointColor.R), CULng(PrevPointColor.G), CULng(PrevPointColor.B), PrevPointHue, 0, 0, True)
        End Select

        Dim BiFn1 As New BelviVex.ClassBitmapFunctions1

        ' The blur is applied in place, since the rendered buffer is temporary and is disposed
        ' below.
        If W_CloseHolesTreshHold > 0 Then BlurNormalFast(PicBoxBfr, W_CloseHolesTreshHold, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)

        ' As in the layer branch, CShort limits the frame coordinates to 32767, and SuperWand uses
        ' only the RGB-mode tolerance.
        Select Case W_SelectMethod

            Case Is = MagicWandSelectAreaMethod.SelectArea_MethodNormal
                ScanRetValue = BiFn1.MagicWandSelectBrightnessLMask(SelectAreaBfr, PicBoxBfr, MskBoxBfr, CShort(WandHit_RealX), CShort(WandHit_RealY), CShort(TolBrigness), CShort(TolLevel), PrevPointColor.R, PrevPointColor.G, PrevPointColor.B, TolRGB_R, TolRGB_G, TolRGB_B, PrevPointHue, TolHue_Brigness, CShort(0), CShort(0))

            Case Is = MagicWandSelectAreaMethod.SelectArea_MethodAllPixels
                ScanRetValue = BiFn1.MagicWandSelectBrightnessLMaskAll(SelectAreaBfr, PicBoxBfr, MskBoxBfr, CShort(WandHit_RealX), CShort(WandHit_RealY), CShort(TolBrigness), CShort(TolLevel), PrevPointColor.R, PrevPointColor.G, PrevPointColor.B, TolRGB_R, TolRGB_G, TolRGB_B, PrevPointHue, TolHue_Brigness, CShort(0), CShort(0))

            Case Is = MagicWandSelectAreaMethod.SelectArea_SuperWand
                ScanRetValue = BiFn1.MagicWandSelectBrightnessLMask_RelativeTol_RGB(SelectAreaBfr, PicBoxBfr, MskBoxBfr, CShort(WandHit_RealX), CShort(WandHit_RealY), CShort(TolRGBA_A), PrevPointColor.R, PrevPointColor.G, PrevPointColor.B, CShort(0), CShort(0))

        End Select

        If W_SelectOnlyContour = True Then
            Dim BufferIEvMwPos As Point
            ' Same contour step as in the layer branch, but here it is seeded with frame
            ' coordinates on the rendered picture.
            Dim BufferIEvMw As Bitmap = ApplyIEvMagicWand(WandHit_RealX, WandHit_RealY, PicBoxBfr, BufferIEvMwPos, CInt(Max(TolLevel, TolRGBA_A) / 3), True)
            BiFn1.BitBltHighValue(SelectAreaBfr, BufferIEvMw, CShort(BufferIEvMwPos.X), CShort(BufferIEvMwPos.Y), CShort(BufferIEvMw.Width), CShort(BufferIEvMw.Height), CShort(0), CShort(0))
            BufferIEvMw.Dispose() : BufferIEvMw = Nothing
        End If

        ' Both renders are disposed only after the scan and the contour step, which are the last
        ' readers.
        PicBoxBfr.Dispose() : MskBoxBfr.Dispose() : PicBoxBfr = Nothing : MskBoxBfr = Nothing


        Dim SelectRectangleBound As Rectangle = BiFn1.SelectionRectBoundDetect(SelectAreaBfr)

        If SelectRectangleBound.Width > 0 And SelectRectangleBound.Height > 0 Then


            If AutoCropArea Then

                SelectAreaBfr = SelectAreaBfr.Clone(SelectRectangleBound, SelectAreaBfr.PixelFormat)

            End If


            Dim NewStyle As New Cls2010Styles(True)
            NewStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
            NewStyle.StyleCustomImage = SelectAreaBfr
            NewStyle.StyleCustomImageWrapMode = System.Drawing.Drawing2D.WrapMode.Clamp


            Dim FinalSelectionObj As New Cls2010VectorialObject(False)
            FinalSelectionObj.CreateVecBitmap(l_FillStyle, NewStyle, CDbl(SelectAreaBfr.Width), CDbl(SelectAreaBfr.Height), W_AntiAlias, W_FeatherLevel, W_SharpFeather)


            If AutoCropArea Then
                ' The origin is the frame's 0,0, so only the crop offset and the border apply.
                ' Example: crop X 120 with border 4 gives 116.
                FinalSelectionObj.bmScreenLeft = 0 - (FinalSelectionObj.TotalSurfaceSecurityBorder) + SelectRectangleBound.X
                FinalSelectionObj.bmScreenTop = 0 - (FinalSelectionObj.TotalSurfaceSecurityBorder) + SelectRectangleBound.Y
            Else
                FinalSelectionObj.bmScreenLeft = 0 - (FinalSelectionObj.TotalSurfaceSecurityBorder)
                FinalSelectionObj.bmScreenTop = 0 - (FinalSelectionObj.TotalSurfaceSecurityBorder)
            End If

            p_RetSelectedAreaObj = FinalSelectionObj

            d = True

            NewStyle = Nothing

        End If

        BiFn1 = Nothing : SelectAreaBfr = Nothing

        Return d

    End Function


    ''' <summary>
    ''' Applies a magic-wand click stored in an action command directly to the control's selected
    ''' areas instead of returning an object. It follows the same source choice as
    ''' GetMagicWandOrFloodFillSelectArea, but always crops, ignores scan return values and uses its
    ''' own contour method. With history enabled, it adds a before-entry at the start and an
    ''' after-entry at EndMagicWandSelect.
    ''' </summary>
    Public Sub MagicWand_SelectArea_07072014(ByRef l_ActionCommand As ClsMagicWandSelectAreaAction, Optional ByVal AddSelectActionToHistory As Boolean = True)

        ' Runs first, before the before-change history entry is recorded.
        FlatSelectionAreaGroup(AddSelectActionToHistory)

        If AddSelectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select Area", Nothing, False)

        Dim W_MatchMode As MagiWandMatchMode = l_ActionCommand.MagicWand_Properties.WandMatchMode

        Dim W_Tolerance As Integer = l_ActionCommand.MagicWand_Properties.WandTolerance
        Dim W_CloseHolesTreshHold As Integer = l_ActionCommand.MagicWand_Properties.WandCloseHolesTreshHold

        Dim W_SelectAreaBy As MagicWandSelectAreaMode = l_ActionCommand.MagicWand_Properties.WandSelectAreaBy
        Dim W_SelectMethod As MagicWandSelectAreaMethod = l_ActionCommand.MagicWand_Properties.WandSelectMethod

        Dim W_AntiAlias As Integer = l_ActionCommand.MagicWand_Properties.WandAntiAlias
        Dim W_FeatherLevel As Integer = l_ActionCommand.MagicWand_Properties.WandFeatherLevel
        Dim W_SharpFeather As Long = l_ActionCommand.MagicWand_Properties.WandSharpFeather

        Dim W_SelectOnlyContour As Boolean = l_ActionCommand.MagicWand_Properties.WandSelectContourOnly

        ' The selection mode decides both the fill colour below and how AddAreaToSelectedAreas
        ' combines the new area.
        Dim W_SelMode As SelectAreaMode = l_ActionCommand.W_SelMode

        Dim WandHit_RealX As Long = l_ActionCommand.WHit_RealX
        Dim WandHit_RealY As Long = l_ActionCommand.WHit_RealY


        Dim PPPHourGlass As New ClsHourGlass

        Dim UseComposite As Boolean = False

        ' Subtracting uses an opaque black fill, and every other mode uses opaque white. This is
        ' the colour the selection object is filled with.
        Dim MagicWand_FillStyle As New Cls2010Styles(True)
        MagicWand_FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        If W_SelMode = SelectAreaMode.SubFromCurrentSelection Then
            MagicWand_FillStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 0, 0, 0)
        Else
            MagicWand_FillStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
        End If

        Dim TmpVobjRef As Cls2010VectorialObject = Nothing

        Select Case W_SelectAreaBy
            Case Is = MagicWandSelectAreaMode.SelectArea_ActiveLayer

                Dim tActiveLayerIndex = GetFirstVisibleObjectIndex_ViaRealCoards(WandHit_RealX, WandHit_RealY, True)

                If tActiveLayerIndex > 0 Then

                    TmpVobjRef = Me.PPPImgActiveFrame.GetLayerRef(tActiveLayerIndex)

                    If Me.SelectedObjectsCount = 0 Then Me.SetActiveObject(TmpVobjRef, True, True)

                End If

            Case Is = MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers

                ' Same rule as in GetMagicWandOrFloodFillSelectArea: several selected objects send
                ' the scan to a composite frame render.
                If SelectedObjectsCount > 1 And W_SelectAreaBy = MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers Then
                    UseComposite = True
                    GoTo SkipMagicWandSelect
                End If

                Dim tActiveLayerIndex As Long = Me.GetSelectedObjectIndex_ViaRealCoards(WandHit_RealX, WandHit_RealY, False)

                If tActiveLayerIndex > 0 Then
                    TmpVobjRef = DirectCast(Me.PPPSelectedObjectsClc.Item(CObj(tActiveLayerIndex)), Cls2010VectorialObject)
                ElseIf Me.GetIfPointIsOverActiveObject_ViaRealCoards(WandHit_RealX, WandHit_RealY, False) Then
                    TmpVobjRef = Me.ActiveVObjRef
                End If

            Case Is = MagicWandSelectAreaMode.SelectArea_WholePictureLayer

                GoTo SkipMagicWandSelect

            Case Else

                ' An unknown area mode jumps to the end, so the after-change history entry is
                ' still written even though nothing changed.
                GoTo EndMagicWandSelect

        End Select

        If Not TmpVobjRef Is Nothing Then

            If W_SelectAreaBy = MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers Then

                ' A layer that is neither selected nor active falls back to the composite frame
                ' render.
                If (Not TmpVobjRef.Selected) And Not TmpVobjRef Is Me.ActiveVObjRef Then
                    UseComposite = True
                    GoTo SkipMagicWandSelect
                End If

            End If

            ' Exceptions are shown and swallowed. Control then continues to EndMagicWandSelect, so
            ' the history entry is still written.
            Try

                Dim PrevPointColorIn As Color = GetRealPointColor(TmpVobjRef, WandHit_RealX, WandHit_RealY)

                Dim PicBfr As System.Drawing.Bitmap = Nothing
                TmpVobjRef.Get_PicBfr_Pointer(PicBfr)

                Dim MskBfr As System.Drawing.Bitmap = Nothing
                TmpVobjRef.Get_MskBfr_Pointer(MskBfr)

                Dim SelectAreaBfrIn As Bitmap
                SelectAreaBfrIn = New Bitmap(CInt(PicBfr.Width), CInt(PicBfr.Height), Imaging.PixelFormat.Format24bppRgb)

                Dim TolBrignessIn As Integer
                TolBrignessIn = CInt(0.011 * PrevPointColorIn.B + 0.813 * PrevPointColorIn.G + 0.176 * PrevPointColorIn.R)

                Dim TolLevelIn As Integer = 0

                Dim TolRGB_RIn As Integer = 0
                Dim TolRGB_GIn As Integer = 0
                Dim TolRGB_BIn As Integer = 0

                Dim TolRGBA_AIn As Integer = 0

                Dim TolHue_BrignessIn As Integer = 0

                Dim PrevPointHueIn As Integer = -999

                Select Case W_MatchMode
                    Case Is = MagiWandMatchMode.Mode_MatchBrightness
                        TolLevelIn = W_Tolerance
                    Case Is = MagiWandMatchMode.Mode_MatchRGB
                        TolRGB_RIn = W_Tolerance : TolRGB_GIn = W_Tolerance : TolRGB_BIn = W_Tolerance : TolRGBA_AIn = W_Tolerance
                    Case Is = MagiWandMatchMode.Mode_MatchHue
                        TolHue_BrignessIn = W_Tolerance
                        GetPointHSL(CULng(PrevPointColorIn.R), CULng(PrevPointColorIn.G), CULng(PrevPointColorIn.B), PrevPointHueIn, 0, 0, True)
                End Select

                Dim ImgPntX As Long = WandHit_RealX - TmpVobjRef.bmScreenLeft
                Dim ImgPntY As Long = WandHit_RealY - TmpVobjRef.bmScreenTop

                ' A hit outside the layer's bounds adds no area, and the whole frame is not tried.
                If (ImgPntX >= 0 And ImgPntY >= 0 And ImgPntX < TmpVobjRef.bmScreenWidth And ImgPntY < TmpVobjRef.bmScreenHeight) Then

                    Dim BiFn1In As New BelviVex.ClassBitmapFunctions1
                    ' The blur runs on a clone that is disposed right after the scan, because the
                    ' contour method here does not read PicBfr.
                    If W_CloseHolesTreshHold > 0 Then PicBfr = CType(PicBfr.Clone(), Bitmap) : BlurNormalFast(PicBfr, W_CloseHolesTreshHold, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)

                    Select Case W_SelectMethod

                        Case Is = MagicWandSelectAreaMethod.SelectArea_MethodNormal
                            BiFn1In.MagicWandSelectBrightnessLMask(SelectAreaBfrIn, PicBfr, MskBfr, CShort(ImgPntX), CShort(ImgPntY), CShort(TolBrignessIn), CShort(TolLevelIn), PrevPointColorIn.R, PrevPointColorIn.G, PrevPointColorIn.B, TolRGB_RIn, TolRGB_GIn, TolRGB_BIn, PrevPointHueIn, TolHue_BrignessIn, CShort(0), CShort(0))

                        Case Is = MagicWandSelectAreaMethod.SelectArea_MethodAllPixels
                            BiFn1In.MagicWandSelectBrightnessLMaskAll(SelectAreaBfrIn, PicBfr, MskBfr, CShort(ImgPntX), CShort(ImgPntY), CShort(TolBrignessIn), CShort(TolLevelIn), PrevPointColorIn.R, PrevPointColorIn.G, PrevPointColorIn.B, TolRGB_RIn, TolRGB_GIn, TolRGB_BIn, PrevPointHueIn, TolHue_BrignessIn, CShort(0), CShort(0))

                        Case Is = MagicWandSelectAreaMethod.SelectArea_SuperWand
                            BiFn1In.MagicWandSelectBrightnessLMask_RelativeTol_RGB(SelectAreaBfrIn, PicBfr, MskBfr, CShort(ImgPntX), CShort(ImgPntY), CShort(TolRGBA_AIn), PrevPointColorIn.R, PrevPointColorIn.G, PrevPointColorIn.B, CShort(0), CShort(0))

                    End Select

                    If W_CloseHolesTreshHold > 0 Then PicBfr.Dispose()

                    ' Contour method: a copy of the mask gets a one-pixel black frame, the mask is
                    ' cleared and rescanned from corner (0,0) of that copy with every tolerance at
                    ' zero, and the result is inverted.
                    If W_SelectOnlyContour Then
                        Dim TmpBmpIn As Bitmap = DirectCast(SelectAreaBfrIn.Clone, Bitmap)
                        With Graphics.FromImage(TmpBmpIn)
                            .DrawRectangle(Pens.Black, 0, 0, TmpBmpIn.Width - 1, TmpBmpIn.Height - 1)
                            .Dispose()
                        End With
                        BiFn1In.ClearBitmap(SelectAreaBfrIn)
                        BiFn1In.MagicWandSelectBrightnessLMask(SelectAreaBfrIn, TmpBmpIn, MskBfr, CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0))
                        TmpBmpIn.Dispose() : TmpBmpIn = Nothing
                        BiFn1In.NegativeBitmap(SelectAreaBfrIn)
                    End If

                    Dim W_SelectRectangleBoundIn As Rectangle = BiFn1In.SelectionRectBoundDetect(SelectAreaBfrIn)


                    If W_SelectRectangleBoundIn.Width > 0 And W_SelectRectangleBoundIn.Height > 0 Then


                        ' Always cropped in this method. The full-size mask is disposed at once,
                        ' so only the cropped copy, now held by the style, survives.
                        Dim CroppedAreaBfrIn As Bitmap = SelectAreaBfrIn.Clone(W_SelectRectangleBoundIn, SelectAreaBfrIn.PixelFormat)
                        SelectAreaBfrIn.Dispose()
                        SelectAreaBfrIn = CroppedAreaBfrIn


                        Dim NewStyleIn As New Cls2010Styles(True)
                        NewStyleIn.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
                        NewStyleIn.StyleCustomImage = SelectAreaBfrIn
                        NewStyleIn.StyleCustomImageWrapMode = System.Drawing.Drawing2D.WrapMode.Clamp

                        Dim FinalSelectionObjIn As New Cls2010VectorialObject(False)
                        FinalSelectionObjIn.CreateVecBitmap(MagicWand_FillStyle, NewStyleIn, CDbl(SelectAreaBfrIn.Width), CDbl(SelectAreaBfrIn.Height), W_AntiAlias, W_FeatherLevel, W_SharpFeather)

                        ' Layer origin plus crop offset minus the security border, the same
                        ' placement as the auto-crop case in GetMagicWandOrFloodFillSelectArea.
                        FinalSelectionObjIn.bmScreenLeft = TmpVobjRef.bmScreenLeft - (FinalSelectionObjIn.TotalSurfaceSecurityBorder) + W_SelectRectangleBoundIn.X
                        FinalSelectionObjIn.bmScreenTop = TmpVobjRef.bmScreenTop - (FinalSelectionObjIn.TotalSurfaceSecurityBorder) + W_SelectRectangleBoundIn.Y


                        ' The new area is merged with the existing selection according to
                        ' W_SelMode, which adds to it or subtracts from it.
                        AddAreaToSelectedAreas(FinalSelectionObjIn, W_SelMode, False, False, True)

                        NewStyleIn = Nothing

                    End If

                    BiFn1In = Nothing : SelectAreaBfrIn = Nothing

                End If

            Catch ex As Exception

                MsgBox(ex.Message)

            End Try

            ' The layer branch always ends here, even after a miss or a caught exception, and
            ' never falls through to the frame render.
            GoTo EndMagicWandSelect

        End If

        ' Reached when no layer was found. In active-or-selected mode the frame render becomes
        ' composite.
        If W_SelectAreaBy = MagicWandSelectAreaMode.SelectArea_ByActiveOrSelectedLayers Then UseComposite = True

SkipMagicWandSelect:

        Dim SelectAreaBfr As Bitmap

        SelectAreaBfr = New Bitmap(CInt(Me.PPPImgActiveFrame.ImageRealWidth), CInt(Me.PPPImgActiveFrame.ImageRealHeight), Imaging.PixelFormat.Format24bppRgb)

        'Lets Make a Virtual Buffer at normal Zoom for PicBoxBfr/VirBfr and for MskBoxBfr/VirMskBfr Where the Magic Wand Hit

        Dim PicBoxBfr, MskBoxBfr As Bitmap

        Me.PPPImgActiveFrame.RenderImageIntoBitmap(PicBoxBfr, 0, 0, Me.PPPImgActiveFrame.ImageRealWidth, Me.PPPImgActiveFrame.ImageRealHeight, 1, False, False, UseComposite, False, "", 0)

        Me.PPPImgActiveFrame.RenderImageIntoBitmap(MskBoxBfr, 0, 0, Me.PPPImgActiveFrame.ImageRealWidth, Me.PPPImgActiveFrame.ImageRealHeight, 1, False, True, UseComposite, False, "", 0)

        ' There is no Try in this path, so a hit outside the frame makes GetPixel throw to the
        ' caller, and no after-change history entry is written.
        Dim PrevPointColor As Color = PicBoxBfr.GetPixel(WandHit_RealX, WandHit_RealY)

        Dim TolBrigness As Integer
        TolBrigness = CInt(0.011 * PrevPointColor.B + 0.813 * PrevPointColor.G + 0.176 * PrevPointColor.R)

        Dim TolLevel As Integer = 0

        Dim TolRGB_R As Integer = 0
        Dim TolRGB_G As Integer = 0
        Dim TolRGB_B As Integer = 0

        Dim TolRGBA_A As Integer = 0

        Dim TolHue_Brigness As Integer = 0

        Dim PrevPointHue As Integer = -999

        Select Case W_MatchMode
            Case Is = MagiWandMatchMode.Mode_MatchBrightness
                TolLevel = W_Tolerance
            Case Is = MagiWandMatchMode.Mode_MatchRGB
                TolRGB_R = W_Tolerance : TolRGB_G = W_Tolerance : TolRGB_B = W_Tolerance : TolRGBA_A = W_Tolerance
            Case Is = MagiWandMatchMode.Mode_MatchHue
                TolHue_Brigness = W_Tolerance
                GetPointHSL(CULng(PrevPointColor.R), CULng(PrevPointColor.G), CULng(PrevPointColor.B), PrevPointHue, 0, 0, True)
        End Select

        Dim BiFn1 As New BelviVex.ClassBitmapFunctions1

        If W_CloseHolesTreshHold > 0 Then BlurNormalFast(PicBoxBfr, W_CloseHolesTreshHold, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)

        Select Case W_SelectMethod

            Case Is = MagicWandSelectAreaMethod.SelectArea_MethodNormal
                BiFn1.MagicWandSelectBrightnessLMask(SelectAreaBfr, PicBoxBfr, MskBoxBfr, CShort(WandHit_RealX), CShort(WandHit_RealY), CShort(TolBrigness), CShort(TolLevel), PrevPointColor.R, PrevPointColor.G, PrevPointColor.B, TolRGB_R, TolRGB_G, TolRGB_B, PrevPointHue, TolHue_Brigness, CShort(0), CShort(0))

            Case Is = MagicWandSelectAreaMethod.SelectArea_MethodAllPixels
                BiFn1.MagicWandSelectBrightnessLMaskAll(SelectAreaBfr, PicBoxBfr, MskBoxBfr, CShort(WandHit_RealX), CShort(WandHit_RealY), CShort(TolBrigness), CShort(TolLevel), PrevPointColor.R, PrevPointColor.G, PrevPointColor.B, TolRGB_R, TolRGB_G, TolRGB_B, PrevPointHue, TolHue_Brigness, CShort(0), CShort(0))

            Case Is = MagicWandSelectAreaMethod.SelectArea_SuperWand
                BiFn1.MagicWandSelectBrightnessLMask_RelativeTol_RGB(SelectAreaBfr, PicBoxBfr, MskBoxBfr, CShort(WandHit_RealX), CShort(WandHit_RealY), CShort(TolRGBA_A), PrevPointColor.R, PrevPointColor.G, PrevPointColor.B, CShort(0), CShort(0))

        End Select

        ' From here on MskBoxBfr is Nothing, which is the mask argument the contour rescan below
        ' receives.
        PicBoxBfr = Nothing : MskBoxBfr = Nothing

        ' The same frame, zero-tolerance corner rescan and inversion as in the layer branch,
        ' applied to the frame-sized mask.
        If W_SelectOnlyContour Then
            Dim TmpBmp As Bitmap = DirectCast(SelectAreaBfr.Clone, Bitmap)
            With Graphics.FromImage(TmpBmp)
                .DrawRectangle(Pens.Black, 0, 0, TmpBmp.Width - 1, TmpBmp.Height - 1)
                .Dispose()
            End With
            BiFn1.ClearBitmap(SelectAreaBfr)
            BiFn1.MagicWandSelectBrightnessLMask(SelectAreaBfr, TmpBmp, MskBoxBfr, CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0), CShort(0))
            TmpBmp.Dispose() : TmpBmp = Nothing
            BiFn1.NegativeBitmap(SelectAreaBfr)
        End If

        Dim W_SelectRectangleBound As Rectangle = BiFn1.SelectionRectBoundDetect(SelectAreaBfr)

        If W_SelectRectangleBound.Width > 0 And W_SelectRectangleBound.Height > 0 Then


            ' Always cropped. The result's origin is the crop offset in frame coordinates.
            SelectAreaBfr = SelectAreaBfr.Clone(W_SelectRectangleBound, SelectAreaBfr.PixelFormat)


            Dim NewStyle As New Cls2010Styles(True)
            NewStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
            NewStyle.StyleCustomImage = SelectAreaBfr
            NewStyle.StyleCustomImageWrapMode = System.Drawing.Drawing2D.WrapMode.Clamp


            Dim FinalSelectionObj As New Cls2010VectorialObject(False)
            FinalSelectionObj.CreateVecBitmap(MagicWand_FillStyle, NewStyle, CDbl(SelectAreaBfr.Width), CDbl(SelectAreaBfr.Height), W_AntiAlias, W_FeatherLevel, W_SharpFeather)


            FinalSelectionObj.bmScreenLeft = 0 - (FinalSelectionObj.TotalSurfaceSecurityBorder) + W_SelectRectangleBound.X
            FinalSelectionObj.bmScreenTop = 0 - (FinalSelectionObj.TotalSurfaceSecurityBorder) + W_SelectRectangleBound.Y


            ' Merged into the current selection using the fill colour chosen from W_SelMode.
            AddAreaToSelectedAreas(FinalSelectionObj, W_SelMode, False, False, True)

            NewStyle = Nothing

        End If

        BiFn1 = Nothing : SelectAreaBfr = Nothing

EndMagicWandSelect:

        ' Every path except an unhandled exception in the frame branch ends here. The action
        ' command is stored with the after-change entry.
        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Select Area", l_ActionCommand, False)

    End Sub

#End Region


#Region "Rectangle Ellipsis Gradient Selection"


#End Region


#End Region

End Class
