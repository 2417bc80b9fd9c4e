''' <summary>
''' List item helper that shows the display name of a vectorial object effect and keeps its value
''' </summary>
Public Class ClsVObjEffectsRenderSeqData
    ''' <summary>
    ''' Caption chosen in the constructor. ToString returns it, and that is the text list controls
    ''' show for an item.
    ''' </summary>
    Private l_ItemText As String
    Private l_ItemValue As VectorialEffectTypes


    ''' <summary>
    ''' Maps each listed effect to a fixed caption. Any other effect falls to Case Else and shows
    ''' its enum member name.
    ''' </summary>
    Sub New(ByRef l_VObjEffect As VectorialEffectTypes)
        Select Case l_VObjEffect
            Case VectorialEffectTypes.ShadowEffect
                l_ItemText = "Shadow"
            Case VectorialEffectTypes.InnerShadowEffect
                l_ItemText = "Inner Shadow"
            Case VectorialEffectTypes.GlowEffect
                l_ItemText = "Glow"
            Case VectorialEffectTypes.InnerGlowEffect
                l_ItemText = "Inner Glow"
            Case VectorialEffectTypes.OutlineEffect
                l_ItemText = "Outline"
            Case VectorialEffectTypes.InlineEffect
                l_ItemText = "Inline"
            Case VectorialEffectTypes.d3DBevel
                l_ItemText = "Bevel"
            Case VectorialEffectTypes.Prespective
                l_ItemText = "Prespective"
            Case VectorialEffectTypes.Depth3D
                l_ItemText = "3D"
            Case VectorialEffectTypes.Emboss
                l_ItemText = "Emboss"
            Case VectorialEffectTypes.Curves
                l_ItemText = "Curves"
            Case VectorialEffectTypes.PaintEffect
                l_ItemText = "Paint"
            Case Else
                l_ItemText = l_VObjEffect.ToString
        End Select
        ' The effect is kept apart from its caption so a selected item gives back the effect
        ' itself, not its text.
        l_ItemValue = l_VObjEffect
    End Sub

    Public Overrides Function ToString() As String
        Return l_ItemText
    End Function

    ''' <summary>
    ''' Returns the effect boxed as Object, so callers cast it back to VectorialEffectTypes.
    ''' </summary>
    Public ReadOnly Property Value() As Object
        Get
            Return l_ItemValue
        End Get
    End Property
End Class
