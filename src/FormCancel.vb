''' <summary>
''' Progress window with a Cancel button, shown modally on objCancelWindow's worker thread.
''' Cancel closes it and sets Cancelled, which the working thread polls.
''' </summary>
Public Class FormCancel

    Public Cancelled As Boolean = False

    Public Sub New(ByVal Title As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Text = Title
    End Sub

    Private Sub ButtonCancel_Click(sender As System.Object, e As System.EventArgs) Handles ButtonCancel.Click
        Cancelled = True
        Me.Close()
    End Sub
End Class
