' Pairs a name with an integer index, 0 unless given. ToString returns only the name.
Option Compare Text

Public Class objNameEntry
    Public Name As String
    Public Index As Integer = 0

    Public Sub New(newName As String)
        Name = newName
    End Sub
    Public Sub New(newName As String, newIndex As Integer)
        Name = newName
        Index = newIndex
    End Sub
    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
