<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmRegApp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRegApp))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LblGetFreeTrial = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtRegKey = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtMacAddr = New System.Windows.Forms.TextBox()
        Me.BtnCancel = New TelviNix.SolmeBexCancelBtn()
        Me.BtnOK = New TelviNix.SolmeBexOKBtn()
        Me.BtnBuyNow = New System.Windows.Forms.Button()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.BtnGetFreeTrial = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(-2, 80)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Registration ID:"
        '
        'LblGetFreeTrial
        '
        Me.LblGetFreeTrial.BackColor = System.Drawing.Color.White
        Me.LblGetFreeTrial.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LblGetFreeTrial.Font = New System.Drawing.Font("Arial", 16.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.LblGetFreeTrial.ForeColor = System.Drawing.Color.RoyalBlue
        Me.LblGetFreeTrial.Location = New System.Drawing.Point(707, 328)
        Me.LblGetFreeTrial.Name = "LblGetFreeTrial"
        Me.LblGetFreeTrial.Size = New System.Drawing.Size(246, 79)
        Me.LblGetFreeTrial.TabIndex = 5
        Me.LblGetFreeTrial.Text = "Get ~ days free Premium Version Trial"
        Me.LblGetFreeTrial.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblGetFreeTrial.Visible = False
        '
        'Label3
        '
        Me.Label3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(-1, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(252, 50)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "To activate your premium version please enter the registration key exactly as it " & _
            "was sent to you"
        '
        'TxtRegKey
        '
        Me.TxtRegKey.BackColor = System.Drawing.Color.White
        Me.TxtRegKey.ForeColor = System.Drawing.Color.Black
        Me.TxtRegKey.Location = New System.Drawing.Point(103, 112)
        Me.TxtRegKey.Name = "TxtRegKey"
        Me.TxtRegKey.Size = New System.Drawing.Size(136, 20)
        Me.TxtRegKey.TabIndex = 3
        Me.TxtRegKey.Tag = "XC"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(-2, 115)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Registration Key:"
        '
        'TxtMacAddr
        '
        Me.TxtMacAddr.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.TxtMacAddr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.TxtMacAddr.Location = New System.Drawing.Point(103, 77)
        Me.TxtMacAddr.Name = "TxtMacAddr"
        Me.TxtMacAddr.ReadOnly = True
        Me.TxtMacAddr.Size = New System.Drawing.Size(136, 20)
        Me.TxtMacAddr.TabIndex = 1
        Me.TxtMacAddr.Tag = "XC"
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.BackColor = System.Drawing.Color.White
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.BtnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnCancel.Image = CType(resources.GetObject("BtnCancel.Image"), System.Drawing.Image)
        Me.BtnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCancel.Location = New System.Drawing.Point(702, 430)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.SetAsAcceptAutomatically = "True"
        Me.BtnCancel.Size = New System.Drawing.Size(117, 24)
        Me.BtnCancel.TabIndex = 12
        Me.BtnCancel.Tag = "XC"
        Me.BtnCancel.Text = "  Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = False
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.BackColor = System.Drawing.Color.White
        Me.BtnOK.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.BtnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnOK.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnOK.Image = CType(resources.GetObject("BtnOK.Image"), System.Drawing.Image)
        Me.BtnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnOK.Location = New System.Drawing.Point(824, 430)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.SetAsAcceptAutomatically = "True"
        Me.BtnOK.Size = New System.Drawing.Size(117, 24)
        Me.BtnOK.TabIndex = 11
        Me.BtnOK.Tag = "XC"
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = False
        '
        'BtnBuyNow
        '
        Me.BtnBuyNow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnBuyNow.BackColor = System.Drawing.Color.White
        Me.BtnBuyNow.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.BtnBuyNow.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnBuyNow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.BtnBuyNow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnBuyNow.Image = My.Resources.Resources.Unlock1
        Me.BtnBuyNow.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnBuyNow.Location = New System.Drawing.Point(700, 460)
        Me.BtnBuyNow.Name = "BtnBuyNow"
        Me.BtnBuyNow.Size = New System.Drawing.Size(241, 54)
        Me.BtnBuyNow.TabIndex = 13
        Me.BtnBuyNow.Tag = "XC"
        Me.BtnBuyNow.Text = "Get Key/More Info" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.BtnBuyNow.UseVisualStyleBackColor = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebBrowser1.Location = New System.Drawing.Point(2, 2)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScrollBarsEnabled = False
        Me.WebBrowser1.Size = New System.Drawing.Size(978, 611)
        Me.WebBrowser1.TabIndex = 14
        Me.WebBrowser1.Url = New System.Uri("", System.UriKind.Relative)
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.TxtRegKey)
        Me.Panel1.Controls.Add(Me.TxtMacAddr)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Location = New System.Drawing.Point(702, 176)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(254, 160)
        Me.Panel1.TabIndex = 15
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(-2, -2)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(161, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Premium Version Activation"
        '
        'BtnGetFreeTrial
        '
        Me.BtnGetFreeTrial.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BtnGetFreeTrial.BackColor = System.Drawing.Color.White
        Me.BtnGetFreeTrial.FlatAppearance.BorderColor = System.Drawing.Color.Silver
        Me.BtnGetFreeTrial.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnGetFreeTrial.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(177, Byte))
        Me.BtnGetFreeTrial.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.BtnGetFreeTrial.Image = My.Resources.Resources.Favorites
        Me.BtnGetFreeTrial.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnGetFreeTrial.Location = New System.Drawing.Point(700, 521)
        Me.BtnGetFreeTrial.Name = "BtnGetFreeTrial"
        Me.BtnGetFreeTrial.Size = New System.Drawing.Size(241, 54)
        Me.BtnGetFreeTrial.TabIndex = 16
        Me.BtnGetFreeTrial.Tag = "XC"
        Me.BtnGetFreeTrial.Text = "Get ~ days free" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "premium version"
        Me.BtnGetFreeTrial.UseVisualStyleBackColor = False
        '
        'FrmRegApp
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(982, 615)
        Me.Controls.Add(Me.LblGetFreeTrial)
        Me.Controls.Add(Me.BtnGetFreeTrial)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BtnBuyNow)
        Me.Controls.Add(Me.WebBrowser1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmRegApp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "IC"
        Me.Text = "Premium Version"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxtMacAddr As System.Windows.Forms.TextBox
    Friend WithEvents TxtRegKey As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents BtnCancel As TelviNix.SolmeBexCancelBtn
    Friend WithEvents BtnOK As TelviNix.SolmeBexOKBtn
    Friend WithEvents BtnBuyNow As System.Windows.Forms.Button
    Friend WithEvents LblGetFreeTrial As System.Windows.Forms.Label
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BtnGetFreeTrial As System.Windows.Forms.Button
End Class
