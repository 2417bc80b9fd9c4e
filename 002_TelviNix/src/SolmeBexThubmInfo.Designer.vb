<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexThubmInfo
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblInfo = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LblInfo
        '
        Me.LblInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblInfo.Location = New System.Drawing.Point(0, 0)
        Me.LblInfo.Name = "LblInfo"
        Me.LblInfo.Size = New System.Drawing.Size(168, 158)
        Me.LblInfo.TabIndex = 0
        '
        'SolmeBexThubmInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LblInfo)
        Me.Name = "SolmeBexThubmInfo"
        Me.Size = New System.Drawing.Size(168, 158)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblInfo As System.Windows.Forms.Label

End Class
