<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStylePickerDropDown
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStylePickerDropDown))
        Me.TblSolidColors = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnMoreColors = New System.Windows.Forms.Button()
        Me.ChkColorPicker = New System.Windows.Forms.CheckBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.FileListBox1 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
        Me.TblGradients = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnBrowseGradients = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GBoxStyleBrowser = New System.Windows.Forms.GroupBox()
        Me.CtlStyleBrowser1 = New TelviNix.CtlStyleBrowser()
        Me.PanelMain = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TblStyles = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnBrowseStyles = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TblPatterns = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnBrowsePatterns = New System.Windows.Forms.Button()
        Me.GBoxColorPicker = New System.Windows.Forms.GroupBox()
        Me.CtlColorPicker1 = New TelviNix.CtlColorPicker()
        Me.PicColorTbl1 = New System.Windows.Forms.PictureBox()
        Me.GBboxStyleEditor = New System.Windows.Forms.GroupBox()
        Me.CtlStyleEditor1 = New TelviNix.CtlStyleEditor()
        Me.TimerLoadDefualts = New System.Windows.Forms.Timer(Me.components)
        Me.TblSolidColors.SuspendLayout()
        Me.TblGradients.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GBoxStyleBrowser.SuspendLayout()
        Me.PanelMain.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TblStyles.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TblPatterns.SuspendLayout()
        Me.GBoxColorPicker.SuspendLayout()
        CType(Me.PicColorTbl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBboxStyleEditor.SuspendLayout()
        Me.SuspendLayout()
        '
        'TblSolidColors
        '
        Me.TblSolidColors.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TblSolidColors.ColumnCount = 24
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.Controls.Add(Me.BtnMoreColors, 20, 2)
        Me.TblSolidColors.Controls.Add(Me.ChkColorPicker, 22, 2)
        Me.TblSolidColors.Location = New System.Drawing.Point(6, 18)
        Me.TblSolidColors.Name = "TblSolidColors"
        Me.TblSolidColors.RowCount = 4
        Me.TblSolidColors.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.TblSolidColors.Size = New System.Drawing.Size(288, 48)
        Me.TblSolidColors.TabIndex = 3
        '
        'BtnMoreColors
        '
        Me.TblSolidColors.SetColumnSpan(Me.BtnMoreColors, 2)
        Me.BtnMoreColors.FlatAppearance.BorderSize = 0
        Me.BtnMoreColors.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMoreColors.Image = My.Resources.Resources.Color_and_Thickness
        Me.BtnMoreColors.Location = New System.Drawing.Point(241, 25)
        Me.BtnMoreColors.Margin = New System.Windows.Forms.Padding(1)
        Me.BtnMoreColors.Name = "BtnMoreColors"
        Me.TblSolidColors.SetRowSpan(Me.BtnMoreColors, 2)
        Me.BtnMoreColors.Size = New System.Drawing.Size(20, 20)
        Me.BtnMoreColors.TabIndex = 1
        Me.BtnMoreColors.UseVisualStyleBackColor = True
        '
        'ChkColorPicker
        '
        Me.ChkColorPicker.Appearance = System.Windows.Forms.Appearance.Button
        Me.TblSolidColors.SetColumnSpan(Me.ChkColorPicker, 2)
        Me.ChkColorPicker.FlatAppearance.BorderSize = 0
        Me.ChkColorPicker.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkColorPicker.Image = My.Resources.Resources.Color_Picker1
        Me.ChkColorPicker.Location = New System.Drawing.Point(265, 25)
        Me.ChkColorPicker.Margin = New System.Windows.Forms.Padding(1)
        Me.ChkColorPicker.Name = "ChkColorPicker"
        Me.TblSolidColors.SetRowSpan(Me.ChkColorPicker, 2)
        Me.ChkColorPicker.Size = New System.Drawing.Size(20, 20)
        Me.ChkColorPicker.TabIndex = 2
        Me.ChkColorPicker.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Color Picker.png")
        '
        'FileListBox1
        '
        Me.FileListBox1.Enabled = False
        Me.FileListBox1.FormattingEnabled = True
        Me.FileListBox1.Location = New System.Drawing.Point(28, 220)
        Me.FileListBox1.Name = "FileListBox1"
        Me.FileListBox1.Pattern = "*.*"
        Me.FileListBox1.Size = New System.Drawing.Size(120, 17)
        Me.FileListBox1.TabIndex = 9
        Me.FileListBox1.Visible = False
        '
        'TblGradients
        '
        Me.TblGradients.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TblGradients.ColumnCount = 6
        Me.TblGradients.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblGradients.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblGradients.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblGradients.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblGradients.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblGradients.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblGradients.Controls.Add(Me.BtnBrowseGradients, 6, 0)
        Me.TblGradients.Location = New System.Drawing.Point(6, 18)
        Me.TblGradients.Name = "TblGradients"
        Me.TblGradients.RowCount = 1
        Me.TblGradients.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TblGradients.Size = New System.Drawing.Size(288, 51)
        Me.TblGradients.TabIndex = 10
        '
        'BtnBrowseGradients
        '
        Me.BtnBrowseGradients.FlatAppearance.BorderSize = 0
        Me.BtnBrowseGradients.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBrowseGradients.Image = My.Resources.Resources.Folder_Open
        Me.BtnBrowseGradients.Location = New System.Drawing.Point(256, 28)
        Me.BtnBrowseGradients.Name = "BtnBrowseGradients"
        Me.BtnBrowseGradients.Size = New System.Drawing.Size(50, 50)
        Me.BtnBrowseGradients.Padding = New System.Windows.Forms.Padding(0)
        Me.BtnBrowseGradients.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnBrowseGradients.TabIndex = 0
        Me.BtnBrowseGradients.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.TblSolidColors)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(301, 75)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Solid Colors"
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.TblGradients)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 83)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(301, 79)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Gradients"
        '
        'GBoxStyleBrowser
        '
        Me.GBoxStyleBrowser.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBoxStyleBrowser.Controls.Add(Me.CtlStyleBrowser1)
        Me.GBoxStyleBrowser.Location = New System.Drawing.Point(201, 321)
        Me.GBoxStyleBrowser.Name = "GBoxStyleBrowser"
        Me.GBoxStyleBrowser.Size = New System.Drawing.Size(252, 344)
        Me.GBoxStyleBrowser.TabIndex = 14
        Me.GBoxStyleBrowser.TabStop = False
        '
        'CtlStyleBrowser1
        '
        Me.CtlStyleBrowser1.InterfaceMode = TelviNix.CtlStyleBrowser.StyleBrowser_InterfaceType.StandardLook
        Me.CtlStyleBrowser1.Location = New System.Drawing.Point(5, 10)
        Me.CtlStyleBrowser1.Name = "CtlStyleBrowser1"
        Me.CtlStyleBrowser1.Size = New System.Drawing.Size(86, 62)
        Me.CtlStyleBrowser1.TabIndex = 0
        Me.CtlStyleBrowser1.ViewThumbSize = TelviNix.FixedThumbSize.Thumb_Small40
        Me.CtlStyleBrowser1.ViewTree = True
        '
        'PanelMain
        '
        Me.PanelMain.Controls.Add(Me.GroupBox4)
        Me.PanelMain.Controls.Add(Me.GroupBox3)
        Me.PanelMain.Controls.Add(Me.GroupBox1)
        Me.PanelMain.Controls.Add(Me.GroupBox2)
        Me.PanelMain.Location = New System.Drawing.Point(2, 0)
        Me.PanelMain.Name = "PanelMain"
        Me.PanelMain.Size = New System.Drawing.Size(305, 335)
        Me.PanelMain.TabIndex = 15
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.TblStyles)
        Me.GroupBox4.Location = New System.Drawing.Point(3, 250)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(301, 79)
        Me.GroupBox4.TabIndex = 13
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Styles && Effects"
        '
        'TblStyles
        '
        Me.TblStyles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TblStyles.ColumnCount = 6
        Me.TblStyles.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblStyles.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblStyles.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblStyles.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblStyles.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblStyles.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblStyles.Controls.Add(Me.BtnBrowseStyles, 6, 0)
        Me.TblStyles.Location = New System.Drawing.Point(6, 18)
        Me.TblStyles.Name = "TblStyles"
        Me.TblStyles.RowCount = 1
        Me.TblStyles.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TblStyles.Size = New System.Drawing.Size(288, 51)
        Me.TblStyles.TabIndex = 10
        '
        'BtnBrowseStyles
        '
        Me.BtnBrowseStyles.FlatAppearance.BorderSize = 0
        Me.BtnBrowseStyles.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBrowseStyles.Image = My.Resources.Resources.Folder_Open
        Me.BtnBrowseStyles.Location = New System.Drawing.Point(256, 28)
        Me.BtnBrowseStyles.Name = "BtnBrowseStyles"
        Me.BtnBrowseStyles.Size = New System.Drawing.Size(50, 50)
        Me.BtnBrowseStyles.Padding = New System.Windows.Forms.Padding(0)
        Me.BtnBrowseStyles.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnBrowseStyles.TabIndex = 0
        Me.BtnBrowseStyles.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.TblPatterns)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 167)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(301, 79)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Patterns"
        '
        'TblPatterns
        '
        Me.TblPatterns.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TblPatterns.ColumnCount = 6
        Me.TblPatterns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblPatterns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblPatterns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblPatterns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblPatterns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblPatterns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 16.666!))
        Me.TblPatterns.Controls.Add(Me.BtnBrowsePatterns, 6, 0)
        Me.TblPatterns.Location = New System.Drawing.Point(6, 18)
        Me.TblPatterns.Name = "TblPatterns"
        Me.TblPatterns.RowCount = 1
        Me.TblPatterns.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TblPatterns.Size = New System.Drawing.Size(288, 51)
        Me.TblPatterns.TabIndex = 10
        '
        'BtnBrowsePatterns
        '
        Me.BtnBrowsePatterns.FlatAppearance.BorderSize = 0
        Me.BtnBrowsePatterns.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBrowsePatterns.Image = My.Resources.Resources.Folder_Open
        Me.BtnBrowsePatterns.Location = New System.Drawing.Point(256, 28)
        Me.BtnBrowsePatterns.Name = "BtnBrowsePatterns"
        Me.BtnBrowsePatterns.Size = New System.Drawing.Size(50, 50)
        Me.BtnBrowsePatterns.Padding = New System.Windows.Forms.Padding(0)
        Me.BtnBrowsePatterns.Margin = New System.Windows.Forms.Padding(0)
        Me.BtnBrowsePatterns.TabIndex = 0
        Me.BtnBrowsePatterns.UseVisualStyleBackColor = True
        '
        'GBoxColorPicker
        '
        Me.GBoxColorPicker.Controls.Add(Me.CtlColorPicker1)
        Me.GBoxColorPicker.Location = New System.Drawing.Point(90, 363)
        Me.GBoxColorPicker.Name = "GBoxColorPicker"
        Me.GBoxColorPicker.Size = New System.Drawing.Size(236, 113)
        Me.GBoxColorPicker.TabIndex = 16
        Me.GBoxColorPicker.TabStop = False
        '
        'CtlColorPicker1
        '
        Me.CtlColorPicker1.BackButtonVisible = True
        Me.CtlColorPicker1.BtnDesignStyleVisible = True
        Me.CtlColorPicker1.EnableOpacity = False
        Me.CtlColorPicker1.Location = New System.Drawing.Point(4, 10)
        Me.CtlColorPicker1.Name = "CtlColorPicker1"
        Me.CtlColorPicker1.PicSelectedColorVisible = True
        Me.CtlColorPicker1.SelectedColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CtlColorPicker1.Size = New System.Drawing.Size(223, 250)
        Me.CtlColorPicker1.TabIndex = 0
        '
        'PicColorTbl1
        '
        Me.PicColorTbl1.Image = My.Resources.Resources.ColorTable2
        Me.PicColorTbl1.Location = New System.Drawing.Point(176, 220)
        Me.PicColorTbl1.Name = "PicColorTbl1"
        Me.PicColorTbl1.Size = New System.Drawing.Size(200, 200)
        Me.PicColorTbl1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicColorTbl1.TabIndex = 8
        Me.PicColorTbl1.TabStop = False
        Me.PicColorTbl1.Visible = False
        '
        'GBboxStyleEditor
        '
        Me.GBboxStyleEditor.Controls.Add(Me.CtlStyleEditor1)
        Me.GBboxStyleEditor.Location = New System.Drawing.Point(8, 321)
        Me.GBboxStyleEditor.Name = "GBboxStyleEditor"
        Me.GBboxStyleEditor.Size = New System.Drawing.Size(63, 101)
        Me.GBboxStyleEditor.TabIndex = 17
        Me.GBboxStyleEditor.TabStop = False
        Me.GBboxStyleEditor.Tag = ""
        '
        'CtlStyleEditor1
        '
        Me.CtlStyleEditor1.GradientColorSetBrowsePath = Nothing
        Me.CtlStyleEditor1.GradientColorSetBrowseRootPath = Nothing
        Me.CtlStyleEditor1.Location = New System.Drawing.Point(5, 11)
        Me.CtlStyleEditor1.Name = "CtlStyleEditor1"
        Me.CtlStyleEditor1.Size = New System.Drawing.Size(53, 86)
        Me.CtlStyleEditor1.TabIndex = 0
        Me.CtlStyleEditor1.Tag = ""
        Me.CtlStyleEditor1.TimerStyleChangedInterval = 200
        '
        'TimerLoadDefualts
        '
        Me.TimerLoadDefualts.Interval = 50
        '
        'FrmStylePickerDropDown
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(308, 429)
        Me.Controls.Add(Me.GBboxStyleEditor)
        Me.Controls.Add(Me.GBoxColorPicker)
        Me.Controls.Add(Me.GBoxStyleBrowser)
        Me.Controls.Add(Me.PanelMain)
        Me.Controls.Add(Me.FileListBox1)
        Me.Controls.Add(Me.PicColorTbl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmStylePickerDropDown"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Tag = "IC"
        Me.Text = "Style Picker"
        Me.TransparencyKey = System.Drawing.Color.FromArgb(CType(CType(1, Byte), Integer), CType(CType(1, Byte), Integer), CType(CType(1, Byte), Integer))
        Me.TblSolidColors.ResumeLayout(False)
        Me.TblGradients.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GBoxStyleBrowser.ResumeLayout(False)
        Me.PanelMain.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.TblStyles.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TblPatterns.ResumeLayout(False)
        Me.GBoxColorPicker.ResumeLayout(False)
        CType(Me.PicColorTbl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBboxStyleEditor.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TblSolidColors As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PicColorTbl1 As PictureBox
    Friend WithEvents BtnMoreColors As Button
    Friend WithEvents Timer1 As Timer
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents FileListBox1 As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
    Friend WithEvents ChkColorPicker As CheckBox
    Friend WithEvents TblGradients As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BtnBrowseGradients As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GBoxStyleBrowser As GroupBox
    Friend WithEvents PanelMain As Panel
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents TblStyles As TableLayoutPanel
    Friend WithEvents BtnBrowseStyles As Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents TblPatterns As TableLayoutPanel
    Friend WithEvents BtnBrowsePatterns As Button
    Friend WithEvents CtlStyleBrowser1 As CtlStyleBrowser
    Friend WithEvents GBoxColorPicker As GroupBox
    Friend WithEvents CtlColorPicker1 As CtlColorPicker
    Friend WithEvents GBboxStyleEditor As GroupBox
    Friend WithEvents CtlStyleEditor1 As CtlStyleEditor
    Friend WithEvents TimerLoadDefualts As Timer
End Class
