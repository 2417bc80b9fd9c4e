''' <summary>
''' Shows a preview of one Cls2010Styles object and opens a shared FrmStylePickerDropDown to edit
''' it, writing edits back to the selected vector object of a hooked CtlPPPImager.
''' l_ActiveStylePointer decides what is shown and edited. It points at the control's own idle
''' style, at a style the caller supplies, or at a fresh clone of the imager's active object's fill
''' or outline style. The hook methods set that pointer and then RefreshStylePreview redraws it,
''' while imager events re-run LinkToPPPImagerActiveSelectedStyle so the preview follows selection
''' and tool changes. When the drop-down reports an edit, UpdateDesObjStyle pushes the style to the
''' imager and raises NewStyleSelected. All normal pickers share one drop-down form, and
''' InitControlAsMaskStylePicker moves a picker onto a second shared form.
''' </summary>
Public Class CtlStylePicker


    ''' <summary>
    ''' Chooses which style of the imager's active object is mirrored and written back; outline mode
    ''' only takes a style from shape objects and falls back to the idle style otherwise.
    ''' </summary>
    Public Enum HookStyleMode
        HookToFillStyle
        HookToOutlineStyle
    End Enum
    ''' <summary>
    ''' When True, AutoSetPopuoLocation tries placements above and to the left before clamping the
    ''' drop-down into the screen.
    ''' </summary>
    Public AdvancedAutoPopuoLocation As Boolean = True
    ''' <summary>
    ''' Shown whenever nothing usable is hooked; New makes it an opaque white solid colour.
    ''' </summary>
    Public DefaultIdleStyle As Cls2010Styles
    ''' <summary>
    ''' Preview, drop-down edits and UpdateDesObjStyle all act on this reference. Behind an imager
    ''' it is a clone, so edits reach the object only through SetObjectStyle. After HookToStyleClass
    ''' it is the caller's own object.
    ''' </summary>
    Private l_ActiveStylePointer As Cls2010Styles

    ''' <summary>
    ''' True while the drop-down counts as open, so the next click closes it instead of reopening.
    ''' </summary>
    Private DropDown_Toogle As Boolean = False
    Private WithEvents l_ActivePPPImageControlPoiner As CtlPPPImager
    Private l_HookStyleMode As HookStyleMode
    ''' <summary>
    ''' Created once by the first picker constructed and then reused by every picker, so settings
    ''' made through one picker's directory properties are seen by all others using this form.
    ''' </summary>
    Private Shared l_GlblRelatedDropDown As FrmStylePickerDropDown
    ''' <summary>
    ''' Created by the first InitControlAsMaskStylePicker call and shared by every mask picker.
    ''' </summary>
    Private Shared l_GlblRelatedMaskDropDown As FrmStylePickerDropDown
    Private l_RelatedDropDown As FrmStylePickerDropDown
    ''' <summary>
    ''' Records whether the button arrow is currently flipped, so opening and closing flip it
    ''' exactly once each.
    ''' </summary>
    Private l_OpenDropdownButtonImageFilppedY As Boolean = False
    Private l_UseControlAsMaskStylePicker As Boolean = False


    ''' <summary>
    ''' Handlers receive the picker's active style object itself, not a copy made here.
    ''' </summary>
    Public Event NewStyleSelected(ByRef l_NewStyle As Cls2010Styles)

    Public Sub New()

        Me.InitializeComponent()

        ' Lazy creation of the shared form on first construction.
        If l_GlblRelatedDropDown Is Nothing Then
            l_GlblRelatedDropDown = New FrmStylePickerDropDown
        End If
        l_RelatedDropDown = l_GlblRelatedDropDown
        Me.DefaultIdleStyle = New Cls2010Styles(True)
        Me.DefaultIdleStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        Me.DefaultIdleStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
        ' Starting on the idle style keeps the pointer non-null before the first
        ' RefreshStylePreview.
        Me.l_ActiveStylePointer = Me.DefaultIdleStyle
        RefreshStylePreview()

    End Sub

    Private Sub CtlStylePicker_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Keeps the frame one pixel outside the preview box; a preview at (10,5) sized 40x20 gives
        ' a frame at (9,4) sized 41x21.
        RectangleShape1.Left = PicStylePrev.Left - 1
        RectangleShape1.Top = PicStylePrev.Top - 1
        RectangleShape1.Width = PicStylePrev.Width + 1
        RectangleShape1.Height = PicStylePrev.Height + 1
    End Sub

    ''' <summary>
    ''' Draws a transparency background into BackgroundImage and the active style's preview into
    ''' Image on top. Each replaced image is disposed only after the swap and only when it differs
    ''' from the new one, so the PictureBox never shows a disposed image.
    ''' </summary>
    Public Sub RefreshStylePreview()
        Dim l_GdiPlusDraw As New Cls2010GdiPlusDraw
        ' A Bitmap cannot have a zero width or height, so each side is clamped to at least 1 while
        ' the control is collapsed. 32bpp, as in CtlStyleHolder.RefreshStylePreview.
        Dim l_Img As New Bitmap(CInt(IIf(PicStylePrev.Width > 0, PicStylePrev.Width, 1)), CInt(IIf(PicStylePrev.Height > 0, PicStylePrev.Height, 1)), Imaging.PixelFormat.Format32bppArgb)
        l_GdiPlusDraw.SetImageBitmap(l_Img)
        l_GdiPlusDraw.DrawTransparentBG_Bmp(0, 0, l_Img.Width, l_Img.Height, 1, 20, 20, Nothing, Nothing, 0, 0)
        Dim l_OldBgImg As Image = PicStylePrev.BackgroundImage
        PicStylePrev.BackgroundImage = l_Img
        If l_OldBgImg IsNot Nothing AndAlso l_OldBgImg IsNot l_Img Then l_OldBgImg.Dispose()
        l_Img = Nothing
        ' The box size is written into whichever style is active, including a caller-supplied one,
        ' just before GetStylePreview is called.
        l_ActiveStylePointer.PrevImageW = PicStylePrev.Width
        l_ActiveStylePointer.PrevImageH = PicStylePrev.Height
        Dim l_OldPrevImg As Image = PicStylePrev.Image
        PicStylePrev.Image = l_ActiveStylePointer.GetStylePreview(True, True)
        If l_OldPrevImg IsNot Nothing AndAlso l_OldPrevImg IsNot PicStylePrev.Image Then l_OldPrevImg.Dispose()
        PicStylePrev.Refresh()
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' These path properties forward to the drop-down form currently in use. Values set before
    ''' InitControlAsMaskStylePicker stay on the normal shared form.
    ''' </summary>
    Public Property DropDownDefGradientsDir As String
        Get
            Return l_RelatedDropDown.DialogDefGradientsDir
        End Get
        Set(value As String)
            l_RelatedDropDown.DialogDefGradientsDir = value
        End Set
    End Property
    Public Property DropDownDefPatternsDir As String
        Get
            Return l_RelatedDropDown.DialogDefPatternsDir
        End Get
        Set(value As String)
            l_RelatedDropDown.DialogDefPatternsDir = value
        End Set
    End Property
    Public Property DropDownDefStyleDir As String
        Get
            Return l_RelatedDropDown.DialogDefStylesDir
        End Get
        Set(value As String)
            l_RelatedDropDown.DialogDefStylesDir = value
        End Set
    End Property
    Public Property GradientColorSetBrowsePath As String
        Get
            Return l_RelatedDropDown.GradientColorSetBrowsePath
        End Get
        Set(value As String)
            l_RelatedDropDown.GradientColorSetBrowsePath = value
        End Set
    End Property
    Public Property GradientColorSetBrowseRootPath As String
        Get
            Return l_RelatedDropDown.GradientColorSetBrowseRootPath
        End Get
        Set(value As String)
            l_RelatedDropDown.GradientColorSetBrowseRootPath = value
        End Set
    End Property
    Public ReadOnly Property UseControlAsMaskStylePicker As Boolean
        Get
            Return l_UseControlAsMaskStylePicker
        End Get
    End Property

    ''' <summary>
    ''' Moves this picker onto the mask drop-down, hides the colour sampler and makes the idle style
    ''' grayscale. The preview is not refreshed here.
    ''' </summary>
    Public Sub InitControlAsMaskStylePicker()
        l_UseControlAsMaskStylePicker = True
        Me.DefaultIdleStyle.StyleContentModes = Cls2010Styles.ContentModes.ModeGrayScale
        If l_GlblRelatedMaskDropDown Is Nothing Then
            l_GlblRelatedMaskDropDown = New FrmStylePickerDropDown
        End If
        l_RelatedDropDown = l_GlblRelatedMaskDropDown
        BtnColorSampler.Visible = False
    End Sub
    Public Sub HookToPPPImager(ByRef l_PPPImageControl As CtlPPPImager, Optional HookToStyle As HookStyleMode = HookStyleMode.HookToFillStyle, Optional RefreshControlPreview As Boolean = True)
        ' The field is WithEvents, so storing the imager starts the handlers below, and setting it
        ' to Nothing stops them.
        l_ActivePPPImageControlPoiner = l_PPPImageControl
        l_HookStyleMode = HookToStyle
        ' Refresh is suppressed here so the preview is drawn at most once, at the end, when
        ' requested.
        LinkToPPPImagerActiveSelectedStyle(False)
        If RefreshControlPreview Then RefreshStylePreview()
    End Sub

    Public Sub RelasePPPImager(Optional RefreshControlPreview As Boolean = True)
        l_ActivePPPImageControlPoiner = Nothing
        l_ActiveStylePointer = Me.DefaultIdleStyle
        If RefreshControlPreview Then RefreshStylePreview()
    End Sub

    Public Sub LinkToPPPImagerActiveSelectedStyle(Optional RefreshControlPreview As Boolean = True, Optional AlwaysHookToIdleStyle As Boolean = False)
        ' Hidden first so an open editor never keeps editing a style this method replaces.
        l_RelatedDropDown.Hide()
        ' Idle style when a raster tool is active or no imager is hooked. Reset to idle when
        ' nothing is selected or the active object is not linked. Otherwise the pointer gets a
        ' clone of the fill or outline style.
        If Not AlwaysHookToIdleStyle Then

            If l_ActivePPPImageControlPoiner IsNot Nothing Then
                If l_ActivePPPImageControlPoiner.SelectedObjectsCount > 0 And l_ActivePPPImageControlPoiner.ActiveVObjRef.LinkVObjToStylePicker Then
                    Select Case l_HookStyleMode
                        Case HookStyleMode.HookToFillStyle
                            ' A new style receives the clone, so drop-down edits leave the object
                            ' untouched until UpdateDesObjStyle.
                            l_ActiveStylePointer = New Cls2010Styles(True)
                            l_ActivePPPImageControlPoiner.ActiveVObjRef.FillStyle.CloneStyleTo(l_ActiveStylePointer)
                        Case HookStyleMode.HookToOutlineStyle
                            If l_ActivePPPImageControlPoiner.ActiveVObjRef.ObjectType = SelectionObjectType.type_Shape Then
                                l_ActiveStylePointer = New Cls2010Styles(True)
                                l_ActivePPPImageControlPoiner.ActiveVObjRef.ShapeOutlineStyle.CloneStyleTo(l_ActiveStylePointer)
                            Else
                                l_ActiveStylePointer = Me.DefaultIdleStyle
                            End If

                    End Select
                Else
                    ' False skips RelaseStyleClass's own redraw, because this method refreshes at
                    ' its end.
                    RelaseStyleClass(False)
                End If
            Else
                Me.l_ActiveStylePointer = Me.DefaultIdleStyle
            End If
        Else
            Me.l_ActiveStylePointer = Me.DefaultIdleStyle
        End If
        If RefreshControlPreview Then RefreshStylePreview()
    End Sub

    Public Sub HookToStyleClass(ByRef l_StyleClass As Cls2010Styles, Optional RefreshControlPreview As Boolean = True)
        l_ActivePPPImageControlPoiner = Nothing
        Me.l_ActiveStylePointer = l_StyleClass
        If RefreshControlPreview Then RefreshStylePreview()
    End Sub

    Public Sub RelaseStyleClass(Optional RefreshControlPreview As Boolean = True)
        l_ActiveStylePointer = Me.DefaultIdleStyle
        If RefreshControlPreview Then RefreshStylePreview()
    End Sub

    Private Sub l_ActivePPPImageControlPoiner_ObjectWasRender(ByRef l_RenderedObject As Cls2010VectorialObject) Handles l_ActivePPPImageControlPoiner.ObjectWasRender
        ' Any render in the imager redraws the preview.
        RefreshStylePreview()
    End Sub

    Private Sub l_ActivePPPImageControlPoiner_ActiveEditingToolChanged() Handles l_ActivePPPImageControlPoiner.ActiveEditingToolChanged
        ' Passing RasterDrawingToolIsActive as AlwaysHookToIdleStyle shows the idle style for as
        ' long as a raster tool is active; the other handlers below do the same.
        LinkToPPPImagerActiveSelectedStyle(True, l_ActivePPPImageControlPoiner.RasterDrawingToolIsActive)
    End Sub

    Private Sub l_ActivePPPImageControlPoiner_ActiveObjectChanged() Handles l_ActivePPPImageControlPoiner.ActiveObjectChanged
        LinkToPPPImagerActiveSelectedStyle(True, l_ActivePPPImageControlPoiner.RasterDrawingToolIsActive)
    End Sub

    Private Sub l_ActivePPPImageControlPoiner_SelectedObjectsCountChanged(CurSelectedObjectCount As Integer) Handles l_ActivePPPImageControlPoiner.SelectedObjectsCountChanged
        LinkToPPPImagerActiveSelectedStyle(True, l_ActivePPPImageControlPoiner.RasterDrawingToolIsActive)
    End Sub

    Private Sub l_ActivePPPImageControlPoiner_ActiveSelectedVObjFillStyleChanged() Handles l_ActivePPPImageControlPoiner.ActiveSelectedVObjFillStyleChanged
        If l_HookStyleMode = HookStyleMode.HookToFillStyle Then  'ONLY if hook to "fill style" refresh preview.
            LinkToPPPImagerActiveSelectedStyle(True, l_ActivePPPImageControlPoiner.RasterDrawingToolIsActive)
        End If
    End Sub
    Private Sub l_ActivePPPImageControlPoiner_ActiveSelectedVObjOutlineStyleChanged() Handles l_ActivePPPImageControlPoiner.ActiveSelectedVObjOutlineStyleChanged
        If l_HookStyleMode = HookStyleMode.HookToOutlineStyle Then  'ONLY if hook to "outline style" refresh preview.
            LinkToPPPImagerActiveSelectedStyle(True, l_ActivePPPImageControlPoiner.RasterDrawingToolIsActive)
        End If
    End Sub

    Private Sub l_ActivePPPImageControlPoiner_ActiveSelectedVObjsLinkToStylePickerChanged() Handles l_ActivePPPImageControlPoiner.ActiveSelectedVObjsLinkToStylePickerChanged
        LinkToPPPImagerActiveSelectedStyle(True, l_ActivePPPImageControlPoiner.RasterDrawingToolIsActive)
    End Sub
    Public Sub UpdateDesObjStyle(Optional RefreshRelatedActivePPPImgView As Boolean = True)
        ' The style is written back only when an image is loaded, objects are selected and no
        ' raster tool is active; l_HookStyleMode tells SetObjectStyle which style to replace.
        If l_ActivePPPImageControlPoiner IsNot Nothing AndAlso l_ActivePPPImageControlPoiner.ImageIsLoadedInTheOntrol AndAlso l_ActivePPPImageControlPoiner.SelectedObjectsCount > 0 Then
            If Not l_ActivePPPImageControlPoiner.RasterDrawingToolIsActive Then
                l_ActivePPPImageControlPoiner.SetObjectStyle(l_ActiveStylePointer, l_HookStyleMode, True, True, RefreshRelatedActivePPPImgView)
            End If
        End If
        ' Preview and event run in every case, so a picker hooked through HookToStyleClass still
        ' notifies listeners of edits.
        RefreshStylePreview()
        RaiseNewStyleSelectedEvent(l_ActiveStylePointer)
    End Sub
    Private Sub RaiseNewStyleSelectedEvent(ByRef l_NewStyle As Cls2010Styles)
        ' Listeners always get l_ActiveStylePointer, the same reference ActiveStyle returns.
        RaiseEvent NewStyleSelected(l_ActiveStylePointer)
    End Sub
    Private Function RunAutoPreviewMode() As Boolean
        ' Because this returns True, both editor openers pass this control as the live-preview
        ' argument of EditStyle.
        Return True
    End Function
    Public Sub InitDialogStylesPreview()
        l_RelatedDropDown.InitDialogStylesPreview(Nothing)
    End Sub
    Private Function AutoSetPopuoLocation()

        ' First choice is directly below the control's bottom-left corner, in screen coordinates.
        l_RelatedDropDown.Location = Me.PointToScreen(New Point(0, Me.Height))
        If AdvancedAutoPopuoLocation Then
            ' Example: a control at screen y 900, 24 high, with a 400-high drop-down on a
            ' 1080-high screen. Below gives a top of 924 and a bottom of 1324, which is off
            ' screen, so the next try puts the top at 500.
            If FormIsOutOfScreen(l_RelatedDropDown) Then
                l_RelatedDropDown.Location = Me.PointToScreen(New Point(0, 0))
                l_RelatedDropDown.Top -= l_RelatedDropDown.Height
            End If
            ' Third try sits left of the control, tops aligned.
            If FormIsOutOfScreen(l_RelatedDropDown) Then
                l_RelatedDropDown.Location = Me.PointToScreen(New Point(0, 0))
                l_RelatedDropDown.Left -= l_RelatedDropDown.Width
            End If
            ' Fourth try sits left of the control, bottoms aligned; MoveFormIntoScreenBounds is
            ' the last resort whether or not the advanced tries ran.
            If FormIsOutOfScreen(l_RelatedDropDown) Then
                l_RelatedDropDown.Location = Me.PointToScreen(New Point(0, Me.Height))
                l_RelatedDropDown.Top -= l_RelatedDropDown.Height
                l_RelatedDropDown.Left -= l_RelatedDropDown.Width
            End If
        End If
        If FormIsOutOfScreen(l_RelatedDropDown) Then MoveFormIntoScreenBounds(l_RelatedDropDown)
    End Function

    Private Sub BtnSelectStyle_Click(sender As System.Object, e As System.EventArgs) Handles BtnSelectStyle.Click, PicStylePrev.Click
        OpenDropDown()
    End Sub
    ''' <summary>
    ''' Acts as a toggle: the first call opens the editor in full mode, and a call while open closes
    ''' it.
    ''' </summary>
    Private Sub OpenDropDown(Optional ByVal OpenColorPickerDirectly As Boolean = False)
        AutoSetPopuoLocation()
        If Not DropDown_Toogle Then
            DropDown_Toogle = True
            If Not l_OpenDropdownButtonImageFilppedY Then
                ' RotateFlip changes the shared button bitmap in place, which is why the flag
                ' above guards it.
                BtnSelectStyle.Image.RotateFlip(Drawing.RotateFlipType.RotateNoneFlipY)
                l_OpenDropdownButtonImageFilppedY = True
            End If
            ' The result is acted on right after EditStyle returns. Only StyleWasEdit writes the
            ' style back.
            Dim l_DialogResult As FrmStylePickerDropDown.FrmStylePickerDropDown_DialogResult = l_RelatedDropDown.EditStyle(Me.l_ActiveStylePointer, FrmStylePickerDropDown.PickerEditMode.AllStylesModesAndTypes, Me.ParentForm, IIf(Me.RunAutoPreviewMode, Me, Nothing), Me.l_ActivePPPImageControlPoiner, l_UseControlAsMaskStylePicker, OpenColorPickerDirectly)
            Select Case l_DialogResult
                Case FrmStylePickerDropDown.FrmStylePickerDropDown_DialogResult.StyleWasEdit
                    UpdateDesObjStyle()
                Case Else
                    ExceuteOtherEdit(l_DialogResult)
            End Select
        Else
            CloseStylePopupDialog()
        End If
    End Sub
    ''' <summary>
    ''' Resets the toggle and arrow and hides whichever form this picker uses.
    ''' </summary>
    Public Sub CloseStylePopupDialog()
        DropDown_Toogle = False
        If l_OpenDropdownButtonImageFilppedY Then
            BtnSelectStyle.Image.RotateFlip(Drawing.RotateFlipType.RotateNoneFlipY)
            l_OpenDropdownButtonImageFilppedY = False
        End If
        l_RelatedDropDown.Hide()

    End Sub
    Public Sub Toogle_CloseDropDown()
        ' Same reset as CloseStylePopupDialog, but the form is left as it is and only the button
        ' is repainted.
        DropDown_Toogle = False
        If l_OpenDropdownButtonImageFilppedY Then
            BtnSelectStyle.Image.RotateFlip(Drawing.RotateFlipType.RotateNoneFlipY)
            l_OpenDropdownButtonImageFilppedY = False
            BtnSelectStyle.Refresh()
        End If
    End Sub
    Private Sub BtnColorSampler_Click(sender As System.Object, e As System.EventArgs) Handles BtnColorSampler.Click
        ' Same as the select button, except the editor is asked to open straight on the colour
        ' picker.
        OpenDropDown(True)
    End Sub
    ''' <summary>
    ''' Handles BtnEditStyle. It repeats OpenDropDown but restricts the editor to OnlyStylesModes
    ''' and never opens the colour picker directly.
    ''' </summary>
    Private Sub PicStylePrev_Click(sender As System.Object, e As System.EventArgs) Handles BtnEditStyle.Click
        AutoSetPopuoLocation()
        If Not DropDown_Toogle Then
            DropDown_Toogle = True
            If Not l_OpenDropdownButtonImageFilppedY Then
                BtnSelectStyle.Image.RotateFlip(Drawing.RotateFlipType.RotateNoneFlipY)
                l_OpenDropdownButtonImageFilppedY = True
            End If
            Dim l_DialogResult As FrmStylePickerDropDown.FrmStylePickerDropDown_DialogResult = l_RelatedDropDown.EditStyle(Me.l_ActiveStylePointer, FrmStylePickerDropDown.PickerEditMode.OnlyStylesModes, Me.ParentForm, IIf(Me.RunAutoPreviewMode, Me, Nothing), Me.l_ActivePPPImageControlPoiner, l_UseControlAsMaskStylePicker, False)
            Select Case l_DialogResult
                Case FrmStylePickerDropDown.FrmStylePickerDropDown_DialogResult.StyleWasEdit
                    UpdateDesObjStyle()
                Case Else
                    ExceuteOtherEdit(l_DialogResult)
            End Select
        Else
            ' Close branch, identical in effect to CloseStylePopupDialog.
            DropDown_Toogle = False
            If l_OpenDropdownButtonImageFilppedY Then
                BtnSelectStyle.Image.RotateFlip(Drawing.RotateFlipType.RotateNoneFlipY)
                l_OpenDropdownButtonImageFilppedY = False
            End If
            l_RelatedDropDown.Hide()
        End If
    End Sub
    Private Sub ExceuteOtherEdit(ByVal OtherEditType As FrmStylePickerDropDown.FrmStylePickerDropDown_DialogResult)

    End Sub

    ''' <summary>
    ''' Returns the live reference, so changes made through it show in the preview only after
    ''' RefreshStylePreview.
    ''' </summary>
    Public ReadOnly Property ActiveStyle As Cls2010Styles
        Get
            Return l_ActiveStylePointer
        End Get
    End Property

End Class
