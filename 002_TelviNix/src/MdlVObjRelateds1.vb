' Holds the file-type constants used in dialogs, the delimiter tokens that split serialized
' vectorial-object and effects data by format version, the angle of a hidden rotate handle, and
' module-wide counters. The splitter functions must be given the version a text was written in.
' The item tokens and the effects tokens change at different version bounds.
Imports System.Drawing.Drawing2D

Public Module MdlVObjRelateds1
    Public Const GlblVObjFileExt As String = "PObj"
    ''' <summary>
    ''' Each pattern is a FileDialog.Filter pair made of caption text, a bar, and then wildcards
    ''' separated by semicolons.
    ''' </summary>
    Public Const GlblVObjPattern As String = " Vectorial Object (*.PObj)|*.PObj;*.~!~"
    Public Const GlblMultiVObjsFileExt As String = "POjs"
    Public Const GlblMultiVObjsPattern As String = " Vectorial Objects (*.POjs)|*.POjs;*.~!~"
    Public Const GlblScriptsFileExt As String = "Pscr"
    Public Const GlblScriptsFileExtPattern As String = " PPP Scripts (*.Pscr)|*.Pscr;*.~!~"
    Public Const GlblPaintBrushFileExt As String = "Pbrs"
    Public Const GlblPaintBrushPattern As String = " Paint Brush (*.Pbrs)|*.Pbrs;*.~!~"

    Public VectorialObjectsCounter As Long
    Public VectorialObjectsFileBufferCounter As Long
    Public VectorialObjects_KEY_Counter As Long
    Public Glbl_MemoryManage As VObjMemoryManage

    ''' <summary>
    ''' Case 1 To 1.16 is an inclusive Double range. Versions 1 to 1.16 get the long token, and any
    ''' other value, including the default -1 and 1.17, gets "&lt;VOI&gt;".
    ''' </summary>
    Public Function VectObjectItemSplitter(Optional ByVal VObjVer As Double = -1) As String
        Dim ReturnedValue As String
        Select Case VObjVer
            Case 1 To 1.16
                ReturnedValue = "<VectObjectItem_1Name_2Value>"
            Case Else
                ReturnedValue = "<VOI>"
        End Select
        Return ReturnedValue
    End Function

    Public Function VectObjectItemNameValueSplitter(Optional ByVal VObjVer As Double = -1) As Object
        Dim ReturnedValue As Object
        Select Case VObjVer
            Case 1 To 1.16
                ReturnedValue = "<===>"
            Case Else
                ReturnedValue = "<s~o>"
        End Select
        Return ReturnedValue
    End Function

    ''' <summary>
    ''' Unlike the item splitters, only a version of exactly 1 selects the long token here. A
    ''' version 1.1 text therefore pairs long item tokens with short effects tokens.
    ''' </summary>
    Public Function VObjEffectsItemSplitter(Optional ByVal VObjVer As Double = -1) As Object
        Dim ReturnedValue As Object
        If VObjVer = 1 Then
            ReturnedValue = "<VObjEffectsDataItem_1Name_2Value>"
        Else
            ReturnedValue = "<OEI>"
        End If
        Return ReturnedValue
    End Function

    Public Function VObjEffectsItemNameValueSplitter(Optional ByVal VObjVer As Double = -1) As Object
        Dim ReturnedValue As Object
        If VObjVer = 1 Then
            ReturnedValue = "<=VObjEffects=>"
        Else
            ReturnedValue = "<s~e>"
        End If
        Return ReturnedValue
    End Function

    ''' <summary>
    ''' Each corner groups its plain, selected-area and crop-area rotate modes and passes the signed
    ''' half width and height to FindAngleDeg. CLng rounds halves to even, so a width of 5 gives 2.
    ''' A negative width adds 180, and any nonzero result then becomes 360 minus itself: a lookup of
    ''' 30 returns 330, or 150 with a negative width. An unmatched mode returns 0, or 180 with a
    ''' negative width.
    ''' </summary>
    Public Function GetNoneVisibleRotatePointAngle(ByVal RequestedPointAngle As ObjectResizeAndMoveModeEnum, ByVal BaseVObjWi As Double, ByVal BaseVObjHe As Double) As Double
        Dim ReturnedValue As Double
        Select Case RequestedPointAngle
            Case ObjectResizeAndMoveModeEnum.RotateObjectTopRight, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectTopRight, ObjectResizeAndMoveModeEnum.Rotate_CropArea_ObjectTopRight
                ReturnedValue = FindAngleDeg(CLng(BaseVObjWi / 2), CLng(BaseVObjHe / 2))
            Case ObjectResizeAndMoveModeEnum.RotateObjectTopLeft, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectTopLeft, ObjectResizeAndMoveModeEnum.Rotate_CropArea_ObjectTopLeft
                ReturnedValue = FindAngleDeg(CLng(-(BaseVObjWi / 2)), CLng(BaseVObjHe / 2))
            Case ObjectResizeAndMoveModeEnum.RotateObjectBottomLeft, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectBottomLeft, ObjectResizeAndMoveModeEnum.Rotate_CropArea_ObjectBottomLeft
                ReturnedValue = FindAngleDeg(CLng(-(BaseVObjWi / 2)), CLng(-(BaseVObjHe / 2)))
            Case ObjectResizeAndMoveModeEnum.RotateObjectBottomRight, ObjectResizeAndMoveModeEnum.Rotate_SelectedArea_ObjectBottomRight, ObjectResizeAndMoveModeEnum.Rotate_CropArea_ObjectBottomRight
                ReturnedValue = FindAngleDeg(CLng(BaseVObjWi / 2), CLng(-(BaseVObjHe / 2)))
        End Select
        If BaseVObjWi < 0 Then
            ReturnedValue = ReturnedValue + 180
        End If
        If ReturnedValue <> 0 Then
            ReturnedValue = 360 - ReturnedValue
        End If
        Return ReturnedValue
    End Function

    ''' <summary>
    ''' Values 3 to 9 are not used.
    ''' </summary>
    Public Enum VObj_InEditEffectsClass_Element
        VObj_Edit_VObjEffects
        VObj_EditHTML_OnMouseOver_Effects
        VObj_Edit_HTML_OnMouseDown_Effects = 2
        VObj_Edit_AttachedCaption_Main_Effects = 10
    End Enum
End Module
