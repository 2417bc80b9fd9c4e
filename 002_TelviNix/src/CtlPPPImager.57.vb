' Saves and restores undo-history scripts for the image control. It also creates rich-text vector
' objects and sends font changes to the embedded rich text editor. GetAdjustCropScript and
' GetLayersOrderScript write state as name/value text, using the history splitters. The Restore
' methods parse that text with PharsePPP_INFO_STRING and reapply it to PPPImgActiveFrame, finding
' layers and groups by inner key rather than position. Text property changes record a history
' entry before and after the edit, so the batch can be undone. Font formatting changes reach the
' edited text object through the same TextChanged handler that typed text uses.
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports TelviNix.ClsTrnsIManager
Imports TelviNix.MOD_2010_TurboBmpConverter

Partial Public Class CtlPPPImager
   Inherits UserControl


#Region "MovedToOtherPart"

#End Region

#Region "UndoChanagesDocumentationCode"


    ''' <summary>
    ''' Reapplies a script shaped like GetAdjustCropScript's output: board size and DPI, then each
    ''' listed layer's center, then each group's data, and optionally the whole background layer.
    ''' Layers are moved but not rerendered here. RestoreCropScript additionally restores angles and
    ''' rerenders.
    ''' </summary>
    Private Sub RestoreAdjustBoardSizeAndResulotionScript(l_SelectedObjectsNoRenderNeedPropertiesScript As String, Optional RefreshScreen As Boolean = True)

        Dim l_PPPImgActionScriptData As Collection, i As Integer, TmpVObjRef As Cls2010VectorialObject, tmppvObjectGrpRef As ClsGroupVObj, j As Integer, VObjInnerKey As String, FirstVobjChecked As Boolean
        Dim l_ScreenRectForUpdating As Rectangle,
            GrpMembersCount As Long
        FirstVobjChecked = False
        ' Entries are fetched by composed field names such as "PPPImageObjectsClc.(2).xCenter".
        ' The indexes used below must therefore run 1 to Count, exactly as they were written.
        Call PharsePPP_INFO_STRING(l_SelectedObjectsNoRenderNeedPropertiesScript, l_PPPImgActionScriptData)
        i = l_PPPImgActionScriptData("PPPImageObjectsClc.Count").FieldValue
        ' The board is resized before any layer moves, so the restored centers apply to the
        ' restored board dimensions.
        Call PPPImgActiveFrame.AdjustBoardSize(l_PPPImgActionScriptData("ActiveFrameWi").FieldValue, l_PPPImgActionScriptData("ActiveFrameHe").FieldValue, 0.0, 0.0)

        DPI = l_PPPImgActionScriptData("DPI").FieldValue

        If i > 0 Then
            For j = 1 To i

                ' Each layer is found by its inner collection key, so restoring still works if the
                ' collection order changed after the script was made.
                VObjInnerKey = l_PPPImgActionScriptData("PPPImageObjectsClc.(" & j & ").VobjInnerCollection_KeyID").FieldValue

                TmpVObjRef = PPPImgActiveFrame.GetLayerRef(VObjInnerKey)

                ' The first layer's screen rect seeds the running union. Later layers widen it
                ' through GetTotalRect. The rect is taken before the centers change, so it covers
                ' the old positions.
                If Not FirstVobjChecked Then
                    FirstVobjChecked = True
                    l_ScreenRectForUpdating = TmpVObjRef.Get_bmScreenRect
                Else
                    l_ScreenRectForUpdating = GetTotalRect(l_ScreenRectForUpdating, TmpVObjRef.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If


                ' Only the position is reapplied in this script type. The object keeps its current
                ' buffers until the next render.
                TmpVObjRef.xCenter = l_PPPImgActionScriptData("PPPImageObjectsClc.(" & j & ").xCenter").FieldValue
                TmpVObjRef.yCenter = l_PPPImgActionScriptData("PPPImageObjectsClc.(" & j & ").yCenter").FieldValue

                TmpVObjRef = Nothing
            Next
        End If


        GrpMembersCount = l_PPPImgActionScriptData("Groups.Count").FieldValue

        If GrpMembersCount > 0 Then
            For i = 1 To GrpMembersCount
                ' Groups are also looked up by key. A key with no matching group is skipped
                ' silently rather than failing.
                VObjInnerKey = l_PPPImgActionScriptData("Group.(" & i & ").GroupInnerCollection_KeyID").FieldValue
                tmppvObjectGrpRef = PPPImgActiveFrame.GetGroupRef(VObjInnerKey)
                If Not tmppvObjectGrpRef Is Nothing Then
                    Call tmppvObjectGrpRef.SetClassDataFromString(l_PPPImgActionScriptData("Group.(" & i & ").DataInfoStr").FieldValue, True, True)
                End If
                tmppvObjectGrpRef = Nothing

            Next
        End If

        ' The background is only reloaded when the script carries the literal "Yes". It is taken
        ' as layer 1 and rerendered, because its full data string can change its pixels.
        If l_PPPImgActionScriptData("IncludeFullBGLayerData").FieldValue = "Yes" Then
            Dim BGVObj As Cls2010VectorialObject = PPPImgActiveFrame.GetLayerRef(1&)
            Call BGVObj.SetVObjDataFromString(l_PPPImgActionScriptData("FullBGLayerDataStr").FieldValue, False, False)

            BGVObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_Normal, True, Nothing, False, False, False)

        End If

        l_PPPImgActionScriptData = Nothing
        ' The whole control is refitted and redrawn, and texts refreshed, rather than updating
        ' only the collected rect. Passing False leaves the screen for the caller to redraw.
        If RefreshScreen Then
            Call FitAndRefreshCtl(-1, -1, True)
            Call RefreshAllTexts()
        End If

    End Sub


    ''' <summary>
    ''' Builds the snapshot consumed by the two Restore methods. Each field is appended as name,
    ''' value splitter, value, item splitter. For two layers it writes Count 2, then key, xCenter,
    ''' yCenter and Angle for (1) and for (2), followed by the group count and each group's key and
    ''' data.
    ''' </summary>
    Private Function GetAdjustCropScript() As String
        Dim i As Integer, TmpVObjRef As Cls2010VectorialObject
        Dim tmppvObjectGrpRef As ClsGroupVObj
        GetAdjustCropScript = ""
        ' The header goes first so PharsePPP_INFO_STRING can read the rest. "HistoryScriptType"
        ' then tags which restore routine the script belongs to.
        GetAdjustCropScript = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        GetAdjustCropScript = GetAdjustCropScript & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_SelectedObjectsNoRenderNeedProperties" & HistoryInfoStringItemSplitter

        GetAdjustCropScript = GetAdjustCropScript & "ActiveFrameWi" & HistoryInfoStringValueSplitter & ActiveFrameWidthPx & HistoryInfoStringItemSplitter
        GetAdjustCropScript = GetAdjustCropScript & "ActiveFrameHe" & HistoryInfoStringValueSplitter & ActiveFrameHeightPx & HistoryInfoStringItemSplitter
        GetAdjustCropScript = GetAdjustCropScript & "DPI" & HistoryInfoStringValueSplitter & DPI & HistoryInfoStringItemSplitter

        ' The layer count is written ahead of the entries, because the restore loops read exactly
        ' this many indexed entries.
        GetAdjustCropScript = GetAdjustCropScript & "PPPImageObjectsClc.Count" & HistoryInfoStringValueSplitter & PPPImgActiveFrame.GetLayersCount & HistoryInfoStringItemSplitter

        For i = 1 To PPPImgActiveFrame.GetLayersCount
            TmpVObjRef = PPPImgActiveFrame.GetLayerRef(i)

            GetAdjustCropScript = GetAdjustCropScript & "PPPImageObjectsClc.(" & i & ").VobjInnerCollection_KeyID" & HistoryInfoStringValueSplitter & TmpVObjRef.VobjInnerCollection_KeyID & HistoryInfoStringItemSplitter

            GetAdjustCropScript = GetAdjustCropScript & "PPPImageObjectsClc.(" & i & ").xCenter" & HistoryInfoStringValueSplitter & TmpVObjRef.xCenter & HistoryInfoStringItemSplitter
            GetAdjustCropScript = GetAdjustCropScript & "PPPImageObjectsClc.(" & i & ").yCenter" & HistoryInfoStringValueSplitter & TmpVObjRef.yCenter & HistoryInfoStringItemSplitter
            ' Angle is recorded so that RestoreCropScript can reapply rotation.
            GetAdjustCropScript = GetAdjustCropScript & "PPPImageObjectsClc.(" & i & ").Angle" & HistoryInfoStringValueSplitter & TmpVObjRef.Angle & HistoryInfoStringItemSplitter

        Next

        GetAdjustCropScript = GetAdjustCropScript & "Groups.Count" & HistoryInfoStringValueSplitter & PPPImgActiveFrame.GetGroupssCount & HistoryInfoStringItemSplitter

        ' Groups are enumerated by index here but looked up by their key on restore.
        For i = 1 To PPPImgActiveFrame.GetGroupssCount

            tmppvObjectGrpRef = PPPImgActiveFrame.GetGroupRefByIndex(i)

            GetAdjustCropScript = GetAdjustCropScript & "Group.(" & i & ").GroupInnerCollection_KeyID" & HistoryInfoStringValueSplitter & tmppvObjectGrpRef.GroupInnerCollection_KeyID & HistoryInfoStringItemSplitter
            GetAdjustCropScript = GetAdjustCropScript & "Group.(" & i & ").DataInfoStr" & HistoryInfoStringValueSplitter & tmppvObjectGrpRef.GetGroupDataToString & HistoryInfoStringItemSplitter

            tmppvObjectGrpRef = Nothing

        Next

    End Function

    ''' <summary>
    ''' Works like RestoreAdjustBoardSizeAndResulotionScript without the background option, but also
    ''' restores each layer's Angle. It then rerenders each layer, because a rotation changes the
    ''' object's pixels and not just its position.
    ''' </summary>
    Private Sub RestoreCropScript(l_SelectedObjectsRenderNeedPropertiesScript As String, Optional RefreshScreen As Boolean = True)
        Dim l_PPPImgActionScriptData As Collection, i As Integer, TmpVObjRef As Cls2010VectorialObject, tmppvObjectGrpRef As ClsGroupVObj, j As Integer, VObjInnerKey As String, FirstVobjChecked As Boolean
        Dim l_ScreenRectForUpdating As Rectangle,
            GrpMembersCount As Long
        FirstVobjChecked = False
        Call PharsePPP_INFO_STRING(l_SelectedObjectsRenderNeedPropertiesScript, l_PPPImgActionScriptData)
        i = l_PPPImgActionScriptData("PPPImageObjectsClc.Count").FieldValue
        Call PPPImgActiveFrame.AdjustBoardSize(l_PPPImgActionScriptData("ActiveFrameWi").FieldValue, l_PPPImgActionScriptData("ActiveFrameHe").FieldValue, 0.0, 0.0)

        DPI = l_PPPImgActionScriptData("DPI").FieldValue

        If i > 0 Then
            For j = 1 To i

                VObjInnerKey = l_PPPImgActionScriptData("PPPImageObjectsClc.(" & j & ").VobjInnerCollection_KeyID").FieldValue

                TmpVObjRef = PPPImgActiveFrame.GetLayerRef(VObjInnerKey)

                If Not FirstVobjChecked Then
                    FirstVobjChecked = True
                    l_ScreenRectForUpdating = TmpVObjRef.Get_bmScreenRect
                Else
                    l_ScreenRectForUpdating = GetTotalRect(l_ScreenRectForUpdating, TmpVObjRef.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                End If


                TmpVObjRef.xCenter = l_PPPImgActionScriptData("PPPImageObjectsClc.(" & j & ").xCenter").FieldValue
                TmpVObjRef.yCenter = l_PPPImgActionScriptData("PPPImageObjectsClc.(" & j & ").yCenter").FieldValue
                TmpVObjRef.Angle = l_PPPImgActionScriptData("PPPImageObjectsClc.(" & j & ").Angle").FieldValue

                ' Rendering happens after all three values are set, so each layer is rendered
                ' once, in its final placement.
                Call TmpVObjRef.RenderObjectToInnerBuffers(VObj_RenderState.VObj_Normal, True, Nothing, False, False, False)

                TmpVObjRef = Nothing
            Next
        End If


        GrpMembersCount = l_PPPImgActionScriptData("Groups.Count").FieldValue

        If GrpMembersCount > 0 Then
            For i = 1 To GrpMembersCount
                VObjInnerKey = l_PPPImgActionScriptData("Group.(" & i & ").GroupInnerCollection_KeyID").FieldValue
                tmppvObjectGrpRef = PPPImgActiveFrame.GetGroupRef(VObjInnerKey)
                If Not tmppvObjectGrpRef Is Nothing Then
                    Call tmppvObjectGrpRef.SetClassDataFromString(l_PPPImgActionScriptData("Group.(" & i & ").DataInfoStr").FieldValue, True, True)
                End If
                tmppvObjectGrpRef = Nothing

            Next
        End If

        l_PPPImgActionScriptData = Nothing
        If RefreshScreen Then
            Call FitAndRefreshCtl(-1, -1, True)
            Call RefreshAllTexts()
        End If


    End Sub

    ''' <summary>
    ''' Captures only the stacking order, as the keys string that PPPImgActiveFrame produces. Sizes
    ''' and positions are not stored.
    ''' </summary>
    Private Function GetLayersOrderScript() As String
        GetLayersOrderScript = ""
        GetLayersOrderScript = CreatePPPInfoStrHeader("HistoryScriptData", 1, HistoryInfoStringItemSplitter, HistoryInfoStringValueSplitter)
        GetLayersOrderScript = GetLayersOrderScript & "HistoryScriptType" & HistoryInfoStringValueSplitter & "SCRIPT_LayersOrderScript" & HistoryInfoStringItemSplitter
        GetLayersOrderScript = GetLayersOrderScript & "InnerCollectionObjectsOrder" & HistoryInfoStringValueSplitter & PPPImgActiveFrame.GetObjectsCollectionKeysStr & HistoryInfoStringItemSplitter
    End Function


    Private Sub RestoreLayersOrderScript(l_SelectedObjectsRenderNeedPropertiesScript As String, Optional RefreshScreen As Boolean = True)
        Dim l_PPPImgActionScriptData As Collection
        Call PharsePPP_INFO_STRING(l_SelectedObjectsRenderNeedPropertiesScript, l_PPPImgActionScriptData)
        ' The frame reorders its collection from the saved keys string. The union below is built
        ' after this step, using the new order.
        Call PPPImgActiveFrame.ArrangeCollectionFromKesyStr(l_PPPImgActionScriptData("InnerCollectionObjectsOrder").FieldValue)

        Dim l_ScreenRectForUpdating As Rectangle
        Dim i As Integer
        ' Unions every layer's screen rect plus the refresh border, because a reorder can change
        ' what is visible anywhere any layer lies. With three layers, the result is rect1 ∪ rect2
        ' ∪ rect3.
        For i = 1 To PPPImgActiveFrame.GetLayersCount
            If i = 1 Then
                l_ScreenRectForUpdating = PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect
            Else
                l_ScreenRectForUpdating = GetTotalRect(l_ScreenRectForUpdating, PPPImgActiveFrame.GetLayerRef(i).Get_bmScreenRect, AdditionalFrameBorderToRefresh)
            End If
        Next
        '------------------------------------------------------------------------
        'Refresh Screen Rect
        '------------------------------------------------------------------------
        If RefreshScreen Then

            ' In full-view mode the whole view is redrawn. Otherwise the shown image is disposed
            ' and replaced with a clone of the buffer, and only the union rect, clipped to the
            ' view, is repainted over it.
            If l_HistoryFullViewRefreshMode Then
                Call RefresfALLViewRect(False, True, False, 1)
            Else
                If Not PicImgV.Image Is Nothing Then
                    Call PicImgV.Image.Dispose()
                End If
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone()
                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_ScreenRectForUpdating), False, 0)
            End If

        End If
        ' Raised even when RefreshScreen is False, so layer lists always follow the new order.
        RaiseEvent FullyRefreshAllLayerList()

    End Sub


#End Region

    ''' <summary>
    ''' Acts as a one-shot: the timer is disabled first, so each enable produces a single refit to
    ''' the stored pointer-scroll coordinates, followed by an immediate repaint.
    ''' </summary>
    Private Sub TimerAsyncPointerScrollTool_Tick(sender As Object, e As EventArgs) Handles TimerAsyncPointerScrollTool.Tick

        TimerAsyncPointerScrollTool.Enabled = False


        Call FitAndRefreshCtl(PointerScrollImage_RealXAsyncRefresh, PointerScrollImage_RealYAsyncRefresh, False)
        PicImgV.Refresh()
    End Sub

#Region "SetGet.Declarations"

    ''' <summary>
    ''' Reads and writes the active frame's password field. With no active frame, Get returns
    ''' Nothing and Set does nothing. A successful Set marks the image as changed since the last
    ''' save.
    ''' </summary>
    Public Property PPPImageFilePW() As String
        Get
            If Not PPPImgActiveFrame Is Nothing Then
                PPPImageFilePW = PPPImgActiveFrame.FPOSImageFilePW
            End If
        End Get
        Set(Value As String)
            If Not PPPImgActiveFrame Is Nothing Then
                PPPImgActiveFrame.FPOSImageFilePW = Value
                l_ImageChangedSinceLastSave = True
            End If
        End Set
    End Property


#End Region


#Region "Vectorial Objects Manipulation"

    ''' <summary>
    ''' Sizes a new text box around the click point. A width of 0 becomes 80% of the frame clamped
    ''' to 100–500 and centered on x1. For example, a 1000 px frame gives 800, clamped to 500, so x1
    ''' moves left by 250. A negative width, from dragging leftward, is flipped and the origin moved
    ''' back by it. Height works the same way with a limit of 300.
    ''' </summary>
    Public Sub DrawVectorialRTFText(ByRef RTFTextProperties As Cls2010VectorialObject, x1 As Integer, y1 As Integer, Wi As Integer, He As Integer, ByRef FillStyle As Cls2010Styles)
        Dim l_HG As New ClsHourGlass
        Dim TmpVObjRef As New Cls2010VectorialObject(False)


        If Wi = 0 Then
            Wi = LimitValue(ActiveFrameWidthPx * 0.8, 100, 500)
            x1 = x1 - (Wi / 2)
        ElseIf Wi < 0 Then
            Wi = Abs(Wi)
            x1 = x1 - Wi
        End If

        If He = 0 Then
            He = LimitValue(ActiveFrameHeightPx * 0.8, 100, 300)
            y1 = y1 - (He / 2)
        ElseIf He < 0 Then
            He = Abs(He)
            y1 = y1 - He
        End If

        ' The origin is clamped into the frame, then the size is trimmed to fit. The 16 px minimum
        ' is applied last, so near an edge the box can extend past the frame. With x1=395 on a 400
        ' px frame, Wi becomes 5 and then 16.
        If x1 < 0 Then x1 = 0
        If y1 < 0 Then y1 = 0

        If x1 > ActiveFrameWidthPx Then x1 = ActiveFrameWidthPx
        If y1 > ActiveFrameHeightPx Then y1 = ActiveFrameHeightPx


        If x1 + Wi > ActiveFrameWidthPx Then Wi = (ActiveFrameWidthPx) - x1
        If y1 + He > ActiveFrameHeightPx Then He = (ActiveFrameHeightPx) - y1

        If Wi < 16 Then Wi = 16
        If He < 16 Then He = 16

        ' The counter is never reset here, so default names keep rising: "Text Block 1", "Text
        ' Block 2", and so on.
        DrawenRTFTextObjCounter = DrawenRTFTextObjCounter + 1
        TmpVObjRef.ObjectName = "Text Block " & DrawenRTFTextObjCounter


        ' The RTF content, anti-aliasing, density, feather and opacity come from the template
        ' object. The template's position is ignored; x1 and y1 are set afterward.
        TmpVObjRef.CreateVRftText(Wi, He, RTFTextProperties.RtfText, RTFTextProperties.AntiAlias, RTFTextProperties.Density, RTFTextProperties.Feather, RTFTextProperties.FillOpacity, FillStyle, 0)


        TmpVObjRef.x1 = x1
        TmpVObjRef.y1 = y1

        TmpVObjRef.BlendMode = RTFTextProperties.BlendMode
        TmpVObjRef.SharpFeather = RTFTextProperties.SharpFeather

        ' Rendering happens before AddObjectToImage, so the new object already has its buffers
        ' when it enters the image.
        Call TmpVObjRef.RenderObjectToInnerBuffers(VObj_RenderState.VObj_Normal, True, Nothing, False, False, False)

        Call AddObjectToImage(TmpVObjRef, True, "Draw Shape", True, -1)

        ' Toggling Enabled off and on restarts the startup timer's full interval, even if it was
        ' already running.
        TimerRTFTextStartUp.Enabled = False
        TimerRTFTextStartUp.Enabled = True

    End Sub


    ''' <summary>
    ''' Changes a single object and ignores anything that is not a regular text object. Only the
    ''' anti-alias on/off cases alter a value; any other property leaves the object unchanged but
    ''' still rerenders it. The rect taken before rendering is unioned with the one after, so the
    ''' refresh covers both the old and the new extent.
    ''' </summary>
    Public Sub SetObjectRTFTextProperties(ByRef l_Vobj As Cls2010VectorialObject, PropertyToChange As RTFObjectPropertyName, NewPropertyValue1 As Long, NewPropertyValue2 As Long, Optional RefreshView As Boolean = True)

        If l_Vobj.ObjectType = SelectionObjectType.type_RegularText Then
            Dim l_ScreenRectForUpdating1 As Rectangle, l_ScreenRectForUpdating2 As Rectangle

            l_ScreenRectForUpdating1 = l_Vobj.Get_bmScreenRect

            Select Case PropertyToChange
                Case Is = RTFObjectPropertyName.RTFTextAliasOFF
                    l_Vobj.AntiAlias = 0
                Case Is = RTFObjectPropertyName.RTFTextAliasON
                    l_Vobj.AntiAlias = 1
            End Select

            Call l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_Normal, True, Nothing, False, False, False)

            If RefreshView Then
                l_ScreenRectForUpdating2 = l_Vobj.Get_bmScreenRect
                l_ScreenRectForUpdating1 = GetTotalRect(l_ScreenRectForUpdating1, l_ScreenRectForUpdating2, Me.AdditionalFrameBorderToRefresh)
                Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_ScreenRectForUpdating1), False, 0)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Wraps the enum and values in an action command. This routes the change through the overload
    ''' that also records history. The command's type field converts back between enums by numeric
    ''' value.
    ''' </summary>
    Public Function SetObjectRTFTextProperties(PropertyToChange As RTFObjectPropertyName, NewPropertyValue1 As Long, NewPropertyValue2 As Long, Optional RefreshView As Boolean = True, Optional AddChangeToHistory As Boolean = True) As Boolean
        Dim l_HG As New ClsHourGlass
        Dim l_UpdateActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_UpdateActionCommand.SetActionCommand(CType(PropertyToChange, ClsChangeObjectPropertiesActionCommand.ObjectPropertyType), NewPropertyValue1, NewPropertyValue2)
        SetObjectRTFTextProperties = SetObjectRTFTextProperties(l_UpdateActionCommand, RefreshView, AddChangeToHistory)
        l_UpdateActionCommand = Nothing
    End Function

    ''' <summary>
    ''' Records a "before" snapshot first and the action command afterward, so history holds both
    ''' sides of the change. Each selected object is updated without its own refresh. Their rects
    ''' are unioned so the view is repainted once at the end. The result is always True.
    ''' </summary>
    Public Function SetObjectRTFTextProperties(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional RefreshView As Boolean = True, Optional AddChangeToHistory As Boolean = True) As Boolean

        Dim TmpVObjRef As Cls2010VectorialObject
        Dim i As Integer
        Dim FirstVobjChecked As Boolean
        Dim NewSelartionScreenRect As Rectangle
        ' The action command's property type is read as ShapeObjectProperyName, then passed on
        ' where an RTFObjectPropertyName is expected. This works through shared numeric values.
        Dim PropertyToChange As ShapeObjectProperyName = CType(l_ActionCommand.PropertyChangeType, ShapeObjectProperyName)
        Dim NewPropertyValue1 As Integer = CType(l_ActionCommand.PropertyChangeParms, Integer)
        Dim NewPropertyValue2 As Integer = CType(l_ActionCommand.PropertyChangeParms2, Integer)

        i = 0
        FirstVobjChecked = False
        If AddChangeToHistory Then
            Call AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsRenderNEEDProperties_Changed_B, "Text(s) Property Change", Nothing, False)
        End If

        If ObjectSelected Then
            ' GetNextSelectedObject advances i and sets TmpVObjRef. The loop ends when it reports
            ' no further selected object.
            Do While GetNextSelectedObject(i, TmpVObjRef)

                Call SetObjectRTFTextProperties(TmpVObjRef, PropertyToChange, NewPropertyValue1, NewPropertyValue2, False)

                If Not FirstVobjChecked Then
                    FirstVobjChecked = True
                    NewSelartionScreenRect = TmpVObjRef.Get_bmScreenRect
                Else
                    NewSelartionScreenRect = GetTotalRect(NewSelartionScreenRect, TmpVObjRef.Get_bmScreenRect, Me.AdditionalFrameBorderToRefresh)
                End If

            Loop
            If RefreshView Then
                If l_CommonActionsFullViewRefreshMode Then
                    Call RefresfALLViewRect(False, True, False, 1)
                Else
                    If Not PicImgV.Image Is Nothing Then
                        Call PicImgV.Image.Dispose()
                    End If
                    PicImgV.Image = Nothing
                    PicImgV.Image = PicImgV_Image_Buffer.Clone()
                    Call RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(NewSelartionScreenRect), False, 0)
                End If

            End If
        Else
            ' With no selection, only the active object changes, and it handles its own refresh
            ' when RefreshView is set.
            Call SetObjectRTFTextProperties(PPPImgActiveFrame_ActiveObject, PropertyToChange, NewPropertyValue1, NewPropertyValue2, RefreshView)
        End If
        If AddChangeToHistory Then
            Call AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Text(s) Property Change", l_ActionCommand, False)
        End If
        Return True

    End Function

#End Region


    ''' <summary>
    ''' On Error Resume Next lets a failing font call, for example when a mixed-font selection has
    ''' no SelectionFont, be skipped, so RtfEditorFormatChanged still runs. Styles are added with Or
    ''' and cleared with And Not. For example, Bold|Italic with Bold disabled leaves Italic.
    ''' </summary>
    Public Function RTFSetSelectedTextStyle(l_SetChange As RTFObjectPropertyName, Optional EnableStyle As Boolean = True)
        On Error Resume Next
        Select Case l_SetChange

            Case RTFObjectPropertyName.RTFTextAlignCenter
                l_CtlRtfEditor.SelectionAlignment = HorizontalAlignment.Center
            Case RTFObjectPropertyName.RTFTextAlignLeft
                l_CtlRtfEditor.SelectionAlignment = HorizontalAlignment.Left
            Case RTFObjectPropertyName.RTFTextAlignRight
                l_CtlRtfEditor.SelectionAlignment = HorizontalAlignment.Right
            Case RTFObjectPropertyName.RTFTextBold
                If EnableStyle = True Then
                    l_CtlRtfEditor.SelectionFont = New Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style Or FontStyle.Bold)
                Else
                    l_CtlRtfEditor.SelectionFont = New Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style And Not FontStyle.Bold)
                End If
            Case RTFObjectPropertyName.RTFTextItalic
                If EnableStyle = True Then
                    l_CtlRtfEditor.SelectionFont = New Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style Or FontStyle.Italic)
                Else
                    l_CtlRtfEditor.SelectionFont = New Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style And Not FontStyle.Italic)
                End If
            Case RTFObjectPropertyName.RTFTextUnderLine
                If EnableStyle = True Then
                    l_CtlRtfEditor.SelectionFont = New Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style Or FontStyle.Underline)
                Else
                    l_CtlRtfEditor.SelectionFont = New Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style And Not FontStyle.Underline)
                End If
            Case RTFObjectPropertyName.RTFTextStrikeout
                If EnableStyle = True Then
                    l_CtlRtfEditor.SelectionFont = New Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style Or FontStyle.Strikeout)
                Else
                    l_CtlRtfEditor.SelectionFont = New Font(l_CtlRtfEditor.SelectionFont, l_CtlRtfEditor.SelectionFont.Style And Not FontStyle.Strikeout)
                End If
            Case Else


        End Select
        RtfEditorFormatChanged()
    End Function

    Public Function RTFSetSelectedFontName(FontFamilyName As String)
        ' A mixed-font selection has no SelectionFont and is left as it is. Size and style are
        ' kept while the family changes.
        If l_CtlRtfEditor.SelectionFont Is Nothing = False Then
            l_CtlRtfEditor.SelectionFont = New Font(FontFamilyName, l_CtlRtfEditor.SelectionFont.Size, l_CtlRtfEditor.SelectionFont.Style)
        End If
        RtfEditorFormatChanged()
    End Function

    Public Function RTFSetSelectedFontSize(FontSize As Single)
        ' The family and style are kept while the size changes; units follow the Font
        ' constructor's default.
        If l_CtlRtfEditor.SelectionFont Is Nothing = False Then
            l_CtlRtfEditor.SelectionFont = New Font(l_CtlRtfEditor.SelectionFont.Name, FontSize, l_CtlRtfEditor.SelectionFont.Style)
        End If
        RtfEditorFormatChanged()
    End Function

    ''' <summary>
    ''' Mono's RichTextBox raises no TextChanged when the format of its text changes, as Windows'
    ''' does; the edited text object takes the new format as it takes typed text.
    ''' </summary>
    Private Sub RtfEditorFormatChanged()
        ' The new format is pushed into the text object only while a selected regular text object
        ' is being edited with a text tool.
        If AllowTextEdit() Then l_CtlRtfEditor_TextChanged(l_CtlRtfEditor, EventArgs.Empty)
    End Sub

    Public Function RTFSetSelectedFontCharset(FontCharset As Byte)
        If l_CtlRtfEditor.SelectionFont Is Nothing = False Then
            ' The point unit is given explicitly, because this Font constructor overload needs it
            ' in order to take a charset.
            l_CtlRtfEditor.SelectionFont = New Font(l_CtlRtfEditor.SelectionFont.Name, l_CtlRtfEditor.SelectionFont.Size, l_CtlRtfEditor.SelectionFont.Style, GraphicsUnit.Point, FontCharset)
        End If

    End Function

    Public Function RTFGetSelectedTextAlignment() As HorizontalAlignment
        RTFGetSelectedTextAlignment = l_CtlRtfEditor.SelectionAlignment

    End Function

    Public Function RTFGetSelectedTextStyle() As FontStyle
        ' For a mixed-font selection the getters return their type defaults: Regular style,
        ' Nothing for the name, 0 for size and charset.
        If l_CtlRtfEditor.SelectionFont Is Nothing = False Then
            RTFGetSelectedTextStyle = l_CtlRtfEditor.SelectionFont.Style
        End If
    End Function

    Public Function RTFGetSelectedFontName() As String
        If l_CtlRtfEditor.SelectionFont Is Nothing = False Then
            RTFGetSelectedFontName = l_CtlRtfEditor.SelectionFont.Name
        End If
    End Function

    Public Function RTFGetSelectedFontSize() As Single
        If l_CtlRtfEditor.SelectionFont Is Nothing = False Then
            RTFGetSelectedFontSize = l_CtlRtfEditor.SelectionFont.Size
        End If
    End Function

    Public Function RTFGetSelectedFontCharSet() As Byte
        If l_CtlRtfEditor.SelectionFont Is Nothing = False Then
            RTFGetSelectedFontCharSet = l_CtlRtfEditor.SelectionFont.GdiCharSet
        End If
    End Function

    ''' <summary>
    ''' Editing is allowed only when vector objects are the active target, a regular-text or
    ''' text-over-path tool is active, and the active object is a selected regular text object.
    ''' </summary>
    Private Function AllowTextEdit() As Boolean
        AllowTextEdit = False
        If ActiveIntractedObject = InteractObjectType.VectorialObjects Then
            If ActiveEditingTool = EditingToolType.RegularText Or ActiveEditingTool = EditingToolType.TextOverPath Then
                If Not ActiveVObjRef Is Nothing Then
                    If ActiveVObjRef.ObjectType = SelectionObjectType.type_RegularText And ActiveVObjRef.Selected Then
                        AllowTextEdit = True

                    End If
                End If

            End If
        End If
    End Function

    ''' <summary>
    ''' Both timers are stopped, the preview is applied immediately, and the update timer is
    ''' restarted. Continuous typing therefore keeps deferring the committed update until changes
    ''' pause for one timer interval.
    ''' </summary>
    Private Sub l_CtlRtfEditor_TextChanged(sender As Object, e As EventArgs)
        TimerRtfTextPreview.Enabled = False
        TimerRtfTextUpdate.Enabled = False
        Call PreviewRtfTextChange(False)
        Call Me.Refresh()
        TimerRtfTextUpdate.Enabled = True
        RaiseEvent RefeshParentToolbars()
    End Sub

    ''' <summary>
    ''' A selection change previews with True and refreshes the parent toolbars, so they show the
    ''' new selection's formatting.
    ''' </summary>
    Private Sub l_CtlRtfEditor_SelectionChanged(sender As Object, e As EventArgs)
        Call PreviewRtfTextChange(True)
        RaiseEvent RefeshParentToolbars()
    End Sub

End Class
