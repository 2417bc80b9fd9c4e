Imports Photo_Pos_Pro_3

Public Class ErrorLogTests

    ''' <summary>An error is written to the log viewer, which shows it; once the viewer was closed, the next error opens it again.</summary>
    <Fact>
    Public Sub EachErrorIsShownInTheLogViewer()
        AddErrorToLog("first failure")
        Assert.True(Glbl_FrmLogViewer.Visible)
        Assert.EndsWith(": first failure", Glbl_FrmLogViewer.TxtLogInfo.Text)
        Glbl_FrmLogViewer.Close()
        AddErrorToLog("second failure")
        Assert.True(Glbl_FrmLogViewer.Visible)
        Assert.EndsWith(": second failure", Glbl_FrmLogViewer.TxtLogInfo.Text)
        Glbl_FrmLogViewer.Close()
    End Sub

    ''' <summary>While the viewer stays open, a second error is added below the first.</summary>
    <Fact>
    Public Sub ASecondErrorKeepsTheFirstInTheLog()
        AddErrorToLog("first failure", False)
        AddErrorToLog("second failure", False)
        Assert.Contains(": first failure" & vbCrLf, Glbl_FrmLogViewer.TxtLogInfo.Text)
        Assert.EndsWith(": second failure", Glbl_FrmLogViewer.TxtLogInfo.Text)
        Glbl_FrmLogViewer.Dispose()
    End Sub

End Class
