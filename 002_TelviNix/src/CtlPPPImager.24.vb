' Applies drop-shadow, inner-shadow and glow settings to vectorial objects shown in the imager
' control, then redraws the affected part of the view. Each public overload forwards to a private
' Excute routine. That routine writes the settings into the object's VObjEffects, re-renders the
' object's inner buffers and repaints the union of the object's old and new screen rectangles. The
' style-only SetShadow and SetInnerShadow overloads work on the whole selection, or on the active
' object when nothing is selected. For a selection they turn off per-object repaint, add up one
' affected rectangle and redraw once. They read shared control state: ObjectSelected, the refresh
' mode flag, PicImgV and its buffer, and AdditionalFrameBorderToRefresh.
#Region "Imports"
#End Region
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Shadow Sets"

    'Shadow Set-----------------------------------------------------------------------------------

    Public Sub SetShadow _
            (ByRef l_Vobj As Cls2010VectorialObject, ByRef ShadowStyle As Cls2010Styles,
             Optional ByVal ShadowLevel As Long = 5, Optional ByVal ShadowAngledDeg As Long = 45,
             Optional ByVal ShadowBlur As Long = 25, Optional ByVal ShadowOpacity As Long = 30,
             Optional ByVal HighQuality As Boolean = False, Optional ByVal RefreshView As Boolean = True,
             Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal,
             Optional ByVal EffectDensity As Integer = 100, Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
             Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing)

        ' The colour argument is left out, so the shadow comes only from the style. In this
        ' overload the eighth argument is RefreshView, which lets the multi-object caller hold
        ' back repainting for each object.
        ExcuteDropShadow(l_Vobj, , ShadowStyle, ShadowLevel, ShadowAngledDeg,
                         ShadowBlur, ShadowOpacity, HighQuality, RefreshView, Effect_BlendMode, EffectDensity, _
                         ContourCurvesSet_Enabled, CountourCurvesSet)

    End Sub
    ''' <summary>
    ''' Applies a style-based drop shadow to every selected object, or to the active object when
    ''' nothing is selected. In this overload the seventh optional argument is
    ''' AddEffectActionToHistory, not RefreshView as in the per-object overload. Positional calls
    ''' must not mix up the two.
    ''' </summary>
    Public Sub SetShadow _
            (ByRef ShadowStyle As Cls2010Styles, _
             Optional ByVal ShadowLevel As Long = 5, Optional ByVal ShadowAngledDeg As Long = 45, _
             Optional ByVal ShadowBlur As Long = 25, Optional ByVal ShadowOpacity As Long = 30, _
             Optional ByVal HighQuality As Boolean = False, Optional ByVal AddEffectActionToHistory As Boolean = True, _
             Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
             Optional ByVal EffectDensity As Integer = 100, Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
             Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing)

        ' A history entry of type B is written before any object changes and one of type A after
        ' all of them. Together they bracket the edit, and both use the label "Shadow Effect",
        ' which Replace builds from "~ Effect".
        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, _
                               Replace("~ Effect", "~", "Shadow"), Nothing, False)
        End If

        Dim i As Integer = 0, l_Vobj As Cls2010VectorialObject

        Dim FoundAnyObj As Boolean = False
        Dim AffectedRect As Rectangle

        If ObjectSelected = True Then
            ' Each pass handles one selected object. The loop ends when GetNextSelectedObject
            ' returns False, using the running index i.
            Do While GetNextSelectedObject(i, l_Vobj) = True
                ' The rectangle is captured before the effect is applied because rendering the
                ' effect can change the object's bitmap bounds. The repaint must cover both the
                ' old area and the new one.
                Dim OldObjRect As Rectangle = l_Vobj.Get_bmScreenRect
                ' RefreshView is passed as False so each object does not repaint on its own. One
                ' combined repaint follows the loop.
                SetShadow(l_Vobj, ShadowStyle, ShadowLevel, ShadowAngledDeg, ShadowBlur, ShadowOpacity, _
                          HighQuality, False, Effect_BlendMode, EffectDensity, _
                          ContourCurvesSet_Enabled, CountourCurvesSet)
                ' The first object sets AffectedRect directly, so the union never includes the
                ' default empty Rectangle at 0,0. If the loop finds no object, AffectedRect stays
                ' at that default.
                If FoundAnyObj = False Then
                    FoundAnyObj = True
                    AffectedRect = GetTotalRect(OldObjRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                Else
                    ' Later objects widen the running rectangle. The union of old and new bounds
                    ' for one object, each with the frame border, is merged into it. For example,
                    ' bounds (10,10,20,20) then (100,50,30,30) end as a rectangle that covers
                    ' both.
                    AffectedRect = GetTotalRect(AffectedRect, GetTotalRect(OldObjRect, l_Vobj.Get_bmScreenRect, _
                                                AdditionalFrameBorderToRefresh), AdditionalFrameBorderToRefresh)
                End If
            Loop

            ' In full-refresh mode the whole view is redrawn and AffectedRect is not used.
            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
            Else
                ' The displayed image is disposed and replaced with a clone of the buffer before
                ' the partial repaint. The old image's resources are released, and the repaint
                ' draws over a fresh copy.
                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone

                ' The combined rectangle is clipped to the view before the repaint, so areas off
                ' screen are not redrawn.
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(AffectedRect), False, 0)
            End If
        Else

            ' With no selection, only the active object changes. RefreshView is True here, so the
            ' per-object routine repaints its own old and new area.
            SetShadow(PPPImgActiveFrame_ActiveObject, ShadowStyle, ShadowLevel, ShadowAngledDeg, ShadowBlur, _
                      ShadowOpacity, HighQuality, True, Effect_BlendMode, EffectDensity, _
                      ContourCurvesSet_Enabled, CountourCurvesSet)

        End If

        ' This closing history entry pairs with the opening one above and uses the same label.
        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, _
                               Replace("~ Effect", "~", "Shadow"), Nothing, False)
        End If

    End Sub
#End Region

#Region "Inner Shadow Sets"

    'Inner Shadow Set-----------------------------------------------------------------------------------

    Private Sub ExcuteDropInnerShadow _
            (ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal ShadowColor As Color = Nothing, _
             Optional ByRef ShadowStyle As Cls2010Styles = Nothing, Optional ByVal ShadowLevel As Long = 5, _
             Optional ByVal ShadowAngledDeg As Long = 45, Optional ByVal ShadowBlur As Long = 25, _
             Optional ByVal ShadowOpacity As Long = 30, Optional ByVal EffectIntensity As Integer = 50, _
             Optional ByVal HighQuality As Boolean = False, Optional ByVal RefreshView As Boolean = True, _
             Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
             Optional ByVal EffectDensity As Integer = 100, Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
             Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing)

        ' The bounds are captured before any setting changes, so the repaint below can cover the
        ' area the old inner shadow occupied.
        Dim OldBmRect As Rectangle = l_Vobj.Get_bmScreenRect

        ' Every call turns the inner shadow on and overwrites each numeric setting, including the
        ' ones the caller left at their defaults.
        l_Vobj.VObjEffects.InnerShadow_Enabled = True
        l_Vobj.VObjEffects.InnerShadow_Direction = ShadowAngledDeg
        l_Vobj.VObjEffects.InnerShadow_Level = ShadowLevel
        l_Vobj.VObjEffects.InnerShadow_Blur = ShadowBlur
        l_Vobj.VObjEffects.InnerShadow_Opacity = ShadowOpacity
        l_Vobj.VObjEffects.InnerShadow_Intensity = EffectIntensity
        l_Vobj.VObjEffects.InnerShadow_HighQuality = HighQuality
        l_Vobj.VObjEffects.InnerShadow_BlendMode = Effect_BlendMode
        l_Vobj.VObjEffects.InnerShadow_Density = EffectDensity
        l_Vobj.VObjEffects.InnerShadow_ContourCurvesSet_Enabled = ContourCurvesSet_Enabled
        ' The contour curves are copied into the object only when they are enabled and a curves
        ' set is supplied. Otherwise the object's existing curves set is left untouched, even
        ' though the enabled flag is still written.
        If ContourCurvesSet_Enabled = True And _
            CountourCurvesSet IsNot Nothing Then _
            CountourCurvesSet.CloneTo(l_Vobj.VObjEffects.InnerShadow_ContourCurvesSet)

        ' A style takes precedence over a colour. The object gets a new Cls2010Styles holder, the
        ' style is cloned into it, and the colour is set to ARGB 0 so that only the style takes
        ' effect.
        If ShadowStyle IsNot Nothing Then
            l_Vobj.VObjEffects.InnerShadow_StyleHolder = Nothing
            l_Vobj.VObjEffects.InnerShadow_StyleHolder = New Cls2010Styles(False)
            ShadowStyle.CloneStyleTo(l_Vobj.VObjEffects.InnerShadow_StyleHolder)

            l_Vobj.VObjEffects.InnerShadow_Color = Color.FromArgb(0)


        Else

            ' Without a style, the holder is cleared so the object falls back to a plain colour.
            l_Vobj.VObjEffects.InnerShadow_StyleHolder = Nothing

            ' An omitted or empty colour equals Nothing and becomes opaque black, ARGB 255,0,0,0.
            ' A style overload that is passed a Nothing style also ends up here with black.
            If ShadowColor = Nothing Then ShadowColor = Color.FromArgb(255, 0, 0, 0)
            l_Vobj.VObjEffects.InnerShadow_Color = ShadowColor


        End If

        ' The object is re-rendered before its bounds are read again, because the new bounds only
        ' exist after the effect has been drawn into the inner buffers.
        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)

        Dim NewBmRect As Rectangle = l_Vobj.Get_bmScreenRect

        ' The repaint covers the union of the old and new bounds plus the frame border. This
        ' redraws the area the shadow left as well as the area it now covers.
        If RefreshView = True Then
            RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(OldBmRect, NewBmRect, _
                                                             AdditionalFrameBorderToRefresh), False, 0)
        End If

    End Sub

    ''' <summary>
    ''' Colour-based inner shadow for one object. The style is passed as Nothing, so the colour
    ''' branch is always taken.
    ''' </summary>
    Public Sub SetInnerShadow _
            (ByRef l_Vobj As Cls2010VectorialObject, ByVal ShadowColor As Color, _
             Optional ByVal ShadowLevel As Long = 5, Optional ByVal ShadowAngledDeg As Long = 45, _
             Optional ByVal ShadowBlur As Long = 25, Optional ByVal ShadowOpacity As Long = 30, _
             Optional ByVal EffectIntensity As Integer = 50, Optional ByVal HighQuality As Boolean = False, _
             Optional ByVal RefreshView As Boolean = True, _
             Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
             Optional ByVal EffectDensity As Integer = 100, Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
             Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing)

        ExcuteDropInnerShadow(l_Vobj, ShadowColor, Nothing, ShadowLevel, ShadowAngledDeg, ShadowBlur, _
                              ShadowOpacity, EffectIntensity, HighQuality, RefreshView, Effect_BlendMode, EffectDensity, _
                              ContourCurvesSet_Enabled, CountourCurvesSet)
    End Sub
    ''' <summary>
    ''' Style-based inner shadow for one object. The colour is omitted, so a non-Nothing style
    ''' drives the result. A Nothing style gives the default black colour instead.
    ''' </summary>
    Public Sub SetInnerShadow _
            (ByRef l_Vobj As Cls2010VectorialObject, ByRef ShadowStyle As Cls2010Styles, _
             Optional ByVal ShadowLevel As Long = 5, Optional ByVal ShadowAngledDeg As Long = 45, _
             Optional ByVal ShadowBlur As Long = 25, Optional ByVal ShadowOpacity As Long = 30, _
             Optional ByVal EffectIntensity As Integer = 50, Optional ByVal HighQuality As Boolean = False, _
             Optional ByVal RefreshView As Boolean = True, _
             Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
             Optional ByVal EffectDensity As Integer = 100, Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
             Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing)

        ExcuteDropInnerShadow(l_Vobj, , ShadowStyle, ShadowLevel, ShadowAngledDeg, ShadowBlur, _
                              ShadowOpacity, EffectIntensity, HighQuality, RefreshView, Effect_BlendMode, EffectDensity, _
                              ContourCurvesSet_Enabled, CountourCurvesSet)
    End Sub
    ''' <summary>
    ''' Multi-object inner shadow. It follows the same sequence as the multi-object SetShadow: a
    ''' history entry before, per-object updates with RefreshView False, one combined repaint, and a
    ''' history entry after. Here too the seventh optional argument is AddEffectActionToHistory.
    ''' </summary>
    Public Sub SetInnerShadow _
            (ByRef ShadowStyle As Cls2010Styles, _
             Optional ByVal ShadowLevel As Long = 5, Optional ByVal ShadowAngledDeg As Long = 45, _
             Optional ByVal ShadowBlur As Long = 25, Optional ByVal ShadowOpacity As Long = 30, _
             Optional ByVal EffectIntensity As Integer = 50, Optional ByVal HighQuality As Boolean = False, _
             Optional ByVal AddEffectActionToHistory As Boolean = True, _
             Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
             Optional ByVal EffectDensity As Integer = 100, Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
             Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing)

        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, _
                               Replace("~ Effect", "~", "Inner Shadow"), Nothing, False)
        End If

        Dim i As Integer = 0, l_Vobj As Cls2010VectorialObject

        Dim FoundAnyObj As Boolean = False
        Dim AffectedRect As Rectangle

        If ObjectSelected = True Then
            Do While GetNextSelectedObject(i, l_Vobj) = True

                ' The old bounds are taken before the inner shadow changes them, so they can be
                ' merged into the repaint area.
                Dim OldObjRect As Rectangle = l_Vobj.Get_bmScreenRect
                ' Named argument positions matter here: the ninth argument is RefreshView, passed
                ' as False to hold back repainting for each object.
                SetInnerShadow(l_Vobj, ShadowStyle, ShadowLevel, ShadowAngledDeg, ShadowBlur, ShadowOpacity, _
                               EffectIntensity, HighQuality, False, Effect_BlendMode, EffectDensity, _
                               ContourCurvesSet_Enabled, CountourCurvesSet)

                ' The first object starts the union, which keeps the default empty Rectangle out
                ' of it.
                If FoundAnyObj = False Then
                    FoundAnyObj = True
                    AffectedRect = GetTotalRect(OldObjRect, l_Vobj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                Else
                    AffectedRect = GetTotalRect(AffectedRect, GetTotalRect(OldObjRect, l_Vobj.Get_bmScreenRect, _
                                                AdditionalFrameBorderToRefresh), AdditionalFrameBorderToRefresh)
                End If
            Loop

            ' Either the whole view or only the combined, clipped rectangle is redrawn, depending
            ' on the shared refresh mode flag.
            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
            Else
                ' The old view image is disposed and the view is restored from a clone of its
                ' buffer before the partial repaint.
                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone

                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(AffectedRect), False, 0)
            End If
        Else

            ' With no selection, only the active object is updated, and it repaints itself because
            ' RefreshView is True.
            SetInnerShadow(PPPImgActiveFrame_ActiveObject, ShadowStyle, ShadowLevel, ShadowAngledDeg, _
                           ShadowBlur, ShadowOpacity, EffectIntensity, HighQuality, True, Effect_BlendMode, EffectDensity, _
                           ContourCurvesSet_Enabled, CountourCurvesSet)
        End If

        ' This closing history entry is labelled "Inner Shadow Effect", matching the opening one.
        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, _
                               Replace("~ Effect", "~", "Inner Shadow"), Nothing, False)
        End If

    End Sub

#End Region

#Region "Glow Properties"

    ''' <summary>
    ''' Glow has more settings than the shadow effects. GlowAngledDeg is an Effects_Directions value
    ''' rather than an angle, HighQuality is a FilterQuality level rather than a Boolean, and
    ''' DirectionRadiusSize defaults to -1 and is stored as given.
    ''' </summary>
    Private Sub ExcuteAddGlow _
            (ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal GlowColor As Color = Nothing, _
        Optional ByRef GlowStyle As Cls2010Styles = Nothing, Optional ByVal GlowLevel As Long = 5, _
             Optional ByVal GlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All, _
             Optional ByVal DirectionRadiusSize As Double = -1, _
             Optional ByVal GlowBlur As Long = 25, Optional ByVal GlowOpacity As Long = 30, _
             Optional ByVal HighQuality As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality, _
             Optional ByVal EffectIntensity As Integer = 50, _
             Optional ByVal InvertGlow As Boolean = False, Optional ByVal InvertGlowTH As Long = 32, _
             Optional ByVal RefreshView As Boolean = True, _
             Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
             Optional ByVal EffectDensity As Integer = 100, Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
             Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, _
             Optional ByVal CountorTens As Integer = 1, Optional ByVal l_EdgeFilterAlgorithm As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)

        ' Old bounds are taken first, so the final repaint covers the glow's previous extent.
        Dim OldBmRect As Rectangle = l_Vobj.Get_bmScreenRect

        ' Every call turns the glow on and overwrites all glow settings, including the invert
        ' threshold, the edge filter mode and CountorTens, whether or not the caller set them.
        l_Vobj.VObjEffects.Glow_Enabled = True
        l_Vobj.VObjEffects.Glow_Level = GlowLevel
        l_Vobj.VObjEffects.Glow_Blur = GlowBlur
        l_Vobj.VObjEffects.Glow_Opacity = GlowOpacity
        l_Vobj.VObjEffects.Glow_HighQuality = HighQuality
        l_Vobj.VObjEffects.Glow_Direction = GlowAngledDeg
        l_Vobj.VObjEffects.Glow_DirectionRadiusSize = DirectionRadiusSize
        l_Vobj.VObjEffects.Glow_Intensity = EffectIntensity
        l_Vobj.VObjEffects.Glow_InvertGlow = InvertGlow
        l_Vobj.VObjEffects.Glow_InvertGlowTH = InvertGlowTH
        l_Vobj.VObjEffects.Glow_BlendMode = Effect_BlendMode
        l_Vobj.VObjEffects.Glow_Density = EffectDensity
        l_Vobj.VObjEffects.Glow_EdgeFilterMode = l_EdgeFilterAlgorithm
        l_Vobj.VObjEffects.Glow_CountorTens = CountorTens
        l_Vobj.VObjEffects.Glow_ContourCurvesSet_Enabled = ContourCurvesSet_Enabled
        ' Curves are copied only when enabled and supplied. Otherwise the object keeps whatever
        ' glow curves set it already had.
        If ContourCurvesSet_Enabled = True And _
            CountourCurvesSet IsNot Nothing Then _
            CountourCurvesSet.CloneTo(l_Vobj.VObjEffects.Glow_ContourCurvesSet)

        ' A style takes precedence. The object gets its own new holder with the style cloned into
        ' it, and its glow colour is set to ARGB 0.
        If GlowStyle IsNot Nothing Then
            l_Vobj.VObjEffects.Glow_StyleHolder = Nothing
            l_Vobj.VObjEffects.Glow_StyleHolder = New Cls2010Styles(False)
            GlowStyle.CloneStyleTo(l_Vobj.VObjEffects.Glow_StyleHolder)
            l_Vobj.VObjEffects.Glow_Color = Color.FromArgb(0)


        Else
            l_Vobj.VObjEffects.Glow_StyleHolder = Nothing

            ' With no style, an omitted or empty colour becomes opaque ARGB 255,128,255,255 before
            ' it is stored.
            If GlowColor = Nothing Then GlowColor = Color.FromArgb(255, 128, 255, 255)
            l_Vobj.VObjEffects.Glow_Color = GlowColor


        End If

        ' Re-rendering must come before the new bounds are read, because a glow can change the
        ' object's bitmap bounds.
        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)

        Dim NewBmRect As Rectangle = l_Vobj.Get_bmScreenRect

        ' The repaint covers the union of the old and new bounds plus the frame border, so areas
        ' both vacated and newly covered are redrawn.
        If RefreshView = True Then
            RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(OldBmRect, NewBmRect, AdditionalFrameBorderToRefresh), False, 0)
        End If

    End Sub

 
    ''' <summary>
    ''' Colour-based glow for one object. Its GlowLevel default is 15, and that value replaces the
    ''' private routine's default of 5 whenever this overload is used.
    ''' </summary>
    Public Sub SetGlow(ByRef l_Vobj As Cls2010VectorialObject, ByVal GlowColor As Color, _
    Optional ByVal GlowLevel As Long = 15, Optional ByVal GlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All, _
    Optional ByVal DirectionRadiusSize As Double = -1, _
    Optional ByVal GlowBlur As Long = 25, Optional ByVal GlowOpacity As Long = 30, _
    Optional ByVal HighQuality As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality, _
    Optional ByVal EffectIntensity As Integer = 50, _
    Optional ByVal InvertGlow As Boolean = False, Optional ByVal InvertGlowTH As Long = 32, _
    Optional ByVal RefreshView As Boolean = True, _
    Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
    Optional ByVal EffectDensity As Integer = 100, Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
    Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, _
        Optional ByVal CountorTens As Integer = 1, Optional ByVal l_EdgeFilterAlgorithm As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)

        ExcuteAddGlow(l_Vobj, GlowColor, Nothing, GlowLevel, GlowAngledDeg, DirectionRadiusSize, _
                      GlowBlur, GlowOpacity, HighQuality, EffectIntensity, InvertGlow, InvertGlowTH, RefreshView, _
                      Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, _
                      l_EdgeFilterAlgorithm)
    End Sub
    ''' <summary>
    ''' Style-based glow for one object. The colour is omitted, so a Nothing style falls back to the
    ''' default glow colour.
    ''' </summary>
    Public Sub SetGlow(ByRef l_Vobj As Cls2010VectorialObject, ByRef GlowStyle As Cls2010Styles, _
    Optional ByVal GlowLevel As Long = 15, Optional ByVal GlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All, _
    Optional ByVal DirectionRadiusSize As Double = -1, _
    Optional ByVal GlowBlur As Long = 25, Optional ByVal GlowOpacity As Long = 30, _
    Optional ByVal HighQuality As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality, _
    Optional ByVal EffectIntensity As Integer = 50, _
    Optional ByVal InvertGlow As Boolean = False, Optional ByVal InvertGlowTH As Long = 32, _
    Optional ByVal RefreshView As Boolean = True, _
    Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
    Optional ByVal EffectDensity As Integer = 100, Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
    Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, _
        Optional ByVal CountorTens As Integer = 1, Optional ByVal l_EdgeFilterAlgorithm As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)

        ExcuteAddGlow(l_Vobj, , GlowStyle, GlowLevel, GlowAngledDeg, DirectionRadiusSize, _
                      GlowBlur, GlowOpacity, HighQuality, EffectIntensity, InvertGlow, InvertGlowTH, RefreshView, _
                      Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, _
                      l_EdgeFilterAlgorithm)

    End Sub

#End Region

End Class
