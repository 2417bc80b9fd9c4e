''' <summary>
''' Keeps a numeric value within MinValue and MaxValue (0 and 255 by default) and reports changes
''' through NewValueSelected. Every path goes through CheckAndFixValue. l_LastValidValue is the
''' state they share: the fallback for bad input and the baseline a change is measured against.
''' Typing is checked without clamping, and losing focus clamps and rewrites the text. Writes
''' through the Text setter are clamped with the TextChanged handler detached, so they raise no
''' event themselves.
''' </summary>
Public Class ClsPosNumTBox
    Inherits TextBox

    Event NewValueSelected(ByVal l_NewValue As Single)

    Dim l_MinValue As Single = 0
    Property MinValue As Single
        Get
            Return l_MinValue
        End Get
        Set(value As Single)
            l_MinValue = value
        End Set
    End Property

    Dim l_MaxValue As Single = 255
    Property MaxValue As Single
        Get
            Return l_MaxValue
        End Get
        Set(value As Single)
            l_MaxValue = value
        End Set
    End Property

    ''' <summary>
    ''' Last accepted value; it is also what non-numeric input, and out-of-range input while typing,
    ''' fall back to.
    ''' </summary>
    Dim l_LastValidValue As Single = 0
    Dim l_AutoSelectText As Boolean = False
    Property AutoSelectText As Boolean
        Get
            Return l_AutoSelectText
        End Get
        Set(value As Boolean)
            l_AutoSelectText = value
        End Set
    End Property

    ''' <summary>
    ''' Attached with AddHandler so the Text setter can detach it while it writes.
    ''' </summary>
    Sub New()
        AddHandler TextChanged, AddressOf ClsPosNumTBox_TextChanged
    End Sub

    ''' <summary>
    ''' Rounds to three decimals when there are more, then fits the range: "12.34567" has its dot at
    ''' 3 of 8 characters, 8 - 3 = 5 &gt; 3, so it becomes "12.346". With range 0..255, "300" gives
    ''' 255 if ValidateMinMax is True, else l_LastValidValue; "abc" always gives l_LastValidValue.
    ''' </summary>
    Private Function CheckAndFixValue(p_Value As String, Optional ValidateMinMax As Boolean = True) As Single

        If IsNumeric(p_Value) Then

            Dim l_Value As String = CDbl(p_Value)

            Dim l_DotPos As Integer = InStr(l_Value, ".")
            If l_DotPos > 0 Then
                If Len(l_Value) - l_DotPos > 3 Then
                    l_Value = Format(CDbl(p_Value), "0.000")
                Else
                    '' l_Value OK
                End If
            End If

            If CDbl(l_Value) >= l_MinValue And CDbl(l_Value) <= l_MaxValue Then
                CheckAndFixValue = l_Value
            ElseIf CDbl(l_Value) < l_MinValue Then
                If ValidateMinMax Then
                    CheckAndFixValue = l_MinValue
                Else
                    CheckAndFixValue = l_LastValidValue
                End If
            ElseIf CDbl(l_Value) > l_MaxValue Then
                If ValidateMinMax Then
                    CheckAndFixValue = l_MaxValue
                Else
                    CheckAndFixValue = l_LastValidValue
                End If
            End If
        Else
            CheckAndFixValue = l_LastValidValue
        End If
    End Function


    Private Sub ClsPosNumTBox_GotFocus(sender As Object, e As EventArgs) Handles MyBase.GotFocus
        If l_AutoSelectText Then
            SelectAll()
        End If
    End Sub

    Private Sub ClsPosNumTBox_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown
        If l_AutoSelectText Then
            SelectAll()
        End If

    End Sub

    Private Sub ClsPosNumTBox_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp

    End Sub

    Overrides Property Text As String
        Get
            Text = MyBase.Text
        End Get
        Set(value As String)
            ' Detached so that writing MyBase.Text does not run the change handler.
            RemoveHandler TextChanged, AddressOf ClsPosNumTBox_TextChanged

            Dim l_OldText As String = MyBase.Text
            MyBase.Text = CheckAndFixValue(value)
            If MyBase.Text <> l_OldText Then
                SelectionStart = Len(MyBase.Text)
            End If
            l_LastValidValue = CheckAndFixValue(value)
            AddHandler TextChanged, AddressOf ClsPosNumTBox_TextChanged
        End Set
    End Property

    Private Sub ClsPosNumTBox_TextChanged(sender As Object, e As EventArgs)

        ' No clamping while typing: with maximum 255, typing 3, 30, 300 fires for 3 and for 30,
        ' then 300 falls back to 30 and nothing fires.
        Dim l_NewValue As Single = CheckAndFixValue(Me.Text, False)

        If l_NewValue <> l_LastValidValue Then
            l_LastValidValue = l_NewValue
            RaiseEvent NewValueSelected(l_LastValidValue)
        End If

    End Sub

    Private Sub ClsPosNumTBox_LostFocus(sender As Object, e As EventArgs) Handles MyBase.LostFocus

        ' Text "300" after a last value of 30 becomes "255" and fires with 255; "abc" reverts to
        ' the last value with no event, since the value is unchanged.
        Dim l_NewValue As Single = CheckAndFixValue(Me.Text, True)

        If CStr(l_NewValue) <> Me.Text Then
            Dim l_ValueChanged As Boolean = (l_NewValue <> l_LastValidValue)
            l_LastValidValue = l_NewValue
            Me.Text = CStr(l_NewValue)
            If l_ValueChanged Then
                RaiseEvent NewValueSelected(l_LastValidValue)
            End If
        End If

    End Sub

    Sub SimulateKeyPress(l_KeyChar As Char)

        Try

            Dim l_StartPos As Integer = SelectionStart
            Dim l_NewText As String = ""
            If SelectionStart > 0 Then
                l_NewText = l_NewText & Mid(Text, 1, SelectionStart)
            End If
            l_NewText = l_NewText & l_KeyChar

            If SelectionStart + SelectionLength < Len(Text) Then
                l_NewText = l_NewText & Mid(Text, SelectionStart + SelectionLength + 1)
            End If

            ' The setter updates l_LastValidValue silently, so the event is raised below even if
            ' the value is unchanged.
            Text = l_NewText
            SelectionStart = l_StartPos + 1

            RaiseEvent NewValueSelected(l_LastValidValue)

        Catch ex As Exception

        End Try

    End Sub


End Class
