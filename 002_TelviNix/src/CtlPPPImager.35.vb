' Builds selection areas and flood fills on the imager control, using the IEvolution2_PPP imports
' when PWin is 0 and IEvolution2 otherwise. Each operation has two overloads: one packs loose
' arguments into an action-command object and calls the other, which reads the values back and
' does the work, so a stored command can be run again without the first. Selections are vector
' objects filled solid black for subtract mode and solid white for every other mode, passed to
' AddAreaToSelectedAreas. That call is bracketed by a "before" history entry and an "after" entry
' that carries the command. Flood fill reuses the magic-wand region search but draws the result
' onto the layer instead of selecting it.
#If PWin = 0 Then
Imports IEvolution2_PPP
#Else
Imports IEvolution2
#End If

Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl


#Region "SelectAreaMethod Region"

    ''' <summary>
    ''' Reads the rectangle and shape settings from the command's info, builds one filled vector
    ''' shape at that size and position, and merges it into the selection by mode. The command is
    ''' taken ByRef but is never reassigned here.
    ''' </summary>
    Public Overloads Sub SelectShapedArea(ByRef l_ActionCommand As ClsSelectShapedAreaAction, Optional AddSelectActionToHistory As Boolean = True)


        Dim Pl_X As Integer = l_ActionCommand.l_SelectAreaActionInfo.SizeAndLocation.X
        Dim Pl_Y As Integer = l_ActionCommand.l_SelectAreaActionInfo.SizeAndLocation.Y
        Dim Pl_W As Integer = l_ActionCommand.l_SelectAreaActionInfo.SizeAndLocation.Width
        Dim Pl_H As Integer = l_ActionCommand.l_SelectAreaActionInfo.SizeAndLocation.Height

        Dim SelectionShapeLib As MdlPaths.pathType = l_ActionCommand.l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeLib
        Dim SelectionShepeID As Integer = l_ActionCommand.l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeID
        Dim SelectionAntiAlias As Integer = l_ActionCommand.l_SelectAreaActionInfo.ExtendedProperties.SelectionAntiAlias
        Dim SelectionFeatherLevel As Integer = l_ActionCommand.l_SelectAreaActionInfo.ExtendedProperties.SelectionShapeFeatherLevel
        Dim SelectionSharpFeather As Integer = l_ActionCommand.l_SelectAreaActionInfo.ExtendedProperties.SelectionSharpFeather
        Dim l_Angle As Double = l_ActionCommand.l_SelectAreaActionInfo.ExtendedProperties.SelectionAngle
        Dim l_SelMode As SelectAreaMode = l_ActionCommand.l_SelectAreaActionInfo.ExtendedProperties.SelectionMode

        Dim VObj As New Cls2010VectorialObject(False)
        Dim l_Style As New Cls2010Styles(True)
        l_Style.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        ' The fill colour is the only setting that differs between subtract mode and the other
        ' modes in this method.
        If l_SelMode = SelectAreaMode.SubFromCurrentSelection Then
            l_Style.PosStyleType_m_SolidColor = Color.FromArgb(255, 0, 0, 0)
        Else
            l_Style.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
        End If

        If SelectionShapeLib = MdlPaths.pathType.Geometric And (SelectionShepeID = 1 Or SelectionShepeID = 3) Then
            ' For shape IDs 1 and 3, both sides become about diagonal/√2, and each keeps the sign
            ' of its drag direction. For example, W=30 and H=40 give a diagonal of 50 and SelSq
            ' 35, so the shape is 35 by 35; W=-30 gives -35. A side of zero stays zero.
            Dim SelSq As Long = 0.707 * Math.Sqrt((Pl_W ^ 2) + (Pl_H ^ 2))
            Pl_W = SelSq * Math.Sign(Pl_W)
            Pl_H = SelSq * Math.Sign(Pl_H)
        End If

        ' The shape is created from size alone, possibly squared above, together with the
        ' command's anti-alias, feather, shape library, shape ID and angle. Its position is set
        ' separately right after.
        VObj.CreateVShape(Pl_W, Pl_H, SelectionAntiAlias, 100, SelectionFeatherLevel, 100, 100, 1, ShapeDrawStyle.Fill, SelectionShapeLib, SelectionShepeID, l_Style, Nothing, l_Angle)
        VObj.x1 = Pl_X
        VObj.y1 = Pl_Y
        VObj.SharpFeather = SelectionSharpFeather

        ' Flattening runs only when the new area combines with an existing selection and its angle
        ' differs from the group's; StartNewSelection and SelectNone never flatten. It runs before
        ' the "before" history entry is recorded, so that entry already sees the flattened group.
        If VObj.Angle <> PPPSelectedAreas_Group.Angle And l_SelMode <> SelectAreaMode.StartNewSelection And l_SelMode <> SelectAreaMode.SelectNone Then
            FlatSelectionAreaGroup(AddSelectActionToHistory)
        End If

        ' The "before" entry is taken just ahead of the change and the "after" entry just behind
        ' it, with the command object stored in the second. When AddSelectActionToHistory is
        ' False, neither entry is written and the selection still changes.
        If AddSelectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select Area")
        AddAreaToSelectedAreas(VObj, l_SelMode, False, False)

        If AddSelectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Select Area", CType(l_ActionCommand, Object))
        ' Clears only these local references; the area already handed to AddAreaToSelectedAreas is
        ' not touched by it.
        l_Style = Nothing
        VObj = Nothing
    End Sub

    ''' <summary>
    ''' The SelectMode argument always replaces whatever SelectionMode the passed info carried
    ''' before it is wrapped into a new free-area command.
    ''' </summary>
    Public Sub SelectCustomFreeArea(CustomSelectioInfo As CustomSelectionProperties, Optional SelectMode As SelectAreaMode = SelectAreaMode.StartNewSelection, Optional AddActionToHistory As Boolean = True)
        Dim l_CustomSelectioInfo As CustomSelectionProperties = CustomSelectioInfo
        l_CustomSelectioInfo.SelectionMode = SelectMode
        Dim l_ActionCommandn As New ClsSelectFreeAreaAction
        l_ActionCommandn.SetActionCommand(l_CustomSelectioInfo)
        SelectCustomFreeArea(l_ActionCommandn, AddActionToHistory)
        l_ActionCommandn = Nothing
    End Sub
    ''' <summary>
    ''' Turns SelectionPathPoints, a comma-separated "x,y,x,y,..." list, into a polygon. It finds
    ''' the polygon's bounding box, shifts the points to the box origin, paints the polygon white
    ''' into a bitmap of the box size, and wraps that bitmap in a vector object placed at the box's
    ''' top-left. An empty string does nothing at all.
    ''' </summary>
    Public Sub SelectCustomFreeArea(ByRef l_ActionCommand As ClsSelectFreeAreaAction, Optional AddSelectActionToHistory As Boolean = True)
        Dim SplitedPoints() As String
        Dim I As Integer

        If l_ActionCommand.l_SelectAreaActionInfo.SelectionPathPoints <> "" Then

            SplitedPoints = Split(l_ActionCommand.l_SelectAreaActionInfo.SelectionPathPoints, ",")

            ' Min starts at the frame size and max at zero, so the box is bounded by them. If
            ' every X exceeds the frame width, min X stays at the frame width; if every X is
            ' negative, max X stays 0.
            Dim areaBoundry_Min As New Point(ActiveFrameWidthPx, ActiveFrameHeightPx)
            Dim areaBoundry_Max As New Point(0, 0)
            Dim PointCount As Integer = 0
            Dim SelectionPoints() As Point
            ' Values are read in pairs, so a trailing odd value is dropped. "1,2,3" has UBound 2,
            ' which gives only I=0 and one point, while "1,2,3,4" gives I=0 and I=2 and two
            ' points.
            For I = 0 To UBound(SplitedPoints) - 1 Step 2
                ' The array grows by one element per pair, so PointCount always equals the number
                ' of points stored so far.
                ReDim Preserve SelectionPoints(PointCount)

                ' The string parts are converted implicitly to Integer, so a value that is not
                ' numeric raises a conversion error here.
                SelectionPoints(PointCount).X = SplitedPoints(I)
                SelectionPoints(PointCount).Y = SplitedPoints(I + 1)

                If SelectionPoints(PointCount).X < areaBoundry_Min.X Then areaBoundry_Min.X = SelectionPoints(PointCount).X
                If SelectionPoints(PointCount).Y < areaBoundry_Min.Y Then areaBoundry_Min.Y = SelectionPoints(PointCount).Y

                If SelectionPoints(PointCount).X > areaBoundry_Max.X Then areaBoundry_Max.X = SelectionPoints(PointCount).X
                If SelectionPoints(PointCount).Y > areaBoundry_Max.Y Then areaBoundry_Max.Y = SelectionPoints(PointCount).Y

                PointCount += 1
            Next
            For I = 0 To UBound(SelectionPoints)
                ' Makes the points relative to the bitmap, which is later placed at the box
                ' origin. For example, (110,220) and (150,260) become (0,0) and (40,40), with
                ' X=110, Y=220, W=40 and H=40.
                SelectionPoints(I).X = SelectionPoints(I).X - areaBoundry_Min.X
                SelectionPoints(I).Y = SelectionPoints(I).Y - areaBoundry_Min.Y
            Next

            Dim Pl_X As Integer = areaBoundry_Min.X
            Dim Pl_Y As Integer = areaBoundry_Min.Y
            Dim Pl_W As Integer = areaBoundry_Max.X - areaBoundry_Min.X
            Dim Pl_H As Integer = areaBoundry_Max.Y - areaBoundry_Min.Y


            Dim SelectionAntiAlias As Integer = l_ActionCommand.l_SelectAreaActionInfo.SelectionAntiAlias
            Dim SelectionFeatherLevel As Integer = l_ActionCommand.l_SelectAreaActionInfo.SelectionFeatherLevel
            Dim SelectionSharpFeather As Integer = l_ActionCommand.l_SelectAreaActionInfo.SelectionSharpFeather
            Dim l_Angle As Double = l_ActionCommand.l_SelectAreaActionInfo.SelectionAngle
            Dim l_SelMode As SelectAreaMode = l_ActionCommand.l_SelectAreaActionInfo.SelectionMode

            Dim VObj As New Cls2010VectorialObject(False)
            Dim l_Style As New Cls2010Styles(True)
            l_Style.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
            If l_SelMode = SelectAreaMode.SubFromCurrentSelection Then
                l_Style.PosStyleType_m_SolidColor = Color.FromArgb(255, 0, 0, 0)
            Else
                l_Style.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
            End If

            Dim SelectAreaBitmap As Bitmap
            ' A zero width or height, such as a single point or points all on one horizontal or
            ' vertical line, skips everything below. No history entry is written and the selection
            ' is left unchanged.
            If Pl_W > 0 And Pl_H > 0 Then
                SelectAreaBitmap = New Bitmap(Pl_W, Pl_H, PixelFormat.Format24bppRgb)
                Dim Selg As Graphics
                Selg = Graphics.FromImage(SelectAreaBitmap)
                Using SelBrush As New SolidBrush(Color.FromArgb(255, 255, 255, 255))
                    ' Only the polygon is painted, in opaque white, onto the 24-bit bitmap; the
                    ' style colour chosen above is applied through CreateVecBitmap, not here.
                    Selg.FillPolygon(SelBrush, SelectionPoints)
                End Using
                Selg.Dispose()

                ' The bitmap becomes the object's content, scaled to W by H with the command's
                ' angle, anti-alias, feather and sharp-feather settings and clamp warp mode.
                VObj.CreateVecBitmap(l_Style, SelectAreaBitmap, Pl_W, Pl_H, 100, l_Angle, 0, 0, 0, 0,
                                         SelectionAntiAlias, SelectionFeatherLevel, SelectionSharpFeather, StyleWarpMode.WM_Clamp)

                VObj.x1 = Pl_X
                VObj.y1 = Pl_Y

                ' Same flattening rule as for shaped areas: only combining modes with a differing
                ' angle, and always before the "before" history entry.
                If VObj.Angle <> PPPSelectedAreas_Group.Angle And l_SelMode <> SelectAreaMode.StartNewSelection And l_SelMode <> SelectAreaMode.SelectNone Then
                    FlatSelectionAreaGroup(AddSelectActionToHistory)
                End If

                If AddSelectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select Area")
                AddAreaToSelectedAreas(VObj, l_SelMode, False, False)

                If AddSelectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Select Area", CType(l_ActionCommand, Object))
                l_Style = Nothing
                VObj = Nothing
            End If

        End If

    End Sub

    ''' <summary>
    ''' Packs the wand settings into a properties structure, since it is declared without New, and
    ''' builds a magic-wand command from it. The hit point is in real coordinates, and SelectMode is
    ''' stored in the properties and also passed to SetActionCommand on its own.
    ''' </summary>
    Public Sub MagicWand_SelectArea(ByVal WandHit_RealX As Long, ByVal WandHit_RealY As Long, Optional ByVal W_MatchMode As MagiWandMatchMode = MagiWandMatchMode.Mode_MatchBrightness, Optional ByVal W_Tolerance As Integer = 10,
                                    Optional ByVal W_AntiAlias As Integer = 0, Optional ByVal W_FeatherLevel As Integer = 0, Optional ByVal W_SharpFeather As Long = 0, Optional ByVal W_SelectAreaBy As MagicWandSelectAreaMode = MagicWandSelectAreaMode.SelectArea_ByAutoDetectLayer,
                                    Optional ByVal W_SelectMethod As MagicWandSelectAreaMethod = MagicWandSelectAreaMethod.SelectArea_MethodNormal, Optional ByVal W_CloseHolesTreshHold As Integer = 0, Optional ByVal SelectMode As SelectAreaMode = SelectAreaMode.StartNewSelection, Optional W_SelectOnlyContour As Boolean = False, Optional AddActionToHistory As Boolean = True)
        Dim MagicWand_Properties As MagicWandSelectionToolProperties
        MagicWand_Properties.WandMatchMode = W_MatchMode
        MagicWand_Properties.WandTolerance = W_Tolerance
        MagicWand_Properties.WandCloseHolesTreshHold = W_CloseHolesTreshHold
        MagicWand_Properties.WandSelectAreaBy = W_SelectAreaBy
        MagicWand_Properties.WandSelectMethod = W_SelectMethod

        MagicWand_Properties.WandAntiAlias = W_AntiAlias
        MagicWand_Properties.WandFeatherLevel = W_FeatherLevel
        MagicWand_Properties.WandSharpFeather = W_SharpFeather

        MagicWand_Properties.WandSelectionMode = SelectMode
        MagicWand_Properties.WandSelectContourOnly = W_SelectOnlyContour
        Dim l_ActionCommandn As New ClsMagicWandSelectAreaAction
        l_ActionCommandn.SetActionCommand(MagicWand_Properties, WandHit_RealX, WandHit_RealY, SelectMode)
        MagicWand_SelectArea(l_ActionCommandn, AddActionToHistory)
        l_ActionCommandn = Nothing
    End Sub
    ''' <summary>
    ''' Runs a magic-wand command. It reads the settings back, lets
    ''' GetMagicWandOrFloodFillSelectArea build the region as a vector object styled black or white
    ''' by mode, and merges it into the selection.
    ''' </summary>
    Public Sub MagicWand_SelectArea(ByRef l_ActionCommand As ClsMagicWandSelectAreaAction, Optional AddSelectActionToHistory As Boolean = True)
        Dim W_MatchMode As MagiWandMatchMode = l_ActionCommand.MagicWand_Properties.WandMatchMode
        Dim W_Tolerance As Integer = l_ActionCommand.MagicWand_Properties.WandTolerance
        Dim W_CloseHolesTreshHold As Integer = l_ActionCommand.MagicWand_Properties.WandCloseHolesTreshHold
        Dim W_SelectAreaBy As MagicWandSelectAreaMode = l_ActionCommand.MagicWand_Properties.WandSelectAreaBy
        Dim W_SelectMethod As MagicWandSelectAreaMethod = l_ActionCommand.MagicWand_Properties.WandSelectMethod

        Dim W_AntiAlias As Integer = l_ActionCommand.MagicWand_Properties.WandAntiAlias
        Dim W_FeatherLevel As Integer = l_ActionCommand.MagicWand_Properties.WandFeatherLevel
        Dim W_SharpFeather As Long = l_ActionCommand.MagicWand_Properties.WandSharpFeather

        Dim W_SelectOnlyContour As Boolean = l_ActionCommand.MagicWand_Properties.WandSelectContourOnly
        ' The selection mode comes from the command's W_SelMode, not from WandSelectionMode in its
        ' properties.
        Dim SelectMode As SelectAreaMode = l_ActionCommand.W_SelMode

        Dim WandHit_RealX As Long = l_ActionCommand.WHit_RealX
        Dim WandHit_RealY As Long = l_ActionCommand.WHit_RealY



        ' Left unassigned here; it is expected to come back filled from the region search below.
        Dim VectorObject As Cls2010VectorialObject
        Dim l_LayerStyle As New Cls2010Styles(True)
        l_LayerStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        If SelectMode = SelectAreaMode.SubFromCurrentSelection Then
            l_LayerStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 0, 0, 0)
        Else
            l_LayerStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
        End If
        Dim DetectedContainerLayerIndex As Long

        ' A False result or a Nothing object ends the method before any flattening, history entry
        ' or selection change.
        If GetMagicWandOrFloodFillSelectArea(W_MatchMode, W_Tolerance, W_CloseHolesTreshHold, W_SelectAreaBy, W_SelectMethod,
                                     W_AntiAlias, W_FeatherLevel, W_SharpFeather,
                                     W_SelectOnlyContour, WandHit_RealX, WandHit_RealY, l_LayerStyle, VectorObject, True, DetectedContainerLayerIndex) = False Then Exit Sub

        If VectorObject Is Nothing Then Exit Sub

        ' Unlike shaped and free areas, any combining mode flattens here whatever the angle, and
        ' SetONautoRunLastHistoryAction follows the flattening.
        If SelectMode <> SelectAreaMode.StartNewSelection And SelectMode <> SelectAreaMode.SelectNone Then
            FlatSelectionAreaGroup(AddSelectActionToHistory)
            SetONautoRunLastHistoryAction()
        End If

        If AddSelectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.SelectedAreas_Change_B, "Select Area")
        AddAreaToSelectedAreas(VectorObject, SelectMode, False, False)

        If AddSelectActionToHistory = True Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Select Area", CType(l_ActionCommand, Object))
    End Sub

#End Region
#Region "FloodFillRegion"

    ''' <summary>
    ''' Packs flood-fill settings into a command. These are the wand search settings plus fill
    ''' opacity, density, blend mode and continuous-pattern flag; no selection mode is stored.
    ''' Because l_FillStyle is ByRef, a Nothing passed in is replaced by a new default style, and
    ''' the caller's variable receives it.
    ''' </summary>
    Public Sub FloodFillPaintArea(ByVal WandHit_RealX As Long, ByVal WandHit_RealY As Long, Optional ByVal W_MatchMode As MagiWandMatchMode = MagiWandMatchMode.Mode_MatchBrightness, Optional ByVal W_Tolerance As Integer = 10,
                                    Optional ByVal W_AntiAlias As Integer = 0, Optional ByVal W_FeatherLevel As Integer = 0, Optional ByVal W_SharpFeather As Long = 0, Optional ByVal W_SelectAreaBy As MagicWandSelectAreaMode = MagicWandSelectAreaMode.SelectArea_ByAutoDetectLayer,
                                    Optional ByVal W_SelectMethod As MagicWandSelectAreaMethod = MagicWandSelectAreaMethod.SelectArea_MethodNormal, Optional ByVal W_CloseHolesTreshHold As Integer = 0, Optional ByVal W_SelectOnlyContour As Boolean = False, Optional ByRef l_FillStyle As Cls2010Styles = Nothing, Optional ByVal W_OpacityLevel As Integer = 100, Optional ByVal W_DensityLevel As Integer = 100,
                                    Optional ByVal W_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional W_FillAsContinuesPattren As Boolean = False, Optional AddActionToHistory As Boolean = True)
        If l_FillStyle Is Nothing Then l_FillStyle = New Cls2010Styles(True)
        Dim MagicWand_Properties As MagicWandSelectionToolProperties
        MagicWand_Properties.WandMatchMode = W_MatchMode
        MagicWand_Properties.WandTolerance = W_Tolerance
        MagicWand_Properties.WandCloseHolesTreshHold = W_CloseHolesTreshHold
        MagicWand_Properties.WandSelectAreaBy = W_SelectAreaBy
        MagicWand_Properties.WandSelectMethod = W_SelectMethod

        MagicWand_Properties.WandAntiAlias = W_AntiAlias
        MagicWand_Properties.WandFeatherLevel = W_FeatherLevel
        MagicWand_Properties.WandSharpFeather = W_SharpFeather

        MagicWand_Properties.WandSelectContourOnly = W_SelectOnlyContour

        MagicWand_Properties.FillOpacity = W_OpacityLevel
        MagicWand_Properties.FillDensity = W_DensityLevel
        MagicWand_Properties.FillBlendMode = W_BlendMode
        MagicWand_Properties.FillAsContinuesPattren = W_FillAsContinuesPattren


        Dim l_ActionCommand As New ClsFloodFillActionCommand
        l_ActionCommand.SetActionCommand(MagicWand_Properties, WandHit_RealX, WandHit_RealY, l_FillStyle)
        FloodFillPaintArea(l_ActionCommand, AddActionToHistory)
        l_ActionCommand = Nothing
    End Sub
    ''' <summary>
    ''' Finds the region with the same search as the magic wand, using the command's fill style as
    ''' the object's style. It then gives the object its opacity, density and blend mode and draws
    ''' it onto the layer. History is handled only through DrawObjectDirectlyOnLayer, labelled
    ''' "Flood Fill".
    ''' </summary>
    Public Sub FloodFillPaintArea(ByRef l_ActionCommand As ClsFloodFillActionCommand, Optional AddSelectActionToHistory As Boolean = True)
        Dim W_MatchMode As MagiWandMatchMode = l_ActionCommand.MagicWand_Properties.WandMatchMode
        Dim W_Tolerance As Integer = l_ActionCommand.MagicWand_Properties.WandTolerance
        Dim W_CloseHolesTreshHold As Integer = l_ActionCommand.MagicWand_Properties.WandCloseHolesTreshHold
        Dim W_SelectAreaBy As MagicWandSelectAreaMode = l_ActionCommand.MagicWand_Properties.WandSelectAreaBy
        Dim W_SelectMethod As MagicWandSelectAreaMethod = l_ActionCommand.MagicWand_Properties.WandSelectMethod

        Dim W_AntiAlias As Integer = l_ActionCommand.MagicWand_Properties.WandAntiAlias
        Dim W_FeatherLevel As Integer = l_ActionCommand.MagicWand_Properties.WandFeatherLevel
        Dim W_SharpFeather As Long = l_ActionCommand.MagicWand_Properties.WandSharpFeather

        Dim W_SelectOnlyContour As Boolean = l_ActionCommand.MagicWand_Properties.WandSelectContourOnly

        Dim WandHit_RealX As Long = l_ActionCommand.WHit_RealX
        Dim WandHit_RealY As Long = l_ActionCommand.WHit_RealY
        Dim VectorObject As Cls2010VectorialObject
        Dim DetectedContainerLayerIndex As Long

        Dim l_Style As Cls2010Styles = l_ActionCommand.p_FloodFillFillStyle

        ' The search flag that the magic wand passes as True is here the inverse of
        ' FillAsContinuesPattren.
        If GetMagicWandOrFloodFillSelectArea(W_MatchMode, W_Tolerance, W_CloseHolesTreshHold, W_SelectAreaBy, W_SelectMethod,
                                     W_AntiAlias, W_FeatherLevel, W_SharpFeather,
                                     W_SelectOnlyContour, WandHit_RealX, WandHit_RealY, l_Style, VectorObject, Not l_ActionCommand.MagicWand_Properties.FillAsContinuesPattren, DetectedContainerLayerIndex) = False Then Exit Sub

        If VectorObject Is Nothing Then Exit Sub

        ' Set after the search, which builds only the region, and before rendering.
        VectorObject.FillOpacity = l_ActionCommand.MagicWand_Properties.FillOpacity
        VectorObject.Density = l_ActionCommand.MagicWand_Properties.FillDensity
        VectorObject.BlendMode = l_ActionCommand.MagicWand_Properties.FillBlendMode

        ' Rendering first fills the object's picture and mask buffers, and
        ' PicBfr_Width/PicBfr_Height give the size for the temporary bitmap.
        VectorObject.RenderObjectToInnerBuffers(VObj_RenderState.VObj_RenderOnly_Both, True)
        Dim tmpBitmap As Bitmap = New Bitmap(VectorObject.PicBfr_Width, VectorObject.PicBfr_Height, PixelFormat.Format24bppRgb)
        ' The fill style writes its mask over the whole temporary bitmap. BitBltBlueChLowValueFast
        ' then transfers it into the object's mask DC, so the style's mask reaches the object
        ' before it is drawn.
        l_ActionCommand.p_FloodFillFillStyle.SetPosStyler_Mask_To_Bitmap(tmpBitmap, 0, 0, tmpBitmap.Width, tmpBitmap.Height, False)
        MdlBitmapMemoryBltFunctions.BitBltBlueChLowValueFast(VectorObject.hDC_PicMsk, tmpBitmap)
        ' The temporary bitmap is needed only for that transfer and is disposed before drawing.
        tmpBitmap.Dispose()
        DrawObjectDirectlyOnLayer(VectorObject, AddSelectActionToHistory, "Flood Fill")

    End Sub

#End Region

End Class
