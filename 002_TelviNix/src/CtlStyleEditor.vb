' Hosts an editor for a fill style: a preview imager holds one rectangle vector object, and its
' FillStyle is the style being edited. The option controls' handlers write directly into that
' FillStyle and then re-render the preview. EditStyle is the entry point: it builds or reuses the
' preview object, sets slider ranges, and loads control values from the FillStyle, while
' InitStyleTypeInterface shows only the panels for the selected style type. RefreshPreview(True)
' restarts TimerStyleChanged, so a burst of edits raises a single StyleChanged when the timer
' fires. Popups, dialogs and drags on the preview are bracketed by UserInteractEditorStarted and
' UserInteractEditorEnded. Toolbar handlers create, load, save, copy and paste styles through the
' same FillStyle.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Diagnostics
Imports System.IO
Imports System.Math

Imports System.Drawing.Drawing2D
Imports TelviNix.MdlBitmapFunctions
Imports TelviNix.MdlVectorObjsFunctions
Imports TelviNix.ClsPosCurve
Imports TelviNix.MdlPaths
Imports TelviNix.MdlPosStyler
Imports TelviNix.MdlBrushes

Imports TelviNix.MdlMain
Imports TelviNix.ClsPPPFileDialog

Public Class CtlStyleEditor

    Private WithEvents popup As SolmeBexPopup

    ''' <summary>
    ''' Set after the first InitPreivewControl call builds the preview object; later calls only copy
    ''' a new style into that object instead of building another one.
    ''' </summary>
    Dim l_CtlPPPImager1_WasInit As Boolean = False
    ''' <summary>
    ''' Lets the Paint handler apply the skin once, on the first paint, rather than on every
    ''' repaint.
    ''' </summary>
    Dim SkinWasInit As Boolean = False

    ''' <summary>
    ''' Settings key passed to both the open and the save dialogs, so loading and saving styles
    ''' share one stored set of dialog properties.
    ''' </summary>
    Public GlblStylesSavePropertiesKey1 As String = Application.ProductName & "_StylesSaveKey1"

    ''' <summary>
    ''' File name of the style last passed to EditStyle; the save handlers use it as the starting
    ''' path, or fall back to the styles folder when it is empty.
    ''' </summary>
    Dim InEditStyleFileName As String = ""

#Region "Public Events"
    ''' <summary>
    ''' Raised whenever a popup, file dialog or drag on the preview begins; every path that raises
    ''' it also raises UserInteractEditorEnded when the interaction finishes.
    ''' </summary>
    Public Event UserInteractEditorStarted()
    Public Event UserInteractEditorEnded()
    Public Event FileSavedOK()
    ''' <summary>
    ''' Passes the preview object's own FillStyle, not the instance given to EditStyle, so listeners
    ''' see the values the editor has written.
    ''' </summary>
    Public Event StyleChanged(ByRef l_NewStyle As Cls2010Styles)
    ''' <summary>
    ''' Raised only by the save-with-effects handler, just before saving; the buffer is passed ByRef
    ''' so a handler can fill or replace it before it is written to the file.
    ''' </summary>
    Public Event StyleRelatedObjctEffectsNeeded(ByRef l_StyleParnetVObjEffect As Cls2010VObjEffects)
#End Region

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        Dim TopStart As Integer = 3


        ' Sets the other things
        CtlPPPImager1.Switch_PerformZoomByMouseWhell = False

        ' put the panes in place
        PanelSolidColor.Left = 4

        PanelSolidColor.Top = 80 + TopStart

        PanelGradientsMain.Left = PanelSolidColor.Left
        ' The gradient and pattern panels sit 2 pixels below the style type selector, plus the
        ' TopStart offset; the solid color and custom image panels use fixed Tops instead.
        PanelGradientsMain.Top = CtlStyleTypePopupSelector1.Height + CtlStyleTypePopupSelector1.Top + 2 + TopStart

        PanelCustomPattern.Left = PanelSolidColor.Left
        PanelCustomPattern.Top = CtlStyleTypePopupSelector1.Height + CtlStyleTypePopupSelector1.Top + 2 + TopStart

        PanelCustomImage.Left = 1
        PanelCustomImage.Top = 72 + TopStart

        SolmeBexPopupVectorPathSelect1.PrevImageQAfactor = 4
        SolmeBexPopupVectorPathSelect1.BtnPrevImageWiHe = 40



        ' Each item pairs a label with a StyleWarpMode value;
        ' CmbCustomImageWrapMode_SelectedIndexChanged reads the Value back, and InitControlsValues
        ' selects the item that matches the stored mode.
        CmbCustomImageWrapMode.Items.Add(New ClsPPPComboItem("Auto Fit", StyleWarpMode.WM_AutoFit))
        CmbCustomImageWrapMode.Items.Add(New ClsPPPComboItem("Max Fill", StyleWarpMode.WM_AutoFit_MaxFill))
        CmbCustomImageWrapMode.Items.Add(New ClsPPPComboItem("Tile", StyleWarpMode.WM_Tile))
        CmbCustomImageWrapMode.Items.Add(New ClsPPPComboItem("Tile Flip X", StyleWarpMode.WM_TileFlipX))
        CmbCustomImageWrapMode.Items.Add(New ClsPPPComboItem("Tile Flip Y", StyleWarpMode.WM_TileFlipY))
        CmbCustomImageWrapMode.Items.Add(New ClsPPPComboItem("Tile Flip X,Y", StyleWarpMode.WM_TileFlipXY))
        CmbCustomImageWrapMode.Items.Add(New ClsPPPComboItem("Stretched", StyleWarpMode.WM_Clamp))


        ' Starts with every option pane hidden; InitStyleTypeInterface shows the right ones once
        ' EditStyle has loaded a style.
        InitControlsVisibility()


    End Sub


#Region "Private Functions/SUbs"

    ''' <summary>
    ''' The skin is applied once, on the first paint. RefreshPreview runs on every paint without
    ''' re-rendering, so repaints redraw the view but never raise StyleChanged.
    ''' </summary>
    Private Sub CtlStyleEditor_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        If Not SkinWasInit Then
            SkinWasInit = True
            MdlMain.ApplySkin(Me, True)
        End If

        RefreshPreview()

    End Sub

    Private Sub CtlPPPImager1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles CtlPPPImager1.Resize
        ' Keeps the preview frame matched to the control's current size whenever the control is
        ' resized.
        CtlPPPImager1.ResizeActiveFrame(CtlPPPImager1.Width, CtlPPPImager1.Height, True, True, True, InterpolationMode.Default)
    End Sub

    ''' <summary>
    ''' Redraws the preview of the edited object. With ReRenderObject True, the object is first
    ''' rendered again from its FillStyle, and the timer is restarted so StyleChanged fires only
    ''' after edits pause. Does nothing until InitPreivewControl has created the preview image.
    ''' </summary>
    Private Sub RefreshPreview(Optional ByVal ReRenderObject As Boolean = False)


        If Not CtlPPPImager1.ImageIsLoadedInTheOntrol Then Exit Sub
        If ReRenderObject Then
            CtlPPPImager1.ActiveVObjRef.RenderObjectToInnerBuffers(VObj_RenderState.Render_HQ_RenderedContent, False, Nothing, False, False, False)
            ' Disabling and re-enabling restarts the interval. For example, three slider changes
            ' 100 ms apart with a 500 ms interval produce one StyleChanged, about 500 ms after the
            ' last change.
            TimerStyleChanged.Enabled = False
            TimerStyleChanged.Enabled = True
        End If

        ' The tool and the style interface are set again on each refresh, so the preview always
        ' stays in the mode where dragging edits the fill rather than the object.
        CtlPPPImager1.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolMoveRotateResize
        CtlPPPImager1.ToolMoveRotateResizeTool_ExtraInterface = CtlPPPImager.ExtraVObjectInterfaceType.EditStyleInterface

        CtlPPPImager1.RefreshView(False)

    End Sub

    ''' <summary>
    ''' Order matters: the preview object must exist before InitControlsValues reads
    ''' ActiveVObjRef.FillStyle, and the slider ranges are set before their values are assigned.
    ''' </summary>
    Public Sub EditStyle(ByRef pStyle As Cls2010Styles)
        InEditStyleFileName = pStyle.CurrentStyleFileName
        InitPreivewControl(pStyle)
        InitControlsValueRange()
        InitControlsValues()
        RefreshPreview()
    End Sub

#Region "Value Search Subs"

    ''' <summary>
    ''' First call: builds a rectangle 4 pixels larger than the imager and places it at -2,-2, so
    ''' its outline falls outside the visible area; it is locked against move, rotate and resize.
    ''' Later calls copy l_FillStyle into the existing object's FillStyle, then re-render it.
    ''' </summary>
    Private Sub InitPreivewControl(ByRef l_FillStyle As Cls2010Styles)
        If Not l_CtlPPPImager1_WasInit Then
            CtlPPPImager1.ScrollBarsVisible = False
            CtlPPPImager1.Switch_PerformZoomByMouseWhell = False
            Dim l_Tmp2010VObject As New Cls2010VectorialObject(False)
            Call l_Tmp2010VObject.CreateVShape(CtlPPPImager1.Width + 4, CtlPPPImager1.Height + 4, 1, 100, 0, 100, 100, 1, ShapeDrawStyle.psdsRectangle, pathType.Geometric, "0", l_FillStyle, Nothing, 0, DashStyle.Solid, DashCap.Flat)
            l_Tmp2010VObject.x1 = -2
            l_Tmp2010VObject.y1 = -2
            l_Tmp2010VObject.ObjectLock = Cls2010VectorialObject.VObj_Lock_Type.LockObject_MoveRotateResize
            CtlPPPImager1.CreateNewImage(CtlPPPImager1.Width, CtlPPPImager1.Height, Color.White, 255, "")
            CtlPPPImager1.AddObjectToActiveFrameCollection(l_Tmp2010VObject, True, True, -1)
            CtlPPPImager1.ActiveEditingTool = CtlPPPImager.EditingToolType.ToolMoveRotateResize
            CtlPPPImager1.ToolMoveRotateResizeTool_ExtraInterface = CtlPPPImager.ExtraVObjectInterfaceType.EditStyleInterface


            ' Ends with object index 1 selected, so ActiveVObjRef, which the rest of the class
            ' reads, refers to an object in the frame.
            CtlPPPImager1.SelectObjectsByIndex(1, False, False, False, True, True)
            CtlPPPImager1.DeleteActiveAndSelectedObjects(True, True)
            CtlPPPImager1.SelectObjectsByIndex(1, False, False, False, True, True)


            l_Tmp2010VObject = Nothing
            l_CtlPPPImager1_WasInit = True
        Else
            ' Clones into the preview object's FillStyle, so edits change that copy and the style
            ' object passed in is not modified.
            l_FillStyle.CloneStyleTo(CtlPPPImager1.ActiveVObjRef.FillStyle)
            CtlPPPImager1.ActiveVObjRef.RenderObjectToInnerBuffers(VObj_RenderState.Render_HQ_RenderedContent, False, Nothing, False, False, False)

        End If


    End Sub

    ''' <summary>
    ''' Sets the min and max of each slider. Values loaded later by InitControlsValues are expected
    ''' to fall inside these ranges.
    ''' </summary>
    Private Sub InitControlsValueRange()

        CtlGradCenterX.MinValue = -255
        CtlGradCenterX.MaxValue = 255
        CtlGradCenterY.MinValue = -255
        CtlGradCenterY.MaxValue = 255

        CtlZoom.MinValue = 1
        CtlZoom.MaxValue = 1000
        CtlZoomX.MinValue = 2
        CtlZoomX.MaxValue = 100
        CtlZoomY.MinValue = 2
        CtlZoomY.MaxValue = 100

        CtlAngle.MinValue = -360
        CtlAngle.MaxValue = 360
        CtlOpacity.MinValue = 0
        CtlOpacity.MaxValue = 255


        ' These assignments come after the ones above, so the gradient center sliders end up
        ' limited to -100 to 100.
        CtlGradCenterX.MinValue = -100
        CtlGradCenterX.MaxValue = 100
        CtlGradCenterY.MinValue = -100
        CtlGradCenterY.MaxValue = 100
        CtlGradColorRotation.MinValue = 0
        CtlGradColorRotation.MaxValue = 99

        CtlGradCycles.MinValue = 1
        CtlGradCycles.MaxValue = 30


    End Sub

    ''' <summary>
    ''' Loads every control from the preview object's FillStyle. The handlers that are attached with
    ''' AddHandler are detached while their control is set, so loading a value does not write back
    ''' into the style or trigger a re-render.
    ''' </summary>
    Private Sub InitControlsValues()

        InitStyleTypeInterface()

        ' InitStyleTypeInterface runs first because it compares this selector's current value with
        ' the stored type to decide whether to reset the panels.
        CtlStyleTypePopupSelector1.SelectedStyleType = CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle


        ' The X trackbar shows the negated stored offset, and TrackBar_OffX_Scroll negates it
        ' back. For example, a stored -20 shows as 20. The Y offset is not inverted.
        TrackBar_OffX.Value = -CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_X
        TrackBar_OffY.Value = CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_Y


        RemoveHandler ChkInversColorsOrder.CheckedChanged, AddressOf ChkInversColorsOrder_CheckedChanged
        ' Any non-zero Grad_InvertColorOrder counts as checked; the handler writes back only 1 or
        ' 0.
        ChkInversColorsOrder.Checked = IIf(CtlPPPImager1.ActiveVObjRef.FillStyle.Grad_InvertColorOrder = 0, False, True)
        AddHandler ChkInversColorsOrder.CheckedChanged, AddressOf ChkInversColorsOrder_CheckedChanged

        CtlRadialGradCenterPicker1.SelectedColor = Color.FromArgb(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradCenterColor_Opacity, CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradCenterColor)
        RemoveHandler ChkAutoGradBG.CheckedChanged, AddressOf ChkAutoGradBG_CheckedChanged
        ChkAutoGradBG.Checked = IIf(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor_Mode = MdlPosStyler.PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto, True, False)
        AddHandler ChkAutoGradBG.CheckedChanged, AddressOf ChkAutoGradBG_CheckedChanged
        ' The custom background picker is shown only when the background mode is custom, not auto.
        CtlBGColorPicker1.Visible = Not ChkAutoGradBG.Checked
        CtlBGColorPicker1.SelectedColor = Color.FromArgb(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor_Opacity, CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor)

        ' The style stores these as non-integer values; they are rounded for the sliders. For
        ' example, a scale of 99.6 shows as 100.
        CtlZoom.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScale)
        CtlZoomX.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleX)
        CtlZoomY.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleY)
        CtlAngle.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentAngle)

        CtlOpacity.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_Alpha)

        CtlGradColorRotation.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.Grad_ColorsStartPoint)
        CtlGradCenterX.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradXCenterPre)
        CtlGradCenterY.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradYCenterPre)
        CtlGradCycles.Value = Math.Round(CtlPPPImager1.ActiveVObjRef.FillStyle.Grad_Cycles)

        SolmeBexImageSelector1.InitControl(CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage, "", GlblCtl_FrmFileOpenDialog)

        CtlColorPickerCustomImage.SelectedColor = CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImageBackColor

        RemoveHandler SolmeBexHatchStyleCombo1.SelectedIndexChanged, AddressOf SolmeBexHatchStyleCombo1_SelectedIndexChanged
        SolmeBexHatchStyleCombo1.MaxDropDownItems = 5
        SolmeBexHatchStyleCombo1.Init()
        If CtlPPPImager1.ActiveVObjRef.FillStyle.UseGridHatch Then
            ' Combo index 0 means no hatch, and index n maps to GridHatchStyle n-1. For example,
            ' GridHatchStyle 3 shows as index 4. SolmeBexHatchStyleCombo1_SelectedIndexChanged
            ' applies the inverse.
            SolmeBexHatchStyleCombo1.SelectedIndex = CtlPPPImager1.ActiveVObjRef.FillStyle.GridHatchStyle + 1
        Else
            SolmeBexHatchStyleCombo1.SelectedIndex = 0
        End If
        AddHandler SolmeBexHatchStyleCombo1.SelectedIndexChanged, AddressOf SolmeBexHatchStyleCombo1_SelectedIndexChanged

        RemoveHandler ChkGridInvert.CheckedChanged, AddressOf ChkGridInvert_CheckedChanged
        ChkGridInvert.Checked = CtlPPPImager1.ActiveVObjRef.FillStyle.GridHatchInvert
        AddHandler ChkGridInvert.CheckedChanged, AddressOf ChkGridInvert_CheckedChanged


        RemoveHandler CmbCustomImageWrapMode.SelectedIndexChanged, AddressOf CmbCustomImageWrapMode_SelectedIndexChanged
        Call MdlMain.SearchPPPComboItemValue(CmbCustomImageWrapMode, CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImageWrapMode)
        AddHandler CmbCustomImageWrapMode.SelectedIndexChanged, AddressOf CmbCustomImageWrapMode_SelectedIndexChanged

        CtlGridAngle.Value = CtlPPPImager1.ActiveVObjRef.FillStyle.GridHatchAngle


        ' Runs last, so the slider defaults capture the values just loaded.
        RecordControlValuesAsDefualts()

    End Sub

    ''' <summary>
    ''' Makes each slider's current value its default, so resetting a slider returns to the loaded
    ''' style's value. Only direct children of this control are visited, so sliders inside panels
    ''' are not included. The zoom sliders then get a fixed default of 100.
    ''' </summary>
    Private Sub RecordControlValuesAsDefualts()
        For Each l_Control As Control In Controls
            If TypeOf (l_Control) Is SolmeBexPopupCombSlider Then
                CType(l_Control, SolmeBexPopupCombSlider).DefaultValue = CType(l_Control, SolmeBexPopupCombSlider).Value

                ' Assigning Value to itself after changing DefaultValue gives the slider a chance
                ' to refresh its display against the new default.
                CType(l_Control, SolmeBexPopupCombSlider).Value = CType(l_Control, SolmeBexPopupCombSlider).Value

            End If
        Next

        CtlZoom.DefaultValue = 100
        CtlZoomX.DefaultValue = 100
        CtlZoomY.DefaultValue = 100

    End Sub

    ''' <summary>
    ''' Hides every style-specific pane and the gradient-only controls, and empties the gradient
    ''' wrap combo. InitStyleTypeInterface and RefreshCmbWrapModeGrad then show or refill only what
    ''' the current style type needs.
    ''' </summary>
    Private Sub InitControlsVisibility()

        PanelSolidColor.Visible = False
        PanelGradientsMain.Visible = False
        PanelCustomPattern.Visible = False
        PanelCustomImage.Visible = False

        ChkInversColorsOrder.Visible = False

        TrackBar_OffX.Visible = False
        TrackBar_OffY.Visible = False
        PanelCommon1.Visible = False
        PanelCommon2.Visible = False
        PanelCommon3.Visible = False
        PanelCommon4.Visible = False
        ChkInversColorsOrder.Visible = False
        CtlGradCycles.Visible = False
        CtlZoomX.Visible = False
        CtlZoomY.Visible = False

        PanelMasks.Visible = False

        CmbWarpMode.Visible = False
        CmbWarpMode.Items.Clear()

    End Sub

    ''' <summary>
    ''' Shows the panes for the stored style type and loads the widgets that live on them.
    ''' PanelMasks is moved just below whichever main pane is visible. The texture selector is set
    ''' up for every style type.
    ''' </summary>
    Private Sub InitStyleTypeInterface()
        Dim LeftPointPosX As Integer = 7

        ' Only resets visibility when the selector differs from the stored type; otherwise the
        ' panes already shown stay visible.
        If CtlStyleTypePopupSelector1.SelectedStyleType <> CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle Then InitControlsVisibility()

        Dim l_PatchBrowsePath As String
        Select Case CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle

            Case MdlPosStyler.PosStyleType.PosStyleType_SolidColor
                PanelSolidColor.Visible = True
                PanelMasks.Left = LeftPointPosX
                PanelMasks.Top = PanelSolidColor.Top + PanelSolidColor.Height - 3
                PanelMasks.Visible = True

                CtlColorPicker_SolidColor.SelectedColor = CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_SolidColor
                SolmeBexPopupVectorPathSelect1.GradientPathSetStyle = CtlPPPImager1.ActiveVObjRef.FillStyle


            Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Gradient

                ChkInversColorsOrder.Visible = True
                TrackBar_OffX.Visible = True
                TrackBar_OffY.Visible = True
                PanelCommon1.Visible = True
                PanelGradientsMain.Visible = True
                PanelMasks.Left = LeftPointPosX
                PanelMasks.Top = PanelGradientsMain.Top + PanelGradientsMain.Height
                PanelMasks.Visible = True

                PanelCommon2.Visible = True
                CtlColorSetTYPEPicker1.HookGradientColorSet(CtlPPPImager1.ActiveVObjRef.FillStyle)
                SolmeBexPopupVectorPathSelect1.GradientPathSetStyle = CtlPPPImager1.ActiveVObjRef.FillStyle


                Call RefreshCmbWrapModeGrad()

                ' Any non-linear gradient shape, radial or path shaped, gets cycles and X/Y zoom.
                ' PanelCommon4 is shown only for the radial shape.
                If CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_GradShape <> PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
                    PanelCommon3.Visible = True
                    CtlGradCycles.Visible = True
                    CtlZoomX.Visible = True
                    CtlZoomY.Visible = True

                    PanelCommon4.Visible = (CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial)
                Else
                    PanelCommon3.Visible = False
                    PanelCommon4.Visible = False
                    CtlGradCycles.Visible = False
                    CtlZoomX.Visible = False
                    CtlZoomY.Visible = False
                End If
                CmbWarpMode.Visible = True
                ' Forces the gradient path popup and its button image to be redrawn with the
                ' current gradient colors.
                SolmeBexPopupVectorPathSelect1.ForceRefreshNextPopup()
                SolmeBexPopupVectorPathSelect1.RefreshBtnPrevImage()

            Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Pattern
                PanelCustomPattern.Visible = True

                TrackBar_OffX.Visible = True
                TrackBar_OffY.Visible = True
                CtlZoomX.Visible = True
                CtlZoomY.Visible = True
                PanelCommon1.Visible = True

                ' The browse path is the parent folder of the pattern folder; if that lookup
                ' throws, an empty path is used instead.
                Try
                    l_PatchBrowsePath = FileIO.FileSystem.GetParentPath(AppPatternPath)
                Catch ex As Exception
                    l_PatchBrowsePath = ""
                End Try
                PanelMasks.Left = LeftPointPosX
                PanelMasks.Top = PanelCustomPattern.Top + PanelCustomPattern.Height
                PanelMasks.Visible = True

                CtlPopupPatternSelector1.InitControl(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern, AppPatternPath, l_PatchBrowsePath, True, CtlPopupTextureSelector.PopupTextureSelector_DialogMode.ModePattern, "")

            Case MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
                PanelCustomImage.Visible = True

                TrackBar_OffX.Visible = True
                TrackBar_OffY.Visible = True

                CtlZoomX.Visible = True
                CtlZoomY.Visible = True
                PanelCommon1.Visible = True
                PanelMasks.Left = LeftPointPosX - 5

                ' The custom image pane uses a different placement: 5 pixels further left and 63
                ' pixels extra below the pane.
                PanelMasks.Top = PanelCustomImage.Top + PanelCustomImage.Height + 63
                PanelMasks.Visible = True

        End Select
        Dim l_AppPath As String
        Try
            l_AppPath = FileIO.FileSystem.GetParentPath(AppTexturePath)
        Catch ex As Exception
            l_AppPath = ""
        End Try


        CtlPopupTextureSelector1.InitControl(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Texture, AppTexturePath, l_AppPath, True, CtlPopupTextureSelector.PopupTextureSelector_DialogMode.ModeTexture, "")
        ' The checkbox is checked for any texture setting except no texture.
        If CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_UseTexture = PosStyleTexture.PosStyleTexture_NoTexture Then
            CtlPopupTextureSelector1.UseTexture_Checked = False
        Else
            CtlPopupTextureSelector1.UseTexture_Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Refills the gradient wrap combo to match the gradient shape, then selects the stored wrap
    ''' mode without triggering the change handler. The item values are cast to Drawing2D.WrapMode,
    ''' so "Tile Flip" on a linear gradient is TileFlipX (1) and "None" is Clamp (4).
    ''' </summary>
    Private Sub RefreshCmbWrapModeGrad()
        RemoveHandler CmbWarpMode.SelectedIndexChanged, AddressOf CmbWarpMode_SelectedIndexChanged
        CmbWarpMode.Items.Clear()
        If CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_GradShape = PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
            CmbWarpMode.Items.Add(New ClsPPPComboItem("Tile", 0))
            CmbWarpMode.Items.Add(New ClsPPPComboItem("Tile Flip", 1))
        Else
            CmbWarpMode.Items.Add(New ClsPPPComboItem("Tile", 0))
            CmbWarpMode.Items.Add(New ClsPPPComboItem("Tile Flip X", 1))
            CmbWarpMode.Items.Add(New ClsPPPComboItem("Tile Flip Y", 2))
            CmbWarpMode.Items.Add(New ClsPPPComboItem("Tile Flip X,Y", 3))
            CmbWarpMode.Items.Add(New ClsPPPComboItem("None", 4))
        End If

        Call MdlMain.SearchPPPComboItemValue(CmbWarpMode, CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradWrapMode)

        AddHandler CmbWarpMode.SelectedIndexChanged, AddressOf CmbWarpMode_SelectedIndexChanged
    End Sub

#End Region

    ''' <summary>
    ''' Changing the type resets all panes first; InitControlsValues then shows the panes for the
    ''' new type and reloads values, and the preview is re-rendered so StyleChanged follows.
    ''' </summary>
    Private Sub CtlStyleTypePopupSelector1_NewStyleTypeSelected(ByVal NewSelectedStyleType As MdlPosStyler.PosStyleType) Handles CtlStyleTypePopupSelector1.NewStyleTypeSelected
        InitControlsVisibility()
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle = NewSelectedStyleType

        InitControlsValues()
        RefreshPreview(True)
    End Sub

    Private Sub CtlColorPicker_SolidColor_UserSelectedNewColor(ByVal l_NewColor As Color) Handles CtlColorPicker_SolidColor.UserSelectedNewColor

        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_SolidColor = l_NewColor
        RefreshPreview(True)

    End Sub

    ''' <summary>
    ''' Negates the trackbar value to undo the inversion applied when the value was loaded. For
    ''' example, a trackbar at 30 stores -30.
    ''' </summary>
    Private Sub TrackBar_OffX_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_OffX.Scroll
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_X = -TrackBar_OffX.Value
        RefreshPreview(True)
    End Sub

    Private Sub TrackBar_OffY_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrackBar_OffY.Scroll
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoOffsetPrec_Y = TrackBar_OffY.Value
        RefreshPreview(True)

    End Sub

    ''' <summary>
    ''' All ten slider popups share this handler, so opening any of them reports the start of a user
    ''' interaction to the host.
    ''' </summary>
    Private Sub CtlNumCombSlider_PopupOpened() Handles CtlZoom.PopupOpened, _
                                                       CtlZoomX.PopupOpened, _
                                                       CtlZoomY.PopupOpened, _
                                                       CtlAngle.PopupOpened, _
                                                       CtlOpacity.PopupOpened, _
                                                       CtlGradCenterX.PopupOpened, _
                                                       CtlGradCenterY.PopupOpened, _
                                                       CtlGradColorRotation.PopupOpened, _
                                                       CtlGradCycles.PopupOpened, _
                                                       CtlGridAngle.PopupOpened


        RaiseEvent UserInteractEditorStarted()
    End Sub

    ''' <summary>
    ''' Counterpart of the popup-opened handler for the same ten sliders.
    ''' </summary>
    Private Sub CtlNumCombSlider_PopupClosed() Handles CtlZoom.PopupClosed, _
                                                       CtlZoomX.PopupClosed, _
                                                       CtlZoomY.PopupClosed, _
                                                       CtlAngle.PopupClosed, _
                                                       CtlOpacity.PopupClosed, _
                                                       CtlGradCenterX.PopupClosed, _
                                                       CtlGradCenterY.PopupClosed, _
                                                       CtlGradColorRotation.PopupClosed, _
                                                       CtlGradCycles.PopupClosed, _
                                                       CtlGridAngle.PopupClosed
        RaiseEvent UserInteractEditorEnded()


    End Sub

    Private Sub CtlZoom_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlZoom.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScale = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub ChkInversColorsOrder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CtlPPPImager1.ActiveVObjRef.FillStyle.Grad_InvertColorOrder = IIf(ChkInversColorsOrder.Checked, 1, 0)
        RefreshPreview(True)
    End Sub

    Private Sub ChkAutoGradBG_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Besides the mode, the picker's current color and alpha are always copied into the style,
        ' even when auto mode is chosen, so the custom color is kept for a later switch back.
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor_Mode = IIf(ChkAutoGradBG.Checked, MdlPosStyler.PosStyleGradBackColorMode.PosStyleGradBackColorMode_Auto, MdlPosStyler.PosStyleGradBackColorMode.PosStyleGradBackColorMode_Custom)
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor = CtlBGColorPicker1.SelectedColor
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor_Opacity = CtlBGColorPicker1.SelectedColor.A

        CtlBGColorPicker1.Visible = Not ChkAutoGradBG.Checked

        RefreshPreview(True)

    End Sub

    Private Sub CtlRadialGradCenterPicker1_UserSelectedNewColor(ByVal l_NewColor As Color) Handles CtlRadialGradCenterPicker1.UserSelectedNewColor
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradCenterColor = l_NewColor
        ' The alpha is stored separately from the color; InitControlsValues recombines the two
        ' with Color.FromArgb.
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradCenterColor_Opacity = l_NewColor.A
        RefreshPreview(True)


    End Sub

    Private Sub CtlBGColorPicker1_UserSelectedNewColor(ByVal l_NewColor As Color) Handles CtlBGColorPicker1.UserSelectedNewColor
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor = l_NewColor
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradBackColor_Opacity = l_NewColor.A
        RefreshPreview(True)
    End Sub

    Private Sub CtlGradCycles_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlGradCycles.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.Grad_Cycles = l_NewValue
        RefreshPreview(True)

    End Sub

    Private Sub CtlZoomX_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlZoomX.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleX = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CtlZoomY_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlZoomY.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleY = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CtlAngle_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlAngle.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentAngle = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CtlOpacity_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlOpacity.PopupNewValueSelected

        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_Alpha = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CmbWarpMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Item values come from RefreshCmbWrapModeGrad and are converted to WrapMode numbers 0 to
        ' 4.
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradWrapMode = CType(CType(CmbWarpMode.SelectedItem, ClsPPPComboItem).Value, Drawing2D.WrapMode)
        RefreshPreview(True)
    End Sub

    Private Sub CtlGradCenterX_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlGradCenterX.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradXCenterPre = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CtlGradCenterY_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlGradCenterY.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradYCenterPre = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CtlGradColorRotation_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlGradColorRotation.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.Grad_ColorsStartPoint = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub CtlPPPImager1_UserInteractStarted(ByVal InteractAction As TelviNix.ObjectResizeAndMoveModeEnum) Handles CtlPPPImager1.UserInteractStarted
        RaiseEvent UserInteractEditorStarted()
    End Sub

    ''' <summary>
    ''' A drag on the preview can change offsets, scale or angle through the style interface, so the
    ''' controls are reloaded from the FillStyle and the StyleChanged timer is restarted.
    ''' </summary>
    Private Sub CtlPPPImager1_UserInteractEnded(ByVal InteractAction As TelviNix.ObjectResizeAndMoveModeEnum) Handles CtlPPPImager1.UserInteractEnded
        RaiseEvent UserInteractEditorEnded()
        InitControlsValues()

        TimerStyleChanged.Enabled = False
        TimerStyleChanged.Enabled = True

    End Sub

#Region "Gradient Stuffing"
    ''' <summary>
    ''' The gradient path popup previews paths using the current colors, so it is pointed at the
    ''' style again and redrawn before the preview is re-rendered.
    ''' </summary>
    Private Sub CtlColorSetTYPEPicker1_GradientColorSet_Changed() Handles CtlColorSetTYPEPicker1.GradientColorSet_Changed
        SolmeBexPopupVectorPathSelect1.GradientPathSetStyle = CtlPPPImager1.ActiveVObjRef.FillStyle
        SolmeBexPopupVectorPathSelect1.ForceRefreshNextPopup()
        SolmeBexPopupVectorPathSelect1.RefreshBtnPrevImage()
        RefreshPreview(True)
    End Sub

    Private Sub BtnGradientPathSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGradientPathSelect.Click
        SolmeBexPopupVectorPathSelect1.OpenSelectGradientPathPopup()

    End Sub

    ''' <summary>
    ''' Geometric path 0 is treated as the linear gradient: it forces Tile wrapping and hides the
    ''' shape-only controls. Any other path becomes a radial gradient or a path-shaped gradient, and
    ''' its library and ID are stored in separate fields for each kind.
    ''' </summary>
    Private Sub SolmeBexPopupVectorPathSelect1_GradientPathSelected(ByRef SelectedPath_Library As TelviNix.MdlPaths.pathType, ByVal SelectedPath_ID As Integer, ByVal RadialGradientSelected As Boolean) Handles SolmeBexPopupVectorPathSelect1.GradientPathSelected

        If SelectedPath_Library = MdlPaths.pathType.Geometric And SelectedPath_ID = 0 Then

            PanelCommon3.Visible = False
            PanelCommon4.Visible = False
            CtlGradCycles.Visible = False
            CtlZoomX.Visible = False
            CtlZoomY.Visible = False

            CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradWrapMode = WrapMode.Tile
            CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear
        Else

            PanelCommon3.Visible = True
            CtlGradCycles.Visible = True
            CtlZoomX.Visible = True
            CtlZoomY.Visible = True

            If RadialGradientSelected Then
                CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial
                CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradRadialPath_Lib = SelectedPath_Library
                CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradRadialPath_Type = SelectedPath_ID
                PanelCommon4.Visible = True
            Else
                CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_m_GradShape = MdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape
                CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradShapePath_Lib = SelectedPath_Library
                CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_GradShapePath_Type = SelectedPath_ID
                PanelCommon4.Visible = False
            End If
        End If

        ' The wrap combo is rebuilt because its item list differs between linear and non-linear
        ' shapes.
        Call RefreshCmbWrapModeGrad()

        RefreshPreview(True)

    End Sub

#End Region

#Region "Patterns and Textures Stuffing"
    ''' <summary>
    ''' Handles both previewing and opening a pattern. A texture without an image is ignored, and
    ''' otherwise its data is cloned into the style's own pattern.
    ''' </summary>
    Private Sub CtlPopupPatternSelector1_InEditPatternTextureChange(ByRef l_NewTexture As Cls2010PatternTexture) Handles CtlPopupPatternSelector1.PatternTexturePreview, _
                                                                                                                        CtlPopupPatternSelector1.PatternTexurteOpen
        If l_NewTexture.lImage Is Nothing Then Exit Sub
        l_NewTexture.ClonePattenTextureTo(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Pattern)
        RefreshPreview(True)
    End Sub

    Private Sub CtlPopupTextureSelector1_InEditPatternTextureChange(ByRef l_NewTexture As Cls2010PatternTexture) Handles CtlPopupTextureSelector1.PatternTexturePreview, _
                                                                                                                        CtlPopupTextureSelector1.PatternTexurteOpen

        If l_NewTexture.lImage Is Nothing Then Exit Sub
        l_NewTexture.ClonePattenTextureTo(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_Texture)
        ' The use-texture flag follows the checkbox, so previewing a texture while the box is
        ' unchecked copies the texture but keeps it turned off.
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_UseTexture = IIf(CtlPopupTextureSelector1.UseTexture_Checked, PosStyleTexture.PosStyleTexture_CustomTexture, PosStyleTexture.PosStyleTexture_NoTexture)

        RefreshPreview(True)
    End Sub

    Private Sub CtlPopupTextureSelector1_CheckedChanged() Handles CtlPopupTextureSelector1.CheckedChanged
        CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_UseTexture = IIf(CtlPopupTextureSelector1.UseTexture_Checked, PosStyleTexture.PosStyleTexture_CustomTexture, PosStyleTexture.PosStyleTexture_NoTexture)
        RefreshPreview(True)
    End Sub

    Private Sub CtlGridAngle_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlGridAngle.PopupNewValueSelected
        CtlPPPImager1.ActiveVObjRef.FillStyle.GridHatchAngle = l_NewValue
        RefreshPreview(True)
    End Sub

    Private Sub SolmeBexHatchStyleCombo1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Selecting index 0 only clears UseGridHatch and leaves GridHatchStyle unchanged, so the
        ' previous hatch style is kept in the style.
        If SolmeBexHatchStyleCombo1.SelectedIndex > 0 Then
            CtlPPPImager1.ActiveVObjRef.FillStyle.UseGridHatch = True

            CtlPPPImager1.ActiveVObjRef.FillStyle.GridHatchStyle = SolmeBexHatchStyleCombo1.SelectedIndex - 1
        Else
            CtlPPPImager1.ActiveVObjRef.FillStyle.UseGridHatch = False
        End If
        RefreshPreview(True)
    End Sub

    Private Sub ChkGridInvert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CtlPPPImager1.ActiveVObjRef.FillStyle.GridHatchInvert = IIf(ChkGridInvert.Checked, 1, 0)
        RefreshPreview(True)
    End Sub

#End Region


#Region "Custom Image Stuffing"

    Private Sub SolmeBexImageSelector1_UserInteractSelectImageStarted() Handles SolmeBexImageSelector1.UserInteractSelectImageStarted
        RaiseEvent UserInteractEditorStarted()
    End Sub

    Private Sub SolmeBexImageSelector1_UserInteractSelectImageEnded() Handles SolmeBexImageSelector1.UserInteractSelectImageEnded
        RaiseEvent UserInteractEditorEnded()
    End Sub

    ''' <summary>
    ''' Images larger than StyleMaxResolution are scaled to fit when the style limits resolution;
    ''' the longer side becomes the maximum. For example, with a maximum of 1000, a 4000x3000 image
    ''' gives ScaleFactor 4 and becomes 1000x750, and a 1500x3000 image becomes 500x1000. The stored
    ''' image is always converted to 24bpp RGB.
    ''' </summary>
    Private Sub SolmeBexImageSelector1_NewImageLoaded(ByRef l_NewImage As System.Drawing.Bitmap) Handles SolmeBexImageSelector1.NewImageLoaded
        If l_NewImage IsNot Nothing Then


            Dim c_Bitmap_W As Integer = l_NewImage.Width
            Dim c_Bitmap_H As Integer = l_NewImage.Height
            If CtlPPPImager1.ActiveVObjRef.FillStyle.LimitStyleResolution And (c_Bitmap_W > CtlPPPImager1.ActiveVObjRef.FillStyle.StyleMaxResolution Or c_Bitmap_H > CtlPPPImager1.ActiveVObjRef.FillStyle.StyleMaxResolution) Then
                Dim ScaleFactor As Double
                ' A square image takes the Else branch; its height is set to the maximum and its
                ' width follows with the same ratio.
                If c_Bitmap_W > c_Bitmap_H Then
                    c_Bitmap_W = CtlPPPImager1.ActiveVObjRef.FillStyle.StyleMaxResolution
                    ScaleFactor = l_NewImage.Width / c_Bitmap_W
                    ' Assigning the Double to an Integer rounds to the nearest whole pixel.
                    c_Bitmap_H = l_NewImage.Height / ScaleFactor
                Else
                    c_Bitmap_H = CtlPPPImager1.ActiveVObjRef.FillStyle.StyleMaxResolution
                    ScaleFactor = l_NewImage.Height / c_Bitmap_H
                    c_Bitmap_W = l_NewImage.Width / ScaleFactor
                End If


                MdlBitmapFunctions.ResizeBitmap_ForThumb(l_NewImage, CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage, c_Bitmap_W, c_Bitmap_H, InterpolationMode.HighQualityBicubic)

                If CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then
                    CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage = CloneBitmapArea(CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage, New Rectangle(0, 0, CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage.Width, CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage.Height), Imaging.PixelFormat.Format24bppRgb)
                End If
            Else
                ' check for pixed depth
                CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage = CloneBitmapArea(l_NewImage, New Rectangle(0, 0, l_NewImage.Width, l_NewImage.Height), Imaging.PixelFormat.Format24bppRgb)

            End If
            ' Loading an image also switches the style type to custom image and clears the stored
            ' image path, since the bitmap no longer comes from a file.
            CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_Custom_Image
            CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImagePath = ""
            RefreshPreview(True)

        End If

    End Sub

    Private Sub CtlColorPickerCustomImage_UserSelectedNewColor(ByVal l_NewColor As System.Drawing.Color) Handles CtlColorPickerCustomImage.UserSelectedNewColor
        CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImageBackColor = l_NewColor
        RefreshPreview(True)
    End Sub

    Private Sub CmbCustomImageWrapMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbCustomImageWrapMode.SelectedIndexChanged
        CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImageWrapMode = CType(CType(CmbCustomImageWrapMode.Items(CmbCustomImageWrapMode.SelectedIndex), ClsPPPComboItem).Value, Drawing2D.WrapMode)

        ' The auto-fit modes reset the scales to 100 and the image offsets to 0.
        If CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImageWrapMode = StyleWarpMode.WM_AutoFit Or CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImageWrapMode = StyleWarpMode.WM_AutoFit_MaxFill Then
            CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScale = 100
            CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleX = 100

            CtlPPPImager1.ActiveVObjRef.FillStyle.AutoContentScaleY = 100

            CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage_OffsetX_Prec = 0
            CtlPPPImager1.ActiveVObjRef.FillStyle.StyleCustomImage_OffsetY_Prec = 0

        End If
        RefreshPreview(True)

    End Sub


#End Region

    ''' <summary>
    ''' Delay, in milliseconds, between the last edit and the StyleChanged event.
    ''' </summary>
    Public Property TimerStyleChangedInterval() As Integer
        Get
            Return TimerStyleChanged.Interval
        End Get
        Set(ByVal value As Integer)
            TimerStyleChanged.Interval = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' True when any of the eight child popup controls asks for the drop-down to stay open. VB's Or
    ''' evaluates every operand, so all eight are read each time.
    ''' </summary>
    Public ReadOnly Property TempCancelAutoDropDownHide() As Boolean
        Get
            TempCancelAutoDropDownHide = CtlPopupTextureSelector1.TempCancelAutoDropDownHide Or _
            CtlColorPicker_SolidColor.TempCancelAutoDropDownHide Or _
            CtlColorSetTYPEPicker1.TempCancelAutoDropDownHide Or _
            SolmeBexPopupVectorPathSelect1.TempCancelAutoDropDownHide Or _
            CtlBGColorPicker1.TempCancelAutoDropDownHide Or _
            CtlRadialGradCenterPicker1.TempCancelAutoDropDownHide Or _
            CtlPopupPatternSelector1.TempCancelAutoDropDownHide Or _
            CtlColorPickerCustomImage.TempCancelAutoDropDownHide
        End Get
    End Property

    ''' <summary>
    ''' Passed straight through to the gradient color set picker.
    ''' </summary>
    Public Property GradientColorSetBrowsePath() As String
        Get
            GradientColorSetBrowsePath = CtlColorSetTYPEPicker1.GradientColorSetBrowsePath
        End Get
        Set(ByVal value As String)
            CtlColorSetTYPEPicker1.GradientColorSetBrowsePath = value
        End Set

    End Property

    Public Property GradientColorSetBrowseRootPath() As String
        Get
            GradientColorSetBrowseRootPath = CtlColorSetTYPEPicker1.GradientColorSetBrowseRootPath
        End Get
        Set(ByVal value As String)
            CtlColorSetTYPEPicker1.GradientColorSetBrowseRootPath = value
        End Set

    End Property

    Public TextureBrowsePath As String
    Public TextureBrowseRootPath As String


    Private Sub TSBtnNewStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnNewStyle.Click

        ' A new style goes through EditStyle like any other, so InEditStyleFileName becomes that
        ' style's file name.
        Dim l_FillStyleToEdit As New Cls2010Styles(True)
        EditStyle(l_FillStyleToEdit)
        RefreshPreview(True)


    End Sub

#Region "Style Editor File IO Settings"

    Private Sub TSBtnLoadStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnLoadStyle.Click

        RaiseEvent UserInteractEditorStarted()

        Dim l_DialogResult As String()
        Dim l_Shell As New ClsShellRelateds

        ' The dialog returns an array of paths; Nothing or an empty first entry means the user
        ' cancelled, and then nothing is loaded.
        l_DialogResult = l_Shell.FileOpenWithPreview(MdlMain.Glbl_StylesPath, False, FileOpenDialogWP_GraphicFilterType.StylesFilesOnly, 10, GlblStylesSavePropertiesKey1)
        GC.Collect()


        If l_DialogResult IsNot Nothing Then
            If l_DialogResult(0) <> "" Then
                Dim l_Style As New Cls2010Styles(True)
                l_Style.LoadStyleFromFile(l_DialogResult(0), True)
                EditStyle(l_Style)

                RefreshPreview(True)
            End If

        End If

        RaiseEvent UserInteractEditorEnded()

    End Sub

    Private Sub SaveStyleEffectsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveStyleEffectsToolStripMenuItem.Click
        RaiseEvent UserInteractEditorStarted()

        Dim l_Shell As New ClsShellRelateds
        ' Saving starts from the last edited style's file, or from the styles folder when none is
        ' known.
        Dim l_FileName As String = IIf(Len(InEditStyleFileName) = 0, MdlMain.Glbl_StylesPath, InEditStyleFileName)

        Dim l_DialogResult As String
        l_DialogResult = l_Shell.FileSaveWithPreview(l_FileName, FileOpenDialogWP_GraphicFilterType.StylesFilesOnly, GlblStylesSavePropertiesKey1, "Transparent", 80)
        If l_DialogResult <> "" Then
            ' Lets the host supply the object effects before saving; the third argument True then
            ' includes them in the file.
            RaiseEvent StyleRelatedObjctEffectsNeeded(CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_RelatedEffectsBuffer)
            CtlPPPImager1.ActiveVObjRef.FillStyle.SaveStyleToFile(l_DialogResult, True, True, False)
            RaiseEvent FileSavedOK()
        End If

        RaiseEvent UserInteractEditorEnded()


    End Sub

    Private Sub SaveStyleOnlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveStyleOnlyToolStripMenuItem.Click

        RaiseEvent UserInteractEditorStarted()

        Dim l_Shell As New ClsShellRelateds
        Dim l_FileName As String = IIf(Len(InEditStyleFileName) = 0, MdlMain.Glbl_StylesPath, InEditStyleFileName)


        Dim l_DialogResult As String
        l_DialogResult = l_Shell.FileSaveWithPreview(l_FileName, FileOpenDialogWP_GraphicFilterType.StylesFilesOnly, GlblStylesSavePropertiesKey1, "Transparent", 80)
        If l_DialogResult <> "" Then

            ' Clears the effects buffer so a previously collected set is not carried along, and
            ' the file is saved without effects.
            CtlPPPImager1.ActiveVObjRef.FillStyle.PosStyle_RelatedEffectsBuffer = Nothing

            CtlPPPImager1.ActiveVObjRef.FillStyle.SaveStyleToFile(l_DialogResult, True, False, False)
            RaiseEvent FileSavedOK()
        End If

        RaiseEvent UserInteractEditorEnded()

    End Sub

    Private Sub SaveObjectEffectsOnlyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveObjectEffectsOnlyToolStripMenuItem.Click

    End Sub

#End Region


    Private Sub TSBtnCopyStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnCopyStyle.Click


        ' The style is rendered into a 100x100 bitmap, which goes onto the clipboard as an image.
        ' The serialized style string goes into the global copy helper, stored together with that
        ' bitmap.
        Dim lCopiyBMP As New Bitmap(100, 100, Imaging.PixelFormat.Format24bppRgb)
        CtlPPPImager1.ActiveVObjRef.FillStyle.SetPosStyler_Style_To_Bitmap(lCopiyBMP, 0, 0, 100, 100, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, InterpolationMode.Default, False)
        SetClipboardImage(lCopiyBMP)


        Dim l_StyleClassString As String = CtlPPPImager1.ActiveVObjRef.FillStyle.GetClassDataToString(False, True, False, False, False)
        ' Replaces any previous helper, so only the latest copied style can be pasted.
        MdlMain.Glbl_CopyHelpBuffer = Nothing
        MdlMain.Glbl_CopyHelpBuffer = New ClsClipboardCopyHelper

        MdlMain.Glbl_CopyHelpBuffer.SetData(l_StyleClassString, lCopiyBMP, CopyHelperDataType.StylePropertiesString)


    End Sub

    Private Sub TSBtnPasteStyle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnPasteStyle.Click

        ' Pasting needs both a bitmap on the clipboard and a global copy helper holding style
        ' data; GetObjectStringData receives the clipboard bitmap, and an empty result leaves the
        ' style unchanged.
        Dim MyData As IDataObject = GetClipboardData()
        Dim m_bmp As Bitmap

        If (MyData.GetDataPresent(System.Windows.Forms.DataFormats.Bitmap)) Then


            m_bmp = CType(MyData.GetData(System.Windows.Forms.DataFormats.Bitmap), System.Drawing.Bitmap)

            If MdlMain.Glbl_CopyHelpBuffer IsNot Nothing Then

                If MdlMain.Glbl_CopyHelpBuffer.HelperStoredDataType = CopyHelperDataType.StylePropertiesString Then
                    Dim l_ObjectBackupXML As String = MdlMain.Glbl_CopyHelpBuffer.GetObjectStringData(m_bmp)

                    If l_ObjectBackupXML <> "" Then
                        ' After the style is replaced, every control is reloaded from it and the
                        ' preview is re-rendered, which also restarts the StyleChanged timer.
                        CtlPPPImager1.ActiveVObjRef.FillStyle.SetClassDataFromString(l_ObjectBackupXML, True)
                        InitControlsValues()
                        RefreshPreview(True)

                    End If
                End If
            End If

        End If


    End Sub

    ''' <summary>
    ''' Disabling first makes the timer fire once per burst of edits; RefreshPreview(True) turns it
    ''' on again.
    ''' </summary>
    Private Sub TimerStyleChanged_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerStyleChanged.Tick
        TimerStyleChanged.Enabled = False
        RaiseEvent StyleChanged(CtlPPPImager1.ActiveVObjRef.FillStyle)
    End Sub

    Private Sub TSBtnDownloadMoreStyles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnDownloadMoreStyles.Click
        ' Mono's Process.Start(url) finds xdg-open on the PATH but never starts it, so xdg-open is started with the URL.
        Process.Start("xdg-open", MdlMain.Glbl_ProductMainRouterURL & "?NavigatationID=DownlodMoreStuff&Param1=Styles")
    End Sub

End Class
