Option Compare Text

''' <summary>
''' Pairs a display name with a string key. ToString returns Name so list controls show the name.
''' </summary>
Public Class objKeyEntry
    Public Name As String
    Public Key As String

    Public Sub New(newName As String, newKey As String)
        Name = newName
        Key = newKey
    End Sub
    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
