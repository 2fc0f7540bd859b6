' Shows a cancellable window while the caller works. The constructor creates a FormCancel with the
' given title and starts a BackgroundWorker with it; the DoWork handler shows the form modally on
' the worker thread and disposes it once it closes. Callers poll Cancelled, which reads the form's
' own Cancelled flag, to decide whether to stop. Dispose forwards to Dispose(True) and suppresses
' finalization, and the completion handler does nothing.
Partial Public Class objCancelWindow : Implements IDisposable

    Private CancelWindow            As FormCancel = Nothing
    Private WithEvents BackgroundCancelWindow   As System.ComponentModel.BackgroundWorker = Nothing
    Private Delegate Sub CloseForm()
    Private disposed         As Boolean = False

    Public Sub Dispose() Implements IDisposable.Dispose
      Dispose(True)
      GC.SuppressFinalize(Me)
    End Sub

    Public Sub New(title As String)
        CancelWindow = New FormCancel(title)
        
        ' put the progress bar display in another thread
        BackgroundCancelWindow = New System.ComponentModel.BackgroundWorker()
        BackgroundCancelWindow.RunWorkerAsync(CancelWindow)
    End Sub

    Public Function Cancelled() As Boolean
        Return CancelWindow.Cancelled
    End Function

    '==================
    ' BACKGROUND utilities
    '==================

    Private Sub BackgroundStopWindow_DoWork(ByVal worker As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundCancelWindow.DoWork
        Dim callbackWindow As FormCancel = CType(e.Argument, FormCancel)
        callbackWindow.ShowDialog()
        callbackWindow.Dispose()
        callbackWindow = Nothing
    End Sub

    Private Sub BackgroundStopWindow_RunWorkerCompleted(ByVal worker As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundCancelWindow.RunWorkerCompleted
        ' do nothing
    End Sub

End Class
