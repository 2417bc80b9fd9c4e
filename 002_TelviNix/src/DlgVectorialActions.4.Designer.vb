Partial Class DlgVectorialActions
    Inherits System.Windows.Forms.Form

    Friend WithEvents CtlEmbossMarginsSmoothFactor As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents CtlEmbossMargins As TelviNix.SolmeBexPopupCombSlider
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CmbEmbossType As System.Windows.Forms.ComboBox
    Friend WithEvents ChkEmbossRenderWithOutline As System.Windows.Forms.CheckBox
    Friend WithEvents ChkEmbossInvert As System.Windows.Forms.CheckBox
    Friend WithEvents TabPagePerspective As System.Windows.Forms.TabPage
    Friend WithEvents GBPerspectiveProps As System.Windows.Forms.GroupBox
    Friend WithEvents ChkPerspectiveEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents ChkPerspectiveHQ As System.Windows.Forms.CheckBox
    Friend WithEvents CtlPerspectiveHeight As TelviNix.CtlCombSilder
    Friend WithEvents CtlPerspectiveWidth As TelviNix.CtlCombSilder
    Friend WithEvents CtlPerspectiveScale As TelviNix.CtlCombSilder
    Friend WithEvents GBTransformationsAdvanced As System.Windows.Forms.GroupBox
    Friend WithEvents ChkTransforomObjectMask As System.Windows.Forms.CheckBox
    Friend WithEvents ChkTransforomObjectContent As System.Windows.Forms.CheckBox
    Friend WithEvents TabPageDeep3D As System.Windows.Forms.TabPage
    Friend WithEvents GB3DProps As System.Windows.Forms.GroupBox
    Friend WithEvents ChkDeep3DEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents ChkDeep3DGaussianBlur As System.Windows.Forms.CheckBox
    Friend WithEvents CtlSmoothLevel As TelviNix.CtlCombSilder
    Friend WithEvents Ctl3DFactor As TelviNix.CtlCombSilder
    Friend WithEvents CtlDeep3DLevel As TelviNix.CtlCombSilder
    Friend WithEvents CtlDeep3DAngle As TelviNix.SolmeBexMultiAnglePicker
    Friend WithEvents CtlColorSetTYPEPicker1 As TelviNix.CtlColorSetTYPEPicker
    Friend WithEvents TabPagePaint As System.Windows.Forms.TabPage
    Friend WithEvents GBPaintProps As System.Windows.Forms.GroupBox
    Friend WithEvents ChkPaintEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents CtlPaintOpacity As TelviNix.CtlCombSilder
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TabPageContourCurve As System.Windows.Forms.TabPage
    Friend WithEvents CtlEditCurvesSet1 As TelviNix.CtlEditCurvesSet
    Friend WithEvents CtlOutlineTens As TelviNix.CtlCombSilder
    Friend WithEvents CtlGlowTens As TelviNix.CtlCombSilder
    Friend WithEvents CtlInnerGlowTens As TelviNix.CtlCombSilder
    Friend WithEvents CtlInlineTens As TelviNix.CtlCombSilder
    Friend WithEvents CtlEmbossTens As TelviNix.CtlCombSilder
    Friend WithEvents CtlOutlineQuality As TelviNix.SolmeBexEdgeFilterQuality
    Friend WithEvents LblOutlineEdgeType As System.Windows.Forms.Label
    Friend WithEvents CtlOutineEdgeType As TelviNix.SolmeBexEdgeFilterContourMode
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CtlInlineEdgeType As TelviNix.SolmeBexEdgeFilterContourMode
    Friend WithEvents CtlInlineQuality As TelviNix.SolmeBexEdgeFilterQuality
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
