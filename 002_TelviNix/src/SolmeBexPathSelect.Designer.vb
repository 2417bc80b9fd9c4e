<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexPathSelect
    Inherits System.Windows.Forms.UserControl

    'UserControl Überschreibungen löscht die Komponentenliste.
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

    'Wird vom Windows Form Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TxtPath = New System.Windows.Forms.TextBox()
        Me.BtnSelectFolder = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TxtPath
        '
        Me.TxtPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TxtPath.Location = New System.Drawing.Point(0, 0)
        Me.TxtPath.Name = "TxtPath"
        Me.TxtPath.ReadOnly = True
        Me.TxtPath.Size = New System.Drawing.Size(163, 20)
        Me.TxtPath.TabIndex = 0
        '
        'BtnSelectFolder
        '
        Me.BtnSelectFolder.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSelectFolder.FlatAppearance.BorderSize = 0
        Me.BtnSelectFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSelectFolder.Image = Global.TelviNix.My.Resources.Resources.Open
        Me.BtnSelectFolder.Location = New System.Drawing.Point(166, 0)
        Me.BtnSelectFolder.Name = "BtnSelectFolder"
        Me.BtnSelectFolder.Size = New System.Drawing.Size(20, 20)
        Me.BtnSelectFolder.TabIndex = 1
        Me.BtnSelectFolder.UseVisualStyleBackColor = True
        '
        'SolmeBexPathSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BtnSelectFolder)
        Me.Controls.Add(Me.TxtPath)
        Me.Name = "SolmeBexPathSelect"
        Me.Size = New System.Drawing.Size(186, 20)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TxtPath As System.Windows.Forms.TextBox
    Friend WithEvents BtnSelectFolder As System.Windows.Forms.Button

End Class
