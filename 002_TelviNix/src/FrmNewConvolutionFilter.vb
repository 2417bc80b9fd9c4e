''' <summary>
''' A modal dialog that gathers a new convolution filter's settings and returns them as a
''' ClsConvolutionFilter. CreateNewFilter clears the OK flag and shows the form with ShowDialog. The
''' OK or Cancel handler sets the flag and hides the form. The flag then decides whether a filter is
''' built from the text boxes. LostFocus handlers replace non-numeric entries with defaults, so the
''' numeric conversions see numbers for any box that has lost focus.
''' </summary>
Public Class FrmNewConvolutionFilter

#Region "Declarations and constructor"

    ''' <summary>
    ''' Only the OK handler sets this True, so closing the window any other way leaves it False and
    ''' no filter is built.
    ''' </summary>
    Private BtnOK_Clicked As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

#End Region

#Region "Main"

    Public Function CreateNewFilter() As ClsConvolutionFilter
        Dim tmpFilter As ClsConvolutionFilter = Nothing

        ' Reset before each showing so an OK from an earlier use of this form instance is not
        ' counted again.
        BtnOK_Clicked = False

        Me.ShowDialog()

        If BtnOK_Clicked = True Then
            Dim savedFilter As New ClsConvolutionFilter(TxtFilterName.Text,
                                                        CInt(TxtFilterWi.Text),
                                                        CInt(TxtFilterHe.Text),
                                                        CSng(TxtFilterInitVal.Text),
                                                        CSng(TxtFilterK.Text),
                                                        CSng(TxtFilterBias.Text),
                                                        CInt(TxtIterations.Text))
            savedFilter.CloneFilterTo(tmpFilter)
        End If

        CreateNewFilter = tmpFilter

    End Function

#End Region

#Region "Buttons"

    Private Sub BtnOK_Click(sender As System.Object, e As System.EventArgs) Handles BtnOK.Click
        BtnOK_Clicked = True
        ' Hiding ends the ShowDialog call in CreateNewFilter, while the text boxes stay readable
        ' for building the filter.
        Me.Hide()
    End Sub

    Private Sub BtnCancel_Click(sender As System.Object, e As System.EventArgs) Handles BtnCancel.Click
        BtnOK_Clicked = False
        Me.Hide()
    End Sub

#End Region

#Region "Text boxes"

    Private Sub TxtIterations_LostFocus(sender As Object, e As System.EventArgs) Handles TxtIterations.LostFocus
        If IsNumeric(Me.TxtIterations.Text) = True Then
            Me.TxtIterations.Text = LimitValue(CInt(Me.TxtIterations.Text), 1, 30)
        Else
            Me.TxtIterations.Text = 1
        End If
    End Sub

    Private Sub TxtFilterK_LostFocus(sender As Object, e As System.EventArgs) Handles TxtFilterK.LostFocus
        If IsNumeric(Me.TxtFilterK.Text) = True Then
            'do nothing for now
        Else
            Me.TxtFilterK.Text = 1
        End If
    End Sub

    Private Sub TxtFilterBias_LostFocus(sender As Object, e As System.EventArgs) Handles TxtFilterBias.LostFocus
        If IsNumeric(Me.TxtFilterBias.Text) = True Then
            'do nothing for now
        Else
            Me.TxtFilterBias.Text = 0
        End If
    End Sub

    ''' <summary>
    ''' One handler serves both width and height; sender is late-bound, so its Text property is
    ''' resolved at run time, and non-numeric input falls back to 3.
    ''' </summary>
    Private Sub TxtFilterWiHe_LostFocus(sender As Object, e As System.EventArgs) Handles TxtFilterHe.LostFocus, TxtFilterWi.LostFocus
        If IsNumeric(sender.Text) = True Then
            sender.Text = LimitValue(CInt(sender.Text), 1, 15)
        Else
            sender.Text = 3
        End If
    End Sub

    Private Sub TxtFilterInitVal_LostFocus(sender As Object, e As System.EventArgs) Handles TxtFilterInitVal.LostFocus
        If IsNumeric(Me.TxtFilterInitVal.Text) = True Then
            'do nothing for now
        Else
            Me.TxtFilterInitVal.Text = 0
        End If
    End Sub

#End Region

End Class
