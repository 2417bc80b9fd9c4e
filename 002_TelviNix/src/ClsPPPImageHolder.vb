Option Strict Off
Option Explicit On
Imports System.Drawing.Drawing2D
Imports TelviNix.MdlMain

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
    Private l_InnerKeyCounter As Long = 0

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
            Return l_ImageRealWidth > 0 And l_ImageRealHeight > 0
        End Get
    End Property

#Region "Create"
    Public Function CreateNew(ByVal l_ImagePath As String, Optional ByVal OpenFilePW As String = "", Optional ByVal ShowPasswordBox As Boolean = True, Optional ByVal LockMask As Boolean = False) As Boolean
        Return False
    End Function

    Public Function CreateNew(ByVal ImageWidth As Long, ByVal ImageHeight As Long, ByVal ImageBGColor As Color, ByVal ImageBGOpacity As Integer, Optional ByVal LockMask As Boolean = False) As Boolean
        Return False
    End Function

    Public Function CreateNew(ByVal ImageWidth As Long, ByVal ImageHeight As Long, ByVal ImageBGStyle As Cls2010Styles, Optional ByVal CreateAsVectorialIfPossible As Boolean = True, Optional ByVal LockMask As Boolean = False) As Boolean
        Return False
    End Function

    Public Function CreateNew(ByRef l_PicBmp As Bitmap, ByRef l_MaskBmp As Bitmap, Optional ByVal LockMask As Boolean = False) As Boolean
        Return False
    End Function
#End Region

#Region "Canvas"
    Public Sub SetCanvasSizeAndDPI(ByVal ImageWidth As Long, ByVal ImageHeight As Long, ByVal DPIx As Long, ByVal DPIy As Long)
        l_ImageRealWidth = ImageWidth
        l_ImageRealHeight = ImageHeight
        l_DPIx = DPIx
        l_DPIy = DPIy
    End Sub

    Public Sub AdjustBoardSize(ByVal NewWidth As Long, ByVal NewHeight As Long, Optional ByVal OffsetX As Double = 0, Optional ByVal OffsetY As Double = 0)
        l_ImageRealWidth = NewWidth
        l_ImageRealHeight = NewHeight
    End Sub

    Public Sub VectorialFrameResize(ByVal NewWidth As Long, ByVal NewHeight As Long, Optional ByVal ResizeVectorialRelateds As Boolean = True, Optional ByVal ResizeTextFonts As Boolean = True, Optional ByVal ResizeEffectsLevel As Boolean = True, Optional ByVal BitmapResizeAlgorytihm As InterpolationMode = InterpolationMode.Default)
        l_ImageRealWidth = NewWidth
        l_ImageRealHeight = NewHeight
    End Sub
#End Region

#Region "Layers and groups"
    Public Function GetLayersCount() As Integer
        Return ClcObjects.Count
    End Function

    Public Function GetLayerRef(ByVal IndexOrKey As Object) As Cls2010VectorialObject
        Return ClcObjects.Item(IndexOrKey)
    End Function

    Public Function GetObjectIndex(ByRef l_VObj As Cls2010VectorialObject) As Integer
        For i As Integer = 1 To ClcObjects.Count
            If ClcObjects.Item(i) Is l_VObj Then Return i
        Next
        Return 0
    End Function

    Public Function AddObjectToCollection(ByRef l_VObj As Cls2010VectorialObject, Optional ByVal AutoGenerateObjInnerCollectionKey As Boolean = True, Optional ByVal AddObjectAfterIndex As Integer = -1) As Boolean
        Return False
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

    Public Function GetGroupRef(ByVal Key As Object) As ClsGroupVObj
        Return Nothing
    End Function

    Public Function AddGroupToCollection(ByRef l_Group As ClsGroupVObj, Optional ByVal AutoGenerateGroupInnerCollectionKey As Boolean = True) As Boolean
        Return False
    End Function

    Public Sub ReomoveGroupFromCollection(ByVal l_Key As String)
        ClcGroups.Remove(l_Key)
    End Sub

    Public Function ChangeObjectPosition(ByRef l_VObj As Cls2010VectorialObject, ByVal l_Action As ChangeLayerPositionAction) As Boolean
        Return False
    End Function

    Public Function ChangeObjectPositionByRelativeDiff(ByRef l_VObj As Cls2010VectorialObject, ByVal PositionDiff As Integer) As Boolean
        Return False
    End Function

    Public Function GetFirstSelectedObjectIDX() As Integer
        Return 0
    End Function

    Public Function GetLastSelectedObjectIDX() As Integer
        Return 0
    End Function

    Public Function GetObjectsCollectionKeysStr() As String
        Return ""
    End Function

    Public Sub ArrangeCollectionFromKesyStr(ByVal l_KeysStr As String)
    End Sub
#End Region

#Region "Render"
    Public Sub RenderImageIntoBitmap(ByRef OutBmp As Bitmap, Optional ByVal RealX As Long = 0, Optional ByVal RealY As Long = 0, Optional ByVal RealWidth As Long = -1, Optional ByVal RealHeight As Long = -1, Optional ByVal AbsZoom As Long = 1, Optional ByVal RenderTransparentBG As Boolean = False, Optional ByVal ModeMaskRender As Boolean = False, Optional ByVal RenderSelectedObjectsOnly As Boolean = False, Optional ByVal IgnoreObjectsOpacity As Boolean = False, Optional ByVal RenderLayersIDXs As String = "", Optional ByVal BorderFix As Integer = 0)
    End Sub

    Public Function GetFlatFrameView() As Bitmap
        Return Nothing
    End Function

    Public Function GetFlatFrameThumnail(Optional ByVal OutputSize As Single = 200, Optional ByVal RenderSelectedObjectsOnly As Boolean = False, Optional ByVal ModeMaskRender As Boolean = False) As Bitmap
        Return Nothing
    End Function
#End Region

#Region "Files"
    Public Function SaveProject(ByVal l_SavePath As String, Optional ByVal InnerCompression As PPP_InnerFileCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, Optional ByVal LimitPreviewSize As Boolean = False, Optional ByVal PreviewMaxSize As Long = 200, Optional ByVal SaveAsTemplate As Boolean = False, Optional ByVal TemplatesPackID As Long = 0, Optional ByVal EnableTemplatesForPremiumUsers As Long = 0, Optional ByVal CompressForTemplate As Boolean = False) As Boolean
        Return False
    End Function

    Public Function LoadProject_FPOSver_1XX(ByVal l_FilePath As String, Optional ByVal OpenFilePW As String = "", Optional ByVal ShowPasswordBox As Boolean = True) As Boolean
        Return False
    End Function

    Public Function SaveFlat(ByVal l_SavePath As String, Optional ByVal JpegQualityLevel As Long = 80, Optional ByVal PrevFileNameForExifSync As String = "") As Boolean
        Return False
    End Function
#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub

End Class
