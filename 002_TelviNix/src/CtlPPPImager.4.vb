Imports IEvolution
Imports System.Drawing.Drawing2D
Imports BelviVex
Imports Telerik.WinControls
Imports Telerik.WinControls.Data
Imports Telerik.WinControls.UI
Imports Telerik.WinControls.Keyboard
Imports System.Drawing.Printing
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports FileDlgExtenders
Imports Telerik.WinControls.Styles
Imports Telerik.WinControls.Commands
Imports IEvolution2
Imports PPPImager.ImagePaint
Imports PPPImager.DanishResearchCenter.BioImage.Comparisons

Partial Public Class CtlPPPImager

    Inherits System.Windows.Forms.UserControl

#Region " Events "

#End Region

End Class
