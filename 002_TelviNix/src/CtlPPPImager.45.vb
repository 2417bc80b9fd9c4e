' Replays recorded image-editing action scripts on the imager control and, through the older
' routines, records them. The current player reads a whole script file, splits it on
' ActionDataSplitter and walks it in triplets of type name, description and serialized data. For
' each triplet it builds the matching action object, loads it from its data string and passes it
' to PharseActionCommand. It reports progress and per-action status through the ScriptInProgress
' event and wraps the newest history entries with a "[Script: ...]" tag. The older recorder writes
' name/data pairs, which the older player reads back two items at a time.
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    Public Sub ExecuteActionsScript(ByVal l_ScriptPath As String)

        Dim RetV As String
        Dim Str As String

        Dim ActionVar

        ' Any error jumps to the handler at the end, which adds the error text to WasError and
        ' resumes at the next statement. A failing action therefore does not stop the script, and
        ' its message is reported with the status of the same iteration.
        On Error GoTo Err

        Dim A As New ClsHourGlass

        RaiseEvent ScriptStarted()

        ' The area selection and object selection are cleared and object 1 is made active before
        ' replay, so every run starts from the same state whatever the user had selected.
        If SelectedArea Then SelectNoneArea(True, True)

        If GetSelectedObjectsCount() > 0 Then Call DeselectAllObjectsAndGroups(True, False, True)

        SetActiveObjectByIndex(1, False, True)


        FileOpen(1, l_ScriptPath, OpenMode.Binary, OpenAccess.Default)

        ' The buffer is sized to LOF, so the single binary FileGet reads the whole file into the
        ' string.
        Str = Space(LOF(1))

        FileGet(1, Str)

        FileClose(1)

        Dim l_Arr() As String
        ' After the split, items 0 and 1 come before the first action. Each action then takes
        ' three items: type name, description and data. A trailing splitter leaves one more empty
        ' item at the end.
        l_Arr = Split(Str, ActionDataSplitter)

        Str = ""


        Dim j As Integer

        Dim WasError As String


        Dim PercentsCompleted As Integer
        Dim Status As String

        ' Starts empty. Only actions that report an error add their status and error text here,
        ' and the result is handed to ScriptEnded.
        Dim RetStatusStrExec As String = WasError

        ' Example: with UBound 11, j takes the values 2, 5 and 8, so the last action reads items
        ' 8, 9 and 10 and the trailing empty item 11 is skipped.
        For j = 2 To UBound(l_Arr) - 1 Step 3

            If j > 2 Then
                'Allow ONauto run events to call the ONauto run only one action
                'or an action of the script that has an immidate ON auto run action
                SetONautoRunLastHistoryAction("")
            End If


            WasError = ""


            RetV = l_Arr(j)
            Str = l_Arr(j + 1)


            ' Example: with j = 5 and UBound 11, 5/11*100 is about 45.5, which CInt rounds to 45.
            ' LimitValue keeps the result inside 0..100.
            PercentsCompleted = CInt(LimitValue(j / UBound(l_Arr) * 100, 0, 100))

            ' With the same numbers the text shows "2 Of 3": Int(6/3) is 2 and Int(11/3) is 3.
            Status = "Executing Action: " & Str & vbCrLf & vbCr & Int((j + 1) / 3) & " Of " & Int(UBound(l_Arr) / 3) & " (" & Int(j / UBound(l_Arr) * 100) & "%)" & vbCrLf


            RaiseEvent ScriptInProgress(PercentsCompleted, Status)

            ' ActionVar is untyped, so the object is created by exact name match and
            ' SetClassDataFromString and dispose are called late-bound on whichever class was
            ' built.
            If RetV = "ClsActionCommand" Then ActionVar = New ClsActionCommand

            If RetV = "ClsAddObjectToImageActionCommand" Then ActionVar = New ClsAddObjectToImageActionCommand
            If RetV = "ClsCanvasActionCommand" Then ActionVar = New ClsCanvasActionCommand
            If RetV = "ClsChangeObjectPropertiesActionCommand" Then ActionVar = New ClsChangeObjectPropertiesActionCommand
            If RetV = "ClsCropActionCommand" Then ActionVar = New ClsCropActionCommand
            If RetV = "ClsFloodFillActionCommand" Then ActionVar = New ClsFloodFillActionCommand
            If RetV = "ClsMagicWandSelectAreaAction" Then ActionVar = New ClsMagicWandSelectAreaAction
            If RetV = "ClsRasterActionCommand" Then ActionVar = New ClsRasterActionCommand
            If RetV = "ClsSelectBitmapBasedAreaAction" Then ActionVar = New ClsSelectBitmapBasedAreaAction
            If RetV = "ClsSelectFreeAreaAction" Then ActionVar = New ClsSelectFreeAreaAction
            If RetV = "ClsSelectObjectActionCommand" Then ActionVar = New ClsSelectObjectActionCommand
            If RetV = "ClsSelectShapedAreaAction" Then ActionVar = New ClsSelectShapedAreaAction
            If RetV = "ClsSetActiveObjectActionCommand" Then ActionVar = New ClsSetActiveObjectActionCommand


            ActionVar.SetClassDataFromString(l_Arr(j + 2))

            ' The description read from the script is passed along with the action, unlike the
            ' older player, which passes an empty string and False.
            PharseActionCommand(ActionVar, True, Str, True)

            ActionVar.dispose()
            ActionVar = Nothing
            GC.Collect()

            If WasError <> "" Then
                RetStatusStrExec = RetStatusStrExec & Status & WasError & vbCrLf

                RaiseEvent ScriptInProgress(PercentsCompleted, "Status: " & WasError & vbCrLf)

            Else

                RaiseEvent ScriptInProgress(PercentsCompleted, "Status: OK" & vbCrLf & vbCrLf)

            End If

            ' When MoneHistory is even and at least 2, the two entries at MoneHistory-1 and
            ' MoneHistory are tagged. For example, with MoneHistory = 4, entries 3 and 4 become
            ' "[Script: <old description>]".
            If MoneHistory Mod 2 = 0 Then
                If MoneHistory > 1 Then
                    Dim Perifix As String = "[Script:"
                    ' The test uses "[Script:", which the added "[Script: " prefix also starts
                    ' with, so an entry already tagged is not wrapped a second time.
                    If Mid(HistoryClc.Item(MoneHistory - 1).Description, 1, Len(Perifix)) <> Perifix Then
                        HistoryClc.Item(MoneHistory - 1).Description = "[Script: " & HistoryClc.Item(MoneHistory - 1).Description & "]"
                    End If

                    If Mid(HistoryClc.Item(MoneHistory).Description, 1, Len(Perifix)) <> Perifix Then
                        HistoryClc.Item(MoneHistory).Description = "[Script: " & HistoryClc.Item(MoneHistory).Description & "]"
                    End If
                End If
            End If
        Next

        ' The view, title, rulers and history list are refreshed once after all actions rather
        ' than per action.
        FitAndRefreshCtl(-1, -1, True)

        RefreshImageTitleText()

        RefreshRulers()

        RaiseEvent HistoryListNeedFullRefresh()

        RaiseEvent ScriptEnded(RetStatusStrExec)

        Exit Sub
Err:
        ' Err.Number and Err.Description come from the failing statement. Resume Next continues
        ' right after it inside the same action.
        WasError = WasError & "Error: " & Err.Number & ", " & Err.Description & vbCrLf

        Resume Next
    End Sub


    Public Sub EndRecordScript_Old01112015()
        Dim Str As String = ""
        ' Each recorded action becomes a type name followed by its serialized data, with each item
        ' followed by ActionDataSplitter. This is the two-item layout that
        ' ExecuteActionsScript_Old01112015 reads.
        If Not ActionsCommandClc Is Nothing Then

            If ActionsCommandClc.Count > 0 Then

                Dim i As Integer
                ' ActionsCommandClc is indexed from 1 to Count.
                For i = 1 To ActionsCommandClc.Count

                    ' TypeOf ... Is also matches derived types, so the general ClsActionCommand
                    ' name is tested after all the specific names.
                    If TypeOf (ActionsCommandClc.Item(i)) Is ClsAddObjectToImageActionCommand Then
                        Str = Str & "ClsAddObjectToImageActionCommand" & ActionDataSplitter
                    ElseIf TypeOf (ActionsCommandClc.Item(i)) Is ClsCanvasActionCommand Then
                        Str = Str & "ClsCanvasActionCommand" & ActionDataSplitter
                    ElseIf TypeOf (ActionsCommandClc.Item(i)) Is ClsChangeObjectPropertiesActionCommand Then
                        Str = Str & "ClsChangeObjectPropertiesActionCommand" & ActionDataSplitter
                    ElseIf TypeOf (ActionsCommandClc.Item(i)) Is ClsCropActionCommand Then
                        Str = Str & "ClsCropActionCommand" & ActionDataSplitter
                    ElseIf TypeOf (ActionsCommandClc.Item(i)) Is ClsFloodFillActionCommand Then
                        Str = Str & "ClsFloodFillActionCommand" & ActionDataSplitter
                    ElseIf TypeOf (ActionsCommandClc.Item(i)) Is ClsMagicWandSelectAreaAction Then
                        Str = Str & "ClsMagicWandSelectAreaAction" & ActionDataSplitter
                    ElseIf TypeOf (ActionsCommandClc.Item(i)) Is ClsRasterActionCommand Then
                        Str = Str & "ClsRasterActionCommand" & ActionDataSplitter
                    ElseIf TypeOf (ActionsCommandClc.Item(i)) Is ClsSelectBitmapBasedAreaAction Then
                        Str = Str & "ClsSelectBitmapBasedAreaAction" & ActionDataSplitter
                    ElseIf TypeOf (ActionsCommandClc.Item(i)) Is ClsSelectFreeAreaAction Then
                        Str = Str & "ClsSelectFreeAreaAction" & ActionDataSplitter
                    ElseIf TypeOf (ActionsCommandClc.Item(i)) Is ClsSelectObjectActionCommand Then
                        Str = Str & "ClsSelectObjectActionCommand" & ActionDataSplitter
                    ElseIf TypeOf (ActionsCommandClc.Item(i)) Is ClsSelectShapedAreaAction Then
                        Str = Str & "ClsSelectShapedAreaAction" & ActionDataSplitter
                    ElseIf TypeOf (ActionsCommandClc.Item(i)) Is ClsSetActiveObjectActionCommand Then
                        Str = Str & "ClsSetActiveObjectActionCommand" & ActionDataSplitter
                    ElseIf TypeOf (ActionsCommandClc.Item(i)) Is ClsActionCommand Then
                        Str = Str & "ClsActionCommand" & ActionDataSplitter
                    End If


                    Str = (Str & ActionsCommandClc.Item(i).GetClassDataToString) & ActionDataSplitter

                Next
            End If
        End If

        Dim ScriptFile As String = MdlMain.AppScriptsPath & "\Script1.Pscr"
        ' The old file is deleted first because a binary FilePut overwrites from the start without
        ' shortening the file, so a longer earlier script would leave stale bytes after the new
        ' text.
        If System.IO.File.Exists(ScriptFile) Then System.IO.File.Delete(ScriptFile)

        FileOpen(1, ScriptFile, OpenMode.Binary, OpenAccess.Default)

        FilePut(1, Str)

        FileClose(1)

        ' Dropping the collection and clearing l_RecordActions ends the recording session.
        ActionsCommandClc = Nothing

        l_RecordActions = False

    End Sub

    Public Sub ExecuteActionsScript_Old01112015(ByVal l_ScriptPath As String)

        Dim Str As String

        Dim ActionVar

        On Error GoTo Err

        FileOpen(1, l_ScriptPath, OpenMode.Binary, OpenAccess.Default)

        Str = Space(LOF(1))

        FileGet(1, Str)

        FileClose(1)

        Dim l_Arr() As String
        l_Arr = Split(Str, ActionDataSplitter)

        Str = ""


        Dim j As Integer

        ' The step of 2 reads a type name at j and its data at j+1. With two actions UBound is 4
        ' and j takes 0 and 2.
        For j = 0 To UBound(l_Arr) - 1 Step 2
            If l_Arr(j) = "ClsActionCommand" Then ActionVar = New ClsActionCommand

            If l_Arr(j) = "ClsAddObjectToImageActionCommand" Then ActionVar = New ClsAddObjectToImageActionCommand
            If l_Arr(j) = "ClsCanvasActionCommand" Then ActionVar = New ClsCanvasActionCommand
            If l_Arr(j) = "ClsChangeObjectPropertiesActionCommand" Then ActionVar = New ClsChangeObjectPropertiesActionCommand
            If l_Arr(j) = "ClsCropActionCommand" Then ActionVar = New ClsCropActionCommand
            If l_Arr(j) = "ClsFloodFillActionCommand" Then ActionVar = New ClsFloodFillActionCommand
            If l_Arr(j) = "ClsMagicWandSelectAreaAction" Then ActionVar = New ClsMagicWandSelectAreaAction
            If l_Arr(j) = "ClsRasterActionCommand" Then ActionVar = New ClsRasterActionCommand
            If l_Arr(j) = "ClsSelectBitmapBasedAreaAction" Then ActionVar = New ClsSelectBitmapBasedAreaAction
            If l_Arr(j) = "ClsSelectFreeAreaAction" Then ActionVar = New ClsSelectFreeAreaAction
            If l_Arr(j) = "ClsSelectObjectActionCommand" Then ActionVar = New ClsSelectObjectActionCommand
            If l_Arr(j) = "ClsSelectShapedAreaAction" Then ActionVar = New ClsSelectShapedAreaAction
            If l_Arr(j) = "ClsSetActiveObjectActionCommand" Then ActionVar = New ClsSetActiveObjectActionCommand

            ActionVar.SetClassDataFromString(l_Arr(j + 1))

            ' Errors in this older player are shown to the user in a message box, and the loop
            ' then carries on with the next statement.
            PharseActionCommand(ActionVar, False, "", True)

            ActionVar = Nothing
        Next
        RefreshSelectedAreaRlateds()
        Exit Sub
Err:
        MsgBox(Err.Description)
        Resume Next
    End Sub

    Private Sub RecordSingleAction_Old01112015(ByVal CommandActionClass As ClsActionCommand)

    End Sub

End Class
