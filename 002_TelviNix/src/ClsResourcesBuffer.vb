''' <summary>
''' Holds named copies of drawing resources in a string-keyed Hashtable, and turns the whole set
''' into text and back again. AddResource picks a clone helper from the value's runtime type and
''' stores the copy under the key. GetResource reads an entry back by key. GetClassDataToString
''' writes one type/key/data entry per item through GetResourceDataStr. SetClassDataFromString
''' parses that text and passes each entry to AddResourceFromDataStr, which rebuilds the object and
''' hands it to AddResource. Every storing path ends in AddResource, so only its seven accepted
''' types ever reach the table.
''' </summary>
Public Class ClsResourcesBuffer
    Implements IDisposable

#Region " IDisposable Support "
    ' To detect redundant calls
    Private disposedValue As Boolean
    ''' <summary>
    ''' Separates the type name, key and data inside one entry string. AddResourceFromDataStr splits
    ''' on it and reads only the first three pieces, so neither a key nor its entry data may contain
    ''' this text.
    ''' </summary>
    Private DataStrSplitter As String = "<<<RDSS>>>"
    ''' <summary>
    ''' Maps each key string to its stored copy. It is Nothing after Dispose; GetResource and the
    ''' serializers check for that, but AddResource does not, so AddResource needs it to be
    ''' non-Nothing.
    ''' </summary>
    Private ResourcesClc As Collections.Hashtable

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The cleanup runs once, and later calls see disposedValue and do nothing. The disposing
        ' flag is never consulted.
        If Not Me.disposedValue Then
            If ResourcesClc Is Nothing = False Then
                If ResourcesClc.Count > 0 Then
                    Dim rsLC As Long
                    For rsLC = 0 To ResourcesClc.Count - 1 Step 1
                        Try
                            ' This is a late-bound call, so a stored value with no Dispose method,
                            ' such as a Color, raises an error. The empty Catch swallows it and
                            ' the loop moves on to the next entry.
                            ResourcesClc.Values(rsLC).dispose()
                        Catch ex As Exception

                        End Try

                    Next rsLC

                End If
                ' With the table dropped, GetResource returns Nothing and GetClassDataToString
                ' writes only the header from then on.
                ResourcesClc = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region

    Public Sub New()
        ResourcesClc = New Collections.Hashtable
    End Sub

    ''' <summary>
    ''' Returns True when the value is one of the seven accepted types and a copy was stored;
    ''' otherwise it returns False and stores nothing. Hashtable.Add raises ArgumentException for a
    ''' key already present and ArgumentNullException for a Nothing key, and neither is caught here,
    ''' so an existing key cannot be overwritten through this call.
    ''' </summary>
    Public Function AddResource(ByVal l_ResourceKey As String, ByRef Src_Resource As Object) As Boolean
        AddResource = False
        ' The checks run in order and each match exits at once, so the first matching type decides
        ' which helper is used.
        If TypeOf Src_Resource Is Cls2010VectorialObject Then
            AddVectorialObjectResource(l_ResourceKey, Src_Resource)
            AddResource = True
            Exit Function
        End If
        If TypeOf Src_Resource Is Cls2010Styles Then
            AddStyleResource(l_ResourceKey, Src_Resource)
            AddResource = True
            Exit Function
        End If

        If TypeOf Src_Resource Is Cls2010PatternTexture Then
            AddTextureOrPatternResource(l_ResourceKey, Src_Resource)
            AddResource = True
            Exit Function
        End If

        If TypeOf Src_Resource Is Bitmap Then
            AddBitmapResource(l_ResourceKey, Src_Resource)
            AddResource = True
            Exit Function
        End If

        ' Color is a structure, so it is the boxed value that is tested here.
        If TypeOf Src_Resource Is Color Then
            AddColorResource(l_ResourceKey, Src_Resource)
            AddResource = True
            Exit Function
        End If

        If TypeOf Src_Resource Is ClsConvolutionFilter Then
            AddPPPConvolutionFilterResource(l_ResourceKey, Src_Resource)
            AddResource = True
            Exit Function
        End If

        If TypeOf Src_Resource Is ClsPPPCurvesSet Then
            AddPPPCurvesSetResource(l_ResourceKey, Src_Resource)
            AddResource = True
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Each Add...Resource helper follows the same steps: it gets a copy through the type's own
    ''' clone method, adds that copy under the key, then clears the local. The table stores whatever
    ''' the clone method writes into the local, not the argument itself.
    ''' </summary>
    Private Sub AddVectorialObjectResource(ByVal l_ResourceKey As String, ByRef l_VObj As Cls2010VectorialObject)
        Dim NewVObj As Cls2010VectorialObject
        l_VObj.CloneTo(NewVObj, True, True, True, True)
        ResourcesClc.Add(l_ResourceKey, NewVObj)
        NewVObj = Nothing
    End Sub


    Private Sub AddStyleResource(ByVal l_ResourceKey As String, ByRef l_Style As Cls2010Styles)
        Dim NewStyle As Cls2010Styles
        l_Style.CloneStyleTo(NewStyle)
        ResourcesClc.Add(l_ResourceKey, NewStyle)
        NewStyle = Nothing
    End Sub


    Private Sub AddTextureOrPatternResource(ByVal l_ResourceKey As String, ByRef l_TextureOrPattern As Cls2010PatternTexture)
        Dim NewTextureOrPattern As Cls2010PatternTexture
        l_TextureOrPattern.ClonePattenTextureTo(NewTextureOrPattern)
        ResourcesClc.Add(l_ResourceKey, NewTextureOrPattern)
        NewTextureOrPattern = Nothing
    End Sub


    Private Sub AddBitmapResource(ByVal l_ResourceKey As String, ByRef l_Bitmap As Bitmap)
        Dim NewBitmap As Bitmap
        ' Bitmap.Clone returns a separate Bitmap, so disposing the caller's image leaves the
        ' stored one intact, and this buffer's Dispose frees only its own copy.
        NewBitmap = CType(l_Bitmap.Clone, Bitmap)
        ResourcesClc.Add(l_ResourceKey, NewBitmap)
        NewBitmap = Nothing
    End Sub

    Private Sub AddColorResource(ByVal l_ResourceKey As String, ByRef l_Clr As System.Drawing.Color)
        Dim NewColor As System.Drawing.Color
        ' FromArgb on the packed ARGB value keeps all four channels but drops any named-color
        ' identity. For example, Color.Red comes back with the same ARGB but with IsNamedColor
        ' False.
        NewColor = System.Drawing.Color.FromArgb(l_Clr.ToArgb)
        ResourcesClc.Add(l_ResourceKey, NewColor)
        NewColor = Nothing
    End Sub


    Private Sub AddPPPConvolutionFilterResource(ByVal l_ResourceKey As String, ByRef l_ClsFilter As ClsConvolutionFilter)
        Dim NewClsFilter As ClsConvolutionFilter
        l_ClsFilter.CloneFilterTo(NewClsFilter)
        ResourcesClc.Add(l_ResourceKey, NewClsFilter)
        NewClsFilter = Nothing
    End Sub


    Private Sub AddPPPCurvesSetResource(ByVal l_ResourceKey As String, ByRef l_ClsCurvesSet As ClsPPPCurvesSet)
        Dim NewCurvesSet As ClsPPPCurvesSet
        l_ClsCurvesSet.CloneTo(NewCurvesSet)
        ResourcesClc.Add(l_ResourceKey, NewCurvesSet)
        NewCurvesSet = Nothing
    End Sub

    ''' <summary>
    ''' Returns Nothing when the table is gone or empty, or when the key is absent, since Hashtable
    ''' returns Nothing for a missing key. A Nothing key throws inside the Try and also yields
    ''' Nothing. For reference types the caller gets the stored instance itself, so changes it makes
    ''' alter the buffered entry.
    ''' </summary>
    Public Function GetResource(ByVal l_ResourceKey As String) As Object
        GetResource = Nothing
        If ResourcesClc Is Nothing = False Then
            If ResourcesClc.Count > 0 Then
                Try
                    GetResource = ResourcesClc.Item(l_ResourceKey)
                Catch ex As Exception
                    GetResource = Nothing
                End Try
            End If
        End If
    End Function

    Public Sub CloneResourcesTo(ByRef l_DesResourcesBufferClass As ClsResourcesBuffer)
        ' The caller's reference is replaced by a new, empty buffer rather than filled in place.
        l_DesResourcesBufferClass = Nothing
        l_DesResourcesBufferClass = New ClsResourcesBuffer
        If ResourcesClc Is Nothing = False Then
            If ResourcesClc.Count > 0 Then
                Dim rsLC As Long
                Dim l_ResourceKey As String
                Dim l_Resource As Object
                For rsLC = 0 To ResourcesClc.Count - 1 Step 1
                    l_Resource = ResourcesClc.Values(rsLC)
                    l_ResourceKey = ResourcesClc.Keys(rsLC).ToString
                    ' Going through AddResource clones each entry again, so the destination holds
                    ' the helper's copies rather than this buffer's instances. Keys are carried
                    ' over as their ToString text.
                    l_DesResourcesBufferClass.AddResource(l_ResourceKey, l_Resource)
                Next rsLC

            End If
        End If
    End Sub

    ''' <summary>
    ''' Produces the type name, splitter, key, splitter, data. For example, opaque white stored as
    ''' "bg" gives Color&lt;&lt;&lt;RDSS&gt;&gt;&gt;bg&lt;&lt;&lt;RDSS&gt;&gt;&gt;-1, because ToArgb
    ''' of opaque white is -1. A value of any other type leaves the result Nothing.
    ''' </summary>
    Public Function GetResourceDataStr(ByVal l_ResourceKey As String, ByRef Src_Resource As Object) As String
        GetResourceDataStr = Nothing

        If TypeOf Src_Resource Is Cls2010VectorialObject Then
            GetResourceDataStr = "Cls2010VectorialObject" + DataStrSplitter + l_ResourceKey + DataStrSplitter + _
            CType(Src_Resource, Cls2010VectorialObject).GetVObjDataToString(False, True, True, PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, True, False)
        End If
        If TypeOf Src_Resource Is Cls2010Styles Then
            GetResourceDataStr = "Cls2010Styles" + DataStrSplitter + l_ResourceKey + DataStrSplitter + _
            CType(Src_Resource, Cls2010Styles).GetClassDataToString(False, True, False, False, False)
        End If

        If TypeOf Src_Resource Is Cls2010PatternTexture Then
            GetResourceDataStr = "Cls2010PatternTexture" + DataStrSplitter + l_ResourceKey + DataStrSplitter + _
            CType(Src_Resource, Cls2010PatternTexture).GetClassDataToString
        End If

        If TypeOf Src_Resource Is Bitmap Then
            GetResourceDataStr = "Bitmap" + DataStrSplitter + l_ResourceKey + DataStrSplitter + _
            Get_Bitmap_ImageJpegString(CType(Src_Resource, Bitmap), -1, -1, 85)
        End If

        If TypeOf Src_Resource Is Color Then
            GetResourceDataStr = "Color" + DataStrSplitter + l_ResourceKey + DataStrSplitter + _
           CStr(CType(Src_Resource, Color).ToArgb)
        End If

        If TypeOf Src_Resource Is ClsConvolutionFilter Then
            GetResourceDataStr = "ClsConvolutionFilter" + DataStrSplitter + l_ResourceKey + DataStrSplitter + _
            CType(Src_Resource, ClsConvolutionFilter).GetClassDataToString
        End If

        If TypeOf Src_Resource Is ClsPPPCurvesSet Then
            GetResourceDataStr = "ClsPPPCurvesSet" + DataStrSplitter + l_ResourceKey + DataStrSplitter + _
            CType(Src_Resource, ClsPPPCurvesSet).GetClassDataToString
        End If
    End Function

    ''' <summary>
    ''' Writes the header, then a ResourceClcCount field, then one ResourceDataStr(i) field per
    ''' entry with i counting from 0. Each field is the name, ClsRB_V, the value, then ClsRB_I. An
    ''' empty or disposed buffer writes the header alone, with no count field.
    ''' </summary>
    Public Function GetClassDataToString() As String
        Dim OutputStr As String = ""
        Dim l_ClassDataSplitter As String
        l_ClassDataSplitter = "ClsRB_I"
        Dim l_ClassDataItemsSplitter As String
        l_ClassDataItemsSplitter = "ClsRB_V"
        OutputStr = CreatePPPInfoStrHeader("ResourcesStringData", 1, l_ClassDataSplitter, l_ClassDataItemsSplitter)

        If ResourcesClc Is Nothing = False Then
            If ResourcesClc.Count > 0 Then
                OutputStr = OutputStr + "ResourceClcCount" + l_ClassDataItemsSplitter + CStr(ResourcesClc.Count) + l_ClassDataSplitter
                Dim rsLC As Long
                Dim l_ResourceKey As String
                Dim l_Resource As Object
                ' Keys and Values are read at the same position so each key stays with its own
                ' value. The position only numbers the fields, and Hashtable order is not
                ' insertion order.
                For rsLC = 0 To ResourcesClc.Count - 1 Step 1
                    l_Resource = ResourcesClc.Values(rsLC)
                    l_ResourceKey = ResourcesClc.Keys(rsLC).ToString
                    OutputStr = OutputStr + "ResourceDataStr(" + CStr(rsLC) + ")" + l_ClassDataItemsSplitter _
                        + GetResourceDataStr(l_ResourceKey, l_Resource) + l_ClassDataSplitter
                Next rsLC

            End If
        End If

        GetClassDataToString = OutputStr
    End Function

    ''' <summary>
    ''' Splits an entry made by GetResourceDataStr, creates a blank object of the named type, loads
    ''' it from the data piece and passes it to AddResource, which stores a further copy. Fewer than
    ''' three pieces raise an index error, and an unknown type name adds nothing. The result is
    ''' never assigned anything but Nothing.
    ''' </summary>
    Public Function AddResourceFromDataStr(ByVal l_ResourceDataStrKey As String) As String
        AddResourceFromDataStr = Nothing
        Dim ItemsStr() As String
        ItemsStr = Split(l_ResourceDataStrKey, DataStrSplitter)
        Dim l_ResourceKeyDataTypeStr As String
        Dim l_ResourceKey As String
        Dim l_ResourceKeyDataStr As String
        l_ResourceKeyDataTypeStr = ItemsStr(0)
        l_ResourceKey = ItemsStr(1)
        l_ResourceKeyDataStr = ItemsStr(2)
        Dim l_Resource_Object As Object = Nothing


        If l_ResourceKeyDataTypeStr = "Cls2010VectorialObject" Then
            l_Resource_Object = New Cls2010VectorialObject(False)
            CType(l_Resource_Object, Cls2010VectorialObject).SetVObjDataFromString(l_ResourceKeyDataStr, False, False)
        End If

        If l_ResourceKeyDataTypeStr = "Cls2010Styles" Then
            l_Resource_Object = New Cls2010Styles(True)
            CType(l_Resource_Object, Cls2010Styles).SetClassDataFromString(l_ResourceKeyDataStr, True)
        End If

        If l_ResourceKeyDataTypeStr = "Cls2010PatternTexture" Then
            l_Resource_Object = New Cls2010PatternTexture
            CType(l_Resource_Object, Cls2010PatternTexture).SetClassDataFromString(l_ResourceKeyDataStr)
        End If


        If l_ResourceKeyDataTypeStr = "Bitmap" Then
            Dim l_LoadedBitmap As Bitmap = Nothing
            SetImageFromString(l_LoadedBitmap, l_ResourceKeyDataStr, -1, -1)
            l_Resource_Object = l_LoadedBitmap
        End If


        If l_ResourceKeyDataTypeStr = "Color" Then
            l_Resource_Object = New Color
            ' CInt parses the decimal ARGB text back, so "-1" gives opaque white again. The Color
            ' created on the line above is replaced at once.
            l_Resource_Object = System.Drawing.Color.FromArgb(CInt(l_ResourceKeyDataStr))
        End If

        If l_ResourceKeyDataTypeStr = "ClsConvolutionFilter" Then
            l_Resource_Object = New ClsConvolutionFilter("", 3, 3, 0, 0, 0, 1)
            CType(l_Resource_Object, ClsConvolutionFilter).SetClassDataFromString(l_ResourceKeyDataStr)
        End If

        If l_ResourceKeyDataTypeStr = "ClsPPPCurvesSet" Then
            l_Resource_Object = New ClsPPPCurvesSet("Custom Curves Set", "Default Curve", PPPCommonCurveTypes.CurveByControlPoints, PPPCustomCurveChannel.RGBChannels, PPPCustomCurveChannel.RGBChannels, 0.5, True, Nothing)
            CType(l_Resource_Object, ClsPPPCurvesSet).SetClassDataFromString(l_ResourceKeyDataStr)
        End If


        ' Only a recognized type name produces an object here. A key already in the table makes
        ' AddResource raise an error.
        If IsNothing(l_Resource_Object) = False Then
            AddResource(l_ResourceKey, l_Resource_Object)

        End If
    End Function


    ''' <summary>
    ''' Returns False, leaving the table untouched, when the text does not parse. Otherwise the old
    ''' table is swapped for an empty one before any entry is read, so a later failure leaves a
    ''' partly filled buffer.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean
        Dim m_InfoBase As Collection
        On Error GoTo ExpETarH
        SetClassDataFromString = False
        If PharsePPP_INFO_STRING(ClsStringData, m_InfoBase) = False Then Exit Function
        ResourcesClc = Nothing
        ResourcesClc = New Collections.Hashtable

        ' Text without this field, as written for an empty buffer, makes the lookup fail. The
        ' handler resumes at the next statement with the count still 0, so the load ends True with
        ' an empty buffer.
        Dim PPPRcsCount As Integer = m_InfoBase("ResourceClcCount").FieldValue
        Dim pppRcLC As Integer
        For pppRcLC = 0 To PPPRcsCount - 1 Step 1
            ' Entries are rebuilt in order from 0 to count-1. An error inside
            ' AddResourceFromDataStr, such as a short entry or a duplicate key, is resumed past by
            ' the handler, so that entry is skipped and the loop continues.
            AddResourceFromDataStr(m_InfoBase("ResourceDataStr(" + CStr(pppRcLC) + ")").FieldValue)
        Next pppRcLC

        SetClassDataFromString = True
        Exit Function
ExpETarH:
        ' Error -1002002 stops the load with False and keeps any entries already added. Every
        ' other error resumes at the next statement.
        Select Case Err.Number
            Case -1002002   'error in resource buffer data
                SetClassDataFromString = False
            Case Else
                Resume Next
        End Select

    End Function


End Class
