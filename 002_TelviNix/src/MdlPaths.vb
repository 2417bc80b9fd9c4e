' Defines two public integer constants, a width and a height limit, both 1000.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Module MdlPaths

#Region " Canvas path "
    Public Const MaxShapeByPathWidth As Integer = 1000
    Public Const MaxShapeByPathHeight As Integer = 1000
#End Region

End Module
