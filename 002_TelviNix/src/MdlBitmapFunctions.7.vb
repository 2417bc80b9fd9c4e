' Builds 256-entry lookup tables, one per colour channel, for tonal effects: solarize, colorize,
' xolorize, posterize, metalize, duotone and sepia. Each table-based routine hands its tables,
' together with the mask, mask offset, blend mode, opacity and zoom, to ApplyRGBLutToBitmap and
' returns that call's RGBLut. The fade-to-gray and curves routines instead chain other filters or
' a ClsPPPCurvesSet render. With no mask, normal blend and opacity 255 they change the bitmap
' directly. Otherwise they copy the area under the mask into a work bitmap, process that copy, and
' composite it back through PosAlphaMaskBlt24_WithZoom.
Imports BelviVex
Imports System.Drawing.Imaging

Partial Public Module MdlBitmapFunctions

    '******************************
    'Crea l'effetto Solarize (Con Formula PhotoShop)
    'Se InvertEffect =false l'effetto applicato è uguale a quello di PhotoShop
    'Se InvertEffect=True Inverte l'effetto
    '******************************
    Public Function ApplySolarize(ByRef l_Pic As Bitmap, ByVal RTh As Integer, ByVal GTh As Integer, ByVal BTh As Integer, Optional ByVal InvertEffect As Boolean = False, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0&, Optional ByVal Msk_Y As Long = 0&, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255&, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        ' Each channel keeps its own threshold. An index on the kept side of its threshold maps to
        ' itself, and every other index maps to its negative, 255 - index.
        Dim LutR(0 To 255) As Byte
        Dim LutG(0 To 255) As Byte
        Dim LutB(0 To 255) As Byte
        Dim IX As Integer
        ' LimitValue is called with 0 and 255, so each threshold stays within the table's index
        ' range.
        RTh = LimitValue(RTh, 0, 255)
        GTh = LimitValue(GTh, 0, 255)
        BTh = LimitValue(BTh, 0, 255)
        For IX = 0 To 255
            ' Example with threshold 128. In normal mode, 100 stays 100 and 200 becomes 55. In
            ' inverted mode, 100 becomes 155 and 200 stays 200. An index equal to the threshold is
            ' negated in both modes, because one branch tests < and the other tests >.
            If (InvertEffect = True) Then
                'Versione invertita
                If (IX > RTh) Then
                    LutR(IX) = IX
                Else
                    LutR(IX) = 255 - IX
                End If
                If (IX > GTh) Then
                    LutG(IX) = IX
                Else
                    LutG(IX) = 255 - IX
                End If
                If (IX > BTh) Then
                    LutB(IX) = IX
                Else
                    LutB(IX) = 255 - IX
                End If
            Else
                'Versione normale
                If (IX < RTh) Then
                    LutR(IX) = IX
                Else
                    LutR(IX) = 255 - IX
                End If
                If (IX < GTh) Then
                    LutG(IX) = IX
                Else
                    LutG(IX) = 255 - IX
                End If
                If (IX < BTh) Then
                    LutB(IX) = IX
                Else
                    LutB(IX) = 255 - IX
                End If
            End If
        Next IX
        ' The three tables go to ApplyRGBLutToBitmap with False and zeros in the trailing
        ' arguments. The RGBLut it returns is the result of this function.
        ApplySolarize = ApplyRGBLutToBitmap(l_Pic, LutR, LutG, LutB, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, False, 0, 0, 0, 0, 0, 0, 0, 0)
    End Function


    '******************************
    'TONALITA'
    '	Applica effetto Colorize (Come in PhotoShop)
    '	RVal in [0...255]
    '	GVal in [0...255]
    '	BVal in [0...255]
    '	Intensity in [-255...255]
    '******************************
    Public Function ApplyColorize(ByRef l_Pic As Bitmap, ByVal RVal As Integer, ByVal GVal As Integer, ByVal BVal As Integer, Optional ByVal Intensity As Integer = 0, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0&, Optional ByVal Msk_Y As Long = 0&, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255&, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        Dim lp9 As Integer
        Dim LutLum(0 To 255) As Byte
        Dim LutR(0 To 255) As Byte
        Dim LutG(0 To 255) As Byte
        Dim LutB(0 To 255) As Byte
        Dim ColorizeR1 As Double
        Dim ColorizeG1 As Double
        Dim ColorizeB1 As Double
        Dim lX As Integer
        Dim Intensity1 As Integer
        Dim Intensity3 As Integer
        Dim Intensity2 As Integer
        RVal = LimitValue(RVal, 0, 255)
        GVal = LimitValue(GVal, 0, 255)
        BVal = LimitValue(BVal, 0, 255)
        'Calcola l'intensità dell'effetto
        Intensity2 = 50
        ' The negated intensity shifts luminance down when Intensity is positive and up when it is
        ' negative. The second copy keeps the sign, so it can select the stretch or the squeeze
        ' branch below.
        Intensity1 = -LimitValue(Intensity, -255, 255)
        Intensity3 = LimitValue(Intensity, -255, 255)
        For lX = 0 To 255
            lp9 = lX + Intensity1
            ' Every table entry is clamped to 0..255 before it is stored, because assigning an
            ' out-of-range number to a Byte overflows.
            If ((lp9 >= 0) And (lp9 <= 255)) Then
                LutLum(lX) = lp9
            Else
                If (lp9 < 0) Then
                    LutLum(lX) = 0
                End If
                If (lp9 > 255) Then
                    LutLum(lX) = 255
                End If
            End If
        Next lX
        ' The second pass scales the distance from mid-grey 128. Example with Intensity 50: index
        ' 200 shifts to 150, then (150-128)*2+128 = 172. Index 100 shifts to 50, then
        ' (50-128)*2+128 = -28, which clamps to 0. With Intensity 0 the factor is 1 and the table
        ' stays an identity.
        For lX = 0 To 255
            'Modifica l'intensità dell'effetto (Aumenta/Riduce)
            If (Intensity3 >= 0) Then
                lp9 = (LutLum(lX) - 128) * ((Intensity3 / Intensity2) + 1) + 128
            End If
            If (Intensity3 < 0) Then
                ' For negative Intensity the distance is divided instead. Example with Intensity
                ' -50: index 100 shifts up to 150, then (150-128)/2+128 = 139.
                lp9 = (LutLum(lX) - 128) / ((Math.Abs(Intensity3) / Intensity2) + 1) + 128
            End If
            '************************
            If ((lp9 >= 0) And (lp9 <= 255)) Then
                LutLum(lX) = lp9
            Else
                If (lp9 < 0) Then
                    LutLum(lX) = 0
                End If
                If (lp9 > 255) Then
                    LutLum(lX) = 255
                End If
            End If
        Next lX
        ' Each channel becomes L + (Val-127)*L/255, so a value of 127 leaves the luminance
        ' unchanged. Example with L = 200: a value of 255 gives 300.4, which clamps to 255. A
        ' value of 0 gives 100.4, which becomes 100.
        For lX = 0 To 255
            ColorizeR1 = LutLum(lX) + ((RVal - 127) * LutLum(lX)) / 255
            ColorizeG1 = LutLum(lX) + ((GVal - 127) * LutLum(lX)) / 255
            ColorizeB1 = LutLum(lX) + ((BVal - 127) * LutLum(lX)) / 255
            '************************
            If (ColorizeR1 >= 0 And ColorizeR1 <= 255) Then
                LutR(lX) = ColorizeR1
            Else
                If (ColorizeR1 < 0) Then
                    LutR(lX) = 0
                End If
                If (ColorizeR1 > 255) Then
                    LutR(lX) = 255
                End If
            End If
            '************************
            If (ColorizeG1 >= 0 And ColorizeG1 <= 255) Then
                LutG(lX) = ColorizeG1
            Else
                If (ColorizeG1 < 0) Then
                    LutG(lX) = 0
                End If
                If (ColorizeG1 > 255) Then
                    LutG(lX) = 255
                End If
            End If
            '************************
            If (ColorizeB1 >= 0 And ColorizeB1 <= 255) Then
                LutB(lX) = ColorizeB1
            Else
                If (ColorizeB1 < 0) Then
                    LutB(lX) = 0
                End If
                If (ColorizeB1 > 255) Then
                    LutB(lX) = 255
                End If
            End If
        Next lX
        ' Unlike solarize, this call passes True as the flag after AsbZoom.
        ApplyColorize = ApplyRGBLutToBitmap(l_Pic, LutR, LutG, LutB, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, True, 0, 0, 0, 0, 0, 0, 0, 0)
    End Function


    '******************************
    '	Allarga gli Spazi tra i Picchi della immagine
    '	EffectLevel (Livello Effetto) in [1...200]
    'Effetto PhotoPaint (Puo essere simulato in vari modi)
    'Il valore x funzionare con bassa risoluzione >= 1
    'Il valore x funzionare con alta risoluzione >= 4
    '******************************
    Public Function ApplyXolorize(ByRef l_Pic As Bitmap, ByVal EffectLevel As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0&, Optional ByVal Msk_Y As Long = 0&, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255&, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        ' Only one table is built, and the same table is passed for red, green and blue. Entries
        ' that no loop step writes keep the Byte default of 0.
        Dim LutR(0 To 255) As Byte
        Dim LX As Integer
        Dim ly As Integer
        Dim lLevel As Integer
        Dim lp6 As Integer
        Dim lp9 As Integer
        ' EffectLevel sets the width of each band and is held to 1..200 by LimitValue.
        EffectLevel = LimitValue(EffectLevel, 1, 200)
        'Calcola la tabella
        lLevel = EffectLevel
        'Per ogni intervallo assegna il colore centrale di quest'ultimo con interpolazione di 1 pixel
        For LX = 0 To 255 Step lLevel * 2
            For ly = 0 To lLevel - 1
                lp6 = LX + ly
                ' The / operator here is floating-point division, so the step 256/level can be
                ' fractional. The product is rounded when it is stored in the Integer. With level
                ' 200 the ramp runs 0, 1.28, 2.56 and so on.
                lp9 = ly * (256 / lLevel)
                ' Near the end of the range a block can run past 255. With level 100, the block
                ' starting at 200 reaches 299, so every index past 255 is redirected to 255, which
                ' ends with the last ramp value written.
                If (lp6 > 255) Then
                    lp6 = 255
                End If
                If (lp9 > 255) Then
                    lp9 = 255
                End If
                LutR(lp6) = lp9
                ' The second half of the block is written only while it stays inside the table. So
                ' with level 200 only indices 200..255 get identity values.
                If (((lp6 + lLevel) >= 0) And ((lp6 + lLevel) <= 255)) Then
                    LutR(lp6 + lLevel) = lp6 + lLevel
                End If
            Next ly
        Next LX
        ApplyXolorize = ApplyRGBLutToBitmap(l_Pic, LutR, LutR, LutR, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, False, 0, 0, 0, 0, 0, 0, 0, 0)
    End Function


    '*****************************
    'Posterizza i colori in funzione delle Soglie ricevute
    'Con 4,4,4 ottengo lo stesso risultato del filtro CM2000 Pop's Reds
    '*****************************
    Public Function ApplyPosterize(ByRef l_Pic As Bitmap, ByVal RTh As Integer, ByVal GTh As Integer, ByVal BTh As Integer, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0&, Optional ByVal Msk_Y As Long = 0&, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255&, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        Dim LutR(0 To 255) As Byte
        Dim LutG(0 To 255) As Byte
        Dim LutB(0 To 255) As Byte
        Dim PosteFactorR As Double
        Dim PosteFactorG As Double
        Dim PosteFactorB As Double
        Dim LXDummy As Integer
        ' Each threshold is a bit count from 1 to 8, which gives 2^T output steps per channel.
        RTh = LimitValue(RTh, 1, 8)
        GTh = LimitValue(GTh, 1, 8)
        BTh = LimitValue(BTh, 1, 8)
        For LXDummy = 0 To 255
            'Poste PhotoPaint (Buono)
            PosteFactorR = Int(LXDummy / (256 / (2 ^ RTh))) * (256 / (2 ^ RTh)) * (1 + (1 / RTh))
            PosteFactorG = Int(LXDummy / (256 / (2 ^ GTh))) * (256 / (2 ^ GTh)) * (1 + (1 / GTh))
            PosteFactorB = Int(LXDummy / (256 / (2 ^ BTh))) * (256 / (2 ^ BTh)) * (1 + (1 / BTh))
            ' The scale factor can push a step above 255. With T = 1, every index from 128 upward
            ' computes 256, so the cap is needed before CByte.
            If (PosteFactorR > 255) Then
                PosteFactorR = 255
            End If
            If (PosteFactorG > 255) Then
                PosteFactorG = 255
            End If
            If (PosteFactorB > 255) Then
                PosteFactorB = 255
            End If
            ' CByte rounds the fractional product to the nearest byte value.
            LutR(LXDummy) = CByte(PosteFactorR)
            LutG(LXDummy) = CByte(PosteFactorG)
            LutB(LXDummy) = CByte(PosteFactorB)
        Next LXDummy
        ApplyPosterize = ApplyRGBLutToBitmap(l_Pic, LutR, LutG, LutB, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, False, 0, 0, 0, 0, 0, 0, 0, 0)
    End Function


    '******************************
    'Converte l'immagine in scala di grigio e la sovrappone all'originale
    '	EffectTH in [1...8] (posterizzazione, 8=nessuna)
    '	EffectIntensity in [0...100] Intensità brightness (50=normale)
    '	EffectLevel in [0...255] Opacity
    'Con maschera, blend mode o opacity applica l'effetto attraverso la maschera
    '******************************
    Public Function ApplyFadeToGray(ByRef l_Bmp As Bitmap, Optional ByVal EffectLevel As Integer = 128, Optional ByVal EffectIntensity As Integer = 50, Optional ByVal EffectTH As Integer = 8, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0&, Optional ByVal Msk_Y As Long = 0&, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255&, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        Dim lWorkBmp As Bitmap
        ' This helper object is used only on the masked branch.
        Dim lBitBltFX As New ClassBitmapFunctions1
        EffectLevel = LimitValue(EffectLevel, 0, 255)
        EffectIntensity = LimitValue(EffectIntensity, 0, 100)
        EffectTH = LimitValue(EffectTH, 1, 8)
        'Converte l'immagine in Scale di Grigio
        '***** FADE TO GRAY (new mode x better speed)****
        If ((l_Msk Is Nothing) And (BlendMode = VObj_BlendMode.VObj_Blend_Normal) And (Opacity = 255)) Then
            ' The grey version is built on a clone, so l_Bmp stays unchanged until the overlay
            ' mixes the two images.
            lWorkBmp = CType(l_Bmp.Clone(), Bitmap)
            ApplyGrayscale(lWorkBmp, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
            'Makes the picture appear to be overdriven - a "shock poster"
            If (EffectTH < 8) Then
                ' Posterize is skipped at 8. At 8 it would not be an identity, because
                ' ApplyPosterize scales by 1.125 and so brightens the image.
                ApplyPosterize(lWorkBmp, EffectTH, EffectTH, EffectTH, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
            End If
            'Adjust Brightness if other than 50 (normal)
            EffectIntensity = EffectIntensity - 50
            If (EffectIntensity <> 0) Then
                ApplyBrightnessContrast(lWorkBmp, -EffectIntensity, EffectIntensity, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
            End If
            'Draw the new image onto the current one
            ApplyImageOverlay(l_Bmp, lWorkBmp, Nothing, 0, 0, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, EffectLevel, 1)
            lWorkBmp.Dispose()
        Else
            Dim Msk_XDummy As Long = 0
            Dim Msk_YDummy As Long = 0
            ' When no mask is given, a white 24-bit mask the size of l_Bmp is created. Because
            ' l_Msk is ByRef, the caller's variable receives this new bitmap.
            If (l_Msk Is Nothing) Then
                l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If
            ' The work bitmap takes its size from the mask and its pixel format from the image.
            Dim lImgWorkBmp As New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)
            Dim lGraphWorkBmpBmp As Graphics = Graphics.FromImage(lImgWorkBmp)
            ' The negated mask offsets become the source origin of the copy. The later blt
            ' receives the same values, so both calls address the same area.
            Msk_XDummy = -Msk_X
            Msk_YDummy = -Msk_Y
            'Copia da l_Bmp a lImgWorkBmp
            lGraphWorkBmpBmp.DrawImage(l_Bmp, New Rectangle(0, 0, lImgWorkBmp.Width, lImgWorkBmp.Height), New Rectangle(CInt(Msk_XDummy), CInt(Msk_YDummy), lImgWorkBmp.Width, lImgWorkBmp.Height), GraphicsUnit.Pixel)
            lGraphWorkBmpBmp.Dispose()
            ' The grey processing runs on a clone. It is then overlaid onto the unprocessed copy,
            ' so lImgWorkBmp ends up as the faded mix that is composited back.
            lWorkBmp = CType(lImgWorkBmp.Clone(), Bitmap)
            ApplyGrayscale(lWorkBmp, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
            'Makes the picture appear to be overdriven - a "shock poster"
            If (EffectTH < 8) Then
                ApplyPosterize(lWorkBmp, EffectTH, EffectTH, EffectTH, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
            End If
            'Adjust Brightness if other than 50 (normal)
            EffectIntensity = EffectIntensity - 50
            If (EffectIntensity <> 0) Then
                ApplyBrightnessContrast(lWorkBmp, -EffectIntensity, EffectIntensity, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, 255, 1)
            End If
            'Draw the new image onto the current one
            ApplyImageOverlay(lImgWorkBmp, lWorkBmp, Nothing, 0, 0, Nothing, 0, 0, VObj_BlendMode.VObj_Blend_Normal, EffectLevel, 1)
            lWorkBmp.Dispose()
            'Passa lImgWorkBmp allo stretch blt
            lBitBltFX.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, lImgWorkBmp, l_Msk, CShort(Msk_XDummy), CShort(Msk_YDummy), CShort(lImgWorkBmp.Width), CShort(lImgWorkBmp.Height), CShort(0), CShort(0), CShort(0), CShort(0), GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, CInt(Opacity), 0)
            lImgWorkBmp.Dispose()
            lImgWorkBmp = Nothing
        End If
        lBitBltFX = Nothing
    End Function


    '*****************************
    'Metalizza canale per canale l'immagine colorandola dei valori ricevuti
    'La soglia non è molto efficace sul risultato finale soprattutto per valori elevati
    'Non usa AlphaChannel ma la tavolozza finale
    '*****************************
    Public Function ApplyMetalize(ByRef l_Pic As Bitmap, Optional ByVal RVal As Integer = 255, Optional ByVal GVal As Integer = 0, Optional ByVal BVal As Integer = 0, Optional ByVal BlurLevel As Integer = 10, Optional ByVal STh As Integer = 128, Optional ByVal InvertEffect As Boolean = False, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0&, Optional ByVal Msk_Y As Long = 0&, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255&, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        Dim LutR(0 To 255) As Byte
        Dim LutG(0 To 255) As Byte
        Dim LutB(0 To 255) As Byte
        Dim ColorizeR1 As Double
        Dim ColorizeG1 As Double
        Dim ColorizeB1 As Double
        Dim IX As Integer
        Dim lRVal As Integer
        Dim lGVal As Integer
        Dim lBVal As Integer
        ' Only the threshold is bounded here. The colour values are bounded further down into
        ' local copies, and BlurLevel is passed on unchanged.
        STh = LimitValue(STh, 0, 255)
        'Calcola la tabella
        For IX = 0 To 255
            If (InvertEffect = True) Then
                'Versione invertita
                If (IX > STh) Then
                    LutR(IX) = IX
                Else
                    LutR(IX) = 255 - IX
                End If
                If (IX > STh) Then
                    LutG(IX) = IX
                Else
                    LutG(IX) = 255 - IX
                End If
                If (IX > STh) Then
                    LutB(IX) = IX
                Else
                    LutB(IX) = 255 - IX
                End If
            Else
                'Versione normale
                If (IX < STh) Then
                    LutR(IX) = IX
                Else
                    LutR(IX) = 255 - IX
                End If
                If (IX < STh) Then
                    LutG(IX) = IX
                Else
                    LutG(IX) = 255 - IX
                End If
                If (IX < STh) Then
                    LutB(IX) = IX
                Else
                    LutB(IX) = 255 - IX
                End If
            End If
        Next IX
        lRVal = LimitValue(RVal, 0, 255)
        lGVal = LimitValue(GVal, 0, 255)
        lBVal = LimitValue(BVal, 0, 255)
        ' The tint only brightens: value + colour*value/255. So 255 doubles an entry and 0 leaves
        ' it unchanged. Example with threshold 128 and red 255: index 100 gives 100 and then 200.
        ' Index 200 is first negated to 55 and then gives 110.
        For IX = 0 To 255
            ColorizeR1 = LutR(IX) + ((lRVal * LutR(IX)) / 255)
            ColorizeG1 = LutG(IX) + ((lGVal * LutG(IX)) / 255)
            ColorizeB1 = LutB(IX) + ((lBVal * LutB(IX)) / 255)
            '************************
            If (ColorizeR1 >= 0 And ColorizeR1 <= 255) Then
                LutR(IX) = ColorizeR1
            Else
                If (ColorizeR1 < 0) Then
                    LutR(IX) = 0
                End If
                If (ColorizeR1 > 255) Then
                    LutR(IX) = 255
                End If
            End If
            '************************
            If (ColorizeG1 >= 0 And ColorizeG1 <= 255) Then
                LutG(IX) = ColorizeG1
            Else
                If (ColorizeG1 < 0) Then
                    LutG(IX) = 0
                End If
                If (ColorizeG1 > 255) Then
                    LutG(IX) = 255
                End If
            End If
            '************************
            If (ColorizeB1 >= 0 And ColorizeB1 <= 255) Then
                LutB(IX) = ColorizeB1
            Else
                If (ColorizeB1 < 0) Then
                    LutB(IX) = 0
                End If
                If (ColorizeB1 > 255) Then
                    LutB(IX) = 255
                End If
            End If
            ' Entries above 127 are folded back to 255 - v, so every final entry lies in 0..127.
            ' In the example above, 200 folds to 55 and 110 stays 110.
            If (LutR(IX) > 127) Then
                LutR(IX) = 255 - LutR(IX)
            End If
            If (LutG(IX) > 127) Then
                LutG(IX) = 255 - LutG(IX)
            End If
            If (LutB(IX) > 127) Then
                LutB(IX) = 255 - LutB(IX)
            End If
        Next IX
        ' BlurLevel is passed in the argument after the True flag. It is the only extra value this
        ' effect sends to ApplyRGBLutToBitmap.
        ApplyMetalize = ApplyRGBLutToBitmap(l_Pic, LutR, LutG, LutB, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, True, BlurLevel, 0, 0, 0, 0, 0, 0, 0)
    End Function


    '******************************
    'TONALITA'
    'Crea filtro 2 colori x 2 toni (Duotone Vario)
    'Utile x convertire un immagine a due toni ad es una incisione in oro o una incisione su argento
    ' Es Seppia su bianco o nero: OK.
    'Sat=Saturazione
    'Lum=Luminanza
    '******************************
    Public Function ApplyDuotone(ByRef l_Pic As Bitmap, ByVal RVal As Integer, ByVal GVal As Integer, ByVal BVal As Integer, Optional ByVal Intensity As Integer = 0, Optional ByVal Sat As Integer = 30, Optional ByVal Lum As Integer = 30, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0&, Optional ByVal Msk_Y As Long = 0&, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255&, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        ' The tables are built exactly as in ApplyColorize: a luminance shift, a contrast stretch
        ' about 128, then a tint of L + (Val-127)*L/255. Only the final call differs.
        Dim lp9 As Integer
        Dim LutLum(0 To 255) As Byte
        Dim LutR(0 To 255) As Byte
        Dim LutG(0 To 255) As Byte
        Dim LutB(0 To 255) As Byte
        Dim ColorizeR1 As Double
        Dim ColorizeG1 As Double
        Dim ColorizeB1 As Double
        Dim lX As Integer
        Dim Intensity1 As Integer
        Dim Intensity3 As Integer
        Dim Intensity2 As Integer
        RVal = LimitValue(RVal, 0, 255)
        GVal = LimitValue(GVal, 0, 255)
        BVal = LimitValue(BVal, 0, 255)
        'Calcola l'intensità dell'effetto
        Intensity2 = 50
        Intensity1 = -LimitValue(Intensity, -255, 255)
        Intensity3 = LimitValue(Intensity, -255, 255)
        ' A positive Intensity darkens by that many levels and a negative one brightens. The
        ' results are clamped because they are stored in a Byte table.
        For lX = 0 To 255
            lp9 = lX + Intensity1
            If ((lp9 >= 0) And (lp9 <= 255)) Then
                LutLum(lX) = lp9
            Else
                If (lp9 < 0) Then
                    LutLum(lX) = 0
                End If
                If (lp9 > 255) Then
                    LutLum(lX) = 255
                End If
            End If
        Next lX
        ' With Intensity 0 the factor is 1 and the luminance table is left as an identity.
        For lX = 0 To 255
            'Modifica l'intensità dell'effetto (Aumenta/Riduce)
            If (Intensity3 >= 0) Then
                lp9 = (LutLum(lX) - 128) * ((Intensity3 / Intensity2) + 1) + 128
            End If
            If (Intensity3 < 0) Then
                lp9 = (LutLum(lX) - 128) / ((Math.Abs(Intensity3) / Intensity2) + 1) + 128
            End If
            '************************
            If ((lp9 >= 0) And (lp9 <= 255)) Then
                LutLum(lX) = lp9
            Else
                If (lp9 < 0) Then
                    LutLum(lX) = 0
                End If
                If (lp9 > 255) Then
                    LutLum(lX) = 255
                End If
            End If
        Next lX
        ' Example with L = 100 and a value of 200: 100 + 73*100/255 = 128.6, which becomes 129.
        For lX = 0 To 255
            ColorizeR1 = LutLum(lX) + ((RVal - 127) * LutLum(lX)) / 255
            ColorizeG1 = LutLum(lX) + ((GVal - 127) * LutLum(lX)) / 255
            ColorizeB1 = LutLum(lX) + ((BVal - 127) * LutLum(lX)) / 255
            '************************
            If (ColorizeR1 >= 0 And ColorizeR1 <= 255) Then
                LutR(lX) = ColorizeR1
            Else
                If (ColorizeR1 < 0) Then
                    LutR(lX) = 0
                End If
                If (ColorizeR1 > 255) Then
                    LutR(lX) = 255
                End If
            End If
            '************************
            If (ColorizeG1 >= 0 And ColorizeG1 <= 255) Then
                LutG(lX) = ColorizeG1
            Else
                If (ColorizeG1 < 0) Then
                    LutG(lX) = 0
                End If
                If (ColorizeG1 > 255) Then
                    LutG(lX) = 255
                End If
            End If
            '************************
            If (ColorizeB1 >= 0 And ColorizeB1 <= 255) Then
                LutB(lX) = ColorizeB1
            Else
                If (ColorizeB1 < 0) Then
                    LutB(lX) = 0
                End If
                If (ColorizeB1 > 255) Then
                    LutB(lX) = 255
                End If
            End If
        Next lX
        ' Sat and Lum go unbounded in the last two arguments. This is where duotone differs from
        ' colorize.
        ApplyDuotone = ApplyRGBLutToBitmap(l_Pic, LutR, LutG, LutB, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, True, 0, 0, 0, 0, 0, 0, Sat, Lum)
    End Function


    '******************************
    'Colora l'immagine come un foglio di carta color seppia
    'Tint: tinta*Level
    'Level: Livello di intensità dell'effetto
    'Riduce i canali Verde e Blu x creare varie tonalità di seppia
    'lContrast: contrasto (0=nessuna modifica)
    'Note: L'effetto è assai migliore dell'opzione Seppia del menù specialfx
    '******************************
    Public Function ApplySepia(ByRef l_Pic As Bitmap, ByVal Tint As Single, ByVal Level As Single, ByVal lContrast As Single, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0&, Optional ByVal Msk_Y As Long = 0&, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255&, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        ' Tint, Level and lContrast are not bounded here. The per-entry clamps keep every result
        ' inside 0..255.
        Dim LutR(0 To 255) As Byte
        Dim LutG(0 To 255) As Byte
        Dim LutB(0 To 255) As Byte
        Dim R0 As Double
        Dim G0 As Double
        Dim B0 As Double
        Dim IX As Integer
        Dim Intensity2 As Integer
        ' 50 is the contrast divisor, the same one used by colorize.
        Intensity2 = 50
        'Applica la tinta
        For IX = 0 To 255
            ' Red stays an identity, so the sepia tone comes only from reducing green and blue.
            R0 = IX
            'Formula Amiga come PhotoShop
            G0 = IX - (CLng(Level) * IX) / 255
            B0 = IX - ((CLng(Level * (Tint / 10)) * IX) / 255)
            ' A negative Level or Tint raises an entry instead of reducing it, so both bounds are
            ' checked.
            If ((R0 >= 0) And (R0 <= 255)) Then
                LutR(IX) = R0
            Else
                If (R0 < 0) Then
                    LutR(IX) = 0
                End If
                If (R0 > 255) Then
                    LutR(IX) = 255
                End If
            End If
            If ((G0 >= 0) And (G0 <= 255)) Then
                LutG(IX) = G0
            Else
                If (G0 < 0) Then
                    LutG(IX) = 0
                End If
                If (G0 > 255) Then
                    LutG(IX) = 255
                End If
            End If
            If ((B0 >= 0) And (B0 <= 255)) Then
                LutB(IX) = B0
            Else
                If (B0 < 0) Then
                    LutB(IX) = 0
                End If
                If (B0 > 255) Then
                    LutB(IX) = 255
                End If
            End If
        Next IX
        'Se lContrast<>0 applica il contrasto
        If (lContrast <> 0) Then
            For IX = 0 To 255
                If (lContrast >= 0) Then
                    ' Example with lContrast 50: the factor is 2, so 169 becomes (169-128)*2+128 =
                    ' 210.
                    R0 = (LutR(IX) - 128) * ((lContrast / Intensity2) + 1) + 128
                    G0 = (LutG(IX) - 128) * ((lContrast / Intensity2) + 1) + 128
                    B0 = (LutB(IX) - 128) * ((lContrast / Intensity2) + 1) + 128
                End If
                If (lContrast < 0) Then
                    ' Example with lContrast -50: the distances are halved instead, so 169 becomes
                    ' 148.5 and is stored as 148.
                    R0 = (LutR(IX) - 128) / ((Math.Abs(lContrast) / Intensity2) + 1) + 128
                    G0 = (LutG(IX) - 128) / ((Math.Abs(lContrast) / Intensity2) + 1) + 128
                    B0 = (LutB(IX) - 128) / ((Math.Abs(lContrast) / Intensity2) + 1) + 128
                End If
                If ((R0 >= 0) And (R0 <= 255)) Then
                    LutR(IX) = R0
                Else
                    If (R0 < 0) Then
                        LutR(IX) = 0
                    End If
                    If (R0 > 255) Then
                        LutR(IX) = 255
                    End If
                End If
                If ((G0 >= 0) And (G0 <= 255)) Then
                    LutG(IX) = G0
                Else
                    If (G0 < 0) Then
                        LutG(IX) = 0
                    End If
                    If (G0 > 255) Then
                        LutG(IX) = 255
                    End If
                End If
                If ((B0 >= 0) And (B0 <= 255)) Then
                    LutB(IX) = B0
                Else
                    If (B0 < 0) Then
                        LutB(IX) = 0
                    End If
                    If (B0 > 255) Then
                        LutB(IX) = 255
                    End If
                End If
            Next IX
        End If
        ApplySepia = ApplyRGBLutToBitmap(l_Pic, LutR, LutG, LutB, l_Msk, Msk_X, Msk_Y, BlendMode, Opacity, AsbZoom, True, 0, 0, 0, 0, 0, 0, 0, 0)
    End Function


    '******************************
    'Applica la curva di correzione utente Curve
    'L'immagine s/w non puo essere usata
    '******************************
    Public Function Apply_ClsPPPCurvesSetFilter_ToImage(ByRef l_Bmp As Bitmap, ByRef l_CurvesSetClass As ClsPPPCurvesSet, Optional ByRef l_Msk As Bitmap = Nothing, Optional ByVal Msk_X As Long = 0&, Optional ByVal Msk_Y As Long = 0&, Optional ByVal BlendMode As VObj_BlendMode = VObj_BlendMode.VObj_Blend_Normal, Optional ByVal Opacity As Long = 255&, Optional ByVal AsbZoom As Integer = 1) As RGBLut
        ' This helper object is used only when a mask, a blend mode or a reduced opacity requires
        ' compositing.
        Dim lBitBltFX As New ClassBitmapFunctions1
        'Effetto col Layerset
        If ((l_Msk Is Nothing) And (BlendMode = VObj_BlendMode.VObj_Blend_Normal) And (Opacity = 255)) Then
            ' RenderSet changes l_Bmp directly with CurveRenderMode.RenderAlways.
            l_CurvesSetClass.RenderSet(l_Bmp, Nothing, CurveRenderMode.RenderAlways)
        Else
            Dim Msk_XDummy As Long = 0
            Dim Msk_YDummy As Long = 0
            ' A missing mask becomes a white 24-bit bitmap the size of the image. It is written
            ' back to the caller through ByRef.
            If (l_Msk Is Nothing) Then
                l_Msk = New Bitmap(l_Bmp.Width, l_Bmp.Height, PixelFormat.Format24bppRgb)
                ClsBmp(l_Msk, Color.White)
            End If
            Dim lImgWorkBmp As New Bitmap(l_Msk.Width, l_Msk.Height, l_Bmp.PixelFormat)
            Dim lGraphWorkBmpBmp As Graphics = Graphics.FromImage(lImgWorkBmp)
            Msk_XDummy = -Msk_X
            Msk_YDummy = -Msk_Y
            'Copia da l_Bmp a lImgWorkBmp
            lGraphWorkBmpBmp.DrawImage(l_Bmp, New Rectangle(0, 0, lImgWorkBmp.Width, lImgWorkBmp.Height), New Rectangle(CInt(Msk_XDummy), CInt(Msk_YDummy), lImgWorkBmp.Width, lImgWorkBmp.Height), GraphicsUnit.Pixel)
            lGraphWorkBmpBmp.Dispose()
            ' The curves are rendered onto the copied area rather than onto l_Bmp. The blt then
            ' mixes the result back under the mask, with the blend mode and opacity.
            l_CurvesSetClass.RenderSet(lImgWorkBmp, Nothing, CurveRenderMode.RenderAlways)
            'Passa lImgWorkBmp allo stretch blt
            lBitBltFX.PosAlphaMaskBlt24_WithZoom(l_Bmp, l_Bmp, lImgWorkBmp, l_Msk, CShort(Msk_XDummy), CShort(Msk_YDummy), CShort(lImgWorkBmp.Width), CShort(lImgWorkBmp.Height), CShort(0), CShort(0), CShort(0), CShort(0), GET_BlendModePOS24_API_VALUE(BlendMode), 0, 0, CInt(Opacity), 0)
            lImgWorkBmp.Dispose()
            lImgWorkBmp = Nothing
        End If
        lBitBltFX = Nothing
    End Function


End Module
