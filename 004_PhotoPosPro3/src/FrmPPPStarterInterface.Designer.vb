<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPPPStarterInterface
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
        Me.components = New System.ComponentModel.Container()
        Me.CommandBarRowElement3 = New Telerik.WinControls.UI.CommandBarRowElement()
        Me.VisualStudio2012DarkTheme1 = New Telerik.WinControls.Themes.VisualStudio2012DarkTheme()
        Me.Office2010BlackTheme1 = New Telerik.WinControls.Themes.Office2010BlackTheme()
        Me.CommandBarRowElement4 = New Telerik.WinControls.UI.CommandBarRowElement()
        Me.TimerSetFuncStack = New System.Windows.Forms.Timer(Me.components)
        Me.Office2010SilverTheme1 = New Telerik.WinControls.Themes.Office2010SilverTheme()
        Me.CtlPPPPStarterInterface1 = New TelviNix.CtlPPPPStarterInterface()
        Me.SuspendLayout()
        '
        'CommandBarRowElement3
        '
        Me.CommandBarRowElement3.MinSize = New System.Drawing.Size(25, 25)
        '
        'CommandBarRowElement4
        '
        Me.CommandBarRowElement4.MinSize = New System.Drawing.Size(25, 25)
        '
        'CtlPPPPStarterInterface1
        '
        Me.CtlPPPPStarterInterface1.AllowDrop = True
        Me.CtlPPPPStarterInterface1.CurrentMainWorkingTool = TelviNix.CtlPPPImager.EditingToolType.ToolGeoPaintBrush
        Me.CtlPPPPStarterInterface1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtlPPPPStarterInterface1.Location = New System.Drawing.Point(0, 0)
        Me.CtlPPPPStarterInterface1.Name = "CtlPPPPStarterInterface1"
        Me.CtlPPPPStarterInterface1.Size = New System.Drawing.Size(1706, 635)
        Me.CtlPPPPStarterInterface1.TabIndex = 1
        Me.CtlPPPPStarterInterface1.Tag = ""
        Me.CtlPPPPStarterInterface1.TSBtnDonate_Visibility = Telerik.WinControls.ElementVisibility.Visible
        Me.CtlPPPPStarterInterface1.TSBtnPremiumSubscription_Visibility = Telerik.WinControls.ElementVisibility.Visible
        '
        'FrmPPPStarterInterface
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1706, 635)
        Me.Controls.Add(Me.CtlPPPPStarterInterface1)
        Me.Name = "FrmPPPStarterInterface"
        Me.Tag = "IC"
        Me.Text = "Photo Pos Pro (Novice Interface)"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CommandBarRowElement3 As Telerik.WinControls.UI.CommandBarRowElement
    Friend WithEvents VisualStudio2012DarkTheme1 As Telerik.WinControls.Themes.VisualStudio2012DarkTheme
    Friend WithEvents Office2010BlackTheme1 As Telerik.WinControls.Themes.Office2010BlackTheme
    Friend WithEvents CommandBarRowElement4 As Telerik.WinControls.UI.CommandBarRowElement
    Friend WithEvents TimerSetFuncStack As System.Windows.Forms.Timer
    Friend WithEvents CtlPPPPStarterInterface1 As TelviNix.CtlPPPPStarterInterface
    Friend WithEvents Office2010SilverTheme1 As Telerik.WinControls.Themes.Office2010SilverTheme
End Class
