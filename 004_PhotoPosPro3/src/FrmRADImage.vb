''' <summary>
''' Each new instance increments the shared counter and names itself after it, for example
''' FrmImage3.
''' </summary>
Public Class FrmRADImage

    Public Sub New()
        InitializeComponent()
        OppenedImageFormsCounter += 1
        Me.Name = "FrmImage" & CStr(OppenedImageFormsCounter)
    End Sub

End Class
