Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports TelviNix.MdlMain
Imports TelviNix.MdlBitmapFunctions

''' <summary>
''' The image in edit: a canvas of ImageRealWidth x ImageRealHeight pixels holding its layers
''' (Cls2010VectorialObject items, index 1 is the bottom one) and the groups they belong to.
''' Layers are keyed by VobjInnerCollection_KeyID and groups by GroupInnerCollection_KeyID.
''' </summary>
Public Class ClsPPPImageHolder
    Implements IDisposable

    Public Event LoadProjectStage(ByVal TotalStages As Long, ByVal CurrentSatge As Long)
    Public Event SaveProjectStage(ByVal TotalStages As Long, ByVal CurrentSatge As Long)

    Private ClcObjects As New Collection
    Private ClcGroups As New Collection
    Private l_ImageRealWidth As Long = 0
    Private l_ImageRealHeight As Long = 0
    Private l_DPIx As Long = 96
    Private l_DPIy As Long = 96
    Private l_FPOSImageFilePW As String = ""
    Private l_LastLoadErrNumber As Integer = 0
    Private l_LastLoadErrMessage As String = ""

    ' The .fpos header: 1024 bytes, then the data block, then the preview. Byte 512 holds the
    ' layer count (MdlMain.GetPPPFposFileLayersCount); the rest of the layout is the one
    ' SolmeBexThubmView.LoadProjectThumbNail_FPOSver_1XX reads.
    Private Const FPOSHeaderSize As Integer = 1024
    Private Const FPOSInfoTextSize As Integer = 150
    Private Const FPOSDataItemSplitter As String = "<PPPImageHolderInfoSperator>"
    Private Const FPOSDataValueSplitter As String = "<PPPImageHolderValueSperator>"

    Public ReadOnly Property ImageRealWidth() As Long
        Get
            Return l_ImageRealWidth
        End Get
    End Property

    Public ReadOnly Property ImageRealHeight() As Long
        Get
            Return l_ImageRealHeight
        End Get
    End Property

    Public Property DPIx() As Long
        Get
            Return l_DPIx
        End Get
        Set(ByVal Value As Long)
            l_DPIx = Value
        End Set
    End Property

    Public Property DPIy() As Long
        Get
            Return l_DPIy
        End Get
        Set(ByVal Value As Long)
            l_DPIy = Value
        End Set
    End Property

    ''' <summary>
    ''' The password the project is saved with; empty saves an open project.
    ''' </summary>
    Public Property FPOSImageFilePW() As String
        Get
            Return l_FPOSImageFilePW
        End Get
        Set(ByVal Value As String)
            l_FPOSImageFilePW = Value
        End Set
    End Property

    Public ReadOnly Property IsValidImage() As Boolean
        Get
            Return l_ImageRealWidth > 0 And l_ImageRealHeight > 0 And ClcObjects.Count > 0
        End Get
    End Property

#Region "Create"
    ''' <summary>
    ''' Opens a project (.fpos) or an image file. A project that fails to load raises its error, so
    ''' the caller can show why; other files go through IEVtoPPPImageHolder, one layer per image layer.
    ''' </summary>
    Public Function CreateNew(ByVal l_ImagePath As String, Optional ByVal OpenFilePW As String = "", Optional ByVal ShowPasswordBox As Boolean = True, Optional ByVal LockMask As Boolean = False) As Boolean
        ClearFrame()
        If IsPPPFileType(l_ImagePath) Then
            If LoadProject_FPOSver_1XX(l_ImagePath, OpenFilePW, ShowPasswordBox) = False Then
                Err.Raise(l_LastLoadErrNumber, , l_LastLoadErrMessage)
            End If
            Return True
        End If
        Return IEVtoPPPImageHolder(Me, l_ImagePath, LockMask)
    End Function

    ''' <summary>
    ''' A new canvas with one background layer of the given color; ImageBGOpacity runs 0 to 255.
    ''' </summary>
    Public Function CreateNew(ByVal ImageWidth As Long, ByVal ImageHeight As Long, ByVal ImageBGColor As Color, ByVal ImageBGOpacity As Integer, Optional ByVal LockMask As Boolean = False) As Boolean
        Dim l_Style As New Cls2010Styles(True)
        l_Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        l_Style.PosStyleType_m_SolidColor = Color.FromArgb(255, ImageBGColor)
        CreateNew = CreateNew(ImageWidth, ImageHeight, l_Style, True, LockMask)
        If CreateNew Then
            GetLayerRef(1).FillOpacity = LimitValue(ImageBGOpacity, 0, 255) * 100 / 255
            GetLayerRef(1).RenderObjectToInnerBuffers()
        End If
    End Function

    ''' <summary>
    ''' A new canvas with one background layer filled with ImageBGStyle. Without
    ''' CreateAsVectorialIfPossible the layer is rasterized at once.
    ''' </summary>
    Public Function CreateNew(ByVal ImageWidth As Long, ByVal ImageHeight As Long, ByVal ImageBGStyle As Cls2010Styles, Optional ByVal CreateAsVectorialIfPossible As Boolean = True, Optional ByVal LockMask As Boolean = False) As Boolean
        If ImageWidth < 1 Or ImageHeight < 1 Or ImageBGStyle Is Nothing Then Return False
        ClearFrame()
        Dim l_VObj As New Cls2010VectorialObject(False)
        Dim l_NoMaskStyle As Cls2010Styles = Nothing
        l_VObj.CreateVecBitmap(ImageBGStyle, l_NoMaskStyle, CDbl(ImageWidth), CDbl(ImageHeight))
        If Not CreateAsVectorialIfPossible Then l_VObj.RasterizeObject(True, True)
        Return AddBackgroundLayer(l_VObj, ImageWidth, ImageHeight, LockMask)
    End Function

    ''' <summary>
    ''' A new canvas the size of l_PicBmp with the bitmap as its one layer; l_MaskBmp (white =
    ''' opaque) may be Nothing.
    ''' </summary>
    Public Function CreateNew(ByRef l_PicBmp As Bitmap, ByRef l_MaskBmp As Bitmap, Optional ByVal LockMask As Boolean = False) As Boolean
        If l_PicBmp Is Nothing Then Return False
        ClearFrame()
        Dim l_VObj As New Cls2010VectorialObject(False)
        l_VObj.CreateVecBitmap(l_PicBmp, l_MaskBmp)
        Return AddBackgroundLayer(l_VObj, l_PicBmp.Width, l_PicBmp.Height, LockMask)
    End Function

    Private Function AddBackgroundLayer(ByRef l_VObj As Cls2010VectorialObject, ByVal ImageWidth As Long, ByVal ImageHeight As Long, ByVal LockMask As Boolean) As Boolean
        l_VObj.ObjectName = "Background"
        l_VObj.x1 = 0
        l_VObj.y1 = 0
        l_VObj.MaskLockMode = IIf(LockMask, MaskLockOptions.MaskIs_Locked, MaskLockOptions.MaskIs_Unlocked)
        l_VObj.RenderObjectToInnerBuffers()
        l_ImageRealWidth = ImageWidth
        l_ImageRealHeight = ImageHeight
        Return AddObjectToCollection(l_VObj)
    End Function

    Private Sub ClearFrame()
        ClcObjects = New Collection
        ClcGroups = New Collection
        l_ImageRealWidth = 0
        l_ImageRealHeight = 0
    End Sub
#End Region

#Region "Canvas"
    Public Sub SetCanvasSizeAndDPI(ByVal ImageWidth As Long, ByVal ImageHeight As Long, ByVal DPIx As Long, ByVal DPIy As Long)
        l_ImageRealWidth = ImageWidth
        l_ImageRealHeight = ImageHeight
        If DPIx > 0 Then l_DPIx = DPIx
        If DPIy > 0 Then l_DPIy = DPIy
    End Sub

    ''' <summary>
    ''' Gives the canvas a new size and moves every layer by OffsetX, OffsetY, so a crop passes
    ''' the negated corner of the crop frame and a centred enlargement half the growth.
    ''' </summary>
    Public Sub AdjustBoardSize(ByVal NewWidth As Long, ByVal NewHeight As Long, Optional ByVal OffsetX As Double = 0, Optional ByVal OffsetY As Double = 0)
        If NewWidth < 1 Or NewHeight < 1 Then Exit Sub
        l_ImageRealWidth = NewWidth
        l_ImageRealHeight = NewHeight
        If OffsetX = 0 And OffsetY = 0 Then Exit Sub
        For Each l_VObj As Cls2010VectorialObject In ClcObjects
            l_VObj.xCenter = l_VObj.xCenter + OffsetX
            l_VObj.yCenter = l_VObj.yCenter + OffsetY
        Next
        For Each l_Group As ClsGroupVObj In ClcGroups
            l_Group.RefreshSizeAndLocation()
        Next
    End Sub

    ''' <summary>
    ''' Scales the whole image to NewWidth x NewHeight: every layer's place, and its size when it
    ''' is a bitmap or ResizeVectorialRelateds is set. ResizeTextFonts scales text-over-path fonts,
    ''' and ResizeEffectsLevel the effects' levels (the shadow's is its offset), by the smaller ratio.
    ''' A raster BitmapResizeAlgorytihm (not Default, the dialog's Smart) resamples each bitmap
    ''' layer to its new size with it.
    ''' </summary>
    Public Sub VectorialFrameResize(ByVal NewWidth As Long, ByVal NewHeight As Long, Optional ByVal ResizeVectorialRelateds As Boolean = True, Optional ByVal ResizeTextFonts As Boolean = True, Optional ByVal ResizeEffectsLevel As Boolean = True, Optional ByVal BitmapResizeAlgorytihm As InterpolationMode = InterpolationMode.Default)
        If NewWidth < 1 Or NewHeight < 1 Or Not IsValidImage Then Exit Sub
        Dim l_RatioX As Double = NewWidth / l_ImageRealWidth
        Dim l_RatioY As Double = NewHeight / l_ImageRealHeight
        For Each l_VObj As Cls2010VectorialObject In ClcObjects
            l_VObj.xCenter = l_VObj.xCenter * l_RatioX
            l_VObj.yCenter = l_VObj.yCenter * l_RatioY
            If ResizeVectorialRelateds Or l_VObj.ObjectType = SelectionObjectType.type_VectorialBitmap Then
                l_VObj.Width = l_VObj.Width * l_RatioX
                l_VObj.Height = l_VObj.Height * l_RatioY
            End If
            If ResizeTextFonts And l_VObj.ObjectType = SelectionObjectType.type_TextOverPath Then
                Dim l_Font As MdlDeclare1.StdFont = l_VObj.FontTextOverPath
                l_Font.Size = l_Font.Size * Math.Min(l_RatioX, l_RatioY)
                l_VObj.FontTextOverPath = l_Font
            End If
            If ResizeEffectsLevel Then
                Dim l_Scale As Double = Math.Min(l_RatioX, l_RatioY)
                With l_VObj.VObjEffects
                    .Shadow_OffsetX *= l_Scale : .Shadow_OffsetY *= l_Scale : .InnerShadow_Level *= l_Scale : .Glow_Level *= l_Scale : .InnerGlow_Level *= l_Scale
                    .Outline_Level *= l_Scale : .Inline_Level *= l_Scale : .d3D_Level *= l_Scale : .Contour_Level *= l_Scale
                End With
            End If
            If BitmapResizeAlgorytihm <> InterpolationMode.Default And l_VObj.ObjectType = SelectionObjectType.type_VectorialBitmap Then l_VObj.Preset_VObjRasterEffects(False, BitmapResizeAlgorytihm)
            l_VObj.RenderObjectToInnerBuffers()
        Next
        For Each l_Group As ClsGroupVObj In ClcGroups
            l_Group.RefreshSizeAndLocation()
        Next
        l_ImageRealWidth = NewWidth
        l_ImageRealHeight = NewHeight
    End Sub
#End Region

#Region "Layers and groups"
    Public Function GetLayersCount() As Integer
        Return ClcObjects.Count
    End Function

    ''' <summary>
    ''' By index (1 = bottom) or by VobjInnerCollection_KeyID; an unknown one raises an error.
    ''' </summary>
    Public Function GetLayerRef(ByVal IndexOrKey As Object) As Cls2010VectorialObject
        Return ClcObjects.Item(IndexOrKey)
    End Function

    ''' <summary>
    ''' The layer index of l_VObj, or 0 when it is not in this image.
    ''' </summary>
    Public Function GetObjectIndex(ByRef l_VObj As Cls2010VectorialObject) As Integer
        For i As Integer = 1 To ClcObjects.Count
            If ClcObjects.Item(i) Is l_VObj Then Return i
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Adds a layer on top, or right above AddObjectAfterIndex (0 puts it at the bottom). With
    ''' AutoGenerateObjInnerCollectionKey, or when it has none, the layer gets a new unique key;
    ''' otherwise its own key is kept and a key already in use fails the call.
    ''' </summary>
    Public Function AddObjectToCollection(ByRef l_VObj As Cls2010VectorialObject, Optional ByVal AutoGenerateObjInnerCollectionKey As Boolean = True, Optional ByVal AddObjectAfterIndex As Integer = -1) As Boolean
        If l_VObj Is Nothing Then Return False
        If AutoGenerateObjInnerCollectionKey Or l_VObj.VobjInnerCollection_KeyID = "" Then
            l_VObj.VobjInnerCollection_KeyID = NewInnerKey("VobjInnerCollectionKey-", ClcObjects)
        End If
        If AddObjectAfterIndex < 0 Or AddObjectAfterIndex >= ClcObjects.Count Then
            ClcObjects.Add(l_VObj, l_VObj.VobjInnerCollection_KeyID)
        ElseIf AddObjectAfterIndex = 0 Then
            ClcObjects.Add(l_VObj, l_VObj.VobjInnerCollection_KeyID, 1)
        Else
            ClcObjects.Add(l_VObj, l_VObj.VobjInnerCollection_KeyID, , AddObjectAfterIndex)
        End If
        Return True
    End Function

    ''' <summary>
    ''' The lowest free number, so an object that a redo adds again gets back the key it had,
    ''' which the later history entries name.
    ''' </summary>
    Private Function NewInnerKey(ByVal KeyPrefix As String, ByRef InCollection As Collection) As String
        Dim l_Number As Long = 1
        Do While InCollection.Contains(KeyPrefix & l_Number)
            l_Number = l_Number + 1
        Loop
        Return KeyPrefix & l_Number
    End Function

    Public Sub ReomoveObjectFromCollection(ByVal l_Key As String)
        ClcObjects.Remove(l_Key)
    End Sub

    Public Function GetGroupssCount() As Integer
        Return ClcGroups.Count
    End Function

    Public Function GetGroupRefByIndex(ByVal Index As Integer) As ClsGroupVObj
        Return ClcGroups.Item(Index)
    End Function

    ''' <summary>
    ''' Finds a group by its GroupInnerCollection_KeyID or by its GroupClassID (what the layers
    ''' keep as RelatedGroupClassID); Nothing when there is none.
    ''' </summary>
    Public Function GetGroupRef(ByVal Key As Object) As ClsGroupVObj
        Dim l_Key As String = CStr(Key)
        If ClcGroups.Contains(l_Key) Then Return ClcGroups.Item(l_Key)
        For Each l_Group As ClsGroupVObj In ClcGroups
            If CStr(l_Group.GroupClassID) = l_Key Then Return l_Group
        Next
        Return Nothing
    End Function

    Public Function AddGroupToCollection(ByRef l_Group As ClsGroupVObj, Optional ByVal AutoGenerateGroupInnerCollectionKey As Boolean = True) As Boolean
        If l_Group Is Nothing Then Return False
        If AutoGenerateGroupInnerCollectionKey Or l_Group.GroupInnerCollection_KeyID = "" Then
            l_Group.GroupInnerCollection_KeyID = NewInnerKey("GroupInnerCollectionKey-", ClcGroups)
        End If
        ClcGroups.Add(l_Group, l_Group.GroupInnerCollection_KeyID)
        Return True
    End Function

    Public Sub ReomoveGroupFromCollection(ByVal l_Key As String)
        ClcGroups.Remove(l_Key)
    End Sub

    ''' <summary>
    ''' Moves the layer to the top or bottom, or one place up or down. False when it cannot move.
    ''' </summary>
    Public Function ChangeObjectPosition(ByRef l_VObj As Cls2010VectorialObject, ByVal l_Action As ChangeLayerPositionAction) As Boolean
        Dim l_Index As Integer = GetObjectIndex(l_VObj)
        Select Case l_Action
            Case ChangeLayerPositionAction.MoveToTop
                Return ChangeObjectPositionByRelativeDiff(l_VObj, ClcObjects.Count - l_Index)
            Case ChangeLayerPositionAction.MoveUp
                Return ChangeObjectPositionByRelativeDiff(l_VObj, 1)
            Case ChangeLayerPositionAction.MoveDown
                Return ChangeObjectPositionByRelativeDiff(l_VObj, -1)
            Case ChangeLayerPositionAction.MoveBottom
                Return ChangeObjectPositionByRelativeDiff(l_VObj, 1 - l_Index)
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Moves the layer PositionDiff places up (positive) or down. False when the layer is not in
    ''' this image or the new place would fall outside 1..GetLayersCount.
    ''' </summary>
    Public Function ChangeObjectPositionByRelativeDiff(ByRef l_VObj As Cls2010VectorialObject, ByVal PositionDiff As Integer) As Boolean
        Dim l_Index As Integer = GetObjectIndex(l_VObj)
        Dim l_NewIndex As Integer = l_Index + PositionDiff
        If l_Index = 0 Or l_NewIndex < 1 Or l_NewIndex > ClcObjects.Count Then Return False
        If PositionDiff = 0 Then Return True
        ClcObjects.Remove(l_Index)
        If l_NewIndex > ClcObjects.Count Then
            ClcObjects.Add(l_VObj, l_VObj.VobjInnerCollection_KeyID)
        Else
            ClcObjects.Add(l_VObj, l_VObj.VobjInnerCollection_KeyID, l_NewIndex)
        End If
        Return True
    End Function

    Public Function GetFirstSelectedObjectIDX() As Integer
        For i As Integer = 1 To ClcObjects.Count
            If GetLayerRef(i).Selected Then Return i
        Next
        Return 0
    End Function

    Public Function GetLastSelectedObjectIDX() As Integer
        For i As Integer = ClcObjects.Count To 1 Step -1
            If GetLayerRef(i).Selected Then Return i
        Next
        Return 0
    End Function

    ''' <summary>
    ''' The layer keys from bottom to top, each followed by a line break.
    ''' </summary>
    Public Function GetObjectsCollectionKeysStr() As String
        Dim l_Keys As String = ""
        For Each l_VObj As Cls2010VectorialObject In ClcObjects
            l_Keys = l_Keys & l_VObj.VobjInnerCollection_KeyID & vbCrLf
        Next
        Return l_Keys
    End Function

    ''' <summary>
    ''' Puts the layers in the order of a GetObjectsCollectionKeysStr string. Layers it does not
    ''' name stay above the named ones, in their present order; unknown keys are skipped.
    ''' </summary>
    Public Sub ArrangeCollectionFromKesyStr(ByVal l_KeysStr As String)
        Dim l_NewOrder As New Collection
        For Each l_Key As String In Split(l_KeysStr, vbCrLf)
            If l_Key <> "" AndAlso ClcObjects.Contains(l_Key) AndAlso Not l_NewOrder.Contains(l_Key) Then
                l_NewOrder.Add(ClcObjects.Item(l_Key), l_Key)
            End If
        Next
        For Each l_VObj As Cls2010VectorialObject In ClcObjects
            If Not l_NewOrder.Contains(l_VObj.VobjInnerCollection_KeyID) Then l_NewOrder.Add(l_VObj, l_VObj.VobjInnerCollection_KeyID)
        Next
        ClcObjects = l_NewOrder
    End Sub
#End Region

#Region "Render"
    ''' <summary>
    ''' Composes the visible layers that meet the real rectangle RealX, RealY, RealWidth x
    ''' RealHeight (-1 = the whole image) into OutBmp, which is made when Nothing. AbsZoom below -1
    ''' shrinks the rectangle by that factor, as ClsViewAdapter's map buffer does.
    ''' RenderTransparentBG puts the layers over a checkerboard instead of white. ModeMaskRender
    ''' gives the coverage instead of the colours: white where opaque, black where empty.
    ''' RenderSelectedObjectsOnly keeps the selected and the active layers; RenderFullOpacity
    ''' ignores the layers' opacity; RenderLayersIDXs (",1,3,") keeps only the listed layers.
    ''' BorderFix widens the rectangle by that many pixels when choosing the layers to draw.
    ''' CoverageBmp (black, of OutBmp's size) gathers the coverage as the layers are drawn; the
    ''' normal layers then go onto what is still uncovered as the brush paints into transparent
    ''' areas, so a partly covered pixel keeps its layer's colour rather than a mix with white.
    ''' </summary>
    Public Sub RenderImageIntoBitmap(ByRef OutBmp As Bitmap, Optional ByVal RealX As Long = 0, Optional ByVal RealY As Long = 0, Optional ByVal RealWidth As Long = -1, Optional ByVal RealHeight As Long = -1, Optional ByVal AbsZoom As Long = 1, Optional ByVal RenderTransparentBG As Boolean = False, Optional ByVal ModeMaskRender As Boolean = False, Optional ByVal RenderSelectedObjectsOnly As Boolean = False, Optional ByVal RenderFullOpacity As Boolean = False, Optional ByVal RenderLayersIDXs As String = "", Optional ByVal BorderFix As Integer = 0, Optional ByVal CoverageBmp As Bitmap = Nothing)
        If RealWidth < 0 Then RealWidth = l_ImageRealWidth
        If RealHeight < 0 Then RealHeight = l_ImageRealHeight
        ' Only a zoom below -1 shrinks; the view enlarges the map buffer itself.
        Dim l_Shrink As Long = 1
        If AbsZoom <= -2 Then l_Shrink = Math.Abs(AbsZoom)
        Dim l_ZoomRatio As Double = 1 / l_Shrink
        If OutBmp Is Nothing Then
            OutBmp = New Bitmap(CInt(Math.Max(1, Int(RealWidth * l_ZoomRatio))), CInt(Math.Max(1, Int(RealHeight * l_ZoomRatio))), PixelFormat.Format24bppRgb)
        End If

        If ModeMaskRender Then
            ClsBmp(OutBmp, Color.Black)
        ElseIf RenderTransparentBG Then
            Dim l_GdiDraw As New Cls2010GdiPlusDraw
            l_GdiDraw.SetImageBitmap(OutBmp)
            l_GdiDraw.DrawTransparentBG_Bmp(0, 0, OutBmp.Width, OutBmp.Height, 1, 16, 16, Nothing, Nothing, -RealX * l_ZoomRatio, -RealY * l_ZoomRatio)
        Else
            ClsBmp(OutBmp, Color.White)
        End If

        Dim h As New BelviVex.ClassBitmapFunctions1
        Dim xDestM As Long = RealX - BorderFix
        Dim yDestM As Long = RealY - BorderFix
        Dim xOrgM As Long = RealX + RealWidth - 1 + BorderFix
        Dim yOrgM As Long = RealY + RealHeight - 1 + BorderFix
        For i As Integer = 1 To ClcObjects.Count
            Dim l_VObj As Cls2010VectorialObject = ClcObjects.Item(i)
            If Not l_VObj.Visible Then Continue For
            If RenderSelectedObjectsOnly AndAlso Not (l_VObj.Selected Or l_VObj.ObjectIsInFocusAndActive) Then Continue For
            If RenderLayersIDXs <> "" AndAlso InStr(RenderLayersIDXs, "," & i & ",") = 0 Then Continue For
            If l_VObj.bmScreenLeft > xOrgM Or l_VObj.bmScreenRight < xDestM Or l_VObj.bmScreenTop > yOrgM Or l_VObj.bmScreenBottom < yDestM Then Continue For

            Dim VMscBuffer As Bitmap = Nothing
            Dim VMskBuffer As Bitmap = Nothing
            Dim PopedPicBfr As Boolean = False
            Dim PopedMskBfr As Boolean = False
            If l_VObj.BuffersAvailable Then
                If l_VObj.PicBufferPushed Then
                    l_VObj.Pop_PicBfr(VMscBuffer) : PopedPicBfr = True
                Else
                    VMscBuffer = l_VObj.VObjBufferPic
                End If
                If l_VObj.MskBufferPushed Then
                    l_VObj.Pop_MskBfr(VMskBuffer) : PopedMskBfr = True
                Else
                    VMskBuffer = l_VObj.VObjBufferMsk
                End If
            End If
            If VMscBuffer Is Nothing Or VMskBuffer Is Nothing Then
                If PopedPicBfr And VMscBuffer IsNot Nothing Then VMscBuffer.Dispose()
                If PopedMskBfr And VMskBuffer IsNot Nothing Then VMskBuffer.Dispose()
                VMscBuffer = Nothing : VMskBuffer = Nothing
                l_VObj.RenderObjectTobitmap(VMscBuffer, VMskBuffer, VObj_RenderState.VObj_RenderNormal, True, Nothing, False, False, False)
                PopedPicBfr = True : PopedMskBfr = True
            End If

            ' Map pixel (i, j) of OutBmp shows real pixel (RealX + i * n, RealY + j * n). A layer
            ' that starts inside the rectangle is drawn from the first map pixel at or right of
            ' its edge and read from the real pixel that map pixel shows.
            Dim xSrcScr As Long = RealX - l_VObj.bmScreenLeft
            Dim ySrcScr As Long = RealY - l_VObj.bmScreenTop
            Dim RenderDesX As Long = 0
            Dim RenderDesY As Long = 0
            If xSrcScr < 0 Then RenderDesX = -Int(xSrcScr / l_Shrink) : xSrcScr = xSrcScr + RenderDesX * l_Shrink
            If ySrcScr < 0 Then RenderDesY = -Int(ySrcScr / l_Shrink) : ySrcScr = ySrcScr + RenderDesY * l_Shrink

            Dim l_Sprite As Bitmap = VMscBuffer
            Dim l_BlendMode As Long = l_VObj.BlendModePOS24_API_VALUE
            Dim l_Highlight As Integer = IIf(RenderTransparentBG, l_VObj.HighlightObject, 0)
            Dim l_White As Bitmap = Nothing
            If ModeMaskRender Or CoverageBmp IsNot Nothing Then
                l_White = New Bitmap(VMscBuffer.Width, VMscBuffer.Height, PixelFormat.Format24bppRgb)
                ClsBmp(l_White, Color.White)
            End If
            If ModeMaskRender Then
                l_Sprite = l_White
                l_BlendMode = 0
                l_Highlight = 0
            End If
            Dim l_Opacity As Long = 255
            If Not RenderFullOpacity Then l_Opacity = LimitValue(l_VObj.FillOpacity * 255 / 100, 0, 255)

            If CoverageBmp IsNot Nothing AndAlso l_BlendMode = 0 Then l_BlendMode = 200
            h.PosAlphaMaskBlt24_WithZoom(OutBmp, IIf(CoverageBmp Is Nothing, OutBmp, CoverageBmp), l_Sprite, VMskBuffer, RenderDesX, RenderDesY, OutBmp.Width - RenderDesX, OutBmp.Height - RenderDesY, xSrcScr, ySrcScr, xSrcScr, ySrcScr, l_BlendMode, IIf(l_Shrink > 1, -l_Shrink, 1), False, l_Opacity, l_Highlight)
            If CoverageBmp IsNot Nothing Then h.PosAlphaMaskBlt24_WithZoom(CoverageBmp, CoverageBmp, l_White, VMskBuffer, RenderDesX, RenderDesY, OutBmp.Width - RenderDesX, OutBmp.Height - RenderDesY, xSrcScr, ySrcScr, xSrcScr, ySrcScr, 0, IIf(l_Shrink > 1, -l_Shrink, 1), False, l_Opacity, 0)

            If l_White IsNot Nothing Then l_White.Dispose()
            If PopedPicBfr And VMscBuffer IsNot Nothing Then VMscBuffer.Dispose()
            If PopedMskBfr And VMskBuffer IsNot Nothing Then VMskBuffer.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' The whole image flattened over white, at full size.
    ''' </summary>
    Public Function GetFlatFrameView() As Bitmap
        Dim l_Bmp As Bitmap = Nothing
        RenderImageIntoBitmap(l_Bmp, 0, 0, l_ImageRealWidth, l_ImageRealHeight, 1, False, False, False, False, "", 0)
        Return l_Bmp
    End Function

    ''' <summary>
    ''' The image fitted into OutputSize x OutputSize (never enlarged), keeping its aspect ratio.
    ''' A given l_Full (the image rendered at full size) is fitted instead, and disposed.
    ''' </summary>
    Public Function GetFlatFrameThumnail(Optional ByVal OutputSize As Single = 200, Optional ByVal RenderSelectedObjectsOnly As Boolean = False, Optional ByVal ModeMaskRender As Boolean = False, Optional ByVal l_Full As Bitmap = Nothing) As Bitmap
        If Not IsValidImage Then Return Nothing
        If l_Full Is Nothing Then RenderImageIntoBitmap(l_Full, 0, 0, l_ImageRealWidth, l_ImageRealHeight, 1, False, ModeMaskRender, RenderSelectedObjectsOnly, False, "", 0)
        Dim l_Ratio As Double = Math.Min(1, OutputSize / Math.Max(l_ImageRealWidth, l_ImageRealHeight))
        Dim l_Thumb As New Bitmap(CInt(Math.Max(1, l_ImageRealWidth * l_Ratio)), CInt(Math.Max(1, l_ImageRealHeight * l_Ratio)), PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(l_Thumb)
            g.InterpolationMode = InterpolationMode.HighQualityBicubic
            g.DrawImage(l_Full, 0, 0, l_Thumb.Width, l_Thumb.Height)
        End Using
        l_Full.Dispose()
        Return l_Thumb
    End Function

    ''' <summary>
    ''' The whole image (or the part OutputSize fits) as a 32bpp bitmap whose alpha is the layers'
    ''' coverage.
    ''' </summary>
    Private Function GetFlatFrameWithAlpha(Optional ByVal OutputSize As Single = -1) As Bitmap
        Dim l_Pic As Bitmap = Nothing
        Dim l_Msk As New Bitmap(CInt(l_ImageRealWidth), CInt(l_ImageRealHeight), PixelFormat.Format24bppRgb)
        RenderImageIntoBitmap(l_Pic, 0, 0, l_ImageRealWidth, l_ImageRealHeight, 1, False, False, False, False, "", 0, l_Msk)
        If OutputSize > 0 Then
            l_Pic = GetFlatFrameThumnail(OutputSize, False, False, l_Pic)
            l_Msk = GetFlatFrameThumnail(OutputSize, False, True, l_Msk)
        End If
        ' Neither cloned nor drawn: under Mono, Clone to another pixel format keeps the old one,
        ' and a bitmap drawn into keeps premultiplied pixels, so the alpha set below would round
        ' the colours. On the empty bitmap the higher value of each byte is the picture's.
        Dim l_Out As New Bitmap(l_Pic.Width, l_Pic.Height, PixelFormat.Format32bppArgb)
        Call (New BelviVex.ClassBitmapFunctions1).BitBltHighValue(l_Out, l_Pic, 0, 0, l_Out.Width, l_Out.Height)
        SetSrcBitmap_As_DesBitmap_AlphaChannel(l_Out, l_Msk, 0, 0, CShort(l_Out.Width), CShort(l_Out.Height), 0, 0, 0)
        l_Pic.Dispose()
        l_Msk.Dispose()
        Return l_Out
    End Function
#End Region

#Region "Files"
    ''' <summary>
    ''' Writes the project as .fpos: a 1024-byte header (the info text, the layer count at byte
    ''' 512, size, DPI, version 1.30 and the lengths), the layers and groups as one info string,
    ''' then a PNG preview of at most PreviewMaxSize pixels. Bitmap buffers inside the layers use
    ''' InnerCompression; the template arguments go into the info text.
    ''' </summary>
    Public Function SaveProject(ByVal l_SavePath As String, Optional ByVal InnerCompression As PPP_InnerFileCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, Optional ByVal SavePreviewImage As Boolean = True, Optional ByVal PreviewMaxSize As Long = 200, Optional ByVal SaveAsTemplate As Boolean = False, Optional ByVal TemplatesPackID As Long = 0, Optional ByVal EnableTemplatesForPremiumUsers As Long = 0, Optional ByVal CompressForTemplate As Boolean = False) As Boolean
        Dim l_Total As Long = ClcObjects.Count + ClcGroups.Count + 1
        Dim l_Data As String = CreatePPPInfoStrHeader("PPPImageHolderProject", 1.0, FPOSDataItemSplitter, FPOSDataValueSplitter)
        l_Data &= FPOSItem("ImageRealWidth", l_ImageRealWidth) & FPOSItem("ImageRealHeight", l_ImageRealHeight)
        l_Data &= FPOSItem("DPIx", l_DPIx) & FPOSItem("DPIy", l_DPIy) & FPOSItem("ObjectsCount", ClcObjects.Count)
        For i As Integer = 1 To ClcObjects.Count
            RaiseEvent SaveProjectStage(l_Total, i)
            With GetLayerRef(i)
                l_Data &= FPOSItem("ObjData-" & i, .GetVObjDataToString(True, False, True, InnerCompression, True, CompressForTemplate))
                l_Data &= FPOSItem("ObjKey-" & i, .VobjInnerCollection_KeyID) & FPOSItem("ObjGroupClassID-" & i, .RelatedGroupClassID)
            End With
        Next
        l_Data &= FPOSItem("Groups.Count", ClcGroups.Count)
        For i As Integer = 1 To ClcGroups.Count
            RaiseEvent SaveProjectStage(l_Total, ClcObjects.Count + i)
            l_Data &= FPOSItem("Group.(" & i & ").GroupClassID", GetGroupRefByIndex(i).GroupClassID)
            l_Data &= FPOSItem("Group.(" & i & ").DataInfoStr", GetGroupRefByIndex(i).GetGroupDataToString())
        Next

        Dim l_Preview As String = ""
        Dim l_PreviewW As Long = 0, l_PreviewH As Long = 0
        If SavePreviewImage And IsValidImage Then
            Dim l_PreviewBmp As Bitmap = GetFlatFrameWithAlpha(PreviewMaxSize)
            l_PreviewW = l_PreviewBmp.Width : l_PreviewH = l_PreviewBmp.Height
            l_Preview = Get_Bitmap_ImagePNGString(l_PreviewBmp)
            l_PreviewBmp.Dispose()
        End If

        If FileIO.FileSystem.FileExists(l_SavePath) Then FileIO.FileSystem.DeleteFile(l_SavePath)
        Dim l_FileNum As Integer = FreeFile()
        FileOpen(l_FileNum, l_SavePath, OpenMode.Binary, OpenAccess.ReadWrite)
        Try
            FilePut(l_FileNum, l_Data, FPOSHeaderSize + 1)
            Dim l_DataLen As Long = Seek(l_FileNum) - FPOSHeaderSize - 1
            FilePut(l_FileNum, New Byte() {l_PreviewW \ 256 And 255, l_PreviewW And 255, l_PreviewH \ 256 And 255, l_PreviewH And 255}, , False)
            Dim l_PreviewStart As Long = Seek(l_FileNum)
            FilePut(l_FileNum, l_Preview)
            Dim l_PreviewLen As Long = Seek(l_FileNum) - l_PreviewStart

            Dim l_Header(FPOSHeaderSize - 1) As Byte
            Dim l_Info As String = "PPPFPOS~1.30~" & IIf(SaveAsTemplate, TemplatesPackID & "~" & EnableTemplatesForPremiumUsers, "~") & "~" & FPOSPasswordHash(l_FPOSImageFilePW)
            l_Info = Left(SetMx(l_Info & "END-OF-STRING1" & Len(l_Info) & "END-OF-STRING2", 0) & Space(FPOSInfoTextSize), FPOSInfoTextSize)
            For i As Integer = 0 To FPOSInfoTextSize - 1
                l_Header(i) = Asc(Mid(l_Info, i + 1, 1))
            Next
            l_Header(512) = ClcObjects.Count And 255
            PutBigEndian(l_Header, 513, l_ImageRealWidth, 2)
            PutBigEndian(l_Header, 515, l_ImageRealHeight, 2)
            PutBigEndian(l_Header, 517, l_DPIx, 2)
            PutBigEndian(l_Header, 519, l_DPIy, 2)
            l_Header(525) = 1 : l_Header(526) = 3 : l_Header(527) = 0
            PutBigEndian(l_Header, 540, l_DataLen, 4)
            PutBigEndian(l_Header, 560, l_PreviewLen, 4)
            FilePut(l_FileNum, l_Header, 1, False)
        Finally
            FileClose(l_FileNum)
        End Try
        RaiseEvent SaveProjectStage(l_Total, l_Total)
        Return True
    End Function

    Private Function FPOSItem(ByVal ItemName As String, ByVal ItemValue As Object) As String
        Return ItemName & FPOSDataValueSplitter & CStr(ItemValue) & FPOSDataItemSplitter
    End Function

    Private Shared Sub PutBigEndian(ByRef l_Bytes() As Byte, ByVal AtIndex As Integer, ByVal Value As Long, ByVal ByteCount As Integer)
        For i As Integer = ByteCount - 1 To 0 Step -1
            l_Bytes(AtIndex + i) = Value And 255
            Value = Value \ 256
        Next
    End Sub

    Private Shared Function GetBigEndian(ByRef l_Bytes() As Byte, ByVal AtIndex As Integer, ByVal ByteCount As Integer) As Long
        Dim l_Value As Long = 0
        For i As Integer = 0 To ByteCount - 1
            l_Value = l_Value * 256 + l_Bytes(AtIndex + i)
        Next
        Return l_Value
    End Function

    ''' <summary>
    ''' What the header keeps of the password: empty for none, else 16 hex digits of its SHA-256.
    ''' </summary>
    Private Shared Function FPOSPasswordHash(ByVal l_Password As String) As String
        If l_Password = "" Then Return ""
        Using l_Sha As New System.Security.Cryptography.SHA256Managed
            Dim l_Hash() As Byte = l_Sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(l_Password))
            Return BitConverter.ToString(l_Hash, 0, 8).Replace("-", "")
        End Using
    End Function

    ''' <summary>
    ''' Reads a project written by SaveProject into this image, replacing what it held. A
    ''' password-protected project opens with OpenFilePW or, when ShowPasswordBox, the password
    ''' the user types. False when the file is missing, not a project, too old, or the password
    ''' is wrong; the image is then left as it was.
    ''' </summary>
    Public Function LoadProject_FPOSver_1XX(ByVal l_FilePath As String, Optional ByVal OpenFilePW As String = "", Optional ByVal ShowPasswordBox As Boolean = True) As Boolean
        l_LastLoadErrNumber = PPP_ERR_INVALID_PROJECT_FILE : l_LastLoadErrMessage = PPP_ERR_INVALID_PROJECT_FILE_MSG
        If Not FileIO.FileSystem.FileExists(l_FilePath) Then
            l_LastLoadErrNumber = PPP_ERR_FILE_NOT_FOUND : l_LastLoadErrMessage = PPP_ERR_FILE_NOT_FOUND_MSG
            Return False
        End If

        Dim l_Header(FPOSHeaderSize - 1) As Byte
        Dim l_Data As String
        Dim l_FileNum As Integer = FreeFile()
        FileOpen(l_FileNum, l_FilePath, OpenMode.Binary, OpenAccess.Read)
        Try
            If LOF(l_FileNum) <= FPOSHeaderSize Then Return False
            FileGet(l_FileNum, l_Header, 1, False)
            Dim l_DataLen As Long = GetBigEndian(l_Header, 540, 4)
            If l_DataLen <= 0 Or l_DataLen > LOF(l_FileNum) - FPOSHeaderSize Then Return False
            l_Data = Space(CInt(l_DataLen))
            FileGet(l_FileNum, l_Data, FPOSHeaderSize + 1)
        Finally
            FileClose(l_FileNum)
        End Try

        Dim l_Info As String = ""
        For i As Integer = 0 To FPOSInfoTextSize - 1
            l_Info &= Chr(l_Header(i))
        Next
        l_Info = SetMx(l_Info, 1)
        Dim l_InfoEnd As Integer = InStr(l_Info, "END-OF-STRING1")
        If l_InfoEnd = 0 Then Return False
        Dim l_Fields() As String = Split(Mid(l_Info, 1, l_InfoEnd - 1), "~")
        If UBound(l_Fields) < 4 Then Return False
        If l_Header(525) + l_Header(526) * 0.1 + l_Header(527) * 0.01 < 1.3 Then
            l_LastLoadErrNumber = PPP_ERR_FILE_OLDVERSION_NOTSUPPORTED : l_LastLoadErrMessage = PPP_ERR_FILE_OLDVERSION_NOTSUPPORTED_MSG
            Return False
        End If

        Dim l_Password As String = OpenFilePW
        If l_Fields(4) <> "" Then
            If FPOSPasswordHash(l_Password) <> l_Fields(4) And ShowPasswordBox Then
                l_Password = PasswordInputBox("This project is protected. Please type its password:", "Password")
            End If
            If FPOSPasswordHash(l_Password) <> l_Fields(4) Then
                l_LastLoadErrNumber = PPP_ERR_FILE_OLDVERSION_WRONGFPOSPASSWROD : l_LastLoadErrMessage = PPP_ERR_FILE_OLDVERSION_WRONGFPOSPASSWROD_MSG
                Return False
            End If
        Else
            l_Password = ""
        End If

        Dim l_Items As Collection = Nothing
        Try
            PharsePPP_INFO_STRING(l_Data, l_Items)
        Catch ex As Exception
            Return False
        End Try
        If Not l_Items.Contains("ObjectsCount") Then Return False

        Dim l_Objects As New Collection
        Dim l_Groups As New Collection
        Dim l_ObjectsCount As Integer = CInt(l_Items("ObjectsCount").FieldValue)
        Dim l_GroupsCount As Integer = CInt(l_Items("Groups.Count").FieldValue)
        Dim l_Total As Long = l_ObjectsCount + l_GroupsCount + 1
        Dim l_GroupMembers As New Dictionary(Of String, Collection)
        For i As Integer = 1 To l_ObjectsCount
            RaiseEvent LoadProjectStage(l_Total, i)
            Dim l_VObj As New Cls2010VectorialObject(False)
            l_VObj.SetVObjDataFromString(l_Items("ObjData-" & i).FieldValue, True, False)
            l_VObj.ReleaseObjectFromGroup()
            l_VObj.VobjInnerCollection_KeyID = l_Items("ObjKey-" & i).FieldValue
            l_VObj.RenderObjectToInnerBuffers()
            l_Objects.Add(l_VObj, l_VObj.VobjInnerCollection_KeyID)
            Dim l_GroupID As String = l_Items("ObjGroupClassID-" & i).FieldValue
            If l_GroupID <> "0" Then
                If Not l_GroupMembers.ContainsKey(l_GroupID) Then l_GroupMembers.Add(l_GroupID, New Collection)
                l_GroupMembers(l_GroupID).Add(l_VObj)
            End If
        Next
        ' Each group is made anew (a new GroupClassID) from its saved members, then takes back
        ' its key, size, angle and colour.
        For i As Integer = 1 To l_GroupsCount
            RaiseEvent LoadProjectStage(l_Total, l_ObjectsCount + i)
            Dim l_SavedID As String = l_Items("Group.(" & i & ").GroupClassID").FieldValue
            If Not l_GroupMembers.ContainsKey(l_SavedID) Then Continue For
            Dim l_Group As New ClsGroupVObj
            If l_Group.CreateGroup(l_GroupMembers(l_SavedID), 1, 0) Then
                l_Group.SetClassDataFromString(l_Items("Group.(" & i & ").DataInfoStr").FieldValue, True, False)
                l_Groups.Add(l_Group, l_Group.GroupInnerCollection_KeyID)
            End If
        Next

        ClcObjects = l_Objects
        ClcGroups = l_Groups
        l_ImageRealWidth = CLng(l_Items("ImageRealWidth").FieldValue)
        l_ImageRealHeight = CLng(l_Items("ImageRealHeight").FieldValue)
        l_DPIx = CLng(l_Items("DPIx").FieldValue)
        l_DPIy = CLng(l_Items("DPIy").FieldValue)
        l_FPOSImageFilePW = l_Password
        RaiseEvent LoadProjectStage(l_Total, l_Total)
        l_LastLoadErrNumber = 0 : l_LastLoadErrMessage = ""
        Return True
    End Function

    ''' <summary>
    ''' Saves the flattened image by the path's extension: PNG and TIFF keep the transparency,
    ''' GIF keeps its fully transparent pixels, ICO holds a PNG of at most 256 pixels, JPEG uses
    ''' JpegQualityLevel, BMP and any other extension are written as flat colour. The EXIF data of
    ''' PrevFileNameForExifSync, when it exists, is copied into JPEG and TIFF files.
    ''' </summary>
    Public Function SaveFlat(ByVal l_SavePath As String, Optional ByVal JpegQualityLevel As Long = 80, Optional ByVal PrevFileNameForExifSync As String = "") As Boolean
        If Not IsValidImage Then Return False
        Dim l_Ext As String = LCase(GetFileExt(l_SavePath))
        Dim l_Bmp As Bitmap
        If l_Ext = "ico" Then
            l_Bmp = GetFlatFrameWithAlpha(256)
        ElseIf l_Ext = "png" Or l_Ext = "gif" Or l_Ext = "tif" Or l_Ext = "tiff" Then
            l_Bmp = GetFlatFrameWithAlpha()
        Else
            l_Bmp = GetFlatFrameView()
        End If
        l_Bmp.SetResolution(l_DPIx, l_DPIy)
        If l_Ext = "jpg" Or l_Ext = "jpeg" Or l_Ext = "tif" Or l_Ext = "tiff" Then CopyExifProperties(PrevFileNameForExifSync, l_Bmp)

        If FileIO.FileSystem.FileExists(l_SavePath) Then FileIO.FileSystem.DeleteFile(l_SavePath)
        Select Case l_Ext
            Case "png"
                l_Bmp.Save(l_SavePath, ImageFormat.Png)
            Case "gif"
                l_Bmp.Save(l_SavePath, ImageFormat.Gif)
            Case "tif", "tiff"
                l_Bmp.Save(l_SavePath, ImageFormat.Tiff)
            Case "jpg", "jpeg"
                Dim l_Params As New EncoderParameters(1)
                l_Params.Param(0) = New EncoderParameter(Encoder.Quality, CLng(LimitValue(JpegQualityLevel, 1, 100)))
                Dim l_Jpeg As ImageCodecInfo = Array.Find(ImageCodecInfo.GetImageEncoders(), Function(c) c.FormatID = ImageFormat.Jpeg.Guid)
                l_Bmp.Save(l_SavePath, l_Jpeg, l_Params)
            Case "ico"
                Using l_Png As New IO.MemoryStream
                    l_Bmp.Save(l_Png, ImageFormat.Png)
                    Using l_Out As New IO.BinaryWriter(IO.File.Create(l_SavePath))
                        ' ICONDIR, one ICONDIRENTRY (0 stands for 256 pixels), then the PNG.
                        l_Out.Write(CShort(0)) : l_Out.Write(CShort(1)) : l_Out.Write(CShort(1))
                        l_Out.Write(CByte(l_Bmp.Width And 255)) : l_Out.Write(CByte(l_Bmp.Height And 255))
                        l_Out.Write(CByte(0)) : l_Out.Write(CByte(0))
                        l_Out.Write(CShort(1)) : l_Out.Write(CShort(32))
                        l_Out.Write(CInt(l_Png.Length)) : l_Out.Write(CInt(22))
                        l_Out.Write(l_Png.ToArray())
                    End Using
                End Using
            Case Else
                l_Bmp.Save(l_SavePath, IIf(l_Ext = "bmp", ImageFormat.Bmp, ImageFormat.Png))
        End Select
        l_Bmp.Dispose()
        Return True
    End Function

    Private Shared Sub CopyExifProperties(ByVal FromFilePath As String, ByRef ToBitmap As Bitmap)
        If FromFilePath = "" OrElse Not FileIO.FileSystem.FileExists(FromFilePath) Then Exit Sub
        Try
            Using l_Src As Image = Image.FromFile(FromFilePath)
                For Each l_Item As PropertyItem In l_Src.PropertyItems
                    ToBitmap.SetPropertyItem(l_Item)
                Next
            End Using
        Catch ex As Exception
            ' A source that is not an image, or has no EXIF data, leaves the new file without.
        End Try
    End Sub
#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each l_Group As ClsGroupVObj In ClcGroups
            l_Group.Dispose()
        Next
        For Each l_VObj As Cls2010VectorialObject In ClcObjects
            l_VObj.Dispose()
        Next
        ClearFrame()
    End Sub

End Class
