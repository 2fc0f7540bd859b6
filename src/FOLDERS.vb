' Names the subfolders for lists, labels, directories, templates, letters, deposits, statements,
' reports and backups, plus a database name built from the resource name and the system temp path.
Option Compare Text

Public Class Folders
    Public Const LISTS = "Lists"
    Public Const LABELS = "Mailing Labels"
    Public Const DIRECTORIES = "Directories"
    Public Const TEMPLATES = "Templates"
    Public Const LETTERS = "Letters"
    Public Const DEPOSITS = "Deposits"
    Public Const STATEMENTS = "Statements"
    Public Const REPORTS = "Reports"
    Public Const BACKUP = "Backup"
    Public Shared DATABASE As String = My.Resources.DatabaseName & "-DATABASE"
    Public Shared TEMP As String = System.IO.Path.GetTempPath()


End Class
