Imports System.IO
Imports System.Net
Imports System.Net.Sockets

' The test fixture: the stand-in Google server (stubs/GoogleServer) on a fresh copy of database/, the program's
' settings pointed at it and at temporary folders, and sign-in through the program's own Database_MANAGER.

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestDatabase
    Public ReadOnly Root As String = FindRoot()
    Public ReadOnly WorkFolder As String = Path.Combine(Path.GetTempPath(), "calsator-tests-" & Process.GetCurrentProcess().Id)
    Public ReadOnly DataFolder As String = Path.Combine(WorkFolder, "data")
    Public ReadOnly DocumentsFolder As String = Path.Combine(WorkFolder, "documents")
    Public Const FirstUser As String = "admin"
    Public Const FirstPassword As String = "admin"
    Private Server As GoogleServer.Server

    Private Function FindRoot() As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until Directory.Exists(Path.Combine(folder, "database"))
            folder = Path.GetDirectoryName(folder.TrimEnd(Path.DirectorySeparatorChar))
        Loop
        Return folder
    End Function

    ''' <summary>
    ''' Starts the server once a process (the credential keeps its token address for the process), on an empty
    ''' database; later calls give a fresh copy of the empty database.
    ''' </summary>
    Public Sub Reset()
        If Databases.DatabaseManager IsNot Nothing Then Databases.DatabaseManager.Dispose()
        Databases.DatabaseManager = Nothing
        If Directory.Exists(DataFolder) Then Directory.Delete(DataFolder, True)
        CopyFolder(Path.Combine(Root, "database"), DataFolder)
        Directory.CreateDirectory(DocumentsFolder)
        If Server Is Nothing Then
            Dim listener As New TcpListener(IPAddress.Loopback, 0)
            listener.Start()
            Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
            listener.Stop()
            Server = New GoogleServer.Server()
            Server.Start(port, DataFolder)
            With CalsaTor.My.MySettings.Default
                .GoogleServer = "http://127.0.0.1:" & port & "/"
                .Database_Folder = DocumentsFolder
                .Database_AskToBackup = False
                .Database_Backup = False
            End With
            FileSystemInterface.DefaultFilePath = DocumentsFolder
            ConstantContactUtility.Utility.AccountFile = Path.Combine(WorkFolder, "ConstantContact.xml")
        End If
        If File.Exists(ConstantContactUtility.Utility.AccountFile) Then File.Delete(ConstantContactUtility.Utility.AccountFile)
    End Sub

    Private Sub CopyFolder(source As String, target As String)
        Directory.CreateDirectory(target)
        For Each f As String In Directory.GetFiles(source)
            File.Copy(f, Path.Combine(target, Path.GetFileName(f)))
        Next
        For Each d As String In Directory.GetDirectories(source)
            CopyFolder(d, Path.Combine(target, Path.GetFileName(d)))
        Next
    End Sub

    ''' <summary>
    ''' Signs in through Database_MANAGER.Initialize, as the program starts, answering the sign-in form (and the
    ''' new-password form when newPassword is given); the driver records every message shown.
    ''' </summary>
    Public Function SignIn(driver As DialogDriver, Optional user As String = FirstUser, Optional password As String = FirstPassword,
                           Optional newPassword As String = "secret1") As Boolean
        driver.Answer(Of FormSignIn)(Sub(f)
                                         f.UserIDName.Text = user
                                         f.Password.Text = password
                                         f.SignIn.PerformClick()
                                     End Sub)
        driver.Answer(Of FormPassword)(Sub(f)
                                           f.Password.Text = newPassword
                                           f.ConfirmPassword.Text = newPassword
                                           f.DialogResult = DialogResult.OK
                                       End Sub)
        If Databases.DatabaseManager IsNot Nothing Then Databases.DatabaseManager.Dispose()
        ' The program fills this shared list once a process, at its only sign-in.
        Database_Transactions.TransTypeNames.Clear()
        Databases.DatabaseManager = New Database_MANAGER
        Return Databases.DatabaseManager.Initialize()
    End Function

    ''' <summary>Rows of a sheet as the server keeps them (header first).</summary>
    Public Function Sheet(spreadsheet As String, title As String) As List(Of List(Of String))
        Return GoogleServer.Server.ReadSheet(Path.Combine(DataFolder, CalsaTor.My.Resources.DatabaseName & "-" & spreadsheet, title & ".csv"))
    End Function

    ''' <summary>Rows of a sheet as header-to-value dictionaries.</summary>
    Public Function Rows(spreadsheet As String, title As String) As List(Of Dictionary(Of String, String))
        Dim cells = Sheet(spreadsheet, title)
        Return cells.Skip(1).Select(Function(r) cells(0).Select(Function(h, i) New With {h, .v = r(i)}).ToDictionary(Function(c) c.h, Function(c) c.v)).ToList()
    End Function

    ''' <summary>A sheet row in its header order from name=value cells.</summary>
    Public Function Row(spreadsheet As String, title As String, ParamArray cells As String()) As String
        Dim values = cells.ToDictionary(Function(c) c.Split("="c)(0), Function(c) c.Substring(c.IndexOf("="c) + 1))
        Return String.Join(",", Sheet(spreadsheet, title)(0).Select(Function(h) If(values.ContainsKey(h), values(h), "")))
    End Function

    ''' <summary>Settings cell (row, column), e.g. C5 the last individual id given out.</summary>
    Public Sub SetSetting(row As Integer, column As Integer, value As String)
        Dim fileName = Path.Combine(DataFolder, CalsaTor.My.Resources.DatabaseName & "-SETTINGS", "Settings.csv")
        Dim lines = File.ReadAllLines(fileName)
        Dim cells = lines(row - 1).Split(","c)
        cells(column - 1) = value
        lines(row - 1) = String.Join(",", cells)
        File.WriteAllLines(fileName, lines)
    End Sub

    ''' <summary>The words of a PDF file, in page order.</summary>
    Public Function PdfWords(pdfFile As String) As String
        Using document = UglyToad.PdfPig.PdfDocument.Open(pdfFile)
            Return String.Join(" ", document.GetPages().SelectMany(Function(p) p.GetWords()).Select(Function(w) w.Text))
        End Using
    End Function

    ''' <summary>Answers the PDF viewer: the words of the file it shows, then closes it.</summary>
    Public Function ViewedDocuments(driver As DialogDriver) As List(Of String)
        Dim shown As New List(Of String)
        driver.Answer(Of FormPDFviewer)(Sub(f)
                                            shown.Add(PdfWords(CStr(GetType(FormPDFviewer).GetField("DocumentFileName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))))
                                            f.Close()
                                        End Sub)
        Return shown
    End Function

    ''' <summary>Appends rows to a sheet, for a test's starting data.</summary>
    Public Sub AddRows(spreadsheet As String, title As String, ParamArray rows As String())
        File.AppendAllText(Path.Combine(DataFolder, CalsaTor.My.Resources.DatabaseName & "-" & spreadsheet, title & ".csv"),
                           String.Join("", rows.Select(Function(r) r & vbLf)))
    End Sub
End Module

''' <summary>
''' Answers the program's modal dialogs from a timer on the test's thread: a form of a registered type gets its
''' action; a message box is recorded and answered with the next queued reply (OK or Yes when none is queued).
''' </summary>
Public Class DialogDriver
    Implements IDisposable
    Private ReadOnly RunnerContext As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
    Private WithEvents Ticker As New Timer With {.Interval = 100}
    Private ReadOnly Actions As New Dictionary(Of Type, Action(Of Form))
    Private ReadOnly Handled As New HashSet(Of Form)
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Replies As New Queue(Of DialogResult)

    Public Sub New()
        ' The program's background workers report to the forms' context, as in the program; the test runner's
        ' own context would wait for them to end.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Ticker.Start()
    End Sub

    Public Sub Answer(Of T As Form)(action As Action(Of T))
        Actions(GetType(T)) = Sub(f) action(CType(f, T))
    End Sub

    Private Sub Ticker_Tick(sender As Object, e As EventArgs) Handles Ticker.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Handled.Contains(f) OrElse Not f.Visible Then Continue For
            If f.GetType().Name = "MessageBoxForm" Then
                Handled.Add(f)
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                Dim reply As DialogResult = If(Replies.Count > 0, Replies.Dequeue(), DialogResult.OK)
                If reply = DialogResult.OK AndAlso f.Controls.OfType(Of Button)().All(Function(b) b.DialogResult <> DialogResult.OK) Then reply = DialogResult.Yes
                f.DialogResult = reply
            ElseIf Actions.ContainsKey(f.GetType()) Then
                Handled.Add(f)
                Actions(f.GetType())(f)
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ticker.Dispose()
        Threading.SynchronizationContext.SetSynchronizationContext(RunnerContext)
    End Sub
End Class
