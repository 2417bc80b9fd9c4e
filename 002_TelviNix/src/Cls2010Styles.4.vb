' Declares part of a disposable style class, holding marker strings, scale ratios that start at 1,
' preview-size defaults and a constructor that resets state and then applies a resolution limit
' and the support flags.
Imports System.Drawing.Imaging
Imports System.Math

Partial Public Class Cls2010Styles
    Implements IDisposable
    Public ClsStyleInfoStringItemSplitter As String = "<CS_IS>"
    Public ClsStyleInfoStringValueSplitter As String = "<CS_VS>"
    Public TempClsStyleInfoStringItemSplitter As String = "<TCS_IS>"
    Public TempClsStyleInfoStringValueSplitter As String = "<TCS_VS>"
    Public PosStyle_EnableStyleSupport As Boolean = True
    Public PosStyle_RelatedEffectsBuffer_Enabled As Boolean = True
    Protected l_GradScaleRatioX As Single = 1
    Protected l_GradScaleRatioY As Single = 1
    Private MaxStyleFastPreviewModeResolution As Integer = 500
    Protected l_StyleCustomImageScaleRatioX As Single = 1
    Protected l_StyleCustomImageScaleRatioY As Single = 1
    Private Comftability As Long = 0
    Private l_CurrentStyleFileName As String = ""

    ''' <summary>
    ''' ResetClass runs first, so the resolution cap of 1000 and both flags set afterwards override
    ''' anything it assigns, and the single argument sets both flags to the same value.
    ''' </summary>
    Public Sub New(Optional l_PosStyle_EnableStyleSupport As Boolean = True)
        ResetClass(False)
        Me.LimitStyleResolution = True
        Me.MaxStyleResolution = 1000

        Me.PosStyle_RelatedEffectsBuffer_Enabled = l_PosStyle_EnableStyleSupport
        PosStyle_EnableStyleSupport = l_PosStyle_EnableStyleSupport
    End Sub

    Public PrevImageW As Integer = 200
    Public PrevImageH As Integer = 200

    Public StyleContentModes As ContentModes = ContentModes.ModeNormal
End Class
