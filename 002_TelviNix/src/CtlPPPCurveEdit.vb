''' <summary>
''' A user control that edits a working copy of a curve. HookToPPPCustomCurve clones the caller's
''' curve (or builds a default one), fills the channel dropdowns and links that copy to the graph
''' control, which draws the curve and handles point editing. Changes made in the graph come back
''' through its events, are cloned into the copy and re-raised to the host. Toolbar and tension
''' edits instead change the copy directly and link it to the graph again. A timer restarts on every
''' graph change, so CurveUpdatedStable is raised only once changes pause.
''' </summary>
Public Class CtlPPPCurveEdit

    ''' <summary>
    ''' Working curve that every edit handler changes and relinks. It is Nothing until
    ''' HookToPPPCustomCurve runs, which is why each handler checks it first.
    ''' </summary>
    Private l_HookedCurve As ClsPPPCustomCurve
    ''' <summary>
    ''' Backing flags for the Show* properties. All start True, matching toolbar items that are
    ''' visible by default.
    ''' </summary>
    Private l_Show_TSBtnCurveName As Boolean = True
    Private l_Show_TSBtnMenuCurveRenderMode As Boolean = True
    Private l_Show_TBBtnInputCH As Boolean = True
    Private l_Show_TBBtnOutputCH As Boolean = True

    ''' <summary>
    ''' Pointer will be moved is about to start
    ''' </summary>
    Public Event CurvePointMoveStarted()

    ''' <summary>
    ''' Pointer movement ended
    ''' </summary>
    Public Event CurvePointMoveEnded()

    ''' <summary>
    ''' Pointer movement ended cloned version
    ''' </summary>
    Public Event CurvePointMoveEnded2(ByRef ChangedCurve As ClsPPPCustomCurve)

    ''' <summary>
    ''' Event occurs while the PPPCurve is being updated due to mouse draging
    ''' </summary>
    Public Event CurvePointMoving(ByRef ChangedCurve As ClsPPPCustomCurve)

    ''' <summary>
    ''' Event occurs while the PPPCurve is being updated due to mouse draging
    ''' </summary>
    Public Event CurveUpdated(ByRef ChangedCurve As ClsPPPCustomCurve)

    ''' <summary>
    ''' Event Occurs when PPPCurve is stable (i.e. no recent changes have been made)
    ''' </summary>
    Public Event CurveUpdatedStable(ByRef ChangedCurve As ClsPPPCustomCurve)

    ''' <summary>
    ''' The graph and tension control stay hidden until HookToPPPCustomCurve gives them a curve to
    ''' show.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DisableControl()
    End Sub

    Private Sub CtlPPPCurveEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ApplySkin(Me, True)
    End Sub

    Public Sub HookToPPPCustomCurve(ByRef l_CustomCurve As ClsPPPCustomCurve, Optional ByVal RaiseCurvedUpdatedEvents As Boolean = True)

        ' Cleared first, so a Nothing argument never keeps the previous curve; the Else branch
        ' builds a default S-shaped brightness curve with tension 0.5 instead.
        l_HookedCurve = Nothing
        If l_CustomCurve IsNot Nothing Then
            l_CustomCurve.CloneTo(l_HookedCurve)
        Else
            l_HookedCurve = New ClsPPPCustomCurve("Default Curve", PPPCommonCurveTypes.S_ShapedCurve, PPPCustomCurveChannel.Brightness, PPPCustomCurveChannel.Brightness, 0.5!, True)
        End If

        ' Tension is stored as a fraction and shown as a percentage; Int truncates, so 0.5 shows
        ' as 50 and 0.327 as 32. The default value of 50 matches the default curve's 0.5.
        CtlTension.Value = Int(l_HookedCurve.CurveTens * 100)
        CtlTension.DefaultValue = 50!

        FillChannelToolStripDropdown(TBBtnInputCH)
        ' Click handlers are attached after the dropdown is filled; the TypeOf check skips items
        ' such as separators that are not menu items.
        For Each l_item In TBBtnInputCH.DropDownItems
            If TypeOf l_item Is ToolStripMenuItem Then
                AddHandler CType(l_item, ToolStripMenuItem).Click, AddressOf TSBtnInputMenuItem_Click
            End If
        Next

        FillChannelToolStripDropdown(TBBtnOutputCH)
        For Each l_item In TBBtnOutputCH.DropDownItems
            If TypeOf l_item Is ToolStripMenuItem Then
                AddHandler CType(l_item, ToolStripMenuItem).Click, AddressOf TSBtnOuputMenuItem_Click
            End If
        Next


        ' The graph receives the copy and the caller's choice of whether update events should be
        ' raised for this link.
        CtlPPPGraph1.LinkToPPPCustomCurve(l_HookedCurve, RaiseCurvedUpdatedEvents)

        ' Shows the parts that the constructor hid.
        EnableControl()

    End Sub

    Public Sub EnableControl()
        CtlPPPGraph1.Visible = True
        CtlTension.Visible = True
    End Sub
    Public Sub DisableControl()
        CtlPPPGraph1.Visible = False
        CtlTension.Visible = False
    End Sub

    ''' <summary>
    ''' Acts as one-shot: the timer disables itself before raising, so CurveUpdatedStable fires once
    ''' per burst of changes.
    ''' </summary>
    Private Sub TimerCurveChangedStable_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCurveChangedStable.Tick
        TimerCurveChangedStable.Enabled = False
        RaiseEvent CurveUpdatedStable(l_HookedCurve)
    End Sub

    ''' <summary>
    ''' The copy is refreshed before CurveUpdated is raised, so the host receives the current curve.
    ''' Turning the timer off and on restarts its interval, so steady dragging keeps pushing the
    ''' stable event back until changes stop.
    ''' </summary>
    Private Sub CtlPPPGraph1_CurveChanged(ByRef ChangedCurve As ClsPPPCustomCurve) Handles CtlPPPGraph1.CurveChanged
        ChangedCurve.CloneTo(l_HookedCurve)
        RaiseEvent CurveUpdated(l_HookedCurve)
        TimerCurveChangedStable.Enabled = False
        TimerCurveChangedStable.Enabled = True
    End Sub


    Private Sub CtlPPPGraph1_PointMoveStarted() Handles CtlPPPGraph1.PointMoveStarted
        RaiseEvent CurvePointMoveStarted()
    End Sub

    ''' <summary>
    ''' The copy is updated before both events, so handlers that read it see the final curve.
    ''' CurvePointMoveEnded2 passes the graph's own curve rather than the copy.
    ''' </summary>
    Private Sub CtlPPPGraph1_PointMoveEnded(ByRef ChangedCurve As ClsPPPCustomCurve) Handles CtlPPPGraph1.PointMoveEnded
        ChangedCurve.CloneTo(l_HookedCurve)
        RaiseEvent CurvePointMoveEnded()
        RaiseEvent CurvePointMoveEnded2(ChangedCurve)
    End Sub
    ''' <summary>
    ''' The copy is not updated during a drag; listeners get the graph's in-progress curve.
    ''' </summary>
    Private Sub CtlPPPGraph1_PointMoving(ByRef ChangedCurve As ClsPPPCustomCurve) Handles CtlPPPGraph1.PointMoving
        RaiseEvent CurvePointMoving(ChangedCurve)
    End Sub

    ''' <summary>
    ''' Handles both the final pick and scrolling, so the curve follows the slider live; for
    ''' example, a value of 75 gives a tension of 0.75, and relinking pushes it to the graph.
    ''' </summary>
    Private Sub CtlTension_PopupNewValueSelected(ByVal l_NewValue As Single) Handles CtlTension.PopupNewValueSelected, CtlTension.PopupNewValueScrolls
        If l_HookedCurve IsNot Nothing Then
            l_HookedCurve.CurveTens = (l_NewValue) / 100!
            CtlPPPGraph1.LinkToPPPCustomCurve(l_HookedCurve, True)
        End If
    End Sub

    Private Sub TSBtnCurveName_Click(sender As Object, e As EventArgs) Handles TSBtnCurveName.Click
        If l_HookedCurve IsNot Nothing Then
            Dim Tmp As String
            ' The current name is offered as the default. An empty result, which is also what
            ' InputBox returns on Cancel, leaves the name unchanged.
            Tmp = InputBox("Curve Name:", "Set New Curve Name", l_HookedCurve.CurveName)
            If Tmp <> "" Then
                l_HookedCurve.CurveName = Tmp
            End If
            CtlPPPGraph1.LinkToPPPCustomCurve(l_HookedCurve, True)
        End If
    End Sub

    ''' <summary>
    ''' Both items are cleared first and then only the one matching the current mode is checked; any
    ''' other mode leaves both unchecked.
    ''' </summary>
    Private Sub TSBtnMenuCurveRenderMode_DropDownOpening(sender As Object, e As EventArgs) Handles TSBtnMenuCurveRenderMode.DropDownOpening
        MenuRenderToThisLayerOnly.Checked = False
        MenuRenderToThisLayerAndALLUnderlyingLayers.Checked = False

        If l_HookedCurve IsNot Nothing Then
            If l_HookedCurve.CurveRenderMode = CurveRenderMode.RenderOnActiveLayer Then
                MenuRenderToThisLayerOnly.Checked = True
            End If
            If l_HookedCurve.CurveRenderMode = CurveRenderMode.RenderOnActiveLayerAndALLUnderlayingLayers Then
                MenuRenderToThisLayerAndALLUnderlyingLayers.Checked = True
            End If
        End If
    End Sub

    Private Sub MenuRenderToThisLayerOnly_Click(sender As Object, e As EventArgs) Handles MenuRenderToThisLayerOnly.Click
        If l_HookedCurve IsNot Nothing Then
            l_HookedCurve.CurveRenderMode = CurveRenderMode.RenderOnActiveLayer
            CtlPPPGraph1.LinkToPPPCustomCurve(l_HookedCurve, True)
        End If
    End Sub

    Private Sub MenuRenderToThisLayerAndALLUnderlyingLayers_Click(sender As Object, e As EventArgs) Handles MenuRenderToThisLayerAndALLUnderlyingLayers.Click
        If l_HookedCurve IsNot Nothing Then
            l_HookedCurve.CurveRenderMode = CurveRenderMode.RenderOnActiveLayerAndALLUnderlayingLayers
            CtlPPPGraph1.LinkToPPPCustomCurve(l_HookedCurve, True)
        End If
    End Sub

    ''' <summary>
    ''' Added at run time in HookToPPPCustomCurve rather than by Handles. The channel comes from the
    ''' ClsPPPComboItem stored in the clicked item's Tag; sender is typed as Object, so .tag is
    ''' resolved late at run time.
    ''' </summary>
    Private Sub TSBtnInputMenuItem_Click(sender As Object, e As EventArgs)
        If l_HookedCurve IsNot Nothing Then
            l_HookedCurve.InputChannel = CInt(CType(sender.tag, ClsPPPComboItem).Value)
            CtlPPPGraph1.LinkToPPPCustomCurve(l_HookedCurve, True)
        End If
    End Sub

    Private Sub TSBtnOuputMenuItem_Click(sender As Object, e As EventArgs)
        If l_HookedCurve IsNot Nothing Then
            l_HookedCurve.OutputChannel = CInt(CType(sender.tag, ClsPPPComboItem).Value)
            CtlPPPGraph1.LinkToPPPCustomCurve(l_HookedCurve, True)
        End If
    End Sub


    ''' <summary>
    ''' Before the menu opens, SearchPPPComboItemValue is given the curve's current channel, so the
    ''' menu reflects the curve rather than the last click.
    ''' </summary>
    Private Sub TBBtnInputCH_DropDownOpening(sender As Object, e As EventArgs) Handles TBBtnInputCH.DropDownOpening
        If l_HookedCurve IsNot Nothing Then
            SearchPPPComboItemValue(TBBtnInputCH, l_HookedCurve.InputChannel)
        End If
    End Sub
    Private Sub TBBtnOutputCH_DropDownOpening(sender As Object, e As EventArgs) Handles TBBtnOutputCH.DropDownOpening
        If l_HookedCurve IsNot Nothing Then
            SearchPPPComboItemValue(TBBtnOutputCH, l_HookedCurve.OutputChannel)
        End If
    End Sub

    ''' <summary>
    ''' The four add and copy buttons differ only in the two flags passed: the first is True for the
    ''' right-hand buttons, the second True for the copy buttons.
    ''' </summary>
    Private Sub TSBtnAddControlPointToTheLeft_Click(sender As Object, e As EventArgs) Handles TSBtnAddControlPointToTheLeft.Click
        CtlPPPGraph1.AddPointToGraph(False, False)
    End Sub
    Private Sub TSBtnCopyControlPointToTheLeft_Click(sender As Object, e As EventArgs) Handles TSBtnCopyControlPointToTheLeft.Click
        CtlPPPGraph1.AddPointToGraph(False, True)
    End Sub
    Private Sub TSBtnCopyControlPointToTheRight_Click(sender As Object, e As EventArgs) Handles TSBtnCopyControlPointToTheRight.Click
        CtlPPPGraph1.AddPointToGraph(True, True)
    End Sub
    Private Sub TSBtnAddControlPointToTheRight_Click(sender As Object, e As EventArgs) Handles TSBtnAddControlPointToTheRight.Click
        CtlPPPGraph1.AddPointToGraph(True, False)
    End Sub
    Private Sub TSBtnDeleteControlPoint_Click(sender As Object, e As EventArgs) Handles TSBtnDeleteControlPoint.Click
        CtlPPPGraph1.DeleteActivePoint()
    End Sub
    Private Sub TSBtnFilpH_Click(sender As Object, e As EventArgs) Handles TSBtnFilpH.Click
        CtlPPPGraph1.FlipGarphH()
    End Sub
    Private Sub TSBtnFlipV_Click(sender As Object, e As EventArgs) Handles TSBtnFlipV.Click
        CtlPPPGraph1.FlipGarphV()
    End Sub

    ''' <summary>
    ''' Use this to show/hide key area of the Curve editor
    ''' </summary>
    Public Property ShowBtnCurveName As Boolean
        Get
            Return l_Show_TSBtnCurveName
        End Get
        Set(value As Boolean)
            ' Each setter stores its flag and shows or hides the button together with its
            ' separator.
            l_Show_TSBtnCurveName = value
            TSBtnCurveName.Visible = l_Show_TSBtnCurveName
            ToolStripSeparator3.Visible = l_Show_TSBtnCurveName
        End Set
    End Property


    ''' <summary>
    ''' Use this to show/hide key area of the Curve editor
    ''' </summary>
    Public Property ShowMenuCurveRenderMode As Boolean
        Get
            Return l_Show_TSBtnMenuCurveRenderMode
        End Get
        Set(value As Boolean)
            l_Show_TSBtnMenuCurveRenderMode = value
            TSBtnMenuCurveRenderMode.Visible = l_Show_TSBtnMenuCurveRenderMode
            ToolStripSeparator2.Visible = l_Show_TSBtnMenuCurveRenderMode
        End Set
    End Property

    ''' <summary>
    ''' Use this to show/hide key area of the Curve editor
    ''' </summary>
    Public Property ShowBtnInputCH As Boolean
        Get
            Return l_Show_TBBtnInputCH
        End Get
        Set(value As Boolean)
            l_Show_TBBtnInputCH = value
            TBBtnInputCH.Visible = l_Show_TBBtnInputCH
            ' Separator1 is shared by both channel buttons, so it stays visible while either is
            ' shown; for example, hiding only the input button keeps it visible.
            ToolStripSeparator1.Visible = l_Show_TBBtnInputCH Or l_Show_TBBtnOutputCH
        End Set
    End Property

    ''' <summary>
    ''' Use this to show/hide key area of the Curve editor
    ''' </summary>
    Public Property ShowBtnOutputCH As Boolean
        Get
            Return l_Show_TBBtnOutputCH
        End Get
        Set(value As Boolean)
            l_Show_TBBtnOutputCH = value
            TBBtnOutputCH.Visible = l_Show_TBBtnOutputCH
            ToolStripSeparator1.Visible = l_Show_TBBtnInputCH Or l_Show_TBBtnOutputCH
        End Set
    End Property

    Private Sub CtlPPPCurveEdit_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' The tension control is pinned to the bottom-right corner with a 2-pixel margin, over the
        ' graph, which fills the width and all the height below the toolbar.
        CtlTension.Left = Me.Width - CtlTension.Width - 2
        CtlTension.Top = Me.Height - CtlTension.Height - 2
        CtlPPPGraph1.Width = Me.Width
        CtlPPPGraph1.Height = Me.Height - ToolStrip1.Height
    End Sub
End Class
