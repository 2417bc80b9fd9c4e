' Shows a preview of a style's gradient color set and lets the user change the set type through a
' popup selector. HookGradientColorSet stores the style and calls RefreshView, which paints a
' transparent background and the gradient into Pic1. A click opens a FrmPosPopup hosting the
' single selector instance. When the selector reports a change, the preview is redrawn and
' GradientColorSet_Changed is raised. The browse-path properties pass straight through to that
' selector.
Imports System.Windows.Forms

Public Class CtlColorSetTYPEPicker
  Public Event GradientColorSet_Changed()
  Dim l_HookedStyle As Cls2010Styles
  Public WithEvents l_CtlClrSetTYPESelector As New CtlColorSetTYPESelector

  Public Sub New()

    ' This call is required by the designer.
    InitializeComponent()
    ' Add any initialization after the InitializeComponent() call.
    Dim l_Style As New Cls2010Styles(True)
    HookGradientColorSet(l_Style)

  End Sub

  Sub HookGradientColorSet(ByRef l_StyleToHook As Cls2010Styles)
    l_HookedStyle = Nothing
    l_HookedStyle = l_StyleToHook
    RefreshView()
  End Sub

  Private Sub CtlColorSetTYPEPicker_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    RefreshView()
  End Sub

  Private Sub BtnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSelect.Click, Pic1.Click
    PopupDropdown()
  End Sub

  Sub PopupDropdown()
    ' The selector is reused across popups, so it is pointed at the current hooked style each time
    ' before being shown.
    l_CtlClrSetTYPESelector.SelectStyleGradientColorSetType(l_HookedStyle)
    Dim l_Popup As New TelviNix.FrmPosPopup(Me, l_CtlClrSetTYPESelector, True, True, "Gradient Color Set Picker", FormBorderStyle.SizableToolWindow)
    l_Popup.Show()
  End Sub

  Public Property GradientColorSetBrowsePath() As String
    Get
      Return l_CtlClrSetTYPESelector.GradientColorSetBrowsePath
    End Get
    Set(ByVal value As String)
      l_CtlClrSetTYPESelector.GradientColorSetBrowsePath = value
    End Set
  End Property

  Public Property GradientColorSetBrowseRootPath() As String
    Get
      Return l_CtlClrSetTYPESelector.GradientColorSetBrowseRootPath
    End Get
    Set(ByVal value As String)
      l_CtlClrSetTYPESelector.GradientColorSetBrowseRootPath = value
    End Set
  End Property


  Private Sub RefreshView()
    ' With no style hooked, Pic1 keeps whatever it showed before.
    If l_HookedStyle Is Nothing Then Exit Sub
    Dim l_Gradient As New Cls2010Gradient
    Dim l_GDIP As New TelviNix.Cls2010GdiPlusDraw
    Dim l_OldBackground As Image = Pic1.BackgroundImage
    ' The new bitmap is assigned before the old one is disposed, so Pic1 never holds a disposed
    ' image; each redraw sizes it to Pic1's current size.
    Pic1.BackgroundImage = New Bitmap(Pic1.Width, Pic1.Height)
    If l_OldBackground IsNot Nothing Then l_OldBackground.Dispose()
    l_GDIP.SetImageBitmap(Pic1.BackgroundImage)
    l_GDIP.DrawTransparentBG_Bmp(0, 0, Pic1.BackgroundImage.Width, Pic1.BackgroundImage.Height, 1, 15, 15, System.Drawing.Color.Empty, System.Drawing.Color.Empty, 0, 0)

    Select Case l_HookedStyle.PosStyleType_m_GradColors
      Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_2ColorsGrad
        l_Gradient.Set2ColorsLinearGradients(l_HookedStyle.c2ColorsGrad_Clr1, l_HookedStyle.c2ColorsGrad_Clr2)
      Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_3ColorsGrad
        l_Gradient.Set3ColorsLinearGradients(l_HookedStyle.c3ColorsGrad_Clr1, l_HookedStyle.c3ColorsGrad_Clr2, l_HookedStyle.c3ColorsGrad_Clr3)
      Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_TransparentFade
        ' The fade runs from the colour to the same RGB at alpha 0, e.g. (255,200,0,0) to
        ' (0,200,0,0).
        l_Gradient.Set2ColorsLinearGradients(l_HookedStyle.cTransFadeGrad_Clr1, Color.FromArgb(0, l_HookedStyle.cTransFadeGrad_Clr1))
      Case MdlPosStyler.PosStyleGradColorsType.PosStyleGradColorsType_CustomColors
        l_HookedStyle.PosStyle_Gradient.CloneGradTo(l_Gradient)
    End Select
    ' The preview bitmap takes these dimensions, which is why resizing calls RefreshView.
    l_Gradient.GradPrevImageWi = Pic1.Width
    l_Gradient.GradPrevImageHe = Pic1.Height
    Dim l_OldImage As Image = Pic1.Image
    Pic1.Image = l_Gradient.GetGradPrevBMP(True, True)
    If l_OldImage IsNot Nothing Then l_OldImage.Dispose()
    Pic1.Refresh()
  End Sub

  Private Sub l_CtlClrSetTYPESelector_StyleColorSetType_Changed() Handles l_CtlClrSetTYPESelector.StyleColorSetType_Changed
    ' The preview is redrawn before the event is raised, so handlers see the updated picture.
    Me.RefreshView()
    RaiseEvent GradientColorSet_Changed()
  End Sub

  Public ReadOnly Property RelatedHookedSytle() As Cls2010Styles
    Get
      Return l_HookedStyle
    End Get
  End Property

  Public ReadOnly Property TempCancelAutoDropDownHide() As Boolean
    Get
      Dim l_Visible As Boolean
      ' True when the popup's host is showing or the selector sets its own flag; an exception
      ' while reading Visible counts as not visible.
      If Me.l_CtlClrSetTYPESelector.Parent IsNot Nothing Then
        Try
          l_Visible = Me.l_CtlClrSetTYPESelector.Parent.Visible
        Catch ex As Exception
        End Try
      Else
        l_Visible = False
      End If
      l_Visible = l_Visible Or Me.l_CtlClrSetTYPESelector.TempCancelAutoDropDownHide
      Return l_Visible
    End Get
  End Property

End Class
