' Changes the size of the active frame or of the selected objects, and replaces the image shown by
' vector objects. The image can come from a file or from a bitmap. The action-command resize turns
' the requested size into pixels, clamps it, and then resizes the selected layers, the whole image
' or a floated selected area. The bitmap setters change each selected object through
' GetNextSelectedObject, join the old and new screen rectangles into one area, refresh that area
' once, and wrap the change in a before (_B) and after (_A) history pair. Style drags are stored
' in the AsyncTransformVObjStyle_ fields and applied later by TimerAsyncStyleTransform, so only
' the latest request is executed.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports VB2DrawAPI
Imports VBRUN
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class CtlPPPImager
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Resizes according to an action command: SizeMode chooses how the target pixel size is
    ''' computed, and DesResizeType chooses what is resized (selected layers, the whole image, or a
    ''' floated selected area).
    ''' </summary>
    Public Sub ResizeActiveFrame(ByRef l_ActionCommand As ClsCanvasActionCommand, Optional ByVal AddSelectActionToHistory As Boolean = True, Optional RefreshScreen As Boolean = True)
        '[1.] SetOutputSize button - The user will OVERRIDE the current ActiveFrame size
        '[2.] IncreaseSize button - The user will ADD TO the current ActiveFrame size
        '[3.] DescreseSize button - The user will SUBTRACT TO the current ActiveFrame size
        '[4.] Safe mode - The user will change the current ActiveFrame size by % 

        Dim l_NewPxOutW As Long
        Dim l_NewPxOutH As Long
        ' The DPI and units from the command are set before the desired size, so X_InPixels and
        ' Y_InPixels give the pixel size for that unit system.
        Dim l_Units As New ClsGeometricUnits
        l_Units.DPI = l_ActionCommand.NewDPI
        l_Units.Units = l_ActionCommand.Units
        Select Case l_ActionCommand.SizeMode
            Case ImageSizingMode.ModeAbsolute
                l_Units.x_InCurrentUnits = l_ActionCommand.DesWi
                l_Units.y_InCurrentUnits = l_ActionCommand.DesHe
                l_NewPxOutW = l_Units.X_InPixels
                l_NewPxOutH = l_Units.Y_InPixels
            ' Expand and Contract add or subtract the converted pixel amount to or from SrcWi and
            ' SrcHe. For example, SrcWi 500 with a 100 px expansion gives 600.
            Case ImageSizingMode.Expand
                l_Units.x_InCurrentUnits = l_ActionCommand.DesWi
                l_Units.y_InCurrentUnits = l_ActionCommand.DesHe
                l_NewPxOutW = l_ActionCommand.SrcWi + l_Units.X_InPixels
                l_NewPxOutH = l_ActionCommand.SrcHe + l_Units.Y_InPixels
            Case ImageSizingMode.Contract
                l_Units.x_InCurrentUnits = l_ActionCommand.DesWi
                l_Units.y_InCurrentUnits = l_ActionCommand.DesHe
                l_NewPxOutW = l_ActionCommand.SrcWi - l_Units.X_InPixels
                l_NewPxOutH = l_ActionCommand.SrcHe - l_Units.Y_InPixels
            ' Percentage mode uses the current active frame size, not SrcWi. An 800 px wide frame
            ' at DesWi 150 gives 1200. The Double result is rounded to even when stored in a Long,
            ' so 400.5 becomes 400.
            Case ImageSizingMode.ModeRelativPepercentage
                l_NewPxOutW = ActiveFrameWidthPx * (l_ActionCommand.DesWi / 100)
                l_NewPxOutH = ActiveFrameHeightPx * (l_ActionCommand.DesHe / 100)
        End Select

        ' Contract or a small percentage can give zero or a negative size, which is why 1 is
        ' passed as the lower bound to LimitValue.
        l_NewPxOutW = LimitValue(l_NewPxOutW, 1, MaxImageWiHe)
        l_NewPxOutH = LimitValue(l_NewPxOutH, 1, MaxImageWiHe)

        Select Case l_ActionCommand.DesResizeType
            Case RenderPreviewImageMode.ModeSelectedLayers
                If GetSelectedObjectsCount() > 0 Then
                    ' The width change is applied first with a zero height delta, and then the
                    ' height change with a zero width delta. Each delta is measured from SrcWi or
                    ' SrcHe, so a 500 to 650 px width change passes +150.
                    ChangeObjectByWiHe_ByDelta(l_NewPxOutW - l_ActionCommand.SrcWi, 0, True, ObjectResizeAndMoveModeEnum.ResizeObjectSE, False, False, True)
                    SetONautoRunLastHistoryAction("")
                    ChangeObjectByWiHe_ByDelta(0, l_NewPxOutH - l_ActionCommand.SrcHe, True, ObjectResizeAndMoveModeEnum.ResizeObjectSE, False, False, True)
                Else
                    MsgBox("No Selected Layers/Objects Were Found. Please Select The Desired Layers/Objects And Try Again")
                End If
            Case RenderPreviewImageMode.ModeEntireImage
                If AddSelectActionToHistory = True Then
                    ' The _B entry stores the full object data before the resize. The matching _A
                    ' entry further down stores it after the resize, together with the command.
                    AddActionToHistory(HistoryAddActionType.Object_AllImageObjectsFULLDATA_Changed_B, "Resize Image", Nothing, False)
                End If

                ' The size-based overload below refreshes the view whenever a frame exists, even
                ' when RefreshScreen is False. The RefreshScreen block adds an auto-fit on top of
                ' that.
                ResizeActiveFrame(l_NewPxOutW, l_NewPxOutH, l_ActionCommand.DesResizeVectorialRelateds, l_ActionCommand.DesResizeTextFonts, l_ActionCommand.DesResizeEffectsLevel, l_ActionCommand.DesResizeBitmapAlgorithm)
                RefreshAllAciveFrameGroupsMembers()

                'If this action is called via Action command then just refresh the control DPI
                If l_ActionCommand.NewDPI > 0 Then
                    DPI = l_ActionCommand.NewDPI
                End If

                If RefreshScreen Then
                    FitAndRefreshCtl(-1, -1, True)
                    RefreshAllTexts()
                    AutoFit(True)
                End If

                If AddSelectActionToHistory = True Then
                    AddActionToHistory(HistoryAddActionType.ObjectChangedByActionCommand_Change_A, "Resize Image", l_ActionCommand, False)
                End If

            Case RenderPreviewImageMode.ModeSelectedArea
                ' The selection is resized only when FloatSelectedAreaContect reports success.
                ' Both deltas are applied in one call, unlike the selected-layers case.
                If FloatSelectedAreaContect(True, True) Then
                    ChangeObjectByWiHe_ByDelta(l_NewPxOutW - l_ActionCommand.SrcWi, l_NewPxOutH - l_ActionCommand.SrcHe, True, ObjectResizeAndMoveModeEnum.ResizeObjectSE, False, False, True)
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Resizes the active frame to an exact pixel size. After the frame resizes itself, the view
    ''' adapter is reset to the frame origin and the new real size, and the control is refitted.
    ''' Nothing happens when there is no active frame.
    ''' </summary>
    Public Sub ResizeActiveFrame(ByVal NewPxOutW As Long, ByVal NewPxOutH As Long, Optional ByVal ResizeVectorialRelateds As Boolean = True, Optional ByVal ResizeTextFonts As Boolean = True, Optional ByVal ResizeEffectsLevel As Boolean = True, Optional BitmapResizeAlgorytihm As InterpolationMode = InterpolationMode.Default)

        ' This overload clamps again, with MinImageWiHe as the lower bound, so direct callers are
        ' held to the same limits as the action-command path.
        NewPxOutW = LimitValue(NewPxOutW, MinImageWiHe, MaxImageWiHe)
        NewPxOutH = LimitValue(NewPxOutH, MinImageWiHe, MaxImageWiHe)

        If PPPImgActiveFrame Is Nothing = False Then
            PPPImgActiveFrame.VectorialFrameResize(NewPxOutW, NewPxOutH, ResizeVectorialRelateds, ResizeTextFonts, ResizeEffectsLevel, BitmapResizeAlgorytihm)

            ' The view adapter must be reset to the new real dimensions before FitAndRefreshCtl
            ' runs. Otherwise the fit would use the old frame size.
            ViewAdapter.RealX = 0
            ViewAdapter.RealY = 0
            ViewAdapter.RealWidth = PPPImgActiveFrame.ImageRealWidth
            ViewAdapter.RealHeight = PPPImgActiveFrame.ImageRealHeight

            FitAndRefreshCtl(-1, -1, True)
            RefreshAllTexts()
        End If
    End Sub

    ''' <summary>
    ''' Picks a working bitmap size for an output size. Small outputs get extra resolution, and the
    ''' result is capped to the source pixel size. The sign of each output dimension is kept, so
    ''' flipped objects with negative width or height keep their direction.
    ''' </summary>
    Private Sub SetRecomendedAdditionalBitmapQuality(SrcWi As Long, SrcHe As Long, ByRef OutWi As Long, ByRef OutHe As Long)
        'The more you will enlarge a bitmap the bitmap quality will get low
        'This is a cure for that. When enlarging a bitmap we can ADD MORE QUALITY
        'During the Enlargement by way of scale up procedure
        Dim MultRecDir As Long
        Dim MultRecDirY As Long
        Dim AutoZoomLevel As Double
        ' Dividing a value by its own absolute value gives +1 or -1. This sign is removed for the
        ' calculation and put back at the end.
        MultRecDir = OutWi / Math.Abs(OutWi)
        MultRecDirY = OutHe / Math.Abs(OutHe)

        SrcWi = Math.Abs(SrcWi)
        SrcHe = Math.Abs(SrcHe)
        OutWi = Math.Abs(OutWi)
        OutHe = Math.Abs(OutHe)

        'The smaller the output area, the larger the zoom level applied

        AutoZoomLevel = 1
        Dim l_NewArea As Long
        l_NewArea = OutWi * OutHe
        If l_NewArea >= 0 And l_NewArea <= (200 * 200) Then
            AutoZoomLevel = 4
        ElseIf l_NewArea >= ((200 * 200) + 1) And l_NewArea <= (400 * 400) Then
            AutoZoomLevel = 3
        ElseIf l_NewArea >= ((400 * 400) + 1) And l_NewArea <= (600 * 600) Then
            AutoZoomLevel = 2
        ElseIf l_NewArea >= ((600 * 600) + 1) And l_NewArea <= (1000 * 1000) Then
            AutoZoomLevel = 1.5
        ElseIf l_NewArea >= ((1000 * 1000) + 1) And l_NewArea <= ((1500 * 1500)) Then
            AutoZoomLevel = 1.5
        ElseIf l_NewArea >= ((1500 * 1500) + 1) And l_NewArea <= ((2000 * 2000)) Then
            AutoZoomLevel = 1.25
        Else
            AutoZoomLevel = 1
        End If


        ' Worked example: an output of 300x200 has an area of 60000, so zoom 3 gives 900x600. With
        ' an 800x600 source, the width check below gives ratio 1.125, so the result is 800 by 533
        ' (600/1.125 rounded into a Long).
        OutWi = OutWi * AutoZoomLevel
        OutHe = OutHe * AutoZoomLevel

        'ONLY limit the OutWi== to the SrcWi
        Dim l_ZoomRatio As Double
        ' Each axis is capped to the source size, and the other axis is scaled by the same ratio,
        ' so the zoomed aspect is kept. After both checks neither dimension is larger than the
        ' source. A 100x100 source therefore never yields more than 100x100, however large the
        ' object is.
        If OutWi > SrcWi Then
            l_ZoomRatio = OutWi / SrcWi
            OutWi = SrcWi
            OutHe = OutHe / l_ZoomRatio
        End If
        If OutHe > SrcHe Then
            l_ZoomRatio = OutHe / SrcHe
            OutHe = SrcHe
            OutWi = OutWi / l_ZoomRatio
        End If

        '(2)
        OutWi = OutWi * MultRecDir 'Add back the negative cases - IF EXISTS
        OutHe = OutHe * MultRecDirY
    End Sub

    ''' <summary>
    ''' Loads an image file, renders it at full size, and sizes it for the object by fit or stretch.
    ''' The result is installed either as the object's own bitmap or as its custom-image fill, and
    ''' the area the object covered before and after is redrawn. Any exception is shown in a message
    ''' box, and the object keeps whatever changes were already made.
    ''' </summary>
    Public Sub SetObjectStyleBitmap_FromFile(ByRef l_Vobj As Cls2010VectorialObject, ByVal l_ImagePath As String, Optional ByVal RefreshView As Boolean = True, Optional ResizeMode As SetVobjBitmap_AspectRatioMode = SetVobjBitmap_AspectRatioMode.AskUser)
        ' The screen rectangle is taken before any change, so the refresh can also cover the area
        ' the object no longer occupies.
        Dim LastVobjRect As System.Drawing.Rectangle = l_Vobj.Get_bmScreenRect
        Try
            Dim l_TmpImageHolder As New ClsPPPImageHolder
            l_TmpImageHolder.CreateNew(l_ImagePath, "", True, False)

            Dim l_NewImageWi As Double
            Dim l_NewImageHe As Double
            Dim ImageAspectRatio As Double
            Dim VobjBmAspectRatio As Double

            Dim l_ImageBuffer As Bitmap
            ' The holder is rendered at scale 1 over its full real size, so l_ImageBuffer has the
            ' image's native pixel dimensions.
            l_TmpImageHolder.RenderImageIntoBitmap(l_ImageBuffer, 0, 0, l_TmpImageHolder.ImageRealWidth, l_TmpImageHolder.ImageRealHeight, 1, False, False, False, False, "", 0)

            l_TmpImageHolder = Nothing

            ImageAspectRatio = l_ImageBuffer.Width / l_ImageBuffer.Height

            ' The object's ratio uses Abs because a flipped object can have a negative width or
            ' height. The size values below keep that sign until the bitmap is created.
            VobjBmAspectRatio = Math.Abs(l_Vobj.Width / l_Vobj.Height)
            Dim l_RectSrc As System.Drawing.Rectangle
            Dim l_RectDes As System.Drawing.Rectangle

            Dim AspectRatioMode As SetVobjBitmap_AspectRatioMode

            'Decide whether To Stretch Or To CROP The New Bitmap To The Previous Bitmap
            '1. Stretching Is done close To the vObject size
            '2. Cropping is already done On the Object itself
            If ImageAspectRatio >= VobjBmAspectRatio - 0.3 And ImageAspectRatio <= VobjBmAspectRatio + 0.3 Then
                AspectRatioMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill
            Else
                Select Case ResizeMode
                    Case SetVobjBitmap_AspectRatioMode.AskUser
                        Dim l_DlgSelectStretchMode As New DlgSelectStretchMode
                        ' With AskUser the choice is made in the dialog for each object. The
                        ' multi-object overload passes a mode it has already asked for when
                        ' several objects are selected.
                        AspectRatioMode = l_DlgSelectStretchMode.SelectImageStretchMode
                    Case SetVobjBitmap_AspectRatioMode.AutoFit
                        AspectRatioMode = SetVobjBitmap_AspectRatioMode.AutoFit
                    Case SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill
                        AspectRatioMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill
                    Case SetVobjBitmap_AspectRatioMode.Stretch
                        AspectRatioMode = SetVobjBitmap_AspectRatioMode.Stretch
                End Select
            End If

            If AspectRatioMode = SetVobjBitmap_AspectRatioMode.AutoFit Or AspectRatioMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill Then
                'Fit the image into the vObject keeping the image ratio
                If VobjBmAspectRatio < ImageAspectRatio Then
                    l_NewImageWi = l_Vobj.Width
                    l_NewImageHe = l_NewImageWi / ImageAspectRatio
                Else
                    l_NewImageHe = l_Vobj.Height
                    l_NewImageWi = l_NewImageHe * ImageAspectRatio
                End If
            Else
                'The user wants a stretched Image
                l_NewImageWi = l_Vobj.Width
                l_NewImageHe = l_Vobj.Height
            End If

            ' The native image size acts as the cap, so the working bitmap is never larger than
            ' the source on either axis. The Double sizes are passed ByRef to Long parameters and
            ' come back as whole numbers.
            Dim BmpOutSizeCorrWi As Long = l_ImageBuffer.Width
            Dim BmpOutSizeCorrHe As Long = l_ImageBuffer.Height
            SetRecomendedAdditionalBitmapQuality(BmpOutSizeCorrWi, BmpOutSizeCorrHe, l_NewImageWi, l_NewImageHe)

            ' Abs removes the sign kept for flipped objects, because a Bitmap needs positive
            ' dimensions. The 24 bpp format drops any alpha channel in the source.
            Dim l_bmBackLayerIMG_Clone As Bitmap = New Bitmap(Math.Abs(l_NewImageWi), Math.Abs(l_NewImageHe), PixelFormat.Format24bppRgb)
            Dim g As System.Drawing.Graphics = Graphics.FromImage(l_bmBackLayerIMG_Clone)
            l_RectSrc = New Rectangle(0, 0, l_ImageBuffer.Width, l_ImageBuffer.Height)
            l_RectDes = New Rectangle(0, 0, l_bmBackLayerIMG_Clone.Width, l_bmBackLayerIMG_Clone.Height)
            g.InterpolationMode = InterpolationMode.Bilinear
            g.DrawImage(l_ImageBuffer, l_RectDes, l_RectSrc, GraphicsUnit.Pixel)
            g.Dispose()

            ' A bitmap-type object receives the scaled bitmap itself, which is not disposed here.
            ' For any other object type the image is copied into a new fill bitmap, and the
            ' temporary bitmap is then disposed.
            If l_Vobj.ObjectType = SelectionObjectType.type_VectorialBitmap Then

                l_Vobj.VObjBitmap_SetBitmap(l_bmBackLayerIMG_Clone, 0, 0, l_bmBackLayerIMG_Clone.Width, l_bmBackLayerIMG_Clone.Height)
            Else
                l_Vobj.FillStyle.StyleCustomImage = New Bitmap(l_bmBackLayerIMG_Clone.Width, l_bmBackLayerIMG_Clone.Height, PixelFormat.Format24bppRgb)
                CloneBitmapUsingGraphics(l_bmBackLayerIMG_Clone, l_Vobj.FillStyle.StyleCustomImage, -1, -1, False, InterpolationMode.Bilinear)
                l_bmBackLayerIMG_Clone.Dispose()

                ' The fill is switched to custom-image mode, and scale, angle and offsets go back
                ' to 100, 0 and 0. This way the new image starts from a neutral placement rather
                ' than the previous fill's settings.
                l_Vobj.FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
                l_Vobj.FillStyle.StyleCustomImagePath = ""
                l_Vobj.FillStyle.StyleCustomImageScale = 100 'By Default
                l_Vobj.FillStyle.StyleCustomImageScaleX = 100
                l_Vobj.FillStyle.StyleCustomImageScaleY = 100
                l_Vobj.FillStyle.StyleCustomImageAngle = 0
                l_Vobj.FillStyle.StyleCustomImage_OffsetX_Prec = 0
                l_Vobj.FillStyle.StyleCustomImage_OffsetY_Prec = 0

            End If

            ' The WrapMode field records the chosen mode. AutoFit is stored as 1000 and
            ' AutoFit_MaxFill as 1001, values outside the WrapMode members, while Stretch uses
            ' Clamp.
            If AspectRatioMode = SetVobjBitmap_AspectRatioMode.AutoFit Then
                l_Vobj.FillStyle.StyleCustomImageWrapMode = CType(1000, System.Drawing.Drawing2D.WrapMode)
            ElseIf AspectRatioMode = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill Then
                l_Vobj.FillStyle.StyleCustomImageWrapMode = CType(1001, System.Drawing.Drawing2D.WrapMode)
            Else
                l_Vobj.FillStyle.StyleCustomImageWrapMode = System.Drawing.Drawing2D.WrapMode.Clamp
            End If

            l_ImageBuffer.Dispose()
            l_ImageBuffer = Nothing

            ' The object's final image buffer is rebuilt so that the next screen refresh shows the
            ' new bitmap.
            l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.RenderFinalImageBuffer, True, Nothing, False, False, False)

            If RefreshView = True Then
                Dim NewVobjRect As System.Drawing.Rectangle = l_Vobj.Get_bmScreenRect
                ' The redrawn area is the union of the old and new rectangles plus a border,
                ' limited to the view.
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(GetTotalRect(LastVobjRect, NewVobjRect, AdditionalFrameBorderToRefresh)), False, 0)
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Applies an image file to every selected vector object, or to the active object when nothing
    ''' is selected, between a before and after history entry. All changed areas are redrawn once at
    ''' the end instead of once per object.
    ''' </summary>
    Public Sub SetObjectStyleBitmap_FromFile(ByVal l_ImagePath As String, Optional ByVal AddSetObjectStyleBitmapToHistory As Boolean = True)
        Dim i As Integer = 0

        Dim l_VObj As Cls2010VectorialObject
        Dim LastVobjRect As Boolean = False
        Dim TotalVobjRect As System.Drawing.Rectangle

        Dim lVObj_ResizeMode As SetVobjBitmap_AspectRatioMode = SetVobjBitmap_AspectRatioMode.AskUser
        ' With more than one selected object the stretch mode is asked for once and reused, so the
        ' user is not prompted for each object. With a single object AskUser is passed through,
        ' and the prompt then appears only when the aspect ratios differ.
        If PPPSelectedObjectsClc.Count > 1 Then
            Dim l_DlgSelectStretchMode As New DlgSelectStretchMode
            lVObj_ResizeMode = l_DlgSelectStretchMode.SelectImageStretchMode
        Else
            lVObj_ResizeMode = SetVobjBitmap_AspectRatioMode.AskUser
        End If

        If AddSetObjectStyleBitmapToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_B, "Change Objects Bitmap", Nothing, False)
        End If

        If ObjectSelected = True Then
            ' The index starts at 0, and GetNextSelectedObject moves it to 1 on the first call,
            ' which matches the 1-based collection. The flag LastVobjRect tells whether
            ' TotalVobjRect has been started yet.
            Do While GetNextSelectedObject(i, l_VObj)
                SetObjectStyleBitmap_FromFile(l_VObj, l_ImagePath, False, lVObj_ResizeMode)
                If LastVobjRect = False Then
                    LastVobjRect = True
                    Dim NewVobjRect As System.Drawing.Rectangle = l_VObj.Get_bmScreenRect
                    Dim l_TotalAreaToRefresh As System.Drawing.Rectangle = NewVobjRect
                    TotalVobjRect = l_TotalAreaToRefresh
                Else
                    Dim NewVobjRect As System.Drawing.Rectangle = l_VObj.Get_bmScreenRect
                    Dim l_TotalAreaToRefresh As System.Drawing.Rectangle = GetTotalRect(TotalVobjRect, NewVobjRect, AdditionalFrameBorderToRefresh)
                    TotalVobjRect = l_TotalAreaToRefresh
                End If
            Loop
            ' In partial mode the picture box image is replaced with a clone of
            ' PicImgV_Image_Buffer before the joined rectangle is redrawn over it. The previous
            ' image is disposed first.
            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
            Else
                If PicImgV.Image Is Nothing = False Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalVobjRect), False, 0)
            End If
        Else
            ' With nothing selected, the single-object overload does its own refresh (RefreshView
            ' True).
            SetObjectStyleBitmap_FromFile(PPPImgActiveFrame_ActiveObject, l_ImagePath, True, lVObj_ResizeMode)
        End If
        If AddSetObjectStyleBitmapToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_A, "Change Objects Bitmap", Nothing, False)
        End If
    End Sub

    ''' <summary>
    ''' Shows the image open dialog, applies the first chosen file to the selected or active
    ''' objects, and remembers that file's folder for the next dialog. Nothing happens if the dialog
    ''' returns no files.
    ''' </summary>
    Public Sub SetObjectStyleBitmap_FromFile(Optional ByVal AddSetObjectStyleBitmapToHistory As Boolean = True)
        Dim l_ShellRelated As New ClsShellRelateds  'Used to SHOW the windows API Filter
        Dim l_FileNames As String() = l_ShellRelated.FileOpenWithPreview(Glbl_LastTemplatesOpenImageDialogPath, False, FileOpenDialogWP_GraphicFilterType.All_SupportedGraphicsAndProjects, 10, GlblSavePropertiesKey1)
        GC.Collect()
        If l_FileNames Is Nothing = False Then
            Dim i As Integer = 0
            SetObjectStyleBitmap_FromFile(l_FileNames(i), AddSetObjectStyleBitmapToHistory)
            Try
                ' A failure to read the parent folder is ignored, so the image is still applied
                ' and only the remembered folder stays unchanged.
                Glbl_LastTemplatesOpenImageDialogPath = FileIO.FileSystem.GetParentPath(l_FileNames(0))
            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Gives a bitmap-type object a new bitmap and rebuilds its final image buffer. When
    ''' RefreshView is set, the union of the old and new screen rectangles is redrawn.
    ''' </summary>
    Public Sub SetObjectStyleBitmap_FromBitmap(ByRef l_Vobj As Cls2010VectorialObject, ByRef l_Bmp As Bitmap, Optional ByVal RefreshView As Boolean = True)
        Dim LastVobjRect As System.Drawing.Rectangle = l_Vobj.Get_bmScreenRect

        l_Vobj.VObjBitmap_SetBitmap(l_Bmp, 0, 0, 0, 0)

        'Now change also the vobject that Is Drawn
        l_Vobj.RenderObjectToInnerBuffers(VObj_RenderState.RenderFinalImageBuffer, True, Nothing, False, False, False)

        'Note - Must Refresh workspace
        If RefreshView = True Then
            Dim NewVobjRect As System.Drawing.Rectangle = l_Vobj.Get_bmScreenRect
            RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(GetTotalRect(LastVobjRect, NewVobjRect, AdditionalFrameBorderToRefresh)), False, 0)
        End If

    End Sub

    ''' <summary>
    ''' Bitmap counterpart of the file-based multi-object overload. It uses the same history pair,
    ''' selection loop, joined refresh rectangle and active-object fallback, and asks no stretch
    ''' question.
    ''' </summary>
    Public Sub SetObjectStyleBitmap_FromBitmap(ByRef l_Bmp As Bitmap, Optional ByVal AddSetObjectStyleBitmapToHistory As Boolean = True)
        Dim i As Integer = 0

        Dim l_VObj As Cls2010VectorialObject
        Dim LastVobjRect As Boolean = False
        If AddSetObjectStyleBitmapToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_B, "Change Objects Bitmap", Nothing, False)
        End If

        Dim TotalVobjRect As System.Drawing.Rectangle
        If ObjectSelected = True Then

            ' Every selected object is given the same l_Bmp reference. The view is refreshed only
            ' once after the loop.
            Do While GetNextSelectedObject(i, l_VObj)
                SetObjectStyleBitmap_FromBitmap(l_VObj, l_Bmp, False)
                If LastVobjRect = False Then
                    LastVobjRect = True
                    Dim NewVobjRect As System.Drawing.Rectangle = l_VObj.Get_bmScreenRect
                    Dim l_TotalAreaToRefresh As System.Drawing.Rectangle = NewVobjRect
                    TotalVobjRect = l_TotalAreaToRefresh
                Else
                    Dim NewVobjRect As System.Drawing.Rectangle = l_VObj.Get_bmScreenRect
                    Dim l_TotalAreaToRefresh As System.Drawing.Rectangle = GetTotalRect(TotalVobjRect, NewVobjRect, AdditionalFrameBorderToRefresh)
                    TotalVobjRect = l_TotalAreaToRefresh
                End If
            Loop
            If l_CommonActionsFullViewRefreshMode = True Then
                RefresfALLViewRect(False, True, False, 1)
            Else
                If PicImgV.Image Is Nothing = False Then PicImgV.Image.Dispose()
                PicImgV.Image = Nothing
                PicImgV.Image = PicImgV_Image_Buffer.Clone
                RefresfPartOfViewRect_ViaRealCoards(LimitAnyRealRectToViewRect(TotalVobjRect), False, 0)
            End If


        Else
            SetObjectStyleBitmap_FromBitmap(PPPImgActiveFrame_ActiveObject, l_Bmp, True)
        End If

        If AddSetObjectStyleBitmapToHistory = True Then
            AddActionToHistory(HistoryAddActionType.Object_SelectedObjectsFillStyle_Changed_A, "Change Objects Bitmap", Nothing, False)
        End If

    End Sub

    ''' <summary>
    ''' Moves the 1-based index forward and returns the selected item at that position. It returns
    ''' True only when the index is within the collection and the item is a Cls2010VectorialObject.
    ''' </summary>
    Private Function GetNextSelectedObject(ByRef l_LastObjIDX As Integer, ByRef pRetNextSelectedObject As Cls2010VectorialObject) As Boolean
        Dim RefreshObjects As Boolean = False

        l_LastObjIDX = l_LastObjIDX + 1
        ' An index below 1 is lifted to 1, so a negative starting value still begins at the first
        ' item.
        If l_LastObjIDX < 1 Then l_LastObjIDX = 1
        If PPPSelectedObjectsClc.Count > 0 And PPPSelectedObjectsClc.Count >= l_LastObjIDX Then
            ' An item of another type returns False, which ends the callers' Do While loops at
            ' that point, even if more items follow. In that case pRetNextSelectedObject is left
            ' unchanged.
            If TypeOf PPPSelectedObjectsClc.Item(l_LastObjIDX) Is Cls2010VectorialObject Then
                pRetNextSelectedObject = PPPSelectedObjectsClc.Item(l_LastObjIDX)
                RefreshObjects = True
            End If
        End If
        Return RefreshObjects
    End Function

    'Asynchronous transform of the object style during mouse down/up events,
    'to help the graphics performance

    Public ReadOnly Property RenderEffectsDuringTransform As Boolean
        Get
            ' The backing field is set to False on every read, so this property always returns
            ' False.
            l_RenderEffectsDuringTransform = False
            Return l_RenderEffectsDuringTransform
        End Get
    End Property

    ''' <summary>
    ''' Queues a style transform instead of running it now. Each call overwrites the stored
    ''' parameters and enables the timer. Several calls before the next tick collapse into one
    ''' execution with the values of the last call.
    ''' </summary>
    Private Function TransformVObjStyle(ByRef l_VObj As Cls2010VectorialObject, Optional ByVal VObjStryleTransformMode As StyleTransformMode = StyleTransformMode.Transform_FillStyle, Optional ByRef BaseStyleParameters As Cls2010Styles = Nothing, Optional ByVal xDelta As Integer = 0, Optional ByVal yDelta As Integer = 0, Optional ByVal AngleDelta As Double = 0, Optional ByVal ScaleXYdelta As Double = 0, Optional ByVal ScaleXdelta As Double = 0, Optional ByVal ScaleYdelta As Double = 0, Optional ByVal GradCenterPointXdelta As Double = 0, Optional ByVal GradCenterPointYdelta As Double = 0, Optional ByVal FastPreviewMode As Boolean = True)
        AsyncTransformVObjStyle_VObjRef = l_VObj
        AsyncTransformVObjStyle_VObjStryleTransformMode = VObjStryleTransformMode
        AsyncTransformVObjStyle_BaseStyleParametersRef = BaseStyleParameters
        ' Each delta is multiplied by the sign of the object's size, so on a flipped object the
        ' movement is reversed. For example, xDelta 10 on an object with width -200 becomes -10.
        AsyncTransformVObjStyle_xDelta = xDelta * (l_VObj.Width / Math.Abs(l_VObj.Width))
        AsyncTransformVObjStyle_yDelta = yDelta * (l_VObj.Height / Math.Abs(l_VObj.Height))
        AsyncTransformVObjStyle_AngleDelta = AngleDelta
        AsyncTransformVObjStyle_ScaleXYdelta = ScaleXYdelta
        AsyncTransformVObjStyle_ScaleXdelta = ScaleXdelta
        AsyncTransformVObjStyle_ScaleYdelta = ScaleYdelta

        AsyncTransformVObjStyle_GradCenterPointXdelta = GradCenterPointXdelta
        AsyncTransformVObjStyle_GradCenterPointYdelta = GradCenterPointYdelta
        AsyncTransformVObjStyle_FastPreviewMode = FastPreviewMode

        TimerAsyncStyleTransform.Enabled = True 'Done !

    End Function

    Private Sub TimerAsyncStyleTransform_Tick(sender As Object, e As EventArgs) Handles TimerAsyncStyleTransform.Tick
        ' The timer is disabled before running, so each enable leads to exactly one execution, and
        ' a new request made during the transform re-arms it.
        TimerAsyncStyleTransform.Enabled = False 'Avoid multiple timer ticks
        Execute_TransformVObjStyle(AsyncTransformVObjStyle_VObjRef, AsyncTransformVObjStyle_VObjStryleTransformMode, AsyncTransformVObjStyle_BaseStyleParametersRef, AsyncTransformVObjStyle_xDelta, AsyncTransformVObjStyle_yDelta, AsyncTransformVObjStyle_AngleDelta, AsyncTransformVObjStyle_ScaleXYdelta, AsyncTransformVObjStyle_ScaleXdelta, AsyncTransformVObjStyle_ScaleYdelta, AsyncTransformVObjStyle_GradCenterPointXdelta, AsyncTransformVObjStyle_GradCenterPointYdelta, AsyncTransformVObjStyle_FastPreviewMode)
        ' The final transform of a style drag closes the history entry its mouse-down recorded.
        If Not AsyncTransformVObjStyle_FastPreviewMode Then
            If AsyncTransformVObjStyle_VObjStryleTransformMode = StyleTransformMode.Transform_FillStyle Then AddActionToHistory(HistoryAddActionType.Object_ActiveObjectFillStyle_Changed_A, "Change Objects Style", Nothing, False)
            If AsyncTransformVObjStyle_VObjStryleTransformMode = StyleTransformMode.Transform_ShapeOutlineStyle Then AddActionToHistory(HistoryAddActionType.Object_ActiveObjectOutlineStyle_Changed_A, "Change Objects Style", Nothing, False)
        End If
        ' The object and style references are cleared after use, so the control does not keep them
        ' alive until the next transform.
        AsyncTransformVObjStyle_VObjRef = Nothing
        AsyncTransformVObjStyle_BaseStyleParametersRef = Nothing
    End Sub

End Class
