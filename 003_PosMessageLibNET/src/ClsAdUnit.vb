''' <summary>
''' Parses a delimited ad description into named text properties and exposes typed views of them.
''' ClsAdUnit.SetAdFromString rebuilds a Collection of ClsAdProperty name/value pairs keyed by name,
''' and sets the ready flag only when every piece was added without error. The read-only properties
''' look values up by key and convert the text with Val, IsDate or IsNumeric. Several of them fall
''' back to a global counterpart or a default when the ad-specific value is out of range.
''' </summary>
Public Class ClsAdProperty
    Public PropertyName As String
    Public PropertyValue As String
End Class
Public Class ClsAdUnit
    Private AdProperties As Collection 'Each object contains a single prperty
    Private AdReady As Boolean = False 'Only when true the ad data must have all its mandotory propertie
    Public Function SetAdFromString(ByVal AdString As String) As Boolean
        AdReady = False
        ' Empty or "Timeout" input leaves the previously parsed properties in place, but the ready
        ' flag is false.
        If AdString = "" Or AdString = "Timeout" Then Return False
        ' Any runtime error below jumps to the handler and returns False, for example a duplicate
        ' name in Collection.Add.
        On Error GoTo AdStringFormatError
        'At this point the ad data is loaded and has not been checkded for integraty
        Dim aList As Object = Split(AdString, "~!~")
        Dim i As Long
        Dim j As Long
        AdProperties = Nothing
        AdProperties = New Collection
        ' Split returns a zero-based array and the loop starts at 1, so text before the first
        ' "~!~" is ignored; "hdr~!~AdID=7~!~Width=300" yields AdID "7" and Width "300".
        For i = 1 To UBound(aList)
            Dim NewProp As New ClsAdProperty
            ' Only the first "=" separates name from value, so values may contain "="; pieces
            ' without "=" are skipped.
            j = InStr(aList(i), "=")
            If j > 0 Then
                NewProp.PropertyName = Trim(Replace(Mid(aList(i), 1, j - 1), vbNewLine, ""))
                NewProp.PropertyValue = Mid(aList(i), j + 1)
                ' Collection keys compare case-insensitively, so "Width" and "width" in one string
                ' count as duplicates and fail the parse.
                AdProperties.Add(NewProp, NewProp.PropertyName)
            End If
            NewProp = Nothing
        Next
        AdReady = True
        Return True
AdStringFormatError:
        AdReady = False
        Return False
    End Function
    Public Sub New()
        MyBase.New()
        AdProperties = New Collection
    End Sub
    Public ReadOnly Property AdsCount() As Long
        Get
            Return Val(AdProperties("AdsCount").PropertyValue)
        End Get
    End Property
    Public ReadOnly Property AdTime() As Long
        Get
            ' Val reads non-numeric text as 0, so only a negative value such as "-1" falls back to
            ' GlobalAdsTime.
            If Val(AdProperties("AdTime").PropertyValue) >= 0 Then 'Ad specific AdTime
                Return Val(AdProperties("AdTime").PropertyValue)
            Else  'Global AdTime
                Return Val(AdProperties("GlobalAdsTime").PropertyValue)
            End If
        End Get
    End Property
    Public ReadOnly Property AdStartupDelayTime() As Long
        Get
            If Val(AdProperties("AdStartupDelayTime").PropertyValue) >= 0 Then
                Return Val(AdProperties("AdStartupDelayTime").PropertyValue)
            Else
                Return 0
            End If
        End Get
    End Property
    Public ReadOnly Property AdWidth() As Long
        Get
            ' Widths below 100, e.g. "80", or text that Val reads as 0, use GlobalWidth instead.
            If Val(AdProperties("Width").PropertyValue) >= 100 Then 'Ad specific Width
                Return Val(AdProperties("Width").PropertyValue)
            Else  'Global Width
                Return Val(AdProperties("GlobalWidth").PropertyValue)
            End If
        End Get
    End Property
    Public ReadOnly Property AdHeight() As Long
        Get
            If Val(AdProperties("Height").PropertyValue) >= 100 Then 'Ad specific Height
                Return Val(AdProperties("Height").PropertyValue)
            Else  'Global Height
                Return Val(AdProperties("GlobalHeight").PropertyValue)
            End If
        End Get
    End Property
    Public ReadOnly Property AdID() As String
        Get
            Return AdProperties("AdID").PropertyValue
        End Get
    End Property
    Public ReadOnly Property ShowOnlyOnce() As Boolean
        Get
            If LCase(AdProperties("ShowOnlyOnce").PropertyValue) = "true" Then Return True
            Return False
        End Get
    End Property
    Public ReadOnly Property AddTitle() As String
        Get
            Dim tStr As String = AdProperties("AddTitle").PropertyValue
            If tStr = "" Then tStr = "Sponsor Ad/Message"
            Return tStr
        End Get
    End Property
    Public ReadOnly Property HTMLcode() As String
        Get
            Return AdProperties("AdHTMLCode").PropertyValue
        End Get
    End Property
    Public ReadOnly Property AdReadyToShow() As Boolean
        Get
            Return AdReady
        End Get
    End Property
    Public ReadOnly Property AdStartDate() As Date
        Get
            ' If StartDate is not a valid date, the getter ends without a Return and yields the
            ' default Date value.
            If IsDate(AdProperties("StartDate").PropertyValue) Then
                Return DateValue(AdProperties("StartDate").PropertyValue)
            End If
        End Get
    End Property
    Public ReadOnly Property AdEndDate() As Date
        Get
            If IsDate(AdProperties("EndDate").PropertyValue) Then
                Return DateValue(AdProperties("EndDate").PropertyValue)
            End If
        End Get
    End Property
    Public ReadOnly Property DaysDeleayLeftBeforeShowAd() As Double
        Get
            If IsNumeric(AdProperties("DaysDeleayLeftBeforeShowAd").PropertyValue) Then
                Return Val(AdProperties("DaysDeleayLeftBeforeShowAd").PropertyValue)
            Else
                Return 0
            End If
        End Get
    End Property
End Class
