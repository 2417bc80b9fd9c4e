<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlColorHueSatPicker
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CtlColorWheel1 = New TelviNix.CtlColorWheel()
        Me.SuspendLayout()
        '
        'CtlColorWheel1
        '
        Me.CtlColorWheel1.BackColor = System.Drawing.SystemColors.Control
        Me.CtlColorWheel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlColorWheel1.Location = New System.Drawing.Point(0, 0)
        Me.CtlColorWheel1.Name = "CtlColorWheel1"
        Me.CtlColorWheel1.Size = New System.Drawing.Size(205, 200)
        Me.CtlColorWheel1.TabIndex = 0
        Me.CtlColorWheel1.WheelMargins = "0"
        '
        'CtlColorHueSatPicker
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CtlColorWheel1)
        Me.Name = "CtlColorHueSatPicker"
        Me.Size = New System.Drawing.Size(205, 200)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CtlColorWheel1 As TelviNix.CtlColorWheel

End Class
