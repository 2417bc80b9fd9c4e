Public Class DlgLayerInfo

    Private l_InEditVobj As Cls2010VectorialObject
    Private l_BtnOkClicked As Boolean = False

    Private Sub DlgLayerInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ApplySkin(Me)
        LoadFormSizeAndLocation(Me, False, True)

    End Sub

    Public Function EditObjectInfo(ByRef l_Vobj As Cls2010VectorialObject) As Boolean

        EditObjectInfo = False

        If l_Vobj Is Nothing = False Then

            ' Reset so that an OK clicked during an earlier call on this reused form does not
            ' count for this one.
            l_BtnOkClicked = False

            l_InEditVobj = l_Vobj

            TxtObjName.Text = l_InEditVobj.ObjectName
            TxtObjDescription.Text = l_InEditVobj.ObjectDescription
            TxtObjAuthor.Text = l_InEditVobj.ObjectAuthor
            TxtObjCopyright.Text = l_InEditVobj.ObjectCopyrights
            TxtUserComment.Text = l_InEditVobj.ObjectCommets

            Me.ShowDialog()

            EditObjectInfo = l_BtnOkClicked

        End If

    End Function

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click

        l_BtnOkClicked = True

        SaveFormSizeAndLocation(Me)

        l_InEditVobj.ObjectName = TxtObjName.Text
        l_InEditVobj.ObjectDescription = TxtObjDescription.Text
        l_InEditVobj.ObjectAuthor = TxtObjAuthor.Text
        l_InEditVobj.ObjectCopyrights = TxtObjCopyright.Text
        l_InEditVobj.ObjectCommets = TxtUserComment.Text

        Me.Hide()

    End Sub

    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click

        l_BtnOkClicked = False

        Me.Hide()

    End Sub


End Class
