''' <summary>
''' Holds the text for the template wizard's three stages and two custom-size labels; only the third
''' stage's text can be reassigned at run time.
''' </summary>
Module MdlPPP2013_Msgs

    Public Const TemplateWiz_Stage1 As String = "Please Select New Image Layout"
    Public Const TemplateWiz_Stage2 As String = "Please Select New Image Size and Resolution"
    Public TemplateWiz_Stage3 As String = "Loading The Template Please Wait..."

    Public Const MsgCrop_CustomSizeRatio As String = "Custom Size/Ratio"
    Public Const MsgColorSampler_CustomSize As String = "Custom Size"
End Module
