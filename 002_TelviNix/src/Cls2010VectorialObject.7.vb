Imports System.Drawing.Drawing2D
Partial Public Class Cls2010VectorialObject
    Implements IDisposable
    'ESTA CLASS ES PARA DEFINIR LAS VARIABLES Y OBJETOS COMUNES A TODOS LOS OBJETOS VECTORIALES 07 DIC 2010
    'Y POR TANTO DEBE SER HEREDADA POR LOS TIPOS DE OBJETOS ESPECIFICOS.
    'SE TOMARA COMO REFERENCIA LAS DECLARAS DEL ACTIVEX TELVINIX.osc EN SU VERSION 1.0.30
    'de si podria hacer interfases virtuales para permitir que vobj herede de las clases de cada tipo especifico
    'y asi no tener que reprogramar nada, pero esto no se puede hacer, por tanto recureremos a otro metodo
    'Habia 2 caminos alternativos:
    '1- Programar las funciones una sola vez en la clase de esta mencion, y dejar a las hijas solo con las propiedades
    ' y subrutinas especificas, y para las propiedades, verificar la validez del tipo, y asignar o leer del objeto
    '2- Programar dentro de esta clsase "vObj" objetos de cada tipo, y en las funciones, verificar el tipo de objeto y asignar
    'el valor correspondiente a la funcion solicitada
    'Para poder programar de una forma mas compacta y sencilla, vamos a optar por usar la opcion 1
    '-STATE-OF-PPP-LIB-V-1.37-----------------------------------
    '*PPP_ClsVectObject_Data1.31V
    '*PPP_ClsVectObject_Data1.32V

    'VARIABLES INTERNAS

    'ASIGNADO A LOS ITEMS DEL DOM DE IEV2P

    'MODOS DE TOPO Y MASCARAS A PLICADOS AL VECT OBJ (PARA TENER CONTORLADO CUANDO SE APLICA O NO CADA UNO
    'YA QUE SI ES VISIBLE EL OBJETO, SE PUEDEN SEGUIR DESHUBICANDO LOS OFFSETS) DE LO CE REVADOS
    ' Se aplican a la capa entera de objetos vectoriales MODE_BLEND DE GDIP
    'ESTAS 5 VARIABLES SIRVEN PARA EJECUTAR AUTO ESTILOS AL DAR CLICK EN UN VECTOR .PPICTL.05.10.13

    'NUEVAS PROPIEDADES APARTIR DEl 8 MAY 2013 EN V 1.22 PPP
    'BLOQUEO DE MASCARA

    'VARIABLES PRIVADAS PARA GUARDAR LA MUINI IMG PREV DEL OBJ Y LA ALPHAMASKTHUMB
    'Estilo de máscara

    'Esta funcion genera una cadena que contie los datos del objeto, para poder ser guardados en disco
    'o en una base de datos
    Public Function GetVObjDataToString_29122014(Optional IncludeBufferData As Boolean = False, Optional IncludePreviewSmallBitmapsBufferData As Boolean = True, _
                                             Optional ByVal CompressSavedBufferedImages As Boolean = True, _
                                           Optional ByVal VObjBitmapBuffersCompresstionFormat As PPP_InnerFileCompresstionFormat = _
                                            PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG) As String

        ' Any error jumps to the handler, which calls DefErrHandler and leaves without assigning
        ' the result. The caller then receives Nothing instead of a partial record, so it must
        ' check for that before splitting or saving.
        On Error GoTo ErrorHandler
        Dim StrObjData As String 'Setimientos de objeto
        Dim VObjBitmapBuffersCompresstionFormatJpeg As Boolean = False 'Bandera si se empada la imagen con jpg

        ' Only this flag reaches the nested style serializers, not the format itself, so they can
        ' only tell JPEG from not JPEG.
        If VObjBitmapBuffersCompresstionFormat = PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG Then
            VObjBitmapBuffersCompresstionFormatJpeg = True
        End If

        Dim IsVectMask As Boolean
        ' Only FillStyle receives this flag; the other styles always get False in that position.
        If Me.ObjectType = SelectionObjectType.type_VectorialBitmap Then IsVectMask = True Else IsVectMask = False

        'SU ULTIMA VERSION 17 MARZO 13 (SE PUEDE DECIR QUE ESTA COMPLETA, SOLO FALTA PROBARLA CON UNA BASE DE DATOS)
        Dim ItemSplitter As String = VectObjectItemSplitter(-1)  'Separador de Item (1 pipe)
        ' Every value is appended exactly as it is, with no escaping. No name, note, script, URL
        ' or nested style string may contain either splitter text, or reading the record back
        ' would split it into extra items.
        Dim NameValueSplitter As String = VectObjectItemNameValueSplitter(-1)  'Separador de NombreValor de un Item (2 pipes)

        ' The record begins with ItemSplitter, so splitting it yields an empty first item before
        ' this header. The header value is the data version tag a reader can check first.
        StrObjData = ItemSplitter & "PPP_ClsShapeVectorialObj_Data" & NameValueSplitter & "V1.37"
        StrObjData = StrObjData & ItemSplitter & "PPP_VObj_Type" & NameValueSplitter & CStr(ObjectType)

        StrObjData = StrObjData & ItemSplitter & "Width" & NameValueSplitter & Width
        StrObjData = StrObjData & ItemSplitter & "Height" & NameValueSplitter & Height
        StrObjData = StrObjData & ItemSplitter & "Angle" & NameValueSplitter & Angle
        StrObjData = StrObjData & ItemSplitter & "FillOpacity" & NameValueSplitter & FillOpacity
        StrObjData = StrObjData & ItemSplitter & "AntiAlias" & NameValueSplitter & AntiAlias
        StrObjData = StrObjData & ItemSplitter & "Density" & NameValueSplitter & Density
        StrObjData = StrObjData & ItemSplitter & "Feather" & NameValueSplitter & Feather
        StrObjData = StrObjData & ItemSplitter & "SharpFeather" & NameValueSplitter & SharpFeather
        StrObjData = StrObjData & ItemSplitter & "ShapeLibrary" & NameValueSplitter & CStr(ShapeLibrary)
        StrObjData = StrObjData & ItemSplitter & "ShapeID" & NameValueSplitter & ShapeID
        StrObjData = StrObjData & ItemSplitter & "ShapeDrawStyle" & NameValueSplitter & CStr(ShapeDrawStyle)
        StrObjData = StrObjData & ItemSplitter & "ShapeOutlineW" & NameValueSplitter & ShapeOutlineW
        StrObjData = StrObjData & ItemSplitter & "ShapeOutlineOpc" & NameValueSplitter & ShapeOutlineOpc
        StrObjData = StrObjData & ItemSplitter & "Xl1" & NameValueSplitter & Xl1
        StrObjData = StrObjData & ItemSplitter & "Yl1" & NameValueSplitter & Yl1
        StrObjData = StrObjData & ItemSplitter & "Xl2" & NameValueSplitter & Xl2
        StrObjData = StrObjData & ItemSplitter & "Yl2" & NameValueSplitter & Yl2
        StrObjData = StrObjData & ItemSplitter & "LineW" & NameValueSplitter & LineW
        StrObjData = StrObjData & ItemSplitter & "LineSCap" & NameValueSplitter & CStr(LineSCap)
        StrObjData = StrObjData & ItemSplitter & "LineECap" & NameValueSplitter & CStr(LineECap)
        StrObjData = StrObjData & ItemSplitter & "LineJoinMode" & NameValueSplitter & CStr(LineJoinMode)
        StrObjData = StrObjData & ItemSplitter & "LineDashStyle" & NameValueSplitter & CStr(LineDashStyle)
        StrObjData = StrObjData & ItemSplitter & "LineDashCap" & NameValueSplitter & CStr(LineDashCap)
        StrObjData = StrObjData & ItemSplitter & "LineJoinMode" & NameValueSplitter & CStr(LineJoinMode)
        StrObjData = StrObjData & ItemSplitter & "ClosedCurve" & NameValueSplitter & ClosedCurve
        StrObjData = StrObjData & ItemSplitter & "RtfText" & NameValueSplitter & RtfText
        StrObjData = StrObjData & ItemSplitter & "NegativeText" & NameValueSplitter & NegativeText
        StrObjData = StrObjData & ItemSplitter & "TextPath" & NameValueSplitter & TextPath
        StrObjData = StrObjData & ItemSplitter & "AngleFollowPath" & NameValueSplitter & AngleFollowPath
        StrObjData = StrObjData & ItemSplitter & "ReversePath" & NameValueSplitter & ReversePath
        StrObjData = StrObjData & ItemSplitter & "BaseAngle" & NameValueSplitter & BaseAngle
        StrObjData = StrObjData & ItemSplitter & "AngleIncrement" & NameValueSplitter & AngleIncrement
        StrObjData = StrObjData & ItemSplitter & "StartPointPre" & NameValueSplitter & StartPointPre
        StrObjData = StrObjData & ItemSplitter & "TextPathLengthPre" & NameValueSplitter & TextPathLengthPre

        'NUEVO CARCATERES===========AL 1.17 ==========================================================
        StrObjData = StrObjData & ItemSplitter & "AutoPathLength" & NameValueSplitter & AutoPathLength
        StrObjData = StrObjData & ItemSplitter & "AutoPathLenCharsDensity" & NameValueSplitter & AutoPathLenCharsDensity
        StrObjData = StrObjData & ItemSplitter & "AutoPathLenFixedSpace" & NameValueSplitter & AutoPathLenFixedSpace
        'FIN DE NUEVOS CARCATERES AÑADIDOS AL 1.17=====================================================
        StrObjData = StrObjData & ItemSplitter & "TextOverPath_Path" & NameValueSplitter & CStr(TextOverPath_Path)
        StrObjData = StrObjData & ItemSplitter & "PathInsetPre" & NameValueSplitter & PathInsetPre
        StrObjData = StrObjData & ItemSplitter & "PathTensPre" & NameValueSplitter & PathTensPre
        StrObjData = StrObjData & ItemSplitter & "BlendMode" & NameValueSplitter & CStr(BlendMode) 'Ojo Nuevo en 1.15
        ' Booleans are concatenated as "True" or "False".
        StrObjData = StrObjData & ItemSplitter & "Visible" & NameValueSplitter & Visible
        StrObjData = StrObjData & ItemSplitter & "EffectsSecurityBorder" & NameValueSplitter & EffectsSecurityBorder
        ' The whole effects data string becomes this single value.
        StrObjData = StrObjData & ItemSplitter & "VObjEffectsData" & NameValueSplitter & VObjEffects.GetVObjEffectsDataToString(False, False)

        'DATOS DEL BUFFER DE IMAGEN
        If IncludePreviewSmallBitmapsBufferData = True And Me.BuffersAvailable = True Then
            StrObjData = StrObjData & ItemSplitter & "VectPreviewBitmapPicBuffer" & NameValueSplitter & Get_Bitmap_ImageJpegString(PicBfr, 200, 200, 85)
            StrObjData = StrObjData & ItemSplitter & "VectPreviewBitmapMaskBuffer" & NameValueSplitter & Get_Bitmap_ImageJpegString(MskBfr, 200, 200, 85)
        Else
            ' The keys are still written, with empty values, so the item names stay the same
            ' whether or not previews are stored.
            StrObjData = StrObjData & ItemSplitter & "VectPreviewBitmapPicBuffer" & NameValueSplitter & ""
            StrObjData = StrObjData & ItemSplitter & "VectPreviewBitmapMaskBuffer" & NameValueSplitter & ""
        End If

        'SU NUEVO PARAMETRO AGREGADO AL 1.15
        StrObjData = StrObjData & ItemSplitter & "xCenter" & NameValueSplitter & xCenter
        StrObjData = StrObjData & ItemSplitter & "yCenter" & NameValueSplitter & yCenter

        StrObjData = StrObjData & ItemSplitter & "ObjectName" & NameValueSplitter & ObjectName
        StrObjData = StrObjData & ItemSplitter & "ObjectDescription" & NameValueSplitter & ObjectDescription
        StrObjData = StrObjData & ItemSplitter & "ObjectCommets" & NameValueSplitter & ObjectCommets
        StrObjData = StrObjData & ItemSplitter & "ObjectCopyrights" & NameValueSplitter & ObjectCopyrights
        StrObjData = StrObjData & ItemSplitter & "ObjectAuthor" & NameValueSplitter & ObjectAuthor
        StrObjData = StrObjData & ItemSplitter & "ObjectNotes1" & NameValueSplitter & ObjectNotes1
        StrObjData = StrObjData & ItemSplitter & "ObjectNotes2" & NameValueSplitter & ObjectNotes2
        StrObjData = StrObjData & ItemSplitter & "ObjectNotes3" & NameValueSplitter & ObjectNotes3

        StrObjData = StrObjData & ItemSplitter & "AutoStyleMode" & NameValueSplitter & AutoStyleMode
        StrObjData = StrObjData & ItemSplitter & "AutoStyleButtonIndex" & NameValueSplitter & AutoStyleButtonIndex
        StrObjData = StrObjData & ItemSplitter & "AutoStyleByMouseButton" & NameValueSplitter & AutoStyleByMouseButton

        ' ToArgb packs alpha, red, green and blue into one signed Int32. Opaque white is stored as
        ' -1 and opaque black as -16777216, so a reader must parse a signed integer.
        StrObjData = StrObjData & ItemSplitter & "AutoStyleLeftColor" & NameValueSplitter & l_AutoStyleLeftColor.ToArgb
        StrObjData = StrObjData & ItemSplitter & "AutoStyleRightColor" & NameValueSplitter & l_AutoStyleRightColor.ToArgb
        StrObjData = StrObjData & ItemSplitter & "ObjectKEY" & NameValueSplitter & ObjectKEY
        StrObjData = StrObjData & ItemSplitter & "RelatedGroupClassID" & NameValueSplitter & Me.RelatedGroupClassID

        'NUEVO Y QUE MUY IMPORTANTE PAATE DE LOS DATOS DEL PATH
        StrObjData = StrObjData & ItemSplitter & "ShapeHQGdiPPathStr" & NameValueSplitter & ConvPath(vShape.ShapeHQGdiPPathStr)

        'NUEVAS PROPIEDADES IEv2p PARA ALMACENAR DATOS HTML Y DATOS DE PUBLICACIÓN (No Programadas aun en las demas librerias) 
        '(Solo ha sido programado el almacenamiento, no la implementación)
        StrObjData = StrObjData & ItemSplitter & "HTML_Attr_ALT" & NameValueSplitter & HTML_Attr_ALT
        StrObjData = StrObjData & ItemSplitter & "HTML_Attr_LinkToURL" & NameValueSplitter & HTML_Attr_LinkToURL
        StrObjData = StrObjData & ItemSplitter & "HTML_Attr_ID" & NameValueSplitter & HTML_Attr_ID

        StrObjData = StrObjData & ItemSplitter & "HTML_Attr_OnMouseOver" & NameValueSplitter & HTML_Attr_OnMouseOver
        StrObjData = StrObjData & ItemSplitter & "HTML_Attr_OnClick" & NameValueSplitter & HTML_Attr_OnClick
        StrObjData = StrObjData & ItemSplitter & "HTML_Attr_OnMouseOut" & NameValueSplitter & HTML_Attr_OnMouseOut
        StrObjData = StrObjData & ItemSplitter & "HTML_Attr_OnMouseUp" & NameValueSplitter & HTML_Attr_OnMouseUp

        StrObjData = StrObjData & ItemSplitter & "HTML_Attr_OnMouseDown" & NameValueSplitter & HTML_Attr_OnMouseDown
        StrObjData = StrObjData & ItemSplitter & "HTML_Action_OnMouseOver" & NameValueSplitter & CStr(HTML_Action_OnMouseOver)
        StrObjData = StrObjData & ItemSplitter & "HTML_Action_OnMouseDown" & NameValueSplitter & CStr(HTML_Action_OnMouseDown)

        StrObjData = StrObjData & ItemSplitter & "HTML_Attr_OtherObjAttrs" & NameValueSplitter & HTML_Attr_OtherObjAttrs
        'FIN DE NUEVAS PROPIEDADES HTML Y DE OTROS DATOS 
        StrObjData = StrObjData & ItemSplitter & "HTML_Attr_Style" & NameValueSplitter & HTML_Attr_Style
        StrObjData = StrObjData & ItemSplitter & "HTML_Attr_Class" & NameValueSplitter & HTML_Attr_Class

        StrObjData = StrObjData & ItemSplitter & "PrevBGclr1" & NameValueSplitter & PrevBGclr1.ToArgb
        StrObjData = StrObjData & ItemSplitter & "PrevBGclr2" & NameValueSplitter & PrevBGclr2.ToArgb

        'PARA SET DE OBJETOS VARIABLES ACTIVEX
        StrObjData = StrObjData & ItemSplitter & "CustomObjWHProp" & NameValueSplitter & CustomObjWHProp

        'PARA ENLACE DE VARIABLES ACTVEX DE IDENTIFICACÓN DE VECT OBJ EN EL PAYLOUND DE LA COLECCION
        StrObjData = StrObjData & ItemSplitter & "VobjInnerCollection_KeyID" & NameValueSplitter & VobjInnerCollection_KeyID

        StrObjData = StrObjData & ItemSplitter & "ExtraMargins" & NameValueSplitter & ExtraMargins

        ' BorderClipings, BackStyle, FillStyle and VObjEffects are all used without a Nothing
        ' check, so they must be set. Only the outline, bitmap-mask and alpha-mask styles fall
        ' back to an empty value when missing.
        StrObjData = StrObjData & ItemSplitter & "BorderClipings" & NameValueSplitter & BorderClipings.GetClassDataToString()

        StrObjData = StrObjData & ItemSplitter & "BackStyle" & NameValueSplitter & BackStyle.GetClassDataToString(VObjBitmapBuffersCompresstionFormatJpeg, True, False, False, False)

        ' The curve fields hold data only for a curve object whose vCurve is set. Any other object
        ' still writes the three keys, with nothing after the name-value splitter.
        If ObjectType = SelectionObjectType.type_VectorialCurve And Not vCurve Is Nothing Then
            'SOLO SI ES CURVE OBJ GUARDARA ESTA INFO
            StrObjData = StrObjData & ItemSplitter & "CurveTensValue" & NameValueSplitter & CurveTensValue
            StrObjData = StrObjData & ItemSplitter & "CurveObjPointsString" & NameValueSplitter & CurveObjPointsString
            StrObjData = StrObjData & ItemSplitter & "ActiveCurvePointIndex" & NameValueSplitter & ActiveCurvePointIndex
        Else
            StrObjData = StrObjData & ItemSplitter & "CurveTensValue" & NameValueSplitter
            StrObjData = StrObjData & ItemSplitter & "CurveObjPointsString" & NameValueSplitter
            StrObjData = StrObjData & ItemSplitter & "ActiveCurvePointIndex" & NameValueSplitter
        End If

        'NUEVOS PARAMETROS DE OBJETO PARA MODIFICAR BLOQUEO LUEGO DE CREARLO
        StrObjData = StrObjData & ItemSplitter & "ObjectLock" & NameValueSplitter & CStr(ObjectLock)
        StrObjData = StrObjData & ItemSplitter & "MaskLockMode" & NameValueSplitter & CStr(MaskLockMode)

        StrObjData = StrObjData & ItemSplitter & "ObjectHaveAlphaMask" & NameValueSplitter & ObjectHaveAlphaMask
        StrObjData = StrObjData & ItemSplitter & "ObjectAlphaMaskEnabled" & NameValueSplitter & ObjectAlphaMaskEnabled

        'MOODIFICACION A LA ESTRUCTURA, 11 ABR 2014 PARA PERMITIR A OBJETOS HIJOS CARGAR UNA IMAGEN EN LA CAPA DEL VECTOR CON MODO 5
        StrObjData = StrObjData & ItemSplitter & "LinkVObjToStylePicker" & NameValueSplitter & Me.LinkVObjToStylePicker.ToString()

        'Propiedades para futuras aplicaciones
        StrObjData = StrObjData & ItemSplitter & "RenderAlphaMaskTiming" & NameValueSplitter & CStr(RenderAlphaMaskTiming)
        StrObjData = StrObjData & ItemSplitter & "RenderClipingsTiming" & NameValueSplitter & CStr(RenderClipingsTiming)

        'GRABAR MINI IMAGEN THUMB DEL VOBJ
        If Not PreviewImageThumb Is Nothing Then
            StrObjData = StrObjData & ItemSplitter & "PreviewImageThumb" & NameValueSplitter & Get_Bitmap_ImagePNGString(PreviewImageThumb, -1, -1, True)
        Else
            StrObjData = StrObjData & ItemSplitter & "PreviewImageThumb" & NameValueSplitter & ""
        End If

        'GRABAR MINI IMAGEN THUMB DE LA ALPHAMASK DEL VOBJ
        If Not PreviewAlphaMaskThumb Is Nothing Then
            StrObjData = StrObjData & ItemSplitter & "PreviewAlphaMaskThumb" & NameValueSplitter & Get_Bitmap_ImagePNGString(PreviewAlphaMaskThumb, -1, -1, True)
        Else
            StrObjData = StrObjData & ItemSplitter & "PreviewAlphaMaskThumb" & NameValueSplitter & ""
        End If

        Dim FillStyleString As String = FillStyle.GetClassDataToString(VObjBitmapBuffersCompresstionFormatJpeg, True, IsVectMask, False, False)

        Dim ShapeOutlineStyleString As String
        If ShapeOutlineStyle Is Nothing Then
            ShapeOutlineStyleString = ""
        Else
            ShapeOutlineStyleString = ShapeOutlineStyle.GetClassDataToString(VObjBitmapBuffersCompresstionFormatJpeg, True, IsVectMask, False, False)
        End If


        Dim TmpVectBitmapPicBuffer As String
        Dim TmpVectBitmapMaskBuffer As String
        If IncludeBufferData = True Then
            If Me.BuffersAvailable = True And HighComplexityVObject() = True Then
                ' This key is written only when full buffers are really stored, so a reader must
                ' treat it as optional. When present, it comes right before FillStyle.
                StrObjData = StrObjData & ItemSplitter & "VObjBitmapBuffersCompresstionFormat" & NameValueSplitter & CStr(VObjBitmapBuffersCompresstionFormat)
                Select Case VObjBitmapBuffersCompresstionFormat
                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG
                        TmpVectBitmapPicBuffer = Get_Bitmap_ImagePNGString(PicBfr, -1, -1, CompressSavedBufferedImages)
                        TmpVectBitmapMaskBuffer = Get_Bitmap_ImagePNGString(MskBfr, -1, -1, CompressSavedBufferedImages)
                    Case PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_JPEG
                        TmpVectBitmapPicBuffer = Get_Bitmap_ImageJpegString(PicBfr, -1, -1, 85)
                        ' Even in JPEG mode the mask stays PNG, so only the picture buffer is
                        ' lossy. CompressSavedBufferedImages only reaches the PNG calls.
                        TmpVectBitmapMaskBuffer = Get_Bitmap_ImagePNGString(MskBfr, -1, -1, CompressSavedBufferedImages)
                    Case Else
                        TmpVectBitmapPicBuffer = ""
                        TmpVectBitmapMaskBuffer = ""
                End Select
            Else
                TmpVectBitmapPicBuffer = ""
                TmpVectBitmapMaskBuffer = ""
            End If
        Else
            TmpVectBitmapPicBuffer = ""
            TmpVectBitmapMaskBuffer = ""
        End If

        Dim VectBitmapMaskStyleString As String
        If VectBitmapMaskStyle Is Nothing Then
            VectBitmapMaskStyleString = ""
        Else
            VectBitmapMaskStyleString = VectBitmapMaskStyle.GetClassDataToString(VObjBitmapBuffersCompresstionFormatJpeg, True, False, False, False)
        End If


        Dim AlphaMaskStyleString As String
        If AlphaMaskStyle Is Nothing Then
            AlphaMaskStyleString = ""
        Else
            AlphaMaskStyleString = AlphaMaskStyle.GetClassDataToString(VObjBitmapBuffersCompresstionFormatJpeg, True, False, False, False)
        End If

        ' The styles and bitmap buffers, the largest values, are built first and appended last,
        ' after every scalar field.
        StrObjData = StrObjData & ItemSplitter & "FillStyle" & NameValueSplitter & FillStyleString & ItemSplitter & "ShapeOutlineStyle" & NameValueSplitter & ShapeOutlineStyleString _
        & ItemSplitter & "VectBitmapPicBuffer" & NameValueSplitter & TmpVectBitmapPicBuffer _
        & ItemSplitter & "VectBitmapMaskBuffer" & NameValueSplitter & TmpVectBitmapMaskBuffer _
        & ItemSplitter & "VectBitmapMaskStyle" & NameValueSplitter & VectBitmapMaskStyleString _
        & ItemSplitter & "AlphaMaskStyle" & NameValueSplitter & AlphaMaskStyleString
        'NUEVO DE MAYO 18 13
        StrObjData = StrObjData & ItemSplitter & "EOF" & NameValueSplitter & "END OF FILE"

        ' The result is assigned only after the EOF item is appended, so a returned string always
        ' carries the full field list.
        GetVObjDataToString_29122014 = StrObjData
        Exit Function
ErrorHandler:
        Call DefErrHandler()
        Exit Function
        Resume Next
    End Function

    'Esta funcion permite guardar el archivo en disco
    'SaveBitmapBuffersDataForFastLoad
    'Si se marca como "True" la funcion exportará tambein las imagenes bitmap empadradas en base64 
    'dentro del archivo vObj. La ventajas es que la carga del vObj se hace instantanea al no
    'recalcular los gutters. La desventaja es que el vObj  será más pesado,
    Public Function SaveVObjToFile(ByVal VObjFileName As String, _
        Optional ByVal SaveBitmapBuffersDataForFastLoad As Boolean = False, _
        Optional ByVal IncludePreviewSmallBitmapsBufferData As Boolean = True, _
        Optional ByVal VObjBitmapBuffersCompresstionFormat As PPP_InnerFileCompresstionFormat = _
            PPP_InnerFileCompresstionFormat.PPP_CompresstionFormat_PNG, _
        Optional CompressForTemplate As Boolean = False) As Boolean

        Dim rValue As Boolean = False 'Valor de retorno

        'COMPROBAR QUE EL ARCHIVO QUE SE DESEA SALVAR TENGA LA EXTENSION CORRECTA
        If LCase(GetFileExt(VObjFileName)) <> LCase(VObjFileExt) Then
            VObjFileName = VObjFileName & "." & VObjFileExt
        End If

        Dim StrPrevFileStr As String
        ' This calls GetVObjDataToString, not GetVObjDataToString_29122014 above. It passes the
        ' caller's flags through, plus True for the third and fifth arguments.
        StrPrevFileStr = GetVObjDataToString(SaveBitmapBuffersDataForFastLoad, IncludePreviewSmallBitmapsBufferData, True, VObjBitmapBuffersCompresstionFormat, True, CompressForTemplate)

        'ABRIR EL ARCHIVO Y ESCRIBIR SU CONTENIDO
        If System.IO.File.Exists(VObjFileName) Then System.IO.File.Delete(VObjFileName)
        FileOpen(1, VObjFileName, OpenMode.Binary) : FilePut(1, StrPrevFileStr) : FileClose(1)

        ' This line is reached only after the write succeeds, so the function returns True
        ' whenever it returns at all.
        rValue = True
        SaveVObjToFile = rValue
        'SALIR DE LA FUNCION
        Exit Function
    End Function

End Class
