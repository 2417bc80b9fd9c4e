' Round-trips the program's file formats: gradients, convolution filters and vectorial layers are
' written to temporary files and read back. Two tests first feed a truncated file to a loader, so
' they also show that a failed or partial load leaves a later load working. The layer tests check
' that saving over a longer file leaves it as long as a fresh save, and that a preview-only load
' recovers the saved background colour.
Imports TelviNix

''' <summary>
''' Gradients, convolution filters and layers as the program saves them to files and loads them
''' back.
''' </summary>
Public Class FileDataTests

    <Fact>
    Public Sub GradientLoadsAfterABrokenGradientFile()
        Dim l_Grad As New Cls2010Gradient
        l_Grad.Set3ColorsLinearGradients(Color.Red, Color.Lime, Color.Blue)
        Dim l_Path As String = IO.Path.GetTempFileName()
        ' The good file is saved before the broken one is tried, so the load at the end shows that
        ' the earlier failure did not affect reading a valid file.
        l_Grad.SaveGradient(l_Path)
        Dim l_Bad As String = IO.Path.GetTempFileName()
        ' A file holding one short line is too little for a gradient, and LoadGradient on a fresh
        ' instance must throw on it.
        IO.File.WriteAllText(l_Bad, "2" & vbCrLf)
        Assert.ThrowsAny(Of Exception)(Sub() Call New Cls2010Gradient().LoadGradient(l_Bad))

        Dim l_Read As New Cls2010Gradient
        l_Read.LoadGradient(l_Path)
        Assert.Equal(3, CInt(l_Read.GradColorCount))
        Assert.Equal(l_Path, l_Read.GradFilePath)
    End Sub

    <Fact>
    Public Sub GradientWithTwoStopsAtOnePlaceGivesItsColours()
        Dim l_Grad As New Cls2010Gradient
        l_Grad.Set3ColorsLinearGradients(Color.Red, Color.Lime, Color.Blue)
        ' Moving the stop at index 2 to PointX 0 puts it where the first stop already is, the case
        ' the test name describes.
        CType(l_Grad.ClcGrd(2), Cls2010AnuClr).PointX = 0
        Dim l_Colors() As Color = Nothing
        Dim l_Positions() As Single = Nothing
        l_Grad.GetColorsArrayARGB(l_Colors, l_Positions)
        Assert.Equal(Color.Red.ToArgb, l_Colors(0).ToArgb)
        Dim l_Argb As Long
        l_Grad.GetGradPointParms(100, 0, GrdClrARGB:=l_Argb)
        ' The ARGB comes back as a Long through the named argument, so it is narrowed to Integer
        ' to match ToArgb.
        Assert.Equal(Color.Red.ToArgb, CInt(l_Argb))
    End Sub

    <Fact>
    Public Sub FilterSavesAndLoadsAfterABrokenFilterFile()
        Dim l_Bad As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(l_Bad, """Blur""" & vbCrLf & "3" & vbCrLf)
        ' The file ends after the name and one number, and this constructor call only has to
        ' return without throwing; l_Broken is not examined.
        Dim l_Broken As New ClsConvolutionFilter(l_Bad, False)

        Dim l_Path As String = IO.Path.GetTempFileName()
        Dim l_Filter As New ClsConvolutionFilter("Sharpen", 3, 3, -1, 2, 0, 1)
        l_Filter.SaveFilter(l_Path)
        Dim l_Read As New ClsConvolutionFilter(l_Path, False)
        Assert.Equal("Sharpen", l_Read.ClassFileFilterName)
        Assert.Equal(2.0F, l_Read.ClassFilterKValue)
    End Sub

    <Fact>
    Public Sub LayerSavedOverALongerLayerFileIsAsLongAsAFreshSave()
        Dim l_VObj As New Cls2010VectorialObject(False)
        l_VObj.CreateVShape(120, 60, 1, 100, 0, 100, 100, 1, ShapeDrawStyle.ShapeDrawStyle_Filled, MdlPaths.pathType.Geometric, "0", New Cls2010Styles(True), Nothing, 30)
        Dim l_Path As String = IO.Path.GetTempFileName() & ".PObj"
        ' A 5000-character name makes the first save far longer than the second, so any bytes the
        ' second save failed to cut off show up as a length difference.
        l_VObj.ObjectName = New String("x"c, 5000)
        l_VObj.SaveVObjToFile(l_Path)
        l_VObj.ObjectName = "Short"
        l_VObj.SaveVObjToFile(l_Path)
        Dim l_Fresh As String = IO.Path.GetTempFileName() & ".PObj"
        l_VObj.SaveVObjToFile(l_Fresh)
        Assert.Equal(New IO.FileInfo(l_Fresh).Length, New IO.FileInfo(l_Path).Length)
    End Sub

    <Fact>
    Public Sub LayerFilePreviewGivesItsBackgroundColours()
        Dim l_VObj As New Cls2010VectorialObject(False)
        l_VObj.CreateVShape(120, 60, 1, 100, 0, 100, 100, 1, ShapeDrawStyle.ShapeDrawStyle_Filled, MdlPaths.pathType.Geometric, "0", New Cls2010Styles(True), Nothing, 30)
        l_VObj.PrevBGclr1 = Color.FromArgb(255, 10, 20, 30)
        Dim l_Path As String = IO.Path.GetTempFileName() & ".PObj"
        l_VObj.SaveVObjToFile(l_Path)

        Dim l_Read As New Cls2010VectorialObject(False)
        ' Only the preview part of the file is read, and the colour saved from PrevBGclr1 comes
        ' back in LastSavePrevBGclr1.
        l_Read.LoadVObj_PrivewStringsOnly_FromFile(l_Path)
        Assert.Equal(Color.FromArgb(255, 10, 20, 30).ToArgb, l_Read.LastSavePrevBGclr1.ToArgb)
    End Sub

    <Fact>
    Public Sub VarPtrGivesTheAddressOfAByteBuffer()
        Dim l_Buffer(15) As Byte
        Assert.NotEqual(0L, MdlMain.VarPtr(l_Buffer))
    End Sub

End Class
