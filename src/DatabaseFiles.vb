''' <summary>
''' Builds storage names by appending a fixed suffix to the database name held in the application
''' resources. There is one name each for settings, records and finance, plus five transaction
''' stores. USETESTDATABASE is a compile-time constant fixed at False.
''' </summary>
Public Class DatabaseFiles
  Public Const USETESTDATABASE As Boolean = False
  Public Shared DBFILE_SETTINGS As String = My.Resources.DatabaseName & "-SETTINGS"
  Public Shared DBFILE_RECORDS As String = My.Resources.DatabaseName & "-RECORDS"
  Public Shared DBFILE_FINANCE As String = My.Resources.DatabaseName & "-FINANCE"
  Public Shared DBFILE_TRANSACTIONS1 As String = My.Resources.DatabaseName & "-TRANSACTIONS1"
  Public Shared DBFILE_TRANSACTIONS2 As String = My.Resources.DatabaseName & "-TRANSACTIONS2"
  Public Shared DBFILE_TRANSACTIONS3 As String = My.Resources.DatabaseName & "-TRANSACTIONS3"
  Public Shared DBFILE_TRANSACTIONS4 As String = My.Resources.DatabaseName & "-TRANSACTIONS4"
  Public Shared DBFILE_TRANSACTIONS5 As String = My.Resources.DatabaseName & "-TRANSACTIONS5"
End Class
