' Picks the first visible layer under the last mouse-down point, in real coordinates, and either
' makes it the active object when nothing is selected yet or selects it by index alongside the
' existing selection.
Imports Microsoft.VisualBasic.Compatibility
Imports System.Security.Permissions
Imports TelviNix.Cls2010VectorialObject
Imports TelviNix.ClsPnpnImg2010
Imports Telerik.WinControls
Imports PosPrimitives

Partial Public Class CtlPPPImager
    Inherits UserControl

    ''' <summary>
    ''' Will select the first visible layer using Real coords
    ''' </summary>
    Private Sub SelectFirstTouchedLayer()

        Dim LayrIndex As Integer = GetFirstVisibleObjectIndex_ViaRealCoards(MouseDown_RealX, MouseDown_RealY, True)
        ' Only an index above zero counts as a hit, so zero or a negative result leaves the
        ' selection unchanged.
        If LayrIndex > 0 Then
            Dim LayrRef As Cls2010VectorialObject = PPPImgActiveFrame.GetLayerRef(LayrIndex)
            ' With an empty selection the layer becomes the active object; otherwise it is
            ' selected by index.
            If SelectedObjectsCount = 0 Then
                SetActiveObject(LayrRef, True, True)
            Else
                SelectObjectsByIndex(LayrIndex, False, False, False, True, True)
            End If
        End If
    End Sub

End Class
