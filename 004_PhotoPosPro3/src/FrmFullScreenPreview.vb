''' <summary>
''' Full-screen modal viewer that shows a flattened copy of one entry from an array of open image
''' windows and steps through them with the arrow keys. FullScreenPreview stores the array, picks
''' the starting index by matching the active object's name, and shows the dialog. The Load handler
''' and the arrow keys enable TimerLoadImage, whose tick loads the entry at l_ViewedImageIdx.
''' Entries may be FrmImage forms or docking windows, which are resolved to their form by name.
''' </summary>
Public Class FrmFullScreenPreview
    Dim l_ViewedImageIdx As Integer
    Dim pFrmImgArr() As object
    Private Sub FrmFullScreenPreview_Load(sender As Object, e As EventArgs) Handles Me.Load
        TimerLoadImage.Enabled = True
    End Sub
    Public Function FullScreenPreview(ByRef FrmImgArr() As object, Optional ByVal ActiveObject As Object = Nothing)
        If Not FrmImgArr Is Nothing Then
            'setup photoframing control
            CtlPPPImager1.ScrollBarsVisible = False
            CtlPPPImager1.BackColor = Color.Black
            pFrmImgArr = FrmImgArr 'set to frmimage array
            'setup the image array index to load
            If ActiveObject Is Nothing Then
                l_ViewedImageIdx = 0
            Else
                ' If no name matches, l_ViewedImageIdx keeps its value from the previous call,
                ' which is 0 on first use.
                For iImg = 0 To UBound(pFrmImgArr)
                    If ActiveObject.name = pFrmImgArr(iImg).name Then
                        l_ViewedImageIdx = iImg
                        Exit For
                    End If
                Next
                End If
            ShowDialog()
            End If

    End Function
    Private Function PreviewSelectedImage(ByVal l_ImageIdx As Integer)
        Dim pFrmImg As FrmImage, pDockWindow As Telerik.WinControls.UI.Docking.DockWindow
        Dim ofrmImg As Form
        Dim l_HourGlass As New TelviNix.ClsHourGlass

        ' Works on the entry at l_ViewedImageIdx, not the parameter. The Catch exits quietly when
        ' the array is Nothing or the index is out of range.
        Try
            If TypeOf (pFrmImgArr(l_ViewedImageIdx)) Is FrmImage Then
                pFrmImg = pFrmImgArr(l_ViewedImageIdx)
            End If
        Catch ex As Exception
            Exit Function
        End Try
        If TypeOf (pFrmImgArr(l_ViewedImageIdx)) Is Telerik.WinControls.UI.Docking.DockWindow Then
            'need to convert it t form image
            pDockWindow = pFrmImgArr(l_ViewedImageIdx)
            ' The docking window's name holds the owning form's name before the "~!~" separator,
            ' and that first part is looked up in Application.OpenForms.
            Dim saName() As String = Split(pDockWindow.Name, "~!~")
            ofrmImg = Application.OpenForms(saName(0))
            If TypeOf (ofrmImg) Is FrmImage Then
                'conver to current PPP object
                pFrmImg = ofrmImg
            End If
        End If
        If Not pFrmImg Is Nothing Then
            ' The source image is flattened into this viewer's imager, then fitted to the screen.
            CtlPPPImager1.CreateNewImage(pFrmImg.CtlPPPImager1.GetEntireImageFlatView)
            pFrmImg = Nothing
            CtlPPPImager1.AutoFit()
            CtlPPPImager1.ActiveEditingTool = TelviNix.CtlPPPImager.EditingToolType.ToolPointer 'make sure none is selected to prevent deleting shapes from the image
            CtlPPPImager1.ToolMoveRotateResizeTool_ExtraInterface = TelviNix.CtlPPPImager.ExtraVObjectInterfaceType.ScrollImage
        End If
    End Function

    Private Sub FrmFullScreenPreview_KeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Hide() 'close window do not unload to keep any recent settings like position and size
            Case Keys.Up
                CtlPPPImager1.ZoomIn() 'zoom image
            Case Keys.Down
                CtlPPPImager1.ZoomOut() 'zoom out
            Case Keys.Right
                    'go next image
                    If UBound(pFrmImgArr) > 0 Then
                        l_ViewedImageIdx += 1
                        If l_ViewedImageIdx > UBound(pFrmImgArr) Then l_ViewedImageIdx = 0
                        ' Turning the timer off and on restarts its interval, so quick key presses
                        ' load only the last chosen image.
                        TimerLoadImage.Enabled = False
                        TimerLoadImage.Enabled = True
                    End If
            Case Keys.Left
                    'go previous image
                    If UBound(pFrmImgArr) > 0 Then
                        l_ViewedImageIdx -= 1
                        If l_ViewedImageIdx < 0 Then l_ViewedImageIdx = UBound(pFrmImgArr)
                        TimerLoadImage.Enabled = False
                        TimerLoadImage.Enabled = True

                    End If
        End Select
    End Sub

    Private Sub TimerLoadImage_Tick(sender As Object, e As EventArgs) Handles TimerLoadImage.Tick
        ' Disabled first so each enable loads one image instead of reloading every interval.
        TimerLoadImage.Enabled = False
        PreviewSelectedImage(l_ViewedImageIdx)
    End Sub
End Class
