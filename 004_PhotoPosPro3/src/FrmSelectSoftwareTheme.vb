' Startup dialog that lets the user pick one of three editor color themes and saves the choice to
' the application's registry settings. On load it shows novice preview images when the novice
' interface is active, checks one option at random and styles it. Each check change restyles all
' three options, and Next writes the theme and turns the dialog off for later launches.
Imports System.Drawing.Drawing2D
Imports Telerik.WinControls.UI
Imports Telerik.WinControls
Public Class FrmSelectSoftwareTheme
    Inherits System.Windows.Forms.Form

    Private l_CallerForm As Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Shows the form modally; the caller reference is held only while the dialog is open and is
    ''' cleared once ShowDialog returns.
    ''' </summary>
    Public Sub SelectStyle(ByRef CallerForm As Form)

        l_CallerForm = CallerForm
        Me.ShowDialog()
        l_CallerForm = Nothing

    End Sub

    Private Sub FrmSelectSoftwareTheme_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' FrmStartup reads NovicProInterfaceType from settings before it calls SelectStyle, so the
        ' value is already set here.
        If NovicProInterfaceType = AppTypeNoviceProInterface.Novice Then
            RDClassicTheme.Image = My.Resources.ScreenShotBlackNovice_White_300
            RDBlackTheme.Image = My.Resources.ScreenShotBlackNovice_Black_300
            RDSilverTheme.Image = My.Resources.ScreenShotBlackNovice_Gray_300
        End If
        Randomize()
        ' Rnd returns a value in [0,1), so Int(3 * Rnd()) is 0, 1 or 2; for example, 0.7 gives
        ' 2.1, which truncates to 2 and checks the silver option.
        Select Case CInt(Int(3 * Rnd())) + 0
            Case 0
                RDClassicTheme.Checked = True
            Case 1
                RDBlackTheme.Checked = True
            Case 2
                RDSilverTheme.Checked = True
        End Select
        Call HighlightSelected()

    End Sub

    ''' <summary>
    ''' Resets all three options to 10pt regular, then enlarges the checked one to 12pt bold, so the
    ''' result depends only on the current check state and repeated calls do no harm.
    ''' </summary>
    Private Sub HighlightSelected()

        RDClassicTheme.Font = New Font(RDClassicTheme.Font.Name, 10, FontStyle.Regular)
        RDBlackTheme.Font = New Font(RDBlackTheme.Font.Name, 10, FontStyle.Regular)
        RDSilverTheme.Font = New Font(RDSilverTheme.Font.Name, 10, FontStyle.Regular)
        If RDClassicTheme.Checked Then
            RDClassicTheme.Font = New Font(RDClassicTheme.Font.Name, 12, FontStyle.Bold)
        End If
        If RDBlackTheme.Checked Then
            RDBlackTheme.Font = New Font(RDBlackTheme.Font.Name, 12, FontStyle.Bold)
        End If
        If RDSilverTheme.Checked Then
            RDSilverTheme.Font = New Font(RDSilverTheme.Font.Name, 12, FontStyle.Bold)
        End If

    End Sub

    Private Sub RDClassicTheme_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDClassicTheme.CheckedChanged

        Call HighlightSelected()

    End Sub

    Private Sub RDBlackTheme_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDBlackTheme.CheckedChanged

        Call HighlightSelected()

    End Sub

    Private Sub RDSilverTheme_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDSilverTheme.CheckedChanged

        Call HighlightSelected()
    End Sub

    ''' <summary>
    ''' Writing ShowOnStartup as False makes FrmStartup skip this dialog on later launches; closing
    ''' the form any other way leaves the flag alone, so the dialog appears again.
    ''' </summary>
    Private Sub BtnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext.Click

        Call SaveSelectedTheme()
        Call SaveSetting(AppGlobalRegEntryKey, "FrmSelectSoftwareTheme", "ShowOnStartup", CStr(False))
        Me.Close()

    End Sub

    ''' <summary>
    ''' Stores the ThemeStyle value as a numeric string under MdlMain/EditorTheme; if no option is
    ''' checked, nothing is written.
    ''' </summary>
    Private Sub SaveSelectedTheme()

        If RDClassicTheme.Checked Then
            Call SaveSetting(AppGlobalRegEntryKey, "MdlMain", "EditorTheme", CStr(ThemeStyle.Classic))
        End If
        If RDBlackTheme.Checked Then
            Call SaveSetting(AppGlobalRegEntryKey, "MdlMain", "EditorTheme", CStr(ThemeStyle.HighContrast))
        End If
        If RDSilverTheme.Checked Then
            Call SaveSetting(AppGlobalRegEntryKey, "MdlMain", "EditorTheme", CStr(ThemeStyle.Silver))
        End If

    End Sub

End Class
