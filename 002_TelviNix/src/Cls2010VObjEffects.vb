' Holds the settings for one object's image effects: shadow, inner shadow, glow, inner glow,
' outline, inline, bevel, perspective, depth, emboss, paint, contour, a corner-based geometric
' transform and a curves set. It also keeps the ordered list of steps used to render them.
' Construction calls ResetAllEffects, which resets the geometric values, rebuilds the render
' sequence from a comma-separated index string and then raises UpdateRelatedCtlObjEffectsPanel.
' Dispose releases every style object held in the fields, once, and then frees the transform
' matrix memory.
Imports System.Drawing.Drawing2D
Imports System.Web
Imports TelviNix.ClsPPPCurvesSet
Imports TelviNix.ClsPPPCurvesSet.CurveChanelSets

Partial Public Class Cls2010VObjEffects ' Effects Declaraions
    Implements IDisposable
    ''' <summary>
    ''' Becomes True after the first Dispose call, so later calls skip the release block and do not
    ''' dispose the style objects a second time.
    ''' </summary>
    Private disposedValue As Boolean
    'Effects values variables
    Public Parent_ObjAngleDeg As Double 'The Parent Object Angle is set on creation in order to divide them into two groups for separate aplication
    ' (prior or after object rotation) 

#Region "Delegates"
    ''' <summary>
    ''' Raised by ResetAllEffects unless it is called with RaiseRelatedEvents set to False.
    ''' </summary>
    Public Event UpdateRelatedCtlObjEffectsPanel As UpdateRelatedCtlObjEffectsPanelEventHandler
    Public Event UpdateRelatedCtlEditCurvesSet As UpdateRelatedCtlEditCurvesSetEventHandler
#End Region

#Region ""
    'Shadow propertires
    Private l_Shadow_Enabled As Boolean = False
    ''' <summary>
    ''' Dispose calls Dispose on whatever style is assigned here and then sets the field to Nothing,
    ''' so an instance assigned to this or any other style field is treated as owned by this object.
    ''' Sharing one instance with another holder would leave that holder with a disposed style.
    ''' </summary>
    Public Shadow_StyleHolder As Cls2010Styles
    Public Shadow_Color As System.Drawing.Color
    Public Shadow_OffsetX As Long
    Public Shadow_OffsetY As Long
    Public Shadow_Level As Long
    Public Shadow_Blur As Long
    Public Shadow_Opacity As Long
    Public Shadow_HighQuality As Boolean
    Public Shadow_BlendMode As VObj_BlendMode
    Public Shadow_Density As Integer


    ''' <summary>
    ''' Dispose does not release the curve-set fields, so their lifetime is not tied to this object
    ''' the way the style fields are.
    ''' </summary>
    Public Shadow_ContourCurvesSet As ClsPPPCurvesSet
    Public Shadow_ContourCurvesSet_Enabled As Boolean
#End Region
#Region "ChadowInner"
    'Inner Shadow
    Private l_InnerShadow_Enabled As Boolean = False
    Public InnerShadow_StyleHolder As Cls2010Styles
    Public InnerShadow_Color As System.Drawing.Color
    Public InnerShadow_Level As Long
    Public InnerShadow_Opacity As Long
    Public InnerShadow_Blur As Long
    Public InnerShadow_Intensity As Long
    Public InnerShadow_Direction As Effects_Directions
    Public InnerShadow_HighQuality As Boolean
    Public InnerShadow_BlendMode As VObj_BlendMode
    Public InnerShadow_Density As Integer


    Public InnerShadow_ContourCurvesSet As ClsPPPCurvesSet
    Public InnerShadow_ContourCurvesSet_Enabled As Boolean
#End Region
#Region "Glow"
    'Glow
    Private l_Glow_Enabled As Boolean = False
    Public Glow_StyleHolder As Cls2010Styles
    Public Glow_Color As System.Drawing.Color
    Public Glow_Level As Long
    Public Glow_Opacity As Long
    Public Glow_Blur As Long
    Public Glow_Intensity As Long
    Public Glow_Direction As Effects_Directions
    Public Glow_DirectionRadiusSize As Double
    Public Glow_InvertGlow As Long
    Public Glow_InvertGlowTH As Long
    ''' <summary>
    ''' VB runs field initializers before the body of New, so any value that ResetAllEffects assigns
    ''' during construction replaces these quality and edge-filter defaults.
    ''' </summary>
    Public Glow_HighQuality As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality
    Public Glow_EdgeFilterMode As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
    Public Glow_BlendMode As VObj_BlendMode
    Public Glow_Density As Integer
    Public Glow_CountorTens As Integer
    ', for  now releated to Anti Alias & High Quality ckeckbox State

    Public Glow_ContourCurvesSet As ClsPPPCurvesSet
    Public Glow_ContourCurvesSet_Enabled As Boolean
#End Region
#Region "InnerGlow"
    'One Value Depend on High Quality Checkboc first is curve set Second is the Curves panel !!!!!!
    'InnerGlow
    Private l_InnerGlow_Enabled As Boolean = False
    Public InnerGlow_StyleHolder As Cls2010Styles
    Public InnerGlow_Color As System.Drawing.Color
    Public InnerGlow_Level As Long
    Public InnerGlow_InnerLightLevel As Long
    Public InnerGlow_Opacity As Long
    Public InnerGlow_Blur As Long
    Public InnerGlow_Intensity As Long
    Public InnerGlow_Direction As Effects_Directions
    Public InnerGlow_DirectionRadiusSize As Double
    Public InnerGlow_InvertGlow As Long
    Public InnerGlow_HighQuality As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality
    Public InnerGlow_EdgeFilterMode As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
    Public InnerGlow_BlendMode As VObj_BlendMode
    Public InnerGlow_Density As Integer
    Public InnerGlow_CountorTens As Integer
    Public InnerGlow_ContourCurvesSet As ClsPPPCurvesSet
    Public InnerGlow_ContourCurvesSet_Enabled As Boolean
#End Region
#Region "Outline" 'Contour Cuvers
    'Outline
    Private l_Outline_Enabled As Boolean = False
    Public Outline_StyleHolder As Cls2010Styles
    Public Outline_Color As System.Drawing.Color
    Public Outline_Level As Long
    Public Outline_Opacity As Long
    Public Outline_Antialias As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality
    Public Outline_EdgeFilterMode As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
    Public Outline_BlendMode As VObj_BlendMode
    Public Outline_Density As Integer
    Public Outline_CountorTens As Integer
    Public Outline_ContourCurvesSet As ClsPPPCurvesSet
    Public Outline_ContourCurvesSet_Enabled As Boolean
#End Region
#Region "Inline"
    'Inline
    Private l_Inline_Enabled As Boolean = False
    Public Inline_StyleHolder As Cls2010Styles
    Public Inline_Color As System.Drawing.Color
    Public Inline_Level As Long
    Public Inline_Opacity As Long
    Public Inline_HighQuality As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality
    Public Inline_EdgeFilterMode As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
    Public Inline_BlendMode As VObj_BlendMode
    Public Inline_Density As Integer
    Public Inline_CountorTens As Integer

    Public Inline_ContourCurvesSet As ClsPPPCurvesSet
    Public Inline_ContourCurvesSet_Enabled As Boolean
#End Region
#Region "d3d"
    'Bevel 3d
    Private l_d3D_Enabled As Boolean = False
    Public d3D_Level As Long
    Public d3D_Light As Long
    Public d3D_Angle As Long
    Public d3D_SloopFactor As Double
    Public d3D_Quality As Long

    Public d3D_Antialias As Long
    Public d3D_BevelType As d3DBevelTypes
    Public d3D_BevelBackColor As System.Drawing.Color
    Public d3D_BevelForeColor As System.Drawing.Color
    Public d3D_BevelBackStyle As Cls2010Styles
    Public d3D_BevelForeStyle As Cls2010Styles

    Public d3d_BevelHighQuality As Boolean
    Public d3D_BlendMode As VObj_BlendMode
    Public d3D_Density As Integer
    Public d3D_ContourCurvesSet As ClsPPPCurvesSet
    Public d3D_ContourCurvesSet_Enabled As Boolean

#End Region
#Region "Depth3D"
    'Depth 3d depth type is the same

    'Prespective
    Public Prespective_Enabled As Boolean
    Public Prespective_ParmWi As Long
    Public Prespective_ParmHe As Long
    Public Prespective_ParmScale As Double
    Public Prespective_HighQuality As Long

    'Depth 3d
    Public Deep3D_Enabled As Boolean
    ''' <summary>
    ''' Dispose releases this gradient style as well, so the ownership rule of the other style
    ''' fields holds here too.
    ''' </summary>
    Public DeepD3_Depth3DColorsGrd As Cls2010Styles
    Public Deep3D_DepthLevel As Long
    Public Deep3D_DepthAngGrad As Effects_Directions
    Public Deep3D_ResizeFactor As Long
    Public Deep3D_DethSoften As Long
    Public Deep3D_DethSoftenGuassianFilter As Boolean

#End Region
#Region "Emboss"
    'Emboss
    Public l_Emboss_Enabled As Boolean
    ''' <summary>
    ''' These emboss defaults come from field initializers, for example an angle of 225 and an
    ''' intensity of 128. They apply only until ResetAllEffects or a caller overwrites them.
    ''' </summary>
    Public Emboss_EffectType As EmbossType = EmbossType.StyleOverlayEmboss
    Public Emboss_EmbossOverlayStyle As Cls2010Styles
    Public Emboss_SlopeLevel As Long = 9
    Public Emboss_Angle As Long = 225
    Public Emboss_Light As Long = 0
    Public Emboss_Intensity As Long = 128
    Public Emboss_CountoursCount As Integer = 1
    Public Emboss_CountoursThicknessONLevel As Integer = 5
    Public Emboss_CountoursThicknessOFFLevel As Integer = 5
    Public Emboss_Opacity As Integer = 0
    Public Emboss_Margins As Integer = 0
    Public Emboss_BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal
    Public Emboss_Density As Integer = 100

    Public Emboss_HighQuality As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.DrafQuality
    Public Emboss_EdgeFilterMode As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
    Public Emboss_RenderIncludeOutline As Boolean = False
    Public Emboss_MarginSmoothFactor As Integer = 0
    Public Emboss_CountourSmoothFactor As Integer = 0
    Public Ebmoss_Invert As Boolean = False ' Inversion of Slope Point Curves !
    Public Emboss_CountorTens As Integer
    Public Ebmoss_ContourCurvesSet As ClsPPPCurvesSet
    Public Ebmoss_ContourCurvesSet_Enabled As Boolean
    Public Emboss_CurveSetRenderTiming As Integer = 0 '0 before effects render while see 1 after effects render !!!!!!!!!!!!!!!!!!!!!!
#End Region
#Region "Paint"
    'Paint
    Public l_Paint_Enabled As Boolean
    Public Paint_StyleHolder As Cls2010Styles
    Public Paint_Opacity As Long
    Public Paint_BlendMode As VObj_BlendMode
    Public Paint_Density As Integer

#End Region
#Region "Contour"
    'GEffects
    'Contour propertires
    Public l_Contour_Enabled As Boolean
    Public Contour_Level As Long
    Public Contour_Inset As Boolean = False
    Public Contour_Antialias As MdlBitmapFunctions.FilterQuality = MdlBitmapFunctions.FilterQuality.LowestQuality
    Public Contour_EdgeFilterMode As MdlBitmapFunctions.EdgeDetectFilterAlgorithm = MdlBitmapFunctions.EdgeDetectFilterAlgorithm.AutoSelect
    Public Contour_SmoothLevel As Integer = 0
    Public Contour_SmoothGussianMode As Boolean = False 'When True would smooth in gussian method istead of Morphologic Open/Close Fuctions
    Public Contour_BlendMode As VObj_BlendMode
    Public Contour_Density As Integer
    Public Contour_CountorTens As Integer

    Public Contour_ContourCurvesSet As ClsPPPCurvesSet
    Public Contour_ContourCurvesSet_Enabled As Boolean

#End Region
#Region "GEffects"
    'GEffects
    Public Xlb As Long
    Public Ylb As Long
    Public Xlt As Long
    Public Ylt As Long
    Public xRt As Long
    Public yRt As Long
    Public Xrb As Long
    Public Yrb As Long

    ''' <summary>
    ''' Allocated elsewhere at TransformMatrix_Wi by TransformMatrix_He;
    ''' Clear_TransformMatrix_Memory is called from Dispose to free these tables.
    ''' </summary>
    Private TransformMatrix_xSrc(,) As Single 'Table posszition where effected pixel come from 
    Private TransformMatrix_ySrc(,) As Single 'Table posszition where effected pixel come from 
    Private TransformMatrix_Wi As Long 'Table total Widtht
    Private TransformMatrix_He As Long 'Table total height
    Private TransformMatrix_Enable As Boolean = False
    ''' <summary>
    ''' A public flag that callers can set, separate from the private TransformMatrix_Enable, so the
    ''' tables can be marked for rebuild without touching them directly.
    ''' </summary>
    Public TransformMatrix_RefreshNextRender As Boolean = False
    Public TransforomObjectContent As Boolean = True 'By default rotate both image and its mask
    Public TransforomObjectMask As Boolean = True 'By default rotate both image and its mask, when false wouldnot used in 
    ''' <summary>
    ''' Released by Dispose together with the effect styles.
    ''' </summary>
    Public TransforomObjectBGStyle As Cls2010Styles

#End Region
    'Curves Set Object !
    Public l_CurvesSet_Enabled As Boolean
    Public EffectsCurvesSet As ClsPPPCurvesSet

    ''' <summary>
    ''' A 1-based VB Collection of ClsVObjEffectsRenderSeqData, one for each index in the sequence
    ''' string, kept in the order the indices were listed.
    ''' </summary>
    Private RenderSequnceClc As New Collection
    ''' <summary>
    ''' The disposing argument is not consulted, so the style objects are released on every path
    ''' that reaches this method. disposedValue is set after the guarded block, which makes repeated
    ''' calls do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        'Dispose when unused the following proprties
        If Not disposedValue Then
            ' Each style is disposed and then set to Nothing. This way the IsNot Nothing check
            ' skips it if the block is ever reached again, and the disposed instance no longer
            ' stays reachable through this field.
            If Shadow_StyleHolder IsNot Nothing Then
                Shadow_StyleHolder.Dispose()
                Shadow_StyleHolder = Nothing
            End If
            If InnerShadow_StyleHolder IsNot Nothing Then
                InnerShadow_StyleHolder.Dispose()
                InnerShadow_StyleHolder = Nothing
            End If
            If Glow_StyleHolder IsNot Nothing Then
                Glow_StyleHolder.Dispose()
                Glow_StyleHolder = Nothing
            End If
            If InnerGlow_StyleHolder IsNot Nothing Then
                InnerGlow_StyleHolder.Dispose()
                InnerGlow_StyleHolder = Nothing
            End If
            If Outline_StyleHolder IsNot Nothing Then
                Outline_StyleHolder.Dispose()
                Outline_StyleHolder = Nothing
            End If
            If Inline_StyleHolder IsNot Nothing Then
                Inline_StyleHolder.Dispose()
                Inline_StyleHolder = Nothing
            End If
            If d3D_BevelBackStyle IsNot Nothing Then
                d3D_BevelBackStyle.Dispose()
                d3D_BevelBackStyle = Nothing
            End If
            If d3D_BevelForeStyle IsNot Nothing Then
                d3D_BevelForeStyle.Dispose()
                d3D_BevelForeStyle = Nothing
            End If
            If Emboss_EmbossOverlayStyle IsNot Nothing Then
                Emboss_EmbossOverlayStyle.Dispose()
                Emboss_EmbossOverlayStyle = Nothing
            End If
            If Paint_StyleHolder IsNot Nothing Then
                Paint_StyleHolder.Dispose()
                Paint_StyleHolder = Nothing
            End If
            If DeepD3_Depth3DColorsGrd IsNot Nothing Then
                DeepD3_Depth3DColorsGrd.Dispose()
                DeepD3_Depth3DColorsGrd = Nothing
            End If
            If TransforomObjectBGStyle IsNot Nothing Then
                TransforomObjectBGStyle.Dispose()
                TransforomObjectBGStyle = Nothing
            End If

            ' Runs inside the guard after all styles are released, so the transform tables are
            ' cleared only on the first Dispose.
            Call Clear_TransformMatrix_Memory()
        End If
        disposedValue = True
    End Sub

    ''' <summary>
    ''' This public entry point always passes True. It then stops the runtime from finalizing this
    ''' instance, because cleanup has already run.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' Without this call, a finalizer in the inheritance chain could still run after an
        ' explicit Dispose.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The reset raises UpdateRelatedCtlObjEffectsPanel from inside the constructor. No handler can
    ''' be attached to an object that is still being constructed, so that first event reaches no
    ''' listener.
    ''' </summary>
    Public Sub New()
        Call ResetAllEffects()
    End Sub
    ''' <summary>
    ''' The geometric reset runs before the render sequence is rebuilt, and the panel event fires
    ''' only after both are done, so a handler sees the fully reset state. Pass False to reset
    ''' quietly, for example when several changes are batched before one refresh.
    ''' </summary>
    Public Sub ResetAllEffects(Optional ByVal RaiseRelatedEvents As Boolean = True)
        Call Me.ResetGeoEffects1()
        Call Me.ResetEffectsRenderSqeunce()

        If RaiseRelatedEvents = True Then
            RaiseEvent UpdateRelatedCtlObjEffectsPanel()
        End If
    End Sub
    ''' <summary>
    ''' The default string lists the indices 0 to 11 once each, twelve steps in all. A caller may
    ''' pass any order, and duplicates are not checked.
    ''' </summary>
    Public Sub ResetEffectsRenderSqeunce(Optional ByVal SqeunceStr As String = "3,5,6,1,4,9,2,8,0,10,7,11")
        'ResetEffectsRenderSqeunce

        Dim Bufferarr() As String = Split(SqeunceStr, ",")
        ' Clearing first makes a repeated reset replace the sequence instead of appending to it.
        ' If CInt then throws on a non-numeric entry, the collection is left holding only the
        ' entries added before that point.
        RenderSequnceClc.Clear()
        ' UBound gives the last index of the split array. For example, "3,5" yields an upper bound
        ' of 1 and therefore two steps.
        For i = 0 To UBound(Bufferarr)
            ' Add without a key, before or after argument appends at the end, so the collection
            ' order matches the string order. For the default string, item 1 holds step 3 and item
            ' 12 holds step 11. CInt tolerates surrounding spaces but throws on text that is not a
            ' number.
            RenderSequnceClc.Add(New ClsVObjEffectsRenderSeqData(CInt(Bufferarr(i))),,,)
        Next
    End Sub
End Class
'End of Class Cls2010VObjEffects 
