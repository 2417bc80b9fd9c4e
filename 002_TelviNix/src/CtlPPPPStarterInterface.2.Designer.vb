Partial Class CtlPPPPStarterInterface
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents RadCommandBarLeft As Telerik.WinControls.UI.RadCommandBar
    Friend WithEvents CommandBarRowElement2 As Telerik.WinControls.UI.CommandBarRowElement
    Friend WithEvents CommandBarStripLeft As Telerik.WinControls.UI.CommandBarStripElement
    Friend WithEvents TSBtnAutoCorrections As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSBtnCustomAdjustments As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSBtnPhotoEffects As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSBtnFramesAndMore As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents PanelImg As System.Windows.Forms.Panel
    Friend WithEvents RadPageView1 As Telerik.WinControls.UI.RadPageView
    Friend WithEvents TimerSetFuncStack As Timer
    Friend WithEvents RadCommandBarTop As Telerik.WinControls.UI.RadCommandBar
    Friend WithEvents CommandBarRowElement1 As Telerik.WinControls.UI.CommandBarRowElement
    Friend WithEvents CommandBarStripTop As Telerik.WinControls.UI.CommandBarStripElement
    Friend WithEvents TSBtnOpen As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents TsBtnSave As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents TSBtnSaveAs As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents TSBtnPrint As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents CommandBarSeparator1 As Telerik.WinControls.UI.CommandBarSeparator
    Friend WithEvents TSBtnUndo As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents TSBtnRedo As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents CommandBarSeparator2 As Telerik.WinControls.UI.CommandBarSeparator
    Friend WithEvents TSBtnZoom As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSBtnCrop As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents CommandBarSeparator3 As Telerik.WinControls.UI.CommandBarSeparator
    Friend WithEvents RadStatusStrip1 As Telerik.WinControls.UI.RadStatusStrip
    Friend WithEvents TSBtnRectSelection As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSbtnCircSel As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSBtnMagicWand As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSBtnMagicSelBrush As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSBtnSelectionInvert As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents TSBtnSelectNone As Telerik.WinControls.UI.CommandBarButton
    Friend WithEvents CommandBarSeparator4 As Telerik.WinControls.UI.CommandBarSeparator
    Friend WithEvents TSBtnMagneticSelection As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSBtnCloneBrush As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSBtnAntiRedEyeBrush As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents CommandBarRowElement3 As Telerik.WinControls.UI.CommandBarRowElement
    Friend WithEvents TSBtnDeformations As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSBtnColorEffects As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSBtnOptics As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSBtnMotion As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSBtnMagical As Telerik.WinControls.UI.CommandBarToggleButton
    Friend WithEvents TSBtnNoise As Telerik.WinControls.UI.CommandBarToggleButton

End Class
