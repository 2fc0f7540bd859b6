' Keeps a local cache of one Google Sheets worksheet's values and mirrors edits back to the Sheets
' API, either as header-keyed records stored in rows or as 1-based columns and cells, chosen once
' by DataInColumns. Loading runs on a BackgroundWorker; every public read or write first calls
' WaitUntilLoaded, which starts a load when needed and pumps messages until it ends. Each write
' changes sheetGrid, then sends a Sheets request inside a retry loop driven by
' GoogleInterface.TryAgain. The Updating flag around each request advances this sheet's and the
' parent spreadsheet's LocalVersion, and NeedToLoad compares LocalVersion with the spreadsheet's
' GoogleVersion to decide when a reload is due.
Option Compare Text

Imports Google.Apis.Services
Imports Google.Apis.Sheets.v4
Imports Google.Apis.Sheets.v4.Data

Imports System.ComponentModel
Imports System.Threading
Imports System.Runtime.CompilerServices

Public Class GoogleWorksheet
    Implements IDisposable
    ''' <summary>
    ''' Version of the parent spreadsheet that the cache matches; it stays Nothing until a load
    ''' completes, and Updating's setter adds one after each write request.
    ''' </summary>
    Public LocalVersion As Long? = Nothing

#Region "Declarations"
    Private GSpreadsheet As GoogleSpreadsheet  'Spreadsheet containing this worksheet
    Private GSheet As Google.Apis.Sheets.v4.Data.Sheet = Nothing
    ''' <summary>
    ''' With delayed loading, nothing is fetched until the first member that calls WaitUntilLoaded.
    ''' </summary>
    Private DelayLoad As Boolean = False  'True if data are not to be loaded during class initialization
    ''' <summary>
    ''' Picks the access style: record methods throw TypeAccessException when True, and column and
    ''' cell methods throw it when False.
    ''' </summary>
    Private DataInColumns As Boolean = False  'True if Data in Columns, False if data in rows.
    ''' <summary>
    ''' Cached values as returned by the API: a list of rows (Values(0) is the header) or a list of
    ''' columns, following DataInColumns.
    ''' </summary>
    Dim sheetGrid As ValueRange
    ''' <summary>
    ''' Set only by the loader's completion handler on success; cleared whenever a new load starts.
    ''' </summary>
    Private Loaded As Boolean = False

    ''' <summary>
    ''' pUpdating marks a single write request in flight; pBulkUpdating is set by BeginUpdate.
    ''' Reload waits while either one is set.
    ''' </summary>
    Private pUpdating As Boolean = False
    Private pBulkUpdating As Boolean = False

    ''' <summary>
    ''' WithEvents wires DoWork and RunWorkerCompleted each time a new worker is assigned; the
    ''' completion handler sets it back to Nothing.
    ''' </summary>
    Private WithEvents WorksheetLoader As BackgroundWorker = Nothing
#End Region

    Private disposed As Boolean = False

    ''' <summary>
    ''' Unless DelayLoad is set, the constructor starts the background load but does not wait for it
    ''' to finish.
    ''' </summary>
    Public Sub New(ByVal gSS As GoogleSpreadsheet, GSheet As Google.Apis.Sheets.v4.Data.Sheet, Optional DelayLoad As Boolean = False, Optional DataInColumns As Boolean = False)
        Me.GSpreadsheet = gSS
        Me.GSheet = GSheet
        Me.DelayLoad = DelayLoad
        Me.DataInColumns = DataInColumns
        If Not DelayLoad Then LoadData()
    End Sub

#Region "Properties"
    Public ReadOnly Property Name As String
        Get
            Return GSheet.Properties.Title
        End Get
    End Property


    Public ReadOnly Property IsReadOnly As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Number of record excluding headers.  Equivalent to "Count" in DatabaseCollection 
    ''' </summary>
    Public ReadOnly Property RecordsCount As Integer
        Get
            WaitUntilLoaded()
            ' The header row is not counted, so a header plus 10 data rows gives 10.
            Return sheetGrid.Values.Count - 1
        End Get
    End Property

    Public ReadOnly Property TotalRecordsCount As Integer
        Get
            Return RecordsCount
        End Get
    End Property

    Public ReadOnly Property sheetRows As Integer
        Get
            ' Taken from the Sheet metadata passed to the constructor, which this class never
            ' refreshes.
            Return GSheet.Properties.GridProperties.RowCount
        End Get
    End Property

    Public ReadOnly Property sheetColumns As Integer
        Get
            Return GSheet.Properties.GridProperties.ColumnCount
        End Get
    End Property

    ''' <summary>
    ''' Setting True then False brackets one request. Only the False edge of pUpdating changes
    ''' versions, so BeginUpdate and EndUpdate alone never bump them.
    ''' </summary>
    Private Property Updating As Boolean
        Get
            Return pUpdating Or pBulkUpdating
        End Get
        Set(value As Boolean)
            If pUpdating = False And value = True Then
                GSpreadsheet.LocalModifiedTime = Now()
            End If
            If pUpdating = True And value = False Then ' If updating then we changed something
                ' Nullable arithmetic leaves LocalVersion Nothing if it was Nothing.
                LocalVersion += 1
                With GSpreadsheet
                    If .LocalVersion IsNot Nothing Then
                        .LocalVersion += 1
                    Else
                        ' When the spreadsheet has no local version yet, it starts from the Google
                        ' version rather than being incremented.
                        .LocalVersion = .GoogleVersion
                    End If
                End With
            End If
            pUpdating = value
        End Set
    End Property

#End Region

#Region "Load Data"
    ''' <summary>
    ''' Only makes Reload wait; it does not batch or defer any request.
    ''' </summary>
    Public Sub BeginUpdate()
        pBulkUpdating = True
    End Sub

    Public Sub EndUpdate()
        pBulkUpdating = False
    End Sub

    ''' <summary>
    ''' Waits for any in-flight write and any running load so a reload cannot overwrite sheetGrid in
    ''' the middle of an update.
    ''' </summary>
    Public Sub Reload()
        Do While Updating
            System.Threading.Thread.Sleep(10)
            Application.DoEvents()
        Loop
        WaitForLoader()
        If Not DelayLoad Then
            LoadData()
        Else
            ' With delayed loading, only marks the cache stale so the next access reloads it.
            Loaded = Not NeedToLoad
        End If
    End Sub

    Private Sub WaitUntilLoaded()
        ' A failed load is only logged and leaves Loaded False, so the caller gets an exception
        ' when no load succeeds.
        Do While Not Loaded
            LoadData()
            WaitForLoader()
            ' This also throws when NeedToLoad is False, because no load is started and Loaded
            ' stays False.
            If Not Loaded Then Throw New InvalidOperationException("GoogleWorksheet.WaitUntilLoaded:" & Name)
        Loop
    End Sub

    Private Sub LoadData()
        WaitForLoader()
        If NeedToLoad Then
            Loaded = False
            WorksheetLoader = New BackgroundWorker
            ' The worker receives Me as its argument and writes the result straight into
            ' sheetGrid.
            WorksheetLoader.RunWorkerAsync(Me)
        End If
    End Sub

    Private Sub WaitForLoader()
        ' Application.DoEvents keeps the message loop running while it waits.
        Do While WorksheetLoader IsNot Nothing AndAlso WorksheetLoader.IsBusy
            System.Threading.Thread.Sleep(10)
            Application.DoEvents()
        Loop
    End Sub

    Private ReadOnly Property NeedToLoad As Boolean
        Get
            ' With a local version, a reload is due only if the spreadsheet's Google version is
            ' newer; otherwise any non-null Google version triggers one.
            If LocalVersion IsNot Nothing AndAlso GSpreadsheet.GoogleVersion Then
                Return LocalVersion < GSpreadsheet.GoogleVersion
            Else
                Return GSpreadsheet.GoogleVersion IsNot Nothing
            End If
        End Get
    End Property

    Private Sub WorksheetLoader_DoWork(worker As Object, e As DoWorkEventArgs) Handles WorksheetLoader.DoWork
        Dim this As GoogleWorksheet = e.Argument
        Dim retry As Integer = 0
        Dim req As SpreadsheetsResource.ValuesResource.GetRequest

        Do
            Try
                ' The range covers every row of the used columns; for example, 30 columns gives
                ' "'Name'!A:AD".
                Dim AllDataRange As String = "'" & this.Name & "'!A:" & ColtoA1(this.sheetColumns)
                req = GoogleInterface.SheetsRead.Spreadsheets.Values.Get(this.GSpreadsheet.ID, AllDataRange)
                req.MajorDimension = IIf(DataInColumns,
                                         SpreadsheetsResource.ValuesResource.GetRequest.MajorDimensionEnum.COLUMNS,
                                         SpreadsheetsResource.ValuesResource.GetRequest.MajorDimensionEnum.ROWS)
                this.sheetGrid = req.Execute()
                Exit Do
            Catch ex As Exception
                If GoogleInterface.TryAgain(retry, ex, "GoogleWorksheet.WorksheetLoader:" & this.Name) Then Continue Do
                ' An error that TryAgain declines ends up in e.Error and is logged by the
                ' completion handler.
                Throw
            End Try
        Loop
        this = Nothing
    End Sub

    Private Sub WorksheetLoader_RunWorkerCompleted(worker As Object, e As RunWorkerCompletedEventArgs) Handles WorksheetLoader.RunWorkerCompleted
        If e.Error IsNot Nothing Then
            ExceptionHandling.Log(e.Error, "GoogleSpreadsheet.WorksheetLoader:" & Name)
        Else
            ' Records which spreadsheet version the cache now reflects, so NeedToLoad returns
            ' False until GoogleVersion moves on.
            LocalVersion = GSpreadsheet.GoogleVersion
            Loaded = True
        End If
        ' Cleared after both success and failure, so WaitForLoader and Dispose see no worker.
        WorksheetLoader = Nothing
    End Sub

#End Region

#Region "Worksheet operations by Row"
    ''' <summary>
    ''' Return DatabaseEntryCollection corresponding to row recordNum.
    ''' </summary>
    ''' <param name="recordNum"></param>
    ''' <returns></returns>
    Public Function ReadRecord(ByVal recordNum As Integer) As DatabaseEntryCollection
        If DataInColumns Then Throw New TypeAccessException("GoogleWorksheet.ReadRecord(row):" & Name)

        WaitUntilLoaded()
        Dim retVal = New DatabaseEntryCollection()
        With sheetGrid
            ' Record numbers index sheetGrid directly, with the header at 0, so record n is sheet
            ' row n+1 and recordNum 0 returns the header mapped to itself.
            If recordNum < .Values.Count Then
                For i As Integer = 0 To .Values(recordNum).Count - 1
                    retVal.Add(DirectCast(.Values(0)(i), String).ToLower, .Values(recordNum)(i))
                Next
                ' Make sure we have entries for all columns
                Do While retVal.Count < .Values(0).Count
                    retVal.Add(DirectCast(.Values(0)(retVal.Count), String).ToLower, "")
                Loop
            Else
                Throw New ArgumentOutOfRangeException("GoogleWorksheet.ReadRecord:" & Name)
            End If
        End With
        Return retVal
    End Function

    ''' <summary>
    ''' Write entry into row recordnum.  No action is taken if existing entries
    ''' are not present in input entry collection.
    ''' Raises ArgumentOutOfRangeException exception if recordNum is less than 0 or greater than the number of records
    ''' </summary>
    ''' <param name="recordNum"></param>
    ''' <param name="entry"></param>
    Public Sub WriteRecord(ByVal recordNum As Integer, ByVal entry As DatabaseEntryCollection)
        If DataInColumns Then Throw New TypeAccessException("GoogleWorksheet.WriteRrecord:" & Name)

        WaitUntilLoaded()
        With sheetGrid
            If recordNum < .Values.Count Then
                ' Only cells already in the cached row are written; header columns past the row's
                ' cached length are skipped.
                For col = 0 To .Values(recordNum).Count - 1
                    Dim ColName As String = DirectCast(.Values(0)(col), String).ToLower
                    If entry.ContainsKey(ColName) Then
                        .Values(recordNum)(col) = entry(ColName)
                    End If
                Next
            Else
                Throw New ArgumentOutOfRangeException("GoogleWorksheet.WriteRecord:" & Name)
            End If
        End With

        Dim WriteRange = New ValueRange
        With WriteRange
            .Values = New List(Of IList(Of Object))
            .Values.Add(sheetGrid.Values(recordNum))
            .MajorDimension = SpreadsheetsResource.ValuesResource.GetRequest.MajorDimensionEnum.ROWS
            ' For recordNum 3 with 4 cached values, the range is "'Name'!A4:D".
            .Range = "'" & Name & "'!A" & recordNum + 1 & ":" & ColtoA1(.Values(0).Count)
        End With

        ' The Finally block runs on every attempt, but only the first clears pUpdating from True,
        ' so the versions go up once per call whether or not the request succeeds.
        Updating = True
        Dim retry As Integer = 0
        Do
            Try
                Dim updateReq = GoogleInterface.SheetsWrite.Spreadsheets.Values.Update(WriteRange, GSpreadsheet.ID, WriteRange.Range)
                ' USERENTERED makes Sheets parse each value as if it were typed into the cell.
                updateReq.ValueInputOption = Google.Apis.Sheets.v4.SpreadsheetsResource.ValuesResource.UpdateRequest.ValueInputOptionEnum.USERENTERED
                updateReq.Execute()
                Exit Do
            Catch ex As Exception
                If GoogleInterface.TryAgain(retry, ex, "GoogleWorksheet.WriteRecord:" & Name) Then Continue Do
                Throw
            Finally
                Updating = False
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Add a new record as last row of the collection.  Returns the added entry's record number
    ''' </summary>
    ''' <param name="entry"></param>
    ''' <returns>record number of added record</returns>
    Public Function AddRecord(ByVal entry As DatabaseEntryCollection) As Integer
        AddRecord = 0
        If DataInColumns Then Throw New TypeAccessException("GoogleWorksheet.AddRecord:" & Name)

        WaitUntilLoaded()
        Dim NewRow As New List(Of Object)
        With sheetGrid
            For col = 0 To .Values(0).Count - 1
                NewRow.Add("")
            Next
            ' Columns are matched by lower-cased header text; entry keys with no matching header
            ' are ignored.
            For col = 0 To .Values(0).Count - 1
                Dim ColName As String = DirectCast(.Values(0)(col), String).ToLower
                If entry.ContainsKey(ColName) Then
                    NewRow(col) = entry(ColName)
                End If
            Next
            ' Added to the cache only once the append succeeds.
        End With

        Dim appendRange = New ValueRange With {
            .Values = New List(Of IList(Of Object)),
            .MajorDimension = SpreadsheetsResource.ValuesResource.GetRequest.MajorDimensionEnum.ROWS,
            .Range = ""
        }
        appendRange.Values.Add(NewRow)

        Updating = True
        Dim retry As Integer = 0
        Do
            Try
                ' Append places the row after the data table that Sheets finds in the
                ' A:last-column range.
                Dim appendReq = GoogleInterface.SheetsWrite.Spreadsheets.Values.Append(appendRange, GSpreadsheet.ID, "'" & Name & "'!A:" & ColtoA1(sheetColumns))
                appendReq.ValueInputOption = SpreadsheetsResource.ValuesResource.AppendRequest.ValueInputOptionEnum.USERENTERED
                Dim response As AppendValuesResponse = appendReq.Execute()
                ' UpdatedRange looks like "'Sheet1'!A12:D12": the number is read starting two
                ' characters after "!" and ending before ":", giving "12", and subtracting 1 gives
                ' record 11, in the same header-at-0 numbering as ReadRecord.
                Dim firstRow As Integer = InStr(response.Updates.UpdatedRange, "!", CompareMethod.Text)
                AddRecord = Value.ToInteger(Mid(response.Updates.UpdatedRange, firstRow + 2, InStr(response.Updates.UpdatedRange, ":", CompareMethod.Text) - firstRow - 2)) - 1
                ' The cached row is added only after Execute returns, so a failed append leaves
                ' the cache unchanged.
                sheetGrid.Values.Add(NewRow)
                Exit Do
            Catch ex As Exception
                If GoogleInterface.TryAgain(retry, ex, "GoogleWorksheet.AddRecord:" & Name) Then Continue Do
                Throw
            Finally
                Updating = False
            End Try
        Loop
    End Function

    ''' <summary>
    ''' Delete entire record from worksheet.
    ''' </summary>
    ''' <param name="recordNum"></param>
    Public Sub DeleteRecord(ByVal recordNum As Integer)
        If DataInColumns Then Throw New TypeAccessException("GoogleWorksheet.DeleteRrecord:" & Name)

        WaitUntilLoaded()
        With sheetGrid
            If recordNum < .Values.Count Then
                ' The cached row is removed before the request is sent.
                .Values.RemoveAt(recordNum)
            Else
                Throw New ArgumentOutOfRangeException("GoogleWorksheet.DeleteRecord:" & Name)
            End If
        End With

        ' Create the delete request.
        Dim deleteRowRequest = New Request With {
            .DeleteDimension = New DeleteDimensionRequest With {
                .Range = New DimensionRange With {
                    .SheetId = GSheet.Properties.SheetId,
                    .Dimension = "ROWS",
                    .StartIndex = recordNum,
                    .EndIndex = recordNum + 1
                }
            }
        }

        Dim requestContainer As BatchUpdateSpreadsheetRequest = New BatchUpdateSpreadsheetRequest With {
            .Requests = New List(Of Request)
        }
        requestContainer.Requests.Add(deleteRowRequest)

        Updating = True
        Dim retry As Integer = 0
        Do
            Try
                Dim updateReq = GoogleInterface.SheetsWrite.Spreadsheets.BatchUpdate(requestContainer, GSpreadsheet.ID)
                updateReq.Execute()
                Exit Do
            Catch ex As Exception
                If GoogleInterface.TryAgain(retry, ex, "GoogleWorksheet.DeleteRecord:" & Name) Then Continue Do
                Throw
            Finally
                Updating = False
            End Try
        Loop
    End Sub

#End Region

#Region "Worksheet Operations by column"
    ''' <summary>
    ''' Read all values in a column...first value is in row 1
    ''' </summary>
    ''' <param name="col">1 based column number</param>
    ''' <returns>String with column values.</returns>
    Public Function ReadColumn(col As UInt32) As String()
        If Not DataInColumns Then Throw New TypeAccessException("GoogleWorksheet.ReadColumn:" & Name)

        WaitUntilLoaded()
        Dim retVal(0) As String
        With sheetGrid
            If col <= .Values.Count Then
                ' The result is 1-based: a column with 3 cells gives an array of length 4 with the
                ' cells in 1 to 3 and index 0 left empty. A column past the cached ones gives the
                ' one-element array.
                ReDim retVal(.Values(col - 1).Count)
                .Values(col - 1).CopyTo(retVal, 1)
            End If
        End With
        Return retVal
    End Function


    Public Sub WriteColumn(col As UInt32, values As String())
        If Not DataInColumns Then Throw New TypeAccessException("GoogleWorksheet.WriteColumn:" & Name)

        WaitUntilLoaded()
        With sheetGrid
            ' Empty columns are added so that col - 1 is a valid index.
            Do While col > .Values.Count  'Pad out missing columns
                .Values.Add(New List(Of Object))
            Loop
            With .Values(col - 1)
                Dim count As Integer = .Count
                .Clear()
                For row = 1 To values.Length - 1   'Ignore values(0)
                    .Add(values(row))
                Next
                ' Overwrites old cells that are left over; with 5 old cells and values of length
                ' 3, the column becomes 2 new values plus 3 "".
                Do While .Count < count   ' Remove any excess values that were not overwritten
                    .Add("")
                Loop
            End With
        End With

        Dim WriteRange = New ValueRange With {
            .Values = New List(Of IList(Of Object)),
            .MajorDimension = SpreadsheetsResource.ValuesResource.GetRequest.MajorDimensionEnum.COLUMNS,
            .Range = "'" & Name & "'!" & ColtoA1(col) & "1:" & ColtoA1(col)  'one based column number
        }
        WriteRange.Values.Add(sheetGrid.Values(col - 1))
        Updating = True
        Dim retry As Integer = 0
        Do
            Try
                Dim updateReq = GoogleInterface.SheetsWrite.Spreadsheets.Values.Update(WriteRange, GSpreadsheet.ID, WriteRange.Range)
                updateReq.ValueInputOption = SpreadsheetsResource.ValuesResource.UpdateRequest.ValueInputOptionEnum.USERENTERED
                updateReq.Execute()
                Exit Do
            Catch ex As Exception
                If GoogleInterface.TryAgain(retry, ex, "GoogleWorksheet.WriteColumn:" & Name) Then Continue Do
                Throw
            Finally
                Updating = False
            End Try
        Loop
    End Sub

    Public Sub ClearColumn(col As Integer)
        If Not DataInColumns Then Throw New TypeAccessException("GoogleWorksheet.ClearColumn:" & Name)
        ' A one-element array holds only the ignored index 0, so WriteColumn replaces every cached
        ' cell in the column with "".
        Dim values(0) As String
        WriteColumn(col, values)
    End Sub
#End Region

#Region "Cell operations"
    Public Function ReadCell(row As UInt32, col As UInt32) As String
        If Not DataInColumns Then Throw New TypeAccessException("GoogleWorksheet.ReadCell:" & Name)

        WaitUntilLoaded()
        With sheetGrid
            ' Row and column are 1-based; a cell outside the cached data reads as "" instead of
            ' throwing.
            If col <= .Values.Count AndAlso row <= .Values(col - 1).Count Then
                Return .Values(col - 1)(row - 1)
            End If
        End With
        Return ""
    End Function

    Public Sub WriteCell(row As UInt32, col As UInt32, value As String)
        If Not DataInColumns Then Throw New TypeAccessException("GoogleWorksheet.WriteCell:" & Name)

        WaitUntilLoaded()
        With sheetGrid
            With .Values
                Do While col > .Count  'Pad out missing columns
                    .Add(New List(Of Object))
                Loop
            End With
            With .Values(col - 1)
                ' Empty cells are added until the row exists, so the assignment below has a valid
                ' index.
                Do While row > .Count
                    .Add("")
                Loop
            End With
            .Values(col - 1)(row - 1) = value
        End With

        Dim newValue As IList(Of String) = New String() {value}
        Dim WriteRange = New ValueRange With {
            .Values = New List(Of IList(Of Object))
        }
        WriteRange.Values.Add(newValue)
        Updating = True
        Dim retry As Integer = 0
        Do
            Try
                ' For row 5 and col 3, the target is "'Name'!C5".
                Dim updateReq = GoogleInterface.SheetsWrite.Spreadsheets.Values.Update(WriteRange, GSpreadsheet.ID, "'" & Name & "'!" & ColtoA1(col) & row.ToString())
                updateReq.ValueInputOption = SpreadsheetsResource.ValuesResource.UpdateRequest.ValueInputOptionEnum.USERENTERED
                updateReq.Execute()
                Exit Do
            Catch ex As Exception
                If GoogleInterface.TryAgain(retry, ex, "GoogleWorksheet.WriteCell:" & Name) Then Continue Do
                Throw
            Finally
                Updating = False
            End Try
        Loop
    End Sub
#End Region

    Private Sub Dispose(disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then
                Try
                    ' Waits for a running load before dropping references, so the worker does not
                    ' write into a released object; any error while waiting is ignored.
                    Do While WorksheetLoader IsNot Nothing AndAlso WorksheetLoader.IsBusy
                        Thread.Sleep(10)
                        Application.DoEvents()
                    Loop
                Catch
                Finally
                    WorksheetLoader = Nothing
                    GSpreadsheet = Nothing
                    GSheet = Nothing
                    sheetGrid = Nothing
                End Try
            End If
            ' Later calls do nothing once this is set.
            disposed = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        ' Suppress finalization.
        GC.SuppressFinalize(Me)
    End Sub

    Private Function ColtoA1(col As UInt32) As String
        ColtoA1 = ""
        ' Converts a 1-based column number to letters, giving one or two: col 28 gives m = 1 ("A")
        ' and 27 Mod 26 = 1 ("B"), so "AB"; col 26 gives m = 0 and "Z".
        Dim m As UInt32 = Int((col - 1) / 26)
        If m > 0 Then ColtoA1 = Chr(m + 64)
        ColtoA1 = ColtoA1 & Chr(((col - 1) Mod 26) + 65)
    End Function


End Class
