Option Explicit On
Imports System.Drawing.Drawing2D

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

#Region "Events"
    ''' <summary>
    ''' Finishes on release what PicImgV_MouseDown began and PicImgV_MouseMove drew for the active
    ''' tool, then returns the control to idle. CtlPPPImager_KeyUp also calls it with the right
    ''' button to close a polygon selection.
    ''' </summary>
    Private Sub PicImgV_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles PicImgV.MouseUp
        If e.Button = MouseButtons.Left Then MouseLButtonISDown = False
        If Glbl_BlobalColorSamplerActive Then Exit Sub
        MouseUp_ViewX = e.X
        MouseUp_ViewY = e.Y
        SetMouseRealXY(e.X, e.Y)
        MouseUp_RealX = MouseRealX
        MouseUp_RealY = MouseRealY
        PicImgV.Capture = False
        Dim l_InteractAction As ObjectResizeAndMoveModeEnum = OptionalMouseMoveOrTransformAction

        Select Case CurrentMouseAction
            Case MouseActionType.Action_MoveRotateResize
            Case MouseActionType.Action_StandardSelection
            Case MouseActionType.Action_FreeAreaSelection
            Case MouseActionType.Action_PolygonAreaSelection
            Case MouseActionType.Action_BrushAreaSelection
            Case MouseActionType.Action_MagicWandSelection, MouseActionType.Action_SuperWandSelection
            Case MouseActionType.Action_Crop
            Case MouseActionType.Action_Leveler
            Case MouseActionType.Action_ObjectDrwaing
            Case MouseActionType.Action_Painting
            Case MouseActionType.Action_Idle
        End Select

        If InPolygonSelection Then Exit Sub
        If l_InteractAction <> ObjectResizeAndMoveModeEnum.NoResizeOrMoveAction And CurrentMouseAction <> MouseActionType.Action_Idle Then
            RaiseEvent UserInteractEnded(l_InteractAction)
        End If
        ResetMouseActions()
        RestoreSelectionAnimationAfterUserInteractFinished()
    End Sub
#End Region

End Class
