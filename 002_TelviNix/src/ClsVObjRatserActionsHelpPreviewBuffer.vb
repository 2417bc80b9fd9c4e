''' <summary>
''' Keeps a bitmap snapshot of a vectorial object for previews. The object is only referenced;
''' Dispose releases only the snapshot's bitmaps.
''' </summary>
Public Class ClsVObjRatserActionsHelpPreviewBuffer
    Implements IDisposable

#Region " IDisposable Support "
    ' To detect redundant calls
    Private l_pVObj As Cls2010VectorialObject
    Private l_PicBuffer As Bitmap
    Private l_MskBuffer As Bitmap
    Private disposedValue As Boolean

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            l_pVObj = Nothing
            If l_PicBuffer Is Nothing = False Then
                l_PicBuffer.Dispose()
                l_PicBuffer = Nothing
            End If
            If l_MskBuffer Is Nothing = False Then
                l_MskBuffer.Dispose()
                l_MskBuffer = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region


    Sub New(ByRef l_Vobj As Cls2010VectorialObject)

        l_pVObj = l_Vobj
        If l_pVObj.BuffersAvailable = True Then
            ' A clone, so later changes to the object's own buffer do not alter the snapshot.
            l_PicBuffer = CType(l_pVObj.VObjBufferPic.Clone, Bitmap)
        Else
            l_pVObj.RenderObjectTobitmap(l_PicBuffer, l_MskBuffer, VObj_RenderState.RenderFilledObject, True, Nothing, False, False, False)
            l_MskBuffer = Nothing
        End If
    End Sub

End Class
