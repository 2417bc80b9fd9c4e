' These tests show CtlStyleEditor and SolmeBexPaintbrushDynamicsManager on real forms, because
' Visible only reads True for controls on a shown form. The editors are driven through their
' public edit methods and through private click handlers invoked by reflection. Designer-made
' child controls are then read back by name to check which ones are visible and what the inner
' imager holds.
Imports System.Reflection
Imports System.Windows.Forms
Imports TelviNix

''' <summary>
''' Editor controls on a shown form, driven through their own public calls and handlers.
''' </summary>
Public Class EditorControlTests

    Private Shared ReadOnly Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>A designer member of the control (the designer makes them Friend).</summary>
    Private Shared Function Member(ByVal l_Ctl As Control, ByVal l_Name As String) As Object
        ' Members are looked up as non-public instance properties. A name that is not found gives
        ' Nothing, and the GetValue call then throws.
        Return l_Ctl.GetType().GetProperty(l_Name, Flags).GetValue(l_Ctl)
    End Function

    Private Shared Sub Press(ByVal l_Ctl As Control, ByVal l_Handler As String)
        ' Click handlers are called with the control as sender and EventArgs.Empty.
        l_Ctl.GetType().GetMethod(l_Handler, Flags).Invoke(l_Ctl, New Object() {l_Ctl, EventArgs.Empty})
    End Sub

    Private Shared Function GradientStyle(ByVal l_Shape As PosStyleGradShapeMode) As Cls2010Styles
        Dim l_Style As New Cls2010Styles(True)
        l_Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        l_Style.PosStyleType_m_GradShape = l_Shape
        Return l_Style
    End Function

    <Fact>
    Public Sub LinearGradientAfterRadialHidesTheRadialControls()
        Using l_Form As New Form, l_Editor As New CtlStyleEditor
            l_Form.Size = New Size(400, 700)
            l_Form.Controls.Add(l_Editor)
            l_Form.Show()
            l_Editor.EditStyle(GradientStyle(PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial))
            Assert.True(CType(Member(l_Editor, "CtlGradCycles"), Control).Visible)
            Assert.True(CType(Member(l_Editor, "PanelCommon4"), Control).Visible)
            ' The same editor is reused, so the linear style must hide the radial-only controls
            ' that the radial style showed.
            l_Editor.EditStyle(GradientStyle(PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear))
            Assert.False(CType(Member(l_Editor, "CtlGradCycles"), Control).Visible)
            Assert.False(CType(Member(l_Editor, "PanelCommon4"), Control).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub PastedStyleReplacesTheEditedStyle()
        Using l_Form As New Form, l_Editor As New CtlStyleEditor
            l_Form.Size = New Size(400, 700)
            l_Form.Controls.Add(l_Editor)
            l_Form.Show()
            l_Editor.EditStyle(GradientStyle(PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial))
            Press(l_Editor, "TSBtnCopyStyle_Click")
            l_Editor.EditStyle(New Cls2010Styles(True))
            ' A default style is edited between copy and paste. The pasted gradient must reach the
            ' fill of the inner imager's active layer and show the gradient panel.
            Press(l_Editor, "TSBtnPasteStyle_Click")
            Assert.Equal(PosStyleType.PosStyleType_Custom_Gradient, CType(Member(l_Editor, "CtlPPPImager1"), CtlPPPImager).ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle)
            Assert.True(CType(Member(l_Editor, "PanelGradientsMain"), Control).Visible)
        End Using
    End Sub

    <Fact>
    Public Sub PropertySetAfterABrushHidesTheBrushIntervals()
        Using l_Form As New Form, l_Manager As New SolmeBexPaintbrushDynamicsManager
            l_Form.Size = New Size(750, 560)
            l_Form.Controls.Add(l_Manager)
            l_Form.Show()
            l_Manager.EditBrushDynamicPropertiesSet(New ClsPaintBrush)
            Assert.True(CType(Member(l_Manager, "SolmeBexBrushIntervals"), Control).Visible)
            ' The same manager is reused, so editing a plain property set must hide the intervals
            ' that editing a brush showed.
            l_Manager.EditDynamicPropertiesSet(New ClsPaintBrushDynamicPropertiesSet)
            Assert.False(CType(Member(l_Manager, "SolmeBexBrushIntervals"), Control).Visible)
        End Using
    End Sub

End Class
