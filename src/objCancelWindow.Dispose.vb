Partial Public Class objCancelWindow

    ''' <summary>
    ''' Closes the progress window unless the user has already cancelled it. The form belongs to
    ''' the worker thread, so Close is marshalled there; the worker then disposes it.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not disposed Then
            If disposing AndAlso Not CancelWindow.Cancelled Then
                ' The worker may not have shown the form yet, and Invoke needs its handle.
                Do Until CancelWindow.IsHandleCreated
                    Threading.Thread.Sleep(10)
                Loop
                CancelWindow.Invoke(New CloseForm(AddressOf CancelWindow.Close))
            End If
            disposed = True
        End If
    End Sub
End Class
