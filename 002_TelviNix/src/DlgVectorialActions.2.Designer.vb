Partial Class DlgVectorialActions
    Inherits System.Windows.Forms.Form

    Friend WithEvents TabControlEffects As TabControl
    Friend WithEvents TabPageShadow As TabPage
    Friend WithEvents TabPageInnerShadow As TabPage
    Friend WithEvents GBShadowProps As GroupBox
    Friend WithEvents CtlShadowBlur As CtlCombSilder
    Friend WithEvents CtlShadowLevel As CtlCombSilder
    Friend WithEvents CtlShadowAngle As SolmeBexMultiAnglePicker
    Friend WithEvents CtlShadowOpacity As CtlCombSilder
    Friend WithEvents BtnHelp As SolmeBexHelpBtn
    Friend WithEvents BtnCancel As SolmeBexCancelBtn
    Friend WithEvents BtnOK As SolmeBexOKBtn
    Friend WithEvents GBForeStyle As GroupBox
    Friend WithEvents ChkShadowHQ As CheckBox
    Friend WithEvents CtlCombinedForeStylePicker1 As CtlCombinedPicker
    Friend WithEvents GBInnerShadowProps As GroupBox
    Friend WithEvents ChkInnerShadowHQ As CheckBox
    Friend WithEvents CtlInnerShadowOpacity As CtlCombSilder
    Friend WithEvents CtlInnerShadowBlur As CtlCombSilder
    Friend WithEvents CtlInnerShadowLevel As CtlCombSilder
    Friend WithEvents CtlInnerShadowAngle As SolmeBexMultiAnglePicker
    Friend WithEvents CtlInnerShadowIntensity As CtlCombSilder
    Friend WithEvents TabPageGlow As TabPage
    Friend WithEvents TabPageInnerGlow As TabPage
    Friend WithEvents TabPageBevel As TabPage
    Friend WithEvents GBGlowProps As GroupBox
    Friend WithEvents CtlGlowIntensity As CtlCombSilder
    Friend WithEvents CtlGlowOpacity As CtlCombSilder
    Friend WithEvents CtlGlowBlur As CtlCombSilder
    Friend WithEvents CtlGlowLevel As CtlCombSilder
    Friend WithEvents CtlGlowAngle As SolmeBexMultiAnglePicker
    Friend WithEvents ChkGlowAllDirections As CheckBox
    Friend WithEvents CtlInvertGlowTH As CtlCombSilder
    Friend WithEvents ChkInvertGlow As CheckBox
    Friend WithEvents ChkShadowEnabled As CheckBox
    Friend WithEvents ChkInnerShadowEnabled As CheckBox
    Friend WithEvents ChkGlowEnabled As CheckBox
    Friend WithEvents GBInnerGlowProps As GroupBox
    Friend WithEvents ChkInnerGlowEnabled As CheckBox
    Friend WithEvents ChkInvertInnerGlow As CheckBox
    Friend WithEvents CtlInnerGlowInnerLight As CtlCombSilder
    Friend WithEvents ChkInnerGlowAllDirections As CheckBox
    Friend WithEvents CtlInnerGlowIntensity As CtlCombSilder
    Friend WithEvents CtlInnerGlowOpacity As CtlCombSilder
End Class
