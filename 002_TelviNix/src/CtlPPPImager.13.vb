' Forwards mouse window messages that land on a selected, rotated text object to an embedded rich
' text editor, so the editor places its caret and selection as if the object were unrotated. It
' also gives this control focus when the pointer enters while a brush tool is active, and decides
' which editing tools allow double-click. The message hook reads shared state: the active vector
' object, the current transform action, the real mouse coordinates and the shift flag. The editor
' is resized to match the object before any message is forwarded. A left-button press first sends
' message 7 with the same parameters, then the original message.
Imports TelviNix.CtlPaintPhotoProX.VectorialElements
Imports FileDlgExtenders
Imports IEvolutionCOM2
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports TelviNix.CtlPaintPhotoProX.Raster
Imports TelviNix.CtlPaintPhotoProX.MultimediaContainers
Imports TelviNix.CtlPaintPhotoProX.Scripting
Imports TelviNix.CtlPaintPhotoProX.ColorManagement
Imports TelviNix.CtlPaintPhotoProX.PencilDrawing
Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    Private Sub PicImgV_CursorChanged(sender As Object, e As EventArgs) Handles PicImgV.CursorChanged
    End Sub

    Private Sub PicImgV_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles PicImgV.PreviewKeyDown
    End Sub

    ''' <summary>
    ''' Runs for each window message on the picture view. Nothing is forwarded while a resize or
    ''' move action is in progress, when the active object is not a selected regular text object, or
    ''' when the mouse lies outside the object's interface rectangle.
    ''' </summary>
    Private Sub PicImgV_WinMsgProc(ByRef m As Message) Handles PicImgV.WinMsgProc
        If ActiveVObjRef IsNot Nothing And OptionalMouseMoveOrTransformAction = ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction Then
            If ActiveVObjRef.ObjectType = SelectionObjectType.type_RegularText And ActiveVObjRef.Selected = True Then
                If IsPointInside_ACTIVE_VObjInterfaceRect(MouseRealX, MouseRealY) Then
                    ' Only this fixed set of messages is forwarded; any other message is left to
                    ' the picture view alone.
                    If m.Msg = &H200 Or m.Msg = &H201 Or m.Msg = &H202 Or m.Msg = &H21 Or m.Msg = &H215 Or m.Msg = &H2A3 Or m.Msg = &H2A1 Then
                        ' Keeping the editor the same size as the object lets object-relative
                        ' offsets map directly onto editor client coordinates.
                        If l_CtlRtfEditor.Width <> ActiveVObjRef.Width Or l_CtlRtfEditor.Height <> ActiveVObjRef.Height Then
                            l_CtlRtfEditor.Width = ActiveVObjRef.Width
                            l_CtlRtfEditor.Height = ActiveVObjRef.Height
                        End If
                        Dim PtrToCtlRtfEditor As IntPtr = l_CtlRtfEditor.Handle
                        ' The two branches differ only in converting WParam with ToInt64 or
                        ' ToInt32 to suit the process bitness.
                        If Environment.Is64BitProcess = True Then
                            Dim MouseXs As Short, MouseYs As Short
                            ' Implicit narrowing to Short rounds and throws OverflowException for
                            ' values outside -32768 to 32767; the same holds for the rotated
                            ' values below.
                            MouseXs = MouseRealX
                            MouseYs = MouseRealY
                            Dim RotatedX As Double, RotatedY As Double
                            ' Passes the object centre and the negated object angle, carrying the
                            ' mouse point into the object's unrotated frame.
                            Call RotateSinglePointDBL(ActiveVObjRef.xCenter, ActiveVObjRef.yCenter, MouseXs, MouseYs, -ActiveVObjRef.Angle, RotatedX, RotatedY, 0, False)
                            Dim RotatedXs As Short, RotatedYs As Short
                            RotatedXs = RotatedX
                            RotatedYs = RotatedY
                            Dim CtlRtfMouseXYPos As IntPtr
                            ' Offsets are taken from the object's top-left corner; for example, a
                            ' rotated point of (130, 95) with x1 = 100 and y1 = 80 gives (30, 15).
                            CtlRtfMouseXYPos = MakeLParam(RotatedXs - ActiveVObjRef.x1, RotatedYs - ActiveVObjRef.y1)
                            If m.Msg = &H201 Then 'WM_LBUTTONDOWN
                                ' Without shift, the editor selection is collapsed to the start
                                ' before the click is forwarded; with shift, the prior selection
                                ' is left in place.
                                If Shift_Pressed = False Then
                                    l_CtlRtfEditor.SelectionStart = 0
                                    l_CtlRtfEditor.SelectionLength = 0
                                End If
                                ' Message 7 is sent first with the same parameters, and the
                                ' original message follows on the next line.
                                SendMessage(PtrToCtlRtfEditor, 7, m.WParam.ToInt64(), CtlRtfMouseXYPos)
                            End If
                            SendMessage(PtrToCtlRtfEditor, m.Msg, m.WParam.ToInt64(), CtlRtfMouseXYPos)
                        Else
                            Dim MouseXs As Short, MouseYs As Short
                            MouseXs = MouseRealX
                            MouseYs = MouseRealY
                            Dim RotatedX As Double, RotatedY As Double
                            Call RotateSinglePointDBL(ActiveVObjRef.xCenter, ActiveVObjRef.yCenter, MouseXs, MouseYs, -ActiveVObjRef.Angle, RotatedX, RotatedY, 0, False)
                            Dim RotatedXs As Short, RotatedYs As Short
                            RotatedXs = RotatedX
                            RotatedYs = RotatedY
                            Dim CtlRtfMouseXYPos As IntPtr
                            CtlRtfMouseXYPos = MakeLParam(RotatedXs - ActiveVObjRef.x1, RotatedYs - ActiveVObjRef.y1)
                            If m.Msg = &H201 Then 'WM_LBUTTONDOWN
                                If Shift_Pressed = False Then
                                    l_CtlRtfEditor.SelectionStart = 0
                                    l_CtlRtfEditor.SelectionLength = 0
                                End If
                                SendMessage(PtrToCtlRtfEditor, 7, m.WParam.ToInt32(), CtlRtfMouseXYPos)
                            End If
                            SendMessage(PtrToCtlRtfEditor, m.Msg, m.WParam.ToInt32(), CtlRtfMouseXYPos)
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Focus is taken only while a brush tool is active, so key presses then go to this control.
    ''' </summary>
    Private Sub PicImgV_MouseEnter(sender As Object, e As EventArgs) Handles PicImgV.MouseEnter
        If IsBrushToolActive() = True Then
            Me.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Returns False for the seventeen listed selection, fill, sampler, brush and eraser tools, and
    ''' True for any other tool, including any enum value not named here.
    ''' </summary>
    Private Function ToolSupportsDoubleClick() As Boolean
        If l_ActiveEditingTool = EditingToolType.ToolStandardAreaSelection _
        Or l_ActiveEditingTool = EditingToolType.ToolPolygonAreaSelection _
        Or l_ActiveEditingTool = EditingToolType.ToolFreeAreaSelection _
        Or l_ActiveEditingTool = EditingToolType.ToolMagicWandAreaSelection _
        Or l_ActiveEditingTool = EditingToolType.ToolSuperWandAreaSelection _
        Or l_ActiveEditingTool = EditingToolType.ToolBrushAreaSelection _
        Or l_ActiveEditingTool = EditingToolType.ToolFloodFill _
        Or l_ActiveEditingTool = EditingToolType.ToolMagicFill _
        Or l_ActiveEditingTool = EditingToolType.ToolColorSampler _
        Or l_ActiveEditingTool = EditingToolType.ToolGeoPaintBrush _
        Or l_ActiveEditingTool = EditingToolType.ToolCloneBrush _
        Or l_ActiveEditingTool = EditingToolType.ToolRecoveryBrush _
        Or l_ActiveEditingTool = EditingToolType.ToolMagicRecoveryBrush _
        Or l_ActiveEditingTool = EditingToolType.ToolFacialRecoveryBrush _
        Or l_ActiveEditingTool = EditingToolType.ToolRefinerBrush _
        Or l_ActiveEditingTool = EditingToolType.ToolGeoEraser _
        Or l_ActiveEditingTool = EditingToolType.ToolMagicEraser Then
            Return False
        End If
        Return True
    End Function
End Class
