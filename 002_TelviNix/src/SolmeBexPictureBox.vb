' Picture box that exposes every incoming window message to subscribers through an event.
Imports System.Data.OleDb
Public Class SolmeBexPictureBox


    Inherits PictureBox
    Public Event WinMsgProc(ByRef m As Message)

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Handlers run before base handling and can change the message passed on.
        RaiseEvent WinMsgProc(m)
        MyBase.WndProc(m)

    End Sub

End Class
