' Gives the vectorial object its vectorial-bitmap constructors, name and buffer accessors,
' buffering heuristics, HTML export, caption helpers, curve pass-throughs and selection state.
' Many members check ObjectType and then pass the call to the matching inner object (vShape,
' vRftText, vTextOverPath, vLine, vVecBitmap or vCurve), and return a default when the type does
' not match. Each CreateVecBitmap overload resets the object, builds a new vVecBitmap and then
' copies that object's styles back into FillStyle and VectBitmapMaskStyle, which later rendering
' reads. HighComplexityVObject feeds SaveOutputToBuffer when Buffered is Auto_Buffer.
' ExportVObjToHTML clones the object to render mouse-down and mouse-over states, sizes every image
' to the largest buffer, and builds the HTML and preload script.
Partial Public Class Cls2010VectorialObject
    Implements IDisposable

    ''' <summary>
    ''' Builds a vectorial bitmap from a picture bitmap and a mask bitmap, taking the source
    ''' rectangle xSrc, ySrc, WiSrc, HeSrc with the given warp mode. Wi or He of 0 means "use the
    ''' inner size": for example, Wi=0 and He=150 take the width from InnerBitmapWidth and set the
    ''' height to 150.
    ''' </summary>
    Public Sub CreateVecBitmap( _
                Optional ByRef Pic_Bmp As System.Drawing.Bitmap = Nothing, _
                Optional ByRef Mask_Bmp As System.Drawing.Bitmap = Nothing, _
                Optional ByVal Wi As Double = 0, _
                Optional ByVal He As Double = 0, _
                Optional ByVal FillOpacity As Long = 100, _
                Optional ByVal ObjAngle As Long = 0, _
                Optional ByVal xSrc As Long = 0, _
                Optional ByVal ySrc As Long = 0, _
                Optional ByVal WiSrc As Long = 0, _
                Optional ByVal HeSrc As Long = 0, _
                Optional ByVal l_AntiAlias As Integer = 0, _
                Optional ByVal l_Feather As Long = 0, _
                Optional ByVal l_SharpFeather As Long = 0, _
                Optional ByVal bitmap_WarpMode As StyleWarpMode = StyleWarpMode.WM_Clamp _
    )

        ' ResetObject runs before the type and the new inner object are assigned, so whatever it
        ' clears cannot wipe the vVecBitmap created next.
        ResetObject()

        ObjectType = SelectionObjectType.type_VectorialBitmap
        vVecBitmap = New Cls2010BitmapVectorialObj()
        ' The source rectangle and warp mode are given only to the inner object; this object keeps
        ' no copy of them.
        Me.vVecBitmap.SetBitmapAndMask(Pic_Bmp, Mask_Bmp, xSrc, ySrc, WiSrc, HeSrc, _
            bitmap_WarpMode)


        'SET FEILDS FROM INTERNAL BITMAP OBJECT
        If Wi = 0 Then
            ' InnerBitmapWidth is read only after SetBitmapAndMask has run, so it reflects the
            ' bitmap just loaded.
            Me.Width = vVecBitmap.InnerBitmapWidth
        Else
            Me.Width = Wi
        End If
        If He = 0 Then
            Me.Height = vVecBitmap.InnerBitmapHeight
        Else
            Me.Height = He
        End If
        ' Opacity, angle and the edge settings (anti-alias, feather, sharp feather) are stored on
        ' this object, not on the inner bitmap object.
        Me.FillOpacity = FillOpacity
        Me.Angle = ObjAngle
        Me.AntiAlias = l_AntiAlias
        Me.Feather = l_Feather
        Me.SharpFeather = l_SharpFeather

        ' The styles must be read after SetBitmapAndMask, because that call is what fills
        ' BitmapStyle and BitmapMaskStyle on the inner object.
        Me.FillStyle = Me.vVecBitmap.BitmapStyle
        Me.VectBitmapMaskStyle = Me.vVecBitmap.BitmapMaskStyle

    End Sub
    ''' <summary>
    ''' Style-based overload: Wi and He are required and used as given, with no zero fallback. It
    ''' takes no opacity or angle, so those keep whatever ResetObject leaves.
    ''' </summary>
    Public Sub CreateVecBitmap( _
                ByRef Pic_Style As Cls2010Styles, _
                ByRef Mask_Style As Cls2010Styles, _
                ByVal Wi As Double, _
                ByVal He As Double, _
                Optional ByVal l_AntiAlias As Integer = 0, _
                Optional ByVal l_Feather As Long = 0, _
                Optional ByVal l_SharpFeather As Long = 0 _
    )

        ResetObject()

        ObjectType = SelectionObjectType.type_VectorialBitmap
        vVecBitmap = New Cls2010BitmapVectorialObj()
        ' No source rectangle or warp mode is passed here; only the two styles go to the inner
        ' object.
        vVecBitmap.SetBitmapAndMask(Pic_Style, Mask_Style)


        'SET FEILDS FROM INTERNAL BITMAP OBJECT
        Width = Wi
        ' Width and Height come straight from the arguments, so passing 0 gives a zero-sized
        ' object rather than the inner bitmap's size.
        Height = He
        Me.AntiAlias = l_AntiAlias
        Me.Feather = l_Feather
        Me.SharpFeather = l_SharpFeather

        Me.FillStyle = Me.vVecBitmap.BitmapStyle
        Me.VectBitmapMaskStyle = Me.vVecBitmap.BitmapMaskStyle

        ' When the fill style carries an enabled related-effects buffer, that chain is cloned into
        ' VObjEffects. The object then takes on the style's effects. Both the enabled flag and a
        ' non-null buffer are required before CloneTo runs.
        If FillStyle.PosStyle_RelatedEffectsBuffer_Enabled Then
            If Not FillStyle.PosStyle_RelatedEffectsBuffer Is Nothing Then
                FillStyle.PosStyle_RelatedEffectsBuffer.CloneTo( _
                    VObjEffects, True _
                )
            End If
        End If

    End Sub

    ''' <summary>
    ''' Picture bitmap plus mask style. It uses the same zero-size fallback as the bitmap overload,
    ''' but it does not copy a related effects buffer into VObjEffects.
    ''' </summary>
    Public Sub CreateVecBitmap( _
                ByRef Pic_Bmp As System.Drawing.Bitmap, _
                ByRef Mask_Style As Cls2010Styles, _
                Optional ByVal Wi As Double = 0, _
                Optional ByVal He As Double = 0, _
                Optional ByVal FillOpacity As Long = 100, _
                Optional ByVal ObjAngle As Long = 0, _
                Optional ByVal xSrc As Long = 0, _
                Optional ByVal ySrc As Long = 0, _
                Optional ByVal WiSrc As Long = 0, _
                Optional ByVal HeSrc As Long = 0, _
                Optional ByVal l_AntiAlias As Integer = 0, _
                Optional ByVal l_Feather As Long = 0, _
                Optional ByVal l_SharpFeather As Long = 0, _
                Optional ByVal bitmap_WarpMode As StyleWarpMode = StyleWarpMode.WM_Clamp _
    )

        ResetObject()

        ObjectType = SelectionObjectType.type_VectorialBitmap
        vVecBitmap = New Cls2010BitmapVectorialObj()
        ' The Bitmap/Cls2010Styles argument pair selects the matching SetBitmapAndMask overload on
        ' the inner object.
        Me.vVecBitmap.SetBitmapAndMask(Pic_Bmp, Mask_Style, xSrc, ySrc, WiSrc, HeSrc, _
            bitmap_WarpMode)


        'SET FEILDS FROM INTERNAL BITMAP OBJECT
        If Wi = 0 Then
            Me.Width = vVecBitmap.InnerBitmapWidth
        Else
            Me.Width = Wi
        End If
        If He = 0 Then
            Me.Height = vVecBitmap.InnerBitmapHeight
        Else
            Me.Height = He
        End If
        Me.FillOpacity = FillOpacity
        Me.Angle = ObjAngle
        Me.AntiAlias = l_AntiAlias
        Me.Feather = l_Feather
        Me.SharpFeather = l_SharpFeather

        Me.FillStyle = Me.vVecBitmap.BitmapStyle
        Me.VectBitmapMaskStyle = Me.vVecBitmap.BitmapMaskStyle

    End Sub

    ''' <summary>
    ''' Picture style plus mask bitmap. Here Wi and He are Long rather than Double. Like the
    ''' style-only overload, it copies the fill style's related effects buffer into VObjEffects.
    ''' </summary>
    Public Sub CreateVecBitmap( _
                ByRef Pic_Style As Cls2010Styles, _
                ByRef Mask_Bmp As System.Drawing.Bitmap, _
                Optional ByVal Wi As Long = 0, _
                Optional ByVal He As Long = 0, _
                Optional ByVal FillOpacity As Long = 100, _
                Optional ByVal ObjAngle As Long = 0, _
                Optional ByVal xSrc As Long = 0, _
                Optional ByVal ySrc As Long = 0, _
                Optional ByVal WiSrc As Long = 0, _
                Optional ByVal HeSrc As Long = 0, _
                Optional ByVal l_AntiAlias As Integer = 0, _
                Optional ByVal l_Feather As Long = 0, _
                Optional ByVal l_SharpFeather As Long = 0, _
                Optional ByVal bitmap_WarpMode As StyleWarpMode = StyleWarpMode.WM_Clamp _
    )

        ResetObject()

        ObjectType = SelectionObjectType.type_VectorialBitmap
        vVecBitmap = New Cls2010BitmapVectorialObj()
        Me.vVecBitmap.SetBitmapAndMask(Pic_Style, Mask_Bmp, xSrc, ySrc, WiSrc, HeSrc, _
            bitmap_WarpMode)


        'SET FEILDS FROM INTERNAL BITMAP OBJECT
        If Wi = 0 Then
            Me.Width = vVecBitmap.InnerBitmapWidth
        Else
            Me.Width = Wi
        End If
        If He = 0 Then
            Me.Height = vVecBitmap.InnerBitmapHeight
        Else
            Me.Height = He
        End If
        Me.FillOpacity = FillOpacity
        Me.Angle = ObjAngle
        Me.AntiAlias = l_AntiAlias
        Me.Feather = l_Feather
        Me.SharpFeather = l_SharpFeather

        Me.FillStyle = Me.vVecBitmap.BitmapStyle
        Me.VectBitmapMaskStyle = Me.vVecBitmap.BitmapMaskStyle


        ' This follows the same rule as the style-only overload: the effects chain is cloned only
        ' when it is both enabled and present.
        If FillStyle.PosStyle_RelatedEffectsBuffer_Enabled Then
            If Not FillStyle.PosStyle_RelatedEffectsBuffer Is Nothing Then
                FillStyle.PosStyle_RelatedEffectsBuffer.CloneTo( _
                    VObjEffects, True _
                )
            End If
        End If

    End Sub


    ''' <summary>
    ''' Returns the inner picture only for a vectorial bitmap whose vVecBitmap exists; in any other
    ''' case the getter falls through and returns Nothing.
    ''' </summary>
    Public ReadOnly Property VecBitmap_Pic_Pointer() As System.Drawing.Bitmap

        Get
            If ObjectType = SelectionObjectType.type_VectorialBitmap Then
                If Not vVecBitmap Is Nothing Then
                    Return vVecBitmap.InnerBitmap_Pointer()
                End If
            End If
        End Get

    End Property
    ''' <summary>
    ''' Same guard as the picture accessor; it returns Nothing unless this is a vectorial bitmap
    ''' with an inner object.
    ''' </summary>
    Public ReadOnly Property VecBitmap_Mask_Pointer() As System.Drawing.Bitmap

        Get
            If ObjectType = SelectionObjectType.type_VectorialBitmap Then
                If Not vVecBitmap Is Nothing Then
                    Return vVecBitmap.InnerMask_Pointer()
                End If
            End If
        End Get

    End Property

    ''' <summary>
    ''' Routes the display name to NameS of the inner object for the current type. For a type not
    ''' listed, such as type_LayerBitmap, the getter returns Nothing and the setter ignores the
    ''' value. The inner object for the listed type must exist, because it is not checked for
    ''' Nothing here.
    ''' </summary>
    Public Property ObjectScreenName() As String
        Get
            Select Case ObjectType
                Case SelectionObjectType.type_Shape
                    Return vShape.NameS
                Case SelectionObjectType.type_RegularText
                    Return vRftText.NameS
                Case SelectionObjectType.type_TextOverPath
                    Return vTextOverPath.NameS
                Case SelectionObjectType.type_Line
                    Return vLine.NameS
                Case SelectionObjectType.type_VectorialBitmap
                    Return vVecBitmap.NameS
                Case SelectionObjectType.type_VectorialCurve
                    Return vCurve.NameS
            End Select
        End Get
        Set(value As String)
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
                Case SelectionObjectType.type_VectorialCurve
                    vCurve.NameS = value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Names speak for themselves
    ''' </summary>
    Public Sub RenderObjectToInnerBuffers(Optional ByVal RenderMode As VObj_RenderState = VObj_RenderState.VObj_RenderNormal, _
                                Optional ByVal RenderEffectsChain As Boolean = True, _
                                Optional ByRef l_RelatedRTFeditor As System.Windows.Forms.RichTextBox = Nothing, _
                                Optional ByVal ShowTextCaret As Boolean = False, _
                                Optional ByVal FastPreviewMode As Boolean = False, _
                                Optional ByVal FastPreviewAlphaMaskMode As Boolean = False)

        ' Renders into this object's own PicBfr and MskBfr, passing every option through
        ' unchanged. PicBfr_Width and PicBfr_Height read the result afterwards.
        RenderObjectTobitmap( _
            PicBfr, _
            MskBfr, _
            RenderMode, _
            RenderEffectsChain, _
            l_RelatedRTFeditor, _
            ShowTextCaret, _
            FastPreviewMode, _
            FastPreviewAlphaMaskMode _
        )

    End Sub

    ''' <summary>
    ''' ExportVObjToHTML uses the key in image file names. With '-' changed to '_', it also becomes
    ''' the image NAME and the suffix of the script variables.
    ''' </summary>
    Public Property ObjectKEY() As String
        Get
            Return l_ObjectKEY
        End Get
        Set(value As String)
            l_ObjectKEY = value
        End Set
    End Property

    ''' <summary>
    ''' These read-only accessors return their backing fields as stored; they have no setters.
    ''' </summary>
    Public ReadOnly Property LastSavePrevImgString() As String
        Get
            Return l_LastSavePrevImgString
        End Get
    End Property
    Public ReadOnly Property LastSavePrevMskString() As String
        Get
            Return l_LastSavePrevMskString
        End Get
    End Property
    Public ReadOnly Property LastSavePrevObjName() As String
        Get
            Return l_LastSavePrevObjName
        End Get
    End Property
    Public ReadOnly Property LastSavePrevObjDescription() As String
        Get
            Return l_LastSavePrevObjDescription
        End Get
    End Property
    Public ReadOnly Property LastSavePrevBGclr1() As System.Drawing.Color
        Get
            Return l_LastSavePrevBGclr1
        End Get
    End Property
    Public ReadOnly Property LastSavePrevBGclr2() As System.Drawing.Color
        Get
            Return l_LastSavePrevBGclr2
        End Get
    End Property
    ''' <summary>
    ''' Returns the stored flag only; these accessors do not load or check any file.
    ''' </summary>
    Public ReadOnly Property LastLoadedFile_Had_VObjBimapsBuffersInfo() As Boolean
        Get
            Return l_LastLoadedFile_Had_VObjBimapsBuffersInfo
        End Get
    End Property
    ''' <summary>
    ''' Forwards to vVecBitmap with no type or Nothing check, so the inner bitmap object must
    ''' already exist.
    ''' </summary>
    Public Sub VecBitmap_StretchInnerBitmapAndMaskSizeToOuterSize(Optional ByVal FitImage As Boolean = True, Optional ByVal FitMask As Boolean = True)
        vVecBitmap.StretchInnerBitmapAndMaskSizeToOuterSize(FitImage, FitMask)
    End Sub
    ''' <summary>
    ''' Decides whether drawing is costly enough to buffer. Let L be ModeAutoBeffering_Level. A
    ''' rotated object is complex when L is below 8. Any object is complex when its screen area
    ''' exceeds 250000 + (500*L)^2. When L is below 8, complex fill, outline or effects also count.
    ''' At level 8 or above, only the area test applies.
    ''' </summary>
    Public Function HighComplexityVObject() As Boolean
        ' HighComplexityVObjEffects fills this value, and it is tested for > 0 in the effects
        ' check below.
        Dim l_TempLong As Long

        HighComplexityVObject = False

        ' Mod keeps the remainder, so 360, 720 and -360 count as unrotated while 370 (remainder
        ' 10) counts as rotated.
        If Angle Mod 360 <> 0 Then
            If VObjMemoryManage.ModeAutoBeffering_Level < 8 Then
                HighComplexityVObject = True
                Exit Function
            End If
        End If

        ' Example: L=2 gives 250000 + 1000^2 = 1,250,000, so a 1200x1100 object (1,320,000 pixels)
        ' is complex. L=0 leaves 250000, which is a 500x500 area.
        If (bmScreenWidth * bmScreenHeight) > CLng(250000 + ((500 * VObjMemoryManage.ModeAutoBeffering_Level) ^ 2)) Then
            HighComplexityVObject = True
            Exit Function
        End If

        ' Unlike the two checks above, these tests do not exit early; each one only sets the
        ' result to True and the remaining checks still run.
        If VObjMemoryManage.ModeAutoBeffering_Level < 8 Then
            If Not FillStyle Is Nothing Then
                If FillStyle.HighComplexityStyle() = True Then
                    ' A complex fill style is ignored for vectorial bitmaps, so only other object
                    ' types are marked complex by their fill.
                    If ObjectType <> SelectionObjectType.type_VectorialBitmap Then
                        HighComplexityVObject = True
                    End If
                End If
            End If
            If Not ShapeOutlineStyle Is Nothing Then
                If ShapeOutlineStyle.HighComplexityStyle() = True Then
                    ' The outline counts only for shapes drawn with an outline, either outlined
                    ' alone or filled and outlined.
                    If ObjectType = SelectionObjectType.type_Shape And (ShapeDrawStyle = TelviNix.ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Or ShapeDrawStyle = TelviNix.ShapeDrawStyle.ShapeDrawStyle_OutLined) Then
                        HighComplexityVObject = True
                    End If
                End If
            End If
            If Not VectBitmapMaskStyle Is Nothing Then
            End If

            If Not VObjEffects Is Nothing Then
                ' Effects make the object complex if they report high complexity themselves. They
                ' also do when l_TempLong is positive and the area exceeds 360000 pixels
                ' (600x600); for example, 700x600 = 420000 qualifies.
                If VObjEffects.HighComplexityVObjEffects(l_TempLong) = True Or (l_TempLong > 0 And (bmScreenWidth * bmScreenHeight) > 360000) Then
                    HighComplexityVObject = True
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' The getter swaps sides by mouse button. When AutoStyleByMouseButton is 1 it returns the left
    ''' field; otherwise it returns the right field. The setter always writes the left field, so
    ''' with button 2 a value set here is read back from AutoStyleRightColor.
    ''' </summary>
    Public Property AutoStyleLeftColor() As System.Drawing.Color
        Get
            If AutoStyleByMouseButton = 1 Then
                Return l_AutoStyleLeftColor
            Else
                Return l_AutoStyleRightColor
            End If

        End Get
        Set(value As System.Drawing.Color)
            l_AutoStyleLeftColor = value
        End Set
    End Property

    ''' <summary>
    ''' This mirrors AutoStyleLeftColor: when the button is not 1 it returns the left field, and its
    ''' setter always writes the right field.
    ''' </summary>
    Public Property AutoStyleRightColor() As System.Drawing.Color
        Get
            If AutoStyleByMouseButton = 1 Then
                Return l_AutoStyleRightColor
            Else
                Return l_AutoStyleLeftColor
            End If
        End Get
        Set(value As System.Drawing.Color)
            l_AutoStyleRightColor = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the inner picture and mask only on a vectorial bitmap with an existing inner
    ''' object, and always uses WM_Clamp. Unlike CreateVecBitmap, it does not refresh Width, Height,
    ''' FillStyle or VectBitmapMaskStyle afterwards.
    ''' </summary>
    Public Sub VObjBitmap_SetBitmapAndMask(Optional ByVal Pic_Hdc As System.Drawing.Bitmap = Nothing, Optional ByVal Mask_Hdc As System.Drawing.Bitmap = Nothing, Optional ByVal xSrc As Long = 0, Optional ByVal ySrc As Long = 0, Optional ByVal WiSrc As Long = 0, Optional ByVal HeSrc As Long = 0)
        If ObjectType = SelectionObjectType.type_VectorialBitmap Then
            If Not vVecBitmap Is Nothing Then
                vVecBitmap.SetBitmapAndMask(Pic_Hdc, Mask_Hdc, xSrc, ySrc, WiSrc, HeSrc, StyleWarpMode.WM_Clamp)
            End If
        End If
    End Sub
    Public Sub VObjBitmap_SetBitmap(Optional ByVal Pic_Hdc As System.Drawing.Bitmap = Nothing, Optional ByVal xSrc As Long = 0, Optional ByVal ySrc As Long = 0, Optional ByVal WiSrc As Long = 0, Optional ByVal HeSrc As Long = 0)
        If ObjectType = SelectionObjectType.type_VectorialBitmap Then
            If Not vVecBitmap Is Nothing Then
                ' Nothing is cast to Bitmap so the call resolves to the Bitmap/Bitmap overload of
                ' SetBitmapAndMask rather than one taking Cls2010Styles.
                vVecBitmap.SetBitmapAndMask(Pic_Hdc, DirectCast(Nothing, System.Drawing.Bitmap), xSrc, ySrc, WiSrc, HeSrc, StyleWarpMode.WM_Clamp)
            End If
        End If
    End Sub
    Public Sub VObjBitmap_SetMask(Optional ByVal Mask_Hdc As System.Drawing.Bitmap = Nothing, Optional ByVal xSrc As Long = 0, Optional ByVal ySrc As Long = 0, Optional ByVal WiSrc As Long = 0, Optional ByVal HeSrc As Long = 0)
        If ObjectType = SelectionObjectType.type_VectorialBitmap Then
            If Not vVecBitmap Is Nothing Then
                ' The mask-only variant passes a typed Nothing for the picture, for the same
                ' overload reason.
                vVecBitmap.SetBitmapAndMask(DirectCast(Nothing, System.Drawing.Bitmap), Mask_Hdc, xSrc, ySrc, WiSrc, HeSrc, StyleWarpMode.WM_Clamp)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hands out the hDib_PicBfr reference itself, so the caller and this object share the same
    ''' Bitmap instance.
    ''' </summary>
    Public Sub Get_PicBfr_Pointer(ByRef p_Surface As System.Drawing.Bitmap)
        p_Surface = hDib_PicBfr
    End Sub
    Public Sub Get_MskBfr_Pointer(ByRef p_Surface As System.Drawing.Bitmap)
        p_Surface = hDIB_PicMsk
    End Sub

    ''' <summary>
    ''' Rotates the object around the point (l_XAxis, l_YAxis). Angle grows by l_AngDeg, and the
    ''' centre is moved around the axis by passing 360 - l_AngDeg to RotateSinglePointDBL; for
    ''' example, a 90 degree turn passes 270.
    ''' </summary>
    Public Sub RotateObjectOnCustomAxis(ByVal l_XAxis As Double, ByVal l_YAxis As Double, ByVal l_AngDeg As Double)

        'This sub will alter the vObj angle and x,y center to correspond with a custopm specified rotation axis
        Dim l_XTmp As Double
        Dim l_YTmp As Double
        Dim l_NewXTmp As Double
        Dim l_NewYTmp As Double

        ' The centre is copied into locals, and the rotated result comes back in separate outputs,
        ' which are written to xCenter and yCenter only at the end.
        l_XTmp = xCenter
        l_YTmp = yCenter
        Angle = Angle + l_AngDeg
        RotateSinglePointDBL( _
            l_XAxis, l_YAxis, _
            l_XTmp, l_YTmp, _
            360 - l_AngDeg, _
            l_NewXTmp, l_NewYTmp, _
            0, True _
        )
        xCenter = l_NewXTmp
        yCenter = l_NewYTmp

    End Sub

    ''' <summary>
    ''' The getter answers only for shapes and otherwise returns Nothing. The setter writes vShape
    ''' without a type check, so vShape must exist.
    ''' </summary>
    Public Property ShapeHQGdiPPathStr() As String
        Get
            If ObjectType = SelectionObjectType.type_Shape Then
                Return vShape.ShapeHQGdiPPathStr
            End If
        End Get
        Set(value As String)
            vShape.ShapeHQGdiPPathStr = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the last rendered absolute path string for shapes only; other types get Nothing.
    ''' </summary>
    Public Function ShapeLastRenderedAbsoluteHQGdiPPathStr() As String
        If ObjectType = SelectionObjectType.type_Shape Then
            Return vShape.ShapeLastRenderedAbsoluteHQGdiPPathStr
        End If
    End Function

    ''' <summary>
    ''' Writes this object's image or images under "&lt;page dir&gt;\Images\&lt;page name&gt;" and
    ''' returns its HTML fragment in Out_HtmlString, overwriting that string. It appends preload
    ''' JavaScript to StrHTMLMainHeadScript. The result is True only when the main PNG is saved.
    ''' </summary>
    Public Function ExportVObjToHTML(ByVal In_HTMLPagePath As String, _
                                     ByRef Out_HtmlString As String, _
                                     ByRef StrHTMLMainHeadScript As String _
                                     ) As Boolean

        Dim BufferPicFPath As String
        Dim TempHTML_MouseDownAbsPath As String, TempHTML_MouseOverAbsPath As String
        Dim Temp1VObj As Cls2010VectorialObject, Temp2VObj As Cls2010VectorialObject
        Dim IsMouseOver As Boolean, IsMouseDown As Boolean
        Dim l_javaImgPicStr As String

        'Image Transition Related Variables
        Dim STempHtmlScript As String

        'Width and Height including Mouse Over and Down buffer effect 
        Dim ScreenBmpW As Long, ScreenBmpH As Long

        'Absolute Top and Left Coordinates
        Dim AbsoluteL As Long, AbsoluteT As Long

        'VObj final Width and Height
        Dim FinW As Long, FInH As Long

        'Start with a blank string
        STempHtmlScript = ""

        Dim TempStr1 As String, TempStr2 As String, TempStr3 As String, TempStr4 As String

        'Create a blank relpath
        l_javaImgPicStr = ""

        'Get Destination File Directory
        TempStr1 = GetFileDir(In_HTMLPagePath)

        'Get Destination File Name
        TempStr2 = GetFileName(In_HTMLPagePath)

        If Me.Angle = 0 Then
            Select Case ObjectType
                Case SelectionObjectType.type_Line
                Case SelectionObjectType.type_Shape
                Case SelectionObjectType.type_RegularText
                Case SelectionObjectType.type_TextOverPath
                Case SelectionObjectType.type_LayerBitmap
                Case SelectionObjectType.type_VectorialBitmap
            End Select
        End If

        'Create image buffer directory if it does not exist
        TempStr3 = TempStr1 & "\Images"
        ' Collapsing doubled backslashes would also shorten a UNC prefix, so one backslash is put
        ' back when the directory starts with "\\". For example, "\\srv\share\Images" becomes
        ' "\srv\share\Images" and then "\\srv\share\Images" again.
        TempStr3 = If(Left(TempStr1, 2) = "\\", "\", "") & Replace(TempStr3, "\\", "\")
        ' Dir returns "" when the folder is missing. MkDir makes one level at a time, so Images
        ' must be created before the page-named subfolder inside it.
        If Dir(TempStr3, FileAttribute.Directory) = "" Then
            MkDir(TempStr3)
        End If

        TempStr3 = TempStr3 & "\" & TempStr2
        If Dir(TempStr3, FileAttribute.Directory) = "" Then
            MkDir(TempStr3)
        End If


        ' The three image names differ only by suffix: no suffix for the normal image, then
        ' _MouseDown and _MouseOver.
        BufferPicFPath = TempStr3 & "\" & TempStr2 & "_" & Me.ObjectName & "_" & Me.ObjectKEY & ".png"
        TempHTML_MouseDownAbsPath = TempStr3 & "\" & TempStr2 & "_" & Me.ObjectName & "_" & Me.ObjectKEY & "_MouseDown.png"
        TempHTML_MouseOverAbsPath = TempStr3 & "\" & TempStr2 & "_" & Me.ObjectName & "_" & Me.ObjectKEY & "_MouseOver.png"

        'Now calculate total with of including possible of Effect
        ScreenBmpW = Me.bmScreenWidth
        ' Output size starts at the on-screen size and only grows below to fit larger state
        ' renders.
        ScreenBmpH = Me.bmScreenHeight

        If Me.HTML_Action_OnMouseDown = HTML_SCRIPT_Action.Effects_ScriptAction Then
            ' A full clone is rendered in the mouse-down state with its effects chain, and the
            ' output grows to the larger of each dimension. For example, a 100x40 object whose
            ' mouse-down buffer is 120x60 is exported at 120x60.
            Temp1VObj = New Cls2010VectorialObject(False)
            Me.CloneTo(Temp1VObj, True, True, True, True)
            Temp1VObj.RenderObjectToInnerBuffers( _
                RenderMode:=VObj_RenderState.VObj_RenderMouseDown, RenderEffectsChain:=True _
            )
            If Temp1VObj.PicBfr_Width > ScreenBmpW Then
                ScreenBmpW = Temp1VObj.PicBfr_Width
            End If
            If Temp1VObj.PicBfr_Height > ScreenBmpH Then
                ScreenBmpH = Temp1VObj.PicBfr_Height
            End If
        End If
        If Me.HTML_Action_OnMouseOver = HTML_SCRIPT_Action.Effects_ScriptAction Then
            ' The same is done for the mouse-over state, in a second clone, so both states are
            ' measured before any image is saved.
            Temp2VObj = New Cls2010VectorialObject(False)
            Me.CloneTo(Temp2VObj, True, True, True, True)
            Temp2VObj.RenderObjectToInnerBuffers( _
                RenderMode:=VObj_RenderState.VObj_RenderMouseOver, RenderEffectsChain:=True _
            )
            If Temp2VObj.PicBfr_Width > ScreenBmpW Then
                ScreenBmpW = Temp2VObj.PicBfr_Width
            End If
            If Temp2VObj.PicBfr_Height > ScreenBmpH Then
                ScreenBmpH = Temp2VObj.PicBfr_Height
            End If
        End If

        ' The normal image is saved at the enlarged size too, so all state images share dimensions
        ' and swapping src does not resize or shift the picture.
        If SaveVObjViewToPNG(BufferPicFPath, ScreenBmpW, ScreenBmpH) = True Then


            ' Hyphens are not valid in JavaScript identifiers, so they become underscores before
            ' the key is used in Pic_<key> variable names and in the image NAME.
            TempStr4 = Replace(Me.ObjectKEY, "-", "_")

            l_javaImgPicStr = l_javaImgPicStr & vbCrLf & "Pic_" & TempStr4 & "=new Image()" & vbCrLf
            l_javaImgPicStr = l_javaImgPicStr & "Pic_" & TempStr4 & ".src=" & Chr(34) & GetRelativePath(BufferPicFPath, TempStr1, True) & Chr(34) & vbCrLf

            ' The DIV moves left and up by half of the growth so the larger image stays centred on
            ' the object. For example, left 50, width 100 and FinW 121 give 50 - 10.5, which CLng
            ' rounds to even, giving 40.
            FinW = ScreenBmpW
            FInH = ScreenBmpH

            'Calculate absolute x and y coordinates
            AbsoluteL = CLng(bmScreenLeft - ((FinW - (bmScreenWidth)) / 2))
            AbsoluteT = CLng(bmScreenTop - ((FInH - (bmScreenHeight)) / 2))

            Out_HtmlString = "<!--" & Me.ObjectName & "(" & Me.ObjectKEY & ") -->" & vbCrLf
            Out_HtmlString = Out_HtmlString & "<DIV STYLE=" & Chr(34) & "position:absolute; left:" & AbsoluteL & "; top:" & AbsoluteT & Chr(34) & ">" & vbCrLf

            ' The mouse-down clone is disposed right after its PNG is written. IsMouseDown is set
            ' even when that save fails.
            If Me.HTML_Action_OnMouseDown = HTML_SCRIPT_Action.Effects_ScriptAction Then
                'Save Mouse Down PNG Image
                If Temp1VObj.SaveVObjViewToPNG(TempHTML_MouseDownAbsPath, ScreenBmpW, ScreenBmpH) = True Then
                    l_javaImgPicStr = l_javaImgPicStr & vbCrLf & "Pic_MouseDown_" & TempStr4 & "=new Image()" & vbCrLf
                    l_javaImgPicStr = l_javaImgPicStr & "Pic_MouseDown_" & TempStr4 & ".src=" & Chr(34) & GetRelativePath(TempHTML_MouseDownAbsPath, TempStr1, True) & Chr(34) & vbCrLf
                    STempHtmlScript = STempHtmlScript & " onmousedown=" & Chr(34) & "javascript:document['" & TempStr4 & "'].src=Pic_MouseDown_" & TempStr4 & ".src" & Chr(34) & " "
                End If
                Temp1VObj.Dispose()
                Temp1VObj = Nothing
                IsMouseDown = True
            End If

            ' Same pattern for mouse-over: save the image, add the preload and handler, dispose
            ' the clone, and note that mouse-over exists.
            If Me.HTML_Action_OnMouseOver = HTML_SCRIPT_Action.Effects_ScriptAction Then
                If Temp2VObj.SaveVObjViewToPNG(TempHTML_MouseOverAbsPath, ScreenBmpW, ScreenBmpH) = True Then
                    l_javaImgPicStr = l_javaImgPicStr & vbCrLf & "Pic_MouseOver_" & TempStr4 & "=new Image()" & vbCrLf
                    l_javaImgPicStr = l_javaImgPicStr & "Pic_MouseOver_" & TempStr4 & ".src=" & Chr(34) & GetRelativePath(TempHTML_MouseOverAbsPath, TempStr1, True) & Chr(34) & vbCrLf
                    STempHtmlScript = STempHtmlScript & " onmouseover=" & Chr(34) & "javascript:document['" & TempStr4 & "'].src=Pic_MouseOver_" & TempStr4 & ".src" & Chr(34) & " "
                End If
                Temp2VObj.Dispose()
                Temp2VObj = Nothing
                IsMouseOver = True
            End If

            ' onmouseout, which restores the normal picture, is added only when a mouse-over image
            ' exists.
            If IsMouseOver = True Then
                STempHtmlScript = STempHtmlScript & " onmouseout=" & Chr(34) & "javascript:document['" & TempStr4 & "'].src=Pic_" & TempStr4 & ".src" & Chr(34) & " "
            End If

            ' onmouseup is added only without a link. It returns to the mouse-over picture when
            ' there is one, and otherwise to the normal picture.
            If IsMouseDown = True And Me.HTML_Attr_LinkToURL = "" Then
                STempHtmlScript = STempHtmlScript & " onmouseup=" & Chr(34) & "javascript:document['" & TempStr4 & "'].src=" & If(IsMouseOver, "Pic_MouseOver_", "Pic_") & TempStr4 & ".src" & Chr(34) & " "
            End If

            ' With a link, the collected handlers go on the <A> tag; without one, they are
            ' appended to the IMG tag instead.
            If Me.HTML_Attr_LinkToURL <> "" Then
                Out_HtmlString = Out_HtmlString & vbTab & "<A HREF=" & Chr(34) & Me.HTML_Attr_LinkToURL & Chr(34) & STempHtmlScript & ">" & vbCrLf
            End If

            ' NAME is the underscored key, which is what the handlers look up with
            ' document['key'].
            Out_HtmlString = Out_HtmlString & vbTab & "<IMG SRC=" & Chr(34) & GetRelativePath(BufferPicFPath, TempStr1, True) & Chr(34) & " NAME=" & Chr(34) & TempStr4 & Chr(34) & " "

            If Me.HTML_Attr_ID <> "" Then
                Out_HtmlString = Out_HtmlString & " ID=" & Chr(34) & Me.HTML_Attr_ID & Chr(34) & " "
            End If

            Out_HtmlString = Out_HtmlString & " Width=" & Chr(34) & ScreenBmpW & Chr(34) & " height=" & Chr(34) & ScreenBmpH & Chr(34) & " ALT=" & Chr(34) & Me.HTML_Attr_ALT & Chr(34) & " CLASS=" & Chr(34) & Me.HTML_Attr_Class & Chr(34) & " STYLE=" & Chr(34) & Me.HTML_Attr_Style & Chr(34) & " Border=" & Chr(34) & "0" & Chr(34) & " "
            ' Extra attributes are appended as given, with no quoting added.
            Out_HtmlString = Out_HtmlString & Me.HTML_Attr_OtherObjAttrs

            ' With a link, the IMG tag is closed and then the anchor; without one, the handlers
            ' are placed inside the IMG tag before it closes.
            If Me.HTML_Attr_LinkToURL <> "" Then
                Out_HtmlString = Out_HtmlString & ">" & vbCrLf
                Out_HtmlString = Out_HtmlString & vbTab & "</A>" & vbCrLf
            Else
                Out_HtmlString = Out_HtmlString & STempHtmlScript & " >" & vbCrLf
            End If

            Out_HtmlString = Out_HtmlString & "</DIV>"

            ' Each object adds its own commented preload block to the shared head script, so
            ' several objects can be exported into one page.
            If l_javaImgPicStr <> "" Then
                StrHTMLMainHeadScript = StrHTMLMainHeadScript & "// Preload " & Me.ObjectName & "(" & ObjectKEY & ") Images" & vbCrLf & l_javaImgPicStr & vbCrLf
            End If

            ExportVObjToHTML = True

        End If

        ' This covers the case where the main PNG save failed, leaving the clones undisposed
        ' because the branches above never ran.
        If Not Temp1VObj Is Nothing Then Temp1VObj.Dispose()
        If Not Temp2VObj Is Nothing Then Temp2VObj.Dispose()

    End Function

    Public Function SaveVObjViewToPNG(ByVal OutputPNGFilePath As String, Optional ByVal CropW As Long = 0, Optional ByVal CropH As Long = 0) As Boolean

    End Function

    '   *** 1 *** -------------- EFFECTS CHAIN
    Private Sub VObjEffects_UpdateRelatedCtlObjEffectsPanel()
        ' Re-raises as this object's own VObjUpdateRelatedCtlObjEffectsPanel event.
        RaiseEvent VObjUpdateRelatedCtlObjEffectsPanel()
    End Sub

    ''' <summary>
    ''' Makes sure a destination exists: when Nothing is passed, a new Cls2010VectorialObject(False)
    ''' is created, and because the parameter is ByRef, the caller receives it.
    ''' </summary>
    Public Sub CloneHTMLRenderAttributesTo( _
        ByRef DesVectObj As Cls2010VectorialObject _
    )
        If DesVectObj Is Nothing Then
            DesVectObj = New Cls2010VectorialObject(False)
        End If

    End Sub

    ''' <summary>
    ''' Reads PicBfr directly, so the buffer must exist, for example after
    ''' RenderObjectToInnerBuffers has run.
    ''' </summary>
    Public ReadOnly Property PicBfr_Width() As Long
        Get
            PicBfr_Width = PicBfr.Width
        End Get
    End Property
    Public ReadOnly Property PicBfr_Height() As Long
        Get
            PicBfr_Height = PicBfr.Height
        End Get
    End Property

    Public Sub AttachCaptionVObj(Optional ByVal RunOverOldIfExist As Boolean = False)

    End Sub
    ''' <summary>
    ''' Only drops the reference to the caption object; nothing else is reset.
    ''' </summary>
    Public Sub DettachCaptionVObj()
        CaptionAttachedVObj = Nothing
    End Sub

    ''' <summary>
    ''' Both accessors call AttachCaptionVObj first and then use CaptionAttachedVObj, so they depend
    ''' on that field being set.
    ''' </summary>
    Public Property CaptionRTF() As String
        Get
            Call AttachCaptionVObj()
            CaptionRTF = CaptionAttachedVObj.RtfText
        End Get
        Set(value As String)
            Call AttachCaptionVObj()
            CaptionAttachedVObj.RtfText = value
        End Set
    End Property

    ''' <summary>
    ''' Copies pStyle into the caption's fill style; pStyle must not be Nothing.
    ''' </summary>
    Public Sub SetCaptionStyle(ByRef pStyle As Cls2010Styles)
        Call AttachCaptionVObj()
        pStyle.CloneStyleTo( _
            CaptionAttachedVObj.FillStyle _
        )
    End Sub

    ''' <summary>
    ''' Sets the caption's x1 and y1 after the same attach step.
    ''' </summary>
    Public Sub SetCaptionX1Y1(ByVal x1 As Long, ByVal y1 As Long)
        Call AttachCaptionVObj()
        CaptionAttachedVObj.x1 = x1
        CaptionAttachedVObj.y1 = y1
    End Sub
    Public ReadOnly Property PicBufferPushed() As Boolean
        Get
            PicBufferPushed = l_PicBufferPushed
        End Get
    End Property
    Public ReadOnly Property MskBufferPushed() As Boolean
        Get
            MskBufferPushed = l_MskBufferPushed
        End Get
    End Property

    ''' <summary>
    ''' Decides whether output should be kept in a buffer. The result defaults to True, so a
    ''' Buffered value not listed below still buffers. Auto_Buffer defers to HighComplexityVObject.
    ''' </summary>
    Private Function SaveOutputToBuffer() As Boolean
        SaveOutputToBuffer = True
        Select Case Buffered
            Case vObjBufferConsts.Never_Buufer
                SaveOutputToBuffer = False
            Case vObjBufferConsts.Always_Buffer
                SaveOutputToBuffer = True
            Case vObjBufferConsts.Auto_Buffer
                If HighComplexityVObject() = True Then
                    SaveOutputToBuffer = True
                Else
                    SaveOutputToBuffer = False
                End If
        End Select
    End Function
    ' /////////////////////////////////////////////////////////////////////////
    ' PUBLIC PROPERTIES AND SUBS
    Public ReadOnly Property BuffersAvailable() As Boolean
        Get
            Return l_BuffersAvailable
        End Get
    End Property
    ''' <summary>
    ''' Stores only the group's ID. A value of 0 means "no group", which is what
    ''' ReleaseObjectFromGroup sets.
    ''' </summary>
    Public Sub AddObjectToGroup(ByRef ClsGroupVObj As ClsGroupVObj)
        l_RelatedGroupClassID = ClsGroupVObj.GroupClassID
    End Sub
    Public Sub ReleaseObjectFromGroup()
        l_RelatedGroupClassID = 0
    End Sub
    Public ReadOnly Property RelatedGroupClassID() As Long
        Get
            Return l_RelatedGroupClassID
        End Get
    End Property

    ' ********************************************************************
    '   CURVE METHODS AND PROPERTIES
    ' ********************************************************************
    Public Property ActiveCurvePointIndex() As Long
        Get
            ' Every curve member checks for a curve object with a vCurve. When the check fails,
            ' getters return the type default, such as 0, Nothing or an empty PointF, and setters
            ' do nothing.
            If ObjectType = SelectionObjectType.type_VectorialCurve And Not vCurve Is Nothing Then
                ActiveCurvePointIndex = vCurve.ActiveCurvePointIndex
            End If
        End Get
        Set(Value As Long)
            If ObjectType = SelectionObjectType.type_VectorialCurve And Not vCurve Is Nothing Then
                vCurve.ActiveCurvePointIndex = Value
            End If
        End Set
    End Property
    Public Sub ResetCurveActivePoint()
        If ObjectType = SelectionObjectType.type_VectorialCurve And Not vCurve Is Nothing Then
            Call vCurve.ResetCurveActivePoint
        End If
    End Sub
    Public ReadOnly Property CurvePointFRealValues() As System.Drawing.PointF()
        Get
            If ObjectType = SelectionObjectType.type_VectorialCurve And Not vCurve Is Nothing Then
                CurvePointFRealValues = vCurve.CurvePointsRealValues
            End If
        End Get
    End Property

    Public Function GetCurvePointRealValue(ByVal PointIndex As Long) As System.Drawing.PointF
        If ObjectType = SelectionObjectType.type_VectorialCurve And Not vCurve Is Nothing Then
            GetCurvePointRealValue = vCurve.GetCurvePointRealValue(PointIndex)
        End If
    End Function

    ''' <summary>
    ''' Forwards the new point value to vCurve when this is a curve.
    ''' </summary>
    Public Function SetCurvePointRealValue(ByVal PointIndex As Long, ByVal PointRealValue As System.Drawing.PointF) As System.Drawing.PointF
        If ObjectType = SelectionObjectType.type_VectorialCurve And Not vCurve Is Nothing Then
            Call vCurve.SetCurvePointRealValue(PointIndex, PointRealValue)
        End If
    End Function

    Public Property CurveTensValue() As Single
        Get
            If ObjectType = SelectionObjectType.type_VectorialCurve And Not vCurve Is Nothing Then
                Return vCurve.TensValue
            End If
        End Get
        Set(value As Single)
            If ObjectType = SelectionObjectType.type_VectorialCurve And Not vCurve Is Nothing Then
                vCurve.TensValue = value
            End If
        End Set
    End Property

    Public Property CurveObjPointsString() As String
        Get
            If ObjectType = SelectionObjectType.type_VectorialCurve And Not vCurve Is Nothing Then
                Return vCurve.CurvePointsString
            End If
        End Get
        Set(value As String)
            If ObjectType = SelectionObjectType.type_VectorialCurve And Not vCurve Is Nothing Then
                ' Blank or whitespace-only strings are ignored, so the existing points are kept.
                If Trim(value) <> "" Then
                    vCurve.CurvePointsString = value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getter checks only that vCurve exists, not the type. The setter has no check at all, so
    ''' vCurve must exist.
    ''' </summary>
    Public Property CurvePointsCount() As Integer
        Get
            If Not vCurve Is Nothing Then
                CurvePointsCount = vCurve.CurvePointsCount
            End If
        End Get
        Set(value As Integer)
            vCurve.CurvePointsCount = value
        End Set
    End Property
    Public Sub DeleteCurveActivePoint()
        If Not vCurve Is Nothing Then
            Call vCurve.DeleteCurveActivePoint
        End If
    End Sub
    ''' <summary>
    ''' The index is passed to DeleteControlPoint unchanged; its range is not checked here.
    ''' </summary>
    Public Sub DeleteCurvePoint(ByVal l_ControlPointIndex As Integer)
        If Not vCurve Is Nothing Then
            Call vCurve.DeleteControlPoint(l_ControlPointIndex)
        End If
    End Sub
    Public Sub GotFucos()
        l_ObjectIsInFocusAndActive = True
    End Sub
    ''' <summary>
    ''' Losing focus also clears the active curve point, so a later focus starts with no point
    ''' active.
    ''' </summary>
    Public Sub LostFucos()
        l_ObjectIsInFocusAndActive = False
        Call ResetCurveActivePoint()
    End Sub
    Public Property Selected() As Boolean
        Get
            Return l_Obj_Selected
        End Get
        Set(value As Boolean)
            ' Work happens only on a real change; deselecting also clears the active curve point.
            If l_Obj_Selected <> value Then
                l_Obj_Selected = value
                If Not l_Obj_Selected Then
                    Call ResetCurveActivePoint()
                End If
            End If
        End Set
    End Property
    Public ReadOnly Property ObjectIsInFocusAndActive() As Boolean
        Get
            Return l_ObjectIsInFocusAndActive
        End Get

    End Property
    ' ********************************************************************
    '   END CURVE METHODS AND PROPERTIES
    ' ********************************************************************
    Public Property l_ObjectNeedRasterizeBeforeRasterChange() As Boolean
        Get
            Return m_ObjectNeedRasterizeBeforeRasterChange
        End Get
        Set(ByVal Value As Boolean)
            If ObjectType = SelectionObjectType.type_VectorialBitmap Then
                m_ObjectNeedRasterizeBeforeRasterChange = Value
            Else
                m_ObjectNeedRasterizeBeforeRasterChange = Value
            End If
        End Set
    End Property

End Class
