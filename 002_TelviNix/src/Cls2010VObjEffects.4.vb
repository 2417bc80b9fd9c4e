' Copies a bundle of per-object effect settings (shadows, glows, outline, inline, bevel,
' perspective, depth, emboss, paint, contour, curves) into another instance, exposes the enable
' flags that raise panel-refresh events, sums the pixel margin that the enabled effects need,
' fills style holders with solid or gradient fills, and computes eight corner coordinates from a
' bitmap's size. CloneTo sets the destination's enable flags through their property setters, so
' the destination raises its own refresh events while it is filled. EffectSecurityBoarder depends
' only on those flags and on the level fields. The corner fields written by
' SetPrespevtivePointsValue are the same ones CloneTo copies at its end.
Imports TelviNix.MdlPosStyler
Partial Public Class Cls2010VObjEffects
    Implements IDisposable

    ''' <summary>
    ''' The destination is ByRef, so when the caller passes Nothing the new instance created here is
    ''' handed back to them. With CloneDisabledEffectsToo True, every effect group is written over
    ''' the destination's existing values. With False, the destination is first reset and then only
    ''' the enabled groups are copied, so each disabled group keeps whatever ResetAllEffects(False)
    ''' leaves.
    ''' </summary>
    Public Sub CloneTo(ByRef DesClsVObjEffects As Cls2010VObjEffects, Optional ByVal CloneDisabledEffectsToo As Boolean = True)
        ' A freshly created destination is not reset, because it has no earlier state to clear.
        If DesClsVObjEffects Is Nothing Then
            DesClsVObjEffects = New Cls2010VObjEffects
        Else
            If CloneDisabledEffectsToo = False Then
                DesClsVObjEffects.ResetAllEffects(False)
            End If
        End If
        ' Every group below uses the same guard: copy when all groups were requested or when this
        ' group is enabled on the source. Style holders and curve sets are handed to the source's
        ' CloneStyleTo or CloneTo with the destination's own object as the target, rather than
        ' having their references reassigned.
        If CloneDisabledEffectsToo = True Or Shadow_Enabled = True Then
            Shadow_StyleHolder.CloneStyleTo(DesClsVObjEffects.Shadow_StyleHolder)
            ' Assigning through the property raises UpdateRelatedCtlObjEffectsPanel on the
            ' destination, so each copied group fires one refresh there.
            DesClsVObjEffects.Shadow_Enabled = Shadow_Enabled
            DesClsVObjEffects.Shadow_Color = Shadow_Color
            DesClsVObjEffects.Shadow_OffsetX = Shadow_OffsetX
            DesClsVObjEffects.Shadow_OffsetY = Shadow_OffsetY
            DesClsVObjEffects.Shadow_Level = Shadow_Level
            DesClsVObjEffects.Shadow_Blur = Shadow_Blur
            DesClsVObjEffects.Shadow_Opacity = Shadow_Opacity
            DesClsVObjEffects.Shadow_HighQuality = Shadow_HighQuality
            DesClsVObjEffects.Shadow_BlendMode = Shadow_BlendMode
            DesClsVObjEffects.Shadow_Density = Shadow_Density
            ' The curve set and its enabled flag are copied as a pair, in every group that has
            ' one.
            Shadow_ContourCurvesSet.CloneTo(DesClsVObjEffects.Shadow_ContourCurvesSet)
            DesClsVObjEffects.Shadow_ContourCurvesSet_Enabled = Shadow_ContourCurvesSet_Enabled
        End If
        If CloneDisabledEffectsToo = True Or InnerShadow_Enabled = True Then
            InnerShadow_StyleHolder.CloneStyleTo(DesClsVObjEffects.InnerShadow_StyleHolder)
            DesClsVObjEffects.InnerShadow_Enabled = InnerShadow_Enabled
            DesClsVObjEffects.InnerShadow_Color = InnerShadow_Color
            DesClsVObjEffects.InnerShadow_Level = InnerShadow_Level
            DesClsVObjEffects.InnerShadow_Opacity = InnerShadow_Opacity
            DesClsVObjEffects.InnerShadow_Blur = InnerShadow_Blur
            DesClsVObjEffects.InnerShadow_Intensity = InnerShadow_Intensity
            DesClsVObjEffects.InnerShadow_Direction = InnerShadow_Direction
            DesClsVObjEffects.InnerShadow_HighQuality = InnerShadow_HighQuality
            DesClsVObjEffects.InnerShadow_BlendMode = InnerShadow_BlendMode
            DesClsVObjEffects.InnerShadow_Density = InnerShadow_Density
            InnerShadow_ContourCurvesSet.CloneTo(DesClsVObjEffects.InnerShadow_ContourCurvesSet)
            DesClsVObjEffects.InnerShadow_ContourCurvesSet_Enabled = InnerShadow_ContourCurvesSet_Enabled
        End If
        If CloneDisabledEffectsToo = True Or Glow_Enabled = True Then
            Glow_StyleHolder.CloneStyleTo(DesClsVObjEffects.Glow_StyleHolder)
            DesClsVObjEffects.Glow_Enabled = Glow_Enabled
            DesClsVObjEffects.Glow_Color = Glow_Color
            DesClsVObjEffects.Glow_Level = Glow_Level
            DesClsVObjEffects.Glow_Opacity = Glow_Opacity
            DesClsVObjEffects.Glow_Blur = Glow_Blur
            DesClsVObjEffects.Glow_Intensity = Glow_Intensity
            DesClsVObjEffects.Glow_Direction = Glow_Direction
            DesClsVObjEffects.Glow_DirectionRadiusSize = Glow_DirectionRadiusSize
            DesClsVObjEffects.Glow_InvertGlow = Glow_InvertGlow
            DesClsVObjEffects.Glow_InvertGlowTH = Glow_InvertGlowTH
            DesClsVObjEffects.Glow_HighQuality = Glow_HighQuality
            DesClsVObjEffects.Glow_EdgeFilterMode = Glow_EdgeFilterMode
            DesClsVObjEffects.Glow_BlendMode = Glow_BlendMode
            DesClsVObjEffects.Glow_Density = Glow_Density
            DesClsVObjEffects.Glow_CountorTens = Glow_CountorTens
            Glow_ContourCurvesSet.CloneTo(DesClsVObjEffects.Glow_ContourCurvesSet)
            DesClsVObjEffects.Glow_ContourCurvesSet_Enabled = Glow_ContourCurvesSet_Enabled
        End If
        If CloneDisabledEffectsToo = True Or InnerGlow_Enabled = True Then
            InnerGlow_StyleHolder.CloneStyleTo(DesClsVObjEffects.InnerGlow_StyleHolder)
            DesClsVObjEffects.InnerGlow_Enabled = InnerGlow_Enabled
            DesClsVObjEffects.InnerGlow_Color = InnerGlow_Color
            DesClsVObjEffects.InnerGlow_Level = InnerGlow_Level
            DesClsVObjEffects.InnerGlow_InnerLightLevel = InnerGlow_InnerLightLevel
            DesClsVObjEffects.InnerGlow_Opacity = InnerGlow_Opacity
            DesClsVObjEffects.InnerGlow_Blur = InnerGlow_Blur
            DesClsVObjEffects.InnerGlow_Intensity = InnerGlow_Intensity
            DesClsVObjEffects.InnerGlow_Direction = InnerGlow_Direction
            DesClsVObjEffects.InnerGlow_DirectionRadiusSize = InnerGlow_DirectionRadiusSize
            DesClsVObjEffects.InnerGlow_InvertGlow = InnerGlow_InvertGlow
            DesClsVObjEffects.InnerGlow_HighQuality = InnerGlow_HighQuality
            DesClsVObjEffects.InnerGlow_EdgeFilterMode = InnerGlow_EdgeFilterMode
            DesClsVObjEffects.InnerGlow_BlendMode = InnerGlow_BlendMode
            DesClsVObjEffects.InnerGlow_Density = InnerGlow_Density
            DesClsVObjEffects.InnerGlow_CountorTens = InnerGlow_CountorTens
            InnerGlow_ContourCurvesSet.CloneTo(DesClsVObjEffects.InnerGlow_ContourCurvesSet)
            DesClsVObjEffects.InnerGlow_ContourCurvesSet_Enabled = InnerGlow_ContourCurvesSet_Enabled
        End If
        If CloneDisabledEffectsToo = True Or Outline_Enabled = True Then
            Outline_StyleHolder.CloneStyleTo(DesClsVObjEffects.Outline_StyleHolder)
            DesClsVObjEffects.Outline_Enabled = Outline_Enabled
            DesClsVObjEffects.Outline_Color = Outline_Color
            DesClsVObjEffects.Outline_Level = Outline_Level
            DesClsVObjEffects.Outline_Opacity = Outline_Opacity
            DesClsVObjEffects.Outline_Antialias = Outline_Antialias
            DesClsVObjEffects.Outline_EdgeFilterMode = Outline_EdgeFilterMode
            DesClsVObjEffects.Outline_BlendMode = Outline_BlendMode
            DesClsVObjEffects.Outline_Density = Outline_Density
            DesClsVObjEffects.Outline_CountorTens = Outline_CountorTens
            Outline_ContourCurvesSet.CloneTo(DesClsVObjEffects.Outline_ContourCurvesSet)
            DesClsVObjEffects.Outline_ContourCurvesSet_Enabled = Outline_ContourCurvesSet_Enabled
        End If
        If CloneDisabledEffectsToo = True Or Inline_Enabled = True Then
            Inline_StyleHolder.CloneStyleTo(DesClsVObjEffects.Inline_StyleHolder)
            DesClsVObjEffects.Inline_Enabled = Inline_Enabled
            DesClsVObjEffects.Inline_Color = Inline_Color
            DesClsVObjEffects.Inline_Level = Inline_Level
            DesClsVObjEffects.Inline_Opacity = Inline_Opacity
            DesClsVObjEffects.Inline_HighQuality = Inline_HighQuality
            DesClsVObjEffects.Inline_EdgeFilterMode = Inline_EdgeFilterMode
            DesClsVObjEffects.Inline_BlendMode = Inline_BlendMode
            DesClsVObjEffects.Inline_Density = Inline_Density
            DesClsVObjEffects.Inline_CountorTens = Inline_CountorTens
            Inline_ContourCurvesSet.CloneTo(DesClsVObjEffects.Inline_ContourCurvesSet)
            DesClsVObjEffects.Inline_ContourCurvesSet_Enabled = Inline_ContourCurvesSet_Enabled
        End If
        ' The bevel group has no single style holder; its fore and back styles are cloned
        ' separately further down.
        If CloneDisabledEffectsToo = True Or d3D_Enabled = True Then
            DesClsVObjEffects.d3D_Enabled = d3D_Enabled
            DesClsVObjEffects.d3D_Level = d3D_Level
            DesClsVObjEffects.d3D_Light = d3D_Light
            DesClsVObjEffects.d3D_Angle = d3D_Angle
            DesClsVObjEffects.d3D_Quality = d3D_Quality
            DesClsVObjEffects.d3D_Antialias = d3D_Antialias
            DesClsVObjEffects.d3D_BevelType = d3D_BevelType
            DesClsVObjEffects.d3D_BevelBackColor = d3D_BevelBackColor
            DesClsVObjEffects.d3D_BevelForeColor = d3D_BevelForeColor
            DesClsVObjEffects.d3D_SloopFactor = d3D_SloopFactor
            DesClsVObjEffects.d3d_BevelHighQuality = d3d_BevelHighQuality
            DesClsVObjEffects.d3D_BlendMode = d3D_BlendMode
            DesClsVObjEffects.d3D_Density = d3D_Density
            d3D_BevelForeStyle.CloneStyleTo(DesClsVObjEffects.d3D_BevelForeStyle)
            d3D_BevelBackStyle.CloneStyleTo(DesClsVObjEffects.d3D_BevelBackStyle)
            d3D_ContourCurvesSet.CloneTo(DesClsVObjEffects.d3D_ContourCurvesSet)
            DesClsVObjEffects.d3D_ContourCurvesSet_Enabled = d3D_ContourCurvesSet_Enabled
        End If
        ' The perspective group carries only scalar parameters here; its corner coordinates are
        ' copied after all the groups, whatever this flag is.
        If CloneDisabledEffectsToo = True Or Prespective_Enabled = True Then
            DesClsVObjEffects.Prespective_Enabled = Prespective_Enabled
            DesClsVObjEffects.Prespective_ParmWi = Prespective_ParmWi
            DesClsVObjEffects.Prespective_ParmHe = Prespective_ParmHe
            DesClsVObjEffects.Prespective_ParmScale = Prespective_ParmScale
        End If
        If CloneDisabledEffectsToo = True Or Deep3D_Enabled = True Then
            DesClsVObjEffects.Deep3D_Enabled = Deep3D_Enabled
            ' The depth group's colour gradient is held in DeepD3_Depth3DColorsGrd and is cloned
            ' together with the Deep3D_ values.
            DeepD3_Depth3DColorsGrd.CloneStyleTo(DesClsVObjEffects.DeepD3_Depth3DColorsGrd)
            DesClsVObjEffects.Deep3D_DepthLevel = Deep3D_DepthLevel
            DesClsVObjEffects.Deep3D_DepthAngGrad = Deep3D_DepthAngGrad
            DesClsVObjEffects.Deep3D_ResizeFactor = Deep3D_ResizeFactor
            DesClsVObjEffects.Deep3D_DethSoften = Deep3D_DethSoften
            DesClsVObjEffects.Deep3D_DethSoftenGuassianFilter = Deep3D_DethSoftenGuassianFilter
        End If

        ' The emboss group mixes the Emboss_ and Ebmoss_ member prefixes, and both are copied
        ' under this one guard.
        If CloneDisabledEffectsToo = True Or Emboss_Enabled = True Then
            DesClsVObjEffects.Emboss_Enabled = Emboss_Enabled
            DesClsVObjEffects.Emboss_EffectType = Emboss_EffectType
            Emboss_EmbossOverlayStyle.CloneStyleTo(DesClsVObjEffects.Emboss_EmbossOverlayStyle)
            DesClsVObjEffects.Emboss_SlopeLevel = Emboss_SlopeLevel
            DesClsVObjEffects.Emboss_Angle = Emboss_Angle
            DesClsVObjEffects.Emboss_Light = Emboss_Light
            DesClsVObjEffects.Emboss_Intensity = Emboss_Intensity
            DesClsVObjEffects.Emboss_CountoursCount = Emboss_CountoursCount
            DesClsVObjEffects.Emboss_CountoursThicknessONLevel = Emboss_CountoursThicknessONLevel
            DesClsVObjEffects.Emboss_CountoursThicknessOFFLevel = Emboss_CountoursThicknessOFFLevel
            DesClsVObjEffects.Emboss_Opacity = Emboss_Opacity
            DesClsVObjEffects.Emboss_Margins = Emboss_Margins
            DesClsVObjEffects.Emboss_BlendMode = Emboss_BlendMode
            DesClsVObjEffects.Emboss_Density = Emboss_Density
            DesClsVObjEffects.Emboss_HighQuality = Emboss_HighQuality
            DesClsVObjEffects.Emboss_EdgeFilterMode = Emboss_EdgeFilterMode
            DesClsVObjEffects.Emboss_RenderIncludeOutline = Emboss_RenderIncludeOutline
            DesClsVObjEffects.Emboss_MarginSmoothFactor = Emboss_MarginSmoothFactor
            DesClsVObjEffects.Emboss_CountourSmoothFactor = Emboss_CountourSmoothFactor
            DesClsVObjEffects.Ebmoss_Invert = Ebmoss_Invert
            DesClsVObjEffects.Emboss_CountorTens = Emboss_CountorTens
            Ebmoss_ContourCurvesSet.CloneTo(DesClsVObjEffects.Ebmoss_ContourCurvesSet)
            DesClsVObjEffects.Ebmoss_ContourCurvesSet_Enabled = Ebmoss_ContourCurvesSet_Enabled
            DesClsVObjEffects.Emboss_CurveSetRenderTiming = Emboss_CurveSetRenderTiming
        End If
        If CloneDisabledEffectsToo = True Or Paint_Enabled = True Then
            Paint_StyleHolder.CloneStyleTo(DesClsVObjEffects.Paint_StyleHolder)
            DesClsVObjEffects.Paint_Enabled = Paint_Enabled
            DesClsVObjEffects.Paint_Opacity = Paint_Opacity
            DesClsVObjEffects.Paint_BlendMode = Paint_BlendMode
            DesClsVObjEffects.Paint_Density = Paint_Density
        End If
        If CloneDisabledEffectsToo = True Or Contour_Enabled = True Then
            DesClsVObjEffects.Contour_Enabled = Contour_Enabled
            DesClsVObjEffects.Contour_Level = Contour_Level
            DesClsVObjEffects.Contour_Inset = Contour_Inset
            DesClsVObjEffects.Contour_Antialias = Contour_Antialias
            DesClsVObjEffects.Contour_EdgeFilterMode = Contour_EdgeFilterMode
            DesClsVObjEffects.Contour_SmoothLevel = Contour_SmoothLevel
            DesClsVObjEffects.Contour_SmoothGussianMode = Contour_SmoothGussianMode
            DesClsVObjEffects.Contour_BlendMode = Contour_BlendMode
            DesClsVObjEffects.Contour_Density = Contour_Density
            DesClsVObjEffects.Contour_CountorTens = Contour_CountorTens
            Contour_ContourCurvesSet.CloneTo(DesClsVObjEffects.Contour_ContourCurvesSet)
            DesClsVObjEffects.Contour_ContourCurvesSet_Enabled = Contour_ContourCurvesSet_Enabled
        End If
        ' The curves group's setter raises UpdateRelatedCtlEditCurvesSet rather than the
        ' effects-panel event.
        If CloneDisabledEffectsToo = True Or CurvesSet_Enabled = True Then
            DesClsVObjEffects.CurvesSet_Enabled = CurvesSet_Enabled
            EffectsCurvesSet.CloneTo(DesClsVObjEffects.EffectsCurvesSet)
        End If
        ' The eight corner coordinates are copied on both the True and the False path, even when
        ' perspective is disabled or was reset.
        DesClsVObjEffects.Xlb = Xlb
        DesClsVObjEffects.Ylb = Ylb
        DesClsVObjEffects.Xlt = Xlt
        DesClsVObjEffects.Ylt = Ylt
        DesClsVObjEffects.xRt = xRt
        DesClsVObjEffects.yRt = yRt
        DesClsVObjEffects.Xrb = Xrb
        DesClsVObjEffects.Yrb = Yrb
        ' The source's render order is serialized to a string and replayed into the destination.
        ' This runs after every group has been copied.
        DesClsVObjEffects.ResetEffectsRenderSqeunce(GetEffectsRenderSqeunceString())
    End Sub
    ''' <summary>
    ''' Each enable flag wraps an l_ backing field, and its setter raises an event on every
    ''' assignment, including one that does not change the value. The ten effect flags in this file
    ''' raise UpdateRelatedCtlObjEffectsPanel.
    ''' </summary>
    Public Property Shadow_Enabled As Boolean
        Get
            Return l_Shadow_Enabled
        End Get
        Set(value As Boolean)
            l_Shadow_Enabled = value
            RaiseEvent UpdateRelatedCtlObjEffectsPanel()
        End Set
    End Property
    Public Property InnerShadow_Enabled As Boolean
        Get
            Return l_InnerShadow_Enabled
        End Get
        Set(value As Boolean)
            l_InnerShadow_Enabled = value
            RaiseEvent UpdateRelatedCtlObjEffectsPanel()
        End Set
    End Property
    Public Property Glow_Enabled As Boolean
        Get
            Return l_Glow_Enabled
        End Get
        Set(value As Boolean)
            l_Glow_Enabled = value
            RaiseEvent UpdateRelatedCtlObjEffectsPanel()
        End Set
    End Property
    Public Property InnerGlow_Enabled As Boolean
        Get
            Return l_InnerGlow_Enabled
        End Get
        Set(value As Boolean)
            l_InnerGlow_Enabled = value
            RaiseEvent UpdateRelatedCtlObjEffectsPanel()
        End Set
    End Property
    Public Property Outline_Enabled As Boolean
        Get
            Return l_Outline_Enabled
        End Get
        Set(value As Boolean)
            l_Outline_Enabled = value
            RaiseEvent UpdateRelatedCtlObjEffectsPanel()
        End Set
    End Property
    Public Property Inline_Enabled As Boolean
        Get
            Return l_Inline_Enabled
        End Get
        Set(value As Boolean)
            l_Inline_Enabled = value
            RaiseEvent UpdateRelatedCtlObjEffectsPanel()
        End Set
    End Property
    Public Property d3D_Enabled As Boolean
        Get
            Return l_d3D_Enabled
        End Get
        Set(value As Boolean)
            l_d3D_Enabled = value
            RaiseEvent UpdateRelatedCtlObjEffectsPanel()
        End Set
    End Property
    Public Property Emboss_Enabled As Boolean
        Get
            Return l_Emboss_Enabled
        End Get
        Set(value As Boolean)
            l_Emboss_Enabled = value
            RaiseEvent UpdateRelatedCtlObjEffectsPanel()
        End Set
    End Property
    Public Property Paint_Enabled As Boolean
        Get
            Return l_Paint_Enabled
        End Get
        Set(value As Boolean)
            l_Paint_Enabled = value
            RaiseEvent UpdateRelatedCtlObjEffectsPanel()
        End Set
    End Property
    Public Property Contour_Enabled As Boolean
        Get
            Return l_Contour_Enabled
        End Get
        Set(value As Boolean)
            l_Contour_Enabled = value
            RaiseEvent UpdateRelatedCtlObjEffectsPanel()
        End Set
    End Property
    ''' <summary>
    ''' This is the only flag here that raises UpdateRelatedCtlEditCurvesSet instead of the
    ''' effects-panel event.
    ''' </summary>
    Public Property CurvesSet_Enabled As Boolean
        Get
            Return l_CurvesSet_Enabled
        End Get
        Set(value As Boolean)
            l_CurvesSet_Enabled = value
            RaiseEvent UpdateRelatedCtlEditCurvesSet()
        End Set
    End Property
    ''' <summary>
    ''' Adds up the extra margin, in pixels, that the enabled effects need around the object.
    ''' Outward effects always add to the total. The Inline, InnerGlow, InnerShadow and perspective
    ''' checks add only while the total is still below 2, so they reach the result only when no
    ''' earlier effect has already added to it. For example, with only Inline and InnerShadow
    ''' enabled, Inline raises the total from 0 to 2, the InnerShadow check then fails, and the
    ''' result is 2.
    ''' </summary>
    Public ReadOnly Property EffectSecurityBoarder As Long
        Get
            Dim RVal As Long = 0
            If Outline_Enabled = True Then
                ' An outline grows outward by its level plus 2; a level of 3 adds 5.
                RVal = RVal + Outline_Level + 2
            End If
            ' And evaluates both operands here; both are plain reads, so the result is the same as
            ' with AndAlso.
            If Inline_Enabled = True And RVal < 2 Then
                RVal = RVal + 2
            End If
            If Glow_Enabled = True Then
                ' The product is a Double stored back into a Long, so it rounds to even. With
                ' Glow_Level 5 and a total of 0, the sum is 7.5 + 2 = 9.5, which is stored as 10.
                RVal = RVal + (Glow_Level * 1.5) + 2
            End If
            If InnerGlow_Enabled = True And RVal < 2 Then
                ' IIf returns the larger of the level and the direction radius size, and it
                ' evaluates both branches. The value is added only when the total is still below
                ' 2.
                RVal += IIf(InnerGlow_Level > InnerGlow_DirectionRadiusSize, InnerGlow_Level, InnerGlow_DirectionRadiusSize)
            End If
            If Shadow_Enabled = True Then
                ' The shadow margin is built from twice the absolute value of each offset,
                ' combined by FindMax, plus 2, so a shadow cast to the left or upward widens the
                ' margin as much as one cast to the right or downward.
                RVal = RVal + FindMax(Math.Abs(Shadow_OffsetX) * 2, Math.Abs(Shadow_OffsetY) * 2) + 2
            End If
            If InnerShadow_Enabled = True And RVal < 2 Then
                RVal = RVal + 2
            End If
            If d3D_Enabled = True Then
                ' The bevel adds a fixed 5 plus its level; a level of 4 adds 9.
                RVal += 5
                RVal += d3D_Level
            End If

            If Prespective_Enabled = True AndAlso RVal < 2 Then
                RVal += 2
            End If

            If Deep3D_Enabled = True Then
                ' A Cls2010EffectsGeoSpace1 instance is created on every read of this property,
                ' only to turn the depth level and resize factor into the depth value that is
                ' added.
                Dim NEfct As New Cls2010EffectsGeoSpace1
                Dim NDepthSF As Integer = NEfct.GetDepth3D_DepthLevel(Deep3D_DepthLevel, Deep3D_ResizeFactor)
                RVal += NDepthSF + 2
            End If

            ' Emboss adds a fixed 5 plus its slope level.
            If Emboss_Enabled = True Then
                RVal += 5
                RVal += Emboss_SlopeLevel
            End If

            If Contour_Enabled = True Then
                RVal += 5
                RVal += Contour_SmoothLevel
                ' Only a contour drawn outward adds its level; an inset contour adds just the
                ' fixed 5 and its smooth level.
                If Contour_Inset = False Then
                    RVal += Contour_Level
                End If
            End If
            ' Worked total: with Outline at level 3 and the bevel at level 4 enabled, 0 + 3 + 2 =
            ' 5, then 5 + 5 + 4 = 14.
            Return RVal
        End Get
    End Property
    ''' <summary>
    ''' Delegates to MdlMain.InstantSetSolidColorStyle. The holder is passed on ByRef, so any
    ''' replacement made there reaches the caller.
    ''' </summary>
    Public Sub SetSolidColorStyle(ByRef TmpStyleHolder1 As Cls2010Styles, ByVal LClr As Color)
        MdlMain.InstantSetSolidColorStyle(TmpStyleHolder1, LClr)
    End Sub

    ''' <summary>
    ''' Creates the holder when it is Nothing, and the caller receives it through ByRef. It then
    ''' selects the custom-gradient style in two-colour mode and stores the colours and rotation
    ''' angle before rebuilding the gradient.
    ''' </summary>
    Public Sub Set2ColorsGradStyle(ByRef TmpStyleHolder1 As Cls2010Styles, ByVal LClr1 As Color, ByVal LClr2 As Color, ByVal AngDeg As Long)
        If TmpStyleHolder1 Is Nothing Then TmpStyleHolder1 = New Cls2010Styles(True)
        TmpStyleHolder1.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        TmpStyleHolder1.PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
        TmpStyleHolder1.c2ColorsGrad_Clr1 = LClr1
        TmpStyleHolder1.c2ColorsGrad_Clr2 = LClr2
        TmpStyleHolder1.PosStyleType_GradRotateAngle = AngDeg
        ' The linear gradient is rebuilt from the colours just stored on the holder, so it must
        ' come after the two colour assignments above.
        TmpStyleHolder1.PosStyle_Gradient.Set2ColorsLinearGradients(TmpStyleHolder1.c2ColorsGrad_Clr1, TmpStyleHolder1.c2ColorsGrad_Clr2)
    End Sub
    ''' <summary>
    ''' Works the same way as Set2ColorsGradStyle, with three stored colours and the three-colour
    ''' gradient mode.
    ''' </summary>
    Public Sub Set3ColorsGradStyle(ByRef TmpStyleHolder1 As Cls2010Styles, ByVal LClr1 As Color, ByVal LClr2 As Color, ByVal LClr3 As Color, ByVal AngDeg As Long)
        If TmpStyleHolder1 Is Nothing Then TmpStyleHolder1 = New Cls2010Styles(True)
        TmpStyleHolder1.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        TmpStyleHolder1.PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_3ColorsGrad
        TmpStyleHolder1.c3ColorsGrad_Clr1 = LClr1
        TmpStyleHolder1.c3ColorsGrad_Clr2 = LClr2
        TmpStyleHolder1.c3ColorsGrad_Clr3 = LClr3
        TmpStyleHolder1.PosStyleType_GradRotateAngle = AngDeg
        ' The three holder colours are read back and passed on only after all of them are
        ' assigned.
        TmpStyleHolder1.PosStyle_Gradient.Set3ColorsLinearGradients(TmpStyleHolder1.c3ColorsGrad_Clr1, TmpStyleHolder1.c3ColorsGrad_Clr2, TmpStyleHolder1.c3ColorsGrad_Clr3)
    End Sub
    ''' <summary>
    ''' Sets the eight corner coordinates from TPic1's width and height. Parm1 is a signed
    ''' percentage that narrows either the top edge or the bottom edge, and Parm2 does the same for
    ''' the left or right edge. Parm3 is a percentage kept of every edge: each end moves inward by
    ''' (100 - Parm3) / 2 percent of the edge's span. XLT, XLB and the other upper-case spellings
    ''' are the same members as Xlt and Xlb, since Visual Basic names ignore case.
    ''' </summary>
    Public Sub SetPrespevtivePointsValue(ByVal TPic1 As Bitmap, ByVal TPicMsk1 As Bitmap, ByVal Parm1 As Long, ByVal Parm2 As Long, ByVal Parm3 As Double)

        Dim NewXPs As Long
        Dim NewXPLen As Long
        ' The sizes are held as Double; results stored in the Long locals and corner fields are
        ' rounded to even.
        Dim TPixW As Double = TPic1.Width
        Dim TPixH As Double = TPic1.Height
        ' The offset is a percentage of the largest pixel index; a width of 101 with Parm1 at 20
        ' gives (100) * 0.2 = 20.
        NewXPs = (TPixW - 1) * (Parm1 / 100)
        ' With a non-negative offset the top edge is inset from both sides and the bottom edge
        ' starts at full width. With width 101, Parm1 20 and Parm3 100: XLT = 21, xRt = 80, the
        ' shrink is 0, XLB = 1 and XRB = 100.
        If NewXPs >= 0 Then
            XLT = NewXPs + 1
            xRt = TPixW - 1 - NewXPs
            ' The factor is 0.1 when Parm3 is 80. In the example above the top shrink is (80 - 21)
            ' * 0.1 = 5.9, stored as 6, giving XLT 27 and xRt 74; the bottom shrink is 99 * 0.1 =
            ' 9.9, stored as 10, giving XLB 11 and XRB 90. A Parm3 above 100 makes the shrink
            ' negative, which widens the edge.
            NewXPLen = ((xRt - XLT) * ((100 - Parm3) / 2 / 100))
            XLT += NewXPLen
            xRt -= NewXPLen
            XLB = 1
            XRB = TPixW - 1
            NewXPLen = ((XRB - XLB) * ((100 - Parm3) / 2 / 100))
            XLB += NewXPLen
            XRB -= NewXPLen
        Else
            XLT = 1
            xRt = TPixW - 1
            NewXPLen = ((xRt - XLT) * ((100 - Parm3) / 2 / 100))
            XLT += NewXPLen
            xRt -= NewXPLen
            XLB = NewXPs * -1 + 1
            XRB = TPixW - 1 - NewXPs * -1
            NewXPLen = ((XRB - XLB) * ((100 - Parm3) / 2 / 100))
            XLB += NewXPLen
            XRB -= NewXPLen
        End If

        ' The vertical pass reuses the same locals with Parm2 and the height. A non-negative
        ' offset shortens the left edge (YLT to YLB) and starts the right edge at full height.
        NewXPs = (TPixH - 1) * (Parm2 / 100)
        If NewXPs >= 0 Then
            YLT = NewXPs + 1
            YLB = TPixH - 1 - NewXPs
            NewXPLen = ((YLB - YLT) * ((100 - Parm3) / 2 / 100))
            YLT += NewXPLen
            YLB -= NewXPLen
            yRt = 1
            YRB = TPixH - 1
            NewXPLen = ((YRB - yRt) * ((100 - Parm3) / 2 / 100))
            yRt += NewXPLen
            YRB -= NewXPLen
        Else
            YLT = 1
            YLB = TPixH - 1
            NewXPLen = ((YLB - YLT) * ((100 - Parm3) / 2 / 100))
            YLT += NewXPLen
            YLB -= NewXPLen
            yRt = NewXPs * -1 + 1
            YRB = TPixH - 1 - NewXPs * -1
            NewXPLen = ((YRB - yRt) * ((100 - Parm3) / 2 / 100))
            yRt += NewXPLen
            YRB -= NewXPLen
        End If
    End Sub

End Class
