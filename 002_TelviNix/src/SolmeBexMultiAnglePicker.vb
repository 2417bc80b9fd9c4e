''' <summary>
''' Keeps a slider and an angle dial showing the same angle by copying each control's value into the
''' other as the user moves it. The angle is held as a whole number, so fractional values from
''' either control are rounded when stored. UserSelectedNewAngle is raised with the slider's value
''' when a slider selection or scroll ends, or when the dial is released. The AngleValue property
''' sets both controls without raising it.
''' </summary>
Public Class SolmeBexMultiAnglePicker
    Dim l_AngleValue As Integer
    Dim l_DefValue As Integer

    Public Delegate Sub UserSelectedNewAngleEventHandler(ByVal NewAngleValue As Single)
    Public Event UserSelectedNewAngle As UserSelectedNewAngleEventHandler

    Private Sub CtlCombSilder1_UserScrollsValues(l_NewSelectedValue As Single) Handles CtlCombSilder1.UserScrollsValues
        ' Assigning the Single to the Integer field rounds it to the nearest whole number with
        ' halves going to even, so 44.5 becomes 44 and 45.5 becomes 46.
        l_AngleValue = l_NewSelectedValue
        ' The dial's AngleValue setter only stores the value and redraws, so this raises no dial
        ' event back toward the slider.
        SolmeBexAngleSelect1.AngleValue = l_AngleValue
    End Sub

    Private Sub CtlCombSilder1_UserSelectedNewValue(l_NewSelectedValue As Single) Handles CtlCombSilder1.UserSelectedNewValue, CtlCombSilder1.ScrollEnded
        l_AngleValue = l_NewSelectedValue
        SolmeBexAngleSelect1.AngleValue = l_AngleValue
        RaiseEvent UserSelectedNewAngle(CtlCombSilder1.Value)
    End Sub


    Private Sub SolmeBexAngleSelect1_UserScrollsAngle(ByVal CurAngleDegValue As Single) Handles SolmeBexAngleSelect1.UserScrollsAngle
        l_AngleValue = CurAngleDegValue
        CtlCombSilder1.Value = l_AngleValue
    End Sub

    Private Sub SolmeBexAngleSelect1_UserSelectedNewAngle(ByVal CurAngleDegValue As Single) Handles SolmeBexAngleSelect1.UserSelectedNewAngle
        l_AngleValue = CurAngleDegValue
        CtlCombSilder1.Value = l_AngleValue
        ' Reports CtlCombSilder1.Value, which is read after it was set from the rounded angle.
        RaiseEvent UserSelectedNewAngle(CtlCombSilder1.Value)
    End Sub

    Public Property AngleValue As Integer
        Get
            Return l_AngleValue
        End Get
        Set(value As Integer)
            l_AngleValue = value
            SolmeBexAngleSelect1.AngleValue = l_AngleValue
            CtlCombSilder1.Value = l_AngleValue
        End Set
    End Property

    Public Property DefualtValueValue As Integer
        Get
            Return l_DefValue
        End Get
        Set(value As Integer)
            l_DefValue = value
            ' Forwarded to the slider; the dial has no default setting of its own.
            CtlCombSilder1.DefaultValue = l_DefValue
        End Set
    End Property

    Public Property CaptionWidth As Integer
        Get
            Return CtlCombSilder1.CaptionWidth
        End Get
        Set(value As Integer)
            CtlCombSilder1.CaptionWidth = value
        End Set
    End Property

End Class
