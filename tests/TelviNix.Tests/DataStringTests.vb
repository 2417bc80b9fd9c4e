Imports TelviNix

''' <summary>
''' Styles and layer effects are stored, copied and undone as data strings; what the writer gives
''' must read back into the same style or effects.
''' </summary>
Public Class DataStringTests

    <Fact>
    Public Sub StyleReadsBackFromItsDataString()
        Dim l_Style As New Cls2010Styles(True)
        l_Style.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient
        l_Style.PosStyleType_m_SolidColor = Color.FromArgb(200, 10, 20, 30)
        l_Style.PosStyleType_GradRotateAngle = 45
        l_Style.Grad_Cycles = 3
        Dim l_Str As String = l_Style.GetClassDataToString(False, False)

        Dim l_Read As New Cls2010Styles(True)
        Assert.True(l_Read.SetClassDataFromString(l_Str, True))
        Assert.Equal(MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient, l_Read.PosStyleType_SelectedStyle)
        Assert.Equal(Color.FromArgb(200, 10, 20, 30).ToArgb, l_Read.PosStyleType_m_SolidColor.ToArgb)
        Assert.Equal(l_Str, l_Read.GetClassDataToString(False, False))
    End Sub

    <Fact>
    Public Sub StyleRejectsTextThatIsNoStyle()
        Dim l_Style As New Cls2010Styles(True)
        l_Style.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        Assert.False(l_Style.SetClassDataFromString("", True))
        Assert.Equal(MdlPosStyler.PosStyleType.PosStyleType_SolidColor, l_Style.PosStyleType_SelectedStyle)
    End Sub

    <Fact>
    Public Sub EffectsReadBackWithTheirStylesAndRenderOrder()
        Dim l_Effects As New Cls2010VObjEffects
        l_Effects.Shadow_Enabled = True
        l_Effects.Shadow_OffsetX = 7
        l_Effects.Shadow_Color = Color.FromArgb(255, 1, 2, 3)
        l_Effects.Glow_HighQuality = MdlBitmapFunctions.FilterQuality.HighQuality
        l_Effects.Shadow_StyleHolder.PosStyleType_m_SolidColor = Color.FromArgb(255, 40, 50, 60)
        l_Effects.MoveEffectDown(1)
        Dim l_Str As String = l_Effects.GetVObjEffectsDataToString(False, False)

        Dim l_Read As New Cls2010VObjEffects
        Assert.True(l_Read.SetVObjEffectsDataFromString(l_Str))
        Assert.True(l_Read.Shadow_Enabled)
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

End Class
