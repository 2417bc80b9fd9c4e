''' <summary>
''' Lets the user pick one of nine alignments from a grid of check boxes and reports each change.
''' Every box's CheckedChanged goes to one shared handler, which reads AlignmentValue and raises
''' AlignmentChanged with it. Setting AlignmentValue detaches the handlers, clears all boxes, checks
''' the matching one and reattaches them, so a change made in code raises no event. Reading it scans
''' the boxes in a fixed order, the last checked box wins, and Custom results when none is checked.
''' </summary>
Public Class SolmeBexAlignSelect
    Public Event AlignmentChanged(ByVal NewAlignment As PPPContentAlignment)
    Private Sub SolmeBexAlignSelect_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Removing before adding keeps any box from holding the handler twice if Load runs again,
        ' since RemoveHandler does nothing when the handler is not attached.
        RemoveCheckBoxsHandlers()
        AddCheckBoxsHandlers()
    End Sub
    Private Sub AddCheckBoxsHandlers()
        AddHandler ChkTopLeft.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkTopCenter.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkTopRight.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkMiddleLeft.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkMiddleCenter.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkMiddleRight.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkBottomLeft.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkBottomCenter.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        AddHandler ChkBottomRight.CheckedChanged, AddressOf ChkAlign_CheckedChanged
    End Sub
    Private Sub RemoveCheckBoxsHandlers()
        RemoveHandler ChkTopLeft.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkTopCenter.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkTopRight.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkMiddleLeft.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkMiddleCenter.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkMiddleRight.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkBottomLeft.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkBottomCenter.CheckedChanged, AddressOf ChkAlign_CheckedChanged
        RemoveHandler ChkBottomRight.CheckedChanged, AddressOf ChkAlign_CheckedChanged
    End Sub
    Private Sub ChkAlign_CheckedChanged(sender As Object, e As EventArgs)
        ' Reports the value read back from all boxes, not the box that fired, so unchecking the
        ' only checked box raises the event with Custom.
        RaiseEvent AlignmentChanged(AlignmentValue)
    End Sub

    Public Property AlignmentValue As PPPContentAlignment
        Get
            ' Custom is the result when no box is checked, including after the setter receives a
            ' value with no matching box.
            Dim ReVal As PPPContentAlignment = PPPContentAlignment.Custom
            ' The checks do not stop at the first match, so with TopLeft and BottomRight both
            ' checked the result is BottomRight.
            If ChkTopLeft.Checked Then ReVal = PPPContentAlignment.TopLeft
            If ChkTopCenter.Checked Then ReVal = PPPContentAlignment.TopCenter
            If ChkTopRight.Checked Then ReVal = PPPContentAlignment.TopRight
            If ChkMiddleLeft.Checked Then ReVal = PPPContentAlignment.MiddleLeft
            If ChkMiddleCenter.Checked Then ReVal = PPPContentAlignment.MiddleCenter
            If ChkMiddleRight.Checked Then ReVal = PPPContentAlignment.MiddleRight
            If ChkBottomLeft.Checked Then ReVal = PPPContentAlignment.BottomLeft
            If ChkBottomCenter.Checked Then ReVal = PPPContentAlignment.BottomCenter
            If ChkBottomRight.Checked Then ReVal = PPPContentAlignment.BottomRight
            Return ReVal
        End Get
        Set(value As PPPContentAlignment)
            ' With the handlers off, clearing and rechecking the boxes raises no AlignmentChanged,
            ' so only user clicks are reported.
            RemoveCheckBoxsHandlers()

            ChkTopLeft.Checked = False
            ChkTopCenter.Checked = False
            ChkTopRight.Checked = False
            ChkMiddleLeft.Checked = False
            ChkMiddleCenter.Checked = False
            ChkMiddleRight.Checked = False
            ChkBottomLeft.Checked = False
            ChkBottomCenter.Checked = False
            ChkBottomRight.Checked = False

            ' A value with no Case here, such as Custom, leaves every box unchecked, and the
            ' getter then returns Custom.
            Select Case value
                Case PPPContentAlignment.TopLeft
                    ChkTopLeft.Checked = True
                Case PPPContentAlignment.TopCenter
                    ChkTopCenter.Checked = True
                Case PPPContentAlignment.TopRight
                    ChkTopRight.Checked = True
                Case PPPContentAlignment.MiddleLeft
                    ChkMiddleLeft.Checked = True
                Case PPPContentAlignment.MiddleCenter
                    ChkMiddleCenter.Checked = True
                Case PPPContentAlignment.MiddleRight
                    ChkMiddleRight.Checked = True
                Case PPPContentAlignment.BottomLeft
                    ChkBottomLeft.Checked = True
                Case PPPContentAlignment.BottomCenter
                    ChkBottomCenter.Checked = True
                Case PPPContentAlignment.BottomRight
                    ChkBottomRight.Checked = True
            End Select


            ' Reattaching must come after all box changes, or the clearing above would fire the
            ' event once per box.
            AddCheckBoxsHandlers()

        End Set
    End Property

End Class
