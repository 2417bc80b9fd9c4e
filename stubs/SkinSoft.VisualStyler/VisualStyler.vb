' Stands in for SkinSoft.VisualStyler, a component that skins the forms of a program. This plain
' stand-in keeps the settings it is given and leaves the look of every control as it is.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection

Namespace SkinSoft.VisualStyler

    Public Class VisualStyler
        Inherits Component
        Implements ISupportInitialize

        Public Sub New()
        End Sub

        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub

        Public Property HookVisualStyles As Boolean
        Public Property HostForm As ContainerControl
        Public Property License As Licensing.VisualStylerLicense

        Public Sub LoadVisualStyle(resourceAssembly As Assembly, styleName As String)
        End Sub

        Public Sub LoadVisualStyle(styleStream As Stream)
        End Sub

        Public Shared Sub ApplySkin(ctl As Control, Optional includeChildControls As Boolean = True)
        End Sub

        Public Shared Sub RemoveSkin(ctl As Control, Optional includeChildControls As Boolean = True)
        End Sub

        Public Shared Sub ApplyExcludeTag(ctl As Control, exclude As Boolean)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace SkinSoft.VisualStyler.Licensing
    Public Class VisualStylerLicense
    End Class
End Namespace
