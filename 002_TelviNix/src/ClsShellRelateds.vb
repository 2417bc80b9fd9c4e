''' <summary>
''' Thin wrappers around the preview open and save dialogs. Each method creates the dialog, runs it,
''' copies its results out, then disposes it and forces a garbage collection.
''' </summary>
Public Class ClsShellRelateds

    Function FileOpenWithPreview(Optional ByRef l_StartDir As String = "", Optional ByVal AllowMutliSelect As Boolean = True, Optional ByVal FilterType As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, Optional ByVal MaxAllowSelectedItems As Long = 10, Optional ByVal SaveSettingsKey As String = "") As String()
        Dim pDia As New FileOpenDialogWP

        FileOpenWithPreview = pDia.OpenImageFileDialog(l_StartDir, AllowMutliSelect, FilterType, MaxAllowSelectedItems, SaveSettingsKey)
        pDia.Dispose()
        GC.Collect()
    End Function

    Function FileSaveWithPreview(Optional ByRef l_StartDir As String = "", Optional ByVal FilterType As FileOpenDialogWP_GraphicFilterType = FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, Optional ByVal SaveSettingsKey As String = "", Optional ByRef p_PreivewImageBG As String = "Transparent", Optional ByRef RetJpegQuality As Integer = 80) As String

        Dim pDia As New FileSaveDialogWP
        FileSaveWithPreview = pDia.OpenSaveFileDialog(l_StartDir, FilterType, SaveSettingsKey, RetJpegQuality)
        ' This is read before the Dispose below because the combo box belongs to the dialog. The
        ' text reaches the caller through the ByRef argument.
        p_PreivewImageBG = pDia.CtlPreviewDialog1.CmbPreviewBG.Text 'as to bring outside data
        pDia.Dispose()
        pDia = Nothing
        GC.Collect()

    End Function
End Class
