' Applies vectorial effect changes (emboss, perspective transform, curve set, effect render
' order), rich text and board resizing to the edited objects of this control. Each effect has a
' per-object routine that changes the object's VObjEffects, re-renders the object into its inner
' buffers and, if asked, repaints the union of its screen bounds before and after. Its
' selection-wide overload writes a B history entry, walks the selection with GetNextSelectedObject
' while growing one union rectangle, then repaints once and writes an A entry. With nothing
' selected it targets PPPImgActiveFrame_ActiveObject and lets that call repaint on its own. The
' resize path fills an ImageSizingProperties from the frame, selected area or selected object,
' lets a dialog edit it, and hands it to ResizeActiveFrame as a canvas action command.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Selection-wide emboss entry point: every emboss argument is forwarded unchanged to the
    ''' per-object SetEmboss overload, so defaults such as level 9, angle 225 and intensity 128
    ''' apply to each object the same way.
    ''' </summary>
    Public Overloads Sub SetEmboss(Optional ByVal AddEffectActionToHistory As Boolean = True, Optional ByVal EmbossEffectType As EmbossType = EmbossType.ClassicEmboss, Optional ByRef EmbossStyle As Cls2010Styles = Nothing, Optional EmbossLevel As Integer = 9, Optional EffectAngle As Single = 225, Optional EmbossLight As Integer = 0, Optional EmbossIntensity As Integer = 128, Optional ByVal EmbossCountours As Integer = 1, Optional ByVal EmbossCountoursThicknessONLevel As Integer = 5, Optional ByVal EmbossCountoursThicknessOFFLevel As Integer = 5, Optional ByVal EmbossOpacity As Integer = 0, Optional ByVal EmbossMargins As Integer = 0, Optional ByVal Effect_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal EffectDensity As Integer = 100, Optional ByVal HighQuality As FilterQuality = FilterQuality.LowestQuality, Optional ByVal EmbossRenderIncludeOutline As Boolean = False, Optional ByVal EmbossMarginSmoothFactor As Integer = 0, Optional ByVal EmbossCountourSmoothFactor As Integer = 0, Optional ByVal EbmossInvert As Boolean = False, Optional ByVal ContourCurvesSet_Enabled As Boolean = False, Optional ByRef CountourCurvesSet As ClsPPPCurvesSet = Nothing, Optional ByVal CountorTens As Integer = 1, Optional ByVal l_EdgeFilterAlgorithm As EdgeDetectFilterAlgorithm = EdgeDetectFilterAlgorithm.AutoSelect, Optional ByVal CurveSetRenderTiming As Integer = 1)

        ' Replace turns "~ Effect" into "Emboss Effect"; this B entry is written before any object
        ' changes, and the matching A entry at the end is written after all of them.
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Emboss"), Nothing, False)

        ' ObjIDX is the cursor GetNextSelectedObject advances; starting at 0 makes the walk begin
        ' with the first selected object.
        Dim ObjIDX As Integer = 0
        Dim VObjRef As Cls2010VectorialObject
        Dim HasStartedViewParet As Boolean = False
        Dim TotalRect As Rectangle

        If ObjectSelected Then

            While GetNextSelectedObject(ObjIDX, VObjRef)

                ' The second argument here is False, while the active-object call below passes
                ' True; in the loop the repaint is left to the single combined refresh after the
                ' walk.
                Call SetEmboss(VObjRef, False, EmbossEffectType, EmbossStyle,
                                    EmbossLevel, EffectAngle, EmbossLight, EmbossIntensity, EmbossCountours, EmbossCountoursThicknessONLevel, EmbossCountoursThicknessOFFLevel, EmbossOpacity, EmbossMargins, Effect_BlendMode, EffectDensity,
                                    HighQuality, EmbossRenderIncludeOutline, EmbossMarginSmoothFactor, EmbossCountourSmoothFactor, EbmossInvert, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm, CurveSetRenderTiming)

                ' The first object's bounds seed TotalRect, so the union starts from real bounds
                ' rather than from the default zero Rectangle at the origin.
                If HasStartedViewParet = False Then
                    HasStartedViewParet = True
                    TotalRect = VObjRef.Get_bmScreenRect
                Else
                    ' Later objects are merged through GetTotalRect together with
                    ' AdditionalFrameBorderToRefresh, so a selection of objects at (10,10,50,50)
                    ' and (200,80,40,40) ends as one rectangle spanning both.
                    TotalRect = GetTotalRect(TotalRect, VObjRef.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

            End While

            ' In full-refresh mode the whole view is redrawn and TotalRect is not used.
            If l_CommonActionsFullViewRefreshMode = True Then
                Call RefresfALLViewRect(False, True, False, 1)
            Else
                ' The displayed image is disposed before being replaced by a fresh clone of
                ' PicImgV_Image_Buffer, so the old bitmap's resources are released; the partial
                ' refresh then draws over that clean copy.
                If Not PicImgV.Image Is Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                ' LimitAnyRealRectToViewRect clamps the union to the visible view before the
                ' partial repaint; if the loop found no object, TotalRect is still the default
                ' Rectangle.
                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRect), False, 0)
            End If

        Else
            ' No selection: only the active object is embossed, and that call passes True where
            ' the loop passed False, so it handles its own repaint.
            Call SetEmboss(PPPImgActiveFrame_ActiveObject, True, EmbossEffectType, EmbossStyle,
                               EmbossLevel, EffectAngle, EmbossLight, EmbossIntensity, EmbossCountours, EmbossCountoursThicknessONLevel, EmbossCountoursThicknessOFFLevel, EmbossOpacity, EmbossMargins, Effect_BlendMode, EffectDensity,
                               HighQuality, EmbossRenderIncludeOutline, EmbossMarginSmoothFactor, EmbossCountourSmoothFactor, EbmossInvert, ContourCurvesSet_Enabled, CountourCurvesSet, CountorTens, l_EdgeFilterAlgorithm, CurveSetRenderTiming)
        End If

        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Emboss"), Nothing, False)
    End Sub

#Region "Prespective"

    ''' <summary>
    ''' Turns on perspective for one object and records whether content and mask are transformed. It
    ''' then re-renders and, if RefreshView is True, repaints the union of the old and new bounds,
    ''' since a transform can move or resize the object.
    ''' </summary>
    Private Sub ExcuteSetTransformationsCommon(ByRef l_Vobj As Cls2010VectorialObject, Optional ByRef l_TransformBGStyle As Cls2010Styles = Nothing, Optional l_TransforomObjectContent As Boolean = True, Optional ByVal l_TransforomObjectMask As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        ' Bounds are captured before any change; without them a shrinking transform would leave
        ' the old area unpainted.
        Dim OldBound As Rectangle = l_Vobj.Get_bmScreenRect
        Dim NewBound As Rectangle

        l_Vobj.VObjEffects.Prespective_Enabled = True
        l_Vobj.VObjEffects.TransforomObjectContent = l_TransforomObjectContent
        l_Vobj.VObjEffects.TransforomObjectMask = l_TransforomObjectMask

        If l_TransformBGStyle IsNot Nothing Then
            ' A supplied background style is handed to CloneStyleTo with the object's
            ' TransforomObjectBGStyle as target.
            l_TransformBGStyle.CloneStyleTo(l_Vobj.VObjEffects.TransforomObjectBGStyle)
        Else
            ' With no style given, the field is cleared and then passed to SetSolidColorStyle with
            ' opaque white (alpha 255, RGB 255,255,255) as the background.
            l_Vobj.VObjEffects.TransforomObjectBGStyle = Nothing
            l_Vobj.VObjEffects.SetSolidColorStyle(l_Vobj.VObjEffects.TransforomObjectBGStyle, Color.FromArgb(255, 255, 255, 255))
        End If

        ' Rendering must come before NewBound is read, so the repaint covers the bounds produced
        ' by the new transform.
        Call l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        NewBound = l_Vobj.Get_bmScreenRect

        If RefreshView = True Then
            Call RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(OldBound, NewBound, AdditionalFrameBorderToRefresh), False, 0)
        End If

    End Sub

    ''' <summary>
    ''' Public per-object entry; it only forwards to ExcuteSetTransformationsCommon.
    ''' </summary>
    Public Sub SetTransformationsCommon(ByRef l_Vobj As Cls2010VectorialObject, Optional ByRef l_TransformBGStyle As Cls2010Styles = Nothing, Optional l_TransforomObjectContent As Boolean = True, Optional ByVal l_TransforomObjectMask As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        Call ExcuteSetTransformationsCommon(l_Vobj, l_TransformBGStyle, l_TransforomObjectContent, l_TransforomObjectMask, RefreshView)
    End Sub
    ''' <summary>
    ''' Selection-wide perspective entry following the same B-entry, loop, single repaint, A-entry
    ''' order as SetEmboss; the history title becomes "Prespective Effect".
    ''' </summary>
    Public Sub SetTransformationsCommon(Optional ByVal AddEffectActionToHistory As Boolean = True, Optional ByRef l_TransformBGStyle As Cls2010Styles = Nothing, Optional l_TransforomObjectContent As Boolean = True, Optional ByVal l_TransforomObjectMask As Boolean = True)

        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("~ Effect", "~", "Prespective"), Nothing, False)

        Dim ObjIDX As Integer = 0
        Dim VObjRef As Cls2010VectorialObject
        Dim HasStartedViewParet As Boolean = False
        Dim TotalRect As Rectangle

        If ObjectSelected Then

            While GetNextSelectedObject(ObjIDX, VObjRef)

                ' RefreshView False keeps each object from repainting on its own; the union
                ' rectangle gathered below drives one repaint.
                Call SetTransformationsCommon(VObjRef, l_TransformBGStyle, l_TransforomObjectContent, l_TransforomObjectMask, False)
                If HasStartedViewParet = False Then
                    HasStartedViewParet = True
                    TotalRect = VObjRef.Get_bmScreenRect
                Else
                    TotalRect = GetTotalRect(TotalRect, VObjRef.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

            End While

            If l_CommonActionsFullViewRefreshMode = True Then
                Call RefresfALLViewRect(False, True, False, 1)
            Else
                If Not PicImgV.Image Is Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRect), False, 0)
            End If

        Else
            ' The active-object path passes True so that one object repaints its own old and new
            ' bounds.
            SetTransformationsCommon(PPPImgActiveFrame_ActiveObject, l_TransformBGStyle, l_TransforomObjectContent, l_TransforomObjectMask, True)
        End If

        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("~ Effect", "~", "Prespective"), Nothing, False)
    End Sub
#End Region
#Region "Vectorial Curves"

    ''' <summary>
    ''' Copies a curve set into one object's effects, re-renders it and optionally repaints its old
    ''' and new bounds.
    ''' </summary>
    Private Sub ExcuteAddVectorialCurve(ByRef l_Vobj As Cls2010VectorialObject, ByRef l_CurveSet As ClsPPPCurvesSet, Optional ByVal RefreshView As Boolean = True)

        ' A Nothing curve set returns before anything is rendered or repainted; in the selection
        ' loop that object's current bounds are still merged into the union.
        If l_CurveSet Is Nothing Then Exit Sub

        Dim OldBound As Rectangle = l_Vobj.Get_bmScreenRect
        Dim NewBound As Rectangle

        ' CloneTo writes the curve set into the object's EffectsCurvesSet, so the object gets the
        ' settings without taking over the caller's l_CurveSet variable.
        l_CurveSet.CloneTo(l_Vobj.VObjEffects.EffectsCurvesSet)
        Call l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        NewBound = l_Vobj.Get_bmScreenRect

        If RefreshView = True Then
            Call RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(OldBound, NewBound, AdditionalFrameBorderToRefresh), False, 0)
        End If

    End Sub


    ''' <summary>
    ''' Public per-object entry; it only forwards to ExcuteAddVectorialCurve.
    ''' </summary>
    Public Sub SetAddVectorialCurve(ByRef l_Vobj As Cls2010VectorialObject, ByRef l_CurveSet As ClsPPPCurvesSet, Optional ByVal RefreshView As Boolean = True)
        Call ExcuteAddVectorialCurve(l_Vobj, l_CurveSet, RefreshView)
    End Sub

    ''' <summary>
    ''' Selection-wide curve entry. Unlike the other effects, its A history entry carries an action
    ''' command built from the effects script of the selected objects after the change.
    ''' </summary>
    Public Sub SetAddVectorialCurve(ByRef l_CurveSet As ClsPPPCurvesSet, Optional ByVal AddEffectActionToHistory As Boolean = True)

        ' "Edit Object Curves" has no "~", so Replace leaves the title as it is.
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("Edit Object Curves", "~", "Curves"), Nothing, False)

        Dim ObjIDX As Integer = 0
        Dim VObjRef As Cls2010VectorialObject
        Dim HasStartedViewParet As Boolean = False
        Dim TotalRect As Rectangle

        If ObjectSelected Then

            While GetNextSelectedObject(ObjIDX, VObjRef)

                Call SetAddVectorialCurve(VObjRef, l_CurveSet, False)

                If HasStartedViewParet = False Then
                    HasStartedViewParet = True
                    TotalRect = VObjRef.Get_bmScreenRect
                Else
                    TotalRect = GetTotalRect(TotalRect, VObjRef.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

            End While

            If l_CommonActionsFullViewRefreshMode = True Then
                Call RefresfALLViewRect(False, True, False, 1)
            Else
                If Not PicImgV.Image Is Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRect), False, 0)
            End If

        Else
            ' With no selection the active object gets the curve set and repaints itself.
            SetAddVectorialCurve(PPPImgActiveFrame_ActiveObject, l_CurveSet, True)
        End If

        If AddEffectActionToHistory = True Then

            Dim l_ObjectChangedCommand As String
            Dim l_ActionCommand As ClsActionCommand

            ' The script is taken only after every object has been changed, so the command stored
            ' in history holds the new effect state of all selected objects.
            l_ObjectChangedCommand = GetSelectedObjectsVectorialEffectsPropertiesScript(False) 'ALL Selected OPbects
            l_ActionCommand = New ClsActionCommand
            ' The command is built as a CustomHistoryActionSctipt with DefAutoExecute, carrying
            ' the captured script as its parameter text.
            l_ActionCommand.SetActionCommand("CurveSetPointMove",
                                                   Replace("Edit Object Curves", "~", "Curves"),
                                                   GeneralActionTypes.CustomHistoryActionSctipt, l_ObjectChangedCommand,
                                                   ExecuteActionMode.DefAutoExecute,
                                                   115)
            l_ObjectChangedCommand = ""
            ' The A entry gets this command, while the B entry at the start was written with
            ' Nothing.
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, Replace("Edit Object Curves", "~", "Curves"), l_ActionCommand, False)
            l_ActionCommand = Nothing

        End If

    End Sub
#End Region


#Region "Render Seuqence"
    ''' <summary>
    ''' Moves one effect a step in an object's render order, then re-renders and optionally
    ''' repaints. Values of MoveEffectTo other than MoveUp and ModeDown leave the order as it is but
    ''' still re-render.
    ''' </summary>
    Private Sub ExcuteAddRenderSequenceChange(ByRef l_Vobj As Cls2010VectorialObject, ByVal MoveEffectTo As RenderSequenceChangeOption, ByVal EffectIDX As Integer, Optional ByVal RefreshView As Boolean = True)

        Dim OldBound As Rectangle = l_Vobj.Get_bmScreenRect
        Dim NewBound As Rectangle

        Select Case MoveEffectTo
            Case RenderSequenceChangeOption.MoveUp
                ' EffectIDX goes straight to MoveEffectUp or MoveEffectDown with no range check
                ' here, so its valid range is whatever VObjEffects accepts.
                l_Vobj.VObjEffects.MoveEffectUp(EffectIDX)
            Case RenderSequenceChangeOption.ModeDown
                l_Vobj.VObjEffects.MoveEffectDown(EffectIDX)
        End Select


        ' The re-render applies the new order, and bounds are read afterwards because the
        ' reordered effects can change the object's extent.
        Call l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        NewBound = l_Vobj.Get_bmScreenRect

        If RefreshView = True Then
            Call RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(OldBound, NewBound, AdditionalFrameBorderToRefresh), False, 0)
        End If

    End Sub


    ''' <summary>
    ''' Public per-object entry; it only forwards to ExcuteAddRenderSequenceChange.
    ''' </summary>
    Public Sub SetAddRenderSequenceChange(ByRef l_Vobj As Cls2010VectorialObject, ByVal MoveEffectTo As RenderSequenceChangeOption, ByVal EffectIDX As Integer, Optional ByVal RefreshView As Boolean = True)
        Call ExcuteAddRenderSequenceChange(l_Vobj, MoveEffectTo, EffectIDX, RefreshView)
    End Sub

    ''' <summary>
    ''' Selection-wide reorder entry: the same EffectIDX and direction go to every selected object,
    ''' so each object moves the effect at that index in its own list.
    ''' </summary>
    Public Sub SetAddRenderSequenceChange(ByVal MoveEffectTo As RenderSequenceChangeOption, ByVal EffectIDX As Integer, Optional ByVal AddEffectActionToHistory As Boolean = True)

        ' Both history entries of this routine use the title "Edit Object Curves", since Replace
        ' finds no "~" in it.
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, Replace("Edit Object Curves", "~", "Curves"), Nothing, False)

        Dim ObjIDX As Integer = 0
        Dim VObjRef As Cls2010VectorialObject
        Dim HasStartedViewParet As Boolean = False
        Dim TotalRect As Rectangle

        If ObjectSelected Then

            While GetNextSelectedObject(ObjIDX, VObjRef)

                Call SetAddRenderSequenceChange(VObjRef, MoveEffectTo, EffectIDX, False)

                If HasStartedViewParet = False Then
                    HasStartedViewParet = True
                    TotalRect = VObjRef.Get_bmScreenRect
                Else
                    TotalRect = GetTotalRect(TotalRect, VObjRef.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

            End While

            If l_CommonActionsFullViewRefreshMode = True Then
                Call RefresfALLViewRect(False, True, False, 1)
            Else
                If Not PicImgV.Image Is Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRect), False, 0)
            End If

        Else
            ' With no selection only the active object is reordered, and it repaints itself.
            SetAddRenderSequenceChange(PPPImgActiveFrame_ActiveObject, MoveEffectTo, EffectIDX, True)
        End If

        If AddEffectActionToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_A, Replace("Edit Object Curves", "~", "Curves"), Nothing, False)
        End If

    End Sub

#End Region

#Region "Add RenderSequence Change By Text"

    ''' <summary>
    ''' Replaces an object's whole effect render order with a comma-separated index list. The
    ''' default string holds eleven indices, 0 through 10, each exactly once.
    ''' </summary>
    Private Sub ExcuteAddAddRenderSequenceChange_FromSequenceString(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal SqeunceStr As String = "3,5,6,1,4,9,2,8,0,10,7", Optional ByVal RefreshView As Boolean = True)

        Dim OldBound As Rectangle = l_Vobj.Get_bmScreenRect
        Dim NewBound As Rectangle

        ' ResetEffectsRenderSqeunce receives the string unparsed; any checking of its format is
        ' left to VObjEffects.
        l_Vobj.VObjEffects.ResetEffectsRenderSqeunce(SqeunceStr)
        ' Re-rendering applies the new order before the new bounds are read for the repaint.
        Call l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
        NewBound = l_Vobj.Get_bmScreenRect

        If RefreshView = True Then
            Call RefresfPartOfViewRect_ViaRealCoards(GetTotalRect(OldBound, NewBound, AdditionalFrameBorderToRefresh), False, 0)
        End If

    End Sub


    ''' <summary>
    ''' Public per-object entry; it only forwards to the Excute routine with the same string and
    ''' refresh flag.
    ''' </summary>
    Public Sub SetAddRenderSequenceChange_FromSequenceString(ByRef l_Vobj As Cls2010VectorialObject, Optional ByVal SqeunceStr As String = "3,5,6,1,4,9,2,8,0,10,7", Optional ByVal RefreshView As Boolean = True)
        Call ExcuteAddAddRenderSequenceChange_FromSequenceString(l_Vobj, SqeunceStr, RefreshView)
    End Sub

    ''' <summary>
    ''' Selection-wide entry: one sequence string is applied to every selected object, or to the
    ''' active object when nothing is selected.
    ''' </summary>
    Public Sub SetAddRenderSequenceChange_FromSequenceString(Optional ByVal SqeunceStr As String = "3,5,6,1,4,9,2,8,0,10,7", Optional ByVal AddEffectActionToHistory As Boolean = True)

        ' The B entry is titled "Vectorial Effects Render Sequence Changed", and the A entry below
        ' reuses that title.
        If AddEffectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectorialEffectsProperties_Changed_B, "Vectorial Effects Render Sequence Changed", Nothing, False)

        Dim ObjIDX As Integer = 0
        Dim VObjRef As Cls2010VectorialObject
        Dim HasStartedViewParet As Boolean = False
        Dim TotalRect As Rectangle

        If ObjectSelected Then

            While GetNextSelectedObject(ObjIDX, VObjRef)

                Call SetAddRenderSequenceChange_FromSequenceString(VObjRef, SqeunceStr, False)

                If HasStartedViewParet = False Then
                    HasStartedViewParet = True
                    TotalRect = VObjRef.Get_bmScreenRect
                Else
                    TotalRect = GetTotalRect(TotalRect, VObjRef.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If

            End While

            If l_CommonActionsFullViewRefreshMode = True Then
                Call RefresfALLViewRect(False, True, False, 1)
            Else
                If Not PicImgV.Image Is Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRect), False, 0)
            End If

        Else
            SetAddRenderSequenceChange_FromSequenceString(PPPImgActiveFrame_ActiveObject, SqeunceStr, True)
        End If

        ' This A entry with its action command is added only when AddEffectActionToHistory is
        ' True.
        If AddEffectActionToHistory = True Then
        Dim l_ObjectChangedCommand As String
        Dim l_ActionCommand As ClsActionCommand

        ' As with curves, the effects script is captured only after all objects have been
        ' reordered, so history holds their new state.
        l_ObjectChangedCommand = GetSelectedObjectsVectorialEffectsPropertiesScript(False) 'ALL Selected OPbects
        l_ActionCommand = New ClsActionCommand
        ' The command is named "AddOrEditVectorialEffects" with the text "Add/Edit Vectorial
        ' Effects", while the history entry it goes into keeps the render-sequence title.
        l_ActionCommand.SetActionCommand("AddOrEditVectorialEffects",
                                               "Add/Edit Vectorial Effects",
                                               GeneralActionTypes.CustomHistoryActionSctipt, l_ObjectChangedCommand,
                                               ExecuteActionMode.DefAutoExecute,
                                               115)
        l_ObjectChangedCommand = ""
        AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Vectorial Effects Render Sequence Changed", l_ActionCommand, False)
        l_ActionCommand = Nothing
        End If

    End Sub
#End Region

#Region "Object Text"

    ''' <summary>
    ''' Wraps a raw RTF string in a change-properties action command of kind RTFChangeText and
    ''' passes it to the command overload, which does the work and the history.
    ''' </summary>
    Public Function SetRTFtext(ByVal l_RTFtext As String, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        ' A ClsHourGlass instance is created for the duration of the call.
        Dim l_HourGlass As New ClsHourGlass
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand

        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.RTFChangeText, l_RTFtext)
        Call SetRTFtext(l_ActionCommand, RefreshView, AddChangeToHistory)
        l_ActionCommand = Nothing
    End Function

    ''' <summary>
    ''' Applies the RTF text held by an action command to the active object. It changes nothing when
    ''' there is no active object or that object is not a regular text object.
    ''' </summary>
    Public Sub SetRTFtext(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal RefreshView As Boolean = True, Optional ByVal AddChangeToHistory As Boolean = True)

        If ActiveVObjRef Is Nothing Then Exit Sub

        With ActiveVObjRef

            If .ObjectType = SelectionObjectType.type_RegularText Then

                Dim OldBound As Rectangle
                Dim NewBoundRect As Rectangle
                Dim AdjustedViewRect As Rectangle
                Dim RTFText As String

                ' The same action command goes into both the B entry and the A entry, which
                ' surround the text change.
                If AddChangeToHistory Then AddActionToHistory(HistoryAddActionType.Object_RTFTextChange_Changed_B, "Text(s) Changed", l_ActionCommand, False)

                ' Bounds are taken before the text changes, since new text can grow or shrink the
                ' object.
                OldBound = .Get_bmScreenRect
                ' The new text comes from PropertyChangeParms, so this overload works from any
                ' ClsChangeObjectPropertiesActionCommand and not only from the string overload.
                RTFText = l_ActionCommand.PropertyChangeParms
                .RtfText = RTFText

                ' Rendering after setting RtfText is what updates the object's buffers and screen
                ' bounds; without it NewBoundRect would still show the old extent.
                Call .RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)

                If RefreshView = True Then
                    NewBoundRect = .Get_bmScreenRect
                    ' The old and new bounds are joined with the frame border margin and clamped
                    ' to the view, so both the old text area and the new one are repainted.
                    AdjustedViewRect = GetTotalRect(OldBound, NewBoundRect, AdditionalFrameBorderToRefresh)
                    Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(AdjustedViewRect), False, 0)
                End If

                If AddChangeToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Text(s) Changed", l_ActionCommand, False)

            End If

        End With

    End Sub

#End Region


#Region "Board Size"

    ''' <summary>
    ''' Shows the resize dialog and resizes the active frame if the dialog returns True. A caller
    ''' may pass a form it already created; otherwise a new FrmResizeImage is used.
    ''' </summary>
    Public Sub Resize_ViaUserInterface(Optional ByRef l_PreLoadedFrmResizeImage As FrmResizeImage = Nothing) 'Esta funcion puede recibir la finder=stas

        '*** *** ***
        'Esta primera parte manipula la UI de pedirle al usuario que entre los nuevos valores de
        'tamanio de la imagen.
        'La parte de lierrfectamente separsda y pudiese ser controlada desde cualquier programa o libreria
        '*** *** ***

        Dim l_FrmResizeImage As FrmResizeImage

        If l_PreLoadedFrmResizeImage Is Nothing Then l_FrmResizeImage = New FrmResizeImage Else l_FrmResizeImage = l_PreLoadedFrmResizeImage

        ' The sizing structure starts in absolute mode at the control's DPI, with source and
        ' target both set to the frame's pixel size, so the dialog opens at the current
        ' dimensions.
        Dim ResizeSrcProperties As ImageSizingProperties

        ResizeSrcProperties.SizingMode = ImageSizingMode.ModeAbsolute
        ResizeSrcProperties.DesDPI = Me.DPI

        ResizeSrcProperties.SrcWiPx = ActiveFrameWidthPx
        ResizeSrcProperties.SrcHePx = ActiveFrameHeightPx
        ResizeSrcProperties.DesWi = ActiveFrameWidthPx
        ResizeSrcProperties.DesHe = ActiveFrameHeightPx
        ResizeSrcProperties.ResizeType = RenderPreviewImageMode.ModeEntireImage 'Por deafult se redimiensiona tode la imagen. Esto se define mas abajo en la condicion adecuada ( esta definicion es la deafult)
        Dim SrcGrouppSizeAndLocation As ClsGeometricUnits
        Dim SrcObjectSizeAndLocation As ClsGeometricUnits

        ' A selected area takes priority over selected objects; the structure is switched to
        ' selected-area mode with the area group's size as source and target.
        If SelectedArea Then

            ResizeSrcProperties.ResizeType = RenderPreviewImageMode.ModeSelectedArea
            Call GetGroupSizeAndLocationText("", PPPSelectedAreas_Group, False, Nothing, SrcGrouppSizeAndLocation)
            ' X_InPixels and Y_InPixels from the group measurement are used as width and height.
            ResizeSrcProperties.SrcWiPx = SrcGrouppSizeAndLocation.X_InPixels
            ResizeSrcProperties.SrcHePx = SrcGrouppSizeAndLocation.Y_InPixels
            ResizeSrcProperties.DesWi = SrcGrouppSizeAndLocation.X_InPixels
            ResizeSrcProperties.DesHe = SrcGrouppSizeAndLocation.Y_InPixels

        ElseIf SelectedObjectsCount > 0 Then

            ResizeSrcProperties.ResizeType = RenderPreviewImageMode.ModeSelectedLayers
            Call GetObjectSizeAndLocationText(" ", ActiveVObjRef, True, False, Nothing, SrcObjectSizeAndLocation)
            ResizeSrcProperties.SrcWiPx = SrcObjectSizeAndLocation.X_InPixels
            ResizeSrcProperties.SrcHePx = SrcObjectSizeAndLocation.Y_InPixels
            ResizeSrcProperties.DesWi = SrcObjectSizeAndLocation.X_InPixels
            ResizeSrcProperties.DesHe = SrcObjectSizeAndLocation.Y_InPixels

        End If

        ' ResizeImage can change ResizeSrcProperties inside the dialog; only a True result leads
        ' to the resize, with history and screen refresh on.
        If l_FrmResizeImage.ResizeImage(Me, ResizeSrcProperties) = True Then
            Call ResizeActiveFrame(ResizeSrcProperties, True, True)
        End If

        ' Only a form this routine created is released here; a preloaded form stays with its
        ' caller.
        If l_PreLoadedFrmResizeImage Is Nothing Then l_FrmResizeImage = Nothing

    End Sub

    ''' <summary>
    ''' Packs the sizing settings into a ResizeImage canvas action command and runs it through the
    ''' command overload of ResizeActiveFrame, which does the resize, history and refresh.
    ''' </summary>
    Public Sub ResizeActiveFrame(ByRef NewBoardInfo As ImageSizingProperties, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshScreen As Boolean = True)

        Dim l_CanvasActionCommand As New ClsCanvasActionCommand

        ' Content alignment is fixed to MiddleCentered, and the source pixel size, resize type,
        ' bitmap algorithm and the vector, font and effect scaling options are copied straight
        ' from NewBoardInfo.
        l_CanvasActionCommand.SetActionCommand("ResizeImage",
                                                 "Resize Image",
                                                 CanvasActionCommandMode.ResizeImage,
                                                 NewBoardInfo.SizingMode,
                                                 NewBoardInfo.Units, NewBoardInfo.DesWi, NewBoardInfo.DesHe, PPPContentAlignment.MiddleCentered,
                                                 0, 0, NewBoardInfo.DesDPI, False, Nothing,
                                                  NewBoardInfo.SrcWiPx, NewBoardInfo.SrcHePx,
                                                  NewBoardInfo.ResizeType,
                                                  NewBoardInfo.ResizeBitmapAlgorithm,
                                                  NewBoardInfo.ResizeVectorialRelateds,
                                                  NewBoardInfo.ResizeTextFonts,
                                                  NewBoardInfo.ResizeEffectsLevel)
        Call ResizeActiveFrame(l_CanvasActionCommand, AddSelectActionToHistory, RefreshScreen)
        l_CanvasActionCommand = Nothing
    End Sub

#End Region


End Class
