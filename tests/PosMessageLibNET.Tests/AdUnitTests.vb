''' <summary>
''' Checks ClsAdUnit.SetAdFromString, which splits a reply on "~!~" into key=value pairs, fills the
''' ad's properties and reports whether the ad is ready to show.
''' </summary>
Public Class AdUnitTests
    <Fact>
    Public Sub AdReplyIsReadIntoItsProperties()
        Dim Ad As New ClsAdUnit
        ' Fallbacks apply: AdTime = -1 gives GlobalAdsTime 12, Width gives GlobalWidth 500, and an
        ' empty AddTitle gives the default title.
        Assert.True(Ad.SetAdFromString("x~!~AdsCount=3~!~AdTime=-1~!~GlobalAdsTime=12~!~Width=40~!~GlobalWidth=500~!~Height=300" &
                                       "~!~AdID=7~!~ShowOnlyOnce=True~!~AddTitle=~!~AdHTMLCode=<a href=x>go</a>"))
        Assert.True(Ad.AdReadyToShow)
        Assert.Equal(3L, Ad.AdsCount)
        Assert.Equal(12L, Ad.AdTime)
        Assert.Equal(500L, Ad.AdWidth)
        Assert.Equal(300L, Ad.AdHeight)
        Assert.Equal("7", Ad.AdID)
        Assert.True(Ad.ShowOnlyOnce)
        Assert.Equal("Sponsor Ad/Message", Ad.AddTitle)
        Assert.Equal("<a href=x>go</a>", Ad.HTMLcode)
    End Sub

    <Fact>
    Public Sub EmptyTimeoutOrRepeatedKeysAreRejected()
        Dim Ad As New ClsAdUnit
        Assert.False(Ad.SetAdFromString(""))
        Assert.False(Ad.SetAdFromString("Timeout"))
        ' "adid" counts as a repeat of "AdID", so keys are matched regardless of case.
        Assert.False(Ad.SetAdFromString("x~!~AdID=1~!~adid=2"))
        Assert.False(Ad.AdReadyToShow)
    End Sub
End Class
