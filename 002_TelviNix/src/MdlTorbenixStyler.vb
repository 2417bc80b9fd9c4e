' Declares the shared vocabulary for fill styles: which source paints an area (transparent, solid,
' foreground or background colour, gradient, pattern or image), which default parameter changed,
' how gradient colours and shapes are chosen, and whether a texture applies. Constants give the
' extensions for saved gradient, style, filter and curve-set files, plus the open-dialog filter
' for styles. The only state is one public String field that any code can read or write.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Web

Public Module MdlPosStyler

    Public Enum PosStyleType
        PosStyleType_Transparent = 0
        PosStyleType_SolidColor
        PosStyleType_ForeGroundColor
        PosStyleType_BackGroundColor
        PosStyleType_Custom_Gradient
        PosStyleType_Custom_Pattern
        PosStyleType_Defualt_Pattern
        PosStyleType_Custom_Image
    End Enum

    Public Enum PosStyleDefualtParmChanged
        PosStyleDefualtParmChanged_ForeColor
        PosStyleDefualtParmChanged_BackColor
        PosStyleDefualtParmChanged_DefTexture
        PosStyleDefualtParmChanged_DefPattern
        PosStyleDefualtParmChanged_DefGrad
    End Enum

    Public Enum PosStyleGradColorsType
        PosStyleGradColorsType_2ColorsGrad = 0
        PosStyleGradColorsType_3ColorsGrad
        PosStyleGradColorsType_TransparentFade
        PosStyleGradColorsType_CustomColors
        PosStyleGradColorsType_Defualt
    End Enum

    Public Enum PosStyleGradBackColorMode
        PosStyleGradBackColorMode_Auto = 0
        PosStyleGradBackColorMode_Custom
    End Enum

    Public Enum PosStyleGradShapeMode
        PosStyleGradShapeMode_GradMode_Linear = 0
        PosStyleGradShapeMode_GradMode_Circular = 1
        PosStyleGradShapeMode_GradMode_Rectangular = 2
        PosStyleGradShapeMode_GradMode_Shape = 3
        PosStyleGradShapeMode_GradMode_Radial = 4
        ''' <summary>
        ''' None is -1, so it stays outside the 0 to 4 range of real shapes.
        ''' </summary>
        PosStyleGradShapeMode_GradMode_None = -1
    End Enum

    Public Enum PosStyleTexture
        PosStyleTexture_NoTexture = 0
        PosStyleTexture_CustomTexture
        PosStyleTexture_DefaultTexture
    End Enum

    Public Enum AutoSoftwareColors
        Software_ForeColor = -1
        Software_BackColor = -2
    End Enum


    Public Const l_GradColorSetFileExt As String = "grd"
    Public Const l_StyleFileExt As String = "pstl"
    Public Const l_FiltersFileExt As String = "flt"
    Public Const l_CurvesSetFileExt As String = "pcrvs"

    ''' <summary>
    ''' Uses the .NET file-dialog Filter format: display text, then '|', then patterns separated by
    ''' ';'. The first two patterns repeat the pstl and grd extensions above, so changing either
    ''' constant means changing this text too.
    ''' </summary>
    Public Const l_StylePattern As String = " Custom Style (*.pstl,*.grd)|*.pstl;*.grd;*.~!~"

    Public ImagePrevBufferFile1 As String

End Module
