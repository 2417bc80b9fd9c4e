Namespace AlphaForm
''' <summary>
''' Fade type
''' </summary>
Public Enum FadeType As Integer
    ''' <summary>
    ''' The values are explicit, so a FadeType converted to or from Integer keeps its meaning. Keep
    ''' 0 and 1 fixed when adding members.
    ''' </summary>
    FadeIn = 0
    FadeOut = 1
End Enum

End Namespace


''' <summary>
''' New Image Properties type
''' </summary>
Public Structure NewImageProperties

    ''' <summary>
    ''' Dimentions of the new image
    ''' </summary>
    Dim Dimenstions As TelviNix.ClsGeometricUnits

    ''' <summary>
    ''' Style of the new image
    ''' </summary>
    Dim Style As TelviNix.Cls2010Styles

    ''' <summary>
    ''' Next Create From Layer FIle Path
    ''' </summary>
    Dim CreateFromFilePath As String

    ''' <summary>
    ''' Create the file as vectorial if CreateFromFilePath is supplied and deal with content is vectorial
    ''' </summary>
    Dim CreateAsVectorialIfPossible As Boolean

    ''' <summary>
    ''' New Layer name
    ''' </summary>
    Dim NewLayerName As String

    ''' <summary>
    ''' Link Object To Style Picker
    ''' </summary>
    Dim LinkObjectToStylePicker As Boolean

    ''' <summary>
    ''' Dim in a Structure makes a Public field. If left unset, each of these two holds the default
    ''' value of ObjectItemRenderTiming.
    ''' </summary>
    Dim AlphaMaskRenderTiming As TelviNix.ObjectItemRenderTiming
    Dim ClipingsRenderTiming As TelviNix.ObjectItemRenderTiming
End Structure

''' <summary>
''' New Template Based Image Properties type
''' </summary>
Public Structure NewTemplateBasedImageProperties

    ''' <summary>
    ''' Dimentions of the new image
    ''' </summary>
    Dim Dimenstions As TelviNix.ClsGeometricUnits

    ''' <summary>
    ''' Src Template File PAth
    ''' </summary>
    Dim Src_TemplateFilePath As String

    ''' <summary>
    ''' Optional Webpost item related to this image
    ''' </summary>
    Dim OptionalRelatedPPPWebItem As TelviNix.PPPWebTypesMisc.PPPWebItem

End Structure
