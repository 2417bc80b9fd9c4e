' Part of the vector-object effects class that rates the active effect set as simple or complex
' and exposes the shadow offset in polar form. It also reorders and lists the 1-based
' render-sequence Collection. HighComplexityVObjEffects reads each effect's enabled flag, color
' and style holder. ShadowAngle and ShadowLevel store nothing themselves: both read and write
' Shadow_OffsetX and Shadow_OffsetY. The move functions and the sequence string all work on the
' same RenderSequnceClc that RenderSequnceRef hands out.
Imports System.Collections.ObjectModel
Partial Public Class Cls2010VObjEffects


#Region "  Shadow Effect Properties (Vectorial)  "

#End Region

#Region " InnerShadow Effect Properties (Vectorial) "

#End Region

#Region " Glow Effect Properties (Vectorial) "
#End Region

#Region " InnerGlow Effect Properties (Vectorial) "
#End Region

#Region " Outline Effect Properties (Vectorial) "
#End Region
#Region " Inline Effect Properties (Vectorial) "
#End Region

#Region " Perspective Effect Properties (Vectorial) "
#End Region
#Region " 3D Effect Properties (Vectorial) "
#End Region


    Public Delegate Sub UpdateRelatedCtlObjEffectsPanelEventHandler()

    Public Delegate Sub UpdateRelatedCtlEditCurvesSetEventHandler()


    ''' <summary>
    ''' Returns True (complex) when any single effect is complex on its own or when more than one
    ''' effect is enabled, and reports the enabled count through the ByRef argument. For example,
    ''' Glow alone with an ARGB-0 color gives count 1 and False, while Glow plus Perspective gives
    ''' count 2 and True.
    ''' </summary>
    Public Function HighComplexityVObjEffects(Optional ByRef GetActiveEffectsCount As Long = 0) As Boolean
        ' Return True -> For Complex Shapes
        ' Return False -> For Simple Shapes

        Dim RClc As Boolean = False
        Dim aFxCount As Long = 0


        ' For the six color-bearing effects the style holder can mark complexity only when the
        ' color's ARGB value is non-zero, but the effect is counted either way.
        If Shadow_Enabled = True Then

            aFxCount = aFxCount + 1
            If Shadow_Color.ToArgb <> 0 Then
                If Shadow_StyleHolder.HighComplexityStyle = True Then RClc = True
            End If
        End If
        If InnerShadow_Enabled = True Then
            aFxCount = aFxCount + 1
            If InnerShadow_Color.ToArgb <> 0 Then
                If InnerShadow_StyleHolder.HighComplexityStyle = True Then RClc = True
            End If
        End If
        If Glow_Enabled = True Then
            If Glow_Color.ToArgb <> 0 Then
                If Glow_StyleHolder.HighComplexityStyle = True Then RClc = True
            End If
            aFxCount = aFxCount + 1
        End If
        If InnerGlow_Enabled = True Then
            If InnerGlow_Color.ToArgb <> 0 Then
                If InnerGlow_StyleHolder.HighComplexityStyle = True Then RClc = True
            End If
            aFxCount = aFxCount + 1
        End If
        If Outline_Enabled = True Then
            If Outline_Color.ToArgb <> 0 Then
                If Outline_StyleHolder.HighComplexityStyle = True Then RClc = True
            End If
            aFxCount = aFxCount + 1
        End If
        If Inline_Enabled = True Then
            If Inline_Color.ToArgb <> 0 Then
                If Inline_StyleHolder.HighComplexityStyle = True Then RClc = True
            End If
            aFxCount = aFxCount + 1
        End If
        ' d3D and perspective only add to the count, while Deep3D, Emboss, Paint and Contour below
        ' always force the complex result.
        If d3D_Enabled = True Then
            aFxCount = aFxCount + 1
        End If
        If Prespective_Enabled = True Then
            aFxCount = aFxCount + 1
        End If
        If Deep3D_Enabled = True Then
            RClc = True
            aFxCount = aFxCount + 1
        End If
        If Emboss_Enabled = True Then
            RClc = True
            aFxCount = aFxCount + 1
        End If
        If Paint_Enabled = True Then
            RClc = True
            aFxCount = aFxCount + 1
        End If
        If Contour_Enabled = True Then
            RClc = True
            aFxCount = aFxCount + 1
        End If

        If aFxCount > 1 Then RClc = True
        GetActiveEffectsCount = aFxCount
        HighComplexityVObjEffects = RClc
    End Function

#Region "SHADOW EFFECTS"

    Public Property ShadowAngle() As Single
        Get
            ' The angle is recomputed from the current offsets on every read.
            ShadowAngle = FindAngleDeg(Shadow_OffsetX, Shadow_OffsetY)
        End Get
        Set(ByVal value As Single)
            Dim PP As PointF
            ' Keeps the current length and replaces only the direction, so the offsets are
            ' rewritten as a point on a circle of radius ShadowLevel.
            PP = ConvertPolarToCartesian(ShadowLevel, value, 0, 0)
            Shadow_OffsetX = PP.X
            Shadow_OffsetY = PP.Y
        End Set
    End Property


    Public Property ShadowLevel() As Single
        Get
            ' Euclidean length of the offset vector, so offsets (3, 4) give 5.
            ShadowLevel = Math.Sqrt((Shadow_OffsetX ^ 2) + (Shadow_OffsetY ^ 2))
        End Get
        Set(ByVal value As Single)
            Dim PP As PointF
            ' Keeps the current angle and changes only the radius.
            PP = ConvertPolarToCartesian(value, ShadowAngle, 0, 0)
            Shadow_OffsetX = PP.X
            Shadow_OffsetY = PP.Y
        End Set
    End Property


    Public ReadOnly Property RenderSequnceRef As Collection
        Get
            ' Returns the live Collection, not a copy, so changes made by callers alter the render
            ' order directly.
            RenderSequnceRef = RenderSequnceClc
        End Get
    End Property

    ''' <summary>
    ''' Indexes are 1-based, so only items 2..Count can move up, and any other index returns False
    ''' without changes. For example, with [A, B, C] and index 3, C is removed to give [A, B] and
    ''' then added before position 2, giving [A, C, B].
    ''' </summary>
    Public Function MoveEffectUp(ByVal EffectIDX As Integer) As Boolean
        MoveEffectUp = False

        If RenderSequnceClc.Count <= 1 Then Exit Function
        If EffectIDX <= 1 Or EffectIDX > RenderSequnceClc.Count Then Exit Function

        Dim TmpVar As ClsVObjEffectsRenderSeqData

        ' The moved item is rebuilt from its Value alone before it is re-inserted.
        TmpVar = New ClsVObjEffectsRenderSeqData(CInt(CType(RenderSequnceClc.Item(EffectIDX), ClsVObjEffectsRenderSeqData).Value))
        RenderSequnceClc.Remove(EffectIDX)
        RenderSequnceClc.Add(TmpVar, , EffectIDX - 1)
        TmpVar = Nothing
        MoveEffectUp = True
    End Function

    ''' <summary>
    ''' Valid indexes are 1..Count-1. For example, with [A, B, C] and index 1, A is removed to give
    ''' [B, C] and then added after position 1, giving [B, A, C].
    ''' </summary>
    Public Function MoveEffectDown(ByVal EffectIDX As Integer) As Boolean
        MoveEffectDown = False

        If RenderSequnceClc.Count <= 1 Then Exit Function
        If EffectIDX < 1 Or EffectIDX >= RenderSequnceClc.Count Then Exit Function

        Dim TmpVar As ClsVObjEffectsRenderSeqData

        TmpVar = New ClsVObjEffectsRenderSeqData(CInt(CType(RenderSequnceClc.Item(EffectIDX), ClsVObjEffectsRenderSeqData).Value))
        RenderSequnceClc.Remove(EffectIDX)
        RenderSequnceClc.Add(TmpVar, , , EffectIDX)
        TmpVar = Nothing

        MoveEffectDown = True
    End Function

    ''' <summary>
    ''' Joins each item's Value in sequence order with commas, so values 3, 1, 2 give "3,1,2" and an
    ''' empty sequence gives "".
    ''' </summary>
    Public Function GetEffectsRenderSqeunceString() As String
        Dim RStr As String = ""
        Dim i As Integer

        For i = 1 To RenderSequnceClc.Count
            Dim EffInfo As ClsVObjEffectsRenderSeqData
            EffInfo = RenderSequnceClc.Item(i)
            RStr = RStr & EffInfo.Value & ","
        Next

        ' Drops the trailing comma left by the loop. The length check keeps Mid from being called
        ' with a negative length on an empty result.
        If Len(RStr) > 0 Then RStr = Mid(RStr, 1, Len(RStr) - 1)
        GetEffectsRenderSqeunceString = RStr
    End Function
#End Region


End Class
