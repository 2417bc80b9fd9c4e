' Declares the public contract of an image-editing user control and implements its brush-painting
' path. The contract covers the delegates for the events it raises, the enums for tools, modes and
' mouse actions, and the structures that carry selection and magic-wand settings. A brush stroke
' flows through three steps. ResetBrushesSaveToHistoryRect runs when the stroke starts, and
' UpdateBrushesSaveToHistoryRect widens the touched rectangle as it goes. Each dab is stamped by
' PaintBrushPreformPaintStroke into the object's picture and mask buffers, clipped by any
' selection mask. At the end, the parameterless EmbedPaintIntoLayer writes those buffers back into
' each target object, with one history entry before and another after.
Imports PosMemoryMapedFile
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports BelviVex
Imports BelviVex.PosBitmapDrawFX
Imports BelviVex.PosBitmapFX
Imports BelviVex.PosBitmapFiltersFX
Imports System.Web
Imports FileDlgExtenders.Win32
Imports FileDlgExtenders
Imports FileDlgExtenders.CommonDialog
Imports System.IO
Imports System.Xml.Serialization
Imports BelviVex.PosBitmapAnalizeFX
Imports TelviNix.MdlBitmapFunctions
Imports BelviVex.ClassBitmapFunctions1
Imports TelviNix.Mdl2010Paths

Partial Public Class CtlPPPImager
    Inherits UserControl

    Public Delegate Sub DebugStatus1EventHandler(ByRef l_StatusPic As Bitmap)

    ''' <summary>
    ''' The "Needed" delegates take their object ByRef, so a handler can assign the brush, style or
    ''' property object that the control then uses.
    ''' </summary>
    Public Delegate Sub EraserBrushNeededEventHandler(ByRef pEraserBrush As ClsPaintBrush)

    Public Delegate Sub CurvePropertiesObjectdNeededEventHandler(ByRef pCurvePorpObj As Cls2010VectorialObject)
    Public Delegate Sub LinePropertiesObjectdNeededEventHandler(ByRef pLinePorpObj As Cls2010VectorialObject)
    Public Delegate Sub DragFileToOpenEventHandler(ByVal l_FilePath() As String)

    Public Delegate Sub RTFTextPropertiesObjectdNeededEventHandler(ByRef pRTFTextPorpObj As Cls2010VectorialObject)


    Public Delegate Sub CloneBrushNeededEventHandler(ByRef pCloneBrush As ClsPaintBrush)

    Public Delegate Sub FacialRecoveryBrushNeededEventHandler(ByRef pFacialRecoveryBrush As ClsPaintBrush)

    Public Delegate Sub MagicRecoveryBrushNeededEventHandler(ByRef pMagicRecoveryBrush As ClsPaintBrush)

    Public Enum HistoryInterfaceAction
        History_Idle = 0
        History_Undo = 1
        History_Redo = 2
    End Enum

    Public Delegate Sub ColorSamplerPickedEventHandler(ByVal PickedColor As Color, ByVal MouseRightClicked As Boolean)
    Public Delegate Sub ColorSamplerPreviewEventHandler(ByVal PickedColor As Color)


    Public Delegate Sub FloodOrMagicFillObjectdNeededEventHandler(ByRef pFloodFillPorpObj As Cls2010VectorialObject)


    ''' <summary>
    ''' Values are grouped by family in ranges of ten, leaving gaps. The alias members at the end
    ''' reuse a base tool's value, so code holding an EditingToolType cannot tell an alias from its
    ''' base tool.
    ''' </summary>
    Public Enum EditingToolType
        'Pointer 'Zoom
        ToolPointer = 0
        ToolZoom = 1

        'MOVE_RESIZE_ROTATE
        ToolMoveRotateResize = 2

        'Selections
        ToolStandardAreaSelection = 3
        ToolPolygonAreaSelection = 4
        ToolFreeAreaSelection = 5
        ToolBrushAreaSelection = 6
        ToolMagicWandAreaSelection = 7
        ToolSuperWandAreaSelection = 8

        'Vectors Curve/Line
        ToolLine = 10
        ToolContLines = 11
        ToolCurve = 12

        ToolShape = 15
        ToolCustomShape = 16

        'Fillers
        ToolFloodFill = 17
        ToolMagicFill = 18

        'Croping
        ToolCrop = 30
        ToolLevelerCrop = 31

        'ColorSamplers
        ToolColorSampler = 40
        ToolGradientSampler = 41
        ToolPatternSampler = 42
        ToolTextureSampler = 43

        'Texts
        RegularText = 50
        TextOverPath = 51

        'Other
        ToolGeoPaintBrush = 60 'Painting 1
        ToolMagicPaintBrush = 61 'Painting 2

        'Clone
        ToolCloneBrush = 70

        'Recovery
        ToolRecoveryBrush = 71
        ToolMagicRecoveryBrush = 72

        ToolFacialRecoveryBrush = 73

        'Refiners
        ToolRefinerBrush = 80


        'Eraser
        ToolGeoEraser = 90 'Geo eraser 1
        ToolMagicEraser = 91
        ' Add/remove variants of the selection tools (Shift / Ctrl switch the mode).
        Tool_Square_Select_AddTo = ToolStandardAreaSelection
        Tool_Square_Select_RemoveFrom = ToolStandardAreaSelection
        Tool_Circular_Select_AddTo = ToolStandardAreaSelection
        Tool_CircularSelect_RemoveFrom = ToolStandardAreaSelection
        Tool_MagicWand_AddToSelection = ToolMagicWandAreaSelection
        Tool_MagicWand_RemoveFromSelection = ToolMagicWandAreaSelection
        ''' <summary>
        ''' ToolImageScroll shares value 2 with ToolMoveRotateResize, so a check for one also
        ''' matches the other.
        ''' </summary>
        ToolImageScroll = ToolMoveRotateResize
    End Enum

    Public Enum EditingToolGroupType
        OtherToolGroupType = 0
        SelectAreaToolGroupType = 1
        DrawingToolType = 2
        CropToolType = 3
        ObjectDeformationType = 4

    End Enum
    ''' <summary>
    ''' The structures are value types, so assigning one to another variable or passing it ByVal
    ''' copies all of its fields.
    ''' </summary>
    Public Structure BitmapBasedSelectionToolProperties
        ''BITMAP BASED SELECTIONS PROPERIES
        Dim SelectionFeatherLevel As Integer
        Dim SelectionSharpFeather As Long
        Dim SelectionAntiAlias As Integer
        Dim SelectionAngle As Double
        Dim SelectionMode As SelectAreaMode

        Dim BrushWi As Integer
        Dim BrushHe As Integer
        Dim BrushShapeLib As MdlPaths.pathType
        Dim BrushShapeID As Integer
        Dim BrushMagicMode As Boolean
        Dim BrushMagicTolerance As Integer
        Dim BrushMagicType As MagicBrushType
        Dim MaxFilterWiHe As Integer
    End Structure

    Public Structure CustomSelectionProperties
        Dim SelectionPathPoints As String 'only for creating custom selections with using paths

        Dim SelectionFeatherLevel As Integer
        Dim SelectionSharpFeather As Long
        Dim SelectionAntiAlias As Integer
        Dim SelectionAngle As Double
        Dim SelectionMode As SelectAreaMode
        Dim SelectionMagicDetectMode As Boolean
        Dim SelectionMagicDetectWinSize As Integer
        Dim SelectionMagicDetectMinTH As Integer
        Dim SelectionMagicDetectSmoothFactor As Integer
        Dim SelectionMagicDetectScanSetps As Integer
        Dim SelectionMagicDetectDynamicPolygonMode As Boolean
    End Structure
    Public Structure MagicWandSelectionToolProperties
        Dim WandMatchMode As MagiWandMatchMode
        Dim WandTolerance As Integer
        Dim WandAntiAlias As Integer

        ''[MagicTool properties][Fill/Erase/SelectControl]
        Dim WandFeatherLevel As Integer
        Dim WandSharpFeather As Long
        Dim WandSelectAreaBy As MagicWandSelectAreaMode
        Dim WandSelectMethod As MagicWandSelectAreaMethod
        Dim WandCloseHolesTreshHold As Integer '0 - disable

        Dim WandSelectionMode As SelectAreaMode
        Dim WandSelectContourOnly As Boolean

        ''[MagicTool properties][Paint]
        Dim FillOpacity As Integer
        Dim FillDensity As Integer
        Dim FillBlendMode As VObj_BlendMode
        Dim FillAsContinuesPattren As Boolean
    End Structure
    Public Structure BrushToolExtraProperties
        Dim DrawOnInputSource As BurhSorceInputMode
    End Structure
    Public Enum ErasingMode
        None = 0
        EraseMode = 1
        UnEraseMode = 2
    End Enum
    Public Enum BurhSorceInputMode
        SelectAndDrawOnFirstVisibleLayer = 0
        DrawOnSelectedsLayerAlternate = 1
        DrawOnSelectedLayerWithCopy = 2
    End Enum
    Public Enum DrawToolMode
        DrawAsVectorObject = 0
        DrawObjectDirectlyOnLayer = 1
    End Enum

    Public Enum MagicWandSelectAreaMode
        SelectArea_ByAutoDetectLayer = 0
        SelectArea_ByActiveOrSelectedLayers = 1
        SelectArea_WholePictureLayer = 2
        ''' <summary>
        ''' SelectArea_ActiveLayer is an alias of value 0, the auto-detect mode.
        ''' </summary>
        SelectArea_ActiveLayer = SelectArea_ByAutoDetectLayer
    End Enum
    Public Enum MagiWandMatchMode
        Mode_MatchBrightness = 0
        Mode_MatchHue = 1
        Mode_MatchRGB = 2
    End Enum
    Public Enum MagicWandSelectAreaMethod
        SelectArea_MethodNormal = 0
        SelectArea_MethodAllPixels = 1
        ''' <summary>
        ''' SuperWand sits at 100, away from the two normal methods, so it cannot collide with
        ''' values added after them.
        ''' </summary>
        SelectArea_SuperWand = 100
    End Enum
    Public Enum MagicBrushType
        SelectObjectViaCountor_FromOutside = 0
        SelectObjectViaCountor_FromInside = 1
        DirectAreaSelect = 2
        SemiAutomatic = 3
    End Enum
    Public Enum DragIntoNoneEmptyControlMode
        Mode_RaiseEvent = 0
        Mode_LoadIntoExistObject = 1
        Mode_LoadAsNewObject = 2
    End Enum
    Public Enum GroupMoveRotateResize_Interface_DrawMode
        ModeStandard = 0
        ModeSelectedArea = 1
        ModeSelectedAreaContentTransform = 2
    End Enum
    ''' <summary>
    ''' DrawEnded shares value 0 with DrawIdle, so a variable in either state compares equal to
    ''' both.
    ''' </summary>
    Private Enum DrawObjectState
        DrawIdle = 0
        DrawStarted = 1
        Drawing = 2
        DrawEnded = 0
    End Enum

    Public Delegate Sub ForePaintBrushNeededEventHandler(ByRef pBrush As ClsPaintBrush)

    Public Delegate Sub BackPaintBrushNeededEventHandler(ByRef pBrush As ClsPaintBrush)


    Public Delegate Sub FullyRefreshAllLayerListEventHandler()
    Public Delegate Sub LayersListUpadateSpecificProperyEventHandler(ByVal ProperyToUpdate As SingleLayerPropertyType)

    Public Delegate Sub ActiveEditingToolChangedEventHandler()
    Public Delegate Sub ActiveObjectChangedEventHandler()

    Public Delegate Sub ObjectInfoChangedEventHandler(ByRef l_RenderedObject As Cls2010VectorialObject)
    Public Delegate Sub CurvesPanelNeedsRefreshEventHandler()

    Public Delegate Sub ObjectWasRenderEventHandler(ByRef l_RenderedObject As Cls2010VectorialObject)

    Public Enum ObjectRsterActionsPreviewDelay
        SuperFast = 10
        Fast = 50
        Normal = 100
        Slow = 150
        VerySlow = 250
    End Enum

    Public Delegate Sub ActiveObjectMaskChangedEventHandler()

    Public Delegate Sub ActiveSelectedVObjFillStyleChangedEventHandler()
    Public Delegate Sub ActiveSelectedVObjOutlineStyleChangedEventHandler()
    Public Delegate Sub ActiveSelectedVObjsLinkToStylePickerChangedEventHandler()

    Public Delegate Sub ActiveInterfactedObjectTextChangesEventHandler(ByVal l_Text As String)

    Public Delegate Sub ObjectPropertiesWereChangedEventHandler(ByRef l_RenderedObject As Cls2010VectorialObject)

    Public Delegate Sub NewDraggedBitmapFileAddedIntoCurrentImageEventHandler()

    Public Delegate Sub CurveClosePropertiesObjectdNeededEventHandler(ByRef pCurvePorpObj As Cls2010VectorialObject)
    Public Delegate Sub FillStyleNeededEventHandler(ByRef pFillStyle As Cls2010Styles)
    Public Delegate Sub OutlineStyleNeededEventHandler(ByRef pFillStyle As Cls2010Styles)
    Public Delegate Sub LoadFileFinishedEventHandler(ByVal FileLoaded As Boolean)
    Public Delegate Sub LoadFileStartedEventHandler()

    Public Delegate Sub ProgressEventHandler(ByVal TotalStages As Long, ByVal CurrentSatge As Long)

    Public Enum ObjectActionMode
        PreformActionOnSelectedOrActive = 0
        PreformActionOnSelecedONLY = 1
    End Enum
    Public Delegate Sub ObjectsPropertiesChangedViaObjectInterface_MouseUpEventHandler(ByVal l_ObjectType As SelectionObjectType)
    Public Delegate Sub ObjectsPropertiesChangedViaObjectInterface_MouseMoveEventHandler(ByVal l_ObjectType As SelectionObjectType)

    'POPUP MENU
    Public Delegate Sub PopupContextMenuGeneralEventHandler(ByVal PopupScreenPoint As Point, ByVal MenuType As PopupMenuType)
    Public Enum PopupMenuType
        GeneralMenu = 0
        ObjectsMenu = 1
        SelectedAreaMenu = 2
    End Enum

    'HISTORY
    Public Delegate Sub HistoryLocationChangedEventHandler()
    Public Delegate Sub HistoryListNeedFullRefreshEventHandler()

    Public Delegate Sub InEditFilePath_ChangedEventHandler(ByVal NewInEditFilePath As String)

    Public Delegate Sub HistoryListAddNewActionEventHandler(ByVal ActionDescription As String, ByVal ActionIconKey As String)


    Public Enum ExtraVObjectInterfaceType
        NoExtraInterface = 0
        EditStyleInterface = 1
        EditPrespectiveInteface = 10
        EditClipInteface = 20
        ScrollImage = 30
    End Enum

    Public Enum InteractObjectType
        None = 0
        SelectedArea = 1
        VectorialObjects = 2
        CropRect = 3
    End Enum

    Public Structure InteractedObjectProperties
        Dim Xc As Double
        Dim Yc As Double
        Dim Wi As Double
        Dim He As Double
        Dim AngleDeg As Double
        Dim TitleText As String
    End Structure

    Public Delegate Sub PremiumFeatureRequestedEventHandler(ByVal FeatureName As String, ByRef AllowFeature As Boolean)

    ''' <summary>
    ''' Actions are numbered by family in blocks of ten, with scrolling and mouse-up placed far
    ''' above the editing actions.
    ''' </summary>
    Public Enum MouseActionType

        Action_Idle = 0

        ''VECOTR OBJECTS
        Action_MoveRotateResize = 10

        'SELECT AREA 
        Action_StandardSelection = 20
        Action_PolygonAreaSelection = 21
        Action_FreeAreaSelection = 22
        Action_BrushAreaSelection = 23
        Action_MagicWandSelection = 25
        Action_SuperWandSelection = 26


        ''DRAWING OBJECTS 
        Action_ObjectDrwaing = 30


        'CROP
        Action_Crop = 40

        Action_Leveler = 41


        ''PAINTING BRUSH MODE
        Action_Painting = 50

        Action_ImageScroll = 300

        ' Set by PicImgV_MouseUp while it redraws the view once the action is finished.
        MouseUp = 400

    End Enum


#Region "PAINT"

    ''FOR CLONE BRUSH


    Private Sub PaintBrushPreformPaintStroke(ByRef l_VObj As Cls2010VectorialObject, ByRef BrushPic As Bitmap, ByRef BrushMsk As Bitmap, ByVal BrushRealX As Integer, ByVal BrushRealY As Integer, Optional ByVal BrushBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal EraserMode As ErasingMode = ErasingMode.None, Optional ByVal RefreshView As Boolean = False, Optional ByVal BrushOpacity As Long = 100, Optional ByRef l_TextureBrush As TextureBrush = Nothing)
        ' Stamps one brush dab into l_VObj. BrushRealX/BrushRealY are image coordinates of the
        ' dab's top-left corner. They are turned into buffer coordinates by subtracting
        ' bmScreenLeft/bmScreenTop, so a dab at x=300 on an object whose left edge is 120 lands at
        ' buffer x=180.
        Dim TmpPaint As New ClassBitmapFunctions1
        ' Fixed at 255 and passed as the opacity to every low-level blit in this method.
        Dim LowLeveBltOpacity As Long = 255


        ' Normal painting writes into the picture buffer and, when the mask is unlocked, into the
        ' mask buffer as well. Erase and unerase take the other branch.
        If EraserMode = ErasingMode.None Then

            ' Painting is skipped entirely when either buffer of the object is missing.
            If l_VObj.hDib_PicBfr IsNot Nothing And l_VObj.hDIB_PicMsk IsNot Nothing Then

                Dim TmpPic_Msk As Bitmap
                ' With a texture brush, a brush-sized 24bpp bitmap is filled with the texture and
                ' combined with BrushMsk. The result replaces the plain mask, so the texture
                ' pattern modulates where the dab lands.
                If l_TextureBrush IsNot Nothing Then

                    Dim TmpPic As New Bitmap(BrushMsk.Width, BrushMsk.Height, PixelFormat.Format24bppRgb)
                    Using l_TmpPic_G As Graphics = Graphics.FromImage(TmpPic)
                        l_TmpPic_G.FillRectangle(l_TextureBrush, 0, 0, TmpPic.Width, TmpPic.Height)
                    End Using
                    BitBltMultValue(TmpPic, BrushMsk, 0, 0, TmpPic.Width, TmpPic.Height, 0, 0, 0)

                    TmpPic_Msk = TmpPic
                Else
                    TmpPic_Msk = BrushMsk
                End If


                Dim TmpMaskedTargetPic As Bitmap
                ' An active selection clips the dab. The mask is cloned first, so the caller's
                ' BrushMsk or the texture bitmap is not altered by the intersection.
                If SelectedArea = True And SelAreaMsk_RealMaskBuffer IsNot Nothing Then

                    '1.create target mask copy
                    TmpMaskedTargetPic = TmpPic_Msk.Clone
                    '2.Set paint in the copy to the TARGET AREA 
                    ''The whole picture size is covered by the selectedarea mask,
                    ''so the selection mask is copied and set as another MASK for the target area

                    Dim l_MaskBuffer_Bmp As New Bitmap(TmpMaskedTargetPic.Width, TmpMaskedTargetPic.Height, TmpMaskedTargetPic.PixelFormat)
                    Dim l_MaskBuffer_G As Graphics
                    l_MaskBuffer_G = Graphics.FromImage(l_MaskBuffer_Bmp)
                    ' Drawing at the selection's origin minus the dab's origin aligns the two. For
                    ' example, a selection at (100,50) and a dab at (130,70) draw at (-30,-20), so
                    ' selection pixel (30,20) falls under the dab's top-left.
                    l_MaskBuffer_G.DrawImage(SelAreaMsk_RealMaskBuffer, SelAreaMsk_RealMaskSizeLocation.X - BrushRealX, SelAreaMsk_RealMaskSizeLocation.Y - BrushRealY)

                    ''intersect and combine the brush mask with the selection area to the temp brush mask
                    BitBltLowValueFast(TmpMaskedTargetPic, l_MaskBuffer_Bmp, 0, 0, TmpPic_Msk.Width, TmpPic_Msk.Height, 0, 0, 0)
                    l_MaskBuffer_G.Dispose()
                    l_MaskBuffer_Bmp.Dispose()
                Else
                    TmpMaskedTargetPic = TmpPic_Msk
                End If


                ' Only the unlocked path follows the main blend with the two extra blits into
                ' hDIB_PicMsk. With a locked mask, this method makes no further mask writes.
                If l_VObj.MaskLockMode = MaskLockOptions.MaskIs_Unlocked Then

                    ' IIf evaluates both arguments. Normal blending is passed as the literal 200
                    ' here, whereas the locked path always goes through
                    ' GET_BlendModePOS24_API_VALUE, even for Normal.
                    TmpPaint.PosAlphaMaskBlt24_WithZoom(l_VObj.hDib_PicBfr, l_VObj.hDIB_PicMsk,
                                                        BrushPic, TmpMaskedTargetPic,
                                                        BrushRealX - l_VObj.bmScreenLeft, BrushRealY - l_VObj.bmScreenTop, BrushMsk.Width, BrushMsk.Height,
                                                        0, 0, 0, 0,
                                                        IIf(BrushBlendMode = VObj_BlendMode.VObj_Blend_Normal, 200, GET_BlendModePOS24_API_VALUE(BrushBlendMode)),
                                                        0, 0, LowLeveBltOpacity, 0)

                    TmpPaint.BitBltBrushLockTarnausFlase(l_VObj.hDIB_PicMsk, TmpMaskedTargetPic, BrushRealX - l_VObj.bmScreenLeft, BrushRealY - l_VObj.bmScreenTop, BrushMsk.Width, BrushMsk.Height, 0, 0, l_VObj.hDib_PicBfr, BrushPic)

                    ''Making corection in the mask alphablend brush so it stay not gray but black
                    BitBltHighValueFast(l_VObj.hDIB_PicMsk, TmpMaskedTargetPic, BrushRealX - l_VObj.bmScreenLeft, BrushRealY - l_VObj.bmScreenTop, BrushMsk.Width, BrushMsk.Height, 0, 0, 0)
                Else
                    TmpPaint.PosAlphaMaskBlt24_WithZoom(l_VObj.hDib_PicBfr, l_VObj.hDIB_PicMsk,
                                        BrushPic, TmpMaskedTargetPic,
                                        BrushRealX - l_VObj.bmScreenLeft, BrushRealY - l_VObj.bmScreenTop, BrushMsk.Width, BrushMsk.Height,
                                        0, 0, 0, 0,
                                        GET_BlendModePOS24_API_VALUE(BrushBlendMode),
                                        0, 0, LowLeveBltOpacity, 0)
                End If
                ' Only bitmaps created inside this method are disposed. The reference checks keep
                ' the caller-owned BrushMsk alive when no clone or texture bitmap was made.
                If TmpMaskedTargetPic IsNot TmpPic_Msk Then TmpMaskedTargetPic.Dispose()
                If TmpPic_Msk IsNot BrushMsk Then TmpPic_Msk.Dispose()
                TmpPic_Msk = Nothing
                TmpMaskedTargetPic = Nothing
            End If
        Else
            ''Black brush ERASE MODE

            Dim TmpPic_Msk As Bitmap
            ' Erase and unerase both run here. The dab is stamped with hDIB_PicMsk passed as both
            ' destination buffers and blend value 0, so hDib_PicBfr is not written. The texture
            ' and selection clipping steps mirror the painting branch.
            If l_TextureBrush IsNot Nothing Then

                Dim TmpPic As New Bitmap(BrushMsk.Width, BrushMsk.Height, PixelFormat.Format24bppRgb)
                Using l_TmpPic_G As Graphics = Graphics.FromImage(TmpPic)
                    l_TmpPic_G.FillRectangle(l_TextureBrush, 0, 0, TmpPic.Width, TmpPic.Height)
                End Using
                BitBltMultValue(TmpPic, BrushMsk, 0, 0, TmpPic.Width, TmpPic.Height, 0, 0, 0)

                TmpPic_Msk = TmpPic
            Else
                TmpPic_Msk = BrushMsk
            End If

            Dim TmpMaskedTargetPic As Bitmap
            ' This uses the same selection intersection as the painting branch, working on a clone
            ' so the incoming mask is untouched.
            If SelectedArea = True And SelAreaMsk_RealMaskBuffer IsNot Nothing Then

                '1.create target mask copy
                TmpMaskedTargetPic = TmpPic_Msk.Clone
                '2.Set paint in the copy to the TARGET AREA 
                ''The whole picture size is covered by the selectedarea mask,
                ''so the selection mask is copied and set as another MASK for the target area

                Dim l_MaskBuffer_Bmp As New Bitmap(TmpMaskedTargetPic.Width, TmpMaskedTargetPic.Height, TmpMaskedTargetPic.PixelFormat)
                Dim l_MaskBuffer_G As Graphics
                l_MaskBuffer_G = Graphics.FromImage(l_MaskBuffer_Bmp)
                l_MaskBuffer_G.DrawImage(SelAreaMsk_RealMaskBuffer, SelAreaMsk_RealMaskSizeLocation.X - BrushRealX, SelAreaMsk_RealMaskSizeLocation.Y - BrushRealY)

                ''intersect and combine the brush mask with the selection area to the temp brush mask
                BitBltLowValueFast(TmpMaskedTargetPic, l_MaskBuffer_Bmp, 0, 0, TmpPic_Msk.Width, TmpPic_Msk.Height, 0, 0, 0)
                l_MaskBuffer_G.Dispose()
                l_MaskBuffer_Bmp.Dispose()
            Else
                TmpMaskedTargetPic = TmpPic_Msk
            End If

            ''No need to display the brush density in the mask/eraser because its the main target canal for blending

            TmpPaint.PosAlphaMaskBlt24_WithZoom(l_VObj.hDIB_PicMsk, l_VObj.hDIB_PicMsk, BrushPic, TmpMaskedTargetPic, BrushRealX - l_VObj.bmScreenLeft, BrushRealY - l_VObj.bmScreenTop, BrushMsk.Width, BrushMsk.Height, 0, 0, 0, 0, 0, 0, 0, LowLeveBltOpacity, 0)

            If TmpMaskedTargetPic IsNot TmpPic_Msk Then TmpMaskedTargetPic.Dispose()
            If TmpPic_Msk IsNot BrushMsk Then TmpPic_Msk.Dispose()
            TmpPic_Msk = Nothing
            TmpMaskedTargetPic = Nothing
        End If
        TmpPaint = Nothing
        ' RefreshView defaults to False, so a caller that stamps many dabs can redraw once. When
        ' it is True, the whole view is rebuilt and the picture box repainted at once.
        If RefreshView = True Then
            RefresfALLViewRect(False, _
                               True, _
                               False, _
                               1)
            PicImgV.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Makes the painted buffers permanent in the object, by one of two paths. An object that must
    ''' be rasterized is rebuilt from its buffers and re-rendered. Otherwise the buffers are copied
    ''' into the fill style image and the mask style image.
    ''' </summary>
    Private Sub EmbedPaintIntoLayer(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal RefreshView As Boolean = True, Optional ByVal KeepAlphaMask As Boolean = True)
        l_Vobj.Get_bmScreenRect()
        Dim UseAlphaMask As Boolean = False
        Dim AlphaMaskEnabled As Boolean
        Dim AlphaMaskBmp As Bitmap
        If l_Vobj.ObjectNeedRasterizeBeforeRasterChange = True Then
            ' The alpha mask is preserved only when the caller asks for it and the object has one.
            ' Its enabled flag is saved, because it is forced on while the mask is captured.
            If KeepAlphaMask = True And l_Vobj.ObjectHaveAlphaMask = True Then
                UseAlphaMask = True
                AlphaMaskEnabled = l_Vobj.ObjectAlphaMaskEnabled
            End If
            If UseAlphaMask = True Then

                ' The alpha mask is captured into a white 24bpp bitmap before CreateVecBitmap
                ' rebuilds the object. It is then re-applied from that bitmap after rendering.
                AlphaMaskBmp = New Bitmap(l_Vobj.Width, l_Vobj.Height, PixelFormat.Format24bppRgb)
                ClsBmp(AlphaMaskBmp, Color.White)
                l_Vobj.ObjectAlphaMaskEnabled = True
                l_Vobj.RenderAlphaMask(AlphaMaskBmp, False)
            End If
            l_Vobj.CreateVecBitmap(l_Vobj.hDib_PicBfr, l_Vobj.hDIB_PicMsk, 0, 0, 100, 0, 0, 0, 0, 0, 0, 0, 0, StyleWarpMode.WM_Clamp)

            l_Vobj.RenderObjectToInnerBuffers(False, True, Nothing, False, False, False)

        Else
            ' The buffers are cloned, so the styles own separate copies while later strokes keep
            ' writing into hDib_PicBfr and hDIB_PicMsk.
            l_Vobj.FillStyle.StyleCustomImage = l_Vobj.hDib_PicBfr.Clone()
            ' The mask style is created on demand the first time paint is embedded into an object
            ' that lacks one.
            If l_Vobj.VectBitmapMaskStyle Is Nothing Then l_Vobj.VectBitmapMaskStyle = New Cls2010Styles(True)
            l_Vobj.VectBitmapMaskStyle.StyleCustomImage = l_Vobj.hDIB_PicMsk.Clone()
        End If

        Dim TmpCnvt As New ClassBitmapFunctions1
        ' The mask style image is passed through CopyBlueCHtoGreenAndRedCH on both paths.
        TmpCnvt.CopyBlueCHtoGreenAndRedCH(l_Vobj.VectBitmapMaskStyle.StyleCustomImage)
        TmpCnvt = Nothing

        If UseAlphaMask = True Then
            If AlphaMaskBmp IsNot Nothing Then
                l_Vobj.CreateAlphaMask_FromBitmap(AlphaMaskBmp)
                AlphaMaskBmp.Dispose()
                AlphaMaskBmp = Nothing
                ' The saved enabled state is restored, undoing the forced enable used during
                ' capture.
                l_Vobj.ObjectAlphaMaskEnabled = AlphaMaskEnabled
            End If
        End If
        l_Vobj.Get_bmScreenRect()
        ' This defaults to True. The batch overload passes False and refreshes once after all
        ' objects are done.
        If RefreshView = True Then
            RefresfALLViewRect(False, _
                               True, _
                               False, _
                               1)
            PicImgV.Refresh()
        End If

    End Sub
    ''' <summary>
    ''' Finishes a stroke for every target object. The history rectangle is inclusive of both
    ''' corners, so X1=40 and X2=75 give X=40 and Width=36.
    ''' </summary>
    Private Sub EmbedPaintIntoLayer(Optional ByVal AddEffectActionToHistory As Boolean = True)

        Dim l_UpdatedRect As New Rectangle
        l_UpdatedRect.X = Math.Min(X1_BrushSaveToHistoryRect, X2_BrushSaveToHistoryRect)
        l_UpdatedRect.Y = Math.Min(Y1_BrushSaveToHistoryRect, Y2_BrushSaveToHistoryRect)
        l_UpdatedRect.Width = Math.Abs(X2_BrushSaveToHistoryRect - X1_BrushSaveToHistoryRect) + 1
        l_UpdatedRect.Height = Math.Abs(Y2_BrushSaveToHistoryRect - Y1_BrushSaveToHistoryRect) + 1


        ' Rasterization happens before the first history entry is taken, so that entry already
        ' reflects the rasterized objects.
        If DoesObjectNeedToBeRaserizeBeforePaint() = True Then

            RasterizeObjectsBeforePaint(True)

            SetONautoRunLastHistoryAction("") 'Deactivation of last paint stroke

        End If

        ' The same rectangle is recorded in a history entry before embedding and in another after
        ' it, bracketing the change.
        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_CustomRasterizedArea_Changed_B, "Painting/Erasing", l_UpdatedRect, False)
        End If

        Dim RenderCounter As Integer = 0

        ' Each selected object is embedded without its own refresh. Its screen rectangle is merged
        ' into TotalRenderedRect, padded by AdditionalFrameBorderToRefresh, so only one redraw
        ' covers all of them.
        If ObjectSelected = True Then
            Dim l_Vobj As Cls2010VectorialObject = Nothing
            Dim TotalRectInitialized As Boolean = False
            Dim TotalRenderedRect As Rectangle
            While GetNextSelectedObject(RenderCounter, l_Vobj)
                EmbedPaintIntoLayer(l_Vobj, False)

                l_Vobj.RefreshObjectPreviewThumbs()

                Obj_AfterRender(l_Vobj)

                '''CREATE REFERESHALLVIEW RECT PARM
                If TotalRectInitialized = False Then
                    TotalRectInitialized = True
                    TotalRenderedRect = l_Vobj.Get_bmScreenRect
                Else
                    TotalRenderedRect = GetTotalRect(TotalRenderedRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            End While


            ''AFTER ALL OBJECTS WERE EMBEDDED WE REFRESH THE VIEW 
            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect(False, _
                              True, _
                              False, _
                              1)
            Else
                ' The previous image is disposed before it is replaced, releasing its GDI
                ' resources instead of waiting for finalization.
                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing

                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRenderedRect), False, 0)
            End If


        Else

            ' With nothing selected, only the active object is embedded, using the default
            ' RefreshView of True, so the view is redrawn inside that call.
            EmbedPaintIntoLayer(PPPImgActiveFrame_ActiveObject)

            PPPImgActiveFrame_ActiveObject.RefreshObjectPreviewThumbs()

            Obj_AfterRender(PPPImgActiveFrame_ActiveObject)
        End If

        If AddEffectActionToHistory = True Then

            AddActionToHistory(HistoryAddActionType.Object_CustomRasterizedArea_Changed_A, "Painting/Erasing", l_UpdatedRect, False)

        End If

    End Sub

    ''' <summary>
    ''' Shows where the clone brush samples from. A copy of the view adapter is given the offset as
    ''' its real origin and the size of ColorSamplerBmpBuffer, and the difference between its view
    ''' origin and the main adapter's becomes the marker position. Nothing happens while the view
    ''' buffer is missing.
    ''' </summary>
    Public Sub RefreshCloneSourceViewPoint(ByVal OffsetX As Integer, ByVal OffsetY As Integer)

        Dim l_ViewAdapter As ClsViewAdapter
        If PicImgV_Image_Buffer IsNot Nothing Then

            ViewAdapter.ClonViewAdapterTo(l_ViewAdapter)

            '''Set image X1/Y1
            l_ViewAdapter.RealX = OffsetX
            l_ViewAdapter.RealY = OffsetY

            l_ViewAdapter.RealWidth = ColorSamplerBmpBuffer.Width
            l_ViewAdapter.RealHeight = ColorSamplerBmpBuffer.Height

            l_ViewAdapter.ViewX = l_ViewAdapter.ViewX - ViewAdapter.ViewX
            l_ViewAdapter.ViewY = l_ViewAdapter.ViewY - ViewAdapter.ViewY


            ' The marker is drawn on a fresh clone of the view buffer, so the marker from the
            ' previous call disappears.
            If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
            PicImgV.Image = Nothing

            PicImgV.Image = PicImgV_Image_Buffer.Clone

            Dim g As Graphics

            g = Graphics.FromImage(PicImgV.Image)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            Using l_MarkerPen As New Pen(Color.FromArgb(200, 128, 0, 255))
                ' The offsets of 5 and the size of 10 centre a circle of radius 5 on the sample
                ' point.
                g.DrawEllipse(l_MarkerPen, l_ViewAdapter.ViewX - 5, l_ViewAdapter.ViewY - 5, 10, 10)
            End Using
            g.Dispose()
            Me.Refresh()
        End If
    End Sub


    ''' <summary>
    ''' Collapses the touched rectangle to the current mouse point. This must run when a stroke
    ''' starts, before any call to UpdateBrushesSaveToHistoryRect.
    ''' </summary>
    Private Sub ResetBrushesSaveToHistoryRect()
        X1_BrushSaveToHistoryRect = MouseRealX
        Y1_BrushSaveToHistoryRect = MouseRealY
        X2_BrushSaveToHistoryRect = MouseRealX
        Y2_BrushSaveToHistoryRect = MouseRealY
    End Sub
    ''' <summary>
    ''' Widens the touched rectangle by half the brush size around the mouse point. For example,
    ''' MouseRealX=100 with BrushWi=20 extends the X range to at least 90..110.
    ''' </summary>
    Private Sub UpdateBrushesSaveToHistoryRect(ByVal BrushWi As Integer, ByVal BrushHe As Integer)
        If MouseRealX - (BrushWi / 2) < X1_BrushSaveToHistoryRect Then X1_BrushSaveToHistoryRect = MouseRealX - (BrushWi / 2)
        If MouseRealY - (BrushHe / 2) < Y1_BrushSaveToHistoryRect Then Y1_BrushSaveToHistoryRect = MouseRealY - (BrushHe / 2)

        If MouseRealX + (BrushWi / 2) > X2_BrushSaveToHistoryRect Then X2_BrushSaveToHistoryRect = MouseRealX + (BrushWi / 2)
        If MouseRealY + (BrushHe / 2) > Y2_BrushSaveToHistoryRect Then Y2_BrushSaveToHistoryRect = MouseRealY + (BrushHe / 2)
    End Sub


#End Region

#Region "CONTEXT POPUP MENU"


    ''' <summary>
    ''' The local point inside PicImgV is converted to screen coordinates, so the handler can show
    ''' its menu at that position.
    ''' </summary>
    Private Sub PopUpContextMenu(ByVal PopupX As Integer, ByVal PopupY As Integer, ByVal MenuType As PopupMenuType)

        RaiseEvent PopupContextMenuGeneral(PicImgV.PointToScreen(New Point(PopupX, PopupY)), MenuType)

    End Sub
#End Region


    ''' <summary>
    ''' The flag limits the full view rebuild to the first paint; later paints do not repeat it.
    ''' </summary>
    Private Sub PicImgV_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PicImgV.Paint
        If ControlFirstShown = False Then
            ControlFirstShown = True
            RefresfALLViewRect(False, True, False, 1)
        End If
    End Sub

    Private Sub CtlPPPImager_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseEnter
        ' Gives the control keyboard focus on mouse enter, but only while a brush tool is active.
        If IsBrushToolActive() = True Then Me.Focus()
    End Sub

    ''' <summary>
    ''' Defaults to allowed, so the feature is enabled when no handler is attached. A handler can
    ''' refuse it by setting the ByRef flag to False.
    ''' </summary>
    Public Function IsPremiumFeatureEnabled(ByVal FeatureName As String) As Boolean
        Dim AllowFeature As Boolean = True
        RaiseEvent PremiumFeatureRequested(FeatureName, AllowFeature)
        Return AllowFeature
    End Function

End Class
