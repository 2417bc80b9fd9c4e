''' <summary>
''' Keeps an edge-detection algorithm choice in step with a four-entry combo box, where index 0 is
''' AutoSelect, 1 Laplacian, 2 BoxBlur and 3 Gussian. Setting SelectedEdgeType from code stores the
''' value and moves the combo while its SelectedIndexChanged handler is detached, so code-driven
''' changes never raise EdgeValueChanged. User picks reach the handler, which maps the index back
''' and raises the event. InitializeComponent must run before the constructor sets AutoSelect
''' because the setter touches ComboBox1, and that first setter call is also what attaches the
''' handler.
''' </summary>
Public Class SolmeBexEdgeFilterContourMode
    Public Event EdgeValueChanged(ByVal l_NewValue As EdgeDetectFilterAlgorithm)
    Private l_SelectedEdgeType As EdgeDetectFilterAlgorithm

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        SelectedEdgeType = EdgeDetectFilterAlgorithm.AutoSelect
    End Sub

    Public Property SelectedEdgeType() As EdgeDetectFilterAlgorithm
        Get
            Return l_SelectedEdgeType
        End Get
        Set(ByVal Value As EdgeDetectFilterAlgorithm)
            l_SelectedEdgeType = Value
            RemoveHandler ComboBox1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged
            Select Case l_SelectedEdgeType
                Case EdgeDetectFilterAlgorithm.AutoSelect
                    ComboBox1.SelectedIndex = 0
                Case EdgeDetectFilterAlgorithm.Laplacian
                    ComboBox1.SelectedIndex = 1
                Case EdgeDetectFilterAlgorithm.BoxBlur
                    ComboBox1.SelectedIndex = 2
                Case EdgeDetectFilterAlgorithm.Gussian
                    ComboBox1.SelectedIndex = 3
            End Select
            AddHandler ComboBox1.SelectedIndexChanged, AddressOf ComboBox1_SelectedIndexChanged
        End Set
    End Property

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Select Case ComboBox1.SelectedIndex
            Case 0
                l_SelectedEdgeType = EdgeDetectFilterAlgorithm.AutoSelect
            Case 1
                l_SelectedEdgeType = EdgeDetectFilterAlgorithm.Laplacian
            Case 2
                l_SelectedEdgeType = EdgeDetectFilterAlgorithm.BoxBlur
            Case 3
                l_SelectedEdgeType = EdgeDetectFilterAlgorithm.Gussian
        End Select
        RaiseEvent EdgeValueChanged(l_SelectedEdgeType)
    End Sub
End Class
