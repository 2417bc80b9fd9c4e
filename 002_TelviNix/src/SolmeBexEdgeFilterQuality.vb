''' <summary>
''' Keeps a FilterQuality choice in step with a six-entry combo box ordered from LowestQuality at
''' index 0 through DrafQuality, LowQuality, MediumQuality and HighQuality to HighestQuality at
''' index 5. The SelectedFilterQuality setter stores the value and moves the combo with its
''' SelectedIndexChanged handler detached, so only user selections raise QualityValueChanged. The
''' handler maps the index back to a quality before raising the event. An index outside 0–5 keeps
''' the previous quality but still raises it. The constructor runs InitializeComponent first, then
''' selects LowestQuality, which also attaches the handler for the first time.
''' </summary>
Public Class SolmeBexEdgeFilterQuality
    Public Event QualityValueChanged(ByVal l_NewValue As FilterQuality)
    Private l_SelectedFilterQuality As FilterQuality

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SelectedFilterQuality = FilterQuality.LowestQuality
    End Sub

    Public Property SelectedFilterQuality() As FilterQuality
        Get
            Return l_SelectedFilterQuality
        End Get
        Set(ByVal Value As FilterQuality)
            l_SelectedFilterQuality = Value
            RemoveHandler ComboBox1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged
            Select Case l_SelectedFilterQuality
                Case FilterQuality.LowestQuality : ComboBox1.SelectedIndex = 0
                Case FilterQuality.DrafQuality : ComboBox1.SelectedIndex = 1
                Case FilterQuality.LowQuality : ComboBox1.SelectedIndex = 2
                Case FilterQuality.MediumQuality : ComboBox1.SelectedIndex = 3
                Case FilterQuality.HighQuality : ComboBox1.SelectedIndex = 4
                Case FilterQuality.HighestQuality : ComboBox1.SelectedIndex = 5
            End Select
            AddHandler ComboBox1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged
        End Set
    End Property

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim selectedIndex As Integer = ComboBox1.SelectedIndex
        Select Case selectedIndex
            Case 0 : l_SelectedFilterQuality = FilterQuality.LowestQuality
            Case 1 : l_SelectedFilterQuality = FilterQuality.DrafQuality
            Case 2 : l_SelectedFilterQuality = FilterQuality.LowQuality
            Case 3 : l_SelectedFilterQuality = FilterQuality.MediumQuality
            Case 4 : l_SelectedFilterQuality = FilterQuality.HighQuality
            Case 5 : l_SelectedFilterQuality = FilterQuality.HighestQuality
        End Select
        RaiseEvent QualityValueChanged(l_SelectedFilterQuality)
    End Sub
End Class
