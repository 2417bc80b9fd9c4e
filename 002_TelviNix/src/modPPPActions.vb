' Stores clipboard data tied to one image, and records two image actions, a free-area selection
' and a magic-wand selection, that can be cloned and saved to and restored from a delimited text
' string. The two splitter strings in the module are used by every GetClassDataToString and
' SetClassDataFromString here. Each field is written as name, value splitter, value, item splitter
' after a header from CreatePPPInfoStrHeader, and read back by name through PharsePPP_INFO_STRING.
' The clipboard helper fingerprints the source image by its four corner pixels when data is set,
' and returns the data only for an image whose corners match. The action classes get their fields
' from SetActionCommand or SetClassDataFromString, and CloneTo and GetClassDataToString read those
' fields back.
Imports VB = Microsoft.VisualBasic
Imports DKDesktop
Imports System.ComponentModel
Imports Telerik.WinControls.UI
Imports System.Drawing
Imports CtlPPPImager

Module MdlActionsNotes1

    ''' <summary>
    ''' Written after every name/value pair by GetClassDataToString; a value that itself contained
    ''' this tag would make the item boundaries in the output ambiguous.
    ''' </summary>
    Public ClsActionInfoStringItemSplitter As String = "<" & "ClsAC_I" & ">"   ' item splitter
    ''' <summary>
    ''' Written between a field name and its value; strings saved with one pair of tags can only be
    ''' read back while both strings keep the same text.
    ''' </summary>
    Public ClsActionInfoStringValueSplitter As String = "<" & "ClsAC_V" & ">"   ' value splitter

End Module
'****************************************************************************************
'Magic Wand Action Commands
'****************************************************************************************

Public Class ClsClipboardCopyHelper

    ''' <summary>
    ''' Kind of payload stored by the last SetData call; the mask-only overload always sets
    ''' HelpMaskBitmap, the other two take it from the caller and default to ObjectDataString.
    ''' </summary>
    Private StoredDataType As CopyHelperDataType

    ''' <summary>
    ''' Corner-pixel fingerprint of the image the data came from. It is overwritten only when
    ''' SetData gets a non-Nothing image, so passing Nothing pairs the new data with the previous
    ''' image's corners.
    ''' </summary>
    Private CopyKey As CopyKeyInfo
    ''' <summary>
    ''' String payload from the last SetData; the mask-only overload empties it.
    ''' </summary>
    Private CopyData As String
    ''' <summary>
    ''' The helper's own clone of the caller's mask in the two mask overloads, and Nothing after the
    ''' string-only overload, so later drawing on the caller's bitmap does not reach it.
    ''' </summary>
    Private CopyMskBitmap As Bitmap


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Stores a string payload and clears any mask. Example: a 640x480 image is keyed by pixels
    ''' (0,0), (0,479), (639,0) and (639,479); Key01 is the bottom-left corner and Key10 the
    ''' top-right, because the first digit follows x and the second follows y.
    ''' </summary>
    Public Sub SetData(ByVal l_DataStr As String, ByRef l_RelatedFlatImage As Bitmap, Optional l_StoredDataType As CopyHelperDataType = CopyHelperDataType.ObjectDataString)


        ' set copy key
        If (l_RelatedFlatImage) IsNot Nothing Then
            CopyKey.Key00 = l_RelatedFlatImage.GetPixel(0, 0)
            CopyKey.Key01 = l_RelatedFlatImage.GetPixel(0, l_RelatedFlatImage.Height - 1)
            CopyKey.Key10 = l_RelatedFlatImage.GetPixel(l_RelatedFlatImage.Width - 1, 0)
            CopyKey.Key11 = l_RelatedFlatImage.GetPixel(l_RelatedFlatImage.Width - 1, l_RelatedFlatImage.Height - 1)
        End If

        ' set msk bitmaps
        CopyMskBitmap = Nothing

        ' set data
        CopyData = l_DataStr

        StoredDataType = l_StoredDataType

    End Sub

    ''' <summary>
    ''' Same as the string overload but also keeps a clone of the mask; l_MskBmp must not be Nothing
    ''' because Clone is called on it unconditionally, while the image may be Nothing.
    ''' </summary>
    Public Sub SetData(ByVal l_DataStr As String, ByRef l_RelatedFlatImage As Bitmap, ByVal l_MskBmp As Bitmap, Optional l_StoredDataType As CopyHelperDataType = CopyHelperDataType.ObjectDataString)

        ' set copy key
        If (l_RelatedFlatImage) IsNot Nothing Then
            CopyKey.Key00 = l_RelatedFlatImage.GetPixel(0, 0)
            CopyKey.Key01 = l_RelatedFlatImage.GetPixel(0, l_RelatedFlatImage.Height - 1)
            CopyKey.Key10 = l_RelatedFlatImage.GetPixel(l_RelatedFlatImage.Width - 1, 0)
            CopyKey.Key11 = l_RelatedFlatImage.GetPixel(l_RelatedFlatImage.Width - 1, l_RelatedFlatImage.Height - 1)
        End If

        ' set msk bitmaps

        CopyMskBitmap = l_MskBmp.Clone()

        ' set data
        CopyData = l_DataStr

        StoredDataType = l_StoredDataType

    End Sub

    ''' <summary>
    ''' Mask-only store: the string is cleared, so GetObjectStringData on a matching image returns
    ''' an empty string, and the type is forced to HelpMaskBitmap.
    ''' </summary>
    Public Sub SetData(ByVal l_MskBmp As Bitmap, ByRef l_RelatedFlatImage As Bitmap)

        ' set copy key
        If (l_RelatedFlatImage) IsNot Nothing Then
            CopyKey.Key00 = l_RelatedFlatImage.GetPixel(0, 0)
            CopyKey.Key01 = l_RelatedFlatImage.GetPixel(0, l_RelatedFlatImage.Height - 1)
            CopyKey.Key10 = l_RelatedFlatImage.GetPixel(l_RelatedFlatImage.Width - 1, 0)
            CopyKey.Key11 = l_RelatedFlatImage.GetPixel(l_RelatedFlatImage.Width - 1, l_RelatedFlatImage.Height - 1)
        End If

        ' set data
        CopyData = ""

        ' set msk bitmaps
        CopyMskBitmap = l_MskBmp.Clone()

        StoredDataType = CopyHelperDataType.HelpMaskBitmap

    End Sub


    ''' <summary>
    ''' Returns the stored string only when all four corners of the given image equal the recorded
    ''' key, otherwise an empty string. The image must not be Nothing. Images of a different size or
    ''' content that share the same four corner colours pass the check.
    ''' </summary>
    Public Function GetObjectStringData(ByRef l_RelatedFlatImage As Bitmap) As String


        ' And does not short-circuit, so all four GetPixel calls run even after the first corner
        ' fails to match.
        If CopyKey.Key00 = l_RelatedFlatImage.GetPixel(0, 0) And CopyKey.Key01 = l_RelatedFlatImage.GetPixel(0, l_RelatedFlatImage.Height - 1) And
        CopyKey.Key10 = l_RelatedFlatImage.GetPixel(l_RelatedFlatImage.Width - 1, 0) And CopyKey.Key11 = l_RelatedFlatImage.GetPixel(l_RelatedFlatImage.Width - 1, l_RelatedFlatImage.Height - 1) Then

            Return CopyData

        End If

        ' A mismatch gives the same empty string as a match whose stored data is empty, so the
        ' return value alone cannot tell the two apart.
        Return ""

    End Function

    ''' <summary>
    ''' Same corner check as GetObjectStringData. The bitmap returned is the helper's stored clone
    ''' itself, so a caller that draws on or disposes it changes what later calls return.
    ''' </summary>
    Public Function GetMaskData(ByRef l_RelatedFlatImage As Bitmap) As Bitmap


        If CopyKey.Key00 = l_RelatedFlatImage.GetPixel(0, 0) And CopyKey.Key01 = l_RelatedFlatImage.GetPixel(0, l_RelatedFlatImage.Height - 1) And
        CopyKey.Key10 = l_RelatedFlatImage.GetPixel(l_RelatedFlatImage.Width - 1, 0) And CopyKey.Key11 = l_RelatedFlatImage.GetPixel(l_RelatedFlatImage.Width - 1, l_RelatedFlatImage.Height - 1) Then

            Return CopyMskBitmap

        End If

        ' Nothing both on a corner mismatch and when the last store held no mask.
        Return Nothing

    End Function

    ''' <summary>
    ''' Reports the last stored type without any image check, so it can name a type even when both
    ''' getters return nothing for the current image.
    ''' </summary>
    ReadOnly Property HelperStoredDataType As CopyHelperDataType
        Get
            Return StoredDataType
        End Get
    End Property

End Class

''' <summary>
''' Recorded free-area selection action: SetActionCommand fills it, CloneTo duplicates it, and the
''' string pair saves and restores its selection settings.
''' </summary>
Public Class ClsSelectFreeAreaAction
    Inherits ClsActionCommand

    ''' <summary>
    ''' Selection settings for this action; the two string methods write and read twelve of its
    ''' members, each under its own key.
    ''' </summary>
    Public l_SelectAreaActionInfo As CtlPPPImager.CustomSelectionProperties


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets the name, the description and the selection info; ActionCommandCode is not set here and
    ''' keeps the value it already had.
    ''' </summary>
    Public Sub SetActionCommand(ByVal SelectAreaActionInfo As CtlPPPImager.CustomSelectionProperties)

        ' set name descript. and code
        ActionName = "Selecte Area"
        ActionDescription = "Select Area"
        l_SelectAreaActionInfo = SelectAreaActionInfo

    End Sub

    ''' <summary>
    ''' Builds a new instance and copies the three base fields and the selection info into it. The
    ''' target is typed Object, so the last assignment is late-bound and resolved at run time by
    ''' member name.
    ''' </summary>
    Overrides Sub CloneTo(ByRef l_ActionCommand As Object)

        l_ActionCommand = Nothing
        l_ActionCommand = New ClsSelectFreeAreaAction
        CType(l_ActionCommand, ClsSelectFreeAreaAction).ActionName = ActionName
        CType(l_ActionCommand, ClsSelectFreeAreaAction).ActionDescription = ActionDescription
        CType(l_ActionCommand, ClsSelectFreeAreaAction).ActionCommandCode = ActionCommandCode
        l_ActionCommand.l_SelectAreaActionInfo = l_SelectAreaActionInfo


    End Sub

    ''' <summary>
    ''' Serialises the action as a header followed by one item per field; the first item after the
    ''' header reads ActionName&lt;ClsAC_V&gt;Selecte Area&lt;ClsAC_I&gt;. Each key written here
    ''' must match the key SetClassDataFromString looks up, or that field is skipped on load.
    ''' </summary>
    Public Function GetClassDataToString() As String


        Dim strTmp As String = ""

        Dim ItemSplitter As String = ClsActionInfoStringItemSplitter
        Dim ValueSplitter As String = ClsActionInfoStringValueSplitter

        ' Header names the record type and format version 1 and is built with the same splitters
        ' as the items.
        strTmp = CreatePPPInfoStrHeader("ActionCommandStringData", 1#, ItemSplitter, ValueSplitter)

        strTmp = strTmp + "ActionName" + ValueSplitter + ActionName + ItemSplitter
        strTmp = strTmp + "ActionDescription" + ValueSplitter + ActionDescription + ItemSplitter
        strTmp = strTmp + "ActionCommandCode" + ValueSplitter + ActionCommandCode + ItemSplitter

        ' SelectionPathPoints is appended as it is, while the other members go through CStr, which
        ' writes Booleans as True or False and formats numbers with the current culture.
        strTmp = strTmp + "l_SelectAreaActionInfo.SelectionPathPoints" + ValueSplitter + l_SelectAreaActionInfo.SelectionPathPoints + ItemSplitter
        strTmp = strTmp + "l_SelectAreaActionInfo.SelectionFeatherLevel" + ValueSplitter + CStr(l_SelectAreaActionInfo.SelectionFeatherLevel) + ItemSplitter
        strTmp = strTmp + "l_SelectAreaActionInfo.SelectionSharpFeather" + ValueSplitter + CStr(l_SelectAreaActionInfo.SelectionSharpFeather) + ItemSplitter
        strTmp = strTmp + "l_SelectAreaActionInfo.SelectionAntiAlias" + ValueSplitter + CStr(l_SelectAreaActionInfo.SelectionAntiAlias) + ItemSplitter
        strTmp = strTmp + "l_SelectAreaActionInfo.SelectionAngle" + ValueSplitter + CStr(l_SelectAreaActionInfo.SelectionAngle) + ItemSplitter
        strTmp = strTmp + "l_SelectAreaActionInfo.SelectionMode" + ValueSplitter + CStr(l_SelectAreaActionInfo.SelectionMode) + ItemSplitter
        strTmp = strTmp + "l_SelectAreaActionInfo.SelectionMagicDetectMode" + ValueSplitter + CStr(l_SelectAreaActionInfo.SelectionMagicDetectMode) + ItemSplitter
        strTmp = strTmp + "l_SelectAreaActionInfo.SelectionMagicDetectWinSize" + ValueSplitter + CStr(l_SelectAreaActionInfo.SelectionMagicDetectWinSize) + ItemSplitter
        strTmp = strTmp + "l_SelectAreaActionInfo.SelectionMagicDetectMinTH" + ValueSplitter + CStr(l_SelectAreaActionInfo.SelectionMagicDetectMinTH) + ItemSplitter
        strTmp = strTmp + "l_SelectAreaActionInfo.SelectionMagicDetectSmoothFactor" + ValueSplitter + CStr(l_SelectAreaActionInfo.SelectionMagicDetectSmoothFactor) + ItemSplitter
        strTmp = strTmp + "l_SelectAreaActionInfo.SelectionMagicDetectScanSetps" + ValueSplitter + CStr(l_SelectAreaActionInfo.SelectionMagicDetectScanSetps) + ItemSplitter
        strTmp = strTmp + "l_SelectAreaActionInfo.SelectionMagicDetectDynamicPolygonMode" + ValueSplitter + CStr(l_SelectAreaActionInfo.SelectionMagicDetectDynamicPolygonMode) + ItemSplitter


        Return strTmp

    End Function

    ''' <summary>
    ''' Restores the fields from a string made by GetClassDataToString. Returns False when
    ''' PharsePPP_INFO_STRING rejects the string or on error -1002002; the handler skips every other
    ''' run-time error, so a missing or unconvertible field keeps its old value and loading still
    ''' ends True.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean

        SetClassDataFromString = False

        ' The handler is set before parsing, so failed key lookups and failed conversions below
        ' jump to L0.
        On Error GoTo L0
        Dim PharsedFieldsList As Collection

        ' pharse the list of fields
        If PharsePPP_INFO_STRING(ClsStringData, PharsedFieldsList) = False Then

            ' Parse rejected: no field is touched and the False set above is returned.
            Exit Function

        End If

        ' Collection.Item returns Object, so FieldValue is read late-bound and converted to the
        ' member's type on assignment.
        ActionName = PharsedFieldsList.Item("ActionName").FieldValue
        ActionDescription = PharsedFieldsList.Item("ActionDescription").FieldValue
        ActionCommandCode = PharsedFieldsList.Item("ActionCommandCode").FieldValue

        ' Fields are set one at a time, so an error part way through leaves the earlier fields
        ' already updated.
        l_SelectAreaActionInfo.SelectionPathPoints = PharsedFieldsList.Item("l_SelectAreaActionInfo.SelectionPathPoints").FieldValue
        l_SelectAreaActionInfo.SelectionFeatherLevel = PharsedFieldsList.Item("l_SelectAreaActionInfo.SelectionFeatherLevel").FieldValue
        l_SelectAreaActionInfo.SelectionSharpFeather = PharsedFieldsList.Item("l_SelectAreaActionInfo.SelectionSharpFeather").FieldValue
        l_SelectAreaActionInfo.SelectionAntiAlias = PharsedFieldsList.Item("l_SelectAreaActionInfo.SelectionAntiAlias").FieldValue
        l_SelectAreaActionInfo.SelectionAngle = PharsedFieldsList.Item("l_SelectAreaActionInfo.SelectionAngle").FieldValue
        l_SelectAreaActionInfo.SelectionMode = PharsedFieldsList.Item("l_SelectAreaActionInfo.SelectionMode").FieldValue
        l_SelectAreaActionInfo.SelectionMagicDetectMode = PharsedFieldsList.Item("l_SelectAreaActionInfo.SelectionMagicDetectMode").FieldValue
        l_SelectAreaActionInfo.SelectionMagicDetectWinSize = PharsedFieldsList.Item("l_SelectAreaActionInfo.SelectionMagicDetectWinSize").FieldValue
        l_SelectAreaActionInfo.SelectionMagicDetectMinTH = PharsedFieldsList.Item("l_SelectAreaActionInfo.SelectionMagicDetectMinTH").FieldValue
        l_SelectAreaActionInfo.SelectionMagicDetectSmoothFactor = PharsedFieldsList.Item("l_SelectAreaActionInfo.SelectionMagicDetectSmoothFactor").FieldValue
        l_SelectAreaActionInfo.SelectionMagicDetectScanSetps = PharsedFieldsList.Item("l_SelectAreaActionInfo.SelectionMagicDetectScanSetps").FieldValue
        l_SelectAreaActionInfo.SelectionMagicDetectDynamicPolygonMode = PharsedFieldsList.Item("l_SelectAreaActionInfo.SelectionMagicDetectDynamicPolygonMode").FieldValue

        ' if reached this lines , then all worked fine , no exceptions accured

        SetClassDataFromString = True

        ' Leaves before the label so the success path never runs the handler.
        Exit Function

L0:
        ' if error accured here due to invalid value read from settings ,
        ' (this should not happend to regula user , it will happend to him when a new setting is removed or addded , and the version is changed)
        '  so when an error accure , exit with false

        Select Case Err.Number

            ' Only this error number ends the load with False; control then drops out of the
            ' Select to the end of the function.
            Case -1002002

                SetClassDataFromString = False
            Case Else

                ' Any other error resumes at the statement after the failing one, so only that
                ' field's assignment is lost.
                Resume Next

        End Select

    End Function

End Class
''' <summary>
''' Recorded magic-wand selection: the wand settings plus the hit point and the selection mode, with
''' the same set, clone and string pattern as the free-area action.
''' </summary>
Public Class ClsMagicWandSelectAreaAction
    Inherits ClsActionCommand

    Public MagicWand_Properties As CtlPPPImager.MagicWandSelectionToolProperties
    ''' <summary>
    ''' X of the hit point passed to SetActionCommand, written out with CStr.
    ''' </summary>
    Public WHit_RealX As Long
    Public WHit_RealY As Long
    Public W_SelMode As CtlPPPImager.SelectAreaMode


    Public Sub New()

    End Sub

    ''' <summary>
    ''' Copies all four arguments into the public fields; ActionCommandCode is not set here.
    ''' </summary>
    Public Sub SetActionCommand(ByVal MagicWand_SelectProperties As CtlPPPImager.MagicWandSelectionToolProperties, ByVal WandHit_RealX As Long, ByVal WandHit_RealY As Long, ByVal MagicWand_SelMode As CtlPPPImager.SelectAreaMode)

        ' set name descript. and code
        ActionName = "Magic Wand"
        ActionDescription = "Magic Wand Select Area"
        MagicWand_Properties = MagicWand_SelectProperties
        WHit_RealX = WandHit_RealX
        WHit_RealY = WandHit_RealY
        W_SelMode = MagicWand_SelMode


    End Sub

    ''' <summary>
    ''' Late-bound copy, as in the free-area class; the wand properties, the hit point and the mode
    ''' are carried over to the new instance.
    ''' </summary>
    Overrides Sub CloneTo(ByRef l_ActionCommand As Object)

        l_ActionCommand = Nothing
        l_ActionCommand = New ClsMagicWandSelectAreaAction
        CType(l_ActionCommand, ClsMagicWandSelectAreaAction).ActionName = ActionName
        CType(l_ActionCommand, ClsMagicWandSelectAreaAction).ActionDescription = ActionDescription
        CType(l_ActionCommand, ClsMagicWandSelectAreaAction).ActionCommandCode = ActionCommandCode
        l_ActionCommand.MagicWand_Properties = MagicWand_Properties
        l_ActionCommand.WHit_RealX = WHit_RealX
        ' WHit_Realy resolves to WHit_RealY because Visual Basic member names are
        ' case-insensitive.
        l_ActionCommand.WHit_Realy = WHit_RealY
        l_ActionCommand.W_SelMode = W_SelMode

    End Sub

    ''' <summary>
    ''' Writes the header, the three base fields, fourteen wand settings and the three hit fields,
    ''' in the same name/value format as the free-area action.
    ''' </summary>
    Public Function GetClassDataToString() As String


        Dim strTmp As String = ""

        Dim ItemSplitter As String = ClsActionInfoStringItemSplitter
        Dim ValueSplitter As String = ClsActionInfoStringValueSplitter

        strTmp = CreatePPPInfoStrHeader("ActionCommandStringData", 1#, ItemSplitter, ValueSplitter)

        strTmp = strTmp + "ActionName" + ValueSplitter + ActionName + ItemSplitter
        strTmp = strTmp + "ActionDescription" + ValueSplitter + ActionDescription + ItemSplitter
        strTmp = strTmp + "ActionCommandCode" + ValueSplitter + ActionCommandCode + ItemSplitter

        strTmp = strTmp + "MagicWand_Properties.WandMatchMode" + ValueSplitter + CStr(MagicWand_Properties.WandMatchMode) + ItemSplitter
        strTmp = strTmp + "MagicWand_Properties.WandTolerance" + ValueSplitter + CStr(MagicWand_Properties.WandTolerance) + ItemSplitter
        strTmp = strTmp + "MagicWand_Properties.WandAntiAlias" + ValueSplitter + CStr(MagicWand_Properties.WandAntiAlias) + ItemSplitter
        strTmp = strTmp + "MagicWand_Properties.WandFeatherLevel" + ValueSplitter + CStr(MagicWand_Properties.WandFeatherLevel) + ItemSplitter
        strTmp = strTmp + "MagicWand_Properties.WandSharpFeather" + ValueSplitter + CStr(MagicWand_Properties.WandSharpFeather) + ItemSplitter
        strTmp = strTmp + "MagicWand_Properties.WandSelectAreaBy" + ValueSplitter + CStr(MagicWand_Properties.WandSelectAreaBy) + ItemSplitter
        strTmp = strTmp + "MagicWand_Properties.WandSelectMethod" + ValueSplitter + CStr(MagicWand_Properties.WandSelectMethod) + ItemSplitter
        strTmp = strTmp + "MagicWand_Properties.WandCloseHolesTreshHold" + ValueSplitter + CStr(MagicWand_Properties.WandCloseHolesTreshHold) + ItemSplitter
        strTmp = strTmp + "MagicWand_Properties.WandSelectionMode" + ValueSplitter + CStr(MagicWand_Properties.WandSelectionMode) + ItemSplitter
        strTmp = strTmp + "MagicWand_Properties.WandSelectContourOnly" + ValueSplitter + CStr(MagicWand_Properties.WandSelectContourOnly) + ItemSplitter

        strTmp = strTmp + "MagicWand_Properties.FillOpacity" + ValueSplitter + CStr(MagicWand_Properties.FillOpacity) + ItemSplitter
        strTmp = strTmp + "MagicWand_Properties.FillDensity" + ValueSplitter + CStr(MagicWand_Properties.FillDensity) + ItemSplitter
        strTmp = strTmp + "MagicWand_Properties.FillBlendMode" + ValueSplitter + CStr(MagicWand_Properties.FillBlendMode) + ItemSplitter
        strTmp = strTmp + "MagicWand_Properties.FillAsContinuesPattren" + ValueSplitter + CStr(MagicWand_Properties.FillAsContinuesPattren) + ItemSplitter


        strTmp = strTmp + "WHit_RealX" + ValueSplitter + CStr(WHit_RealX) + ItemSplitter
        ' The key is spelled WHit_Realy here and in SetClassDataFromString; both must change
        ' together, and strings already saved with this key would stop loading the Y coordinate if
        ' only one changed.
        strTmp = strTmp + "WHit_Realy" + ValueSplitter + CStr(WHit_RealY) + ItemSplitter
        strTmp = strTmp + "W_SelMode" + ValueSplitter + CStr(W_SelMode) + ItemSplitter


        Return strTmp

    End Function

    ''' <summary>
    ''' Same loading rules as the free-area class: False on a rejected string or error -1002002,
    ''' otherwise any failing field is skipped and the result is True.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean

        SetClassDataFromString = False

        On Error GoTo L0
        Dim PharsedFieldsList As Collection

        ' pharse the list of fields
        If PharsePPP_INFO_STRING(ClsStringData, PharsedFieldsList) = False Then

            Exit Function

        End If

        ActionName = PharsedFieldsList.Item("ActionName").FieldValue
        ActionDescription = PharsedFieldsList.Item("ActionDescription").FieldValue
        ActionCommandCode = PharsedFieldsList.Item("ActionCommandCode").FieldValue

        MagicWand_Properties.WandMatchMode = PharsedFieldsList.Item("MagicWand_Properties.WandMatchMode").FieldValue
        MagicWand_Properties.WandTolerance = PharsedFieldsList.Item("MagicWand_Properties.WandTolerance").FieldValue
        MagicWand_Properties.WandAntiAlias = PharsedFieldsList.Item("MagicWand_Properties.WandAntiAlias").FieldValue
        MagicWand_Properties.WandFeatherLevel = PharsedFieldsList.Item("MagicWand_Properties.WandFeatherLevel").FieldValue
        MagicWand_Properties.WandSharpFeather = PharsedFieldsList.Item("MagicWand_Properties.WandSharpFeather").FieldValue
        MagicWand_Properties.WandSelectAreaBy = PharsedFieldsList.Item("MagicWand_Properties.WandSelectAreaBy").FieldValue
        MagicWand_Properties.WandSelectMethod = PharsedFieldsList.Item("MagicWand_Properties.WandSelectMethod").FieldValue
        MagicWand_Properties.WandCloseHolesTreshHold = PharsedFieldsList.Item("MagicWand_Properties.WandCloseHolesTreshHold").FieldValue
        MagicWand_Properties.WandSelectionMode = PharsedFieldsList.Item("MagicWand_Properties.WandSelectionMode").FieldValue
        MagicWand_Properties.WandSelectContourOnly = PharsedFieldsList.Item("MagicWand_Properties.WandSelectContourOnly").FieldValue

        MagicWand_Properties.FillOpacity = PharsedFieldsList.Item("MagicWand_Properties.FillOpacity").FieldValue
        MagicWand_Properties.FillDensity = PharsedFieldsList.Item("MagicWand_Properties.FillDensity").FieldValue

        MagicWand_Properties.FillBlendMode = PharsedFieldsList.Item("MagicWand_Properties.FillBlendMode").FieldValue
        MagicWand_Properties.FillAsContinuesPattren = PharsedFieldsList.Item("MagicWand_Properties.FillAsContinuesPattren").FieldValue


        ' The Long fields are converted from the stored text; a non-numeric value raises an error
        ' that the handler skips, so the old coordinate stays.
        WHit_RealX = PharsedFieldsList.Item("WHit_RealX").FieldValue
        WHit_RealY = PharsedFieldsList.Item("WHit_Realy").FieldValue
        W_SelMode = PharsedFieldsList.Item("W_SelMode").FieldValue

        ' if reached this lines , then all worked fine , no exceptions accured

        SetClassDataFromString = True

        Exit Function

L0:
        ' if error accured here due to invalid value read from settings ,
        ' (this should not happend to regula user , it will happend to him when a new setting is removed or addded , and the version is changed)
        '  so when an error accure , exit with false

        Select Case Err.Number

            ' This error number alone makes the load return False.
            Case -1002002

                SetClassDataFromString = False
            Case Else

                ' Skips the failing assignment and continues with the next field.
                Resume Next

        End Select

    End Function

End Class
