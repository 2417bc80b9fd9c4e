Partial Class DlgRasterActions1
    Inherits System.Windows.Forms.Form

    Friend WithEvents PicPrevBefore As System.Windows.Forms.PictureBox
    Friend WithEvents PicPrevAfter As System.Windows.Forms.PictureBox
    Friend WithEvents GBoxProperties As System.Windows.Forms.GroupBox
    Friend WithEvents GBOpacityAndBlendMode As System.Windows.Forms.GroupBox
    Friend WithEvents TablePreviewLayout As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents CtlCombSilderParam1 As TelviNix.CtlCombSilder
    Friend WithEvents CtlCombSilderParam3 As TelviNix.CtlCombSilder
    Friend WithEvents CtlCombSilderParam2 As TelviNix.CtlCombSilder
    Friend WithEvents ChkAdvanced As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAutoProof As System.Windows.Forms.CheckBox
    Friend WithEvents CtlCombSilderOpacity As TelviNix.CtlCombSilder
    Friend WithEvents LblBmode As System.Windows.Forms.Label
    Friend WithEvents CmbBlendMode As System.Windows.Forms.ComboBox
    Friend WithEvents GBTexture As System.Windows.Forms.GroupBox
    Friend WithEvents ChkInvert As System.Windows.Forms.CheckBox
    Friend WithEvents ChkLink As System.Windows.Forms.CheckBox
    Friend WithEvents PanelAdbavced As System.Windows.Forms.Panel
    Friend WithEvents TimerLoadSettings As System.Windows.Forms.Timer
    Friend WithEvents BtnOK As TelviNix.SolmeBexOKBtn
    Friend WithEvents BtnCancel As TelviNix.SolmeBexCancelBtn
    Friend WithEvents BtnHelp As TelviNix.SolmeBexHelpBtn
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents PanelFuncMode As System.Windows.Forms.Panel
    Friend WithEvents LblFuncMode As System.Windows.Forms.Label
    Friend WithEvents CmbFuncMode As System.Windows.Forms.ComboBox
    Friend WithEvents CtlCombSilderParam6 As TelviNix.CtlCombSilder
    Friend WithEvents CtlCombSilderParam5 As TelviNix.CtlCombSilder
    Friend WithEvents CtlCombSilderParam4 As TelviNix.CtlCombSilder
    Friend WithEvents ChkHQ As System.Windows.Forms.CheckBox
    Friend WithEvents CmbExtraMode1 As System.Windows.Forms.ComboBox
    Friend WithEvents CmbExtraMode2 As System.Windows.Forms.ComboBox
    Friend WithEvents LblExtraMode2 As System.Windows.Forms.Label
    Friend WithEvents LblExtraMode1 As System.Windows.Forms.Label
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents TimerSlowFunctionsRefresh As System.Windows.Forms.Timer
    Friend WithEvents TimerFunctionBrowserPreviewRefresh As System.Windows.Forms.Timer
    Friend WithEvents ChkUseMaskStyle As System.Windows.Forms.CheckBox
    Friend WithEvents ChkInvertMaskStyle As System.Windows.Forms.CheckBox
    Friend WithEvents TimerPreformPreview As System.Windows.Forms.Timer
    Private WithEvents CommonStylePicker As CtlStylePicker
    Private WithEvents CommonColorPicker As CtlPopUpColorPicker
    Private WithEvents l_ActivePPPImageControlPoiner As CtlPPPImager
    Private WithEvents CtlFunctionsBrowser As CtlCustomFunctionsBrowser
End Class
