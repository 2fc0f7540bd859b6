' A stand-in for Google's XLSX export of a spreadsheet: one worksheet a sheet, every cell as text.
Imports DocumentFormat.OpenXml.Packaging
Imports X = DocumentFormat.OpenXml.Spreadsheet

Friend Module Xlsx
    Friend Function Export(sheets As IEnumerable(Of KeyValuePair(Of String, List(Of List(Of String))))) As Byte()
        Using stream As New IO.MemoryStream()
            Using document = SpreadsheetDocument.Create(stream, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook)
                Dim workbook = document.AddWorkbookPart()
                workbook.Workbook = New X.Workbook(New X.Sheets())
                Dim sheetId As UInteger = 1
                For Each sheet In sheets
                    Dim part = workbook.AddNewPart(Of WorksheetPart)()
                    Dim data As New X.SheetData()
                    For Each cells In sheet.Value
                        Dim row As New X.Row()
                        For Each value In cells
                            ' Every cell goes in as an inline string inside its row, whereas
                            ' Google's own export keeps text in a shared strings part.
                            row.AppendChild(New X.Cell(New X.InlineString(New X.Text(value))) With {.DataType = X.CellValues.InlineString})
                        Next
                        data.AppendChild(row)
                    Next
                    part.Worksheet = New X.Worksheet(data)
                    workbook.Workbook.Sheets.AppendChild(New X.Sheet With {.Id = workbook.GetIdOfPart(part), .SheetId = sheetId, .Name = sheet.Key})
                    sheetId += 1UI
                Next
            End Using
            Return stream.ToArray()
        End Using
    End Function
End Module
