<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MenuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuLayer = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuEffects = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMain = New System.Windows.Forms.ToolStrip()
        Me.TabControlPanels = New System.Windows.Forms.TabControl()
        Me.TabPageLayers = New System.Windows.Forms.TabPage()
        Me.CtlLayersManage1 = New TelviNix.CtlLayersManage()
        Me.TabPageHistory = New System.Windows.Forms.TabPage()
        Me.CtlHistoryManage1 = New TelviNix.CtlHistoryManage()
        Me.TabPageActions = New System.Windows.Forms.TabPage()
        Me.SolmeBexActionsManager1 = New TelviNix.SolmeBexActionsManager()
        Me.MenuStrip1.SuspendLayout()
        Me.TabControlPanels.SuspendLayout()
        Me.TabPageLayers.SuspendLayout()
        Me.TabPageHistory.SuspendLayout()
        Me.TabPageActions.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFile, Me.MenuEdit, Me.MenuImage, Me.MenuLayer, Me.MenuSelect, Me.MenuEffects, Me.MenuTools, Me.MenuView, Me.MenuWindow, Me.MenuHelp})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.MdiWindowListItem = Me.MenuWindow
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1200, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        'MenuFile
        '
        Me.MenuFile.Name = "MenuFile"
        Me.MenuFile.Text = "&File"
        '
        'MenuEdit
        '
        Me.MenuEdit.Name = "MenuEdit"
        Me.MenuEdit.Text = "&Edit"
        '
        'MenuImage
        '
        Me.MenuImage.Name = "MenuImage"
        Me.MenuImage.Text = "&Image"
        '
        'MenuLayer
        '
        Me.MenuLayer.Name = "MenuLayer"
        Me.MenuLayer.Text = "&Layer"
        '
        'MenuSelect
        '
        Me.MenuSelect.Name = "MenuSelect"
        Me.MenuSelect.Text = "&Select"
        '
        'MenuEffects
        '
        Me.MenuEffects.Name = "MenuEffects"
        Me.MenuEffects.Text = "Effe&cts"
        '
        'MenuTools
        '
        Me.MenuTools.Name = "MenuTools"
        Me.MenuTools.Text = "&Tools"
        '
        'MenuView
        '
        Me.MenuView.Name = "MenuView"
        Me.MenuView.Text = "&View"
        '
        'MenuWindow
        '
        Me.MenuWindow.Name = "MenuWindow"
        Me.MenuWindow.Text = "&Window"
        '
        'MenuHelp
        '
        Me.MenuHelp.Name = "MenuHelp"
        Me.MenuHelp.Text = "&Help"
        '
        'ToolStripMain
        '
        Me.ToolStripMain.Location = New System.Drawing.Point(0, 24)
        Me.ToolStripMain.Name = "ToolStripMain"
        Me.ToolStripMain.Size = New System.Drawing.Size(1200, 25)
        Me.ToolStripMain.TabIndex = 1
        '
        'TabControlPanels
        '
        Me.TabControlPanels.Controls.Add(Me.TabPageLayers)
        Me.TabControlPanels.Controls.Add(Me.TabPageHistory)
        Me.TabControlPanels.Controls.Add(Me.TabPageActions)
        Me.TabControlPanels.Dock = System.Windows.Forms.DockStyle.Right
        Me.TabControlPanels.Location = New System.Drawing.Point(880, 49)
        Me.TabControlPanels.Name = "TabControlPanels"
        Me.TabControlPanels.SelectedIndex = 0
        Me.TabControlPanels.Size = New System.Drawing.Size(320, 751)
        Me.TabControlPanels.TabIndex = 2
        '
        'TabPageLayers
        '
        Me.TabPageLayers.Controls.Add(Me.CtlLayersManage1)
        Me.TabPageLayers.Name = "TabPageLayers"
        Me.TabPageLayers.Size = New System.Drawing.Size(312, 725)
        Me.TabPageLayers.TabIndex = 0
        Me.TabPageLayers.Text = "Layers && Objects"
        '
        'CtlLayersManage1
        '
        Me.CtlLayersManage1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlLayersManage1.Name = "CtlLayersManage1"
        Me.CtlLayersManage1.TabIndex = 0
        '
        'TabPageHistory
        '
        Me.TabPageHistory.Controls.Add(Me.CtlHistoryManage1)
        Me.TabPageHistory.Name = "TabPageHistory"
        Me.TabPageHistory.Size = New System.Drawing.Size(312, 725)
        Me.TabPageHistory.TabIndex = 1
        Me.TabPageHistory.Text = "History"
        '
        'CtlHistoryManage1
        '
        Me.CtlHistoryManage1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlHistoryManage1.Name = "CtlHistoryManage1"
        Me.CtlHistoryManage1.TabIndex = 0
        '
        'TabPageActions
        '
        Me.TabPageActions.Controls.Add(Me.SolmeBexActionsManager1)
        Me.TabPageActions.Name = "TabPageActions"
        Me.TabPageActions.Size = New System.Drawing.Size(312, 725)
        Me.TabPageActions.TabIndex = 2
        Me.TabPageActions.Text = "Commands Script"
        '
        'SolmeBexActionsManager1
        '
        Me.SolmeBexActionsManager1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SolmeBexActionsManager1.Name = "SolmeBexActionsManager1"
        Me.SolmeBexActionsManager1.TabIndex = 0
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1200, 800)
        Me.Controls.Add(Me.TabControlPanels)
        Me.Controls.Add(Me.ToolStripMain)
        Me.Controls.Add(Me.MenuStrip1)
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmMain"
        Me.Text = "FrmMain"
        Me.TabPageLayers.ResumeLayout(False)
        Me.TabPageHistory.ResumeLayout(False)
        Me.TabPageActions.ResumeLayout(False)
        Me.TabControlPanels.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuLayer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuEffects As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents TabControlPanels As System.Windows.Forms.TabControl
    Friend WithEvents TabPageLayers As System.Windows.Forms.TabPage
    Friend WithEvents CtlLayersManage1 As TelviNix.CtlLayersManage
    Friend WithEvents TabPageHistory As System.Windows.Forms.TabPage
    Friend WithEvents CtlHistoryManage1 As TelviNix.CtlHistoryManage
    Friend WithEvents TabPageActions As System.Windows.Forms.TabPage
    Friend WithEvents SolmeBexActionsManager1 As TelviNix.SolmeBexActionsManager
End Class
