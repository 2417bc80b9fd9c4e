' Lets the user pick a vector path by library and path number, showing the libraries in CmbPathLib
' and a rendered preview of each path in LVPathID. The two InitControl overloads choose the mode:
' a Nothing l_GradShapePathPicker_ColorSet means plain shape picking, and a non-Nothing one means
' gradient picking with the radial check box shown. Both overloads usually end in
' InitControlCommons, which fills the combo, calls LoadPathLib to render previews and selects the
' requested path. The current choice lives in l_CurPathLibrary and l_CurPathID. The combo, check
' box and list view handlers update it and call SelectNewPath, which renders a small preview and
' raises a selection event or RefreshPopupButtonImage. Handlers are detached while lists are
' rebuilt or selected from code, so those changes raise no events.
Imports BelviVex

Public Class SolmeBexVectorPathSelect
    ''' <summary>
    ''' ShapeFillColor colours both the fill and the outline of the list previews. While
    ''' ShapeBackColor keeps its default value, no background is composited, but gradient mode
    ''' overwrites it with SystemColors.Window the first time it renders.
    ''' </summary>
    Public ShapeFillColor As Color = SystemColors.WindowText, ShapeBackColor As Color = Nothing
    ''' <summary>
    ''' When False, each list item's text is a single space instead of its path number.
    ''' </summary>
    Public ShowPathNumber As Boolean = True
    ''' <summary>
    ''' DrawStyle applies only to the list previews. The outline dash style and width below are used
    ''' both there and in SelectNewPath.
    ''' </summary>
    Public DrawStyle As ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled
    Public OutlineDrawDashStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
    Public OutlineDrawWidth As Integer = 1

    'If we just want path prev image returned in an event
    Public RetPrevImageWiHe As Integer = 16
    ''' <summary>
    ''' These Ret* settings shape only the image SelectNewPath passes to events. In gradient mode
    ''' the draw style is forced to filled and the solid fill is replaced by the gradient.
    ''' </summary>
    Public RetPrevImageFillColor As Color = Color.FromArgb(255, 128, 128, 128)
    Public RetPrevImageOutLineColor As Color = Color.FromArgb(255, 128, 0, 0)
    Public RetPrevImageDrawStyle As ShapeDrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled

    ''' <summary>
    ''' After the handlers return, whatever bitmap the ByRef image argument then refers to is
    ''' disposed by SelectNewPath, so a handler that wants to keep the image must clone it.
    ''' </summary>
    Public Event NewPathSelected(ByRef SelectedPath_Library As pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As Bitmap)
    Public Event NewPathSelected_DoubleClick(ByRef SelectedPath_Library As pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As Bitmap)
    ''' <summary>
    ''' The gradient variants are raised instead of the plain ones whenever the control is in
    ''' gradient mode, and they also report the radial check box state.
    ''' </summary>
    Public Event NewGradientPathSelected(ByRef SelectedPath_Library As pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As Bitmap, ByVal RadialGradientSelected As Boolean)
    Public Event NewGradientPathSelected_DoubleClick(ByRef SelectedPath_Library As pathType, ByVal SelectedPath_ID As Integer, ByRef SelectedPathPrevImage As Bitmap, ByVal RadialGradientSelected As Boolean)
    Public Event RefreshPopupButtonImage(ByRef SelectedPathPrevImage As Bitmap)

    ''' <summary>
    ''' Holds the gradient colours used to paint previews in gradient mode. Its being Nothing or not
    ''' is the mode switch tested throughout the class.
    ''' </summary>
    Private l_GradShapePathPicker_ColorSet As Cls2010Gradient
    ''' <summary>
    ''' This is the selection the events report. The public properties below read the controls
    ''' instead, so the two can differ after InitControl with InitColorSetONLY.
    ''' </summary>
    Private l_CurPathLibrary As pathType = pathType.Geometric, l_CurPathID As Integer = 0


    ''' <summary>
    ''' Plain-mode setup: clearing the colour set before InitControlCommons makes LoadPathLib render
    ''' solid previews and list every path.
    ''' </summary>
    Public Sub InitControl(Optional ByVal SelectedPathLibrary As pathType = pathType.Geometric, Optional ByVal SelectedPathID As Integer = 0)
        ' Handlers are detached so setup changes raise no events; InitControlCommons attaches them
        ' again at its end.
        RemoveHandler CmbPathLib.SelectedIndexChanged, AddressOf CmbPathLib_SelectedIndexChanged
        RemoveHandler ChkRadialGradient.CheckedChanged, AddressOf ChkRadialGradient_CheckedChanged
        RemoveHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged
        ChkRadialGradient.Visible = False
        ' With the radial check box hidden, the combo is widened to the list's width.
        CmbPathLib.Width = LVPathID.Width
        l_GradShapePathPicker_ColorSet = Nothing
        InitControlCommons(SelectedPathLibrary, SelectedPathID)
    End Sub

    ''' <summary>
    ''' Gradient-mode setup. The colour set is replaced only when a style is passed: it takes the
    ''' style's gradient, or a new Cls2010Gradient if the style has none.
    ''' </summary>
    Public Sub InitControl(ByRef l_RelatedGradientStyle As Cls2010Styles, Optional ByVal InitColorSetONLY As Boolean = False)
        RemoveHandler CmbPathLib.SelectedIndexChanged, AddressOf CmbPathLib_SelectedIndexChanged
        RemoveHandler ChkRadialGradient.CheckedChanged, AddressOf ChkRadialGradient_CheckedChanged
        RemoveHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged
        ChkRadialGradient.Visible = True
        If l_RelatedGradientStyle IsNot Nothing Then
            If l_RelatedGradientStyle.PosStyle_Gradient IsNot Nothing Then
                l_RelatedGradientStyle.PosStyle_Gradient.CloneGradTo(l_GradShapePathPicker_ColorSet)
            Else
                l_GradShapePathPicker_ColorSet = New Cls2010Gradient
            End If
        End If

        Dim LoadLibraryID As pathType = pathType.Geometric
        Dim LoadLibraryTypeID As Integer = 0
        If l_RelatedGradientStyle IsNot Nothing Then
            ' The style's gradient shape mode decides which library and type pair to restore. For
            ' example, Radial checks the box and loads the GradRadialPath pair, while any other
            ' mode that is neither Shape nor Radial falls back to Geometric path 0. Setting
            ' Checked here does not trigger a reload, because its handler is detached.
            Select Case l_RelatedGradientStyle.PosStyleType_m_GradShape
                Case mdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape
                    ChkRadialGradient.Checked = False
                    LoadLibraryID = l_RelatedGradientStyle.PosStyleType_GradShapePath_Lib
                    LoadLibraryTypeID = l_RelatedGradientStyle.PosStyleType_GradShapePath_Type
                Case mdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial
                    ChkRadialGradient.Checked = True
                    LoadLibraryID = l_RelatedGradientStyle.PosStyleType_GradRadialPath_Lib
                    LoadLibraryTypeID = l_RelatedGradientStyle.PosStyleType_GradRadialPath_Type
                Case Else
                    ChkRadialGradient.Checked = False
                    LoadLibraryID = pathType.Geometric
                    LoadLibraryTypeID = 0
            End Select
        End If
        ' With InitColorSetONLY, only the stored selection changes. The combo and list keep their
        ' current contents, and handlers stay detached until a later reload attaches them.
        If InitColorSetONLY Then
            l_CurPathLibrary = LoadLibraryID
            l_CurPathID = LoadLibraryTypeID
        Else
            InitControlCommons(LoadLibraryID, LoadLibraryTypeID)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the combo from ShapesLibList, renders the chosen library and selects the requested
    ''' path, falling back to index 0 in both controls when there is no match.
    ''' </summary>
    Private Sub InitControlCommons(Optional ByVal SelectedPathLibrary As pathType = pathType.Geometric, Optional ByVal SelectedPathID As Integer = 0)
        Dim CurPathLib As Long, Litm As ListViewItem, CurPath As Long
        RemoveHandler CmbPathLib.SelectedIndexChanged, AddressOf CmbPathLib_SelectedIndexChanged
        RemoveHandler ChkRadialGradient.CheckedChanged, AddressOf ChkRadialGradient_CheckedChanged
        RemoveHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged
        CmbPathLib.Items.Clear()
        Load_ShapesLibList()
        l_CurPathLibrary = SelectedPathLibrary
        l_CurPathID = SelectedPathID
        If ShapesLibList IsNot Nothing Then
            ' ShapesLibList is indexed from 0 to UBound inclusive. The first loop fills the combo,
            ' and the second moves the selection to the item whose ShapeLib_Id matches.
            For CurPathLib = 0 To UBound(ShapesLibList)
                CmbPathLib.Items.Add(ShapesLibList(CurPathLib))
            Next
            CmbPathLib.SelectedIndex = 0
            For CurPathLib = 0 To UBound(ShapesLibList)
                If ShapesLibList(CurPathLib).ShapeLib_Id = SelectedPathLibrary Then
                    CmbPathLib.SelectedIndex = CurPathLib
                    Exit For
                End If
            Next
        End If
        ' If ShapesLibList is Nothing the combo is empty, SelectedItem is Nothing and LoadPathLib
        ' returns at once.
        LoadPathLib(CmbPathLib.SelectedItem)
        ' LoadPathLib attaches this handler again before it returns, so it is detached once more
        ' before items are selected from code.
        RemoveHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged
        ' Item 0 is selected first as the fallback. The loop then matches on the Tag's string, so
        ' SelectedPathID 5 finds the item tagged 5. In gradient mode, ids that cannot take a
        ' gradient have no item, so they keep the fallback.
        LVPathID.Items(0).Selected = True
        For Each Litm In LVPathID.Items
            If Litm.Tag.ToString = SelectedPathID.ToString Then
                Litm.Selected = True
                Litm.EnsureVisible()
                Exit For
            End If
        Next
        ' Handlers come back only after the selection is set, so initialising raises no selection
        ' event. Callers can report it with RaiseEvent_NewPathSelected.
        AddHandler CmbPathLib.SelectedIndexChanged, AddressOf CmbPathLib_SelectedIndexChanged
        AddHandler ChkRadialGradient.CheckedChanged, AddressOf ChkRadialGradient_CheckedChanged
        AddHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Renders one preview per path of the library into PathsImageList, keyed by path number, then
    ''' fills LVPathID with items pointing at those keys. It sets l_CurPathLibrary but leaves
    ''' l_CurPathID to its callers.
    ''' </summary>
    Private Sub LoadPathLib(ByRef LibInfo As ShapeLibFiled)
        If LibInfo Is Nothing Then Exit Sub
        Dim ClsBM1 As New BelviVex.ClassBitmapFunctions1
        Dim CurPathLib As Long, Litm As ListViewItem, CurPath As Integer
        Dim EmptyShape As Cls2010ShapeVectorialObj
        Dim NewPathPrevImgMsk As Bitmap, x As Integer
        Dim l_HourGlass As New ClsHourGlass
        l_CurPathLibrary = LibInfo.ShapeLib_Id
        RemoveHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged
        PathsImageList.Images.Clear()
        LVPathID.Items.Clear()
        LVPathID.Refresh()

        Dim Bmp1 As Bitmap = Nothing, bmp As Bitmap

        EmptyShape = New Cls2010ShapeVectorialObj

        Dim l_Paths_Can_Be_Gradient_Fills As Boolean
        Dim l_ListPath_Can_Be_Gradient_Fill As Boolean
        Dim PathPoints() As MdlDeclare1.POINTAPI, ListPathPoints() As MdlDeclare1.POINTAPI

        ' Gradient previews are drawn at twice the image list size and plain ones at the size
        ' minus 4. With 32x32 images that is 64x64 against 28x28 before the image list takes them.
        If l_GradShapePathPicker_ColorSet IsNot Nothing Then
            EmptyShape.Width = PathsImageList.ImageSize.Width * 2
            EmptyShape.Height = PathsImageList.ImageSize.Height * 2
        Else
            EmptyShape.Width = PathsImageList.ImageSize.Width - 4
            EmptyShape.Height = PathsImageList.ImageSize.Height - 4
        End If
        EmptyShape.ShapeFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        EmptyShape.ShapeFillStyle.PosStyleType_m_SolidColor = ShapeFillColor
        EmptyShape.ShapeOutlineStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        EmptyShape.ShapeOutlineStyle.PosStyleType_m_SolidColor = ShapeFillColor
        EmptyShape.ShapeLibrary = LibInfo.ShapeLib_Id
        EmptyShape.DrawStyle = DrawStyle
        EmptyShape.OutlineDashStyle = OutlineDrawDashStyle
        EmptyShape.OutlineW = OutlineDrawWidth

        ' In gradient mode the preview fill becomes the colour set's gradient, with this library
        ' as the gradient path library. Setting ShapeBackColor here changes the public field for
        ' all later renders.
        If l_GradShapePathPicker_ColorSet IsNot Nothing Then
            EmptyShape.ShapeFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
            l_GradShapePathPicker_ColorSet.CloneGradTo(EmptyShape.ShapeFillStyle.PosStyle_Gradient)
            EmptyShape.ShapeFillStyle.PosStyleType_GradShapePath_Lib = LibInfo.ShapeLib_Id
            EmptyShape.ShapeFillStyle.PosStyleType_GradRadialPath_Lib = LibInfo.ShapeLib_Id
            EmptyShape.ShapeFillStyle.AutoContentScale = 100
            EmptyShape.ShapeFillStyle.AutoContentScaleX = 100
            EmptyShape.ShapeFillStyle.AutoContentScaleY = 100
            If ShapeBackColor = Nothing Then ShapeBackColor = SystemColors.Window
        End If

        ' The loop bound is inclusive, so a library with ShapeLib_ItemsCount 9 yields ids 0 to 9,
        ' ten paths.
        For CurPath = 0 To LibInfo.ShapeLib_ItemsCount
            ' Plain mode previews every path. Gradient mode asks CreatePath, through its last
            ' argument, whether this path can be a gradient fill, and skips those that cannot.
            If l_GradShapePathPicker_ColorSet Is Nothing Then
                l_Paths_Can_Be_Gradient_Fills = True
            Else
                CreatePath(PathPoints, LibInfo.ShapeLib_Id, CurPath, "", True, 0, 0, l_Paths_Can_Be_Gradient_Fills)
            End If
            If l_Paths_Can_Be_Gradient_Fills = True Then
                ' Geometric path 0 is previewed as a linear gradient. Every other path becomes the
                ' shape and gradient path, with a radial or shape-following gradient chosen by the
                ' check box.
                If LibInfo.ShapeLib_Id = pathType.Geometric And CurPath = 0 Then
                    EmptyShape.ShapeFillStyle.PosStyleType_m_GradShape = mdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear
                Else
                    If ChkRadialGradient.Checked Then
                        EmptyShape.ShapeFillStyle.PosStyleType_m_GradShape = mdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial
                    Else
                        EmptyShape.ShapeFillStyle.PosStyleType_m_GradShape = mdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape
                    End If
                    EmptyShape.ShapeID = CurPath
                    EmptyShape.ShapeFillStyle.PosStyleType_GradShapePath_Type = CurPath
                    EmptyShape.ShapeFillStyle.PosStyleType_GradRadialPath_Type = CurPath
                End If

                ' The third argument is False in plain mode. In gradient mode it is 1 And Not
                ' Checked: unchecked gives 1 And -1 = 1 (True), and checked gives 1 And 0 = 0
                ' (False).
                EmptyShape.RenderShape_To_Bitmap(Bmp1, NewPathPrevImgMsk, IIf(l_GradShapePathPicker_ColorSet Is Nothing, False, (1 And Not ChkRadialGradient.Checked)), False)

                ' Only 24bpp and 32bpp renders are composited over a background; other pixel
                ' formats are added as rendered.
                If ShapeBackColor <> Nothing Then
                    If Bmp1.PixelFormat = Imaging.PixelFormat.Format24bppRgb Then
                        bmp = Bmp1
                        ' The rendered bitmap is kept in bmp as the source while Bmp1 becomes a
                        ' blank bitmap of the same size and format to receive the background.
                        Bmp1 = New System.Drawing.Bitmap(Bmp1.Width, Bmp1.Height, Bmp1.PixelFormat)
                        If l_GradShapePathPicker_ColorSet IsNot Nothing Then
                            Dim l_Graphic_Draw As New Cls2010GdiPlusDraw

                            l_Graphic_Draw.SetImageBitmap(Bmp1)

                            ' In gradient mode the background comes from DrawTransparentBG_Bmp
                            ' with a cell size of the shape size divided by 2.5, for example 64 /
                            ' 2.5 = 25.6. Plain mode fills it with ShapeBackColor instead.
                            l_Graphic_Draw.DrawTransparentBG_Bmp(0, 0, Bmp1.Width, Bmp1.Height, 1, EmptyShape.Width / 2.5, EmptyShape.Height / 2.5, Nothing, Nothing, 0, 0)

                        Else
                            ClsBmp(Bmp1, ShapeBackColor)
                        End If
                        ' The saved render is blitted onto the background through the render's
                        ' mask, and then the render is disposed.
                        ClsBM1.PosAlphaMaskBlt24(Bmp1, Bmp1, bmp, NewPathPrevImgMsk,
                            0, 0, Bmp1.Width, Bmp1.Height, 0, 0, 0, 0, 0, 0, 0)
                        bmp.Dispose()
                    End If
                    If Bmp1.PixelFormat = Imaging.PixelFormat.Format32bppArgb Then
                        bmp = Bmp1
                        ' 32bpp renders carry their own alpha, so a plain DrawImage over a
                        ' ShapeBackColor fill is enough here.
                        Bmp1 = New System.Drawing.Bitmap(Bmp1.Width, Bmp1.Height, Bmp1.PixelFormat)
                        ClsBmp(Bmp1, ShapeBackColor)
                        Dim g1 As Graphics = Graphics.FromImage(Bmp1)
                        g1.DrawImage(bmp, 0, 0, bmp.Width, bmp.Height)
                        g1.Dispose()
                        bmp.Dispose()
                    End If
                End If

                ' The integer key becomes the string key that each list item's ImageKey refers to
                ' below.
                PathsImageList.Images.Add(CurPath, Bmp1)
            End If
        Next CurPath

        If l_GradShapePathPicker_ColorSet IsNot Nothing Then LVPathID.Visible = False

        ' Plain mode lists every id. Gradient mode calls CreatePath again and lists only the ids
        ' that can take a gradient, which are the same ids that received images above. Each Tag
        ' holds the id that the handlers and CurSelectedPath_ID read back.
        If l_GradShapePathPicker_ColorSet Is Nothing Then
            For CurPath = 0 To LibInfo.ShapeLib_ItemsCount
                Litm = New ListViewItem
                Litm.ImageKey = CurPath
                If ShowPathNumber Then
                    Litm.Text = CurPath
                Else
                    Litm.Text = " "
                End If
                Litm.Tag = CurPath
                LVPathID.Items.Add(Litm)
                Litm = Nothing
            Next CurPath
        Else
            For CurPath = 0 To LibInfo.ShapeLib_ItemsCount
                CreatePath(ListPathPoints, LibInfo.ShapeLib_Id, CurPath, "", True, 0, 0, l_ListPath_Can_Be_Gradient_Fill)
                If l_ListPath_Can_Be_Gradient_Fill Then
                    Litm = New ListViewItem
                    Litm.ImageKey = CurPath
                    If ShowPathNumber Then
                        Litm.Text = CurPath
                    Else
                        Litm.Text = " "
                    End If
                    Litm.Tag = CurPath
                    LVPathID.Items.Add(Litm)
                    Litm = Nothing
                End If
            Next CurPath
        End If

        If l_GradShapePathPicker_ColorSet IsNot Nothing Then LVPathID.Visible = True

        ' Only the last Bmp1 and mask from the loop are still referenced here and disposed.
        EmptyShape.Dispose()
        EmptyShape = Nothing
        If Bmp1 IsNot Nothing Then Bmp1.Dispose()
        Bmp1 = Nothing
        If NewPathPrevImgMsk IsNot Nothing Then NewPathPrevImgMsk.Dispose()
        NewPathPrevImgMsk = Nothing
        AddHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged
        ClsBM1 = Nothing
    End Sub

    ''' <summary>
    ''' LoadPathLib sets l_CurPathLibrary, while l_CurPathID is set here from item 0.
    ''' Item 0 is selected with LVPathID_SelectedIndexChanged detached, so SelectNewPath reports
    ''' the new ID once.
    ''' </summary>
    Private Sub CmbPathLib_SelectedIndexChanged(sender As Object, e As EventArgs)
        LoadPathLib(CmbPathLib.SelectedItem)
        If LVPathID.Items.Count > 0 Then
            RemoveHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged
            LVPathID.Items(0).Selected = True
            l_CurPathID = LVPathID.Items(0).Tag
            AddHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged
            SelectNewPath(False, True, False)
        End If
    End Sub

    ''' <summary>
    ''' The check box changes which gradient mode every preview uses, so the library is re-rendered
    ''' and the selection resets to the first item, as when the library changes.
    ''' </summary>
    Private Sub ChkRadialGradient_CheckedChanged(sender As Object, e As EventArgs)
        LoadPathLib(CmbPathLib.SelectedItem)
        If LVPathID.Items.Count > 0 Then
            RemoveHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged
            LVPathID.Items(0).Selected = True
            l_CurPathID = LVPathID.Items(0).Tag
            AddHandler LVPathID.SelectedIndexChanged, AddressOf LVPathID_SelectedIndexChanged
            SelectNewPath(False, True, False)
        End If
    End Sub

    ''' <summary>
    ''' The Count check skips events raised while no item is selected, as happens between
    ''' deselecting one item and selecting another.
    ''' </summary>
    Private Sub LVPathID_SelectedIndexChanged(sender As Object, e As EventArgs)
        If LVPathID.SelectedItems.Count > 0 Then
            l_CurPathID = LVPathID.SelectedItems(0).Tag
            SelectNewPath(False, True, False)
        End If
    End Sub

    ''' <summary>
    ''' Reports the stored selection through the double-click events. It does not re-read the list.
    ''' </summary>
    Private Sub LVPathID_DoubleClick(sender As Object, e As EventArgs) Handles LVPathID.DoubleClick
        SelectNewPath(True, True, False)
    End Sub

    Public Sub RaiseEvent_NewPathSelected()
        SelectNewPath(False, True, False)
    End Sub

    ''' <summary>
    ''' Raises only RefreshPopupButtonImage and no selection event.
    ''' </summary>
    Public Sub RaiseEvent_RefreshBtnPrevImage()
        SelectNewPath(False, False, True)
    End Sub

    ''' <summary>
    ''' Renders the current selection as a RetPrevImageWiHe square, then raises the events chosen by
    ''' the flags and disposes everything it created.
    ''' </summary>
    Private Sub SelectNewPath(Optional ByVal UserDoubleClicked As Boolean = False, Optional ByVal RaiseSelectNewPathEvents As Boolean = True, Optional ByVal RaiseRefreshBtnPrevImageEvent As Boolean = False)
        Dim PrevImage As Bitmap, PrevImageMsk As Bitmap, NewPath As New Cls2010ShapeVectorialObj

        NewPath.Width = RetPrevImageWiHe
        NewPath.Height = RetPrevImageWiHe
        NewPath.ShapeFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        NewPath.ShapeFillStyle.PosStyleType_m_SolidColor = RetPrevImageFillColor
        NewPath.ShapeOutlineStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_SolidColor
        NewPath.ShapeOutlineStyle.PosStyleType_m_SolidColor = RetPrevImageOutLineColor
        NewPath.ShapeLibrary = l_CurPathLibrary
        NewPath.ShapeID = l_CurPathID
        NewPath.DrawStyle = RetPrevImageDrawStyle
        NewPath.OutlineDashStyle = OutlineDrawDashStyle
        NewPath.OutlineW = OutlineDrawWidth

        ' In gradient mode the shape itself is Geometric path 0. The chosen path appears only as
        ' the gradient's shape or radial path, so the image shows the gradient rather than the
        ' path outline.
        If l_GradShapePathPicker_ColorSet IsNot Nothing Then
            NewPath.DrawStyle = ShapeDrawStyle.ShapeDrawStyle_Filled
            NewPath.ShapeLibrary = pathType.Geometric
            NewPath.ShapeID = 0

            If l_CurPathLibrary = pathType.Geometric And l_CurPathID = 0 Then
                NewPath.ShapeFillStyle.PosStyleType_m_GradShape = mdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear
            Else
                If ChkRadialGradient.Checked = True Then
                    NewPath.ShapeFillStyle.PosStyleType_m_GradShape = mdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Radial
                Else
                    NewPath.ShapeFillStyle.PosStyleType_m_GradShape = mdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Shape
                End If
            End If

            NewPath.ShapeFillStyle.PosStyleType_SelectedStyle = PosStyleType.PosStyleType_Custom_Gradient
            l_GradShapePathPicker_ColorSet.CloneGradTo(NewPath.ShapeFillStyle.PosStyle_Gradient)
            NewPath.ShapeFillStyle.PosStyleType_GradShapePath_Lib = l_CurPathLibrary
            NewPath.ShapeFillStyle.PosStyleType_GradRadialPath_Lib = NewPath.ShapeFillStyle.PosStyleType_GradShapePath_Lib
            NewPath.ShapeFillStyle.PosStyleType_GradShapePath_Type = l_CurPathID
            NewPath.ShapeFillStyle.PosStyleType_GradRadialPath_Type = l_CurPathID
            ' A linear gradient fills at AutoContentScale 100, while radial and shape gradients
            ' use 30.
            If NewPath.ShapeFillStyle.PosStyleType_m_GradShape = mdlPosStyler.PosStyleGradShapeMode.PosStyleGradShapeMode_GradMode_Linear Then
                NewPath.ShapeFillStyle.AutoContentScale = 100
            Else
                NewPath.ShapeFillStyle.AutoContentScale = 30
            End If
            NewPath.ShapeFillStyle.AutoContentScaleX = 100
            NewPath.ShapeFillStyle.AutoContentScaleY = 100
            If ShapeBackColor = Nothing Then ShapeBackColor = SystemColors.Window
        End If

        ' This uses the same third-argument rule as LoadPathLib: True for gradient mode with
        ' radial unchecked.
        NewPath.RenderShape_To_Bitmap(PrevImage, PrevImageMsk, IIf(l_GradShapePathPicker_ColorSet Is Nothing, False, (1 And Not ChkRadialGradient.Checked)), False)

        ' The render is cloned as the source, the original is overdrawn with the transparency
        ' background and the clone is then blitted back through the mask. With the default
        ' RetPrevImageWiHe of 16, the background cell size is 16 / 2.5 = 6.4.
        If l_GradShapePathPicker_ColorSet IsNot Nothing Then
            Dim bmp1 As Bitmap = PrevImage.Clone

            Dim l_Graphic_Draw As New Cls2010GdiPlusDraw

            l_Graphic_Draw.SetImageBitmap(PrevImage)

            l_Graphic_Draw.DrawTransparentBG_Bmp(0, 0, PrevImage.Width, PrevImage.Height, 1, RetPrevImageWiHe / 2.5, RetPrevImageWiHe / 2.5, Nothing, Nothing, 0, 0)

            Dim FastBlt As New ClassBitmapFunctions1
            FastBlt.PosAlphaMaskBlt24(PrevImage, PrevImage, bmp1, PrevImageMsk,
                        0, 0, bmp1.Width, bmp1.Height, 0, 0, 0, 0, 0, 0, 0)
            bmp1.Dispose()
            bmp1 = Nothing
        End If

        ' Two flags pick one of four events: the double-click or single variant, each in a plain
        ' or gradient form.
        If RaiseSelectNewPathEvents Then
            If UserDoubleClicked Then
                If l_GradShapePathPicker_ColorSet Is Nothing Then
                    RaiseEvent NewPathSelected_DoubleClick(l_CurPathLibrary, l_CurPathID, PrevImage)
                Else
                    RaiseEvent NewGradientPathSelected_DoubleClick(l_CurPathLibrary, l_CurPathID, PrevImage, ChkRadialGradient.Checked)
                End If
            Else
                If l_GradShapePathPicker_ColorSet Is Nothing Then
                    RaiseEvent NewPathSelected(l_CurPathLibrary, l_CurPathID, PrevImage)
                Else
                    RaiseEvent NewGradientPathSelected(l_CurPathLibrary, l_CurPathID, PrevImage, ChkRadialGradient.Checked)
                End If
            End If
        End If

        If RaiseRefreshBtnPrevImageEvent Then
            RaiseEvent RefreshPopupButtonImage(PrevImage)
        End If

        ' The preview is disposed as soon as the events return, which is why handlers must copy
        ' it.
        If PrevImage IsNot Nothing Then PrevImage.Dispose()
        PrevImage = Nothing
        If PrevImageMsk IsNot Nothing Then PrevImageMsk.Dispose()
        PrevImageMsk = Nothing
        NewPath.Dispose()
        NewPath = Nothing
    End Sub

    ''' <summary>
    ''' Reads the combo directly, and any failure, such as no selected item, yields Geometric.
    ''' </summary>
    Public ReadOnly Property CurSelectedPath_Library As pathType
        Get
            Try
                Return CType(CmbPathLib.SelectedItem, ShapeLibFiled).ShapeLib_Id
            Catch ex As Exception
                Return pathType.Geometric
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Reads the first selected item's Tag, and any failure, such as an empty selection, yields 0.
    ''' </summary>
    Public ReadOnly Property CurSelectedPath_ID As Integer
        Get
            Try
                Return CInt(LVPathID.SelectedItems(0).Tag.ToString)
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Windows with major version 6 or later gets tile view; earlier versions get small icons.
    ''' </summary>
    Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Environment.OSVersion.Version.Major >= 6 Then
            LVPathID.View = View.Tile
        Else
            LVPathID.View = View.SmallIcon
        End If

    End Sub

End Class
