''' <summary>
''' Wraps single image operations for the rest of the program: most routines create a throwaway
''' viewer, copy the shared IevLegacyMode flag into its image, load a bitmap or file, run one
''' operation, then hand the result back and dispose the viewer. Results are returned mostly by
''' replacing the caller's bitmap through a ByRef parameter with a fresh bitmap from CreateBitmap,
''' or as a function result. Because every call builds its own viewer, no image state carries over
''' between calls; only IevLegacyMode is shared. The morphological filter uses a separate
''' bitmap-functions object instead of the viewer, and the layered import fills a ClsPPPImageHolder
''' with one vector object per layer.
''' </summary>
Public Module MdlIEvolutionRelateds1

    ''' <summary>
    ''' Read by each viewer-based routine when it creates its viewer and copied into LegacyBitmap,
    ''' so a change takes effect on the next call only; it has no effect on IEvMorhpingFilter, which
    ''' does not use a viewer.
    ''' </summary>
    Public IevLegacyMode As Boolean = True


    ''' <summary>
    ''' Opens a print preview for a copy of the bitmap; the caller's bitmap is only read and never
    ''' reassigned, despite being passed ByRef. The same document-name text is passed in two
    ''' argument positions of PrintPreviewDialog.
    ''' </summary>
    Public Sub PrintImage(ByRef l_BmpToPrint As Bitmap, Optional DialogType As RenviTra.IEvolution.IEImage.PrintDialogs = 0)
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        Dim l_DocName As String = Application.ProductName & " Print Dialog"
        ' Set before CopyFromImage so that the copy is made under the chosen setting; the same
        ' order is kept in every routine below.
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_BmpToPrint)
        l_Viewer.Image.PrintPreviewDialog(DialogType, l_DocName, False, l_DocName)
        l_Viewer.Dispose()
    End Sub

    ''' <summary>
    ''' Matches PrintImage except that the preview size is set to the custom option before the
    ''' dialog opens.
    ''' </summary>
    Public Sub PrintPoster(ByRef l_BmpToPrint As Bitmap, Optional DialogType As RenviTra.IEvolution.IEImage.PrintDialogs = 0)
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        Dim l_DocName As String = "*** Print POSTER *** (Prints the image splitted across multiple physical pages)"
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_BmpToPrint)
        l_Viewer.Image.PrintPreviewParams.Size = RenviTra.IEvolution.IOPrintPreviewParams.IOSize.PrevCustom
        l_Viewer.Image.PrintPreviewDialog(DialogType, l_DocName, False, l_DocName)
        l_Viewer.Dispose()
    End Sub

    ''' <summary>
    ''' Blurs by copying the bitmap into a viewer and reassigning the caller's variable to the
    ''' bitmap CreateBitmap produces. The original bitmap object is not disposed here, so any other
    ''' reference the caller holds to it remains valid and remains the caller's to dispose.
    ''' </summary>
    Public Sub ApplyGaussianBlur(ByRef l_Bmp As Bitmap, BlurLevel As Double)
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer

        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)
        l_Viewer.Image.Blur(BlurLevel)
        l_Bmp = l_Viewer.Image.CreateBitmap

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Sub
    ''' <summary>
    ''' Hue, Sat and lValue reach ModifyHSV unchanged, with no range checks in this routine.
    ''' </summary>
    Public Sub ApplyIEvHSV(ByRef l_Bmp As Bitmap, Hue As Integer, Sat As Integer, lValue As Integer)
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer

        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)
        l_Viewer.Image.ModifyHSV(Hue, Sat, lValue)
        l_Bmp = l_Viewer.Image.CreateBitmap

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Sub
    ''' <summary>
    ''' Opens the histogram page of the library's processing previews as a popup, so this call
    ''' blocks on user interaction; the bitmap returned is whatever the viewer's image holds once
    ''' the preview call returns.
    ''' </summary>
    Public Sub ApplyIEvHistogram(ByRef l_Bmp As Bitmap)
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)

        ' Or keeps any preview flags already set and adds only the popup flag.
        l_Viewer.Image.PreviewParams = l_Viewer.Image.PreviewParams Or RenviTra.IEvolution.IEImage.PreviewParamsOptions.PRV_POPUP
        l_Viewer.Image.DoImageProcessingPreviews(RenviTra.IEvolution.IEImage.ImProcPages.ImPageHistogram)
        l_Bmp = l_Viewer.Image.CreateBitmap()

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Sub

    ''' <summary>
    ''' Equalizes with no parameters; like the other Apply routines, the caller's variable ends up
    ''' pointing to a new bitmap.
    ''' </summary>
    Public Sub ApplyIEvHistogramAutoEqualize(ByRef l_Bmp As Bitmap)
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)

        l_Viewer.Image.AutoEqualizeHistogram()
        l_Bmp = l_Viewer.Image.CreateBitmap()

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Sub

    ''' <summary>
    ''' Sat and Lum are forwarded in the same order they are received, so callers must pass
    ''' saturation first.
    ''' </summary>
    Public Sub ApplyIEvHistogramLumSat(ByRef l_Bmp As Bitmap, Sat As Double, Lum As Double)
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)

        l_Viewer.Image.AdjustLumSatHistogram(Sat, Lum)
        l_Bmp = l_Viewer.Image.CreateBitmap()

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Sub

    ''' <summary>
    ''' The Kelvin value is forwarded unchanged to AdjustTemperature.
    ''' </summary>
    Public Sub ApplyIEvAdjustTemperature(ByRef l_Bmp As Bitmap, KelvinTemperature As Integer)
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)

        l_Viewer.Image.AdjustTemperature(KelvinTemperature)
        l_Bmp = l_Viewer.Image.CreateBitmap()

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Sub


    ''' <summary>
    ''' Despite the routine's name, the work is a parameterless AdjustGainOffset call on the copied
    ''' image.
    ''' </summary>
    Public Sub ApplyIEvAutoBlackWhiteBalance(ByRef l_Bmp As Bitmap)
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)

        l_Viewer.Image.AdjustGainOffset()
        l_Bmp = l_Viewer.Image.CreateBitmap()

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Sub

    Public Sub ApplyIEvAutoWhiteBalance(ByRef l_Bmp As Bitmap)
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)

        l_Viewer.Image.WhiteBalanceAutoWhite()
        l_Bmp = l_Viewer.Image.CreateBitmap()

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Sub

    Public Sub ApplyIEvWhiteBalanceGrayWorld(ByRef l_Bmp As Bitmap)
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)

        l_Viewer.Image.WhiteBalanceGrayWorld()
        l_Bmp = l_Viewer.Image.CreateBitmap()

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Sub

    ''' <summary>
    ''' Chooses between global and local thresholding by the numeric value of DitherMode, then
    ''' converts back to true colour so the bitmap returned keeps a full-colour pixel format.
    ''' </summary>
    Public Sub ApplyIEvAutoConvertToBW(ByRef l_Bmp As Bitmap, DitherMode As IEConvertToBWMode, CustomTH As Integer, WinSize As Integer)
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)

        ' Values 0 to 2 go to the global conversion with CustomTH as the threshold; every larger
        ' value takes one of the two local-threshold paths.
        If DitherMode <= 2 Then
            l_Viewer.Image.ConvertToBlackWhite(DitherMode, CustomTH)
        Else
            If DitherMode = IEConvertToBWMode.ModeAutoLocalThreshold Then
                l_Viewer.Image.ConvertToBlackWhite_localThreshold()
            Else
                ' Other modes are mapped by subtracting 10 to get the library's threshold mode,
                ' and the threshold is re-centred by 128: DitherMode 12 with CustomTH 150 becomes
                ' threshold mode 2 with an offset of 22, while CustomTH 128 gives offset 0.
                l_Viewer.Image.ConvertToBlackWhite_localThreshold(WinSize, CType(DitherMode - 10, RenviTra.IEvolution.IEThreshMode), CustomTH - 128)
            End If
        End If
        ' Runs after every branch, so all three conversions return a true-colour bitmap rather
        ' than the black-and-white layout.
        l_Viewer.Image.ConvertToTrueColor()
        l_Bmp = l_Viewer.Image.CreateBitmap()

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Sub

    ''' <summary>
    ''' Reduces to NewColorNumber colours, then converts back to true colour, so the reduction
    ''' survives only as fewer distinct colours in a full-colour bitmap.
    ''' </summary>
    Public Sub ApplyIEvCustomColorNumber(ByRef l_Bmp As Bitmap, NewColorNumber As Integer)
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)

        l_Viewer.Image.ReduceColor(NewColorNumber)
        l_Viewer.Image.ConvertToTrueColor()
        l_Bmp = l_Viewer.Image.CreateBitmap()

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Sub
    ''' <summary>
    ''' Besides returning the colour count, this reassigns the caller's bitmap to a new copy
    ''' regenerated from the viewer.
    ''' </summary>
    Public Function IEvGetImageColorCunt(ByRef l_Bmp As Bitmap) As Integer
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)

        IEvGetImageColorCunt = l_Viewer.Image.CalcImageColorCount()
        l_Bmp = l_Viewer.Image.CreateBitmap()

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Function
    ''' <summary>
    ''' The Integer result is never assigned, so callers receive 0; the red-eye result arrives only
    ''' through the replaced bitmap.
    ''' </summary>
    Public Function IEvAutoRedEyeReduction(ByRef l_Bmp As Bitmap) As Integer
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)

        l_Viewer.Image.RemoveRedEyes()
        l_Bmp = l_Viewer.Image.CreateBitmap()

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Function
    ''' <summary>
    ''' As with the red-eye routine, the returned Integer is 0 and the filtered image comes back
    ''' through l_Bmp.
    ''' </summary>
    Public Function IEvMedianAuto(ByRef l_Bmp As Bitmap) As Integer
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)

        l_Viewer.Image.MedianFilter()
        l_Bmp = l_Viewer.Image.CreateBitmap()

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Function
    ''' <summary>
    ''' Runs Shen-Castan edge detection with the given defaults, inverts the detector's output with
    ''' Negative, and converts to true colour before creating the result bitmap.
    ''' </summary>
    Public Function IEvShenCastan(ByRef l_Bmp As Bitmap, Optional ratio As Double = 0.99, Optional smooth As Double = 0.9, Optional windowSize As Integer = 7, Optional thinFactor As Integer = 0, Optional doHysteresis As Boolean = True) As Integer
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)

        l_Viewer.Image.EdgeDetect_ShenCastan(ratio, smooth, windowSize, thinFactor, doHysteresis)
        l_Viewer.Image.Negative()
        l_Viewer.Image.ConvertToTrueColor()
        l_Bmp = l_Viewer.Image.CreateBitmap()

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Function
    ''' <summary>
    ''' Unlike IEvShenCastan, no Negative step follows, so the detector's output is returned as
    ''' produced.
    ''' </summary>
    Public Function IEvSobelEdgeDetect(ByRef l_Bmp As Bitmap) As Integer
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)

        l_Viewer.Image.EdgeDetect_Sobel()
        l_Viewer.Image.ConvertToTrueColor()
        l_Bmp = l_Viewer.Image.CreateBitmap()

        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Function

    ''' <summary>
    ''' Applies square min/max filters of side FilterSize through the bitmap-functions object; l_Bmp
    ''' keeps the same object and is overwritten in place. Opening is minimum then maximum, closing
    ''' is maximum then minimum. A FilterType outside the four cases leaves the bitmap untouched,
    ''' and the Integer result is never assigned, so it is 0.
    ''' </summary>
    Public Function IEvMorhpingFilter(ByRef l_Bmp As Bitmap, FilterType As IEMorhpingFilterType, FilterSize As Integer) As Integer

        Dim pNewBitmapFunc As New BelviVex.ClassBitmapFunctions1
        Select Case FilterType
            Case IEMorhpingFilterType.Filter_Minimum
                With pNewBitmapFunc
                    Dim TmpBitmap As Bitmap
                    ' The filter reads from one bitmap and writes into another, so the clone holds
                    ' the original pixels while l_Bmp receives the result.
                    TmpBitmap = l_Bmp.Clone
                    .AppalyMinimunFilter(TmpBitmap, l_Bmp, FilterSize, FilterSize)
                    TmpBitmap.Dispose()
                End With
            Case IEMorhpingFilterType.Filter_Maximum
                With pNewBitmapFunc
                    Dim TmpBitmap As Bitmap
                    TmpBitmap = l_Bmp.Clone
                    .AppalyMaximunFilter(TmpBitmap, l_Bmp, FilterSize, FilterSize)
                    TmpBitmap.Dispose()
                End With
            Case IEMorhpingFilterType.Filter_Opening
                With pNewBitmapFunc
                    ' A blank bitmap of the same size and format holds the first pass; the second
                    ' pass reads it and writes the final pixels back into l_Bmp.
                    Dim DisBmp As New Bitmap(l_Bmp.Width, l_Bmp.Height, l_Bmp.PixelFormat)
                    .AppalyMinimunFilter(l_Bmp, DisBmp, FilterSize, FilterSize)
                    .AppalyMaximunFilter(DisBmp, l_Bmp, FilterSize, FilterSize)
                    DisBmp.Dispose()
                End With
            Case IEMorhpingFilterType.Filter_Closing
                With pNewBitmapFunc
                    Dim DisBmp As New Bitmap(l_Bmp.Width, l_Bmp.Height, l_Bmp.PixelFormat)
                    .AppalyMaximunFilter(l_Bmp, DisBmp, FilterSize, FilterSize)
                    .AppalyMinimunFilter(DisBmp, l_Bmp, FilterSize, FilterSize)
                    DisBmp.Dispose()
                End With
        End Select
        pNewBitmapFunc = Nothing

    End Function
    ''' <summary>
    ''' Shows the TWAIN source selection dialog, then disposes the viewer straight away; no value is
    ''' assigned to the function result.
    ''' </summary>
    Public Function IEvSelectTwainSource()
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode

        l_Viewer.Image.SelectTWainSource()

        l_Viewer.Dispose()
    End Function
    ''' <summary>
    ''' Acquires with the scanner's own dialog shown; if CreateBitmap throws, the exception is
    ''' caught and ignored and the function returns Nothing, so callers must check the result for
    ''' Nothing.
    ''' </summary>
    Public Function IEvAquire() As Bitmap
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.TWainParams.UseScannerDialog = True
        l_Viewer.Image.AcquireFromTWain()
        Try
            IEvAquire = l_Viewer.Image.CreateBitmap

        Catch ex As Exception

        End Try
        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Function


    ''' <summary>
    ''' GetThumbnail is set before LoadImage so the load requests a thumbnail; callers own the
    ''' returned bitmap.
    ''' </summary>
    Public Function GetImageThumbnail(FromFilePath As String) As Bitmap

        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.IOParams.GetThumbnail = True

        l_Viewer.Image.LoadImage(FromFilePath)
        GetImageThumbnail = l_Viewer.Image.CreateBitmap
        l_Viewer.Dispose()
    End Function


    ''' <summary>
    ''' Loads the whole file and returns it as a new bitmap under the current legacy setting.
    ''' </summary>
    Public Function IELoadImageToBitmap(FromFilePath As String) As Bitmap
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        l_Viewer.Image.LegacyBitmap = IevLegacyMode

        l_Viewer.Image.LoadImage(FromFilePath)
        IELoadImageToBitmap = l_Viewer.Image.CreateBitmap
        l_Viewer.Dispose()
    End Function


    ''' <summary>
    ''' Loads the file with PSD layer loading on and turns each layer into a vector object added to
    ''' pPPPImageHolder, then sizes the canvas. Returns True when at least one layer was found;
    ''' otherwise the unassigned Boolean result is False.
    ''' </summary>
    Public Function IEVtoPPPImageHolder(ByRef pPPPImageHolder As ClsPPPImageHolder, FromFilePath As String, Optional LockMask As Boolean = False) As Boolean
        Dim l_Viewer As New RenviTra.IEvolution.IEViewer

        Dim bmp, bmpMask As Bitmap

        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.LayersRotationFilter = RenviTra.IEvolution.AntialiasMode.AntialiasLow
        l_Viewer.Image.IOParams.PSD_LoadLayers = True
        l_Viewer.Image.LoadImage(FromFilePath)

        If l_Viewer.Image.LayersCount > 0 Then
            For i As Integer = 0 To l_Viewer.Image.LayersCount - 1
                ' Selecting the layer first makes GetNetImage and every CurrentLayer read below
                ' refer to layer i.
                l_Viewer.Image.LayersCurrent = i
                bmp = l_Viewer.Image.GetNetImage
                Dim cStyles As New Cls2010Styles(True)
                Dim useMask As Boolean = False
                Dim cVobj = New Cls2010VectorialObject(False)
                ' These run after GetNetImage, so the bitmap already taken for this layer is the
                ' one from before they ran.
                l_Viewer.Image.LayersFixRotations()
                l_Viewer.Image.LayersFixBorders()

                ' Only 32-bit ARGB layers get a mask: their alpha is copied into a 24-bit mask
                ' bitmap over the whole layer area.
                If bmp.PixelFormat = Imaging.PixelFormat.Format32bppArgb Then
                    useMask = True
                    bmpMask = New Bitmap(bmp.Width, bmp.Height, Imaging.PixelFormat.Format24bppRgb)
                    SetSrc32BitmapAlphaChannel_As_DesBitmap_CustomChannel(bmpMask, bmp, 0, 0, bmpMask.Width, bmpMask.Height, 0, 0)
                    ' With its alpha in the mask, the picture is made opaque: drawn into the layer's 24-bit
                    ' image it would otherwise lose the colour of a partly transparent pixel to black.
                    CommonBitmapFunctions(bmp, CommonBitmapFunctionName.ApplyConstAlphaChannelValue, 255)
                Else
                    useMask = False
                    ' Layers without alpha get a solid opaque white style instead of a mask.
                    cStyles.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                    cStyles.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
                End If

                ' Layer 0 is named "Background" and the rest by index, so i = 2 gives "Layer 2".
                cVobj.ObjectName = IIf(i = 0, "Background", "Layer " & i)

                If Not useMask Then
                    ' Layer opacity is scaled by 100 before being passed, so an opacity of 0.5 is
                    ' passed as 50.
                    cVobj.CreateVecBitmap(bmp, cStyles, 0, 0, l_Viewer.Image.CurrentLayer.Opacity * 100)
                Else
                    cVobj.CreateVecBitmap(bmp, bmpMask, 0, 0, l_Viewer.Image.CurrentLayer.Opacity * 100)
                End If

                cVobj.RenderObjectToInnerBuffers(VObj_RenderState.Render_ALL, True)
                ' The object is positioned at the layer's offset in the source image after its
                ' buffers are rendered.
                cVobj.x1 = l_Viewer.Image.CurrentLayer.PosX
                cVobj.y1 = l_Viewer.Image.CurrentLayer.PosY

                cVobj.Visible = l_Viewer.Image.CurrentLayer.Visible

                If LockMask Then
                    cVobj.MaskLockMode = MaskLockOptions.MaskIs_Locked
                Else
                    cVobj.MaskLockMode = MaskLockOptions.MaskIs_Unlocked
                End If
                pPPPImageHolder.AddObjectToCollection(cVobj)

                cVobj = Nothing
                bmp.Dispose()
                bmp = Nothing
                cStyles.Dispose()
                cStyles = Nothing
            Next
            ' Canvas size and DPI come from the file's IOParams, not from the layers' own extents.
            pPPPImageHolder.SetCanvasSizeAndDPI(l_Viewer.Image.IOParams.Width, l_Viewer.Image.IOParams.Height, l_Viewer.Image.IOParams.DpiX, l_Viewer.Image.IOParams.DpiY)
            l_Viewer.Dispose()
            Return True
        End If
        l_Viewer.Dispose()

    End Function

    ''' <summary>
    ''' Makes a contiguous magic-wand selection from the start point, then returns the selected area
    ''' as a new bitmap; l_Bmp itself is not reassigned.
    ''' </summary>
    Public Function ApplyIEvMagicWand(StartPointX As Integer, StartPointY As Integer, ByRef l_Bmp As Bitmap, Optional ByRef pOutLocation As Point = Nothing, Optional WandTolerance As Integer = 15, Optional MaxFilter As Boolean = True) As Bitmap

        Dim l_Viewer As New RenviTra.IEvolution.IEViewer
        Dim iOut As RenviTra.IEvolution.IEImage
        l_Viewer.Image.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopyFromImage(l_Bmp)
        l_Viewer.Image.MagicWandMaxFilter = MaxFilter
        l_Viewer.Image.MagicWandMode = RenviTra.IEvolution.IEImage.MagicWandType.WandContiguos
        l_Viewer.Image.MagicWandTolerance = WandTolerance
        l_Viewer.Image.SelectMagicWand(StartPointX, StartPointY, RenviTra.IEvolution.IEImage.SelOp.None)
        'Now Cut the black and white color (background)
        l_Viewer.Image.CastColorRange(New RenviTra.IEvolution.IERGB(0, 0, 0), New RenviTra.IEvolution.IERGB(255, 255, 255), New RenviTra.IEvolution.IERGB(255, 255, 255))
        l_Viewer.Image.BackColor = Color.Black

        ' The bounding box's top-left is written to pOutLocation, so the caller can place the
        ' clipped bitmap at its original position.
        pOutLocation.X = l_Viewer.Image.SelectedBoundingBox.X
        pOutLocation.Y = l_Viewer.Image.SelectedBoundingBox.Y

        'Now get the clipped bitmap
        iOut = New RenviTra.IEvolution.IEImage
        ' The receiving image gets the same legacy flag as the viewer before the selection is
        ' copied into it.
        iOut.LegacyBitmap = IevLegacyMode
        l_Viewer.Image.CopySelectedImageTo(iOut)
        ApplyIEvMagicWand = iOut.CreateBitmap
        iOut.Dispose()
        iOut = Nothing


        l_Viewer.Dispose()
        l_Viewer = Nothing
    End Function


    Public Function IevSaveImageToFile(l_SavePath As String, ByRef RelatedIEimage As RenviTra.IEvolution.IEImage)
    End Function

End Module
