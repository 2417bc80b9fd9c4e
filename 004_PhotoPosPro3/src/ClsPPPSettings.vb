' Serializes the recent-file collection into one delimited string: a header, a count entry, then
' one "RecentFileN" entry per item, each written as name, value splitter, value, info splitter.
Imports TelviNix

Public Class ClsPPPSettings
    Const ClsInfoSplitter As String = "<PPPsis>"
    Const ClsValueSplitter As String = "<PPPsvs>"
    Public Const RecentFilesHistorySize As Long = 12
    Public RecentFile1 As String
    Public RecentFile2 As String
    Public RecentFile3 As String
    Public RecentFile4 As String
    Public RecentFilesClc As New Collection

    Public Function GetClassDataToString() As String
        Dim StrCL As String

        StrCL = CreatePPPInfoStrHeader("ClsPPPSettingsScriptData", 1.01, ClsInfoSplitter, ClsValueSplitter)

        StrCL = StrCL & "RecentFilesClc_Count" & ClsValueSplitter & CStr(RecentFilesClc.Count) & ClsInfoSplitter
        If RecentFilesClc.Count > 0 Then
            Dim i As Integer
            ' Collection indexes from 1, so entry names run RecentFile1 to RecentFileN; an empty
            ' collection yields only the header and a count of 0.
            For i = 1 To RecentFilesClc.Count
                StrCL = StrCL & "RecentFile" & CStr(i) & ClsValueSplitter & RecentFilesClc(i) & ClsInfoSplitter
            Next
        End If

        Return StrCL
    End Function

End Class
