' Turns effect settings into values on Cls2010VectorialObject instances and repaints the screen
' area they cover. The depth, outline and inline effects each have a private Excute routine. It
' writes the values into the object's VObjEffects, re-renders the object's inner buffers and, if
' RefreshView is True, repaints the union of the object's screen rectangle before and after the
' change. Thin public overloads forward single-object calls to these routines. The user-level
' overloads bracket a change with a pair of history entries and apply it either to every selected
' object with one combined repaint, or to PPPImgActiveFrame_ActiveObject alone.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl
#Region "Buttons,Selectors & Tools Related"
#End Region


    'holds the ACTIVE Frame Object that represnts the Active image

#Region "GLOW EFFECTS"
    ''' <summary>
    ''' Applies one glow setting to the current selection, or to the active object when nothing is
    ''' selected, passing every parameter on to the per-object SetGlow overload. A _B history entry
    ''' is written before any change and an _A entry after it, both labelled "Glow Effect" by the
    ''' Replace call. Both entries are skipped when AddEffectActionToHistory is False.
    ''' </summary>
    Public Sub SetGlow(ByRef GlowStyle As Cls2010Styles, Optional ByVal GlowLevel As Int64 = 15, Optional ByVal GlowAngledDeg As Effects_Directions = Effects_Directions.EffectDirection_All, Optional ByVal DirectionRadiusSize As Double = -1, Optional ByVal GlowBlur As Int64 = 25, Optional ByVal GlowOpacity As Int64 = 30, Optional ByVal HighQuality As MdlBitmapFunctions.FilterQuality = FilterQuality.LowestQuality, Optional ByVal EffectIntensity As Integer = 50, Optional ByVal InvertGlow As Boolean = False, Optional InvertGlowTH As Int64 = 32, Optional ByVal AddEffectActionToHistory As Boolean = True, Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100, Optional ContourCurvesSet_Enabled As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional CountorTens As Integer = 1, Optional l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect)
        If AddEffectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Glow"))

        Dim I As Integer
        Dim l_VObj As Cls2010VectorialObject

        If ObjectSelected = True Then
            Dim TargeEedit_BmBounds As Rectangle
            ' B_Defined records whether the bounds already hold an object's rectangle, so the
            ' default Rectangle never becomes the starting value of the combined area.
            Dim B_Defined As Boolean = False
            While GetNextSelectedObject(I, l_VObj)
                SetGlow(l_VObj, GlowStyle, GlowLevel, GlowAngledDeg, DirectionRadiusSize, GlowBlur, GlowOpacity, HighQuality, EffectIntensity, InvertGlow, InvertGlowTH, False, Effect_BlendMode, EffectDensity,
                        ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
                If B_Defined = False Then
                    B_Defined = True
                    TargeEedit_BmBounds = l_VObj.Get_bmScreenRect
                Else
                    ' Every later object's rectangle is merged with the running bounds through
                    ' GetTotalRect, which also takes AdditionalFrameBorderToRefresh.
                    TargeEedit_BmBounds = GetTotalRect(TargeEedit_BmBounds, l_VObj.Get_bmScreenRect, Me.AdditionalFrameBorderToRefresh)
                End If
            End While

            ' In full-view mode the whole view is repainted and the combined bounds go unused.
            ' Otherwise only those bounds, clipped by LimitAnyRealRectToViewRect, are repainted.
            ' If the selection yielded no object, the bounds stay the default Rectangle.
            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect()
            Else
                'update immage acording to VOBJ properties
                If PicImgV.Image Is Nothing = False Then PicImgV.Image.Dispose()
                ' The old image was disposed just above. Clearing the reference and then assigning
                ' an Image.Clone copy of PicImgV_Image_Buffer leaves PicImgV holding its own
                ' bitmap, so the next dispose here releases that copy and not the buffer.
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                Me.RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TargeEedit_BmBounds))
            End If
        Else
            ' With no selection only PPPImgActiveFrame_ActiveObject changes, and the shared
            ' repaint in the branch above does not run.
            SetGlow(PPPImgActiveFrame_ActiveObject, GlowStyle, GlowLevel, GlowAngledDeg, DirectionRadiusSize, GlowBlur, GlowOpacity, HighQuality, EffectIntensity, InvertGlow, InvertGlowTH, True, Effect_BlendMode, EffectDensity,
                       ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
        End If
        ' The _A entry is recorded only after every object has been updated, closing the pair
        ' opened by the _B entry.
        If AddEffectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Glow"))
    End Sub

#End Region

#Region "DEPTH3D EFFECTS"
    ''' <summary>
    ''' Stores the depth settings on one object and re-renders it. It records no history, and its
    ''' repaint is skipped when RefreshView is False.
    ''' </summary>
    Private Sub ExcuteAddDepth3D(ByRef l_Vobj As Cls2010VectorialObject, Optional ByRef Depth3DColorsGrd As Cls2010Styles = Nothing, Optional ByVal DepthLevel As Integer = 10, Optional DepthAngGrad As Effects_Directions = Effects_Directions.EffectDirection_NW, Optional ByVal ResizeFactor As Single = 90, Optional ByVal DethSoften As Integer = 0, Optional ByVal DethSoftenGuassianFilter As Boolean = False, Optional ByVal RefreshView As Boolean = True)
        Dim OldATT_Rect As Rectangle
        ' The rectangle is read before any effect value changes, so the final repaint covers the
        ' area the object occupied before the change as well as after it.
        OldATT_Rect = l_Vobj.Get_bmScreenRect

        l_Vobj.VObjEffects.Deep3D_Enabled = True
        ' A supplied gradient goes into a new Cls2010Styles filled by CloneStyleTo, so the object
        ' does not hold a reference to the caller's instance.
        If Depth3DColorsGrd Is Nothing = False Then
            l_Vobj.VObjEffects.DeepD3_Depth3DColorsGrd = New Cls2010Styles
            Depth3DColorsGrd.CloneStyleTo(l_Vobj.VObjEffects.DeepD3_Depth3DColorsGrd)
        Else
            'Defauld depth 3d effect
            l_Vobj.VObjEffects.DeepD3_Depth3DColorsGrd.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
            ' Without a supplied gradient, the DeepD3_Depth3DColorsGrd holder already on the
            ' object is edited in place, so it must exist. It becomes an opaque two-color gradient
            ' from grey 92 to grey 222, and RefreshGrads runs only after both colors are set.
            l_Vobj.VObjEffects.DeepD3_Depth3DColorsGrd.PosStyleType_m_GradColors = PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
            l_Vobj.VObjEffects.DeepD3_Depth3DColorsGrd.c2ColorsGrad_Clr1 = Color.FromArgb(255, 92, 92, 92)
            l_Vobj.VObjEffects.DeepD3_Depth3DColorsGrd.c2ColorsGrad_Clr2 = Color.FromArgb(255, 222, 222, 222)
            l_Vobj.VObjEffects.DeepD3_Depth3DColorsGrd.RefreshGrads()
        End If

        ' These values are stored without range checks. The defaults are depth 10, direction NW,
        ' resize factor 90 and no softening.
        l_Vobj.VObjEffects.Deep3D_DepthLevel = DepthLevel
        l_Vobj.VObjEffects.Deep3D_DepthAngGrad = DepthAngGrad
        l_Vobj.VObjEffects.Deep3D_ResizeFactor = ResizeFactor
        l_Vobj.VObjEffects.Deep3D_DethSoften = DethSoften
        l_Vobj.VObjEffects.Deep3D_DethSoftenGuassianFilter = DethSoftenGuassianFilter

        ' Rendering runs after every property write. The new rectangle is read only after
        ' rendering, so it reflects the updated effect.
        l_Vobj.RenderObjectToInnerBuffers()

        Dim Att_New_Rect As Rectangle
        Att_New_Rect = l_Vobj.Get_bmScreenRect
        ' Example: an old rectangle of (10,10,100,80) and a new one of (4,4,112,92) are both
        ' passed to GetTotalRect, so the area the object no longer covers is repainted too.
        If RefreshView = True Then RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(OldATT_Rect, Att_New_Rect, Me.AdditionalFrameBorderToRefresh))
    End Sub

    'Public function for User
    Public Sub SetDepth3D(ByRef l_Vobj As Cls2010VectorialObject, Optional ByRef Depth3DColorsGrd As Cls2010Styles = Nothing, Optional ByVal DepthLevel As Integer = 10, Optional DepthAngGrad As Effects_Directions = Effects_Directions.EffectDirection_NW, Optional ByVal ResizeFactor As Single = 90, Optional ByVal DethSoften As Integer = 0, Optional ByVal DethSoftenGuassianFilter As Boolean = False, Optional ByVal RefreshView As Boolean = True)
        ' Plain pass-through to ExcuteAddDepth3D: no history entry and no selection check, and the
        ' caller chooses RefreshView.
        ExcuteAddDepth3D(l_Vobj, Depth3DColorsGrd, DepthLevel, DepthAngGrad, ResizeFactor, DethSoften, DethSoftenGuassianFilter, RefreshView)
    End Sub

    'add it now with user undos
    Public Sub SetDepth3D(Optional ByRef Depth3DColorsGrd As Cls2010Styles = Nothing, Optional ByVal DepthLevel As Integer = 10, Optional DepthAngGrad As Effects_Directions = Effects_Directions.EffectDirection_NW, Optional ByVal ResizeFactor As Single = 90, Optional ByVal DethSoften As Integer = 0, Optional ByVal DethSoftenGuassianFilter As Boolean = False, Optional ByVal AddEffectActionToHistory As Boolean = True)

        ' Same structure as SetGlow, with the history pair labelled "3D Effect".
        If AddEffectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "3D"))

        Dim I As Integer
        Dim l_VObj As Cls2010VectorialObject


        If ObjectSelected = True Then
            Dim TargeEedit_BmBounds As Rectangle
            Dim B_Defined As Boolean = False
            While GetNextSelectedObject(I, l_VObj)
                ' RefreshView is False here, so no object repaints itself; the combined bounds are
                ' repainted once after the loop.
                SetDepth3D(l_VObj, Depth3DColorsGrd, DepthLevel, DepthAngGrad, ResizeFactor, DethSoften, DethSoftenGuassianFilter, False)
                If B_Defined = False Then
                    B_Defined = True
                    TargeEedit_BmBounds = l_VObj.Get_bmScreenRect
                Else
                    TargeEedit_BmBounds = GetTotalRect(TargeEedit_BmBounds, l_VObj.Get_bmScreenRect, Me.AdditionalFrameBorderToRefresh)
                End If
            End While

            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect()
            Else
                'update immage acording to VOBJ properties
                If PicImgV.Image Is Nothing = False Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                Me.RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TargeEedit_BmBounds))
            End If
        Else
            ' The active-object case passes RefreshView True, so ExcuteAddDepth3D repaints the
            ' union of that object's old and new rectangles itself.
            SetDepth3D(PPPImgActiveFrame_ActiveObject, Depth3DColorsGrd, DepthLevel, DepthAngGrad, ResizeFactor, DethSoften, DethSoftenGuassianFilter, True)
        End If

        If AddEffectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "3D"))
    End Sub
#End Region

#Region "OUTLINE  (SIMPLE) EFFECTS"
    ''' <summary>
    ''' Stores the outline settings on one object, fills it from either a style or a plain color,
    ''' re-renders it and optionally repaints. The caller handles history.
    ''' </summary>
    Private Sub ExcuteAddOutline(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal OutlineColor As Color = Nothing, Optional ByRef OutlineStyle As Cls2010Styles = Nothing, Optional ByVal OutlineLevel As Int64 = 5, Optional ByVal OutlineOpacity As Int64 = 0, Optional ByVal HighQuality As MdlBitmapFunctions.FilterQuality = FilterQuality.LowestQuality, Optional ByVal RefreshView As Boolean = True, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100,
                                 Optional ContourCurvesSet_Enabled As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional CountorTens As Integer = 1, Optional l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect)

        Dim OldATT_Rect As Rectangle
        ' Captured before any change so the repaint can cover both the old and the new screen
        ' rectangle.
        OldATT_Rect = l_Vobj.Get_bmScreenRect

        l_Vobj.VObjEffects.Outline_Enabled = True

        l_Vobj.VObjEffects.Outline_Level = OutlineLevel
        l_Vobj.VObjEffects.Outline_Opacity = OutlineOpacity
        ' HighQuality is stored as Outline_Antialias; the inline routine stores the same parameter
        ' as Inline_HighQuality.
        l_Vobj.VObjEffects.Outline_Antialias = HighQuality
        l_Vobj.VObjEffects.Outline_EdgeFilterMode = l_EdgeFilterAlgorithm
        l_Vobj.VObjEffects.Outline_BlendMode = Effect_BlendMode
        l_Vobj.VObjEffects.Outline_Density = EffectDensity
        l_Vobj.VObjEffects.Outline_CountorTens = CountorTens
        l_Vobj.VObjEffects.Outline_ContourCurvesSet_Enabled = ContourCurvesSet_Enabled
        ' Curves are copied only when enabled and non-null; otherwise the existing
        ' Outline_ContourCurvesSet is left as it was, while the enabled flag above still takes the
        ' new value. And evaluates both sides, but the right side only tests for Nothing.
        If ContourCurvesSet_Enabled = True And CountourCurvesSet Is Nothing = False Then CountourCurvesSet.CloneTo(l_Vobj.VObjEffects.Outline_ContourCurvesSet)

        ' Style and plain color exclude each other: one branch installs a new holder and zeroes
        ' the color, the other clears the holder and sets the color.
        If OutlineStyle Is Nothing = False Then

            l_Vobj.VObjEffects.Outline_StyleHolder = Nothing
            l_Vobj.VObjEffects.Outline_StyleHolder = New Cls2010Styles
            OutlineStyle.CloneStyleTo(l_Vobj.VObjEffects.Outline_StyleHolder)
            l_Vobj.VObjEffects.Outline_Color = Color.FromArgb(0)
        Else

            l_Vobj.VObjEffects.Outline_StyleHolder = Nothing

            ' Only an unset Color, the structure's default, is replaced by the fallback
            ' (255,128,255,255). Color equality also compares how the color was made, so a
            ' FromArgb color with zero ARGB is kept.
            If OutlineColor = Nothing Then OutlineColor = Color.FromArgb(255, 128, 255, 255)

            l_Vobj.VObjEffects.Outline_Color = OutlineColor

        End If
        ' Rendering follows all the writes above, and the new rectangle is read only afterwards.
        l_Vobj.RenderObjectToInnerBuffers()

        Dim Att_New_Rect As Rectangle
        Att_New_Rect = l_Vobj.Get_bmScreenRect
        ' With RefreshView False nothing is repainted here; the selection loop in the user-level
        ' SetOutline relies on this and repaints the combined bounds once.
        If RefreshView = True Then RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(OldATT_Rect, Att_New_Rect, Me.AdditionalFrameBorderToRefresh))
    End Sub

    'add an external function for Macros ect
    Public Sub SetOutline(ByRef l_Vobj As Cls2010VectorialObject, ByVal OutlineColor As Color, Optional ByVal OutlineLevel As Int64 = 5, Optional ByVal OutlineOpacity As Int64 = 0, Optional ByVal HighQuality As MdlBitmapFunctions.FilterQuality = FilterQuality.LowestQuality, Optional ByVal RefreshView As Boolean = True, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100,
                          Optional ContourCurvesSet_Enabled As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional CountorTens As Integer = 1, Optional l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect)
        ' Nothing is passed for the style, so ExcuteAddOutline always takes the plain-color
        ' branch.
        ExcuteAddOutline(l_Vobj, OutlineColor, Nothing, OutlineLevel, OutlineOpacity, HighQuality, RefreshView, Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
    End Sub

    'add an external function for Macros ect
    Public Sub SetOutline(ByRef l_Vobj As Cls2010VectorialObject, ByRef OutlineStyle As Cls2010Styles, Optional ByVal OutlineLevel As Int64 = 5, Optional ByVal OutlineOpacity As Int64 = 0, Optional ByVal HighQuality As MdlBitmapFunctions.FilterQuality = FilterQuality.LowestQuality, Optional ByVal RefreshView As Boolean = True, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100,
                          Optional ContourCurvesSet_Enabled As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional CountorTens As Integer = 1, Optional l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect)
        ' Nothing is passed for the color. If OutlineStyle is also Nothing, ExcuteAddOutline falls
        ' back to the color (255,128,255,255).
        ExcuteAddOutline(l_Vobj, Nothing, OutlineStyle, OutlineLevel, OutlineOpacity, HighQuality, RefreshView, Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
    End Sub

    'Public function for User WITH undos---------
    Public Sub SetOutline(ByRef OutlineStyle As Cls2010Styles, Optional ByVal OutlineLevel As Int64 = 5, Optional ByVal OutlineOpacity As Int64 = 0, Optional ByVal HighQuality As MdlBitmapFunctions.FilterQuality = FilterQuality.LowestQuality, Optional ByVal AddEffectActionToHistory As Boolean = True, Optional Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100,
                          Optional ContourCurvesSet_Enabled As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional CountorTens As Integer = 1, Optional l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect)
        ' User-level outline with the history pair labelled "Outline Effect". The calls below
        ' resolve to the style overload because their second argument is a Cls2010Styles. Outline
        ' set through here therefore always takes the style branch, or the fallback color when
        ' OutlineStyle is Nothing.
        If AddEffectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Outline"))
        Dim I As Integer
        Dim l_VObj As Cls2010VectorialObject

        If ObjectSelected = True Then
            Dim TargeEedit_BmBounds As Rectangle
            Dim B_Defined As Boolean = False
            While GetNextSelectedObject(I, l_VObj)
                ' RefreshView is False so each object skips its own repaint; the bounds gathered
                ' below are repainted once after the loop.
                SetOutline(l_VObj, OutlineStyle, OutlineLevel, OutlineOpacity, HighQuality, False, Effect_BlendMode, EffectDensity,
           ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
                If B_Defined = False Then
                    B_Defined = True
                    TargeEedit_BmBounds = l_VObj.Get_bmScreenRect
                Else
                    TargeEedit_BmBounds = GetTotalRect(TargeEedit_BmBounds, l_VObj.Get_bmScreenRect, Me.AdditionalFrameBorderToRefresh)
                End If
            End While

            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect()
            Else
                'update immage acording to VOBJ properties
                If PicImgV.Image Is Nothing = False Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                Me.RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TargeEedit_BmBounds))
            End If
        Else
            ' Only the active object changes, and RefreshView True makes ExcuteAddOutline repaint
            ' its own old and new rectangles.
            SetOutline(PPPImgActiveFrame_ActiveObject, OutlineStyle, OutlineLevel, OutlineOpacity, HighQuality, True, Effect_BlendMode, EffectDensity,
                       ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
        End If
        ' Closes the history pair after every object has been updated.
        If AddEffectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Outline"))
    End Sub
#End Region

#Region "INLINE  (SIMPLE) EFFECTS"
    'by copying(copy and modify simple)

    Private Sub ExcuteAddInline(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal InlineColor As Color = Nothing, Optional ByRef InlineStyle As Cls2010Styles = Nothing, Optional ByVal InlineLevel As Int64 = 5, Optional ByVal InlineOpacity As Int64 = 0, Optional ByVal HighQuality As MdlBitmapFunctions.FilterQuality = FilterQuality.LowestQuality, Optional ByVal RefreshView As Boolean = True, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100,
                                Optional ContourCurvesSet_Enabled As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional CountorTens As Integer = 1, Optional l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect)

        ' Mirrors ExcuteAddOutline for the Inline_ fields, capturing the old rectangle first so
        ' both areas are repainted.
        Dim OldATT_Rect As Rectangle
        OldATT_Rect = l_Vobj.Get_bmScreenRect

        l_Vobj.VObjEffects.Inline_Enabled = True

        l_Vobj.VObjEffects.Inline_Level = InlineLevel
        l_Vobj.VObjEffects.Inline_Opacity = InlineOpacity
        l_Vobj.VObjEffects.Inline_EdgeFilterMode = l_EdgeFilterAlgorithm
        ' The quality value lands in Inline_HighQuality, not in an antialias field as the outline
        ' routine does.
        l_Vobj.VObjEffects.Inline_HighQuality = HighQuality
        l_Vobj.VObjEffects.Inline_BlendMode = Effect_BlendMode
        l_Vobj.VObjEffects.Inline_Density = EffectDensity
        l_Vobj.VObjEffects.Inline_CountorTens = CountorTens
        l_Vobj.VObjEffects.Inline_ContourCurvesSet_Enabled = ContourCurvesSet_Enabled
        ' As with the outline, curves are copied only when enabled and non-null; otherwise the
        ' previous Inline_ContourCurvesSet stays while the enabled flag changes.
        If ContourCurvesSet_Enabled = True And CountourCurvesSet Is Nothing = False Then CountourCurvesSet.CloneTo(l_Vobj.VObjEffects.Inline_ContourCurvesSet)

        ' A style installs a new holder and zeroes Inline_Color; with no style the holder is
        ' cleared and the color is used.
        If InlineStyle Is Nothing = False Then

            l_Vobj.VObjEffects.Inline_StyleHolder = Nothing
            l_Vobj.VObjEffects.Inline_StyleHolder = New Cls2010Styles
            InlineStyle.CloneStyleTo(l_Vobj.VObjEffects.Inline_StyleHolder)
            l_Vobj.VObjEffects.Inline_Color = Color.FromArgb(0)
        Else

            l_Vobj.VObjEffects.Inline_StyleHolder = Nothing

            ' Only the default Color triggers the fallback (255,128,255,255); any color built with
            ' FromArgb is kept.
            If InlineColor = Nothing Then InlineColor = Color.FromArgb(255, 128, 255, 255)

            l_Vobj.VObjEffects.Inline_Color = InlineColor

        End If
        ' Re-rendering happens after all inline values are written, and the new rectangle is read
        ' only afterwards for the repaint union.
        l_Vobj.RenderObjectToInnerBuffers()

        Dim Att_New_Rect As Rectangle
        Att_New_Rect = l_Vobj.Get_bmScreenRect
        ' With RefreshView False the caller must repaint the affected area itself.
        If RefreshView = True Then RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(OldATT_Rect, Att_New_Rect, Me.AdditionalFrameBorderToRefresh))
    End Sub

    'add an external function for Macros ect
    Public Sub SetInline(ByRef l_Vobj As Cls2010VectorialObject, ByVal InlineColor As Color, Optional ByVal InlineLevel As Int64 = 5, Optional ByVal InlineOpacity As Int64 = 0, Optional ByVal HighQuality As MdlBitmapFunctions.FilterQuality = FilterQuality.LowestQuality, Optional ByVal RefreshView As Boolean = True, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100,
                          Optional ContourCurvesSet_Enabled As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional CountorTens As Integer = 1, Optional l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect)
        ' Passes Nothing for the style, so the plain-color branch always runs.
        ExcuteAddInline(l_Vobj, InlineColor, Nothing, InlineLevel, InlineOpacity, HighQuality, RefreshView, Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
    End Sub

    'add an external function for Macros ect
    Public Sub SetInline(ByRef l_Vobj As Cls2010VectorialObject, ByRef InlineStyle As Cls2010Styles, Optional ByVal InlineLevel As Int64 = 5, Optional ByVal InlineOpacity As Int64 = 0, Optional ByVal HighQuality As MdlBitmapFunctions.FilterQuality = FilterQuality.LowestQuality, Optional ByVal RefreshView As Boolean = True, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional EffectDensity As Integer = 100,
                         Optional ContourCurvesSet_Enabled As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional CountorTens As Integer = 1, Optional l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect)
        ' Passes Nothing for the color; a Nothing InlineStyle then falls back to
        ' (255,128,255,255).
        ExcuteAddInline(l_Vobj, Nothing, InlineStyle, InlineLevel, InlineOpacity, HighQuality, RefreshView, Effect_BlendMode, EffectDensity, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm)
    End Sub
#End Region

End Class
