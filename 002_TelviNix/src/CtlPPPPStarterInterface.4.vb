' Connects this user control's toolbars to the image editor held in CurImage. Left-toolbar buttons
' pick a selection tool and preset its parameters, or act on the current selection at once.
' Top-toolbar buttons assign CurrentMainWorkingFunctionsGroup, whose setter disposes the old pages
' of RadPageView1 and has LoadFunctionPropertyPages build one page per function, each hosting a
' CtlStarterFunctionsStack. A thumb click on a stack records it in CurCtlFunctionsStack, runs its
' function on CurImage with the flag True and shows Accept/Cancel; Accept runs it again with
' False, and both buttons then reset the group to None. Events from CurImage feed the undo/redo
' buttons, the size label and events raised to the host.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports Telerik.WinControls
Imports Telerik.WinControls.Enumerations
Imports Telerik.WinControls.Primitives
Imports Telerik.WinControls.UI

Partial Public Class CtlPPPPStarterInterface
    Inherits System.Windows.Forms.UserControl

#Region "Control Events (Custom Functions Stack Messgaes)"



#End Region


#Region "Control Local Parameters"

#End Region




#Region "Toolbars Buttons Clicked Mathods To Select These Tools Withing The Control Structure"

    ''' <summary>
    ''' Resets both toolbars and the function group, then switches the working tool to brush-area
    ''' selection. Only when an image is loaded does it preset the brush: 200 x 200, geometric
    ''' library, shape ID 2, magic mode on at tolerance 50, direct-area type and filter size 3.
    ''' </summary>
    Private Sub TSBtnMagicSelBrush_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMagicSelBrush.Click
        '--------------------------------------------------------------------------------------------------
        '   Handles TSBtnMagicSelBrush.Click
        '--------------------------------------------------------------------------------------------------

        LeftToolbar_UncheckAllTools()
        ' Setting the group to None runs the property setter, which disposes every function page
        ' and hides Accept/Cancel. Any function chosen from a page and not yet accepted is
        ' therefore dropped before the new tool takes over.
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        TopToolbar_UncheckAllTools()


        ' The tool is stored even when no image is loaded; only the presets below depend on
        ' CurImage.
        CurrentMainWorkingTool = CtlPPPImager.EditingToolType.ToolBrushAreaSelection

        If Not CurImage Is Nothing Then
            'Set New Tool Parameters
            With CurImage
                ' The presets are written on every click, so any brush settings changed since the
                ' last click are overwritten each time this tool is picked.
                .Tool_SelectionBrush_Propetries.BrushWi = 200
                .Tool_SelectionBrush_Propetries.BrushHe = 200
                .Tool_SelectionBrush_Propetries.BrushShapeLib = MdlPaths.pathType.Geometric
                .Tool_SelectionBrush_Propetries.BrushShapeID = 2
                .Tool_SelectionBrush_Propetries.BrushMagicMode = True
                .Tool_SelectionBrush_Propetries.BrushMagicTolerance = 50
                .Tool_SelectionBrush_Propetries.BrushMagicType = CtlPPPImager.MagicBrushType.DirectAreaSelect
                .Tool_SelectionBrush_Propetries.MaxFilterWiHe = 3
            End With
        End If

    End Sub

    ''' <summary>
    ''' Uses the same reset sequence as the magic brush but picks polygon area selection. Because
    ''' the mode is set to start a new selection, the next selection does not build on an earlier
    ''' one.
    ''' </summary>
    Private Sub TSBtnMagneticSelection_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMagneticSelection.Click
        '--------------------------------------------------------------------------------------------------
        '   Handles TSBtnMagneticSelection.Click
        '--------------------------------------------------------------------------------------------------

        LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        TopToolbar_UncheckAllTools()


        CurrentMainWorkingTool = CtlPPPImager.EditingToolType.ToolPolygonAreaSelection

        If Not CurImage Is Nothing Then
            'Set New Tool Parameters
            With CurImage
                ' Path points, feather, sharp feather, anti-alias and angle are all reset on each
                ' click, so a previous polygon's settings never carry over.
                .Tool_CustomAreaSelection_Propetries.SelectionPathPoints = ""
                .Tool_CustomAreaSelection_Propetries.SelectionFeatherLevel = 0
                .Tool_CustomAreaSelection_Propetries.SelectionSharpFeather = 0
                .Tool_CustomAreaSelection_Propetries.SelectionAntiAlias = 0
                .Tool_CustomAreaSelection_Propetries.SelectionAngle = 0.0
                .Tool_CustomAreaSelection_Propetries.SelectionMode = CtlPPPImager.SelectAreaMode.StartNewSelection

                ' Fixed magic-detect presets: window 25, minimum threshold 140, smoothing 3 and
                ' scan steps 5, with dynamic polygon mode off.
                .Tool_CustomAreaSelection_Propetries.SelectionMagicDetectMode = True
                .Tool_CustomAreaSelection_Propetries.SelectionMagicDetectWinSize = 25
                .Tool_CustomAreaSelection_Propetries.SelectionMagicDetectMinTH = 140
                .Tool_CustomAreaSelection_Propetries.SelectionMagicDetectSmoothFactor = 3
                .Tool_CustomAreaSelection_Propetries.SelectionMagicDetectScanSetps = 5
                .Tool_CustomAreaSelection_Propetries.SelectionMagicDetectDynamicPolygonMode = False
            End With

        End If
    End Sub

    ''' <summary>
    ''' Invert and Select None act on the image at once rather than choosing a tool, so they leave
    ''' CurrentMainWorkingTool as it was. They still reset both toolbars and the function group.
    ''' </summary>
    Private Sub TSBtnSelectionInvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnSelectionInvert.Click
        '--------------------------------------------------------------------------------------------------
        '   Handles TSBtnSelectionInvert.Click
        '--------------------------------------------------------------------------------------------------

        LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        TopToolbar_UncheckAllTools()


        ' With no image loaded nothing happens here, but the toolbar and group reset above has
        ' already run.
        If Not CurImage Is Nothing Then CurImage.SelectionInvert(True, True) 'True Means Allow Undo Recovery
    End Sub

    Private Sub TSBtnSelectNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnSelectNone.Click
        '--------------------------------------------------------------------------------------------------
        '   Handles TSBtnSelectNone.Click
        '--------------------------------------------------------------------------------------------------

        LeftToolbar_UncheckAllTools()
        Me.CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None
        TopToolbar_UncheckAllTools()


        If Not CurImage Is Nothing Then CurImage.SelectNoneArea(True, True)  'True Means Allow Undo Recovery
    End Sub

    ''' <summary>
    ''' One handler serves five buttons and does no work itself. It passes the clicked control's
    ''' Name to the host through ButtonClicked, so the host tells the buttons apart by that name and
    ''' renaming one changes what the host receives. sender.name is late-bound, which Option Strict
    ''' Off allows.
    ''' </summary>
    Private Sub TSBtnExternalNeed_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs) _
                                        Handles TSBtnPremiumSubscription.Click, TSBtnDonate.Click, _
                                                TSBtnHelp.Click, TSBtnAbout.Click, TSBtnResetView.Click

        '--------------------------------------------------------------------------------------------------
        '   Handles all toolbar external function buttons which would triger an external code or developed 
        '   function. Once clicked the button name is passed to the container program to filter such command
        '   and run any of the proposed function bellow
        '--------------------------------------------------------------------------------------------------

        RaiseEvent ButtonClicked(sender.name)
    End Sub

#End Region

#Region "CtlPPPToolBoxTop Control Functions"

    ''' <summary>
    ''' Returns the live left command bar so the host can reach its items directly.
    ''' </summary>
    Public ReadOnly Property RadCommandBarLeftReference() As Telerik.WinControls.UI.RadCommandBar
        Get
            Return RadCommandBarLeft
        End Get
    End Property

    ''' <summary>
    ''' Turns Off only the toggle buttons found directly in CommandBarStripLeft.Items; other item
    ''' types and other strips are left as they are.
    ''' </summary>
    Private Sub LeftToolbar_UncheckAllTools()
        '--------------------------------------------------------------------------------------------------
        '   Clear Toggle buttons status.
        '--------------------------------------------------------------------------------------------------
        Dim CurWinCommandBarItem As RadCommandBarBaseItem


        '--------------------------------------------------------
        For Each CurWinCommandBarItem In CommandBarStripLeft.Items
            ' The TypeOf test keeps the DirectCast from throwing on items of any other type in the
            ' strip.
            If TypeOf CurWinCommandBarItem Is CommandBarToggleButton Then
                DirectCast(CurWinCommandBarItem, CommandBarToggleButton).ToggleState = ToggleState.Off
            End If

        Next

    End Sub

#End Region

#Region "Open Top Toolbar Custom Correction Group Of Pages"

    ''' <summary>
    ''' The setter does the real work, and it rebuilds the page view on every assignment, even when
    ''' the new value equals the current one.
    ''' </summary>
    Private Property CurrentMainWorkingFunctionsGroup() As WorkingFunctionsGroup

        Get
            Return l_CurrentMainWorkingFunctionsGroup
        End Get

        Set(ByVal value As WorkingFunctionsGroup)

            ' The backing field is stored first because the Select Case below reads the field
            ' rather than value.
            l_CurrentMainWorkingFunctionsGroup = value

            ' The view stays hidden until LoadFunctionPropertyPages shows it again. For None and
            ' Templates no pages are loaded, so it remains hidden.
            RadPageView1.Visible = False 'To Avoid Flickering
            ' Pages are copied to a list first so they can be disposed after Pages.Clear, not
            ' while the Pages collection itself is being enumerated.
            Dim OldPages As New System.Collections.Generic.List(Of Telerik.WinControls.UI.RadPageViewPage)
            For Each OldPage As Telerik.WinControls.UI.RadPageViewPage In RadPageView1.Pages
                OldPages.Add(OldPage)
            Next
            RadPageView1.Pages.Clear()
            For Each OldPage As Telerik.WinControls.UI.RadPageViewPage In OldPages
                ' Each page's image is detached and disposed on its own, so the bitmaps created in
                ' LoadFunctionPropertyPages, whether loaded from file or blank, are released with
                ' the page.
                Dim OldImage As System.Drawing.Image = OldPage.Image
                OldPage.Image = Nothing
                OldPage.Dispose()
                If Not OldImage Is Nothing Then OldImage.Dispose()
            Next

            ' Accept/Cancel are tied to a function picked from a page, so every group change hides
            ' them; only a thumb click shows them again.
            BtnAccept.Visible = False
            BtnCancel.Visible = False

            ' Re-enables the image and refreshes its view each time the group changes, including
            ' after Accept and Cancel.
            If Not CurImage Is Nothing Then
                CurImage.Enabled = True
                CurImage.RefreshView(False)
            End If


            ' Each case builds a comma-separated list of Label~IconName~FunctionID entries. The
            ' numbers are concatenated as text, so "Brightness~BrightnessIcon~" & 4 gives
            ' "Brightness~BrightnessIcon~4". A label or icon name must not contain a comma or
            ' tilde, because either one would split the entry.
            Select Case l_CurrentMainWorkingFunctionsGroup

                Case WorkingFunctionsGroup.AutoCorrections
                    LoadFunctionPropertyPages("Auto Lighting~AutoLightingIcon~" & 1 & "," & _
                                              "Auto Colors~AutoColorsIcon~" & 2 & "," & _
                                              "Auto Enhancements~AutoEnhancementsIcon~" & 3)

                Case WorkingFunctionsGroup.CustomCorrections
                    LoadFunctionPropertyPages("Brightness~BrightnessIcon~" & 4 & "," & _
                                              "Contrast~ContrastIcon~" & 5 & "," & _
                                              "Color Saturation~ColorSaturationIcon~" & 6 & "," & _
                                              "Tint (Hue)~ColorHueIcon~" & 7 & "," & _
                                              "Luminance~ColorLumIcon~" & 8 & "," & _
                                              "Sharpen~SharpenIcon~" & 100 & "," & _
                                              "Blur~BlurIcon~" & 130 & "," & _
                                              "Adjust Gamma~AdjustGammaIcon~" & 11 & "," & _
                                              "Adjust Temperature~AdjustTemperatureIcon~" & 2010)

                Case WorkingFunctionsGroup.Deformations
                    LoadFunctionPropertyPages("Spin~SpinIcon~" & 5000 & "," & _
                                              "Ripples~RipplesIcon~" & 5001 & "," & _
                                              "Wave/Flag~WaveFlagIcon~" & 11005 & "," & _
                                              "Cut Off~TriWaveIcon~" & 11006 & "," & _
                                              "ZigZag~ZigZagIcon~" & 11007 & "," & _
                                              "Pinch~PinchIcon~" & 5009 & "," & _
                                              "Underwater~UnderwaterIcon~" & 11009 & "," & _
                                              "Random~RandomIcon~" & 5011 & "," & _
                                              "Shear X~ShearXIcon~" & 11000 & "," & _
                                              "Shear Y~ShearYIcon~" & 11001 & "," & _
                                              "Offst X~OffsteXIcon~" & 11011 & "," & _
                                              "Offst Y~OffsteYIcon~" & 11012)


                Case WorkingFunctionsGroup.ColorEffects
                    ' The Posterize entry's icon name includes a space, so the file looked up is
                    ' "Posterize Icon.jpg". If that file is absent, the blank fallback bitmap is
                    ' used.
                    LoadFunctionPropertyPages("Colorize~ColorizeIcon~" & 16 & "," & _
                                              "Black & White~BlackAndWhiteIcon~" & 13001 & "," & _
                                              "Posterize ~Posterize Icon~" & 18 & "," & _
                                              "Solorize~SolorizeIcon~" & 15 & "," & _
                                              "Fade to Gray~FadeToGrayIcon~" & 19 & "," & _
                                              "Metalize~MetalizeIcon~" & 20 & "," & _
                                              "Sepia~SepiaIcon~" & 24 & "," & _
                                              "Duo Tone~DuoToneIcon~" & 22 & "," & _
                                              "Neon Light~NeonLightIcon~" & 27)

                ' PhotoEffects and MiscEffects share this same list of four pages.
                Case WorkingFunctionsGroup.PhotoEffects, WorkingFunctionsGroup.MiscEffects
                    LoadFunctionPropertyPages("Dramatic~DramaticOverlayIcon~" & 12001 & "," & _
                                              "Magical~MagicalOverlayIcon~" & 12002 & "," & _
                                              "Paint Overlay~PaintOverlayIcon~" & 12003 & "," & _
                                              "Vintage~VintageOverlayIcon~" & 12004)

                Case WorkingFunctionsGroup.OpticalEffects
                    LoadFunctionPropertyPages("Lens (Magnifying)~LensMagnifyingOverlayIcon~" & 14001 & "," & _
                                              "Lens (Reducing)~LensReducingIcon~" & 14002 & "," & _
                                              "Sphere~SphereIcon~" & 5024 & "," & _
                                              "Thin/Fat~ThinFatIcon~" & 5022 & "," & _
                                              "Short/Tall~ShortTallIcon~" & 5023 & "," & _
                                              "Mosiac~MosiacIcon~" & 1211 & "," & _
                                              "Fish Eye~FishEyeIcon~" & 5025 & "," & _
                                              "Glass (1)~Glass1Icon~" & 14008 & "," & _
                                              "Glass (2)~Glass2Icon~" & 14009 & "," & _
                                              "Glass (3)~Glass3Icon~" & 14010)

                Case WorkingFunctionsGroup.MotionEffects
                    LoadFunctionPropertyPages("Motion~MotionBlurIcon~" & 1201 & "," & _
                                              "Wind~WindBlurIcon~" & 1202 & "," & _
                                              "Zoom~ZoomBlurIcon~" & 1203 & "," & _
                                              "Radial~RadialBlurIcon~" & 1204 & "," & _
                                              "Spiral~SpiralBlurIcon~" & 1205 & "," & _
                                              "Flow~FlowBlurIcon~" & 15006)

                ' A single page whose ID 12002 is the same as the Magical entry in the
                ' PhotoEffects list.
                Case WorkingFunctionsGroup.MagicalEffects
                    LoadFunctionPropertyPages("Magical~MagicalOverlayIcon~" & 12002)

                Case WorkingFunctionsGroup.Noise
                    LoadFunctionPropertyPages("Noise~NoiseIcon~" & 1240)

                Case WorkingFunctionsGroup.Frames
                    LoadFunctionPropertyPages("Colored Frames~ColoredFramesIcon~" & 16001 & "," & _
                                              "Shadow~ShadowFramesIcon~" & 16002 & "," & _
                                              "Inner Shadow~InnerShadowFramesIcon~" & 16003 & "," & _
                                              "Realistic~RealisticFramesIcon~" & 16004)

                ' Templates loads no pages, so the view stays hidden for this group.
                Case WorkingFunctionsGroup.Templates

            End Select

            ' Runs for every group, including None and Templates, where the view holds no pages.
            SetRadPageView_PagesLength()

            ' Repaints the control after the rebuild, since the view was hidden and its pages
            ' replaced.
            Me.Refresh()

        End Set
    End Property


    ''' <summary>
    ''' Every group button follows the same order: uncheck both toolbars, set the group (which
    ''' rebuilds the pages), then show the button's caption in the status label. The caption is
    ''' trimmed and replaces only the first "~" in Msg_FunctionSelect. For example, a message
    ''' "Select a ~ function" with caption "Motion " becomes "Select a Motion function".
    ''' </summary>
    Private Sub TSBtnAutoCorrections_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnAutoCorrections.Click

        TopToolbar_UncheckAllTools()
        LeftToolbar_UncheckAllTools()
        CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.AutoCorrections

        ' Replace with a count of 1 substitutes only the first tilde, and sender.Text is
        ' late-bound under Option Strict Off.
        RadLabelElement1.Text = Replace(Msg_FunctionSelect, "~", Trim(sender.Text), 1)


    End Sub

    Private Sub TSBtnCustomAdjustments_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnCustomAdjustments.Click

        TopToolbar_UncheckAllTools()
        LeftToolbar_UncheckAllTools()
        ' CustomCorrections loads nine pages, from Brightness through Adjust Temperature.
        CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.CustomCorrections

        RadLabelElement1.Text = Replace(Msg_FunctionSelect, "~", Trim(sender.Text), 1)

    End Sub

    Private Sub TSBtnDeformations_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnDeformations.Click

        TopToolbar_UncheckAllTools()
        LeftToolbar_UncheckAllTools()
        ' Deformations loads twelve pages, from Spin through Offst Y.
        CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.Deformations

        RadLabelElement1.Text = Replace(Msg_FunctionSelect, "~", Trim(sender.Text), 1)

    End Sub

    Private Sub TSBtnColorEffects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnColorEffects.Click

        TopToolbar_UncheckAllTools()
        LeftToolbar_UncheckAllTools()
        CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.ColorEffects

        RadLabelElement1.Text = Replace(Msg_FunctionSelect, "~", Trim(sender.Text), 1)

    End Sub

    Private Sub TSBtnPhotoEffects_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnPhotoEffects.Click

        TopToolbar_UncheckAllTools()
        LeftToolbar_UncheckAllTools()
        ' Sets PhotoEffects, which loads the same four pages as the Misc button.
        CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.PhotoEffects

        RadLabelElement1.Text = Replace(Msg_FunctionSelect, "~", Trim(sender.Text), 1)

    End Sub

    Private Sub TSBtnFramesAndMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnFramesAndMore.Click

        TopToolbar_UncheckAllTools()
        LeftToolbar_UncheckAllTools()
        CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.Frames

        RadLabelElement1.Text = Replace(Msg_FunctionSelect, "~", Trim(sender.Text), 1)

    End Sub

    Private Sub TSBtnOptics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnOptics.Click

        TopToolbar_UncheckAllTools()
        LeftToolbar_UncheckAllTools()
        CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.OpticalEffects

        RadLabelElement1.Text = Replace(Msg_FunctionSelect, "~", Trim(sender.Text), 1)

    End Sub

    Private Sub TSBtnMotion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMotion.Click

        TopToolbar_UncheckAllTools()
        LeftToolbar_UncheckAllTools()
        CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.MotionEffects

        RadLabelElement1.Text = Replace(Msg_FunctionSelect, "~", Trim(sender.Text), 1)

    End Sub

    Private Sub TSBtnFrames_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnFramesAndMore.Click

        TopToolbar_UncheckAllTools()
        LeftToolbar_UncheckAllTools()
        CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.Frames

        RadLabelElement1.Text = Replace(Msg_FunctionSelect, "~", Trim(sender.Text), 1)

    End Sub

    ''' <summary>
    ''' Loads a single Magical page, whose ID the PhotoEffects group also uses.
    ''' </summary>
    Private Sub TSBtnMagical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMagical.Click

        TopToolbar_UncheckAllTools()
        LeftToolbar_UncheckAllTools()
        CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.MagicalEffects

        RadLabelElement1.Text = Replace(Msg_FunctionSelect, "~", Trim(sender.Text), 1)

    End Sub

    ''' <summary>
    ''' MiscEffects shares the PhotoEffects page list in the setter, so this button shows the same
    ''' four pages.
    ''' </summary>
    Private Sub TSBtnMisc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnMisc.Click

        TopToolbar_UncheckAllTools()
        LeftToolbar_UncheckAllTools()
        CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.MiscEffects

        RadLabelElement1.Text = Replace(Msg_FunctionSelect, "~", Trim(sender.Text), 1)

    End Sub

    ''' <summary>
    ''' Noise loads one page only.
    ''' </summary>
    Private Sub TSBtnNoise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSBtnNoise.Click

        TopToolbar_UncheckAllTools()
        LeftToolbar_UncheckAllTools()
        CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.Noise

        RadLabelElement1.Text = Replace(Msg_FunctionSelect, "~", Trim(sender.Text), 1)

    End Sub

    ''' <summary>
    ''' Appends pages and does not remove existing ones; the group setter clears the view before
    ''' calling it. Each comma entry must have three tilde-separated fields: the page text, an icon
    ''' name loaded as DynamicTabsIconPath\name.jpg, and a function ID kept in the page Tag. An
    ''' entry with fewer fields makes the index access throw.
    ''' </summary>
    Private Sub LoadFunctionPropertyPages(ByVal PagesStr As String)
        '--------------------------------------------------------------------------
        '   Works With Telerik RadPageView & CtlStarterFunctionsStack.
        '--------------------------------------------------------------------------
        Dim XStrArr() As String
        Dim XRadPagV As Telerik.WinControls.UI.RadPageViewPage
        Dim XCtlFunctionsStack As CtlStarterFunctionsStack

        Dim XStrArrTmp() As String
        Dim i As Integer

        ' Hides the view while pages are added, and the final line shows it again; the buttons
        ' stay hidden until a thumb click.
        RadPageView1.Visible = False
        BtnAccept.Visible = False
        BtnCancel.Visible = False

        '----------------------------------
        '   Slpit Function Parameters. 
        '       Method Label~Icon~Function ID     E.g. Brightness~BrightnessIcon~4
        '----------------------------------
        XStrArr = Split(PagesStr, ",")

        ' Split on a string with no comma returns one element, so single-entry lists such as Noise
        ' still produce exactly one page.
        For i = 0 To UBound(XStrArr)

            XRadPagV = New Telerik.WinControls.UI.RadPageViewPage
            XCtlFunctionsStack = New CtlStarterFunctionsStack
            XStrArrTmp = Split(XStrArr(i), "~")

            XRadPagV.Text = XStrArrTmp(0)

            ' The function ID is stored as text taken straight from the string; nothing here
            ' parses or checks it.
            XRadPagV.Tag = XStrArrTmp(2)

            ' Any failure to load the icon file is caught, and a blank 100 x 50 bitmap takes its
            ' place so the page still appears.
            Try
                XRadPagV.Image = New Bitmap(DynamicTabsIconPath & "\" & XStrArrTmp(1) & ".jpg")
            Catch ex As Exception
                XRadPagV.Image = New Bitmap(100, 50)
            End Try

            XRadPagV.TextImageRelation = Windows.Forms.TextImageRelation.ImageAboveText


            ' The stack takes the page's width and height as read once the page has joined the
            ' view. The four-side anchor then keeps the stack following the page's size, and
            ' AutoScroll lets its content scroll.
            RadPageView1.Pages.Add(XRadPagV)
            '-------------------

            XCtlFunctionsStack.Name = "CtlFuncStack"
            XCtlFunctionsStack.Width = XRadPagV.Width
            XCtlFunctionsStack.Height = XRadPagV.Height
            XCtlFunctionsStack.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
            XCtlFunctionsStack.AutoScroll = True


            '--------------------
            AddHandler XCtlFunctionsStack.ThumbClicked, New CtlStarterFunctionsStack.ThumbClickedEventHandler(AddressOf CtlStarterFunctionsStack_ThumbClicked)
            '--------------

            XRadPagV.Controls.Add(XCtlFunctionsStack)


            'Dispose Of Local Variables
            XRadPagV = Nothing

            ' Clearing the locals frees nothing: the page lives on in RadPageView1.Pages and the
            ' stack in the page's Controls, until the group setter disposes the pages.
            XCtlFunctionsStack = Nothing
        Next

        RadPageView1.Visible = True
    End Sub

    ''' <summary>
    ''' Records which stack was clicked so Accept can run the same stack later. The stack is
    ''' recorded even when no image is loaded, but the function only runs, and Accept/Cancel only
    ''' appear, when an image exists.
    ''' </summary>
    Private Sub CtlStarterFunctionsStack_ThumbClicked(ByRef l_CtlFunctionsStack As CtlStarterFunctionsStack)
        CurCtlFunctionsStack = l_CtlFunctionsStack

        If Not CurImage Is Nothing And Not CurCtlFunctionsStack Is Nothing Then
            CurCtlFunctionsStack.ExcuteStackSelectedFunction(CurImage, True) 'Reset Allow
            BtnAccept.Visible = True
            BtnCancel.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Runs the recorded stack's function with False, then resets the group to None, which disposes
    ''' all pages and hides both buttons.
    ''' </summary>
    Private Sub BtnAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnAccept.Click

        If Not CurImage Is Nothing And Not CurCtlFunctionsStack Is Nothing Then
            CurCtlFunctionsStack.ExcuteStackSelectedFunction(CurImage, False) 'Run Command
        End If

        CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None

    End Sub

    ''' <summary>
    ''' Resetting the group already calls CurImage.RefreshView(False) in the setter, and the line
    ''' below refreshes the view once more.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click

        CurrentMainWorkingFunctionsGroup = WorkingFunctionsGroup.None

        If Not CurImage Is Nothing Then CurImage.RefreshView(False) 'Recover Original Copy To COVT
    End Sub

    ''' <summary>
    ''' Places Accept 10 px inside the top-right of CurImage.PicImgV and stacks Cancel 10 px below
    ''' it on the same left edge. For example, with Right = 800, Top = 50 and BtnCancel.Width = 75,
    ''' Accept goes to (715, 60). If Accept is 23 px tall, Cancel's top becomes 93.
    ''' </summary>
    Private Sub SetAcceptCancelButtonsLocation()
        If Not CurImage Is Nothing Then
            BtnAccept.Location = New Point(CurImage.PicImgV.Right - BtnCancel.Width - 10, _
                                           CurImage.PicImgV.Top + 10)

            BtnCancel.Left = BtnAccept.Left
            BtnCancel.Top = BtnAccept.Top + BtnAccept.Height + 10
        End If
    End Sub

    ''' <summary>
    ''' Runs on each zoom change so the buttons keep their place relative to the image view.
    ''' </summary>
    Private Sub CurImage_ZoomChanged(ByVal CurZoom As Integer) Handles CurImage.ZoomChanged
        SetAcceptCancelButtonsLocation()
    End Sub

#End Region

#Region "Control Active Image"

    ''' <summary>
    ''' Only the first dropped path is opened and any others are ignored, so the array must hold at
    ''' least one path.
    ''' </summary>
    Private Sub ActiveCtlPPPImage_DragFileToOpen(ByVal l_FilePath() As String) Handles CurImage.DragFileToOpen

        OpenSingleImage(l_FilePath(0))

    End Sub

    'CloneBrushNeeded
    Private Sub CurImage_CloneBrushNeeded(ByRef pCloneBrush As ClsPaintBrush) Handles CurImage.CloneBrushNeeded
        ' Returns, through ByRef, the brush held in IdlBfr_VOBJCloneBrush to the image that asked
        ' for a clone brush.
        pCloneBrush = IdlBfr_VOBJCloneBrush
    End Sub

    Private Sub CurImage_RefineRecoveryBrushNeeded(ByRef pRefinerRecoveryBrush As ClsPaintBrush) Handles CurImage.RefineRecoveryBrushNeeded
        ' The refine-recovery brush is supplied the same way, from IdlBfr_VOBJRefinerBrush.
        pRefinerRecoveryBrush = IdlBfr_VOBJRefinerBrush
    End Sub

    Private Sub CurImage_RefreshUndoRedoButtons(ByVal HistoryCanUndo As Boolean,
                                                ByVal HistoryCanRedo As Boolean,
                                                ByVal HistoryUndoActionDescription As String,
                                                ByVal HistoryRedoActionDescription As String) Handles CurImage.RefreshUndoRedoButtons

        ' The undo and redo buttons take their enabled state and tooltip from each history report
        ' the image raises.
        TSBtnUndo.ToolTipText = HistoryUndoActionDescription
        TSBtnUndo.Enabled = HistoryCanUndo

        TSBtnRedo.ToolTipText = HistoryRedoActionDescription
        TSBtnRedo.Enabled = HistoryCanRedo
    End Sub

    Private Sub CurImage_TitleTextChanged(ByVal NewTitle As String) Handles CurImage.TitleTextChanged
        ' Passes the image's new title to the host unchanged.
        RaiseEvent ImageTitleTextChanged(NewTitle)
    End Sub

    Private Sub CurImage_InEditFilePath_Changed(ByVal NewInEditFilePath As String) Handles CurImage.InEditFilePath_Changed
        ' A file path change is reported to the host as the image's current title, not as the path
        ' itself.
        RaiseEvent ImageTitleTextChanged(CurImage.ImageTitleText)
    End Sub

    Private Sub CurImage_WiHeChanged(ByVal l_clsUnitsWiHe As ClsGeometricUnits) Handles CurImage.WiHeChanged

        ' Pixel sizes are shown raw, while other units are formatted to three decimals: 2.5
        ' becomes "2.500". For example, 1920 x 1080 pixels at 72 dpi gives "Size: (1920 x 1080) "
        ' followed by UnitsName, then ",72 dpi". IIf evaluates both branches, so Format runs even
        ' when pixels are shown.
        RadLabelElement2.Text = "Size: (" & _
                                    IIf(l_clsUnitsWiHe.Units = EnumUnitsName.Pixels, _
                                            l_clsUnitsWiHe.x_InCurrentUnits, _
                                            Format(l_clsUnitsWiHe.x_InCurrentUnits, "0.000")) & " x " & _
                                    IIf(l_clsUnitsWiHe.Units = EnumUnitsName.Pixels, _
                                            l_clsUnitsWiHe.y_InCurrentUnits, _
                                            Format(l_clsUnitsWiHe.y_InCurrentUnits, "0.000")) & ") " & _
                                        l_clsUnitsWiHe.UnitsName & "," & _
                                        l_clsUnitsWiHe.DPI & " dpi"


    End Sub

#End Region

End Class
