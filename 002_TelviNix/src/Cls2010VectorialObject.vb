' Gives a vectorial object its disposal path, its per-instance state, and its construction and
' reset. The constructor bumps shared counters to give each instance a key, a buffer file id and a
' default name. It then creates the effect holders and picks a buffering mode from the global
' memory handling mode. Unless an empty object is requested, it builds a default shape through
' CreateVShape. ResetObject drops the six content-kind objects and rebuilds effects, back style
' and the picture and mask buffers, then restores default colors and flags and ends by clearing
' and disabling the alpha mask. Dispose frees memory once through FreeAllMemory, guarded by
' disposedValue.
Imports vb = Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports IEvolution2.ExternalDLLs
Imports TelviNix.Cls2010VectorialObject

Partial Public Class Cls2010VectorialObject : Implements IDisposable
#Region "Clean objects and free memory - IDispose"
    Private disposedValue As Boolean ' To detect redundant calls
    ''' <summary>
    ''' FreeAllMemory runs only on the first call. The disposing argument is not read, so an
    ''' explicit Dispose and any other caller of this overload free the same resources.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            FreeAllMemory()
        End If
        ' The flag is set only after FreeAllMemory returns. If FreeAllMemory throws, the flag
        ' stays False and a later Dispose call will try to free again.
        Me.disposedValue = True
    End Sub
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Tells the runtime not to run a finalizer for this instance, since its memory has already
        ' been released above.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#Region "Vectorial Object"
    Public Event VObjUpdateRelatedCtlObjEffectsPanel As VObjUpdateRelatedCtlObjEffectsPanelEventHandler
    Public Event AfterRender As AfterRenderEventHandler
    ''' <summary>
    ''' One holder per content kind. ResetObject sets all six to Nothing, and CreateVShape fills the
    ''' shape holder when the constructor builds the default content.
    ''' </summary>
    Private vShape As Cls2010ShapeVectorialObj
    Private vLine As Cls2010LineVectorialObj
    Private vRftText As Cls2010RtfTextVectorialObj
    Private vTextOverPath As Cls2010TextOverPathVectorialObj
    Private vVecBitmap As Cls2010BitmapVectorialObj
    Private vCurve As Cls2010CurveVectorialObj
    '---------------------------------------------------------------------------
    Private lWidth As Long
    Private lHeight As Long
    Private lAngle As Double
    Private l_xCenter As Double
    Private l_yCenter As Double
    Private l_AntiAlias As Integer
    Private l_Density As Long
    Private l_Feather As Long
    Private l_SharpFeather As Long
    Private l_FillOpacity As Long
    Private l_ObjectIsInFocusAndActive As Boolean = False
    ''' <summary>
    ''' Text and text-over-path settings, kept alongside the content objects.
    ''' </summary>
    Private l_TextRtf As String
    Private l_TextPath As String
    Private l_AngleFollowPath As Integer
    Private l_ReversePath As Integer
    Private l_BaseAngle As Long
    Private l_AngleIncrement As Long
    Private l_StartPointPre As Long
    Private l_TextPathLengthPre As Long
    Private l_AutoPathLength As Long
    Private l_AutoPathLenCharsDensity As Single
    Private l_AutoPathLenFixedSpace As Single
    Private l_PathInsetPre As Single
    Private l_PathTensPre As Single
    Private l_TextOverPath_Path As Cls2010TextOverPathVectorialObj.TextOverPath_PathType
    ''' <summary>
    ''' File extension used for saved vectorial object files.
    ''' </summary>
    Private Const l_VObjFileExt As String = "PObj"
    ''' <summary>
    ''' Pixel size of the preview image stored with a saved file.
    ''' </summary>
    Private Const FilePrevImgW As Integer = 200
    Private Const FilePrevImgH As Integer = 200
    '---------------------------------------------------------------------------
    Private l_ObjectType As SelectionObjectType
    Public FillStyle As Cls2010Styles
    '---------------------------------------------------------------------------
    Private l_ShapeDrawStyle As ShapeDrawStyle
    '---------------------------------------------------------------------------
    Private l_ShapeOutlineW As Long
    Private l_ShapeOutlineOpc As Long
    Public ShapeOutlineStyle As Cls2010Styles
    Public VectBitmapMaskStyle As Cls2010Styles
    '---------------------------------------------------------------------------
    Public WithEvents VObjEffects As Cls2010VObjEffects
    Public HighlightObject As Long = 0
    Public CustomObjWHProp As Double
    '---------------------------------------------------------------------------
    Public ObjectLock As VObj_Lock_Type = VObj_Lock_Type.NoLock
    ''' <summary>
    ''' Buffering state: whether picture and mask buffers were pushed, the buffering and memory
    ''' modes, and the id used for the object's buffer file.
    ''' </summary>
    Private l_PicBufferPushed As Boolean = False
    Private l_MskBufferPushed As Boolean = False
    Private l_Buffered As vObjBufferConsts
    Private l_BufferMemory As vObjBufferMemoryConsts
    Private l_BufferMemoryFileId As Long
    Private l_BuffersAvailable As Boolean = False
    ''' <summary>
    ''' Raw byte forms of the picture and mask buffers.
    ''' </summary>
    Private l_PicBufferStr() As Byte
    Private l_MskBufferStr() As Byte
    ''' <summary>
    ''' Picture and mask bitmaps. ResetObject disposes any existing bitmap before replacing it, so
    ''' the old GDI+ image is released rather than left to the garbage collector.
    ''' </summary>
    Private PicBfr As System.Drawing.Bitmap
    Private MskBfr As System.Drawing.Bitmap
    '---------------------------------------------------------------------------
    Private l_ObjectKEY As String
    Public ObjectName, ObjectDescription, ObjectCommets, ObjectCopyrights, ObjectAuthor As String
    Public ObjectNotes1, ObjectNotes2, ObjectNotes3 As String
    Public HTML_Attr_ALT, HTML_Attr_LinkToURL As String
    Public HTML_Attr_ID, HTML_Attr_Style, HTML_Attr_Class As String
    Public HTML_Action_OnMouseOver As HTML_SCRIPT_Action
    Public HTML_Attr_OnMouseOver As String
    Public HTML_Attr_OnClick As String
    Public HTML_Attr_OnMouseOut As String
    Public HTML_Attr_OnMouseUp As String
    Public HTML_Action_OnMouseDown As HTML_SCRIPT_Action
    Public HTML_Attr_OnMouseDown As String
    Public HTML_Attr_OtherObjAttrs As String
    Public HTML_OnMouseOver_Effects As Cls2010VObjEffects
    Public HTML_OnMouseDown_Effects As Cls2010VObjEffects
    '---------------------------------------------------------------------------
    Public Visible As Boolean
    Public BlendMode As VObj_BlendMode
    Public ExtraMargins As Long
    Private RotateRenderMode As VObj_RotateMode
    Public VObjRasterEffects As Cls2010RasterEffects1
    Private m_ObjectNeedRasterizeBeforeRasterChange As Boolean = False 'When true we keep the rasterized object ('Tag1' property) for laying them before we apply any raster adjusting/effect)
    Public AutoStyleByMouseButton As Long
    Public AutoStyleButtonIndex As Long
    Public AutoStyleMode As Boolean
    Public l_AutoStyleLeftColor As Color
    Public l_AutoStyleRightColor As Color
    Public PrevBGclr1 As Color
    Public PrevBGclr2 As Color
    '---------------------------------------------------------------------------
    Private l_LastSavePrevImgString As String
    Private l_LastSavePrevMskString As String
    Private l_LastSavePrevObjName As String
    Private l_LastSavePrevObjDescription As String
    Private l_LastSavePrevBGclr1 As Color
    Private l_LastSavePrevBGclr2 As Color
    Private l_LastLoadedFile_Had_VObjBimapsBuffersInfo As Boolean = False 'If this flag is TRUE, when we load VOBJ file, will load object messed data too into new PhotoObject
    Public CaptionAttachedVObj As Cls2010VectorialObject 'Allow any VObj attach its a picture object for captioning OR line art OBJECTS
    Public VObjVisualInterface As New ClsVObjVisualInterfaceRelateds
    Public VobjInnerCollection_KeyID As String
    Private l_RelatedGroupClassID As Long = 0
    Private l_Obj_Selected As Boolean = False
    '---------------------------------------------------------------------------
    Public BackStyle As Cls2010Styles
    Public BorderClipings As ClsBorderExtras
    Public MaskLockMode As MaskLockOptions
    Private GeneratePreviewThumbs As Boolean = True
    Private PrevThumbWi As Integer = 100
    Private PreviewImageThumb As System.Drawing.Bitmap
    Private PreviewAlphaMaskThumb As System.Drawing.Bitmap
    '---------------------------------------------------------------------------
    Private l_ObjectHaveAlphaMask As Boolean = False        'When True, tell the renderer when drawing VObject that we have an VObjAlphaMask_Bmp
    Private l_ObjectAlphaMaskEnabled As Boolean = False     'When TRUE, tells that we are using the alpha computation when drawing VObj. Default False (for automatic backward compatility)
    Public AlphaMaskStyle As Cls2010Styles
    '---------------------------------------------------------------------------
    Private l_LinkVObjToStylePicker As Boolean = False
    Private l_RenderAlphaMaskTiming As ObjectItemRenderTiming = ObjectItemRenderTiming.RenderBeforeEffects
    Private l_RenderClipingsTiming As ObjectItemRenderTiming = ObjectItemRenderTiming.RenderBeforeEffects
    '---------------------------------------------------------------------------
    Public SystemObjectType As SystemObjects = SystemObjects.NoneSystemObject
    Public Tag1 As String = ""
    Public Tag2 As String = ""
    Public Tag3 As String = ""
    '----------------------------------------------------------------
    Private l_ShapeLibrary As pathType
    Private l_ShapeID As Long
    '----------------------------------------------------------------
    Public Sub New(Optional CreateAsEmptyObject As Boolean = False)
        ' The shared key counter is incremented before use, so keys follow the counter. For
        ' example, if the counter held 4, this instance gets "ObjectKEY-5".
        VectorialObjects_KEY_Counter += 1
        Me.ObjectKEY = "ObjectKEY-" & VectorialObjects_KEY_Counter
        '--
        VectorialObjectsCounter += 1
        Me.Tag1 = ""
        Me.Tag2 = ""
        Me.Tag3 = ""
        ' The file buffer id is taken from the object counter plus one, not from its own previous
        ' value. For example, if VectorialObjectsCounter is 3 after the increment above, the id is
        ' 4 and the name becomes "Object 4".
        VectorialObjectsFileBufferCounter = VectorialObjectsCounter + 1
        Me.BufferMemoryFileId = VectorialObjectsFileBufferCounter
        Me.ObjectName = "Object " & Me.BufferMemoryFileId
        Me.VObjEffects = New Cls2010VObjEffects()
        Me.HTML_OnMouseOver_Effects = New Cls2010VObjEffects()
        Me.HTML_OnMouseDown_Effects = New Cls2010VObjEffects()
        Me.VObjRasterEffects = New Cls2010RasterEffects1()
        ' Only the two listed memory handling modes set Buffered. Any other mode leaves Buffered
        ' at its current value.
        Select Case VObjMemoryManage.MemoryHadnlingMode
            Case VObjMemoryHadnlingMode.Fast_ModeFullBuffering
                Me.Buffered = vObjBufferConsts.Always_Buffer
            Case VObjMemoryHadnlingMode.Slow_ModeAutoBeffering
                Me.Buffered = vObjBufferConsts.Auto_Buffer
        End Select
        ' Buffers are always placed in Windows memory at creation. The buffering mode above may
        ' vary, but this setting does not.
        Me.BufferMemory = vObjBufferMemoryConsts.Memory_Windows
        'Creates the vObject as an EMPTY object with no dimensions nor Content information.
        'This mode is required for reading only VOBJ files!
        If CreateAsEmptyObject = False Then
            ' Builds the default content as a shape drawn in PhotoRectangle style, with no library
            ' path, solid dashes and flat caps.
            CreateVShape(100, 100, 1, 100, 0, 100, 100, 1, ShapeDrawStyle.PhotoRectangle, MdlPaths.pathType.PathType_NONE, "0", Nothing, Nothing, 0, DashStyle.Solid, DashCap.Flat)
        End If
    End Sub
#Region "Resets/cleans system default - External access only"
    ''' <summary>
    ''' Only content, effects, styles, buffers, preview data and alpha-mask state are restored.
    ''' ObjectKEY, ObjectName, BufferMemoryFileId, Buffered and BufferMemory keep their values, so a
    ''' reset object keeps its identity.
    ''' </summary>
    Public Sub ResetObject()
        ' All content holders are cleared together, so no content kind from before the reset
        ' survives.
        vShape = Nothing
        vLine = Nothing
        vRftText = Nothing
        vTextOverPath = Nothing
        vVecBitmap = Nothing
        vCurve = Nothing
        ' New effect holders replace the old ones. Any references held elsewhere to the previous
        ' holders no longer affect this object.
        VObjEffects = New Cls2010VObjEffects()
        HTML_OnMouseOver_Effects = New Cls2010VObjEffects()
        HTML_OnMouseDown_Effects = New Cls2010VObjEffects()
        CaptionAttachedVObj = Nothing
        ' FillStyle, ShapeOutlineStyle and VectBitmapMaskStyle are left as Nothing. Only BackStyle
        ' is recreated.
        FillStyle = Nothing
        BackStyle = Nothing
        '-
        BackStyle = New Cls2010Styles(True)
        BackStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Transparent
        '-
        ShapeOutlineStyle = Nothing
        VectBitmapMaskStyle = Nothing
        ' Auto-style defaults: button 1, auto mode on, opaque red for the left color and opaque
        ' blue for the right.
        AutoStyleByMouseButton = 1
        AutoStyleButtonIndex = 1
        AutoStyleMode = True
        l_AutoStyleLeftColor = Color.FromArgb(255, 255, 0, 0)
        l_AutoStyleRightColor = Color.FromArgb(255, 0, 0, 255)
        Visible = True
        BlendMode = VObj_BlendMode.VObj_Blend_Normal
        ' The existing bitmap is disposed before being dropped so its GDI+ image is released at
        ' once.
        If PicBfr Is Nothing = False Then
            PicBfr.Dispose()
            PicBfr = Nothing
        End If
        ' A 2x2, 24-bit placeholder keeps PicBfr non-null after a reset. MskBfr below gets the
        ' same placeholder size and format.
        PicBfr = New Bitmap(2, 2, PixelFormat.Format24bppRgb)
        If MskBfr Is Nothing = False Then
            MskBfr.Dispose()
            MskBfr = Nothing
        End If
        MskBfr = New Bitmap(2, 2, PixelFormat.Format24bppRgb)
        RotateRenderMode = VObj_RotateMode.VObj_RotateMode_VObjClassRotate
        ' Clearing the last-save preview strings and names means nothing from before the reset is
        ' treated as already saved.
        l_LastSavePrevImgString = ""
        l_LastSavePrevMskString = ""
        l_LastSavePrevObjName = ""
        l_LastSavePrevObjDescription = ""
        ' The last-save and current preview backgrounds both start as opaque white and light grey
        ' (200, 200, 200).
        l_LastSavePrevBGclr1 = Color.FromArgb(255, 255, 255, 255)
        l_LastSavePrevBGclr2 = Color.FromArgb(255, 200, 200, 200)
        ' Cleared so that loading a later file does not carry bitmap buffer data from a file
        ' loaded before the reset.
        l_LastLoadedFile_Had_VObjBimapsBuffersInfo = False
        PrevBGclr1 = Color.FromArgb(255, 255, 255, 255)
        PrevBGclr2 = Color.FromArgb(255, 200, 200, 200)
        ExtraMargins = 0
        CustomObjWHProp = 0
        BorderClipings = New ClsBorderExtras() 'Refresh the BorderClipings every time we use this vector type of object
        ' Reset to False, so no rasterized copy is kept before raster changes until this flag is
        ' set again.
        l_ObjectNeedRasterizeBeforeRasterChange = False
        ' The mask starts locked, and both the alpha mask and the clippings render before effects.
        MaskLockMode = MaskLockOptions.MaskIs_Locked
        l_LinkVObjToStylePicker = False
        l_RenderAlphaMaskTiming = ObjectItemRenderTiming.RenderBeforeEffects
        l_RenderClipingsTiming = ObjectItemRenderTiming.RenderBeforeEffects
        '-----------------------
        '---------------------------------------------------------------------------
        'Alpha Mask Related Settings
        '---------------------------------------------------------------------------
        Me.RemoveAlphaMask()
        ' The mask is removed first and then the flag is cleared, so after a reset the object
        ' neither has an alpha mask nor applies alpha computation when drawn.
        Me.ObjectAlphaMaskEnabled = False
        '---------------------------------------------------------------------------
        '---------------------------------------------------------------------------
    End Sub
#End Region
#End Region
End Class
