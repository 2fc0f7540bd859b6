Imports System.IO
Imports DocumentFormat.OpenXml.Packaging

' [SHEET] saves and loads through GoogleWorksheet, K1 local backup, K3 a second running copy's poll.
Public Class StorageTests

    <Fact>
    Public Sub RecordIsAddedWrittenReadBackAndDeleted()
        TestDatabase.Reset()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            ' AddDatabaseUser puts nothing in the sheet until Update is called. The clerk is
            ' updated twice, and the sheet still has three rows, so the second Update rewrote the
            ' clerk's row instead of adding one.
            Dim clerk = Databases.Settings.AddDatabaseUser()
            clerk.UserName = "clerk"
            clerk.Password = "pw1"
            clerk.Update()
            Dim treasurer = Databases.Settings.AddDatabaseUser()
            treasurer.UserName = "treasurer"
            treasurer.Update()
            clerk.Name = "Church Clerk"
            clerk.Update()
            Dim users = TestDatabase.Sheet("SETTINGS", "Users")
            Assert.Equal({"admin", "clerk", "treasurer"}, users.Skip(1).Select(Function(r) r(users(0).IndexOf("username"))))
            Assert.Equal("Church Clerk", users(2)(users(0).IndexOf("name")))

            ' Read back as another run would, from the server.
            Using other = GoogleInterface.AccessSpreadsheet(DatabaseFiles.DBFILE_SETTINGS)
                ' A separate connection to the spreadsheet reads the row from the server, so these
                ' asserts check what was stored and not what the signed-in objects hold.
                Dim stored As New objDatabaseUser(New DatabaseInstance(other.AccessWorksheet("Users")).RecordsByQuery("username", "clerk")(0))
                Assert.Equal("Church Clerk", stored.Name)
                Assert.True(stored.VerifyPassword("pw1"))
            End Using

            ' Deleting a row moves the rows below it up; a later write finds its record by user name.
            clerk.Remove()
            ' After the clerk's row is deleted, the treasurer row moves up to index 2. The count
            ' of 3 (header, admin, treasurer) shows this write found the row by user name and not
            ' by its old position.
            treasurer.Name = "Treasurer"
            treasurer.Update()
            users = TestDatabase.Sheet("SETTINGS", "Users")
            Assert.Equal(3, users.Count)
            Assert.Equal({"treasurer", "Treasurer"}, {users(2)(users(0).IndexOf("username")), users(2)(users(0).IndexOf("name"))})
            Assert.DoesNotContain(Databases.Settings.DatabaseUsers.Cast(Of objDatabaseUser)(), Function(u) u.UserName = "clerk")
        End Using
    End Sub

    <Fact>
    Public Sub SecondCopySeesChangeAfterItsPoll()
        TestDatabase.Reset()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            Assert.Equal("Administrator", Databases.Settings.CurrentDatabaseUser.Name)
            ' The change is written through a second connection, so the signed-in copy can learn
            ' of it only through its own poll.
            Using other = GoogleInterface.AccessSpreadsheet(DatabaseFiles.DBFILE_SETTINGS)
                Dim admin As New objDatabaseUser(New DatabaseInstance(other.AccessWorksheet("Users")).RecordsByQuery("username", "admin")(0))
                admin.Name = "Changed Elsewhere"
                admin.Update()
            End Using
            ' The poll waits 1 to 30 seconds between looks at the Drive version.
            Dim deadline = Now.AddSeconds(45)
            Do Until Databases.Settings.CurrentDatabaseUser.Name <> "Administrator" OrElse Now > deadline
                Threading.Thread.Sleep(100)
                Application.DoEvents()
            Loop
            Assert.Equal("Changed Elsewhere", Databases.Settings.CurrentDatabaseUser.Name)
        End Using
    End Sub

    <Fact>
    Public Sub BackupWritesXlsxAndCsvExports()
        TestDatabase.Reset()
        Using driver As New DialogDriver
            Assert.True(TestDatabase.SignIn(driver), String.Join(" | ", driver.Messages))
            Dim folder = Path.Combine(TestDatabase.DocumentsFolder, "Backup")
            Dim xlsx = Path.Combine(folder, DatabaseFiles.DBFILE_RECORDS & ".XLSX")
            Dim csv = Path.Combine(folder, DatabaseFiles.DBFILE_TRANSACTIONS1 & ".CSV")
            ' This calls the worker's own step directly, without its five-minute wait. RECORDS is
            ' exported as a workbook and TRANSACTIONS1 as CSV.
            BackupFile(DatabaseFiles.DBFILE_RECORDS, ".XLSX")
            BackupFile(DatabaseFiles.DBFILE_TRANSACTIONS1, ".CSV")
            Using document = SpreadsheetDocument.Open(xlsx, False)
                Assert.Contains("Households", document.WorkbookPart.Workbook.Sheets.Cast(Of DocumentFormat.OpenXml.Spreadsheet.Sheet)().Select(Function(s) s.Name.Value))
            End Using
            Assert.Equal(String.Join(",", TestDatabase.Sheet("TRANSACTIONS1", "Sheet 1")(0)), File.ReadAllLines(csv)(0))
            Dim modified = GoogleInterface.GetDocument(DatabaseFiles.DBFILE_TRANSACTIONS1).ModifiedTime.Value
            ' The export's file time is set to the Drive document's modified time. The checks
            ' below use that time to decide whether to keep or replace the file, and no .TEMP file
            ' is left behind.
            Assert.Equal(modified, File.GetLastWriteTime(csv))
            Assert.Empty(Directory.GetFiles(folder, "*.TEMP"))

            ' A backup newer than the Drive copy is kept; one over an hour older is replaced.
            File.WriteAllText(csv, "kept")
            BackupFile(DatabaseFiles.DBFILE_TRANSACTIONS1, ".CSV")
            Assert.Equal("kept", File.ReadAllText(csv))
            File.SetLastWriteTime(csv, modified.AddHours(-2))
            BackupFile(DatabaseFiles.DBFILE_TRANSACTIONS1, ".CSV")
            Assert.NotEqual("kept", File.ReadAllText(csv))
        End Using
    End Sub

    ' The backup worker's own step (it first waits five minutes).
    Private Sub BackupFile(doc As String, extension As String)
        ' Backup_File is private, so it is found by reflection and invoked on the current
        ' Database_MANAGER. Any exception it throws arrives wrapped in a
        ' TargetInvocationException.
        GetType(Database_MANAGER).GetMethod("Backup_File", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Databases.DatabaseManager, {doc, extension})
    End Sub

End Class
