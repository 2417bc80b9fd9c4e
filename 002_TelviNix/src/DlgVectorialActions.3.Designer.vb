Partial Class DlgVectorialActions
    Inherits System.Windows.Forms.Form

    Friend WithEvents CtlInnerGlowBlur As CtlCombSilder
    Friend WithEvents CtlInnerGlowLevel As CtlCombSilder
    Friend WithEvents CtlInnerGlowAngle As SolmeBexMultiAnglePicker
    Friend WithEvents TabPageOutline As System.Windows.Forms.TabPage
    Friend WithEvents TabPageInline As System.Windows.Forms.TabPage
    Friend WithEvents GBOutlineProps As System.Windows.Forms.GroupBox
    Friend WithEvents ChkOutlineEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents CtlOutlineOpacity As CtlCombSilder
    Friend WithEvents CtlOutlineLevel As CtlCombSilder
    Friend WithEvents GBInlineProps As System.Windows.Forms.GroupBox
    Friend WithEvents ChkInlineEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents CtlInlineOpacity As CtlCombSilder
    Friend WithEvents CtlInlineLevel As CtlCombSilder
    Friend WithEvents TabControlCommon As System.Windows.Forms.TabControl
    Friend WithEvents TabPageForeColor As System.Windows.Forms.TabPage
    Friend WithEvents TabPageAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents GBAdvanced As System.Windows.Forms.GroupBox
    Friend WithEvents CmbBlendMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CtlCombDensity As CtlCombSilder
    Friend WithEvents GBBevelProps As System.Windows.Forms.GroupBox
    Friend WithEvents ChkBevelEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents ChkBevelHQ As System.Windows.Forms.CheckBox
    Friend WithEvents CtlBevelLevel As CtlCombSilder
    Friend WithEvents CtlBevelAngle As SolmeBexMultiAnglePicker
    Friend WithEvents CtlBevelLight As CtlCombSilder
    Friend WithEvents CtlBevelSlope As CtlCombSilder
    Friend WithEvents CmbBevelType As System.Windows.Forms.ComboBox
    Friend WithEvents LblBevelType As System.Windows.Forms.Label
    Friend WithEvents TabPageBackColor As System.Windows.Forms.TabPage
    Friend WithEvents GBBackStyle As System.Windows.Forms.GroupBox
    Friend WithEvents CtlCombinedBackStylePicker1 As CtlCombinedPicker
    Friend WithEvents TabPageEmboss As System.Windows.Forms.TabPage
    Friend WithEvents GBEmbossProps As System.Windows.Forms.GroupBox
    Friend WithEvents ChkEmbossEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents CtlEmbossLight As CtlCombSilder
    Friend WithEvents CtlEmbossIntensity As CtlCombSilder
    Friend WithEvents CtlEmbossOpacity As CtlCombSilder
    Friend WithEvents CtlEmbossLevel As CtlCombSilder
    Friend WithEvents CtlEmbossAngle As SolmeBexMultiAnglePicker
    Friend WithEvents CtlEmbossContourOFFLevel As SolmeBexPopupCombSlider
    Friend WithEvents CtlEmbossContourONLevel As SolmeBexPopupCombSlider
    Friend WithEvents CtlEmbossContours As SolmeBexPopupCombSlider
    Friend WithEvents CtlEmbossContoursSmoothFactor As SolmeBexPopupCombSlider
End Class
