' Stores one magic-wand fill action as a command object: the wand and fill settings, the hit point
' WHit_RealX/WHit_RealY, and an optional fill style kept in the inherited CommandResources under
' the key "FloodFillFillStyle". SetActionCommand fills a new instance, and CloneTo copies it into
' a fresh one. GetClassDataToString and SetClassDataFromString write and read the same key/value
' pairs, so their key strings must stay identical. p_FloodFillFillStyle reads the style back by
' its key. Option Strict Off lets CloneTo set members on an Object through late binding, and lets
' parsed strings be assigned to typed members.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D


Public Class ClsFloodFillActionCommand
    Inherits ClsActionCommand


    ''' <summary>
    ''' Wand and fill settings; a member is persisted only if both string methods handle it under
    ''' the same key.
    ''' </summary>
    Public MagicWand_Properties As CtlPPPImager.MagicWandSelectionToolProperties
    ''' <summary>
    ''' Hit point of the wand click, saved under "WHit_RealX" and "WHit_Realy" in the data string.
    ''' </summary>
    Public WHit_RealX As Long
    Public WHit_RealY As Long

    ''' <summary>
    ''' Initializes the command from a wand click; the fill style becomes a resource only when one
    ''' is passed, and p_FloodFillFillStyle reads it by the same key.
    ''' </summary>
    Sub SetActionCommand(MagicWand_SelectProperties As CtlPPPImager.MagicWandSelectionToolProperties, WandHit_RealX As Long, WandHit_RealY As Long, ByRef l_FillStyle As Cls2010Styles)
        ActionName = "Magic Wand"
        ActionDescription = "Magic Wand Select Area"
        MagicWand_Properties = MagicWand_SelectProperties
        Me.WHit_RealX = WandHit_RealX
        Me.WHit_RealY = WandHit_RealY
        If (Not l_FillStyle Is Nothing) Then
            Me.CommandResources.AddResource("FloodFillFillStyle", l_FillStyle)
        End If

    End Sub

    ''' <summary>
    ''' Replaces whatever the ByRef argument referred to with a new ClsFloodFillActionCommand, then
    ''' copies name, description, code, resources and wand fields into it.
    ''' </summary>
    Public Overrides Sub CloneTo(ByRef l_ActionCommand As Object)
        l_ActionCommand = Nothing
        l_ActionCommand = New ClsFloodFillActionCommand

        CType(l_ActionCommand, ClsFloodFillActionCommand).ActionName = ActionName
        CType(l_ActionCommand, ClsFloodFillActionCommand).ActionDescription = ActionDescription
        CType(l_ActionCommand, ClsFloodFillActionCommand).ActionCommandCode = ActionCommandCode
        If (Not CommandResources Is Nothing) Then
            CommandResources.CloneResourcesTo(CType(l_ActionCommand, ClsFloodFillActionCommand).CommandResources)
        End If
        ' Late-bound assignment on the Object parameter, possible only because Option Strict is
        ' Off.
        l_ActionCommand.MagicWand_Properties = MagicWand_Properties

        l_ActionCommand.WHit_RealX = Me.WHit_RealX
        ' WHit_Realy differs from the field only in case, which Visual Basic ignores, so this sets
        ' WHit_RealY.
        l_ActionCommand.WHit_Realy = Me.WHit_RealY

    End Sub

    ''' <summary>
    ''' Builds a header with CreatePPPInfoStrHeader, then one item per field as key, value splitter,
    ''' value, item splitter; for example WHit_RealX = 120 becomes "WHit_RealX", the value splitter,
    ''' "120", then the item splitter.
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
        ' The resource store is nested as one serialized value, which SetClassDataFromString hands
        ' back to CommandResources.
        ClsStrData = ClsStrData & "CommandResources" & ClsValueSplitter & CommandResources.GetClassDataToString & ClsItemSplitter
        ClsStrData = ClsStrData & "MagicWand_Properties.WandMatchMode" & ClsValueSplitter & MagicWand_Properties.WandMatchMode & ClsItemSplitter
        ClsStrData = ClsStrData & "MagicWand_Properties.WandTolerance" & ClsValueSplitter & MagicWand_Properties.WandTolerance & ClsItemSplitter
        ClsStrData = ClsStrData & "MagicWand_Properties.WandAntiAlias" & ClsValueSplitter & MagicWand_Properties.WandAntiAlias & ClsItemSplitter
        ClsStrData = ClsStrData & "MagicWand_Properties.WandFeatherLevel" & ClsValueSplitter & MagicWand_Properties.WandFeatherLevel & ClsItemSplitter
        ClsStrData = ClsStrData & "MagicWand_Properties.WandSharpFeather" & ClsValueSplitter & MagicWand_Properties.WandSharpFeather & ClsItemSplitter
        ClsStrData = ClsStrData & "MagicWand_Properties.WandSelectAreaBy" & ClsValueSplitter & MagicWand_Properties.WandSelectAreaBy & ClsItemSplitter
        ClsStrData = ClsStrData & "MagicWand_Properties.WandSelectMethod" & ClsValueSplitter & MagicWand_Properties.WandSelectMethod & ClsItemSplitter
        ClsStrData = ClsStrData & "MagicWand_Properties.WandCloseHolesTreshHold" & ClsValueSplitter & MagicWand_Properties.WandCloseHolesTreshHold & ClsItemSplitter
        ClsStrData = ClsStrData & "MagicWand_Properties.WandSelectionMode" & ClsValueSplitter & MagicWand_Properties.WandSelectionMode & ClsItemSplitter
        ClsStrData = ClsStrData & "MagicWand_Properties.WandSelectContourOnly" & ClsValueSplitter & MagicWand_Properties.WandSelectContourOnly & ClsItemSplitter
        ' This key ends with a space, and the reader looks it up with the same space, so the two
        ' must change together.
        ClsStrData = ClsStrData & "MagicWand_Properties.FillOpacity " & ClsValueSplitter & MagicWand_Properties.FillOpacity & ClsItemSplitter
        ClsStrData = ClsStrData & "MagicWand_Properties.FillDensity" & ClsValueSplitter & MagicWand_Properties.FillDensity & ClsItemSplitter
        ClsStrData = ClsStrData & "MagicWand_Properties.FillBlendMode" & ClsValueSplitter & MagicWand_Properties.FillBlendMode & ClsItemSplitter
        ClsStrData = ClsStrData & "MagicWand_Properties.FillAsContinuesPattren" & ClsValueSplitter & MagicWand_Properties.FillAsContinuesPattren & ClsItemSplitter
        ClsStrData = ClsStrData & "WHit_RealX" & ClsValueSplitter & WHit_RealX & ClsItemSplitter
        ClsStrData = ClsStrData & "WHit_Realy" & ClsValueSplitter & WHit_RealY & ClsItemSplitter

        Return ClsStrData
    End Function

    ''' <summary>
    ''' Parses a GetClassDataToString string into a Collection keyed by field name and assigns each
    ''' value back; returns False if parsing fails or error -1002002 occurs, otherwise True.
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

        ' An empty resources entry leaves the current resources untouched.
        If PPPInfoDic.Item("CommandResources").FieldValue <> "" Then
            CommandResources.SetClassDataFromString(PPPInfoDic.Item("CommandResources").FieldValue)
        End If

        ' Each parsed string is converted implicitly to the member's type.
        MagicWand_Properties.WandMatchMode = PPPInfoDic.Item("MagicWand_Properties.WandMatchMode").FieldValue
        MagicWand_Properties.WandTolerance = PPPInfoDic.Item("MagicWand_Properties.WandTolerance").FieldValue
        MagicWand_Properties.WandAntiAlias = PPPInfoDic.Item("MagicWand_Properties.WandAntiAlias").FieldValue
        MagicWand_Properties.WandFeatherLevel = PPPInfoDic.Item("MagicWand_Properties.WandFeatherLevel").FieldValue
        MagicWand_Properties.WandSharpFeather = PPPInfoDic.Item("MagicWand_Properties.WandSharpFeather").FieldValue
        MagicWand_Properties.WandSelectAreaBy = PPPInfoDic.Item("MagicWand_Properties.WandSelectAreaBy").FieldValue
        MagicWand_Properties.WandSelectMethod = PPPInfoDic.Item("MagicWand_Properties.WandSelectMethod").FieldValue
        MagicWand_Properties.WandCloseHolesTreshHold = PPPInfoDic.Item("MagicWand_Properties.WandCloseHolesTreshHold").FieldValue
        MagicWand_Properties.WandSelectionMode = PPPInfoDic.Item("MagicWand_Properties.WandSelectionMode").FieldValue
        MagicWand_Properties.WandSelectContourOnly = PPPInfoDic.Item("MagicWand_Properties.WandSelectContourOnly").FieldValue
        MagicWand_Properties.FillOpacity = PPPInfoDic.Item("MagicWand_Properties.FillOpacity ").FieldValue
        MagicWand_Properties.FillDensity = PPPInfoDic.Item("MagicWand_Properties.FillDensity").FieldValue
        MagicWand_Properties.FillBlendMode = PPPInfoDic.Item("MagicWand_Properties.FillBlendMode").FieldValue
        MagicWand_Properties.FillAsContinuesPattren = PPPInfoDic.Item("MagicWand_Properties.FillAsContinuesPattren").FieldValue


        WHit_RealX = PPPInfoDic.Item("WHit_RealX").FieldValue
        WHit_RealY = PPPInfoDic.Item("WHit_Realy").FieldValue

        SetClassDataFromString = True
        Exit Function
ErrLine:
        Select Case Err.Number

            Case -1002002  'Error-Code- Optional oder zwangs  Datenfeld ist fehlerhaft , PharsePPP_INFO_STRING ,modPPPStrings

                SetClassDataFromString = False

            ' Any other error, such as a key absent from the collection or a value that will not
            ' convert, resumes at the next statement, so that member keeps its previous value and
            ' the call can still return True.
            Case Else
                Resume Next

        End Select


    End Function

    ''' <summary>
    ''' Returns whatever CommandResources holds under the key SetActionCommand uses.
    ''' </summary>
    Public ReadOnly Property p_FloodFillFillStyle As Cls2010Styles
        Get
            Return Me.CommandResources.GetResource("FloodFillFillStyle")
        End Get
    End Property
End Class
