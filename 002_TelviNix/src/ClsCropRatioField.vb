' Holds a crop rectangle's width, height, unit and extra text. GetFieldName builds a display label
' from the rounded sides, a unit suffix taken from ClsGeometricUnits, and the side ratio reduced
' by GCF.
Option Explicit On
Public Class ClsCropRatioField
    Public CropRatio_Wi As Single = 1
    Public CropRatio_He As Single = 1
    Public CropRatio_Units As EnumUnitsName
    Public AdditionalInfo As String

    Public Sub New(Optional l_CropRatio_Wi As Single = 1, Optional l_CropRatio_He As Single = 1, Optional l_CropRatio_Units As EnumUnitsName = EnumUnitsName.Inches, Optional l_AdditionalInfo As String = "")
        ' Zero or negative sides become 1, so a 0 x 5 request is stored as 1 x 5.
        CropRatio_Wi = IIf(l_CropRatio_Wi > 0, l_CropRatio_Wi, 1)
        CropRatio_He = IIf(l_CropRatio_He > 0, l_CropRatio_He, 1)
        CropRatio_Units = l_CropRatio_Units
        AdditionalInfo = l_AdditionalInfo
    End Sub

    Public Function GetFieldName(Optional l_UnitsName As EnumUnitsName = EnumUnitsName.Inches) As String
        Dim GCF_Val As Integer
        ' Sides are taken in hundredths before GCF, so 8.5 counts as 850.
        Dim Wi_Hundredths As Integer = CInt(Math.Round(CropRatio_Wi * 100))
        Dim He_Hundredths As Integer = CInt(Math.Round(CropRatio_He * 100))
        ' For 8.5 x 11 the sides become 850 and 1100; if GCF returns 50, the ratio reads 17:22.
        GCF_Val = GCF(Wi_Hundredths, He_Hundredths)
        Dim ClsGeometricUnitsObj As ClsGeometricUnits
        ClsGeometricUnitsObj = New ClsGeometricUnits
        ' The suffix follows the l_UnitsName argument, not CropRatio_Units.
        ClsGeometricUnitsObj.Units = l_UnitsName
        ' If GCF_Val is 200, then 8 x 10 in inches gives "(8 x 10) In, 4:5 Ratio".
        GetFieldName = "(" & Math.Round(CropRatio_Wi, 2) & " x " & Math.Round(CropRatio_He, 2) &
        IIf(AdditionalInfo = "", "", " | " & AdditionalInfo) & ") " & ClsGeometricUnitsObj.UnitsName & ", " & (Wi_Hundredths \ GCF_Val) & ":" & (He_Hundredths \ GCF_Val) & " Ratio"
    End Function


End Class
