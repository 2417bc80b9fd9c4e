' A user control for choosing a fill style, either from a fixed list (white, black, transparent,
' the caller's fore and back styles, and optionally an image file) or from a nested custom style
' picker. The two radio buttons decide which of these is visible and which one SelectedStyle
' reads. Each handler here, whether for a radio button, list index, file path or nested picker
' change, raises SelectedStyleChanged with a freshly computed SelectedStyle. InitForeBackStyles
' must run before the list is used, because it fills the list and stores the styles returned for
' indices 3 and 4. The current choice can be saved to a string and restored from one.
Imports Telerik.WinControls.UI

Public Class CtlCombinedPicker

    ''' <summary>
    ''' These hold the caller's fore and back style objects, and SelectedStyle returns them directly
    ''' for list indices 3 and 4 rather than building new styles.
    ''' </summary>
    Private l_ForeColorPointer As Cls2010Styles
    Private l_BackColorPointer As Cls2010Styles

    ''' <summary>
    ''' SelectedStyle clears this path on every read and sets it only when index 5 resolves to an
    ''' existing file.
    ''' </summary>
    Private l_CreateFromFilePath As String = ""
    ''' <summary>
    ''' This is the size of the temporary object an image file is fitted into, so it sets the
    ''' destination aspect ratio for SetObjectStyleBitmap_FromFile.
    ''' </summary>
    Public DefCreateFromFile_StyleWi As Integer = 100
    Public DefCreateFromFile_StyleHe As Integer = 100

    Public Event SelectedStyleChanged(ByRef l_NewStyle As Cls2010Styles)

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
    End Sub

    ''' <summary>
    ''' The index handler is detached while the list is rebuilt, so Clear and the default selection
    ''' do not raise SelectedStyleChanged before the fore and back styles are stored.
    ''' </summary>
    Private Sub InitCombo()

        RemoveHandler RadDropDownList1.SelectedIndexChanged, AddressOf RadDropDownList1_SelectedIndexChanged
        Me.RadDropDownList1.Items.Clear()
        Me.RadDropDownList1.Items.Add(" White")
        Me.RadDropDownList1.Items.Add(" Black")
        Me.RadDropDownList1.Items.Add(" Transparent")
        Me.RadDropDownList1.Items(0).Image = My.Resources.NewWhite16
        Me.RadDropDownList1.Items(1).Image = My.Resources.NewBlack16
        Me.RadDropDownList1.Items(2).Image = My.Resources.Transparency
        Me.RadDropDownList1.SelectedIndex = 0

        AddHandler RadDropDownList1.SelectedIndexChanged, AddressOf RadDropDownList1_SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' The index positions used elsewhere depend on InitCombo adding exactly three items first: 3
    ''' and 4 become the fore and back previews, and 5 is "From File...". Calling this again
    ''' rebuilds the list from scratch.
    ''' </summary>
    Public Sub InitForeBackStyles(ByRef l_ForeStyle As Cls2010Styles, ByRef l_BackStyle As Cls2010Styles, Optional ByVal AddCreateFromFileOption As Boolean = False)

        InitCombo()

        '3 + 3
        Dim NewBmp As New Bitmap(Me.RadDropDownList1.Items(0).Image.Width, Me.RadDropDownList1.Items(0).Image.Height, Imaging.PixelFormat.Format24bppRgb)
        l_ForeStyle.SetPosStyler_Style_To_Bitmap(NewBmp, 0, 0, NewBmp.Width, NewBmp.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default, False)
        Me.RadDropDownList1.Items.Add(" Fore Style")
        Me.RadDropDownList1.Items(3).Image = NewBmp
        ' Setting the variable to Nothing only drops the local reference, while the list item
        ' keeps the bitmap as its image.
        NewBmp = Nothing
        NewBmp = New Bitmap(Me.RadDropDownList1.Items(0).Image.Width, Me.RadDropDownList1.Items(0).Image.Height, Imaging.PixelFormat.Format24bppRgb)
        l_BackStyle.SetPosStyler_Style_To_Bitmap(NewBmp, 0, 0, NewBmp.Width, NewBmp.Height, CGdiPDraw_GradStretchMode.CGdiPDraw_GradsStretchMode_Full, False, False, False, 0, -1, -1, Drawing2D.InterpolationMode.Default, False)
        Me.RadDropDownList1.Items.Add(" Back Style")
        Me.RadDropDownList1.Items(4).Image = NewBmp
        NewBmp = Nothing

        l_ForeColorPointer = l_ForeStyle
        l_BackColorPointer = l_BackStyle

        ' Without this option there is no index 5, so the path selector never becomes visible.
        If AddCreateFromFileOption = True Then
            Me.RadDropDownList1.Items.Add(" From File...")
            Me.RadDropDownList1.Items(5).Image = My.Resources.Open
        End If

    End Sub

    Public Sub InitContentsFolders(ByVal DefStyleDir As String, ByVal GradientsDir As String, ByVal DefPatterns As String)
        CtlStylePicker1.DropDownDefGradientsDir = GradientsDir
        CtlStylePicker1.DropDownDefPatternsDir = DefPatterns
        CtlStylePicker1.DropDownDefStyleDir = DefStyleDir
    End Sub


    ''' <summary>
    ''' Checking RDBtnCustomize runs its CheckedChanged handler, which shows the nested picker and
    ''' raises SelectedStyleChanged.
    ''' </summary>
    Public Sub InitCustomStyle(ByRef l_CustomeStyle As Cls2010Styles, Optional ByVal SelectCustomStyleAsDefualt As Boolean = False)
        CtlStylePicker1.HookToStyleClass(l_CustomeStyle, True)
        If SelectCustomStyleAsDefualt = True Then
            Me.RDBtnCustomize.Checked = True
        End If
    End Sub

    Private Sub RDBtnStandard_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDBtnStandard.CheckedChanged
        Me.RadDropDownList1.Visible = True
        ' The path selector is shown only when standard mode is active and "From File..." is
        ' selected.
        Me.SolmeBexPathSelect1.Visible = (Me.RadDropDownList1.SelectedIndex = 5)
        Me.CtlStylePicker1.Visible = False
        RaiseEvent SelectedStyleChanged(SelectedStyle)
    End Sub

    Private Sub RDBtnCustomize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RDBtnCustomize.CheckedChanged
        Me.RadDropDownList1.Visible = False
        Me.SolmeBexPathSelect1.Visible = False
        Me.CtlStylePicker1.Visible = True
        RaiseEvent SelectedStyleChanged(SelectedStyle)
    End Sub

    ''' <summary>
    ''' Reading this property resets CreateFromFilePath, so that path is only meaningful right after
    ''' a read. Indices 0 to 2 and 5 build a new style on each call, indices 3 and 4 return the
    ''' stored references, and any other index (such as -1) gives Nothing. If neither radio button
    ''' is checked, the result is also Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedStyle() As Cls2010Styles

        Get

            l_CreateFromFilePath = ""

            If RDBtnStandard.Checked = True Then
                Select Case Me.RadDropDownList1.SelectedIndex
                    Case 0
                        Dim l_Style As New Cls2010Styles(True)
                        l_Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                        l_Style.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
                        Return l_Style
                    Case 1
                        Dim l_Style As New Cls2010Styles(True)
                        l_Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                        l_Style.PosStyleType_m_SolidColor = Color.FromArgb(255, 0, 0, 0)
                        Return l_Style
                    Case 2
                        Dim l_Style As New Cls2010Styles(True)
                        l_Style.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Transparent
                        Return l_Style
                    Case 3
                        Return l_ForeColorPointer
                    Case 4
                        Return l_BackColorPointer
                    Case 5

                        ' An empty or missing file falls back to solid white, and so does a failed
                        ' load further down.
                        If Me.SolmeBexPathSelect1.Path = "" Or IsFileExist(Me.SolmeBexPathSelect1.Path) = False Then
                            l_CreateFromFilePath = ""
                            Dim l_WhiteStyle As New Cls2010Styles(True)
                            l_WhiteStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                            l_WhiteStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
                            Return l_WhiteStyle
                        End If

                        l_CreateFromFilePath = Me.SolmeBexPathSelect1.Path

                        ' The image is fitted into a temporary object using AutoFit. Its fill
                        ' style is then cloned into a new style, which is what gets returned.
                        Dim l_Style As New Cls2010VectorialObject(False)
                        l_Style.Width = DefCreateFromFile_StyleWi
                        l_Style.Height = DefCreateFromFile_StyleHe

                        If SetObjectStyleBitmap_FromFile(l_Style, l_CreateFromFilePath, SetVobjBitmap_AspectRatioMode.AutoFit) = True Then
                            Dim nStyles As New Cls2010Styles(True)
                            l_Style.FillStyle.CloneStyleTo(nStyles)
                            Return nStyles
                        Else
                            Dim l_WhiteStyle As New Cls2010Styles(True)
                            l_WhiteStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
                            l_WhiteStyle.PosStyleType_m_SolidColor = Color.FromArgb(255, 255, 255, 255)
                            Return l_WhiteStyle
                        End If

                    Case Else
                        Return Nothing

                End Select
            End If
            If RDBtnCustomize.Checked = True Then
                Return CtlStylePicker1.ActiveStyle
            End If
            Return Nothing

        End Get

    End Property

    Public ReadOnly Property CreateFromFilePath() As String
        Get
            Return l_CreateFromFilePath
        End Get
    End Property

    Private Sub CtlStylePicker1_NewStyleSelected(ByRef l_NewStyle As Cls2010Styles) Handles CtlStylePicker1.NewStyleSelected
        RaiseEvent SelectedStyleChanged(SelectedStyle)
    End Sub

    Private Sub RadDropDownList1_SelectedIndexChanged(sender As Object, e As Telerik.WinControls.UI.Data.PositionChangedEventArgs) Handles RadDropDownList1.SelectedIndexChanged
        Me.SolmeBexPathSelect1.Visible = (Me.RadDropDownList1.SelectedIndex = 5)
        RaiseEvent SelectedStyleChanged(SelectedStyle)
    End Sub

    ''' <summary>
    ''' In standard mode the format is "~!~" plus the index plus "~!~" plus the path, so index 5
    ''' with pic.png gives "~!~5~!~pic.png". The path stored is the one captured by the last
    ''' SelectedStyle read. In custom mode the nested picker's active style is serialized instead.
    ''' </summary>
    Public Function GetControlInfoDataStr() As String
        If RDBtnStandard.Checked = True Then
            Return "~!~" & Me.RadDropDownList1.SelectedIndex & "~!~" & Me.l_CreateFromFilePath
        Else
            Return CtlStylePicker1.ActiveStyle.GetClassDataToString(False, True, False, False, False)
        End If

    End Function

    ''' <summary>
    ''' A leading "~!~" marks the standard format. After Split, Words(0) is empty, Words(1) holds
    ''' the index and Words(2) holds the path.
    ''' </summary>
    Public Sub SetControlInfoFromDataStr(ByVal l_DataStr As String)

        Try

            If Mid(l_DataStr, 1, 3) = "~!~" Then
                Dim Words() As String = Split(l_DataStr, "~!~")

                ' Setting the index raises SelectedIndexChanged and therefore
                ' SelectedStyleChanged. Any exception is caught and ignored: for "~!~3", the index
                ' is set and then reading Words(2) fails, so the path stays unchanged.
                If IsNumeric(Words(1)) = True Then
                    RDBtnStandard.Checked = True
                    Me.RadDropDownList1.SelectedIndex = CInt(Words(1))
                End If

                ' The path is restored even when the index is not 5, and this line does not change
                ' the selector's visibility.
                Me.SolmeBexPathSelect1.Path = Words(2)

            Else
                'Old way
                If l_DataStr <> "" Then
                    CtlStylePicker1.ActiveStyle.SetClassDataFromString(l_DataStr, True)
                    CtlStylePicker1.RefreshStylePreview()
                    RDBtnCustomize.Checked = True
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub


    Private Sub SolmeBexPathSelect1_PathChanged(NewPath As String) Handles SolmeBexPathSelect1.PathChanged
        RaiseEvent SelectedStyleChanged(SelectedStyle)
    End Sub

    ''' <summary>
    ''' The image is loaded through ClsPPPImageHolder, rendered to a bitmap, and resampled to fit
    ''' the object's Width and Height. The result is stored either as the object's own bitmap or as
    ''' a custom-image fill. The function returns True on success; on any exception it shows the
    ''' message in a box and returns False.
    ''' </summary>
    Public Function SetObjectStyleBitmap_FromFile(ByRef l_Vobj As Cls2010VectorialObject, ByVal l_ImagePath As String, Optional ByVal ResizeMode As SetVobjBitmap_AspectRatioMode = SetVobjBitmap_AspectRatioMode.AskUser) As Boolean
        Dim RetVal As Boolean = False

        Try
            Dim nStyle As New ClsPPPImageHolder
            nStyle.CreateNew(l_ImagePath)

            Dim VirginBmp As Bitmap
            nStyle.RenderImageIntoBitmap(VirginBmp)
            nStyle = Nothing

            Dim VirginRatio As Double = VirginBmp.Width / VirginBmp.Height
            Dim DestRatio As Double = l_Vobj.Width / l_Vobj.Height
            Dim WorkStretch As SetVobjBitmap_AspectRatioMode

            ' An image ratio within 0.3 of the destination ratio forces AutoFit_MaxFill, whatever
            ' ResizeMode says. For a 100x100 destination (ratio 1.0), a 5:4 image (1.25) is close
            ' enough, but a 4:3 image (1.333) falls through to ResizeMode.
            If VirginRatio >= (DestRatio - 0.3) And VirginRatio <= (DestRatio + 0.3) Then
                'Close enough
                WorkStretch = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill

            Else

                Select Case ResizeMode
                    Case SetVobjBitmap_AspectRatioMode.AskUser

                        ' With AskUser, the mode is whatever SelectImageStretchMode returns from a
                        ' new DlgSelectStretchMode.
                        Dim OpenDlg As New DlgSelectStretchMode
                        WorkStretch = OpenDlg.SelectImageStretchMode

                    Case SetVobjBitmap_AspectRatioMode.AutoFit
                        WorkStretch = SetVobjBitmap_AspectRatioMode.AutoFit
                    Case SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill
                        WorkStretch = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill
                    Case SetVobjBitmap_AspectRatioMode.Stretch
                        WorkStretch = SetVobjBitmap_AspectRatioMode.Stretch
                End Select

            End If

            Dim NewWi As Double
            Dim NewHe As Double

            ' Both fit modes keep the image's ratio and fill one side of the object. For a 100x100
            ' destination, a 200x100 image gives 100x50, while a 50x100 image gives 50x100.
            ' Stretch uses the object's exact size.
            If WorkStretch = SetVobjBitmap_AspectRatioMode.AutoFit Or WorkStretch = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill Then
                If DestRatio < VirginRatio Then
                    NewWi = l_Vobj.Width
                    NewHe = NewWi / VirginRatio
                Else
                    NewHe = l_Vobj.Height
                    NewWi = NewHe * VirginRatio
                End If
            Else
                'Stretch
                NewWi = l_Vobj.Width
                NewHe = l_Vobj.Height
            End If

            ' Math.Abs keeps a negative object dimension from producing a negative bitmap size,
            ' and the Double values are converted to whole pixels.
            Dim IconBmp As New Bitmap(Math.Abs(NewWi), Math.Abs(NewHe), Imaging.PixelFormat.Format24bppRgb)
            Dim g As Graphics = Graphics.FromImage(IconBmp)
            Dim SourceRect As New Rectangle(0, 0, VirginBmp.Width, VirginBmp.Height)
            Dim DestRect As New Rectangle(0, 0, IconBmp.Width, IconBmp.Height)
            g.InterpolationMode = Drawing2D.InterpolationMode.Bilinear

            g.DrawImage(VirginBmp, DestRect, SourceRect, GraphicsUnit.Pixel)
            g.Dispose()

            ' Bitmap objects take the resampled image directly. Any other object gets a copy as
            ' its custom fill image, with the path cleared, all scales set to 100, and angle and
            ' offsets set to 0.
            If l_Vobj.ObjectType = SelectionObjectType.type_VectorialBitmap Then
                l_Vobj.VObjBitmap_SetBitmap(IconBmp, 0, 0, IconBmp.Width, IconBmp.Height)
            Else
                l_Vobj.FillStyle.StyleCustomImage = New Bitmap(IconBmp.Width, IconBmp.Height, Imaging.PixelFormat.Format24bppRgb)
                CloneBitmapUsingGraphics(IconBmp, l_Vobj.FillStyle.StyleCustomImage, , , , Drawing2D.InterpolationMode.Bilinear)
                ' IconBmp is disposed only in this branch, after its pixels have been copied.
                IconBmp.Dispose()
                l_Vobj.FillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Image
                l_Vobj.FillStyle.StyleCustomImagePath = ""
                l_Vobj.FillStyle.StyleCustomImageScale = 100
                l_Vobj.FillStyle.StyleCustomImageScaleX = 100
                l_Vobj.FillStyle.StyleCustomImageScaleY = 100
                l_Vobj.FillStyle.StyleCustomImageAngle = 0
                l_Vobj.FillStyle.StyleCustomImage_OffsetX_Prec = 0
                l_Vobj.FillStyle.StyleCustomImage_OffsetY_Prec = 0

            End If

            ' The values 1000 and 1001 are cast into WrapMode to record AutoFit and
            ' AutoFit_MaxFill. Stretch, and any other mode, is recorded as Clamp. The wrap mode is
            ' set on the fill style in both branches above.
            If WorkStretch = SetVobjBitmap_AspectRatioMode.AutoFit Then
                'Auto AspectRatio
                l_Vobj.FillStyle.StyleCustomImageWrapMode = CType(1000, Drawing2D.WrapMode)
            Else
                If WorkStretch = SetVobjBitmap_AspectRatioMode.AutoFit_MaxFill Then
                    l_Vobj.FillStyle.StyleCustomImageWrapMode = CType(1001, Drawing2D.WrapMode)
                Else
                    l_Vobj.FillStyle.StyleCustomImageWrapMode = Drawing2D.WrapMode.Clamp
                End If
            End If

            ' The source bitmap is disposed only when every earlier step succeeded.
            VirginBmp.Dispose()
            VirginBmp = Nothing
            RetVal = True

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return RetVal
    End Function

    Public Sub CloseStylePopup()
        CtlStylePicker1.CloseStylePopupDialog()
    End Sub
End Class
