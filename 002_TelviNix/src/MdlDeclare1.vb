Imports System.Reflection

Public Module MdlDeclare1

    Public Structure POINTAPI
        Dim X As Integer
        Dim Y As Integer
    End Structure

    Public Structure RECT
        Dim Left As Integer
        Dim Top As Integer
        Dim Right As Integer
        Dim Bottom As Integer
    End Structure

    ''' <summary>
    ''' The font of a text-over-path object, kept as its parts so it can be stored and rebuilt.
    ''' </summary>
    Public Structure StdFont
        Dim Name As FontFamily
        Dim Size As Single
        Dim Style As FontStyle
    End Structure

    Public Enum PPPContentAlignment
        TopLeft
        TopCenter
        TopRight
        MiddleLeft
        MiddleCenter
        MiddleRight
        BottomLeft
        BottomCenter
        BottomRight
        Custom
        MiddleCentered = MiddleCenter
    End Enum

    ''' <summary>
    ''' In the order of the change-mode lists of the resize and canvas-size dialogs.
    ''' </summary>
    Public Enum ImageSizingMode
        ModeAbsolute
        Expand
        Contract
        ModeRelativPepercentage
    End Enum

    Public Enum PPP_InnerFileCompresstionFormat
        PPP_CompresstionFormat_PNG
        PPP_CompresstionFormat_JPEG
    End Enum

    Public Structure PPPContentAlignmentProperties
        Dim AlignmentMode As PPPContentAlignment
        Dim CustomAlignX As Long
        Dim CustomAlignY As Long
    End Structure

    ''' <summary>
    ''' What the resize and canvas-size dialogs hand back to CtlPPPImager.
    ''' </summary>
    Public Structure ImageSizingProperties
        Dim SizingMode As ImageSizingMode
        Dim Units As EnumUnitsName
        Dim DesWi As Double
        Dim DesHe As Double
        Dim DesDPI As Long
        Dim SrcWiPx As Double
        Dim SrcHePx As Double
        Dim ResizeType As RenderPreviewImageMode
        Dim ResizeBitmapAlgorithm As Integer
        Dim ResizeVectorialRelateds As Boolean
        Dim ResizeTextFonts As Boolean
        Dim ResizeEffectsLevel As Boolean
        Dim Alignment As PPPContentAlignmentProperties
        Dim ExpandBGLayer As Boolean
        Dim BorderBGStyle As Cls2010Styles
    End Structure

    Public Function MakeLParam(ByVal LoWord As Integer, ByVal HiWord As Integer) As IntPtr
        Return New IntPtr((HiWord << 16) Or (LoWord And &HFFFF))
    End Function

    ''' <summary>
    ''' Hands a window message to the control that owns hWnd, through its own WndProc, so it
    ''' works wherever Windows Forms runs, not only over user32.
    ''' </summary>
    Public Function SendMessage(ByVal hWnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
        Dim l_Ctl As Control = Control.FromHandle(hWnd)
        If l_Ctl Is Nothing Then Return IntPtr.Zero
        Dim l_Args() As Object = {Message.Create(hWnd, wMsg, wParam, lParam)}
        GetType(Control).GetMethod("WndProc", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(l_Ctl, l_Args)
        Return CType(l_Args(0), Message).Result
    End Function

    Private l_CapturedCtl As Control

    Public Sub SetCapture(ByVal hWnd As IntPtr)
        l_CapturedCtl = Control.FromHandle(hWnd)
        If l_CapturedCtl IsNot Nothing Then l_CapturedCtl.Capture = True
    End Sub

    Public Sub ReleaseCapture()
        If l_CapturedCtl IsNot Nothing Then l_CapturedCtl.Capture = False
        l_CapturedCtl = Nothing
    End Sub

End Module
