' Defines a paint brush on top of the vectorial object base. Its rendered picture and mask buffers
' form the brush tip. This class post-processes that tip (inversion, outline or wet-edge effects,
' fill opacity) and varies it through dynamic properties that change colour, size, angle and
' feather from the current paint cycle phase and stroke count. It also keeps two GDI+ TextureBrush
' objects, one for a canvas texture and one for a pattern fill. They are rebuilt each time
' RenderObjectToInnerBuffers runs and moved later by the Translate methods. Settings go into a
' tagged info string that the save and load methods write and read as a whole file, so rendering
' the inner buffers must come before the texture, pattern or auto-interval values mean anything.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports BelviVex


''' <summary>
''' Adds brush-only state to the base vector object and reuses its buffers (hDib_PicBfr,
''' hDIB_PicMsk), FillOpacity and FillStyle as the source of the tip and pattern.
''' </summary>
Public Class ClsPaintBrush

    Inherits Cls2010VectorialObject



    ''' <summary>
    ''' Filled only by SetClassDataFromString and read through BrushPrevImage; cleared at the start
    ''' of each load so a preview never outlives the string it came from.
    ''' </summary>
    Dim l_BrushPrevImage As System.Drawing.Bitmap

    ''' <summary>
    ''' Both flip flags travel through CloneTo and the info string; nothing in this class applies
    ''' them to the bitmaps.
    ''' </summary>
    Public BrushFlipH As Boolean = False
    Public BrushFlipV As Boolean = False

    ''' <summary>
    ''' When set, RenderExtraBrushStuff makes the mask negative before the extra effect runs, so
    ''' outline and wet-edge work on the inverted shape.
    ''' </summary>
    Public InvertBrush As Boolean = False

    ''' <summary>
    ''' Chooses the extra mask pass in RenderExtraBrushStuff; the level below is handed to the edge
    ''' detection as its strength for both Outlined and WetEdges.
    ''' </summary>
    Public AdditionalEddect1 As PaintBrushEffect = PaintBrushEffect.NoEffect
    Public AdditionalEddectLevel1 As Integer = 3

    ''' <summary>
    ''' In AutoContinuesPaintIntervals mode the BrushIntervals getter derives spacing from the
    ''' picture buffer and falls back to l_BrushIntervals only when no buffer exists; in any other
    ''' mode the stored value is returned as is.
    ''' </summary>
    Public BrushIntervalMode As PaintBrushIntervalsMode = PaintBrushIntervalsMode.AutoContinuesPaintIntervals 'Auto -Manual
    ''' <summary>
    ''' Manual spacing, default 6, written by the BrushIntervals setter and saved in the info string
    ''' under this exact field name.
    ''' </summary>
    Dim l_BrushIntervals As Integer = 6

    'Canvas texture mode  =======================================================
    Public RenderCanvasTexture As Boolean = False
    ''' <summary>
    ''' Source settings for CreateTextureBrush; its image is cloned there before intensity, depth or
    ''' negative are applied, so these settings keep their original image.
    ''' </summary>
    Public CanvasTexture As Cls2010PatternTexture = New Cls2010PatternTexture
    ''' <summary>
    ''' Owned by this object: disposed before every rebuild in CreateTextureBrush and dropped when
    ''' RenderCanvasTexture is off during an inner render.
    ''' </summary>
    Dim l_GdiPTextureBrush As System.Drawing.TextureBrush

    '*Ver 8.2= Realtime Pattern brush =====================================================
    Public PatternPaint As Boolean = False
    ''' <summary>
    ''' Same ownership as the texture brush: CreatePattenrBrush disposes the previous instance, and
    ''' an inner render with PatternPaint off sets it to Nothing.
    ''' </summary>
    Dim l_GdiPpattenrBrush As System.Drawing.TextureBrush

    '*Ver 8.2= Brush Reifining varibles ==============================================
    Public l_BrushRefinerEffect As PaintBrushRefineEffect = PaintBrushRefineEffect.RefineEffect_None
    ''' <summary>
    ''' Name, range, default and current value for the active refiner effect; the BrushRefinerEffect
    ''' setter reloads it from a fixed preset string for each listed effect.
    ''' </summary>
    Public l_BrushRefinerParam1 As RefinerBrushParm

    '*Ver 8.7= Brush  Dynamics ======================================================================================================================
    Public BrushDynamicProperties As ClsPaintBrushDynamicPropertiesSet = New ClsPaintBrushDynamicPropertiesSet
    ''' <summary>
    ''' Reset to 100 at the start of RenderGeometricDynamics and lowered to the smallest resize
    ''' percentage applied there. For example, a width of 80 percent and a height of 120 percent
    ''' leave 80, so an auto interval of 10 becomes 8 when dynamics are enabled.
    ''' </summary>
    Public DynamicIntervalsFactor As Double = 100 'Used in dynamic width & heigth : holds current lowest width/height
    '*Ver 7= Support for extra margins =================================
    Sub New()
        ' ExtraMargins is set after the base constructor, so every new brush starts with a margin
        ' of 10 whatever the base assigns.
        MyBase.New(False)
        Me.ExtraMargins = 10
    End Sub


    ''' <summary>
    ''' Creates the destination when it is Nothing and, because the parameter is ByRef, hands that
    ''' new instance back to the caller. The base clone copies the vector data with the forwarded
    ''' options, then the brush fields follow. The GDI+ texture and pattern brushes and the preview
    ''' image are not copied, so the destination has none until its own inner render rebuilds them.
    ''' </summary>
    Public Overloads Sub CloneTo(ByRef DesVectObj As ClsPaintBrush, Optional ByVal CloneBitmapBuffers As Boolean = True,
                                 Optional ByVal CloneObjectKEY As Boolean = True, Optional ByVal CloneObjectGroupKEY As Boolean = True,
                                 Optional ByVal CloneEffectsClass As Boolean = True)
        ' Without this the MyBase.CloneTo call and the field copies below would have no object to
        ' write into.
        If DesVectObj Is Nothing Then DesVectObj = New ClsPaintBrush

        MyBase.CloneTo(DesVectObj, CloneBitmapBuffers, CloneObjectKEY, CloneObjectGroupKEY, CloneEffectsClass)
        DesVectObj.BrushFlipH = Me.BrushFlipH
        DesVectObj.BrushFlipV = Me.BrushFlipV
        DesVectObj.InvertBrush = Me.InvertBrush
        DesVectObj.BrushIntervalMode = Me.BrushIntervalMode
        DesVectObj.l_BrushIntervals = Me.l_BrushIntervals
        DesVectObj.AdditionalEddect1 = Me.AdditionalEddect1
        DesVectObj.AdditionalEddectLevel1 = Me.AdditionalEddectLevel1
        DesVectObj.RenderCanvasTexture = Me.RenderCanvasTexture
        ' Copies into the destination's existing CanvasTexture instance instead of sharing the
        ' source object; skipped when the source has no texture.
        If Me.CanvasTexture Is Nothing = False Then Me.CanvasTexture.ClonePattenTextureTo(DesVectObj.CanvasTexture)
        DesVectObj.PatternPaint = Me.PatternPaint

        ' Assigned through the property setter, so the destination's refiner parameter is reloaded
        ' with that effect's preset defaults instead of copying this brush's current parameter
        ' value.
        DesVectObj.BrushRefinerEffect = BrushRefinerEffect
        ' Dynamic properties are copied into the destination's own set, so later edits on one
        ' brush do not move the other's dynamics.
        Me.BrushDynamicProperties.CloneTo(DesVectObj.BrushDynamicProperties)

    End Sub

    ''' <summary>
    ''' Builds one info string. A header comes from CreatePPPInfoStrHeader, then each field is
    ''' written as a record: name, Sc, value, Sc2. Booleans become True or False and enums their
    ''' numeric value through CStr, matching the CBool and CInt reads in SetClassDataFromString.
    ''' Nested objects such as the base vector data, the canvas texture and the dynamic properties
    ''' embed their own serialised strings as values.
    ''' </summary>
    Public Function GetClassDataToString(Optional ByRef PreviewPic As System.Drawing.Bitmap = Nothing) As String
        ' Sc separates a field name from its value and Sc2 closes each record; the same two tags
        ' are given to the header so the parser can split records back out.
        Dim Sc As String = "<PntBrs~VS>"
        Dim Sc2 As String = "<PntBrs~IS>"
        Dim RStr As String
        ' The base vector data record that follows carries the tip image itself, encoded with the
        ' PNG inner format so the mask keeps its exact values.
        RStr = CreatePPPInfoStrHeader("ClsPaintBrushDynamicPropertiesSetStringData", 1, Sc2, Sc)

        'BASE BRUSH VECT OBJ DATA
        RStr = RStr & "BrushVObjData" & Sc & GetVObjDataToString(False, True, True, MdlDeclare1.PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True, False) & Sc2
        RStr = RStr & "BrushFlipH" & Sc & CStr(Me.BrushFlipH) & Sc2
        RStr = RStr & "BrushFlipV" & Sc & CStr(Me.BrushFlipV) & Sc2
        RStr = RStr & "InvertBrush" & Sc & CStr(Me.InvertBrush) & Sc2
        RStr = RStr & "BrushIntervalMode" & Sc & CStr(Me.BrushIntervalMode) & Sc2
        RStr = RStr & "l_BrushIntervals" & Sc & CStr(Me.l_BrushIntervals) & Sc2
        RStr = RStr & "AdditionalEddect1" & Sc & CStr(Me.AdditionalEddect1) & Sc2
        RStr = RStr & "AdditionalEddectLevel1" & Sc & CStr(Me.AdditionalEddectLevel1) & Sc2
        RStr = RStr & "RenderCanvasTexture" & Sc & CStr(Me.RenderCanvasTexture) & Sc2
        ' The texture serialises itself and its whole string becomes this one field value.
        RStr = RStr & "CanvasTexture" & Sc & Me.CanvasTexture.GetClassDataToString() & Sc2
        RStr = RStr & "PatternPaint" & Sc & CStr(Me.PatternPaint) & Sc2
        RStr = RStr & "BrushRefinerEffect" & Sc & CStr(Me.BrushRefinerEffect) & Sc2

        'DYNAMIC PROPERTIES
        RStr = RStr & "BrushDynamicProperties" & Sc & Me.BrushDynamicProperties.GetClassDataToString() & Sc2

        '3 Preview Image
        If PreviewPic Is Nothing = False Then
            ' Written only when a preview bitmap is passed, so a brush string may lack the
            ' PreviewPic field; the image is stored as JPEG at quality 85.
            RStr = RStr & "PreviewPic" & Sc & Get_Bitmap_ImageJpegString(PreviewPic, -1, -1, 85) & Sc2
        End If
        ' The string is returned as built; SavePaintBrushFile writes it to disk unchanged.
        GetClassDataToString = RStr
    End Function

    ''' <summary>
    ''' Returns False only when PharsePPP_INFO_STRING rejects the string or an error numbered
    ''' -1002002 is raised. Any other runtime error while reading a field jumps to L0, and Resume
    ''' Next continues at the following statement. The remaining fields therefore still load and the
    ''' result stays True.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean
        Dim lColl As Collection
        On Error GoTo L0

        ' True is set first because the handler's Resume Next path never changes it again.
        SetClassDataFromString = True

        ' Cleared before parsing so a string without a PreviewPic record leaves no earlier preview
        ' behind.
        l_BrushPrevImage = Nothing
        ' Fields are fetched from the parsed collection by name, so the order of records in the
        ' string does not matter for reading.
        If PharsePPP_INFO_STRING(ClsStringData, lColl) = False Then SetClassDataFromString = False : Exit Function

        'Extract properties values from InfoString
        SetVObjDataFromString(lColl("BrushVObjData").FieldValue, False, False)
        ' CBool reads back the True or False text that CStr wrote in GetClassDataToString.
        Me.BrushFlipH = CBool(lColl("BrushFlipH").FieldValue)
        Me.BrushFlipV = CBool(lColl("BrushFlipV").FieldValue)
        Me.InvertBrush = CBool(lColl("InvertBrush").FieldValue)
        ' With Option Strict Off the integer read back is converted implicitly to the enum type of
        ' the field.
        Me.BrushIntervalMode = CInt(lColl("BrushIntervalMode").FieldValue)
        Me.l_BrushIntervals = CInt(lColl("l_BrushIntervals").FieldValue)
        Me.AdditionalEddect1 = CInt(lColl("AdditionalEddect1").FieldValue)
        Me.AdditionalEddectLevel1 = CInt(lColl("AdditionalEddectLevel1").FieldValue)
        Me.RenderCanvasTexture = CBool(lColl("RenderCanvasTexture").FieldValue)
        Me.CanvasTexture.SetClassDataFromString(lColl("CanvasTexture").FieldValue)
        Me.PatternPaint = CBool(lColl("PatternPaint").FieldValue)
        ' Goes through the property setter, which also reloads l_BrushRefinerParam1 with the
        ' preset for the loaded effect.
        Me.BrushRefinerEffect = CInt(lColl("BrushRefinerEffect").FieldValue)

        'Dynamic properties
        Me.BrushDynamicProperties.SetClassDataFromString(lColl("BrushDynamicProperties").FieldValue)

        'Preview image
        SetImageFromString(l_BrushPrevImage, lColl("PreviewPic").FieldValue, -1, -1)
        ' Keeps the normal path from falling into the error handler below.
        Exit Function

' Handler shared by every field read above.
L0:
        Select Case Err.Number
            ' Only this error number aborts the load and reports failure.
            Case -1002002 : SetClassDataFromString = False : Exit Function
        End Select
        ' Every other error skips just the failing statement and continues with the next one.
        Resume Next
    End Function

    ''' <summary>
    ''' Reads the whole file into a string, parses it, and decodes only the PreviewPic record. It
    ''' returns Nothing when the file is missing, the parse fails or error -1002002 is raised. It
    ''' uses fixed file number 1, as the save and load methods do, so these calls must not run while
    ''' another of them holds that number open.
    ''' </summary>
    Function GetBrushFilePreview(ByVal l_LaodPath As String) As System.Drawing.Bitmap
        Dim lColl As Collection
        On Error GoTo L0

        If IsFileExist(l_LaodPath) = False Then Exit Function

        FileOpen(1, l_LaodPath, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
        ' The string is sized to the file length because FileGet in binary mode fills exactly as
        ' many characters as the target string holds.
        Dim ln As String = Space(LOF(1))
        FileGet(1, ln,,)
        FileClose(1)
        If PharsePPP_INFO_STRING(ln, lColl) = False Then Exit Function
        ' The decoded bitmap goes straight into the function's return variable through
        ' SetImageFromString's ByRef parameter.
        SetImageFromString(GetBrushFilePreview, lColl.Item("PreviewPic").FieldValue, -1, -1)
        Exit Function

' Any error other than -1002002 resumes at the next statement, so a missing preview record still
' ends with Nothing returned.
L0:
        Select Case Err.Number
            Case -1002002 : Exit Function
        End Select
        Resume Next
    End Function

    ''' <summary>
    ''' Appends the extension when missing, comparing case-insensitively. For example, brush.PBRS is
    ''' kept, while brush.png becomes brush.png.Pbrs. The preview, if given, is embedded by
    ''' GetClassDataToString. No error handler is set, so I/O errors reach the caller instead of
    ''' returning False.
    ''' </summary>
    Function SavePaintBrushFile(ByVal l_SavePath As String, Optional ByRef PreviewPic As System.Drawing.Bitmap = Nothing) As Boolean
        Dim lStr As String
        SavePaintBrushFile = False
        If LCase(GetFileExt(l_SavePath)) <> LCase("Pbrs") Then l_SavePath = l_SavePath & ".Pbrs"
        lStr = Me.GetClassDataToString(PreviewPic)
        ' Binary mode writes the string's characters with no length prefix, which is what the
        ' Space(LOF) read in the loaders expects.
        FileOpen(1, l_SavePath, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
        FilePut(1, lStr,,)
        FileClose(1)
        SavePaintBrushFile = True
    End Function

    ''' <summary>
    ''' Returns False only when the file does not exist; once the file is read the result is True,
    ''' whatever SetClassDataFromString reports.
    ''' </summary>
    Function LoadBrushFromFile(ByVal l_LaodPath As String) As Boolean
        Dim s As String

        LoadBrushFromFile = False
        If IsFileExist(l_LaodPath) = False Then LoadBrushFromFile = False : Exit Function
        FileOpen(1, l_LaodPath, OpenMode.Binary, OpenAccess.Default, OpenShare.Default, -1)
        ' Buffer sized to the file length so FileGet reads the whole brush string in one call.
        s = Space(LOF(1))
        FileGet(1, s,,)
        FileClose(1)
        Me.SetClassDataFromString(s)
        LoadBrushFromFile = True
    End Function


    ''' <summary>
    ''' Renders through the base overload and then post-processes only the mask with
    ''' RenderExtraBrushStuff, so callers receive the inverted, effected and opacity-scaled mask
    ''' alongside the plain picture.
    ''' </summary>
    Public Overloads Sub RenderObjectTobitmap(ByRef lPic As System.Drawing.Bitmap, ByRef lMsk As System.Drawing.Bitmap, Optional ByVal RenderMode As VObj_RenderState = VObj_RenderState.VObj_RenderNormal,
                                              Optional ByVal RenderEffectsChain As Boolean = True, Optional ByRef l_RelatedRTFeditor As RichTextBox = Nothing,
                                              Optional ByVal ShowTextCaret As Boolean = False, Optional ByVal FastStyleTransformPreivewMode As Boolean = False)
        ' The extra eighth argument makes this call resolve to the other overload instead of back
        ' into this one.
        RenderObjectTobitmap(lPic, lMsk, RenderMode, RenderEffectsChain, l_RelatedRTFeditor, ShowTextCaret, FastStyleTransformPreivewMode, False)
        Me.RenderExtraBrushStuff(lMsk)
    End Sub

    Public Overloads Sub RenderObjectToInnerBuffers(Optional ByVal RenderMode As VObj_RenderState = VObj_RenderState.VObj_RenderNormal,
                                        Optional ByVal RenderEffectsChain As Boolean = True, Optional ByRef l_RelatedRTFeditor As RichTextBox = Nothing,
                                        Optional ByVal ShowTextCaret As Boolean = False, Optional ByVal FastPreviewMode As Boolean = False)
        ' Renders into the object's own buffers. The texture and pattern brushes are rebuilt
        ' afterwards because the pattern fallback tiles hDib_PicBfr itself and needs the fresh
        ' picture.
        RenderObjectTobitmap(Me.hDib_PicBfr, Me.hDIB_PicMsk, RenderMode, RenderEffectsChain, l_RelatedRTFeditor, ShowTextCaret, FastPreviewMode, False)

        Me.RenderExtraBrushStuff(Me.hDIB_PicMsk)

        'Texture mode
        If RenderCanvasTexture Then
            ' Zero offsets here; later strokes move the brush with TranslateTextureBrush instead
            ' of rebuilding it.
            CreateTextureBrush(0, 0)
        Else
            l_GdiPTextureBrush = Nothing
        End If

        'Pattern mode
        If PatternPaint Then
            ' Rebuilt after RenderExtraBrushStuff, so when the fallback is used the tiled picture
            ' is the current render.
            CreatePattenrBrush(0, 0)
        Else
            l_GdiPpattenrBrush = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Steps run in a fixed order: inversion, then the optional extra effect, then fill opacity.
    ''' Each later step sees the earlier result, so the opacity scales the effected mask as a whole.
    ''' </summary>
    Private Sub RenderExtraBrushStuff(ByRef l_BrushMsk As System.Drawing.Bitmap)
        Dim l_BFH As New ClassBitmapFunctions1
        'invert mask if needed
        If Me.InvertBrush Then MdlBitmapFunctions.ApplyNegative(l_BrushMsk, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)

        'Apply Additional Edject1
        If Me.AdditionalEddect1 <> PaintBrushEffect.NoEffect Then
            Dim l_Dib5 As System.Drawing.Bitmap
            ' The effect works on a copy, and the copy is then drawn over the original mask so the
            ' edges combine with the existing shape instead of replacing it.
            l_Dib5 = l_BrushMsk.Clone

            Dim lValue As Integer
            Select Case Me.AdditionalEddect1
                Case PaintBrushEffect.Outlined
                    lValue = Me.AdditionalEddectLevel1
                    ' Outlined: edge detection turns the copy into edges, which the DrawImage
                    ' below lays over the full mask.
                    MdlBitmapFunctions.EdgeDetectFast(l_Dib5, lValue, Color.Black, False, 100, Nothing, 1, MdlBitmapFunctions.FilterQuality.HighestQuality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
                Case PaintBrushEffect.WetEdges
                    lValue = Me.AdditionalEddectLevel1
                    MdlBitmapFunctions.EdgeDetectFast(l_Dib5, lValue, Color.Black, False, 100, Nothing, 1, MdlBitmapFunctions.FilterQuality.HighestQuality, MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect)
                    ' WetEdges: the whole mask is taken down to 32 and the edge copy to 128 before
                    ' they are merged, so the edges end up stronger than the interior.
                    l_BFH.ApplyTmpAnuRlOpacity(l_BrushMsk, 32)
                    l_BFH.ApplyTmpAnuRlOpacity(l_Dib5, 128)
                    ' After this merge the DrawImage below still draws the copy over the mask once
                    ' more.
                    MdlBitmapMemoryBltFunctions.BitBltBlueChHighValueFast(l_Dib5, l_BrushMsk)
            End Select
            ' Using disposes the Graphics before the copy is disposed.
            Using l_MskGraphic As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(l_BrushMsk)
                l_MskGraphic.DrawImage(l_Dib5, 0, 0)
            End Using
            l_Dib5.Dispose()
            l_Dib5 = Nothing
        End If

        ' Skipped at 100 or above, so a fully opaque fill costs nothing here.
        If Me.FillOpacity < 100 Then
            Dim BrushOpacity As Long
            ' Maps the 0 to 100 percent scale onto 0 to 255 and clamps it; for example,
            ' FillOpacity 60 gives 60 * 255 / 100 = 153.
            BrushOpacity = LimitValue(CDbl(Me.FillOpacity) * 255 / 100, 0, 255)
            l_BFH.ApplyTmpAnuRlOpacity(l_BrushMsk, BrushOpacity)
        End If

        l_BFH = Nothing
    End Sub

    ''' <summary>
    ''' Colour changes run before geometry so they act on the unscaled tip. The geometric step can
    ''' replace both bitmaps (rotation, feather), so the caller must use the references handed back
    ''' through ByRef, since the old bitmaps are disposed.
    ''' </summary>
    Public Sub RenderBrushDynamics(ByRef l_BrushPic As System.Drawing.Bitmap, ByRef l_BrushMsk As System.Drawing.Bitmap)
        Me.RenderColorSpaceDynamics(l_BrushPic, l_BrushMsk)
        Me.RenderGeometricDynamics(l_BrushPic, l_BrushMsk)
    End Sub

    ''' <summary>
    ''' Each dynamic value is a percentage from GetDyamicPropertyCurrentValue, and zero means skip.
    ''' Opacity, saturation, luminance, brightness, contrast and density are mapped to a 0 to 255
    ''' scale and hue to degrees, while blur and sharpen are used unscaled.
    ''' </summary>
    Private Sub RenderColorSpaceDynamics(ByRef l_BrushPic As System.Drawing.Bitmap, ByRef l_BrushMsk As System.Drawing.Bitmap)
        Dim lBFH As New ClassBitmapFunctions1
        'Dynamic opacity
        Dim ldbl As Double, lhue As Integer, lsat As Integer, llum As Integer
        ' Filled by each lookup that passes it ByRef, telling whether an effect applies to the
        ' picture, the mask or both.
        Dim ApplyMode As ClsPaintBrushDynamicProperty.ApplyPropertyMode
        Dim lint As Integer
        ' Opacity acts on the mask only and ignores the apply mode.
        ldbl = Me.GetDyamicPropertyCurrentValue("DynamicOpacity")
        If ldbl <> 0 Then
            ' For example, 40 percent gives CInt(40 / 100 * 255) = 102.
            lint = CInt(ldbl / 100 * 255)
            lBFH.ApplyDynamicOpacity(l_BrushMsk, lint)
        End If

        'Dynamic HSL
        ldbl = Me.GetDyamicPropertyCurrentValue("DynamicHue")
        If ldbl <> 0 Then
            ' Hue percent becomes degrees: 50 gives 180.
            lhue = CInt(ldbl / 100 * 360)
        End If
        ldbl = Me.GetDyamicPropertyCurrentValue("DynamicSat")
        If ldbl <> 0 Then
            lsat = CInt(ldbl / 100 * 255)
        End If
        ' The three HSL values are applied together in one call below, which is skipped only when
        ' all three are zero after rounding.
        ldbl = Me.GetDyamicPropertyCurrentValue("DynamicLum")
        If ldbl <> 0 Then
            llum = CInt(ldbl / 100 * 255)
        End If
        'Apply
        If lhue <> 0 Or lsat <> 0 Or llum <> 0 Then MdlBitmapFunctions.ApplyHSL(l_BrushPic, lhue, lsat, llum, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)

        'Dynamic Bright contrast
        Dim lbrt As Integer, lsrt As Integer
        ' Brightness and contrast are applied in separate calls, each with the other value zero,
        ' so one can target the picture while the other targets the mask.
        ldbl = Me.GetDyamicPropertyCurrentValue("DynamicBrightness", ApplyMode)
        If ldbl <> 0 Then
            lbrt = CInt(ldbl / 100 * 255)
            ' ApplyBothImageAndMask passes both tests, so the same change reaches the picture here
            ' and the mask on the next line.
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyImageOnly Then MdlBitmapFunctions.ApplyBrightnessContrast(l_BrushPic, lbrt, 0, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyMaskOnly Then MdlBitmapFunctions.ApplyBrightnessContrast(l_BrushMsk, lbrt, 0, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
        End If

        ldbl = Me.GetDyamicPropertyCurrentValue("DynamicContrast", ApplyMode)
        If ldbl <> 0 Then
            lsrt = CInt(ldbl / 100 * 255)
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyImageOnly Then MdlBitmapFunctions.ApplyBrightnessContrast(l_BrushPic, 0, lsrt, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyMaskOnly Then MdlBitmapFunctions.ApplyBrightnessContrast(l_BrushMsk, 0, lsrt, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
        End If

        'Dynamic Blur-Smooth & sharpen
        Dim lBlr As Integer, lshr As Integer
        ldbl = Me.GetDyamicPropertyCurrentValue("DynamicBlur", ApplyMode)
        If ldbl <> 0 Then
            ' CInt rounds the percentage to a whole blur level; for example, 2.6 becomes 3.
            lBlr = CInt(ldbl)
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyImageOnly Then MdlBitmapFunctions.BlurGaussianFast(lBlr, l_BrushPic, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyMaskOnly Then MdlBitmapFunctions.BlurGaussianFast(lBlr, l_BrushMsk, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)
        End If

        ldbl = Me.GetDyamicPropertyCurrentValue("DynamicSharp", ApplyMode)
        If ldbl <> 0 Then
            ' Sharpen strength is the rounded value itself, with a fixed second argument of 2 for
            ' both targets.
            lshr = CInt(ldbl)
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyImageOnly Then MdlBitmapFunctions.ApplyRasterSharp_Standard(l_BrushPic, lshr, 2, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyMaskOnly Then MdlBitmapFunctions.ApplyRasterSharp_Standard(l_BrushMsk, lshr, 2, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
        End If

        'Dynamic Density - Stability/Flow
        ldbl = Me.GetDyamicPropertyCurrentValue("DynamicDensity")
        Dim lDYNDensity As Integer
        If ldbl <> 0 Then
            ' For example, 1 percent gives CInt(2.55) = 3, which passes the check below, while 0.5
            ' percent gives 1 and is skipped.
            lDYNDensity = CInt(ldbl / 100 * 255)
            If lDYNDensity > 2 Then
                ' Set only when density is actually applied, flagging the object in the base
                ' state.
                Me.l_ObjectNeedRasterizeBeforeRasterChange = True
                lBFH.ApplyBrushDensity(l_BrushMsk, lDYNDensity)
            End If
        End If

        lBFH = Nothing
    End Sub

    ''' <summary>
    ''' Resizes by a percentage taken from each dynamic value: positive values are halved and
    ''' negative ones divided by 5.1, added to 100. Rotation and feather swap in new bitmaps through
    ''' the ByRef parameters. The return value is always Nothing, so results come only through those
    ''' parameters and DynamicIntervalsFactor.
    ''' </summary>
    Private Function RenderGeometricDynamics(ByRef l_BrushPic As System.Drawing.Bitmap, ByRef l_BrushMsk As System.Drawing.Bitmap)
        ' Reset each call so the interval factor reflects only this call's resizing.
        Me.DynamicIntervalsFactor = 100

        'Dynamic width & height
        Dim ldbl As Double, lw As Integer, lh As Integer, lPer As Integer
        Dim ApplyMode As ClsPaintBrushDynamicProperty.ApplyPropertyMode
        ldbl = Me.GetDyamicPropertyCurrentValue("DynamicWidthAndHeight", ApplyMode)
        If ldbl <> 0 Then
            ' For example, +40 gives 120 percent and -51 gives 90 percent; -100 gives 80.39, which
            ' becomes 80 in the Integer.
            lPer = IIf(ldbl > 0, 100 + ldbl / 2, 100 + ldbl / 5.1)
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyImageOnly Then ResizeBitmap(l_BrushPic, lPer, InterpolationMode.Bilinear)
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyMaskOnly Then ResizeBitmap(l_BrushMsk, lPer, InterpolationMode.Bilinear)
            ' Keeps the smallest scale so auto spacing shrinks with the tip but never grows above
            ' 100 percent.
            Me.DynamicIntervalsFactor = Math.Min(Me.DynamicIntervalsFactor, lPer)
        End If

        'Dyanmic Width
        ldbl = Me.GetDyamicPropertyCurrentValue("DynamicWidth", ApplyMode)
        If ldbl <> 0 Then
            lw = IIf(ldbl > 0, 100 + ldbl / 2, 100 + ldbl / 5.1)
            ' ResizeBitmap2 takes separate horizontal and vertical percentages; 100 leaves the
            ' height alone.
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyImageOnly Then ResizeBitmap2(l_BrushPic, lw, 100, InterpolationMode.Bilinear)
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyMaskOnly Then ResizeBitmap2(l_BrushMsk, lw, 100, InterpolationMode.Bilinear)
            Me.DynamicIntervalsFactor = Math.Min(Me.DynamicIntervalsFactor, lw)
        End If


        'Dynamic Height 
        ldbl = Me.GetDyamicPropertyCurrentValue("DynamicHeight", ApplyMode)
        If ldbl <> 0 Then
            lh = IIf(ldbl > 0, 100 + ldbl / 2, 100 + ldbl / 5.1)
            ' Mirrors the width step: the width stays at 100 percent and only the height changes.
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyImageOnly Then ResizeBitmap2(l_BrushPic, 100, lh, InterpolationMode.Bilinear)
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyMaskOnly Then ResizeBitmap2(l_BrushMsk, 100, lh, InterpolationMode.Bilinear)
            Me.DynamicIntervalsFactor = Math.Min(Me.DynamicIntervalsFactor, lh)
        End If
        'Dynamic Angle
        ldbl = Me.GetDyamicPropertyCurrentValue("DynamicAngle", ApplyMode)
        ' The two values receive the size of the new bitmap from GetOuterBlockRectWH for the given
        ' angle. The absolute value and the floor of 1 keep the Bitmap constructor from getting a
        ' zero or negative size.
        Dim l_RotationXSCale As Double, l_RotationYSCale As Double
        If ldbl <> 0 Then
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyImageOnly Then
                GetOuterBlockRectWH(l_BrushPic.Width, l_BrushPic.Height, ldbl, l_RotationXSCale, l_RotationYSCale)

                l_RotationXSCale = Math.Abs(l_RotationXSCale)
                If l_RotationXSCale < 1 Then l_RotationXSCale = 1

                l_RotationYSCale = Math.Abs(l_RotationYSCale)
                If l_RotationYSCale < 1 Then l_RotationYSCale = 1

                Dim l_RotatedwhTmpVretexObject As System.Drawing.Bitmap = New System.Drawing.Bitmap(CInt(l_RotationXSCale), CInt(l_RotationYSCale), l_BrushPic.PixelFormat)
                Dim l_graphic As Graphics
                l_graphic = Graphics.FromImage(l_RotatedwhTmpVretexObject)

                ' Moving to the centre, rotating and moving back makes the rotation pivot on the
                ' middle of the new bitmap.
                l_graphic.TranslateTransform(l_RotationXSCale / 2, l_RotationYSCale / 2)
                l_graphic.RotateTransform(ldbl)
                l_graphic.TranslateTransform(-(l_RotationXSCale / 2), -(l_RotationYSCale / 2))

                ' Draws the old picture centred in the larger bitmap so the rotated tip stays
                ' centred.
                l_graphic.DrawImage(l_BrushPic, CInt(l_RotationXSCale / 2 - l_BrushPic.Width / 2), CInt(l_RotationYSCale / 2 - l_BrushPic.Height / 2))
                l_graphic.Dispose()

                ' The old bitmap is disposed and the caller's reference is replaced through ByRef.
                If l_BrushPic Is Nothing = False Then l_BrushPic.Dispose() : l_BrushPic = Nothing
                l_BrushPic = l_RotatedwhTmpVretexObject
                l_RotatedwhTmpVretexObject = Nothing
            End If
            If ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask Or ApplyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyMaskOnly Then
                ' Same steps for the mask, in its own new bitmap built from the mask's size and
                ' pixel format.
                GetOuterBlockRectWH(l_BrushMsk.Width, l_BrushMsk.Height, -ldbl, l_RotationXSCale, l_RotationYSCale)
                l_RotationXSCale = Math.Abs(l_RotationXSCale)
                If l_RotationXSCale < 1 Then l_RotationXSCale = 1

                l_RotationYSCale = Math.Abs(l_RotationYSCale)
                If l_RotationYSCale < 1 Then l_RotationYSCale = 1

                Dim l_RotatedwhTmpVretexObject As System.Drawing.Bitmap = New System.Drawing.Bitmap(CInt(l_RotationXSCale), CInt(l_RotationYSCale), l_BrushMsk.PixelFormat)
                Dim l_graphic As Graphics
                l_graphic = Graphics.FromImage(l_RotatedwhTmpVretexObject)

                l_graphic.TranslateTransform(l_RotationXSCale / 2, l_RotationYSCale / 2)
                l_graphic.RotateTransform(ldbl)
                l_graphic.TranslateTransform(-(l_RotationXSCale / 2), -(l_RotationYSCale / 2))

                l_graphic.DrawImage(l_BrushMsk, CInt(l_RotationXSCale / 2 - l_BrushMsk.Width / 2), CInt(l_RotationYSCale / 2 - l_BrushMsk.Height / 2))
                l_graphic.Dispose()

                ' The disposed mask is replaced through ByRef, so any other reference to the old
                ' mask is no longer usable.
                If l_BrushMsk Is Nothing = False Then l_BrushMsk.Dispose() : l_BrushMsk = Nothing
                l_BrushMsk = l_RotatedwhTmpVretexObject
                l_RotatedwhTmpVretexObject = Nothing
            End If
        End If

        'Dynamic Feather
        ldbl = Me.GetDyamicPropertyCurrentValue("DynamicFeather")
        If ldbl <> 0 Then
            Dim lFeath As Integer
            lFeath = IIf(ldbl > 0, 100 + ldbl / 2, 100 + ldbl / 5.1)
            ' The 1.5 factor enlarges the picture beyond the feather percentage, leaving room
            ' around the mask for the blur.
            ResizeBitmap2(l_BrushPic, lFeath * 1.5, lFeath * 1.5, InterpolationMode.Bilinear)
            Dim l_Bufr As New Bitmap(l_BrushPic.Width, l_BrushPic.Height, l_BrushMsk.PixelFormat)
            Dim l_graphic As Graphics
            l_graphic = Graphics.FromImage(l_Bufr)
            ' The mask is placed unscaled in the centre; only its canvas grows.
            l_graphic.DrawImage(l_BrushMsk, CInt(l_Bufr.Width / 2 - l_BrushMsk.Width / 2), CInt(l_Bufr.Height / 2 - l_BrushMsk.Height / 2))
            l_graphic.Dispose()
            MdlBitmapFunctions.BlurNormalFast(l_Bufr, lFeath - 100, Nothing, MdlBitmapFunctions.ChannelMask.All_Channels)

            If l_BrushMsk Is Nothing = False Then l_BrushMsk.Dispose() : l_BrushMsk = Nothing
            ' The blurred, padded buffer becomes the mask through ByRef after the old mask is
            ' disposed.
            l_BrushMsk = l_Bufr
            l_Bufr = Nothing
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Looks up the property by name and reports its apply mode even when it is disabled. A
    ''' disabled property returns 0, which callers treat as skip. Cycle phase becomes a percentage:
    ''' None ramps to 100 over DistanceCycle and then holds, Periodic restarts each cycle, and
    ''' PingPong runs backwards on odd cycles. For example, with DistanceCycle 50 and phase 70, None
    ''' gives 100, Periodic 40 and PingPong 60.
    ''' </summary>
    Private Function GetDyamicPropertyCurrentValue(ByVal ProperyName As String, Optional ByRef ApplyMode As ClsPaintBrushDynamicProperty.ApplyPropertyMode = ClsPaintBrushDynamicProperty.ApplyPropertyMode.ApplyBothImageAndMask) As Double
        Dim RSLT As Double = 0, lValPrec As Double
        Dim lProp As ClsPaintBrushDynamicProperty = Me.BrushDynamicProperties.DynamicProperties(ProperyName)
        ApplyMode = lProp.ApplyDynamicMode
        If lProp.PropertyEnabled = True Then
            'Calculate value like stroke no...phase angels etc
            Select Case lProp.ProperyCyclingMode
                Case ClsPaintBrushDynamicProperty.DynamicCyclingMode.None
                    ' Phase up to one full cycle rises linearly; beyond it the value stays at 100.
                    If Me.BrushDynamicProperties.CurPaintCyclePhase <= lProp.DistanceCycle Then
                        lValPrec = BrushDynamicProperties.CurPaintCyclePhase / lProp.DistanceCycle * 100
                    Else
                        lValPrec = 100
                    End If
                Case ClsPaintBrushDynamicProperty.DynamicCyclingMode.Periodic
                    lValPrec = (BrushDynamicProperties.CurPaintCyclePhase Mod lProp.DistanceCycle) / lProp.DistanceCycle * 100
                Case ClsPaintBrushDynamicProperty.DynamicCyclingMode.PingPong
                    lValPrec = (BrushDynamicProperties.CurPaintCyclePhase Mod lProp.DistanceCycle) / lProp.DistanceCycle * 100
                    Dim lphs As Integer
                    ' Counts completed cycles; for phase 70 over 50 this is 1, which is odd, so
                    ' the percentage is mirrored.
                    lphs = Int(BrushDynamicProperties.CurPaintCyclePhase / lProp.DistanceCycle)
                    If lphs / 2 <> Int(lphs / 2) Then lValPrec = 100 - lValPrec
            End Select

            'UPDATE CURVE CALCULATED VALUE BY LINEAR CURVE AT CURRENT PHESE
            RSLT = lProp.pCurve.GetFunctionY_value_FromX(lValPrec)

            'Apply random change up to max value and limit(low)
            If lProp.PropertyRandomCahnge <> 0 Then
                ' Adds between half and one and a half times the random setting, as a percentage
                ' of the curve's Y range. For example, a setting of 20 on a 0 to 100 curve adds 10
                ' to 30.
                RSLT += ((lProp.PropertyRandomCahnge * Rnd(1)) + lProp.PropertyRandomCahnge / 2) / 100 * (lProp.pCurve.Y_AxisMax - lProp.pCurve.Y_AxisMin)
            End If

            'Calculate Values Based on Stroke#
            'ADD CHNAGE PRE STRKE AND PER PHASE
            Me.BrushDynamicProperties.DynamicStrokeCount = Me.BrushDynamicProperties.DynamicStrokeCount + 1
            RSLT = RSLT + (lProp.StrokeChangePre * Me.BrushDynamicProperties.DynamicStrokeCount)

            ' For a whole number R the term falls between -R and R-1; for example, R of 5 gives -5
            ' to 4.
            If lProp.StrokeRandomChangePre <> 0 Then RSLT = RSLT + (Int(lProp.StrokeRandomChangePre * 2 * Rnd(1))) - lProp.StrokeRandomChangePre
        End If
        lProp = Nothing
        Return RSLT
    End Function

    ''' <summary>
    ''' Disposes any previous brush, then builds a new one from a clone of the canvas texture image
    ''' with intensity and depth applied as brightness and contrast. The clone is made negative when
    ''' lNegative is not -1. Rotation and scale are prepended, while the translation is appended
    ''' after them, so OffsetX and OffsetY move the tile grid in plain pixels regardless of angle or
    ''' scale.
    ''' </summary>
    Public Sub CreateTextureBrush(ByVal OffsetX As Integer, ByVal OffsetY As Integer)
        Dim pnx, pny As Single
        If l_GdiPTextureBrush Is Nothing = False Then l_GdiPTextureBrush.Dispose()
        l_GdiPTextureBrush = Nothing
        If CanvasTexture.lImage Is Nothing = False Then
            'Apply alpha/depth eddects
            Dim l_Image As System.Drawing.Bitmap
            ' A clone, so the adjustments below never alter the stored texture.
            l_Image = CanvasTexture.lImage.Clone()

            If CanvasTexture.lIntensity <> 0 Or CanvasTexture.lDepth <> 0 Then
                MdlBitmapFunctions.ApplyBrightnessContrast(l_Image, CanvasTexture.lIntensity, CanvasTexture.lDepth, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
            End If

            'Apply negative eddect
            If CanvasTexture.lNegative <> -1 Then
                Dim l_BmFh As New ClassBitmapFunctions1
                l_BmFh.NegativeBitmap(l_Image)
                l_BmFh = Nothing
            End If
            'Create texture brush
            l_GdiPTextureBrush = New System.Drawing.TextureBrush(l_Image, Drawing.Drawing2D.WrapMode.Tile)

            'Apply rotation
            If CanvasTexture.lRotateAngle <> 0 Then l_GdiPTextureBrush.RotateTransform(-CanvasTexture.lRotateAngle)

            'Default the flipV counts for rotation must have a prop of filpH in case of translation
            'Go inside the curves object for more details
            'Organize scale and flip vertors
            Dim sX, sY As Single
            ' ScaleX and Scale are both percentages; for example, ScaleX 100 and Scale 50 give sX
            ' 50, which becomes a factor of 0.5 below.
            sX = (CanvasTexture.ScaleX / 100) * CanvasTexture.Scale
            sY = (CanvasTexture.ScaleY / 100) * CanvasTexture.Scale
            ' A flip is a negative scale factor on that axis.
            If CanvasTexture.lFilpH Then pnx = -(sX / 100) Else pnx = ((sX / 100))
            If CanvasTexture.lFlipV Then pny = -(sY / 100) Else pny = ((sY / 100))
            'sorup sacle
            l_GdiPTextureBrush.ScaleTransform(pnx, pny)
            'setup translation
            l_GdiPTextureBrush.TranslateTransform((CanvasTexture.StyleCustomTexturePattern_OffsetX_Prec * CanvasTexture.lImage.Width / 100) + OffsetX, (CanvasTexture.StyleCustomTexturePattern_OffsetY_Prec * CanvasTexture.lImage.Width / 100) + OffsetY, Drawing.Drawing2D.MatrixOrder.Append)

            l_Image.Dispose()
            l_Image = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Resets and rebuilds only the transform, reusing the already adjusted image. The rotation,
    ''' scale and flip steps must stay in step with CreateTextureBrush. Nothing happens when no
    ''' texture brush exists.
    ''' </summary>
    Public Sub TranslateTextureBrush(ByVal OffsetX As Integer, ByVal OffsetY As Integer)
        Dim pnx, pny As Single
        If l_GdiPTextureBrush Is Nothing = False And Me.CanvasTexture Is Nothing = False Then
            l_GdiPTextureBrush.ResetTransform()
            'Apply rotation
            If CanvasTexture.lRotateAngle <> 0 Then l_GdiPTextureBrush.RotateTransform(-CanvasTexture.lRotateAngle)

            'Default the flipV counts for rotation must have a prop of filpH in case of translation
            'Go inside the curves object for more details
            'Organize scale and flip vertors
            Dim sX, sY As Single
            sX = (CanvasTexture.ScaleX / 100) * CanvasTexture.Scale
            sY = (CanvasTexture.ScaleY / 100) * CanvasTexture.Scale
            If CanvasTexture.lFilpH Then pnx = -(sX / 100) Else pnx = ((sX / 100))
            If CanvasTexture.lFlipV Then pny = -(sY / 100) Else pny = ((sY / 100))
            'sorup sacle
            l_GdiPTextureBrush.ScaleTransform(pnx, pny)
            'setup translation
            l_GdiPTextureBrush.TranslateTransform((CanvasTexture.StyleCustomTexturePattern_OffsetX_Prec * CanvasTexture.lImage.Width / 100) + OffsetX, (CanvasTexture.StyleCustomTexturePattern_OffsetY_Prec * CanvasTexture.lImage.Width / 100) + OffsetY, Drawing.Drawing2D.MatrixOrder.Append)
        End If
    End Sub

    ''' <summary>
    ''' Builds the pattern brush in one of three ways. Default and custom patterns use the adjusted
    ''' pattern image. A custom image is used as is, with no flip or tone changes. Otherwise the
    ''' brush tiles its own rendered picture. Both inner buffers must exist, or the brush stays
    ''' Nothing.
    ''' </summary>
    Public Sub CreatePattenrBrush(ByVal OffsetX As Integer, ByVal OffsetY As Integer)
        If l_GdiPpattenrBrush IsNot Nothing Then l_GdiPpattenrBrush.Dispose()
        l_GdiPpattenrBrush = Nothing
        If Me.hDib_PicBfr Is Nothing = False And Me.hDIB_PicMsk Is Nothing = False Then
            ' Only these three fill style types use the fill image; any other type falls through
            ' to tiling the brush picture.
            If Me.FillStyle Is Nothing = False AndAlso (Me.FillStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Defualt_Pattern Or Me.FillStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern Or Me.FillStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image) Then
                If Me.FillStyle.PosStyle_Pattern.lImage Is Nothing = False And (Me.FillStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Defualt_Pattern Or Me.FillStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern) Then
                    Dim pnx, pny As Single
                    'Apply alpha/depth eddects
                    Dim l_Image As System.Drawing.Bitmap
                    ' Cloned so the tone and negative changes leave the fill style's image as it
                    ' was.
                    l_Image = Me.FillStyle.PosStyle_Pattern.lImage.Clone()

                    If Me.FillStyle.PosStyle_Pattern.lIntensity <> 0 Or Me.FillStyle.PosStyle_Pattern.lDepth <> 0 Then
                        MdlBitmapFunctions.ApplyBrightnessContrast(l_Image, Me.FillStyle.PosStyle_Pattern.lIntensity, Me.FillStyle.PosStyle_Pattern.lDepth, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
                    End If

                    'Apply negative eddect
                    If Me.FillStyle.PosStyle_Pattern.lNegative = -1 Then
                        Dim l_BmFh As New ClassBitmapFunctions1
                        l_BmFh.NegativeBitmap(l_Image)
                        l_BmFh = Nothing
                    End If
                    'Create pattren brush
                    l_GdiPpattenrBrush = New System.Drawing.TextureBrush(l_Image, Drawing.Drawing2D.WrapMode.Tile)

                    'Apply rotation
                    If Me.FillStyle.PosStyle_Pattern.lRotateAngle <> 0 Then l_GdiPpattenrBrush.RotateTransform(-Me.FillStyle.PosStyle_Pattern.lRotateAngle)

                    'Default the flipV counts for rotation must have a prop of filpH in case of translation
                    'Go inside the curves object for more details
                    'Organize scale and flip vertors
                    Dim sX, sY As Single
                    sX = (Me.FillStyle.PosStyle_Pattern.ScaleX / 100) * Me.FillStyle.PosStyle_Pattern.Scale
                    sY = (Me.FillStyle.PosStyle_Pattern.ScaleY / 100) * Me.FillStyle.PosStyle_Pattern.Scale
                    If Me.FillStyle.PosStyle_Pattern.lFilpH Then pnx = -(sX / 100) Else pnx = ((sX / 100))
                    If Me.FillStyle.PosStyle_Pattern.lFlipV Then pny = -(sY / 100) Else pny = ((sY / 100))
                    'sorup sacle
                    l_GdiPpattenrBrush.ScaleTransform(pnx, pny)
                    'setup translation
                    l_GdiPpattenrBrush.TranslateTransform((Me.FillStyle.PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec * Me.FillStyle.PosStyle_Pattern.lImage.Width / 100) + OffsetX, (Me.FillStyle.PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec * Me.FillStyle.PosStyle_Pattern.lImage.Width / 100) + OffsetY, Drawing.Drawing2D.MatrixOrder.Append)

                    l_Image.Dispose()
                    l_Image = Nothing
                    ' Exit Sub stops the custom image and fallback branches from replacing the
                    ' brush just built.
                    Exit Sub
                End If

                'Create pattern brushes for images with basic settings
                If Me.FillStyle.StyleCustomImage Is Nothing = False And Me.FillStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image Then
                    'Create texture brush
                    Dim ltmpStyleImage As System.Drawing.Bitmap, pnx, pny As Single
                    ltmpStyleImage = Me.FillStyle.StyleCustomImage
                    ' The TextureBrush is built straight from the style image, with no clone and
                    ' no tone adjustments.
                    l_GdiPpattenrBrush = New System.Drawing.TextureBrush(ltmpStyleImage, Drawing.Drawing2D.WrapMode.Tile)
                    'Apply rotation
                    If Me.FillStyle.StyleCustomImageAngle <> 0 Then l_GdiPpattenrBrush.RotateTransform(-Me.FillStyle.StyleCustomImageAngle)

                    'Default the flipV counts for rotation must have a prop of filpH in case of translation
                    'Go inside the curves object for more details
                    'Organize scale and flip vertors
                    Dim sX, sY As Single
                    sX = (Me.FillStyle.StyleCustomImageScaleX / 100) * Me.FillStyle.StyleCustomImageScale
                    sY = (Me.FillStyle.StyleCustomImageScaleY / 100) * Me.FillStyle.StyleCustomImageScale
                    ' This branch has no flip settings, so both scale factors stay positive.
                    pnx = ((sX / 100))
                    pny = ((sY / 100))
                    'sorup sacle
                    l_GdiPpattenrBrush.ScaleTransform(pnx, pny)
                    'setup translation
                    l_GdiPpattenrBrush.TranslateTransform((Me.FillStyle.StyleCustomImage_OffsetX_Prec * Me.FillStyle.StyleCustomImage.Width / 100) + OffsetX, (Me.FillStyle.StyleCustomImage_OffsetY_Prec * Me.FillStyle.StyleCustomImage.Width / 100) + OffsetY, Drawing.Drawing2D.MatrixOrder.Append)

                    ' Only the local reference is dropped; the style image is not disposed because
                    ' the fill style still holds it.
                    ltmpStyleImage = Nothing
                    Exit Sub
                End If
            End If
            ' Fallback: tiles the brush's own picture.
            l_GdiPpattenrBrush = New System.Drawing.TextureBrush(Me.hDib_PicBfr, Drawing.Drawing2D.WrapMode.Tile)
            ' A shift of exactly one tile leaves a tiled grid unchanged, so only the offsets
            ' matter. For example, a width of 40 with OffsetX 5 gives 45, which tiles like 5.
            l_GdiPpattenrBrush.TranslateTransform(hDib_PicBfr.Width + OffsetX, hDib_PicBfr.Height + OffsetY, Drawing.Drawing2D.MatrixOrder.Append)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds from PosStyle_Pattern settings when a fill style with a pattern image is set;
    ''' otherwise the brush is created again with the new offsets.
    ''' </summary>
    Public Sub TranslatePatternBrush(ByVal OffsetX As Integer, ByVal OffsetY As Integer)
        ' When a pattern image exists, the transform always comes from PosStyle_Pattern, whichever
        ' branch of CreatePattenrBrush built the current brush. Scale is computed before the
        ' rotation call, but both are prepended, as in the create methods.
        Dim pnx As Single, pny As Single
        If l_GdiPpattenrBrush Is Nothing = False Then
            If Me.FillStyle Is Nothing OrElse Me.FillStyle.PosStyle_Pattern.lImage Is Nothing Then
                CreatePattenrBrush(OffsetX, OffsetY)
                Exit Sub
            End If
            l_GdiPpattenrBrush.ResetTransform()
            'Organize scale and flip vertors
            Dim sX, sY As Single
            sX = (Me.FillStyle.PosStyle_Pattern.ScaleX / 100) * Me.FillStyle.PosStyle_Pattern.Scale
            sY = (Me.FillStyle.PosStyle_Pattern.ScaleY / 100) * Me.FillStyle.PosStyle_Pattern.Scale

            If Me.FillStyle.PosStyle_Pattern.lRotateAngle <> 0 Then l_GdiPpattenrBrush.RotateTransform(-Me.FillStyle.PosStyle_Pattern.lRotateAngle)

            'Apply flip- Default the flipV counts for rotation must have a prop of filpH in case of translation
            'Go inside the curves object for more details for more details
            If Me.FillStyle.PosStyle_Pattern.lFilpH Then pnx = -(sX / 100) Else pnx = ((sX / 100))
            If Me.FillStyle.PosStyle_Pattern.lFlipV Then pny = -(sY / 100) Else pny = ((sY / 100))
            'sorup sacle
            l_GdiPpattenrBrush.ScaleTransform(pnx, pny)
            'setup translation
            l_GdiPpattenrBrush.TranslateTransform((Me.FillStyle.PosStyle_Pattern.StyleCustomTexturePattern_OffsetX_Prec * Me.FillStyle.PosStyle_Pattern.lImage.Width / 100) + OffsetX, (Me.FillStyle.PosStyle_Pattern.StyleCustomTexturePattern_OffsetY_Prec * Me.FillStyle.PosStyle_Pattern.lImage.Width / 100) + OffsetY, Drawing.Drawing2D.MatrixOrder.Append)
        End If
    End Sub

    ''' <summary>
    ''' Returns the brush this object owns. Callers should not dispose it, because the next rebuild
    ''' disposes it; it is Nothing until an inner render with RenderCanvasTexture on.
    ''' </summary>
    Public ReadOnly Property CanavasGdiPTextureBrush() As System.Drawing.TextureBrush
        Get
            Return l_GdiPTextureBrush
        End Get
    End Property

    ''' <summary>
    ''' Same ownership rule; Nothing until an inner render with PatternPaint on, or when a buffer is
    ''' missing.
    ''' </summary>
    Public ReadOnly Property CanavasGdiPpattenrBrush() As System.Drawing.TextureBrush
        Get
            Return l_GdiPpattenrBrush
        End Get
    End Property

    ''' <summary>
    ''' Setting an effect stores it and loads its parameter preset as a string of name, minimum,
    ''' maximum and default. For example, Brightness gives the range -100 to 100 with value 15.
    ''' Effects not listed, including none, leave the previous parameter as it was.
    ''' </summary>
    Public Property BrushRefinerEffect() As PaintBrushRefineEffect
        Get
            Return l_BrushRefinerEffect
        End Get
        Set(ByVal Value As PaintBrushRefineEffect)
            l_BrushRefinerEffect = Value

            'Setup Parameters Array vars1
            Select Case l_BrushRefinerEffect
                'Red eye
                Case PaintBrushRefineEffect.RefineEffect_RedEyeReduce
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Level,0,100,80")
                'Brightness
                Case PaintBrushRefineEffect.RefineEffect_Brightness
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Brightness,-100,100,15")
                Case PaintBrushRefineEffect.RefineEffect_Contrast
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Contrast,-100,100,15")
                Case PaintBrushRefineEffect.RefineEffect_Sat
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Saturation,-100,100,20")
                Case PaintBrushRefineEffect.RefineEffect_Lum
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Luminance,-100,100,5")
                Case PaintBrushRefineEffect.RefineEffect_Hue
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Hue,-100,100,15")

                Case PaintBrushRefineEffect.RefineEffect_Sharp
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Sharpen,1,100,60")
                Case PaintBrushRefineEffect.RefineEffect_Soften
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Soften,1,100,10")

                'Thermal
                Case PaintBrushRefineEffect.RefineEffect_Flame
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Warmth,1,100,30")
                Case PaintBrushRefineEffect.RefineEffect_Burn
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Burn,1,100,50")
                Case PaintBrushRefineEffect.RefineEffect_Flare
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Warmth,1,100,50")
                'Wind
                Case PaintBrushRefineEffect.RefineEffect_WindBlur
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Level,1,100,50")
                Case PaintBrushRefineEffect.RefineEffect_Push
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Level,1,100,50")
                Case PaintBrushRefineEffect.RefineEffect_Blow
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Level,1,50,20")
                'Combing
                Case PaintBrushRefineEffect.RefineEffect_Hair
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Level,1,100,50")
                'Bloating
                Case PaintBrushRefineEffect.RefineEffect_Pinch
                    SetRefinerBrushParmValuesFromString(l_BrushRefinerParam1, "Level,1,50,10")
            End Select
        End Set
    End Property


    ''' <summary>
    ''' Applies only when the string splits into exactly four parts and the last three are numeric;
    ''' otherwise the parameter stays unchanged. The current value is reset to the default each
    ''' time.
    ''' </summary>
    Private Sub SetRefinerBrushParmValuesFromString(ByRef l_RefinerParam As RefinerBrushParm, ByVal ValuesStr As String)
        Dim lst() As String
        lst = Split(ValuesStr, ","c)
        ' UBound of 3 means four parts.
        If UBound(lst) = 3 AndAlso (IsNumeric(lst(1)) And IsNumeric(lst(2)) And IsNumeric(lst(3))) Then
            l_RefinerParam.ParamName = lst(0)
            l_RefinerParam.ParamMinValue = CDbl(lst(1))
            l_RefinerParam.ParamMaxValue = CDbl(lst(2))
            l_RefinerParam.ParamDefualtValue = CDbl(lst(3))
            l_RefinerParam.ParamValue = CDbl(lst(3))
        End If
    End Sub

    Public ReadOnly Property BrushRefinerParam1() As RefinerBrushParm
        Get
            Return l_BrushRefinerParam1
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes only the current value; the stored minimum and maximum are not enforced
    ''' here.
    ''' </summary>
    Public Property BrushRefinerParam1_Value() As Double
        Get
            Return l_BrushRefinerParam1.ParamValue
        End Get
        Set(ByVal Value As Double)
            l_BrushRefinerParam1.ParamValue = Value
        End Set
    End Property

    ''' <summary>
    ''' In auto mode spacing is the shorter buffer side divided by 7, scaled by
    ''' DynamicIntervalsFactor when dynamics are enabled, and at least 1. For example, a 70 by 42
    ''' buffer gives 6, and a factor of 80 makes that 4.8, rounded to 5 in the Integer.
    ''' </summary>
    Public Property BrushIntervals() As Integer
        Get
            If BrushIntervalMode = PaintBrushIntervalsMode.AutoContinuesPaintIntervals Then
                If hDib_PicBfr Is Nothing = False Then
                    ' Inside the getter the property name is the return variable, so the next
                    ' lines read back and adjust this value.
                    BrushIntervals = Math.Min(hDib_PicBfr.Width, hDib_PicBfr.Height) / 7
                    If Me.BrushDynamicProperties.DynamicsEnabled = True Then
                        BrushIntervals = BrushIntervals * (DynamicIntervalsFactor / 100)
                    End If
                    If BrushIntervals < 1 Then BrushIntervals = 1
                Else
                    BrushIntervals = l_BrushIntervals
                End If
            Else
                BrushIntervals = l_BrushIntervals
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Always stores the manual value; in auto mode it is returned only when no picture
            ' buffer exists.
            l_BrushIntervals = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the preview decoded by the last SetClassDataFromString; Nothing when that string had
    ''' no preview.
    ''' </summary>
    Public ReadOnly Property BrushPrevImage() As System.Drawing.Bitmap
        Get
            Return l_BrushPrevImage
        End Get
    End Property


End Class
