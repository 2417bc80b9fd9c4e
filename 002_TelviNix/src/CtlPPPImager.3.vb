Imports IEvolution2_2010
Imports PosNetIp_2010
Imports Telerik.WinControls.UI
Imports ShellBrowser_2010
Imports FileDlgExtenders_2010

Imports IEvolution2_2010.BrushModule.Slicing

#Disable Warning BC42105 ' Function doesn't return a value on all code paths

#Disable Warning BC42105 ' Function doesn't return a value on all code paths

#Disable Warning BC42105 ' Function doesn't return a value on all code paths

Partial Class CtlPPPImager
    Inherits UserControl

#Region "Events"
#End Region

End Class

#Enable Warning BC42105 ' Function doesn't return a value on all code paths

#Enable Warning BC42105 ' Function doesn't return a value on all code paths

#Enable Warning BC42105 ' Function doesn't return a value on all code paths
