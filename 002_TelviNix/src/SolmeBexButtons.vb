''' <summary>
''' Buttons with a preset left-aligned icon that wire themselves to their parent form when created.
''' The OK and Cancel buttons register as the form's AcceptButton and CancelButton unless their flag
''' is turned off. The help button sends the form's Name to MdlHelpRelateds.ShowOnlineHelp from a
''' click, from the form's HelpRequested event or from F1. Each one hooks up in OnCreateControl,
''' where Parent is already set.
''' </summary>
Public Class SolmeBexOKBtn
    Inherits Button

    Dim l_SetAsAcceptAutomatically As Boolean = True

    Sub New()
        Me.Image = My.Resources.Resources.Accept_Veldaria_16
        Me.ImageAlign = Drawing.ContentAlignment.MiddleLeft
    End Sub

    ''' <summary>
    ''' Keeps a caption set in the designer and only fills in "OK" when it is empty.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()

        If Text = "" Then
            Text = "OK"
        End If

        Me.Image = My.Resources.Resources.Accept_Veldaria_16
        Me.ImageAlign = Drawing.ContentAlignment.MiddleLeft
        SetAsAcceptButton()

        MyBase.OnCreateControl()
    End Sub

    ''' <summary>
    ''' Setting it to True after creation registers the button at once; False stops later
    ''' registration but does not clear an AcceptButton already set.
    ''' </summary>
    Overloads Property SetAsAcceptAutomatically As String
        Get
            SetAsAcceptAutomatically = l_SetAsAcceptAutomatically
        End Get
        Set(value As String)
            l_SetAsAcceptAutomatically = value
            SetAsAcceptButton()
        End Set

    End Property

    ''' <summary>
    ''' Only a Form as direct parent counts; inside a panel or group box nothing is assigned.
    ''' </summary>
    Private Sub SetAsAcceptButton()
        If TypeOf Me.Parent Is Form Then
            If l_SetAsAcceptAutomatically = True Then
                CType(Me.Parent, Form).AcceptButton = Me
            End If
        End If
    End Sub

End Class

Public Class SolmeBexCancelBtn
    Inherits Button

    Dim l_SetAsCancelAutomatically As Boolean = True

    Sub New()
        Me.Image = My.Resources.Resources.Delete_Red
        Me.ImageAlign = Drawing.ContentAlignment.MiddleLeft
    End Sub

    Protected Overrides Sub OnCreateControl()

        ' Overwrites any designer caption each time the control is created.
        Me.Text = "  Cancel"
        Me.Image = My.Resources.Resources.Delete_Red
        Me.ImageAlign = Drawing.ContentAlignment.MiddleLeft
        SetAsCacelButton()

        MyBase.OnCreateControl()
    End Sub

    Overloads Property SetAsAcceptAutomatically As String
        Get
            SetAsAcceptAutomatically = l_SetAsCancelAutomatically
        End Get
        Set(value As String)
            l_SetAsCancelAutomatically = value
            SetAsCacelButton()
        End Set
    End Property

    Private Sub SetAsCacelButton()
        If TypeOf (Me.Parent) Is Form Then
            If l_SetAsCancelAutomatically = True Then
                CType(Me.Parent, Form).CancelButton = Me
            End If
        End If
    End Sub
End Class

Public Class SolmeBexAdvancedBtn
    Inherits Button

    Sub New()
        Me.Image = My.Resources.Resources.Open1
        Me.ImageAlign = Drawing.ContentAlignment.MiddleLeft
    End Sub

    Protected Overrides Sub OnCreateControl()

        Me.Text = "        Advanced"

        MyBase.OnCreateControl()
    End Sub

End Class

Public Class SolmeBexHelpBtn
    Inherits Button

    Sub New()
        Me.Image = My.Resources.Resources.Help1
        Me.ImageAlign = Drawing.ContentAlignment.MiddleLeft
    End Sub

    ''' <summary>
    ''' Clears the caption so only the icon shows, and attaches the help handlers to the form.
    ''' </summary>
    Protected Overrides Sub OnCreateControl()

        Me.Text = ""

        If TypeOf Me.Parent Is Form Then
            AddHandler CType(Me.Parent, Form).HelpRequested, AddressOf HelpRequested
            ' Mono turns no F1 into a HelpRequested (Windows does, through WM_HELP), so the form's F1 key opens the help too.
            CType(Me.Parent, Form).KeyPreview = True
            ' The F1 handler passes Nothing as event arguments, which HelpRequested does not use.
            AddHandler CType(Me.Parent, Form).KeyDown, Sub(s, e) If e.KeyCode = Keys.F1 Then HelpRequested(s, Nothing)
        End If

        MyBase.OnCreateControl()
    End Sub

    Private Sub SolmeBexHelpBtn_Click(sender As Object, e As EventArgs) Handles Me.Click
        HelpRequested(Nothing, Nothing)
    End Sub

    Private Sub HelpRequested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs)
        Dim l_Addr As String = ""

        If TypeOf Me.Parent Is Form Then
            ' The form's Name is the key sent to ShowOnlineHelp; an empty string is sent when the
            ' parent is not a Form.
            l_Addr = CType(Me.Parent, Form).Name
        End If

        MdlHelpRelateds.ShowOnlineHelp(l_Addr)

    End Sub
    Private Sub InitializeComponent()
        SuspendLayout()
        ' 
        ' SolmeBexHelpBtn
        ' 
        ResumeLayout(False)

    End Sub


End Class
