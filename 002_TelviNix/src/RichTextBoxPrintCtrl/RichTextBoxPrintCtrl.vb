Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Namespace RichTextBoxPrintCtrl
Public Class RichTextBoxPrintCtrl
    Inherits System.Windows.Forms.RichTextBox

    ' struct's
    Private Structure CHARRANGE
        Dim cpMin As Integer
        Dim cpMax As Integer
    End Structure

    Private Structure FORMATRANGE
        Dim hdc As IntPtr
        Dim hdcTarget As IntPtr
        Dim rc As RECT
        Dim rcPage As RECT
        Dim chrg As CHARRANGE
    End Structure

    Private Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    ' constants
    Private Const AnInch As Double = 14.4
    Private Const WM_USER As Integer = &H400
    Private Const EM_FORMATRANGE As Integer = WM_USER + 57

    ' win32 api's
    Private Declare Ansi Function SendMessage Lib "USER32" Alias "SendMessageA" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr

    Public Overloads Function RenderToBitmap(ByRef l_Bitmap As System.Drawing.Bitmap, x As Long, y As Long, Wi As Long, He As Long) As Int32
        ' characters
        Dim chrg As CHARRANGE
        chrg.cpMin = 0
        chrg.cpMax = Len(Text)

        Dim rcByUnits As RECT
        rcByUnits.Top = (y * AnInch)
        rcByUnits.Bottom = (y + He) * AnInch
        rcByUnits.Left = (x) * AnInch
        rcByUnits.Right = (x + Wi) * AnInch

        Dim rcPgByUnits As RECT
        rcPgByUnits.Top = (y) * AnInch
        rcPgByUnits.Bottom = (y + He) * AnInch
        rcPgByUnits.Left = (x) * AnInch
        rcPgByUnits.Right = (x + Wi) * AnInch

        Dim pGraph2D As Graphics = Graphics.FromImage(l_Bitmap)


        ' get device context of the graphics object
        Dim hdc As System.IntPtr = pGraph2D.GetHdc
        ' fill in the formatrange struct
        Dim frData As FORMATRANGE
        frData.chrg = chrg
        frData.hdc = hdc
        ' Target and output are the same device, so text is laid out for the bitmap it is drawn
        ' into.
        frData.hdcTarget = hdc
        frData.rc = rcByUnits
        frData.rcPage = rcPgByUnits

        ' set return to zero
        Dim lResult As IntPtr = IntPtr.Zero
        ' set wParam to zero or one, if RTB should actually render the text.
        ' render from 1 -> 1
        Dim wParam As New System.IntPtr(1)

        ' allocate memory for the struct and copy the data in that memory
        Dim lParam As IntPtr = IntPtr.Zero
        lParam = Runtime.InteropServices.Marshal.AllocCoTaskMem(Runtime.InteropServices.Marshal.SizeOf(frData))
        Runtime.InteropServices.Marshal.StructureToPtr(frData, lParam, False)

        ' render rtb text into bitmap
        lResult = SendMessage(Handle, EM_FORMATRANGE, wParam, lParam)

        ' free allocated memory
        Runtime.InteropServices.Marshal.FreeCoTaskMem(lParam)

        ' free cached formatting data in the control
        SendMessage(Handle, EM_FORMATRANGE, IntPtr.Zero, IntPtr.Zero)

        ' release the device context
        pGraph2D.ReleaseHdc(hdc)

        ' Mono's RichTextBox does not print through EM_FORMATRANGE: nothing is drawn and 0 comes
        ' back. The text is then drawn in the selection's font, colour and alignment into the same
        ' rectangle. Mono reads the empty line after the last \par as left-aligned, so a selection
        ' of the whole text reads as Left: the alignment is read where the selection starts.
        If lResult = IntPtr.Zero AndAlso Text <> "" Then
            Dim lSF As New StringFormat
            Dim lSelLength As Integer = SelectionLength
            SelectionLength = 0
            lSF.Alignment = If(SelectionAlignment = HorizontalAlignment.Center, StringAlignment.Center, If(SelectionAlignment = HorizontalAlignment.Right, StringAlignment.Far, StringAlignment.Near))
            SelectionLength = lSelLength
            pGraph2D.DrawString(Text, If(SelectionFont, Font), New SolidBrush(SelectionColor), New RectangleF(x, y, Wi, He), lSF)
            lResult = New IntPtr(Len(Text))
        End If
        pGraph2D.Dispose()

        ' return the last printed character
        If Environment.Is64BitProcess Then
            Return lResult.ToInt64
        Else
            Return lResult.ToInt32
        End If
    End Function

    ''' <summary>
    ''' Mono's RichTextBox writes no paragraph alignment into its RTF, though its reader takes \qc
    ''' and \qr; the selection's alignment is then written after the first \pard.
    ''' </summary>
    Public Shadows Property Rtf As String
        Get
            Dim lQ As String = If(SelectionAlignment = HorizontalAlignment.Center, "\qc", If(SelectionAlignment = HorizontalAlignment.Right, "\qr", ""))
            If lQ = "" OrElse InStr(MyBase.Rtf, lQ) > 0 Then Return MyBase.Rtf
            Return Replace(MyBase.Rtf, "\pard", "\pard" & lQ, 1, 1)
        End Get
        Set(value As String)
            MyBase.Rtf = value
        End Set
    End Property

End Class
End Namespace
