Imports System.Math
Imports System.Drawing.Drawing2D
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports vb = Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices


Partial Public Class CtlPPPImager


    Inherits System.Windows.Forms.UserControl

    'var object  which hold the active object which was recrated with rasterlayer or created with effects

    'In this circumstences the backgraund will be simply black

    'var that will "count" the number of the text over path objects


    ''' <summary>
    ''' One-shot tick: the timer turns itself off first. The editor is sized to the object's text
    ''' rectangle before SetRTFtext, so the text wraps the same way it will on the object. The
    ''' preview timer is started even with no active object; its own tick stops it again when
    ''' editing is not allowed.
    ''' </summary>
    Private Sub TimerRtfTextUpdate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRtfTextUpdate.Tick
        TimerRtfTextUpdate.Enabled = False
        If ActiveVObjRef IsNot Nothing Then

            If ActiveVObjRef.ObjectType = SelectionObjectType.type_RegularText Then
                If l_CtlRtfEditor.Width <> ActiveVObjRef.vRftText_DrawRectW Or _
                   l_CtlRtfEditor.Height <> ActiveVObjRef.vRftText_DrawRectH Then
                    l_CtlRtfEditor.Width = ActiveVObjRef.vRftText_DrawRectW
                    l_CtlRtfEditor.Height = ActiveVObjRef.vRftText_DrawRectH
                End If
                ShowRftTextCaret = True
                SetRTFtext(l_CtlRtfEditor.Rtf, True, True)
            End If
        End If
        TimerRtfTextPreview.Enabled = True
    End Sub

    ''' <summary>
    ''' Each tick flips ShowRftTextCaret, so the caret drawn in the preview blinks at the timer's
    ''' interval. When editing is no longer allowed, the object is redrawn once without the preview
    ''' and the timer stops itself.
    ''' </summary>
    Private Sub TimerRtfTextPreview_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRtfTextPreview.Tick
        If AllowTextEdit() Then

            ShowRftTextCaret = (Not ShowRftTextCaret)
            PreviewRtfTextChange(True)


        Else
            RefresfPartOfViewRect_RefreshObjectRect(ActiveVObjRef, True, 0)

            'Preview was stopped do to not acceptable conditions
            TimerRtfTextPreview.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Draws the editor's current RTF onto the view image as a preview, through a copy of the view
    ''' adapter so the shared ViewAdapter is not changed. Does nothing unless there is an active,
    ''' selected object and AllowTextEdit is true.
    ''' </summary>
    Private Sub PreviewRtfTextChange(ByVal PreviewSelectedTextOnly As Boolean)
        If ActiveVObjRef IsNot Nothing Then
            If AllowTextEdit() Then

                If ActiveVObjRef.Selected Then
                    If l_CtlRtfEditor.Width <> ActiveVObjRef.vRftText_DrawRectW Or _
                            l_CtlRtfEditor.Height <> ActiveVObjRef.vRftText_DrawRectH Then
                        l_CtlRtfEditor.Width = ActiveVObjRef.vRftText_DrawRectW
                        l_CtlRtfEditor.Height = ActiveVObjRef.vRftText_DrawRectH
                    End If

                    Dim CorrectedView As ClsViewAdapter
                    CorrectedView = New ClsViewAdapter
                    ViewAdapter.ClonViewAdapterTo(CorrectedView)

                    With ActiveVObjRef
                        ' Size, position and angle are saved here and written back after
                        ' rendering. The preview then leaves the object's geometry as it was, but
                        ' RtfText keeps the new editor content.
                        Dim PrevWidth As Double = .Width
                        Dim PrevHeight As Double = .Height

                        Dim PrevX As Double = .x1
                        Dim PrevY As Double = .y1
                        Dim PrevA As Double = .Angle

                        CorrectedView.RealX = .xCenter
                        CorrectedView.RealY = .yCenter
                        CorrectedView.RealWidth = .Width
                        CorrectedView.RealHeight = .Height

                        CorrectedView.ViewX = CorrectedView.ViewX - ViewAdapter.ViewX
                        CorrectedView.ViewY = CorrectedView.ViewY - ViewAdapter.ViewY
                        ' The picture box is hidden while its image is being redrawn and shown
                        ' again after both branches.
                        PicImgV.Visible = False

                        ' With PreviewSelectedTextOnly, the object stays visible during the
                        ' refresh and the editor and caret are passed to the renderer. Otherwise
                        ' the object is hidden for the refresh, so only what lies under it is
                        ' redrawn, and it is previewed without editor or caret.
                        If PreviewSelectedTextOnly Then
                            RefresfPartOfViewRect_RefreshObjectRect(ActiveVObjRef, False, 0)

                            .RtfText = l_CtlRtfEditor.Rtf

                            .RenderObjectPreivewSemiTransToHDC(PicImgV.Image, CorrectedView.ViewX, CorrectedView.ViewY, _
                                                                CorrectedView.Zoom, 200, Nothing, l_CtlRtfEditor, ShowRftTextCaret)


                        Else
                            Dim PrevVisiblity As Boolean = .Visible
                            .Visible = False
                            RefresfPartOfViewRect_RefreshObjectRect(ActiveVObjRef, False, 0)

                            .RtfText = l_CtlRtfEditor.Rtf

                            .RenderObjectPreivewSemiTransToHDC(PicImgV.Image, CorrectedView.ViewX, CorrectedView.ViewY, _
                                                                CorrectedView.Zoom, 200, Nothing, Nothing, False)


                            .Visible = PrevVisiblity
                        End If
                        PicImgV.Visible = True

                        .Width = PrevWidth
                        .Height = PrevHeight

                        .x1 = PrevX
                        .y1 = PrevY

                        .Angle = PrevA
                    End With
                End If
            End If

        End If
    End Sub


    ''' <summary>
    ''' One-shot tick. Selecting everything makes the font assignment below apply to the whole
    ''' content. An empty editor gets Arial 32, so the first typed text uses that font.
    ''' </summary>
    Private Sub TimerRTFTextStartUp_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRTFTextStartUp.Tick
        TimerRTFTextStartUp.Enabled = False

        l_CtlRtfEditor.SelectAll()

        If l_CtlRtfEditor.Text = "" Then

            l_CtlRtfEditor.SelectionFont = New Drawing.Font("Arial", 32)
        End If

    End Sub

    ''' <summary>
    ''' ''This procudure will draw a vectorial Text over path 
    ''' </summary>
    Public Sub DrawVectorialTextOverPath(ByRef TextOverPathProperties As Cls2010VectorialObject, _
                                            ByVal x1 As Integer, ByVal y1 As Integer, ByVal Wi As Integer, _
                                            ByVal He As Integer, ByRef FillStyle As Cls2010Styles)
        ' Builds a new text-over-path object from the drag rectangle, clamps it to the active
        ' frame and adds it to the image with history.
        Dim LocHourGlass As New ClsHourGlass

        Dim VObjRef As New Cls2010VectorialObject(False)

        'First check if the points are <0, because in case it is not we will tread them as a zero value
        'in any case the height and width of the object when create can be neg (0-n)
        If Abs(Wi) < 8 Then 'Else

            Wi = LimitValue(0.8 * ActiveFrameWidthPx, 100, 400)
            x1 = x1 - Wi / 2


        ElseIf Wi < 0 Then
            Wi = Abs(Wi)
            x1 = x1 - Wi
        End If

        If Abs(He) < 8 Then
            He = LimitValue(0.8 * ActiveFrameHeightPx, 100, 400)
            y1 = y1 - He / 2

        ElseIf He < 0 Then
            He = Abs(He)
            y1 = y1 - He
        End If

        ' The origin is first clamped into the frame, and then the size is cut so the rectangle
        ' ends at the frame edge.
        If x1 < 0 Then
            x1 = 0
        End If
        If y1 < 0 Then
            y1 = 0
        End If

        If x1 > ActiveFrameWidthPx Then
            x1 = ActiveFrameWidthPx
        End If

        If y1 > ActiveFrameHeightPx Then
            y1 = ActiveFrameHeightPx
        End If

        If x1 + Wi > ActiveFrameWidthPx Then
            Wi = ActiveFrameWidthPx - x1
        End If
        If y1 + He > ActiveFrameHeightPx Then
            He = ActiveFrameHeightPx - y1
        End If

        ' The 16 px minimum is applied after clipping. A rectangle starting at the right or bottom
        ' edge therefore ends 16 px past the frame. For example, x1 equal to the frame width gives
        ' Wi 0, then 16.
        If Wi < 16 Then
            Wi = 16
        End If

        If He < 16 Then
            He = 16
        End If

        'If You Got to this point then the rectangle points are grater then [1,1]
        DrawenTextOverPathObjCounter = DrawenTextOverPathObjCounter + 1
        ' The counter only ever increases in this code, so the first object is named "Misc Text
        ' 1".
        VObjRef.ObjectName = "Misc Text " & DrawenTextOverPathObjCounter

        ' Clones run in order and later ones overwrite earlier ones, so values from DrawnObjPrev
        ' win over those from TextOverPathProperties. The fill style is written into the caller's
        ' properties object, not into VObjRef.
        TextOverPathProperties.CloneTo(VObjRef, True, True, True, True)
        FillStyle.CloneStyleTo(TextOverPathProperties.FillStyle)

        'The variables Wi and Hi are forced to be biger then zero from the calling procdure
        'So you can take it that they are none zero

        'Setup object Boundries

        'Clone all posible store varibales to the new object   

        'But keep the current object x,y cord's
        DrawnObjPrev.CloneTo(VObjRef, True, True, True, True)

        If FillStyle.PosStyle_RelatedEffectsBuffer_Enabled Then

            If FillStyle.PosStyle_RelatedEffectsBuffer IsNot Nothing Then
                FillStyle.PosStyle_RelatedEffectsBuffer.CloneTo(VObjRef.VObjEffects, True)
            End If

        End If


        ' Position and size are set after all clones, so no cloned value can replace the rectangle
        ' computed above. The size comes first: x1 and y1 place the centre by the current size, and
        ' the cloned one is the preview's, negative when the path was dragged upward or leftward.
        VObjRef.Width = Wi
        VObjRef.Height = He

        VObjRef.x1 = x1
        VObjRef.y1 = y1

        VObjRef.BlendMode = TextOverPathProperties.BlendMode
        VObjRef.SharpFeather = TextOverPathProperties.SharpFeather


        ' Inner buffers are rendered before the object is added, so it can be drawn as soon as it
        ' is in the image.
        VObjRef.RenderObjectToInnerBuffers(VObj_RenderState.RenderState_Design, True, Nothing, False, False, False)

        Me.AddObjectToImage(VObjRef, True, "Draw Shape", True, -1)

    End Sub


    Public Sub EnableTextOverPathEdit()
        'Enable the text flow over path test editor 
        FrmTextOverPathEditor.HookToPPPImg(Me)

    End Sub

    Public Sub DisableTextOverPathEdit()
        FrmTextOverPathEditor.ReleasePPPImg()

    End Sub

    ''' <summary>
    ''' Previews a new path text on the selected text-over-path object without changing its
    ''' geometry. The real update is left to TimerTextOverPathUpdate.
    ''' </summary>
    Public Sub PreviewTextOverPathChange(ByVal PathText As String)

        If ActiveVObjRef IsNot Nothing Then

            If ActiveVObjRef.ObjectType = SelectionObjectType.type_TextOverPath Then


                If ActiveVObjRef.Selected Then


                    Dim CorrectedView As ClsViewAdapter
                    CorrectedView = New ClsViewAdapter
                    ViewAdapter.ClonViewAdapterTo(CorrectedView)

                    With ActiveVObjRef
                        Dim PrevWidth As Double = .Width
                        Dim PrevHeight As Double = .Height

                        Dim PrevX As Double = .x1
                        Dim PrevY As Double = .y1
                        Dim PrevA As Double = .Angle

                        CorrectedView.RealX = .xCenter
                        CorrectedView.RealY = .yCenter
                        CorrectedView.RealWidth = .Width
                        CorrectedView.RealHeight = .Height

                        CorrectedView.ViewX = CorrectedView.ViewX - ViewAdapter.ViewX
                        CorrectedView.ViewY = CorrectedView.ViewY - ViewAdapter.ViewY
                        PicImgV.Visible = False


                        ' The object is hidden during the refresh so the area under it is redrawn
                        ' clean, and the preview is then painted over it.
                        Dim PrevVisible As Boolean = .Visible
                        .Visible = False
                        RefresfPartOfViewRect_RefreshObjectRect(ActiveVObjRef, False, 0)

                        .TextPath = PathText

                        .RenderObjectPreivewSemiTransToHDC(PicImgV.Image, CorrectedView.ViewX, CorrectedView.ViewY, _
                                                            CorrectedView.Zoom, 200, Nothing, Nothing, False)


                        .Visible = PrevVisible

                        PicImgV.Visible = True

                        .Width = PrevWidth
                        .Height = PrevHeight

                        .x1 = PrevX
                        .y1 = PrevY

                        .Angle = PrevA

                        'Restart the timer
                        TimerTextOverPathUpdate.Enabled = False
                        ' Turning the timer off and on restarts its interval. Rapid edits
                        ' therefore keep postponing the tick, and the costly update runs once,
                        ' after input pauses.
                        TimerTextOverPathUpdate.Enabled = True

                    End With
                End If
            End If

        End If
    End Sub

    'The text over path object will be updated via the timer event
    'We will conctol the update rate of the text object when it mobe by the angle
    Private Sub TimerTextOverPathUpdate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerTextOverPathUpdate.Tick

        ' One-shot tick. It applies the previewed TextPath through the property setter, which
        ' re-renders the object and records history.
        TimerTextOverPathUpdate.Enabled = False
        If ActiveVObjRef IsNot Nothing Then

            If ActiveVObjRef.ObjectType = SelectionObjectType.type_TextOverPath Then
                SetObjectTextOverPathProperties(TextOverPathObjectPropertyName.PathTextChange, ActiveVObjRef.TextPath, 0, True, True)
            End If
        End If
    End Sub


    'Craete the final text object
    'The Rendering section is done the final rendering of the object must be 
    'Same as the Design prebiew. In any case some little differences can be accure
    'Due to transfer from 2D matrix to 1D matrix (Memorey sawp to Phhtyscal ram)
    Public Sub SetObjectTextOverPathProperties(ByRef l_Vobj As Cls2010VectorialObject, ByVal PropertyToChange As TextOverPathObjectPropertyName, _
                                               ByVal NewPropertyValue1 As String, ByVal NewPropertyValue2 As Long, _
                                               Optional ByVal RefreshView As Boolean = True)

        ' Objects that are not text-over-path are left untouched. The bounds are read before the
        ' change, so the refresh covers both the old and the new extent of the object.
        If l_Vobj.ObjectType = SelectionObjectType.type_TextOverPath Then

            Dim PrevBoundries As Rectangle
            PrevBoundries = l_Vobj.Get_bmScreenRect()

            Dim TempFont As MdlDeclare1.StdFont

            ' The font is copied out, edited and always written back below, even for properties
            ' that are not font settings.
            TempFont = l_Vobj.FontTextOverPath

            Select Case PropertyToChange

                Case TextOverPathObjectPropertyName.PathTextChange

                    l_Vobj.TextPath = NewPropertyValue1

                Case TextOverPathObjectPropertyName.PathTextShapeChanged
                    l_Vobj.TextOverPath_Path = NewPropertyValue2

                Case TextOverPathObjectPropertyName.PathTextBold
                    ' For the style flags, only the value 1 sets the flag; any other value clears
                    ' it.
                    If NewPropertyValue2 = 1 Then 'Set 
                        TempFont.Style = TempFont.Style Or FontStyle.Bold 'make it Bold
                    Else 'Release Bold
                        TempFont.Style = TempFont.Style And (Not (FontStyle.Bold)) 'Release Bold
                    End If

                Case TextOverPathObjectPropertyName.PathTextItalic
                    If NewPropertyValue2 = 1 Then 'SET 
                        TempFont.Style = TempFont.Style Or FontStyle.Italic 'make it Italic
                    Else
                        TempFont.Style = TempFont.Style And (Not FontStyle.Italic) 'Release Italic
                    End If

                Case TextOverPathObjectPropertyName.PathTextUnderLine
                    If NewPropertyValue2 = 1 Then
                        TempFont.Style = TempFont.Style Or FontStyle.Underline 'SET
                    Else
                        TempFont.Style = TempFont.Style And (Not FontStyle.Underline) 'Release UnderLine
                    End If

                Case TextOverPathObjectPropertyName.PathTextStrikeout
                    If NewPropertyValue2 = 1 Then
                        TempFont.Style = TempFont.Style Or FontStyle.Strikeout 'Set Out Line
                    Else
                        TempFont.Style = TempFont.Style And (Not FontStyle.Strikeout) 'Release Out 
                    End If


                Case TextOverPathObjectPropertyName.PathFontFamilyName  ' new
                    TempFont.Name = New FontFamily(NewPropertyValue1)

                Case TextOverPathObjectPropertyName.PathFontSize  ' new
                    TempFont.Size = NewPropertyValue2

                Case TextOverPathObjectPropertyName.PathInsetPre
                    l_Vobj.PathInsetPre = NewPropertyValue2

                Case TextOverPathObjectPropertyName.PathTensPre
                    l_Vobj.PathTensPre = NewPropertyValue2

                Case TextOverPathObjectPropertyName.PathTextAntiAliasOFF
                    l_Vobj.AntiAlias = 0

                Case TextOverPathObjectPropertyName.PathTextAntiAliasON
                    l_Vobj.AntiAlias = 1

            End Select

            l_Vobj.FontTextOverPath = TempFont

            'Now regenerate all needed data into the inner buffers
            l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.RenderState_Design, True, Nothing, False, False, False)


            If RefreshView Then
                Dim CurCoatchedObjBoundBox As Rectangle
                CurCoatchedObjBoundBox = l_Vobj.Get_bmScreenRect()

                Dim TotalRect As Rectangle

                TotalRect = GetTotalRect(PrevBoundries, CurCoatchedObjBoundBox, AdditionalFrameBorderToRefresh)

                'Refresh all the rectangle points insomuch that 
                'there is any object visible to this bound rectangle points
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRect), False, 0)
            End If

        End If

    End Sub

    ''This is an overriding function that will
    ''Be Called when no object are selected!!!
    Public Function SetObjectTextOverPathProperties(ByVal PropertyToChange As TextOverPathObjectPropertyName, _
                                                            ByVal NewPropertyValue1 As String, ByVal NewPropertyValue2 As Long, _
                                                            Optional ByVal RefreshView As Boolean = True, _
                                                            Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        'Pay  attention this functon will be envolved when no selected objects
        'Are participating in the action!!!!


        Dim PerObjHourGlass As New ClsHourGlass
        ' Wraps the change in an action command so the same command can be stored in the undo
        ' history by the overload below.
        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand()

        l_ActionCommand.SetActionCommand(CType(PropertyToChange, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType), NewPropertyValue1, NewPropertyValue2)

        'Change shape Properties
        SetObjectTextOverPathProperties = SetObjectTextOverPathProperties(l_ActionCommand, RefreshView, AddChangeToHistory)

        l_ActionCommand = Nothing


    End Function

    ''' <summary>
    ''' Applies one action command to every selected object, or to the frame's active object when
    ''' nothing is selected. The history entry of type B is added before the change and the entry of
    ''' type A, carrying the command, after it. Always returns True.
    ''' </summary>
    Public Function SetObjectTextOverPathProperties(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, _
                                                        Optional ByVal RefreshView As Boolean = True, _
                                                        Optional ByVal AddChangeToHistory As Boolean = True) As Boolean

        Dim ObjectIndex As Integer ' In case of selected objects
        Dim l_Object As Cls2010VectorialObject
        Dim FirstProccessed As Boolean
        Dim TotalRect As Rectangle
        Dim CurPropertyType As ShapeObjectProperyName
        Dim PropertyValue1 As String
        Dim PropertyValue2 As Integer

        CurPropertyType = l_ActionCommand.PropertyChangeType
        PropertyValue1 = l_ActionCommand.PropertyChangeParms
        PropertyValue2 = l_ActionCommand.PropertyChangeParms2


        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Text(s) Property Change", Nothing, False)
        End If

        'In This Point the rectangle buniaryes will store the summary rectangle that will 
        'Be the target for the renderer to refresh when all the effects are applied
        If ObjectSelected Then
            'Setup the summary buondires rectangle to null position
            'The first time that will be stored will be the basic boundries rectangle

            ObjectIndex = 0
            Do While GetNextSelectedObject(ObjectIndex, l_Object) = True

                ' Each object is changed with RefreshView False; a single refresh of the union of
                ' their new bounds follows the loop.
                SetObjectTextOverPathProperties(l_Object, PropertyToChange:=CurPropertyType, NewPropertyValue1:=PropertyValue1, NewPropertyValue2:=PropertyValue2, RefreshView:=False)
                'Get the current boundries into the buffer rectangle
                If FirstProccessed = False Then
                    FirstProccessed = True

                    TotalRect = l_Object.Get_bmScreenRect()

                Else
                    'Get the updated boundries into the recangle buffer (Global activ_Rounded_ObjectBoundries)
                    TotalRect = GetTotalRect(TotalRect, l_Object.Get_bmScreenRect(), AdditionalFrameBorderToRefresh)

                End If

            Loop

            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    RefresfALLViewRect(False, True, False, 1)
                Else

                    ' The old view image is disposed and replaced by a clone of the clean buffer,
                    ' and only the changed rectangle is rendered on it.
                    If Me.PicImgV.Image IsNot Nothing Then
                        Me.PicImgV.Image.Dispose()
                    End If

                    Me.PicImgV.Image = Nothing

                    Me.PicImgV.Image = PicImgV_Image_Buffer.Clone

                    RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalRect), False, 0)
                End If

            End If
        Else

            'The object ned to be Rasterized
            SetObjectTextOverPathProperties(PPPImgActiveFrame_ActiveObject, PropertyToChange:=CurPropertyType, NewPropertyValue1:=PropertyValue1, NewPropertyValue2:=PropertyValue2, RefreshView:=RefreshView)

        End If

        If AddChangeToHistory Then
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Text(s) Property Change", l_ActionCommand, False)
        End If

        Return True
    End Function


    ''' <summary>
    ''' Turns the selected objects, or the active object, into raster data before painting. It
    ''' raises ActiveObjectMaskChanged even when history is not recorded.
    ''' </summary>
    Private Function RasterizeObjectsBeforePaint(Optional ByVal AddEffectActionToHistory As Boolean = True) As Boolean

        If AddEffectActionToHistory Then
            Dim PerObjHourGlass As New ClsHourGlass

            AddActionToHistory(HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B, "Rasterize Layers\Objects", Nothing, False)
        End If

        ' GetSelectedObjectsCount is checked because the selection can be empty here; the active
        ' object is then rasterized instead.
        If SelectedObjectsContainsVectorialObjects Then
            If GetSelectedObjectsCount() > 0 Then
                RasterizeSelectedObjects(True, False)
            Else
                RasterizeObject(ActiveVObjRef, True, False)
            End If

        Else
            RasterizeObject(ActiveVObjRef, True, False)

        End If

        If AddEffectActionToHistory Then
            If AddEffectActionToHistory Then
                AddActionToHistory(HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_A, "Rasterize Layers\Objects", Nothing, False)

            End If
        End If
        RaiseEvent ActiveObjectMaskChanged()

    End Function


    ''' <summary>
    ''' Returns True as soon as one selected object needs rasterizing, and False for an empty
    ''' selection. With no selection, the frame's active object decides.
    ''' </summary>
    Private Function DoesObjectNeedToBeRaserizeBeforePaint() As Boolean
        Dim ObjectIndex As Integer ' In case of selected objects
        Dim CurObject As Cls2010VectorialObject

        Dim ObjDoesNeedRaserize As Boolean = False

        If ObjectSelected Then
            ObjectIndex = 0
            Do While GetNextSelectedObject(ObjectIndex, CurObject)


                ObjDoesNeedRaserize = CurObject.ObjectNeedRasterizeBeforeRasterChange
                If ObjDoesNeedRaserize Then
                    Exit Do
                End If
            Loop

        Else
            ObjDoesNeedRaserize = PPPImgActiveFrame_ActiveObject.ObjectNeedRasterizeBeforeRasterChange

        End If

        Return ObjDoesNeedRaserize


    End Function

    ''' <summary>
    ''' Paints a stroke from the last brush point to the current one as evenly spaced dabs,
    ''' ContinuesStrokesInterval pixels apart.
    ''' </summary>
    Private Sub PaintBrushPreformPaintStrokes(ByRef BrushPic As Bitmap, ByRef BrushMsk As Bitmap _
                                    , ByVal BrushRealX As Integer, ByVal BrushRealY As Integer _
                                    , ByVal BrushLastRealX As Integer, ByVal BrushLastRealY As Integer _
                                    , Optional ByVal BrushBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal _
                                    , Optional ByVal PointMustBeOnMaskVisibleValue As Boolean = True _
                                    , Optional ByVal EraserMode As ErasingMode = ErasingMode.None _
                                    , Optional ByVal MultipleLayersCopyMode As Boolean = False _
                                    , Optional ByVal RefreshView As Boolean = False _
                                    , Optional ByVal BrushOpacity As Long = 100 _
                                    , Optional ByRef l_TextureBrush As TextureBrush = Nothing _
                                    , Optional ByVal ContinuesStrokesInterval As Integer = 6)
        'When the This pocedured will be called that works on only one "Point"
        'we have to find all the points in the line between the hg and the last
        'the bthod and the last
        Dim k As Integer
        'To Increase the perforamce we will sue here integre var to represebt the intresction val between
        'the to cords
        Dim StepXDec As Double
        Dim StepYDec As Double
        Dim CurRealX As Double
        Dim CurRealY As Double

        Dim StrokesDistance As Double
        Dim DesityVal As Integer

        'Point must be tested if it is a visible point for the mask in 1 teimes only
        'either first point or more then 3 follow up points
        If BrushRealX = BrushLastRealX And BrushRealY = BrushLastRealY Then

            PaintBrushPreformPaintStroke(BrushPic:=BrushPic, BrushMsk:=BrushMsk _
                                            , BrushRealX:=BrushRealX, BrushRealY:=BrushRealY _
                                            , BrushBlendMode:=BrushBlendMode _
                                            , PointMustBeOnMaskVisibleValue:=PointMustBeOnMaskVisibleValue _
                                            , EraserMode:=EraserMode _
                                            , MultipleLayersCopyMode:=MultipleLayersCopyMode _
                                            , RefreshView:=RefreshView _
                                            , BrushOpacity:=BrushOpacity _
                                            , l_TextureBrush:=l_TextureBrush)
            'points must be refreshed here

            Exit Sub
        Else

            CurRealX = BrushLastRealX
            CurRealY = BrushLastRealY

            StrokesDistance = Sqrt((BrushRealX - BrushLastRealX) ^ 2 + (BrushRealY - BrushLastRealY) ^ 2)
            ' A move no longer than one interval gets a single dab at the current point.
            If StrokesDistance <= ContinuesStrokesInterval Then
                'Points must be refreshed here
                PaintBrushPreformPaintStroke(BrushPic:=BrushPic, BrushMsk:=BrushMsk _
                                            , BrushRealX:=BrushRealX, BrushRealY:=BrushRealY _
                                            , BrushBlendMode:=BrushBlendMode _
                                            , PointMustBeOnMaskVisibleValue:=PointMustBeOnMaskVisibleValue _
                                            , EraserMode:=EraserMode _
                                            , MultipleLayersCopyMode:=MultipleLayersCopyMode _
                                            , RefreshView:=RefreshView _
                                            , BrushOpacity:=BrushOpacity _
                                            , l_TextureBrush:=l_TextureBrush)


                Exit Sub
            End If
            ' The step values form a unit direction vector. For example, from (0,0) to (30,40) the
            ' distance is 50, the steps are 0.6 and 0.8, and each dab moves 3.6 and 4.8 px.
            StepXDec = (BrushRealX - BrushLastRealX) / StrokesDistance
            StepYDec = (BrushRealY - BrushLastRealY) / StrokesDistance

            ' The Double distance is rounded when stored in an Integer. The loop step comes from
            ' ContinuesStrokesInterval, so it must be above zero for k to advance. With distance
            ' 20 and interval 6, dabs fall at 0, 6, 12 and 18 px from the last point.
            DesityVal = StrokesDistance

            'Now Paint through all points 
            For k = 0 To DesityVal Step (ContinuesStrokesInterval) 'Careful different faom form "For K = 0 to Desity Step(1)"
                PaintBrushPreformPaintStroke(BrushPic:=BrushPic, BrushMsk:=BrushMsk _
                                             , BrushRealX:=CurRealX, BrushRealY:=CurRealY _
                                             , BrushBlendMode:=BrushBlendMode _
                                             , PointMustBeOnMaskVisibleValue:=PointMustBeOnMaskVisibleValue _
                                             , EraserMode:=EraserMode _
                                             , MultipleLayersCopyMode:=MultipleLayersCopyMode _
                                             , RefreshView:=False _
                                             , BrushOpacity:=BrushOpacity _
                                             , l_TextureBrush:=l_TextureBrush)

                ' Positions accumulate in Double so fractional steps do not drift. They are
                ' rounded only when passed to the Integer parameters of the single-dab call.
                CurRealX = CurRealX + (ContinuesStrokesInterval) * StepXDec
                CurRealY = CurRealY + (ContinuesStrokesInterval) * StepYDec
            Next k

            ' The dabs inside the loop skip refreshing, so the view is refreshed once per stroke.
            If RefreshView Then
                RefresfALLViewRect(False, True, False, 1)
                PicImgV.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same interpolation as the overload above, but every dab goes to the given object. There are
    ''' no mask-visibility or multi-layer options. The points are the dabs' top-left corners.
    ''' </summary>
    Private Sub PaintBrushPreformPaintStrokes(ByRef l_VObj As Cls2010VectorialObject, ByRef BrushPic As Bitmap, ByRef BrushMsk As Bitmap _
                                    , ByVal BrushRealX As Integer, ByVal BrushRealY As Integer _
                                    , ByVal BrushLastRealX As Integer, ByVal BrushLastRealY As Integer _
                                    , Optional ByVal BrushBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal _
                                    , Optional ByVal EraserMode As ErasingMode = ErasingMode.None _
                                    , Optional ByVal RefreshView As Boolean = False _
                                    , Optional ByVal BrushOpacity As Long = 100 _
                                    , Optional ByRef l_TextureBrush As TextureBrush = Nothing _
                                    , Optional ByVal ContinuesStrokesInterval As Integer = 6)


        'When the This pocedured will be called that works on only one "Point"
        'we have to find all the points in the line between the hg and the last
        'the bthod and the last
        Dim k As Integer
        'To Increase the perforamce we will sue here integre var to represebt the intresction val between
        'the to cords
        Dim StepXDec As Double
        Dim StepYDec As Double
        Dim CurRealX As Double
        Dim CurRealY As Double

        Dim StrokesDistance As Double
        Dim DesityVal As Integer

        'Point must be tested if it is a visible point for the mask in 1 teimes only
        'either first point or more then 3 follow up points
        If BrushRealX = BrushLastRealX And BrushRealY = BrushLastRealY Then

            PaintBrushPreformPaintStroke(l_VObj, BrushPic, BrushMsk, BrushRealX, BrushRealY _
                                            , BrushBlendMode, EraserMode _
                                            , RefreshView, BrushOpacity, l_TextureBrush)


            Exit Sub
        Else

            CurRealX = BrushLastRealX
            CurRealY = BrushLastRealY

            StrokesDistance = Sqrt((BrushRealX - BrushLastRealX) ^ 2 + (BrushRealY - BrushLastRealY) ^ 2)
            If StrokesDistance <= ContinuesStrokesInterval Then
                'Points must be refreshed here
                PaintBrushPreformPaintStroke(l_VObj, BrushPic, BrushMsk, BrushRealX, BrushRealY _
                                            , BrushBlendMode, EraserMode _
                                            , RefreshView, BrushOpacity, l_TextureBrush)

                Exit Sub
            End If
            StepXDec = (BrushRealX - BrushLastRealX) / StrokesDistance
            StepYDec = (BrushRealY - BrushLastRealY) / StrokesDistance

            ' Same rounding and spacing as the other overload: distance 20 with interval 6 paints
            ' at 0, 6, 12 and 18 px.
            DesityVal = StrokesDistance

            'Now Paint through all points 
            For k = 0 To DesityVal Step (ContinuesStrokesInterval) 'Careful different faom form "For K = 0 to Desity Step(1)"
                PaintBrushPreformPaintStroke(l_VObj, BrushPic, BrushMsk, CurRealX, CurRealY _
                                            , BrushBlendMode, EraserMode _
                                            , False, BrushOpacity, l_TextureBrush)


                CurRealX = CurRealX + (ContinuesStrokesInterval) * StepXDec
                CurRealY = CurRealY + (ContinuesStrokesInterval) * StepYDec
            Next k


            If RefreshView Then
                If RefreshView Then
                    RefresfALLViewRect(False, True, False, 1)
                    PicImgV.Refresh()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' Paints one dab centred on the brush point, onto the selected layers, the topmost layer under
    ''' the point, or the active object.
    ''' </summary>
    Private Sub PaintBrushPreformPaintStroke(ByRef BrushPic As Bitmap, ByRef BrushMsk As Bitmap _
                                    , ByVal BrushRealX As Integer, ByVal BrushRealY As Integer _
                                    , Optional ByVal BrushBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal _
                                    , Optional ByVal PointMustBeOnMaskVisibleValue As Boolean = True _
                                    , Optional ByVal EraserMode As ErasingMode = ErasingMode.None _
                                    , Optional ByVal MultipleLayersCopyMode As Boolean = False _
                                    , Optional ByVal RefreshView As Boolean = False _
                                    , Optional ByVal BrushOpacity As Long = 100 _
                                    , Optional ByRef l_TextureBrush As TextureBrush = Nothing)


        Dim ObjectIndex As Integer ' In case of selected objects
        Dim CurObject As Cls2010VectorialObject

        Dim TargetObject As Cls2010VectorialObject

        Dim TopMostVObjOnThatPoint As Integer

        Dim BoundsRect As Rectangle

        ' Erasing never requires the point to be on a visible part of the mask.
        If EraserMode <> ErasingMode.None Then
            PointMustBeOnMaskVisibleValue = False
        End If

        ' A brush mask is always required. A brush picture is required only when painting, since
        ' the eraser works without one.
        If (EraserMode = ErasingMode.None And BrushPic Is Nothing) Or BrushMsk Is Nothing Then
            'Optimze to proper req mode
            Exit Sub
        End If

        If BrushMsk IsNot Nothing Then

            Dim l_PaintBrush As ClsPaintBrush

            If EraserMode = ErasingMode.None Then

                l_PaintBrush = BrushVObj

            Else
                l_PaintBrush = EraserVObj

            End If


            If l_PaintBrush IsNot Nothing Then

                If l_PaintBrush.PatternPaint Then
                    If (CtlBrushPicBfr IsNot Nothing) Then
                        If l_PaintBrush.CanavasGdiPpattenrBrush IsNot Nothing Then
                            ' The pattern is offset by the negative brush position before filling
                            ' the buffer, so the buffer holds the part of the pattern at that
                            ' canvas position.
                            l_PaintBrush.TranslatePatternBrush(-BrushRealX, -BrushRealY)


                            Dim l_Graphics As Graphics = Graphics.FromImage(CtlBrushPicBfr)

                            l_Graphics.FillRectangle(l_PaintBrush.CanavasGdiPpattenrBrush, 0, 0, CtlBrushPicBfr.Width, CtlBrushPicBfr.Height)
                            l_Graphics.Dispose()

                        End If
                    End If
                End If


                If l_PaintBrush.RenderCanvasTexture Then

                    l_PaintBrush.TranslateTextureBrush(-BrushRealX, -BrushRealY)

                End If
            End If

            'Now bring the brush pic to the area

            'For the Multi Layer Option We must search for all visible object on that point and copy this points to the target of things
            Dim LeftX As Integer = BrushRealX - Round(BrushMsk.Width / 2)
            ' Together with LeftX, this puts the mask's top-left corner so the mask is centred on
            ' the brush point. Math.Round rounds halves to even: a mask 21 px wide at x 100 gives
            ' Round(10.5) = 10, so LeftX is 90.
            Dim TopY As Integer = BrushRealY - Round(BrushMsk.Height / 2)


            ' In multi-layer mode every selected layer receives the same dab at the same corner.
            ' The layers are refreshed together through the union of their bounds.
            If MultipleLayersCopyMode Then
                If ObjectSelected Then
                    ObjectIndex = 0

                    Dim FirstIterationProccessed As Boolean

                    Do While GetNextSelectedObject(ObjectIndex, CurObject)

                        'Proccess each layer as it is selected for the EraselayerMode 
                        PaintBrushPreformPaintStroke(CurObject, BrushPic _
                                                      , BrushMsk, LeftX, TopY, BrushBlendMode, EraserMode _
                                                      , False, BrushOpacity, l_TextureBrush)

                        If FirstIterationProccessed = False Then
                            FirstIterationProccessed = True
                            BoundsRect = CurObject.Get_bmScreenRect
                        Else
                            BoundsRect = GetTotalRect(BoundsRect, CurObject.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                        End If


                    Loop

                    'All layers where Inited now refresh the view
                    If l_CommonActionsFullViewRefreshMode Then
                        RefresfALLViewRect(False, True, False, 1)
                    Else
                        'Simply Clear the backgraund without redering the active layer 
                        If Me.PicImgV.Image IsNot Nothing Then
                            Me.PicImgV.Image.Dispose()
                        End If

                        Me.PicImgV.Image = Nothing

                        Me.PicImgV.Image = PicImgV_Image_Buffer.Clone

                        RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(BoundsRect), False, 0)

                    End If

                Else
                    'Set The current active object as a target on this "point"
                    PaintBrushPreformPaintStroke(PPPImgActiveFrame_ActiveObject, BrushPic, BrushMsk, LeftX, TopY _
                                                  , BrushBlendMode, EraserMode _
                                                  , False, BrushOpacity, l_TextureBrush)

                End If

            Else


                'Find the top most object that is truly "On" the requested point 
                TopMostVObjOnThatPoint = Get_TOPMOST_SelectedObjectIndex_ViaRealCoards_WithMackLockMode(BrushRealX, BrushRealY)

                ' An index of zero or below means no selected layer was found at the point.
                If TopMostVObjOnThatPoint > 0 Then
                    TargetObject = PPPImgActiveFrame.GetLayerRef(TopMostVObjOnThatPoint)

                Else

                    If GetIfPointIsOverActiveObject_ViaRealCoards(BrushRealX, BrushRealY, False) Then

                        TargetObject = ActiveVObjRef

                    Else

                        'In this state the point is out of the active layer obj 
                        'with another words the point is still in the bounday of the active layer
                        'anfd we let the user to write on the layer 
                        If (BrushRealX + BrushMsk.Width / 2) >= ActiveVObjRef.bmScreenLeft And _
                                (BrushRealX - BrushMsk.Width / 2) <= ActiveVObjRef.bmScreenRight And _
                                (BrushRealY + BrushMsk.Height / 2) >= ActiveVObjRef.bmScreenTop And _
                                (BrushRealY - BrushMsk.Height / 2) <= ActiveVObjRef.bmScreenBottom Then


                            TargetObject = ActiveVObjRef


                        Else
                            Exit Sub

                        End If
                    End If
                End If

                PaintBrushPreformPaintStroke(TargetObject, BrushPic, BrushMsk, LeftX, TopY _
                                              , BrushBlendMode, EraserMode _
                                              , False, BrushOpacity, l_TextureBrush)

            End If

            ' Callers that paint many dabs pass False and refresh once after the stroke.
            If RefreshView Then
                RefresfALLViewRect(False, True, False, 1)
                PicImgV.Refresh()
            End If

        End If

    End Sub


End Class
