' Serializes the vector object to a string via GetVObjDataToString and writes it as one binary
' file, appending the expected extension when it is missing.
Imports TelviNix.MdlMain
Imports TelviNix.MdlDeclare1

Partial Public Class Cls2010VectorialObject_Old1

    Public Function SaveVObjToFile(VObjFileName As String, Optional SaveBitmapBuffersDataForFastLoad As Boolean = False, Optional IncludePreviewSmallBitmapsBufferData As Boolean = True, Optional VObjBitmapBuffersCompresstionFormat As PPP_InnerFileCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG) As Boolean

        SaveVObjToFile = False

        ' Both sides are lowercased, so a name whose extension differs only in letter case is kept
        ' unchanged.
        If LCase(GetFileExt(VObjFileName)) <> LCase(VObjFileExt) Then
            VObjFileName = VObjFileName & "." & VObjFileExt
        End If

        Dim VObjectsBuffer As String = GetVObjDataToString(SaveBitmapBuffersDataForFastLoad, IncludePreviewSmallBitmapsBufferData, True, VObjBitmapBuffersCompresstionFormat)

        ' Binary mode does not truncate an existing file, so without this delete a shorter buffer
        ' would leave old trailing bytes.
        If System.IO.File.Exists(VObjFileName) Then System.IO.File.Delete(VObjFileName)
        FileOpen(1, VObjFileName, OpenMode.Binary)
        Try
            FilePut(1, VObjectsBuffer)
        Finally
            FileClose(1)
        End Try

        SaveVObjToFile = True

    End Function

End Class
