' Holds one rich-text layer with a signed size, angle, fill opacity, feather and fill style, and
' renders it into a fill bitmap and a matching mask bitmap. The Rtf_Text setter replaces blank
' content with a placeholder document, and DrawRectW and DrawRectH give the canvas size: the
' rotated bounding box plus a border on every side. RenderRtfTextTo_Bitmap paints the style into
' the outputs, draws the text through the private RTB1 control into an unrotated image, and remaps
' its grey levels through a lookup table. It then draws that image rotated and centred onto the
' canvas and merges it into the mask. The preview methods run that render in preview mode and draw
' a tinted, half-transparent copy onto a target bitmap at a zoom and centre point. RTB1 and the
' fill style are created in the constructor and released by Dispose, so rendering works only
' between the two.
Imports System.Runtime.InteropServices

Public Class Cls2010RtfTextVectorialObj
    Implements IDisposable

    ''' <summary>
    ''' Set by the first Dispose call, so later calls skip the cleanup.
    ''' </summary>
    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Managed members are released only on the Dispose() path. Any exception from
                ' disposing the control is ignored, so the flag below is still set.
                If RtfTextFillStyle IsNot Nothing Then
                    RtfTextFillStyle.Dispose()
                    RtfTextFillStyle = Nothing
                End If
                If RTB1 IsNot Nothing Then
                    Try
                        RTB1.Dispose()
                        RTB1 = Nothing
                    Catch ex As Exception

                    End Try
                End If
            End If
        End If
        Me.disposedValue = True
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Dispose(True)
        ' Dispose(True) has already released everything, so the runtime need not finalize this
        ' object.
        GC.SuppressFinalize(Me)
    End Sub

    '''''''''''''''    Private RichTextBox  ''''''''''''''
    Dim RTB1 As TelviNix.RichTextBoxPrintCtrl.RichTextBoxPrintCtrl
    ''''''''''''   RTB Render Function  '''''''''''''''''' 
    Private Structure FORMATRANGE
        ''' <summary>
        ''' Fields follow the Win32 FORMATRANGE layout used with EM_FORMATRANGE: the output and
        ''' target device contexts, the render and page rectangles, then the character range.
        ''' </summary>
        Dim hdc As Integer
        Dim hdcTarget As Integer
        Dim rc As RECT
        Dim rcPage As RECT
        Dim chrg As CHARRANGE
    End Structure

    ''' <summary>
    ''' Character range for EM_FORMATRANGE: the first character and the end position.
    ''' </summary>
    Private Structure CHARRANGE
        Dim cpMin As Integer
        Dim cpMax As Integer
    End Structure

    Private Const COLOR_BTNFACE As Integer = 15
    Private Const COLORONCOLOR As Integer = 3
    Private Const HALFTONE As Integer = 4
    Private Const WM_ERASEBKGND As Integer = 20
    Private Const WM_USER As Integer = 1024
    ''' <summary>
    ''' Rich-edit messages are offsets from WM_USER: 1024 + 57 = 1081 for EM_FORMATRANGE, and 1024 +
    ''' 72 = 1096 for EM_SETTARGETDEVICE below.
    ''' </summary>
    Private Const EM_FORMATRANGE As Integer = 1081
    Private Const EM_SETTARGETDEVICE As Integer = 1096
    Private Const GWL_EXSTYLE As Integer = -20
    Private Const GWL_STYLE As Integer = -16
    Private Const WS_EX_TRANSPARENT As Integer = 32

    ''''''''''''''''''''
    Public NameS As String

    ''' <summary>
    ''' Holds either the value given to the setter or the placeholder constant; the constructor
    ''' writes a default document here directly, bypassing the blank check.
    ''' </summary>
    Private l_RTF_Text As String
    ''' <summary>
    ''' Placeholder document stored whenever assigned text has no visible characters, so the layer
    ''' shows a prompt instead of nothing.
    ''' </summary>
    Public Const Rtf_Text_Empty_Const As String = "{\rtf1\fbidis\ansi\ansicpg1255\deff0\deflang1037{\fonttbl{\f0\fswiss\fcharset0 Arial;}{\f1\fswiss\fcharset177{\*\fname Arial;}Arial (Hebrew);}}{\*\generator Msftedit 5.41.15.1515;}\viewkind4\uc1\pard\ltrpar\lang1033\f0\fs32 [Type Text Here]\lang1037\f1\rtlch\fs20\par}"

    Public Property Rtf_Text As String
        Get
            Rtf_Text = l_RTF_Text
        End Get
        Set(value As String)
#Disable Warning IDE0059 ' Unnecessary assignment of a value
            Dim E_As_String As String
#Enable Warning IDE0059 ' Unnecessary assignment of a value
            ' A throwaway RichTextBox parses the value. Text that is not valid RTF makes the Rtf
            ' assignment throw, and the raw string is then taken as plain text, so both kinds of
            ' input can be checked.
            Dim E_IR_Text As New System.Windows.Forms.RichTextBox
            Try
                E_IR_Text.Rtf = value
            Catch ex As Exception
                E_IR_Text.Text = value
            End Try
            '''''''''''''''''''''''''''''''
            E_As_String = E_IR_Text.Text
            ' Only the plain text is needed for the check, so the control is released at once.
            E_IR_Text.Dispose()
            ' Text that is empty or contains only spaces, line breaks and tabs is replaced by the
            ' empty-text constant, so the layer never holds blank content. Otherwise the original
            ' value is stored unchanged.
            If (E_As_String = "") Or (Replace(Replace(Replace(Replace(E_As_String, " ", ""), vbCrLf, ""), vbLf, ""), vbTab, "") = "") Then
                l_RTF_Text = Rtf_Text_Empty_Const
            Else
                ' The original value is kept, not the extracted plain text, so its formatting
                ' survives.
                l_RTF_Text = value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Canvas width. At angle 0 this is the absolute width; otherwise GetOuterBlockRectWH returns
    ''' the rotated outer box through its ByRef arguments. Example: Width -200, Angle 0, Feather 5,
    ''' EffectsSecurityBorder 3 gives 200 + 2*8 = 216.
    ''' </summary>
    Public ReadOnly Property DrawRectW() As Double
        Get
            ' E_IR_H only receives the unused height output.
            Dim l_IR_W, E_IR_H As Double
            If Angle = 0 Then
                l_IR_W = Math.Abs(Width)
            Else
                GetOuterBlockRectWH(Math.Abs(Width), Math.Abs(Height), Angle, l_IR_W, E_IR_H)
            End If
            l_IR_W = l_IR_W + (2 * SurfaceSecurityBorder)
            '''''''''''
            DrawRectW = l_IR_W
        End Get
    End Property

    ''' <summary>
    ''' Mirrors DrawRectW for the height, with the same border added on both sides.
    ''' </summary>
    Public ReadOnly Property DrawRectH() As Double
        Get
            Dim l_IR_W, E_IR_H As Double
            If Angle = 0 Then
                E_IR_H = Math.Abs(Height)
            Else
                GetOuterBlockRectWH(Math.Abs(Width), Math.Abs(Height), Angle, l_IR_W, E_IR_H)
            End If
            E_IR_H = E_IR_H + (2 * SurfaceSecurityBorder)
            '''''''''''
            DrawRectH = E_IR_H
        End Get
    End Property
    ''' <summary>
    ''' Margin kept around the text on each side of the canvas. Example: Feather 5 and
    ''' EffectsSecurityBorder 3 give 8; the render offsets the text by 8 - 3 = 5, the feather alone.
    ''' </summary>
    Public Function SurfaceSecurityBorder() As Long
        Dim IR_SecurityBorder As Long
        IR_SecurityBorder = Feather + EffectsSecurityBorder
        '''''''''''
        SurfaceSecurityBorder = IR_SecurityBorder
    End Function


    ''' <summary>
    ''' Replaces lMsk, and in normal mode lPic, with new canvas-sized bitmaps. Normal mode fills
    ''' them from RtfTextFillStyle, renders black text on white, maps it through the lookup table,
    ''' and draws it rotated into lPic_Temp before merging. Preview mode leaves lPic alone and draws
    ''' white-on-black text straight into lMsk. When an editor is passed, its selection and caret
    ''' are marked.
    ''' </summary>
    Public Sub RenderRtfTextTo_Bitmap(ByRef lPic As Bitmap, Optional ByRef lMsk As Bitmap = Nothing, Optional ByVal RenderForPreviewMode As Boolean = False, Optional VB6_6ChannelMode As Boolean = True, Optional ByRef l_RelatedRTFeditor As System.Windows.Forms.RichTextBox = Nothing, Optional ByVal ShowTextCaret As Boolean = False, Optional ByVal FastStyleTransformPreivewMode As Boolean = False)
        ' Any runtime error resumes at the next statement, so a failed step leaves the outputs
        ' partly drawn instead of raising.
        On Error GoTo L2
        Dim i As Long

        ' 256-entry grey-level table applied to the text image in normal mode.
        Dim gArr(0 To 255) As Byte
        ''''
        Dim M_JPG_FILL_OPC As Long
        ''''
        Dim lMskDrawRectW As Long, lMskDrawRectH As Long
        ''''
        Dim lPic_Temp As Bitmap

        Dim L_Local_DrawOnNegative As Boolean
        Dim L_Local_FlipVertical As Boolean

        ' A negative size is kept as a mirror flag: negative width flips horizontally and negative
        ' height flips vertically. The style fill and the final rotation both receive these flags.
        L_Local_DrawOnNegative = l_Width < 0
        L_Local_FlipVertical = l_Height < 0
        ''''''''''''''''''''''
        lMskDrawRectW = DrawRectW
        ' Both canvas sizes are read once; each property call recomputes the rotated box.
        lMskDrawRectH = DrawRectH
        ''''''''''''''''''''''
        If lMsk IsNot Nothing Then
            ' The caller's previous bitmap is released before the reference is replaced.
            lMsk.Dispose()
            lMsk = Nothing
        End If
        lMsk = New Bitmap(lMskDrawRectW, lMskDrawRectH, Imaging.PixelFormat.Format24bppRgb)
        ''''''''''''''''''''''''
        If RenderForPreviewMode = False Then
            '''''''''''''''''''''Source Bpm '''''''''''''''''
            If lPic IsNot Nothing Then
                lPic.Dispose()
                lPic = Nothing
            End If
            ''''
            If VB6_6ChannelMode = True Then
                ' The 32bpp format is needed when not in six-channel mode, because the mask is
                ' later written into lPic's alpha channel.
                lPic = New Bitmap(lMskDrawRectW, lMskDrawRectH, Imaging.PixelFormat.Format24bppRgb)
            Else
                lPic = New Bitmap(lMskDrawRectW, lMskDrawRectH, Imaging.PixelFormat.Format32bppArgb)
            End If
            ''''''''
            lPic_Temp = New Bitmap(lMskDrawRectW, lMskDrawRectH, Imaging.PixelFormat.Format24bppRgb)
            ''''' Temp bitmap for background clear '''
        End If
        ''''''''''''''''''''''
        M_JPG_FILL_OPC = FillOpc * 255 / 100
        ''''''''''''''''''        
        If RenderForPreviewMode = False Then
            ' The style is stretched over the whole canvas with the same angle and flips as the
            ' text, so the fill turns with it.
            Call RtfTextFillStyle.SetPosStyler_Style_To_Bitmap(lPic, 0, 0, lPic.Width, lPic.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, L_Local_DrawOnNegative, L_Local_FlipVertical, Angle, -1, -1, Drawing2D.InterpolationMode.Default, FastStyleTransformPreivewMode)
        End If
        ''''''''''''''''''''
        If RenderForPreviewMode = False Then
            Call RtfTextFillStyle.SetPosStyler_Mask_To_Bitmap(lMsk, 0, 0, lMsk.Width, lMsk.Height, False, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, ClsGdiDraw_Mask_Channel.ClsGdiDraw_Channel_Visible, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Smart_Fit, False, L_Local_DrawOnNegative, L_Local_FlipVertical, Angle, -1, -1, Drawing2D.InterpolationMode.Default, FastStyleTransformPreivewMode)
        End If
        ''''''''''''
        Dim lImgRTB As Bitmap = New Bitmap(Math.Abs(l_Width), Math.Abs(l_Height), Imaging.PixelFormat.Format24bppRgb)
        ' The text image has the unrotated text size without border; in normal mode it is cleared
        ' to white to match the control's white background.
        If RenderForPreviewMode = False Then
            Call ClsBmp(lImgRTB, Color.FromArgb(255, 255, 255, 255))
        End If
        ''''''''''''''''
        Dim IR_GraphChDC As IntPtr = IntPtr.Zero
        ''''''''''''''''''
        RTB1.Rtf = Rtf_Text
        ' Selecting all text lets one colour assignment recolour every run, overriding colours
        ' stored in the RTF.
        RTB1.SelectionStart = 0
        RTB1.SelectionLength = Len(RTB1.Text)
        ' Normal mode draws black text on white, which the table inverts later. Preview draws
        ' white on black, so the text itself is the bright part of the mask.
        If RenderForPreviewMode = False Then
            RTB1.SelectionColor = Color.FromArgb(255, 0, 0, 0)
            RTB1.BackColor = Color.FromArgb(255, 255, 255, 255)
        Else
            RTB1.SelectionColor = Color.FromArgb(255, 255, 255, 255)
            RTB1.BackColor = Color.FromArgb(255, 0, 0, 0)
        End If
        ' Rendered here except in preview with an editor, where the selection branch below renders
        ' instead.
        If (RenderForPreviewMode = False) Or ((RenderForPreviewMode = True) And (l_RelatedRTFeditor Is Nothing)) Then
            ' The text is offset by the feather width, SurfaceSecurityBorder minus
            ' EffectsSecurityBorder, on both axes.
            IR_GraphChDC = RTB1.RenderToBitmap(lImgRTB, (SurfaceSecurityBorder - EffectsSecurityBorder), (SurfaceSecurityBorder - EffectsSecurityBorder), Math.Abs(l_Width), Math.Abs(l_Height))
        End If
        ''''''''''''''''
        If RenderForPreviewMode = False Then
            ' With an editor in normal mode, the editor's selection is copied into RTB1. Only that
            ' range gets a white background, so lSelectionBmp shows the selection as white boxes
            ' on black.
            If l_RelatedRTFeditor IsNot Nothing Then
                ' Sizing the control to the text image keeps its layout in line with the image,
                ' which the caret position below relies on.
                RTB1.Width = lImgRTB.Width
                RTB1.Height = lImgRTB.Height
                ''
                RTB1.SelectionStart = 0
                RTB1.SelectionLength = Len(RTB1.Text)
                RTB1.SelectionColor = Color.FromArgb(255, 0, 0, 0)
                RTB1.BackColor = Color.FromArgb(255, 0, 0, 0)
                '''''''''''''''
                RTB1.SelectionStart = l_RelatedRTFeditor.SelectionStart
                RTB1.SelectionLength = l_RelatedRTFeditor.SelectionLength
                RTB1.BackColor = Color.FromArgb(255, 0, 0, 0)
                RTB1.SelectionColor = Color.FromArgb(255, 0, 0, 0)
                RTB1.SelectionBackColor = Color.FromArgb(255, 255, 255, 255)
                ''''''
                Dim lSelectionBmp As Bitmap = New Bitmap(lImgRTB.Width, lImgRTB.Height, Imaging.PixelFormat.Format24bppRgb)
                Dim lSelectionMaskBmp As Bitmap = New Bitmap(lImgRTB.Width, lImgRTB.Height, Imaging.PixelFormat.Format24bppRgb)
                IR_GraphChDC = RTB1.RenderToBitmap(lSelectionBmp, (SurfaceSecurityBorder - EffectsSecurityBorder), (SurfaceSecurityBorder - EffectsSecurityBorder), Math.Abs(l_Width), Math.Abs(l_Height))
                '''''''''''''
                Dim g As Graphics = Graphics.FromImage(lSelectionMaskBmp)
                Dim lHighlightBrush As New SolidBrush(SystemColors.Highlight)
                g.FillRectangle(lHighlightBrush, 0, 0, lSelectionMaskBmp.Width, lSelectionMaskBmp.Height)
                lHighlightBrush.Dispose()
                g.Dispose()
                ''''''''''''''''''
                Dim l_ClsBitmapFunctions As BelviVex.ClassBitmapFunctions1 = New BelviVex.ClassBitmapFunctions1

                Call l_ClsBitmapFunctions.PosAlphaMaskBlt24(lPic, lPic, lSelectionMaskBmp, lSelectionBmp,
                                        EffectsSecurityBorder, EffectsSecurityBorder,
                                        lPic.Width, lPic.Height, 0, 0, 0, 0, 0, 0, 0)
                '''''''''''''''
                l_ClsBitmapFunctions.NegativeBitmap(lSelectionBmp)
                ''''''''''''''''
                BitBltBlueChLowValueFast(lImgRTB, lSelectionBmp)
                ''' End SelctionBlock '''''''''
                If ShowTextCaret = True Then
                    Dim CharCaretPos As Point
                    ' The caret goes at the selection end. Example: start 4 and length 3 place it
                    ' before character 7, as a 2-pixel bar as tall as the selection font.
                    CharCaretPos = RTB1.GetPositionFromCharIndex(l_RelatedRTFeditor.SelectionStart + (l_RelatedRTFeditor.SelectionLength))
                    g = Graphics.FromImage(lImgRTB)
                    g.FillRectangle(Brushes.Black, CharCaretPos.X, CharCaretPos.Y, 2, RTB1.SelectionFont.Height)
                    g.Dispose()
                    g = Graphics.FromImage(lSelectionMaskBmp)
                    g.FillRectangle(Brushes.White, CharCaretPos.X, CharCaretPos.Y, 2, RTB1.SelectionFont.Height)
                    g.Dispose()
                End If
                ''''''''
                If lSelectionBmp IsNot Nothing Then
                    lSelectionBmp.Dispose()
                    lSelectionBmp = Nothing
                End If
                If lSelectionMaskBmp IsNot Nothing Then
                    lSelectionMaskBmp.Dispose()
                    lSelectionMaskBmp = Nothing
                End If
                l_ClsBitmapFunctions = Nothing
            End If
        ElseIf l_RelatedRTFeditor IsNot Nothing Then
            ' Preview with an editor: the selected range is rendered straight into the text image
            ' as the only white area, black text on a white highlight, with the rest black.
            RTB1.Width = lImgRTB.Width
            RTB1.Height = lImgRTB.Height
            ''
            RTB1.SelectionStart = 0
            RTB1.SelectionLength = Len(RTB1.Text)
            RTB1.SelectionColor = Color.FromArgb(255, 0, 0, 0)
            RTB1.BackColor = Color.FromArgb(255, 0, 0, 0)
            '''''''''''''''
            RTB1.SelectionStart = l_RelatedRTFeditor.SelectionStart
            RTB1.SelectionLength = l_RelatedRTFeditor.SelectionLength
            RTB1.BackColor = Color.FromArgb(255, 0, 0, 0)
            RTB1.SelectionColor = Color.FromArgb(255, 0, 0, 0)
            RTB1.SelectionBackColor = Color.FromArgb(255, 255, 255, 255)
            ''''''
            IR_GraphChDC = RTB1.RenderToBitmap(lImgRTB, (SurfaceSecurityBorder - EffectsSecurityBorder), (SurfaceSecurityBorder - EffectsSecurityBorder), Math.Abs(l_Width), Math.Abs(l_Height))
            If ShowTextCaret = True Then
                Dim l_MyCaretPosR As Rectangle
                ''''''''''''''''''''''''''''''''''''''''''''''
                If l_RelatedRTFeditor.SelectionLength = 0 Then
                    RTB1.SelectionStart = 0
                    RTB1.SelectionLength = Len(RTB1.Text)
                    RTB1.SelectionColor = Color.FromArgb(255, 0, 0, 0)
                    RTB1.BackColor = Color.FromArgb(255, 0, 0, 0)
                    If l_RelatedRTFeditor.SelectionStart = Len(l_RelatedRTFeditor.Text) Then
                        RTB1.SelectionStart = l_RelatedRTFeditor.SelectionStart - 1
                        RTB1.SelectionLength = 1
                    Else
                        RTB1.SelectionStart = l_RelatedRTFeditor.SelectionStart
                        RTB1.SelectionLength = 1
                    End If
                    RTB1.BackColor = Color.FromArgb(255, 0, 0, 0)
                    RTB1.SelectionColor = Color.FromArgb(255, 0, 0, 0)
                    RTB1.SelectionBackColor = Color.FromArgb(255, 255, 255, 255)
                    IR_GraphChDC = RTB1.RenderToBitmap(lImgRTB, (SurfaceSecurityBorder - EffectsSecurityBorder), (SurfaceSecurityBorder - EffectsSecurityBorder), Math.Abs(l_Width), Math.Abs(l_Height))
                End If
                Dim l_ClsBitmapFunctions As BelviVex.ClassBitmapFunctions1 = New BelviVex.ClassBitmapFunctions1
                ' The rectangle found in the rendered image places the caret marks drawn next.
                l_MyCaretPosR = l_ClsBitmapFunctions.SelectionRectBoundDetect(lImgRTB)
                '''''''''''''''''
                Dim g As Graphics = Graphics.FromImage(lImgRTB)
                ' Most of the one-character highlight is blacked out, leaving a 3-pixel bar.
                ' Example: X=10, W=8 at text end fills columns 10-14 and leaves 15-17, the right
                ' edge of the last character; otherwise 13-20 are filled and 10-12 stay, the left
                ' edge of the next one.
                If l_RelatedRTFeditor.SelectionLength = 0 Then
                    If l_RelatedRTFeditor.SelectionStart = Len(l_RelatedRTFeditor.Text) Then
                        g.FillRectangle(Brushes.Black, l_MyCaretPosR.X, l_MyCaretPosR.Y, l_MyCaretPosR.Width - 3, l_MyCaretPosR.Height)
                    Else
                        g.FillRectangle(Brushes.Black, l_MyCaretPosR.X + 3, l_MyCaretPosR.Y, l_MyCaretPosR.Width, l_MyCaretPosR.Height)
                    End If
                Else
                    ' With a real selection, a 4-pixel white bar starts at the highlight's last
                    ' column.
                    g.FillRectangle(Brushes.White, l_MyCaretPosR.X + l_MyCaretPosR.Width - 1, l_MyCaretPosR.Y, 4, l_MyCaretPosR.Height)
                End If
                g.Dispose()
                g = Nothing
                l_ClsBitmapFunctions = Nothing
            End If
        End If
        ''''''''''''''''''''''''''''''''''''''''''''
        '''' Draw Secury Border '********* if Preview '''
        If RenderForPreviewMode = True Then
            ' Without an editor, a 2-pixel white inset frame outlines the text box in the preview
            ' mask.
            If l_RelatedRTFeditor Is Nothing Then
                Dim g As Cls2010GdiPlusDraw = New Cls2010GdiPlusDraw
                g.SetImageBitmap(lImgRTB)
                g.DrawRectangle(0, 0, lImgRTB.Width - 1, lImgRTB.Height - 1, 2, Color.FromArgb(255, 255, 255, 255), Nothing, True, False, Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)
                g = Nothing
            End If
        Else
            ' In negative mode a 1-pixel black frame is drawn. Black maps to 255, then inverts to
            ' 0, so the edge stays at the dark end while the background becomes bright.
            If NegativeText = 1 Then
                Dim g As Cls2010GdiPlusDraw = New Cls2010GdiPlusDraw
                g.SetImageBitmap(lImgRTB)
                g.DrawRectangle(0, 0, lImgRTB.Width - 1, lImgRTB.Height - 1, 1, Color.FromArgb(255, 0, 0, 0), Nothing, True, False, Drawing2D.PenAlignment.Inset, Drawing2D.DashStyle.Solid)
                g = Nothing
            End If
        End If
        ''''''''''''''''''''''''''''''''''''''''''''
        If RenderForPreviewMode = False Then
            ' Inverted ramp: black text (0) becomes 255 and the white background (255) becomes 0.
            For i = 0 To 255
                gArr(i) = 255 - i
            Next i
            For i = 0 To 255
                ' Low entries are doubled while the result stays below the scaled fill opacity.
                ' Example: FillOpc 100 gives 255, so entry 55 (input 200) becomes 110, and 155
                ' stays because 310 is not below 255. FillOpc 50 gives 127.5, stored as 128.
                If gArr(i) * 2 < M_JPG_FILL_OPC Then
                    gArr(i) = gArr(i) * 2
                End If
            Next i

            ' Negative mode flips the finished table, so the background maps high and the text
            ' low.
            If NegativeText = 1 Then
                For i = 0 To 255
                    gArr(i) = 255 - gArr(i)
                Next i
            End If
            '''''''''''''''''
            Dim l_Pointer As IntPtr
            Dim l_ClsBitmapFunctions As BelviVex.ClassBitmapFunctions1 = New BelviVex.ClassBitmapFunctions1

            ' The table is pinned so its address stays fixed while the pointer is used, then freed
            ' at once. The same pointer is passed for all three channels, so each channel uses the
            ' one table.
            Dim l_LutHandle As GCHandle = GCHandle.Alloc(gArr, GCHandleType.Pinned)
            l_Pointer = Marshal.UnsafeAddrOfPinnedArrayElement(gArr, 0)
            Call l_ClsBitmapFunctions.ApplayRgb3Lut(lImgRTB, l_Pointer, l_Pointer, l_Pointer)
            l_LutHandle.Free()

        End If

        ' Normal mode draws into lPic_Temp for the merge; preview draws straight into the mask.
        Dim g2 As Cls2010GdiPlusDraw = New Cls2010GdiPlusDraw
        If RenderForPreviewMode = False Then
            g2.SetImageBitmap(lPic_Temp)
        Else
            g2.SetImageBitmap(lMsk)
        End If
        ' Smoothing and bilinear sampling apply only when AntiAlias is 1 outside preview. Preview
        ' uses nearest neighbour, normal mode with AntiAlias 0 uses low-quality sampling.
        If (AntiAlias = 1) And (RenderForPreviewMode = False) Then
            g2.SmoothMode = Drawing2D.SmoothingMode.AntiAlias
            g2.SetInterpolationMode(Drawing2D.InterpolationMode.Bilinear)
        Else
            g2.SmoothMode = Drawing2D.SmoothingMode.HighSpeed
            If RenderForPreviewMode = False Then
                g2.SetInterpolationMode(Drawing2D.InterpolationMode.Low)
            Else
                g2.SetInterpolationMode(Drawing2D.InterpolationMode.NearestNeighbor)
            End If
        End If
        ' Rotation and flips are set up over the whole canvas before drawing, so the text turns
        ' inside its border.
        Call g2.RotateFlipOnCustomAxis(0, 0, DrawRectW, DrawRectH, Angle, L_Local_DrawOnNegative, L_Local_FlipVertical)
        ' The image is centred on the canvas. Example: Width 200 and a canvas of 216 give an
        ' offset of (216 - 200) / 2 = 8.
        Call g2.Class_Related_Graphics.DrawImage(lImgRTB, CInt((DrawRectW - Math.Abs(l_Width)) / 2), CInt((DrawRectH - Math.Abs(l_Height)) / 2), CInt(lImgRTB.Width), CInt(lImgRTB.Height))
        g2 = Nothing
        ''''''''''''''''''''''
        If RenderForPreviewMode = False Then
            If (AntiAlias = 0) Or (Feather > 0) Then
                GoTo L1
            End If
        End If

        ''''''''''''''''' Check VB6 Variation''''''''''''
L1:
        ' Six-channel mode merges lPic_Temp into lMsk and keeps the colour fill in lPic. Otherwise
        ' lMsk becomes the alpha of the 32bpp lPic. In normal mode the mask is then released and
        ' returned as Nothing; in preview it is kept for the caller.
        If VB6_6ChannelMode = True Then
            Call BitBltBlChLowValueFast_And_CopyBlCh_to_GrAndRdCh(lMsk, lPic_Temp)
        Else
            Call BitBltBlueChLowValueFast(lMsk, lPic_Temp)
            Call SetSrcBitmap_As_DesBitmap_AlphaChannel(lPic, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)
            If RenderForPreviewMode = False Then
                If lMsk IsNot Nothing Then
                    lMsk.Dispose()
                End If
                lMsk = Nothing
            End If
        End If

        ''''''''''''''''''''''
        If lImgRTB IsNot Nothing Then
            lImgRTB.Dispose()
        End If
        lImgRTB = Nothing
        If lPic_Temp IsNot Nothing Then
            lPic_Temp.Dispose()
        End If
        lPic_Temp = Nothing
        Exit Sub
' Target of the error handler: execution continues after the statement that failed.
L2:
        Resume Next
    End Sub

    ''' <summary>
    ''' Renders the preview mask, fills a 32bpp bitmap with DColor, sets its alpha from the mask,
    ''' and applies opacity 128. It then draws the result scaled by Zoom percent and centred on
    ''' xCtr, yCtr. Example: a 216-pixel mask at Zoom 150 becomes 324 pixels wide, starting at xCtr
    ''' - 162.
    ''' </summary>
    Public Sub RenderRtfTextPreivewSemiTransTo_Bitmap(ByRef l_Bmp As Bitmap, ByVal xCtr As Long, ByVal yCtr As Long, ByVal Zoom As Double, ByVal DColor As Color, ByVal DOpacity As Long, Optional ByRef l_RelatedRTFeditor As System.Windows.Forms.RichTextBox = Nothing, Optional ByVal ShowTextCaret As Boolean = False)
        Dim lOutRectW As Long, lOutRectH As Long

        Dim lPic As Bitmap, lMsk As Bitmap

        ' Positionally this requests preview mode with the 32bpp path, which keeps lMsk for the
        ' steps below.
        Call RenderRtfTextTo_Bitmap(lPic, lMsk, True, False, l_RelatedRTFeditor, ShowTextCaret)
        If lPic IsNot Nothing Then
            lPic.Dispose()
            lPic = Nothing
        End If
        ' The colour layer is sized from the mask, since preview mode produces no fill bitmap.
        lPic = New Bitmap(lMsk.Width, lMsk.Height, Imaging.PixelFormat.Format32bppArgb)
        Call ClsBmp(lPic, DColor)
        Call SetSrcBitmap_As_DesBitmap_AlphaChannel(lPic, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)
        '''''''''''''''
        Call CommonBitmapFunctions(lPic, CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, 128)
        ''''''''''''''''''''
        lOutRectW = lMsk.Width * (Zoom / 100)
        lOutRectH = lMsk.Height * (Zoom / 100)
        ''' Apply Target Bpm By GDI '''
        Dim g As Graphics = Graphics.FromImage(l_Bmp)
        ' Nearest-neighbour scaling keeps zoomed pixels hard-edged.
        g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        Dim SrcR As Rectangle = New Rectangle(0, 0, lMsk.Width, lMsk.Height)
        Dim OutR As Rectangle = New Rectangle(xCtr - (Math.Abs(lOutRectW) / 2), yCtr - (Math.Abs(lOutRectH) / 2), lOutRectW, lOutRectH)
        g.DrawImage(lPic, OutR, SrcR, GraphicsUnit.Pixel)
        If lPic IsNot Nothing Then
            lPic.Dispose()
        End If
        lPic = Nothing
        If lMsk IsNot Nothing Then
            lMsk.Dispose()
        End If
        lMsk = Nothing
        g.Dispose()
    End Sub
    ''' <summary>
    ''' The local VB6_6ChannelMode (True) fills the preview-mode parameter and RenderForPreviewMode
    ''' (False) fills the channel parameter, so this call runs in preview mode with the 32bpp path.
    ''' Zoom is a factor: above 1 it multiplies (3 gives 3x); otherwise the size is divided by its
    ''' absolute value (-2 gives half).
    ''' </summary>
    Public Sub RenderRtfTextPreivewSemiTransTo_Bitmap_Old16082012(ByRef l_Bmp As Bitmap, ByVal xCtr As Long, ByVal yCtr As Long, ByVal l_AbsZoom As Long, ByVal DColor As Color, ByVal DOpacity As Long)
        Dim VB6_6ChannelMode As Boolean = True
        Dim RenderForPreviewMode As Boolean = False
        Dim lPic As Bitmap, lMsk As Bitmap

        Dim lOutRectW As Long, lOutRectH As Long

        Call RenderRtfTextTo_Bitmap(lPic, lMsk, VB6_6ChannelMode, RenderForPreviewMode, Nothing, False)

        lPic = New Bitmap(lMsk.Width, lMsk.Height, Imaging.PixelFormat.Format32bppArgb)
        Call ClsBmp(lPic, DColor)
        Call SetSrcBitmap_As_DesBitmap_AlphaChannel(lPic, lMsk, 0, 0, lMsk.Width, lMsk.Height, 0, 0, 0)
        Call CommonBitmapFunctions(lPic, CommonBitmapFunctionName.ApplyTmpAlphaChannelOpacity, 128)
        ''''''''''''''''''''
        If l_AbsZoom > 1 Then
            lOutRectW = lMsk.Width * Math.Abs((l_AbsZoom))
            lOutRectH = lMsk.Height * Math.Abs((l_AbsZoom))
        Else
            lOutRectW = lMsk.Width / Math.Abs(l_AbsZoom)
            lOutRectH = lMsk.Height / Math.Abs(l_AbsZoom)
        End If
        ''' Apply Target Bpm By GDI '''
        Dim g As Graphics = Graphics.FromImage(l_Bmp)
        g.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
        Dim SrcR As Rectangle = New Rectangle(0, 0, lMsk.Width, lMsk.Height)
        Dim OutR As Rectangle = New Rectangle(xCtr - (Math.Abs(lOutRectW) / 2), yCtr - (Math.Abs(lOutRectH) / 2), lOutRectW, lOutRectH)
        g.DrawImage(lPic, OutR, SrcR, GraphicsUnit.Pixel)
        If lPic IsNot Nothing Then
            lPic.Dispose()
        End If
        lPic = Nothing
        If lMsk IsNot Nothing Then
            lMsk.Dispose()
        End If
        lMsk = Nothing
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Signed sizes; the sign carries the mirror flags used by the render.
    ''' </summary>
    Private l_Width As Long
    Private l_Height As Long


    ''' <summary>
    ''' The getter returns the stored value with its sign. In the setter a positive value is stored
    ''' as given and zero becomes -1, so the width is never zero. Example: Width = 0 stores -1, a
    ''' one-pixel mirrored width.
    ''' </summary>
    Public Property Width As Long
        Get
            If l_Width > 0 Then
                Width = l_Width
            Else
                Width = l_Width
            End If
        End Get
        Set(value As Long)
            If value > 0 Then
                l_Width = value
                If l_Width < 1 Then
                    l_Width = 1
                End If
            Else
                l_Width = value
                If l_Width > -1 Then
                    l_Width = -1
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same rules as Width: the sign is kept, and zero becomes -1.
    ''' </summary>
    Public Property Height As Long
        Get
            If l_Height > 0 Then
                Height = l_Height
            Else
                Height = l_Height
            End If
        End Get
        Set(value As Long)
            If value > 0 Then
                l_Height = value
                If l_Height < 1 Then
                    l_Height = 1
                End If
            Else
                l_Height = value
                If l_Height > -1 Then
                    l_Height = -1
                End If
            End If
        End Set
    End Property

    Public Sub GetHTMLCode()

    End Sub
    ''' <summary>
    ''' Sets the defaults: 200 by 200, full opacity, anti-aliasing on, no feather or border. It also
    ''' creates the gradient fill style and RTB1, which every render needs. The default document is
    ''' stored directly, bypassing the blank check.
    ''' </summary>
    Public Sub New()
        Call MyBase.New
        NameS = "Deafult RTF Text"
        l_RTF_Text = "{\rtf1\fbidis\ansi\ansicpg1252\deff0{\fonttbl{\f0\fnil\fcharset0 Arial;}}\viewkind4\uc1\pard\ltrpar\lang1033\f0\fs60 Text\fs17  \fs30 Text\fs17  Text\par }"
        Width = 200
        Height = 200
        Angle = 0
        FillOpc = 100
        AntiAlias = 1
        Density = 100
        Feather = 0
        SharpTextFeather = 0
        NegativeText = 0
        ''''''''''''''''''''''
        EffectsSecurityBorder = 0
        ''''''''''''''''''
        RtfTextFillStyle = New Cls2010Styles(True)
        RtfTextFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
        ''
        RTB1 = New RichTextBoxPrintCtrl.RichTextBoxPrintCtrl
    End Sub

    ''' <summary>
    ''' Rotation passed to the style, mask and final drawing; 0 skips the rotated-box calculation.
    ''' </summary>
    Public Angle As Double
    ''' <summary>
    ''' Fill opacity in percent, scaled to 0-255 for the lookup table's doubling limit.
    ''' </summary>
    Public FillOpc As Long
    ''' <summary>
    ''' 1 enables smoothing and bilinear sampling in normal renders.
    ''' </summary>
    Public AntiAlias As Integer
    Public Density As Long

    ''' <summary>
    ''' Feather width; it enlarges the border and offsets the text inside the image.
    ''' </summary>
    Public Feather As Long
    Public SharpTextFeather As Long
    ''' <summary>
    ''' 1 inverts the lookup table and adds the black frame.
    ''' </summary>
    Public NegativeText As Long
    ''' <summary>
    ''' Drawn into the fill and mask bitmaps in normal mode; released by Dispose.
    ''' </summary>
    Public RtfTextFillStyle As Cls2010Styles
    Public RtfTextBackgroundStyle As Cls2010Styles
    ''' <summary>
    ''' Border added to the feather on every side of the canvas; it also offsets the selection
    ''' highlight in lPic.
    ''' </summary>
    Public EffectsSecurityBorder As Long '''''
End Class
