<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBrushDynamics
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBrushDynamics))
        Me.BtnHelp = New TelviNix.SolmeBexHelpBtn()
        Me.BtnCancel = New TelviNix.SolmeBexCancelBtn()
        Me.BtnOK = New TelviNix.SolmeBexOKBtn()
        Me.SolmeBexPaintbrushDynamicsManager1 = New TelviNix.SolmeBexPaintbrushDynamicsManager()
        Me.BtnResetAll = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Image = CType(resources.GetObject("BtnHelp.Image"), System.Drawing.Image)
        Me.BtnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHelp.Location = New System.Drawing.Point(796, 502)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(28, 24)
        Me.BtnHelp.TabIndex = 33
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Image = CType(resources.GetObject("BtnCancel.Image"), System.Drawing.Image)
        Me.BtnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCancel.Location = New System.Drawing.Point(720, 35)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.SetAsAcceptAutomatically = "True"
        Me.BtnCancel.Size = New System.Drawing.Size(104, 24)
        Me.BtnCancel.TabIndex = 32
        Me.BtnCancel.Text = "  Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.Image = CType(resources.GetObject("BtnOK.Image"), System.Drawing.Image)
        Me.BtnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnOK.Location = New System.Drawing.Point(720, 5)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.SetAsAcceptAutomatically = "True"
        Me.BtnOK.Size = New System.Drawing.Size(104, 24)
        Me.BtnOK.TabIndex = 31
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'SolmeBexPaintbrushDynamicsManager1
        '
        Me.SolmeBexPaintbrushDynamicsManager1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolmeBexPaintbrushDynamicsManager1.Location = New System.Drawing.Point(6, -1)
        Me.SolmeBexPaintbrushDynamicsManager1.Name = "SolmeBexPaintbrushDynamicsManager1"
        Me.SolmeBexPaintbrushDynamicsManager1.Size = New System.Drawing.Size(708, 526)
        Me.SolmeBexPaintbrushDynamicsManager1.TabIndex = 0
        '
        'BtnResetAll
        '
        Me.BtnResetAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnResetAll.Image = CType(resources.GetObject("BtnResetAll.Image"), System.Drawing.Image)
        Me.BtnResetAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnResetAll.Location = New System.Drawing.Point(720, 502)
        Me.BtnResetAll.Name = "BtnResetAll"
        Me.BtnResetAll.Size = New System.Drawing.Size(73, 24)
        Me.BtnResetAll.TabIndex = 34
        Me.BtnResetAll.Text = "Reset All"
        Me.BtnResetAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.BtnResetAll.UseVisualStyleBackColor = True
        '
        'FrmBrushDynamics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(830, 530)
        Me.Controls.Add(Me.BtnResetAll)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.SolmeBexPaintbrushDynamicsManager1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmBrushDynamics"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "IC"
        Me.Text = "Brush Dynamic Properties"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SolmeBexPaintbrushDynamicsManager1 As TelviNix.SolmeBexPaintbrushDynamicsManager
    Friend WithEvents BtnCancel As TelviNix.SolmeBexCancelBtn
    Friend WithEvents BtnOK As TelviNix.SolmeBexOKBtn
    Friend WithEvents BtnHelp As TelviNix.SolmeBexHelpBtn
    Friend WithEvents BtnResetAll As System.Windows.Forms.Button
End Class
