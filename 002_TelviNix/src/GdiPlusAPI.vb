' Bridges packed color values to GDI+ and declares the GDI+ flat-API calls for outlining paths and
' applying bitmap effects. The two color helpers split a packed color with GetRGB and rebuild it
' with an alpha; VB6_to_VBNET_Color clamps each channel, GetRGB_VB2GDIP does not. An effect
' follows the GDI+ order: GdipCreateEffect gives a handle, GdipSetEffectParameters loads one of
' the parameter structures, GdipBitmapApplyEffect runs it on a bitmap, and GdipDeleteEffect frees
' the handle.
Imports System.Runtime.InteropServices

Public Module GdiPlusAPI

    ''' <summary>
    ''' Returns the color as a signed 32-bit ARGB integer; Color.FromArgb throws ArgumentException
    ''' when a channel from GetRGB falls outside 0 to 255.
    ''' </summary>
    Public Function GetRGB_VB2GDIP(ByVal lColor As Long, Optional ByVal alpha As Byte = 255) As Integer
        Dim tmpr As Long, tmpg As Long, tmpb As Long
        GetRGB(lColor, tmpr, tmpg, tmpb)

        GetRGB_VB2GDIP = Color.FromArgb(alpha, tmpr, tmpg, tmpb).ToArgb

    End Function

    Public Function VB6_to_VBNET_Color(ByVal lColor As Long, Optional ByVal alpha As Byte = 255) As Color
        Dim tmpR As Long, tmpg As Long, tmpB As Long
        GetRGB(lColor, tmpR, tmpg, tmpB)
        ' Each channel is clamped to 0 to 255 so Color.FromArgb never gets an out-of-range value
        ' here.
        If tmpR < 0 Then tmpR = 0
        If tmpR > 255 Then tmpR = 255
        If tmpg < 0 Then tmpg = 0
        If tmpg > 255 Then tmpg = 255
        If tmpB < 0 Then tmpB = 0
        If tmpB > 255 Then tmpB = 255
        VB6_to_VBNET_Color = Color.FromArgb(alpha, tmpR, tmpg, tmpB)

    End Function

    ''' <summary>
    ''' Mirrors the GDI+ Status codes returned by the declared calls; only Ok (0) means success.
    ''' </summary>
    Public Enum GpStatus
        [Ok] = 0
        GenericError = 1
        InvalidParameter = 2
        OutOfMemory = 3
        ObjectBusy = 4
        InsufficientBuffer = 5
        NotImplemented = 6
        Win32Error = 7
        WrongState = 8
        Aborted = 9
        FileNotFound = 10
        ValueOverflow = 11
        AccessDenied = 12
        UnknownImageFormat = 13
        FontFamilyNotFound = 14
        FontStyleNotFound = 15
        NotTrueTypeFont = 16
        UnsupportedGdiplusVersion = 17
        GdiplusNotInitialized = 18
        PropertyNotFound = 19
        PropertyNotSupported = 20
    End Enum

    Public Declare Function GdipWindingModeOutline Lib _
       "gdiplus" (ByVal path As HandleRef, ByVal matrix As IntPtr, _
       ByVal flatness As Single) As GpStatus

    ''' <summary>
    ''' GDI+ names an effect by a GUID, passed here as four 32-bit parts; the new effect handle
    ''' comes back in Effect.
    ''' </summary>
    Public Declare Function GdipCreateEffect _
       Lib "gdiplus.dll" (ByVal cid1 As Integer, _
              ByVal cid2 As Integer, ByVal cid3 As Integer, _
              ByVal cid4 As Integer, ByRef Effect As Long) As GpStatus
    ''' <summary>
    ''' params is marshaled as a raw block, so it must be the parameter structure that matches the
    ''' effect, with Size its byte length.
    ''' </summary>
    Public Declare Function GdipSetEffectParameters _
       Lib "gdiplus.dll" (ByVal Effect As Long, _
              <MarshalAs(UnmanagedType.AsAny)> ByVal params As Object, _
              ByVal Size As Long) As GpStatus
    Public Declare Function GdipBitmapApplyEffect _
       Lib "gdiplus.dll" (ByVal image As HandleRef, _
              ByVal Effect As Long, ByVal roi As Long, _
           ByVal useAuxData As Long, ByVal auxData As Long, _
           ByVal auxDataSize As Long) As GpStatus

    Public Declare Function GdipDeleteEffect _
       Lib "gdiplus.dll" (ByVal Effect As Long) As GpStatus
    ''' <summary>
    ''' These numbers are local identifiers; GdipCreateEffect still needs the effect's GUID parts.
    ''' </summary>
    Public Enum eEffects
        BlurEffect = 1
        SharpenEffect = 2
        ColorMatrixEffect = 3
        ColorLUTEffect = 4
        BrightnessContrastEffect = 5
        HueSaturationEffect = 6
        LevelEffect = 7
        TintEffect = 8
        ColorBalanceEffect = 9
        RedEyeCorrectionEffect = 10
        ColorCurveEffect = 11
    End Enum
    Public Structure BlurParameters
        Public Radius As Single
        Public ExpandEdges As Long
    End Structure

    Public Structure SharpenParameters
        Public Radius As Single
        Public amount As Single
    End Structure
    Public Structure BrightnessContrastParameters
        Public brightnessLevel As Integer
        Public contrastLevel As Integer
    End Structure
    Public Structure HueSaturationLightnessParameters
        Public hueLevel As Long
        Public saturationLevel As Long
        Public lightnessLevel As Long
    End Structure
    ''' <summary>
    ''' Each table must hold exactly 256 bytes, one output value for each input level, or ByValArray
    ''' marshaling fails.
    ''' </summary>
    Public Structure ColorLUTParameters
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public lutB() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public lutG() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public lutR() As Byte
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=256)> Public lutA() As Byte
    End Structure
    Public Structure TintParams
        Public hue As Long, amount As Long
    End Structure
    Public Structure LevelsParameters
        Public highlight As Long
        Public midtone As Long
        Public shadow As Long
    End Structure
    Public Structure ColorBalanceParameters
        Public cyanRed As Long
        Public magentaGreen As Long
        Public yellowBlue As Long
    End Structure
    Public Structure RedEyeCorrectionParameters
        Public numberOfAreas As Long
        Public areas() As RECT
    End Structure
    Public Enum CurveAdjustments
        AdjustExposure = 0
        AdjustDensity = 1
        AdjustContrast = 2
        AdjustHighlight = 3
        AdjustShadow = 4
        AdjustMidtone = 5
        AdjustWhiteSaturation = 6
        AdjustBlackSaturation = 7
    End Enum

    Public Enum CurveChannel
        CurveChannelAll = 0
        CurveChannelRed = 1
        CurveChannelGreen = 2
        CurveChannelBlue = 3
    End Enum
    ''' <summary>
    ''' adjustment picks which curve is changed, Channel which colors it acts on, and adjustValue
    ''' how strongly.
    ''' </summary>
    Public Structure ColorCurveParameters
        Public adjustment As CurveAdjustments
        Public Channel As CurveChannel
        Public adjustValue As Long
    End Structure

End Module
