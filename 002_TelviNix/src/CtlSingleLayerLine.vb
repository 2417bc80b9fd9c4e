''' <summary>
''' Shows one layer as a row in a layer list and keeps that row in sync with a
''' Cls2010VectorialObject in both directions. FillLineInfo copies the object's name, opacity,
''' visibility, mask lock, alpha-mask state, blend mode, selection and group colour into the child
''' controls, and renders scaled previews of the layer and its alpha mask. User actions on the child
''' controls are passed back to the owner only as events; the owner is expected to write the change
''' to the model. The property setters detach each control's change handler while they write to it,
''' so filling the row from the model never raises an event back. ActiveLayer and SelectedLayer both
''' paint the same panel, so the order in which they are set decides the final colour.
''' </summary>
Public Class CtlSingleLayerLine

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Both row colours are the system highlight colour with each channel scaled down. For a
        ' channel of 200, the active colour gets 0.9 × 200 = 180 and the selected colour gets 0.58
        ' × 200 = 116, so a selected row is darker than the active one.
        Dim l_Highlight_Color As Color = SystemColors.Highlight
        Dim l_Highlight_Factor As New Double
        Dim l_Mod1 As Long
        Dim l_Mod2 As Long
        Dim l_Mod3 As Long

        l_Highlight_Factor = 0.9
        l_Mod1 = l_Highlight_Factor * l_Highlight_Color.R
        l_Mod2 = l_Highlight_Factor * l_Highlight_Color.G
        l_Mod3 = l_Highlight_Factor * l_Highlight_Color.B
        l_HighlighColor = Color.FromArgb(255, l_Mod1, l_Mod2, l_Mod3)

        l_Highlight_Factor = 0.58
        l_Mod1 = l_Highlight_Factor * l_Highlight_Color.R
        l_Mod2 = l_Highlight_Factor * l_Highlight_Color.G
        l_Mod3 = l_Highlight_Factor * l_Highlight_Color.B
        l_SelectedColor = Color.FromArgb(255, l_Mod1, l_Mod2, l_Mod3)

        ' The combo box is hidden while it is filled, and index 0 is chosen before its handler is
        ' attached, so building the control raises no LayerBlendModeChanged event.
        Me.CmbBlendMode.Visible = False
        FillBlendModeComboBoxForRasterActions(Me.CmbBlendMode)
        Me.CmbBlendMode.SelectedIndex = 0
        Me.CmbBlendMode.Visible = True

        ' These handlers are attached with AddHandler rather than Handles so that the property
        ' setters can remove them and add them back around changes made in code.
        AddHandler Me.CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged

        AddHandler Me.ChkLayerVisibility.CheckedChanged, AddressOf ChkLayerVisibility_CheckedChanged
        AddHandler Me.ChkLockLayerTransMask.CheckedChanged, AddressOf ChkLockLayerTransMask_CheckedChanged
        AddHandler Me.ChkDisableAlphaMask.CheckedChanged, AddressOf ChkDisableAlphaMask_CheckedChanged

        '------------------------------
    End Sub
    ''' <summary>
    ''' Back colour for the active row, worked out once in the constructor.
    ''' </summary>
    Private l_HighlighColor As Color
    ''' <summary>
    ''' Back colour for a row that is selected but not active, also worked out in the constructor.
    ''' </summary>
    Private l_SelectedColor As Color
    ''' <summary>
    ''' Selection and activity are stored separately from the panel colour. Clearing selection also
    ''' clears l_ActiveLayer.
    ''' </summary>
    Private l_SelectedLayer As Boolean
    Private l_ActiveLayer As Boolean
    '----------------
    Public Related_VObjInnerClcKey As String
    '------------------------------------------------
    'focus events
    Public Event LayerActivated(ByRef l_LayerLineCtl As CtlSingleLayerLine)
    'group layerline opening button clicked
    Public Event GroupButtonClicked(ByRef l_LayerLineCtl As CtlSingleLayerLine)
    'opacity value modiified events:
    Public Event Opacity_ChangeStarted(ByVal l_StartOpacityValue As Integer)
    ''' <summary>
    ''' Opacity events pass the slider's current value, not the value in the slider's own event
    ''' argument.
    ''' </summary>
    Public Event Opacity_Changing(ByVal l_CurOpacityValue As Integer)
    Public Event Opacity_ChangeEnded(ByVal l_EndOpacityValue As Integer)
    Public Event Opacity_SetNewValue(ByVal l_NewOpacityValue As Integer)

    'visiblity events
    Public Event LayerVisiblityChanged(ByVal l_NewVisibilityValue As Boolean)
    Public Event LayerMaskLockModeChanged(ByVal l_NewLockMaskValue As MaskLockOptions)
    Public Event LayerAlphaMaskEnabledChanged(ByVal l_AlphaMaskEnabledValue As Boolean)
    Public Event LayerBlendModeChanged(ByVal l_NewBlendMode As VObj_BlendMode)
    '-----------------------------------------------------------------------

    Private Sub CtlSingleLayerLine_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Skinning runs on Load rather than in the constructor, so it applies to the fully built
        ' child controls.
        ApplySkin(Me, True)
    End Sub
    Public Property LayerName() As String
        Get
            LayerName = lblLayerName.Text
        End Get
        Set(ByVal value As String)
            ' The label is written only when the text actually changes.
            If Not (lblLayerName.Text = value) Then lblLayerName.Text = value
        End Set
    End Property
    Public Property Opacity() As Single
        Get
            Opacity = SldOpacity.Value
        End Get
        Set(ByVal value As Single)
            If Not (SldOpacity.Value = value) Then SldOpacity.Value = value
        End Set
    End Property
    Public Property LayerIsVisible() As Boolean
        Get
            ' The checkbox is inverted: checked means the layer is hidden.
            LayerIsVisible = Not (Me.ChkLayerVisibility.Checked)
        End Get
        Set(ByVal value As Boolean)
            ' The handler is detached so that setting visibility from the model does not raise
            ' LayerVisiblityChanged. The image key is refreshed on every set, even when the value
            ' does not change.
            RemoveHandler Me.ChkLayerVisibility.CheckedChanged, AddressOf Me.ChkLayerVisibility_CheckedChanged

            Me.ChkLayerVisibility.Checked = Not (value)

            If Me.ChkLayerVisibility.Checked = False Then
                Me.ChkLayerVisibility.ImageKey = "VisibleOn"
            Else
                Me.ChkLayerVisibility.ImageKey = "VisibleOff"
            End If

            AddHandler Me.ChkLayerVisibility.CheckedChanged, AddressOf Me.ChkLayerVisibility_CheckedChanged
        End Set
    End Property
    ''' <summary>
    ''' Reads the lock checkbox as a MaskLockOptions value. Any value other than MaskIs_Locked is
    ''' written as unchecked.
    ''' </summary>
    Public Property LayerMaskLockMode() As MaskLockOptions
        Get
            If Me.ChkLockLayerTransMask.Checked = True Then
                LayerMaskLockMode = MaskLockOptions.MaskIs_Locked
            Else
                LayerMaskLockMode = MaskLockOptions.MaskIs_Unlocked
            End If
        End Get
        Set(ByVal value As MaskLockOptions)
            RemoveHandler Me.ChkLockLayerTransMask.CheckedChanged, AddressOf Me.ChkLockLayerTransMask_CheckedChanged

            If value = MaskLockOptions.MaskIs_Locked Then
                Me.ChkLockLayerTransMask.Checked = True
            Else
                Me.ChkLockLayerTransMask.Checked = False
            End If
            If Me.ChkLockLayerTransMask.Checked = False Then
                Me.ChkLockLayerTransMask.ImageKey = "UnLockLayerMask"
            Else
                Me.ChkLockLayerTransMask.ImageKey = "LockLayerMask"
            End If

            AddHandler Me.ChkLockLayerTransMask.CheckedChanged, AddressOf Me.ChkLockLayerTransMask_CheckedChanged
        End Set
    End Property
    Public Property AlphaMaskEnabled() As Boolean
        Get
            ' The checkbox is inverted here as well: checked means the alpha mask is disabled.
            AlphaMaskEnabled = Not (Me.ChkDisableAlphaMask.Checked)
        End Get
        Set(ByVal value As Boolean)
            ' Runs only when the checkbox does not already equal the inverted value. When no
            ' change is needed, neither the event handler nor the image key is touched.
            If Not (Me.ChkDisableAlphaMask.Checked) = (Not (value)) Then
                RemoveHandler Me.ChkDisableAlphaMask.CheckedChanged, AddressOf Me.ChkDisableAlphaMask_CheckedChanged

                Me.ChkDisableAlphaMask.Checked = Not (value)
                If Me.ChkDisableAlphaMask.Checked = False Then
                    Me.ChkDisableAlphaMask.ImageKey = "AlphaMaskEnabled"
                Else
                    Me.ChkDisableAlphaMask.ImageKey = "AlphaMaskDisabled"
                End If

                AddHandler Me.ChkDisableAlphaMask.CheckedChanged, AddressOf Me.ChkDisableAlphaMask_CheckedChanged

            End If
        End Set
    End Property
    Public Property LayerBlendMode() As VObj_BlendMode
        Get
            ' Relies on every combo item being a ClsBlendModeItem, as filled in the constructor.
            LayerBlendMode = CType(Me.CmbBlendMode.SelectedItem, ClsBlendModeItem).Value
        End Get
        Set(ByVal value As VObj_BlendMode)
            ' Does a linear search for the item with the matching mode. If no item matches, the
            ' current selection stays and no event is raised.
            If Not (value = CType(Me.CmbBlendMode.SelectedItem, ClsBlendModeItem).Value) Then
                RemoveHandler Me.CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged

                Dim i As Integer

                For i = 0 To Me.CmbBlendMode.Items.Count - 1
                    If CType(Me.CmbBlendMode.Items(i), ClsBlendModeItem).Value = value Then
                        Me.CmbBlendMode.SelectedIndex = i
                        Exit For
                    End If
                Next i

                AddHandler Me.CmbBlendMode.SelectedIndexChanged, AddressOf CmbBlendMode_SelectedIndexChanged

            End If
        End Set
    End Property
    '------------------------------------------------------------------------------------------------------
    Public Sub FillLineInfo(ByRef l_VObj As Cls2010VectorialObject, _
                                ByRef l_ActivePPPImageCtl As CtlPPPImager, _
                                Optional ByVal RefreshLayerImage As Boolean = True, _
                                Optional ByVal RefreshLayerAlphaMask As Boolean = True)


        ' The model's values are pushed through the property setters, which suppress events.
        ' Opacity is written straight to the slider.
        Me.LayerName = l_VObj.ObjectName
        Me.Related_VObjInnerClcKey = l_VObj.VobjInnerCollection_KeyID
        Me.SldOpacity.Value = l_VObj.FillOpacity

        Me.LayerIsVisible = l_VObj.Visible
        Me.LayerMaskLockMode = l_VObj.MaskLockMode
        Me.AlphaMaskEnabled = l_VObj.ObjectAlphaMaskEnabled
        Me.LayerBlendMode = l_VObj.BlendMode

        'selectino and focus:
        If l_VObj Is l_ActivePPPImageCtl.ActiveVObjRef Then
            ' Both setters repaint the same panel, so the last one called wins. For the active
            ' object, SelectedLayer is set first and ActiveLayer then paints the highlight colour.
            ' For a selected but inactive object, the order is reversed so the darker selected
            ' colour stays.
            Me.SelectedLayer = True
            Me.ActiveLayer = True
        ElseIf l_VObj.Selected Then
            Me.ActiveLayer = False
            Me.SelectedLayer = True
        Else
            Me.ActiveLayer = False
            Me.SelectedLayer = False
        End If
        '-----------------------------------------------
        Dim l_ActiveFrame As ClsPPPImageHolder
        Dim l_GrRef As ClsGroupVObj

        ' When the object belongs to a group, the group marker is shown. It takes the group's
        ' colour only if the active frame and the group are both found; otherwise it keeps its
        ' previous back colour.
        If l_VObj.RelatedGroupClassID Then
            l_ActivePPPImageCtl.GetActiveFrame(l_ActiveFrame)

            If Not (l_ActiveFrame Is Nothing) Then
                l_GrRef = l_ActiveFrame.GetGroupRef(l_VObj.RelatedGroupClassID)
                If Not (l_GrRef Is Nothing) Then

                    Me.PicGroupedObj.BackColor = l_GrRef.GroupViewColor

                End If
            End If
            Me.PicGroupedObj.Visible = True
        Else
            Me.PicGroupedObj.Visible = False
        End If
        '-----------------------
        Dim l_BmpPreview As Bitmap
        Dim l_BmpAuxPrevMask As Bitmap
        Dim l_GdiPlusDraw As Cls2010GdiPlusDraw
        '-------------------------
        If RefreshLayerImage Or RefreshLayerAlphaMask Then
            ' Either refresh flag causes both previews to be fetched and rebuilt; the two flags
            ' are not handled separately.
            l_VObj.GetLayerPreviewImage(l_BmpPreview)
            l_VObj.GetLayerPreviewAlphaMask(l_BmpAuxPrevMask)
            Dim l_ValueFixSpace As Integer
            Dim l_OverallAvailableWidth As Integer
            Dim l_GraphicsLowerCornerTop As Integer
            '-----------------
            l_ValueFixSpace = 10
            ' Preview space is the panel width minus the slider, lock checkbox, combo box and a
            ' 10-pixel margin. For example, 300 − 100 − 20 − 90 − 10 = 80. The height runs from
            ' the top of the visibility checkbox to the bottom of the lock checkbox.
            l_OverallAvailableWidth = Me.PanelMain.Width - Me.SldOpacity.Width - ChkLockLayerTransMask.Width - CmbBlendMode.Width - l_ValueFixSpace
            l_GraphicsLowerCornerTop = Me.ChkLockLayerTransMask.Top + Me.ChkLockLayerTransMask.Height - Me.ChkLayerVisibility.Top
            ' With no mask, the layer preview fills the whole area. With a mask, both previews
            ' shrink to 75% of it (80 → 60 wide) and have the same size, so they can overlap.
            If l_BmpAuxPrevMask Is Nothing Then
                Me.PicLayerImagePreview.Width = l_OverallAvailableWidth
                Me.PicLayerImagePreview.Height = l_GraphicsLowerCornerTop
            Else
                'show the alpha mask
                Me.PicLayerImagePreview.Width = 0.75 * l_OverallAvailableWidth
                Me.PicLayerImagePreview.Height = 0.75 * l_GraphicsLowerCornerTop
                Me.PicLayerAlphaMaskPreview.Width = Me.PicLayerImagePreview.Width
                Me.PicLayerAlphaMaskPreview.Height = Me.PicLayerImagePreview.Height
                '------

            End If
            '-----------------------------------
            If Not (l_BmpPreview Is Nothing) Then
                Dim l_GraphicLayerPreview As Bitmap
                Dim l_Ratio As Double
                Dim l_NewWidth As Long
                Dim l_NewHeight As Long

                ' A 32-bit ARGB bitmap is used so that transparent parts of the layer show the
                ' background drawn by DrawTransparentBG_Bmp.
                l_GraphicLayerPreview = New Bitmap(Me.PicLayerImagePreview.Width, Me.PicLayerImagePreview.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

                l_GdiPlusDraw = New Cls2010GdiPlusDraw
                l_GdiPlusDraw.SetImageBitmap(l_GraphicLayerPreview)
                l_GdiPlusDraw.DrawTransparentBG_Bmp(0, 0, l_GraphicLayerPreview.Width, l_GraphicLayerPreview.Height, 1, 10, 10, Nothing, Nothing, 0, 0)

                ' The image is fitted while keeping its aspect ratio. First it is set to full
                ' width; if that makes it too tall, it is set to full height instead. For a
                ' 100×200 source in a 60×30 box, the ratio is 2, so the height of 120 is clamped
                ' to 30 and the width becomes 15. The x offset is CInt(22.5), which is 22.
                l_Ratio = l_BmpPreview.Height / l_BmpPreview.Width
                l_NewWidth = l_GraphicLayerPreview.Width
                l_NewHeight = l_NewWidth * l_Ratio
                If l_NewHeight > l_GraphicLayerPreview.Height Then
                    l_NewHeight = l_GraphicLayerPreview.Height
                    l_NewWidth = l_NewHeight / l_Ratio
                End If

                Dim g As Graphics = Graphics.FromImage(l_GraphicLayerPreview)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
                g.DrawImage(l_BmpPreview, CInt((l_GraphicLayerPreview.Width - l_NewWidth) / 2), CInt((l_GraphicLayerPreview.Height - l_NewHeight) / 2), l_NewWidth, l_NewHeight)
                g.Dispose()

                ' The old bitmap is disposed only after the PictureBox shows the new one, so the
                ' control never paints a disposed image.
                Dim l_OldLayerPreview As Image = Me.PicLayerImagePreview.Image
                Me.PicLayerImagePreview.Image = l_GraphicLayerPreview
                If Not (l_OldLayerPreview Is Nothing) Then l_OldLayerPreview.Dispose()

                l_GraphicLayerPreview = Nothing
            End If

            If Not (l_BmpAuxPrevMask Is Nothing) Then
                Dim l_AlphaMaskPreview As Bitmap
                Dim l_Ratio As Double
                Dim l_NewWidth As Long
                Dim l_NewHeight As Long

                ' The mask preview is 24-bit with no alpha channel. A black inset border is drawn
                ' first, and the mask is then drawn over it with the same aspect-fit steps as the
                ' layer preview.
                l_AlphaMaskPreview = New Bitmap(Me.PicLayerAlphaMaskPreview.Width, Me.PicLayerAlphaMaskPreview.Height, System.Drawing.Imaging.PixelFormat.Format24bppRgb)
                l_GdiPlusDraw = New Cls2010GdiPlusDraw
                l_GdiPlusDraw.SetImageBitmap(l_AlphaMaskPreview)
                l_GdiPlusDraw.DrawRectangle(0, 0, l_AlphaMaskPreview.Width, l_AlphaMaskPreview.Height, 1, Nothing, Color.Black, False, True, Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)


                l_Ratio = l_BmpAuxPrevMask.Height / l_BmpAuxPrevMask.Width
                l_NewWidth = l_AlphaMaskPreview.Width
                l_NewHeight = l_NewWidth * l_Ratio
                If l_NewHeight > l_AlphaMaskPreview.Height Then
                    l_NewHeight = l_AlphaMaskPreview.Height
                    l_NewWidth = l_NewHeight / l_Ratio
                End If

                Dim g As Graphics = Graphics.FromImage(l_AlphaMaskPreview)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBilinear
                g.DrawImage(l_BmpAuxPrevMask, CInt((l_AlphaMaskPreview.Width - l_NewWidth) / 2), CInt((l_AlphaMaskPreview.Height - l_NewHeight) / 2), l_NewWidth, l_NewHeight)
                g.Dispose()

                ' The old bitmap is swapped out and disposed in the same way as the layer preview.
                Dim l_OldMaskPreview As Image = Me.PicLayerAlphaMaskPreview.Image
                Me.PicLayerAlphaMaskPreview.Image = l_AlphaMaskPreview
                If Not (l_OldMaskPreview Is Nothing) Then l_OldMaskPreview.Dispose()
                l_AlphaMaskPreview = Nothing

                ' Pins the mask preview to the lower-right corner of the preview area, inset by 2
                ' pixels, so it overlaps the corner of the larger layer preview.
                Me.PicLayerAlphaMaskPreview.Left = Me.PicLayerImagePreview.Left + l_OverallAvailableWidth - Me.PicLayerAlphaMaskPreview.Width - 2
                Me.PicLayerAlphaMaskPreview.Top = Me.PicLayerImagePreview.Top + l_GraphicsLowerCornerTop - Me.PicLayerAlphaMaskPreview.Height - 2

                Me.PicLayerAlphaMaskPreview.Visible = True

                ' Places the disable checkbox on the mask preview's lower-right corner, hanging 2
                ' pixels past its edge.
                Me.ChkDisableAlphaMask.Left = Me.PicLayerAlphaMaskPreview.Left + Me.PicLayerAlphaMaskPreview.Width - Me.ChkDisableAlphaMask.Width + 2
                Me.ChkDisableAlphaMask.Top = Me.PicLayerAlphaMaskPreview.Top + Me.PicLayerAlphaMaskPreview.Height - Me.ChkDisableAlphaMask.Height + 2
                Me.ChkDisableAlphaMask.Visible = True

            Else
                ' Without a mask, the mask preview and its toggle are hidden, but their old image
                ' and position are kept.
                Me.PicLayerAlphaMaskPreview.Visible = False
                Me.ChkDisableAlphaMask.Visible = False
            End If
        End If


    End Sub
    '--------------------------------------------------------------------------------------------------------------
    Public Property ActiveLayer() As Boolean
        Get
            ActiveLayer = l_ActiveLayer
        End Get
        Set(ByVal value As Boolean)

            ' The stored flag is always updated. The colours are applied only when the panel does
            ' not already show the target colour.
            l_ActiveLayer = value

            If l_ActiveLayer = True Then
                If Not (Me.PanelMain.BackColor = l_HighlighColor) Then
                    Me.PanelMain.BackColor = l_HighlighColor
                    Me.RectShapeFrame1.FillColor = l_HighlighColor
                    Me.LblLayerName.ForeColor = SystemColors.HighlightText
                    Me.LblLayerName.Font = New Font(Me.LblLayerName.Font, FontStyle.Bold)
                End If
            Else
                If Not (Me.PanelMain.BackColor = SystemColors.Control) Then
                    Me.PanelMain.BackColor = SystemColors.Control
                    ' When inactive, the frame takes the control's own back colour, while the
                    ' panel takes the system control colour.
                    Me.RectShapeFrame1.FillColor = Me.BackColor
                    Me.LblLayerName.ForeColor = SystemColors.ControlText
                    Me.LblLayerName.Font = New Font(Me.LblLayerName.Font, FontStyle.Regular)
                End If
            End If
        End Set
    End Property
    Public Property SelectedLayer() As Boolean
        Get
            SelectedLayer = l_SelectedLayer
        End Get
        Set(ByVal value As Boolean)
            ' Clearing selection also drops the active flag, so a row cannot stay active without
            ' being selected.
            l_SelectedLayer = value
            If Not (l_SelectedLayer) Then l_ActiveLayer = False

            If l_SelectedLayer = True Then
                If Not (Me.PanelMain.BackColor = l_SelectedColor) Then
                    Me.PanelMain.BackColor = l_SelectedColor
                    Me.RectShapeFrame1.FillColor = l_SelectedColor
                    Me.LblLayerName.ForeColor = SystemColors.HighlightText
                    Me.LblLayerName.Font = New Font(Me.LblLayerName.Font, FontStyle.Bold)
                End If
            Else
                If Not (Me.PanelMain.BackColor = SystemColors.Control) Then
                    Me.PanelMain.BackColor = SystemColors.Control
                    Me.RectShapeFrame1.FillColor = Me.BackColor
                    Me.LblLayerName.ForeColor = SystemColors.ControlText
                    Me.LblLayerName.Font = New Font(Me.LblLayerName.Font, FontStyle.Regular)
                End If
            End If

        End Set
    End Property
    '---------------------------------------------------------------------------
    Private Sub MyControls_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lblLayerName.MouseDown, PanelMain.MouseDown
        ' Clicking the name or the empty panel always asks the owner to activate this layer.
        RaiseEvent LayerActivated(Me)
    End Sub
    Private Sub SldOpacity_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles SldOpacity.MouseDown, ChkLayerVisibility.MouseDown, ChkLockLayerTransMask.MouseDown, ChkDisableAlphaMask.MouseDown, CmbBlendMode.MouseDown
        ' Clicking an editing control activates the row only when it is neither selected nor
        ' active. Clicking inside a row that is already selected does not change the owner's
        ' selection.
        If Not (SelectedLayer) And Not (ActiveLayer) Then
            RaiseEvent LayerActivated(Me)
        End If
    End Sub
    '---------------------------------------------------------------------------
    Private Sub PicGroupedObj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicGroupedObj.Click
        RaiseEvent GroupButtonClicked(Me)
    End Sub
    '---------------------------------------------------------------------------
    '---------------------------------------------------------------------------
    Private Sub SldOpacity_ScrollStarted(ByVal StartValue As Single) Handles SldOpacity.ScrollStarted
        RaiseEvent Opacity_ChangeStarted(SldOpacity.Value)
    End Sub
    Private Sub SldOpacity_UserScrollsValues(ByVal l_NewSelectedValue As Single) Handles SldOpacity.UserScrollsValues
        RaiseEvent Opacity_Changing(SldOpacity.Value)
    End Sub
    Private Sub SldOpacity_ScrollEnded(ByVal EndValue As Single) Handles SldOpacity.ScrollEnded
        RaiseEvent Opacity_ChangeEnded(SldOpacity.Value)
    End Sub
    Private Sub SldOpacity_UserSelectedNewValue(ByVal l_NewSelectedValue As Single) Handles SldOpacity.UserSelectedNewValue
        RaiseEvent Opacity_SetNewValue(SldOpacity.Value)
    End Sub
    '---------------------------------------------------------------------------
    Private Sub ChkLayerVisibility_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Raised only for user clicks, because the LayerIsVisible setter detaches this handler.
        ' The value sent is the model sense (true means visible), not the checkbox state.
        RaiseEvent LayerVisiblityChanged(Me.LayerIsVisible)
    End Sub
    Private Sub ChkLockLayerTransMask_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Raised only for user clicks, because the LayerMaskLockMode setter detaches this handler
        ' while it writes.
        RaiseEvent LayerMaskLockModeChanged(Me.LayerMaskLockMode)
    End Sub
    Private Sub ChkDisableAlphaMask_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Sends the model sense (true means the mask is enabled), not the raw checkbox state.
        RaiseEvent LayerAlphaMaskEnabledChanged(Me.AlphaMaskEnabled)
    End Sub
    Private Sub CmbBlendMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Raised only when the user picks a mode. The constructor and the LayerBlendMode setter
        ' both run without this handler attached.
        RaiseEvent LayerBlendModeChanged(Me.LayerBlendMode)
    End Sub
    '-----------------
    Private Sub PicLayerImagePreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicLayerImagePreview.Click
        ' The two previews overlap, so a click brings the clicked one to the front. The disable
        ' checkbox is then raised again so it stays on top of either preview.
        PicLayerImagePreview.BringToFront()
        ChkDisableAlphaMask.BringToFront()
    End Sub
    Private Sub PicLayerAlphaMaskPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicLayerAlphaMaskPreview.Click
        PicLayerAlphaMaskPreview.BringToFront()
        ChkDisableAlphaMask.BringToFront()
    End Sub
End Class
