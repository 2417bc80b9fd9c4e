<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexBrushShapeSelect
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPageBitmapBased = New System.Windows.Forms.TabPage()
        Me.SolmeBexFilesExplorer1 = New TelviNix.SolmeBexFilesExplorer()
        Me.TabPageVectorBased = New System.Windows.Forms.TabPage()
        Me.SolmeBexVectorPathSelect1 = New TelviNix.SolmeBexVectorPathSelect()
        Me.TabControl1.SuspendLayout()
        Me.TabPageBitmapBased.SuspendLayout()
        Me.TabPageVectorBased.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageBitmapBased)
        Me.TabControl1.Controls.Add(Me.TabPageVectorBased)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(350, 350)
        Me.TabControl1.TabIndex = 0
        '
        'TabPageBitmapBased
        '
        Me.TabPageBitmapBased.Controls.Add(Me.SolmeBexFilesExplorer1)
        Me.TabPageBitmapBased.Location = New System.Drawing.Point(4, 22)
        Me.TabPageBitmapBased.Name = "TabPageBitmapBased"
        Me.TabPageBitmapBased.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageBitmapBased.Size = New System.Drawing.Size(342, 324)
        Me.TabPageBitmapBased.TabIndex = 1
        Me.TabPageBitmapBased.Text = "Raster Brushes"
        Me.TabPageBitmapBased.UseVisualStyleBackColor = True
        '
        'SolmeBexFilesExplorer1
        '
        Me.SolmeBexFilesExplorer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SolmeBexFilesExplorer1.Location = New System.Drawing.Point(3, 3)
        Me.SolmeBexFilesExplorer1.Name = "SolmeBexFilesExplorer1"
        Me.SolmeBexFilesExplorer1.Size = New System.Drawing.Size(336, 318)
        Me.SolmeBexFilesExplorer1.TabIndex = 0
        Me.SolmeBexFilesExplorer1.ViewThumbSize = TelviNix.FixedThumbSize.Thumb_Small100
        Me.SolmeBexFilesExplorer1.ViewTree = True
        '
        'TabPageVectorBased
        '
        Me.TabPageVectorBased.Controls.Add(Me.SolmeBexVectorPathSelect1)
        Me.TabPageVectorBased.Location = New System.Drawing.Point(4, 22)
        Me.TabPageVectorBased.Name = "TabPageVectorBased"
        Me.TabPageVectorBased.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageVectorBased.Size = New System.Drawing.Size(342, 324)
        Me.TabPageVectorBased.TabIndex = 0
        Me.TabPageVectorBased.Text = "Vectorial Brushes"
        Me.TabPageVectorBased.UseVisualStyleBackColor = True
        '
        'SolmeBexVectorPathSelect1
        '
        Me.SolmeBexVectorPathSelect1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SolmeBexVectorPathSelect1.Location = New System.Drawing.Point(3, 3)
        Me.SolmeBexVectorPathSelect1.MinimumSize = New System.Drawing.Size(50, 50)
        Me.SolmeBexVectorPathSelect1.Name = "SolmeBexVectorPathSelect1"
        Me.SolmeBexVectorPathSelect1.Size = New System.Drawing.Size(336, 318)
        Me.SolmeBexVectorPathSelect1.TabIndex = 0
        '
        'SolmeBexBrushShapeSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "SolmeBexBrushShapeSelect"
        Me.Size = New System.Drawing.Size(350, 350)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageBitmapBased.ResumeLayout(False)
        Me.TabPageVectorBased.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageVectorBased As System.Windows.Forms.TabPage
    Friend WithEvents TabPageBitmapBased As System.Windows.Forms.TabPage
    Friend WithEvents SolmeBexVectorPathSelect1 As TelviNix.SolmeBexVectorPathSelect
    Friend WithEvents SolmeBexFilesExplorer1 As TelviNix.SolmeBexFilesExplorer
End Class
