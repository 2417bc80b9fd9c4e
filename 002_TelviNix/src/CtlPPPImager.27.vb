' Applies three vector effects (bevel, perspective and emboss) to vector objects on the imager
' control. Each effect has a private Excute routine that writes the parameters into the object's
' VObjEffects, renders the object into its inner buffers, and then optionally repaints the union
' of the object's screen rectangle before and after the change. A public overload that takes an
' object passes its arguments straight to that routine. The bevel and perspective overloads
' without an object bracket the work with two history entries, apply the effect to every selected
' object with per-object repaint turned off, and repaint the combined area once; when nothing is
' selected they fall back to the active object.
Imports System.Math
Imports Microsoft.VisualBasic.PowerPacks
Imports Telerik.WinControls.UI
Imports System.Drawing.Drawing2D


Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Vectorial Effects"


#Region "3D Bevel"
    ''' <summary>
    ''' The screen rectangle is read before any setting changes because the effect can change the
    ''' object's rendered extent. The later repaint must cover both the old and the new footprint,
    ''' or pixels the object no longer covers would stay stale.
    ''' </summary>
    Private Overloads Sub ExcuteAdd3DBevelAdvanced(ByRef l_Vobj As Cls2010VectorialObject, _
                         Optional ByVal ForeStyle As Cls2010Styles = Nothing, _
                         Optional ByVal BackStyle As Cls2010Styles = Nothing, _
                         Optional ByVal BevelLevel As Long = 20, _
                         Optional ByVal BevelSloopFactor As Long = 5, _
                         Optional ByVal BevelLight As Long = 200, _
                         Optional ByVal BevelAngle As Integer = 45, _
                         Optional ByVal BevelType As d3DBevelTypes = d3DBevelTypes.Bevel3D_TwoShades, _
                         Optional ByVal RefreshView As Boolean = True, _
                         Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                         Optional ByVal EffectDensity As Integer = 100, _
                         Optional ByVal HighQuality As Boolean = False, _
                         Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
                         Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing)

        'Save old size
        Dim l_Rect_A As Rectangle = l_Vobj.Get_bmScreenRect
        'Config properties
        l_Vobj.VObjEffects.d3D_Enabled = True
        ' The numeric settings are stored exactly as passed, with no range checks in this routine;
        ' the defaults are level 20, slope factor 5, light 200, angle 45 and density 100.
        l_Vobj.VObjEffects.d3D_Level = BevelLevel
        l_Vobj.VObjEffects.d3D_SloopFactor = BevelSloopFactor
        l_Vobj.VObjEffects.d3D_Light = BevelLight
        l_Vobj.VObjEffects.d3D_Angle = BevelAngle
        l_Vobj.VObjEffects.d3D_BevelType = BevelType
        l_Vobj.VObjEffects.d3D_BlendMode = Effect_BlendMode
        l_Vobj.VObjEffects.d3D_Density = EffectDensity
        l_Vobj.VObjEffects.d3d_BevelHighQuality = HighQuality
        ' The enabled flag is stored even when no curve set is supplied, but the curve set is
        ' cloned only when it is enabled and not Nothing, so enabling without a set leaves the
        ' effects' existing curve set untouched.
        l_Vobj.VObjEffects.d3D_ContourCurvesSet_Enabled = ContourCurvesSet_Enabled
        If ContourCurvesSet_Enabled = True And CountourCurvesSet IsNot Nothing Then
            CountourCurvesSet.CloneTo(l_Vobj.VObjEffects.d3D_ContourCurvesSet)
        End If



        ' With no back style given, a new style is created and set to solid opaque black (ARGB
        ' 255,0,0,0); the fore style below defaults to opaque white in the same way.
        If BackStyle Is Nothing = True Then
            l_Vobj.VObjEffects.d3D_BevelBackStyle = New Cls2010Styles(False)
            l_Vobj.VObjEffects.SetSolidColorStyle(l_Vobj.VObjEffects.d3D_BevelBackStyle, Drawing.Color.FromArgb(255, 0, 0, 0))
        Else
            ' The field is cleared and then handed to CloneStyleTo as its target, so the bevel's
            ' back style comes from the caller's style and not from a style left by an earlier
            ' call.
            l_Vobj.VObjEffects.d3D_BevelBackStyle = Nothing
            BackStyle.CloneStyleTo(l_Vobj.VObjEffects.d3D_BevelBackStyle)

        End If

        If ForeStyle Is Nothing = True Then
            l_Vobj.VObjEffects.d3D_BevelForeStyle = New Cls2010Styles(False)
            l_Vobj.VObjEffects.SetSolidColorStyle(l_Vobj.VObjEffects.d3D_BevelForeStyle, Drawing.Color.FromArgb(255, 255, 255, 255))
        Else
            ' Same handling as the back style: clear the field, then clone the caller's fore style
            ' into it.
            l_Vobj.VObjEffects.d3D_BevelForeStyle = Nothing
            ForeStyle.CloneStyleTo(l_Vobj.VObjEffects.d3D_BevelForeStyle)

        End If

        'Refresh object
        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        'Extend refresh area if needed
        Dim l_Rect_B As Rectangle = l_Vobj.Get_bmScreenRect
        ' The second rectangle is read only after RenderObjectToInnerBuffers, so it reflects the
        ' extent with the new bevel applied. When RefreshView is False the caller must repaint;
        ' the batch overload does this once for all objects.
        If RefreshView Then
            ' GetTotalRect builds the repaint area from the old and new rectangles plus
            ' AdditionalFrameBorderToRefresh. For example, if the bevel grows an object from
            ' 100x100 at (10,10) to 110x110 at (5,5), both rectangles are included in that area.
            RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(l_Rect_A, l_Rect_B, Me.AdditionalFrameBorderToRefresh), False, 0)
        End If


    End Sub


    ''' <summary>
    ''' Per-object entry point. It records no history, and the caller decides whether this single
    ''' object triggers its own repaint.
    ''' </summary>
    Public Overloads Sub Setd3DBevelAdvanced(ByRef l_Vobj As Cls2010VectorialObject, _
                         Optional ByVal ForeStyle As Cls2010Styles = Nothing, _
                         Optional ByVal BackStyle As Cls2010Styles = Nothing, _
                         Optional ByVal BevelLevel As Long = 20, _
                         Optional ByVal BevelSloopFactor As Long = 5, _
                         Optional ByVal BevelLight As Long = 200, _
                         Optional ByVal BevelAngle As Integer = 45, _
                         Optional ByVal BevelType As d3DBevelTypes = d3DBevelTypes.Bevel3D_TwoShades, _
                         Optional ByVal RefreshView As Boolean = True, _
                         Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                         Optional ByVal EffectDensity As Integer = 100, _
                         Optional ByVal HighQuality As Boolean = False, _
                         Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
                         Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing)

        ' The arguments are forwarded in the same order as the private routine's parameter list;
        ' adding a parameter means changing all three signatures together.
        ExcuteAdd3DBevelAdvanced(l_Vobj, ForeStyle, BackStyle, BevelLevel, BevelSloopFactor, BevelLight, BevelAngle, BevelType, RefreshView, Effect_BlendMode, EffectDensity, HighQuality, ContourCurvesSet_Enabled, CountourCurvesSet)

    End Sub


    ''' <summary>
    ''' Selection-wide entry point. The history flag takes the place of RefreshView because the
    ''' repaint is always handled here, once for the whole batch.
    ''' </summary>
    Public Overloads Sub Setd3DBevelAdvanced(Optional ByVal ForeStyle As Cls2010Styles = Nothing, _
                         Optional ByVal BackStyle As Cls2010Styles = Nothing, _
                         Optional ByVal BevelLevel As Long = 20, _
                         Optional ByVal BevelSloopFactor As Long = 5, _
                         Optional ByVal BevelLight As Long = 200, _
                         Optional ByVal BevelAngle As Integer = 45, _
                         Optional ByVal BevelType As d3DBevelTypes = d3DBevelTypes.Bevel3D_TwoShades, _
                         Optional ByVal AddEffectActionToHistory As Boolean = True, _
                         Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                         Optional ByVal EffectDensity As Integer = 100, _
                         Optional ByVal HighQuality As Boolean = False, _
                         Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
                         Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing)


        'Add action to history
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Bevel"), Nothing, False)
        'Process all selected objects
        Dim l_CurPos As Integer = 0
        ' Set by each GetNextSelectedObject call as l_CurPos moves through the selection.
        Dim l_CurVobj As Cls2010VectorialObject
        ' Shows whether l_UnionedRect holds a real object rectangle yet, so the default empty
        ' rectangle at the origin is never merged in and never widens the repaint area.
        Dim l_UnionRectStarted As Boolean = False
        Dim l_UnionedRect As Rectangle
        ' The _B history entry was added before any object changed and the matching _A entry is
        ' added after all of them, so one bevel change across many objects is one history step,
        ' labelled "Bevel Effect" by the Replace call.
        If ObjectSelected() = True Then
            ' Each object gets the effect with RefreshView False, which avoids one repaint per
            ' object.
            While GetNextSelectedObject(l_CurPos, l_CurVobj) = True
                'Add effect to object
                Setd3DBevelAdvanced(l_CurVobj, ForeStyle, BackStyle, BevelLevel, BevelSloopFactor, BevelLight, BevelAngle, BevelType, False, Effect_BlendMode, EffectDensity, HighQuality, ContourCurvesSet_Enabled, CountourCurvesSet)

                'Compute refresh rect
                If l_UnionRectStarted = False Then
                    l_UnionRectStarted = True
                    ' The first object's rectangle seeds the union as it is, without the extra
                    ' border.
                    l_UnionedRect = l_CurVobj.Get_bmScreenRect
                Else
                    ' Later rectangles are merged together with the extra frame border, so the
                    ' union grows to cover every changed object.
                    l_UnionedRect = GetTotalRect(l_UnionedRect, l_CurVobj.Get_bmScreenRect, Me.AdditionalFrameBorderToRefresh)
                End If
            End While
            'Refresh
            If l_CommonActionsFullViewRefreshMode = True Then
                ' In full-view refresh mode the whole view is repainted and the accumulated union
                ' rectangle goes unused.
                RefresfALLViewRect(False, True, False, 1)
            Else
                ' The displayed bitmap is disposed, detached and replaced by a fresh clone of
                ' PicImgV_Image_Buffer before the partial repaint. Detaching before assigning the
                ' clone means the picture box never holds the disposed image.
                If PicImgV.Image Is Nothing = False Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Bitmap)
                ' The union is clipped to the visible view first, so objects partly off-screen do
                ' not ask for a repaint outside it.
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_UnionedRect), False, 0)
            End If
        Else
            ' With no selection the active object takes the effect with RefreshView True, so its
            ' own before-and-after repaint is used instead of the batch repaint.
            Setd3DBevelAdvanced(PPPImgActiveFrame_ActiveObject, ForeStyle, BackStyle, BevelLevel, BevelSloopFactor, BevelLight, BevelAngle, BevelType, True, Effect_BlendMode, EffectDensity, HighQuality, ContourCurvesSet_Enabled, CountourCurvesSet)
        End If
        'Add action to history
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Bevel"), Nothing, False)
    End Sub

#End Region


#Region "Prespective"

    ''' <summary>
    ''' Stores the perspective parameters, then marks the transform matrix to be rebuilt and renders
    ''' at once. The setters run before that mark and the render so the render uses the new values.
    ''' </summary>
    Private Overloads Sub ExcuteAddPrespective(ByRef l_Vobj As Cls2010VectorialObject, _
                            Optional ByVal PrespectX As Single = 15, _
                            Optional ByVal PrespectY As Single = -15, _
                            Optional ByVal PrespectiveHighQuality As Boolean = True, _
                            Optional ByVal RefreshView As Boolean = True)

        'Save old size
        Dim l_Rect_A As Rectangle = l_Vobj.Get_bmScreenRect
        'Config properties
        l_Vobj.VObjEffects.Prespective_Enabled = True
        ' Defaults are 15 for the width parameter and -15 for the height parameter; both are
        ' stored as given.
        l_Vobj.VObjEffects.Prespective_ParmWi = PrespectX
        l_Vobj.VObjEffects.Prespective_ParmHe = PrespectY
        ' The Boolean quality option is stored as the integer 1 for high quality and 0 otherwise.
        If PrespectiveHighQuality Then
            l_Vobj.VObjEffects.Prespective_HighQuality = 1
        Else
            l_Vobj.VObjEffects.Prespective_HighQuality = 0
        End If
        ' Set after both parameters and before the render below, so the next render recomputes the
        ' transform from the new perspective values.
        l_Vobj.VObjEffects.TransformMatrix_RefreshNextRender = True
        'Refresh object
        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        'Extend refresh area if needed
        Dim l_Rect_B As Rectangle = l_Vobj.Get_bmScreenRect
        ' Repaints the union of the rectangles from before and after the render, plus the extra
        ' border, as the bevel routine does.
        If RefreshView Then RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(l_Rect_A, l_Rect_B, Me.AdditionalFrameBorderToRefresh), False, 0)
    End Sub


    ''' <summary>
    ''' Per-object entry point with no history; it forwards to the private routine unchanged.
    ''' </summary>
    Public Overloads Sub SetPrespective(ByRef l_Vobj As Cls2010VectorialObject, _
                            Optional ByVal PrespectX As Single = 15, _
                            Optional ByVal PrespectY As Single = -15, _
                            Optional ByVal PrespectiveHighQuality As Boolean = True, _
                            Optional ByVal RefreshView As Boolean = True)

        ExcuteAddPrespective(l_Vobj, PrespectX, PrespectY, PrespectiveHighQuality, RefreshView)

    End Sub


    ''' <summary>
    ''' Selection-wide perspective. It follows the same history bracketing, union building and
    ''' single repaint as the bevel overload, and its history label is "Prespective Effect".
    ''' </summary>
    Public Overloads Sub SetPrespective(Optional ByVal PrespectX As Single = 15, _
                            Optional ByVal PrespectY As Single = -15, _
                            Optional ByVal PrespectiveHighQuality As Boolean = True, _
                            Optional ByVal AddEffectActionToHistory As Boolean = True)

        'Add action to history
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Prespective"), Nothing, False)
        'Process all selected objects
        Dim l_CurPos As Integer = 0
        Dim l_CurVobj As Cls2010VectorialObject
        ' Marks whether the union has been seeded by the first selected object.
        Dim l_UnionRectStarted As Boolean = False
        Dim l_UnionedRect As Rectangle
        If ObjectSelected() = True Then
            ' Each selected object is updated with RefreshView False, and the repaint follows
            ' after the loop.
            While GetNextSelectedObject(l_CurPos, l_CurVobj) = True
                'Add effect to object
                SetPrespective(l_CurVobj, PrespectX, PrespectY, PrespectiveHighQuality, False)
                'Compute refresh rect
                If l_UnionRectStarted = False Then
                    l_UnionRectStarted = True
                    ' The first object's rectangle starts the union as it is.
                    l_UnionedRect = l_CurVobj.Get_bmScreenRect
                Else
                    ' Later objects widen the union, including the extra frame border.
                    l_UnionedRect = GetTotalRect(l_UnionedRect, l_CurVobj.Get_bmScreenRect, Me.AdditionalFrameBorderToRefresh)
                End If
            End While
            'Refresh
            If l_CommonActionsFullViewRefreshMode = True Then
                ' Full-view mode repaints everything, and the union rectangle is not used.
                RefresfALLViewRect(False, True, False, 1)
            Else
                ' The shown image is replaced with a clone of the buffer before the partial
                ' repaint, as in the bevel path.
                If PicImgV.Image Is Nothing = False Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = CType(PicImgV_Image_Buffer.Clone, Bitmap)
                ' The repaint area is clipped to the visible view.
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_UnionedRect), False, 0)
            End If
        Else
            ' With no selection only the active object is changed, and it repaints its own area.
            SetPrespective(PPPImgActiveFrame_ActiveObject, PrespectX, PrespectY, PrespectiveHighQuality, True)
        End If
        'Add action to history
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Prespective"), Nothing, False)

    End Sub


#End Region


#Region "Emboss"

    ''' <summary>
    ''' Writes every emboss setting into VObjEffects, renders the object, and repaints the old and
    ''' new extents. The overlay style is handled the other way round from the bevel styles: a given
    ''' style is cloned into a newly created style, while a missing one leaves the field cleared and
    ''' passes it to SetSolidColorStyle with opaque black.
    ''' </summary>
    Private Overloads Sub ExcuteAddEmboss(ByRef l_Vobj As Cls2010VectorialObject, _
                                    Optional ByVal RefreshView As Boolean = True, _
                                    Optional ByVal EmbossEffectType As EmbossType = EmbossType.ClassicEmboss, _
                                    Optional ByRef EmbossStyle As Cls2010Styles = Nothing, _
                                    Optional ByVal EmbossLevel As Integer = 9, _
                                    Optional ByVal EffectAngle As Single = 225, _
                                    Optional ByVal EmbossLight As Integer = 0, _
                                    Optional ByVal EmbossIntensity As Integer = 128, _
                                    Optional ByVal EmbossCountours As Integer = 1, _
                                    Optional ByVal EmbossCountoursThicknessONLevel As Integer = 5, _
                                    Optional ByVal EmbossCountoursThicknessOFFLevel As Integer = 5, _
                                    Optional ByVal EmbossOpacity As Integer = 0, _
                                    Optional ByVal EmbossMargins As Integer = 0, _
                                    Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                    Optional ByVal EffectDensity As Integer = 100, _
                                    Optional ByVal HighQuality As FilterQuality = FilterQuality.LowestQuality, _
                                    Optional ByVal EmbossRenderIncludeOutline As Boolean = False, _
                                    Optional ByVal EmbossMarginSmoothFactor As Integer = 0, _
                                    Optional ByVal EmbossCountourSmoothFactor As Integer = 0, _
                                    Optional ByVal EbmossInvert As Boolean = False, _
                                    Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
                                   Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, _
                                   Optional ByVal CountorTens As Integer = 1, _
                                   Optional ByVal l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect, _
                                   Optional ByVal CurveSetRenderTiming As Integer = 1)


        'Save old size
        Dim l_Rect_A As Rectangle = l_Vobj.Get_bmScreenRect
        'Config properties
        l_Vobj.VObjEffects.Emboss_Enabled = True
        l_Vobj.VObjEffects.Emboss_Enabled = True
        ' The effect type selects the emboss variant; the default is ClassicEmboss.
        l_Vobj.VObjEffects.Emboss_EffectType = EmbossEffectType

        ' A caller's style is cloned into a new Cls2010Styles created first, so the effects hold
        ' their own style object as the clone target.
        If EmbossStyle IsNot Nothing Then
            l_Vobj.VObjEffects.Emboss_EmbossOverlayStyle = New Cls2010Styles(False)
            EmbossStyle.CloneStyleTo(l_Vobj.VObjEffects.Emboss_EmbossOverlayStyle)
        Else
            ' With no style given, the field is cleared and passed to SetSolidColorStyle with
            ' opaque black (ARGB 255,0,0,0).
            l_Vobj.VObjEffects.Emboss_EmbossOverlayStyle = Nothing
            l_Vobj.VObjEffects.SetSolidColorStyle(l_Vobj.VObjEffects.Emboss_EmbossOverlayStyle, Drawing.Color.FromArgb(255, 0, 0, 0))
        End If

        ' The remaining numeric and flag settings are stored exactly as passed, with no validation
        ' in this routine; for example the angle defaults to 225, intensity to 128 and density to
        ' 100.
        l_Vobj.VObjEffects.Emboss_SlopeLevel = EmbossLevel
        l_Vobj.VObjEffects.Emboss_Angle = EffectAngle
        l_Vobj.VObjEffects.Emboss_Light = EmbossLight
        l_Vobj.VObjEffects.Emboss_Intensity = EmbossIntensity
        l_Vobj.VObjEffects.Emboss_CountoursCount = EmbossCountours
        l_Vobj.VObjEffects.Emboss_CountoursThicknessONLevel = EmbossCountoursThicknessONLevel
        l_Vobj.VObjEffects.Emboss_CountoursThicknessOFFLevel = EmbossCountoursThicknessOFFLevel
        l_Vobj.VObjEffects.Emboss_Opacity = EmbossOpacity
        l_Vobj.VObjEffects.Emboss_Margins = EmbossMargins
        l_Vobj.VObjEffects.Emboss_BlendMode = Effect_BlendMode
        l_Vobj.VObjEffects.Emboss_Density = EffectDensity
        l_Vobj.VObjEffects.Emboss_HighQuality = HighQuality
        l_Vobj.VObjEffects.Emboss_RenderIncludeOutline = EmbossRenderIncludeOutline
        l_Vobj.VObjEffects.Emboss_MarginSmoothFactor = EmbossMarginSmoothFactor
        l_Vobj.VObjEffects.Emboss_CountourSmoothFactor = EmbossCountourSmoothFactor
        ' The invert flag and the emboss curve-set fields use the Ebmoss spelling, and the
        ' assignments must match those names.
        l_Vobj.VObjEffects.Ebmoss_Invert = EbmossInvert
        l_Vobj.VObjEffects.Emboss_EdgeFilterMode = l_EdgeFilterAlgorithm
        l_Vobj.VObjEffects.Emboss_CountorTens = CountorTens
        l_Vobj.VObjEffects.Ebmoss_ContourCurvesSet_Enabled = ContourCurvesSet_Enabled
        ' CurveSetRenderTiming is stored as given, with a default of 1.
        l_Vobj.VObjEffects.Emboss_CurveSetRenderTiming = CurveSetRenderTiming
        ' As with the bevel, the enabled flag is always stored, but the curve set is cloned only
        ' when it is enabled and supplied.
        If ContourCurvesSet_Enabled = True And CountourCurvesSet IsNot Nothing Then
            CountourCurvesSet.CloneTo(l_Vobj.VObjEffects.Ebmoss_ContourCurvesSet)
        End If


        'Refresh object
        l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        'Extend refresh area if needed
        Dim l_Rect_B As Rectangle = l_Vobj.Get_bmScreenRect
        ' The rectangle after the render reflects the emboss margins and outline settings, so the
        ' repaint covers any growth or shrinkage.
        If RefreshView Then
            RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(l_Rect_A, l_Rect_B, Me.AdditionalFrameBorderToRefresh), False, 0)
        End If


    End Sub


    ''' <summary>
    ''' Per-object emboss entry point. It records no history, so callers that change several objects
    ''' need to pass RefreshView False and repaint themselves.
    ''' </summary>
    Public Overloads Sub SetEmboss(ByRef l_Vobj As Cls2010VectorialObject, _
                                    Optional ByVal RefreshView As Boolean = True, _
                                    Optional ByVal EmbossEffectType As EmbossType = EmbossType.ClassicEmboss, _
                                    Optional ByRef EmbossStyle As Cls2010Styles = Nothing, _
                                    Optional ByVal EmbossLevel As Integer = 9, _
                                    Optional ByVal EffectAngle As Single = 225, _
                                    Optional ByVal EmbossLight As Integer = 0, _
                                    Optional ByVal EmbossIntensity As Integer = 128, _
                                    Optional ByVal EmbossCountours As Integer = 1, _
                                    Optional ByVal EmbossCountoursThicknessONLevel As Integer = 5, _
                                    Optional ByVal EmbossCountoursThicknessOFFLevel As Integer = 5, _
                                    Optional ByVal EmbossOpacity As Integer = 0, _
                                    Optional ByVal EmbossMargins As Integer = 0, _
                                    Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
                                    Optional ByVal EffectDensity As Integer = 100, _
                                    Optional ByVal HighQuality As FilterQuality = FilterQuality.LowestQuality, _
                                    Optional ByVal EmbossRenderIncludeOutline As Boolean = False, _
                                    Optional ByVal EmbossMarginSmoothFactor As Integer = 0, _
                                    Optional ByVal EmbossCountourSmoothFactor As Integer = 0, _
                                    Optional ByVal EbmossInvert As Boolean = False, _
                                    Optional ByVal ContourCurvesSet_Enabled As Boolean = False, _
                                   Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, _
                                   Optional ByVal CountorTens As Integer = 1, _
                                   Optional ByVal l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect, _
                                   Optional ByVal CurveSetRenderTiming As Integer = 1)

        ' All arguments, including the ByRef style and curve set, are forwarded in the same order
        ' as the private routine's parameter list.
        ExcuteAddEmboss(l_Vobj, RefreshView, EmbossEffectType, EmbossStyle, EmbossLevel, EffectAngle, EmbossLight, EmbossIntensity, EmbossCountours, EmbossCountoursThicknessONLevel, EmbossCountoursThicknessOFFLevel, EmbossOpacity, EmbossMargins, Effect_BlendMode, EffectDensity, HighQuality, EmbossRenderIncludeOutline, EmbossMarginSmoothFactor, EmbossCountourSmoothFactor, EbmossInvert, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm, CurveSetRenderTiming)


    End Sub

#End Region


#End Region

End Class
