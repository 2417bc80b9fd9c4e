' Builds the status text that gives an object's or group's location and size in the control's
' current units, and moves or rotates the selected objects or groups while repainting only the
' screen area they touched. It also exposes the Units and DPI settings, which redraw the texts,
' and scroll positions kept in unzoomed units. The move and rotate methods that work on a
' selection share one pattern. Selected objects whose group is also selected are not changed one
' by one; their group IDs are gathered in a "~"-terminated string, and each group is then changed
' once as a unit so its members keep their layout. Before each change the old screen rectangle is
' taken, so the refresh covers both the area the object left and the area it now covers.
Option Strict Off
Option Explicit On

Imports TelviNix.General_MelmeRix_Functions
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Math
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl
    '============================================================================================
    '--- Core Holder Object Used for Retrieval and Changing of all Object in the Form ----

    Private Function GetObjectSizeAndLocationText(TitleText As String, ByRef l_VObj As Cls2010VectorialObject, _
                                             Optional ByVal AutoPromptGroupInfo As Boolean = True, Optional ByVal ObjectSizeAndLocationInViewValues As Boolean = False, _
                                             Optional ByRef p_OutXY As ClsGeometricUnits = Nothing, Optional ByRef p_OutSize As ClsGeometricUnits = Nothing) As String
        ' When l_VObj is Nothing the function returns Nothing, and the output parameters are left
        ' as they were passed in.
        If l_VObj IsNot Nothing Then
            ' A grouped object is reported through its group when AutoPromptGroupInfo is set, so
            ' the text shows the group's box rather than the member's.
            If AutoPromptGroupInfo And l_VObj.RelatedGroupClassID <> 0 Then
                Dim l_Grp As ClsGroupVObj = Me.PPPImgActiveFrame.GetGroupRef(l_VObj.RelatedGroupClassID)
                GetObjectSizeAndLocationText = GetGroupSizeAndLocationText(TitleText, l_Grp, ObjectSizeAndLocationInViewValues, p_OutXY, p_OutSize)
            Else
                Dim XY_Units As New ClsGeometricUnits, l_Size_Units As New ClsGeometricUnits
                Dim l_xc As Double
                Dim l_yc As Double
                Dim l_W As Double
                Dim l_H As Double
                Dim l_Format As String
                ' In view mode the object's center and size are given to the adapter as view
                ' values and read back as real values; otherwise the object's own values are used
                ' unchanged.
                If ObjectSizeAndLocationInViewValues Then
                    Dim l_ViewAdoptar As ClsViewAdapter
                    Me.ViewAdapter.ClonViewAdapterTo(l_ViewAdoptar)
                    l_ViewAdoptar.ViewX = l_VObj.xCenter
                    l_ViewAdoptar.ViewY = l_VObj.yCenter
                    l_ViewAdoptar.ViewWidth = l_VObj.Width
                    l_ViewAdoptar.ViewHeight = l_VObj.Height
                    l_xc = l_ViewAdoptar.RealX
                    l_yc = l_ViewAdoptar.RealY
                    l_W = l_ViewAdoptar.RealWidth
                    l_H = l_ViewAdoptar.RealHeight
                Else
                    l_xc = l_VObj.xCenter
                    l_yc = l_VObj.yCenter
                    l_W = l_VObj.Width
                    l_H = l_VObj.Height
                End If
                ' Both unit holders start from the control's unit settings, so pixel values
                ' assigned below are read back in the chosen units.
                Me.l_cUnits.ClonClsGeometricUnitsTo(XY_Units)
                Me.l_cUnits.ClonClsGeometricUnitsTo(l_Size_Units)
                l_Size_Units.X_InPixels = l_W
                l_Size_Units.Y_InPixels = l_H
                ' Both holders come from l_cUnits, so the location format also fits the size
                ' values.
                l_Format = GetNumericFormatForUnits(XY_Units.Units)
                ' Unrotated: the text gives the top-left and bottom-right corners and the size.
                ' For example, center (150,100) and size 100 x 40 in pixels give a top-left of
                ' (100,80), a bottom-right of (200,120) and "= (100 x 40)", followed by the units
                ' name.
                If l_VObj.Angle = 0 Then
                    XY_Units.X_InPixels = l_xc - l_W / 2
                    XY_Units.Y_InPixels = l_yc - l_H / 2
                    GetObjectSizeAndLocationText = TitleText & ": (" & Format(XY_Units.x_InCurrentUnits, l_Format) & "," & Format(XY_Units.y_InCurrentUnits, l_Format) & ") - (" & Format(XY_Units.x_InCurrentUnits + l_Size_Units.x_InCurrentUnits, l_Format) & "," & _
                        Format(XY_Units.y_InCurrentUnits + l_Size_Units.y_InCurrentUnits, l_Format) & ") = (" & Format(l_Size_Units.x_InCurrentUnits, l_Format) & " x " & Format(l_Size_Units.y_InCurrentUnits, l_Format) & ") " & l_Size_Units.UnitsName
                Else
                    ' Rotated: the corners would not line up with the axes, so the center is
                    ' reported instead, then the x size and y size, the units name and the angle
                    ' in degrees.
                    XY_Units.X_InPixels = l_xc
                    XY_Units.Y_InPixels = l_yc
                    GetObjectSizeAndLocationText = TitleText & ": (xc,yc " & Format(XY_Units.x_InCurrentUnits, l_Format) & "," & Format(XY_Units.y_InCurrentUnits, l_Format) & ") , (h,w " & Format(l_Size_Units.x_InCurrentUnits, l_Format) & " x " & Format(l_Size_Units.y_InCurrentUnits, l_Format) & ") " & l_Size_Units.UnitsName & ", " & l_VObj.Angle & "°"
                End If
                ' The outputs are replaced with new instances before the values are cloned into
                ' them, so a caller passing Nothing still receives results.
                p_OutXY = New ClsGeometricUnits
                p_OutSize = New ClsGeometricUnits
                XY_Units.ClonClsGeometricUnitsTo(p_OutXY)
                l_Size_Units.ClonClsGeometricUnitsTo(p_OutSize)
            End If
        End If
    End Function

    ''' <summary>
    ''' Gives the same text as GetObjectSizeAndLocationText, but for a group's overall center, size
    ''' and angle.
    ''' </summary>
    Private Function GetGroupSizeAndLocationText(TitleText As String, ByRef l_Grp As ClsGroupVObj, _
                                            Optional ByVal ObjectSizeAndLocationInViewValues As Boolean = False, _
                                            Optional ByRef p_OutXY As ClsGeometricUnits = Nothing, Optional ByRef p_OutSize As ClsGeometricUnits = Nothing) As String


        If l_Grp IsNot Nothing Then
            ' A group with one member is reported as that member. AutoPromptGroupInfo is passed as
            ' False so the call does not come back to the group, and view mode is always off on
            ' this path.
            If l_Grp.GroupObjectsCount = 1 Then
                Dim l_VObj As Cls2010VectorialObject = l_Grp.GetGroupedObjectByIdx(1)
                GetGroupSizeAndLocationText = GetObjectSizeAndLocationText(TitleText, l_VObj, False, False, p_OutXY, p_OutSize)
            Else
                Dim XY_Units As New ClsGeometricUnits, l_Size_Units As New ClsGeometricUnits
                Dim l_xc As Double
                Dim l_yc As Double
                Dim l_W As Double
                Dim l_H As Double
                Dim l_Format As String
                ' Same view-to-real conversion as the object path, using the group's center and
                ' size.
                If ObjectSizeAndLocationInViewValues Then
                    Dim l_ViewAdoptar As ClsViewAdapter
                    Me.ViewAdapter.ClonViewAdapterTo(l_ViewAdoptar)
                    l_ViewAdoptar.ViewX = l_Grp.xCenter
                    l_ViewAdoptar.ViewY = l_Grp.yCenter
                    l_ViewAdoptar.ViewWidth = l_Grp.Width
                    l_ViewAdoptar.ViewHeight = l_Grp.Height
                    l_xc = l_ViewAdoptar.RealX
                    l_yc = l_ViewAdoptar.RealY
                    l_W = l_ViewAdoptar.RealWidth
                    l_H = l_ViewAdoptar.RealHeight
                Else
                    l_xc = l_Grp.xCenter
                    l_yc = l_Grp.yCenter
                    l_W = l_Grp.Width
                    l_H = l_Grp.Height
                End If
                Me.l_cUnits.ClonClsGeometricUnitsTo(XY_Units)
                Me.l_cUnits.ClonClsGeometricUnitsTo(l_Size_Units)
                l_Size_Units.X_InPixels = l_W
                l_Size_Units.Y_InPixels = l_H
                l_Format = GetNumericFormatForUnits(XY_Units.Units)
                ' Same corner or center layout as the object text, using the group's angle to
                ' choose between them.
                If l_Grp.Angle = 0 Then
                    XY_Units.X_InPixels = l_xc - l_W / 2
                    XY_Units.Y_InPixels = l_yc - l_H / 2
                    GetGroupSizeAndLocationText = TitleText & ": (" & Format(XY_Units.x_InCurrentUnits, l_Format) & "," & Format(XY_Units.y_InCurrentUnits, l_Format) & ") - (" & Format(XY_Units.x_InCurrentUnits + l_Size_Units.x_InCurrentUnits, l_Format) & "," & _
                        Format(XY_Units.y_InCurrentUnits + l_Size_Units.y_InCurrentUnits, l_Format) & ") = (" & Format(l_Size_Units.x_InCurrentUnits, l_Format) & " x " & Format(l_Size_Units.y_InCurrentUnits, l_Format) & ") " & l_Size_Units.UnitsName
                Else
                    XY_Units.X_InPixels = l_xc
                    XY_Units.Y_InPixels = l_yc
                    GetGroupSizeAndLocationText = TitleText & ": (xc,yc " & Format(XY_Units.x_InCurrentUnits, l_Format) & "," & Format(XY_Units.y_InCurrentUnits, l_Format) & ") , (h,w " & Format(l_Size_Units.x_InCurrentUnits, l_Format) & " x " & Format(l_Size_Units.y_InCurrentUnits, l_Format) & ") " & l_Size_Units.UnitsName & ", " & l_Grp.Angle & "°"
                End If
                ' As on the object path, the outputs are new instances filled with clones of the
                ' unit values.
                p_OutXY = New ClsGeometricUnits
                p_OutSize = New ClsGeometricUnits
                XY_Units.ClonClsGeometricUnitsTo(p_OutXY)
                l_Size_Units.ClonClsGeometricUnitsTo(p_OutSize)
            End If
        End If
    End Function
    ''' <summary>
    ''' Pixels show whole numbers; inches, centimeters and any other unit show three decimals, so
    ''' 2.54 cm prints as "2.540".
    ''' </summary>
    Public Function GetNumericFormatForUnits(ByVal l_Units As EnumUnitsName) As String
        Select Case l_Units
            Case EnumUnitsName.Pixels
                GetNumericFormatForUnits = "0"
            Case EnumUnitsName.Inches
                GetNumericFormatForUnits = "0.000"
            Case EnumUnitsName.Centimeters
                GetNumericFormatForUnits = "0.000"
            Case Else
                GetNumericFormatForUnits = "0.000"
        End Select
    End Function
    ''' <summary>
    ''' Setting the units redraws the texts and the rulers, because both show values in the current
    ''' units.
    ''' </summary>
    Public Property Units() As EnumUnitsName
        Get
            Units = Me.l_cUnits.Units
        End Get
        Set(ByVal l_Units As EnumUnitsName)
            Me.l_cUnits.Units = l_Units
            Me.RefreshAllTexts()
            Me.RefreshRulers()
        End Set
    End Property
    ''' <summary>
    ''' Setting the DPI redraws only the texts; the rulers are not redrawn here.
    ''' </summary>
    Public Property DPI() As Double
        Get
            DPI = Me.l_cUnits.DPI
        End Get
        Set(ByVal l_DPI As Double)
            Me.l_cUnits.DPI = l_DPI
            Me.RefreshAllTexts()
        End Set
    End Property
    ''' <summary>
    ''' The scroll property is kept in unzoomed units. When Abs_Zoom is above 1 the scrollbar value
    ''' is divided by the zoom; for example a value of 300 at zoom 2 reads as 150. At zoom 1 or
    ''' below the raw value is returned.
    ''' </summary>
    Public Property XScroll() As Long
        Get
            If ViewAdapter.Abs_Zoom > 1 Then
                XScroll = CLng(Me.HScrl1.Value / ViewAdapter.Abs_Zoom)
            Else
                XScroll = Me.HScrl1.Value
            End If
        End Get
        Set(ByVal value As Long)
            Dim lValue As Long
            ' The incoming value is scaled by the zoom and then clamped to the range from Minimum
            ' to Maximum minus (LargeChange - 1), the highest value the scrollbar reaches through
            ' user scrolling. With Maximum 1000 and LargeChange 100, a request of 950 becomes 901.
            If ViewAdapter.Abs_Zoom > 1 Then
                Try
                    ' Under Option Strict Off the Long times Double product is converted back to
                    ' Long by rounding.
                    lValue = value * ViewAdapter.Abs_Zoom
                    If lValue >= Me.HScrl1.Minimum And lValue <= Me.HScrl1.Maximum - (Me.HScrl1.LargeChange - 1) Then
                        Me.HScrl1.Value = lValue
                    ElseIf lValue < Me.HScrl1.Minimum Then
                        Me.HScrl1.Value = Me.HScrl1.Minimum
                    ElseIf lValue > Me.HScrl1.Maximum - (Me.HScrl1.LargeChange - 1) Then
                        Me.HScrl1.Value = Me.HScrl1.Maximum - (Me.HScrl1.LargeChange - 1)
                    End If
                Catch ex As Exception

                End Try
            Else
                ' At zoom 1 or below the value is clamped to the same range without scaling. Any
                ' exception from the assignment is caught and discarded, which leaves the
                ' scrollbar unchanged.
                Try
                    If value >= Me.HScrl1.Minimum And value <= Me.HScrl1.Maximum - (Me.HScrl1.LargeChange - 1) Then
                        Me.HScrl1.Value = value
                    ElseIf value < Me.HScrl1.Minimum Then
                        Me.HScrl1.Value = Me.HScrl1.Minimum
                    ElseIf value > Me.HScrl1.Maximum - (Me.HScrl1.LargeChange - 1) Then
                        Me.HScrl1.Value = Me.HScrl1.Maximum - (Me.HScrl1.LargeChange - 1)
                    End If
                Catch ex As Exception

                End Try
            End If

        End Set
    End Property

    ''' <summary>
    ''' Vertical twin of XScroll: the same zoom scaling and clamping, applied to VScrl1.
    ''' </summary>
    Public Property YScroll() As Long
        Get
            If ViewAdapter.Abs_Zoom > 1 Then
                YScroll = CLng(Me.VScrl1.Value / ViewAdapter.Abs_Zoom)
            Else
                YScroll = Me.VScrl1.Value
            End If
        End Get
        Set(ByVal value As Long)
            Dim lValue As Long
            ' Scales by the zoom and clamps to Minimum through Maximum minus (LargeChange - 1);
            ' exceptions are discarded.
            If ViewAdapter.Abs_Zoom > 1 Then
                Try
                    lValue = value * ViewAdapter.Abs_Zoom
                    If lValue >= Me.VScrl1.Minimum And lValue <= Me.VScrl1.Maximum - (Me.VScrl1.LargeChange - 1) Then
                        Me.VScrl1.Value = lValue
                    ElseIf lValue < Me.VScrl1.Minimum Then
                        Me.VScrl1.Value = Me.VScrl1.Minimum
                    ElseIf lValue > Me.VScrl1.Maximum - (Me.VScrl1.LargeChange - 1) Then
                        Me.VScrl1.Value = Me.VScrl1.Maximum - (Me.VScrl1.LargeChange - 1)
                    End If
                Catch ex As Exception

                End Try
            Else
                ' Unzoomed path: the value is clamped without scaling.
                Try
                    If value >= Me.VScrl1.Minimum And value <= Me.VScrl1.Maximum - (Me.VScrl1.LargeChange - 1) Then
                        Me.VScrl1.Value = value
                    ElseIf value < Me.VScrl1.Minimum Then
                        Me.VScrl1.Value = Me.VScrl1.Minimum
                    ElseIf value > Me.VScrl1.Maximum - (Me.VScrl1.LargeChange - 1) Then
                        Me.VScrl1.Value = Me.VScrl1.Maximum - (Me.VScrl1.LargeChange - 1)
                    End If
                Catch ex As Exception

                End Try
            End If
        End Set
    End Property
    ''' <summary>
    ''' Sets one object's center to an absolute real position.
    ''' </summary>
    Public Sub MoveObjectCenterTo(ByRef l_Vobj As Cls2010VectorialObject, NewObjRealX As Double, NewObjRealY As Double, Optional RefreshView As Boolean = True)
        ' The old screen rectangle must be read before the center changes, otherwise the area the
        ' object left would not be repainted.
        Dim l_OldRect_ScreenPos As System.Drawing.Rectangle
        l_OldRect_ScreenPos = l_Vobj.Get_bmScreenRect

        l_Vobj.xCenter = NewObjRealX
        l_Vobj.yCenter = NewObjRealY


        If RefreshView Then
            Dim l_NewRect_ScreenPos As System.Drawing.Rectangle
            l_NewRect_ScreenPos = l_Vobj.Get_bmScreenRect

            ' The repaint area is the old and new rectangles combined, with
            ' AdditionalFrameBorderToRefresh, and limited to the view rectangle.
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(GetTotalRect(l_OldRect_ScreenPos, l_NewRect_ScreenPos, AdditionalFrameBorderToRefresh)), False, 0)
        End If
    End Sub

    ''' <summary>
    ''' Puts every selected object's center at the same point. Each selected group's center is also
    ''' moved to that point, and its members are shifted by the same amount, so the group keeps its
    ''' shape.
    ''' </summary>
    Public Sub MoveObjectCenterTo(NewObjRealX As Double, NewObjRealY As Double)
        Dim l_ActiveObject As Cls2010VectorialObject, l_ObjIdx As Integer = 0, l_StrToChekCurrentGroups As String = ""

        If ObjectSelected Then
            ' Per-object moves pass RefreshView False; the whole view is refreshed once after the
            ' loop instead.
            While GetNextSelectedObject(l_ObjIdx, l_ActiveObject)
                If l_ActiveObject.RelatedGroupClassID <> 0 Then
                    Dim l_ActiveGrp As ClsGroupVObj = Me.PPPImgActiveFrame.GetGroupRef(l_ActiveObject.RelatedGroupClassID)
                    If l_ActiveGrp.Selected Then
                        ' Group IDs are stored as "id~". Searching with a leading "~" matches
                        ' whole IDs only, so ID 5 is not found inside "15~", and each group is
                        ' listed once however many of its members are selected.
                        Dim l_MelmeRix1 As String = l_ActiveObject.RelatedGroupClassID & "~"
                        If InStr("~" & l_StrToChekCurrentGroups, "~" & l_MelmeRix1) = 0 Then
                            l_StrToChekCurrentGroups = l_StrToChekCurrentGroups & l_MelmeRix1
                        End If
                    Else
                        MoveObjectCenterTo(l_ActiveObject, NewObjRealX, NewObjRealY, False)
                    End If
                Else
                    MoveObjectCenterTo(l_ActiveObject, NewObjRealX, NewObjRealY, False)
                End If
            End While

            ' The whole view is refreshed here only when no group was collected; otherwise the
            ' refresh waits until the groups have moved.
            If l_StrToChekCurrentGroups = "" Then
                RefresfALLViewRect(False, True, False, 1)
            End If
        Else
            ' With nothing selected, only the active object moves, and it repaints its own area.
            MoveObjectCenterTo(PPPImgActiveFrame_ActiveObject, NewObjRealX, NewObjRealY)
        End If
        If l_StrToChekCurrentGroups <> "" Then
            ' Because every ID ends in "~", Split of "7~12~" gives "7", "12" and a final empty
            ' string; the loop stops at UBound - 1 to skip that empty entry.
            Dim l_GrpStrArr() As String = Split(l_StrToChekCurrentGroups, "~")
            Dim l_GrpIdx As Long
            For l_GrpIdx = 0 To UBound(l_GrpStrArr) - 1
                Dim l_ActiveGrp As ClsGroupVObj = Me.PPPImgActiveFrame.GetGroupRef(l_GrpStrArr(l_GrpIdx))
                ' The shift is measured from the group's old center. Moving a group from (100,100)
                ' to (150,80) gives a shift of (50,-20), which takes a member at (90,110) to
                ' (140,90).
                Dim ObjRealXDiff As Double = NewObjRealX - l_ActiveGrp.xCenter
                Dim ObjRealYDiff As Double = NewObjRealY - l_ActiveGrp.yCenter
                l_ActiveGrp.xCenter = NewObjRealX
                l_ActiveGrp.yCenter = NewObjRealY
                Dim lGrpIdx As Long
                For lGrpIdx = 1 To l_ActiveGrp.GroupObjectsCount
                    l_ActiveObject = l_ActiveGrp.GetGroupedObjectByIdx(lGrpIdx)
                    MoveObjectCenterTo(l_ActiveObject, l_ActiveObject.xCenter + ObjRealXDiff, l_ActiveObject.yCenter + ObjRealYDiff, False)
                Next

            Next
            RefresfALLViewRect(False, True, False, 1)
        End If
        PicImgV.Refresh()
    End Sub

    ''' <summary>
    ''' Shifts one object's center by a real-coordinate delta.
    ''' </summary>
    Public Sub MoveObjectCenterByXY(ByRef l_Vobj As Cls2010VectorialObject, ByVal ObjRealXDiff As Double, ByVal ObjRealYDiff As Double, Optional RefreshView As Boolean = True)
        Dim l_OldRect_ScreenPos As System.Drawing.Rectangle
        l_OldRect_ScreenPos = l_Vobj.Get_bmScreenRect
        '======================================================================
        l_Vobj.x1 = Int(l_Vobj.x1)
        ' x1 and y1 are truncated with Int before the shift; Int rounds toward negative infinity,
        ' so -2.5 becomes -3.
        l_Vobj.y1 = Int(l_Vobj.y1)
        l_Vobj.xCenter = l_Vobj.xCenter + ObjRealXDiff
        l_Vobj.yCenter = l_Vobj.yCenter + ObjRealYDiff
        ' After the move the object's curve active point is reset.
        l_Vobj.ResetCurveActivePoint()
        If RefreshView Then
            Dim l_NewRect_ScreenPos As System.Drawing.Rectangle
            l_NewRect_ScreenPos = l_Vobj.Get_bmScreenRect

            ' Repaints the union of the old and new rectangles, limited to the view.
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(GetTotalRect(l_OldRect_ScreenPos, l_NewRect_ScreenPos, AdditionalFrameBorderToRefresh)), True, 0)
        End If
    End Sub
    ''' <summary>
    ''' Wraps the delta in a relative-change location command and passes it to the command overload,
    ''' so the move can also be stored in the history.
    ''' </summary>
    Public Sub MoveObjectCenterByXY(ObjRealXDiff As Double, ObjRealYDiff As Double, Optional AddSelectActionToHistory As Boolean = False, Optional RefreshView As Boolean = True)
        Dim p_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        p_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectChangeMode.RelativeChange, New Drawing.PointF(ObjRealXDiff, ObjRealYDiff), ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectLocation)
        Me.MoveObjectCenterByXY(p_ActionCommand, AddSelectActionToHistory)
        p_ActionCommand = Nothing
    End Sub
    ''' <summary>
    ''' Moves the selection by the command's delta. When history is requested, a "before" entry for
    ''' the selected objects is added first and the command is added at the end as the "after"
    ''' entry.
    ''' </summary>
    Public Sub MoveObjectCenterByXY(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional AddSelectActionToHistory As Boolean = False, Optional RefreshView As Boolean = True)
        If AddSelectActionToHistory Then
            Me.AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, "Move Objects", Nothing, False)
        End If
        Dim ObjRealXDiff As Double = l_ActionCommand.NewLocationOrDelta.X
        Dim ObjRealYDiff As Double = l_ActionCommand.NewLocationOrDelta.Y
        Dim l_ActiveObject As Cls2010VectorialObject, l_ObjIdx As Integer = 0, l_StrToChekCurrentGroups As String = ""

        ' Objects whose group is selected are collected by group ID as in MoveObjectCenterTo; all
        ' other selected objects move on their own without repainting.
        If ObjectSelected Then
            While GetNextSelectedObject(l_ObjIdx, l_ActiveObject)
                If l_ActiveObject.RelatedGroupClassID <> 0 Then
                    Dim l_ActiveGrp As ClsGroupVObj = Me.PPPImgActiveFrame.GetGroupRef(l_ActiveObject.RelatedGroupClassID)
                    If l_ActiveGrp.Selected Then
                        Dim l_MelmeRix1 As String = l_ActiveObject.RelatedGroupClassID & "~"
                        If InStr("~" & l_StrToChekCurrentGroups, "~" & l_MelmeRix1) = 0 Then
                            l_StrToChekCurrentGroups = l_StrToChekCurrentGroups & l_MelmeRix1
                        End If
                    Else
                        MoveObjectCenterByXY(l_ActiveObject, ObjRealXDiff, ObjRealYDiff, False)
                    End If
                Else
                    MoveObjectCenterByXY(l_ActiveObject, ObjRealXDiff, ObjRealYDiff, False)
                End If
            End While

            ' A single full refresh is made only when no groups wait and repainting is wanted.
            If l_StrToChekCurrentGroups = "" And RefreshView Then
                RefresfALLViewRect(True, True, True, 1)
            End If
        Else
            ' With nothing selected, only the active object moves, repainting if RefreshView
            ' allows.
            MoveObjectCenterByXY(PPPImgActiveFrame_ActiveObject, ObjRealXDiff, ObjRealYDiff, RefreshView)
        End If
        If l_StrToChekCurrentGroups <> "" Then
            Dim l_GrpStrArr() As String = Split(l_StrToChekCurrentGroups, "~")
            Dim l_GrpIdx As Long
            ' Each collected group's center and every one of its members shift by the same delta,
            ' which keeps the group rigid.
            For l_GrpIdx = 0 To UBound(l_GrpStrArr) - 1
                Dim l_ActiveGrp As ClsGroupVObj = Me.PPPImgActiveFrame.GetGroupRef(l_GrpStrArr(l_GrpIdx))
                l_ActiveGrp.xCenter = l_ActiveGrp.xCenter + ObjRealXDiff
                l_ActiveGrp.yCenter = l_ActiveGrp.yCenter + ObjRealYDiff
                Dim lGrpIdx As Long
                For lGrpIdx = 1 To l_ActiveGrp.GroupObjectsCount
                    l_ActiveObject = l_ActiveGrp.GetGroupedObjectByIdx(lGrpIdx)
                    MoveObjectCenterByXY(l_ActiveObject, ObjRealXDiff, ObjRealYDiff, False)
                Next

            Next
            If RefreshView Then
                RefresfALLViewRect(True, True, True, 1)
            End If
        End If
        If RefreshView Then
            PicImgV.Refresh()
        End If
        ' This entry is added after the move, so the history holds both the state before the move
        ' and the command that made it.
        If AddSelectActionToHistory Then Me.AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Move Objects", l_ActionCommand, False)
    End Sub

    ''' <summary>
    ''' Moves each end of a line by its own delta, so one end can move while the other stays put.
    ''' </summary>
    Public Sub ChangeLine_X1Y1_X2Y2_By(ByRef l_Vobj As Cls2010VectorialObject, ByVal dX1 As Double, ByVal dY1 As Double, ByVal dX2 As Double, ByVal dY2 As Double, Optional RefreshView As Boolean = True, Optional AddSelectActionToHistory As Boolean = False)
        ' No action command carries line ends, so the line's full data is recorded before and after.
        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_B, "Resize Objects", Nothing, False)
        ' The old screen rectangle is taken before the end points change, so the vacated area gets
        ' repainted.
        Dim l_OldRect_ScreenPos As System.Drawing.Rectangle
        l_OldRect_ScreenPos = l_Vobj.Get_bmScreenRect
        '======================================================================
        l_Vobj.Xl1 = l_Vobj.Xl1 + dX1
        l_Vobj.Yl1 = l_Vobj.Yl1 + dY1
        l_Vobj.Xl2 = l_Vobj.Xl2 + dX2
        l_Vobj.Yl2 = l_Vobj.Yl2 + dY2
        ' The object is re-rendered into its inner buffers with the new end points before its new
        ' screen rectangle is taken.
        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.Normal, True, Nothing, False, False, False)

        If RefreshView Then
            Dim l_NewRect_ScreenPos As System.Drawing.Rectangle
            l_NewRect_ScreenPos = l_Vobj.Get_bmScreenRect

            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(GetTotalRect(l_OldRect_ScreenPos, l_NewRect_ScreenPos, AdditionalFrameBorderToRefresh)), False, 0)
        End If
        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjects_FULLDATA_RenderNEEDProperties_Changed_A, "Resize Objects", Nothing, False)

    End Sub
    ''' <summary>
    ''' Draws a see-through preview of the line with moved end points, then restores the end points,
    ''' so the object itself does not change during a drag.
    ''' </summary>
    Public Sub ChangeLine_X1Y1_X2Y2_By_PreviewForMouseMoveEvent(ByRef l_Vobj As Cls2010VectorialObject, ByVal dX1 As Double, ByVal dY1 As Double, ByVal dX2 As Double, ByVal dY2 As Double)
        Dim l_ViewAdapter_Object As New ClsViewAdapter
        Me.ViewAdapter.ClonViewAdapterTo(l_ViewAdapter_Object)
        ' The displayed image is disposed and replaced by a clone of the clean buffer, so previews
        ' from earlier mouse moves do not build up.
        If Me.PicImgV.Image IsNot Nothing Then Me.PicImgV.Image.Dispose()
        Me.PicImgV.Image = Nothing
        Me.PicImgV.Image = Me.PicImgV_Image_Buffer.Clone
        ' The end points are saved so they can be restored after the preview.
        Dim x1Bak As Double = l_Vobj.Xl1
        Dim y1Bak As Double = l_Vobj.Yl1
        Dim x2Bak As Double = l_Vobj.Xl2
        Dim y2Bak As Double = l_Vobj.Yl2
        l_Vobj.Xl1 = l_Vobj.Xl1 + dX1
        l_Vobj.Yl1 = l_Vobj.Yl1 + dY1
        l_Vobj.Xl2 = l_Vobj.Xl2 + dX2
        l_Vobj.Yl2 = l_Vobj.Yl2 + dY2
        ' The adapter takes the moved object's real center and size and gives back view
        ' coordinates for drawing.
        l_ViewAdapter_Object.RealX = l_Vobj.xCenter
        l_ViewAdapter_Object.RealY = l_Vobj.yCenter
        l_ViewAdapter_Object.RealWidth = l_Vobj.Width
        l_ViewAdapter_Object.RealHeight = l_Vobj.Height
        ' Subtracting the control's ViewX and ViewY turns view coordinates into positions inside
        ' the displayed image.
        l_ViewAdapter_Object.ViewX -= Me.ViewAdapter.ViewX
        l_ViewAdapter_Object.ViewY -= Me.ViewAdapter.ViewY
        l_Vobj.RenderObjectPreivewSemiTransToHDC(Me.PicImgV.Image, l_ViewAdapter_Object.ViewX, l_ViewAdapter_Object.ViewY, l_ViewAdapter_Object.Zoom, 200, Nothing, Nothing, False)
        ' The status text is refreshed while the temporary end points are still set, so it shows
        ' the previewed line.
        Me.RefreshActiveObjectText(l_Vobj, "Selected Object(s)", False, Nothing, Nothing, Nothing)
        l_Vobj.Xl1 = x1Bak
        l_Vobj.Yl1 = y1Bak
        l_Vobj.Xl2 = x2Bak
        l_Vobj.Yl2 = y2Bak
        Me.PicImgV.Refresh()

    End Sub
    ''' <summary>
    ''' Sets one object's absolute angle; when the angle is already equal, nothing is rendered or
    ''' repainted.
    ''' </summary>
    Public Sub RotateObjectToAngle(ByRef l_Vobj As Cls2010VectorialObject, NewObjAngale As Double, Optional RefreshView As Boolean = True, Optional AutoRenderObjectToInnerBuffers As Boolean = True)
        If l_Vobj.Angle = NewObjAngale Then Exit Sub
        Dim l_OldRect_ScreenPos As System.Drawing.Rectangle
        l_OldRect_ScreenPos = l_Vobj.Get_bmScreenRect
        '======================================================================
        l_Vobj.Angle = NewObjAngale
        ' Rendering can be turned off so a caller can set the angle first and render later.
        If AutoRenderObjectToInnerBuffers Then l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.Normal, True, Nothing, False, False, False)


        If RefreshView Then
            Dim l_NewRect_ScreenPos As System.Drawing.Rectangle
            l_NewRect_ScreenPos = l_Vobj.Get_bmScreenRect

            ' Repaints the union of the old and new rectangles, since rotation can change the box
            ' in any direction.
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(GetTotalRect(l_OldRect_ScreenPos, l_NewRect_ScreenPos, AdditionalFrameBorderToRefresh)), False, 0)

        End If
    End Sub
    ''' <summary>
    ''' Gives every selected object the same absolute angle. Selected groups are rotated as a whole,
    ''' so their members turn about the group center.
    ''' </summary>
    Public Sub RotateObjectToAngle(NewObjAngale As Double)
        Dim l_ActiveObject As Cls2010VectorialObject, l_ObjIdx As Integer = 0, l_StrToChekCurrentGroups As String = ""

        If ObjectSelected Then
            While GetNextSelectedObject(l_ObjIdx, l_ActiveObject)
                If l_ActiveObject.RelatedGroupClassID <> 0 Then
                    Dim l_ActiveGrp As ClsGroupVObj = Me.PPPImgActiveFrame.GetGroupRef(l_ActiveObject.RelatedGroupClassID)
                    If l_ActiveGrp.Selected Then
                        Dim l_MelmeRix1 As String = l_ActiveObject.RelatedGroupClassID & "~"
                        If InStr("~" & l_StrToChekCurrentGroups, "~" & l_MelmeRix1) = 0 Then
                            l_StrToChekCurrentGroups = l_StrToChekCurrentGroups & l_MelmeRix1
                        End If
                    Else
                        ' Single objects rotate without repainting; one full refresh follows the
                        ' loop.
                        RotateObjectToAngle(l_ActiveObject, NewObjAngale, False)
                    End If
                Else
                    RotateObjectToAngle(l_ActiveObject, NewObjAngale, False)
                End If
            End While

            If l_StrToChekCurrentGroups = "" Then
                RefresfALLViewRect(False, True, False, 1)
            End If
        Else
            ' With nothing selected, only the active object rotates and repaints.
            Me.RotateObjectToAngle(PPPImgActiveFrame_ActiveObject, NewObjAngale, True)
        End If
        If l_StrToChekCurrentGroups <> "" Then
            ' Same "~" ID list as in the move methods; the empty entry after the last "~" is
            ' skipped.
            Dim l_GrpStrArr() As String = Split(l_StrToChekCurrentGroups, "~")
            Dim l_GrpIdx As Long
            For l_GrpIdx = 0 To UBound(l_GrpStrArr) - 1
                Dim l_ActiveGrp As ClsGroupVObj = Me.PPPImgActiveFrame.GetGroupRef(l_GrpStrArr(l_GrpIdx))
                ' The change in the group's angle is taken before the new angle is stored. For
                ' example, going from 10 to 40 degrees turns each member's center 30 degrees about
                ' the group center.
                Dim l_AngleDiff As Double = NewObjAngale - l_ActiveGrp.Angle
                l_ActiveGrp.Angle = NewObjAngale
                Dim LocalCenterX As Double
                Dim LocalCenterY As Double
                LocalCenterX = l_ActiveGrp.xCenter
                LocalCenterY = l_ActiveGrp.yCenter
                Dim lGrpIdx As Long

                For lGrpIdx = 1 To l_ActiveGrp.GroupObjectsCount
                    l_ActiveObject = l_ActiveGrp.GetGroupedObjectByIdx(lGrpIdx)
                    Dim LObj_xCenter As Double, LObj_yCenter As Double, LOut_X As Double, LOut_Y As Double
                    ' The member's center is read here and then passed to RotateSinglePointDBL as
                    ' the point to rotate.
                    LObj_xCenter = l_ActiveObject.xCenter
                    LObj_yCenter = l_ActiveObject.yCenter
                    ' Each member takes the group's angle, and its center is rotated about the
                    ' group center by the change in the group's angle.
                    RotateObjectToAngle(l_ActiveObject, NewObjAngale, False)
                    RotateSinglePointDBL(LocalCenterX, LocalCenterY, LObj_xCenter, LObj_yCenter, l_AngleDiff, LOut_X, LOut_Y, 0, False)
                    l_ActiveObject.xCenter = LOut_X
                    l_ActiveObject.yCenter = LOut_Y
                Next
            Next
            ' After all groups are turned, the whole view is refreshed once.
            RefresfALLViewRect(False, True, False, 1)
        End If
        PicImgV.Refresh()
    End Sub
    ''' <summary>
    ''' Rotates the selection by a relative angle, through an action command that can be stored in
    ''' the history.
    ''' </summary>
    Public Sub RotateByAngle(ByVal ObjAngaleDiff As Double, ByVal ExecAction As ExecuteActionMode, Optional AddSelectActionToHistory As Boolean = True)
        If ExecAction = ExecuteActionMode.ExecuteDefault Then
            ' ExecuteDefault is replaced by the control's default execution mode.
            ExecAction = GetDefFunExecMode()
        End If
        ' The angle change is snapped down to a multiple of 0.5 degrees: 7.3 becomes 7.0, and -7.3
        ' becomes -7.5, because Int rounds toward negative infinity.
        ObjAngaleDiff = Int(ObjAngaleDiff / 0.5) * 0.5

        Dim p_ActionCommand As New ClsActionCommand
        ' The snapped angle goes into a "Rotate" command, which is passed to the RotateByAngle
        ' overload that takes an action command.
        p_ActionCommand.SetActionCommand("Rotate", "Rotate", GeneralActionTypes.Rotate, ExecAction, ObjAngaleDiff)
        Me.RotateByAngle(p_ActionCommand, AddSelectActionToHistory)
        p_ActionCommand = Nothing
    End Sub
End Class
