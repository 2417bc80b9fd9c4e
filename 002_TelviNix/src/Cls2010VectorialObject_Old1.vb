' Holds one vectorial object that can be a shape, a line, RTF text, text over a path or a
' vectorial bitmap, together with its geometry, style, metadata and HTML attribute fields.
' RenderObjectTobitmap picks the sub-object matching ObjectType and has it draw into a picture and
' mask bitmap pair. It then applies effects, feathering, density and, when this class owns
' rotation, rotates the pair. The result can be kept in PicBfr and MskBfr, either in memory or
' saved to PNG files by the PushBuffersToDisk methods. RenderObjectPreivewSemiTransToHDC draws a
' light translucent preview of the object around a given centre at a given zoom.
Option Explicit On

Imports System.Drawing
Imports System.Web 'Required to HttpHostEncode/Decode Html Special caracters
Imports System.Drawing.Drawing2D 'used for Parralel AsyncMode Object rendering

Imports System.Windows.Forms
Imports Telerik.WinControls
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.UI.Docking 'Used By Me to Capture Extending View Related Mouse Clicks or Double Clicks (Old C1DockMgr3)
Imports Telerik.WinControls.Themes 'Used for Dockings GDI+ VStyles
Imports Telerik.WinControls.Layouts 'Used for Dock Window Extended Properties

Imports System.Threading 'Required to perform Tasks Asyncronally By ThreadPool
Imports System.Math

Imports BelviVex.ClassBitmapFunctions1
Imports ThreadPool_Cls
Imports RasterEffects_Lib_AF
Imports RotateFlip_Lib_AF
Imports BelviVex
Imports TelviNix.Cls2010VectorialObject_Old1

Partial Public Class Cls2010VectorialObject_Old1

    ''' <summary>
    ''' Handlers take no arguments, so a subscriber has to keep its own reference to the object that
    ''' raised the event.
    ''' </summary>
    Public Delegate Sub VObjUpdateRelatedCtlObjEffectsPanelEventHandler()

    Public Event VObjUpdateRelatedCtlObjEffectsPanel As VObjUpdateRelatedCtlObjEffectsPanelEventHandler

    ''' <summary>
    ''' One field per object kind; render and preview call the one chosen by ObjectType without a
    ''' Nothing check, so the matching field must be assigned before either runs.
    ''' </summary>
    Private vShape As Cls2010ShapeVectorialObj
    Private vLine As Cls2010LineVectorialObj
    Private vRftText As Cls2010RtfTextVectorialObj
    Private vTextOverPath As Cls2010TextOverPathVectorialObj
    Private vVecBitmap As Cls2010BitmapVectorialObj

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
    Private l_TextOverPath_Path As Cls2010TextOverPathVectorialObj.TextOverPath_PathType

    Private Const l_VObjFileExt As String = "PObj"
    Private Const FilePrevImgW As Integer = 200
    Private Const FilePrevImgH As Integer = 200

    ''' <summary>
    ''' Selects which of the five sub-object fields is used when rendering and previewing.
    ''' </summary>
    Public ObjectType As SelectionObjectType
    Public FillStyle As Cls2010Styles
    Private l_ShapeDrawStyle As ShapeDrawStyle
    Private l_ShapeOutlineW As Long
    Private l_ShapeOutlineOpc As Long
    Public ShapeOutlineStyle As Cls2010Styles
    Public VectBitmapMaskStyle As Cls2010Styles
    Public WithEvents VObjEffects As Cls2010VObjEffects
    Public CustomObjWHProp As Double

    '--------------------------------------------------------------------------------------------------------------
    '-                   Empty Private Bitmaps used to InitContructor for each Layer bitmap
    '-    Private solves a problem when a new PosNetIp object uses 3 different vectorialObj with a same bitmap
    '-    uses a lot of memory if two objects or groups have a wide and huge bitmap size - because bitmap are distinct buffers
    '--------------------------------------------------------------------------------------------------------------
    Private l_BuffersPushedToDisk As Boolean = False
    ''' <summary>
    ''' Set from the global memory handling mode in ResetObject: Always_Buffer for fast mode,
    ''' Auto_Buffer for slow mode; any other mode leaves the previous value.
    ''' </summary>
    Private l_Buffered As vObjBufferConsts
    Dim l_BufferMemory As vObjBufferMemoryConsts
    ''' <summary>
    ''' Taken from the module file buffer counter in the constructor; it also numbers the default
    ''' ObjectName.
    ''' </summary>
    Dim l_BufferMemoryFileId As Long
    ''' <summary>
    ''' True only after a render stored its output through the buffering branch; it is cleared when
    ''' buffering is skipped.
    ''' </summary>
    Private l_BuffersAvailable As Boolean = False
    ''' <summary>
    ''' After ResetObject or a skipped or pushed buffer, this and MskBfr hold 2x2 placeholders
    ''' rather than Nothing, so code that reads their Width and Height keeps working.
    ''' </summary>
    Private PicBfr As Bitmap 'vectorialBitmap Picture Buffer / PosNetIp Bitmap Buffer
    Private MskBfr As Bitmap 'vectorialBitmap Mask    Buffer / PoNetIp Bitmap Buffer

    Dim l_ObjectKEY As String

    Public ObjectName As String
    Public ObjectDescription As String
    Public ObjectCommets As String
    Public ObjectCopyrights As String
    Public ObjectAuthor As String
    Public ObjectNotes1 As String
    Public ObjectNotes2 As String
    Public ObjectNotes3 As String

    'Some Shapes HTML Attributes
    Public HTML_Attr_ALT As String
    Public HTML_Attr_LinkToURL As String
    Public HTML_Attr_ID As String
    Public HTML_Attr_Style As String                            'HTML Object Style
    Public HTML_Attr_Class As String                            'HTML Object Class
    Public HTML_Action_OnMouseOver As HTML_SCRIPT_Action        'HTML Object Action OnMouseOver (Add or Remove Class or ... )
    Public HTML_Attr_OnMouseOver As String                      'HTML Object Script OnMouseOver
    Public HTML_Attr_OnClick As String
    Public HTML_Attr_OnMouseOut As String
    Public HTML_Attr_OnMouseUp As String
    Public HTML_Action_OnMouseDown As HTML_SCRIPT_Action        'HTML Object Action OnMouseDown (Add or Remove Class or ... )
    Public HTML_Attr_OnMouseDown As String                      'HTML Object Script OnMouseDown
    Public HTML_Attr_OtherObjAttrs As String

    Public HTML_OnMouseOver_Effects As Cls2010VObjEffects 'VObj Effects Related to this Object When mouse is above it
    Public HTML_OnMouseDown_Effects As Cls2010VObjEffects 'VObj Effects Related to this Object When mouse Clicked above it

    Public Visible As Boolean                                   'VO Visible (in certain cases)
    Public BlendMode As VObj_BlendMode
    Public ExtraMargins As Long

    'VObj Effects Related

    Dim RotateRenderMode As VObj_RotateMode
    Public VObjRasterEffects As Cls2010RasterEffects1

    Public AutoStyleByMouseButton As Long
    Public AutoStyleButtonIndex As Long
    Public AutoStyleMode As Boolean
    Public l_AutoStyleLeftColor As Color
    Public l_AutoStyleRightColor As Color
    Public PrevBGclr1 As Color
    Public PrevBGclr2 As Color

    Private l_LastSavePrevImgString As String
    Private l_LastSavePrevMskString As String
    Private l_LastSavePrevObjName As String
    Private l_LastSavePrevObjDescription As String
    Private l_LastSavePrevBGclr1 As Color
    Private l_LastSavePrevBGclr2 As Color
    Private l_LastLoadedFile_Had_VObjBimapsBuffersInfo As Boolean

    Public CaptionAttachedVObj As Cls2010VectorialObject

    Public VObjVisualInterface As New ClsVObjVisualInterfaceRelateds

    Public VobjInnerCollection_KeyID As String
    Dim l_RelatedGroupClassID As Long = 0
    Public Selected As Boolean = False
#Region "consts for groups - obsolete"
#End Region


#Region "Adding new Object to collecctions"

#End Region

    ''' <summary>
    ''' Module counters are advanced first, so every instance gets a distinct key and file id. For
    ''' example, if VectorialObjectsCounter was 3, it becomes 4, the file buffer counter and
    ''' BufferMemoryFileId become 5 and the name is "Object 5".
    ''' </summary>
    Public Sub New()
        MdlVObjRelateds1.VectorialObjects_KEY_Counter += 1
        ObjectKEY = "ObjectKEY-" & MdlVObjRelateds1.VectorialObjects_KEY_Counter
        MdlVObjRelateds1.VectorialObjectsCounter += 1
        MdlVObjRelateds1.VectorialObjectsFileBufferCounter = MdlVObjRelateds1.VectorialObjectsCounter + 1
        BufferMemoryFileId = MdlVObjRelateds1.VectorialObjectsFileBufferCounter
        ObjectName = "Object " & BufferMemoryFileId

        VObjEffects = New Cls2010VObjEffects
        HTML_OnMouseOver_Effects = New Cls2010VObjEffects
        HTML_OnMouseDown_Effects = New Cls2010VObjEffects
        VObjRasterEffects = New Cls2010RasterEffects1

        ' ResetObject clears every sub-object and recreates the effects, so the default shape must
        ' be created after it or it would be wiped out.
        ResetObject()

        CreateVShape(100, 100, 1, 100, 0, 100, 100, 1, Nothing, Nothing, "0", Nothing, Nothing, 0, DashStyle.Solid, DashCap.Flat)
    End Sub

    ''' <summary>
    ''' Returns the object to defaults: no sub-objects, styles or caption, fresh effect sets, red
    ''' and blue auto-style colours, visible with normal blending, and 2x2 buffers in Windows
    ''' memory. ObjectType is not touched, so a sub-object has to be created again before the next
    ''' render.
    ''' </summary>
    Public Sub ResetObject()
        vShape = Nothing
        vLine = Nothing
        vRftText = Nothing
        vTextOverPath = Nothing
        vVecBitmap = Nothing

        VObjEffects = New Cls2010VObjEffects
        HTML_OnMouseOver_Effects = New Cls2010VObjEffects
        HTML_OnMouseDown_Effects = New Cls2010VObjEffects

        CaptionAttachedVObj = Nothing
        FillStyle = Nothing
        ShapeOutlineStyle = Nothing
        VectBitmapMaskStyle = Nothing

        AutoStyleByMouseButton = 1
        AutoStyleButtonIndex = 1
        AutoStyleMode = True
        l_AutoStyleLeftColor = Color.FromArgb(255, 255, 0, 0)
        l_AutoStyleRightColor = Color.FromArgb(255, 0, 0, 255)

        Visible = True
        BlendMode = VObj_BlendMode.VObj_Blend_Normal

        PicBfr = Nothing
        MskBfr = Nothing
        PicBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
        MskBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)

        ' Buffering follows the application-wide memory mode so that slow mode only buffers when
        ' needed.
        Select Case VObjMemoryManage.MemoryHadnlingMode
            Case VObjMemoryHadnlingMode.Fast_ModeFullBuffering
                Buffered = vObjBufferConsts.Always_Buffer
            Case VObjMemoryHadnlingMode.Slow_ModeAutoBeffering
                Buffered = vObjBufferConsts.Auto_Buffer
        End Select
        BufferMemory = vObjBufferMemoryConsts.Memory_Windows

        RotateRenderMode = VObj_RotateMode.VObj_RotateMode_VObjClassRotate

        l_LastSavePrevImgString = ""
        l_LastSavePrevMskString = ""
        l_LastSavePrevObjName = ""
        l_LastSavePrevObjDescription = ""
        l_LastSavePrevBGclr1 = Color.FromArgb(255, 255, 255, 255)
        l_LastSavePrevBGclr2 = Color.FromArgb(255, 200, 200, 200)
        l_LastLoadedFile_Had_VObjBimapsBuffersInfo = False

        PrevBGclr1 = Color.FromArgb(255, 255, 255, 255)
        PrevBGclr2 = Color.FromArgb(255, 200, 200, 200)

        ExtraMargins = 0
        CustomObjWHProp = 0
    End Sub


#Region "ReMake RenderObjectTobitmap 16x2016 to use VobjEffects etc - Obsolete"

    ''' <summary>
    ''' lPic and lMsk are ByRef and are often replaced with new bitmaps, either by the sub-object
    ''' renderers or by the rotate step. Callers must therefore use the references they get back,
    ''' not the ones they passed in. The steps run in a fixed order: draw, caption, effects,
    ''' feather, density, rotate, then buffer.
    ''' </summary>
    Public Sub RenderObjectTobitmap(ByRef lPic As Bitmap, ByRef lMsk As Bitmap, _
                          Optional RenderMode As VObj_RenderState = VObj_RenderState.VObj_RenderNormal)

        Dim MdlBFunct As New ClassBitmapFunctions1
        Dim tmpPic As Bitmap
        Dim tmpMsk As Bitmap
        Dim tmpDraw As Cls2010GdiPlusDraw
        Dim tmpDrawmsk As Cls2010GdiPlusDraw

        Dim nextObjLeft As Long
        Dim NextObjTop As Long

        Dim Tmp_VObjEffects As Cls2010VObjEffects


        'Temp Vars
        Dim l_RotAngle As Double

        Dim MskDensity As Integer       'Mask Related to Feather Dens

        Select Case RenderMode
            Case VObj_RenderState.VObj_RenderNormal
            Case VObj_RenderState.VObj_RenderOnMouseOver
                Tmp_VObjEffects = New Cls2010VObjEffects
            Case Else
                Tmp_VObjEffects = New Cls2010VObjEffects
        End Select

#Region "Bms Checks"
#End Region

        Dim tmpPos As PointF
        ' Renderers receive a real bitmap even when the caller passes Nothing; the 2x2 size is
        ' only a starting point that they may replace.
        If lPic Is Nothing Then lPic = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
        If lMsk Is Nothing Then lMsk = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)

        'Request Render of VObj to bitmap according to VobjTipe
        VObjEffects.Parent_ObjAngleDeg = Me.Angle
        EffectsSecurityBorder = VObjEffects.EffectSecurityBoarder
        ' Draws directly into the caller's bitmaps when there is no angle or when the child class
        ' rotates itself. Otherwise the sub-object draws unrotated output, and the rotate block
        ' further down turns it.
        If Me.Angle = 0 Or RotateRenderMode = VObj_RotateMode.VObj_RotateMode_VObjChildClassRotate Then
            Select Case Me.ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.RenderShape_To_Bitmap(lPic, lMsk, True, False)
                Case SelectionObjectType.type_RegularText
                    vRftText.RenderRtfTextTo_Bitmap(lPic, lMsk, False, True, Nothing, False, False)
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.RenderTextOverPathTo_Bitmap(lPic, lMsk, False, True, False)
                Case SelectionObjectType.type_Line
                    vLine.RenderLine_To_Bitmap(lPic, lMsk, True, False)
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.RenderVectorialBitmap_To_Bitmap(lPic, lMsk, True, False, True, True)
            End Select
        Else
            ' The angle is cleared only while the sub-object draws and restored right after, so
            ' the object's stored angle is unchanged when the method returns.
            l_RotAngle = Me.Angle
            Me.Angle = 0

            ' Fresh 2x2 bitmaps replace the caller's, so the unrotated drawing never lands in the
            ' caller's bitmaps; the originals are kept in tmpPic and tmpMsk until the rotate step
            ' reassigns them.
            Dim Tmp_NoRot_Pic As New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb), Tmp_NoRot_Msk As New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)

            'Create Bitmaps that old bigger or roughtly same values as destination
            tmpPic = lPic
            tmpMsk = lMsk
            lPic = Nothing
            lPic = Tmp_NoRot_Pic
            lMsk = Nothing
            lMsk = Tmp_NoRot_Msk

            Select Case Me.ObjectType
                Case SelectionObjectType.type_Shape
                    vShape.RenderShape_To_Bitmap(lPic, lMsk, True, False)
                Case SelectionObjectType.type_RegularText
                    vRftText.RenderRtfTextTo_Bitmap(lPic, lMsk, False, True, Nothing, False, False)
                Case SelectionObjectType.type_TextOverPath
                    vTextOverPath.RenderTextOverPathTo_Bitmap(lPic, lMsk, False, True, False)
                Case SelectionObjectType.type_Line
                    vLine.RenderLine_To_Bitmap(lPic, lMsk, True, False)
                Case SelectionObjectType.type_VectorialBitmap
                    vVecBitmap.RenderVectorialBitmap_To_Bitmap(lPic, lMsk, True, False, True, True)
                Case Else

            End Select


            Me.Angle = l_RotAngle
        End If

        If Me.CaptionAttachedVObj IsNot Nothing Then

            Dim BmCap As Bitmap
            Dim MskCap As Bitmap
            Dim lCapXl As Long
            Dim lCapYt As Long

            ' The caption's position is read before resizing and written back afterwards, so it
            ' keeps its top-left corner whatever the size setters do.
            lCapXl = Me.CaptionAttachedVObj.x1
            lCapYt = Me.CaptionAttachedVObj.y1

            Me.CaptionAttachedVObj.Width = Me.Width
            ' The caption is as wide as this object and shorter by the value FindMax returns for
            ' its top offset; for example, Height 100 with a result of 20 gives a caption height
            ' of 80.
            Me.CaptionAttachedVObj.Height = Me.Height - FindMax(lCapYt, 0)
            Me.CaptionAttachedVObj.x1 = lCapXl
            Me.CaptionAttachedVObj.y1 = lCapYt

            Me.CaptionAttachedVObj.RenderObjectTobitmap(BmCap, MskCap, VObj_RenderState.VObj_RenderNormal, True, Nothing, False, False, False)

        End If

        ' Effects run on the unrotated pair, before the mask is softened, so feather and density
        ' also act on anything the effects add to the mask.
        RenderEffects(lPic, lMsk)

        If Me.Feather > 0& Then

            ' The mask is thresholded first, and two copies are taken from that hard-edged
            ' version: one for the edge pass and one to merge back after the blur.
            MdlBFunct.ApplayMaskChannelAutoTH(lMsk, 0)

            Dim BfrMsk1 As Bitmap = lMsk.Clone
            Dim BfrMsk2 As Bitmap = lMsk.Clone

            ' A sharp feather uses the full Feather width for the edge pass; otherwise the width
            ' is divided by 1.5, so Feather 9 gives 6.
            If SharpFeather = 1 Then
                MdlBitmapFunctions.EdgeDetectFast(BfrMsk1, Feather, Color.Black, False, Nothing, Nothing, 1, MdlBitmapFunctions.FilterQuality.LowestQuality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
            Else
                MdlBitmapFunctions.EdgeDetectFast(BfrMsk1, Feather / 1.5, Color.Black, False, Nothing, Nothing, 1, MdlBitmapFunctions.FilterQuality.LowestQuality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
            End If

            ' The edge result is merged into the mask before blurring, so the blur starts from the
            ' widened edge.
            MdlBitmapMemoryBltFunctions.BitBltHighValueFast(lMsk, BfrMsk1, 0, 0, BfrMsk1.Width, BfrMsk1.Height, 0, 0, 0)
            BfrMsk1 = Nothing

            ' Only the blue channel is blurred, with a normal blur for sharp feathering and a
            ' Gaussian blur otherwise.
            If SharpFeather = 1 Then
                MdlBitmapFunctions.BlurNormalFast(lMsk, Feather, Nothing, MdlBitmapFunctions.ChannelMask.Blue_Channel)
            Else
                MdlBitmapFunctions.BlurGaussianFast(Feather, lMsk, Nothing, MdlBitmapFunctions.ChannelMask.Blue_Channel)
            End If

            ' The hard-edged copy from before the edge pass is merged back last, on top of the
            ' blurred mask.
            MdlBitmapMemoryBltFunctions.BitBltHighValueFast(lMsk, BfrMsk2, 0, 0, BfrMsk2.Width, BfrMsk2.Height, 0, 0, 0)
            BfrMsk2 = Nothing


        End If


        ' Converts Density as a percentage into a mask reduction from 0 to 255: 100 gives 0, 80
        ' gives 255 - 204 = 51, and 0 gives 255. Integer assignment rounds, so 99 gives 2.55,
        ' which rounds to 3 and is still applied.
        MskDensity = 255 - ((Me.Density / 100) * 255)
        ' Values of 2 or less are skipped, which means density 100 and any value above 100 (the
        ' result turns negative) leave the mask unchanged.
        If MskDensity > 2 Then
            Dim lval As Long
            lval = MdlBFunct.ApplyBrushDensity(lMsk, MskDensity)
        End If

        ' This is the second half of the unrotated path above, used only when this class owns
        ' rotation. The target size comes from the sub-object's draw rectangle, and the mask
        ' always gets the same size as the picture.
        If Me.Angle <> 0 And RotateRenderMode = VObj_RotateMode.VObj_RotateMode_VObjClassRotate Then
#Region "---Rotate LayerBitmap by desired angle---"

            'Latest Code --theArt_ObjSel changed code to improt aspect as in code below
            Select Case Me.ObjectType
                Case SelectionObjectType.type_Shape
                    tmpPic = New Bitmap(vShape.DrawRectW, vShape.DrawRectH, Imaging.PixelFormat.Format24bppRgb)
                    tmpMsk = New Bitmap(tmpPic.Width, tmpPic.Height, Imaging.PixelFormat.Format24bppRgb)
                Case SelectionObjectType.type_RegularText
                    tmpPic = New Bitmap(vRftText.DrawRectW, vRftText.DrawRectH, Imaging.PixelFormat.Format24bppRgb)
                    tmpMsk = New Bitmap(tmpPic.Width, tmpPic.Height, Imaging.PixelFormat.Format24bppRgb)
                Case SelectionObjectType.type_TextOverPath
                    tmpPic = New Bitmap(vTextOverPath.DrawRectW, vTextOverPath.DrawRectH, Imaging.PixelFormat.Format24bppRgb)
                    tmpMsk = New Bitmap(tmpPic.Width, tmpPic.Height, Imaging.PixelFormat.Format24bppRgb)
                Case SelectionObjectType.type_Line
                    tmpPic = New Bitmap(CInt(vLine.LineBlockRectW), CInt(vLine.LineBlockRectH), Imaging.PixelFormat.Format24bppRgb)
                    tmpMsk = New Bitmap(tmpPic.Width, tmpPic.Height, Imaging.PixelFormat.Format24bppRgb)
                Case SelectionObjectType.type_VectorialBitmap
                    tmpPic = New Bitmap(vVecBitmap.DrawRectW, vVecBitmap.DrawRectH, Imaging.PixelFormat.Format24bppRgb)
                    tmpMsk = New Bitmap(tmpPic.Width, tmpPic.Height, Imaging.PixelFormat.Format24bppRgb)
            End Select

            Dim Plplus1 As New Cls2010GdiPlusDraw
            Dim msPlplus1 As New Cls2010GdiPlusDraw

            Plplus1.SetImageBitmap(tmpPic)
            msPlplus1.SetImageBitmap(tmpMsk)
            If AntiAlias = 1 Then
                Plplus1.SmoothMode = SmoothingMode.AntiAlias
                msPlplus1.SmoothMode = SmoothingMode.AntiAlias
                ' Multiples of 90 keep nearest-neighbour sampling so pixel edges stay crisp, while
                ' other angles use bilinear sampling. For example, 180 gives nearest neighbour and
                ' 30 gives bilinear; a fractional angle such as 90.5 also counts as non-right
                ' because Mod works on the Double.
                If Me.Angle Mod 90 <> 0 Then
                    Plplus1.SetInterpolationMode(InterpolationMode.Bilinear)
                    msPlplus1.SetInterpolationMode(InterpolationMode.Bilinear)
                Else
                    Plplus1.SetInterpolationMode(InterpolationMode.NearestNeighbor)
                    msPlplus1.SetInterpolationMode(InterpolationMode.NearestNeighbor)
                End If
            End If

            ' The rotation is set around the whole target rectangle before drawing, so the next
            ' DrawImage calls land already rotated.
            Plplus1.RotateFlipOnCustomAxis(0, 0, tmpPic.Width, tmpPic.Height, Me.Angle, False, False)
            msPlplus1.RotateFlipOnCustomAxis(0, 0, tmpMsk.Width, tmpMsk.Height, Me.Angle, False, False)

            ' The unrotated picture is centred in the target; for example, a 200-wide target and a
            ' 150-wide picture give an x offset of 25.
            Plplus1.DrawImage(lPic, (tmpPic.Width - lPic.Width) / 2, (tmpPic.Height - lPic.Height) / 2, 255)
            If Me.ObjectType = SelectionObjectType.type_VectorialBitmap And Me.Angle Mod 90 <> 0 Then
                ' For vectorial bitmaps at non-right angles, the mask is sampled from a source
                ' rectangle one pixel larger on each side before drawing.
                msPlplus1.DrawStretchImage(lMsk, (tmpMsk.Width - lMsk.Width) / 2, (tmpMsk.Height - lMsk.Height) / 2, lMsk.Width, lMsk.Height, -1, -1, lMsk.Width + 2, lMsk.Height + 2, 255)
            Else
                msPlplus1.DrawImage(lMsk, (tmpMsk.Width - lMsk.Width) / 2, (tmpMsk.Height - lMsk.Height) / 2, 255)
            End If
            Plplus1 = Nothing
            msPlplus1 = Nothing

            lPic = Nothing
            ' The caller's references now point at the rotated bitmaps, whose size is the draw
            ' rectangle rather than the unrotated size.
            lPic = tmpPic
            lMsk = Nothing
            lMsk = tmpMsk


            '---------------------------------------------------------
#End Region
        End If

        'PICBFR AND MSKBFR MANAGE CODE
        If SaveOutputToBuffer() = True Then
            l_BuffersAvailable = True
            ' When the output already is the buffer, no copy is made; the pair is only saved out
            ' if disk memory is in use.
            If PicBfr Is lPic And MskBfr Is lMsk Then
                If Me.BufferMemory = vObjBufferMemoryConsts.Memory_Disk Then
                    PushBuffersToDisk()
                End If
            Else
                ' Otherwise the output is copied into new bitmaps of the same size, so later
                ' changes the caller makes to lPic or lMsk do not reach the buffer.
                PicBfr = New Bitmap(lPic.Width, lPic.Height, Imaging.PixelFormat.Format24bppRgb)
                Dim tmpPicBfrGraph As Graphics = Graphics.FromImage(PicBfr)
                tmpPicBfrGraph.DrawImage(lPic, 0, 0, PicBfr.Width, PicBfr.Height)
                tmpPicBfrGraph.Dispose()

                'AjoÃ­Â»Ã†es para melhorar aprovetamento de RAM
                If Me.BufferMemory = vObjBufferMemoryConsts.Memory_Disk Then PushPicBfrToDisk()

                MskBfr = New Bitmap(lMsk.Width, lMsk.Height, Imaging.PixelFormat.Format24bppRgb)
                Dim tmpMskBfrGraph As Graphics = Graphics.FromImage(MskBfr)
                tmpMskBfrGraph.DrawImage(lMsk, 0, 0, MskBfr.Width, MskBfr.Height)
                tmpMskBfrGraph.Dispose()

                If Me.BufferMemory = vObjBufferMemoryConsts.Memory_Disk Then PushMskBfrToDisk()
                If Me.BufferMemory = vObjBufferMemoryConsts.Memory_Disk Then
                    l_BuffersPushedToDisk = True
                Else
                    l_BuffersPushedToDisk = False
                End If
            End If
        Else
            ' When buffering is skipped, the buffers drop back to placeholders and are marked
            ' unavailable, so stale output is never reused.
            l_BuffersAvailable = False
            PicBfr = Nothing
            MskBfr = Nothing
            PicBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
            MskBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
        End If

        Select Case RenderMode
            Case VObj_RenderState.VObj_RenderNormal

            Case VObj_RenderState.VObj_RenderOnMouseOver

            Case Else
        End Select

    End Sub

#End Region

    ''' <summary>
    ''' Returns Nothing; it is called for its effect. Afterwards both buffers are 2x2 placeholders,
    ''' and the real images exist only in their PNG files.
    ''' </summary>
    Public Function PushBuffersToDisk() As Object
        PushPicBfrToDisk()
        PushMskBfrToDisk()
        l_BuffersPushedToDisk = True
    End Function

    ''' <summary>
    ''' Save runs before the buffer is replaced, so if Save throws, the in-memory image is kept and
    ''' the exception reaches the caller.
    ''' </summary>
    Private Function PushPicBfrToDisk() As Object
        PicBfr.Save(ObjectMemory_Pic_BufferFileName(), Imaging.ImageFormat.Png)
        PicBfr = Nothing
        PicBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
    End Function

    ''' <summary>
    ''' Same order as the picture buffer; the mask is 24-bit, so the PNG carries no alpha channel.
    ''' </summary>
    Private Function PushMskBfrToDisk() As Object
        MskBfr.Save(ObjectMemory_Msk_BufferFileName(), Imaging.ImageFormat.Png)
        MskBfr = Nothing
        MskBfr = New Bitmap(2, 2, Imaging.PixelFormat.Format24bppRgb)
    End Function


#Region "render smitransparent preview"

    ''' <summary>
    ''' l_AbsZoom above 1 enlarges by multiplying; anything else divides by its absolute value. So 3
    ''' turns width 100 into 300, while -2 turns it into 50. A zoom of 0 falls into the division
    ''' branch and divides by zero.
    ''' </summary>
    Public Sub RenderObjectPreivewSemiTransToHDC(ByRef l_Bmp As Bitmap, xCtr As Long, yCtr As Long, Optional l_AbsZoom As Long = 1)

        Dim iLineW As Long
        Dim l_Square_w As Long
        Dim l_Square_h As Long
        Dim l_Preview_picWidth As Long
        Dim l_Preview_picHeight As Long
        Dim this_xP As Single
        Dim this_yP As Single
        Dim l_preview_LineW As Long
        Dim ObjColor As Color
        Dim l_AlphaCh As Long

        Dim x1Pos As Long
        Dim y1Pos As Long
        Dim x2Pos As Long
        Dim y2Pos As Long

        'l_AbsZoom are > 1 sor standard bitmaps
        If l_AbsZoom > 1 Then
            l_Square_w = Me.Width * Math.Abs(l_AbsZoom)
            l_Square_h = Me.Height * Math.Abs(l_AbsZoom)
            l_Preview_picWidth = Me.PicBfr.Width * Math.Abs(l_AbsZoom)
            l_Preview_picHeight = Me.PicBfr.Height * Math.Abs(l_AbsZoom)
            l_preview_LineW = Me.LineW * Math.Abs(l_AbsZoom)
        Else
            l_Square_w = Me.Width / Math.Abs(l_AbsZoom)
            l_Square_h = Me.Height / Math.Abs(l_AbsZoom)
            l_Preview_picWidth = Me.PicBfr.Width / Math.Abs(l_AbsZoom)
            l_Preview_picHeight = Me.PicBfr.Height / Math.Abs(l_AbsZoom)
            l_preview_LineW = Me.LineW / Math.Abs(l_AbsZoom)

        End If

        this_xP = l_Preview_picWidth / PicBfr.Width
        this_yP = l_Preview_picHeight / PicBfr.Height

        If l_BuffersAvailable = True And BufferMemory = vObjBufferMemoryConsts.Memory_Windows Then

        End If

        ' A line previews as a horizontal segment of the scaled width through the centre, with
        ' both ends rotated about the centre by Angle. Every other type gets an unrotated box
        ' centred on xCtr and yCtr.
        If Me.ObjectType = SelectionObjectType.type_Line Then

            x1Pos = xCtr - (l_Square_w / 2)
            y1Pos = yCtr
            x2Pos = x1Pos + l_Square_w
            y2Pos = yCtr

            RotateSinglePoint(xCtr, yCtr, x1Pos, y1Pos, Me.Angle, x1Pos, y1Pos, 0, False)
            RotateSinglePoint(xCtr, yCtr, x2Pos, y2Pos, Me.Angle, x2Pos, y2Pos, 0, False)

        Else
            x1Pos = xCtr - (l_Square_w / 2)
            y1Pos = yCtr - (l_Square_h / 2)
            x2Pos = x1Pos + l_Square_w
            y2Pos = y1Pos + l_Square_h

        End If


        ' The preview uses a fixed blue colour drawn with alpha 200, whatever the object's own
        ' colours are.
        ObjColor = Color.FromArgb(255, 64, 128, 255)
        l_AlphaCh = 200

        'Select case ObjectType
        Select Case ObjectType
            Case SelectionObjectType.type_Shape

                vShape.RenderShapePreivewSemiTransTo_Bitmap(l_Bmp, x1Pos, y1Pos, x2Pos, y2Pos, ObjColor, l_AlphaCh, l_AbsZoom)

            Case SelectionObjectType.type_RegularText

                vRftText.RenderRtfTextPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, l_AbsZoom, ObjColor, l_AlphaCh, Nothing, False)

            Case SelectionObjectType.type_TextOverPath

                vTextOverPath.RenderTextOverPathPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, l_AbsZoom, ObjColor, l_AlphaCh)

            Case SelectionObjectType.type_Line

                vLine.RenderLinePreivewSemiTransTo_Bitmap(l_Bmp, x1Pos, y1Pos, x2Pos, y2Pos, ObjColor, l_AlphaCh, l_preview_LineW)

            Case SelectionObjectType.type_VectorialBitmap
                vVecBitmap.RenderVectBitmapPreivewSemiTransTo_Bitmap(l_Bmp, xCtr, yCtr, l_AbsZoom)

            Case SelectionObjectType.type_LayerBitmap

        End Select
    End Sub

#End Region

End Class
