' Applies a raster action command to the selected objects, or to the active object when none is
' selected, and can record undo history around it. ApplyRasterAction may refresh the selection
' mask first. It then picks one history entry from the run mode, the rasterize checks and the
' overlay action types. Next it unpacks the command's fields into the per-object ApplyRasterAction
' overload and collects the changed screen rectangles for one repaint. It ends by adding a second
' history entry. The first history entry is always written before any pixels change.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Collections.ObjectModel
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports telviNix.MdlBitmapFunctions

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "End Class Handlers"

#End Region

#Region "New Class Handlers"

#End Region

#Region "Com Actions_Advanced"

    ''' <summary>
    ''' Returns the RGBLut from the last per-object call, so with several selected objects only the
    ''' final object's result comes back. Nothing is returned if the selection loop finds no object.
    ''' </summary>
    Public Function ApplyRasterAction(ByRef l_ActionCommand As ClsRasterActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = False, Optional ByVal ActionHistoryDescription As String = "", Optional ByVal RefreshSelAreaMask As Boolean = True, Optional ByVal PreviewMode As Boolean = False, Optional ByVal RefreshView As Boolean = True) As RGBLut
        ' Runs before history and the action, so both work against the current selection mask.
        If RefreshSelAreaMask Then RefreshSelectedAreaRealMask()

        If AddSelectActionToHistory Then
            ' Set when a run-mode branch below has already written an entry, which stops the
            ' fallback block from adding a second one.
            Dim lHistoryAlreadyAdded As Boolean = False

            Select Case l_ActionCommand.RunCommandMode
                Case RasterActionMode.RunActionOnObjectBitmap
                    ' A mode-specific entry is used only when no rasterizing is needed and the
                    ' action is not an overlay. With a selected area, the rasterized-area entry
                    ' replaces the object style entry.
                    If Not (DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction(l_ActionCommand.RunCommandMode) Or l_ActionCommand.RasterAction = RasterActionType.ObjectOverlay Or l_ActionCommand.RasterAction = RasterActionType.ObjectMASKOverlay) Then
                        If Not SelectedArea Then
                            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_B, ActionHistoryDescription, Nothing, False)
                        Else
                            AddActionToHistory(HistoryAddActionType.Object_RasterizedArea_Changed_B, ActionHistoryDescription, Nothing, False)
                        End If
                        lHistoryAlreadyAdded = True
                    End If
                ' Both mask modes share the same mask-style history entry.
                Case RasterActionMode.RunActionOnObjectMask, RasterActionMode.RunActionOnObjectMask_OnlyIfMaskIsUnlocked_OtherwiseDoNothing
                    If Not (DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction(l_ActionCommand.RunCommandMode) Or l_ActionCommand.RasterAction = RasterActionType.ObjectOverlay Or l_ActionCommand.RasterAction = RasterActionType.ObjectMASKOverlay) Then
                        If Not SelectedArea Then
                            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsVectBitmapMaskStyle_Changed_B, ActionHistoryDescription, Nothing, False)
                        Else
                            AddActionToHistory(HistoryAddActionType.Object_RasterizedArea_Changed_B, ActionHistoryDescription, Nothing, False)
                        End If
                        lHistoryAlreadyAdded = True
                    End If
                Case RasterActionMode.RunActionOnObjectBitmapANDMask
                    If Not (DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction(l_ActionCommand.RunCommandMode) Or l_ActionCommand.RasterAction = RasterActionType.ObjectOverlay Or l_ActionCommand.RasterAction = RasterActionType.ObjectMASKOverlay) Then
                        If Not SelectedArea Then
                            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsFillANDMaskStyle_Changed_B, ActionHistoryDescription, Nothing, False)
                        Else
                            AddActionToHistory(HistoryAddActionType.Object_RasterizedArea_Changed_B, ActionHistoryDescription, Nothing, False)
                        End If
                        lHistoryAlreadyAdded = True
                    End If
            End Select

            ' The fallback covers three cases: rasterizing is needed, the action is an overlay, or
            ' the run mode matches none of the cases above.
            If Not lHistoryAlreadyAdded Then
                ' Records full object data if any selected or active object needs rasterizing,
                ' either for this run mode or for either overlay action. This holds whichever
                ' action the command carries.
                If (DoesSelectedOrActiceObjectsNeedsRasterizeBeforeRaterAction(l_ActionCommand.RunCommandMode) Or DoesSelectedOrActiceObjectsNeedsRasterizeBefore_SPECIFIC_RaterAction(RasterActionType.ObjectOverlay) Or DoesSelectedOrActiceObjectsNeedsRasterizeBefore_SPECIFIC_RaterAction(RasterActionType.ObjectMASKOverlay)) Then
                    AddActionToHistory(HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B, ActionHistoryDescription, Nothing, False)
                Else
                    If l_ActionCommand.RasterAction = RasterActionType.ObjectOverlay Or l_ActionCommand.RasterAction = RasterActionType.ObjectMASKOverlay Then
                        ' Overlay commands must carry a Cls2010VectorialObject in
                        ' p_AdditionalAdvancedParams, because Option Strict Off converts it
                        ' implicitly here. Its screen bounds set the area that history stores.
                        Dim lOVRLAY As Cls2010VectorialObject = l_ActionCommand.p_AdditionalAdvancedParams
                        Dim lcustomRect As Rectangle
                        lcustomRect.X = lOVRLAY.bmScreenLeft
                        lcustomRect.Y = lOVRLAY.bmScreenTop
                        lcustomRect.Width = lOVRLAY.bmScreenWidth
                        lcustomRect.Height = lOVRLAY.bmScreenHeight
                        AddActionToHistory(HistoryAddActionType.Object_CustomRasterizedArea_Changed_B, ActionHistoryDescription, lcustomRect, False)
                    Else
                        AddActionToHistory(HistoryAddActionType.Object_RasterizedArea_Changed_B, ActionHistoryDescription, Nothing, False)
                    End If
                End If
            End If
        End If

        If ObjectSelected = True Then
            Dim i As Integer = 0
            Dim p_Object As Cls2010VectorialObject
            Dim TotalRect As Rectangle
            Dim FirstPass As Boolean

            ' GetNextSelectedObject advances i and returns False after the last selected object.
            ' Each call passes False for refresh, so the view is repainted once, after the loop.
            While GetNextSelectedObject(i, p_Object)
                ApplyRasterAction = ApplyRasterAction(p_Object, False, False, l_ActionCommand.p_TextureOrMaskStyle, l_ActionCommand.RasterAction, l_ActionCommand.OutputBlendMode, l_ActionCommand.OutputOpacity, PreviewMode, l_ActionCommand.Param1, l_ActionCommand.Param2, l_ActionCommand.Param3, l_ActionCommand.Param4, l_ActionCommand.Param5, l_ActionCommand.Param6, l_ActionCommand.p_AdditionalAdvancedParams, l_ActionCommand.RunCommandMode, l_ActionCommand.ExtraModeParam1, l_ActionCommand.ExtraModeParam2, l_ActionCommand.ExtraModeParam3, l_ActionCommand.ExtraHQParam)

                ' FirstPass starts False, so the first object's rectangle seeds TotalRect. Each
                ' later rectangle is merged into it through GetTotalRect with the frame border
                ' margin.
                If FirstPass = False Then
                    FirstPass = True
                    TotalRect = p_Object.Get_bmScreenRect
                Else
                    TotalRect = GetTotalRect(TotalRect, p_Object.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If
            End While
            If RefreshView Then
                ' In full-refresh mode the whole view is redrawn. Otherwise the displayed image is
                ' disposed and replaced with a clone of the buffer, and only TotalRect, clipped to
                ' the view, is repainted.
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False, 1)
                Else
                    If Not (PicImgV.Image Is Nothing) Then
                        PicImgV.Image.Dispose()
                    End If
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone

                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRect), False, 0)
                End If
            End If
        Else
            ' With no selection the active object is processed alone, and RefreshView is passed
            ' through so that overload handles its own repaint.
            ApplyRasterAction = ApplyRasterAction(PPPImgActiveFrame_ActiveObject, RefreshView, False, l_ActionCommand.p_TextureOrMaskStyle, l_ActionCommand.RasterAction, l_ActionCommand.OutputBlendMode, l_ActionCommand.OutputOpacity, PreviewMode, l_ActionCommand.Param1, l_ActionCommand.Param2, l_ActionCommand.Param3, l_ActionCommand.Param4, l_ActionCommand.Param5, l_ActionCommand.Param6, l_ActionCommand.p_AdditionalAdvancedParams, l_ActionCommand.RunCommandMode, l_ActionCommand.ExtraModeParam1, l_ActionCommand.ExtraModeParam2, l_ActionCommand.ExtraModeParam3, l_ActionCommand.ExtraHQParam)
        End If

        ' Forces a garbage collection once the action has finished.
        GC.Collect()

        If AddSelectActionToHistory Then
            Select Case l_ActionCommand.RasterAction
                Case RasterActionType.HistogramView
                    ' For HistogramView, this reads the action type of the history item at
                    ' MoneHistory and records the enum value one above it. It depends on
                    ' HistoryAddActionType listing those paired values next to each other.
                    With HistoryClc(MoneHistory)
                        Dim lHistoryAction As HistoryAddActionType = .ItemHistoryAction
                        AddActionToHistory(lHistoryAction + 1, ActionHistoryDescription, Nothing, False)
                    End With
                Case Else
                    ' All other actions store the command object itself with the history entry.
                    AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, ActionHistoryDescription, l_ActionCommand, False)
            End Select
        End If
    End Function

#End Region

End Class
