' Applies raster actions such as colour adjustments, effects, overlays and area clears to
' vectorial objects, and decides beforehand whether the affected objects must first be turned into
' bitmaps. The public overload that takes a RasterActionType checks the style argument and may ask
' the user to confirm rasterizing. It then packs every argument into a ClsRasterActionCommand and
' hands it to another overload. The per-object overload chooses the selection mask and any pattern
' or style buffer, rasterizes the object when needed, and routes the action to the fill, outline
' or mask image by object type and run mode. The read-only properties and helper functions walk
' the selected objects, or the active object when none is selected, to answer the rasterize
' questions that drive the confirmation prompt.
Imports IEvolution2

Imports TelviNix.PosStyleType
Imports TelviNix.Cls2010VObjTextureSize
Imports TelviNix.SelectionObjectType
Imports TelviNix.modGraphicInterfaceAdvancedObjects
Imports TelviNix.GenericFont.clsGenericFont
Imports TelviNix.Cls2010VectorialObject

Imports telviNix.MdlBitmapCombinations
Imports telviNix.MdlBitmapFunctions
Imports telviNix.MdlBitmapGlassEffects
Imports telviNix.MdlBitmapCartoonEffects
Imports telviNix.MdlBitmapPaintboxEffects
Imports telviNix.MdlBitmapPostArtEffects
Imports telviNix.MdlBitmapSpecialLightingEffects
Imports telviNix.MdlBitmapPixelate
Imports telviNix.MdlBitmapDiffuse
Imports telviNix.MdlBitmapKaleidoscope
Imports telviNix.MdlBitmapWav
Imports telviNix.MdlBitmapTwirl

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "PPPImgActiveFrame - ActiveObject"

#End Region

#Region "Selected Area Mask Property"
#End Region


    'Apply a vectorial style to a vectorial object or to a vectorial object level
    Function ApplyRasterAction(ByRef l_VObj As Cls2010VectorialObject, Optional ByVal RefreshView As Boolean = True, Optional ByVal RefreshSelAreaMask As Boolean = False, Optional ByRef l_TextureOrMaskStyle As Object = Nothing, Optional ByVal RasterAction As RasterActionType = RasterActionType.RGB, Optional ByVal OutputBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal OutputOpacity As Integer = 255, Optional ByVal PreviewMode As Boolean = False, Optional ByVal Param1 As Double = 0, Optional ByVal Param2 As Double = 0, Optional ByVal Param3 As Double = 0, Optional ByVal Param4 As Double = 0, Optional ByVal Param5 As Double = 0, Optional ByVal Param6 As Double = 0, Optional ByVal AdditionalAdvancedParams As Object = Nothing, Optional ByVal l_RunCommandMode As RasterActionMode = RasterActionMode.RunActionOnObjectBitmap, Optional ByVal ExtraModeParam1 As Double = 0, Optional ByVal ExtraModeParam2 As Double = 0, Optional ByVal ExtraModeParam3 As Double = 0, Optional ByVal ExtraHQParam As Double = 0) As RGBLut
        ' Offsets start at zero and stay zero unless the object overlaps the selection mask, so
        ' without a selection the action is aligned to the object image's own origin.
        Dim l_SelAreaColorAdjust As New BelviVex.ClassBitmapFunctions1
        Dim L_OffX As Long = 0
        Dim L_OffY As Long = 0
        Dim l_UseSelAreaMask As Boolean = False
        Dim ALlObjectNEEDSRasterize As Boolean = False
        Dim l_selAreaReal As Bitmap
        Dim l_RunModeAction As Boolean = True

        ' An active selection forces use of its mask, and the caller can ask for the real mask to
        ' be rebuilt first. Without the rebuild, a stale SelAreaMsk_RealMaskBuffer from an earlier
        ' selection would be used.
        If SelectedArea = True Then
            If RefreshSelAreaMask Then RefreshSelectedAreaRealMask() 'update mask
            l_UseSelAreaMask = True
        End If

        'Check if raterizeis needed
        If l_RunCommandMode <> RasterActionMode.RunActionOnObjectBitmap Then
            If l_VObj.ObjectType <> type_VectorialBitmap Or (l_VObj.ObjectType = type_VectorialBitmap And l_VObj.ObjectHaveAlphaMask = True) Then
                ALlObjectNEEDSRasterize = True
            End If
        End If

        'Check Rasterize bypass for overlay object action
        If (RasterAction = RasterActionType.ObjectOverlay Or RasterAction = RasterActionType.ObjectMASKOverlay) Then
            If l_VObj.ObjectType = type_VectorialBitmap Then
                ALlObjectNEEDSRasterize = l_VObj.ObjectNeedRasterizeBeforeRasterChange
            Else
                ALlObjectNEEDSRasterize = True
            End If
        End If

        If SelectedArea = True And (l_RunCommandMode = RasterActionMode.RunActionOnObjectMask Or l_RunCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask) Then l_UseSelAreaMask = True

        ' The selection mask is used only when the object is visible and its screen rectangle
        ' overlaps the mask rectangle on both axes, with edges touching counting as overlap. In
        ' every other case the object is processed without a mask.
        If l_UseSelAreaMask = True And l_VObj.Visible = True And l_VObj.bmScreenLeft <= SelAreaMsk_RealMaskSizeLocation.Right And l_VObj.bmScreenRight >= SelAreaMsk_RealMaskSizeLocation.Left And l_VObj.bmScreenTop <= SelAreaMsk_RealMaskSizeLocation.Bottom And l_VObj.bmScreenBottom >= SelAreaMsk_RealMaskSizeLocation.Top Then
            ' In the masked path the object is always rasterized, whatever ALlObjectNEEDSRasterize
            ' says, so the image being edited matches its screen pixels.
            RasterizeObject(l_VObj, False, True)  'Rasterize
            ' This holds a reference to the shared mask buffer, not a copy, which is why the
            ' Dispose at the end is gated on a style being supplied.
            l_selAreaReal = SelAreaMsk_RealMaskBuffer
            ' The offset places the mask relative to the object's surface, including its security
            ' border. For example, mask X = 100, bmScreenLeft = 120 and TotalSurfaceSecurityBorder
            ' = 5 give L_OffX = 0 - (100 - 120 - 5) = 25.
            L_OffX = 0 - (SelAreaMsk_RealMaskSizeLocation.X - l_VObj.bmScreenLeft - l_VObj.TotalSurfaceSecurityBorder)
            L_OffY = 0 - (SelAreaMsk_RealMaskSizeLocation.Y - l_VObj.bmScreenTop - l_VObj.TotalSurfaceSecurityBorder)
        Else
            'Salva TYBMP2DrawMaskBuffer E MSK nell'Area Grafica
            If ALlObjectNEEDSRasterize = True Then
                RasterizeObject(l_VObj, False, True)  'Rasterize
            End If
            ' With no usable mask the object is rasterized only if required, and its raster
            ' effects are preset with default interpolation.
            l_VObj.Preset_VObjRasterEffects(False, Drawing2D.InterpolationMode.Default)
        End If

        'adjust object overlay to surface
        If (RasterAction = RasterActionType.ObjectOverlay Or RasterAction = RasterActionType.ObjectMASKOverlay) Then
            ' Overlay positions arrive in screen coordinates and are shifted into the object's
            ' surface coordinates. For example, Param1 = 300, bmScreenLeft = 120 and border = 5
            ' give 300 - 120 - 5 = 175.
            Param1 = Param1 - l_VObj.bmScreenLeft - l_VObj.TotalSurfaceSecurityBorder
            Param2 = Param2 - l_VObj.bmScreenTop - l_VObj.TotalSurfaceSecurityBorder
        End If

        ' A supplied pattern or style becomes the action's shape: it is painted into a fresh
        ' bitmap that replaces any mask reference taken above.
        If Not l_TextureOrMaskStyle Is Nothing Then
            Dim l_vectorStyler As New Cls2010Styles(True)

            ' The pattern is cloned before use so the caller's object is never modified. It is
            ' applied only when it carries an image; an imageless pattern leaves the styler at its
            ' default.
            If TypeOf l_TextureOrMaskStyle Is Cls2010PatternTexture Then
                Dim l_Pattern_TextureCopy As New Cls2010PatternTexture

                CType(l_TextureOrMaskStyle, Cls2010PatternTexture).ClonePattenTextureTo(l_Pattern_TextureCopy)

                If l_Pattern_TextureCopy.lImage IsNot Nothing Then
                    l_vectorStyler.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Pattern
                    l_Pattern_TextureCopy.ClonePattenTextureTo(l_vectorStyler.PosStyle_Pattern)
                End If
            End If
            ' A Cls2010Styles argument is cloned over the styler. If both type checks could match,
            ' this clone would run after the pattern setup and override it.
            If TypeOf l_TextureOrMaskStyle Is Cls2010Styles Then
                CType(l_TextureOrMaskStyle, Cls2010Styles).CloneStyleTo(l_vectorStyler)
            End If

            ' The buffer is sized to the selection mask when one exists, otherwise to the object's
            ' screen size. It is 24bpp, so it holds no alpha channel.
            If SelAreaMsk_RealMaskBuffer Is Nothing Then
                l_selAreaReal = New Bitmap(l_VObj.bmScreenWidth, l_VObj.bmScreenHeight, Imaging.PixelFormat.Format24bppRgb)
            Else
                l_selAreaReal = New Bitmap(SelAreaMsk_RealMaskBuffer.Width, SelAreaMsk_RealMaskBuffer.Height, Imaging.PixelFormat.Format24bppRgb)
            End If

            ' The style is stretched over the whole buffer from its origin.
            l_vectorStyler.SetPosStyler_Style_To_Bitmap(l_selAreaReal, 0, 0, l_selAreaReal.Width, l_selAreaReal.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default, False)

            ' With a selection mask present, the painted style is combined with that mask, so the
            ' action is limited by both the style and the selection.
            If SelAreaMsk_RealMaskBuffer IsNot Nothing Then BitBltBlueChLowValueFast(l_selAreaReal, SelAreaMsk_RealMaskBuffer)
        End If

        ' With a selection active but no mask buffer, because the object is outside the selection
        ' and no style was given, no action, render or refresh happens. The function then returns
        ' its default value.
        If (SelectedArea = True And l_selAreaReal IsNot Nothing) Or SelectedArea = False Then
            'Apply Adjusts

            Select Case l_VObj.ObjectType
                Case type_VectorialBitmap
                    'Nothing here - 3/04/2013
                Case type_Shape
                    ' Outlined shapes, whether outline only or filled and outlined, have their
                    ' outline image processed here, before the run-mode step below.
                    If l_VObj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined Or l_VObj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Then
                        ApplyRasterAction = ApplyRasterAction(l_VObj.ShapeOutlineStyle.StyleCustomImage, l_selAreaReal, L_OffX, L_OffY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                    End If
                    ' Shapes with a fill continue to the run-mode step, so filled-and-outlined
                    ' shapes get two passes. Outline-only shapes stop after the outline pass.
                    If l_VObj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled Or l_VObj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Then
                        'None
                    Else
                        l_RunModeAction = False
                    End If
                Case Else
                    'None
            End Select

            ' The return value is reassigned by each call, so when several images are processed
            ' the result comes from the last call made.
            If l_RunModeAction = True Then
                Select Case l_RunCommandMode
                    Case RasterActionMode.RunActionOnObjectBitmap
                        'RunActionOnObjectBitmap (default value)
                        ApplyRasterAction = ApplyRasterAction(l_VObj.FillStyle.StyleCustomImage, l_selAreaReal, L_OffX, L_OffY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)

                    Case RasterActionMode.RunActionOnObjectMask
                        ' Objects without a mask style are left unchanged in mask mode, and the
                        ' result keeps whatever an earlier outline pass returned.
                        If Not l_VObj.VectBitmapMaskStyle Is Nothing Then
                            ' Clearing an area on the mask passes Nothing in place of
                            ' AdditionalAdvancedParams, so advanced parameters meant for the
                            ' content never reach the mask.
                            If RasterAction = RasterActionType.ClearBitmapArea Then
                                ApplyRasterAction = ApplyRasterAction(l_VObj.VectBitmapMaskStyle.StyleCustomImage, l_selAreaReal, L_OffX, L_OffY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, Param5, Param6, Nothing, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                            Else
                                ApplyRasterAction = ApplyRasterAction(l_VObj.VectBitmapMaskStyle.StyleCustomImage, l_selAreaReal, L_OffX, L_OffY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                            End If
                        End If

                    Case RasterActionMode.RunActionOnObjectBitmapANDMask

                        ' The combined overlay action is split into two steps: a content overlay
                        ' on the fill image, then a mask overlay on the mask image. Both steps use
                        ' the same parameters and offsets.
                        If RasterAction = RasterActionType.ObjectBOTHContentAndMaskOverlay Then
                            'Apply ObjectBitmap first
                            ApplyRasterAction = ApplyRasterAction(l_VObj.FillStyle.StyleCustomImage, l_selAreaReal, L_OffX, L_OffY, RasterActionType.ObjectOverlay, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)

                            'apply mask
                            If Not l_VObj.VectBitmapMaskStyle Is Nothing Then
                                ApplyRasterAction = ApplyRasterAction(l_VObj.VectBitmapMaskStyle.StyleCustomImage, l_selAreaReal, L_OffX, L_OffY, RasterActionType.ObjectMASKOverlay, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                            End If

                        Else
                            ' Every other action runs on the fill image first and then on the
                            ' mask. The mask pass uses the same Nothing-for-ClearBitmapArea rule
                            ' as the mask-only mode.
                            ApplyRasterAction = ApplyRasterAction(l_VObj.FillStyle.StyleCustomImage, l_selAreaReal, L_OffX, L_OffY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                            'Then the Mask
                            If Not l_VObj.VectBitmapMaskStyle Is Nothing Then
                                If RasterAction = RasterActionType.ClearBitmapArea Then
                                    ApplyRasterAction = ApplyRasterAction(l_VObj.VectBitmapMaskStyle.StyleCustomImage, l_selAreaReal, L_OffX, L_OffY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, Param5, Param6, Nothing, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                                Else
                                    ApplyRasterAction = ApplyRasterAction(l_VObj.VectBitmapMaskStyle.StyleCustomImage, l_selAreaReal, L_OffX, L_OffY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                                End If
                            End If
                        End If

                    Case RasterActionMode.RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseRunOnBitmap
                        ' When the mask is locked, the action falls back to the fill image. When
                        ' it is unlocked, it goes to the mask only.
                        If l_VObj.MaskLockMode = MaskLockOptions.MaskIs_Locked Then
                            ApplyRasterAction = ApplyRasterAction(l_VObj.FillStyle.StyleCustomImage, l_selAreaReal, L_OffX, L_OffY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                        Else
                            If Not l_VObj.VectBitmapMaskStyle Is Nothing Then
                                If RasterAction = RasterActionType.ClearBitmapArea Then
                                    ApplyRasterAction = ApplyRasterAction(l_VObj.VectBitmapMaskStyle.StyleCustomImage, l_selAreaReal, L_OffX, L_OffY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, Param5, Param6, Nothing, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                                Else
                                    ApplyRasterAction = ApplyRasterAction(l_VObj.VectBitmapMaskStyle.StyleCustomImage, l_selAreaReal, L_OffX, L_OffY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                                End If
                            Else
                                'Nothing to do..
                            End If
                        End If

                    Case RasterActionMode.RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseDoNothing

                        ' Same as the previous mode, except a locked mask means nothing is changed
                        ' at all and the result keeps its earlier or default value.
                        If l_VObj.MaskLockMode = MaskLockOptions.MaskIs_Locked Then
                            'nothing to do..
                        Else
                            If Not l_VObj.VectBitmapMaskStyle Is Nothing Then
                                If RasterAction = RasterActionType.ClearBitmapArea Then
                                    ApplyRasterAction = ApplyRasterAction(l_VObj.VectBitmapMaskStyle.StyleCustomImage, l_selAreaReal, L_OffX, L_OffY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, Param5, Param6, Nothing, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                                Else
                                    ApplyRasterAction = ApplyRasterAction(l_VObj.VectBitmapMaskStyle.StyleCustomImage, l_selAreaReal, L_OffX, L_OffY, RasterAction, OutputBlendMode, OutputOpacity, PreviewMode, Param1, Param2, Param3, Param4, Param5, Param6, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)
                                End If
                            End If
                        End If

                    Case Else
                        'nothing here
                End Select
            End If

            ' The object's inner buffers are re-rendered after the change so the display and any
            ' later composition see the edited images. This runs even when no run-mode branch
            ' changed anything.
            l_VObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderState_Rendered, True, Nothing, False, False, False)


            ' The control-level field l_CommonActionsFullViewRefreshMode chooses between
            ' refreshing the whole view and refreshing only this object's rectangle.
            If RefreshView = True Then
                If l_CommonActionsFullViewRefreshMode = True Then
                    RefresfALLViewRect(False, True, False, 1)
                Else
                    RefresfPartOfViewRect_RefreshObjectRect(l_VObj, True, 0)
                End If
            End If
        End If

        ' Only a bitmap created in the style branch is disposed. When no style is given,
        ' l_selAreaReal may point at the shared SelAreaMsk_RealMaskBuffer, which must stay alive.
        If Not l_TextureOrMaskStyle Is Nothing AndAlso l_selAreaReal IsNot Nothing Then l_selAreaReal.Dispose()
    End Function

    ReadOnly Property ShowRaterizeAlert() As Boolean
        Get
            ' This is True only while a selection area exists. Without a selection it always stays
            ' False, even for vector objects.
            Dim l_SelectedObjectNumber As Integer
            Dim l_gVObj As Cls2010VectorialObject
            ShowRaterizeAlert = False

            If SelectedArea = True Then
                If ObjectSelected = True Then
                    l_SelectedObjectNumber = 0
                    ' GetNextSelectedObject moves the index forward and returns each selected
                    ' object in turn. The loop stops at the first non-bitmap or masked bitmap
                    ' whose rasterize flag is set.
                    While GetNextSelectedObject(l_SelectedObjectNumber, l_gVObj)
                        If l_gVObj.ObjectType <> type_VectorialBitmap Or (l_gVObj.ObjectType = type_VectorialBitmap And l_gVObj.ObjectHaveAlphaMask = True) Then
                            If l_gVObj.ObjectNeedRasterizeBeforeRasterChange = True Then
                                ShowRaterizeAlert = True
                                Exit While
                            End If
                        End If
                    End While
                Else
                    ' With nothing selected, only the active object is checked. Here a masked
                    ' bitmap does not count, unlike in the loop above.
                    If PPPImgActiveFrame_ActiveObject.ObjectType <> type_VectorialBitmap Then
                        ShowRaterizeAlert = PPPImgActiveFrame_ActiveObject.ObjectNeedRasterizeBeforeRasterChange
                    End If
                End If
            End If
        End Get
    End Property

    ReadOnly Property SelectedObjectsContainsVectorialObjects() As Boolean
        Get
            ' Masked bitmaps are not counted as vectorial here, whereas
            ' ActiveFrameContainsVectorialObjects does count them.
            Dim l_SelectedObjectNumber As Integer
            Dim l_gVObj As Cls2010VectorialObject
            SelectedObjectsContainsVectorialObjects = False

            'Controlla tutti gli Oggetti Selezionati
            If ObjectSelected = True Then
                l_SelectedObjectNumber = 0
                While GetNextSelectedObject(l_SelectedObjectNumber, l_gVObj)
                    If l_gVObj.ObjectType <> type_VectorialBitmap Then
                        SelectedObjectsContainsVectorialObjects = True
                        Exit While
                    End If
                End While
            Else
                ' With no selected objects, the answer depends only on the active object's type.
                If PPPImgActiveFrame_ActiveObject.ObjectType <> type_VectorialBitmap Then
                    SelectedObjectsContainsVectorialObjects = True
                End If
            End If
        End Get
    End Property

    ReadOnly Property ActiveFrameContainsVectorialObjects() As Boolean
        Get
            ' Layers are indexed from 1 to ImageObjectsCount inclusive. A frame with no objects
            ' returns False.
            Dim L As Long
            Dim l_gVObj As Cls2010VectorialObject
            ActiveFrameContainsVectorialObjects = False

            For L = 1 To ImageObjectsCount
                l_gVObj = GetLayerVObjRef(L)
                ' Non-bitmap objects and bitmaps carrying an alpha mask both count, and the first
                ' match ends the scan.
                If l_gVObj.ObjectType <> type_VectorialBitmap Or (l_gVObj.ObjectType = type_VectorialBitmap And l_gVObj.ObjectHaveAlphaMask = True) Then
                    ActiveFrameContainsVectorialObjects = True
                    Exit For
                End If
            Next
        End Get
    End Property

    Function DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction(ByVal l_RasterCommandMode As RasterActionMode) As Boolean
        DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction = False

        ' The four modes that may act on content delegate to the read-only property defined below.
        ' That property checks each object's rasterize flag when a selection exists, and otherwise
        ' checks only for filled-and-outlined shapes.
        If l_RasterCommandMode = RasterActionMode.RunActionOnObjectBitmap Or l_RasterCommandMode = RasterActionMode.RunActionOnObjectBitmapANDMask Or l_RasterCommandMode = RasterActionMode.RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseRunOnBitmap Or l_RasterCommandMode = RasterActionMode.RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseDoNothing Then
            DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction = DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction_OLD29042014
        Else
            'IF RasterActionMode = RasterActionMode.RunActionOnObjectMask the whole object is always transformed
            DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction = (SelectedObjectsContainsVectorialObjects Or SelectedArea)
        End If
    End Function

    ''' <summary>
    ''' Only the two overlay actions are inspected, matching the rasterize bypass in the per-object
    ''' overload. Every other action type returns False so callers fall back to the general check.
    ''' </summary>
    Function DoesSelectedOrActiceObjectsNeedsRasterizeBefore_SPECIFIC_RaterAction(ByVal l_RasterCommandType As RasterActionType) As Boolean
        Dim l_SelectedObjectNumber As Integer
        Dim l_gVObj As Cls2010VectorialObject


        DoesSelectedOrActiceObjectsNeedsRasterizeBefore_SPECIFIC_RaterAction = False


        Select Case l_RasterCommandType
            Case RasterActionType.ObjectOverlay, RasterActionType.ObjectMASKOverlay '(Bypass Rasterize)
                ' Selected objects are scanned until one reports
                ' ObjectNeedRasterizeBeforeRasterChange. With none selected, the active object's
                ' flag is returned directly.
                If ObjectSelected = True Then
                    l_SelectedObjectNumber = 0
                    While GetNextSelectedObject(l_SelectedObjectNumber, l_gVObj)
                        If l_gVObj.ObjectNeedRasterizeBeforeRasterChange = True Then
                            DoesSelectedOrActiceObjectsNeedsRasterizeBefore_SPECIFIC_RaterAction = True
                            Exit While
                        End If
                    End While
                Else
                    DoesSelectedOrActiceObjectsNeedsRasterizeBefore_SPECIFIC_RaterAction = PPPImgActiveFrame_ActiveObject.ObjectNeedRasterizeBeforeRasterChange
                End If

            Case Else
                'run as normal..
        End Select
    End Function

    ReadOnly Property DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction_OLD29042014() As Boolean
        Get
            Dim l_SelectedObjectNumber As Integer
            Dim l_gVObj As Cls2010VectorialObject

            DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction_OLD29042014 = False

            ' With a selection, any object whose rasterize flag is set forces rasterizing, because
            ' the masked path of the per-object overload always rasterizes.
            If SelectedArea = True Then
                If ObjectSelected = True Then
                    l_SelectedObjectNumber = 0
                    While GetNextSelectedObject(l_SelectedObjectNumber, l_gVObj)
                        If l_gVObj.ObjectNeedRasterizeBeforeRasterChange = True Then
                            DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction_OLD29042014 = True
                            Exit While
                        End If
                    End While
                Else
                    DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction_OLD29042014 = PPPImgActiveFrame_ActiveObject.ObjectNeedRasterizeBeforeRasterChange
                End If
            Else
                ' Without a selection, only filled-and-outlined shapes require rasterizing. They
                ' are the only case where both the outline and the fill images get edited.
                If ObjectSelected = True Then
                    l_SelectedObjectNumber = 0
                    While GetNextSelectedObject(l_SelectedObjectNumber, l_gVObj)
                        If l_gVObj.ObjectType = type_Shape And l_gVObj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Then
                            DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction_OLD29042014 = True
                            Exit While
                        End If
                    End While
                Else
                    If PPPImgActiveFrame_ActiveObject.ObjectType = type_Shape And PPPImgActiveFrame_ActiveObject.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Then
                        DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction_OLD29042014 = True
                    End If
                End If
            End If
        End Get
    End Property

    'IMPLEMENTA LE RICHIESTE DI DISPLAY DI THE PPP CONTROL
    Function ApplyRasterAction(ByVal RatsreAction As RasterActionType, Optional ByVal AddSelectActionToHistory As Boolean = False, Optional ByVal ActionHistoryDescription As String = "", Optional ByVal RefreshSelAreaMask As Boolean = True, Optional ByRef l_TextureOrMaskStyle As Object = Nothing, Optional ByVal OutputBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal PreviewMode As Boolean = False, Optional ByVal OutputOpacity As Integer = 255, Optional ByVal Param1 As Double = 0, Optional ByVal Param2 As Double = 0, Optional ByVal Param3 As Double = 0, Optional ByVal Param4 As Double = 0, Optional ByVal Param5 As Double = 0, Optional ByVal Param6 As Double = 0, Optional ByVal l_RunCommandMode As RasterActionMode = RasterActionMode.RunActionOnObjectBitmap, Optional ByRef AdditionalAdvancedParams As Object = Nothing, Optional ByVal ShowRaterizeMessageAlert As Boolean = True, Optional ByVal RefreshView As Boolean = True, Optional ByVal ExtraModeParam1 As Double = 0, Optional ByVal ExtraModeParam2 As Double = 0, Optional ByVal ExtraModeParam3 As Double = 0, Optional ByVal ExtraHQParam As Double = 0) As RGBLut
        ' The command object carries all action parameters to the overload that takes a
        ' ClsRasterActionCommand. It also receives the history, preview and refresh flags.
        Dim l_ActionCommand As ClsRasterActionCommand

        ' A non-null style must be a Cls2010PatternTexture or a Cls2010Styles. Anything else
        ' raises error -10000 before any prompt or change.
        If (Not l_TextureOrMaskStyle Is Nothing) AndAlso (Not TypeOf l_TextureOrMaskStyle Is Cls2010PatternTexture) And (Not TypeOf l_TextureOrMaskStyle Is Cls2010Styles) Then
            Err.Raise(-10000, "CtlPPPImager.ApplyRasterAction Error: TypeOf l_TextureOrMaskStyle Is Invalid")
        Else
            ' Callers that have already confirmed, or that run silently, pass False to skip both
            ' prompts.
            If ShowRaterizeMessageAlert = True Then
                'Io Chiedo Conferma
                If l_RunCommandMode = RasterActionMode.RunActionOnObjectBitmap Then
                    ' In bitmap mode, the prompt appears when ShowRaterizeAlert is True, or when
                    ' an overlay action targets a selection that contains non-bitmap objects.
                    If ShowRaterizeAlert = True Or ((RatsreAction = RasterActionType.ObjectOverlay Or RatsreAction = RasterActionType.ObjectMASKOverlay) And SelectedObjectsContainsVectorialObjects = True) Then
                        If MsgBox("The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                            ' Declining redraws the whole view and exits, so nothing is rasterized
                            ' or changed, and the function returns its default value.
                            RefresfALLViewRect(False, True, False, 1)
                            Exit Function    'Aborto l'Operazione
                        End If
                    End If
                Else
                    'L_RunCommandMode <> RunActionOnObjectBitmap
                    If SelectedObjectsContainsVectorialObjects = True Then
                        If MsgBox("The item(s) you are trying to edit is a vector object(s). In order to perform this edit operation the item(s) has to be converted to a raster bitmap. Do you wish to continue?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                            RefresfALLViewRect(False, True, False, 1)
                            Exit Function    'Aborto l'Operazione
                        End If
                    End If
                End If
            End If

            l_ActionCommand = New ClsRasterActionCommand()

            ' The overload's parameter order differs from the command's, so arguments are
            ' re-ordered here. Keep the two lists matched when adding a parameter.
            l_ActionCommand.SetActionCommand(RatsreAction, l_TextureOrMaskStyle, OutputBlendMode, OutputOpacity, Param1, Param2, Param3, Param4, Param5, Param6, l_RunCommandMode, AdditionalAdvancedParams, ExtraModeParam1, ExtraModeParam2, ExtraModeParam3, ExtraHQParam)

            ApplyRasterAction = ApplyRasterAction(l_ActionCommand, AddSelectActionToHistory, ActionHistoryDescription, RefreshSelAreaMask, PreviewMode, RefreshView)

            ' The command is released after the call, so its lifetime ends with this request.
            l_ActionCommand = Nothing
        End If
    End Function
End Class
