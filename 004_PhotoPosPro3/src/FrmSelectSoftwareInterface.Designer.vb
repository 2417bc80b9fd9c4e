<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSelectSoftwareInterface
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
        Me.GBMain = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.RDNoviceInterfcae = New System.Windows.Forms.RadioButton
        Me.RDProInterface = New System.Windows.Forms.RadioButton
        Me.ChkShowOnStartup = New System.Windows.Forms.CheckBox
        Me.BtnNext = New System.Windows.Forms.Button
        Me.GBMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBMain
        '
        Me.GBMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GBMain.Controls.Add(Me.Label1)
        Me.GBMain.Controls.Add(Me.RDNoviceInterfcae)
        Me.GBMain.Controls.Add(Me.RDProInterface)
        Me.GBMain.Location = New System.Drawing.Point(8, 3)
        Me.GBMain.Name = "GBMain"
        Me.GBMain.Size = New System.Drawing.Size(979, 502)
        Me.GBMain.TabIndex = 2
        Me.GBMain.TabStop = False
        Me.GBMain.Tag = ""
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(945, 23)
        Me.Label1.TabIndex = 4
        Me.Label1.Tag = ""
        Me.Label1.Text = "Welcome Photo Pos Pro User. Please select the desired software interface"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RDNoviceInterfcae
        '
        Me.RDNoviceInterfcae.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RDNoviceInterfcae.Appearance = System.Windows.Forms.Appearance.Button
        Me.RDNoviceInterfcae.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.RDNoviceInterfcae.Image = My.Resources.Resources.ScreenShotBlackNovice_450A
        Me.RDNoviceInterfcae.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.RDNoviceInterfcae.Location = New System.Drawing.Point(509, 55)
        Me.RDNoviceInterfcae.Name = "RDNoviceInterfcae"
        Me.RDNoviceInterfcae.Size = New System.Drawing.Size(462, 434)
        Me.RDNoviceInterfcae.TabIndex = 3
        Me.RDNoviceInterfcae.Tag = ""
        Me.RDNoviceInterfcae.Text = vbCrLf & "Start with NOVICE interface"
        Me.RDNoviceInterfcae.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RDNoviceInterfcae.UseVisualStyleBackColor = True
        '
        'RDProInterface
        '
        Me.RDProInterface.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RDProInterface.Appearance = System.Windows.Forms.Appearance.Button
        Me.RDProInterface.Checked = True
        Me.RDProInterface.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.RDProInterface.Image = My.Resources.Resources.ScreenShotBlack_450
        Me.RDProInterface.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.RDProInterface.Location = New System.Drawing.Point(11, 55)
        Me.RDProInterface.Name = "RDProInterface"
        Me.RDProInterface.Size = New System.Drawing.Size(462, 434)
        Me.RDProInterface.TabIndex = 2
        Me.RDProInterface.TabStop = True
        Me.RDProInterface.Tag = ""
        Me.RDProInterface.Text = vbCrLf & "Start with PRO interface"
        Me.RDProInterface.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.RDProInterface.UseVisualStyleBackColor = True
        '
        'ChkShowOnStartup
        '
        Me.ChkShowOnStartup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ChkShowOnStartup.AutoSize = True
        Me.ChkShowOnStartup.Checked = True
        Me.ChkShowOnStartup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ChkShowOnStartup.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.ChkShowOnStartup.Location = New System.Drawing.Point(12, 517)
        Me.ChkShowOnStartup.Name = "ChkShowOnStartup"
        Me.ChkShowOnStartup.Size = New System.Drawing.Size(701, 21)
        Me.ChkShowOnStartup.TabIndex = 3
        Me.ChkShowOnStartup.Tag = ""
        Me.ChkShowOnStartup.Text = "Show this screen on startup (You can always change the software using the ""Pro/N" & _
            "ovice Interface"" buttons)"
        Me.ChkShowOnStartup.UseVisualStyleBackColor = True
        '
        'BtnNext
        '
        Me.BtnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.BtnNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnNext.Location = New System.Drawing.Point(885, 511)
        Me.BtnNext.Name = "BtnNext"
        Me.BtnNext.Size = New System.Drawing.Size(102, 33)
        Me.BtnNext.TabIndex = 4
        Me.BtnNext.Tag = ""
        Me.BtnNext.Text = "Next >>>"
        Me.BtnNext.UseVisualStyleBackColor = True
        '
        'FrmSelectSoftwareInterface
        '
        Me.AcceptButton = Me.BtnNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(994, 550)
        Me.ControlBox = False
        Me.Controls.Add(Me.BtnNext)
        Me.Controls.Add(Me.ChkShowOnStartup)
        Me.Controls.Add(Me.GBMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSelectSoftwareInterface"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "XC"
        Me.Text = "Interface Select"
        Me.GBMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GBMain As System.Windows.Forms.GroupBox
    Friend WithEvents RDNoviceInterfcae As System.Windows.Forms.RadioButton
    Friend WithEvents RDProInterface As System.Windows.Forms.RadioButton
    Friend WithEvents ChkShowOnStartup As System.Windows.Forms.CheckBox
    Friend WithEvents BtnNext As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
