<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexThubmViewExtended
    Inherits System.Windows.Forms.UserControl

    'UserControl reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblFileName = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.SolmeBexThubmView1 = New SolmeBexThubmView()
        Me.SuspendLayout()
        '
        'LblFileName
        '
        Me.LblFileName.BackColor = System.Drawing.SystemColors.Control
        Me.LblFileName.ForeColor = System.Drawing.SystemColors.MenuText
        Me.LblFileName.Location = New System.Drawing.Point(44, 183)
        Me.LblFileName.Name = "LblFileName"
        Me.LblFileName.Size = New System.Drawing.Size(130, 17)
        Me.LblFileName.TabIndex = 1
        Me.LblFileName.Text = "LblFileName"
        Me.LblFileName.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(224, 222)
        Me.ShapeContainer1.TabIndex = 2
        Me.ShapeContainer1.TabStop = False
        '
        'RectangleShape1
        '
        Me.RectangleShape1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.RectangleShape1.BackColor = System.Drawing.SystemColors.Control
        Me.RectangleShape1.BorderColor = System.Drawing.SystemColors.ScrollBar
        Me.RectangleShape1.CornerRadius = 6
        Me.RectangleShape1.FillColor = System.Drawing.SystemColors.Control
        Me.RectangleShape1.FillStyle = Microsoft.VisualBasic.PowerPacks.FillStyle.Solid
        Me.RectangleShape1.Location = New System.Drawing.Point(0, 0)
        Me.RectangleShape1.Name = "RectangleShape1"
        Me.RectangleShape1.Size = New System.Drawing.Size(223, 221)
        '
        'SolmeBexThubmView1
        '
        Me.SolmeBexThubmView1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.SolmeBexThubmView1.BackColor = System.Drawing.Color.White
        Me.SolmeBexThubmView1.BGColor = System.Drawing.Color.White
        Me.SolmeBexThubmView1.Location = New System.Drawing.Point(44, 41)
        Me.SolmeBexThubmView1.Name = "SolmeBexThubmView1"
        Me.SolmeBexThubmView1.Size = New System.Drawing.Size(130, 139)
        Me.SolmeBexThubmView1.TabIndex = 0
        '
        'SolmeBexThubmViewExtended
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.LblFileName)
        Me.Controls.Add(Me.SolmeBexThubmView1)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.DoubleBuffered = True
        Me.Margin = New System.Windows.Forms.Padding(1)
        Me.Name = "SolmeBexThubmViewExtended"
        Me.Size = New System.Drawing.Size(224, 222)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SolmeBexThubmView1 As TelviNix.SolmeBexThubmView
    Friend WithEvents LblFileName As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents RectangleShape1 As Microsoft.VisualBasic.PowerPacks.RectangleShape

End Class
