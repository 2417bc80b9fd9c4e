' Pixel-level and blur helpers for System.Drawing bitmaps. The pixel methods lock a bitmap, copy
' the locked bytes into a managed array, edit them in GDI+ byte order (blue, green, red, then
' alpha for 32-bit ARGB), copy the array back and unlock. The channel-copy methods move one byte
' per pixel between two bitmaps, into or out of the alpha byte, clipping the requested area to
' both bitmaps. The blur methods pad the image, box-blur it through
' ClassBitmapFunctions1.FastRegularBlurImage and crop it back, stacking several passes of chosen
' sizes to approximate a Gaussian blur. These methods keep no state of their own; the only shared
' input they read is the DebugSW_ShowBitmapFunctionsTime switch that turns on timing output.
Imports System.Drawing.Imaging
Imports BelviVex
Public Partial Module MdlBitmapFunctions

    ''' <summary>
    ''' The values are those of the InterpolationMode the edge filters resize with (EdgeDetectFast
    ''' casts one to the other), as the raster dialog's quality list gives them.
    ''' </summary>
    Public Enum FilterQuality
        ''' <summary>
        ''' Declaration order is not value order. Cast to InterpolationMode, 3 is Bilinear, 4
        ''' Bicubic, 5 NearestNeighbor, 6 HighQualityBilinear and 7 HighQualityBicubic, so comparing
        ''' members numerically does not rank quality.
        ''' </summary>
        LowestQuality = -1
        DrafQuality = 5
        LowQuality = 3
        MediumQuality = 4
        HighQuality = 6
        HighestQuality = 7
    End Enum

    Public Enum EdgeDetectFilterAlgorithm
        AutoSelect
        Laplacian
        BoxBlur
        Gussian
    End Enum

    ''' <summary>
    ''' BlurNormalFast and BlurGaussianFast pass this mask on to FastRegularBlurImage only when it
    ''' is not All_Channels; members take implicit values starting at 0.
    ''' </summary>
    Public Enum ChannelMask
        All_Channels
        Blue_Channel
    End Enum

    ''' <summary>
    ''' Each member selects one branch of CommonBitmapFunctions; ByteVal1 is read only by
    ''' ApplyConstAlphaChannelValue, ApplyTmpAlphaChannelOpacity and ApplyTmpAnuRlOpacity.
    ''' </summary>
    Public Enum CommonBitmapFunctionName
        ApplyTmpAlphaChannelOpacity
        ApplyTmpAnuRlOpacity
        ApplyConstAlphaChannelValue
        GrayScale
        Negative
        BCls
    End Enum

    Public Enum SharpSpecialAlgorithm
        UnSharpMask
        MacroSharp
        ColorSharp
        SuperSharp
    End Enum

    Public Enum PPPNoiseReduceAlgorithm
        DirectReduce_PPPMedian
        DirectReduce_Auto1
        DirectReduce_AutoSuper1
        DirectReduce_MaskedPPPMedian
    End Enum

    Public Enum PPPClassicEdgesDetectionMode
        AllEdges
        HorizontalEdges
        VerticalEdges
    End Enum

    Public Enum NoiseType
        Noise_Uniform
    End Enum

    ''' <summary>
    ''' Bitmap.Clone(rect, format) that always gives the asked format. Mono's Clone keeps the
    ''' source format, so there the area is drawn into a new bitmap of that format.
    ''' </summary>
    Public Function CloneBitmapArea(ByVal l_Src As Bitmap, ByVal l_Rect As Rectangle, ByVal l_Format As PixelFormat) As Bitmap
        Dim l_Clone As Bitmap = l_Src.Clone(l_Rect, l_Format)
        If l_Clone.PixelFormat = l_Format Then Return l_Clone
        ' The clone in the wrong format is disposed before the redraw, so only one bitmap leaves
        ' the function and the caller owns it.
        l_Clone.Dispose()
        Dim l_Out As New Bitmap(l_Rect.Width, l_Rect.Height, l_Format)
        Using g As Graphics = Graphics.FromImage(l_Out)
            ' SourceCopy writes source pixels, alpha included, straight into the target instead of
            ' blending them over its initially transparent pixels.
            g.CompositingMode = Drawing2D.CompositingMode.SourceCopy
            ' The destination rectangle starts at 0,0 with the area's size and the source
            ' rectangle is l_Rect in pixels, so nothing is scaled: an area at 10,20 of size 50x40
            ' becomes a 50x40 bitmap.
            g.DrawImage(l_Src, New Rectangle(0, 0, l_Rect.Width, l_Rect.Height), l_Rect, GraphicsUnit.Pixel)
        End Using
        Return l_Out
    End Function

    ''' <summary>
    ''' Edits pixels in place: the whole locked buffer is copied into p, one branch runs on p, and p
    ''' is copied back before UnlockBits. The copy-back has to come before the unlock, because Scan0
    ''' is only valid while the bits are locked.
    ''' </summary>
    Public Sub CommonBitmapFunctions(ByRef l_Bmp As Bitmap, ProccessAction As CommonBitmapFunctionName, Optional ByVal ByteVal1 As Byte = 0)
        Dim TestPerformanceStartTime As DateTime = Now
        Dim sRect As New Rectangle(0, 0, l_Bmp.Width, l_Bmp.Height)
        Dim bmData As System.Drawing.Imaging.BitmapData
        Dim Scan0 As IntPtr
        Dim Stride As Long
        Dim p() As Byte 'Picture Byte Data
        Dim GrayScale As Byte
        Dim PixelStep As Long = 3
        Dim TmpAlpha As Byte

        '=== Lock Bitmap && Declare 1st Memory Pointer ===
        bmData = l_Bmp.LockBits(sRect, System.Drawing.Imaging.ImageLockMode.ReadWrite, l_Bmp.PixelFormat)
        Scan0 = bmData.Scan0
        ' Stride here is the total byte count, the row stride times the height; for example, 100
        ' rows of 300 bytes give 30000.
        Stride = bmData.Stride * l_Bmp.Height
        ReDim p(Stride - 1)
        ' Only Format32bppArgb gets a 4-byte step; every other format, including the other 32-bit
        ' ones, is walked in 3-byte steps.
        Select Case l_Bmp.PixelFormat
            Case Imaging.PixelFormat.Format32bppArgb : PixelStep = 4
        End Select
        '=== Copy The Bitmap Bytes To Your Declared Array ===
        Runtime.InteropServices.Marshal.Copy(Scan0, p, 0, Stride)
        '=== Proccess Bitmap ===
        Select Case ProccessAction
            Case CommonBitmapFunctionName.GrayScale
                For Row As Integer = 0 To l_Bmp.Height - 1
                    For I As Integer = Row * bmData.Stride + 2 To Row * bmData.Stride + Math.Min(l_Bmp.Width * PixelStep, bmData.Stride) - 1 Step PixelStep
                        ' The weights 0.176 on blue, 0.813 on green and 0.011 on red sum to 1, so
                        ' the result stays within 0..255. For example, B=100, G=200, R=50 gives
                        ' 17.6+162.6+0.55=180.75, which CByte rounds to 181.
                        GrayScale = CByte(0.176 * p(I - 2) + 0.813 * p(I - 1) + 0.011 * p(I))
                        p(I - 2) = GrayScale
                        p(I - 1) = GrayScale
                        p(I) = GrayScale
                    Next I
                Next Row
            ' Walks p as one flat run from the third byte in PixelStep steps and inverts the three
            ' color bytes of each step. With 4-byte steps the alpha at I+1 is not touched: B,G,R,A
            ' = 10,20,30,128 becomes 245,235,225,128.
            Case CommonBitmapFunctionName.Negative
                For I As Integer = 2 To p.Length - 1 Step PixelStep
                    p(I - 2) = 255 - p(I - 2)
                    p(I - 1) = 255 - p(I - 1)
                    p(I) = 255 - p(I)
                Next I
            ' With 3-byte steps each pixel becomes black; with 4-byte steps alpha is also set to
            ' 255, so the result is opaque black rather than transparent.
            Case CommonBitmapFunctionName.BCls
                If PixelStep = 3 Then

                    For I As Integer = 2 To p.Length - 1 Step PixelStep
                        p(I - 2) = 0
                        p(I - 1) = 0
                        p(I) = 0
                    Next I

                End If
                If PixelStep = 4 Then

                    For I As Integer = 2 To p.Length - 1 Step PixelStep
                        p(I - 2) = 0
                        p(I - 1) = 0
                        p(I) = 0
                        p(I + 1) = 255
                    Next I

                End If
            ' On a 32bppArgb bitmap, I+1 is each pixel's alpha byte, so every pixel gets alpha
            ' ByteVal1 whatever its old value; ByteVal1 defaults to 0, which makes the whole image
            ' transparent.
            Case CommonBitmapFunctionName.ApplyConstAlphaChannelValue
                For I As Integer = 2 To p.Length - 1 Step PixelStep
                    p(I + 1) = ByteVal1
                Next
            ' Scales alpha by ByteVal1/255; a value of 255 would leave every byte unchanged, so
            ' that case skips the loop.
            Case CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity
                If ByteVal1 <> 255 Then
                    For I As Integer = 2 To p.Length - 1 Step PixelStep
                        TmpAlpha = p(I + 1)
                        ' CLng makes the multiply run in Long instead of Byte, and the / gives a
                        ' Double that is rounded when stored into the Byte. For example, alpha 200
                        ' with ByteVal1 128 gives 200*128/255=100.39, stored as 100.
                        p(I + 1) = CLng(p(I + 1)) * ByteVal1 / 255
                        ' A pixel that had any alpha never drops to 0: alpha 1 with ByteVal1 100
                        ' gives 0.39, stored as 0, which is then raised back to 1, so visible
                        ' pixels never become fully transparent.
                        If p(I + 1) < 1 And TmpAlpha > 0 Then p(I + 1) = 1
                    Next
                End If
            ' Same scaling and floor-to-1 rule as the alpha case, but applied to the first byte of
            ' each pixel (blue in GDI+ order), row by row within the image width, so padding bytes
            ' are skipped.
            Case CommonBitmapFunctionName.ApplyTmpAnuRlOpacity
                If ByteVal1 <> 255 Then
                    For Row As Integer = 0 To l_Bmp.Height - 1
                        For I As Integer = Row * bmData.Stride To Row * bmData.Stride + Math.Min(l_Bmp.Width * PixelStep, bmData.Stride) - 1 Step PixelStep
                            TmpAlpha = p(I)
                            p(I) = CLng(p(I)) * ByteVal1 / 255
                            If p(I) < 1 And TmpAlpha > 0 Then p(I) = 1
                        Next
                    Next Row
                End If
        End Select
        '=== Copy Again The Bitmap Data Bytes ===
        Runtime.InteropServices.Marshal.Copy(p, 0, Scan0, Stride)
        '=== Unlock The Bitmap ===
        l_Bmp.UnlockBits(bmData)
        '==============================================================================================
        Dim TestPerformance As TimeSpan = Now - TestPerformanceStartTime
        ' The elapsed time since entry is shown only when DebugSW_ShowBitmapFunctionsTime is True;
        ' because it is measured with Now, it includes the locking and both copies.
        If DebugSW_ShowBitmapFunctionsTime = True Then ShowActionTime(TestPerformance)
    End Sub
    ''' <summary>
    ''' Creates a new ClassBitmapFunctions1 on every call and hands the bitmap to its ClearBitmap;
    ''' this path is separate from the BCls branch of CommonBitmapFunctions.
    ''' </summary>
    Public Sub BCls(ByRef l_Bmp As Bitmap)
        Dim ClsBitmapCLS As New ClassBitmapFunctions1
        ClsBitmapCLS.ClearBitmap(l_Bmp)
    End Sub
    ''' <summary>
    ''' Returns without action for Nothing. The fill uses the Graphics default SourceOver
    ''' compositing, so a partly transparent ClsColor is blended over the existing pixels rather
    ''' than replacing them.
    ''' </summary>
    Public Sub ClsBmp(ByRef l_Bmp As Bitmap, ClsColor As Color)
        Dim Gp As Graphics
        Dim Br As SolidBrush
        If l_Bmp Is Nothing Then Exit Sub
        Gp = Graphics.FromImage(l_Bmp)
        Br = New SolidBrush(ClsColor)
        Gp.FillRectangle(Br, 0, 0, l_Bmp.Width, l_Bmp.Height)
        Br.Dispose()
        Br = Nothing
        Gp.Dispose()
    End Sub
    ''' <summary>
    ''' Copies one byte of each source pixel, chosen by RGBChannel, into the alpha byte of the
    ''' matching destination pixel, mapping (sx,sy) in the source to (x,y) in the destination over a
    ''' wid by hgt area. Both bitmaps are locked and copied into arrays, but only the destination
    ''' array is written back. bmpSrc and bmpDes must be different objects, because a second
    ''' LockBits on an already locked bitmap fails. The destination's size must also fit a Short,
    ''' since CShort is applied to it.
    ''' </summary>
    Public Sub SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow(ByRef bmpDes As Bitmap, ByRef bmpSrc As Bitmap,
                                                             ByVal x As Short, ByVal y As Short,
                                                             ByVal wid As Short, ByVal hgt As Short,
                                                             ByVal sx As Short, ByVal sy As Short,
                                                             Optional RGBChannel As Short = 0) 'RGBChannel 0=Blue, 1=Green, 2=Red
        'NO POINTERS USED - Slow but secure algorithm
        '=== Check For Alpha Channels ===
        If bmpDes.PixelFormat <> Imaging.PixelFormat.Format32bppArgb Then Err.Raise(-1, , "MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel_AnyBitmapSlow Error - Des Bitmap Does Not Have Alpha Channel") : Exit Sub

        'Declare Variables
        Dim TestPerformanceStartTime As DateTime = Now
        ' ChPixelStep_Des is fixed at 4 because the destination must be 32bppArgb; ChPixelStep_Src
        ' keeps 3 for any source format not listed below.
        Dim ChPixelStep_Des As Long = 4
        Dim ChPixelStep_Src As Long = 3
        Dim RectsData_Src As Rectangle
        Dim ImageData_Src As BitmapData
        Dim ImageData_Des As BitmapData
        Dim LongSize_Src As Long
        Dim LongSize_Des As Long
        Dim ScanByte0_Src() As Byte
        Dim ScanByte0_Des() As Byte
        Dim xi_Des As Short
        Dim xi_Src As Short
        Dim yi_Des As Short
        Dim yi_Src As Short
        Dim FixedHgt As Short
        Dim FixedWid As Short
        Dim CanvasHgt_Des As Short
        Dim CanvasWid_Des As Short
        Dim Xx As Short
        Dim Yy As Short

        '============================================================================================
        '                        == Check For PixelsSteps For Src Bitmap ==
        Select Case bmpSrc.PixelFormat
            Case Imaging.PixelFormat.Format8bppIndexed : ChPixelStep_Src = 1
            Case Imaging.PixelFormat.Format16bppRgb555,
                 Imaging.PixelFormat.Format16bppRgb565,
                 Imaging.PixelFormat.Format16bppGrayScale : ChPixelStep_Src = 2
            Case Imaging.PixelFormat.Format24bppRgb : ChPixelStep_Src = 3
            Case Imaging.PixelFormat.Format32bppArgb,
                 Imaging.PixelFormat.Format32bppRgb,
                 Imaging.PixelFormat.Format32bppPArgb : ChPixelStep_Src = 4
        End Select
        '============================================================================================
        '                        == Load Src Bitmap ==
        RectsData_Src = New Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height)
        ImageData_Src = bmpSrc.LockBits(RectsData_Src, ImageLockMode.ReadWrite, bmpSrc.PixelFormat)
        LongSize_Src = ImageData_Src.Stride * bmpSrc.Height
        ReDim ScanByte0_Src(LongSize_Src - 1)
        Runtime.InteropServices.Marshal.Copy(ImageData_Src.Scan0, ScanByte0_Src, 0, LongSize_Src)
        '============================================================================================
        '                        == Load Des Bitmap ==
        Dim RectsData_Des As New Rectangle(0, 0, bmpDes.Width, bmpDes.Height)
        ImageData_Des = bmpDes.LockBits(RectsData_Des, ImageLockMode.ReadWrite, bmpDes.PixelFormat)
        LongSize_Des = ImageData_Des.Stride * bmpDes.Height
        ReDim ScanByte0_Des(LongSize_Des - 1)
        Runtime.InteropServices.Marshal.Copy(ImageData_Des.Scan0, ScanByte0_Des, 0, LongSize_Des)
        '============================================================================================
        '                        == Check For Out Of Bounds Values  ==
        xi_Src = 0 : yi_Src = 0
        ' A negative x or y is handled by starting the loops at -x or -y rather than shifting
        ' offsets. For example, x=-5 with wid 20 runs xi_Des 5..19 and writes destination columns
        ' 0..14 from source columns sx+5..sx+19. A negative sx or sy is simply treated as 0.
        If x < 0 Then xi_Src = x * -1
        If sx < 0 Then sx = 0
        If y < 0 Then yi_Src = y * -1
        If sy < 0 Then sy = 0
        ' These four clamps shrink the area to fit both bitmaps. A destination height of 100 with
        ' y=90 and hgt=20 gives hgt 10, so rows 0..9 land on 90..99; when the sum equals the
        ' height, the new value equals the old one.
        If hgt + y >= bmpDes.Height Then hgt = bmpDes.Height - y
        If hgt + sy >= bmpSrc.Height Then hgt = bmpSrc.Height - sy
        If wid + x >= bmpDes.Width Then wid = bmpDes.Width - x
        If wid + sx >= bmpSrc.Width Then wid = bmpSrc.Width - sx
        ' RGBChannel is limited to 0..3; with a 4-byte source, 3 reaches the alpha byte.
        If RGBChannel < 0 Then RGBChannel = 0
        If RGBChannel > 3 Then RGBChannel = 3
        '============================================================================================
        '                          == Parse The Source Bitmap ==
        FixedHgt = CShort(hgt - 1)
        FixedWid = CShort(wid - 1)
        CanvasHgt_Des = CShort(bmpDes.Height) : CanvasWid_Des = CShort(bmpDes.Width)
        For yi_Des = yi_Src To FixedHgt
            Yy = CShort(yi_Des + y)
            ' Each target row and column is checked against the destination size before anything
            ' is written.
            If Yy >= 0 And Yy < CanvasHgt_Des Then
                For xi_Des = xi_Src To FixedWid
                    Xx = CShort(xi_Des + x)
                    If Xx >= 0 And Xx < CanvasWid_Des Then
                        ' The destination index is row*stride + column*4 + 3, the alpha byte; the
                        ' source index is row*stride + column*step + RGBChannel. For example,
                        ' stride 400 with Yy=2 and Xx=3 writes index 815.
                        ScanByte0_Des(Yy * ImageData_Des.Stride + Xx * ChPixelStep_Des + 3) =
                           ScanByte0_Src(CShort(yi_Des + sy) * ImageData_Src.Stride + CShort(xi_Des + sx) * ChPixelStep_Src + RGBChannel)
                    End If
                Next
            End If
        Next
        ' Only the destination buffer is copied back, and both unlocks follow that copy.
        Runtime.InteropServices.Marshal.Copy(ScanByte0_Des, 0, ImageData_Des.Scan0, LongSize_Des)
        bmpDes.UnlockBits(ImageData_Des) : bmpSrc.UnlockBits(ImageData_Src)
        '==============================================================================================
        Dim TestPerformance As TimeSpan = Now - TestPerformanceStartTime
        If DebugSW_ShowBitmapFunctionsTime = True Then ShowActionTime(TestPerformance)
    End Sub
    ''' <summary>
    ''' Uses the same mapping and clipping as the slow variant but accepts only a 24bppRgb source.
    ''' That lets it compute each row's start offsets once and then advance them by 3 and 4 bytes
    ''' per pixel instead of recomputing the full index.
    ''' </summary>
    Public Sub SetSrcBitmap_As_DesBitmap_AlphaChannel(ByRef bmpDes As Bitmap, ByRef bmpSrc As Bitmap,
                                                             ByVal x As Short, ByVal y As Short,
                                                             ByVal wid As Short, ByVal hgt As Short,
                                                             ByVal sx As Short, ByVal sy As Short,
                                                             Optional RGBChannel As Short = 0) 'RGBChannel 0=Blue, 1=Green, 2=Red
        'TOO FAST but can only copy 24bits RGB to 32bppArgb's Alpha Channel
        '=== Check For Alpha Channels ===
        If bmpDes.PixelFormat <> Imaging.PixelFormat.Format32bppArgb Then Err.Raise(-1, , "MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel Error - Des Bitmap Does Not Have Alpha Channel") : Exit Sub
        ' Both format checks raise before any LockBits, so neither bitmap is left locked when they
        ' fail.
        If bmpSrc.PixelFormat <> Imaging.PixelFormat.Format24bppRgb Then Err.Raise(-1, , "MdlBitmapFunctions.SetSrcBitmap_As_DesBitmap_AlphaChannel Error - Src Bitmap Is Not 24 Bit Bitmap") : Exit Sub

        'Declare Variables
        Dim TestPerformanceStartTime As DateTime = Now
        Dim RectsData_Src As Rectangle
        Dim ImageData_Src As BitmapData
        Dim ImageData_Des As BitmapData
        Dim LongSize_Src As Long
        Dim LongSize_Des As Long
        Dim ScanByte0_Src() As Byte
        Dim ScanByte0_Des() As Byte
        Dim xi_Des As Short
        Dim xi_Src As Short
        Dim yi_Des As Short
        Dim yi_Src As Short
        Dim FixedHgt As Short
        Dim FixedWid As Short
        Dim CanvasHgt_Des As Short
        Dim CanvasWid_Des As Short
        Dim Xx As Short
        Dim Yy As Short
        Dim DataSrc As Long
        Dim DataDes As Long

        '=== Load Src Bitmap ===
        RectsData_Src = New Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height)
        ImageData_Src = bmpSrc.LockBits(RectsData_Src, ImageLockMode.ReadWrite, bmpSrc.PixelFormat)
        LongSize_Src = ImageData_Src.Stride * bmpSrc.Height
        Dim Scan0_Src As IntPtr = ImageData_Src.Scan0
        ReDim ScanByte0_Src(LongSize_Src - 1)
        Runtime.InteropServices.Marshal.Copy(Scan0_Src, ScanByte0_Src, 0, LongSize_Src)
        '=== Load Des Bitmap ===
        Dim RectsData_Des As New Rectangle(0, 0, bmpDes.Width, bmpDes.Height)
        ImageData_Des = bmpDes.LockBits(RectsData_Des, ImageLockMode.ReadWrite, bmpDes.PixelFormat)
        Dim Scan0_Des As IntPtr = ImageData_Des.Scan0
        LongSize_Des = ImageData_Des.Stride * bmpDes.Height
        ReDim ScanByte0_Des(LongSize_Des - 1)
        Runtime.InteropServices.Marshal.Copy(Scan0_Des, ScanByte0_Des, 0, LongSize_Des)
        '=== Check For Out Of Bounds Values  ===
        xi_Src = 0 : yi_Src = 0
        If x < 0 Then xi_Src = x * -1
        If sx < 0 Then sx = 0
        If y < 0 Then yi_Src = y * -1
        If sy < 0 Then sy = 0
        If hgt + y >= bmpDes.Height Then hgt = bmpDes.Height - y
        If hgt + sy >= bmpSrc.Height Then hgt = bmpSrc.Height - sy
        If wid + x >= bmpDes.Width Then wid = bmpDes.Width - x
        If wid + sx >= bmpSrc.Width Then wid = bmpSrc.Width - sx
        If RGBChannel < 0 Then RGBChannel = 0
        ' The channel is limited to 0..2 because a 24-bit pixel has only blue, green and red
        ' bytes.
        If RGBChannel > 2 Then RGBChannel = 2
        '=== Parse The Source Bitmap ===
        FixedHgt = CShort(hgt - 1)
        FixedWid = CShort(wid - 1)
        CanvasHgt_Des = CShort(bmpDes.Height) : CanvasWid_Des = CShort(bmpDes.Width)
        For yi_Des = yi_Src To FixedHgt
            Yy = CShort(yi_Des + y)
            DataSrc = CShort(yi_Des + sy) * ImageData_Src.Stride
            DataDes = Yy * ImageData_Des.Stride
            If Yy >= 0 And Yy < CanvasHgt_Des Then
                ' The offsets start at the first column the loop visits. For example, x=-2, sx=0,
                ' RGBChannel 2 gives xi_Src=2, so the source starts at offset 2*3+2=8 and the
                ' destination at column 0's alpha, offset 3.
                DataSrc += CShort(xi_Src + sx) * 3 + RGBChannel
                DataDes += CShort(xi_Src + x) * 4 + 3
                For xi_Des = xi_Src To FixedWid
                    Xx = CShort(xi_Des + x)
                    If Xx >= 0 And Xx < CanvasWid_Des Then
                        ScanByte0_Des(DataDes) = ScanByte0_Src(DataSrc)
                    End If
                    ' The offsets advance on every column, including skipped ones, so they stay in
                    ' step with xi_Des.
                    DataSrc += 3
                    DataDes += 4
                Next
            End If
        Next
        ' The destination array is written back before either bitmap is unlocked.
        Runtime.InteropServices.Marshal.Copy(ScanByte0_Des, 0, Scan0_Des, LongSize_Des)
        bmpDes.UnlockBits(ImageData_Des) : bmpSrc.UnlockBits(ImageData_Src)
        '==============================================================================================
        Dim TestPerformance As TimeSpan = Now - TestPerformanceStartTime
        If DebugSW_ShowBitmapFunctionsTime = True Then ShowActionTime(TestPerformance)
    End Sub
    ''' <summary>
    ''' Works in the reverse direction: the alpha byte of each pixel of a 32bppArgb source is
    ''' written into the destination byte chosen by RGBChannel, with the same clipping as the
    ''' methods above. Only the source format is checked; the destination's step comes from its own
    ''' format.
    ''' </summary>
    Public Sub SetSrc32BitmapAlphaChannel_As_DesBitmap_CustomChannel(ByRef bmpDes As Bitmap, ByRef bmpSrc As Bitmap,
                                                         ByVal x As Short, ByVal y As Short,
                                                         ByVal wid As Short, ByVal hgt As Short,
                                                         ByVal sx As Short, ByVal sy As Short,
                                                         Optional RGBChannel As Short = 0) 'RGBChannel 0=Blue, 1=Green, 2=Red, 3=Alpha
        '=== Check For Alpha Channels ===
        If bmpSrc.PixelFormat <> Imaging.PixelFormat.Format32bppArgb Then Err.Raise(-1, , "MdlBitmapFunctions.SetSrc32BitmapAlphaChannel_As_DesBitmap_BlueChannel Error - Src Bitmpa Does Not Have Alpha Channel") : Exit Sub

        'Declare Variables
        Dim TestPerformanceStartTime As DateTime = Now
        Dim ChPixelStep_Des As Long = 4
        Dim ChPixelStep_Src As Long = 3
        Dim RectsData_Src As Rectangle
        Dim ImageData_Src As BitmapData
        Dim ImageData_Des As BitmapData
        Dim LongSize_Src As Long
        Dim LongSize_Des As Long
        Dim ScanByte0_Src() As Byte
        Dim ScanByte0_Des() As Byte
        Dim xi_Des As Short
        Dim xi_Src As Short
        Dim yi_Des As Short
        Dim yi_Src As Short
        Dim FixedHgt As Short
        Dim FixedWid As Short
        Dim CanvasHgt_Des As Short
        Dim CanvasWid_Des As Short
        Dim Xx As Short
        Dim Yy As Short

        '============================================================================================
        '                        == Check For PixelsSteps For Des Bitmap ==
        Select Case bmpDes.PixelFormat
            Case Imaging.PixelFormat.Format8bppIndexed : ChPixelStep_Src = 1
            Case Imaging.PixelFormat.Format16bppRgb555,
                 Imaging.PixelFormat.Format16bppRgb565,
                 Imaging.PixelFormat.Format16bppGrayScale : ChPixelStep_Src = 2
            Case Imaging.PixelFormat.Format24bppRgb : ChPixelStep_Src = 3
            Case Imaging.PixelFormat.Format32bppArgb : ChPixelStep_Src = 4
        End Select
        '============================================================================================
        '                        == Load Src Bitmap ==
        RectsData_Src = New Rectangle(0, 0, bmpSrc.Width, bmpSrc.Height)
        ImageData_Src = bmpSrc.LockBits(RectsData_Src, ImageLockMode.ReadWrite, bmpSrc.PixelFormat)
        LongSize_Src = ImageData_Src.Stride * bmpSrc.Height
        ReDim ScanByte0_Src(LongSize_Src - 1)
        Runtime.InteropServices.Marshal.Copy(ImageData_Src.Scan0, ScanByte0_Src, 0, LongSize_Src)
        '============================================================================================
        '                        == Load Des Bitmap ==
        Dim RectsData_Des As New Rectangle(0, 0, bmpDes.Width, bmpDes.Height)
        ImageData_Des = bmpDes.LockBits(RectsData_Des, ImageLockMode.ReadWrite, bmpDes.PixelFormat)
        LongSize_Des = ImageData_Des.Stride * bmpDes.Height
        ReDim ScanByte0_Des(LongSize_Des - 1)
        Runtime.InteropServices.Marshal.Copy(ImageData_Des.Scan0, ScanByte0_Des, 0, LongSize_Des)
        '============================================================================================
        '                        == Check For Out Of Bounds Values  ==
        xi_Src = 0 : yi_Src = 0
        If x < 0 Then xi_Src = x * -1
        If sx < 0 Then sx = 0
        If y < 0 Then yi_Src = y * -1
        If sy < 0 Then sy = 0
        If hgt + y >= bmpDes.Height Then hgt = bmpDes.Height - y
        If hgt + sy >= bmpSrc.Height Then hgt = bmpSrc.Height - sy
        If wid + x >= bmpDes.Width Then wid = bmpDes.Width - x
        If wid + sx >= bmpSrc.Width Then wid = bmpSrc.Width - sx
        If RGBChannel < 0 Then RGBChannel = 0
        If RGBChannel > 3 Then RGBChannel = 3
        '============================================================================================
        '                          == Parse The Source Bitmap ==
        FixedHgt = CShort(hgt - 1)
        FixedWid = CShort(wid - 1)
        CanvasHgt_Des = CShort(bmpDes.Height) : CanvasWid_Des = CShort(bmpDes.Width)
        For yi_Des = yi_Src To FixedHgt
            For xi_Des = xi_Src To FixedWid
                Yy = CShort(yi_Des + y)
                Xx = CShort(xi_Des + x)
                ' Both coordinates are tested for every pixel, so target pixels outside the
                ' destination are skipped without writing.
                If Yy >= 0 And Yy < CanvasHgt_Des And Xx >= 0 And Xx < CanvasWid_Des Then
                    ' For example, RGBChannel 2 on a 24bppRgb destination of stride 300 at Yy=1,
                    ' Xx=4 writes index 300+12+2=314 from the source pixel's alpha.
                    ScanByte0_Des(Yy * ImageData_Des.Stride + Xx * ChPixelStep_Src + RGBChannel) =
                       ScanByte0_Src(CShort(yi_Des + sy) * ImageData_Src.Stride + CShort(xi_Des + sx) * ChPixelStep_Des + 3)
                End If
            Next
        Next
        '============================================================================================
        '                          == Unlock Bitmaps And Load ScanByte0 Into Des ==
        Runtime.InteropServices.Marshal.Copy(ScanByte0_Des, 0, ImageData_Des.Scan0, LongSize_Des)
        bmpDes.UnlockBits(ImageData_Des) : bmpSrc.UnlockBits(ImageData_Src)
        '==============================================================================================
        Dim TestPerformance As TimeSpan = Now - TestPerformanceStartTime
        If DebugSW_ShowBitmapFunctionsTime = True Then ShowActionTime(TestPerformance)
    End Sub
    ''' <summary>
    ''' Runs one box-blur pass. It pads the image by FilterSize pixels on every side, blurs the
    ''' padded copy with FastRegularBlurImage, and crops the center into a new bitmap of the
    ''' original size and format, which replaces l_Pic. The bitmap passed in is not disposed here;
    ''' whoever holds the previous reference owns it. l_Pic must be in a format Graphics.FromImage
    ''' accepts, since the copies are drawn in that format.
    ''' </summary>
    Public Sub BlurNormalFast(ByRef l_Pic As Bitmap, Optional ByVal FilterSize As Integer = 7,
                        Optional BorderColor As Color = Nothing, Optional BlurChannelMask As ChannelMask = ChannelMask.All_Channels)
        '===== NORMAL SPEED INTENAL FILETR CALL ===== OPTION TO FILTER ONE OR MORE CHANNELs at once =======- 
        Dim Pic_Hgt As Long = l_Pic.Width
        Dim Pic_Wid As Long = l_Pic.Height
        Dim Pic_Xpr As System.Drawing.Imaging.PixelFormat = l_Pic.PixelFormat
        ' An even size becomes the next odd one, for example 6 becomes 7, which gives the kernel a
        ' center pixel.
        If FilterSize Mod 2 = 0 Then FilterSize += 1
        Dim ClsBitmapCLS As New ClassBitmapFunctions1
        ' For example, a 100x80 image with FilterSize 7 gives a 114x94 padded bitmap, with the
        ' image drawn at 7,7.
        Dim FullBlur_Bmp As New Bitmap(l_Pic.Width + FilterSize * 2, l_Pic.Height + FilterSize * 2, l_Pic.PixelFormat)
        Dim FullBlur_Gp As Graphics = Graphics.FromImage(FullBlur_Bmp)
        Dim FullBlur_Br As SolidBrush 'Border Color

        '=== Load To FullBlur_Bmp ===
        If BorderColor = Nothing Then
            FullBlur_Gp.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            FullBlur_Gp.DrawImage(l_Pic, 0, 0, FullBlur_Bmp.Width, FullBlur_Bmp.Height)
        Else
            FullBlur_Br = New SolidBrush(BorderColor)
            FullBlur_Gp.FillRectangle(FullBlur_Br, 0, 0, FullBlur_Bmp.Width, FullBlur_Bmp.Height)
        End If

        FullBlur_Gp.DrawImage(l_Pic, FilterSize, FilterSize, l_Pic.Width, l_Pic.Height)

        '=== Filter FullBlur_Bmp ===
        If BlurChannelMask = ChannelMask.All_Channels Then
            ' The whole padded bitmap is blurred, so pixels at the image edge average with margin
            ' pixels instead of being cut off; the channel mask is passed only when it is not
            ' All_Channels.
            ClsBitmapCLS.FastRegularBlurImage(FullBlur_Bmp, 0, 0, FullBlur_Bmp.Width, FullBlur_Bmp.Height, FilterSize)
        Else
            ClsBitmapCLS.FastRegularBlurImage(FullBlur_Bmp, 0, 0, FullBlur_Bmp.Width, FullBlur_Bmp.Height, FilterSize, BlurChannelMask)
        End If

        '=== Cut l_Pic And Paste To FullBlur_Bmp ===
        l_Pic = New Bitmap(Pic_Hgt, Pic_Wid, Pic_Xpr)
        Dim Pic_Gp As Graphics = Graphics.FromImage(l_Pic)
        ' Drawing the padded result at -FilterSize,-FilterSize puts its center over 0,0, so only
        ' the blurred original area remains.
        Pic_Gp.DrawImage(FullBlur_Bmp, -FilterSize, -FilterSize, FullBlur_Bmp.Width, FullBlur_Bmp.Height)
        Pic_Gp.Dispose()
        FullBlur_Gp.Dispose()
        If FullBlur_Br IsNot Nothing Then FullBlur_Br.Dispose()

        If FullBlur_Bmp IsNot Nothing Then FullBlur_Bmp.Dispose() : FullBlur_Bmp = Nothing
    End Sub
    ''' <summary>
    ''' Repeats the pad, box-blur and crop cycle FilterTimes times on the current result, so the
    ''' stacked box passes approach a Gaussian blur. FilterSize is used as given, without the odd
    ''' rounding that BlurNormalFast applies. A FilterTimes of 0 or less leaves l_Pic unchanged.
    ''' </summary>
    Public Sub BlurGaussianFast(ByRef l_Pic As Bitmap, Optional ByVal FilterSize As Integer = 3, Optional ByVal FilterTimes As Integer = 5,
                            Optional BorderColor As Color = Nothing, Optional BlurChannelMask As ChannelMask = ChannelMask.All_Channels)
        Dim i As Long
        Dim Pic_Hgt As Long = l_Pic.Width
        Dim Pic_Wid As Long = l_Pic.Height
        Dim Pic_Xpr As System.Drawing.Imaging.PixelFormat = l_Pic.PixelFormat
        Dim ClsBitmapCLS As New ClassBitmapFunctions1
        Dim FullBlur_Bmp As New Bitmap(l_Pic.Width + FilterSize * 2, l_Pic.Height + FilterSize * 2, l_Pic.PixelFormat)
        Dim FullBlur_Gp As Graphics = Graphics.FromImage(FullBlur_Bmp)
        Dim FullBlur_Br As SolidBrush 'Border Color
        If BorderColor = Nothing Then
            ' NearestNeighbor is set once for all passes; it only matters for the stretched margin
            ' draw.
            FullBlur_Gp.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        Else
            ' The brush is created once and reused for every pass.
            FullBlur_Br = New SolidBrush(BorderColor)
        End If

        '=== Start Filter ===
        For i = 1 To FilterTimes
            '=== Load To FullBlur_Bmp ===
            If BorderColor = Nothing Then
                ' The margins are stretched from the current l_Pic on each pass, so they follow
                ' the image as it has already been blurred.
                FullBlur_Gp.DrawImage(l_Pic, 0, 0, FullBlur_Bmp.Width, FullBlur_Bmp.Height)
            Else
                FullBlur_Gp.FillRectangle(FullBlur_Br, 0, 0, FullBlur_Bmp.Width, FullBlur_Bmp.Height)
            End If

            FullBlur_Gp.DrawImage(l_Pic, FilterSize, FilterSize, l_Pic.Width, l_Pic.Height)
            '=== Filter FullBlur_Bmp ===
            If BlurChannelMask = ChannelMask.All_Channels Then
                ClsBitmapCLS.FastRegularBlurImage(FullBlur_Bmp, 0, 0, FullBlur_Bmp.Width, FullBlur_Bmp.Height, FilterSize)
            Else
                ClsBitmapCLS.FastRegularBlurImage(FullBlur_Bmp, 0, 0, FullBlur_Bmp.Width, FullBlur_Bmp.Height, FilterSize, BlurChannelMask)
            End If
            '=== Cut l_Pic And Paste To FullBlur_Bmp ===
            Dim PrevPic As Bitmap = l_Pic
            l_Pic = New Bitmap(Pic_Hgt, Pic_Wid, Pic_Xpr)
            Dim Pic_Gp As Graphics = Graphics.FromImage(l_Pic)
            Pic_Gp.DrawImage(FullBlur_Bmp, -FilterSize, -FilterSize, FullBlur_Bmp.Width, FullBlur_Bmp.Height)
            Pic_Gp.Dispose()
            ' Each pass replaces l_Pic. From the second pass on, the previous pass's intermediate
            ' bitmap is disposed, while the bitmap the caller passed in is left to the caller.
            If i > 1 Then PrevPic.Dispose()
        Next
        FullBlur_Gp.Dispose()
        If FullBlur_Br IsNot Nothing Then FullBlur_Br.Dispose()
        If FullBlur_Bmp IsNot Nothing Then FullBlur_Bmp.Dispose() : FullBlur_Bmp = Nothing
    End Sub

    ''' <summary>
    ''' Levels above 10 go to the box-width algorithm and levels up to 10 to the pass-count one; for
    ''' example, 10 uses BlurGaussianFast_OLD26112014 and 11 uses BlurGaussianFast_3PassesAlgorithm.
    ''' </summary>
    Public Sub BlurGaussianFast(ByVal FilterLevel As Integer, ByRef l_Pic As Bitmap,
                            Optional BorderColor As Color = Nothing, Optional BlurChannelMask As ChannelMask = ChannelMask.All_Channels)
        If FilterLevel > 10 Then
            BlurGaussianFast_3PassesAlgorithm(FilterLevel, l_Pic, BorderColor, BlurChannelMask)
        Else
            BlurGaussianFast_OLD26112014(FilterLevel, l_Pic, BorderColor, BlurChannelMask)
        End If
    End Sub
    ''' <summary>
    ''' Picks a pass count from the image size, turns the level into sigma, gets one box width per
    ''' pass from BlurBoxsSize, and runs BlurNormalFast once for each width.
    ''' </summary>
    Public Sub BlurGaussianFast_3PassesAlgorithm(ByVal sigma_FilterLevel As Double, ByRef l_Pic As Bitmap,
                            Optional BorderColor As Color = Nothing,
                            Optional BlurChannelMask As ChannelMask = ChannelMask.All_Channels, Optional FilterHQ As Boolean = False)
        Dim FilterPasses As Integer
        Dim FilterSize As Integer
        ' Size is measured as the square root of the pixel count. For example, 640x480 gives 554,
        ' a medium picture, so it gets 3 passes, or 5 with FilterHQ.
        Dim AreaSizeIndex As Integer = CInt(Math.Sqrt(l_Pic.Width * l_Pic.Height))
        If AreaSizeIndex < 500 Then 'Small Pics
            FilterPasses = CType(IIf(FilterHQ = False, 5, 10), Integer)
        ElseIf AreaSizeIndex < 1000 Then 'Medium Pics
            FilterPasses = CType(IIf(FilterHQ = False, 3, 5), Integer)
        Else 'Large Pics
            FilterPasses = CType(IIf(FilterHQ = False, 2, 3), Integer)
        End If
        ' The level is divided by 10 to get sigma, so level 20 means sigma 2.
        sigma_FilterLevel = sigma_FilterLevel / 10
        Dim FilterBoxsSize() As Double = Nothing
        BlurBoxsSize(sigma_FilterLevel, FilterPasses, FilterBoxsSize)
        If FilterSize < 3 Then FilterSize = 3
        '=== Start Filter ===
        For i = 0 To UBound(FilterBoxsSize)
            Dim PrevPic As Bitmap = l_Pic
            ' Widths below 3 are raised to 3. For example, level 11 on a medium picture gives
            ' sigma 1.1 and widths 1,3,3, which run as 3,3,3.
            BlurNormalFast(l_Pic, CInt(Math.Max(FilterBoxsSize(i), 3)), BorderColor, BlurChannelMask:=BlurChannelMask)
            ' The bitmap the caller passed in is the first PrevPic and is left alone; only the
            ' intermediate results from later passes are disposed.
            If i > 0 Then PrevPic.Dispose()
        Next
    End Sub
    ''' <summary>
    ''' Splits a Gaussian of the given sigma into NumberOfPasses box widths whose combined variance
    ''' approximates sigma squared. wl is the ideal width rounded down to an odd number, wu is wl+2,
    ''' and m is how many passes use wl. The widths come back through pOutSizes.
    ''' </summary>
    Private Function BlurBoxsSize(ByVal Sigma As Double, ByVal NumberOfPasses As Integer, ByRef pOutSizes() As Double)
        Dim wl As Double = Math.Floor(Math.Sqrt(12 * Sigma * Sigma / NumberOfPasses + 1))  ' Ideal averaging filter width 
        ' The width is made odd so each box has a center; for example, 4 becomes 3.
        If wl Mod 2 = 0 Then wl = wl - 1
        Dim wu As Double = wl + 2
        ' For example, sigma 2 with 3 passes gives wl=floor(sqrt(17))=4, made 3, and wu=5. Then
        ' m=Round((48-27-36-9)/-16)=Round(1.5)=2, since Math.Round takes halves to even, so the
        ' widths are 3,3,5.
        Dim m As Double = Math.Round((12 * Sigma * Sigma - NumberOfPasses * wl * wl - 4 * NumberOfPasses * wl - 3 * NumberOfPasses) / (-4 * wl - 4))

        ReDim pOutSizes(NumberOfPasses - 1)
        For i As Integer = 0 To NumberOfPasses - 1
            If i < m Then
                pOutSizes(i) = wl
            Else
                pOutSizes(i) = wu
            End If
        Next
    End Function
    ''' <summary>
    ''' Picks a pass count from the image size (10, 5 or 3), spreads the level over those passes as
    ''' one odd box size, and hands both to the size-based BlurGaussianFast.
    ''' </summary>
    Public Sub BlurGaussianFast_OLD26112014(ByVal FilterLevel As Integer, ByRef l_Pic As Bitmap,
                            Optional BorderColor As Color = Nothing, Optional BlurChannelMask As ChannelMask = ChannelMask.All_Channels)
        Dim FilterPasses As Integer
        Dim FilterSize As Integer
        Dim AreaSizeIndex As Integer = CInt(Math.Sqrt(l_Pic.Width * l_Pic.Height))
        If AreaSizeIndex < 500 Then 'Small Pics
            FilterPasses = 10 'BlurQuality10
        ElseIf AreaSizeIndex < 1000 Then 'Medium Pics
            FilterPasses = 5 'BlurQuality5
        Else 'Large Pics
            FilterPasses = 3 'BlurQuality3
        End If
        ' CType to Integer rounds halves to even, and the next line forces an odd size. Level 30
        ' on a small picture gives 30/10=3, which stays 3; level 40 gives 4, which becomes
        ' Int(2)*2+1=5.
        FilterSize = CType((FilterLevel / FilterPasses), Integer)
        FilterSize = CType(Int(FilterSize / 2) * 2 + 1, Integer)
        ' In a single-line If, both statements after Then are conditional. When the size is
        ' clamped to 3, the pass count becomes at least 1. Level 1 gives 1/3, which is raised to
        ' 1 pass.
        If FilterSize < 3 Then FilterSize = 3 : FilterPasses = CType(Math.Max(FilterLevel / FilterSize, 1), Integer)
        ' On a small picture, level 10 gives size 1, which is clamped to 3 with CInt(10/3)=3
        ' passes; on a large picture, 10/3 rounds to 3, and that size is kept with its 3 passes.
        BlurGaussianFast(l_Pic, FilterSize, FilterPasses, BorderColor, BlurChannelMask)
    End Sub

End Module
