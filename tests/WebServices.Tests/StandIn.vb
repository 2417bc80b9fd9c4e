Imports System.Net
Imports System.Net.Sockets

''' <summary>
''' Runs the web services stand-in on a free loopback port for one test; Dispose stops it.
''' </summary>
Public Class StandIn
    Implements IDisposable

    Private ReadOnly Listener As HttpListener
    Public ReadOnly RootURL As String

    Public Sub New()
        Dim l_Probe As New TcpListener(IPAddress.Loopback, 0)
        l_Probe.Start()
        Dim l_Port As Integer = CType(l_Probe.LocalEndpoint, IPEndPoint).Port
        l_Probe.Stop()
        Listener = WebServicesStandIn.StandInServer.Start(l_Port)
        RootURL = "http://127.0.0.1:" & l_Port
    End Sub

    ''' <summary>
    ''' Runs l_Start, then pumps messages until a visible form matching l_Match shows, or 10 seconds
    ''' pass. A timer hands that form to l_Found and closes it, so a form shown modally inside
    ''' l_Start or the pump is caught as well.
    ''' </summary>
    Public Shared Sub CloseWhenShown(ByVal l_Match As Func(Of Form, Boolean), ByVal l_Found As Action(Of Form), ByVal l_Start As Action)
        Dim l_Done As Boolean = False
        Dim l_Timer As New Timer With {.Interval = 100}
        AddHandler l_Timer.Tick, Sub()
                                     Dim l_Form As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Visible AndAlso l_Match(f))
                                     If l_Form Is Nothing Or l_Done Then Return
                                     l_Done = True
                                     l_Found(l_Form)
                                     l_Form.Close()
                                 End Sub
        l_Timer.Start()
        Try
            l_Start()
            Dim l_Until As Date = Now.AddSeconds(10)
            While Not l_Done And Now < l_Until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            End While
        Finally
            l_Timer.Dispose()
        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Close()
    End Sub
End Class
