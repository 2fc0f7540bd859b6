' A stand-in for Google's token, Drive v3 and Sheets v4 servers, on 127.0.0.1 (HttpListener).
' Its data: one folder a spreadsheet (the folder name is the file's name and id), one CSV file a sheet (the file
' name is the sheet's title), and a .version file holding the spreadsheet's version, moved on every write.
' Tests may run it in-process: New Server().Start(port, folder) ... .Stop().
Imports System.IO
Imports System.Net
Imports System.Text
Imports Newtonsoft.Json.Linq

Public Class Server
    Private Const SpreadsheetType As String = "application/vnd.google-apps.spreadsheet"
    Private Const XlsxType As String = "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet"

    Private listener As HttpListener
    Private worker As Threading.Thread
    Private folder As String
    Private address As String

    ''' <summary>
    ''' Serves folder at http://127.0.0.1:port/ (token at token, Drive under drive/v3/, Sheets under v4/).
    ''' </summary>
    Public Sub Start(port As Integer, folder As String)
        Me.folder = folder
        address = "http://127.0.0.1:" & port & "/"
        listener = New HttpListener()
        listener.Prefixes.Add(address)
        listener.Start()
        worker = New Threading.Thread(AddressOf Listen) With {.IsBackground = True}
        worker.Start()
    End Sub

    Public Sub [Stop]()
        listener.Close()
        worker.Join()
    End Sub

    ' Requests are answered one at a time, so every write is a whole read-change-write of its CSV file.
    Private Sub Listen()
        Do
            Dim context As HttpListenerContext
            Try
                context = listener.GetContext()
            Catch ex As Exception
                Exit Do
            End Try
            Try
                Answer(context)
            Catch ex As ApiError
                Reply(context, ex.Code, New JObject From {{"error", New JObject From {{"code", ex.Code}, {"message", ex.Message}, {"status", ex.Status}}}})
            Catch ex As Exception
                Reply(context, 500, New JObject From {{"error", New JObject From {{"code", 500}, {"message", ex.ToString()}, {"status", "INTERNAL"}}}})
            End Try
        Loop
    End Sub

    Private Class ApiError
        Inherits Exception
        Public ReadOnly Code As Integer
        Public ReadOnly Status As String
        Public Sub New(code As Integer, status As String, message As String)
            MyBase.New(message)
            Me.Code = code
            Me.Status = status
        End Sub
    End Class

    Private Sub Answer(context As HttpListenerContext)
        Dim request = context.Request
        Dim parts As String() = request.RawUrl.Split("?"c)(0).Trim("/"c).Split("/"c).Select(AddressOf Uri.UnescapeDataString).ToArray()

        ' Token: any service-account assertion gets a bearer token.
        If parts(0) = "token" Then
            ' Any form body carrying an assertion gets a fresh token. Google's token endpoint
            ' checks the signed JWT, its audience and its expiry, and rejects a bad one.
            If Not ReadBody(request).Contains("assertion=") Then Throw New ApiError(400, "invalid_grant", "No assertion.")
            Reply(context, 200, New JObject From {{"access_token", "stand-in-" & Guid.NewGuid().ToString("N")}, {"token_type", "Bearer"}, {"expires_in", 3600}})
            Return
        End If
        ' Any Bearer value passes here. Google accepts only a token it issued that has not
        ' expired, and it checks the token's scopes.
        If Not ("" & request.Headers("Authorization")).StartsWith("Bearer ") Then Throw New ApiError(401, "UNAUTHENTICATED", "Request is missing required authentication credential.")

        ' Drive v3: files list, get and export.
        If parts.Length >= 3 AndAlso parts(0) = "drive" AndAlso parts(1) = "v3" AndAlso parts(2) = "files" Then
            If parts.Length = 3 Then
                ' The query string (q, fields, pageSize, pageToken) is ignored, and every
                ' spreadsheet folder comes back in one page with all its fields. Drive filters by
                ' q, pages its results and, without fields, returns only a few fields.
                Reply(context, 200, New JObject From {{"kind", "drive#fileList"}, {"incompleteSearch", False},
                      {"files", New JArray(Directory.GetDirectories(folder).Select(Function(d) FileResource(Path.GetFileName(d))))}})
            ElseIf parts.Length = 4 Then
                Reply(context, 200, FileResource(parts(3)))
            ElseIf parts.Length = 5 AndAlso parts(4) = "export" AndAlso request.QueryString("mimeType") = "text/csv" Then
                Reply(context, 200, "text/csv", Encoding.UTF8.GetBytes(ToCsv(ReadSheet(SheetFiles(parts(3))(0)))))
            ElseIf parts.Length = 5 AndAlso parts(4) = "export" AndAlso request.QueryString("mimeType") = XlsxType Then
                Reply(context, 200, XlsxType, Xlsx.Export(SheetFiles(parts(3)).Select(Function(f) New KeyValuePair(Of String, List(Of List(Of String)))(Path.GetFileNameWithoutExtension(f), ReadSheet(f)))))
            Else
                Throw New ApiError(400, "INVALID_ARGUMENT", "Not served here: " & request.RawUrl)
            End If
            Return
        End If

        ' Sheets v4: spreadsheets get and batchUpdate, values get, update and append.
        If parts.Length >= 3 AndAlso parts(0) = "v4" AndAlso parts(1) = "spreadsheets" Then
            If parts.Length = 3 AndAlso parts(2).EndsWith(":batchUpdate") Then
                Dim id = parts(2).Substring(0, parts(2).Length - ":batchUpdate".Length)
                Reply(context, 200, BatchUpdate(id, JObject.Parse(ReadBody(request))))
            ElseIf parts.Length = 3 Then
                Reply(context, 200, GetSpreadsheet(parts(2)))
            ElseIf parts.Length = 5 AndAlso parts(3) = "values" AndAlso request.HttpMethod = "GET" Then
                Reply(context, 200, GetValues(parts(2), parts(4), IsColumns(request.QueryString("majorDimension"))))
            ElseIf parts.Length = 5 AndAlso parts(3) = "values" AndAlso request.HttpMethod = "PUT" Then
                Reply(context, 200, UpdateValues(parts(2), parts(4), JObject.Parse(ReadBody(request))))
            ElseIf parts.Length = 5 AndAlso parts(3) = "values" AndAlso parts(4).EndsWith(":append") Then
                Dim range = parts(4).Substring(0, parts(4).Length - ":append".Length)
                Reply(context, 200, New JObject From {{"spreadsheetId", parts(2)}, {"updates", UpdateValues(parts(2), range, JObject.Parse(ReadBody(request)), True)}})
            Else
                Throw New ApiError(400, "INVALID_ARGUMENT", "Not served here: " & request.RawUrl)
            End If
            Return
        End If
        Throw New ApiError(404, "NOT_FOUND", "Not served here: " & request.RawUrl)
    End Sub

#Region "Drive"
    Private Function FileResource(id As String) As JObject
        Dim link As String = address & "drive/v3/files/" & Uri.EscapeDataString(id) & "/export?mimeType="
        Return New JObject From {{"kind", "drive#file"}, {"id", id}, {"name", id}, {"mimeType", SpreadsheetType}, {"trashed", False},
            {"version", CStr(Version(id))},
            {"modifiedTime", Directory.GetFiles(SpreadsheetFolder(id)).Max(Function(f) File.GetLastWriteTimeUtc(f)).ToString("yyyy-MM-dd'T'HH:mm:ss.fff'Z'")},
            {"exportLinks", New JObject From {{"text/csv", link & Uri.EscapeDataString("text/csv")}, {XlsxType, link & Uri.EscapeDataString(XlsxType)}}}}
    End Function

    Private Function Version(id As String) As Long
        Dim versionFile = Path.Combine(SpreadsheetFolder(id), ".version")
        Return If(File.Exists(versionFile), CLng(File.ReadAllText(versionFile).Trim()), 1)
    End Function

    ' Every write moves the version on by one and, by writing .version last, the modified time.
    Private Sub Written(id As String)
        File.WriteAllText(Path.Combine(SpreadsheetFolder(id), ".version"), CStr(Version(id) + 1))
    End Sub
#End Region

#Region "Sheets"
    Private Function SpreadsheetFolder(id As String) As String
        Dim dir = Path.Combine(folder, id)
        If Not Directory.Exists(dir) Then Throw New ApiError(404, "NOT_FOUND", "Requested entity was not found.")
        Return dir
    End Function

    ' The sheets in order of their titles; a sheet's id is its place in this order.
    Private Function SheetFiles(id As String) As String()
        Dim files = Directory.GetFiles(SpreadsheetFolder(id), "*.csv")
        Array.Sort(files, StringComparer.Ordinal)
        Return files
    End Function

    Private Function SheetFile(id As String, title As String) As String
        Dim found = SheetFiles(id).FirstOrDefault(Function(f) String.Equals(Path.GetFileNameWithoutExtension(f), title, StringComparison.OrdinalIgnoreCase))
        If found Is Nothing Then Throw New ApiError(400, "INVALID_ARGUMENT", "Unable to parse range: " & title)
        Return found
    End Function

    Private Function GetSpreadsheet(id As String) As JObject
        Dim files = SheetFiles(id)
        Dim sheets As New JArray()
        For i = 0 To files.Length - 1
            Dim rows = ReadSheet(files(i))
            sheets.Add(New JObject From {{"properties", New JObject From {{"sheetId", i}, {"title", Path.GetFileNameWithoutExtension(files(i))}, {"index", i}, {"sheetType", "GRID"},
                {"gridProperties", New JObject From {{"rowCount", Math.Max(1000, rows.Count)}, {"columnCount", Math.Max(26, rows.Select(Function(r) r.Count).DefaultIfEmpty(0).Max())}}}}}})
        Next
        Return New JObject From {{"spreadsheetId", id}, {"properties", New JObject From {{"title", id}}}, {"sheets", sheets}}
    End Function

    ''' <summary>
    ''' Rows come padded to the width of the header row (row 1) and never wider; columns come without their
    ''' trailing blank cells, as Sheets gives them. Trailing blank rows or columns are left out; "values" is
    ''' always there.
    ''' </summary>
    Private Function GetValues(id As String, rangeText As String, columns As Boolean) As JObject
        Dim range = ParseRange(rangeText)
        Dim rows = ReadSheet(SheetFile(id, range.Title))
        Dim values As New List(Of List(Of String))
        If Not columns Then
            ' Google's Sheets drops each row's trailing blank cells and still returns cells past
            ' row 1's width. Here every row is padded to, and cut at, the header row's width.
            Dim width = Math.Min(range.Column2, If(rows.Count = 0, 0, TrimEnd(rows(0)).Count)) - range.Column1 + 1
            For r = range.Row1 To Math.Min(range.Row2, rows.Count)
                values.Add(Enumerable.Range(range.Column1, Math.Max(width, 0)).Select(Function(c) Cell(rows, r, c)).ToList())
            Next
        Else
            For c = range.Column1 To Math.Min(range.Column2, rows.Select(Function(row) row.Count).DefaultIfEmpty(0).Max())
                values.Add(TrimEnd(Enumerable.Range(range.Row1, Math.Max(Math.Min(range.Row2, rows.Count) - range.Row1 + 1, 0)).Select(Function(r) Cell(rows, r, c)).ToList()))
            Next
        End If
        Do While values.Count > 0 AndAlso TrimEnd(values(values.Count - 1)).Count = 0
            values.RemoveAt(values.Count - 1)
        Loop
        ' The range is echoed exactly as sent. Sheets returns it normalized, with the sheet title
        ' and with its bounds cut to the grid.
        Return New JObject From {{"range", rangeText}, {"majorDimension", If(columns, "COLUMNS", "ROWS")}, {"values", JArray.FromObject(values)}}
    End Function

    ''' <summary>
    ''' Writes the values from the range's first cell on (append: from the first row after the last one in use),
    ''' rows or columns as the body's majorDimension says. A null value leaves its cell as it was.
    ''' </summary>
    Private Function UpdateValues(id As String, rangeText As String, body As JObject, Optional append As Boolean = False) As JObject
        Dim range = ParseRange(rangeText)
        Dim file = SheetFile(id, range.Title)
        Dim rows = ReadSheet(file)
        ' valueInputOption is never read: each value is stored as its text, as RAW would store it,
        ' so formulas, numbers and dates are not parsed as USER_ENTERED would. Sheets also rejects
        ' an update or append that leaves valueInputOption out.
        Dim columns = IsColumns(CStr(body("majorDimension")))
        Dim values = If(CType(body("values"), JArray), New JArray())
        If append Then
            ' Append starts after the last non-blank row of the whole sheet. Sheets instead looks
            ' for the table inside the given range, ignores rows outside it and honours
            ' insertDataOption.
            range.Row1 = rows.Count + 1
            Do While range.Row1 > 1 AndAlso TrimEnd(rows(range.Row1 - 2)).Count = 0
                range.Row1 -= 1
            Loop
        End If
        Dim lastRow = range.Row1, lastColumn = range.Column1
        For i = 0 To values.Count - 1
            For j = 0 To values(i).Count() - 1
                Dim r = range.Row1 + If(columns, j, i), c = range.Column1 + If(columns, i, j)
                lastRow = Math.Max(lastRow, r)
                lastColumn = Math.Max(lastColumn, c)
                If values(i)(j).Type = JTokenType.Null Then Continue For
                Do While rows.Count < r
                    rows.Add(New List(Of String))
                Loop
                Do While rows(r - 1).Count < c
                    rows(r - 1).Add("")
                Loop
                rows(r - 1)(c - 1) = values(i)(j).ToObject(Of String)()
            Next
        Next
        WriteSheet(file, rows)
        Written(id)
        ' The reply gives only updatedRange. Sheets also reports updatedRows, updatedColumns and
        ' updatedCells, and for append it adds tableRange.
        Return New JObject From {{"spreadsheetId", id}, {"updatedRange", "'" & range.Title.Replace("'", "''") & "'!" & A1(range.Column1) & range.Row1 & ":" & A1(lastColumn) & lastRow}}
    End Function

    Private Function BatchUpdate(id As String, body As JObject) As JObject
        Dim files = SheetFiles(id)
        ' Each request is written as soon as it is handled, so a failing one leaves the earlier
        ' deletions in place. Sheets checks all requests first and applies none if any is invalid.
        For Each request In body("requests")
            Dim range = request("deleteDimension")?("range")
            If range Is Nothing OrElse IsColumns(CStr(range("dimension"))) Then Throw New ApiError(400, "INVALID_ARGUMENT", "Only deleteDimension of rows is served here.")
            Dim file = files(range.Value(Of Integer)("sheetId"))
            Dim rows = ReadSheet(file)
            Dim first = range.Value(Of Integer)("startIndex"), last = Math.Min(range.Value(Of Integer)("endIndex"), rows.Count)
            If first < last Then rows.RemoveRange(first, last - first)
            WriteSheet(file, rows)
        Next
        Written(id)
        ' One empty reply is sent whatever the number of requests, whereas Sheets gives one reply
        ' per request.
        Return New JObject From {{"spreadsheetId", id}, {"replies", New JArray(New JObject())}}
    End Function

    ' Sheets names its dimensions ROWS and COLUMNS, or by their numbers 1 and 2.
    Private Shared Function IsColumns(dimension As String) As Boolean
        Return dimension = "COLUMNS" OrElse dimension = "2"
    End Function

    Private Shared Function Cell(rows As List(Of List(Of String)), r As Integer, c As Integer) As String
        Return If(r <= rows.Count AndAlso c <= rows(r - 1).Count, rows(r - 1)(c - 1), "")
    End Function

    Private Shared Function TrimEnd(cells As List(Of String)) As List(Of String)
        Dim count = cells.Count
        Do While count > 0 AndAlso cells(count - 1) = ""
            count -= 1
        Loop
        Return cells.Take(count).ToList()
    End Function
#End Region

#Region "A1 ranges"
    Private Class A1Range
        Public Title As String
        Public Column1 As Integer = 1
        Public Row1 As Integer = 1
        Public Column2 As Integer = Integer.MaxValue
        Public Row2 As Integer = Integer.MaxValue
    End Class

    ''' <summary>
    ''' 'Title'!B4, 'Title'!A2:Y2, 'Title'!C1:C, 'Title'!A:F or Title alone (the whole sheet).
    ''' </summary>
    Private Shared Function ParseRange(text As String) As A1Range
        Dim bang = text.LastIndexOf("!"c)
        Dim range As New A1Range With {.Title = If(bang < 0, text, text.Substring(0, bang))}
        If range.Title.StartsWith("'") Then range.Title = range.Title.Substring(1, range.Title.Length - 2).Replace("''", "'")
        If bang >= 0 Then
            Dim cells = text.Substring(bang + 1).Split(":"c)
            ParseCell(cells(0), range.Column1, range.Row1)
            range.Column2 = range.Column1
            range.Row2 = range.Row1
            If cells.Length > 1 Then
                range.Row2 = Integer.MaxValue
                ParseCell(cells(1), range.Column2, range.Row2)
            End If
        End If
        Return range
    End Function

    Private Shared Sub ParseCell(text As String, ByRef column As Integer, ByRef row As Integer)
        Dim letters = New String(text.TakeWhile(AddressOf Char.IsLetter).ToArray()).ToUpperInvariant()
        If letters <> "" Then column = letters.Aggregate(0, Function(n, ch) n * 26 + AscW(ch) - 64)
        If text.Length > letters.Length Then row = CInt(text.Substring(letters.Length))
    End Sub

    Private Shared Function A1(column As Integer) As String
        Return If(column > 26, A1((column - 1) \ 26), "") & ChrW(65 + (column - 1) Mod 26)
    End Function
#End Region

#Region "CSV files"
    ''' <summary>
    ''' One sheet from its CSV file (RFC 4180: quoted cells may hold commas, quotes and line breaks).
    ''' </summary>
    Public Shared Function ReadSheet(file As String) As List(Of List(Of String))
        Dim text = IO.File.ReadAllText(file, Encoding.UTF8)
        Dim rows As New List(Of List(Of String))
        Dim row As New List(Of String)
        Dim cell As New StringBuilder()
        Dim quoted As Boolean = False
        Dim i As Integer = 0
        Do While i < text.Length
            Dim ch = text(i)
            If quoted AndAlso ch = """"c AndAlso i + 1 < text.Length AndAlso text(i + 1) = """"c Then
                cell.Append(ch)
                i += 1
            ElseIf ch = """"c Then
                quoted = Not quoted
            ElseIf quoted OrElse (ch <> ","c AndAlso ch <> vbCr AndAlso ch <> vbLf) Then
                cell.Append(ch)
            Else
                row.Add(cell.ToString())
                cell.Clear()
                If ch <> ","c Then
                    If ch = vbCr AndAlso i + 1 < text.Length AndAlso text(i + 1) = vbLf Then i += 1
                    rows.Add(row)
                    row = New List(Of String)
                End If
            End If
            i += 1
        Loop
        If row.Count > 0 OrElse cell.Length > 0 Then
            row.Add(cell.ToString())
            rows.Add(row)
        End If
        Return rows
    End Function

    Private Shared Sub WriteSheet(file As String, rows As List(Of List(Of String)))
        IO.File.WriteAllText(file, ToCsv(rows))
    End Sub

    Private Shared Function ToCsv(rows As List(Of List(Of String))) As String
        Return String.Concat(rows.Select(Function(row) String.Join(",", row.Select(Function(c) If(c.IndexOfAny({","c, """"c, ChrW(13), ChrW(10)}) < 0, c, """" & c.Replace("""", """""") & """"))) & vbLf))
    End Function
#End Region

    ' Google's clients send their request bodies gzipped.
    Private Shared Function ReadBody(request As HttpListenerRequest) As String
        Dim body As Stream = request.InputStream
        If request.Headers("Content-Encoding") = "gzip" Then body = New Compression.GZipStream(body, Compression.CompressionMode.Decompress)
        Using reader As New StreamReader(body, Encoding.UTF8)
            Return reader.ReadToEnd()
        End Using
    End Function

    Private Shared Sub Reply(context As HttpListenerContext, status As Integer, json As JObject)
        Reply(context, status, "application/json; charset=UTF-8", Encoding.UTF8.GetBytes(json.ToString()))
    End Sub

    Private Shared Sub Reply(context As HttpListenerContext, status As Integer, contentType As String, body As Byte())
        With context.Response
            .StatusCode = status
            .ContentType = contentType
            .ContentLength64 = body.Length
            ' Each answer closes its connection, so no client reuses one that the listener has dropped.
            .KeepAlive = False
            .OutputStream.Write(body, 0, body.Length)
            .Close()
        End With
    End Sub
End Class
