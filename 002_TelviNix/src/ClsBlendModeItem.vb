' Wraps a blend-mode enumeration value with a readable label so it can be listed in a combo box or
' list control. The constructor fixes both the mode and its label once. Value hands back the mode,
' and ToString supplies the label that list controls display. Unrecognised inputs fall back to
' Normal for both fields, so the mode and the label always match.
Imports Telerik.WinControls.UI

Public Class ClsBlendModeItem
    ''' <summary>
    ''' The mode actually held, which can differ from the constructor argument when that argument is
    ''' not one of the listed cases.
    ''' </summary>
    Private l_BMode As VObj_BlendMode
    ''' <summary>
    ''' Display label, set once in the constructor and never changed afterwards.
    ''' </summary>
    Private l_BModeName As String
    ''' <summary>
    ''' Maps each known mode to a hand-written label rather than one derived from the enum name. For
    ''' example, VObj_Blend_BGReplaceGreenScreenMode becomes "Green Screen" and VObj_Blend_Combo1
    ''' becomes "Combo (1)".
    ''' </summary>
    Public Sub New(ByVal BlendMode As VObj_BlendMode)
        l_BMode = BlendMode
        Select Case l_BMode
            Case VOBj_BlendMode.VObj_Blend_Normal
                l_BModeName = "Normal"
            case VOBj_BlendMode.VObj_Blend_Darker
                l_BModeName = "Darker"
            case VOBj_BlendMode.VObj_Blend_Lighter
                l_BModeName = "Lighter"
            case VOBj_BlendMode.VObj_Blend_Multiply
                l_BModeName = "Multiply"
            case VOBj_BlendMode.VObj_Blend_Add
                l_BModeName = "Add"
            case VOBj_BlendMode.VObj_Blend_Subtract
                l_BModeName = "Subtract"
            case VOBj_BlendMode.VObj_Blend_Highlight
                l_BModeName = "Highlight"
            case VOBj_BlendMode.VObj_Blend_Shadow
                l_BModeName = "Shadow"
            case VOBj_BlendMode.VObj_Blend_Midtone
                l_BModeName = "Midtone"
            case VOBj_BlendMode.VObj_Blend_Compare
                l_BModeName = "Compare"
            case VOBj_BlendMode.VObj_Blend_DeCompare
                l_BModeName = "DeCompare"
            case VOBj_BlendMode.VObj_Blend_And
                l_BModeName = "And"
            case VOBj_BlendMode.VObj_Blend_Or
                l_BModeName = "Or"
            case VOBj_BlendMode.VObj_Blend_Xor
                l_BModeName = "Xor"
            case VOBj_BlendMode.VObj_Blend_NegativeLighter
                l_BModeName = "Negative Lighter"
            case VOBj_BlendMode.VObj_Blend_NegativeDarker
                l_BModeName = "Negative Darker"
            case VOBj_BlendMode.VObj_Blend_SoftAdd
                l_BModeName = "Soft Add"
            case VOBj_BlendMode.VObj_Blend_Negative
                l_BModeName = "Negative"
            case VOBj_BlendMode.VObj_Blend_Glow
                l_BModeName = "Glow"
            case VOBj_BlendMode.VObj_Blend_Exceptional
                l_BModeName = "Exceptional"
            case VOBj_BlendMode.VObj_Blend_Combo1
                l_BModeName = "Combo (1)"
            case VOBj_BlendMode.VObj_Blend_Combo2
                l_BModeName = "Combo (2)"
            case VOBj_BlendMode.VObj_Blend_Divide
                l_BModeName = "Divide"
            case VOBj_BlendMode.VObj_Blend_Screen
                l_BModeName = "Screen"
            case VOBj_BlendMode.VObj_Blend_Overlay
                l_BModeName = "Overlay"
            case VOBj_BlendMode.VObj_Blend_Dodge
                l_BModeName = "Dodge"
            case VOBj_BlendMode.VObj_Blend_Burn
                l_BModeName = "Burn"
            case VOBj_BlendMode.VObj_Blend_HardLight
                l_BModeName = "Hard Light"
            case VOBj_BlendMode.VObj_Blend_SoftLight
                l_BModeName = "Soft Light"
            case VOBj_BlendMode.VObj_Blend_BGReplaceBrighter
                l_BModeName = "Replace Brighter"
            case VOBj_BlendMode.VObj_Blend_BGReplaceDarker
                l_BModeName = "Replace Darker"
            case VOBj_BlendMode.VObj_Blend_BGReplaceGreenScreenMode
                l_BModeName = "Green Screen"
            ' Any value outside the listed cases, such as an integer cast to the enum, is replaced
            ' by Normal so that Value and ToString stay paired.
            Case Else
                l_BMode = VObj_BlendMode.VObj_Blend_Normal
                l_BModeName = "Normal"
        End Select
    End Sub

    ''' <summary>
    ''' Returns the stored mode, which is Normal for any unrecognised constructor input.
    ''' </summary>
    Public ReadOnly Property Value() As VObj_BlendMode
        Get
            Return l_BMode
        End Get
    End Property

    ''' <summary>
    ''' List controls call ToString to show an item, so users see this label while code reads Value
    ''' to get the mode.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return l_BModeName
    End Function
End Class
