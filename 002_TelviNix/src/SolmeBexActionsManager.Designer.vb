<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexActionsManager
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SolmeBexActionsManager))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBtnStartScriptRecord = New System.Windows.Forms.ToolStripButton()
        Me.TSLblRecording = New System.Windows.Forms.ToolStripLabel()
        Me.TSBtnStopScriptRecord = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnExecuteScript = New System.Windows.Forms.ToolStripButton()
        Me.TSBtnBatchExecute = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TSBtnClearScript = New System.Windows.Forms.ToolStripButton()
        Me.TimerRecording = New System.Windows.Forms.Timer(Me.components)
        Me.GBScriptLog = New System.Windows.Forms.GroupBox()
        Me.TxtScriptLog = New System.Windows.Forms.Label()
        Me.PB1 = New System.Windows.Forms.ProgressBar()
        Me.SolmeBexFilesExplorer1 = New TelviNix.SolmeBexFilesExplorer()
        Me.ToolStrip1.SuspendLayout()
        Me.GBScriptLog.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBtnStartScriptRecord, Me.TSLblRecording, Me.TSBtnStopScriptRecord, Me.ToolStripSeparator2, Me.TSBtnExecuteScript, Me.TSBtnBatchExecute, Me.ToolStripSeparator1, Me.TSBtnClearScript})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(445, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TSBtnStartScriptRecord
        '
        Me.TSBtnStartScriptRecord.Enabled = False
        Me.TSBtnStartScriptRecord.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TSBtnStartScriptRecord.Image = CType(resources.GetObject("TSBtnStartScriptRecord.Image"), System.Drawing.Image)
        Me.TSBtnStartScriptRecord.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnStartScriptRecord.Name = "TSBtnStartScriptRecord"
        Me.TSBtnStartScriptRecord.Size = New System.Drawing.Size(61, 22)
        Me.TSBtnStartScriptRecord.Text = "Record"
        Me.TSBtnStartScriptRecord.ToolTipText = "Start Record"
        '
        'TSLblRecording
        '
        Me.TSLblRecording.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TSLblRecording.Image = My.Resources.Resources.Record_Veldaria
        Me.TSLblRecording.Name = "TSLblRecording"
        Me.TSLblRecording.Size = New System.Drawing.Size(83, 22)
        Me.TSLblRecording.Text = "Recording..."
        '
        'TSBtnStopScriptRecord
        '
        Me.TSBtnStopScriptRecord.Enabled = False
        Me.TSBtnStopScriptRecord.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TSBtnStopScriptRecord.Image = CType(resources.GetObject("TSBtnStopScriptRecord.Image"), System.Drawing.Image)
        Me.TSBtnStopScriptRecord.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnStopScriptRecord.Name = "TSBtnStopScriptRecord"
        Me.TSBtnStopScriptRecord.Size = New System.Drawing.Size(49, 22)
        Me.TSBtnStopScriptRecord.Text = "Stop"
        Me.TSBtnStopScriptRecord.ToolTipText = "Stop Record"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'TSBtnExecuteScript
        '
        Me.TSBtnExecuteScript.Enabled = False
        Me.TSBtnExecuteScript.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TSBtnExecuteScript.Image = CType(resources.GetObject("TSBtnExecuteScript.Image"), System.Drawing.Image)
        Me.TSBtnExecuteScript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnExecuteScript.Name = "TSBtnExecuteScript"
        Me.TSBtnExecuteScript.Size = New System.Drawing.Size(66, 22)
        Me.TSBtnExecuteScript.Text = "Execute"
        Me.TSBtnExecuteScript.ToolTipText = "Execute Script"
        '
        'TSBtnBatchExecute
        '
        Me.TSBtnBatchExecute.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TSBtnBatchExecute.Image = CType(resources.GetObject("TSBtnBatchExecute.Image"), System.Drawing.Image)
        Me.TSBtnBatchExecute.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnBatchExecute.Name = "TSBtnBatchExecute"
        Me.TSBtnBatchExecute.Size = New System.Drawing.Size(96, 22)
        Me.TSBtnBatchExecute.Text = "Batch Execute"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'TSBtnClearScript
        '
        Me.TSBtnClearScript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TSBtnClearScript.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TSBtnClearScript.Image = CType(resources.GetObject("TSBtnClearScript.Image"), System.Drawing.Image)
        Me.TSBtnClearScript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TSBtnClearScript.Name = "TSBtnClearScript"
        Me.TSBtnClearScript.Size = New System.Drawing.Size(23, 22)
        Me.TSBtnClearScript.Text = "Clear Script"
        '
        'TimerRecording
        '
        Me.TimerRecording.Interval = 500
        '
        'GBScriptLog
        '
        Me.GBScriptLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GBScriptLog.Controls.Add(Me.TxtScriptLog)
        Me.GBScriptLog.Controls.Add(Me.PB1)
        Me.GBScriptLog.Location = New System.Drawing.Point(3, 28)
        Me.GBScriptLog.Name = "GBScriptLog"
        Me.GBScriptLog.Size = New System.Drawing.Size(320, 205)
        Me.GBScriptLog.TabIndex = 2
        Me.GBScriptLog.TabStop = False
        '
        'TxtScriptLog
        '
        Me.TxtScriptLog.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TxtScriptLog.ForeColor = System.Drawing.SystemColors.MenuText
        Me.TxtScriptLog.Location = New System.Drawing.Point(13, 45)
        Me.TxtScriptLog.Name = "TxtScriptLog"
        Me.TxtScriptLog.Size = New System.Drawing.Size(293, 145)
        Me.TxtScriptLog.TabIndex = 1
        Me.TxtScriptLog.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PB1
        '
        Me.PB1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PB1.Location = New System.Drawing.Point(13, 19)
        Me.PB1.Name = "PB1"
        Me.PB1.Size = New System.Drawing.Size(293, 19)
        Me.PB1.TabIndex = 0
        '
        'SolmeBexFilesExplorer1
        '
        Me.SolmeBexFilesExplorer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolmeBexFilesExplorer1.Location = New System.Drawing.Point(3, -3)
        Me.SolmeBexFilesExplorer1.Name = "SolmeBexFilesExplorer1"
        Me.SolmeBexFilesExplorer1.Size = New System.Drawing.Size(439, 293)
        Me.SolmeBexFilesExplorer1.TabIndex = 1
        Me.SolmeBexFilesExplorer1.ViewThumbSize = TelviNix.FixedThumbSize.Thumb_Small100
        Me.SolmeBexFilesExplorer1.ViewTree = True
        '
        'SolmeBexActionsManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GBScriptLog)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.SolmeBexFilesExplorer1)
        Me.Name = "SolmeBexActionsManager"
        Me.Size = New System.Drawing.Size(445, 293)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GBScriptLog.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBtnStartScriptRecord As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBtnStopScriptRecord As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TSBtnClearScript As System.Windows.Forms.ToolStripButton
    Friend WithEvents SolmeBexFilesExplorer1 As TelviNix.SolmeBexFilesExplorer
    Friend WithEvents TSBtnExecuteScript As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TimerRecording As System.Windows.Forms.Timer
    Friend WithEvents TSLblRecording As System.Windows.Forms.ToolStripLabel
    Friend WithEvents GBScriptLog As System.Windows.Forms.GroupBox
    Friend WithEvents PB1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TSBtnBatchExecute As System.Windows.Forms.ToolStripButton
    Friend WithEvents TxtScriptLog As System.Windows.Forms.Label
End Class
