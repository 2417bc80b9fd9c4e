' Collects batch resize settings: a resize type, a percent-or-pixel mode, a target width and
' height, and an interpolation mode. The constructor fills the algorithm list with
' InterpolationMode items, picks defaults and calls RefreshControlsData. Every type or mode change
' calls it again to show the stored values for the active mode and set one side to "Auto".
' LostFocus handlers validate typed sizes and either store them in that mode's field or put back
' the last stored value. Percent and pixel values live in separate fields, so switching modes does
' not overwrite either pair.
Imports System.Drawing.Drawing2D

Public Class SolmeBexBasicBatchResizeParams

    ''' <summary>
    ''' Last accepted sizes, one pair per mode: percent values start at 50 and pixel values at 500.
    ''' </summary>
    Private DesWiPre As Double = 50.0
    Private DesHePre As Double = 50.0
    Private DesWiPixles As Double = 500.0
    Private DesHePixels As Double = 500.0


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Type index 0 makes height "Auto" in RefreshControlsData.
        CmbResizeType.SelectedIndex = 0

        CmbResizeAlgorithm.Items.Clear()
        Dim Item As New ClsPPPComboItem("Nearest Neighbor", InterpolationMode.NearestNeighbor)
        CmbResizeAlgorithm.Items.Add(Item)
        Item = New ClsPPPComboItem("Low", InterpolationMode.Low)
        CmbResizeAlgorithm.Items.Add(Item)
        Item = New ClsPPPComboItem("High", InterpolationMode.High)
        CmbResizeAlgorithm.Items.Add(Item)
        Item = New ClsPPPComboItem("Bilinear", InterpolationMode.Bilinear)
        CmbResizeAlgorithm.Items.Add(Item)
        Item = New ClsPPPComboItem("High Quality Bilinear", InterpolationMode.HighQualityBilinear)
        CmbResizeAlgorithm.Items.Add(Item)
        Item = New ClsPPPComboItem("Bicubic", InterpolationMode.Bicubic)
        CmbResizeAlgorithm.Items.Add(Item)


        Item = New ClsPPPComboItem("High Quality Bicubic", InterpolationMode.HighQualityBicubic)
        CmbResizeAlgorithm.Items.Add(Item)

        ' Index 5 is Bicubic, the sixth item added above.
        CmbResizeAlgorithm.SelectedIndex = 5

        ' Runs after the lists are set up so the text boxes show the stored values from the start.
        RefreshControlsData()

    End Sub

    Private Sub SolmeBexBasicBatchResizeParams_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' If neither radio button is checked, the text boxes keep their current text. Both boxes are
    ''' re-enabled before the type switch, so moving from type 0 to type 1 makes height editable
    ''' again. Type 0 disables height, type 1 disables width, and types 2 and 3 leave both editable.
    ''' </summary>
    Private Sub RefreshControlsData()

        If RDResizeModeInPercents.Checked Then
            LblHeResizeMode.Text = "1...1000 (%)"
            LblWiResizeMode.Text = "1...1000 (%)"
            TxtDesWi.Text = DesWiPre
            TxtDesHe.Text = DesHePre
        End If
        If RDResizeModeAbsolute.Checked Then
            LblHeResizeMode.Text = "1...5000 (Pixels)"
            LblWiResizeMode.Text = "1...5000 (Pixels)"
            TxtDesWi.Text = DesWiPixles
            TxtDesHe.Text = DesHePixels
        End If

        TxtDesWi.Enabled = True
        TxtDesHe.Enabled = True

        Select Case CmbResizeType.SelectedIndex
            Case 0
                TxtDesHe.Enabled = False
                TxtDesHe.Text = "Auto"
            Case 1
                TxtDesWi.Enabled = False
                TxtDesWi.Text = "Auto"
            Case 2
            Case 3
        End Select

    End Sub

    Private Sub CmbResizeType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CmbResizeType.SelectedIndexChanged
        RefreshControlsData()
    End Sub

    Private Sub RDResizeModeInPercents_CheckedChanged(sender As Object, e As EventArgs) Handles RDResizeModeInPercents.CheckedChanged
        RefreshControlsData()
    End Sub

    Private Sub RDResizeModeAbsolute_CheckedChanged(sender As Object, e As EventArgs) Handles RDResizeModeAbsolute.CheckedChanged
        RefreshControlsData()
    End Sub

    Private Sub TxtDesWi_LostFocus(sender As Object, e As EventArgs) Handles TxtDesWi.LostFocus

        ' A box showing "Auto" is skipped, so that text is never validated or stored.
        If TxtDesWi.Enabled = False Then Exit Sub

        If RDResizeModeInPercents.Checked Then
            If IsNumeric(TxtDesWi.Text) Then
                Dim NewVal = CDbl(TxtDesWi.Text)
                ' Typing 1500 in percent mode fails the 1 to 1000 check, so the box goes back to
                ' DesWiPre, for example 50.
                If NewVal >= 1 And NewVal <= 1000 Then
                    ' The text is converted to Double on assignment, so "12.5" is stored as 12.5.
                    DesWiPre = TxtDesWi.Text
                Else
                    TxtDesWi.Text = DesWiPre
                End If
            Else
                TxtDesWi.Text = DesWiPre
            End If
        End If
        If RDResizeModeAbsolute.Checked Then
            If IsNumeric(TxtDesWi.Text) Then
                Dim NewVal = CDbl(TxtDesWi.Text)
                If NewVal >= 1 And NewVal <= 5000 Then
                    DesWiPixles = TxtDesWi.Text
                Else
                    TxtDesWi.Text = DesWiPixles
                End If
            Else
                TxtDesWi.Text = DesWiPixles
            End If
        End If

    End Sub

    ''' <summary>
    ''' Mirrors the width handler for height, with the same ranges per mode.
    ''' </summary>
    Private Sub TxtDesHe_LostFocus(sender As Object, e As EventArgs) Handles TxtDesHe.LostFocus

        If TxtDesHe.Enabled = False Then Exit Sub

        If RDResizeModeInPercents.Checked Then
            If IsNumeric(TxtDesHe.Text) Then
                Dim NewVal = CDbl(TxtDesHe.Text)
                If NewVal >= 1 And NewVal <= 1000 Then
                    DesHePre = TxtDesHe.Text
                Else
                    TxtDesHe.Text = DesHePre
                End If
            Else
                TxtDesHe.Text = DesHePre
            End If
        End If
        If RDResizeModeAbsolute.Checked Then
            If IsNumeric(TxtDesHe.Text) Then
                Dim NewVal = CDbl(TxtDesHe.Text)
                ' Values of 0 or 6000 pixels fall outside the 1 to 5000 range, so the box reverts
                ' to DesHePixels.
                If NewVal >= 1 And NewVal <= 5000 Then
                    DesHePixels = TxtDesHe.Text
                Else
                    TxtDesHe.Text = DesHePixels
                End If
            Else
                TxtDesHe.Text = DesHePixels
            End If
        End If

    End Sub

End Class
