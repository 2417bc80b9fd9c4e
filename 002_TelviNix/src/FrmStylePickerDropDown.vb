''' <summary>
''' Picks a fill style for a Cls2010Styles object, shown either as a modal dialog when no related
''' CtlStylePicker is given, or as a floating drop-down tied to one. EditStyle copies the caller's
''' style into the working style l_InEditStylePointer. Every pick handler (swatches, thumbnails, the
''' colour picker, the screen sampler, the browser, the editor) replaces that working style and
''' calls ApproveStandradStyleEdit. That call either copies it into the caller's object at once or,
''' in dialog mode with closing, sets EditRetResule to StyleWasEdit so EditStyle copies it after
''' ShowDialog returns. The window is hidden rather than closed, so the grids a timer-driven loader
''' fills survive between calls, and Timer1 polls the mouse while visible to handle clicks outside
''' it.
''' </summary>
Public Class FrmStylePickerDropDown

    '####################################################################################
    Public Enum PickerEditMode
        ''' <summary>
        ''' Of these values EditStyle tests only Direct_Edit_ViaStyleType, and only in floating
        ''' mode, where it opens the style editor instead of the main swatch panel.
        ''' AllStylesModesAndTypes and OnlyStylesModes are aliases that carry the same values 0 and
        ''' 1.
        ''' </summary>
        Edit_ViaDropDown = 0
        Direct_Edit_ViaStyleType = 1
        AllStylesModesAndTypes = Edit_ViaDropDown
        OnlyStylesModes = Direct_Edit_ViaStyleType
    End Enum
    '####################################################################################
    '############################################TO AVOID FADDING EFFECTS################
    Private Const CS_DROPSHADOW As Integer = &H20000
    Private Const CP_NOCLOSE_BUTTON As Integer = &H200
    Dim mShowShadow As Boolean
    Dim mBorderColor As Color = Color.DarkGray
    ''' <summary>
    ''' Set to True at the start of a loader, before any cell is built. EditStyle and
    ''' InitDialogStylesPreview arm the loading timer only while it is False, so the timer path
    ''' builds the grids once for each instance, and the grids then stay in place across later
    ''' EditStyle calls.
    ''' </summary>
    Protected FromDefualtsLoaded As Boolean = False
    '#############################################################################

    'Used only for edit configuraitons inside the createing of a new window---------
    Protected l_InEditStylePointer As Cls2010Styles
    '--------------------------------------------------
    Protected EditRetResule As FrmStylePickerDropDown_DialogResult = FrmStylePickerDropDown_DialogResult.EditCanceld


    ''' <summary>
    ''' EditCanceld is 0, the enum's default value, so EditStyle returns EditCanceld whenever it
    ''' leaves its result unassigned, as it does in floating mode.
    ''' </summary>
    Public Enum FrmStylePickerDropDown_DialogResult
        EditCanceld
        StyleWasEdit
    End Enum


    ''' <summary>
    ''' Last folders the style browser reported for each library.
    ''' CtlStyleBrowser1_SelectedPathChanged writes them, EditStyle writes the gradients one again
    ''' after a dialog, and LoadDrowdownItems_OldV372_FromLocal reads them as the folders to list
    ''' .pstl files from.
    ''' </summary>
    Public DialogDefGradientsDir As String
    Public DialogDefPatternsDir As String
    Public DialogDefStylesDir As String


    ''' <summary>
    ''' Last swatch or thumbnail clicked. HighlighControl keeps it here so it can clear that
    ''' control's Selected flag when another control is chosen or when EditStyle starts again.
    ''' </summary>
    Private WithEvents l_SelectedStyleControl As Control

    ''' <summary>
    ''' True while the style editor or the colour picker reports an interaction in progress, such as
    ''' one of their popups. Timer1_Tick ignores pressed buttons outside the window then, so working
    ''' in such a popup neither dismisses the drop-down nor samples a screen colour.
    ''' </summary>
    Private UserCurrentlyIntract As Boolean = False
    ''' <summary>
    ''' Its presence decides the mode: Nothing means modal dialog, anything else the floating
    ''' drop-down. It is told through Toogle_CloseDropDown when the window hides and through
    ''' UpdateDesObjStyle after each applied pick, and its UseControlAsMaskStylePicker flag selects
    ''' the mask categories in the loader and the browse buttons.
    ''' </summary>
    Private l_RelatedStylePickerControl As CtlStylePicker 'Defines the backcolor etc...
    ''' <summary>
    ''' Same reference as the l_Style argument of the current EditStyle call.
    ''' ApproveStandradStyleEdit clones the working style into it, so picks that don't close the
    ''' window change the caller's object right away, in either mode.
    ''' </summary>
    Private l_CallerSrcStyle As Cls2010Styles 'Defines the backcolor etc...
    ''' <summary>
    ''' Source of the object effects handed to the style editor in
    ''' CtlStyleEditor1_StyleRelatedObjctEffectsNeeded; may be Nothing, and then the editor gets
    ''' nothing from it.
    ''' </summary>
    Private l_RelatedStylePPPImageCtl As CtlPPPImager
    ''' <summary>
    ''' Switches the window and group titles to mask wording, and while the grids are being built it
    ''' replaces the sampled and fixed swatch colours with a single grey ramp.
    ''' </summary>
    Private l_EditAsMaskStylePicker As Boolean = False
    ''' <summary>
    ''' Sampler cursor, created on the first switch into sampler mode and reused on every later
    ''' switch.
    ''' </summary>
    Private l_SamplerCursor As Cursor


    ''' <summary>
    ''' The width line adds the border width once more, so the client area becomes as wide as the
    ''' whole form was before: a 300-pixel form with 16 pixels of border becomes 316 wide with a
    ''' 300-pixel client area.
    ''' </summary>
    Public Sub New()

        'Do not remove this call------------------
        InitializeComponent()

        'Important to fit the scale settings on this form-------
        Me.Width = Me.Width + (Me.Width - Me.ClientSize.Width)
        ' Height is fixed so that the client area is 335 pixels whatever the border size; borders
        ' taking 39 pixels vertically give an outer height of 374.
        Me.Height = 335 + (Me.Height - Me.ClientSize.Height) '335
    End Sub

    ''' <summary>
    ''' Leaves the window with no page showing; callers then show PanelMain, the editor group or the
    ''' colour picker group. CtlColorPicker1 is made visible inside its hidden group so it appears
    ''' as soon as GBoxColorPicker is shown. EditStyle and every hide call this.
    ''' </summary>
    Public Function HidePanels()
        '=========================================
        Me.PanelMain.Visible = False
        Me.GBoxStyleBrowser.Visible = False
        Me.GBoxColorPicker.Visible = False
        Me.GBboxStyleEditor.Visible = False
        '=========================================
        Me.CtlColorPicker1.Visible = True
        '=========================================
    End Function

    ''' <summary>
    ''' Resets selection, the interaction flag, the pages and the result, records the caller's
    ''' objects and copies l_Style into the working style. Without RelatedStylePickerControl it
    ''' blocks in ShowDialog until the window hides, then copies the working style back into l_Style
    ''' only for StyleWasEdit. With one it shows the floating window and returns at once, so picks
    ''' reach the caller only through ApproveStandradStyleEdit.
    ''' </summary>
    Public Function EditStyle(ByRef l_Style As Cls2010Styles, Optional l_EditMode As PickerEditMode = PickerEditMode.Edit_ViaDropDown, Optional ByRef DialogOwnerForm As Form = Nothing, Optional ByRef RelatedStylePickerControl As CtlStylePicker = Nothing,
                               Optional ByRef RelatedStylePPPImageCtl As CtlPPPImager = Nothing, Optional EditAsMaskStylePicker As Boolean = False, Optional OpenColorPickerDirectly As Boolean = False) As FrmStylePickerDropDown_DialogResult


        ' The grids persist between calls, so the swatch or thumbnail highlighted during the
        ' previous use is cleared first.
        HighlighControl(Nothing)
        l_SelectedStyleControl = Nothing
        UserCurrentlyIntract = False

        HidePanels()
        ' Starts each call as cancelled; only the dialog branch of ApproveStandradStyleEdit sets
        ' StyleWasEdit, and an outside click in Timer1_Tick sets it back to cancelled.
        EditRetResule = FrmStylePickerDropDown_DialogResult.EditCanceld
        l_CallerSrcStyle = l_Style '------------The object that we will set in case there is a change--------------
        l_RelatedStylePickerControl = RelatedStylePickerControl
        l_RelatedStylePPPImageCtl = RelatedStylePPPImageCtl
        l_EditAsMaskStylePicker = EditAsMaskStylePicker

        ' Only the titles depend on this flag here. The grey mask swatches are chosen when the
        ' grids are built, which happens once, so the flag's value when the loading timer fires
        ' decides the swatches for every later call.
        If l_EditAsMaskStylePicker Then

            Me.Text = "Mask Style Picker"

            GroupBox1.Text = "Solid Mask"
            GroupBox2.Text = "Gradual Mask"
            GroupBox3.Text = "Patterned Mask"
            GroupBox4.Text = "Style Based Mask"

        Else

            Me.Text = "Style Picker"

            GroupBox1.Text = "Solid Colors"
            GroupBox2.Text = "Gradients"
            GroupBox3.Text = "Patterns"
            ' A doubled ampersand shows as one literal ampersand, because a single one in a group
            ' box title marks a keyboard mnemonic.
            GroupBox4.Text = "Styles && Effects"


        End If

        '------------Make in-edit style as trialw---------
        l_Style.CloneStyleTo(l_InEditStylePointer)
        ' With an owner form the loading timer is armed before the window is shown, so in dialog
        ' mode the grids fill while the modal loop runs. Without an owner, InitDialogStylesPreview
        ' at the end of this call arms it instead, which in dialog mode is after the dialog has
        ' closed.
        If DialogOwnerForm IsNot Nothing Then
            If FromDefualtsLoaded = False Then
                Me.TimerLoadDefualts.Enabled = True
            End If
        End If
        '-----------------------------------------------------
        ChkColorPicker.Checked = False
        ' Unchecking the sampler just above raises CheckedChanged only when it was checked, which
        ' then also restores the 50 ms poll and clears the global sampler flag; the arrow cursor
        ' is set here in either case.
        Me.Cursor = Cursors.Arrow
        Me.CtlStyleBrowser1.TSBtnOpenStyle.Visible = False

        ' Normal mouse poll rate for Timer1; Toggle_Screen_ColorSampler lowers it to 1 ms while
        ' the screen sampler is on and restores 50 afterwards.
        Timer1.Interval = 50

        If RelatedStylePickerControl Is Nothing Then

            '==================SHOW IN DIALOG MODE================================
            If OpenColorPickerDirectly Then PickColorFromPosCutsomDialog()
            ' The colour picker page, when requested, was opened above because ShowDialog does not
            ' return until the window hides, so nothing after it can change the page for this
            ' showing.
            If DialogOwnerForm Is Nothing Then
                Me.ShowDialog()
            Else
                Me.ShowDialog(DialogOwnerForm)
            End If
            '=========================================================================

        Else
            'INLINE FLOATING windows MODE--------------------------------------------
            If Me.Visible = False Then
                ' Under Mono a form that leaves its owner (another owner, or the owner disposed)
                ' has its window moved under Mono's hidden foster window, where it is never seen
                ' again, so a new owner gets a new window; and ShowDialog disables every form that
                ' has a window, hidden ones too, so the drop-down is enabled again.
                If Me.IsHandleCreated AndAlso Me.Owner IsNot DialogOwnerForm Then Me.DestroyHandle()
                Me.Enabled = True
                ' Reached only when the window is hidden; a call made while it is already visible
                ' just updates the stored objects, titles and working style and shows nothing
                ' again.
                If DialogOwnerForm Is Nothing Then
                    Me.Show()
                Else
                    Me.Show(DialogOwnerForm)
                End If
                ' Direct edit opens the style editor on the working style just copied from
                ' l_Style; any other mode shows the main swatch panel.
                If l_EditMode = PickerEditMode.Direct_Edit_ViaStyleType Then
                    'Input StylePicker options--------------------------
                    Dim l_LocalStylePickType_NewStyle As MdlPosStyler.PosStyleType
                    l_LocalStylePickType_NewStyle = l_Style.PosStyleType_SelectedStyle
                    '-------------------------------------------------
                    Call EditCurrentSytle()
                Else
                    Me.PanelMain.Visible = True
                End If
            End If
            '--------------------------------------------------------------------------
        End If

        '############STANDRAD DIALOG CLOSING EVENT##############
        '#####################################################
        If RelatedStylePickerControl Is Nothing Then
            ' Runs after ShowDialog has returned. The working style is copied back only for
            ' StyleWasEdit and then dropped, so the next call starts again from the caller's
            ' style.
            If EditRetResule = FrmStylePickerDropDown_DialogResult.StyleWasEdit Then
                l_InEditStylePointer.CloneStyleTo(l_Style)
            End If
            l_InEditStylePointer = Nothing
            ' BrowseLibraryType is not reset when the window hides, so the gradients folder is
            ' stored whenever the browser was last opened on gradients and not left through its
            ' back button.
            If BrowseLibraryType = DialogBrowseStylesLibType.BrowseGradients Then Me.DialogDefGradientsDir = Me.CtlStyleBrowser1.CurrentPath
            EditStyle = EditRetResule
        End If

        '#####################################################
        '----------------------------------
        If OpenColorPickerDirectly AndAlso RelatedStylePickerControl IsNot Nothing Then
            ' In dialog mode the picker was opened before ShowDialog; in floating mode this
            ' runs while the window is shown.
            PickColorFromPosCutsomDialog()
        End If
        '-----------------------------------------

        'Important for the designer---------------
        Call InitDialogStylesPreview(DialogOwnerForm)


    End Function

    ''' <summary>
    ''' Arms the loading timer only when there is no owner form, complementing the owner case in
    ''' EditStyle. The timer's tick, not this call, builds the grids, so the work runs from the
    ''' message loop once control gets back to it.
    ''' </summary>
    Public Sub InitDialogStylesPreview(Optional ByRef DialogOwnerForm As Form = Nothing)
        If DialogOwnerForm Is Nothing Then
            If FromDefualtsLoaded = False Then
                Me.TimerLoadDefualts.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Disables itself before loading so one arming runs the loader once; the DoEvents calls inside
    ''' the loader would otherwise let further ticks start it again while it is still running.
    ''' </summary>
    Private Sub TimerLoadDefualts_Tick(sender As Object, e As EventArgs) Handles TimerLoadDefualts.Tick
        Me.TimerLoadDefualts.Enabled = False
        Call LoadDrowdownItems_FromPPPCloud_FastPreview()
    End Sub

    ''' <summary>
    ''' Fills the four grids: TblSolidColors with ClsPosPictureBox swatches, then TblGradients,
    ''' TblPatterns and TblStyles with SolmeBexThubmView thumbnails of the first items of one server
    ''' category each. Each thumbnail's Tag receives the item's absolute URL, which
    ''' StylePreview_Click later uses to fetch the style data, so a thumbnail whose preview failed
    ''' gets no Tag and no style.
    ''' </summary>
    Private Sub LoadDrowdownItems_FromPPPCloud_FastPreview()

        Dim i As Integer
        Dim j As Integer

        ' Set before any work, so EditStyle or InitDialogStylesPreview running during the DoEvents
        ' calls below cannot arm the timer for a second build.
        FromDefualtsLoaded = True
        'Here we build the color picker and the gradients------------------
        Dim Des_Bmp As Bitmap
        '-------------------------------------------------------
        Des_Bmp = CType(PicColorTbl1.Image, System.Drawing.Bitmap)
        '---------------------------------------------------------
        Dim l_PosPictureBox As ClsPosPictureBox

        Dim SamplePoint As Point
        Dim l_SampleColor As Color

        Dim l_Xspace2 As Integer
        Dim l_Yspace2 As Integer

        ' The division yields a Double that is rounded when stored in the Integer: a
        ' 205-pixel-wide picture over 20 columns gives 10.25, stored as 10.
        l_Xspace2 = PicColorTbl1.Width / TblSolidColors.ColumnCount
        l_Yspace2 = PicColorTbl1.Height / TblSolidColors.RowCount

        Dim l_GSSPos As Double = 0

        ' Columns outer and rows inner, so cells are visited down each column; in mask mode the
        ' grey ramp therefore runs top to bottom, then left to right.
        For j = 1 To TblSolidColors.ColumnCount
            For i = 1 To TblSolidColors.RowCount

                ' From column 21 on, only the first two rows get a swatch and the rest of those
                ' cells stay empty; columns 1 to 20 are filled in every row.
                If j < 21 OrElse i < 3 Then

                    '================================================================
                    l_PosPictureBox = New ClsPosPictureBox
                    '===================================================
                    '========================================================
                    SamplePoint.X = j * l_Xspace2 - l_Xspace2 / 2
                    SamplePoint.Y = i * l_Yspace2 - l_Yspace2 / 2
                    '=============================================================

                    If l_EditAsMaskStylePicker Then
                        '===========================
                        Dim l_GSSColor As Integer
                        '=========================
                        l_GSSColor = LimitValue(l_GSSPos, 0, 255)
                        ' Each swatch is 2.89 grey levels lighter than the one before it, bounded
                        ' by LimitValue with 0 and 255: the first is black, and the tenth is taken
                        ' from position 9 * 2.89 = 26.01.
                        l_PosPictureBox.BackColor = Color.FromArgb(255, l_GSSColor, l_GSSColor, l_GSSColor)
                        l_GSSPos = l_GSSPos + 2.89 '  <---- gray scale step------ {(0:0:0)>255*2.89=255--(255:255:255)} = 88 color shades----

                    ElseIf i = 4 Then


                        Dim l_Index As Integer = j

                        ' Row 4 holds a fixed palette chosen by column instead of sampled colours;
                        ' the column test above lets only columns 1 to 20 reach it, and each of
                        ' them has a Case.
                        Select Case l_Index
                            Case 1
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 255, 255)
                            Case 2 To 7
                                Dim l_GSSColor As Integer
                                ' Greys darken by 35 per column: column 2 gives 255 - 70 = 185 and
                                ' column 7 gives 255 - 245 = 10.
                                l_GSSColor = 255 - j * 35
                                l_PosPictureBox.BackColor = Color.FromArgb(255, l_GSSColor, l_GSSColor, l_GSSColor)
                            Case 8
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 0, 0)
                            Case 9
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 255, 0)
                            Case 10
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 255, 128)
                            Case 11
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 168, 24)
                            Case 12
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 0, 0)
                            Case 13
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 128, 255)
                            Case 14
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 0, 255)
                            Case 15
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 255, 0)
                            Case 16
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 255, 255)
                            Case 17
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 255, 128)
                            Case 18
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 0, 255)
                            Case 19
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 128, 255)
                            Case 20
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 255, 255)
                        End Select

                    Else
                        ' Every other row takes the palette image's colour at the cell centre.
                        l_PosPictureBox.BackColor = Des_Bmp.GetPixel(SamplePoint.X, SamplePoint.Y)
                    End If

                    '==============================================================================
                    '===========================================================================
                    l_PosPictureBox.Margin = New Padding(1)
                    l_PosPictureBox.Dock = DockStyle.Fill
                    ' All swatches share these two handlers, which read the colour back from the
                    ' sender's BackColor, so that colour is the only data a swatch carries.
                    AddHandler l_PosPictureBox.Click, AddressOf PicColorSpace_Click
                    AddHandler l_PosPictureBox.DoubleClick, AddressOf PicColorSpace_DblClick
                    ' TableLayoutPanel.Controls.Add takes the column before the row, hence j - 1
                    ' first; both counters are 1-based.
                    Me.TblSolidColors.Controls.Add(l_PosPictureBox, j - 1, i - 1)
                    '================================================
                    l_PosPictureBox = Nothing
                    '===============================================
                End If


            Next
        Next

        '=================================LOAD GRADIENTS=======================================

        Dim l_NewFiles As New List(Of PPPWebTypesMisc.PPPWebItem)

        l_NewFiles.Clear()
        ' Mask or normal categories follow the related picker control's
        ' UseControlAsMaskStylePicker, not l_EditAsMaskStylePicker. Without a related control
        ' the normal categories load.
        If l_RelatedStylePickerControl IsNot Nothing AndAlso l_RelatedStylePickerControl.UseControlAsMaskStylePicker Then
            '--------------------------
            l_NewFiles = PPPWebTypesMisc.GetPPPSubCategoriesItemsList(PPPWebTypesMisc.PPPWebMainItemConst.Categor_GradientMasks, Glbl_ProductRootURL, "Gradient Masks")
            '----------------------------
        Else
            l_NewFiles = PPPWebTypesMisc.GetPPPSubCategoriesItemsList(PPPWebTypesMisc.PPPWebMainItemConst.Categor_Gradients, Glbl_ProductRootURL, "Linear")
            '----------------------------
        End If

        ' Index into l_NewFiles, advanced once per grid cell whether or not the cell's preview
        ' succeeded.
        Dim l_WebItemIndex As Integer = 0


        Dim l_ListSet As String
        Dim l_WebItemPreURL As String


        ' Rows outer and columns inner here, so list items fill the grid row by row. The last cell
        ' of the last row is skipped: a 3 by 5 grid holds 14 thumbnails, taking items 0 to 13.
        For i = 1 To TblGradients.RowCount
            For j = 1 To TblGradients.ColumnCount
                If Not (i = TblGradients.RowCount And j > TblGradients.ColumnCount - 1) Then
                    '==========================================================================

                    If l_WebItemIndex < l_NewFiles.Count Then
                        ' Once the list runs out, the indexing inside the Try below throws before
                        ' the Tag is set, so the remaining holders get neither a preview nor a
                        ' Tag.
                        l_WebItemPreURL = PPPWebTypesMisc.GetPPPWebItemAbsuloteURL(l_NewFiles(l_WebItemIndex).PPPWebItemFileRelativeServerPath, MdlMain.PPPCloudRootPath(""))
                    End If
                    Dim l_StyleHolder As New SolmeBexThubmView
                    l_StyleHolder.Margin = New Padding(1)
                    ' Treats the row and column style values as percentages of the table size plus
                    ' one pixel, so 20 on a 300-pixel table gives 61; Dock Fill then sizes the
                    ' holder to its cell once it has been added.
                    l_StyleHolder.Width = (TblGradients.ColumnStyles(j - 1).Width / 100 * TblGradients.Width) + 1
                    l_StyleHolder.Height = (TblGradients.RowStyles(i - 1).Height / 100 * TblGradients.Height) + 1
                    l_StyleHolder.Dock = DockStyle.Fill
                    AddHandler l_StyleHolder.Click, AddressOf StylePreview_Click
                    AddHandler l_StyleHolder.DoubleClick, AddressOf StylePreview_DblClick
                    Me.TblGradients.Controls.Add(l_StyleHolder, j - 1, i - 1)

                    Try
                        ' Any error from the preview or the list index is swallowed and leaves the
                        ' holder blank. The Tag is written only after the preview succeeded, and
                        ' StylePreview_Click reads it.
                        l_StyleHolder.PreviewPPPWebItem(l_NewFiles(l_WebItemIndex), Nothing, True, MdlMain.PPPCloudRootPath(""))

                        l_StyleHolder.Tag = l_WebItemPreURL

                    Catch ex As Exception
                    End Try
                    l_StyleHolder = Nothing
                    l_WebItemIndex = l_WebItemIndex + 1
                    '===============================================
                    Me.Refresh()
                    ' Paints each thumbnail as it arrives and keeps the window responsive during
                    ' the network loads; it also lets clicks and timer ticks run in the middle of
                    ' this loop.
                    System.Windows.Forms.Application.DoEvents()
                    '=============================================
                End If
            Next
        Next


        '=================================LOAD PATTERNS=======================================
        l_NewFiles.Clear()
        ' Same scheme as the gradients grid, with the pattern categories and its own item index
        ' and URL.
        If l_RelatedStylePickerControl IsNot Nothing AndAlso l_RelatedStylePickerControl.UseControlAsMaskStylePicker Then
            '--------------------------
            l_NewFiles = PPPWebTypesMisc.GetPPPSubCategoriesItemsList(PPPWebTypesMisc.PPPWebMainItemConst.Categor_GradientMasks, Glbl_ProductRootURL, "Pattern Masks")
            '----------------------------
        Else
            l_NewFiles = PPPWebTypesMisc.GetPPPSubCategoriesItemsList(PPPWebTypesMisc.PPPWebMainItemConst.Categor_Patterns, Glbl_ProductRootURL, "Image Based")
            '----------------------------
        End If

        Dim l_WebPatternItemIndex As Integer = 0
        Dim l_WebPatternItemPreURL As String


        ' Row by row again, with the last cell of the last row left empty, as in the gradients
        ' grid.
        For i = 1 To TblPatterns.RowCount
            For j = 1 To TblPatterns.ColumnCount
                If Not (i = TblPatterns.RowCount And j > TblPatterns.ColumnCount - 1) Then
                    '==========================================================================
                    If l_WebPatternItemIndex < l_NewFiles.Count Then
                        l_WebPatternItemPreURL = PPPWebTypesMisc.GetPPPWebItemAbsuloteURL(l_NewFiles(l_WebPatternItemIndex).PPPWebItemFileRelativeServerPath, MdlMain.PPPCloudRootPath(""))
                    End If
                    Dim l_StyleHolder As New SolmeBexThubmView
                    l_StyleHolder.Margin = New Padding(1)
                    l_StyleHolder.Width = (TblPatterns.ColumnStyles(j - 1).Width / 100 * TblPatterns.Width) + 1
                    l_StyleHolder.Height = (TblPatterns.RowStyles(i - 1).Height / 100 * TblPatterns.Height) + 1
                    l_StyleHolder.Dock = DockStyle.Fill
                    AddHandler l_StyleHolder.Click, AddressOf StylePreview_Click
                    AddHandler l_StyleHolder.DoubleClick, AddressOf StylePreview_DblClick
                    Me.TblPatterns.Controls.Add(l_StyleHolder, j - 1, i - 1)
                    Try
                        l_StyleHolder.PreviewPPPWebItem(l_NewFiles(l_WebPatternItemIndex), Nothing, True, MdlMain.PPPCloudRootPath(""))
                        l_StyleHolder.Tag = l_WebPatternItemPreURL

                    Catch ex As Exception
                    End Try
                    l_StyleHolder = Nothing
                    l_WebPatternItemIndex = l_WebPatternItemIndex + 1
                    '===============================================
                    Me.Refresh()
                    System.Windows.Forms.Application.DoEvents()
                    '=============================================
                End If
            Next
        Next


        '=================================LOAD STYLES=======================================
        l_NewFiles.Clear()
        ' Same scheme once more for the styles grid; in mask mode it takes the misc masks
        ' subcategory of the gradient mask category.
        If l_RelatedStylePickerControl IsNot Nothing AndAlso l_RelatedStylePickerControl.UseControlAsMaskStylePicker Then
            '--------------------------
            l_NewFiles = PPPWebTypesMisc.GetPPPSubCategoriesItemsList(PPPWebTypesMisc.PPPWebMainItemConst.Categor_GradientMasks, Glbl_ProductRootURL, "Misc Masks")
            '----------------------------
        Else
            l_NewFiles = PPPWebTypesMisc.GetPPPSubCategoriesItemsList(PPPWebTypesMisc.PPPWebMainItemConst.Categor_Styles, Glbl_ProductRootURL, "Misc")
            '----------------------------
        End If

        Dim l_WebStyleItemIndex As Integer = 0
        Dim l_WebStyleItemPreURL As String

        ' The styles grid follows the gradients grid cell for cell: same skipped last cell, same
        ' swallowed errors, and a Tag only on success.
        For i = 1 To TblStyles.RowCount
            For j = 1 To TblStyles.ColumnCount
                If Not (i = TblStyles.RowCount And j > TblStyles.ColumnCount - 1) Then
                    '==========================================================================
                    If l_WebStyleItemIndex < l_NewFiles.Count Then
                        l_WebStyleItemPreURL = PPPWebTypesMisc.GetPPPWebItemAbsuloteURL(l_NewFiles(l_WebStyleItemIndex).PPPWebItemFileRelativeServerPath, MdlMain.PPPCloudRootPath(""))
                    End If
                    Dim l_StyleHolder As New SolmeBexThubmView
                    l_StyleHolder.Margin = New Padding(1)
                    l_StyleHolder.Width = (TblStyles.ColumnStyles(j - 1).Width / 100 * TblStyles.Width) + 1
                    l_StyleHolder.Height = (TblStyles.RowStyles(i - 1).Height / 100 * TblStyles.Height) + 1
                    l_StyleHolder.Dock = DockStyle.Fill
                    AddHandler l_StyleHolder.Click, AddressOf StylePreview_Click
                    AddHandler l_StyleHolder.DoubleClick, AddressOf StylePreview_DblClick
                    Me.TblStyles.Controls.Add(l_StyleHolder, j - 1, i - 1)

                    Try
                        l_StyleHolder.PreviewPPPWebItem(l_NewFiles(l_WebStyleItemIndex), Nothing, True, MdlMain.PPPCloudRootPath(""))
                        l_StyleHolder.Tag = l_WebStyleItemPreURL

                    Catch ex As Exception
                    End Try
                    l_StyleHolder = Nothing
                    l_WebStyleItemIndex = l_WebStyleItemIndex + 1
                    '===============================================
                    Me.Refresh()
                    System.Windows.Forms.Application.DoEvents()
                    '=============================================
                End If
            Next
        Next



    End Sub

    ''' <summary>
    ''' Builds the same swatch grid as the fast-preview loader, then fills the thumbnail grids with
    ''' CtlStyleHolder controls whose style is parsed from each item's resource info string while
    ''' loading. The categories here never switch to mask lists. Clicks go to StylePrevHolder_Click,
    ''' which copies the holder's own style instead of fetching by URL.
    ''' </summary>
    Private Sub LoadDrowdownItems_FromPPPCloud()

        Dim i As Integer
        Dim j As Integer

        ' Set before any work, as in the fast-preview loader, so the loading timer is not armed
        ' again during DoEvents.
        FromDefualtsLoaded = True
        'Here we build the color picker and the gradients------------------
        Dim Des_Bmp As Bitmap
        '-------------------------------------------------------
        Des_Bmp = CType(PicColorTbl1.Image, System.Drawing.Bitmap)
        '---------------------------------------------------------
        Dim l_PosPictureBox As ClsPosPictureBox

        Dim SamplePoint As Point
        Dim l_SampleColor As Color

        Dim l_Xspace2 As Integer
        Dim l_Yspace2 As Integer

        l_Xspace2 = PicColorTbl1.Width / TblSolidColors.ColumnCount
        l_Yspace2 = PicColorTbl1.Height / TblSolidColors.RowCount

        Dim l_GSSPos As Double = 0

        For j = 1 To TblSolidColors.ColumnCount
            For i = 1 To TblSolidColors.RowCount

                If j < 21 OrElse i < 3 Then

                    '================================================================
                    l_PosPictureBox = New ClsPosPictureBox
                    '===================================================
                    '========================================================
                    SamplePoint.X = j * l_Xspace2 - l_Xspace2 / 2
                    SamplePoint.Y = i * l_Yspace2 - l_Yspace2 / 2
                    '=============================================================

                    If l_EditAsMaskStylePicker Then
                        '===========================
                        Dim l_GSSColor As Integer
                        '=========================
                        l_GSSColor = LimitValue(l_GSSPos, 0, 255)
                        l_PosPictureBox.BackColor = Color.FromArgb(255, l_GSSColor, l_GSSColor, l_GSSColor)
                        l_GSSPos = l_GSSPos + 2.89 '  <---- gray scale step------ {(0:0:0)>255*2.89=255--(255:255:255)} = 88 color shades----

                    ElseIf i = 4 Then


                        Dim l_Index As Integer = j

                        Select Case l_Index
                            Case 1
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 255, 255)
                            Case 2 To 7
                                Dim l_GSSColor As Integer
                                l_GSSColor = 255 - j * 35
                                l_PosPictureBox.BackColor = Color.FromArgb(255, l_GSSColor, l_GSSColor, l_GSSColor)
                            Case 8
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 0, 0)
                            Case 9
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 255, 0)
                            Case 10
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 255, 128)
                            Case 11
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 168, 24)
                            Case 12
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 0, 0)
                            Case 13
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 128, 255)
                            Case 14
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 0, 255)
                            Case 15
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 255, 0)
                            Case 16
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 255, 255)
                            Case 17
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 255, 128)
                            Case 18
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 0, 255)
                            Case 19
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 128, 255)
                            Case 20
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 255, 255)
                        End Select

                    Else
                        l_PosPictureBox.BackColor = Des_Bmp.GetPixel(SamplePoint.X, SamplePoint.Y)
                    End If

                    '==============================================================================
                    '===========================================================================
                    l_PosPictureBox.Margin = New Padding(1)
                    l_PosPictureBox.Dock = DockStyle.Fill
                    AddHandler l_PosPictureBox.Click, AddressOf PicColorSpace_Click
                    AddHandler l_PosPictureBox.DoubleClick, AddressOf PicColorSpace_DblClick
                    Me.TblSolidColors.Controls.Add(l_PosPictureBox, j - 1, i - 1)
                    '================================================
                    l_PosPictureBox = Nothing
                    '===============================================
                End If


            Next
        Next

        '=================================LOAD GRADIENTS=======================================

        Dim l_NewFiles As New List(Of PPPWebTypesMisc.PPPWebItem)

        l_NewFiles.Clear()
        ' Always the normal gradient category, whatever the related picker's mask setting.
        l_NewFiles = PPPWebTypesMisc.GetPPPSubCategoriesItemsList(PPPWebTypesMisc.PPPWebMainItemConst.Categor_Gradients, Glbl_ProductRootURL, "Linear")


        Dim l_WebItemIndex As Integer = 0


        Dim l_ListSet As String
        Dim l_WebItemPreURL As String


        For i = 1 To TblGradients.RowCount
            For j = 1 To TblGradients.ColumnCount
                If Not (i = TblGradients.RowCount And j > TblGradients.ColumnCount - 1) Then
                    '==========================================================================

                    If l_WebItemIndex < l_NewFiles.Count Then
                        ' The base address is the product root followed by a fixed server path,
                        ' not the cloud root path the fast-preview loader uses.
                        l_WebItemPreURL = PPPWebTypesMisc.GetPPPWebItemAbsuloteURL(l_NewFiles(l_WebItemIndex).PPPWebItemFileRelativeServerPath, MdlMain.Glbl_ProductRootURL & "/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/PPP3WebRelateds/PPPWebTypes/PPPWebTypesData/")
                    End If
                    Dim l_StyleHolder As New CtlStyleHolder
                    l_StyleHolder.Margin = New Padding(1)
                    l_StyleHolder.Width = (TblGradients.ColumnStyles(j - 1).Width / 100 * TblGradients.Width) + 1
                    l_StyleHolder.Height = (TblGradients.RowStyles(i - 1).Height / 100 * TblGradients.Height) + 1
                    l_StyleHolder.Dock = DockStyle.Fill
                    AddHandler l_StyleHolder.Click, AddressOf StylePrevHolder_Click
                    AddHandler l_StyleHolder.DoubleClick, AddressOf StylePrevHolder_DblClick
                    Me.TblGradients.Controls.Add(l_StyleHolder, j - 1, i - 1)

                    Try
                        ' Fetches each item's style data during loading, so each filled cell costs
                        ' one request here; failures are swallowed and leave the holder as it was
                        ' created.
                        l_StyleHolder.SetControlStyleFromString(PPPWebTypesMisc.GetPPPWebItemResorceInfoString(l_WebItemPreURL, MdlMain.Glbl_ProductRootURL))
                    Catch ex As Exception
                    End Try
                    l_StyleHolder = Nothing
                    l_WebItemIndex = l_WebItemIndex + 1
                    '===============================================
                    Me.Refresh()
                    ' Paints each holder as it loads and lets pending messages, including clicks,
                    ' run during the loop.
                    System.Windows.Forms.Application.DoEvents()
                    '=============================================
                End If
            Next
        Next


        '=================================LOAD PATTERNS=======================================
        l_NewFiles.Clear()
        ' Always the normal pattern category, whatever the related picker's mask setting.
        l_NewFiles = PPPWebTypesMisc.GetPPPSubCategoriesItemsList(PPPWebTypesMisc.PPPWebMainItemConst.Categor_Patterns, Glbl_ProductRootURL, "Image Based")


        Dim l_WebPatternItemIndex As Integer = 0
        Dim l_WebPatternItemPreURL As String


        For i = 1 To TblPatterns.RowCount
            For j = 1 To TblPatterns.ColumnCount
                If Not (i = TblPatterns.RowCount And j > TblPatterns.ColumnCount - 1) Then
                    '==========================================================================
                    If l_WebPatternItemIndex < l_NewFiles.Count Then
                        l_WebPatternItemPreURL = PPPWebTypesMisc.GetPPPWebItemAbsuloteURL(l_NewFiles(l_WebPatternItemIndex).PPPWebItemFileRelativeServerPath, MdlMain.Glbl_ProductRootURL & "/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/PPP3WebRelateds/PPPWebTypes/PPPWebTypesData/")
                    End If
                    Dim l_StyleHolder As New CtlStyleHolder
                    l_StyleHolder.Margin = New Padding(1)
                    l_StyleHolder.Width = (TblPatterns.ColumnStyles(j - 1).Width / 100 * TblPatterns.Width) + 1
                    l_StyleHolder.Height = (TblPatterns.RowStyles(i - 1).Height / 100 * TblPatterns.Height) + 1
                    l_StyleHolder.Dock = DockStyle.Fill
                    AddHandler l_StyleHolder.Click, AddressOf StylePrevHolder_Click
                    AddHandler l_StyleHolder.DoubleClick, AddressOf StylePrevHolder_DblClick
                    Me.TblPatterns.Controls.Add(l_StyleHolder, j - 1, i - 1)
                    Try
                        l_StyleHolder.SetControlStyleFromString(PPPWebTypesMisc.GetPPPWebItemResorceInfoString(l_WebPatternItemPreURL, MdlMain.Glbl_ProductRootURL))
                    Catch ex As Exception
                    End Try
                    l_StyleHolder = Nothing
                    l_WebPatternItemIndex = l_WebPatternItemIndex + 1
                    '===============================================
                    Me.Refresh()
                    System.Windows.Forms.Application.DoEvents()
                    '=============================================
                End If
            Next
        Next


        '=================================LOAD STYLES=======================================
        l_NewFiles.Clear()
        ' Always the normal style category, whatever the related picker's mask setting.
        l_NewFiles = PPPWebTypesMisc.GetPPPSubCategoriesItemsList(PPPWebTypesMisc.PPPWebMainItemConst.Categor_Styles, Glbl_ProductRootURL, "Misc")

        Dim l_WebStyleItemIndex As Integer = 0
        Dim l_WebStyleItemPreURL As String

        For i = 1 To TblStyles.RowCount
            For j = 1 To TblStyles.ColumnCount
                If Not (i = TblStyles.RowCount And j > TblStyles.ColumnCount - 1) Then
                    '==========================================================================
                    If l_WebStyleItemIndex < l_NewFiles.Count Then
                        l_WebStyleItemPreURL = PPPWebTypesMisc.GetPPPWebItemAbsuloteURL(l_NewFiles(l_WebStyleItemIndex).PPPWebItemFileRelativeServerPath, MdlMain.Glbl_ProductRootURL & "/PhotoPosPro_FreePhotoEditor_v3/cgi-bin/PPP3WebRelateds/PPPWebTypes/PPPWebTypesData/")
                    End If
                    Dim l_StyleHolder As New CtlStyleHolder
                    l_StyleHolder.Margin = New Padding(1)
                    l_StyleHolder.Width = (TblStyles.ColumnStyles(j - 1).Width / 100 * TblStyles.Width) + 1
                    l_StyleHolder.Height = (TblStyles.RowStyles(i - 1).Height / 100 * TblStyles.Height) + 1
                    l_StyleHolder.Dock = DockStyle.Fill
                    AddHandler l_StyleHolder.Click, AddressOf StylePrevHolder_Click
                    AddHandler l_StyleHolder.DoubleClick, AddressOf StylePrevHolder_DblClick
                    Me.TblStyles.Controls.Add(l_StyleHolder, j - 1, i - 1)

                    Try
                        l_StyleHolder.SetControlStyleFromString(PPPWebTypesMisc.GetPPPWebItemResorceInfoString(l_WebStyleItemPreURL, MdlMain.Glbl_ProductRootURL))
                    Catch ex As Exception
                    End Try
                    l_StyleHolder = Nothing
                    l_WebStyleItemIndex = l_WebStyleItemIndex + 1
                    '===============================================
                    Me.Refresh()
                    System.Windows.Forms.Application.DoEvents()
                    '=============================================
                End If
            Next
        Next


    End Sub

    ''' <summary>
    ''' Builds the same swatch grid, then fills the thumbnail grids from .pstl files in
    ''' DialogDefGradientsDir, DialogDefPatternsDir and DialogDefStylesDir, listed through
    ''' FileListBox1. Its holders use StylePrevHolder_Click like the other CtlStyleHolder loader.
    ''' </summary>
    Private Sub LoadDrowdownItems_OldV372_FromLocal()

        Dim i As Integer
        Dim j As Integer

        FromDefualtsLoaded = True
        'Here we build the color picker and the gradients------------------
        Dim Des_Bmp As Bitmap
        '-------------------------------------------------------
        Des_Bmp = CType(PicColorTbl1.Image, System.Drawing.Bitmap)
        '---------------------------------------------------------
        Dim l_PosPictureBox As ClsPosPictureBox

        Dim SamplePoint As Point
        Dim l_SampleColor As Color

        ' Double spacing keeps fractions: 205 pixels over 20 columns stays 10.25, so column 3's
        ' centre is 30.75 - 5.125 = 25.625, rounded to 26 when stored in the Point.
        Dim l_Xspace2 As Double
        Dim l_Yspace2 As Double

        l_Xspace2 = PicColorTbl1.Width / TblSolidColors.ColumnCount
        l_Yspace2 = PicColorTbl1.Height / TblSolidColors.RowCount

        Dim l_GSSPos As Double = 0

        For j = 1 To TblSolidColors.ColumnCount
            For i = 1 To TblSolidColors.RowCount

                If j < 21 OrElse i < 3 Then

                    '================================================================
                    l_PosPictureBox = New ClsPosPictureBox
                    '===================================================
                    '========================================================
                    SamplePoint.X = j * l_Xspace2 - l_Xspace2 / 2
                    SamplePoint.Y = i * l_Yspace2 - l_Yspace2 / 2
                    '=============================================================

                    If l_EditAsMaskStylePicker Then
                        '===========================
                        Dim l_GSSColor As Integer
                        '=========================
                        l_GSSColor = LimitValue(l_GSSPos, 0, 255)
                        l_PosPictureBox.BackColor = Color.FromArgb(255, l_GSSColor, l_GSSColor, l_GSSColor)
                        l_GSSPos = l_GSSPos + 2.89 '  <---- gray scale step------ {(0:0:0)>255*2.89=255--(255:255:255)} = 88 color shades----

                    ElseIf i = 4 Then


                        Dim l_Index As Integer = j

                        Select Case l_Index
                            Case 1
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 255, 255)
                            Case 2 To 7
                                Dim l_GSSColor As Integer
                                l_GSSColor = 255 - j * 35
                                l_PosPictureBox.BackColor = Color.FromArgb(255, l_GSSColor, l_GSSColor, l_GSSColor)
                            Case 8
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 0, 0)
                            Case 9
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 255, 0)
                            Case 10
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 255, 128)
                            Case 11
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 168, 24)
                            Case 12
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 0, 0)
                            Case 13
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 128, 255)
                            Case 14
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 255, 0, 255)
                            Case 15
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 255, 0)
                            Case 16
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 255, 255)
                            Case 17
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 255, 128)
                            Case 18
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 0, 255)
                            Case 19
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 128, 255)
                            Case 20
                                l_PosPictureBox.BackColor = Color.FromArgb(255, 0, 255, 255)
                        End Select

                    Else
                        l_PosPictureBox.BackColor = Des_Bmp.GetPixel(SamplePoint.X, SamplePoint.Y)
                    End If

                    '==============================================================================
                    '===========================================================================
                    l_PosPictureBox.Margin = New Padding(1)
                    l_PosPictureBox.Dock = DockStyle.Fill
                    AddHandler l_PosPictureBox.Click, AddressOf PicColorSpace_Click
                    AddHandler l_PosPictureBox.DoubleClick, AddressOf PicColorSpace_DblClick
                    Me.TblSolidColors.Controls.Add(l_PosPictureBox, j - 1, i - 1)
                    '================================================
                    l_PosPictureBox = Nothing
                    '===============================================
                End If

            Next
        Next

        '=================================LOAD GRADIENTS=======================================
        Try
            ' Errors from setting the folder or the filter are swallowed; the loop below still
            ' runs, with FileExists and its own Try keeping missing files from failing.
            FileListBox1.Path = DialogDefGradientsDir
            FileListBox1.Pattern = "*.pstl"
        Catch ex As Exception

        End Try

        Dim l_FileIndex As Integer = 0

        Dim l_PstlFilePath As String
        For i = 1 To TblGradients.RowCount
            For j = 1 To TblGradients.ColumnCount
                If Not (i = TblGradients.RowCount And j > TblGradients.ColumnCount - 1) Then
                    '==========================================================================
                    If l_FileIndex < FileListBox1.Items.Count Then
                        ' Item names are joined to the folder with a backslash separator.
                        l_PstlFilePath = FileListBox1.Path & "\" & FileListBox1.Items(l_FileIndex)
                    End If
                    Dim l_StyleHolder As New CtlStyleHolder
                    l_StyleHolder.Margin = New Padding(1)
                    l_StyleHolder.Width = (TblGradients.ColumnStyles(j - 1).Width / 100 * TblGradients.Width) + 1
                    l_StyleHolder.Height = (TblGradients.RowStyles(i - 1).Height / 100 * TblGradients.Height) + 1
                    l_StyleHolder.Dock = DockStyle.Fill
                    AddHandler l_StyleHolder.Click, AddressOf StylePrevHolder_Click
                    AddHandler l_StyleHolder.DoubleClick, AddressOf StylePrevHolder_DblClick
                    Me.TblGradients.Controls.Add(l_StyleHolder, j - 1, i - 1)
                    Try
                        ' Only files that exist are loaded, and load errors leave the holder
                        ' empty.
                        If My.Computer.FileSystem.FileExists(l_PstlFilePath) Then l_StyleHolder.SetControlStyle(l_PstlFilePath)
                    Catch ex As Exception
                    End Try
                    l_StyleHolder = Nothing
                    l_FileIndex = l_FileIndex + 1
                    '===============================================
                    Me.Refresh()
                    System.Windows.Forms.Application.DoEvents()
                    '=============================================
                End If
            Next
        Next
        '=================================LOAD PATTERNS=======================================
        Try
            ' Same scheme for the patterns folder, reusing FileListBox1 with its own index and
            ' path variables.
            FileListBox1.Path = DialogDefPatternsDir
            FileListBox1.Pattern = "*.pstl"
        Catch ex As Exception

        End Try

        Dim l_PstlFilePath2 As String
        Dim l_FileIndex2 As Integer = 0
        For i = 1 To TblPatterns.RowCount
            For j = 1 To TblPatterns.ColumnCount
                If Not (i = TblPatterns.RowCount And j > TblPatterns.ColumnCount - 1) Then
                    '==========================================================================
                    If l_FileIndex2 < FileListBox1.Items.Count Then
                        l_PstlFilePath2 = FileListBox1.Path & "\" & FileListBox1.Items(l_FileIndex2)
                    End If
                    Dim l_StyleHolder As New CtlStyleHolder
                    l_StyleHolder.Margin = New Padding(1)
                    l_StyleHolder.Width = (TblPatterns.ColumnStyles(j - 1).Width / 100 * TblPatterns.Width) + 1
                    l_StyleHolder.Height = (TblPatterns.RowStyles(i - 1).Height / 100 * TblPatterns.Height) + 1
                    l_StyleHolder.Dock = DockStyle.Fill
                    AddHandler l_StyleHolder.Click, AddressOf StylePrevHolder_Click
                    AddHandler l_StyleHolder.DoubleClick, AddressOf StylePrevHolder_DblClick
                    Me.TblPatterns.Controls.Add(l_StyleHolder, j - 1, i - 1)
                    Try
                        If My.Computer.FileSystem.FileExists(l_PstlFilePath2) Then l_StyleHolder.SetControlStyle(l_PstlFilePath2)
                    Catch ex As Exception
                    End Try
                    l_StyleHolder = Nothing
                    l_FileIndex2 = l_FileIndex2 + 1
                    '===============================================
                    Me.Refresh()
                    System.Windows.Forms.Application.DoEvents()
                    '=============================================
                End If
            Next
        Next

        '=================================LOAD STYLE HOLDERS=======================================
        Try
            ' Same scheme for the styles folder, the last use of FileListBox1 in this loader.
            FileListBox1.Path = DialogDefStylesDir
            FileListBox1.Pattern = "*.pstl"
        Catch ex As Exception

        End Try

        Dim l_PstlFilePath3 As String
        Dim l_FileIndex3 As Integer = 0
        For i = 1 To TblStyles.RowCount
            For j = 1 To TblStyles.ColumnCount
                If Not (i = TblStyles.RowCount And j > TblStyles.ColumnCount - 1) Then
                    '==========================================================================
                    If l_FileIndex3 < FileListBox1.Items.Count Then
                        l_PstlFilePath3 = FileListBox1.Path & "\" & FileListBox1.Items(l_FileIndex3)
                    End If
                    Dim l_StyleHolder As New CtlStyleHolder
                    l_StyleHolder.Margin = New Padding(1)
                    l_StyleHolder.Width = (TblStyles.ColumnStyles(j - 1).Width / 100 * TblStyles.Width) + 1
                    l_StyleHolder.Height = (TblStyles.RowStyles(i - 1).Height / 100 * TblStyles.Height) + 1
                    l_StyleHolder.Dock = DockStyle.Fill
                    AddHandler l_StyleHolder.Click, AddressOf StylePrevHolder_Click
                    AddHandler l_StyleHolder.DoubleClick, AddressOf StylePrevHolder_DblClick
                    Me.TblStyles.Controls.Add(l_StyleHolder, j - 1, i - 1)
                    Try
                        If My.Computer.FileSystem.FileExists(l_PstlFilePath3) Then l_StyleHolder.SetControlStyle(l_PstlFilePath3)
                    Catch ex As Exception
                    End Try
                    l_StyleHolder = Nothing
                    l_FileIndex3 = l_FileIndex3 + 1
                    '===============================================
                    Me.Refresh()
                    System.Windows.Forms.Application.DoEvents()
                    '=============================================
                End If
            Next
        Next


    End Sub

    ''' <summary>
    ''' Passes straight through to the embedded style editor, which holds the value; this property
    ''' keeps no state of its own.
    ''' </summary>
    Public Property GradientColorSetBrowsePath As String
        Get
            Return CtlStyleEditor1.GradientColorSetBrowsePath
        End Get
        Set(value As String)
            CtlStyleEditor1.GradientColorSetBrowsePath = value
        End Set
    End Property

    Public Property GradientColorSetBrowseRootPath As String
        Get
            Return CtlStyleEditor1.GradientColorSetBrowseRootPath
        End Get
        Set(value As String)
            CtlStyleEditor1.GradientColorSetBrowseRootPath = value
        End Set
    End Property


    Private Sub FrmStylePickerDropDown_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Closing by the user is cancelled and turned into Hide. The instance is reused across
        ' EditStyle calls, so its grids are built only once. In dialog mode, hiding ends
        ' ShowDialog.
        If e.CloseReason <> CloseReason.FormOwnerClosing AndAlso e.CloseReason <> CloseReason.ApplicationExitCall AndAlso
           e.CloseReason <> CloseReason.WindowsShutDown AndAlso e.CloseReason <> CloseReason.TaskManagerClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Skins the form and sets the browser to its compact drop-down look with small thumbnails
    ''' before the window is first displayed.
    ''' </summary>
    Private Sub FrmStylePickerDropDown_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call MdlMain.ApplySkin(Me)
        CtlStyleBrowser1.InterfaceMode = CtlStyleBrowser.StyleBrowser_InterfaceType.StylePickerDropDownLook
        CtlStyleBrowser1.ViewThumbSize = FixedThumbSize.Thumb_Small40
    End Sub

    ''' <summary>
    ''' Makes PanelMain fill the client area and lays each of the three page groups over it from x =
    ''' 2, filling the rest; each hosted control is 10 pixels narrower and 15 shorter than its
    ''' group.
    ''' </summary>
    Private Sub FrmStylePickerDropDown_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        '=====================================
        PanelMain.Width = Me.Width - (Me.Width - Me.ClientSize.Width)
        PanelMain.Height = Me.Height - (Me.Height - Me.ClientSize.Height)
        PanelMain.Left = 0
        PanelMain.Top = 0
        '================================================
        GBoxStyleBrowser.Left = 2
        GBoxStyleBrowser.Top = 0
        GBoxStyleBrowser.Width = PanelMain.Width - GBoxStyleBrowser.Left
        GBoxStyleBrowser.Height = PanelMain.Height - GBoxStyleBrowser.Top
        CtlStyleBrowser1.Width = GBoxStyleBrowser.Width - 10
        CtlStyleBrowser1.Height = GBoxStyleBrowser.Height - 15
        '=====================================================
        GBoxColorPicker.Left = 2
        GBoxColorPicker.Top = 0
        GBoxColorPicker.Width = PanelMain.Width - GBoxColorPicker.Left
        GBoxColorPicker.Height = PanelMain.Height - GBoxColorPicker.Top
        CtlColorPicker1.Width = GBoxColorPicker.Width - 10
        CtlColorPicker1.Height = GBoxColorPicker.Height - 15
        '=====================================================
        '=====================================================
        GBboxStyleEditor.Left = 2
        GBboxStyleEditor.Top = 0
        GBboxStyleEditor.Width = PanelMain.Width - GBboxStyleEditor.Left
        GBboxStyleEditor.Height = PanelMain.Height - GBboxStyleEditor.Top
        CtlStyleEditor1.Width = GBboxStyleEditor.Width - 10
        CtlStyleEditor1.Height = GBboxStyleEditor.Height - 15
        '=====================================================

    End Sub

    ''' <summary>
    ''' Timer1 polls only while the window is visible. Every hide, whether from a pick, an outside
    ''' click or a close, resets the pages, stops any running browse and tells the related picker
    ''' that the drop-down closed.
    ''' </summary>
    Private Sub FrmStylePickerDropDown_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Timer1.Enabled = Me.Visible
        If Me.Visible = False Then
            '=========================================
            HidePanels()
            Call CtlStyleBrowser1.BreakBrowse()
            '=========================================
            If l_RelatedStylePickerControl IsNot Nothing Then
                l_RelatedStylePickerControl.Toogle_CloseDropDown()
            End If
            '=========================================
        End If
    End Sub

    Private Sub FrmStylePickerDropDown_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
    End Sub

    ''' <summary>
    ''' Compares the mouse with the window's screen bounds, edges included. Inside, nothing happens.
    ''' Outside, with a button held and no editor or picker interaction open, it either samples the
    ''' screen colour in sampler mode or hides the window as cancelled, unless the editor has asked
    ''' to keep it open.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        '===============================================================================

        If Control.MousePosition.X >= Me.Left And Control.MousePosition.X <= Me.Left + Me.Width And
           Control.MousePosition.Y >= Me.Top And Control.MousePosition.Y <= Me.Top + Me.Height Then

        Else
            ' Outside the window this form's Cursor property does not apply, so the sampler cursor
            ' is set as the current cursor again on each tick.
            If ChkColorPicker.Checked Then System.Windows.Forms.Cursor.Current = Me.Cursor

            ' MouseButtons reads None when no button is held, so any button, left or right, counts
            ' as a click here.
            If LCase(System.Windows.Forms.Control.MouseButtons().ToString()) <> "none" And UserCurrentlyIntract = False Then '--------------User click event occured
                '------------------------------------User selection from screen--------------------------------
                If ChkColorPicker.Checked = True Then
                    '-------ESCAPE the mouse ALERT------------------------------
                    Call PickColorFromColorPicker()
                    '-------------------------------------------------------------------
                Else
                    '-------------------------------------------------------------------
                    If CtlStyleEditor1.TempCancelAutoDropDownHide = False Then
                        Me.Hide()
                        ' In dialog mode this keeps EditStyle from copying the working style back;
                        ' picks already applied by single clicks stay in the caller's object.
                        EditRetResule = FrmStylePickerDropDown_DialogResult.EditCanceld
                    End If

                    '-------------------------------------------------------------------
                End If

                '----------------------------------------------------------------------------------------------
            End If
        End If

    End Sub

    ''' <summary>
    ''' Ends or continues a pick. In dialog mode with CloseDialog it hides the window and sets
    ''' StyleWasEdit, leaving the copy to EditStyle. Otherwise it hides if asked and, unless called
    ''' for a double click, clones the working style into the caller's object and lets the related
    ''' picker update. For swatch and thumbnail double clicks, the Click that WinForms raises before
    ''' DoubleClick has already applied the same style.
    ''' </summary>
    Public Sub ApproveStandradStyleEdit(Optional CloseDialog As Boolean = False, Optional CalledByDoubleClickEvent As Boolean = False)

        ' With no related control and no close request the code falls through to the copy below,
        ' so a single click applies the style to the caller's object at once even in dialog mode.
        If l_RelatedStylePickerControl Is Nothing And CloseDialog = True Then
            '=====================================
            Me.Hide()
            EditRetResule = FrmStylePickerDropDown_DialogResult.StyleWasEdit
            '=====================================
            Exit Sub
        End If

        If CloseDialog Then
            '--------------------
            Me.Hide()
            '--------------------
        End If
        '-----------------------------
        If CalledByDoubleClickEvent = False Then
            l_InEditStylePointer.CloneStyleTo(l_CallerSrcStyle)
            '--------------------------------
            If l_RelatedStylePickerControl Is Nothing = False Then
                ' Lets the floating picker refresh the object it styles from the caller's now
                ' updated style.
                l_RelatedStylePickerControl.UpdateDesObjStyle(True)
            End If
            '--------------------------------
        End If
        '----------------------------
    End Sub

    '===============================================================================================
    'BROWSE STYLE LIB----------------------------------------------------------------------------
    '################################################################################################

    Public Enum DialogBrowseStylesLibType
        ''' <summary>
        ''' Which library the style browser shows: set by the three browse buttons, reset to
        ''' BrowseNone by the browser's back button, and read when the browser reports a new path.
        ''' </summary>
        BrowseNone = 0
        BrowseGradients = 1
        BrowsePattenrs = 2
        BrowseStyles = 3
    End Enum
    Dim BrowseLibraryType As DialogBrowseStylesLibType = DialogBrowseStylesLibType.BrowseNone

    ''' <summary>
    ''' Stores the folder per library so the local loader and EditStyle can use it later; path
    ''' changes while BrowseNone is active are ignored.
    ''' </summary>
    Private Sub CtlStyleBrowser1_SelectedPathChanged(NewPath As String) Handles CtlStyleBrowser1.SelectedPathChanged
        Select Case BrowseLibraryType
            Case DialogBrowseStylesLibType.BrowseGradients
                DialogDefGradientsDir = NewPath
            Case DialogBrowseStylesLibType.BrowsePattenrs
                DialogDefPatternsDir = NewPath
            Case DialogBrowseStylesLibType.BrowseStyles
                DialogDefStylesDir = NewPath
        End Select
    End Sub

    ''' <summary>
    ''' Returns from the browser page to the main swatch panel and forgets which library was open.
    ''' </summary>
    Private Sub CtlStyleBrowser1_GoBack() Handles CtlStyleBrowser1.GoBack

        Me.PanelMain.Visible = True
        Me.GBoxStyleBrowser.Visible = False
        BrowseLibraryType = DialogBrowseStylesLibType.BrowseNone

    End Sub

    ''' <summary>
    ''' Loads the file into a new style and replaces the working style only after the load
    ''' succeeded, then applies it without closing the window.
    ''' </summary>
    Private Sub CtlStyleBrowser1_PreviewStyle(ByRef l_StylePath As String) Handles CtlStyleBrowser1.PreviewStyle

        Try
            ' Load errors are swallowed, and nothing is applied then.
            Dim l_PreviewStyle As New Cls2010Styles(True)
            l_PreviewStyle.LoadStyleFromFile(l_StylePath, True)
            l_InEditStylePointer = l_PreviewStyle

        Catch ex As Exception
            Exit Sub
        End Try

        '-----------------------------------------------------
        Call ApproveStandradStyleEdit()
        '-----------------------------------------------------

    End Sub

    ''' <summary>
    ''' Unlike PreviewStyle there is no Try, so load errors reach the browser's event raiser. The
    ''' call closes the window; in dialog mode EditStyle then copies the loaded style, while in
    ''' floating mode the double-click flag skips the copy.
    ''' </summary>
    Private Sub CtlStyleBrowser1_OpenStyle(ByRef l_StylePath As String) Handles CtlStyleBrowser1.OpenStyle

        l_InEditStylePointer = New Cls2010Styles(True)
        l_InEditStylePointer.LoadStyleFromFile(l_StylePath, True)

        '-----------------------------------------------------
        Call ApproveStandradStyleEdit(True, True)
        '-----------------------------------------------------
    End Sub

    ''' <summary>
    ''' Swaps the browser page for the editor, started on a new blank style; the result arrives
    ''' through CtlStyleEditor1_StyleChanged.
    ''' </summary>
    Private Sub CtlStyleBrowser1_CreatNewStyle() Handles CtlStyleBrowser1.CreatNewStyle
        '================================================================
        GBoxStyleBrowser.Visible = False
        GBboxStyleEditor.Visible = True
        Call CtlStyleEditor1.EditStyle(New Cls2010Styles(True))
        '=================================================================
    End Sub

    Private Sub CtlStyleBrowser1_EditStyle(StylePath As String) Handles CtlStyleBrowser1.EditStyle
        '----------------------------------------------------------------
        Call EditCurrentSytle()
        '----------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Opens the editor on the current working style; edits come back through
    ''' CtlStyleEditor1_StyleChanged, which applies each change.
    ''' </summary>
    Public Sub EditCurrentSytle()
        '--------------------------
        GBoxStyleBrowser.Visible = False
        GBboxStyleEditor.Visible = True
        Call CtlStyleEditor1.EditStyle(l_InEditStylePointer)
        '---------------------------------------------------
    End Sub

    ''' <summary>
    ''' Only CtlStyleHolder and ClsPosPictureBox carry a Selected flag. Other senders, such as the
    ''' SolmeBexThubmView thumbnails, are stored but not highlighted. Nothing just clears the
    ''' highlight.
    ''' </summary>
    Private Sub HighlighControl(ByRef sender As Object)

        If l_SelectedStyleControl IsNot Nothing Then
            If TypeOf l_SelectedStyleControl Is CtlStyleHolder Then
                CType(l_SelectedStyleControl, CtlStyleHolder).Selected = False
            End If
            If TypeOf l_SelectedStyleControl Is ClsPosPictureBox Then
                CType(l_SelectedStyleControl, ClsPosPictureBox).Selected = False
            End If
        End If

        l_SelectedStyleControl = sender
        If l_SelectedStyleControl IsNot Nothing Then
            If TypeOf l_SelectedStyleControl Is CtlStyleHolder Then
                CType(l_SelectedStyleControl, CtlStyleHolder).Selected = True
            End If
            If TypeOf l_SelectedStyleControl Is ClsPosPictureBox Then
                CType(l_SelectedStyleControl, ClsPosPictureBox).Selected = True
            End If
        End If

    End Sub


    '===========================================================================================
    '-----------------COLOR PICKER-----------------------------------------
    '===========================================================================================
    Private Sub PickColorFromColorPicker()
        '-------------------------------------------------------------
        Dim l_BG_Bmp As Bitmap
        ' Copies the one screen pixel under the mouse into a 1 by 1 bitmap and makes its colour
        ' the new solid working style. Timer1_Tick calls this on a click outside the window while
        ' sampling.
        Dim l_G As Graphics
        l_BG_Bmp = New Bitmap(1, 1)
        l_G = Graphics.FromImage(l_BG_Bmp)
        l_G.CopyFromScreen(Control.MousePosition.X, Control.MousePosition.Y, 0, 0, New Size(1, 1))
        l_G.Dispose()
        '-----------------------------------------------------------------------
        l_InEditStylePointer = New Cls2010Styles(True)
        l_InEditStylePointer.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        ' The window is hidden before approval; ApproveStandradStyleEdit(True) then sets the
        ' dialog result or, in floating mode, applies the sampled colour to the caller.
        l_InEditStylePointer.PosStyleType_m_SolidColor = l_BG_Bmp.GetPixel(0, 0) '---------------
        '------------------------
        Me.Hide()
        '-----------------------------------------------------
        Call ApproveStandradStyleEdit(True)
        '-----------------------------------------------------
    End Sub

    ''' <summary>
    ''' Single click on a swatch: highlights it and applies its BackColor as a solid style without
    ''' closing. The late-bound sender.backcolor works for any sender that has a BackColor.
    ''' </summary>
    Private Sub PicColorSpace_Click(sender As Object, e As EventArgs)

        HighlighControl(sender)

        l_InEditStylePointer = New Cls2010Styles(True)
        l_InEditStylePointer.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        l_InEditStylePointer.PosStyleType_m_SolidColor = sender.backcolor

        '-----------------------------------------------------
        Call ApproveStandradStyleEdit()
        '-----------------------------------------------------

    End Sub

    ''' <summary>
    ''' Double click closes the window; in floating mode the copy is skipped because the Click
    ''' before it already applied this colour.
    ''' </summary>
    Private Sub PicColorSpace_DblClick(sender As Object, e As EventArgs)
        l_InEditStylePointer = New Cls2010Styles(True)
        l_InEditStylePointer.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        l_InEditStylePointer.PosStyleType_m_SolidColor = sender.backcolor
        '-----------------------------------------------------
        Call ApproveStandradStyleEdit(True, True)
        '-----------------------------------------------------
    End Sub


    Private Sub BtnMoreColors_Click(sender As Object, e As EventArgs) Handles BtnMoreColors.Click
        Call PickColorFromPosCutsomDialog()
    End Sub

    ''' <summary>
    ''' Shows the colour picker page seeded with whatever solid colour the working style currently
    ''' holds.
    ''' </summary>
    Private Sub PickColorFromPosCutsomDialog()
        PanelMain.Visible = False
        GBoxColorPicker.Visible = True
        CtlColorPicker1.PickerInitColor(l_InEditStylePointer.PosStyleType_m_SolidColor)
    End Sub

    ''' <summary>
    ''' Each colour chosen in the picker becomes a fresh solid working style and is applied without
    ''' closing.
    ''' </summary>
    Private Sub CtlColorPicker1_NewColorSelected(l_NewColor As Drawing.Color) Handles CtlColorPicker1.NewColorSelected
        l_InEditStylePointer = New Cls2010Styles(True)
        l_InEditStylePointer.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        l_InEditStylePointer.PosStyleType_m_SolidColor = l_NewColor
        '-----------------------------------------------------
        Call ApproveStandradStyleEdit()
        '-----------------------------------------------------
    End Sub

    ''' <summary>
    ''' The picker's double-click variant applies the same way but closes the window.
    ''' </summary>
    Private Sub CtlColorPicker1_NewColorSelected_DoubleClick(l_NewColor As Drawing.Color) Handles CtlColorPicker1.NewColorSelected_DoubleClick
        l_InEditStylePointer = New Cls2010Styles(True)
        l_InEditStylePointer.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
        l_InEditStylePointer.PosStyleType_m_SolidColor = l_NewColor
        '-----------------------------------------------------
        Call ApproveStandradStyleEdit(True, True)
        '-----------------------------------------------------
    End Sub

    ''' <summary>
    ''' Handles CheckedChanged despite its name, so it runs both for user clicks and for code that
    ''' sets Checked, such as EditStyle.
    ''' </summary>
    Private Sub ChkColorPicker_Click(sender As Object, e As EventArgs) Handles ChkColorPicker.CheckedChanged
        Call Toggle_Screen_ColorSampler()
    End Sub

    ''' <summary>
    ''' Sampler mode swaps in the picker cursor, polls the mouse every 1 ms instead of 50 ms so
    ''' outside clicks are caught quickly, and raises the application-wide sampler flag; leaving it
    ''' restores all three.
    ''' </summary>
    Private Sub Toggle_Screen_ColorSampler()
        If ChkColorPicker.Checked = True Then
            If l_SamplerCursor Is Nothing Then
                ' The icon from the image list becomes the cursor only once and is cached in
                ' l_SamplerCursor; the temporary bitmap is disposed after its icon handle is
                ' taken.
                Using l_newBMP As New Bitmap(Me.ImageList1.Images("Color Picker.png"))
                    l_SamplerCursor = New Cursor(l_newBMP.GetHicon)
                End Using
            End If
            Me.Cursor = l_SamplerCursor
            Timer1.Interval = 1
            Glbl_BlobalColorSamplerActive = True '<---------------Global Color Sample Active for all app--------------
        Else
            Me.Cursor = Cursors.Arrow
            Timer1.Interval = 50
            Glbl_BlobalColorSamplerActive = False '<---------------Global Color Sample Active for all app--------------
        End If
    End Sub

    ''' <summary>
    ''' DefColor = Nothing matches the default Color value, so a call without an argument opens the
    ''' dialog at white. Only an OK result replaces and applies the working style.
    ''' </summary>
    Private Sub PicSolidColor(Optional ByVal DefColor As Color = Nothing)

        If DefColor = Nothing Then DefColor = Color.White

        Dim dialog As New ColorDialog()
        dialog.FullOpen = True
        dialog.Color = DefColor
        If dialog.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
            '================SOLID COLOR=================
            l_InEditStylePointer = New Cls2010Styles(True)
            l_InEditStylePointer.PosStyleType_SelectedStyle = MdlPosStyler.PosStyleType.PosStyleType_SolidColor
            l_InEditStylePointer.PosStyleType_m_SolidColor = dialog.Color
            '-----------------------------------------------------
            Call ApproveStandradStyleEdit()
            '-----------------------------------------------------
        End If
        dialog = Nothing
    End Sub

    ''' <summary>
    ''' Back from the colour picker to the main panel; the working style stays as the last colour
    ''' applied.
    ''' </summary>
    Private Sub CtlColorPicker1_BackBurronClick() Handles CtlColorPicker1.BackBurronClick
        '---------------------------
        PanelMain.Visible = True
        GBoxColorPicker.Visible = False
        '--------------------------------------------
    End Sub

    ''' <summary>
    ''' Setting Checked raises CheckedChanged only when the value changes, so the explicit toggle
    ''' also covers a sampler that is already on; running the toggle twice sets the same state.
    ''' </summary>
    Private Sub CtlColorPicker1_ColorSamplerBurronClick() Handles CtlColorPicker1.ColorSamplerBurronClick
        ChkColorPicker.Checked = True
        Call Toggle_Screen_ColorSampler()
    End Sub


    '####################################################################################
    '-------------------------Styles Preview------------------------------------
    '####################################################################################

    Private Sub StylePreview_Click(sender As Object, e As EventArgs)
        '---------------------------------------------
        HighlighControl(sender)
        '-------------------------------------
        l_InEditStylePointer = New Cls2010Styles(True)
        ' The Tag holds the absolute item URL stored by the fast-preview loader; the style data is
        ' fetched again on every click and parsed into a fresh working style.
        l_InEditStylePointer.SetClassDataFromString(PPPWebTypesMisc.GetPPPWebItemResorceInfoString(sender.tag, MdlMain.Glbl_ProductRootURL), True)
        '-----------------------------------------------------
        Call ApproveStandradStyleEdit()
        '-----------------------------------------------------
    End Sub

    ''' <summary>
    ''' Same fetch as the single click, then closes the window with the double-click flag.
    ''' </summary>
    Private Sub StylePreview_DblClick(sender As Object, e As EventArgs)
        '---------------------------------------------
        l_InEditStylePointer = New Cls2010Styles(True)
        l_InEditStylePointer.SetClassDataFromString(PPPWebTypesMisc.GetPPPWebItemResorceInfoString(sender.tag, MdlMain.Glbl_ProductRootURL), True)
        '-----------------------------------------------------
        Call ApproveStandradStyleEdit(True, True)
        '-----------------------------------------------------
    End Sub

    ''' <summary>
    ''' Used by the holders of the two other loaders. The holder already carries its style, so the
    ''' click copies it without any request.
    ''' </summary>
    Private Sub StylePrevHolder_Click(sender As Object, e As EventArgs)
        Dim l_StyleHolder As CtlStyleHolder
        '---------------------------------------------
        HighlighControl(sender)
        '----------------------------------
        l_StyleHolder = CType(sender, CtlStyleHolder)
        l_InEditStylePointer = New Cls2010Styles(True)
        l_StyleHolder.CloneHolderStyleTo(l_InEditStylePointer)
        '-----------------------------------------------------
        Call ApproveStandradStyleEdit()
        '-----------------------------------------------------
    End Sub

    ''' <summary>
    ''' Closes the window with the double-click flag; the preceding Click has already applied this
    ''' holder's style.
    ''' </summary>
    Private Sub StylePrevHolder_DblClick(sender As Object, e As EventArgs)
        Dim l_StyleHolder As CtlStyleHolder
        l_StyleHolder = CType(sender, CtlStyleHolder)
        l_InEditStylePointer = New Cls2010Styles(True)
        l_StyleHolder.CloneHolderStyleTo(l_InEditStylePointer)
        '-----------------------------------------------------
        Call ApproveStandradStyleEdit(True, True)
        '-----------------------------------------------------
    End Sub
    '-------------BROWSE GRADIENTS LIB---------------------------------------
    Private Sub BtnBrowseGradients_Click(sender As Object, e As EventArgs) Handles BtnBrowseGradients.Click
        '--------------------------------------
        BrowseLibraryType = DialogBrowseStylesLibType.BrowseGradients
        '--------------------------------------------
        PanelMain.Visible = False
        ' The three browse buttons share one browser page; the BrowseLibraryType set just before
        ' decides which folder field a path change updates.
        GBoxStyleBrowser.Visible = True
        GBoxStyleBrowser.Refresh()
        Try
            '---------------------------
            If l_RelatedStylePickerControl IsNot Nothing AndAlso l_RelatedStylePickerControl.UseControlAsMaskStylePicker Then
                ' In mask mode each of the three browse buttons opens the gradient mask category;
                ' browse errors are swallowed and leave the page empty.
                CtlStyleBrowser1.BrowsePPPCloudDir(PPPWebTypesMisc.PPPWebMainItemConst.Categor_GradientMasks, MdlMain.Glbl_ProductRootURL)
            Else
                CtlStyleBrowser1.BrowsePPPCloudDir(PPPWebTypesMisc.PPPWebMainItemConst.Categor_Gradients, MdlMain.Glbl_ProductRootURL)
            End If
            '----------------------------
        Catch ex As Exception

        End Try


    End Sub

    '-------------BROWSE PATTERNS LIB---------------------------------------
    Private Sub BtnBrowsePatterns_Click(sender As Object, e As EventArgs) Handles BtnBrowsePatterns.Click
        '--------------------------------------
        BrowseLibraryType = DialogBrowseStylesLibType.BrowsePattenrs
        '--------------------------------------------
        PanelMain.Visible = False
        GBoxStyleBrowser.Visible = True
        GBoxStyleBrowser.Refresh()
        Try
            '--------------------------------------
            If l_RelatedStylePickerControl IsNot Nothing AndAlso l_RelatedStylePickerControl.UseControlAsMaskStylePicker Then
                ' Same mask rule as the gradients button; otherwise the pattern category.
                CtlStyleBrowser1.BrowsePPPCloudDir(PPPWebTypesMisc.PPPWebMainItemConst.Categor_GradientMasks, MdlMain.Glbl_ProductRootURL)
            Else
                CtlStyleBrowser1.BrowsePPPCloudDir(PPPWebTypesMisc.PPPWebMainItemConst.Categor_Patterns, MdlMain.Glbl_ProductRootURL)
            End If

        Catch ex As Exception

        End Try

    End Sub

    '-------------BROWSE STYLES LIB---------------------------------------
    Private Sub BtnBrowseStyles_Click(sender As Object, e As EventArgs) Handles BtnBrowseStyles.Click
        '--------------------------------------
        BrowseLibraryType = DialogBrowseStylesLibType.BrowseStyles
        '--------------------------------------------
        PanelMain.Visible = False
        GBoxStyleBrowser.Visible = True
        GBoxStyleBrowser.Refresh()
        Try
            '-------------------------------------------
            If l_RelatedStylePickerControl IsNot Nothing AndAlso l_RelatedStylePickerControl.UseControlAsMaskStylePicker Then
                ' Same mask rule again; otherwise the style category.
                CtlStyleBrowser1.BrowsePPPCloudDir(PPPWebTypesMisc.PPPWebMainItemConst.Categor_GradientMasks, MdlMain.Glbl_ProductRootURL)
            Else
                CtlStyleBrowser1.BrowsePPPCloudDir(PPPWebTypesMisc.PPPWebMainItemConst.Categor_Styles, MdlMain.Glbl_ProductRootURL)
            End If
            '-----------------------------------------------

        Catch ex As Exception

        End Try

    End Sub

    '-------------CREATE NEW STYLE---------------------------------------
    Private Sub CtlStyleEditor1_StyleChanged(ByRef l_NewStyle As Cls2010Styles) Handles CtlStyleEditor1.StyleChanged
        ' Each editor change becomes a new working style object and is applied at once; the window
        ' stays open until the user closes or leaves it.
        l_InEditStylePointer = New Cls2010Styles(True)
        l_NewStyle.CloneStyleTo(l_InEditStylePointer)
        '-----------------------------------------------------
        Call ApproveStandradStyleEdit()
        '-----------------------------------------------------
    End Sub

    ''' <summary>
    ''' After the editor saves a file, the browser is told to reload its listing on the next browse
    ''' so the saved file can appear.
    ''' </summary>
    Private Sub CtlStyleEditor1_FileSavedOK() Handles CtlStyleEditor1.FileSavedOK
        '------------Refersh the editor path-------------------------
        Call CtlStyleBrowser1.ForceRefreshNextBrowse()
        '------------Refersh the editor path-------------------------
    End Sub

    ''' <summary>
    ''' Gives the editor the effects of the active object in the related image control; without such
    ''' a control the argument is left as it was.
    ''' </summary>
    Private Sub CtlStyleEditor1_StyleRelatedObjctEffectsNeeded(ByRef l_StyleParnetVObjEffect As Cls2010VObjEffects) Handles CtlStyleEditor1.StyleRelatedObjctEffectsNeeded
        If l_RelatedStylePPPImageCtl Is Nothing = False Then
            l_RelatedStylePPPImageCtl.ActiveVObjRef.VObjEffects.CloneTo(l_StyleParnetVObjEffect, False)
        End If
    End Sub

    '---------------------------------------------------------------------------------------------
    Private Sub UserInteractEditorStarted() Handles CtlStyleEditor1.UserInteractEditorStarted, CtlColorPicker1.UserInteractPickerPopupStarted
        '----------------------------------------------------------------
        UserCurrentlyIntract = True
        '----------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' The editor and the colour picker share this one flag, so an end event from either clears it
    ''' even if the other is still in use.
    ''' </summary>
    Private Sub UserInteractEditorEnded() Handles CtlStyleEditor1.UserInteractEditorEnded, CtlColorPicker1.UserInteractPickerPopupEnded
        '----------------------------------------------------------------
        UserCurrentlyIntract = False
        '----------------------------------------------------------------

    End Sub

    ''' <summary>
    ''' Moves from the colour picker page straight to the editor, started on the current working
    ''' style.
    ''' </summary>
    Private Sub CtlColorPicker1_DesignStyleButtonClick() Handles CtlColorPicker1.DesignStyleButtonClick
        '--------------------------
        Me.GBoxColorPicker.Visible = False
        Me.GBboxStyleEditor.Visible = True
        '----------------------------------------------------------------------------------------------
        Call CtlStyleEditor1.EditStyle(l_InEditStylePointer)
        '----------------------------------------------------------------------------------------------

    End Sub


End Class
