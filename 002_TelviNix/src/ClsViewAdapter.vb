''' <summary>
''' Keeps one rectangle (X, Y, width, height) in three coordinate spaces at once: real, map buffer
''' and view. Setting Zoom as a percentage splits it into an integer step, Abs_Zoom, and a leftover
''' factor. Real values are scaled by Abs_Zoom_Ratio into the map buffer, and map buffer values by
''' MapBuffer_ToView_Ratio into the view. Each setter for one space recomputes that component in the
''' other two, and changing Abs_Zoom replays the real values through their setters. With the
''' defaults of Zoom 100, Abs_Zoom 1 and ratio 1, all three spaces match.
''' </summary>
Public Class ClsViewAdapter

    'ViewAdapter
    Protected l_Abs_Zoom As Long = 1
    ''' <summary>
    ''' Leftover factor from Zoom that the integer step does not cover. When Abs_Zoom is 1 or more,
    ''' it is multiplied by Abs_Zoom to give the full map-buffer-to-view scale.
    ''' </summary>
    Protected l_MapBuffer_ToView_Ratio As Double = 1
    Protected l_ZoomPre As Double = 100

    Protected l_RealX As Long = 0
    Protected l_RealY As Long = 0
    Protected l_RealWidth As Long = 1
    Protected l_RealHeight As Long = 1

    Protected l_MapBufferX As Long = 0
    Protected l_MapBufferY As Long = 0
    Protected l_MapBufferWidth As Long = 1
    Protected l_MapBufferHeight As Long = 1

    Protected l_ViewX As Long = 0
    Protected l_ViewY As Long = 0
    Protected l_ViewWidth As Long = 1
    Protected l_ViewHeight As Long = 1

    Public Property Zoom() As Double
        Get
            Return l_ZoomPre
        End Get
        Set(ByVal Value As Double)
            ' Value is a percentage and must be above 0; with 0 the quotient is infinite and CInt
            ' cannot convert it. The ratio is stored before Abs_Zoom is set because the Abs_Zoom
            ' setter recomputes buffer and view values, and those read the ratio.
            l_ZoomPre = Value
            If l_ZoomPre >= 100 Then
                Dim l_DN As Double
                l_DN = Value / 100
                Dim l_AbsBaseNumber As Integer
                l_AbsBaseNumber = CInt(Int(l_DN))
                If l_AbsBaseNumber < 1 Then l_AbsBaseNumber = 1
                ' For example, 250 gives l_DN 2.5, base 2 and ratio 1.25, so
                ' MapBuffer_ToView_Ratio is 2.5. A real X of 100 then becomes buffer 100 and view
                ' 250.
                l_MapBuffer_ToView_Ratio = l_DN / l_AbsBaseNumber
                Abs_Zoom = l_AbsBaseNumber
            Else
                Dim l_DN As Double
                l_DN = Value / 100
                Dim l_AbsBaseNumber As Integer
                ' For example, 25 gives base -4 and ratio 0.25 / 0.25 = 1, so real 100 becomes
                ' buffer 25 and view 25. For 30 the base is -3 and the ratio 0.9.
                l_AbsBaseNumber = CInt(-Int(100 / Value))
                ' Between 50 and 100 the base would be -1, so it is forced to 1. The buffer then
                ' stays at real size and the ratio alone scales the view; for example, 60 gives
                ' ratio 0.6.
                If l_AbsBaseNumber > -2 Then l_AbsBaseNumber = 1
                l_MapBuffer_ToView_Ratio = l_DN / Math.Abs(1 / l_AbsBaseNumber)
                Abs_Zoom = l_AbsBaseNumber
            End If
        End Set
    End Property

    Public Property Abs_Zoom() As Long
        Get
            Return l_Abs_Zoom
        End Get
        Set(ByVal Value As Long)
            ' Setting this directly leaves Zoom and the leftover ratio unchanged. Only the real
            ' values are replayed, to refresh buffer and view.
            l_Abs_Zoom = Value
            RealX = l_RealX
            RealY = l_RealY
            RealWidth = l_RealWidth
            RealHeight = l_RealHeight
        End Set
    End Property
    'return only when Zoom is < 0 and bigger/equal than -1
    'positife zoom takes effect of "map buffer to render DC" and not in reverse to real 
    Public ReadOnly Property Abs_Zoom_Ratio() As Double
        Get
            ' For example, Abs_Zoom -4 gives 0.25. Every value from -1 upward gives 1, so only
            ' steps of -2 and below shrink the buffer.
            If l_Abs_Zoom <= -2 Then
                Return 1 / Math.Abs(l_Abs_Zoom)
            ElseIf l_Abs_Zoom >= 1 Then
                Return 1
            Else '-1,0,or1 
                Return 1
            End If
        End Get
    End Property

    Public ReadOnly Property MapBuffer_ToView_Ratio() As Double
        Get
            If l_Abs_Zoom >= 1 Then
                Return l_MapBuffer_ToView_Ratio * l_Abs_Zoom
            Else '-1,0,or1 
                Return l_MapBuffer_ToView_Ratio
            End If
        End Get
    End Property


    Public Function Real_To_MapBuffer_Coards(ByVal RealValue As Long) As Long
        ' Int rounds down toward negative infinity: at 0.25, real 101 gives 25 and real -5 gives
        ' -2.
        Return Int(RealValue * Abs_Zoom_Ratio)
    End Function

    Public Function MapBuffer_To_Real_Coards(ByVal MapBufferValue As Long) As Long
        ' CLng rounds to the nearest whole number, so a round trip can lose detail: real 101 goes
        ' to buffer 25 and comes back as 100.
        Return CLng(MapBufferValue / Abs_Zoom_Ratio)
    End Function

    Public Function MapBuffer_To_View_Coards(ByVal MapBufferValue As Long) As Long
        MapBuffer_To_View_Coards = CLng(MapBufferValue * MapBuffer_ToView_Ratio)
    End Function

    Public Function View_To_MapBuffer_Coards(ByVal ViewValue As Long) As Long
        ' The Double quotient is rounded when assigned to the Long result. For example, view 250
        ' at a scale of 2.5 gives buffer 100.
        View_To_MapBuffer_Coards = ViewValue / MapBuffer_ToView_Ratio
    End Function

    Public Property RealX() As Long
        Get
            Return l_RealX
        End Get
        Set(ByVal Value As Long)
            ' The real setters drive the chain from real to buffer to view, and each step rounds
            ' as the conversion functions do.
            l_RealX = Value
            l_MapBufferX = Real_To_MapBuffer_Coards(l_RealX)
            l_ViewX = MapBuffer_To_View_Coards(l_MapBufferX)
        End Set
    End Property
    Public Property RealY() As Long
        Get
            Return l_RealY
        End Get
        Set(ByVal Value As Long)
            l_RealY = Value
            l_MapBufferY = Real_To_MapBuffer_Coards(l_RealY)
            l_ViewY = MapBuffer_To_View_Coards(l_MapBufferY)
        End Set
    End Property
    Public Property RealWidth() As Long
        Get
            Return l_RealWidth
        End Get
        Set(ByVal Value As Long)
            l_RealWidth = Value
            l_MapBufferWidth = Real_To_MapBuffer_Coards(l_RealWidth)
            l_ViewWidth = MapBuffer_To_View_Coards(l_MapBufferWidth)
        End Set
    End Property
    Public Property RealHeight() As Long
        Get
            Return l_RealHeight
        End Get
        Set(ByVal Value As Long)
            l_RealHeight = Value
            l_MapBufferHeight = Real_To_MapBuffer_Coards(l_RealHeight)
            l_ViewHeight = MapBuffer_To_View_Coards(l_MapBufferHeight)
        End Set
    End Property
    Public ReadOnly Property RealRight() As Long
        Get
            RealRight = RealX + RealWidth
        End Get
    End Property
    Public ReadOnly Property RealBottom() As Long
        Get
            RealBottom = RealY + RealHeight
        End Get
    End Property
    Public Property MapBufferX() As Long
        Get
            Return l_MapBufferX
        End Get
        Set(ByVal Value As Long)
            ' The buffer setters derive both real and view from the new buffer value, so real
            ' picks up the rounding of MapBuffer_To_Real_Coards.
            l_MapBufferX = Value
            l_RealX = MapBuffer_To_Real_Coards(l_MapBufferX)
            l_ViewX = MapBuffer_To_View_Coards(l_MapBufferX)
        End Set
    End Property
    Public Property MapBufferY() As Long
        Get
            Return l_MapBufferY
        End Get
        Set(ByVal Value As Long)
            l_MapBufferY = Value
            l_RealY = MapBuffer_To_Real_Coards(l_MapBufferY)
            l_ViewY = MapBuffer_To_View_Coards(l_MapBufferY)
        End Set
    End Property
    Public Property MapBufferWidth() As Long
        Get
            Return l_MapBufferWidth
        End Get
        Set(ByVal Value As Long)
            l_MapBufferWidth = Value
            l_RealWidth = MapBuffer_To_Real_Coards(l_MapBufferWidth)
            l_ViewWidth = MapBuffer_To_View_Coards(l_MapBufferWidth)
        End Set
    End Property
    Public Property MapBufferHeight() As Long
        Get
            Return l_MapBufferHeight
        End Get
        Set(ByVal Value As Long)
            l_MapBufferHeight = Value
            l_RealHeight = MapBuffer_To_Real_Coards(l_MapBufferHeight)
            l_ViewHeight = MapBuffer_To_View_Coards(l_MapBufferHeight)
        End Set
    End Property

    Public Property ViewX() As Long
        Get
            Return l_ViewX
        End Get
        Set(ByVal Value As Long)
            ' When Abs_Zoom is above 1, the view position is snapped down to a multiple of it. At
            ' Abs_Zoom 2, 251 becomes 250, which maps to buffer 100 at scale 2.5.
            If l_Abs_Zoom > 1 Then
                l_ViewX = Int(Value / l_Abs_Zoom) * l_Abs_Zoom
            Else
                l_ViewX = Value
            End If
            l_MapBufferX = View_To_MapBuffer_Coards(l_ViewX)
            l_RealX = MapBuffer_To_Real_Coards(l_MapBufferX)
        End Set
    End Property

    Public Property ViewY() As Long
        Get
            Return l_ViewY
        End Get
        Set(ByVal Value As Long)
            If l_Abs_Zoom > 1 Then
                l_ViewY = Int(Value / l_Abs_Zoom) * l_Abs_Zoom
            Else
                l_ViewY = Value
            End If
            l_MapBufferY = View_To_MapBuffer_Coards(l_ViewY)
            l_RealY = MapBuffer_To_Real_Coards(l_MapBufferY)
        End Set
    End Property
    Public Property ViewWidth() As Long
        Get
            Return l_ViewWidth
        End Get
        Set(ByVal Value As Long)
            ' Unlike the view positions, view sizes are not snapped to the zoom step.
            l_ViewWidth = Value
            l_MapBufferWidth = View_To_MapBuffer_Coards(l_ViewWidth)
            l_RealWidth = MapBuffer_To_Real_Coards(l_MapBufferWidth)
        End Set
    End Property
    Public Property ViewHeight() As Long
        Get
            Return l_ViewHeight
        End Get
        Set(ByVal Value As Long)
            l_ViewHeight = Value
            l_MapBufferHeight = View_To_MapBuffer_Coards(l_ViewHeight)
            l_RealHeight = MapBuffer_To_Real_Coards(l_MapBufferHeight)
        End Set
    End Property

    ''' <summary>
    ''' Copies the stored fields directly rather than through the setters, so the copy keeps exactly
    ''' the same rounded values. The caller's reference is replaced by a new adapter.
    ''' </summary>
    Sub ClonViewAdapterTo(ByRef Des_ViewAdtapter As ClsViewAdapter)

        Des_ViewAdtapter = Nothing
        Des_ViewAdtapter = New ClsViewAdapter
        Des_ViewAdtapter.l_Abs_Zoom = l_Abs_Zoom
        Des_ViewAdtapter.l_MapBuffer_ToView_Ratio = l_MapBuffer_ToView_Ratio
        Des_ViewAdtapter.l_ZoomPre = l_ZoomPre
        Des_ViewAdtapter.l_RealX = l_RealX
        Des_ViewAdtapter.l_RealY = l_RealY
        Des_ViewAdtapter.l_RealWidth = l_RealWidth
        Des_ViewAdtapter.l_RealHeight = l_RealHeight
        Des_ViewAdtapter.l_MapBufferX = l_MapBufferX
        Des_ViewAdtapter.l_MapBufferY = l_MapBufferY
        Des_ViewAdtapter.l_MapBufferWidth = l_MapBufferWidth
        Des_ViewAdtapter.l_MapBufferHeight = l_MapBufferHeight
        Des_ViewAdtapter.l_ViewX = l_ViewX
        Des_ViewAdtapter.l_ViewY = l_ViewY
        Des_ViewAdtapter.l_ViewWidth = l_ViewWidth
        Des_ViewAdtapter.l_ViewHeight = l_ViewHeight


    End Sub

End Class
