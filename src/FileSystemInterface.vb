' Writes CSV and plain-text files through a private text-file wrapper, and resolves folder and
' file names for the program's database documents. WriteToCSV asks the user where to save through
' a save dialog, while WriteToTXT writes straight to the given path. Both feed their items through
' the wrapper, close it, and report success only if no write or close error was recorded.
' DatabaseFolder caches the chosen folder in a shared field and in application settings, and
' DefaultFilename builds paths beneath it. ShortFileName and UniqueFilename only transform names;
' UniqueFilename uses FileExists to probe for a free one.
Option Compare Text
Option Explicit On

Imports System.IO
Imports System.Text

Public Class FileSystemInterface
    ''' <summary>
    ''' Parent folder under which DatabaseFolder proposes its default Folders.DATABASE subfolder, so
    ''' it must be set before DatabaseFolder has to propose a default.
    ''' </summary>
    Public Shared DefaultFilePath As String

    ' Save in a location that is up to the user
    Public Shared Function WriteToCSV(ByVal Filename As String, ByVal DocName As String, ByVal Rows As ArrayList) As Boolean
        ' The caller's Filename only seeds the save dialog's folder and name; the file actually
        ' written is whatever path the user confirms. A cancelled dialog or a failed open returns
        ' False without writing anything.
        Using objFile As New objTextFile(FileTypes.CSV)
            With objFile
                ' UTF8Encoding(False) writes UTF-8 without a byte-order mark.
                If .CreateFile(Filename,
                               DocName,
                               New UTF8Encoding(False)) Then
                    ' Each ArrayList item must be a String array, and each one becomes one quoted
                    ' CSV line.
                    For Each Row As String() In Rows
                        .AddCSV(Row)
                    Next
                    ' Closing before reading Failed matters: errors raised while closing also set
                    ' the failure flag, so they count against the result.
                    .Close()
                    Return Not .Failed
                Else
                    Return False
                End If
            End With
        End Using
    End Function

    Public Shared Function WriteToTXT(ByVal Filename As String, ByVal Lines As ArrayList) As Boolean
        ' ASCII encoding turns any character outside 0–127 into '?', so callers with other text
        ' should pass an encoding.
        Return WriteToTXT(Filename, Lines, Encoding.ASCII)
    End Function
    Public Shared Function WriteToTXT(ByVal Filename As String, ByVal Lines As ArrayList, ByVal Encoding As Encoding) As Boolean
        Using objFile As New objTextFile(FileTypes.TXT)
            With objFile
                ' Unlike WriteToCSV, no dialog is shown; Filename is opened as given and
                ' overwritten, since Append defaults to False.
                If .CreateFile(Filename, Encoding) Then
                    For Each Line As String In Lines
                        .AddLine(Line)
                    Next
                    .Close()
                    Return Not .Failed
                Else
                    Return False
                End If
            End With
        End Using
    End Function

    Public Shared Function FileExists(ByVal filename As String) As Boolean
        Try
            ' Any exception from the check is logged and reported as "not there", so
            ' UniqueFilename treats an unreadable path as free.
            Return My.Computer.FileSystem.FileExists(filename)
        Catch ex As Exception
            ExceptionHandling.Log(ex, "FileSystemInterface.FileExists")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shortens a path inside the user's Documents folder for display by replacing everything
    ''' between the drive or server root and the Documents folder's own name with "...". Paths
    ''' outside that folder come back unchanged.
    ''' </summary>
    Public Shared Function ShortFileName(ByVal s As String) As String
        Dim s2 As String = s
        Dim UserFolderRoot As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        If InStr(s, UserFolderRoot, CompareMethod.Text) > 0 Then
            Dim i As Integer = InStrRev(UserFolderRoot, System.IO.Path.DirectorySeparatorChar, , CompareMethod.Text)
            UserFolderRoot = Mid(UserFolderRoot, i)
            i = InStr(s, UserFolderRoot, CompareMethod.Text)
            Dim DriveRoot As String = Mid(s, 2, 1)
            If DriveRoot = ":" Then
                If i > 3 Then
                    s2 = Left(s, 3) & "..." & Mid(s, i)
                End If
            ElseIf DriveRoot = System.IO.Path.DirectorySeparatorChar Then
                ' UNC path: j is the separator after the server name, so \\srv\home\Documents\x
                ' becomes \\srv\...\Documents\x.
                Dim j As Integer = InStr(3, s, System.IO.Path.DirectorySeparatorChar, CompareMethod.Text)
                If i > j Then
                    s2 = Left(s, j) & "..." & Mid(s, i)
                End If
            End If
        End If
        Return s2
    End Function

    ''' <summary>
    ''' Returns filename inside the database folder, or inside its foldername subfolder when
    ''' foldername is not blank, creating that subfolder if needed. If creating it fails, the error
    ''' is logged and the path is still returned.
    ''' </summary>
    Public Shared Function DefaultFilename(ByVal foldername As String, ByVal filename As String) As String
        ' This call may prompt the user on first use.
        Dim DatabaseFolder As String = FileSystemInterface.DatabaseFolder
        Try
            With My.Computer.FileSystem
                If foldername <> "" Then
                    DatabaseFolder = .CombinePath(DatabaseFolder, foldername)
                    If Not (.DirectoryExists(DatabaseFolder)) Then
                        .CreateDirectory(DatabaseFolder)
                    End If
                End If
            End With
        Catch ex As Exception
            ExceptionHandling.Log(ex, "FileSystemInterface.DefaultFilename")
        End Try
        Return My.Computer.FileSystem.CombinePath(DatabaseFolder, filename)
    End Function


    ''' <summary>
    ''' Assumes the last four characters are the extension, such as ".csv". With report.csv and
    ''' report(1).csv present, the loop tries report(1).csv, then report(2).csv, and returns the
    ''' latter; an unused name is returned unchanged.
    ''' </summary>
    Public Shared Function UniqueFilename(ByVal filename As String) As String
        Dim count As Integer = 0
        Dim fn As String = Left(filename, filename.Length - 4)
        Dim ext As String = Right(filename, 4)
        Dim s As String = filename
        Do While FileSystemInterface.FileExists(s)
            count += 1
            s = fn & "(" & count & ")" & ext
        Loop
        Return s
    End Function

    ''' <summary>
    ''' Cached result of DatabaseFolder; blank means it has not been resolved yet in this run.
    ''' </summary>
    Private Shared pDatabaseFolder As String = ""
    ''' <summary>
    ''' Unless AlwaysPrompt is set, a cached folder is returned at once without reading or writing
    ''' settings.
    ''' </summary>
    Public Shared Function DatabaseFolder(Optional ByVal AlwaysPrompt As Boolean = False) As String
        Try
            If AlwaysPrompt Or Check.IsBlank(pDatabaseFolder) Then
                pDatabaseFolder = My.Settings.Database_Folder
                With My.Computer.FileSystem
                    ' A saved setting that still exists is accepted as is; Exit Try skips both the
                    ' prompt and the re-saving of the setting.
                    If AlwaysPrompt = False AndAlso pDatabaseFolder <> "" AndAlso .DirectoryExists(pDatabaseFolder) Then
                        Exit Try
                    End If

                    ' Otherwise a default under DefaultFilePath is proposed, and the user is asked
                    ' only if prompting was forced or that folder does not exist yet.
                    pDatabaseFolder = .CombinePath(DefaultFilePath, Folders.DATABASE)
                    If AlwaysPrompt Or Not .DirectoryExists(pDatabaseFolder) Then
                        If MsgBox("Use " & ShortFileName(pDatabaseFolder) & "?",
                                  MsgBoxStyle.YesNo,
                                  "Select Database Documents Folder") = MsgBoxResult.No Then
                            Using fbd As New FolderBrowserDialog
                                With fbd
                                    .Description = "Select Database Documents Folder"
                                    .ShowNewFolderButton = True
                                    ' The dialog reopens until the user presses OK, so the only
                                    ' way out is to choose a folder.
                                    Do
                                    Loop Until (.ShowDialog() = DialogResult.OK)
                                    pDatabaseFolder = .SelectedPath
                                End With
                            End Using
                        End If

                        ' Covers the case where the user accepted a proposed default that does not
                        ' exist yet.
                        If Not .DirectoryExists(pDatabaseFolder) Then
                            .CreateDirectory(pDatabaseFolder)
                        End If
                    End If

                    ' The result is saved even when an existing default was used without a prompt,
                    ' so the next run takes the early exit above.
                    With My.Settings
                        .Database_Folder = pDatabaseFolder
                        .Save()
                    End With
                End With
            End If
        Catch ex As Exception
            ' On any error the exception is logged and pDatabaseFolder is returned as it stands,
            ' which may be the setting's value or the proposed default.
            ExceptionHandling.Log(ex, "FileSystemInterface.DatabaseFolder")
        End Try
        Return pDatabaseFolder
    End Function

    ''' <summary>
    ''' Wraps one StreamWriter opened through a save dialog or a direct path, and records write or
    ''' close failures so later AddCSV and AddLine calls do nothing and callers can read Failed.
    ''' </summary>
    Private Class objTextFile
        Implements IDisposable

        ''' <summary>
        ''' Save-dialog file filter chosen by the constructor; it stays blank for any other
        ''' FileTypes value.
        ''' </summary>
        Private Filter As String = ""
        Private SaveName As String = ""
        Private FileStream As StreamWriter = Nothing
        ''' <summary>
        ''' Set by a failed write or close and never cleared, so one failure ends all further
        ''' writing for this instance.
        ''' </summary>
        Private FileError As Boolean = False
        Public ReadOnly Property Failed As Boolean
            Get
                Return FileError
            End Get
        End Property
        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
        Private disposed As Boolean = False
        Private Overloads Sub Dispose(ByVal disposing As Boolean)
            ' The flag makes repeated Close or Dispose calls harmless. Errors while closing are
            ' logged and set FileError.
            If Not (Me.disposed) Then
                Try
                    If FileStream IsNot Nothing Then
                        FileStream.Close()
                    End If
                Catch ex As Exception
                    ExceptionHandling.Log(ex, "FileSystemInterface.objTextFile.Close:" & SaveName)
                    FileError = True
                Finally
                    FileStream = Nothing
                End Try
                disposed = True
            End If
        End Sub

        Public Sub New(ByVal FileType As FileTypes)
            Select Case FileType
                Case FileTypes.TXT
                    filter = "Text (*.txt)|*.txt"
                Case FileTypes.CSV
                    filter = "CSV (Comma delimited) (*.csv)|*.csv"
            End Select
        End Sub

        ''' <summary>
        ''' Same as Dispose, so the writer cannot be reused after closing.
        ''' </summary>
        Public Sub Close()
            Dispose()
        End Sub

        ''' <summary>
        ''' Shows a save dialog seeded with Filename's folder and name and titled with Caption, then
        ''' opens the confirmed path; Cancel returns False.
        ''' </summary>
        Public Function CreateFile(ByVal Filename As String, ByVal Caption As String, ByVal Encoding As Encoding, Optional ByVal Append As Boolean = False) As Boolean
            Using SaveDialog As New SaveFileDialog
                With SaveDialog
                    .Filter = filter
                    .Title = "Save " & Caption
                    .InitialDirectory = My.Computer.FileSystem.GetParentPath(Filename)
                    .FileName = My.Computer.FileSystem.GetName(Filename)
                    Select Case SaveDialog.ShowDialog()
                        Case DialogResult.OK
                            Return CreateFile(.FileName, Encoding, Append)
                        Case Else
                            Return False
                    End Select
                End With
            End Using
        End Function
        ''' <summary>
        ''' Stores the path for later error messages even when opening fails. A blank name returns
        ''' False silently; an open failure is logged, shown to the user and returns False, leaving
        ''' FileStream as Nothing.
        ''' </summary>
        Public Function CreateFile(ByVal Filename As String, ByVal Encoding As Encoding, Optional ByVal Append As Boolean = False) As Boolean
            SaveName = Filename
            If Check.IsNotBlank(SaveName) Then
                Try
                    FileStream = My.Computer.FileSystem.OpenTextFileWriter(SaveName,
                                                                           Append,
                                                                           Encoding)
                    Return True
                Catch ex As Exception
                    Dim m As String = "Unable to create file."
                    ' The extra hint relies on the exception message containing "is being used",
                    ' which is how a file locked by another program is recognised here.
                    If TypeOf (ex) Is IO.IOException AndAlso ex.Message.Contains("is being used") Then
                        m &= " The file is being used by another program."
                    End If
                    ExceptionHandling.Log(ex, "FileSystemInterface.objTextFile.CreateFile:" & SaveName)
                    MsgBox(m, MsgBoxStyle.OkOnly, My.Computer.FileSystem.GetName(SaveName))
                End Try
            End If
            Return False
        End Function

        ''' <summary>
        ''' Each cell is wrapped in double quotes with inner quotes doubled, and cells are joined by
        ''' commas; a cell holding He said "hi" becomes "He said ""hi""". After an earlier failure
        ''' the row is skipped.
        ''' </summary>
        Public Sub AddCSV(ByVal Cells As String())
            If Not (FileError) Then
                Dim Line As String = ""
                Dim j As Integer
                If Cells.Length = 1 Then
                    j = 0
                Else
                    For j = 1 To UBound(Cells) - 1
                        Line &= """" & Replace(Cells(j), """", """""") & ""","
                    Next
                End If
                ' The last cell is appended without a trailing comma.
                Line &= """" & Replace(Cells(j), """", """""") & """"
                Try
                    FileStream.WriteLine(Line)
                Catch ex As Exception
                    ExceptionHandling.Log(ex, "FileSystemInterface.objTextFile.AddCSV:" & SaveName)
                    MsgBox("Error writing to file.", MsgBoxStyle.OkOnly, My.Computer.FileSystem.GetName(SaveName))
                    ' The error is shown once; the flag then blocks all further rows.
                    FileError = True
                End Try
            End If
        End Sub
        ''' <summary>
        ''' Writes Line plus a line terminator and, like AddCSV, does nothing once FileError is set.
        ''' </summary>
        Public Sub AddLine(ByVal Line As String)
            If Not (FileError) Then
                Try
                    FileStream.WriteLine(Line)
                Catch ex As Exception
                    ExceptionHandling.Log(ex, "FileSystemInterface.objTextFile.AddTXT:" & SaveName)
                    MsgBox("Error writing to file.", MsgBoxStyle.OkOnly, My.Computer.FileSystem.GetName(SaveName))
                    FileError = True
                End Try
            End If
        End Sub
    End Class
End Class
