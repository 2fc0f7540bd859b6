' A stand-in for Google.Apis.Sheets.v4 (Google's generated Sheets v4 client), holding only the members the
' program calls. Requests go through the real Google.Apis core to the REST paths of Sheets v4 under BaseUri.
Imports Google.Apis.Discovery
Imports Google.Apis.Requests
Imports Google.Apis.Services
Imports Google.Apis.Util

Namespace Google.Apis.Sheets.v4

    Public Class SheetsService
        Inherits BaseClientService

        ''' <summary>
        ''' Only the read-write spreadsheets scope is here, while the library's Scope class also
        ''' offers the read-only spreadsheets scope and the Drive scopes.
        ''' </summary>
        Public Class Scope
            Public Shared Spreadsheets As String = "https://www.googleapis.com/auth/spreadsheets"
        End Class

        Private ReadOnly pBaseUri As String

        Public Sub New(initializer As BaseClientService.Initializer)
            MyBase.New(initializer)
            pBaseUri = GetEffectiveUri(BaseUriOverride, "https://sheets.googleapis.com/")
            Spreadsheets = New SpreadsheetsResource(Me)
        End Sub

        Public Overridable ReadOnly Property Spreadsheets As SpreadsheetsResource

        Public Overrides ReadOnly Property Name As String
            Get
                Return "sheets"
            End Get
        End Property

        Public Overrides ReadOnly Property BaseUri As String
            Get
                Return pBaseUri
            End Get
        End Property

        Public Overrides ReadOnly Property BasePath As String
            Get
                Return ""
            End Get
        End Property

        Public Overrides ReadOnly Property Features As IList(Of String)
            Get
                Return New String() {}
            End Get
        End Property
    End Class

    Public Class SpreadsheetsResource
        Private ReadOnly service As IClientService

        Public Sub New(service As IClientService)
            Me.service = service
            Values = New ValuesResource(service)
        End Sub

        Public Overridable ReadOnly Property Values As ValuesResource

        Public Overridable Function [Get](spreadsheetId As String) As GetRequest
            Return New GetRequest(service, spreadsheetId)
        End Function

        Public Overridable Function BatchUpdate(body As Data.BatchUpdateSpreadsheetRequest, spreadsheetId As String) As BatchUpdateRequest
            Return New BatchUpdateRequest(service, body, spreadsheetId)
        End Function

        ''' <summary>
        ''' Unlike the library's request, this one takes no ranges or includeGridData, so Sheets
        ''' always answers with its default: sheet properties without any cell data.
        ''' </summary>
        Public Class GetRequest
            Inherits ClientServiceRequest(Of Data.Spreadsheet)

            Public Sub New(service As IClientService, spreadsheetId As String)
                MyBase.New(service)
                Me.SpreadsheetId = spreadsheetId
                InitParameters()
            End Sub

            <RequestParameter("spreadsheetId", RequestParameterType.Path)>
            Public Overridable ReadOnly Property SpreadsheetId As String

            Public Overrides ReadOnly Property MethodName As String
                Get
                    Return "get"
                End Get
            End Property

            Public Overrides ReadOnly Property HttpMethod As String
                Get
                    Return "GET"
                End Get
            End Property

            Public Overrides ReadOnly Property RestPath As String
                Get
                    Return "v4/spreadsheets/{spreadsheetId}"
                End Get
            End Property

            Protected Overrides Sub InitParameters()
                MyBase.InitParameters()
                RequestParameters.Add("spreadsheetId", New Parameter With {.Name = "spreadsheetId", .IsRequired = True, .ParameterType = "path"})
            End Sub
        End Class

        Public Class BatchUpdateRequest
            Inherits ClientServiceRequest(Of Data.BatchUpdateSpreadsheetResponse)

            Public Sub New(service As IClientService, body As Data.BatchUpdateSpreadsheetRequest, spreadsheetId As String)
                MyBase.New(service)
                Me.SpreadsheetId = spreadsheetId
                Me.Body = body
                InitParameters()
            End Sub

            <RequestParameter("spreadsheetId", RequestParameterType.Path)>
            Public Overridable ReadOnly Property SpreadsheetId As String

            Private Property Body As Data.BatchUpdateSpreadsheetRequest

            Protected Overrides Function GetBody() As Object
                Return Body
            End Function

            Public Overrides ReadOnly Property MethodName As String
                Get
                    Return "batchUpdate"
                End Get
            End Property

            Public Overrides ReadOnly Property HttpMethod As String
                Get
                    Return "POST"
                End Get
            End Property

            Public Overrides ReadOnly Property RestPath As String
                Get
                    Return "v4/spreadsheets/{spreadsheetId}:batchUpdate"
                End Get
            End Property

            Protected Overrides Sub InitParameters()
                MyBase.InitParameters()
                RequestParameters.Add("spreadsheetId", New Parameter With {.Name = "spreadsheetId", .IsRequired = True, .ParameterType = "path"})
            End Sub
        End Class

        Public Class ValuesResource
            Private ReadOnly service As IClientService

            Public Sub New(service As IClientService)
                Me.service = service
            End Sub

            Public Overridable Function [Get](spreadsheetId As String, range As String) As GetRequest
                Return New GetRequest(service, spreadsheetId, range)
            End Function

            Public Overridable Function Update(body As Data.ValueRange, spreadsheetId As String, range As String) As UpdateRequest
                Return New UpdateRequest(service, body, spreadsheetId, range)
            End Function

            Public Overridable Function Append(body As Data.ValueRange, spreadsheetId As String, range As String) As AppendRequest
                Return New AppendRequest(service, body, spreadsheetId, range)
            End Function

            ''' <summary>
            ''' The values of a range; MajorDimension says whether they come as rows or as columns.
            ''' </summary>
            Public Class GetRequest
                Inherits ClientServiceRequest(Of Data.ValueRange)

                Public Sub New(service As IClientService, spreadsheetId As String, range As String)
                    MyBase.New(service)
                    Me.SpreadsheetId = spreadsheetId
                    Me.Range = range
                    InitParameters()
                End Sub

                <RequestParameter("spreadsheetId", RequestParameterType.Path)>
                Public Overridable ReadOnly Property SpreadsheetId As String

                <RequestParameter("range", RequestParameterType.Path)>
                Public Overridable ReadOnly Property Range As String

                <RequestParameter("majorDimension", RequestParameterType.Query)>
                Public Overridable Property MajorDimension As MajorDimensionEnum?

                ''' <summary>
                ''' The numbers are Sheets' own: a program that puts one into a String sends that number,
                ''' which Sheets reads as the same dimension.
                ''' </summary>
                Public Enum MajorDimensionEnum
                    <StringValue("DIMENSION_UNSPECIFIED")> DIMENSIONUNSPECIFIED = 0
                    <StringValue("ROWS")> ROWS = 1
                    <StringValue("COLUMNS")> COLUMNS = 2
                End Enum

                Public Overrides ReadOnly Property MethodName As String
                    Get
                        Return "get"
                    End Get
                End Property

                Public Overrides ReadOnly Property HttpMethod As String
                    Get
                        Return "GET"
                    End Get
                End Property

                Public Overrides ReadOnly Property RestPath As String
                    Get
                        Return "v4/spreadsheets/{spreadsheetId}/values/{range}"
                    End Get
                End Property

                ''' <summary>
                ''' Only majorDimension is registered besides the path. The library's request also
                ''' takes valueRenderOption and dateTimeRenderOption, so values read through this
                ''' stub always come with Sheets' defaults, as formatted text.
                ''' </summary>
                Protected Overrides Sub InitParameters()
                    MyBase.InitParameters()
                    RequestParameters.Add("spreadsheetId", New Parameter With {.Name = "spreadsheetId", .IsRequired = True, .ParameterType = "path"})
                    RequestParameters.Add("range", New Parameter With {.Name = "range", .IsRequired = True, .ParameterType = "path"})
                    RequestParameters.Add("majorDimension", New Parameter With {.Name = "majorDimension", .IsRequired = False, .ParameterType = "query"})
                End Sub
            End Class

            Public Class UpdateRequest
                Inherits ClientServiceRequest(Of Data.UpdateValuesResponse)

                Public Sub New(service As IClientService, body As Data.ValueRange, spreadsheetId As String, range As String)
                    MyBase.New(service)
                    Me.SpreadsheetId = spreadsheetId
                    Me.Range = range
                    Me.Body = body
                    InitParameters()
                End Sub

                <RequestParameter("spreadsheetId", RequestParameterType.Path)>
                Public Overridable ReadOnly Property SpreadsheetId As String

                <RequestParameter("range", RequestParameterType.Path)>
                Public Overridable ReadOnly Property Range As String

                <RequestParameter("valueInputOption", RequestParameterType.Query)>
                Public Overridable Property ValueInputOption As ValueInputOptionEnum?

                Public Enum ValueInputOptionEnum
                    <StringValue("INPUT_VALUE_OPTION_UNSPECIFIED")> INPUTVALUEOPTIONUNSPECIFIED = 0
                    <StringValue("RAW")> RAW = 1
                    <StringValue("USER_ENTERED")> USERENTERED = 2
                End Enum

                Private Property Body As Data.ValueRange

                Protected Overrides Function GetBody() As Object
                    Return Body
                End Function

                Public Overrides ReadOnly Property MethodName As String
                    Get
                        Return "update"
                    End Get
                End Property

                Public Overrides ReadOnly Property HttpMethod As String
                    Get
                        Return "PUT"
                    End Get
                End Property

                Public Overrides ReadOnly Property RestPath As String
                    Get
                        Return "v4/spreadsheets/{spreadsheetId}/values/{range}"
                    End Get
                End Property

                Protected Overrides Sub InitParameters()
                    MyBase.InitParameters()
                    RequestParameters.Add("spreadsheetId", New Parameter With {.Name = "spreadsheetId", .IsRequired = True, .ParameterType = "path"})
                    RequestParameters.Add("range", New Parameter With {.Name = "range", .IsRequired = True, .ParameterType = "path"})
                    RequestParameters.Add("valueInputOption", New Parameter With {.Name = "valueInputOption", .IsRequired = False, .ParameterType = "query"})
                End Sub
            End Class

            Public Class AppendRequest
                Inherits ClientServiceRequest(Of Data.AppendValuesResponse)

                Public Sub New(service As IClientService, body As Data.ValueRange, spreadsheetId As String, range As String)
                    MyBase.New(service)
                    Me.SpreadsheetId = spreadsheetId
                    Me.Range = range
                    Me.Body = body
                    InitParameters()
                End Sub

                <RequestParameter("spreadsheetId", RequestParameterType.Path)>
                Public Overridable ReadOnly Property SpreadsheetId As String

                <RequestParameter("range", RequestParameterType.Path)>
                Public Overridable ReadOnly Property Range As String

                <RequestParameter("valueInputOption", RequestParameterType.Query)>
                Public Overridable Property ValueInputOption As ValueInputOptionEnum?

                Public Enum ValueInputOptionEnum
                    <StringValue("INPUT_VALUE_OPTION_UNSPECIFIED")> INPUTVALUEOPTIONUNSPECIFIED = 0
                    <StringValue("RAW")> RAW = 1
                    <StringValue("USER_ENTERED")> USERENTERED = 2
                End Enum

                Private Property Body As Data.ValueRange

                Protected Overrides Function GetBody() As Object
                    Return Body
                End Function

                Public Overrides ReadOnly Property MethodName As String
                    Get
                        Return "append"
                    End Get
                End Property

                Public Overrides ReadOnly Property HttpMethod As String
                    Get
                        Return "POST"
                    End Get
                End Property

                Public Overrides ReadOnly Property RestPath As String
                    Get
                        Return "v4/spreadsheets/{spreadsheetId}/values/{range}:append"
                    End Get
                End Property

                ''' <summary>
                ''' No insertDataOption is registered, unlike the library's request, so callers
                ''' cannot ask for INSERT_ROWS and Sheets applies its own default.
                ''' includeValuesInResponse and the response render options are missing as well.
                ''' </summary>
                Protected Overrides Sub InitParameters()
                    MyBase.InitParameters()
                    RequestParameters.Add("spreadsheetId", New Parameter With {.Name = "spreadsheetId", .IsRequired = True, .ParameterType = "path"})
                    RequestParameters.Add("range", New Parameter With {.Name = "range", .IsRequired = True, .ParameterType = "path"})
                    RequestParameters.Add("valueInputOption", New Parameter With {.Name = "valueInputOption", .IsRequired = False, .ParameterType = "query"})
                End Sub
            End Class
        End Class
    End Class

End Namespace
