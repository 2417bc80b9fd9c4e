' Holds the full set of settings for one drawing style: texture and pattern objects, a gradient
' object, solid and gradient colours, gradient geometry and offsets, shape path selections, grid
' hatch options and an optional custom image with its mask. It also keeps scaled copies of that
' image and mask. The Dispose pair releases the texture, pattern and image bitmaps once and clears
' their fields, so any later use finds Nothing rather than a disposed object.
Imports TelviNix.MdlPaths

Partial Public Class Cls2010Styles
    Implements IDisposable

#Region "IDisposable Support"
    Private disposedValue As Boolean

    ''' <summary>
    ''' The disposing argument is never tested, so the same cleanup runs whatever the caller passes.
    ''' Each field is checked for Nothing before Dispose and then cleared, which makes a repeated
    ''' call harmless. The gradient reference is only cleared, not disposed.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then

            If Not PosStyle_Texture Is Nothing Then
                PosStyle_Texture.Dispose()
                PosStyle_Texture = Nothing
            End If
            If Not PosStyle_Pattern Is Nothing Then
                PosStyle_Pattern.Dispose()
                PosStyle_Pattern = Nothing
            End If
            PosStyle_Gradient = Nothing
            If Not StyleCustomImage Is Nothing Then
                StyleCustomImage.Dispose()
                StyleCustomImage = Nothing
            End If
            If Not StyleCustomImageMask Is Nothing Then
                StyleCustomImageMask.Dispose()
                StyleCustomImageMask = Nothing
            End If
            If Not StyleCustomImageScaled Is Nothing Then
                StyleCustomImageScaled.Dispose()
                StyleCustomImageScaled = Nothing
            End If
            If Not StyleCustomImageMaskScaled Is Nothing Then
                StyleCustomImageMaskScaled.Dispose()
                StyleCustomImageMaskScaled = Nothing
            End If
        End If
        ' The flag is set outside the If, so it is set on every call; after the first call the
        ' whole cleanup block is skipped.
        Me.disposedValue = True

    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code. Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' Tells the garbage collector that this object's cleanup has already run, so it need not
        ' be finalized.
        GC.SuppressFinalize(Me)
    End Sub

#End Region


    Public PosStyle_Texture As Cls2010PatternTexture
    ''' <summary>
    ''' The pattern and the texture share the type Cls2010PatternTexture but are separate instances,
    ''' and each is disposed on its own.
    ''' </summary>
    Public PosStyle_Pattern As Cls2010PatternTexture 'different implementation for this same class!
    Public PosStyle_Gradient As Cls2010Gradient
    'used to toggle on/off styling

    Public PosStyle_RelatedEffectsBuffer As Cls2010VObjEffects
    Public PosStyleType_UseTexture As MdlPosStyler.PosStyleTexture
    ''' <summary>
    ''' Private selected style type; callers outside the class cannot set it directly.
    ''' </summary>
    Dim l_PosStyleType_SelectedStyle As MdlPosStyler.PosStyleType


    Public PosStyleType_m_BGColor As Color
    Public PosStyleType_m_ForeColor As Color
    Public PosStyleType_m_SolidColor As Color
    Public PosStyleType_m_Alpha As Long
    Public PosStyleType_m_GradColors As MdlPosStyler.PosStyleGradColorsType
    Public PosStyleType_m_GradShape As MdlPosStyler.PosStyleGradShapeMode


    'get PosPath once here-on
    Dim l_PosStyleType_ShapePath_Lib As MdlPaths.pathType
    ''' <summary>
    ''' Each path is kept as a pathType plus a Long type code, and a string form of it is held in
    ''' the matching HQGdiP_ field.
    ''' </summary>
    Dim l_PosStyleType_ShapePath_Type As Long
    Dim l_PosStyleType_GradShapePath_Lib As MdlPaths.pathType
    Dim l_PosStyleType_GradShapePath_Type As Long
    Dim l_PosStyleType_GradRadialPath_Lib As MdlPaths.pathType
    Dim l_PosStyleType_GradRadialPath_Type As Long
    Public HQGdiP_ShapePath_Str As String
    Public HQGdiP_GradShapePath_Str As String
    Public HQGdiP_GradRadialPath_Str As String

    'used for gradient offsets
    Protected l_PosStyleType_GradXCenterPre As Single
    Protected l_PosStyleType_GradYCenterPre As Single
    Protected l_PosStyleType_TotalGradX_Offset_Prec As Single
    Protected l_PosStyleType_TotalGradY_Offset_Prec As Single

    Public PosStyleType_GradRotateAngle As Single
    Public PosStyleType_GradWrapMode As Drawing2D.WrapMode
    'for external Custom Gradients (files in folders CG1,2, ..)
    Public PosStyleType_CustomGradFilePath As String

    Public c2ColorsGrad_Clr1 As Color
    Public c2ColorsGrad_Clr2 As Color
    Public c3ColorsGrad_Clr1 As Color
    Public c3ColorsGrad_Clr2 As Color
    Public c3ColorsGrad_Clr3 As Color
    Public cTransFadeGrad_Clr1 As Color


    'GRADIENT new values
    Public PosStyleType_GradCenterColor As Color
    Public PosStyleType_GradCenterColor_Opacity As Long
    Public PosStyleType_GradCenterColor_Extent As Long

    Public PosStyleType_GradBackColor As Color
    Public PosStyleType_GradBackColor_Opacity As Long
    Public PosStyleType_GradBackColor_Mode As MdlPosStyler.PosStyleGradBackColorMode

    '20110219 added
    Public Grad_Cycles As Long
    Public Grad_ColorsStartPoint As Long
    Public Grad_StretchValue As Long
    Public Grad_XY_Prop As Single
    ''' <summary>
    ''' -1 is the value Visual Basic gives True when it is converted to a number, so the flag can be
    ''' cast to Boolean.
    ''' </summary>
    Public Grad_InvertColorOrder As Long ' 0=no; -1=yes


    Public LimitStyleResolution As Boolean
    ''' <summary>
    ''' Private cap that goes with the public LimitStyleResolution switch.
    ''' </summary>
    Dim MaxStyleResolution As Long

    Public Optional_Owner_Name_For_Debug As String

    Dim EndOfDataTag As String

    Public Event NewStyleLoaded As NewStyleLoadedEventHandler
    Public SaveAllBitmapsToFile As Boolean
    Public UseGridHatch As Boolean
    Public GridHatchStyle As Drawing2D.HatchStyle
    ''' <summary>
    ''' Uses the same 0 and -1 convention as Grad_InvertColorOrder.
    ''' </summary>
    Public GridHatchInvert As Long ' 0=No; -1=Yes
    Public GridHatchAngle As Single


    'Local Image (TO USE WITH PosStyleTexture_LocalImage ONLY)
    Public StyleCustomImage As Bitmap
    Public StyleCustomImageMask As Bitmap
    ''' <summary>
    ''' The scaled copies are private to this class and are released by Dispose along with the
    ''' original image and mask.
    ''' </summary>
    Dim StyleCustomImageScaled As Bitmap
    Dim StyleCustomImageMaskScaled As Bitmap

    Public StyleCustomImagePath As String
    Public StyleCustomImageAngle As Single
    Protected l_StyleCustomImage_OffsetX_Prec As Single
    Protected l_StyleCustomImage_OffsetY_Prec As Single
    Protected l_StyleCustomImageScale As Single
    'NOT USEFULL?
    Public StyleCustomImageBackColor As Color
    Public StyleCustomImageWrapMode As System.Drawing.Drawing2D.WrapMode

    'bitmap preview to be rendered by the objects preview
    Protected l_StylePrevImage As Bitmap
    Protected l_StylePrevImageMask As Bitmap

End Class
