' Hosts one image-editing canvas, CtlPPPImager1, as a child window of the main form and keeps the
' two in step. When the form is parented to a FrmMain, it registers its canvas as that form's
' active one. On load it copies the main form's current tool, selection, drawing and view settings
' into the canvas, and a one-shot timer then optionally fits the image. Events from the canvas
' fill three status-bar labels with the image size, the cursor position plus any sampled color,
' and the active object's text. Closing in MDI mode can prompt to save, and F1 is routed to the
' help handler.
Imports TelviNix
Public Class FrmImage

    ''' <summary>
    ''' Set only by HookToParent when the containing form is a FrmMain; Load dereferences it without
    ''' a check, so the form must be parented before it loads.
    ''' </summary>
    Dim MyParentForm As FrmMain
    Public NewImageNeverSaved As Boolean = False
    ''' <summary>
    ''' Read and cleared by the load timer, so setting it before the form loads fits the image once.
    ''' </summary>
    Public AutoFitImageAfterLoad As Boolean = False

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Each new form increments the shared counter before naming itself, so with the counter at
        ' 0 the first form is named FrmImage1 and the next FrmImage2.
        OppenedImageFormsCounter += 1
        Name = "FrmImage" & OppenedImageFormsCounter
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub FrmImage_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Asks about unsaved changes only in MDI mode. The "~" in the prompt is replaced by the
        ' edited file's name. Cancel keeps the form open. Yes and No both let the shutdown
        ' continue, and Yes saves first; a save refused or called off keeps the form open.
        If AppInterfaceType = AppInterfacesType.MDIForms AndAlso CtlPPPImager1 IsNot Nothing AndAlso CtlPPPImager1.ImageChangedSinceLastSave Then
            Select Case MsgBox(Replace("~ has been modified" & vbNewLine & "Save changes?", "~", FileIO.FileSystem.GetName(CtlPPPImager1.InEditFilePath)), MsgBoxStyle.YesNoCancel)
                Case MsgBoxResult.Yes
                    MyParentForm.SaveImage()
                    If CtlPPPImager1.ImageChangedSinceLastSave Then e.Cancel = True
                    MyParentForm.ContinueShutDown = True
                Case MsgBoxResult.No
                    MyParentForm.ContinueShutDown = True
                Case MsgBoxResult.Cancel
                    e.Cancel = True
                Case Else

            End Select
        End If
    End Sub
    Private Sub FrmImage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Icon = My.Resources.MainFormIcon
        ToolStripStatusLabelInfo1.Text = ""
        ToolStripStatusLabelInfo2.Text = ""
        ToolStripStatusLabelInfo3.Text = ""

        ' Seeds the canvas with the main window's units, tool, per-tool property objects and
        ' display switches, so a new image starts with the options already chosen there.
        CtlPPPImager1.Units = MyParentForm.ViewUnits
        CtlPPPImager1.ActiveEditingTool = MyParentForm.CurrentMainWorkingTool
        CtlPPPImager1.ToolMoveRotateResizeTool_ExtraInterface = MyParentForm.CurrentMainWorkingToolExtraInterface
        CtlPPPImager1.Tool_StandardSelection_Propetries = MyParentForm.Properties_StandardSelection
        CtlPPPImager1.Tool_CustomAreaSelection_Propetries = MyParentForm.Properties_CustomAreaSelection
        CtlPPPImager1.Tool_SelectionBrush_Propetries = MyParentForm.Propetries_BrushAreaSelection
        CtlPPPImager1.Tool_MagicWandSelection_Propetries = MyParentForm.Properties_MagicWand
        CtlPPPImager1.Tool_SuperWandSelection_Propetries = MyParentForm.Properties_SuperWand
        CtlPPPImager1.CommonSelectionToolsTransformMode = MyParentForm.Propetries_SelectionCommonTransformMode
        ' The object outline switch and the group outline switch both take this one main-form
        ' setting.
        CtlPPPImager1.Switch_DrawSelectedVObjSouroundRect = MyParentForm.Properties_DrawObjectRectInterface
        CtlPPPImager1.Switch_DrawSelectedVGroupSouroundRect = MyParentForm.Properties_DrawObjectRectInterface
        CtlPPPImager1.Switch_RenderEffectsDuringStyleTransform = MyParentForm.Properties_RenderEffectsDuringStyleTransform
        CtlPPPImager1.Switch_DragOnNoneEmptyControlMode = MyParentForm.Properties_DragOnNoneEmptyControlMode
        CtlPPPImager1.Switch_StyleTransformViaInterfaceMode = MyParentForm.Properties_StyleTransformViaInterfaceMode
        CtlPPPImager1.Switch_DrawLinesCuvesMode = MyParentForm.Properties_DrawLinesCuvesMode
        CtlPPPImager1.Switch_DrawShapesMode = MyParentForm.Properties_DrawShapesCuvesMode
        CtlPPPImager1.Tool_FloodFill_Propetries = MyParentForm.Properties_FloodFill
        CtlPPPImager1.Tool_MagicFill_Propetries = MyParentForm.Properties_MagicFill
        CtlPPPImager1.Tool_Sampler_Properties = MyParentForm.Properties_Sampler
        CtlPPPImager1.BrushToolProperties = MyParentForm.Properties_Brush
        CtlPPPImager1.EraserToolProperties = MyParentForm.Properties_Earser
        CtlPPPImager1.Tool_MagicEraser_Propetries = MyParentForm.Properties_MagicEarser
        CtlPPPImager1.HideSelectionAreaMarks = MyParentForm.HideSelectionAreaMarks
        CtlPPPImager1.Switch_ShowGrid = MyParentForm.SwitchProperties_ShowGrid
        CtlPPPImager1.Switch_ShowRulers = MyParentForm.SwitchProperties_ShowRulers
        CtlPPPImager1.Switch_AxisLines = MyParentForm.SwitchProperties_AxisLines
        CtlPPPImager1.Switch_ShowBrushEraserShade = MyParentForm.SwitchProperties_ShowBrushEraserShade

        ' Auto-fit runs on the timer's first tick, after Load has returned, rather than inside
        ' Load.
        TimerOnLoadSettings.Enabled = True
    End Sub

    Friend Sub FrmImage_Activated(sender As Object, e As System.EventArgs) Handles MyBase.Activated, MyBase.GotFocus
        ' Makes this canvas the main window's active one, and refreshes the undo/redo buttons so
        ' they reflect this document. Under Mono a click that brings a child to the front raises no
        ' MdiChildActivate, nor always Activated (not on the first click back to the child opened
        ' last), but always gives the child form the focus, so GotFocus runs this too.
        If MyParentForm IsNot Nothing Then
            MyParentForm.ActiveCtlPPPImage = CtlPPPImager1
            HookToPPPImageControl()
            CtlPPPImager1.RefreshObjectInterface_WitoutRefreshImage(True)
            CtlPPPImager1.FireEvent_RefreshUndoRedoButtons()
        End If
    End Sub

    ''' <summary>
    ''' Every re-parenting retries the hook; if the new containing form is not a FrmMain,
    ''' MyParentForm keeps its old value.
    ''' </summary>
    Private Sub FrmImage_ParentChanged(sender As Object, e As EventArgs) Handles MyBase.ParentChanged
        HookToParent()

    End Sub

    ''' <summary>
    ''' Only in MDI mode with a Telerik DocumentWindow as the direct Parent is the form's Text
    ''' copied to that window's caption; any other parent gets nothing.
    ''' </summary>
    Private Sub FrmImage_TextChanged(sender As Object, e As EventArgs) Handles MyBase.TextChanged
        If AppInterfaceType = AppInterfacesType.MDIForms Then
            Dim ctl = Parent
            If TypeOf ctl Is Telerik.WinControls.UI.Docking.DocumentWindow Then
                CType(ctl, Telerik.WinControls.UI.Docking.DocumentWindow).Text = Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hands the form's loss of focus to the canvas's own LostFocus handler, passing this form's
    ''' sender and arguments.
    ''' </summary>
    Private Sub FrmImage_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
        CtlPPPImager1.CtlPPPImager_LostFocus(sender, e)
    End Sub

    Private Sub TimerOnLoadSettings_Tick(sender As Object, e As EventArgs) Handles TimerOnLoadSettings.Tick
        ' Disabled on the first tick, so the step runs once per load.
        TimerOnLoadSettings.Enabled = False
        If AutoFitImageAfterLoad Then
            ' The flag is cleared before fitting, so a later tick of the timer does not fit again.
            AutoFitImageAfterLoad = False
            CtlPPPImager1.AutoFit(True)
        End If
    End Sub


    Private Function HookToParent()
        ' ParentForm finds the containing form even when the direct Parent is another control,
        ' such as the docking window checked in the TextChanged handler.
        If ParentForm IsNot Nothing AndAlso TypeOf Me.ParentForm Is FrmMain Then
            MyParentForm = ParentForm
            HookToPPPImageControl()
        End If
    End Function

    ''' <summary>
    ''' Shared by HookToParent and the Activated handler: the canvas becomes the main form's active
    ''' one, and then ChiledFormActivated lets the main form react.
    ''' </summary>
    Private Function HookToPPPImageControl()
        MyParentForm.ActiveCtlPPPImage = CtlPPPImager1
        MyParentForm.ChiledFormActivated()
    End Function

    Private Sub CtlPPPImager1_WiHeChanged(l_clsUnitsWiHe As ClsGeometricUnits) Handles CtlPPPImager1.WiHeChanged
        ' Pixels are shown unformatted and other units with three decimals. For example, a 1200 by
        ' 800 pixel image at 300 dpi reads "Size: (1200 x 800) " followed by the units name and
        ' ",300 dpi".
        ToolStripStatusLabelInfo1.Text = "Size: (" & IIf(l_clsUnitsWiHe.Units = EnumUnitsName.Pixels, l_clsUnitsWiHe.x_InCurrentUnits, Format(l_clsUnitsWiHe.x_InCurrentUnits, "0.000")) & " x " & IIf(l_clsUnitsWiHe.Units = EnumUnitsName.Pixels, l_clsUnitsWiHe.y_InCurrentUnits, Format(l_clsUnitsWiHe.y_InCurrentUnits, "0.000")) & ") " & l_clsUnitsWiHe.UnitsName & "," & l_clsUnitsWiHe.DPI & " dpi"

    End Sub
    Private Sub CtlPPPImager1_XYCoardsChanged(l_clsUnits As ClsGeometricUnits) Handles CtlPPPImager1.XYCoardsChanged
        ' Uses the same rule as the size label: "x=10,y=20" for pixels and "x=0.500,y=0.250" for
        ' other units, followed by the units name.
        ToolStripStatusLabelInfo2.Text = "x=" & IIf(l_clsUnits.Units = EnumUnitsName.Pixels, l_clsUnits.x_InCurrentUnits, Format(l_clsUnits.x_InCurrentUnits, "0.000")) & ",y=" & IIf(l_clsUnits.Units = EnumUnitsName.Pixels, l_clsUnits.y_InCurrentUnits, Format(l_clsUnits.y_InCurrentUnits, "0.000")) & " " & l_clsUnits.UnitsName
    End Sub

    Private Sub CtlPPPImager1_ColorSamplerPreview(PickedColor As Color) Handles CtlPPPImager1.ColorSamplerPreview
        Dim l_Str As String = ""
        ' Alpha is left out for opaque colors: 10,20,30 gives RGB:10,20,30, while with alpha 128
        ' it gives RGBA:10,20,30,128.
        If PickedColor.A = 255 Then
            l_Str = "RGB:" & PickedColor.R & "," & PickedColor.G & "," & PickedColor.B
        Else
            l_Str = "RGBA:" & PickedColor.R & "," & PickedColor.G & "," & PickedColor.B & "," & PickedColor.A
        End If
        ' ColorTranslator.ToHtml ignores alpha, so transparency shows only in the bracketed part.
        l_Str = System.Drawing.ColorTranslator.ToHtml(PickedColor) & " (" & l_Str & ")"
        ' Appended after the current coordinates with a ".." separator; the next XYCoardsChanged
        ' event rewrites the whole label.
        ToolStripStatusLabelInfo2.Text = ToolStripStatusLabelInfo2.Text & ".." & l_Str
    End Sub

    Private Sub CtlPPPImager1_ActiveInterfactedObjectTextChanges(l_Text As String) Handles CtlPPPImager1.ActiveInterfactedObjectTextChanges
        ToolStripStatusLabelInfo3.Text = l_Text
    End Sub

    Private Sub FrmImage_HelpRequested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        ' Mono's Process.Start(url) finds xdg-open on the PATH but never starts it, so xdg-open is started with the URL.
        Process.Start("xdg-open", HelpDefURL)
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
        ' Mono turns no F1 into a HelpRequested (Windows does, through WM_HELP), so F1 raises it here.
        If keyData = Keys.F1 Then
            ' The cursor's screen position, MousePosition, becomes the help event's location.
            OnHelpRequested(New HelpEventArgs(MousePosition))
            ' Returning True marks F1 as handled, so the base class does not process it further.
            Return True
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function
End Class
