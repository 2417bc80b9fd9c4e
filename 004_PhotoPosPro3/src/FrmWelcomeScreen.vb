''' <summary>
''' Welcome form that applies the skin chosen by the saved EditorTheme setting when it loads, sets
''' its title to the product name, and draws a version line onto the BlendedBackground image. It
''' then shows a progress bar reset to 0. SelectSkin maps the theme value to an embedded resource
''' name and loads that stream into VisualStyler1. Any failure while reading the setting or loading
''' the style is caught and ignored, which leaves the current look in place.
''' </summary>
Public Class FrmWelcomeScreen
    Private Sub FrmWelcomeScreen_Load(sender As Object, e As EventArgs) Handles Me.Load
        'load color skin 
        SelectSkin()

        Try
            EditorTheme = GetSetting(AppGlobalRegEntryKey, "MdlMain", "EditorTheme", ThemeStyle.HighContrast)
            Dim CurrSkin As String
            Select Case EditorTheme
                Case ThemeStyle.Classic
                    'restore "old" theme
                    CurrSkin = "Photo_Pos_Pro_3.Office2010 (Silver).vssf"
                Case ThemeStyle.HighContrast
                    'load HC Low theme 
                    CurrSkin = "Photo_Pos_Pro_3.Office2007 (Black)_HC_1.vssf"
                Case ThemeStyle.Silver
                    'load Silver theme 
                    CurrSkin = "Photo_Pos_Pro_3.Office2007 (Black)_1_6_9_1.vssf"
                Case Else
                    'load Blue theme (!= from latest RC version)
                    CurrSkin = "Photo_Pos_Pro_3.Office2007 (Black)_1_6_9_1.vssf"
            End Select

            VisualStyler1.LoadVisualStyle(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(CurrSkin))
        Catch ex As Exception

        End Try
        Me.Text = Application.ProductName
        ' Produces text such as "(v<version> <extra>,64Bit)", with the bitness taken from
        ' Environment.Is64BitProcess, which reports the running process rather than the OS.
        Dim DoVersionString As String = "(" & "v" & CallerAppVersion() & " " & AppAditionalVersionString & "," & IIf(Environment.Is64BitProcess, "64Bit", "32Bit") & ")"
        ' The text is drawn into the BlendedBackground bitmap itself, at x=267 and 48 pixels above
        ' its bottom edge; the Using block disposes the graphics, font and brush.
        Using gr As Graphics = System.Drawing.Graphics.FromImage(Me.BlendedBackground), fnt As New Font("Calibri", 3.2, FontStyle.Bold), br As New SolidBrush(Color.FromArgb(255, 64, 64, 64))
            gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            gr.DrawString(DoVersionString, fnt, br, New Point(267, Me.BlendedBackground.Height - 48))
        End Using
        PB1.Visible = True
        PB1.Value = 0
        ' Repaints at once so the version text and the empty progress bar appear without waiting
        ' for the message loop.
        Me.Refresh()
    End Sub
    Sub SelectSkin()
        Try
            ' When no value is saved, HighContrast is the default; a saved value that can't be
            ' converted throws and lands in the Catch, so no skin is loaded.
            EditorTheme = GetSetting(AppGlobalRegEntryKey, "MdlMain", "EditorTheme", ThemeStyle.HighContrast)
            Dim CurrSkin As String
            ' Classic and HighContrast each pick their own resource; Silver and every other value
            ' share one resource.
            Select Case EditorTheme
                Case ThemeStyle.Classic
                    'restore "old" theme
                    CurrSkin = "Photo_Pos_Pro_3.Office2010 (Silver).vssf"
                Case ThemeStyle.HighContrast
                    'load HC Low theme 
                    CurrSkin = "Photo_Pos_Pro_3.Office2007 (Black)_HC_1.vssf"
                Case ThemeStyle.Silver
                    'load Silver theme 
                    CurrSkin = "Photo_Pos_Pro_3.Office2007 (Black)_1_6_9_1.vssf"
                Case Else
                    'load Blue theme (!= from latest RC version)
                    CurrSkin = "Photo_Pos_Pro_3.Office2007 (Black)_1_6_9_1.vssf"
            End Select

            VisualStyler1.LoadVisualStyle(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(CurrSkin))
        Catch ex As Exception

        End Try
    End Sub

End Class
