Imports TelviNix

''' <summary>
''' The Pro editor: an MDI window whose FrmImage children each hold one CtlPPPImager. Its menus and
''' tool strip reach the forms, dialogs, tools and panels that only the main window opens.
''' </summary>
Public Class FrmMain

    ' The tool settings each new FrmImage copies into its canvas on Load. They start as a fresh
    ' CtlPPPImager has them once loaded, and the Tools menu changes the current tool.
    Private ToolDefaults As CtlPPPImager = LoadedCtlPPPImager()
    Public ViewUnits As EnumUnitsName = ToolDefaults.Units
    Public CurrentMainWorkingTool As CtlPPPImager.EditingToolType = ToolDefaults.ActiveEditingTool
    Public CurrentMainWorkingToolExtraInterface As CtlPPPImager.ExtraVObjectInterfaceType = ToolDefaults.ToolMoveRotateResizeTool_ExtraInterface
    Public Properties_StandardSelection As CtlPPPImager.StandardSelectionToolProperties = ToolDefaults.Tool_StandardSelection_Propetries
    Public Properties_CustomAreaSelection As CtlPPPImager.CustomSelectionProperties = ToolDefaults.Tool_CustomAreaSelection_Propetries
    Public Propetries_BrushAreaSelection As CtlPPPImager.BitmapBasedSelectionToolProperties = ToolDefaults.Tool_SelectionBrush_Propetries
    Public Properties_MagicEarser As CtlPPPImager.BitmapBasedSelectionToolProperties = ToolDefaults.Tool_MagicEraser_Propetries
    Public Properties_MagicWand As CtlPPPImager.MagicWandSelectionToolProperties = ToolDefaults.Tool_MagicWandSelection_Propetries
    Public Properties_SuperWand As CtlPPPImager.MagicWandSelectionToolProperties = ToolDefaults.Tool_SuperWandSelection_Propetries
    Public Properties_FloodFill As CtlPPPImager.MagicWandSelectionToolProperties = ToolDefaults.Tool_FloodFill_Propetries
    Public Properties_MagicFill As CtlPPPImager.MagicWandSelectionToolProperties = ToolDefaults.Tool_MagicFill_Propetries
    Public Propetries_SelectionCommonTransformMode As CtlPPPImager.SelectedAreasTransformMode = ToolDefaults.CommonSelectionToolsTransformMode
    Public Properties_DrawObjectRectInterface As Boolean = ToolDefaults.Switch_DrawSelectedVObjSouroundRect
    Public Properties_RenderEffectsDuringStyleTransform As Boolean = ToolDefaults.Switch_RenderEffectsDuringStyleTransform
    Public Properties_DragOnNoneEmptyControlMode As CtlPPPImager.DragIntoNoneEmptyControlMode = ToolDefaults.Switch_DragOnNoneEmptyControlMode
    Public Properties_StyleTransformViaInterfaceMode As CtlPPPImager.TransformStyleViaInterfaceMode = ToolDefaults.Switch_StyleTransformViaInterfaceMode
    Public Properties_DrawLinesCuvesMode As CtlPPPImager.DrawToolMode = ToolDefaults.Switch_DrawLinesCuvesMode
    Public Properties_DrawShapesCuvesMode As CtlPPPImager.DrawToolMode = ToolDefaults.Switch_DrawShapesMode
    Public Properties_Sampler As CtlPPPImager.SamplerToolProperties = ToolDefaults.Tool_Sampler_Properties
    Public Properties_Brush As CtlPPPImager.BrushToolExtraProperties = ToolDefaults.BrushToolProperties
    Public Properties_Earser As CtlPPPImager.BrushToolExtraProperties = ToolDefaults.EraserToolProperties
    Public HideSelectionAreaMarks As Boolean = ToolDefaults.HideSelectionAreaMarks
    Public SwitchProperties_ShowGrid As Boolean = ToolDefaults.Switch_ShowGrid
    Public SwitchProperties_ShowRulers As Boolean = ToolDefaults.Switch_ShowRulers
    Public SwitchProperties_AxisLines As Boolean = ToolDefaults.Switch_AxisLines
    Public SwitchProperties_ShowBrushEraserShade As Boolean = ToolDefaults.Switch_ShowBrushEraserShade
    ' The fore and back styles the canvases draw, paint, fill and make layers with, chosen with the
    ' two style pickers on the tool strip.
    Public ForeStyle As New Cls2010Styles(True), BackStyle As New Cls2010Styles(True)
    Private WithEvents ForeStylePicker As New CtlStylePicker, BackStylePicker As New CtlStylePicker

    ''' <summary>
    ''' The canvas of the active FrmImage; FrmImage sets it when it is hooked or activated.
    ''' </summary>
    Public ActiveCtlPPPImage As CtlPPPImager
    ''' <summary>
    ''' Set by a closing FrmImage when the user answered Yes or No to its save prompt.
    ''' </summary>
    Public ContinueShutDown As Boolean

    Private l_ProgramEnding As Boolean = False

    ' The ads library's rotator; its site is shared by every instance.
    Private Shared PPPRotator As New PosMessageLib.NET.ClsRotator

    ''' <summary>
    ''' A CtlPPPImager sets some tool defaults (the sampler size among them) in its Load, which
    ''' creating the control runs without showing it.
    ''' </summary>
    Private Shared Function LoadedCtlPPPImager() As CtlPPPImager
        Dim l_Ctl As New CtlPPPImager
        l_Ctl.CreateControl()
        Return l_Ctl
    End Function

    ''' <summary>
    ''' Called once by FrmStartup while the welcome screen shows. Sets the globals, then shows the
    ''' Pro window or the novice one as NovicProInterfaceType says, and opens the files named on
    ''' the command line (or l_FilesToOpen when given). The server's variables and login are read
    ''' first (ConnectToServer); when the server answered, the tip of the day and the free
    ''' edition's ad follow once the window is up.
    ''' </summary>
    Public Sub StartUpPPPEditor(ByRef l_FrmWelcome As FrmWelcomeScreen, Optional ByVal l_FilesToOpen As IEnumerable(Of String) = Nothing)
        FileIO.FileSystem.CreateDirectory(AppDataRoot & "\Temp")
        FileIO.FileSystem.CreateDirectory(AppFiltersPath) : FileIO.FileSystem.CreateDirectory(AppCurvesPath)
        FileIO.FileSystem.CreateDirectory(AppDataRoot & "\Creative Contents\Objects")
        If Not FileIO.FileSystem.DirectoryExists(AppDataRoot & "\PhotoPosPhotographer\Effects") Then
            FileIO.FileSystem.CopyDirectory(My.Application.Info.DirectoryPath & "\PhotoPosPhotographer", AppDataRoot & "\PhotoPosPhotographer", True)
        End If
        AppInterfaceType = AppInterfacesType.MDIForms
        AddHandler Application.Idle, AddressOf Application_Idle
        AppBrandName = Application.ProductName
        Text = AppBrandName
        Icon = My.Resources.MainFormIcon
        If l_FrmWelcome IsNot Nothing Then l_FrmWelcome.PB1.Value = 30

        ConnectToServer()
        SetProductLinks(ProductRootURL.LinkURL & "/PhotoPosPro_FreePhotoEditor_v3")

        relatedEXE_SoftwareVersionType = SoftwareVersionType
        relatedEXE_MacAdrr = getMacAddress()
        relatedEXE_FrmMsmUpgradeToPremium = FrmRegApp
        ' Thumbnail views, local folders and the templates' web items, load nothing until allowed.
        Glgl_ViewDirThubms_Enabled = True
        If l_FrmWelcome IsNot Nothing Then l_FrmWelcome.PB1.Value = 60

        BuildMenus()
        ' The flood and magic fills paint at full opacity and density; no panel here changes them.
        Properties_FloodFill.FillOpacity = 100 : Properties_FloodFill.FillDensity = 100
        Properties_MagicFill.FillOpacity = 100 : Properties_MagicFill.FillDensity = 100
        ' The selection brush and the magic eraser start as the novice bar sets its selection brush:
        ' a fresh canvas has them 0 in size and tolerance.
        With Propetries_BrushAreaSelection
            .BrushWi = 200 : .BrushHe = 200 : .BrushShapeID = 2 : .MaxFilterWiHe = 3
            .BrushMagicMode = True : .BrushMagicTolerance = 50 : .BrushMagicType = CtlPPPImager.MagicBrushType.DirectAreaSelect
        End With
        Properties_MagicEarser = Propetries_BrushAreaSelection
        SetFormDefSizeAndLocation(Me)
        LoadFormSizeAndLocation(Me)

        If l_FilesToOpen Is Nothing Then l_FilesToOpen = Environment.GetCommandLineArgs().Skip(1)
        If NovicProInterfaceType = AppTypeNoviceProInterface.Novice Then
            PPPNoviceEditorFrm.Show()
            For Each l_File As String In l_FilesToOpen
                PPPNoviceEditorFrm.OpenImageFile(l_File)
            Next
        Else
            Show()
            For Each l_File As String In l_FilesToOpen
                OpenImageFromFile(l_File, True)
            Next
        End If
        If Glbl_ServerConnectionEstablidhed Then
            Dim l_Owner As Form = If(NovicProInterfaceType = AppTypeNoviceProInterface.Novice, CType(PPPNoviceEditorFrm, Form), Me)
            l_Owner.BeginInvoke(New MethodInvoker(Sub() ShowStartUpTipAndAd(l_Owner)))
        End If
        If l_FrmWelcome IsNot Nothing Then l_FrmWelcome.PB1.Value = 100
    End Sub

    ''' <summary>
    ''' Points the program at the vendor's server, then reads its variables and logs in. The root
    ''' is the setting Server\RootURL under the program's key when it is set, and the ads
    ''' library's site too; otherwise the watchdog picks a mirror and the ads library keeps its own.
    ''' </summary>
    Public Shared Sub ConnectToServer()
        Dim l_RootURL As String = GetSetting(AppGlobalRegEntryKey, "Server", "RootURL", "")
        If l_RootURL <> "" Then
            ProductRootURL.LinkText = Application.ProductName
            ProductRootURL.LinkURL = l_RootURL
            PPPRotator.ClassBaseSiteURL = l_RootURL
        Else
            WatchDogInitPPPRootURL()
        End If
        Glbl_ProductRootURL = ProductRootURL.LinkURL
        GetPPP3_ServerVars()
        Try
            LogPPPToServer()
        Catch ex As System.ComponentModel.Win32Exception
            ' No web browser to open the offline message with.
        End Try
    End Sub

    ''' <summary>
    ''' The tip of the day unless the user turned it off, then, in the free edition, the server's
    ''' message or ad. The tip goes first and the ad's own dialog opens once the tip is closed:
    ''' under Mono a dialog opened over another dialog leaves that one disabled.
    ''' </summary>
    Private Sub ShowStartUpTipAndAd(ByVal l_Owner As Form)
        If GetSetting(AppGlobalRegEntryKey, "Vars", "ShowTipsOnStartup", "1") = "1" Then FrmTipOfTheDay.ShowTips(l_Owner)
        If SoftwareVersionType = PhotoPosProVersionType.Free_Version Then
            PPPRotator.ShowAutoAdOrMessage(AppBrandName, FirstCall_On_AppLoad:=True, SoftwareVersion:=CallerAppVersion())
        End If
    End Sub

    ''' <summary>
    ''' Under Mono a dialog that ends its ShowDialog with Hide, as most dialogs here do, leaves the
    ''' windows it disabled so: with no dialog left they are all enabled again, and otherwise the
    ''' dialog opened last.
    ''' </summary>
    Private Sub Application_Idle(sender As Object, e As EventArgs)
        Dim l_Forms() As Form = Application.OpenForms.Cast(Of Form).ToArray
        Dim l_Dialogs() As Form = l_Forms.Where(Function(f) f.Modal AndAlso f.Visible).ToArray
        If l_Dialogs.Length > 0 Then
            If Not l_Dialogs.Any(Function(f) f.Enabled) Then l_Dialogs.Last.Enabled = True
            Exit Sub
        End If
        For Each l_Frm As Form In l_Forms
            SetFormEnabled(l_Frm, True)
        Next
    End Sub

    Private Shared Sub SetFormEnabled(ByVal l_Frm As Form, ByVal l_Enabled As Boolean)
        Try
            If l_Frm.Enabled <> l_Enabled Then l_Frm.Enabled = l_Enabled
        Catch ex As NullReferenceException
            ' The form is set; only a WebBrowser on it, which has no engine under Mono, fails to
            ' refresh itself when told so.
        End Try
    End Sub

    ''' <summary>
    ''' Fills the product links under the server root l_Root. Links that callers extend with
    ''' "&amp;Param1=" go through the main router with a LinkID; the help pages take "?..." after them.
    ''' </summary>
    Private Sub SetProductLinks(ByVal l_Root As String)
        ProductMainRouterURL.LinkText = "Main Router"
        ProductMainRouterURL.LinkURL = l_Root & "/cgi-bin/MainRouter1.aspx"
        Glbl_ProductMainRouterURL = ProductMainRouterURL.LinkURL
        SetRouterLink(ProductDonateURL, "Donate", "Donate")
        SetRouterLink(ProductBuyNowURL, "Buy Now", "BuyNow")
        SetRouterLink(ProductBuyNowDirectURL, "Buy Now", "BuyNowDirect")
        SetRouterLink(ProductWhatsNewURL, "What's New", "WhatsNew")
        SetRouterLink(ProductTutorialsURL, "Tutorials", "Tutorials")
        SetRouterLink(SupportForumURL, "Support Forum", "SupportForum")
        SetRouterLink(UpdateSoftwareURL, "Update Software", "UpdateSoftware")
        SetRouterLink(FreewareSaveLimitGetFreeKey, "Get a Free Key", "FreewareSaveLimitGetFreeKey")
        SetRouterLink(TemplatesDownloadLink1, "Download More Templates", "TemplatesDownload")
        SetRouterLink(TemplatesHelpLink1, "(Help)", "TemplatesHelp")
        PhotoPosProAPI1_aspx.LinkText = "API"
        PhotoPosProAPI1_aspx.LinkURL = l_Root & "/cgi-bin/PhotoPosProAPI1.aspx"
        ProductUsersGuideURL.LinkText = "User's Guide"
        ProductUsersGuideURL.LinkURL = l_Root & "/Help/UsersGuide.aspx"
        HelpDefURL = l_Root & "/Help/Help.aspx"
    End Sub

    Private Sub SetRouterLink(ByRef l_Link As LinkToUrl, ByVal l_Text As String, ByVal l_LinkID As String)
        l_Link.LinkText = l_Text
        l_Link.LinkURL = ProductMainRouterURL.LinkURL & "?LinkID=" & l_LinkID
    End Sub

    ''' <summary>
    ''' Adds the menu items and tool strip buttons. Items that act on an image do nothing while no
    ''' image is open. The effect, tool and selection lists follow CtlPPPImager's enums.
    ''' </summary>
    Private Sub BuildMenus()
        MenuFile.DropDownItems.Add("&New...", Nothing, AddressOf MenuNew_Click)
        MenuFile.DropDownItems.Add("New from &Template...", Nothing, AddressOf MenuNewFromTemplate_Click)
        MenuFile.DropDownItems.Add("&Open...", Nothing, AddressOf MenuOpen_Click)
        MenuFile.DropDownItems.Add("&Save", Nothing, Sub() SaveImage())
        MenuFile.DropDownItems.Add("Save &As...", Nothing, Sub() SaveImageAs())
        MenuFile.DropDownItems.Add("Image from Stock...", Nothing, Sub() FrmDownloadPXBimage.SearchPXBstock(Me))
        MenuFile.DropDownItems.Add("Combine from RGB Channels...", Nothing, AddressOf MenuCombineFromRGB_Click)
        MenuFile.DropDownItems.Add("Select Scanner Source...", Nothing, Sub() IEvSelectTwainSource())
        MenuFile.DropDownItems.Add("Scan...", Nothing, Sub() CreateBitmapBasedImageFile(IEvAquire(), 100))
        MenuFile.DropDownItems.Add("File &Password...", Nothing, OnImage(Sub(c) c.PPPImageFilePW = New FrmAddFilePassword().SetOrRemovePassword(c.PPPImageFilePW)))
        MenuFile.DropDownItems.Add("&Print...", Nothing, OnImage(Sub(c) PrintImage(c.GetEntireImageFlatView)))
        MenuFile.DropDownItems.Add("Batch Resize...", Nothing, AddressOf MenuBatchResize_Click)
        MenuFile.DropDownItems.Add("E&xit", Nothing, Sub() Close())

        MenuEdit.DropDownItems.Add("&Undo", Nothing, OnImage(Sub(c) c.HistoryUndo()))
        MenuEdit.DropDownItems.Add("&Redo", Nothing, OnImage(Sub(c) c.HistoryRedo()))
        MenuEdit.DropDownItems.Add("Cu&t", Nothing, OnImage(Sub(c) c.Cut()))
        MenuEdit.DropDownItems.Add("&Copy", Nothing, OnImage(Sub(c) c.Copy()))
        MenuEdit.DropDownItems.Add("Copy &Merged", Nothing, OnImage(Sub(c) c.CopyMerged()))
        MenuEdit.DropDownItems.Add("&Paste", Nothing, OnImage(Sub(c) c.PasteIntoCurrentImage()))
        MenuEdit.DropDownItems.Add("Paste as New Selection", Nothing, OnImage(Sub(c) c.PasteAsNewOutlinedSelection()))
        MenuEdit.DropDownItems.Add("Paste into Selection", Nothing, OnImage(Sub(c) c.PasteIntoCurrentSelectedArea()))
        MenuEdit.DropDownItems.Add("&Delete", Nothing, OnImage(Sub(c) c.PreformDefualtDeleteAction()))

        MenuImage.DropDownItems.Add("&Resize...", Nothing, OnImage(Sub(c) c.Resize_ViaUserInterface()))
        MenuImage.DropDownItems.Add("&Canvas Size and Resolution...", Nothing, OnImage(Sub(c) c.AdjustBoardSizeAndResolution_ViaUserInterface(ForeStyle, BackStyle)))
        MenuImage.DropDownItems.Add("R&otate...", Nothing, OnImage(Sub(c) c.ApplyActionWithMiniPreviewViaUserInterface(MiniPreviewOnlyActionType.Rotate)))
        MenuImage.DropDownItems.Add("&Full Screen Preview", Nothing, AddressOf MenuFullScreenPreview_Click)

        MenuLayer.DropDownItems.Add("&New Layer...", Nothing, OnImage(Sub(c) c.CreateNewLayer(ForeStyle, BackStyle)))
        MenuLayer.DropDownItems.Add("New Alpha &Mask...", Nothing, OnImage(Sub(c) c.CreateNewMask()))
        MenuLayer.DropDownItems.Add("Layer &Info...", Nothing, OnImage(Sub(c) c.EditActiveLayerInfo()))
        MenuLayer.DropDownItems.Add("&Save Objects...", Nothing, OnImage(Sub(c) c.SaveSelectedOrActiveObjectsToFile()))
        MenuLayer.DropDownItems.Add("&Load Objects...", Nothing, OnImage(Sub(c) c.LoadObjectsToFile()))
        MenuLayer.DropDownItems.Add("&Browse Objects...", Nothing, OnImage(Sub(c) c.BrowseObjectsDir(AppDataRoot & "\Creative Contents\Objects")))
        AddEnumItems(MenuLayer.DropDownItems.Add("Layer &Effects"), GetType(VectorialEffectTypes), Sub(v) WithImage(Sub(c) c.ApplyVectorialActionViaUserInterface(v, ForeStyle, BackStyle)))

        MenuSelect.DropDownItems.Add("&All", Nothing, OnImage(Sub(c) c.SelectAllArea()))
        MenuSelect.DropDownItems.Add("&None", Nothing, OnImage(Sub(c) c.SelectNoneArea()))
        MenuSelect.DropDownItems.Add("&Invert", Nothing, OnImage(Sub(c) c.SelectionInvert()))
        MenuSelect.DropDownItems.Add("&Rectangle", Nothing, Sub() SetSelectionShape(0, 0))
        MenuSelect.DropDownItems.Add("&Ellipse", Nothing, Sub() SetSelectionShape(2, 1))
        AddEnumItems(MenuSelect.DropDownItems.Add("&Modify"), GetType(SelecionCommandInterfaceType), Sub(v) WithImage(Sub(c) c.RunSelectionCommandViaUserInterface(v)))

        AddEnumItems(MenuEffects, GetType(CtlPPPImager.RasterActionType), Sub(v) WithImage(Sub(c) c.ApplyRasterActionViaUserInterface(v)))

        ' The canvas has no code for the gradient, pattern and texture samplers and the magic paint brush.
        AddEnumItems(MenuTools, GetType(CtlPPPImager.EditingToolType), Sub(v) SetWorkingTool(v), CtlPPPImager.EditingToolType.ToolGradientSampler,
                     CtlPPPImager.EditingToolType.ToolPatternSampler, CtlPPPImager.EditingToolType.ToolTextureSampler, CtlPPPImager.EditingToolType.ToolMagicPaintBrush)
        MenuTools.DropDownItems.Add("Brush &Dynamics...", Nothing, Sub() Call New FrmBrushDynamics().EditDynaicPropertiesSet(PaintBrush))
        ' The refiner brush takes its effect from the brush it is given; the canvas has no code for
        ' the flame, burn, flare, wind blur, push, blow, hair and pinch effects.
        AddEnumItems(MenuTools.DropDownItems.Add("&Refiner Effect"), GetType(PaintBrushRefineEffect), Sub(v) PaintBrush.BrushRefinerEffect = v, PaintBrushRefineEffect.RefineEffect_Flame, PaintBrushRefineEffect.RefineEffect_Burn,
                     PaintBrushRefineEffect.RefineEffect_Flare, PaintBrushRefineEffect.RefineEffect_WindBlur, PaintBrushRefineEffect.RefineEffect_Push, PaintBrushRefineEffect.RefineEffect_Blow,
                     PaintBrushRefineEffect.RefineEffect_Hair, PaintBrushRefineEffect.RefineEffect_Pinch)

        MenuView.DropDownItems.Add("&Panels", Nothing, Sub() TabControlPanels.Visible = Not TabControlPanels.Visible)
        MenuView.DropDownItems.Add("&Home Screen", Nothing, AddressOf MenuHomeScreen_Click)
        MenuView.DropDownItems.Add("Software T&heme...", Nothing, Sub() FrmSelectSoftwareTheme.SelectStyle(Me))
        MenuView.DropDownItems.Add("&Novice Interface", Nothing, AddressOf MenuNoviceInterface_Click)
        MenuView.DropDownItems.Add("&Tip of the Day", Nothing, Sub() FrmTipOfTheDay.ShowTips(Me))
        MenuView.DropDownItems.Add("&Log", Nothing, AddressOf MenuLog_Click)
        AddViewSwitch("&Rulers", SwitchProperties_ShowRulers, Sub(v) SwitchProperties_ShowRulers = v, Sub(c, v) c.Switch_ShowRulers = v)
        AddViewSwitch("&Grid", SwitchProperties_ShowGrid, Sub(v) SwitchProperties_ShowGrid = v, Sub(c, v) c.Switch_ShowGrid = v)
        AddViewSwitch("&Axis Lines", SwitchProperties_AxisLines, Sub(v) SwitchProperties_AxisLines = v, Sub(c, v) c.Switch_AxisLines = v)
        AddViewSwitch("&Brush Shade", SwitchProperties_ShowBrushEraserShade, Sub(v) SwitchProperties_ShowBrushEraserShade = v, Sub(c, v) c.Switch_ShowBrushEraserShade = v)

        MenuWindow.DropDownItems.Add("&Cascade", Nothing, Sub() LayoutMdi(MdiLayout.Cascade))
        MenuWindow.DropDownItems.Add("&Tile", Nothing, Sub() LayoutMdi(MdiLayout.TileVertical))

        ' Mono's Process.Start(url) finds xdg-open on the PATH but never starts it, so xdg-open is started with the URL.
        MenuHelp.DropDownItems.Add("&Help", Nothing, Sub() Process.Start("xdg-open", HelpDefURL))
        MenuHelp.DropDownItems.Add("&Premium Subscription...", Nothing, AddressOf MenuPremiumSubscription_Click)
        MenuHelp.DropDownItems.Add("&About...", Nothing, AddressOf MenuAbout_Click)
        MenuHelp.DropDownItems.Add("Tests", Nothing, Sub() FrmTests1.Show())
        MenuHelp.DropDownItems.Add("Web Tests", Nothing, Sub() FrmWebTests.Show())
        MenuHelp.DropDownItems.Add("RAD Image Window", Nothing, Sub() Call New FrmRADImage().Show())

        For Each l_Item As ToolStripItem In {MenuFile.DropDownItems(0), MenuFile.DropDownItems(2), MenuFile.DropDownItems(3), MenuEdit.DropDownItems(0), MenuEdit.DropDownItems(1), MenuEdit.DropDownItems(2), MenuEdit.DropDownItems(3), MenuEdit.DropDownItems(5), MenuFile.DropDownItems(10)}
            ToolStripMain.Items.Add(Replace(l_Item.Text, "&", ""), Nothing, Sub() l_Item.PerformClick())
        Next
        ForeStylePicker.HookToStyleClass(ForeStyle) : BackStylePicker.HookToStyleClass(BackStyle)
        ToolStripMain.Items.Add(New ToolStripControlHost(ForeStylePicker))
        ToolStripMain.Items.Add(New ToolStripControlHost(BackStylePicker))
        AddTextFormatItems()
    End Sub

    ' The format of the text the text tool edits: its font, size, styles and alignment.
    Private TextFontName As New ToolStripComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Private TextFontSize As New ToolStripComboBox With {.Width = 50}
    Private TextStyleButtons As New Dictionary(Of RTFObjectPropertyName, ToolStripButton)
    Private ToolStripText As New ToolStrip
    Private l_ShowingTextFormat As Boolean

    ''' <summary>
    ''' The font, size, bold, italic, underline and alignment items of the tool strip; they set the
    ''' selected text of the block the text tool edits, and ShowTextFormat shows its values.
    ''' </summary>
    Private Sub AddTextFormatItems()
        TextFontName.Items.AddRange(FontFamily.Families.Select(Function(f) f.Name).ToArray)
        TextFontSize.Items.AddRange(New Object() {8, 10, 12, 16, 20, 24, 32, 48, 72, 96})
        AddHandler TextFontName.SelectedIndexChanged, Sub() SetTextFormat(Sub(c) c.RTFSetSelectedFontName(TextFontName.Text))
        AddHandler TextFontSize.TextChanged, Sub() If IsNumeric(TextFontSize.Text) Then SetTextFormat(Sub(c) c.RTFSetSelectedFontSize(CSng(TextFontSize.Text)))
        ToolStripText.Items.AddRange({TextFontName, TextFontSize})
        For Each l_Style As RTFObjectPropertyName In {RTFObjectPropertyName.RTFTextBold, RTFObjectPropertyName.RTFTextItalic, RTFObjectPropertyName.RTFTextUnderLine, RTFObjectPropertyName.RTFTextAlignLeft, RTFObjectPropertyName.RTFTextAlignCenter, RTFObjectPropertyName.RTFTextAlignRight}
            Dim l_Button As New ToolStripButton(Replace(l_Style.ToString, "RTFText", ""))
            AddHandler l_Button.Click, Sub() SetTextFormat(Sub(c) c.RTFSetSelectedTextStyle(l_Style, Not l_Button.Checked))
            TextStyleButtons.Add(l_Style, l_Button)
            ToolStripText.Items.Add(l_Button)
        Next
        ' On a strip of their own under the tool strip, which is too short for them: Mono draws the first
        ' item a strip overflows over its first button.
        Controls.Add(ToolStripText) : Controls.SetChildIndex(ToolStripText, Controls.GetChildIndex(ToolStripMain))
    End Sub

    Private Sub SetTextFormat(ByVal l_Action As Action(Of CtlPPPImager))
        If Not l_ShowingTextFormat Then WithImage(l_Action)
    End Sub

    ''' <summary>
    ''' Shows the format of l_Ctl's edited text; the canvas asks so (RefeshParentToolbars) when the
    ''' text or its selection changes.
    ''' </summary>
    Private Sub ShowTextFormat(ByVal l_Ctl As CtlPPPImager)
        l_ShowingTextFormat = True
        TextFontName.SelectedItem = l_Ctl.RTFGetSelectedFontName
        TextFontSize.Text = l_Ctl.RTFGetSelectedFontSize
        Dim l_Style As FontStyle = l_Ctl.RTFGetSelectedTextStyle
        TextStyleButtons(RTFObjectPropertyName.RTFTextBold).Checked = l_Style.HasFlag(FontStyle.Bold)
        TextStyleButtons(RTFObjectPropertyName.RTFTextItalic).Checked = l_Style.HasFlag(FontStyle.Italic)
        TextStyleButtons(RTFObjectPropertyName.RTFTextUnderLine).Checked = l_Style.HasFlag(FontStyle.Underline)
        TextStyleButtons(RTFObjectPropertyName.RTFTextAlignLeft).Checked = l_Ctl.RTFGetSelectedTextAlignment = HorizontalAlignment.Left
        TextStyleButtons(RTFObjectPropertyName.RTFTextAlignCenter).Checked = l_Ctl.RTFGetSelectedTextAlignment = HorizontalAlignment.Center
        TextStyleButtons(RTFObjectPropertyName.RTFTextAlignRight).Checked = l_Ctl.RTFGetSelectedTextAlignment = HorizontalAlignment.Right
        l_ShowingTextFormat = False
    End Sub

    ''' <summary>
    ''' Runs l_Action on the active canvas; nothing happens while no image is open.
    ''' </summary>
    Private Sub WithImage(ByVal l_Action As Action(Of CtlPPPImager))
        If ActiveCtlPPPImage IsNot Nothing Then l_Action(ActiveCtlPPPImage)
    End Sub

    Private Function OnImage(ByVal l_Action As Action(Of CtlPPPImager)) As EventHandler
        Return Sub(sender, e) WithImage(l_Action)
    End Function

    ''' <summary>
    ''' One item per value of the enum l_EnumType under l_Menu, named as declared; a value with a
    ''' later alias is listed once. A click passes the value to l_Click. Past 40 items the rest go
    ''' into a "More" submenu, as a list taller than the screen does not scroll under Mono.
    ''' The values l_Skip are left out.
    ''' </summary>
    Private Sub AddEnumItems(ByVal l_Menu As ToolStripMenuItem, ByVal l_EnumType As Type, ByVal l_Click As Action(Of Object), ParamArray l_Skip() As Object)
        Dim l_Listed As New HashSet(Of Object)(l_Skip)
        For Each l_Field As Reflection.FieldInfo In l_EnumType.GetFields(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Static)
            Dim l_Value As Object = l_Field.GetValue(Nothing)
            If Not l_Listed.Add(l_Value) Then Continue For
            If l_Menu.DropDownItems.Count = 40 Then l_Menu = l_Menu.DropDownItems.Add("More")
            l_Menu.DropDownItems.Add(l_Field.Name, Nothing, Sub() l_Click(l_Value))
        Next
    End Sub

    ''' <summary>
    ''' A checked View item for one of the canvases' view switches: a click keeps the new state with
    ''' l_SetField, which each new image copies, and gives it to every open image with l_SetCanvas.
    ''' </summary>
    Private Sub AddViewSwitch(ByVal l_Text As String, ByVal l_Checked As Boolean, ByVal l_SetField As Action(Of Boolean), ByVal l_SetCanvas As Action(Of CtlPPPImager, Boolean))
        Dim l_Item As New ToolStripMenuItem(l_Text) With {.CheckOnClick = True, .Checked = l_Checked}
        AddHandler l_Item.Click, Sub()
                                     l_SetField(l_Item.Checked)
                                     For Each l_Frm As FrmImage In MdiChildren.OfType(Of FrmImage)
                                         l_SetCanvas(l_Frm.CtlPPPImager1, l_Item.Checked)
                                     Next
                                 End Sub
        MenuView.DropDownItems.Add(l_Item)
    End Sub

    Private Sub SetWorkingTool(ByVal l_Tool As CtlPPPImager.EditingToolType)
        CurrentMainWorkingTool = l_Tool
        If ActiveCtlPPPImage IsNot Nothing Then ActiveCtlPPPImage.ActiveEditingTool = l_Tool
    End Sub

    ''' <summary>
    ''' The standard selection with the geometric shape l_ShapeID (0 a rectangle, 2 an ellipse), as
    ''' the novice bar's rectangle and circle selections set it.
    ''' </summary>
    Private Sub SetSelectionShape(ByVal l_ShapeID As Integer, ByVal l_AntiAlias As Integer)
        Properties_StandardSelection.SelectionShapeID = l_ShapeID
        Properties_StandardSelection.SelectionAntiAlias = l_AntiAlias
        If ActiveCtlPPPImage IsNot Nothing Then ActiveCtlPPPImage.Tool_StandardSelection_Propetries = Properties_StandardSelection
        SetWorkingTool(CtlPPPImager.EditingToolType.ToolStandardAreaSelection)
    End Sub

    ''' <summary>
    ''' A new FrmImage child of this window, whose canvas l_Fill loads or creates the image. Setting
    ''' MdiParent hooks it (FrmImage.HookToParent), so its Load copies this window's tool settings.
    ''' Returns Nothing, and disposes of the form again, when l_Fill fails.
    ''' </summary>
    Private Function NewImageForm(ByVal l_Title As String, ByVal l_NeverSaved As Boolean, ByVal l_Fill As Func(Of CtlPPPImager, Boolean)) As FrmImage
        Dim l_Frm As New FrmImage
        l_Frm.MdiParent = Me
        l_Frm.Text = l_Title
        l_Frm.NewImageNeverSaved = l_NeverSaved
        l_Frm.AutoFitImageAfterLoad = True
        AddHandler l_Frm.CtlPPPImager1.PremiumFeatureRequested, AddressOf CtlPPPImager_PremiumFeatureRequested
        ' The text-over-path editor hooked to this picture is released when the picture closes, and
        ' the panels go to the child made active in its place, or to none (Mono raises no
        ' MdiChildActivate then, nor always Activated on that child).
        AddHandler l_Frm.FormClosed, Sub()
                                         If TextOverPathCtl Is l_Frm.CtlPPPImager1 Then l_Frm.CtlPPPImager1.DisableTextOverPathEdit()
                                         If ActiveCtlPPPImage Is l_Frm.CtlPPPImager1 Then
                                             If TypeOf ActiveMdiChild Is FrmImage AndAlso ActiveMdiChild IsNot l_Frm Then
                                                 CType(ActiveMdiChild, FrmImage).FrmImage_Activated(Me, EventArgs.Empty)
                                             Else
                                                 ActiveCtlPPPImage = Nothing
                                                 ChiledFormActivated()
                                             End If
                                         End If
                                     End Sub
        With l_Frm.CtlPPPImager1
            AddHandler .ForePaintBrushNeeded, AddressOf CtlPPPImager_BrushNeeded
            AddHandler .BackPaintBrushNeeded, AddressOf CtlPPPImager_BrushNeeded
            AddHandler .EraserBrushNeeded, AddressOf CtlPPPImager_BrushNeeded
            AddHandler .CloneBrushNeeded, AddressOf CtlPPPImager_BrushNeeded
            AddHandler .RecoveryBrushNeeded, AddressOf CtlPPPImager_BrushNeeded
            AddHandler .MagicRecoveryBrushNeeded, AddressOf CtlPPPImager_BrushNeeded
            AddHandler .FacialRecoveryBrushNeeded, AddressOf CtlPPPImager_BrushNeeded
            AddHandler .RefineRecoveryBrushNeeded, AddressOf CtlPPPImager_BrushNeeded
            AddHandler .FloodOrMagicFillObjectdNeeded, AddressOf CtlPPPImager_FillObjectNeeded
            AddHandler .RefeshParentToolbars, Sub() ShowTextFormat(l_Frm.CtlPPPImager1)
            AddHandler .SelectedObjectsCountChanged, Sub(n) FollowTextOverPath(l_Frm.CtlPPPImager1, True)
            AddHandler .ActiveEditingToolChanged, Sub() FollowTextOverPath(l_Frm.CtlPPPImager1, l_Frm.CtlPPPImager1.ActiveEditingTool = CtlPPPImager.EditingToolType.TextOverPath)
            AddHandler .LinePropertiesObjectdNeeded, AddressOf CtlPPPImager_PropertiesObjectNeeded
            AddHandler .CurvePropertiesObjectdNeeded, AddressOf CtlPPPImager_PropertiesObjectNeeded
            AddHandler .CurveClosePropertiesObjectdNeeded, AddressOf CtlPPPImager_PropertiesObjectNeeded
            AddHandler .ShapePropertiesObjectdNeeded, AddressOf CtlPPPImager_PropertiesObjectNeeded
            AddHandler .RTFTextPropertiesObjectdNeeded, AddressOf CtlPPPImager_PropertiesObjectNeeded
            AddHandler .TextOverPathPropertiesObjectdNeeded, AddressOf CtlPPPImager_PropertiesObjectNeeded
            AddHandler .FillStyleNeeded, AddressOf CtlPPPImager_FillStyleNeeded
            AddHandler .OutlineStyleNeeded, AddressOf CtlPPPImager_OutlineStyleNeeded
            AddHandler .ColorSamplerPicked, AddressOf CtlPPPImager_ColorSamplerPicked
        End With
        l_Frm.Show()
        If l_Fill(l_Frm.CtlPPPImager1) Then
            ChiledFormActivated()
            Return l_Frm
        End If
        l_Frm.Dispose()
        ' Mono raises no MdiChildActivate when a child is disposed and activates no other one, so
        ' the canvas that the disposed form's Activated made active is handed on here.
        If ActiveMdiChild Is Nothing Then FrmMain_MdiChildActivate(Me, EventArgs.Empty) Else ActiveMdiChild.Activate()
        Return Nothing
    End Function

    ''' <summary>
    ''' Opens l_FilePath in a new FrmImage, fitted to the window when AutoFitImage is True.
    ''' </summary>
    Public Function OpenImageFromFile(ByVal l_FilePath As String, Optional ByVal AutoFitImage As Boolean = True) As Boolean
        Return NewImageForm(FileIO.FileSystem.GetName(l_FilePath), False,
                            Function(c)
                                CType(c.ParentForm, FrmImage).AutoFitImageAfterLoad = AutoFitImage
                                Return c.LoadImageFromFile(l_FilePath)
                            End Function) IsNot Nothing
    End Function

    ''' <summary>
    ''' Opens l_Bmp as a new, never saved image shown at l_ZoomPercent.
    ''' </summary>
    Public Function CreateBitmapBasedImageFile(ByVal l_Bmp As Bitmap, ByVal l_ZoomPercent As Double) As Boolean
        If l_Bmp Is Nothing Then Return False
        Dim l_Frm As FrmImage = NewImageForm("Untitled", True, Function(c) c.CreateNewImage(l_Bmp))
        If l_Frm Is Nothing Then Return False
        l_Frm.AutoFitImageAfterLoad = False
        l_Frm.CtlPPPImager1.Zoom = l_ZoomPercent
        Return True
    End Function

    ''' <summary>
    ''' Saves the active image to its own file; an image never saved goes to Save As. The freeware
    ''' size limit applies first.
    ''' </summary>
    Public Sub SaveImage()
        If ActiveCtlPPPImage Is Nothing Then Exit Sub
        If CType(ActiveCtlPPPImage.ParentForm, FrmImage).NewImageNeverSaved OrElse ActiveCtlPPPImage.InEditFilePath = "" Then
            SaveImageAs()
        ElseIf FreewareSaveAllowed() Then
            ActiveCtlPPPImage.SaveImageToFile(ActiveCtlPPPImage.InEditFilePath)
        End If
    End Sub

    Private Sub SaveImageAs()
        If ActiveCtlPPPImage Is Nothing OrElse Not FreewareSaveAllowed() Then Exit Sub
        Dim l_Frm As FrmImage = ActiveCtlPPPImage.ParentForm
        Dim l_Path As String = ActiveCtlPPPImage.InEditFilePath
        If l_Frm.NewImageNeverSaved OrElse l_Path = "" Then l_Path = Glbl_SavePath & "\" & l_Frm.Text
        If ActiveCtlPPPImage.SaveAsImageToFile(l_Path) Then
            l_Frm.NewImageNeverSaved = False
            l_Frm.Text = FileIO.FileSystem.GetName(ActiveCtlPPPImage.InEditFilePath)
        End If
    End Sub

    ''' <summary>
    ''' The free version saves images up to Freeware_MaxSaveWiHe on each side. A larger one is
    ''' saved only after FrmMsgFreewareFilesizeLimit's "resize and save" shrank it to fit.
    ''' </summary>
    Private Function FreewareSaveAllowed() As Boolean
        Dim l_Img As CtlPPPImager = ActiveCtlPPPImage
        If SoftwareVersionType = PhotoPosProVersionType.Premium_Version Then Return True
        If l_Img.ActiveFrameWidthPx <= Freeware_MaxSaveWiHe And l_Img.ActiveFrameHeightPx <= Freeware_MaxSaveWiHe Then Return True
        Select Case New FrmMsgFreewareFilesizeLimit().ShowFreewareFilesizeLimitDialod(Me)
            Case "ResizeAndSave"
                ' The longer side becomes the limit and the aspect ratio is kept.
                Dim l_Scale As Double = Freeware_MaxSaveWiHe / Math.Max(l_Img.ActiveFrameWidthPx, l_Img.ActiveFrameHeightPx)
                l_Img.ResizeActiveFrame(CLng(l_Img.ActiveFrameWidthPx * l_Scale), CLng(l_Img.ActiveFrameHeightPx * l_Scale))
                Return True
            Case "PromptForKey"
                FrmRegApp.ShowDialog(Me)
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Hooks the panels to the canvas FrmImage has just made active.
    ''' </summary>
    Public Sub ChiledFormActivated()
        ' The layers panel reads the active layer, so a canvas still empty is not hooked yet.
        If ActiveCtlPPPImage IsNot Nothing AndAlso ActiveCtlPPPImage.ActiveVObjRef Is Nothing Then Exit Sub
        CtlLayersManage1.HookToPPPImgCtl(ActiveCtlPPPImage)
        CtlHistoryManage1.HookToPPPImgCtl(ActiveCtlPPPImage)
        SolmeBexActionsManager1.HookToPPPImgCtl(ActiveCtlPPPImage)
    End Sub

    Private Sub FrmMain_MdiChildActivate(sender As Object, e As EventArgs) Handles Me.MdiChildActivate
        If ActiveMdiChild Is Nothing AndAlso ActiveCtlPPPImage IsNot Nothing Then
            ActiveCtlPPPImage = Nothing
            ChiledFormActivated()
        End If
    End Sub

    ''' <summary>
    ''' The one brush the canvases paint, erase, clone and recover with (made as the novice window
    ''' makes its brushes); Brush Dynamics edits it.
    ''' </summary>
    Private ReadOnly Property PaintBrush As ClsPaintBrush
        Get
            If l_PaintBrush Is Nothing Then
                l_PaintBrush = New ClsPaintBrush
                l_PaintBrush.CreateVShape(30, 30, 1, 100, 10, 100, 100, 1, 2, 0, 3, Nothing, Nothing, 0, Drawing2D.DashStyle.Solid, Drawing2D.DashCap.Flat)
                l_PaintBrush.Tag1 = "VectorialShapeBrush"
                l_PaintBrush.RenderObjectToInnerBuffers(0, True, Nothing, False, False)
            End If
            Return l_PaintBrush
        End Get
    End Property
    Private l_PaintBrush As ClsPaintBrush

    Private Sub CtlPPPImager_BrushNeeded(ByRef pBrush As ClsPaintBrush)
        pBrush = PaintBrush
    End Sub

    ''' <summary>
    ''' The flood and magic fills paint with the brush's style.
    ''' </summary>
    Private Sub CtlPPPImager_FillObjectNeeded(ByRef l_FillObj As Cls2010VectorialObject)
        l_FillObj = PaintBrush
    End Sub

    ''' <summary>
    ''' The text-over-path editor (the shared DlgTextOverPath) edits the text of a selected
    ''' text-over-path object, drawn or picked; once hooked, it shows and hides itself as the
    ''' selection changes. Another tool (l_ToolAllows False) releases it, as does closing the
    ''' picture it was last hooked to (TextOverPathCtl).
    ''' </summary>
    Private Sub FollowTextOverPath(ByVal l_Ctl As CtlPPPImager, ByVal l_ToolAllows As Boolean)
        Dim l_Obj As Cls2010VectorialObject = l_Ctl.ActiveVObjRef
        If l_ToolAllows AndAlso l_Obj IsNot Nothing AndAlso l_Obj.ObjectType = SelectionObjectType.type_TextOverPath AndAlso l_Obj.Selected Then
            l_Ctl.EnableTextOverPathEdit()
            TextOverPathCtl = l_Ctl
        ElseIf Not l_ToolAllows Then
            l_Ctl.DisableTextOverPathEdit()
        End If
    End Sub
    Private TextOverPathCtl As CtlPPPImager

    ''' <summary>
    ''' The brush and the fills paint with the fore style, rendered into the brush when it changes.
    ''' </summary>
    Private Sub ForeStylePicker_NewStyleSelected(ByRef l_NewStyle As Cls2010Styles) Handles ForeStylePicker.NewStyleSelected
        ForeStyle.CloneStyleTo(PaintBrush.FillStyle)
        PaintBrush.RenderObjectToInnerBuffers(0, True, Nothing, False, False)
    End Sub

    ''' <summary>
    ''' A new line, curve, shape or text takes the fore style; a shape is outlined with the back style.
    ''' </summary>
    Private Sub CtlPPPImager_PropertiesObjectNeeded(ByRef l_Obj As Cls2010VectorialObject)
        ForeStyle.CloneStyleTo(l_Obj.FillStyle)
        If l_Obj.ShapeOutlineStyle IsNot Nothing Then BackStyle.CloneStyleTo(l_Obj.ShapeOutlineStyle)
    End Sub

    Private Sub CtlPPPImager_FillStyleNeeded(ByRef l_Style As Cls2010Styles)
        l_Style = ForeStyle
    End Sub

    Private Sub CtlPPPImager_OutlineStyleNeeded(ByRef l_Style As Cls2010Styles)
        l_Style = BackStyle
    End Sub

    ''' <summary>
    ''' The colour sampler's click sets the fore colour, or the back colour on a right click.
    ''' </summary>
    Private Sub CtlPPPImager_ColorSamplerPicked(ByVal PickedColor As Color, ByVal MouseRightClicked As Boolean)
        Dim l_Picker As CtlStylePicker = If(MouseRightClicked, BackStylePicker, ForeStylePicker)
        l_Picker.ActiveStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        l_Picker.ActiveStyle.PosStyleType_m_SolidColor = PickedColor
        l_Picker.UpdateDesObjStyle(False)
    End Sub

    ''' <summary>
    ''' The free version allows a premium feature only when the server enabled it for freeware
    ''' (FreewareEnable_ values, 0 until GetPPP3_ServerVars sets them).
    ''' </summary>
    Private Sub CtlPPPImager_PremiumFeatureRequested(ByVal FeatureName As String, ByRef AllowFeature As Boolean)
        If SoftwareVersionType = PhotoPosProVersionType.Premium_Version Then Exit Sub
        Select Case FeatureName
            Case "GroupLayers"
                AllowFeature = FreewareEnable_GroupLayers = 1
            Case "CommandActionsEnabled"
                AllowFeature = FreewareEnable_CommandActionsEnabled = 1
            Case "FunctionModeRunOnMask"
                AllowFeature = FreewareEnable_FunctionModeRunOnMask = 1
        End Select
        If Not AllowFeature Then relatedEXE_FrmMsmUpgradeToPremium.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Closes every image (each asks to save its changes) and ends the program. Returns False,
    ''' and leaves the program running, when the user cancelled a save prompt. The windows have
    ''' asked already, so the message loop ends without raising their closing events again.
    ''' </summary>
    Public Function EndProgram() As Boolean
        If l_ProgramEnding Then Return True
        If Not CloseAllImages() Then Return False
        l_ProgramEnding = True
        SaveFormSizeAndLocation(Me)
        Application.ExitThread()
        Return True
    End Function

    ''' <summary>
    ''' Closes every image; each asks to save its changes. False when the user cancelled one.
    ''' </summary>
    Private Function CloseAllImages() As Boolean
        For Each l_Frm As Form In MdiChildren
            l_Frm.Close()
            If Not l_Frm.IsDisposed Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Switches to the novice window, which opens the active image's file when it has one.
    ''' </summary>
    Private Sub MenuNoviceInterface_Click(sender As Object, e As EventArgs)
        Dim l_FilePath As String = If(ActiveCtlPPPImage Is Nothing, "", ActiveCtlPPPImage.InEditFilePath)
        If Not CloseAllImages() Then Exit Sub
        Hide()
        PPPNoviceEditorFrm.Show()
        If l_FilePath <> "" Then PPPNoviceEditorFrm.OpenImageFile(l_FilePath)
    End Sub

    ''' <summary>
    ''' The image windows were asked before their MDI parent, and a Cancel there arrives here; the
    ''' others close without asking again.
    ''' </summary>
    Private Sub FrmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.Cancel Then Exit Sub
        For Each l_Frm As Form In MdiChildren
            l_Frm.Dispose()
        Next
        EndProgram()
    End Sub

    Public Sub MenuAbout_Click(sender As Object, e As EventArgs)
        FrmAboutBox1.ShowDialog()
    End Sub

    Public Sub MenuPremiumSubscription_Click(sender As Object, e As EventArgs)
        FrmRegApp.ShowDialog()
    End Sub

    Private Sub MenuNew_Click(sender As Object, e As EventArgs)
        Dim l_Props As NewImageProperties
        If Not New Photo_Torbenix_Pro_3.FrmCreateNew().CreateNewImage(New Cls2010Styles(True), New Cls2010Styles(True), l_Props, Me) Then Exit Sub
        NewImageForm("Untitled", True, Function(c) c.CreateNewImage(l_Props.Dimenstions.X_InPixels, l_Props.Dimenstions.Y_InPixels, l_Props.Style, "", l_Props.CreateAsVectorialIfPossible))
    End Sub

    ''' <summary>
    ''' A new wizard each time, disposed at once: a hidden one keeps its stage, answers and tabs (and
    ''' fails clearing them), and a WebBrowser left to the collector leaves Mono's engine unready for
    ''' the next one asked. It loads the template into a new image, which then takes the size chosen
    ''' in it. Under Mono, ShowDialog disables every other form first, and the WebBrowser of an image
    ''' window's banner, which has no engine, can fail to refresh itself then; disabled here, they
    ''' are passed by, and Application_Idle enables them again.
    ''' </summary>
    Private Sub MenuNewFromTemplate_Click(sender As Object, e As EventArgs)
        Dim l_Props As NewTemplateBasedImageProperties
        NewImageForm("Untitled", True, Function(c)
                                           For Each l_Frm As Form In Application.OpenForms.Cast(Of Form).ToArray
                                               SetFormEnabled(l_Frm, False)
                                           Next
                                           Using l_Wizard As New FrmCreateTemplateBasedImage
                                               If Not l_Wizard.CreateTemplateBasedImage(AppDataRoot, "", l_Props, c) Then Return False
                                           End Using
                                           c.ResizeActiveFrame(CLng(l_Props.Dimenstions.X_InPixels), CLng(l_Props.Dimenstions.Y_InPixels))
                                           Return True
                                       End Function)
    End Sub

    Private Sub MenuOpen_Click(sender As Object, e As EventArgs)
        Dim l_Files() As String = New ClsShellRelateds().FileOpenWithPreview(Glbl_SavePath, True, FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, 10, GlblSavePropertiesKey1)
        If l_Files Is Nothing Then Exit Sub
        For Each l_File As String In l_Files
            If l_File <> "" Then OpenImageFromFile(l_File, True)
        Next
    End Sub

    ''' <summary>
    ''' Makes a new image from the red channel of the first chosen image, the green of the second
    ''' and the blue of the third.
    ''' </summary>
    Private Sub MenuCombineFromRGB_Click(sender As Object, e As EventArgs)
        Dim l_Chosen As Collection = New FrmCombineFromRGB().CombineFromRGB(Me)
        If l_Chosen Is Nothing Then Exit Sub
        Dim l_Channels(2) As Bitmap
        For i As Integer = 0 To 2
            l_Channels(i) = CType(Application.OpenForms(l_Chosen(i + 1).Value), FrmImage).CtlPPPImager1.GetEntireImageFlatView
        Next
        CreateBitmapBasedImageFile(FrmCombineFromRGB.CombineChannels(l_Channels(0), l_Channels(1), l_Channels(2)), 100)
    End Sub

    ''' <summary>
    ''' One item per open image: its title, with the form's Name as the value.
    ''' </summary>
    Public Sub FillOpenFilesCombo(ByRef l_Combo As ComboBox)
        l_Combo.Items.Clear()
        For Each l_Frm As Form In MdiChildren
            l_Combo.Items.Add(New ClsPPPComboItem(l_Frm.Text, l_Frm.Name))
        Next
    End Sub

    Private Sub MenuFullScreenPreview_Click(sender As Object, e As EventArgs)
        If MdiChildren.Length = 0 Then Exit Sub
        Dim l_Images() As Object = MdiChildren
        Call New FrmFullScreenPreview().FullScreenPreview(l_Images, ActiveMdiChild)
    End Sub

    ''' <summary>
    ''' The batch resize panel in a window of its own; its host gives it the add, remove and execute
    ''' buttons and tells the user when the free version's file limit is reached.
    ''' </summary>
    Private Sub MenuBatchResize_Click(sender As Object, e As EventArgs)
        Dim l_Frm As New Form With {.Text = "Batch Resize", .Size = New Size(940, 700), .Icon = Icon}
        Dim l_Batch As New SolmeBexBasicBatch With {.Dock = DockStyle.Fill}
        Dim l_Bar As New ToolStrip
        l_Bar.Items.Add("Add Files to List", Nothing, Sub() l_Batch.AddFilesToBatch())
        l_Bar.Items.Add("Remove Selected Files", Nothing, Sub() l_Batch.RemoveImageFilesFromList())
        l_Bar.Items.Add("Execute", Nothing, Sub() l_Batch.ExecuteBatchScript())
        AddHandler l_Batch.FreeVersionLimitationReached, Sub(l_Max) MsgBox(Replace("The free version you are using supports batch resizing of up to ~ files at a time.", "~", l_Max))
        l_Frm.Controls.Add(l_Batch)
        l_Frm.Controls.Add(l_Bar)
        l_Frm.Show(Me)
        l_Batch.InitControl(SolmeBexBasicBatch.SimpleBatchAction.BatchResize)
    End Sub

    Private Sub MenuLog_Click(sender As Object, e As EventArgs)
        If Glbl_FrmLogViewer Is Nothing OrElse Glbl_FrmLogViewer.IsDisposed Then Glbl_FrmLogViewer = New FrmLogViewer
        Glbl_FrmLogViewer.Show()
    End Sub

    Private Sub MenuHomeScreen_Click(sender As Object, e As EventArgs)
        If Glbl_FrmHomeScreen Is Nothing OrElse Glbl_FrmHomeScreen.IsDisposed Then Glbl_FrmHomeScreen = New FrmHomeScreen
        Glbl_FrmHomeScreen.Show(Me)
    End Sub

    Private Sub SolmeBexActionsManager1_NeedScriptsInitPath(ByRef SctiprsInitPath As String) Handles SolmeBexActionsManager1.NeedScriptsInitPath
        SctiprsInitPath = AppScriptsPath
    End Sub

    Private Sub CtlLayersManage1_CreateNewLayerFromImageFileClicked() Handles CtlLayersManage1.CreateNewLayerFromImageFileClicked
        Dim l_Files() As String = New ClsShellRelateds().FileOpenWithPreview(Glbl_SavePath, False)
        If l_Files IsNot Nothing AndAlso l_Files(0) <> "" Then ActiveCtlPPPImage.CreateNewLayer(l_Files(0))
    End Sub

    Private Sub CtlLayersManage1_CreateFromImageStockClicked() Handles CtlLayersManage1.CreateFromImageStockClicked
        FrmDownloadPXBimage.SearchPXBstock(Me, True)
    End Sub

    Private Sub CtlLayersManage1_CreateNewLayerClicked() Handles CtlLayersManage1.CreateLayerNewEmptyLayerClicked, CtlLayersManage1.CreateNewLayerCustomizedClicked
        ActiveCtlPPPImage.CreateNewLayer(ForeStyle, BackStyle)
    End Sub

    Private Sub CtlLayersManage1_CreateLayerMaskButtonClicked() Handles CtlLayersManage1.CreateLayerMaskButtonClicked
        If ActiveCtlPPPImage IsNot Nothing Then ActiveCtlPPPImage.CreateNewMask()
    End Sub

    Private Sub CtlLayersManage1_DeleteLayerMaskButtonClicked() Handles CtlLayersManage1.DeleteLayerMaskButtonClicked
        If ActiveCtlPPPImage IsNot Nothing Then ActiveCtlPPPImage.SetObjectAlphaMaskRemove()
    End Sub

    Private Sub CtlLayersManage1_EditEffect(ByVal l_Effect As VectorialEffectTypes) Handles CtlLayersManage1.EditEffect
        If ActiveCtlPPPImage IsNot Nothing Then ActiveCtlPPPImage.ApplyVectorialActionViaUserInterface(l_Effect, ForeStyle, BackStyle)
    End Sub

    Private Sub CtlLayersManage1_ObjectCommonPropertiesChanged(ByVal PropertyChange As ClsChangeObjectPropertiesActionCommand.ObjectPropertyType) Handles CtlLayersManage1.ObjectCommonPropertiesChanged
        If ActiveCtlPPPImage Is Nothing Then Exit Sub
        Dim l_Command As New ClsChangeObjectPropertiesActionCommand
        l_Command.SetActionCommand(PropertyChange, Nothing)
        ActiveCtlPPPImage.SetObjectCommonProperties(l_Command)
    End Sub

End Class
