' Keeps a named, ordered list of custom curves in a 1-based VB Collection, and can reorder it,
' save it as text, load it from a file and apply it to a bitmap and its mask. Most curves go in
' and out through the curve's CloneTo, not by storing the caller's object. The exceptions are
' GetCurveRef and a startup curve passed to the constructor. The text form has a header, then the
' set name and the count, then each curve's own string under the keys Curve1..CurveN. CloneTo on
' the whole set writes that text and reads it back. RenderSet applies the enabled curves in list
' order, so MoveUp and MoveDown change the result.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports TelviNix.MdlMain

Public Class ClsPPPCurvesSet
    ''' <summary>
    ''' Indexes run from 1 to Count. The constructor adds one curve and DeleteCurve will not remove
    ''' the last one, but SetClassDataFromString rebuilds the list from the stored count, which may
    ''' be zero.
    ''' </summary>
    Private CurvesSetClc As New Collection
    Private l_CurvesSetName As String


#Region "GENERIC CURVES SET"

    Public Const ClsPPPCurvesSetInfoStringItemSplitter As String = "<CPCRVset_IS>"
    Public Const ClsPPPCurvesSetInfoStringValueSplitter As String = "<CPCRVset_VS>"

    Sub New(Optional ByVal NewCurvesSetName As String = "Custom Curves Set",
            Optional ByVal NewCurveName As String = "Default Curve",
            Optional ByVal NewCurveShape As PPPCommonCurveTypes = PPPCommonCurveTypes.S_ShapedCurve,
            Optional ByVal ChannelIn As PPPCustomCurveChannel = PPPCustomCurveChannel.Brightness,
            Optional ByVal ChannelOut As PPPCustomCurveChannel = PPPCustomCurveChannel.Brightness,
            Optional ByVal cTens As Single = 0.5!,
            Optional ByVal InitCurveEnabled As Boolean = True,
            Optional ByRef l_StartupCurve As ClsPPPCustomCurve = Nothing)

        Me.l_CurvesSetName = NewCurvesSetName

        ' When a curve is passed in, that same instance is stored. When none is given, a new one
        ' is built from the other arguments, and because the argument is ByRef the caller's
        ' variable receives it.
        If l_StartupCurve Is Nothing Then
            l_StartupCurve = New ClsPPPCustomCurve(NewCurveName, NewCurveShape, ChannelIn, ChannelOut, cTens, InitCurveEnabled)
        End If
        Me.CurvesSetClc.Add(l_StartupCurve)

    End Sub

    Public Property CurvesSetName As String
        Get
            Return Me.l_CurvesSetName
        End Get
        Set(ByVal value As String)
            Me.l_CurvesSetName = value
        End Set
    End Property

    Public ReadOnly Property CurvesCount As Integer
        Get
            Return Me.CurvesSetClc.Count
        End Get
    End Property


    ''' <summary>
    ''' Returns the stored object, so changes to it change the set. An index outside 1..Count, such
    ''' as 0 or 4 with three curves, returns Nothing.
    ''' </summary>
    Public Function GetCurveRef(ByVal CurveIDX As Integer) As ClsPPPCustomCurve
        If Me.CurvesSetClc.Count > 0 And CurveIDX >= 1 And CurveIDX <= Me.CurvesSetClc.Count Then
            GetCurveRef = Me.CurvesSetClc.Item(CurveIDX)
        End If
    End Function


    Public Function GetCurve(ByVal CurveIDX As Integer) As ClsPPPCustomCurve
        If Me.CurvesSetClc.Count > 0 And CurveIDX >= 1 And CurveIDX <= Me.CurvesSetClc.Count Then

            Dim TmpCurve As ClsPPPCustomCurve = Me.CurvesSetClc.Item(CurveIDX)
            ' GetCurve is still Nothing here and is passed to CloneTo as the destination, so the
            ' result is whatever CloneTo puts into it.
            TmpCurve.CloneTo(GetCurve)

        End If
    End Function


    Public Sub SetCurve(ByVal CurveIDX As Integer, ByRef l_Curve As ClsPPPCustomCurve)
        If Me.CurvesSetClc.Count > 0 And CurveIDX >= 1 And CurveIDX <= Me.CurvesSetClc.Count Then
            ' Writes into the curve already stored at that index. An out-of-range index is ignored
            ' without any error.
            l_Curve.CloneTo(Me.CurvesSetClc.Item(CurveIDX))
        End If
    End Sub


    Public Sub AddCurve(ByRef l_CurveToAdd As ClsPPPCustomCurve)
        Dim TmpCurve As ClsPPPCustomCurve
        l_CurveToAdd.CloneTo(TmpCurve)
        Me.CurvesSetClc.Add(TmpCurve)
    End Sub


    Public Function DeleteCurve(ByVal CurveIDX As Integer) As Boolean
        DeleteCurve = False

        If Me.CurvesSetClc.Count > 1 Then

            ' Deleting asks the user through a message box. An index out of range while Count is
            ' above 1 makes Collection.Remove raise an error.
            If MsgBox("Are you sure you want to delete the curve?", MsgBoxStyle.YesNo) = vbYes Then
                Me.CurvesSetClc.Remove(CurveIDX)
                DeleteCurve = True
            End If

        Else
            MsgBox("You can't delete this curve (every curves set must have at least one curve)")
            DeleteCurve = False
        End If

    End Function


    Public Function MoveUp(ByVal CurveIDX As Integer) As Boolean
        MoveUp = False
        If Me.CurvesSetClc.Count > 1 AndAlso CurveIDX > 1 Then

            Dim TmpCurve As New ClsPPPCustomCurve("Default Curve", PPPCommonCurveTypes.S_ShapedCurve, PPPCustomCurveChannel.Brightness, PPPCustomCurveChannel.Brightness, 0.5!, True)

            ' The curve is copied into a new object, the original is removed, and the copy is
            ' inserted Before CurveIDX-1. For example, MoveUp(3) on [A,B,C] gives [A,B] after the
            ' removal and [A,C,B] after the insert. References taken earlier through GetCurveRef
            ' still point to the removed object.
            CType(Me.CurvesSetClc.Item(CurveIDX), ClsPPPCustomCurve).CloneTo(TmpCurve)
            Me.CurvesSetClc.Remove(CurveIDX)
            Me.CurvesSetClc.Add(TmpCurve, , CurveIDX - 1)
            TmpCurve = Nothing
            MoveUp = True


        End If
    End Function

    Public Function MoveDown(ByVal CurveIDX As Integer) As Boolean
        MoveDown = False
        If Me.CurvesSetClc.Count > 1 AndAlso CurveIDX < Me.CurvesSetClc.Count Then

            Dim TmpCurve As New ClsPPPCustomCurve("Default Curve", PPPCommonCurveTypes.S_ShapedCurve, PPPCustomCurveChannel.Brightness, PPPCustomCurveChannel.Brightness, 0.5!, True)

            ' After the removal, the item that was at CurveIDX+1 is now at CurveIDX, so adding
            ' After CurveIDX puts the curve one place lower. For example, MoveDown(1) on [A,B,C]
            ' gives [B,C] and then [B,A,C].
            CType(Me.CurvesSetClc.Item(CurveIDX), ClsPPPCustomCurve).CloneTo(TmpCurve)
            Me.CurvesSetClc.Remove(CurveIDX)
            Me.CurvesSetClc.Add(TmpCurve, , , CurveIDX)
            TmpCurve = Nothing

            MoveDown = True
        End If
    End Function


    Public Sub CloneTo(ByRef DesCurveSet As ClsPPPCurvesSet)
        If DesCurveSet Is Nothing Then
            ' A new set starts with its default curve, but SetClassDataFromString clears that
            ' curve before loading.
            DesCurveSet = New ClsPPPCurvesSet()
        End If
        DesCurveSet.SetClassDataFromString(Me.GetClassDataToString())
    End Sub


    Public Function GetClassDataToString() As String

        Dim i As Integer
        Dim ClsCurveStringData As ClsPPPCustomCurve


        GetClassDataToString = CreatePPPInfoStrHeader("PPPCustomCurveStringData", 1.0, ClsPPPCurvesSetInfoStringItemSplitter, ClsPPPCurvesSetInfoStringValueSplitter)


        GetClassDataToString &= "l_CurvesSetName" & ClsPPPCurvesSetInfoStringValueSplitter & Me.l_CurvesSetName & ClsPPPCurvesSetInfoStringItemSplitter

        GetClassDataToString &= "CurvesCount" & ClsPPPCurvesSetInfoStringValueSplitter & CStr(Me.CurvesCount) & ClsPPPCurvesSetInfoStringItemSplitter

        ' These keys, Curve1..CurveN, are the same ones SetClassDataFromString reads back by
        ' number.
        For i = 1 To Me.CurvesSetClc.Count
            ClsCurveStringData = Me.CurvesSetClc(i)
            GetClassDataToString &= "Curve" & CStr(i) & ClsPPPCurvesSetInfoStringValueSplitter & ClsCurveStringData.GetClassDataToString & ClsPPPCurvesSetInfoStringItemSplitter
        Next i

    End Function


    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean

        Dim lc_Fields As Collection

        ' ERR_COMMON_GET_PPP_STRINGDATA makes the function return False. Any other error resumes
        ' at the next statement, so loading goes on past a field that fails.
        On Error GoTo err_Recover

        SetClassDataFromString = False

        If PharsePPP_INFO_STRING(ClsStringData, lc_Fields) = False Then Exit Function

        Me.l_CurvesSetName = lc_Fields.Item("l_CurvesSetName").FieldValue
        Dim l_CurvesCount As Integer = lc_Fields.Item("CurvesCount").FieldValue

        ' The list is cleared only after the name and count have been read. If the count is 0, the
        ' set ends up with no curves.
        Me.CurvesSetClc.Clear()

        For i = 1 To l_CurvesCount
            Dim TmpCurve As New ClsPPPCustomCurve("Default Curve", PPPCommonCurveTypes.S_ShapedCurve, PPPCustomCurveChannel.Brightness, PPPCustomCurveChannel.Brightness, 0.5!, True)
            TmpCurve.SetClassDataFromString(lc_Fields.Item("Curve" & CStr(i)).FieldValue)
            Me.CurvesSetClc.Add(TmpCurve)
            TmpCurve = Nothing
        Next

        SetClassDataFromString = True

        Exit Function
err_Recover:
        Select Case Err.Number

            Case ERR_COMMON_GET_PPP_STRINGDATA
                SetClassDataFromString = False

            Case Else
                Resume Next

        End Select
    End Function


    Public Sub SaveCurveSet(ByVal FilterFilePath As String)
        Dim ClassStringData As String

        ' Binary mode writes over an existing file without making it shorter, so the old file is
        ' deleted first. Otherwise a shorter string would leave old bytes after it. Errors from
        ' the delete are ignored.
        If IsFileExist(FilterFilePath) Then

            Try
                FileIO.FileSystem.DeleteFile(FilterFilePath)
            Catch ex As Exception
                ' Do nothing
            End Try
        End If

        ClassStringData = Me.GetClassDataToString


        ' File number 1 is fixed, so this cannot run while another file is open on that number.
        FileOpen(1, FilterFilePath, OpenMode.Binary)
        FilePut(1, ClassStringData)
        FileClose(1)

    End Sub


    Public Sub LoadCurvesSet(ByVal CurvesSetFilePath As String)
        Dim c_CurvesSetStringRawData As String
        If IsFileExist(CurvesSetFilePath) Then
            FileOpen(1, CurvesSetFilePath, OpenMode.Binary)
            ' The string is filled with spaces to the file's length so that FileGet reads the
            ' whole file. If the file does not exist, nothing happens, and the result of the parse
            ' is not used.
            c_CurvesSetStringRawData = Space(CInt(LOF(1)))
            FileGet(1, c_CurvesSetStringRawData)
            FileClose(1)
            Me.SetClassDataFromString(c_CurvesSetStringRawData)
        End If
    End Sub

    Public Function IsCurvesToRender(ByVal RenderType As CurveRenderMode) As Boolean

        IsCurvesToRender = False

        If Not Me.CurvesSetClc Is Nothing Then
            If Me.CurvesSetClc.Count > 0 Then
                Dim i As Integer

                For i = 1 To Me.CurvesSetClc.Count
                    Dim c_Curve As ClsPPPCustomCurve = Me.CurvesSetClc(i)
                    ' Returns True at the first enabled curve whose mode equals RenderType
                    ' exactly. RenderAlways is not treated as a wildcard here.
                    If c_Curve.CurveEnabled AndAlso c_Curve.CurveRenderMode = RenderType Then
                        IsCurvesToRender = True
                        Exit For
                    End If
                Next

            End If
        End If

    End Function


    Public Function RenderSet(ByRef l_SrcBmp As Bitmap, ByRef l_SrcMsk As Bitmap, ByVal RenderType As CurveRenderMode) As Boolean

        RenderSet = False


        If Not Me.CurvesSetClc Is Nothing Then

            If Me.CurvesSetClc.Count > 0 Then
                Dim i As Integer

                ' A missing mask is replaced by a blank bitmap with the source's size and pixel
                ' format. Because the argument is ByRef, the caller receives that bitmap.
                If l_SrcMsk Is Nothing Then
                    l_SrcMsk = New Bitmap(l_SrcBmp.Width, l_SrcBmp.Height, l_SrcBmp.PixelFormat)
                End If


                For i = 1 To Me.CurvesSetClc.Count
                    Dim c_Curve As ClsPPPCustomCurve = Me.CurvesSetClc(i)

                    If c_Curve.CurveEnabled Then

                        ' RenderAlways selects every enabled curve, and any other mode selects
                        ' only enabled curves with the same mode. The result is True if at least
                        ' one curve was rendered.
                        If (RenderType = CurveRenderMode.RenderAlways) Or (c_Curve.CurveRenderMode = RenderType) Then
                            c_Curve.RenderCurve(l_SrcBmp, l_SrcMsk)
                            RenderSet = True
                        End If

                    End If
                Next

            End If
        End If

    End Function

#End Region

End Class
