<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlCustFileDlg
    Inherits FileDialogExtenders.FileDialogControlBase

    'Control overrides dispose to clean up the component list.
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
        Me.SolmeBexThubmView1 = New TelviNix.SolmeBexThubmView()
        Me.SolmeBexThubmInfo1 = New TelviNix.SolmeBexThubmInfo()
        Me.SuspendLayout()
        '
        'SolmeBexThubmView1
        '
        Me.SolmeBexThubmView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SolmeBexThubmView1.BackColor = System.Drawing.SystemColors.Control
        Me.SolmeBexThubmView1.BGColor = System.Drawing.SystemColors.Control
        Me.SolmeBexThubmView1.Location = New System.Drawing.Point(13, 12)
        Me.SolmeBexThubmView1.Name = "SolmeBexThubmView1"
        Me.SolmeBexThubmView1.PrviewImageBmp = Nothing
        Me.SolmeBexThubmView1.Size = New System.Drawing.Size(304, 232)
        Me.SolmeBexThubmView1.TabIndex = 0
        '
        'SolmeBexThubmInfo1
        '
        Me.SolmeBexThubmInfo1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolmeBexThubmInfo1.Location = New System.Drawing.Point(13, 262)
        Me.SolmeBexThubmInfo1.Name = "SolmeBexThubmInfo1"
        Me.SolmeBexThubmInfo1.Size = New System.Drawing.Size(313, 158)
        Me.SolmeBexThubmInfo1.TabIndex = 1
        '
        'CtlCustFileDlg
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SolmeBexThubmInfo1)
        Me.Controls.Add(Me.SolmeBexThubmView1)
        Me.Name = "CtlCustFileDlg"
        Me.Size = New System.Drawing.Size(329, 423)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SolmeBexThubmView1 As TelviNix.SolmeBexThubmView
    Friend WithEvents SolmeBexThubmInfo1 As TelviNix.SolmeBexThubmInfo

End Class
