' Loads a vectorial object from a delimited text file, either completely or only its preview
' strings, and exposes its render buffers, its screen rectangle and a set of per-type properties.
' Most properties switch on ObjectType and forward to whichever inner object matches it (vShape,
' vLine, vRftText, vTextOverPath or vVecBitmap), so that object must exist for the current type.
' Picture and mask buffers live in PicBfr and MskBfr; in disk mode the buffer getters reload them
' from files whose names come from AppDataRoot and BufferMemoryFileId, so the id must be set
' before those files are written or read. Screen edges are derived from xCenter, yCenter and the
' current type's drawing size.
Imports TelviNix.VObj_BlendMode
Imports System.Drawing.Drawing2D
Imports SkinSoft.VisualStyler
Imports System.Runtime.InteropServices
Imports System.Math
Imports TelviNix.MdlColorSpaceRelated
Imports System.Drawing.Imaging
Imports TelviNix.ImageFilters



Partial Public Class Cls2010VectorialObject_Old1


    ''' <summary>
    ''' Returns False without touching any state when the file is missing; otherwise the whole file
    ''' becomes one string that SetVObjDataFromString parses, and the result is True. Read or parse
    ''' errors are not caught here.
    ''' </summary>
    Public Function LoadVObjFromFile(ByVal VObjFileName As String) As Boolean
        If IsFileExist(VObjFileName) = False Then LoadVObjFromFile = False : Exit Function


        ' File number 1 is fixed, so this call raises an error if another file is already open on
        ' number 1.
        FileOpen(1, VObjFileName, OpenMode.Binary)
        ' The string is pre-filled to the file's length because, in binary mode, FileGet reads
        ' exactly as many characters as the string already holds.
        Dim l_StringTempHolder As String = Space(LOF(1))
        FileGet(1, l_StringTempHolder)
        FileClose(1)

        Me.SetVObjDataFromString(l_StringTempHolder, False)

        LoadVObjFromFile = True
    End Function

    ''' <summary>
    ''' Unlike LoadVObjFromFile there is no existence check, so a missing file raises an error. The
    ''' result is True only when both preview strings end up non-empty; in every other case the
    ''' function keeps its default of False.
    ''' </summary>
    Public Function LoadVObj_PrivewStringsOnly_FromFile(ByVal VObjFileName As String) As Boolean
        FileOpen(1, VObjFileName, OpenMode.Binary)
        Dim l_StringTempHolder As String = Space(LOF(1))
        FileGet(1, l_StringTempHolder)
        FileClose(1)

        Dim ArrTmp
        Dim ArrTmp2
        Dim I As Long
        Dim VobjItemName As String
        Dim VObjItemValue As String
        Dim VobjItemFullStr As String
        Dim PreviewInfoFound As Boolean = False

        ' Each item has the form name, VectObjectItemNameValueSplitter, value; the item order is
        ' used by the fast path below.
        ArrTmp = Split(l_StringTempHolder, VectObjectItemSplitter)

        ' Resetting before parsing keeps values from an earlier call from leaking into this one;
        ' the background colours default to white and light grey.
        l_LastSavePrevImgString = ""
        l_LastSavePrevMskString = ""
        l_LastSavePrevObjName = ""
        l_LastSavePrevObjDescription = ""

        l_LastSavePrevBGclr1 = Color.White
        l_LastSavePrevBGclr2 = Color.FromArgb(255, 200, 200, 200)

        ' Reset on every preview load; nothing in this method sets it back to True.
        l_LastLoadedFile_Had_VObjBimapsBuffersInfo = False
        ' Fast path: with at least 81 items, the six preview fields are expected at the fixed
        ' positions 45, 46, 51, 52, 79 and 80. All six names must match. If even one differs, for
        ' example a 100-item file with another name at position 45, the full scan below runs
        ' instead.
        If UBound(ArrTmp) >= 80 Then 'Quan hi havia arreglo 

            Dim ArrPreviewBitmapPicBuffer
            Dim ArrPreviewBitmapMaskBuffer

            Dim ArrObjectName
            Dim ArrObjectDescription

            Dim ArrBGcolor1
            Dim ArrBGcolor2

            ArrPreviewBitmapPicBuffer = Split(ArrTmp(45), VectObjectItemNameValueSplitter)
            ArrPreviewBitmapMaskBuffer = Split(ArrTmp(46), VectObjectItemNameValueSplitter)

            ArrObjectName = Split(ArrTmp(51), VectObjectItemNameValueSplitter)
            ArrObjectDescription = Split(ArrTmp(52), VectObjectItemNameValueSplitter)

            ArrBGcolor1 = Split(ArrTmp(79), VectObjectItemNameValueSplitter)
            ArrBGcolor2 = Split(ArrTmp(80), VectObjectItemNameValueSplitter)

            If ArrPreviewBitmapPicBuffer(0) = "VectPreviewBitmapPicBuffer" And _
               ArrPreviewBitmapMaskBuffer(0) = "VectPreviewBitmapMaskBuffer" And _
               ArrObjectName(0) = "ObjectName" And _
               ArrObjectDescription(0) = "ObjectDescription" And _
               ArrBGcolor1(0) = "PrevBGclr1" And _
               ArrBGcolor2(0) = "PrevBGclr2" Then


                l_LastSavePrevImgString = ArrPreviewBitmapPicBuffer(1)
                l_LastSavePrevMskString = ArrPreviewBitmapMaskBuffer(1)
                l_LastSavePrevObjName = ArrObjectName(1)
                l_LastSavePrevObjDescription = ArrObjectDescription(1)
                ' Colours are stored as signed 32-bit ARGB integers, so a stored value of -1 gives
                ' opaque white.
                l_LastSavePrevBGclr1 = Color.FromArgb(CInt(ArrBGcolor1(1)))
                l_LastSavePrevBGclr2 = Color.FromArgb(CInt(ArrBGcolor2(1)))

                PreviewInfoFound = True

            End If

        End If

        If Not PreviewInfoFound Then

            ' The scan starts at index 1, so item 0 is never tested. When a name appears more than
            ' once, the last match wins.
            For I = 1 To UBound(ArrTmp)

                ArrTmp2 = Split(ArrTmp(I), VectObjectItemNameValueSplitter)

                If ArrTmp2(0) = "VectPreviewBitmapPicBuffer" Then l_LastSavePrevImgString = ArrTmp2(1)
                If ArrTmp2(0) = "VectPreviewBitmapMaskBuffer" Then l_LastSavePrevMskString = ArrTmp2(1)
                If ArrTmp2(0) = "ObjectName" Then l_LastSavePrevObjName = ArrTmp2(1)
                If ArrTmp2(0) = "ObjectDescription" Then l_LastSavePrevObjDescription = ArrTmp2(1)

                If ArrTmp2(0) = "PrevBGclr1" Then l_LastSavePrevBGclr1 = Color.FromArgb(CInt(ArrTmp2(1)))
                If ArrTmp2(0) = "PrevBGclr2" Then l_LastSavePrevBGclr2 = Color.FromArgb(CInt(ArrTmp2(1)))

            Next I

        End If

        ' A name or description found without both bitmap strings still yields False, although the
        ' fields keep what was read.
        If l_LastSavePrevImgString <> "" And l_LastSavePrevMskString <> "" Then LoadVObj_PrivewStringsOnly_FromFile = True

    End Function

    Public ReadOnly Property VObjFileExt() As String
        Get
            VObjFileExt = l_VObjFileExt
        End Get
    End Property

    ''' <summary>
    ''' Switching to Not_Buffered at once replaces both buffers with 2x2 placeholders; any other
    ''' value is only stored.
    ''' </summary>
    Public Property Buffered() As vObjBufferConsts
        Get
            Buffered = l_Buffered
        End Get
        Set(ByVal value As vObjBufferConsts)
            l_Buffered = value
            If l_Buffered = vObjBufferConsts.Not_Buffered Then
                FreeBuffersMemory()
            End If

        End Set
    End Property
    Public ReadOnly Property hDib_PicBfr() As Bitmap
        Get


            ' In disk mode each read builds a new Bitmap from the buffer file, so the returned
            ' object changes from call to call. When the file is absent, the bitmap already held
            ' in memory is returned.
            If BuffersAvailable = True AndAlso BufferMemory = vObjBufferMemoryConsts.Memory_Disk Then
                If IsFileExist(ObjectMemory_Pic_BufferFileName) Then
                    PicBfr = Nothing 'vb.net Fix for not changing the picture if the process id remains the same (that means the new file name in the same in the next step)
                    PicBfr = New Bitmap(ObjectMemory_Pic_BufferFileName)
                End If
            End If
            hDib_PicBfr = PicBfr

        End Get
    End Property
    'Compatibility Legacy Regions
    Public ReadOnly Property hDC_PicBfr() As Bitmap
        Get
            ' Alias that returns the same bitmap as hDib_PicBfr.
            hDC_PicBfr = hDib_PicBfr
        End Get
    End Property
    Public ReadOnly Property VObjBufferPic() As Bitmap
        Get
            VObjBufferPic = hDib_PicBfr
        End Get
    End Property


    Public ReadOnly Property hDIB_PicMsk() As Bitmap


        Get


            ' Same rule as the picture getter: in disk mode the mask is reloaded from its own file
            ' on each read when that file exists.
            If BuffersAvailable = True AndAlso BufferMemory = vObjBufferMemoryConsts.Memory_Disk Then
                If IsFileExist(ObjectMemory_Msk_BufferFileName) Then
                    MskBfr = Nothing 'vb.net Fix for not changing the picture if the process id remains the same (that means the new file name in the same in the next step)
                    MskBfr = New Bitmap(ObjectMemory_Msk_BufferFileName)
                End If
            End If
            hDIB_PicMsk = MskBfr



        End Get
    End Property
    Public ReadOnly Property VObjBufferMsk() As Bitmap
        Get
            VObjBufferMsk = hDIB_PicMsk
        End Get
    End Property



    'Compatibility Legacy Regions
    Public ReadOnly Property hDC_PicMsk() As Bitmap
        Get
            hDC_PicMsk = hDIB_PicMsk
        End Get
    End Property
    Public ReadOnly Property bmScreenWidth() As Long
        Get
            ' Types not listed, such as type_LayerBitmap, leave the result at its default of 0.
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    bmScreenWidth = vShape.DrawRectW
                Case SelectionObjectType.type_Line
                    ' Lines report the width of their block rectangle instead of a draw rectangle.
                    bmScreenWidth = vLine.LineBlockRectW
                Case SelectionObjectType.type_RegularText
                    bmScreenWidth = vRftText.DrawRectW
                Case SelectionObjectType.type_TextOverPath
                    bmScreenWidth = vTextOverPath.DrawRectW
                Case SelectionObjectType.type_VectorialBitmap
                    bmScreenWidth = vVecBitmap.DrawRectW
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
            End Select
        End Get
    End Property


    Public Property bmScreenLeft() As Long
        Get
            ' CLng rounds half to even. With xCenter 100 and width 51, left is 74.5, which rounds
            ' to 74.
            bmScreenLeft = CLng(xCenter - (bmScreenWidth / 2))
        End Get
        Set(ByVal value As Long)
            ' The setter moves the centre so that the left edge equals value. For width 51 and
            ' value 10, xCenter becomes 35.5 before any conversion to xCenter's own type.
            xCenter = value + (bmScreenWidth / 2)
        End Set
    End Property
    Public ReadOnly Property bmScreenRight() As Long
        Get
            ' With the same example, right is 125.5, which rounds to 126, so Right minus Left can
            ' exceed the width by one.
            bmScreenRight = CLng(xCenter + (bmScreenWidth / 2))
        End Get
    End Property

    Public Property bmScreenTop() As Long
        Get
            bmScreenTop = CLng(yCenter - (bmScreenHeight / 2))
        End Get
        Set(ByVal value As Long)
            ' Same as bmScreenLeft: moves yCenter so that the top edge lands on value.
            yCenter = value + (bmScreenHeight / 2)
        End Set
    End Property
    Public ReadOnly Property bmScreenBottom() As Long
        Get
            bmScreenBottom = CLng(yCenter + (bmScreenHeight / 2))
        End Get
    End Property
    ''' <summary>
    ''' Fills the structure field by field from the edge and size properties. The Long values are
    ''' narrowed to Integer as they are assigned.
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
        Set(ByVal value As vObjBufferMemoryConsts)
            ' Only the mode is stored. Once it is Memory_Disk and BuffersAvailable is True, the
            ' buffer getters start reading from the files.
            l_BufferMemory = value

            ''Already copied to disk or freed ram before calling this function

        End Set
    End Property

    Public Function ObjectMemory_Pic_BufferFileName() As String
        ' The picture and mask paths differ only by the Img and Msk markers, so two objects with
        ' the same BufferMemoryFileId share the same pair of files.
        ObjectMemory_Pic_BufferFileName = AppDataRoot & "\~PPPVectObjMemoryBufferFile~Img~" & BufferMemoryFileId & ".PPP.VObj.Bfr"
    End Function


    Public Function ObjectMemory_Msk_BufferFileName() As String
        ObjectMemory_Msk_BufferFileName = AppDataRoot & "\~PPPVectObjMemoryBufferFile~Msk~" & BufferMemoryFileId & ".PPP.VObj.Bfr"
    End Function



    ''' <summary>
    ''' Each file is deleted only if present, so calling this when no buffer was ever written does
    ''' nothing.
    ''' </summary>
    Public Sub DeleteDiskMemoryBuffer()
        If IsFileExist(ObjectMemory_Pic_BufferFileName) = True Then Kill(ObjectMemory_Pic_BufferFileName)
        If IsFileExist(ObjectMemory_Msk_BufferFileName) = True Then Kill(ObjectMemory_Msk_BufferFileName)
    End Sub

    Public Sub FreeBuffersMemory()

        ' Tiny 2x2 bitmaps are used instead of Nothing, so PicBfr and MskBfr still hold a usable
        ' Bitmap after being freed.
        PicBfr = New Bitmap(2, 2, PixelFormat.Format24bppRgb)
        MskBfr = New Bitmap(2, 2, PixelFormat.Format24bppRgb)

    End Sub

    Public Sub SetEmptyBuffers(ByVal Wi As Long, He As Long)

        ' CInt raises an overflow error for sizes beyond the Integer range. Both buffers are
        ' 24-bit RGB with no alpha channel; the mask carries its transparency as a separate RGB
        ' image.
        PicBfr = New Bitmap(CInt(Wi), CInt(He), PixelFormat.Format24bppRgb)
        MskBfr = New Bitmap(CInt(Wi), CInt(He), PixelFormat.Format24bppRgb)

    End Sub


    Public Property BufferMemoryFileId() As Long
        Get
            BufferMemoryFileId = l_BufferMemoryFileId
        End Get
        Set(ByVal value As Long)
            l_BufferMemoryFileId = value
        End Set
    End Property


    Public Sub SetPicAndMskBuffersFromHDib(ByVal l_hPicHDc As Bitmap, ByVal l_hMskHDc As Bitmap)

        ' The buffers receive clones, so they do not hold the caller's own Bitmap objects.
        PicBfr = l_hPicHDc.Clone
        MskBfr = l_hMskHDc.Clone
    End Sub

    Public Property BlendModePOS24_API_VALUE() As Long
        Get
            ' Internal indexes 0 to 2 map to themselves and higher ones shift up by two. For
            ' example, BlendMode 3 is reported as 5, and setting 5 stores 3.
            If BlendMode <= 2 Then
                BlendModePOS24_API_VALUE = BlendMode
            Else
                BlendModePOS24_API_VALUE = BlendMode + 2 'Compensamos el cambio de index al aadir mas Modos de Fusin
            End If

        End Get
        Set(ByVal value As Long)


            ' Because of the shift, setting 3 or 4 stores 1 or 2, the same as setting 1 or 2
            ' directly.
            If value <= 2 Then
                BlendMode = value
            Else
                BlendMode = value - 2 'Compensamos el cambio de index al aadir mas Modos de Fusin
            End If

        End Set
    End Property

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
            End Select
        End Get
        Set(ByVal value As Long)
            ' ExtraMargins is added before storing, so the getter returns the stored sum. Setting
            ' 10 with ExtraMargins 4 reads back as 14.
            value = value + ExtraMargins

            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.EffectsSecurityBorder = value
                Case SelectionObjectType.type_RegularText
                    vRftText.EffectsSecurityBorder = value
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.EffectsSecurityBorder = value
                Case SelectionObjectType.type_Line
                    vLine.EffectsSecurityBorder = value
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.EffectsSecurityBorder = value
            End Select

            'Force recalculation of shape dimensions without effects margins
            Me.Width = Me.Width
            ' Assigning Width and Height to themselves re-runs their setters so the dimensions are
            ' recomputed with the new border.
            Me.Height = Me.Height

        End Set
    End Property


    Private Sub RenderEffects(ByRef TPic1 As Bitmap, ByRef TPicMsk1 As Bitmap)
        ' The bitmaps are passed ByRef, so the effects chain may replace them with new instances
        ' that the caller then receives.
        VObjEffects.RenderEffectsChain(TPic1, TPicMsk1)
    End Sub

    Public Sub Glow1(ByVal TPic1 As Bitmap, ByVal TPicMsk1 As Bitmap, ByVal lGlowLevel As Long, ByVal lClr As Long, ByVal lGlowBlur As Long, ByVal lGlowOpacity As Long, Optional ByVal GlowType As Long = 0, Optional ByVal GlowDirection As Long = -1, Optional ByVal GlowIntensity As Long = 0, Optional ByVal InvertGlow As Long = 0, Optional ByVal l_StyleHolder As Cls2010Styles = Nothing)



        Dim InnerGlow1 As Long

        InnerGlow1 = lGlowLevel - ((lGlowBlur / 100) * lGlowLevel)
        lGlowBlur = lGlowBlur * 2
    End Sub

    ''' <summary>
    ''' Returns True once flattening finishes; an exception from FlattenStyles propagates and no
    ''' value is returned.
    ''' </summary>
    Public Function Preset_VObjRasterEffects(Optional ByVal ForceModeClamp As Boolean = False) As Boolean
        Preset_VObjRasterEffects = False
        FlattenStyles(ForceModeClamp)
        Preset_VObjRasterEffects = True
    End Function

    ''' <summary>
    ''' Each style is flattened at the object's current Width and Height. A shape flattens its fill
    ''' only when drawn filled and its outline only when drawn outlined; layer and vectorial bitmaps
    ''' are left untouched.
    ''' </summary>
    Private Sub FlattenStyles(Optional ByVal ForceModeClamp As Boolean = False)

        Select Case ObjectType

            Case SelectionObjectType.type_Shape
                If vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled Or vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Then
                    vShape.ShapeFillStyle.FlattenStyle(Me.Width, Me.Height, ForceModeClamp, InterpolationMode.Default)
                End If
                If vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined Or vShape.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Then
                    vShape.ShapeOutlineStyle.FlattenStyle(Me.Width, Me.Height, ForceModeClamp, InterpolationMode.Default)
                End If
            Case SelectionObjectType.type_RegularText
                vRftText.RtfTextFillStyle.FlattenStyle(Me.Width, Me.Height, ForceModeClamp, InterpolationMode.Default)


            Case SelectionObjectType.type_TextOverPath
                vTextOverPath.TextFillStyle.FlattenStyle(Me.Width, Me.Height, ForceModeClamp, InterpolationMode.Default)

            Case SelectionObjectType.type_Line
                vLine.LineFillStyle.FlattenStyle(Me.Width, Me.Height, ForceModeClamp, InterpolationMode.Default)

            Case SelectionObjectType.type_LayerBitmap


            Case SelectionObjectType.type_VectorialBitmap



        End Select

    End Sub

    Public Sub CreateVecBitmap(Optional ByVal Pic_Bmp As Bitmap = Nothing, Optional ByVal Mask_Bmp As Bitmap = Nothing, Optional ByVal Wi As Long = 0, Optional ByVal He As Long = 0, Optional ByVal FillOpacity As Long = 100, Optional ByVal ObjAngle As Long = 0, Optional xSrc As Long = 0, Optional ySrc As Long = 0, Optional WiSrc As Long = 0, Optional HeSrc As Long = 0)

        ' Clears the previous object first, so this call always builds a fresh vectorial bitmap
        ' object.
        Me.ResetObject()

        ObjectType = SelectionObjectType.type_VectorialBitmap

        vVecBitmap = New Cls2010BitmapVectorialObj

        'Corrected on 2010/02/23

        vVecBitmap.SetBitmapAndMask(Pic_Bmp, Mask_Bmp, xSrc, ySrc, WiSrc, HeSrc, StyleWarpMode.WM_Clamp)

        'We set width ang height here:
        If Wi = 0 Then Me.Width = vVecBitmap.InnerBitmapWidth Else Me.Width = Wi
        ' The inner bitmap is loaded before sizing, so a Wi or He of 0 falls back to that bitmap's
        ' own width or height.
        If He = 0 Then Me.Height = vVecBitmap.InnerBitmapHeight Else Me.Height = He

        Me.FillOpacity = FillOpacity
        Me.Angle = ObjAngle

        ' The fill and mask styles are taken from the inner object after loading, so they reflect
        ' the bitmap and mask just set.
        FillStyle = vVecBitmap.BitmapStyle
        VectBitmapMaskStyle = vVecBitmap.BitmapMaskStyle

    End Sub

    Public ReadOnly Property VecBitmap_Pic_Pointer() As Bitmap
        Get
            VecBitmap_Pic_Pointer = Nothing
            ' Returns Nothing unless the object is a vectorial bitmap with its inner object
            ' created.
            If ObjectType = SelectionObjectType.type_VectorialBitmap And vVecBitmap IsNot Nothing Then VecBitmap_Pic_Pointer = vVecBitmap.InnerBitmap_Pointer
        End Get
    End Property

    Public ReadOnly Property VecBitmap_Mask_Pointer() As Bitmap
        Get
            VecBitmap_Mask_Pointer = Nothing
            If ObjectType = SelectionObjectType.type_VectorialBitmap And vVecBitmap IsNot Nothing Then VecBitmap_Mask_Pointer = vVecBitmap.InnerMask_Pointer
        End Get
    End Property

    Public Property ObjectScreenName() As String
        Get
            ' For types not listed, the getter returns Nothing and the setter ignores the value.
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    ObjectScreenName = vShape.NameS
                Case SelectionObjectType.type_RegularText
                    ObjectScreenName = vRftText.NameS
                Case SelectionObjectType.type_TextOverPath
                    ObjectScreenName = vTextOverPath.NameS
                Case SelectionObjectType.type_Line
                    ObjectScreenName = vLine.NameS
                Case SelectionObjectType.type_VectorialBitmap
                    ObjectScreenName = vVecBitmap.NameS

            End Select
        End Get
        Set(ByVal value As String)
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.NameS = value
                Case SelectionObjectType.type_RegularText
                    vRftText.NameS = value
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.NameS = value
                Case SelectionObjectType.type_Line
                    vLine.NameS = value
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.NameS = value
            End Select
        End Set

    End Property

    Public Sub RenderObjectToInnerBuffers(Optional ByVal RenderMode As VObj_RenderState = VObj_RenderState.VObj_RenderNormal)
        ' Renders into PicBfr and MskBfr only when SaveOutputToBuffer is True; otherwise the
        ' buffers keep their previous contents.
        If SaveOutputToBuffer = True Then
            'copied from QuaraLix_2009\Classes\ImageMapFuncs.vb /Public Function RenderVectorialObjectToHDCs(objIDX As Long, ...
            Me.RenderObjectTobitmap(PicBfr, MskBfr, RenderMode)
        End If
    End Sub

    Public Property ObjectKEY() As String
        Get
            ObjectKEY = l_ObjectKEY
        End Get
        Set(ByVal value As String)
            l_ObjectKEY = value
        End Set
    End Property

    ''' <summary>
    ''' The LastSave properties hold what the most recent LoadVObj_PrivewStringsOnly_FromFile call
    ''' found, or its defaults.
    ''' </summary>
    Public ReadOnly Property LastSavePrevImgString() As String
        Get

            LastSavePrevImgString = l_LastSavePrevImgString
        End Get
    End Property


    Public ReadOnly Property LastSavePrevMskString() As String
        Get
            LastSavePrevMskString = l_LastSavePrevMskString
        End Get
    End Property
    Public ReadOnly Property LastSavePrevObjName() As String
        Get
            LastSavePrevObjName = l_LastSavePrevObjName
        End Get
    End Property
    Public ReadOnly Property LastSavePrevObjDescription() As String
        Get
            LastSavePrevObjDescription = l_LastSavePrevObjDescription
        End Get
    End Property
    Public ReadOnly Property LastSavePrevBGclr1() As Color
        Get
            LastSavePrevBGclr1 = l_LastSavePrevBGclr1
        End Get
    End Property
    Public ReadOnly Property LastSavePrevBGclr2() As Color
        Get
            LastSavePrevBGclr2 = l_LastSavePrevBGclr2
        End Get
    End Property

    Public ReadOnly Property LastLoadedFile_Had_VObjBimapsBuffersInfo() As Boolean
        Get
            LastLoadedFile_Had_VObjBimapsBuffersInfo = l_LastLoadedFile_Had_VObjBimapsBuffersInfo
        End Get
    End Property

    Public Sub VecBitmap_StretchInnerBitmapAndMaskSizeToOuterSize(Optional ByVal FitImage As Boolean = True, Optional ByVal FitMask As Boolean = True)
        ' Requires vVecBitmap, which CreateVecBitmap creates; if vVecBitmap is Nothing, this call
        ' fails with a null reference.
        vVecBitmap.StretchInnerBitmapAndMaskSizeToOuterSize(FitImage, FitMask)
    End Sub


End Class
