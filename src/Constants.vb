Option Compare Text

''' <summary>
''' Paths the program builds from the documents folder.
''' </summary>
Public Class Constants
    ''' <summary>
    ''' The Reports folder in the documents folder, ending with a separator so a file name can follow.
    ''' </summary>
    Public Shared ReadOnly Property USERPATH_REPORTS As String
        Get
            Return FileSystemInterface.DefaultFilename(Folders.REPORTS, "") & IO.Path.DirectorySeparatorChar
        End Get
    End Property
End Class
