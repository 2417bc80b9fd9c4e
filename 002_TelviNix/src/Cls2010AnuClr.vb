' Holds a gradient point's red, green and blue channel values, an opacity and an X position, and
' turns them into and back from a tagged text string. GetClassDataToString writes a
' "GradientStringData" header followed by name/value pairs joined with the two splitter constants.
' SetClassDataFromString parses that text and restores each member by its field name. CloneTo
' copies one object into another by running that round trip.
Imports System.Globalization

Public Class Cls2010AnuClr
    ''' <summary>
    ''' The value splitter separates a field name from its value, and the item splitter closes each
    ''' pair, including the last one.
    ''' </summary>
    Public Const ClsAnuClrInfoStringItemSplitter = "<CAC_IS>"
    Public Const ClsAnuClrInfoStringValueSplitter = "<CAC_VS>"


    Public Rch As Long
    Public Gch As Long
    Public Bch As Long
    Public PointOpacity As Double
    Public PointX As Double


    Public Function GetClassDataToString() As String
        Dim LocalRString As String

        ' CStr formats the Doubles with the current culture, so 0.5 may be written as "0,5".
        ' They are read back with the invariant culture first, then with the current one.
        LocalRString = CreatePPPInfoStrHeader("GradientStringData", 1.02, ClsAnuClrInfoStringItemSplitter, ClsAnuClrInfoStringValueSplitter) & _
        "Rch" & ClsAnuClrInfoStringValueSplitter & CStr(Rch) & ClsAnuClrInfoStringItemSplitter & _
        "Gch" & ClsAnuClrInfoStringValueSplitter & CStr(Gch) & ClsAnuClrInfoStringItemSplitter & _
        "Bch" & ClsAnuClrInfoStringValueSplitter & CStr(Bch) & ClsAnuClrInfoStringItemSplitter & _
        "PointOpacity" & ClsAnuClrInfoStringValueSplitter & CStr(PointOpacity) & ClsAnuClrInfoStringItemSplitter & _
        "PointX" & ClsAnuClrInfoStringValueSplitter & CStr(PointX) & ClsAnuClrInfoStringItemSplitter

        GetClassDataToString = LocalRString
    End Function
    ''' <summary>
    ''' Returns False when parsing fails, before any member is assigned, so the object stays
    ''' unchanged. There is no error handler, so a missing key or a value that cannot be converted
    ''' throws to the caller.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean
        SetClassDataFromString = False
        Dim l_Collection As Collection
        If PharsePPP_INFO_STRING(ClsStringData, l_Collection) = False Then Exit Function
        Rch = l_Collection("Rch").FieldValue
        Gch = l_Collection("Gch").FieldValue
        Bch = l_Collection("Bch").FieldValue
        PointOpacity = ParseStoredDouble(l_Collection("PointOpacity").FieldValue)
        PointX = ParseStoredDouble(l_Collection("PointX").FieldValue)
        SetClassDataFromString = True
    End Function
    ''' <summary>
    ''' Trying the invariant culture first makes "0.5" read as 0.5 on any machine.
    ''' NumberStyles.Float allows no group separator, so "0,5" fails here and falls through to CDbl,
    ''' which reads it with the current culture, for example as 0.5 under a comma-decimal culture.
    ''' </summary>
    Private Shared Function ParseStoredDouble(ByVal Value As Object) As Double
        Dim LocalResult As Double
        If Double.TryParse(CStr(Value), NumberStyles.Float, CultureInfo.InvariantCulture, LocalResult) Then Return LocalResult
        Return CDbl(Value)
    End Function
    ''' <summary>
    ''' A Nothing destination is replaced by a new instance, which the caller receives through
    ''' ByRef; an existing destination is overwritten in place.
    ''' </summary>
    Public Function CloneTo(ByRef DesAnuClr As Cls2010AnuClr)
        If DesAnuClr Is Nothing Then DesAnuClr = New Cls2010AnuClr
        DesAnuClr.SetClassDataFromString(GetClassDataToString())
    End Function
End Class
