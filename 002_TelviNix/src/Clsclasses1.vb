' Holds helper classes for undo/redo history entries, grouping of vectorial objects, the shell
' Properties dialog and a temporary wait cursor. A history item is filled once, either with an
' action command or with a state string that a background worker moves into a temporary .hist
' file. The GetRestore methods read it back until Dispose deletes that file. A group stores its
' members in a Collection keyed by ObjectKEY, and each member points back through AddObjectToGroup
' and RelatedGroupClassID. The group's bounding box is recomputed from the members' screen edges
' after membership changes, and its geometry can be saved to and restored from a delimited info
' string.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Runtime.CompilerServices

''' <summary>
''' Pairs a history action type with a command string; the constructor sets both, and both fields
''' stay public.
''' </summary>
Public Class ClsHistoryCustomScript
    Public Script_HistoryAction As HistoryAddActionType
    Public Script_CommandString As String
    Public Sub New(ByVal l_Script_HistoryAction As HistoryAddActionType, ByVal l_Script_CommandString As String)
        Script_HistoryAction = l_Script_HistoryAction
        Script_CommandString = l_Script_CommandString
    End Sub
End Class
''' <summary>
''' Creating an instance immediately shows the shell Properties dialog for the given file, owned by
''' the given window handle.
''' </summary>
Public Class ClsWinShellRelateds
    ''' <summary>
    ''' Field order and the LPTStr marshaling must match the native structure, because
    ''' ShellExecuteEx reads it by position and CharSet.Auto picks the matching string width.
    ''' </summary>
    Public Structure SHELLEXECUTEINFO

        ' size of the structure
        Public cbSize As Integer

        ' Action to take
        Public fMask As Integer

        ' Handle apps main window
        Public hwnd As IntPtr

        ' Verb to execute
        <MarshalAs(UnmanagedType.LPTStr)> _
        Public lpVerb As String

        ' File or url to execute
        <MarshalAs(UnmanagedType.LPTStr)> _
        Public lpFile As String

        ' Parameters to pass
        <MarshalAs(UnmanagedType.LPTStr)> _
        Public lpParameters As String

        ' Working directory
        <MarshalAs(UnmanagedType.LPTStr)> _
        Public lpDirectory As String

        ' Whether the window is shown etc.
        Public nShow As Integer

        ' Handle to the new app instance
        Public hInstApp As IntPtr

        ' ID list to pass
        Public lpIDList As IntPtr

        ' Classname to pass
        <MarshalAs(UnmanagedType.LPTStr)> _
        Public lpClass As String

        ' Key for the class
        Public hkeyClass As IntPtr

        ' Hot key for the (new) appInstance
        Public dwHotKey As Integer

        ' Handle to the app's icon or monitor
        Public hIcon As IntPtr

        ' Handle to the created process
        Public hProcess As IntPtr
    End Structure
    Public Const SW_SHOW As Short = 5
    ''' <summary>
    ''' Makes the shell run the verb through the item's context-menu handlers, which is what lets
    ''' the "properties" verb open the Properties sheet instead of launching the file.
    ''' </summary>
    Public Const SEE_MASK_INVOKEIDLIST As Short = 12
    Private m_fileName As String
    Private m_handle As IntPtr
    ''' <summary>
    ''' The structure is passed ByRef so the shell can write back hInstApp and hProcess.
    ''' </summary>
    <DllImport("Shell32", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function ShellExecuteEx(ByRef lpExecInfo As SHELLEXECUTEINFO) As Boolean
    End Function
    Public Sub New(ByVal fileName As String, ByRef hndl As IntPtr)
        m_fileName = fileName
        m_handle = hndl
        ShowProperties()
    End Sub
    Private Sub ShowProperties()
        ' Initialise struct
        Dim os As ClsWinShellRelateds.SHELLEXECUTEINFO
        os = New SHELLEXECUTEINFO()
        ' cbSize must hold the marshaled size of the structure; the shell uses it to recognize the
        ' layout it was given.
        os.cbSize = Marshal.SizeOf(os)

        ' Set values in structure
        os.lpVerb = "properties"
        os.lpFile = m_fileName
        os.nShow = SW_SHOW
        os.fMask = SEE_MASK_INVOKEIDLIST

        ' Owner window for the dialog.
        os.hwnd = m_handle

        ' Only managed exceptions, such as a marshaling error, reach the message box; the Boolean
        ' returned by ShellExecuteEx is not inspected.
        Try
            ' Invoke the shell execute command
            ClsWinShellRelateds.ShellExecuteEx(os)

        Catch ex As Exception
            MsgBox(ex.ToString + vbCrLf + ex.StackTrace.ToString)

        End Try
    End Sub
End Class
''' <summary>
''' One undo/redo history entry, initialized only once, either with a ClsActionCommand or with a
''' state string. The string form is written to a temporary file in the background, and
''' HistoryScriptData is then replaced by the marker "Script_Bufferd", so memory holds only the
''' marker while the file exists.
''' </summary>
Public Class ClsHistoryItem
    Implements IDisposable

    Private disposedValue As Boolean
    ''' <summary>
    ''' Records which Add_Action overload filled the item; NoScriptWasSet marks an item that can
    ''' still be initialized.
    ''' </summary>
    Protected Enum HistoryScriptType As Integer
        NoScriptWasSet = -1
        StringBased = 0
        ActionCommandBased = 1
    End Enum
    Protected HistoryAction As HistoryAddActionType
    Protected HistoryScriptData As String
    Protected HistoryScriptActionCommand As ClsActionCommand
    Protected HistoryItemScriptType As HistoryScriptType = HistoryScriptType.NoScriptWasSet
    Private l_Key As String
    Private l_FileBufferPath As String
    ''' <summary>
    ''' Becomes part of the buffer file name, so set it before the string initialization starts the
    ''' worker that builds the path.
    ''' </summary>
    Public FileBufferInstane As Integer = 0
    Public Description As String
    Public AutoRunNextUndoRedoAction As Boolean = False
    ''' <summary>
    ''' Shared by all instances and incremented in each constructor to form the Key; the third item
    ''' created in the process gets "Key-3".
    ''' </summary>
    Private Shared l_HistoryItemsInstanceCounter As Long = 0
    ''' <summary>
    ''' Runs the file write off the calling thread, so adding a string history item does not wait on
    ''' disk I/O.
    ''' </summary>
    Private WithEvents l_Worker As New System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Shared by all items. It orders the buffer-file write against Dispose: an item disposed
    ''' before the worker takes the lock never writes its file, and a write already under way
    ''' finishes before Dispose deletes the file.
    ''' </summary>
    Private Shared ReadOnly l_FileLock As New Object


    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        SyncLock l_FileLock
            If Not Me.disposedValue Then
                ' After this, GetRestoreActionScript returns an empty string, because the marker
                ' is gone.
                Me.HistoryScriptData = ""
                ' The path stays unset until the worker has run, and action-command items never
                ' set it; only an existing file is deleted.
                If FileIO.FileSystem.FileExists(l_FileBufferPath) Then
                    FileIO.FileSystem.DeleteFile(l_FileBufferPath)
                End If

            End If
            Me.disposedValue = True
        End SyncLock
    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        ' No finalizer is declared, so the buffer file is deleted only when Dispose is called.
        GC.SuppressFinalize(Me)
    End Sub
#End Region


    Public Sub New()
        l_HistoryItemsInstanceCounter = l_HistoryItemsInstanceCounter + 1
        l_Key = "Key-" & l_HistoryItemsInstanceCounter

    End Sub

    Public ReadOnly Property Key() As String
        Get
            Key = l_Key
        End Get
    End Property

    Public Function ItemHistoryAction() As HistoryAddActionType
        ItemHistoryAction = HistoryAction
    End Function

    ''' <summary>
    ''' Returns the state string for undo/redo. When the marker is present, the file is read back
    ''' whole: the buffer is filled with spaces up to the file length, so FileGet reads exactly that
    ''' many characters. If the marker is set but the file is gone, the result is Nothing. Until the
    ''' worker finishes, the original string is still in HistoryScriptData and is returned directly.
    ''' </summary>
    Public Function GetRestoreActionScript() As String
        Dim TmpReadFromFile As String
        If HistoryScriptData = "Script_Bufferd" Then
            If FileIO.FileSystem.FileExists(l_FileBufferPath) Then
                FileSystem.FileOpen(1, l_FileBufferPath, OpenMode.Binary)
                TmpReadFromFile = Space(LOF(1))
                FileSystem.FileGet(1, TmpReadFromFile)
                FileSystem.FileClose(1)
                GetRestoreActionScript = TmpReadFromFile
            End If
        Else
            GetRestoreActionScript = HistoryScriptData
        End If
    End Function

    Public Function GetRestoreActionCommand() As ClsActionCommand
        GetRestoreActionCommand = HistoryScriptActionCommand
    End Function
    ''' <summary>
    ''' Initializes the item from an action command. A second call to either overload raises error
    ''' -1006001, because the script type is no longer NoScriptWasSet.
    ''' </summary>
    Public Sub Add_Action_ScriptActionBeforeOrAfterChange(ByVal l_ActionCommand As ClsActionCommand, ByVal l_HistoryAction As HistoryAddActionType, Optional ByVal l_Description As String = "")
        If HistoryItemScriptType = HistoryScriptType.NoScriptWasSet Then
            HistoryItemScriptType = HistoryScriptType.ActionCommandBased
            HistoryAction = l_HistoryAction
            ' CloneTo fills HistoryScriptActionCommand, which GetRestoreActionCommand returns
            ' later.
            l_ActionCommand.CloneTo(HistoryScriptActionCommand)
            Description = l_Description
        Else
            Err.Raise(-1006001, , "This history item was already init and can not be init again")
        End If

    End Sub
    ''' <summary>
    ''' Initializes the item from a state string and starts the background write; the string can be
    ''' read from memory until the worker swaps in the marker.
    ''' </summary>
    Public Sub Add_Action_ScriptActionBeforeOrAfterChange(ByVal l_ActiveAndSelectedStatesInfoString As String, ByVal l_HistoryAction As HistoryAddActionType, Optional ByVal l_Description As String = "")
        'If no string was set
        If HistoryItemScriptType = HistoryScriptType.NoScriptWasSet Then
            HistoryItemScriptType = HistoryScriptType.StringBased
            HistoryAction = l_HistoryAction
            HistoryScriptData = l_ActiveAndSelectedStatesInfoString

            Description = l_Description
            ' A BackgroundWorker raises an error if started while busy, but the one-time check
            ' above starts it only once per item.
            l_Worker.RunWorkerAsync()


        Else
            Err.Raise(-1006001, , "This history item was already init and can not be init again")
        End If

    End Sub
    ''' <summary>
    ''' Runs on a thread-pool thread. It picks an unused random file name in AppHistoryPath and
    ''' makes sure the folder exists. Then, holding the shared lock and only if the item is not
    ''' disposed, it writes the string and swaps in the marker.
    ''' </summary>
    Private Sub l_Worker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles l_Worker.DoWork
        Do
            ' Int(10000000 * Rnd()) gives 0 to 9999999, so the suffix runs from 100000000 to
            ' 109999999; with FileBufferInstane 0 a name looks like
            ' His_Script_Inst0_104523981.hist. The loop draws again while a file with that name
            ' exists.
            l_FileBufferPath = AppHistoryPath & "\" & "His_Script_Inst" & FileBufferInstane & "_" & Format(Int(10000000 * Rnd()) + 100000000, "0") & ".hist"
        Loop While FileIO.FileSystem.FileExists(l_FileBufferPath)
        ' The folder is created after the name loop; if the folder is missing, FileExists is
        ' False, so the first name drawn is kept.
        If FileIO.FileSystem.DirectoryExists(AppHistoryPath) = False Then
            FileIO.FileSystem.CreateDirectory(AppHistoryPath)
        End If
        SyncLock l_FileLock
            If Not Me.disposedValue Then
                FileSystem.FileOpen(1, l_FileBufferPath, OpenMode.Binary)
                FileSystem.FilePut(1, HistoryScriptData)
                FileSystem.FileClose(1)
                ' Tells GetRestoreActionScript to read the file instead of this field.
                HistoryScriptData = "Script_Bufferd"
            End If
        End SyncLock
    End Sub


End Class

''' <summary>
''' A group of Cls2010VectorialObject members. Membership is two-sided: the group keys each object
''' by ObjectKEY, and the object learns of the group through AddObjectToGroup(Me), so its
''' RelatedGroupClassID points back. A member with a non-zero RelatedGroupClassID counts as already
''' grouped.
''' </summary>
Public Class ClsGroupVObj
    Implements IDisposable

    ''' <summary>
    ''' Shared counter that gives each new group its MyClassID, starting at 1, so zero stays free to
    ''' mean "no group" on members.
    ''' </summary>
    Private Shared GroupVObjClassID As Long = 0
    Private MyClassID As Long
    Private Sub ResetGroup()

    End Sub
    Private disposedValue As Boolean

    ''' <summary>
    ''' Releases every member; calls after the first do nothing.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Me.disposedValue = False Then
            Me.DestroyGroup()
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


    Private ClcVobj As New Collection
    Public GroupInnerCollection_KeyID As String
    Public Sub New()
        GroupVObjClassID = GroupVObjClassID + 1
        MyClassID = GroupVObjClassID

        ' Randomize seeds from the system timer. Each channel is 100 + Int(155 * Rnd), a value
        ' from 100 to 254, which gives an opaque, fairly light color for the group.
        Randomize()
        GroupViewColor = Color.FromArgb(&HFF, 100 + Int(155 * Rnd(1)), 100 + Int(155 * Rnd(1)), 100 + Int(155 * Rnd(1)))


    End Sub
    ReadOnly Property GroupClassID() As Long
        Get
            GroupClassID = MyClassID
        End Get
    End Property
    ''' <summary>
    ''' Rebuilds the group from VObjCollection and returns True if at least one object joined.
    ''' MinimumGroupSize is raised to 1 if lower and is compared with the full Count, including
    ''' items that are not vectorial objects. Current members are released and RelatedClassID is
    ''' adopted before the membership check, so a False result caused by an already-grouped object
    ''' leaves this group empty. For example, three objects with one already in another group give
    ''' False, and none is added.
    ''' </summary>
    Public Function CreateGroup(ByRef VObjCollection As Collection, Optional ByVal MinimumGroupSize As Integer = 2, Optional ByVal RelatedClassID As Long = 0) As Boolean
        Dim tmpSolutionStatus As Boolean = False
        If MinimumGroupSize < 1 Then MinimumGroupSize = 1
        If VObjCollection.Count >= MinimumGroupSize Then

            Me.DestroyGroup()

            If RelatedClassID <> 0 Then MyClassID = RelatedClassID
            Dim I As Long
            Dim l_2010Vobj As Cls2010VectorialObject
            ' This first pass checks every object before any is added, so the group is filled
            ' all-or-nothing.
            For I = 1 To VObjCollection.Count
                If TypeOf (VObjCollection.Item(I)) Is Cls2010VectorialObject Then
                    l_2010Vobj = VObjCollection.Item(I)
                    If l_2010Vobj.RelatedGroupClassID <> 0 Then
                        tmpSolutionStatus = False
                        GoTo VObjIsAlReadyInGroupExitFor
                    End If
                End If
            Next
            For I = 1 To VObjCollection.Count
                If TypeOf (VObjCollection.Item(I)) Is Cls2010VectorialObject Then
                    l_2010Vobj = VObjCollection.Item(I)
                    If l_2010Vobj.RelatedGroupClassID = 0 Then
                        ' Collection.Add raises an error if two objects share an ObjectKEY.
                        ClcVobj.Add(l_2010Vobj, l_2010Vobj.ObjectKEY)
                        l_2010Vobj.AddObjectToGroup(Me)
                        tmpSolutionStatus = True
                    End If
                End If
            Next
            Call RefreshSizeAndLocation()
        End If
VObjIsAlReadyInGroupExitFor:
        CreateGroup = tmpSolutionStatus
    End Function

    ''' <summary>
    ''' Adds one object unless it already belongs to a group, in which case it returns False; the
    ''' bounding box is then recomputed.
    ''' </summary>
    Public Function AddObjectToGroup(ByRef l_VObj As Cls2010VectorialObject) As Boolean
        Dim tmpSolutionStatus As Boolean = False
        If l_VObj.RelatedGroupClassID <> 0 Then
            tmpSolutionStatus = False
        Else
            ClcVobj.Add(l_VObj, l_VObj.ObjectKEY)
            l_VObj.AddObjectToGroup(Me)
            RefreshSizeAndLocation()
            tmpSolutionStatus = True
        End If
        AddObjectToGroup = tmpSolutionStatus
    End Function

    ''' <summary>
    ''' Removes the object only if it points back to this group; Nothing or a foreign object changes
    ''' nothing. The bounding box is not recomputed here.
    ''' </summary>
    Public Sub RemoveObjectFromGroup(ByRef l_VObj As Cls2010VectorialObject)
        If Not l_VObj Is Nothing Then
            If l_VObj.RelatedGroupClassID = Me.GroupClassID Then
                ClcVobj.Remove(l_VObj.ObjectKEY)
                l_VObj.ReleaseObjectFromGroup()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Each member is released first, so its back-reference is cleared before the group drops it
    ''' into a fresh, empty Collection.
    ''' </summary>
    Private Sub DestroyGroup()
        Dim I As Long
        If Not ClcVobj Is Nothing Then
            With ClcVobj
                For I = 1 To .Count
                    If TypeOf (.Item(I)) Is Cls2010VectorialObject Then
                        CType(.Item(I), Cls2010VectorialObject).ReleaseObjectFromGroup()

                    End If
                Next
            End With
        End If
        ClcVobj = New Collection

    End Sub
    ''' <summary>
    ''' Drops members whose RelatedGroupClassID no longer equals this group's ID. The loop runs from
    ''' Count down to 1, so a removal does not shift the items still to visit. Every item is cast to
    ''' Cls2010VectorialObject.
    ''' </summary>
    Public Sub RefreshGroupMembers()
        If Not ClcVobj Is Nothing Then
            If ClcVobj.Count > 0 Then
                Dim I As Long
                Dim l_View2010Vobj As Cls2010VectorialObject
                With ClcVobj
                    For I = .Count To 1 Step -1
                        l_View2010Vobj = .Item(I)
                        If l_View2010Vobj.RelatedGroupClassID <> Me.GroupClassID Then
                            .Remove(l_View2010Vobj.ObjectKEY)
                        End If
                        l_View2010Vobj = Nothing
                    Next
                End With
                Call RefreshSizeAndLocation()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Takes the union of the members' screen rectangles: the first member seeds it and later ones
    ''' can only widen it. Width and Height are inclusive, so edges 10 and 19 give 10. Width must be
    ''' set before x1, because the x1 setter uses Width to place the center: Left 10 with Width 10
    ''' gives xCenter 15, and x2 then reads 19. An empty group changes nothing.
    ''' </summary>
    Public Sub RefreshSizeAndLocation()
        If Not ClcVobj Is Nothing Then
            If ClcVobj.Count > 0 Then
                Dim I As Long
                Dim l_View2010Vobj As Cls2010VectorialObject
                Dim l_Rect As RECT
                With ClcVobj
                    For I = 1 To .Count
                        l_View2010Vobj = .Item(I)
                        If I = 1 Then
                            l_Rect.Left = l_View2010Vobj.bmScreenLeft
                            l_Rect.Top = l_View2010Vobj.bmScreenTop
                            l_Rect.Right = l_View2010Vobj.bmScreenRight
                            l_Rect.Bottom = l_View2010Vobj.bmScreenBottom
                        Else
                            If l_View2010Vobj.bmScreenLeft < l_Rect.Left Then
                                l_Rect.Left = l_View2010Vobj.bmScreenLeft
                            End If
                            If l_View2010Vobj.bmScreenTop < l_Rect.Top Then
                                l_Rect.Top = l_View2010Vobj.bmScreenTop
                            End If
                            If l_View2010Vobj.bmScreenRight > l_Rect.Right Then
                                l_Rect.Right = l_View2010Vobj.bmScreenRight
                            End If
                            If l_View2010Vobj.bmScreenBottom > l_Rect.Bottom Then
                                l_Rect.Bottom = l_View2010Vobj.bmScreenBottom
                            End If
                        End If
                    Next
                End With
                Width = l_Rect.Right - l_Rect.Left + 1
                Height = l_Rect.Bottom - l_Rect.Top + 1

                x1 = l_Rect.Left
                y1 = l_Rect.Top

            End If
        End If
    End Sub

#Region "VObj Visual interface"
#Region "VObj Size properties"

    ''' <summary>
    ''' Sign of Width as +1 or -1; a zero width, the initial value, counts as -1.
    ''' </summary>
    ReadOnly Property WidthDir() As Double
        Get
            If Width > 0 Then
                WidthDir = 1
            Else
                WidthDir = -1
            End If
        End Get
    End Property
    Private lWidth As Long
    ''' <summary>
    ''' The backing field is Long, so assigned values are rounded to whole numbers. Any magnitude
    ''' below 1, zero included, becomes 1, while negative values of magnitude 1 or more keep their
    ''' sign.
    ''' </summary>
    Property Width() As Double
        Get
            Width = lWidth
        End Get
        Set(ByVal Value As Double)
            If Math.Abs(Value) < 1 Then Value = 1
            lWidth = Value
        End Set
    End Property

    ReadOnly Property HeighthDir() As Double
        Get
            If Height > 0 Then
                HeighthDir = 1
            Else
                HeighthDir = -1
            End If
        End Get
    End Property
    Private lHeight As Long

    ''' <summary>
    ''' Same rules as Width: rounded to a whole number, with magnitudes below 1 forced to 1.
    ''' </summary>
    Property Height() As Double
        Get
            Height = lHeight
        End Get
        Set(ByVal Value As Double)
            If Math.Abs(Value) < 1 Then Value = 1
            lHeight = Value
        End Set
    End Property

#End Region
#Region "VObj Location Properties"
    Private l_xCenter As Double
    Property xCenter() As Double
        Get
            xCenter = l_xCenter
        End Get
        Set(ByVal value As Double)
            Dim dX As Long
            dX = value - l_xCenter
            l_xCenter = value
        End Set
    End Property

    Private l_yCenter As Double
    Property yCenter() As Double
        Get
            yCenter = l_yCenter
        End Get
        Set(ByVal value As Double)
            Dim dY As Long
            dY = value - l_yCenter
            l_yCenter = value
        End Set
    End Property
    ''' <summary>
    ''' The center is the stored position. Setting x1 moves the center and keeps Width, so the box
    ''' shifts rather than resizes.
    ''' </summary>
    Property x1() As Double
        Get
            x1 = xCenter - Width / 2
        End Get
        Set(ByVal Value As Double)
            xCenter = Value + Width / 2
        End Set
    End Property

    Property y1() As Double
        Get
            y1 = yCenter - Height / 2
        End Get
        Set(ByVal Value As Double)
            yCenter = Value + Height / 2
        End Set
    End Property

    ''' <summary>
    ''' Inclusive right edge. Setting it derives Width from the current x1 but leaves the center
    ''' alone, so the box grows around its center. With center 15 and Width 10, setting x2 to 29
    ''' makes Width 20; x1 then reads 5 and x2 reads 24.
    ''' </summary>
    Property x2() As Double
        Get
            x2 = x1 + Width - 1
        End Get
        Set(ByVal Value As Double)
            Me.Width = Value - x1 + 1
        End Set
    End Property

    ''' <summary>
    ''' Same behaviour as x2, on the vertical axis.
    ''' </summary>
    Property y2() As Double
        Get
            y2 = y1 + Height - 1
        End Get
        Set(ByVal Value As Double)
            Me.Height = Value - y1 + 1
        End Set
    End Property

#End Region

    Private lAngle As Double
    Property Angle() As Double
        Get
            Angle = lAngle
        End Get
        Set(ByVal Value As Double)
            ' Int rounds down, so the angle snaps to the 0.5 step at or below the value: 37.8
            ' becomes 37.5 and -0.2 becomes -0.5.
            lAngle = Int(Value / 0.5) * 0.5

        End Set
    End Property

#End Region

    ''' <summary>
    ''' True only when the group has members and every one of them is selected; an empty group
    ''' reports False.
    ''' </summary>
    Public ReadOnly Property Selected As Boolean
        Get
            Dim l_Solution As Boolean = False
            If Not ClcVobj Is Nothing Then
                If ClcVobj.Count > 0 Then
                    l_Solution = True
                    Dim I As Long
                    For I = 1 To ClcVobj.Count
                        If CType(ClcVobj.Item(I), Cls2010VectorialObject).Selected = False Then
                            l_Solution = False
                            Exit For
                        End If
                    Next
                End If
            End If
            Selected = l_Solution
        End Get
    End Property
    Public ReadOnly Property GroupObjectsCount As Long
        Get
            If ClcVobj Is Nothing Then
                GroupObjectsCount = 0
            Else
                GroupObjectsCount = ClcVobj.Count
            End If
        End Get
    End Property
    ''' <summary>
    ''' The index is clamped into 1..Count, so 0 returns the first member and a too-large index
    ''' returns the last. On an empty group the clamp yields 0, which Collection.Item does not
    ''' accept, so check GroupObjectsCount first.
    ''' </summary>
    Public Function GetGroupedObjectByIdx(ByVal ObjIdx As Long) As Cls2010VectorialObject
        If Not ClcVobj Is Nothing Then
            If ObjIdx < 1 Then ObjIdx = 1
            If ObjIdx > ClcVobj.Count Then ObjIdx = ClcVobj.Count
            GetGroupedObjectByIdx = ClcVobj.Item(ObjIdx)
        End If
    End Function

    ''' <summary>
    ''' Separators between name/value items and between a name and its value; both are also passed
    ''' to CreatePPPInfoStrHeader.
    ''' </summary>
    Public ClsGroupInfoStringItemSplitter As String = "<CGRP_IS>"
    Public ClsGroupInfoStringValueSplitter As String = "<CGRP_VS>"

#Region "Get Group Data as String"
    ''' <summary>
    ''' Writes a header with version 1.01, then one name/value item per field, with the color stored
    ''' as its ARGB integer. SetClassDataFromString looks up these same names, so renaming an entry
    ''' here means renaming it there too.
    ''' </summary>
    Public Function GetGroupDataToString() As String
        GetGroupDataToString = CreatePPPInfoStrHeader("HistoryScriptData", 1.01, ClsGroupInfoStringItemSplitter, ClsGroupInfoStringValueSplitter)

        GetGroupDataToString = GetGroupDataToString & "GroupInnerCollection_KeyID" & ClsGroupInfoStringValueSplitter & GroupInnerCollection_KeyID & ClsGroupInfoStringItemSplitter
        GetGroupDataToString = GetGroupDataToString & "MyClassID" & ClsGroupInfoStringValueSplitter & MyClassID & ClsGroupInfoStringItemSplitter
        GetGroupDataToString = GetGroupDataToString & "lWidth" & ClsGroupInfoStringValueSplitter & lWidth & ClsGroupInfoStringItemSplitter
        GetGroupDataToString = GetGroupDataToString & "lHeight" & ClsGroupInfoStringValueSplitter & lHeight & ClsGroupInfoStringItemSplitter
        GetGroupDataToString = GetGroupDataToString & "lAngle" & ClsGroupInfoStringValueSplitter & lAngle & ClsGroupInfoStringItemSplitter
        GetGroupDataToString = GetGroupDataToString & "l_xCenter" & ClsGroupInfoStringValueSplitter & l_xCenter & ClsGroupInfoStringItemSplitter
        GetGroupDataToString = GetGroupDataToString & "l_yCenter" & ClsGroupInfoStringValueSplitter & l_yCenter & ClsGroupInfoStringItemSplitter
        GetGroupDataToString = GetGroupDataToString & "GroupViewColor" & ClsGroupInfoStringValueSplitter & GroupViewColor.ToArgb & ClsGroupInfoStringItemSplitter

    End Function
#End Region

#Region "Set Class data from string"
    ''' <summary>
    ''' Restores fields from a string written by GetGroupDataToString and returns True on success.
    ''' An empty or single-space string, or one the parser rejects, returns False and changes
    ''' nothing. The key and class ID are restored only on request. Values go straight to the
    ''' backing fields, which skips the Width/Height clamp and the Angle snap. The color is read
    ''' only for versions above 1, so older strings keep the current color.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsGroupStringData As String, Optional ByVal SetGroupKEYFromStringTOO As Boolean = False, Optional ByVal SetRelatedGroupClassIDFromStringTOO As Boolean = False) As Boolean
        Dim tmpHasNoError As Boolean = False
        If ClsGroupStringData = "" Or ClsGroupStringData = " " Then
        Else
            Dim PharsedPPPString As Collection
            If PharsePPP_INFO_STRING(ClsGroupStringData, PharsedPPPString) = False Then
            Else
                Dim StringVersion As Single
                StringVersion = PharsedPPPString("InfoStringVersion").FieldValue

                If SetGroupKEYFromStringTOO = True Then
                    GroupInnerCollection_KeyID = PharsedPPPString("GroupInnerCollection_KeyID").FieldValue
                End If
                If SetRelatedGroupClassIDFromStringTOO = True Then
                    MyClassID = PharsedPPPString("MyClassID").FieldValue
                End If
                lWidth = PharsedPPPString("lWidth").FieldValue
                lHeight = PharsedPPPString("lHeight").FieldValue
                lAngle = PharsedPPPString("lAngle").FieldValue
                l_xCenter = PharsedPPPString("l_xCenter").FieldValue
                l_yCenter = PharsedPPPString("l_yCenter").FieldValue
                If StringVersion > 1 Then
                    GroupViewColor = Color.FromArgb(PharsedPPPString("GroupViewColor").FieldValue)
                End If

                tmpHasNoError = True
            End If
        End If
        SetClassDataFromString = tmpHasNoError

    End Function
#End Region

    Public GroupVisualInterface As New ClsVObjVisualInterfaceRelateds
    ''' <summary>
    ''' Set randomly in the constructor and carried in the info string.
    ''' </summary>
    Public GroupViewColor As Color
End Class
''' <summary>
''' Shows the wait cursor from construction until Dispose, then restores the cursor that was current
''' before. Wrapped in a Using block, the cursor is restored even when an exception leaves the
''' block.
''' </summary>
Public Class ClsHourGlass
    Implements IDisposable

    Private PrevPointer As System.Windows.Forms.Cursor

    Public Sub New()

        'Save pointer
        PrevPointer = System.Windows.Forms.Cursor.Current
        'Set hourglass pointer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

    End Sub
    ' IDisposable
    Private disposedValue As Boolean
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Restores the cursor once; later calls leave it alone.
        If Not Me.disposedValue Then
            'Restore prev pointer
            System.Windows.Forms.Cursor.Current = Me.PrevPointer
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
