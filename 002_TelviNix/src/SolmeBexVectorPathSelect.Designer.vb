<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexVectorPathSelect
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
        Me.components = New System.ComponentModel.Container
        Me.CmbPathLib = New System.Windows.Forms.ComboBox
        Me.LVPathID = New System.Windows.Forms.ListView
        Me.PathsImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ChkRadialGradient = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'CmbPathLib
        '
        Me.CmbPathLib.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CmbPathLib.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbPathLib.FormattingEnabled = True
        Me.CmbPathLib.Location = New System.Drawing.Point(3, 3)
        Me.CmbPathLib.Name = "CmbPathLib"
        Me.CmbPathLib.Size = New System.Drawing.Size(176, 21)
        Me.CmbPathLib.TabIndex = 0
        '
        'LVPathID
        '
        Me.LVPathID.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LVPathID.HideSelection = False
        Me.LVPathID.LargeImageList = Me.PathsImageList
        Me.LVPathID.Location = New System.Drawing.Point(4, 27)
        Me.LVPathID.MultiSelect = False
        Me.LVPathID.Name = "LVPathID"
        Me.LVPathID.Size = New System.Drawing.Size(282, 200)
        Me.LVPathID.SmallImageList = Me.PathsImageList
        Me.LVPathID.TabIndex = 1
        Me.LVPathID.TileSize = New System.Drawing.Size(52, 52)
        Me.LVPathID.UseCompatibleStateImageBehavior = False
        Me.LVPathID.View = System.Windows.Forms.View.Tile
        '
        'PathsImageList
        '
        Me.PathsImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.PathsImageList.ImageSize = New System.Drawing.Size(48, 48)
        Me.PathsImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'ChkRadialGradient
        '
        Me.ChkRadialGradient.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChkRadialGradient.Location = New System.Drawing.Point(185, 2)
        Me.ChkRadialGradient.Name = "ChkRadialGradient"
        Me.ChkRadialGradient.Size = New System.Drawing.Size(102, 24)
        Me.ChkRadialGradient.TabIndex = 2
        Me.ChkRadialGradient.Text = "Radial Gradient"
        Me.ChkRadialGradient.UseVisualStyleBackColor = True
        '
        'SolmeBexVectorPathSelect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ChkRadialGradient)
        Me.Controls.Add(Me.LVPathID)
        Me.Controls.Add(Me.CmbPathLib)
        Me.Name = "SolmeBexVectorPathSelect"
        Me.Size = New System.Drawing.Size(289, 230)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CmbPathLib As System.Windows.Forms.ComboBox
    Friend WithEvents LVPathID As System.Windows.Forms.ListView
    Friend WithEvents PathsImageList As System.Windows.Forms.ImageList
    Friend WithEvents ChkRadialGradient As System.Windows.Forms.CheckBox

End Class
