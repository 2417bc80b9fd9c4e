<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SolmeBexPopupBrushShapeSelect
    Inherits System.Windows.Forms.UserControl

    'UserControl остава за извършване на почистване след като компонентът бъде премахнат.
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

    'Изисква се от Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'ЗАБЕЛЕЖКА: Следната процедура е задължителна за Windows Form Designer
    'Можете да я променяте като използвате Windows Form Designer.  
    'Не я променяйте с редактора за програмен код.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        ChkSelect = New CheckBox()
        SuspendLayout()
        ' 
        ' ChkSelect
        ' 
        ChkSelect.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
        ChkSelect.Appearance = Appearance.Button
        ChkSelect.Image = My.Resources.Resources.Shape_Symetric
        ChkSelect.Location = New Point(3, 3)
        ChkSelect.Name = "ChkSelect"
        ChkSelect.Size = New Size(31, 27)
        ChkSelect.TabIndex = 2
        ChkSelect.UseVisualStyleBackColor = True
        ' 
        ' SolmeBexPopupBrushShapeSelect
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(ChkSelect)
        Name = "SolmeBexPopupBrushShapeSelect"
        Size = New Size(72, 51)
        ResumeLayout(False)
    End Sub
    Friend WithEvents ChkSelect As CheckBox

End Class
