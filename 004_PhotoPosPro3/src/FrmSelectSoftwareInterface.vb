''' <summary>
''' Shows a modal dialog for choosing the pro or novice interface and saves the choice in the
''' settings store. SelectNoviceInterface loads saved values into the controls, shows the form, then
''' rereads the stored setting. BtnNext_Click is the only writer, so closing the dialog another way
''' keeps the previous value. Either radio button changing restyles both through HighlightSelected.
''' </summary>
Public Class FrmSelectSoftwareInterface

    Public Function SelectNoviceInterface() As Boolean


        ChkShowOnStartup.Checked = GetSetting(AppGlobalRegEntryKey, Me.Name, "ChkShowOnStartup", True)

        ' SoftwareInterface
        If GetSetting(AppGlobalRegEntryKey, Me.Name, "SoftwareInterface", "pro") = "pro" Then
            RDProInterface.Checked = True
        Else
            RDNoviceInterfcae.Checked = True
        End If

        HighlightSelected()

        Me.ShowDialog()

        ' Reads the store rather than the radio buttons, so the result reflects only what BtnNext
        ' saved.
        Return GetSetting(AppGlobalRegEntryKey, Me.Name, "SoftwareInterface", "pro") <> "pro"
    End Function
    
 
    Private Sub FrmSelectSoftwareInterface_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.MainFormIcon

    End Sub

    Private Sub RDProInterface_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDProInterface.CheckedChanged

        HighlightSelected()


    End Sub

    Private Sub RDNoviceInterfcae_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDNoviceInterfcae.CheckedChanged

        HighlightSelected()

    End Sub

    Private Sub HighlightSelected()

        ' Both are reset first so the previously selected button loses its bold.
        RDProInterface.Font = New Font(RDProInterface.Font.Name, 10, FontStyle.Regular)
        RDNoviceInterfcae.Font = New Font(RDNoviceInterfcae.Font.Name, 10, FontStyle.Regular)

        If RDProInterface.Checked Then
            RDProInterface.Font = New Font(RDProInterface.Font.Name, 12, FontStyle.Bold)
        End If

        If RDNoviceInterfcae.Checked Then
            RDNoviceInterfcae.Font = New Font(RDNoviceInterfcae.Font.Name, 12, FontStyle.Bold)
        End If

    End Sub

    Private Sub BtnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNext.Click


        If RDProInterface.Checked Then
            SaveSetting(AppGlobalRegEntryKey, Me.Name, "SoftwareInterface", "pro")

        Else
            SaveSetting(AppGlobalRegEntryKey, Me.Name, "SoftwareInterface", "novice")
        End If
        SaveSetting(AppGlobalRegEntryKey, Me.Name, "ChkShowOnStartup", ChkShowOnStartup.Checked)

        Me.Close()
    End Sub
End Class
