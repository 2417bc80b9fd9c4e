<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlCombinedPicker
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.RDBtnCustomize = New System.Windows.Forms.RadioButton()
        Me.RDBtnStandard = New System.Windows.Forms.RadioButton()
        Me.RadDropDownList1 = New Telerik.WinControls.UI.RadDropDownList()
        Me.SolmeBexPathSelect1 = New TelviNix.SolmeBexPathSelect()
        Me.CtlStylePicker1 = New TelviNix.CtlStylePicker()
        CType(Me.RadDropDownList1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'RDBtnCustomize
        '
        Me.RDBtnCustomize.Location = New System.Drawing.Point(3, 38)
        Me.RDBtnCustomize.Name = "RDBtnCustomize"
        Me.RDBtnCustomize.Size = New System.Drawing.Size(87, 17)
        Me.RDBtnCustomize.TabIndex = 3
        Me.RDBtnCustomize.Text = "Customize"
        Me.RDBtnCustomize.UseVisualStyleBackColor = true
        '
        'RDBtnStandard
        '
        Me.RDBtnStandard.Checked = true
        Me.RDBtnStandard.Location = New System.Drawing.Point(3, 3)
        Me.RDBtnStandard.Name = "RDBtnStandard"
        Me.RDBtnStandard.Size = New System.Drawing.Size(82, 17)
        Me.RDBtnStandard.TabIndex = 2
        Me.RDBtnStandard.TabStop = true
        Me.RDBtnStandard.Text = "Standard"
        Me.RDBtnStandard.UseVisualStyleBackColor = true
        '
        'RadDropDownList1
        '
        Me.RadDropDownList1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.RadDropDownList1.DropDownStyle = Telerik.WinControls.RadDropDownStyle.DropDownList
        Me.RadDropDownList1.Location = New System.Drawing.Point(80, 3)
        Me.RadDropDownList1.Name = "RadDropDownList1"
        Me.RadDropDownList1.Size = New System.Drawing.Size(166, 18)
        Me.RadDropDownList1.TabIndex = 4
        '
        'SolmeBexPathSelect1
        '
        Me.SolmeBexPathSelect1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.SolmeBexPathSelect1.DirectSelect = true
        Me.SolmeBexPathSelect1.Location = New System.Drawing.Point(80, 21)
        Me.SolmeBexPathSelect1.Name = "SolmeBexPathSelect1"
        Me.SolmeBexPathSelect1.Path = "C:\"
        Me.SolmeBexPathSelect1.SelectMode = TelviNix.SolmeBexPathSelect.PathSelectMode.FileSelect
        Me.SolmeBexPathSelect1.Size = New System.Drawing.Size(166, 20)
        Me.SolmeBexPathSelect1.TabIndex = 6
        '
        'CtlStylePicker1
        '
        Me.CtlStylePicker1.DropDownDefGradientsDir = Nothing
        Me.CtlStylePicker1.DropDownDefPatternsDir = Nothing
        Me.CtlStylePicker1.DropDownDefStyleDir = Nothing
        Me.CtlStylePicker1.GradientColorSetBrowsePath = Nothing
        Me.CtlStylePicker1.GradientColorSetBrowseRootPath = Nothing
        Me.CtlStylePicker1.Location = New System.Drawing.Point(91, 0)
        Me.CtlStylePicker1.Name = "CtlStylePicker1"
        Me.CtlStylePicker1.Size = New System.Drawing.Size(80, 61)
        Me.CtlStylePicker1.TabIndex = 5
        Me.CtlStylePicker1.Visible = false
        '
        'CtlCombinedPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CtlStylePicker1)
        Me.Controls.Add(Me.RadDropDownList1)
        Me.Controls.Add(Me.RDBtnStandard)
        Me.Controls.Add(Me.SolmeBexPathSelect1)
        Me.Controls.Add(Me.RDBtnCustomize)
        Me.Name = "CtlCombinedPicker"
        Me.Size = New System.Drawing.Size(251, 62)
        CType(Me.RadDropDownList1,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub
    Friend WithEvents RDBtnCustomize As System.Windows.Forms.RadioButton
    Friend WithEvents RDBtnStandard As System.Windows.Forms.RadioButton
    Friend WithEvents RadDropDownList1 As Telerik.WinControls.UI.RadDropDownList
    Friend WithEvents CtlStylePicker1 As CtlStylePicker
    Friend WithEvents SolmeBexPathSelect1 As SolmeBexPathSelect

End Class
