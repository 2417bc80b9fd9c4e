' Runs application startup: it shows the optional interface and theme dialogs according to saved
' settings, then shows a welcome screen. A one-shot timer tick then builds both editor forms while
' the welcome screen stays visible.
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Resources
Imports TelviNix.ClsMsi
Imports TelviNix.ClsWin32

Public Class FrmStartup

    Private l_FrmWelcome As FrmWelcomeScreen

    Private Sub FrmStartup_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'StartUP process

        If CBool(GetSetting(AppGlobalRegEntryKey, "FrmSelectSoftwareInterface", "ChkShowOnStartup", CStr(True))) Then
            FrmSelectSoftwareInterface.SelectNoviceInterface()
        End If
        ' Any stored value other than "novice", including the default "pro", selects the Pro
        ' interface; this must be set before the theme dialog, whose Load reads it.
        Select Case GetSetting(AppGlobalRegEntryKey, "FrmSelectSoftwareInterface", "SoftwareInterface", "pro")
            Case "novice"
                NovicProInterfaceType = AppTypeNoviceProInterface.Novice
            Case Else
                NovicProInterfaceType = AppTypeNoviceProInterface.Pro
        End Select

        If CBool(GetSetting(AppGlobalRegEntryKey, "FrmSelectSoftwareTheme", "ShowOnStartup", CStr(True))) Then
            FrmSelectSoftwareTheme.SelectStyle(Nothing)
        End If

        l_FrmWelcome = FrmWelcomeScreen
        l_FrmWelcome.Show()
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Disabling the timer first makes this tick run only once; the welcome screen is passed to
        ' StartUpPPPEditor, then closed and disposed.
        Timer1.Enabled = False
        l_FrmWelcome.PB1.Value = 5

        Dim HourGlass As New TelviNix.ClsHourGlass

        PPPNoviceEditorFrm = New FrmPPPStarterInterface
        PPPMainEditorFrm = New FrmMain
        Call PPPMainEditorFrm.StartUpPPPEditor(l_FrmWelcome)
        l_FrmWelcome.Close()
        l_FrmWelcome.Dispose()
        l_FrmWelcome = Nothing

    End Sub

End Class
