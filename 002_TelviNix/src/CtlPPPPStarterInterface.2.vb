' Declares the imager field that this partial user control holds.
Imports IEvolution2
Imports Telerik.WinControls
Imports Telerik.WinControls.UI

Partial Public Class CtlPPPPStarterInterface
    Inherits System.Windows.Forms.UserControl

#Region "Events"

#End Region
#Region "Declare Class Instancess and Classes"
    ''' <summary>
    ''' WithEvents lets this class's methods handle the imager's events through Handles clauses.
    ''' </summary>
    Private WithEvents CurImage As CtlPPPImager

#End Region
End Class
