' Declares the constructor, the disposal steps and the private state fields of a Windows Forms
' dialog whose controls are built by InitializeComponent.
Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgRasterActions1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first so the designer's controls exist before any other code on
    ''' the form uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placing this in Finally makes the base form release its own resources even if
            ' disposing the component list throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Begins False on each new dialog instance.
    ''' </summary>
    Private l_BtnOK_Clicked As Boolean = False

    Dim BaseFormHeight As Integer

    Private l_TextureOrMask As Cls2010Styles

    Private GammaGraphPic As New PictureBox

    Private l_UserInterfaceRasterAction As CtlPPPImager.RasterActionType

    Private AutoApplyResizeFactor_OnPreview As AutoApplyResizeFactorMode

    Private AdditionalFunctionSpecialParms As Object

    Private DefCmbFuncMode_SelectedIndex As Integer
End Class
