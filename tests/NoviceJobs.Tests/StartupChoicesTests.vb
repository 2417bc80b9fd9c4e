' Covers the start-up choices, which are read and written with GetSetting and SaveSetting under
' Key. The constructor points the program's settings key at Key, so the forms and the asserts use
' the same section. The first test answers the interface dialog twice, first to save a choice and
' then to see it shown again. The other two tests seed the settings themselves and then press the
' novice window's theme and reset buttons, so their results do not depend on the order the tests
' run in.
Imports Photo_Pos_Pro_3

''' <summary>
''' The start-up choices: the interface and theme dialogs FrmStartup opens, and the novice theme
''' menu that changes or resets them later. The settings go under a key of the tests' own.
''' </summary>
Public Class StartupChoicesTests

    ''' <summary>
    ''' The program writes under this value through the field set in New, and the asserts read under
    ''' it directly. If the two differ, every GetSetting returns "".
    ''' </summary>
    Private Const Key As String = "NoviceJobsTests 3"

    Public Sub New()
        ' MdlMain is a module, so its field is shared and SetValue takes Nothing as the target.
        ' xUnit builds a new instance for each test, so this runs before every test.
        GetType(FrmMain).Assembly.GetType("Photo_Pos_Pro_3.MdlMain").GetField("AppGlobalRegEntryKey").SetValue(Nothing, Key)
    End Sub

    Private Shared Function Field(ByVal l_Obj As Object, ByVal l_Name As String) As Object
        Return FileJobsTests.Field(l_Obj, l_Name)
    End Function

    <Fact>
    Public Sub NoviceChoiceIsKeptAndShownAgain()
        FileJobsTests.Answer(Of FrmSelectSoftwareInterface)(Sub(l_Dlg)
                                                                 Field(l_Dlg, "RDNoviceInterfcae").Checked = True
                                                                 Field(l_Dlg, "ChkShowOnStartup").Checked = False
                                                                 Field(l_Dlg, "BtnNext").PerformClick()
                                                             End Sub)
        Using l_Frm As New FrmSelectSoftwareInterface
            l_Frm.SelectNoviceInterface()
        End Using
        ' Both values are read back from the section the dialog wrote when BtnNext was pressed.
        Assert.Equal("novice", GetSetting(Key, "FrmSelectSoftwareInterface", "SoftwareInterface"))
        Assert.False(CBool(GetSetting(Key, "FrmSelectSoftwareInterface", "ChkShowOnStartup")))

        ' The second run only records the radio button's state as the dialog shows it. True proves
        ' the saved "novice" was loaded back into the dialog.
        Dim l_Shown As Boolean = False
        FileJobsTests.Answer(Of FrmSelectSoftwareInterface)(Sub(l_Dlg)
                                                                 l_Shown = Field(l_Dlg, "RDNoviceInterfcae").Checked
                                                                 Field(l_Dlg, "BtnNext").PerformClick()
                                                             End Sub)
        Using l_Frm As New FrmSelectSoftwareInterface
            l_Frm.SelectNoviceInterface()
        End Using
        Assert.True(l_Shown)
    End Sub

    <Fact>
    Public Sub ThemeMenuSavesTheThemeAndResetViewForgetsTheStartUpChoices()
        ' These seed the state a novice user would leave behind, so the reset at 55 has something
        ' to forget.
        SaveSetting(Key, "FrmSelectSoftwareInterface", "SoftwareInterface", "novice")
        SaveSetting(Key, "FrmSelectSoftwareTheme", "ShowOnStartup", "False")
        Using l_Frm As New FrmPPPStarterInterface
            Dim l_Nov As TelviNix.CtlPPPPStarterInterface = Field(l_Frm, "CtlPPPPStarterInterface1")
            FileJobsTests.AnswerMessages("OK")
            FileJobsTests.Press(l_Nov, "TSBtnThemeSilver")
            ' The Silver button stores its theme as "2" under the MdlMain section.
            Assert.Equal("2", GetSetting(Key, "MdlMain", "EditorTheme"))

            FileJobsTests.AnswerMessages("Yes", "OK")
            FileJobsTests.Press(l_Nov, "TSBtnResetView")
        End Using
        ' GetSetting returns "" for a missing value, so these asserts pass only if the reset
        ' deleted both entries.
        Assert.Equal("", GetSetting(Key, "FrmSelectSoftwareInterface", "SoftwareInterface"))
        Assert.Equal("", GetSetting(Key, "FrmSelectSoftwareTheme", "ShowOnStartup"))
    End Sub

    ''' <summary>Reset view forgets the theme choice also when no interface was chosen yet.</summary>
    <Fact>
    Public Sub ResetViewForgetsTheThemeWhenNoInterfaceWasChosen()
        ' DeleteSetting raises an error when the section does not exist, and the empty Catch lets
        ' the test start from that state either way.
        Try
            DeleteSetting(Key, "FrmSelectSoftwareInterface")
        Catch
        End Try
        SaveSetting(Key, "FrmSelectSoftwareTheme", "ShowOnStartup", "False")
        Using l_Frm As New FrmPPPStarterInterface
            FileJobsTests.AnswerMessages("Yes", "OK")
            FileJobsTests.Press(Field(l_Frm, "CtlPPPPStarterInterface1"), "TSBtnResetView")
        End Using
        Assert.Equal("", GetSetting(Key, "FrmSelectSoftwareTheme", "ShowOnStartup"))
    End Sub

End Class
