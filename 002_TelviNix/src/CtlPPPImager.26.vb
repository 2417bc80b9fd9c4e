' Applies the inline, paint, inner glow and 3D bevel effects to vectorial objects and repaints the
' affected part of the imaging view. The public setters that take no object wrap the work in a
' pair of history entries, a "B" entry before the change and an "A" entry after it. Between them
' they walk the selection with GetNextSelectedObject or, with nothing selected, fall back to
' PPPImgActiveFrame_ActiveObject. The private ExcuteAdd routines write the settings into the
' object's VObjEffects, re-render its inner buffers and repaint the union of its old and new
' screen rectangles. In the selection loops each object's own repaint is turned off, and one
' combined repaint runs after the loop, so the view is redrawn once rather than once per object.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports TelviNix.MdlBitmapFunctions
Imports TelviNix.MdlMain
Imports TelviNix.MdlPPPHistory
Imports TelviNix.MdlVectorialTools
Imports TelviNix.MdlVectorial_TextObjectTool

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Vectorial Objects Properties Functions"


    ''' <summary>
    ''' Applies an inline effect to every selected object, or to the active object when nothing is
    ''' selected. The history label is built by Replace, so "~ Effect" becomes "Inline Effect".
    ''' Passing AddEffectActionToHistory as False skips both history entries, which lets a caller
    ''' group this change under its own history action.
    ''' </summary>
    Public Sub SetInline(ByRef InlineStyle As Cls2010Styles, _
                         Optional ByVal InlineLevel As Long = 5, _
                         Optional ByVal InlineOpacity As Long = 0, _
                         Optional ByVal HighQuality As FilterQuality = FilterQuality.LowestQuality, _
                         Optional ByVal AddEffectActionToHistory As Boolean = True, _
                         Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                         Optional ByVal EffectDensity As Integer = 100, _
                         Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
                         Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, _
                         Optional ByVal CountorTens As Integer = 1, _
                         Optional ByVal l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect)
        ' The "B" entry is written before any object changes, so the history can capture the state
        ' that existed before the effect.
        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Inline"), Nothing, False)
        End If

        Dim l_Vobj As Cls2010VectorialObject
        Dim i As Integer = 0
        ' FirstPassed starts False, so the first selected object's rectangle seeds the union. This
        ' keeps the default empty Rectangle at the origin out of GetTotalRect.
        Dim FirstPassed As Boolean
        Dim TotalAreaToInvalidate As Rectangle

        ' When ObjectSelected is True but the loop finds no object, TotalAreaToInvalidate stays an
        ' empty Rectangle, and the partial refresh below is given that empty area.
        If ObjectSelected = True Then

            ' The loop ends when GetNextSelectedObject returns False, and i is passed to it on
            ' every call. Each object is read with Get_bmScreenRect only after the effect is
            ' applied, so the union covers its rectangle after rendering.
            Do While GetNextSelectedObject(i, l_Vobj)
                SetInline(l_Vobj, InlineStyle, InlineLevel, InlineOpacity, HighQuality, False, Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
                If FirstPassed = False Then
                    FirstPassed = True
                    TotalAreaToInvalidate = l_Vobj.Get_bmScreenRect
                Else
                    TotalAreaToInvalidate = MdlMain.GetTotalRect(TotalAreaToInvalidate, l_Vobj.Get_bmScreenRect, Me.AdditionalFrameBorderToRefresh)
                End If
            Loop
            ' l_CommonActionsFullViewRefreshMode chooses between repainting the whole view and
            ' repainting only the combined rectangle of the changed objects.
            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
            Else


                ' The displayed image is disposed before it is replaced, so the old bitmap is
                ' released rather than left to the garbage collector.
                If Not PicImgV.Image Is Nothing Then
                    PicImgV.Image.Dispose()
                End If
                PicImgV.Image = Nothing
                ' A clone of PicImgV_Image_Buffer becomes the displayed image. The control
                ' therefore shows its own copy, and later drawing on it does not write into the
                ' buffer.
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                ' The union is clipped by LimitAnyRealRectToViewRect before the partial refresh,
                ' so objects that reach past the view edge do not widen the repaint beyond the
                ' view.
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalAreaToInvalidate), False, 0)
            End If
        Else


            ' With no selection, only the active object is changed. Here True is passed where the
            ' loop passes False, so the call repaints on its own and no combined rectangle is
            ' needed.
            SetInline(PPPImgActiveFrame_ActiveObject, InlineStyle, InlineLevel, InlineOpacity, HighQuality, True, Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
        End If
        ' The "A" entry closes the pair opened by the "B" entry, with the same label, after every
        ' object has been updated.
        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Inline"), Nothing, False)
        End If
    End Sub
    ''' <summary>
    ''' Turns the paint effect on and sets its opacity, blend mode and density, then re-renders the
    ''' object and, if RefreshView is True, repaints the area it covered before and after.
    ''' </summary>
    Private Sub ExcuteAddPaintObject(ByRef l_Vobj As Cls2010VectorialObject, _
                           Optional ByRef PaintStyle As Cls2010Styles = Nothing, _
                           Optional ByVal PaintOpacity As Long = 0, _
                           Optional ByVal RefreshView As Boolean = True, _
                           Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                           Optional ByVal EffectDensity As Integer = 100)
        Dim TotalAreaToInvalidate As Rectangle

        ' The rectangle is captured before rendering. If the effect changes the object's extent,
        ' for example from 10,10,50,50 to 5,5,60,60, the union of both still covers the pixels the
        ' old image left behind.
        TotalAreaToInvalidate = l_Vobj.Get_bmScreenRect
        l_Vobj.VObjEffects.Paint_Enabled = True
        l_Vobj.VObjEffects.Paint_Opacity = PaintOpacity
        l_Vobj.VObjEffects.Paint_BlendMode = Effect_BlendMode
        l_Vobj.VObjEffects.Paint_Density = EffectDensity
        ' A new paint style replaces the holder with a fresh Cls2010Styles(False), and the given
        ' style is then cloned into it, so the object never shares the caller's style instance.
        ' When PaintStyle is Nothing, the object keeps whatever paint style it already had.
        If Not PaintStyle Is Nothing Then
            l_Vobj.VObjEffects.Paint_StyleHolder = Nothing
            l_Vobj.VObjEffects.Paint_StyleHolder = New Cls2010Styles(False)
            PaintStyle.CloneStyleTo(l_Vobj.VObjEffects.Paint_StyleHolder)
        End If
        ' Effect_Filters_Needs_Changed asks the object to rebuild its effect rendering from the
        ' values just written. It must come after all the VObjEffects assignments, or the render
        ' would use stale settings.
        Call l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.Effect_Filters_Needs_Changed, True, Nothing, False, False, False)
        ' The selection setters pass False here and repaint the whole batch themselves. The
        ' single-object paths pass True.
        If RefreshView = True Then
            RefresfPartOfViewRect_ViaRealCoards(MdlMain.GetTotalRect(TotalAreaToInvalidate, l_Vobj.Get_bmScreenRect, Me.AdditionalFrameBorderToRefresh), False, 0)
        End If
    End Sub
    ''' <summary>
    ''' Single-object entry point for the paint effect; it forwards every argument unchanged to
    ''' ExcuteAddPaintObject.
    ''' </summary>
    Public Sub SetPaint(ByRef l_Vobj As Cls2010VectorialObject, _
                           Optional ByRef PaintStyle As Cls2010Styles = Nothing, _
                           Optional ByVal PaintOpacity As Long = 0, _
                           Optional ByVal RefreshView As Boolean = True, _
                           Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                           Optional ByVal EffectDensity As Integer = 100)
        ExcuteAddPaintObject(l_Vobj, PaintStyle, PaintOpacity, RefreshView, Effect_BlendMode, EffectDensity)
    End Sub
    ''' <summary>
    ''' Applies the paint effect to every selected object, or to the active object, following the
    ''' same history, union and refresh sequence as SetInline under the label "Paint Object Effect".
    ''' </summary>
    Public Sub SetPaint(ByRef PaintStyle As Cls2010Styles, _
                        Optional ByVal PaintOpacity As Long = 0, _
                        Optional ByVal AddEffectActionToHistory As Boolean = True, _
                        Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                        Optional ByVal EffectDensity As Integer = 100)
        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Paint Object"), Nothing, False)
        End If

        Dim l_Vobj As Cls2010VectorialObject
        Dim i As Integer = 0
        Dim FirstPassed As Boolean
        Dim TotalAreaToInvalidate As Rectangle
        If ObjectSelected = True Then
            ' The call inside the loop resolves to the object overload because its first argument
            ' is a Cls2010VectorialObject. RefreshView is False, so the object does not repaint by
            ' itself.
            Do While GetNextSelectedObject(i, l_Vobj)
                SetPaint(l_Vobj, PaintStyle, PaintOpacity, False, Effect_BlendMode, EffectDensity)
                If FirstPassed = False Then
                    FirstPassed = True
                    TotalAreaToInvalidate = l_Vobj.Get_bmScreenRect
                Else
                    TotalAreaToInvalidate = MdlMain.GetTotalRect(TotalAreaToInvalidate, l_Vobj.Get_bmScreenRect, Me.AdditionalFrameBorderToRefresh)
                End If

            Loop
            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
            Else
                If Not PicImgV.Image Is Nothing Then
                    PicImgV.Image.Dispose()
                End If
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalAreaToInvalidate), False, 0)
            End If
        Else
            ' With nothing selected, the active object is painted with RefreshView True and
            ' repaints only its own old-and-new area.
            SetPaint(PPPImgActiveFrame_ActiveObject, PaintStyle, PaintOpacity, True, Effect_BlendMode, EffectDensity)
        End If
        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Paint Object"), Nothing, False)
        End If
    End Sub
    ''' <summary>
    ''' Writes every inner glow setting into VObjEffects and re-renders the object. The Blur default
    ''' of 25 and the Opacity default of 30 differ from the public overloads' 5 and 20. Those
    ''' overloads always pass their own values, so the defaults here never take effect for them.
    ''' </summary>
    Private Sub ExcuteAddInnerGlow(ByRef l_Vobj As Cls2010VectorialObject, _
                               Optional ByVal InnerGlowColor As System.Drawing.Color = Nothing, _
                               Optional ByRef InnerGlowStyle As Cls2010Styles = Nothing, _
                               Optional ByVal InnerGlowLevel As Long = 5, _
                               Optional ByVal InnerGlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All, _
                               Optional ByVal DirectionRadiusSize As Double = -1, _
                               Optional ByVal InnerGlowBlur As Long = 25, _
                               Optional ByVal InnerGlowOpacity As Long = 30, _
                               Optional ByVal HighQuality As FilterQuality = FilterQuality.LowestQuality, _
                               Optional ByVal EffectIntensity As Integer = 50, _
                               Optional ByVal InvertInnerGlow As Boolean = False, _
                               Optional ByVal InnerLightLevel As Long = 50, _
                               Optional ByVal RefreshView As Boolean = True, _
                               Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                               Optional ByVal EffectDensity As Integer = 100, _
                               Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
                               Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, _
                               Optional ByVal CountorTens As Integer = 1, _
                               Optional ByVal l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect)

        Dim TotalAreaToInvalidate As Rectangle

        ' The pre-render rectangle is kept so the repaint also covers area the glow may have
        ' stopped covering after its level or blur changed.
        TotalAreaToInvalidate = l_Vobj.Get_bmScreenRect
        l_Vobj.VObjEffects.InnerGlow_Enabled = True
        l_Vobj.VObjEffects.InnerGlow_Level = InnerGlowLevel
        l_Vobj.VObjEffects.InnerGlow_InnerLightLevel = InnerLightLevel
        l_Vobj.VObjEffects.InnerGlow_Blur = InnerGlowBlur
        l_Vobj.VObjEffects.InnerGlow_Opacity = InnerGlowOpacity
        l_Vobj.VObjEffects.InnerGlow_HighQuality = HighQuality
        l_Vobj.VObjEffects.InnerGlow_Direction = InnerGlowAngledDeg
        l_Vobj.VObjEffects.InnerGlow_DirectionRadiusSize = DirectionRadiusSize
        l_Vobj.VObjEffects.InnerGlow_Intensity = EffectIntensity
        l_Vobj.VObjEffects.InnerGlow_InvertGlow = InvertInnerGlow
        l_Vobj.VObjEffects.InnerGlow_BlendMode = Effect_BlendMode
        l_Vobj.VObjEffects.InnerGlow_Density = EffectDensity
        l_Vobj.VObjEffects.InnerGlow_EdgeFilterMode = l_EdgeFilterAlgorithm
        l_Vobj.VObjEffects.InnerGlow_CountorTens = CountorTens
        l_Vobj.VObjEffects.InnerGlow_ContourCurvesSet_Enabled = ContourCurvesSet_Enabled

        ' The contour curves are copied into the object's existing InnerGlow_ContourCurvesSet only
        ' when contours are enabled and a set is supplied. Otherwise the object keeps its current
        ' curves, while the Enabled flag above is still updated.
        If ContourCurvesSet_Enabled = True And Not CountourCurvesSet Is Nothing Then
            CountourCurvesSet.CloneTo(l_Vobj.VObjEffects.InnerGlow_ContourCurvesSet)
        End If

        ' A style and a plain colour are mutually exclusive. With a style, the colour is cleared;
        ' without one, the style holder is cleared and a colour is stored.
        If Not InnerGlowStyle Is Nothing Then
            l_Vobj.VObjEffects.InnerGlow_StyleHolder = Nothing
            l_Vobj.VObjEffects.InnerGlow_StyleHolder = New Cls2010Styles(False)
            InnerGlowStyle.CloneStyleTo(l_Vobj.VObjEffects.InnerGlow_StyleHolder)
            ' Color.FromArgb(0) has all four components at zero, so no colour from an earlier glow
            ' remains alongside the new style.
            l_Vobj.VObjEffects.InnerGlow_Color = Color.FromArgb(0)
        Else
            l_Vobj.VObjEffects.InnerGlow_StyleHolder = Nothing
            ' A Color parameter defaulting to Nothing equals Color.Empty. In that case, when no
            ' style is given either, the glow uses opaque 255,128,255,255 instead of an empty
            ' colour.
            If InnerGlowColor = Nothing Then InnerGlowColor = Color.FromArgb(255, 128, 255, 255)
            l_Vobj.VObjEffects.InnerGlow_Color = InnerGlowColor
        End If
        ' Rendering comes after both the style and the colour branch, so whichever source was
        ' chosen is already in place when the effect is rebuilt.
        Call l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.Effect_Filters_Needs_Changed, True, Nothing, False, False, False)
        If RefreshView = True Then
            RefresfPartOfViewRect_ViaRealCoards(MdlMain.GetTotalRect(TotalAreaToInvalidate, l_Vobj.Get_bmScreenRect, Me.AdditionalFrameBorderToRefresh), False, 0)
        End If
    End Sub

    ''' <summary>
    ''' Colour overload for one object. It passes Nothing as the style, which sends
    ''' ExcuteAddInnerGlow down the colour branch.
    ''' </summary>
    Public Sub SetInnerGlow(ByRef l_Vobj As Cls2010VectorialObject, ByVal InnerGlowColor As System.Drawing.Color, _
                        Optional ByVal InnerGlowLevel As Long = 5, _
                        Optional ByVal InnerGlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All, _
                        Optional ByVal DirectionRadiusSize As Double = -1, _
          Optional ByVal InnerGlowBlur As Long = 5, _
          Optional ByVal InnerGlowOpacity As Long = 20, _
          Optional ByVal HighQuality As FilterQuality = FilterQuality.LowestQuality, _
          Optional ByVal EffectIntensity As Integer = 50, _
          Optional ByVal InvertInnerGlow As Boolean = False, _
          Optional ByVal InnerLightLevel As Long = 50, _
          Optional ByVal RefreshView As Boolean = True, _
          Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
          Optional ByVal EffectDensity As Integer = 100, _
           Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
          Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, _
                              Optional ByVal CountorTens As Integer = 1, _
          Optional ByVal l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect)

        ' The arguments are forwarded by position in ExcuteAddInnerGlow's order. Adding or
        ' reordering a parameter there requires the same change at all three call sites.
        ExcuteAddInnerGlow(l_Vobj, InnerGlowColor, Nothing, InnerGlowLevel, InnerGlowAngledDeg, DirectionRadiusSize _
      , InnerGlowBlur, InnerGlowOpacity, HighQuality, EffectIntensity, InvertInnerGlow, InnerLightLevel _
      , RefreshView, Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
    End Sub


    ''' <summary>
    ''' Style overload for one object. It passes Nothing as the colour, so a non-null style is
    ''' cloned onto the object. If the style is also Nothing, the glow falls back to the default
    ''' 255,128,255,255 colour.
    ''' </summary>
    Public Sub SetInnerGlow(ByRef l_Vobj As Cls2010VectorialObject, _
                            ByRef InnerGlowStyle As Cls2010Styles, _
                            Optional ByVal InnerGlowLevel As Long = 5, _
                            Optional ByVal InnerGlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All, _
                            Optional ByVal DirectionRadiusSize As Double = -1, _
                            Optional ByVal InnerGlowBlur As Long = 5, _
                            Optional ByVal InnerGlowOpacity As Long = 20, _
                            Optional ByVal HighQuality As FilterQuality = FilterQuality.LowestQuality, _
                            Optional ByVal EffectIntensity As Integer = 50, _
                            Optional ByVal InvertInnerGlow As Boolean = False, _
                            Optional ByVal InnerLightLevel As Long = 50, _
                            Optional ByVal RefreshView As Boolean = True, _
                            Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                            Optional ByVal EffectDensity As Integer = 100, _
                           Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
                          Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, _
                              Optional ByVal CountorTens As Integer = 1, _
                            Optional ByVal l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect)

        ' Passing Nothing for InnerGlowColor forces the default colour only in the case where
        ' InnerGlowStyle is also Nothing.
        ExcuteAddInnerGlow(l_Vobj, Nothing, InnerGlowStyle, InnerGlowLevel, InnerGlowAngledDeg, DirectionRadiusSize _
      , InnerGlowBlur, InnerGlowOpacity, HighQuality, EffectIntensity, InvertInnerGlow, InnerLightLevel _
      , RefreshView, Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
    End Sub
    ''' <summary>
    ''' Applies an inner glow to every selected object, or to the active object, under the label
    ''' "Inner Glow Effect". It takes only a style, so a plain colour reaches the objects only
    ''' through the default used when that style is Nothing.
    ''' </summary>
    Public Sub SetInnerGlow(ByRef InnerGlowStyle As Cls2010Styles, _
                      Optional ByVal InnerGlowLevel As Long = 5, _
                      Optional ByVal InnerGlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All, _
                      Optional ByVal DirectionRadiusSize As Double = -1, _
                      Optional ByVal InnerGlowBlur As Long = 5, _
          Optional ByVal InnerGlowOpacity As Long = 20, _
          Optional ByVal HighQuality As FilterQuality = FilterQuality.LowestQuality, _
          Optional ByVal EffectIntensity As Integer = 50, _
          Optional ByVal InvertInnerGlow As Boolean = False, _
          Optional ByVal InnerLightLevel As Long = 50, _
          Optional ByVal AddEffectActionToHistory As Boolean = True, _
          Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
          Optional ByVal EffectDensity As Integer = 100, _
           Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
          Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, _
                              Optional ByVal CountorTens As Integer = 1, _
          Optional ByVal l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect)

        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Inner Glow"), Nothing, False)
        End If


        Dim l_Vobj As Cls2010VectorialObject
        Dim i As Integer = 0
        Dim FirstPassed As Boolean
        Dim TotalAreaToInvalidate As Rectangle
        If ObjectSelected = True Then
            Do While GetNextSelectedObject(i, l_Vobj)
                ' The style overload is chosen because the second argument is a Cls2010Styles. The
                ' twelfth argument is RefreshView, set to False here so only the single combined
                ' repaint after the loop runs.
                SetInnerGlow(l_Vobj, InnerGlowStyle, InnerGlowLevel, InnerGlowAngledDeg, DirectionRadiusSize, InnerGlowBlur, InnerGlowOpacity, HighQuality, EffectIntensity, InvertInnerGlow, InnerLightLevel, False, Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)

                If FirstPassed = False Then
                    FirstPassed = True
                    TotalAreaToInvalidate = l_Vobj.Get_bmScreenRect
                Else
                    TotalAreaToInvalidate = MdlMain.GetTotalRect(TotalAreaToInvalidate, l_Vobj.Get_bmScreenRect, Me.AdditionalFrameBorderToRefresh)
                End If

            Loop
            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
            Else
                If Not PicImgV.Image Is Nothing Then
                    PicImgV.Image.Dispose()
                End If
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalAreaToInvalidate), False, 0)
            End If
        Else
            ' RefreshView is True for the active object, which repaints only its own old-and-new
            ' area, so the combined refresh is skipped.
            SetInnerGlow(PPPImgActiveFrame_ActiveObject, InnerGlowStyle, InnerGlowLevel, InnerGlowAngledDeg, DirectionRadiusSize, InnerGlowBlur, InnerGlowOpacity, HighQuality, EffectIntensity, InvertInnerGlow, InnerLightLevel, True, Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
        End If
        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Inner Glow"), Nothing, False)
        End If
    End Sub
    ''' <summary>
    ''' Turns on the 3D bevel and stores its level, slope factor, light, angle and type, then picks
    ''' the two bevel colours and re-renders. Every assignment comes before
    ''' RenderObjectToInnerBuffers, so the render sees the complete new settings.
    ''' </summary>
    Private Sub ExcuteAdd3DBevel(ByRef l_Vobj As Cls2010VectorialObject, _
                            Optional ByVal ForeColor As Color = Nothing, _
                            Optional ByVal BackColor As Color = Nothing, _
                            Optional ByVal BevelLevel As Long = 20, _
                            Optional ByVal BevelSloopFactor As Long = 5, _
                            Optional ByVal BevelLight As Long = 200, _
                            Optional ByVal BevelAngle As Integer = 45, _
                            Optional ByVal BevelType As d3DBevelTypes = d3DBevelTypes.Bevel3D_TwoShades, _
                            Optional ByVal RefreshView As Boolean = True)

        Dim TotalAreaToInvalidate As Rectangle

        TotalAreaToInvalidate = l_Vobj.Get_bmScreenRect
        l_Vobj.VObjEffects.d3D_Enabled = True
        l_Vobj.VObjEffects.d3D_Level = BevelLevel
        l_Vobj.VObjEffects.d3D_SloopFactor = BevelSloopFactor
        l_Vobj.VObjEffects.d3D_Light = BevelLight
        l_Vobj.VObjEffects.d3D_Angle = BevelAngle
        l_Vobj.VObjEffects.d3D_BevelType = BevelType

        ' An empty BackColor falls back to opaque black. This default is applied on every call, so
        ' a caller that omits the colour resets any earlier back colour.
        If BackColor = Nothing Then BackColor = Color.FromArgb(255, 0, 0, 0)

        l_Vobj.VObjEffects.d3D_BevelBackColor = BackColor
        ' An empty ForeColor falls back to opaque white. Both colours are therefore always stored
        ' as concrete values, never as Color.Empty.
        If ForeColor = Nothing Then ForeColor = Color.FromArgb(255, 255, 255, 255)
        l_Vobj.VObjEffects.d3D_BevelForeColor = ForeColor
        Call l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.Effect_Filters_Needs_Changed, True, Nothing, False, False, False)
        If RefreshView = True Then
            RefresfPartOfViewRect_ViaRealCoards(MdlMain.GetTotalRect(TotalAreaToInvalidate, l_Vobj.Get_bmScreenRect, Me.AdditionalFrameBorderToRefresh), False, 0)
        End If
    End Sub
    ''' <summary>
    ''' Single-object entry point for the bevel; it passes every argument straight to
    ''' ExcuteAdd3DBevel, including RefreshView.
    ''' </summary>
    Public Sub Setd3DBevel(ByRef l_Vobj As Cls2010VectorialObject, _
                          Optional ByVal ForeColor As Color = Nothing, _
                            Optional ByVal BackColor As Color = Nothing, _
                            Optional ByVal BevelLevel As Long = 20, _
                            Optional ByVal BevelSloopFactor As Long = 5, _
                            Optional ByVal BevelLight As Long = 200, _
                            Optional ByVal BevelAngle As Integer = 45, _
                            Optional ByVal BevelType As d3DBevelTypes = d3DBevelTypes.Bevel3D_TwoShades, _
                            Optional ByVal RefreshView As Boolean = True)
        ExcuteAdd3DBevel(l_Vobj, ForeColor, BackColor, BevelLevel, BevelSloopFactor, BevelLight, BevelAngle, BevelType, RefreshView)

    End Sub

    ''' <summary>
    ''' Applies the bevel to every selected object, or to the active object, under the label "Bevel
    ''' Effect". Because every parameter is optional, a call with no arguments applies the defaults:
    ''' level 20, slope 5, light 200, angle 45, two-shade type, white and black colours.
    ''' </summary>
    Public Sub Setd3DBevel(Optional ByVal ForeColor As Color = Nothing, _
                           Optional ByVal BackColor As Color = Nothing, _
                           Optional ByVal BevelLevel As Long = 20, _
                           Optional ByVal BevelSloopFactor As Long = 5, _
                           Optional ByVal BevelLight As Long = 200, _
                           Optional ByVal BevelAngle As Integer = 45, _
                           Optional ByVal BevelType As d3DBevelTypes = d3DBevelTypes.Bevel3D_TwoShades, _
                           Optional ByVal AddEffectActionToHistory As Boolean = True)
        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Bevel"), Nothing, False)
        End If

        Dim l_Vobj As Cls2010VectorialObject
        Dim i As Integer = 0
        Dim FirstPassed As Boolean
        Dim TotalAreaToInvalidate As Rectangle
        If ObjectSelected = True Then
            Do While GetNextSelectedObject(i, l_Vobj)
                ' The first argument, l_Vobj, selects the object overload. RefreshView is passed
                ' as False, so each object's rectangle only joins the union and the repaint
                ' happens once after the loop.
                Setd3DBevel(l_Vobj, ForeColor, BackColor, BevelLevel, BevelSloopFactor, BevelLight, BevelAngle, BevelType, False)
                If FirstPassed = False Then
                    FirstPassed = True
                    TotalAreaToInvalidate = l_Vobj.Get_bmScreenRect
                Else
                    TotalAreaToInvalidate = MdlMain.GetTotalRect(TotalAreaToInvalidate, l_Vobj.Get_bmScreenRect, Me.AdditionalFrameBorderToRefresh)
                End If

            Loop
            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
            Else
                If Not PicImgV.Image Is Nothing Then
                    PicImgV.Image.Dispose()
                End If
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone

                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalAreaToInvalidate), False, 0)
            End If
        Else
            ' The active-object path passes RefreshView True, so the bevel repaints the union of
            ' that object's rectangles from before and after the render.
            Setd3DBevel(PPPImgActiveFrame_ActiveObject, ForeColor, BackColor, BevelLevel, BevelSloopFactor, BevelLight, BevelAngle, BevelType, True)
        End If
        ' The "A" entry is written only after whichever path ran has finished rendering, so it
        ' records the state with the bevel applied.
        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Bevel"), Nothing, False)
        End If
    End Sub

#End Region

End Class
