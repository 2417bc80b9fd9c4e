' Declares the shared enums and small value structures that the image-editing code passes around:
' execution and preview modes, layer and object property identifiers, mouse handle modes, blend
' modes, brush, curve and effect options, and history action codes. Nothing here executes. Where a
' member has an explicit number, that number is what any stored or compared integer means, so
' explicit values must not be renumbered. Members without an explicit value take the previous
' member's value plus one, so inserting a member shifts every implicit value after it. Many enums
' give several names to one value, and the structures are plain fields with no checks.
Imports System.Web.HttpUtility
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Telerik.WinControls

#Region "Image Processing Library Types Definitions Region"

#Region "General Enums And Structs"

'shows the way the History module search an action command and passes it to the engine
Public Enum ExecuteActionMode
    DefAutoExecute
    AllLayers
    SelectedLayres
    SelectedArea
    ''' <summary>
    ''' DefAutoExecute is implicitly 0, so ExecuteDefault is 0 as well and a freshly declared
    ''' variable of this type already holds the default mode.
    ''' </summary>
    ExecuteDefault = DefAutoExecute
End Enum

Public Enum GeneralAppsVersionTypes
    Free_Version = 0
    Premium_Version = 10
End Enum

Public Enum EnumUnitsName
    Pixels
    Inches
    Centimeters
End Enum

Public Structure AutoApplyResizeFactorMode
    ''' <summary>
    ''' All six flags are Boolean fields, so a new instance starts with every one False.
    ''' </summary>
    Public ResizeParam1, ResizeParam2, ResizeParam3, ResizeParam4, ResizeParam5, ResizeParam6 As Boolean
End Structure

Public Enum SingleLayerPropertyType
    LayerName
    LayerOpacity
    LayerVisiblility
    LayerMaskLockMode
    LayerAlphaMaskEnable
    LayerBlendMode
End Enum

Public Enum ChangeLayerPositionAction
    ''' <summary>
    ''' Numbering starts at 1, so a variable of this type left at its default 0 matches no member.
    ''' </summary>
    MoveToTop = 1
    MoveUp = 2
    MoveDown = 3
    MoveBottom = 4
End Enum

Public Enum RenderSequenceChangeOption
    MoveUp = 0
    ModeDown = 1
End Enum

Public Enum RenderPreviewImageMode
    ''' <summary>
    ''' Values are listed out of order but fixed: entire image 1, selected layers 2, selected area
    ''' 3; 0 names no mode.
    ''' </summary>
    ModeSelectedLayers = 2
    ModeEntireImage = 1
    ModeSelectedArea = 3
End Enum

Public Enum FlipMode
    ''' <summary>
    ''' These values equal FilpH, FlipV and FlipHV in GeneralActionTypes (200 to 202), so a flip
    ''' action code converts to FlipMode by a plain cast.
    ''' </summary>
    FilpH = 200
    FlipV = 201
    FlipHV = 202
End Enum

Public Enum FixedThumbSize
    ''' <summary>
    ''' Each member's value is the number in its name, so CInt(Thumb_Medium) gives 150. The values
    ''' 81 and 151 sit one above 80 and 150, which keeps them separate members rather than aliases
    ''' of those.
    ''' </summary>
    Thumb_Small20 = 20
    Thumb_Small40 = 40
    Thumb_Small60 = 60
    Thumb_Small = 80
    Thumb_Small81 = 81
    Thumb_Small100 = 100
    Thumb_Medium = 150
    Thumb_Medium151 = 151
    Thumb_Large = 220
End Enum
#End Region

#Region "Controls And Dialogs Types"

Public Enum CtlNextPrevBtn_ButtonType
    ButtonType_Next = 0
    ButtonType_Back = 1
End Enum

Public Enum CtlPreviewDialog_DialogType
    OpenDialog = 0
    SaveDialog = 1
End Enum

Public Enum SolmeBexThubmViewSourceType
    ImageFromLocalFile = 0
    ImageDownloadedFromWeb = 1
    ImagaePreviewForRelatedPPPWebItem = 10
End Enum

''' <summary>
''' The size, dimension and DPI fields are Strings, so they hold text ready for display and must be
''' parsed before any arithmetic.
''' </summary>
Public Structure SolmeBexThubmView_FileInfo
    Public SourceType As SolmeBexThubmViewSourceType
    Public ImageName As String
    Public ImageWidthPX As String
    Public ImageHeightPX As String
    Public ImageSizeKB As String
    Public ImageDpiX As String
    Public ImageDpiY As String
    Public OptionalRelatedPPPWebItem As PPPWebTypesMisc.PPPWebItem
End Structure

Public Enum FileOpenDialogWP_GraphicFilterType
    ''' <summary>
    ''' Values group by hundreds: 0 to 4 for mixes of graphic and project files, 100 and 101 for
    ''' gradient and style sets, then 200, 300 and 400. ObjectsOnly below is another name for 200.
    ''' </summary>
    All_SupportedGraphicsAndProjects = 0
    All_SupportedGraphics_Exclude_ProjectFiles = 1
    ProjectFilesOnle = 2
    PhotoFilesFormatsOnly = 3
    WebPhotoFilesFormatOnly = 4
    GradientsColorSetFilesOnly = 100
    StylesFilesOnly = 101
    PPP2ObjectsOnly = 200
    PPP2ScriptsOnly = 300
    PPP2BrushesOnly = 400
    ObjectsOnly = PPP2ObjectsOnly
End Enum

Public Enum IELoadLayers
    LoadFlat = 0
    LoadLayers = 1
    AskUser = 2
End Enum

Public Enum IEConvertToBWMode
    ModeDitherOrdered = 0
    ModeThreshold = 1
    ModeFloydSteinberg = 2
    ''' <summary>
    ''' The local methods start at 9 after a gap from 2, so a range test such as 0 to 12 would also
    ''' accept the unused values 3 to 8.
    ''' </summary>
    ModeAutoLocalThreshold = 9
    ModeLocalMean = 10
    ModeLocalMedian = 11
    ModeLocalMeanMinMax = 12
End Enum

Public Enum IEMorhpingFilterType
    Filter_Minimum = 0
    Filter_Maximum = 1
    Filter_Opening = 2
    Filter_Closing = 3
End Enum
#End Region

''' <summary>
''' Values of Cls2010VectorialObject.HighlightObject.
''' </summary>
Public Enum LayerLockModes
    Layer_Nothing = 0
End Enum

Public Enum MaskLockOptions
    MaskIs_Unlocked
    MaskIs_Locked
End Enum

#Region "Drawing Modes - AA Enums"

#Region "Unique Drawing Functions Modes"
Public Enum ClsGdiPDraw_FunctionDrawMode
    Normal_ARGB_Image
    Generate_RGB_Image
    Generate_GrayMask_FromAlpha_Image
End Enum

Public Enum EmbossType
    StyleOverlayEmboss
    SolidEmboss
    ClassicEmboss
End Enum

Public Enum ClsGdiDraw_Mask_Channel
    ClsGdiDraw_Channel_Masked = 0
    ''' <summary>
    ''' 0 and 255 are the two ends of an 8-bit channel value.
    ''' </summary>
    ClsGdiDraw_Channel_Visible = 255
End Enum

Public Enum CGdiPDraw_GradMode
    ''' <summary>
    ''' Numbering differs from PosStyleGradShapeMode, where Shape is 3 and Radial is 4; here they
    ''' are 1 and 2, so a value from one enum needs a mapping, not a cast, to become the other.
    ''' </summary>
    CGdiPDraw_GradMode_Linear = 0
    CGdiPDraw_GradMode_Shape = 1
    CGdiPDraw_GradMode_Radial = 2
End Enum

Public Enum CGdiPDraw_GradStretchMode
    CGdiPDraw_GradsStretchMode_Full = 0
    CGdiPDraw_GradsStretchMode_Max_Rib = 1
    CGdiPDraw_GradsStretchMode_Min_Rib = 2
    CGdiPDraw_GradsStretchMode_Smart_Fit = 3
End Enum

Public Enum CWaveMode
    Idle = 0
    Sin_Wave = 1
    Cos_Wave = 2
    ''' <summary>
    ''' Sine and cosine take 1 and 2, while the other wave shapes jump to thousands, so the values
    ''' are not consecutive.
    ''' </summary>
    Squared1_Wave = 1000
    Squared2_Wave = 2000
    Triangular_Wave = 3000
    ZigZag_Wave = 4000
End Enum

Public Enum Effects_Directions
    ''' <summary>
    ''' Values are angles in degrees, counter-clockwise from up: Up 0, Left 90, Down 180, Right 270,
    ''' with each diagonal halfway between. For example, NW 45 lies between Up and Left, and NE 315
    ''' lies between Right and a full turn. All is -1, outside 0 to 359.
    ''' </summary>
    EffectDirection_All = -1
    EffectDirection_NW = 45
    EffectDirection_Up = 0
    EffectDirection_NE = 315
    EffectDirection_Right = 270
    EffectDirection_SE = 225
    EffectDirection_Down = 180
    EffectDirection_SW = 135
    EffectDirection_Left = 90
End Enum

''' <summary>
''' The numbers match Effects_Directions member for member, so a cast between the two enums keeps
''' the direction.
''' </summary>
Public Enum Effects_Directions_OLDVB6
    EffectDirection_All = -1
    EffectDirection_ResizeObjectNW = 45
    EffectDirection_ResizeObjectUp = 0
    EffectDirection_ResizeObjectNE = 315
    EffectDirection_ResizeObjectRight = 270
    EffectDirection_ResizeObjectSE = 225
    EffectDirection_ResizeObjectDown = 180
    EffectDirection_ResizeObjectSW = 135
    EffectDirection_ResizeObjectLeft = 90
End Enum

#End Region

#End Region

Public Enum StyleWarpMode
    ''' <summary>
    ''' The first five members carry the WrapMode values of System.Drawing.Drawing2D (0 to 4), so
    ''' they cast straight to WrapMode. WM_AutoFit and WM_AutoFit_MaxFill use 1000 and 1001, which
    ''' are not WrapMode members.
    ''' </summary>
    WM_Tile = WrapMode.Tile
    WM_TileFlipX = WrapMode.TileFlipX
    WM_TileFlipY = WrapMode.TileFlipY
    WM_TileFlipXY = WrapMode.TileFlipXY
    WM_Clamp = WrapMode.Clamp
    WM_AutoFit = 1000
    WM_AutoFit_MaxFill = 1001
End Enum

Public Enum PPPCustomCurveChannel
    ''' <summary>
    ''' Channels group by tens: 0 to 6 for tone and sharpness, the 10s for colour components, 20 for
    ''' alpha, the 30s for hue, saturation and luminance, the 50s for geometry, the 60s for opacity,
    ''' density and feather, 70 for size and 100 for brush intervals.
    ''' </summary>
    Brightness = 0
    Contrast = 1
    Blur = 5
    Sharp = 6

    Red = 10
    Green = 11
    Blue = 12
    Alpha = 20

    Hue = 30
    Sat = 31
    Lum = 32
    Distance = 50
    Width = 51
    Height = 52
    Angle = 53
    Opacity = 60
    Density = 61
    Feather = 62
    Size = 70

    'brush specifiec
    Intervals = 100

    ' Names used for the plain all-channels curve.
    PPPCustomCurveChannelBGR = Brightness
    RGBChannels = Brightness
    RGB_Channel = Brightness
    PPPCC_RGB = Brightness
    Uniform = Brightness
End Enum
Public Enum RTFObjectPropertyName
    'format
    RTFChangeText = 4000
    RTFTextAlignLeft = 4010
    RTFTextAlignCenter = 4011
    RTFTextAlignRight = 4012

    RTFTextBold = 4020
    RTFTextItalic = 4021
    RTFTextUnderLine = 4022
    RTFTextStrikeout = 4023

    'effects
    RTFTextAliasOFF = 4150
    RTFTextAliasON = 4151
End Enum
Public Enum TextOverPathObjectPropertyName
    PathTextChange = 5000
    PathTextShapeChanged = 5010

    'format
    PathTextBold = 5020
    PathTextItalic = 5021
    PathTextUnderLine = 5022
    PathTextStrikeout = 5023

    'font
    PathFontFamilyName = 5030
    PathFontSize = 5031

    PathInsetPre = 5040
    PathTensPre = 5041

    'effects
    PathTextAntiAliasOFF = 5150
    PathTextAntiAliasON = 5151
End Enum

#Region "Line Object Options Enums"
''' <summary>
''' The common object properties 2200 to 2207 at the end also sit in this line range, so they share
''' its thousands prefix.
''' </summary>
Public Enum LineObjectProperyName
    LineThickness = 2000

    LineStartCap = 2001
    LineEndCap = 2002
    LineDashStyle = 2003
    LineDashCap = 2004
    LineBOTHDashStyleAndCap = 2005
    LineJoinMode = 2006

    LineCurveRemoveControlPoint = 2100
    LineCurveAddControlPoint = 2101
    LineCurveSetCustomeControlPointsCount = 2110


    'curves specific
    LineCurveTensValue = 2120


    LineClosedCurveDrawStyle = 2130

    'effects
    LineAntiAliasOFF = 2150
    LineAntiAliasON = 2151
    'common object properties
    PropDensity = 2200
    PropFeather = 2201
    PropNotSharpFeather = 2202
    PropSharpFeather = 2203
    PropBlendClipingsOrder = 2204
    PropBlendClipingsOrderAfter = 2205
    PropBlendAlphaMaskOrder = 2206
    PropBlendAlphaMaskOrderAfter = 2207
End Enum
#End Region

#Region "Shape Object Options Enums"
Public Enum ShapeObjectProperyName
    ShapePathAndLib = 3000
    ShapeDrawStyle = 3001

    ShapeOutlineThickness = 3010
    ShapeOutlineJoinCornersMode = 3011
    ShapeBOTHDashStyleAndCap = 3012

    'effects
    ShapeAntiAliasOFF = 3150
    ShapeAntiAliasON = 3151
End Enum
Public Enum ShapeDrawStyle
    'fill and outline
    ShapeDrawStyle_FilledAndOutlined = 0
    ShapeDrawStyle_OutLined = 1
    ShapeDrawStyle_Filled = 2
    ''' <summary>
    ''' Fill and the four names after it are all 2, the same as ShapeDrawStyle_Filled.
    ''' </summary>
    Fill = ShapeDrawStyle_Filled
    PhotoRectangle = ShapeDrawStyle_Filled
    DrawStyle_Rectangle = ShapeDrawStyle_Filled
    psdsRectangle = ShapeDrawStyle_Filled
    WinLICompatibilityMode = ShapeDrawStyle_Filled
End Enum
#End Region



#Region "Object Structures, Interface & Properties Types"

#Region "Selection Tool"
Public Enum SelecionCommandInterfaceType
    SelectionResize
    SelectionExpandContract
    SelectionFindContour
    SelectionFeather
    SelectionRotate
End Enum
#End Region

#Region "Objects Add/Edit/Paint Option And States"


Public Enum SetVobjBitmap_AspectRatioMode
    'user will be asked what to do with each image
    AskUser
    'image will be fit into the project with original aspect ratio
    AutoFit
    'image will be fit into the project with original aspect ratio and max fill entire area
    AutoFit_MaxFill
    'image aspect ratio will be ignored and image will be streched to fit exactly
    Stretch
End Enum

''' <summary>
''' Handle codes follow a layout: 0 none, 1 move, 2 to 9 the eight resize handles clockwise from NW,
''' 10 to 14 rotation, 20 and 21 line ends, the 100s style editing, the 130s thickness and the 200s
''' clipping, followed by curve points, selected-area handles and crop handles.
''' </summary>
Public Enum ObjectResizeAndMoveModeEnum
    NoResizeOrMoveAction = 0
    MoveObject = 1
    ResizeObjectNW = 2
    ResizeObjectUp = 3
    ResizeObjectNE = 4
    ResizeObjectRight = 5
    ResizeObjectSE = 6
    ResizeObjectDown = 7
    ResizeObjectSW = 8
    ResizeObjectLeft = 9
    RotateObject = 10
    RotateObjectTopRight = 11
    RotateObjectTopLeft = 12
    RotateObjectBottomLeft = 13
    RotateObjectBottomRight = 14
    MoveLeftLineEdgePoint = 20
    MoveRightLineEdgePoint = 21
    MenuBtnStandard = 30
    EditStyle_Move = 100
    EditStyle_ScaleXY = 101
    EditStyle_ScaleX = 102
    EditStyle_ScaleY = 103
    EditStyle_Rotate = 110
    EditStyle_MoveGradCenterPoint = 120
    Change_ShapeOutlineThickness = 130
    Change_CurveLineThickness = 131
    ClipObjectUp = 200
    ClipObjectRight = 201
    ClipObjectDown = 202
    ClipObjectLeft = 203
    CurvePoint1 = 100000
    CurvePoint1000 = 101000
    ''' <summary>
    ''' The selected-area handles mirror the object handles with 500000 added.
    ''' Resize_SelectedArea_ObjectSE is 500006 and ResizeObjectSE is 6, so subtracting 500000 gives
    ''' the matching plain handle.
    ''' </summary>
    Move_SelectedArea_Object = 500001
    Resize_SelectedArea_ObjectNW = 500002
    Resize_SelectedArea_ObjectUp = 500003
    Resize_SelectedArea_ObjectNE = 500004
    Resize_SelectedArea_ObjectRight = 500005
    Resize_SelectedArea_ObjectSE = 500006
    Resize_SelectedArea_ObjectDown = 500007
    Resize_SelectedArea_ObjectSW = 500008
    Resize_SelectedArea_ObjectLeft = 500009
    Rotate_SelectedArea_Object = 500010
    Rotate_SelectedArea_ObjectTopRight = 500011
    Rotate_SelectedArea_ObjectTopLeft = 500012
    Rotate_SelectedArea_ObjectBottomLeft = 500013
    Rotate_SelectedArea_ObjectBottomRight = 500014
    ''' <summary>
    ''' Crop handles use the same layout with 600000 added; for example,
    ''' Rotate_CropArea_ObjectTopLeft is 600012 against RotateObjectTopLeft at 12.
    ''' </summary>
    Move_CropArea_Object = 600001
    Resize_CropArea_ObjectNW = 600002
    Resize_CropArea_ObjectUp = 600003
    Resize_CropArea_ObjectNE = 600004
    Resize_CropArea_ObjectRight = 600005
    Resize_CropArea_ObjectSE = 600006
    Resize_CropArea_ObjectDown = 600007
    Resize_CropArea_ObjectSW = 600008
    Resize_CropArea_ObjectLeft = 600009
    Rotate_CropArea_Object = 600010
    Rotate_CropArea_ObjectTopRight = 600011
    Rotate_CropArea_ObjectTopLeft = 600012
    Rotate_CropArea_ObjectBottomLeft = 600013
    Rotate_CropArea_ObjectBottomRight = 600014
    ' Handle names the mouse-move code uses.
    ScaleObjectTopLeft = ResizeObjectNW
    ScaleObjectTopMiddle = ResizeObjectUp
    ScaleObjectTopRight = ResizeObjectNE
    ScaleObjectRightMiddle = ResizeObjectRight
    ScaleObjectBottomRight = ResizeObjectSE
    ScaleObjectBottomMiddle = ResizeObjectDown
    ScaleObjectBottomLeft = ResizeObjectSW
    ScaleObjectLeftMiddle = ResizeObjectLeft
    ''' <summary>
    ''' RotateObjectBottomMiddle is 10, the same as RotateObject. The three other middle rotate
    ''' names below take new values 15 to 17, after the corner rotations 11 to 14.
    ''' </summary>
    RotateObjectBottomMiddle = RotateObject
    RotateObjectLeftMiddle = 15
    RotateObjectRightMiddle = 16
    RotateObjectTopMiddle = 17
    ''' <summary>
    ''' The stretch handles take 40 to 45, a range no other member here uses.
    ''' </summary>
    StrechObjectMiddleOrRotate = 40
    StrechObjectOnMiddleX = 41
    StrechObjectOnMiddleY = 42
    StrechObjectTopMiddle = 43
    StrechObjectTopRightter = 44
    StrechObjectTopRightterCenter2 = 45
    ''' <summary>
    ''' The line and curve edit names reuse 20, 21, 100000 and 101000, so each matches a line-end or
    ''' curve-point member exactly.
    ''' </summary>
    EditLine_Lx1y1ScaleX2Y2 = MoveLeftLineEdgePoint
    EditLine_Lx1y1ScaleX1Y1 = MoveRightLineEdgePoint
    EditCurevPoint_MoveX1Y1 = CurvePoint1
    EditCurevPoint_MoveLeftX2Y2Ter = CurvePoint1000
    ''' <summary>
    ''' These names take the values of the selected-area and crop members they are set to, so a
    ''' Select Case cannot tell them apart. Scale_SelectedArea_ObjectTopRight, for instance, is
    ''' 500009, the value of Resize_SelectedArea_ObjectLeft.
    ''' </summary>
    Scale_SelectedArea_ObjectBottomLeft = Resize_SelectedArea_ObjectNW
    Scale_SelectedArea_ObjectTopRight = Resize_SelectedArea_ObjectLeft
    Rotate_SelecteAread_ObjectBottomLeft = Rotate_SelectedArea_Object
    Crop_RealSize_ObjectBottomLeft = Resize_CropArea_ObjectNW
    Crop_RealSize_ObjectTopRight = Resize_CropArea_ObjectLeft
    Rotate_Crop_ObjectBottomLeft = Rotate_CropArea_Object
    Rotate_Crop_ObjectTopLeft = Rotate_CropArea_ObjectTopLeft
End Enum

#Region "object render modes"

#End Region
#End Region

#Region "Layers Related Propreties"

Public Enum MiniPreviewOnlyActionType
    Rotate
    ''' <summary>
    ''' Rotate is implicitly 0, and MiniPrevAction_Rotate is the same 0.
    ''' </summary>
    MiniPrevAction_Rotate = Rotate
End Enum


#End Region

#End Region


Public Enum RasterActionMode
    ''' <summary>
    ''' Values group as direct targets 0 to 2, the two mask-lock variants 10 and 11, and the alpha
    ''' mask at 20.
    ''' </summary>
    RunActionOnObjectBitmap = 0
    RunActionOnObjectMask = 1
    RunActionOnObjectBitmapANDMask = 2
    RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseRunOnBitmap = 10
    RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseDoNothing = 11
    RunActionOnObjectALPHAMask = 20
End Enum

#Region "Selection Object Structures, Interface & Properties Types"

'selection object supports these function of items
Public Enum SelectionObjectType
    type_Nothing
    type_GeneralSelection
    type_Line
    type_Shape
    type_RegularText
    type_TextOverPath
    type_LayerBitmap
    type_VectorialBitmap
    type_VectorialCurve
End Enum

'selection object supports these function of items
Public Enum SelectionObjectType_Extended
    ''' <summary>
    ''' The first nine members repeat SelectionObjectType in the same order with the same implicit
    ''' values 0 to 8, so a value converts between the two enums by a cast. The values 1000, 1001
    ''' and 5000 exist only in this extended enum.
    ''' </summary>
    type_Nothing
    type_GeneralSelection
    type_Line
    type_Shape
    type_RegularText
    type_TextOverPath
    type_LayerBitmap
    type_VectorialBitmap
    type_VectorialCurve

    'selection only types
    type_VectorialContinuesLine = 1000
    type_VectorialCustomShape = 1001

    'multi objs type
    type_MixedObjects = 5000
End Enum


#End Region


Public Enum d3DBevelTypes
    Bevel3D_TwoShades = 0
    Bevel3D_OneShade = 1
    Bevel3D_VB6Original = 2
End Enum

#Region "object copy clipboard info sturct"

Public Enum CopyHelperDataType
    ObjectDataString = 0
    HelpMaskBitmap = 1
    ObjectPropertiesString = 2
    StylePropertiesString = 10
End Enum

Public Enum CopyObjectPropertiesMode
    ''' <summary>
    ''' 13 to 15 match CopyObjectPropertiesAll, CopyObjectPropertiesStyle and
    ''' CopyObjectPropertiesEffects in GeneralActionTypes, so either enum casts to the other for
    ''' these three.
    ''' </summary>
    CopyObjectPropertiesAll = 13
    CopyObjectPropertiesStyle = 14
    CopyObjectPropertiesEffects = 15
End Enum

Public Structure CopyKeyInfo
    Public Key00 As Color
    Public Key01 As Color
    Public Key10 As Color
    Public Key11 As Color
End Structure

#End Region

Public Structure CropFrameInfo
    ''' <summary>
    ''' A default instance has CropFrameValid set to False, an empty rectangle and an angle of 0.
    ''' </summary>
    Public CropFrameValid As Boolean
    Public CromFrameRect As Rectangle
    Public CropFrameAngle As Double
End Structure

#Region "History Object Types"


Public Enum VectorialEffectTypes
    ShadowEffect = 0
    InnerShadowEffect = 1
    GlowEffect = 2
    InnerGlowEffect = 3
    OutlineEffect = 4
    InlineEffect = 5
    d3DBevel = 6
    Prespective = 7
    Depth3D = 8
    Emboss = 9
    Curves = 10

    PaintEffect = 11
    CountourEffect = 12
End Enum

#End Region
Public Enum PathScaleMode
    Mode_AutoFitAndScale
    Mode_ZoomScale
End Enum

Public Enum TranslateToPathCoords_FixedHeight_Mode
    Mode_Ignore
    Mode_Normal
    Mode_Negative
End Enum

#Region "Canvas and Related Commands Enam"
Public Enum CanvasActionCommandMode
    AdjustBoardSizeAndResolution
    ResizeImage
End Enum
#End Region

#Region "Curves Effect/Graph Types And Parameters"

Public Enum CurveType
    FreeCurve = 0
    BezierCurve = 1
End Enum

Public Enum CurveRenderMode
    RenderOnActiveLayer = 0
    RenderOnActiveLayerAndALLUnderlayingLayers = 1
    ''' <summary>
    ''' RenderAlways is 3, so 2 names no member.
    ''' </summary>
    RenderAlways = 3
End Enum

#End Region


Public Enum VObjMemoryHadnlingMode
    Fast_ModeFullBuffering
    Slow_ModeAutoBeffering
End Enum

Public Enum VObj_BlendMode
    VObj_Blend_Normal = 0
    icNormal = VObj_Blend_Normal

    VObj_Blend_Darker = 1
    VObj_Blend_Lighter = 2

    VObj_Blend_Multiply = 3
    VObj_Blend_Add = 4
    ''' <summary>
    ''' From here, values count on from Add = 4: Subtract is 5, Highlight is 6, and so on up to
    ''' NegativeDarker at 15.
    ''' </summary>
    VObj_Blend_Subtract
    VObj_Blend_Highlight
    VObj_Blend_Shadow
    VObj_Blend_Midtone

    VObj_Blend_Compare
    VObj_Blend_DeCompare

    VObj_Blend_And
    VObj_Blend_Or
    VObj_Blend_Xor

    VObj_Blend_NegativeLighter
    VObj_Blend_NegativeDarker

    ''' <summary>
    ''' The explicit 18 leaves 16 and 17 unused. Counting then resumes, so Negative is 19 and
    ''' SoftLight is 30, and a member inserted after SoftAdd would shift Negative through SoftLight.
    ''' </summary>
    VObj_Blend_SoftAdd = 18
    VObj_Blend_Negative
    VObj_Blend_Glow
    VObj_Blend_Exceptional

    VObj_Blend_Combo1
    VObj_Blend_Combo2

    VObj_Blend_Divide

    VObj_Blend_Screen
    VObj_Blend_Overlay
    VObj_Blend_Dodge
    VObj_Blend_Burn
    VObj_Blend_HardLight
    VObj_Blend_SoftLight

    'green screen mode
    VObj_Blend_BGReplaceBrighter = 700
    ''' <summary>
    ''' The green-screen modes sit apart at 700 to 702.
    ''' </summary>
    VObj_Blend_BGReplaceDarker = 701
    VObj_Blend_BGReplaceGreenScreenMode = 702

    Pos24BlendMode_NORMAL = VObj_Blend_Normal
    ' The last mode numbered alike in BlendMode and the blend API (see GET_BlendModePOS24_API_VALUE).
    VObjBlendModeFullAlpha = VObj_Blend_Lighter
End Enum

Public Enum VObj_RenderState
    ''' <summary>
    ''' Only three distinct values exist, 0, 1 and 2; the two names after VObj_RenderOnMouseDown
    ''' repeat 1 and 2.
    ''' </summary>
    VObj_RenderNormal = 0
    VObj_RenderOnMouseOver
    VObj_RenderOnMouseDown
    VObj_RenderMouseOver = VObj_RenderOnMouseOver
    VObj_RenderMouseDown = VObj_RenderOnMouseDown
    ' Only the mouse-over/down states change the render; every other named state renders normally.
    RenderFilledObject = VObj_RenderNormal
    Render_ALL = VObj_RenderNormal
    Render_Perfect = VObj_RenderNormal
    Rst_LowResolution = VObj_RenderNormal
    VObj_HD_Image = VObj_RenderNormal
    VObj_RenderOnly_Both = VObj_RenderNormal
    VObj_RenderState_Busy = VObj_RenderNormal
    VObj_RenderState_Rendered = VObj_RenderNormal
    Passive = VObj_RenderNormal
    RenderFinalImageBuffer = VObj_RenderNormal
    RenderState_Design = VObj_RenderNormal
    Render_HDIB_Bitmap_Processed_Only = VObj_RenderNormal
    Render_HQ_RenderedContent = VObj_RenderNormal
    VObj_BmRender = VObj_RenderNormal
    Effect_Filters_Needs_Changed = VObj_RenderNormal
    SELECTED_ACTIVE = VObj_RenderNormal
    Normal = VObj_RenderNormal
    VObj_Normal = VObj_RenderNormal
    paint_AsUsual_W_PrevData = VObj_RenderNormal
    VObj_Init = VObj_RenderNormal
    AllStatesShape = VObj_RenderNormal
End Enum


#Region "Mask Advanced Options"


#End Region

Public Enum ObjectItemRenderTiming
    RenderBeforeEffects
    RenderAfterEffects
    ''' <summary>
    ''' Both spellings are 0.
    ''' </summary>
    RenderBeforEffects = RenderBeforeEffects
End Enum


#Region "Paint Brush Styles and functions"

Public Enum PaintBrushEffect
    NoEffect = 0
    Outlined = 1
    WetEdges = 2
End Enum

Public Enum PaintBrushIntervalsMode
    AutoContinuesPaintIntervals = 0
    ContinuesPaint = 1
    MinimumInterval = 2
End Enum

Public Enum PaintBrushRefineEffect
    RefineEffect_None = 0
    RefineEffect_RedEyeReduce = 9000
    ''' <summary>
    ''' RefineEffect_Brightness is 1, while every other effect except None lies in 9000 to 9023, and
    ''' 9001 names no member. A test for the 9000 range therefore leaves Brightness out.
    ''' </summary>
    RefineEffect_Brightness = 1
    RefineEffect_Contrast = 9002
    RefineEffect_Sat = 9003
    RefineEffect_Lum = 9004
    RefineEffect_Hue = 9005
    RefineEffect_Flame = 9006
    RefineEffect_Burn = 9007
    RefineEffect_Flare = 9008
    RefineEffect_Emboss = 9009
    RefineEffect_Sharp = 9010
    RefineEffect_Soften = 9011
    RefineEffect_WindBlur = 9012
    RefineEffect_Push = 9013
    RefineEffect_Blow = 9014
    RefineEffect_Hair = 9015
    RefineEffect_Pinch = 9016
    ''' <summary>
    ''' These names repeat existing values: RefineEffect_Brightness2 is 9002, the same as
    ''' RefineEffect_Contrast, and RefineEffect_Blur equals RefineEffect_Soften.
    ''' </summary>
    RefineEffect_RedEyeReduction = RefineEffect_RedEyeReduce
    RefineEffect_Brightness2 = RefineEffect_Contrast
    RefineEffect_Saturation = RefineEffect_Sat
    RefineEffect_Luminasity = RefineEffect_Lum
    RefineEffect_SharpStrong = RefineEffect_Sharp
    RefineEffect_Blur = RefineEffect_Soften
    ''' <summary>
    ''' New values resume at 9017, one past RefineEffect_Pinch.
    ''' </summary>
    RefineEffect_Enhance = 9017
    RefineEffect_Smooth = 9018
    RefineEffect_MoveX = 9019
    RefineEffect_MoveY = 9020
    RefineEffect_ScaleX = 9021
    RefineEffect_ScaleY = 9022
    RefineEffect_DoubleFocus = 9023
End Enum

Public Structure CloneBrushSourceInfo
    Public SrcImg As CtlPPPImager
    ''' <summary>
    ''' The source layers are kept as one String, not a list; the four Integer fields give the
    ''' source point and the destination offset.
    ''' </summary>
    Public SrcLayersIDXs As String
    Public SrcX As Integer
    Public SrcY As Integer
    Public DesOffX As Integer
    Public DesOffY As Integer
End Structure

Public Structure RefinerBrushParm
    Public ParamName As String
    ''' <summary>
    ''' Nothing keeps ParamValue or ParamDefualtValue between ParamMinValue and ParamMaxValue; all
    ''' four fields start at 0.
    ''' </summary>
    Public ParamMinValue, ParamMaxValue, ParamDefualtValue, ParamValue As Double
End Structure


#End Region

#Region "History Action Management"

#Region "History Action Type"

Public Enum GeneralActionTypes
    ''' <summary>
    ''' Actions group by range: 0 and 1 for script and delete, 5 to 31 for merge, copy and paste,
    ''' the 100s for selection, the 200s for flips, 300 for rotate, 400 for curve points, 2000 for
    ''' clone, 3000 for position change and 10000 for custom scripts.
    ''' </summary>
    RenderActionScriptString = 0
    DeleteSelectedOrActiveObjects = 1
    MergeLayers = 5
    Copy = 11
    CopyMergedLayes = 12
    CopyObjectPropertiesAll = 13
    CopyObjectPropertiesStyle = 14
    CopyObjectPropertiesEffects = 15
    PasteIntoCurrentImage = 20
    PasteAsNewOutlineSelection = 21
    PasteIntoCurrentSelection = 22
    PasteObjectProperties = 30
    PasteObjectPropertiesMerged = 31
    SelectAllArea = 100
    SelectNoneArea = 101
    SelectionInvert = 102
    SelectionExpandExtract = 103
    SelectionFindCountor = 104
    SelectionFeather = 105
    SelectionAntiAlias = 106
    SelectionContentArea = 107
    SelectionTransArea = 108
    SelectionCrop = 110
    FilpH = 200
    FlipV = 201
    FlipHV = 202
    Rotate = 300
    DeleteCurveActivePoint = 400
    CloneLayer = 2000
    ObjectPotisionChange = 3000
    CustomHistoryActionSctipt = 10000
End Enum

Public Enum HistoryAddActionType
    ''' <summary>
    ''' Members come in pairs: each _B name is even and its _A partner is the next odd number, so _A
    ''' = _B + 1 and _B = _A And Not 1. For example, Object_CropImage_B (902) pairs with
    ''' Object_CropImage_A (903).
    ''' </summary>
    Object_DoNothing_B = 0
    Object_DoNothing_A = 1
    Object_SelectedObjectsNoRenderNeedProperties_Changed_B = 100
    Object_SelectedObjectsNoRenderNeedProperties_Changed_A = 101
    Object_SelectedObjectsRenderNEEDProperties_Changed_B = 110
    Object_SelectedObjectsRenderNEEDProperties_Changed_A = 111
    Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B = 112
    Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_A = 113
    Object_SelectedObjectsVectorialEffectsProperties_Changed_B = 114
    Object_SelectedObjectsVectorialEffectsProperties_Changed_A = 115
    Object_SelectedObjectsAlphaMaskProperties_Changed_B = 116
    Object_SelectedObjectsAlphaMaskProperties_Changed_A = 117
    Object_SelectedObjectsFillStyle_Changed_B = 120
    Object_SelectedObjectsFillStyle_Changed_A = 121
    Object_SelectedObjectsOutlineStyle_Changed_B = 122
    Object_SelectedObjectsOutlineStyle_Changed_A = 123
    Object_SelectedObjectsVectBitmapMaskStyle_Changed_B = 124
    Object_SelectedObjectsVectBitmapMaskStyle_Changed_A = 125
    Object_SelectedObjectsStylesAndEffects_Changed_B = 126
    Object_SelectedObjectsStylesAndEffects_Changed_A = 127
    Object_ActiveObjectFillStyle_Changed_B = 130
    Object_ActiveObjectFillStyle_Changed_A = 131
    Object_ActiveObjectOutlineStyle_Changed_B = 132
    Object_ActiveObjectOutlineStyle_Changed_A = 133
    Object_SelectedObjectsFillANDMaskStyle_Changed_B = 150
    Object_SelectedObjectsFillANDMaskStyle_Changed_A = 151
    Object_ActiveSelectedObjs_Changed_B = 200
    Object_ActiveSelectedObjs_Changed_A = 201
    Object_ActiveSelectedObjs_Deleted_B = 300
    Object_ActiveSelectedObjs_Deleted_A = 301
    Object_CurveObjectPointsChanged_Changed_B = 400
    Object_CurveObjectPointsChanged_Changed_A = 401
    Object_RTFTextChange_Changed_B = 410
    Object_RTFTextChange_Changed_A = 411
    Object_BeforeGrouping_Change_B = 500
    Object_BeforeGrouping_Change_A = 501
    SelectedAreas_Change_B = 600
    SelectedAreas_Change_A = 601
    Object_RasterizedArea_Changed_B = 700
    Object_RasterizedArea_Changed_A = 701
    Object_RasterizedAreaANDMask_Changed_B = 702
    Object_RasterizedAreaANDMask_Changed_A = 703
    Object_CustomRasterizedArea_Changed_B = 710
    Object_CustomRasterizedArea_Changed_A = 711
    Object_EntireImageObjectsRenderNEEDProperties_Changed_B = 800
    Object_EntireImageObjectsRenderNEEDProperties_Changed_A = 801
    Object_EntireImageObjectsNoRenderNeedProperties_Changed_B = 802
    Object_EntireImageObjectsNoRenderNeedProperties_Changed_A = 803
    Object_AllImageObjectsFULLDATA_Changed_B = 804
    Object_AllImageObjectsFULLDATA_Changed_A = 805
    Object_AdjustBoardSizeAndResulotion_Changed_B = 900
    Object_AdjustBoardSizeAndResulotion_Changed_A = 901
    Object_CropImage_B = 902
    Object_CropImage_A = 903
    Object_LayersOrder_B = 910
    Object_LayersOrder_A = 911
    ObjectChangedByActionCommand_Change_B = 10000
    ObjectChangedByActionCommand_Change_A = 10001
    CustomHistoryScript_B = 50000
    CustomHistoryScript_A = 50001
End Enum

Public Structure NewLayerProperties
    Public Dimenstions As ClsGeometricUnits
    Public Style As Cls2010Styles
    Public CreateFromFilePath As String
    Public CreateAsVectorialIfPossible As Boolean

    Public NewLayerName As String
    Public LinkObjectToStylePicker As Boolean
    ''' <summary>
    ''' In a default instance, both timing fields start as RenderBeforeEffects, the 0 member of
    ''' ObjectItemRenderTiming.
    ''' </summary>
    Public AlphaMaskRenderTiming As ObjectItemRenderTiming
    Public ClipingsRenderTiming As ObjectItemRenderTiming
End Structure

#End Region

#End Region
Public Enum PPPCommonCurveTypes
    ''' <summary>
    ''' Implicit numbering runs from OutEqualToIn at 0 up to BrushDynamicDefualt at 7.
    ''' </summary>
    OutEqualToIn = 0
    OutEqualToMax
    S_ShapedCurve
    'a trim of S shaped curve - operate only on high contrast objects 
    Bell_ShapedCurve1
    Bell_ShapedCurve2
    InvertOutputCurve
    CutoffTresholdCurve
    BrushDynamicDefualt
    ' Names used for a custom curve; it starts as the straight line.
    PPPCommonCurveTypesAll = OutEqualToIn
    CurveByControlPoints = OutEqualToIn
    Custom = OutEqualToIn
    CustomCurve = OutEqualToIn
    PPPCCT_RGB = OutEqualToIn
    Custom_CurvesSet = OutEqualToIn
End Enum

#End Region
