' A user control that shows and edits the effect settings of the active vectorial object of a
' hooked CtlPPPImager. HookToPPPImgCtl stores the imager, and its ActiveObjectChanged and
' SelectedAreaChanged events both lead to UpdatePanelControls. That method copies the object's
' effect flags into the checkboxes and lists the object's render sequence. Ticking a checkbox
' calls EnableVectorialEffect on the imager, while each edit button only raises
' EditEffectBtnClicked for the host to handle. Moving list entries restarts a timer, and its tick
' sends the reordered sequence back to the imager as one comma-separated string.
Imports IEvolution2

Public Class CtlEffectsPanel
    ''' <summary>
    ''' Nothing until HookToPPPImgCtl is called; because it is declared WithEvents, assigning a new
    ''' imager moves the ActiveObjectChanged and SelectedAreaChanged handlers below onto that
    ''' imager.
    ''' </summary>
    Dim WithEvents l_ActiveEffectsPPPImgCtl As CtlPPPImager


    ''' <summary>
    ''' Raised by the Btn*_Click handlers with the matching effect type; the panel opens no editor
    ''' itself, so the host must subscribe to act on it.
    ''' </summary>
    Public Event EditEffectBtnClicked(l_EffectToEdit As VectorialEffectTypes)

    Private Sub CtlEffectsPanel_Load(sender As Object, e As EventArgs) Handles Me.Load
        ApplySkin(Me, True)
        ' Set after ApplySkin so these captions keep the system control text colour whatever the
        ' skin assigned.
        GBEffectsToggle.ForeColor = System.Drawing.SystemColors.ControlText
        GBEffectsAdvanced.ForeColor = System.Drawing.SystemColors.ControlText
    End Sub

    Private Sub CtlEffectsPanel_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Dim l_Margin As Integer
        l_Margin = 5
        ' Stacks the advanced group directly under the toggle group and lets it fill the rest of
        ' the height less a 5 pixel margin; e.g. Height 400 with toggle Top 0 and Height 150 gives
        ' Top 150 and Height 245, then the list gets Top 16 and Height 219.
        GBEffectsAdvanced.Top = GBEffectsToggle.Top + GBEffectsToggle.Height
        GBEffectsAdvanced.Height = Me.Height - GBEffectsAdvanced.Top - l_Margin

        ListBox1.Top = 16
        ListBox1.Height = (GBEffectsAdvanced.Height - ListBox1.Top) - 10
    End Sub

    ''' <summary>
    ''' Only stores the reference (ByRef is not needed for that) and refreshes at once, so the panel
    ''' matches the imager's current object without waiting for an event.
    ''' </summary>
    Public Sub HookToPPPImgCtl(ByRef pPPPImgCtl As CtlPPPImager)
        l_ActiveEffectsPPPImgCtl = pPPPImgCtl
        UpdatePanelControls()
    End Sub


    Public Sub UpdatePanelControls()
        ' The panel shows effect state only while the imager has an active object; otherwise
        ' everything is cleared.
        If l_ActiveEffectsPPPImgCtl.ActiveVObjRef Is Nothing = False Then

            ' With a selected area the checkboxes are cleared, yet the render sequence list below
            ' is still filled from the active object.
            If l_ActiveEffectsPPPImgCtl.SelectedArea = True Then
                ClearEffectBoxes()
            Else
                'Sets the current effect flags to reflect the current vobject's settings
                Shadow_Enabled = l_ActiveEffectsPPPImgCtl.ActiveVObjRef.VObjEffects.Shadow_Enabled
                ChkInnerShadow_Enabled = l_ActiveEffectsPPPImgCtl.ActiveVObjRef.VObjEffects.InnerShadow_Enabled
                Glow_Enabled = l_ActiveEffectsPPPImgCtl.ActiveVObjRef.VObjEffects.Glow_Enabled
                InnerGlow_Enabled = l_ActiveEffectsPPPImgCtl.ActiveVObjRef.VObjEffects.InnerGlow_Enabled
                ' The bevel checkbox is driven by the object's d3D_Enabled flag.
                Bevel_Enabled = l_ActiveEffectsPPPImgCtl.ActiveVObjRef.VObjEffects.d3D_Enabled
                Inline_Enabled = l_ActiveEffectsPPPImgCtl.ActiveVObjRef.VObjEffects.Inline_Enabled
                ChkOutline_Enabled = l_ActiveEffectsPPPImgCtl.ActiveVObjRef.VObjEffects.Outline_Enabled
                Deep3D_Enabled = l_ActiveEffectsPPPImgCtl.ActiveVObjRef.VObjEffects.Deep3D_Enabled
                Perspective_Enabled = l_ActiveEffectsPPPImgCtl.ActiveVObjRef.VObjEffects.Prespective_Enabled
                Emboos_Enabled = l_ActiveEffectsPPPImgCtl.ActiveVObjRef.VObjEffects.Emboss_Enabled
                Paint_Enabled = l_ActiveEffectsPPPImgCtl.ActiveVObjRef.VObjEffects.Paint_Enabled

            End If

            FillRenderSequenceList(l_ActiveEffectsPPPImgCtl.ActiveVObjRef)

        Else
            ' Stops any pending reorder so the tick handler does not send a sequence once there is
            ' no active object.
            TimerRenderEffectsSequenceChange.Enabled = False
            ClearEffectBoxes()
            ListBox1.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Goes through the properties rather than the checkboxes so handlers stay detached and every
    ''' edit button is disabled too.
    ''' </summary>
    Private Sub ClearEffectBoxes()
        Shadow_Enabled = False
        ChkInnerShadow_Enabled = False
        Glow_Enabled = False
        InnerGlow_Enabled = False
        Bevel_Enabled = False
        Inline_Enabled = False
        ChkOutline_Enabled = False
        Deep3D_Enabled = False
        Perspective_Enabled = False
        Emboos_Enabled = False
        Paint_Enabled = False
    End Sub

    ''' <summary>
    ''' Has no Handles clause; within this file it is attached only by the property setters, each of
    ''' which leaves exactly one subscription on its checkbox.
    ''' </summary>
    Private Sub CheckBox_CheckedChanged(sender As Object, e As EventArgs)
        If l_ActiveEffectsPPPImgCtl Is Nothing = False Then

            If l_ActiveEffectsPPPImgCtl.ActiveVObjRef Is Nothing = False Then

                Dim lHand As New ClsHourGlass
                ' Dispatches on the sender's control name through late binding, so a checkbox
                ' renamed in the designer silently stops enabling its effect.
                Select Case sender.name
                    Case "ChkShadow" : l_ActiveEffectsPPPImgCtl.EnableVectorialEffect(VectorialEffectTypes.ShadowEffect, sender.checked, False, True)
                    Case "ChkInnerShadow" : l_ActiveEffectsPPPImgCtl.EnableVectorialEffect(VectorialEffectTypes.InnerShadowEffect, sender.checked, False, True)
                    Case "ChkGlow" : l_ActiveEffectsPPPImgCtl.EnableVectorialEffect(VectorialEffectTypes.GlowEffect, sender.checked, False, True)
                    Case "ChkInnerGlow" : l_ActiveEffectsPPPImgCtl.EnableVectorialEffect(VectorialEffectTypes.InnerGlowEffect, sender.checked, False, True)
                    Case "ChkBevel" : l_ActiveEffectsPPPImgCtl.EnableVectorialEffect(VectorialEffectTypes.d3DBevel, sender.checked, False, True)
                    Case "ChkInline" : l_ActiveEffectsPPPImgCtl.EnableVectorialEffect(VectorialEffectTypes.InlineEffect, sender.checked, False, True)
                    Case "ChkOutline" : l_ActiveEffectsPPPImgCtl.EnableVectorialEffect(VectorialEffectTypes.OutlineEffect, sender.checked, False, True)
                    Case "ChkDeep3D" : l_ActiveEffectsPPPImgCtl.EnableVectorialEffect(VectorialEffectTypes.Depth3D, sender.checked, False, True)
                    Case "ChkPerspective" : l_ActiveEffectsPPPImgCtl.EnableVectorialEffect(VectorialEffectTypes.Prespective, sender.checked, False, True)
                    Case "ChkEmboss" : l_ActiveEffectsPPPImgCtl.EnableVectorialEffect(VectorialEffectTypes.Emboss, sender.checked, False, True)
                    Case "ChkPaint" : l_ActiveEffectsPPPImgCtl.EnableVectorialEffect(VectorialEffectTypes.PaintEffect, sender.checked, False, True)

                End Select


            End If
            ' Derives the button name by dropping the first three characters: "ChkGlow" gives
            ' "Glow" and then "BtnGlow". Each button must therefore sit directly in
            ' TableLayoutPanel1 under that name. This runs even when there is no active object.
            TableLayoutPanel1.Controls("Btn" + CType(Mid(sender.name, 4), String)).Enabled = sender.checked
        End If

    End Sub

    ''' <summary>
    ''' Every effect property follows this pattern: the getter reads the checkbox, and the setter
    ''' detaches the handler, sets the check and the matching edit button together, then reattaches.
    ''' Removing before adding keeps the handler from stacking up over repeated sets.
    ''' </summary>
    Public Property Shadow_Enabled As Boolean
        Get
            Return ChkShadow.Checked
        End Get
        Set(value As Boolean)
            RemoveHandler ChkShadow.CheckedChanged, AddressOf CheckBox_CheckedChanged
            ChkShadow.Checked = value
            BtnShadow.Enabled = value
            AddHandler ChkShadow.CheckedChanged, AddressOf CheckBox_CheckedChanged
        End Set
    End Property

    ''' <summary>
    ''' Exposed under the checkbox's own name, unlike most of its siblings.
    ''' </summary>
    Public Property ChkInnerShadow_Enabled As Boolean
        Get
            Return ChkInnerShadow.Checked
        End Get
        Set(value As Boolean)
            RemoveHandler ChkInnerShadow.CheckedChanged, AddressOf CheckBox_CheckedChanged
            ChkInnerShadow.Checked = value
            BtnInnerShadow.Enabled = value
            AddHandler ChkInnerShadow.CheckedChanged, AddressOf CheckBox_CheckedChanged
        End Set
    End Property

    Public Property Glow_Enabled As Boolean
        Get
            Return ChkGlow.Checked
        End Get
        Set(value As Boolean)
            RemoveHandler ChkGlow.CheckedChanged, AddressOf CheckBox_CheckedChanged
            ChkGlow.Checked = value
            BtnGlow.Enabled = value
            AddHandler ChkGlow.CheckedChanged, AddressOf CheckBox_CheckedChanged
        End Set
    End Property

    Public Property InnerGlow_Enabled As Boolean
        Get
            Return ChkInnerGlow.Checked
        End Get
        Set(value As Boolean)
            RemoveHandler ChkInnerGlow.CheckedChanged, AddressOf CheckBox_CheckedChanged
            ChkInnerGlow.Checked = value
            BtnInnerGlow.Enabled = value
            AddHandler ChkInnerGlow.CheckedChanged, AddressOf CheckBox_CheckedChanged
        End Set
    End Property

    Public Property Bevel_Enabled As Boolean
        Get
            Return ChkBevel.Checked
        End Get
        Set(value As Boolean)
            RemoveHandler ChkBevel.CheckedChanged, AddressOf CheckBox_CheckedChanged
            ChkBevel.Checked = value
            BtnBevel.Enabled = value
            AddHandler ChkBevel.CheckedChanged, AddressOf CheckBox_CheckedChanged
        End Set
    End Property

    Public Property Inline_Enabled As Boolean
        Get
            Return ChkInline.Checked
        End Get
        Set(value As Boolean)
            RemoveHandler ChkInline.CheckedChanged, AddressOf CheckBox_CheckedChanged
            ChkInline.Checked = value
            BtnInline.Enabled = value
            AddHandler ChkInline.CheckedChanged, AddressOf CheckBox_CheckedChanged
        End Set
    End Property

    Public Property ChkOutline_Enabled As Boolean
        Get
            Return ChkOutline.Checked
        End Get
        Set(value As Boolean)
            RemoveHandler ChkOutline.CheckedChanged, AddressOf CheckBox_CheckedChanged
            ChkOutline.Checked = value
            BtnOutline.Enabled = value
            AddHandler ChkOutline.CheckedChanged, AddressOf CheckBox_CheckedChanged
        End Set
    End Property

    Public Property Deep3D_Enabled As Boolean
        Get
            Return ChkDeep3D.Checked
        End Get
        Set(value As Boolean)
            RemoveHandler ChkDeep3D.CheckedChanged, AddressOf CheckBox_CheckedChanged
            ChkDeep3D.Checked = value
            BtnDeep3D.Enabled = value
            AddHandler ChkDeep3D.CheckedChanged, AddressOf CheckBox_CheckedChanged
        End Set
    End Property

    Public Property Perspective_Enabled As Boolean
        Get
            Return ChkPerspective.Checked
        End Get
        Set(value As Boolean)
            RemoveHandler ChkPerspective.CheckedChanged, AddressOf CheckBox_CheckedChanged
            ChkPerspective.Checked = value
            BtnPerspective.Enabled = value
            AddHandler ChkPerspective.CheckedChanged, AddressOf CheckBox_CheckedChanged
        End Set
    End Property

    ''' <summary>
    ''' Spelled Emboos, but it drives ChkEmboss and BtnEmboss.
    ''' </summary>
    Public Property Emboos_Enabled As Boolean
        Get
            Return ChkEmboss.Checked
        End Get
        Set(value As Boolean)
            RemoveHandler ChkEmboss.CheckedChanged, AddressOf CheckBox_CheckedChanged
            ChkEmboss.Checked = value
            BtnEmboss.Enabled = value
            AddHandler ChkEmboss.CheckedChanged, AddressOf CheckBox_CheckedChanged
        End Set
    End Property

    Public Property Paint_Enabled As Boolean
        Get
            Return ChkPaint.Checked
        End Get
        Set(value As Boolean)
            RemoveHandler ChkPaint.CheckedChanged, AddressOf CheckBox_CheckedChanged
            ChkPaint.Checked = value
            BtnPaint.Enabled = value
            AddHandler ChkPaint.CheckedChanged, AddressOf CheckBox_CheckedChanged
        End Set
    End Property

    ''' <summary>
    ''' An object switch in the imager refreshes checkboxes and render list together.
    ''' </summary>
    Private Sub l_ActiveEffectsPPPImgCtl_ActiveObjectChanged() Handles l_ActiveEffectsPPPImgCtl.ActiveObjectChanged
        UpdatePanelControls()
    End Sub

    ''' <summary>
    ''' Entering or leaving a selected area changes whether the checkboxes show the object's flags
    ''' or are cleared.
    ''' </summary>
    Private Sub l_ActiveEffectsPPPImgCtl_SelectedAreaChanged() Handles l_ActiveEffectsPPPImgCtl.SelectedAreaChanged
        UpdatePanelControls()
    End Sub

    ''' <summary>
    ''' The edit buttons are enabled only while their checkbox is ticked, so edit requests come just
    ''' for effects that are on.
    ''' </summary>
    Private Sub BtnShadow_Click(sender As Object, e As EventArgs) Handles BtnShadow.Click
        RaiseEvent EditEffectBtnClicked(VectorialEffectTypes.ShadowEffect)
    End Sub

    Private Sub BtnInnerShadow_Click(sender As Object, e As EventArgs) Handles BtnInnerShadow.Click
        RaiseEvent EditEffectBtnClicked(VectorialEffectTypes.InnerShadowEffect)
    End Sub

    Private Sub BtnGlow_Click(sender As Object, e As EventArgs) Handles BtnGlow.Click
        RaiseEvent EditEffectBtnClicked(VectorialEffectTypes.GlowEffect)
    End Sub

    Private Sub BtnInnerGlow_Click(sender As Object, e As EventArgs) Handles BtnInnerGlow.Click
        RaiseEvent EditEffectBtnClicked(VectorialEffectTypes.InnerGlowEffect)
    End Sub

    Private Sub BtnBevel_Click(sender As Object, e As EventArgs) Handles BtnBevel.Click
        RaiseEvent EditEffectBtnClicked(VectorialEffectTypes.d3DBevel)
    End Sub

    Private Sub BtnInline_Click(sender As Object, e As EventArgs) Handles BtnInline.Click
        RaiseEvent EditEffectBtnClicked(VectorialEffectTypes.InlineEffect)
    End Sub

    Private Sub BtnOutline_Click(sender As Object, e As EventArgs) Handles BtnOutline.Click
        RaiseEvent EditEffectBtnClicked(VectorialEffectTypes.OutlineEffect)
    End Sub

    Private Sub BtnDeep3D_Click(sender As Object, e As EventArgs) Handles BtnDeep3D.Click
        RaiseEvent EditEffectBtnClicked(VectorialEffectTypes.Depth3D)
    End Sub

    Private Sub BtnPerspective_Click(sender As Object, e As EventArgs) Handles BtnPerspective.Click
        RaiseEvent EditEffectBtnClicked(VectorialEffectTypes.Prespective)
    End Sub

    Private Sub BtnEmboss_Click(sender As Object, e As EventArgs) Handles BtnEmboss.Click
        RaiseEvent EditEffectBtnClicked(VectorialEffectTypes.Emboss)
    End Sub

    Private Sub BtnPaint_Click(sender As Object, e As EventArgs) Handles BtnPaint.Click
        RaiseEvent EditEffectBtnClicked(VectorialEffectTypes.PaintEffect)
    End Sub

    ''' <summary>
    ''' RenderSequnceRef is read from index 1 to Count, so it is one-based. MoveItemUp, MoveItemDown
    ''' and the timer later cast its items to ClsVObjEffectsRenderSeqData, so it must hold only that
    ''' type. An empty sequence leaves the list empty.
    ''' </summary>
    Private Sub FillRenderSequenceList(ByRef l_VObj As Cls2010VectorialObject)
        ListBox1.Items.Clear()
        Dim i As Integer
        With l_VObj.VObjEffects.RenderSequnceRef
            For i = 1 To .Count
                ListBox1.Items.Add(.Item(i))
            Next

        End With
    End Sub

    ''' <summary>
    ''' SelectedIndex is -1 when nothing is selected, which MoveItemUp's range check rejects.
    ''' </summary>
    Private Sub btnmoveeffectup_click(sender As Object, e As EventArgs) Handles BtnMoveEffectUp.Click
        If l_ActiveEffectsPPPImgCtl Is Nothing = False Then

            MoveItemUp(ListBox1.SelectedIndex)
        End If

    End Sub

   

    Private Sub btnmoveeffectdown_click(sender As Object, e As EventArgs) Handles BtnMoveEffectDown.Click
        If l_ActiveEffectsPPPImgCtl Is Nothing = False Then
            'Move this effect down
            MoveItemDown(ListBox1.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' Accepts indexes 1 to Count-1 and returns True only when it moved something. For example
    ''' [A,B,C] with index 2 removes C and inserts it at 1, giving [A,C,B], and C stays selected.
    ''' </summary>
    Public Function MoveItemUp(EffectIDX As Integer) As Boolean
        MoveItemUp = False
        If ListBox1.Items.Count > 1 AndAlso (EffectIDX > 0 And EffectIDX <= ListBox1.Items.Count - 1) Then
            Dim iTag As Object
            iTag = ListBox1.Items.Item(EffectIDX)

            ' The list gets a fresh entry built from the old entry's Value. The object's own
            ' sequence is changed only when the timer sends the string.
            Dim l_Eff As New ClsVObjEffectsRenderSeqData(CType(CType(iTag, ClsVObjEffectsRenderSeqData).Value, VectorialEffectTypes))
            ListBox1.Items.Remove(ListBox1.Items.Item(EffectIDX))
            ListBox1.Items.Insert(EffectIDX - 1, l_Eff)
            ' Reselecting the moved entry lets repeated clicks keep moving the same effect.
            ListBox1.SelectedItem = l_Eff
            l_Eff = Nothing

            'Generating a string list that
            'represents the RnderSequence
            'and send it to our PPP Image Control
            'that will redraw the active Vectorial object
            TimerRenderEffectsSequenceChange.Enabled = False
            ' Switching off then on restarts the interval, so a burst of moves ends in a single
            ' send after the last one.
            TimerRenderEffectsSequenceChange.Enabled = True
            MoveItemUp = True
        End If
    End Function


    ''' <summary>
    ''' Accepts indexes 0 to Count-2. For example [A,B,C] with index 0 becomes [B,A,C].
    ''' </summary>
    Public Function MoveItemDown(EffectIDX As Integer) As Boolean
        MoveItemDown = False
        If ListBox1.Items.Count > 1 AndAlso (EffectIDX >= 0 And EffectIDX < ListBox1.Items.Count - 1) Then
            Dim iTag As Object
            iTag = ListBox1.Items.Item(EffectIDX)
            ' As in MoveItemUp, a fresh entry replaces the moved one; only its Value carries over.
            Dim l_Eff As New ClsVObjEffectsRenderSeqData(CType(CType(iTag, ClsVObjEffectsRenderSeqData).Value, VectorialEffectTypes))
            ListBox1.Items.Remove(ListBox1.Items.Item(EffectIDX))
            ListBox1.Items.Insert(EffectIDX + 1, l_Eff)
            ListBox1.SelectedItem = l_Eff
            l_Eff = Nothing

            'Generating a string list that
            'represents the RnderSequence
            'and send it to our PPP Image Control
            'that will redraw the active Vectorial object
            TimerRenderEffectsSequenceChange.Enabled = False
            ' Restarted the same way as in MoveItemUp, so moves in either direction share one
            ' pending send.
            TimerRenderEffectsSequenceChange.Enabled = True
            MoveItemDown = True
        End If

    End Function

    Private Sub TimerRenderEffectsSequenceChange_Tick(sender As Object, e As EventArgs) Handles TimerRenderEffectsSequenceChange.Tick
        'This method sends the new effects render sequence
        'to the PPP Image Control
        TimerRenderEffectsSequenceChange.Enabled = False
        ' Starts as Nothing, which VB string concatenation treats as empty.
        Dim l_Sequence As String
        Dim l_HourGlass As New ClsHourGlass
        ' Joins each entry's Value in list order with a trailing comma. For values v1 and v2 this
        ' gives "v1,v2,".
        For k = 0 To ListBox1.Items.Count - 1
            l_Sequence = l_Sequence & CType(ListBox1.Items.Item(k), ClsVObjEffectsRenderSeqData).Value & ","
        Next
        ' Drops the final comma, so "v1,v2," becomes "v1,v2" before it is passed on.
        l_Sequence = Mid(l_Sequence, 1, Len(l_Sequence) - 1)
        l_ActiveEffectsPPPImgCtl.SetAddRenderSequenceChange_FromSequenceString(l_Sequence, True)
    End Sub

End Class
