' Builds a vertical list of preview thumbnails for one chosen image function, each thumb a
' CtlStarterFunctionThumb holding one preset of that function. InitStack disposes the previous
' thumbs, scales the source image into a 75-pixel-high bitmap and routes to one Init* builder,
' which creates thumbs with fixed or looped parameters. Every builder places its thumbs through
' AddFuncControlToStack, which stacks them 105 pixels apart and routes their clicks to one
' handler. A default thumb is recorded while building and selected at the end, which raises
' ThumbClicked. ExcuteStackSelectedFunction later hands a caller's CtlPPPImager to whichever thumb
' is then selected.
Imports System.Drawing.Drawing2D

''' <summary>
''' User control that owns the thumbs it creates; they live in Me.Controls until the next InitStack
''' disposes them.
''' </summary>
Public Class CtlStarterFunctionsStack

    ''' <summary>
    ''' Both root paths are built when the instance is constructed, so AppDataRoot must already hold
    ''' its value at that point; later changes to AppDataRoot are not picked up.
    ''' </summary>
    Public OverlayEffectsRootPath As String = AppDataRoot & "\PhotoPosPhotographer\Effects"
    Public FrmamesRootPath As String = AppDataRoot & "\PhotoPosPhotographer\FramesObj"
    ''' <summary>
    ''' Part of each stack item's height that is reserved outside the thumbnail image; InitStack
    ''' subtracts it when sizing the preview bitmap.
    ''' </summary>
    Public CpationHeight As Integer = 30
    ''' <summary>
    ''' Evaluated once at construction: 75 + 30 = 105. Assigning CpationHeight afterwards does not
    ''' update this field, so both would need to be changed together.
    ''' </summary>
    Public StackItemHeight As Integer = 75 + CpationHeight

    ''' <summary>
    ''' Raised after every selection, including the automatic one at the end of InitStack; the stack
    ''' itself is passed so the listener can call ExcuteStackSelectedFunction on it.
    ''' </summary>
    Public Event ThumbClicked(ByRef l_CtlFunctionsStack As CtlStarterFunctionsStack)

    ''' <summary>
    ''' Each member picks one branch of InitStack's Select Case. All values are distinct, so every
    ''' branch is reached by exactly one member, and a number outside the enum builds an empty stack
    ''' with nothing selected.
    ''' </summary>
    Enum StackFunction
        AutoPhotoLighting = 1
        AutoColorBalance = 2
        AutoEnhancements = 3
        Brightness = 4
        Contrast = 5
        ColorSaturation = 6
        ColorHue = 7
        ColorLum = 8
        Gamma = 11
        IEAdjustTemperature = 2010
        Sharpen = 100
        GaussianBlur = 130
        ShearX = 11000
        ShearY = 11001
        Spin = 5000
        Ripples = 5001
        WaveFlag = 11005
        TriWave = 11006
        ZigZag = 11007
        Pinch = 5009
        Underwater = 11009
        Random = 5011
        OffsteX = 11011
        OffsteY = 11012
        DramaticOverlay = 12001
        MagicalOverlay = 12002
        PaintOverlay = 12003
        VintageOverlay = 12004
        BlackAndWhite = 13001
        ''' <summary>
        ''' Hexadecimal members sit in the same numbering space as the decimal ones; none of them
        ''' collides with another member.
        ''' </summary>
        Colorize = &H10
        Posterize = &H12
        Solorize = &HF
        FadeToGray = &H13
        Metalize = &H14
        Sepia = &H18
        DuoTone = &H16
        NeonLight = &H1B
        PositveLens = 14001
        NegativeLens = 14002
        Sphere = 5024
        ThinFatMirror = 5022
        ShortTallMirror = 5023
        MosiacEffect = 1211
        FishEye = 5025
        Glass1 = 14008
        Glass2 = 14009
        Glass3 = 14010
        ''' <summary>
        ''' The values of MotionBlur through SpiralBlur are not only selectors: InitBlurEffects
        ''' passes them on as the action argument of InitControl, so renumbering any of them changes
        ''' the action each thumb requests.
        ''' </summary>
        MotionBlur = 1201
        WindBlur = 1202
        ZoomBlur = 1203
        RadialBlur = 1204
        SpiralBlur = 1205
        ''' <summary>
        ''' Unlike the other blur members, this value is only used to choose the branch;
        ''' InitBlurEffects passes the literal 1200 as its action instead.
        ''' </summary>
        FlowBlur = 15006
        ColoredFrames = 16001
        ColoredShadowFrames = 16002
        ColoredInnerShadowFrames = 16003
        RealisticFrames = 16004
        Noise = 1240
    End Enum

    ''' <summary>
    ''' Y offset where the next thumb will be placed; grows by StackItemHeight per added thumb and
    ''' is reset to 0 by InitStack.
    ''' </summary>
    Private TopIdx As Integer = 0
    ''' <summary>
    ''' Imager created at the start of InitStack's Select Case and disposed right after it, so it is
    ''' Nothing outside that window.
    ''' </summary>
    Private l_PPPImg As CtlPPPImager
    ''' <summary>
    ''' Thumb currently shown as selected, or Nothing; the click handler uses it to deselect the old
    ''' thumb and ExcuteStackSelectedFunction runs it.
    ''' </summary>
    Private PrevSelectdThumb As CtlStarterFunctionThumb
    ''' <summary>
    ''' Bottom edge of the last placed thumb, used by AutoScrollToCenter; equals TopIdx after every
    ''' add, e.g. 3 thumbs give 315.
    ''' </summary>
    Private MeHeight As Integer = 0

    ''' <summary>
    ''' Thumb to select once building ends. AddSourceImage and Set_DefSelectedThumb both overwrite
    ''' it, so the last of those calls wins; it stays Nothing when neither is called.
    ''' </summary>
    Dim DefSelectedThumb As CtlStarterFunctionThumb
    ''' <summary>
    ''' Rebuilds the whole stack for l_StachFunction. Order matters: old thumbs are disposed and
    ''' references cleared first, the position counter is reset, the preview bitmap is made, the
    ''' chosen builder adds thumbs, temporaries are disposed, and only then is the default thumb
    ''' selected.
    ''' </summary>
    Public Function InitStack(ByVal l_StachFunction As StackFunction, ByRef l_SrcImage As Bitmap)
        ' The stack is hidden and repainted while the old children are torn down, then shown again
        ' before new thumbs start arriving.
        Me.Visible = False
        Me.Refresh()
        MeHeight = 0
        ' Both references point at thumbs that are about to be disposed; clearing them stops the
        ' click handler from touching a disposed control.
        PrevSelectdThumb = Nothing
        DefSelectedThumb = Nothing
        ' Disposing a WinForms child also removes it from its parent's Controls collection, so the
        ' loop walks from the last index down; walking upward would skip every other control.
        For OldIdx As Integer = Me.Controls.Count - 1 To 0 Step -1
            Me.Controls(OldIdx).Dispose()
        Next
        ' Empties whatever the dispose loop left in the collection before the new thumbs are
        ' added.
        Me.Controls.Clear()
        ' Without this reset the new thumbs would be placed below the height of the previous
        ' stack.
        TopIdx = 0
        Me.Visible = True
        Me.Refresh()
        ' Width follows the stack, height is 105 - 30 = 75. The Bitmap constructor throws if
        ' Me.Width is 0, so InitStack needs a control that already has a width.
        Dim ThumbBmp As New Bitmap(Me.Width, StackItemHeight - CpationHeight)
        ' Fills ThumbBmp from the caller's image at the bitmap's own size with high-quality
        ' bilinear interpolation; every builder below receives this bitmap, not l_SrcImage.
        ResizeBitmap_ForThumb(l_SrcImage, ThumbBmp, ThumbBmp.Width, ThumbBmp.Height, InterpolationMode.HighQualityBilinear)

        ' Fresh imager for this build; it is disposed right after the Select Case.
        l_PPPImg = New CtlPPPImager

        ' Two layouts are used. Branches that call AddSourceImage first put an unchanged source
        ' thumb on top, which becomes the default. Branches that call AutoScrollToCenter instead
        ' build a range around a neutral value and scroll so that middle of the list is in view.
        Select Case l_StachFunction
            Case StackFunction.AutoPhotoLighting
                AddSourceImage(ThumbBmp)
                InitPhotoLighting(ThumbBmp)
            Case StackFunction.AutoColorBalance
                AddSourceImage(ThumbBmp)
                InitColorBalance(ThumbBmp)
            Case StackFunction.AutoEnhancements
                AddSourceImage(ThumbBmp)
                InitAutoEnhancements(ThumbBmp)

            ' Brightness thumbs run from -100 to +100, so the neutral 0 sits in the middle; the
            ' builder marks it as default and the view is scrolled toward it.
            Case StackFunction.Brightness
                InitBrightness(ThumbBmp)
                AutoScrollToCenter()

            Case StackFunction.Contrast
                InitContrast(ThumbBmp)
                AutoScrollToCenter()

            Case StackFunction.ColorSaturation
                InitSaturation(ThumbBmp)
                AutoScrollToCenter()

            Case StackFunction.ColorHue
                InitHue(ThumbBmp)
                AutoScrollToCenter()

            Case StackFunction.ColorLum
                InitLum(ThumbBmp)
                AutoScrollToCenter()

            Case StackFunction.Gamma
                InitGamma(ThumbBmp)
                AutoScrollToCenter()

            Case StackFunction.IEAdjustTemperature
                AddSourceImage(ThumbBmp)
                InitTemperature(ThumbBmp)

            ' Sharpen and GaussianBlur get no source thumb and no centering: their neutral i = 0
            ' thumb is the first item, so it is both the default and already at the top.
            Case StackFunction.Sharpen
                InitSharpen(ThumbBmp)

            Case StackFunction.GaussianBlur
                InitGaussianBlur(ThumbBmp)

            Case StackFunction.ShearX
                InitShearX(ThumbBmp)
                AutoScrollToCenter()

            Case StackFunction.ShearY
                InitShearY(ThumbBmp)
                AutoScrollToCenter()

            ' Spin builds its own source thumb at angle 0 in the middle of its range, so no
            ' AddSourceImage call precedes it here.
            Case StackFunction.Spin
                InitSpin(ThumbBmp)
                AutoScrollToCenter()

            ' Ripples is routed to InitSpinWave.
            Case StackFunction.Ripples
                AddSourceImage(ThumbBmp)
                InitSpinWave(ThumbBmp)

            Case StackFunction.WaveFlag
                AddSourceImage(ThumbBmp) 'First control is a slot for original image
                InitWaveFlag(ThumbBmp)

            Case StackFunction.TriWave
                AddSourceImage(ThumbBmp) 'First control is a slot for original image
                InitTriWave(ThumbBmp)

            Case StackFunction.ZigZag
                AddSourceImage(ThumbBmp) 'First control is a slot for original image
                InitZigZag(ThumbBmp)

            Case StackFunction.Pinch
                AddSourceImage(ThumbBmp) 'First control is a slot for original image
                InitPinch(ThumbBmp)

            Case StackFunction.Underwater
                AddSourceImage(ThumbBmp) 'First control is a slot for original image
                InitUnderwater(ThumbBmp)

            Case StackFunction.Random
                AddSourceImage(ThumbBmp) 'First control is a slot for original image
                InitRandom(ThumbBmp)

            Case StackFunction.OffsteX
                AddSourceImage(ThumbBmp) 'First control is a slot for original image
                InitOffsetX(ThumbBmp)

            Case StackFunction.OffsteY
                AddSourceImage(ThumbBmp) 'First control is a slot for original image
                InitOffsetY(ThumbBmp)
            Case StackFunction.BlackAndWhite
                AddSourceImage(ThumbBmp)
                InitBlackAndWhite(ThumbBmp)
            Case StackFunction.Colorize
                AddSourceImage(ThumbBmp)
                InitColorize(ThumbBmp)
            Case StackFunction.Posterize
                AddSourceImage(ThumbBmp)
                InitPosterize(ThumbBmp)
            Case StackFunction.Solorize
                AddSourceImage(ThumbBmp)
                InitSolorize(ThumbBmp)
            Case StackFunction.Metalize
                AddSourceImage(ThumbBmp)
                InitMetalize(ThumbBmp)
            Case StackFunction.Sepia
                AddSourceImage(ThumbBmp)
                InitSepia(ThumbBmp)
            Case StackFunction.DuoTone
                AddSourceImage(ThumbBmp)
                InitDuotone(ThumbBmp)
            Case StackFunction.FadeToGray
                AddSourceImage(ThumbBmp)
                InitFadeToGray(ThumbBmp)
            Case StackFunction.NeonLight
                AddSourceImage(ThumbBmp)
                InitNeonLight(ThumbBmp)
            Case StackFunction.DramaticOverlay
                AddSourceImage(ThumbBmp)
                InitDramaticOverlay(ThumbBmp)

            Case StackFunction.MagicalOverlay
                AddSourceImage(ThumbBmp)
                InitMagicalOverlay(ThumbBmp)
            Case StackFunction.PaintOverlay
                AddSourceImage(ThumbBmp)
                InitPaintOverlay(ThumbBmp)
            Case StackFunction.VintageOverlay
                AddSourceImage(ThumbBmp)
                InitVintageOverlay(ThumbBmp)
            Case StackFunction.PositveLens
                AddSourceImage(ThumbBmp)
                InitLensPositive(ThumbBmp)
            Case StackFunction.NegativeLens
                AddSourceImage(ThumbBmp)
                InitLensNegative(ThumbBmp)
            Case StackFunction.Sphere
                AddSourceImage(ThumbBmp)
                InitSphere(ThumbBmp)
            ' The mirror builders insert the source thumb at 0 in the middle of a -90 to +90
            ' range, like Spin, and the view is centered on it.
            Case StackFunction.ThinFatMirror
                InitThinFatMirror(ThumbBmp)
                AutoScrollToCenter()
            Case StackFunction.ShortTallMirror
                InitShortTallMirror(ThumbBmp)
                AutoScrollToCenter()
            Case StackFunction.MosiacEffect
                AddSourceImage(ThumbBmp)
                InitMosiac(ThumbBmp)
            Case StackFunction.FishEye
                AddSourceImage(ThumbBmp)
                InitFishEye(ThumbBmp)
            Case StackFunction.Glass1
                AddSourceImage(ThumbBmp)
                InitGlass1(ThumbBmp)

            Case StackFunction.Glass2
                AddSourceImage(ThumbBmp)
                InitGlass2(ThumbBmp)

            Case StackFunction.Glass3
                AddSourceImage(ThumbBmp)
                InitGlass3(ThumbBmp)

            ' All six blur members share one builder, which receives the member itself to pick
            ' labels and parameters.
            Case StackFunction.MotionBlur, StackFunction.WindBlur, StackFunction.ZoomBlur, StackFunction.RadialBlur, StackFunction.SpiralBlur, StackFunction.FlowBlur
                AddSourceImage(ThumbBmp)
                InitBlurEffects(ThumbBmp, l_StachFunction)
            ' None of the four frame branches adds a source thumb or calls Set_DefSelectedThumb,
            ' so DefSelectedThumb stays Nothing, nothing is selected after the build and
            ' ThumbClicked is not raised.
            Case StackFunction.ColoredFrames
                InitCloredFrames(ThumbBmp)
            Case StackFunction.ColoredShadowFrames
                InitCloredShadowFrames(ThumbBmp)

            Case StackFunction.ColoredInnerShadowFrames
                InitCloredInnerShadowFrames(ThumbBmp)

            Case StackFunction.RealisticFrames
                InitMiscFrames(ThumbBmp)
            Case StackFunction.Noise
                AddSourceImage(ThumbBmp)
                InitNoise(ThumbBmp)
        End Select

        ' The imager is released before the default selection, so nothing raised from ThumbClicked
        ' can reach it.
        l_PPPImg.Dispose()
        l_PPPImg = Nothing

        ' ThumbBmp is released once every builder has passed it to InitControl; a builder added
        ' later must use it only inside its own call.
        ThumbBmp.Dispose()
        ThumbBmp = Nothing

        ' When DefSelectedThumb is Nothing, as for the frame branches, the handler returns at once
        ' and nothing is selected.
        CtlStarterFunctionThumb_ThumbClicked(DefSelectedThumb) 'Select first Default After Adding All

    End Function

    ''' <summary>
    ''' Adds a thumb labelled "Source Image" with action -1 and the same zero parameters the
    ''' no-argument presets use, then makes it the default. It is called before a builder for the
    ''' top layout, and from inside Spin and the mirror builders at their zero position.
    ''' </summary>
    Private Sub AddSourceImage(ByRef l_PrevImage As Bitmap)
        Dim SourceImage As New CtlStarterFunctionThumb
        SourceImage.InitControl(l_PrevImage, -1, Nothing, "Source Image", Nothing, 0, False, 255, 0, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(SourceImage)
        ' Recorded as default at the moment it is added, so a later Set_DefSelectedThumb call
        ' would replace it.
        Set_DefSelectedThumb(SourceImage)
        SourceImage = Nothing
    End Sub

    ''' <summary>
    ''' Marks a thumb as the one to select after building and restyles its caption; only the
    ''' reference is stored, the thumb is not selected here.
    ''' </summary>
    Private Sub Set_DefSelectedThumb(ByRef l_StackFunCtl As CtlStarterFunctionThumb)
        DefSelectedThumb = l_StackFunCtl
        ' Replaces the caption font with a 10-point bold font of the same family, which makes the
        ' default thumb stand out in the list.
        DefSelectedThumb.LblFunctionInfo.Font = New Drawing.Font(DefSelectedThumb.LblFunctionInfo.Font.FontFamily, 10, FontStyle.Bold)
        ' The caption is overwritten for every default, so the neutral preset of a range, such as
        ' "Brightness 0" or "Gamma +10", is shown as "Source Image".
        DefSelectedThumb.LblFunctionInfo.Text = "Source Image"
    End Sub

    ''' <summary>
    ''' Scroll target is (MeHeight - Height + StackItemHeight) / 2. Example: 21 brightness thumbs
    ''' give MeHeight 2205; with Height 500 the target is (2205 - 500 + 105) / 2 = 905. It must run
    ''' after the builder has added every thumb, because it reads the final MeHeight.
    ''' </summary>
    Private Function AutoScrollToCenter()
        Me.AutoScrollPosition = New System.Drawing.Point(0, CInt((MeHeight - Me.Height + StackItemHeight) / 2))
    End Function

    ''' <summary>
    ''' Sizes and places one thumb at the running offset, advances TopIdx and MeHeight, hooks its
    ''' click event and adds it to Me.Controls. Thumbs therefore appear top to bottom in the order
    ''' the builders call this.
    ''' </summary>
    Private Function AddFuncControlToStack(ByRef FuncCtl As CtlStarterFunctionThumb)
        FuncCtl.BackColor = Me.BackColor
        ' Thumbs are 18 pixels narrower than the stack, e.g. 182 for a 200-pixel stack.
        FuncCtl.Width = Me.Width - 18
        FuncCtl.Height = StackItemHeight
        FuncCtl.Left = 0
        ' The nth thumb added (counting from 0) gets Top = n * 105; MeHeight becomes its bottom
        ' edge before TopIdx moves on.
        FuncCtl.Top = TopIdx
        MeHeight = FuncCtl.Top + FuncCtl.Height
        TopIdx += StackItemHeight
        ' Every thumb, the source thumb included, reports clicks to the same handler that
        ' InitStack calls for the default.
        AddHandler FuncCtl.ThumbClicked, AddressOf CtlStarterFunctionThumb_ThumbClicked
        Me.Controls.Add(FuncCtl)
        ' The stack repaints after every single thumb, so a long builder produces many repaints.
        Me.Refresh()
    End Function

    ''' <summary>
    ''' Makes FunctionThumb the only selected thumb and notifies listeners. Clicking the already
    ''' selected thumb clears and sets its Selected flag again and still raises ThumbClicked.
    ''' </summary>
    Private Sub CtlStarterFunctionThumb_ThumbClicked(ByRef FunctionThumb As CtlStarterFunctionThumb)
        ' InitStack passes DefSelectedThumb here, which is Nothing for the frame stacks; the early
        ' exit keeps the previous-selection state untouched in that case.
        If FunctionThumb Is Nothing Then
            Exit Sub
        End If
        ' Only one thumb is selected at a time: the previous one is cleared before the new one is
        ' marked.
        If PrevSelectdThumb Is Nothing = False Then
            PrevSelectdThumb.Selected = False
        End If
        FunctionThumb.Selected = True
        PrevSelectdThumb = FunctionThumb
        FunctionThumb.Refresh()
        Me.Refresh()
        ' Raised after the selection state and repaint are done, so a listener calling
        ' ExcuteStackSelectedFunction runs the thumb that was just chosen.
        RaiseEvent ThumbClicked(Me)
    End Sub

    ''' <summary>
    ''' Runs the selected thumb's function on the caller's imager with the given preview flag; when
    ''' no thumb is selected, e.g. a frame stack before any click, the call does nothing.
    ''' </summary>
    Public Sub ExcuteStackSelectedFunction(ByRef l_PPPCtlImg As CtlPPPImager, ByVal l_PreviewMode As Boolean)
        If PrevSelectdThumb Is Nothing = False Then
            PrevSelectdThumb.ExcuteFunction(l_PPPCtlImg, l_PreviewMode)
        End If
    End Sub

    ''' <summary>
    ''' Twelve fixed presets: four automatic corrections, then four brightness steps and four
    ''' contrast steps. With the source thumb on top the stack holds 13 items, so MeHeight ends at
    ''' 13 * 105 = 1365.
    ''' </summary>
    Private Function InitPhotoLighting(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAutoLevel, Nothing, "Auto Brightness", Nothing, VObj_BlendMode.icNormal, False, 255, 0, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAutoContrast, Nothing, "Auto Contrast", Nothing, VObj_BlendMode.icNormal, False, 255, 0, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAutoCorrectDark, Nothing, "Auto Correct Dark Picture", Nothing, VObj_BlendMode.icNormal, False, 255, 0, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        ' Only this automatic preset passes non-zero values in the first two numeric slots after
        ' 255 (120 and 16); the others pass all zeros.
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icFixOverBrightBurned, Nothing, "Fix Burned Picture", Nothing, VObj_BlendMode.icNormal, False, 255, 120, 16, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        ' The brightness presets differ only in the first numeric slot: -30, -15, +15 and +30 for
        ' "--", "-", "+" and "++".
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustBrightness, Nothing, "Brightness --", Nothing, VObj_BlendMode.icNormal, False, 255, -30, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustBrightness, Nothing, "Brightness -", Nothing, VObj_BlendMode.icNormal, False, 255, -15, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustBrightness, Nothing, "Brightness +", Nothing, VObj_BlendMode.icNormal, False, 255, 15, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustBrightness, Nothing, "Brightness ++", Nothing, VObj_BlendMode.icNormal, False, 255, 30, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        ' Each contrast preset passes a pair with opposite signs, the first being the negation of
        ' the second: "--" gives 30 and -30, "++" gives -20 and 20. InitContrast uses the same
        ' sign pattern with half the size.
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustContrast, Nothing, "Contrast --", Nothing, VObj_BlendMode.icNormal, False, 255, 30, -30, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustContrast, Nothing, "Contrast -", Nothing, VObj_BlendMode.icNormal, False, 255, 15, -15, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustContrast, Nothing, "Contrast +", Nothing, VObj_BlendMode.icNormal, False, 255, -10, 10, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustContrast, Nothing, "Contrast ++", Nothing, VObj_BlendMode.icNormal, False, 255, -20, 20, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

    End Function

    ''' <summary>
    ''' Fourteen fixed presets: four automatic balances, four cold/warm steps and six fixed
    ''' temperatures.
    ''' </summary>
    Private Function InitColorBalance(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAutoWhiteBalance, Nothing, "Auto White Balance", Nothing, VObj_BlendMode.icNormal, False, 255, 0, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icHistogramWhiteBalance, Nothing, "Classic White Balance", Nothing, VObj_BlendMode.icNormal, False, 255, 0, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icBlackWhitePointWhiteBalance, Nothing, "Black && White Balance", Nothing, VObj_BlendMode.icNormal, False, 255, 0, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icTemperatureBalance, Nothing, "Temperature White Balance", Nothing, VObj_BlendMode.icNormal, False, 255, 0, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        ' Cold and warm steps use icAdjustTemperature2 and vary only the second numeric slot: -60,
        ' -30, +30, +60.
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustTemperature2, Nothing, "Cold ++", Nothing, VObj_BlendMode.icNormal, False, 255, 0, -60, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustTemperature2, Nothing, "Cold +", Nothing, VObj_BlendMode.icNormal, False, 255, 0, -30, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustTemperature2, Nothing, "Warm +", Nothing, VObj_BlendMode.icNormal, False, 255, 0, 30, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustTemperature2, Nothing, "Warm ++", Nothing, VObj_BlendMode.icNormal, False, 255, 0, 60, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        ' These use icAdjustTemperature with the value in the first numeric slot: 1000, 2000,
        ' 3000, 4000, 6000 and 10000, matching each label.
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustTemperature, Nothing, "Temperature 1000K", Nothing, VObj_BlendMode.icNormal, False, 255, 1000, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustTemperature, Nothing, "Temperature 2000K", Nothing, VObj_BlendMode.icNormal, False, 255, 2000, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustTemperature, Nothing, "Temperature 3000K", Nothing, VObj_BlendMode.icNormal, False, 255, 3000, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustTemperature, Nothing, "Temperature 4000K", Nothing, VObj_BlendMode.icNormal, False, 255, 4000, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustTemperature, Nothing, "Temperature 6000K", Nothing, VObj_BlendMode.icNormal, False, 255, 6000, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustTemperature, Nothing, "Temperature 10000K", Nothing, VObj_BlendMode.icNormal, False, 255, 10000, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing
    End Function

    ''' <summary>
    ''' Nine fixed presets: five automatic or histogram operations and four gamma steps.
    ''' </summary>
    Private Function InitAutoEnhancements(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAutoSharp, Nothing, "Auto Sharp", Nothing, VObj_BlendMode.icNormal, False, 255, 0, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAutoMacroEnhance, Nothing, "Auto Macro Enhance", Nothing, VObj_BlendMode.icNormal, False, 255, 0, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        ' Histogram Stretch passes the same opposite-signed pair as the "Contrast +" preset, -10
        ' and 10.
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icHistogramStretch, Nothing, "Histogram Stretch", Nothing, VObj_BlendMode.icNormal, False, 255, -10, 10, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icHistogramEqualize, Nothing, "Histogram Equalize", Nothing, VObj_BlendMode.icNormal, False, 255, 0, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icHistogramSatLumAdjust, Nothing, "Histogram Adjust Sat && Lum", Nothing, VObj_BlendMode.icNormal, False, 255, 25, 25, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        ' Gamma presets put one value in all three numeric slots: 2, 6, 12 and 20 for "--" to
        ' "++"; InitGamma follows the same three-slot pattern.
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustGamma, Nothing, "Gamma --", Nothing, VObj_BlendMode.icNormal, False, 255, 2, 2, 2, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustGamma, Nothing, "Gamma -", Nothing, VObj_BlendMode.icNormal, False, 255, 6, 6, 6, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustGamma, Nothing, "Gamma +", Nothing, VObj_BlendMode.icNormal, False, 255, 12, 12, 12, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustGamma, Nothing, "Gamma ++", Nothing, VObj_BlendMode.icNormal, False, 255, 20, 20, 20, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

    End Function

    ''' <summary>
    ''' Builds 21 thumbs from -100 to +100 in steps of 10; the 0 thumb is the 11th item and becomes
    ''' the default.
    ''' </summary>
    Private Function InitBrightness(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb

        For i = -100 To 100 Step 10
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            ' IIf adds "+" only for positive values; negative numbers carry their own sign, so i =
            ' -30 gives "Brightness -30", i = 30 gives "Brightness +30" and 0 gives "Brightness
            ' 0".
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustBrightness, Nothing, "Brightness " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            ' Marks the neutral thumb; Set_DefSelectedThumb then relabels it "Source Image".
            If i = 0 Then
                Set_DefSelectedThumb(l_StackFunctionCtl)
            End If
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Builds 21 thumbs from -50 to +50 in steps of 5, with 0 in the middle as the default.
    ''' </summary>
    Private Function InitContrast(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb

        For i = -50 To 50 Step 5
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            ' The first slot gets half of i with the opposite sign and the second gets i, e.g. i =
            ' 20 passes -10 and 20, i = -50 passes 25 and -50.
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustContrast, Nothing, "Contrast " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, -i / 2, i, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            If i = 0 Then
                Set_DefSelectedThumb(l_StackFunctionCtl)
            End If
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Builds 21 thumbs from -50 to +50 in steps of 5; i goes in the second numeric slot of
    ''' icAdjustSaturationLum.
    ''' </summary>
    Private Function InitSaturation(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb

        For i = -50 To 50 Step 5
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustSaturationLum, Nothing, "Color Saturation " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, 0, i, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            If i = 0 Then
                Set_DefSelectedThumb(l_StackFunctionCtl)
            End If
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Builds 37 thumbs from -180 to +180 in steps of 10 with the same icAdjustSaturationLum
    ''' action; i goes in the first slot. Hue, saturation and luminance differ only by which of the
    ''' three slots carries i.
    ''' </summary>
    Private Function InitHue(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb

        For i = -180 To 180 Step 10
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustSaturationLum, Nothing, "Tint (Hue)  " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            If i = 0 Then
                Set_DefSelectedThumb(l_StackFunctionCtl)
            End If
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Builds 21 thumbs from -50 to +50 in steps of 5; i goes in the third slot of
    ''' icAdjustSaturationLum.
    ''' </summary>
    Private Function InitLum(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb

        For i = -50 To 50 Step 5
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustSaturationLum, Nothing, "Luminance " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, 0, 0, i, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            If i = 0 Then
                Set_DefSelectedThumb(l_StackFunctionCtl)
            End If
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Two loops give 20 thumbs: 1 to 9 in steps of 1, then 10 to 30 in steps of 2. The same value
    ''' fills all three slots and the label always shows "+", since every i is positive.
    ''' </summary>
    Private Function InitGamma(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 1 To 9
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustGamma, Nothing, "Gamma " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, i, i, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next

        For i = 10 To 30 Step 2
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustGamma, Nothing, "Gamma " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, i, i, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            ' 10 is the 10th item of 20, close to the middle that AutoScrollToCenter scrolls to.
            If i = 10 Then
                Set_DefSelectedThumb(l_StackFunctionCtl)
            End If
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' First loop: 1000 to 10000 in steps of 500, 19 thumbs. The value fills all three numeric
    ''' slots as well as the label. No default is set here; the source thumb added by InitStack is
    ''' selected instead.
    ''' </summary>
    Private Function InitTemperature(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 1000 To 10000 Step 500
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustTemperature, Nothing, "Temperature " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, i, i, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next

        ' Second loop: 10000 to 40000 in steps of 3000, 11 thumbs, so both loops include 10000 and
        ' the stack holds 30 temperature thumbs plus the source.
        For i = 10000 To 40000 Step 3000
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAdjustTemperature, Nothing, "Temperature " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, i, i, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Builds 21 thumbs from 0 to 100 in steps of 5 with 2 fixed in the second slot; the i = 0
    ''' thumb is the first item and the default.
    ''' </summary>
    Private Function InitSharpen(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 0 To 100 Step 5
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icSharp, Nothing, "Sharpen " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 2, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            If i = 0 Then
                Set_DefSelectedThumb(l_StackFunctionCtl)
            End If
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Builds 21 thumbs from 0 to 100 in steps of 5; i = 0 is the first item and the default.
    ''' </summary>
    Private Function InitGaussianBlur(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 0 To 100 Step 5
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icGaussianBlur, Nothing, "Blur " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            If i = 0 Then
                Set_DefSelectedThumb(l_StackFunctionCtl)
            End If
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Builds 21 thumbs from -100 to +100 in steps of 10 with icWrapShift and i in the first slot.
    ''' Unlike most presets, 2 replaces the first Nothing after the numeric slots.
    ''' </summary>
    Private Function InitShearX(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = -100 To 100 Step 10
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icWrapShift, Nothing, "Shear X " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 0, 10, 3, 100, 0, 2, Nothing, True, True, 0, 0, 0, 1, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            If i = 0 Then
                Set_DefSelectedThumb(l_StackFunctionCtl)
            End If
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Same as InitShearX except that i moves to the second slot and the first is 0.
    ''' </summary>
    Private Function InitShearY(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = -100 To 100 Step 10
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icWrapShift, Nothing, "Shear Y " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, 0, i, 10, 3, 100, 0, 2, Nothing, True, True, 0, 0, 0, 1, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            If i = 0 Then
                Set_DefSelectedThumb(l_StackFunctionCtl)
            End If
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Builds 37 positions from -180 to +180 in steps of 10 with icAffineShift and 1.9 in the
    ''' fourth slot; the 0 position is the source thumb, the 19th item, on which the view is
    ''' centered.
    ''' </summary>
    Private Function InitSpin(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = -180 To 180 Step 10
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icAffineShift, Nothing, "Spin " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 0, 0, 1.9, 0, 0, 2, Nothing, True, True, 0, 0, 0, 1, 1, 1, 1, 1, 1, 1) 'Scale is Modified to preserve image in minimum zoom
            ' At 0 a thumb has already been initialized, but the source thumb is added and made
            ' default in its place, so the stack shows no spin preset for 0.
            If i = 0 Then
                AddSourceImage(l_PrevImage)
            Else
                AddFuncControlToStack(l_StackFunctionCtl)
            End If
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' i runs from 5 to 19, giving 15 thumbs. The slots get 10, i * 1.5 and i, e.g. i = 6 passes 9
    ''' and 6.
    ''' </summary>
    Private Function InitSpinWave(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 5 To 5 + 14 Step 1
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            ' The label shows i - 4, so the visible numbers run 1 to 15 while the parameters start
            ' at 5; i = 6 is labelled "Ripples +2".
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icSpinWave, Nothing, "Ripples " & IIf(i > 0, "+", "") & i - 4, Nothing, VObj_BlendMode.icNormal, False, 255, 0, 0, 0, 10, i * 1.5, i, 2, Nothing, True, True, 0, 0, 0, 1, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Builds 15 thumbs, 1 to 15, with i in the first two slots and 90 in the fifth; the 20th
    ''' argument is 1 here.
    ''' </summary>
    Private Function InitWaveFlag(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 1 To 15 Step 1
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icWaveFlag, Nothing, "Wave/Flag " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, i, 0, 0, 90, 0, 2, Nothing, True, True, 0, 1, 0, 1, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Same loop and parameters as InitWaveFlag but with icTriangleWave and 3000 as the 20th
    ''' argument.
    ''' </summary>
    Private Function InitTriWave(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 1 To 15 Step 1
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icTriangleWave, Nothing, "Cut Off " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, i, 0, 0, 90, 0, 2, Nothing, True, True, 0, 3000, 0, 1, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Identical to InitTriWave except for the 20th argument, 4000 instead of 3000, and the label.
    ''' </summary>
    Private Function InitZigZag(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 1 To 15 Step 1
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icTriangleWave, Nothing, "ZigZag " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, i, 0, 0, 90, 0, 2, Nothing, True, True, 0, 4000, 0, 1, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Builds 20 thumbs from 20 to 400 in steps of 20, with 100 fixed in the second slot.
    ''' </summary>
    Private Function InitPinch(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 20 To 20 * 20 Step 20
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icPinch, Nothing, "Pinch " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 100, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 1, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Builds 15 icWaveFlag thumbs whose parameters move in opposite directions, with 1 as both the
    ''' 19th and 20th arguments.
    ''' </summary>
    Private Function InitUnderwater(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 1 To 15 Step 1
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            ' Slots one and three get (15 - i) / 5 + 1, falling from 3.8 at i = 1 to 1 at i = 15;
            ' slots two and four get i * 2, rising from 2 to 30.
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icWaveFlag, Nothing, "Underwater " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, ((15 - i) / 5) + 1, i * 2, ((15 - i) / 5) + 1, i * 2, 90, 0, 2, Nothing, True, True, 1, 1, 0, 1, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' i runs 1, 3, … 29, giving 15 thumbs with i in the first two slots.
    ''' </summary>
    Private Function InitRandom(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 1 To 30 Step 2
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icRandom, Nothing, "Random " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, i, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 1, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Builds 20 thumbs from 5 to 100 in steps of 5 with icOffset, i in the first slot.
    ''' </summary>
    Private Function InitOffsetX(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 5 To 100 Step 5
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icOffset, Nothing, "Offset X " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 1, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Same as InitOffsetX with i in the second slot instead.
    ''' </summary>
    Private Function InitOffsetY(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 5 To 100 Step 5
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icOffset, Nothing, "Offset Y " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, 0, i, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 1, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Thirteen thumbs share the caption "Black &amp; White Photo": three fixed conversions, the
    ''' first passing the literal action 2201, then ten icNoiseEffect variants. Only the images tell
    ''' them apart.
    ''' </summary>
    Private Function InitBlackAndWhite(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, 2201, Nothing, "Black & White Photo", Nothing, VObj_BlendMode.icNormal, False, 255, 0, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icBlackWhite1, Nothing, "Black & White Photo", Nothing, VObj_BlendMode.icNormal, False, 255, 0, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        l_StackFunctionCtl = New CtlStarterFunctionThumb
        l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icBlackWhite, Nothing, "Black & White Photo", Nothing, VObj_BlendMode.icNormal, False, 255, 0, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
        AddFuncControlToStack(l_StackFunctionCtl)
        l_StackFunctionCtl = Nothing

        ' i runs 10 to 100 in steps of 10, with 5 fixed in the second slot.
        For i = 10 To 100 Step 10
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icNoiseEffect, Nothing, "Black & White Photo", Nothing, VObj_BlendMode.icNormal, False, 255, i, 5, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' 10 thumbs of uniform noise, from 10 to 100 by 10.
    ''' </summary>
    Private Function InitNoise(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 10 To 100 Step 10
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            ' Differs from most presets by passing 1 rather than 0 as the first number after the
            ' two True flags.
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.Noise_Add, Nothing, "Noise +" & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 0, 0, 0, 0, 0, Nothing, Nothing, True, True, 1, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Builds 37 thumbs for hues 0 to 360 in steps of 10; each hue is turned into a colour at 85
    ''' and 75 for the other two HSL inputs and passed as r, g, b with 40 in the fourth slot.
    ''' </summary>
    Private Function InitColorize(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        Dim r As Long, g As Long, b As Long

        For i = 0 To 360 Step 10
            ' GetRGB fills r, g and b from the packed colour HSLToRGB returns; they are
            ' overwritten on every pass before InitControl reads them.
            GetRGB(HSLToRGB(i, 85, 75), r, g, b)
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icColorize, Nothing, "Colorize " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, r, g, b, 40, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Counts down from 7 to 1, so the 7 thumbs are listed from the highest value to the lowest,
    ''' each value filling all three slots.
    ''' </summary>
    Private Function InitPosterize(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 7 To 1 Step -1
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icPosterize, Nothing, "Posterize " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, i, i, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' i runs 64, 80, … 192, giving 9 icColorFlip thumbs with i in all three slots.
    ''' </summary>
    Private Function InitSolorize(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 64 To 12 * 16 Step 16
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icColorFlip, Nothing, "Solorize " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, i, i, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' i runs 30, 55, … 255, giving 10 thumbs; 30 + 9 * 25 lands exactly on 255. The second and
    ''' third slots stay 50 and 8.
    ''' </summary>
    Private Function InitFadeToGray(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 30 To 255 Step 25
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icFadeGrayscale, Nothing, "Fade to Gray " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 50, 8, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Same colour scheme as InitColorize but every 20 degrees, 19 thumbs, with 5 and 128 after the
    ''' colour.
    ''' </summary>
    Private Function InitMetalize(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        Dim r As Long, g As Long, b As Long

        For i = 0 To 360 Step 20
            GetRGB(HSLToRGB(i, 85, 75), r, g, b)
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.IEMetalize, Nothing, "Metalize " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, r, g, b, 5, 128, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Same colour scheme as InitColorize, 37 thumbs, with 50 and 30 after the colour.
    ''' </summary>
    Private Function InitDuotone(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        Dim r As Long, g As Long, b As Long

        For i = 0 To 360 Step 10
            GetRGB(HSLToRGB(i, 85, 75), r, g, b)
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.IEDuotone, Nothing, "Duotone " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, r, g, b, 50, 30, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' i runs 1, 3, … 31, giving 16 thumbs; the other two slots stay 26 and -25.
    ''' </summary>
    Private Function InitSepia(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 1 To 16 * 2 Step 2
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icSepia, Nothing, "Sepia " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 26, -25, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Hues every 10 degrees at 100 and 100, 37 thumbs. This is the only builder passing 210 where
    ''' the others pass 255, and the colour occupies the last three numeric slots after 20, 70 and
    ''' 128.
    ''' </summary>
    Private Function InitNeonLight(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        Dim r As Long, g As Long, b As Long

        For i = 0 To 360 Step 10
            GetRGB(HSLToRGB(i, 100, 100), r, g, b)
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icNeonLight2, Nothing, "Neon Light " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 210, 20, 70, 128, r, g, b, Nothing, Nothing, True, True, 0, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Uses the shorter InitControl form taking a file path and an object-overlay mode. Ten thumbs
    ''' are built from drama1.PObj to drama10.PObj, e.g. i = 3 reads …\Effects\Dramatic\drama3.PObj
    ''' with caption "Dramatic 3".
    ''' </summary>
    Private Function InitDramaticOverlay(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 1 To 10 Step 1
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, OverlayEffectsRootPath & "\Dramatic\drama" & i & ".PObj", "Dramatic " & i, Nothing, CtlStarterFunctionThumb.StarterFunctionThumb_FunctioMode.ObjectOverlayAction)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Same pattern as InitDramaticOverlay with the Magical folder and magic1 to magic10.
    ''' </summary>
    Private Function InitMagicalOverlay(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 1 To 10 Step 1
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, OverlayEffectsRootPath & "\Magical\magic" & i & ".PObj", "Magical " & i, Nothing, CtlStarterFunctionThumb.StarterFunctionThumb_FunctioMode.ObjectOverlayAction)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Same pattern with the Paint folder; i = 7 reads …\Paint\Paint7.PObj.
    ''' </summary>
    Private Function InitPaintOverlay(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 1 To 10 Step 1
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, OverlayEffectsRootPath & "\Paint\Paint" & i & ".PObj", "Paint " & i, Nothing, CtlStarterFunctionThumb.StarterFunctionThumb_FunctioMode.ObjectOverlayAction)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Same pattern with the Vintage folder and Vintage1 to Vintage10.
    ''' </summary>
    Private Function InitVintageOverlay(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 1 To 10 Step 1
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, OverlayEffectsRootPath & "\Vintage\Vintage" & i & ".PObj", "Vintage " & i, Nothing, CtlStarterFunctionThumb.StarterFunctionThumb_FunctioMode.ObjectOverlayAction)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Builds 20 thumbs from 10 to 200 in steps of 10 with icLensDistort and 100 in the second
    ''' slot.
    ''' </summary>
    Private Function InitLensPositive(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 10 To 200 Step 10
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icLensDistort, Nothing, "Lens (Magnifying) " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 100, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 1, 10, 1, 1, 1, 1, 1) 'Scale is Modified to preserve image in minimum zoom
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Counts down from -10 to -200, 20 thumbs, so the mildest value is listed first; IIf adds no
    ''' "+", and the captions read "Lens (Reducing) -10" and so on.
    ''' </summary>
    Private Function InitLensNegative(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = -10 To -200 Step -10
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icLensDistort, Nothing, "Lens (Reducing) " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 100, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 1, 10, 1, 1, 1, 1, 1) 'Scale is Modified to preserve image in minimum zoom
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' i runs 1000, 1400, … 5000, giving 11 thumbs, with 90 in the second slot and 100 in the fifth
    ''' and sixth.
    ''' </summary>
    Private Function InitSphere(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 1000 To 5000 Step 400
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icSphere, Nothing, "Sphere " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 90, 0, 0, 100, 100, Nothing, Nothing, True, True, 0, 0, 0, 1, 10, 1, 1, 1, 1, 1) 'Scale is Modified to preserve image in minimum zoom
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next

    End Function

    ''' <summary>
    ''' 37 positions from -90 to +90 in steps of 5; the 0 position, the 19th, is the source thumb
    ''' and default, the other 36 are icThinFat presets.
    ''' </summary>
    Private Function InitThinFatMirror(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = -90 To 90 Step 5
            If i = 0 Then
                AddSourceImage(l_PrevImage)
            Else
                l_StackFunctionCtl = New CtlStarterFunctionThumb
                l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icThinFat, Nothing, "Thin/Fat " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 100, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 1, 10, 1, 1, 1, 1, 1) 'Scale is Modified to preserve image in minimum zoom
                AddFuncControlToStack(l_StackFunctionCtl)
            End If
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Same layout as InitThinFatMirror with icShortTall presets.
    ''' </summary>
    Private Function InitShortTallMirror(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = -90 To 90 Step 5
            If i = 0 Then
                AddSourceImage(l_PrevImage)
            Else
                l_StackFunctionCtl = New CtlStarterFunctionThumb
                l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icShortTall, Nothing, "Short/Tall " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 100, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 1, 10, 1, 1, 1, 1, 1) 'Scale is Modified to preserve image in minimum zoom
                AddFuncControlToStack(l_StackFunctionCtl)
            End If
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' i runs 5, 8, … 65, giving 21 icPixelate thumbs; 0.3 and 0.3 take the two slots where the
    ''' lens-type builders pass 10 and 1.
    ''' </summary>
    Private Function InitMosiac(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        'Linear Progression
        For i = 5 To 5 + (10 * 6) Step 3
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icPixelate, Nothing, "Mosiac " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, i, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 1, 0.3, 0.3, 1, 1, 1, 1) 'Scale is Modified to preserve image in minimum zoom
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' i runs 10 to 100 in steps of 10, giving 10 thumbs, with 150 in the second slot.
    ''' </summary>
    Private Function InitFishEye(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 10 To 10 + (10 * 9) Step 10
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icFisheye, Nothing, "Fish Eye " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 150, 0, 0, 0, 0, Nothing, Nothing, True, True, 0, 0, 0, 1, 10, 1, 1, 1, 1, 1) 'Scale is Modified to preserve image in minimum zoom
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' i runs 1, 5, … 57, giving 15 thumbs. Slots one and three get (60 - i) / 15 + 1, about 4.93
    ''' at i = 1 and 1.2 at i = 57; slots two and four get i + 5, from 6 to 62. The 19th and 20th
    ''' arguments are 3000.
    ''' </summary>
    Private Function InitGlass1(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 1 To 60 Step 4
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icWaveFlag, Nothing, "Glass " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, (60 - i) / 15 + 1, i + 5, (60 - i) / 15 + 1, i + 5, 90, 0, 2, Nothing, True, True, 3000, 3000, 0, 1, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Same as InitGlass1 except that the 19th and 20th arguments are 4000.
    ''' </summary>
    Private Function InitGlass2(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 1 To 60 Step 4
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icWaveFlag, Nothing, "Glass " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, (60 - i) / 15 + 1, i + 5, (60 - i) / 15 + 1, i + 5, 90, 0, 2, Nothing, True, True, 4000, 4000, 0, 1, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' i runs 40, 44, … 100, giving 16 thumbs; (100 - i) / 5 + 1 falls from 13 to 1 while i + 5
    ''' rises from 45 to 105.
    ''' </summary>
    Private Function InitGlass3(ByRef l_PrevImage As Bitmap)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 40 To 100 Step 4
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, CtlPPPImager.RasterActionType.icWaveFlag, Nothing, "Glass " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, (100 - i) / 5 + 1, i + 5, (100 - i) / 5 + 1, i + 5, 90, 0, 2, Nothing, True, True, 1, 1, 0, 1, 1, 1, 1, 1, 1, 1)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' i runs 1, 4, … 28, giving 10 thumbs per blur type; the Select Case only chooses the caption
    ''' and parameters, and each branch initializes the thumb before it is added below.
    ''' </summary>
    Private Function InitBlurEffects(ByRef l_PrevImage As Bitmap, ByVal BlurEffectType As StackFunction)
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb

        For i = 1 To 10 * 3 Step 3
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            Select Case BlurEffectType
                Case StackFunction.MotionBlur
                    ' The enum member is passed as the action argument, so MotionBlur's value 1201
                    ' is what InitControl receives.
                    l_StackFunctionCtl.InitControl(l_PrevImage, BlurEffectType, Nothing, "Motion " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 3, 0, 0, 0, 0, Nothing, Nothing, True, True, 3, 0, 0, 0, 1, 1, 1, 1, 1, 1)
                Case StackFunction.WindBlur
                    l_StackFunctionCtl.InitControl(l_PrevImage, BlurEffectType, Nothing, "Wind " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 1, 0, 200, 0, 0, Nothing, Nothing, True, True, 3, 0, 0, 0, 1, 1, 1, 1, 1, 1)
                Case StackFunction.ZoomBlur
                    l_StackFunctionCtl.InitControl(l_PrevImage, BlurEffectType, Nothing, "Zoom " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 0, 0, 5, 0, 0, Nothing, Nothing, True, True, 3, 0, 0, 0, 3, 1, 1, 1, 1, 1)
                Case StackFunction.RadialBlur
                    l_StackFunctionCtl.InitControl(l_PrevImage, BlurEffectType, Nothing, "Radial " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 0, 0, 15, 0, 0, Nothing, Nothing, True, True, 3, 0, 0, 0, 1, 1, 1, 1, 1, 1)
                Case StackFunction.SpiralBlur
                    l_StackFunctionCtl.InitControl(l_PrevImage, BlurEffectType, Nothing, "Spiral " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 0, 0, 15, 10, 0, Nothing, Nothing, True, True, 3, 0, 0, 0, 1, 1, 1, 1, 1, 1)
                Case StackFunction.FlowBlur
                    ' Flow is the only branch that passes a literal action, 1200, rather than its
                    ' enum value.
                    l_StackFunctionCtl.InitControl(l_PrevImage, 1200, Nothing, "Flow " & IIf(i > 0, "+", "") & i, Nothing, VObj_BlendMode.icNormal, False, 255, i, 3, 45, 1, 5, 200, Nothing, Nothing, True, True, 3, 0, 0, 0, 1, 1, 1, 1, 1, 1)
            End Select

            ' Runs for every blur type InitStack routes here, since each has an initializing
            ' branch above.
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Nine file names, UBound 8, give captions "Frame 1" to "Frame 9"; each thumb loads its file
    ''' from the Realistic folder in the frame-from-object-file mode.
    ''' </summary>
    Private Function InitMiscFrames(ByRef l_PrevImage As Bitmap)
        Dim FrameList As String() = {"FrameGlass1.PObj", "FrameGlass2.PObj", "FrameMetal1.PObj", "FrameMetal2.PObj", "FrameMetal3.PObj", "FrameMetal4.PObj", "FrameMetal5.PObj", "FrameMetalRusty1.PObj", "FrameWood1.PObj"}
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb

        For i = 0 To UBound(FrameList)
            l_StackFunctionCtl = New CtlStarterFunctionThumb
            ' The caption uses i + 1 so numbering starts at 1 while the array index starts at 0.
            l_StackFunctionCtl.InitControl(l_PrevImage, FrmamesRootPath & "\Realistic\" & FrameList(i), "Frame " & i + 1, Nothing, CtlStarterFunctionThumb.StarterFunctionThumb_FunctioMode.FrameFromObjectFile)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing
        Next
    End Function

    ''' <summary>
    ''' Loads one frame object and builds 14 thumbs from it: the frame as loaded, then 13 recoloured
    ''' versions for hues 0 to 360 in steps of 30. All captions read "Frame 1".
    ''' </summary>
    Private Function InitCloredFrames(ByRef l_PrevImage As Bitmap)
        Dim FrameList As String() = {"FrameWhite1.PObj"}
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 0 To UBound(FrameList)
            Dim NewFrame As New Cls2010VectorialObject(True)
            ' The object is loaded from the Colored folder before any thumb is made; every thumb
            ' of this file is built from this one instance.
            NewFrame.LoadVObjFromFile(FrmamesRootPath & "\Colored\" & FrameList(i))

            l_StackFunctionCtl = New CtlStarterFunctionThumb
            ' The first thumb is built before any outline colour is written, so it shows the frame
            ' in its loaded colour.
            l_StackFunctionCtl.InitControl(l_PrevImage, NewFrame, "Frame " & i + 1, Nothing, CtlStarterFunctionThumb.StarterFunctionThumb_FunctioMode.FrameFromClonedObject)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing

            ' The same object is reused: its outline colour is overwritten before each InitControl
            ' call, so each call receives the object as it stands after that recolouring.
            For j = 0 To 360 Step 30
                Dim r As Long, g As Long, b As Long
                GetRGB(HSLToRGB(j, 100, 100), r, g, b)
                ' Color.FromArgb throws if any component lies outside 0–255, so HSLToRGB must
                ' yield components in that range.
                NewFrame.ShapeOutlineStyle.PosStyleType_m_SolidColor = System.Drawing.Color.FromArgb(255, r, g, b)
                l_StackFunctionCtl = New CtlStarterFunctionThumb
                l_StackFunctionCtl.InitControl(l_PrevImage, NewFrame, "Frame " & i + 1, Nothing, CtlStarterFunctionThumb.StarterFunctionThumb_FunctioMode.FrameFromClonedObject)
                AddFuncControlToStack(l_StackFunctionCtl)
                l_StackFunctionCtl = Nothing
            Next

            ' Disposed only after its last thumb has been initialized.
            NewFrame.Dispose()
            NewFrame = Nothing
        Next
    End Function

    ''' <summary>
    ''' Same construction as InitCloredFrames with a different source file: one thumb as loaded plus
    ''' 13 outline colours.
    ''' </summary>
    Private Function InitCloredShadowFrames(ByRef l_PrevImage As Bitmap)
        Dim FrameList As String() = {"FrameWhiteAndShadow1.PObj"}
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 0 To UBound(FrameList)
            Dim NewFrame As New Cls2010VectorialObject(True)
            NewFrame.LoadVObjFromFile(FrmamesRootPath & "\Colored\" & FrameList(i))

            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, NewFrame, "Frame " & i + 1, Nothing, CtlStarterFunctionThumb.StarterFunctionThumb_FunctioMode.FrameFromClonedObject)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing

            For j = 0 To 360 Step 30
                Dim r As Long, g As Long, b As Long
                GetRGB(HSLToRGB(j, 100, 100), r, g, b)
                NewFrame.ShapeOutlineStyle.PosStyleType_m_SolidColor = System.Drawing.Color.FromArgb(255, r, g, b)
                l_StackFunctionCtl = New CtlStarterFunctionThumb
                l_StackFunctionCtl.InitControl(l_PrevImage, NewFrame, "Frame " & i + 1, Nothing, CtlStarterFunctionThumb.StarterFunctionThumb_FunctioMode.FrameFromClonedObject)
                AddFuncControlToStack(l_StackFunctionCtl)
                l_StackFunctionCtl = Nothing
            Next

            NewFrame.Dispose()
            NewFrame = Nothing
        Next
    End Function

    ''' <summary>
    ''' Same construction as InitCloredFrames for the third colored frame file, again 14 thumbs
    ''' captioned "Frame 1".
    ''' </summary>
    Private Function InitCloredInnerShadowFrames(ByRef l_PrevImage As Bitmap)
        Dim FrameList As String() = {"FrameWhiteAndInnerShadow1.PObj"}
        Dim l_StackFunctionCtl As CtlStarterFunctionThumb
        For i = 0 To UBound(FrameList)
            Dim NewFrame As New Cls2010VectorialObject(True)
            NewFrame.LoadVObjFromFile(FrmamesRootPath & "\Colored\" & FrameList(i))

            l_StackFunctionCtl = New CtlStarterFunctionThumb
            l_StackFunctionCtl.InitControl(l_PrevImage, NewFrame, "Frame " & i + 1, Nothing, CtlStarterFunctionThumb.StarterFunctionThumb_FunctioMode.FrameFromClonedObject)
            AddFuncControlToStack(l_StackFunctionCtl)
            l_StackFunctionCtl = Nothing

            For j = 0 To 360 Step 30
                Dim r As Long, g As Long, b As Long
                GetRGB(HSLToRGB(j, 100, 100), r, g, b)
                NewFrame.ShapeOutlineStyle.PosStyleType_m_SolidColor = System.Drawing.Color.FromArgb(255, r, g, b)
                l_StackFunctionCtl = New CtlStarterFunctionThumb
                l_StackFunctionCtl.InitControl(l_PrevImage, NewFrame, "Frame " & i + 1, Nothing, CtlStarterFunctionThumb.StarterFunctionThumb_FunctioMode.FrameFromClonedObject)
                AddFuncControlToStack(l_StackFunctionCtl)
                l_StackFunctionCtl = Nothing
            Next

            NewFrame.Dispose()
            NewFrame = Nothing
        Next
    End Function

End Class
