''' <summary>
''' Holds a colour gradient as an ordered Collection of Cls2010AnuClr stops (red, green and blue
''' channels, opacity in percent, position PointX in percent of length) and turns it into colours
''' for drawing, text and files. The methods that set stops build a fresh collection in ClcGrd
''' rather than adding to the existing one, and the constructor starts every instance with an opaque
''' red-to-blue gradient. GetGradPointParms and GetPointColorWithRotationPhase blend linearly
''' between neighbouring stops, and the GetColorsArrayARGB variants use them to fill colour and
''' position arrays for GDI+ blends. GetClassDataToString and SetClassDataFromString define the text
''' format that SaveGradient, LoadGradient and CloneGradTo round-trip, with older delimited and
''' Input-based formats still readable. GetGradPrevBMP keeps two cached preview strips that are
''' redrawn only when they are recreated.
''' </summary>
Public Class Cls2010Gradient
    ''' <summary>
    ''' Ordered, 1-based list of stops. The lookups take the first pair of neighbours whose range
    ''' holds a position, so they expect PointX to rise from the first stop to the last, from 0 to
    ''' 100.
    ''' </summary>
    Public ClcGrd As Collection
    ''' <summary>
    ''' File the gradient was last loaded from. The loaders set it on success, while
    ''' DuplicateGradient and the Set*ColorsLinearGradients methods clear it. It is not part of the
    ''' text format, so CloneGradTo copies it separately.
    ''' </summary>
    Public GradFilePath As String
    ''' <summary>
    ''' Tokens of the GetClassDataToString format: the item splitter ends each name/value entry and
    ''' the value splitter sits between a name and its value.
    ''' </summary>
    Public Const ClsGradientInfoStringItemSplitter As String = "<CGRD_IS>"
    Public Const ClsGradientInfoStringValueSplitter As String = "<CGRD_vS>"
    '----------------------------------------------
    Public Sub SaveGradient(ByVal TmpFileName As String)
        ' An existing file is deleted first because opening in Binary mode writes from the start
        ' without cutting the file short, so a shorter string would leave old bytes after it. A
        ' failed delete is ignored and the write is still tried.
        If IsFileExist(TmpFileName) Then
            Try
                FileIO.FileSystem.DeleteFile(TmpFileName)
            Catch ex As Exception

            End Try
        End If

        Dim TmpRetStr As String

        ' Passing True includes the preview strips, which makes GetClassDataToString redraw the
        ' preview before the text is written.
        TmpRetStr = GetClassDataToString(True)
        ' Every file method in this class uses file number 1, so each one closes it before another
        ' can open it.
        FileOpen(1, TmpFileName, OpenMode.Binary)
        FilePut(1, TmpRetStr)
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Reads the whole file as one string and tries the current text format first; only a file that
    ''' fails that parse is read again by LoadGradient_OLDVB6. Nothing changes when the file does
    ''' not exist.
    ''' </summary>
    Public Sub LoadGradient(ByVal TmpFileName As String)
        If IsFileExist(TmpFileName) Then

            FileOpen(1, TmpFileName, OpenMode.Binary)
            ' A buffer as long as the file lets FileGet fill the string with the whole file in one
            ' read.
            Dim TmpStrData As String = Space(LOF(1))
            FileGet(1, TmpStrData)
            ' The file is closed before parsing because the fallback loader reopens it under the
            ' same file number 1.
            FileClose(1)

            Try
                ' A False result or an exception from the text parser makes the file be re-read in
                ' the older Input-based format. Both paths set GradFilePath to the loaded file.
                If SetClassDataFromString(TmpStrData) = False Then
                    LoadGradient_OLDVB6(TmpFileName)
                Else
                    GradFilePath = TmpFileName
                End If
            Catch ex As Exception
                LoadGradient_OLDVB6(TmpFileName)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Reads the older sequential format: a stop count, then five values per stop in the order red,
    ''' green, blue, opacity, position. For a two-stop file the reader expects 1 + 2 × 5 = 11
    ''' values.
    ''' </summary>
    Public Sub LoadGradient_OLDVB6(ByVal TmpFileName As String)
        Dim ClrEnds As Long
        If IsFileExist(TmpFileName) Then
            ' The old stops are dropped before reading, so a read that fails partway leaves only
            ' the stops read so far. The Finally still closes file 1, the exception then reaches
            ' the caller, and GradFilePath is left unchanged.
            ClcGrd = Nothing
            ClcGrd = New Collection()
            Dim tmpAnuClr As Cls2010AnuClr
            Dim sTmp As String = ""
            Dim cls As Long

            FileOpen(1, TmpFileName, OpenMode.Input)
            Try
            Input(1, ClrEnds)
            ' A count of zero or less skips the loop and leaves an empty gradient.
            For cls = 1 To ClrEnds
                tmpAnuClr = New Cls2010AnuClr
                Input(1, sTmp)
                tmpAnuClr.Rch = CLng(sTmp)
                Input(1, sTmp)
                tmpAnuClr.Gch = CLng(sTmp)
                Input(1, sTmp)
                tmpAnuClr.Bch = CLng(sTmp)
                Input(1, sTmp)
                tmpAnuClr.PointOpacity = CDbl((sTmp))
                Input(1, sTmp)
                tmpAnuClr.PointX = CDbl((sTmp))
                ClcGrd.Add(tmpAnuClr)
                tmpAnuClr = Nothing
            Next cls
            Finally
                FileClose(1)
            End Try
            GradFilePath = TmpFileName
        End If
    End Sub
    ''' <summary>
    ''' Copies the entries of SrcGradient into a new collection in the same order, without
    ''' rebuilding the stops from text as CloneGradTo does. SrcGradient must not be Nothing, since
    ''' its Count is read.
    ''' </summary>
    Public Sub DuplicateGradient(ByRef SrcGradient As Collection)
        Dim iLine As Long
        ClcGrd = Nothing
        ClcGrd = New Collection()

        For iLine = 1 To SrcGradient.Count
            ClcGrd.Add(SrcGradient(iLine))
        Next
        ' GradFilePath is cleared here, so CloneGradTo_OLDVB6 has to set it again after calling
        ' this method.
        GradFilePath = ""
    End Sub
    ''' <summary>
    ''' Replaces the gradient with two stops: BackColor at position 0 and ForeColor at 100.
    ''' Opacities arrive on a 0–255 scale and are stored as percent, clamped to 0–100. For example,
    ''' 128 becomes 128 / 255 × 100 ≈ 50.2, and 255 becomes 100.
    ''' </summary>
    Public Sub Set2ColorsLinearGradients(ByVal BackColor As Long, ByVal ForeColor As Long, Optional ByVal BackColorOpacity As Long = 255, Optional ByVal ForeColorOpacity As Long = 255)
        '----------------------------------------------
        Dim ClrR As Long
        Dim ClrG As Long
        Dim ClrB As Long
        Dim NewAnuColor As Cls2010AnuClr

        ClcGrd = Nothing
        ClcGrd = New Collection()

        GetRGB(BackColor, ClrR, ClrG, ClrB)
        NewAnuColor = New Cls2010AnuClr()
        NewAnuColor.Rch = ClrR
        NewAnuColor.Gch = ClrG
        NewAnuColor.Bch = ClrB
        NewAnuColor.PointOpacity = LimitValue(BackColorOpacity / 255 * 100, 0, 100)
        NewAnuColor.PointX = 0
        ClcGrd.Add(NewAnuColor)
        NewAnuColor = Nothing

        GetRGB(ForeColor, ClrR, ClrG, ClrB)
        NewAnuColor = New Cls2010AnuClr()
        NewAnuColor.Rch = ClrR
        NewAnuColor.Gch = ClrG
        NewAnuColor.Bch = ClrB
        NewAnuColor.PointOpacity = LimitValue(ForeColorOpacity / 255 * 100, 0, 100)
        NewAnuColor.PointX = 100
        ClcGrd.Add(NewAnuColor)
        NewAnuColor = Nothing
        '----------------------------------------------
        GradFilePath = ""
    End Sub
    ''' <summary>
    ''' Packs each Color's R, G and B with RGB and passes its alpha as the 0–255 opacity, so an
    ''' alpha of 128 gives a stop at about 50.2 percent opacity.
    ''' </summary>
    Public Sub Set2ColorsLinearGradients(ByVal BackColorARGB As System.Drawing.Color, ByVal ForeColor As System.Drawing.Color)
        '----------------------------------------------
        Set2ColorsLinearGradients(RGB(BackColorARGB.R, BackColorARGB.G, BackColorARGB.B), RGB(ForeColor.R, ForeColor.G, ForeColor.B), BackColorARGB.A, ForeColor.A)
        '----------------------------------------------
    End Sub
    ''' <summary>
    ''' Works like the two-colour version with an extra stop for MiddleColor at position 50, which
    ''' gives stops at 0, 50 and 100 in that order.
    ''' </summary>
    Public Sub Set3ColorsLinearGradients(ByVal BackColor As Long, ByVal MiddleColor As Long, ByVal ForeColor As Long, Optional ByVal BackColorOpacity As Long = 255, Optional ByVal MiddleColorOpacity As Long = 255, Optional ByVal ForeColorOpacity As Long = 255)
        '----------------------------------------------
        Dim ClrR As Long
        Dim ClrG As Long
        Dim ClrB As Long
        Dim NewAnuColor As Cls2010AnuClr

        ClcGrd = Nothing
        ClcGrd = New Collection()

        GetRGB(BackColor, ClrR, ClrG, ClrB)
        NewAnuColor = New Cls2010AnuClr()
        NewAnuColor.Rch = ClrR
        NewAnuColor.Gch = ClrG
        NewAnuColor.Bch = ClrB
        NewAnuColor.PointOpacity = LimitValue(BackColorOpacity / 255 * 100, 0, 100)
        NewAnuColor.PointX = 0
        ClcGrd.Add(NewAnuColor)
        NewAnuColor = Nothing

        GetRGB(MiddleColor, ClrR, ClrG, ClrB)
        NewAnuColor = New Cls2010AnuClr()
        NewAnuColor.Rch = ClrR
        NewAnuColor.Gch = ClrG
        NewAnuColor.Bch = ClrB
        NewAnuColor.PointOpacity = LimitValue(MiddleColorOpacity / 255 * 100, 0, 100)
        NewAnuColor.PointX = 50
        ClcGrd.Add(NewAnuColor)
        NewAnuColor = Nothing

        GetRGB(ForeColor, ClrR, ClrG, ClrB)
        NewAnuColor = New Cls2010AnuClr()
        NewAnuColor.Rch = ClrR
        NewAnuColor.Gch = ClrG
        NewAnuColor.Bch = ClrB
        NewAnuColor.PointOpacity = LimitValue(ForeColorOpacity / 255 * 100, 0, 100)
        NewAnuColor.PointX = 100
        ClcGrd.Add(NewAnuColor)
        NewAnuColor = Nothing
        '----------------------------------------------
        GradFilePath = ""
    End Sub
    ''' <summary>
    ''' Forwards to the Long overload and takes each colour's alpha as its 0–255 opacity.
    ''' </summary>
    Public Sub Set3ColorsLinearGradients(ByVal BackColor As System.Drawing.Color, ByVal MiddleColor As System.Drawing.Color, ByVal ForeColor As System.Drawing.Color)
        '----------------------------------------------
        Set3ColorsLinearGradients(RGB(BackColor.R, BackColor.G, BackColor.B), RGB(MiddleColor.R, MiddleColor.G, MiddleColor.B), RGB(ForeColor.R, ForeColor.G, ForeColor.B), BackColor.A, MiddleColor.A, ForeColor.A)
        '----------------------------------------------
    End Sub
    ''' <summary>
    ''' Returns the colour at GrdPoint along a gradient GrdLn units long by blending linearly
    ''' between the two stops around it. Stop positions are scaled from percent to units (PointX ×
    ''' GrdLn / 100) for the search, and the point is turned back into percent for the blend.
    ''' Opacity comes back on a 0–255 scale, not as percent. When ClcGrd is Nothing, the ByRef
    ''' outputs are left as they were.
    ''' </summary>
    Public Sub GetGradPointParms(ByVal GrdLn As Long, ByVal GrdPoint As Long, Optional ByRef GrdClr As Long = 0, Optional ByRef OpcVal As Long = 0, Optional ByRef GrdClrR As Long = 0, Optional ByRef GrdClrG As Long = 0, Optional ByRef GrdClrB As Long = 0, Optional ByRef GrdClrARGB As Long = 0, Optional ByVal Grad_Continues As Boolean = False)
        'Отдает значения запрашиваемой точки градиента
        'GdrLn&      - длинна градиента
        'GrdPoint&   - Искомая точка градиента
        'GrdClr&     - Цвет в искомой точке OLE_COLOR
        'OpcVal&     - Значение прозрачности в искомой точке
        '-------------------------
        If ClcGrd Is Nothing Then Exit Sub
        Dim RchCpIdx As Integer
        Dim CurGranES As Double
        Dim CurGranES_NEXT As Double
        '----------------------
        Dim CurRch As Long
        Dim CurGch As Long
        Dim CurBch As Long
        Dim NextRch As Long
        Dim NextGch As Long
        Dim NextBch As Long
        Dim CurPoX As Double
        Dim NextPoX As Double
        Dim Delta_R As Double
        Dim Delta_G As Double
        Dim Delta_B As Double
        '--------------------
        Dim CurPoC As Long
        Dim NextPoC As Long
        Dim Delta_Copac As Double
        '--------------------
        Dim CurRchDl As Long
        Dim CurGchDl As Long
        Dim CurBchDl As Long
        Dim CurCopDl As Double
        '--------------------
        Dim ResRch As Long
        Dim ResGch As Long
        Dim ResBch As Long
        Dim ResCop As Long
        Dim GrdPointPrec As Double
        '--------------------
        'Ограничиваем максимальное значение точки градиента границей в  1 значение
        If GrdLn = 0 Then GrdLn = 1
        ' Without Grad_Continues the point is clamped to 0..GrdLn. With it, points past either end
        ' wrap around: for GrdLn = 100, 250 becomes 250 Mod 100 = 50, and -30 becomes 100 + (-30
        ' Mod 100) = 70.
        If Grad_Continues = False Then
            If GrdPoint < 0 Then GrdPoint = 0
            If GrdPoint > GrdLn Then GrdPoint = GrdLn
        End If
        If GrdPoint > GrdLn Then GrdPoint = GrdPoint Mod GrdLn
        If GrdPoint < 0 Then
            GrdPoint = GrdPoint Mod GrdLn
            GrdPoint = GrdLn + GrdPoint
        End If
        '--------------------
        '1.  Находим искомый отрезок градиента
        For RchCpIdx = 1 To ClcGrd.Count - 1
            '-------------------
            CurRch = CLng(ClcGrd(RchCpIdx).Rch)
            CurGch = CLng(ClcGrd(RchCpIdx).Gch)
            CurBch = CLng(ClcGrd(RchCpIdx).Bch)
            CurPoX = ClcGrd(RchCpIdx).PointX
            CurPoC = ClcGrd(RchCpIdx).PointOpacity
            CurGranES = GrdLn * (CurPoX / 100)
            '-------------------
            NextRch = CLng(ClcGrd(RchCpIdx + 1).Rch)
            NextGch = CLng(ClcGrd(RchCpIdx + 1).Gch)
            NextBch = CLng(ClcGrd(RchCpIdx + 1).Bch)
            NextPoX = CDbl(ClcGrd(RchCpIdx + 1).PointX)
            NextPoC = ClcGrd(RchCpIdx + 1).PointOpacity
            CurGranES_NEXT = GrdLn * (NextPoX / 100)
            '-------------------
            If GrdPoint >= CurGranES And GrdPoint <= CurGranES_NEXT Then
                Exit For
            End If
            '-------------------
        Next
        '----------------
        CurPoC = CurPoC / 100 * 255
        NextPoC = NextPoC / 100 * 255
        '----------------
        CurRchDl = CurRch
        CurGchDl = CurGch
        CurBchDl = CurBch
        CurCopDl = CurPoC
        ' Slopes are per percent of length. Two stops at the same PointX count as one percent apart.
        If NextPoX = CurPoX Then NextPoX = CurPoX + 1
        Delta_R = (NextRch - CurRch) / (NextPoX - CurPoX)
        Delta_G = (NextGch - CurGch) / (NextPoX - CurPoX)
        Delta_B = (NextBch - CurBch) / (NextPoX - CurPoX)
        '----------------
        Delta_Copac = (NextPoC - CurPoC) / (NextPoX - CurPoX)
        '----------------
        GrdPointPrec = (GrdPoint / GrdLn) * 100
        ResRch = (GrdPointPrec - CurPoX) * Delta_R + CurRchDl
        ResGch = (GrdPointPrec - CurPoX) * Delta_G + CurGchDl
        ResBch = (GrdPointPrec - CurPoX) * Delta_B + CurBchDl
        ResCop = (GrdPointPrec - CurPoX) * Delta_Copac + CurCopDl
        '--------------------
        If ResRch < 0 Then ResRch = 0
        If ResGch < 0 Then ResGch = 0
        If ResBch < 0 Then ResBch = 0
        If ResCop < 0 Then ResCop = 0
        If ResRch > 255 Then ResRch = 255
        If ResGch > 255 Then ResGch = 255
        If ResBch > 255 Then ResBch = 255
        If ResCop > 255 Then ResCop = 255
        '-------------------------
        GrdClr = RGB(ResRch, ResGch, ResBch)
        OpcVal = ResCop
        '-------------------------
        GrdClrR = ResRch
        GrdClrG = ResGch
        GrdClrB = ResBch
        ' Packed 32-bit ARGB value of the same colour, with OpcVal as the alpha.
        GrdClrARGB = System.Drawing.Color.FromArgb(OpcVal, ResRch, ResGch, ResBch).ToArgb
        '-------------------------
    End Sub
    ''' <summary>
    ''' Chooses how GetColorsArrayARGB encodes each colour. The normal mode keeps the stop's alpha,
    ''' the A255 mode makes every colour fully opaque, and the gray mode writes the alpha value into
    ''' the colour channels of an opaque colour.
    ''' </summary>
    Public Enum GdiP_ARGB_Type
        GdiP_ARGB_Normal = 0
        GdiP_RGB_to_ARGB_A255 = 1
        GdiP_ARGB_As_Gray_From_Alpha = 2
    End Enum
    ''' <summary>
    ''' Builds GDI+ colour and position arrays with one entry per stop per cycle, so N stops and
    ''' GradCycles 3 give 3N entries. Colours are sampled at stop positions shifted by GradStartPrec
    ''' through GetPointColorWithRotationPhase, while positions use the unshifted PointX. ClcGrd
    ''' must not be Nothing, and GradCycles must be at least 1 for the arrays to get any entries.
    ''' </summary>
    Public Sub GetColorsArrayARGB(ByRef ColorsArr() As Long, ByRef PositionsArr() As Single, Optional ByVal GradCycles As Long = 1, Optional ByVal GradStartPrec As Single = 0, Optional ByVal FuncRetValType As GdiP_ARGB_Type = GdiP_ARGB_Type.GdiP_ARGB_Normal, Optional ByVal SetCustomAlpha As Long = 255, Optional ByVal MaskCh_R As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal MaskCh_G As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal MaskCh_B As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal InvertGradColorsOrder As Boolean = False)
        '-----------------------
        Dim GradLn As Long = ClcGrd.Count
        '-----------------------
        Dim Clr_A As Long
        '------------------------
        Dim Clr_RGB_VB As Long
        Dim Clr_ARGB_VB As System.Drawing.Color
        Dim Clr_ARGB_DOT As Long
        '------------------------
        Dim PaInc As Long
        Dim PaIdx As Long
        Dim PaPos As Single
        '------------------------
        Dim GDIp_A As Long

        ReDim ColorsArr(0 To GradLn * GradCycles - 1)
        ReDim PositionsArr(0 To GradLn * GradCycles - 1)
        '--------------------------------
        If InvertGradColorsOrder = False Then
            PaInc = 1
            PaIdx = 0
        Else
            PaInc = -1
            PaIdx = UBound(ColorsArr, 1)
        End If
        '--------------------------------
        Dim TmpAnuClr As Cls2010AnuClr
        Dim ClrIdx As Long
        For ClrIdx = 0 To GradLn * GradCycles - 1
            ' ClrIdx Mod N + 1 picks the 1-based stop for this entry, which repeats the stop list
            ' once per cycle.
            TmpAnuClr = ClcGrd.Item(ClrIdx Mod (ClcGrd.Count) + 1)
            Clr_ARGB_VB = GetPointColorWithRotationPhase(ClrIdx Mod (ClcGrd.Count) + 1, GradStartPrec)
            Clr_RGB_VB = RGB(Clr_ARGB_VB.R, Clr_ARGB_VB.G, Clr_ARGB_VB.B)
            Clr_A = Clr_ARGB_VB.A
            Clr_ARGB_DOT = Clr_ARGB_VB.ToArgb
            ' Both the cycle number Int(ClrIdx / N) and the stop's fraction are divided by
            ' GradCycles. With stops at 0 and 100 and two cycles, the four positions are 0, 0.5,
            ' 0.5 and 1, so the second cycle starts where the first ends.
            PaPos = CSng(Int(ClrIdx / ClcGrd.Count) / GradCycles + (TmpAnuClr.PointX / 100) / GradCycles)
            '-----------------------------
            If InvertGradColorsOrder Then
                PaPos = 1 - PaPos
            End If
            PositionsArr(PaIdx) = PaPos
            '-----------------------------
            Select Case FuncRetValType
                Case GdiP_ARGB_Type.GdiP_ARGB_Normal
                    ' A custom alpha scales the colour's own alpha. For example, alpha 200 with
                    ' SetCustomAlpha 128 gives 200 × 128 / 255 ≈ 100.4, which is clamped to 0–255
                    ' before being passed with the RGB colour to GdiPlusAPI.GetRGB_VB2GDIP.
                    If SetCustomAlpha = 255 Then
                        ColorsArr(PaIdx) = Clr_ARGB_DOT
                    Else
                        ColorsArr(PaIdx) = GdiPlusAPI.GetRGB_VB2GDIP(Clr_RGB_VB, LimitValue(Clr_A * (SetCustomAlpha / 255), 0, 255))
                    End If
                Case GdiP_ARGB_Type.GdiP_RGB_to_ARGB_A255
                    ColorsArr(PaIdx) = GdiPlusAPI.GetRGB_VB2GDIP(Clr_RGB_VB, 255)
                Case GdiP_ARGB_Type.GdiP_ARGB_As_Gray_From_Alpha
                    If SetCustomAlpha = 255 Then
                        ' Each channel of the opaque result is the alpha, or the alpha scaled by
                        ' SetCustomAlpha, ANDed with that channel's mask value.
                        ColorsArr(PaIdx) = System.Drawing.Color.FromArgb(255, Clr_A And MaskCh_R, Clr_A And MaskCh_G, Clr_A And MaskCh_B).ToArgb
                    Else
                        GDIp_A = CLng(LimitValue(Clr_A * (SetCustomAlpha / 255), 0, 255))
                        ColorsArr(PaIdx) = System.Drawing.Color.FromArgb(255, GDIp_A And MaskCh_R, GDIp_A And MaskCh_G, GDIp_A And MaskCh_B).ToArgb
                    End If
            End Select
            '-----------------------------
            PaIdx = PaIdx + PaInc
            If PaIdx > UBound(ColorsArr, 1) Then PaIdx = UBound(ColorsArr, 1)
            If PaIdx < 0 Then PaIdx = 0
        Next
    End Sub
    ''' <summary>
    ''' Blends the colour at one stop's position moved by GradStartPrec percent, treating the stop
    ''' list as repeating every 100 percent. With stops spanning 0 to 100, shifted positions from 0
    ''' to 200 land on a segment. The default Color, with all channels zero, is returned when there
    ''' are fewer than two stops, when the index is out of range, or when no segment holds the
    ''' shifted position. GradStartPrec is an Integer, so a Single argument is converted to a whole
    ''' number on the way in.
    ''' </summary>
    Private Function GetPointColorWithRotationPhase(ByVal PointIdx As Integer, ByVal GradStartPrec As Integer) As System.Drawing.Color
        If ClcGrd Is Nothing Then Exit Function
        If ClcGrd.Count < 2 Then Exit Function
        If PointIdx >= 1 And PointIdx <= ClcGrd.Count Then
            '
        Else
            Exit Function
        End If
        '
        Dim CurrX As Double
        'CurrX (0-100%)
        CurrX = (CType(ClcGrd.Item(PointIdx), Cls2010AnuClr)).PointX
        CurrX = CurrX + GradStartPrec
        '
        Dim Gradient_Width As Double
        'Позиция по оси X начала отрезка
        Dim Pos1_X As Double
        'Позиция по оси X конца отрезка
        Dim Pos2_X As Double
        '----------------------------
        'Точки которыми стартуют и заканчиваются внутренние отрезки
        Dim GradPoint1 As Integer
        Dim GradPoint2 As Integer
        '-------------------------------------------------
        For WorkPointIdx As Integer = 1 To ClcGrd.Count * 2 - 1
            Pos1_X = 0
            Pos2_X = 0
            GradPoint1 = WorkPointIdx
            GradPoint2 = WorkPointIdx + 1
            If GradPoint1 > ClcGrd.Count Then
                GradPoint1 = GradPoint1 - ClcGrd.Count
                Pos1_X = 100
            End If
            If GradPoint2 > ClcGrd.Count Then
                GradPoint2 = GradPoint2 - ClcGrd.Count
                Pos2_X = 100
            End If
            '
            Dim TmpGradPoiAnuClr1 As Cls2010AnuClr
            Dim TmpGradPoiAnuClr2 As Cls2010AnuClr
            TmpGradPoiAnuClr1 = ClcGrd.Item(GradPoint1)
            TmpGradPoiAnuClr2 = ClcGrd.Item(GradPoint2)
            '
            Pos1_X = TmpGradPoiAnuClr1.PointX + Pos1_X
            Pos2_X = TmpGradPoiAnuClr2.PointX + Pos2_X
            '
            If CurrX >= Pos1_X And CurrX <= Pos2_X Then
                'В этом отрезке интересующая нас точка
                Gradient_Width = Pos2_X - Pos1_X
                ' Two stops at the same position would give zero width, and 1 avoids dividing by
                ' zero. Such a pair only matches at that one position, so wPoint is 0 and the
                ' first stop's colour is returned.
                If Gradient_Width = 0 Then Gradient_Width = 1
                '
                Dim Delta_R As Double
                Dim Delta_G As Double
                Dim Delta_B As Double
                Dim Delta_Copac As Double
                '--------------------
                Delta_R = (TmpGradPoiAnuClr2.Rch - TmpGradPoiAnuClr1.Rch) / Gradient_Width
                Delta_G = (TmpGradPoiAnuClr2.Gch - TmpGradPoiAnuClr1.Gch) / Gradient_Width
                Delta_B = (TmpGradPoiAnuClr2.Bch - TmpGradPoiAnuClr1.Bch) / Gradient_Width
                Delta_Copac = (TmpGradPoiAnuClr2.PointOpacity - TmpGradPoiAnuClr1.PointOpacity) / Gradient_Width
                '----------------
                Dim Rx As Double
                Dim Gx As Double
                Dim Bx As Double
                Dim Cx As Double
                Dim wPoint As Double
                wPoint = CurrX - Pos1_X
                '----------------
                Rx = wPoint * Delta_R + TmpGradPoiAnuClr1.Rch
                Gx = wPoint * Delta_G + TmpGradPoiAnuClr1.Gch
                Bx = wPoint * Delta_B + TmpGradPoiAnuClr1.Bch
                Cx = wPoint * Delta_Copac + TmpGradPoiAnuClr1.PointOpacity
                '----------------
                Cx = Cx / 100 * 255
                '----------------
                If Rx < 0 Then Rx = 0
                If Gx < 0 Then Gx = 0
                If Bx < 0 Then Bx = 0
                If Cx < 0 Then Cx = 0
                If Rx > 255 Then Rx = 255
                If Gx > 255 Then Gx = 255
                If Bx > 255 Then Bx = 255
                If Cx > 255 Then Cx = 255
                '----------------
                GetPointColorWithRotationPhase = System.Drawing.Color.FromArgb(Cx, Rx, Gx, Bx)
                Exit For
            End If
        Next
    End Function

    ''' <summary>
    ''' Fills the same arrays as GetColorsArrayARGB, but each colour comes straight from its stop.
    ''' The opacity percent is scaled to 0–255, so 50 percent gives 127.5, which CLng turns into
    ''' 128.
    ''' </summary>
    Public Sub GetColorsArrayARGB_Old17032014(ByRef ColorsArr() As Long, ByRef PositionsArr() As Single, Optional ByVal GradCycles As Long = 1, Optional ByVal GradStartPrec As Single = 0, Optional ByVal FuncRetValType As GdiP_ARGB_Type = GdiP_ARGB_Type.GdiP_ARGB_Normal, Optional ByVal SetCustomAlpha As Long = 255, Optional ByVal MaskCh_R As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal MaskCh_G As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal MaskCh_B As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal InvertGradColorsOrder As Boolean = False)
        '-----------------------
        Dim GradLn As Long = ClcGrd.Count
        '-----------------------
        Dim Clr_A As Long
        '------------------------
        Dim Clr_RGB_VB As Long
        Dim Clr_ARGB_DOT As Long
        '------------------------
        Dim PaInc As Long
        Dim PaIdx As Long
        Dim PaPos As Single
        '------------------------
        Dim GDIp_A As Long

        ReDim ColorsArr(0 To GradLn * GradCycles - 1)
        ReDim PositionsArr(0 To GradLn * GradCycles - 1)
        '--------------------------------
        If InvertGradColorsOrder = False Then
            PaInc = 1
            PaIdx = 0
        Else
            PaInc = -1
            PaIdx = UBound(ColorsArr, 1)
        End If
        '--------------------------------
        Dim TmpAnuClr As Cls2010AnuClr
        Dim ClrIdx As Long
        For ClrIdx = 0 To GradLn * GradCycles - 1
            TmpAnuClr = ClcGrd.Item(ClrIdx Mod (ClcGrd.Count) + 1)
            Clr_RGB_VB = RGB(TmpAnuClr.Rch, TmpAnuClr.Gch, TmpAnuClr.Bch)
            Clr_A = CLng((TmpAnuClr.PointOpacity / 100) * 255)
            Clr_ARGB_DOT = System.Drawing.Color.FromArgb(Clr_A, TmpAnuClr.Rch, TmpAnuClr.Gch, TmpAnuClr.Bch).ToArgb
            PaPos = CSng(Int(ClrIdx / ClcGrd.Count) / GradCycles + (TmpAnuClr.PointX / 100) / GradCycles)
            '-----------------------------
            If InvertGradColorsOrder Then
                PaPos = 1 - PaPos
            End If
            PositionsArr(PaIdx) = PaPos
            '-----------------------------
            Select Case FuncRetValType
                Case GdiP_ARGB_Type.GdiP_ARGB_Normal
                    If SetCustomAlpha = 255 Then
                        ColorsArr(PaIdx) = Clr_ARGB_DOT
                    Else
                        ColorsArr(PaIdx) = GdiPlusAPI.GetRGB_VB2GDIP(Clr_RGB_VB, LimitValue(Clr_A * (SetCustomAlpha / 255), 0, 255))
                    End If
                Case GdiP_ARGB_Type.GdiP_RGB_to_ARGB_A255
                    ColorsArr(PaIdx) = GdiPlusAPI.GetRGB_VB2GDIP(Clr_RGB_VB, 255)
                Case GdiP_ARGB_Type.GdiP_ARGB_As_Gray_From_Alpha
                    If SetCustomAlpha = 255 Then
                        ColorsArr(PaIdx) = System.Drawing.Color.FromArgb(255, Clr_A And MaskCh_R, Clr_A And MaskCh_G, Clr_A And MaskCh_B).ToArgb
                    Else
                        GDIp_A = CLng(LimitValue(Clr_A * (SetCustomAlpha / 255), 0, 255))
                        ColorsArr(PaIdx) = System.Drawing.Color.FromArgb(255, GDIp_A And MaskCh_R, GDIp_A And MaskCh_G, GDIp_A And MaskCh_B).ToArgb
                    End If
            End Select
            '-----------------------------
            PaIdx = PaIdx + PaInc
            If PaIdx > UBound(ColorsArr, 1) Then PaIdx = UBound(ColorsArr, 1)
            If PaIdx < 0 Then PaIdx = 0
        Next
    End Sub

    ''' <summary>
    ''' Samples 500 evenly spaced colours per cycle, instead of one per stop, using
    ''' GetGradPointParms over a length of 499 with wrapping on. GradStartPrec moves each sample by
    ''' GradStartPrec / 100 × 500 units, so 10 percent starts 50 samples in, and points past 499
    ''' wrap back around.
    ''' </summary>
    Public Sub GetColorsArrayARGB_OLDVB6(ByRef ColorsArr() As Long, ByRef PositionsArr() As Single, Optional ByVal GradCycles As Long = 1, Optional ByVal GradStartPrec As Single = 0, Optional ByVal FuncRetValType As GdiP_ARGB_Type = GdiP_ARGB_Type.GdiP_ARGB_Normal, Optional ByVal SetCustomAlpha As Long = 255, Optional ByVal MaskCh_R As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal MaskCh_G As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal MaskCh_B As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal InvertGradColorsOrder As Boolean = False)
        Dim GradLn As Long = 500
        Dim Clr_A As Long
        '------------------------
        Dim Clr_RGB_VB As Long
        Dim Clr_ARGB_DOT As Long
        '------------------------
        Dim PaInc As Long
        Dim PaIdx As Long
        '------------------------
        Dim GDIp_A As Long
        Dim ClrIdx As Long

        ReDim ColorsArr(0 To GradLn * GradCycles - 1)
        ReDim PositionsArr(0 To GradLn * GradCycles - 1)
        '--------------------------------
        If InvertGradColorsOrder = False Then
            PaInc = 1
            PaIdx = 0
        Else
            PaInc = -1
            PaIdx = UBound(ColorsArr, 1)
        End If
        '--------------------------------
        For ClrIdx = 0 To GradLn * GradCycles - 1
            ' OpcVal from GetGradPointParms is already on the 0–255 scale, so Clr_A needs no
            ' scaling here.
            GetGradPointParms(GradLn - 1, CLng(ClrIdx + GradStartPrec / 100 * GradLn), Clr_RGB_VB, Clr_A, , , , Clr_ARGB_DOT, True)
            ' Positions run evenly from 0 to 1 over the whole array as ClrIdx / (500 × GradCycles
            ' − 1) and are filled in loop order. Only the colours are placed by PaIdx and so
            ' follow the inversion.
            PositionsArr(ClrIdx) = CSng(ClrIdx / (GradLn * GradCycles - 1))
            '-----------------------------
            Select Case FuncRetValType
                Case GdiP_ARGB_Type.GdiP_ARGB_Normal
                    If SetCustomAlpha = 255 Then
                        ColorsArr(PaIdx) = Clr_ARGB_DOT
                    Else
                        ColorsArr(PaIdx) = GdiPlusAPI.GetRGB_VB2GDIP(Clr_RGB_VB, LimitValue(Clr_A * (SetCustomAlpha / 255), 0, 255))
                    End If
                Case GdiP_ARGB_Type.GdiP_RGB_to_ARGB_A255
                    ColorsArr(PaIdx) = GdiPlusAPI.GetRGB_VB2GDIP(Clr_RGB_VB, 255)
                Case GdiP_ARGB_Type.GdiP_ARGB_As_Gray_From_Alpha
                    If SetCustomAlpha = 255 Then
                        ColorsArr(PaIdx) = System.Drawing.Color.FromArgb(255, Clr_A And MaskCh_R, Clr_A And MaskCh_G, Clr_A And MaskCh_B).ToArgb
                    Else
                        GDIp_A = CLng(LimitValue(Clr_A * (SetCustomAlpha / 255), 0, 255))
                        ColorsArr(PaIdx) = System.Drawing.Color.FromArgb(255, GDIp_A And MaskCh_R, GDIp_A And MaskCh_G, GDIp_A And MaskCh_B).ToArgb
                    End If
            End Select
            '-----------------------------
            PaIdx = PaIdx + PaInc
            If PaIdx > UBound(ColorsArr, 1) Then PaIdx = UBound(ColorsArr, 1)
            If PaIdx < 0 Then PaIdx = 0
        Next
    End Sub
    '---------------------------------------------------
    Public Sub GetColorsArrayARGB(ByRef ColorsArr() As System.Drawing.Color, ByRef PositionsArr() As Single, Optional ByVal GradCycles As Long = 1, Optional ByVal GradStartPrec As Single = 0, Optional ByVal FuncRetValType As GdiP_ARGB_Type = GdiP_ARGB_Type.GdiP_ARGB_Normal, Optional ByVal SetCustomAlpha As Long = 255, Optional ByVal MaskCh_R As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal MaskCh_G As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal MaskCh_B As ClsGdiDraw_Mask_Channel = ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, Optional ByVal InvertGradColorsOrder As Boolean = False)
        ' Builds the packed Long version with the same arguments and converts each value to a
        ' Color, so positions, inversion and alpha modes match that overload exactly.
        Dim Src_ColorsArr() As Long
        GetColorsArrayARGB(Src_ColorsArr, PositionsArr, GradCycles, GradStartPrec, FuncRetValType, SetCustomAlpha, MaskCh_R, MaskCh_G, MaskCh_B, InvertGradColorsOrder)
        ReDim ColorsArr(0 To UBound(Src_ColorsArr, 1))
        Dim ColrIdx As Long
        For ColrIdx = 0 To UBound(Src_ColorsArr, 1)
            ColorsArr(ColrIdx) = System.Drawing.Color.FromArgb(Src_ColorsArr(ColrIdx))
        Next
    End Sub
    '------------------------------
    Public Function GetGradientString_OLDVB6() As String
        ' Writes the delimited format read by SetGradientFromString_OLDVB6. It starts with a name
        ' and a version joined by the item splitter, then the section splitter, then five fields
        ' per stop (red, green, blue, opacity, position). Each field is followed by the item
        ' splitter, so the text ends with a trailing splitter. InfoSplitter gets no version here,
        ' so the short tokens are used.
        Dim sOut As String
        Dim tmpPoint As Cls2010AnuClr
        sOut = "PPP_Grad_Data" & InfoSplitter2() & "V1.01"
        sOut = sOut & InfoSplitter1()
        For Each tmpPoint In ClcGrd
            sOut = sOut & CStr(tmpPoint.Rch) & InfoSplitter2()
            sOut = sOut & CStr(tmpPoint.Gch) & InfoSplitter2()
            sOut = sOut & CStr(tmpPoint.Bch) & InfoSplitter2()
            sOut = sOut & CStr(tmpPoint.PointOpacity) & InfoSplitter2()
            sOut = sOut & CStr(tmpPoint.PointX) & InfoSplitter2()
        Next
        GetGradientString_OLDVB6 = sOut
    End Function
    ''' <summary>
    ''' Returns at once on an empty string, and parses only when the header names the gradient data
    ''' with version V1.00 or V1.01; otherwise ClcGrd stays as it was. The version from
    ''' GetPPPAnyItemVersion chooses the tokens through InfoSplitter1 and InfoSplitter2.
    ''' </summary>
    Public Sub SetGradientFromString_OLDVB6(ByVal GradientStringData As String, Optional ByVal InverGrad As Boolean = False)
        Dim vStrs As Object
        Dim vVals As Object
        Dim vImag As Object
        Dim ClrEndsDubl As Cls2010AnuClr
        Dim NewGradLine As Long

        If GradientStringData = "" Then Exit Sub
        Dim TmpVerStr As String
        TmpVerStr = GetPPPAnyItemVersion(GradientStringData)
        vStrs = Split(GradientStringData, InfoSplitter1(TmpVerStr))
        ' The first section holds the header fields: the name first, then the version.
        vVals = Split(vStrs(0), InfoSplitter2(TmpVerStr))

        If vVals(0) = "PPP_Grad_Data" And (vVals(1) = "V1.00" Or vVals(1) = "V1.01") Then
            '--------------------------
            ClcGrd = Nothing
            ClcGrd = New Collection
            '--------------------------
            vImag = Split(vStrs(1), InfoSplitter2(TmpVerStr))
            ' The trailing splitter leaves one empty element at the end, so the loop stops one
            ' short of UBound and reads groups of five. Two stops give 11 elements and UBound 10,
            ' so the groups start at 0 and 5.
            For NewGradLine = 0 To UBound(vImag) - 1 Step 5
                ClrEndsDubl = New Cls2010AnuClr
                ClrEndsDubl.Rch = CLng(vImag(NewGradLine))
                ClrEndsDubl.Gch = CLng(vImag(NewGradLine + 1))
                ClrEndsDubl.Bch = CLng(vImag(NewGradLine + 2))
                ClrEndsDubl.PointOpacity = CDbl(vImag(NewGradLine + 3))
                ClrEndsDubl.PointX = CDbl(vImag(NewGradLine + 4))
                ClcGrd.Add(ClrEndsDubl)
                ClrEndsDubl = Nothing
            Next
        End If
    End Sub
    Public Function GradColorCount() As Long
        If ClcGrd IsNot Nothing Then
            GradColorCount = ClcGrd.Count
        Else
            GradColorCount = 0
        End If
    End Function
    ''' <summary>
    ''' Only a version of exactly 1 gets the long section token; the default -1 and every other
    ''' version get the short one.
    ''' </summary>
    Public Function InfoSplitter1(Optional ByVal VObjVer As Double = -1) As String
        If VObjVer = 1 Then
            InfoSplitter1 = "<GradCls_Section>"
        Else
            InfoSplitter1 = "<CG_S>"
        End If
    End Function
    ''' <summary>
    ''' Follows the same version rule as InfoSplitter1, for the token between fields.
    ''' </summary>
    Public Function InfoSplitter2(Optional ByVal VObjVer As Double = -1) As String
        If VObjVer = 1 Then
            InfoSplitter2 = "<GradCls_ItemData>"
        Else
            InfoSplitter2 = "<CG_ID>"
        End If
    End Function
    ''' <summary>
    ''' Copies the gradient by writing this instance to text and parsing it into the target, so the
    ''' target gets newly built stops. That text carries empty preview items, so the target's
    ''' preview images stay as they were. A Nothing target is replaced by a new instance, which
    ''' reaches the caller because the parameter is ByRef.
    ''' </summary>
    Public Sub CloneGradTo(ByRef DesGradCls As Cls2010Gradient)
        If DesGradCls Is Nothing Then
            DesGradCls = New Cls2010Gradient()
        End If
        DesGradCls.SetClassDataFromString(Me.GetClassDataToString())
        'Set Of Class Properties Which not included in ClassStringDataFormat
        DesGradCls.GradFilePath = Me.GradFilePath
    End Sub
    ''' <summary>
    ''' Copies through DuplicateGradient, which clears GradFilePath, so the path has to be copied
    ''' after that call.
    ''' </summary>
    Public Sub CloneGradTo_OLDVB6(ByRef DesGradCls As Cls2010Gradient)
        If DesGradCls Is Nothing Then
            DesGradCls = New Cls2010Gradient()
        End If
        DesGradCls.DuplicateGradient(Me.ClcGrd)
        DesGradCls.GradFilePath = Me.GradFilePath
        '-------------------------
    End Sub
    '----------------------------------------------
    Public Sub New()
        ' Every new instance starts with two opaque stops, red at 0 and blue at 100, so ClcGrd is
        ' not Nothing after construction.
        Me.Set2ColorsLinearGradients(System.Drawing.Color.FromArgb(255, 255, 0, 0), System.Drawing.Color.FromArgb(255, 0, 0, 255))
    End Sub
    '----------------------------------------------
    Private l_GradPrevBMP_ALPHA As System.Drawing.Bitmap
    ''' <summary>
    ''' Cached preview strips: l_InPrevGrad holds the stop colours and l_GradPrevBMP_ALPHA holds the
    ''' stop opacities as grey levels. Both are 24-bit bitmaps, disposed here whenever they are
    ''' replaced.
    ''' </summary>
    Private l_InPrevGrad As System.Drawing.Bitmap
    ''' <summary>
    ''' Size of the preview that GetGradPrevBMP returns. Cached strips pick up a new size only at
    ''' the next forced refresh, and until then the result is rescaled to this size.
    ''' </summary>
    Public GradPrevImageWi As Integer = 100
    Public GradPrevImageHe As Integer = 10
    '----------------------------------------------
    Public Function GetGradPrevBMP(Optional ByVal ForcePreviewImageRefresh As Boolean = False, Optional ByVal DrawBorder As Boolean = False) As System.Drawing.Bitmap

        ' Redraws only when a strip bitmap was just created, which happens on first use or when
        ' ForcePreviewImageRefresh is set. Later changes to the stops are not seen until a forced
        ' refresh. Each call returns a new 32-bit ARGB bitmap.
        Dim RefeshWasForced As Boolean = False
        '---------------------------------------------------

        If l_InPrevGrad Is Nothing Or ForcePreviewImageRefresh = True Then
            If l_InPrevGrad IsNot Nothing Then l_InPrevGrad.Dispose()
            l_InPrevGrad = New System.Drawing.Bitmap(GradPrevImageWi, GradPrevImageHe, Drawing.Imaging.PixelFormat.Format24bppRgb)
            RefeshWasForced = True
        End If
        If l_GradPrevBMP_ALPHA Is Nothing Or ForcePreviewImageRefresh = True Then
            If l_GradPrevBMP_ALPHA IsNot Nothing Then l_GradPrevBMP_ALPHA.Dispose()
            l_GradPrevBMP_ALPHA = New System.Drawing.Bitmap(GradPrevImageWi, GradPrevImageHe, Drawing.Imaging.PixelFormat.Format24bppRgb)
            RefeshWasForced = True
        End If
        '-------------------------------------------------------
        'Нарисовать оригинальный градиент
        If ClcGrd IsNot Nothing And RefeshWasForced = True Then
            If ClcGrd.Count > 0 Then
                '--------------------------------
                Dim PointsColors() As Drawing.Color
                Dim PointsPositions() As Single
                Dim PointsColors_A() As Drawing.Color
                Dim PointsPositions_A() As Single
                ReDim PointsColors(0 To ClcGrd.Count - 1)
                ReDim PointsPositions(0 To ClcGrd.Count - 1)

                '-----------------------
                ReDim PointsColors_A(0 To ClcGrd.Count - 1)
                ReDim PointsPositions_A(0 To ClcGrd.Count - 1)
                '--------------------------------
                Dim PaIdx1 As Integer
                Dim GradPoi As Cls2010AnuClr
                Dim PointOpacity As Integer
                For PaIdx1 = 1 To ClcGrd.Count
                    GradPoi = ClcGrd.Item(PaIdx1)
                    ' Colour stops are drawn fully opaque, and opacity goes into the second strip
                    ' as grey. 100 percent becomes white (255), and 50 percent gives 127.5, which
                    ' CInt turns into 128.
                    PointsColors(PaIdx1 - 1) = Drawing.Color.FromArgb(255, GradPoi.Rch, GradPoi.Gch, GradPoi.Bch)
                    PointOpacity = CInt(GradPoi.PointOpacity / 100 * 255)
                    PointsColors_A(PaIdx1 - 1) = Drawing.Color.FromArgb(255, PointOpacity, PointOpacity, PointOpacity)
                    '-----------------------------------
                    PointsPositions(PaIdx1 - 1) = GradPoi.PointX / 100
                    '-----------------------------------
                    PointsPositions_A(PaIdx1 - 1) = PointsPositions(PaIdx1 - 1)
                Next
                Dim lgb As Drawing.Drawing2D.LinearGradientBrush
                Dim ColorBlend As Drawing.Drawing2D.ColorBlend


                ' The brush runs left to right across the preview width, and InterpolationColors
                ' replaces its Black and White end colours. GDI+ requires blend positions to start
                ' at 0 and end at 1, so the stops must begin at PointX 0 and end at 100 for this
                ' to draw.
                lgb = New Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(GradPrevImageWi, 0), Color.Black, Color.White)
                ColorBlend = New Drawing.Drawing2D.ColorBlend()
                ColorBlend.Colors = PointsColors
                ColorBlend.Positions = PointsPositions
                lgb.InterpolationColors = ColorBlend
                '-----------------
                Using TmpGfx As Drawing.Graphics = Drawing.Graphics.FromImage(l_InPrevGrad)
                    TmpGfx.FillRectangle(lgb, 0, 0, l_InPrevGrad.Width, l_InPrevGrad.Height)
                End Using
                lgb.Dispose()
                '-----------------
                Dim lgb_A As Drawing.Drawing2D.LinearGradientBrush
                Dim ColorBlend_A As Drawing.Drawing2D.ColorBlend

                lgb_A = New Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(GradPrevImageWi, 0), Color.Black, Color.White)
                ColorBlend_A = New Drawing.Drawing2D.ColorBlend()
                ColorBlend_A.Colors = PointsColors_A
                ColorBlend_A.Positions = PointsPositions_A
                lgb_A.InterpolationColors = ColorBlend_A
                '-----------------
                Using TmpGfx_A As Drawing.Graphics = Drawing.Graphics.FromImage(l_GradPrevBMP_ALPHA)
                    TmpGfx_A.FillRectangle(lgb_A, 0, 0, l_GradPrevBMP_ALPHA.Width, l_GradPrevBMP_ALPHA.Height)
                End Using
                lgb_A.Dispose()

                '-------------------------------------------
            End If
        End If
        '-------------------------------------------------------
        GetGradPrevBMP = CloneBitmapArea(l_InPrevGrad, New Rectangle(0, 0, l_InPrevGrad.Width, l_InPrevGrad.Height), Drawing.Imaging.PixelFormat.Format32bppArgb)
        SetSrcBitmap_As_DesBitmap_AlphaChannel(GetGradPrevBMP, l_GradPrevBMP_ALPHA, 0, 0, l_GradPrevBMP_ALPHA.Width, l_GradPrevBMP_ALPHA.Height, 0, 0, 0)
        '-------------------------------------------------
        If GetGradPrevBMP.Width <> GradPrevImageWi Or GetGradPrevBMP.Height <> GradPrevImageHe Then
            Dim RimgScaled As New Bitmap(GradPrevImageWi, GradPrevImageHe, GetGradPrevBMP.PixelFormat)
            Dim ResGrafix As Graphics
            ResGrafix = Graphics.FromImage(RimgScaled)
            '-------------------
            ResGrafix.DrawImage(GetGradPrevBMP, New Rectangle(0, 0, RimgScaled.Width, RimgScaled.Height), New Rectangle(0, 0, GetGradPrevBMP.Width - 1, GetGradPrevBMP.Height - 1), Drawing.GraphicsUnit.Pixel)
            'Клспирование РЕсайз изорбражения
            '-------------------
            ResGrafix.Dispose()
            Dim TmpPrevBmp As Bitmap = GetGradPrevBMP
            ' The scaled copy is returned so that both intermediate bitmaps can be disposed here.
            GetGradPrevBMP = RimgScaled.Clone
            TmpPrevBmp.Dispose()
            RimgScaled.Dispose()
            RimgScaled = Nothing
        End If
        '-------------------------------------------------
        If DrawBorder = True Then
            'нарисовать Обводку
            Drawing.Graphics.FromImage(GetGradPrevBMP).DrawRectangle(Drawing.Pens.Gray, 0, 0, GetGradPrevBMP.Width - 1, GetGradPrevBMP.Height - 1)
        End If
        '-------------------------------------------
    End Function
    ''' <summary>
    ''' Writes the gradient as name/value items after a header from CreatePPPInfoStrHeader with
    ''' format version 1.03. The items are the stop count, one AnuClrPoint_i item per stop holding
    ''' that stop's own string, and the two preview strips. Stops are numbered from 1, matching the
    ''' keys SetClassDataFromString looks up.
    ''' </summary>
    Public Function GetClassDataToString(Optional ByVal IncludeGradientPreviewImage As Boolean = False) As String
        Dim OutInfoStringData As String = ""
        OutInfoStringData = MdlMain.CreatePPPInfoStrHeader("GradientStringData", 1.03, ClsGradientInfoStringItemSplitter, ClsGradientInfoStringValueSplitter)
        '-------------------------
        If ClcGrd Is Nothing Then
            OutInfoStringData = OutInfoStringData & "ClcGrd.Count" & ClsGradientInfoStringValueSplitter & "0" & ClsGradientInfoStringItemSplitter
        Else
            OutInfoStringData = OutInfoStringData & "ClcGrd.Count" & ClsGradientInfoStringValueSplitter & CStr(ClcGrd.Count) & ClsGradientInfoStringItemSplitter
            Dim VPrps As Integer
            Dim TmpAnuClr As Cls2010AnuClr
            For VPrps = 1 To ClcGrd.Count
                TmpAnuClr = ClcGrd.Item(VPrps)
                OutInfoStringData = OutInfoStringData & "AnuClrPoint_" & VPrps & ClsGradientInfoStringValueSplitter & TmpAnuClr.GetClassDataToString() & ClsGradientInfoStringItemSplitter
            Next
        End If

        '-------------------------
        If IncludeGradientPreviewImage = True Then
            ' Including previews forces a redraw first, so the JPEG strings (quality 85) match the
            ' current stops.
            GetGradPrevBMP((True), False)
            If l_InPrevGrad IsNot Nothing Then
                OutInfoStringData = OutInfoStringData & "l_InPrevGrad" & ClsGradientInfoStringValueSplitter & MdlMain.Get_Bitmap_ImageJpegString(l_InPrevGrad, -1, -1, 85) & ClsGradientInfoStringItemSplitter
            Else
                OutInfoStringData = OutInfoStringData & "l_InPrevGrad" & ClsGradientInfoStringValueSplitter & ClsGradientInfoStringItemSplitter
            End If
            If l_GradPrevBMP_ALPHA IsNot Nothing Then
                OutInfoStringData = OutInfoStringData & "l_GradPrevBMP_ALPHA" & ClsGradientInfoStringValueSplitter & MdlMain.Get_Bitmap_ImageJpegString(l_GradPrevBMP_ALPHA, -1, -1, 85) & ClsGradientInfoStringItemSplitter
            Else
                OutInfoStringData = OutInfoStringData & "l_GradPrevBMP_ALPHA" & ClsGradientInfoStringValueSplitter & ClsGradientInfoStringValueSplitter
            End If
        Else
            ' Without previews, both image items are written with empty values, and
            ' SetClassDataFromString loads an image only when its value is not empty.
            OutInfoStringData = OutInfoStringData & "l_InPrevGrad" & ClsGradientInfoStringValueSplitter & ClsGradientInfoStringItemSplitter
            OutInfoStringData = OutInfoStringData & "l_GradPrevBMP_ALPHA" & ClsGradientInfoStringValueSplitter & ClsGradientInfoStringValueSplitter
        End If

        '-------------------------
        Return OutInfoStringData
    End Function
    ''' <summary>
    ''' Parses text from GetClassDataToString and returns True on success. ClcGrd is replaced by a
    ''' new collection before the stops are read, so a failure partway leaves only the stops read so
    ''' far.
    ''' </summary>
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean
        On Error GoTo ErrHandlText
        Dim ResBuffer As Microsoft.VisualBasic.Collection
        '-------------------------
        SetClassDataFromString = False ' True  - Если парсинг прошел успешно 
        '-------------------------
        If PharsePPP_INFO_STRING(ClsStringData, ResBuffer) = False Then Exit Function
        '-------------------------
        Dim ClrPnts As Long
        Dim ClrPntIdx As Integer
        Dim TmpAnuClr As Cls2010AnuClr
        '-------------------------
        ClrPnts = CLng(ResBuffer.Item("ClcGrd.Count").FieldValue)
        ClcGrd = Nothing
        ClcGrd = New Collection()
        '-------------------------
        For ClrPntIdx = 1 To ClrPnts
            TmpAnuClr = New Cls2010AnuClr
            TmpAnuClr.SetClassDataFromString(ResBuffer.Item("AnuClrPoint_" & ClrPntIdx).FieldValue)
            ClcGrd.Add(TmpAnuClr)
            TmpAnuClr = Nothing
        Next
        '-------------------------
        If ResBuffer.Item("l_InPrevGrad").FieldValue <> "" Then
            SetImageFromString(l_InPrevGrad, CStr(ResBuffer.Item("l_InPrevGrad").FieldValue), -1, -1)
        End If
        If ResBuffer.Item("l_GradPrevBMP_ALPHA").FieldValue <> "" Then
            SetImageFromString(l_GradPrevBMP_ALPHA, CStr(ResBuffer.Item("l_GradPrevBMP_ALPHA").FieldValue), -1, -1)
        End If
        '-------------------------
        SetClassDataFromString = True
        Exit Function
' Error -1002002 ends the parse with False. Any other error resumes at the next statement, so a
' missing or bad item is skipped and the parse can still end with True.
ErrHandlText:
        Select Case Err.Number
            Case -1002002
                SetClassDataFromString = False
            Case Else
                Resume Next
        End Select
    End Function
    '-------------------------
End Class
