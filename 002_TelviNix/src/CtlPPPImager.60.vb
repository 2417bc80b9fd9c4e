' Declares nested types shared by the imaging user control's partial parts. RasterActionType
' numbers each colour adjustment, filter, effect and geometric transform. The delegates, named as
' event handlers, fix the signatures used for notifications and for requests to a host for
' brushes, property objects, undo/redo state, tool changes and script progress. The structures and
' smaller enums carry selection, sampler and style-transform settings. No behaviour lives here,
' but values and signatures must stay in step with the code that switches on or raises them.
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Values come in numeric bands: 0–27 colour adjustments, 50 retouch mask, 100–110 sharpening,
    ''' 120–130 blurs, 200–280 red-eye, noise and custom filters, 1000–1102 clearing and overlays,
    ''' 1200–1243 blur, mosaic, paint, magical and noise effects, 2000–2410 histogram and
    ''' IE-prefixed corrections, and 5000–5101 transforms. Gaps such as 104, 126–129 and 5004 have
    ''' no name, so casting an arbitrary integer can yield an unnamed value. Aliases below share
    ''' values, so the name Enum.ToString returns for a shared value may be either one.
    ''' </summary>
    Public Enum RasterActionType As Integer
        BrightnessContrast = 0
        AutoBrightness = 1
        AutoContrast = 2
        AutoCorrectDarkPicture = 3
        AutoWhiteBalance = 4
        ManualWhiteBalance = 5
        RGB = 6
        RGBabs = 7
        ColdWarm = 8
        LogStretch = 9
        ExpStretch = 10
        Gamma = 11
        GrayScale = 12
        NegativeBitmap = 13
        HSL = 14
        Solarize = 15
        Colorize = 16
        Xolorize = 17
        Posterize = 18
        FadeToGray = 19
        Metalize = 20
        RGBtoBGR = 21
        Duotone = 22
        BlackAndWhitePhotograph = 23
        Sepia = 24
        HSV = 25
        ColorReplace = 26
        NeonLight = 27
        RetouchMask = 50
        Sharp_Custom = 100
        Sharp_Light = 101
        Sharp_Medium = 102
        Sharp_Extreme = 103
        Sharp_UnsharpMask = 105
        Sharp_SuperSharp = 106
        Sharp_MacroSharp = 107
        Sharp_AutoMacroEnhance = 108
        Sharp_ColorSharp = 109
        Sharp_AutoColorEnhance = 110
        Blur_Custom = 120
        Blur_Soften = 121
        Blur_SoftenMore = 122
        Blur_Light = 123
        Blur_Medium = 124
        Blur_Extreme = 125
        Blur_Gaussian = 130
        RedEyeAuto_Filter = 200
        RedEyeCustom_Filter = 201
        PPPNoiseReduction1Auto_Filter = 210
        PPPNoiseReduction1AutoSuper_Filter = 211
        PPPNoiseReduction_ModerateMedian_Filter = 215
        PPPNoiseReduction_ExtremeMedian_Filter = 216
        PPPNoiseReduction1Custom_Filter = 250
        PPPClassis_EdgeDetect = 260
        PPPCustomConvlutionFilter = 270
        PPPCustomRasterCurvesSet = 280
        ClearBitmapArea = 1000
        ObjectOverlay = 1100
        ObjectMASKOverlay = 1101
        ObjectBOTHContentAndMaskOverlay = 1102
        BlurEffect = 1200
        MotionBlur = 1201
        WindBlur = 1202
        ZoomBlur = 1203
        RadialBlur = 1204
        SpiralBlur = 1205
        MosiacPixelete = 1210
        MosiacFromSrcImage = 1211
        OilPaint = 1220
        BumpMap = 1221
        Magical_Sparkels = 1230
        Magical_OnFire = 1231
        Magical_Stars = 1232
        Magical_StarDust = 1233
        Magical_Fireworks = 1234
        Magical_Bubbles = 1235
        Magical_Sphares = 1236
        Noise_Add = 1240
        NoiseBinary_Add = 1241
        NoiseUniform_Add = 1242
        NoiseRGB_Add = 1243
        HistogramView = 2000
        HistogramAutoEqualize = 2001
        HistogramAdjustsSaturationAndLuminance = 2002
        IEAdjustTemperature = 2010
        IEAutoWhiteBalance = 2100
        IEWhiteBalanceGrayWorld = 2101
        IEAutoBlackWhiteBalance = 2102
        IEConvertToBWDithered = 2200
        IEConvertToBWAutoTH = 2201
        IEConvertToBWFloydSteinberg = 2202
        IEConvertToBWAutoLocalThreshold = 2203
        IEConvertToBWCustom = 2204
        IEConvertToCustomColorNum = 2210
        IEFilter_MedianAuto = 2300
        IEFilter_EdgeDetectShenCastan = 2400
        IEFilter_EdgeDetectSobel = 2401
        IEMorphingFilter = 2410
        Spin_Transfrom = 5000
        SpinWave_Transfrom = 5001
        ShearXY_Transform = 5002
        WaveFlag_Transform = 5003
        WaveTriangular_Transform = 5005
        WaveSquare_Transform = 5006
        WaveStep_Transform = 5007
        WaveZigzag_Transform = 5008
        Pinch_Transform = 5009
        UnderWater_Transform = 5010
        Random_Transform = 5011
        Offset_Transform = 5012
        Lens1_Transform = 5020
        Lens2_Transform = 5021
        CelenderX_Transform = 5022
        CelenderY_Transform = 5023
        Sphere_Transform = 5024
        FishEye_Transform = 5025
        CircularCoordinates = 5026
        Stampe1_Transform = 5100
        Stampe2_Transform = 5101
        ' Other names the novice effect stacks and the raster dialog give the members above.
        icAutoLevel = AutoBrightness
        icAutoContrast = AutoContrast
        icAutoCorrectDark = AutoCorrectDarkPicture
        icFixOverBrightBurned = ExpStretch
        icAdjustBrightness = BrightnessContrast
        ''' <summary>
        ''' icAdjustBrightness, icAdjustContrast and icHistogramStretch all equal 0, as does
        ''' BrightnessContrast, so once stored they cannot be told apart. A Select Case matches
        ''' whichever Case lists 0 first.
        ''' </summary>
        icAdjustContrast = BrightnessContrast
        icHistogramStretch = BrightnessContrast
        icAutoWhiteBalance = AutoWhiteBalance
        icHistogramWhiteBalance = IEWhiteBalanceGrayWorld
        icBlackWhitePointWhiteBalance = IEAutoBlackWhiteBalance
        icTemperatureBalance = IEAutoWhiteBalance
        icAdjustTemperature2 = ColdWarm
        icAdjustTemperature = IEAdjustTemperature
        icAutoSharp = Sharp_Medium
        icAutoMacroEnhance = Sharp_AutoMacroEnhance
        icHistogramEqualize = HistogramAutoEqualize
        icHistogramSatLumAdjust = HistogramAdjustsSaturationAndLuminance
        icAdjustGamma = Gamma
        icAdjustSaturationLum = HSL
        icSharp = Sharp_Custom
        icGaussianBlur = Blur_Gaussian
        icWrapShift = ShearXY_Transform
        icAffineShift = Spin_Transfrom
        icSpinWave = SpinWave_Transfrom
        icWaveFlag = WaveFlag_Transform
        icTriangleWave = WaveTriangular_Transform
        icPinch = Pinch_Transform
        icRandom = Random_Transform
        icOffset = Offset_Transform
        icBlackWhite1 = BlackAndWhitePhotograph
        icBlackWhite = GrayScale
        icNoiseEffect = Noise_Add
        icColorize = Colorize
        icPosterize = Posterize
        icColorFlip = Solarize
        icFadeGrayscale = FadeToGray
        IEMetalize = Metalize
        IEDuotone = Duotone
        icSepia = Sepia
        icNeonLight2 = NeonLight
        icLensDistort = Lens1_Transform
        icSphere = Sphere_Transform
        icThinFat = CelenderX_Transform
        icShortTall = CelenderY_Transform
        icPixelate = MosiacPixelete
        icFisheye = FishEye_Transform
        ''' <summary>
        ''' These four repeat the Noise values 1240–1243, so code testing for either spelling sees
        ''' the same action.
        ''' </summary>
        RndNoiseFilter = Noise_Add
        RndNoise_Binary = NoiseBinary_Add
        RndNoise_Uniform = NoiseUniform_Add
        RndNoise_RGB = NoiseRGB_Add
        ' The raster dialog's style-picker actions: the picker is made only for the Magical effects.
        CustomColorReplace = Magical_Sparkels
        ''' <summary>
        ''' Because these share values with Magical members, a value such as 1230 cannot show
        ''' whether it was stored as CustomColorReplace or Magical_Sparkels.
        ''' </summary>
        SepiaToningCustom = Magical_OnFire
        ConversionToDoutone = Magical_Stars
        ConversionToColor1 = Magical_StarDust
        ReflectionCurves = Magical_Fireworks
        ColorCurves = Magical_Bubbles
    End Enum

    ''' <summary>
    ''' The ByRef parameter lets the handler assign the brush the raising code then uses. If no
    ''' handler assigns one, the caller keeps whatever it passed in.
    ''' </summary>
    Public Delegate Sub RecoveryBrushNeededEventHandler(ByRef pRecoveryBrush As ClsPaintBrush)
    Public Delegate Sub RefeshParentToolbarsEventHandler()
    Public Delegate Sub RefineRecoveryBrushNeededEventHandler(ByRef pRefinerRecoveryBrush As ClsPaintBrush)
    ''' <summary>
    ''' Two flags let a handler refresh only the layer image, only the mask, both or neither.
    ''' </summary>
    Public Delegate Sub RefreshAllLayersPropertiesEventHandler(RefreshLayerImage As Boolean, RefreshLayerMask As Boolean)
    ''' <summary>
    ''' The undo and redo availability flags come with their description texts, so buttons and
    ''' tooltips can be updated in one call.
    ''' </summary>
    Public Delegate Sub RefreshUndoRedoButtonsEventHandler(HistoryCanUndo As Boolean, HistoryCanRedo As Boolean, HistoryUndoActionDescription As String, HistoryRedoActionDescription As String)
    Public Delegate Sub RequestParentToolbarsAutoSelectToolEventHandler()
    Public Delegate Sub RequestParentToolbarsSelectToolEventHandler(ToolToSelect As EditingToolType)

    ''' <summary>
    ''' Sampler options: whether to read every layer and the alpha channel, plus the sampling area
    ''' size.
    ''' </summary>
    Public Structure SamplerToolProperties
        Public Tool_SamplerCommon_SampleAllLayers As Boolean
        Public Tool_SamplerCommon_SampleWithAlphaChannel As Boolean
        Public ToolSamplerSize As System.Drawing.Size
    End Structure

    Public Delegate Sub ScriptEndedEventHandler(ErrLog As String)
    Public Delegate Sub ScriptInProgressEventHandler(ProgressPre As Integer, ProgressInfo As String)
    Public Delegate Sub ScriptRecordStoppedBytUndoEventHandler()
    Public Delegate Sub ScriptStartedEventHandler()

    ''' <summary>
    ''' SelectNone sits at 100, away from the three combine modes, so a test for values 0–2 does not
    ''' catch it.
    ''' </summary>
    Public Enum SelectAreaMode As Integer
        StartNewSelection = 0
        AddToCurrentSelection = 1
        SubFromCurrentSelection = 2
        SelectNone = 100
    End Enum

    ''' <summary>
    ''' Pairs a selection rectangle with the shape, feather, anti-alias, angle and combine mode that
    ''' StandardSelectionToolProperties holds.
    ''' </summary>
    Public Structure SelectShapedAreaInfo
        Public SizeAndLocation As System.Drawing.Rectangle
        Public ExtendedProperties As StandardSelectionToolProperties
    End Structure

    Public Delegate Sub SelectedAreaChangedEventHandler()

    Public Enum SelectedAreasTransformMode As Integer
        NoTransformAllowed = 0
        TransformSelection_Without_Content = 1
        TransformSelection_WITH_Content = 2
        ''' <summary>
        ''' An alias of 0, so it means the same as NoTransformAllowed in any comparison.
        ''' </summary>
        TransformSelection_Canot_TransformSelection = NoTransformAllowed
    End Enum

    Public Delegate Sub SelectedObjectsCountChangedEventHandler(CurSelectedObjectCount As Integer)
    Public Delegate Sub SelectedObjectsDeletedEventHandler()

    Public Enum SetStyleMode As Integer
        SetAs_FillStyle = 0
        SetAs_OutlineStyle = 1
    End Enum

    ''' <summary>
    ''' ByRef lets the handler hand back the vector object whose shape properties are wanted.
    ''' </summary>
    Public Delegate Sub ShapePropertiesObjectdNeededEventHandler(ByRef pShapePorpObj As Cls2010VectorialObject)

    Public Structure StandardSelectionToolProperties
        ''' <summary>
        ''' A shape is chosen by library and numeric ID, the same pair CreatePathFromPPPpremade
        ''' takes to build a premade outline.
        ''' </summary>
        Public SelectionShapeLib As pathType
        Public SelectionShapeID As Long
        Public SelectionShapeFeatherLevel As Integer
        ''' <summary>
        ''' Feather level and sharp feather are kept as separate fields, and anti-alias is an
        ''' Integer, not a Boolean.
        ''' </summary>
        Public SelectionSharpFeather As Long
        Public SelectionAntiAlias As Integer
        Public SelectionAngle As Double
        Public SelectionMode As SelectAreaMode
    End Structure

    Public Enum StyleTransformMode As Integer
        Transform_FillStyle = 0
        Transform_ShapeOutlineStyle = 1
        Transform_AlphaMaskStyle = 2
    End Enum

    Public Delegate Sub TextOverPathPropertiesObjectdNeededEventHandler(ByRef pTextOverPathPorpObj As Cls2010VectorialObject)
    Public Delegate Sub TitleTextChangedEventHandler(NewTitle As String)
    Public Delegate Sub TotalObjectsCountChangedEventHandler(NewObjectCountInPPPImageCtl As Integer)

    ''' <summary>
    ''' Numbers are offset by one from StyleTransformMode, with 0 meaning auto-select, so casting
    ''' one enum's integer to the other changes its meaning. Fill is 0 in StyleTransformMode but 1
    ''' here.
    ''' </summary>
    Public Enum TransformStyleViaInterfaceMode As Integer
        Mode_AutoSelectStyle = 0
        Mode_FillStyle = 1
        Mode_OutlineStyle = 2
        Mode_AlphaMaskStyle = 3
    End Enum

    ''' <summary>
    ''' The same ObjectResizeAndMoveModeEnum value is passed at the start and end of an interaction,
    ''' so handlers can pair the two calls.
    ''' </summary>
    Public Delegate Sub UserInteractEndedEventHandler(InteractAction As ObjectResizeAndMoveModeEnum)
    Public Delegate Sub UserInteractStartedEventHandler(InteractAction As ObjectResizeAndMoveModeEnum)
    Public Delegate Sub VectorialEffectsChangedViaUserInterfaceEventHandler()
    ''' <summary>
    ''' Size and position changes each carry a ClsGeometricUnits object, not raw numbers.
    ''' </summary>
    Public Delegate Sub WiHeChangedEventHandler(l_clsUnitsWiHe As ClsGeometricUnits)
    Public Delegate Sub XYCoardsChangedEventHandler(l_clsUnits As ClsGeometricUnits)
    ''' <summary>
    ''' The zoom level arrives as an Integer.
    ''' </summary>
    Public Delegate Sub ZoomChangedEventHandler(CurZoom As Integer)

End Class
