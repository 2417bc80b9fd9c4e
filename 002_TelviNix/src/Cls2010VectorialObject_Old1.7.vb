' Keeps the per-object display state of a vector drawing object: how its render output is
' buffered, how its bitmap and mask are replaced, its auto-style colors, an attached caption
' object, its group link, and export of the object as an HTML fragment with PNG images.
' HighComplexityVObject weighs rotation, size, styles and effects against
' VObjMemoryManage.ModeAutoBeffering_Level, and SaveOutputToBuffer uses that verdict when Buffered
' is Auto_Buffer. ExportVObjToHTML renders cloned copies for the hover and press images, writes
' PNGs through SaveVObjViewToPNG, and appends preload script to a head string the caller shares
' across objects. The caption accessors all call AttachCaptionVObj first, so the caption object
' exists before it is touched.
Partial Public Class Cls2010VectorialObject_Old1
    '*VHF.D

    Public Delegate Sub VObjUpdateRelatedCtlObjEffectsPanelEventHandler()





    'Buffers stuff

    Public Enum HTML_SCRIPT_Action
        ''' <summary>
        ''' ExportVObjToHTML only acts on Effects_ScriptAction; with the other values no extra image
        ''' or mouse handler is written for that event.
        ''' </summary>
        No_ScriptAction = 0
        Effects_ScriptAction = 1
        Custom_ScriptCommand = 2
    End Enum



    '*VHF.F
    '*GET.D

    Public Enum VObj_BlendMode
        VObj_Blend_Normal = 0
        VObj_Blend_Darker = 1
        VObj_Blend_Lighter = 2
        VObj_Blend_Multiply = 3
        VObj_Blend_Add = 4
        VObj_Blend_Subtract = 5
        VObj_Blend_Highlight = 6
        VObj_Blend_Shadow = 7
        VObj_Blend_Midtone = 8
        VObj_Blend_Compare = 9
        VObj_Blend_DeCompare = 10
        VObj_Blend_And = 11
        VObj_Blend_Or = 12
        VObj_Blend_Xor = 13
        VObj_Blend_NegativeLighter = 14
        VObj_Blend_NegativeDarker = 15
        ''' <summary>
        ''' These three modes sit apart from the 0 to 15 run of ordinary blend modes.
        ''' </summary>
        VObj_Blend_BGReplaceBrighter = 700
        VObj_Blend_BGReplaceDarker = 701
        VObj_Blend_BGReplaceGreenScreenMode = 702
    End Enum

    Public Enum VObj_RotateMode
        VObj_RotateMode_VObjChildClassRotate = 0
        VObj_RotateMode_VObjClassRotate = 1
    End Enum

    Public Enum vObjBufferConsts
        Never_Buufer = 0   ', Never buffer (slow)
        Always_Buffer = 1   ', Always buffer (fast)
        Auto_Buffer = 2
    End Enum

    Public Enum vObjBufferMemoryConsts
        Memory_Windows = 0
        Memory_Disk = 1
    End Enum

    ''' <summary>
    ''' Decides whether the object is costly enough to buffer when Buffered is Auto_Buffer; a higher
    ''' ModeAutoBeffering_Level raises the pixel threshold and, from 8 up, drops the rotation, style
    ''' and effects checks.
    ''' </summary>
    Public Function HighComplexityVObject() As Boolean
        HighComplexityVObject = False
        Dim tmpHasEffects As Long
        ' Any rotation that is not a whole turn counts as complex below level 8; 360 or 720
        ' degrees gives Mod 0 and passes.
        If Me.Angle Mod 360 <> 0 AndAlso VObjMemoryManage.ModeAutoBeffering_Level < 8 Then
            HighComplexityVObject = True
        ElseIf Me.bmScreenWidth * bmScreenHeight > CLng(250000 + (500 * VObjMemoryManage.ModeAutoBeffering_Level) ^ 2) Then
            HighComplexityVObject = True
        Else
            If VObjMemoryManage.ModeAutoBeffering_Level < 8 Then
                If FillStyle IsNot Nothing Then
                    ' A complex fill matters for every object type except vectorial bitmaps.
                    If FillStyle.HighComplexityStyle And Me.ObjectType <> SelectionObjectType.type_VectorialBitmap Then HighComplexityVObject = True
                End If
                If ShapeOutlineStyle IsNot Nothing Then
                    ' A complex outline style only counts for shapes that actually draw their
                    ' outline.
                    If ShapeOutlineStyle.HighComplexityStyle And Me.ObjectType = SelectionObjectType.type_Shape And (Me.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_FilledAndOutlined Or Me.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_OutLined) Then HighComplexityVObject = True
                End If

                If Me.VObjEffects IsNot Nothing Then
                    ' tmpHasEffects is read after the call; any effect on an area over 360000
                    ' pixels (600 by 600) counts as complex even if the effects themselves are
                    ' not.
                    If Me.VObjEffects.HighComplexityVObjEffects(tmpHasEffects) Or (tmpHasEffects > 0 And (Me.bmScreenWidth * Me.bmScreenHeight) > (600 * 600)) Then HighComplexityVObject = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' The getter swaps the two stored colors unless AutoStyleByMouseButton is 1, while the setter
    ''' always writes the left field, so a value set here can come back from AutoStyleRightColor
    ''' instead.
    ''' </summary>
    Public Property AutoStyleLeftColor() As Color
        Get
            If AutoStyleByMouseButton = 1 Then
                AutoStyleLeftColor = l_AutoStyleLeftColor
            Else
                AutoStyleLeftColor = l_AutoStyleRightColor
            End If
        End Get
        Set(ByVal vNewValue As Color)

            l_AutoStyleLeftColor = vNewValue

        End Set

    End Property


    Public Property AutoStyleRightColor() As Color
        Get
            If AutoStyleByMouseButton = 1 Then
                AutoStyleRightColor = l_AutoStyleRightColor
            Else
                AutoStyleRightColor = l_AutoStyleLeftColor
            End If

        End Get
        Set(ByVal vNewValue As Color)
            l_AutoStyleRightColor = vNewValue
        End Set

    End Property

    ''' <summary>
    ''' Does nothing unless the object is a vectorial bitmap with vVecBitmap present; the source
    ''' rectangle is passed through with clamp wrapping.
    ''' </summary>
    Public Sub VObjBitmap_SetBitmapAndMask(Optional ByVal Pic_Hdc As Bitmap = Nothing, Optional ByVal Mask_Hdc As Bitmap = Nothing, Optional ByVal xSrc As Long = 0, Optional ByVal ySrc As Long = 0, Optional ByVal WiSrc As Long = 0, Optional ByVal HeSrc As Long = 0)

        If Me.ObjectType <> SelectionObjectType.type_VectorialBitmap Then Exit Sub
        If vVecBitmap Is Nothing Then Exit Sub

        vVecBitmap.SetBitmapAndMask(Pic_Hdc, Mask_Hdc, xSrc, ySrc, WiSrc, HeSrc, StyleWarpMode.WM_Clamp)
    End Sub

    Public Sub VObjBitmap_SetBitmap(Optional ByVal Pic_Hdc As Bitmap = Nothing, Optional ByVal xSrc As Long = 0, Optional ByVal ySrc As Long = 0, Optional ByVal WiSrc As Long = 0, Optional ByVal HeSrc As Long = 0)

        If Me.ObjectType <> SelectionObjectType.type_VectorialBitmap Then Exit Sub
        If vVecBitmap Is Nothing Then Exit Sub

        ' Passes Nothing for the mask so only the picture part is supplied.
        vVecBitmap.SetBitmapAndMask(Pic_Hdc, Nothing, xSrc, ySrc, WiSrc, HeSrc, StyleWarpMode.WM_Clamp)
    End Sub

    Public Sub VObjBitmap_SetMask(Optional ByVal Mask_Hdc As Bitmap = Nothing, Optional ByVal xSrc As Long = 0, Optional ByVal ySrc As Long = 0, Optional ByVal WiSrc As Long = 0, Optional ByVal HeSrc As Long = 0)

        If Me.ObjectType <> SelectionObjectType.type_VectorialBitmap Then Exit Sub
        If vVecBitmap Is Nothing Then Exit Sub

        vVecBitmap.SetBitmapAndMask(Nothing, Mask_Hdc, xSrc, ySrc, WiSrc, HeSrc, StyleWarpMode.WM_Clamp)
    End Sub


    ''' <summary>
    ''' The caller receives a reference to the buffer itself, not a copy, so drawing on or disposing
    ''' it changes this object's buffer.
    ''' </summary>
    Public Sub Get_PicBfr_Pointer(ByRef p_Surface As Bitmap)
        p_Surface = PicBfr

    End Sub
    Public Sub Get_MskBfr_Pointer(ByRef p_Surface As Bitmap)
        p_Surface = MskBfr
    End Sub

    ''' <summary>
    ''' Turns the object by l_AngDeg and moves its center around the point (l_XAxis, l_YAxis): the
    ''' angle is added to Angle, and the center becomes the point MdlMain.RotateSinglePointDBL
    ''' returns in xTP and yTP when given 360 minus the angle.
    ''' </summary>
    Public Sub RotateObjectOnCustomAxis(ByVal l_XAxis As Double, ByVal l_YAxis As Double, ByVal l_AngDeg As Double)
        Dim xCenter As Double, yCenter As Double
        xCenter = Me.xCenter
        yCenter = Me.yCenter
        Me.Angle = Me.Angle + l_AngDeg
        Dim xTP As Double, yTP As Double

        Call MdlMain.RotateSinglePointDBL(l_XAxis, l_YAxis, xCenter, yCenter, 360 - l_AngDeg, xTP, yTP, 0, True)
        Me.xCenter = xTP
        Me.yCenter = yTP
    End Sub


    Public Property ShapeHQGdiPPathStr As String
        Get
            ' For non-shape objects the getter returns Nothing.
            If Me.ObjectType = SelectionObjectType.type_Shape Then
                ShapeHQGdiPPathStr = vShape.ShapeHQGdiPPathStr
            End If

        End Get
        Set(ByVal value As String)
            vShape.ShapeHQGdiPPathStr = value
        End Set
    End Property

    Public Function ShapeLastRenderedAbsoluteHQGdiPPathStr() As String
        If Me.ObjectType = SelectionObjectType.type_Shape Then
            ShapeLastRenderedAbsoluteHQGdiPPathStr = vShape.ShapeLastRenderedAbsoluteHQGdiPPathStr
        End If

    End Function
    '*GET.F

    '*Anim.D
    '*Anim.F
    '*IO.D

    Public Function ExportVObjToHTML(ByVal In_HTMLPagePath As String, ByRef Out_HtmlString As String, ByRef StrHTMLMainHeadScript As String) As Boolean
        ' Returns True only after the base PNG is saved; on failure Out_HtmlString and
        ' StrHTMLMainHeadScript are left as they were.
        Dim tmpPngDir As String, tmpFileDir As String, tmpFileName As String, tmpSavePng As String, tmpPopPng As String, tmpMovPng As String

        Dim tmpClsVectObj As Cls2010VectorialObject, tmpMouseOverClsVectObj As Cls2010VectorialObject

        Dim HasMouseDown As Boolean, HasMouseOver As Boolean
        HasMouseDown = False
        HasMouseOver = False
        Dim tmpScriptStr As String, tmpTagJavaScriptStr As String
        tmpScriptStr = ""
        tmpTagJavaScriptStr = ""
        Dim tmpWidth As Long, tmpHeight As Long, tmpLeft As Long, tmpTop As Long

        tmpFileDir = GetFileDir(In_HTMLPagePath)
        tmpFileName = GetFileName(In_HTMLPagePath)

        If Me.Angle = 0 Then
            Select Case Me.ObjectType
                Case SelectionObjectType.type_Line
                Case SelectionObjectType.type_Shape
                Case SelectionObjectType.type_RegularText
                Case SelectionObjectType.type_TextOverPath
                Case SelectionObjectType.type_LayerBitmap
                Case SelectionObjectType.type_VectorialBitmap
            End Select
        End If

        tmpPngDir = tmpFileDir & "\Images"

        ' Collapses doubled backslashes from the second character on, so a leading double
        ' backslash survives; e.g. "C:\Site\" plus "\Images" gives "C:\Site\\Images", which
        ' becomes "C:\Site\Images".
        tmpPngDir = Left(tmpPngDir, 1) & Replace(Mid(tmpPngDir, 2), "\\", "\")
        If Dir(tmpPngDir, FileAttribute.Directory) = "" Then MkDir(tmpPngDir)
        ' Images go in Images\<page file name>\ under the page's folder, each folder created when
        ' missing.
        tmpPngDir = tmpPngDir & "\" & tmpFileName

        If Dir(tmpPngDir, FileAttribute.Directory) = "" Then MkDir(tmpPngDir)

        ' File names combine page name, ObjectName and ObjectKEY so objects on one page do not
        ' overwrite each other's images.
        tmpSavePng = tmpPngDir & "\" & tmpFileName & "_" & Me.ObjectName & "_" & Me.ObjectKEY & ".png"

        tmpPopPng = tmpPngDir & "\" & tmpFileName & "_" & Me.ObjectName & "_" & Me.ObjectKEY & "_MouseDown.png"
        tmpMovPng = tmpPngDir & "\" & tmpFileName & "_" & Me.ObjectName & "_" & Me.ObjectKEY & "_MouseOver.png"

        tmpWidth = Me.bmScreenWidth
        tmpHeight = Me.bmScreenHeight


        If Me.HTML_Action_OnMouseDown = HTML_SCRIPT_Action.Effects_ScriptAction Then

            ' The pressed look is rendered on a clone so this object's own buffers are not
            ' changed.
            tmpClsVectObj = New Cls2010VectorialObject(False)

            Call Me.CloneTo(tmpClsVectObj, True, True)

            With tmpClsVectObj
                .RenderObjectToInnerBuffers(2, True, Nothing, False, False, False)

            End With

            ' Width and height grow to the largest rendering so all images for the object share
            ' one size and can swap in place.
            If tmpClsVectObj.PicBfr_Width > tmpWidth Then tmpWidth = tmpClsVectObj.PicBfr_Width
            If tmpClsVectObj.PicBfr_Height > tmpHeight Then tmpHeight = tmpClsVectObj.PicBfr_Height

        End If

        If Me.HTML_Action_OnMouseOver = HTML_SCRIPT_Action.Effects_ScriptAction Then

            ' The hover look is rendered the same way, with 1 as the first render argument instead
            ' of 2.
            tmpMouseOverClsVectObj = New Cls2010VectorialObject(False)
            Call Me.CloneTo(tmpMouseOverClsVectObj, True, True)

            With tmpMouseOverClsVectObj
                .RenderObjectToInnerBuffers(1, True, Nothing, False, False, False)

            End With

            If tmpMouseOverClsVectObj.PicBfr_Width > tmpWidth Then tmpWidth = tmpMouseOverClsVectObj.PicBfr_Width
            If tmpMouseOverClsVectObj.PicBfr_Height > tmpHeight Then tmpHeight = tmpMouseOverClsVectObj.PicBfr_Height

        End If


        If Me.SaveVObjViewToPNG(tmpSavePng, tmpWidth, tmpHeight) Then
            Dim tmpObjKey As String
            ' Dashes become underscores so the key can be part of the JavaScript variable names
            ' Pic_<key>.
            tmpObjKey = Replace(Me.ObjectKEY, "-", "_")
            tmpTagJavaScriptStr = tmpTagJavaScriptStr & vbCrLf & "Pic_" & tmpObjKey & "=new Image()" & vbCrLf
            tmpTagJavaScriptStr = tmpTagJavaScriptStr & "Pic_" & tmpObjKey & ".src=""" & GetRelativePath(tmpSavePng, tmpFileDir, True) & """" & vbCrLf

            ' Shifts the DIV left and up by half of any growth so the larger image stays centered;
            ' e.g. left 50, width 100 grown to 120 gives 40.
            tmpLeft = Me.bmScreenLeft - (tmpWidth - Me.bmScreenWidth) / 2
            tmpTop = Me.bmScreenTop - (tmpHeight - Me.bmScreenHeight) / 2

            Out_HtmlString = "<!--" & Me.ObjectName & "(" & Me.ObjectKEY & ") -->" & vbCrLf
            Out_HtmlString = Out_HtmlString & "<DIV STYLE=""position:absolute; left:" & tmpLeft & "; top:" & tmpTop & """>" & vbCrLf

            If Me.HTML_Action_OnMouseDown = HTML_SCRIPT_Action.Effects_ScriptAction Then
                If tmpClsVectObj.SaveVObjViewToPNG(tmpPopPng, tmpWidth, tmpHeight) Then
                    tmpTagJavaScriptStr = tmpTagJavaScriptStr & vbCrLf & "Pic_MouseDown_" & tmpObjKey & "=new Image()" & vbCrLf
                    tmpTagJavaScriptStr = tmpTagJavaScriptStr & "Pic_MouseDown_" & tmpObjKey & ".src=""" & GetRelativePath(tmpPopPng, tmpFileDir, True) & """" & vbCrLf
                    tmpScriptStr = tmpScriptStr & " onmousedown=""javascript:document['" & tmpObjKey & "'].src=Pic_MouseDown_" & tmpObjKey & ".src"" "

                End If

                ' The clone is dropped once its PNG is written, whether or not the save worked.
                tmpClsVectObj = Nothing
                HasMouseDown = True
            End If
            If Me.HTML_Action_OnMouseOver = HTML_SCRIPT_Action.Effects_ScriptAction Then
                If tmpMouseOverClsVectObj.SaveVObjViewToPNG(tmpMovPng, tmpWidth, tmpHeight) Then
                    tmpTagJavaScriptStr = tmpTagJavaScriptStr & vbCrLf & "Pic_MouseOver_" & tmpObjKey & "=new Image()" & vbCrLf
                    tmpTagJavaScriptStr = tmpTagJavaScriptStr & "Pic_MouseOver_" & tmpObjKey & ".src=""" & GetRelativePath(tmpMovPng, tmpFileDir, True) & """" & vbCrLf
                    tmpScriptStr = tmpScriptStr & " onmouseover=""javascript:document['" & tmpObjKey & "'].src=Pic_MouseOver_" & tmpObjKey & ".src"" "

                End If

                tmpMouseOverClsVectObj = Nothing
                HasMouseOver = True
            End If

            'Add OnMouseOut event
            If HasMouseOver Then tmpScriptStr = tmpScriptStr & " onmouseout=""javascript:document['" & tmpObjKey & "'].src=Pic_" & tmpObjKey & ".src"" "

            ' Without a link, releasing the button restores the hover image if there is one,
            ' otherwise the base image.
            If HasMouseDown And Me.HTML_Attr_LinkToURL = "" Then
                tmpScriptStr = tmpScriptStr & " onmouseup=""javascript:document['" & tmpObjKey & "'].src=" & If(HasMouseOver, "Pic_MouseOver_", "Pic_") & tmpObjKey & ".src"" "
            End If

            ' With a link the mouse handlers go on the A tag; without one they go on the IMG tag.
            If Me.HTML_Attr_LinkToURL <> "" Then Out_HtmlString = Out_HtmlString & vbTab & "<A HREF=""" & Me.HTML_Attr_LinkToURL & """" & tmpScriptStr & ">" & vbCrLf


            Out_HtmlString = Out_HtmlString & vbTab & "<IMG SRC=""" & GetRelativePath(tmpSavePng, tmpFileDir, True) & """ NAME=""" & tmpObjKey & """ "
            If Me.HTML_Attr_ID <> "" Then Out_HtmlString = Out_HtmlString & " ID=""" & Me.HTML_Attr_ID & """ "
            Out_HtmlString = Out_HtmlString & " Width=""" & tmpWidth & """ height=""" & tmpHeight & """ ALT=""" & Me.HTML_Attr_ALT & """ CLASS=""" & Me.HTML_Attr_Class & """ STYLE=""" & Me.HTML_Attr_Style & """ Border=""0"" "
            Out_HtmlString = Out_HtmlString & Me.HTML_Attr_OtherObjAttrs


            If Me.HTML_Attr_LinkToURL <> "" Then
                Out_HtmlString = Out_HtmlString & ">" & vbCrLf
                Out_HtmlString = Out_HtmlString & vbTab & "</A>" & vbCrLf
            Else
                Out_HtmlString = Out_HtmlString & tmpScriptStr & " >" & vbCrLf
            End If

            Out_HtmlString = Out_HtmlString & "</DIV>"


            ' Preload lines are appended to the shared head script, so calling this for several
            ' objects collects all their preloads in one block.
            If tmpTagJavaScriptStr <> "" Then StrHTMLMainHeadScript = StrHTMLMainHeadScript & "// Preload " & Me.ObjectName & "(" & Me.ObjectKEY & ") Images" & vbCrLf & tmpTagJavaScriptStr & vbCrLf
            ExportVObjToHTML = True

        End If
    End Function

    Public Function SaveVObjViewToPNG(ByVal OutputPNGFilePath As String, Optional ByVal CropW As Long = 0, Optional ByVal CropH As Long = 0) As Boolean

    End Function
    '*IO.F
    '*Efects.D
    Private Sub VObjEffects_UpdateRelatedCtlObjEffectsPanel()

        ' Passes the effects notification on to listeners of this object as an event.
        RaiseEvent VObjUpdateRelatedCtlObjEffectsPanel()
        
    End Sub
    '*Efects.F

    '*Extra.D
    '*Extra.F

    '*CUSTOM.D


    Public Sub CloneHTMLRenderAttributesTo(ByRef DesVectObj As Cls2010VectorialObject)
        If DesVectObj Is Nothing Then DesVectObj = New Cls2010VectorialObject(False)

    End Sub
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

    ''' <summary>
    ''' Creates the caption only when none exists, or always when RunOverOldIfExist is True, which
    ''' throws away the old caption and its text.
    ''' </summary>
    Public Sub AttachCaptionVObj(Optional ByVal RunOverOldIfExist As Boolean = False)
        If RunOverOldIfExist Or CaptionAttachedVObj Is Nothing Then

            CaptionAttachedVObj = Nothing

            CaptionAttachedVObj = New Cls2010VectorialObject(False)
            ' The caption is never buffered.
            CaptionAttachedVObj.Buffered = Cls2010VectorialObject.vObjBufferConsts.Never_Buufer


            'Create a new object


            Call CaptionAttachedVObj.CreateVRftText(Me.Width, Me.Height, "", 1, 100, 0, 100, Nothing, 0)

            'Ensure caption X1, Y1 Are Relatives to me
            CaptionAttachedVObj.X1 = 0
            ' X1 and Y1 of zero place the caption at this object's own origin.
            CaptionAttachedVObj.Y1 = 0

        End If


    End Sub
    Public Sub DettachCaptionVObj()

        CaptionAttachedVObj = Nothing

    End Sub

    Public Property CaptionRTF As String
        Get
            ' Even reading the caption text creates a caption when none is attached.
            AttachCaptionVObj()

            CaptionRTF = CaptionAttachedVObj.RtfText

        End Get
        Set(ByVal value As String)
            AttachCaptionVObj()
            CaptionAttachedVObj.RtfText = value
        End Set
    End Property

    Public Sub SetCaptionStyle(ByRef pStyle As Cls2010Styles)
        AttachCaptionVObj()
        ' Copies the given style into the caption's fill style.
        pStyle.CloneStyleTo(Me.CaptionAttachedVObj.FillStyle)


    End Sub

    Public Sub SetCaptionX1Y1(ByVal x1 As Long, ByVal y1 As Long)
        AttachCaptionVObj()
        CaptionAttachedVObj.X1 = x1
        CaptionAttachedVObj.Y1 = y1
    End Sub


    Public ReadOnly Property BuffersPushedToDisk() As Boolean
        Get

            BuffersPushedToDisk = l_BuffersPushedToDisk


        End Get
    End Property

    ''' <summary>
    ''' Never_Buufer and Always_Buffer force the answer; Auto_Buffer defers to
    ''' HighComplexityVObject; any other Buffered value keeps the initial True.
    ''' </summary>
    Private Function SaveOutputToBuffer() As Boolean
        SaveOutputToBuffer = True

        Select Case Me.Buffered


            Case vObjBufferConsts.Never_Buufer
                SaveOutputToBuffer = False


            Case vObjBufferConsts.Always_Buffer
                SaveOutputToBuffer = True


            Case vObjBufferConsts.Auto_Buffer
                If Me.HighComplexityVObject() Then
                    SaveOutputToBuffer = True
                Else
                    SaveOutputToBuffer = False
                End If


        End Select
    End Function


    Public ReadOnly Property BuffersAvailable() As Boolean
        Get
            BuffersAvailable = l_BuffersAvailable
        End Get
    End Property

    ''' <summary>
    ''' Only the group's ID is kept, not the group object; ReleaseObjectFromGroup sets it back to 0.
    ''' </summary>
    Public Sub AddObjectToGroup(ByRef ClsGroupVObj As ClsGroupVObj)
        l_RelatedGroupClassID = ClsGroupVObj.GroupClassID
    End Sub

    Public Sub ReleaseObjectFromGroup()
        l_RelatedGroupClassID = 0
    End Sub

    Public ReadOnly Property RelatedGroupClassID() As Long
        Get
            RelatedGroupClassID = l_RelatedGroupClassID


        End Get

    End Property


    '*CUSTOM.F

End Class
