' Loads a vectorial object from disk, either in full through SetVObjDataFromString or by pulling
' out only its preview strings, name, description and preview colours. It also manages the picture
' and mask bitmap buffers and the disk files that mirror them, and works out the on-screen
' bounding box from the xCenter/yCenter point and the size of the active sub-object. ObjectType
' selects which of vShape, vLine, vRftText, vTextOverPath, vVecBitmap or vCurve answers the
' per-type properties, so that field must point at a live sub-object before those members are
' read. The buffer getters return PicBfr/MskBfr only while BuffersAvailable is True and raise an
' error while the matching pushed flag is set.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Drawing.Text

Partial Public Class Cls2010VectorialObject
    Implements IDisposable

''' <summary>
''' Reads the whole file into one string and hands it to SetVObjDataFromString. The result is False
''' only when the file does not exist; once the file is read it returns True whatever the parse
''' makes of the content.
''' </summary>
Public Function LoadVObjFromFile(ByVal VObjFileName As String) As Boolean
    Dim TStr As String
        
    LoadVObjFromFile = False

    If IsFileExist(VObjFileName) = False Then
        LoadVObjFromFile = False
        Exit Function
    End If

    ' Uses the fixed file number 1 in binary mode. Space(LOF(1)) sizes the string to the file
    ' length, so the single FileGet fills it with the entire file content.
    FileOpen(1, VObjFileName, OpenMode.Binary)
    TStr = Space(LOF(1))
    FileGet(1, TStr)
    FileClose(1)
    
    SetVObjDataFromString(TStr, False, False)
    
    LoadVObjFromFile = True
        
End Function


''' <summary>
''' Fills only the l_LastSavePrev* fields, without rebuilding the object, so a caller can show a
''' preview cheaply. It returns True only when both the preview image string and the mask string are
''' non-empty, and otherwise keeps the Boolean default False. Unlike LoadVObjFromFile it does not
''' check that the file exists first, so a missing file surfaces as the FileOpen error.
''' </summary>
Public Function LoadVObj_PrivewStringsOnly_FromFile(ByVal VObjFileName As String) As Boolean
    Dim i As Long
    Dim TStr As String
    Dim TVar As Object
    Dim vTVar As Object
    
    Dim vTVarP1                 As Object   'VectPreviewBitmap
    Dim vTVarP2                 As Object   'VectPreviewBitmap
    Dim vTVarOname              As Object
    Dim vTVarOdescr             As Object
    Dim vTVarBGclr1             As Object
    Dim vTVarBGclr2             As Object

    FileOpen(1, VObjFileName, OpenMode.Binary)
    TStr = Space(LOF(1))
    FileGet(1, TStr)
    FileClose(1)
    
    ' Each element after splitting is one "name<separator>value" item, which is split again below
    ' into vTVar(0) = name and vTVar(1) = value.
    TVar = VB.Split(TStr, VectObjectItemSplitter(-1))
    
    ' Resets every preview field first, so values from an earlier call cannot survive into this
    ' one when the file lacks an item. The colour defaults are opaque white and opaque light grey
    ' (200,200,200).
    l_LastSavePrevImgString = ""
    l_LastSavePrevMskString = ""
    l_LastSavePrevObjName = ""
    l_LastSavePrevObjDescription = ""
        
    l_LastSavePrevBGclr1 = Color.White
    l_LastSavePrevBGclr2 = Color.FromArgb(255, 200, 200, 200)
        
    ' Only ever cleared here; this method never sets it to True.
    l_LastLoadedFile_Had_VObjBimapsBuffersInfo = False
                
    ' Fast path for files with at least 81 items, which expects the six wanted items at the fixed
    ' indices 45, 46, 51, 52, 79 and 80. It trusts those positions only if all six names match, so
    ' a file where, for example, item 45 carries another name falls through to the full scan
    ' below.
    If UBound(TVar) >= 80 Then
        vTVarP1 = VB.Split(TVar(45), VectObjectItemNameValueSplitter(-1))
        vTVarP2 = VB.Split(TVar(46), VectObjectItemNameValueSplitter(-1))
        
        vTVarOname = VB.Split(TVar(51), VectObjectItemNameValueSplitter(-1))
        vTVarOdescr = VB.Split(TVar(52), VectObjectItemNameValueSplitter(-1))
        
        vTVarBGclr1 = VB.Split(TVar(79), VectObjectItemNameValueSplitter(-1))
        vTVarBGclr2 = VB.Split(TVar(80), VectObjectItemNameValueSplitter(-1))
        
        If (vTVarP1(0) = "VectPreviewBitmapPicBuffer") And _
            (vTVarP2(0) = "VectPreviewBitmapMaskBuffer") And _
            (vTVarOname(0) = "ObjectName") And _
            (vTVarOdescr(0) = "ObjectDescription") And _
            (vTVarBGclr1(0) = "PrevBGclr1") And _
            (vTVarBGclr2(0) = "PrevBGclr2") Then
                
                l_LastSavePrevImgString = vTVarP1(1)
                l_LastSavePrevMskString = vTVarP2(1)
                
                l_LastSavePrevObjName = vTVarOname(1)
                l_LastSavePrevObjDescription = vTVarOdescr(1)
            
                ' The colour is stored as a signed ARGB integer, so CInt then Color.FromArgb
                ' restores it; for example -1 becomes opaque white.
                l_LastSavePrevBGclr1 = Color.FromArgb(CInt(vTVarBGclr1(1)))
                l_LastSavePrevBGclr2 = Color.FromArgb(CInt(vTVarBGclr2(1)))
        
                ' Skips the linear scan, since every field has already been found by position.
                GoTo TInt_LoadVObj_PrivewStringsOnly_FromFile
        End If
    End If
        
    ' Fallback scan over every item from index 1; index 0 is never inspected. If a name appears
    ' more than once, the last occurrence wins.
    For i = 1 To UBound(TVar)
        vTVar = VB.Split(TVar(i), VectObjectItemNameValueSplitter(-1))
        
        If vTVar(0) = "VectPreviewBitmapPicBuffer" Then l_LastSavePrevImgString = vTVar(1)
        If vTVar(0) = "VectPreviewBitmapMaskBuffer" Then l_LastSavePrevMskString = vTVar(1)
                
        If vTVar(0) = "ObjectName" Then l_LastSavePrevObjName = vTVar(1)
        If vTVar(0) = "ObjectDescription" Then l_LastSavePrevObjDescription = vTVar(1)
                
        If vTVar(0) = "PrevBGclr1" Then l_LastSavePrevBGclr1 = Color.FromArgb(CInt(vTVar(1)))
        If vTVar(0) = "PrevBGclr2" Then l_LastSavePrevBGclr2 = Color.FromArgb(CInt(vTVar(1)))
    Next i

TInt_LoadVObj_PrivewStringsOnly_FromFile:
    ' Success requires both bitmap strings; the name, description and colours may still be their
    ' defaults.
    If (l_LastSavePrevImgString <> "") And (l_LastSavePrevMskString <> "") Then
        LoadVObj_PrivewStringsOnly_FromFile = True
    End If
    
End Function


Public ReadOnly Property VObjFileExt() As String
    Get
        VObjFileExt = l_VObjFileExt
    End Get
End Property


''' <summary>
''' Disposes every owned disposable member and sets it to Nothing, so a second call skips what is
''' already released through the IsNot Nothing checks. VObjRasterEffects and the two buffer strings
''' are only dropped, not disposed.
''' </summary>
Private Sub FreeAllMemory()

    If PicBfr IsNot Nothing Then
        
        PicBfr.Dispose()
        
        PicBfr = Nothing
    End If
    
    If MskBfr IsNot Nothing Then
        
        MskBfr.Dispose()
        
        MskBfr = Nothing
    End If
    
    If FillStyle IsNot Nothing Then
                
        FillStyle.Dispose()
        
        FillStyle = Nothing
    End If
    
    If ShapeOutlineStyle IsNot Nothing Then
        
        ShapeOutlineStyle.Dispose()
        
        ShapeOutlineStyle = Nothing
    End If
    
    If VectBitmapMaskStyle IsNot Nothing Then
        
        VectBitmapMaskStyle.Dispose()
        
        VectBitmapMaskStyle = Nothing
    End If
    
    l_PicBufferStr = Nothing
    l_MskBufferStr = Nothing
    
    If VObjEffects IsNot Nothing Then
        VObjEffects.Dispose()
        VObjEffects = Nothing
    End If
    
    If HTML_OnMouseOver_Effects IsNot Nothing Then
        HTML_OnMouseOver_Effects.Dispose()
        HTML_OnMouseOver_Effects = Nothing
    End If
    
    If HTML_OnMouseDown_Effects IsNot Nothing Then
        HTML_OnMouseDown_Effects.Dispose()
        HTML_OnMouseDown_Effects = Nothing
    End If
    
    VObjRasterEffects = Nothing
    
                
    ' The disk buffer file names depend on BufferMemoryFileId, so the files removed here are those
    ' of the id current at this moment.
    DeleteDiskMemoryBuffer()
    

    If CaptionAttachedVObj IsNot Nothing Then
                
        CaptionAttachedVObj.Dispose()
        
        CaptionAttachedVObj = Nothing
    End If
    
    If vShape IsNot Nothing Then
                
        vShape.Dispose()
        
        vShape = Nothing
    End If
    
    If vLine IsNot Nothing Then
                
        vLine.Dispose()
        
        vLine = Nothing
    End If
    
    If vRftText IsNot Nothing Then
                
        vRftText.Dispose()
        
        vRftText = Nothing
    End If
    
    If vTextOverPath IsNot Nothing Then
                
        vTextOverPath.Dispose()
        
        vTextOverPath = Nothing
    End If
    
    If vVecBitmap IsNot Nothing Then
                
        vVecBitmap.Dispose()
        
        vVecBitmap = Nothing
    End If
    
    If vCurve IsNot Nothing Then
                
        vCurve.Dispose()
        
        vCurve = Nothing
    End If
    
End Sub

''' <summary>
''' Storing enumBufferedFalse immediately shrinks both buffers to 2x2 placeholders through
''' FreeBuffersMemory; any other value is just stored.
''' </summary>
Public Property Buffered() As vObjBufferConsts
    Get
        Buffered = l_Buffered
    End Get
    Set(ByVal Value As vObjBufferConsts)
        l_Buffered = Value
        If l_Buffered = vObjBufferConsts.enumBufferedFalse Then
            Call FreeBuffersMemory()
        End If
    End Set
End Property

''' <summary>
''' Returns PicBfr itself, not a copy, and only while BuffersAvailable is True; otherwise the
''' property yields Nothing. While the picture buffer is marked as pushed it raises error -1005001
''' instead, so callers must pop it before use.
''' </summary>
Public ReadOnly Property hDib_PicBfr() As Bitmap
    Get
        If BuffersAvailable = True Then
            If l_PicBufferPushed = True Then
                Err.Raise(-1005001, , "Requested Buffer Is Pushed, In Order To Use Must Be Pop First")
                Exit Property
            End If
            
            hDib_PicBfr = PicBfr
        End If
        
    End Get
End Property

''' <summary>
''' Alias of hDib_PicBfr with the same availability and pushed checks; VObjBufferPic below is
''' another alias.
''' </summary>
Public ReadOnly Property hDC_PicBfr() As Bitmap
    Get
        hDC_PicBfr = hDib_PicBfr
    End Get
End Property

Public ReadOnly Property VObjBufferPic() As Bitmap
    Get
        VObjBufferPic = hDib_PicBfr
    End Get
End Property

''' <summary>
''' Mask counterpart of hDib_PicBfr, guarded by l_MskBufferPushed instead; VObjBufferMsk and
''' hDC_PicMsk forward to it.
''' </summary>
Public ReadOnly Property hDIB_PicMsk() As Bitmap
    Get
        If BuffersAvailable = True Then
            If l_MskBufferPushed = True Then
                Err.Raise(-1005001, , "Requested Buffer Is Pushed, In Order To Use Must Be Pop First")
                Exit Property
            End If
            
            hDIB_PicMsk = MskBfr
        End If
    End Get
End Property

Public ReadOnly Property VObjBufferMsk() As Bitmap
    Get
        VObjBufferMsk = hDIB_PicMsk
    End Get
End Property

Public ReadOnly Property hDC_PicMsk() As Bitmap
    Get
        hDC_PicMsk = hDIB_PicMsk
    End Get
End Property

     
''' <summary>
''' Width of the active sub-object's drawing rectangle; a line uses its block rectangle instead. An
''' ObjectType outside the six cases leaves the default 0.
''' </summary>
Public ReadOnly Property bmScreenWidth() As Long
    Get
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
                bmScreenWidth = vShape.DrawRectW
            Case SelectionObjectType.type_Line
                bmScreenWidth = vLine.LineBlockRectW
            Case SelectionObjectType.type_RegularText
                bmScreenWidth = vRftText.DrawRectW
            Case SelectionObjectType.type_TextOverPath
                bmScreenWidth = vTextOverPath.DrawRectW
            Case SelectionObjectType.type_VectorialBitmap
                bmScreenWidth = vVecBitmap.DrawRectW
            Case SelectionObjectType.type_VectorialCurve
                bmScreenWidth = vCurve.DrawRectW
        End Select
    End Get
End Property

Public ReadOnly Property bmScreenHeight() As Long
    Get
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
                bmScreenHeight = vShape.DrawRectH
            Case SelectionObjectType.type_Line
                bmScreenHeight = vLine.LineBlockRectH
            Case SelectionObjectType.type_RegularText
                bmScreenHeight = vRftText.DrawRectH
            Case SelectionObjectType.type_TextOverPath
                bmScreenHeight = vTextOverPath.DrawRectH
            Case SelectionObjectType.type_VectorialBitmap
                bmScreenHeight = vVecBitmap.DrawRectH
            Case SelectionObjectType.type_VectorialCurve
                bmScreenHeight = vCurve.DrawRectH
        End Select
    End Get
End Property

''' <summary>
''' Left edge is the centre minus half the width. The Double result is narrowed to Long with
''' round-half-to-even, so xCenter 100 and width 51 give 74.5 → 74, while bmScreenRight gives 125.5
''' → 126, a span of 52 rather than 51.
''' </summary>
Public Property bmScreenLeft() As Long
    Get
        bmScreenLeft = xCenter - Me.bmScreenWidth / 2
    End Get
    Set(ByVal Value As Long)
    
        ' Moves the object so that its left edge lands on Value while keeping its size, by
        ' shifting the centre; for example, left 10 with width 40 sets xCenter to 30.
        xCenter = Value + Me.bmScreenWidth / 2
        
    End Set
End Property

Public ReadOnly Property bmScreenRight() As Long
    Get
        bmScreenRight = xCenter + Me.bmScreenWidth / 2
    End Get
End Property

''' <summary>
''' Same centre-based rule as bmScreenLeft, applied vertically with yCenter and bmScreenHeight.
''' </summary>
Public Property bmScreenTop() As Long
    Get
        bmScreenTop = yCenter - Me.bmScreenHeight / 2
    End Get
    Set(ByVal Value As Long)
        
        yCenter = Value + Me.bmScreenHeight / 2
        
    End Set
End Property

Public ReadOnly Property bmScreenBottom() As Long
    Get
        bmScreenBottom = yCenter + Me.bmScreenHeight / 2
    End Get
End Property

''' <summary>
''' Assembles the rectangle from the four derived edges and sizes. Under Option Strict Off the Long
''' values narrow implicitly to Integer, which throws OverflowException if any of them is outside
''' the Integer range.
''' </summary>
Public Function Get_bmScreenRect() As Rectangle
    Get_bmScreenRect.X = bmScreenLeft
    Get_bmScreenRect.Y = bmScreenTop
    Get_bmScreenRect.Width = bmScreenWidth
    Get_bmScreenRect.Height = bmScreenHeight
End Function

Public Property BufferMemory() As vObjBufferMemoryConsts
    Get
        BufferMemory = l_BufferMemory
    End Get
    Set(ByVal Value As vObjBufferMemoryConsts)
        l_BufferMemory = Value
    End Set
End Property

''' <summary>
''' The path is built from AppDataRoot, a fixed prefix and BufferMemoryFileId, so objects with
''' distinct ids get separate files, while two objects sharing an id share the same files.
''' </summary>
Public Function ObjectMemory_Pic_BufferFileName() As String
    ObjectMemory_Pic_BufferFileName = AppDataRoot & "\~PPPVectObjMemoryBufferFile~Img~" & BufferMemoryFileId & ".PPP.VObj.Bfr"
End Function

Public Function ObjectMemory_Msk_BufferFileName() As String
    ObjectMemory_Msk_BufferFileName = AppDataRoot & "\~PPPVectObjMemoryBufferFile~Msk~" & BufferMemoryFileId & ".PPP.VObj.Bfr"
End Function

''' <summary>
''' Each delete runs only if its file exists, so calling this when nothing has been written to disk
''' does nothing.
''' </summary>
Public Sub DeleteDiskMemoryBuffer()
    Call DeleteDiskMemory_PicBuffer()
    Call DeleteDiskMemory_MskBuffer()
End Sub

Public Sub DeleteDiskMemory_PicBuffer()
    If IsFileExist(ObjectMemory_Pic_BufferFileName) = True Then
        Kill(ObjectMemory_Pic_BufferFileName)
    End If
End Sub

Public Sub DeleteDiskMemory_MskBuffer()
    If IsFileExist(ObjectMemory_Msk_BufferFileName) = True Then
        Kill(ObjectMemory_Msk_BufferFileName)
    End If
End Sub

''' <summary>
''' Replaces both buffers with 2x2 24bpp bitmaps rather than Nothing, so PicBfr and MskBfr are never
''' left null by this call. l_BuffersAvailable is left unchanged.
''' </summary>
Public Sub FreeBuffersMemory()

    If PicBfr IsNot Nothing Then
        PicBfr.Dispose()
        PicBfr = Nothing
    End If
    PicBfr = New Bitmap(2, 2, PixelFormat.Format24bppRgb)

    If MskBfr IsNot Nothing Then
        MskBfr.Dispose()
        MskBfr = Nothing
    End If
    MskBfr = New Bitmap(2, 2, PixelFormat.Format24bppRgb)
End Sub

''' <summary>
''' Disposes the old buffers and allocates new Wi x He 24bpp bitmaps. The Bitmap constructor throws
''' when a size is zero or negative, and Wi and He must also fit in an Integer.
''' </summary>
Public Sub SetEmptyBuffers(ByVal Wi As Long, ByVal He As Long)

    If PicBfr IsNot Nothing Then
        PicBfr.Dispose()
        PicBfr = Nothing
    End If
    PicBfr = New Bitmap(Wi, He, PixelFormat.Format24bppRgb)

    If MskBfr IsNot Nothing Then
        MskBfr.Dispose()
        MskBfr = Nothing
    End If
    MskBfr = New Bitmap(Wi, He, PixelFormat.Format24bppRgb)
End Sub

Public Property BufferMemoryFileId() As Long
    Get
        BufferMemoryFileId = l_BufferMemoryFileId
    End Get
    Set(ByVal Value As Long)
        l_BufferMemoryFileId = Value
    End Set
End Property

''' <summary>
''' Clones each bitmap it is given, so this object owns its own copies and the caller can dispose
''' the originals. A Nothing argument leaves that buffer as it was, yet l_BuffersAvailable becomes
''' True in every case.
''' </summary>
Public Sub SetPicAndMskBuffersFromHDib(ByRef l_hPicHDc As Bitmap, ByRef l_hMskHDc As Bitmap)
    
    If l_hPicHDc IsNot Nothing Then
        If PicBfr IsNot Nothing Then
            PicBfr.Dispose()
            PicBfr = Nothing
        End If
        PicBfr = l_hPicHDc.Clone
    End If
    
    If l_hMskHDc IsNot Nothing Then
        If MskBfr IsNot Nothing Then
            MskBfr.Dispose()
            MskBfr = Nothing
        End If
        MskBfr = l_hMskHDc.Clone
    End If
    
    l_BuffersAvailable = True
    
End Sub

''' <summary>
''' Maps between BlendMode and an external numbering that is shifted up by two above
''' VObjBlendModeFullAlpha. The getter compares against VObjBlendModeFullAlpha, while the setter
''' uses the literal 2. For example, setting 5 stores 3, and reading back returns 5 when 3 is above
''' VObjBlendModeFullAlpha.
''' </summary>
Public Property BlendModePOS24_API_VALUE() As Long
    Get
        If BlendMode <= VObj_BlendMode.VObjBlendModeFullAlpha Then
            BlendModePOS24_API_VALUE = BlendMode
        Else
            BlendModePOS24_API_VALUE = BlendMode + 2
        End If
        
    End Get
    Set(ByVal Value As Long)
        If Value <= 2 Then
            BlendMode = Value
        Else
            BlendMode = Value - 2
        End If
    End Set
End Property


''' <summary>
''' Reads and writes the border of whichever sub-object ObjectType selects. The setter adds
''' ExtraMargins before storing, so with ExtraMargins = 4, writing 10 stores 14 and a later read
''' returns 14, not 10.
''' </summary>
Public Property EffectsSecurityBorder() As Long
    Get
        
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
                EffectsSecurityBorder = vShape.EffectsSecurityBorder
            
            Case SelectionObjectType.type_RegularText
                EffectsSecurityBorder = vRftText.EffectsSecurityBorder
            
            Case SelectionObjectType.type_TextOverPath
                EffectsSecurityBorder = vTextOverPath.EffectsSecurityBorder
            
            Case SelectionObjectType.type_Line
                EffectsSecurityBorder = vLine.EffectsSecurityBorder
            
            Case SelectionObjectType.type_VectorialBitmap
                EffectsSecurityBorder = vVecBitmap.EffectsSecurityBorder
            
            Case SelectionObjectType.type_VectorialCurve
                EffectsSecurityBorder = vCurve.EffectsSecurityBorder
        End Select
        
    End Get

    Set(ByVal Value As Long)
    
        Value = Value + ExtraMargins
    
        Select Case ObjectType
            Case SelectionObjectType.type_Shape
                vShape.EffectsSecurityBorder = Value
            
            Case SelectionObjectType.type_RegularText
                vRftText.EffectsSecurityBorder = Value
            
            Case SelectionObjectType.type_TextOverPath
                vTextOverPath.EffectsSecurityBorder = Value
            
            Case SelectionObjectType.type_Line
                vLine.EffectsSecurityBorder = Value
            
            Case SelectionObjectType.type_VectorialBitmap
                vVecBitmap.EffectsSecurityBorder = Value
            
            Case SelectionObjectType.type_VectorialCurve
                vCurve.EffectsSecurityBorder = Value
        End Select
    
        
        ' Assigning Width and Height to themselves re-runs their setters, so anything they compute
        ' from the border is refreshed with the new value.
        Me.Width = Me.Width
        Me.Height = Me.Height
        
    End Set
End Property

''' <summary>
''' Passes both bitmaps ByRef to the effects chain, which may replace them. VObjEffects must not be
''' Nothing, and it is Nothing after FreeAllMemory.
''' </summary>
Private Function RenderEffects(ByRef TPic1 As Bitmap, ByRef TPicMsk1 As Bitmap) As Boolean
    
    RenderEffects = VObjEffects.RenderEffectsChain(TPic1, TPicMsk1)

End Function

Public Sub Glow1(ByVal TPic1 As Bitmap, ByVal TPicMsk1 As Bitmap, ByVal lGlowLevel As Long, ByVal lClr As Long, ByVal lGlowBlur As Long, ByVal lGlowOpacity As Long, Optional ByVal GlowType As Long = 0, Optional ByVal GlowDirection As Long = -1, Optional ByVal GlowIntensity As Long = 0, Optional ByVal InvertGlow As Long = 0, Optional ByVal l_StyleHolder As Cls2010Styles = Nothing)
        
    
    Dim LevelRest               As Long

    LevelRest = lGlowLevel - lGlowBlur / 100 * lGlowLevel
    
    lGlowBlur = lGlowBlur * 2
    
End Sub

''' <summary>
''' Returns True whenever FlattenStyles completes without an exception; the False default is seen
''' only if that call throws.
''' </summary>
Public Function Preset_VObjRasterEffects(Optional ByVal ForceModeClamp As Boolean = False, Optional ByVal BitmapResizeAlgorytihm As InterpolationMode = InterpolationMode.Default) As Boolean
    
    Preset_VObjRasterEffects = False
    
    Call FlattenStyles(ForceModeClamp, BitmapResizeAlgorytihm)
    
    Preset_VObjRasterEffects = True
    
End Function

''' <summary>
''' Flattens the styles of the active sub-object to the current Width x Height. Only the vectorial
''' bitmap case passes the caller's interpolation mode; every other case uses
''' InterpolationMode.Default.
''' </summary>
Private Sub FlattenStyles(Optional ByVal ForceModeClamp As Boolean = False, Optional ByVal BitmapResizeAlgorytihm As InterpolationMode = InterpolationMode.Default)
        
    Select Case ObjectType
        
        Case SelectionObjectType.type_Shape
                    
            ' The fill is flattened only for the Filled and FilledAndOutlined draw styles, and the
            ' outline only for OutLined and FilledAndOutlined, so a shape with both flattens both.
            If (vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled) Or (vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined) Then
                vShape.ShapeFillStyle.FlattenStyle(Width, Height, ForceModeClamp, InterpolationMode.Default)
            End If
    
            If (vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined) Or (vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined) Then
                vShape.ShapeOutlineStyle.FlattenStyle(Width, Height, ForceModeClamp, InterpolationMode.Default)
            End If
        
            ' Any other draw style leaves through Exit Sub, with nothing flattened for that shape.
            Select Case vShape.DrawStyle
                Case ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined, ShapeDrawStyle.ShapeDrawStyle_OutLined, ShapeDrawStyle.ShapeDrawStyle_Filled
                'NO RASTER STUFF FOR THESES ONES
                Case Else
                    
                    Exit Sub
            End Select
        
        Case SelectionObjectType.type_RegularText
            vRftText.RtfTextFillStyle.FlattenStyle(Width, Height, ForceModeClamp, InterpolationMode.Default)
        
        Case SelectionObjectType.type_TextOverPath
            vTextOverPath.TextFillStyle.FlattenStyle(Width, Height, ForceModeClamp, InterpolationMode.Default)
        
        Case SelectionObjectType.type_Line
            vLine.LineFillStyle.FlattenStyle(Width, Height, ForceModeClamp, InterpolationMode.Default)
        
        Case SelectionObjectType.type_VectorialBitmap
            vVecBitmap.BitmapStyle.FlattenStyle(Width, Height, ForceModeClamp, BitmapResizeAlgorytihm)
    
            ' The mask style is optional on a vectorial bitmap, so it is flattened only when one
            ' is present.
            If vVecBitmap.BitmapMaskStyle IsNot Nothing Then
                vVecBitmap.BitmapMaskStyle.FlattenStyle(Width, Height, ForceModeClamp, BitmapResizeAlgorytihm)
            End If
        
        Case SelectionObjectType.type_VectorialCurve
            Call vCurve.CurveFillStyle.FlattenStyle(Width, Height, ForceModeClamp, InterpolationMode.Default)
            
    End Select
        
End Sub


End Class
