' Reads and resets globals in the program's Friend module MdlMain through reflection, and points
' the program at a local StandIn server through the Server\RootURL setting only for the length of
' the ConnectToServer call. One test checks that connecting loads the server's variables; the
' other submits a key through FrmRegApp and checks the refusal message and that no key is stored.
Imports Photo_Pos_Pro_3

Public Class ServerTests
    ''' <summary>
    ''' The program's globals sit in its Friend module MdlMain.
    ''' </summary>
    Private Shared ReadOnly MdlMain As Type = GetType(FrmMain).Assembly.GetType("Photo_Pos_Pro_3.MdlMain")

    Private Shared Function RegKey() As String
        ' GetValue returns Object, which is converted to String on return.
        Return MdlMain.GetField("AppGlobalRegEntryKey").GetValue(Nothing)
    End Function

    ''' <summary>
    ''' Points the program at the stand-in through its Server\RootURL setting, as the start does.
    ''' </summary>
    Private Shared Sub Connect(ByVal l_Server As StandIn)
        SaveSetting(RegKey(), "Server", "RootURL", l_Server.RootURL)
        Try
            FrmMain.ConnectToServer()
        Finally
            ' Deleted in Finally, so the setting goes away even if ConnectToServer throws.
            DeleteSetting(RegKey(), "Server", "RootURL")
        End Try
    End Sub

    <Fact>
    Public Sub TheServerVariablesAndTheLoginComeFromTheServerTheSettingNames()
        Using l_Server As New StandIn
            ' The three globals are reset first, so the values asserted afterwards can only have
            ' come from the connection.
            MdlMain.GetField("Freeware_MaxSaveWiHe").SetValue(Nothing, 0)
            MdlMain.GetField("MaxTips").SetValue(Nothing, 0L)
            MdlMain.GetField("Glbl_ServerConnectionEstablidhed").SetValue(Nothing, False)
            Connect(l_Server)
            Assert.Equal(1000, MdlMain.GetField("Freeware_MaxSaveWiHe").GetValue(Nothing))
            Assert.Equal(3L, MdlMain.GetField("MaxTips").GetValue(Nothing))
            Assert.True(MdlMain.GetField("Glbl_ServerConnectionEstablidhed").GetValue(Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub RegistrationIsRefusedWithTheServersMessageAndWritesNoKey()
        Using l_Server As New StandIn
            Connect(l_Server)
            ' Cleared first, so the final assert shows that the refused registration wrote
            ' nothing.
            SaveSetting(RegKey(), "Vars", "rkval", "")
            Dim l_Message As String = Nothing
            Using l_Reg As New FrmRegApp
                l_Reg.Show()
                ' Find also searches child controls, and the first match is used as the key box.
                l_Reg.Controls.Find("TxtRegKey", True)(0).Text = "AAAA-BBBB-CCCC-DDDD"
                ' MsgBox shows Mono's MessageBoxForm, which keeps its text in msgbox_text.
                StandIn.CloseWhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
                                       Sub(f) l_Message = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f),
                                       Sub() CType(l_Reg.Controls.Find("BtnOK", True)(0), Button).PerformClick())
            End Using
            Assert.Equal("This registration key is not valid. No key was issued.", l_Message)
            Assert.Equal("", GetSetting(RegKey(), "Vars", "rkval", ""))
        End Using
    End Sub
End Class
