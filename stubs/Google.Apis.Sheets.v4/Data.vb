' A stand-in for the data classes of Google.Apis.Sheets.v4 (Google's generated Sheets v4 client): the members the
' program uses, named as in Sheets v4 JSON.
Imports Google.Apis.Requests
Imports Newtonsoft.Json

Namespace Google.Apis.Sheets.v4.Data

    Public Class Spreadsheet
        Implements IDirectResponseSchema
        ''' <summary>
        ''' The real Sheets v4 Spreadsheet also has spreadsheetId, properties, namedRanges and more.
        ''' By default Newtonsoft drops JSON fields that a class does not declare, so those never
        ''' reach the program.
        ''' </summary>
        <JsonProperty("sheets")> Public Overridable Property Sheets As IList(Of Sheet)
        Public Overridable Property ETag As String Implements IDirectResponseSchema.ETag
    End Class

    Public Class Sheet
        Implements IDirectResponseSchema
        <JsonProperty("properties")> Public Overridable Property Properties As SheetProperties
        Public Overridable Property ETag As String Implements IDirectResponseSchema.ETag
    End Class

    Public Class SheetProperties
        Implements IDirectResponseSchema
        <JsonProperty("sheetId")> Public Overridable Property SheetId As Integer?
        <JsonProperty("title")> Public Overridable Property Title As String
        <JsonProperty("gridProperties")> Public Overridable Property GridProperties As GridProperties
        Public Overridable Property ETag As String Implements IDirectResponseSchema.ETag
    End Class

    Public Class GridProperties
        Implements IDirectResponseSchema
        <JsonProperty("rowCount")> Public Overridable Property RowCount As Integer?
        <JsonProperty("columnCount")> Public Overridable Property ColumnCount As Integer?
        Public Overridable Property ETag As String Implements IDirectResponseSchema.ETag
    End Class

    ''' <summary>
    ''' MajorDimension is "ROWS" or "COLUMNS"; Sheets also reads the numbers 1 and 2 for them.
    ''' </summary>
    Public Class ValueRange
        Implements IDirectResponseSchema
        <JsonProperty("majorDimension")> Public Overridable Property MajorDimension As String
        <JsonProperty("range")> Public Overridable Property Range As String
        <JsonProperty("values")> Public Overridable Property Values As IList(Of IList(Of Object))
        Public Overridable Property ETag As String Implements IDirectResponseSchema.ETag
    End Class

    Public Class UpdateValuesResponse
        Implements IDirectResponseSchema
        <JsonProperty("updatedRange")> Public Overridable Property UpdatedRange As String
        Public Overridable Property ETag As String Implements IDirectResponseSchema.ETag
    End Class

    Public Class AppendValuesResponse
        Implements IDirectResponseSchema
        <JsonProperty("updates")> Public Overridable Property Updates As UpdateValuesResponse
        Public Overridable Property ETag As String Implements IDirectResponseSchema.ETag
    End Class

    Public Class BatchUpdateSpreadsheetRequest
        Implements IDirectResponseSchema
        <JsonProperty("requests")> Public Overridable Property Requests As IList(Of Request)
        Public Overridable Property ETag As String Implements IDirectResponseSchema.ETag
    End Class

    Public Class BatchUpdateSpreadsheetResponse
        Implements IDirectResponseSchema
        ''' <summary>
        ''' The real response also carries replies and updatedSpreadsheet, but only spreadsheetId is
        ''' read from the JSON here.
        ''' </summary>
        <JsonProperty("spreadsheetId")> Public Overridable Property SpreadsheetId As String
        Public Overridable Property ETag As String Implements IDirectResponseSchema.ETag
    End Class

    Public Class Request
        Implements IDirectResponseSchema
        <JsonProperty("deleteDimension")> Public Overridable Property DeleteDimension As DeleteDimensionRequest
        Public Overridable Property ETag As String Implements IDirectResponseSchema.ETag
    End Class

    Public Class DeleteDimensionRequest
        Implements IDirectResponseSchema
        <JsonProperty("range")> Public Overridable Property Range As DimensionRange
        Public Overridable Property ETag As String Implements IDirectResponseSchema.ETag
    End Class

    Public Class DimensionRange
        Implements IDirectResponseSchema
        <JsonProperty("sheetId")> Public Overridable Property SheetId As Integer?
        <JsonProperty("dimension")> Public Overridable Property Dimension As String
        <JsonProperty("startIndex")> Public Overridable Property StartIndex As Integer?
        <JsonProperty("endIndex")> Public Overridable Property EndIndex As Integer?
        Public Overridable Property ETag As String Implements IDirectResponseSchema.ETag
    End Class

End Namespace
