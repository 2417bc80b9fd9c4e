' Turns a vector object's draw style, fill, outline and effects into one tagged string of
' name/value fields, and can apply such a string back onto an object.
' GetObjectPropertiesDataString builds the string and can add a PNG preview. To make that preview
' it styles a temporary shape through SetObjectsProperties_From_ObjectPropertiesDataString, which
' parses the string with PharsePPP_INFO_STRING into a collection keyed by field name. The save,
' load and preview-reading routines store the string in a ".podt" file, using file number 1 opened
' in binary mode.
Option Explicit On
Module PPPVObjPropertiesHandler
   ''' <summary>
   ''' The extension is compared case-insensitively. Saving appends ".podt" when it is missing,
   ''' while loading and preview reading refuse any other extension.
   ''' </summary>
   Public Const PPPVObjPropertiesFileExt As String = "podt"
   ''' <summary>
   ''' The info separator ends each field and the value separator splits a field's name from its
   ''' value. The field lines below spell the value separator out literally, so renaming it means
   ''' editing those lines too.
   ''' </summary>
   Const PPPMiscInfoItemSplitter As String = "<PPPMiscDataInfoSperator>"
   Const PPPMiscValueItemSplitter As String = "<PPPMiscDataValueSperator>"

   ''' <summary>
   ''' PropertiesOption decides which parts are filled in. All includes fill, outline and effects.
   ''' Style includes fill and outline. Effects includes only effects. Every field name is written
   ''' even when its value is empty, so the keyed lookups in the Set routine always find each name.
   ''' </summary>
   Public Function GetObjectPropertiesDataString(ByRef l_VObj As Cls2010VectorialObject, Optional PropertiesOption As CopyObjectPropertiesMode = CopyObjectPropertiesMode.CopyObjectPropertiesAll, Optional ByVal IncludeImagePreivew As Boolean = False) As String
      GetObjectPropertiesDataString = ""
      Dim mData As String
      mData = CreatePPPInfoStrHeader("PPPMiscDataScript", 1, PPPMiscInfoItemSplitter, PPPMiscValueItemSplitter)
      mData = mData & "PPPMiscScriptType<PPPMiscDataValueSperator>ObjectPropertiesDataString<PPPMiscDataInfoSperator>"

      Dim ObjVO_ShapeDrawStyle As String
      Dim ObjVO_FillStyle As String
      Dim ObjVO_ShapeOutlineStyle As String
      Dim ObjVO_ObjEffectsStyle As String

      ObjVO_ShapeDrawStyle = ""
      ObjVO_FillStyle = ""
      ObjVO_ShapeOutlineStyle = ""
      ObjVO_ObjEffectsStyle = ""

      If Not (l_VObj.ShapeOutlineStyle Is Nothing) Then
         ObjVO_ShapeDrawStyle = CStr(l_VObj.ShapeDrawStyle)
      End If

      ' With CopyObjectPropertiesEffects, for example, this test fails and ObjFillStyle is written
      ' with an empty value.
      If ((PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesAll) Or (PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesStyle)) And Not (l_VObj.FillStyle Is Nothing) Then
         ObjVO_FillStyle = l_VObj.FillStyle.GetClassDataToString(False, False, False, False, False)
      End If

      If ((PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesAll) Or (PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesStyle)) And Not (l_VObj.ShapeOutlineStyle Is Nothing) Then
         ObjVO_ShapeOutlineStyle = l_VObj.ShapeOutlineStyle.GetClassDataToString(False, False, False, False, False)
      End If

      If ((PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesAll) Or (PropertiesOption = CopyObjectPropertiesMode.CopyObjectPropertiesEffects)) And Not (l_VObj.VObjEffects Is Nothing) Then
         ObjVO_ObjEffectsStyle = l_VObj.VObjEffects.GetVObjEffectsDataToString(False, False)
      End If

      ' An excluded part, or one that is Nothing, still writes its name followed directly by the
      ' info separator.
      mData = mData & "ShapeDrawStyle<PPPMiscDataValueSperator>" & ObjVO_ShapeDrawStyle & PPPMiscInfoItemSplitter
      mData = mData & "ObjFillStyle<PPPMiscDataValueSperator>" & ObjVO_FillStyle & PPPMiscInfoItemSplitter
      mData = mData & "ObjShapeOutlineStyle<PPPMiscDataValueSperator>" & ObjVO_ShapeOutlineStyle & PPPMiscInfoItemSplitter
      mData = mData & "ObjEffects<PPPMiscDataValueSperator>" & ObjVO_ObjEffectsStyle & PPPMiscInfoItemSplitter

      'now add item for a preview image
      If IncludeImagePreivew Then
         Dim tmpVectObja As Cls2010VectorialObject
         Dim tmpimage As Bitmap
         tmpVectObja = New Cls2010VectorialObject(False)
         With tmpVectObja
            .CreateVShape(200, 200, 1, 100, 0, 100, 100, 1, ShapeDrawStyle.ShapeDrawStyle_Filled, pathType.ptFreeHand, 16, Nothing, Nothing, 0, System.Drawing.Drawing2D.DashStyle.Solid, System.Drawing.Drawing2D.DashCap.Flat)
         End With

         Call SetObjectsProperties_From_ObjectPropertiesDataString(tmpVectObja, mData)
         ' The rendered buffer is copied to 32bpp ARGB so that the mask buffer can then be written
         ' into its alpha channel before PNG encoding.
         tmpimage = CloneBitmapArea(tmpVectObja.hDC_PicBfr, New Rectangle(0, 0, tmpVectObja.hDC_PicBfr.Width, tmpVectObja.hDC_PicBfr.Height), System.Drawing.Imaging.PixelFormat.Format32bppArgb)
         SetSrcBitmap_As_DesBitmap_AlphaChannel(tmpimage, tmpVectObja.hDC_PicMsk, 0, 0, tmpimage.Width, tmpimage.Height, 0, 0, 0)
         mData = mData & "PreviewImage<PPPMiscDataValueSperator>" & Get_Bitmap_ImagePNGString(tmpimage, -1, -1, True) & PPPMiscInfoItemSplitter
         ' The copy and both buffers of the temporary shape are disposed once the PNG text has
         ' been produced.
         tmpimage.Dispose()
         tmpVectObja.hDC_PicBfr.Dispose()
         tmpVectObja.hDC_PicMsk.Dispose()
         tmpVectObja = Nothing
      Else
         ' The empty PreviewImage field keeps the key present for
         ' GetObjectDataPreviewImageFromFile.
         mData = mData & "PreviewImage<PPPMiscDataValueSperator>" & PPPMiscInfoItemSplitter
      End If
      GetObjectPropertiesDataString = mData
   End Function
   ''' <summary>
   ''' An empty string returns without changing anything. Fill, outline and effects are applied only
   ''' when their value is non-empty and the target part exists, so omitted parts keep their current
   ''' style. Any other string must contain all four style field names.
   ''' </summary>
   Public Sub SetObjectsProperties_From_ObjectPropertiesDataString(ByRef l_Vobj As Cls2010VectorialObject, VObjPropertiesDataStr As String)
      Dim tmpCollection As Collection
      If VObjPropertiesDataStr = "" Then Exit Sub
      Call PharsePPP_INFO_STRING(VObjPropertiesDataStr, tmpCollection)

      If tmpCollection("ObjFillStyle").FieldValue <> "" Then
         If Not (l_Vobj.FillStyle Is Nothing) Then
            l_Vobj.FillStyle.SetClassDataFromString(tmpCollection("ObjFillStyle").FieldValue, True)
         End If
      End If

      If tmpCollection("ObjShapeOutlineStyle").FieldValue <> "" Then
         If Not (l_Vobj.ShapeOutlineStyle Is Nothing) Then
            l_Vobj.ShapeOutlineStyle.SetClassDataFromString(tmpCollection("ObjShapeOutlineStyle").FieldValue, True)
         End If
      End If

      If tmpCollection("ObjEffects").FieldValue <> "" Then
         If Not (l_Vobj.VObjEffects Is Nothing) Then
            l_Vobj.VObjEffects.SetVObjEffectsDataFromString(tmpCollection("ObjEffects").FieldValue)
         End If
      End If

      ' An empty draw style falls back to Filled rather than keeping the object's previous value.
      If tmpCollection("ShapeDrawStyle").FieldValue <> "" Then
         l_Vobj.ShapeDrawStyle = CInt(tmpCollection("ShapeDrawStyle").FieldValue)
      Else
         l_Vobj.ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled
      End If
      ' Re-rendering updates the inner buffers, which the preview code reads straight after this
      ' call.
      l_Vobj.RenderObjectToInnerBuffers(0, True, Nothing, False, False, False)
   End Sub
   Public Function SaveObjectDataToFile(ObjectDataFileName As String, ByRef l_Vobj As Cls2010VectorialObject, Optional PropertiesOption As CopyObjectPropertiesMode = CopyObjectPropertiesMode.CopyObjectPropertiesAll, Optional ByVal IncludeImagePreivew As Boolean = False) As Boolean
      SaveObjectDataToFile = False

      ' For example, "shape" becomes "shape.podt", while "shape.PODT" is kept as it is.
      If LCase(GetFileExt(ObjectDataFileName)) <> LCase(PPPVObjPropertiesFileExt) Then
         ObjectDataFileName = ObjectDataFileName & ".podt"
      End If

      Dim tmpObjectDataStr As String
      tmpObjectDataStr = GetObjectPropertiesDataString(l_Vobj, PropertiesOption, IncludeImagePreivew)

      ' The old file is deleted first because a binary put writes over it in place, and a shorter
      ' string would otherwise leave old bytes at the end.
      If IsFileExist(ObjectDataFileName) Then Kill(ObjectDataFileName)
      FileOpen(1, ObjectDataFileName, OpenMode.Binary)
      FilePut(1, tmpObjectDataStr)
      FileClose(1)
      SaveObjectDataToFile = True
   End Function

   ''' <summary>
   ''' Returns False and leaves the object untouched when the extension is wrong or the file does
   ''' not exist.
   ''' </summary>
   Public Function LoadObjectDataFromFile(ObjectDataFileName As String, ByRef l_Vobj As Cls2010VectorialObject) As Boolean
      Dim tmpDataStr As String
      LoadObjectDataFromFile = False
      If LCase(GetFileExt(ObjectDataFileName)) <> LCase(PPPVObjPropertiesFileExt) Then Exit Function
      If IsFileExist(ObjectDataFileName) = False Then Exit Function
      FileOpen(1, ObjectDataFileName, OpenMode.Binary)
      ' The string is sized to the file length, so the binary FileGet reads the whole file into
      ' it.
      tmpDataStr = Space(LOF(1))
      FileGet(1, tmpDataStr)
      FileClose(1)
      Call SetObjectsProperties_From_ObjectPropertiesDataString(l_Vobj, tmpDataStr)
      LoadObjectDataFromFile = True
   End Function

   ''' <summary>
   ''' Returns Nothing when the extension is wrong, the file is missing or the preview field is
   ''' empty. It reads only the image and applies no properties.
   ''' </summary>
   Public Function GetObjectDataPreviewImageFromFile(ObjectDataFileName As String) As Bitmap
      Dim tmpDataStr As String
      Dim tmpCollection As Collection
      If LCase(GetFileExt(ObjectDataFileName)) <> LCase(PPPVObjPropertiesFileExt) Then Exit Function
      If IsFileExist(ObjectDataFileName) = False Then Exit Function
      FileOpen(1, ObjectDataFileName, OpenMode.Binary)
      tmpDataStr = Space(LOF(1))
      FileGet(1, tmpDataStr)
      FileClose(1)
      Call PharsePPP_INFO_STRING(tmpDataStr, tmpCollection)

      If tmpCollection("PreviewImage").FieldValue <> "" Then
         ' The function's own return variable is passed in to receive the decoded bitmap.
         Call SetImageFromString(GetObjectDataPreviewImageFromFile, tmpCollection("PreviewImage").FieldValue, -1, -1)
      End If

   End Function
End Module
