''' <summary>
''' Borderless-style popup placed under its caller. It hides on a click outside, and hiding disposes
''' it, so each instance is shown only once.
''' </summary>
Public Class FrmPosPopup : Inherits Form

    Private Const CS_DROPSHADOW As Integer = &H20000
    Private Const CP_NOCLOSE_BUTTON As Integer = &H200

    Private mShowShadow As Boolean
    Private UserCurrentlyIntract As Boolean = False
    Private mBorderColor As Color = Color.DarkGray
    Private WithEvents l_MainCtl As Control

#Region " New"


    ''' <summary>
    ''' The popup control is reparented into this form and docked to fill it.
    ''' </summary>
    Public Sub New(ByRef l_CallerCtl As Control, ByRef l_PopupCtl As Control, Optional ByVal DropShadow As Boolean = True, Optional ByVal ForceInScreenPopUp As Boolean = True, Optional ByVal l_PopupTitle As String = "", Optional ByVal l_PopupBorderStyle As System.Windows.Forms.FormBorderStyle = Windows.Forms.FormBorderStyle.SizableToolWindow)
        MyBase.New()

        Me.InitializeComponent()
        Me.SetStyle(ControlStyles.ResizeRedraw, True)

        FormBorderStyle = l_PopupBorderStyle
        StartPosition = FormStartPosition.Manual

        If l_PopupTitle <> "" Then
            Me.Text = l_PopupTitle
        Else
            Me.Text = ""
        End If

        Me.ShowInTaskbar = False

        'Set padding so the control is in from the border
        DockPadding.All = 1

        'Set the Form size to be that of the control with a little
        'extra for the border
        Me.Width = l_PopupCtl.Width + 2
        Me.Height = l_PopupCtl.Height + 2

        'Allow for the title bar & adjust height to accommodate
        Me.Width += Me.Width - Me.ClientSize.Width
        ' After the first size is set, form size minus client size is the frame thickness.
        ' Example: control width 200 gives form 202; with a 186 client width the frame is 16, so
        ' the form becomes 218.
        Me.Height += Me.Height - Me.ClientSize.Height

        'Set Control Parent & Dock & Visiblity
        l_PopupCtl.Parent = Me
        l_PopupCtl.Dock = DockStyle.Fill
        l_PopupCtl.Visible = True

        'Set Popup position
        Me.Location = l_CallerCtl.PointToScreen(New Point(0, l_CallerCtl.Height))
        If ForceInScreenPopUp Then
            ' Only the right and bottom edges are clamped, against the primary screen's working
            ' area.
            If Me.Left + Me.Width > My.Computer.Screen.WorkingArea.Width Then
                Me.Left = My.Computer.Screen.WorkingArea.Width - Me.Width
            End If
            If Me.Top + Me.Height > My.Computer.Screen.WorkingArea.Height Then
                Me.Top = My.Computer.Screen.WorkingArea.Height - Me.Height
            End If
        End If

        mShowShadow = DropShadow
        UserCurrentlyIntract = False

        l_MainCtl = l_PopupCtl

        'if it's a color picker ctl then hide the popup while it's active
        If TypeOf l_MainCtl Is CtlColorPicker Then
            ' While the picker's own popup is open, UserCurrentlyIntract stops outside clicks from
            ' hiding this form.
            AddHandler CType(l_MainCtl, CtlColorPicker).UserInteractPickerPopupStarted, AddressOf Me.UserInteractStarted
            AddHandler CType(l_MainCtl, CtlColorPicker).UserInteractPickerPopupEnded, AddressOf Me.UserInteractEnded
        End If

        'if it's a texture pattern browser ctl then hide the popup while it's active
        If TypeOf l_MainCtl Is CtlTexturePatternBrowser Then
            AddHandler CType(l_MainCtl, CtlTexturePatternBrowser).UserInteractTexturePatternStarted, AddressOf Me.UserInteractStarted
            AddHandler CType(l_MainCtl, CtlTexturePatternBrowser).UserInteractTexturePatternEnded, AddressOf Me.UserInteractEnded
        End If

        DebugPopupFormsCouter += 1
        MyDebugTag = DebugPopupFormsCouter
        Me.TimerDebug.Enabled = False
    End Sub

#End Region

    Private Function DropShadowSupported() As Boolean
        Dim os As OperatingSystem = Environment.OSVersion
        ' True for Windows NT version 5.1 or later.
        Return (os.Platform = PlatformID.Win32NT And os.Version.CompareTo(New Version(5, 1, 0, 0)) >= 0)
    End Function 'DropShadowSupported

    ''' <summary>
    ''' The class style is read when the window handle is created, so later changes to mShowShadow
    ''' do not apply to an existing window.
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim Params As CreateParams = MyBase.CreateParams
            If mShowShadow AndAlso DropShadowSupported() Then
                Params.ClassStyle = Params.ClassStyle Or CS_DROPSHADOW
            End If
            Return Params
        End Get
    End Property

    ''' <summary>
    ''' No background fill; the docked control covers the interior and DockPadding 1 leaves this
    ''' one-pixel border visible.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        'draw a border
        Using BorderPen As New Pen(mBorderColor)
            e.Graphics.DrawRectangle(BorderPen, 0, 0, Width - 1, Height - 1)
        End Using

    End Sub

    ''' <summary>
    ''' Polls every 50 ms. The bounds test is inclusive and in screen coordinates.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If Not (MousePosition.X >= Me.Left And MousePosition.X <= Me.Left + Me.Width And _
                MousePosition.Y >= Me.Top And MousePosition.Y <= Me.Top + Me.Height) Then
            'cursor not inside the form

            'user is pressing a mouse button
            If LCase(MouseButtons.ToString) <> "none" And Not UserCurrentlyIntract Then
                'the user clicked outside the form
                'hide it


                'Special Handling when clicking
                'on a CtlColorSetsBrowseEdit combobox using the down arrow
                'you can click on the downarrow that openetd the dropdown
                'but or when using saved exteneded colorpickers sets
                'since the value is selected by user when the cursor leaves the dropdown list
                'so we need to detrct it before the popup form is hidden automatically
                Dim CancelHideAutoSelected As Boolean = False
                ' Any exception here counts as no cancel, so the form still hides.
                Try
                    If TypeOf l_MainCtl Is CtlColorSetsBrowseEdit Then
                        CancelHideAutoSelected = CType(l_MainCtl, CtlColorSetsBrowseEdit).TempCancelAutoDropDownHide
                    ElseIf TypeOf l_MainCtl Is CtlColorSetTYPESelector Then
                        CancelHideAutoSelected = CType(l_MainCtl, CtlColorSetTYPESelector).TempCancelAutoDropDownHide
                    End If
                Catch ex As Exception
                    'do nothing
                End Try

                If Not CancelHideAutoSelected Then
                    Me.Hide()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Closing becomes a hide, so all teardown happens in VisibleChanged.
    ''' </summary>
    Private Sub FrmPosPopup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'just incase it was closed
        e.Cancel = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Timer1 is enabled only once the form has been shown, so only a hide after a show tears the
    ''' form down.
    ''' </summary>
    Private Sub FrmPosPopup_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Timer1.Enabled And Not Me.Visible Then
            'hiding the control
            Timer1.Enabled = False 'should stay before next line

            ' The hosted control is removed before Dispose so it is not disposed along with the
            ' form. Dispose waits for the message under way, as the title bar's close button is
            ' still handling its click.
            Me.Controls.Remove(l_MainCtl)
            If TypeOf l_MainCtl Is CtlColorPicker Then
                RemoveHandler CType(l_MainCtl, CtlColorPicker).UserInteractPickerPopupStarted, AddressOf Me.UserInteractStarted
                RemoveHandler CType(l_MainCtl, CtlColorPicker).UserInteractPickerPopupEnded, AddressOf Me.UserInteractEnded
            End If
            If TypeOf l_MainCtl Is CtlTexturePatternBrowser Then
                RemoveHandler CType(l_MainCtl, CtlTexturePatternBrowser).UserInteractTexturePatternStarted, AddressOf Me.UserInteractStarted
                RemoveHandler CType(l_MainCtl, CtlTexturePatternBrowser).UserInteractTexturePatternEnded, AddressOf Me.UserInteractEnded
            End If
            l_MainCtl = Nothing
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Dispose))

        Else
            'showing the form
            Timer1.Enabled = Me.Visible

        End If

    End Sub


    Private Sub UserInteractStarted()
        UserCurrentlyIntract = True
    End Sub

    Private Sub UserInteractEnded()
        UserCurrentlyIntract = False
    End Sub

    Private MyDebugTag As Integer
    Private Sub TimerDebug_Tick(sender As Object, e As EventArgs) Handles TimerDebug.Tick

    End Sub
End Class
