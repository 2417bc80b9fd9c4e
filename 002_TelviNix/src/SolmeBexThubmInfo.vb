''' <summary>
''' Shows one image's file name, size, pixel dimensions and DPI as text in a single label, rebuilt
''' by each SetInfo call.
''' </summary>
Public Class SolmeBexThubmInfo

    Public Sub SetInfo(ByVal l_ThumbInfo As SolmeBexThubmView_FileInfo)
        ' Clearing first makes each call replace the previous image's details instead of appending
        ' below them.
        Me.LblInfo.Text = ""

        ' Each value ends with two line breaks, leaving a blank line between entries.
        Me.LblInfo.Text &= "File Name: " & l_ThumbInfo.ImageName & vbCrLf & vbCrLf
        Me.LblInfo.Text &= "File Size: " & l_ThumbInfo.ImageSizeKB & vbCrLf & vbCrLf
        Me.LblInfo.Text &= "Image Width: " & l_ThumbInfo.ImageWidthPX & "px" & vbCrLf & vbCrLf
        Me.LblInfo.Text &= "Image Height: " & l_ThumbInfo.ImageHeightPX & "px" & vbCrLf & vbCrLf
        Me.LblInfo.Text &= "Dpi X: " & l_ThumbInfo.ImageDpiX & vbCrLf & vbCrLf
        Me.LblInfo.Text &= "Dpi Y: " & l_ThumbInfo.ImageDpiY & vbCrLf & vbCrLf

    End Sub

    Public Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub
End Class
