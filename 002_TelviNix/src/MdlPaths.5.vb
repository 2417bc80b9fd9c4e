' Builds the shape-library catalog and reads and writes path text that carries a reversible
' numeric offset. Load_ShapesLibList fills the shared ShapesLibList array with one ShapeLibFiled
' per library and takes each item count from LibraryItemsCount. ConvPath adds a marker prefix and
' shifts each numeric field by an amount set by its position. DeConvPath removes the marker and
' shifts the fields back, so the two functions must use the same offset formula.
' LoadGdipHQPathFromFile reads a whole file, decodes it through DeConvPath, then strips the spaces
' and line breaks.
Partial Module MdlPaths
    Public Enum pathType As Integer
        Geometric
        Arrows
        Stars
        ChatBalloons
        CommonShapes
        TabsAndCrads
        Buttons
        Flowcharts
        Banners
        pathType_Arrows_1
        pathType_CommonShapes_1
        pathType_Elements_1
        pathType_Stars_1
        pathType_Geometric_1
        pathType_Animals_1
        pathType_Animals_2
        PathForInnerUse = 1000
        ''' <summary>
        ''' All, Default_Undefined, PathType_NONE and ptFreeHand all share Geometric's value of 0,
        ''' so a stored 0 cannot tell these names apart, and a test for any of them also matches
        ''' Geometric.
        ''' </summary>
        All = Geometric
        Default_Undefined = Geometric
        PathType_NONE = Geometric
        ptFreeHand = Geometric
    End Enum

    ''' <summary>
    ''' One catalog entry holding the library id, its item count and its caption; ToString returns
    ''' the caption, so a list control that shows these entries displays that text.
    ''' </summary>
    Public Class ShapeLibFiled
        Public ShapeLib_Id As pathType
        Public ShapeLib_ItemsCount As Long
        Public ShapeLib_Caption As String

        Public Overrides Function ToString() As String
            Return ShapeLib_Caption
        End Function
    End Class

    ''' <summary>
    ''' Rebuilds the catalog from scratch. ReDim to upper bound 14 gives exactly 15 slots, and all
    ''' 15 are filled. Adding a library means raising that bound as well, or the next assignment
    ''' throws IndexOutOfRangeException. Banners gets no entry.
    ''' </summary>
    Public Sub Load_ShapesLibList()
        ReDim ShapesLibList(14)
        Dim n As Long = 0
        ShapesLibList(n) = New ShapeLibFiled
        ShapesLibList(n).ShapeLib_Id = pathType.Geometric
        ShapesLibList(n).ShapeLib_Caption = "Geometric Shapes (1)"
        ShapesLibList(n).ShapeLib_ItemsCount = LibraryItemsCount(ShapesLibList(n).ShapeLib_Id)
        n += 1
        ShapesLibList(n) = New ShapeLibFiled
        ShapesLibList(n).ShapeLib_Id = pathType.pathType_Geometric_1
        ShapesLibList(n).ShapeLib_Caption = "Geometric Shapes (2)"
        ShapesLibList(n).ShapeLib_ItemsCount = LibraryItemsCount(ShapesLibList(n).ShapeLib_Id)
        n += 1
        ShapesLibList(n) = New ShapeLibFiled
        ShapesLibList(n).ShapeLib_Id = pathType.Arrows
        ShapesLibList(n).ShapeLib_Caption = "Arrows (1)"
        ShapesLibList(n).ShapeLib_ItemsCount = LibraryItemsCount(ShapesLibList(n).ShapeLib_Id)
        n += 1
        ShapesLibList(n) = New ShapeLibFiled
        ShapesLibList(n).ShapeLib_Id = pathType.pathType_Arrows_1
        ShapesLibList(n).ShapeLib_Caption = "Arrows (2)"
        ShapesLibList(n).ShapeLib_ItemsCount = LibraryItemsCount(ShapesLibList(n).ShapeLib_Id)
        n += 1
        ShapesLibList(n) = New ShapeLibFiled
        ShapesLibList(n).ShapeLib_Id = pathType.pathType_Animals_1
        ShapesLibList(n).ShapeLib_Caption = "Animals (1)"
        ShapesLibList(n).ShapeLib_ItemsCount = LibraryItemsCount(ShapesLibList(n).ShapeLib_Id)
        n += 1
        ShapesLibList(n) = New ShapeLibFiled
        ShapesLibList(n).ShapeLib_Id = pathType.pathType_Animals_2
        ShapesLibList(n).ShapeLib_Caption = "Animals (2)"
        ShapesLibList(n).ShapeLib_ItemsCount = LibraryItemsCount(ShapesLibList(n).ShapeLib_Id)
        n += 1
        ShapesLibList(n) = New ShapeLibFiled
        ShapesLibList(n).ShapeLib_Id = pathType.Stars
        ' The doubled quotes put literal quote marks into the caption.
        ShapesLibList(n).ShapeLib_Caption = "Stars & ""Blows"" (1)"
        ShapesLibList(n).ShapeLib_ItemsCount = LibraryItemsCount(ShapesLibList(n).ShapeLib_Id)
        n += 1
        ShapesLibList(n) = New ShapeLibFiled
        ShapesLibList(n).ShapeLib_Id = pathType.pathType_Stars_1
        ShapesLibList(n).ShapeLib_Caption = "Stars & ""Blows"" (2)"
        ShapesLibList(n).ShapeLib_ItemsCount = LibraryItemsCount(ShapesLibList(n).ShapeLib_Id)
        n += 1
        ShapesLibList(n) = New ShapeLibFiled
        ShapesLibList(n).ShapeLib_Id = pathType.ChatBalloons
        ShapesLibList(n).ShapeLib_Caption = "Chat ""Balloons"""
        ShapesLibList(n).ShapeLib_ItemsCount = LibraryItemsCount(ShapesLibList(n).ShapeLib_Id)
        n += 1
        ShapesLibList(n) = New ShapeLibFiled
        ShapesLibList(n).ShapeLib_Id = pathType.CommonShapes
        ShapesLibList(n).ShapeLib_Caption = "Common Shapes (1)"
        ShapesLibList(n).ShapeLib_ItemsCount = LibraryItemsCount(ShapesLibList(n).ShapeLib_Id)
        n += 1
        ShapesLibList(n) = New ShapeLibFiled
        ShapesLibList(n).ShapeLib_Id = pathType.pathType_CommonShapes_1
        ShapesLibList(n).ShapeLib_Caption = "Common Shapes (2)"
        ShapesLibList(n).ShapeLib_ItemsCount = LibraryItemsCount(ShapesLibList(n).ShapeLib_Id)
        n += 1
        ShapesLibList(n) = New ShapeLibFiled
        ShapesLibList(n).ShapeLib_Id = pathType.pathType_Elements_1
        ShapesLibList(n).ShapeLib_Caption = "Elements (1)"
        ShapesLibList(n).ShapeLib_ItemsCount = LibraryItemsCount(ShapesLibList(n).ShapeLib_Id)
        n += 1
        ShapesLibList(n) = New ShapeLibFiled
        ShapesLibList(n).ShapeLib_Id = pathType.TabsAndCrads
        ShapesLibList(n).ShapeLib_Caption = "Cards And Tabs"
        ShapesLibList(n).ShapeLib_ItemsCount = LibraryItemsCount(ShapesLibList(n).ShapeLib_Id)
        n += 1
        ShapesLibList(n) = New ShapeLibFiled
        ShapesLibList(n).ShapeLib_Id = pathType.Buttons
        ShapesLibList(n).ShapeLib_Caption = "Buttons"
        ShapesLibList(n).ShapeLib_ItemsCount = LibraryItemsCount(ShapesLibList(n).ShapeLib_Id)
        n += 1
        ShapesLibList(n) = New ShapeLibFiled
        ShapesLibList(n).ShapeLib_Id = pathType.Flowcharts
        ShapesLibList(n).ShapeLib_Caption = "Flowcharts"
        ShapesLibList(n).ShapeLib_ItemsCount = LibraryItemsCount(ShapesLibList(n).ShapeLib_Id)
        n += 1
    End Sub

    ''' <summary>
    ''' Returns an empty string when the file does not exist. Otherwise it returns the whole file,
    ''' decoded, with all spaces and CRLF pairs removed.
    ''' </summary>
    Public Function LoadGdipHQPathFromFile(ByVal lFilePath As String) As String
        Dim ReturnedValue As String
        ReturnedValue = ""
        If IsFileExist(lFilePath) = True Then
            Dim lString As String
            FileOpen(1, lFilePath, OpenMode.Binary)
            ' The buffer is sized to the file length, so FileGet reads the entire file into it.
            lString = Space(LOF(1))
            FileGet(1, lString)
            FileClose(1)
            ' Decoding runs before the whitespace is stripped, so the marker must be the very
            ' first characters in the file. A leading space or line break leaves the text
            ' undecoded, although it is still stripped below.
            lString = DeConvPath(lString)
            lString = Replace(lString, " ", "")
            ' Only CRLF pairs are removed; a lone CR or LF stays in the result.
            lString = Replace(lString, vbCrLf, "")
            ReturnedValue = lString
        End If
        Return ReturnedValue
    End Function

    Public Function ConvPath(ByVal SrcPathStr As String) As String
        Dim ReturnedValue As String
        Dim ReturnedValue_CheckStr As String
        Dim n As Long
        Dim SplittedPathVar As Object

        ReturnedValue_CheckStr = "PPP_Path_Converted"
        ' Input that already carries the marker is returned unchanged, so encoding the same text
        ' twice does not shift its numbers twice.
        If Mid(SrcPathStr, 1, Len(ReturnedValue_CheckStr)) = ReturnedValue_CheckStr Then
            ReturnedValue = SrcPathStr
        Else
            ' Field 0 is copied as is. Each later field n that IsNumeric accepts gets (n Mod 4) *
            ' 25 + n added, which gives the repeating offsets 26, 52, 78, 4, 30, 56, 82, 8.
            ' Non-numeric fields are copied unchanged but still advance n. For example,
            ' "M,10,20,x,5" becomes "PPP_Path_ConvertedM,36,72,x,9".
            SplittedPathVar = Split(SrcPathStr, ",")
            ReturnedValue = SplittedPathVar(0)
            For n = 1 To UBound(SplittedPathVar)
                ReturnedValue = ReturnedValue & ","
                If IsNumeric(SplittedPathVar(n)) Then
                    ' Because the field is a String, + here performs numeric addition rather than
                    ' concatenation, and & then writes the sum back as text.
                    ReturnedValue = ReturnedValue & CDbl(SplittedPathVar(n) + ((n Mod 4) * 25 + n))
                Else
                    ReturnedValue = ReturnedValue & SplittedPathVar(n)
                End If
            Next
            ' The marker is joined straight onto field 0 with no separator, and DeConvPath depends
            ' on this when it cuts the prefix off by its length.
            ReturnedValue = ReturnedValue_CheckStr & ReturnedValue
        End If

        Return ReturnedValue
    End Function

    ''' <summary>
    ''' Input without the marker is returned unchanged. Otherwise the marker is removed and the same
    ''' position offset is subtracted from each numeric field, so "PPP_Path_ConvertedM,36,72,x,9"
    ''' returns to "M,10,20,x,5". Fields that were non-numeric stay non-numeric, which keeps the
    ''' positions aligned in both directions.
    ''' </summary>
    Public Function DeConvPath(ByVal SrcPathStr As String) As String
        Dim ReturnedValue As String
        Dim CheckStr As String
        Dim n As Long
        Dim SplittedPathVar As Object

        CheckStr = "PPP_Path_Converted"
        If Mid(SrcPathStr, 1, Len(CheckStr)) = CheckStr Then
            SplittedPathVar = Split(Mid(SrcPathStr, Len(CheckStr) + 1), ",")
            ReturnedValue = SplittedPathVar(0)
            For n = 1 To UBound(SplittedPathVar)
                ReturnedValue = ReturnedValue & ","
                If IsNumeric(SplittedPathVar(n)) Then
                    ReturnedValue = ReturnedValue & CDbl(SplittedPathVar(n) - ((n Mod 4) * 25 + n))
                Else
                    ReturnedValue = ReturnedValue & SplittedPathVar(n)
                End If
            Next

        Else
            ReturnedValue = SrcPathStr
        End If

        Return ReturnedValue
    End Function
End Module
