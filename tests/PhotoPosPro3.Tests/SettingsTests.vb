Public Class SettingsTests

    ''' <summary>A value too long for the registry goes to a side file; a shorter one saved over a longer one reads back as saved.</summary>
    <Fact>
    Public Sub ALongSettingSavedOverALongerOneReadsBackAsSaved()
        Dim l_Root As String = TelviNix.MdlMain.AppDataRoot
        TelviNix.MdlMain.AppDataRoot = Path.GetTempPath().TrimEnd("/"c)
        Try
            Photo_Pos_Pro_3.MdlMain.SaveSetting("PhotoPosPro3 Tests", "Settings", "Long", New String("a"c, 20000))
            Photo_Pos_Pro_3.MdlMain.SaveSetting("PhotoPosPro3 Tests", "Settings", "Long", New String("b"c, 15000))
            Assert.Equal(New String("b"c, 15000), Photo_Pos_Pro_3.MdlMain.GetSetting("PhotoPosPro3 Tests", "Settings", "Long"))
        Finally
            File.Delete(Path.Combine(Path.GetTempPath(), "PhotoPosPro3 Tests-Settings-Long.Set.Data.POSData"))
            DeleteSetting("PhotoPosPro3 Tests")
            TelviNix.MdlMain.AppDataRoot = l_Root
        End Try
    End Sub

End Class
