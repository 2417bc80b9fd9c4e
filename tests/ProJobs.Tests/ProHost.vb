Imports System.Reflection

''' <summary>
''' The Pro editor's canvas as FrmMain hosts it, on pictures made here, and the answers a user
''' gives the modal dialogs a job opens.
''' </summary>
Public Module ProHost
    Public ReadOnly Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ''' <summary>200 x 150: red, green, blue and yellow quarters.</summary>
    Public Function Blocks() As Bitmap
        Dim l_Bmp As New Bitmap(200, 150, Imaging.PixelFormat.Format24bppRgb)
        Using g As Graphics = Graphics.FromImage(l_Bmp)
            g.FillRectangle(Brushes.Red, 0, 0, 100, 75)
            g.FillRectangle(Brushes.Lime, 100, 0, 100, 75)
            g.FillRectangle(Brushes.Blue, 0, 75, 100, 75)
            g.FillRectangle(Brushes.Yellow, 100, 75, 100, 75)
        End Using
        Return l_Bmp
    End Function

    Public Function TempPath(ByVal l_Ext As String) As String
        Return Path.Combine(Path.GetTempPath(), "projobs_" & Guid.NewGuid().ToString("N") & l_Ext)
    End Function

    Public Function BlocksFile() As String
        Dim l_Path As String = TempPath(".png")
        Using l_Bmp As Bitmap = Blocks()
            l_Bmp.Save(l_Path, Imaging.ImageFormat.Png)
        End Using
        Return l_Path
    End Function

    ''' <summary>The editor on a shown form holding the blocks picture.</summary>
    Public Function NewEditor(ByRef l_Ctl As CtlPPPImager) As Form
        ' The test runner carries no product name, under which the dialogs keep their settings.
        If TelviNix.MdlMain.RegKeyBrandUser = "" Then TelviNix.MdlMain.RegKeyBrandUser = "ProJobs.Tests"
        Dim l_Form As New Form With {.Size = New Size(500, 400)}
        l_Ctl = New CtlPPPImager With {.Dock = DockStyle.Fill}
        l_Form.Controls.Add(l_Ctl)
        l_Form.Show()
        l_Ctl.CreateNewImage(Blocks(), "")
        Return l_Form
    End Function

    Public Function Flat(ByVal l_Ctl As CtlPPPImager) As Bitmap
        Return l_Ctl.GetEntireImageFlatView
    End Function

    ''' <summary>
    ''' Once a visible form that l_Match accepts opens (a modal dialog included), l_Answer runs on
    ''' it, as the user would fill it and press a button.
    ''' </summary>
    Public Sub WhenShown(ByVal l_Match As Func(Of Form, Boolean), ByVal l_Answer As Action(Of Form))
        Dim l_Timer As New Timer With {.Interval = 50}
        AddHandler l_Timer.Tick, Sub()
                                     For Each l_Frm As Form In Application.OpenForms
                                         If l_Frm.Visible AndAlso l_Match(l_Frm) Then
                                             l_Timer.Stop()
                                             l_Answer(l_Frm)
                                             Exit For
                                         End If
                                     Next
                                 End Sub
        l_Timer.Start()
    End Sub

    Public Sub WhenShown(Of T As Form)(ByVal l_Answer As Action(Of T))
        WhenShown(Function(f) TypeOf f Is T, Sub(f) l_Answer(CType(f, T)))
    End Sub

    ''' <summary>The next l_Count message boxes close as soon as they show; their texts go into l_Texts.</summary>
    Public Sub CloseMessageBoxes(ByVal l_Texts As List(Of String), ByVal l_Count As Integer)
        WhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
                  Sub(f)
                      l_Texts.Add(CStr(f.GetType().GetField("msgbox_text", Flags).GetValue(f)))
                      f.Close()
                      If l_Count > 1 Then CloseMessageBoxes(l_Texts, l_Count - 1)
                  End Sub)
    End Sub

    ''' <summary>The next script error log closes as soon as it shows; its text goes into l_Logs.</summary>
    Public Sub CloseErrorLog(ByVal l_Logs As List(Of String))
        WhenShown(Of FrmScriptErrLog)(Sub(f)
                                          l_Logs.Add(Field(f, "TextBox1").Text)
                                          Press(f, "BtnClose_Click")
                                      End Sub)
    End Sub

    ''' <summary>Runs a button's Click handler of a dialog, as a click on it does.</summary>
    Public Sub Press(ByVal l_Frm As Control, ByVal l_Handler As String)
        l_Frm.GetType().GetMethod(l_Handler, Flags).Invoke(l_Frm, New Object() {l_Frm, EventArgs.Empty})
    End Sub

    Public Function Field(ByVal l_Obj As Object, ByVal l_Name As String) As Object
        Dim l_Type As Type = l_Obj.GetType()
        Do
            Dim l_Field As FieldInfo = l_Type.GetField(l_Name, Flags)
            If l_Field IsNot Nothing Then Return l_Field.GetValue(l_Obj)
            Dim l_Prop As PropertyInfo = l_Type.GetProperty(l_Name, Flags)
            If l_Prop IsNot Nothing Then Return l_Prop.GetValue(l_Obj)
            l_Type = l_Type.BaseType
        Loop
    End Function
End Module

Public Module DialogAnswers
    ''' <summary>The program's save dialog answers l_Path, as when the user typed it and pressed Save.</summary>
    Public Sub SaveDialogAnswers(ByVal l_Path As String)
        WhenShown(Of FileSaveDialogWP)(Sub(f) f.GetType().GetMethod("CtlPreviewDialog1_SaveFile", Flags).Invoke(f, New Object() {l_Path}))
    End Sub
End Module

Public Module Typing
    ''' <summary>Types l_Text over the whole content of one of the program's number boxes.</summary>
    Public Sub TypeInto(ByVal l_Box As ClsPosNumTBox, ByVal l_Text As String)
        l_Box.SelectAll()
        For Each l_Char As Char In l_Text
            l_Box.SimulateKeyPress(l_Char)
        Next
    End Sub
End Module
