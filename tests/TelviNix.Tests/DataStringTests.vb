' Round-trip tests for the program's data strings. Each test fills an object, writes it with its
' to-string method and reads that text into a fresh instance. It then checks chosen fields, and
' often also that writing the read copy again gives the identical string. Two tests switch the
' thread culture to "de-DE", whose decimal separator is a comma, so that numbers must survive a
' change of culture. Each saves the old culture first and restores it in Finally, so later tests
' on the same thread run under it again.
Imports TelviNix

''' <summary>
''' Styles and layer effects are stored, copied and undone as data strings; what the writer gives
''' must read back into the same style or effects.
''' </summary>
Public Class DataStringTests

    <Fact>
    Public Sub StyleReadsBackFromItsDataString()
        Dim l_Style As New Cls2010Styles(True)
        ' Several fields are moved off their defaults. The gradient angle and cycle count are not
        ' asserted one by one, so only the closing string comparison covers them.
        l_Style.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
        l_Style.PosStyleType_m_SolidColor = Color.FromArgb(200, 10, 20, 30)
        l_Style.PosStyleType_GradRotateAngle = 45
        l_Style.Grad_Cycles = 3
        ' The same two False flags are used here and on the rewrite, so the closing comparison
        ' compares strings written the same way.
        Dim l_Str As String = l_Style.GetClassDataToString(False, False)

        Dim l_Read As New Cls2010Styles(True)
        Assert.True(l_Read.SetClassDataFromString(l_Str, True))
        Assert.Equal(MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient, l_Read.PosStyleType_SelectedStyle)
        ' Colours are compared through ToArgb because Color equality also weighs how the colour
        ' was made, not only its channel values.
        Assert.Equal(Color.FromArgb(200, 10, 20, 30).ToArgb, l_Read.PosStyleType_m_SolidColor.ToArgb)
        ' Rewriting the read copy must reproduce the text exactly, so a field read back with
        ' another value fails here even where no single assertion checks it.
        Assert.Equal(l_Str, l_Read.GetClassDataToString(False, False))
    End Sub

    <Fact>
    Public Sub StyleRejectsTextThatIsNoStyle()
        Dim l_Style As New Cls2010Styles(True)
        l_Style.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        ' Rejected input must return False and leave the style untouched. Empty text and arbitrary
        ' text are each tried after a different selected style is set, so a reset to any one
        ' default would be caught.
        Assert.False(l_Style.SetClassDataFromString("", True))
        Assert.Equal(MdlPosStyler.PosStyleType.PosStyleType_SolidColor, l_Style.PosStyleType_SelectedStyle)
        l_Style.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
        Assert.False(l_Style.SetClassDataFromString("not a style", True))
        Assert.Equal(MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient, l_Style.PosStyleType_SelectedStyle)
    End Sub

    <Fact>
    Public Sub TextureAndPatternRotateAnglesReadBackFromTheOlderDataString()
        Dim l_Style As New Cls2010Styles(True)
        ' Texture and pattern get different angles, so reading one into the other would fail the
        ' two checks below.
        l_Style.PosStyle_Texture.ScaleX = 150
        l_Style.PosStyle_Texture.lRotateAngle = 30
        l_Style.PosStyle_Pattern.ScaleX = 150
        l_Style.PosStyle_Pattern.lRotateAngle = 45
        Dim l_Read As New Cls2010Styles(True)
        ' The older format has its own writer and reader pair, and the string goes straight from
        ' one into the other.
        Assert.True(l_Read.SetClassDataFromString_OLDVB6(l_Style.GetClassDataToString_OLDVB6(False, False)))
        Assert.Equal(30L, l_Read.PosStyle_Texture.lRotateAngle)
        Assert.Equal(45L, l_Read.PosStyle_Pattern.lRotateAngle)
    End Sub

    <Fact>
    Public Sub CustomImageMaskPathIsTheImagePathWithItsMaskPrefix()
        Dim l_Style As New Cls2010Styles(True)
        l_Style.StyleCustomImagePath = "Image.png"
        ' The mask path is the image path with the prefix put in front: "Image.png" gives
        ' "~MaskImage.png".
        Assert.Equal("~MaskImage.png", l_Style.StyleCustomImageMaskPath)
    End Sub

    <Fact>
    Public Sub EffectsReadBackWithTheirStylesAndRenderOrder()
        Dim l_Effects As New Cls2010VObjEffects
        l_Effects.Shadow_Enabled = True
        l_Effects.Shadow_OffsetX = 7
        l_Effects.Shadow_Color = Color.FromArgb(255, 1, 2, 3)
        l_Effects.Glow_HighQuality = MdlBitmapFunctions.FilterQuality.HighQuality
        ' The shadow's nested style gets a colour unlike Shadow_Color, so the check below shows
        ' the nested style itself is read back.
        l_Effects.Shadow_StyleHolder.PosStyleType_m_SolidColor = Color.FromArgb(255, 40, 50, 60)
        ' Moving an effect changes the render order from its default, so the order must travel in
        ' the string and not just be rebuilt on read.
        l_Effects.MoveEffectDown(1)
        Dim l_Str As String = l_Effects.GetVObjEffectsDataToString(False, False)

        Dim l_Read As New Cls2010VObjEffects
        Assert.True(l_Read.SetVObjEffectsDataFromString(l_Str))
        Assert.True(l_Read.Shadow_Enabled)
        ' The converted value is compared as an Integer.
        Assert.Equal(7, CInt(l_Read.Shadow_OffsetX))
        Assert.Equal(Color.FromArgb(255, 40, 50, 60).ToArgb, l_Read.Shadow_StyleHolder.PosStyleType_m_SolidColor.ToArgb)
        Assert.Equal(l_Effects.GetEffectsRenderSqeunceString(), l_Read.GetEffectsRenderSqeunceString())
        Assert.Equal(l_Str, l_Read.GetVObjEffectsDataToString(False, False))
    End Sub

    <Fact>
    Public Sub ShapeLayerReadsBackFromItsDataString()
        Dim l_VObj As New Cls2010VectorialObject(False)
        Dim l_Fill As New Cls2010Styles(True)
        l_Fill.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        l_Fill.PosStyleType_m_SolidColor = Color.FromArgb(255, 90, 80, 70)
        l_VObj.CreateVShape(120, 60, 1, 100, 0, 100, 100, 1, ShapeDrawStyle.ShapeDrawStyle_Filled, MdlPaths.pathType.Geometric, "0", l_Fill, Nothing, 30)
        l_VObj.ObjectName = "Label layer"
        ' Shadow is switched on through the layer's own effects after the shape exists, so the
        ' layer string must carry fill, name and effects together.
        l_VObj.VObjEffects.Shadow_Enabled = True
        Dim l_Str As String = l_VObj.GetVObjDataToString(False, False)

        Dim l_Read As New Cls2010VectorialObject(False)
        Assert.True(l_Read.SetVObjDataFromString(l_Str, True, True))
        Assert.Equal(SelectionObjectType.type_Shape, l_Read.ObjectType)
        Assert.Equal("Label layer", l_Read.ObjectName)
        Assert.Equal(Color.FromArgb(255, 90, 80, 70).ToArgb, l_Read.FillStyle.PosStyleType_m_SolidColor.ToArgb)
        Assert.True(l_Read.VObjEffects.Shadow_Enabled)
        Assert.Equal(l_Str, l_Read.GetVObjDataToString(False, False))
    End Sub

    <Fact>
    Public Sub MagicWandRecordKeepsItsFillOpacity()
        Dim l_Props As New CtlPPPImager.MagicWandSelectionToolProperties
        l_Props.FillOpacity = 37
        Dim l_Cmd As New ClsFloodFillActionCommand
        ' Only the fill opacity from the properties is checked after the round trip.
        l_Cmd.SetActionCommand(l_Props, 10, 20, Nothing)

        Dim l_Read As New ClsFloodFillActionCommand
        Assert.True(l_Read.SetClassDataFromString(l_Cmd.GetClassDataToString()))
        Assert.Equal(37, l_Read.MagicWand_Properties.FillOpacity)
    End Sub

    <Fact>
    Public Sub ResourcesReadBackWithTheirBitmapAndPattern()
        ' The AppDataRoot folder is made sure to exist before the buffer is filled.
        IO.Directory.CreateDirectory(MdlMain.AppDataRoot)
        Dim l_Buffer As New ClsResourcesBuffer
        ' Two kinds of resource go in under their own names. Each must come back as its own type.
        l_Buffer.AddResource("Picture", New Bitmap(30, 20))
        Dim l_Pattern As New Cls2010PatternTexture
        l_Pattern.LName = "Bricks"
        l_Buffer.AddResource("Pattern", l_Pattern)

        Dim l_Read As New ClsResourcesBuffer
        Assert.True(l_Read.SetClassDataFromString(l_Buffer.GetClassDataToString()))
        ' Assert.IsType both checks the type and returns the value cast, so its Size or LName can
        ' be read directly.
        Assert.Equal(New Size(30, 20), Assert.IsType(Of Bitmap)(l_Read.GetResource("Picture")).Size)
        Assert.Equal("Bricks", Assert.IsType(Of Cls2010PatternTexture)(l_Read.GetResource("Pattern")).LName)
    End Sub

    <Fact>
    Public Sub CurvePointsAndGradientStopsReadBackUnderADecimalComma()
        Dim l_Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
            Dim l_Stop As New Cls2010AnuClr
            l_Stop.PointX = 50.5
            ' The stop is written under the invariant culture, with a dot, and read only after the
            ' switch to de-DE. Its reader therefore must not depend on the current culture.
            Dim l_StopStr As String = l_Stop.GetClassDataToString()
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")

            Dim l_Curve As New ClsPPPCustomCurve
            ' 30.5 and 15.25 have fractional parts, so any loss on the way through comma-culture
            ' text shows in the comparison.
            l_Curve.SetPointValue(1, New PointF(30.5F, 15.25F))
            Dim l_CurveCopy As ClsPPPCustomCurve = Nothing
            ' CloneTo fills a target that is passed in as Nothing.
            l_Curve.CloneTo(l_CurveCopy)
            Assert.Equal(New PointF(30.5F, 15.25F), l_CurveCopy.GetPointValue(1))

            Dim l_Path As New Cls2010CurveVectorialObj
            l_Path.SetCurvePointRealValue(1, New PointF(30.5F, 15.25F))
            Dim l_PathCopy As New Cls2010CurveVectorialObj
            ' The path's points reach the copy only through CurvePointsString.
            l_PathCopy.CurvePointsString = l_Path.CurvePointsString
            Assert.Equal(New PointF(30.5F, 15.25F), l_PathCopy.GetCurvePointRealValue(1))

            Dim l_StopRead As New Cls2010AnuClr
            Assert.True(l_StopRead.SetClassDataFromString(l_StopStr))
            Assert.Equal(50.5, l_StopRead.PointX)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = l_Culture
        End Try
    End Sub

    <Fact>
    Public Sub CurvedShapeIsTheSameWhereTheDecimalSeparatorIsAComma()
        Dim l_Culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim l_Dot() As POINTAPI = Nothing
        Dim l_Comma() As POINTAPI = Nothing
        Try
            Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
            ' The same common shape is built once under each culture.
            MdlPaths.CreatePath(l_Dot, MdlPaths.pathType.CommonShapes, 39)
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            MdlPaths.CreatePath(l_Comma, MdlPaths.pathType.CommonShapes, 39)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = l_Culture
        End Try
        ' The arrays are compared element by element, so every point must match.
        Assert.Equal(l_Dot, l_Comma)
    End Sub

End Class
