''' <summary>
''' The home screen: the HTML page held in the PPPHomeScreen resource.
''' </summary>
Public Class FrmHomeScreen
    Inherits Form

    Private WebBrowser1 As New WebBrowser With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Home"
        Icon = My.Resources.MainFormIcon
        Size = New Size(800, 600)
        Controls.Add(WebBrowser1)
        WebBrowser1.DocumentText = My.Resources.PPPHomeScreen
    End Sub
End Class
