' A composite control that keeps one number in step across a caption label, an inline numeric text
' box and a popup slider opened from a button. The slider is hosted by a SolmeBexPopup built in
' the constructor; clicking the label or button, or entering the text box, shows it. Every change,
' whether from the text box or the slider, goes through the Value setter, which clamps it and
' pushes it to the slider, text box and label before the handler raises PopupNewValueSelected or
' PopupNewValueScrolls. Range, default, caption and timing settings mostly pass straight through
' to the slider.
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class SolmeBexPopupCombSlider

    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ControlViewStyle = ControlStyle.ShowTextBox_Always
        ClsPosNumTBox1.AutoSelectText = True
        ShowResetButton = True

        ' The slider field is created by its initializer before this body runs, so it already
        ' exists to be hosted; PopupPlacement checks for Nothing in case it is used before this
        ' line.
        l_PopupManager = New SolmeBexPopup(l_CombSlider, Me)
        l_PopupManager.AnimationSpeed = SolmeBexPopup.eAnimationSpeed.msNone
        l_PopupManager.AutoRelocate = False
        Me.BorderDraw = True

        ToolTip1.SetToolTip(Me.BtnPopUp, l_PopupSliderCaption)

    End Sub

    Private WithEvents l_CombSlider As New CtlCombSilder

    Private WithEvents l_PopupManager As SolmeBexPopup

    Public Event PopupOpened()
    Public Event PopupClosed()

    Public Event PopupNewValueSelected(ByVal l_NewValue As Single)
    Public Event PopupNewValueScrolls(ByVal l_NewValue As Single)


#Region "BtnClick"

    ''' <summary>
    ''' The label and the button both open the popup.
    ''' </summary>
    Private Sub BtnPopUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LblInfo.Click, BtnPopUp.Click

        ' The button image is copied onto the slider on each opening, so a new DropDownButtonImage
        ' shows the next time the popup opens.
        l_CombSlider.IconImage = DropDownButtonImage
        l_PopupManager.Show()

        Me.ToolTip1.SetToolTip(Me.BtnPopUp, l_PopupSliderCaption)

    End Sub

#End Region

#Region "Control Properties"

    Private l_Value As Single
    Private l_Text As String

    Private l_ControlViewStyle As ControlStyle

    Private l_BorderDraw As Boolean = True

    Private BtnOffset As Long = 0
    ''' <summary>
    ''' Starts empty, so the tooltip set in the constructor is blank until PopupSliderCaption is
    ''' assigned.
    ''' </summary>
    Private l_PopupSliderCaption As String = ""

#End Region

#Region "Control"

#Region "Properties"

#Region "Caption"

    Public Property Caption() As String
        Set(ByVal value As String)
            l_Text = value
            ' The value is appended only in the OnPopup style while the inline text box is hidden,
            ' with no separator: caption "Zoom" and value 1.5 give "Zoom1.5".
            LblInfo.Text = l_Text & IIf(ControlViewStyle = ControlStyle.ShowTextBox_OnPopup And Not (ClsPosNumTBox1.Visible), Me.Value, "")

        End Set
        Get
            Return l_Text
        End Get
    End Property

#End Region

#Region "Value"
    Public Property Value() As Single
        Get
            Return l_Value
        End Get
        Set(ByVal l_Num As Single)

            ' Clamps to the slider's range: with Min 0 and Max 10, setting 12 stores 10 and
            ' setting -3 stores 0.
            l_Value = l_Num
            If l_Value < Me.MinValue Then l_Value = MinValue
            If l_Value > Me.MaxValue Then l_Value = MaxValue

            ' Pushes the clamped value to the slider and the text box, then reassigns Caption so
            ' the label picks up the new number.
            l_CombSlider.Value = l_Value
            Me.ClsPosNumTBox1.Text = l_Value
            Me.Caption = Me.l_Text

        End Set
    End Property

#End Region

#Region "Control View Style"

    Public Enum ControlStyle
        ShowTextBox_Always
        ShowTextBox_OnPopup
    End Enum

    Public Property ControlViewStyle() As ControlStyle
        Get
            Return l_ControlViewStyle
        End Get
        Set(ByVal value As ControlStyle)

            l_ControlViewStyle = value

            ' Only one text box is shown at a time: the inline one for Always, or the slider's own
            ' one for OnPopup.
            Select Case l_ControlViewStyle

                Case ControlStyle.ShowTextBox_Always
                    Me.l_CombSlider.TextBoxVisible = False

                    ClsPosNumTBox1.Visible = True

                Case ControlStyle.ShowTextBox_OnPopup
                    Me.l_CombSlider.TextBoxVisible = True

                    ClsPosNumTBox1.Visible = False

            End Select

            ' Refreshes the label, because whether the value is appended depends on the style just
            ' set.
            Caption = Me.l_Text

        End Set
    End Property

#End Region

#End Region

#Region "Misc"

    ''' <summary>
    ''' Value clamps the number, but the event passes on the argument as it was received.
    ''' </summary>
    Private Sub ClsPosNumTBox1_NewValueSelected(ByVal l_NewValue As Single) Handles ClsPosNumTBox1.NewValueSelected
        Me.Value = l_NewValue

        RaiseEvent PopupNewValueSelected(l_NewValue)

    End Sub


#Region "Slider Events"

    Private Sub l_CombSlider_UserSelectedNewValue(ByVal l_NewSelectedValue As Single) Handles l_CombSlider.UserSelectedNewValue

        Me.Value = l_NewSelectedValue

        RaiseEvent PopupNewValueSelected(l_NewSelectedValue)

    End Sub

    ''' <summary>
    ''' Raised repeatedly while the user drags, so listeners can follow the value live.
    ''' </summary>
    Private Sub l_CombSlider_UserScrollsValues(ByVal l_NewSelectedValue As Single) Handles l_CombSlider.UserScrollsValues

        Me.Value = l_NewSelectedValue

        RaiseEvent PopupNewValueScrolls(l_NewSelectedValue)
    End Sub

    ''' <summary>
    ''' A stable value from the slider counts as a final choice and raises the same event as a
    ''' selection.
    ''' </summary>
    Private Sub l_CombSlider_UserScrollsValuesStable(ByVal l_NewSelectedValue As Single) Handles l_CombSlider.UserScrollsValuesStable

        Me.Value = l_NewSelectedValue

        RaiseEvent PopupNewValueSelected(l_NewSelectedValue)

    End Sub

#End Region

    Private Sub l_PopupManager_DropDown(ByVal Sender As Object, ByVal e As System.EventArgs) Handles l_PopupManager.DropDown

        RaiseEvent PopupOpened()

    End Sub

    Private Sub l_PopupManager_DropDownClosed(ByVal Sender As Object, ByVal e As EventArgs) Handles l_PopupManager.DropDownClosed

        RaiseEvent PopupClosed()

    End Sub

#End Region

#Region "Slider Properties"

#Region "Values"

    ''' <summary>
    ''' The range is stored in both the slider and the text box so they enforce the same limits; the
    ''' getter reads the slider. A value that is already set is not clamped again when the range
    ''' changes.
    ''' </summary>
    Public Property MinValue() As Single
        Get
            Return l_CombSlider.MinValue
        End Get
        Set(ByVal value As Single)
            l_CombSlider.MinValue = value
            ClsPosNumTBox1.MinValue = value
        End Set
    End Property

    Public Property MaxValue() As Single
        Get
            Return l_CombSlider.MaxValue
        End Get
        Set(ByVal value As Single)
            l_CombSlider.MaxValue = value

            ClsPosNumTBox1.MaxValue = value
        End Set
    End Property

#End Region

#Region "Images"

    Public Property DropDownButtonImage() As Image
        Get
            Return BtnPopUp.Image
        End Get
        Set(ByVal value As System.Drawing.Image)
            BtnPopUp.Image = value
        End Set
    End Property
#End Region


#Region "Text & Fonts"

    ''' <summary>
    ''' Focusing the text box also opens the popup.
    ''' </summary>
    Private Sub ClsPosNumTBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ClsPosNumTBox1.Enter
        l_PopupManager.Show()
    End Sub

    Public Property TextBoxWidth() As Integer
        Get
            Return ClsPosNumTBox1.Width
        End Get
        Set(ByVal value As Integer)
            ClsPosNumTBox1.Width = value
            ' Right-aligns the text box against the button: with the button at left 100, width 40
            ' and offset 5, Left becomes 100 - 40 - 5 - 1 = 54.
            ClsPosNumTBox1.Left = BtnPopUp.Left - ClsPosNumTBox1.Width - BtnOffset - 1
        End Set
    End Property

    Public Property PopUpSliderWidth() As Integer
        Get
            Return Me.l_CombSlider.Width
        End Get
        Set(ByVal value As Integer)
            Me.l_CombSlider.Width = value
        End Set
    End Property

#End Region

#Region "PopupProperties"

    Public Property PopupPlacement() As SolmeBexPopup.ePlacement
        Get
            ' When there is no manager, this returns the enum's default zero value.
            Dim l_ePlacement As New SolmeBexPopup.ePlacement

            If Not (l_PopupManager Is Nothing) Then
                l_ePlacement = Me.l_PopupManager.mPlacement
            End If

            Return l_ePlacement
        End Get
        Set(ByVal value As SolmeBexPopup.ePlacement)
            If Not (l_PopupManager Is Nothing) Then
                Me.l_PopupManager.mPlacement = value
            End If
        End Set
    End Property

    Public Property StableValueTimeInterval() As Integer
        Get
            Return Me.l_CombSlider.TimerStableValueInterval
        End Get
        Set(ByVal value As Integer)
            Me.l_CombSlider.TimerStableValueInterval = value
        End Set
    End Property

    Public Property ShowResetButton() As Boolean
        Get
            Return Me.l_CombSlider.ResetButtonVisible
        End Get
        Set(ByVal l_Show As Boolean)
            Me.l_CombSlider.ResetButtonVisible = l_Show
        End Set
    End Property

    Public Property DefaultValue() As Single
        Get
            Return Me.l_CombSlider.DefaultValue
        End Get
        Set(ByVal l_CombSliderDefaultValue As Single)
            Me.l_CombSlider.DefaultValue = l_CombSliderDefaultValue
        End Set
    End Property

    Public Property ButtonOffset() As Integer
        Get
            Return BtnOffset
        End Get
        Set(ByVal value As Integer)
            BtnOffset = value

            ' Assigning the property to itself reruns its setter, so Left is recomputed with the
            ' new offset.
            TextBoxWidth = TextBoxWidth

        End Set
    End Property

#End Region


#Region "Border Draw"


    Public Property BorderDraw() As Boolean
        Get
            Return l_BorderDraw
        End Get
        Set(ByVal value As Boolean)
            l_BorderDraw = value

            If l_BorderDraw = False Then
                LblInfo.BorderStyle = BorderStyle.None
                BtnPopUp.FlatAppearance.BorderSize = 0

                ' Both branches centre the text box vertically: a control height of 24 and a box
                ' height of 20 give Top 2.
                ClsPosNumTBox1.Top = (Me.Height - ClsPosNumTBox1.Height) / 2

            Else
                LblInfo.BorderStyle = BorderStyle.FixedSingle
                BtnPopUp.FlatAppearance.BorderSize = 1
                ClsPosNumTBox1.Top = (Me.Height - ClsPosNumTBox1.Height) / 2

            End If
        End Set
    End Property

#End Region

#Region "Slider Caption"


    Public Property PopupSliderCaption() As String

        Get
            Return l_PopupSliderCaption
        End Get
        Set(ByVal l_NewCaption As String)

            l_PopupSliderCaption = l_NewCaption
            Me.ToolTip1.SetToolTip(Me.BtnPopUp, l_PopupSliderCaption)

            ' An empty caption hides the slider's caption area and also clears the button tooltip.
            If l_PopupSliderCaption = "" Then
                Me.l_CombSlider.CaptionVisible = False
            Else
                Me.l_CombSlider.CaptionVisible = True
                Me.l_CombSlider.CaptionText = l_PopupSliderCaption

            End If

        End Set

    End Property

    Public Property PopupSliderCaptionWidth() As Integer
        Get
            Return Me.l_CombSlider.CaptionWidth
        End Get
        Set(ByVal l_NewWidth As Integer)
            Me.l_CombSlider.CaptionWidth = l_NewWidth
        End Set
    End Property

#End Region

#End Region

    Private Sub l_PopupManager_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles l_PopupManager.KeyPress

        ' Keys typed while the popup has focus are forwarded to the text box, so the number can be
        ' edited without closing the popup.
        Me.ClsPosNumTBox1.SimulateKeyPress(e.KeyChar)

    End Sub


    ''' <summary>
    ''' Only 24 changes the layout; 16 and any other size leave it unchanged. Each call with 24
    ''' scales the font and widens the control again.
    ''' </summary>
    Public Sub FitToIconSize(ByVal IconSize As Integer)

        Dim l_IconSizeScaler As Single = 1

        Select Case IconSize

            Case 24
                l_IconSizeScaler = 1.25

                'adjust for the caption width
                If Len(Me.LblInfo.Text) > 0 Then
                    ' Widens by 0.35 of the label width only when there is caption text; a label
                    ' 80 wide adds 28.
                    Me.Width = Me.Width + (LblInfo.Width * (l_IconSizeScaler - 0.9))
                End If

                Me.Padding = New Padding(0, 0, 5, 0)
                ' The label font grows by the scaler, for example from 8 to 10 points.
                Me.LblInfo.Font = New Font(LblInfo.Font.Name, LblInfo.Font.Size * l_IconSizeScaler, LblInfo.Font.Style)
                Me.LblInfo.Top = LblInfo.Top + 1

                ' Copies the already scaled label font, so the text box and label end up the same
                ' size.
                Me.ClsPosNumTBox1.Font = New Font(LblInfo.Font.Name, LblInfo.Font.Size, LblInfo.Font.Style)
                Me.BtnPopUp.Top = Me.ClsPosNumTBox1.Top - 2

            Case 16


        End Select

    End Sub



#End Region

End Class
