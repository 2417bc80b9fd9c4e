''' <summary>
''' Floating editor for the text of a text-over-path object on an image control. HookToPPPImg
''' attaches to a control and places the form at the control's top-left corner on first use.
''' EditPathText then shows the form only while the control's active object is a selected
''' text-over-path object, and hides it otherwise. Changes to the active object or to the selection
''' count re-run that check. Each edit sends the new text to the control as a preview, and
''' ReleasePPPImg detaches and hides.
''' </summary>
Public Class DlgTextOverPath

    Private WithEvents l_ActivePPPImgCtlPtr As CtlPPPImager

    Private FormLoaded As Boolean = False

    Private Sub DlgTextOverPath_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ApplySkin(Me)
    End Sub

    Public Function HookToPPPImg(ByRef l_PPPImageControl As CtlPPPImager) As Boolean

        l_ActivePPPImgCtlPtr = l_PPPImageControl

        If l_ActivePPPImgCtlPtr IsNot Nothing Then

            If FormLoaded = False Then
                'locate the form at the left front position of the ppp img control
                Me.Location = l_ActivePPPImgCtlPtr.PointToScreen(System.Drawing.Point.Empty)
            End If

            EditPathText()

            FormLoaded = True

        End If

    End Function

    Public Function ReleasePPPImg()

        l_ActivePPPImgCtlPtr = Nothing

        Me.Hide()

    End Function

    Private Sub l_ActivePPPImgCtlPtr_ActiveObjectChanged() Handles l_ActivePPPImgCtlPtr.ActiveObjectChanged
        EditPathText()
    End Sub

    Private Sub l_ActivePPPImgCtlPtr_SelectedObjectsCountChanged(ByVal CurSelectedObjectCount As Integer) Handles l_ActivePPPImgCtlPtr.SelectedObjectsCountChanged
        EditPathText()
    End Sub

    Private Sub EditPathText()


        If l_ActivePPPImgCtlPtr.ActiveVObjRef Is Nothing = False Then

            If _
            l_ActivePPPImgCtlPtr.ActiveVObjRef.ObjectType = SelectionObjectType.type_TextOverPath _
            And l_ActivePPPImgCtlPtr.ActiveVObjRef.Selected = True Then

                ' The handler is detached while the object's current text is loaded, so filling
                ' the box does not send a redundant preview back to the control.
                RemoveHandler TxtPathText.TextChanged, AddressOf TxtPathText_TextChanged
                TxtPathText.Text = l_ActivePPPImgCtlPtr.ActiveVObjRef.TextPath
                AddHandler TxtPathText.TextChanged, AddressOf TxtPathText_TextChanged

                Me.Show()

                TxtPathText.Focus()

            Else

                Me.Hide()

            End If

        Else

            Me.Hide()

        End If

    End Sub

    Private Sub TxtPathText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        l_ActivePPPImgCtlPtr.PreviewTextOverPathChange(TxtPathText.Text)
    End Sub

End Class
