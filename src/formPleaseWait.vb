''' <summary>
''' Shown modeless while a blocking call runs; the caller closes it.
''' </summary>
Public Class formPleaseWait

End Class
