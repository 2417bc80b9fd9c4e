' Holds one texture image together with its display settings (flip, negative, gray scale,
' intensity, depth, rotation, resize and X/Y scale ratios, X/Y offsets) and the path of its image
' file. The path is stored with the application startup folder replaced by a tag and expanded
' again on read. An instance can be copied into another with ClonePattenTextureTo, written to a
' delimited text with GetClassDataToString and read back with SetClassDataFromString. These three
' name the same fields, so a new field needs an edit in each. The instance owns its bitmap, which
' Dispose and LoadClsImageFile release.
Imports System.Drawing.Drawing2D
Public Class Cls2010PatternTexture
    Implements IDisposable
    Public lImage As Bitmap
    Public LName As String = ""
    Public lRotateAngle As Long
    Public lFilpH As Long
    Public lFlipV As Long
    Public lNegative As Long
    Public lGrayScale As Long
    Public lIntensity As Long
    Public lDepth As Long
    Public lResizeRetio As Long
    ''' <summary>
    ''' The initializer gives 1, but New sets 100, so every constructed instance starts at 100;
    ''' ScaleX clamps later values to 1..1000.
    ''' </summary>
    Protected l_ScaleRatioX As Single = 1      '此为绘制画刷时的X方向的缩放比例。
    Protected l_ScaleRatioY As Single = 1      '此为绘制画刷时的Y方向的缩放比例。

    ''' <summary>
    ''' The property setters keep these offsets within (-200, 200), but cloning and string loading
    ''' assign the fields directly.
    ''' </summary>
    Protected l_StyleCustomTexturePattern_OffsetX_Prec As Single = 0
    Protected l_StyleCustomTexturePattern_OffsetY_Prec As Single = 0
    ''' <summary>
    ''' This is the stored form, with the startup folder replaced by AppPath_Tag.
    ''' </summary>
    Private m_lImageFilePath As String
    Const AppPath_Tag As String = "~App_Path~"         '应用程序绝对路径位置

#Region "IDisposable Support"
    Private disposedValue As Boolean ' 检测冗余的调用

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' The flag makes a second Dispose call do nothing, so the bitmap is released and the
        ' counter decremented only once.
        If Not Me.disposedValue Then
            If Not Me.lImage Is Nothing Then
                Me.lImage.Dispose()
                Me.lImage = Nothing
            End If
            ' Balances the increment made in New.
            ClsPatternTexture_Counter_For_Debug -= 1
        End If
        Me.disposedValue = True
    End Sub

    ' Visual Basic 添加此代码是为了正确实现可处置模式。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' 请勿更改此代码。请将清理代码放入上面的 Dispose(disposing As Boolean)中。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

    ''' <summary>
    ''' The 1x1 bitmap means lImage is set after construction; ClonePattenTextureTo and
    ''' GetClassDataToString call into lImage without a Nothing check.
    ''' </summary>
    Sub New()
        Me.lImageFilePath = ""
        Me.lResizeRetio = 100
        Me.l_ScaleRatioX = 100
        Me.l_ScaleRatioY = 100
        Me.lRotateAngle = 0
        Me.lFilpH = 0
        Me.lFlipV = 0
        Me.lNegative = 0
        Me.lGrayScale = 0
        Me.lIntensity = 0
        Me.lDepth = 0

        '如果有默认图片请不要改动这行代码。如果您的渲染引擎将使用默认图片的话。
        Me.lImage = New Bitmap(1, 1)
        ClsPatternTexture_Counter_For_Debug += 1


    End Sub
    Public Sub SaveClsDataToRegistry(ByVal SaveName As String)

    End Sub

    Public Sub LoadClsDataFromRegistry(ByVal SaveName As String)
    End Sub

    Public Sub LoadClsImageFile()
        ' The old bitmap is released only when the file exists. A missing file leaves the current
        ' image in place.
        If IsFileExist(Me.lImageFilePath) = True Then

            If Me.lImage IsNot Nothing Then Me.lImage.Dispose()
            Me.lImage = Nothing
            Me.lImage = New Bitmap(Me.lImageFilePath)

        End If
    End Sub

    Public Property lImageFilePath() As String
        Get
            ' Expands the tag. For example, "~App_Path~\tex.png" reads back as the startup folder
            ' followed by "\tex.png".
            lImageFilePath = Replace(Me.m_lImageFilePath, Cls2010PatternTexture.AppPath_Tag, Application.StartupPath)
        End Get
        Set(value As String)
            Me.m_lImageFilePath = value
            ' VB Replace compares case-sensitively by default, so a path whose startup folder
            ' differs only in letter case is kept absolute.
            Me.m_lImageFilePath = Replace(Me.m_lImageFilePath, Application.StartupPath, Cls2010PatternTexture.AppPath_Tag)
        End Set
    End Property

    ''' <summary>
    ''' Returns the tagged stored form, unlike lImageFilePath, which returns the expanded path.
    ''' </summary>
    Public Function Get_lImageFilePath_InnerString() As String
        Return Me.m_lImageFilePath
    End Function
    ''' <summary>
    ''' ByRef lets a Nothing destination be replaced by a new instance that the caller receives. The
    ''' path passes through both properties, so it is expanded and then re-tagged.
    ''' </summary>
    Public Sub ClonePattenTextureTo(ByRef DesPatternTextureCls As Cls2010PatternTexture)
        If DesPatternTextureCls Is Nothing Then DesPatternTextureCls = New Cls2010PatternTexture
        DesPatternTextureCls.lFilpH = Me.lFilpH
        DesPatternTextureCls.lFlipV = Me.lFlipV
        DesPatternTextureCls.lGrayScale = Me.lGrayScale
        DesPatternTextureCls.lImageFilePath = Me.lImageFilePath
        DesPatternTextureCls.LName = Me.LName
        DesPatternTextureCls.lNegative = Me.lNegative
        DesPatternTextureCls.lResizeRetio = Me.lResizeRetio
        DesPatternTextureCls.l_ScaleRatioX = Me.l_ScaleRatioX
        DesPatternTextureCls.l_ScaleRatioY = Me.l_ScaleRatioY
        DesPatternTextureCls.lRotateAngle = Me.lRotateAngle
        ' The clone is assigned before the old bitmap is disposed, so each instance owns its own
        ' bitmap. The identity check keeps the source's bitmap alive if the destination was
        ' sharing it.
        Dim lOldImage As Bitmap = DesPatternTextureCls.lImage
        DesPatternTextureCls.lImage = CType(Me.lImage.Clone(), Bitmap)
        If lOldImage IsNot Nothing AndAlso lOldImage IsNot Me.lImage Then lOldImage.Dispose()
        DesPatternTextureCls.l_StyleCustomTexturePattern_OffsetX_Prec = Me.l_StyleCustomTexturePattern_OffsetX_Prec
        DesPatternTextureCls.l_StyleCustomTexturePattern_OffsetY_Prec = Me.l_StyleCustomTexturePattern_OffsetY_Prec
        DesPatternTextureCls.lIntensity = Me.lIntensity
        DesPatternTextureCls.lDepth = Me.lDepth


    End Sub

    ''' <summary>
    ''' Builds a header, then one "name&lt;DyP~VS&gt;value&lt;DyP~IS&gt;" pair per field. The path
    ''' is written expanded, so on load the setter re-tags it against the startup folder in use
    ''' then. The image is written as PNG text.
    ''' </summary>
    Public Function GetClassDataToString() As String
        Dim strsplit1 As String = "<DyP~VS>"
        Dim strsplit2 As String = "<DyP~IS>"
        Dim strSAVE As String
        strSAVE = CreatePPPInfoStrHeader("ClsPaintBrushDynamicPropertyStringData", 1, strsplit2, strsplit1)

        strSAVE &= "lFilpH" & strsplit1 & CStr(Me.lFilpH) & strsplit2
        strSAVE &= "lFlipV" & strsplit1 & CStr(Me.lFlipV) & strsplit2
        strSAVE &= "lGrayScale" & strsplit1 & CStr(Me.lGrayScale) & strsplit2
        strSAVE &= "lImageFilePath" & strsplit1 & Me.lImageFilePath & strsplit2
        strSAVE &= "LName" & strsplit1 & Me.LName & strsplit2
        strSAVE &= "lNegative" & strsplit1 & CStr(Me.lNegative) & strsplit2
        strSAVE &= "lResizeRetio" & strsplit1 & CStr(Me.lResizeRetio) & strsplit2
        strSAVE &= "l_ScaleRatioX" & strsplit1 & CStr(Me.l_ScaleRatioX) & strsplit2
        strSAVE &= "l_ScaleRatioY" & strsplit1 & CStr(Me.l_ScaleRatioY) & strsplit2
        strSAVE &= "lRotateAngle" & strsplit1 & CStr(Me.lRotateAngle) & strsplit2
        strSAVE &= "lImage" & strsplit1 & Get_Bitmap_ImagePNGString(Me.lImage, -1, -1, True) & strsplit2

        strSAVE &= "l_StyleCustomTexturePattern_OffsetX_Prec" & strsplit1 & CStr(Me.l_StyleCustomTexturePattern_OffsetX_Prec) & strsplit2
        strSAVE &= "l_StyleCustomTexturePattern_OffsetY_Prec" & strsplit1 & CStr(Me.l_StyleCustomTexturePattern_OffsetY_Prec) & strsplit2

        strSAVE &= "lIntensity" & strsplit1 & CStr(Me.lIntensity) & strsplit2
        strSAVE &= "lDepth" & strsplit1 & CStr(Me.lDepth) & strsplit2
        Return strSAVE
    End Function
    Public Function SetClassDataFromString(ByVal ClsStringData As String) As Boolean
        Dim VariableCols As Collection
        ' A failed lookup or conversion below jumps to ExecrtError. Resume Next then skips that
        ' whole assignment, the field keeps its old value, and the function still returns True.
        ' For example, a text without "lDepth" leaves lDepth unchanged.
        On Error GoTo ExecrtError
        SetClassDataFromString = False
        ' When parsing fails, False is returned before any field changes.
        If PharsePPP_INFO_STRING(ClsStringData, VariableCols) = False Then
            Exit Function
        End If

        Me.lFilpH = CLng(VariableCols.Item("lFilpH").FieldValue)
        Me.lFlipV = CLng(VariableCols.Item("lFlipV").FieldValue)
        Me.lGrayScale = CLng(VariableCols.Item("lGrayScale").FieldValue)
        Me.lImageFilePath = CStr(VariableCols.Item("lImageFilePath").FieldValue)
        Me.LName = CStr(VariableCols.Item("LName").FieldValue)
        Me.lNegative = CLng(VariableCols.Item("lNegative").FieldValue)
        Me.lResizeRetio = CLng(VariableCols.Item("lResizeRetio").FieldValue)

        Me.l_ScaleRatioX = CSng(VariableCols.Item("l_ScaleRatioX").FieldValue)
        Me.l_ScaleRatioY = CSng(VariableCols.Item("l_ScaleRatioY").FieldValue)

        Me.lRotateAngle = CLng(VariableCols.Item("lRotateAngle").FieldValue)
        SetImageFromString(Me.lImage, CStr(VariableCols.Item("lImage").FieldValue), -1, -1)

        Me.l_StyleCustomTexturePattern_OffsetX_Prec = CSng(VariableCols.Item("l_StyleCustomTexturePattern_OffsetX_Prec").FieldValue)
        Me.l_StyleCustomTexturePattern_OffsetY_Prec = CSng(VariableCols.Item("l_StyleCustomTexturePattern_OffsetY_Prec").FieldValue)

        Me.lIntensity = CLng(VariableCols.Item("lIntensity").FieldValue)
        Me.lDepth = CLng(VariableCols.Item("lDepth").FieldValue)
        SetClassDataFromString = True
        Exit Function
ExecrtError:
        Select Case Err.Number
            ' Only this error number makes the function end and return False.
            Case -1002002 'IT WILL  Handled By PharsePPP_INFO_STRING Function
                SetClassDataFromString = False
            Case Else
                Resume Next
        End Select
    End Function

    Public Property Scale() As Single
        Get
            ' Scale is the same value as lResizeRetio, read as a Single.
            Scale = lResizeRetio
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 1000 Then Value = 1000
            ' CLng rounds to the nearest whole number, with halves to even. For example, 0.3
            ' clamps to 1, 1500 clamps to 1000, 12.6 becomes 13 and 2.5 becomes 2.
            lResizeRetio = CLng(Value)
        End Set
    End Property

    Public Property ScaleX() As Single
        Get
            ScaleX = Me.l_ScaleRatioX
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 1000 Then Value = 1000
            ' Unlike Scale, the clamped value keeps its fraction.
            Me.l_ScaleRatioX = Value
        End Set
    End Property
    Public Property ScaleY() As Single
        Get
            ScaleY = Me.l_ScaleRatioY
        End Get
        Set(ByVal Value As Single)
            If Value < 1 Then Value = 1
            If Value > 1000 Then Value = 1000
            Me.l_ScaleRatioY = Value
        End Set
    End Property

    Public Property StyleCustomTexturePattern_OffsetX_Prec() As Single
        Get
            StyleCustomTexturePattern_OffsetX_Prec = Me.l_StyleCustomTexturePattern_OffsetX_Prec
        End Get
        Set(ByVal Value As Single)
            ' Mod keeps the sign of Value. For example, 250 becomes 50, -250 becomes -50 and 200
            ' becomes 0.
            Me.l_StyleCustomTexturePattern_OffsetX_Prec = (Value Mod 200)
        End Set
    End Property
    Public Property StyleCustomTexturePattern_OffsetY_Prec() As Single
        Get
            StyleCustomTexturePattern_OffsetY_Prec = Me.l_StyleCustomTexturePattern_OffsetY_Prec
        End Get
        Set(ByVal Value As Single)
            Me.l_StyleCustomTexturePattern_OffsetY_Prec = (Value Mod 200)
        End Set
    End Property
End Class
