Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Web

Public Module MdlTorbenixStyler

    ''' <summary>
    ''' The members take the implicit values 0 to 7, so Transparent is what an unassigned
    ''' variable holds.
    ''' </summary>
    Public Enum TorbenixStyleType
        TorbenixStyleType_Transparent = 0
        TorbenixStyleType_SolidColor
        TorbenixStyleType_ForeGroundColor
        TorbenixStyleType_BackGroundColor
        TorbenixStyleType_Custom_Gradient
        TorbenixStyleType_Custom_Pattern
        TorbenixStyleType_Defualt_Pattern
        TorbenixStyleType_Custom_Image
    End Enum

    Public Enum TorbenixStyleDefualtParmChanged
        TorbenixStyleDefualtParmChanged_ForeColor
        TorbenixStyleDefualtParmChanged_BackColor
        TorbenixStyleDefualtParmChanged_DefTexture
        TorbenixStyleDefualtParmChanged_DefPattern
        TorbenixStyleDefualtParmChanged_DefGrad
    End Enum

    Public Enum TorbenixStyleGradColorsType
        TorbenixStyleGradColorsType_2ColorsGrad = 0
        TorbenixStyleGradColorsType_3ColorsGrad
        TorbenixStyleGradColorsType_TransparentFade
        TorbenixStyleGradColorsType_CustomColors
        TorbenixStyleGradColorsType_Defualt
    End Enum

    Public Enum TorbenixStyleGradBackColorMode
        TorbenixStyleGradBackColorMode_Auto = 0
        TorbenixStyleGradBackColorMode_Custom
    End Enum

    ''' <summary>
    ''' These values do not match CGdiPDraw_GradMode beyond Linear. A direct cast would turn
    ''' Circular (1) into CGdiPDraw_GradMode_Shape, and Shape (3) into a value that enum does
    ''' not define.
    ''' </summary>
    Public Enum TorbenixStyleGradShapeMode
        TorbenixStyleGradShapeMode_GradMode_Linear = 0
        TorbenixStyleGradShapeMode_GradMode_Circular = 1
        TorbenixStyleGradShapeMode_GradMode_Rectangular = 2
        TorbenixStyleGradShapeMode_GradMode_Shape = 3
        TorbenixStyleGradShapeMode_GradMode_Radial = 4
    End Enum

    Public Enum TorbenixStyleTexture
        TorbenixStyleTexture_NoTexture = 0
        TorbenixStyleTexture_CustomTexture
        TorbenixStyleTexture_DefaultTexture
    End Enum

    Public Enum AutoSoftwareColors
        Software_ForeColor = -1
        Software_BackColor = -2
    End Enum


    ''' <summary>
    ''' The extensions are stored without the leading dot, so add "." when building a file name
    ''' or a filter pattern.
    ''' </summary>
    Public Const l_GradColorSetFileExt As String = "grd"
    Public Const l_StyleFileExt As String = "pstl"
    Public Const l_FiltersFileExt As String = "flt"
    Public Const l_CurvesSetFileExt As String = "pcrvs"

    ''' <summary>
    ''' This is in the file dialog Filter format: display text, a bar, then semicolon-separated
    ''' patterns. The extensions are written out rather than built from the constants above, so
    ''' editing those constants needs this string edited too.
    ''' </summary>
    Public Const l_StylePattern As String = " Custom Style (*.pstl,*.grd)|*.pstl;*.grd;*.~!~"

    ''' <summary>
    ''' This is a module field, so one value is shared across the program, and it is Nothing
    ''' until assigned.
    ''' </summary>
    Public ImagePrevBufferFile1 As String

End Module
