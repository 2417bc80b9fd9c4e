''' <summary>
''' Fills its title and labels on load with the edition, trial flag, version, process bitness, OS
''' and MAC address; OK hides the form, and clicking the home page label opens its link.
''' </summary>
Public Class FrmAboutBox1

    Private Sub FrmAboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Me.Icon = My.Resources.Resources.MainFormIcon
        ' The edition picks Premium or Free, and " (Trial)" is added only when Trm is 1, e.g.
        ' "About <name> Premium Version (Trial)".
        Me.Text = "About " & Application.ProductName & IIf(SoftwareVersionType = PhotoPosProVersionType.Premium_Version, " Premium Version", " Free Version") & IIf(Trm = 1, " (Trial)", "")

        ' Bitness is that of the running process, so a 32-bit process on a 64-bit OS shows "32
        ' Bit".
        LblVersion.Text = Application.ProductName & " v" & CallerAppVersion() & " " & AppAditionalVersionString & " " & IIf(Environment.Is64BitProcess, "64 Bit", "32 Bit") & " Version"
        LblCopyright.Text = "Copyright (c) 2003-2020 Example Company Inc."
        LblHomePage.Text = ProductRootURL.LinkURL

        LblOSVersion.Text = "OS: " & Environment.OSVersion.ToString

        TxtMacAddr.Text = getMacAddress()

    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        Me.Hide()

    End Sub


    Private Sub LblHomePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblHomePage.Click
        ' Mono's Process.Start(url) finds xdg-open on the PATH but never starts it, so xdg-open is started with the URL.
        System.Diagnostics.Process.Start("xdg-open", ProductRootURL.LinkURL)

    End Sub
End Class
