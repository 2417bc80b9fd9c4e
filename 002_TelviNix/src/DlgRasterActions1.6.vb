' Connects a function-file browser to a convolution-filter editor and a curves-set editor,
' switching behaviour on l_UserInterfaceRasterAction. Selecting, previewing or opening a file
' rebuilds the shared AdditionalFunctionSpecialParms from that file. The handlers then either call
' PreformRasterActionPreview directly or restart TimerFunctionBrowserPreviewRefresh, whose Tick
' runs the preview once. Editing hides the browser and shows an editor. The editor's OK handler
' saves to the browser's current folder as .flt or .pcrvs and refreshes the browser, while Cancel
' returns to the browser and can restore the preview from the selected file.
Partial Public Class DlgRasterActions1
    Inherits System.Windows.Forms.Form

    Private Sub TimerFunctionBrowserPreviewRefresh_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerFunctionBrowserPreviewRefresh.Tick
        ' Disabling first makes each restart yield a single preview, so a burst of selection or
        ' point-move events collapses into one PreformRasterActionPreview call after the interval
        ' passes.
        TimerFunctionBrowserPreviewRefresh.Enabled = False
        PreformRasterActionPreview()
    End Sub

    Private Sub CtlFunctionsBrowser_SelectedPathChanged(ByVal NewPath As String) Handles CtlFunctionsBrowser.SelectedPathChanged
        ' Reads CtlFunctionsBrowser.CurrentFile rather than NewPath; other raster action types
        ' leave AdditionalFunctionSpecialParms unchanged here.
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomConvlutionFilter Then AdditionalFunctionSpecialParms = New ClsConvolutionFilter(CtlFunctionsBrowser.CurrentFile, False)
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomRasterCurvesSet Then
            ' The set is built with uniform-channel defaults and then overwritten by
            ' LoadCurvesSet; every curves branch in this class follows this construct-then-load
            ' order.
            AdditionalFunctionSpecialParms = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.Custom_CurvesSet, _
                                                                 PPPCustomCurveChannel.Uniform, PPPCustomCurveChannel.Uniform, 0.5, True)
            CType(AdditionalFunctionSpecialParms, ClsPPPCurvesSet).LoadCurvesSet(CtlFunctionsBrowser.CurrentFile)
        End If

        Dim HrGls As New ClsHourGlass
        ' Toggling Enabled restarts the countdown, so stepping quickly through files only renders
        ' the last one once the interval elapses.
        TimerFunctionBrowserPreviewRefresh.Enabled = False
        TimerFunctionBrowserPreviewRefresh.Enabled = True
    End Sub

    Private Sub CtlFunctionsBrowser_PreviewFunction(ByVal FunctionFilePath As String) Handles CtlFunctionsBrowser.PreviewFunction
        ' Same as a selection change but uses the path supplied by the event.
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomConvlutionFilter Then AdditionalFunctionSpecialParms = New ClsConvolutionFilter(FunctionFilePath, False)
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomRasterCurvesSet Then
            AdditionalFunctionSpecialParms = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.Custom_CurvesSet, _
                                                                 PPPCustomCurveChannel.Uniform, PPPCustomCurveChannel.Uniform, 0.5, True)
            CType(AdditionalFunctionSpecialParms, ClsPPPCurvesSet).LoadCurvesSet(FunctionFilePath)
        End If

        Dim HrGls As New ClsHourGlass
        TimerFunctionBrowserPreviewRefresh.Enabled = False
        TimerFunctionBrowserPreviewRefresh.Enabled = True
    End Sub

    Private Sub CtlFunctionsBrowser_OpenFunction(ByVal FunctionFilePath As String) Handles CtlFunctionsBrowser.OpenFunction
        Dim HrGls As New ClsHourGlass

        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomConvlutionFilter Then AdditionalFunctionSpecialParms = New ClsConvolutionFilter(FunctionFilePath, False)
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomRasterCurvesSet Then
            AdditionalFunctionSpecialParms = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.Custom_CurvesSet, _
                                                                 PPPCustomCurveChannel.Uniform, PPPCustomCurveChannel.Uniform, 0.5, True)
            CType(AdditionalFunctionSpecialParms, ClsPPPCurvesSet).LoadCurvesSet(FunctionFilePath)
        End If
        ' Opening previews synchronously instead of going through the timer.
        PreformRasterActionPreview()
    End Sub

    Private Sub CtlFunctionsBrowser_TREEROOTPathChanged(ByVal NewRootPath As String) Handles CtlFunctionsBrowser.TREEROOTPathChanged
        ' The new root is remembered per mode; any other raster action type ignores the change.
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomConvlutionFilter Then AppFiltersPath = NewRootPath
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomRasterCurvesSet Then AppCurvesPath = NewRootPath
    End Sub

    Private Sub CtlFunctionsBrowser_EditFunctionFile(ByVal FunctionFilePath As String) Handles CtlFunctionsBrowser.EditFunctionFile
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomConvlutionFilter Then
            ' The filter is loaded into a local, so the preview keeps its current parameters until
            ' the editor raises FilterChanged.
            Dim l_Filter As New ClsConvolutionFilter(FunctionFilePath, False)
            ' The browser is swapped out only when EditFilter returns True; the curves branch
            ' below always swaps.
            If CtlFunctionFilterEditor.EditFilter(l_Filter, False) Then
                ' BreakBrowse pairs with the LastBrowseBreacked check in both Cancel handlers,
                ' which then call RefreshAll.
                CtlFunctionsBrowser.BreakBrowse()
                CtlFunctionsBrowser.Visible = False
                CtlFunctionFilterEditor.Visible = True
            End If
        End If

        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomRasterCurvesSet Then
            Dim l_CurvesSet As New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.Custom_CurvesSet, _
                                                   PPPCustomCurveChannel.Uniform, PPPCustomCurveChannel.Uniform, 0.5, True)
            l_CurvesSet.LoadCurvesSet(FunctionFilePath)
            CtlFunctionCurvesSetEditor.LinkToPPPCurvesSet(l_CurvesSet, False, False, True)
            CtlFunctionsBrowser.BreakBrowse()
            CtlFunctionsBrowser.Visible = False
            ' The curves editor is shown through its group box CurveSetGB, which both curves OK
            ' and Cancel hide again.
            CurveSetGB.Visible = True
        End If
   End Sub

    Private Sub CtlFunctionsBrowser_DeleteFunctionFile(ByVal FunctionFilePath As String) Handles CtlFunctionsBrowser.DeleteFunctionFile
        If MsgBox("Are you sure you want to delete the file(s)?", vbYesNo) = MsgBoxResult.Yes Then
            Try
                ' AllDialogs shows the shell's delete dialogs. Any exception, including one from
                ' the user cancelling those dialogs, is swallowed, and RefreshAll is then skipped.
                Microsoft.VisualBasic.FileIO.FileSystem.DeleteFile(FunctionFilePath, FileIO.UIOption.AllDialogs, FileIO.RecycleOption.SendToRecycleBin)
                CtlFunctionsBrowser.RefreshAll()
            Catch Exp As Exception
            End Try
        End If
    End Sub

    Private Sub CtlFunctionsBrowser_CreatNewFunctionFile() Handles CtlFunctionsBrowser.CreatNewFunctionFile
        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomConvlutionFilter Then
            Dim NewFilterCreationForm As New FrmNewConvolutionFilter()
            Dim NewFilter As ClsConvolutionFilter = NewFilterCreationForm.CreateNewFilter()

            If NewFilter IsNot Nothing Then

                ' Example: CurrentPath "D1" and ClassFileFilterName "Blur" give "D1\Blur.flt".
                Dim FiltPath As String = CtlFunctionsBrowser.CurrentPath + "\" + NewFilter.ClassFileFilterName + ".flt"

                If IsFileExist(FiltPath) Then
                    ' Any answer other than Yes abandons the new filter without saving it.
                    If MsgBox(Replace("~ already exists, Do you want to replace it?", "~", FiltPath), MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                        Exit Sub
                    End If
                End If

                ' The file is written before the editor opens, so it stays on disk even when
                ' EditFilter returns False.
                NewFilter.SaveFilter(FiltPath)
                AdditionalFunctionSpecialParms = NewFilter
                If CtlFunctionFilterEditor.EditFilter(NewFilter, True) Then
                    CtlFunctionsBrowser.BreakBrowse()
                    CtlFunctionsBrowser.Visible = False
                    CtlFunctionFilterEditor.Visible = True
                    Dim HrGls As New ClsHourGlass
                    TimerFunctionBrowserPreviewRefresh.Enabled = False
                    TimerFunctionBrowserPreviewRefresh.Enabled = True
                End If
            End If
        End If

        If l_UserInterfaceRasterAction = CtlPPPImager.RasterActionType.PPPCustomRasterCurvesSet Then
            ' Unlike a new filter, a new curves set is not saved here; it only reaches disk
            ' through the editor's OK handler.
            Dim l_CurvesSet As New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.Custom_CurvesSet, _
                                                   PPPCustomCurveChannel.Uniform, PPPCustomCurveChannel.Uniform, 0.5, True)
            AdditionalFunctionSpecialParms = l_CurvesSet
            ' Previews the default set immediately, before the editor is linked.
            PreformRasterActionPreview()

            CtlFunctionCurvesSetEditor.LinkToPPPCurvesSet(l_CurvesSet, False, True, True)
            CtlFunctionsBrowser.BreakBrowse()
            CtlFunctionsBrowser.Visible = False
            CurveSetGB.Visible = True
        End If

    End Sub

    Private Sub CtlFunctionFilterEditor_FilterChanged(ByRef l_EditedFilter As ClsConvolutionFilter) Handles CtlFunctionFilterEditor.FilterChanged
        Dim HrGls As New ClsHourGlass
        ' The preview gets a freshly constructed filter filled by CloneFilterTo rather than the
        ' editor's own object. The curves handlers, by contrast, assign the editor's set directly.
        AdditionalFunctionSpecialParms = New ClsConvolutionFilter("", 3, 3, 0.0, 0.0, 0.0)
        l_EditedFilter.CloneFilterTo(AdditionalFunctionSpecialParms)
        TimerFunctionBrowserPreviewRefresh.Enabled = False
        TimerFunctionBrowserPreviewRefresh.Enabled = True
    End Sub

    Private Sub CtlFunctionFilterEditor_BtnCancelClicked(ByVal NeedRefreshPreview As Boolean) Handles CtlFunctionFilterEditor.BtnCancelClicked
        CtlFunctionsBrowser.Visible = True
        CtlFunctionFilterEditor.Visible = False

        ' When set, the preview reverts to the browser's selected file, discarding the edited
        ' parameters. Otherwise AdditionalFunctionSpecialParms keeps whatever the editor last
        ' sent.
        If NeedRefreshPreview Then
            Dim HrGls As New ClsHourGlass
            AdditionalFunctionSpecialParms = New ClsConvolutionFilter(CtlFunctionsBrowser.CurrentFile, False)
            PreformRasterActionPreview()
        End If

        If CtlFunctionsBrowser.LastBrowseBreacked Then
            CtlFunctionsBrowser.RefreshAll()
        End If

    End Sub

    Private Sub CtlFunctionFilterEditor_BtnOKClicked(ByRef l_EditedFilter As ClsConvolutionFilter, ByVal l_FilterNameChanged As Boolean, ByVal l_NewFilterCreated As Boolean) Handles CtlFunctionFilterEditor.BtnOKClicked
        ' The name comes from the edited filter, so a rename produces a new file in the same
        ' folder, and the old file is left in place.
        Dim FiltPath As String = CtlFunctionsBrowser.CurrentPath + "\" + l_EditedFilter.ClassFileFilterName + ".flt"

        ' Only a rename triggers the prompt. A new filter's file was already written on creation,
        ' so checking l_NewFilterCreated would always prompt.
        If l_FilterNameChanged AndAlso IsFileExist(FiltPath) Then
            If MsgBox(Replace("~ already exists, Do you want to replace it?", "~", FiltPath), MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                ' Returning before the visibility swap keeps the editor open so the user can pick
                ' another name.
                Exit Sub
            End If
        End If

        CtlFunctionsBrowser.Visible = True
        CtlFunctionFilterEditor.Visible = False
        l_EditedFilter.SaveFilter(FiltPath)

        ' A new or renamed file needs a full refresh and reselection; otherwise only the selected
        ' thumbnail is redrawn.
        If l_FilterNameChanged Or l_NewFilterCreated Then
            CtlFunctionsBrowser.RefreshAll()
            CtlFunctionsBrowser.SelectedFileName = FiltPath
        Else
            CtlFunctionsBrowser.RefreshSelectedThumb(FiltPath)
        End If

    End Sub

    Private Sub CtlFunctionCurvesSetEditor_BtnCancelClicked(ByVal NeedRefreshPreview As Boolean) Handles CtlFunctionCurvesSetEditor.BtnCancelClicked
        CtlFunctionsBrowser.Visible = True
        CurveSetGB.Visible = False

        ' Mirrors the filter Cancel: reloads the selected curves file into a fresh set and
        ' previews it at once.
        If NeedRefreshPreview Then
            Dim HrGls As New ClsHourGlass
            AdditionalFunctionSpecialParms = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.Custom_CurvesSet, _
                                                                 PPPCustomCurveChannel.Uniform, PPPCustomCurveChannel.Uniform, 0.5, True)
            CType(AdditionalFunctionSpecialParms, ClsPPPCurvesSet).LoadCurvesSet(CtlFunctionsBrowser.CurrentFile)
            PreformRasterActionPreview()
        End If

        If CtlFunctionsBrowser.LastBrowseBreacked Then
            CtlFunctionsBrowser.RefreshAll()
        End If

    End Sub

    Private Sub CtlFunctionCurvesSetEditor_BtnOKClicked(ByRef l_EditedCurveSet As ClsPPPCurvesSet, ByVal l_CurveSetNameChanged As Boolean, ByVal l_NewCurveSetCreated As Boolean) Handles CtlFunctionCurvesSetEditor.BtnOKClicked
        Dim CurveSetPath As String = CtlFunctionsBrowser.CurrentPath + "\" + l_EditedCurveSet.CurvesSetName + ".pcrvs"

        ' New sets are checked too, because nothing was written for them before this point.
        If (l_CurveSetNameChanged Or l_NewCurveSetCreated) AndAlso IsFileExist(CurveSetPath) Then
            If MsgBox(Replace("~ already exists, Do you want to replace it?", "~", CurveSetPath), MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        CtlFunctionsBrowser.Visible = True
        CurveSetGB.Visible = False
        ' Saving happens after the browser is shown again, so RefreshAll below can list the new
        ' file.
        l_EditedCurveSet.SaveCurveSet(CurveSetPath)

        If l_CurveSetNameChanged Or l_NewCurveSetCreated Then
            CtlFunctionsBrowser.RefreshAll()
            CtlFunctionsBrowser.SelectedFileName = CurveSetPath
        Else
            CtlFunctionsBrowser.RefreshSelectedThumb(CurveSetPath)
        End If
    End Sub

    Private Sub CtlFunctionCurvesSetEditor_CurveSetChanged(ByRef l_CurveSet As ClsPPPCurvesSet) Handles CtlFunctionCurvesSetEditor.CurveSetChanged
        ' The editor's own object becomes the preview parameters, and it is rendered immediately
        ' on each change.
        AdditionalFunctionSpecialParms = l_CurveSet
        PreformRasterActionPreview()
    End Sub

    Private Sub CtlFunctionCurvesSetEditor_CurveSetPointMoving(ByRef l_CurveSet As ClsPPPCurvesSet) Handles CtlFunctionCurvesSetEditor.CurveSetPointMoving
        ' Point drags go through the timer instead, so continuous moves render only after a pause.
        AdditionalFunctionSpecialParms = l_CurveSet
        TimerFunctionBrowserPreviewRefresh.Enabled = False
        TimerFunctionBrowserPreviewRefresh.Enabled = True
    End Sub

End Class
