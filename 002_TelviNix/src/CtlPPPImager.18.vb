' Hit-tests, deletes, reorders and reports on the vectorial objects of the active frame for the
' image-editing user control. Hit tests map a real coordinate into an object's screen rectangle
' and then read its mask bitmap, so a point only counts where the mask is bright enough, depending
' on the object's mask lock mode. Deletion and reordering wrap their request in a
' ClsActionCommand, record history before and after the change, repaint either the whole view or
' only the union of the touched rectangles, and then raise events. The text refreshers rebuild the
' title, size, mouse position and active-object strings and publish each one through its own
' event.
Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.FileIO
Imports Telerik.WinControls.UI.Docking
Imports Microsoft.Win32
Imports System.Runtime.Serialization.Formatters.Binary
Imports ShellBrowser
Imports System.Drawing.Drawing2D
Imports System.Math
Imports IEvolution2


Partial Public Class CtlPPPImager : Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Returns the highest frame index, from PPPImgActiveFrame.GetObjectIndex, among selected
    ''' objects whose mask is hit at the real point, or 0 when nothing is hit. The loop runs over
    ''' the whole selection and keeps the maximum rather than stopping at the first hit. For
    ''' example, if hits land on objects at frame indexes 3 and 7, the result is 7.
    ''' </summary>
    Private Function Get_TOPMOST_SelectedObjectIndex_ViaRealCoards_WithMackLockMode(ByVal l_RealX As Long, ByVal l_RealY As Long) As Long
        Get_TOPMOST_SelectedObjectIndex_ViaRealCoards_WithMackLockMode = 0
        If PPPSelectedObjectsClc Is Nothing Then GoTo L0
        If PPPSelectedObjectsClc.Count = 0 Then GoTo L0
        Dim i As Long
        Dim l_ImgV_OBJ As Cls2010VectorialObject
        Dim l_LocX As Long
        Dim l_LocY As Long
        Dim l_Color As System.Drawing.Color
        ' Walks the 1-based selection collection from last to first. Objects that are Nothing, out
        ' of bounds or unreadable jump to nexti.
        For i = PPPSelectedObjectsClc.Count To 1 Step -1
            l_ImgV_OBJ = PPPSelectedObjectsClc(i)
            If l_ImgV_OBJ Is Nothing Then GoTo nexti
            If MdlMain.IsPointInSquare(l_ImgV_OBJ.bmScreenLeft, l_ImgV_OBJ.bmScreenTop, l_ImgV_OBJ.bmScreenWidth, l_ImgV_OBJ.bmScreenHeight, l_RealX, l_RealY) = False Then GoTo nexti

            ' Converts the real point into local bitmap coordinates of the object. For example, a
            ' point at 150,90 on an object at 100,80 becomes pixel 50,10.
            l_LocX = l_RealX - l_ImgV_OBJ.bmScreenLeft
            l_LocY = l_RealY - l_ImgV_OBJ.bmScreenTop

            ' Guards GetPixel against out-of-range indexes. The bound uses >= because the valid
            ' pixels run from 0 to width-1.
            If l_LocX < 0 Or l_LocY < 0 Then GoTo nexti
            If l_LocX >= l_ImgV_OBJ.bmScreenWidth Or l_LocY >= l_ImgV_OBJ.bmScreenHeight Then GoTo nexti

            Dim lx_MskBfr_Pointer As System.Drawing.Bitmap
            l_ImgV_OBJ.Get_MskBfr_Pointer(lx_MskBfr_Pointer)
            If lx_MskBfr_Pointer Is Nothing Then GoTo nexti
            Try
                l_Color = lx_MskBfr_Pointer.GetPixel(l_LocX, l_LocY)
                ' A blue channel at or below 32 counts as outside the visible mask. Such a pixel
                ' is ignored unless the object's MaskLockMode is MaskIs_Unlocked, in which case
                ' the whole rectangle is hit-able.
                If l_Color.B <= 32 And l_ImgV_OBJ.MaskLockMode <> MaskLockOptions.MaskIs_Unlocked Then GoTo nexti

                Dim tmpInt As Integer
                tmpInt = PPPImgActiveFrame.GetObjectIndex(l_ImgV_OBJ)
                If tmpInt > Get_TOPMOST_SelectedObjectIndex_ViaRealCoards_WithMackLockMode Then Get_TOPMOST_SelectedObjectIndex_ViaRealCoards_WithMackLockMode = tmpInt
            Catch ex As Exception : GoTo nexti : End Try
nexti:
        Next i
L0:
    End Function
    ''' <summary>
    ''' Tests only the active object, with the same rectangle-then-mask steps as the selection hit
    ''' test. When PointMustBeOnMaskVisibleValue is False, any point inside the object's screen
    ''' rectangle returns True, even over a dark mask pixel.
    ''' </summary>
    Private Function GetIfPointIsOverActiveObject_ViaRealCoards(ByVal l_RealX As Long, ByVal l_RealY As Long, Optional ByVal PointMustBeOnMaskVisibleValue As Boolean = True) As Boolean
        GetIfPointIsOverActiveObject_ViaRealCoards = False
        Dim l_ImgV_OBJ As Cls2010VectorialObject
        l_ImgV_OBJ = ActiveVObjRef
        If l_ImgV_OBJ Is Nothing Then GoTo L0
        If MdlMain.IsPointInSquare(l_ImgV_OBJ.bmScreenLeft, l_ImgV_OBJ.bmScreenTop, l_ImgV_OBJ.bmScreenWidth, l_ImgV_OBJ.bmScreenHeight, l_RealX, l_RealY) = False Then GoTo L0

        Dim l_LocX As Long
        Dim l_LocY As Long

        l_LocX = l_RealX - l_ImgV_OBJ.bmScreenLeft
        l_LocY = l_RealY - l_ImgV_OBJ.bmScreenTop

        If l_LocX < 0 Or l_LocY < 0 Then GoTo L0
        If l_LocX >= l_ImgV_OBJ.bmScreenWidth Or l_LocY >= l_ImgV_OBJ.bmScreenHeight Then GoTo L0

        Dim l_Color As System.Drawing.Color
        Dim lx_MskBfr_Pointer As System.Drawing.Bitmap
        l_ImgV_OBJ.Get_MskBfr_Pointer(lx_MskBfr_Pointer)
        If lx_MskBfr_Pointer Is Nothing Then GoTo L0
        ' If GetPixel throws, the result stays False.
        Try : l_Color = lx_MskBfr_Pointer.GetPixel(l_LocX, l_LocY)
        Catch ex As Exception : GoTo L0 : End Try
        If l_Color.B <= 32 And PointMustBeOnMaskVisibleValue Then GoTo L0
        GetIfPointIsOverActiveObject_ViaRealCoards = True
L0:
    End Function

    ''' <summary>
    ''' Returns True as soon as GetSelectedObjectIndex_ViaRealCoards reports an index above 0.
    ''' Otherwise it falls back to the active-object test with the same mask requirement.
    ''' </summary>
    Private Function GetIfPointIsOverAvtiveOrSelectedObject(ByVal l_RealX As Long, ByVal l_RealY As Long, Optional ByVal PointMustBeOnMaskVisibleValue As Boolean = True) As Boolean
        GetIfPointIsOverAvtiveOrSelectedObject = False
        If CInt(GetSelectedObjectIndex_ViaRealCoards(l_RealX, l_RealY, PointMustBeOnMaskVisibleValue)) > 0 Then
            GetIfPointIsOverAvtiveOrSelectedObject = True
            Exit Function
        End If
        GetIfPointIsOverAvtiveOrSelectedObject = GetIfPointIsOverActiveObject_ViaRealCoards(l_RealX, l_RealY, PointMustBeOnMaskVisibleValue)
    End Function


    ''' <summary>
    ''' Variant that lets each object's mask lock mode decide whether the mask matters. Selected
    ''' objects go through the topmost search. For the active object, the mask is required only when
    ''' its MaskLockMode is MaskIs_Locked; otherwise its full rectangle counts.
    ''' </summary>
    Private Function GetIfPointIsOverAvtiveOrSelectedObject_WithMackLockMode(ByVal l_RealX As Long, ByVal l_RealY As Long) As Boolean
        GetIfPointIsOverAvtiveOrSelectedObject_WithMackLockMode = False
        If CInt(Get_TOPMOST_SelectedObjectIndex_ViaRealCoards_WithMackLockMode(l_RealX, l_RealY)) > 0 Then
            GetIfPointIsOverAvtiveOrSelectedObject_WithMackLockMode = True
            Exit Function
        End If
        GetIfPointIsOverAvtiveOrSelectedObject_WithMackLockMode = GetIfPointIsOverActiveObject_ViaRealCoards(l_RealX, l_RealY,
                                                                                                             IIf(ActiveVObjRef IsNot Nothing AndAlso ActiveVObjRef.MaskLockMode = MaskLockOptions.MaskIs_Locked,
                                                                                                             True, False))

    End Function

    ''' <summary>
    ''' Read-only alias of PPPImgActiveFrame_ActiveObject, so callers can read the active object
    ''' without being able to replace it.
    ''' </summary>
    Public ReadOnly Property ActiveVObjRef() As Cls2010VectorialObject
        Get
            ActiveVObjRef = PPPImgActiveFrame_ActiveObject
        End Get
    End Property

    '################################################################################
    '################################################################################
    '################################################################################
    '#######                                                                #######
    '#######                Delete Object/s Functions (Care)                #######
    '#######                                                                #######
    '################################################################################
    '################################################################################
    '################################################################################

    Public Sub DeleteActiveAndSelectedObjects(Optional ByVal AddSelectActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        ' Wraps the delete request in an action command with type DeleteSelectedOrActiveObjects
        ' and an extra parameter of 0. _ViaAction stores it as the after-change history entry.
        Dim LActionCommand As New ClsActionCommand
        LActionCommand.SetActionCommand("DeleteObjects", "Delete Selected Layers & Objects",
                                          GeneralActionTypes.DeleteSelectedOrActiveObjects,
                                          ExecuteActionMode.DefAutoExecute, 0)
        DeleteActiveAndSelectedObjects_ViaAction(LActionCommand, AddSelectActionToHistory, RefreshView)
        LActionCommand = Nothing
    End Sub


    ''' <summary>
    ''' Deletes every selected object if there is a selection, otherwise the active object. Raises
    ''' error -1003001 and deletes nothing when the frame has only one layer, or when the selection
    ''' would remove every layer. In both paths, history is recorded before the change with no
    ''' command and after it with l_ActionCommand, but only when AddSelectActionToHistory is set.
    ''' </summary>
    Public Sub DeleteActiveAndSelectedObjects_ViaAction(ByRef l_ActionCommand As ClsActionCommand,
                                          Optional ByVal AddSelectActionToHistory As Boolean = True,
                                         Optional RefreshView As Boolean = True)
        If PPPImgActiveFrame.GetLayersCount = 1 Then _
            Err.Raise(-1003001, , "You can not delete all the layers - Every picture must have at least one layer") : Exit Sub

        Dim FirstRefresh As Boolean = False
        Dim l_Rect As Rectangle
        Dim l_AscSelectedObjectIndex As Integer
        ' Saves the active index before anything is removed, so a nearby object can be reactivated
        ' afterwards.
        l_AscSelectedObjectIndex = GetActiveObjectIndex()

        If Not PPPSelectedObjectsClc Is Nothing Then
            If PPPImgActiveFrame.GetLayersCount = PPPSelectedObjectsClc.Count Then _
                Err.Raise(-1003001, , "You can not delete all the layers - Every picture must have at least one layer") : Exit Sub
            If PPPSelectedObjectsClc.Count > 0 Then
                If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_B, "Delete Objects", Nothing, False)
                Dim l_TMP_StrID As String
                Dim i As Integer
                Dim temObj As Cls2010VectorialObject
                ' Collects each selected object's ObjectKEY and inner collection key first.
                ' Objects are then removed by key, so the removals do not shift the indexes of a
                ' collection that is still being walked.
                l_TMP_StrID = ""
                For i = 1 To PPPSelectedObjectsClc.Count
                    temObj = PPPSelectedObjectsClc(i)
                    l_TMP_StrID = l_TMP_StrID & temObj.ObjectKEY & "<@>" & temObj.VobjInnerCollection_KeyID & vbCrLf
                    temObj = Nothing
                Next i

                Dim L_Arr As String()
                L_Arr = Split(l_TMP_StrID, vbCrLf)
                PPPImgActiveFrame_ActiveObject = Nothing

                ' Every entry ends with vbCrLf, so Split produces a trailing empty element.
                ' Stopping at UBound-1 skips it. For example, 3 selected objects give 4 elements,
                ' and entries 0 to 2 are processed.
                For i = 0 To UBound(L_Arr) - 1
                    Dim l_Parsed As String()
                    l_Parsed = Split(L_Arr(i), "<@>")
                    ' The reference is taken before the object leaves the frame collection,
                    ' because it is still needed for group removal, the refresh rectangle and
                    ' Dispose.
                    temObj = PPPImgActiveFrame.GetLayerRef(l_Parsed(1))
                    PPPSelectedObjectsClc.Remove(l_Parsed(0))
                    PPPImgActiveFrame.ReomoveObjectFromCollection(l_Parsed(1))
                    RemoveObjectFromGroup(temObj)
                    ' The first deleted object seeds the refresh rectangle. Each later one is
                    ' merged in with GetTotalRect, widened by AdditionalFrameBorderToRefresh.
                    If FirstRefresh = False Then
                        FirstRefresh = True
                        l_Rect = temObj.Get_bmScreenRect
                    Else
                        l_Rect = GetTotalRect(l_Rect, temObj.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                    End If
                    temObj.Dispose()
                    temObj = Nothing
                Next i

                ResetMouseActions()
                ' Activates the object just below the old active index, with a floor of 1. An old
                ' index of 5 gives 4, while 2 or 1 both give 1.
                SetActiveObjectByIndex(IIf(l_AscSelectedObjectIndex - 1 > 1, l_AscSelectedObjectIndex - 1, 1))

                If RefreshView Then
                    If l_CommonActionsFullViewRefreshMode = True Then
                        RefresfALLViewRect(False, True, False, 1)
                    Else
                        ' Partial refresh: the old displayed image is disposed, the picture box is
                        ' reset from a clone of PicImgV_Image_Buffer, and only the union
                        ' rectangle, clipped to the view, is repainted.
                        If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                        PicImgV.Image = Nothing
                        PicImgV.Image = PicImgV_Image_Buffer.Clone
                        RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_Rect), False, 0)
                    End If
                End If
                If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Delete Objects",
                                                                     l_ActionCommand, False)
                RaiseEvent SelectedObjectsDeleted()
                RaiseEvent TotalObjectsCountChanged(PPPImgActiveFrame.GetLayersCount) : RaiseEvent SelectedObjectsCountChanged(Me.SelectedObjectsCount)
                Exit Sub
            End If
        End If
        ' With no selection in selected-only mode, the active object is left untouched and no
        ' history or events are produced.
        If Switch_ControlObjectsActionMode = ObjectActionMode.PreformActionOnSelecedONLY Then Exit Sub

        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_B, "Delete Objects", Nothing, False)
        PPPImgActiveFrame.ReomoveObjectFromCollection(PPPImgActiveFrame_ActiveObject.VobjInnerCollection_KeyID)
        RemoveObjectFromGroup(PPPImgActiveFrame_ActiveObject)
        ' No selected object was processed on this path, so the refresh rectangle is just the
        ' active object's screen rectangle.
        If FirstRefresh = False Then
            FirstRefresh = True
            l_Rect = PPPImgActiveFrame_ActiveObject.Get_bmScreenRect
        Else
            l_Rect = GetTotalRect(l_Rect, PPPImgActiveFrame_ActiveObject.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
        End If

        PPPImgActiveFrame_ActiveObject.Dispose()
        PPPImgActiveFrame_ActiveObject = Nothing
        ResetMouseActions()
        ' Resets the active object to the first index once the old active object has been disposed
        ' and cleared.
        SetActiveObjectByIndex(1L, False, True)

        If RefreshView Then
            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
            Else
                If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_Rect), False, 0)
            End If
        End If

        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Delete Objects", l_ActionCommand, False)
        RaiseEvent SelectedObjectsDeleted()
        RaiseEvent TotalObjectsCountChanged(PPPImgActiveFrame.GetLayersCount) : RaiseEvent SelectedObjectsCountChanged(Me.SelectedObjectsCount)

    End Sub

    ''' <summary>
    ''' A RelatedGroupClassID of 0 means the object belongs to no group. Otherwise the object is
    ''' taken out of its group, and the group is deleted if that leaves it empty.
    ''' </summary>
    Private Sub RemoveObjectFromGroup(ByRef l_VObj As Cls2010VectorialObject)
        If l_VObj Is Nothing Then Exit Sub
        If l_VObj.RelatedGroupClassID = 0 Then Exit Sub

        Dim G As ClsGroupVObj
        G = PPPImgActiveFrame.GetGroupRef(l_VObj.RelatedGroupClassID)
        G.RemoveObjectFromGroup(l_VObj)
        DeleteEmptyGroup(G.GroupClassID)
        ResetMouseActions()
    End Sub

    ''' <summary>
    ''' Refreshes the group's member list first, so GroupObjectsCount reflects the current state. A
    ''' group with 0 members is removed from the frame by its inner key and disposed. Non-empty
    ''' groups are left as they are.
    ''' </summary>
    Public Sub DeleteEmptyGroup(ByVal l_GroupID As Long)
        Dim G As ClsGroupVObj
        G = PPPImgActiveFrame.GetGroupRef(l_GroupID) : G.RefreshGroupMembers()
        If G.GroupObjectsCount = 0 Then
            PPPImgActiveFrame.ReomoveGroupFromCollection(G.GroupInnerCollection_KeyID)
            G.Dispose()
            G = Nothing
            ResetMouseActions()
        End If

    End Sub

    ''' <summary>
    ''' Group indexes in the frame are 1-based. Each group rebuilds its own member list.
    ''' </summary>
    Public Sub RefreshAllAciveFrameGroupsMembers()
        If PPPImgActiveFrame.GetGroupssCount <= 0 Then Exit Sub
        Dim ci As Integer
        For ci = 1 To PPPImgActiveFrame.GetGroupssCount
            PPPImgActiveFrame.GetGroupRefByIndex(ci).RefreshGroupMembers()
        Next ci
    End Sub

    ''' <summary>
    ''' Tells listeners to refresh the layer properties, passing False for both flags.
    ''' </summary>
    Private Sub FireEvent_ObjectPropertiesChanged_ForSelectedObjects()
        RaiseEvent RefreshAllLayersProperties(False, False)
    End Sub

    ''' <summary>
    ''' Returns the union of the selected objects' screen rectangles, merged with no extra border.
    ''' With an empty selection it exits early and returns the default, all-zero Rectangle. For
    ''' example, rectangles (10,10,20,20) and (40,5,10,10) merged through GetTotalRect give the
    ''' single box that covers both.
    ''' </summary>
    Public Function GetSelectedObjectsBoundRect() As System.Drawing.Rectangle
        If PPPSelectedObjectsClc.Count <= 0 Then Exit Function
        Dim i As Integer
        Dim temRect As Rectangle
        Dim temObj As Cls2010VectorialObject
        temObj = PPPSelectedObjectsClc(1)
        temRect = temObj.Get_bmScreenRect()
        If PPPSelectedObjectsClc.Count > 1 Then
            For i = 2 To PPPSelectedObjectsClc.Count
                temObj = PPPSelectedObjectsClc(i)
                Dim bmScreenRect As Rectangle
                bmScreenRect = temObj.Get_bmScreenRect
                temRect = GetTotalRect(temRect, bmScreenRect, 0)
            Next i
            GetSelectedObjectsBoundRect = temRect
        Else
            GetSelectedObjectsBoundRect = temRect
        End If
    End Function

    ''' <summary>
    ''' Packs the requested direction into the command's extra parameter, which the command-based
    ''' overload reads back from ActionExtraDBLParm1.
    ''' </summary>
    Public Sub ChangeObjectPotision(ByVal l_ChangePostion As ChangeLayerPositionAction,
                                    Optional ByVal AddSelectActionToHistory As Boolean = True,
                                    Optional RefreshView As Boolean = True)
        Dim LActionCommand As New ClsActionCommand
        LActionCommand.SetActionCommand("ChangeObjectPotision", "Change Objects Potision",
                                          GeneralActionTypes.ObjectPotisionChange,
                                          ExecuteActionMode.DefAutoExecute, l_ChangePostion)
        ChangeObjectPotision(LActionCommand, AddSelectActionToHistory, RefreshView)
        LActionCommand = Nothing
    End Sub

    ''' <summary>
    ''' Moves the selected objects, or the active object when nothing is selected, in the layer
    ''' order. The objects are shifted by one shared offset, so the selection keeps its internal
    ''' spacing. Then the view is refreshed, the after-change history is recorded, and the layer
    ''' list is asked to rebuild.
    ''' </summary>
    Public Sub ChangeObjectPotision(ByRef l_ActionCommand As ClsActionCommand,
       Optional ByVal AddSelectActionToHistory As Boolean = True,
                                    Optional RefreshView As Boolean = True)
        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_LayersOrder_B, "Change Layer/Object Potision", False, False)
        Dim l_ImgV_OBJ As Cls2010VectorialObject
        Dim FirstChanged As Boolean = False
        Dim l_Rect As Rectangle
        Dim l_ChangePostPositionAction As ChangeLayerPositionAction
        l_ChangePostPositionAction = l_ActionCommand.ActionExtraDBLParm1

        If ObjectSelected Then

            Dim StartI As Integer
            Dim EndI As Integer
            Dim Step1 As Integer
            Dim i As Integer
            ' Downward moves walk layers from the bottom up and upward moves from the top down, so
            ' each object moves into space its selected neighbours have already left.
            If l_ChangePostPositionAction = ChangeLayerPositionAction.MoveBottom Or _
                        l_ChangePostPositionAction = ChangeLayerPositionAction.MoveDown Then
                StartI = 1
                EndI = PPPImgActiveFrame.GetLayersCount()
                Step1 = 1
            Else
                StartI = PPPImgActiveFrame.GetLayersCount()
                EndI = 1
                Step1 = -1

            End If


            ' MoveToTop shifts by the distance from the last selected index to the top, and
            ' MoveBottom by the distance from the first selected index to 1. With 10 layers and
            ' selection at 4 and 6, MoveToTop gives +4 (6→10, 4→8) and MoveBottom gives -3 (4→1,
            ' 6→3).
            Dim CalcDiff As Integer
            Select Case l_ChangePostPositionAction
                Case ChangeLayerPositionAction.MoveToTop
                    CalcDiff = PPPImgActiveFrame.GetLayersCount() - PPPImgActiveFrame.GetLastSelectedObjectIDX
                Case ChangeLayerPositionAction.MoveUp
                    CalcDiff = 1
                Case ChangeLayerPositionAction.MoveDown
                    CalcDiff = -1
                Case ChangeLayerPositionAction.MoveBottom
                    CalcDiff = -(PPPImgActiveFrame.GetFirstSelectedObjectIDX - 1)
            End Select


            For i = StartI To EndI Step Step1
                l_ImgV_OBJ = PPPImgActiveFrame.GetLayerRef(i)
                If l_ImgV_OBJ.Selected = True Then
                    ' If the frame refuses a move, the remaining selected objects are not moved,
                    ' but the refresh and history below still run.
                    If Not PPPImgActiveFrame.ChangeObjectPositionByRelativeDiff(l_ImgV_OBJ, CalcDiff) Then Exit For
                    If FirstChanged = False Then
                        FirstChanged = True
                        l_Rect = l_ImgV_OBJ.Get_bmScreenRect
                    Else
                        l_Rect = GetTotalRect(l_Rect, l_ImgV_OBJ.Get_bmScreenRect, AdditionalFrameBorderToRefresh)
                    End If
                End If
            Next i
        Else
            ' With no selection, the frame applies the direction itself to the active object, and
            ' only that object's rectangle is repainted.
            PPPImgActiveFrame.ChangeObjectPosition(PPPImgActiveFrame_ActiveObject, l_ChangePostPositionAction)
            l_Rect = PPPImgActiveFrame_ActiveObject.Get_bmScreenRect
        End If

        If l_CommonActionsFullViewRefreshMode = True Then
            RefresfALLViewRect(False, True, False, 1)
        Else
            If PicImgV.Image IsNot Nothing Then PicImgV.Image.Dispose()
            PicImgV.Image = Nothing
            PicImgV.Image = PicImgV_Image_Buffer.Clone
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_Rect), False, 0)
        End If

        If AddSelectActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Change Layer/Object Potision", l_ActionCommand, False)
        RaiseEvent FullyRefreshAllLayerList()

    End Sub


    ''' <summary>
    ''' Returns the text last built by RefreshImageTitleText. It stays stale until that refresh runs
    ''' again.
    ''' </summary>
    Public ReadOnly Property ImageTitleText() As String
        Get
            ImageTitleText = l_ImageTitleText
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds all four status strings in turn, and each refresher raises its own change event.
    ''' </summary>
    Public Sub RefreshAllTexts()
        RefreshImageTitleText()
        RefreshImageSizeRelateds()
        RefreshImageXYCoardsRelateds()
        RefreshActiveObjectText()
    End Sub

    Private Sub RefreshImageTitleText()
        If PPPImgActiveFrame Is Nothing Then GoTo L0
        If PPPImgActiveFrame.IsValidImage = False Then GoTo L0
        ' The title is the file name of PPPImgActiveFilePath plus the zoom percentage, with the
        ' active object's name appended when there is one.
        l_ImageTitleText = Microsoft.VisualBasic.FileIO.FileSystem.GetName(PPPImgActiveFilePath)
        If ViewAdapter.Abs_Zoom < -1 Then
            l_ImageTitleText = l_ImageTitleText & " Zoom: " & ViewAdapter.Zoom & "%"
        Else
            l_ImageTitleText = l_ImageTitleText & " Zoom: " & ViewAdapter.Zoom & "%"
        End If
        If Not ActiveVObjRef Is Nothing Then
            l_ImageTitleText = l_ImageTitleText & " - " & ActiveVObjRef.ObjectName
        End If
        GoTo L2
' Without a valid frame the title falls back to a fixed text, and TitleTextChanged is still
' raised.
L0:     l_ImageTitleText = "No Image Found"
L2:
        RaiseEvent TitleTextChanged(l_ImageTitleText)
    End Sub

    Private Sub RefreshImageSizeRelateds()
        Dim p_cUnits As ClsGeometricUnits
        ' p_cUnits is produced from l_cUnits by ClonClsGeometricUnitsTo, and its pixel values are
        ' then set to the image's real size, or 0 and 0 with no frame, before WiHeChanged is
        ' raised.
        l_cUnits.ClonClsGeometricUnitsTo(p_cUnits)
        If PPPImgActiveFrame Is Nothing Then
            p_cUnits.X_InPixels = 0
            p_cUnits.Y_InPixels = 0
        Else
            p_cUnits.X_InPixels = PPPImgActiveFrame.ImageRealWidth
            p_cUnits.Y_InPixels = PPPImgActiveFrame.ImageRealHeight
        End If
        RaiseEvent WiHeChanged(p_cUnits) : p_cUnits = Nothing
    End Sub
    ''' <summary>
    ''' Unlike the size refresher, this one writes the mouse position into l_cUnits itself, then
    ''' passes a clone of it to XYCoardsChanged.
    ''' </summary>
    Private Sub RefreshImageXYCoardsRelateds()
        If PPPImgActiveFrame Is Nothing Then
            l_cUnits.X_InPixels = 0
            l_cUnits.Y_InPixels = 0
        Else
            l_cUnits.X_InPixels = MouseRealX
            l_cUnits.Y_InPixels = MouseRealY
        End If
        Dim p_cUnits As ClsGeometricUnits
        l_cUnits.ClonClsGeometricUnitsTo(p_cUnits)
        RaiseEvent XYCoardsChanged(p_cUnits)
        p_cUnits = Nothing
    End Sub

    ''' <summary>
    ''' Builds the description of what the user is interacting with. An explicit l_OBJ and title
    ''' take priority; otherwise ActiveIntractedObject chooses between the active vectorial object,
    ''' the selected-area group or the crop rectangle. The chosen object is returned through
    ''' p_RetActiveOBJ. ActiveInterfactedObjectTextChanges is always raised, with an empty string
    ''' when nothing applies.
    ''' </summary>
    Private Sub RefreshActiveObjectText(Optional ByRef l_OBJ As Object = Nothing,
                                       Optional ByVal l_TitleText As String = "",
                                       Optional ObjectSizeAndLocationInViewValues As Boolean = False,
                                       Optional ByRef p_RetActiveOBJ As Object = Nothing,
                                       Optional ByRef p_OutXY As ClsGeometricUnits = Nothing, Optional ByRef p_OutSize As ClsGeometricUnits = Nothing)
        Dim lActiveOBJ As Object : Dim ObjectString As String = "" : Dim lTitleText As String = ""
        If l_OBJ Is Nothing Then
            Select Case ActiveIntractedObject
                Case InteractObjectType.VectorialObjects : GoTo L0
                Case InteractObjectType.SelectedArea : GoTo L1
                Case InteractObjectType.CropRect : GoTo L2
                Case Else : GoTo L0
            End Select
' The active object is reported only while at least one object is selected. The title is set even
' when no object qualifies.
L0:         If SelectedObjectsCount <> 0 Then lActiveOBJ = ActiveVObjRef
            lTitleText = "Selected Object(s)" : GoTo L3
L1:         If SelectedArea = True Then lActiveOBJ = PPPSelectedAreas_Group
            lTitleText = "Selected Area" : GoTo L3
' The crop rectangle counts only while the crop tool is active and a virtual crop rectangle
' exists.
L2:         If ActiveEditingTool = EditingToolType.ToolCrop And Not VirtualCropRealRect Is Nothing Then lActiveOBJ = VirtualCropRealRect
            lTitleText = "Crop Frame" : GoTo L3
        Else
            lActiveOBJ = l_OBJ
            lTitleText = l_TitleText : GoTo L3
        End If

L3:     If lActiveOBJ Is Nothing Then GoTo L4

        ' Dispatches on the runtime type to the matching text builder. An object that matches none
        ' of the three types leaves ObjectString empty.
        If TypeOf lActiveOBJ Is InteractedObjectProperties Then
            ObjectString = GetSizeAndLocationText(CType(lActiveOBJ, InteractedObjectProperties), lTitleText, ObjectSizeAndLocationInViewValues, p_OutXY, p_OutSize)
        End If

        If TypeOf lActiveOBJ Is Cls2010VectorialObject Then
            ObjectString = GetObjectSizeAndLocationText(lTitleText, lActiveOBJ, True, ObjectSizeAndLocationInViewValues, p_OutXY, p_OutSize)
        End If

        If TypeOf lActiveOBJ Is ClsGroupVObj Then
            ObjectString = GetGroupSizeAndLocationText(lTitleText, lActiveOBJ, ObjectSizeAndLocationInViewValues, p_OutXY, p_OutSize)
        End If

L4:     p_RetActiveOBJ = lActiveOBJ
        RaiseEvent ActiveInterfactedObjectTextChanges(ObjectString)

    End Sub

    ''' <summary>
    ''' Formats an object's position and size in the current units and returns them through p_OutXY
    ''' and p_OutSize. Xc and Yc are treated as the centre. When ObjectSizeAndLocationInViewValues
    ''' is set, the values are taken as view coordinates and converted to real ones through a cloned
    ''' ViewAdapter.
    ''' </summary>
    Private Function GetSizeAndLocationText(ByVal l_ObjInfo As InteractedObjectProperties, ByVal TitleText As String, _
                                            Optional ByVal ObjectSizeAndLocationInViewValues As Boolean = False, _
                                            Optional ByRef p_OutXY As ClsGeometricUnits = Nothing, _
                                            Optional ByRef p_OutSize As ClsGeometricUnits = Nothing) As String
        Dim lp_OutXY As New ClsGeometricUnits
        Dim lp_OutSize As New ClsGeometricUnits

        Dim il_X, il_Y, il_Wi, il_He As Double

        If ObjectSizeAndLocationInViewValues Then
            Dim lViewAdapter As ClsViewAdapter
            ' The conversion works on a clone, so loading the object's values into ViewX, ViewY,
            ' ViewWidth and ViewHeight does not disturb the live view adapter.
            ViewAdapter.ClonViewAdapterTo(lViewAdapter)
            lViewAdapter.ViewX = l_ObjInfo.Xc
            lViewAdapter.ViewY = l_ObjInfo.Yc
            lViewAdapter.ViewWidth = l_ObjInfo.Wi
            lViewAdapter.ViewHeight = l_ObjInfo.He
            il_X = lViewAdapter.RealX : il_Y = lViewAdapter.RealY
            il_Wi = lViewAdapter.RealWidth : il_He = lViewAdapter.RealHeight
        Else
            il_X = l_ObjInfo.Xc : il_Y = l_ObjInfo.Yc
            il_Wi = l_ObjInfo.Wi : il_He = l_ObjInfo.He
        End If


        Dim ObjectString As String
        ' Both outputs start from l_cUnits so they carry its unit settings, and the size output
        ' then receives the width and height in pixels.
        l_cUnits.ClonClsGeometricUnitsTo(lp_OutXY) : l_cUnits.ClonClsGeometricUnitsTo(lp_OutSize)
        lp_OutSize.X_InPixels = il_Wi : lp_OutSize.Y_InPixels = il_He
        Dim lFormatString As String
        lFormatString = GetNumericFormatForUnits(lp_OutXY.Units)
        ' An unrotated object is shown as corners and size: top-left is the centre minus half the
        ' size. For example, Xc=100 and Wi=40 give left 80 and right 120. A rotated object is
        ' shown as centre, size and angle instead.
        If l_ObjInfo.AngleDeg = 0 Then
            lp_OutXY.X_InPixels = il_X - il_Wi / 2 : lp_OutXY.Y_InPixels = il_Y - il_He / 2
            ObjectString = TitleText & ": (" & Format(lp_OutXY.x_InCurrentUnits, lFormatString) & "," & Format(lp_OutXY.y_InCurrentUnits, lFormatString) & ")" & _
                                            " - (" & Format(lp_OutXY.x_InCurrentUnits + lp_OutSize.x_InCurrentUnits, lFormatString) & "," & Format(lp_OutXY.y_InCurrentUnits + lp_OutSize.y_InCurrentUnits, lFormatString) & ")" & _
                                            " = (" & Format$(lp_OutSize.x_InCurrentUnits, lFormatString) & " x " & Format$(lp_OutSize.y_InCurrentUnits, lFormatString) & ") " & lp_OutSize.UnitsName
        Else
            lp_OutXY.X_InPixels = il_X : lp_OutXY.Y_InPixels = il_Y
            ObjectString = TitleText & ": (xc,yc " & Format(lp_OutXY.x_InCurrentUnits, lFormatString) & "," & Format(lp_OutXY.y_InCurrentUnits, lFormatString) & ")" & _
                                            " , (h,w " & Format(lp_OutSize.x_InCurrentUnits, lFormatString) & " x " & Format(lp_OutSize.y_InCurrentUnits, lFormatString) & ")" & " " & lp_OutSize.UnitsName & ", " & l_ObjInfo.AngleDeg & "°"
        End If
        ' The caller always receives new ClsGeometricUnits instances filled from the local
        ' results.
        p_OutXY = New ClsGeometricUnits : p_OutSize = New ClsGeometricUnits
        lp_OutXY.ClonClsGeometricUnitsTo(p_OutXY) : lp_OutSize.ClonClsGeometricUnitsTo(p_OutSize)
        GetSizeAndLocationText = ObjectString
    End Function

End Class
