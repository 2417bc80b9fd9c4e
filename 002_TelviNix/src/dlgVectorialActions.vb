' Declares the controls and private state of a partial Windows Forms dialog for glow, inner glow
' and emboss edge options.
Imports Ev2_IEvolution2_Lib
Imports IEvolution2

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DlgVectorialActions
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Glow, inner glow and emboss each have their own contour-mode and quality controls, so their
    ''' settings stay separate; WithEvents lets Handles clauses bind to them.
    ''' </summary>
    Friend WithEvents CtlGlowEdgeType As solmeBexEdgeFilterContourMode
    Friend WithEvents CtlGlowQuality As solmeBexEdgeFilterQuality
    Friend WithEvents Label5 As Label
    Friend WithEvents CtlInnerGlowEdgeType As solmeBexEdgeFilterContourMode
    Friend WithEvents CtlInnerGlowQuality As solmeBexEdgeFilterQuality
    Friend WithEvents CtlEmbossQuality As solmeBexEdgeFilterQuality
    Friend WithEvents CmbEmbossCurveSetRenderTiming As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents CtlEmbossEdgeType As solmeBexEdgeFilterContourMode

#Region "Private Members"
    ''' <summary>
    ''' These fields are not WithEvents, so no Handles clause can bind to their events.
    ''' </summary>
    Private ControlHookMode As VectorialActionHookMode
    Private l_PPPImageCtl As CtlPPPImager
    Private l_RelatedEffectsClass As Cls2010VObjEffects
    Private l_RelatedContourControlCurves As ClsPPPCurvesSet

    Private l_BackStyleTab As TabPage
    Private l_ContourTab As TabPage

    Private l_HistoryPrevScript As String

#End Region

End Class
