' Points the rotator at a local StandIn server and checks that the first call at application load
' shows the server's ad in FrmShowAd, with its ID, title and size.
Imports PosMessageLib.NET

Public Class AdTests
    <Fact>
    Public Sub TheFreeEditionGetsTheServersAdShownInFrmShowAd()
        Dim l_Rotator As New ClsRotator
        ' Kept so the Finally can restore it even when an assert fails.
        Dim l_Site As String = l_Rotator.ClassBaseSiteURL
        Using l_Server As New StandIn
            Try
                l_Rotator.ClassBaseSiteURL = l_Server.RootURL
                l_Rotator.ClassTempMsgSavePath = IO.Path.GetTempPath()
                Dim l_Ad As ClsAdUnit = Nothing
                Dim l_Title As String = Nothing
                Dim l_Size As Size
                ' FrmShowAd opens itself modally once its start-up delay has passed.
                StandIn.CloseWhenShown(Function(f) TypeOf f Is FrmShowAd,
                                       Sub(f)
                                           ' Title and size are copied before CloseWhenShown
                                           ' closes the form.
                                           l_Title = f.Text
                                           l_Size = f.Size
                                       End Sub,
                                       Sub() Assert.True(l_Rotator.ShowAutoAdOrMessage("Test", FirstCall_On_AppLoad:=True, pRetAdInfo:=l_Ad)))
                Assert.Equal("1", l_Ad.AdID)
                Assert.StartsWith("Sponsor Ad", l_Title)
                Assert.Equal(New Size(480, 360), l_Size)
            Finally
                l_Rotator.ClassBaseSiteURL = l_Site
            End Try
        End Using
    End Sub
End Class
