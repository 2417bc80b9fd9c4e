' Test form whose only behavior runs on load: it turns off AutoSize on the command bar drop-down
' list and fixes its size at 200 by 50 pixels.
Imports BelviVex
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports Photo_Pos_Pro.GeneratedClass_PPP
Imports TelviNix.ClsMsi
Imports TelviNix.ClsWin32
Imports System
Imports Telerik.WinControls.UI
Imports Telerik.WinControls


Public Class FrmTests1

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

    End Sub

    Private Sub FrmTests1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        CommandBarDropDownList1.AutoSize = False
        CommandBarDropDownList1.Size = New Size(200, 50)

    End Sub
End Class
