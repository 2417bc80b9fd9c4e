<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmObjectsTreeBrowser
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmObjectsTreeBrowser))
        Me.SolmeBexFilesExplorer1 = New SolmeBexFilesExplorer()
        Me.BtnCancel = New SolmeBexCancelBtn()
        Me.BtnLoad = New System.Windows.Forms.Button()
        Me.BtnHelp = New SolmeBexHelpBtn()
        Me.SuspendLayout()
        '
        'SolmeBexFilesExplorer1
        '
        Me.SolmeBexFilesExplorer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolmeBexFilesExplorer1.DownloadMoreLink = "http://www.editor-downloads.example/editor_v3/cgi-bin/MainRouter1.aspx?Na" & _
    "vigatationID=DownlodMoreStuff"
        Me.SolmeBexFilesExplorer1.EnableDownloadMore = True
        Me.SolmeBexFilesExplorer1.Location = New System.Drawing.Point(0, 0)
        Me.SolmeBexFilesExplorer1.Name = "SolmeBexFilesExplorer1"
        Me.SolmeBexFilesExplorer1.Size = New System.Drawing.Size(505, 418)
        Me.SolmeBexFilesExplorer1.TabIndex = 0
        Me.SolmeBexFilesExplorer1.ViewThumbSize = FixedThumbSize.Thumb_Small100
        Me.SolmeBexFilesExplorer1.ViewTree = True
        '
        'BtnCancel
        '
        Me.BtnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Image = CType(resources.GetObject("BtnCancel.Image"), System.Drawing.Image)
        Me.BtnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCancel.Location = New System.Drawing.Point(511, 37)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.SetAsAcceptAutomatically = "True"
        Me.BtnCancel.Size = New System.Drawing.Size(95, 26)
        Me.BtnCancel.TabIndex = 18
        Me.BtnCancel.Text = "  Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnLoad
        '
        Me.BtnLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnLoad.Image = My.Resources.Resources.Download
        Me.BtnLoad.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnLoad.Location = New System.Drawing.Point(511, 8)
        Me.BtnLoad.Name = "BtnLoad"
        Me.BtnLoad.Size = New System.Drawing.Size(95, 25)
        Me.BtnLoad.TabIndex = 20
        Me.BtnLoad.Text = "Download"
        Me.BtnLoad.UseVisualStyleBackColor = True
        '
        'BtnHelp
        '
        Me.BtnHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnHelp.Image = CType(resources.GetObject("BtnHelp.Image"), System.Drawing.Image)
        Me.BtnHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHelp.Location = New System.Drawing.Point(578, 387)
        Me.BtnHelp.Name = "BtnHelp"
        Me.BtnHelp.Size = New System.Drawing.Size(28, 24)
        Me.BtnHelp.TabIndex = 19
        Me.BtnHelp.UseVisualStyleBackColor = True
        '
        'FrmObjectsTreeBrowser
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(615, 418)
        Me.Controls.Add(Me.BtnLoad)
        Me.Controls.Add(Me.BtnHelp)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.SolmeBexFilesExplorer1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmObjectsTreeBrowser"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "IC"
        Me.Text = "Objects Browser"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SolmeBexFilesExplorer1 As TelviNix.SolmeBexFilesExplorer
    Friend WithEvents BtnHelp As TelviNix.SolmeBexHelpBtn
    Friend WithEvents BtnCancel As TelviNix.SolmeBexCancelBtn
    Friend WithEvents BtnLoad As System.Windows.Forms.Button
End Class
