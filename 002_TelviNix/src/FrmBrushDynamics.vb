''' /// ---------------------------------------------------------------------------------------
''' /// <summary>
''' /// CLASS:        FrmBrushDynamics
''' /// SUPER CLASS: Form  
''' ''' </summary>
''' /// ---------------------------------------------------------------------------------------
Public Class FrmBrushDynamics
    ''' <summary>
    ''' The brush passed in by the caller; it is changed only when OK is pressed.
    ''' </summary>
    Private l_SrcSet As ClsPaintBrush
    ''' <summary>
    ''' Working copy bound to the dynamics editor, so edits can be discarded.
    ''' </summary>
    Private l_ToEditSet As ClsPaintBrush
    Private Sub FrmBrushDynamics_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplySkin(Me)
        LoadFormSizeAndLocation(Me, False, True)

    End Sub

    Private Sub FrmBrushDynamics_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        SaveFormSizeAndLocation(Me)
    End Sub
    Public Sub EditDynaicPropertiesSet(ByRef l_Brush As ClsPaintBrush)
        If l_Brush Is Nothing Then Exit Sub
        l_SrcSet = l_Brush
        ' Fills the working copy from the caller's brush so Cancel leaves the original untouched.
        l_SrcSet.CloneTo(l_ToEditSet, True, True, True, True)
        SolmeBexPaintbrushDynamicsManager1.EditBrushDynamicPropertiesSet(l_ToEditSet)
        Me.ShowDialog()

    End Sub
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        ' Hiding ends ShowDialog without copying back, discarding all edits.
        Me.Hide()

    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        If (Not l_ToEditSet Is Nothing) And (Not l_SrcSet Is Nothing) Then
            ' Copies the edited settings back into the caller's brush before closing.
            l_ToEditSet.CloneTo(l_SrcSet, True, True, True, True)
            Me.Hide()
        End If
    End Sub

    Private Sub BtnResetAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnResetAll.Click
        If MsgBox("Are you sure you want to reset?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            ' Only the working copy is reset; the editor is rebound so it shows the new default
            ' properties.
            l_ToEditSet.BrushDynamicProperties = New ClsPaintBrushDynamicPropertiesSet
            SolmeBexPaintbrushDynamicsManager1.EditBrushDynamicPropertiesSet(l_ToEditSet)

        End If
    End Sub
End Class
