Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' Byte-wise blits between two bitmaps, worked on their bytes (B, G, R and, for 32bpp, A). The
''' arguments follow BitBlt: destination, source, destination x and y, width, height, source x
''' and y. A width or height below 0 takes the source's. Pixels outside either bitmap are
''' skipped. Masks keep their value in the blue channel.
''' </summary>
Public Module MdlBitmapMemoryBltFunctions

    Private Enum BltOperation
        LowValue
        HighValue
        MultValue
    End Enum

    ''' <summary>
    ''' Locks l_Bmp in 24 or 32bpp (other formats as 32bpp ARGB) and copies its bytes into p.
    ''' </summary>
    Private Function LockBytes(ByVal l_Bmp As Bitmap, ByRef p() As Byte, ByRef PixelStep As Integer) As BitmapData
        Dim Fmt As PixelFormat = l_Bmp.PixelFormat
        If Fmt <> PixelFormat.Format24bppRgb And Fmt <> PixelFormat.Format32bppArgb And Fmt <> PixelFormat.Format32bppRgb And Fmt <> PixelFormat.Format32bppPArgb Then Fmt = PixelFormat.Format32bppArgb
        LockBytes = l_Bmp.LockBits(New Rectangle(0, 0, l_Bmp.Width, l_Bmp.Height), ImageLockMode.ReadWrite, Fmt)
        PixelStep = IIf(Fmt = PixelFormat.Format24bppRgb, 3, 4)
        ReDim p(LockBytes.Stride * l_Bmp.Height - 1)
        Marshal.Copy(LockBytes.Scan0, p, 0, p.Length)
    End Function

    Private Sub BltBytes(ByVal l_Des As Bitmap, ByVal l_Src As Bitmap, ByVal x As Integer, ByVal y As Integer, ByVal Wi As Integer, ByVal He As Integer, ByVal xSrc As Integer, ByVal ySrc As Integer, ByVal Operation As BltOperation, ByVal BlueChannelOnly As Boolean, Optional ByVal CopyBlueToGreenAndRed As Boolean = False)
        If l_Des Is Nothing Or l_Src Is Nothing Then Exit Sub
        If Wi < 0 Then Wi = l_Src.Width
        If He < 0 Then He = l_Src.Height

        Dim d() As Byte = Nothing, s() As Byte = Nothing
        Dim dStep As Integer, sStep As Integer
        Dim dData As BitmapData = LockBytes(l_Des, d, dStep)
        Dim sData As BitmapData = dData
        ' A bitmap blitted onto itself is locked once; source and destination share the bytes.
        If l_Src Is l_Des Then
            s = d : sStep = dStep
        Else
            sData = LockBytes(l_Src, s, sStep)
        End If

        Dim LastChannel As Integer = IIf(BlueChannelOnly, 0, 2)
        For j As Integer = 0 To He - 1
            Dim dy As Integer = y + j, sy As Integer = ySrc + j
            If dy < 0 Or dy >= l_Des.Height Or sy < 0 Or sy >= l_Src.Height Then Continue For
            For i As Integer = 0 To Wi - 1
                Dim dx As Integer = x + i, sx As Integer = xSrc + i
                If dx < 0 Or dx >= l_Des.Width Or sx < 0 Or sx >= l_Src.Width Then Continue For
                Dim di As Integer = dy * dData.Stride + dx * dStep
                Dim si As Integer = sy * sData.Stride + sx * sStep
                For c As Integer = 0 To LastChannel
                    Select Case Operation
                        Case BltOperation.LowValue
                            If s(si + c) < d(di + c) Then d(di + c) = s(si + c)
                        Case BltOperation.HighValue
                            If s(si + c) > d(di + c) Then d(di + c) = s(si + c)
                        Case BltOperation.MultValue
                            d(di + c) = CByte(CInt(d(di + c)) * s(si + c) \ 255)
                    End Select
                Next
                If CopyBlueToGreenAndRed Then
                    d(di + 1) = d(di)
                    d(di + 2) = d(di)
                End If
            Next
        Next

        Marshal.Copy(d, 0, dData.Scan0, d.Length)
        l_Des.UnlockBits(dData)
        If Not l_Src Is l_Des Then l_Src.UnlockBits(sData)
    End Sub

    ' RasterOp fills the BitBlt raster-operation slot: callers pass 0, and the operation is the one
    ' the routine's name says.

    ''' <summary>Each byte of the destination keeps the lower of its own value and the source's (intersection of masks).</summary>
    Public Sub BitBltLowValueFast(ByVal l_Des As Bitmap, ByVal l_Src As Bitmap, Optional ByVal x As Integer = 0, Optional ByVal y As Integer = 0, Optional ByVal Wi As Integer = -1, Optional ByVal He As Integer = -1, Optional ByVal xSrc As Integer = 0, Optional ByVal ySrc As Integer = 0, Optional ByVal RasterOp As Integer = 0)
        BltBytes(l_Des, l_Src, x, y, Wi, He, xSrc, ySrc, BltOperation.LowValue, False)
    End Sub

    ''' <summary>The same operation as BitBltLowValueFast.</summary>
    Public Sub BitBltLowValue(ByVal l_Des As Bitmap, ByVal l_Src As Bitmap, Optional ByVal x As Integer = 0, Optional ByVal y As Integer = 0, Optional ByVal Wi As Integer = -1, Optional ByVal He As Integer = -1, Optional ByVal xSrc As Integer = 0, Optional ByVal ySrc As Integer = 0, Optional ByVal RasterOp As Integer = 0)
        BitBltLowValueFast(l_Des, l_Src, x, y, Wi, He, xSrc, ySrc, RasterOp)
    End Sub

    ''' <summary>Each byte of the destination keeps the higher of its own value and the source's (union of masks).</summary>
    Public Sub BitBltHighValueFast(ByVal l_Des As Bitmap, ByVal l_Src As Bitmap, Optional ByVal x As Integer = 0, Optional ByVal y As Integer = 0, Optional ByVal Wi As Integer = -1, Optional ByVal He As Integer = -1, Optional ByVal xSrc As Integer = 0, Optional ByVal ySrc As Integer = 0, Optional ByVal RasterOp As Integer = 0)
        BltBytes(l_Des, l_Src, x, y, Wi, He, xSrc, ySrc, BltOperation.HighValue, False)
    End Sub

    ''' <summary>Each byte of the destination is multiplied by the source's, on 0..255 (a mask times a mask).</summary>
    Public Sub BitBltMultValue(ByVal l_Des As Bitmap, ByVal l_Src As Bitmap, Optional ByVal x As Integer = 0, Optional ByVal y As Integer = 0, Optional ByVal Wi As Integer = -1, Optional ByVal He As Integer = -1, Optional ByVal xSrc As Integer = 0, Optional ByVal ySrc As Integer = 0, Optional ByVal RasterOp As Integer = 0)
        BltBytes(l_Des, l_Src, x, y, Wi, He, xSrc, ySrc, BltOperation.MultValue, False)
    End Sub

    ''' <summary>Over the whole source, the destination's blue channel keeps the lower blue value; green and red are left.</summary>
    Public Sub BitBltBlueChLowValueFast(ByVal l_Des As Bitmap, ByVal l_Src As Bitmap)
        BltBytes(l_Des, l_Src, 0, 0, -1, -1, 0, 0, BltOperation.LowValue, True)
    End Sub

    ''' <summary>Over the whole source, the destination's blue channel keeps the higher blue value; green and red are left.</summary>
    Public Sub BitBltBlueChHighValueFast(ByVal l_Des As Bitmap, ByVal l_Src As Bitmap)
        BltBytes(l_Des, l_Src, 0, 0, -1, -1, 0, 0, BltOperation.HighValue, True)
    End Sub

    ''' <summary>As BitBltBlueChLowValueFast, then the result's blue is copied into green and red, so the mask is grey again.</summary>
    Public Sub BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh(ByVal l_Des As Bitmap, ByVal l_Src As Bitmap)
        BltBytes(l_Des, l_Src, 0, 0, -1, -1, 0, 0, BltOperation.LowValue, True, True)
    End Sub

End Module
