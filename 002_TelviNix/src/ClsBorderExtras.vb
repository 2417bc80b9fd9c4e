' Holds four clipping borders as percentages of a parent width and height. It converts them to and
' from absolute units, where the setters clamp each border to 49% of the parent dimension. A
' negative parent dimension is treated as a flip. The setters then clamp into the negative range,
' and the WithFlip getters swap opposite edges and return positive lengths. Clone and the string
' round-trip copy only the six public fields, so the absolute values always follow from them.
Imports System.Collections.ObjectModel
Public Class ClsBorderExtras

    ''' <summary>
    ''' Mark item and name/value boundaries in this class's serialized string, and are also passed
    ''' to the header builder.
    ''' </summary>
    Const ClsBorderExtras_InfoStringItemSplitter As String = "<CBREXT_ITM>"
    Const ClsBorderExtras_InfoStringValueSplitter As String = "<CBREXT_VAL>"


    ''' <summary>
    ''' Parent dimensions may be negative; their sign selects the flipped branch in every getter and
    ''' setter below.
    ''' </summary>
    Public ParentObjWi As Double
    Public ParentObjHe As Double
    ''' <summary>
    ''' Percent values, so 10 means 10% of the matching parent dimension.
    ''' </summary>
    Public Cliping_BorderLeftPre As Double
    Public Cliping_BorderRightPre As Double
    Public Cliping_BorderTopPre As Double
    Public Cliping_BorderBottomPre As Double


    ''' <summary>
    ''' With a positive width this is the left border. Otherwise it takes the right border's length,
    ''' for example width -200 with right 10 gives |0.1 × -200| = 20. A width of 0 gives 0.
    ''' </summary>
    Public ReadOnly Property Cliping_BorderLeftABS_WithFlip As Double
        Get
            If ParentObjWi > 0 Then
                Cliping_BorderLeftABS_WithFlip = (Cliping_BorderLeftPre / 100) * ParentObjWi
            Else
                Cliping_BorderLeftABS_WithFlip = Math.Abs((Cliping_BorderRightPre / 100) * ParentObjWi)
            End If
        End Get
        
    End Property

    ''' <summary>
    ''' The setter clamps to 0..0.49×width for positive widths and to 0.49×width..0 for negative
    ''' ones, so the stored percentage lands in 0..49 either way. For example, width 200 with value
    ''' 150 clamps to 98, stored as 49, and width -200 with value -150 clamps to -98, also stored as
    ''' 49.
    ''' </summary>
    Public Property Cliping_BorderLeftABS() As Double
        Get
            Cliping_BorderLeftABS = (Cliping_BorderLeftPre / 100) * ParentObjWi
        End Get
        Set(ByVal value As Double)
            If ParentObjWi > 0 Then
                If value < 0 Then value = 0
                If value > (0.49 * ParentObjWi) Then value = 0.49 * ParentObjWi
            Else
                If value > 0 Then value = 0
                If value < (0.49 * ParentObjWi) Then value = 0.49 * ParentObjWi
            End If
            ' With a zero width the percentage is left unchanged, which avoids division by zero.
            If ParentObjWi <> 0 Then Cliping_BorderLeftPre = (value / ParentObjWi) * 100
        End Set
    End Property

    ''' <summary>
    ''' Mirror of the left case: a non-positive width returns the left border's length.
    ''' </summary>
    Public ReadOnly Property Cliping_BorderRightABS_WithFlip As Double
        Get
            If ParentObjWi > 0 Then
                Cliping_BorderRightABS_WithFlip = (Cliping_BorderRightPre / 100) * ParentObjWi
            Else
                Cliping_BorderRightABS_WithFlip = Math.Abs((Cliping_BorderLeftPre / 100) * ParentObjWi)
            End If
        End Get
        
    End Property

    ''' <summary>
    ''' Same clamping rules as the left border, applied to the right percentage.
    ''' </summary>
    Public Property Cliping_BorderRightABS() As Double
        Get
            Cliping_BorderRightABS = (Cliping_BorderRightPre / 100) * ParentObjWi
        End Get
        Set(ByVal value As Double)
            If ParentObjWi > 0 Then
                If value < 0 Then value = 0
                If value > (0.49 * ParentObjWi) Then value = 0.49 * ParentObjWi
            Else
                If value > 0 Then value = 0
                If value < (0.49 * ParentObjWi) Then value = 0.49 * ParentObjWi
            End If
            If ParentObjWi <> 0 Then Cliping_BorderRightPre = (value / ParentObjWi) * 100
        End Set
    End Property

    ''' <summary>
    ''' Vertical counterpart: a non-positive height returns the top border's length instead.
    ''' </summary>
    Public ReadOnly Property Cliping_BorderBottomABS_WithFlip As Double
        Get
            If ParentObjHe > 0 Then
                Cliping_BorderBottomABS_WithFlip = (Cliping_BorderBottomPre / 100) * ParentObjHe
            Else
                Cliping_BorderBottomABS_WithFlip = Math.Abs((Cliping_BorderTopPre / 100) * ParentObjHe)
            End If
        End Get
        
    End Property

    ''' <summary>
    ''' Clamps against ParentObjHe exactly as the width setters do; a zero height leaves the
    ''' percentage unchanged.
    ''' </summary>
    Public Property Cliping_BorderBottomABS() As Double
        Get
            Cliping_BorderBottomABS = (Cliping_BorderBottomPre / 100) * ParentObjHe
        End Get
        Set(ByVal value As Double)
            If ParentObjHe > 0 Then
                If value < 0 Then value = 0
                If value > (0.49 * ParentObjHe) Then value = 0.49 * ParentObjHe
            Else
                If value > 0 Then value = 0
                If value < (0.49 * ParentObjHe) Then value = 0.49 * ParentObjHe
            End If
            If ParentObjHe <> 0 Then Cliping_BorderBottomPre = (value / ParentObjHe) * 100
        End Set
    End Property
    ''' <summary>
    ''' A non-positive height returns the bottom border's length.
    ''' </summary>
    Public ReadOnly Property Cliping_BorderTopABS_WithFlip As Double
        Get
            If ParentObjHe > 0 Then
                Cliping_BorderTopABS_WithFlip = (Cliping_BorderTopPre / 100) * ParentObjHe
            Else
                Cliping_BorderTopABS_WithFlip = Math.Abs((Cliping_BorderBottomPre / 100) * ParentObjHe)
            End If
        End Get
        
    End Property

    ''' <summary>
    ''' Same height-based clamping, stored as the top percentage.
    ''' </summary>
    Public Property Cliping_BorderTopABS() As Double
        Get
            Cliping_BorderTopABS = (Cliping_BorderTopPre / 100) * ParentObjHe
        End Get
        Set(ByVal value As Double)
            If ParentObjHe > 0 Then
                If value < 0 Then value = 0
                If value > (0.49 * ParentObjHe) Then value = 0.49 * ParentObjHe
            Else
                If value > 0 Then value = 0
                If value < (0.49 * ParentObjHe) Then value = 0.49 * ParentObjHe
            End If
            If ParentObjHe <> 0 Then Cliping_BorderTopPre = (value / ParentObjHe) * 100
        End Set
    End Property

    ''' <summary>
    ''' Replaces the caller's reference with a new instance holding the six field values, so the two
    ''' objects share no state afterwards.
    ''' </summary>
    Public Sub Clone(ByRef l_ClsBorderExtras As ClsBorderExtras)
        l_ClsBorderExtras = Nothing
        l_ClsBorderExtras = New ClsBorderExtras()

        l_ClsBorderExtras.ParentObjWi = Me.ParentObjWi
        l_ClsBorderExtras.ParentObjHe = Me.ParentObjHe
        l_ClsBorderExtras.Cliping_BorderLeftPre = Me.Cliping_BorderLeftPre
        l_ClsBorderExtras.Cliping_BorderRightPre = Me.Cliping_BorderRightPre
        l_ClsBorderExtras.Cliping_BorderTopPre = Me.Cliping_BorderTopPre
        l_ClsBorderExtras.Cliping_BorderBottomPre = Me.Cliping_BorderBottomPre

    End Sub

    ''' <summary>
    ''' Doubles are turned into text by implicit conversion, and SetClassDataFromString converts
    ''' them back the same way.
    ''' </summary>
    Public Function GetClassDataToString() As String
        Dim RStr As String
        RStr = CreatePPPInfoStrHeader("ClsBorderExtrasData", 1, ClsBorderExtras_InfoStringItemSplitter, ClsBorderExtras_InfoStringValueSplitter)
        RStr = RStr & "ParentObjWi" & ClsBorderExtras_InfoStringValueSplitter & Me.ParentObjWi & ClsBorderExtras_InfoStringItemSplitter
        RStr = RStr & "ParentObjHe" & ClsBorderExtras_InfoStringValueSplitter & Me.ParentObjHe & ClsBorderExtras_InfoStringItemSplitter
        RStr = RStr & "Cliping_BorderLeftPre" & ClsBorderExtras_InfoStringValueSplitter & Me.Cliping_BorderLeftPre & ClsBorderExtras_InfoStringItemSplitter
        RStr = RStr & "Cliping_BorderRightPre" & ClsBorderExtras_InfoStringValueSplitter & Me.Cliping_BorderRightPre & ClsBorderExtras_InfoStringItemSplitter
        RStr = RStr & "Cliping_BorderTopPre" & ClsBorderExtras_InfoStringValueSplitter & Me.Cliping_BorderTopPre & ClsBorderExtras_InfoStringItemSplitter
        RStr = RStr & "Cliping_BorderBottomPre" & ClsBorderExtras_InfoStringValueSplitter & Me.Cliping_BorderBottomPre & ClsBorderExtras_InfoStringItemSplitter

        GetClassDataToString = RStr
    End Function


    ''' <summary>
    ''' The parse result is not checked and there is no error handler. A missing key or a failed
    ''' lookup therefore raises to the caller, and fields assigned before the failure keep their new
    ''' values.
    ''' </summary>
    Public Sub SetClassDataFromString(ByVal l_InfoStr As String)
        Dim IStrLst As Collection
        Call PharsePPP_INFO_STRING(l_InfoStr, IStrLst)
        Me.ParentObjWi = IStrLst("ParentObjWi").FieldValue
        Me.ParentObjHe = IStrLst("ParentObjHe").FieldValue
        Me.Cliping_BorderLeftPre = IStrLst("Cliping_BorderLeftPre").FieldValue
        Me.Cliping_BorderRightPre = IStrLst("Cliping_BorderRightPre").FieldValue
        Me.Cliping_BorderTopPre = IStrLst("Cliping_BorderTopPre").FieldValue
        Me.Cliping_BorderBottomPre = IStrLst("Cliping_BorderBottomPre").FieldValue

    End Sub

End Class
