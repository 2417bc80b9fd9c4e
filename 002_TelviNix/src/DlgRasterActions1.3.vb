' Part of the dialog form that handles its lifecycle events. Load calls the size/location and skin
' helpers, then starts a timer whose first tick turns itself off and creates the style object
' after Load has returned. Closing without OK is routed through the cancel handler, and each
' activation refreshes the three slider controls' layout.
Imports TelviNix.Interfaces
Imports System.Web.UI
Imports Telerik.WinControls

Partial Public Class DlgRasterActions1
    Inherits System.Windows.Forms.Form

    Private WithEvents CtlFunctionFilterEditor As CtlConvolutionFilterEditor
    Private WithEvents CurveSetGB As System.Windows.Forms.GroupBox
    Private WithEvents CtlFunctionCurvesSetEditor As CtlEditCurvesSet
    Private WithEvents CtlMaskStylePicker1 As CtlStylePicker

    Private Sub DlgRasterActions1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSizeAndLocation(Me)
        ' Any close not preceded by OK runs the cancel handler with Nothing arguments, so that
        ' handler must not depend on sender or e.
        If Not l_BtnOK_Clicked Then
            Me.BtnCancel_Click(Nothing, Nothing)
        End If
        ' Resetting the flag means the next close of this instance starts as a cancel again.
        l_BtnOK_Clicked = False
    End Sub

    Private Sub DlgRasterActions1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

    End Sub

    Private Sub DlgRasterActions1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFormSizeAndLocation(Me, False, True)
        ApplySkin(Me)
        TimerLoadSettings.Enabled = True
    End Sub

    Private Sub TimerLoadSettings_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLoadSettings.Tick
        ' Turning the timer off first makes this a one-shot tick.
        TimerLoadSettings.Enabled = False

        Try
            Microsoft.VisualBasic.FileIO.FileSystem.GetParentPath(Glbl_DlgRasterActions_TexturePath)
        Catch ex As Exception
        End Try

        l_TextureOrMask = New Cls2010Styles(True)
    End Sub

    Private Sub DlgRasterActions1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        CtlCombSilderParam1.RefreshControlLayout()
        CtlCombSilderParam2.RefreshControlLayout()
        CtlCombSilderParam3.RefreshControlLayout()
    End Sub

End Class
