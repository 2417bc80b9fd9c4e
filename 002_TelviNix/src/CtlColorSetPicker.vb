''' <summary>
''' Shows a preview of a hooked Cls2010Gradient in Pic1 and lets the user change it through a
''' CtlColorSetsBrowseEdit shown in a FrmPosPopup. Browser changes are applied to the hooked
''' gradient, which is then redrawn. Each applied change raises GradientColorSetChanged at once.
''' GradientColorSetChanged_Stable is raised only after TimerGadColorSetChangedStable ticks with no
''' newer change.
''' </summary>
Public Class CtlColorSetPicker
    Private l_HookedGrad As Cls2010Gradient
    Public Event GradientColorSetChanged(ByRef l_NewGrad As Cls2010Gradient)
    Public Event GradientColorSetChanged_Stable(ByRef l_NewGrad As Cls2010Gradient)
    Public GradientColorSetBrowsePath As String
    Public GradientColorSetBrowseRootPath As String

    Public WithEvents l_CtlColorSetBrowser As New CtlColorSetsBrowseEdit

    ''' <summary>
    ''' Hooking a fresh gradient here means l_HookedGrad is set before any click or browser event
    ''' uses it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim l_Grad As New Cls2010Gradient
        HookGradientColorSet(l_Grad)
    End Sub
    ''' <summary>
    ''' Only the reference is kept, so later browser changes land in the caller's object; hooking
    ''' redraws but raises no events.
    ''' </summary>
    Public Sub HookGradientColorSet(ByRef l_GradToHook As Cls2010Gradient)
        l_HookedGrad = Nothing
        l_HookedGrad = l_GradToHook
        RefreshGradPreview()
    End Sub
    Public Sub RefreshGradPreview(Optional ByVal RaiseGradColorSetEventChange As Boolean = False)
        If Not (l_HookedGrad Is Nothing) Then
            l_HookedGrad.GradPrevImageWi = Pic1.Width
            l_HookedGrad.GradPrevImageHe = Pic1.Height


            Dim l_OldBackImage As Image = Pic1.BackgroundImage
            Dim l_OldPrevImage As Image = Pic1.Image
            Pic1.BackgroundImage = New Bitmap(Pic1.Width, Pic1.Height)
            ' The old background is disposed only after Pic1 holds the new bitmap, so Pic1 never
            ' shows a disposed image.
            If Not (l_OldBackImage Is Nothing) Then l_OldBackImage.Dispose()
            Dim l_GdiPlusDraw As New Cls2010GdiPlusDraw
            l_GdiPlusDraw.SetImageBitmap(Pic1.BackgroundImage)
            l_GdiPlusDraw.DrawTransparentBG_Bmp(0, 0, Pic1.BackgroundImage.Width, Pic1.BackgroundImage.Height, 1, 15, 15, , , 0, 0)
            Pic1.Image = l_HookedGrad.GetGradPrevBMP(True)
            ' The identity check keeps the image now on screen from being disposed if
            ' GetGradPrevBMP returns the same object.
            If Not (l_OldPrevImage Is Nothing) AndAlso Not (l_OldPrevImage Is Pic1.Image) Then l_OldPrevImage.Dispose()


            If RaiseGradColorSetEventChange = True Then
                RaiseEvent GradientColorSetChanged(l_HookedGrad)
                ' Turning the timer off then on restarts its interval, so a burst of changes gives
                ' one stable event after the last of them.
                TimerGadColorSetChangedStable.Enabled = False : TimerGadColorSetChangedStable.Enabled = True
            End If
        End If
    End Sub
    Private Sub TimerGadColorSetChangedStable_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerGadColorSetChangedStable.Tick
        ' The timer is stopped first, so each restart yields one stable event.
        TimerGadColorSetChangedStable.Enabled = False
        RaiseEvent GradientColorSetChanged_Stable(l_HookedGrad)
    End Sub

    Private Sub CtlColorSetPicker_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        RefreshGradPreview()
    End Sub

    Private Sub BtnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pic1.Click, BtnSelect.Click
        PopupDropdown()
    End Sub
    Public Sub PopupDropdown()
        ' The single browser is reused, so it is loaded with the current gradient and paths before
        ' each popup.
        l_CtlColorSetBrowser.SelectEditColorSet(l_HookedGrad, GradientColorSetBrowsePath, GradientColorSetBrowseRootPath)
        Dim l_Popup As New FrmPosPopup(Me, l_CtlColorSetBrowser, True, True, "Gradient Color Set Picker", FormBorderStyle.SizableToolWindow)
        l_Popup.Show()
    End Sub
    Private Sub l_CtlColorSetBrowser_GradientColorSetChanged(ByRef l_NewGrad As Cls2010Gradient) Handles l_CtlColorSetBrowser.GradientColorSetChanged
        ' CloneGradTo receives the hooked gradient as its target, so the hooked reference itself
        ' is kept.
        l_NewGrad.CloneGradTo(l_HookedGrad)
        RefreshGradPreview(True)
    End Sub

    Private Sub l_CtlColorSetBrowser_GradientColorSetChanged_DoubleClick(ByRef l_NewGrad As Cls2010Gradient) Handles l_CtlColorSetBrowser.GradientColorSetChanged_DoubleClick
        ' A double-click hides the popup before applying; errors from hiding are ignored.
        If Not (l_CtlColorSetBrowser.Parent Is Nothing) Then
            Try
                l_CtlColorSetBrowser.Parent.Hide()
            Catch ex As Exception

            End Try
        End If

        l_NewGrad.CloneGradTo(l_HookedGrad)
        RefreshGradPreview(True)
    End Sub

    Public ReadOnly Property TempCancelAutoDropDownHide() As Boolean
        Get
            ' True only while the browser has a visible parent; no parent or an exception gives
            ' False.
            If Not (l_CtlColorSetBrowser.Parent Is Nothing) Then
                Try
                    Return l_CtlColorSetBrowser.Parent.Visible
                Catch ex As Exception

                End Try
            End If

            Return False
        End Get
    End Property
End Class
