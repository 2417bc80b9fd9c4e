''' <summary>
''' A selectable thumbnail control that previews one image function on a sample bitmap and can later
''' replay that function on a CtlPPPImager. One of three InitControl overloads must run first. Each
''' overload stores the function in the fields: raster action settings, an overlay file path, or a
''' private clone of a vectorial object. It then sets FunctionMode, draws the preview into
''' PicFunctionPrev and clears the selection. ExcuteFunction switches on FunctionMode and reapplies
''' the stored function to the imager it is given, either as a preview or as a real apply. Clicks
''' only raise ThumbClicked, and Selected only changes the background colour.
''' </summary>
Public Class CtlStarterFunctionThumb
    ''' <summary>
    ''' Passes the control itself. Nothing in this class selects the thumb on click, so the handler
    ''' of this event decides what follows.
    ''' </summary>
    Public Event ThumbClicked(ByRef FunctionThumb As CtlStarterFunctionThumb)

    ''' <summary>
    ''' Decides how ExcuteFunction replays the stored function. NoSet and VectorialAction do nothing
    ''' there. The file modes reload VObjOverlayFilePath, and the cloned modes reuse the clone held
    ''' in Ratser_AdditionalAdvancedParams.
    ''' </summary>
    Enum StarterFunctionThumb_FunctioMode
        NoSet = 0
        RasterFunction = 1
        VectorialAction = 2
        ObjectOverlayAction = 3
        ClonedObjectOverlayAction = 4
        FrameFromObjectFile = 5
        FrameFromClonedObject = 6

    End Enum

    ''' <summary>
    ''' Stays NoSet (0) until an InitControl overload sets it, so calling ExcuteFunction on a fresh
    ''' control does nothing.
    ''' </summary>
    Dim FunctionMode As StarterFunctionThumb_FunctioMode

    ''' <summary>
    ''' Backing field for Selected. It is written only through Selected, so the background colour
    ''' always matches it.
    ''' </summary>
    Dim l_Selected As Boolean = False

    Dim CurRatsreAction As CtlPPPImager.RasterActionType

    ''' <summary>
    ''' Raster settings saved by the raster overload without the preview factors, so ExcuteFunction
    ''' replays them at full value. The cloned-object overload also uses
    ''' Ratser_AdditionalAdvancedParams to hold its private object.
    ''' </summary>
    Dim Ratser_TextureOrMaskStyle As Object = Nothing
    Dim Ratser_OutputBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal
    Dim Ratser_PreviewMode As Boolean = False
    Dim Ratser_OutputOpacity As Integer = 255
    Dim Ratser_Param1 As Double = 0.0#
    Dim Ratser_Param2 As Double = 0.0#
    Dim Ratser_Param3 As Double = 0.0#
    Dim Ratser_Param4 As Double = 0.0#
    Dim Ratser_Param5 As Double = 0.0#
    Dim Ratser_Param6 As Double = 0.0#
    Dim Ratser_RunCommandMode As RasterActionMode = RasterActionMode.RunActionOnObjectBitmap
    Dim Ratser_AdditionalAdvancedParams As Object = Nothing
    Dim Ratser_ExtraModeParam1 As Double = 0.0#
    Dim Ratser_ExtraModeParam2 As Double = 0.0#
    Dim Ratser_ExtraModeParam3 As Double = 0.0#
    Dim Ratser_ExtraHQParam As Double = 0.0#

    ''' <summary>
    ''' Set by the file overlay overload whenever the file exists, even if the load that follows
    ''' fails. ExcuteFunction reloads the object from this path on every call.
    ''' </summary>
    Dim VObjOverlayFilePath As String = ""

    ''' <summary>
    ''' Raster overload: stores the action and its settings, then renders a thumbnail by applying
    ''' the action to a copy of PrevImg. Each ParamN is multiplied by its preview factor for the
    ''' thumbnail only. For example, Param1 = 20 with Param1_PreviewFactor = 0.25 draws the
    ''' thumbnail with 5, while ExcuteFunction later uses 20.
    ''' </summary>
    Sub InitControl(ByRef PrevImg As Bitmap, ByVal RatsreAction As CtlPPPImager.RasterActionType, _
    Optional ByRef RelatedPPPImageCtl As CtlPPPImager = Nothing, _
    Optional ByVal FunctionInfo As String = "", _
    Optional ByRef l_TextureOrMaskStyle As Object = Nothing, _
    Optional ByVal OutputBlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, _
    Optional ByVal PreviewMode As Boolean = False, _
    Optional ByVal OutputOpacity As Integer = 255, _
    Optional ByVal Param1 As Double = 0.0#, _
    Optional ByVal Param2 As Double = 0.0#, _
    Optional ByVal Param3 As Double = 0.0#, _
    Optional ByVal Param4 As Double = 0.0#, _
    Optional ByVal Param5 As Double = 0.0#, _
    Optional ByVal Param6 As Double = 0.0#, _
    Optional ByVal l_RunCommandMode As RasterActionMode = RasterActionMode.RunActionOnObjectBitmap, _
    Optional ByRef AdditionalAdvancedParams As Object = Nothing, _
    Optional ByVal ShowRaterizeMessageAlert As Boolean = True, _
    Optional ByVal RefreshView As Boolean = True, _
    Optional ByVal ExtraModeParam1 As Double = 0.0#, _
    Optional ByVal ExtraModeParam2 As Double = 0.0#, _
    Optional ByVal ExtraModeParam3 As Double = 0.0#, _
    Optional ByVal ExtraHQParam As Double = 0.0#, _
    Optional ByVal Param1_PreviewFactor As Double = 1.0#, _
    Optional ByVal Param2_PreviewFactor As Double = 1.0#, _
    Optional ByVal Param3_PreviewFactor As Double = 1.0#, _
    Optional ByVal Param4_PreviewFactor As Double = 1.0#, _
    Optional ByVal Param5_PreviewFactor As Double = 1.0#, _
    Optional ByVal Param6_PreviewFactor As Double = 1.0#)


        FunctionMode = StarterFunctionThumb_FunctioMode.RasterFunction

        CurRatsreAction = RatsreAction

        Ratser_TextureOrMaskStyle = l_TextureOrMaskStyle
        Ratser_OutputBlendMode = OutputBlendMode
        Ratser_PreviewMode = PreviewMode
        Ratser_OutputOpacity = OutputOpacity
        Ratser_Param1 = Param1
        Ratser_Param2 = Param2
        Ratser_Param3 = Param3
        Ratser_Param4 = Param4
        Ratser_Param5 = Param5
        Ratser_Param6 = Param6
        Ratser_RunCommandMode = l_RunCommandMode
        Ratser_AdditionalAdvancedParams = AdditionalAdvancedParams
        Ratser_ExtraModeParam1 = ExtraModeParam1
        Ratser_ExtraModeParam2 = ExtraModeParam2
        Ratser_ExtraModeParam3 = ExtraModeParam3
        Ratser_ExtraHQParam = ExtraHQParam

        LblFunctionInfo.Text = FunctionInfo

        ' Works on a copy so the caller's sample bitmap is left unchanged and each thumbnail gets
        ' its own image.
        Dim l_Prev_BMP As Bitmap = PrevImg.Clone


        Dim l_PPPCtlImg As CtlPPPImager

        Dim OwnPPPCtlImg As Boolean = False

        ' Reuses the caller's imager when one is given, otherwise creates a temporary one.
        ' OwnPPPCtlImg records which case applies so only the temporary imager is disposed below.
        If RelatedPPPImageCtl IsNot Nothing Then
            OwnPPPCtlImg = False
            l_PPPCtlImg = RelatedPPPImageCtl
        Else
            OwnPPPCtlImg = True
            l_PPPCtlImg = New CtlPPPImager
        End If

        ' With a texture or mask style, the action runs through the imager's own image: the copy
        ' is loaded with CreateNewImage and the result is read back with GetPreviewBitmap. When a
        ' related imager is passed, that load happens on the caller's control.
        If l_TextureOrMaskStyle IsNot Nothing Then

            l_PPPCtlImg.CreateNewImage(l_Prev_BMP, "")


            ' The thumbnail passes True in the slot where ExcuteFunction passes
            ' Ratser_PreviewMode, so the stored PreviewMode only affects the later replay.
            l_PPPCtlImg.ApplyRasterAction(RatsreAction, False, "", True, Ratser_TextureOrMaskStyle, Ratser_OutputBlendMode, True, Ratser_OutputOpacity, Ratser_Param1 * Param1_PreviewFactor, Ratser_Param2 * Param2_PreviewFactor, Ratser_Param3 * Param3_PreviewFactor, Ratser_Param4 * Param4_PreviewFactor, Ratser_Param5 * Param5_PreviewFactor, Ratser_Param6 * Param6_PreviewFactor, _
                                         Ratser_RunCommandMode, Ratser_AdditionalAdvancedParams, False, True, Ratser_ExtraModeParam1, Ratser_ExtraModeParam2, Ratser_ExtraModeParam3, Ratser_ExtraHQParam)

            PicFunctionPrev.Image = l_PPPCtlImg.GetPreviewBitmap(RenderPreviewImageMode.ModeEntireImage)
        Else


            ' Without a style, the overload that takes a bitmap draws straight into l_Prev_BMP,
            ' which then becomes the thumbnail image.
            l_PPPCtlImg.ApplyRasterAction(l_Prev_BMP, Nothing, 0, 0, RatsreAction, Ratser_OutputBlendMode, Ratser_OutputOpacity, True, Ratser_Param1 * Param1_PreviewFactor, Ratser_Param2 * Param2_PreviewFactor, Ratser_Param3 * Param3_PreviewFactor, Ratser_Param4 * Param4_PreviewFactor, Ratser_Param5 * Param5_PreviewFactor, Ratser_Param6 * Param6_PreviewFactor, _
                                         Ratser_AdditionalAdvancedParams, Ratser_ExtraModeParam1, Ratser_ExtraModeParam2, Ratser_ExtraModeParam3, Ratser_ExtraHQParam)

            PicFunctionPrev.Image = l_Prev_BMP
            PicFunctionPrev.Refresh()

        End If

        ' Only an imager created above is disposed. One passed in belongs to the caller.
        If OwnPPPCtlImg Then

            l_PPPCtlImg.Dispose()
            l_PPPCtlImg = Nothing

        End If

        ' Initialisation ends unselected, with the normal control background.
        Selected = False

    End Sub

    ''' <summary>
    ''' File overlay overload: loads a vectorial object from the file only to draw the thumbnail,
    ''' keeps the path for ExcuteFunction and disposes the object. If the file is missing, the load
    ''' returns False or an exception is thrown, the method returns early. FunctionMode, the label
    ''' and the preview then keep their previous values.
    ''' </summary>
    Public Sub InitControl(ByRef PrevImg As Bitmap, ByVal l_OverlayVObjFilePath As String, _
                           Optional ByVal FunctionInfo As String = "", Optional ByRef RelatedPPPImageCtl As CtlPPPImager = Nothing, Optional ByVal l_FunctionMode As StarterFunctionThumb_FunctioMode = StarterFunctionThumb_FunctioMode.ObjectOverlayAction)


        Dim l_VObj As New Cls2010VectorialObject(True)

        If FileIO.FileSystem.FileExists(l_OverlayVObjFilePath) Then

            VObjOverlayFilePath = l_OverlayVObjFilePath

            Try
                If l_VObj.LoadVObjFromFile(VObjOverlayFilePath) = False Then

                    l_VObj.Dispose()
                    l_VObj = Nothing
                    Exit Sub

                Else

                    FunctionMode = l_FunctionMode

                    LblFunctionInfo.Text = FunctionInfo

                End If

            Catch ex As Exception
                Exit Sub
            End Try

            Dim l_PPPCtlImg As CtlPPPImager

            Dim OwnPPPCtlImg As Boolean = False

            If RelatedPPPImageCtl IsNot Nothing Then
                OwnPPPCtlImg = False
                l_PPPCtlImg = RelatedPPPImageCtl
            Else
                OwnPPPCtlImg = True
                l_PPPCtlImg = New CtlPPPImager
            End If


            ' Frame mode sizes the object to three times the preview and reduces the outline by a
            ' quarter. A 100 x 80 preview gives a 300 x 240 object centred at (150, 120), and an
            ' outline of 8 becomes 6. Rendering is skipped when the loaded file already carried
            ' bitmap buffer information.
            If FunctionMode = StarterFunctionThumb_FunctioMode.FrameFromObjectFile Then

                l_VObj.Width = PrevImg.Width * 3
                l_VObj.Height = PrevImg.Height * 3

                l_VObj.ShapeOutlineW = l_VObj.ShapeOutlineW * 0.75#

                l_VObj.xCenter = l_VObj.Width / 2.0#
                l_VObj.yCenter = l_VObj.Height / 2.0#

                If l_VObj.LastLoadedFile_Had_VObjBimapsBuffersInfo = False Then
                    l_VObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_Init)
                End If

            Else

                ' Other modes fit the object exactly to the preview and always render its buffers.
                l_VObj.Width = PrevImg.Width
                l_VObj.Height = PrevImg.Height

                l_VObj.xCenter = l_VObj.Width / 2.0#
                l_VObj.yCenter = l_VObj.Height / 2.0#

                l_VObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_Init)

            End If
            Dim l_Prev_BMP As Bitmap

            l_Prev_BMP = PrevImg.Clone

            ' Frame modes first pass the copy to ClsBmp with Color.White. Overlay modes draw onto
            ' the sample picture as it is.
            If FunctionMode = StarterFunctionThumb_FunctioMode.FrameFromObjectFile Then
                ClsBmp(l_Prev_BMP, Color.White)
            End If


            ' FillOpacity is a percentage converted to 0 to 255, so 60 gives 153. The object's
            ' screen left and top go in the first two numeric parameter slots as the overlay
            ' position.
            l_PPPCtlImg.ApplyRasterAction(l_Prev_BMP, Nothing, 0, 0, CtlPPPImager.RasterActionType.ObjectOverlay, l_VObj.BlendMode, l_VObj.FillOpacity / 100.0# * 255.0#, True, l_VObj.bmScreenLeft, l_VObj.bmScreenTop, 0.0#, 0.0#, 0.0#, 0.0#, l_VObj, 0, 0, 0, 0)

            PicFunctionPrev.Image = l_Prev_BMP
            PicFunctionPrev.Refresh()

            If OwnPPPCtlImg Then

                l_PPPCtlImg.Dispose()
                l_PPPCtlImg = Nothing

            End If

            Selected = False

            ' Only the path is kept, and ExcuteFunction loads a fresh object each time.
            l_VObj.Dispose()
            l_VObj = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Cloned-object overload: stores a clone of FunctionVObj in Ratser_AdditionalAdvancedParams,
    ''' so later changes to the caller's object do not reach this thumb. It then draws the thumbnail
    ''' from that clone. l_VObj refers to the stored clone itself, so the sizes and outline set
    ''' below stay on it until ExcuteFunction overwrites them.
    ''' </summary>
    Public Sub InitControl(ByRef PrevImg As Bitmap, ByRef FunctionVObj As Cls2010VectorialObject, _
                           Optional ByVal FunctionInfo As String = "", Optional ByRef RelatedPPPImageCtl As CtlPPPImager = Nothing, Optional ByVal l_FunctionMode As StarterFunctionThumb_FunctioMode = StarterFunctionThumb_FunctioMode.ClonedObjectOverlayAction)

        Ratser_AdditionalAdvancedParams = New Cls2010VectorialObject(True)
        FunctionVObj.CloneTo(Ratser_AdditionalAdvancedParams)
        FunctionMode = l_FunctionMode

        LblFunctionInfo.Text = FunctionInfo
        Dim l_VObj As Cls2010VectorialObject = Ratser_AdditionalAdvancedParams

        Dim l_PPPCtlImg As CtlPPPImager

        Dim OwnPPPCtlImg As Boolean = False

        If RelatedPPPImageCtl IsNot Nothing Then
            OwnPPPCtlImg = False
            l_PPPCtlImg = RelatedPPPImageCtl
        Else
            OwnPPPCtlImg = True
            l_PPPCtlImg = New CtlPPPImager
        End If

        ' Works as in the file overload, but the centre is shifted 10 pixels right and down. A 100
        ' x 80 preview gives a 300 x 240 object centred at (160, 130). The 0.75 outline reduction
        ' remains on the stored clone.
        If FunctionMode = StarterFunctionThumb_FunctioMode.FrameFromClonedObject Then

            l_VObj.Width = PrevImg.Width * 3
            l_VObj.Height = PrevImg.Height * 3

            l_VObj.ShapeOutlineW = l_VObj.ShapeOutlineW * 0.75#

            l_VObj.xCenter = l_VObj.Width / 2.0# + 10
            l_VObj.yCenter = l_VObj.Height / 2.0# + 10

            If l_VObj.LastLoadedFile_Had_VObjBimapsBuffersInfo = False Then
                l_VObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_Init)
            End If

        Else

            l_VObj.Width = PrevImg.Width
            l_VObj.Height = PrevImg.Height

            l_VObj.xCenter = l_VObj.Width / 2.0#
            l_VObj.yCenter = l_VObj.Height / 2.0#

            l_VObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_Init)

        End If
        Dim l_Prev_BMP As Bitmap

        l_Prev_BMP = PrevImg.Clone

        If FunctionMode = StarterFunctionThumb_FunctioMode.FrameFromClonedObject Then
            ClsBmp(l_Prev_BMP, Color.White)
        End If

        l_PPPCtlImg.ApplyRasterAction(l_Prev_BMP, Nothing, 0, 0, CtlPPPImager.RasterActionType.ObjectOverlay, l_VObj.BlendMode, l_VObj.FillOpacity / 100.0# * 255.0#, True, l_VObj.bmScreenLeft, l_VObj.bmScreenTop, 0.0#, 0.0#, 0.0#, 0.0#, l_VObj, 0, 0, 0, 0)

        PicFunctionPrev.Image = l_Prev_BMP
        PicFunctionPrev.Refresh()

        If OwnPPPCtlImg Then

            l_PPPCtlImg.Dispose()
            l_PPPCtlImg = Nothing

        End If

        Selected = False

        ' Only the local reference is cleared. The clone stays alive in
        ' Ratser_AdditionalAdvancedParams for ExcuteFunction, which is why it is not disposed
        ' here.
        l_VObj = Nothing

    End Sub


    ''' <summary>
    ''' True shows the system highlight colour as the background, False the normal control colour.
    ''' InitControl sets it to False after drawing the preview.
    ''' </summary>
    Public Property Selected() As Boolean
        Get
            Return l_Selected
        End Get
        Set(ByVal value As Boolean)
            l_Selected = value

            If l_Selected Then
                BackColor = SystemColors.Highlight
            Else
                BackColor = SystemColors.Control
            End If
        End Set
    End Property

    ''' <summary>
    ''' One handler serves both the picture and the label, so a click on either raises ThumbClicked.
    ''' The selection is left unchanged here.
    ''' </summary>
    Private Sub PicorLblClicked(ByVal sender As Object, ByVal e As System.EventArgs) Handles PicFunctionPrev.Click, LblFunctionInfo.Click
        RaiseEvent ThumbClicked(Me)
    End Sub

    ''' <summary>
    ''' Replays the stored function on l_PPPCtlImg according to FunctionMode. In each branch,
    ''' l_PreviewMode picks ApplyRasterActionPreview instead of ApplyRasterAction. Nothing is
    ''' applied when the imager is Nothing or the mode is NoSet or VectorialAction.
    ''' </summary>
    Public Sub ExcuteFunction(ByRef l_PPPCtlImg As CtlPPPImager, ByVal l_PreviewMode As Boolean)

        Dim HrGlas As New ClsHourGlass

        If l_PPPCtlImg IsNot Nothing Then
            Select Case FunctionMode
                Case StarterFunctionThumb_FunctioMode.NoSet, StarterFunctionThumb_FunctioMode.VectorialAction
                Case -1
                    l_PPPCtlImg.RefreshView()

                Case StarterFunctionThumb_FunctioMode.RasterFunction


                    If l_PreviewMode Then
                        ' Both preview and real apply use the stored parameters without the
                        ' thumbnail preview factors.
                        l_PPPCtlImg.ApplyRasterActionPreview(CurRatsreAction, , Ratser_TextureOrMaskStyle, Ratser_OutputBlendMode, Ratser_PreviewMode, Ratser_OutputOpacity, Nothing, Ratser_Param1, Ratser_Param2, Ratser_Param3, Ratser_Param4, Ratser_Param5, Ratser_Param6, Ratser_RunCommandMode, Ratser_AdditionalAdvancedParams, _
                                                                Ratser_ExtraModeParam1, Ratser_ExtraModeParam2, Ratser_ExtraModeParam3, Ratser_ExtraHQParam)
                    Else
                        l_PPPCtlImg.ApplyRasterAction(CurRatsreAction, True, "", True, Ratser_TextureOrMaskStyle, Ratser_OutputBlendMode, Ratser_PreviewMode, Ratser_OutputOpacity, Ratser_Param1, Ratser_Param2, Ratser_Param3, Ratser_Param4, Ratser_Param5, Ratser_Param6, Ratser_RunCommandMode, Ratser_AdditionalAdvancedParams, , , _
                                                                Ratser_ExtraModeParam1, Ratser_ExtraModeParam2, Ratser_ExtraModeParam3, Ratser_ExtraHQParam)

                    End If

                Case StarterFunctionThumb_FunctioMode.ObjectOverlayAction

                    ' A fresh object is loaded from the stored path on each call. A missing file
                    ' skips the apply without notice, and a failed load or an exception returns
                    ' without applying.
                    Dim l_VObj As New Cls2010VectorialObject(True)

                    If FileIO.FileSystem.FileExists(VObjOverlayFilePath) Then

                        Try
                            If l_VObj.LoadVObjFromFile(VObjOverlayFilePath) = False Then
                                l_VObj.Dispose()
                                l_VObj = Nothing
                                Exit Sub
                            End If

                            Dim l_VOpacity As Integer = l_VObj.FillOpacity

                            ' In preview the object is sized in zoomed pixels. An 800 x 600 frame
                            ' at AbsZoomRatio 0.5 gives 400 x 300, while a real apply uses 800 x
                            ' 600. The centre is left as loaded from the file.
                            l_VObj.Width = l_PPPCtlImg.ActiveFrameWidthPx * IIf(l_PreviewMode, l_PPPCtlImg.AbsZoomRatio, 1)
                            l_VObj.Height = l_PPPCtlImg.ActiveFrameHeightPx * IIf(l_PreviewMode, l_PPPCtlImg.AbsZoomRatio, 1)

                            l_VObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_Init)

                            If l_PreviewMode Then

                                l_PPPCtlImg.ApplyRasterActionPreview(1100, , , l_VObj.BlendMode, True, l_VObj.FillOpacity / 100.0# * 255.0#, Nothing, , , , , , , RasterActionMode.RunActionOnObjectBitmap, l_VObj)
                            Else

                                l_PPPCtlImg.ApplyRasterAction(1100, True, "", True, , l_VObj.BlendMode, True, l_VObj.FillOpacity / 100.0# * 255.0#, , , , , , , RasterActionMode.RunActionOnObjectBitmap, l_VObj)

                            End If

                        Catch ex As Exception
                            Exit Sub
                        End Try
                    End If
                    l_VObj.Dispose()
                    l_VObj = Nothing

                Case StarterFunctionThumb_FunctioMode.FrameFromObjectFile

                    Dim l_VObj As New Cls2010VectorialObject(True)

                    If FileIO.FileSystem.FileExists(VObjOverlayFilePath) Then

                        Try
                            If l_VObj.LoadVObjFromFile(VObjOverlayFilePath) = False Then
                                l_VObj.Dispose()
                                l_VObj = Nothing
                                Exit Sub
                            End If

                            Dim l_VOpacity As Integer = l_VObj.FillOpacity

                            ' Sized to the active frame as in the overlay case, but also centred
                            ' on it, with ShapeID reset to 0 before rendering.
                            l_VObj.Width = l_PPPCtlImg.ActiveFrameWidthPx * IIf(l_PreviewMode, l_PPPCtlImg.AbsZoomRatio, 1)
                            l_VObj.Height = l_PPPCtlImg.ActiveFrameHeightPx * IIf(l_PreviewMode, l_PPPCtlImg.AbsZoomRatio, 1)

                            l_VObj.xCenter = l_VObj.Width / 2.0#
                            l_VObj.yCenter = l_VObj.Height / 2.0#

                            l_VObj.ShapeID = 0

                            If FunctionMode = StarterFunctionThumb_FunctioMode.FrameFromObjectFile Then
                                ' A real apply divides the outline by the zoom ratio, so at
                                ' AbsZoomRatio 0.5 an outline of 4 becomes 8. In preview the
                                ' divisor is 1 and the outline is unchanged.
                                l_VObj.ShapeOutlineW = l_VObj.ShapeOutlineW / IIf(l_PreviewMode = False, l_PPPCtlImg.AbsZoomRatio, 1)
                            End If

                            l_VObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_Init)

                            If l_PreviewMode Then

                                ' Unlike the plain overlay, frame replays pass the object's screen
                                ' left and top as the position and use the object-bitmap-and-mask
                                ' run mode.
                                l_PPPCtlImg.ApplyRasterActionPreview(1102, , , l_VObj.BlendMode, True, l_VObj.FillOpacity / 100.0# * 255.0#, Nothing, l_VObj.bmScreenLeft, l_VObj.bmScreenTop, , , , , RasterActionMode.RunActionOnObjectBitmapANDMask, l_VObj)
                            Else

                                l_PPPCtlImg.ApplyRasterAction(1102, True, "", True, , l_VObj.BlendMode, True, l_VObj.FillOpacity / 100.0# * 255.0#, l_VObj.bmScreenLeft, l_VObj.bmScreenTop, , , , , RasterActionMode.RunActionOnObjectBitmapANDMask, l_VObj)

                            End If

                        Catch ex As Exception
                            Exit Sub
                        End Try
                    End If
                    l_VObj.Dispose()
                    l_VObj = Nothing

                Case StarterFunctionThumb_FunctioMode.FrameFromClonedObject, StarterFunctionThumb_FunctioMode.ClonedObjectOverlayAction

                    ' Width, height, centre and ShapeID are written to the stored object itself, so
                    ' their values carry over into the next call. The outline is put back after the
                    ' apply, so each call divides the stored outline once.
                    If Ratser_AdditionalAdvancedParams IsNot Nothing AndAlso TypeOf Ratser_AdditionalAdvancedParams Is Cls2010VectorialObject Then
                        Dim l_VObj As Cls2010VectorialObject = Ratser_AdditionalAdvancedParams
                        Dim l_OutlineW As Long = l_VObj.ShapeOutlineW

                        l_VObj.Width = l_PPPCtlImg.ActiveFrameWidthPx * IIf(l_PreviewMode, l_PPPCtlImg.AbsZoomRatio, 1)
                        l_VObj.Height = l_PPPCtlImg.ActiveFrameHeightPx * IIf(l_PreviewMode, l_PPPCtlImg.AbsZoomRatio, 1)

                        l_VObj.xCenter = l_VObj.Width / 2.0#
                        l_VObj.yCenter = l_VObj.Height / 2.0#

                        l_VObj.ShapeID = 0

                        ' Both cloned modes take the same centred, mask-based path. Only
                        ' FrameFromClonedObject divides the outline by the zoom ratio.
                        If FunctionMode = StarterFunctionThumb_FunctioMode.FrameFromClonedObject Then
                            l_VObj.ShapeOutlineW = l_VObj.ShapeOutlineW / IIf(l_PreviewMode = False, l_PPPCtlImg.AbsZoomRatio, 1)
                        End If

                        l_VObj.RenderObjectToInnerBuffers(VObj_RenderState.VObj_Init)

                        If l_PreviewMode Then

                            l_PPPCtlImg.ApplyRasterActionPreview(1102, , , l_VObj.BlendMode, True, l_VObj.FillOpacity / 100.0# * 255.0#, Nothing, l_VObj.bmScreenLeft, l_VObj.bmScreenTop, , , , , RasterActionMode.RunActionOnObjectBitmapANDMask, l_VObj)
                        Else

                            l_PPPCtlImg.ApplyRasterAction(1102, True, "", True, , l_VObj.BlendMode, True, l_VObj.FillOpacity / 100.0# * 255.0#, l_VObj.bmScreenLeft, l_VObj.bmScreenTop, , , , , RasterActionMode.RunActionOnObjectBitmapANDMask, l_VObj)

                        End If

                        ' Restores the outline saved before the division, so repeated real applies
                        ' at zoom 0.5 keep starting from the same stored width instead of doubling
                        ' it each time.
                        l_VObj.ShapeOutlineW = l_OutlineW
                        l_VObj = Nothing
                    End If
            End Select

        End If

    End Sub

End Class
