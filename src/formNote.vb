''' <summary>
''' Free-text note. The caller sets Text (the question) and may preset Note.Text, then reads
''' Note.Text after ShowDialog.
''' </summary>
Public Class formNote

End Class
