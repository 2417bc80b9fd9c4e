<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlGRTree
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SHTreeView1 = New Jam.Shell.ShellTreeView()
        CType(Me.SHTreeView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SHTreeView1
        '
        Me.SHTreeView1.ChangeDelay = 500
        Me.SHTreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SHTreeView1.Font = New System.Drawing.Font("Tahoma", 8.25!)
        Me.SHTreeView1.Location = New System.Drawing.Point(0, 0)
        Me.SHTreeView1.Name = "SHTreeView1"
        Me.SHTreeView1.NoFillOnStartup = True
        Me.SHTreeView1.RootedAt = Jam.Shell.ShellFolder.Desktop
        Me.SHTreeView1.RootedAtFileSystemFolder = ""
        Me.SHTreeView1.SelectedPath = ""
        Me.SHTreeView1.ShowColorCompressed = System.Drawing.Color.Empty
        Me.SHTreeView1.ShowColorEncrypted = System.Drawing.Color.Empty
        Me.SHTreeView1.Size = New System.Drawing.Size(364, 268)
        Me.SHTreeView1.Sorted = True
        Me.SHTreeView1.SpecialFolder = Jam.Shell.ShellFolder.Desktop
        Me.SHTreeView1.TabIndex = 0
        Me.SHTreeView1.TabStop = False
        '
        'CtlGRTree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SHTreeView1)
        Me.Name = "CtlGRTree"
        Me.Size = New System.Drawing.Size(364, 268)
        CType(Me.SHTreeView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SHTreeView1 As Jam.Shell.ShellTreeView

End Class
