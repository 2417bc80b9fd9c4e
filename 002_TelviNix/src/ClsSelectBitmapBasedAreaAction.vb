' Stores one bitmap-based area selection as a command object: the selection tool settings, the
' position SelX/SelY, and an optional selection bitmap kept in the inherited CommandResources
' under "l_SelectionObjectBitmap". SetActionCommand fills it, and CloneTo copies it into a new
' instance. GetClassDataToString and SetClassDataFromString write and read matching key/value
' pairs, and GetSelectionObjectBitmap returns the stored bitmap. The bitmap has no field of its
' own and travels only inside the resource store.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D


Public Class ClsSelectBitmapBasedAreaAction
    Inherits ClsActionCommand


    ''' <summary>
    ''' Tool settings; each member handled by the string methods is saved under
    ''' "l_SelectAreaActionInfo." plus its name.
    ''' </summary>
    Public l_SelectAreaActionInfo As CtlPPPImager.BitmapBasedSelectionToolProperties
    ''' <summary>
    ''' Selection position, saved and restored under the keys "SelX" and "SelY".
    ''' </summary>
    Public SelX As Integer
    Public SelY As Integer

    ''' <summary>
    ''' Initializes the command; a Nothing bitmap is simply not added to the resources.
    ''' </summary>
    Sub SetActionCommand(SelectAreaActionInfo As CtlPPPImager.BitmapBasedSelectionToolProperties,
                         ByRef l_SelectionObjectBitmap As Bitmap, l_SelX As Integer, l_SelY As Integer)
        ActionName = "Selecte Area"
        ActionDescription = "Select Area"
        Me.l_SelectAreaActionInfo = SelectAreaActionInfo
        Me.SelX = l_SelX
        Me.SelY = l_SelY
        If (Not l_SelectionObjectBitmap Is Nothing) Then
            Me.CommandResources.AddResource("l_SelectionObjectBitmap", l_SelectionObjectBitmap)
        End If
    End Sub

    ''' <summary>
    ''' Replaces the ByRef argument with a new instance and copies fields and resources into it; the
    ''' members set through l_ActionCommand rely on late binding under Option Strict Off.
    ''' </summary>
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = Nothing
        l_ActionCommand = New ClsSelectBitmapBasedAreaAction

        CType(l_ActionCommand, ClsSelectBitmapBasedAreaAction).ActionName = ActionName
        CType(l_ActionCommand, ClsSelectBitmapBasedAreaAction).ActionDescription = ActionDescription
        CType(l_ActionCommand, ClsSelectBitmapBasedAreaAction).ActionCommandCode = ActionCommandCode
        l_ActionCommand.l_SelectAreaActionInfo = l_SelectAreaActionInfo
        l_ActionCommand.SelX = Me.SelX
        l_ActionCommand.SelY = Me.SelY
        ' Resources are cloned only when this command has a store; otherwise the new instance
        ' keeps its own.
        If (Not CommandResources Is Nothing) Then
            CommandResources.CloneResourcesTo(CType(l_ActionCommand, ClsSelectBitmapBasedAreaAction).CommandResources)
        End If

    End Sub

    ''' <summary>
    ''' Writes the same header call as ClsFloodFillActionCommand, then key, value splitter, value,
    ''' item splitter per field; SelX = 40 becomes "SelX", the value splitter, "40", then the item
    ''' splitter.
    ''' </summary>
    Public Function GetClassDataToString() As String
        Dim ClsStrData As String = ""
        Dim ClsItemSplitter As String
        Dim ClsValueSplitter As String
        ClsItemSplitter = ClsActionInfoStringItemSplitter
        ClsValueSplitter = ClsActionInfoStringValueSplitter
        ClsStrData = CreatePPPInfoStrHeader("ActionCommandStringData", 1, ClsItemSplitter, ClsValueSplitter)
        ClsStrData = ClsStrData & "ActionName" & ClsValueSplitter & ActionName & ClsItemSplitter
        ClsStrData = ClsStrData & "ActionDescription" & ClsValueSplitter & ActionDescription & ClsItemSplitter
        ClsStrData = ClsStrData & "ActionCommandCode" & ClsValueSplitter & ActionCommandCode & ClsItemSplitter
        ' The whole resource store is nested as one value, which the reader passes back to
        ' CommandResources.SetClassDataFromString.
        ClsStrData = ClsStrData & "CommandResources" & ClsValueSplitter & CommandResources.GetClassDataToString & ClsItemSplitter

        ClsStrData = ClsStrData & "l_SelectAreaActionInfo.SelectionFeatherLevel" & ClsValueSplitter & l_SelectAreaActionInfo.SelectionFeatherLevel & ClsItemSplitter
        ClsStrData = ClsStrData & "l_SelectAreaActionInfo.SelectionSharpFeather" & ClsValueSplitter & l_SelectAreaActionInfo.SelectionSharpFeather & ClsItemSplitter
        ClsStrData = ClsStrData & "l_SelectAreaActionInfo.SelectionAntiAlias" & ClsValueSplitter & l_SelectAreaActionInfo.SelectionAntiAlias & ClsItemSplitter
        ClsStrData = ClsStrData & "l_SelectAreaActionInfo.SelectionAngle" & ClsValueSplitter & l_SelectAreaActionInfo.SelectionAngle & ClsItemSplitter
        ClsStrData = ClsStrData & "l_SelectAreaActionInfo.SelectionMode" & ClsValueSplitter & l_SelectAreaActionInfo.SelectionMode & ClsItemSplitter
        ClsStrData = ClsStrData & "l_SelectAreaActionInfo.BrushWi" & ClsValueSplitter & l_SelectAreaActionInfo.BrushWi & ClsItemSplitter
        ClsStrData = ClsStrData & "l_SelectAreaActionInfo.BrushHe" & ClsValueSplitter & l_SelectAreaActionInfo.BrushHe & ClsItemSplitter
        ClsStrData = ClsStrData & "l_SelectAreaActionInfo.BrushShapeLib" & ClsValueSplitter & l_SelectAreaActionInfo.BrushShapeLib & ClsItemSplitter
        ClsStrData = ClsStrData & "l_SelectAreaActionInfo.BrushShapeID" & ClsValueSplitter & l_SelectAreaActionInfo.BrushShapeID & ClsItemSplitter
        ClsStrData = ClsStrData & "l_SelectAreaActionInfo.BrushMagicMode" & ClsValueSplitter & l_SelectAreaActionInfo.BrushMagicMode & ClsItemSplitter
        ClsStrData = ClsStrData & "l_SelectAreaActionInfo.BrushMagicTolerance" & ClsValueSplitter & l_SelectAreaActionInfo.BrushMagicTolerance & ClsItemSplitter
        ClsStrData = ClsStrData & "l_SelectAreaActionInfo.BrushMagicType" & ClsValueSplitter & l_SelectAreaActionInfo.BrushMagicType & ClsItemSplitter
        ClsStrData = ClsStrData & "l_SelectAreaActionInfo.MaxFilterWiHe" & ClsValueSplitter & l_SelectAreaActionInfo.MaxFilterWiHe & ClsItemSplitter
        ClsStrData = ClsStrData & "SelX" & ClsValueSplitter & SelX & ClsItemSplitter
        ClsStrData = ClsStrData & "SelY" & ClsValueSplitter & SelY & ClsItemSplitter

        Return ClsStrData
    End Function

    ''' <summary>
    ''' Restores the fields from a string in the GetClassDataToString layout; returns False if
    ''' parsing fails or error -1002002 occurs, otherwise True.
    ''' </summary>
    Public Function SetClassDataFromString(ClsStringData As String) As Boolean
        Dim PPPInfoDic As Collection
        On Error GoTo ErrLine
        SetClassDataFromString = False


        If PharsePPP_INFO_STRING(ClsStringData, PPPInfoDic) = False Then
            Exit Function
        End If
        ActionName = PPPInfoDic.Item("ActionName").FieldValue
        ActionDescription = PPPInfoDic.Item("ActionDescription").FieldValue
        ActionCommandCode = PPPInfoDic.Item("ActionCommandCode").FieldValue
        ' A non-empty resources entry goes to the store's own parser; an empty one leaves the
        ' store as it is.
        If PPPInfoDic.Item("CommandResources").FieldValue <> "" Then
            CommandResources.SetClassDataFromString(PPPInfoDic.Item("CommandResources").FieldValue)
        End If
        ' Values arrive as strings and are converted implicitly to each member's type; a value
        ' that cannot convert raises an error handled below.
        l_SelectAreaActionInfo.SelectionFeatherLevel = PPPInfoDic.Item("l_SelectAreaActionInfo.SelectionFeatherLevel").FieldValue
        l_SelectAreaActionInfo.SelectionSharpFeather = PPPInfoDic.Item("l_SelectAreaActionInfo.SelectionSharpFeather").FieldValue
        l_SelectAreaActionInfo.SelectionAntiAlias = PPPInfoDic.Item("l_SelectAreaActionInfo.SelectionAntiAlias").FieldValue
        l_SelectAreaActionInfo.SelectionAngle = PPPInfoDic.Item("l_SelectAreaActionInfo.SelectionAngle").FieldValue
        l_SelectAreaActionInfo.SelectionMode = PPPInfoDic.Item("l_SelectAreaActionInfo.SelectionMode").FieldValue
        l_SelectAreaActionInfo.BrushWi = PPPInfoDic.Item("l_SelectAreaActionInfo.BrushWi").FieldValue
        l_SelectAreaActionInfo.BrushHe = PPPInfoDic.Item("l_SelectAreaActionInfo.BrushHe").FieldValue
        l_SelectAreaActionInfo.BrushShapeLib = PPPInfoDic.Item("l_SelectAreaActionInfo.BrushShapeLib").FieldValue

        l_SelectAreaActionInfo.BrushShapeID = PPPInfoDic.Item("l_SelectAreaActionInfo.BrushShapeID").FieldValue
        l_SelectAreaActionInfo.BrushMagicMode = PPPInfoDic.Item("l_SelectAreaActionInfo.BrushMagicMode").FieldValue

        l_SelectAreaActionInfo.BrushMagicTolerance = PPPInfoDic.Item("l_SelectAreaActionInfo.BrushMagicTolerance").FieldValue
        l_SelectAreaActionInfo.BrushMagicType = PPPInfoDic.Item("l_SelectAreaActionInfo.BrushMagicType").FieldValue
        l_SelectAreaActionInfo.MaxFilterWiHe = PPPInfoDic.Item("l_SelectAreaActionInfo.MaxFilterWiHe").FieldValue
        SelX = PPPInfoDic.Item("SelX").FieldValue
        SelY = PPPInfoDic.Item("SelY").FieldValue

        SetClassDataFromString = True
        Exit Function
ErrLine:
        Select Case Err.Number

            Case -1002002  'Error-Code- Optional oder zwangs  Datenfeld ist fehlerhaft , PharsePPP_INFO_STRING ,modPPPStrings

                SetClassDataFromString = False

            Case Else
                ' Other errors continue at the next statement, so a missing key or bad value
                ' leaves only that member unchanged and the function may still return True.
                Resume Next

        End Select


    End Function

    ''' <summary>
    ''' Returns the resource added by SetActionCommand, or Nothing when the command has no resource
    ''' store, because the function then ends without a Return.
    ''' </summary>
    Public Function GetSelectionObjectBitmap() As Bitmap
        If (Not Me.CommandResources Is Nothing) Then
            Return Me.CommandResources.GetResource("l_SelectionObjectBitmap")
        End If
    End Function

End Class
