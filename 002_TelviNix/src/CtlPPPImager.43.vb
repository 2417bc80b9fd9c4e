' Implements part of an image-editing user control: running raster and preview-only actions
' through dialogs, adding, cloning and flattening layers, creating masks, linking objects to the
' style picker, editing layer info and resizing the board. Most public methods follow the same
' pattern. They gather defaults from the control's current state (active frame size, DPI,
' selection), hand them to a form or dialog, and on confirmation change the active frame's object
' collection. Edits that go to history are recorded as a pair of AddActionToHistory calls: one
' before the change with a state snapshot type, and one after it carrying an action command. Forms
' passed in as preloaded are reused and left to the caller, while forms created locally are
' released here.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.math

Imports System.Drawing.Imaging
Imports BelviVex.ClassBitmapFunctions1
Imports PosImageEditorActions.Win
Imports PosWinForms

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl


#Region "PPP Bitmap Project properties"

#Region "PPP Bitmap Project variables"

#End Region

#End Region

#Region "PPP Bitmap Project - Canvas View properties (APi Properties)"
#End Region


#Region "Generic Canvas and Code Architecture Technical Methods (API)"

#Region "PPP Bitmap Project - Canvas & Image Project - Generic Project Code Architecture"

#Region "PPP Bitmap Project - Generic Project Code Architecture - Action Execution Via User Form"

    ''' <summary>
    ''' Entry point for raster actions chosen in the UI. It refuses to run when the selected layers
    ''' or area hold no visible data, and otherwise hands the action code and the optional style
    ''' picker to DlgRasterActions1.
    ''' </summary>
    Public Sub ApplyRasterActionViaUserInterface(ByVal RatsreAction As RasterActionType, Optional ByRef l_CtlMaskStylePicker1 As CtlStylePicker = Nothing)

        If IsAreaContainsVisibleData() = False Then
            MsgBox("No visible data was found on the selected layer(s) and/or selected area. Please make sure you selected the correct layer(s)/area")
            Exit Sub

        End If
        ' The preview timer is switched off before the dialog opens and is not re-enabled in this
        ' method.
        TimerRtfTextPreview.Enabled = False


        Dim l_DlgRasterActions As New DlgRasterActions1
        ' The real mask of the selected area is rebuilt before the dialog runs, so the action
        ' works on the current selection rather than a stale one.
        RefreshSelectedAreaRealMask()

        ' Action codes from 5000 up to but not including 6000, or any action when the auto-focus
        ' switch is on, first bring the object into view with AutoFocusAndFit(False).
        If (RatsreAction >= 5000 And RatsreAction < 6000) Or Switch_AutoFocusObjectOnPreviewlessFunction = True Then
            AutoFocusAndFit(False)

        End If
        l_DlgRasterActions.PreformRasterAction(Me, RatsreAction, l_CtlMaskStylePicker1)
        ' After the dialog returns, the active object's property state is refreshed so the UI
        ' reflects whatever the action changed.
        ActiveObject_GotFocus_ChangedPropertiesSet()

    End Sub


    ''' <summary>
    ''' Clips the object's screen-space bitmap rectangle against the view's real rectangle and
    ''' writes the visible part into l_VisibleBitmapRect, in coordinates relative to the object's
    ''' own top-left corner. It returns False when the object is Nothing or lies fully outside the
    ''' view. Each axis is handled in four cases: fully inside, overhanging both edges, overhanging
    ''' only the near edge, or overhanging only the far edge.
    ''' </summary>
    Public Function GetVObjViewVisibleBitmapArea(ByRef l_VObj As Cls2010VectorialObject, ByRef l_VisibleBitmapRect As Rectangle) As Boolean
        'Purpose:
        'Return the visible rectangle part of the VObj to be displayed on screen
        'In case it returns false - there is no visible part on screen

        'Check bounding

        If l_VObj Is Nothing = False Then
            ' Non-Nothing object: the result starts as False and only becomes True at the final
            ' Return. A Nothing object leaves the function with the default False.
            GetVObjViewVisibleBitmapArea = False
        Else : Exit Function

        End If

        ' The rejection test is strict, so an object whose edge exactly touches the view edge
        ' still counts as overlapping and goes on to be clipped.
        If l_VObj.bmScreenLeft > ViewAdapter.RealRight Or
           l_VObj.bmScreenTop > ViewAdapter.RealBottom Or
           l_VObj.bmScreenRight < ViewAdapter.RealX Or
           l_VObj.bmScreenBottom < ViewAdapter.RealY Then
            GetVObjViewVisibleBitmapArea = False
            Exit Function

        Else
            'Calculate returned rectangle
            If l_VObj.bmScreenLeft >= ViewAdapter.RealX And l_VObj.bmScreenRight <= ViewAdapter.RealRight Then
                l_VisibleBitmapRect.X = 0
                l_VisibleBitmapRect.Width = l_VObj.bmScreenWidth

            Else
                ' Object wider than the view on both sides: the visible width is the full view
                ' width, offset by how far the object starts left of the view.
                If l_VObj.bmScreenLeft < ViewAdapter.RealX And l_VObj.bmScreenRight > ViewAdapter.RealRight Then
                    l_VisibleBitmapRect.X = ViewAdapter.RealX - l_VObj.bmScreenLeft
                    l_VisibleBitmapRect.Width = ViewAdapter.RealWidth

                Else
                    ' Example with view RealX=100 and RealRight=500, and an object with left 50,
                    ' right 300 and width 250: X = 100-50 = 50 and Width = 250-50 = 200.
                    If l_VObj.bmScreenLeft < ViewAdapter.RealX Then
                        l_VisibleBitmapRect.X = ViewAdapter.RealX - l_VObj.bmScreenLeft
                        l_VisibleBitmapRect.Width = l_VObj.bmScreenWidth - l_VisibleBitmapRect.X

                    Else
                        ' Only the right side overhangs. Example with an object from 400 to 700
                        ' (width 300) in a view ending at 500: X = 0 and Width = 300-(700-500) =
                        ' 100.
                        l_VisibleBitmapRect.X = 0
                        l_VisibleBitmapRect.Width = l_VObj.bmScreenWidth - (l_VObj.bmScreenRight - ViewAdapter.RealRight)


                    End If
                End If
            End If

            ' The vertical axis uses the same four cases as the horizontal one, with RealY,
            ' RealBottom and RealHeight.
            If l_VObj.bmScreenTop >= ViewAdapter.RealY And l_VObj.bmScreenBottom <= ViewAdapter.RealBottom Then
                l_VisibleBitmapRect.Y = 0
                l_VisibleBitmapRect.Height = l_VObj.bmScreenHeight

            Else
                If l_VObj.bmScreenTop < ViewAdapter.RealY And l_VObj.bmScreenBottom > ViewAdapter.RealBottom Then
                    l_VisibleBitmapRect.Y = ViewAdapter.RealY - l_VObj.bmScreenTop
                    l_VisibleBitmapRect.Height = ViewAdapter.RealHeight

                Else
                    If l_VObj.bmScreenTop < ViewAdapter.RealY Then
                        l_VisibleBitmapRect.Y = ViewAdapter.RealY - l_VObj.bmScreenTop
                        l_VisibleBitmapRect.Height = l_VObj.bmScreenHeight - l_VisibleBitmapRect.Y

                    Else
                        l_VisibleBitmapRect.Y = 0
                        l_VisibleBitmapRect.Height = l_VObj.bmScreenHeight - (l_VObj.bmScreenBottom - ViewAdapter.RealBottom)


                    End If
                End If
            End If
            Return True

        End If

    End Function

    ''' <summary>
    ''' Runs an action that only needs a small preview dialog. The render mode tells the dialog
    ''' which pixels the preview and the action cover.
    ''' </summary>
    Public Sub ApplyActionWithMiniPreviewViaUserInterface(ByVal ActionType As MiniPreviewOnlyActionType)

        Dim l_DlgMiniPreviewOnlyAction As New DlgMiniPreviewOnlyAction1
        Dim l_RenderMode As RenderPreviewImageMode
        ' An active selected area takes precedence over selected objects. With neither, the whole
        ' image is used.
        If SelectedArea = True Then
            l_RenderMode = RenderPreviewImageMode.ModeSelectedArea
        Else
            If SelectedObjectsCount > 0 Then
                l_RenderMode = RenderPreviewImageMode.ModeSelectedLayers
            Else
                l_RenderMode = RenderPreviewImageMode.ModeEntireImage
            End If
        End If


        l_DlgMiniPreviewOnlyAction.ExecuteAction(Me, ActionType, l_RenderMode)

    End Sub

    ''' <summary>
    ''' Dialog-driven layer creation. Default styles are created when none are given, and since they
    ''' are ByRef the caller receives them. The form is prefilled with the active frame's size and
    ''' DPI and the name "New Layer". Its result may either load the layer from a file or build it
    ''' from a style at a given size.
    ''' </summary>
    Public Sub CreateNewLayer(Optional ByRef ForeStyle As Cls2010Styles = Nothing, Optional ByRef BackStyle As Cls2010Styles = Nothing, Optional ByRef l_PreLoadedFrmAddNewLayer As FrmAddNewLayer = Nothing)
        If ForeStyle Is Nothing Then
            ForeStyle = New Cls2010Styles(True)
        End If

        If BackStyle Is Nothing Then
            BackStyle = New Cls2010Styles(True)
        End If
        Dim l_FrmAddNewLayer As FrmAddNewLayer
        ' A preloaded form is reused and is not disposed at the end. Only a form created here is
        ' disposed.
        If l_PreLoadedFrmAddNewLayer Is Nothing Then
            l_FrmAddNewLayer = New FrmAddNewLayer
        Else
            l_FrmAddNewLayer = l_PreLoadedFrmAddNewLayer
        End If

        Dim AddNewLayerProperties As NewLayerProperties
        AddNewLayerProperties.Dimenstions = New ClsGeometricUnits
        AddNewLayerProperties.Dimenstions.DPI = DPI
        AddNewLayerProperties.Dimenstions.X_InPixels = Me.ActiveFrameWidthPx
        AddNewLayerProperties.Dimenstions.Y_InPixels = Me.ActiveFrameHeightPx
        AddNewLayerProperties.NewLayerName = "New Layer"

        ' AddNewLayer fills AddNewLayerProperties from the user's input and returns True only on
        ' confirmation. A cancel skips straight to the form cleanup.
        If l_FrmAddNewLayer.AddNewLayer(ForeStyle, BackStyle, AddNewLayerProperties) Then
            Try
                Dim l_CHourGlass As New ClsHourGlass

                Dim l_VObj As New Cls2010VectorialObject

                ' A non-empty file path wins over the style and size settings. The file is
                ' rendered twice at scale 1, once for colour and once with the mask flag set, and
                ' both results feed CreateVecBitmap.
                If AddNewLayerProperties.CreateFromFilePath <> "" Then
                    Dim l_PPPImageHolder As New ClsPPPImageHolder
                    l_PPPImageHolder.CreateNew(AddNewLayerProperties.CreateFromFilePath, "", True, False)
                    Dim l_Bmp As Bitmap
                    l_PPPImageHolder.RenderImageIntoBitmap(l_Bmp, 0, 0, l_PPPImageHolder.ImageRealWidth, l_PPPImageHolder.ImageRealHeight, 1)

                    Dim l_BmpMask As Bitmap
                    l_PPPImageHolder.RenderImageIntoBitmap(l_BmpMask, 0, 0, l_PPPImageHolder.ImageRealWidth, l_PPPImageHolder.ImageRealHeight, 1, , True)
                    l_PPPImageHolder = Nothing

                    l_VObj.CreateVecBitmap(l_Bmp, l_BmpMask)

                    ' The requested size, bounded by LimitValue between MinImageWiHe and
                    ' MaxImageWiHe, is compared with the file's native size. Answering No to the
                    ' prompt stretches the layer to the requested size. Yes or a matching size
                    ' keeps the file's dimensions.
                    Dim l_Width_Px As Integer = LimitValue(AddNewLayerProperties.Dimenstions.X_InPixels, MinImageWiHe, MaxImageWiHe)
                    Dim l_Height_Px As Integer = LimitValue(AddNewLayerProperties.Dimenstions.Y_InPixels, MinImageWiHe, MaxImageWiHe)
                    If l_Width_Px <> l_Bmp.Width Or l_Height_Px <> l_Bmp.Height Then
                        If MsgBox("The selected image file dimensions are different from the requested layer dimensions. Do you wish to keep the selected image dimensions & aspect ratio?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                            l_VObj.Width = l_Width_Px
                            l_VObj.Height = l_Height_Px
                        End If
                    End If
                    l_Bmp.Dispose()
                    l_Bmp = Nothing
                    l_BmpMask.Dispose()
                    l_BmpMask = Nothing
                Else
                    ' A width and height of -1 together mean the layer should use the active
                    ' frame's size. Any other pair is used as given.
                    If AddNewLayerProperties.Dimenstions.X_InPixels = -1 And AddNewLayerProperties.Dimenstions.Y_InPixels = -1 Then
                        l_VObj.CreateVecBitmap(AddNewLayerProperties.Style, Nothing, ActiveFrameWidthPx, ActiveFrameHeightPx)

                    Else
                        l_VObj.CreateVecBitmap(AddNewLayerProperties.Style, Nothing, AddNewLayerProperties.Dimenstions.X_InPixels, AddNewLayerProperties.Dimenstions.Y_InPixels)

                    End If

                End If

                ' New layers always start at the frame origin.
                l_VObj.bmScreenLeft = 0
                l_VObj.bmScreenTop = 0
                l_VObj.LinkVObjToStylePicker = AddNewLayerProperties.LinkObjectToStylePicker
                l_VObj.RenderAlphaMaskTiming = AddNewLayerProperties.AlphaMaskRenderTiming
                l_VObj.RenderClipingsTiming = AddNewLayerProperties.ClipingsRenderTiming

                l_VObj.ObjectName = AddNewLayerProperties.NewLayerName
                l_VObj.MaskLockMode = MaskLockOptions.MaskIs_Unlocked
                ' The layer is inserted at the active object's index and recorded in history under
                ' "Add New Layer". Any exception is shown to the user and the layer is not added.
                AddObjectToImage(l_VObj, True, "Add New Layer", True, GetActiveObjectIndex())

                l_VObj = Nothing

            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End If

        If l_PreLoadedFrmAddNewLayer Is Nothing Then
            l_FrmAddNewLayer.Dispose()
            l_FrmAddNewLayer = Nothing
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Adds a layer from an image file, or a transparent full-frame layer when the path is empty.
    ''' Nothing happens unless an image is loaded. If the file cannot be read, the method exits
    ''' quietly without adding anything.
    ''' </summary>
    Public Sub CreateNewLayer(Optional ByVal l_FromImageFilePath As String = "")
        Dim l_Bmp As Bitmap
        If ImageLoaded Then
            If Len(l_FromImageFilePath) > 0 Then
                ' Files with the fpos extension (compared case-insensitively) are loaded as a
                ' project and flattened into one bitmap. Other files are opened with the Bitmap
                ' constructor.
                If LCase(GetFileExt(l_FromImageFilePath)) = LCase("fpos") Then
                    Dim l_TmpImgHolder As New ClsPPPImageHolder
                    If l_TmpImgHolder.LoadProject_FPOSver_1XX(l_FromImageFilePath) = False Then Exit Sub
                    l_TmpImgHolder.RenderImageIntoBitmap(l_Bmp, 0, 0, l_TmpImgHolder.ImageRealWidth, l_TmpImgHolder.ImageRealHeight, 1, True)
                    l_TmpImgHolder = Nothing

                Else
                    Try
                        l_Bmp = New Bitmap(l_FromImageFilePath)

                    Catch ex As Exception
                        Exit Sub
                    End Try

                    Try
                        ' EXIF orientation is applied to the pixels so the layer appears upright.
                        ' Only TopLeft, BottomRight, RightTop and LeftBottom are handled. Other
                        ' values, and errors while reading the tag, leave the bitmap as loaded.
                        Select Case ImageOrientation(l_Bmp)
                            Case ExifOrientations.TopLeft : 'do nothing

                            Case ExifOrientations.BottomRight : l_Bmp.RotateFlip(RotateFlipType.RotateNoneFlipXY)


                            Case ExifOrientations.RightTop : l_Bmp.RotateFlip(RotateFlipType.Rotate90FlipNone)


                            Case ExifOrientations.LeftBottom : l_Bmp.RotateFlip(RotateFlipType.Rotate270FlipNone)

                        End Select

                    Catch ex As Exception

                    End Try
                End If
            End If

            If SelectedObjectsCount > 0 Then DeselectAllObjectsAndGroups()

            Dim l_VObj As New Cls2010VectorialObject
            Dim l_Style As New Cls2010Styles(True)
            ' The bitmap becomes a custom-image fill style at 100% scale, no rotation, no offset
            ' and clamped wrapping, so the fill maps one-to-one onto the layer. Without a bitmap,
            ' the layer is a transparent fill covering the whole frame.
            If l_Bmp Is Nothing Then
                l_Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Transparent

            Else
                l_Style.StyleCustomImage = l_Bmp.Clone
                l_Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image

            End If

            l_Style.StyleCustomImagePath = ""
            l_Style.StyleCustomImageWrapMode = WrapMode.Clamp

            l_Style.StyleCustomImageScale = 100
            l_Style.StyleCustomImageScaleX = 100
            l_Style.StyleCustomImageScaleY = 100
            l_Style.StyleCustomImageAngle = 0
            l_Style.StyleCustomImage_OffsetX_Prec = 0
            l_Style.StyleCustomImage_OffsetY_Prec = 0

            If l_Bmp Is Nothing Then
                l_VObj.CreateVecBitmap(l_Style, Nothing, ActiveFrameWidthPx, ActiveFrameHeightPx)

            Else
                l_VObj.CreateVecBitmap(l_Style, Nothing)

            End If


            If l_Bmp IsNot Nothing Then l_Bmp.Dispose()
            ' A layer larger than the frame is shrunk to 90% of the frame in that dimension,
            ' keeping its aspect ratio. Example with a 1000-wide frame and a 2000x1500 image:
            ' width 900 and height 900/2000*1500 = 675. The height check then runs on the already
            ' reduced size.
            If l_VObj.Width > PPPImgActiveFrame.ImageRealWidth Then
                Dim l_Width As Double = PPPImgActiveFrame.ImageRealWidth * 0.9
                Dim l_Height As Double = l_Width / l_VObj.Width * l_VObj.Height
                l_VObj.Width = l_Width
                l_VObj.Height = l_Height
            End If

            If l_VObj.Height > PPPImgActiveFrame.ImageRealHeight Then
                Dim l_Height As Double = PPPImgActiveFrame.ImageRealHeight * 0.9
                Dim l_Width As Double = l_Height / l_VObj.Height * l_VObj.Width
                l_VObj.Width = l_Width
                l_VObj.Height = l_Height
            End If

            l_VObj.bmScreenLeft = 0
            l_VObj.bmScreenTop = 0
            ' File-based layers take the mask lock mode configured for pasted or dragged floating
            ' objects, not the unlocked mode used by the dialog path.
            l_VObj.MaskLockMode = Switch_DargPastedFloatedObject_MaskLockMode

            ' The object is added directly to the frame collection, bypassing AddObjectToImage.
            ' This is why selection, repainting of its screen rectangle and both history entries
            ' are handled explicitly below.
            AddObjectToActiveFrameCollection(l_VObj)

            SelectObjectsByIndex(PPPImgActiveFrame.GetObjectIndex(l_VObj))
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_VObj.Get_bmScreenRect))

            ' History is recorded as a pre-change snapshot entry followed by an entry carrying a
            ' ClsAddObjectToImageActionCommand. The command holds the new object and the active
            ' index so the step can be replayed.
            AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A, "Add New Layer")
            Dim l_ActionCommand As New ClsAddObjectToImageActionCommand
            l_ActionCommand.SetActionCommand(l_VObj, GetActiveObjectIndex())
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Add New Layer", l_ActionCommand)
            l_ActionCommand = Nothing
            l_VObj = Nothing

        End If

    End Sub
    ''' <summary>
    ''' Same flow as the file-path overload, but for a bitmap already in memory. Only a clone is
    ''' stored in the style and the caller's bitmap is not disposed here, so its ownership stays
    ''' with the caller.
    ''' </summary>
    Public Sub CreateNewLayer(ByRef l_Bmp As Bitmap)
        If ImageLoaded Then

            If SelectedObjectsCount > 0 Then DeselectAllObjectsAndGroups()

            Dim l_VObj As New Cls2010VectorialObject
            Dim l_Style As New Cls2010Styles(True)
            If l_Bmp Is Nothing Then
                l_Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Transparent

            Else
                l_Style.StyleCustomImage = l_Bmp.Clone
                l_Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image

            End If

            l_Style.StyleCustomImagePath = ""
            l_Style.StyleCustomImageWrapMode = WrapMode.Clamp

            l_Style.StyleCustomImageScale = 100
            l_Style.StyleCustomImageScaleX = 100
            l_Style.StyleCustomImageScaleY = 100
            l_Style.StyleCustomImageAngle = 0
            l_Style.StyleCustomImage_OffsetX_Prec = 0
            l_Style.StyleCustomImage_OffsetY_Prec = 0

            If l_Bmp Is Nothing Then
                l_VObj.CreateVecBitmap(l_Style, Nothing, ActiveFrameWidthPx, ActiveFrameHeightPx)

            Else
                l_VObj.CreateVecBitmap(l_Style, Nothing)

            End If


            ' Same 90% shrink-to-frame rule as the file-based overload, applied width first and
            ' then height.
            If l_VObj.Width > PPPImgActiveFrame.ImageRealWidth Then
                Dim l_Width As Double = PPPImgActiveFrame.ImageRealWidth * 0.9
                Dim l_Height As Double = l_Width / l_VObj.Width * l_VObj.Height
                l_VObj.Width = l_Width
                l_VObj.Height = l_Height
            End If

            If l_VObj.Height > PPPImgActiveFrame.ImageRealHeight Then
                Dim l_Height As Double = PPPImgActiveFrame.ImageRealHeight * 0.9
                Dim l_Width As Double = l_Height / l_VObj.Height * l_VObj.Width
                l_VObj.Width = l_Width
                l_VObj.Height = l_Height
            End If

            l_VObj.bmScreenLeft = 0
            l_VObj.bmScreenTop = 0
            l_VObj.MaskLockMode = Switch_DargPastedFloatedObject_MaskLockMode

            AddObjectToActiveFrameCollection(l_VObj)

            SelectObjectsByIndex(PPPImgActiveFrame.GetObjectIndex(l_VObj))
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(l_VObj.Get_bmScreenRect))

            AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A, "Add New Layer")
            Dim l_ActionCommand As New ClsAddObjectToImageActionCommand
            l_ActionCommand.SetActionCommand(l_VObj, GetActiveObjectIndex())
            AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Add New Layer", l_ActionCommand)
            l_ActionCommand = Nothing
            l_VObj = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Duplicates the active or selected objects. With AddToHistory False, the copy is made without
    ''' recording anything, as used when the step is replayed.
    ''' </summary>
    Public Sub CloneLayer(Optional ByVal AddToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("CloneLayer", "Clone Layer", GeneralActionTypes.CloneLayer)

        CloneLayer_ViaAction(RefreshView)

        If AddToHistory Then AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_A, "Clone Layer/Object", Nothing)

        If AddToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Clone Layer/Object", l_ActionCommand)

        l_ActionCommand = Nothing

    End Sub

    Private Sub CloneLayer_ViaAction(Optional ByVal RefreshView As Boolean = True)
        ' Cloning serialises the active or selected objects to a data string and adds them back
        ' from that string, so the copies are built independently of the source objects.
        AddObjectsToImage_From_ActiveOrSelectedObjectsDataString(GetActiveOrSelectedObjectsDataString(False, False), RefreshView)
    End Sub
    Private Sub CloneLayer_ViaAction_Old25082014(Optional ByVal RefreshView As Boolean = True)

        ' Copies only the active object with CloneTo and inserts it at the active index without a
        ' history entry.
        Dim l_ActiveCopy As New Cls2010VectorialObject
        ActiveVObjRef.CloneTo(l_ActiveCopy)
        AddObjectToImage(l_ActiveCopy, False, "", RefreshView, GetActiveObjectIndex())

    End Sub
    ''' <summary>
    ''' Wraps a merge command and delegates to the _ViaAction method, which does the work and needs
    ''' the command for its history entry.
    ''' </summary>
    Public Sub MergeAndFlatSelectedLayers(Optional ByVal SaveActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)
        Dim l_ActionCommand As New ClsActionCommand
        l_ActionCommand.SetActionCommand("MergeAndFlatSelectedLayers", "MergeAndFlatSelectedLayers", GeneralActionTypes.MergeLayers)

        MergeAndFlatSelectedLayers_ViaAction(l_ActionCommand, SaveActionToHistory, RefreshView)
        l_ActionCommand = Nothing

    End Sub
    ''' <summary>
    ''' Flattens two or more selected layers into one bitmap layer. With fewer than two selected,
    ''' nothing happens.
    ''' </summary>
    Public Sub MergeAndFlatSelectedLayers_ViaAction(ByRef l_ActionCommand As ClsActionCommand, Optional ByVal SaveActionToHistory As Boolean = True, Optional ByVal RefreshView As Boolean = True)

        If SelectedObjectsCount >= 2 Then

            Dim l_AddtHistoryStep As Boolean = SaveActionToHistory
            SaveActionToHistory = False

            If l_AddtHistoryStep Then AddActionToHistory(HistoryAddActionType.Object_ActiveSelectedObjs_Deleted_B, "Flat/Merge Layers", Nothing)

            Dim l_ScriptTagRec As String = " [Flat/Merge Script]"

            ' The frame is rendered twice at full size, first for colour and then with the mask
            ' flag set, giving matching colour and coverage bitmaps.
            Dim l_Bmp As New Bitmap(ActiveFrameWidthPx, ActiveFrameHeightPx, PixelFormat.Format24bppRgb)
            PPPImgActiveFrame.RenderImageIntoBitmap(l_Bmp, 0, 0, l_Bmp.Width, l_Bmp.Height, 1, False, False, True)
            Dim l_BmpMask As New Bitmap(l_Bmp.Width, l_Bmp.Height, PixelFormat.Format24bppRgb)
            PPPImgActiveFrame.RenderImageIntoBitmap(l_BmpMask, 0, 0, l_Bmp.Width, l_Bmp.Height, 1, False, True, True)


            ' The mask's bounding box of content is used to crop both bitmaps. Example: content
            ' spanning 300x200 at (120,80) in a 1000x800 frame yields 300x200 bitmaps, and the
            ' merged layer is placed at left 120, top 80 so it stays where the content was.
            Dim l_BoundRect As Rectangle = New BelviVex.ClassBitmapFunctions1().SelectionRectBoundDetect(l_BmpMask)
            Dim l_BoundRectX As Integer = 0
            Dim l_BoundRectY As Integer = 0

            If l_BoundRect.Width > 0 And l_BoundRect.Height > 0 Then
                ' After each crop the full-size bitmap is disposed, and only the cropped copies
                ' are kept.
                Dim l_FullBmp As Bitmap = l_Bmp
                l_Bmp = l_Bmp.Clone(l_BoundRect, l_Bmp.PixelFormat)
                l_FullBmp.Dispose()
                l_FullBmp = l_BmpMask
                l_BmpMask = l_BmpMask.Clone(l_BoundRect, l_BmpMask.PixelFormat)
                l_FullBmp.Dispose()
                l_BoundRectX = l_BoundRect.X
                l_BoundRectY = l_BoundRect.Y

            Else
                'Continue, Don't need to crop the image

            End If

            'Delete the selected pictures
            Dim l_MergedFlatIndexes As String = ""
            ' The frame indexes of the layers to remove are collected before the merged layer is
            ' added, as a string with each index followed by the separator "<~>".
            If SelectedObjectsCount = 0 Then
                l_MergedFlatIndexes &= PPPImgActiveFrame.GetObjectIndex(ActiveVObjRef) & "<~>"

            Else
                Dim l_VobjIndex As Integer = 0
                Dim l_Vobj As Cls2010VectorialObject
                While GetNextSelectedObject(l_VobjIndex, l_Vobj)
                    l_MergedFlatIndexes &= PPPImgActiveFrame.GetObjectIndex(l_Vobj) & "<~>"

                End While
            End If

            'Create New Projected Image and place it at the top
            Dim l_MergedVobj As New Cls2010VectorialObject
            ' The merged layer owns its pixel data after CreateVecBitmap, so the working bitmaps
            ' are disposed straight away.
            l_MergedVobj.CreateVecBitmap(l_Bmp, l_BmpMask)
            l_Bmp.Dispose()
            l_BmpMask.Dispose()
            l_MergedVobj.bmScreenLeft = l_BoundRectX
            l_MergedVobj.bmScreenTop = l_BoundRectY
            ' A fresh paste key is given so the merged object gets its own key rather than sharing
            ' one.
            l_MergedVobj.VobjInnerCollection_KeyID = GeneratePasteObjectKey()

            AddObjectToImage(l_MergedVobj, SaveActionToHistory, "Flat/Merge Layers", False)
            If SaveActionToHistory Then SetONautoRunLastHistoryAction(l_ScriptTagRec)

            l_MergedVobj = Nothing


            ' The selection is cleared and the original layers are then reselected by their saved
            ' indexes, so that DeleteActiveAndSelectedObjects removes exactly those layers and
            ' leaves the merged one.
            DeselectAllObjectsAndGroups(SaveActionToHistory, , True)
            If SaveActionToHistory Then SetONautoRunLastHistoryAction(l_ScriptTagRec)

            ' Each index is followed by the separator, so Split returns an empty last element,
            ' which the loop skips by stopping at UBound-1. Example: "3<~>5<~>" splits to "3",
            ' "5", "", and the loop visits indexes 0 and 1.
            Dim l_Split As String() = Split(l_MergedFlatIndexes, "<~>")
            For l_Scan As Integer = 0 To UBound(l_Split) - 1
                SelectObjectsByIndex(CLng(l_Split(l_Scan)), True, False, , SaveActionToHistory)
                If SaveActionToHistory Then SetONautoRunLastHistoryAction(l_ScriptTagRec)

            Next

            DeleteActiveAndSelectedObjects(SaveActionToHistory)
            If SaveActionToHistory Then SetONautoRunLastHistoryAction(l_ScriptTagRec)


            If l_AddtHistoryStep Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Flat/Merge Layers", l_ActionCommand)

            If SaveActionToHistory Then RaiseEvent HistoryListNeedFullRefresh()

            If RefreshView Then RefresfALLViewRect(, True)

        End If

    End Sub

    ''' <summary>
    ''' Reports whether layer 1 can serve as a plain background. It must be a vectorial bitmap with
    ''' angle 0 and no group. Its position minus TotalSurfaceSecurityBorder must be exactly (0,0),
    ''' and its screen size must equal the active frame's width and height. Any mismatch returns
    ''' False.
    ''' </summary>
    Public Function PPPImageCtlHaveValidBGLayer() As Boolean

        Dim l_PPPImageCtlHaveValidBGLayer As Boolean = False
        Dim l_MainLayerVObj As Cls2010VectorialObject = PPPImgActiveFrame.GetLayerRef(1)
        If l_MainLayerVObj.ObjectType = SelectionObjectType.type_VectorialBitmap Then
            If l_MainLayerVObj.Angle = 0 Then
                If l_MainLayerVObj.RelatedGroupClassID = 0 Then
                    If l_MainLayerVObj.bmScreenLeft - l_MainLayerVObj.TotalSurfaceSecurityBorder = 0 And _
                    l_MainLayerVObj.bmScreenTop - l_MainLayerVObj.TotalSurfaceSecurityBorder = 0 Then
                        If l_MainLayerVObj.bmScreenWidth = Me.ActiveFrameWidthPx Then
                            If l_MainLayerVObj.bmScreenHeight = Me.ActiveFrameHeightPx Then
                                l_PPPImageCtlHaveValidBGLayer = True

                            End If
                        End If
                    End If
                End If
            End If
        End If

        Return l_PPPImageCtlHaveValidBGLayer

    End Function

    ''' <summary>
    ''' Mask creation is delegated entirely to the form's AddNewMask with this control. A preloaded
    ''' form is reused, and the caller keeps it.
    ''' </summary>
    Public Sub CreateNewMask(Optional ByRef l_PreLoadedFrmNewLayerMask As FrmNewLayerMask = Nothing)
        Dim l_FrmNewLayerMask As FrmNewLayerMask
        If l_PreLoadedFrmNewLayerMask Is Nothing Then
            l_FrmNewLayerMask = New FrmNewLayerMask
        Else
            l_FrmNewLayerMask = l_PreLoadedFrmNewLayerMask
        End If

        l_FrmNewLayerMask.AddNewMask(Me)

        If l_PreLoadedFrmNewLayerMask Is Nothing Then
            l_FrmNewLayerMask = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Wraps the Boolean in a property-change command and runs the command overload, so direct
    ''' calls and replayed history steps take the same path.
    ''' </summary>
    Public Function SetObjectsLinkToStylePicker(ByVal LinkToStylePicker As Boolean, Optional ByVal SaveActionToHistory As Boolean = True) As Boolean

        Dim l_ActionCommand As New ClsChangeObjectPropertiesActionCommand
        l_ActionCommand.SetActionCommand(ClsChangeObjectPropertiesActionCommand.ObjectPropertyType.ObjectLinkToStylePicker, LinkToStylePicker)

        SetObjectsLinkToStylePicker = SetObjectsLinkToStylePicker(l_ActionCommand, SaveActionToHistory)
        l_ActionCommand = Nothing

    End Function

    ''' <summary>
    ''' Applies the command's value to every selected object, or to the active object when nothing
    ''' is selected. The change is bracketed by a no-render snapshot entry and an entry holding the
    ''' command.
    ''' </summary>
    Public Function SetObjectsLinkToStylePicker(ByRef l_ActionCommand As ClsChangeObjectPropertiesActionCommand, Optional ByVal SaveActionToHistory As Boolean = True) As Boolean

        If SaveActionToHistory Then AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsNoRenderNeedProperties_Changed_B, "Link to Style Picker")

        Dim l_SelectedVObj As Integer = 0
        Dim l_Vobj As Cls2010VectorialObject
        If ObjectSelected Then
            While GetNextSelectedObject(l_SelectedVObj, l_Vobj) = True
                l_Vobj.LinkVObjToStylePicker = l_ActionCommand.PropertyChangeParms

            End While
        Else
            PPPImgActiveFrame_ActiveObject.LinkVObjToStylePicker = l_ActionCommand.PropertyChangeParms

        End If

        ' Both events are raised even when the value did not change, and the function always
        ' returns True.
        RaiseEvent ActiveSelectedVObjsLinkToStylePickerChanged()
        RaiseEvent ActiveObjectChanged()

        SetObjectsLinkToStylePicker = True

        If SaveActionToHistory Then AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Link to Style Picker", l_ActionCommand)

    End Function


    ''' <summary>
    ''' The ObjectInfoChanged event fires only when the dialog reports that the info was edited. The
    ''' dialog is disposed in either case.
    ''' </summary>
    Public Sub EditActiveLayerInfo()
        Dim l_DlgLayerInfo As New DlgLayerInfo
        If l_DlgLayerInfo.EditObjectInfo(ActiveVObjRef) Then RaiseEvent ObjectInfoChanged(ActiveVObjRef)

        l_DlgLayerInfo.Dispose()

    End Sub

    ''' <summary>
    ''' Lets the user resize the board. The properties start in absolute mode at the current DPI,
    ''' with source and destination both equal to the current frame size and middle-centre
    ''' alignment, so that confirming without changes keeps the current size.
    ''' </summary>
    Public Sub AdjustBoardSizeAndResolution_ViaUserInterface(Optional ByRef ForeStyle As Cls2010Styles = Nothing, Optional ByRef BackStyle As Cls2010Styles = Nothing, Optional ByRef l_PreLoadedFrmBoardSize As FrmBoardSize = Nothing)
        Dim l_FrmBoardSize As FrmBoardSize
        If l_PreLoadedFrmBoardSize Is Nothing Then
            l_FrmBoardSize = New FrmBoardSize
        Else
            l_FrmBoardSize = l_PreLoadedFrmBoardSize
        End If

        If ForeStyle Is Nothing Then
            ForeStyle = New Cls2010Styles(True)
        End If

        If BackStyle Is Nothing Then
            BackStyle = New Cls2010Styles(True)
        End If

        Dim l_ResizingProperties As ImageSizingProperties
        l_ResizingProperties.SizingMode = ImageSizingMode.ModeAbsolute
        l_ResizingProperties.DesDPI = DPI
        l_ResizingProperties.SrcWiPx = Me.ActiveFrameWidthPx
        l_ResizingProperties.SrcHePx = Me.ActiveFrameHeightPx
        l_ResizingProperties.DesWi = Me.ActiveFrameWidthPx
        l_ResizingProperties.DesHe = Me.ActiveFrameHeightPx
        l_ResizingProperties.Alignment.AlignmentMode = PPPContentAlignment.MiddleCenter

        ' The form receives a preview of the whole image and whether layer 1 qualifies as a
        ' background layer. Only when it returns True are the edited properties read back and
        ' passed to AdjustBoardSizeAndResolution.
        If l_FrmBoardSize.AdjustBoardSize(GetPreviewBitmap(RenderPreviewImageMode.ModeEntireImage, False, -1, -1), ForeStyle, BackStyle, l_ResizingProperties, PPPImageCtlHaveValidBGLayer) Then
            AdjustBoardSizeAndResolution(l_ResizingProperties.SizingMode, l_ResizingProperties.Units,
                                         l_ResizingProperties.DesWi, l_ResizingProperties.DesHe,
                                         l_ResizingProperties.Alignment.AlignmentMode,
                                         l_ResizingProperties.Alignment.CustomAlignX,
                                         l_ResizingProperties.Alignment.CustomAlignY,
                                         l_ResizingProperties.DesDPI, l_ResizingProperties.ExpandBGLayer, l_ResizingProperties.BorderBGStyle, True, True)

        End If

        ' Only the local reference is cleared here. A preloaded form is left to the caller.
        If l_PreLoadedFrmBoardSize Is Nothing Then
            l_FrmBoardSize = Nothing
        End If
    End Sub

#End Region

#End Region

End Class
