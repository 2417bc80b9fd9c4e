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
    ''' Pumps messages until l_Find returns a form or l_Seconds pass. A form that opens modally
    ''' inside the pump is handed to l_Found from a timer, which then closes it.
    ''' </summary>
    Public Shared Sub WhileShown(Of T As Form)(ByVal l_Found As Action(Of T), ByVal l_Seconds As Integer)
        Dim l_Done As Boolean = False
        Dim l_Timer As New Timer With {.Interval = 100}
        AddHandler l_Timer.Tick, Sub()
                                     Dim l_Form As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                                     If l_Form Is Nothing Or l_Done Then Return
                                     l_Done = True
                                     l_Found(l_Form)
                                     l_Form.Close()
                                 End Sub
        l_Timer.Start()
        Dim l_Until As Date = Now.AddSeconds(l_Seconds)
        While Not l_Done And Now < l_Until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        l_Timer.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Close()
    End Sub
End Class
